-- ParamGDB.mdb, empty: the local territories (AzTerrPrep) and their numbered parameters
-- (AzTerrPrepParam: 2 fuseau, 3 base folder, 4 suffix, 5 municipality codes, ...).
-- Territoires.LoadData reads them; CreationTerritoire and Remove write them.
CREATE TABLE AzTerrPrep (NoPrep INTEGER PRIMARY KEY, NomTerritoire TEXT, AliasTerritoire TEXT, Application TEXT, DatePrep DATETIME);
CREATE TABLE AzTerrPrepParam (NoPrep INTEGER, NoParam INTEGER, Valeur TEXT);
