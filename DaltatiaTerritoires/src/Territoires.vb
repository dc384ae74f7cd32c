' Keeps an in-memory list of territories read from ParamGDB.mdb, and creates or deletes
' territories in two Access databases (the AzTerrPrep tables in ParamGDB.mdb and the Territoires
' tables in DBAdminTerr.mdb) and in a folder tree on disk. LoadData fills the list by joining each
' AzTerrPrep row to its AzTerrPrepParam rows. CreationTerritoire derives a name, alias, suffix and
' base path from the user's choices, then calls CreationTerr and CreationTerrNet, then creates the
' folders. Remove deletes the rows from both databases by territory name before dropping the item
' from the list. The other list members touch only memory.
Imports System.IO

Public Class Territoires
    Implements IList(Of Territoire)
    ''' <summary>
    ''' Stays Nothing until LoadData runs, so every IList member except IsReadOnly throws
    ''' NullReferenceException if it is called before LoadData. CreationTerritoire calls LoadData
    ''' itself when the list is still Nothing.
    ''' </summary>
    Private _listTerritoires As List(Of Territoire)
    Private Const PARAM01 As String = "GOcadastre"
    ''' <summary>
    ''' CreationTerr stores PARAM02 to PARAM08 unchanged as NoParam 1 and 6 to 11. Each path among
    ''' them matches a subfolder that CreationTerritoire creates under the territory folder.
    ''' </summary>
    Private Const PARAM02 As String = "personal geodatabase"
    Private Const PARAM03 As String = "\Donnees\GOcadastre"
    Private Const PARAM04 As String = "\Sources\Cadastre\Commandes"
    Private Const PARAM05 As String = "\Rapports\GOcadastre"
    Private Const PARAM06 As String = "\RoleFoncier"
    Private Const PARAM07 As String = "\Images\MatricesBalayees"
    Private Const PARAM08 As String = "\Sources\Cadastre\Commandes\Archives"

    ''' <summary>
    ''' CreationTerrNet stores these unchanged as idTerrParam 5, 10, 11 and 12. The paths match
    ''' subfolders that CreationTerritoire creates.
    ''' </summary>
    Private Const PARAMNet05 As String = "PGDB"
    Private Const PARAMNet10 As String = "\Donnees\GOcadastre"
    Private Const PARAMNet11 As String = "\Donnees\GOmatrice"
    Private Const PARAMNet12 As String = "\Donnees\GOcadastre\Commandes"
    Private Const PARAMNet13 As String = "\Sources\Cadastre\Commandes"

    ''' <summary>
    ''' These table names are public, and CreationTerr and DeleteTerr also use them to build their
    ''' SQL.
    ''' </summary>
    Public Const Tbl_Terr As String = "AzTerrPrep"
    Public Const Tbl_Param As String = "AzTerrPrepParam"
    ''' <summary>
    ''' These are tables in DBAdminTerr.mdb. SuppressionTerritoireNet and TerritoireExisteNet write
    ''' the same names as literals, so renaming a table means changing those methods as well.
    ''' </summary>
    Private Const Tbl_TerrNET As String = "Territoires"
    Private Const Tbl_ParamNET As String = "RelTerrParametersByTerr"


    ''' <summary>
    ''' Each path is appended to the simplified territory directory name and then combined with the
    ''' base path. CreationTerritoire creates them parents first.
    ''' </summary>
    Private Const PathDonnees As String = "\Donnees"
    Private Const PathDonneesGOcadastre As String = "\Donnees\GOcadastre"
    Private Const PathDonneesGOCadastreCommandes As String = "\Donnees\GOcadastre\Commandes"
    Private Const PathDonneesGOmatrice As String = "\Donnees\GOmatrice"
    Private Const PathDonneesGOmatriceArchives As String = "\Donnees\GOmatrice\Archives"
    Private Const PathDonneesGOurbanisme As String = "\Donnees\GOurbanisme"
    Private Const PathImages As String = "\Images"
    Private Const PathImagesMatricesBalayees As String = "\Images\MatricesBalayees"
    Private Const PathRapports As String = "\Rapports"
    Private Const PathRapportsGOcadastre As String = "\Rapports\GOcadastre"
    Private Const PathRapportsGOmatrice As String = "\Rapports\GOmatrice"
    Private Const PathRoleFoncier As String = "\RoleFoncier"
    Private Const PathSources As String = "\Sources"
    Private Const PathSourcesCadastre As String = "\Sources\Cadastre"
    Private Const PathSourcesCadastreCommandes As String = "\Sources\Cadastre\Commandes"
    Private Const PathSourcesCadastreArchives As String = "\Sources\Cadastre\Commandes\Archives"

    Private Const PathSymbologie As String = "\Symbologie"
    Private Const PathDonneesGOdossier As String = "\Donnees\GOdossier"
    Private Const PathDonneesGOinfra As String = "\Donnees\GOinfra"

    ''' <summary>
    ''' Loads every territory, with no filter on application type.
    ''' </summary>
    Public Sub LoadData()
        LoadData(DonneesApplication.enumTypeApplication.None)
    End Sub
    ''' <summary>
    ''' Replaces the list with a fresh one on each call, so any items added earlier through Add,
    ''' Insert or Item are discarded. If ParamGDB.mdb is missing, GetParamGDBPath throws
    ''' InvalidOperationException while the connection string is being built, before anything is
    ''' opened.
    ''' </summary>
    Public Sub LoadData(ByVal filterByApplicationType As DonneesApplication.enumTypeApplication)

        Dim cmd As OleDb.OleDbCommand
        Dim GDBConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetParamGDBPath() & ";")
        Dim GDBDataAdapter As New OleDb.OleDbDataAdapter
        Dim GDBDataTable As New DataTable

        GDBConn.Open()

        cmd = GDBConn.CreateCommand
        cmd.CommandType = CommandType.Text

        ' Joins each AzTerrPrep row to four AzTerrPrepParam rows by NoPrep: NoParam 4 gives Code,
        ' 3 gives Directory, 2 gives Fuseau and 5 gives ListeCodes. These are the same numbers
        ' CreationTerr writes. Because every join is INNER, a territory missing any of the four
        ' rows is left out. Several rows with the same NoParam produce one result row per
        ' combination.
        cmd.CommandText = "SELECT Terr.NomTerritoire, Terr.AliasTerritoire, Param.Valeur AS Code, " & _
        "ParamDir.Valeur AS Directory, ParamFuseau.Valeur AS Fuseau, ParamListeCodes.Valeur AS ListeCodes " & _
        "FROM (((" & Tbl_Terr & " Terr INNER JOIN (SELECT * FROM " & Tbl_Param & " WHERE " & Tbl_Param & ".NoParam = 4) Param ON Terr.NoPrep = Param.NoPrep) INNER JOIN " & _
        "(SELECT * FROM " & Tbl_Param & " WHERE " & Tbl_Param & ".NoParam = 3) ParamDir ON Terr.NoPrep = ParamDir.NoPrep) INNER JOIN " & _
        "(SELECT * FROM " & Tbl_Param & " WHERE " & Tbl_Param & ".NoParam = 2) ParamFuseau ON Terr.NoPrep = ParamFuseau.NoPrep) INNER JOIN " & _
        "(SELECT * FROM " & Tbl_Param & " WHERE " & Tbl_Param & ".NoParam = 5) ParamListeCodes ON Terr.NoPrep = ParamListeCodes.NoPrep"

        GDBDataAdapter.SelectCommand = cmd
        GDBDataAdapter.Fill(GDBDataTable)

        _listTerritoires = New List(Of Territoire)

        For Each drI As DataRow In GDBDataTable.Rows

            ' Field(Of String) returns Nothing for a DBNull column. The constructor takes its
            ' arguments in the order name, alias, code, directory, fuseau, code list, which is
            ' also the order used in CreationTerritoire.
            Dim terr As New Territoire(drI.Field(Of String)("NomTerritoire"), drI.Field(Of String)("AliasTerritoire"), drI.Field(Of String)("Code"), drI.Field(Of String)("Directory"), drI.Field(Of String)("Fuseau"), drI.Field(Of String)("ListeCodes"))
            ' With None, every row is kept. Otherwise a territory is kept only when at least one
            ' of its DonneesApplications has the requested TypeApplication.
            If filterByApplicationType = DonneesApplication.enumTypeApplication.None OrElse terr.DonneesApplications.Any(Function(da) da.TypeApplication = filterByApplicationType) Then _listTerritoires.Add(terr)

        Next

        GDBConn.Close()


    End Sub


#Region "Propriétés privées"
    ''' <summary>
    ''' Both database paths sit under Config in the common application data folder. The existence
    ''' check turns a missing file into an InvalidOperationException with a message, instead of a
    ''' provider error at Open.
    ''' </summary>
    Private Function GetParamGDBPath() As String
        Dim dbname As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut\Config\ParamGDB.mdb")

        If File.Exists(dbname) Then
            Return dbname
        Else
            Throw New InvalidOperationException("Impossible de trouver le fichier ParamGDB.mdb")
        End If
    End Function

    ''' <summary>
    ''' The territory admin database is used by every *Net method and by TerritoireExisteNet.
    ''' </summary>
    Private Function GetAdminDBPath() As String
        Dim dbname As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut\Config\DBAdminTerr.mdb")

        If File.Exists(dbname) Then
            Return dbname
        Else
            Throw New InvalidOperationException("Impossible de trouver le fichier DBAdminTerr")
        End If
    End Function
#End Region
#Region "Méthode IList implémentées"

    ''' <summary>
    ''' Enumerates the inner list directly, so changing the list during a For Each throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of Territoire) Implements System.Collections.Generic.IEnumerable(Of Territoire).GetEnumerator
        Return _listTerritoires.GetEnumerator

    End Function

    Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    ''' <summary>
    ''' Adds to memory only; nothing is written to either database.
    ''' </summary>
    Public Sub Add(ByVal item As Territoire) Implements System.Collections.Generic.ICollection(Of Territoire).Add

        _listTerritoires.Add(item)

    End Sub

    ''' <summary>
    ''' Empties the in-memory list only; no database rows are deleted.
    ''' </summary>
    Public Sub Clear() Implements System.Collections.Generic.ICollection(Of Territoire).Clear
        _listTerritoires.Clear()
    End Sub

    Public Function Contains(ByVal item As Territoire) As Boolean Implements System.Collections.Generic.ICollection(Of Territoire).Contains
        Return _listTerritoires.Contains(item)
    End Function

    Public Sub CopyTo(ByVal array() As Territoire, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Territoire).CopyTo
        _listTerritoires.CopyTo(array, arrayIndex)
    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of Territoire).Count
        Get
            Return _listTerritoires.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of Territoire).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Deletes the AzTerrPrep rows first, then the DBAdminTerr rows, both matched by NomTerritoire,
    ''' and only then removes the item from the list. This happens even when the item is not in the
    ''' list. If either delete throws, the list is left unchanged, and the ParamGDB rows may already
    ''' be gone.
    ''' </summary>
    Public Function Remove(ByVal item As Territoire) As Boolean Implements System.Collections.Generic.ICollection(Of Territoire).Remove
        DeleteTerr(item)
        DeleteTerrNet(item)
        Return _listTerritoires.Remove(item)
    End Function

    Public Function IndexOf(ByVal item As Territoire) As Integer Implements System.Collections.Generic.IList(Of Territoire).IndexOf
        Return _listTerritoires.IndexOf(item)
    End Function

    ''' <summary>
    ''' Inserts into memory only, unlike Remove, which also deletes from the databases.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal item As Territoire) Implements System.Collections.Generic.IList(Of Territoire).Insert
        _listTerritoires.Insert(index, item)
    End Sub

    ''' <summary>
    ''' The setter replaces the item in memory only.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Territoire Implements System.Collections.Generic.IList(Of Territoire).Item
        Get
            Return _listTerritoires(index)
        End Get
        Set(ByVal value As Territoire)
            _listTerritoires(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Removes from memory only; unlike Remove, it does not delete the territory from either
    ''' database.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of Territoire).RemoveAt
        _listTerritoires.RemoveAt(index)
    End Sub

#End Region

    ''' <summary>
    ''' Either returns True or throws; no path returns False. Because sRep is passed ByRef, the
    ''' caller's variable loses any trailing slash. The steps run in this order: name and suffix,
    ''' base path, code list, AzTerrPrep rows, DBAdminTerr rows, folders, and finally the in-memory
    ''' list.
    ''' </summary>
    Public Function CreationTerritoire(ByRef sMRC As String, ByRef sMuni As List(Of String), ByRef sRep As String, ByRef sFuseau As String, Optional ByVal sMultiMuniDir As String = "", Optional ByVal sMultiMuniSuffixe As String = "") As Boolean
        Dim sTerrNameAlias, sMRCDir, sMuniSuffixe, sMuniListCodes As String
        Dim sBasePath As String = String.Empty
        Dim sDirName As String

        Dim listDirectories As String = String.Empty

        ' sMRCDir stays Nothing when there is no MRC, and the base path is then sRep alone.
        If Not String.IsNullOrEmpty(sMRC) Then sMRCDir = SimplifyDirectoryName(sMRC)

        'Pour chaque municipalité, on construit la liste des répertoires
        If sMuni.Count = 1 Then
            ' With one municipality, its entry is the directory name and its first five characters
            ' are the suffix. For example, "92012-Normandin" gives the suffix "92012" and the
            ' alias "Normandin (92012)", because Mid from position 7 skips the code and the
            ' hyphen.
            sDirName = sMuni(0)
            sMuniSuffixe = Left(sDirName, 5)
        Else
            For Each sCodeMuni As String In sMuni
                listDirectories = String.Concat(listDirectories, "    - ", sCodeMuni, vbCr)
            Next

            ' With several municipalities, the directory and suffix come from the optional
            ' arguments. If these are left empty, the method throws MSG08 or MSG09 further down.
            sDirName = sMultiMuniDir
            sMuniSuffixe = sMultiMuniSuffixe
        End If

            'L'utilisateur n'a pas sélectionné de répertoire (municipalité) pour le nom de base du territoire projeté
            If String.IsNullOrEmpty(sDirName) Then Throw New Exception(My.Resources.MSG08)
        'Le nom est composé du nom de la municipalité et de son code, ex.: Normandin (92012)
        sTerrNameAlias = Mid(sDirName, 7) & " (" & Left(sDirName, 5) & ")"
            'Le nom du répertoire de la municipalité de base contenant les données spatiales débute par le code municipalité suivi de - et du nom
            sDirName = SimplifyDirectoryName(sDirName)

            'Un suffixe est défini pour le traitement en régie de territoire
            'Un suffixe est obligatoire puisque c'est lui qui est unique, il est construit ainsi: 
            ' - si 1 seule municipalité, les 5 premiers caractères du code de la municipalité (sSuffixe)
            ' - si plus qu'une municipalité, un suffixe est construit à partir de la MRC (Ex. Comté Normandin = CNOR)
            If sMuniSuffixe = "" Then Throw New Exception(My.Resources.MSG09)

            'Le chemin de base contiendra un répertoire du nom de l'organisme (la mrc construite à partir de...)
            If sRep.EndsWith("/") Or sRep.EndsWith("\") Then sRep = sRep.Substring(0, sRep.Length - 1)

            ' For example, sRep "D:\Terr\" becomes "D:\Terr". With MRC "MRC du Domaine-du-Roy" the
            ' base path becomes "D:\Terr\MRCduDomaineDuRoy".
            sBasePath = sRep
            'Si une MRC est présente, on ajoute son nom au chemin de base
            If Not String.IsNullOrEmpty(sMRCDir) Then sBasePath = sBasePath & "\" & sMRCDir

        'Reconstitue les codes municipalités dans une chaîne de caractères délimitée par des virgules
        '(défini plus tard en INSERT dans la table AzTerrPrepParam)
        sMuniListCodes = String.Empty
        ' Keeps only the five-digit code of each entry, so "92012-Normandin" and "92015-Albanel"
        ' give "92012,92015" once the trailing comma is trimmed. An empty sMuni gives an empty
        ' string.
        For Each sMuniCode As String In sMuni
            sMuniListCodes = sMuniListCodes & Left(sMuniCode, 5) & ","
        Next
        If sMuniListCodes.Length > 0 Then
            sMuniListCodes = sMuniListCodes.TrimEnd(",".ToCharArray)
        End If

            '*****Partie territoire GOcadastre*****
            'Chargement de la BD AzTerrPrep pour vérifications ultérieures
            Dim lstTerritoires As New Territoires
            ' Uses a separate instance so that the reload does not replace this object's list. A
            ' territory counts as existing when a loaded territory's CodeMunicipalite equals the
            ' full comma-separated code list, order included. In that case no AzTerrPrep rows are
            ' written.
            lstTerritoires.LoadData()

            'Validation si le territoire à projeter existe déjà dans AzTerrPrep et la base Territoires
            If lstTerritoires.Any(Function(terr) terr.CodeMunicipalite = sMuniListCodes) Then
            Else
                'Si pas dans la BD, création du territoire dans la BD AzTerr
                If Not CreationTerr(sDirName, sTerrNameAlias, PARAM01, Now, sFuseau, sBasePath, sMuniSuffixe, sMuni) Then Throw New Exception(My.Resources.MSG12)
            End If

            '*****Partie territoire terr Net GOMatrice*****
            If Not TerritoireExisteNet(sDirName) Then
                ' The DBAdminTerr side is checked separately, by simplified name, so each database
                ' gets only the rows it is missing. This side is stamped with Date.Today, while
                ' AzTerrPrep gets Now.
                If Not CreationTerrNet(sDirName, sTerrNameAlias, Date.Today, sFuseau, sBasePath, sMuniSuffixe, sMuni) Then Throw New Exception(My.Resources.MSG24)
            End If

            '*****Création des répertoires*****
            'On force la création de tous les répertoires.
            CreateFolder(sBasePath, String.Empty)
            ' sDirName is never empty here (MSG08 guards it), so every dirPart starts with the
            ' name and not with the backslash of a Path constant. If it did start with that
            ' backslash, Path.Combine would treat it as rooted and drop sBasePath.
            CreateFolder(sBasePath, sDirName)
            CreateFolder(sBasePath, sDirName + PathDonnees)
            CreateFolder(sBasePath, sDirName + PathDonneesGOcadastre)
            CreateFolder(sBasePath, sDirName + PathDonneesGOCadastreCommandes)
            CreateFolder(sBasePath, sDirName + PathDonneesGOmatrice)
            CreateFolder(sBasePath, sDirName + PathDonneesGOmatriceArchives)
            CreateFolder(sBasePath, sDirName + PathDonneesGOurbanisme)
            CreateFolder(sBasePath, sDirName + PathImages)
            CreateFolder(sBasePath, sDirName + PathImagesMatricesBalayees)
            CreateFolder(sBasePath, sDirName + PathRapports)
            CreateFolder(sBasePath, sDirName + PathRapportsGOcadastre)
            CreateFolder(sBasePath, sDirName + PathRapportsGOmatrice)
            CreateFolder(sBasePath, sDirName + PathRoleFoncier)
            CreateFolder(sBasePath, sDirName + PathSources)
            CreateFolder(sBasePath, sDirName + PathSourcesCadastre)
            CreateFolder(sBasePath, sDirName + PathSourcesCadastreCommandes)
            CreateFolder(sBasePath, sDirName + PathSourcesCadastreArchives)
            CreateFolder(sBasePath, sDirName + PathSymbologie)
            CreateFolder(sBasePath, sDirName + PathDonneesGOdossier)
            'Nouvelle structure pour Infra
            CreateFolder(sBasePath, sDirName + PathDonneesGOinfra)

            'Ajout à la liste des territoires existants
            If _listTerritoires Is Nothing Then
                ' If the list was never loaded, everything is read from the database, which now
                ' holds the new territory. Otherwise the new one is appended without rereading,
                ' with the suffix, base path and code list that LoadData would read.
                Me.LoadData()
            Else
                _listTerritoires.Add(New Territoire(sDirName, sTerrNameAlias, sMuniSuffixe, sBasePath, sFuseau, sMuniListCodes))
            End If

            ' True is the only value returned; every failure reaches the caller as an exception.
            Return True

    End Function

    ''' <summary>
    ''' Path.Combine with an empty dirPart gives basePath itself. Existing folders are left
    ''' untouched, so calling this again on the same territory only adds folders that are missing.
    ''' </summary>
    Private Sub CreateFolder(basePath As String, dirPart As String)
        Dim targetPath As String
        targetPath = Path.Combine(basePath, dirPart)
        If Not Directory.Exists(targetPath) Then
            Directory.CreateDirectory(targetPath)
        End If
    End Sub

    ''' <summary>
    ''' Deletes every AzTerrPrep row whose NomTerritoire matches, and its AzTerrPrepParam rows.
    ''' GetParamGDBPath runs outside the Try, so a missing file reaches the caller as
    ''' InvalidOperationException, unwrapped.
    ''' </summary>
    Private Function DeleteTerr(ByVal terr As Territoire) As Boolean
        Dim cmdDelTerr As OleDb.OleDbCommand
        Dim dbConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetParamGDBPath() & ";"

        Try
            'Ouverture de la BD Terr
            Dim cn As New OleDb.OleDbConnection(dbConnectionString)
            cn.Open()

            cmdDelTerr = cn.CreateCommand

            'Suppression dans la table AzTerrPrep
            cmdDelTerr = cn.CreateCommand
            cmdDelTerr.CommandType = CommandType.Text

            cmdDelTerr.CommandText = "DELETE FROM " & Tbl_Terr & " WHERE NomTerritoire = ?;"
            ' OleDb binds "?" placeholders by position, and the parameter name is ignored. Each
            ' command therefore needs its own parameter, added in placeholder order.
            Dim param As New OleDb.OleDbParameter("@NomTerritoire", terr.NomTerritoire)
            cmdDelTerr.Parameters.Add(param)

            ' Its AzTerrPrepParam rows go first, or a new territory given the same NoPrep would
            ' join them.
            Dim cmdDelParam As OleDb.OleDbCommand = cn.CreateCommand
            cmdDelParam.CommandText = "DELETE FROM " & Tbl_Param & " WHERE NoPrep IN (SELECT NoPrep FROM " & Tbl_Terr & " WHERE NomTerritoire = ?);"
            cmdDelParam.Parameters.Add(New OleDb.OleDbParameter("@NomTerritoire", terr.NomTerritoire))
            cmdDelParam.ExecuteNonQuery()

            ' Runs after the AzTerrPrepParam delete because that delete's subquery finds NoPrep
            ' through this AzTerrPrep row. Once the row is gone, the subquery matches nothing.
            cmdDelTerr.ExecuteNonQuery()

            cn.Close()
            Return True
        Catch ex As Exception
            ' Wraps the error in a plain Exception whose message is the full text of the original,
            ' type and stack included. Callers cannot catch the original exception type.
            Throw New Exception(ex.ToString)
        End Try
    End Function

    'Création du territoire pour GOcadastre dans les BD Terr (AzTerrPrep et AzTerrPrepParam)
    Private Function CreationTerr(ByRef sNomTerr As String, ByRef sAliasTerr As String, ByRef sApp As String, ByRef pDate As Date, ByRef sFuseau As String, ByRef sBasePath As String, ByRef sSuffixe As String, ByRef sMuni As List(Of String)) As Boolean
        ' Writes one AzTerrPrep row and eleven AzTerrPrepParam rows on one connection without a
        ' transaction. If an insert fails, the rows written before it remain in the database.
        Dim cmdCreateTerr As OleDb.OleDbCommand

        Try

            Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetParamGDBPath() & ";")
            cn.Open()

            cmdCreateTerr = cn.CreateCommand

            'Quelle sera la valeur du numéro de territoire (prochain) pour les tables AzTerrPrep et AzTerrPrepParam
            cmdCreateTerr = cn.CreateCommand
            cmdCreateTerr.CommandType = CommandType.Text
            cmdCreateTerr.CommandText = "SELECT NoPrep From " & Tbl_Terr & " ORDER BY NoPrep DESC;"
            ' ExecuteScalar returns the first row's NoPrep, which is the highest value because of
            ' the descending order. One is then added: a maximum of 17 gives 18. On an empty table
            ' ExecuteScalar returns Nothing, CType gives 0, and the first territory gets 1.
            Dim lNoPrep As Integer = CType(cmdCreateTerr.ExecuteScalar, Integer) + 1

            'Insertion dans la table AzTerr
            cmdCreateTerr.CommandText = "INSERT INTO [" & Tbl_Terr & "] ( NoPrep, NomTerritoire, AliasTerritoire, Application, DatePrep ) VALUES (" & lNoPrep & ",?,?,'GOcadastre','" & pDate & "')"
            cmdCreateTerr.Parameters.AddWithValue("@NomTerritoire", If(sNomTerr, String.Empty))
            cmdCreateTerr.Parameters.AddWithValue("@AliasTerritoire", If(sAliasTerr, String.Empty))
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.Parameters.Clear()
            ' NoParam 1 is the fixed storage type. Then come 2 fuseau, 3 base path without the
            ' territory folder, and 4 suffix, which are the values LoadData reads back.
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 1 & ",'" & PARAM02 & "','" & lNoPrep & "')"
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 2 & ",?,'" & lNoPrep & "')"
            cmdCreateTerr.Parameters.AddWithValue("@Valeur", If(sFuseau, String.Empty))
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.Parameters.Clear()
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 3 & ",?,'" & lNoPrep & "')"
            cmdCreateTerr.Parameters.AddWithValue("@Valeur", If(sBasePath, String.Empty))
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.Parameters.Clear()
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 4 & ",?,'" & lNoPrep & "')"
            cmdCreateTerr.Parameters.AddWithValue("@Valeur", If(sSuffixe, String.Empty))
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.Parameters.Clear()

            'Insérer les numéros de municipalité dans la table des paramètres du territoire
            Dim lstCodeMuni As String = ""
            For Each m As String In sMuni
                lstCodeMuni = lstCodeMuni & Left(m, 5) & ","
            Next

            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 5 & ",?,'" & lNoPrep & "')"
            ' Trims the trailing comma, so "92012,92015," becomes "92012,92015". sMuni must hold
            ' at least one entry: with an empty list Left is given a length of -1 and throws.
            cmdCreateTerr.Parameters.AddWithValue("@Valeur", Left(lstCodeMuni, Len(lstCodeMuni) - 1))
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.Parameters.Clear()


            ' NoParam 6 to 11 are the fixed relative folder paths from PARAM03 to PARAM08.
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 6 & ",'" & PARAM03 & "','" & lNoPrep & "')"
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 7 & ",'" & PARAM04 & "','" & lNoPrep & "')"
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 8 & ",'" & PARAM05 & "','" & lNoPrep & "')"
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 9 & ",'" & PARAM06 & "','" & lNoPrep & "')"
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 10 & ",'" & PARAM07 & "','" & lNoPrep & "')"
            cmdCreateTerr.ExecuteNonQuery()
            cmdCreateTerr.CommandText = "INSERT INTO " & Tbl_Param & " ( NoParam,  Valeur, NoPrep ) VALUES (" & 11 & ",'" & PARAM08 & "','" & lNoPrep & "')"
            cmdCreateTerr.ExecuteNonQuery()

            cn.Close()

            Return True

        Catch ex As Exception
            Throw New Exception(ex.ToString)
        End Try
    End Function


    ''' <summary>
    ''' Looks up the territory's idTerritoire by name, then deletes its parameter rows before the
    ''' territory row. If no name matches, ExecuteScalar returns Nothing, CType gives 0, and both
    ''' deletes run against idTerritoire 0.
    ''' </summary>
    Private Function DeleteTerrNet(ByVal terr As Territoire) As Boolean
        Dim cmdDeleteTerrNet As OleDb.OleDbCommand

        Try
            Dim myConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetAdminDBPath() & ";"
            Dim cn As New OleDb.OleDbConnection(myConnectionString)
            cn.Open()
            cmdDeleteTerrNet = cn.CreateCommand
            cmdDeleteTerrNet = cn.CreateCommand
            cmdDeleteTerrNet.CommandType = CommandType.Text
            Dim lNoPrep As Integer

            'Numéro du territoire dans la table Territoires

            cmdDeleteTerrNet = cn.CreateCommand
            cmdDeleteTerrNet.CommandType = CommandType.Text
            cmdDeleteTerrNet.CommandText = "SELECT idTerritoire From " & Tbl_TerrNET & " WHERE NameTerritoire = ?;"
            Dim param1 As New OleDb.OleDbParameter("@NameTerritoire", terr.NomTerritoire)
            cmdDeleteTerrNet.Parameters.Add(param1)
            ' When several rows share the name, only the first row's id is used.
            lNoPrep = CType(cmdDeleteTerrNet.ExecuteScalar, Integer)

            'Suppréssion des tables RelTerrParametersByTerr et Territoires
            cmdDeleteTerrNet.CommandText = "DELETE FROM " & Tbl_ParamNET & " WHERE IdTerritoire = ?;"
            cmdDeleteTerrNet.Parameters.Clear()
            Dim param As New OleDb.OleDbParameter("@IdTerritoire", lNoPrep)
            cmdDeleteTerrNet.Parameters.Add(param)
            ' Uses the same single parameter as the next delete, so that delete reuses the id
            ' without adding it again.
            cmdDeleteTerrNet.ExecuteNonQuery()
            cmdDeleteTerrNet.CommandText = "DELETE FROM " & Tbl_TerrNET & " WHERE IdTerritoire = ?;"
            cmdDeleteTerrNet.ExecuteNonQuery()

            cn.Close()
            Return True
        Catch ex As Exception
            Throw New Exception(ex.ToString)
        End Try
    End Function

    'Création du territoire pour GOMatrice dans les BD Terr (Territoires et RelTerrParametersByTerr)
    Public Function CreationTerrNet(ByRef sNomTerr As String, ByRef sAliasTerr As String, ByRef pDate As Date, ByRef sFuseau As String, ByRef sBasePath As String, ByRef sSuffixe As String, ByRef sMuni As List(Of String)) As Boolean
        ' Writes one Territoires row and nine RelTerrParametersByTerr rows without a transaction.
        ' A failure part way through leaves the rows written before it in the database.
        Dim cmdCreateTerrNet As OleDb.OleDbCommand
        Dim lNoPrep As Integer

        Try
            Dim myConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetAdminDBPath() & ";"
            Dim cn As New OleDb.OleDbConnection(myConnectionString)
            cn.Open()
            cmdCreateTerrNet = cn.CreateCommand

            'Quelle sera la valeur du numéro de territoire (prochain) pour les tables Territoires et RelTerrParametersByTerr
            cmdCreateTerrNet.CommandType = CommandType.Text
            cmdCreateTerrNet.CommandText = "SELECT idTerritoire From " & Tbl_TerrNET & " ORDER BY idTerritoire DESC;"
            ' The next id is worked out as in CreationTerr: the highest idTerritoire plus one, or
            ' 1 when the table is empty.
            lNoPrep = CType(cmdCreateTerrNet.ExecuteScalar, Integer) + 1

            'Insertion dans la table Territoires
            cmdCreateTerrNet.CommandText = "INSERT INTO [" & Tbl_TerrNET & "] ( idTerritoire, NameTerritoire, AliasName, CreateDate ) VALUES (" & lNoPrep & ",?,?,'" & pDate & "')"
            cmdCreateTerrNet.Parameters.AddWithValue("@NameTerritoire", If(sNomTerr, String.Empty))
            cmdCreateTerrNet.Parameters.AddWithValue("@AliasName", If(sAliasTerr, String.Empty))
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.Parameters.Clear()
            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 1 & ",?,'" & lNoPrep & "')"
            ' Unlike AzTerrPrep NoParam 3, idTerrParam 1 holds the full territory folder, base
            ' path plus simplified name, for example "D:\Terr\MRCX\92012Normandin".
            cmdCreateTerrNet.Parameters.AddWithValue("@TerrParamValue", sBasePath & "\" & sNomTerr)
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.Parameters.Clear()
            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 2 & ",?,'" & lNoPrep & "')"
            cmdCreateTerrNet.Parameters.AddWithValue("@TerrParamValue", If(sFuseau, String.Empty))
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.Parameters.Clear()
            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 3 & ",?,'" & lNoPrep & "')"
            cmdCreateTerrNet.Parameters.AddWithValue("@TerrParamValue", If(sSuffixe, String.Empty))
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.Parameters.Clear()

            'Insérer les numéros de municipalité dans la table d'AdminTerr
            Dim lstCodeMuni As String = ""
            For Each m As String In sMuni
                lstCodeMuni = lstCodeMuni & Left(m, 5) & ","
            Next

            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 4 & ",?,'" & lNoPrep & "')"
            ' The code list is built as in CreationTerr, and an empty sMuni makes Left throw here
            ' too.
            cmdCreateTerrNet.Parameters.AddWithValue("@TerrParamValue", Left(lstCodeMuni, Len(lstCodeMuni) - 1))
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.Parameters.Clear()

            ' idTerrParam 5 and 10 to 12 are fixed values. 14 is the absolute GOmatrice data
            ' folder, for example "D:\Terr\MRCX\92012Normandin\Donnees\GOmatrice".
            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 5 & ",'" & PARAMNet05 & "','" & lNoPrep & "')"
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 10 & ",'" & PARAMNet10 & "','" & lNoPrep & "')"
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 11 & ",'" & PARAMNet11 & "','" & lNoPrep & "')"
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 12 & ",'" & PARAMNet12 & "','" & lNoPrep & "')"
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.CommandText = "INSERT INTO " & Tbl_ParamNET & " ( idTerrParam,  TerrParamValue, idTerritoire ) VALUES (" & 14 & ",?,'" & lNoPrep & "')"
            cmdCreateTerrNet.Parameters.AddWithValue("@TerrParamValue", sBasePath & "\" & sNomTerr & "\Donnees\GOmatrice")
            cmdCreateTerrNet.ExecuteNonQuery()
            cmdCreateTerrNet.Parameters.Clear()

            cn.Close()

            Return True

        Catch ex As Exception
            Throw New Exception(ex.ToString)
        End Try
    End Function

    'Suppression du territoire pour GOcadastre dans les BD Terr (AzTerrPrep et AzTerrPrepParam)
    Public Sub SuppressionTerritoire(ByRef lNoPrep As Integer, ByRef sNomTerr As String)
        ' The AzTerrPrep row must match both NoPrep and the name. The AzTerrPrepParam rows are
        ' deleted by NoPrep alone, so they are removed even when the name did not match. Errors
        ' are not wrapped, unlike in DeleteTerr.
        Dim cmdDeleteTerr As OleDb.OleDbCommand

        Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetParamGDBPath() & ";")
        cn.Open()

        'Suppréssion de la table AzTerrPrep
        cmdDeleteTerr = cn.CreateCommand
        cmdDeleteTerr.CommandType = CommandType.Text
        cmdDeleteTerr.CommandText = "Delete * From " & Tbl_Terr & " WHERE NoPrep = " & lNoPrep & " AND NomTerritoire = ?;"
        cmdDeleteTerr.Parameters.AddWithValue("@NomTerritoire", If(sNomTerr, String.Empty))
        cmdDeleteTerr.ExecuteNonQuery()
        cmdDeleteTerr.Parameters.Clear()

        'Suppréssion de la table AzTerrPrepParam
        cmdDeleteTerr.CommandText = "Delete * From " & Tbl_Param & " WHERE NoPrep = " & lNoPrep & ";"
        ' No parameters are left on the command after Clear, so this delete has none to bind.
        cmdDeleteTerr.ExecuteNonQuery()
        cn.Close()
    End Sub

    'Suppression du territoire pour GOMatrice dans les BD Territoire (RelTerrParametersByTerr et Territoires)
    Public Sub SuppressionTerritoireNet(ByRef lNoPrep As Integer, ByRef sNomTerr As String)
        ' Deletes by id, with the name checked only on the Territoires row, so the parameter rows
        ' for that id go whatever the name.
        Dim cmdDeleteTerrNet As OleDb.OleDbCommand

        Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetAdminDBPath() & ";")
        cn.Open()

        cmdDeleteTerrNet = cn.CreateCommand

        cmdDeleteTerrNet.CommandType = CommandType.Text
        'Suppréssion de la table RelTerrParametersByTerr
        cmdDeleteTerrNet.CommandText = "Delete * From RelTerrParametersByTerr WHERE idTerritoire = " & lNoPrep & ";"
        cmdDeleteTerrNet.ExecuteNonQuery()
        'Suppréssion de la table Territoires
        cmdDeleteTerrNet.CommandText = "Delete * From Territoires WHERE idTerritoire = " & lNoPrep & " AND NameTerritoire = ?;"
        cmdDeleteTerrNet.Parameters.AddWithValue("@NameTerritoire", If(sNomTerr, String.Empty))
        ' The single "?" in this statement binds to the one parameter added just above.
        cmdDeleteTerrNet.ExecuteNonQuery()
        cn.Close()
    End Sub

    ''' <summary>
    ''' Turns a display name into a folder name. For example, "92012 - Sainte-anne" loses its spaces
    ''' to become "92012-Sainte-anne", each hyphen uppercases the letter after it, giving
    ''' "92012-Sainte-Anne", the hyphens are removed, giving "92012SainteAnne", and finally the
    ''' listed punctuation and accents are stripped.
    ''' </summary>
    Public Shared Function SimplifyDirectoryName(ByRef sDirNameIn As String) As String
        Dim iLoop As Integer
        Dim sDirName As String
        Dim tab As String()

        sDirName = Replace(sDirNameIn, " ", "")
        ' Only a hyphen in the fourth position becomes an underscore and is kept, so "ABC-def"
        ' becomes "ABC_def" rather than "ABCDef".
        If Mid(sDirName, 4, 1) = "-" Then
            sDirName = Replace(sDirName, "-", "_", 1, 1)
        End If

        ' Each replacement keeps the length unchanged, so the loop bound stays valid while the
        ' string is rebuilt.
        For iLoop = 1 To sDirName.Length
            If Mid(sDirName, iLoop, 1) = "-" Then
                sDirName = Left(sDirName, iLoop) & UCase(Mid(sDirName, iLoop + 1, 1)) & Mid(sDirName, iLoop + 2)
            End If
        Next
        sDirName = Replace(sDirName, "-", "")

        tab = New String(6) {"(", ")", "'", "/", "#", ",", Nothing}
        For iLoop = LBound(tab) To UBound(tab)
            sDirName = Replace(sDirName, tab(iLoop), "")
        Next
        ' The string passed here is a local copy, so the ByRef rewrite in SupressionAccents does
        ' not change the caller's argument.
        sDirName = SupressionAccents(sDirName)
        Return sDirName
    End Function

    ''' <summary>
    ''' Because the parameter is ByRef, the caller's variable is also replaced with the unaccented
    ''' string. Asc gives the ANSI code of each character, so the accented letters listed are
    ''' matched by their code-page values.
    ''' </summary>
    Public Shared Function SupressionAccents(ByRef sString As String) As String
        Dim i As Integer

        ' Each accented letter is replaced by exactly one letter, so the length and the loop index
        ' stay aligned. Characters not listed are kept as they are.
        For i = 1 To sString.Length
            'Basculement des caractères accentués en caractères non accentués
            Select Case Asc(Mid(sString, i, 1))
                Case 192, 193, 194, 195, 196, 197 'À Á Â Ã Ä Å
                    sString = Left(sString, i - 1) & "A" & Mid(sString, i + 1)
                Case 199 'Ç
                    sString = Left(sString, i - 1) & "C" & Mid(sString, i + 1)
                Case 200, 201, 202, 203 'È É Ê Ë
                    sString = Left(sString, i - 1) & "E" & Mid(sString, i + 1)
                Case 204, 205, 206, 207 'Ì Í Î Ï
                    sString = Left(sString, i - 1) & "I" & Mid(sString, i + 1)
                Case 209 'Ñ
                    sString = Left(sString, i - 1) & "N" & Mid(sString, i + 1)
                Case 210, 211, 212, 213, 214 'Ò Ó Ô Õ Ö
                    sString = Left(sString, i - 1) & "O" & Mid(sString, i + 1)
                Case 217, 218, 219, 220 'Ù Ú Û Ü
                    sString = Left(sString, i - 1) & "U" & Mid(sString, i + 1)
                Case 159, 221 'Ÿ Ý
                    sString = Left(sString, i - 1) & "Y" & Mid(sString, i + 1)
                Case 253 'ý
                    sString = Left(sString, i - 1) & "y" & Mid(sString, i + 1)

                Case 138 'Š
                    sString = Left(sString, i - 1) & "S" & Mid(sString, i + 1)
                Case 142 'Ž
                    sString = Left(sString, i - 1) & "Z" & Mid(sString, i + 1)

                Case 154 'š
                    sString = Left(sString, i - 1) & "s" & Mid(sString, i + 1)
                Case 158 'ž
                    sString = Left(sString, i - 1) & "z" & Mid(sString, i + 1)

                Case 224, 225, 226, 227, 228, 229 'à á â ã ä å
                    sString = Left(sString, i - 1) & "a" & Mid(sString, i + 1)
                Case 231 'ç
                    sString = Left(sString, i - 1) & "c" & Mid(sString, i + 1)
                Case 232, 233, 234, 235 'è é ê ë
                    sString = Left(sString, i - 1) & "e" & Mid(sString, i + 1)
                Case 236, 237, 238, 239 'ì í î ï
                    sString = Left(sString, i - 1) & "i" & Mid(sString, i + 1)
                Case 241 'ñ
                    sString = Left(sString, i - 1) & "n" & Mid(sString, i + 1)
                Case 242, 243, 244, 245, 246 'ò ó ô õ ö
                    sString = Left(sString, i - 1) & "o" & Mid(sString, i + 1)
                Case 249, 250, 251, 252 'ù ú û ü
                    sString = Left(sString, i - 1) & "u" & Mid(sString, i + 1)
            End Select
        Next
        Return sString
    End Function

    ''' <summary>
    ''' Counts the Territoires rows with this exact name, and reports True when there is at least
    ''' one. The connection is closed before returning, so every call opens and closes its own
    ''' connection.
    ''' </summary>
    Private Function TerritoireExisteNet(ByRef sNomTerritoire As String) As Boolean
        Dim cmdTerritoireExisteNet As OleDb.OleDbCommand
        Dim myConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetAdminDBPath() & ";"
        Dim cn As New OleDb.OleDbConnection(myConnectionString)
        cn.Open()

        cmdTerritoireExisteNet = cn.CreateCommand

        cmdTerritoireExisteNet.CommandType = CommandType.Text
        cmdTerritoireExisteNet.CommandText = "SELECT COUNT(*) FROM Territoires WHERE Territoires.NameTerritoire = ?;"
        cmdTerritoireExisteNet.Parameters.AddWithValue("@NameTerritoire", If(sNomTerritoire, String.Empty))

        Dim iCount As Integer = cmdTerritoireExisteNet.ExecuteScalar
        cn.Close()

        Return iCount > 0
    End Function

End Class
