<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGOarchiveGestion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGOarchiveGestion))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabUtilisateurs = New System.Windows.Forms.TabPage()
        Me.butModifierUtil = New System.Windows.Forms.Button()
        Me.butSupprimerUtil = New System.Windows.Forms.Button()
        Me.butAjouterUtil = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgvUtilisateurs = New System.Windows.Forms.DataGridView()
        Me.IdUtilisateur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Utilisateur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Nom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Role = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Administrateur = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TabRole = New System.Windows.Forms.TabPage()
        Me.butTerrRW = New System.Windows.Forms.Button()
        Me.butTerrRO = New System.Windows.Forms.Button()
        Me.butTerrExclure = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblAccesCombine = New System.Windows.Forms.Label()
        Me.butPaquetRW = New System.Windows.Forms.Button()
        Me.butPaquetRO = New System.Windows.Forms.Button()
        Me.butPaquetExclure = New System.Windows.Forms.Button()
        Me.butRenommerRole = New System.Windows.Forms.Button()
        Me.butSupprimerRole = New System.Windows.Forms.Button()
        Me.butAjouterRole = New System.Windows.Forms.Button()
        Me.cboRoles = New System.Windows.Forms.ComboBox()
        Me.dgvRoleTerritoires = New System.Windows.Forms.DataGridView()
        Me.Territoire = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TerritoirePermission = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvRolePaquets = New System.Windows.Forms.DataGridView()
        Me.Paquet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaquetPermission = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabTerritoires = New System.Windows.Forms.TabPage()
        Me.butAjouterTerr = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lstTerrEnt = New System.Windows.Forms.ListBox()
        Me.lstTerrLocal = New System.Windows.Forms.ListBox()
        Me.TabDonnees = New System.Windows.Forms.TabPage()
        Me.chkIncremental = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butModifierFiltre = New System.Windows.Forms.Button()
        Me.butSupprimerFiltre = New System.Windows.Forms.Button()
        Me.butAjouterFiltre = New System.Windows.Forms.Button()
        Me.dgvPaquetDonnees = New System.Windows.Forms.DataGridView()
        Me.IdPaquetDonnee = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FiltreDonnee = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AccesDonnee = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvPaquets = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NomPaquet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.butModifierPaquet = New System.Windows.Forms.Button()
        Me.butSupprimerPaquet = New System.Windows.Forms.Button()
        Me.butAjouterPaquet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabOptions = New System.Windows.Forms.TabPage()
        Me.chkAdminRequis = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkCreationTerrLocal = New System.Windows.Forms.CheckBox()
        Me.chkQuestionWeb = New System.Windows.Forms.CheckBox()
        Me.butFermer = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabUtilisateurs.SuspendLayout()
        CType(Me.dgvUtilisateurs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabRole.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvRoleTerritoires, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRolePaquets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabTerritoires.SuspendLayout()
        Me.TabDonnees.SuspendLayout()
        CType(Me.dgvPaquetDonnees, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPaquets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabUtilisateurs)
        Me.TabControl1.Controls.Add(Me.TabRole)
        Me.TabControl1.Controls.Add(Me.TabTerritoires)
        Me.TabControl1.Controls.Add(Me.TabDonnees)
        Me.TabControl1.Controls.Add(Me.TabOptions)
        Me.TabControl1.Location = New System.Drawing.Point(13, 13)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(564, 350)
        Me.TabControl1.TabIndex = 0
        '
        'TabUtilisateurs
        '
        Me.TabUtilisateurs.Controls.Add(Me.butModifierUtil)
        Me.TabUtilisateurs.Controls.Add(Me.butSupprimerUtil)
        Me.TabUtilisateurs.Controls.Add(Me.butAjouterUtil)
        Me.TabUtilisateurs.Controls.Add(Me.Label2)
        Me.TabUtilisateurs.Controls.Add(Me.dgvUtilisateurs)
        Me.TabUtilisateurs.Location = New System.Drawing.Point(4, 22)
        Me.TabUtilisateurs.Name = "TabUtilisateurs"
        Me.TabUtilisateurs.Padding = New System.Windows.Forms.Padding(3)
        Me.TabUtilisateurs.Size = New System.Drawing.Size(556, 324)
        Me.TabUtilisateurs.TabIndex = 0
        Me.TabUtilisateurs.Text = "Utilisateurs"
        Me.TabUtilisateurs.UseVisualStyleBackColor = True
        '
        'butModifierUtil
        '
        Me.butModifierUtil.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butModifierUtil.Location = New System.Drawing.Point(80, 290)
        Me.butModifierUtil.Name = "butModifierUtil"
        Me.butModifierUtil.Size = New System.Drawing.Size(66, 24)
        Me.butModifierUtil.TabIndex = 22
        Me.butModifierUtil.Text = "Modifier"
        Me.butModifierUtil.UseVisualStyleBackColor = True
        '
        'butSupprimerUtil
        '
        Me.butSupprimerUtil.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butSupprimerUtil.Location = New System.Drawing.Point(150, 290)
        Me.butSupprimerUtil.Name = "butSupprimerUtil"
        Me.butSupprimerUtil.Size = New System.Drawing.Size(66, 24)
        Me.butSupprimerUtil.TabIndex = 21
        Me.butSupprimerUtil.Text = "Supprimer"
        Me.butSupprimerUtil.UseVisualStyleBackColor = True
        '
        'butAjouterUtil
        '
        Me.butAjouterUtil.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butAjouterUtil.Location = New System.Drawing.Point(11, 290)
        Me.butAjouterUtil.Name = "butAjouterUtil"
        Me.butAjouterUtil.Size = New System.Drawing.Size(66, 24)
        Me.butAjouterUtil.TabIndex = 20
        Me.butAjouterUtil.Text = "Ajouter"
        Me.butAjouterUtil.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Liste des utilisateurs"
        '
        'dgvUtilisateurs
        '
        Me.dgvUtilisateurs.AllowUserToAddRows = False
        Me.dgvUtilisateurs.AllowUserToDeleteRows = False
        Me.dgvUtilisateurs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvUtilisateurs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUtilisateurs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdUtilisateur, Me.Utilisateur, Me.Nom, Me.Role, Me.Administrateur})
        Me.dgvUtilisateurs.Location = New System.Drawing.Point(11, 23)
        Me.dgvUtilisateurs.Name = "dgvUtilisateurs"
        Me.dgvUtilisateurs.ReadOnly = True
        Me.dgvUtilisateurs.RowHeadersVisible = False
        Me.dgvUtilisateurs.RowHeadersWidth = 30
        Me.dgvUtilisateurs.RowTemplate.Height = 18
        Me.dgvUtilisateurs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUtilisateurs.Size = New System.Drawing.Size(534, 261)
        Me.dgvUtilisateurs.TabIndex = 10
        '
        'IdUtilisateur
        '
        Me.IdUtilisateur.HeaderText = "IdUtilisateur"
        Me.IdUtilisateur.Name = "IdUtilisateur"
        Me.IdUtilisateur.ReadOnly = True
        Me.IdUtilisateur.Visible = False
        Me.IdUtilisateur.Width = 10
        '
        'Utilisateur
        '
        Me.Utilisateur.HeaderText = "Utilisateur"
        Me.Utilisateur.Name = "Utilisateur"
        Me.Utilisateur.ReadOnly = True
        Me.Utilisateur.Width = 150
        '
        'Nom
        '
        Me.Nom.HeaderText = "Nom"
        Me.Nom.Name = "Nom"
        Me.Nom.ReadOnly = True
        Me.Nom.Width = 150
        '
        'Role
        '
        Me.Role.HeaderText = "Rôle"
        Me.Role.Name = "Role"
        Me.Role.ReadOnly = True
        Me.Role.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Role.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Administrateur
        '
        Me.Administrateur.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Administrateur.HeaderText = "Admin."
        Me.Administrateur.Name = "Administrateur"
        Me.Administrateur.ReadOnly = True
        Me.Administrateur.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Administrateur.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'TabRole
        '
        Me.TabRole.Controls.Add(Me.butTerrRW)
        Me.TabRole.Controls.Add(Me.butTerrRO)
        Me.TabRole.Controls.Add(Me.butTerrExclure)
        Me.TabRole.Controls.Add(Me.GroupBox1)
        Me.TabRole.Controls.Add(Me.butPaquetRW)
        Me.TabRole.Controls.Add(Me.butPaquetRO)
        Me.TabRole.Controls.Add(Me.butPaquetExclure)
        Me.TabRole.Controls.Add(Me.butRenommerRole)
        Me.TabRole.Controls.Add(Me.butSupprimerRole)
        Me.TabRole.Controls.Add(Me.butAjouterRole)
        Me.TabRole.Controls.Add(Me.cboRoles)
        Me.TabRole.Controls.Add(Me.dgvRoleTerritoires)
        Me.TabRole.Controls.Add(Me.dgvRolePaquets)
        Me.TabRole.Location = New System.Drawing.Point(4, 22)
        Me.TabRole.Name = "TabRole"
        Me.TabRole.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRole.Size = New System.Drawing.Size(556, 324)
        Me.TabRole.TabIndex = 5
        Me.TabRole.Text = "Rôles"
        Me.TabRole.UseVisualStyleBackColor = True
        '
        'butTerrRW
        '
        Me.butTerrRW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butTerrRW.Enabled = False
        Me.butTerrRW.Location = New System.Drawing.Point(459, 237)
        Me.butTerrRW.Name = "butTerrRW"
        Me.butTerrRW.Size = New System.Drawing.Size(89, 24)
        Me.butTerrRW.TabIndex = 38
        Me.butTerrRW.Text = "Lecture-écriture"
        Me.butTerrRW.UseVisualStyleBackColor = True
        '
        'butTerrRO
        '
        Me.butTerrRO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butTerrRO.Enabled = False
        Me.butTerrRO.Location = New System.Drawing.Point(371, 237)
        Me.butTerrRO.Name = "butTerrRO"
        Me.butTerrRO.Size = New System.Drawing.Size(86, 24)
        Me.butTerrRO.TabIndex = 37
        Me.butTerrRO.Text = "Lecture-seule"
        Me.butTerrRO.UseVisualStyleBackColor = True
        '
        'butTerrExclure
        '
        Me.butTerrExclure.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butTerrExclure.Enabled = False
        Me.butTerrExclure.Location = New System.Drawing.Point(314, 237)
        Me.butTerrExclure.Name = "butTerrExclure"
        Me.butTerrExclure.Size = New System.Drawing.Size(53, 24)
        Me.butTerrExclure.TabIndex = 36
        Me.butTerrExclure.Text = "Exclure"
        Me.butTerrExclure.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblAccesCombine)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 267)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(537, 52)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Permissions combinées"
        '
        'lblAccesCombine
        '
        Me.lblAccesCombine.AutoSize = True
        Me.lblAccesCombine.Location = New System.Drawing.Point(6, 19)
        Me.lblAccesCombine.Name = "lblAccesCombine"
        Me.lblAccesCombine.Size = New System.Drawing.Size(403, 13)
        Me.lblAccesCombine.TabIndex = 2
        Me.lblAccesCombine.Text = "Sélectionner un jeu de données ET un territoire pour voir les permissions combiné" & _
            "es."
        '
        'butPaquetRW
        '
        Me.butPaquetRW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butPaquetRW.Enabled = False
        Me.butPaquetRW.Location = New System.Drawing.Point(155, 237)
        Me.butPaquetRW.Name = "butPaquetRW"
        Me.butPaquetRW.Size = New System.Drawing.Size(90, 24)
        Me.butPaquetRW.TabIndex = 34
        Me.butPaquetRW.Text = "Lecture-écriture"
        Me.butPaquetRW.UseVisualStyleBackColor = True
        '
        'butPaquetRO
        '
        Me.butPaquetRO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butPaquetRO.Enabled = False
        Me.butPaquetRO.Location = New System.Drawing.Point(65, 237)
        Me.butPaquetRO.Name = "butPaquetRO"
        Me.butPaquetRO.Size = New System.Drawing.Size(86, 24)
        Me.butPaquetRO.TabIndex = 33
        Me.butPaquetRO.Text = "Lecture-seule"
        Me.butPaquetRO.UseVisualStyleBackColor = True
        '
        'butPaquetExclure
        '
        Me.butPaquetExclure.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butPaquetExclure.Enabled = False
        Me.butPaquetExclure.Location = New System.Drawing.Point(9, 237)
        Me.butPaquetExclure.Name = "butPaquetExclure"
        Me.butPaquetExclure.Size = New System.Drawing.Size(53, 24)
        Me.butPaquetExclure.TabIndex = 32
        Me.butPaquetExclure.Text = "Exclure"
        Me.butPaquetExclure.UseVisualStyleBackColor = True
        '
        'butRenommerRole
        '
        Me.butRenommerRole.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butRenommerRole.Location = New System.Drawing.Point(326, 13)
        Me.butRenommerRole.Name = "butRenommerRole"
        Me.butRenommerRole.Size = New System.Drawing.Size(66, 24)
        Me.butRenommerRole.TabIndex = 30
        Me.butRenommerRole.Text = "Renommer"
        Me.butRenommerRole.UseVisualStyleBackColor = True
        '
        'butSupprimerRole
        '
        Me.butSupprimerRole.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butSupprimerRole.Location = New System.Drawing.Point(395, 13)
        Me.butSupprimerRole.Name = "butSupprimerRole"
        Me.butSupprimerRole.Size = New System.Drawing.Size(66, 24)
        Me.butSupprimerRole.TabIndex = 29
        Me.butSupprimerRole.Text = "Supprimer"
        Me.butSupprimerRole.UseVisualStyleBackColor = True
        '
        'butAjouterRole
        '
        Me.butAjouterRole.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butAjouterRole.Location = New System.Drawing.Point(257, 13)
        Me.butAjouterRole.Name = "butAjouterRole"
        Me.butAjouterRole.Size = New System.Drawing.Size(66, 24)
        Me.butAjouterRole.TabIndex = 28
        Me.butAjouterRole.Text = "Ajouter"
        Me.butAjouterRole.UseVisualStyleBackColor = True
        '
        'cboRoles
        '
        Me.cboRoles.FormattingEnabled = True
        Me.cboRoles.Location = New System.Drawing.Point(9, 15)
        Me.cboRoles.Name = "cboRoles"
        Me.cboRoles.Size = New System.Drawing.Size(241, 21)
        Me.cboRoles.TabIndex = 3
        '
        'dgvRoleTerritoires
        '
        Me.dgvRoleTerritoires.AllowUserToAddRows = False
        Me.dgvRoleTerritoires.AllowUserToDeleteRows = False
        Me.dgvRoleTerritoires.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRoleTerritoires.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Territoire, Me.TerritoirePermission})
        Me.dgvRoleTerritoires.Location = New System.Drawing.Point(254, 43)
        Me.dgvRoleTerritoires.Name = "dgvRoleTerritoires"
        Me.dgvRoleTerritoires.ReadOnly = True
        Me.dgvRoleTerritoires.RowHeadersVisible = False
        Me.dgvRoleTerritoires.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRoleTerritoires.Size = New System.Drawing.Size(296, 188)
        Me.dgvRoleTerritoires.TabIndex = 1
        '
        'Territoire
        '
        Me.Territoire.HeaderText = "Territoire"
        Me.Territoire.Name = "Territoire"
        Me.Territoire.ReadOnly = True
        Me.Territoire.Width = 180
        '
        'TerritoirePermission
        '
        Me.TerritoirePermission.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.TerritoirePermission.HeaderText = "Permission"
        Me.TerritoirePermission.Name = "TerritoirePermission"
        Me.TerritoirePermission.ReadOnly = True
        Me.TerritoirePermission.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TerritoirePermission.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvRolePaquets
        '
        Me.dgvRolePaquets.AllowUserToAddRows = False
        Me.dgvRolePaquets.AllowUserToDeleteRows = False
        Me.dgvRolePaquets.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRolePaquets.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Paquet, Me.PaquetPermission})
        Me.dgvRolePaquets.Location = New System.Drawing.Point(9, 43)
        Me.dgvRolePaquets.Name = "dgvRolePaquets"
        Me.dgvRolePaquets.ReadOnly = True
        Me.dgvRolePaquets.RowHeadersVisible = False
        Me.dgvRolePaquets.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRolePaquets.Size = New System.Drawing.Size(239, 188)
        Me.dgvRolePaquets.TabIndex = 0
        '
        'Paquet
        '
        Me.Paquet.HeaderText = "Jeu de données"
        Me.Paquet.Name = "Paquet"
        Me.Paquet.ReadOnly = True
        Me.Paquet.Width = 150
        '
        'PaquetPermission
        '
        Me.PaquetPermission.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.PaquetPermission.HeaderText = "Permission"
        Me.PaquetPermission.Name = "PaquetPermission"
        Me.PaquetPermission.ReadOnly = True
        Me.PaquetPermission.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'TabTerritoires
        '
        Me.TabTerritoires.Controls.Add(Me.butAjouterTerr)
        Me.TabTerritoires.Controls.Add(Me.Label5)
        Me.TabTerritoires.Controls.Add(Me.Label4)
        Me.TabTerritoires.Controls.Add(Me.lstTerrEnt)
        Me.TabTerritoires.Controls.Add(Me.lstTerrLocal)
        Me.TabTerritoires.Location = New System.Drawing.Point(4, 22)
        Me.TabTerritoires.Margin = New System.Windows.Forms.Padding(2)
        Me.TabTerritoires.Name = "TabTerritoires"
        Me.TabTerritoires.Padding = New System.Windows.Forms.Padding(2)
        Me.TabTerritoires.Size = New System.Drawing.Size(556, 324)
        Me.TabTerritoires.TabIndex = 3
        Me.TabTerritoires.Text = "Territoires"
        Me.TabTerritoires.UseVisualStyleBackColor = True
        '
        'butAjouterTerr
        '
        Me.butAjouterTerr.Location = New System.Drawing.Point(262, 65)
        Me.butAjouterTerr.Margin = New System.Windows.Forms.Padding(2)
        Me.butAjouterTerr.Name = "butAjouterTerr"
        Me.butAjouterTerr.Size = New System.Drawing.Size(29, 25)
        Me.butAjouterTerr.TabIndex = 4
        Me.butAjouterTerr.Text = ">>"
        Me.butAjouterTerr.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(297, 9)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Dans l'entrepôt"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 8)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Sur le poste"
        '
        'lstTerrEnt
        '
        Me.lstTerrEnt.FormattingEnabled = True
        Me.lstTerrEnt.Location = New System.Drawing.Point(295, 26)
        Me.lstTerrEnt.Margin = New System.Windows.Forms.Padding(2)
        Me.lstTerrEnt.Name = "lstTerrEnt"
        Me.lstTerrEnt.Size = New System.Drawing.Size(242, 277)
        Me.lstTerrEnt.Sorted = True
        Me.lstTerrEnt.TabIndex = 1
        '
        'lstTerrLocal
        '
        Me.lstTerrLocal.FormattingEnabled = True
        Me.lstTerrLocal.Location = New System.Drawing.Point(11, 26)
        Me.lstTerrLocal.Margin = New System.Windows.Forms.Padding(2)
        Me.lstTerrLocal.Name = "lstTerrLocal"
        Me.lstTerrLocal.Size = New System.Drawing.Size(247, 277)
        Me.lstTerrLocal.Sorted = True
        Me.lstTerrLocal.TabIndex = 0
        '
        'TabDonnees
        '
        Me.TabDonnees.Controls.Add(Me.chkIncremental)
        Me.TabDonnees.Controls.Add(Me.Label3)
        Me.TabDonnees.Controls.Add(Me.butModifierFiltre)
        Me.TabDonnees.Controls.Add(Me.butSupprimerFiltre)
        Me.TabDonnees.Controls.Add(Me.butAjouterFiltre)
        Me.TabDonnees.Controls.Add(Me.dgvPaquetDonnees)
        Me.TabDonnees.Controls.Add(Me.dgvPaquets)
        Me.TabDonnees.Controls.Add(Me.butModifierPaquet)
        Me.TabDonnees.Controls.Add(Me.butSupprimerPaquet)
        Me.TabDonnees.Controls.Add(Me.butAjouterPaquet)
        Me.TabDonnees.Controls.Add(Me.Label1)
        Me.TabDonnees.Location = New System.Drawing.Point(4, 22)
        Me.TabDonnees.Name = "TabDonnees"
        Me.TabDonnees.Size = New System.Drawing.Size(556, 324)
        Me.TabDonnees.TabIndex = 2
        Me.TabDonnees.Text = "Jeux de données"
        Me.TabDonnees.UseVisualStyleBackColor = True
        '
        'chkIncremental
        '
        Me.chkIncremental.AutoSize = True
        Me.chkIncremental.Enabled = False
        Me.chkIncremental.Location = New System.Drawing.Point(222, 25)
        Me.chkIncremental.Name = "chkIncremental"
        Me.chkIncremental.Size = New System.Drawing.Size(199, 17)
        Me.chkIncremental.TabIndex = 34
        Me.chkIncremental.Text = "Archiver les changements seulement"
        Me.chkIncremental.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(222, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Filtres pour le jeu de données"
        '
        'butModifierFiltre
        '
        Me.butModifierFiltre.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butModifierFiltre.Location = New System.Drawing.Point(402, 291)
        Me.butModifierFiltre.Name = "butModifierFiltre"
        Me.butModifierFiltre.Size = New System.Drawing.Size(66, 24)
        Me.butModifierFiltre.TabIndex = 32
        Me.butModifierFiltre.Text = "Modifier"
        Me.butModifierFiltre.UseVisualStyleBackColor = True
        Me.butModifierFiltre.Visible = False
        '
        'butSupprimerFiltre
        '
        Me.butSupprimerFiltre.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butSupprimerFiltre.Location = New System.Drawing.Point(472, 291)
        Me.butSupprimerFiltre.Name = "butSupprimerFiltre"
        Me.butSupprimerFiltre.Size = New System.Drawing.Size(66, 24)
        Me.butSupprimerFiltre.TabIndex = 31
        Me.butSupprimerFiltre.Text = "Supprimer"
        Me.butSupprimerFiltre.UseVisualStyleBackColor = True
        Me.butSupprimerFiltre.Visible = False
        '
        'butAjouterFiltre
        '
        Me.butAjouterFiltre.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butAjouterFiltre.Location = New System.Drawing.Point(333, 291)
        Me.butAjouterFiltre.Name = "butAjouterFiltre"
        Me.butAjouterFiltre.Size = New System.Drawing.Size(66, 24)
        Me.butAjouterFiltre.TabIndex = 30
        Me.butAjouterFiltre.Text = "Ajouter"
        Me.butAjouterFiltre.UseVisualStyleBackColor = True
        Me.butAjouterFiltre.Visible = False
        '
        'dgvPaquetDonnees
        '
        Me.dgvPaquetDonnees.AllowUserToAddRows = False
        Me.dgvPaquetDonnees.AllowUserToDeleteRows = False
        Me.dgvPaquetDonnees.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPaquetDonnees.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPaquetDonnees.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdPaquetDonnee, Me.FiltreDonnee, Me.AccesDonnee})
        Me.dgvPaquetDonnees.Location = New System.Drawing.Point(222, 61)
        Me.dgvPaquetDonnees.Name = "dgvPaquetDonnees"
        Me.dgvPaquetDonnees.ReadOnly = True
        Me.dgvPaquetDonnees.RowHeadersVisible = False
        Me.dgvPaquetDonnees.RowHeadersWidth = 30
        Me.dgvPaquetDonnees.RowTemplate.Height = 18
        Me.dgvPaquetDonnees.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPaquetDonnees.Size = New System.Drawing.Size(320, 224)
        Me.dgvPaquetDonnees.TabIndex = 29
        '
        'IdPaquetDonnee
        '
        Me.IdPaquetDonnee.HeaderText = "IdPaquet"
        Me.IdPaquetDonnee.Name = "IdPaquetDonnee"
        Me.IdPaquetDonnee.ReadOnly = True
        Me.IdPaquetDonnee.Visible = False
        Me.IdPaquetDonnee.Width = 10
        '
        'FiltreDonnee
        '
        Me.FiltreDonnee.HeaderText = "Filtre"
        Me.FiltreDonnee.Name = "FiltreDonnee"
        Me.FiltreDonnee.ReadOnly = True
        Me.FiltreDonnee.Width = 180
        '
        'AccesDonnee
        '
        Me.AccesDonnee.HeaderText = "Édition"
        Me.AccesDonnee.Name = "AccesDonnee"
        Me.AccesDonnee.ReadOnly = True
        Me.AccesDonnee.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AccesDonnee.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AccesDonnee.Width = 50
        '
        'dgvPaquets
        '
        Me.dgvPaquets.AllowUserToAddRows = False
        Me.dgvPaquets.AllowUserToDeleteRows = False
        Me.dgvPaquets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvPaquets.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPaquets.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.NomPaquet, Me.Description})
        Me.dgvPaquets.Location = New System.Drawing.Point(11, 23)
        Me.dgvPaquets.Name = "dgvPaquets"
        Me.dgvPaquets.ReadOnly = True
        Me.dgvPaquets.RowHeadersVisible = False
        Me.dgvPaquets.RowHeadersWidth = 30
        Me.dgvPaquets.RowTemplate.Height = 18
        Me.dgvPaquets.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPaquets.Size = New System.Drawing.Size(205, 262)
        Me.dgvPaquets.TabIndex = 28
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "IdPaquet"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Visible = False
        Me.DataGridViewTextBoxColumn1.Width = 10
        '
        'NomPaquet
        '
        Me.NomPaquet.HeaderText = "Nom"
        Me.NomPaquet.Name = "NomPaquet"
        Me.NomPaquet.ReadOnly = True
        '
        'Description
        '
        Me.Description.HeaderText = "Description"
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        Me.Description.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'butModifierPaquet
        '
        Me.butModifierPaquet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butModifierPaquet.Location = New System.Drawing.Point(80, 291)
        Me.butModifierPaquet.Name = "butModifierPaquet"
        Me.butModifierPaquet.Size = New System.Drawing.Size(66, 24)
        Me.butModifierPaquet.TabIndex = 27
        Me.butModifierPaquet.Text = "Modifier"
        Me.butModifierPaquet.UseVisualStyleBackColor = True
        Me.butModifierPaquet.Visible = False
        '
        'butSupprimerPaquet
        '
        Me.butSupprimerPaquet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butSupprimerPaquet.Location = New System.Drawing.Point(150, 291)
        Me.butSupprimerPaquet.Name = "butSupprimerPaquet"
        Me.butSupprimerPaquet.Size = New System.Drawing.Size(66, 24)
        Me.butSupprimerPaquet.TabIndex = 26
        Me.butSupprimerPaquet.Text = "Supprimer"
        Me.butSupprimerPaquet.UseVisualStyleBackColor = True
        Me.butSupprimerPaquet.Visible = False
        '
        'butAjouterPaquet
        '
        Me.butAjouterPaquet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butAjouterPaquet.Location = New System.Drawing.Point(11, 291)
        Me.butAjouterPaquet.Name = "butAjouterPaquet"
        Me.butAjouterPaquet.Size = New System.Drawing.Size(66, 24)
        Me.butAjouterPaquet.TabIndex = 25
        Me.butAjouterPaquet.Text = "Ajouter"
        Me.butAjouterPaquet.UseVisualStyleBackColor = True
        Me.butAjouterPaquet.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Jeux de données"
        '
        'TabOptions
        '
        Me.TabOptions.Controls.Add(Me.chkAdminRequis)
        Me.TabOptions.Controls.Add(Me.Label6)
        Me.TabOptions.Controls.Add(Me.chkCreationTerrLocal)
        Me.TabOptions.Controls.Add(Me.chkQuestionWeb)
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOptions.Size = New System.Drawing.Size(556, 324)
        Me.TabOptions.TabIndex = 4
        Me.TabOptions.Text = "Options"
        Me.TabOptions.UseVisualStyleBackColor = True
        '
        'chkAdminRequis
        '
        Me.chkAdminRequis.AutoSize = True
        Me.chkAdminRequis.Enabled = False
        Me.chkAdminRequis.Location = New System.Drawing.Point(44, 93)
        Me.chkAdminRequis.Name = "chkAdminRequis"
        Me.chkAdminRequis.Size = New System.Drawing.Size(209, 17)
        Me.chkAdminRequis.TabIndex = 3
        Me.chkAdminRequis.Text = "Confirmation par l'adminstrateur requise"
        Me.chkAdminRequis.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(316, 32)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Ces options permettent de définir le fonctionnement de GOentrepôt pour l'ensemble " & _
            "des utilisateurs."
        '
        'chkCreationTerrLocal
        '
        Me.chkCreationTerrLocal.AutoSize = True
        Me.chkCreationTerrLocal.Location = New System.Drawing.Point(27, 132)
        Me.chkCreationTerrLocal.Name = "chkCreationTerrLocal"
        Me.chkCreationTerrLocal.Size = New System.Drawing.Size(332, 17)
        Me.chkCreationTerrLocal.TabIndex = 1
        Me.chkCreationTerrLocal.Text = "Permettre la création de territoire sur le poste local s'il n'existe pas"
        Me.chkCreationTerrLocal.UseVisualStyleBackColor = True
        '
        'chkQuestionWeb
        '
        Me.chkQuestionWeb.AutoSize = True
        Me.chkQuestionWeb.Location = New System.Drawing.Point(27, 69)
        Me.chkQuestionWeb.Name = "chkQuestionWeb"
        Me.chkQuestionWeb.Size = New System.Drawing.Size(333, 17)
        Me.chkQuestionWeb.TabIndex = 0
        Me.chkQuestionWeb.Text = "Demander la question pour la diffusion WEB lors de la publication"
        Me.chkQuestionWeb.UseVisualStyleBackColor = True
        '
        'butFermer
        '
        Me.butFermer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butFermer.Location = New System.Drawing.Point(507, 369)
        Me.butFermer.Name = "butFermer"
        Me.butFermer.Size = New System.Drawing.Size(66, 27)
        Me.butFermer.TabIndex = 19
        Me.butFermer.Text = "Fermer"
        Me.butFermer.UseVisualStyleBackColor = True
        '
        'frmGOarchiveGestion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(591, 402)
        Me.Controls.Add(Me.butFermer)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGOarchiveGestion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GOentrepôt - Gestion"
        Me.TabControl1.ResumeLayout(False)
        Me.TabUtilisateurs.ResumeLayout(False)
        Me.TabUtilisateurs.PerformLayout()
        CType(Me.dgvUtilisateurs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabRole.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvRoleTerritoires, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRolePaquets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabTerritoires.ResumeLayout(False)
        Me.TabTerritoires.PerformLayout()
        Me.TabDonnees.ResumeLayout(False)
        Me.TabDonnees.PerformLayout()
        CType(Me.dgvPaquetDonnees, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPaquets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabOptions.ResumeLayout(False)
        Me.TabOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabUtilisateurs As System.Windows.Forms.TabPage
    Friend WithEvents TabDonnees As System.Windows.Forms.TabPage
    Friend WithEvents butFermer As System.Windows.Forms.Button
    Friend WithEvents dgvUtilisateurs As System.Windows.Forms.DataGridView
    Friend WithEvents butModifierUtil As System.Windows.Forms.Button
    Friend WithEvents butSupprimerUtil As System.Windows.Forms.Button
    Friend WithEvents butAjouterUtil As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents butModifierPaquet As System.Windows.Forms.Button
    Friend WithEvents butSupprimerPaquet As System.Windows.Forms.Button
    Friend WithEvents butAjouterPaquet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvPaquets As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NomPaquet As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents butModifierFiltre As System.Windows.Forms.Button
    Friend WithEvents butSupprimerFiltre As System.Windows.Forms.Button
    Friend WithEvents butAjouterFiltre As System.Windows.Forms.Button
    Friend WithEvents dgvPaquetDonnees As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents IdPaquetDonnee As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FiltreDonnee As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AccesDonnee As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents chkIncremental As System.Windows.Forms.CheckBox
    Friend WithEvents TabTerritoires As TabPage
    Friend WithEvents lstTerrLocal As ListBox
    Friend WithEvents butAjouterTerr As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lstTerrEnt As ListBox
    Friend WithEvents TabOptions As TabPage
    Friend WithEvents Label6 As Label
    Friend WithEvents chkCreationTerrLocal As CheckBox
    Friend WithEvents chkQuestionWeb As CheckBox
    Friend WithEvents chkAdminRequis As CheckBox
    Friend WithEvents TabRole As TabPage
    Friend WithEvents butRenommerRole As Button
    Friend WithEvents butSupprimerRole As Button
    Friend WithEvents butAjouterRole As Button
    Friend WithEvents cboRoles As ComboBox
    Friend WithEvents lblAccesCombine As Label
    Friend WithEvents dgvRoleTerritoires As DataGridView
    Friend WithEvents dgvRolePaquets As DataGridView
    Friend WithEvents butTerrRW As Button
    Friend WithEvents butTerrRO As Button
    Friend WithEvents butTerrExclure As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents butPaquetRW As Button
    Friend WithEvents butPaquetRO As Button
    Friend WithEvents butPaquetExclure As Button
    Friend WithEvents Territoire As DataGridViewTextBoxColumn
    Friend WithEvents TerritoirePermission As DataGridViewTextBoxColumn
    Friend WithEvents Paquet As DataGridViewTextBoxColumn
    Friend WithEvents PaquetPermission As DataGridViewTextBoxColumn
    Friend WithEvents IdUtilisateur As DataGridViewTextBoxColumn
    Friend WithEvents Utilisateur As DataGridViewTextBoxColumn
    Friend WithEvents Nom As DataGridViewTextBoxColumn
    Friend WithEvents Role As DataGridViewTextBoxColumn
    Friend WithEvents Administrateur As DataGridViewCheckBoxColumn
End Class
