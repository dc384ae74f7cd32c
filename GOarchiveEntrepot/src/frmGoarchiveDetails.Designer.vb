<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGoarchiveDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGoarchiveDetails))
        Me.rtbInfo = New System.Windows.Forms.RichTextBox
        Me.butFermer = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rtbInfo
        '
        Me.rtbInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbInfo.Location = New System.Drawing.Point(12, 12)
        Me.rtbInfo.Name = "rtbInfo"
        Me.rtbInfo.Size = New System.Drawing.Size(558, 315)
        Me.rtbInfo.TabIndex = 3
        Me.rtbInfo.Text = ""
        '
        'butFermer
        '
        Me.butFermer.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.butFermer.Location = New System.Drawing.Point(253, 329)
        Me.butFermer.Name = "butFermer"
        Me.butFermer.Size = New System.Drawing.Size(75, 27)
        Me.butFermer.TabIndex = 2
        Me.butFermer.Text = "Fermer"
        Me.butFermer.UseVisualStyleBackColor = True
        '
        'frmGoarchiveDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 358)
        Me.Controls.Add(Me.rtbInfo)
        Me.Controls.Add(Me.butFermer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGoarchiveDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GOentrepôt - Détails sur l'archive"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtbInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents butFermer As System.Windows.Forms.Button
End Class
