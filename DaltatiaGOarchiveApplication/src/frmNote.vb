''' <summary>
''' Modal note-entry dialog. The OK and Cancel buttons set the matching DialogResult and close the
''' form. Callers then read the typed text through Note and the repeat checkbox state through
''' RepeterNote.
''' </summary>
Public Class frmNote

#Region "Propriétés"
    ReadOnly Property RepeterNote As Boolean
        Get
            Return chkRepeterNote.Checked
        End Get
    End Property

    ReadOnly Property Note() As String
        Get
            Return RichTextBox1.Text
        End Get
    End Property

#End Region

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmNote_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
