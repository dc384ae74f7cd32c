''' <summary>
''' Helpers shared by the data classes for reading rows from a DbDataReader and building OLE DB
''' commands. FieldExists tests a column by catching GetOrdinal's IndexOutOfRangeException, and
''' GetValue turns DBNull into Nothing. AddSetParameter yields "[name]=?" text for SET and WHERE
''' clauses with positional placeholders. CreateParameter builds a typed OleDbParameter, and
''' GetNullableValue turns an empty Nullable into DBNull.Value for writing.
''' </summary>
Module ModDb
    Public Function FieldExists(ByVal reader As Data.Common.DbDataReader, ByVal fieldName As String) As Boolean
        Try
            reader.GetOrdinal(fieldName)
            Return True
        Catch ex As IndexOutOfRangeException
            Return False
        End Try
    End Function

    Public Function GetValue(ByVal reader As Data.Common.DbDataReader, ByVal fieldName As String) As Object
        Dim value As Object = reader.GetValue(reader.GetOrdinal(fieldName))
        If (IsDBNull(value)) Then
            Return Nothing
        End If
        Return value
    End Function

    Public Function AddSetParameter(ByVal fieldName As String) As String
        Return String.Format("[{0}]=?", fieldName)
    End Function


    Public Function CreateParameter(ByVal parmName As String, ByVal parmType As OleDb.OleDbType, ByVal parmValue As Object) As Common.DbParameter
        Dim parm As New OleDb.OleDbParameter(parmName, parmType)
        parm.Value = parmValue
        Return parm
    End Function

    Public Function GetNullableValue(Of T As Structure)(ByVal value As Nullable(Of T)) As Object
        If value.HasValue Then
            Return value.Value
        Else
            Return DBNull.Value
        End If
    End Function
End Module
