Imports Daltatia.Territoires

''' <summary>
''' Territoires and MRCInfos through Daltatia.Territoires' own code, on configuration files each test creates.
''' </summary>
Public Class TerritoiresTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own root folder under the
    ''' temporary path.
    ''' </summary>
    Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "terr" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' The configuration files sit in one shared folder, so they are made fresh for each test
        ' and removed in Dispose; TestSetup turns off parallel runs for this reason.
        ConfigFiles.Create()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ConfigFiles.Remove()
        ' The root exists only if the test created folders or territories in it.
        If Directory.Exists(_root) Then Directory.Delete(_root, True)
    End Sub

    ''' <summary>
    ''' One AzTerrPrep row and the parameter rows LoadData joins on (2 fuseau, 3 base folder,
    ''' 4 suffix, 5 codes).
    ''' </summary>
    Private Sub AddTerritoire(noPrep As Integer, nom As String, [alias] As String, fuseau As String, suffixe As String, codes As String)
        ' Every row added here belongs to application 'GOcadastre'.
        ConfigFiles.Execute("ParamGDB", "INSERT INTO AzTerrPrep (NoPrep, NomTerritoire, AliasTerritoire, Application) VALUES (?, ?, ?, 'GOcadastre')", noPrep, nom, [alias])
        ' Index i maps to NoParam i + 2, so fuseau goes to 2, the base folder _root to 3, the
        ' suffix to 4 and the code list to 5.
        Dim values = {fuseau, _root, suffixe, codes}
        For i = 0 To 3
            ConfigFiles.Execute("ParamGDB", "INSERT INTO AzTerrPrepParam (NoPrep, NoParam, Valeur) VALUES (?, ?, ?)", noPrep, i + 2, values(i))
        Next
    End Sub

    <Fact>
    Public Sub LoadDataListeLesTerritoiresEtFiltreParApplication()
        AddTerritoire(1, "92012_Normandin", "Normandin (92012)", "8", "92012", "92012")
        AddTerritoire(2, "CNOR", "Comté Normandin", "9", "CNOR", "92012,92025")
        ' Only Normandin gets a data folder, so CNOR has no detected application.
        Directory.CreateDirectory(Path.Combine(_root, "92012_Normandin", "Donnees", "GOcadastre", "GOcadastre92012.gdb"))

        Dim terrs As New Territoires
        terrs.LoadData()
        ' Each territory is flattened to name|alias|code|fuseau|codes and sorted, so the check
        ' does not depend on load order. The code list "92012,92025" in parameter 5 comes back as
        ' two codes, rejoined here with a comma.
        Assert.Equal({"92012_Normandin|Normandin (92012)|92012|8|92012", "CNOR|Comté Normandin|CNOR|9|92012,92025"},
                     terrs.Select(Function(t) String.Join("|", t.NomTerritoire, t.Alias, t.CodeMunicipalite, t.Fuseau, String.Join(",", t.ListeCodes))).OrderBy(Function(s) s).ToArray())
        Dim normandin = terrs.First(Function(t) t.NomTerritoire = "92012_Normandin")
        ' BaseDirectory is parameter 3 joined with the territory name.
        Assert.Equal(Path.Combine(_root, "92012_Normandin"), normandin.BaseDirectory)
        Assert.Equal(DonneesApplication.enumTypeApplication.Cadastre, Assert.Single(normandin.DonneesApplications).TypeApplication)

        ' Filtering on Cadastre drops CNOR. Single shows that a second LoadData replaces the list
        ' instead of appending to it.
        terrs.LoadData(DonneesApplication.enumTypeApplication.Cadastre)
        Assert.Equal("92012_Normandin", Assert.Single(terrs).NomTerritoire)
    End Sub

    <Fact>
    Public Sub CreationTerritoireEnregistreLeTerritoireUneFoisEtCreeSesDossiers()
        Dim terrs As New Territoires
        ' The MRC name loses its hyphen in the folder name ("920_MariaChapdelaine"). The root
        ' passed with a trailing backslash still gives a single separator in basePath.
        Assert.True(terrs.CreationTerritoire("920_Maria-Chapdelaine", New List(Of String) From {"92012_Normandin"}, _root & "\", "8"))
        Dim basePath = _root & "\920_MariaChapdelaine"
        ' The list receives the municipality territory, not the MRC.
        Assert.Equal("92012_Normandin", Assert.Single(terrs).NomTerritoire)
        Assert.True(Directory.Exists(Path.Combine(_root, "920_MariaChapdelaine", "92012_Normandin", "Donnees", "GOmatrice", "Archives")))
        Assert.True(Directory.Exists(Path.Combine(_root, "920_MariaChapdelaine", "92012_Normandin", "Sources", "Cadastre", "Commandes", "Archives")))

        ' The first territory takes number 1, and its alias is built as "Normandin (92012)".
        Assert.Equal({"1|92012_Normandin|Normandin (92012)|GOcadastre"}, ConfigFiles.Rows("ParamGDB", "SELECT NoPrep, NomTerritoire, AliasTerritoire, Application FROM AzTerrPrep"))
        ' Parameter 3 stores the MRC folder, not the root, and parameters 4 and 5 both hold the
        ' municipality code.
        Assert.Equal({"2|8", "3|" & basePath, "4|92012", "5|92012"},
                     ConfigFiles.Rows("ParamGDB", "SELECT NoParam, Valeur FROM AzTerrPrepParam WHERE NoPrep = 1 AND NoParam BETWEEN 2 AND 5 ORDER BY NoParam"))
        ' CreateDate holds today's date at midnight.
        Assert.Equal({"1|92012_Normandin|Normandin (92012)|" & Date.Today.ToString("yyyy-MM-dd") & " 00:00:00.000"},
                     ConfigFiles.Rows("DBAdminTerr", "SELECT idTerritoire, NameTerritoire, AliasName, CAST(CreateDate AS TEXT) FROM Territoires"))
        ' DBAdminTerr keeps its own numbering. Parameter 1 is the territory folder, 5 is "PGDB"
        ' and 14 is the GOmatrice folder; parameters 10 to 12 are left out of the comparison.
        Assert.Equal({"1|" & basePath & "\92012_Normandin", "2|8", "3|92012", "4|92012", "5|PGDB", "14|" & basePath & "\92012_Normandin\Donnees\GOmatrice"},
                     ConfigFiles.Rows("DBAdminTerr", "SELECT idTerrParam, TerrParamValue FROM RelTerrParametersByTerr WHERE idTerritoire = 1 AND idTerrParam NOT IN (10, 11, 12) ORDER BY idTerrParam"))

        ' The same municipality again: no second row.
        Assert.True(New Territoires().CreationTerritoire("920_Maria-Chapdelaine", New List(Of String) From {"92012_Normandin"}, _root, "8"))
        ' Without MRC, the territory folder sits right under the root folder. Added to a loaded
        ' list, it is what LoadData reads.
        Assert.True(terrs.CreationTerritoire("", New List(Of String) From {"92025_Girardville"}, _root, "8"))
        Dim relus As New Territoires
        relus.LoadData()
        Dim decrire = Function(t As Territoire) String.Join("|", t.NomTerritoire, t.Alias, t.CodeMunicipalite, t.BaseDirectory, t.Fuseau, String.Join(",", t.ListeCodes))
        ' Reading the files back gives the same list as the one CreationTerritoire filled in
        ' memory.
        Assert.Equal(relus.Select(decrire), terrs.Select(decrire))
        Assert.True(Directory.Exists(Path.Combine(_root, "92025_Girardville", "Donnees", "GOinfra")))
        ' The repeated Normandin call added no row, so Girardville takes number 2.
        Assert.Equal({"1|92012_Normandin", "2|92025_Girardville"}, ConfigFiles.Rows("ParamGDB", "SELECT NoPrep, NomTerritoire FROM AzTerrPrep ORDER BY NoPrep"))
        ' Without an MRC, parameter 3 is the root itself.
        Assert.Equal({"3|" & _root}, ConfigFiles.Rows("ParamGDB", "SELECT NoParam, Valeur FROM AzTerrPrepParam WHERE NoPrep = 2 AND NoParam = 3"))
        Assert.Equal({"1|92012_Normandin", "2|92025_Girardville"}, ConfigFiles.Rows("DBAdminTerr", "SELECT idTerritoire, NameTerritoire FROM Territoires ORDER BY idTerritoire"))
    End Sub

    <Fact>
    Public Sub CreationTerritoireRefuseSansNomDeDossierOuSansParamGDB()
        ' An empty MRC name with two municipalities is refused. The expected text is read from the
        ' assembly's resources, so the test does not depend on the message wording.
        Dim ex = Assert.Throws(Of Exception)(Function() New Territoires().CreationTerritoire("", New List(Of String) From {"92012_Normandin", "92025_Girardville"}, _root, "8"))
        Assert.Equal(New Resources.ResourceManager("Daltatia.Territoires.Resources", GetType(Territoires).Assembly).GetString("MSG08"), ex.Message)

        File.Delete(ConfigFiles.FilePath("ParamGDB"))
        ' Without ParamGDB.mdb the failure is an InvalidOperationException, and Empty shows that
        ' nothing reached DBAdminTerr first.
        Dim missing = Assert.Throws(Of InvalidOperationException)(Function() New Territoires().CreationTerritoire("", New List(Of String) From {"92012_Normandin"}, _root, "8"))
        Assert.Equal("Impossible de trouver le fichier ParamGDB.mdb", missing.Message)
        Assert.Empty(ConfigFiles.Rows("DBAdminTerr", "SELECT * FROM Territoires"))
    End Sub

    <Fact>
    Public Sub RemoveSupprimeLeTerritoireDesDeuxFichiers()
        Call New Territoires().CreationTerritoire("", New List(Of String) From {"92012_Normandin"}, _root, "8")
        Call New Territoires().CreationTerritoire("", New List(Of String) From {"92025_Girardville"}, _root, "8")
        Dim terrs As New Territoires
        terrs.LoadData()

        ' Removal returns True and deletes the territory from both files, parameter rows included.
        Assert.True(terrs.Remove(terrs.First(Function(t) t.NomTerritoire = "92012_Normandin")))
        Assert.Equal("92025_Girardville", Assert.Single(terrs).NomTerritoire)
        Assert.Equal({"92025_Girardville"}, ConfigFiles.Rows("ParamGDB", "SELECT NomTerritoire FROM AzTerrPrep"))
        Assert.Equal({"92025_Girardville"}, ConfigFiles.Rows("DBAdminTerr", "SELECT NameTerritoire FROM Territoires"))
        Assert.Equal({"2"}, ConfigFiles.Rows("DBAdminTerr", "SELECT DISTINCT idTerritoire FROM RelTerrParametersByTerr"))
        Assert.Equal({"2"}, ConfigFiles.Rows("ParamGDB", "SELECT DISTINCT NoPrep FROM AzTerrPrepParam"))

        ' Both removed, a new territory takes number 1 again and is read with its own rows only.
        terrs.Remove(terrs.First())
        ' Once both territories are removed, number 1 is reused. LoadData must read only the new
        ' rows, with no parameters left over from the earlier territory 1.
        Call New Territoires().CreationTerritoire("", New List(Of String) From {"91005_Roberval"}, _root, "8")
        terrs.LoadData()
        Assert.Equal("91005_Roberval|91005", String.Join("|", Assert.Single(terrs).NomTerritoire, Assert.Single(terrs).CodeMunicipalite))
    End Sub

    <Fact>
    Public Sub MRCInfosLitLesMRCEtLeursMunicipalites()
        ' Each row holds region 02, an MRC code, its name and its population. The third MRC has no
        ' municipality.
        For Each mrc In {({"02920", "Maria-Chapdelaine", 25000.0}), ({"02910", "Le Domaine-du-Roy", 31000.0}), ({"02930", "Sans municipalité", 0.0})}
            ConfigFiles.Execute("InfoAdmin", "INSERT INTO Az_ListMRC VALUES ('02', 'Saguenay–Lac-Saint-Jean', ?, ?, ?)", mrc)
        Next
        ' Roberval appears twice with different values in the fifth column; 97001 matches no MRC
        ' listed.
        For Each muni In {({"92012", "Normandin", 1.0}), ({"92025", "Girardville", 2.0}), ({"91005", "Roberval", 3.0}), ({"91005", "Roberval", 4.0}), ({"97001", "Sans MRC", 5.0})}
            ConfigFiles.Execute("InfoAdmin", "INSERT INTO Az_ListMuni VALUES (?, ?, 'Municipalité', '8', ?, 10, 20, 30)", muni)
        Next

        Dim mrcs As New MRCInfos
        ' An MRC's code is the last three digits of its five-digit code ("02920" gives "920"). An
        ' extra "999" entry comes first although no row has that code.
        Assert.Equal({"999", "910", "920", "930"}, mrcs.Select(Function(m) m.Code).ToArray())
        Dim maria = mrcs.FindMRC("920")
        Assert.Equal({"Maria-Chapdelaine", "02", "25000"}, {maria.Nom, maria.Region.Code, CStr(maria.Population)})
        ' Municipalities are grouped under the MRC matching their first three digits: "92012" and
        ' "92025" fall under "920".
        Assert.Equal({"92012", "92025"}, maria.Select(Function(m) m.Code).ToArray())
        ' FindMRC still returns MRC 930, with no municipality in it.
        Assert.Empty(mrcs.FindMRC("930"))
        Assert.Equal("MRC nom non-déterminé", mrcs.FindMRC("999").Nom)

        Dim roberval = mrcs.FindMuni("91005")
        ' Both Roberval rows merge into one municipality with two SpatialInfos. Their order is not
        ' fixed, so they are sorted before comparing.
        Assert.Equal({3.0, 4.0}, roberval.SpatialInfos.Select(Function(s) s.XMin).OrderBy(Function(x) x).ToArray())
        Assert.Equal("8", roberval.SpatialInfos(0).Fuseau)
        ' FindMRC also accepts a municipality and gives the MRC it belongs to.
        Assert.Equal("Le Domaine-du-Roy", mrcs.FindMRC(roberval).Nom)
        ' An unknown code gives Nothing rather than an exception.
        Assert.Null(mrcs.FindMuni("99999"))
    End Sub

End Class
