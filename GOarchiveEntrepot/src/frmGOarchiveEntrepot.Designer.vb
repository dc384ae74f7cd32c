<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGOarchiveEntrepot
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGOarchiveEntrepot))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.butOuvrirTerrLocal = New System.Windows.Forms.Button()
        Me.cboTerritoire = New GOarchiveEntrepot.CustomAutoCompleteComboBox()
        Me.clbPaquet = New System.Windows.Forms.ListBox()
        Me.ctxMenuPaquet = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxMenuCreateStructureMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoirLeJeuDeDonnéesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.rtbInfoLocal = New System.Windows.Forms.RichTextBox()
        Me.rtbInfoEntrepot = New System.Windows.Forms.RichTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.butAnnulerEdit = New System.Windows.Forms.Button()
        Me.butPublish = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butExecuter = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ParNomDeMunicipalitéToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.butCopieAnnulerFiltre = New System.Windows.Forms.Button()
        Me.cboCopieUtilFiltre = New System.Windows.Forms.ComboBox()
        Me.cboCopiePaqFiltre = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvCopies = New System.Windows.Forms.DataGridView()
        Me.IdCopie = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NomTerritoire = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Paquet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Utilisateur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Poste = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateArchive = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Edition = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Note = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cboCopieTerrFiltre = New GOarchiveEntrepot.CustomAutoCompleteComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.butAnnulerDiffusion = New System.Windows.Forms.Button()
        Me.cboArchiveGOnetFiltre = New System.Windows.Forms.ComboBox()
        Me.butDiffuser = New System.Windows.Forms.Button()
        Me.butArchiveAnnulerFiltre = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboArchiveUtilFiltre = New System.Windows.Forms.ComboBox()
        Me.cboArchivePaqFiltre = New System.Windows.Forms.ComboBox()
        Me.butDetails = New System.Windows.Forms.Button()
        Me.butRestaurer = New System.Windows.Forms.Button()
        Me.dgvArchives = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.butSupprimer = New System.Windows.Forms.Button()
        Me.butAfficher = New System.Windows.Forms.Button()
        Me.cboArchiveTerrFiltre = New GOarchiveEntrepot.CustomAutoCompleteComboBox()
        Me.butFermer = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.butGererEntrepot = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblEntrepotName = New System.Windows.Forms.Label()
        Me.lblNomUtilisateur = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateEdition = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GOnetMAJ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ctxMenuPaquet.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvArchives, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(13, 11)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(729, 366)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.butOuvrirTerrLocal)
        Me.TabPage1.Controls.Add(Me.cboTerritoire)
        Me.TabPage1.Controls.Add(Me.clbPaquet)
        Me.TabPage1.Controls.Add(Me.rtbInfoLocal)
        Me.TabPage1.Controls.Add(Me.rtbInfoEntrepot)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.butAnnulerEdit)
        Me.TabPage1.Controls.Add(Me.butPublish)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.butExecuter)
        Me.TabPage1.Controls.Add(Me.ToolStrip1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(721, 340)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Opération"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'butOuvrirTerrLocal
        '
        Me.butOuvrirTerrLocal.Location = New System.Drawing.Point(15, 306)
        Me.butOuvrirTerrLocal.Name = "butOuvrirTerrLocal"
        Me.butOuvrirTerrLocal.Size = New System.Drawing.Size(52, 21)
        Me.butOuvrirTerrLocal.TabIndex = 20
        Me.butOuvrirTerrLocal.Text = "..."
        Me.ToolTip1.SetToolTip(Me.butOuvrirTerrLocal, "Accéder à l'emplacement du territoire sur le poste.")
        Me.butOuvrirTerrLocal.UseVisualStyleBackColor = True
        '
        'cboTerritoire
        '
        Me.cboTerritoire.CustomAutoCompleteSource = Nothing
        Me.cboTerritoire.FormattingEnabled = True
        Me.cboTerritoire.Location = New System.Drawing.Point(72, 15)
        Me.cboTerritoire.Name = "cboTerritoire"
        Me.cboTerritoire.Size = New System.Drawing.Size(386, 21)
        Me.cboTerritoire.SuggestBoxHeight = 96
        Me.cboTerritoire.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.cboTerritoire, "Choisir un territoire défini dans l'entrepôt")
        '
        'clbPaquet
        '
        Me.clbPaquet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.clbPaquet.ContextMenuStrip = Me.ctxMenuPaquet
        Me.clbPaquet.FormattingEnabled = True
        Me.clbPaquet.Location = New System.Drawing.Point(72, 48)
        Me.clbPaquet.Name = "clbPaquet"
        Me.clbPaquet.Size = New System.Drawing.Size(631, 121)
        Me.clbPaquet.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.clbPaquet, "Choisir un jeu de données")
        '
        'ctxMenuPaquet
        '
        Me.ctxMenuPaquet.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxMenuCreateStructureMenuItem, Me.VoirLeJeuDeDonnéesToolStripMenuItem})
        Me.ctxMenuPaquet.Name = "ctxMenuPaquet"
        Me.ctxMenuPaquet.Size = New System.Drawing.Size(244, 48)
        '
        'ctxMenuCreateStructureMenuItem
        '
        Me.ctxMenuCreateStructureMenuItem.Name = "ctxMenuCreateStructureMenuItem"
        Me.ctxMenuCreateStructureMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.ctxMenuCreateStructureMenuItem.Text = "Créer la structure"
        '
        'VoirLeJeuDeDonnéesToolStripMenuItem
        '
        Me.VoirLeJeuDeDonnéesToolStripMenuItem.Name = "VoirLeJeuDeDonnéesToolStripMenuItem"
        Me.VoirLeJeuDeDonnéesToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.VoirLeJeuDeDonnéesToolStripMenuItem.Text = "Description du jeu de données..."
        '
        'rtbInfoLocal
        '
        Me.rtbInfoLocal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbInfoLocal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbInfoLocal.Location = New System.Drawing.Point(72, 274)
        Me.rtbInfoLocal.Name = "rtbInfoLocal"
        Me.rtbInfoLocal.ReadOnly = True
        Me.rtbInfoLocal.Size = New System.Drawing.Size(631, 54)
        Me.rtbInfoLocal.TabIndex = 16
        Me.rtbInfoLocal.Text = "Aucun territoire sélectionné."
        Me.ToolTip1.SetToolTip(Me.rtbInfoLocal, "État des données sur ce poste")
        '
        'rtbInfoEntrepot
        '
        Me.rtbInfoEntrepot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbInfoEntrepot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbInfoEntrepot.Location = New System.Drawing.Point(72, 217)
        Me.rtbInfoEntrepot.Name = "rtbInfoEntrepot"
        Me.rtbInfoEntrepot.ReadOnly = True
        Me.rtbInfoEntrepot.Size = New System.Drawing.Size(631, 51)
        Me.rtbInfoEntrepot.TabIndex = 0
        Me.rtbInfoEntrepot.Text = "Aucun territoire sélectionné."
        Me.ToolTip1.SetToolTip(Me.rtbInfoEntrepot, "État des données dans l'entrepôt")
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 277)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 26)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Sur " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ce poste :"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 219)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 26)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Dans " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "l'entrepôt :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 26)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Jeu de " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "données :"
        '
        'butAnnulerEdit
        '
        Me.butAnnulerEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butAnnulerEdit.Enabled = False
        Me.butAnnulerEdit.Location = New System.Drawing.Point(338, 177)
        Me.butAnnulerEdit.Name = "butAnnulerEdit"
        Me.butAnnulerEdit.Size = New System.Drawing.Size(109, 27)
        Me.butAnnulerEdit.TabIndex = 9
        Me.butAnnulerEdit.Text = "Annuler l'édition"
        Me.ToolTip1.SetToolTip(Me.butAnnulerEdit, "Annuler l'édition sur ce poste ou sur un autre poste (administrateur)")
        Me.butAnnulerEdit.UseVisualStyleBackColor = True
        '
        'butPublish
        '
        Me.butPublish.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butPublish.Location = New System.Drawing.Point(203, 177)
        Me.butPublish.Name = "butPublish"
        Me.butPublish.Size = New System.Drawing.Size(129, 27)
        Me.butPublish.TabIndex = 8
        Me.butPublish.Text = "Publier dans l'entrepôt"
        Me.ToolTip1.SetToolTip(Me.butPublish, "Publier les données du poste dans l'entrepôt.")
        Me.butPublish.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Territoire :"
        '
        'butExecuter
        '
        Me.butExecuter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butExecuter.Location = New System.Drawing.Point(73, 177)
        Me.butExecuter.Name = "butExecuter"
        Me.butExecuter.Size = New System.Drawing.Size(124, 27)
        Me.butExecuter.TabIndex = 2
        Me.butExecuter.Text = "Récupérer une copie"
        Me.ToolTip1.SetToolTip(Me.butExecuter, "Récupérer une copie sur le poste pour la lecture ou pour l'édition")
        Me.butExecuter.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(451, 13)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(77, 25)
        Me.ToolStrip1.TabIndex = 19
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ParNomDeMunicipalitéToolStripMenuItem, Me.ParCodeToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(65, 22)
        Me.ToolStripDropDownButton1.Text = "Par nom"
        '
        'ParNomDeMunicipalitéToolStripMenuItem
        '
        Me.ParNomDeMunicipalitéToolStripMenuItem.Name = "ParNomDeMunicipalitéToolStripMenuItem"
        Me.ParNomDeMunicipalitéToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ParNomDeMunicipalitéToolStripMenuItem.Text = "Par nom"
        '
        'ParCodeToolStripMenuItem
        '
        Me.ParCodeToolStripMenuItem.Name = "ParCodeToolStripMenuItem"
        Me.ParCodeToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ParCodeToolStripMenuItem.Text = "Par numéro"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.butCopieAnnulerFiltre)
        Me.TabPage2.Controls.Add(Me.cboCopieUtilFiltre)
        Me.TabPage2.Controls.Add(Me.cboCopiePaqFiltre)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.dgvCopies)
        Me.TabPage2.Controls.Add(Me.cboCopieTerrFiltre)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(721, 340)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Copie"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'butCopieAnnulerFiltre
        '
        Me.butCopieAnnulerFiltre.Location = New System.Drawing.Point(314, 26)
        Me.butCopieAnnulerFiltre.Name = "butCopieAnnulerFiltre"
        Me.butCopieAnnulerFiltre.Size = New System.Drawing.Size(22, 22)
        Me.butCopieAnnulerFiltre.TabIndex = 25
        Me.butCopieAnnulerFiltre.Text = "X"
        Me.ToolTip1.SetToolTip(Me.butCopieAnnulerFiltre, "Annuler le filtre")
        Me.butCopieAnnulerFiltre.UseVisualStyleBackColor = True
        '
        'cboCopieUtilFiltre
        '
        Me.cboCopieUtilFiltre.FormattingEnabled = True
        Me.cboCopieUtilFiltre.Location = New System.Drawing.Point(217, 27)
        Me.cboCopieUtilFiltre.Name = "cboCopieUtilFiltre"
        Me.cboCopieUtilFiltre.Size = New System.Drawing.Size(96, 21)
        Me.cboCopieUtilFiltre.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.cboCopieUtilFiltre, "Filtrer par utilisateur")
        '
        'cboCopiePaqFiltre
        '
        Me.cboCopiePaqFiltre.FormattingEnabled = True
        Me.cboCopiePaqFiltre.Location = New System.Drawing.Point(116, 27)
        Me.cboCopiePaqFiltre.Name = "cboCopiePaqFiltre"
        Me.cboCopiePaqFiltre.Size = New System.Drawing.Size(98, 21)
        Me.cboCopiePaqFiltre.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.cboCopiePaqFiltre, "Filtrer par jeu de données")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(244, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Journal des copies effectuées à partir de l'entrepôt"
        '
        'dgvCopies
        '
        Me.dgvCopies.AllowUserToAddRows = False
        Me.dgvCopies.AllowUserToDeleteRows = False
        Me.dgvCopies.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCopies.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCopies.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdCopie, Me.NomTerritoire, Me.Paquet, Me.Utilisateur, Me.Poste, Me.DateArchive, Me.Edition, Me.Note})
        Me.dgvCopies.Location = New System.Drawing.Point(13, 50)
        Me.dgvCopies.Name = "dgvCopies"
        Me.dgvCopies.ReadOnly = True
        Me.dgvCopies.RowHeadersVisible = False
        Me.dgvCopies.RowTemplate.Height = 18
        Me.dgvCopies.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCopies.Size = New System.Drawing.Size(695, 277)
        Me.dgvCopies.TabIndex = 0
        '
        'IdCopie
        '
        Me.IdCopie.DataPropertyName = "IdCopie"
        Me.IdCopie.HeaderText = "IdCopie"
        Me.IdCopie.Name = "IdCopie"
        Me.IdCopie.ReadOnly = True
        Me.IdCopie.Visible = False
        Me.IdCopie.Width = 50
        '
        'NomTerritoire
        '
        Me.NomTerritoire.HeaderText = "Territoire"
        Me.NomTerritoire.Name = "NomTerritoire"
        Me.NomTerritoire.ReadOnly = True
        '
        'Paquet
        '
        Me.Paquet.DataPropertyName = "NomPaquet"
        Me.Paquet.HeaderText = "Données"
        Me.Paquet.Name = "Paquet"
        Me.Paquet.ReadOnly = True
        '
        'Utilisateur
        '
        Me.Utilisateur.HeaderText = "Utilisateur"
        Me.Utilisateur.Name = "Utilisateur"
        Me.Utilisateur.ReadOnly = True
        '
        'Poste
        '
        Me.Poste.DataPropertyName = "Poste"
        Me.Poste.HeaderText = "Poste"
        Me.Poste.Name = "Poste"
        Me.Poste.ReadOnly = True
        '
        'DateArchive
        '
        Me.DateArchive.DataPropertyName = "DateCopie"
        Me.DateArchive.HeaderText = "Date"
        Me.DateArchive.Name = "DateArchive"
        Me.DateArchive.ReadOnly = True
        '
        'Edition
        '
        Me.Edition.DataPropertyName = "Edition"
        Me.Edition.HeaderText = "Édition"
        Me.Edition.Name = "Edition"
        Me.Edition.ReadOnly = True
        '
        'Note
        '
        Me.Note.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Note.DataPropertyName = "Note"
        Me.Note.HeaderText = "Note"
        Me.Note.Name = "Note"
        Me.Note.ReadOnly = True
        '
        'cboCopieTerrFiltre
        '
        Me.cboCopieTerrFiltre.CustomAutoCompleteSource = Nothing
        Me.cboCopieTerrFiltre.DropDownWidth = 200
        Me.cboCopieTerrFiltre.FormattingEnabled = True
        Me.cboCopieTerrFiltre.Location = New System.Drawing.Point(13, 27)
        Me.cboCopieTerrFiltre.Name = "cboCopieTerrFiltre"
        Me.cboCopieTerrFiltre.Size = New System.Drawing.Size(102, 21)
        Me.cboCopieTerrFiltre.SuggestBoxHeight = 96
        Me.cboCopieTerrFiltre.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.cboCopieTerrFiltre, "Filtrer par territoire")
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.butAnnulerDiffusion)
        Me.TabPage3.Controls.Add(Me.cboArchiveGOnetFiltre)
        Me.TabPage3.Controls.Add(Me.butDiffuser)
        Me.TabPage3.Controls.Add(Me.butArchiveAnnulerFiltre)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.cboArchiveUtilFiltre)
        Me.TabPage3.Controls.Add(Me.cboArchivePaqFiltre)
        Me.TabPage3.Controls.Add(Me.butDetails)
        Me.TabPage3.Controls.Add(Me.butRestaurer)
        Me.TabPage3.Controls.Add(Me.dgvArchives)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.butSupprimer)
        Me.TabPage3.Controls.Add(Me.butAfficher)
        Me.TabPage3.Controls.Add(Me.cboArchiveTerrFiltre)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(721, 340)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Archive"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'butAnnulerDiffusion
        '
        Me.butAnnulerDiffusion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butAnnulerDiffusion.Enabled = False
        Me.butAnnulerDiffusion.Location = New System.Drawing.Point(249, 301)
        Me.butAnnulerDiffusion.Name = "butAnnulerDiffusion"
        Me.butAnnulerDiffusion.Size = New System.Drawing.Size(120, 27)
        Me.butAnnulerDiffusion.TabIndex = 29
        Me.butAnnulerDiffusion.Text = "Annuler la diffusion"
        Me.ToolTip1.SetToolTip(Me.butAnnulerDiffusion, "Voir les détails d'une archive")
        Me.butAnnulerDiffusion.UseVisualStyleBackColor = True
        '
        'cboArchiveGOnetFiltre
        '
        Me.cboArchiveGOnetFiltre.DropDownWidth = 125
        Me.cboArchiveGOnetFiltre.FormattingEnabled = True
        Me.cboArchiveGOnetFiltre.Location = New System.Drawing.Point(561, 27)
        Me.cboArchiveGOnetFiltre.Name = "cboArchiveGOnetFiltre"
        Me.cboArchiveGOnetFiltre.Size = New System.Drawing.Size(96, 21)
        Me.cboArchiveGOnetFiltre.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.cboArchiveGOnetFiltre, "Filtrer la diffusion GOnet")
        '
        'butDiffuser
        '
        Me.butDiffuser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butDiffuser.Enabled = False
        Me.butDiffuser.Location = New System.Drawing.Point(167, 301)
        Me.butDiffuser.Name = "butDiffuser"
        Me.butDiffuser.Size = New System.Drawing.Size(79, 27)
        Me.butDiffuser.TabIndex = 27
        Me.butDiffuser.Text = "Diffuser..."
        Me.ToolTip1.SetToolTip(Me.butDiffuser, "Voir les détails d'une archive")
        Me.butDiffuser.UseVisualStyleBackColor = True
        '
        'butArchiveAnnulerFiltre
        '
        Me.butArchiveAnnulerFiltre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butArchiveAnnulerFiltre.Location = New System.Drawing.Point(686, 27)
        Me.butArchiveAnnulerFiltre.Name = "butArchiveAnnulerFiltre"
        Me.butArchiveAnnulerFiltre.Size = New System.Drawing.Size(22, 22)
        Me.butArchiveAnnulerFiltre.TabIndex = 26
        Me.butArchiveAnnulerFiltre.Text = "X"
        Me.ToolTip1.SetToolTip(Me.butArchiveAnnulerFiltre, "Annuler le filtre")
        Me.butArchiveAnnulerFiltre.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Archives dans l'entrepôt"
        '
        'cboArchiveUtilFiltre
        '
        Me.cboArchiveUtilFiltre.FormattingEnabled = True
        Me.cboArchiveUtilFiltre.Location = New System.Drawing.Point(218, 27)
        Me.cboArchiveUtilFiltre.Name = "cboArchiveUtilFiltre"
        Me.cboArchiveUtilFiltre.Size = New System.Drawing.Size(96, 21)
        Me.cboArchiveUtilFiltre.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.cboArchiveUtilFiltre, "Filtrer par utilisateur")
        '
        'cboArchivePaqFiltre
        '
        Me.cboArchivePaqFiltre.FormattingEnabled = True
        Me.cboArchivePaqFiltre.Location = New System.Drawing.Point(117, 27)
        Me.cboArchivePaqFiltre.Name = "cboArchivePaqFiltre"
        Me.cboArchivePaqFiltre.Size = New System.Drawing.Size(98, 21)
        Me.cboArchivePaqFiltre.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.cboArchivePaqFiltre, "Filtrer par jeu de données")
        '
        'butDetails
        '
        Me.butDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butDetails.Enabled = False
        Me.butDetails.Location = New System.Drawing.Point(435, 301)
        Me.butDetails.Name = "butDetails"
        Me.butDetails.Size = New System.Drawing.Size(79, 27)
        Me.butDetails.TabIndex = 11
        Me.butDetails.Text = "Détails..."
        Me.ToolTip1.SetToolTip(Me.butDetails, "Voir les détails d'une archive")
        Me.butDetails.UseVisualStyleBackColor = True
        '
        'butRestaurer
        '
        Me.butRestaurer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butRestaurer.Enabled = False
        Me.butRestaurer.Location = New System.Drawing.Point(517, 301)
        Me.butRestaurer.Name = "butRestaurer"
        Me.butRestaurer.Size = New System.Drawing.Size(79, 27)
        Me.butRestaurer.TabIndex = 10
        Me.butRestaurer.Text = "Restaurer..."
        Me.ToolTip1.SetToolTip(Me.butRestaurer, "Récupérer une copie de l'archive sur le poste ")
        Me.butRestaurer.UseVisualStyleBackColor = True
        '
        'dgvArchives
        '
        Me.dgvArchives.AllowUserToAddRows = False
        Me.dgvArchives.AllowUserToDeleteRows = False
        Me.dgvArchives.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvArchives.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvArchives.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DateEdition, Me.GOnetMAJ, Me.DataGridViewTextBoxColumn7})
        Me.dgvArchives.Location = New System.Drawing.Point(13, 49)
        Me.dgvArchives.Name = "dgvArchives"
        Me.dgvArchives.ReadOnly = True
        Me.dgvArchives.RowHeadersVisible = False
        Me.dgvArchives.RowHeadersWidth = 30
        Me.dgvArchives.RowTemplate.Height = 18
        Me.dgvArchives.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvArchives.Size = New System.Drawing.Size(695, 247)
        Me.dgvArchives.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 8
        '
        'butSupprimer
        '
        Me.butSupprimer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butSupprimer.Enabled = False
        Me.butSupprimer.Location = New System.Drawing.Point(13, 301)
        Me.butSupprimer.Name = "butSupprimer"
        Me.butSupprimer.Size = New System.Drawing.Size(79, 27)
        Me.butSupprimer.TabIndex = 7
        Me.butSupprimer.Text = "Supprimer..."
        Me.ToolTip1.SetToolTip(Me.butSupprimer, "Supprimer un fichier d'archive")
        Me.butSupprimer.UseVisualStyleBackColor = True
        '
        'butAfficher
        '
        Me.butAfficher.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butAfficher.Enabled = False
        Me.butAfficher.Location = New System.Drawing.Point(599, 301)
        Me.butAfficher.Name = "butAfficher"
        Me.butAfficher.Size = New System.Drawing.Size(109, 27)
        Me.butAfficher.TabIndex = 6
        Me.butAfficher.Text = "Accéder à l'archive"
        Me.ToolTip1.SetToolTip(Me.butAfficher, "Accéder au fichier d'archive")
        Me.butAfficher.UseVisualStyleBackColor = True
        '
        'cboArchiveTerrFiltre
        '
        Me.cboArchiveTerrFiltre.CustomAutoCompleteSource = Nothing
        Me.cboArchiveTerrFiltre.DropDownWidth = 200
        Me.cboArchiveTerrFiltre.FormattingEnabled = True
        Me.cboArchiveTerrFiltre.Location = New System.Drawing.Point(14, 27)
        Me.cboArchiveTerrFiltre.Name = "cboArchiveTerrFiltre"
        Me.cboArchiveTerrFiltre.Size = New System.Drawing.Size(102, 21)
        Me.cboArchiveTerrFiltre.SuggestBoxHeight = 96
        Me.cboArchiveTerrFiltre.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.cboArchiveTerrFiltre, "Filtrer par territoire")
        '
        'butFermer
        '
        Me.butFermer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butFermer.Location = New System.Drawing.Point(672, 385)
        Me.butFermer.Name = "butFermer"
        Me.butFermer.Size = New System.Drawing.Size(66, 27)
        Me.butFermer.TabIndex = 1
        Me.butFermer.Text = "Fermer"
        Me.ToolTip1.SetToolTip(Me.butFermer, "Fermer GOentrepôt")
        Me.butFermer.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(10, 392)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 2
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(9, 385)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(89, 27)
        Me.Button6.TabIndex = 3
        Me.Button6.Text = "Paramètres..."
        Me.ToolTip1.SetToolTip(Me.Button6, "Modifier les paramètres de l'entrepôt")
        Me.Button6.UseVisualStyleBackColor = True
        '
        'butGererEntrepot
        '
        Me.butGererEntrepot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butGererEntrepot.Location = New System.Drawing.Point(191, 385)
        Me.butGererEntrepot.Name = "butGererEntrepot"
        Me.butGererEntrepot.Size = New System.Drawing.Size(159, 27)
        Me.butGererEntrepot.TabIndex = 21
        Me.butGererEntrepot.Text = "Gérer l'entrepôt..."
        Me.ToolTip1.SetToolTip(Me.butGererEntrepot, "Gérer l'entrepôt (administrateu)")
        Me.butGererEntrepot.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(100, 385)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(89, 27)
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "Profil..."
        Me.ToolTip1.SetToolTip(Me.Button1, "Modifier le profil de l'utilisateur")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblEntrepotName
        '
        Me.lblEntrepotName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEntrepotName.AutoSize = True
        Me.lblEntrepotName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntrepotName.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblEntrepotName.Location = New System.Drawing.Point(628, 14)
        Me.lblEntrepotName.Name = "lblEntrepotName"
        Me.lblEntrepotName.Size = New System.Drawing.Size(107, 13)
        Me.lblEntrepotName.TabIndex = 19
        Me.lblEntrepotName.Text = "Nom de l'entrepôt"
        Me.lblEntrepotName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNomUtilisateur
        '
        Me.lblNomUtilisateur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNomUtilisateur.AutoSize = True
        Me.lblNomUtilisateur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomUtilisateur.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblNomUtilisateur.Location = New System.Drawing.Point(335, 14)
        Me.lblNomUtilisateur.Name = "lblNomUtilisateur"
        Me.lblNomUtilisateur.Size = New System.Drawing.Size(115, 13)
        Me.lblNomUtilisateur.TabIndex = 23
        Me.lblNomUtilisateur.Text = "Nom de l'utilisateur"
        Me.lblNomUtilisateur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "IdArchive"
        Me.DataGridViewTextBoxColumn1.HeaderText = "IdCopie"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Visible = False
        Me.DataGridViewTextBoxColumn1.Width = 50
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Territoire"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "NomPaquet"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Données"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Utilisateur"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "Poste"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Poste"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "DateArchive"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Date archive"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        '
        'DateEdition
        '
        Me.DateEdition.DataPropertyName = "DateCheckout"
        Me.DateEdition.HeaderText = "Date édition"
        Me.DateEdition.Name = "DateEdition"
        Me.DateEdition.ReadOnly = True
        '
        'GOnetMAJ
        '
        Me.GOnetMAJ.DataPropertyName = "GOnetMAJ"
        Me.GOnetMAJ.HeaderText = "GOnet"
        Me.GOnetMAJ.Name = "GOnetMAJ"
        Me.GOnetMAJ.ReadOnly = True
        Me.GOnetMAJ.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GOnetMAJ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.GOnetMAJ.Width = 40
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "Note"
        Me.DataGridViewTextBoxColumn7.HeaderText = "Note"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        '
        'frmGOarchiveEntrepot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(747, 416)
        Me.Controls.Add(Me.lblNomUtilisateur)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblEntrepotName)
        Me.Controls.Add(Me.butGererEntrepot)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.butFermer)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGOarchiveEntrepot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GOentrepôt - Entrepôt de données"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ctxMenuPaquet.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgvCopies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.dgvArchives, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents butFermer As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents butExecuter As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents dgvCopies As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents butAnnulerEdit As System.Windows.Forms.Button
    Friend WithEvents butPublish As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents butSupprimer As System.Windows.Forms.Button
    Friend WithEvents butAfficher As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgvArchives As System.Windows.Forms.DataGridView
    Friend WithEvents rtbInfoEntrepot As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbInfoLocal As System.Windows.Forms.RichTextBox
    Friend WithEvents clbPaquet As System.Windows.Forms.ListBox
    Friend WithEvents butGererEntrepot As System.Windows.Forms.Button
    Friend WithEvents butRestaurer As System.Windows.Forms.Button
    Friend WithEvents butDetails As System.Windows.Forms.Button
    Friend WithEvents cboTerritoire As GOarchiveEntrepot.CustomAutoCompleteComboBox
    Friend WithEvents cboArchiveTerrFiltre As GOarchiveEntrepot.CustomAutoCompleteComboBox
    Friend WithEvents cboArchiveUtilFiltre As System.Windows.Forms.ComboBox
    Friend WithEvents cboArchivePaqFiltre As System.Windows.Forms.ComboBox
    Friend WithEvents cboCopieUtilFiltre As System.Windows.Forms.ComboBox
    Friend WithEvents cboCopiePaqFiltre As System.Windows.Forms.ComboBox
    Friend WithEvents cboCopieTerrFiltre As GOarchiveEntrepot.CustomAutoCompleteComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents butCopieAnnulerFiltre As System.Windows.Forms.Button
    Friend WithEvents butArchiveAnnulerFiltre As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents butDiffuser As System.Windows.Forms.Button
    Friend WithEvents cboArchiveGOnetFiltre As System.Windows.Forms.ComboBox
    Friend WithEvents butAnnulerDiffusion As System.Windows.Forms.Button
    Friend WithEvents lblEntrepotName As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ParNomDeMunicipalitéToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblNomUtilisateur As System.Windows.Forms.Label
    Friend WithEvents butOuvrirTerrLocal As System.Windows.Forms.Button
    Friend WithEvents ctxMenuPaquet As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxMenuCreateStructureMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoirLeJeuDeDonnéesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IdCopie As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NomTerritoire As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Paquet As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Utilisateur As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Poste As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateArchive As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Edition As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Note As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateEdition As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GOnetMAJ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
