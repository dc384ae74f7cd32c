Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' Liste de données dans l'entrepôt
''' </summary>
''' <remarks></remarks>
<ComClass(Donnees.ClassId, Donnees.InterfaceId, Donnees.EventsId)> Public Class Donnees
    Inherits List(Of Donnee)

    ''' <summary>
    ''' These GUIDs identify the class to COM clients, so a change requires those clients to be
    ''' registered again.
    ''' </summary>
    Public Const ClassId As String = "73129887-b8e1-4b0c-af71-179ee5b71088"
    Public Const InterfaceId As String = "61a44916-7ab4-4b33-b25f-7ba305a07bf2"
    Public Const EventsId As String = "daae89bc-cdc2-4eec-b809-2a05451ce59f"

    Private Const _fileGdbLockExtension As String = ".lock"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructeur pour ajout en lecture seule de toutes les données contenues dans le répertoire et sous-répertoires
    ''' </summary>
    ''' <param name="dir"></param>
    Public Sub New(dir As String)
        ' A missing folder gives an empty list. Every entry is added in read mode with
        ' ForcerRW off.
        If Directory.Exists(dir) Then
            Dim subFiles As String() = Directory.GetFiles(dir)
            For Each item As String In subFiles
                Me.Add(New Donnee(item, False, False))
            Next

            Dim subDirs As String() = Directory.GetDirectories(dir)
            For Each subDir As String In subDirs
                ' Only at this level is a .gdb folder kept as a single entry. Below it,
                ' AddSubDirectoryFiles adds every file one by one, including files inside .gdb
                ' folders.
                If subDir.EndsWith(".gdb") Then
                    Me.Add(New Donnee(subDir, False, False))
                Else
                    'récursion
                    AddSubDirectoryFiles(subDir)
                End If
            Next
        End If
    End Sub

    Private Sub AddSubDirectoryFiles(dirName As String)
        Dim subFiles As String() = Directory.GetFiles(dirName)
        For Each item As String In subFiles
            Me.Add(New Donnee(item, False, False))
        Next

        Dim subDirs As String() = Directory.GetDirectories(dirName)
        For Each subDir As String In subDirs
            AddSubDirectoryFiles(subDir)
        Next
    End Sub

    ''' <summary>
    ''' These members hide the List(Of Donnee) members of the same name. Calls made through a
    ''' List(Of Donnee) reference still reach the base members.
    ''' </summary>
    Public Function Count() As Integer
        Return MyBase.Count
    End Function

    Public Function Item(index As Integer) As Donnee
        Return MyBase.Item(index)
    End Function

    Public Sub Add(data As Donnee)
        MyBase.Add(data)
    End Sub

    ''' <summary>
    ''' Donnee does not override Equals, so only the same instance is removed, never a clone
    ''' with the same path.
    ''' </summary>
    Public Sub Remove(data As Donnee)
        MyBase.Remove(data)
    End Sub

    ''' <summary>
    ''' Retirer plusieurs données de la liste
    ''' </summary>
    ''' <param name="listData">Liste de donnée à retirer</param>
    Public Sub Remove(listData As Donnees)
        ' Each entry removes only its first matching instance from this list.
        For Each data As Donnee In listData
            MyBase.Remove(data)
        Next
    End Sub

    ''' <summary>
    ''' Cloner la liste
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Donnees
        Dim res As New Donnees()
        For Each data As Donnee In Me
            ' Entries are copied, so changes made to the clone leave this list unchanged.
            res.Add(data.Clone)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Retourner une Liste de données avec la racine du fichier modifié.
    ''' </summary>
    ''' <param name="origPath">Racine originale</param>
    ''' <param name="newPath">Nouvelle racine</param>
    ''' <returns>Nouvelle liste de données</returns>
    ''' <remarks></remarks>
    Public Function ChangePath(origPath As String, newPath As String) As Donnees
        Dim res As New Donnees()
        For Each d As Donnee In Me
            res.Add(d.ChangePathDonnee(origPath, newPath))
        Next
        Return res
    End Function

    ''' <summary>
    ''' Liste des données non changées
    ''' </summary>
    ''' <param name="origPath"></param>
    ''' <param name="newPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UnchangedData(origPath As String, newPath As String) As Donnees
        Dim res As New Donnees()
        For Each d As Donnee In Me
            ' Each entry is paired with its counterpart under newPath. The original entry is
            ' kept, not the renamed one.
            Dim du As New DataUtility(d.Fichier, d.ChangePathDonnee(origPath, newPath).Fichier, False, False, False)
            If Not du.HasChanged Then
                res.Add(d)
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Garder seulement les données qui existent
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Existing() As Donnees
        Dim res As New Donnees()
        For Each d As Donnee In Me
            If File.Exists(d.Fichier) OrElse Directory.Exists(d.Fichier) Then
                res.Add(d)
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Garder seulement les données qui n'existent pas
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NonExisting() As Donnees
        Dim res As New Donnees()
        For Each d As Donnee In Me
            If Not File.Exists(d.Fichier) And Not Directory.Exists(d.Fichier) Then
                res.Add(d)
            End If
        Next
        Return res
    End Function

    Public Function Filter(edition As Boolean) As Donnees
        Dim res As New Donnees()
        For Each d As Donnee In Me
            If d.Edition = edition Then
                res.Add(d)
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Tester si une donnée se retrpuve dans une liste. Retourne Nothing si pas trouvée (Valeur de retour = objet de la liste pour mise à jour). On vérifie seulement si le chemin est le même, pas si check-out etc sont semblables.
    ''' </summary>
    ''' <param name="donnee">Donnée recherchée dans la liste</param>
    ''' <returns>Valeur de retour = donnée avec les bons attributs (Edition, forcerRW). Si pas trouvée retourne Nothing</returns>
    ''' <remarks></remarks>
    Public Function ExistsInList(donnee As Donnee) As Donnee
        ' Returns the list's own instance, so changes made to the result also apply to the
        ' list. Only the first entry with the same path is returned.
        Dim res As Donnee = Nothing
        For Each d As Donnee In Me
            ' The path comparison follows Option Compare, and a different form of the same
            ' path does not match.
            If d.Fichier = donnee.Fichier Then
                res = d
                Exit For
            End If
        Next
        Return res
    End Function

    Public Sub SetEdition(edition As Boolean)
        For Each d As Donnee In Me
            ' This changes the shared instances, so any list that holds the same Donnee
            ' objects sees the change.
            d.Edition = edition
        Next
    End Sub

    Private Sub ZipAddFileGdb(ByVal zip As Ionic.Zip.ZipFile, ByVal gdbPath As String, ByVal rootPath As String)
        'Pour ajouter une file geodatabase on ajoute chacun des fichiers loses (pas dans un subfolder)
        Dim fichiers As String() = Directory.GetFiles(gdbPath)
        ' With rootPath "C:\E" and gdbPath "C:\E\p\a.gdb", the entry folder is "\p\a.gdb".
        ' Unlike ZipAddFile, the leading backslash is not removed.
        Dim archiveDir As String = gdbPath.Replace(rootPath, "")
        For Each item As String In fichiers
            ' Ignorer les fichiers lock 
            If item.EndsWith(_fileGdbLockExtension) Then
            Else
                zip.AddFile(item, archiveDir)
            End If
        Next
    End Sub

    Private Sub ZipAddFile(ByVal zip As Ionic.Zip.ZipFile, ByVal filePath As String, ByVal rootPath As String)
        Dim archiveDir As String = Path.GetDirectoryName(filePath)
        ' With rootPath "C:\E" and file "C:\E\p\a.shp", the entry folder is "p". A file
        ' directly under the root gets "".
        archiveDir = archiveDir.Replace(rootPath, "")
        If archiveDir.StartsWith("\") Then
            archiveDir = archiveDir.Substring(1)
        End If

        zip.AddFile(filePath, archiveDir)
    End Sub

    Private Sub ZipAddDonnee(ByVal zip As Ionic.Zip.ZipFile, ByVal data As Donnee, ByVal rootPath As String)
        If data.IsFileGeodatabase Then
            ZipAddFileGdb(zip, data.Fichier, rootPath)
        Else
            ZipAddFile(zip, data.Fichier, rootPath)
        End If
    End Sub

    ''' <summary>
    ''' Sauvegarder les données dans un fichier ZIP
    ''' </summary>
    ''' <param name="archInfo">Information pour créer le fichier d'archive ArchInfo.xml à l'intérieur de l'archive (pour gestion par S4D) - S'assurer de remplir l'information pour les paquets désignés</param>
    ''' <param name="archFile">Fichier zip archive à créer</param>
    ''' <param name="rootPath">Racine qui doit être effacée pour chacune des entrées de l'archive</param>
    ''' <remarks></remarks>
    Public Sub SaveArchive(ByVal archInfo As ArchiveInfo, ByVal archFile As String, ByVal rootPath As String)
        ' An existing archive is deleted first, so the zip is always built from scratch.
        If File.Exists(archFile) Then
            File.Delete(archFile)
        End If

        Dim zip As New Ionic.Zip.ZipFile

        ' Ecrire les infos dans le ArchInfo.XML à la racine
        If Not archInfo Is Nothing Then
            ' The file name is fixed in the temp folder, and zip.Save reads the file later. It
            ' must stay unchanged until Save returns.
            Dim archInfoFile As String = Path.Combine(Path.GetTempPath, "archinfo.xml")
            archInfo.SaveXml(archInfoFile)
            ' An empty folder name places the file at the archive root.
            zip.AddFile(archInfoFile, "")
        End If

        For Each data As Donnee In Me
            ZipAddDonnee(zip, data, rootPath)
        Next

        ' archFile must include a folder. For a bare file name GetDirectoryName returns "",
        ' and CreateDirectory("") throws.
        Dim dir As String = Path.GetDirectoryName(archFile)
        If Not IO.Directory.Exists(dir) Then
            IO.Directory.CreateDirectory(dir)
        End If
        ' A value of -1 turns off parallel deflate, so every entry is compressed on the
        ' calling thread.
        zip.ParallelDeflateThreshold = -1
        zip.Save(archFile)
        zip.Dispose()
    End Sub

End Class
