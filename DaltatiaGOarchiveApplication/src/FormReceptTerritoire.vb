''' <summary>
''' Dialog that shows the territories in ListeTerritoires in a grid, one row each, with their alias,
''' an availability text and a proposed action, before a retrieval. The caller sets ListeTerritoires
''' before showing the form, because the Load handler reads it only once; if it is Nothing the grid
''' stays empty. Load also fills the combo column's choices with the three action labels so that
''' each row's action text is a valid choice. OK and Cancel only set DialogResult and close, and the
''' grid's contents are not copied back into the list here.
''' </summary>
Public Class FormReceptTerritoire

    Private _listeTerritoires As List(Of EntrepotTerrInfo)

    Private Const _aucuneAction As String = "Aucune action"
    Private Const _recupererEdition As String = "Récupérer pour édtion"
    Private Const _recupererLecture As String = "Récupérer pour lecture"


    Public Property ListeTerritoires() As List(Of EntrepotTerrInfo)
        Get
            Return _listeTerritoires
        End Get
        Set(ByVal value As List(Of EntrepotTerrInfo))
            _listeTerritoires = value
        End Set
    End Property


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormReceptTerritoire_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim gridCol As DataGridViewComboBoxColumn
        Dim sDispo As String
        Dim sAction As String

        Me.lblTextIntro.Text = My.Resources.MesReceptionTerr
        gridCol = Me.dgvTerritoires.Columns(2)
        gridCol.Items.Add(_aucuneAction)
        gridCol.Items.Add(_recupererEdition)
        gridCol.Items.Add(_recupererLecture)

        Me.dgvTerritoires.Rows.Clear()
        If Not _listeTerritoires Is Nothing Then
            For Each terr As EntrepotTerrInfo In _listeTerritoires

                '' Action
                sAction = ""
                Select Case terr.Action
                    Case EntrepotTerrActionEnum.AucuneAction, EntrepotTerrActionEnum.NonDefiniEntrepot
                        sAction = _aucuneAction
                    Case EntrepotTerrActionEnum.RecupererCopieEdition
                        sAction = _recupererEdition
                    Case EntrepotTerrActionEnum.RecupererMiseAJour
                        sAction = _recupererLecture
                End Select

                '' Disponibilite
                sDispo = ""
                If terr.Action = EntrepotTerrActionEnum.NonDefiniEntrepot Then
                    sDispo = "Non défini dans l'entrepôt"
                ElseIf terr.DisponibleEdition Then
                    If terr.InfoEnt.CheckOutThisUser Then
                        sDispo = "Déjà récupéré en édition sur ce poste"
                    Else
                        sDispo = "Disponible pour l'édition"
                    End If
                Else
                    If terr.InfoEnt.CheckOutOtherUser Then
                        sDispo = "Verrouillé par " & terr.UtilisateurEdition
                    End If
                End If

                Me.dgvTerritoires.Rows.Add(terr.AliasTerritoire, sDispo, sAction)

            Next
        End If

    End Sub
End Class
