''' <summary>
''' Builds two fixed folder paths under a territory's base directory for cadastre order sources,
''' with the archive folder nested inside the orders folder.
''' </summary>
Public Class AutresRepertoires

    Public Shared Function DataMRN(ByVal territoire As Territoire) As String
        Dim folder As String = "Sources\Cadastre\Commandes"
        Return IO.Path.Combine(territoire.BaseDirectory, folder)
    End Function

    Public Shared Function ArchivesCMD(ByVal territoire As Territoire) As String
        Dim folder As String = "Sources\Cadastre\Commandes\Archives"
        Return IO.Path.Combine(territoire.BaseDirectory, folder)
    End Function

End Class
