' Models a single warehouse data item, which is a file path or a folder ending in ".gdb", together
' with its edit and forced-write flags, and filters lists of such items with wildcards.
' DonneeFiltre takes its patterns from the paths of one Donnees list. It keeps the items of
' another list whose path matches any pattern under VB Like, through FiltreString's Like operator.
' Donnee rewrites paths by string replacement, checks existence, toggles read-only and detects
' geodatabase locks. It treats a ".gdb" path as a folder whose direct files are handled together.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Runtime.CompilerServices

''' <summary>
''' Each path of the Donnees passed in becomes a pattern through FiltreString's narrowing
''' conversion, so a path without wildcard characters matches only itself under Like.
''' </summary>
Public Class DonneeFiltre
    Inherits List(Of FiltreString)

    Public Sub New(datas As Donnees)
        For Each data As Donnee In datas
            Add(data.Fichier)
        Next
    End Sub

    ''' <summary>
    ''' Filtrer une liste de donnée selon une liste de filtre (avec *)
    ''' </summary>
    ''' <param name="datas">Liste de donnée à filtrer</param>
    ''' <returns>Liste de donnée filtrée</returns>
    ''' <remarks></remarks>
    Public Function Filter(datas As Donnees) As Donnees
        Dim res As New Donnees()

        For Each data As Donnee In datas
            ' An item is kept when its path matches at least one pattern, and an empty pattern
            ' list keeps nothing. For example, the pattern "C:\d\*.shp" keeps "C:\d\roads.shp" but
            ' not "C:\d\sub.gdb".
            If Me.Any(Function(f) data.Fichier Like f) Then
                res.Add(data)
            End If
        Next

        Return res
    End Function

    Public Function Filter(listArchData As List(Of ArchiveDonnee)) As List(Of ArchiveDonnee)
        Dim res As New List(Of ArchiveDonnee)

        For Each archData In listArchData
            ' Leading and trailing backslashes are trimmed before matching, so a stored entry
            ' "\d\roads.shp" is tested as "d\roads.shp" and patterns must be written without them.
            Dim cleanData = archData.Donnee.Trim("\")
            If Me.Any(Function(f) cleanData Like f) Then
                res.Add(archData)
            End If
        Next

        Return res
    End Function
End Class

''' <summary>
''' Une donnée dans l'entrepôt
''' </summary>
''' <remarks></remarks>
<ComClass(Donnee.ClassId, Donnee.InterfaceId, Donnee.EventsId)> Public Class Donnee
    Public Const ClassId As String = "0e00af43-b2f6-4750-91cc-325af77071dd"
    Public Const InterfaceId As String = "f0914b6d-93be-4e92-99b5-421c9d6ce824"
    Public Const EventsId As String = "afcf5fd3-2661-43ef-9e1e-60397c9ff466"


    ''' <summary>
    ''' Nom du fichier
    ''' </summary>
    ''' <remarks></remarks>
    Public Fichier As String
    ''' <summary>
    ''' Le fichier doit être copié en mode Édition (cocher le bloc à l'entrepôt)
    ''' </summary>
    ''' <remarks></remarks>
    Public Edition As Boolean
    ''' <summary>
    ''' Forcer le mode écriture (travail local uniquement)
    ''' </summary>
    ''' <remarks></remarks>
    Public ForcerRW As Boolean

    Private Const _fileGdbExtension As String = ".gdb"
    Private Const _fileGdbLockExt As String = ".lock"
    Private Const _personalGdbExtension As String = ".mdb"
    Private Const _personalGdbLockExt As String = ".ldb"

    Public Sub New()
    End Sub

    Public Sub New(fichier As String, edition As Boolean, Optional forcerRW As Boolean = False)
        Me.Fichier = fichier
        Me.Edition = edition
        Me.ForcerRW = forcerRW
    End Sub

    Public Function Clone() As Donnee
        Return New Donnee(Me.Fichier, Me.Edition, Me.ForcerRW)
    End Function

    ''' <summary>
    ''' Afficher les options de copie pour cette donnée
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function ToString() As String
        Dim res As String
        ' Edition takes precedence over ForcerRW when both are set, so such an item displays as
        ' "(Édition)".
        If Me.Edition Then
            res = "(Édition)"
        ElseIf Me.ForcerRW Then
            res = "(Édition locale seulement)"
        Else
            res = "(Lecture)"
        End If
        Return Me.Fichier & " " & res
    End Function

    Public Function ChangePath(origPath As String, newPath As String) As String
        ' String.Replace substitutes every occurrence of origPath anywhere in the path, not just a
        ' leading root. For example, "C:\src\f.shp" with "C:\src" → "D:\dst" gives "D:\dst\f.shp".
        Return Me.Fichier.Replace(origPath, newPath)
    End Function

    ''' <summary>
    ''' Performs the same rewrite as ChangePath but returns a new item with both flags copied,
    ''' leaving this one unchanged.
    ''' </summary>
    Public Function ChangePathDonnee(origPath As String, newPath As String) As Donnee
        Return New Donnee(Me.Fichier.Replace(origPath, newPath), Me.Edition, Me.ForcerRW)
    End Function

    ''' <summary>
    ''' Vérifie que le dossier ou fichier existe
    ''' </summary>
    ''' <returns></returns>
    Public Function Exists() As Boolean
        If File.Exists(Me.Fichier) Then
            Return True
        ElseIf Directory.Exists(Me.Fichier) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Crée ou retire l'attribut lecture seule
    ''' </summary>
    ''' <param name="ro">Lecture seulement ?</param>
    Public Sub SetReadOnly(ro As Boolean)
        ' A .gdb item is a folder, so the flag is applied to each file directly inside it. Files
        ' in subfolders are left alone, and a missing folder does nothing.
        If Me.IsFileGeodatabase Then
            If Directory.Exists(Me.Fichier) Then
                Dim fileNames As String() = Directory.GetFiles(Me.Fichier)
                For Each item As String In fileNames
                    Dim fi = New FileInfo(item)
                    fi.IsReadOnly = ro
                Next
            End If
        Else
            Dim fi As New FileInfo(Me.Fichier)
            fi.IsReadOnly = ro
        End If
    End Sub

    Public Function IsFileGeodatabase() As Boolean
        Dim res As Boolean = False
        ' Decided by the path suffix alone and case-sensitively, so "X.GDB" is handled as an
        ' ordinary file, and nothing on disk is checked.
        If fichier.EndsWith(_fileGdbExtension) Then
            res = True
        End If
        Return res
    End Function

    Public Function GdbHasLock() As Boolean
        If Me.IsFileGeodatabase Then
            ' A file geodatabase counts as locked when at least one "*.lock" file sits directly in
            ' its folder.
            Dim lockFiles = Directory.GetFiles(Me.Fichier, "*" & _fileGdbLockExt)
            Return lockFiles.Count > 0
        Else
            If Fichier.EndsWith(_personalGdbExtension) Then
                ' For a personal geodatabase the lock is the sibling file with .ldb in place of
                ' .mdb, e.g. "C:\x\base.mdb" → "C:\x\base.ldb". Any other extension reports no
                ' lock.
                If File.Exists(Fichier.Replace(_personalGdbExtension, _personalGdbLockExt)) Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    Public ReadOnly Property Name() As String
        Get
            ' For a .gdb folder this yields the folder's own name, e.g. "roads.gdb".
            Return New FileInfo(fichier).Name
        End Get
    End Property

    Public ReadOnly Property Folder() As String
        Get
            ' Returns the text before the last backslash, so "C:\d\f.shp" gives "C:\d". A path
            ' with no backslash is returned whole.
            Dim index = fichier.LastIndexOf("\")
            If index = -1 Then
                Return fichier
            Else
                Return fichier.Substring(0, index)
            End If
        End Get
    End Property


End Class

#Region "Filtre"
Public Class FiltreString
    Private _value As String
    Public Sub New(value As String)
        _value = value
    End Sub

    Public Shared Widening Operator CType(f As FiltreString) As String
        Return f._value
    End Operator

    Public Shared Narrowing Operator CType(v As String) As FiltreString
        Return New FiltreString(v)
    End Operator

    ''' <summary>
    ''' Lets a FiltreString stand on the right of Like in DonneeFiltre, matching against the wrapped
    ''' pattern.
    ''' </summary>
    Public Shared Operator Like(s As String, f As FiltreString) As Boolean
        Return s Like f._value
    End Operator
End Class


#End Region
