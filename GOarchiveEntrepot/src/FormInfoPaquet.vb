' Information dialog that describes a packet. Assigning the Paquet property clears the rich text
' box and rewrites it with the packet's name, description and data files. Each line is built by
' AddInfoLine, which prints a bold label followed by plain text, using fonts taken lazily from the
' box's own font. The data files are listed in two groups, read-write first and then read-only,
' and each group's heading appears only if that group has at least one entry. The close button
' just closes the form.
Imports Daltatia.GOarchive.Entrepot

Public Class FormInfoPaquet

#Region " Events "

	Public Event SearchingStarted()
	Public Event SearchingDone()

#End Region

#Region " Attributs "

	''' <summary>
	''' The bold font is built on first use from the box's current font. _BasicFont is assigned only
	''' here, which captures the regular font at the same moment so the two stay matched.
	''' </summary>
	Private ReadOnly Property BoldFont() As Drawing.Font
		Get
			If _BoldFont Is Nothing Then
				_BasicFont = rtbInfo.Font
				_BoldFont = _
				 New Drawing.Font(rtbInfo.Font.Name, _
				 rtbInfo.Font.Size, Drawing.FontStyle.Bold)
			End If
			Return _BoldFont
		End Get
	End Property

	Private _BasicFont, _BoldFont As Drawing.Font
	Private _paquet As Paquet

#End Region

#Region " Methodes privees "

	''' <summary>
	''' Appends one line: the label in bold, then the value in the regular font, then a line break.
	''' Empty parts are skipped, so AddInfoLine("", "") yields a blank line. SelectionFont is set
	''' before each AppendText so the appended text takes that style.
	''' </summary>
	Private Sub AddInfoLine(ByVal attr As String, _
	 Optional ByVal data As String = "")

		If attr <> "" Then
			rtbInfo.SelectionFont = BoldFont
			rtbInfo.AppendText(attr)
		End If

		If data <> "" Then
			rtbInfo.SelectionFont = _BasicFont
			rtbInfo.AppendText(data)
		End If

		rtbInfo.AppendText(vbNewLine)

	End Sub

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Paquet() As Paquet
        Get
            Return _paquet
        End Get
        Set(ByVal value As Paquet)
            _paquet = value

            ' Clearing first means that assigning Nothing leaves an empty box, and reassigning
            ' never accumulates old text.
            rtbInfo.Clear()

            If _paquet IsNot Nothing Then
                With _paquet

                    Dim paquetIndent As String = "   "
                    Dim firstedition As Boolean = True
                    AddInfoLine("Nom : ", _paquet.NomPaquet)
                    AddInfoLine("Description : ", _paquet.Description)
                    Dim cn = My.ModGOarchiveEntrepotApp.Manager.Connection
                    ' The data list is fetched once through the application manager's connection
                    ' and reused for both passes below.
                    Dim donneeList = [Paquet].Donnees(cn)
                    For Each donnee As Donnee In donneeList
                        If donnee.Edition Then
                            ' This flag makes the heading, the user's permission and the
                            ' explanatory note appear once, just before the first editable file.
                            ' If no file is editable, nothing of this group is printed.
                            If firstedition Then
                                AddInfoLine("", "")
                                AddInfoLine("Filtre(s) des données en lecture-écriture")
                                AddInfoLine("", "")
                                ' The current user's role is asked for its access to this packet.
                                ' Only LectureSeule is reported as read-only; any other value is
                                ' reported as full access.
                                If My.ModGOarchiveEntrepotApp.Manager.Utilisateur.Role(cn, False).GetAccesPaquet(cn, _paquet) = Role.AccesEnum.LectureSeule Then
                                    AddInfoLine(paquetIndent + "Permission de l'utilisateur : ", "limitée à la lecteure-seule")
                                Else
                                    AddInfoLine(paquetIndent + "Permission de l'utilisateur : ", "accès complet")
                                End If
                                AddInfoLine(paquetIndent + "", "Les données suivantes peuvent être récupérées pour la consultation ou l'édition avec ce jeu de données.")
                                AddInfoLine("", "")
                                firstedition = False
                            End If
                            AddInfoLine(paquetIndent + "", donnee.Fichier)
                        End If
                    Next
                    ' The flag is reset so the read-only group gets its own heading at its first
                    ' matching file.
                    firstedition = True

                    For Each donnee As Donnee In donneeList
                        If Not donnee.Edition Then
                            If firstedition Then
                                AddInfoLine("", "")
                                AddInfoLine("Filtre(s) des données en lecture-seule")
                                AddInfoLine("", "")
                                AddInfoLine(paquetIndent + "", "Les données suivantes ne peuvent pas être récupérées pour l'édition avec ce jeu de données.")
                                AddInfoLine(paquetIndent + "", "Elles sont toujours récupérées en lecture-seule.")
                                AddInfoLine("", "")
                                firstedition = False
                            End If
                            AddInfoLine(paquetIndent + "", donnee.Fichier)
                        End If
                    Next

                End With
            End If

        End Set
    End Property

    Private Sub butFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFermer.Click
        Me.Close()
    End Sub

End Class
