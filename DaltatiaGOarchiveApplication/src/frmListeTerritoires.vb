' Shows the territory names of the AzLicence passed to the constructor. It also opens
' frmLicTerritoire on that same object, then rebuilds the list when that dialog returns OK.
Imports Daltatia.Licence

Public Class frmListeTerritoires

    Private _azLicence As AzLicence

    Public Sub New(ByVal azLicence As AzLicence)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _azLicence = azLicence
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmListeTerritoires_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadTerritoires()
    End Sub

    Private Sub LoadTerritoires()
        ' Clearing first keeps a reload from duplicating rows.
        Me.lstTerritoires.Items.Clear()

        Dim ao As ArrayList = _azLicence.LicenceTerritoires.Territoires
        Dim nid As Integer
        For i As Integer = 0 To ao.Count - 1
            ' Entries whose text parses as an integer are skipped. For example, "12" is hidden
            ' while "Nord" is listed.
            If Not Integer.TryParse(CStr(ao.Item(i)), nid) Then
                Me.lstTerritoires.Items.Add(ao.Item(i))
            End If
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim flic As New frmLicTerritoire
        ' Passing the same licence object means the child's Recharge updates the list that
        ' LoadTerritoires reads.
        flic.Licence = _azLicence

        If flic.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' La licence a probablement été modifiée
            LoadTerritoires()
        End If
    End Sub
End Class
