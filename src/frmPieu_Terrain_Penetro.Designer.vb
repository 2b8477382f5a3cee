Partial Class frmPieu_Terrain_Penetro
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPieu_Terrain_Penetro))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TC1 = New System.Windows.Forms.TabControl()
        Me.Pieu = New System.Windows.Forms.TabPage()
        Me.BtnHlpResistancePointe = New System.Windows.Forms.Button()
        Me.ChkbResistancePointe = New System.Windows.Forms.CheckBox()
        Me.BtnHlpVibrofoncage = New System.Windows.Forms.Button()
        Me.ChkbVibrofoncage = New System.Windows.Forms.CheckBox()
        Me.BtnHlpAbbat50 = New System.Windows.Forms.Button()
        Me.ChkbAbatGrandeLongueur = New System.Windows.Forms.CheckBox()
        Me.GEffetdeGroupe = New System.Windows.Forms.GroupBox()
        Me.ChkbEffetGroupe1ligne = New System.Windows.Forms.CheckBox()
        Me.TxtEffetGroupedy = New System.Windows.Forms.TextBox()
        Me.LblEffetGroupeligneYm = New System.Windows.Forms.Label()
        Me.TxtEffetGroupemy = New System.Windows.Forms.TextBox()
        Me.TxtEffetGroupeny = New System.Windows.Forms.TextBox()
        Me.TxtEffetGroupenx = New System.Windows.Forms.TextBox()
        Me.TxtEffetGroupemx = New System.Windows.Forms.TextBox()
        Me.lbldy = New System.Windows.Forms.Label()
        Me.lbldx = New System.Windows.Forms.Label()
        Me.lblny = New System.Windows.Forms.Label()
        Me.lblnx = New System.Windows.Forms.Label()
        Me.lblmy = New System.Windows.Forms.Label()
        Me.lblmx = New System.Windows.Forms.Label()
        Me.BtnHlpEffetdeGroupe = New System.Windows.Forms.Button()
        Me.TxtEffetGroupedx = New System.Windows.Forms.TextBox()
        Me.LblEffetGroupem = New System.Windows.Forms.Label()
        Me.RbtnEffetGroupeAvec = New System.Windows.Forms.RadioButton()
        Me.RbtnEffetGroupeSansObjet = New System.Windows.Forms.RadioButton()
        Me.BtnHlpCatEquivMicropieu = New System.Windows.Forms.Button()
        Me.CbPieuCat1718 = New System.Windows.Forms.ComboBox()
        Me.lblCategorieMicropieux = New System.Windows.Forms.Label()
        Me.LblDim4Unite = New System.Windows.Forms.Label()
        Me.txtDim4 = New System.Windows.Forms.TextBox()
        Me.LblDim4 = New System.Windows.Forms.Label()
        Me.LblDim3Unite = New System.Windows.Forms.Label()
        Me.txtDim3 = New System.Windows.Forms.TextBox()
        Me.LblDim3 = New System.Windows.Forms.Label()
        Me.Pb1 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.BtnHlpDimForage = New System.Windows.Forms.Button()
        Me.BtnHlpCategoriePieu = New System.Windows.Forms.Button()
        Me.lblForageLongueur = New System.Windows.Forms.Label()
        Me.TxtForageLongueur = New System.Windows.Forms.TextBox()
        Me.LblPieuLongueurSection = New System.Windows.Forms.Label()
        Me.ChkbOutildeForage = New System.Windows.Forms.CheckBox()
        Me.GbCotes = New System.Windows.Forms.GroupBox()
        Me.BtnHlpCote = New System.Windows.Forms.Button()
        Me.TxtCoteTerrainNaturel = New System.Windows.Forms.TextBox()
        Me.LblTerrainNaturel = New System.Windows.Forms.Label()
        Me.lblTN_unite = New System.Windows.Forms.Label()
        Me.RbtnCoteRelative = New System.Windows.Forms.RadioButton()
        Me.RbtnCoteNGF = New System.Windows.Forms.RadioButton()
        Me.txtCoteTete = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCotePointe = New System.Windows.Forms.TextBox()
        Me.lblPieuDiamUnite = New System.Windows.Forms.Label()
        Me.TxtPieuDiam = New System.Windows.Forms.TextBox()
        Me.lblPieuDiam = New System.Windows.Forms.Label()
        Me.CbPieuGeometrie = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CbPieuType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtPieuNom = New System.Windows.Forms.TextBox()
        Me.LblNomPieu = New System.Windows.Forms.Label()
        Me.SondageProcedurePieuModele = New System.Windows.Forms.TabPage()
        Me.BtnHlpTassementModPieuModele = New System.Windows.Forms.Button()
        Me.ChkbTassementModPieuModele = New System.Windows.Forms.CheckBox()
        Me.BtnHlpConeJupeModPieuModel = New System.Windows.Forms.Button()
        Me.ChkbPeneAvecJupePieuModele = New System.Windows.Forms.CheckBox()
        Me.BtnHlpProfilPenetroModPieuModel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnHlpNiveauEauModPieuModel = New System.Windows.Forms.Button()
        Me.txtZeauModPieuModele = New System.Windows.Forms.TextBox()
        Me.lblNappeEauAltimetriePM = New System.Windows.Forms.Label()
        Me.lblNappeEau_mPM = New System.Windows.Forms.Label()
        Me.RbtnNappeEauReconnuePM = New System.Windows.Forms.RadioButton()
        Me.RbtnNappeEauabsentePM = New System.Windows.Forms.RadioButton()
        Me.BtnAffichageProfilPieuModele = New System.Windows.Forms.Button()
        Me.BtnProfilPenetroPieuModele = New System.Windows.Forms.Button()
        Me.DgvLithologie = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.BtnSondageSuppression = New System.Windows.Forms.Button()
        Me.LblSondagesNB = New System.Windows.Forms.Label()
        Me.BtnSondageAjout = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TxtZhomoLargeur = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtZhomoLongueur = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DgvCouches = New System.Windows.Forms.DataGridView()
        Me.C1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CbSondages = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SondageProcedureModeleTerrain = New System.Windows.Forms.TabPage()
        Me.BtnHlpTassementModTerrain = New System.Windows.Forms.Button()
        Me.ChkbTassementModTerrain = New System.Windows.Forms.CheckBox()
        Me.BtnHlpConeJupeModTerrain = New System.Windows.Forms.Button()
        Me.ChkbPeneAvecJupeModTerrain = New System.Windows.Forms.CheckBox()
        Me.BtnHlpProfilPenetroModTerrain = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnHlpNiveauEauModTerrain = New System.Windows.Forms.Button()
        Me.TxtZeauModTerrain = New System.Windows.Forms.TextBox()
        Me.lblNappeEauAltimetrie = New System.Windows.Forms.Label()
        Me.lblNappeEau_m = New System.Windows.Forms.Label()
        Me.RbtnNappeEauReconnue = New System.Windows.Forms.RadioButton()
        Me.RbtnNappeEauabsente = New System.Windows.Forms.RadioButton()
        Me.BtnAffichageProfilModelTerrain = New System.Windows.Forms.Button()
        Me.BtnProfilPenetroModTerrain = New System.Windows.Forms.Button()
        Me.DgvLithologieModTerrain = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.LblLithologie = New System.Windows.Forms.Label()
        Me.LblPenetro = New System.Windows.Forms.Label()
        Me.DgvCoucheModTerrain = New System.Windows.Forms.DataGridView()
        Me.Col_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Zbas = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_a = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_b = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EP1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnCalcul = New System.Windows.Forms.Button()
        Me.BtnCharger = New System.Windows.Forms.Button()
        Me.BtnSauvegarder = New System.Windows.Forms.Button()
        Me.BtnReinitialiser = New System.Windows.Forms.Button()
        Me.BtnNotedeCalcul = New System.Windows.Forms.Button()
        Me.BtnConfig = New System.Windows.Forms.Button()
        Me.TC1.SuspendLayout()
        Me.Pieu.SuspendLayout()
        Me.GEffetdeGroupe.SuspendLayout()
        CType(Me.Pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GbCotes.SuspendLayout()
        Me.SondageProcedurePieuModele.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DgvLithologie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvCouches, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SondageProcedureModeleTerrain.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DgvLithologieModTerrain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvCoucheModTerrain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TC1
        '
        Me.TC1.Controls.Add(Me.Pieu)
        Me.TC1.Controls.Add(Me.SondageProcedurePieuModele)
        Me.TC1.Controls.Add(Me.SondageProcedureModeleTerrain)
        Me.TC1.Location = New System.Drawing.Point(12, 12)
        Me.TC1.Name = "TC1"
        Me.TC1.SelectedIndex = 0
        Me.TC1.Size = New System.Drawing.Size(928, 630)
        Me.TC1.TabIndex = 0
        '
        'Pieu
        '
        Me.Pieu.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Pieu.Controls.Add(Me.BtnHlpResistancePointe)
        Me.Pieu.Controls.Add(Me.ChkbResistancePointe)
        Me.Pieu.Controls.Add(Me.BtnHlpVibrofoncage)
        Me.Pieu.Controls.Add(Me.ChkbVibrofoncage)
        Me.Pieu.Controls.Add(Me.BtnHlpAbbat50)
        Me.Pieu.Controls.Add(Me.ChkbAbatGrandeLongueur)
        Me.Pieu.Controls.Add(Me.GEffetdeGroupe)
        Me.Pieu.Controls.Add(Me.BtnHlpCatEquivMicropieu)
        Me.Pieu.Controls.Add(Me.CbPieuCat1718)
        Me.Pieu.Controls.Add(Me.lblCategorieMicropieux)
        Me.Pieu.Controls.Add(Me.LblDim4Unite)
        Me.Pieu.Controls.Add(Me.txtDim4)
        Me.Pieu.Controls.Add(Me.LblDim4)
        Me.Pieu.Controls.Add(Me.LblDim3Unite)
        Me.Pieu.Controls.Add(Me.txtDim3)
        Me.Pieu.Controls.Add(Me.LblDim3)
        Me.Pieu.Controls.Add(Me.Pb1)
        Me.Pieu.Controls.Add(Me.Label15)
        Me.Pieu.Controls.Add(Me.BtnHlpDimForage)
        Me.Pieu.Controls.Add(Me.BtnHlpCategoriePieu)
        Me.Pieu.Controls.Add(Me.lblForageLongueur)
        Me.Pieu.Controls.Add(Me.TxtForageLongueur)
        Me.Pieu.Controls.Add(Me.LblPieuLongueurSection)
        Me.Pieu.Controls.Add(Me.ChkbOutildeForage)
        Me.Pieu.Controls.Add(Me.GbCotes)
        Me.Pieu.Controls.Add(Me.lblPieuDiamUnite)
        Me.Pieu.Controls.Add(Me.TxtPieuDiam)
        Me.Pieu.Controls.Add(Me.lblPieuDiam)
        Me.Pieu.Controls.Add(Me.CbPieuGeometrie)
        Me.Pieu.Controls.Add(Me.Label7)
        Me.Pieu.Controls.Add(Me.CbPieuType)
        Me.Pieu.Controls.Add(Me.Label2)
        Me.Pieu.Controls.Add(Me.TxtPieuNom)
        Me.Pieu.Controls.Add(Me.LblNomPieu)
        Me.Pieu.Location = New System.Drawing.Point(4, 22)
        Me.Pieu.Name = "Pieu"
        Me.Pieu.Padding = New System.Windows.Forms.Padding(3)
        Me.Pieu.Size = New System.Drawing.Size(920, 604)
        Me.Pieu.TabIndex = 0
        Me.Pieu.Text = "Caractéristiques du Pieu"
        '
        'BtnHlpResistancePointe
        '
        Me.BtnHlpResistancePointe.AutoSize = True
        Me.BtnHlpResistancePointe.FlatAppearance.BorderSize = 0
        Me.BtnHlpResistancePointe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpResistancePointe.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpResistancePointe.Image = CType(resources.GetObject("BtnHlpResistancePointe.Image"), System.Drawing.Image)
        Me.BtnHlpResistancePointe.Location = New System.Drawing.Point(682, 238)
        Me.BtnHlpResistancePointe.Name = "BtnHlpResistancePointe"
        Me.BtnHlpResistancePointe.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpResistancePointe.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.BtnHlpResistancePointe, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpResistancePointe.UseVisualStyleBackColor = False
        Me.BtnHlpResistancePointe.Visible = False
        '
        'ChkbResistancePointe
        '
        Me.ChkbResistancePointe.AutoSize = True
        Me.ChkbResistancePointe.Location = New System.Drawing.Point(450, 242)
        Me.ChkbResistancePointe.Name = "ChkbResistancePointe"
        Me.ChkbResistancePointe.Size = New System.Drawing.Size(226, 17)
        Me.ChkbResistancePointe.TabIndex = 43
        Me.ChkbResistancePointe.Text = "Prise en compte de la résistance de pointe"
        Me.ToolTip1.SetToolTip(Me.ChkbResistancePointe, "A cocher si vous souhaitez prendre en compte la résistance de pointe pour cette c" &
        "atégorie de pieu")
        Me.ChkbResistancePointe.UseVisualStyleBackColor = True
        Me.ChkbResistancePointe.Visible = False
        '
        'BtnHlpVibrofoncage
        '
        Me.BtnHlpVibrofoncage.AutoSize = True
        Me.BtnHlpVibrofoncage.FlatAppearance.BorderSize = 0
        Me.BtnHlpVibrofoncage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpVibrofoncage.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpVibrofoncage.Image = CType(resources.GetObject("BtnHlpVibrofoncage.Image"), System.Drawing.Image)
        Me.BtnHlpVibrofoncage.Location = New System.Drawing.Point(426, 268)
        Me.BtnHlpVibrofoncage.Name = "BtnHlpVibrofoncage"
        Me.BtnHlpVibrofoncage.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpVibrofoncage.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.BtnHlpVibrofoncage, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpVibrofoncage.UseVisualStyleBackColor = False
        Me.BtnHlpVibrofoncage.Visible = False
        '
        'ChkbVibrofoncage
        '
        Me.ChkbVibrofoncage.AutoSize = True
        Me.ChkbVibrofoncage.Checked = True
        Me.ChkbVibrofoncage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkbVibrofoncage.Location = New System.Drawing.Point(15, 272)
        Me.ChkbVibrofoncage.Name = "ChkbVibrofoncage"
        Me.ChkbVibrofoncage.Size = New System.Drawing.Size(405, 17)
        Me.ChkbVibrofoncage.TabIndex = 40
        Me.ChkbVibrofoncage.Text = "Abattement de 30% sur frottement axial qs pour mise en oeuvre par vibrofonçage"
        Me.ToolTip1.SetToolTip(Me.ChkbVibrofoncage, "Pour mise en oeuvre par vibrofonçage et non par battage. Dans ce cas, cet abattem" &
        "ent ne s'applique pas.")
        Me.ChkbVibrofoncage.UseVisualStyleBackColor = True
        Me.ChkbVibrofoncage.Visible = False
        '
        'BtnHlpAbbat50
        '
        Me.BtnHlpAbbat50.AutoSize = True
        Me.BtnHlpAbbat50.FlatAppearance.BorderSize = 0
        Me.BtnHlpAbbat50.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpAbbat50.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpAbbat50.Image = CType(resources.GetObject("BtnHlpAbbat50.Image"), System.Drawing.Image)
        Me.BtnHlpAbbat50.Location = New System.Drawing.Point(366, 238)
        Me.BtnHlpAbbat50.Name = "BtnHlpAbbat50"
        Me.BtnHlpAbbat50.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpAbbat50.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.BtnHlpAbbat50, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpAbbat50.UseVisualStyleBackColor = False
        '
        'ChkbAbatGrandeLongueur
        '
        Me.ChkbAbatGrandeLongueur.AutoSize = True
        Me.ChkbAbatGrandeLongueur.Checked = True
        Me.ChkbAbatGrandeLongueur.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkbAbatGrandeLongueur.Location = New System.Drawing.Point(15, 242)
        Me.ChkbAbatGrandeLongueur.Name = "ChkbAbatGrandeLongueur"
        Me.ChkbAbatGrandeLongueur.Size = New System.Drawing.Size(345, 17)
        Me.ChkbAbatGrandeLongueur.TabIndex = 37
        Me.ChkbAbatGrandeLongueur.Text = "Abattement de 50% sur frottement axial qs pour pieu de plus de 25m"
        Me.ToolTip1.SetToolTip(Me.ChkbAbatGrandeLongueur, "A cocher si vous souhaitez application cette obligation de la norme")
        Me.ChkbAbatGrandeLongueur.UseVisualStyleBackColor = True
        '
        'GEffetdeGroupe
        '
        Me.GEffetdeGroupe.Controls.Add(Me.ChkbEffetGroupe1ligne)
        Me.GEffetdeGroupe.Controls.Add(Me.TxtEffetGroupedy)
        Me.GEffetdeGroupe.Controls.Add(Me.LblEffetGroupeligneYm)
        Me.GEffetdeGroupe.Controls.Add(Me.TxtEffetGroupemy)
        Me.GEffetdeGroupe.Controls.Add(Me.TxtEffetGroupeny)
        Me.GEffetdeGroupe.Controls.Add(Me.TxtEffetGroupenx)
        Me.GEffetdeGroupe.Controls.Add(Me.TxtEffetGroupemx)
        Me.GEffetdeGroupe.Controls.Add(Me.lbldy)
        Me.GEffetdeGroupe.Controls.Add(Me.lbldx)
        Me.GEffetdeGroupe.Controls.Add(Me.lblny)
        Me.GEffetdeGroupe.Controls.Add(Me.lblnx)
        Me.GEffetdeGroupe.Controls.Add(Me.lblmy)
        Me.GEffetdeGroupe.Controls.Add(Me.lblmx)
        Me.GEffetdeGroupe.Controls.Add(Me.BtnHlpEffetdeGroupe)
        Me.GEffetdeGroupe.Controls.Add(Me.TxtEffetGroupedx)
        Me.GEffetdeGroupe.Controls.Add(Me.LblEffetGroupem)
        Me.GEffetdeGroupe.Controls.Add(Me.RbtnEffetGroupeAvec)
        Me.GEffetdeGroupe.Controls.Add(Me.RbtnEffetGroupeSansObjet)
        Me.GEffetdeGroupe.Location = New System.Drawing.Point(13, 497)
        Me.GEffetdeGroupe.Name = "GEffetdeGroupe"
        Me.GEffetdeGroupe.Size = New System.Drawing.Size(877, 96)
        Me.GEffetdeGroupe.TabIndex = 36
        Me.GEffetdeGroupe.TabStop = False
        Me.GEffetdeGroupe.Text = "Effet de groupe :"
        '
        'ChkbEffetGroupe1ligne
        '
        Me.ChkbEffetGroupe1ligne.AutoSize = True
        Me.ChkbEffetGroupe1ligne.Location = New System.Drawing.Point(9, 61)
        Me.ChkbEffetGroupe1ligne.Name = "ChkbEffetGroupe1ligne"
        Me.ChkbEffetGroupe1ligne.Size = New System.Drawing.Size(85, 17)
        Me.ChkbEffetGroupe1ligne.TabIndex = 61
        Me.ChkbEffetGroupe1ligne.Text = "1 seule ligne"
        Me.ToolTip1.SetToolTip(Me.ChkbEffetGroupe1ligne, "A cocher si les pieux sont répartis sur plusieurs lignes")
        Me.ChkbEffetGroupe1ligne.UseVisualStyleBackColor = True
        Me.ChkbEffetGroupe1ligne.Visible = False
        '
        'TxtEffetGroupedy
        '
        Me.TxtEffetGroupedy.Location = New System.Drawing.Point(769, 59)
        Me.TxtEffetGroupedy.Name = "TxtEffetGroupedy"
        Me.TxtEffetGroupedy.Size = New System.Drawing.Size(52, 20)
        Me.TxtEffetGroupedy.TabIndex = 60
        Me.TxtEffetGroupedy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtEffetGroupedy, "Vous devez indiquer la distance entre 2 pieux")
        Me.TxtEffetGroupedy.Visible = False
        '
        'LblEffetGroupeligneYm
        '
        Me.LblEffetGroupeligneYm.AutoSize = True
        Me.LblEffetGroupeligneYm.Location = New System.Drawing.Point(827, 62)
        Me.LblEffetGroupeligneYm.Name = "LblEffetGroupeligneYm"
        Me.LblEffetGroupeligneYm.Size = New System.Drawing.Size(21, 13)
        Me.LblEffetGroupeligneYm.TabIndex = 60
        Me.LblEffetGroupeligneYm.Text = "(m)"
        Me.LblEffetGroupeligneYm.Visible = False
        '
        'TxtEffetGroupemy
        '
        Me.TxtEffetGroupemy.Location = New System.Drawing.Point(566, 59)
        Me.TxtEffetGroupemy.Name = "TxtEffetGroupemy"
        Me.TxtEffetGroupemy.Size = New System.Drawing.Size(52, 20)
        Me.TxtEffetGroupemy.TabIndex = 58
        Me.TxtEffetGroupemy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtEffetGroupemy, "nombre de lignes de pieux")
        Me.TxtEffetGroupemy.Visible = False
        '
        'TxtEffetGroupeny
        '
        Me.TxtEffetGroupeny.Location = New System.Drawing.Point(670, 59)
        Me.TxtEffetGroupeny.Name = "TxtEffetGroupeny"
        Me.TxtEffetGroupeny.Size = New System.Drawing.Size(52, 20)
        Me.TxtEffetGroupeny.TabIndex = 59
        Me.TxtEffetGroupeny.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtEffetGroupeny, "nombre de pieux par lignes")
        Me.TxtEffetGroupeny.Visible = False
        '
        'TxtEffetGroupenx
        '
        Me.TxtEffetGroupenx.Location = New System.Drawing.Point(241, 59)
        Me.TxtEffetGroupenx.Name = "TxtEffetGroupenx"
        Me.TxtEffetGroupenx.Size = New System.Drawing.Size(52, 20)
        Me.TxtEffetGroupenx.TabIndex = 56
        Me.TxtEffetGroupenx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtEffetGroupenx, "nombre de pieux par lignes")
        Me.TxtEffetGroupenx.Visible = False
        '
        'TxtEffetGroupemx
        '
        Me.TxtEffetGroupemx.Location = New System.Drawing.Point(136, 59)
        Me.TxtEffetGroupemx.Name = "TxtEffetGroupemx"
        Me.TxtEffetGroupemx.Size = New System.Drawing.Size(52, 20)
        Me.TxtEffetGroupemx.TabIndex = 55
        Me.TxtEffetGroupemx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtEffetGroupemx, "nombre de lignes de pieux")
        Me.TxtEffetGroupemx.Visible = False
        '
        'lbldy
        '
        Me.lbldy.AutoSize = True
        Me.lbldy.Location = New System.Drawing.Point(739, 62)
        Me.lbldy.Name = "lbldy"
        Me.lbldy.Size = New System.Drawing.Size(24, 13)
        Me.lbldy.TabIndex = 54
        Me.lbldy.Text = "dy :"
        Me.lbldy.Visible = False
        '
        'lbldx
        '
        Me.lbldx.AutoSize = True
        Me.lbldx.Location = New System.Drawing.Point(310, 62)
        Me.lbldx.Name = "lbldx"
        Me.lbldx.Size = New System.Drawing.Size(24, 13)
        Me.lbldx.TabIndex = 53
        Me.lbldx.Text = "dx :"
        Me.lbldx.Visible = False
        '
        'lblny
        '
        Me.lblny.AutoSize = True
        Me.lblny.Location = New System.Drawing.Point(639, 62)
        Me.lblny.Name = "lblny"
        Me.lblny.Size = New System.Drawing.Size(24, 13)
        Me.lblny.TabIndex = 52
        Me.lblny.Text = "ny :"
        Me.ToolTip1.SetToolTip(Me.lblny, "nombre de pieux par lignes")
        Me.lblny.Visible = False
        '
        'lblnx
        '
        Me.lblnx.AutoSize = True
        Me.lblnx.Location = New System.Drawing.Point(211, 62)
        Me.lblnx.Name = "lblnx"
        Me.lblnx.Size = New System.Drawing.Size(24, 13)
        Me.lblnx.TabIndex = 51
        Me.lblnx.Text = "nx :"
        Me.ToolTip1.SetToolTip(Me.lblnx, "nombre de pieux par lignes")
        Me.lblnx.Visible = False
        '
        'lblmy
        '
        Me.lblmy.AutoSize = True
        Me.lblmy.Location = New System.Drawing.Point(466, 62)
        Me.lblmy.Name = "lblmy"
        Me.lblmy.Size = New System.Drawing.Size(94, 13)
        Me.lblmy.TabIndex = 50
        Me.lblmy.Text = "2ième ligne  -  my :"
        Me.ToolTip1.SetToolTip(Me.lblmy, "nombre de lignes de pieux")
        Me.lblmy.Visible = False
        '
        'lblmx
        '
        Me.lblmx.AutoSize = True
        Me.lblmx.Location = New System.Drawing.Point(104, 62)
        Me.lblmx.Name = "lblmx"
        Me.lblmx.Size = New System.Drawing.Size(26, 13)
        Me.lblmx.TabIndex = 49
        Me.lblmx.Text = "mx :"
        Me.ToolTip1.SetToolTip(Me.lblmx, "nombre de lignes de pieux")
        Me.lblmx.Visible = False
        '
        'BtnHlpEffetdeGroupe
        '
        Me.BtnHlpEffetdeGroupe.AutoSize = True
        Me.BtnHlpEffetdeGroupe.FlatAppearance.BorderSize = 0
        Me.BtnHlpEffetdeGroupe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpEffetdeGroupe.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpEffetdeGroupe.Image = CType(resources.GetObject("BtnHlpEffetdeGroupe.Image"), System.Drawing.Image)
        Me.BtnHlpEffetdeGroupe.Location = New System.Drawing.Point(466, 21)
        Me.BtnHlpEffetdeGroupe.Name = "BtnHlpEffetdeGroupe"
        Me.BtnHlpEffetdeGroupe.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpEffetdeGroupe.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.BtnHlpEffetdeGroupe, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpEffetdeGroupe.UseVisualStyleBackColor = False
        '
        'TxtEffetGroupedx
        '
        Me.TxtEffetGroupedx.Location = New System.Drawing.Point(340, 59)
        Me.TxtEffetGroupedx.Name = "TxtEffetGroupedx"
        Me.TxtEffetGroupedx.Size = New System.Drawing.Size(52, 20)
        Me.TxtEffetGroupedx.TabIndex = 57
        Me.TxtEffetGroupedx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtEffetGroupedx, "Vous devez indiquer la distance entre 2 pieux")
        Me.TxtEffetGroupedx.Visible = False
        '
        'LblEffetGroupem
        '
        Me.LblEffetGroupem.AutoSize = True
        Me.LblEffetGroupem.Location = New System.Drawing.Point(398, 62)
        Me.LblEffetGroupem.Name = "LblEffetGroupem"
        Me.LblEffetGroupem.Size = New System.Drawing.Size(21, 13)
        Me.LblEffetGroupem.TabIndex = 17
        Me.LblEffetGroupem.Text = "(m)"
        Me.LblEffetGroupem.Visible = False
        '
        'RbtnEffetGroupeAvec
        '
        Me.RbtnEffetGroupeAvec.AutoSize = True
        Me.RbtnEffetGroupeAvec.Location = New System.Drawing.Point(383, 24)
        Me.RbtnEffetGroupeAvec.Name = "RbtnEffetGroupeAvec"
        Me.RbtnEffetGroupeAvec.Size = New System.Drawing.Size(77, 17)
        Me.RbtnEffetGroupeAvec.TabIndex = 3
        Me.RbtnEffetGroupeAvec.Text = "Avec effet "
        Me.ToolTip1.SetToolTip(Me.RbtnEffetGroupeAvec, "Distance minimale entre deux pieux")
        Me.RbtnEffetGroupeAvec.UseVisualStyleBackColor = True
        '
        'RbtnEffetGroupeSansObjet
        '
        Me.RbtnEffetGroupeSansObjet.AutoSize = True
        Me.RbtnEffetGroupeSansObjet.Checked = True
        Me.RbtnEffetGroupeSansObjet.Location = New System.Drawing.Point(9, 24)
        Me.RbtnEffetGroupeSansObjet.Name = "RbtnEffetGroupeSansObjet"
        Me.RbtnEffetGroupeSansObjet.Size = New System.Drawing.Size(355, 17)
        Me.RbtnEffetGroupeSansObjet.TabIndex = 2
        Me.RbtnEffetGroupeSansObjet.TabStop = True
        Me.RbtnEffetGroupeSansObjet.Text = "Sans Objet - Les pieux sont éloignés entre eux de plus de 3 diamètres."
        Me.ToolTip1.SetToolTip(Me.RbtnEffetGroupeSansObjet, "Aucun effet de groupe")
        Me.RbtnEffetGroupeSansObjet.UseVisualStyleBackColor = True
        '
        'BtnHlpCatEquivMicropieu
        '
        Me.BtnHlpCatEquivMicropieu.AutoSize = True
        Me.BtnHlpCatEquivMicropieu.FlatAppearance.BorderSize = 0
        Me.BtnHlpCatEquivMicropieu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpCatEquivMicropieu.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpCatEquivMicropieu.Image = CType(resources.GetObject("BtnHlpCatEquivMicropieu.Image"), System.Drawing.Image)
        Me.BtnHlpCatEquivMicropieu.Location = New System.Drawing.Point(745, 198)
        Me.BtnHlpCatEquivMicropieu.Name = "BtnHlpCatEquivMicropieu"
        Me.BtnHlpCatEquivMicropieu.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpCatEquivMicropieu.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.BtnHlpCatEquivMicropieu, "Liquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpCatEquivMicropieu.UseVisualStyleBackColor = False
        Me.BtnHlpCatEquivMicropieu.Visible = False
        '
        'CbPieuCat1718
        '
        Me.CbPieuCat1718.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbPieuCat1718.FormattingEnabled = True
        Me.CbPieuCat1718.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "19", "20"})
        Me.CbPieuCat1718.Location = New System.Drawing.Point(688, 200)
        Me.CbPieuCat1718.Name = "CbPieuCat1718"
        Me.CbPieuCat1718.Size = New System.Drawing.Size(51, 21)
        Me.CbPieuCat1718.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.CbPieuCat1718, "Cliquez pour valider le choix de la catégorie équivalente")
        Me.CbPieuCat1718.Visible = False
        '
        'lblCategorieMicropieux
        '
        Me.lblCategorieMicropieux.AutoSize = True
        Me.lblCategorieMicropieux.Location = New System.Drawing.Point(439, 203)
        Me.lblCategorieMicropieux.Name = "lblCategorieMicropieux"
        Me.lblCategorieMicropieux.Size = New System.Drawing.Size(243, 13)
        Me.lblCategorieMicropieux.TabIndex = 33
        Me.lblCategorieMicropieux.Text = "Catégorie équivalente pour le choix de α pieu-sol :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblCategorieMicropieux.Visible = False
        '
        'LblDim4Unite
        '
        Me.LblDim4Unite.AutoSize = True
        Me.LblDim4Unite.Location = New System.Drawing.Point(276, 458)
        Me.LblDim4Unite.Name = "LblDim4Unite"
        Me.LblDim4Unite.Size = New System.Drawing.Size(27, 13)
        Me.LblDim4Unite.TabIndex = 32
        Me.LblDim4Unite.Text = "(cm)"
        Me.LblDim4Unite.Visible = False
        '
        'txtDim4
        '
        Me.txtDim4.Location = New System.Drawing.Point(170, 455)
        Me.txtDim4.Name = "txtDim4"
        Me.txtDim4.Size = New System.Drawing.Size(100, 20)
        Me.txtDim4.TabIndex = 19
        Me.txtDim4.Visible = False
        '
        'LblDim4
        '
        Me.LblDim4.AutoSize = True
        Me.LblDim4.Location = New System.Drawing.Point(90, 458)
        Me.LblDim4.Name = "LblDim4"
        Me.LblDim4.Size = New System.Drawing.Size(74, 13)
        Me.LblDim4.TabIndex = 30
        Me.LblDim4.Text = "Dimension df :"
        Me.LblDim4.Visible = False
        '
        'LblDim3Unite
        '
        Me.LblDim3Unite.AutoSize = True
        Me.LblDim3Unite.Location = New System.Drawing.Point(276, 432)
        Me.LblDim3Unite.Name = "LblDim3Unite"
        Me.LblDim3Unite.Size = New System.Drawing.Size(29, 13)
        Me.LblDim3Unite.TabIndex = 29
        Me.LblDim3Unite.Text = "(m/t)"
        '
        'txtDim3
        '
        Me.txtDim3.Location = New System.Drawing.Point(170, 429)
        Me.txtDim3.Name = "txtDim3"
        Me.txtDim3.Size = New System.Drawing.Size(100, 20)
        Me.txtDim3.TabIndex = 18
        '
        'LblDim3
        '
        Me.LblDim3.AutoSize = True
        Me.LblDim3.Location = New System.Drawing.Point(75, 432)
        Me.LblDim3.Name = "LblDim3"
        Me.LblDim3.Size = New System.Drawing.Size(89, 13)
        Me.LblDim3.TabIndex = 27
        Me.LblDim3.Text = "Valeur du pas R :"
        '
        'Pb1
        '
        Me.Pb1.BackColor = System.Drawing.Color.White
        Me.Pb1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pb1.Location = New System.Drawing.Point(385, 353)
        Me.Pb1.Name = "Pb1"
        Me.Pb1.Size = New System.Drawing.Size(160, 122)
        Me.Pb1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pb1.TabIndex = 26
        Me.Pb1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Pb1, "Double-cliquez sur l'image pour l'agrandir")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 353)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(156, 13)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "Dimensions de l'outil de forage :"
        '
        'BtnHlpDimForage
        '
        Me.BtnHlpDimForage.AutoSize = True
        Me.BtnHlpDimForage.FlatAppearance.BorderSize = 0
        Me.BtnHlpDimForage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpDimForage.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpDimForage.Image = CType(resources.GetObject("BtnHlpDimForage.Image"), System.Drawing.Image)
        Me.BtnHlpDimForage.Location = New System.Drawing.Point(166, 348)
        Me.BtnHlpDimForage.Name = "BtnHlpDimForage"
        Me.BtnHlpDimForage.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpDimForage.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.BtnHlpDimForage, "Liquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpDimForage.UseVisualStyleBackColor = False
        '
        'BtnHlpCategoriePieu
        '
        Me.BtnHlpCategoriePieu.AutoSize = True
        Me.BtnHlpCategoriePieu.FlatAppearance.BorderSize = 0
        Me.BtnHlpCategoriePieu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpCategoriePieu.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpCategoriePieu.Image = CType(resources.GetObject("BtnHlpCategoriePieu.Image"), System.Drawing.Image)
        Me.BtnHlpCategoriePieu.Location = New System.Drawing.Point(398, 198)
        Me.BtnHlpCategoriePieu.Name = "BtnHlpCategoriePieu"
        Me.BtnHlpCategoriePieu.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpCategoriePieu.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.BtnHlpCategoriePieu, "Liquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpCategoriePieu.UseVisualStyleBackColor = False
        '
        'lblForageLongueur
        '
        Me.lblForageLongueur.AutoSize = True
        Me.lblForageLongueur.Location = New System.Drawing.Point(276, 406)
        Me.lblForageLongueur.Name = "lblForageLongueur"
        Me.lblForageLongueur.Size = New System.Drawing.Size(27, 13)
        Me.lblForageLongueur.TabIndex = 22
        Me.lblForageLongueur.Text = "(cm)"
        Me.lblForageLongueur.Visible = False
        '
        'TxtForageLongueur
        '
        Me.TxtForageLongueur.Location = New System.Drawing.Point(170, 403)
        Me.TxtForageLongueur.Name = "TxtForageLongueur"
        Me.TxtForageLongueur.Size = New System.Drawing.Size(100, 20)
        Me.TxtForageLongueur.TabIndex = 17
        Me.TxtForageLongueur.Visible = False
        '
        'LblPieuLongueurSection
        '
        Me.LblPieuLongueurSection.AutoSize = True
        Me.LblPieuLongueurSection.Location = New System.Drawing.Point(58, 406)
        Me.LblPieuLongueurSection.Name = "LblPieuLongueurSection"
        Me.LblPieuLongueurSection.Size = New System.Drawing.Size(106, 13)
        Me.LblPieuLongueurSection.TabIndex = 20
        Me.LblPieuLongueurSection.Text = "Longueur du forage :"
        Me.LblPieuLongueurSection.Visible = False
        '
        'ChkbOutildeForage
        '
        Me.ChkbOutildeForage.AutoSize = True
        Me.ChkbOutildeForage.Checked = True
        Me.ChkbOutildeForage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkbOutildeForage.Location = New System.Drawing.Point(417, 319)
        Me.ChkbOutildeForage.Name = "ChkbOutildeForage"
        Me.ChkbOutildeForage.Size = New System.Drawing.Size(322, 17)
        Me.ChkbOutildeForage.TabIndex = 19
        Me.ChkbOutildeForage.Text = "Section nominale de calcul du pieu est celle de l'outil de forage"
        Me.ToolTip1.SetToolTip(Me.ChkbOutildeForage, "A cocher si le diamètre du pieu est identique au diamètre de l'outil de forage")
        Me.ChkbOutildeForage.UseVisualStyleBackColor = True
        '
        'GbCotes
        '
        Me.GbCotes.Controls.Add(Me.BtnHlpCote)
        Me.GbCotes.Controls.Add(Me.TxtCoteTerrainNaturel)
        Me.GbCotes.Controls.Add(Me.LblTerrainNaturel)
        Me.GbCotes.Controls.Add(Me.lblTN_unite)
        Me.GbCotes.Controls.Add(Me.RbtnCoteRelative)
        Me.GbCotes.Controls.Add(Me.RbtnCoteNGF)
        Me.GbCotes.Controls.Add(Me.txtCoteTete)
        Me.GbCotes.Controls.Add(Me.Label4)
        Me.GbCotes.Controls.Add(Me.Label3)
        Me.GbCotes.Controls.Add(Me.Label6)
        Me.GbCotes.Controls.Add(Me.Label5)
        Me.GbCotes.Controls.Add(Me.txtCotePointe)
        Me.GbCotes.Location = New System.Drawing.Point(15, 56)
        Me.GbCotes.Name = "GbCotes"
        Me.GbCotes.Size = New System.Drawing.Size(550, 130)
        Me.GbCotes.TabIndex = 1
        Me.GbCotes.TabStop = False
        Me.GbCotes.Text = "Côtes supérieure et inférieure du pieu :"
        '
        'BtnHlpCote
        '
        Me.BtnHlpCote.AutoSize = True
        Me.BtnHlpCote.FlatAppearance.BorderSize = 0
        Me.BtnHlpCote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpCote.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpCote.Image = CType(resources.GetObject("BtnHlpCote.Image"), System.Drawing.Image)
        Me.BtnHlpCote.Location = New System.Drawing.Point(236, 19)
        Me.BtnHlpCote.Name = "BtnHlpCote"
        Me.BtnHlpCote.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpCote.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.BtnHlpCote, "Liquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpCote.UseVisualStyleBackColor = False
        '
        'TxtCoteTerrainNaturel
        '
        Me.TxtCoteTerrainNaturel.Location = New System.Drawing.Point(412, 48)
        Me.TxtCoteTerrainNaturel.Name = "TxtCoteTerrainNaturel"
        Me.TxtCoteTerrainNaturel.Size = New System.Drawing.Size(100, 20)
        Me.TxtCoteTerrainNaturel.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TxtCoteTerrainNaturel, "Vous devez indiquer la côte NGF du terrain naturel pour permettre au logiciel la p" &
        "artie de pieu se trouvant au-dessus du sol.")
        Me.TxtCoteTerrainNaturel.Visible = False
        '
        'LblTerrainNaturel
        '
        Me.LblTerrainNaturel.AutoSize = True
        Me.LblTerrainNaturel.Location = New System.Drawing.Point(286, 51)
        Me.LblTerrainNaturel.Name = "LblTerrainNaturel"
        Me.LblTerrainNaturel.Size = New System.Drawing.Size(117, 13)
        Me.LblTerrainNaturel.TabIndex = 13
        Me.LblTerrainNaturel.Text = "Côte du terrain naturel :"
        Me.LblTerrainNaturel.Visible = False
        '
        'lblTN_unite
        '
        Me.lblTN_unite.AutoSize = True
        Me.lblTN_unite.Location = New System.Drawing.Point(518, 51)
        Me.lblTN_unite.Name = "lblTN_unite"
        Me.lblTN_unite.Size = New System.Drawing.Size(21, 13)
        Me.lblTN_unite.TabIndex = 15
        Me.lblTN_unite.Text = "(m)"
        Me.lblTN_unite.Visible = False
        '
        'RbtnCoteRelative
        '
        Me.RbtnCoteRelative.AutoSize = True
        Me.RbtnCoteRelative.Checked = True
        Me.RbtnCoteRelative.Location = New System.Drawing.Point(110, 25)
        Me.RbtnCoteRelative.Name = "RbtnCoteRelative"
        Me.RbtnCoteRelative.Size = New System.Drawing.Size(94, 17)
        Me.RbtnCoteRelative.TabIndex = 1
        Me.RbtnCoteRelative.TabStop = True
        Me.RbtnCoteRelative.Text = "Côtes relatives"
        Me.ToolTip1.SetToolTip(Me.RbtnCoteRelative, "Spécifie que les côtes ci-dessous vont être renseignées en côtes relatives")
        Me.RbtnCoteRelative.UseVisualStyleBackColor = True
        '
        'RbtnCoteNGF
        '
        Me.RbtnCoteNGF.AutoSize = True
        Me.RbtnCoteNGF.Location = New System.Drawing.Point(9, 25)
        Me.RbtnCoteNGF.Name = "RbtnCoteNGF"
        Me.RbtnCoteNGF.Size = New System.Drawing.Size(77, 17)
        Me.RbtnCoteNGF.TabIndex = 0
        Me.RbtnCoteNGF.Text = "Côtes NGF"
        Me.ToolTip1.SetToolTip(Me.RbtnCoteNGF, "Spécifie que les côtes ci-dessous vont être renseignées en côtes NGF")
        Me.RbtnCoteNGF.UseVisualStyleBackColor = True
        '
        'txtCoteTete
        '
        Me.txtCoteTete.Location = New System.Drawing.Point(132, 83)
        Me.txtCoteTete.Name = "txtCoteTete"
        Me.txtCoteTete.Size = New System.Drawing.Size(100, 20)
        Me.txtCoteTete.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Côte de la tête du pieu :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(238, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "(m)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(275, 86)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Côte de la pointe du pieu :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(518, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "(m)"
        '
        'txtCotePointe
        '
        Me.txtCotePointe.Location = New System.Drawing.Point(412, 83)
        Me.txtCotePointe.Name = "txtCotePointe"
        Me.txtCotePointe.Size = New System.Drawing.Size(100, 20)
        Me.txtCotePointe.TabIndex = 3
        '
        'lblPieuDiamUnite
        '
        Me.lblPieuDiamUnite.AutoSize = True
        Me.lblPieuDiamUnite.Location = New System.Drawing.Point(276, 380)
        Me.lblPieuDiamUnite.Name = "lblPieuDiamUnite"
        Me.lblPieuDiamUnite.Size = New System.Drawing.Size(27, 13)
        Me.lblPieuDiamUnite.TabIndex = 17
        Me.lblPieuDiamUnite.Text = "(cm)"
        '
        'TxtPieuDiam
        '
        Me.TxtPieuDiam.Location = New System.Drawing.Point(170, 377)
        Me.TxtPieuDiam.Name = "TxtPieuDiam"
        Me.TxtPieuDiam.Size = New System.Drawing.Size(100, 20)
        Me.TxtPieuDiam.TabIndex = 16
        '
        'lblPieuDiam
        '
        Me.lblPieuDiam.AutoSize = True
        Me.lblPieuDiam.Location = New System.Drawing.Point(109, 380)
        Me.lblPieuDiam.Name = "lblPieuDiam"
        Me.lblPieuDiam.Size = New System.Drawing.Size(55, 13)
        Me.lblPieuDiam.TabIndex = 15
        Me.lblPieuDiam.Text = "Diamètre :"
        '
        'CbPieuGeometrie
        '
        Me.CbPieuGeometrie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbPieuGeometrie.FormattingEnabled = True
        Me.CbPieuGeometrie.Items.AddRange(New Object() {"Circulaire", "Rectangulaire", "Rectangulaire arrondi"})
        Me.CbPieuGeometrie.Location = New System.Drawing.Point(170, 317)
        Me.CbPieuGeometrie.Name = "CbPieuGeometrie"
        Me.CbPieuGeometrie.Size = New System.Drawing.Size(219, 21)
        Me.CbPieuGeometrie.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(55, 320)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Géométrie du forage :"
        '
        'CbPieuType
        '
        Me.CbPieuType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbPieuType.FormattingEnabled = True
        Me.CbPieuType.Items.AddRange(New Object() {"Foré simple", "Foré boue", "Foré tubé (virole perdue)", "Foré tubé (virole récupérée)", "Foré simple avec rainurage", "Foré boue avec rainurage", "Puit", "Foré tarière creuse simple rotation ", "Foré tarière creuse double rotation", "Vissé moulé", "Vissé tubé", "Battu béton préfabriqué", "Battu béton précontraint", "Métallique battu enrobé (béton - mortier - coulis)", "Métallique battu moulé", "Battu caisson acier fermé", "Battu acier ouvert", "Profilé H battu", "Profilé H battu injecté", "Palplanche battue", "Micropieu type I", "Micropieu type II", "Pieu injecté mode IGU (type III)", "Micropieu injecté mode IGU (type III)", "Pieu injecté mode IRS (type IV)", "Micropieu injecté mode IRS (type IV)"})
        Me.CbPieuType.Location = New System.Drawing.Point(172, 200)
        Me.CbPieuType.Name = "CbPieuType"
        Me.CbPieuType.Size = New System.Drawing.Size(219, 21)
        Me.CbPieuType.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 203)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(154, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Technique de mise en oeuvre :"
        '
        'TxtPieuNom
        '
        Me.TxtPieuNom.Location = New System.Drawing.Point(91, 16)
        Me.TxtPieuNom.Name = "TxtPieuNom"
        Me.TxtPieuNom.Size = New System.Drawing.Size(100, 20)
        Me.TxtPieuNom.TabIndex = 0
        '
        'LblNomPieu
        '
        Me.LblNomPieu.AutoSize = True
        Me.LblNomPieu.Location = New System.Drawing.Point(12, 19)
        Me.LblNomPieu.Name = "LblNomPieu"
        Me.LblNomPieu.Size = New System.Drawing.Size(73, 13)
        Me.LblNomPieu.TabIndex = 0
        Me.LblNomPieu.Text = "Nom du pieu :"
        '
        'SondageProcedurePieuModele
        '
        Me.SondageProcedurePieuModele.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SondageProcedurePieuModele.Controls.Add(Me.BtnHlpTassementModPieuModele)
        Me.SondageProcedurePieuModele.Controls.Add(Me.ChkbTassementModPieuModele)
        Me.SondageProcedurePieuModele.Controls.Add(Me.BtnHlpConeJupeModPieuModel)
        Me.SondageProcedurePieuModele.Controls.Add(Me.ChkbPeneAvecJupePieuModele)
        Me.SondageProcedurePieuModele.Controls.Add(Me.BtnHlpProfilPenetroModPieuModel)
        Me.SondageProcedurePieuModele.Controls.Add(Me.GroupBox2)
        Me.SondageProcedurePieuModele.Controls.Add(Me.BtnAffichageProfilPieuModele)
        Me.SondageProcedurePieuModele.Controls.Add(Me.BtnProfilPenetroPieuModele)
        Me.SondageProcedurePieuModele.Controls.Add(Me.DgvLithologie)
        Me.SondageProcedurePieuModele.Controls.Add(Me.BtnSondageSuppression)
        Me.SondageProcedurePieuModele.Controls.Add(Me.LblSondagesNB)
        Me.SondageProcedurePieuModele.Controls.Add(Me.BtnSondageAjout)
        Me.SondageProcedurePieuModele.Controls.Add(Me.Label14)
        Me.SondageProcedurePieuModele.Controls.Add(Me.TxtZhomoLargeur)
        Me.SondageProcedurePieuModele.Controls.Add(Me.Label13)
        Me.SondageProcedurePieuModele.Controls.Add(Me.Label9)
        Me.SondageProcedurePieuModele.Controls.Add(Me.Label8)
        Me.SondageProcedurePieuModele.Controls.Add(Me.Label1)
        Me.SondageProcedurePieuModele.Controls.Add(Me.TxtZhomoLongueur)
        Me.SondageProcedurePieuModele.Controls.Add(Me.Label12)
        Me.SondageProcedurePieuModele.Controls.Add(Me.Label11)
        Me.SondageProcedurePieuModele.Controls.Add(Me.DgvCouches)
        Me.SondageProcedurePieuModele.Controls.Add(Me.CbSondages)
        Me.SondageProcedurePieuModele.Controls.Add(Me.Label10)
        Me.SondageProcedurePieuModele.Location = New System.Drawing.Point(4, 22)
        Me.SondageProcedurePieuModele.Name = "SondageProcedurePieuModele"
        Me.SondageProcedurePieuModele.Padding = New System.Windows.Forms.Padding(3)
        Me.SondageProcedurePieuModele.Size = New System.Drawing.Size(920, 604)
        Me.SondageProcedurePieuModele.TabIndex = 1
        Me.SondageProcedurePieuModele.Text = "Caractéristiques des sondages - Procédure Pieu Modèle"
        '
        'BtnHlpTassementModPieuModele
        '
        Me.BtnHlpTassementModPieuModele.AutoSize = True
        Me.BtnHlpTassementModPieuModele.FlatAppearance.BorderSize = 0
        Me.BtnHlpTassementModPieuModele.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpTassementModPieuModele.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpTassementModPieuModele.Image = My.Resources.Resources.aide
        Me.BtnHlpTassementModPieuModele.Location = New System.Drawing.Point(308, 544)
        Me.BtnHlpTassementModPieuModele.Name = "BtnHlpTassementModPieuModele"
        Me.BtnHlpTassementModPieuModele.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpTassementModPieuModele.TabIndex = 153
        Me.ToolTip1.SetToolTip(Me.BtnHlpTassementModPieuModele, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpTassementModPieuModele.UseVisualStyleBackColor = False
        '
        'ChkbTassementModPieuModele
        '
        Me.ChkbTassementModPieuModele.AutoSize = True
        Me.ChkbTassementModPieuModele.Location = New System.Drawing.Point(17, 548)
        Me.ChkbTassementModPieuModele.Name = "ChkbTassementModPieuModele"
        Me.ChkbTassementModPieuModele.Size = New System.Drawing.Size(285, 17)
        Me.ChkbTassementModPieuModele.TabIndex = 152
        Me.ChkbTassementModPieuModele.Text = "Evaluation des tassements suivant dispositions du §L.2"
        Me.ToolTip1.SetToolTip(Me.ChkbTassementModPieuModele, "A cocher si vous souhaitez faire apparaitre dans la note de calcul, une évaluatio" &
        "n des tassements suivant les dispositions de l'annexe L de la norme P94-262")
        Me.ChkbTassementModPieuModele.UseVisualStyleBackColor = True
        '
        'BtnHlpConeJupeModPieuModel
        '
        Me.BtnHlpConeJupeModPieuModel.AutoSize = True
        Me.BtnHlpConeJupeModPieuModel.FlatAppearance.BorderSize = 0
        Me.BtnHlpConeJupeModPieuModel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpConeJupeModPieuModel.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpConeJupeModPieuModel.Image = My.Resources.Resources.aide
        Me.BtnHlpConeJupeModPieuModel.Location = New System.Drawing.Point(308, 508)
        Me.BtnHlpConeJupeModPieuModel.Name = "BtnHlpConeJupeModPieuModel"
        Me.BtnHlpConeJupeModPieuModel.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpConeJupeModPieuModel.TabIndex = 151
        Me.ToolTip1.SetToolTip(Me.BtnHlpConeJupeModPieuModel, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpConeJupeModPieuModel.UseVisualStyleBackColor = False
        '
        'ChkbPeneAvecJupePieuModele
        '
        Me.ChkbPeneAvecJupePieuModele.AutoSize = True
        Me.ChkbPeneAvecJupePieuModele.Location = New System.Drawing.Point(17, 512)
        Me.ChkbPeneAvecJupePieuModele.Name = "ChkbPeneAvecJupePieuModele"
        Me.ChkbPeneAvecJupePieuModele.Size = New System.Drawing.Size(277, 17)
        Me.ChkbPeneAvecJupePieuModele.TabIndex = 150
        Me.ChkbPeneAvecJupePieuModele.Text = "Pénétromètre statique comportant un cône avec jupe"
        Me.ToolTip1.SetToolTip(Me.ChkbPeneAvecJupePieuModele, "A cocher si les essais pénétrométriques ont été réalisés avec un pénétromètre sta" &
        "tique comportant un cône avec jupe")
        Me.ChkbPeneAvecJupePieuModele.UseVisualStyleBackColor = True
        '
        'BtnHlpProfilPenetroModPieuModel
        '
        Me.BtnHlpProfilPenetroModPieuModel.AutoSize = True
        Me.BtnHlpProfilPenetroModPieuModel.FlatAppearance.BorderSize = 0
        Me.BtnHlpProfilPenetroModPieuModel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpProfilPenetroModPieuModel.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpProfilPenetroModPieuModel.Image = My.Resources.Resources.aide
        Me.BtnHlpProfilPenetroModPieuModel.Location = New System.Drawing.Point(152, 84)
        Me.BtnHlpProfilPenetroModPieuModel.Name = "BtnHlpProfilPenetroModPieuModel"
        Me.BtnHlpProfilPenetroModPieuModel.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpProfilPenetroModPieuModel.TabIndex = 149
        Me.ToolTip1.SetToolTip(Me.BtnHlpProfilPenetroModPieuModel, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpProfilPenetroModPieuModel.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnHlpNiveauEauModPieuModel)
        Me.GroupBox2.Controls.Add(Me.txtZeauModPieuModele)
        Me.GroupBox2.Controls.Add(Me.lblNappeEauAltimetriePM)
        Me.GroupBox2.Controls.Add(Me.lblNappeEau_mPM)
        Me.GroupBox2.Controls.Add(Me.RbtnNappeEauReconnuePM)
        Me.GroupBox2.Controls.Add(Me.RbtnNappeEauabsentePM)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 446)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(814, 43)
        Me.GroupBox2.TabIndex = 148
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Altimétrie de la nappe d'eau rencontrée :"
        '
        'BtnHlpNiveauEauModPieuModel
        '
        Me.BtnHlpNiveauEauModPieuModel.AutoSize = True
        Me.BtnHlpNiveauEauModPieuModel.FlatAppearance.BorderSize = 0
        Me.BtnHlpNiveauEauModPieuModel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpNiveauEauModPieuModel.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpNiveauEauModPieuModel.Image = My.Resources.Resources.aide
        Me.BtnHlpNiveauEauModPieuModel.Location = New System.Drawing.Point(767, 12)
        Me.BtnHlpNiveauEauModPieuModel.Name = "BtnHlpNiveauEauModPieuModel"
        Me.BtnHlpNiveauEauModPieuModel.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpNiveauEauModPieuModel.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.BtnHlpNiveauEauModPieuModel, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpNiveauEauModPieuModel.UseVisualStyleBackColor = False
        '
        'txtZeauModPieuModele
        '
        Me.txtZeauModPieuModele.Location = New System.Drawing.Point(612, 21)
        Me.txtZeauModPieuModele.Name = "txtZeauModPieuModele"
        Me.txtZeauModPieuModele.Size = New System.Drawing.Size(48, 20)
        Me.txtZeauModPieuModele.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.txtZeauModPieuModele, "Indiquez la profondeur à laquelle le sondage a relevé la venue d'eau")
        Me.txtZeauModPieuModele.Visible = False
        '
        'lblNappeEauAltimetriePM
        '
        Me.lblNappeEauAltimetriePM.AutoSize = True
        Me.lblNappeEauAltimetriePM.Location = New System.Drawing.Point(463, 24)
        Me.lblNappeEauAltimetriePM.Name = "lblNappeEauAltimetriePM"
        Me.lblNappeEauAltimetriePM.Size = New System.Drawing.Size(143, 13)
        Me.lblNappeEauAltimetriePM.TabIndex = 29
        Me.lblNappeEauAltimetriePM.Text = "Altimétrie de la nappe d'eau :"
        Me.lblNappeEauAltimetriePM.Visible = False
        '
        'lblNappeEau_mPM
        '
        Me.lblNappeEau_mPM.AutoSize = True
        Me.lblNappeEau_mPM.Location = New System.Drawing.Point(666, 24)
        Me.lblNappeEau_mPM.Name = "lblNappeEau_mPM"
        Me.lblNappeEau_mPM.Size = New System.Drawing.Size(21, 13)
        Me.lblNappeEau_mPM.TabIndex = 30
        Me.lblNappeEau_mPM.Text = "(m)"
        Me.lblNappeEau_mPM.Visible = False
        '
        'RbtnNappeEauReconnuePM
        '
        Me.RbtnNappeEauReconnuePM.AutoSize = True
        Me.RbtnNappeEauReconnuePM.Location = New System.Drawing.Point(323, 22)
        Me.RbtnNappeEauReconnuePM.Name = "RbtnNappeEauReconnuePM"
        Me.RbtnNappeEauReconnuePM.Size = New System.Drawing.Size(134, 17)
        Me.RbtnNappeEauReconnuePM.TabIndex = 1
        Me.RbtnNappeEauReconnuePM.Text = "Nappe d'eau reconnue"
        Me.ToolTip1.SetToolTip(Me.RbtnNappeEauReconnuePM, "A cocher si une nappe d'eau a été rencontrée au cours du sondage")
        Me.RbtnNappeEauReconnuePM.UseVisualStyleBackColor = True
        '
        'RbtnNappeEauabsentePM
        '
        Me.RbtnNappeEauabsentePM.AutoSize = True
        Me.RbtnNappeEauabsentePM.Checked = True
        Me.RbtnNappeEauabsentePM.Location = New System.Drawing.Point(76, 22)
        Me.RbtnNappeEauabsentePM.Name = "RbtnNappeEauabsentePM"
        Me.RbtnNappeEauabsentePM.Size = New System.Drawing.Size(178, 17)
        Me.RbtnNappeEauabsentePM.TabIndex = 0
        Me.RbtnNappeEauabsentePM.TabStop = True
        Me.RbtnNappeEauabsentePM.Text = "Aucune nappe d'eau rencontrée"
        Me.ToolTip1.SetToolTip(Me.RbtnNappeEauabsentePM, "A cocher si aucune nappe d'eau n'a été rencontrée au cours du sondage")
        Me.RbtnNappeEauabsentePM.UseVisualStyleBackColor = True
        '
        'BtnAffichageProfilPieuModele
        '
        Me.BtnAffichageProfilPieuModele.Location = New System.Drawing.Point(730, 417)
        Me.BtnAffichageProfilPieuModele.Name = "BtnAffichageProfilPieuModele"
        Me.BtnAffichageProfilPieuModele.Size = New System.Drawing.Size(101, 23)
        Me.BtnAffichageProfilPieuModele.TabIndex = 147
        Me.BtnAffichageProfilPieuModele.Text = "Affichage Profil"
        Me.ToolTip1.SetToolTip(Me.BtnAffichageProfilPieuModele, "Affichage des courbes des profils pressiométriques")
        Me.BtnAffichageProfilPieuModele.UseVisualStyleBackColor = True
        Me.BtnAffichageProfilPieuModele.Visible = False
        '
        'BtnProfilPenetroPieuModele
        '
        Me.BtnProfilPenetroPieuModele.Image = My.Resources.Resources.Ouvrir
        Me.BtnProfilPenetroPieuModele.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnProfilPenetroPieuModele.Location = New System.Drawing.Point(17, 417)
        Me.BtnProfilPenetroPieuModele.Name = "BtnProfilPenetroPieuModele"
        Me.BtnProfilPenetroPieuModele.Size = New System.Drawing.Size(277, 23)
        Me.BtnProfilPenetroPieuModele.TabIndex = 146
        Me.BtnProfilPenetroPieuModele.Text = "     Charger le profil pénétrométrique depuis un fichier"
        Me.ToolTip1.SetToolTip(Me.BtnProfilPenetroPieuModele, "Charger les paramètres du profil pressiométrique depuis un fichier txt")
        Me.BtnProfilPenetroPieuModele.UseVisualStyleBackColor = True
        '
        'DgvLithologie
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgvLithologie.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DgvLithologie.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvLithologie.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewComboBoxColumn2})
        Me.DgvLithologie.Location = New System.Drawing.Point(331, 114)
        Me.DgvLithologie.Name = "DgvLithologie"
        Me.DgvLithologie.Size = New System.Drawing.Size(500, 297)
        Me.DgvLithologie.TabIndex = 141
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn7.HeaderText = "Z   toit (m)"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Width = 50
        '
        'DataGridViewTextBoxColumn8
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewTextBoxColumn8.HeaderText = "Z   base (m)"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Width = 50
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Lithologie"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Width = 150
        '
        'DataGridViewComboBoxColumn2
        '
        Me.DataGridViewComboBoxColumn2.HeaderText = "Classe de sol"
        Me.DataGridViewComboBoxColumn2.Items.AddRange(New Object() {"Remblai", "Argiles et limons", "Sols intermédiaires", "Sables et graves", "Craies", "Marnes et calcaires marneux", "Rocher"})
        Me.DataGridViewComboBoxColumn2.Name = "DataGridViewComboBoxColumn2"
        Me.DataGridViewComboBoxColumn2.Width = 190
        '
        'BtnSondageSuppression
        '
        Me.BtnSondageSuppression.Location = New System.Drawing.Point(231, 53)
        Me.BtnSondageSuppression.Name = "BtnSondageSuppression"
        Me.BtnSondageSuppression.Size = New System.Drawing.Size(176, 23)
        Me.BtnSondageSuppression.TabIndex = 140
        Me.BtnSondageSuppression.Text = "Supprimer le sondage affiché"
        Me.BtnSondageSuppression.UseVisualStyleBackColor = True
        '
        'LblSondagesNB
        '
        Me.LblSondagesNB.AutoSize = True
        Me.LblSondagesNB.BackColor = System.Drawing.Color.White
        Me.LblSondagesNB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblSondagesNB.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSondagesNB.Location = New System.Drawing.Point(180, 19)
        Me.LblSondagesNB.Name = "LblSondagesNB"
        Me.LblSondagesNB.Size = New System.Drawing.Size(18, 20)
        Me.LblSondagesNB.TabIndex = 139
        Me.LblSondagesNB.Text = "1"
        '
        'BtnSondageAjout
        '
        Me.BtnSondageAjout.Location = New System.Drawing.Point(231, 18)
        Me.BtnSondageAjout.Name = "BtnSondageAjout"
        Me.BtnSondageAjout.Size = New System.Drawing.Size(176, 23)
        Me.BtnSondageAjout.TabIndex = 138
        Me.BtnSondageAjout.Text = "Ajouter un sondage"
        Me.ToolTip1.SetToolTip(Me.BtnSondageAjout, "Ajouter un sondage aux sondages déjà renseignés")
        Me.BtnSondageAjout.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(721, 76)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 13)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "(m)"
        '
        'TxtZhomoLargeur
        '
        Me.TxtZhomoLargeur.Location = New System.Drawing.Point(615, 71)
        Me.TxtZhomoLargeur.Name = "TxtZhomoLargeur"
        Me.TxtZhomoLargeur.Size = New System.Drawing.Size(100, 20)
        Me.TxtZhomoLargeur.TabIndex = 14
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(721, 44)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "(m)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(560, 74)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(49, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Largeur :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(551, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Longueur :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(473, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(269, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Dimensions de la surface d'investigation géotechnique :"
        '
        'TxtZhomoLongueur
        '
        Me.TxtZhomoLongueur.Location = New System.Drawing.Point(615, 41)
        Me.TxtZhomoLongueur.Name = "TxtZhomoLongueur"
        Me.TxtZhomoLongueur.Size = New System.Drawing.Size(100, 20)
        Me.TxtZhomoLongueur.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(328, 87)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(102, 15)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Profil lithologique"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(15, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(129, 15)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Profil pénétrométrique"
        '
        'DgvCouches
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgvCouches.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DgvCouches.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvCouches.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.C1, Me.C2, Me.C3, Me.C4})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgvCouches.DefaultCellStyle = DataGridViewCellStyle10
        Me.DgvCouches.Location = New System.Drawing.Point(18, 114)
        Me.DgvCouches.Name = "DgvCouches"
        Me.DgvCouches.Size = New System.Drawing.Size(295, 297)
        Me.DgvCouches.TabIndex = 5
        '
        'C1
        '
        Me.C1.HeaderText = "Z haut (m)"
        Me.C1.Name = "C1"
        Me.C1.ToolTipText = "Côte altimétrique depuis la surface"
        Me.C1.Width = 50
        '
        'C2
        '
        Me.C2.HeaderText = "Z bas (m)"
        Me.C2.Name = "C2"
        Me.C2.ToolTipText = "Cote altimétrique basse depuis la surface"
        Me.C2.Width = 60
        '
        'C3
        '
        Me.C3.HeaderText = "a"
        Me.C3.Name = "C3"
        Me.C3.ToolTipText = "Coefficient directeur de la droite"
        Me.C3.Width = 60
        '
        'C4
        '
        Me.C4.HeaderText = "b"
        Me.C4.Name = "C4"
        Me.C4.ToolTipText = "Coefficient correctif"
        Me.C4.Width = 60
        '
        'CbSondages
        '
        Me.CbSondages.FormattingEnabled = True
        Me.CbSondages.Items.AddRange(New Object() {"Sondage n°1"})
        Me.CbSondages.Location = New System.Drawing.Point(18, 53)
        Me.CbSondages.Name = "CbSondages"
        Me.CbSondages.Size = New System.Drawing.Size(180, 21)
        Me.CbSondages.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(15, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(159, 18)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Nombre de sondages :"
        '
        'SondageProcedureModeleTerrain
        '
        Me.SondageProcedureModeleTerrain.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.BtnHlpTassementModTerrain)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.ChkbTassementModTerrain)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.BtnHlpConeJupeModTerrain)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.ChkbPeneAvecJupeModTerrain)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.BtnHlpProfilPenetroModTerrain)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.GroupBox1)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.BtnAffichageProfilModelTerrain)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.BtnProfilPenetroModTerrain)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.DgvLithologieModTerrain)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.LblLithologie)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.LblPenetro)
        Me.SondageProcedureModeleTerrain.Controls.Add(Me.DgvCoucheModTerrain)
        Me.SondageProcedureModeleTerrain.Location = New System.Drawing.Point(4, 22)
        Me.SondageProcedureModeleTerrain.Name = "SondageProcedureModeleTerrain"
        Me.SondageProcedureModeleTerrain.Size = New System.Drawing.Size(920, 604)
        Me.SondageProcedureModeleTerrain.TabIndex = 2
        Me.SondageProcedureModeleTerrain.Text = "Caractéristiques des sondages - Procédure Modèle de terrain"
        '
        'BtnHlpTassementModTerrain
        '
        Me.BtnHlpTassementModTerrain.AutoSize = True
        Me.BtnHlpTassementModTerrain.FlatAppearance.BorderSize = 0
        Me.BtnHlpTassementModTerrain.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpTassementModTerrain.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpTassementModTerrain.Image = My.Resources.Resources.aide
        Me.BtnHlpTassementModTerrain.Location = New System.Drawing.Point(300, 525)
        Me.BtnHlpTassementModTerrain.Name = "BtnHlpTassementModTerrain"
        Me.BtnHlpTassementModTerrain.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpTassementModTerrain.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.BtnHlpTassementModTerrain, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpTassementModTerrain.UseVisualStyleBackColor = False
        '
        'ChkbTassementModTerrain
        '
        Me.ChkbTassementModTerrain.AutoSize = True
        Me.ChkbTassementModTerrain.Location = New System.Drawing.Point(9, 529)
        Me.ChkbTassementModTerrain.Name = "ChkbTassementModTerrain"
        Me.ChkbTassementModTerrain.Size = New System.Drawing.Size(285, 17)
        Me.ChkbTassementModTerrain.TabIndex = 35
        Me.ChkbTassementModTerrain.Text = "Evaluation des tassements suivant dispositions du §L.2"
        Me.ToolTip1.SetToolTip(Me.ChkbTassementModTerrain, "A cocher si vous souhaitez faire apparaitre dans la note de calcul, une évaluatio" &
        "n des tassements suivant les dispositions de l'annexe L de la norme P94-262")
        Me.ChkbTassementModTerrain.UseVisualStyleBackColor = True
        '
        'BtnHlpConeJupeModTerrain
        '
        Me.BtnHlpConeJupeModTerrain.AutoSize = True
        Me.BtnHlpConeJupeModTerrain.FlatAppearance.BorderSize = 0
        Me.BtnHlpConeJupeModTerrain.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpConeJupeModTerrain.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpConeJupeModTerrain.Image = My.Resources.Resources.aide
        Me.BtnHlpConeJupeModTerrain.Location = New System.Drawing.Point(300, 488)
        Me.BtnHlpConeJupeModTerrain.Name = "BtnHlpConeJupeModTerrain"
        Me.BtnHlpConeJupeModTerrain.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpConeJupeModTerrain.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.BtnHlpConeJupeModTerrain, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpConeJupeModTerrain.UseVisualStyleBackColor = False
        '
        'ChkbPeneAvecJupeModTerrain
        '
        Me.ChkbPeneAvecJupeModTerrain.AutoSize = True
        Me.ChkbPeneAvecJupeModTerrain.Location = New System.Drawing.Point(9, 492)
        Me.ChkbPeneAvecJupeModTerrain.Name = "ChkbPeneAvecJupeModTerrain"
        Me.ChkbPeneAvecJupeModTerrain.Size = New System.Drawing.Size(277, 17)
        Me.ChkbPeneAvecJupeModTerrain.TabIndex = 33
        Me.ChkbPeneAvecJupeModTerrain.Text = "Pénétromètre statique comportant un cône avec jupe"
        Me.ToolTip1.SetToolTip(Me.ChkbPeneAvecJupeModTerrain, "A cocher si les essais pénétrométriques ont été réalisés avec un pénétromètre sta" &
        "tique comportant un cône avec jupe")
        Me.ChkbPeneAvecJupeModTerrain.UseVisualStyleBackColor = True
        '
        'BtnHlpProfilPenetroModTerrain
        '
        Me.BtnHlpProfilPenetroModTerrain.AutoSize = True
        Me.BtnHlpProfilPenetroModTerrain.FlatAppearance.BorderSize = 0
        Me.BtnHlpProfilPenetroModTerrain.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpProfilPenetroModTerrain.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpProfilPenetroModTerrain.Image = My.Resources.Resources.aide
        Me.BtnHlpProfilPenetroModTerrain.Location = New System.Drawing.Point(167, 27)
        Me.BtnHlpProfilPenetroModTerrain.Name = "BtnHlpProfilPenetroModTerrain"
        Me.BtnHlpProfilPenetroModTerrain.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpProfilPenetroModTerrain.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.BtnHlpProfilPenetroModTerrain, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpProfilPenetroModTerrain.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnHlpNiveauEauModTerrain)
        Me.GroupBox1.Controls.Add(Me.TxtZeauModTerrain)
        Me.GroupBox1.Controls.Add(Me.lblNappeEauAltimetrie)
        Me.GroupBox1.Controls.Add(Me.lblNappeEau_m)
        Me.GroupBox1.Controls.Add(Me.RbtnNappeEauReconnue)
        Me.GroupBox1.Controls.Add(Me.RbtnNappeEauabsente)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 428)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(814, 43)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Altimétrie de la nappe d'eau rencontrée :"
        '
        'BtnHlpNiveauEauModTerrain
        '
        Me.BtnHlpNiveauEauModTerrain.AutoSize = True
        Me.BtnHlpNiveauEauModTerrain.FlatAppearance.BorderSize = 0
        Me.BtnHlpNiveauEauModTerrain.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHlpNiveauEauModTerrain.ForeColor = System.Drawing.Color.Transparent
        Me.BtnHlpNiveauEauModTerrain.Image = My.Resources.Resources.aide
        Me.BtnHlpNiveauEauModTerrain.Location = New System.Drawing.Point(767, 12)
        Me.BtnHlpNiveauEauModTerrain.Name = "BtnHlpNiveauEauModTerrain"
        Me.BtnHlpNiveauEauModTerrain.Size = New System.Drawing.Size(23, 23)
        Me.BtnHlpNiveauEauModTerrain.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.BtnHlpNiveauEauModTerrain, "Cliquez sur le bouton pour afficher l'aide contextuelle correspondante")
        Me.BtnHlpNiveauEauModTerrain.UseVisualStyleBackColor = False
        '
        'TxtZeauModTerrain
        '
        Me.TxtZeauModTerrain.Location = New System.Drawing.Point(612, 21)
        Me.TxtZeauModTerrain.Name = "TxtZeauModTerrain"
        Me.TxtZeauModTerrain.Size = New System.Drawing.Size(48, 20)
        Me.TxtZeauModTerrain.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.TxtZeauModTerrain, "Indiquez la profondeur à laquelle le sondage a relevé la venue d'eau")
        Me.TxtZeauModTerrain.Visible = False
        '
        'lblNappeEauAltimetrie
        '
        Me.lblNappeEauAltimetrie.AutoSize = True
        Me.lblNappeEauAltimetrie.Location = New System.Drawing.Point(463, 24)
        Me.lblNappeEauAltimetrie.Name = "lblNappeEauAltimetrie"
        Me.lblNappeEauAltimetrie.Size = New System.Drawing.Size(143, 13)
        Me.lblNappeEauAltimetrie.TabIndex = 29
        Me.lblNappeEauAltimetrie.Text = "Altimétrie de la nappe d'eau :"
        Me.lblNappeEauAltimetrie.Visible = False
        '
        'lblNappeEau_m
        '
        Me.lblNappeEau_m.AutoSize = True
        Me.lblNappeEau_m.Location = New System.Drawing.Point(666, 24)
        Me.lblNappeEau_m.Name = "lblNappeEau_m"
        Me.lblNappeEau_m.Size = New System.Drawing.Size(21, 13)
        Me.lblNappeEau_m.TabIndex = 30
        Me.lblNappeEau_m.Text = "(m)"
        Me.lblNappeEau_m.Visible = False
        '
        'RbtnNappeEauReconnue
        '
        Me.RbtnNappeEauReconnue.AutoSize = True
        Me.RbtnNappeEauReconnue.Location = New System.Drawing.Point(323, 22)
        Me.RbtnNappeEauReconnue.Name = "RbtnNappeEauReconnue"
        Me.RbtnNappeEauReconnue.Size = New System.Drawing.Size(134, 17)
        Me.RbtnNappeEauReconnue.TabIndex = 1
        Me.RbtnNappeEauReconnue.Text = "Nappe d'eau reconnue"
        Me.ToolTip1.SetToolTip(Me.RbtnNappeEauReconnue, "A cocher si une nappe d'eau a été rencontrée au cours du sondage")
        Me.RbtnNappeEauReconnue.UseVisualStyleBackColor = True
        '
        'RbtnNappeEauabsente
        '
        Me.RbtnNappeEauabsente.AutoSize = True
        Me.RbtnNappeEauabsente.Checked = True
        Me.RbtnNappeEauabsente.Location = New System.Drawing.Point(76, 22)
        Me.RbtnNappeEauabsente.Name = "RbtnNappeEauabsente"
        Me.RbtnNappeEauabsente.Size = New System.Drawing.Size(178, 17)
        Me.RbtnNappeEauabsente.TabIndex = 0
        Me.RbtnNappeEauabsente.TabStop = True
        Me.RbtnNappeEauabsente.Text = "Aucune nappe d'eau rencontrée"
        Me.ToolTip1.SetToolTip(Me.RbtnNappeEauabsente, "A cocher si aucune nappe d'eau n'a été rencontrée au cours du sondage")
        Me.RbtnNappeEauabsente.UseVisualStyleBackColor = True
        '
        'BtnAffichageProfilModelTerrain
        '
        Me.BtnAffichageProfilModelTerrain.Location = New System.Drawing.Point(722, 387)
        Me.BtnAffichageProfilModelTerrain.Name = "BtnAffichageProfilModelTerrain"
        Me.BtnAffichageProfilModelTerrain.Size = New System.Drawing.Size(101, 23)
        Me.BtnAffichageProfilModelTerrain.TabIndex = 23
        Me.BtnAffichageProfilModelTerrain.Text = "Affichage Profil"
        Me.ToolTip1.SetToolTip(Me.BtnAffichageProfilModelTerrain, "Affichage des courbes des profils pressiométriques")
        Me.BtnAffichageProfilModelTerrain.UseVisualStyleBackColor = True
        Me.BtnAffichageProfilModelTerrain.Visible = False
        '
        'BtnProfilPenetroModTerrain
        '
        Me.BtnProfilPenetroModTerrain.Image = My.Resources.Resources.Ouvrir
        Me.BtnProfilPenetroModTerrain.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnProfilPenetroModTerrain.Location = New System.Drawing.Point(9, 387)
        Me.BtnProfilPenetroModTerrain.Name = "BtnProfilPenetroModTerrain"
        Me.BtnProfilPenetroModTerrain.Size = New System.Drawing.Size(294, 23)
        Me.BtnProfilPenetroModTerrain.TabIndex = 21
        Me.BtnProfilPenetroModTerrain.Text = "     Charger le profil pénétrométrique depuis un fichier"
        Me.ToolTip1.SetToolTip(Me.BtnProfilPenetroModTerrain, "Charger les paramètres du profil pressiométrique depuis un fichier txt")
        Me.BtnProfilPenetroModTerrain.UseVisualStyleBackColor = True
        '
        'DgvLithologieModTerrain
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgvLithologieModTerrain.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.DgvLithologieModTerrain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvLithologieModTerrain.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.c22, Me.DataGridViewTextBoxColumn2, Me.DataGridViewComboBoxColumn1})
        Me.DgvLithologieModTerrain.EnableHeadersVisualStyles = False
        Me.DgvLithologieModTerrain.Location = New System.Drawing.Point(321, 57)
        Me.DgvLithologieModTerrain.Name = "DgvLithologieModTerrain"
        Me.DgvLithologieModTerrain.RowHeadersWidth = 20
        Me.DgvLithologieModTerrain.Size = New System.Drawing.Size(540, 297)
        Me.DgvLithologieModTerrain.TabIndex = 18
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTextBoxColumn1.HeaderText = "Z   toit (m)"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 50
        '
        'c22
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.c22.DefaultCellStyle = DataGridViewCellStyle13
        Me.c22.HeaderText = "Z   base (m)"
        Me.c22.Name = "c22"
        Me.c22.Width = 50
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn2.HeaderText = "Lithologie"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 77
        '
        'DataGridViewComboBoxColumn1
        '
        Me.DataGridViewComboBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewComboBoxColumn1.HeaderText = "Classe de sol"
        Me.DataGridViewComboBoxColumn1.Items.AddRange(New Object() {"Remblai", "Argiles et limons", "Sols intermédiaires", "Sables et graves", "Craies", "Marnes et calcaires marneux", "Rocher"})
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.Width = 75
        '
        'LblLithologie
        '
        Me.LblLithologie.AutoSize = True
        Me.LblLithologie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLithologie.Location = New System.Drawing.Point(336, 30)
        Me.LblLithologie.Name = "LblLithologie"
        Me.LblLithologie.Size = New System.Drawing.Size(102, 15)
        Me.LblLithologie.TabIndex = 17
        Me.LblLithologie.Text = "Profil lithologique"
        '
        'LblPenetro
        '
        Me.LblPenetro.AutoSize = True
        Me.LblPenetro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPenetro.Location = New System.Drawing.Point(24, 30)
        Me.LblPenetro.Name = "LblPenetro"
        Me.LblPenetro.Size = New System.Drawing.Size(129, 15)
        Me.LblPenetro.TabIndex = 16
        Me.LblPenetro.Text = "Profil pénétrométrique"
        '
        'DgvCoucheModTerrain
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgvCoucheModTerrain.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DgvCoucheModTerrain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvCoucheModTerrain.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Z, Me.Col_Zbas, Me.Col_a, Me.Col_b})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgvCoucheModTerrain.DefaultCellStyle = DataGridViewCellStyle15
        Me.DgvCoucheModTerrain.EnableHeadersVisualStyles = False
        Me.DgvCoucheModTerrain.Location = New System.Drawing.Point(9, 57)
        Me.DgvCoucheModTerrain.Name = "DgvCoucheModTerrain"
        Me.DgvCoucheModTerrain.Size = New System.Drawing.Size(294, 297)
        Me.DgvCoucheModTerrain.TabIndex = 15
        '
        'Col_Z
        '
        Me.Col_Z.HeaderText = "Z  haut  (m)"
        Me.Col_Z.Name = "Col_Z"
        Me.Col_Z.ToolTipText = "Côte altimétrique depuis la surface"
        Me.Col_Z.Width = 50
        '
        'Col_Zbas
        '
        Me.Col_Zbas.HeaderText = "Z  bas (m)"
        Me.Col_Zbas.Name = "Col_Zbas"
        Me.Col_Zbas.ToolTipText = "Côte altimétrique depuis la surface"
        Me.Col_Zbas.Width = 60
        '
        'Col_a
        '
        Me.Col_a.HeaderText = "a  (MPa/m)"
        Me.Col_a.Name = "Col_a"
        Me.Col_a.ToolTipText = "Coefficient directeur de la droite"
        Me.Col_a.Width = 60
        '
        'Col_b
        '
        Me.Col_b.HeaderText = "b  (MPa)"
        Me.Col_b.Name = "Col_b"
        Me.Col_b.ToolTipText = "Coefficient correctif de la droite"
        Me.Col_b.Width = 60
        '
        'EP1
        '
        Me.EP1.ContainerControl = Me
        '
        'BtnCalcul
        '
        Me.BtnCalcul.Image = My.Resources.Resources.calculator
        Me.BtnCalcul.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCalcul.Location = New System.Drawing.Point(600, 648)
        Me.BtnCalcul.Name = "BtnCalcul"
        Me.BtnCalcul.Size = New System.Drawing.Size(120, 23)
        Me.BtnCalcul.TabIndex = 1
        Me.BtnCalcul.Text = "Calcul"
        Me.ToolTip1.SetToolTip(Me.BtnCalcul, "Cliquez sur le bouton pour lancer le calcul")
        Me.BtnCalcul.UseVisualStyleBackColor = True
        '
        'BtnCharger
        '
        Me.BtnCharger.Image = My.Resources.Resources.Ouvrir
        Me.BtnCharger.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCharger.Location = New System.Drawing.Point(16, 648)
        Me.BtnCharger.Name = "BtnCharger"
        Me.BtnCharger.Size = New System.Drawing.Size(140, 23)
        Me.BtnCharger.TabIndex = 2
        Me.BtnCharger.Text = "      Charger l'affaire ..."
        Me.ToolTip1.SetToolTip(Me.BtnCharger, "Charger les paramètres de l'affaire")
        Me.BtnCharger.UseVisualStyleBackColor = True
        '
        'BtnSauvegarder
        '
        Me.BtnSauvegarder.Image = My.Resources.Resources.data
        Me.BtnSauvegarder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSauvegarder.Location = New System.Drawing.Point(162, 648)
        Me.BtnSauvegarder.Name = "BtnSauvegarder"
        Me.BtnSauvegarder.Size = New System.Drawing.Size(140, 23)
        Me.BtnSauvegarder.TabIndex = 3
        Me.BtnSauvegarder.Text = "Sauvegarder l'affaire ..."
        Me.BtnSauvegarder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.BtnSauvegarder, "Enregistrer les paramètres de l'affaire")
        Me.BtnSauvegarder.UseVisualStyleBackColor = True
        '
        'BtnReinitialiser
        '
        Me.BtnReinitialiser.Image = My.Resources.Resources.delete
        Me.BtnReinitialiser.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnReinitialiser.Location = New System.Drawing.Point(474, 648)
        Me.BtnReinitialiser.Name = "BtnReinitialiser"
        Me.BtnReinitialiser.Size = New System.Drawing.Size(120, 23)
        Me.BtnReinitialiser.TabIndex = 4
        Me.BtnReinitialiser.Text = "Réinitialiser"
        Me.ToolTip1.SetToolTip(Me.BtnReinitialiser, "Cliquez pour ré-initialiser les variables et pouvoir lancer un nouveau calcul")
        Me.BtnReinitialiser.UseVisualStyleBackColor = True
        '
        'BtnNotedeCalcul
        '
        Me.BtnNotedeCalcul.Image = My.Resources.Resources.pda_write
        Me.BtnNotedeCalcul.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnNotedeCalcul.Location = New System.Drawing.Point(726, 648)
        Me.BtnNotedeCalcul.Name = "BtnNotedeCalcul"
        Me.BtnNotedeCalcul.Size = New System.Drawing.Size(210, 23)
        Me.BtnNotedeCalcul.TabIndex = 5
        Me.BtnNotedeCalcul.Text = "     Afficher la dernière note de calcul"
        Me.ToolTip1.SetToolTip(Me.BtnNotedeCalcul, "Cliquez pour afficher la dernière note de calcul")
        Me.BtnNotedeCalcul.UseVisualStyleBackColor = True
        Me.BtnNotedeCalcul.Visible = False
        '
        'BtnConfig
        '
        Me.BtnConfig.Location = New System.Drawing.Point(348, 648)
        Me.BtnConfig.Name = "BtnConfig"
        Me.BtnConfig.Size = New System.Drawing.Size(120, 23)
        Me.BtnConfig.TabIndex = 6
        Me.BtnConfig.Text = "Configuration"
        Me.BtnConfig.UseVisualStyleBackColor = True
        '
        'frmPieu_Terrain_Penetro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(952, 683)
        Me.Controls.Add(Me.BtnConfig)
        Me.Controls.Add(Me.BtnNotedeCalcul)
        Me.Controls.Add(Me.BtnReinitialiser)
        Me.Controls.Add(Me.BtnSauvegarder)
        Me.Controls.Add(Me.BtnCharger)
        Me.Controls.Add(Me.BtnCalcul)
        Me.Controls.Add(Me.TC1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPieu_Terrain_Penetro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pieu_Terrain_Penetro"
        Me.TC1.ResumeLayout(False)
        Me.Pieu.ResumeLayout(False)
        Me.Pieu.PerformLayout()
        Me.GEffetdeGroupe.ResumeLayout(False)
        Me.GEffetdeGroupe.PerformLayout()
        CType(Me.Pb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GbCotes.ResumeLayout(False)
        Me.GbCotes.PerformLayout()
        Me.SondageProcedurePieuModele.ResumeLayout(False)
        Me.SondageProcedurePieuModele.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DgvLithologie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvCouches, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SondageProcedureModeleTerrain.ResumeLayout(False)
        Me.SondageProcedureModeleTerrain.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DgvLithologieModTerrain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvCoucheModTerrain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
