' Administration window for the warehouse, organised as tabs for users, roles, territories, data
' packages and options. Each tab reloads its grid or list from My.ModGOarchiveEntrepotApp.Manager
' whenever it is selected, and only the users grid is filled when the form opens. On the roles
' tab, choosing a role binds its package and territory permissions. Selecting rows enables the
' buttons that can change those permissions, and the combined access for one package in one
' territory is shown. Option checkboxes write through the manager connection as soon as they
' change, and the TerritoireAdded and OptionsChanged flags report to the caller what the session
' altered.
Imports Daltatia.GOarchive.Entrepot
Imports AccesEnum = Daltatia.GOarchive.Entrepot.Role.AccesEnum

Public Class frmGOarchiveGestion

    ''' <summary>
    ''' Tab positions in TabControl1 are users 0, roles 1, territories 2, data 3 and options 4;
    ''' TabControl1_SelectedIndexChanged compares against these, so reordering the tab pages means
    ''' updating these values.
    ''' </summary>
    Dim _IndexTabUtilisateurs As Integer = 0
    Dim _IndexTabRoles As Integer = 1
    Dim _IndexTabDonnees As Integer = 3
    Dim _indexTabTerritoires As Integer = 2
    Dim _indexTabOptions As Integer = 4

    ''' <summary>
    ''' Set only by butAjouterTerr_Click once at least one territory was stored, and never reset
    ''' while the form lives.
    ''' </summary>
    Dim _newTerritoireAdded As Boolean = False
    ''' <summary>
    ''' False while LoadOptions copies stored values into the checkboxes, so the CheckStateChanged
    ''' handlers ignore those assignments instead of writing them back and marking the options
    ''' changed.
    ''' </summary>
    Dim _optionsInitialized As Boolean = False
    ''' <summary>
    ''' Set by any of the three option handlers after it writes a value.
    ''' </summary>
    Dim _optionsChanged As Boolean = False

    ''' <summary>
    ''' Read by the caller after the form closes to learn whether territories were created during
    ''' this session.
    ''' </summary>
    Public ReadOnly Property TerritoireAdded() As Boolean
        Get
            Return _newTerritoireAdded
        End Get
    End Property


    ''' <summary>
    ''' True once any option checkbox was changed by the user and written, since loading does not
    ''' set it.
    ''' </summary>
    Public ReadOnly Property OptionsChanged() As Boolean
        Get
            Return _optionsChanged
        End Get
    End Property


    ''' <summary>
    ''' Clears first, so repeated visits to the data tab do not stack duplicate rows; one row per
    ''' package holds id, name and description.
    ''' </summary>
    Private Sub LoadDonnees()
        dgvPaquets.Rows.Clear()

        For Each paq As Paquet In My.ModGOarchiveEntrepotApp.Manager.Paquets
            With paq
                dgvPaquets.Rows.Add(.IdPaquet, .NomPaquet, .Description)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Lists the files and editions of the given package; the first cell of every row is filled
    ''' with 0, and the incremental checkbox mirrors the package.
    ''' </summary>
    Private Sub LoadPaquetDonnees(paq As Paquet)
        dgvPaquetDonnees.Rows.Clear()

        For Each don As Donnee In paq.Donnees(My.ModGOarchiveEntrepotApp.Manager.Connection)
            With don
                dgvPaquetDonnees.Rows.Add(0, .Fichier, .Edition)
            End With
        Next
        chkIncremental.Checked = paq.Incremental
    End Sub

    ''' <summary>
    ''' The left list holds local territories and the right list the warehouse ones; DisplayMember
    ''' is set here only on the local list, which shows AliasTerritoire.
    ''' </summary>
    Private Sub LoadTerritoires()
        lstTerrEnt.Items.Clear()
        lstTerrLocal.Items.Clear()

        Dim terrs As List(Of Territoire) = My.ModGOarchiveEntrepotApp.Manager.TerritoiresLocal
        lstTerrLocal.DisplayMember = "AliasTerritoire"

        For Each terr As Territoire In terrs
            lstTerrLocal.Items.Add(terr)
        Next

        terrs = My.ModGOarchiveEntrepotApp.Manager.TerritoiresEntrepot()

        For Each terr As Territoire In terrs
            lstTerrEnt.Items.Add(terr)
        Next
    End Sub

    ''' <summary>
    ''' The role is fetched per user through the connection; a user without a role shows "Non
    ''' déterminé" in the role column.
    ''' </summary>
    Private Sub LoadUtilisateurs()
        dgvUtilisateurs.Rows.Clear()
        For Each util As Utilisateur In My.ModGOarchiveEntrepotApp.Manager.Utilisateurs
            With util
                Dim roleUtil As Role = .Role(My.ModGOarchiveEntrepotApp.Manager.Connection)
                Dim roleNom As String = "Non déterminé"
                If roleUtil IsNot Nothing Then
                    roleNom = roleUtil.NomRole
                End If

                ' Values are positional, so their order must match the column order of
                ' dgvUtilisateurs.
                dgvUtilisateurs.Rows.Add(.IdUtilisateur, .Utilisateur, .NomUtilisateur, roleNom, .Administrateur)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Rebinding the combo box can raise cboRoles_SelectedIndexChanged, which rebinds both
    ''' permission grids before the combined label is refreshed.
    ''' </summary>
    Private Sub LoadRoles()
        cboRoles.DataSource = My.ModGOarchiveEntrepotApp.Manager.Roles
        UpdateAccesCombine()
    End Sub

    Private Sub LoadOptions()
        With My.ModGOarchiveEntrepotApp.Manager.Options
            _optionsInitialized = False
            chkQuestionWeb.Checked = .QuestionDiffusionWeb
            chkAdminRequis.Checked = .AdminiRequisDiffusionWeb
            ' The admin requirement only matters when the web question is on, so its checkbox is
            ' enabled only then, both here and in chkQuestionWeb_CheckStateChanged.
            chkAdminRequis.Enabled = chkQuestionWeb.Checked
            chkCreationTerrLocal.Checked = .CreationTerritoireLocal
            _optionsInitialized = True
        End With

    End Sub

    ''' <summary>
    ''' Passing Nothing opens the dialog for a new user, as butAjouterUtil_Click does; the grid is
    ''' reloaded only when the dialog returns OK. Explicit Dispose is needed because a form shown
    ''' with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub EditUtilisateur(util As Utilisateur)
        Dim frm As New frmGOarchiveUtilisateur
        frm.Utilisateur = util
        Dim rep As DialogResult = frm.ShowDialog
        If rep = Windows.Forms.DialogResult.OK Then
            LoadUtilisateurs()
        End If
        frm.Dispose()
    End Sub

    Private Sub butAjouterUtil_Click(sender As Object, e As EventArgs) Handles butAjouterUtil.Click
        EditUtilisateur(Nothing)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row is selected; otherwise the first selected row's IdUtilisateur
    ''' cell is looked up through the manager. The function name doubles as its return variable.
    ''' </summary>
    Private Function SelectedUtilisateur() As Utilisateur
        SelectedUtilisateur = Nothing
        If dgvUtilisateurs.SelectedRows.Count > 0 Then
            Dim row = dgvUtilisateurs.SelectedRows(0)
            SelectedUtilisateur = My.ModGOarchiveEntrepotApp.Manager.Utilisateur(row.Cells("IdUtilisateur").Value)
        End If
    End Function


    Private Function SelectedPaquet() As Paquet
        SelectedPaquet = Nothing
        If dgvPaquets.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = dgvPaquets.SelectedRows(0)
            ' The package is rebuilt from the NomPaquet cell through the connection rather than
            ' taken from the manager's Paquets list.
            SelectedPaquet = New Paquet(My.ModGOarchiveEntrepotApp.Manager.Connection, row.Cells("NomPaquet").Value)
            Dim donneesPaquet As Donnees = SelectedPaquet.Donnees(My.ModGOarchiveEntrepotApp.Manager.Connection)
        End If
    End Function

    Private Sub butModifierUtil_Click(sender As Object, e As EventArgs) Handles butModifierUtil.Click
        Dim util As Utilisateur = SelectedUtilisateur()
        If util Is Nothing Then
            Exit Sub
        End If
        EditUtilisateur(util)
    End Sub

    ''' <summary>
    ''' Deletes only after a Yes in the confirmation box, then reloads the grid so the removed user
    ''' disappears.
    ''' </summary>
    Private Sub butSupprimerUtil_Click(sender As Object, e As EventArgs) Handles butSupprimerUtil.Click
        Dim util As Utilisateur = SelectedUtilisateur()
        If util Is Nothing Then
            Exit Sub
        End If

        Dim mesg = String.Format("Voulez-vous supprimer l'utilisateur {0} de l'entrepôt?", util.Utilisateur)
        Dim rep As DialogResult = MessageBox.Show(mesg, _
                                                  "GOentrepôt - Supprimer un utilisateur", _
                                                  MessageBoxButtons.YesNo, _
                                                  MessageBoxIcon.Question)

        If rep = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        My.ModGOarchiveEntrepotApp.Manager.Delete(util)
        LoadUtilisateurs()
    End Sub

    Private Sub butFermer_Click(sender As Object, e As EventArgs) Handles butFermer.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every tab is reloaded on each selection, so it reflects changes made on other tabs, such as
    ''' territories added before the roles tab is opened.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = _IndexTabUtilisateurs Then
            LoadUtilisateurs()
        ElseIf TabControl1.SelectedIndex = _IndexTabRoles Then
            LoadRoles()
        ElseIf TabControl1.SelectedIndex = _IndexTabDonnees Then
            LoadDonnees()
        ElseIf TabControl1.SelectedIndex = _indexTabTerritoires Then
            LoadTerritoires()
        ElseIf TabControl1.SelectedIndex = _indexTabOptions Then
            LoadOptions()
        End If
    End Sub

    ''' <summary>
    ''' Only the users grid is filled here; the other tabs are filled by
    ''' TabControl1_SelectedIndexChanged when they are chosen.
    ''' </summary>
    Private Sub frmGOarchiveGestion_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadUtilisateurs()
    End Sub

    Private Sub dgvUtilisateurs_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUtilisateurs.CellContentClick

    End Sub

    Private Sub dgvUtilisateurs_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvUtilisateurs.CellMouseDoubleClick
        Dim util As Utilisateur = SelectedUtilisateur()
        If util Is Nothing Then
            Exit Sub
        End If
        EditUtilisateur(util)
    End Sub

    ''' <summary>
    ''' A header click has RowIndex -1, so no row is forced; SelectedPaquet then uses whatever row
    ''' is selected, and nothing loads if none is.
    ''' </summary>
    Private Sub dgvPaquets_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPaquets.CellClick
        ' Mono raises CellClick before it selects the clicked row, so that row is selected here.
        If e.RowIndex >= 0 Then
            dgvPaquets.ClearSelection()
            dgvPaquets.Rows(e.RowIndex).Selected = True
        End If
        Dim paq As Paquet = SelectedPaquet()
        If paq Is Nothing Then
            Exit Sub
        End If
        LoadPaquetDonnees(paq)
    End Sub

    Private Sub lstTerrLocal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTerrLocal.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Each selected local territory is looked up in the warehouse by CodeMuni, and the missing
    ''' ones are created from the local ones. For example, with three selected and one already
    ''' present, the question is asked once, two are stored, and the message reports 2.
    ''' </summary>
    Private Sub butAjouterTerr_Click(sender As Object, e As EventArgs) Handles butAjouterTerr.Click
        If lstTerrLocal.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim Nb As Integer = 0
        For Each terr As Territoire In lstTerrLocal.SelectedItems
            Dim terrEnt As TerritoireEntrepot = My.ModGOarchiveEntrepotApp.Manager.TerritoireEntrepotParCode(terr.CodeMuni)
            If terrEnt Is Nothing Then
                ' The question is asked only before the first creation, so one Yes covers every
                ' missing territory in the selection.
                If Nb = 0 Then
                    Dim mesg As String = "Voulez-vous créer dans l'entrepôt les territoires  qui n'y sont pas?"
                    Dim rep As DialogResult = MessageBox.Show(mesg, _
                                                              "GOentrepôt - Ajouter des territoires", _
                                                              MessageBoxButtons.YesNo, _
                                                              MessageBoxIcon.Question)

                    ' Nothing was added yet, so No ends here with no message.
                    If rep = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If


                terrEnt = New TerritoireEntrepot(terr)
                My.ModGOarchiveEntrepotApp.Manager.Store(terrEnt)
                Nb += 1
            End If
        Next

        ' When nothing was created, every selected territory was already in the warehouse, so the
        ' flag and the lists stay as they were.
        If Nb > 0 Then
            _newTerritoireAdded = True
            LoadTerritoires()
            MessageBox.Show(String.Format("{0} terrioites(s) ajouté(s) à l'entrepôt.", Nb), _
                            "GOentrepôt - Ajouter des territoires", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Tous les terrioites existent déjà dans l'entrepôt.", _
                            "GOentrepôt - Ajouter des territoires", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' The new value is stored immediately through the connection, and chkAdminRequis is enabled or
    ''' disabled to follow it.
    ''' </summary>
    Private Sub chkQuestionWeb_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles chkQuestionWeb.CheckStateChanged
        If Not _optionsInitialized Then Exit Sub
        With My.ModGOarchiveEntrepotApp.Manager.Options
            .QuestionDiffusionWeb(My.ModGOarchiveEntrepotApp.Manager.Connection) = chkQuestionWeb.Checked
            chkAdminRequis.Enabled = chkQuestionWeb.Checked
            _optionsChanged = True
        End With
    End Sub

    ''' <summary>
    ''' Stored immediately, like the other options; the handler is skipped while LoadOptions is
    ''' filling the checkboxes.
    ''' </summary>
    Private Sub chkCreationTerrLocal_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles chkCreationTerrLocal.CheckStateChanged
        If Not _optionsInitialized Then Exit Sub
        With My.ModGOarchiveEntrepotApp.Manager.Options
            .CreationTerritoireLocal(My.ModGOarchiveEntrepotApp.Manager.Connection) = chkCreationTerrLocal.Checked
            _optionsChanged = True
        End With
    End Sub

    ''' <summary>
    ''' Stored immediately; the box can be changed only while chkQuestionWeb is checked, since it is
    ''' disabled otherwise.
    ''' </summary>
    Private Sub chkAdminRequis_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles chkAdminRequis.CheckStateChanged
        If Not _optionsInitialized Then Exit Sub
        With My.ModGOarchiveEntrepotApp.Manager.Options
            .AdminiRequisDiffusionWeb(My.ModGOarchiveEntrepotApp.Manager.Connection) = chkAdminRequis.Checked
            _optionsChanged = True
        End With
    End Sub

    ''' <summary>
    ''' Handling DataError, even with an empty body, keeps the grid from showing its default error
    ''' dialog.
    ''' </summary>
    Private Sub dgvUtilisateurs_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvUtilisateurs.DataError

    End Sub

    ''' <summary>
    ''' Both grids are unbound first, and column generation is turned off so the designer columns
    ''' stay; with no role selected, the grids remain empty. The cell text itself comes from the
    ''' CellFormatting handlers.
    ''' </summary>
    Private Sub cboRoles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRoles.SelectedIndexChanged
        dgvRolePaquets.DataSource = Nothing
        dgvRolePaquets.AutoGenerateColumns = False

        dgvRoleTerritoires.DataSource = Nothing
        dgvRoleTerritoires.AutoGenerateColumns = False

        Dim selRole As Role = cboRoles.SelectedItem
        If selRole Is Nothing Then
            Exit Sub
        End If

        ' Package permissions are sorted by the Description of the package with the same IdPaquet,
        ' and territory permissions by the warehouse territory's alias.
        Dim rolePaquets As List(Of RolePaquet) = (From rp As RolePaquet In selRole.RolePaquets(My.ModGOarchiveEntrepotApp.Manager.Connection) Order By My.ModGOarchiveEntrepotApp.Manager.Paquets.FirstOrDefault(Function(p) p.IdPaquet = rp.IdPaquet).Description).ToList
        dgvRolePaquets.DataSource = rolePaquets

        Dim roleTerr As List(Of RoleTerritoire) = (From rt As RoleTerritoire In selRole.RoleTerritoires(My.ModGOarchiveEntrepotApp.Manager.Connection) Order By My.ModGOarchiveEntrepotApp.Manager.TerritoireEntrepot(rt.IdTerritoire).AliasTerritoire).ToList
        dgvRoleTerritoires.DataSource = roleTerr
    End Sub

    ''' <summary>
    ''' Maps the three access levels to display text; any other value falls through, and the
    ''' function returns Nothing.
    ''' </summary>
    Private Function AccesToString(acces As Role.AccesEnum)
        Select Case acces
            Case AccesEnum.Exclu
                Return "Exclus"
            Case AccesEnum.LectureSeule
                Return "Lecture-seule"
            Case AccesEnum.LectureEcriture
                Return "Lecture-écriture"
        End Select
    End Function

    ''' <summary>
    ''' Column 0 shows the description of the bound permission's package and column 1 its access
    ''' text, both looked up from the row's bound RolePaquet.
    ''' </summary>
    Private Sub dgvRolePaquets_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvRolePaquets.CellFormatting
        Dim rp As RolePaquet = dgvRolePaquets.Rows(e.RowIndex).DataBoundItem

        If e.ColumnIndex = 0 Then
            Dim paq As Paquet = My.ModGOarchiveEntrepotApp.Manager.Paquets.FirstOrDefault(Function(p) p.IdPaquet = rp.IdPaquet)
            e.Value = paq.Description
        ElseIf e.ColumnIndex = 1 Then
            e.Value = AccesToString(rp.Acces)
        End If
    End Sub

    ''' <summary>
    ''' Column 0 shows the alias of the warehouse territory with the bound IdTerritoire, and column
    ''' 1 the access text.
    ''' </summary>
    Private Sub dgvRoleTerritoires_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvRoleTerritoires.CellFormatting
        Dim rt As RoleTerritoire = dgvRoleTerritoires.Rows(e.RowIndex).DataBoundItem

        If e.ColumnIndex = 0 Then
            Dim terrEnt As TerritoireEntrepot = My.ModGOarchiveEntrepotApp.Manager.TerritoireEntrepot(rt.IdTerritoire)
            e.Value = terrEnt.AliasTerritoire
        ElseIf e.ColumnIndex = 1 Then
            e.Value = AccesToString(rt.Acces)
        End If
    End Sub

    ''' <summary>
    ''' Works only when exactly one row is selected in each grid; the role's GetAcces resolves that
    ''' package in that territory. It shows, for example, "Description dans Alias : Lecture-seule",
    ''' and otherwise a hint.
    ''' </summary>
    Private Sub UpdateAccesCombine()
        If dgvRolePaquets.SelectedRows.Count = 1 And dgvRoleTerritoires.SelectedRows.Count = 1 Then
            Dim selRole As Role = cboRoles.SelectedItem
            Dim idPaquet As Integer = CType(dgvRolePaquets.SelectedRows(0).DataBoundItem, RolePaquet).IdPaquet
            Dim idTerr As Integer = CType(dgvRoleTerritoires.SelectedRows(0).DataBoundItem, RoleTerritoire).IdTerritoire
            Dim paq As Paquet = My.ModGOarchiveEntrepotApp.Manager.Paquets.FirstOrDefault(Function(p) p.IdPaquet = idPaquet)
            Dim terr As TerritoireEntrepot = My.ModGOarchiveEntrepotApp.Manager.TerritoireEntrepot(idTerr)
            Dim acces As Role.AccesEnum = selRole.GetAcces(My.ModGOarchiveEntrepotApp.Manager.Connection, terr, paq)
            lblAccesCombine.Text = String.Format("{0} dans {1} : {2}", paq.Description, terr.AliasTerritoire, AccesToString(acces))
        Else
            lblAccesCombine.Text = "Sélectionner un jeu de données ET un territoire pour voir les permissions combinées."
        End If
    End Sub

    ''' <summary>
    ''' A button is enabled when any selected row has a level other than the one it sets. Selecting
    ''' one Exclu row and one LectureSeule row enables all three; with no selection, all stay
    ''' disabled.
    ''' </summary>
    Private Sub dgvRolePaquets_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRolePaquets.SelectionChanged
        butPaquetExclure.Enabled = False
        butPaquetRO.Enabled = False
        butPaquetRW.Enabled = False

        Dim rp As RolePaquet
        If dgvRolePaquets.SelectedRows.Count > 0 Then
            For Each Row As DataGridViewRow In dgvRolePaquets.SelectedRows
                rp = Row.DataBoundItem
                If rp.Acces = AccesEnum.Exclu Then
                    butPaquetRO.Enabled = True
                    butPaquetRW.Enabled = True
                ElseIf rp.Acces = AccesEnum.LectureSeule Then
                    butPaquetExclure.Enabled = True
                    butPaquetRW.Enabled = True
                ElseIf rp.Acces = AccesEnum.LectureEcriture Then
                    butPaquetExclure.Enabled = True
                    butPaquetRO.Enabled = True
                End If
            Next
        End If
        UpdateAccesCombine()
    End Sub

    ''' <summary>
    ''' Same rule as for packages: each button is enabled if some selected territory row has a
    ''' different level.
    ''' </summary>
    Private Sub dgvRoleTerritoires_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRoleTerritoires.SelectionChanged
        butTerrExclure.Enabled = False
        butTerrRO.Enabled = False
        butTerrRW.Enabled = False

        Dim rt As RoleTerritoire
        If dgvRoleTerritoires.SelectedRows.Count > 0 Then
            For Each Row As DataGridViewRow In dgvRoleTerritoires.SelectedRows
                rt = Row.DataBoundItem
                If rt.Acces = AccesEnum.Exclu Then
                    butTerrRO.Enabled = True
                    butTerrRW.Enabled = True
                ElseIf rt.Acces = AccesEnum.LectureSeule Then
                    butTerrExclure.Enabled = True
                    butTerrRW.Enabled = True
                ElseIf rt.Acces = AccesEnum.LectureEcriture Then
                    butTerrExclure.Enabled = True
                    butTerrRO.Enabled = True
                End If
            Next
        End If
        UpdateAccesCombine()
    End Sub

    ''' <summary>
    ''' Applies one level to every selected row of either grid and stores each row on its own
    ''' through the connection.
    ''' </summary>
    Private Sub SetPermission(dgv As DataGridView, perm As Role.AccesEnum)
        If dgv.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        ' Untyped, so Acces and Store are bound at run time and the same loop serves RolePaquet
        ' and RoleTerritoire rows.
        Dim obj
        For Each Row As DataGridViewRow In dgv.SelectedRows
            obj = Row.DataBoundItem
            obj.Acces = perm
            obj.Store(My.ModGOarchiveEntrepotApp.Manager.Connection)
        Next
        ' Repainting re-runs CellFormatting, which shows the new permission text. The buttons and
        ' the combined permission follow the new permission as they follow a new selection.
        dgv.Refresh()
        If dgv Is dgvRolePaquets Then dgvRolePaquets_SelectionChanged(dgv, EventArgs.Empty) Else dgvRoleTerritoires_SelectionChanged(dgv, EventArgs.Empty)
    End Sub

    Private Sub butPaquetExclure_Click(sender As Object, e As EventArgs) Handles butPaquetExclure.Click
        SetPermission(dgvRolePaquets, AccesEnum.Exclu)
    End Sub

    Private Sub butPaquetRO_Click(sender As Object, e As EventArgs) Handles butPaquetRO.Click
        SetPermission(dgvRolePaquets, AccesEnum.LectureSeule)
    End Sub

    Private Sub butPaquetRW_Click(sender As Object, e As EventArgs) Handles butPaquetRW.Click
        SetPermission(dgvRolePaquets, AccesEnum.LectureEcriture)
    End Sub

    Private Sub butTerrExclure_Click(sender As Object, e As EventArgs) Handles butTerrExclure.Click
        SetPermission(dgvRoleTerritoires, AccesEnum.Exclu)
    End Sub

    Private Sub butTerrRO_Click(sender As Object, e As EventArgs) Handles butTerrRO.Click
        SetPermission(dgvRoleTerritoires, AccesEnum.LectureSeule)
    End Sub

    Private Sub butTerrRW_Click(sender As Object, e As EventArgs) Handles butTerrRW.Click
        SetPermission(dgvRoleTerritoires, AccesEnum.LectureEcriture)
    End Sub

    ''' <summary>
    ''' Re-prompts with the previous text until the name matches no existing role, ignoring case; an
    ''' empty answer, which is also what cancel returns, ends without creating anything.
    ''' </summary>
    Private Sub butAjouterRole_Click(sender As Object, e As EventArgs) Handles butAjouterRole.Click
        Dim fini As Boolean = False
        Dim nouveauRole As Role = Nothing
        Dim nomRole As String = ""
        While Not fini
            nomRole = InputBox("Entrer le nouveau nom du rôle", "Nouveau rôle", nomRole)
            If nomRole = "" Then
                Exit Sub
            End If

            ' Upper-casing both sides makes "admin" and "ADMIN" collide.
            Dim rolePerm As Role = My.ModGOarchiveEntrepotApp.Manager.Roles.FirstOrDefault(Function(r) r.NomRole.ToUpper = nomRole.ToUpper)

            If rolePerm IsNot Nothing Then
                MessageBox.Show("Ce nom de rôle existe déjà!", "Nouveau rôle", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                fini = True
            End If

        End While

        nouveauRole = New Role(nomRole)

        ' A new role starts with read-write access on every package and territory it lists, set
        ' before the first Store so it is saved that way.
        For Each rp As RolePaquet In nouveauRole.RolePaquets(My.ModGOarchiveEntrepotApp.Manager.Connection)
            rp.Acces = AccesEnum.LectureEcriture
        Next
        For Each rt As RoleTerritoire In nouveauRole.RoleTerritoires(My.ModGOarchiveEntrepotApp.Manager.Connection)
            rt.Acces = AccesEnum.LectureEcriture
        Next

        nouveauRole.Store(My.ModGOarchiveEntrepotApp.Manager.Connection)

        ' The list is reloaded so the new role appears, then reselected by IdRole, since the
        ' reloaded objects are not the ones in the old list.
        Dim listeRoles As Roles = My.ModGOarchiveEntrepotApp.Manager.Roles
        cboRoles.DataSource = listeRoles
        cboRoles.SelectedItem = listeRoles.FirstOrDefault(Function(r) r.IdRole = nouveauRole.IdRole)
    End Sub

    ''' <summary>
    ''' Same prompt loop as for a new role, starting from the current name; the uniqueness check
    ''' skips the role itself.
    ''' </summary>
    Private Sub butRenommerRole_Click(sender As Object, e As EventArgs) Handles butRenommerRole.Click
        Dim fini As Boolean = False
        Dim selRole As Role = cboRoles.SelectedItem
        If selRole Is Nothing Then
            Exit Sub
        End If
        Dim nomRole As String = selRole.NomRole

        While Not fini
            nomRole = InputBox("Entrer le nouveau nom du rôle", "Renommer un rôle", nomRole)
            If nomRole = "" Then
                Exit Sub
            End If

            ' Excluding the role's own IdRole lets a rename that keeps the name, or only changes
            ' its case, such as "admin" to "Admin", pass.
            Dim rolePerm As Role = My.ModGOarchiveEntrepotApp.Manager.Roles.FirstOrDefault(Function(r) r.NomRole.ToUpper = nomRole.ToUpper And r.IdRole <> selRole.IdRole)

            If rolePerm IsNot Nothing Then
                MessageBox.Show("Ce nom de rôle existe déjà!", "Renommer un rôle", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                fini = True
            End If

        End While

        selRole.NomRole = nomRole
        selRole.Store(My.ModGOarchiveEntrepotApp.Manager.Connection)

        ' Reloaded and reselected by IdRole so the combo shows the new name and the grids stay on
        ' this role.
        Dim listeRoles As Roles = My.ModGOarchiveEntrepotApp.Manager.Roles
        cboRoles.DataSource = listeRoles
        cboRoles.SelectedItem = listeRoles.FirstOrDefault(Function(r) r.IdRole = selRole.IdRole)

    End Sub

    ''' <summary>
    ''' A role that still has users is refused with a warning; after deletion the list is rebound
    ''' without choosing a selection explicitly.
    ''' </summary>
    Private Sub butSupprimerRole_Click(sender As Object, e As EventArgs) Handles butSupprimerRole.Click
        Dim selRole As Role = cboRoles.SelectedItem
        If selRole Is Nothing Then
            Exit Sub
        End If
        If selRole.Utilisateurs(My.ModGOarchiveEntrepotApp.Manager.Connection).Count > 0 Then
            Dim mesg = "Un ou plusieurs utilisateurs sont assignés à ce rôle! Le rôle ne peut être supprimé." & vbCrLf
            mesg &= "Assigner ces utilisateurs à un autre rôle avant de supprimer le rôle."
            MessageBox.Show(mesg, "Supprimer un rôle", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        selRole.Delete(My.ModGOarchiveEntrepotApp.Manager.Connection)
        Dim listeRoles As Roles = My.ModGOarchiveEntrepotApp.Manager.Roles
        cboRoles.DataSource = listeRoles
    End Sub
End Class
