''' <summary>
''' Copies or deletes one data item on disk and can roll the change back; the item is either a
''' single file or a geodatabase folder whose top-level files are handled one by one. Copy and
''' Delete first move whatever they would overwrite or remove to a timestamped .garc backup named by
''' RestoreFile, and they record which operation ran. Afterwards the caller calls Restore to undo
''' from that backup or CleanUp to discard it. The backup name is built once and cached, so Restore
''' and CleanUp must run on the same instance as the Copy or Delete.
''' </summary>
Public Class DataUtility

    Private _sourceFile As String
    Private _destinationFile As String
    ''' <summary>
    ''' If either flag is True, Copy leaves the destination writable; with both False it marks the
    ''' destination read-only.
    ''' </summary>
    Private Edition As Boolean = False
    Private ForcerRW As Boolean = False
    ''' <summary>
    ''' Set by Copy or Delete and read by Restore and RestoreFile; it stays None until one of them
    ''' runs.
    ''' </summary>
    Private _operation As DataOperationEnum
    Private _restoreFile As String
    ''' <summary>
    ''' Read-only flag captured by MoveReadOnlyFile from the item it moved aside and reapplied by
    ''' Restore. For a geodatabase it comes from the first file listed.
    ''' </summary>
    Private _sourceIsReadOnly As Boolean = False
    Private _isFileGeodatabase As Boolean = False

    Public Sub New(source As String, dest As String, edition As Boolean,
                   Optional isFIleGdb As Boolean = False, Optional forcerRW As Boolean = False)
        _sourceFile = source
        _destinationFile = dest
        Me.Edition = edition
        Me.ForcerRW = forcerRW
        Me._isFileGeodatabase = isFIleGdb
    End Sub

    Public ReadOnly Property SourceFile As String
        Get
            Return _sourceFile
        End Get
    End Property

    Public ReadOnly Property DestinationFile As String
        Get
            Return _destinationFile
        End Get
    End Property

    Public ReadOnly Property IsFileGeodatabase As Boolean
        Get
            Return _isFileGeodatabase
        End Get
    End Property

    ''' <summary>
    ''' Returns True for a geodatabase or when the destination is missing. Otherwise it compares
    ''' last write times to the tick, so any difference, older or newer, counts as changed.
    ''' </summary>
    Public Function HasChanged() As Boolean
        Dim result = True
        If Not _isFileGeodatabase Then
            Dim sourceFI As IO.FileInfo
            Dim destFI As IO.FileInfo
            If IO.File.Exists(_destinationFile) Then
                sourceFI = New IO.FileInfo(_sourceFile)
                destFI = New IO.FileInfo(_destinationFile)
                result = (sourceFI.LastWriteTime.Ticks <> destFI.LastWriteTime.Ticks)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Built on first read and then cached. The current time as 12-hour hhmmss goes before the
    ''' extension and .garc is appended: C:\d\a.shp read at 14:05:09 gives C:\d\a020509.shp.garc.
    ''' For a Delete the destination path is first replaced by the source path for the rest of the
    ''' instance, so the backup sits beside the source.
    ''' </summary>
    Public ReadOnly Property RestoreFile As String
        Get
            If _restoreFile = "" Then
                Dim ext = IO.Path.GetExtension(_destinationFile)
                If _operation = DataOperationEnum.Delete Then _destinationFile = _sourceFile
                If ext = "" Then
                    _restoreFile = _destinationFile & Now.ToString("hhmmss") & ".garc"
                Else
                    _restoreFile = _destinationFile.Replace(ext, Now.ToString("hhmmss") & ext & ".garc")
                End If
            End If
            Return _restoreFile
        End Get
    End Property

    Private Enum DataOperationEnum
        None
        Copy
        Delete
    End Enum

    ''' <summary>
    ''' For a geodatabase the path is a folder, and the flag is set on each file directly inside it
    ''' but not on subfolders. Otherwise it is set on the single file.
    ''' </summary>
    Public Sub SetReadOnly(file As String, ro As Boolean)
        Dim files As String()
        Dim fi As IO.FileInfo
        If Me._isFileGeodatabase Then
            files = System.IO.Directory.GetFiles(file)
            For Each ff In files
                fi = New IO.FileInfo(ff)
                fi.IsReadOnly = ro
            Next
        Else
            fi = New IO.FileInfo(file)
            fi.IsReadOnly = ro
        End If
    End Sub
    Public Sub SetSourceReadOnly(ro As Boolean)
        SetReadOnly(_sourceFile, ro)
    End Sub

    ''' <summary>
    ''' Moves the item only if it exists and records its read-only flag. A single file has that flag
    ''' cleared before the move, so its backup is writable; a folder is moved with its files' flags
    ''' unchanged. When the item is missing, nothing moves and the recorded flag keeps its previous
    ''' value.
    ''' </summary>
    Private Sub MoveReadOnlyFile(source As String, dest As String)
        Dim files As String()
        Dim fi As IO.FileInfo
        If Me._isFileGeodatabase Then
            If IO.Directory.Exists(source) Then
                files = System.IO.Directory.GetFiles(source)
                For Each ff In files
                    fi = New IO.FileInfo(ff)
                    _sourceIsReadOnly = fi.IsReadOnly
                    Exit For
                Next
                System.IO.Directory.Move(source, dest)
            End If
        Else
            fi = New IO.FileInfo(source)
            If fi.Exists Then
                _sourceIsReadOnly = fi.IsReadOnly
                If _sourceIsReadOnly Then fi.IsReadOnly = False
                fi.MoveTo(dest)
            End If
        End If
    End Sub

    ''' <summary>
    ''' For a geodatabase, returns True as soon as one file in the destination folder is writable. A
    ''' missing or empty folder, or a missing single file, gives False.
    ''' </summary>
    Public Function WritableTargetExists() As Boolean
        Dim result = False
        Dim files As String()
        Dim fi As IO.FileInfo
        If Me._isFileGeodatabase Then
            If IO.Directory.Exists(_destinationFile) Then
                files = System.IO.Directory.GetFiles(_destinationFile)
                For Each ff In files
                    fi = New IO.FileInfo(ff)
                    If fi.Exists Then
                        result = Not fi.IsReadOnly
                    End If
                    If result Then Exit For
                Next
            End If
        Else
            Dim fai = New IO.FileInfo(_destinationFile)
            If fai.Exists Then
                result = Not fai.IsReadOnly
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' An existing destination is moved to RestoreFile first, because File.Copy is called without
    ''' overwrite. With checkIfChanged True and an unchanged single file, nothing is copied. The
    ''' geodatabase branch ignores checkIfChanged and always copies every top-level file.
    ''' </summary>
    Public Function Copy(Optional checkIfChanged As Boolean = False) As Boolean
        _operation = DataOperationEnum.Copy
        Dim op As String
        Try
            Dim dir = IO.Path.GetDirectoryName(_destinationFile)
            ' Creates the parent folder so the move and the copy have somewhere to land.
            If Not IO.Directory.Exists(dir) Then IO.Directory.CreateDirectory(dir)
            If Me._isFileGeodatabase Then
                If IO.Directory.Exists(_destinationFile) Then
                    op = "Move"
                    MoveReadOnlyFile(_destinationFile, RestoreFile)
                End If
                If Not IO.Directory.Exists(_destinationFile) Then
                    IO.Directory.CreateDirectory(_destinationFile)
                End If
                Dim files As String() = System.IO.Directory.GetFiles(_sourceFile)
                Dim destFile As String
                Dim fic As IO.FileInfo
                For Each fich In files
                    fic = New IO.FileInfo(fich)
                    destFile = IO.Path.Combine(_destinationFile, fic.Name)
                    IO.File.Copy(fich, destFile)
                Next
            Else
                If (Not checkIfChanged OrElse HasChanged()) Then
                    If IO.File.Exists(_destinationFile) Then
                        op = "Move"
                        MoveReadOnlyFile(_destinationFile, RestoreFile)
                    End If
                    op = "Copy"
                    IO.File.Copy(_sourceFile, _destinationFile)
                End If
            End If
            ' Applied even when nothing was copied, so the destination flag always reflects the
            ' current Edition and ForcerRW values.
            SetReadOnly(_destinationFile, Not Edition And Not ForcerRW)
            Return True
        Catch ex As Exception
            ' Reading RestoreFile here builds and caches a backup name if none exists yet; Restore
            ' will look for that same name.
            Throw New Exception("Erreur dans CopyData.Copy(): " & op &
                                 vbCrLf & "Source : " & _sourceFile &
                                 vbCrLf & "Destination : " & _destinationFile &
                                 vbCrLf & "Restore : " & RestoreFile &
                                 vbCrLf & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Nothing is erased here: the source is moved to RestoreFile, so it stays recoverable until
    ''' CleanUp. A missing source is not an error and still returns True.
    ''' </summary>
    Public Function Delete() As Boolean
        _operation = DataOperationEnum.Delete
        Dim op As String
        Try
            If Me._isFileGeodatabase Then
                If IO.Directory.Exists(_sourceFile) Then
                    op = "Move"
                    MoveReadOnlyFile(_sourceFile, RestoreFile)
                End If
            Else
                If IO.File.Exists(_sourceFile) Then
                    op = "Move"
                    MoveReadOnlyFile(_sourceFile, RestoreFile)
                End If
            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Erreur dans CopyData.Delete(): " & op &
                                  vbCrLf & "Source : " & _sourceFile &
                                  vbCrLf & "Destination : " & _destinationFile &
                                  vbCrLf & "Restore : " & RestoreFile &
                                  vbCrLf & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' With a backup present, a Copy is undone by removing the new destination and moving the
    ''' backup back, and a Delete by moving the backup back to the source; both reapply the recorded
    ''' read-only flag. Without a backup, a Copy is undone by removing the destination, and a Delete
    ''' has nothing to undo.
    ''' </summary>
    Public Function Restore() As Boolean
        Try
            If Me._isFileGeodatabase Then
                If IO.Directory.Exists(RestoreFile) Then
                    If _operation = DataOperationEnum.Copy Then
                        ' Annuler la copie
                        ' copy => destination + readonly flag de la source
                        If IO.Directory.Exists(_destinationFile) Then
                            ' Read-only is cleared first so the recursive delete is not refused by
                            ' read-only files.
                            SetReadOnly(_destinationFile, False)
                            IO.Directory.Delete(_destinationFile, True)
                        End If
                        IO.Directory.Move(RestoreFile, _destinationFile)
                        SetReadOnly(_destinationFile, _sourceIsReadOnly)
                    Else
                        ' Annuler la suppression
                        ' delete => restore dans la source + readonly flag de la source
                        IO.Directory.Move(RestoreFile, _sourceFile)
                        SetReadOnly(_sourceFile, _sourceIsReadOnly)
                    End If
                Else
                    If _operation = DataOperationEnum.Copy Then
                        ' Annuler une copie dont la source n'existait pas 
                        If IO.Directory.Exists(_destinationFile) Then
                            SetReadOnly(_destinationFile, False)
                            IO.Directory.Delete(_destinationFile, True)
                        End If
                    End If
                End If
            Else
                If IO.File.Exists(RestoreFile) Then
                    If _operation = DataOperationEnum.Copy Then
                        ' Annuler la copie
                        ' copy => destination + readonly flag de la source
                        If IO.File.Exists(_destinationFile) Then
                            SetReadOnly(_destinationFile, False)
                            IO.File.Delete(_destinationFile)
                        End If
                        IO.File.Move(RestoreFile, _destinationFile)
                        SetReadOnly(_destinationFile, _sourceIsReadOnly)
                    Else
                        ' Annuler la suppression
                        ' delete => restore dans la source + readonly flag de la source
                        IO.File.Move(RestoreFile, _sourceFile)
                        SetReadOnly(_sourceFile, _sourceIsReadOnly)
                    End If
                Else
                    If _operation = DataOperationEnum.Copy Then
                        ' Annuler une copie dont la source n'existait pas 
                        If IO.File.Exists(_destinationFile) Then
                            SetReadOnly(_destinationFile, False)
                            IO.File.Delete(_destinationFile)
                        End If
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Erreur dans CopyData.Restore()" &
                                  vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Commits the last Copy or Delete by removing its backup, clearing read-only first because the
    ''' backup may still carry it. Does nothing when no backup exists.
    ''' </summary>
    Public Function CleanUp() As Boolean
        Try
            If Me._isFileGeodatabase Then
                If IO.Directory.Exists(RestoreFile) Then
                    SetReadOnly(RestoreFile, False)
                    IO.Directory.Delete(RestoreFile, True)
                End If
            Else
                If IO.File.Exists(RestoreFile) Then
                    SetReadOnly(RestoreFile, False)
                    IO.File.Delete(RestoreFile)
                End If
            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Erreur dans CopyData.CleanUp()" &
                                  vbCrLf & ex.Message)
        End Try
    End Function

End Class
