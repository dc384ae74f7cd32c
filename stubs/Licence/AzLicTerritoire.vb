' Stand-in for AzLicTerritoire of the maker's licence library Daltatia.Licence, which cannot be
' had. It always refuses: no territory licence file is ever valid, so Territoires is always empty
' and no territory is licensed. Nothing (setting, date, file, environment variable) makes it accept.
Public Class AzLicTerritoire

    Public Sub New(ByVal nomProduit As String, ByVal path As String)
        TerritoireLicPath = path
    End Sub

    ''' <summary>The territory licence file's path, as given; the file is never read.</summary>
    Public ReadOnly Property TerritoireLicPath As String

    ''' <summary>The licensed territories: always a new, empty list.</summary>
    Public ReadOnly Property Territoires As ArrayList
        Get
            Return New ArrayList()
        End Get
    End Property

    ''' <summary>Reads nothing: the list stays empty.</summary>
    Public Sub Recharge()
    End Sub

    Public Function VerifierTerritoire(ByVal codeMunicipalite As String) As Boolean
        Return False
    End Function

End Class
