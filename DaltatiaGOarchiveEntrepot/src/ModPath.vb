''' <summary>
''' Joins paths after stripping one leading backslash from path2, so Path.Combine keeps path1; UNC
''' "\\" paths pass unchanged.
''' </summary>
Module ModPath
    Public Function PathCombine(ByVal path1 As String, ByVal path2 As String) As String 'évite l'utilisation de path.Combine par Reeller.Copy
        If Not path2.StartsWith("\\") AndAlso path2.StartsWith("\") Then
            path2 = path2.Substring(1)
        End If
        Return IO.Path.Combine(path1, path2)
    End Function
End Module
