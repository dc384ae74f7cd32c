Imports Daltatia.GOarchive.Entrepot
Imports Daltatia.GOarchive.Application

''' <summary>
''' Daltatia.GOarchive.Application's COM-callable classes behind the licence, on a store with the local territories Normandin
''' (92012) and Girardville (92025), made by Daltatia.Territoires and stored, and package GOcadastre.
''' </summary>
Public Class ApplicationTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test gets its own store and local
    ''' folders, which Dispose removes through TestStore.Supprimer.
    ''' </summary>
    Private ReadOnly _dossier As String = TestStore.NewFolder("entrepot")
    Private ReadOnly _local As String = TestStore.NewFolder("local")
    Private ReadOnly _mgr As Manager
    Private ReadOnly _paq As Paquet

    Public Sub New()
        ' The territory configuration files are made first, because the Daltatia.Territoires calls
        ' below read them.
        ConfigFiles.Create()
        ' One call per municipality makes two separate local territories under the same region,
        ' written under _local followed by a backslash.
        For Each muni In {"92012_Normandin", "92025_Girardville"}
            Call New Daltatia.Territoires.Territoires().CreationTerritoire("920_Maria-Chapdelaine", New List(Of String) From {muni}, _local & "\", "8")
        Next
        _mgr = TestStore.Ouvrir(_dossier)
        ' Every local territory the manager finds is copied into the store, so 92012 and 92025
        ' exist there for TerritoireEntrepotParCode.
        For Each t In _mgr.TerritoiresLocal
            _mgr.Store(New TerritoireEntrepot(t))
        Next
        ' The current user's role gets Edition access, which the tests below then rely on or
        ' lower.
        TestStore.Autoriser(_mgr, _mgr.Utilisateur.Role(_mgr.Connection), Role.AccesEnum.Edition)
        _paq = _mgr.PaquetParNom("GOcadastre")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is closed before the configuration files and both folders are removed.
        _mgr.Connection.Close()
        ConfigFiles.Remove()
        TestStore.Supprimer(_dossier, _local)
    End Sub

    <Fact>
    Public Sub ReceptionDecideLActionDeChaqueTerritoire()
        ' 92012 has an up-to-date copy for reading here; 92025 is in edition by another user.
        Assert.True(_mgr.CopyLocal(_mgr.TerritoireEntrepotParCode("92012"), _paq, False))
        Dim girardville = _mgr.TerritoireEntrepotParCode("92025")
        ' The third argument True takes the edition copy, as the comment above says of 92025;
        ' False took a read copy of 92012.
        Assert.True(_mgr.CopyLocal(girardville, _paq, True))
        Dim autre As New Utilisateur("autre", "Autre", False)
        _mgr.Store(autre)
        ' The edition copy is handed to the user "autre" on another workstation, so from this
        ' workstation 92025 shows as locked by Autre.
        Dim copie = _mgr.GetInfoEntrepot(girardville, _paq, _mgr.Poste).CopieEdition
        copie.IdUtilisateur = autre.IdUtilisateur
        copie.Poste = "AUTRE"
        _mgr.Store(copie)

        ' Reception opens the store that GOentrepot.xml names.
        Dim fichier = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut", "GOentrepot", "GOentrepot.xml")
        ' Nothing means the file did not exist; the Finally then deletes the file written here
        ' instead of restoring it.
        Dim ancien = If(File.Exists(fichier), File.ReadAllText(fichier), Nothing)
        Try
            ' Points Reception at the test store, with no other defined stores.
            Call New Config With {.EntrepotPath = _dossier, .DefinedEntrepots = New List(Of EntrepotDefinition)}.Save()
            Dim liste As List(Of EntrepotTerrInfo) = Nothing
            Dim lignes As String() = Nothing
            ' Answers the one FormReceptTerritoire: it keeps the window's list and each grid row
            ' as its cell values joined by "|", then closes with OK; any later modal window gets
            ' Cancel.
            Ecrans.Repondre(Sub(f As Form)
                                Dim frm = CType(f, FormReceptTerritoire)
                                liste = frm.ListeTerritoires
                                lignes = frm.dgvTerritoires.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray()
                                f.DialogResult = DialogResult.OK
                            End Sub)
            ' The codes come back in the order given: 92099 is in no store, 92025 is locked by
            ' another user so only a read update is offered, and 92012 is free so its edition copy
            ' is taken; only 92012 is available for edition.
            Assert.True(New Reception().VerifierOuvrirTerr({"92099", "92025", "92012"}, "GOcadastre"))
            Assert.Equal({EntrepotTerrActionEnum.NonDefiniEntrepot, EntrepotTerrActionEnum.RecupererMiseAJour, EntrepotTerrActionEnum.RecupererCopieEdition}, liste.Select(Function(t) t.Action).ToArray())
            Assert.Equal({False, False, True}, liste.Select(Function(t) t.DisponibleEdition).ToArray())
            Assert.Equal({"Non déterminé (92099)|Non défini dans l'entrepôt|Aucune action",
                          "Girardville (92025)|Verrouillé par Autre|Récupérer pour lecture",
                          "Normandin (92012)|Disponible pour l'édition|Récupérer pour édtion"}, lignes)

            ' With no answers, Messages and the queue are emptied and any modal window would get
            ' Cancel; the unknown package gives False without opening any window, as the empty
            ' Messages shows.
            Ecrans.Repondre()
            Assert.False(New Reception().VerifierOuvrirTerr({"92012"}, "INCONNU"))
            Assert.Empty(Ecrans.Messages)
        Finally
            If ancien Is Nothing Then File.Delete(fichier) Else File.WriteAllText(fichier, ancien)
        End Try
    End Sub

    <Fact>
    Public Sub SetupRefuseParLaLicence()
        ' The licence refuses the setup: exactly one message, MsgLicence1, is shown and answered
        ' OK, and Execute returns False.
        Ecrans.Repondre(Ecrans.Ok)
        Assert.False(New Setup().Execute(_mgr))
        Assert.Equal({Global.Daltatia.GOarchive.Application.My.Resources.MsgLicence1}, Ecrans.Messages)
    End Sub

    <Fact>
    Public Sub PublicationRefuseeAvantToutEnvoi()
        Dim normandin = _mgr.TerritoireEntrepotParCode("92012")
        Dim role = _mgr.Utilisateur.Role(_mgr.Connection)
        ' Each case pairs an access level with the only message StandardPublish shows for it; the
        ' role is changed through TestStore.Autoriser before each attempt.
        For Each cas In {(Role.AccesEnum.Exclu, Global.Daltatia.GOarchive.Application.My.Resources.MsgAucunePermission),
                         (Role.AccesEnum.Lecture, Global.Daltatia.GOarchive.Application.My.Resources.MsgPermissionLectureSeule)}
            TestStore.Autoriser(_mgr, role, cas.Item1)
            Ecrans.Repondre(Ecrans.Ok)
            Call New Basic().StandardPublish(_mgr, normandin, _paq)
            Assert.Equal({cas.Item2}, Ecrans.Messages)
        Next

        ' An edition cancelled by an administrator, as the main window's butAnnulerEdit does it.
        TestStore.Autoriser(_mgr, role, Role.AccesEnum.Edition)
        Assert.True(_mgr.CopyLocal(normandin, _paq, True))
        ' ReleaseLock with True and a reason releases the edition copy as an administrator's
        ' cancel does; publishing then gives MsgPublierEditionAnnulee.
        _mgr.GetInfoEntrepot(normandin, _paq, _mgr.Poste).CopieEdition.ReleaseLock(_mgr.Connection, True, "Annulée")
        Ecrans.Repondre(Ecrans.Ok)
        Call New Basic().StandardPublish(_mgr, normandin, _paq)
        Assert.Equal({Global.Daltatia.GOarchive.Application.My.Resources.MsgPublierEditionAnnulee}, Ecrans.Messages)
        ' No archive exists for 92012, so the refusal came before anything was sent.
        Assert.Empty(_mgr.Archives(normandin, _paq))
    End Sub

End Class
