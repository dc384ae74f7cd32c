' Dialog for creating or editing a warehouse definition. The caller assigns DefinedEntrepot, which
' loads the name and path into the text boxes and turns on edit mode when both are already set.
' The OK button stays disabled until both boxes have text. On click, OK rejects a name or path
' already used by another configured definition and prepares the folder through the application's
' Setup. Only after that does it write the values back into the same definition object and close
' with OK; Cancel leaves the definition untouched.
Imports Daltatia.GOarchive.Entrepot
Imports Daltatia.GOarchive.Application

Public Class FormDefineEntrepot
    ''' <summary>
    ''' This is the definition being edited. The caller must assign it through DefinedEntrepot
    ''' before OK is clicked, because OK_Button_Click writes into it.
    ''' </summary>
    Private _entrepotDef As EntrepotDefinition
    Private _update As Boolean = False

#Region " Properties "

    Public Property DefinedEntrepot() As EntrepotDefinition
        Get
            Return _entrepotDef
        End Get
        Set(ByVal value As EntrepotDefinition)
            _entrepotDef = value

            With _entrepotDef
                Me.txtEntrepotName.Text = .EntrepotName
                Me.txtPathEntrepot.Text = .EntrepotPath

                ' Edit mode is on only when the incoming definition already has both a name and a
                ' path; a blank new definition leaves it off. The form's Load reads this flag, so
                ' the property must be assigned before the form is shown.
                _update = (Not String.IsNullOrEmpty(.EntrepotName)) And (Not String.IsNullOrEmpty(.EntrepotPath))
            End With

        End Set
    End Property

#End Region

    ''' <summary>
    ''' The checks run in order: duplicate name, then duplicate path, then folder setup. The first
    ''' failure shows a message and leaves the dialog open with the definition unchanged. The IsNot
    ''' _entrepotDef test excludes the entry being edited, so saving an existing definition without
    ''' renaming it does not match itself.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        'validation du nom et de l'emplacement de l'entrepot
        If My.ModGOarchiveEntrepotApp.Manager.Config.DefinedEntrepots.Exists(Function(ent) ent.EntrepotName = Me.txtEntrepotName.Text And ent IsNot _entrepotDef) Then
            MessageBox.Show("Ce nom d'entrepôt est déjà utilisé. Utiliser un autre nom.", _
                "Définition d'un entrepôt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If My.ModGOarchiveEntrepotApp.Manager.Config.DefinedEntrepots.Exists(Function(ent) ent.EntrepotPath = Me.txtPathEntrepot.Text And ent IsNot _entrepotDef) Then
            MessageBox.Show("L'emplacement sélectionné correspond déjà à un entrepôt défini. Changer l'emplacement.", _
                "Définition d'un entrepôt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Setup runs before the definition is modified, so a failed preparation keeps the old name
        ' and path.
        If Not SetupEntrepot(Me.txtPathEntrepot.Text) Then
            Exit Sub
        End If

        With _entrepotDef
            .EntrepotName = Me.txtEntrepotName.Text
            .EntrepotPath = Me.txtPathEntrepot.Text
        End With

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens a folder browser preset to the box's current text, if there is any. The chosen folder
    ''' is written back only when the user confirms, and the browser is disposed either way.
    ''' </summary>
    Private Sub SelectFolder(ByVal textbox As TextBox, _
    ByVal desc As String)

        Dim o As New System.Windows.Forms.FolderBrowserDialog

        If desc <> "" Then
            o.Description = desc
        End If

        If Not String.IsNullOrEmpty(textbox.Text) Then
            o.SelectedPath = textbox.Text
        End If

        If o.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            textbox.Text = o.SelectedPath
        End If
        o.Dispose()

    End Sub

    ' prépare l'entrepôt à l'emplacement donné
    Private Function SetupEntrepot(ByVal newEntPath As String)

        ' A fresh Manager whose configuration points at the new path is handed to Setup, so the
        ' preparation targets the chosen folder rather than the application's current manager. The
        ' result of Execute is what OK tests for success.
        Dim entSetup As New Daltatia.GOarchive.Application.Setup()

        Dim m = New Manager()
        m.Config.EntrepotPath = newEntPath
        Return (entSetup.Execute(m, newEntPath))

    End Function

    Private Sub butSelectPathEntrepot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSelectPathEntrepot.Click
        Me.SelectFolder(Me.txtPathEntrepot, "Sélectionnez l'emplacement des données sur le serveur")
    End Sub

    Private Sub EnableAjouter()
        ' Called from both TextChanged handlers, including when DefinedEntrepot fills the boxes,
        ' so the button state follows any programmatic change.
        OK_Button.Enabled = (Not String.IsNullOrEmpty(Me.txtEntrepotName.Text)) And (Not String.IsNullOrEmpty(Me.txtPathEntrepot.Text))
    End Sub

    Private Sub txtEntrepotName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntrepotName.TextChanged
        EnableAjouter()
    End Sub

    Private Sub txtPathEntrepot_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPathEntrepot.TextChanged
        EnableAjouter()
    End Sub

    Private Sub FormDefineEntrepot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' When editing an existing definition, the OK button is relabelled as a save button.
        If _update Then
            Me.OK_Button.Text = "Enregistrer"
        End If

    End Sub
End Class
