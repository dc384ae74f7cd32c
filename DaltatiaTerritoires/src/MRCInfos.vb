Imports System.Data.OleDb
''' <summary>
''' Loads every MRC and municipality from the InfoAdmin file in one query and groups the flat rows
''' into MRC lists of municipalities, each with one or more extents. Grouping depends on the query's
''' sort order, and the Find functions then search the loaded lists linearly.
''' </summary>
Public Class MRCInfos
    Inherits List(Of MRCInfo)

    ''' <summary>
    ''' Looks only under the machine-wide application data folder and throws if the file is absent,
    ''' so construction fails without it.
    ''' </summary>
    Private Function GetInfoAdminPath() As String
        'Is exist
        Dim infoadmin = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut\Config\InfoAdmin.mdb")

        If IO.File.Exists(infoadmin) Then
            Return infoadmin
        End If

        Throw New InvalidOperationException("Impossible de trouver le fichier InfoAdmin.mdb")

    End Function

    Public Sub New()

        '1 - Ouverture
        Dim connectionString = String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};Persist Security Info=False;", GetInfoAdminPath())

        ' Opening requires the ACE OLEDB 12.0 provider.
        Dim cnx As New OleDbConnection(connectionString)
        cnx.Open()

        '3 - Read cmd
        Dim cmd = cnx.CreateCommand
        cmd.CommandType = CommandType.Text
        ' The first select keeps every municipality, even one without a matching MRC (null MRC
        ' columns). The second adds MRCs that have no municipality (null CODE). Both sort by
        ' MRC_CODE then CODE, so each group's rows are adjacent.
        cmd.CommandText = "SELECT REGIO_CODE, REGIO_NOM, MRC_CODE, MRC_NOM, Population, NOM, DESIGNATION, CODE, FUSEAU, XMIN,XMAX, YMIN,YMAX FROM Az_ListMRC RIGHT JOIN Az_ListMuni ON RIGHT(Az_ListMRC.MRC_CODE,3) = LEFT(Az_ListMuni.CODE,3) ORDER BY MRC_CODE,CODE UNION  SELECT REGIO_CODE, REGIO_NOM, MRC_CODE, MRC_NOM, Population, NOM, DESIGNATION, CODE, FUSEAU, XMIN,XMAX, YMIN,YMAX FROM Az_ListMRC LEFT JOIN Az_ListMuni ON RIGHT(Az_ListMRC.MRC_CODE,3) = LEFT(Az_ListMuni.CODE,3) WHERE CODE IS NULL  ORDER BY MRC_CODE,CODE;"

        Dim reader = cmd.ExecuteReader()
        Dim currentMrcInfo As MRCInfo = Nothing
        Dim currentMuniInfo As MuniInfo = Nothing
        Do While reader.Read()

            Dim mrcCode As String
            If reader.IsDBNull(reader.GetOrdinal("MRC_CODE")) Then
                mrcCode = "999"
            Else
                mrcCode = reader.GetString(reader.GetOrdinal("MRC_CODE")).Substring(2, 3)
            End If

            ' A new MRC starts whenever the derived code changes, so an MRC whose rows were not
            ' adjacent would appear twice.
            If currentMrcInfo Is Nothing OrElse currentMrcInfo.Code <> mrcCode Then
                currentMrcInfo = New MRCInfo(reader)
                Me.Add(currentMrcInfo)
            End If

            ' Rows from the second select carry no municipality and only create the empty MRC.
            If Not reader.IsDBNull(reader.GetOrdinal("CODE")) Then
                Dim nextMuniInfo = New MuniInfo(reader)
                ' Adjacent rows with the same CODE are one municipality with several extents, so a
                ' repeat row contributes only its extent.
                If currentMuniInfo Is Nothing OrElse currentMuniInfo.Code <> nextMuniInfo.Code Then
                    currentMuniInfo = nextMuniInfo
                    currentMrcInfo.Add(nextMuniInfo)
                Else
                    currentMuniInfo.SpatialInfos.Add(nextMuniInfo.SpatialInfos(0))
                End If
            End If

        Loop
        reader.Close()
        cnx.Close()

    End Sub

    Public Function FindMuni(code As String) As MuniInfo
        Dim found As MuniInfo = Nothing
        For Each mrc In Me
            found = mrc.FirstOrDefault(Function(m) m.Code = code)

            If found IsNot Nothing Then
                Exit For
            End If

        Next

        Return found
    End Function

    ''' <summary>
    ''' Matches the three-character code kept by MRCInfo, not the full source column.
    ''' </summary>
    Public Function FindMRC(code As String) As MRCInfo

        Return Me.FirstOrDefault(Function(m) m.Code = code)
    End Function

    ''' <summary>
    ''' Compares by code, so a MuniInfo from another load still finds its MRC; returns Nothing when
    ''' no MRC holds that code.
    ''' </summary>
    Public Function FindMRC(muni As MuniInfo) As MRCInfo
        Dim found As MuniInfo = Nothing
        Dim foundMRC As MRCInfo = Nothing
        For Each mrc In Me
            found = mrc.FirstOrDefault(Function(m) m.Code = muni.Code)

            If found IsNot Nothing Then
                foundMRC = mrc
                Exit For
            End If

        Next

        Return foundMRC
    End Function

End Class
