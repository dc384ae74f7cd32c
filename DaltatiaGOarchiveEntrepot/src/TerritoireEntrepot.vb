' Two territory types share the Territoire base: one is kept as a row in the AzTerritoire table,
' and the other is a read-only view over a Daltatia.Territoires.Territoire. On the stored type, an
' IdTerritoire of -1 means the object has no row yet. Store therefore inserts and reads back the
' new key when the id is -1, or updates the row with that id otherwise. Delete puts the id back to
' -1. The stored type keeps only a folder relative to a root that is set from outside. Building
' one from a local territory cuts the local root off the front of that territory's path.
Imports System.Data.Common
Imports System.Data.OleDb

<ComClass("18e9fa3b-8bab-4cc8-bf02-68e2e0881d77", "ce97592b-d40c-48a8-adea-f8170e797c72", "2a1aeb3a-30fa-4096-99ea-f14ad9ab346f")> _
Partial Public Class TerritoireEntrepot
    Inherits Territoire
    Implements IArchiveDbObject


    Public Sub New()
        ' -1 is the "no row yet" marker that Store checks to choose INSERT over UPDATE.
        IdTerritoire = -1
    End Sub

    ''' <summary>
    ''' Reads the reader's current row, so the caller must already have advanced the reader onto a
    ''' row. Each listed column must be present under these exact names.
    ''' </summary>
    Public Sub New(ByVal reader As DbDataReader)
        IdTerritoire = -1
        IdTerritoire = CInt(ModDb.GetValue(reader, "IdTerritoire"))
        DossierTerritoire = CStr(ModDb.GetValue(reader, "DossierTerritoire"))
        DateCreation = CDate(ModDb.GetValue(reader, "DateCreation"))
        CodeMuni = CStr(ModDb.GetValue(reader, "CodeMuni"))
        NomTerritoire = CStr(ModDb.GetValue(reader, "NomTerritoire"))
        AliasTerritoire = CStr(ModDb.GetValue(reader, "AliasTerritoire"))
        Fuseau = CStr(ModDb.GetValue(reader, "Fuseau"))
    End Sub

    ''' <summary>
    ''' Leaves IdTerritoire at -1 and DateCreation empty, so the first Store inserts a new row and
    ''' sends whatever GetNullableValue gives for an empty date.
    ''' </summary>
    Public Sub New(ByVal codeMuniTerr As String, ByVal nomTerr As String, ByVal aliasTerr As String, ByVal dossierTerr As String, ByVal fuseauTerr As String)
        IdTerritoire = -1
        CodeMuni = codeMuniTerr
        NomTerritoire = nomTerr
        AliasTerritoire = aliasTerr
        DossierTerritoire = dossierTerr
        Fuseau = fuseauTerr
    End Sub

    Private _codeMuni As String
    Private _nomTerritoire As String
    Private _aliasTerritoire As String
    Private _rootPath As String
    Private _fuseau As String

    Public Property IdTerritoire As Integer
    ''' <summary>
    ''' The territory's folder below its root path, e.g. "\MariaChapdelaine\92012Normandin".
    ''' </summary>
    Public Property DossierTerritoire As String
    Public Property DateCreation As Date?

    ''' <summary>
    ''' Registers a local territory in the store: same code, names and zone, and the folder it has
    ''' below its root path.
    ''' </summary>
    Public Sub New(ByVal t As Territoire)
        ' Example: a TerritoirePath of "C:\Arch\MariaChapdelaine\92012Normandin" with a RootPath
        ' of "C:\Arch" (length 7) leaves "\MariaChapdelaine\92012Normandin". This needs the path
        ' to start with the root, and Substring throws if the root is longer than the path.
        Me.New(t.CodeMuni, t.NomTerritoire, t.AliasTerritoire, t.TerritoirePath.Substring(t.RootPath.Length), t.Fuseau)
        DateCreation = Now
    End Sub

    ''' <summary>
    ''' The territory's folder under RootPath, which the manager sets to the store folder.
    ''' </summary>
    Public Overrides Property TerritoirePath() As String
        Get
            ' A root that is still Nothing is treated as empty, so only the relative folder
            ' reaches PathCombine. The setter ignores the value because the path is always
            ' derived.
            Return PathCombine(If(_rootPath, ""), DossierTerritoire)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Sub Store(ByVal conn As DbConnection) Implements IArchiveDbObject.Store
        Dim cmd As DbCommand = conn.CreateCommand
        ' The command text uses positional ? markers, so these parameters must be added in the
        ' same order as the column lists in both the INSERT and the SET clause.
        cmd.Parameters.Add(ModDb.CreateParameter("@CodeMuni", OleDbType.VarWChar, CodeMuni))
        cmd.Parameters.Add(ModDb.CreateParameter("@NomTerritoire", OleDbType.VarWChar, NomTerritoire))
        cmd.Parameters.Add(ModDb.CreateParameter("@AliasTerritoire", OleDbType.VarWChar, AliasTerritoire))
        cmd.Parameters.Add(ModDb.CreateParameter("@DossierTerritoire", OleDbType.LongVarWChar, DossierTerritoire))
        cmd.Parameters.Add(ModDb.CreateParameter("@Fuseau", OleDbType.VarWChar, Fuseau))
        cmd.Parameters.Add(ModDb.CreateParameter("@DateCreation", OleDbType.Date, ModDb.GetNullableValue(DateCreation)))
        If IdTerritoire = -1 Then
            cmd.CommandText = "INSERT INTO AzTerritoire ([CodeMuni], [NomTerritoire], [AliasTerritoire], [DossierTerritoire], [Fuseau], [DateCreation]) VALUES (?, ?, ?, ?, ?, ?)"
        Else
            cmd.CommandText = _
                "UPDATE AzTerritoire SET " & _
                ModDb.AddSetParameter("CodeMuni") & "," & _
                ModDb.AddSetParameter("NomTerritoire") & "," & _
                ModDb.AddSetParameter("AliasTerritoire") & "," & _
                ModDb.AddSetParameter("DossierTerritoire") & "," & _
                ModDb.AddSetParameter("Fuseau") & "," & _
                ModDb.AddSetParameter("DateCreation") & _
                " WHERE " & ModDb.AddSetParameter("IdTerritoire")
            ' Added after the six SET parameters so that it lines up with the final marker in the
            ' WHERE clause.
            cmd.Parameters.Add(ModDb.CreateParameter("@IdTerritoire", OleDbType.Integer, IdTerritoire))
        End If
        cmd.ExecuteNonQuery()
        If IdTerritoire = -1 Then
            ' Reuses the same command, and so the same connection, to fetch the key just generated
            ' by the INSERT. That key is valid only for this connection.
            cmd.CommandText = "SELECT @@IDENTITY;"
            IdTerritoire = CInt(cmd.ExecuteScalar())
        End If
    End Sub

    Public Sub Delete(ByVal conn As DbConnection)
        Dim cmd As DbCommand = conn.CreateCommand

        cmd.CommandText = "DELETE FROM AzTerritoire" & " " _
             & " WHERE " & ModDb.AddSetParameter("IdTerritoire")
        Dim paramId As DbParameter = ModDb.CreateParameter("@IdTerritoire", OleDbType.Integer, IdTerritoire)
        cmd.Parameters.Add(paramId)
        cmd.ExecuteNonQuery()
        ' With the id back at -1, a later Store on this object inserts a fresh row instead of
        ' updating the deleted one.
        IdTerritoire = -1
    End Sub

    ''' <summary>
    ''' The interface member only forwards to the public Delete, so both routes behave the same.
    ''' </summary>
    Private Sub IArchiveDbObject_Delete(ByVal conn As DbConnection) Implements IArchiveDbObject.Delete
        Me.Delete(conn)
    End Sub

    Public Overrides Property CodeMuni() As String
        Get
            Return _codeMuni
        End Get
        Set(ByVal value As String)
            _codeMuni = value
        End Set
    End Property

    Public Overrides Property NomTerritoire() As String
        Get
            Return _nomTerritoire
        End Get
        Set(ByVal value As String)
            _nomTerritoire = value
        End Set
    End Property

    Public Overrides Property AliasTerritoire() As String
        Get
            Return _aliasTerritoire
        End Get
        Set(ByVal value As String)
            _aliasTerritoire = value
        End Set
    End Property

    Public Overrides Property RootPath() As String
        Get
            Return _rootPath
        End Get
        Set(ByVal value As String)
            _rootPath = value
        End Set
    End Property

    Public Overrides Property Fuseau() As String
        Get
            Return _fuseau
        End Get
        Set(ByVal value As String)
            _fuseau = value
        End Set
    End Property
End Class

<ComClass("d477d15b-dbb3-4536-9db8-20c42ae59715", "b9d3968e-8505-4e38-9b80-779afd7f0a4b", "5599543e-06a3-4a85-83c3-6d46ecf244bb")> _
Partial Public Class TerritoireLocal
    Inherits Territoire

    ''' <summary>
    ''' Holds all the data this view shows. The parameterless constructor leaves it Nothing, and
    ''' every getter then fails on access.
    ''' </summary>
    Private _terr As Daltatia.Territoires.Territoire

    Public Sub New()
    End Sub

    Public Sub New(ByVal terr As Daltatia.Territoires.Territoire)
        Me._terr = terr
    End Sub

    ''' <summary>
    ''' Each setter here ignores its value, so assigning to this view changes nothing.
    ''' </summary>
    Public Overrides Property CodeMuni() As String
        Get
            Return _terr.CodeMunicipalite
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Property NomTerritoire() As String
        Get
            Return _terr.NomMunicipalite
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Property AliasTerritoire() As String
        Get
            Return _terr.Alias
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Property RootPath() As String
        Get
            Dim index As Integer
            Dim fullRootPath As String = _terr.RootDirectory
            ' RootPath is the parent of RootDirectory. Example: "C:\Arch\MariaChapdelaine" gives
            ' index 7 and returns "C:\Arch". A RootDirectory with no backslash gives -1, and
            ' Substring then throws.
            index = fullRootPath.LastIndexOf("\")
            Return fullRootPath.Substring(0, index)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Property TerritoirePath() As String
        Get
            Return _terr.BaseDirectory
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property Fuseau() As String
        Get
            ' The wrapped Fuseau is turned into text with CStr, so this property exposes it as a
            ' string.
            Return CStr(_terr.Fuseau)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

End Class
