' Runs the main window of the archive warehouse client. The user picks a territory and a package,
' the form shows the warehouse state and the local state of that pair, and the user can fetch a
' local copy, publish, cancel an edition, open the local folder or create the package's folder
' structure. Two further tabs list copies and archives through filter combo boxes whose choices go
' to Manager.Copies and Manager.Archives. The archive tab also plans or cancels web diffusion, and
' restores, deletes, shows or details archive files. Most actions end with ResetDonneeInfo, which
' rereads InfoEntrepot, recomputes the enabled buttons and stores the lock flags that the publish,
' fetch and cancel handlers read. The _fromHere flag suppresses reloads while code fills or resets
' combo boxes.
Imports System.IO
Imports Daltatia.GOarchive.Application
Imports Daltatia.GOarchive.Entrepot
Imports Daltatia.Territoires

Public Class frmGOarchiveEntrepot

    ''' <summary>
    ''' The program's manager, which My.ModGOarchiveEntrepotApp holds.
    ''' </summary>
    Private ReadOnly Property Manager As Manager
        Get
            ' The manager is read from the module on every access and no copy is kept in the form,
            ' so the form always works with whatever manager the module currently holds.
            Return My.ModGOarchiveEntrepotApp.Manager
        End Get
    End Property

    Private Const cArchiveLogFile As String = "GOarchive.xml"
    ''' <summary>
    ''' Page indexes of TabControl1, compared with SelectedIndex when the tab changes. Entering any
    ''' other page triggers no reload.
    ''' </summary>
    Private Const tabCopies As Integer = 1
    Private Const tabArchives As Integer = 2
    ''' <summary>
    ''' Gap kept between adjacent filter combo boxes when the Resize and ColumnWidthChanged handlers
    ''' lay them out from left to right.
    ''' </summary>
    Private Const cFilterSpacing As Integer = 1

    ''' <summary>
    ''' Set only by ResetDonneeInfo from InfoEntrepot for the current territory and package, and
    ''' read by the publish, fetch and cancel-edition handlers. They therefore reflect the last
    ''' refresh, not the warehouse at the moment of the click.
    ''' </summary>
    Private _checkedoutOtherUser As Boolean = False
    Private _checkedoutThisUser As Boolean = False
    ''' <summary>
    ''' Last territory code checked with Setup.VerifierTerritoire in ResetDonneeInfo, together with
    ''' its result. The check then runs once per territory change rather than on every package
    ''' change or refresh, and the empty starting value makes the first real code always trigger a
    ''' check.
    ''' </summary>
    Private _lastCodeMuni As String = ""
    Private _lastCodeMuniAutorise As Boolean = False
    ''' <summary>
    ''' Reentrancy guard. While it is True, LoadCopies, LoadArchives and cboTerritoire_TextChanged
    ''' return at once. Code that fills or resets combo boxes raises it first, so the
    ''' SelectedIndexChanged and TextChanged events it causes do not reload grids or rebuild the
    ''' autocomplete list.
    ''' </summary>
    Private _fromHere As Boolean = False
    ''' <summary>
    ''' Filter combo boxes of each tab are filled on the first visit only; later visits just reapply
    ''' the current filters.
    ''' </summary>
    Private _archiveInitialized As Boolean = False
    Private _copieInitialized As Boolean = False
    ''' <summary>
    ''' One-row cache used by CellFormatting. The grid formats cell by cell, so consecutive cells of
    ''' the same row reuse the bound item instead of reading DataBoundItem again. -1 means nothing
    ''' is cached, and it is reset whenever DataSource changes so an item from the old list is never
    ''' reused.
    ''' </summary>
    Private _lastCopieRow As Integer = -1
    Private _lastCopieBoundItem As Copie
    Private _lastArchiveRow As Integer = -1
    Private _lastArchiveBoundItem As Archive
    ''' <summary>
    ''' Order of the territories in LoadTerritoires; the two sort menu items change it.
    ''' </summary>
    Private _sortTerritoire As SortTerritoireEnum = SortTerritoireEnum.ParNom

    Public Sub New()
        InitializeComponent()
        ' butDiffuser_Click has no Handles clause, so this line is its only subscription; without
        ' it the button does nothing.
        AddHandler butDiffuser.Click, AddressOf butDiffuser_Click
    End Sub

    ''' <summary>
    ''' Seeds the dialog with the textbox's current path when there is one, and writes the chosen
    ''' path back only on OK, so a cancelled dialog leaves the textbox unchanged.
    ''' </summary>
    Private Sub SelectFolder(ByVal textbox As TextBox)
        If Not String.IsNullOrEmpty(textbox.Text) Then FolderBrowserDialog1.SelectedPath = textbox.Text

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            textbox.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Creates the COM object by ProgID through late binding. Any failure gives Nothing instead of
    ''' an exception, so callers must test the result for Nothing.
    ''' </summary>
    Private Function GetManagerParameter() As Object
        Try
            Return CreateObject("AccessParam.ManageParameter")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Saves the last territory and, when the profile has no default package, the last package, so
    ''' that a later session with RestoreSession can reselect them in LoadTerritoires and
    ''' LoadPaquets. The profile is stored only when one of the two values actually changed.
    ''' </summary>
    Private Sub butFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFermer.Click
        Dim save As Boolean = False
        Dim selTerr As TerritoireEntrepot = cboTerritoire.SelectedItem

        If selTerr IsNot Nothing Then
            If selTerr.CodeMuni <> Manager.Utilisateur.ProfilParametres.LastCodemuni Then
                save = True
                Manager.Utilisateur.ProfilParametres.LastCodemuni = selTerr.CodeMuni
            End If
        End If
        ' With a default package configured, LoadPaquets selects it anyway, so the last package is
        ' not recorded in that case.
        If Manager.Utilisateur.ProfilParametres.DefaultPaquet = "" Then
            Dim selPaq As Paquet = clbPaquet.SelectedItem
            If selPaq IsNot Nothing Then
                If selPaq.NomPaquet <> Manager.Utilisateur.ProfilParametres.LastPaquet Then
                    save = True
                    Manager.Utilisateur.ProfilParametres.LastPaquet = selPaq.NomPaquet
                End If
            End If
        End If

        If save Then Manager.Utilisateur.ProfilParametres.Store(Manager.Connection)
        Me.Close()
    End Sub

#Region " Copies "

    ''' <summary>
    ''' Fills the copy-tab filters on first use, can align the territory filter with the main
    ''' territory, and then rebinds dgvCopies to Manager.Copies with the three filters. A filter
    ''' left on its "all" entry is passed as Nothing.
    ''' </summary>
    Private Sub LoadCopies(Optional ByVal sync As Boolean = False)
        If _fromHere Then Exit Sub

        If Not _copieInitialized Then
            ' _fromHere is raised while the filters are filled, so their SelectedIndexChanged
            ' events, which call back into LoadCopies, exit at once and the single reload happens
            ' at the end of this call.
            _fromHere = True
            ' With allTerr True a leading "all territories" entry is added, and the default
            ' setselected selects the item whose code matches cboTerritoire, or the first item.
            LoadTerritoires(Me.cboCopieTerrFiltre, True)
            ' A blank Paquet that serves only as the "all packages" entry; its name is tested with
            ' StartsWith further down to turn it back into Nothing.
            Dim allPaq As New Paquet
            allPaq.NomPaquet = "Toutes les données"
            Me.cboCopiePaqFiltre.Items.Add(allPaq)
            For Each paq As Paquet In Manager.Paquets(False)
                Me.cboCopiePaqFiltre.Items.Add(paq)
            Next
            Me.cboCopiePaqFiltre.SelectedIndex = 0
            Dim allUser As New Utilisateur
            allUser.NomUtilisateur = "Tous les utilisateurs"
            Me.cboCopieUtilFiltre.Items.Add(allUser)
            For Each user As Utilisateur In Manager.Utilisateurs
                Me.cboCopieUtilFiltre.Items.Add(user)
            Next
            Me.cboCopieUtilFiltre.SelectedIndex = 0

            ' Filters sit above grid columns 1 to 3 and take their widths;
            ' dgvCopies_ColumnWidthChanged keeps them in step afterwards.
            Me.cboCopieTerrFiltre.Width = Me.dgvCopies.Columns(1).Width
            Me.cboCopiePaqFiltre.Width = Me.dgvCopies.Columns(2).Width
            Me.cboCopieUtilFiltre.Width = Me.dgvCopies.Columns(3).Width

            _copieInitialized = True
            _fromHere = False
        End If

        ' When the tab is entered, the territory filter follows the territory chosen on the first
        ' tab, if any. If this changes the selection, the filter's SelectedIndexChanged calls
        ' LoadCopies(False) once more, because _fromHere is already false here.
        If sync AndAlso Me.cboTerritoire.SelectedItem IsNot Nothing Then
            Dim selTerr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem
            For Each terr As TerritoireEntrepot In Me.cboCopieTerrFiltre.Items
                If terr.CodeMuni = selTerr.CodeMuni Then
                    Me.cboCopieTerrFiltre.SelectedItem = terr
                    Exit For
                End If
            Next
        End If

        Dim selTerritoire As TerritoireEntrepot = Me.cboCopieTerrFiltre.SelectedItem
        ' Placeholder entries are recognised by prefix: "Tous" for territory and user, "Toutes"
        ' for package. For example, the user filter on "Tous les utilisateurs" gives Nothing, so
        ' Manager.Copies receives no user criterion. The test uses the prefix only, so any alias
        ' or name starting with the same word counts as the placeholder.
        If selTerritoire IsNot Nothing AndAlso selTerritoire.AliasTerritoire.StartsWith("Tous") Then selTerritoire = Nothing

        Dim selPaquet As Paquet = Me.cboCopiePaqFiltre.SelectedItem
        If selPaquet IsNot Nothing AndAlso selPaquet.NomPaquet.StartsWith("Toutes") Then selPaquet = Nothing

        Dim selUtilisateur As Utilisateur = Me.cboCopieUtilFiltre.SelectedItem
        If selUtilisateur IsNot Nothing AndAlso selUtilisateur.NomUtilisateur.StartsWith("Tous") Then selUtilisateur = Nothing

        ' The cache index is reset before the new list is bound. DataSource is cleared and
        ' AutoGenerateColumns turned off before the new source is set, so the grid keeps only its
        ' designed columns.
        _lastCopieRow = -1
        Me.dgvCopies.DataSource = Nothing
        Me.dgvCopies.AutoGenerateColumns = False
        Me.dgvCopies.DataSource = Manager.Copies(selTerritoire, selPaquet, selUtilisateur)
    End Sub

    ''' <summary>
    ''' Returns the bound Copie for a row, reading DataBoundItem only when the row index differs
    ''' from the cached one. For example, formatting columns 1 and 3 of row 4 reads row 4 once, and
    ''' moving on to row 5 replaces the cache.
    ''' </summary>
    Private Function GetCopieBoundItem(ByVal rowIdx As Integer) As Copie
        If _lastCopieRow <> rowIdx Then
            _lastCopieRow = rowIdx
            _lastCopieBoundItem = Me.dgvCopies.Rows(rowIdx).DataBoundItem
        End If
        Return _lastCopieBoundItem
    End Function

    ''' <summary>
    ''' Column 1 shows the text from FormatNomTerritoire(IdTerritoire) and column 3 the text from
    ''' FormatNomUtilisateur(IdUtilisateur) instead of the raw ids. Other columns, and rows without
    ''' a bound Copie, keep their bound value.
    ''' </summary>
    Private Sub dgvCopies_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvCopies.CellFormatting
        Select Case e.ColumnIndex
            Case 1
                Dim copie As Copie = GetCopieBoundItem(e.RowIndex)
                If copie IsNot Nothing Then e.Value = FormatNomTerritoire(copie.IdTerritoire)
            Case 3
                Dim copie As Copie = GetCopieBoundItem(e.RowIndex)
                If copie IsNot Nothing Then e.Value = FormatNomUtilisateur(copie.IdUtilisateur)
        End Select
    End Sub

#End Region

#Region " Archives "

    ''' <summary>
    ''' Maps the diffusion filter index to a criterion: 0 means no filter, 1 is Oui and 2 is
    ''' AMettreAJour, in the order LoadArchives adds the three labels. Any other index, including -1
    ''' before filling, reaches End Function and returns Nothing, which also means no filter.
    ''' </summary>
    Private Function GetSelectedGOnetMAJ() As GOnetMAJEnum?
        Select Case Me.cboArchiveGOnetFiltre.SelectedIndex
            Case 0 : Return Nothing
            Case 1 : Return GOnetMAJEnum.Oui
            Case 2 : Return GOnetMAJEnum.AMettreAJour
        End Select
    End Function

    ''' <summary>
    ''' Archive version of LoadCopies, with a fourth filter on the web diffusion state. After
    ''' rebinding, it recomputes the diffusion buttons.
    ''' </summary>
    Private Sub LoadArchives(Optional ByVal sync As Boolean = False)
        If _fromHere Then Exit Sub

        If Not _archiveInitialized Then
            _fromHere = True
            LoadTerritoires(Me.cboArchiveTerrFiltre, True)
            ' The initialised flag is set before the other filters are filled; _fromHere still
            ' blocks the reentrant calls that their events make.
            _archiveInitialized = True
            Dim allPaq As New Paquet
            allPaq.NomPaquet = "Toutes les données"
            Me.cboArchivePaqFiltre.Items.Add(allPaq)
            For Each paq As Paquet In Manager.Paquets(False)
                Me.cboArchivePaqFiltre.Items.Add(paq)
            Next
            Me.cboArchivePaqFiltre.SelectedIndex = 0
            Dim allUser As New Utilisateur
            allUser.NomUtilisateur = "Tous les utilisateurs"
            Me.cboArchiveUtilFiltre.Items.Add(allUser)
            For Each user As Utilisateur In Manager.Utilisateurs
                Me.cboArchiveUtilFiltre.Items.Add(user)
            Next
            Me.cboArchiveUtilFiltre.SelectedIndex = 0
            ' The order of these three items fixes the indexes that GetSelectedGOnetMAJ reads.
            With Me.cboArchiveGOnetFiltre
                .Items.Add(My.Resources.LabelTous)
                .Items.Add(My.Resources.LabelADiffuser)
                .Items.Add(My.Resources.LabelEnAttente)
                .SelectedIndex = 0
            End With

            Me.cboArchiveTerrFiltre.Width = Me.dgvArchives.Columns(1).Width
            Me.cboArchivePaqFiltre.Width = Me.dgvArchives.Columns(2).Width
            Me.cboArchiveUtilFiltre.Width = Me.dgvArchives.Columns(3).Width

            _fromHere = False
        End If

        ' On tab entry only, the territory filter is matched to the main territory by CodeMuni,
        ' because LoadTerritoires created separate item objects for each combo box.
        If sync AndAlso Me.cboTerritoire.SelectedItem IsNot Nothing Then
            Dim selTerr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem
            For Each terr As TerritoireEntrepot In Me.cboArchiveTerrFiltre.Items
                If terr.CodeMuni = selTerr.CodeMuni Then
                    Me.cboArchiveTerrFiltre.SelectedItem = terr
                    Exit For
                End If
            Next
        End If

        Dim selTerritoire As TerritoireEntrepot = Me.cboArchiveTerrFiltre.SelectedItem
        If selTerritoire IsNot Nothing AndAlso selTerritoire.AliasTerritoire.StartsWith("Tous") Then selTerritoire = Nothing

        Dim selPaquet As Paquet = Me.cboArchivePaqFiltre.SelectedItem
        If selPaquet IsNot Nothing AndAlso selPaquet.NomPaquet.StartsWith("Toutes") Then selPaquet = Nothing

        Dim selUtilisateur As Utilisateur = Me.cboArchiveUtilFiltre.SelectedItem
        If selUtilisateur IsNot Nothing AndAlso selUtilisateur.NomUtilisateur.StartsWith("Tous") Then selUtilisateur = Nothing

        Dim selGOnetMAJ As GOnetMAJEnum? = GetSelectedGOnetMAJ()

        ' As in LoadCopies, the row cache is reset before the grid is rebound, so no Archive from
        ' the previous list is returned.
        _lastArchiveRow = -1
        Me.dgvArchives.DataSource = Nothing
        Me.dgvArchives.AutoGenerateColumns = False
        Me.dgvArchives.DataSource = Manager.Archives(selTerritoire, selPaquet, selUtilisateur, selGOnetMAJ)

        ' The rebound list may hold changed diffusion states, so the Diffuser and AnnulerDiffusion
        ' buttons are recomputed from the current selection.
        EnableActionsDiffuser()
    End Sub

    ''' <summary>
    ''' Same one-row cache as GetCopieBoundItem, for the archive grid.
    ''' </summary>
    Private Function GetArchiveBoundItem(ByVal rowIdx As Integer) As Archive
        If _lastArchiveRow <> rowIdx Then
            _lastArchiveRow = rowIdx
            _lastArchiveBoundItem = Me.dgvArchives.Rows(rowIdx).DataBoundItem
        End If
        Return _lastArchiveBoundItem
    End Function

    ''' <summary>
    ''' Columns 1 and 3 are formatted as in the copy grid. Column 7 shows the label from
    ''' GOnetMAJDisplay instead of the enum value.
    ''' </summary>
    Private Sub dgvArchives_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvArchives.CellFormatting
        Select Case e.ColumnIndex
            Case 1
                Dim archive As Archive = GetArchiveBoundItem(e.RowIndex)
                If archive IsNot Nothing Then e.Value = FormatNomTerritoire(archive.IdTerritoire)
            Case 3
                Dim archive As Archive = GetArchiveBoundItem(e.RowIndex)
                If archive IsNot Nothing Then e.Value = FormatNomUtilisateur(archive.IdUtilisateur)
            Case 7
                Dim archive As Archive = GetArchiveBoundItem(e.RowIndex)
                If archive IsNot Nothing Then e.Value = GOnetMAJDisplay(archive.GOnetMAJ)
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Refresh paints the label at once, so the message is visible even when a long operation
    ''' follows on the UI thread.
    ''' </summary>
    Private Sub StatusMsg(ByVal msg As String)
        Me.lblStatus.Text = msg
        Me.lblStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Entering a list tab reloads it with sync True, so its territory filter follows the main
    ''' territory.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = tabCopies Then
            LoadCopies(True)
        ElseIf TabControl1.SelectedIndex = tabArchives Then
            LoadArchives(True)
        End If
    End Sub

    ''' <summary>
    ''' Enum values not listed fall into LabelNonDetermine, so any other GOnetMAJEnum value still
    ''' displays a label.
    ''' </summary>
    Private Function GOnetMAJDisplay(ByVal etatGOnet As GOnetMAJEnum) As String
        Select Case etatGOnet
            Case GOnetMAJEnum.Non : Return My.Resources.LabelWebNon
            Case GOnetMAJEnum.Oui : Return My.Resources.LabelWebOui
            Case GOnetMAJEnum.AMettreAJour : Return My.Resources.LabelAttente
            Case GOnetMAJEnum.Annulee : Return My.Resources.LabelAnnulee
            Case GOnetMAJEnum.Envoyee : Return My.Resources.LabelEnvoyee
            Case GOnetMAJEnum.EnCoursGeneration : Return My.Resources.LabelEnCours
            Case GOnetMAJEnum.Terminee : Return My.Resources.LabelCompletee
            Case GOnetMAJEnum.Erreur : Return My.Resources.LabelErreur
            Case Else : Return My.Resources.LabelNonDetermine
        End Select
    End Function

    ''' <summary>
    ''' A double-click opens the details dialog; ShowDetailArchive does nothing unless exactly one
    ''' row is selected.
    ''' </summary>
    Private Sub dgvArchives_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvArchives.CellMouseDoubleClick
        ShowDetailArchive()
    End Sub


    ''' <summary>
    ''' Keeps each filter combo as wide as the column under it. When column 1 changes, the package
    ''' filter is moved right of the territory filter, and the territory filter's Resize handler
    ''' also repositions the package and user filters.
    ''' </summary>
    Private Sub dgvArchives_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvArchives.ColumnWidthChanged
        Select Case e.Column.Index
            Case 1
                Me.cboArchiveTerrFiltre.Width = e.Column.Width
                Me.cboArchivePaqFiltre.Left = Me.cboArchiveTerrFiltre.Left + Me.cboArchiveTerrFiltre.Width + cFilterSpacing

            Case 2
                Me.cboArchivePaqFiltre.Width = e.Column.Width

            Case 3
                Me.cboArchiveUtilFiltre.Width = e.Column.Width

        End Select
    End Sub

    ''' <summary>
    ''' Sets the Diffuser and AnnulerDiffusion buttons from the first selected archive and its
    ''' package. Both stay disabled when the archive or its package cannot be found. Nothing changes
    ''' with no selection, or while the buttons are hidden for non-administrators by InitForm.
    ''' </summary>
    Private Sub EnableActionsDiffuser()
        If Me.dgvArchives.SelectedRows.Count = 0 Then Exit Sub

        If Me.butDiffuser.Visible Then

            Me.butDiffuser.Enabled = False
            Me.butAnnulerDiffusion.Enabled = False

            Dim archive As Archive = Me.dgvArchives.SelectedRows(0).DataBoundItem
            If archive Is Nothing Then Exit Sub

            Dim paq As Paquet = Manager.PaquetParNom(archive.NomPaquet)
            If paq Is Nothing Then Exit Sub

            ' Diffusion needs the package to allow it (paq.GOnetMAJ) and the archive to be Non,
            ' AMettreAJour or Annulee; cancellation needs Oui or AMettreAJour. For example, an
            ' AMettreAJour archive of such a package enables both buttons, and an Envoyee archive
            ' enables neither.
            Me.butDiffuser.Enabled = paq.GOnetMAJ And (archive.GOnetMAJ = GOnetMAJEnum.Non Or archive.GOnetMAJ = GOnetMAJEnum.AMettreAJour Or archive.GOnetMAJ = GOnetMAJEnum.Annulee)
            Me.butAnnulerDiffusion.Enabled = paq.GOnetMAJ And (archive.GOnetMAJ = GOnetMAJEnum.Oui Or archive.GOnetMAJ = GOnetMAJEnum.AMettreAJour)
        End If

    End Sub

    Private Sub dgvArchives_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvArchives.SelectionChanged
        ' Administrators can show and delete with at least one row selected. Restore always needs
        ' exactly one row.
        Me.butAfficher.Enabled = Me.dgvArchives.SelectedRows.Count > 0 And Manager.Utilisateur.Administrateur
        Me.butSupprimer.Enabled = Me.dgvArchives.SelectedRows.Count > 0 And Manager.Utilisateur.Administrateur
        Me.butRestaurer.Enabled = False

        If Me.dgvArchives.SelectedRows.Count = 1 Then
            If Manager.Utilisateur.Administrateur Then
                Me.butRestaurer.Enabled = True
            Else
                ' A non-administrator may restore only when the role gives Lecture or Edition on
                ' the archive's own territory and package, which are resolved from the archive
                ' rather than from the main selection.
                Dim row As DataGridViewRow = Me.dgvArchives.SelectedRows(0)
                Dim archive As Archive = row.DataBoundItem
                If archive IsNot Nothing Then
                    Dim paq As Paquet = Manager.PaquetParNom(archive.NomPaquet)
                    Dim territoire As TerritoireEntrepot = Manager.TerritoireEntrepot(archive.IdTerritoire)
                    If paq IsNot Nothing And territoire IsNot Nothing Then
                        Dim acces As Role.AccesEnum = Manager.Utilisateur.Role(Manager.Connection).GetAcces(Manager.Connection, territoire, paq)
                        Me.butRestaurer.Enabled = acces = Role.AccesEnum.Lecture Or acces = Role.AccesEnum.Edition
                    End If
                End If
            End If

        End If

        ' Details works on exactly one row, as ShowDetailArchive requires.
        Me.butDetails.Enabled = Me.dgvArchives.SelectedRows.Count = 1

        EnableActionsDiffuser()
    End Sub

    ''' <summary>
    ''' Refills a territory combo box, sorted by alias or by code according to _sortTerritoire and
    ''' optionally headed by an "all" entry, then selects an item. For cboTerritoire it selects the
    ''' last code saved in the profile when RestoreSession is on; for a filter combo it selects the
    ''' territory chosen in cboTerritoire.
    ''' </summary>
    Private Sub LoadTerritoires(ByVal cbo As CustomAutoCompleteComboBox, Optional ByVal allTerr As Boolean = False, Optional ByVal setselected As Boolean = True)
        cbo.Items.Clear()
        ' Mono's Clear keeps the text, which would still show the territory no longer selected.
        cbo.Text = ""
        If allTerr Then
            Dim all As New TerritoireEntrepot
            all.AliasTerritoire = My.Resources.LabelTousLesTerritoires
            cbo.Items.Add(all)
        End If

        ' The argument is True exactly when the user is not an administrator.
        Dim terrList As Daltatia.GOarchive.Entrepot.Territoires = Manager.TerritoiresEntrepot(Not Manager.Utilisateur.Administrateur)
        Dim lstTerr As List(Of Daltatia.GOarchive.Entrepot.Territoire)
        If _sortTerritoire = SortTerritoireEnum.ParNom Then
            lstTerr = (From t In terrList Order By t.AliasTerritoire).ToList
        Else
            lstTerr = (From t In terrList Order By t.CodeMuni).ToList
        End If

        For Each terr As TerritoireEntrepot In lstTerr
            cbo.Items.Add(terr)
        Next

        ' With setselected False, as passed by the sort menu items, the combo is left without a
        ' selection.
        If cbo.Items.Count > 0 And setselected Then
            Dim nameToSearch As String = ""
            If cbo Is Me.cboTerritoire Then
                If Manager.Utilisateur.ProfilParametres(Manager.Connection).RestoreSession Then
                    nameToSearch = Manager.Utilisateur.ProfilParametres(Manager.Connection).LastCodemuni
                End If
            Else
                Dim terr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem
                If terr IsNot Nothing Then nameToSearch = terr.CodeMuni
            End If
            ' With a code to look for, an unmatched code falls back to index 0, which is the "all"
            ' entry when allTerr is True. With no code, index 0 is chosen only under
            ' RestoreSession, and otherwise the combo stays unselected. For example, a filter
            ' combo opened while cboTerritoire has nothing selected and RestoreSession is off
            ' stays empty.
            If nameToSearch <> "" Then
                ' lstTerr holds the same objects that were added to the combo, so SelectedItem can
                ' be set to the object found here.
                Dim sel As Daltatia.GOarchive.Entrepot.Territoire = lstTerr.FirstOrDefault(Function(t As Daltatia.GOarchive.Entrepot.Territoire) t.CodeMuni = nameToSearch)
                If sel IsNot Nothing Then
                    cbo.SelectedItem = sel
                Else
                    cbo.SelectedIndex = 0
                End If
            ElseIf Manager.Utilisateur.ProfilParametres(Manager.Connection).RestoreSession Then
                cbo.SelectedIndex = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills the package list with the packages that the profile marks visible out of
    ''' Manager.Paquets(True). It then selects the profile's default package, or else the last
    ''' package used when RestoreSession is on, and falls back to the first item.
    ''' </summary>
    Private Sub LoadPaquets()
        Dim profil As ProfilParametres = Manager.Utilisateur.ProfilParametres(Manager.Connection)
        Dim paquets As Paquets = profil.VisiblePaquets(Manager.Paquets(True))

        clbPaquet.Items.Clear()
        For Each paq As Paquet In paquets
            clbPaquet.Items.Add(paq)
        Next


        If clbPaquet.Items.Count > 0 Then

            Dim nameToSearch As String = Manager.Utilisateur.ProfilParametres(Manager.Connection).DefaultPaquet
            ' A default package takes precedence over the remembered one, and the remembered one
            ' is consulted only under RestoreSession.
            If nameToSearch = "" AndAlso Manager.Utilisateur.ProfilParametres(Manager.Connection).RestoreSession Then
                nameToSearch = Manager.Utilisateur.ProfilParametres(Manager.Connection).LastPaquet
            End If
            If nameToSearch <> "" Then
                Dim sel As Paquet = paquets.FirstOrDefault(Function(p As Paquet) p.NomPaquet = nameToSearch)
                If sel IsNot Nothing Then
                    clbPaquet.SelectedItem = sel
                Else
                    clbPaquet.SelectedIndex = 0
                End If
            Else
                clbPaquet.SelectedIndex = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Keeps the label's right edge fixed while its text changes. The edge is measured before
    ''' AutoSize resizes the label, and Left is then moved back by the new width. For example, Left
    ''' 300 and Width 100 put the edge at 400; if the new text needs 140, Left becomes 260.
    ''' </summary>
    Private Sub TextLabelAlignRight(ByVal lblCtrl As Label, ByVal txt As String)
        Dim IdxRight As Integer = lblCtrl.Left + lblCtrl.Width
        lblCtrl.AutoSize = True
        lblCtrl.Text = txt
        lblCtrl.Left = IdxRight - lblCtrl.Width
    End Sub

    ''' <summary>
    ''' Returns the last component of the path through DirectoryInfo.Name; the directory does not
    ''' have to exist.
    ''' </summary>
    Private Function GetNameFromPath(ByVal path As String) As String
        Dim info As New DirectoryInfo(path)
        Return info.Name
    End Function

    ''' <summary>
    ''' Sets up the header and the main selectors from the manager's configuration and user. It
    ''' shows the name of the warehouse whose path matches Config.EntrepotPath, hides admin-only
    ''' buttons, and loads territories and packages. It runs again after the parameters dialog
    ''' reports ResetEntrepot.
    ''' </summary>
    Private Sub InitForm()
        ' Requires Config.EntrepotPath to match one of DefinedEntrepots; otherwise FirstOrDefault
        ' gives Nothing.
        Dim entDef As EntrepotDefinition = (From ent In Manager.Config.DefinedEntrepots Where ent.EntrepotPath = Manager.Config.EntrepotPath).FirstOrDefault

        TextLabelAlignRight(Me.lblEntrepotName, entDef.EntrepotName)
        Me.lblNomUtilisateur.Text = Manager.Utilisateur.NomUtilisateur

        Me.butGererEntrepot.Visible = Manager.Utilisateur.Administrateur
        Me.butDiffuser.Visible = Manager.Utilisateur.Administrateur
        Me.butAnnulerDiffusion.Visible = Manager.Utilisateur.Administrateur

        ' When these loads select an item, the SelectedIndexChanged handlers call ResetDonneeInfo,
        ' which fills the info panes.
        LoadTerritoires(Me.cboTerritoire)
        LoadPaquets()

        Me.butSupprimer.Enabled = Manager.Utilisateur.Administrateur
        Me.butAfficher.Enabled = Manager.Utilisateur.Administrateur

    End Sub

    ''' <summary>
    ''' Saves the position and size and clears the Default flags, so the next Load restores them.
    ''' </summary>
    Private Sub frmGOarchiveEntrepot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        My.Settings.Location = Me.Location
        My.Settings.DefaultLocation = False
        My.Settings.Size = Me.Size
        My.Settings.DefaultSize = False
        My.Settings.Save()
    End Sub

    Private Sub frmGOarchiveEntrepot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The product version is appended to the designer title.
        Me.Text &= " " & Application.ProductVersion
        InitForm()
        ' Location and size are restored only once a previous close has cleared the Default flags.
        If Not My.Settings.DefaultLocation Then
            ' Manual, or Mono centres the window after Load and the saved location is lost.
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = My.Settings.Location
        End If
        If Not My.Settings.DefaultSize Then
            Me.Size = My.Settings.Size
        End If
    End Sub

    ''' <summary>
    ''' When the parameters dialog reports ResetEntrepot, the form is rebuilt through InitForm.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim param As New frmGOarchiveParametres
        param.ShowDialog()
        If param.ResetEntrepot Then
            InitForm()
        End If
    End Sub



    ''' <summary>
    ''' Publishes the selected pair through Basic.StandardPublish after three gates: both selections
    ''' present, the territory accepted by Setup.VerifierTerritoire, and no lock by another user as
    ''' of the last ResetDonneeInfo. The panes are refreshed afterwards.
    ''' </summary>
    Private Sub butPublish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPublish.Click
        Dim setup As Setup
        Dim selTerr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem
        Dim selPaq As Paquet = Me.clbPaquet.SelectedItem

        If selTerr Is Nothing Or selPaq Is Nothing Then
            MessageBox.Show(My.Resources.MsgSelectionnerTerr, My.Resources.TitleAvertissement, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        setup = New Setup
        If Not setup.VerifierTerritoire(selTerr.CodeMuni) Then
            Exit Sub
        End If

        If _checkedoutOtherUser Then
            MessageBox.Show(My.Resources.MsgDonneesVerroullees, My.Resources.TitleAvertissement, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If


        Dim basicSetup As New Basic
        basicSetup.StandardPublish(Manager, selTerr, selPaq, Nothing, Me)

        ResetDonneeInfo()

    End Sub

    ''' <summary>
    ''' Builds a local territory for one municipality, under its MRC when includeMRC is True, by
    ''' passing "code_name" strings to Territoires.CreationTerritoire. It then looks the territory
    ''' up again through the manager by municipal code. For example, a municipality with code 123
    ''' and name X gives the entry "123_X". mrc is read only when includeMRC is True, and the Fuseau
    ''' comes from SpatialInfos(0), so MuniInfo needs at least one spatial info.
    ''' </summary>
    Private Function CreateTerritoire(ByVal mrc As MRCInfo, ByVal muni As MuniInfo, ByVal rootPath As String, ByVal includeMRC As Boolean) As TerritoireLocal
        Dim territoires As New Daltatia.Territoires.Territoires
        Dim mrcToSend As String = ""
        Dim urbsToSend As New List(Of String)
        urbsToSend.Add(muni.Code & "_" & muni.Nom)

        If includeMRC Then mrcToSend = mrc.Code & "_" & mrc.Nom
        territoires.CreationTerritoire(mrcToSend, urbsToSend, rootPath, muni.SpatialInfos(0).Fuseau)
        Return Manager.TerritoireLocalParCode(muni.Code)
    End Function

    ''' <summary>
    ''' Fetches a local copy of the selected pair. It checks the selection and the territory, offers
    ''' to create a missing local territory when the options allow it, asks about a cancelled
    ''' edition, chooses read or edit mode from the role and the lock state, then releases the old
    ''' lock if needed and copies.
    ''' </summary>
    Private Sub butExecuter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExecuter.Click
        Dim selTerr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem
        Dim selPaq As Paquet = Me.clbPaquet.SelectedItem

        If selTerr Is Nothing Or selPaq Is Nothing Then
            MessageBox.Show(Me, My.Resources.MsgSelectionnerTerr, My.Resources.TitleAvertissement, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim setup As New Setup
        If Not setup.VerifierTerritoire(selTerr.CodeMuni) Then
            Exit Sub
        End If

        Dim msg As String = ""
        Dim terrLocal As TerritoireLocal = Manager.TerritoireLocalParCode(selTerr.CodeMuni)
        Dim opts As OptionsEntrepot = Manager.Options
        ' The user is asked only when the options allow creation; otherwise the method goes on
        ' with terrLocal still Nothing.
        If terrLocal Is Nothing And opts.CreationTerritoireLocal Then
            msg = "Le territoire local correspondant n'existe pas! Voulez-vous le créer?"
            Dim rep As DialogResult = MessageBox.Show(Me, msg, My.Resources.TitleCopieLocale, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If rep = Windows.Forms.DialogResult.No Then Exit Sub

            Dim newTerr As New frmGOentrepotNouveauTerr
            newTerr.Territoire = selTerr
            rep = newTerr.ShowDialog
            If rep <> Windows.Forms.DialogResult.OK Then Exit Sub

            With newTerr
                terrLocal = CreateTerritoire(.MRCInfo, .MuniInfo, .RootPathTerr, .IncludeMRC)
            End With
        End If

        Dim enEdition As Boolean = False
        Dim checkoutToSend As Boolean = False
        Dim copieEdition As Copie = Nothing
        msg = My.Resources.QuesRecupCopieEdition
        Dim info As InfoEntrepot = Manager.GetInfoEntrepot(selTerr, selPaq, Manager.Poste)
        ' A local copy flagged EditionAnnulee must be confirmed by the user; its lock is then
        ' released in the progress window before CopyLocal runs.
        If info.CopieLocale IsNot Nothing AndAlso info.CopieLocale.EditionAnnulee Then
            msg = My.Resources.MsgRecupEditionAnnulee
            Dim rep As DialogResult = MessageBox.Show(Me, msg, My.Resources.TitleCopieLocale, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If rep = Windows.Forms.DialogResult.No Then Exit Sub

            checkoutToSend = True
            copieEdition = info.CopieLocale
        End If

        ' A read-only role forces read mode. Otherwise a lock by another user gives read mode, an
        ' existing edition copy gives edit mode after confirmation, and in the remaining case Yes
        ' picks edit mode, No read mode and Cancel stops.
        Select Case Manager.Utilisateur.Role(Manager.Connection).GetAcces(Manager.Connection, selTerr, selPaq)
            Case Role.AccesEnum.Lecture
                msg = My.Resources.QuesRecupCopieLectureAcces
                Dim rep As DialogResult = MessageBox.Show(Me, msg, My.Resources.TitleCopieLocale, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If rep = Windows.Forms.DialogResult.No Then Exit Sub

                enEdition = False

            Case Else
                If _checkedoutOtherUser Then
                    msg = My.Resources.QuesRecupCopieLecture
                    Dim rep As DialogResult = MessageBox.Show(Me, msg, My.Resources.TitleCopieLocale, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If rep = Windows.Forms.DialogResult.No Then Exit Sub

                    enEdition = False
                ElseIf info.CopieEdition IsNot Nothing Then
                    msg = My.Resources.QuesRecupEditionExiste
                    Dim rep As DialogResult = MessageBox.Show(Me, msg, My.Resources.TitleCopieLocale, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If rep = Windows.Forms.DialogResult.No Then Exit Sub

                    enEdition = True
                Else
                    msg = My.Resources.QuesRecupCopieEdition
                    Dim result As DialogResult = MessageBox.Show(Me, msg, My.Resources.TitleCopieLocale, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    If result = DialogResult.Cancel Then Exit Sub

                    enEdition = (result = DialogResult.Yes)
                End If
        End Select


        ' The progress window is given the manager and shown modeless with this form as owner.
        Dim p As New frmGOarchiveProgress
        p.ArchiveManager = Manager
        p.Show(Me)

        ' The release comes before CopyLocal and is framed by begin and end messages in the
        ' progress window.
        If checkoutToSend Then
            p.AddMessage(My.Resources.MsgAnnulationEdition, frmGOarchiveProgress.MessageType.BlockBeginEnd)
            Manager.ReleaseLock(copieEdition)
            p.AddMessage(String.Format(My.Resources.FormatEditionAnnulee, selPaq.NomPaquet, selTerr.NomTerritoire), frmGOarchiveProgress.MessageType.BlockBeginEnd)
        End If

        Manager.CopyLocal(selTerr, selPaq, enEdition)
        ResetDonneeInfo()
    End Sub

    ''' <summary>
    ''' Rebuilds both info panes and the action buttons for the selected territory and package from
    ''' a fresh InfoEntrepot, and records the lock flags that the other handlers use. It runs on
    ''' every selection change and after each action.
    ''' </summary>
    Private Sub ResetDonneeInfo()
        Dim selTerr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem
        Dim selPaq As Paquet = Me.clbPaquet.SelectedItem
        Dim acces As Role.AccesEnum

        ' Both panes start with the "no territory" text, which is what remains when nothing is
        ' selected.
        Me.rtbInfoEntrepot.Text = My.Resources.MsgAucunTerritoire
        Me.rtbInfoLocal.Text = Me.rtbInfoEntrepot.Text
        Me.rtbInfoLocal.SelectionColor = Drawing.Color.Black
        If selTerr Is Nothing Then
            Exit Sub
        End If

        ' With a territory but no package, the label text is appended to the warehouse pane and
        ' the combined text copied to the local pane.
        If selPaq Is Nothing Then
            Me.rtbInfoEntrepot.AppendText(My.Resources.LabelCode)
            Me.rtbInfoLocal.AppendText(Me.rtbInfoEntrepot.Text)
            Exit Sub
        End If

        Me.butExecuter.Enabled = False
        Me.butPublish.Enabled = False
        ' acces starts at Edition, so administrators, who skip the role lookup, count as having
        ' edition rights for the pane text and the publish button.
        acces = Role.AccesEnum.Edition

        If Manager.Utilisateur.Administrateur Then
            Me.butExecuter.Enabled = True
        Else
            acces = Manager.Utilisateur.Role(Manager.Connection).GetAcces(Manager.Connection, selTerr, selPaq)
            Me.butExecuter.Enabled = acces = Role.AccesEnum.Lecture Or acces = Role.AccesEnum.Edition
        End If

        ' VerifierTerritoire runs only when the territory code changes. An unauthorised territory
        ' still shows its information below, headed by a red warning.
        If _lastCodeMuni <> selTerr.CodeMuni Then
            Dim setup As New Setup
            _lastCodeMuniAutorise = setup.VerifierTerritoire(selTerr.CodeMuni)
            _lastCodeMuni = selTerr.CodeMuni
        End If

        ' Setting SelectionColor before each AppendText colours only the text appended after it,
        ' and the colour is set back to black afterwards.
        Me.rtbInfoEntrepot.Text = String.Empty
        Me.rtbInfoLocal.Text = String.Empty

        If Not _lastCodeMuniAutorise Then
            Me.rtbInfoEntrepot.SelectionColor = Drawing.Color.Red
            Me.rtbInfoEntrepot.AppendText(My.Resources.MsgTerritoireNonAutorise & vbCrLf)
            Me.rtbInfoEntrepot.SelectionColor = Drawing.Color.Black

            Me.rtbInfoLocal.Text = ""
            Me.rtbInfoLocal.SelectionColor = Drawing.Color.Red
            Me.rtbInfoLocal.AppendText(My.Resources.MsgTerritoireNonAutorise & vbCrLf)
            Me.rtbInfoLocal.SelectionColor = Drawing.Color.Black
        End If


        Dim info As InfoEntrepot = Manager.GetInfoEntrepot(selTerr, selPaq, Manager.Poste)
        Dim msg As String
        Me.rtbInfoEntrepot.AppendText("")
        Me.butAnnulerEdit.Enabled = False
        ' Warehouse pane: the date and author of the last published archive, or a "no update" text
        ' when there is none.
        If info.DerniereArchive Is Nothing Then
            Me.rtbInfoEntrepot.AppendText(My.Resources.MsgAucunMiseAJour)
        Else
            Me.rtbInfoEntrepot.AppendText(String.Format(My.Resources.FormatDernierPublication, info.DerniereArchive.DateArchive))
            Me.rtbInfoEntrepot.AppendText(vbCrLf & String.Format(My.Resources.FormatPubliéPar, FormatNomUtilisateur(info.DerniereArchive.IdUtilisateur), info.DerniereArchive.Poste))
        End If

        _checkedoutOtherUser = info.CheckOutOtherUser
        _checkedoutThisUser = info.CheckOutThisUser
        ' A live edition lock is shown in red with its date, user and workstation, and only an
        ' administrator may cancel it. Without a lock the pane says whether the pair is available
        ' for edition or read-only, according to acces.
        If info.CopieEdition IsNot Nothing Then
            Me.rtbInfoEntrepot.SelectionColor = Drawing.Color.Red
            Me.rtbInfoEntrepot.AppendText(vbCrLf & String.Format(My.Resources.FormatVerrouilleDepuis, info.CopieEdition.DateCopie, FormatNomUtilisateur(info.CopieEdition.IdUtilisateur), info.CopieEdition.Poste))
            Me.rtbInfoEntrepot.SelectionColor = Drawing.Color.Black
            Me.butAnnulerEdit.Enabled = Manager.Utilisateur.Administrateur
        Else
            If acces = Role.AccesEnum.Edition Then
                Me.rtbInfoEntrepot.AppendText(vbCrLf & My.Resources.MsgDisponibleEdition)
            Else
                Me.rtbInfoEntrepot.AppendText(vbCrLf & My.Resources.MsgDisponibleLectureSeule)
            End If

        End If

        ' Local pane for an existing local copy: its date and mode. A copy in edit mode enables
        ' cancel-edition and, with Edition access, publishing.
        Dim terrLocal As TerritoireLocal = Manager.TerritoireLocalParCode(selTerr.CodeMuni)
        If info.CopieLocale IsNot Nothing Then
            Me.rtbInfoLocal.AppendText(String.Format(My.Resources.FormatDerniereRecup, info.CopieLocale.DateCopie))
            If info.CopieLocale.Edition Then
                msg = My.Resources.FormatCopieEditionPar
                Me.butAnnulerEdit.Enabled = True
                Me.butPublish.Enabled = acces = Role.AccesEnum.Edition
            Else
                msg = My.Resources.FormatCopieLecturePar
            End If

            Me.rtbInfoLocal.AppendText(vbCrLf & String.Format(msg, FormatNomUtilisateur(info.CopieLocale.IdUtilisateur)))

            ' A note on the copy replaces the freshness check. Otherwise the copy is current when
            ' no archive exists or when its DateCopie is not older than the last DateArchive. For
            ' example, a copy at 10:00 and a last archive at 09:30 show the up-to-date text, while
            ' an archive at 10:15 shows the red "old copy" text.
            If info.CopieLocale.Note <> "" Then
                msg = info.CopieLocale.Note
                Me.rtbInfoLocal.SelectionColor = Drawing.Color.Red
                Me.rtbInfoLocal.AppendText(vbCrLf & msg)
            Else
                If info.DerniereArchive Is Nothing OrElse info.CopieLocale.DateCopie >= info.DerniereArchive.DateArchive Then
                    msg = My.Resources.MsgCopieAJour
                Else
                    Me.rtbInfoLocal.SelectionColor = Drawing.Color.Red
                    msg = My.Resources.MsgCopieAncienne
                End If
                Me.rtbInfoLocal.AppendText(vbCrLf & msg)
            End If
        Else
            ' With no local copy, a missing local territory is shown in red. A local territory
            ' without a copy allows publishing only when no archive exists yet for the pair.
            If terrLocal Is Nothing Then
                Me.rtbInfoLocal.SelectionColor = Drawing.Color.Red
                Me.rtbInfoLocal.AppendText(My.Resources.MsgAucunTerritoireLocal)
            Else
                Me.rtbInfoLocal.Text = My.Resources.MsgAucuneCopie
                Me.butPublish.Enabled = (info.DerniereArchive Is Nothing)
            End If
        End If

        ' Opening the folder and creating the package structure both need the local territory.
        butOuvrirTerrLocal.Enabled = Not (terrLocal Is Nothing)
        ctxMenuCreateStructureMenuItem.Enabled = Not (terrLocal Is Nothing)
    End Sub

    Private Sub cboTerritoire_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ResetDonneeInfo()
    End Sub

    ''' <summary>
    ''' Cancels the edition lock of the selected pair. Only the lock holder, as of the last refresh,
    ''' or an administrator gets past the check. A lock taken on this workstation is released and a
    ''' read copy is fetched again. An administrator cancelling another user's lock releases it with
    ''' a note that names the administrator.
    ''' </summary>
    Private Sub butAnnulerEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAnnulerEdit.Click
        Dim selTerr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem
        Dim selPaq As Paquet = Me.clbPaquet.SelectedItem

        If selTerr Is Nothing Or selPaq Is Nothing Then
            MessageBox.Show(My.Resources.MsgSelectionnerTerr, My.Resources.TitleAvertissement, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim setup As New Setup
        If Not setup.VerifierTerritoire(selTerr.CodeMuni) Then
            Exit Sub
        End If

        If _checkedoutThisUser Or Manager.Utilisateur.Administrateur Then

            Dim info As New InfoEntrepot(Manager, selTerr, selPaq, Manager.Poste)

            If info.CopieEdition IsNot Nothing Then
                ' Workstations are compared by Poste. The same workstation adds the lost-changes
                ' warning and later triggers the release and a fresh read copy.
                Dim checkoutOnThisComputer As Boolean = (info.CopieEdition.Poste = Manager.Poste)
                Dim msgSup As String = String.Format(My.Resources.FormatDonneeEditionPar, info.CopieEdition.DateCopie, FormatNomUtilisateur(info.CopieEdition.IdUtilisateur), info.CopieEdition.Poste) & vbCrLf & vbCrLf
                Dim adminOper As Boolean

                ' True when an administrator acts on a lock held by another user.
                adminOper = (Manager.Utilisateur.Administrateur And Not (info.CopieEdition.IdUtilisateur = Manager.Utilisateur.IdUtilisateur))
                If adminOper Then
                    msgSup &= My.Resources.MsgOPerationAdmin & vbCrLf & vbCrLf
                End If
                If checkoutOnThisComputer Then
                    msgSup &= My.Resources.MsgModifPerdues & vbCrLf
                End If

                Dim msg As String = msgSup & My.Resources.QuesAnnulerEdition
                Dim result As DialogResult = MessageBox.Show(msg, My.Resources.TitleAnnulerEdition, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If result = DialogResult.No Then
                    Exit Sub
                End If

                Dim p As New frmGOarchiveProgress
                p.ArchiveManager = Manager
                p.Show(Me)

                If checkoutOnThisComputer Then
                    Manager.ReleaseLock(info.CopieEdition)

                    If Manager.CopyLocal(selTerr, selPaq, False) Then
                        p.AddMessage(String.Format(My.Resources.MsgDonneesRecuperees, selPaq.NomPaquet, selTerr.NomTerritoire), frmGOarchiveProgress.MessageType.BlockBeginEnd)
                    Else
                        p.AddMessage(String.Format(My.Resources.MsgDonneesNonRecuperees, selPaq.NomPaquet, selTerr.NomTerritoire), frmGOarchiveProgress.MessageType.Error)
                    End If

                End If

                If adminOper Then
                    info.CopieEdition.ReleaseLock(Manager.Connection, True, String.Format( _
                                     My.Resources.MsgEditionAnnulee, _
                                     FormatNomUtilisateur(Manager.Utilisateur.IdUtilisateur)))
                End If
                p.AddMessage(String.Format(My.Resources.FormatEditionAnnulee, selPaq.NomPaquet, selTerr.NomTerritoire), frmGOarchiveProgress.MessageType.BlockBeginEnd)
                p.TraitementTermine()

            End If
        End If


        ' The panes are refreshed even when nothing was cancelled, so they show the current lock
        ' state.
        ResetDonneeInfo()
    End Sub

    Private Sub clbPaquet_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles clbPaquet.SelectedIndexChanged
        ResetDonneeInfo()
    End Sub

    ''' <summary>
    ''' Reloads only what the management dialog reports as changed: territories when one was added,
    ''' packages when the options changed.
    ''' </summary>
    Private Sub butGererEntrepot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGererEntrepot.Click
        Dim fentrepot As New frmGOarchiveGestion
        fentrepot.ShowDialog()
        If fentrepot.TerritoireAdded Then LoadTerritoires(Me.cboTerritoire)
        If fentrepot.OptionsChanged Then LoadPaquets()
    End Sub

    ''' <summary>
    ''' Deletes the archive files of all selected rows after a single confirmation. A missing file,
    ''' or a delete that throws, puts the archive in the failure list instead of stopping the loop.
    ''' </summary>
    Private Sub butSupprimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSupprimer.Click
        If Not Manager.Utilisateur.Administrateur Then Exit Sub
        If dgvArchives.SelectedRows.Count = 0 Then Exit Sub

        Dim msg As String = My.Resources.QuesSuppressionArchive
        Dim rep As DialogResult = MessageBox.Show(msg, My.Resources.TitleBDEntrepot, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If rep = Windows.Forms.DialogResult.No Then Exit Sub

        Dim NbSupprimmer As Integer = 0
        Dim archivesNonSupprimees As New List(Of Archive)
        For Each row As DataGridViewRow In dgvArchives.SelectedRows
            Dim archive As Archive = row.DataBoundItem

            If File.Exists(archive.FichierArchiveFull(Manager)) Then
                Try
                    File.Delete(archive.FichierArchiveFull(Manager))
                    NbSupprimmer += 1
                Catch ex As Exception
                    archivesNonSupprimees.Add(archive)
                End Try
            Else
                archivesNonSupprimees.Add(archive)
            End If
        Next


        ' The summary uses a singular or plural text depending on the number of deleted files.
        If NbSupprimmer = 0 Then
            msg = My.Resources.MsgAucuneArchiveSupprimee
        ElseIf NbSupprimmer = 1 Then
            msg = My.Resources.MsgArchiveSupprimee
        Else
            msg = String.Format(My.Resources.FormatArchivesSupprimees, NbSupprimmer)
        End If

        If archivesNonSupprimees.Count = 0 Then
            MessageBox.Show(msg, My.Resources.TitleSupprimerArchive, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' At most five failed file names are listed, followed by a count of the rest. For
            ' example, 8 failures list five names and then 3 others; exactly 5 failures list all
            ' five without the extra line.
            Dim Idx As Integer = 0

            msg &= vbCrLf & vbCrLf & My.Resources.MsgArchiveNonSupprimee & vbCrLf
            For Each archiveNonSupp As Archive In archivesNonSupprimees
                msg &= vbCrLf & archiveNonSupp.FichierArchive
                Idx += 1
                If Idx >= 5 Then
                    If archivesNonSupprimees.Count - 5 > 0 Then
                        msg &= vbCrLf & String.Format(My.Resources.FormatMsgAutresArchives, archivesNonSupprimees.Count - 5)
                    End If
                    Exit For
                End If
            Next

            MessageBox.Show(msg, My.Resources.TitleSupprimerArchive, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Opens Explorer on each selected archive file, one process per row.
    ''' </summary>
    Private Sub butAfficher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAfficher.Click
        If Not Manager.Utilisateur.Administrateur Then Exit Sub
        If dgvArchives.SelectedRows.Count = 0 Then Exit Sub

        For Each row As DataGridViewRow In Me.dgvArchives.SelectedRows
            Dim archive As Archive = row.DataBoundItem

            AfficherArchive(archive.FichierArchiveFull(Manager))
        Next
    End Sub

    ''' <summary>
    ''' Opens Windows Explorer on the archive path with /e,/open; the path is quoted so that it
    ''' reaches explorer whole, backslashes and spaces included.
    ''' </summary>
    Private Sub AfficherArchive(ByVal archivePath As String)
        Dim newprocess As Process

        If Not System.IO.File.Exists(archivePath) Then
            MessageBox.Show(String.Format(My.Resources.FormatFichierArchiveNonExistant, archivePath), My.Resources.TitleAvertissement, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        newprocess = New Process

        newprocess.StartInfo.FileName = "explorer"
        newprocess.StartInfo.Arguments = "/e,/open,""" & archivePath & """"
        newprocess.Start()
    End Sub

    ''' <summary>
    ''' Restores a single archive only. If the local copy is in edition, the user must confirm, and
    ''' the restore then runs with enEdition True.
    ''' </summary>
    Private Sub butRestaurer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRestaurer.Click
        If dgvArchives.SelectedRows.Count = 0 Then Exit Sub
        If dgvArchives.SelectedRows.Count > 1 Then Exit Sub

        Dim row As DataGridViewRow = dgvArchives.SelectedRows(0)
        Dim archive As Archive = row.DataBoundItem

        Dim msg As String = String.Format( _
                                  My.Resources.QuesRecupArchive, _
                                  archive.NomPaquet, archive.DateArchive)
        Dim result As DialogResult = MessageBox.Show(msg, My.Resources.TitleRecupArchive, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If result = Windows.Forms.DialogResult.No Then Exit Sub

        ' Territory and package are resolved from the archive, not from the main selection, so any
        ' archive in the list can be restored.
        Dim territoire As TerritoireEntrepot = Manager.TerritoireEntrepot(archive.IdTerritoire)
        Dim paq As Paquet = Manager.PaquetParNom(archive.NomPaquet)
        Dim info As InfoEntrepot = Manager.GetInfoEntrepot(territoire, paq, Manager.Poste)
        Dim enEdition As Boolean = False

        If info.CopieLocale IsNot Nothing AndAlso info.CopieLocale.Edition Then
            msg = String.Format( _
                            My.Resources.QuesRecupArchiveCopieEdition, _
                            archive.NomPaquet, info.CopieLocale.DateCopie)
            result = MessageBox.Show(msg, My.Resources.TitleRecupArchive, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = Windows.Forms.DialogResult.No Then Exit Sub

            enEdition = True
        End If

        ' The progress window is shown before the restore starts.
        Dim p As New frmGOarchiveProgress
        p.ArchiveManager = Manager
        p.Show(Me)
        Manager.RestoreArchive(territoire, paq, archive, enEdition)

        ResetDonneeInfo()

    End Sub

    ''' <summary>
    ''' Opens the details dialog modally for exactly one selected archive; zero rows or several rows
    ''' do nothing.
    ''' </summary>
    Private Sub ShowDetailArchive()
        If dgvArchives.SelectedRows.Count = 0 Then Exit Sub
        If dgvArchives.SelectedRows.Count > 1 Then Exit Sub

        Dim row As DataGridViewRow = dgvArchives.SelectedRows(0)
        Dim archive As Archive = row.DataBoundItem

        Dim fdetail As New frmGoarchiveDetails
        fdetail.Archive = archive
        fdetail.ShowDialog(Me)


    End Sub

    Private Sub butDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDetails.Click
        ShowDetailArchive()
    End Sub

    ''' <summary>
    ''' This is the handler wired to cboTerritoire, so every selection change refreshes the info
    ''' panes.
    ''' </summary>
    Private Sub cboTerritoire_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTerritoire.SelectedIndexChanged
        ResetDonneeInfo()
    End Sub

    ''' <summary>
    ''' Rebuilds the custom autocomplete list from the warehouse territories (argument False) whose
    ''' alias starts with the typed text or whose ToString contains it, both ignoring case. Empty
    ''' text keeps them all. The list holds the sorted ToString values; for example, typing "sai"
    ''' keeps an alias starting with "Saint" and any territory whose text contains "sai".
    ''' </summary>
    Sub AutoCompleteTerr(ByVal txt As CustomAutoCompleteComboBox)
        Dim filterTxt As String = txt.Text

        Dim lstTerr As IEnumerable(Of Daltatia.GOarchive.Entrepot.Territoire)
        If String.IsNullOrEmpty(filterTxt) Then
            lstTerr = (Manager.TerritoiresEntrepot(False))
        Else
            lstTerr = (From i In Manager.TerritoiresEntrepot(False) _
            Where i.AliasTerritoire.StartsWith(filterTxt, StringComparison.InvariantCultureIgnoreCase) OrElse _
              i.ToString.IndexOf(filterTxt, StringComparison.InvariantCultureIgnoreCase) >= 0)
        End If

        txt.CustomAutoCompleteSource = (From x In lstTerr Select s = x.ToString Order By s).ToList()
    End Sub

    Private Sub cboTerritoire_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTerritoire.TextChanged
        ' Skipped while _fromHere is set, that is, during the sort-menu reloads that clear and
        ' refill this combo.
        If Me._fromHere Then Exit Sub

        AutoCompleteTerr(cboTerritoire)
    End Sub


    ''' <summary>
    ''' Chains positions to the right: the package filter goes after the territory filter, and the
    ''' user filter after the package filter, each separated by cFilterSpacing.
    ''' </summary>
    Private Sub cboArchiveTerrFiltre_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchiveTerrFiltre.Resize

        Me.cboArchivePaqFiltre.Left = Me.cboArchiveTerrFiltre.Left + Me.cboArchiveTerrFiltre.Width + cFilterSpacing
        Me.cboArchiveUtilFiltre.Left = Me.cboArchivePaqFiltre.Left + Me.cboArchivePaqFiltre.Width + cFilterSpacing
    End Sub

    Private Sub cboArchiveTerrFiltre_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchiveTerrFiltre.SelectedIndexChanged
        ' During first-time filling, _fromHere turns this reload into a no-op.
        LoadArchives(False)
    End Sub

    Private Sub cboArchiveTerrFiltre_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchiveTerrFiltre.TextChanged
        ' The autocomplete list is rebuilt on every text change, including changes made by code.
        AutoCompleteTerr(cboArchiveTerrFiltre)
    End Sub

    Private Sub cboArchivePaqFiltre_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchivePaqFiltre.Resize
        Me.cboArchiveUtilFiltre.Left = Me.cboArchivePaqFiltre.Left + Me.cboArchivePaqFiltre.Width + cFilterSpacing
    End Sub

    Private Sub cboArchivePaqFiltre_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchivePaqFiltre.SelectedIndexChanged
        LoadArchives(False)
    End Sub

    Private Sub cboArchiveUtilFiltre_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchiveUtilFiltre.Resize

    End Sub

    Private Sub cboArchiveUtilFiltre_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchiveUtilFiltre.SelectedIndexChanged
        LoadArchives(False)
    End Sub

    Private Sub dgvCopies_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCopies.CellContentClick
    End Sub

    ''' <summary>
    ''' Copy-grid version of dgvArchives_ColumnWidthChanged; the width changes reach the Resize
    ''' handlers, which move the following filters and the cancel-filter button.
    ''' </summary>
    Private Sub dgvCopies_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvCopies.ColumnWidthChanged
        Select Case e.Column.Index
            Case 1
                Me.cboCopieTerrFiltre.Width = e.Column.Width
                Me.cboCopiePaqFiltre.Left = Me.cboCopieTerrFiltre.Left + Me.cboCopieTerrFiltre.Width + cFilterSpacing

            Case 2
                Me.cboCopiePaqFiltre.Width = e.Column.Width

            Case 3
                Me.cboCopieUtilFiltre.Width = e.Column.Width

        End Select
    End Sub

    ''' <summary>
    ''' The cancel-filter button follows the user filter, so any filter width change moves it too.
    ''' </summary>
    Private Sub cboCopieTerrFiltre_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCopieTerrFiltre.Resize
        Me.cboCopiePaqFiltre.Left = Me.cboCopieTerrFiltre.Left + Me.cboCopieTerrFiltre.Width + cFilterSpacing
        Me.cboCopieUtilFiltre.Left = Me.cboCopiePaqFiltre.Left + Me.cboCopiePaqFiltre.Width + cFilterSpacing
        Me.butCopieAnnulerFiltre.Left = Me.cboCopieUtilFiltre.Left + Me.cboCopieUtilFiltre.Width + cFilterSpacing
    End Sub

    Private Sub cboCopieTerrFiltre_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCopieTerrFiltre.SelectedIndexChanged
        LoadCopies(False)
    End Sub

    Private Sub cboCopieTerrFiltre_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCopieTerrFiltre.TextChanged
        AutoCompleteTerr(Me.cboCopieTerrFiltre)
    End Sub

    Private Sub cboCopiePaqFiltre_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCopiePaqFiltre.Resize
        Me.cboCopieUtilFiltre.Left = Me.cboCopiePaqFiltre.Left + Me.cboCopiePaqFiltre.Width + cFilterSpacing
        Me.butCopieAnnulerFiltre.Left = Me.cboCopieUtilFiltre.Left + Me.cboCopieUtilFiltre.Width + cFilterSpacing
    End Sub

    Private Sub cboCopiePaqFiltre_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCopiePaqFiltre.SelectedIndexChanged
        LoadCopies(False)
    End Sub

    Private Sub cboCopieUtilFiltre_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCopieUtilFiltre.Resize
        Me.butCopieAnnulerFiltre.Left = Me.cboCopieUtilFiltre.Left + Me.cboCopieUtilFiltre.Width + cFilterSpacing
    End Sub

    Private Sub cboCopieUtilFiltre_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCopieUtilFiltre.SelectedIndexChanged
        LoadCopies(False)
    End Sub

    ''' <summary>
    ''' Resets the three filters to their "all" entries under _fromHere, so the three index changes
    ''' cause no reload, then reloads once. The filters must already have been filled by LoadCopies.
    ''' </summary>
    Private Sub butCopieAnnulerFiltre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopieAnnulerFiltre.Click
        _fromHere = True
        Me.cboCopieTerrFiltre.SelectedIndex = 0
        Me.cboCopiePaqFiltre.SelectedIndex = 0
        Me.cboCopieUtilFiltre.SelectedIndex = 0
        _fromHere = False
        LoadCopies(False)
    End Sub

    ''' <summary>
    ''' Same as the copy version, with the diffusion filter reset to index 0 (no filter) as well.
    ''' </summary>
    Private Sub butArchiveAnnulerFiltre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butArchiveAnnulerFiltre.Click
        _fromHere = True
        Me.cboArchiveTerrFiltre.SelectedIndex = 0
        Me.cboArchivePaqFiltre.SelectedIndex = 0
        Me.cboArchiveUtilFiltre.SelectedIndex = 0
        Me.cboArchiveGOnetFiltre.SelectedIndex = 0
        _fromHere = False
        LoadArchives(False)
    End Sub


    Private Sub ToolTip1_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Application.DoEvents()
    End Sub

    Private Sub cboArchiveGOnetFiltre_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboArchiveGOnetFiltre.SelectedIndexChanged
        LoadArchives(False)
    End Sub


    ''' <summary>
    ''' Marks the first selected archive Annulee, stores it, and reloads the list so the state
    ''' column and the diffusion buttons are updated.
    ''' </summary>
    Private Sub butAnnulerDiffusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAnnulerDiffusion.Click

        If Me.dgvArchives.SelectedRows.Count = 0 Then Exit Sub

        Dim row As DataGridViewRow = Me.dgvArchives.SelectedRows(0)
        Dim archive As Archive = row.DataBoundItem
        If archive Is Nothing Then Exit Sub

        archive.GOnetMAJ = GOnetMAJEnum.Annulee
        archive.Store(Manager.Connection)

        LoadArchives(False)
    End Sub

    ''' <summary>
    ''' An administrator plans the web diffusion of the selected archive: its GOnetMAJ becomes
    ''' AMettreAJour. An archive already planned or already diffused is left as it is, and another
    ''' archive of the same territory and package already planned needs a confirmation.
    ''' </summary>
    Private Sub butDiffuser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me.dgvArchives.SelectedRows.Count = 0 Then Exit Sub

        Dim archive As Archive = Me.dgvArchives.SelectedRows(0).DataBoundItem
        If archive Is Nothing Then Exit Sub

        If Not Manager.Utilisateur.Administrateur Then
            MessageBox.Show(My.Resources.MsgAAutoriserParAdmin, My.Resources.LabelDiffusionWeb, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' AMettreAJour, and the four states Oui, Envoyee, EnCoursGeneration and Terminee, stop
        ' here with a message. Non, Annulee, Erreur and any other value go on.
        Select Case archive.GOnetMAJ
            Case GOnetMAJEnum.AMettreAJour
                MessageBox.Show(My.Resources.MsgDiffusionPrevue, My.Resources.LabelDiffusionWeb, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Case GOnetMAJEnum.Oui, GOnetMAJEnum.Envoyee, GOnetMAJEnum.EnCoursGeneration, GOnetMAJEnum.Terminee
                MessageBox.Show(My.Resources.MsgDejaDiffuse, My.Resources.LabelDiffusionWeb, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
        End Select

        Dim planifiees As Archives = Manager.Archives(Manager.TerritoireEntrepot(archive.IdTerritoire), Manager.PaquetParNom(archive.NomPaquet)).FilterMAJ
        ' Compared by IdArchive, so the selected archive itself, if it appears in the filtered
        ' list, does not trigger the question.
        If planifiees.Any(Function(a) a.IdArchive <> archive.IdArchive) Then
            If MessageBox.Show(My.Resources.QuesDiffuserAutreArchive, My.Resources.LabelDiffusionWeb, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
        End If

        archive.GOnetMAJ = GOnetMAJEnum.AMettreAJour
        archive.Store(Manager.Connection)

        LoadArchives(False)
    End Sub


    ''' <summary>
    ''' Re-sorts cboTerritoire by alias without selecting any item. _fromHere blocks the
    ''' autocomplete rebuild on the text changes caused by clearing and refilling. Only
    ''' cboTerritoire is reloaded, and its previous selection is not restored.
    ''' </summary>
    Private Sub ParNomDeMunicipalitéToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParNomDeMunicipalitéToolStripMenuItem.Click
        ToolStripDropDownButton1.Text = ParNomDeMunicipalitéToolStripMenuItem.Text
        _sortTerritoire = SortTerritoireEnum.ParNom
        _fromHere = True
        LoadTerritoires(Me.cboTerritoire, False, False)
        Me.cboTerritoire.Focus()
        _fromHere = False
    End Sub

    ''' <summary>
    ''' Same as the sort by name, ordering cboTerritoire by CodeMuni.
    ''' </summary>
    Private Sub ParCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParCodeToolStripMenuItem.Click
        ToolStripDropDownButton1.Text = ParCodeToolStripMenuItem.Text
        _sortTerritoire = SortTerritoireEnum.ParNumero
        _fromHere = True
        LoadTerritoires(Me.cboTerritoire, False, False)
        Me.cboTerritoire.Focus()
        _fromHere = False
    End Sub


    Private Sub ToolStripDropDownButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.Click

    End Sub

    ''' <summary>
    ''' After an accepted profile edit, the packages are reloaded and the user name label refreshed;
    ''' the territories are not reloaded.
    ''' </summary>
    Private Sub EditProfile()
        Dim form As New FormProfil
        Dim rep As DialogResult = form.ShowDialog()

        If rep <> Windows.Forms.DialogResult.OK Then Exit Sub

        LoadPaquets()
        Me.lblNomUtilisateur.Text = Manager.Utilisateur.NomUtilisateur
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        EditProfile()
    End Sub

    ''' <summary>
    ''' The warehouse name label works as a shortcut to the parameters dialog and has the same
    ''' effect as Button6.
    ''' </summary>
    Private Sub lblEntrepotName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEntrepotName.Click
        Dim param As New frmGOarchiveParametres
        param.ShowDialog()
        If param.ResetEntrepot Then
            InitForm()
        End If
    End Sub

    ''' <summary>
    ''' The hand cursor marks the label as clickable, and MouseLeave restores the default cursor.
    ''' </summary>
    Private Sub lblEntrepotName_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEntrepotName.MouseHover
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub lblEntrepotName_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEntrepotName.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub lblNomUtilisateur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblNomUtilisateur.Click
        EditProfile()
    End Sub

    Private Sub lblNomUtilisateur_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblNomUtilisateur.MouseHover
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub lblNomUtilisateur_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblNomUtilisateur.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens Explorer on an existing folder; a missing folder shows a warning instead.
    ''' </summary>
    Private Sub ShowFolder(ByVal folder As String)
        Dim newprocess As Process

        If Not System.IO.Directory.Exists(folder) Then
            MessageBox.Show(String.Format(My.Resources.MsgEmplacementExistePas, folder), "Emplacement non existant", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        newprocess = New System.Diagnostics.Process

        newprocess.StartInfo.FileName = "explorer"
        newprocess.StartInfo.Arguments = "/e,/open,""" & folder & """"
        newprocess.Start()
    End Sub

    Private Sub butOuvrirTerrLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOuvrirTerrLocal.Click
        Dim selTerr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem

        If selTerr Is Nothing Then Exit Sub

        Dim terrLocal As TerritoireLocal = Manager.TerritoireLocalParCode(selTerr.CodeMuni)
        If terrLocal Is Nothing Then Exit Sub

        ShowFolder(terrLocal.TerritoirePath)
    End Sub


    ''' <summary>
    ''' Creates the selected package's folder structure inside the local territory folder. It needs
    ''' a territory, its local territory and a package, and it reports errors with the exception
    ''' text instead of letting them propagate.
    ''' </summary>
    Private Sub ctxMenuCreateStructureMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenuCreateStructureMenuItem.Click

        Dim selTerr As TerritoireEntrepot = Me.cboTerritoire.SelectedItem
        If selTerr Is Nothing Then Exit Sub

        Dim terrLocal As TerritoireLocal = Manager.TerritoireLocalParCode(selTerr.CodeMuni)
        If terrLocal Is Nothing Then Exit Sub

        Dim paq As Paquet = Me.clbPaquet.SelectedItem
        If paq Is Nothing Then Exit Sub
        Dim data As Daltatia.GOarchive.Entrepot.Donnees = paq.Donnees(Manager.Connection)

        Try
            paq.CreateFolderStructure(terrLocal.TerritoirePath)
            MessageBox.Show(String.Format(My.Resources.MsgStructureCreee, paq.NomPaquet), My.Resources.TitleStructureCreee, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(String.Format(My.Resources.ErreurStructure, paq.NomPaquet) & vbCrLf & ex.Message, My.Resources.TitleStructureCreee, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try


    End Sub

    Private Sub ctxMenuPaquet_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxMenuPaquet.Opening
    End Sub

    ''' <summary>
    ''' Shows the selected package in FormInfoPaquet as a modal dialog.
    ''' </summary>
    Private Sub VoirLeJeuDeDonnéesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoirLeJeuDeDonnéesToolStripMenuItem.Click
        Dim selPaq As Paquet = Me.clbPaquet.SelectedItem
        If selPaq Is Nothing Then Exit Sub

        Dim finfo As New FormInfoPaquet
        finfo.Paquet = selPaq
        finfo.ShowDialog()

    End Sub

    ''' <summary>
    ''' Order used by LoadTerritoires: ParNom sorts by AliasTerritoire, ParNumero by CodeMuni.
    ''' </summary>
    Private Enum SortTerritoireEnum
        ParNom
        ParNumero
    End Enum
End Class
