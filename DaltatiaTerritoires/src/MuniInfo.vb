Imports System.Data.OleDb
''' <summary>
''' A municipality with its name, designation and code, plus the extents collected for it; MRCInfos
''' appends further extents when the same code repeats on consecutive rows.
''' </summary>
Public Class MuniInfo

    Private _nom As String
    Private _designation As String
    Private _code As String

    Private _spatialInfos As List(Of SpatialInfo)

    ''' <summary>
    ''' Leaves every field Nothing, including the extent list, so SpatialInfos returns Nothing on
    ''' such an instance.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(reader As OleDb.OleDbDataReader)

        ' There are no null checks here: callers skip rows whose CODE is null, and a null NOM or
        ' DESIGNATION makes GetString throw.
        _nom = reader.GetString(reader.GetOrdinal("NOM"))
        _designation = reader.GetString(reader.GetOrdinal("DESIGNATION"))
        _code = reader.GetString(reader.GetOrdinal("CODE"))

        _spatialInfos = New List(Of SpatialInfo)
        _spatialInfos.Add(New SpatialInfo(reader))

    End Sub

    Public ReadOnly Property Nom As String
        Get
            Return _nom
        End Get
    End Property

    Public ReadOnly Property Designation As String
        Get
            Return _designation
        End Get
    End Property

    Public ReadOnly Property Code As String
        Get
            Return _code
        End Get
    End Property

    Public ReadOnly Property SpatialInfos As List(Of SpatialInfo)
        Get
            Return _spatialInfos
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0} ({1})", Me._nom, Me._code)
    End Function

End Class
