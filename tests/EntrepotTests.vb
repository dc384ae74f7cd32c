Imports Daltatia.GOarchive.Entrepot

''' <summary>
''' The store manager of Daltatia.GOarchive.Entrepot on stores the tests make.
''' </summary>
Public Class EntrepotTests
    Implements IDisposable

    ''' <summary>
    ''' Each fact gets its own store folder, because xUnit builds a new instance of the class for
    ''' every test and calls Dispose after it, so no state passes between facts.
    ''' </summary>
    Private ReadOnly _dossier As String = TestStore.NewFolder("entrepot")

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The delete is recursive because the store leaves its database and its folders under
        ' _dossier, and it runs once after each fact.
        Directory.Delete(_dossier, True)
    End Sub

    <Fact>
    Public Sub CreateDatabaseEtInititializeMettentLeSchemaAJourUneFois()
        ' The model store was made by CreateDatabase then Inititialize on an empty folder.
        Dim mgr = TestStore.Ouvrir(_dossier, False)
        ' On a fresh store the schema ends at step 24, the highest number in the list below.
        Assert.Equal(24, mgr.SchemaVersion)
        ' Steps 12 and 14 to 21 have no row: AzSchemaInfo holds only the steps this store ran, not
        ' a continuous range, so the number of rows is not the version.
        Dim versions = "1,2,3,4,5,6,7,8,9,10,11,13,22,23,24".Split(","c)
        ' TestStore.Table gives one string per row with the columns joined by "|", as the expected
        ' values here show.
        Assert.Equal(versions, TestStore.Table(mgr, "SELECT Version FROM AzSchemaInfo ORDER BY Version"))
        ' Five packages, numbered 1 to 5 by Ordre, and each one is incremental.
        Assert.Equal({"GOcadastre|1|True", "GOmatrice|2|True", "RoleFoncier|3|True", "GOdossier|4|True", "GOurbanisme|5|True"},
                     TestStore.Table(mgr, "SELECT NomPaquet, Ordre, Incremental FROM AzPaquet ORDER BY Ordre"))
        ' Step 5 moved the orders folder out of GOmatrice and forced it writable in GOcadastre.
        Assert.Equal({"GOcadastre|RO|True"}, TestStore.Table(mgr, "SELECT NomPaquet, AccesDonnee, ForcerRW FROM AzPaquet INNER JOIN AzPaquetDonnee ON AzPaquet.IdPaquet = AzPaquetDonnee.IdPaquet WHERE FiltreDonnee LIKE '%Commandes%'"))
        ' A fresh store has exactly one role, the default one.
        Assert.Equal("Rôle par défaut", Assert.Single(mgr.Roles).NomRole)

        Dim tables = {"AzSchemaInfo", "AzPaquet", "AzPaquetDonnee", "AzRole", "AzRolePaquet", "AzOptions"}
        ' Each table's whole content becomes one string, so any added, lost or changed row shows
        ' up in the comparison.
        Dim avant = tables.Select(Function(t) String.Join(";", TestStore.Table(mgr, "SELECT * FROM " & t))).ToArray()
        ' Inititialize runs again on a store already at step 24, and it must reapply no step and
        ' insert no duplicate row.
        mgr.Inititialize(_dossier)
        Assert.Equal(avant, tables.Select(Function(t) String.Join(";", TestStore.Table(mgr, "SELECT * FROM " & t))).ToArray())

        ' A subfolder that doesn't exist has no database, and xUnit's Assert.Throws(Of Exception)
        ' requires the exact type Exception, not a subclass of it.
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New Manager().Inititialize(Path.Combine(_dossier, "vide")))
        Assert.StartsWith("La base de données de l'entrepôt est introuvable ou inacessible", ex.Message)

        ' A store from before step 23, opened again while its user, with no role yet, is logged in:
        ' the step gives every user, the logged-in one too, the new default role.
        mgr.Store(New Utilisateur(mgr.NomUtilisateur, "Moi", True))
        ' The user just stored has no role yet, so Role returns Nothing.
        Assert.Null(mgr.Utilisateur.Role(mgr.Connection))
        ' These queries undo step 23 on the open store: they drop AzRolePaquet, take Acces off
        ' AzRoleTerritoire, restore the per-package columns on AzRole and delete row 23 so that
        ' the step counts as pending.
        For Each requete In {"DROP TABLE AzRolePaquet", "ALTER TABLE AzRoleTerritoire DROP COLUMN Acces", "ALTER TABLE AzRole ADD COLUMN AccesGOcadastre TEXT(2)",
                         "ALTER TABLE AzRole ADD COLUMN AccesGOmatrice TEXT(2)", "DELETE FROM AzSchemaInfo WHERE Version = 23"}
            Dim cmd = mgr.Connection.CreateCommand()
            cmd.CommandText = requete
            cmd.ExecuteNonQuery()
        Next
        ' Step 23 runs again, this time on the rebuilt older schema.
        mgr.Inititialize(_dossier)
        ' AzUtilisateur holds one row, and its IdRole is the role now returned for the logged-in
        ' user.
        Assert.Equal(TestStore.Table(mgr, "SELECT IdRole FROM AzUtilisateur"), {CStr(mgr.Utilisateur.Role(mgr.Connection).IdRole)})
    End Sub

    <Fact>
    Public Sub UtilisateursRolesTerritoiresEtPaquetsSontEnregistresRelusEtSupprimes()
        Dim mgr = TestStore.Ouvrir(_dossier)
        Dim t1 As New TerritoireEntrepot("92012", "Normandin", "Normandin (92012)", "\920\92012_Normandin", "8")
        Dim t2 As New TerritoireEntrepot("92025", "Girardville", "Girardville (92025)", "\920\92025_Girardville", "8")
        mgr.Store(t1)
        mgr.Store(t2)
        ' The territories come back in CodeMuni order.
        Assert.Equal({"92012", "92025"}, mgr.TerritoiresEntrepot.Select(Function(t) t.CodeMuni).ToArray())
        ' t1.IdTerritoire is read after Store, so Store writes the new key back onto the object.
        Assert.Equal("\920\92012_Normandin", mgr.TerritoireEntrepot(t1.IdTerritoire).DossierTerritoire)
        Assert.Equal("Girardville", mgr.TerritoireEntrepotParCode("92025").NomTerritoire)

        ' The name is given in lower case and is still found, and it is read back below in its
        ' stored case.
        Dim cadastre = mgr.PaquetParNom("gocadastre")
        cadastre.Description = "Cadastre"
        ' Its filters, loaded, are written back as they were, the forced writable one too.
        Dim filtres = Function(p As Paquet) p.Donnees(mgr.Connection).Select(Function(d) d.Fichier & "|" & d.Edition & "|" & d.ForcerRW).ToArray()
        Dim avant = filtres(cadastre)
        mgr.Store(cadastre)
        Assert.Equal("Cadastre", mgr.PaquetParNom("GOcadastre").Description)
        Assert.Equal(avant, filtres(mgr.PaquetParNom("GOcadastre")))
        ' The orders folder is not in edition yet is forced writable, as step 5 left it.
        Assert.Contains("Donnees\GOcadastre\Commandes\*.*|False|True", avant)
        Dim matrice = mgr.PaquetParNom("GOmatrice")

        ' The current user's role: every package, territory 1 only, read-only.
        Dim role = mgr.Utilisateur.Role(mgr.Connection)
        ' The role reaches t1 only, in Lecture, and t2 gets no right.
        role.RoleTerritoires(mgr.Connection).Init(New Territoires From {t1}, Role.AccesEnum.Lecture)
        ' GOmatrice is excluded, and the other packages keep the access the role already had.
        role.RolePaquets(mgr.Connection).First(Function(rp) rp.IdPaquet = matrice.IdPaquet).Acces = Role.AccesEnum.Exclu
        mgr.Store(role)
        ' A right deleted then stored again is a new row of the same role.
        Dim droitPaquet = role.RolePaquets(mgr.Connection).First(Function(rp) rp.IdPaquet = cadastre.IdPaquet)
        Dim droitTerritoire = role.RoleTerritoires(mgr.Connection).First(Function(rt) rt.IdTerritoire = t1.IdTerritoire)
        ' Both rights are typed as IArchiveDbObject so they go through the same Delete and Store,
        ' and the checks below find each one by its key after the store, with its role and access
        ' unchanged.
        For Each droit As IArchiveDbObject In {droitPaquet, droitTerritoire}
            mgr.Delete(droit)
            mgr.Store(droit)
        Next
        ' This package right of the current role is stored as "RW".
        Assert.Equal({role.IdRole & "|RW"}, TestStore.Table(mgr, "SELECT IdRole, Acces FROM AzRolePaquet WHERE IdRolePaquet = " & droitPaquet.IdRolePaquet))
        ' Lecture on a territory is stored as "RO".
        Assert.Equal({role.IdRole & "|RO"}, TestStore.Table(mgr, "SELECT IdRole, Acces FROM AzRoleTerritoire WHERE IdRoleTerritoire = " & droitTerritoire.IdRoleTerritoire))
        ' A second Manager on the same folder sees only what was written to the store, not the
        ' objects above.
        Dim relu = New Manager()
        relu.Inititialize(_dossier)
        Dim roleRelu = relu.Utilisateur.Role(relu.Connection)
        ' Access combines territory and package: t1 in Lecture with cadastre gives LectureSeule,
        ' t2 outside the role gives Aucun, and the excluded GOmatrice gives None even on t1.
        Assert.Equal(Role.AccesEnum.LectureSeule, roleRelu.GetAcces(relu.Connection, t1, cadastre))
        Assert.Equal(Role.AccesEnum.Aucun, roleRelu.GetAcces(relu.Connection, t2, cadastre))
        Assert.Equal(Role.AccesEnum.None, roleRelu.GetAcces(relu.Connection, t1, matrice))
        ' With True the lists keep only what the role reaches, and with False all five packages
        ' remain.
        Assert.Equal({"92012"}, relu.TerritoiresEntrepot(True).Select(Function(t) t.CodeMuni).ToArray())
        Assert.DoesNotContain("GOmatrice", relu.Paquets(True).Select(Function(p) p.NomPaquet))
        Assert.Equal(5, relu.Paquets(False).Count)

        ' A second user with a role of its own, every level stored as it was given.
        Dim editeur As New Role("Éditeur")
        ' Every package is set to Edition for the new role.
        editeur.RolePaquets(mgr.Connection).Init(mgr.Paquets, Role.AccesEnum.Edition)
        editeur.RoleTerritoires(mgr.Connection).Init(New Territoires From {t1}, Role.AccesEnum.Administration)
        ' The second Init adds t2 next to t1 without removing it, as the reads below show.
        editeur.RoleTerritoires(mgr.Connection).Init(New Territoires From {t2}, Role.AccesEnum.Consult)
        mgr.Store(editeur)
        Dim autre As New Utilisateur("autre", "Autre Personne", False)
        ' The role is set on the object, without a connection, before the user is stored.
        autre.Role(Nothing, False) = editeur
        mgr.Store(autre)

        ' Ordinal order compares code points, so "Rôle par défaut" (R) comes before "Éditeur" (É
        ' is above every ASCII letter).
        Assert.Equal({"Rôle par défaut", "Éditeur"}, mgr.Roles.Select(Function(r) r.NomRole).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())
        ' The user is looked up by login, then by the id that lookup returns.
        Dim autreRelu = mgr.Utilisateur("autre")
        Assert.Equal("Autre Personne", mgr.Utilisateur(autreRelu.IdUtilisateur).NomUtilisateur)
        Dim editeurRelu = autreRelu.Role(mgr.Connection)
        ' Edition on the package with Administration on the territory gives LectureEcriture, and
        ' with Consult it gives Lecture.
        Assert.Equal(Role.AccesEnum.LectureEcriture, editeurRelu.GetAcces(mgr.Connection, t1, cadastre))
        Assert.Equal(Role.AccesEnum.Lecture, editeurRelu.GetAcces(mgr.Connection, t2, cadastre))
        Assert.Equal({"Autre Personne", "Moi"}, mgr.Utilisateurs.Select(Function(u) u.NomUtilisateur).OrderBy(Function(n) n).ToArray())

        ' The user is deleted first, then the role it used, then territory 2.
        mgr.Delete(autreRelu)
        mgr.Delete(editeurRelu)
        mgr.Delete(t2)
        Assert.Null(mgr.Utilisateur("autre"))
        Assert.Equal({"Rôle par défaut"}, mgr.Roles.Select(Function(r) r.NomRole).ToArray())
        Assert.Equal({"92012"}, mgr.TerritoiresEntrepot.Select(Function(t) t.CodeMuni).ToArray())
        ' Deleting the role took its territory rights with it, and the id is still readable on the
        ' object after the delete.
        Assert.Empty(TestStore.Table(mgr, "SELECT * FROM AzRoleTerritoire WHERE IdRole = " & editeurRelu.IdRole))
    End Sub

    <Fact>
    Public Sub OptionsEtProfilSontEnregistresEtRelus()
        Dim mgr = TestStore.Ouvrir(_dossier)
        Dim options = mgr.Options
        ' The setters take the connection and write at once, while the getters below read without
        ' one.
        options.QuestionDiffusionWeb(mgr.Connection) = True
        options.AdminiRequisDiffusionWeb(mgr.Connection) = True
        options.CreationTerritoireLocal(mgr.Connection) = True
        Dim profil = mgr.Utilisateur.ProfilParametres(mgr.Connection)
        profil.PaquetIsVisible("GOmatrice") = False
        ' A package whose name begins another's has an entry of its own.
        profil.PaquetIsVisible("GO") = True
        profil.DeleteAfterPublish = True
        profil.LastCodemuni = "92012"
        ' The profile's changes reach the store only through Store.
        profil.Store(mgr.Connection)

        Dim relu As New Manager
        relu.Inititialize(_dossier)
        Dim optionsRelues = relu.Options
        Assert.True(optionsRelues.QuestionDiffusionWeb AndAlso optionsRelues.AdminiRequisDiffusionWeb AndAlso optionsRelues.CreationTerritoireLocal)
        ' The two web options show on every package, whose GOnetMAJ and GOnetMAJAdminRequis both
        ' read True.
        Assert.All(relu.Paquets, Sub(p) Assert.True(p.GOnetMAJ AndAlso p.GOnetMAJAdminRequis))
        ' Turning the question off writes through, so a fresh Options and fresh packages both read
        ' False.
        optionsRelues.QuestionDiffusionWeb(relu.Connection) = False
        Assert.False(relu.Options.QuestionDiffusionWeb)
        Assert.All(relu.Paquets, Sub(p) Assert.False(p.GOnetMAJ))

        Dim profilRelu = relu.Utilisateur.ProfilParametres(relu.Connection)
        Assert.False(profilRelu.PaquetIsVisible("GOmatrice"))
        ' GOcadastre was never set and reads as visible.
        Assert.True(profilRelu.PaquetIsVisible("GOcadastre"))
        Assert.True(profilRelu.DeleteAfterPublish)
        Assert.Equal("92012", profilRelu.LastCodemuni)
        ' VisiblePaquets drops the hidden GOmatrice from the package list.
        Assert.DoesNotContain("GOmatrice", profilRelu.VisiblePaquets(relu.Paquets).Select(Function(p) p.NomPaquet))

        ' Options missing from the store are created at their first set, once, and the list reads them.
        Dim vider = relu.Connection.CreateCommand()
        vider.CommandText = "DELETE FROM AzOptions"
        vider.ExecuteNonQuery()
        Dim sansOptions = relu.Options
        ' There are two passes: the first set inserts each missing option and the second must
        ' update it rather than add a row, so three rows remain.
        For i = 1 To 2
            sansOptions.QuestionDiffusionWeb(relu.Connection) = True
            sansOptions.AdminiRequisDiffusionWeb(relu.Connection) = True
            sansOptions.CreationTerritoireLocal(relu.Connection) = True
        Next
        Assert.True(sansOptions.QuestionDiffusionWeb AndAlso sansOptions.AdminiRequisDiffusionWeb AndAlso sansOptions.CreationTerritoireLocal)
        Assert.Equal(3, TestStore.Table(relu, "SELECT NomOption FROM AzOptions").Length)
    End Sub

    <Fact>
    Public Sub GetInfoEntrepotDonneLEtatDesCopiesEtDesArchives()
        Dim mgr = TestStore.Ouvrir(_dossier)
        Dim terr As New TerritoireEntrepot("92012", "Normandin", "Normandin (92012)", "\920\92012_Normandin", "8")
        mgr.Store(terr)
        Dim paq = mgr.PaquetParNom("GOcadastre")
        Dim autre As New Utilisateur("autre", "Autre", False)
        mgr.Store(autre)

        ' With no archive and no copy there is no last archive, and every flag is False.
        Dim vide = mgr.GetInfoEntrepot(terr, paq, mgr.Poste)
        Assert.Null(vide.DerniereArchive)
        Assert.False(vide.CopieLocaleAJour Or vide.CheckOutThisUser Or vide.CheckOutOtherUser)

        Dim jour As New Date(2026, 12, 1, 10, 0, 0)
        ' An archive by the other user, then this user's copy one hour later on this workstation.
        mgr.Store(New Archive With {.IdTerritoire = terr.IdTerritoire, .IdUtilisateur = autre.IdUtilisateur, .NomPaquet = "GOcadastre", .DateArchive = jour, .GOnetMAJ = GOnetMAJEnum.Tous})
        mgr.Store(New Copie With {.IdTerritoire = terr.IdTerritoire, .IdUtilisateur = mgr.Utilisateur.IdUtilisateur, .Poste = mgr.Poste, .NomPaquet = "GOcadastre", .DateCopie = jour.AddHours(1)})
        Dim aJour = mgr.GetInfoEntrepot(terr, paq, mgr.Poste)
        ' The copy is newer than the last archive, so it is up to date, and since it is not in
        ' edition CopieEdition stays Nothing.
        Assert.True(aJour.CopieLocaleAJour)
        Assert.Null(aJour.CopieEdition)

        ' A newer archive at +2 h passes the local copy at +1 h, and the other user's edition copy
        ' at +3 h is on another workstation.
        mgr.Store(New Archive With {.IdTerritoire = terr.IdTerritoire, .IdUtilisateur = mgr.Utilisateur.IdUtilisateur, .NomPaquet = "GOcadastre", .DateArchive = jour.AddHours(2)})
        mgr.Store(New Copie With {.IdTerritoire = terr.IdTerritoire, .IdUtilisateur = autre.IdUtilisateur, .Poste = "AUTRE", .NomPaquet = "GOcadastre", .DateCopie = jour.AddHours(3), .Edition = True})
        Dim info = mgr.GetInfoEntrepot(terr, paq, mgr.Poste)
        Assert.Equal(jour.AddHours(2), info.DerniereArchive.DateArchive.Value)
        ' The local copy is now older than the last archive, so it is no longer up to date.
        Assert.False(info.CopieLocaleAJour)
        Assert.Equal("AUTRE", info.CopieEdition.Poste)
        Assert.True(info.CheckOutOtherUser)
        Assert.False(info.CheckOutThisUser)
        ' CopieLocale is the copy on this workstation, whoever holds the edition.
        Assert.Equal(mgr.Poste, info.CopieLocale.Poste)

        Assert.Equal(2, mgr.Copies(terr, paq).Count)
        ' Nothing for territory and package means no filter on them, so the user filter alone
        ' keeps the AUTRE copy.
        Assert.Equal("AUTRE", Assert.Single(mgr.Copies(Nothing, Nothing, autre)).Poste)
        ' Archives come newest first.
        Assert.Equal({jour.AddHours(2), jour}, mgr.Archives(terr, paq).Select(Function(a) a.DateArchive.Value).ToArray())
        Assert.Equal(jour, Assert.Single(mgr.Archives(terr, paq, autre)).DateArchive.Value)
        ' Only the archive stored with Tous matches the AMettreAJour filter, and the one stored
        ' without a GOnetMAJ value does not.
        Assert.Equal(jour, Assert.Single(mgr.Archives(Nothing, Nothing, Nothing, GOnetMAJEnum.AMettreAJour)).DateArchive.Value)
        Assert.Empty(mgr.Archives(Nothing, mgr.PaquetParNom("GOmatrice")))
    End Sub

    <Fact>
    Public Sub ConfigSauveEtRelitGOentrepot()
        ' Save writes this machine-wide file, so the test keeps its old content and puts it back
        ' in Finally.
        Dim fichier = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut", "GOentrepot", "GOentrepot.xml")
        Dim ancien = If(File.Exists(fichier), File.ReadAllText(fichier), Nothing)
        Try
            ' _dossier is not among the defined stores.
            Dim cfg As New Config With {.EntrepotPath = _dossier, .DefinedEntrepots = New List(Of EntrepotDefinition) From {New EntrepotDefinition With {.EntrepotName = "Autre", .EntrepotPath = "/autre"}}}
            cfg.Save()
            Dim relu As New Config
            relu.Load()
            Assert.Equal(_dossier, relu.EntrepotPath)
            ' The current store, missing from the defined ones, is added under its folder's name.
            Assert.Equal({"Autre|/autre", Path.GetFileName(_dossier) & "|" & _dossier}, relu.DefinedEntrepots.Select(Function(d) d.EntrepotName & "|" & d.EntrepotPath).ToArray())
        Finally
            ' The file is deleted when none existed before the test.
            If ancien Is Nothing Then File.Delete(fichier) Else File.WriteAllText(fichier, ancien)
        End Try
    End Sub

End Class
