' Maps one AzOptions row, a named option with a text value, to an object that can be read as a
' boolean, stored and deleted. The reader constructor loads it. Store inserts it while IdOption is
' -1 and then fetches the generated id, or else updates it by id. Delete removes it by id and
' marks it unstored again.
Imports System.Data.OleDb

<ComClass(OptionEntrepot.ClassId, OptionEntrepot.InterfaceId, OptionEntrepot.EventsId)> _
Public Class OptionEntrepot
    Implements IArchiveDbObject
    Public Const ClassId As String = "8b844618-f44c-4607-9cec-811bbf3b7833"
    Public Const InterfaceId As String = "5e7bb123-8f60-4595-a0b9-08166e61a03e"
    Public Const EventsId As String = "179c2986-ce71-4d04-baf0-9c3d90dff191"


    Public IdOption As Integer = -1
    Public NomOption As String
    Public Valeur As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal reader As System.Data.Common.DbDataReader)
        Me.IdOption = GetValue(reader, "IdOption")
        Me.NomOption = GetValue(reader, "NomOption")
        Me.Valeur = GetValue(reader, "Valeur")
    End Sub

    ''' <summary>
    ''' The comparison runs in upper case, so "vrai", "v", "True" or "t" give True, and "faux", "1"
    ''' or any other text give False.
    ''' </summary>
    Public Function GetBooleanValue() As Boolean
        Select Case Me.Valeur.ToUpper
            Case "VRAI", "V", "TRUE", "T"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub Store(ByVal conn As Common.DbConnection) Implements IArchiveDbObject.Store
        Dim cmd As Common.DbCommand = conn.CreateCommand
        Dim parm As Common.DbParameter
        ' Positional binding: NomOption then Valeur, matching the INSERT columns and SET order,
        ' with IdOption appended last for the update's WHERE.
        parm = CreateParameter("@NomOption", OleDbType.VarWChar, Me.NomOption)
        cmd.Parameters.Add(parm)
        parm = CreateParameter("@Valeur", OleDbType.VarWChar, Me.Valeur)
        cmd.Parameters.Add(parm)

        If Me.IdOption = -1 Then
            cmd.CommandText = "INSERT INTO AzOptions ([NomOption], [Valeur]) VALUES ( ?, ?)"
        Else
            cmd.CommandText = "UPDATE AzOptions SET " & _
                              AddSetParameter("NomOption") & "," & _
                              AddSetParameter("Valeur") & _
                              " WHERE " & AddSetParameter("IdOption")
            parm = CreateParameter("@IdOption", OleDbType.Integer, Me.IdOption)
            cmd.Parameters.Add(parm)
        End If
        cmd.ExecuteNonQuery()
        ' Only a new row fetches its identity, so the object afterwards updates instead of
        ' inserting again.
        If Me.IdOption = -1 Then
            cmd.CommandText = "SELECT @@IDENTITY;"
            Me.IdOption = cmd.ExecuteScalar()
        End If
    End Sub

    Public Sub Delete(ByVal conn As Common.DbConnection) Implements IArchiveDbObject.Delete
        Dim cmd As Common.DbCommand = conn.CreateCommand
        cmd.CommandText = "DELETE FROM AzOptions " & _
                          " WHERE " & AddSetParameter("IdOption")
        Dim parm As Common.DbParameter = CreateParameter("@IdOption", OleDbType.Integer, Me.IdOption)
        cmd.Parameters.Add(parm)
        cmd.ExecuteNonQuery()
        ' Reset so a later Store inserts the option again as a new row.
        Me.IdOption = -1
    End Sub
End Class
