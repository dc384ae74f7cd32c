Imports Daltatia.GOarchive.Entrepot
Imports GOarchiveEntrepot
Imports Res = GOarchiveEntrepot.My.Resources.Resources

''' <summary>
''' The main window behind the licence: the copies and archives tabs, and the package menu, on a
''' store with the local territory Normandin made by Daltatia.Territoires.
''' </summary>
Public Class OngletsTests
    Implements IDisposable

    Private ReadOnly _dossier As String = TestStore.NewFolder("entrepot")
    Private ReadOnly _local As String = TestStore.NewFolder("local")
    Private ReadOnly _mgr As Manager
    Private ReadOnly _terr As TerritoireEntrepot
    Private ReadOnly _paq As Paquet

    Public Sub New()
        _mgr = TestStore.OuvrirAvecNormandin(_dossier, _local)
        _terr = _mgr.TerritoireEntrepotParCode("92012")
        _paq = _mgr.PaquetParNom("GOcadastre")
        ' The store's work file for Normandin starts as "travail 1".
        TestStore.Ecrire(Path.Combine(_dossier, "920_MariaChapdelaine", "92012_Normandin", "Donnees", "GOcadastre", "GOtravail92012.mdb"), "travail 1")
        TestStore.PourLaFenetre(_mgr, _dossier)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager = Nothing
        _mgr.Connection.Close()
        ConfigFiles.Remove()
        TestStore.Supprimer(_dossier, _local)
    End Sub

    Private Function Local(fichier As String) As String
        ' Builds a path under the local Normandin territory.
        Return Path.Combine(_local, "920_MariaChapdelaine", "92012_Normandin", fichier)
    End Function

    ''' <summary>
    ''' Picks the combo's first entry whose text holds nom, as a user does.
    ''' </summary>
    Private Shared Function Choisir(cbo As ComboBox, nom As String, grille As DataGridView) As Integer
        ' FindIndex gives -1 when nothing matches, which leaves the combo with no selection, and
        ' the row count is read after the selection has applied the filter.
        cbo.SelectedIndex = cbo.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString().Contains(nom))
        Return grille.Rows.Count
    End Function

    Private Shared Sub Selectionner(grille As DataGridView, ligne As Integer)
        ' Clears the selection first so that exactly one row is selected.
        grille.ClearSelection()
        grille.Rows(ligne).Selected = True
    End Sub

    Private Function GOnet(arch As Archive) As Integer
        ' The raw GOnetMAJ column of the archive, read straight from AzArchive.
        Return CInt(TestStore.Table(_mgr, "SELECT GOnetMAJ FROM AzArchive WHERE IdArchive = " & arch.IdArchive)(0))
    End Function

    <Fact>
    Public Sub CopiesEtArchivesAvecLeursFiltresEtActions()
        ' Two publishes, the first one not for the web and put down to another user, who also has a copy.
        _mgr.Store(New TerritoireEntrepot("92025", "Girardville", "Girardville (92025)", "\920_MariaChapdelaine\92025_Girardville", "8"))
        Dim autre As New Utilisateur("autre", "Autre", False)
        _mgr.Store(autre)
        For Each note In {"Première", "Seconde"}
            ' Each pass takes an edition copy, changes the local file and publishes it with a
            ' note, the first with Non and the second with Tous.
            _mgr.CopyLocal(_terr, _paq, True)
            TestStore.Ecrire(Local("Donnees\GOcadastre\GOtravail92012.mdb"), "travail " & note)
            _mgr.Publish(_terr, _paq, note, True, If(note = "Première", GOnetMAJEnum.Non, GOnetMAJEnum.Tous), False)
        Next
        Dim premiere = _mgr.Archives(_terr, _paq).Single(Function(a) a.Note = "Première")
        ' The first archive is put down to the other user and written through its own Store.
        premiere.IdUtilisateur = autre.IdUtilisateur
        premiere.Store(_mgr.Connection)
        ' A copy on the AUTRE workstation for the other user.
        _mgr.Store(New Copie(_mgr.Connection, _terr, _paq, "AUTRE") With {.IdUtilisateur = autre.IdUtilisateur, .DateCopie = Now})

        ' A recording explorer first on PATH.
        Dim bin = TestStore.NewFolder("bin")
        Dim appels = Path.Combine(bin, "appels")
        ' A shell script named explorer that appends each of its arguments, one per line, to the
        ' calls file.
        File.WriteAllText(Path.Combine(bin, "explorer"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" >> '" & appels & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "explorer")).WaitForExit()
        Dim path0 = Environment.GetEnvironmentVariable("PATH")
        ' Put first on PATH, with ":" as the separator, so the window's explorer calls reach the
        ' script.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & path0)
        Try
            Using frm As New frmGOarchiveEntrepot
                frm.Show()
                Ecrans.Attendre()
                ' Sorting by code leaves no territory chosen: the tabs then list every territory.
                frm.ParCodeToolStripMenuItem.PerformClick()
                frm.TabControl1.SelectedIndex = 1
                ' Both copies are listed while no territory is chosen.
                Assert.Equal(2, frm.dgvCopies.Rows.Count)
                ' The filters add up: the user filter leaves one copy, and GOmatrice on top of it
                ' leaves none until the filters are cleared.
                Assert.Equal(1, Choisir(frm.cboCopieUtilFiltre, "Autre", frm.dgvCopies))
                Assert.Equal(0, Choisir(frm.cboCopiePaqFiltre, "GOmatrice", frm.dgvCopies))
                frm.butCopieAnnulerFiltre.PerformClick()
                Assert.Equal(0, Choisir(frm.cboCopieTerrFiltre, "Girardville", frm.dgvCopies))

                frm.TabControl1.SelectedIndex = 2
                Assert.Equal(2, frm.dgvArchives.Rows.Count)
                Assert.Equal(1, Choisir(frm.cboArchiveUtilFiltre, "Autre", frm.dgvArchives))
                Assert.Equal(0, Choisir(frm.cboArchivePaqFiltre, "GOmatrice", frm.dgvArchives))
                frm.butArchiveAnnulerFiltre.PerformClick()
                Assert.Equal(0, Choisir(frm.cboArchiveTerrFiltre, "Girardville", frm.dgvArchives))
                Choisir(frm.cboArchiveTerrFiltre, "Normandin", frm.dgvArchives)
                ' The third entry of the GOnet filter keeps only "Seconde", the archive published
                ' with Tous.
                frm.cboArchiveGOnetFiltre.SelectedIndex = 2
                Assert.Equal("Seconde", Assert.Single(frm.dgvArchives.Rows.Cast(Of DataGridViewRow)).DataBoundItem.Note)
                frm.cboArchiveGOnetFiltre.SelectedIndex = 0

                ' The first archive (the grid's second row): details, web diffusion then its cancel.
                Dim details As String = Nothing
                ' The archives are newest first, so row 1 is "Première".
                Selectionner(frm.dgvArchives, 1)
                ' Captures the details text and closes the window without action.
                Ecrans.Repondre(Sub(f)
                                    details = CType(f, frmGoarchiveDetails).rtbInfo.Text
                                    f.DialogResult = DialogResult.Cancel
                                End Sub)
                frm.butDetails.PerformClick()
                Assert.Contains("Première", details)
                ' The details give the archive's file path with its backslashes.
                Assert.Contains("\Donnees\GOcadastre\GOtravail92012.mdb", details)
                Ecrans.Repondre(Ecrans.Oui)
                frm.butDiffuser.PerformClick()
                ' Diffusing this archive asks QuesDiffuserAutreArchive once, and Yes marks it
                ' AMettreAJour.
                Assert.Equal({Res.QuesDiffuserAutreArchive}, Ecrans.Messages)
                Assert.Equal(CInt(GOnetMAJEnum.AMettreAJour), GOnet(premiere))
                Selectionner(frm.dgvArchives, 1)
                frm.butAnnulerDiffusion.PerformClick()
                ' Cancelling the diffusion marks the archive Annulee.
                Assert.Equal(CInt(GOnetMAJEnum.Annulee), GOnet(premiere))

                ' Restore, show, then delete its file.
                Selectionner(frm.dgvArchives, 1)
                Ecrans.Repondre(Ecrans.Oui)
                frm.butRestaurer.PerformClick()
                ' Restore writes the archive's content back over the local file.
                Assert.Equal("travail Première", File.ReadAllText(Local("Donnees\GOcadastre\GOtravail92012.mdb")))
                ' First explorer call, on the archive's file.
                frm.butAfficher.PerformClick()
                Ecrans.Repondre(Ecrans.Oui, Ecrans.Ok)
                frm.butSupprimer.PerformClick()
                ' Delete asks first, then confirms.
                Assert.Equal({Res.QuesSuppressionArchive, Res.MsgArchiveSupprimee}, Ecrans.Messages)
                Assert.False(File.Exists(premiere.FichierArchiveFull(_mgr)))

                frm.TabControl1.SelectedIndex = 0
                frm.cboTerritoire.SelectedIndex = 0
                ' Second explorer call, on the local territory's folder.
                frm.butOuvrirTerrLocal.PerformClick()
                ' The two paths reach explorer whole, backslashes included.
                Dim attendus = {"/e,/open," & premiere.FichierArchiveFull(_mgr), "/e,/open," & _mgr.TerritoireLocalParCode("92012").TerritoirePath}
                ' The script runs in its own process, so this polls up to 200 times 20 ms, about 4
                ' s, for both lines.
                For i = 1 To 200
                    If File.Exists(appels) AndAlso File.ReadAllLines(appels).Length = 2 Then Exit For
                    Threading.Thread.Sleep(20)
                Next
                Assert.Equal(attendus, File.ReadAllLines(appels))
            End Using
        Finally
            ' PATH is restored and the fake explorer removed even when an assert fails.
            Environment.SetEnvironmentVariable("PATH", path0)
            Directory.Delete(bin, True)
        End Try
    End Sub

    <Fact>
    Public Sub MenuDuPaquetCreeLaStructureEtMontreLeJeuDeDonnees()
        Using frm As New frmGOarchiveEntrepot
            frm.Show()
            Ecrans.Attendre()
            ' Selects GOdossier by name.
            frm.clbPaquet.SelectedIndex = frm.clbPaquet.Items.Cast(Of Paquet).ToList().FindIndex(Function(p) p.NomPaquet = "GOdossier")
            Assert.False(Directory.Exists(Local("Sources\DossierPropriete")))
            Ecrans.Repondre(Ecrans.Ok)
            ' Create structure makes the package's folders under the local territory and reports
            ' it in one message.
            frm.ctxMenuCreateStructureMenuItem.PerformClick()
            Assert.Equal({String.Format(Res.MsgStructureCreee, "GOdossier")}, Ecrans.Messages)
            Assert.True(Directory.Exists(Local("Sources\DossierPropriete")))
            Assert.True(Directory.Exists(Local("Rapports\GOdossier")))

            Dim texte As String = Nothing
            Ecrans.Repondre(Sub(f)
                                texte = CType(f, FormInfoPaquet).rtbInfo.Text
                                f.DialogResult = DialogResult.Cancel
                            End Sub)
            ' The dataset view lists the package's read-write filters, and the test captures its
            ' text and then cancels the window.
            frm.VoirLeJeuDeDonnéesToolStripMenuItem.PerformClick()
            Assert.Contains("Filtre(s) des données en lecture-écriture", texte)
            Assert.Contains("Sources\DossierPropriete\GOdossierSources*.gdb", texte)
        End Using
    End Sub

End Class
