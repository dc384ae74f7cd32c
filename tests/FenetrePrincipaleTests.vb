Imports Daltatia.GOarchive.Entrepot
Imports GOarchiveEntrepot

''' <summary>
''' 004's main window, opened behind the licence on a store the test makes.
''' </summary>
Public Class FenetrePrincipaleTests
    Implements IDisposable

    Private ReadOnly _dossier As String = TestStore.NewFolder("entrepot")
    Private ReadOnly _mgr As Manager

    Public Sub New()
        ConfigFiles.Create()
        _mgr = TestStore.Ouvrir(_dossier)
        _mgr.Config.EntrepotPath = _dossier
        _mgr.Config.DefinedEntrepots = New List(Of EntrepotDefinition) From {New EntrepotDefinition With {.EntrepotName = "Essai", .EntrepotPath = _dossier}}
        GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager = _mgr
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GOarchiveEntrepot.My.ModGOarchiveEntrepotApp.Manager = Nothing
        _mgr.Connection.Close()
        ConfigFiles.Remove()
        Directory.Delete(_dossier, True)
    End Sub

    <Fact>
    Public Sub ListeLesTerritoiresEtPaquetsQueLeRoleAtteint()
        For Each t In {("92025", "Girardville (92025)"), ("92012", "Normandin (92012)"), ("91005", "Roberval (91005)")}
            _mgr.Store(New TerritoireEntrepot(t.Item1, t.Item2, t.Item2, "\920\" & t.Item1, "8"))
        Next
        ' A user who is not an administrator, whose role reaches two territories and two packages.
        Dim moi = _mgr.Utilisateur
        moi.Administrateur = False
        _mgr.Store(moi)
        Dim role = moi.Role(_mgr.Connection)
        role.RoleTerritoires(_mgr.Connection).Init(New Territoires From {_mgr.TerritoireEntrepotParCode("92025"), _mgr.TerritoireEntrepotParCode("92012")}, Role.AccesEnum.Edition)
        For Each rp In role.RolePaquets(_mgr.Connection)
            If rp.IdPaquet <> _mgr.PaquetParNom("GOcadastre").IdPaquet And rp.IdPaquet <> _mgr.PaquetParNom("GOmatrice").IdPaquet Then rp.Acces = Role.AccesEnum.Exclu
        Next
        _mgr.Store(role)

        Using frm As New frmGOarchiveEntrepot
            frm.Show()
            Ecrans.Attendre()
            Assert.Equal({"Girardville (92025)", "Normandin (92012)"}, frm.cboTerritoire.Items.Cast(Of TerritoireEntrepot).Select(Function(t) t.AliasTerritoire).ToArray())
            Assert.Equal({"GOcadastre", "GOmatrice"}, frm.clbPaquet.Items.Cast(Of Paquet).Select(Function(p) p.NomPaquet).ToArray())
            Assert.False(frm.butGererEntrepot.Visible)
        End Using
    End Sub

End Class
