-- DBAdminTerr.mdb, empty: the territories (Territoires) and their numbered parameters
-- (RelTerrParametersByTerr) that Territoires.CreationTerritoire and Remove write.
CREATE TABLE Territoires (idTerritoire INTEGER PRIMARY KEY, NameTerritoire TEXT, AliasName TEXT, CreateDate DATETIME);
CREATE TABLE RelTerrParametersByTerr (idTerritoire INTEGER, idTerrParam INTEGER, TerrParamValue TEXT);
