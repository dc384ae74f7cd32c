' Stand-in for System.Data.OleDb.OleDbConnection (Access through the Jet 4.0 / ACE 12 OLE DB
' providers), which Mono does not implement. The .mdb/.accdb file named by the connection
' string's Data Source is an SQLite database, opened through Mono.Data.Sqlite.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Inherits DbConnection

        Private _connectionString As String
        Friend ReadOnly Sqlite As New SqliteConnection

        Public Sub New(connectionString As String)
            _connectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(value As String)
                _connectionString = value
            End Set
        End Property

        ''' <summary>
        ''' The file path of the connection string's Data Source, backslashes turned to slashes.
        ''' </summary>
        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Regex.Match(_connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim().Replace("\", "/")
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Sqlite.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        ''' <summary>
        ''' Like Jet, a missing file is an error, never a new empty database.
        ''' </summary>
        Public Overrides Sub Open()
            If Not IO.File.Exists(DataSource) Then Throw New IO.FileNotFoundException(String.Format("Could not find file '{0}'.", DataSource), DataSource)
            Sqlite.ConnectionString = "Data Source=" & DataSource
            Sqlite.Open()
        End Sub

        Public Overrides Sub Close()
            Sqlite.Close()
        End Sub

        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand With {.Connection = Me}
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException()
        End Function

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

    End Class

End Namespace
