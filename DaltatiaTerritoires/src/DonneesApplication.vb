''' <summary>
''' Resolves where one application's database for a territory lives and what it is called. The
''' application type set at construction drives three parallel switches: the folder under the
''' territory's base directory, the database name and a reports folder. The database name is usually
''' a fixed prefix plus the municipality code, but the role database is found by looking at the
''' files on disk. DataFullPath joins the folder and the name.
''' </summary>
Public Class DonneesApplication
    Inherits Donnees

    ''' <summary>
    ''' Defaults to None, for which DatabaseName throws and DataDirectory resolves to the base
    ''' directory itself.
    ''' </summary>
    Private _TypeApplication As enumTypeApplication = enumTypeApplication.None
    Public Property TypeApplication() As enumTypeApplication
        Get
            Return _TypeApplication
        End Get
        Set(ByVal value As enumTypeApplication)
            _TypeApplication = value
        End Set
    End Property

    Public Sub New(ByVal territoire As Territoire, ByVal typeApplication As enumTypeApplication, ByVal databaseFormat As enumDatabaseFormat)
        MyBase.New(territoire, databaseFormat)
        Me.TypeApplication = typeApplication
    End Sub

#Region "Nom des choses"

    ''' <summary>
    ''' The base class extension is appended last, e.g. Cadastre with code "12345" in Access format
    ''' gives "GOcadastre12345.mdb".
    ''' </summary>
    Public Overrides ReadOnly Property DatabaseName As String
        Get
            Dim typeDonnees As String
            Select Case Me.TypeApplication
                Case enumTypeApplication.Cadastre
                    typeDonnees = "GOcadastre" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.Matrice
                    typeDonnees = "GOmatrice" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.Urbanisme
                    typeDonnees = "GOurbanisme" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.Role
                    ' Reads the RoleFoncier folder at call time, so the result depends on which
                    ' .mdb files exist there; if the folder is missing, GetFiles throws.
                    Dim datadir = New IO.DirectoryInfo(Me.DataDirectory)
                    Dim fichiers = datadir.GetFiles("*.mdb", IO.SearchOption.TopDirectoryOnly)
                    If fichiers.Length > 0 Then
                        ' Preference order is an exact, case-sensitive "<code>.mdb", then
                        ' "REF<code>.mdb" in any case, then the first file returned, whose order
                        ' the file system decides. For code "12345" with files "ref12345.MDB" and
                        ' "x.mdb", the name becomes "REF12345".
                        If fichiers.Any(Function(f) f.Name.Equals(Me.Territoire.CodeMunicipalite + ".mdb")) Then
                            typeDonnees = Me.Territoire.CodeMunicipalite
                        ElseIf fichiers.Any(Function(f) f.Name.ToUpper.Equals(("REF" & Me.Territoire.CodeMunicipalite & ".mdb").ToUpper)) Then
                            typeDonnees = "REF" + Me.Territoire.CodeMunicipalite
                        Else
                            typeDonnees = IO.Path.GetFileNameWithoutExtension(fichiers(0).Name)
                        End If
                    Else
                        ' With no .mdb file at all, the bare code is used, so the returned path
                        ' points at a file that does not yet exist.
                        typeDonnees = Me.Territoire.CodeMunicipalite
                    End If
                Case enumTypeApplication.Dossier
                    typeDonnees = "GOdossier" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.InfraAqueduc
                    typeDonnees = "GOaqueduc" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.InfraEclairage
                    typeDonnees = "GOeclairage" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.InfraEgout
                    typeDonnees = "GOegout" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.InfraMobilierUrbain
                    typeDonnees = "GOmobilierurbain" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.InfraSignalisation
                    typeDonnees = "GOsignalisation" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.InfraVoie
                    typeDonnees = "GOvoie" & Me.Territoire.CodeMunicipalite
                Case enumTypeApplication.District
                    typeDonnees = "GOdistrict" & Me.Territoire.CodeMunicipalite
                ' Reached by None and by the plain Infra value, which names no database of its
                ' own.
                Case Else
                    Throw New TerritoiresException.InvalidApplicationException("Le TypeApplication n'est pas valide")
            End Select

            Return typeDonnees + GetExtention()
        End Get
    End Property

    Public Overrides ReadOnly Property DataFullPath As String
        Get
            Return IO.Path.Combine(Me.DataDirectory, Me.DatabaseName)
        End Get
    End Property

    Public Overrides ReadOnly Property DataDirectory As String
        Get
            Dim folder As String
            Select Case Me.TypeApplication
                Case enumTypeApplication.Cadastre
                    folder = "Donnees\GOcadastre"
                Case enumTypeApplication.Matrice
                    folder = "Donnees\GOmatrice"
                Case enumTypeApplication.Urbanisme
                    folder = "Donnees\GOurbanisme"
                Case enumTypeApplication.Role
                    folder = "RoleFoncier"
                Case enumTypeApplication.Dossier
                    folder = "Donnees\GOdossier"
                ' All six Infra* types share one folder, so their databases are told apart only by
                ' name prefix.
                Case enumTypeApplication.InfraAqueduc, enumTypeApplication.InfraEclairage, enumTypeApplication.InfraEgout, enumTypeApplication.InfraVoie, enumTypeApplication.InfraMobilierUrbain, enumTypeApplication.InfraSignalisation
                    folder = "Donnees\GOinfra"
                Case enumTypeApplication.District
                    folder = "Donnees\GOdistrict"
                ' None and Infra land here, and combining with an empty folder yields the base
                ' directory unchanged.
                Case Else
                    folder = String.Empty
            End Select

            Return IO.Path.Combine(Me.Territoire.BaseDirectory, folder)
        End Get
    End Property

#End Region

#Region "Rapports"

    ''' <summary>
    ''' Unlike DataDirectory, only the plain Infra value maps to GOinfra here. The six Infra* types
    ''' are not listed, so they fall to the Else branch and get the shared Rapports folder.
    ''' </summary>
    Public ReadOnly Property ReportDirectory() As String
        Get
            Dim path As String
            Select Case Me.TypeApplication
                Case enumTypeApplication.Cadastre
                    path = "Rapports\GOcadastre"
                Case enumTypeApplication.Matrice
                    path = "Rapports\GOmatrice"
                Case enumTypeApplication.Urbanisme
                    path = "Rapports\GOurbanisme"
                Case enumTypeApplication.Role
                    path = "Rapports\GOrole"
                Case enumTypeApplication.Dossier
                    path = "Rapports\GOdossier"
                Case enumTypeApplication.Infra
                    path = "Rapports\GOinfra"
                Case enumTypeApplication.District
                    path = "Rapports\GOdistrict"
                Case Else
                    path = "Rapports"
            End Select
            Return IO.Path.Combine(Me.Territoire.BaseDirectory, path)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Members after None are numbered implicitly, so Matrice is 1, Infra 6, InfraSignalisation 12
    ''' and District 13, and inserting a member shifts every later value. Infra groups the Infra*
    ''' types but has no database or data folder of its own.
    ''' </summary>
    Public Enum enumTypeApplication
        None = 0
        Matrice
        Cadastre
        Urbanisme
        Role
        Dossier

        'Le scenario infra 
        [Infra]
        InfraAqueduc
        InfraEclairage
        InfraEgout
        InfraVoie
        InfraMobilierUrbain
        InfraSignalisation

        [District]

    End Enum

End Class
