<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelectEntrepots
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.dgvDefinedEntrepots = New System.Windows.Forms.DataGridView()
        Me.EntrepotName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EntrepotPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvDefinedEntrepots, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'TableLayoutPanel1
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(253, 231)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(166, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        'OK_Button
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(77, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Sélectionner"
        'Cancel_Button
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(91, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Annuler"
        'dgvDefinedEntrepots
        Me.dgvDefinedEntrepots.AllowUserToAddRows = False
        Me.dgvDefinedEntrepots.AllowUserToDeleteRows = False
        Me.dgvDefinedEntrepots.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDefinedEntrepots.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.EntrepotName, Me.EntrepotPath})
        Me.dgvDefinedEntrepots.Location = New System.Drawing.Point(10, 25)
        Me.dgvDefinedEntrepots.MultiSelect = False
        Me.dgvDefinedEntrepots.Name = "dgvDefinedEntrepots"
        Me.dgvDefinedEntrepots.ReadOnly = True
        Me.dgvDefinedEntrepots.RowHeadersVisible = False
        Me.dgvDefinedEntrepots.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDefinedEntrepots.Size = New System.Drawing.Size(407, 201)
        Me.dgvDefinedEntrepots.TabIndex = 1
        'EntrepotName
        Me.EntrepotName.DataPropertyName = "EntrepotName"
        Me.EntrepotName.HeaderText = "Nom de l'entrepôt"
        Me.EntrepotName.Name = "EntrepotName"
        Me.EntrepotName.ReadOnly = True
        Me.EntrepotName.Width = 120
        'EntrepotPath
        Me.EntrepotPath.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.EntrepotPath.DataPropertyName = "EntrepotPath"
        Me.EntrepotPath.HeaderText = "Chemin de l'entrepôt"
        Me.EntrepotPath.Name = "EntrepotPath"
        Me.EntrepotPath.ReadOnly = True
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Liste des entrepôts définis"
        'Button1
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(10, 234)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(27, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "+"
        Me.ToolTip1.SetToolTip(Me.Button1, "Ajouter un entrepôt à la liste")
        Me.Button1.UseVisualStyleBackColor = True
        'Button2
        Me.Button2.Location = New System.Drawing.Point(40, 234)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(27, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "-"
        Me.ToolTip1.SetToolTip(Me.Button2, "Retirer un entrepôt de la liste")
        Me.Button2.UseVisualStyleBackColor = True
        'FormSelectEntrepots
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(426, 263)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgvDefinedEntrepots)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSelectEntrepots"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sélection de l'entrepôt"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgvDefinedEntrepots, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents dgvDefinedEntrepots As System.Windows.Forms.DataGridView
    Friend WithEvents EntrepotName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EntrepotPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
