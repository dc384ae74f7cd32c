' Exposes to COM two entry points that take a municipality code and a package name.
' VerifierOuvrirTerr offers to fetch or refresh the local copy, and VerifierFermerTerr offers to
' publish when the current user has the data checked out. Each entry point creates its own
' Manager, connects it through Setup, and resolves the territory and package through two helpers
' that warn and return Nothing on a miss. StandardPublish runs a fixed chain: a permission check,
' a cancelled-edit check, several Yes/No/Cancel prompts and a note dialog, then Publish with a
' progress form. Both entry points return True on every path, so the result carries no outcome.
Imports System.Windows.Forms

''' <summary>
''' The three GUIDs here are repeated by the ClassId, InterfaceId and EventsId constants below, and
''' changing one side without the other makes them disagree.
''' </summary>
<Microsoft.VisualBasic.ComClass("ad1603e2-aabf-4be1-aa85-f2515421fa5b", "3710e83c-d089-439f-a9d2-d81cdce5ec61", "c8103395-ee3a-496c-9b69-69fe3a0bb254")> _
Public Class Basic

    Public Const ClassId As String = "ad1603e2-aabf-4be1-aa85-f2515421fa5b"
    Public Const InterfaceId As String = "3710e83c-d089-439f-a9d2-d81cdce5ec61"
    Public Const EventsId As String = "c8103395-ee3a-496c-9b69-69fe3a0bb254"

    ''' <summary>
    ''' COM creation of a ComClass requires a public parameterless constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Looks up the territory by municipality code. On a miss it shows a warning with the code
    ''' appended and returns Nothing, which every caller treats as a signal to stop.
    ''' </summary>
    Private Function GetTerritoire(ByVal mgr As Entrepot.Manager, ByVal codeMuni As String) As Entrepot.TerritoireEntrepot

        Dim terr As Entrepot.TerritoireEntrepot = mgr.TerritoireEntrepotParCode(codeMuni)

        If (terr Is Nothing) Then

            MessageBox.Show( _
                My.Resources.MesAucunTerrCodeMuni + _
                codeMuni, My.Resources.TitleErr, MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation)

        End If

        Return terr

    End Function

    ''' <summary>
    ''' Same lookup pattern for a package by name: it warns with the name appended and returns
    ''' Nothing when nothing matches.
    ''' </summary>
    Private Function GetPaquet(ByVal mgr As Entrepot.Manager, ByVal nomPaq As String) As Entrepot.Paquet

        Dim paq As Entrepot.Paquet = mgr.PaquetParNom(nomPaq)

        If (paq Is Nothing) Then

            MessageBox.Show( _
                My.Resources.MesAucunPaquet + _
                nomPaq, My.Resources.TitleErr, MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation)

        End If

        Return paq

    End Function

    ''' <summary>
    ''' Compares the local copy on this workstation with the warehouse and, after the user agrees,
    ''' fetches or refreshes it. Every exit, including a failed connection or lookup, returns True.
    ''' </summary>
    Public Function VerifierOuvrirTerr(ByVal codeMuni As String, ByVal nomPaq As String) As Boolean

        Dim mgr As New Entrepot.Manager
        '------------- Creation des composants pour la connexion à la base de donnée -------------------
        Dim setup As New Application.Setup
        If Not setup.Execute(mgr, "") Then Return True
        Dim terr As Entrepot.TerritoireEntrepot = Me.GetTerritoire(mgr, codeMuni)
        If terr Is Nothing Then Return True
        Dim paq As Entrepot.Paquet = Me.GetPaquet(mgr, nomPaq)
        If paq Is Nothing Then Return True

        ' The state is read for this workstation (mgr.Poste), so "local copy" always means the
        ' copy on the machine running the code.
        Dim infoEnt As Entrepot.InfoEntrepot = mgr.GetInfoEntrepot(terr, paq, mgr.Poste)

        ' A current local copy needs no prompt at all.
        If (infoEnt.CopieLocaleAJour) Then

            Return True

        End If

        Dim bMaintenant As Boolean = False
        Dim bAnnul As Boolean = False
        Dim cLocale As Entrepot.Copie = Nothing

        ' There are three cases. With no local copy, the user is asked to fetch one. With a
        ' cancelled edit, the user is asked to re-fetch, which also releases the lock. Otherwise
        ' the copy exists but is stale, and the user is asked to update it.
        If (infoEnt.CopieLocale Is Nothing) Then
            Dim dr As System.Windows.Forms.DialogResult = _
                MessageBox.Show(My.Resources.QuesRecupererMaintenant, My.Resources.TitleCopieLocale, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            bMaintenant = dr = DialogResult.Yes

        ElseIf (infoEnt.CopieLocale.EditionAnnulee) Then

            Dim dr As System.Windows.Forms.DialogResult = _
                MessageBox.Show(My.Resources.MsgRecupEditionAnnulee, My.Resources.TitleCopieLocale, _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If (dr = Windows.Forms.DialogResult.Yes) Then
                bMaintenant = True
                bAnnul = True
                ' The copy is kept so that its lock can be released once the progress form is
                ' open.
                cLocale = infoEnt.CopieLocale
            Else
                bMaintenant = False
            End If

        Else
            Dim dr As System.Windows.Forms.DialogResult = _
                MessageBox.Show(My.Resources.QuesMiseAJourMaintenant, My.Resources.TitleCopieLocale, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            bMaintenant = dr = DialogResult.Yes

        End If

        If (bMaintenant) Then

            Dim frmProgress As New frmGOarchiveProgress

            ' The manager is given to the progress form before any manager operation runs.
            frmProgress.ArchiveManager = mgr
            frmProgress.Show()

            If (bAnnul) Then

                frmProgress.AddMessage(My.Resources.MsgAnnulationEdition, frmGOarchiveProgress.MessageType.BlockBeginEnd)
                ' The lock on the cancelled copy is released before CopyLocal fetches the fresh
                ' data.
                mgr.ReleaseLock(cLocale)
                frmProgress.AddMessage(String.Format(My.Resources.FormatEditionAnnulee, paq.NomPaquet, terr.NomTerritoire), frmGOarchiveProgress.MessageType.BlockBeginEnd)

            End If

            mgr.CopyLocal(terr, paq, False)

        End If

        Return True

    End Function

    '----------------------------------------------------
    ' StandardPublish
    '
    ' Gere le processus de publication dans le territoire et paquet specifie
    ' Parametres: 
    '       - mgr: Manager
    '   - terr: Territoire
    '   - paq:  Paquet
    '   - ownerForm: La forme qui sera parent du formulaire montrant le % d'avancement
    '       - infoEnt: Objet infoEnt pour ce territoire et paquet. Nothing si inconnu
    '----------------------------------------------------
    Public Sub StandardPublish(ByVal mgr As Entrepot.Manager, _
                               ByVal terr As Entrepot.TerritoireEntrepot, _
                               ByVal paq As Entrepot.Paquet, _
                               Optional ByVal infoEnt As Entrepot.InfoEntrepot = Nothing, _
                               Optional ByVal ownerForm As System.Windows.Forms.IWin32Window = Nothing)

        ' The state is queried only when the caller passed none; VerifierFermerTerr passes the one
        ' it already read.
        If (infoEnt Is Nothing) Then infoEnt = mgr.GetInfoEntrepot(terr, paq, mgr.Poste)

        '--------- Assurer la permission -------------------
        Dim permission As Entrepot.Role.AccesEnum = mgr.Utilisateur.Role(mgr.Connection, False).GetAcces(mgr.Connection, terr, paq)

        ' Both Aucun and Consult stop publication, each with its own message; every other access
        ' level goes on.
        If permission = Entrepot.Role.AccesEnum.Aucun Or permission = Entrepot.Role.AccesEnum.Consult Then

            Dim msg As String = ""

            If permission = Entrepot.Role.AccesEnum.Aucun Then
                msg = My.Resources.MsgAucunePermission
            Else
                msg = My.Resources.MsgPermissionLectureSeule
            End If

            MessageBox.Show(msg, My.Resources.TitlePublierDonnees, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return

        End If

        ' This flag is set only in the checkout branch below; when that branch is skipped, Publish
        ' receives False.
        Dim bDelCopieLoc As Boolean = False '<- Doit on effacer la copie locale (Si plus a jour) ?
        '----- L'edition a ete annulee ou sauvegardee -------
        If (Not infoEnt.CopieLocale Is Nothing) Then

            ' A cancelled edit blocks publication entirely, before any question is asked.
            If (infoEnt.CopieLocale.EditionAnnulee) Then

                Dim msg As String = My.Resources.MsgPublierEditionAnnulee
                MessageBox.Show(msg, My.Resources.TitlePublierDonnees, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Return

            End If

        End If


        '----- Algo quand des donnees seraient disponibles pour edition
        If infoEnt.CheckOutThisUser Then

            Dim msg As String = My.Resources.QuesDonneesDisponible
            Dim he As DialogResult = MessageBox.Show(msg, My.Resources.TitlePublierDonnees, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If he = Windows.Forms.DialogResult.Cancel Then

                Return

            End If

            ' Yes sets the flag, No leaves it False and continues, and Cancel (above) aborts.
            bDelCopieLoc = he = Windows.Forms.DialogResult.Yes


        End If
        'Assurer l'effacage des copies locales sans egard au fait que l'edition a ete annulee ou non
        Dim reallybDelCopieLoc As Boolean = False
        ' The second flag needs both the Yes answer above and the profile's DeleteAfterPublish
        ' setting. For example, answering Yes with DeleteAfterPublish on and
        ' ConfirmDeleteAfterPublish off makes both flags True with no extra prompt. With
        ' confirmation on, answering No here keeps reallybDelCopieLoc False.
        If bDelCopieLoc AndAlso mgr.Utilisateur.ProfilParametres().DeleteAfterPublish Then

            If mgr.Utilisateur.ProfilParametres().ConfirmDeleteAfterPublish Then

                Dim msg As String = My.Resources.QuesSupprimerDonneesLocales
                Dim he = MessageBox.Show(msg, My.Resources.TitlePublierDonnees, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If he = System.Windows.Forms.DialogResult.Cancel Then

                    Return

                End If

                reallybDelCopieLoc = he = Windows.Forms.DialogResult.Yes

            Else

                reallybDelCopieLoc = True

            End If

        End If

        '----- Demander si on veut mettre a jour GOnet
        Dim GOnetMAJAVerifier As Entrepot.GOnetMAJEnum = Entrepot.GOnetMAJEnum.Aucun
        ' A package that updates GOnet defaults to Tous, or to Actions when admin rights are
        ' required, and that case also appends the admin notice to the question. No resets the
        ' value to Aucun, and Cancel aborts.
        If paq.GOnetMAJ Then

            Dim msg As String = My.Resources.QuesDonneesDiffusion
            GOnetMAJAVerifier = Entrepot.GOnetMAJEnum.Tous


            If paq.GOnetMAJAdminRequis Then

                msg += vbNewLine + My.Resources.MsgAdminRequisDiffusion
                GOnetMAJAVerifier = Entrepot.GOnetMAJEnum.Actions

            End If


            Dim he As DialogResult = MessageBox.Show(msg, My.Resources.TitlePublierDonnees, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If he = System.Windows.Forms.DialogResult.Cancel Then

                Return

            End If

            If (he <> Windows.Forms.DialogResult.Yes) Then

                GOnetMAJAVerifier = Entrepot.GOnetMAJEnum.Aucun

            End If


        End If

        ' The note is read before Dispose. Cancel is checked afterwards, so a cancelled dialog
        ' still ends the procedure without publishing.
        Dim form As New frmNote
        Dim he2 As DialogResult = form.ShowDialog()
        Dim note As String = form.Note
        form.Dispose()
        If he2 = Windows.Forms.DialogResult.Cancel Then Return

        Dim frmProgress As New frmGOarchiveProgress

        frmProgress.ArchiveManager = mgr
        ' The progress form is shown modeless, owned by ownerForm, which may be Nothing. Publish
        ' then runs with this form attached to the manager.
        frmProgress.Show(ownerForm)

        '----- Faire la publication -----
        mgr.Publish(terr, paq, note, bDelCopieLoc, GOnetMAJAVerifier, reallybDelCopieLoc)

    End Sub

    ''' <summary>
    ''' Offers to publish before the territory is closed. It goes through the same Setup and lookup
    ''' steps as VerifierOuvrirTerr and returns True on every path.
    ''' </summary>
    Public Function VerifierFermerTerr(ByVal codeMuni As String, ByVal nomPaq As String) As Boolean

        Dim mgr As New Entrepot.Manager
        '------------- Creation des composants pour la connexion à la base de donnée -------------------

        Dim setup As New Application.Setup
        If Not setup.Execute(mgr, "") Then Return True
        Dim terr As Entrepot.TerritoireEntrepot = Me.GetTerritoire(mgr, codeMuni)
        If terr Is Nothing Then Return True
        Dim paq As Entrepot.Paquet = Me.GetPaquet(mgr, nomPaq)
        If paq Is Nothing Then Return True


        '--------- Obtenir etat dans l'entrepot ---------
        Dim infoEnt As Entrepot.InfoEntrepot = mgr.GetInfoEntrepot(terr, paq, mgr.Poste)
        Dim bMaintenant As Boolean = False

        ' The question is asked only when this user holds the checkout; otherwise bMaintenant
        ' stays False and the method returns without publishing.
        If (infoEnt.CheckOutThisUser) Then

            Dim he As DialogResult = MessageBox.Show(My.Resources.QuesPublierMaintenant, My.Resources.TitlePublierDonnees, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            bMaintenant = he = Windows.Forms.DialogResult.Yes

        End If

        ' When the user agrees, the state already read above is passed along, so StandardPublish
        ' skips its own query. A Nothing owner leaves the progress form unowned.
        If (Not bMaintenant) Then

            Return True

        End If
        '-------Lancer la publication --------'
        StandardPublish(mgr, terr, paq, infoEnt, Nothing)

        Return True

    End Function


End Class

''' <summary>
''' Holds per-territory warehouse state as public fields. Unless set, DisponibleEdition starts False
''' and Action starts as AucuneAction.
''' </summary>
Public Class EntrepotTerrInfo
    Public AliasTerritoire As String
    Public CodeMuni As String
    Public InfoEnt As Entrepot.InfoEntrepot
    Public DisponibleEdition As Boolean = False
    Public UtilisateurEdition As String
    Public Action As EntrepotTerrActionEnum = EntrepotTerrActionEnum.AucuneAction
End Class
