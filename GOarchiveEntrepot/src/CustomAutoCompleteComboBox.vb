' A ComboBox that shows its own suggestion ListBox just below itself while the user types, instead
' of the built-in autocomplete. When the focused box's text changes, the list is added to the
' parent's controls on first use, positioned, shown and bound to CustomAutoCompleteSource.
' Clicking a suggestion or pressing Enter copies its text back into the box. While the list is
' visible, ProcessCmdKey stops Down, Up, Enter and Escape from reaching the combo box, and
' OnPreviewKeyDown uses them to move through, accept or close the list. Losing focus, opening the
' drop-down or pressing Escape hides the list.
Imports System.ComponentModel

Public Class CustomAutoCompleteComboBox

    Inherits ComboBox

#Region "Variables"

    ''' <summary>
    ''' The list sits beside the combo box in the same parent, not inside it, and stays hidden and
    ''' out of the tab order until typing shows it.
    ''' </summary>
    Private _suggestListBox As ListBox = New ListBox() With { _
        .Visible = False, _
        .TabStop = False _
    }

    ''' <summary>
    ''' Set on the first showing so that the list is added to the parent and positioned only once.
    ''' </summary>
    Private _suggestListBoxInit As Boolean = False
    ''' <summary>
    ''' The list's font, made once rather than at each showing.
    ''' </summary>
    Private Shared ReadOnly SuggestFont As New Font("Segoe UI", 9)
    Private _userSelect As Boolean = False
    ''' <summary>
    ''' Compared against the whole keyData, modifiers included, so Shift+Down is not in the set and
    ''' reaches the base class.
    ''' </summary>
    Private Shared ReadOnly KeysToHandle As Keys() = _
        New Keys() {Keys.Down, Keys.Up, Keys.Enter, Keys.Escape}

#End Region

    ''' <summary>
    ''' Bound whole as the list's DataSource; nothing here filters it by the typed text.
    ''' </summary>
    Private _CustomAutoCompleteSource As List(Of String)
    <Browsable(False)> _
    Public Property CustomAutoCompleteSource() As List(Of String)
        Get
            Return _CustomAutoCompleteSource
        End Get
        Set(ByVal value As List(Of String))
            _CustomAutoCompleteSource = value
        End Set
    End Property


#Region "ctor"

    Public Sub New()
        AddHandler _suggestListBox.Click, AddressOf suggestListBox_Click
    End Sub

#End Region

#Region "Properties"

    Public Property SuggestBoxHeight() As Integer
        Get
            Return _suggestListBox.Height
        End Get
        Set(ByVal value As Integer)
            ' A zero or negative height is ignored, and the list keeps its previous height.
            If value > 0 Then
                _suggestListBox.Height = value
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        Console.WriteLine("OnTextChanged")

        If Not Me.DesignMode Then

            ' Text set by code while another control has focus shows no list.
            If Not Me.Focused Then
                Return
            End If

            ' A choice in the drop-down list changes the text while the list is still open; it
            ' shows no suggestions. (Mono raises SelectionChangeCommitted after the text change, so
            ' the flag would come too late and then stay set.) The list is shown, and so on its
            ' parent, before it gets its source: Mono binds no source set before that.
            If Me.Text <> "" AndAlso Not Me.DroppedDown AndAlso Me.CustomAutoCompleteSource IsNot Nothing Then
                ShowSuggestListbox()
                _suggestListBox.DataSource = Me.CustomAutoCompleteSource
            End If

        End If
    End Sub

    Private Sub CustomAutoCompleteComboBox_OnParentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ParentChanged
        If Not Me.DesignMode Then
        End If
    End Sub


    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)

        ' Clicking the list gives it focus; without this check the list would hide before its
        ' Click could copy the selection.
        If Not _suggestListBox.Focused Then
            HideSuggestListbox()
        End If
    End Sub

    Protected Overrides Sub OnLocationChanged(ByVal e As EventArgs)
        MyBase.OnLocationChanged(e)
        If Not Me.DesignMode Then
            ' The list follows the combo box when it moves. For example, a box at Top 40 with
            ' Height 21 puts the list at Top 58.
            _suggestListBox.Top = Me.Top + Me.Height - 3
            _suggestListBox.Left = Me.Left + 3
        End If
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
        ' For example, a 200-pixel box gives a 180-pixel list, but ShowSuggestListbox resets it to
        ' full width at each showing.
        _suggestListBox.Width = Me.Width - 20
    End Sub

    Private Sub suggestListBox_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' SelectedIndex is -1 when nothing is selected, and the text is then left unchanged.
        If _suggestListBox.SelectedIndex >= 0 Then
            Me.Text = _suggestListBox.Text
        End If

        Me.Focus()
        HideSuggestListbox()
    End Sub

    Private Sub ShowSuggestListbox()
        If Not _suggestListBoxInit Then
            With Me.Parent
                .Controls.Add(_suggestListBox)
                ' Index 0 puts the list at the top of the z-order, so it is drawn over the sibling
                ' controls below the combo box.
                .Controls.SetChildIndex(_suggestListBox, 0)
            End With
            _suggestListBox.Top = CalculateTop()
            _suggestListBox.Left = CalculateLeft()
            _suggestListBoxInit = True
        End If
        _suggestListBox.Width = Me.Width
        _suggestListBox.Font = SuggestFont
        _suggestListBox.Visible = True
    End Sub

    Private Function CalculateTop() As Integer
        Return Me.Top + Me.Height
    End Function

    Private Function CalculateLeft() As Integer
        Return Me.Left
    End Function

    Private Sub HideSuggestListbox()
        _suggestListBox.Visible = False
    End Sub


    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        ' The list is hidden before the native drop-down opens, so the two lists never show
        ' together.
        HideSuggestListbox()
        MyBase.OnDropDown(e)
    End Sub

    Protected Overrides Sub OnPreviewKeyDown(ByVal e As PreviewKeyDownEventArgs)
        If Not _suggestListBox.Visible Then
            MyBase.OnPreviewKeyDown(e)
            Return
        End If

        Select Case e.KeyCode
            Case Keys.Down
                ' Down stops at the last item, and Up stops at the first, so with three items Down
                ' at index 2 leaves it at 2.
                If _suggestListBox.SelectedIndex < _suggestListBox.Items.Count - 1 Then
                    _suggestListBox.SelectedIndex += 1
                End If

            Case Keys.Up
                If _suggestListBox.SelectedIndex > 0 Then
                    _suggestListBox.SelectedIndex -= 1
                End If

            Case Keys.Enter
                ' Setting Text raises OnTextChanged, which shows the list again, so the hide must
                ' come after this line.
                Me.Text = _suggestListBox.Text
                Me.Select(0, Me.Text.Length)
                _suggestListBox.Visible = False

            Case Keys.Escape
                HideSuggestListbox()

            Case Else
                MyBase.OnPreviewKeyDown(e)
        End Select
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Returning True marks these keys as handled, so the combo box's own key processing never
        ' sees them while the list is open.
        If _suggestListBox.Visible AndAlso KeysToHandle.Contains(keyData) Then
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#End Region

#Region "Events"

    Private Sub CustomAutoCompleteComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
        _userSelect = False
    End Sub

    Private Sub CustomAutoCompleteComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedValueChanged
        _userSelect = False
    End Sub

    Private Sub CustomAutoCompleteComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectionChangeCommitted
        _userSelect = True
    End Sub

#End Region

End Class
