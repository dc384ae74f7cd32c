Imports System.Runtime.InteropServices

Imports Daltatia.Licence
Imports Daltatia.GOarchive.Entrepot

<ComClass(Setup.ClassId, Setup.InterfaceId, Setup.EventsId)> _
Public Class Setup
    Public Const ClassId As String = "2da49a1a-60d6-47eb-b0ff-71568f5d18fa"
    Public Const InterfaceId As String = "395e4bc7-2162-4ab1-93e8-f6f52216675c"
    Public Const EventsId As String = "e47bdd5b-908e-421b-bd3a-0f6565146a48"

    Private _azLicence As AzLicence
    Private _licParTerritoire As Boolean = False

    Private Function SelectPathEntrepot(ByVal originalPath As String) As String
        Dim fb As New FolderBrowserDialog
        fb.Description = My.Resources.DescSelectionEmplacement
        fb.SelectedPath = originalPath

        If (fb.ShowDialog() = DialogResult.OK) Then
            Return fb.SelectedPath
        Else
            Return originalPath
        End If
    End Function

    Friend ReadOnly Property Licence() As AzLicence
        Get
            If _azLicence Is Nothing Then
                _azLicence = New AzLicence()

                Dim idx As Integer = GetIndexProduit("GOentrepot")
                _azLicence.NomProduit = InfoProduit(idx).NomProduit
                _azLicence.IDProduit = InfoProduit(idx).IdProduit
            End If
            Return _azLicence
        End Get
    End Property

    Friend Function VerifierLicence() As Boolean
        Dim cle As String = CleAleatoire()
        If GenereClePartage(cle) <> Licence.ClePartage(cle) Then
            MessageBox.Show( _
                            My.Resources.MsgLicence1, _
                            My.Resources.MsgLicenceTitre, _
                             MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation _
                            )
            Return False
        End If
        If Licence.VerifierLicence(True, False) = False Then

            MessageBox.Show( _
                         My.Resources.MsgLicence2, _
                         My.Resources.MsgLicenceTitre, _
                          MessageBoxButtons.OK, _
                         MessageBoxIcon.Exclamation _
                         )
            Return False
        End If

        If _licParTerritoire = False Then Return True

        Dim licTerritoires As AzLicTerritoire = Licence.LicenceTerritoires

        If licTerritoires.Territoires.Count = 0 Then
            Dim _frmLicTerritoire As New frmLicTerritoire()
            _frmLicTerritoire.Licence = _azLicence
            Dim dr As DialogResult = _frmLicTerritoire.ShowDialog()

            If dr <> DialogResult.OK Then
                Return False
            End If
        End If

        Return True
    End Function

    Public Function VerifierTerritoire(ByVal codeMuni As String) As Boolean
        If _licParTerritoire = False Then Return True

        If Licence.LicenceTerritoires.VerifierTerritoire(codeMuni) = False Then
            MessageBox.Show( _
                            My.Resources.MsgTerritoireSansLicence, _
                            My.Resources.TitleFichierLic, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation _
                            )

            Return False
        End If

        Return True
    End Function
    Public Sub ListerTerritoires()
        Dim _frm As New frmListeTerritoires(Licence)
        _frm.ShowDialog()
    End Sub
    Public Function ReactiverLicence() As Boolean
        Licence.ValidKey(True)
        Return VerifierLicence()
    End Function

    Public Function Execute(ByVal mgr As Manager, Optional ByVal entPath As String = "") As Boolean
        If VerifierLicence() = False Then Return False

        'On verifie maintenant la base de donnees
        If String.IsNullOrEmpty(mgr.Config.EntrepotPath) Then
            mgr.Config.EntrepotPath = entPath
            If String.IsNullOrEmpty(mgr.Config.EntrepotPath) = False Then
                mgr.Config.Save()
            End If
        End If
        If System.IO.Directory.Exists(mgr.Config.EntrepotPath) = False Then
            Dim dr As DialogResult = MessageBox.Show(My.Resources.QuesDefEmplacement, My.Resources.TitleEmplacement, MessageBoxButtons.YesNo)
            If dr = Windows.Forms.DialogResult.No Then Return False

            mgr.Config.EntrepotPath = SelectPathEntrepot(mgr.Config.EntrepotPath)
            If mgr.Config.EntrepotPath = "" Then Return False

            mgr.Config.Save()
        End If

        If mgr.DatabaseExists(mgr.Config.EntrepotPath) = False Then
            Dim dr As DialogResult = MessageBox.Show(My.Resources.QuesCreationBD, My.Resources.TitleBDEntrepot, MessageBoxButtons.YesNo)
            If dr = Windows.Forms.DialogResult.No Then Return False

            Try
                mgr.CreateDatabase(mgr.Config.EntrepotPath)
            Catch ex As Exception
                MessageBox.Show(My.Resources.ErrInitEntrepot + ControlChars.NewLine + ex.Message, My.Resources.TitleErr, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End If

        Try
            mgr.Inititialize("")
        Catch ex As Exception
            MessageBox.Show(My.Resources.ErrInitEntrepot + ControlChars.NewLine + ex.Message, My.Resources.TitleErr, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        If mgr.TerritoiresEntrepot(False).Count() = 0 Then
            Dim dr As DialogResult = MessageBox.Show(My.Resources.QuesCreationTerr, My.Resources.TitleBDEntrepot, MessageBoxButtons.YesNo)
            If dr = Windows.Forms.DialogResult.No Then Return False
            Dim roleAdmin As Role = mgr.Roles(0)

            For Each territoire As Territoire In mgr.TerritoiresLocal()
                Dim terrEntr As New TerritoireEntrepot(territoire)
                mgr.Store(terrEntr)

                Dim selRoleTerr As New RoleTerritoire()
                selRoleTerr.Acces = Role.AccesEnum.Administration
                selRoleTerr.IdRole = roleAdmin.IdRole
                selRoleTerr.IdTerritoire = terrEntr.IdTerritoire
                selRoleTerr.Store(mgr.Connection)

            Next
        End If

        If mgr.Utilisateurs.Count() = 0 Then
            Dim dr As DialogResult = MessageBox.Show(My.Resources.QuesCreationUtil, My.Resources.TitleBDEntrepot, MessageBoxButtons.YesNo)
            If dr = Windows.Forms.DialogResult.No Then Return False

            Dim util As New Utilisateur(mgr.NomUtilisateur, mgr.NomUtilisateur, True)
            util.Role(Nothing, False) = mgr.Roles(0)

            mgr.Store(util)
        End If

        'L'utilisateur courant n'a pas de compte -> on l'avertit de contacter l'administrateur
        If mgr.Utilisateur Is Nothing Then
            Dim oAdmin As Utilisateur = Nothing
            For Each u As Utilisateur In mgr.Utilisateurs
                If u.Administrateur Then
                    oAdmin = u
                    Exit For
                End If
            Next

            Dim msg As String = My.Resources.MsgAjoutCompte
            If oAdmin IsNot Nothing Then
                msg += ControlChars.NewLine + String.Format(My.Resources.FormatContactAdmin, oAdmin.NomUtilisateur)
            Else
                msg += ControlChars.NewLine + My.Resources.MsgAucunAdmin
            End If

            MessageBox.Show(msg, My.Resources.TitleBDEntrepot, MessageBoxButtons.OK)
            Return False
        End If
        Return True
    End Function
End Class
