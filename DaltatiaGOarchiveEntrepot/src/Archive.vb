Imports System.Data.Common

''' <summary>
''' One AzArchive row: a zip of a package's data published for a territory, with its AzArchiveDonnee
''' rows. Properties, so that a grid can bind them by name.
''' </summary>
<Microsoft.VisualBasic.ComClass(Archive.ClassId, Archive.InterfaceId, Archive.EventsId)> _
Public Class Archive
    Implements IArchiveDbObject

    Public Const ClassId As String = "bbf8e1c7-2da0-49cd-aebd-4bef14a18ce5"
    Public Const InterfaceId As String = "ca2a8bc5-84bb-47d2-9822-68a6b8ebd776"
    Public Const EventsId As String = "6969900a-76bd-4702-8ba8-1eddb39c6087"

    ''' <summary>
    ''' -1 marks an archive not yet stored: Store inserts when IdArchive is -1 and updates
    ''' otherwise, and Delete sets it back to -1.
    ''' </summary>
    Public Property IdArchive As Integer = -1
    Public Property IdTerritoire As Integer = -1
    Public Property IdUtilisateur As Integer = -1
    Public Property NomPaquet As String = ""
    Public Property Poste As String = ""
    ''' <summary>
    ''' Path of the zip relative to the store folder.
    ''' </summary>
    Public Property FichierArchive As String = ""
    Public Property DossierOrigine As String = ""
    Public Property Note As String = ""
    Public Property Incremental As Boolean = False
    Public Property DateArchive As Date?
    Public Property DateCheckout As Date?
    Public Property GOnetMAJ As GOnetMAJEnum = GOnetMAJEnum.AucuneMAJ

    ''' <summary>
    ''' Stays Nothing until the Donnees getter loads it or a caller assigns it; Store rewrites
    ''' AzArchiveDonnee rows only when it is not Nothing.
    ''' </summary>
    Private _donnees As Donnees

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Columns are read by name from the reader's current row, so the caller must have called Read
    ''' first and the query must return every column used here.
    ''' </summary>
    Public Sub New(reader As DbDataReader)
        IdArchive = ModDb.GetValue(reader, "IdArchive")
        IdTerritoire = ModDb.GetValue(reader, "IdTerritoire")
        IdUtilisateur = ModDb.GetValue(reader, "IdUtilisateur")
        NomPaquet = ModDb.GetValue(reader, "NomPaquet")
        Poste = ModDb.GetValue(reader, "Poste")
        FichierArchive = ModDb.GetValue(reader, "FichierArchive")
        DossierOrigine = ModDb.GetValue(reader, "DossierOrigine")
        Note = ModDb.GetValue(reader, "Note")
        Incremental = ModDb.GetValue(reader, "Incremental")
        DateArchive = ModDb.GetValue(reader, "DateArchive")
        DateCheckout = ModDb.GetValue(reader, "DateCheckout")
        GOnetMAJ = ModDb.GetValue(reader, "GOnetMAJ")
    End Sub

    Public Function FichierArchiveFull(mgr As Manager) As String
        Return PathCombine(mgr.EntrepotPath, FichierArchive)
    End Function

    ''' <summary>
    ''' The AzArchiveDonnee rows, paths relative to the territory folder. Loaded once, like Copie.Donnees.
    ''' </summary>
    Public Property Donnees(Optional conn As DbConnection = Nothing) As Donnees
        Get
            ' conn is used only on this first read and must then be an open connection; once the
            ' list is cached, later calls ignore conn, even a different one.
            If _donnees Is Nothing Then
                _donnees = New Donnees()
                Dim cmd = conn.CreateCommand()
                ' OleDb binds "?" markers by position, so the "@IdArchive" name is only a label.
                cmd.CommandText = "SELECT * FROM AzArchiveDonnee WHERE IdArchive = ?"
                cmd.Parameters.Add(ModDb.CreateParameter("@IdArchive", OleDb.OleDbType.Integer, IdArchive))
                Dim reader = cmd.ExecuteReader()
                While reader.Read
                    _donnees.Add(New Donnee(ModDb.GetValue(reader, "Donnee"), False))
                End While
                ' Closing the reader frees the connection for the next command run on it.
                reader.Close()
            End If
            Return _donnees
        End Get
        Set(value As Donnees)
            ' Assigning a list, even an empty one, makes the next Store replace every data row;
            ' assigning Nothing makes Store leave them untouched.
            _donnees = value
        End Set
    End Property

    Public Sub Store(conn As DbConnection) Implements IArchiveDbObject.Store
        Dim cmd = conn.CreateCommand()
        ' The eleven parameters are added in the same order as the INSERT columns and the UPDATE
        ' SET list, because OleDb matches them to the markers by position.
        cmd.Parameters.Add(ModDb.CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, IdTerritoire))
        cmd.Parameters.Add(ModDb.CreateParameter("@IdUtilisateur", OleDb.OleDbType.Integer, IdUtilisateur))
        cmd.Parameters.Add(ModDb.CreateParameter("@NomPaquet", OleDb.OleDbType.VarWChar, NomPaquet))
        cmd.Parameters.Add(ModDb.CreateParameter("@Poste", OleDb.OleDbType.VarWChar, Poste))
        cmd.Parameters.Add(ModDb.CreateParameter("@FichierArchive", OleDb.OleDbType.LongVarWChar, FichierArchive))
        cmd.Parameters.Add(ModDb.CreateParameter("@DossierOrigine", OleDb.OleDbType.LongVarWChar, DossierOrigine))
        cmd.Parameters.Add(ModDb.CreateParameter("@Note", OleDb.OleDbType.LongVarWChar, Note))
        cmd.Parameters.Add(ModDb.CreateParameter("@Incremental", OleDb.OleDbType.Boolean, Incremental))
        cmd.Parameters.Add(ModDb.CreateParameter("@DateArchive", OleDb.OleDbType.Date, ModDb.GetNullableValue(DateArchive)))
        cmd.Parameters.Add(ModDb.CreateParameter("@DateCheckout", OleDb.OleDbType.Date, ModDb.GetNullableValue(DateCheckout)))
        cmd.Parameters.Add(ModDb.CreateParameter("@GOnetMAJ", OleDb.OleDbType.Integer, CInt(GOnetMAJ)))
        ' The statement is chosen only after the parameters are bound, so both branches share
        ' them.
        If IdArchive = -1 Then
            cmd.CommandText = "INSERT INTO AzArchive ([IdTerritoire], [IdUtilisateur], [NomPaquet], [Poste], [FichierArchive], [DossierOrigine], [Note], [Incremental], [DateArchive], [DateCheckout], [GOnetMAJ]) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
        Else
            ' The WHERE clause comes last so that the IdArchive parameter, added after the other
            ' eleven, binds to its marker.
            cmd.CommandText = _
                "UPDATE AzArchive SET " & _
                ModDb.AddSetParameter("IdTerritoire") & "," & _
                ModDb.AddSetParameter("IdUtilisateur") & "," & _
                ModDb.AddSetParameter("NomPaquet") & "," & _
                ModDb.AddSetParameter("Poste") & "," & _
                ModDb.AddSetParameter("FichierArchive") & "," & _
                ModDb.AddSetParameter("DossierOrigine") & "," & _
                ModDb.AddSetParameter("Note") & "," & _
                ModDb.AddSetParameter("Incremental") & "," & _
                ModDb.AddSetParameter("DateArchive") & "," & _
                ModDb.AddSetParameter("DateCheckout") & "," & _
                ModDb.AddSetParameter("GOnetMAJ") & _
                " WHERE " & ModDb.AddSetParameter("IdArchive")
            cmd.Parameters.Add(ModDb.CreateParameter("@IdArchive", OleDb.OleDbType.Integer, IdArchive))
        End If
        cmd.ExecuteNonQuery()
        ' @@IDENTITY is read on the same connection right after the insert, so it gives the id
        ' just generated; that id is then used for the data rows below.
        If IdArchive = -1 Then
            cmd.CommandText = "SELECT @@IDENTITY;"
            IdArchive = CInt(cmd.ExecuteScalar())
        End If

        ' Like Copie, the data rows are rewritten only when the list was loaded or assigned.
        If _donnees IsNot Nothing Then
            ' The archive parameters are still attached to the command and are dropped before
            ' reusing it.
            cmd.Parameters.Clear()
            ' The data rows are fully replaced: all old rows are deleted, then one row is inserted
            ' per list entry. For example, a list of 3 entries gives one delete and 3 inserts, an
            ' empty list leaves no rows, and duplicate entries give duplicate rows.
            cmd.CommandText = "DELETE FROM AzArchiveDonnee WHERE IdArchive = ?"
            cmd.Parameters.Add(ModDb.CreateParameter("@IdArchive", OleDb.OleDbType.Integer, IdArchive))
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO AzArchiveDonnee (IdArchive, Donnee) VALUES (?, ?)"
            For Each uneDonnee As Donnee In _donnees
                ' Each row rebinds both parameters in marker order: IdArchive, then Donnee.
                cmd.Parameters.Clear()
                cmd.Parameters.Add(ModDb.CreateParameter("@IdArchive", OleDb.OleDbType.Integer, IdArchive))
                cmd.Parameters.Add(ModDb.CreateParameter("@Donnee", OleDb.OleDbType.LongVarWChar, uneDonnee.Fichier))
                cmd.ExecuteNonQuery()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Data rows are deleted before the AzArchive row they refer to. Both statements have one
    ''' marker, so the single bound IdArchive parameter serves both.
    ''' </summary>
    Public Sub Delete(conn As DbConnection) Implements IArchiveDbObject.Delete
        Dim cmd = conn.CreateCommand()
        cmd.Parameters.Add(ModDb.CreateParameter("@IdArchive", OleDb.OleDbType.Integer, IdArchive))
        cmd.CommandText = "DELETE FROM AzArchiveDonnee WHERE IdArchive = ?"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "DELETE FROM AzArchive WHERE IdArchive = ?"
        cmd.ExecuteNonQuery()
        ' With the id reset and any loaded list kept, a later Store would insert the archive as a
        ' new row and write its data rows under the new id.
        IdArchive = -1
    End Sub

End Class
