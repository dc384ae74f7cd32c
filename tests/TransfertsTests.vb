Imports Daltatia.GOarchive.Entrepot

''' <summary>
''' Manager.CopyLocal, Publish and RestoreArchive between a store and a local territory made by Daltatia.Territoires,
''' with package GOcadastre: a file geodatabase and plain files.
''' </summary>
Public Class TransfertsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test has its own store folder and its own local folder.
    ''' </summary>
    Private ReadOnly _dossier As String = TestStore.NewFolder("entrepot")
    Private ReadOnly _local As String = TestStore.NewFolder("local")
    Private ReadOnly _mgr As Manager
    Private ReadOnly _terr As TerritoireEntrepot
    Private ReadOnly _paq As Paquet

    Public Sub New()
        ' The configuration files and the local Normandin territory must exist before the manager
        ' looks up the stored territory and the package.
        _mgr = TestStore.OuvrirAvecNormandin(_dossier, _local)
        _terr = _mgr.TerritoireEntrepotParCode("92012")
        _paq = _mgr.PaquetParNom("GOcadastre")
        ' These are the package's files in the store: one table file inside the geodatabase
        ' folder, two .mdb files, and a plain file under Commandes.
        TestStore.Ecrire(Entrepot("GOcadastre92012.gdb\a.gdbtable"), "gdb 1")
        TestStore.Ecrire(Entrepot("GOtravail92012.mdb"), "travail 1")
        TestStore.Ecrire(Entrepot("GOhistorique92012.mdb"), "historique 1")
        TestStore.Ecrire(Entrepot("Commandes\c1.txt"), "commande")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is closed before the folders go, and Supprimer lifts the read-only flags
        ' that CopyLocal sets.
        _mgr.Connection.Close()
        ConfigFiles.Remove()
        TestStore.Supprimer(_dossier, _local)
    End Sub

    Private Function Entrepot(fichier As String) As String
        ' Store and local copies share the same layout below their root folders.
        Return Path.Combine(_dossier, "920_MariaChapdelaine", "92012_Normandin", "Donnees", "GOcadastre", fichier)
    End Function

    Private Function Local(fichier As String) As String
        Return Path.Combine(_local, "920_MariaChapdelaine", "92012_Normandin", "Donnees", "GOcadastre", fichier)
    End Function

    Private Function Info() As InfoEntrepot
        ' The status depends on the current workstation.
        Return _mgr.GetInfoEntrepot(_terr, _paq, _mgr.Poste)
    End Function

    Private Function CopieDonnees() As String()
        Return TestStore.Table(_mgr, "SELECT Donnee, Acces FROM AzCopieDonnee ORDER BY Donnee")
    End Function

    <Fact>
    Public Sub CopieEnLecturePuisEnEdition()
        ' A read copy makes the data files read-only but leaves Commandes writable. Each entry is
        ' recorded RO, and the geodatabase counts as one entry.
        Assert.True(_mgr.CopyLocal(_terr, _paq, False))
        Assert.Equal("travail 1", File.ReadAllText(Local("GOtravail92012.mdb")))
        Assert.True(New FileInfo(Local("GOcadastre92012.gdb\a.gdbtable")).IsReadOnly)
        Assert.True(New FileInfo(Local("GOtravail92012.mdb")).IsReadOnly)
        Assert.False(New FileInfo(Local("Commandes\c1.txt")).IsReadOnly)
        Assert.False(Info().CopieLocale.Edition)
        Assert.Null(Info().CopieEdition)
        Assert.Equal({"\Donnees\GOcadastre\Commandes\c1.txt|RO", "\Donnees\GOcadastre\GOcadastre92012.gdb|RO", "\Donnees\GOcadastre\GOhistorique92012.mdb|RO", "\Donnees\GOcadastre\GOtravail92012.mdb|RO"}, CopieDonnees())

        ' Asking for edition upgrades the same copy, so Copies stays single. The data turns RW
        ' while Commandes stays RO.
        Assert.True(_mgr.CopyLocal(_terr, _paq, True))
        Assert.False(New FileInfo(Local("GOcadastre92012.gdb\a.gdbtable")).IsReadOnly)
        Assert.False(New FileInfo(Local("GOtravail92012.mdb")).IsReadOnly)
        Assert.True(Info().CheckOutThisUser)
        Assert.Equal({"\Donnees\GOcadastre\Commandes\c1.txt|RO", "\Donnees\GOcadastre\GOcadastre92012.gdb|RW", "\Donnees\GOcadastre\GOhistorique92012.mdb|RW", "\Donnees\GOcadastre\GOtravail92012.mdb|RW"}, CopieDonnees())
        Assert.Single(_mgr.Copies(_terr, _paq))
    End Sub

    <Fact>
    Public Sub EditionRefuseeQuandUnAutreUtilisateurLaTient()
        Assert.True(_mgr.CopyLocal(_terr, _paq, True))
        ' The edition now belongs to another user on another workstation.
        Dim autre As New Utilisateur("autre", "Autre", False)
        _mgr.Store(autre)
        ' The copy row is handed to another user and workstation, which simulates a lock held
        ' elsewhere.
        Dim copie = Info().CopieEdition
        copie.IdUtilisateur = autre.IdUtilisateur
        copie.Poste = "AUTRE"
        _mgr.Store(copie)

        Dim verrou As String = Nothing
        ' DataIsLocked reports the locked data, here the geodatabase, together with the holder's
        ' user name.
        AddHandler _mgr.DataIsLocked, Sub(donnee, util) verrou = donnee & "|" & util.Utilisateur
        Assert.False(_mgr.CopyLocal(_terr, _paq, True))
        Assert.Equal("\Donnees\GOcadastre\GOcadastre92012.gdb|autre", verrou)
        Assert.True(Info().CheckOutOtherUser)
        Assert.Single(_mgr.Copies(_terr, _paq))
        ' A read copy is still allowed while another user holds the edition.
        Assert.True(_mgr.CopyLocal(_terr, _paq, False))
    End Sub

    <Fact>
    Public Sub PublicationsPuisRestaurationDeLaPremiereArchive()
        Dim fini As String = Nothing
        AddHandler _mgr.CopyDone, Sub(msg) fini = msg
        Assert.True(_mgr.CopyLocal(_terr, _paq, True))
        TestStore.Ecrire(Local("GOtravail92012.mdb"), "travail 2")
        TestStore.Ecrire(Local("GOcadastre92012.gdb\a.gdbtable"), "gdb 2")
        ' The arguments are note, incremental True and GOnetMAJ Tous, which is stored as -1.
        _mgr.Publish(_terr, _paq, "Première", True, GOnetMAJEnum.Tous, False)
        Assert.Equal("Publication terminée.", fini)
        Assert.Equal("travail 2", File.ReadAllText(Entrepot("GOtravail92012.mdb")))
        Assert.Equal("gdb 2", File.ReadAllText(Entrepot("GOcadastre92012.gdb\a.gdbtable")))
        Dim premiere = Assert.Single(_mgr.Archives(_terr, _paq))
        Assert.Equal({"Première", "True", "-1"}, {premiere.Note, CStr(premiere.Incremental), CStr(CInt(premiere.GOnetMAJ))})
        ' Incremental: the unchanged history file is neither archived nor sent.
        Assert.Equal({"\Donnees\GOcadastre\GOcadastre92012.gdb", "\Donnees\GOcadastre\GOtravail92012.mdb"}, premiere.Donnees(_mgr.Connection).Select(Function(d) d.Fichier).ToArray())
        Using zip As New Ionic.Zip.ZipFile(premiere.FichierArchiveFull(_mgr))
            ' Zip entries use forward slashes relative to the territory folder, with archinfo.xml
            ' added.
            Assert.Equal({"archinfo.xml", "Donnees/GOcadastre/GOcadastre92012.gdb/a.gdbtable", "Donnees/GOcadastre/GOtravail92012.mdb"}, zip.EntryFileNames.OrderBy(Function(n) n).ToArray())
        End Using
        ' The edition is released and the local files are read-only again.
        Assert.Null(Info().CopieEdition)
        ' After publishing, the local copy counts as up to date.
        Assert.True(Info().CopieLocaleAJour)
        Assert.True(New FileInfo(Local("GOtravail92012.mdb")).IsReadOnly)
        Assert.DoesNotContain("RW", String.Join(",", CopieDonnees()))

        Assert.True(_mgr.CopyLocal(_terr, _paq, True))
        TestStore.Ecrire(Local("GOhistorique92012.mdb"), "historique 2")
        TestStore.Ecrire(Local("GOcadastre92012.gdb\a.gdbtable"), "gdb 3")
        ' In the second publish only the history file and the geodatabase changed, so they are the
        ' only data archived; Archives(0) is the newest archive.
        _mgr.Publish(_terr, _paq, "Deuxième", True, GOnetMAJEnum.Aucun, False)
        Dim deuxieme = _mgr.Archives(_terr, _paq)(0)
        Assert.Equal("Deuxième", deuxieme.Note)
        Assert.Equal({"\Donnees\GOcadastre\GOcadastre92012.gdb", "\Donnees\GOcadastre\GOhistorique92012.mdb"}, deuxieme.Donnees(_mgr.Connection).Select(Function(d) d.Fichier).ToArray())

        ' Restoring the first archive brings back the geodatabase and the work file. The history
        ' file, absent from that archive, keeps "historique 2", and the copy now points to the
        ' first archive and is no longer up to date.
        Assert.True(_mgr.RestoreArchive(_terr, _paq, premiere, False))
        Assert.Equal("gdb 2", File.ReadAllText(Local("GOcadastre92012.gdb\a.gdbtable")))
        Assert.Equal("travail 2", File.ReadAllText(Local("GOtravail92012.mdb")))
        Assert.Equal("historique 2", File.ReadAllText(Local("GOhistorique92012.mdb")))
        Assert.True(New FileInfo(Local("GOcadastre92012.gdb\a.gdbtable")).IsReadOnly)
        Assert.Equal(premiere.IdArchive, Info().CopieLocale.IdArchive)
        Assert.False(Info().CopieLocaleAJour)
        ' The restore left no archive open: each one can be opened alone.
        For Each arch In {premiere, deuxieme}
            ' FileShare.None fails if the restore still holds the zip open.
            Using New FileStream(arch.FichierArchiveFull(_mgr), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CopieAnnuleeLaisseLesFichiersLocauxInchanges()
        Assert.True(_mgr.CopyLocal(_terr, _paq, False))
        Dim dateCopie = Info().CopieLocale.DateCopie
        TestStore.Ecrire(Entrepot("GOtravail92012.mdb"), "travail 2")
        TestStore.Ecrire(Entrepot("GOcadastre92012.gdb\a.gdbtable"), "gdb 2")
        Dim fichiers = 0
        ' Setting the ByRef cancel on the third progress event stops the copy.
        AddHandler _mgr.CopyProgress, Sub(msg As String, ByRef cancel As Boolean)
                                          fichiers += 1
                                          cancel = fichiers = 3
                                      End Sub

        ' A cancelled copy returns False and leaves the old read-only files in place, with no
        ' .garc leftovers and the same DateCopie.
        Assert.False(_mgr.CopyLocal(_terr, _paq, False))
        Assert.Equal("gdb 1", File.ReadAllText(Local("GOcadastre92012.gdb\a.gdbtable")))
        Assert.Equal("travail 1", File.ReadAllText(Local("GOtravail92012.mdb")))
        Assert.True(New FileInfo(Local("GOtravail92012.mdb")).IsReadOnly)
        Assert.Empty(Directory.GetFileSystemEntries(Local(""), "*.garc", SearchOption.AllDirectories))
        Assert.Equal(dateCopie, Info().CopieLocale.DateCopie)
    End Sub

End Class
