Imports Daltatia.GOarchive.Entrepot
Imports GOarchiveEntrepot
Imports Res = GOarchiveEntrepot.My.Resources.Resources

''' <summary>
''' The main window, opened behind the licence on a store the test makes.
''' </summary>
Public Class FenetrePrincipaleTests
    Implements IDisposable

    Private ReadOnly _dossier As String = TestStore.NewFolder("entrepot")
    Private ReadOnly _mgr As Manager

    Public Sub New()
        ' The config files are in place before the store is opened.
        ConfigFiles.Create()
        _mgr = TestStore.Ouvrir(_dossier)
        TestStore.PourLaFenetre(_mgr, _dossier)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Same order as the other window tests: clear the shared Manager, close the connection,
        ' remove the config files, then delete the folder.
        GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager = Nothing
        _mgr.Connection.Close()
        ConfigFiles.Remove()
        Directory.Delete(_dossier, True)
    End Sub

    <Fact>
    Public Sub ListeLesTerritoiresEtPaquetsQueLeRoleAtteint()
        ' Three territories, of which the role will reach only the first two.
        For Each t In {("92025", "Girardville (92025)"), ("92012", "Normandin (92012)"), ("91005", "Roberval (91005)")}
            _mgr.Store(New TerritoireEntrepot(t.Item1, t.Item2, t.Item2, "\920\" & t.Item1, "8"))
        Next
        ' A user who is not an administrator, whose role reaches two territories and two packages.
        Dim moi = _mgr.Utilisateur
        ' Not an administrator, so the role alone decides what is listed.
        moi.Administrateur = False
        _mgr.Store(moi)
        Dim role = moi.Role(_mgr.Connection)
        role.RoleTerritoires(_mgr.Connection).Init(New Territoires From {_mgr.TerritoireEntrepotParCode("92025"), _mgr.TerritoireEntrepotParCode("92012")}, Role.AccesEnum.Edition)
        For Each rp In role.RolePaquets(_mgr.Connection)
            ' Every package but GOcadastre and GOmatrice is excluded.
            If rp.IdPaquet <> _mgr.PaquetParNom("GOcadastre").IdPaquet And rp.IdPaquet <> _mgr.PaquetParNom("GOmatrice").IdPaquet Then rp.Acces = Role.AccesEnum.Exclu
        Next
        _mgr.Store(role)

        Using frm As New frmGOarchiveEntrepot
            frm.Show()
            Ecrans.Attendre()
            ' Roberval, outside the role, is absent, and the others come sorted by name.
            Assert.Equal({"Girardville (92025)", "Normandin (92012)"}, frm.cboTerritoire.Items.Cast(Of TerritoireEntrepot).Select(Function(t) t.AliasTerritoire).ToArray())
            Assert.Equal({"GOcadastre", "GOmatrice"}, frm.clbPaquet.Items.Cast(Of Paquet).Select(Function(p) p.NomPaquet).ToArray())
            ' The store management button is hidden for a non-administrator.
            Assert.False(frm.butGererEntrepot.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TriAutocompletionEtatsEtBoutonsSelonLesDroits()
        For Each t In {("92025", "Girardville (92025)"), ("92012", "Normandin (92012)")}
            _mgr.Store(New TerritoireEntrepot(t.Item1, t.Item2, t.Item2, "\920\" & t.Item1, "8"))
        Next
        Dim moi = _mgr.Utilisateur
        ' The current role is set to Lecture through TestStore.Autoriser.
        TestStore.Autoriser(_mgr, moi.Role(_mgr.Connection), Role.AccesEnum.Lecture)
        Dim autre As New Utilisateur("autre", "Autre", False)
        _mgr.Store(autre)

        Using frm As New frmGOarchiveEntrepot
            frm.Show()
            Ecrans.Attendre()
            Dim codes = Function() frm.cboTerritoire.Items.Cast(Of TerritoireEntrepot).Select(Function(t) t.CodeMuni).ToArray()
            ' Sorted by code, 92012 comes before 92025, and sorted by name Girardville comes
            ' first.
            frm.ParCodeToolStripMenuItem.PerformClick()
            Assert.Equal({"92012", "92025"}, codes())
            frm.ParNomDeMunicipalitéToolStripMenuItem.PerformClick()
            Assert.Equal({"92025", "92012"}, codes())
            ' Re-sorted, the combo shows no territory, and an operation asks for one.
            Assert.Equal("", frm.cboTerritoire.Text)
            ' Ok answers the message that asks for a territory.
            Ecrans.Repondre(Ecrans.Ok)
            frm.butExecuter.PerformClick()
            Assert.Equal({Res.MsgSelectionnerTerr}, Ecrans.Messages)

            ' Typing part of a name lists the matching territories under the combo.
            frm.cboTerritoire.Focus()
            ' Lower-case input still matches "Normandin (92012)".
            frm.cboTerritoire.Text = "nor"
            ' The suggestions are the combo's sibling ListBox that is not the package list.
            Dim suggestions = frm.cboTerritoire.Parent.Controls.OfType(Of ListBox).First(Function(l) l IsNot frm.clbPaquet)
            Assert.True(suggestions.Visible)
            Assert.Equal({"Normandin (92012)"}, suggestions.Items.Cast(Of String).ToArray())

            ' The panels and buttons for Normandin and GOcadastre, refreshed as a user changing package would.
            frm.cboTerritoire.SelectedIndex = 1
            ' Each check reselects the package, then reads both panels and the states of Executer,
            ' Publish and AnnulerEdit, in that order, as "E" for enabled or "-".
            Dim verifier = Sub(entrepot As String, local As String, boutons As String)
                               frm.clbPaquet.SelectedIndex = 1
                               frm.clbPaquet.SelectedIndex = 0
                               Assert.Contains(entrepot, frm.rtbInfoEntrepot.Text)
                               Assert.Contains(local, frm.rtbInfoLocal.Text)
                               Assert.Equal(boutons, String.Concat({frm.butExecuter, frm.butPublish, frm.butAnnulerEdit}.Select(Function(b) If(b.Enabled, "E", "-"))))
                           End Sub
            ' "E--": with no copy and no local territory, only a copy is possible.
            verifier(Res.MsgAucunMiseAJour & vbCrLf & Res.MsgDisponibleEdition, Res.MsgAucunTerritoireLocal, "E--")
            Dim copie As New Copie With {.IdTerritoire = _mgr.TerritoireEntrepotParCode("92012").IdTerritoire, .IdUtilisateur = moi.IdUtilisateur,
                .Poste = _mgr.Poste, .DateCopie = Now, .NomPaquet = "GOcadastre", .DossierLocal = _dossier}
            _mgr.Store(copie)
            ' A read-only copy by this user on this workstation still allows only a copy.
            verifier(Res.MsgDisponibleEdition, String.Format(Res.FormatCopieLecturePar, "Moi") & vbCrLf & Res.MsgCopieAJour, "E--")
            copie.Edition = True
            _mgr.Store(copie)
            ' With the edition held here, copy, publish and cancel are all enabled.
            verifier(String.Format(Res.FormatVerrouilleDepuis, copie.DateCopie, "Moi", _mgr.Poste), String.Format(Res.FormatCopieEditionPar, "Moi"), "EEE")
            copie.IdUtilisateur = autre.IdUtilisateur
            copie.Poste = "AUTRE"
            _mgr.Store(copie)
            ' With the edition held by another user elsewhere there is no local copy here, and the
            ' administrator may cancel but not publish.
            verifier(String.Format(Res.FormatVerrouilleDepuis, copie.DateCopie, "Autre", "AUTRE"), Res.MsgAucunTerritoireLocal, "E-E")
            ' A user with Lecture access may copy, and neither publish nor cancel the edition.
            moi.Administrateur = False
            _mgr.Store(moi)
            ' Without administrator rights, cancelling is refused as well.
            verifier("AUTRE", Res.MsgAucunTerritoireLocal, "E--")
            copie.Edition = False
            _mgr.Store(copie)
            ' Once the edition is released, the store offers a read-only copy.
            verifier(Res.MsgDisponibleLectureSeule, Res.MsgAucunTerritoireLocal, "E--")
        End Using
    End Sub

    <Fact>
    Public Sub PremierDemarrageSansGOentrepotOuvreLEntrepotChoisi()
        Dim fichier = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut", "GOentrepot", "GOentrepot.xml")
        Dim ancien = If(File.Exists(fichier), File.ReadAllText(fichier), Nothing)
        ' Removed so that this first start finds no GOentrepot.xml.
        If ancien IsNot Nothing Then File.Delete(fichier)
        Try
            ' With no GOentrepot.xml, Setup.Execute sets the chosen store, saves it and opens it.
            Dim mgr As New Manager
            mgr.Config.EntrepotPath = _dossier
            mgr.Config.Save()
            mgr.Inititialize("")
            GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager = mgr
            Using frm As New frmGOarchiveEntrepot
                frm.Show()
                Ecrans.Attendre()
                ' The window names the store after its folder.
                Assert.Equal(Path.GetFileName(_dossier), frm.lblEntrepotName.Text)
            End Using
            mgr.Connection.Close()
            ' The saved file also names the store after its folder.
            Assert.Contains("<EntrepotName>" & Path.GetFileName(_dossier) & "</EntrepotName>", File.ReadAllText(fichier))
        Finally
            If ancien Is Nothing Then File.Delete(fichier) Else File.WriteAllText(fichier, ancien)
        End Try
    End Sub

End Class
