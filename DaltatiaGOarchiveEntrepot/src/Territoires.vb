''' <summary>
''' Territoire is an abstract base whose derived types supply six string properties describing a
''' territory, and its ToString shows the alias when it is not empty and the name otherwise.
''' Territoires is a list of these with its own Count, Item, Add and Remove members, each simply
''' forwarding to the matching member of the underlying List.
''' </summary>
Public MustInherit Class Territoire

#Region "COM GUIDs"
    Public Const ClassId As String = "780e5423-e0f5-4430-bef5-e46914d84f9d"
    Public Const InterfaceId As String = "bf85c470-a78e-49dc-931b-7a66d4d35cf4"
    Public Const EventsId As String = "0b3f0cc5-9700-44fe-ad10-767ae59bc82a"
#End Region
    Public MustOverride Property CodeMuni() As String
    Public MustOverride Property NomTerritoire() As String
    Public MustOverride Property AliasTerritoire() As String
    Public MustOverride Property RootPath() As String
    Public MustOverride Property TerritoirePath() As String
    Public MustOverride Property Fuseau() As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Lists and combos show the alias, or the name when there is no alias.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Not Me.AliasTerritoire = "" Then Return Me.AliasTerritoire
        Return Me.NomTerritoire
    End Function

End Class
<ComClass(Territoires.ClassId, Territoires.InterfaceId, Territoires.EventsId)>
Public Class Territoires
    Inherits List(Of Territoire)

#Region "COM GUIDs"
    Public Const ClassId As String = "01d96c39-6f3e-4d4e-8641-1f9cea6bb254"
    Public Const InterfaceId As String = "2ca494a3-4746-409c-83d7-5b0396854516"
    Public Const EventsId As String = "77ee2e44-b3cd-4c3a-ba2c-df0562f49290"
#End Region

    Public Sub New()
    End Sub
    Public Overloads Function Count() As Integer
        Return MyBase.Count
    End Function
    Public Overloads Function Item(ByVal index As Integer) As Territoire
        Return MyBase.Item(index)
    End Function
    Public Overloads Sub Add(ByVal terr As Territoire)
        MyBase.Add(terr)
    End Sub
    Public Overloads Sub Remove(ByVal terr As Territoire)
        MyBase.Remove(terr)
    End Sub
End Class
