''' <summary>
''' FUSEAU value and bounding extent of one municipality row, copied from the reader once and
''' read-only afterwards.
''' </summary>
Public Class SpatialInfo

    Private _fuseau As String
    Private _xmin As Double
    Private _ymin As Double
    Private _xmax As Double
    Private _ymax As Double

    ''' <summary>
    ''' Each column must be non-null and of the matching type, or GetString and GetDouble throw.
    ''' During an MRCInfos load, that exception propagates out of its constructor and ends the whole
    ''' load.
    ''' </summary>
    Public Sub New(reader As OleDb.OleDbDataReader)
        _fuseau = reader.GetString(reader.GetOrdinal("FUSEAU"))
        _xmin = reader.GetDouble(reader.GetOrdinal("XMIN"))
        _xmax = reader.GetDouble(reader.GetOrdinal("XMAX"))
        _ymin = reader.GetDouble(reader.GetOrdinal("YMIN"))
        _ymax = reader.GetDouble(reader.GetOrdinal("YMAX"))
    End Sub

    Public ReadOnly Property Fuseau As String
        Get
            Return _fuseau
        End Get
    End Property

    Public ReadOnly Property XMin As Double
        Get
            Return _xmin
        End Get
    End Property

    Public ReadOnly Property XMax As Double
        Get
            Return _xmax
        End Get
    End Property

    Public ReadOnly Property YMin As Double
        Get
            Return _ymin
        End Get
    End Property

    Public ReadOnly Property YMax As Double
        Get
            Return _ymax
        End Get
    End Property

End Class
