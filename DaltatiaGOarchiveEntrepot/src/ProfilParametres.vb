''' <summary>
''' Keeps one user's profile settings as a list of name/value entries read from the
''' AzProfilParametre table and written back to it. Each constructor that takes a connection loads
''' all of that user's rows through InitFromId. The typed properties find an entry by its name and
''' return a default when there is none. On set, they create the entry with the stored user id if it
''' is missing. Boolean settings are kept as the text OUI or NON, and nothing reaches the database
''' until Store replaces all of the user's rows with the current list.
''' </summary>
<ComClass(ProfilParametres.ClassId, ProfilParametres.InterfaceId, ProfilParametres.EventsId)> _
Public Class ProfilParametres
    Inherits List(Of ProfilParametre)

    ''' <summary>
    ''' User id that the entries belong to: the setters stamp it on the entries they create, and
    ''' Store writes every entry under it. The parameterless constructor leaves it at 0, so Store on
    ''' such a list deletes and writes the rows of user id 0.
    ''' </summary>
    Private _idUtil As Integer = 0

#Region " CONSTANTES DES NOMS DE PARAMETRES "
    ''' <summary>
    ''' Prefix joined to a paquet name to make one key per paquet, for example paquet=GO; the other
    ''' constants are complete keys.
    ''' </summary>
    Private Const _paquetPrefix = "paquet="
    Private Const _supprimerApresPublication = "SupprimerApresPublication"
    Private Const _confirmerAvantSupprimer = "ConfirmerAvantSupprimer"
    Private Const _lastCodemuni = "DernierCodeMuni"
    Private Const _lastPaquet = "DernierPaquet"
    Private Const _defaultPaquet = "PaquetParDefaut"
    Private Const _defaultLocalTerritoireDir = "DossierTerritoireLocal"
    Private Const _defaultIncludeMRC = "InclureMRC"
    Private Const _restoreSession = "DerniereSession"
#End Region

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The user id is set before reading so that later setters and Store use it. One entry is
    ''' appended per row in reader order, so if the table holds two rows with the same name, the
    ''' getters only ever see the first one.
    ''' </summary>
    Private Sub InitFromId(ByRef conn As Common.DbConnection, ByVal idUtil As Integer)
        _idUtil = idUtil
        Dim cmd = conn.CreateCommand
        cmd.CommandText = "SELECT * FROM AzProfilParametre " & _
            "WHERE IdUtilisateur = " & idUtil
        Dim reader = cmd.ExecuteReader
        Do While reader.Read
            Dim profil As New ProfilParametre(reader)
            Me.Add(profil)
        Loop
        reader.Close()
    End Sub

    ''' <summary>
    ''' Only the id is taken from the given user; the object itself is not kept.
    ''' </summary>
    Public Sub New(ByRef conn As Common.DbConnection, ByVal util As Utilisateur)
        Call InitFromId(conn, util.IdUtilisateur)
    End Sub

    Public Sub New(ByRef conn As Common.DbConnection, ByVal idUtil As Integer)
        Call InitFromId(conn, idUtil)
    End Sub

    ''' <summary>
    ''' A paquet with no entry counts as visible, so a new paquet shows until the user hides it. The
    ''' test ignores case: a stored oui is true, while NON, an empty value or any other text is
    ''' false.
    ''' </summary>
    Public Property PaquetIsVisible(ByVal nomPaq As String) As Boolean
        Get
            ' The whole key must match: "paquet=GO" is not the entry of "paquet=GOmatrice".
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre = _paquetPrefix & nomPaq)
            If profil Is Nothing Then Return True
            Return profil.Valeur.ToUpper = "OUI"
        End Get
        Set(ByVal value As Boolean)
            ' The entry is created on first use so that the choice survives Store; setting True on
            ' a paquet with no entry still adds an entry holding OUI.
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre = _paquetPrefix & nomPaq)
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _paquetPrefix & nomPaq
                Me.Add(profil)
            End If
            profil.Valeur = IIf(value, "OUI", "NON")
        End Set
    End Property

    ''' <summary>
    ''' Builds a new collection of the given paquets that pass PaquetIsVisible, keeping their order
    ''' and leaving the input unchanged. For example, with paquets GO and X and only paquet=X stored
    ''' as NON, the result holds just GO.
    ''' </summary>
    Public Function VisiblePaquets(paqs As Paquets) As Paquets
        Dim Visibles As New Paquets
        For Each p In paqs
            If Me.PaquetIsVisible(p.NomPaquet) Then Visibles.Add(p)
        Next
        Return Visibles
    End Function

    Public Property DeleteAfterPublish As Boolean
        Get
            ' The lookup takes the first entry whose name begins with the key rather than equals
            ' it, so list order decides which row is read. With no entry, the setting is off.
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_supprimerApresPublication))
            If profil Is Nothing Then Return False
            Return profil.Valeur.ToUpper = "OUI"
        End Get
        Set(ByVal value As Boolean)
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_supprimerApresPublication))
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _supprimerApresPublication
                Me.Add(profil)
            End If
            profil.Valeur = IIf(value, "OUI", "NON")
        End Set
    End Property

    Public Property ConfirmDeleteAfterPublish As Boolean
        Get
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_confirmerAvantSupprimer))
            If profil Is Nothing Then Return False
            Return profil.Valeur.ToUpper = "OUI"
        End Get
        Set(ByVal value As Boolean)
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_confirmerAvantSupprimer))
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _confirmerAvantSupprimer
                Me.Add(profil)
            End If
            profil.Valeur = IIf(value, "OUI", "NON")
        End Set
    End Property

    Public Property LastCodemuni As String
        Get
            ' Text settings fall back to an empty string when absent and are stored as given,
            ' without the OUI/NON conversion.
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_lastCodemuni))
            If profil Is Nothing Then Return ""
            Return profil.Valeur
        End Get
        Set(ByVal value As String)
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_lastCodemuni))
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _lastCodemuni
                Me.Add(profil)
            End If
            profil.Valeur = value
        End Set
    End Property

    Public Property LastPaquet As String
        Get
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_lastPaquet))
            If profil Is Nothing Then Return ""
            Return profil.Valeur
        End Get
        Set(ByVal value As String)
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_lastPaquet))
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _lastPaquet
                Me.Add(profil)
            End If
            profil.Valeur = value
        End Set
    End Property

    Public Property DefaultLocalTerritoireDir As String
        Get
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_defaultLocalTerritoireDir))
            If profil Is Nothing Then Return ""
            Return profil.Valeur
        End Get
        Set(ByVal value As String)
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_defaultLocalTerritoireDir))
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _defaultLocalTerritoireDir
                Me.Add(profil)
            End If
            profil.Valeur = value
        End Set
    End Property

    Public Property IncludeMRC As Boolean
        Get
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_defaultIncludeMRC))
            If profil Is Nothing Then Return False
            Return profil.Valeur.ToUpper = "OUI"
        End Get
        Set(ByVal value As Boolean)
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_defaultIncludeMRC))
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _defaultIncludeMRC
                Me.Add(profil)
            End If
            profil.Valeur = IIf(value, "OUI", "NON")
        End Set
    End Property

    Public Property DefaultPaquet As String
        Get
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_defaultPaquet))
            If profil Is Nothing Then Return ""
            Return profil.Valeur
        End Get
        Set(ByVal value As String)
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_defaultPaquet))
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _defaultPaquet
                Me.Add(profil)
            End If
            profil.Valeur = value
        End Set
    End Property

    Public Property RestoreSession As Boolean
        Get
            ' Unlike the other boolean settings, session restore is on when the user has no entry.
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_restoreSession))
            If profil Is Nothing Then Return True
            Return profil.Valeur.ToUpper = "OUI"
        End Get
        Set(ByVal value As Boolean)
            Dim profil = Me.FirstOrDefault(Function(p) p.Parametre.StartsWith(_restoreSession))
            If profil Is Nothing Then
                profil = New ProfilParametre
                profil.IdUtilisateur = _idUtil
                profil.Parametre = _restoreSession
                Me.Add(profil)
            End If
            profil.Valeur = IIf(value, "OUI", "NON")
        End Set
    End Property

    ''' <summary>
    ''' Rewrites the user's settings as a whole. All their rows are deleted first, so an entry
    ''' removed from this list also leaves the table. Then each entry is reset to id -1 and given
    ''' this list's user id before it stores itself.
    ''' </summary>
    Public Sub Store(ByVal conn As Common.DbConnection)
        Dim cmd = conn.CreateCommand
        cmd.CommandText = "DELETE FROM AzProfilParametre WHERE IdUtilisateur = " & _idUtil
        cmd.ExecuteNonQuery()
        For Each param In Me
            param.IdProfilParametre = -1
            param.IdUtilisateur = _idUtil
            param.Store(conn)
        Next
    End Sub

    ''' <summary>
    ''' Identifiers that the ComClass attribute on this class uses for COM registration.
    ''' </summary>
    Public Const ClassId As String = "869d3923-4621-4b6e-b60a-f2417a476bec"
    Public Const InterfaceId As String = "4baea11b-cb64-4741-97be-b187edf75290"
    Public Const EventsId As String = "2549044f-e7c5-4ace-9807-4636b4711325"


End Class
