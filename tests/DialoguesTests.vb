Imports System.Drawing
Imports System.Reflection
Imports Daltatia.GOarchive.Entrepot
Imports GOarchiveEntrepot

''' <summary>
''' The main program's settings, profile and store management dialogs, and the main window's close, behind the
''' licence on a store the test makes.
''' </summary>
Public Class DialoguesTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own store and local folders; Dispose deletes both.
    ''' </summary>
    Private ReadOnly _dossier As String = TestStore.NewFolder("entrepot")
    Private ReadOnly _local As String = TestStore.NewFolder("local")
    ''' <summary>
    ''' Whether GOentrepot.xml exists is read once, when the instance is built, so Dispose deletes
    ''' the file only when a test created it; otherwise the file is kept.
    ''' </summary>
    Private ReadOnly _config As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut", "GOentrepot", "GOentrepot.xml")
    Private ReadOnly _configExistait As Boolean = File.Exists(_config)
    ''' <summary>
    ''' Not ReadOnly: FermerPuisRouvrir replaces it with a manager reopened on the same folder.
    ''' </summary>
    Private _mgr As Manager
    ''' <summary>The dialogs answered, disposed at the end (the code leaves them to the finalizer).</summary>
    Private ReadOnly _dialogues As New List(Of Form)

    Public Sub New()
        ConfigFiles.Create()
        _mgr = Ouvrir()
        ' Two territories are stored straight from a code, a name and a path built as \920\
        ' followed by the code, with no local files behind them.
        For Each t In {("92025", "Girardville (92025)"), ("91005", "Roberval (91005)")}
            _mgr.Store(New TerritoireEntrepot(t.Item1, t.Item2, t.Item2, "\920\" & t.Item1, "8"))
        Next
    End Sub

    ''' <summary>
    ''' The program's manager on the test's store, the first time on a new copy of the model.
    ''' </summary>
    Private Function Ouvrir() As Manager
        Dim mgr As Manager
        ' Only the constructor's call finds _mgr empty and opens through TestStore.Ouvrir; a later
        ' call builds a plain Manager and initializes it on the same folder, so what the previous
        ' manager stored is read back.
        If _mgr Is Nothing Then
            mgr = TestStore.Ouvrir(_dossier)
        Else
            mgr = New Manager
            mgr.Inititialize(_dossier)
        End If
        TestStore.PourLaFenetre(mgr, _dossier)
        Return mgr
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dialogs collected by Saisir, Ensuite and the inline handlers are disposed before the
        ' store goes away.
        For Each f In _dialogues
            f.Dispose()
        Next
        ' The program's module-level Manager held _mgr (ParametresEntrepotsEtLicenceRefusee checks
        ' this), and it is cleared so that no manager of this instance stays there.
        GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager = Nothing
        _mgr.Connection.Close()
        ConfigFiles.Remove()
        If Not _configExistait Then File.Delete(_config)
        Directory.Delete(_dossier, True)
        Directory.Delete(_local, True)
    End Sub

    ''' <summary>
    ''' Types a text in an InputBox and presses OK.
    ''' </summary>
    Private Function Saisir(texte As String) As Action(Of Form)
        Return Sub(f)
                   _dialogues.Add(f)
                   ' The InputBox's first TextBox gets the text; First throws if the window has
                   ' none.
                   f.Controls.OfType(Of TextBox)().First().Text = texte
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>
    ''' Acts on a dialog after the answering tick, so the modal windows it opens are answered too.
    ''' </summary>
    Private Function Ensuite(Of T As Form)(action As Action(Of T)) As Action(Of Form)
        Return Sub(f)
                   _dialogues.Add(f)
                   ' BeginInvoke queues the action to run after the timer's tick returns. Until
                   ' then the dialog's DialogResult stays unset, so the dialog stays open while
                   ' the action clicks buttons, and later ticks see the modal windows those clicks
                   ' open and give them the next answers. The action itself must close the dialog.
                   f.BeginInvoke(New MethodInvoker(Sub() action(DirectCast(f, T))))
               End Sub
    End Function

    Private Shared Sub Choisir(dgv As DataGridView, choix As Func(Of DataGridViewRow, Boolean))
        ' The selection is cleared first so that the chosen row is the only selected one; First
        ' throws if no row matches.
        dgv.ClearSelection()
        dgv.Rows.Cast(Of DataGridViewRow)().First(choix).Selected = True
    End Sub

    ''' <summary>
    ''' The message that every licence refusal in these tests shows.
    ''' </summary>
    Private Const Licence As String = "Le module de licence n'est pas valide."

    <Fact>
    Public Sub ParametresEntrepotsEtLicenceRefusee()
        Dim autre As New EntrepotDefinition With {.EntrepotName = "Autre", .EntrepotPath = TestStore.NewFolder("autre")}
        ' "Ancien" gets autre's path with "x" appended, so the two definitions differ in name and
        ' path.
        _mgr.Config.DefinedEntrepots.AddRange({autre, New EntrepotDefinition With {.EntrepotName = "Ancien", .EntrepotPath = autre.EntrepotPath & "x"}})
        Dim fichierLic = Path.Combine(_local, "territoires.lic")
        ' Any content works here: the file is only there to be refused as a territory licence.
        File.WriteAllText(fichierLic, "licence")
        Dim defineResteOuverte As Boolean
        Using frm As New frmGOarchiveParametres
            frm.Show()
            ' Attendre lets the shown window finish loading before its buttons are clicked.
            Ecrans.Attendre()
            ' Defining a store runs Setup.Execute, which the licence refuses: the dialog stays open.
            ' The store "Ancien" is removed from the list. "Autre" is changed in its dialog, answered
            ' OK here as after its setup.
            Ecrans.Repondre(Ensuite(Of FormSelectEntrepots)(Sub(liste)
                                liste.Button1.PerformClick()
                                Choisir(liste.dgvDefinedEntrepots, Function(r) r.DataBoundItem.EntrepotName = "Ancien")
                                liste.Button2.PerformClick()
                                Dim ligne = liste.dgvDefinedEntrepots.Rows.Cast(Of DataGridViewRow).First(Function(r) r.DataBoundItem Is autre).Index
                                ' OnCellDoubleClick is protected, so reflection raises the
                                ' double-click on autre's row, which opens its define dialog.
                                GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(liste.dgvDefinedEntrepots, {New DataGridViewCellEventArgs(0, ligne)})
                                liste.Cancel_Button.PerformClick()
                            End Sub),
                            Ensuite(Of FormDefineEntrepot)(Sub(def)
                                def.txtEntrepotName.Text = "Nouveau"
                                def.txtPathEntrepot.Text = Path.Combine(_local, "nouveau")
                                def.OK_Button.PerformClick()
                                ' Read after OK: the refused setup leaves the define dialog
                                ' visible, and Cancel then closes it.
                                defineResteOuverte = def.Visible
                                def.Cancel_Button.PerformClick()
                            End Sub),
                            Ecrans.Ok,
                            Sub(def)
                                _dialogues.Add(def)
                                ' The fourth answer goes to the define dialog that the
                                ' double-click opens for "Autre": its path gets "2" and it closes
                                ' with OK.
                                CType(def, FormDefineEntrepot).DefinedEntrepot.EntrepotPath &= "2"
                                def.DialogResult = DialogResult.OK
                            End Sub)
            ' The click opens FormSelectEntrepots (Messages(0)). Its first button opens
            ' FormDefineEntrepot (Messages(1)), whose OK brings the licence message, Messages(2),
            ' answered by Ecrans.Ok. The fourth answer takes the dialog for "Autre". PerformClick
            ' returns once all these modal loops have ended.
            frm.butSelectPathEntrepot.PerformClick()
            Assert.Equal(Licence, Ecrans.Messages(2))
            Assert.Contains("<EntrepotPath>" & autre.EntrepotPath & "</EntrepotPath>", File.ReadAllText(_config))
            Assert.True(defineResteOuverte)
            ' "Nouveau" was never added and "Ancien" was removed, leaving "Essai" and "Autre" in
            ' that order.
            Assert.Equal({"Essai", "Autre"}, _mgr.Config.DefinedEntrepots.Select(Function(d) d.EntrepotName).ToArray())
            Assert.Contains("<EntrepotName>Autre</EntrepotName>", File.ReadAllText(_config))

            ' Reactivating the licence is refused; the list of licensed territories is empty and a
            ' territory licence file is refused (the designer hides its button).
            Ecrans.Repondre(Ecrans.Ok)
            ' Reactivation shows one window only, the licence message.
            frm.butReactLicence.PerformClick()
            Assert.Equal({Licence}, Ecrans.Messages)
            Dim nbTerritoires As Integer = -1
            Ecrans.Repondre(Ensuite(Of Daltatia.GOarchive.Application.frmListeTerritoires)(Sub(liste)
                                nbTerritoires = liste.lstTerritoires.Items.Count
                                liste.Button1.PerformClick()
                                liste.Cancel_Button.PerformClick()
                            End Sub),
                            Ensuite(Of Daltatia.GOarchive.Application.frmLicTerritoire)(Sub(lic)
                                lic.txtFichierLic.Text = fichierLic
                                lic.OK_Button.PerformClick()
                                lic.Cancel_Button.PerformClick()
                            End Sub),
                            Ecrans.Ok)
            frm.butListeTerr.Visible = True
            ' The list dialog opens first (Messages(0)) and shows no territory. Its first button
            ' opens frmLicTerritoire (Messages(1)), whose OK with the written file shows the
            ' invalid-file message (Messages(2)), answered OK; both dialogs are then cancelled.
            frm.butListeTerr.PerformClick()
            Assert.Equal(0, nbTerritoires)
            Assert.Equal(String.Format("Le fichier de licence {0} n'est pas valide.", fichierLic), Ecrans.Messages(2))

            ' Another defined store, applied: its setup is refused and the program keeps its store.
            frm.cboEntrepotDef.SelectedItem = autre
            Assert.Equal(autre.EntrepotPath, frm.txtPathEntrepot.Text)
            Ecrans.Repondre(Ecrans.Ok)
            frm.butAppliquer.PerformClick()
            Assert.Equal({Licence}, Ecrans.Messages)
            ' The refused setup leaves ResetEntrepot False, and after the window closes the
            ' program still holds _mgr on the test store.
            Assert.False(frm.ResetEntrepot)
        End Using
        Assert.Same(_mgr, GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager)
        Assert.Equal(_dossier, _mgr.Config.EntrepotPath)
    End Sub

    <Fact>
    Public Sub ProfilEtSesEffetsSurLaFenetre()
        ' Robert is stored first so that the name typed in the profile is already taken.
        _mgr.Store(New Utilisateur("bob", "Robert", False))
        Dim dejaPris = "Un utilisateur avec ce nom existe déjà. Changer le nom."
        Using frm As New frmGOarchiveEntrepot
            frm.Show()
            Ecrans.Attendre()
            ' A name already taken is refused, also on a second OK.
            Ecrans.Repondre(Ensuite(Of FormProfil)(Sub(p)
                                p.txtNom.Text = "Robert"
                                p.OK_Button.PerformClick()
                                p.OK_Button.PerformClick()
                                p.txtNom.Text = "Moi-même"
                                Dim items = p.clbVisiblePaquets.Items.Cast(Of Paquet).ToList()
                                ' Unchecking GOdossier hides it from the window's package list and
                                ' is stored as paquet=GOdossier=NON.
                                p.clbVisiblePaquets.SetItemChecked(items.FindIndex(Function(q) q.NomPaquet = "GOdossier"), False)
                                p.clbVisiblePaquets.SelectedItem = items.First(Function(q) q.NomPaquet = "GOmatrice")
                                ' With GOmatrice selected, butSelectionInitiale makes it the
                                ' default package: it is stored as PaquetParDefaut=GOmatrice, and
                                ' the window selects it.
                                p.butSelectionInitiale.PerformClick()
                                ' These two boxes are stored as SupprimerApresPublication=OUI and
                                ' DerniereSession=NON.
                                p.chkDeleteAfterPublish.Checked = True
                                p.chkRestoreSession.Checked = False
                                p.OK_Button.PerformClick()
                            End Sub), Ecrans.Ok, Ecrans.Ok)
            ' Button1 opens FormProfil (Messages(0)). Each of the two OKs on "Robert" shows the
            ' "already taken" message, answered by the two Ecrans.Ok, hence Skip(1). The last OK,
            ' with "Moi-même", saves the profile, and the window reflects it.
            frm.Button1.PerformClick()
            Assert.Equal({dejaPris, dejaPris}, Ecrans.Messages.Skip(1).ToArray())
            Assert.DoesNotContain("GOdossier", frm.clbPaquet.Items.Cast(Of Paquet).Select(Function(q) q.NomPaquet))
            Assert.Equal("GOmatrice", frm.clbPaquet.SelectedItem.NomPaquet)
            Assert.Equal("Moi-même", frm.lblNomUtilisateur.Text)
        End Using
        ' Only the current user was renamed; bob keeps Robert.
        Assert.Equal({"Moi-même", "Robert"}, TestStore.Table(_mgr, "SELECT NomUtilisateur FROM AzUtilisateur ORDER BY NomUtilisateur"))
        Assert.Equal({"DerniereSession=NON", "PaquetParDefaut=GOmatrice", "SupprimerApresPublication=OUI", "paquet=GOdossier=NON"},
                     TestStore.Table(_mgr, "SELECT Parametre || '=' || Valeur FROM AzProfilParametre ORDER BY Parametre"))
    End Sub

    <Fact>
    Public Sub GestionUtilisateursRolesTerritoiresPaquetsOptions()
        ' A local territory 92012 is made in the local folder, so the territories tab has one to
        ' add to the store.
        Call New Daltatia.Territoires.Territoires().CreationTerritoire("920_Maria-Chapdelaine", New List(Of String) From {"92012_Normandin"}, _local & "\", "8")
        Using g As New frmGOarchiveGestion
            g.Show()
            Ecrans.Attendre()
            ' A user added (a login and then a name already taken are refused), modified, deleted.
            Ecrans.Repondre(Ensuite(Of frmGOarchiveUtilisateur)(Sub(u)
                                u.txtUtilisateur.Text = _mgr.NomUtilisateur
                                u.txtNomUtilisateur.Text = "Julie"
                                u.OK_Button.PerformClick()
                                u.txtUtilisateur.Text = "jt"
                                u.txtNomUtilisateur.Text = "Moi"
                                u.OK_Button.PerformClick()
                                u.txtNomUtilisateur.Text = "Julie"
                                u.OK_Button.PerformClick()
                            End Sub), Ecrans.Ok, Ecrans.Ok)
            ' The user dialog is Messages(0). Its first OK repeats the current login and its
            ' second a name already in use; each is refused with a message answered by Ecrans.Ok.
            ' The third OK adds "jt", named Julie.
            g.butAjouterUtil.PerformClick()
            Assert.Equal({String.Format("Le nom de connexion {0} est déjà utilisé.", _mgr.NomUtilisateur), "Le nom Moi est déjà utilisé."}, Ecrans.Messages.Skip(1).ToArray())
            Choisir(g.dgvUtilisateurs, Function(r) r.Cells("Utilisateur").Value = "jt")
            Ecrans.Repondre(Ensuite(Of frmGOarchiveUtilisateur)(Sub(u)
                                u.txtNomUtilisateur.Text = "Julie T."
                                u.chkAdministrateur.Checked = True
                                u.OK_Button.PerformClick()
                            End Sub))
            g.butModifierUtil.PerformClick()
            ' A lambda, so each call queries the table again.
            Dim utilisateurs = Function() TestStore.Table(_mgr, "SELECT Utilisateur, NomUtilisateur, Administrateur FROM AzUtilisateur WHERE Utilisateur = 'jt'")
            ' Administrateur reads back as True after the change.
            Assert.Equal({"jt|Julie T.|True"}, utilisateurs())
            Choisir(g.dgvUtilisateurs, Function(r) r.Cells("Utilisateur").Value = "jt")
            ' Oui answers the confirmation that the delete asks for.
            Ecrans.Repondre(Ecrans.Oui)
            g.butSupprimerUtil.PerformClick()
            Assert.Empty(utilisateurs())

            ' A role added, its rights per package and territory, its new name, then deleted.
            g.TabControl1.SelectedIndex = 1
            ' Saisir types the new role's name in the InputBox that the add button opens.
            Ecrans.Repondre(Saisir("Lecture"))
            g.butAjouterRole.PerformClick()
            Choisir(g.dgvRolePaquets, Function(r) r.DataBoundItem.IdPaquet = _mgr.PaquetParNom("GOcadastre").IdPaquet)
            g.butPaquetRO.PerformClick()
            Choisir(g.dgvRoleTerritoires, Function(r) r.DataBoundItem.IdTerritoire = _mgr.TerritoireEntrepotParCode("91005").IdTerritoire)
            g.butTerrExclure.PerformClick()
            Ecrans.Repondre(Saisir("Consultation"))
            g.butRenommerRole.PerformClick()
            ' GOcadastre was set read-only; GOdossier, left untouched, keeps RW.
            Assert.Equal({"GOcadastre=RO", "GOdossier=RW"}, TestStore.Table(_mgr, "SELECT p.NomPaquet || '=' || rp.Acces FROM AzRolePaquet rp JOIN AzPaquet p ON p.IdPaquet = rp.IdPaquet JOIN AzRole r ON r.IdRole = rp.IdRole WHERE r.NomRole = 'Consultation' AND p.NomPaquet IN ('GOcadastre', 'GOdossier') ORDER BY p.NomPaquet"))
            ' The row "91005=" shows that Acces is an empty string after the exclusion: in SQLite
            ' a NULL Acces would make the whole concatenation NULL.
            Assert.Equal({"91005=", "92025=RW"}, TestStore.Table(_mgr, "SELECT t.CodeMuni || '=' || rt.Acces FROM AzRoleTerritoire rt JOIN AzTerritoire t ON t.IdTerritoire = rt.IdTerritoire JOIN AzRole r ON r.IdRole = rt.IdRole WHERE r.NomRole = 'Consultation' ORDER BY t.CodeMuni"))
            ' The renamed role is still the selected one, so deleting it leaves only the default
            ' role.
            g.butSupprimerRole.PerformClick()
            Assert.Equal({"Rôle par défaut"}, TestStore.Table(_mgr, "SELECT NomRole FROM AzRole"))

            ' A local territory added to the store.
            g.TabControl1.SelectedIndex = 2
            ' The first local territory listed is selected for adding.
            g.lstTerrLocal.SelectedItem = g.lstTerrLocal.Items.Cast(Of Object).First()
            ' Oui answers the confirmation, and Ok answers the message that follows the add.
            Ecrans.Repondre(Ecrans.Oui, Ecrans.Ok)
            g.butAjouterTerr.PerformClick()
            Assert.True(g.TerritoireAdded)
            Assert.NotNull(_mgr.TerritoireEntrepotParCode("92012"))

            ' A click on a package shows its files.
            g.TabControl1.SelectedIndex = 3
            Dim ligne = g.dgvPaquets.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("NomPaquet").Value = "GOmatrice")
            Dim cellule = g.dgvPaquets.GetCellDisplayRectangle(1, ligne.Index, False)
            ' The point lies 5 pixels inside the column-1 cell of the GOmatrice row, so the press
            ' and the release land in that cell.
            Dim souris As New MouseEventArgs(MouseButtons.Left, 1, cellule.X + 5, cellule.Y + 5, 0)
            For Each methode In {"OnMouseDown", "OnMouseUp"}
                ' OnMouseDown and OnMouseUp are protected, so reflection sends a full left click
                ' to the grid.
                GetType(DataGridView).GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g.dgvPaquets, {souris})
            Next
            ' The file grid's second column must list the package's FiltreDonnee values in
            ' IdPaquetDonnee order.
            Assert.Equal(TestStore.Table(_mgr, "SELECT d.FiltreDonnee FROM AzPaquetDonnee d JOIN AzPaquet p ON p.IdPaquet = d.IdPaquet WHERE p.NomPaquet = 'GOmatrice' ORDER BY d.IdPaquetDonnee"),
                         g.dgvPaquetDonnees.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToArray())

            ' The three options.
            g.TabControl1.SelectedIndex = 4
            ' Set as a click does: under Mono, setting Checked raises no CheckStateChanged.
            For Each chk In {g.chkQuestionWeb, g.chkAdminRequis, g.chkCreationTerrLocal}
                chk.CheckState = CheckState.Checked
            Next
            Assert.True(g.OptionsChanged)
        End Using
        ' Read after the window is gone: all three options are kept in the manager's Options.
        Dim opts = _mgr.Options
        Assert.True(opts.QuestionDiffusionWeb And opts.AdminiRequisDiffusionWeb And opts.CreationTerritoireLocal)
    End Sub

    <Fact>
    Public Sub FermerPuisRouvrir()
        ' The program's saved settings are held here so that the Finally can reset the position
        ' and size this test writes.
        Dim reglages = GOarchiveEntrepot.My.MySettings.Default
        Try
            Using frm As New frmGOarchiveEntrepot
                frm.Show()
                Ecrans.Attendre()
                ' The territory and package chosen here and the bounds set below are what closing
                ' records.
                frm.cboTerritoire.SelectedItem = frm.cboTerritoire.Items.Cast(Of TerritoireEntrepot).First(Function(t) t.CodeMuni = "92025")
                frm.clbPaquet.SelectedItem = frm.clbPaquet.Items.Cast(Of Paquet).First(Function(p) p.NomPaquet = "GOmatrice")
                frm.Location = New Point(30, 40)
                frm.Size = New Size(900, 500)
                ' Closing stores DernierCodeMuni and DernierPaquet in the profile table, and the
                ' window's Location and Size in the settings.
                frm.butFermer.PerformClick()
            End Using
            Assert.Equal({"DernierCodeMuni=92025", "DernierPaquet=GOmatrice"}, TestStore.Table(_mgr, "SELECT Parametre || '=' || Valeur FROM AzProfilParametre ORDER BY Parametre"))
            Assert.Equal(New Rectangle(30, 40, 900, 500), New Rectangle(reglages.Location, reglages.Size))

            ' The next opening, on a new manager, uses them.
            _mgr.Connection.Close()
            _mgr = Ouvrir()
            Using frm As New frmGOarchiveEntrepot
                frm.Show()
                Ecrans.Attendre()
                ' The reopened window restores the last territory, package and bounds from the
                ' store and the settings.
                Assert.Equal("92025", frm.cboTerritoire.SelectedItem.CodeMuni)
                Assert.Equal("GOmatrice", frm.clbPaquet.SelectedItem.NomPaquet)
                Assert.Equal(New Rectangle(30, 40, 900, 500), frm.Bounds)
            End Using
        Finally
            reglages.Reset()
        End Try
    End Sub

End Class
