' Manages a shared data store kept in a database file under a server folder. It opens one cached
' OLE DB connection, reads users, territories, packages, copies and archives from its tables, and
' moves package files between the store and this workstation's local territory folders.
' Inititialize must run first, because it fixes the store path that DatabasePath and Connection
' are built from, checks that the connection opens and brings the schema up to date. CopyLocal,
' Publish and RestoreArchive each queue an operation with StartOperation, wait their turn, move
' files through CopyData, record a Copie or Archive row and release the operation in a Finally
' block. Progress, prompts, refusals and locks reach the caller only through events, and several
' of these carry a ByRef cancel flag that the handler may set.
Imports System.Xml.XPath
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Ionic
Imports Ionic.Zip

''' <summary>
''' ComClass exposes the public members and events as a COM class, interface and event source under
''' the three identifiers below, which lets the VBA-facing members at the end be called from COM
''' clients.
''' </summary>
<ComClass(Manager.ClassId, Manager.InterfaceId, Manager.EventsId)>
Public Class Manager

    ''' <summary>
    ''' These are fixed COM registration identities. Changing any of them makes registered clients
    ''' see a different class.
    ''' </summary>
    Public Const ClassId As String = "402b7927-d8dc-468c-8da7-6e584e7aecd9"
    Public Const InterfaceId As String = "98bb61aa-d2a4-4cdc-92d5-a852174dc8ca"
    Public Const EventsId As String = "356cbad5-621e-4457-bd0b-054e7e1e28d8"

    ''' <summary>
    ''' Root folder of the store, set only in Inititialize. DatabasePath, StorePath and the
    ''' connection string are all derived from it.
    ''' </summary>
    Private _entrepotPath As String
    ''' <summary>
    ''' Opened on first use by Connection and then reused by every query in the class.
    ''' </summary>
    Private _conn As DbConnection
    ''' <summary>
    ''' Cached by the parameterless Utilisateur property. It stays Nothing while no row matches the
    ''' login, so in that case each read queries again.
    ''' </summary>
    Private _utilisateur As Utilisateur

    ''' <summary>
    ''' File name of the store database. CreateDatabase also looks for this same name beside the
    ''' executing assembly, where the empty template lives.
    ''' </summary>
    Const _GOarchiveDb As String = "GOarchive.accdb"

    ''' <summary>
    ''' The operation queued by StartOperation. EndOperation deletes its row and clears this field,
    ''' so the object holds at most one operation at a time.
    ''' </summary>
    Private _thisOperation As Operation
    ''' <summary>
    ''' Loaded lazily by the Config property.
    ''' </summary>
    Private _config As Config

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' CopyStarted opens a transfer for the caller's progress display, and CopyDone or CopyError
    ''' (through Refuse) closes it.
    ''' </summary>
    Public Event CopyStarted(ByVal msg As String)
    Public Event CopyDone(ByVal msg As String)
    ''' <summary>
    ''' CopyProgress, CopyPrompt, CopyWaiting and CopyWarning pass cancel ByRef. A handler that sets
    ''' it to True stops the running step, because the code tests the flag right after raising.
    ''' </summary>
    Public Event CopyProgress(ByVal msg As String, ByRef cancel As Boolean)
    Public Event CopyPrompt(ByVal msg As String, ByRef cancel As Boolean)
    Public Event CopyError(ByVal msg As String)
    ''' <summary>
    ''' Raised repeatedly while StartOperation waits, carrying the operation currently ahead in the
    ''' queue. Setting cancel gives up the wait.
    ''' </summary>
    Public Event CopyWaiting(ByVal op As Operation, ByRef cancel As Boolean)
    ''' <summary>
    ''' Raised by CheckLock with the store-relative path and the user holding it in edition. When
    ''' that user id no longer exists, a placeholder user is passed instead.
    ''' </summary>
    Public Event DataIsLocked(ByVal data As String, user As Utilisateur)
    ''' <summary>
    ''' Raised by CheckApplicationLock once for each item whose GdbHasLock is True.
    ''' </summary>
    Public Event DataIsApplicationLocked(ByVal data As String)
    Public Event CopyWarning(ByVal msg As String, ByRef cancel As Boolean)

#Region "Déclarations Propriétés et méthodes"
    Public ReadOnly Property DatabasePath(Optional ByVal pathServer As String = "") As String
        Get
            ' An empty argument means the current store. DatabaseExists passes a candidate server
            ' folder instead.
            If pathServer = "" Then
                pathServer = _entrepotPath
            End If
            Return PathCombine(pathServer, _GOarchiveDb)
        End Get
    End Property

    Public ReadOnly Property EntrepotPath() As String
        Get
            Return _entrepotPath
        End Get
    End Property

    Public ReadOnly Property Config() As Config
        Get
            ' Created and loaded once. Inititialize reads EntrepotPath from it when it is given no
            ' server path.
            If _config Is Nothing Then
                _config = New Config()
                _config.Load()
            End If
            Return _config
        End Get
    End Property

    Public ReadOnly Property NomUtilisateur() As String
        Get
            ' The logged-on user name. It is the key matched against AzUtilisateur.Utilisateur.
            Return Environment.UserName
        End Get
    End Property

    Public ReadOnly Property Poste() As String
        Get
            Return Environment.MachineName
        End Get
    End Property

    Public ReadOnly Property Utilisateur() As Utilisateur
        Get
            ' Looks up the row whose Utilisateur column equals NomUtilisateur and caches it. The
            ' property returns Nothing when the current login has no row.
            If _utilisateur Is Nothing Then
                Dim comm As DbCommand
                With Connection
                    comm = .CreateCommand()
                    comm.CommandText = "SELECT * FROM AzUtilisateur WHERE Utilisateur = ?"
                    ' OLE DB binds the ? markers by position, in the order the parameters are
                    ' added. The name given here is only a label.
                    Dim p As DbParameter = ModDb.CreateParameter("@Utilisateur", OleDb.OleDbType.VarWChar, NomUtilisateur)
                    comm.Parameters.Add(p)
                    Dim rst As DbDataReader = comm.ExecuteReader()
                    If rst.Read Then
                        _utilisateur = New Utilisateur(rst)
                    End If
                    rst.Close()
                End With
            End If
            Return _utilisateur
        End Get
    End Property

    ''' <summary>
    ''' Uncached lookup by id that returns Nothing when no row matches. CheckLock uses it to name
    ''' the user who holds a lock.
    ''' </summary>
    Public ReadOnly Property Utilisateur(ByVal id As Integer) As Utilisateur
        Get
            Dim util As Utilisateur = Nothing
            With Connection
                Dim comm As DbCommand = .CreateCommand()
                comm.CommandText = "SELECT * FROM AzUtilisateur WHERE IdUtilisateur = ?"
                Dim p As DbParameter = ModDb.CreateParameter("@IdUtilisateur", OleDb.OleDbType.Integer, id)
                comm.Parameters.Add(p)
                Dim rst As DbDataReader = comm.ExecuteReader()
                If rst.Read Then
                    util = New Utilisateur(rst)
                End If
                rst.Close()
            End With
            Return util
        End Get
    End Property

    ''' <summary>
    ''' Uncached lookup by login name. It runs the same query as the cached property, but for any
    ''' user.
    ''' </summary>
    Public ReadOnly Property Utilisateur(ByVal util As String) As Utilisateur
        Get
            Dim u As Utilisateur = Nothing
            With Connection
                Dim comm As DbCommand = .CreateCommand()
                comm.CommandText = "SELECT * FROM AzUtilisateur WHERE Utilisateur = ?"
                Dim p As DbParameter = ModDb.CreateParameter("@Utilisateur", OleDb.OleDbType.VarWChar, util)
                comm.Parameters.Add(p)
                Dim rst As DbDataReader = comm.ExecuteReader()
                If rst.Read Then
                    u = New Utilisateur(rst)
                End If
                rst.Close()
            End With
            Return u
        End Get
    End Property

    ''' <summary>
    ''' Returns a new Roles object over the shared connection on each read.
    ''' </summary>
    Public ReadOnly Property Roles() As Roles
        Get
            Return New Roles(Connection)
        End Get
    End Property

    Public ReadOnly Property Connection() As DbConnection
        Get
            ' Opened on first use with a connection string built from DatabasePath, so
            ' _entrepotPath must already be set. Once the connection is open, a later change of
            ' path does not reconnect.
            If _conn Is Nothing Then
                _conn = New System.Data.OleDb.OleDbConnection(String.Format( _
                "Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};Persist Security Info=False;", DatabasePath))
                _conn.Open()
            End If
            Return _conn
        End Get
    End Property

    ''' <summary>
    ''' With userAcces, keeps only the territories for which the current user's role gives an access
    ''' other than None. Without it, or when the role is Nothing, every AzTerritoire row is
    ''' returned.
    ''' </summary>
    Public ReadOnly Property TerritoiresEntrepot(Optional ByVal userAcces As Boolean = False) As Territoires
        Get
            Dim ets As New Territoires
            Dim comm As DbCommand

            With Connection
                comm = .CreateCommand()
                comm.CommandText = "SELECT * FROM AzTerritoire"
                Dim rst As DbDataReader = comm.ExecuteReader()
                Dim role As Role = Nothing
                If userAcces Then
                    role = Utilisateur.Role(Connection, False)
                End If
                While rst.Read
                    Dim et As New TerritoireEntrepot(rst)
                    If role IsNot Nothing Then
                        If role.GetAccesTerritoire(Connection, et) <> Role.AccesEnum.None Then
                            ets.Add(et)
                        End If
                    Else
                        ets.Add(et)
                    End If
                End While
                rst.Close()
            End With
            Return ets
        End Get
    End Property

    Public ReadOnly Property TerritoireEntrepot(ByVal idTerr As Integer) As TerritoireEntrepot
        Get
            ' Starts as a blank territory, so an unknown id returns an empty object rather than
            ' Nothing.
            Dim et As New TerritoireEntrepot
            With Connection
                Dim comm As DbCommand = .CreateCommand()
                comm.CommandText = "SELECT * FROM AzTerritoire WHERE IdTerritoire = ?"
                Dim p As DbParameter = ModDb.CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, idTerr)
                comm.Parameters.Add(p)
                Dim rst As DbDataReader = comm.ExecuteReader()
                If rst.Read Then
                    et = New TerritoireEntrepot(rst)
                End If
                rst.Close()
            End With
            Return et
        End Get
    End Property

    ''' <summary>
    ''' Exact CodeMuni match over all territories, with no access filter. Returns Nothing when none
    ''' matches.
    ''' </summary>
    Public Function TerritoireEntrepotParCode(codeMuni As String) As TerritoireEntrepot
        Dim terrs As Territoires = TerritoiresEntrepot()
        Return terrs.FirstOrDefault(Function(t) t.CodeMuni = codeMuni)
    End Function

    Public ReadOnly Property Utilisateurs() As Utilisateurs
        Get
            Dim lst As New Utilisateurs
            With Connection
                Dim comm As DbCommand = .CreateCommand()
                comm.CommandText = "SELECT * FROM AzUtilisateur"
                Dim rst As DbDataReader = comm.ExecuteReader()
                While rst.Read
                    Dim util As New Utilisateur(rst)
                    lst.Add(util)
                End While
                rst.Close()
            End With
            Return lst
        End Get
    End Property

    Public ReadOnly Property Options() As OptionsEntrepot
        Get
            Dim lst As New OptionsEntrepot
            With Connection
                Dim comm As DbCommand = .CreateCommand()
                comm.CommandText = "SELECT * FROM AzOptions"
                Dim rst As DbDataReader = comm.ExecuteReader()
                While rst.Read
                    Dim opt As New OptionEntrepot(rst)
                    lst.Add(opt)
                End While
                rst.Close()
            End With
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' Highest Version in AzSchemaInfo. An empty table makes MAX return NULL, which leaves the
    ''' result at 0.
    ''' </summary>
    Public ReadOnly Property SchemaVersion As Integer
        Get
            Dim version As Integer
            With Me.Connection
                Dim comm As DbCommand = .CreateCommand()
                version = 0
                comm.CommandText = "SELECT MAX(Version) FROM AzSchemaInfo"
                Dim rst As DbDataReader = comm.ExecuteReader()
                If rst.Read AndAlso Not rst.IsDBNull(0) Then
                    version = CInt(rst.GetValue(0))
                End If
                rst.Close()
            End With
            Return version
        End Get
    End Property

    Public ReadOnly Property Paquets(Optional ByVal userAcces As Boolean = False) As Paquets
        Get
            Dim lst As New Paquets
            With Connection
                Dim comm As DbCommand = .CreateCommand()
                ' SchemaVersion runs its own query on every read. Below version 7 all packages are
                ' read unordered. From version 7 on, only rows with Visible = -1 (the stored True)
                ' are read, sorted by Ordre.
                If SchemaVersion < 7 Then
                    comm.CommandText = "SELECT * FROM AzPaquet"
                Else
                    comm.CommandText = "SELECT * FROM AzPaquet WHERE Visible = -1 ORDER BY Ordre"
                End If
                Dim rst As DbDataReader = comm.ExecuteReader()
                Dim role As Role = Nothing
                If userAcces Then
                    role = Utilisateur.Role(Connection, False)
                End If
                While rst.Read
                    Dim paq As New Paquet(rst)
                    If role IsNot Nothing Then
                        If role.GetAccesPaquet(Connection, paq) <> Role.AccesEnum.None Then
                            lst.Add(paq)
                        End If
                    Else
                        lst.Add(paq)
                    End If
                End While
                rst.Close()
            End With
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' Case-insensitive match made by upper-casing both sides. Because it goes through Paquets,
    ''' hidden packages are not found from schema 7 on.
    ''' </summary>
    Public Function PaquetParNom(nomPaq As String) As Paquet
        Dim paqs As Paquets = Paquets()
        Return paqs.FirstOrDefault(Function(t) t.NomPaquet.ToUpper = nomPaq.ToUpper)
    End Function

    Public ReadOnly Property TypeOperations() As TypeOperations
        Get
            Dim lst As New TypeOperations
            With Connection
                Dim comm As DbCommand = .CreateCommand()
                comm.CommandText = "SELECT * FROM AzTypeOperation"
                Dim rst As DbDataReader = comm.ExecuteReader()
                While rst.Read
                    Dim typeOP As New TypeOperation(rst)
                    lst.Add(typeOP)
                End While
                rst.Close()
            End With
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' Each non-Nothing filter adds a condition and its parameter in the same order, which
    ''' positional binding requires. For example, terr and util give WHERE IdTerritoire = ? AND
    ''' IdUtilisateur = ? with two parameters, and no filters at all reads every copy, newest first.
    ''' </summary>
    Public ReadOnly Property Copies(Optional terr As TerritoireEntrepot = Nothing, _
                                    Optional paq As Paquet = Nothing, _
                                    Optional util As Utilisateur = Nothing) As Copies
        Get
            Dim lst As New Copies
            With Me.Connection
                Dim comm As DbCommand = .CreateCommand()
                Dim where As String = ""

                If terr IsNot Nothing Then
                    where = "IdTerritoire = ?"
                    Dim pterre As DbParameter = ModDb.CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, terr.IdTerritoire)
                    comm.Parameters.Add(pterre)
                End If
                If paq IsNot Nothing Then
                    If where <> "" Then where &= " AND "
                    where &= "NomPaquet = ?"
                    Dim ppaq As DbParameter = ModDb.CreateParameter("@NomPaquet", OleDb.OleDbType.WChar, paq.NomPaquet)
                    comm.Parameters.Add(ppaq)
                End If
                If util IsNot Nothing Then
                    If where <> "" Then where &= " AND "
                    where &= "IdUtilisateur = ?"
                    Dim putil As DbParameter = ModDb.CreateParameter("@IdUtilisateur", OleDb.OleDbType.Integer, util.IdUtilisateur)
                    comm.Parameters.Add(putil)
                End If
                If where <> "" Then where = " WHERE " & where
                comm.CommandText = "SELECT * FROM AzCopie " & where & " ORDER BY DateCopie DESC"
                Dim rst As DbDataReader = comm.ExecuteReader()
                While rst.Read
                    Dim cp As New Copie(rst)
                    lst.Add(cp)
                End While
                rst.Close()
            End With
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' Copies recorded for one workstation and territory, across all packages and unordered.
    ''' CopyLocal hands them to OverwriteEdition.
    ''' </summary>
    Public ReadOnly Property Copies(ByVal poste As String, ByVal terr As TerritoireEntrepot) As Copies
        Get
            Dim lst As New Copies
            With Connection
                Dim comm As DbCommand = .CreateCommand()
                comm.CommandText = "SELECT * FROM AzCopie " & _
                    "WHERE IdTerritoire = ? AND Poste = ? "
                Dim p As DbParameter = ModDb.CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, terr.IdTerritoire)
                comm.Parameters.Add(p)
                p = ModDb.CreateParameter("@Poste", OleDb.OleDbType.VarWChar, poste)
                comm.Parameters.Add(p)

                Dim rst As DbDataReader = comm.ExecuteReader()
                While rst.Read
                    Dim cp As New Copie(rst)
                    lst.Add(cp)
                End While
                rst.Close()
            End With
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' The nullable enum filters only when it has a value, so Nothing means no filter, which is
    ''' different from any enum member, zero included.
    ''' </summary>
    Public ReadOnly Property Archives(Optional terr As TerritoireEntrepot = Nothing, _
                                      Optional paq As Paquet = Nothing, _
                                      Optional util As Utilisateur = Nothing, _
                                      Optional gonetMaj As GOnetMAJEnum? = Nothing) As Archives
        Get
            Dim lst As New Archives
            With Me.Connection
                Dim comm As DbCommand = .CreateCommand()
                Dim where As String = ""

                If terr IsNot Nothing Then
                    where = "IdTerritoire = ?"
                    Dim pterre As DbParameter = ModDb.CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, terr.IdTerritoire)
                    comm.Parameters.Add(pterre)
                End If
                If paq IsNot Nothing Then
                    If where <> "" Then where &= " AND "
                    where &= "NomPaquet = ?"
                    Dim ppaq As DbParameter = ModDb.CreateParameter("@NomPaquet", OleDb.OleDbType.WChar, paq.NomPaquet)
                    comm.Parameters.Add(ppaq)
                End If
                If util IsNot Nothing Then
                    If where <> "" Then where &= " AND "
                    where &= "IdUtilisateur = ?"
                    Dim putil As DbParameter = ModDb.CreateParameter("@IdUtilisateur", OleDb.OleDbType.Integer, util.IdUtilisateur)
                    comm.Parameters.Add(putil)
                End If
                If gonetMaj.HasValue Then
                    If where <> "" Then where &= " AND "
                    where &= "GOnetMAJ = ?"
                    Dim pnmaj As DbParameter = ModDb.CreateParameter("@GOnetMAJ", OleDb.OleDbType.Integer, gonetMaj)
                    comm.Parameters.Add(pnmaj)
                End If
                If where <> "" Then where = " WHERE " & where
                comm.CommandText = "SELECT * FROM AzArchive " & where & " ORDER BY DateArchive DESC"
                Dim rst As DbDataReader = comm.ExecuteReader()
                While rst.Read
                    Dim arch As New Archive(rst)
                    lst.Add(arch)
                End While
                rst.Close()
            End With
            Return lst
        End Get
    End Property


    ''' <summary>
    ''' Builds the workstation's territories by loading Daltatia.Territoires.Territoires and
    ''' wrapping each entry in a TerritoireLocal.
    ''' </summary>
    Public ReadOnly Property TerritoiresLocal() As Territoires
        Get
            Dim terrs As New Territoires
            Dim azterrs As New Daltatia.Territoires.Territoires
            azterrs.LoadData()
            For Each azterr In azterrs
                terrs.Add(New TerritoireLocal(azterr))
            Next
            Return terrs
        End Get
    End Property

    ''' <summary>
    ''' Exact CodeMuni match among local territories. CopyLocal, Publish and RestoreArchive use it
    ''' to find the local folder that matches a store territory.
    ''' </summary>
    Public Function TerritoireLocalParCode(codeMuni As String) As TerritoireLocal
        Dim terrs As Territoires = TerritoiresLocal()
        Return terrs.FirstOrDefault(Function(t) t.CodeMuni = codeMuni)
    End Function


    ''' <summary>
    ''' Tests a candidate folder without touching the current store or the connection.
    ''' </summary>
    Public ReadOnly Property DatabaseExists(ByVal serverPath As String) As Boolean
        Get
            Return IO.File.Exists(Me.DatabasePath(serverPath))
        End Get
    End Property


    ''' <summary>
    ''' Queues an operation for this target, then polls every 2000 ms until the store reports it as
    ''' current. It returns True when its turn comes, and False when a CopyWaiting handler cancels.
    ''' </summary>
    Public Function StartOperation(ByVal terr As TerritoireEntrepot, ByVal paq As Paquet, _
                                   ByVal typeOP As TypeOperation) As Boolean


        'Si aucune opération de la même cible
        Dim currentOperation As Operation = Nothing
        Dim newCurrent As Operation = Nothing
        Dim cancel As Boolean = False

        _thisOperation = New Operation(Utilisateur, Poste, terr, paq, typeOP)
        ' Delete runs before Store so that, as its note says, this station's leftover operations
        ' are removed before the new row enters the queue.
        _thisOperation.Delete(Me.Connection) 'Supprime les opérations locales
        _thisOperation.Store(Me.Connection)

        'Attend le tour de cette opération
        Do Until _thisOperation.IsCurrentOperation(Me.Connection)
            currentOperation = _thisOperation.CurrentOperation(Me.Connection)
            ' CopyWaiting is raised only for a different operation ahead. Nothing, or this
            ' operation's own id, simply waits again.
            If currentOperation IsNot Nothing AndAlso currentOperation.IdOperation <> _thisOperation.IdOperation Then
                RaiseEvent CopyWaiting(currentOperation, cancel)
                If cancel Then Exit Do
            End If
            _thisOperation.Wait(2000)
        Loop

        Return Not cancel
    End Function

    Public Sub EndOperation()
        ' Does nothing when no operation is pending. Otherwise it deletes the row, so other queued
        ' operations can become current.
        If _thisOperation Is Nothing Then Exit Sub
        _thisOperation.Delete(Connection)
        _thisOperation = Nothing
    End Sub

    Private Sub CleanOperation()
        ' An operation built from user and workstation alone, with no target, whose Delete is run
        ' on the connection.
        Dim op As New Operation(Utilisateur, Poste)
        op.Delete(Connection)
    End Sub

    ''' <summary>
    ''' Must run before anything that touches the connection. It takes the store path from the
    ''' argument or from Config, then stops with a readable message if the file is missing, cannot
    ''' be opened or cannot be upgraded. The inner message is appended on a new line.
    ''' </summary>
    Public Sub Inititialize(Optional ByVal serverPath As String = "")
        If String.IsNullOrEmpty(serverPath) Then
            _entrepotPath = Config.EntrepotPath
        Else
            _entrepotPath = serverPath
        End If

        If Not IO.File.Exists(DatabasePath()) Then
            Throw New Exception( _
            String.Format("La base de données de l'entrepôt est introuvable ou inacessible: {0}", _
                          DatabasePath()))
        End If

        Try
            'S'assure qu'une connexion est possible
            Dim conn As System.Data.Common.DbConnection = Connection
        Catch ex As Exception
            Throw New Exception( _
            String.Format("Impossible d'ouvrir la base de données de l'entrepôt: {0}" & _
                          vbCrLf & ex.Message, DatabasePath()))
        End Try

        Try
            'S'assure que le schéma est à jour
            Dim updSchema As New UpdateSchema(Me)
            ' UpdateSchema receives this Manager, so it works through the same connection.
            updSchema.Execute()
        Catch ex As Exception
            Throw New Exception( _
            String.Format("Impossible de mettre à jour la structure de la base de données de l'entrepôt: {0}" & _
                          vbCrLf & ex.Message, DatabasePath()))
        End Try

    End Sub

    Public Sub CreateDatabase(ByVal serverPath As String)
        ' The source is the empty database shipped in the assembly's folder.
        Dim dbSource As String = PathCombine(IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), _GOarchiveDb)
        Dim dbDest As String = PathCombine(serverPath, _GOarchiveDb)
        Try
            'ici on copie la db "vide" vers l'entrepôt
            IO.File.Copy(dbSource, dbDest)
        Catch ex As Exception
            Throw New Exception( _
            String.Format("La base de données du serveur n'a pu être créée: {0}", dbDest))
        End Try

    End Sub

    ''' <summary>
    ''' Copies the package's data of this territory from the store into the local territory, read-only
    ''' unless edition or ForcerRW. With edition, data another user holds in edition is refused, and
    ''' the edition is taken for this user and workstation. False when refused, cancelled or failed,
    ''' with the local files as they were.
    ''' </summary>
    Public Function CopyLocal(ByVal terr As TerritoireEntrepot, ByVal paq As Paquet, ByVal edition As Boolean) As Boolean
        RaiseEvent CopyStarted(String.Format("Récupération des données {0} du territoire {1}...", paq.NomPaquet, terr.NomTerritoire))
        Dim terrLoc As TerritoireLocal = TerritoireLocalParCode(terr.CodeMuni)
        ' Refused before any operation is queued when the workstation lacks this territory.
        If terrLoc Is Nothing Then Return Refuse("Le territoire n'existe pas sur ce poste : " & terr.CodeMuni)
        If Not StartOperation(terr, paq, TypeOperations.FindTypeOperation("CopieLocale")) Then Return Refuse("Récupération annulée.")
        Try
            ' StorePath also sets terr.RootPath to the store root, so from here on
            ' terr.TerritoirePath points into the store. OverwriteEdition relies on that.
            Dim entPath As String = StorePath(terr)
            Dim locPath As String = IO.Path.GetFullPath(terrLoc.TerritoirePath)
            Dim list As Donnees = FichiersPaquet(paq, entPath)
            ' A read-only retrieval clears the edition flag on every listed item.
            If Not edition Then list.SetEdition(False)
            ' Only the items kept by Filter(True) are checked against other users' edition locks,
            ' using store-relative paths. One lock refuses the whole retrieval before anything is
            ' copied.
            For Each data As Donnee In RelativeList(list.Filter(True), entPath)
                If CheckLock(data.Fichier, terr.IdTerritoire) Then Return Refuse("Récupération refusée : des données sont en édition par un autre utilisateur.")
            Next
            ' Only local counterparts that already exist are checked, since those are the files an
            ' overwrite would hit.
            If CheckApplicationLock(list.ChangePath(entPath, locPath).Existing()) Then Return Refuse("Récupération refusée : des données locales sont utilisées par une application.")
            ' Another package this station holds in edition may share files with this one. Its
            ' Edition and ForcerRW flags are carried onto the matching items so that CopyData
            ' keeps their writable state.
            OverwriteEdition(terr, paq, list, Copies(Poste, terr))
            ' On failure or cancel, CopyData restores every unit it touched, which is why the
            ' message says the local data is unchanged.
            If Not CopyData(list, entPath, locPath) Then Return Refuse("Récupération annulée, les données locales sont inchangées.")

            Dim cp As New Copie(Connection, terr, paq, Poste)
            Dim derniere As Archive = GetInfoEntrepot(terr, paq, Poste).DerniereArchive
            cp.IdUtilisateur = Utilisateur.IdUtilisateur
            cp.DateCopie = Now
            cp.Edition = edition
            cp.DossierLocal = locPath
            ' -1 records a copy taken while the store had no archive for this package.
            cp.IdArchive = If(derniere Is Nothing, -1, derniere.IdArchive)
            cp.Note = ""
            ' Stored with store-relative paths, so the same rows describe both the store and the
            ' local folder.
            cp.Donnees(Connection) = RelativeList(list, entPath)
            cp.Store(Connection)
            RaiseEvent CopyDone("Récupération terminée.")
            Return True
        Finally
            ' Runs on every exit after the operation was queued, refusals included.
            EndOperation()
        End Try
    End Function

    ''' <summary>
    ''' Sends this user's edited local data of the package to the store and archives it in a zip with
    ''' its ArchiveInfo (only what changed for an Incremental package). delCopieLoc releases the
    ''' edition, reallyDelCopieLoc also removes the local files of the copy.
    ''' </summary>
    Public Sub Publish(ByVal terr As TerritoireEntrepot, ByVal paq As Paquet, ByVal note As String, ByVal delCopieLoc As Boolean, _
                       ByVal gonet As GOnetMAJEnum, ByVal reallyDelCopieLoc As Boolean)
        RaiseEvent CopyStarted(String.Format("Publication des données {0} du territoire {1}...", paq.NomPaquet, terr.NomTerritoire))
        ' The copy row for this station, territory and package. IdCopie = -1 means none is
        ' recorded.
        Dim cp As New Copie(Connection, terr, paq, Poste)
        Dim terrLoc As TerritoireLocal = TerritoireLocalParCode(terr.CodeMuni)
        If cp.IdCopie = -1 AndAlso terrLoc IsNot Nothing AndAlso GetInfoEntrepot(terr, paq, Poste).DerniereArchive Is Nothing Then
            ' The first publish, which the main program offers with no copy while the store has no archive, sends
            ' the local territory's data; the copy row it leaves is this user's, for reading.
            cp.IdUtilisateur = Utilisateur.IdUtilisateur
            cp.DossierLocal = IO.Path.GetFullPath(terrLoc.TerritoirePath)
        ElseIf Not (cp.Edition AndAlso cp.IdUtilisateur = Utilisateur.IdUtilisateur) Then
            Refuse("Aucune copie en édition de ces données sur ce poste.")
            Exit Sub
        End If
        If Not StartOperation(terr, paq, TypeOperations.FindTypeOperation("Publication")) Then
            Refuse("Publication annulée.")
            Exit Sub
        End If
        Dim archFile As String = ""
        Try
            Dim entPath As String = StorePath(terr)
            Dim locPath As String = IO.Path.GetFullPath(cp.DossierLocal)
            ' Files are read from the copy's recorded local folder, not from the local territory's
            ' folder.
            Dim list As Donnees = FichiersPaquet(paq, locPath).Filter(True)
            If CheckApplicationLock(list) Then
                Refuse("Publication refusée : des données sont utilisées par une application.")
                Exit Sub
            End If
            ' For an incremental package, files that are identical locally and in the store are
            ' dropped, so the archive holds only the changes.
            If paq.Incremental Then list.Remove(list.UnchangedData(locPath, entPath))
            Dim cancel As Boolean = False
            ' With nothing changed, the user is asked. If the handler leaves cancel False, an
            ' archive with no files is published.
            If list.Count = 0 Then RaiseEvent CopyPrompt("Aucune donnée n'a changé depuis la dernière publication. Publier quand même?", cancel)
            If cancel Then
                Refuse("Publication annulée.")
                Exit Sub
            End If

            Dim arch As New Archive With {.IdTerritoire = terr.IdTerritoire, .IdUtilisateur = Utilisateur.IdUtilisateur, _
                .NomPaquet = paq.NomPaquet, .Poste = Poste, .DossierOrigine = cp.DossierLocal, .Note = note, _
                .Incremental = paq.Incremental, .DateArchive = Now, .DateCheckout = cp.DateCopie, .GOnetMAJ = gonet}
            ' The relative zip path joins Archives, the territory folder, and the package name
            ' with the archive time down to the millisecond. FichierArchiveFull resolves that path
            ' against this store.
            arch.FichierArchive = "Archives" & terr.DossierTerritoire & "\" & paq.NomPaquet & "_" & arch.DateArchive.Value.ToString("yyyyMMdd_HHmmssfff") & ".zip"
            arch.Donnees = RelativeList(list, locPath)
            archFile = arch.FichierArchiveFull(Me)
            RaiseEvent CopyProgress("Création de l'archive " & arch.FichierArchive, cancel)
            ' The zip is written before any file reaches the store. If the store copy then fails,
            ' or cancel was set during zip creation, the zip is deleted again.
            list.SaveArchive(New ArchiveInfo(arch, terr), archFile, locPath)
            ' publishing=True lets CopyData overwrite store files without the edition-copy
            ' warning. delCopieLoc becomes localRO, which makes the local sources read-only once
            ' they are copied.
            If cancel OrElse Not CopyData(list, locPath, entPath, delCopieLoc, True) Then
                IO.File.Delete(archFile)
                Refuse("Publication annulée, l'entrepôt est inchangé.")
                Exit Sub
            End If
            ' The archive row is written only after both the zip and the store copy have
            ' succeeded.
            arch.Store(Connection)

            ' The copy now records this archive as the version its local files match.
            cp.DateCopie = arch.DateArchive
            cp.IdArchive = arch.IdArchive
            cp.Store(Connection)
            ' ReleaseLock makes the edited local files read-only and releases the copy's edition
            ' in the database.
            If delCopieLoc Then ReleaseLock(cp)
            If reallyDelCopieLoc Then
                ' Deletes each recorded file of the copy from its local folder, then deletes the
                ' copy row itself.
                For Each data As Donnee In cp.Donnees(Connection)
                    Dim unit As New DataUtility(PathCombine(cp.DossierLocal, data.Fichier), "", False, data.IsFileGeodatabase)
                    unit.Delete()
                    unit.CleanUp()
                Next
                cp.Delete(Connection)
            End If
            RaiseEvent CopyDone("Publication terminée.")
        Catch ex As Exception
            ' An exception after the zip was written removes the zip, so no archive file is left
            ' without its row.
            If archFile <> "" AndAlso IO.File.Exists(archFile) Then IO.File.Delete(archFile)
            Refuse("Publication : " & ex.Message)
        Finally
            EndOperation()
        End Try
    End Sub

    ''' <summary>
    ''' Brings back into the local territory the package's data as it stood at arch: the most recent
    ''' archived version of each file up to it. With edition, the local copy stays in edition.
    ''' </summary>
    Public Function RestoreArchive(ByVal terr As TerritoireEntrepot, ByVal paq As Paquet, ByVal arch As Archive, ByVal edition As Boolean) As Boolean
        RaiseEvent CopyStarted(String.Format("Restauration des données {0} de l'archive du {1}...", paq.NomPaquet, arch.DateArchive))
        Dim terrLoc As TerritoireLocal = TerritoireLocalParCode(terr.CodeMuni)
        If terrLoc Is Nothing Then Return Refuse("Le territoire n'existe pas sur ce poste : " & terr.CodeMuni)
        If Not StartOperation(terr, paq, TypeOperations.FindTypeOperation("Restauration")) Then Return Refuse("Restauration annulée.")
        ' A unique temp folder for each call. The Finally block deletes it whatever the outcome.
        Dim tempDir As String = IO.Path.Combine(IO.Path.GetTempPath, "GOarchive" & Guid.NewGuid.ToString("N"))
        Try
            Dim locPath As String = IO.Path.GetFullPath(terrLoc.TerritoirePath)
            Dim errMsg As String = ""
            ' Picks, for each package filter, the latest archived version of each file up to arch
            ' and extracts it into tempDir, which mirrors the territory layout. Failures were
            ' already reported through CopyError, so this returns False without calling Refuse.
            If Not ExtractArchiveToTemp(MostRecentArchiveData(terr.IdTerritoire, paq, arch.IdArchive), tempDir, errMsg) Then Return False
            Dim list As Donnees = FichiersPaquet(paq, tempDir)
            If Not edition Then list.SetEdition(False)
            ' overwrite:=True replaces local files even where a writable copy already exists.
            If Not CopyData(list, tempDir, locPath, overwrite:=True) Then Return Refuse("Restauration annulée, les données locales sont inchangées.")

            Dim cp As New Copie(Connection, terr, paq, Poste)
            cp.IdUtilisateur = Utilisateur.IdUtilisateur
            ' Without edition, the copy is dated as the archive it came from.
            If Not edition Then cp.DateCopie = arch.DateArchive
            cp.Edition = edition
            cp.DossierLocal = locPath
            cp.IdArchive = arch.IdArchive
            ' Paths relative to tempDir are the same as paths relative to the territory, so the
            ' stored rows match the local folder.
            cp.Donnees(Connection) = RelativeList(list, tempDir)
            cp.Store(Connection)
            RaiseEvent CopyDone("Restauration terminée.")
            Return True
        Finally
            EndOperation()
            If IO.Directory.Exists(tempDir) Then IO.Directory.Delete(tempDir, True)
        End Try
    End Function
#End Region

#Region "Déclarations Privées"
    ''' <summary>
    ''' Ends a transfer that did not happen: CopyError brings the progress window to its end state.
    ''' </summary>
    Private Function Refuse(ByVal msg As String) As Boolean
        ' Returns False so that callers can write Return Refuse(...) in a single line.
        RaiseEvent CopyError(msg)
        Return False
    End Function

    ''' <summary>
    ''' The territory's folder in the store, as a full path.
    ''' </summary>
    Private Function StorePath(ByVal terr As TerritoireEntrepot) As String
        ' Changes terr: afterwards its TerritoirePath resolves under the store root.
        terr.RootPath = EntrepotPath
        Return IO.Path.GetFullPath(terr.TerritoirePath)
    End Function

    ''' <summary>
    ''' The package's files under a folder. FileList reads the package's filters, loaded here.
    ''' </summary>
    Private Function FichiersPaquet(ByVal paq As Paquet, ByVal dossier As String) As Donnees
        Dim filtres As Donnees = paq.Donnees(Connection)
        Return paq.FileList(dossier)
    End Function

    ''' <summary>
    ''' The paths below root in the store's form, "\Donnees\GOcadastre\a.mdb", which the copy and
    ''' archive rows hold.
    ''' </summary>
    Private Function RelativeList(ByVal list As Donnees, ByVal root As String) As Donnees
        ' ChangePath with an empty new root strips the root prefix and keeps the separator that
        ' follows it. The loop then writes every separator as a backslash.
        Dim res As Donnees = list.ChangePath(root, "")
        For Each data As Donnee In res
            data.Fichier = data.Fichier.Replace(IO.Path.DirectorySeparatorChar, "\"c)
        Next
        Return res
    End Function
    ''' <summary>
    ''' For each other package this station holds in edition, lists that package's files under
    ''' terr.TerritoirePath and copies Edition and ForcerRW from each matching entry onto the items
    ''' about to be copied. Both lists are compared by their path relative to terr.TerritoirePath.
    ''' </summary>
    Private Sub OverwriteEdition(terr As Territoire, paquet As Paquet, entList As Donnees, _
                                 localCopies As Copies)
        'Vérifie si les sources ont une version en édition plus récente sur disque
        'La lecture des fichiers pourra ainsi forcer ces fichers à se recopier
        For Each cp In localCopies
            ' The package being copied is skipped, because its own flags already come from the
            ' caller.
            If cp.Edition AndAlso cp.NomPaquet <> paquet.NomPaquet Then
                'Instancie le paquet de cette copie
                Dim p = PaquetParNom(cp.NomPaquet.ToUpper)
                Dim lst As Donnees = p.Donnees(Me.Connection)
                Dim units As Donnees = p.FileList(terr.TerritoirePath)
                Dim unitsRelapath As Donnees = units.ChangePath(terr.TerritoirePath, "")
                For Each dsrc In entList
                    Dim drel = dsrc.ChangePathDonnee(terr.TerritoirePath, "")
                    ' Adds the leading backslash that the relative paths of the other list carry,
                    ' so ExistsInList can match them.
                    If Not drel.Fichier.StartsWith("\") Then drel.Fichier = "\" & drel.Fichier
                    Dim curUnit As Donnee = unitsRelapath.ExistsInList(drel)
                    If curUnit IsNot Nothing Then
                        dsrc.Edition = curUnit.Edition
                        dsrc.ForcerRW = curUnit.ForcerRW
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies each item from listPath to the same relative place under destPath through a
    ''' DataUtility. The list is treated as one unit: after a cancel or failure every touched unit
    ''' is restored, and otherwise every unit is cleaned up. Returns True only when nothing failed
    ''' and no handler cancelled.
    ''' </summary>
    Private Function CopyData(ByVal list As Donnees, ByVal listPath As String, ByVal destPath As String, _
                              Optional ByVal localRO As Boolean = False, Optional ByVal publishing As Boolean = False, _
                              Optional ByVal checkIfChanged As Boolean = False, _
                              Optional ByVal overwrite As Boolean = False) As Boolean
        Dim cancel As Boolean = False
        Dim units As New List(Of DataUtility)

        Dim warning As Boolean = False

        For Each dsrc As Donnee In list
            Dim unit As New DataUtility(dsrc.Fichier, dsrc.ChangePath(listPath, destPath), dsrc.Edition, _
                                        dsrc.IsFileGeodatabase, dsrc.ForcerRW)
            Dim relpath As Donnee = dsrc.ChangePathDonnee(listPath, "")
            ' Progress shows the path relative to listPath. A cancel set here stops the loop
            ' before this unit is added or copied.
            RaiseEvent CopyProgress(relpath.ToString(), cancel)
            If cancel Then
                Exit For
            End If
            Try
                ' Added before copying, so that a unit which throws partway through is still
                ' restored.
                units.Add(unit)
                ' Outside publishing, an existing writable target is kept, unless the item is
                ' ForcerRW or overwrite is set. If the warning handler sets cancel, the loop stops
                ' at the next item's progress check and everything copied so far is restored.
                If Not publishing AndAlso unit.WritableTargetExists And Not dsrc.ForcerRW AndAlso Not overwrite Then
                    RaiseEvent CopyWarning("Une copie en édition existe déjà. Le fichier a été conservé.", cancel)
                Else
                    ' Copy returning False counts as a cancel and triggers the restore of all
                    ' units.
                    If unit.Copy(checkIfChanged) Then
                        ' localRO makes the source read-only once it is copied, except for
                        ' ForcerRW items.
                        If localRO And Not dsrc.ForcerRW Then
                            unit.SetSourceReadOnly(True)
                        End If
                    Else
                        cancel = True
                        Exit For
                    End If
                End If


            Catch ex As Exception
                RaiseEvent CopyError("CopyData.Copy() :" & ex.Message)
                cancel = True
                Exit For
            End Try
        Next

        If cancel Then
            'On Restore chaque fichier copié en cas d'annulation
            If units.Count > 0 Then
                ' A failing Restore is reported, and the remaining units are still restored.
                For Each unit As DataUtility In units
                    Try
                        unit.Restore()
                    Catch ex As Exception
                        RaiseEvent CopyError("CopyData.Restore() :" & ex.Message)
                    End Try
                Next
            End If
        ElseIf units.Count > 0 Then
            For Each unit As DataUtility In units
                Try
                    unit.CleanUp()
                Catch ex As Exception
                    RaiseEvent CopyError("CopyData.CleanUp() :" & ex.Message)
                End Try
            Next
        End If

        Return Not cancel
    End Function

    ''' <summary>
    ''' True when another user has a copy of this territory whose data row for relPath has Acces
    ''' 'RW'. relPath is compared for equality, so it must be in the stored relative form.
    ''' </summary>
    Public Function CheckLock(ByVal relPath As String, ByVal terrId As Integer) As Boolean
        Dim locked As Boolean = False
        Dim comm As DbCommand
        With Connection
            comm = .CreateCommand

            comm.CommandText = "SELECT  AzCopie.*, AzCopieDonnee.Acces, AzCopieDonnee.Donnee, AzCopie.IdUtilisateur AS Expr1, AzCopieDonnee.Acces AS Expr2 FROM AzCopie INNER JOIN AzCopieDonnee ON AzCopie.IdCopie = AzCopieDonnee.IdCopie " & _
                "WHERE (AzCopie.IdTerritoire = ?) AND (AzCopieDonnee.Donnee = ?) AND (AzCopie.IdUtilisateur <> ?) AND (AzCopieDonnee.Acces = 'RW')"
            Dim pTerr As System.Data.Common.DbParameter = ModDb.CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, terrId)
            comm.Parameters.Add(pTerr)
            pTerr = ModDb.CreateParameter("@Donnee", OleDb.OleDbType.LongVarWChar, relPath)
            comm.Parameters.Add(pTerr)
            pTerr = ModDb.CreateParameter("@IdUtilisateur", OleDb.OleDbType.Integer, Utilisateur.IdUtilisateur)
            comm.Parameters.Add(pTerr)
            Dim rst As DbDataReader = comm.ExecuteReader()
            If rst.Read Then
                ' Expr1 is the query's alias for AzCopie.IdUtilisateur, the user who holds the
                ' lock.
                Dim user As Utilisateur = Utilisateur(ModDb.GetValue(rst, "Expr1"))
                ' A lock held by an id missing from AzUtilisateur is still reported, with a
                ' placeholder named Inconnu- followed by the id.
                If user Is Nothing Then
                    user = New Utilisateur
                    user.IdUtilisateur = CInt(ModDb.GetValue(rst, "Expr1"))
                    user.Utilisateur = "Inconnu-" & CStr(user.IdUtilisateur)
                    user.NomUtilisateur = "Inconnu-" & CStr(user.IdUtilisateur)
                End If

                RaiseEvent DataIsLocked(relPath, user)
                locked = True
            End If
            rst.Close()

        End With
        Return locked
    End Function

    ''' <summary>
    ''' Checks only edition items whose file exists and stops at the first lock. The store root is
    ''' removed with Replace; for example, S:\T with S:\T\Donnees\a.mdb gives \Donnees\a.mdb.
    ''' </summary>
    Public Function CheckLock(ByVal dataList As Donnees, terrEntPath As String, terrId As Integer) As Boolean
        Dim locked As Boolean = False
        For Each data As Donnee In dataList
            If data.Edition AndAlso System.IO.File.Exists(data.Fichier) Then
                Dim relpath As String = data.Fichier.Replace(terrEntPath, "")
                If CheckLock(relpath, terrId) Then
                    locked = True
                    Exit For
                End If
            End If
        Next
        Return locked

    End Function

    ''' <summary>
    ''' Unlike CheckLock, it does not stop at the first hit, so every locked item raises its own
    ''' event.
    ''' </summary>
    Public Function CheckApplicationLock(ByVal dataList As Donnees) As Boolean
        Dim locked As Boolean = False
        For Each data As Donnee In dataList
            If data.GdbHasLock Then
                RaiseEvent DataIsApplicationLocked(data.Fichier)
                locked = True
            End If
        Next
        Return locked
    End Function

    ''' <summary>
    ''' Rebases each recorded relative path onto the copy's local folder. Existing edited items
    ''' become read-only, or every existing item when the edition was cancelled. The copy's lock is
    ''' then released in the database.
    ''' </summary>
    Public Sub ReleaseLock(cp As Copie)
        Dim lst As Donnees = cp.Donnees(Me.Connection)
        For Each data As Donnee In lst
            data.Fichier = PathCombine(cp.DossierLocal, data.Fichier)
            If data.Exists AndAlso (data.Edition Or cp.EditionAnnulee) Then
                data.SetReadOnly(True)
            End If
        Next
        cp.ReleaseLock(Connection, False, "")
    End Sub

    ''' <summary>
    ''' Runs one query for each filter of the package. The inner query lists the territory's
    ''' archived paths matching the filter in archives with an id up to beforeArchId. The outer
    ''' query keeps, for each path, the row from the latest archive date. Groups are appended filter
    ''' after filter, each one oldest first.
    ''' </summary>
    Public Function MostRecentArchiveData(idTerr As Integer, paq As Paquet, beforeArchId As Integer) As List(Of ArchiveDonnee)
        'Instancie tous les fichiers du paquet  + \paquet
        'une requête par fichier
        Dim curData As String
        Dim qrystr_mostRecent As String = "SELECT AzArchive.IdTerritoire as ArchIdTerr, AzArchive.NomPaquet AS ArchNomPaquet, AzArchive.DateArchive As ArchDate, " & _
            "LEFT(AzArchiveDonnee.Donnee,300) AS ArchDonnee, AzArchive.FichierArchive AS ArchFichier, AzArchive.IdArchive AS ArchId " & _
            "FROM AzArchive " & _
            " LEFT JOIN AzArchiveDonnee ON AzArchive.IdArchive=AzArchiveDonnee.IdArchive " & _
            "WHERE (((AzArchive.IdTerritoire)={0}) AND ((LEFT(AzArchiveDonnee.Donnee,300)) like ('\{1}')) AND (AzArchive.IdArchive <= {2}))"
        Dim qrystr_mostRecentEnum As String = "SELECT * FROM (" & _
            "SELECT MAX(ArchDate) AS RecentArchDate, ArchDonnee AS RecentDonnee " & _
            "  FROM ({0})" & _
            "  GROUP BY ArchDonnee) AS A " & _
            "INNER JOIN ({0}) AS B ON A.RecentArchDate = B.ArchDate AND A.RecentDonnee = B.ArchDonnee " & _
            "ORDER BY A.RecentArchDate ASC"

        Dim conn = Me.Connection()
        Dim donnees = paq.Donnees(conn)

        Dim lst As New List(Of ArchiveDonnee)

        For Each data As Donnee In donnees
            Dim comm = conn.CreateCommand()
            ' Values are formatted into the SQL text. * becomes the % wildcard and single quotes
            ' are doubled; for example, the filter Donnees\*.mdb becomes like ('\Donnees\%.mdb').
            curData = String.Format(qrystr_mostRecent, idTerr, data.Fichier.Replace("*", "%").Replace("'", "''"), beforeArchId)
            comm.CommandText = String.Format(qrystr_mostRecentEnum, curData)
            Dim rst As DbDataReader = comm.ExecuteReader()
            While rst.Read
                lst.Add(New ArchiveDonnee(rst))
            End While
            rst.Close()
        Next

        Return lst
    End Function

    ''' <summary>
    ''' Checks that every referenced zip exists before extracting anything, so a missing archive
    ''' leaves tempDir untouched. It then extracts each row's file into tempDir with overwrite.
    ''' errMsg is set only when an archive file is missing; an empty list returns False with only a
    ''' CopyError.
    ''' </summary>
    Public Function ExtractArchiveToTemp(archList As List(Of ArchiveDonnee), tempDir As String, ByRef errMsg As String) As Boolean
        Dim cancel As Boolean = False
        Dim noOK As Boolean = False
        If archList.Count = 0 Then
            RaiseEvent CopyError("Aucune donnée à récupérer des archives!")
            Return noOK
        End If
        RaiseEvent CopyProgress("Vérification des archives...", cancel)
        Dim prevArch As String = ""
        For Each arch In archList
            If arch.ArchiveFichier <> prevArch Then
                prevArch = arch.ArchiveFichier
                ' arch(Me) yields the zip's path, resolved with this Manager.
                If Not IO.File.Exists(arch(Me)) Then
                    errMsg = String.Format("Le fichier d'archive est absent : {0}", prevArch)
                    RaiseEvent CopyError(errMsg)
                    Return noOK
                End If
            End If
        Next
        RaiseEvent CopyProgress("Extraction des données à partir des archives...", cancel)
        prevArch = ""
        Dim zip As ZipFile = Nothing
        For Each arch In archList
            ' The zip is opened again only when the archive file changes from the previous row,
            ' the previous one closed first. Rows are ordered by date, so the same archive can be
            ' opened more than once.
            If arch.ArchiveFichier <> prevArch Then
                prevArch = arch.ArchiveFichier
                If zip IsNot Nothing Then zip.Dispose()
                zip = New Ionic.Zip.ZipFile(arch(Me))
            End If
            ' Drops everything up to and including the first backslash and switches to forward
            ' slashes to match entry names. For example, \Donnees\a.mdb gives Donnees/a.mdb.
            Dim relpath As String = arch.Donnee.Substring(arch.Donnee.IndexOf("\") + 1).Replace("\", "/")
            Dim isgdb As Boolean = (New Donnee(arch.Donnee, False, False)).IsFileGeodatabase
            For i As Integer = 0 To zip.Entries.Count - 1
                Dim entry = zip.Entries(i)
                If entry.IsDirectory Then Continue For
                ' A file geodatabase is a folder, so every entry whose name starts with its path
                ' is extracted. Extract recreates the entry's relative path under tempDir.
                If entry.FileName = relpath Or (isgdb And entry.FileName.StartsWith(relpath)) Then
                    entry.Extract(tempDir, ExtractExistingFileAction.OverwriteSilently)
                End If
            Next
        Next
        zip.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Builds a new InfoEntrepot on each call. CopyLocal and Publish read DerniereArchive from it.
    ''' </summary>
    Public Function GetInfoEntrepot(terr As TerritoireEntrepot, paq As Paquet, poste As String) As InfoEntrepot
        Return New InfoEntrepot(Me, terr, paq, poste)
    End Function
#End Region

#Region "Déclarations publiques spécifiques pour VBA"
    Public Sub Unlock(terr As Territoire, ByVal dataPack As String)

    End Sub

    ''' <summary>
    ''' Lets COM clients save any IArchiveDbObject on the store connection without having access to
    ''' that connection.
    ''' </summary>
    Public Sub Store(ByVal obj As IArchiveDbObject)
        obj.Store(Me.Connection())
    End Sub

    ''' <summary>
    ''' Counterpart of Store, which removes the object through the same connection.
    ''' </summary>
    Public Sub Delete(ByVal obj As IArchiveDbObject)
        obj.Delete(Me.Connection())
    End Sub
#End Region

End Class
