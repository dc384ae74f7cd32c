' Stand-in for AzLicence of the maker's licence library Daltatia.Licence, which cannot be had.
' It always refuses: no key is ever valid, the shared key never matches the caller's, and no
' territory is licensed. Nothing (setting, date, file, environment variable) makes it accept.
Public Class AzLicence

    Private _licenceTerritoires As AzLicTerritoire

    Public Sub New()
    End Sub

    Public Property NomProduit As String

    Public Property IDProduit As Integer

    ''' <summary>Never the key the caller computes from cle.</summary>
    Public Function ClePartage(ByVal cle As String) As String
        Return ""
    End Function

    ''' <summary>No licence is ever valid, whatever the two flags.</summary>
    Public Function VerifierLicence(ByVal flag1 As Boolean, ByVal flag2 As Boolean) As Boolean
        Return False
    End Function

    ''' <summary>The product's territory licence; it never holds a territory.</summary>
    Public ReadOnly Property LicenceTerritoires As AzLicTerritoire
        Get
            If _licenceTerritoires Is Nothing Then _licenceTerritoires = New AzLicTerritoire(NomProduit, "")
            Return _licenceTerritoires
        End Get
    End Property

    ''' <summary>No key is ever valid.</summary>
    Public Function ValidKey(ByVal flag As Boolean) As Boolean
        Return False
    End Function

    Public Function VerifierTerritoire(ByVal codeMunicipalite As String) As Boolean
        Return False
    End Function

End Class
