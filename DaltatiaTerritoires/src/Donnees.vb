''' <summary>
''' Abstract base for one of a territory's data stores. It keeps the owning territory and a storage
''' format, and derives the file extension that subclasses append when they compose database names.
''' Subclasses supply the name, the folder and the full path.
''' </summary>
Public MustInherit Class Donnees

    Private _DatabaseFormat As enumDatabaseFormat
    Private _territoire As Territoire
    Private _isReadOnly As Boolean?

    Public Property DatabaseFormat As enumDatabaseFormat
        Get
            Return _DatabaseFormat
        End Get
        Set(value As enumDatabaseFormat)
            _DatabaseFormat = value
        End Set
    End Property

    Public MustOverride ReadOnly Property DatabaseName As String
    Public MustOverride ReadOnly Property DataFullPath As String
    Public MustOverride ReadOnly Property DataDirectory As String

    Public Sub New(ByVal territoire As Territoire, ByVal databaseFormat As enumDatabaseFormat)
        Me._territoire = territoire
        ' The format stays writable after construction, and every later name lookup uses its
        ' current value.
        Me.DatabaseFormat = databaseFormat
    End Sub

    Public ReadOnly Property Territoire As Territoire
        Get
            Return Me._territoire
        End Get
    End Property

    ''' <summary>
    ''' Personal geodatabase and Access both give ".mdb", while SQLServer and any other value give
    ''' an empty string, so the composed name then has no extension.
    ''' </summary>
    Protected Function GetExtention() As String
        Select Case Me.DatabaseFormat
            Case Donnees.enumDatabaseFormat.PersonnalGDB, Donnees.enumDatabaseFormat.Access
                Return ".mdb"
            Case Donnees.enumDatabaseFormat.FileGDB
                Return ".gdb"
            Case Donnees.enumDatabaseFormat.SDE
                Return ".sde"
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Enum enumDatabaseFormat
        FileGDB = 0
        PersonnalGDB = 1
        SDE = 2
        SQLServer = 3
        Access = 4
    End Enum

End Class
