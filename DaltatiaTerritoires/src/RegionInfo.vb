Imports System.Data.OleDb
''' <summary>
''' Name and code of a region, read from the current reader row or given directly.
''' </summary>
Public Class RegionInfo

    Private _nom As String
    Private _code As String

    Public Sub New(reader As OleDb.OleDbDataReader)

        ' Null columns become placeholders ("99" for the code), so an MRC without a region still
        ' gets a usable object.
        If reader.IsDBNull(reader.GetOrdinal("REGIO_NOM")) Then
            _nom = "Région nom non-déterminé"
        Else
            _nom = reader.GetString(reader.GetOrdinal("REGIO_NOM"))
        End If

        If reader.IsDBNull(reader.GetOrdinal("REGIO_CODE")) Then
            _code = "99"
        Else
            _code = reader.GetString(reader.GetOrdinal("REGIO_CODE"))
        End If
    End Sub

    ''' <summary>
    ''' Stores the values as given, with no placeholder substitution.
    ''' </summary>
    Public Sub New(nom As String, code As String)
        _nom = nom
        _code = code
    End Sub

    Public ReadOnly Property Nom As String
        Get
            Return _nom
        End Get
    End Property

    Public ReadOnly Property Code As String
        Get
            Return _code
        End Get
    End Property

End Class
