Imports Daltatia.Territoires

Public Class TerritoireTests

    <Fact>
    Public Sub DetecteLesDonneesEtLeursFormats()
        ' Each run gets its own temporary root: a Guid in format "N" is 32 hex digits with no
        ' dashes. The Finally block deletes the root even when an assertion fails.
        Dim root = Path.Combine(Path.GetTempPath(), "terr" & Guid.NewGuid.ToString("N"))
        Dim base = Path.Combine(root, "12345Ville")
        ' Creating the .gdb path also creates Donnees and GOcadastre. The Cadastre data is a .gdb
        ' folder with a GOtravail .mdb beside it, Matrice and Role are .mdb files, and InfraVoie
        ' is a .gdb folder.
        Directory.CreateDirectory(Path.Combine(base, "Donnees", "GOcadastre", "GOcadastre12345.gdb"))
        File.WriteAllText(Path.Combine(base, "Donnees", "GOcadastre", "GOtravail12345.mdb"), "")
        Directory.CreateDirectory(Path.Combine(base, "Donnees", "GOmatrice"))
        File.WriteAllText(Path.Combine(base, "Donnees", "GOmatrice", "GOmatrice12345.mdb"), "")
        Directory.CreateDirectory(Path.Combine(base, "Donnees", "GOinfra", "GOvoie12345.gdb"))
        Directory.CreateDirectory(Path.Combine(base, "RoleFoncier"))
        File.WriteAllText(Path.Combine(base, "RoleFoncier", "REF12345.mdb"), "")
        Try
            ' The expected NomMunicipalite "Ville" is the alias "Ville (12345)" without its
            ' parenthesised code.
            Dim terr As New Territoire("12345Ville", "Ville (12345)", "12345", root, "8")

            Assert.Equal("Ville", terr.NomMunicipalite)
            ' The order is asserted as Role, Cadastre, Matrice, InfraVoie, which is not the order
            ' the folders were created in.
            Assert.Equal(New DonneesApplication.enumTypeApplication() {DonneesApplication.enumTypeApplication.Role, DonneesApplication.enumTypeApplication.Cadastre,
                          DonneesApplication.enumTypeApplication.Matrice, DonneesApplication.enumTypeApplication.InfraVoie},
                         terr.DonneesApplications.Select(Function(d) d.TypeApplication).ToArray())
            ' A .gdb folder is expected to give FileGDB and an .mdb file PersonnalGDB.
            Assert.Equal(Donnees.enumDatabaseFormat.FileGDB, terr(DonneesApplication.enumTypeApplication.Cadastre).DatabaseFormat)
            Assert.Equal("GOcadastre12345.gdb", terr(DonneesApplication.enumTypeApplication.Cadastre).DatabaseName)
            Assert.Equal("REF12345.mdb", terr(DonneesApplication.enumTypeApplication.Role).DatabaseName)
            ' DataDirectory is the application's folder, while DatabaseName holds only the file or
            ' folder name.
            Assert.Equal(Path.Combine(base, "Donnees\GOinfra"), terr(DonneesApplication.enumTypeApplication.InfraVoie).DataDirectory)
            Assert.Equal(Donnees.enumDatabaseFormat.PersonnalGDB, terr(DonneesApplication.enumTypeApplication.Matrice).DatabaseFormat)

            ' The GOtravail file beside the cadastre data is the single other data, and its
            ' DataFullPath includes the file name.
            Dim travail = Assert.Single(terr.DonneesAutres)
            Assert.Equal(DonneesAutre.enumTypeAutreDonnees.Travail, travail.TypeAutreDonnees)
            Assert.Equal(Donnees.enumDatabaseFormat.PersonnalGDB, travail.DatabaseFormat)
            Assert.Equal(Path.Combine(base, "Donnees\GOcadastre", "GOtravail12345.mdb"), travail.DataFullPath)
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact>
    Public Sub SimplifyDirectoryNameEnleveEspacesTiretsAccentsParentheses()
        ' Hyphens, spaces, parentheses and apostrophes are removed, and the letter after each is
        ' uppercased. Accents are stripped ("étangs" gives "Etangs"), and the hyphen between
        ' digits in "920-12" becomes an underscore.
        Assert.Equal("SaintJeanLac", Territoires.SimplifyDirectoryName("Saint-jean (Lac)"))
        Assert.Equal("920_12NotreDameDesEtangs", Territoires.SimplifyDirectoryName("920-12 Notre-Dame-des-étangs"))
        Assert.Equal("LIleEcole", Territoires.SimplifyDirectoryName("L'Île-école"))
    End Sub

End Class
