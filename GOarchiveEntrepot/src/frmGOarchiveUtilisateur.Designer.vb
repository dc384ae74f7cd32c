<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGOarchiveUtilisateur
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtUtilisateur = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtNomUtilisateur = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboRole = New System.Windows.Forms.ComboBox
        Me.chkAdministrateur = New System.Windows.Forms.CheckBox
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Utilisateur (nom de connexion)"
        '
        'txtUtilisateur
        '
        Me.txtUtilisateur.Location = New System.Drawing.Point(12, 26)
        Me.txtUtilisateur.Name = "txtUtilisateur"
        Me.txtUtilisateur.Size = New System.Drawing.Size(300, 20)
        Me.txtUtilisateur.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Nom"
        '
        'txtNomUtilisateur
        '
        Me.txtNomUtilisateur.Location = New System.Drawing.Point(12, 69)
        Me.txtNomUtilisateur.Name = "txtNomUtilisateur"
        Me.txtNomUtilisateur.Size = New System.Drawing.Size(300, 20)
        Me.txtNomUtilisateur.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Rôle"
        '
        'cboRole
        '
        Me.cboRole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRole.Location = New System.Drawing.Point(12, 112)
        Me.cboRole.Name = "cboRole"
        Me.cboRole.Size = New System.Drawing.Size(300, 21)
        Me.cboRole.TabIndex = 2
        '
        'chkAdministrateur
        '
        Me.chkAdministrateur.AutoSize = True
        Me.chkAdministrateur.Location = New System.Drawing.Point(12, 142)
        Me.chkAdministrateur.Name = "chkAdministrateur"
        Me.chkAdministrateur.TabIndex = 3
        Me.chkAdministrateur.Text = "Administrateur de l'entrepôt"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(164, 172)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(71, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(241, 172)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(71, 23)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Annuler"
        '
        'frmGOarchiveUtilisateur
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(324, 207)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtUtilisateur)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNomUtilisateur)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboRole)
        Me.Controls.Add(Me.chkAdministrateur)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGOarchiveUtilisateur"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GOentrepôt - Utilisateur"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUtilisateur As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNomUtilisateur As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboRole As System.Windows.Forms.ComboBox
    Friend WithEvents chkAdministrateur As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
