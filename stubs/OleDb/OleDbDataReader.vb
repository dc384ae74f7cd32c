' Stand-in for System.Data.OleDb.OleDbDataReader and OleDbDataAdapter (Access through the Jet 4.0 /
' ACE 12 OLE DB providers), which Mono does not implement. The reader hands each call on to the
' Mono.Data.Sqlite reader; a date stored in OleDbCommand's sortable text form reads back as Date.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(reader As SqliteDataReader)
            _reader = reader
        End Sub

        ''' <summary>
        ''' A column declared as a date already comes back as Date; this also covers a date that
        ''' a query computes, such as MAX(DateArchive). Whole numbers come back as Integer, as Jet's do.
        ''' </summary>
        Public Overrides Function GetValue(ordinal As Integer) As Object
            Dim value = _reader.GetValue(ordinal)
            ' Any text matching this exact pattern comes back as Date, even from a text column,
            ' whereas the real OleDbDataReader returns a text column's value as String.
            If TypeOf value Is String AndAlso Regex.IsMatch(CStr(value), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$") Then
                Return Date.ParseExact(CStr(value), OleDbCommand.DateFormat, CultureInfo.InvariantCulture)
            End If
            ' Jet's whole numbers are 32 bits, SQLite's 64.
            If TypeOf value Is Long AndAlso CLng(value) >= Integer.MinValue AndAlso CLng(value) <= Integer.MaxValue Then Return CInt(value)
            Return value
        End Function

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            Return _reader.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return _reader.NextResult()
        End Function

        Public Overrides Sub Close()
            _reader.Close()
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return _reader.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return _reader.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return _reader.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return _reader.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return _reader.RecordsAffected
            End Get
        End Property

        Public Overrides Function GetOrdinal(name As String) As Integer
            Return _reader.GetOrdinal(name)
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return _reader.GetName(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return _reader.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return _reader.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return _reader.GetSchemaTable()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>
        ''' None of GetValue's conversions are applied here, so a row's values can differ from what
        ''' GetValue gives for the same columns; the real reader's GetValues matches its GetValue.
        ''' </summary>
        Public Overrides Function GetValues(values() As Object) As Integer
            Return _reader.GetValues(values)
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return _reader.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return _reader.GetBoolean(ordinal)
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return _reader.GetByte(ordinal)
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return _reader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return _reader.GetChar(ordinal)
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return _reader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return CDate(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return _reader.GetDecimal(ordinal)
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return _reader.GetDouble(ordinal)
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return _reader.GetFloat(ordinal)
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return _reader.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return _reader.GetInt16(ordinal)
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return _reader.GetInt32(ordinal)
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return _reader.GetInt64(ordinal)
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return _reader.GetString(ordinal)
        End Function

    End Class

    ''' <summary>
    ''' DbDataAdapter fills a DataTable through the SelectCommand's reader.
    ''' </summary>
    Public Class OleDbDataAdapter
        Inherits DbDataAdapter
    End Class

End Namespace
