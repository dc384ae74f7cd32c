' Models one territory folder on disk and the geodatabases found inside it. The constructor stores
' names and paths, parses the integer Fuseau and builds the code list. It then calls
' InitListApplication, which probes the Donnees subfolders under BaseDirectory and registers one
' DonneesApplication per application found, plus the DonneesAutre sets attached to some of them.
' Callers look entries up through the enum-keyed default indexers and Exist, and can register more
' later with CreateDonnees, which refuses duplicates. Territories sort by CodeMunicipalite through
' CompareTo.
Imports System.IO
Imports Daltatia.Territoires.TerritoiresException

Public Class Territoire
    Implements IComparable(Of Territoire)

#Region "Properties"
    Public Property [Alias] As String
    Public Property CodeMunicipalite As String
    Public Property RootDirectory As String
    Public Property BaseDirectory As String
    Public Property NomMunicipalite As String
    Public Property NomTerritoire As String
    Public Property Fuseau As Integer
    Public Property ListeCodes As List(Of String)
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Integer.Parse throws if fuseau is not a valid integer, so the territory is never built.
    ''' BaseDirectory and CodeMunicipalite must be set before InitListApplication runs, because its
    ''' probing and its NomMunicipalite derivation read them.
    ''' </summary>
    Public Sub New(ByVal nomTerritoire As String, ByVal aliasTerritoire As String, ByVal code As String, ByVal directory As String, ByVal fuseau As String, Optional ByVal listeCodes As String = "")
        Me.NomTerritoire = nomTerritoire
        Me.[Alias] = aliasTerritoire
        Me.CodeMunicipalite = code
        Me.RootDirectory = directory
        ' For example, directory "D:\Data" and nomTerritoire "Laval" give "D:\Data\Laval", the
        ' root for every probe and for PathSymbologie.
        Me.BaseDirectory = Path.Combine(directory, nomTerritoire)
        Me.Fuseau = Integer.Parse(fuseau)
        Me.ListeCodes = New List(Of String)

        ' In VB string comparison, Nothing equals "", so a missing list also falls back to a
        ' single entry holding the municipality code.
        If listeCodes = "" Then
            Me.ListeCodes.Add(code)
        Else
            ' The split does not trim and keeps empty entries: "123, 456" yields "123" and " 456",
            ' and "1,,2" yields three entries with an empty one in the middle.
            Dim codes() As String = listeCodes.Split(",".ToCharArray)
            If codes.Length > 0 Then
                For I = 0 To codes.Length - 1
                    Me.ListeCodes.Add(codes(I))
                Next
            End If
        End If

        ' Both data lists are created in this call, so they exist as soon as the constructor
        ' returns.
        Me.InitListApplication(aliasTerritoire)
    End Sub
#End Region

#Region "Data"
    ''' <summary>
    ''' Filled by InitListApplication and CreateDonnees. The property hands out this same list, so
    ''' changes a caller makes to it show up in the indexers and in Exist.
    ''' </summary>
    Private _listApplication As List(Of DonneesApplication)
    Public ReadOnly Property DonneesApplications() As List(Of DonneesApplication)
        Get
            Return Me._listApplication
        End Get
    End Property

    Private _listAutresDonnes As List(Of DonneesAutre)
    Public ReadOnly Property DonneesAutres As List(Of DonneesAutre)
        Get
            Return Me._listAutresDonnes
        End Get
    End Property

    ''' <summary>
    ''' Returns the first entry of that application type, or Nothing when that type is not
    ''' registered.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal typeApplication As DonneesApplication.enumTypeApplication) As DonneesApplication
        Get
            Return Me._listApplication.FirstOrDefault(Function(t As DonneesApplication)
                                                          Return t.TypeApplication = typeApplication
                                                      End Function)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal typeAutreDonnees As DonneesAutre.enumTypeAutreDonnees) As DonneesAutre
        Get
            Return Me._listAutresDonnes.FirstOrDefault(Function(t As DonneesAutre)
                                                           Return t.TypeAutreDonnees = typeAutreDonnees
                                                       End Function)
        End Get
    End Property

    ''' <summary>
    ''' Indexes by position in registration order, which follows the probe order in
    ''' InitListApplication and then CreateDonnees calls. An out-of-range index throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As DonneesApplication
        Get
            Return Me._listApplication(index)
        End Get
    End Property
    Public ReadOnly Property PathSymbologie As String
        Get
            Return Path.Combine(Me.BaseDirectory, "Symbologie")
        End Get
    End Property
    ''' <summary>
    ''' When the application is not registered, a temporary FileGDB DonneesApplication is built only
    ''' to compute the path. It is not added to the list, so callers get a directory even for absent
    ''' applications.
    ''' </summary>
    Public ReadOnly Property ReportDirectory(ByVal typeApplication As DonneesApplication.enumTypeApplication) As String
        Get
            If Me.Exist(typeApplication) Then
                Return Item(typeApplication).ReportDirectory
            Else
                Dim r As New DonneesApplication(Me, typeApplication, Donnees.enumDatabaseFormat.FileGDB)
                Return r.ReportDirectory
            End If
        End Get
    End Property

    ''' <summary>
    ''' Throws ApplicationExistException if the type is already present; otherwise it appends a new
    ''' entry. It returns True whenever it does not throw.
    ''' </summary>
    Public Function CreateDonnees(ByVal typeApplication As DonneesApplication.enumTypeApplication, ByVal databaseFormat As Donnees.enumDatabaseFormat) As Boolean
        If Me._listApplication.Any(Function(t As DonneesApplication)
                                       Return t.TypeApplication = typeApplication
                                   End Function) Then
            Throw New ApplicationExistException(String.Format("Les données pour l'application {0} existe déjà", typeApplication.ToString))
        Else
            Dim app As New DonneesApplication(Me, typeApplication, databaseFormat)
            Me._listApplication.Add(app)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same rule as the application overload, applied to the DonneesAutre list.
    ''' </summary>
    Public Function CreateDonnees(ByVal typeAutre As DonneesAutre.enumTypeAutreDonnees, ByVal databaseFormat As Donnees.enumDatabaseFormat) As Boolean
        If Me._listAutresDonnes.Any(Function(t As DonneesAutre)
                                        Return t.TypeAutreDonnees = typeAutre
                                    End Function) Then
            Throw New ApplicationExistException(String.Format("Les données pour l'application {0} existe déjà", typeAutre.ToString))
        Else
            Dim app As New DonneesAutre(Me, typeAutre, databaseFormat)
            Me._listAutresDonnes.Add(app)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Exist and the enum indexer use the same TypeApplication match, so when Exist returns True
    ''' the indexer returns a non-Nothing entry.
    ''' </summary>
    Public Function Exist(ByVal typeApplication As DonneesApplication.enumTypeApplication) As Boolean
        Return Me._listApplication.Any(Function(t As DonneesApplication)
                                           Return t.TypeApplication = typeApplication
                                       End Function)
    End Function

    Public Function Exist(ByVal typeAutre As DonneesAutre.enumTypeAutreDonnees) As Boolean
        Return Me._listAutresDonnes.Any(Function(t As DonneesAutre)
                                            Return t.TypeAutreDonnees = typeAutre
                                        End Function)
    End Function
#End Region

#Region "Methode d'initialisation"
    ''' <summary>
    ''' NomMunicipalite is the alias with "(code)" removed and then trimmed. For example, alias
    ''' "Laval (65005)" with code "65005" becomes "Laval". An alias without that exact parenthesized
    ''' code is only trimmed.
    ''' </summary>
    Private Sub InitListApplication(ByVal aliasTerritoire As String)
        Dim code As String = "(" & Me.CodeMunicipalite & ")"
        Me._listApplication = New List(Of DonneesApplication)
        Me._listAutresDonnes = New List(Of DonneesAutre)
        Me.NomMunicipalite = aliasTerritoire.Replace(code, String.Empty).Trim

        ' The Role entry is always registered as Access, whatever files the folder holds.
        If HasRole() Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.Role, Donnees.enumDatabaseFormat.Access))
        End If

        ' typeDB is shared by every probe. Each probe writes it only when it returns True, so its
        ' value is read only right after a successful probe.
        Dim typeDB As Donnees.enumDatabaseFormat
        If HasDonneesApplication("GOcadastre", typeDB) Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.Cadastre, typeDB))
            ' Cherche les fichiers et tables des autres données qui sont liés à cette application
            If HasDonneesAutres(DonneesAutre.enumTypeAutreDonnees.Travail, typeDB) Then
                Me._listAutresDonnes.Add(New DonneesAutre(Me, DonneesAutre.enumTypeAutreDonnees.Travail, typeDB))
            End If
            If HasDonneesAutres(DonneesAutre.enumTypeAutreDonnees.HistoriqueCadastre, typeDB) Then
                Me._listAutresDonnes.Add(New DonneesAutre(Me, DonneesAutre.enumTypeAutreDonnees.HistoriqueCadastre, typeDB))
            End If
        End If

        ' The Habillage and HistoriqueMatrice sets are probed only when the Matrice database
        ' exists.
        If HasDonneesApplication("GOmatrice", typeDB) Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.Matrice, typeDB))
            If HasDonneesAutres(DonneesAutre.enumTypeAutreDonnees.Habillage, typeDB) Then
                Me._listAutresDonnes.Add(New DonneesAutre(Me, DonneesAutre.enumTypeAutreDonnees.Habillage, typeDB))
            End If
            If HasDonneesAutres(DonneesAutre.enumTypeAutreDonnees.HistoriqueMatrice, typeDB) Then
                Me._listAutresDonnes.Add(New DonneesAutre(Me, DonneesAutre.enumTypeAutreDonnees.HistoriqueMatrice, typeDB))
            End If
        End If

        If HasDonneesApplication("GOurbanisme", typeDB) Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.Urbanisme, typeDB))
        End If

        If HasDonneesApplication("GOdossier", typeDB) Then
            ' Dossier is registered as FileGDB whatever format the probe reported. The detected
            ' typeDB still feeds the two DonneesAutre probes below.
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.Dossier, Donnees.enumDatabaseFormat.FileGDB))
            If HasDonneesAutres(DonneesAutre.enumTypeAutreDonnees.DossierSouce, typeDB) Then
                Me._listAutresDonnes.Add(New DonneesAutre(Me, DonneesAutre.enumTypeAutreDonnees.DossierSouce, typeDB))
            End If
            If HasDonneesAutres(DonneesAutre.enumTypeAutreDonnees.DossierProprieteSev, typeDB) Then
                Me._listAutresDonnes.Add(New DonneesAutre(Me, DonneesAutre.enumTypeAutreDonnees.DossierProprieteSev, typeDB))
            End If
        End If

        ' The six infra applications share the folder Donnees\GOinfra, but each one still matches
        ' its own file name. For example, GOaqueduc?????.mdb is searched for in Donnees\GOinfra.
        If HasDonneesApplication("GOaqueduc", typeDB, "GOinfra") Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.InfraAqueduc, typeDB))
        End If
        If HasDonneesApplication("GOeclairage", typeDB, "GOinfra") Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.InfraEclairage, typeDB))
        End If
        If HasDonneesApplication("GOegout", typeDB, "GOinfra") Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.InfraEgout, typeDB))
        End If
        If HasDonneesApplication("GOvoie", typeDB, "GOinfra") Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.InfraVoie, typeDB))
        End If
        If HasDonneesApplication("GOmobilierurbain", typeDB, "GOinfra") Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.InfraMobilierUrbain, typeDB))
        End If
        If HasDonneesApplication("GOsignalisation", typeDB, "GOinfra") Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.InfraSignalisation, typeDB))
        End If
        ' District is probed in its own Donnees\GOdistrict folder, like the non-infra
        ' applications.
        If HasDonneesApplication("GOdistrict", typeDB) Then
            Me._listApplication.Add(New DonneesApplication(Me, DonneesApplication.enumTypeApplication.District, typeDB))
        End If
    End Sub
#End Region

#Region "Méthodes privées"
    ''' <summary>
    ''' Returns True only when BaseDirectory\RoleFoncier exists and holds at least one .mdb file.
    ''' </summary>
    Private Function HasRole() As Boolean
        Dim roleDir As New DirectoryInfo(Path.Combine(Me.BaseDirectory, "RoleFoncier"))
        If roleDir.Exists AndAlso roleDir.GetFiles("*.mdb").Length > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The search folder is BaseDirectory\Donnees\nameApp, or BaseDirectory\Donnees\subDir when
    ''' subDir is given. The pattern is the application name followed by five '?' wildcards. Formats
    ''' are tried in a fixed order (.mdb file, then .gdb folder, then .sde file), and the first
    ''' match sets typeDB. On False, typeDB is left unchanged.
    ''' </summary>
    Private Function HasDonneesApplication(ByVal nameApp As String, ByRef typeDB As Donnees.enumDatabaseFormat, Optional ByVal subDir As String = "") As Boolean
        Dim directory As DirectoryInfo
        If subDir = "" Then
            directory = New DirectoryInfo(Path.Combine(Me.BaseDirectory, "Donnees\", nameApp))
        Else
            directory = New DirectoryInfo(Path.Combine(Me.BaseDirectory, "Donnees\", subDir))
        End If
        Dim dbname = nameApp & "?????"
        ' Détecter si le répertoire valide contient une versin personal geodatabase
        If directory.Exists Then
            ' A folder with both GOcadastre12345.mdb and GOcadastre12345.gdb reports PersonnalGDB,
            ' because the .mdb check runs first.
            If directory.GetFiles(dbname & ".mdb").Length > 0 Then
                typeDB = Donnees.enumDatabaseFormat.PersonnalGDB
                Return True
            End If

            ' Détecter si le répertoire valide contient une version File geodatabase
            ' cette méthode suffisant s'il n'y a pas de application avec le même préfixe
            ' GOcadastre et GOcadamordu
            If directory.GetDirectories(dbname & ".gdb").Length > 0 Then
                typeDB = Donnees.enumDatabaseFormat.FileGDB
                Return True
            End If

            ' Vérifier pour la base traditionnel
            If directory.GetFiles(dbname & ".sde").Length > 0 Then
                typeDB = Donnees.enumDatabaseFormat.SDE
                Return True
            End If
        End If
        Return False
    End Function

    Private Function HasDonneesAutres(ByVal typeAutreDonnee As DonneesAutre.enumTypeAutreDonnees, ByRef typeDb As Donnees.enumDatabaseFormat) As Boolean
        ' The folder and the database name both come from the DonneesAutre helpers. Five '?'
        ' wildcards are passed as the second argument to GetDatabaseName, so the name becomes a
        ' search pattern.
        Dim dir As DirectoryInfo = New DirectoryInfo(Path.Combine(Me.BaseDirectory, DonneesAutre.GetDataDirectory(typeAutreDonnee)))
        Dim dbName = DonneesAutre.GetDatabaseName(typeAutreDonnee, New String("?"c, 5))

        ' Détecter si le répertoire valide contient une versin personal geodatabase
        If dir.Exists Then
            ' Same precedence as HasDonneesApplication: .mdb, then .gdb folder, then .sde. typeDb
            ' is written only when a match is found.
            If dir.GetFiles(dbName & ".mdb").Length > 0 Then
                typeDb = Donnees.enumDatabaseFormat.PersonnalGDB
                Return True
            End If

            ' Détecter si le répertoire valide contient une version File geodatabase
            ' cette méthode suffisant s'il n'y a pas de application avec le même préfixe
            ' GOcadastre et GOcadamordu
            If dir.GetDirectories(dbName & ".gdb").Length > 0 Then
                typeDb = Donnees.enumDatabaseFormat.FileGDB
                Return True
            End If

            ' Vérifier pour la base traditionnel
            If dir.GetFiles(dbName & ".sde").Length > 0 Then
                typeDb = Donnees.enumDatabaseFormat.SDE
                Return True
            End If
        End If
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Checks the list passed in, not this territory's own list. It returns True if any entry is
    ''' one of the six infra application types.
    ''' </summary>
    Public Function HasInfra(ByVal donneesApplications As List(Of DonneesApplication)) As Boolean
        Return donneesApplications.Any(Function(t As DonneesApplication)
                                           Return t.TypeApplication = DonneesApplication.enumTypeApplication.InfraAqueduc Or
                                                  t.TypeApplication = DonneesApplication.enumTypeApplication.InfraEclairage Or
                                                  t.TypeApplication = DonneesApplication.enumTypeApplication.InfraEgout Or
                                                  t.TypeApplication = DonneesApplication.enumTypeApplication.InfraMobilierUrbain Or
                                                  t.TypeApplication = DonneesApplication.enumTypeApplication.InfraSignalisation Or
                                                  t.TypeApplication = DonneesApplication.enumTypeApplication.InfraVoie
                                       End Function)
    End Function

#Region "I Comparer interface"
    ''' <summary>
    ''' A Nothing argument returns 1, so Nothing sorts before any territory. Otherwise the codes are
    ''' compared as strings with the current culture, so "100" sorts before "99".
    ''' </summary>
    Public Function CompareTo(ByVal other As Territoire) As Integer Implements IComparable(Of Daltatia.Territoires.Territoire).CompareTo
        If other Is Nothing Then Return 1
        Return Me.CodeMunicipalite.CompareTo(other.CodeMunicipalite)
    End Function
#End Region
End Class
