' Stand-in for System.Data.OleDb.OleDbCommand (Access through the Jet 4.0 / ACE 12 OLE DB
' providers), which Mono does not implement. Each execution hands the statement to SQLite through
' Mono.Data.Sqlite, after translating the Jet SQL that the code sends and SQLite does not take.
' The "?" markers bind the parameters in order, as OLE DB does.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Inherits DbCommand

        ''' <summary>
        ''' Dates are stored as text in this one form, which sorts and compares as the dates do and
        ''' which Mono.Data.Sqlite reads back as Date.
        ''' </summary>
        Friend Const DateFormat As String = "yyyy-MM-dd HH:mm:ss.fff"

        Private ReadOnly _parameters As New OleDbParameterCollection

        Public Overrides Property CommandText As String
        Public Overrides Property CommandTimeout As Integer
        Public Overrides Property CommandType As CommandType
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource
        Protected Overrides Property DbConnection As DbConnection
        Protected Overrides Property DbTransaction As DbTransaction

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return ToSqlite().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return ToSqlite().ExecuteScalar()
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader(behavior))
        End Function

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Private Function ToSqlite() As SqliteCommand
            Dim cmd As New SqliteCommand(Translate(CommandText), CType(DbConnection, OleDbConnection).Sqlite)
            For Each p As OleDbParameter In _parameters
                cmd.Parameters.Add(New SqliteParameter With {.Value = ToSqliteValue(p.Value)})
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' Jet stores True as -1; a date goes in the one sortable text form.
        ''' </summary>
        Private Shared Function ToSqliteValue(value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            If TypeOf value Is Boolean Then Return If(CBool(value), -1, 0)
            If TypeOf value Is Date Then Return CDate(value).ToString(DateFormat, CultureInfo.InvariantCulture)
            Return value
        End Function

        ''' <summary>
        ''' Only the Jet forms that the code's own statements use: Delete * From, AUTOINCREMENT as a
        ''' column type, @@IDENTITY, UCASE, LEFT and RIGHT of a column, ORDER BY before UNION, the
        ''' literals True and False (-1 and 0 in Jet), and a date written as a text literal in the
        ''' current culture.
        ''' </summary>
        Friend Shared Function Translate(sql As String) As String
            Const opt As RegexOptions = RegexOptions.IgnoreCase
            sql = Regex.Replace(sql, "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", opt)
            sql = Regex.Replace(sql, "(?<!\bKEY\s+)\bAUTOINCREMENT\b", "INTEGER PRIMARY KEY AUTOINCREMENT", opt)
            sql = Regex.Replace(sql, "@@IDENTITY\b", "last_insert_rowid()", opt)
            sql = Regex.Replace(sql, "\bUCASE\s*\(", "UPPER(", opt)
            sql = Regex.Replace(sql, "\bLEFT\s*\(\s*([\w.\[\]]+)\s*,\s*(\d+)\s*\)", "substr($1,1,$2)", opt)
            sql = Regex.Replace(sql, "\bRIGHT\s*\(\s*([\w.\[\]]+)\s*,\s*(\d+)\s*\)", "substr($1,-$2)", opt)
            sql = Regex.Replace(sql, "\bORDER\s+BY\s+[\w.,\s\[\]]+?(?=\bUNION\b)", "", opt)
            Return Regex.Replace(sql, "'(?:[^']|'')*'|\bTRUE\b|\bFALSE\b", AddressOf TranslateLiteral, opt)
        End Function

        Private Shared Function TranslateLiteral(m As Match) As String
            If Not m.Value.StartsWith("'") Then Return If(m.Value.ToUpperInvariant() = "TRUE", "-1", "0")
            Dim d As Date
            If Date.TryParseExact(m.Value.Substring(1, m.Value.Length - 2), {"G", "d"}, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then
                Return "'" & d.ToString(DateFormat, CultureInfo.InvariantCulture) & "'"
            End If
            Return m.Value
        End Function

    End Class

End Namespace
