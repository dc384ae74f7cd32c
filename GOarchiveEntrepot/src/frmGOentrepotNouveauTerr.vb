' A modal dialog that chooses where a new local territory folder will be placed. The caller
' assigns a TerritoireEntrepot; once the form loads, its municipality and MRC are looked up and
' shown, and the root path and MRC checkbox are filled from the user's profile settings. Any
' change to the path or the checkbox rebuilds a preview of the final directory. On OK, changed
' settings are stored in the profile before the dialog closes, and the caller then reads the
' public properties.
Imports Daltatia.Territoires
Imports Daltatia.GOarchive.Entrepot

Public Class frmGOentrepotNouveauTerr
    ''' <summary>
    ''' Set by the Load handler; until then the Territoire setter only stores its value and leaves
    ''' the controls alone.
    ''' </summary>
    Private _loaded As Boolean = False

    Private _terrEnt As TerritoireEntrepot

    Private _muni As MuniInfo = Nothing
    Private _mrc As MRCInfo = Nothing

    Public ReadOnly Property RootPathTerr() As String
        Get
            Return txtPathTerr.Text
        End Get
    End Property

    Public ReadOnly Property IncludeMRC() As Boolean
        Get
            Return chkAjouterMRC.Checked
        End Get
    End Property

    Public ReadOnly Property MuniInfo As MuniInfo
        Get
            Return _muni
        End Get
    End Property

    Public ReadOnly Property MRCInfo As MRCInfo
        Get
            Return _mrc
        End Get
    End Property

    Public Property Territoire() As TerritoireEntrepot
        Get
            Return _terrEnt
        End Get
        Set(value As TerritoireEntrepot)
            _terrEnt = value

            If _loaded Then
                lblNomMuni.Text = _terrEnt.AliasTerritoire

                lblMRC.Text = "Non déterminée"
                chkAjouterMRC.Enabled = False

                ' The MRC is found from the resolved municipality when there is one, otherwise
                ' directly from the municipality code.
                _muni = My.ModGOarchiveEntrepotApp.MRCInfos.FindMuni(_terrEnt.CodeMuni)

                If _muni IsNot Nothing Then
                    _mrc = My.ModGOarchiveEntrepotApp.MRCInfos.FindMRC(_muni)
                Else
                    _mrc = My.ModGOarchiveEntrepotApp.MRCInfos.FindMRC(_terrEnt.CodeMuni)
                End If

                ' When no MRC was found or its code is "999", characters two to four of
                ' DossierTerritoire are tried as an MRC code, so that folder name must be at least
                ' four characters long.
                If _mrc Is Nothing OrElse _mrc.Code = "999" Then
                    Dim s As String = _terrEnt.DossierTerritoire.Substring(1, 3)

                    Dim mrc As MRCInfo = My.ModGOarchiveEntrepotApp.MRCInfos.FindMRC(s)

                    If mrc IsNot Nothing Then
                        _mrc = mrc
                    End If
                End If

                ' The checkbox is enabled only when some MRC was resolved; otherwise the label
                ' keeps "Non déterminée".
                If _mrc IsNot Nothing Then
                    lblMRC.Text = _mrc.ToString()
                    chkAjouterMRC.Enabled = True
                End If
            End If
        End Set
    End Property

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Dim store As Boolean = False

        ' Only values that differ from the profile set the flag, so the profile is stored once,
        ' and only when something changed.
        If My.ModGOarchiveEntrepotApp.Manager.Utilisateur.ProfilParametres(Nothing).DefaultLocalTerritoireDir <> txtPathTerr.Text Then
            My.ModGOarchiveEntrepotApp.Manager.Utilisateur.ProfilParametres(Nothing).DefaultLocalTerritoireDir = txtPathTerr.Text
            store = True
        End If

        If My.ModGOarchiveEntrepotApp.Manager.Utilisateur.ProfilParametres(Nothing).IncludeMRC <> chkAjouterMRC.Checked Then
            My.ModGOarchiveEntrepotApp.Manager.Utilisateur.ProfilParametres(Nothing).IncludeMRC = chkAjouterMRC.Checked
            store = True
        End If

        If store Then
            My.ModGOarchiveEntrepotApp.Manager.Utilisateur.ProfilParametres(Nothing).Store(My.ModGOarchiveEntrepotApp.Manager.Connection)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The browser opens at the textbox's current path if it has one, and the textbox changes only
    ''' when the user confirms.
    ''' </summary>
    Private Sub SelectFolder(textbox As TextBox, desc As String)
        Dim dlg As FolderBrowserDialog = New FolderBrowserDialog()
        If desc <> "" Then
            dlg.Description = desc
        End If
        If Not String.IsNullOrEmpty(textbox.Text) Then
            dlg.SelectedPath = textbox.Text
        End If
        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            textbox.Text = dlg.SelectedPath
        End If
        dlg.Dispose()
    End Sub

    Private Sub butSelectPathEntrepot_Click(sender As System.Object, e As System.EventArgs) Handles butSelectPathEntrepot.Click
        SelectFolder(txtPathTerr, "Sélectionner l'emplacement du territoire")
    End Sub

    Private Sub chkAjouterMRC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAjouterMRC.CheckedChanged
        ShowPathPreview()
    End Sub

    Private Sub frmGOentrepotNouveauTerr_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        _loaded = True
        ' Reassigning the property now that _loaded is True runs the deferred lookups before the
        ' path and checkbox are set, because their change handlers build the preview from _mrc and
        ' _terrEnt.
        Territoire = _terrEnt

        txtPathTerr.Text = My.ModGOarchiveEntrepotApp.Manager.Utilisateur.ProfilParametres(My.ModGOarchiveEntrepotApp.Manager.Connection).DefaultLocalTerritoireDir
        chkAjouterMRC.Checked = My.ModGOarchiveEntrepotApp.Manager.Utilisateur.ProfilParametres(Nothing).IncludeMRC
    End Sub

    ''' <summary>
    ''' An empty root clears the preview; _terrEnt must already be assigned. Example: root "C:\T",
    ''' MRC "450"/"Foo", code "12345", name "Ville" gives "C:\T\450_Foo\12345_Ville" before
    ''' simplification.
    ''' </summary>
    Private Sub ShowPathPreview()
        txtPathPreview.Text = ""

        If String.IsNullOrEmpty(txtPathTerr.Text) Then Return

        Dim Path As String = txtPathTerr.Text

        If chkAjouterMRC.Checked AndAlso _mrc IsNot Nothing Then
            Path &= "\" & _mrc.Code & "_" & _mrc.Nom
        End If

        ' A name that already starts with the municipality code is not prefixed a second time.
        If _terrEnt.NomTerritoire.StartsWith(_terrEnt.CodeMuni) Then
            Path &= "\" & _terrEnt.NomTerritoire
        Else
            Path &= "\" & _terrEnt.CodeMuni & "_" & _terrEnt.NomTerritoire
        End If

        txtPathPreview.Text = Daltatia.Territoires.Territoires.SimplifyDirectoryName(Path)
    End Sub

    Private Sub txtPathTerr_TextChanged(sender As Object, e As System.EventArgs) Handles txtPathTerr.TextChanged
        ShowPathPreview()
    End Sub
End Class
