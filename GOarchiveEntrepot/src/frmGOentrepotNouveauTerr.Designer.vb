<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGOentrepotNouveauTerr
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkAjouterMRC = New System.Windows.Forms.CheckBox()
        Me.lblNomMuni = New System.Windows.Forms.Label()
        Me.butSelectPathEntrepot = New System.Windows.Forms.Button()
        Me.txtPathTerr = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblMRC = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPathPreview = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(241, 167)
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
        Me.OK_Button.Text = "Continuer"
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Territoire : "
        '
        'chkAjouterMRC
        '
        Me.chkAjouterMRC.AutoSize = True
        Me.chkAjouterMRC.Location = New System.Drawing.Point(20, 112)
        Me.chkAjouterMRC.Name = "chkAjouterMRC"
        Me.chkAjouterMRC.Size = New System.Drawing.Size(146, 17)
        Me.chkAjouterMRC.TabIndex = 5
        Me.chkAjouterMRC.Text = "Ajouter le nom de la MRC"
        Me.chkAjouterMRC.UseVisualStyleBackColor = True
        '
        'lblNomMuni
        '
        Me.lblNomMuni.AutoSize = True
        Me.lblNomMuni.Location = New System.Drawing.Point(80, 16)
        Me.lblNomMuni.Name = "lblNomMuni"
        Me.lblNomMuni.Size = New System.Drawing.Size(157, 13)
        Me.lblNomMuni.TabIndex = 6
        Me.lblNomMuni.Text = "Nom de la municipalité (XXXXX)"
        '
        'butSelectPathEntrepot
        '
        Me.butSelectPathEntrepot.Location = New System.Drawing.Point(359, 86)
        Me.butSelectPathEntrepot.Name = "butSelectPathEntrepot"
        Me.butSelectPathEntrepot.Size = New System.Drawing.Size(28, 21)
        Me.butSelectPathEntrepot.TabIndex = 14
        Me.butSelectPathEntrepot.Text = "..."
        Me.butSelectPathEntrepot.UseVisualStyleBackColor = True
        '
        'txtPathTerr
        '
        Me.txtPathTerr.Location = New System.Drawing.Point(20, 86)
        Me.txtPathTerr.Name = "txtPathTerr"
        Me.txtPathTerr.Size = New System.Drawing.Size(339, 20)
        Me.txtPathTerr.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(291, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Dossier principal de l'emplacement des territoires sur le poste"
        '
        'lblMRC
        '
        Me.lblMRC.AutoSize = True
        Me.lblMRC.Location = New System.Drawing.Point(80, 37)
        Me.lblMRC.Name = "lblMRC"
        Me.lblMRC.Size = New System.Drawing.Size(112, 13)
        Me.lblMRC.TabIndex = 16
        Me.lblMRC.Text = "Nom de la MRC (XXX)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(34, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "MRC : "
        '
        'txtPathPreview
        '
        Me.txtPathPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPathPreview.Location = New System.Drawing.Point(21, 139)
        Me.txtPathPreview.Name = "txtPathPreview"
        Me.txtPathPreview.ReadOnly = True
        Me.txtPathPreview.Size = New System.Drawing.Size(362, 13)
        Me.txtPathPreview.TabIndex = 17
        '
        'frmGOentrepotNouveauTerr
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(392, 201)
        Me.Controls.Add(Me.txtPathPreview)
        Me.Controls.Add(Me.lblMRC)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.butSelectPathEntrepot)
        Me.Controls.Add(Me.txtPathTerr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblNomMuni)
        Me.Controls.Add(Me.chkAjouterMRC)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGOentrepotNouveauTerr"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Création du territoire local"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAjouterMRC As System.Windows.Forms.CheckBox
    Friend WithEvents lblNomMuni As System.Windows.Forms.Label
    Friend WithEvents butSelectPathEntrepot As System.Windows.Forms.Button
    Friend WithEvents txtPathTerr As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMRC As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPathPreview As System.Windows.Forms.TextBox
End Class
