Imports Daltatia.GOarchive.Entrepot

''' <summary>
''' Stores for the tests. UpdateSchema.SchemaVersion is shared and only rises, so a process brings a
''' new store up to date once: the first call makes that store (CreateDatabase, then Inititialize) in
''' a model folder, and each test opens its own copy of it.
''' </summary>
Module TestStore

    Private _modele As String

    Public Function Modele() As String
        If _modele Is Nothing Then
            Dim dossier = NewFolder("modele")
            Dim mgr As New Manager
            mgr.CreateDatabase(dossier)
            mgr.Inititialize(dossier)
            mgr.Connection.Close()
            _modele = dossier
        End If
        Return _modele
    End Function

    Public Function NewFolder(prefix As String) As String
        Dim dossier = Path.Combine(Path.GetTempPath(), prefix & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dossier)
        Return dossier
    End Function

    ''' <summary>
    ''' A manager on a new store, copied from the model, whose current user (Environment.UserName) is
    ''' an administrator with the default role.
    ''' </summary>
    Public Function Ouvrir(dossier As String, Optional avecUtilisateur As Boolean = True) As Manager
        File.Copy(Path.Combine(Modele(), "GOarchive.accdb"), Path.Combine(dossier, "GOarchive.accdb"))
        Dim mgr As New Manager
        mgr.Inititialize(dossier)
        If avecUtilisateur Then
            Dim util As New Utilisateur(mgr.NomUtilisateur, "Moi", True)
            util.Role(Nothing, False) = mgr.Roles(0)
            mgr.Store(util)
        End If
        Return mgr
    End Function

    ''' <summary>
    ''' A manager as Ouvrir gives, with the configuration files and the local territory Normandin
    ''' (92012) made by Daltatia.Territoires under local and stored, which the user's role reaches in edition.
    ''' </summary>
    Public Function OuvrirAvecNormandin(dossier As String, local As String) As Manager
        ConfigFiles.Create()
        Call New Daltatia.Territoires.Territoires().CreationTerritoire("920_Maria-Chapdelaine", New List(Of String) From {"92012_Normandin"}, local & "", "8")
        Dim mgr = Ouvrir(dossier)
        mgr.Store(New TerritoireEntrepot(mgr.TerritoireLocalParCode("92012")))
        Autoriser(mgr, mgr.Utilisateur.Role(mgr.Connection), Role.AccesEnum.Edition)
        Return mgr
    End Function

    ''' <summary>
    ''' Gives the role the access to every territory of the store.
    ''' </summary>
    Public Sub Autoriser(mgr As Manager, role As Role, acces As Role.AccesEnum)
        role.RoleTerritoires(mgr.Connection).Init(mgr.TerritoiresEntrepot, acces)
        mgr.Store(role)
    End Sub

    ''' <summary>
    ''' Makes mgr the program's manager, its store the current and only defined one, as the main
    ''' window expects.
    ''' </summary>
    Public Sub PourLaFenetre(mgr As Manager, dossier As String)
        mgr.Config.EntrepotPath = dossier
        mgr.Config.DefinedEntrepots = New List(Of EntrepotDefinition) From {New EntrepotDefinition With {.EntrepotName = "Essai", .EntrepotPath = dossier}}
        GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager = mgr
    End Sub

    ''' <summary>
    ''' Writes a file, making its folder and lifting a read-only flag first.
    ''' </summary>
    Public Sub Ecrire(fichier As String, texte As String)
        Directory.CreateDirectory(Path.GetDirectoryName(fichier))
        If File.Exists(fichier) Then File.SetAttributes(fichier, FileAttributes.Normal)
        File.WriteAllText(fichier, texte)
    End Sub

    ''' <summary>
    ''' Deletes the folders, read-only files included.
    ''' </summary>
    Public Sub Supprimer(ParamArray dossiers() As String)
        For Each dossier In dossiers
            For Each f In Directory.GetFiles(dossier, "*", SearchOption.AllDirectories)
                File.SetAttributes(f, FileAttributes.Normal)
            Next
            Directory.Delete(dossier, True)
        Next
    End Sub

    Public Function Table(mgr As Manager, sql As String) As String()
        Dim cmd = mgr.Connection.CreateCommand()
        cmd.CommandText = sql
        Dim result As New List(Of String)
        Using reader = cmd.ExecuteReader()
            While reader.Read()
                result.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetValue(i))))
            End While
        End Using
        Return result.ToArray()
    End Function

End Module
