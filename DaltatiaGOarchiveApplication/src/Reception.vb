' Builds, for each requested municipal code, a status record for the territory in the archive
' store against a named package, then shows those records in a modal dialog. A Manager is
' initialised from its configured store path and the package is looked up by name. Each code is
' then resolved to a store territory, or else to a local territory for its alias. For store
' territories, the edit-copy and local-copy information decides whether this user may edit and
' which retrieval action applies, and FormatNomUtilisateur names whoever holds the edit copy.
Imports Daltatia.GOarchive.Entrepot

Imports System.Linq


<ComClass("4080588f-3ad6-48a2-82a2-c36b96a55e75", _
         "2e0321fb-73c5-4710-ac2c-bfec2f7831ca", _
         "cb8cd468-9517-461a-a25a-5d30f0818009")> _
Public Class Reception
#Region "ComClass Libellés"

    Public Const ClassId As String = "4080588f-3ad6-48a2-82a2-c36b96a55e75"
    Public Const InterfaceId As String = "2e0321fb-73c5-4710-ac2c-bfec2f7831ca"
    Public Const EventsId As String = "cb8cd468-9517-461a-a25a-5d30f0818009"

#End Region


    ''' <summary>
    ''' Prefers the user's display name and falls back to the login field when it is empty. If no
    ''' user matches, the id label resource is followed by the id, so an unknown id 42 gives that
    ''' label then "42".
    ''' </summary>
    Private Function FormatNomUtilisateur(ByVal mgr As Manager, idUtil As Int32) As String
        Dim util As Utilisateur = mgr.Utilisateur(idUtil)
        Dim res As String = ""
        If util Is Nothing Then
            res = My.Resources.LabelId & idUtil
        Else
            If util.NomUtilisateur <> "" Then
                res = util.NomUtilisateur
            Else
                res = util.Utilisateur
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' Affiche l'état dans l'entrepôt des territoires demandés. Retourne False si le paquet est introuvable.
    ''' </summary>
    ''' <param name="codesMuni">Liste des codes municipaux des territoires.</param>
    ''' <param name="nomPaq">Nom du paquet à lire</param>
    Public Function VerifierOuvrirTerr(ByRef codesMuni() As String, ByRef nomPaq As String) As Boolean
        Dim mgr As New Entrepot.Manager
        mgr.Inititialize(mgr.Config.EntrepotPath)
        Dim ttInfo As EntrepotTerrInfo
        Dim paq As Entrepot.Paquet = mgr.PaquetParNom(nomPaq)
        ' A missing package stops before any territory is examined, and no dialog is shown.
        If paq Is Nothing Then Return False


        Dim MuniCodes As List(Of String) = codesMuni.ToList
        Dim territoires As New List(Of EntrepotTerrInfo)
        For Each MuniCode As String In MuniCodes
            Dim terr As TerritoireEntrepot = mgr.TerritoireEntrepotParCode(MuniCode)
            ttInfo = New EntrepotTerrInfo
            ' A code unknown to the store is not editable and is marked undefined. Its alias comes
            ' from the local territory if one exists, otherwise from a placeholder that contains
            ' the code.
            If terr Is Nothing Then
                ttInfo.CodeMuni = MuniCode
                ttInfo.DisponibleEdition = False
                ttInfo.Action = EntrepotTerrActionEnum.NonDefiniEntrepot

                Dim terrLoc = mgr.TerritoireLocalParCode(MuniCode)
                If terrLoc Is Nothing Then
                    ttInfo.AliasTerritoire = "Non déterminé (" & MuniCode & ")"
                Else
                    ttInfo.AliasTerritoire = terrLoc.AliasTerritoire
                End If
            Else
                ttInfo.CodeMuni = terr.CodeMuni
                ttInfo.AliasTerritoire = terr.AliasTerritoire
                Dim infoTerr = mgr.GetInfoEntrepot(terr, paq, mgr.Poste)
                ttInfo.InfoEnt = infoTerr

                ' Editable when this workstation's user already holds the checkout or when nobody
                ' holds an edit copy.
                ttInfo.DisponibleEdition = infoTerr.CheckOutThisUser Or infoTerr.CopieEdition Is Nothing
                If infoTerr.CheckOutThisUser Then
                    'Ce portefeuille est déjà en édition. On conserve la copie locale.
                    ttInfo.Action = EntrepotTerrActionEnum.AucuneAction
                Else
                    If infoTerr.CopieEdition IsNot Nothing Then
                        ttInfo.UtilisateurEdition = FormatNomUtilisateur(mgr, infoTerr.CopieEdition.IdUtilisateur)
                    End If

                    ' Without a local copy, an editable territory fetches the edit copy and a
                    ' locked one fetches the latest update. With a local copy, an update is
                    ' fetched only when the territory is locked and the copy is stale.
                    If infoTerr.CopieLocale Is Nothing Then
                        If ttInfo.DisponibleEdition Then
                            ttInfo.Action = EntrepotTerrActionEnum.RecupererCopieEdition
                        Else
                            ttInfo.Action = EntrepotTerrActionEnum.RecupererMiseAJour
                        End If
                    Else
                        If ttInfo.DisponibleEdition Then
                            ttInfo.Action = EntrepotTerrActionEnum.RecupererCopieEdition
                        ElseIf Not infoTerr.CopieLocaleAJour Then
                            ttInfo.Action = EntrepotTerrActionEnum.RecupererMiseAJour
                        Else
                            ttInfo.Action = EntrepotTerrActionEnum.AucuneAction
                        End If
                    End If
                End If
            End If
            ' Each input code yields exactly one record, in input order, including codes unknown
            ' everywhere.
            territoires.Add(ttInfo)

        Next

        ' The dialog result is not read, so True is returned whenever the package exists.
        Dim frm As New FormReceptTerritoire
        frm.ListeTerritoires = territoires
        frm.ShowDialog()


        Return True
    End Function

End Class
