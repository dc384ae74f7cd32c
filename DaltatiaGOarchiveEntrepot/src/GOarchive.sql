-- The empty store database GOarchive.accdb (an SQLite file here, see stubs/OleDb), as the code
-- expects it before Manager.Inititialize runs the UpdateSchema steps, which add the rest.
CREATE TABLE AzSchemaInfo (IdSchemaInfo TEXT(50), Version NUMBER, DateMAJ DATETIME);
CREATE TABLE AzUtilisateur (IdUtilisateur INTEGER PRIMARY KEY AUTOINCREMENT, Utilisateur TEXT(255), NomUtilisateur TEXT(255), Administrateur YESNO, IdRole INTEGER);
CREATE TABLE AzRole (IdRole INTEGER PRIMARY KEY AUTOINCREMENT, NomRole TEXT(255), AccesGOcadastre TEXT(2), AccesGOmatrice TEXT(2));
CREATE TABLE AzRoleTerritoire (IdRoleTerritoire INTEGER PRIMARY KEY AUTOINCREMENT, IdRole INTEGER, IdTerritoire INTEGER);
CREATE TABLE AzTerritoire (IdTerritoire INTEGER PRIMARY KEY AUTOINCREMENT, CodeMuni TEXT(50), NomTerritoire TEXT(255), AliasTerritoire TEXT(255), DossierTerritoire MEMO, Fuseau TEXT(10), DateCreation DATETIME);
CREATE TABLE AzPaquet (IdPaquet INTEGER PRIMARY KEY AUTOINCREMENT, NomPaquet TEXT(255), Description MEMO);
CREATE TABLE AzPaquetDonnee (IdPaquetDonnee INTEGER PRIMARY KEY AUTOINCREMENT, IdPaquet INTEGER, FiltreDonnee MEMO, AccesDonnee TEXT(2));
CREATE TABLE AzCopie (IdCopie INTEGER PRIMARY KEY AUTOINCREMENT, IdTerritoire INTEGER, IdUtilisateur INTEGER, Poste TEXT(255), DateCopie DATETIME, Edition YESNO, DossierLocal MEMO, IdArchive INTEGER, Note MEMO, NomPaquet TEXT(255));
CREATE TABLE AzCopieDonnee (IdCopieDonnee INTEGER PRIMARY KEY AUTOINCREMENT, IdCopie INTEGER, Donnee MEMO, Acces TEXT(2));
CREATE TABLE AzArchive (IdArchive INTEGER PRIMARY KEY AUTOINCREMENT, IdTerritoire INTEGER, IdUtilisateur INTEGER, NomPaquet TEXT(255), Poste TEXT(255), FichierArchive MEMO, DossierOrigine MEMO, Note MEMO, DateArchive DATETIME, DateCheckout DATETIME);
CREATE TABLE AzArchiveDonnee (IdArchiveDonnee INTEGER PRIMARY KEY AUTOINCREMENT, IdArchive INTEGER, Donnee MEMO);
CREATE TABLE AzTypeOperation (IdTypeOperation INTEGER PRIMARY KEY AUTOINCREMENT, NomOperation TEXT(50), Description TEXT(255));
CREATE TABLE AzOperationEnCours (IdOperation INTEGER PRIMARY KEY AUTOINCREMENT, IdUtilisateur INTEGER, Poste TEXT(255), IdTypeOperation INTEGER, IdTerritoire INTEGER, IdPaquet INTEGER, DateDebut DATETIME);

INSERT INTO AzTypeOperation (NomOperation, Description) VALUES ('CopieLocale', 'Copie locale des données');
INSERT INTO AzTypeOperation (NomOperation, Description) VALUES ('Publication', 'Publication des données');
INSERT INTO AzTypeOperation (NomOperation, Description) VALUES ('Restauration', 'Restauration d''une archive');

INSERT INTO AzPaquet (NomPaquet, Description) VALUES ('GOcadastre', 'GOcadastre');
INSERT INTO AzPaquet (NomPaquet, Description) VALUES ('GOmatrice', 'GOmatrice');
INSERT INTO AzPaquet (NomPaquet, Description) VALUES ('Rôle foncier', 'Rôle foncier');
INSERT INTO AzPaquetDonnee (IdPaquet, FiltreDonnee, AccesDonnee) SELECT IdPaquet, 'Donnees\GOcadastre\GOcadastre*.*', 'RW' FROM AzPaquet WHERE NomPaquet = 'GOcadastre';
INSERT INTO AzPaquetDonnee (IdPaquet, FiltreDonnee, AccesDonnee) SELECT IdPaquet, 'Donnees\GOcadastre\GOtravail*.*', 'RW' FROM AzPaquet WHERE NomPaquet = 'GOcadastre';
INSERT INTO AzPaquetDonnee (IdPaquet, FiltreDonnee, AccesDonnee) SELECT IdPaquet, 'Donnees\GOcadastre\GOhistorique*.*', 'RW' FROM AzPaquet WHERE NomPaquet = 'GOcadastre';
INSERT INTO AzPaquetDonnee (IdPaquet, FiltreDonnee, AccesDonnee) SELECT IdPaquet, 'Donnees\GOcadastre\Commandes\*.*', 'RO' FROM AzPaquet WHERE NomPaquet = 'GOcadastre';
INSERT INTO AzPaquetDonnee (IdPaquet, FiltreDonnee, AccesDonnee) SELECT IdPaquet, 'Donnees\GOmatrice\GOmatrice*.*', 'RW' FROM AzPaquet WHERE NomPaquet = 'GOmatrice';
INSERT INTO AzPaquetDonnee (IdPaquet, FiltreDonnee, AccesDonnee) SELECT IdPaquet, 'Donnees\GOcadastre\GOcadastre*.*', 'RO' FROM AzPaquet WHERE NomPaquet = 'GOmatrice';
INSERT INTO AzPaquetDonnee (IdPaquet, FiltreDonnee, AccesDonnee) SELECT IdPaquet, 'Donnees\GOcadastre\Commandes\*.*', 'RO' FROM AzPaquet WHERE NomPaquet = 'GOmatrice';
INSERT INTO AzPaquetDonnee (IdPaquet, FiltreDonnee, AccesDonnee) SELECT IdPaquet, 'RoleFoncier\*.mdb', 'RW' FROM AzPaquet WHERE NomPaquet = 'Rôle foncier';
