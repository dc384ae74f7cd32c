''' <summary>
''' Exposes a list of Copie objects to COM, with the count and indexer of the base list re-exposed
''' as plain methods, and registers it with its own three GUIDs as Copie does.
''' </summary>
<Microsoft.VisualBasic.ComClass("5552048b-f9c1-4e94-abeb-6599b3c4d0e2", "683e74e2-95ca-4ff7-9a44-a1ecfe03865c", "0ab0bece-c78e-4016-8268-fcab8fbec847")> _
Public Class Copies
    Inherits List(Of Copie)

#Region "Déclarations GUIDs COM"
    Public Const ClassId As String = "5552048b-f9c1-4e94-abeb-6599b3c4d0e2"
    Public Const InterfaceId As String = "683e74e2-95ca-4ff7-9a44-a1ecfe03865c"
    Public Const EventsId As String = "0ab0bece-c78e-4016-8268-fcab8fbec847"
#End Region


    Public Function Count() As Integer
        Return MyBase.Count
    End Function

    Public Function Item(index As Integer) As Copie
        Return MyBase.Item(index)
    End Function

End Class
