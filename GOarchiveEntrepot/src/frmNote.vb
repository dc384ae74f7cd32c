''' <summary>
''' Modal dialog that collects a note and a repeat flag. The caller checks DialogResult for OK or
''' Cancel, then reads Note and RepeterNote after the dialog closes.
''' </summary>
Public Class frmNote

    Public ReadOnly Property RepeterNote() As Boolean
        Get
            Return chkRepeterNote.Checked
        End Get
    End Property

    Public ReadOnly Property Note() As String
        Get
            Return RichTextBox1.Text
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
