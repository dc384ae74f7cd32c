' Shows the configured entrepot definitions from Manager.Config.DefinedEntrepots in a grid through
' a BindingSource, and lets the user add, edit or remove them. Each change goes straight into that
' shared list, then the config is saved and the grid is refreshed. The Load handler creates the
' binding and preselects the entrepot whose path matches the config's EntrepotPath. After the
' dialog returns OK, the caller reads the chosen definition from SelectedEntrepotDefinition.
Imports Daltatia.GOarchive.Entrepot
Imports System.ComponentModel.DescriptionAttribute
Imports System.Linq
Imports System.ComponentModel

Imports GOarchiveEntrepot.My

Public Class FormSelectEntrepots

    ''' <summary>
    ''' The program's manager, which My.ModGOarchiveEntrepotApp holds.
    ''' </summary>
    Private ReadOnly Property Manager As Manager
        Get
            Return My.ModGOarchiveEntrepotApp.Manager
        End Get
    End Property
    Private _binding As BindingSource
    ''' <summary>
    ''' Set only in Load, to the definition matching the current EntrepotPath. It stays Nothing when
    ''' none matches, and Button2 refuses to remove it.
    ''' </summary>
    Private _currentEntrepotDefition As EntrepotDefinition = Nothing
    Public ReadOnly Property SelectedEntrepotDefinition As EntrepotDefinition
        Get
            ' Reads the first selected row. OK_Button only closes with OK when a row is selected,
            ' so after OK this index exists.
            Return CType(Me.dgvDefinedEntrepots.SelectedRows(0).DataBoundItem, EntrepotDefinition)
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With no selection, clicking OK does nothing and the dialog stays open.
        If Me.dgvDefinedEntrepots.SelectedRows.Count = 0 Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim ff As New FormDefineEntrepot() ' définir un nouvel entrepot
        ' The new definition joins the list only if the define form returns OK; on cancel it is
        ' dropped.
        ff.DefinedEntrepot = New EntrepotDefinition()
        If ff.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        My.ModGOarchiveEntrepotApp.Manager.Config.DefinedEntrepots.Add(ff.DefinedEntrepot)
        My.ModGOarchiveEntrepotApp.Manager.Config.Save()
        ' Refreshes the grid from the list, then searches the rows by reference to select the new
        ' definition.
        Me._binding.ResetBindings(False)
        For Each row As DataGridViewRow In Me.dgvDefinedEntrepots.Rows
            If ff.DefinedEntrepot Is row.DataBoundItem Then
                row.Selected = True
                Exit For
            End If
        Next
    End Sub

    Private Sub FormSelectEntrepots_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me._binding = New Windows.Forms.BindingSource
        Me._binding.DataSource = Manager.Config.DefinedEntrepots
        Me.dgvDefinedEntrepots.DataSource = Me._binding
        ' Matches on EntrepotPath; with duplicate paths the first one in the list wins.
        Dim tro As EntrepotDefinition = Manager.Config.DefinedEntrepots.FirstOrDefault(Function(ent) (ent.EntrepotPath = My.Manager.Config.EntrepotPath))
        If tro Is Nothing Then Exit Sub
        Dim index As Integer = Manager.Config.DefinedEntrepots.IndexOf(tro)
        If index < 0 Then Exit Sub
        Me._currentEntrepotDefition = tro
        Me.dgvDefinedEntrepots.Rows(index).Selected = True
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Me.dgvDefinedEntrepots.SelectedRows.Count = 0 Then Exit Sub
        Dim tro As EntrepotDefinition = CType(Me.dgvDefinedEntrepots.SelectedRows(0).DataBoundItem, EntrepotDefinition)
        ' Compares by reference, so only the very object found in Load is protected.
        If Me._currentEntrepotDefition Is tro Then
            MessageBox.Show("L'entrepôt actuel ne peut pas être retiré de la liste!", "Retirer un entrepôt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Manager.Config.DefinedEntrepots.Remove(tro)
        Manager.Config.Save()
        Me._binding.ResetBindings(False)
    End Sub

    Private Sub dgvDefinedEntrepots_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDefinedEntrepots.CellDoubleClick
        ' A header cell gives RowIndex -1, so it opens no editor.
        If e.RowIndex < 0 Then Exit Sub
        Dim ff As New FormDefineEntrepot()
        ff.DefinedEntrepot = CType(Me.dgvDefinedEntrepots.Rows(e.RowIndex).DataBoundItem, EntrepotDefinition)
        If ff.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' The definition was changed in place; it is saved, as an added or removed one is.
        Manager.Config.Save()
        Me._binding.ResetBindings(False)
        ' Reselects the edited definition after the refresh, found by reference.
        For Each row As DataGridViewRow In Me.dgvDefinedEntrepots.Rows
            If ff.DefinedEntrepot Is row.DataBoundItem Then
                row.Selected = True
                Exit For
            End If
        Next
    End Sub

End Class
