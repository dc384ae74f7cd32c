' Brings an Access-style archive store's schema up to date and maps its users to objects.
' UpdateSchema runs numbered steps in a fixed order through Execute. Each step asks AzSchemaInfo
' whether its number is already recorded; if not, it applies its DDL and data changes and then
' inserts the number. Every step then raises the shared SchemaVersion. All commands run on the
' Manager's connection with positional ? parameters, so parameters must be added in placeholder
' order. Utilisateur loads and saves one AzUtilisateur row and lazily loads its role and profile
' settings, Utilisateurs lists users and checks for duplicate names, and GOnetMAJEnum holds the
' stored update-state codes.
Imports System.Data.OleDb

Imports System.Data.Common
Partial Public Class UpdateSchema

    ''' <summary>
    ''' The manager supplies the connection every step runs on, as well as the package and territory
    ''' lists that steps 4, 6 and 23 read.
    ''' </summary>
    Private _manager As Manager
    Sub New(thisManager As Manager)
        _manager = thisManager
    End Sub
    ''' <summary>
    ''' Read on each use, so every command follows whatever connection the manager holds at that
    ''' moment.
    ''' </summary>
    ReadOnly Property Connection As DbConnection
        Get
            Return _manager.Connection
        End Get
    End Property
    ReadOnly Property Manager As Manager
        Get
            Return _manager
        End Get
    End Property

    ''' <summary>
    ''' Returns True when at least one AzSchemaInfo row carries this version. COUNT(*) always yields
    ''' one row, so a zero count gives False. Example: once step 2 is recorded, IsSchemaUpdated("2")
    ''' reads 1 and returns True.
    ''' </summary>
    Public Function IsSchemaUpdated(schemaVersion As String) As Boolean
        Dim retVal As Boolean = False
        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        Dim cmd As DbCommand = Connection.CreateCommand

        cmd.CommandText = "SELECT COUNT(*) FROM AzSchemaInfo WHERE Version = ?"
        ' The version text is sent tagged as numeric so it compares against the numeric Version
        ' column; "10" matches 10.
        Dim parm As DbParameter = CreateParameter("@Version", OleDbType.Numeric, schemaVersion)
        cmd.Parameters.Add(parm)

        Dim dr As DbDataReader = cmd.ExecuteReader
        'On verifie si la requet a retourne 1. 
        If dr IsNot Nothing Then
            dr.Read()
            ' The count is compared late-bound, so the provider's numeric type needs no explicit
            ' cast.
            If dr.GetValue(0) > 0 Then
                retVal = True
            End If
        End If
        ' The reader is closed here, before the calling step issues its own commands on the same
        ' connection.
        dr.Close()
        Return retVal

    End Function

    ''' <summary>
    ''' Shared by every UpdateSchema instance, so it holds the highest step reached in the process;
    ''' it starts at 0 before any Execute.
    ''' </summary>
    Private Shared _schemaVersion As Integer = 0

    Public Shared Property SchemaVersion As Integer
        Get
            Return _schemaVersion
        End Get
        Set(value As Integer)
            ' Only ever raises the value: with 7 stored, assigning 5 leaves 7, while assigning 8
            ' stores 8.
            If _schemaVersion < value Then
                _schemaVersion = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Inserts the record marking a step as applied. The same text fills the key column as text and
    ''' the Version column as a number, and DateMAJ gets the local time. Each step calls this last,
    ''' so a step whose statements fail partway leaves no record and is attempted again on the next
    ''' Execute.
    ''' </summary>
    Public Sub UpdateSchemaInfo(schemaVersion As String)
        'Construire une requete pour ajouter la version
        'dans la table AzSchemaInfo

        Dim cmd As DbCommand = Connection.CreateCommand

        ' OLE DB matches ? placeholders by position, not by the @ names, so the three parameters
        ' must be added in this column order.
        cmd.CommandText = "INSERT INTO AzSchemaInfo ([IdSchemaInfo], [Version], [DateMAJ]) VALUES (?,?,?)"
        Dim parm As DbParameter = Nothing
        parm = CreateParameter("@IdSchemaInfo", OleDbType.VarWChar, schemaVersion)
        cmd.Parameters.Add(parm)

        parm = CreateParameter("@Version", OleDbType.Numeric, schemaVersion)

        cmd.Parameters.Add(parm)

        parm = CreateParameter("@DateMAJ", OleDbType.Date, Now())
        cmd.Parameters.Add(parm)

        cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Insertion de la version dans la table AzSchemaInfo
    ''' </summary>
    Private Sub UpdateSchema1()

        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("1") Then
            ' Step 1 changes nothing in the tables; it only records version 1 when it is absent.
            UpdateSchemaInfo("1")
        End If

        ' Set even when the step was skipped, so the shared version reflects every step checked,
        ' not only those applied.
        SchemaVersion = 1
    End Sub

    Private Sub UpdateSchema2()

        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("2") Then
            Dim cmd As DbCommand = Connection.CreateCommand
            'AZPaquet
            cmd.CommandText = "ALTER TABLE AzPaquet ADD COLUMN GOnetMAJ YESNO;"
            cmd.ExecuteNonQuery()

            ' Rows that existed before the column was added are all given 1, so none is left
            ' empty.
            cmd.CommandText = "UPDATE AzPaquet SET GOnetMAJ = 1;"
            cmd.ExecuteNonQuery()

            'AZArchive
            cmd.CommandText = "ALTER TABLE AzArchive ADD COLUMN GOnetMAJ NUMBER;"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "UPDATE AzArchive SET GOnetMAJ = 1;"
            cmd.ExecuteNonQuery()

            UpdateSchemaInfo("2")
        End If

        SchemaVersion = 2
    End Sub

    Private Sub UpdateSchema3()

        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("3") Then
            ' Renames the land-roll package to the accent-free name that step 7 later matches as
            ' 'ROLEFONCIER'.
            Dim cmd As DbCommand = Connection.CreateCommand
            'AZPaquet
            cmd.CommandText = "UPDATE AzPAquet SET NomPaquet = 'RoleFoncier' WHERE NomPaquet = 'Rôle foncier';"
            cmd.ExecuteNonQuery()

            UpdateSchemaInfo("3")
        End If

        SchemaVersion = 3
    End Sub


    Private Sub UpdateSchema4()

        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("4") Then
            Dim cmd As DbCommand = Connection.CreateCommand

            'On veut creer un paquet GOrba 
            'On va verifier s'il exist
            Dim creerPaquet As Boolean = True
            ' The package list is read through the manager so that a package already present is
            ' not created a second time.
            Dim paquets As Paquets = _manager.Paquets()

            ' Names are compared upper-cased, so 'GOurbanisme', 'GOURBANISME' or 'gourbanisme' all
            ' count as present.
            Dim gorba As Paquet = (From pq In paquets Where (pq.NomPaquet.ToUpper = "GOURBANISME")).FirstOrDefault

            If gorba Is Nothing Then
                'On doit le creer.
                Dim gorbaP As New Paquet With {.NomPaquet = "GOurbanisme",
                                               .Description = "GOurbanisme",
                                               .GOnetMAJ = True}
                ' Three file patterns are attached to the new package before its single Store
                ' call: the first with Edition True, the other two with Edition False.
                Dim donnees As Donnees = gorbaP.Donnees(Connection)
                donnees.Add(New Donnee With {.Fichier = "Donnees\GOurbanisme\GOurbanisme*.gdb", .Edition = True})
                donnees.Add(New Donnee With {.Fichier = "Donnees\GOmatrice\GOmatrice*.*", .Edition = False})
                donnees.Add(New Donnee With {.Fichier = "RoleFoncier\*.mdb", .Edition = False})

                gorbaP.Store(Connection)

            End If

            ' Recorded whether or not the package had to be created, since an existing one already
            ' satisfies the step.
            UpdateSchemaInfo("4")
        End If

        SchemaVersion = 4
    End Sub

    Private Sub UpdateSchema5()

        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("5") Then
            Dim cmd As DbCommand = Connection.CreateCommand
            'AZPaquetDonnee
            cmd.CommandText = "ALTER TABLE AzPaquetDonnee ADD COLUMN ForcerRW YESNO;"
            cmd.ExecuteNonQuery()
            ' Every existing entry starts with ForcerRW off (0) before the one entry below is
            ' switched on.
            cmd.CommandText = "UPDATE AzPaquetDonnee SET ForcerRW = 0;"
            cmd.ExecuteNonQuery()

            ' Removes the GOmatrice package's entry for the GOcadastre commands folder, so that
            ' pattern remains only under GOcadastre, where the next statement marks it.
            cmd.CommandText = "DELETE FROM AzPaquetDonnee WHERE IdPaquetDonnee in (" &
            "SELECT AzPaquetDonnee.IdPaquetDonnee " &
            "FROM AzPaquet LEFT JOIN AzPaquetDonnee ON AzPaquet.IdPaquet = AzPaquetDonnee.IdPaquet " &
            "WHERE NomPaquet = 'GOmatrice' AND FiltreDonnee = 'Donnees\GOcadastre\Commandes\*.*');"
            cmd.ExecuteNonQuery()

            ' Jet stores True as -1, so this turns the flag on for the GOcadastre commands entry
            ' only.
            cmd.CommandText = "UPDATE AzPaquetDonnee SET ForcerRW = -1 WHERE IdPaquetDonnee in (" &
            "SELECT AzPaquetDonnee.IdPaquetDonnee " &
            "FROM AzPaquet LEFT JOIN AzPaquetDonnee ON AzPaquet.IdPaquet = AzPaquetDonnee.IdPaquet " &
            "WHERE NomPaquet = 'GOcadastre' AND FiltreDonnee = 'Donnees\GOcadastre\Commandes\*.*');"
            cmd.ExecuteNonQuery()

            UpdateSchemaInfo("5")
        End If

        SchemaVersion = 5
    End Sub

    Private Sub UpdateSchema6()

        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("6") Then
            'On veut creer un paquet GOdossier 
            'On va verifier s'il existe

            Dim creerPaquet As Boolean = True
            ' Same pattern as step 4: a case-insensitive name check, then, only if the package is
            ' missing, one package with four file patterns, all with Edition True.
            Dim paquets As Paquets = _manager.Paquets()

            Dim godossier As Paquet = (From pq In paquets Where (pq.NomPaquet.ToUpper = "GODOSSIER")).FirstOrDefault

            If godossier Is Nothing Then
                'On doit le creer.
                Dim godos As New Paquet With {.NomPaquet = "GOdossier",
                                               .Description = "GOdossier",
                                               .GOnetMAJ = True}
                Dim donnees As Donnees = godos.Donnees(Connection)
                donnees.Add(New Donnee With {.Fichier = "Donnees\GOdossier\GOdossier*.gdb", .Edition = True})
                donnees.Add(New Donnee With {.Fichier = "Sources\DossierPropriete\GOdossierSources*.gdb", .Edition = True})
                donnees.Add(New Donnee With {.Fichier = "RoleFoncier\DossierProprieteSev*.gdb", .Edition = True})

                donnees.Add(New Donnee With {.Fichier = "Rapports\GOdossier\*.log", .Edition = True})

                godos.Store(Connection)

            End If

            UpdateSchemaInfo("6")
        End If

        SchemaVersion = 6
    End Sub

    ''' <summary>
    ''' Ajout des colonnes Visible et Ordre
    ''' a la table AzPaquet
    ''' </summary>
    Private Sub UpdateSchema7()

        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("7") Then
            Dim cmd As DbCommand = Connection.CreateCommand

            'AZPaquet
            cmd.CommandText = "ALTER TABLE AzPaquet ADD COLUMN Visible YESNO;"
            cmd.ExecuteNonQuery()
            ' Every existing package becomes visible (-1, Jet's True).
            cmd.CommandText = "UPDATE AzPaquet SET Visible = -1;"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "ALTER TABLE AzPaquet ADD COLUMN Ordre NUMBER;"
            cmd.ExecuteNonQuery()
            ' 1000 is the order of every package not named below, so those stay after positions 1
            ' to 5 when sorted by Ordre ascending.
            cmd.CommandText = "UPDATE AzPaquet SET Ordre = 1000;"
            cmd.ExecuteNonQuery()

            'Mettre a jour les paquets existants
            cmd.CommandText = "UPDATE AzPaquet SET Ordre = 1, Description = 'Cadastre rénové (GOcadastre)' WHERE UCASE(NomPaquet) = 'GOCADASTRE';"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE AzPaquet SET Ordre = 2, Description = 'SIG-Matrice (GOmatrice)' WHERE UCASE(NomPaquet) = 'GOMATRICE';"
            cmd.ExecuteNonQuery()
            ' Matches the name step 3 produced; a package still named 'Rôle foncier' keeps order
            ' 1000 and its old description.
            cmd.CommandText = "UPDATE AzPaquet SET Ordre = 3, Description = 'Rôle foncier géomatique (GOrôle)' WHERE UCASE(NomPaquet) = 'ROLEFONCIER';"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE AzPaquet SET Ordre = 4, Description = 'Dossier de propriété (GOdossier)' WHERE UCASE(NomPaquet) = 'GODOSSIER';"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE AzPaquet SET Ordre = 5, Description = 'Plan et grille de zonage (GOurbanisme)' WHERE UCASE(NomPaquet) = 'GOURBANISME';"
            cmd.ExecuteNonQuery()
            UpdateSchemaInfo("7")
        End If

        SchemaVersion = 7
    End Sub

    Private Sub UpdateSchema8()
        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("8") Then
            Dim cmd As DbCommand = Connection.CreateCommand

            'AZArchive
            cmd.CommandText = "ALTER TABLE AzArchive ADD COLUMN Incremental YESNO;"
            cmd.ExecuteNonQuery()
            ' Existing archives are marked not incremental, while every existing package is marked
            ' incremental below.
            cmd.CommandText = "UPDATE AzArchive SET Incremental = 0;"
            cmd.ExecuteNonQuery()

            'AZPaquet
            cmd.CommandText = "ALTER TABLE AzPaquet ADD COLUMN Incremental YESNO;"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE AzPaquet SET Incremental = -1;"
            cmd.ExecuteNonQuery()
            UpdateSchemaInfo("8")
        End If

        SchemaVersion = 8
    End Sub

    Private Sub UpdateSchema9()
        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("9") Then
            Dim cmd As DbCommand = Connection.CreateCommand

            'AZCopie
            cmd.CommandText = "ALTER TABLE AzCopie ADD COLUMN EditionAnnulee YESNO;"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE AzCopie SET EditionAnnulee = 0;"
            cmd.ExecuteNonQuery()
            UpdateSchemaInfo("9")
        End If
        SchemaVersion = 9
    End Sub


    Private Sub UpdateSchema10()
        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("10") Then
            ' Creates the options table and seeds two options whose values are the text 'faux',
            ' stored as text rather than booleans.
            Dim cmd As DbCommand = Connection.CreateCommand

            'AZoption
            cmd.CommandText = "CREATE TABLE AzOptions (IdOption AUTOINCREMENT,NomOption TEXT(255),Valeur TEXT(255));"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO AzOptions (NomOption, Valeur) VALUES ('Message diffusion WEB','faux');"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "INSERT INTO AzOptions (NomOption, Valeur) VALUES ('Création territoire local','faux');"
            cmd.ExecuteNonQuery()
            UpdateSchemaInfo("10")
        End If
        SchemaVersion = 10
    End Sub

    Private Sub UpdateSchema11()
        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("11") Then
            Dim cmd As DbCommand = Connection.CreateCommand

            ' The new column gets no initial value, so existing packages keep it empty.
            cmd.CommandText = "ALTER TABLE AzPaquet ADD COLUMN Addin TEXT(255);"
            cmd.ExecuteNonQuery()

            UpdateSchemaInfo("11")
        End If
        SchemaVersion = 11
    End Sub

    ''' <summary>
    ''' Nothing in the store changed at this step; only the version is recorded.
    ''' </summary>
    Private Sub UpdateSchema13()
        If Not IsSchemaUpdated("13") Then
            UpdateSchemaInfo("13")
        End If

        SchemaVersion = 13
    End Sub

    Private Sub UpdateSchema22()
        'Construire une requete pour verifier si 
        'la version a deja ete inserer dans la table 
        If Not IsSchemaUpdated("22") Then
            Dim cmd As DbCommand = Connection.CreateCommand

            ' 1102 GOnetMAJ√
            cmd.CommandText = "ALTER TABLE AzPaquet ADD COLUMN GOnetMAJAdminRequis YESNO;"
            cmd.ExecuteNonQuery()

            ' Existing packages get the new flag set to false (0).
            cmd.CommandText = "UPDATE AzPaquet SET GOnetMAJAdminRequis = 0;"
            cmd.ExecuteNonQuery()

            UpdateSchemaInfo("22")
        End If
        ' Writes the field directly instead of going through SchemaVersion, so 22 is stored even
        ' if a higher value was already held; steps 23 and 24 do the same.
        _schemaVersion = 22
    End Sub

    'Ajout de la trable AzRolePaquet
    Private Sub UpdateSchema23()
        If Not IsSchemaUpdated("23") Then
            Dim cmd As DbCommand = Connection.CreateCommand

            ' Per-package rows in AzRolePaquet and an Acces code on AzRoleTerritoire take the
            ' place of the two columns dropped from AzRole below.
            cmd.CommandText = "CREATE TABLE AzRolePaquet (IdRolePaquet AUTOINCREMENT,IdRole INTEGER,IdPaquet INTEGER,Acces TEXT(2));"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "ALTER TABLE AzRoleTerritoire ADD COLUMN Acces TEXT(2);"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "ALTER TABLE AzRole DROP COLUMN AccesGOcadastre;"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE AzRole DROP COLUMN AccesGOmatrice;"
            cmd.ExecuteNonQuery()

            'Les utilisateurs de cette version avaient droit a 
            'tout le territoire.
            'On cree un role 'Toutes'
            'On l'applique a tous les utilisateurs
            Dim role As New Daltatia.GOarchive.Entrepot.Role("Rôle par défaut")
            ' The role is stored before its territory and package lists are requested, and stored
            ' again after they are filled; IdRole is read only after both stores.
            role.Store(Manager.Connection)
            Dim territoires As RoleTerritoires = role.RoleTerritoires(Manager.Connection)

            ' Every warehouse territory and every package the manager currently lists is granted
            ' ReadWrite in the new role, which includes the packages created by steps 4 and 6.
            territoires.Init(Manager.TerritoiresEntrepot, Daltatia.GOarchive.Entrepot.Role.AccesEnum.ReadWrite)
            Dim rolePaquets As RolePaquets = role.RolePaquets(Manager.Connection)
            rolePaquets.Init(Manager.Paquets(), Daltatia.GOarchive.Entrepot.Role.AccesEnum.ReadWrite)
            role.Store(Manager.Connection)

            ' The id is concatenated as an integer and the statement has no WHERE clause, so every
            ' user row, administrators included, points at the new role.
            cmd.CommandText = "UPDATE AzUtilisateur SET IdRole =" & role.IdRole & ";"
            cmd.ExecuteNonQuery()

            If Manager.Utilisateur IsNot Nothing Then
                ' The current user gets the new role itself, with its id: the role id the user
                ' object held before this step may be unset or outdated.
                Manager.Utilisateur.Role = role
            End If

            UpdateSchemaInfo("23")
        End If
        _schemaVersion = 23
    End Sub

    Private Sub UpdateSchema24()
        If Not IsSchemaUpdated("24") Then
            Dim cmd As DbCommand = Connection.CreateCommand

            cmd.CommandText = "CREATE TABLE AzProfilParametre (IdProfilParametre AUTOINCREMENT,IdUtilisateur INTEGER,Parametre TEXT(255),Valeur TEXT(255));"
            cmd.ExecuteNonQuery()

            UpdateSchemaInfo("24")
        End If
        _schemaVersion = 24
    End Sub

    ''' <summary>
    ''' Inserts a setting only when no AzParametre row has this key. An existing key keeps its
    ''' stored name, type and value untouched.
    ''' </summary>
    Private Sub AddParameter(ByVal key As String, ByVal name As String, ByVal parmType As Integer, ByVal value As String)
        Dim cmd As DbCommand = Connection.CreateCommand
        cmd.CommandText = "SELECT COUNT(*) FROM AzParametre WHERE Key = ?"
        Dim myParm As DbParameter = Nothing
        myParm = CreateParameter("@Key", OleDbType.VarWChar, key)
        cmd.Parameters.Add(myParm)

        ' A zero count means the key is new; the scalar is compared late-bound without a cast.
        If cmd.ExecuteScalar() = 0 Then
            cmd.CommandText = "INSERT INTO AzParametre ([Key], [Parametre], [ParmType], [Valeur]) VALUES ( ?,?,?,? )"
            ' The count's key parameter is cleared first; otherwise it would take the first ?
            ' position and shift the four insert values.
            cmd.Parameters.Clear()

            myParm = CreateParameter("@Key", OleDbType.VarWChar, key)
            cmd.Parameters.Add(myParm)

            myParm = CreateParameter("@Parametre", OleDbType.VarWChar, name)
            cmd.Parameters.Add(myParm)

            myParm = CreateParameter("@ParmType", OleDbType.Integer, parmType)
            cmd.Parameters.Add(myParm)

            myParm = CreateParameter("@Valeur", OleDbType.VarWChar, value)
            cmd.Parameters.Add(myParm)


            cmd.ExecuteNonQuery()
        End If
    End Sub


    ''' <summary>
    ''' Steps run in ascending order because later steps rely on earlier ones: step 7 looks for
    ''' 'ROLEFONCIER', the name step 3 gives, and step 23 grants rights on all packages, including
    ''' those from steps 4 and 6. Running Execute again re-checks each step and re-records none.
    ''' </summary>
    Public Sub Execute()
        UpdateSchema1()
        UpdateSchema2()
        UpdateSchema3()
        UpdateSchema4()
        UpdateSchema5()
        UpdateSchema6()
        UpdateSchema7()
        UpdateSchema8()
        UpdateSchema9()
        UpdateSchema10()
        UpdateSchema11()
        UpdateSchema13()
        UpdateSchema22()

        UpdateSchema23()
        UpdateSchema24()

    End Sub

End Class

''' <summary>
''' Représente un utilisateur qui a accès à l'application.
''' </summary>
<ComClass(Utilisateur.ClassId, Utilisateur.InterfaceId, Utilisateur.EventsId)>
Public Class Utilisateur
    Implements IArchiveDbObject

    ''' <summary>
    ''' Fixed COM identifiers for the class, its interface and its events. COM clients registered
    ''' against them depend on these exact values.
    ''' </summary>
    Public Const ClassId As String = "c03f05d3-dc5c-48c2-a77b-5ea6c6ef06e1"
    Public Const InterfaceId As String = "fbbc2183-5f5f-4ed5-8dd2-0cdc1720e7ec"
    Public Const EventsId As String = "436f60e0-b4d7-438b-974d-2446d885280a"

    ''' <summary>
    ''' -1 marks a user not yet stored; Store inserts a new row in that case and updates the
    ''' existing row otherwise.
    ''' </summary>
    Public IdUtilisateur As Integer = -1
    Public Utilisateur As String
    Public NomUtilisateur As String
    Public Administrateur As Boolean

    ''' <summary>
    ''' -1 means no role. The Role setter keeps this equal to the id of _role.
    ''' </summary>
    Dim _idRole As Integer = -1

    Private _role As Entrepot.Role
    Private _territoires As Territoires
    Private _profilParms As Entrepot.ProfilParametres

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Each column is read through GetValue. The role id is taken only when it yields a value, so a
    ''' user without a role keeps _idRole at -1.
    ''' </summary>
    Private Sub InitFromReader(reader As DbDataReader)
        IdUtilisateur = GetValue(reader, "IdUtilisateur")
        Utilisateur = GetValue(reader, "Utilisateur")
        NomUtilisateur = GetValue(reader, "NomUtilisateur")
        Administrateur = GetValue(reader, "Administrateur")
        'IdRole
        Dim value As Object = GetValue(reader, "IdRole")
        ' A Nothing object converts to an empty Integer?, which leaves the default -1.
        Dim nid As Integer? = value
        If nid.HasValue Then _idRole = CInt(nid)

    End Sub

    Sub New(reader As DbDataReader)
        InitFromReader(reader)
    End Sub

    Sub New(utilisateur As String, nom As String, admin As Boolean)
        Me.Utilisateur = utilisateur
        Me.NomUtilisateur = nom
        Me.Administrateur = admin
    End Sub

    ''' <summary>
    ''' Loads one user by id. When no row matches, the reader is closed before the exception is
    ''' thrown.
    ''' </summary>
    Sub New(conn As DbConnection, id As Integer)
        Dim cmd As DbCommand = conn.CreateCommand
        cmd.CommandText = "SELECT * FROM AzUtilisateur WHERE IdUtilisateur = ?"
        Dim myParm As DbParameter = Nothing
        myParm = CreateParameter("@IdUtilisateur", OleDbType.Integer, id)
        cmd.Parameters.Add(myParm)
        Dim reader As DbDataReader = cmd.ExecuteReader()
        If reader.Read Then
            InitFromReader(reader)
        Else
            reader.Close()
            Throw New Exception(String.Format("Définition de l'utilisateur id={0} n'a pas pu être récupéré.", id))
        End If
        reader.Close()
    End Sub

    Public ReadOnly Property Territoires() As Entrepot.Territoires
        Get
            Return Me._territoires
        End Get
    End Property

    ''' <summary>
    ''' Loaded lazily: a new Role is read from conn when none is cached and an id is known, or
    ''' whenever reset is True. Otherwise the cached object is returned and conn is ignored. With no
    ''' role id and no reset, it returns Nothing.
    ''' </summary>
    Public Property Role(Optional conn As DbConnection = Nothing, Optional reset As Boolean = False) As Entrepot.Role
        Get
            ' Le role resortable a chaque action pour l'utilisateur 
            ' au cas ou il aurait changé.
            If (_role Is Nothing And Me._idRole <> -1) Or reset Then
                _role = New Role(conn, _idRole)
            End If
            Return _role
        End Get

        Set(value As Entrepot.Role)
            ' Setting Nothing resets the id to -1, so the next Store writes -1 as IdRole.
            If value Is Nothing Then
                _role = Nothing
                _idRole = -1
            Else
                _role = value
                _idRole = _role.IdRole
            End If
        End Set
    End Property


    ''' <summary>
    ''' VB treats Nothing as equal to "", so a missing display name also falls back to the login
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return IIf(NomUtilisateur <> "", NomUtilisateur, Utilisateur)
    End Function

    ''' <summary>
    ''' Built once, on first read, with the current IdUtilisateur. If first read before the user is
    ''' stored, it is built for id -1 and that object stays cached.
    ''' </summary>
    Public Property ProfilParametres(Optional conn As DbConnection = Nothing) As ProfilParametres
        Get
            If _profilParms Is Nothing Then
                _profilParms = New ProfilParametres(conn, IdUtilisateur)
            End If
            Return _profilParms
        End Get
        Set(value As ProfilParametres)
            _profilParms = value
        End Set
    End Property


    ''' <summary>
    ''' The four shared parameters are added before the SQL is chosen because both statements use
    ''' them in the same first four positions; UPDATE then adds the id last for its WHERE clause.
    ''' </summary>
    Public Sub Store(conn As DbConnection) Implements IArchiveDbObject.Store
        Dim cmd As DbCommand = conn.CreateCommand
        Dim myParm As DbParameter = Nothing

        myParm = CreateParameter("@Utilisateur", OleDbType.VarWChar, Utilisateur)
        cmd.Parameters.Add(myParm)

        myParm = CreateParameter("@NomUtilisateur", OleDbType.VarWChar, NomUtilisateur)
        cmd.Parameters.Add(myParm)

        myParm = CreateParameter("@Administrateur", OleDbType.Boolean, Administrateur)
        cmd.Parameters.Add(myParm)
        'IdRole
        myParm = CreateParameter("@IdRole", OleDbType.Integer, _idRole)
        cmd.Parameters.Add(myParm)

        If IdUtilisateur = -1 Then
            cmd.CommandText = "INSERT INTO AzUtilisateur (Utilisateur,NomUtilisateur, Administrateur, Idrole) VALUES (?, ?, ?, ?);"

        Else

            cmd.CommandText = "UPDATE AzUtilisateur SET " &
                AddSetParameter("Utilisateur") & "," &
                AddSetParameter("NomUtilisateur") & "," &
                AddSetParameter("Administrateur") & "," &
                AddSetParameter("IdRole") &
           " WHERE " & AddSetParameter("IdUtilisateur")

            myParm = CreateParameter("@IdUtilisateur", OleDbType.Integer, IdUtilisateur)
            cmd.Parameters.Add(myParm)
        End If

        cmd.ExecuteNonQuery()

        ' @@IDENTITY returns the autonumber last generated on this connection, so it is read right
        ' after the insert to give the object its new id.
        If (IdUtilisateur = -1) Then
            cmd.CommandText = "SELECT @@IDENTITY;"
            IdUtilisateur = CInt(cmd.ExecuteScalar())

        End If
        ' Profile settings are saved only if they were read or set, and always after the user row
        ' is written.
        If _profilParms IsNot Nothing Then
            _profilParms.Store(conn)
        End If

    End Sub

    ''' <summary>
    ''' Once the row is removed the id returns to -1, so a later Store inserts the user again as a
    ''' new row.
    ''' </summary>
    Friend Sub Delete(ByVal conn As DbConnection) Implements IArchiveDbObject.Delete
        Dim cmd As DbCommand = conn.CreateCommand
        Dim myParm As DbParameter = Nothing


        cmd.CommandText = "DELETE FROM AzUtilisateur " &
            " WHERE " & AddSetParameter("IdUtilisateur")
        myParm = CreateParameter("@IdUtilisateur", OleDbType.Integer, IdUtilisateur)
        cmd.Parameters.Add(myParm)
        cmd.ExecuteNonQuery()
        IdUtilisateur = -1

    End Sub

End Class

<ComClass(Utilisateurs.ClassId, Utilisateurs.InterfaceId, Utilisateurs.EventsId)>
Public Class Utilisateurs
    Inherits List(Of Utilisateur)

    Public Const ClassId As String = "eb521187-3668-478e-aaf2-1404e54cf185"
    Public Const InterfaceId As String = "3def1915-4141-4a4c-8b96-26d8ec9ed7ea"
    Public Const EventsId As String = "e933af69-0540-4143-bfa8-a38b652fb2e0"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Count and Item are redeclared as plain methods that forward to the List members.
    ''' </summary>
    Public Function Count() As Integer
        Return MyBase.Count
    End Function

    Public Function Item(index As Integer) As Utilisateur
        Return MyBase.Item(index)
    End Function

    Public Sub Add(user As Utilisateur)
        MyBase.Add(user)
    End Sub

    Public Sub Remove(user As Utilisateur)
        MyBase.Remove(user)

    End Sub


    ''' <summary>
    ''' Identifier si le nom et le prenom choisies
    ''' sont deja utilisees.
    ''' </summary>
    ''' <param name="curUtil">L'utilisateur a verifier.</param>
    Public Shared Function UtilisateurExists(conn As DbConnection, curUtil As Utilisateur) As Boolean

        ' Counts rows with the same login while excluding the user's own id. Example: user 5
        ' 'jdoe' with another row 9 also 'jdoe' returns True; if only row 5 holds it, False. For
        ' an unsaved user the id is -1, so every row is compared.
        Dim cmd As DbCommand = conn.CreateCommand

        cmd.CommandText = "SELECT COUNT(*) FROM AzUtilisateur WHERE IdUtilisateur <> ? AND Utilisateur = ?"
        Dim myParm As DbParameter = Nothing

        myParm = CreateParameter("@IdUtilisateur", OleDbType.Integer, curUtil.IdUtilisateur)
        cmd.Parameters.Add(myParm)

        myParm = CreateParameter("@Utilisateur", OleDbType.VarWChar, curUtil.Utilisateur)
        cmd.Parameters.Add(myParm)

        Return cmd.ExecuteScalar() > 0
    End Function

    ''' <summary>
    ''' Identifier si le nom et le prenom choisies
    ''' sont deja utilisees.
    ''' </summary>
    ''' <param name="curUtil">L'utilisateur a verifier</param>
    Public Shared Function NomUtilisateurExists(conn As DbConnection, curUtil As Utilisateur) As Boolean

        ' Same check as UtilisateurExists, applied to the display name instead of the login.
        Dim cmd As DbCommand = conn.CreateCommand

        cmd.CommandText = "SELECT COUNT(*) FROM AzUtilisateur WHERE IdUtilisateur <> ? AND NomUtilisateur = ?"
        Dim myParm As DbParameter = Nothing

        myParm = CreateParameter("@IdUtilisateur", OleDbType.Integer, curUtil.IdUtilisateur)
        cmd.Parameters.Add(myParm)

        myParm = CreateParameter("@NomUtilisateur", OleDbType.VarWChar, curUtil.NomUtilisateur)
        cmd.Parameters.Add(myParm)

        Return cmd.ExecuteScalar() > 0
    End Function


End Class

''' <summary>
''' Stored integer codes for update states. Several names share each value, so turning a stored
''' number back into a name may give any of its aliases; compare by value, not by name.
''' </summary>
Public Enum GOnetMAJEnum As Integer
    AucuneMAJ = 0
    AMettreAJour = -1
    AAutoriserParAdmin = 20
    MAJAnnulee = 30
    EnvoyerPourMAJ = 40
    MAJEnCours = 50
    MAJComplete = 60
    MAJErreur = 70
    ' Names the publish choice and the archive grids use for the same stored states.
    Aucun = AucuneMAJ
    Tous = AMettreAJour
    Actions = AAutoriserParAdmin
    Non = AucuneMAJ
    ''' <summary>
    ''' Oui is 1, not -1, so it differs from AMettreAJour and from Jet's True.
    ''' </summary>
    Oui = 1
    GOnetAttente = AMettreAJour
    Annulee = MAJAnnulee
    GOnetAnnule = MAJAnnulee
    Envoyee = EnvoyerPourMAJ
    GOnetExpedie = EnvoyerPourMAJ
    EnCoursGeneration = MAJEnCours
    GOnetEnCours = MAJEnCours
    Terminee = MAJComplete
    GOnetComplete = MAJComplete
    Erreur = MAJErreur
    ErreurDonnees = MAJErreur
End Enum

''' <summary>
''' Store writes the object through the given connection and Delete removes it; Utilisateur
''' implements both.
''' </summary>
Public Interface IArchiveDbObject
    Sub Store(conn As DbConnection)
    Sub Delete(conn As DbConnection)
End Interface
