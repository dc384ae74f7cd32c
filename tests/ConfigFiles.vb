Imports Mono.Data.Sqlite

''' <summary>
''' The territory configuration files that Daltatia.Territoires reads under /usr/share/GOazimut/Config (Mono's
''' CommonApplicationData), made from the SQL scripts shipped in DaltatiaTerritoires/config.
''' A test calls Create, fills the files with Execute, reads them back with Rows, then calls Remove.
''' Names are the file names without ".mdb": ParamGDB, DBAdminTerr, InfoAdmin.
''' </summary>
Module ConfigFiles

    Public ReadOnly Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut", "Config")
    Private ReadOnly Names As String() = {"ParamGDB", "DBAdminTerr", "InfoAdmin"}

    Public Function FilePath(name As String) As String
        Return Path.Combine(Folder, name & ".mdb")
    End Function

    ''' <summary>
    ''' Creates the three files with their tables empty, replacing any left by an earlier run.
    ''' </summary>
    Public Sub Create()
        Directory.CreateDirectory(Folder)
        For Each name In Names
            File.Delete(FilePath(name))
            Execute(name, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config", name & ".sql")))
        Next
    End Sub

    Public Sub Remove()
        For Each name In Names
            File.Delete(FilePath(name))
        Next
    End Sub

    ''' <summary>
    ''' Runs SQL on one file; the "?" markers take the values in order.
    ''' </summary>
    Public Sub Execute(name As String, sql As String, ParamArray values() As Object)
        Using cn As New SqliteConnection("Data Source=" & FilePath(name)), cmd = Command(cn, sql, values)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The rows of a query, each as its column values joined by "|".
    ''' </summary>
    Public Function Rows(name As String, sql As String, ParamArray values() As Object) As String()
        Dim result As New List(Of String)
        Using cn As New SqliteConnection("Data Source=" & FilePath(name)), cmd = Command(cn, sql, values), reader = cmd.ExecuteReader()
            While reader.Read()
                result.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetValue(i))))
            End While
        End Using
        Return result.ToArray()
    End Function

    Private Function Command(cn As SqliteConnection, sql As String, values() As Object) As SqliteCommand
        cn.Open()
        Dim cmd As New SqliteCommand(sql, cn)
        For Each v In values
            cmd.Parameters.Add(New SqliteParameter With {.Value = v})
        Next
        Return cmd
    End Function

End Module
