<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGOarchiveParametres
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGOarchiveParametres))
        Me.butSelectPathEntrepot = New System.Windows.Forms.Button
        Me.txtPathEntrepot = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.butAppliquer = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.butReactLicence = New System.Windows.Forms.Button
        Me.butListeTerr = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.butAnnuler = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboEntrepotDef = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'butSelectPathEntrepot
        '
        Me.butSelectPathEntrepot.Location = New System.Drawing.Point(332, 14)
        Me.butSelectPathEntrepot.Name = "butSelectPathEntrepot"
        Me.butSelectPathEntrepot.Size = New System.Drawing.Size(28, 22)
        Me.butSelectPathEntrepot.TabIndex = 11
        Me.butSelectPathEntrepot.Text = "..."
        Me.ToolTip1.SetToolTip(Me.butSelectPathEntrepot, "Sélectionner l'entrepôt...")
        Me.butSelectPathEntrepot.UseVisualStyleBackColor = True
        '
        'txtPathEntrepot
        '
        Me.txtPathEntrepot.Location = New System.Drawing.Point(8, 55)
        Me.txtPathEntrepot.Name = "txtPathEntrepot"
        Me.txtPathEntrepot.ReadOnly = True
        Me.txtPathEntrepot.Size = New System.Drawing.Size(352, 20)
        Me.txtPathEntrepot.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Emplacement des données de l'entrepôt"
        '
        'butAppliquer
        '
        Me.butAppliquer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butAppliquer.Location = New System.Drawing.Point(240, 186)
        Me.butAppliquer.Name = "butAppliquer"
        Me.butAppliquer.Size = New System.Drawing.Size(66, 27)
        Me.butAppliquer.TabIndex = 18
        Me.butAppliquer.Text = "Appliquer"
        Me.butAppliquer.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Version de l'application :"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(141, 17)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(0, 13)
        Me.lblVersion.TabIndex = 20
        '
        'butReactLicence
        '
        Me.butReactLicence.Location = New System.Drawing.Point(11, 17)
        Me.butReactLicence.Name = "butReactLicence"
        Me.butReactLicence.Size = New System.Drawing.Size(164, 23)
        Me.butReactLicence.TabIndex = 21
        Me.butReactLicence.Text = "Réactiver la licence..."
        Me.butReactLicence.UseVisualStyleBackColor = True
        '
        'butListeTerr
        '
        Me.butListeTerr.Location = New System.Drawing.Point(186, 17)
        Me.butListeTerr.Name = "butListeTerr"
        Me.butListeTerr.Size = New System.Drawing.Size(164, 23)
        Me.butListeTerr.TabIndex = 22
        Me.butListeTerr.Text = "Territoires sous licence..."
        Me.butListeTerr.UseVisualStyleBackColor = True
        Me.butListeTerr.Visible = False
        '
        'butAnnuler
        '
        Me.butAnnuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butAnnuler.Location = New System.Drawing.Point(312, 186)
        Me.butAnnuler.Name = "butAnnuler"
        Me.butAnnuler.Size = New System.Drawing.Size(66, 27)
        Me.butAnnuler.TabIndex = 24
        Me.butAnnuler.Text = "Annuler"
        Me.butAnnuler.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboEntrepotDef)
        Me.GroupBox1.Controls.Add(Me.butSelectPathEntrepot)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtPathEntrepot)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(372, 84)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Entrepôt active"
        '
        'cboEntrepotDef
        '
        Me.cboEntrepotDef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEntrepotDef.FormattingEnabled = True
        Me.cboEntrepotDef.Location = New System.Drawing.Point(8, 15)
        Me.cboEntrepotDef.Name = "cboEntrepotDef"
        Me.cboEntrepotDef.Size = New System.Drawing.Size(322, 21)
        Me.cboEntrepotDef.TabIndex = 12
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.butListeTerr)
        Me.GroupBox3.Controls.Add(Me.butReactLicence)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 130)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(369, 49)
        Me.GroupBox3.TabIndex = 27
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Licence"
        '
        'frmGOarchiveParametres
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 218)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.butAnnuler)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.butAppliquer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGOarchiveParametres"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GOentrepôt - Paramètres"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents butSelectPathEntrepot As System.Windows.Forms.Button
    Friend WithEvents txtPathEntrepot As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butAppliquer As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents butReactLicence As System.Windows.Forms.Button
    Friend WithEvents butListeTerr As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents butAnnuler As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboEntrepotDef As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox

End Class
