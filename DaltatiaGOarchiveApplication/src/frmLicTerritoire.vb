' Lets the user pick a territory licence file and install it in place of the current one. The file
' must exist and, when loaded for the licence's product, yield at least one territory entry. It is
' then copied over the path held by the licence's territory object, and that same object is
' reloaded so callers see the new territories. The Licence property must be set before the form is
' shown, because both Load and OK read it.
Imports Daltatia.Licence

Public Class frmLicTerritoire

    Private m_azLicence As AzLicence
    Public Property Licence() As AzLicence
        Get
            Return m_azLicence
        End Get
        Set(ByVal value As AzLicence)
            m_azLicence = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Vérifier que le ficher de licence existe
        Dim flic As System.IO.FileInfo = New System.IO.FileInfo(Me.txtFichierLic.Text)
        ' The destination path is read before any check, so a Licence left unset fails here, even
        ' when the chosen file is missing.
        Dim TerrLic As String = m_azLicence.LicenceTerritoires.TerritoireLicPath

        If Not flic.Exists Then
            MessageBox.Show(String.Format(My.Resources.MsgFichierLicNotFound, Me.txtFichierLic.Text), My.Resources.TitleFichierLic, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Valider le fichier de licence
        Dim lictemp As Daltatia.Licence.AzLicTerritoire = New Daltatia.Licence.AzLicTerritoire(m_azLicence.NomProduit, flic.FullName)
        ' An empty territory list is the only test of validity. Any file that yields no entries is
        ' rejected before the installed file is touched.
        If lictemp.Territoires.Count = 0 Then
            MessageBox.Show(String.Format(My.Resources.MsgFichierLicInvalid, Me.txtFichierLic.Text), My.Resources.TitleFichierLic, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Avertir l'utilisateur que cela va modifier les territoires déjà licensés
        If System.IO.File.Exists(TerrLic) Then
            Dim m As DialogResult = MessageBox.Show(String.Format(My.Resources.MsgFichierLicExists, Me.txtFichierLic.Text), My.Resources.TitleFichierLic, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If m = Windows.Forms.DialogResult.Yes Then
                ' The old file is deleted because File.Copy without the overwrite flag throws if
                ' the destination already exists. Answering No leaves the installed licence
                ' unchanged.
                System.IO.File.Delete(TerrLic)
            Else
                Exit Sub
            End If
        End If

        ' Copier le fichier de licence
        System.IO.File.Copy(flic.FullName, TerrLic)

        ' Recharger la licence des territoires
        lictemp = m_azLicence.LicenceTerritoires
        ' Reloading the object held by the shared licence, not the temporary one, is what updates
        ' the caller's view of the territories.
        lictemp.Recharge()

        ' The entry count is halved before it is reported. CInt rounds half to even, so 6 entries
        ' give 3, while 5 entries give 2.5, which rounds to 2.
        Dim nbr As Integer = CInt(lictemp.Territoires.Count / 2)
        Dim smsg As String = ""
        If nbr = 1 Then
            smsg = String.Format(My.Resources.MsgTerritoireActive1, nbr)
        Else
            smsg = String.Format(My.Resources.MsgTerritoireActiveN, nbr)
        End If
        MessageBox.Show(smsg, My.Resources.TitleFichierLic, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmLicTerritoire_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Label1.Text = My.Resources.MsgLicenceNoTerr
        If Licence.LicenceTerritoires.Territoires.Count = 0 Then
            lblAucunTerr.Visible = True
        Else
            lblAucunTerr.Visible = False
        End If
        ' OK stays disabled until txtFichierLic_TextChanged sees non-empty text.
        Me.OK_Button.Enabled = False
    End Sub

    Private Sub txtFichierLic_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFichierLic.TextChanged
        If Me.txtFichierLic.Text = "" Then
            Me.OK_Button.Enabled = False
        Else
            Me.OK_Button.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.OpenFichierLic.Filter = "Fichier de licence (*.lic)|*.lic"
        ' The browse dialog starts from the typed path if there is one, otherwise from a default
        ' file name.
        If Me.txtFichierLic.Text <> "" Then
            Me.OpenFichierLic.FileName = Me.txtFichierLic.Text
        Else
            Me.OpenFichierLic.FileName = "territoires.lic"
        End If
        If Me.OpenFichierLic.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtFichierLic.Text = Me.OpenFichierLic.FileName
        End If
    End Sub
End Class
