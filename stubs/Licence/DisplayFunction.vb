' Stand-in for DisplayFunction of the maker's licence library Daltatia.Licence, which cannot be
' had. It always refuses: no territory licence file is ever accepted, so it shows nothing and
' returns False. Nothing (setting, date, file, environment variable) makes it accept.
Public Module DisplayFunction

    Public Function SelectionFichierLicenceTerritoire(ByVal licence As AzLicence) As Boolean
        Return False
    End Function

End Module
