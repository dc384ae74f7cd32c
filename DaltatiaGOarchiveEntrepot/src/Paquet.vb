' Maps archive records to database rows: a package (Paquet) with its data filters, a list of
' visible packages (Paquets), and a per-user named setting (ProfilParametre). Each record fills
' itself from the current row of a DbDataReader and writes itself back through Store, which
' inserts and then reads the new identity when its id is -1, and updates otherwise; Delete removes
' the rows and resets the id to -1. Columns added by later schema versions are read and written
' only once Entrepot.UpdateSchema.SchemaVersion reaches their threshold, so the SQL text and the
' positional ? parameters must be built with the same thresholds and order. A package's data
' filters are loaded lazily from AzPaquetDonnee on the first access that passes a connection, and
' that cache must exist before CreateFolderStructure, FileList or Store use it.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Data.Common

<ComClass(Paquet.ClassId, Paquet.InterfaceId, Paquet.EventsId)> _
Public Class Paquet
    Implements IArchiveDbObject

#Region "COM GUIDs"
    Public Const ClassId As String = "82ae8a09-c146-403b-bbf0-24d3bcb4954e"
    Public Const InterfaceId As String = "0812dca9-8cbf-4ae0-8080-6936bab4d50f"
    Public Const EventsId As String = "d9a9fe57-2007-462a-8f08-a524b92b1af6"
#End Region

    ''' <summary>
    ''' -1 marks a package not yet stored: Store inserts on -1 and updates otherwise, and Delete
    ''' sets it back to -1.
    ''' </summary>
    Public IdPaquet As Integer = -1
    Public NomPaquet As String
    Public Description As String
    Public GOnetMAJ As Boolean
    ''' <summary>
    ''' These defaults remain when the schema is older than the version that adds the column,
    ''' because InitFromReader then leaves the field untouched.
    ''' </summary>
    Public Incremental As Boolean = False
    ''' <summary>
    ''' Dotted add-in name split by CreateAddinObject; an empty string means the package has no
    ''' add-in.
    ''' </summary>
    Public Addin As String = ""
    Public GOnetMAJAdminRequis As Boolean = False

    ''' <summary>
    ''' Cache of the package's data filters, Nothing until the Donnees property is first read with a
    ''' connection.
    ''' </summary>
    Private _donnees As Donnees
    Private _addinObject As Addin


    ''' <summary>
    ''' Reads the reader's current row without advancing it; columns are read only at schema
    ''' versions 8, 11 and 22 or later, so older databases that lack those columns are never queried
    ''' for them.
    ''' </summary>
    Private Sub InitFromReader(ByVal reader As DbDataReader)
        Me.IdPaquet = CInt(GetValue(reader, "IdPaquet"))
        Me.NomPaquet = CStr(GetValue(reader, "NomPaquet"))
        Me.Description = CStr(GetValue(reader, "Description"))
        Me.GOnetMAJ = CBool(GetValue(reader, "GOnetMAJ"))
        If Entrepot.UpdateSchema.SchemaVersion >= 8 Then
            Me.Incremental = CBool(GetValue(reader, "Incremental"))
        End If
        If Entrepot.UpdateSchema.SchemaVersion >= 11 Then
            Me.Addin = CStr(GetValue(reader, "Addin"))
            ' An empty Addin column becomes "", so AddinHook and Store treat it as no add-in
            ' rather than handling Nothing.
            If Me.Addin Is Nothing Then Me.Addin = ""
        End If
        If Entrepot.UpdateSchema.SchemaVersion >= 22 Then
            Me.GOnetMAJAdminRequis = CBool(GetValue(reader, "GOnetMAJAdminRequis"))
        End If
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The caller must already have positioned the reader on a row with Read.
    ''' </summary>
    Public Sub New(ByVal reader As DbDataReader)
        MyBase.New()
        InitFromReader(reader)
    End Sub

    ''' <summary>
    ''' If no row has this name, the object keeps the given name with IdPaquet -1, so a later Store
    ''' inserts it as a new package.
    ''' </summary>
    Public Sub New(ByVal conn As DbConnection, ByVal nomPaquet As String)
        MyBase.New()
        Me.NomPaquet = nomPaquet

        Dim cmdSel As DbCommand = conn.CreateCommand()
        cmdSel.CommandText = "SELECT * FROM AzPaquet WHERE NomPaquet = ?"

        Dim p As DbParameter = CreateParameter("@NomPaquet", OleDb.OleDbType.VarWChar, Me.NomPaquet)
        cmdSel.Parameters.Add(p)

        Dim reader As DbDataReader = cmdSel.ExecuteReader()
        ' Only the first matching row is used; any further rows with the same name are ignored.
        If reader.Read() Then
            InitFromReader(reader)
        End If
        reader.Close()
    End Sub

    ''' <summary>
    ''' In VB a Nothing string equals "", so a package whose Description is Nothing or empty shows
    ''' its name instead.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Not Me.Description = "" Then
            Return Me.Description
        Else
            Return Me.NomPaquet
        End If
    End Function

    ''' <summary>
    ''' Creates, under terrPath, the folder of each data entry marked for editing; read-only entries
    ''' get no folder. Failure surfaces only as an exception, so the result is True whenever the
    ''' method returns.
    ''' </summary>
    Public Function CreateFolderStructure(ByVal terrPath As String) As Boolean
        If Not IO.Directory.Exists(terrPath) Then
            Throw New System.Exception(String.Format(My.Resources.FormatDestinationErreur, terrPath))
        End If

        ' Donnees is read without a connection here, so the cache must already have been loaded by
        ' an earlier access that passed one.
        For Each d As Donnee In Donnees
            If d.Edition Then
                Dim path As String = PathCombine(terrPath, d.Folder)
                If Not IO.Directory.Exists(path) Then
                    IO.Directory.CreateDirectory(path)
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Splits the dotted name so that the last two parts form the type name and everything before
    ''' them forms the assembly name; for example "Mon.Module.Espace.Classe" loads assembly
    ''' "Mon.Module" and creates "Espace.Classe".
    ''' </summary>
    Private Function CreateAddinObject(ByVal hookname As String) As Addin
        Dim path As String = My.Application.Info.DirectoryPath

        Dim templateAssembly As System.Reflection.Assembly
        Dim assemblyname As String = ""
        Dim typename As String = ""
        Dim parts As String() = hookname.Split(New [Char]() {"."c})

        For i As Integer = 0 To parts.Count - 3
            If Not (assemblyname = "") Then
                assemblyname += "."
            End If
            assemblyname += parts(i)
        Next

        For i As Integer = parts.Count - 2 To parts.Count - 1
            If Not (typename = "") Then
                typename += "."
            End If
            typename += parts(i)
        Next

        ' A load failure is rethrown with the assembly name added to the original message.
        Try
            templateAssembly = System.Reflection.Assembly.Load(assemblyname)
        Catch ex As Exception
            Throw New System.Exception("Impossible de charger le module : " & assemblyname & vbNewLine & ex.Message)
        End Try

        Dim hookobj As Addin = Nothing
        Dim errcreation As String = ""
        Try
            ' CreateInstance gives Nothing when the type is not found, and a failed cast or
            ' constructor is caught here; both cases end in the single exception below, with
            ' errcreation empty in the not-found case.
            hookobj = CType(templateAssembly.CreateInstance(typename), Addin)
        Catch ex As Exception
            errcreation = ex.Message
        End Try

        If hookobj Is Nothing Then
            Throw New System.Exception("Impossible de créer l'objet : " & typename & vbNewLine & errcreation)
        End If
        Return hookobj
    End Function

    ''' <summary>
    ''' Creates the add-in on first read when Addin is not empty and returns Nothing otherwise; if
    ''' creation throws, the cache stays Nothing and the next read tries again.
    ''' </summary>
    Public ReadOnly Property AddinHook() As Addin
        Get
            If _addinObject Is Nothing And Not (Me.Addin = "") Then
                _addinObject = CreateAddinObject(Me.Addin)
            End If
            Return _addinObject
        End Get
    End Property

    ''' <summary>
    ''' The first access must pass an open connection, since the query runs on it; later accesses
    ''' return the cached list and ignore conn.
    ''' </summary>
    Public ReadOnly Property Donnees(Optional ByVal conn As DbConnection = Nothing) As Donnees
        Get
            If _donnees Is Nothing Then
                _donnees = New Donnees()

                Dim cmdSel As DbCommand = conn.CreateCommand()
                cmdSel.CommandText = "SELECT * FROM AzPaquetDonnee WHERE IdPaquet = ?"

                Dim p As DbParameter = CreateParameter("@IdPaquet", OleDb.OleDbType.Integer, Me.IdPaquet)
                cmdSel.Parameters.Add(p)

                Dim reader As DbDataReader = cmdSel.ExecuteReader()

                While reader.Read()
                    ' Access "RW" marks an editable entry and any other value read-only; Store
                    ' writes the flag back as "RW" or "RO".
                    Dim nouvelleDonnee As New Donnee(CStr(GetValue(reader, "FiltreDonnee")), GetValue(reader, "AccesDonnee") = "RW", CBool(GetValue(reader, "ForcerRW")))
                    _donnees.Add(nouvelleDonnee)
                End While

                reader.Close()
            End If

            Return _donnees
        End Get
    End Property

    ''' <summary>
    ''' Recursively adds every file under dirName and its subfolders as a separate entry with the
    ''' same edition and ForcerRW flags; folders themselves are not added.
    ''' </summary>
    Private Sub AddSubDirectoryFiles(ByVal retDonnees As Donnees, ByVal dirName As String, ByVal edition As Boolean, ByVal forcerRW As Boolean)
        Dim files() As String = Directory.GetFiles(dirName)
        Dim dirs() As String

        For Each file As String In files
            retDonnees.Add(New Donnee(file, edition, forcerRW))
        Next

        dirs = Directory.GetDirectories(dirName)
        For Each dir As String In dirs
            AddSubDirectoryFiles(retDonnees, dir, edition, forcerRW)
        Next
    End Sub

    ''' <summary>
    ''' Each filter is split into a folder and a name pattern, and the pattern is matched inside
    ''' that folder under terrPath; for example filter "Cartes\*.shp" with terrPath "D:\T" lists the
    ''' files of "D:\T\Cartes" matching "*.shp". Missing folders are skipped, and overlapping
    ''' filters yield duplicate entries.
    ''' </summary>
    Public Function FileList(ByVal terrPath As String) As Donnees
        ' FileList reads the cache directly, so Donnees must have been accessed with a connection
        ' first.
        If _donnees Is Nothing Then
            Throw New System.Exception("La propriété Donnees n'a pas été initialisé de la connection.")
        End If

        Dim donneesDef As Donnees = _donnees
        Dim ret As New Donnees

        For Each donneeDef As Donnee In donneesDef
            Dim filteredDir As String = Path.GetDirectoryName(donneeDef.Fichier)
            Dim filteredFile As String = Path.GetFileName(donneeDef.Fichier)

            Dim destDir As String = PathCombine(terrPath, filteredDir)
            If Directory.Exists(destDir) Then
                Dim files() As String = Directory.GetFiles(destDir, filteredFile)
                For Each file As String In files
                    ret.Add(New Donnee(file, donneeDef.Edition, donneeDef.ForcerRW))
                Next

                ' Subfolders matching the same pattern are also taken: a folder ending in ".gdb"
                ' is kept as one entry, any other is expanded into all the files it contains.
                Dim dirs() As String = Directory.GetDirectories(destDir, filteredFile)
                For Each dir As String In dirs
                    If dir.EndsWith(".gdb") Then
                        ret.Add(New Donnee(dir, donneeDef.Edition, donneeDef.ForcerRW))
                    Else
                        AddSubDirectoryFiles(ret, dir, donneeDef.Edition, donneeDef.ForcerRW)
                    End If
                Next
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Parameters are added before the command text is chosen, so their order must match the ?
    ''' placeholders of both the INSERT and the UPDATE built below.
    ''' </summary>
    Friend Overloads Sub Store(ByVal conn As DbConnection)
        Dim cmd As DbCommand = conn.CreateCommand()

        Dim p As DbParameter = CreateParameter("@NomPaquet", OleDb.OleDbType.VarWChar, Me.NomPaquet)
        cmd.Parameters.Add(p)

        p = CreateParameter("@Description", OleDb.OleDbType.LongVarWChar, Me.Description)
        cmd.Parameters.Add(p)

        p = CreateParameter("@GOnetMAJ", OleDb.OleDbType.Boolean, Me.GOnetMAJ)
        cmd.Parameters.Add(p)

        If Entrepot.UpdateSchema.SchemaVersion >= 8 Then
            p = CreateParameter("@Incremental", OleDb.OleDbType.Boolean, Me.Incremental)
            cmd.Parameters.Add(p)
        End If

        If Entrepot.UpdateSchema.SchemaVersion >= 11 Then
            p = CreateParameter("@Addin", OleDb.OleDbType.VarWChar, Me.Addin)
            cmd.Parameters.Add(p)
        End If

        If Entrepot.UpdateSchema.SchemaVersion >= 22 Then
            p = CreateParameter("@GOnetMAJAdminRequis", OleDb.OleDbType.Boolean, Me.GOnetMAJAdminRequis)
            cmd.Parameters.Add(p)
        End If

        ' The column list uses the same version thresholds as the parameters added above, so the
        ' counts match; for example at version 11 five parameters meet five placeholders.
        If Me.IdPaquet = -1 Then
            cmd.CommandText = "INSERT INTO AzPaquet "
            If Entrepot.UpdateSchema.SchemaVersion >= 22 Then
                cmd.CommandText += "(NomPaquet,Description, GOnetMAJ, Incremental, Addin, GOnetMAJAdminRequis ) VALUES ( ?, ?, ?, ?, ?, ?);"
            ElseIf Entrepot.UpdateSchema.SchemaVersion >= 11 Then
                cmd.CommandText += "(NomPaquet,Description, GOnetMAJ, Incremental, Addin ) VALUES ( ?, ?, ?, ? ,?);"
            ElseIf Entrepot.UpdateSchema.SchemaVersion >= 8 Then
                cmd.CommandText += "(NomPaquet,Description, GOnetMAJ, Incremental ) VALUES ( ?, ?, ?, ?);"
            Else
                cmd.CommandText += "(NomPaquet,Description, GOnetMAJ ) VALUES ( ?, ?, ?);"
            End If
        Else
            cmd.CommandText = "UPDATE AzPaquet SET " + _
                               Entrepot.AddSetParameter("NomPaquet") + "," + _
                               Entrepot.AddSetParameter("Description") + "," + _
                               Entrepot.AddSetParameter("GOnetMAJ")
            If Entrepot.UpdateSchema.SchemaVersion >= 8 Then
                cmd.CommandText += "," + Entrepot.AddSetParameter("Incremental")
            End If
            If Entrepot.UpdateSchema.SchemaVersion >= 11 Then
                cmd.CommandText += "," + Entrepot.AddSetParameter("Addin")
            End If
            If Entrepot.UpdateSchema.SchemaVersion >= 22 Then
                cmd.CommandText += "," + Entrepot.AddSetParameter("GOnetMAJAdminRequis")
            End If
            cmd.CommandText += " WHERE " + Entrepot.AddSetParameter("IdPaquet")


            ' Added last because IdPaquet is the last placeholder, in the WHERE clause.
            p = CreateParameter("@IdPaquet", OleDb.OleDbType.Integer, Me.IdPaquet)
            cmd.Parameters.Add(p)
        End If

        cmd.ExecuteNonQuery()

        ' The identity is read only after an insert, and must be known before the data rows below
        ' are written with it.
        If Me.IdPaquet = -1 Then
            cmd.CommandText = "SELECT @@IDENTITY;"
            Me.IdPaquet = CInt(cmd.ExecuteScalar())
        End If

        If Not _donnees Is Nothing Then    '_donnees peut être nul si le paquet n'a jamais été utilisé
            ' The data rows are replaced wholesale: all existing rows are deleted and the cached
            ' list is reinserted, so entries removed from the cache disappear from the table.
            cmd.CommandText = "DELETE FROM AzPaquetDonnee WHERE IdPaquet = ?"
            cmd.Parameters.Clear()

            p = CreateParameter("IdPaquet", OleDb.OleDbType.Integer, Me.IdPaquet)
            cmd.Parameters.Add(p)

            cmd.ExecuteNonQuery()

            ' ForcerRW exists from schema version 5 onward.
            If Entrepot.UpdateSchema.SchemaVersion >= 5 Then
                cmd.CommandText = "INSERT INTO AzPaquetDonnee (IdPaquet,FiltreDonnee,AccesDonnee,ForcerRW) VALUES ( ?, ?, ?, ?)"
            Else
                cmd.CommandText = "INSERT INTO AzPaquetDonnee (IdPaquet,FiltreDonnee,AccesDonnee) VALUES ( ?, ?, ?)"
            End If
            For Each donneeCourante As Donnee In _donnees
                cmd.Parameters.Clear()

                p = CreateParameter("@IdPaquet", OleDb.OleDbType.Integer, Me.IdPaquet)
                cmd.Parameters.Add(p)

                p = CreateParameter("@FiltreDonnee", OleDb.OleDbType.LongVarWChar, donneeCourante.Fichier)
                cmd.Parameters.Add(p)

                ' Edition is stored as "RW" or "RO", the form the Donnees property tests for "RW"
                ' when reading.
                p = CreateParameter("@AccesDonnee", OleDb.OleDbType.VarWChar, IIf(donneeCourante.Edition, "RW", "RO"))
                cmd.Parameters.Add(p)

                ' ForcerRW is added only when the INSERT text chosen above contains its column,
                ' keeping placeholder and parameter counts equal.
                If Entrepot.UpdateSchema.SchemaVersion >= 5 Then
                    p = CreateParameter("@ForcerRW", OleDb.OleDbType.Boolean, donneeCourante.ForcerRW)
                    cmd.Parameters.Add(p)
                End If

                cmd.ExecuteNonQuery()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Explicit interface member that forwards to the Friend Store overload.
    ''' </summary>
    Private Sub IArchiveDbObject_Store(ByVal conn As DbConnection) Implements IArchiveDbObject.Store
        Me.Store(conn)
    End Sub

    ''' <summary>
    ''' Deletes the package row, then its data rows, reusing the same command and its single
    ''' IdPaquet parameter because both statements have one placeholder.
    ''' </summary>
    Friend Overloads Sub Delete(ByVal conn As DbConnection)
        Dim cmd As DbCommand = conn.CreateCommand()
        cmd.CommandText = "DELETE FROM AzPaquet " + _
                           " WHERE " + Entrepot.AddSetParameter("IdPaquet")

        Dim p As DbParameter = CreateParameter("@IdPaquet", OleDb.OleDbType.Integer, Me.IdPaquet)
        cmd.Parameters.Add(p)

        cmd.ExecuteNonQuery()

        cmd.CommandText = "DELETE FROM AzPaquetDonnee " + _
                           " WHERE " + Entrepot.AddSetParameter("IdPaquet")
        cmd.ExecuteNonQuery()

        ' With the id back at -1, a later Store inserts the package again, and the cached data
        ' filters, if loaded, are written again with the new id.
        IdPaquet = -1
    End Sub


    Private Sub IArchiveDbObject_Delete(ByVal conn As DbConnection) Implements IArchiveDbObject.Delete
        Me.Delete(conn)
    End Sub
End Class

''' <summary>
''' List of packages whose members are re-exposed as plain methods of this class.
''' </summary>
<ComClass(Paquets.ClassId, Paquets.InterfaceId, Paquets.EventsId)> _
Public Class Paquets
    Inherits System.Collections.Generic.List(Of Paquet)

#Region "COM GUIDs"
    Public Const ClassId As String = "a8b12ae0-c100-440a-b74c-0969c18b133f"
    Public Const InterfaceId As String = "50c32a31-f274-4f1d-ba74-2578df8d0af4"
    Public Const EventsId As String = "ccf3d613-6194-4ca7-836e-914ee5408c9a"
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Loads only packages whose Visible column equals -1, in ascending Ordre, building each one
    ''' from the current reader row.
    ''' </summary>
    Public Sub New(ByVal conn As DbConnection)

        Dim cmdSel As DbCommand = conn.CreateCommand()
        cmdSel.CommandText = "SELECT * FROM AzPaquet WHERE Visible = -1 ORDER BY Ordre"

        Dim reader As DbDataReader = cmdSel.ExecuteReader()
        While reader.Read()
            Dim nouveauPaquet As New Paquet(reader)
            Add(nouveauPaquet)
        End While
        reader.Close()
    End Sub

    ''' <summary>
    ''' Count and Item wrap the inherited List members as ordinary methods of Paquets.
    ''' </summary>
    Public Function Count() As Integer
        Return MyBase.Count
    End Function

    Public Function Item(ByVal index As Integer) As Paquet
        Return MyBase.Item(index)
    End Function

    ''' <summary>
    ''' Shadows hides the inherited Add and Remove when the object is used through the Paquets type;
    ''' both simply forward to the base list.
    ''' </summary>
    Public Shadows Sub Add(ByVal paq As Paquet)
        MyBase.Add(paq)
    End Sub

    Public Shadows Sub Remove(ByVal paq As Paquet)
        MyBase.Remove(paq)
    End Sub
End Class

''' <summary>
''' One named setting (Parametre with its Valeur) belonging to the user IdUtilisateur, stored as a
''' row of AzProfilParametre.
''' </summary>
<ComClass(ProfilParametre.ClassId, ProfilParametre.InterfaceId, ProfilParametre.EventsId)> _
Public Class ProfilParametre
    Implements IArchiveDbObject

#Region "COM GUIDs"
    Public Const ClassId As String = "02f6c6e4-05de-41ff-868d-cce53a3ac09b"
    Public Const InterfaceId As String = "9212ffb1-a323-4a24-a1db-1e8cee99b7d0"
    Public Const EventsId As String = "b46b713a-adaf-4c5f-bb4f-932987010cc5"
#End Region

    ''' <summary>
    ''' -1 marks a setting not yet stored; Store inserts on -1 and Delete resets it to -1.
    ''' </summary>
    Public IdProfilParametre As Integer = -1
    Public IdUtilisateur As Integer = -1
    Public Parametre As String
    Public Valeur As String


    ''' <summary>
    ''' Reads the reader's current row without advancing it; the caller must already have called
    ''' Read.
    ''' </summary>
    Private Sub InitFromReader(ByVal reader As DbDataReader)
        Me.IdProfilParametre = CInt(GetValue(reader, "IdProfilParametre"))
        Me.IdUtilisateur = CInt(GetValue(reader, "IdUtilisateur"))
        Me.Parametre = CStr(GetValue(reader, "Parametre"))
        Me.Valeur = CStr(GetValue(reader, "Valeur"))
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(ByVal reader As DbDataReader)
        MyBase.New()
        InitFromReader(reader)
    End Sub

    ''' <summary>
    ''' Same insert-or-update pattern as Paquet.Store: the three value parameters fill both
    ''' statements in order, and the id is appended last to match the WHERE placeholder.
    ''' </summary>
    Friend Overloads Sub Store(ByVal conn As DbConnection)
        Dim cmd As DbCommand = conn.CreateCommand()

        Dim p As DbParameter = CreateParameter("@IdUtilisateur", OleDb.OleDbType.Integer, Me.IdUtilisateur)
        cmd.Parameters.Add(p)

        p = CreateParameter("@Parametre", OleDb.OleDbType.VarWChar, Me.Parametre)
        cmd.Parameters.Add(p)

        p = CreateParameter("@Valeur", OleDb.OleDbType.VarWChar, Me.Valeur)
        cmd.Parameters.Add(p)

        If Me.IdProfilParametre = -1 Then
            cmd.CommandText = "INSERT INTO AzProfilParametre (IdUtilisateur,Parametre, Valeur) VALUES (?, ?, ?);"
        Else
            cmd.CommandText = "UPDATE AzProfilParametre SET " + _
                               Entrepot.AddSetParameter("IdUtilisateur") + "," + _
                               Entrepot.AddSetParameter("Parametre") + "," + _
                               Entrepot.AddSetParameter("Valeur") + _
                               " WHERE " + Entrepot.AddSetParameter("IdProfilParametre")

            p = CreateParameter("@IdProfilParametre", OleDb.OleDbType.Integer, Me.IdProfilParametre)
            cmd.Parameters.Add(p)
        End If

        cmd.ExecuteNonQuery()

        ' After an insert the new identity is read on the same command so that later Store calls
        ' update this row.
        If Me.IdProfilParametre = -1 Then
            cmd.CommandText = "SELECT @@IDENTITY;"
            Me.IdProfilParametre = CInt(cmd.ExecuteScalar())
        End If
    End Sub

    Private Sub IArchiveDbObject_Store(ByVal conn As DbConnection) Implements IArchiveDbObject.Store
        Me.Store(conn)
    End Sub

    ''' <summary>
    ''' Removes the row by id and resets the id, so a later Store inserts the setting again as a new
    ''' row.
    ''' </summary>
    Friend Overloads Sub Delete(ByVal conn As DbConnection)
        Dim cmd As DbCommand = conn.CreateCommand()
        cmd.CommandText = "DELETE FROM AzProfilParametre " + _
                           " WHERE " + Entrepot.AddSetParameter("IdProfilParametre")

        Dim p As DbParameter = CreateParameter("@IdProfilParametre", OleDb.OleDbType.Integer, Me.IdProfilParametre)
        cmd.Parameters.Add(p)

        cmd.ExecuteNonQuery()

        IdProfilParametre = -1
    End Sub


    ''' <summary>
    ''' Explicit interface member that forwards to the Friend Delete overload.
    ''' </summary>
    Private Sub IArchiveDbObject_Delete(ByVal conn As DbConnection) Implements IArchiveDbObject.Delete
        Me.Delete(conn)
    End Sub

End Class
