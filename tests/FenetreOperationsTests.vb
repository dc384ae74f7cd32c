Imports Daltatia.GOarchive.Application
Imports Daltatia.GOarchive.Entrepot
Imports GOarchiveEntrepot
Imports Res = GOarchiveEntrepot.My.Resources.Resources

''' <summary>
''' The operations of the main window on a territory and package, through its buttons: local
''' copies, publishes and cancelled editions, between a store and local territories made by Daltatia.Territoires.
''' Normandin (92012) is local; Girardville (92025) is in the store only.
''' </summary>
Public Class FenetreOperationsTests
    Implements IDisposable

    ''' <summary>
    ''' The store and the local root are separate folders, so each copy moves files from one to the
    ''' other.
    ''' </summary>
    Private ReadOnly _dossier As String = TestStore.NewFolder("entrepot")
    Private ReadOnly _local As String = TestStore.NewFolder("local")
    Private ReadOnly _mgr As Manager
    Private ReadOnly _terr As TerritoireEntrepot

    Public Sub New()
        ' Opens a store with Normandin as a local territory under _local.
        _mgr = TestStore.OuvrirAvecNormandin(_dossier, _local)
        ' MRC and municipality rows in InfoAdmin let the new-territory dialog show
        ' "Maria-Chapdelaine (920)" for Girardville.
        ConfigFiles.Execute("InfoAdmin", "INSERT INTO Az_ListMRC VALUES ('02', 'Saguenay', '02920', 'Maria-Chapdelaine', 25000); " &
                            "INSERT INTO Az_ListMuni VALUES ('92012', 'Normandin', 'Ville', '8', 1, 2, 3, 4); " &
                            "INSERT INTO Az_ListMuni VALUES ('92025', 'Girardville', 'Municipalité', '8', 1, 2, 3, 4)")
        TestStore.PourLaFenetre(_mgr, _dossier)
        _terr = _mgr.TerritoireEntrepotParCode("92012")
        ' Girardville is in the store only, under the MRC folder that Fichier uses.
        _mgr.Store(New TerritoireEntrepot("92025", "Girardville", "Girardville (92025)", "\920_MariaChapdelaine\92025_Girardville", "8"))
        TestStore.Autoriser(_mgr, _mgr.Utilisateur.Role(_mgr.Connection), Role.AccesEnum.Edition)
        ' Both store work files hold "entrepot", the text every copy below is checked against.
        For Each muni In {"92012_Normandin", "92025_Girardville"}
            TestStore.Ecrire(Fichier(_dossier, muni), "entrepot")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears the shared Manager so the next test's window can't pick up this store, and closes
        ' the connection before the folders are deleted.
        GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager = Nothing
        _mgr.Connection.Close()
        ConfigFiles.Remove()
        TestStore.Supprimer(_dossier, _local)
    End Sub

    ''' <summary>
    ''' The package GOcadastre's work file of a municipality ("92012_Normandin") under a root.
    ''' </summary>
    Private Shared Function Fichier(racine As String, muni As String) As String
        ' Example: for a root and "92012_Normandin" this gives
        ' root\920_MariaChapdelaine\92012_Normandin\Donnees\GOcadastre\GOtravail92012.mdb, where
        ' the first five characters are the code.
        Return Path.Combine(racine, "920_MariaChapdelaine", muni, "Donnees", "GOcadastre", "GOtravail" & muni.Substring(0, 5) & ".mdb")
    End Function

    Private Function Info() As InfoEntrepot
        ' Read again from the store on each call, so it reflects the latest operation.
        Return _mgr.GetInfoEntrepot(_terr, _mgr.PaquetParNom("GOcadastre"), _mgr.Poste)
    End Function

    ''' <summary>
    ''' The main window with the territory chosen in its combo and the first package, GOcadastre.
    ''' </summary>
    Private Shared Function Ouvrir(code As String) As frmGOarchiveEntrepot
        Dim frm As New frmGOarchiveEntrepot
        frm.Show()
        ' Waits for the shown window before a territory is chosen.
        Ecrans.Attendre()
        Choisir(frm, code)
        Return frm
    End Function

    Private Shared Sub Choisir(frm As frmGOarchiveEntrepot, code As String)
        ' First throws if no item in the combo has that code.
        frm.cboTerritoire.SelectedItem = frm.cboTerritoire.Items.Cast(Of TerritoireEntrepot).First(Function(t) t.CodeMuni = code)
    End Sub

    Private Shared Function Noter(note As String) As Action(Of Form)
        ' Given to Ecrans.Repondre as an answer, it fills the note window and confirms it.
        Return Sub(f)
                   CType(f, Daltatia.GOarchive.Application.frmNote).RichTextBox1.Text = note
                   CType(f, Daltatia.GOarchive.Application.frmNote).OK_Button.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub CopiesEnLectureEtEnEditionPuisTerritoireLocalCree()
        Dim normandin = Fichier(_local, "92012_Normandin")
        Using frm = Ouvrir("92012")
            ' No to the edition question gives a read-only copy.
            Ecrans.Repondre(Ecrans.Non)
            frm.butExecuter.PerformClick()
            ' Exactly one prompt appears, the edition question.
            Assert.Equal({Res.QuesRecupCopieEdition}, Ecrans.Messages)
            Assert.Equal("entrepot", File.ReadAllText(normandin))
            Assert.True(New FileInfo(normandin).IsReadOnly)
            Assert.Contains(String.Format(Res.FormatCopieLecturePar, "Moi"), frm.rtbInfoLocal.Text)
            ' Yes on a second run takes the edition, so the same file becomes writable and the
            ' check-out belongs to this user.
            Ecrans.Repondre(Ecrans.Oui)
            frm.butExecuter.PerformClick()
            Assert.False(New FileInfo(normandin).IsReadOnly)
            Assert.True(Info().CheckOutThisUser)

            ' With the store's option on, the copy creates the missing local territory first.
            _mgr.Options.CreationTerritoireLocal(_mgr.Connection) = True
            Choisir(frm, "92025")
            ' The answers go to the prompts in turn: Yes, then the new-territory dialog filled
            ' with the local root and the MRC folder option, then No.
            Ecrans.Repondre(Ecrans.Oui, Sub(f)
                                            Dim nouveau = CType(f, frmGOentrepotNouveauTerr)
                                            Assert.Equal("Maria-Chapdelaine (920)", nouveau.lblMRC.Text)
                                            nouveau.txtPathTerr.Text = _local
                                            nouveau.chkAjouterMRC.Checked = True
                                            nouveau.OK_Button.PerformClick()
                                        End Sub, Ecrans.Non)
            frm.butExecuter.PerformClick()
            ' With the MRC box checked, the territory lands under the MRC folder, and GetFullPath
            ' makes both sides comparable.
            Assert.Equal(Path.GetFullPath(Path.Combine(_local, "920_MariaChapdelaine", "92025_Girardville")), Path.GetFullPath(_mgr.TerritoireLocalParCode("92025").TerritoirePath))
            Assert.Equal("entrepot", File.ReadAllText(Fichier(_local, "92025_Girardville")))
        End Using
    End Sub

    <Fact>
    Public Sub PremierePublicationDiffuseePuisPublicationSansDiffusion()
        ' The option makes each publish ask whether to diffuse on the web.
        _mgr.Options.QuestionDiffusionWeb(_mgr.Connection) = True
        Dim local = Fichier(_local, "92012_Normandin")
        TestStore.Ecrire(local, "local 1")
        Using frm = Ouvrir("92012")
            ' No copy and no archive yet: the local territory's data is published.
            Ecrans.Repondre(Ecrans.Oui, Noter("Initiale"))
            frm.butPublish.PerformClick()
            ' The store's work file now holds the local text.
            Assert.Equal("local 1", File.ReadAllText(Fichier(_dossier, "92012_Normandin")))

            Ecrans.Repondre(Ecrans.Oui)
            ' An edition copy is taken before the second publish.
            frm.butExecuter.PerformClick()
            TestStore.Ecrire(local, "local 2")
            ' Released for the others, not diffused.
            Ecrans.Repondre(Ecrans.Oui, Ecrans.Non, Noter("Deuxième"))
            frm.butPublish.PerformClick()
            Assert.Equal("local 2", File.ReadAllText(Fichier(_dossier, "92012_Normandin")))
            ' The first archive was stored with GOnetMAJ -1, the second with 0.
            Assert.Equal({"Initiale|-1", "Deuxième|0"}, TestStore.Table(_mgr, "SELECT Note, GOnetMAJ FROM AzArchive ORDER BY IdArchive"))
            ' Publishing releases the edition and puts the local file back to read-only.
            Assert.Null(Info().CopieEdition)
            Assert.True(New FileInfo(local).IsReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub EditionAnnuleeParSonDetenteurPuisParUnAdministrateur()
        Dim local = Fichier(_local, "92012_Normandin")
        Using frm = Ouvrir("92012")
            Ecrans.Repondre(Ecrans.Oui)
            frm.butExecuter.PerformClick()
            TestStore.Ecrire(local, "modifié")
            ' The holder loses the changes: the store's data comes back, read-only.
            Ecrans.Repondre(Ecrans.Oui)
            frm.butAnnulerEdit.PerformClick()
            Assert.Null(Info().CopieEdition)
            Assert.Equal("entrepot", File.ReadAllText(local))
            Assert.True(New FileInfo(local).IsReadOnly)

            ' The edition now belongs to another user on another workstation.
            Ecrans.Repondre(Ecrans.Oui)
            frm.butExecuter.PerformClick()
            Dim autre As New Utilisateur("autre", "Autre", False)
            _mgr.Store(autre)
            ' The edition copy is given to another user and workstation directly in the store.
            Dim copie = Info().CopieEdition
            copie.IdUtilisateur = autre.IdUtilisateur
            copie.Poste = "AUTRE"
            _mgr.Store(copie)
            ' Moving to another package and back refreshes the window from the store.
            frm.clbPaquet.SelectedIndex = 1
            frm.clbPaquet.SelectedIndex = 0
            Ecrans.Repondre(Ecrans.Oui)
            frm.butAnnulerEdit.PerformClick()
            ' The other workstation's copy is out of edition and marked cancelled, with a note
            ' naming who cancelled it.
            Assert.Equal({"False|True|" & String.Format(Res.MsgEditionAnnulee, "Moi")}, TestStore.Table(_mgr, "SELECT Edition, EditionAnnulee, Note FROM AzCopie WHERE Poste = 'AUTRE'"))
            ' The last progress window opened reports the end and offers to close.
            Dim progression = Application.OpenForms.OfType(Of frmGOarchiveProgress).Last()
            Assert.Equal({"GOentrepôt - Traitement terminé", "Fermer"}, {progression.Text, progression.butAnnuler.Text})
        End Using
    End Sub

End Class
