' TypeOperation holds one kind of operation, read from a row with an IdTypeOperation, a
' NomOperation and a Description. TypeOperations is a list of these with forwarding Count, Item,
' Add and Remove members and a lookup by operation name.
Imports System.Data.Common
Imports System.Runtime.InteropServices
<ComClass(TypeOperation.ClassId, TypeOperation.InterfaceId, TypeOperation.EventsId)> _
Public Class TypeOperation
    Implements IArchiveDbObject

#Region "COM GUIDs"
    Public Const ClassId As String = "e87c9330-335e-4060-84a5-cf594df48136"
    Public Const InterfaceId As String = "a71a39f4-0934-4ea0-9400-700d91113ad1"
    Public Const EventsId As String = "4c860dd1-6cd5-42b6-bda1-d8ea25d579ac"
#End Region
    ''' <summary>
    ''' -1 marks an operation that was not read from a database row.
    ''' </summary>
    Public IdTypeOperation As Integer = -1
    Public NomOperation As String
    Public Description As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The reader must sit on a row with the IdTypeOperation, NomOperation and Description columns.
    ''' </summary>
    Public Sub New(ByVal reader As System.Data.Common.DbDataReader)
        IdTypeOperation = GetValue(reader, "IdTypeOperation")
        NomOperation = GetValue(reader, "NomOperation")
        Description = GetValue(reader, "Description")
    End Sub

    Friend Sub Store(ByVal conn As DbConnection) Implements [IArchiveDbObject].Store

    End Sub

    Friend Sub Delete(ByVal conn As DbConnection) Implements [IArchiveDbObject].Delete

    End Sub
End Class
<ComClass(TypeOperations.ClassId, TypeOperations.InterfaceId, TypeOperations.EventsId)> _
Public Class TypeOperations
    Inherits List(Of TypeOperation)

#Region "COM GUIDs"
    Public Const ClassId As String = "4620497a-95b5-4a78-aeba-034a7c22c57e"
    Public Const InterfaceId As String = "291c7f7b-67ac-4fc3-941f-c11e844c29a6"
    Public Const EventsId As String = "2ec207e0-6c0c-43a7-93f2-8770745d6d77"
#End Region
    Public Sub New()
    End Sub
    Public Overloads Function Count() As Integer
        Return MyBase.Count
    End Function
    Public Overloads Function Item(ByVal index As Integer) As TypeOperation
        Return MyBase.Item(index)
    End Function
    Public Overloads Sub Add(ByVal op As TypeOperation)
        MyBase.Add(op)
    End Sub
    Public Overloads Sub Remove(ByVal op As TypeOperation)
        MyBase.Remove(op)
    End Sub
    ''' <summary>
    ''' Returns the first operation whose NomOperation equals nomOP, with a case-sensitive
    ''' comparison by default; when none matches, the loop ends and the function returns Nothing.
    ''' </summary>
    Public Function FindTypeOperation(ByVal nomOP As String) As TypeOperation
        For Each op As TypeOperation In Me
            If op.NomOperation = nomOP Then
                Return op
            End If
        Next
    End Function
End Class
