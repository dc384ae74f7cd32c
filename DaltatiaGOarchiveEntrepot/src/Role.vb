' Represents a role in the archive database and decides what access it grants for a pair of
' territory and paquet. The role row lives in AzRole, and its rights per territory and per paquet
' live in AzRoleTerritoire and AzRolePaquet. Those rights are loaded once per instance by
' RoleTerritoires and RolePaquets, which list every territory or paquet and fill in None where the
' role has no row. GetAcces combines both levels. Store writes the role and then rewrites
' whichever right lists were loaded, while Delete removes the rights before the role.
Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb


Public Class Role
    Implements IArchiveDbObject

#Region "COM Registration"
    Public Const ClassId As String = "3d4d2f26-95e2-4565-ab44-ca820d271f14"
    Public Const InterfaceId As String = "d2b9b6dd-821d-49fe-8dbd-2037b5b31e2f"
    Public Const EventsId As String = "271a8312-1176-46c8-b223-4ada5e2f4935"

#End Region
    'Ici on choisit volontairement de pas utiliser les propriétés pour avoir justement
    'le nom de la row dans la BD et ainsi pourvoir communiquer avec la BD sans avoir cette 
    'classe, par exemple via un simple reader
    Public IdRole As Integer = -1
    Public NomRole As String
    ''' <summary>
    ''' Filled on the first read of RoleTerritoires and kept for the life of the object; while it is
    ''' Nothing, Store leaves the role's territory rights in the database untouched.
    ''' </summary>
    Private _roleTerritoires As RoleTerritoires
    ''' <summary>
    ''' Same caching and Store behaviour as above, for paquet rights.
    ''' </summary>
    Private _rolePaquets As RolePaquets

    ''' <summary>
    ''' Levels are ordered by value as None, then ReadOnly, then ReadWrite. The French names are
    ''' aliases of these three, so Edition compares equal to ReadWrite.
    ''' </summary>
    Public Enum AccesEnum
        None = 0
        [ReadOnly] = 1
        [ReadWrite] = 2
        ' Names the forms use for the same stored levels.
        Aucun = None
        Exclu = None
        Consult = [ReadOnly]
        Lecture = [ReadOnly]
        LectureSeule = [ReadOnly]
        Edition = [ReadWrite]
        LectureEcriture = [ReadWrite]
        Administration = [ReadWrite]
    End Enum

    Private Sub InitFromReader(reader As DbDataReader)
        IdRole = GetValue(reader, "IdRole")
        NomRole = GetValue(reader, "NomRole")
    End Sub

    Public Sub New()

    End Sub

    Public Sub New(reader As DbDataReader)
        Call InitFromReader(reader)
    End Sub

    Public Sub New(nomRole As String)
        Me.NomRole = nomRole
    End Sub

    ''' <summary>
    ''' Loads one role through a parameterized query. An unknown id closes the reader and throws, so
    ''' the caller never gets a half-filled role.
    ''' </summary>
    Public Sub New(conn As DbConnection, idrole As Integer)
        Dim cmd = conn.CreateCommand
        cmd.CommandText = "SELECT * FROM AzRole WHERE IdRole = ?"
        Dim p = CreateParameter("@IdRole", OleDbType.Integer, idrole)
        cmd.Parameters.Add(p)
        Dim r = cmd.ExecuteReader
        If r.Read Then
            Call InitFromReader(r)
        Else
            r.Close()
            Throw New Exception("Role correspondant à l'identifiant n'existe pas : " & idrole)
        End If
        r.Close()
    End Sub

    ''' <summary>
    ''' The weaker of the two levels wins. The paquet is checked first, and None there skips the
    ''' territory lookup. Otherwise ReadWrite needs both levels to be ReadWrite, and any other mix
    ''' gives ReadOnly: paquet ReadWrite with territory ReadOnly yields ReadOnly.
    ''' </summary>
    Public Function GetAcces(conn As DbConnection, terr As TerritoireEntrepot, paq As Paquet) As AccesEnum
        Dim accespaq = GetAccesPaquet(conn, paq)
        If accespaq = AccesEnum.None Then
            Return AccesEnum.None 'c'est terminé ici, aucune donnée ou il n a pas access
        End If
        Dim accesterr = GetAccesTerritoire(conn, terr)
        If accesterr = AccesEnum.None Then
            Return AccesEnum.None 'c'est terminé ici, aucune donnée ou il n a pas access
        End If
        If accespaq = AccesEnum.ReadWrite And accesterr = AccesEnum.ReadWrite Then
            Return AccesEnum.ReadWrite
        Else
            Return AccesEnum.ReadOnly
        End If
    End Function

    ''' <summary>
    ''' A paquet absent from the cached list, such as one created after it was loaded, yields None.
    ''' </summary>
    Public Function GetAccesPaquet(conn As DbConnection, paq As Paquet) As AccesEnum
        Dim rps = Me.RolePaquets(conn)
        Dim rp = rps.FirstOrDefault(Function(t) t.IdPaquet = paq.IdPaquet)
        If rp Is Nothing Then Return AccesEnum.None
        Return rp.Acces
    End Function

    Public Function GetAccesTerritoire(conn As DbConnection, terr As TerritoireEntrepot) As AccesEnum
        Dim rts = Me.RoleTerritoires(conn)
        Dim rt = rts.FirstOrDefault(Function(t) t.IdTerritoire = terr.IdTerritoire)
        If rt Is Nothing Then Return AccesEnum.None
        Return rt.Acces
    End Function


    ''' <summary>
    ''' Default property, so role(conn) returns this list. Only the first call queries, joining
    ''' every territory to the role's rows; later calls return the cache and ignore conn.
    ''' </summary>
    Default Public ReadOnly Property RoleTerritoires(conn As DbConnection) As RoleTerritoires
        Get
            If _roleTerritoires Is Nothing Then
                _roleTerritoires = New RoleTerritoires(IdRole)
                Dim cmd = conn.CreateCommand
                ' The territory id gets its own alias because the joined columns are NULL where
                ' the role has no row, which leaves the alias as the only id to read.
                cmd.CommandText = "SELECT AzTerritoire.IdTerritoire AS IdTerritoireNotIncluded, T.* " & _
                    "FROM AzTerritoire LEFT JOIN " & _
                    "(SELECT * FROM AzRoleTerritoire WHERE AzRoleTerritoire.IdRole = ?) AS T " & _
                    "ON T.IdTerritoire = AzTerritoire.IdTerritoire;"
                Dim p = CreateParameter("@IdRole", OleDbType.Integer, IdRole)
                cmd.Parameters.Add(p)
                Dim reader = cmd.ExecuteReader
                Do While reader.Read
                    'l'absence d'enrgistrement dans RoleTerritoire signifie que l'acces est None
                    If reader.IsDBNull(reader.GetOrdinal("IdRoleTerritoire")) Then
                        Dim roleterr As New RoleTerritoire
                        roleterr.IdTerritoire = reader.GetInt32(reader.GetOrdinal("IdTerritoireNotIncluded"))
                        roleterr.IdRole = IdRole
                        roleterr.Acces = AccesEnum.None
                        Me._roleTerritoires.Add(roleterr)
                    Else
                        Me._roleTerritoires.Add(New RoleTerritoire(reader))
                    End If
                Loop
                reader.Close()
            End If
            Return _roleTerritoires
        End Get
    End Property

    Public ReadOnly Property RolePaquets(conn As DbConnection) As RolePaquets
        Get
            If _rolePaquets Is Nothing Then
                _rolePaquets = New RolePaquets(IdRole)
                Dim cmd = conn.CreateCommand
                cmd.CommandText = "SELECT AzPaquet.IdPaquet AS IdPaquetNotIncluded, T.* " & _
                    "FROM AzPaquet LEFT JOIN " & _
                    "(SELECT * FROM AzRolePaquet WHERE AzRolePaquet.IdRole = ?) AS T " & _
                    "ON T.IdPaquet = AzPaquet.IdPaquet;"
                Dim p = CreateParameter("@IdRole", OleDbType.Integer, IdRole)
                cmd.Parameters.Add(p)
                Dim reader = cmd.ExecuteReader
                Do While reader.Read
                    'l'absence d'enrgistrement dans RolePaquet signifie que l'acces est None
                    If reader.IsDBNull(reader.GetOrdinal("IdRolePaquet")) Then
                        Dim rolepaq As New RolePaquet
                        rolepaq.IdPaquet = reader.GetInt32(reader.GetOrdinal("IdPaquetNotIncluded"))
                        rolepaq.IdRole = IdRole
                        rolepaq.Acces = AccesEnum.None
                        Me._rolePaquets.Add(rolepaq)
                    Else
                        Me._rolePaquets.Add(New RolePaquet(reader))
                    End If
                Loop
                reader.Close()
            End If
            Return _rolePaquets
        End Get
    End Property

    ''' <summary>
    ''' Not cached: each read runs the query again and returns a fresh collection of the users whose
    ''' IdRole is this role's id.
    ''' </summary>
    Public ReadOnly Property Utilisateurs(conn As DbConnection) As Utilisateurs
        Get
            Dim utils As New Utilisateurs
            Dim cmd = conn.CreateCommand
            cmd.CommandText = "SELECT * FROM AzUtilisateur WHERE IdRole = ?"
            Dim p = CreateParameter("@IdRole", OleDbType.Integer, IdRole)
            cmd.Parameters.Add(p)
            Dim reader = cmd.ExecuteReader
            Do While reader.Read
                utils.Add(New Utilisateur(reader))
            Loop
            reader.Close()
            Return utils
        End Get
    End Property

#Region "ECRITURE DANS LA BD"
    ''' <summary>
    ''' Inserts when IdRole is -1 and updates otherwise. NomRole is added first for both statements,
    ''' and for the update the id is added after it, in the order the text names the columns.
    ''' </summary>
    Public Sub Store(conn As DbConnection) Implements IArchiveDbObject.Store
        Dim cmd = conn.CreateCommand
        Dim p = CreateParameter("@NomRole", OleDbType.VarWChar, NomRole)
        cmd.Parameters.Add(p)

        If IdRole = -1 Then
            cmd.CommandText = "INSERT INTO AzRole (NomRole) VALUES (?);"
        Else
            cmd.CommandText = "UPDATE AzRole SET " _
                & AddSetParameter("NomRole") _
                & " WHERE " & AddSetParameter("IdRole")
            p = CreateParameter("@IdRole", OleDbType.Integer, IdRole)
            cmd.Parameters.Add(p)
        End If
        cmd.ExecuteNonQuery()


        ' After an insert, @@IDENTITY on the same connection returns the new key, which the rights
        ' rows below need before they can be written.
        If IdRole = -1 Then
            cmd.CommandText = "SELECT @@IDENTITY;"
            IdRole = cmd.ExecuteScalar
        End If

        ' Only a loaded list is rewritten: the role's rows are deleted, then each entry gets id -1
        ' and the current role id. This also moves rights loaded while the role was still unsaved
        ' onto its new id.
        If _roleTerritoires IsNot Nothing Then
            cmd.CommandText = "DELETE FROM AzRoleTerritoire WHERE idRole = " & IdRole
            cmd.ExecuteNonQuery()
            For Each r In _roleTerritoires
                r.IdRoleTerritoire = -1
                r.IdRole = IdRole
                r.Store(conn)
            Next
        End If

        If _rolePaquets IsNot Nothing Then
            cmd.CommandText = "DELETE FROM AzRolePaquet WHERE idRole = " & IdRole
            cmd.ExecuteNonQuery()
            For Each r In _rolePaquets
                r.IdRolePaquet = -1
                r.IdRole = IdRole
                r.Store(conn)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Rights rows are removed before the role row. IdRole then returns to -1 so that a later Store
    ''' inserts a new row, while the cached right lists are kept.
    ''' </summary>
    Public Sub Delete(conn As DbConnection) Implements IArchiveDbObject.Delete
        Dim cmd = conn.CreateCommand
        cmd.CommandText = "DELETE FROM AzRoleTerritoire WHERE idRole = " & IdRole
        cmd.ExecuteNonQuery()
        cmd.CommandText = "DELETE FROM AzRolePaquet WHERE idRole = " & IdRole
        cmd.ExecuteNonQuery()
        cmd.CommandText = "DELETE FROM AzRole " _
            & " WHERE " & AddSetParameter("IdRole")
        Dim p = CreateParameter("@IdRole", OleDbType.Integer, IdRole)
        cmd.Parameters.Add(p)
        cmd.ExecuteNonQuery()
        IdRole = -1
    End Sub

#End Region

    ''' <summary>
    ''' Falls back to the id when the name is empty or Nothing, for example Role utilisateur -1 for
    ''' a role that has not been saved.
    ''' </summary>
    Public Overrides Function ToString() As String
        If NomRole <> "" Then
            Return NomRole
        Else
            Return String.Format("Role utilisateur {0}", IdRole)
        End If
    End Function

End Class
