Imports Daltatia

Public Class frmGOarchiveParametres

  ' private field assign to ResetEntrepot property
  Private _resetEntrepot As Boolean = False

  ' Private field
  Private _binding As BindingSource



  ''' <summary>
  ''' Whether the entrepot was replaced or not with the new settings
  ''' </summary>
  Public ReadOnly Property ResetEntrepot() As Boolean
    Get
      Return _resetEntrepot
    End Get
  End Property

  ''' <summary>
  ''' Sélection d'un répertoire
  ''' </summary>
  ''' <param name="textbox">textbox associée contenant le chemin</param>
  ''' <param name="desc">texte à afficher à l'utilisateur, si vide alorsle message par defaut est affiché</param>
  Private Sub SelectFolder(ByVal textbox As TextBox, ByVal desc As String)
    Dim frmBrowser As New FolderBrowserDialog
    'si différent de '' alors application de la nouvelle description
    If desc <> "" Then
      frmBrowser.Description = desc
    End If
    'si pas vide specifier le chemin de départ
    If Not String.IsNullOrEmpty(textbox.Text) Then
      frmBrowser.SelectedPath = textbox.Text
    End If
    If frmBrowser.ShowDialog = DialogResult.OK Then
      textbox.Text = frmBrowser.SelectedPath
    End If
  End Sub

  ''' <summary>
  ''' DialogResult is OK even when the new entrepot cannot be set up, so callers must read
  ''' ResetEntrepot to know whether the active entrepot changed.
  ''' </summary>
  Private Sub butAppliquer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAppliquer.Click
    ' applies settings
    Me.DialogResult = DialogResult.OK
    ' set entrepot, for further use
    ExecuteResetEntrepot()
    ' Closing
    Me.Close()
  End Sub

  ''' <summary>
  ''' (Re)define a new entrepot for the application
  ''' </summary>
  Private Sub ExecuteResetEntrepot()
    ' reset entrepot
    If My.ModGOarchiveEntrepotApp.Manager.Config.EntrepotPath <> txtPathEntrepot.Text And txtPathEntrepot.Text <> "" Then
      ' Sauvegarde du paramètre "entrepot"
      Dim NewEntrepot As String = txtPathEntrepot.Text
      ' creation du manager
      Dim tmpManager As GOarchive.Entrepot.Manager
      ' creation de l'instance "Installeur"
      Dim FirstInstall As New GOarchive.Application.Setup
      ' The setup runs on a separate manager, so the application's manager is untouched if it
      ' fails.
      tmpManager = New GOarchive.Entrepot.Manager
      ' Redefinit le chemin de l'entrepot dans le config du manager
      tmpManager.Config.EntrepotPath = NewEntrepot
      ' creation de l'entrepot
      If FirstInstall.Execute(tmpManager, NewEntrepot) = True Then
        ' The global manager is replaced only after setup succeeds, so the following Save writes
        ' the settings into the new entrepot.
        My.ModGOarchiveEntrepotApp.Manager = tmpManager
        ' sauvegarde des paramètres de l'application dans le nouvel entrepot !!!
        My.ModGOarchiveEntrepotApp.Manager.Config.Save()
        _resetEntrepot = True
      Else
        ' reset du path de l'entrepot
        txtPathEntrepot.Text = My.ModGOarchiveEntrepotApp.Manager.Config.EntrepotPath
      End If
    End If
  End Sub

  Private Sub butSelectPathEntrepot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSelectPathEntrepot.Click
    Dim selectEntrepotForm As New FormSelectEntrepots
    Dim res As DialogResult = selectEntrepotForm.ShowDialog

    ' updates binding combo
    _binding.ResetBindings(False)

    If res <> DialogResult.OK Then Exit Sub

    cboEntrepotDef.SelectedItem = selectEntrepotForm.SelectedEntrepotDefinition
  End Sub

  Private Function GetNameFromPath(ByVal path As String) As String
    Dim dir As New IO.DirectoryInfo(path)
    Return dir.Name
  End Function

  Private Sub frmGOarchiveParametres_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Chargement de l'entrepot
    txtPathEntrepot.Text = My.ModGOarchiveEntrepotApp.Manager.Config.EntrepotPath

    ' Chargement du numéro de version de GOarchive
    lblVersion.Text = My.Application.Info.Version.ToString

    ' chargement de la "current" entrepotDef
    Dim currDef As GOarchive.Entrepot.EntrepotDefinition = Nothing
    ' FirstOrDefault gives Nothing when no definition has the active path.
    If My.ModGOarchiveEntrepotApp.Manager.Config.DefinedEntrepots.Count > 0 Then
      currDef = My.ModGOarchiveEntrepotApp.Manager.Config.DefinedEntrepots.FirstOrDefault( _
                  Function(ent) ent.EntrepotPath = My.ModGOarchiveEntrepotApp.Manager.Config.EntrepotPath)
    End If

    ' If the active path is not among the defined entrepots, it is added and saved right away,
    ' even if the dialog is then cancelled.
    If currDef Is Nothing Then
      currDef = New GOarchive.Entrepot.EntrepotDefinition
      With currDef
        .EntrepotPath = My.ModGOarchiveEntrepotApp.Manager.Config.EntrepotPath
        ' The name is the last folder of the path, e.g. "C:\Data\Archive" gives "Archive".
        .EntrepotName = GetNameFromPath(My.ModGOarchiveEntrepotApp.Manager.Config.EntrepotPath)
      End With
      My.ModGOarchiveEntrepotApp.Manager.Config.DefinedEntrepots.Add(currDef)
      My.ModGOarchiveEntrepotApp.Manager.Config.Save()
    End If

    ' bindings combo
    _binding = New BindingSource With {.DataSource = My.ModGOarchiveEntrepotApp.Manager.Config.DefinedEntrepots}
    ' Binding the list selects its first item and fires SelectedIndexChanged, which overwrites
    ' txtPathEntrepot, so the active definition is selected only after binding.
    cboEntrepotDef.DataSource = _binding
    cboEntrepotDef.SelectedItem = currDef
  End Sub

  Private Sub butReactLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReactLicence.Click
    Dim installP As New GOarchive.Application.Setup
    installP.ReactiverLicence()
  End Sub

  Private Sub butListeTerr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butListeTerr.Click
    Dim installP As New GOarchive.Application.Setup
    installP.ListerTerritoires()
  End Sub

  Private Sub butAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAnnuler.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub cboEntrepotDef_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEntrepotDef.SelectedIndexChanged
    Dim currDef As GOarchive.Entrepot.EntrepotDefinition = DirectCast(cboEntrepotDef.SelectedItem, GOarchive.Entrepot.EntrepotDefinition)
    ' SelectedItem can be Nothing while the binding is being reset.
    If currDef Is Nothing Then Return
    txtPathEntrepot.Text = currDef.EntrepotPath
  End Sub

End Class
