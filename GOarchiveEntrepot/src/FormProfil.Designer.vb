<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProfil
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkRestoreSession = New System.Windows.Forms.CheckBox
        Me.lblInitialPaquet = New System.Windows.Forms.Label
        Me.butSelectionInitiale = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.clbVisiblePaquets = New System.Windows.Forms.CheckedListBox
        Me.txtNom = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkAskBeforeDelete = New System.Windows.Forms.CheckBox
        Me.chkDeleteAfterPublish = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(238, 337)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Appliquer"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Annuler"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkRestoreSession)
        Me.GroupBox2.Controls.Add(Me.lblInitialPaquet)
        Me.GroupBox2.Controls.Add(Me.butSelectionInitiale)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.clbVisiblePaquets)
        Me.GroupBox2.Controls.Add(Me.txtNom)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(369, 239)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Profil de l'utilisateur"
        '
        'chkRestoreSession
        '
        Me.chkRestoreSession.AutoSize = True
        Me.chkRestoreSession.Checked = True
        Me.chkRestoreSession.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRestoreSession.Location = New System.Drawing.Point(16, 214)
        Me.chkRestoreSession.Name = "chkRestoreSession"
        Me.chkRestoreSession.Size = New System.Drawing.Size(340, 17)
        Me.chkRestoreSession.TabIndex = 29
        Me.chkRestoreSession.Text = "Sélectionner le territoire et le jeu de données de la dernière session"
        Me.ToolTip1.SetToolTip(Me.chkRestoreSession, "Indiquer si les données sur le poste doivent être supprimées après la publication." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Permet de récupérer l'espace des données no" & _
                "n utilisées.")
        Me.chkRestoreSession.UseVisualStyleBackColor = True
        '
        'lblInitialPaquet
        '
        Me.lblInitialPaquet.AutoSize = True
        Me.lblInitialPaquet.Location = New System.Drawing.Point(158, 190)
        Me.lblInitialPaquet.Name = "lblInitialPaquet"
        Me.lblInitialPaquet.Size = New System.Drawing.Size(75, 13)
        Me.lblInitialPaquet.TabIndex = 14
        Me.lblInitialPaquet.Text = "Aucun indiqué"
        '
        'butSelectionInitiale
        '
        Me.butSelectionInitiale.Enabled = False
        Me.butSelectionInitiale.Location = New System.Drawing.Point(17, 185)
        Me.butSelectionInitiale.Name = "butSelectionInitiale"
        Me.butSelectionInitiale.Size = New System.Drawing.Size(135, 23)
        Me.butSelectionInitiale.TabIndex = 13
        Me.butSelectionInitiale.Text = "Sélectionner à l'ouverture"
        Me.butSelectionInitiale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSelectionInitiale.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(148, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Visibilité des jeux de données:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'clbVisiblePaquets
        '
        Me.clbVisiblePaquets.FormattingEnabled = True
        Me.clbVisiblePaquets.Location = New System.Drawing.Point(16, 86)
        Me.clbVisiblePaquets.Name = "clbVisiblePaquets"
        Me.clbVisiblePaquets.Size = New System.Drawing.Size(343, 94)
        Me.clbVisiblePaquets.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.clbVisiblePaquets, "Régler la visibilité des jeux de données dans la fenêtre principale de GOentrepôt.")
        '
        'txtNom
        '
        Me.txtNom.Location = New System.Drawing.Point(16, 38)
        Me.txtNom.Name = "txtNom"
        Me.txtNom.Size = New System.Drawing.Size(343, 20)
        Me.txtNom.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtNom, "Saisir le nom usuel qui sera affiché dans GOentrepôt.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Nom affiché :"
        '
        'chkAskBeforeDelete
        '
        Me.chkAskBeforeDelete.AutoSize = True
        Me.chkAskBeforeDelete.Enabled = False
        Me.chkAskBeforeDelete.Location = New System.Drawing.Point(13, 43)
        Me.chkAskBeforeDelete.Name = "chkAskBeforeDelete"
        Me.chkAskBeforeDelete.Size = New System.Drawing.Size(280, 17)
        Me.chkAskBeforeDelete.TabIndex = 13
        Me.chkAskBeforeDelete.Text = "Confirmer avant de supprimer les données sur le poste"
        Me.ToolTip1.SetToolTip(Me.chkAskBeforeDelete, "Demander une confirmation avant de supprimer les données sur le poste après la pu" & _
                "blication.")
        Me.chkAskBeforeDelete.UseVisualStyleBackColor = True
        '
        'chkDeleteAfterPublish
        '
        Me.chkDeleteAfterPublish.AutoSize = True
        Me.chkDeleteAfterPublish.Location = New System.Drawing.Point(13, 20)
        Me.chkDeleteAfterPublish.Name = "chkDeleteAfterPublish"
        Me.chkDeleteAfterPublish.Size = New System.Drawing.Size(284, 17)
        Me.chkDeleteAfterPublish.TabIndex = 8
        Me.chkDeleteAfterPublish.Text = "Supprimer les données sur le poste après la publication"
        Me.ToolTip1.SetToolTip(Me.chkDeleteAfterPublish, "Indiquer si les données sur le poste doivent être supprimées après la publication." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Permet de récupérer l'espace des données no" & _
                "n utilisées.")
        Me.chkDeleteAfterPublish.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkAskBeforeDelete)
        Me.GroupBox1.Controls.Add(Me.chkDeleteAfterPublish)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 257)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(369, 70)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Contrôle des données sur le poste"
        '
        'FormProfil
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(390, 372)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProfil"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GOentrepôt - Profil de l'utilisateur"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAskBeforeDelete As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents clbVisiblePaquets As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkDeleteAfterPublish As System.Windows.Forms.CheckBox
    Friend WithEvents txtNom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblInitialPaquet As System.Windows.Forms.Label
    Friend WithEvents butSelectionInitiale As System.Windows.Forms.Button
    Friend WithEvents chkRestoreSession As System.Windows.Forms.CheckBox
End Class
