' Maps one AzCopie row, identified by territory, Poste and NomPaquet, together with its
' AzCopieDonnee rows, which list each data item and its RO or RW access. An instance is filled
' from a reader or looked up by those three keys. Store then inserts it when IdCopie is -1 or
' updates it otherwise, and rewrites the data rows only if Donnees was read or set. ReleaseLock
' writes every data row as RO and clears the edit flags directly, without a full Store.
Imports System.Data.Common

<Microsoft.VisualBasic.ComClass("8f52eef2-3f8f-4457-a3d6-b6110583feff", "7c42f96b-ef7b-4209-8e58-e86f33e8752f", "a86a48e9-f3fd-4989-9f94-342a2cf00ae7")> _
Public Class Copie
    Implements IArchiveDbObject

    ''' <summary>
    ''' These repeat the three GUIDs passed to the ComClass attribute above and match its arguments
    ''' in the same order.
    ''' </summary>
    Public Const ClassId As String = "8f52eef2-3f8f-4457-a3d6-b6110583feff"
    Public Const InterfaceId As String = "7c42f96b-ef7b-4209-8e58-e86f33e8752f"
    Public Const EventsId As String = "a86a48e9-f3fd-4989-9f94-342a2cf00ae7"

    ''' <summary>
    ''' -1 marks a copy not yet stored: Store inserts a new row when it sees -1, and Delete sets it
    ''' back to -1.
    ''' </summary>
    Public Property IdCopie As Integer = -1
    Public Property IdUtilisateur As Integer = -1
    Public Property IdTerritoire As Integer = -1
    Public Property Poste As String = ""
    Public Property DateCopie As Date?
    Private _Edition As Boolean = False
    Public Property DossierLocal As String
    Public Property IdArchive As Integer = -1
    Public Property Note As String = ""
    Public Property NomPaquet As String = ""
    Public Property EditionAnnulee As Boolean = False

    ''' <summary>
    ''' Any assignment, True or False, also clears EditionAnnulee, so code that sets both flags must
    ''' set Edition first.
    ''' </summary>
    Public Property Edition As Boolean
        Get
            Return _Edition
        End Get
        Set(value As Boolean)
            _Edition = value
            ' pour debloquer une copie en cas d'erreur
            EditionAnnulee = False
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Edition is assigned before EditionAnnulee because the Edition setter clears EditionAnnulee;
    ''' reading them in the reverse order would lose the stored EditionAnnulee value.
    ''' </summary>
    Private Sub InitFromReader(reader As System.Data.Common.DbDataReader)
        IdCopie = ModDb.GetValue(reader, "IdCopie")
        IdUtilisateur = ModDb.GetValue(reader, "IdUtilisateur")
        IdTerritoire = ModDb.GetValue(reader, "IdTerritoire")
        Poste = ModDb.GetValue(reader, "Poste")
        DateCopie = ModDb.GetValue(reader, "DateCopie")
        Edition = ModDb.GetValue(reader, "Edition")
        EditionAnnulee = ModDb.GetValue(reader, "EditionAnnulee")
        DossierLocal = ModDb.GetValue(reader, "DossierLocal")
        IdArchive = ModDb.GetValue(reader, "IdArchive")
        Note = ModDb.GetValue(reader, "Note")
        NomPaquet = ModDb.GetValue(reader, "NomPaquet")
    End Sub

    Public Sub New(reader As System.Data.Common.DbDataReader)
        InitFromReader(reader)
    End Sub

    ''' <summary>
    ''' When no row matches, only these three fields are set and IdCopie stays -1, so a later Store
    ''' inserts the row. When several rows match, only the first one read is used.
    ''' </summary>
    Public Sub New(conn As DbConnection, terr As TerritoireEntrepot, paq As Paquet, poste As String)
        Me.IdTerritoire = terr.IdTerritoire
        Me.Poste = poste
        Me.NomPaquet = paq.NomPaquet
        Dim cmd = conn.CreateCommand()
        cmd.CommandText = ("SELECT * FROM AzCopie WHERE IdTerritoire = ? AND Poste = ?  AND NomPaquet = ?")
        ' The ? placeholders are bound by position, so the parameters are added in the order of
        ' the WHERE clause.
        Dim p = ModDb.CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, IdTerritoire)
        cmd.Parameters.Add(p)
        p = ModDb.CreateParameter("@Poste", OleDb.OleDbType.VarWChar, poste)
        cmd.Parameters.Add(p)
        p = ModDb.CreateParameter("@NomPaquet", OleDb.OleDbType.VarWChar, NomPaquet)
        cmd.Parameters.Add(p)
        Dim reader = cmd.ExecuteReader()
        If reader.Read() Then
            InitFromReader(reader)
        End If
        reader.Close()
    End Sub

    ''' <summary>
    ''' Parameters are bound by position. The ten field parameters follow the column order of both
    ''' the INSERT list and the UPDATE SET list, and for an update IdCopie is appended last to fill
    ''' the WHERE clause.
    ''' </summary>
    Friend Sub Store(conn As System.Data.Common.DbConnection) Implements IArchiveDbObject.Store
        Dim cmd = conn.CreateCommand()

        Dim p = ModDb.CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, IdTerritoire)
        cmd.Parameters.Add(p)

        p = ModDb.CreateParameter("@IdUtilisateur", OleDb.OleDbType.Integer, IdUtilisateur)
        cmd.Parameters.Add(p)

        p = ModDb.CreateParameter("@Poste", OleDb.OleDbType.VarWChar, Poste)
        cmd.Parameters.Add(p)

        ' OleDb.OleDbType.Date => marche pour SQLite
        ' OleDb.OleDbType.DateTime => marche pour SQL Server
        p = ModDb.CreateParameter("@DateCopie", OleDb.OleDbType.Date, DateCopie)
        cmd.Parameters.Add(p)

        p = ModDb.CreateParameter("@Edition", OleDb.OleDbType.Boolean, Edition)
        cmd.Parameters.Add(p)

        p = ModDb.CreateParameter("@DossierLocal", OleDb.OleDbType.LongVarWChar, DossierLocal)
        cmd.Parameters.Add(p)

        p = ModDb.CreateParameter("@IdArchive", OleDb.OleDbType.Integer, IdArchive)
        cmd.Parameters.Add(p)

        p = ModDb.CreateParameter("@Note", OleDb.OleDbType.LongVarWChar, Note)
        cmd.Parameters.Add(p)

        p = ModDb.CreateParameter("@NomPaquet", OleDb.OleDbType.VarWChar, NomPaquet)
        cmd.Parameters.Add(p)

        p = ModDb.CreateParameter("@EditionAnnulee", OleDb.OleDbType.Boolean, EditionAnnulee)
        cmd.Parameters.Add(p)
        If (IdCopie = -1) Then
            cmd.CommandText = ("INSERT INTO AzCopie ([IdTerritoire], [IdUtilisateur], [Poste], [DateCopie], [Edition], [DossierLocal], [IdArchive], [Note], [NomPaquet], [EditionAnnulee]) VALUES ( ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)")
        Else
            cmd.CommandText = _
                "UPDATE AzCopie SET " & _
                ModDb.AddSetParameter("IdTerritoire") & "," & _
                ModDb.AddSetParameter("IdUtilisateur") & "," & _
                ModDb.AddSetParameter("Poste") & "," & _
                ModDb.AddSetParameter("DateCopie") & "," & _
                ModDb.AddSetParameter("Edition") & "," & _
                ModDb.AddSetParameter("DossierLocal") & "," & _
                ModDb.AddSetParameter("IdArchive") & "," & _
                ModDb.AddSetParameter("Note") & "," & _
                ModDb.AddSetParameter("NomPaquet") & "," & _
                ModDb.AddSetParameter("EditionAnnulee") & _
                " WHERE " & ModDb.AddSetParameter("IdCopie")
            p = ModDb.CreateParameter("@IdCopie", System.Data.OleDb.OleDbType.Integer, IdCopie)
            cmd.Parameters.Add(p)
        End If

        cmd.ExecuteNonQuery()
        ' After an insert, the generated identity is read back into IdCopie. The AzCopieDonnee
        ' rows below then get the new key, and the next Store runs an UPDATE.
        If (IdCopie = -1) Then
            cmd.CommandText = ("SELECT @@IDENTITY;")
            IdCopie = cmd.ExecuteScalar()
        End If

        ' _donnees stays Nothing unless the Donnees property was read or set, so a plain Store
        ' leaves AzCopieDonnee untouched. Otherwise every existing row for this copy is deleted
        ' and the whole list is written again, which also drops items removed from the list.
        If Not _donnees Is Nothing Then
            ' Des données ont été sélectionnées. Créer ou mettre à jour la ligne
            cmd.CommandText = ("DELETE FROM AzCopieDonnee WHERE IdCopie = ?")
            cmd.Parameters.Clear()
            p = ModDb.CreateParameter("IdCopie", OleDb.OleDbType.Integer, IdCopie)
            cmd.Parameters.Add(p)
            cmd.ExecuteNonQuery()

            cmd.CommandText = ("INSERT INTO AzCopieDonnee (IdCopie,Donnee,Acces)" & _
                               " VALUES (?, ?, ?)")
            For Each uneDonnee As Donnee In _donnees
                ' The same command is reused for every item, so its parameters are cleared on each
                ' pass.
                cmd.Parameters.Clear()
                p = ModDb.CreateParameter("@IdCopie", OleDb.OleDbType.Integer, IdCopie)
                cmd.Parameters.Add(p)
                p = ModDb.CreateParameter("@Donnee", OleDb.OleDbType.LongVarWChar, uneDonnee.Fichier)
                cmd.Parameters.Add(p)
                ' Access is stored as text: RW when the item has Edition set, RO otherwise. The
                ' Donnees getter reads it back, treating anything but RW as read-only.
                p = ModDb.CreateParameter("@Acces", OleDb.OleDbType.VarWChar, IIf(uneDonnee.Edition, "RW", "RO"))
                cmd.Parameters.Add(p)
                cmd.ExecuteNonQuery()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes only the AzCopie row; AzCopieDonnee is not touched here. IdCopie returns to -1, so
    ''' storing the same instance again would insert a new row.
    ''' </summary>
    Friend Sub Delete(conn As System.Data.Common.DbConnection) Implements IArchiveDbObject.Delete
        Dim cmd = conn.CreateCommand()
        cmd.CommandText = ("DELETE FROM AzCopie " & _
                           " WHERE " & ModDb.AddSetParameter("IdCopie"))
        Dim p = ModDb.CreateParameter("@IdCopie", OleDb.OleDbType.Integer, IdCopie)
        cmd.Parameters.Add(p)
        cmd.ExecuteNonQuery()
        IdCopie = -1
    End Sub

    Private _donnees As Donnees
    ''' <summary>
    ''' Loaded on first read from AzCopieDonnee and cached for the life of the instance, so the
    ''' connection argument matters only on that first read. Assigning a list replaces the cache,
    ''' and the next Store rewrites the rows from it.
    ''' </summary>
    Public Property Donnees(conn As System.Data.Common.DbConnection) As Donnees
        Get
            If _donnees Is Nothing Then
                _donnees = New Donnees()
                Dim command = conn.CreateCommand()
                command.CommandText = ("SELECT * FROM AzCopieDonnee " &
                                   " WHERE IdCopie = ?")
                Dim p = ModDb.CreateParameter("@IdCopie", OleDb.OleDbType.VarWChar, IdCopie)
                command.Parameters.Add(p)
                Dim reader = command.ExecuteReader()
                While reader.Read
                    Dim dondata As New Donnee(ModDb.GetValue(reader, "Donnee"),
                          IIf(ModDb.GetValue(reader, "Acces") = "RW", True, False))
                    _donnees.Add(dondata)
                End While
                reader.Close()
            End If
            Return _donnees
        End Get
        Set(value As Donnees)
            _donnees = value
        End Set
    End Property
    ''' <summary>
    ''' Releases an edit directly in the database: every data row of this copy becomes RO, then
    ''' Edition, EditionAnnulee and Note are written to the AzCopie row. Throws when the copy was
    ''' never stored.
    ''' </summary>
    Public Sub ReleaseLock(conn As DbConnection, Optional byAdmin As Boolean = False, Optional adminMsg As String = "")
        If IdCopie = -1 Then
            Throw New Exception("Aucune copie n'existe dans la base de données pour ces informations.")
        End If
        Dim cmd = conn.CreateCommand()
        Dim p As System.Data.Common.DbParameter
        cmd.CommandText = ("UPDATE AzCopieDonnee SET Acces = 'RO'" & _
                           " WHERE IdCopie = ?")
        p = ModDb.CreateParameter("@IdCopie", OleDb.OleDbType.Integer, IdCopie)
        cmd.Parameters.Add(p)
        cmd.ExecuteNonQuery()

        ' Edition is set before EditionAnnulee because its setter clears that flag. A release with
        ' byAdmin ends with Edition False and EditionAnnulee True; any other release leaves both
        ' False.
        Me.Edition = False
        If byAdmin Then EditionAnnulee = True
        ' Note is overwritten on every release, with an empty string when no message is given.
        Note = adminMsg
        cmd.CommandText = ("UPDATE AzCopie SET Edition = ?, EditionAnnulee = ?, [Note] = ?" & _
                           " WHERE IdCopie = ?")
        cmd.Parameters.Clear()
        p = ModDb.CreateParameter("@Edition", OleDb.OleDbType.Boolean, Edition)
        cmd.Parameters.Add(p)
        p = ModDb.CreateParameter("@EditionAnnulee", OleDb.OleDbType.Boolean, EditionAnnulee)
        cmd.Parameters.Add(p)
        p = ModDb.CreateParameter("@Note", OleDb.OleDbType.LongVarWChar, Note)
        cmd.Parameters.Add(p)
        p = ModDb.CreateParameter("@IdCopie", OleDb.OleDbType.Integer, IdCopie)
        cmd.Parameters.Add(p)
        cmd.ExecuteNonQuery()
    End Sub

End Class
