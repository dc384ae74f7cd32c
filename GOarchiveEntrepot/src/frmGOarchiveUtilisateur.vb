Imports Daltatia.GOarchive.Entrepot

''' <summary>
''' Dialog that adds (Utilisateur Nothing) or modifies a user of the store: login, name, role and
''' administrator flag. OK stores the user and closes with DialogResult OK.
''' </summary>
Public Class frmGOarchiveUtilisateur
    ''' <summary>
    ''' Nothing when the dialog adds a user; after OK it holds the user that was stored, which is
    ''' how the caller reads the result through the Utilisateur property.
    ''' </summary>
    Private _utilisateur As Utilisateur

    Public Property Utilisateur() As Utilisateur
        Get
            Return _utilisateur
        End Get
        Set(ByVal value As Utilisateur)
            _utilisateur = value
        End Set
    End Property

    Private Sub frmGOarchiveUtilisateur_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mgr As Manager = My.ModGOarchiveEntrepotApp.Manager
        cboRole.DataSource = mgr.Roles
        If _utilisateur IsNot Nothing Then
            txtUtilisateur.Text = _utilisateur.Utilisateur
            txtNomUtilisateur.Text = _utilisateur.NomUtilisateur
            chkAdministrateur.Checked = _utilisateur.Administrateur
            ' The role is read through the manager's connection; when it is Nothing, the combo
            ' keeps the selection it got from its data binding.
            Dim role As Role = _utilisateur.Role(mgr.Connection)
            ' The match is made on IdRole within the bound list, because the role read here need
            ' not be the same object as the list's items; if no item matches, the selection is set
            ' to Nothing.
            If role IsNot Nothing Then cboRole.SelectedItem = CType(cboRole.DataSource, Roles).FirstOrDefault(Function(r) r.IdRole = role.IdRole)
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim mgr As Manager = My.ModGOarchiveEntrepotApp.Manager
        Dim util As Utilisateur = If(_utilisateur, New Utilisateur())
        Dim saisi As New Utilisateur(txtUtilisateur.Text.Trim, txtNomUtilisateur.Text.Trim, chkAdministrateur.Checked)
        ' saisi gets the id of the user being edited (or of a blank new user when adding), so the
        ' existence checks receive that id together with the trimmed entries.
        saisi.IdUtilisateur = util.IdUtilisateur

        ' The login and the name must not be another user's.
        Dim msg As String = ""
        ' The login is checked before the name, so when both clash only the login message is
        ' shown.
        If Utilisateurs.UtilisateurExists(mgr.Connection, saisi) Then
            msg = String.Format("Le nom de connexion {0} est déjà utilisé.", saisi.Utilisateur)
        ElseIf Utilisateurs.NomUtilisateurExists(mgr.Connection, saisi) Then
            msg = String.Format("Le nom {0} est déjà utilisé.", saisi.NomUtilisateur)
        End If
        If msg <> "" Then
            MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Fields are copied into util only after both checks pass, so a refused entry leaves the
        ' edited object unchanged.
        util.Utilisateur = saisi.Utilisateur
        util.NomUtilisateur = saisi.NomUtilisateur
        util.Administrateur = saisi.Administrateur
        util.Role(Nothing, False) = cboRole.SelectedItem
        mgr.Store(util)
        ' _utilisateur is replaced only after Store returns, so if Store throws, the dialog keeps
        ' its previous user and stays open.
        _utilisateur = util

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
