Partial Class frmDonnees
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDonnees))
        Me.dgvVue = New System.Windows.Forms.DataGridView()
        Me.rtfDonnees = New System.Windows.Forms.RichTextBox()
        Me.rtfRequete = New System.Windows.Forms.RichTextBox()
        Me.cboVersions = New System.Windows.Forms.ComboBox()
        Me.cboCorpus = New System.Windows.Forms.ComboBox()
        Me.txtLivres = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtExclure = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMot = New System.Windows.Forms.TextBox()
        Me.lblMorpho = New System.Windows.Forms.Label()
        Me.txtMorfo = New System.Windows.Forms.TextBox()
        Me.btnAND = New System.Windows.Forms.Button()
        Me.btnOR = New System.Windows.Forms.Button()
        Me.btnPO = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnBetween = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLivre = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtChapitre = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtVerset = New System.Windows.Forms.TextBox()
        Me.btnInferieur = New System.Windows.Forms.Button()
        Me.btnNOT = New System.Windows.Forms.Button()
        Me.btnSuperieur = New System.Windows.Forms.Button()
        Me.sbInfo = New System.Windows.Forms.StatusStrip()
        Me.lblInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.chkCasse = New System.Windows.Forms.CheckBox()
        Me.lblHebreu = New System.Windows.Forms.Label()
        Me.btnEgal = New System.Windows.Forms.Button()
        Me.btnDifferent = New System.Windows.Forms.Button()
        Me.lblGrec = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OuvrirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistoriqueRécentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnHisto = New System.Windows.Forms.Button()
        Me.btnClipboard = New System.Windows.Forms.Button()
        Me.btnStats = New System.Windows.Forms.Button()
        Me.btnAjoutVerset = New System.Windows.Forms.Button()
        Me.btnAjoutChapitre = New System.Windows.Forms.Button()
        Me.btnAjoutLivre = New System.Windows.Forms.Button()
        Me.btnMorpho = New System.Windows.Forms.Button()
        Me.btnListeLivres = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRechercher = New System.Windows.Forms.Button()
        Me.btnRegex = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.dgvVue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbInfo.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvVue
        '
        Me.dgvVue.AllowUserToAddRows = False
        Me.dgvVue.AllowUserToDeleteRows = False
        Me.dgvVue.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVue.Location = New System.Drawing.Point(851, 427)
        Me.dgvVue.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvVue.Name = "dgvVue"
        Me.dgvVue.ReadOnly = True
        Me.dgvVue.Size = New System.Drawing.Size(796, 336)
        Me.dgvVue.TabIndex = 0
        Me.dgvVue.Visible = False
        '
        'rtfDonnees
        '
        Me.rtfDonnees.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtfDonnees.Location = New System.Drawing.Point(16, 372)
        Me.rtfDonnees.Margin = New System.Windows.Forms.Padding(4)
        Me.rtfDonnees.Name = "rtfDonnees"
        Me.rtfDonnees.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtfDonnees.Size = New System.Drawing.Size(1428, 360)
        Me.rtfDonnees.TabIndex = 15
        Me.rtfDonnees.Text = ""
        '
        'rtfRequete
        '
        Me.rtfRequete.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtfRequete.Location = New System.Drawing.Point(68, 266)
        Me.rtfRequete.Margin = New System.Windows.Forms.Padding(4)
        Me.rtfRequete.Name = "rtfRequete"
        Me.rtfRequete.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtfRequete.Size = New System.Drawing.Size(1264, 98)
        Me.rtfRequete.TabIndex = 5
        Me.rtfRequete.Text = ""
        '
        'cboVersions
        '
        Me.cboVersions.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboVersions.FormattingEnabled = True
        Me.cboVersions.Items.AddRange(New Object() {"Biblia Hebraica Stuttgartensia (BHS)", "BHS non vocalisée (TM)", "Nestle-Aland, 27e ed. (NA27)", "NA27 sans accents (NAU)", "NA27 avec transcriptions (NTT)", "Septante (LXX)", "Septante sans accents (LXU)", "Louis Segond (LSG)", "Louis Segond avec numéros Strong (LGS)", "Pères apostoliques grecs (APF)", "Flavius Josèphe (JOS)", "Philon d'Alexandrie (PHI)", "Pseudépigraphes grecs de l'AT (OTP)", "Vulgate (VUL)", "Traduction du Monde Nouveau (TMN)", "Bible de Jérusalem (JER)", "Traduction OEcuménique de la Bible (TOB)", "Nouvelle Bible Segond (NBS)", "-----", "Dérivés grecs", "Synonymes grecs", "Champs sémantiques grecs", "Dérivés hébreux", "Champs sémantiques hébreux"})
        Me.cboVersions.Location = New System.Drawing.Point(12, 38)
        Me.cboVersions.Margin = New System.Windows.Forms.Padding(4)
        Me.cboVersions.Name = "cboVersions"
        Me.cboVersions.Size = New System.Drawing.Size(395, 32)
        Me.cboVersions.TabIndex = 0
        '
        'cboCorpus
        '
        Me.cboCorpus.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCorpus.FormattingEnabled = True
        Me.cboCorpus.Items.AddRange(New Object() {"Pentateuque", "Livres historiques", "Livres poétiques", "Grands prophètes", "12 petits prophètes", "Évangiles", "Actes", "Corpus paulinien", "Épîtres catholiques", "Révélation"})
        Me.cboCorpus.Location = New System.Drawing.Point(16, 111)
        Me.cboCorpus.Margin = New System.Windows.Forms.Padding(4)
        Me.cboCorpus.Name = "cboCorpus"
        Me.cboCorpus.Size = New System.Drawing.Size(391, 32)
        Me.cboCorpus.TabIndex = 1
        '
        'txtLivres
        '
        Me.txtLivres.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLivres.Location = New System.Drawing.Point(12, 196)
        Me.txtLivres.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLivres.Multiline = True
        Me.txtLivres.Name = "txtLivres"
        Me.txtLivres.Size = New System.Drawing.Size(395, 62)
        Me.txtLivres.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(16, 169)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(187, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Livre(s) à consulter"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(16, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(205, 24)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Choisissez un module"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(472, 165)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(167, 24)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Exclure un terme"
        '
        'txtExclure
        '
        Me.txtExclure.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExclure.Location = New System.Drawing.Point(477, 192)
        Me.txtExclure.Margin = New System.Windows.Forms.Padding(4)
        Me.txtExclure.Multiline = True
        Me.txtExclure.Name = "txtExclure"
        Me.txtExclure.Size = New System.Drawing.Size(364, 32)
        Me.txtExclure.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(16, 84)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(201, 24)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Choisissez un corpus"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(472, 11)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(149, 24)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Ajouter un mot"
        '
        'txtMot
        '
        Me.txtMot.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(477, 38)
        Me.txtMot.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMot.Multiline = True
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(364, 32)
        Me.txtMot.TabIndex = 2
        '
        'lblMorpho
        '
        Me.lblMorpho.AutoSize = True
        Me.lblMorpho.Enabled = False
        Me.lblMorpho.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMorpho.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.lblMorpho.Location = New System.Drawing.Point(472, 81)
        Me.lblMorpho.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMorpho.Name = "lblMorpho"
        Me.lblMorpho.Size = New System.Drawing.Size(316, 24)
        Me.lblMorpho.TabIndex = 15
        Me.lblMorpho.Text = "Ajouter un mot avec morphologie"
        '
        'txtMorfo
        '
        Me.txtMorfo.Enabled = False
        Me.txtMorfo.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMorfo.Location = New System.Drawing.Point(477, 108)
        Me.txtMorfo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMorfo.Multiline = True
        Me.txtMorfo.Name = "txtMorfo"
        Me.txtMorfo.Size = New System.Drawing.Size(364, 32)
        Me.txtMorfo.TabIndex = 14
        '
        'btnAND
        '
        Me.btnAND.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAND.Location = New System.Drawing.Point(935, 160)
        Me.btnAND.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAND.Name = "btnAND"
        Me.btnAND.Size = New System.Drawing.Size(100, 28)
        Me.btnAND.TabIndex = 20
        Me.btnAND.Text = "ET"
        Me.btnAND.UseVisualStyleBackColor = True
        '
        'btnOR
        '
        Me.btnOR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOR.Location = New System.Drawing.Point(935, 196)
        Me.btnOR.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOR.Name = "btnOR"
        Me.btnOR.Size = New System.Drawing.Size(100, 28)
        Me.btnOR.TabIndex = 21
        Me.btnOR.Text = "OU"
        Me.btnOR.UseVisualStyleBackColor = True
        '
        'btnPO
        '
        Me.btnPO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPO.Location = New System.Drawing.Point(935, 47)
        Me.btnPO.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPO.Name = "btnPO"
        Me.btnPO.Size = New System.Drawing.Size(100, 28)
        Me.btnPO.TabIndex = 22
        Me.btnPO.Text = "("
        Me.btnPO.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(1043, 47)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 28)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = ")"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(929, 12)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 24)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Opérateurs"
        '
        'btnBetween
        '
        Me.btnBetween.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBetween.Location = New System.Drawing.Point(1043, 197)
        Me.btnBetween.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBetween.Name = "btnBetween"
        Me.btnBetween.Size = New System.Drawing.Size(100, 28)
        Me.btnBetween.TabIndex = 25
        Me.btnBetween.Text = "ENTRE"
        Me.btnBetween.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(1165, 12)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 24)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Livre"
        '
        'txtLivre
        '
        Me.txtLivre.AutoCompleteCustomSource.AddRange(New String() {"Genèse", "Exode", "Lévitique", "Nombres", "Deutéronome", "Josué", "Juges", "Ruth", "1 Samuel", "2 Samuel", "1 Rois", "2 Rois", "1 Chroniques", "2 Chroniques", "Esdras", "Néhémie", "Esther", "Job", "Psaumes", "Proverbes", "Ecclésiaste", "Cantique des cantiques", "Esaïe", "Jérémie", "Lamentations", "Ezéchiel", "Daniel", "Osée", "Joël", "Amos", "Abdias", "Jonas", "Michée", "Habaquq", "Sophonie", "Aggée", "Nahoum", "Zacharie", "Malachie", "Matthieu", "Marc", "Luc", "Jean", "Actes", "Romains", "1 Corinthiens", "2 Corinthiens", "Galates", "Ephésiens", "Philippiens", "Colossiens", "1 Thessaloniciens", "2 Thessaloniciens", "1 Timothée", "2 Timothée", "Tite", "Philémon", "Hébreux", "Jacques", "1 Pierre", "2 Pierre", "1 Jean", "2 Jean", "3 Jean", "Jude", "Révélation"})
        Me.txtLivre.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtLivre.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtLivre.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLivre.Location = New System.Drawing.Point(1171, 39)
        Me.txtLivre.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLivre.Multiline = True
        Me.txtLivre.Name = "txtLivre"
        Me.txtLivre.Size = New System.Drawing.Size(237, 32)
        Me.txtLivre.TabIndex = 26
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(1165, 85)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 24)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Chapitre"
        '
        'txtChapitre
        '
        Me.txtChapitre.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChapitre.Location = New System.Drawing.Point(1171, 112)
        Me.txtChapitre.Margin = New System.Windows.Forms.Padding(4)
        Me.txtChapitre.Multiline = True
        Me.txtChapitre.Name = "txtChapitre"
        Me.txtChapitre.Size = New System.Drawing.Size(237, 32)
        Me.txtChapitre.TabIndex = 29
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(1165, 170)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 24)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Verset"
        '
        'txtVerset
        '
        Me.txtVerset.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVerset.Location = New System.Drawing.Point(1171, 197)
        Me.txtVerset.Margin = New System.Windows.Forms.Padding(4)
        Me.txtVerset.Multiline = True
        Me.txtVerset.Name = "txtVerset"
        Me.txtVerset.Size = New System.Drawing.Size(237, 32)
        Me.txtVerset.TabIndex = 32
        '
        'btnInferieur
        '
        Me.btnInferieur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInferieur.Location = New System.Drawing.Point(1043, 117)
        Me.btnInferieur.Margin = New System.Windows.Forms.Padding(4)
        Me.btnInferieur.Name = "btnInferieur"
        Me.btnInferieur.Size = New System.Drawing.Size(100, 28)
        Me.btnInferieur.TabIndex = 35
        Me.btnInferieur.Text = ">"
        Me.btnInferieur.UseVisualStyleBackColor = True
        '
        'btnNOT
        '
        Me.btnNOT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNOT.Location = New System.Drawing.Point(1043, 160)
        Me.btnNOT.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNOT.Name = "btnNOT"
        Me.btnNOT.Size = New System.Drawing.Size(100, 28)
        Me.btnNOT.TabIndex = 36
        Me.btnNOT.Text = "PAS"
        Me.btnNOT.UseVisualStyleBackColor = True
        '
        'btnSuperieur
        '
        Me.btnSuperieur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSuperieur.Location = New System.Drawing.Point(935, 117)
        Me.btnSuperieur.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSuperieur.Name = "btnSuperieur"
        Me.btnSuperieur.Size = New System.Drawing.Size(100, 28)
        Me.btnSuperieur.TabIndex = 37
        Me.btnSuperieur.Text = "<"
        Me.btnSuperieur.UseVisualStyleBackColor = True
        '
        'sbInfo
        '
        Me.sbInfo.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.sbInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblInfo})
        Me.sbInfo.Location = New System.Drawing.Point(0, 734)
        Me.sbInfo.Name = "sbInfo"
        Me.sbInfo.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.sbInfo.Size = New System.Drawing.Size(1451, 25)
        Me.sbInfo.TabIndex = 38
        Me.sbInfo.Text = "StatusStrip1"
        '
        'lblInfo
        '
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(103, 20)
        Me.lblInfo.Text = "Opérateur : ET"
        '
        'chkCasse
        '
        Me.chkCasse.AutoSize = True
        Me.chkCasse.Location = New System.Drawing.Point(480, 233)
        Me.chkCasse.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCasse.Name = "chkCasse"
        Me.chkCasse.Size = New System.Drawing.Size(151, 21)
        Me.chkCasse.TabIndex = 39
        Me.chkCasse.Text = "Respecter la casse"
        Me.chkCasse.UseVisualStyleBackColor = True
        Me.chkCasse.Visible = False
        '
        'lblHebreu
        '
        Me.lblHebreu.AutoSize = True
        Me.lblHebreu.Font = New System.Drawing.Font("SBL Hebrew", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHebreu.Location = New System.Drawing.Point(816, 75)
        Me.lblHebreu.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHebreu.Name = "lblHebreu"
        Me.lblHebreu.Size = New System.Drawing.Size(26, 29)
        Me.lblHebreu.TabIndex = 41
        Me.lblHebreu.Text = "א"
        Me.lblHebreu.Visible = False
        '
        'btnEgal
        '
        Me.btnEgal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEgal.Location = New System.Drawing.Point(935, 82)
        Me.btnEgal.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEgal.Name = "btnEgal"
        Me.btnEgal.Size = New System.Drawing.Size(100, 28)
        Me.btnEgal.TabIndex = 42
        Me.btnEgal.Text = "="
        Me.btnEgal.UseVisualStyleBackColor = True
        '
        'btnDifferent
        '
        Me.btnDifferent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDifferent.Location = New System.Drawing.Point(1043, 82)
        Me.btnDifferent.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDifferent.Name = "btnDifferent"
        Me.btnDifferent.Size = New System.Drawing.Size(100, 27)
        Me.btnDifferent.TabIndex = 43
        Me.btnDifferent.Text = "<>"
        Me.btnDifferent.UseVisualStyleBackColor = True
        '
        'lblGrec
        '
        Me.lblGrec.AutoSize = True
        Me.lblGrec.Font = New System.Drawing.Font("SBL Hebrew", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrec.Location = New System.Drawing.Point(816, 75)
        Me.lblGrec.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblGrec.Name = "lblGrec"
        Me.lblGrec.Size = New System.Drawing.Size(25, 29)
        Me.lblGrec.TabIndex = 44
        Me.lblGrec.Text = "α"
        Me.lblGrec.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OuvrirToolStripMenuItem, Me.HistoriqueRécentToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(206, 56)
        '
        'OuvrirToolStripMenuItem
        '
        Me.OuvrirToolStripMenuItem.Image = My.Resources.Resources.onebit_13
        Me.OuvrirToolStripMenuItem.Name = "OuvrirToolStripMenuItem"
        Me.OuvrirToolStripMenuItem.Size = New System.Drawing.Size(205, 26)
        Me.OuvrirToolStripMenuItem.Text = "Ouvrir..."
        '
        'HistoriqueRécentToolStripMenuItem
        '
        Me.HistoriqueRécentToolStripMenuItem.Image = CType(resources.GetObject("HistoriqueRécentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HistoriqueRécentToolStripMenuItem.Name = "HistoriqueRécentToolStripMenuItem"
        Me.HistoriqueRécentToolStripMenuItem.Size = New System.Drawing.Size(205, 26)
        Me.HistoriqueRécentToolStripMenuItem.Text = "Historique récent..."
        '
        'btnSave
        '
        Me.btnSave.Enabled = False
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(1341, 266)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(48, 46)
        Me.btnSave.TabIndex = 48
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnHisto
        '
        Me.btnHisto.ContextMenuStrip = Me.ContextMenuStrip1
        Me.btnHisto.Image = CType(resources.GetObject("btnHisto.Image"), System.Drawing.Image)
        Me.btnHisto.Location = New System.Drawing.Point(1341, 319)
        Me.btnHisto.Margin = New System.Windows.Forms.Padding(4)
        Me.btnHisto.Name = "btnHisto"
        Me.btnHisto.Size = New System.Drawing.Size(48, 46)
        Me.btnHisto.TabIndex = 47
        Me.btnHisto.UseVisualStyleBackColor = True
        '
        'btnClipboard
        '
        Me.btnClipboard.Image = My.Resources.Resources.clipboard
        Me.btnClipboard.Location = New System.Drawing.Point(1397, 319)
        Me.btnClipboard.Margin = New System.Windows.Forms.Padding(4)
        Me.btnClipboard.Name = "btnClipboard"
        Me.btnClipboard.Size = New System.Drawing.Size(48, 46)
        Me.btnClipboard.TabIndex = 46
        Me.btnClipboard.UseVisualStyleBackColor = True
        '
        'btnStats
        '
        Me.btnStats.Image = My.Resources.Resources.Graph
        Me.btnStats.Location = New System.Drawing.Point(1397, 266)
        Me.btnStats.Margin = New System.Windows.Forms.Padding(4)
        Me.btnStats.Name = "btnStats"
        Me.btnStats.Size = New System.Drawing.Size(48, 46)
        Me.btnStats.TabIndex = 45
        Me.btnStats.UseVisualStyleBackColor = True
        '
        'btnAjoutVerset
        '
        Me.btnAjoutVerset.FlatAppearance.BorderSize = 0
        Me.btnAjoutVerset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAjoutVerset.Image = CType(resources.GetObject("btnAjoutVerset.Image"), System.Drawing.Image)
        Me.btnAjoutVerset.Location = New System.Drawing.Point(1417, 197)
        Me.btnAjoutVerset.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAjoutVerset.Name = "btnAjoutVerset"
        Me.btnAjoutVerset.Size = New System.Drawing.Size(31, 33)
        Me.btnAjoutVerset.TabIndex = 34
        Me.btnAjoutVerset.UseVisualStyleBackColor = True
        '
        'btnAjoutChapitre
        '
        Me.btnAjoutChapitre.FlatAppearance.BorderSize = 0
        Me.btnAjoutChapitre.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAjoutChapitre.Image = CType(resources.GetObject("btnAjoutChapitre.Image"), System.Drawing.Image)
        Me.btnAjoutChapitre.Location = New System.Drawing.Point(1417, 112)
        Me.btnAjoutChapitre.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAjoutChapitre.Name = "btnAjoutChapitre"
        Me.btnAjoutChapitre.Size = New System.Drawing.Size(31, 33)
        Me.btnAjoutChapitre.TabIndex = 31
        Me.btnAjoutChapitre.UseVisualStyleBackColor = True
        '
        'btnAjoutLivre
        '
        Me.btnAjoutLivre.FlatAppearance.BorderSize = 0
        Me.btnAjoutLivre.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAjoutLivre.Image = CType(resources.GetObject("btnAjoutLivre.Image"), System.Drawing.Image)
        Me.btnAjoutLivre.Location = New System.Drawing.Point(1417, 37)
        Me.btnAjoutLivre.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAjoutLivre.Name = "btnAjoutLivre"
        Me.btnAjoutLivre.Size = New System.Drawing.Size(31, 33)
        Me.btnAjoutLivre.TabIndex = 28
        Me.btnAjoutLivre.UseVisualStyleBackColor = True
        '
        'btnMorpho
        '
        Me.btnMorpho.FlatAppearance.BorderSize = 0
        Me.btnMorpho.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMorpho.Image = CType(resources.GetObject("btnMorpho.Image"), System.Drawing.Image)
        Me.btnMorpho.Location = New System.Drawing.Point(851, 107)
        Me.btnMorpho.Margin = New System.Windows.Forms.Padding(4)
        Me.btnMorpho.Name = "btnMorpho"
        Me.btnMorpho.Size = New System.Drawing.Size(31, 33)
        Me.btnMorpho.TabIndex = 19
        Me.btnMorpho.UseVisualStyleBackColor = True
        '
        'btnListeLivres
        '
        Me.btnListeLivres.FlatAppearance.BorderSize = 0
        Me.btnListeLivres.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnListeLivres.Image = CType(resources.GetObject("btnListeLivres.Image"), System.Drawing.Image)
        Me.btnListeLivres.Location = New System.Drawing.Point(416, 196)
        Me.btnListeLivres.Margin = New System.Windows.Forms.Padding(4)
        Me.btnListeLivres.Name = "btnListeLivres"
        Me.btnListeLivres.Size = New System.Drawing.Size(39, 33)
        Me.btnListeLivres.TabIndex = 18
        Me.btnListeLivres.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.FlatAppearance.BorderSize = 0
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.Location = New System.Drawing.Point(851, 191)
        Me.btnRemove.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(31, 33)
        Me.btnRemove.TabIndex = 17
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.FlatAppearance.BorderSize = 0
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(851, 37)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(31, 33)
        Me.btnAdd.TabIndex = 16
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRechercher
        '
        Me.btnRechercher.Image = My.Resources.Resources.find
        Me.btnRechercher.Location = New System.Drawing.Point(16, 266)
        Me.btnRechercher.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRechercher.Name = "btnRechercher"
        Me.btnRechercher.Size = New System.Drawing.Size(44, 98)
        Me.btnRechercher.TabIndex = 10
        Me.btnRechercher.UseVisualStyleBackColor = True
        '
        'btnRegex
        '
        Me.btnRegex.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRegex.Location = New System.Drawing.Point(1043, 228)
        Me.btnRegex.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRegex.Name = "btnRegex"
        Me.btnRegex.Size = New System.Drawing.Size(100, 28)
        Me.btnRegex.TabIndex = 49
        Me.btnRegex.Text = "REGEXP"
        Me.btnRegex.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(935, 228)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 28)
        Me.Button1.TabIndex = 50
        Me.Button1.Text = "ALL"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmDonnees
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1451, 759)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnRegex)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnHisto)
        Me.Controls.Add(Me.btnClipboard)
        Me.Controls.Add(Me.btnStats)
        Me.Controls.Add(Me.lblGrec)
        Me.Controls.Add(Me.btnDifferent)
        Me.Controls.Add(Me.btnEgal)
        Me.Controls.Add(Me.lblHebreu)
        Me.Controls.Add(Me.chkCasse)
        Me.Controls.Add(Me.sbInfo)
        Me.Controls.Add(Me.btnSuperieur)
        Me.Controls.Add(Me.btnNOT)
        Me.Controls.Add(Me.btnInferieur)
        Me.Controls.Add(Me.btnAjoutVerset)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtVerset)
        Me.Controls.Add(Me.btnAjoutChapitre)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtChapitre)
        Me.Controls.Add(Me.btnAjoutLivre)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtLivre)
        Me.Controls.Add(Me.btnBetween)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.btnPO)
        Me.Controls.Add(Me.btnOR)
        Me.Controls.Add(Me.btnAND)
        Me.Controls.Add(Me.btnMorpho)
        Me.Controls.Add(Me.btnListeLivres)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblMorpho)
        Me.Controls.Add(Me.txtMorfo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMot)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnRechercher)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtExclure)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtLivres)
        Me.Controls.Add(Me.cboCorpus)
        Me.Controls.Add(Me.cboVersions)
        Me.Controls.Add(Me.rtfRequete)
        Me.Controls.Add(Me.rtfDonnees)
        Me.Controls.Add(Me.dgvVue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "frmDonnees"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Request Builder"
        CType(Me.dgvVue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbInfo.ResumeLayout(False)
        Me.sbInfo.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
