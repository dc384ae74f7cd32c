''' <summary>
''' Classe pour le Binding. Représente un entrepôt
''' </summary>
''' <remarks></remarks>
Public Class EntrepotDefinition
    Private _EntrepotName As String
    Private _EntrepotPath As String

    Public Sub New()

    End Sub

    Public Property EntrepotName() As String
        Get
            Return _EntrepotName
        End Get
        Set(ByVal value As String)
            _EntrepotName = value
        End Set
    End Property

    Public Property EntrepotPath() As String
        Get
            Return _EntrepotPath
        End Get
        Set(ByVal value As String)
            _EntrepotPath = value
        End Set
    End Property

    ''' <summary>
    ''' Returning the name lets a bound list or combo box show each warehouse by its name, since
    ''' such controls display ToString when no display member is set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return EntrepotName
    End Function
End Class
