' Answers status questions about one package of one territory, as seen from one workstation, by
' querying the archive and copy tables on the manager's connection. The newest archive, the newest
' edit-mode copy and the newest copy for this workstation are each loaded on first read and kept
' in private fields. The check-out and up-to-date properties compare those rows with the manager's
' current user and workstation. The per-item archive lookup queries anew on every read. The
' four-argument constructor supplies the connection and the territory, package and workstation
' that every query uses.
Imports System.Data.Common
Imports Daltatia.TerrUtil

''' <summary>
''' Information d'un paquet pour un usager
''' </summary>
''' <remarks></remarks>
<ComClass(InfoEntrepot.ClassId, InfoEntrepot.InterfaceId, InfoEntrepot.EventsId)> Partial Public Class InfoEntrepot
    Public Const ClassId As String = "1129cd32-381d-4c0c-a6f8-283ab259e692"
    Public Const InterfaceId As String = "1147095b-bf69-47ad-a032-9237c1f81cfc"
    Public Const EventsId As String = "0d8de85c-8c71-4328-9869-2b885f1e7374"

    ''' <summary>
    ''' The manager supplies the connection and also the current user and workstation read by the
    ''' check-out tests.
    ''' </summary>
    Private _mgr As Manager
    Private _conn As DbConnection

    Public Sub New()
        'For COM
    End Sub

    Public Sub New(mgr As Manager, terr As TerritoireEntrepot, paq As Paquet, poste As String)
        _mgr = mgr
        _conn = mgr.Connection
        Me.Territoire = terr
        Me.Paquet = paq
        Me.Poste = poste
    End Sub

    Public ReadOnly Property DerniereArchive As Archive
        Get
            ' Loaded on first read and kept afterwards. When no row matches, the field stays
            ' Nothing and the query runs again on the next read.
            If _derniereArchive Is Nothing Then
                'query de db
                Dim cmd As DbCommand = _conn.CreateCommand()
                ' The ? placeholders bind by position, so parameters must be added in placeholder
                ' order; swapping the Add calls would swap the territory and package values.
                cmd.CommandText = "SELECT * FROM AzArchive WHERE IdTerritoire = ? AND NomPaquet = ? ORDER BY DateArchive DESC"
                Dim prm As DbParameter = CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, Me.Territoire.IdTerritoire)
                cmd.Parameters.Add(prm)
                prm = CreateParameter("@NomPaquet", OleDb.OleDbType.VarWChar, Me.Paquet.NomPaquet)
                cmd.Parameters.Add(prm)
                Dim dr As DbDataReader = cmd.ExecuteReader()
                If dr.Read Then
                    ' Rows come newest first, so reading the first row yields the most recent
                    ' archive of this package.
                    _derniereArchive = New Archive(dr)
                End If
                dr.Close()
            End If
            Return _derniereArchive
        End Get
    End Property

    ''' <summary>
    ''' La dernière archive de cette données
    ''' </summary>
    ''' <param name="data">donnée à verifier</param>
    ''' <value></value>
    ''' <returns>Retourne rien si aucune archive trouvée : sinon l'archive</returns>
    ''' <remarks>La date est celle du fichier archive créé</remarks>
    Public ReadOnly Property DerniereArchive(data As Donnee) As Archive
        Get
            Dim res As Archive = Nothing

            ' Not cached: each read looks up the newest archive of this territory that lists the
            ' item's path among its archived data.
            Dim cmd As DbCommand = _conn.CreateCommand()
            ' The WHERE test on AzArchiveDonnee.Donnee drops unmatched rows, so the path must
            ' equal the stored value exactly.
            cmd.CommandText = "SELECT AzArchive.* FROM AzArchive LEFT JOIN AzArchiveDonnee ON AzArchive.IdArchive = AzArchiveDonnee.IdArchive WHERE(((AzArchive.IdTerritoire) = ?) And ((AzArchiveDonnee.Donnee) = ?)) ORDER BY AzArchive.DateArchive DESC;"
            Dim prm As DbParameter = CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, Me.Territoire.IdTerritoire)
            cmd.Parameters.Add(prm)
            prm = CreateParameter("@Donnee", OleDb.OleDbType.VarWChar, data.Fichier)
            cmd.Parameters.Add(prm)
            Dim dr As DbDataReader = cmd.ExecuteReader
            If dr.Read Then
                res = New Archive(dr)
            End If
            dr.Close()

            Return res
        End Get
    End Property

    Private _derniereArchive As Archive

    ''' <summary>
    ''' La dernière copie en mode Édition
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CopieEdition As Copie
        Get
            If _copieEdition Is Nothing Then
                'query de db
                Dim cmd As DbCommand = _conn.CreateCommand()
                ' Counts edit-mode copies from any user or workstation, and the newest one is
                ' taken as the current check-out.
                cmd.CommandText = "SELECT * FROM AzCopie WHERE IdTerritoire = ? AND NomPaquet = ? AND Edition = True ORDER BY DateCopie DESC"
                Dim prm As DbParameter = CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, Me.Territoire.IdTerritoire)
                cmd.Parameters.Add(prm)
                prm = CreateParameter("@NomPaquet", OleDb.OleDbType.VarWChar, Me.Paquet.NomPaquet)
                cmd.Parameters.Add(prm)
                Dim dr As DbDataReader = cmd.ExecuteReader()
                If dr.Read Then
                    _copieEdition = New Copie(dr)
                End If
                dr.Close()
            End If
            Return _copieEdition
        End Get
    End Property

    Private _copieEdition As Copie

    Public ReadOnly Property CopieLocale As Copie
        Get
            If _copieLocale Is Nothing Then
                'query de db
                Dim cmd As DbCommand = _conn.CreateCommand()
                ' Limited to this object's Poste, so this gives the newest copy made on that
                ' workstation in either mode.
                cmd.CommandText = "SELECT * FROM AzCopie WHERE IdTerritoire = ? AND NomPaquet = ? AND Poste = ? ORDER BY DateCopie DESC"
                Dim prm As DbParameter = CreateParameter("@IdTerritoire", OleDb.OleDbType.Integer, Me.Territoire.IdTerritoire)
                cmd.Parameters.Add(prm)
                prm = CreateParameter("@NomPaquet", OleDb.OleDbType.VarWChar, Me.Paquet.NomPaquet)
                cmd.Parameters.Add(prm)
                prm = CreateParameter("@Poste", OleDb.OleDbType.VarWChar, Me.Poste)
                cmd.Parameters.Add(prm)
                Dim dr As DbDataReader = cmd.ExecuteReader()
                If dr.Read Then
                    _copieLocale = New Copie(dr)
                End If
                dr.Close()
            End If
            Return _copieLocale
        End Get
    End Property

    Private _copieLocale As Copie


    Public ReadOnly Property CheckOutThisUser As Boolean
        Get
            Dim res As Boolean = False
            If Not Me.CopieEdition Is Nothing Then
                res = (Me.CopieEdition.IdUtilisateur = _mgr.Utilisateur.IdUtilisateur) And (Me.CopieEdition.Poste = _mgr.Poste)
            End If
            Return res
        End Get
    End Property

    Public ReadOnly Property CheckOutOtherUser As Boolean
        Get
            Dim res As Boolean = False
            If Not Me.CopieEdition Is Nothing Then
                ' True when either the user or the workstation differs, so the same user on
                ' another workstation counts as another user. Both check-out properties are False
                ' when there is no edit copy.
                res = (Not Me.CopieEdition.IdUtilisateur = _mgr.Utilisateur.IdUtilisateur) Or (Not Me.CopieEdition.Poste = _mgr.Poste)
            End If
            Return res
        End Get
    End Property

    Public ReadOnly Property CopieLocaleAJour As Boolean
        Get
            If Not Me.CopieLocale Is Nothing Then
                If Not Me.DerniereArchive Is Nothing Then
                    ' The copy is up to date when it is not older than the newest archive; for
                    ' example, copied at 10:00 and archived at 09:30 gives True. No local copy
                    ' gives False.
                    Return Me.CopieLocale.DateCopie >= Me.DerniereArchive.DateArchive
                Else
                    Return True 'On considere à jour si aucune archive, donc le paquet n'a jamais été upload
                End If
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Set by the four-argument constructor; the queries take IdTerritoire, NomPaquet and Poste
    ''' from these.
    ''' </summary>
    Public ReadOnly Territoire As TerritoireEntrepot
    Public ReadOnly Paquet As Paquet
    Public ReadOnly Poste As String
End Class
