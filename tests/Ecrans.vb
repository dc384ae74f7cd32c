Imports System.Reflection

''' <summary>
''' The program's windows in the tests: answers, in order, the modal windows (message boxes and
''' dialogs) that the code opens, and records their texts.
''' </summary>
Module Ecrans

    ''' <summary>
    ''' The text of each modal window answered: a message box's message, else the window's title.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly _reponses As New Queue(Of Action(Of Form))
    Private ReadOnly _vues As New HashSet(Of Form)
    Private _timer As Timer

    ''' <summary>
    ''' The next modal windows get these answers, one each; one more gets Cancel.
    ''' </summary>
    Public Sub Repondre(ParamArray reponses() As Action(Of Form))
        Messages.Clear()
        _reponses.Clear()
        For Each r In reponses
            _reponses.Enqueue(r)
        Next
        If _timer Is Nothing Then
            _timer = New Timer With {.Interval = 20}
            AddHandler _timer.Tick, AddressOf Surveiller
        End If
        _timer.Start()
    End Sub

    Public Function Bouton(resultat As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = resultat
    End Function

    Public ReadOnly Oui As Action(Of Form) = Bouton(DialogResult.Yes)
    Public ReadOnly Non As Action(Of Form) = Bouton(DialogResult.No)
    Public ReadOnly Ok As Action(Of Form) = Bouton(DialogResult.OK)

    Private Sub Surveiller(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso f.Visible AndAlso _vues.Add(f) Then
                Dim champ = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(If(champ Is Nothing, f.Text, CStr(champ.GetValue(f))))
                If _reponses.Count > 0 Then _reponses.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lets the windows handle what is waiting, e.g. after a Show.
    ''' </summary>
    Public Sub Attendre()
        For i = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

End Module
