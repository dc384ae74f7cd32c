Option Explicit On

Imports Daltatia

Module ModGOarchiveEntrepot

#Region "Types"
    ''' <summary>Configuration</summary>
    Class Config
        Inherits GOarchive.Entrepot.Config

#Region "Champs"

        ''' <summary>
        ''' Root of the compressed packages, given to the setup step at startup.
        ''' </summary>
        Public Property EntrepotPath As String ' Accès aux paquets compressés, généralement "F:\GO\GO-Archive\Entrepot"

#End Region

    End Class
#End Region

End Module
