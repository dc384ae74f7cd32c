-- InfoAdmin.mdb, empty: the regional counties (Az_ListMRC) and the municipalities with their map
-- extents (Az_ListMuni, one row per extent) that MRCInfos reads. MRC_CODE holds five characters,
-- the last three being the first three of its municipalities' CODE.
CREATE TABLE Az_ListMRC (REGIO_CODE TEXT, REGIO_NOM TEXT, MRC_CODE TEXT, MRC_NOM TEXT, Population DOUBLE);
CREATE TABLE Az_ListMuni (CODE TEXT, NOM TEXT, DESIGNATION TEXT, FUSEAU TEXT, XMIN DOUBLE, XMAX DOUBLE, YMIN DOUBLE, YMAX DOUBLE);
