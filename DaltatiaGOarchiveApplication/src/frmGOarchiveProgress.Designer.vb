<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGOarchiveProgress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGOarchiveProgress))
        Me.butAnnuler = New System.Windows.Forms.Button
        Me.rtbMessages = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'butAnnuler
        '
        Me.butAnnuler.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.butAnnuler.Location = New System.Drawing.Point(181, 178)
        Me.butAnnuler.Name = "butAnnuler"
        Me.butAnnuler.Size = New System.Drawing.Size(75, 27)
        Me.butAnnuler.TabIndex = 0
        Me.butAnnuler.Text = "Annuler"
        Me.butAnnuler.UseVisualStyleBackColor = True
        '
        'rtbMessages
        '
        Me.rtbMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbMessages.Location = New System.Drawing.Point(9, 11)
        Me.rtbMessages.Name = "rtbMessages"
        Me.rtbMessages.Size = New System.Drawing.Size(428, 161)
        Me.rtbMessages.TabIndex = 1
        Me.rtbMessages.Text = ""
        '
        'frmGOarchiveProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(447, 211)
        Me.ControlBox = False
        Me.Controls.Add(Me.rtbMessages)
        Me.Controls.Add(Me.butAnnuler)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGOarchiveProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GOentrepôt - Traitement en cours..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents butAnnuler As System.Windows.Forms.Button
    Friend WithEvents rtbMessages As System.Windows.Forms.RichTextBox

End Class
