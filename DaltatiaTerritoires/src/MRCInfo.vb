Imports System.Data.OleDb
''' <summary>
''' An MRC record built from the current reader row, which also serves as the list of its
''' municipalities that MRCInfos fills. Null columns in the row are replaced by placeholders rather
''' than rejected.
''' </summary>
Public Class MRCInfo
    Inherits List(Of MuniInfo)

    Private _code As String
    Private _nom As String
    Private _region As RegionInfo
    Private _population As Integer

    Public Sub New(reader As OleDbDataReader)

        If reader.IsDBNull(reader.GetOrdinal("MRC_CODE")) Then
            _code = "999"
        Else
            ' Keeps the three characters starting at index 2, so "01234" gives "234", and a value
            ' shorter than five characters throws. MRCInfos derives the same key to detect group
            ' changes, so the two must stay in step.
            _code = reader.GetString(reader.GetOrdinal("MRC_CODE")).Substring(2, 3)
        End If

        If reader.IsDBNull(reader.GetOrdinal("MRC_NOM")) Then
            _nom = "MRC nom non-déterminé"
        Else
            _nom = reader.GetString(reader.GetOrdinal("MRC_NOM"))
        End If

        If reader.IsDBNull(reader.GetOrdinal("Population")) Then
            _population = 0
        Else
            ' The column is read as a double, and CInt rounds it to the nearest integer, with
            ' halves going to even.
            _population = CInt(reader.GetDouble(reader.GetOrdinal("Population")))
        End If

        _region = New RegionInfo(reader)
    End Sub

    Public ReadOnly Property Code As String
        Get
            Return _code
        End Get
    End Property

    Public ReadOnly Property Nom As String
        Get
            Return _nom
        End Get
    End Property

    Public ReadOnly Property Region As RegionInfo
        Get
            Return _region
        End Get
    End Property

    Public ReadOnly Property Population As Integer
        Get
            Return _population
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0} ({1})", Me._nom, Me._code)
    End Function

End Class
