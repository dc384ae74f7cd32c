' Shows a formatted summary of one archive in a rich text box. Assigning the Archive property
' clears the box and rebuilds it section by section: file, territory and data set, then
' publication details, an optional note, and the published data rows. Each line is written by
' AddInfoLine as a bold label followed by plain data. Both fonts are derived lazily from the box's
' own font.
Imports Daltatia.GOarchive.Entrepot

Public Class frmGoarchiveDetails

    ''' <summary>
    ''' The program's manager, which My.ModGOarchiveEntrepotApp holds.
    ''' </summary>
    Private ReadOnly Property Manager As Manager
        Get
            Return My.ModGOarchiveEntrepotApp.Manager
        End Get
    End Property

    Public Event SearchingStarted()
    Public Event SearchingDone()

    Private _BasicFont As Font
    Private _BoldFont As Font
    Private ReadOnly Property BoldFont() As Font
        Get
            ' Both fonts are captured here, on the first read of BoldFont; _BasicFont is only ever
            ' set at this point.
            If _BoldFont Is Nothing Then
                _BasicFont = rtbInfo.Font
                _BoldFont = New Font(rtbInfo.Font.Name, rtbInfo.Font.Size, FontStyle.Bold)
            End If
            Return _BoldFont
        End Get
    End Property
    ''' <summary>
    ''' An empty label or empty data part is skipped, but a line break is always appended, so
    ''' AddInfoLine("") writes a blank separator line. For example, ("   Fichier: ", "a.zip") gives
    ''' a bold indented label followed by plain "a.zip".
    ''' </summary>
    Private Sub AddInfoLine(ByVal attr As String, Optional ByVal data As String = "")
        If attr <> "" Then
            ' SelectionFont is set before AppendText so that the appended text takes that font.
            rtbInfo.SelectionFont = BoldFont
            rtbInfo.AppendText(attr)
        End If
        If data <> "" Then
            rtbInfo.SelectionFont = _BasicFont
            rtbInfo.AppendText(data)
        End If
        rtbInfo.AppendText(vbNewLine)
    End Sub

    Private _arch As Archive
    Public Property Archive() As Archive
        Get
            Return _arch
        End Get
        Set(ByVal value As Archive)

            _arch = value

            ' The box is cleared before the Nothing check, so assigning Nothing leaves it empty.
            rtbInfo.Clear()

            If _arch IsNot Nothing Then
                With _arch
                    Dim espace As String = "   "

                    AddInfoLine(My.Resources.LabelInfoArchive)

                    AddInfoLine(espace & My.Resources.LabelFichier, .FichierArchive)
                    ' Existence is tested on the full path resolved through the manager, while
                    ' only the short file name is displayed above.
                    If Not IO.File.Exists(.FichierArchiveFull(Manager)) Then
                        AddInfoLine(espace & My.Resources.MsgFichierArchSupp)
                    End If

                    AddInfoLine("")

                    AddInfoLine(espace & My.Resources.LabelTerritoire1, FormatNomTerritoire(.IdTerritoire))

                    AddInfoLine(espace & My.Resources.LabelJeuDeDonne, .NomPaquet)

                    ' Without a checkout date, a first-archive message replaces the date line.
                    If Not .DateCheckout.HasValue Then
                        AddInfoLine(espace & My.Resources.MsgPremiereArchive)
                    Else
                        AddInfoLine(espace & My.Resources.LabelRecupEditionLe, .DateCheckout.Value)
                    End If

                    AddInfoLine("")

                    AddInfoLine(My.Resources.LabelPublication)

                    AddInfoLine(espace & My.Resources.LabelPublieLe, .DateArchive.Value)
                    AddInfoLine(espace & My.Resources.LabelPubliePar, FormatNomUtilisateur(.IdUtilisateur))
                    AddInfoLine(espace & My.Resources.LabelPublieDuPoste, .Poste)
                    AddInfoLine(espace & My.Resources.LabelDiffusionWeb, GOnetMAJDisplay(.GOnetMAJ))

                    AddInfoLine("")

                    If .Note <> "" Then
                        AddInfoLine(My.Resources.LabelNote)
                        ' The indent alone forms the bold part, so the note text appears indented
                        ' in the plain font.
                        AddInfoLine(espace & "", .Note)
                        AddInfoLine("")
                    End If

                    AddInfoLine(My.Resources.LabelDonneesPubliees)
                    ' The rows are queried through the manager's connection on every assignment of
                    ' Archive.
                    Dim colDonne As Donnees = _arch.Donnees(Manager.Connection)
                    AddInfoLine(espace & My.Resources.LabelNombreFichier, colDonne.Count)
                    For Each donne As Donnee In colDonne
                        AddInfoLine(espace & "", donne.ToString)
                    Next

                End With

            End If
        End Set
    End Property

    ''' <summary>
    ''' Each known state maps to a French label. Any other value leaves the Select through Case Else
    ''' and gets "Non déterminé".
    ''' </summary>
    Private Function GOnetMAJDisplay(ByVal gonetMaj As GOnetMAJEnum) As String

        Select Case gonetMaj
            Case GOnetMAJEnum.Non
                Return "Non"
            Case GOnetMAJEnum.Oui
                Return "Oui"
            Case GOnetMAJEnum.GOnetAttente
                Return "Attente"
            Case GOnetMAJEnum.GOnetAnnule
                Return "Annulée"
            Case GOnetMAJEnum.GOnetExpedie
                Return "Expédiée"
            Case GOnetMAJEnum.GOnetEnCours
                Return "En cours"
            Case GOnetMAJEnum.GOnetComplete
                Return "Complétée"
            Case GOnetMAJEnum.ErreurDonnees
                Return "Erreur"
            Case Else
        End Select
        Return "Non déterminé"

    End Function

    Private Sub butFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFermer.Click
        Me.Close()
    End Sub
End Class
