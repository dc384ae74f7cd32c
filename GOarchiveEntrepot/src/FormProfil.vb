' Shows a dialog for the current user's name and profile settings. On load, it copies the stored
' values into the controls. On OK, it compares each control with the profile, copies back only
' what differs, and stores the user once through the connection. DialogResult is OK only when
' something was stored and Cancel otherwise, so the caller can tell whether the profile changed.
Imports Daltatia.GOarchive.Entrepot

Public Class FormProfil

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        'Sortir si pas de nom
        If txtNom.Text = "" Then
            MessageBox.Show("Spécifier un identifiant et un nom pour l'utilisateur.", "GOentrepôt - Profil de l'utilisateur", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Set by every change below, so Store runs once at the end and only when at least one
        ' value really differs.
        Dim ModifFlag As Boolean = False

        'Mise à jour du nom
        If txtNom.Text <> My.Manager.Utilisateur.NomUtilisateur Then
            Dim ancienNom As String = My.Manager.Utilisateur.NomUtilisateur
            My.Manager.Utilisateur.NomUtilisateur = txtNom.Text
            ' The new name is set on the user first because the existence check takes the user
            ' object itself, not the bare text.
            If Utilisateurs.NomUtilisateurExists(My.Manager.Connection, My.Manager.Utilisateur) Then
                ' The taken name is not kept, or a second OK would store it unchecked.
                My.Manager.Utilisateur.NomUtilisateur = ancienNom
                MessageBox.Show("Un utilisateur avec ce nom existe déjà. Changer le nom.", "GOentrepôt - Profil de l'utilisateur", MessageBoxButtons.OK)
                Exit Sub
            Else
                ModifFlag = True
            End If
        End If


        'profil
        Dim profil As ProfilParametres = My.Manager.Utilisateur.ProfilParametres(Nothing)
        Dim i As Integer

        'visibilité des paquets
        For i = 0 To clbVisiblePaquets.Items.Count - 1
            Dim p As Paquet = CType(clbVisiblePaquets.Items(i), Paquet)
            If clbVisiblePaquets.CheckedItems.Contains(p) Then
                If profil.PaquetIsVisible(p.NomPaquet) = False Then
                    ModifFlag = True
                    profil.PaquetIsVisible(p.NomPaquet) = True
                End If
            Else
                If profil.PaquetIsVisible(p.NomPaquet) = True Then
                    ModifFlag = True
                    profil.PaquetIsVisible(p.NomPaquet) = False
                End If
            End If
        Next

        'suppression des données
        If profil.DeleteAfterPublish <> chkDeleteAfterPublish.Checked Then
            ModifFlag = True
            profil.DeleteAfterPublish = chkDeleteAfterPublish.Checked
        End If

        If profil.ConfirmDeleteAfterPublish <> chkAskBeforeDelete.Checked Then
            ModifFlag = True
            profil.ConfirmDeleteAfterPublish = chkAskBeforeDelete.Checked
        End If


        'Sélection initiale
        If lblInitialPaquet.Tag <> "" Then
            If profil.DefaultPaquet <> lblInitialPaquet.Tag Then
                ModifFlag = True
                profil.DefaultPaquet = CStr(lblInitialPaquet.Tag)
            End If
        End If

        'Restore
        If profil.RestoreSession <> chkRestoreSession.Checked Then
            profil.RestoreSession = chkRestoreSession.Checked
            ModifFlag = True
        End If

        If ModifFlag Then
            ' Store is given the connection and the user, so the name and the profile edits above
            ' are saved together.
            My.Manager.Utilisateur.Store(My.Manager.Connection)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()


    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Nothing is written here; edits in the controls are simply dropped.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormProfil_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Charger les information de l'uitlisateur
        txtNom.Text = My.Manager.Utilisateur.NomUtilisateur
        Dim profil As ProfilParametres = My.Manager.Utilisateur.ProfilParametres(My.Manager.Connection)

        'Paquets
        Dim i As Integer
        ' The argument is True for non-administrators; each package shown gets its stored
        ' visibility as its check state.
        For Each p As Paquet In My.Manager.Paquets(Not My.Manager.Utilisateur.Administrateur)
            i = clbVisiblePaquets.Items.Add(p)
            ' The index returned by Add is used so the check state lands on the item just added.
            clbVisiblePaquets.SetItemChecked(i, profil.PaquetIsVisible(p.NomPaquet))
        Next

        'Échanges
        chkDeleteAfterPublish.Checked = profil.DeleteAfterPublish
        chkAskBeforeDelete.Checked = profil.ConfirmDeleteAfterPublish


        Dim paquetnom As String = profil.DefaultPaquet
        If paquetnom <> "" Then
            lblInitialPaquet.Text = paquetnom
            lblInitialPaquet.Tag = paquetnom
        End If

        chkRestoreSession.Checked = profil.RestoreSession

    End Sub

    Private Sub chkDeleteAfterPublish_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteAfterPublish.CheckedChanged
        ' The confirmation box is only editable while deletion after publishing is on.
        chkAskBeforeDelete.Enabled = chkDeleteAfterPublish.Checked
    End Sub

    Private Sub clbVisiblePaquets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clbVisiblePaquets.SelectedIndexChanged
        ' Enabled only when the selected package is also checked, so the initial selection is a
        ' visible package.
        butSelectionInitiale.Enabled = (clbVisiblePaquets.SelectedIndices.Count <> 0 AndAlso clbVisiblePaquets.CheckedIndices.Contains(clbVisiblePaquets.SelectedIndex))
    End Sub

    Private Sub butSelectionInitiale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSelectionInitiale.Click

        If clbVisiblePaquets.SelectedItem Is Nothing Then Exit Sub 'Jamais censé arrivé
        Dim p As Paquet = CType(clbVisiblePaquets.SelectedItem, Paquet)

        If p Is Nothing Then Exit Sub 'Jamais censé arrivé

        lblInitialPaquet.Text = p.NomPaquet
        ' The Tag keeps the name that OK compares and saves; the Text only displays it.
        lblInitialPaquet.Tag = p.NomPaquet

    End Sub
End Class
