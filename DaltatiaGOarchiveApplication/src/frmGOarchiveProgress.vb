' Progress window for an archive transfer run by the Entrepot.Manager assigned through
' ArchiveManager, whose events become coloured lines in rtbMessages. CopyStarted marks the run as
' in progress, CopyProgress, CopyWarning and CopyWaiting report and then hand back the cancel
' request, and CopyDone or CopyError set the closing title and button text. The shared _continue
' flag links the Annuler button to the manager: a click during a run clears it, and each handler
' returns its negation through its ByRef cancel argument. AddMessage pumps the message queue, so
' clicks are handled while the transfer runs.
Imports System.Windows.Forms

Public Class frmGOarchiveProgress

    Public Enum MessageType
        BlockBeginEnd
        Normal
        Information
        Warning
        [Error]
    End Enum

    Private Const cFormatMessageDate As String = "{1} : {0}"

    ''' <summary>
    ''' Cleared only by Annuler while a run is in progress, and read back by the handlers through
    ''' Continue.
    ''' </summary>
    Dim _continue As Boolean = True
    Dim _boldFont As Font
    Dim _inProgress As Boolean = False
    ''' <summary>
    ''' Reset by CopyStarted, counted by CopyWarning and reported in the summary written by
    ''' CopyDone.
    ''' </summary>
    Dim _warningCount As Integer = 0
    ''' <summary>
    ''' Used with _waitingLastPoste so that repeated waiting events for the same poste write only
    ''' one message.
    ''' </summary>
    Dim _waiting As Boolean = False
    Dim _waitingLastPoste As String = ""

    Private WithEvents _archiveManager As Entrepot.Manager

    Public Property ArchiveManager() As Entrepot.Manager
        Get
            Return _archiveManager
        End Get
        Set(ByVal value As Entrepot.Manager)
            _archiveManager = value
        End Set
    End Property


    Public ReadOnly Property [Continue]() As Boolean
        Get
            Return _continue
        End Get
    End Property


    Public Sub ClearMessage()
        Me.rtbMessages.Clear()
    End Sub

    Public Sub AddMessage(ByVal sMsg As String, Optional ByVal pMsgType As MessageType = MessageType.Normal)

        ' The selection style must be set before AppendText so that the appended text takes it;
        ' BlockBeginEnd has no case here and keeps whatever selection style is current.
        Select Case pMsgType

            Case MessageType.Error
                Me.rtbMessages.SelectionFont = _boldFont
                Me.rtbMessages.SelectionColor = Color.Red

            Case MessageType.Information
                Me.rtbMessages.SelectionFont = Me.rtbMessages.Font
                Me.rtbMessages.SelectionColor = Color.Gray

            Case MessageType.Normal
                Me.rtbMessages.SelectionFont = Me.rtbMessages.Font
                Me.rtbMessages.SelectionColor = Color.Black

            Case MessageType.Warning
                Me.rtbMessages.SelectionFont = Me.rtbMessages.Font
                Me.rtbMessages.SelectionColor = Color.OrangeRed

        End Select

        Me.rtbMessages.AppendText(sMsg & ControlChars.CrLf)
        Me.rtbMessages.ScrollToCaret()
        Me.rtbMessages.Refresh()
        ' Processing pending messages here lets the window repaint and lets an Annuler click
        ' change _continue while the transfer is still running.
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub frmGOarchiveProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _boldFont = New Font(Me.rtbMessages.Font.Name, Me.rtbMessages.Font.Size, FontStyle.Bold)
    End Sub

    Private Sub butAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAnnuler.Click
        ' The same button either asks a running transfer to stop or, once nothing is running,
        ' detaches the manager and closes the window.
        If _inProgress Then
            _continue = False
        Else
            _archiveManager = Nothing
            Me.Close()
        End If
    End Sub

    Private Sub _archiveManager_CopyDone(ByVal msg As String) Handles _archiveManager.CopyDone
        Dim sMessage As String

        If _warningCount > 0 Then
            sMessage = String.Format("Il y a eu {0} avertissement(s) durant la récupération.", _warningCount)
            sMessage &= ControlChars.CrLf & "Vérifier les avertissements avant d'utiliser les données récupérées."
            Me.AddMessage(sMessage, MessageType.Warning)
        End If

        ' The end state is set before the final message, so the button already reads "Fermer" when
        ' that message appears.
        TraitementTermine()
        Me.AddMessage(msg, MessageType.Normal)
        System.Media.SystemSounds.Exclamation.Play()
    End Sub

    ''' <summary>
    ''' The end state of a finished transfer; the main program also calls it after cancelling an edition.
    ''' </summary>
    Public Sub TraitementTermine()
        Me.Text = "GOentrepôt - Traitement terminé"
        Me.butAnnuler.Text = "Fermer"
        _inProgress = False
        _waiting = False
        _waitingLastPoste = ""

    End Sub

    Private Sub _archiveManager_CopyError(ByVal msg As String) Handles _archiveManager.CopyError
        Me.Text = "GOentrepôt - Traitement avec erreur"
        Me.butAnnuler.Text = "Fermer"
        _inProgress = False
        _waiting = False
        _waitingLastPoste = ""
        Me.AddMessage(msg, MessageType.Error)
        System.Media.SystemSounds.Beep.Play()
    End Sub

    Private Sub _archiveManager_CopyProgress(ByVal msg As String, ByRef cancel As Boolean) Handles _archiveManager.CopyProgress
        Me.AddMessage(msg, MessageType.Information)
        ' A False here lets the manager go on; it becomes True once Annuler has been clicked
        ' during the run.
        cancel = Not Me.Continue
    End Sub

    Private Sub _archiveManager_CopyPrompt(ByVal msg As String, ByRef cancel As Boolean) Handles _archiveManager.CopyPrompt
        Dim res As System.Windows.Forms.DialogResult

        res = MessageBox.Show(msg, "GOentrepôt - Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        ' Any answer other than Yes, which means No in a YesNo box, cancels the operation.
        cancel = (res <> System.Windows.Forms.DialogResult.Yes)

    End Sub

    Private Sub _archiveManager_CopyStarted(ByVal msg As String) Handles _archiveManager.CopyStarted
        Text = "GOentrepôt - Traitement en cours..."

        Me.butAnnuler.Text = "Annuler"
        Me.AddMessage(msg, MessageType.Normal)
        _inProgress = True
        _waiting = False
        _waitingLastPoste = ""
        _warningCount = 0
    End Sub

    Private Sub _archiveManager_CopyWaiting(ByVal op As Entrepot.Operation, ByRef cancel As Boolean) Handles _archiveManager.CopyWaiting
        Dim msg As String

        ' If events arrive for postes A, A, then B, one message is written for A and one for B;
        ' once cancel has been requested, _waiting turns False, so the next event writes its
        ' message again.
        If (Not _waiting) Or (op.Poste <> _waitingLastPoste) Then
            _waitingLastPoste = op.Poste
            msg = String.Format("Attente de la fin du traitement du poste {0}...", op.Poste)
            Me.AddMessage(msg, MessageType.Warning)
        End If

        System.Windows.Forms.Application.DoEvents()

        cancel = Not Me.Continue

        ' Waiting stays on only while no cancel has been requested.
        _waiting = Me.Continue
    End Sub

    Private Sub _archiveManager_CopyWarning(ByVal msg As String, ByRef cancel As Boolean) Handles _archiveManager.CopyWarning
        _warningCount += 1
        Me.AddMessage(msg, MessageType.Warning)
        cancel = Not Me.Continue
    End Sub

    Private Sub _archiveManager_DataIsApplicationLocked(ByVal data As String) Handles _archiveManager.DataIsApplicationLocked
        Dim msg As String

        msg = String.Format("Des données sont verrouillées par une application :")
        Me.AddMessage(msg, MessageType.Warning)
        Me.AddMessage(data, MessageType.Warning)
    End Sub

    Private Sub _archiveManager_DataIsLocked(ByVal data As String, ByVal user As Entrepot.Utilisateur) Handles _archiveManager.DataIsLocked
        Dim msg As String

        msg = String.Format("Des données sont verrouillées par {0} ({1}): ", user.Utilisateur, user.NomUtilisateur)
        Me.AddMessage(msg, MessageType.Warning)
        Me.AddMessage(data, MessageType.Warning)
        ' Clearing _inProgress makes Annuler close the window instead of requesting a cancel,
        ' while the title and the button text stay as they were.
        _inProgress = False
    End Sub

    Private Sub frmGOarchiveProgress_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' This keeps the button centred horizontally; for a 400-pixel-wide form and a 100-pixel
        ' button, Left becomes 150.
        Me.butAnnuler.Left = CInt((Me.Width - Me.butAnnuler.Width) / 2)
    End Sub
End Class
