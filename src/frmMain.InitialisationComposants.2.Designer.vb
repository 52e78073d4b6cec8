Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.BibliothèqueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SynopseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParallèlesSamuelChroniquesRoisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertisseurUnicodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DictionnaireDeGrecBibliqueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrecAncienGrecBibliqueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HébreuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LatinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FrançaisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutresLanguesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EncyclopédiesBibliquesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InterlinearParserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RootToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirUnModuleUnboundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirUnModuleXMLDeZefaniaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConcepteurDeBaseDeDonnéesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirMorphologieZefaniaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExporterUnModuleVersLogosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirUnModuleTheWordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TempToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConcordanceLemmatiqueGrecToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Temp2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CréerUnTamponDeRéférencestitresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OuvrirDonnéesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirUneVersionEnSQLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirUneVersionEnTXTTabuléToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertirUneVersionEnCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TempToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentationEnLigneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VérifierLesMisesÀJourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AfficherLaDernièreErreurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AfficherLeFichierDévénementsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.btnReplace = New System.Windows.Forms.ToolStripButton()
        Me.btnSearchConcordance = New System.Windows.Forms.ToolStripButton()
        Me.btnInfoContextuelles = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.btnCommentaires = New System.Windows.Forms.ToolStripButton()
        Me.btnVersionsFR = New System.Windows.Forms.ToolStripButton()
        Me.btnVersionsAnciennes = New System.Windows.Forms.ToolStripButton()
        Me.btnRequete = New System.Windows.Forms.ToolStripButton()
        Me.btnTSK = New System.Windows.Forms.ToolStripButton()
        Me.btnThemes = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnStats = New System.Windows.Forms.ToolStripButton()
        Me.btnAtlas = New System.Windows.Forms.ToolStripButton()
        Me.btnPersonnages = New System.Windows.Forms.ToolStripButton()
        Me.btnVisuels = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTileHorizontal = New System.Windows.Forms.ToolStripButton()
        Me.btnTileVertical = New System.Windows.Forms.ToolStripButton()
        Me.btnTileCascade = New System.Windows.Forms.ToolStripButton()
        Me.btnFermerFenetres = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOptions = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.txtMotSurvole = New System.Windows.Forms.ToolStripTextBox()
        Me.btnQuitterApplication = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.txtInfosLangue = New System.Windows.Forms.ToolStripTextBox()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.Info = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Infos2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cboLivres = New System.Windows.Forms.ToolStripComboBox()
        Me.txtChapitre = New System.Windows.Forms.ToolStripTextBox()
        Me.txtVerset = New System.Windows.Forms.ToolStripTextBox()
        Me.btnGo = New System.Windows.Forms.ToolStripButton()
        Me.btnVersetPrecedent = New System.Windows.Forms.ToolStripButton()
        Me.btnVersetSuivant = New System.Windows.Forms.ToolStripButton()
        Me.txtVersion = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnMethodeConcordance = New System.Windows.Forms.ToolStripButton()
        Me.txtConcordance = New System.Windows.Forms.ToolStripTextBox()
        Me.btnConcordance = New System.Windows.Forms.ToolStripButton()
        Me.bgw_MAJ = New System.ComponentModel.BackgroundWorker()
        Me.bgw_MAJ_Load = New System.ComponentModel.BackgroundWorker()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.bgw_Exegese = New System.ComponentModel.BackgroundWorker()
        Me.bgw_IC = New System.ComponentModel.BackgroundWorker()
        Me.pctVersion = New System.Windows.Forms.PictureBox()
        Me.timer_ic = New System.Windows.Forms.Timer(Me.components)
        Me.bgw_Commentaires = New System.ComponentModel.BackgroundWorker()
        Me.bgw_TSK = New System.ComponentModel.BackgroundWorker()
        Me.bgw_TMB = New System.ComponentModel.BackgroundWorker()
        Me.bgw_VVF = New System.ComponentModel.BackgroundWorker()
        Me.bgw_VA = New System.ComponentModel.BackgroundWorker()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.pctVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ToolsMenu, Me.EditMenu, Me.WindowsMenu, Me.ViewMenu, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip.Size = New System.Drawing.Size(1837, 28)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(64, 24)
        Me.FileMenu.Text = "&Fichier"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = My.Resources.Resources.paperadd
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.NewToolStripMenuItem.Text = "&Nouveau"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = My.Resources.Resources.onebit_13
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.OpenToolStripMenuItem.Text = "&Ouvrir"
        Me.OpenToolStripMenuItem.Visible = False
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = My.Resources.Resources.onebit_11
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.SaveToolStripMenuItem.Text = "&Enregistrer sous..."
        Me.SaveToolStripMenuItem.Visible = False
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.PrintToolStripMenuItem.Text = "&Imprimer"
        Me.PrintToolStripMenuItem.Visible = False
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Image = CType(resources.GetObject("PrintPreviewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.PrintPreviewToolStripMenuItem.Text = "Aperçu a&vant impression"
        Me.PrintPreviewToolStripMenuItem.Visible = False
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = My.Resources.Resources.onebit_35
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.ExitToolStripMenuItem.Text = "&Quitter"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BibliothèqueToolStripMenuItem, Me.SynopseToolStripMenuItem, Me.ParallèlesSamuelChroniquesRoisToolStripMenuItem, Me.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem, Me.ConvertisseurUnicodeToolStripMenuItem, Me.DictionnaireDeGrecBibliqueToolStripMenuItem, Me.EncyclopédiesBibliquesToolStripMenuItem, Me.InterlinearParserToolStripMenuItem, Me.RootToolStripMenuItem, Me.ConvertirUnModuleUnboundToolStripMenuItem, Me.ConvertirUnModuleXMLDeZefaniaToolStripMenuItem, Me.ConcepteurDeBaseDeDonnéesToolStripMenuItem, Me.ConvertirMorphologieZefaniaToolStripMenuItem, Me.ExporterUnModuleVersLogosToolStripMenuItem, Me.ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem, Me.ConvertirUnModuleTheWordToolStripMenuItem, Me.ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem, Me.TempToolStripMenuItem, Me.ConcordanceLemmatiqueGrecToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.Temp2ToolStripMenuItem, Me.CréerUnTamponDeRéférencestitresToolStripMenuItem, Me.OuvrirDonnéesToolStripMenuItem, Me.ConvertirUneVersionEnSQLToolStripMenuItem, Me.ConvertirUneVersionEnTXTTabuléToolStripMenuItem, Me.ConvertirUneVersionEnCSVToolStripMenuItem, Me.TempToolStripMenuItem1})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Size = New System.Drawing.Size(59, 24)
        Me.ToolsMenu.Text = "&Outils"
        '
        'BibliothèqueToolStripMenuItem
        '
        Me.BibliothèqueToolStripMenuItem.Image = CType(resources.GetObject("BibliothèqueToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BibliothèqueToolStripMenuItem.Name = "BibliothèqueToolStripMenuItem"
        Me.BibliothèqueToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.BibliothèqueToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.BibliothèqueToolStripMenuItem.Text = "Bibliothèque"
        '
        'SynopseToolStripMenuItem
        '
        Me.SynopseToolStripMenuItem.Image = CType(resources.GetObject("SynopseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SynopseToolStripMenuItem.Name = "SynopseToolStripMenuItem"
        Me.SynopseToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.SynopseToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.SynopseToolStripMenuItem.Text = "Synopse"
        '
        'ParallèlesSamuelChroniquesRoisToolStripMenuItem
        '
        Me.ParallèlesSamuelChroniquesRoisToolStripMenuItem.Image = CType(resources.GetObject("ParallèlesSamuelChroniquesRoisToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ParallèlesSamuelChroniquesRoisToolStripMenuItem.Name = "ParallèlesSamuelChroniquesRoisToolStripMenuItem"
        Me.ParallèlesSamuelChroniquesRoisToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ParallèlesSamuelChroniquesRoisToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ParallèlesSamuelChroniquesRoisToolStripMenuItem.Text = "Parallèles Samuel, Chroniques, Rois"
        '
        'CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem
        '
        Me.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem.Image = CType(resources.GetObject("CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem.Name = "CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem"
        Me.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem.Text = "Citations Bibliques (AT/NT)"
        '
        'ConvertisseurUnicodeToolStripMenuItem
        '
        Me.ConvertisseurUnicodeToolStripMenuItem.Image = My.Resources.Resources.key
        Me.ConvertisseurUnicodeToolStripMenuItem.Name = "ConvertisseurUnicodeToolStripMenuItem"
        Me.ConvertisseurUnicodeToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertisseurUnicodeToolStripMenuItem.Text = "Convertisseur Unicode"
        '
        'DictionnaireDeGrecBibliqueToolStripMenuItem
        '
        Me.DictionnaireDeGrecBibliqueToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GrecAncienGrecBibliqueToolStripMenuItem, Me.HébreuToolStripMenuItem, Me.LatinToolStripMenuItem, Me.FrançaisToolStripMenuItem, Me.AutresLanguesToolStripMenuItem})
        Me.DictionnaireDeGrecBibliqueToolStripMenuItem.Image = My.Resources.Resources.c3
        Me.DictionnaireDeGrecBibliqueToolStripMenuItem.Name = "DictionnaireDeGrecBibliqueToolStripMenuItem"
        Me.DictionnaireDeGrecBibliqueToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.DictionnaireDeGrecBibliqueToolStripMenuItem.Text = "Dictionnaires"
        '
        'GrecAncienGrecBibliqueToolStripMenuItem
        '
        Me.GrecAncienGrecBibliqueToolStripMenuItem.Image = CType(resources.GetObject("GrecAncienGrecBibliqueToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GrecAncienGrecBibliqueToolStripMenuItem.Name = "GrecAncienGrecBibliqueToolStripMenuItem"
        Me.GrecAncienGrecBibliqueToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.GrecAncienGrecBibliqueToolStripMenuItem.Size = New System.Drawing.Size(311, 26)
        Me.GrecAncienGrecBibliqueToolStripMenuItem.Text = "Grec Ancien, Grec Biblique"
        '
        'HébreuToolStripMenuItem
        '
        Me.HébreuToolStripMenuItem.Image = CType(resources.GetObject("HébreuToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HébreuToolStripMenuItem.Name = "HébreuToolStripMenuItem"
        Me.HébreuToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HébreuToolStripMenuItem.Size = New System.Drawing.Size(311, 26)
        Me.HébreuToolStripMenuItem.Text = "Hébreu"
        '
        'LatinToolStripMenuItem
        '
        Me.LatinToolStripMenuItem.Image = CType(resources.GetObject("LatinToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LatinToolStripMenuItem.Name = "LatinToolStripMenuItem"
        Me.LatinToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.LatinToolStripMenuItem.Size = New System.Drawing.Size(311, 26)
        Me.LatinToolStripMenuItem.Text = "Latin"
        '
        'FrançaisToolStripMenuItem
        '
        Me.FrançaisToolStripMenuItem.Image = CType(resources.GetObject("FrançaisToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FrançaisToolStripMenuItem.Name = "FrançaisToolStripMenuItem"
        Me.FrançaisToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FrançaisToolStripMenuItem.Size = New System.Drawing.Size(311, 26)
        Me.FrançaisToolStripMenuItem.Text = "Français"
        '
        'AutresLanguesToolStripMenuItem
        '
        Me.AutresLanguesToolStripMenuItem.Image = CType(resources.GetObject("AutresLanguesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AutresLanguesToolStripMenuItem.Name = "AutresLanguesToolStripMenuItem"
        Me.AutresLanguesToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.AutresLanguesToolStripMenuItem.Size = New System.Drawing.Size(311, 26)
        Me.AutresLanguesToolStripMenuItem.Text = "Autres langues"
        '
        'EncyclopédiesBibliquesToolStripMenuItem
        '
        Me.EncyclopédiesBibliquesToolStripMenuItem.Image = CType(resources.GetObject("EncyclopédiesBibliquesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EncyclopédiesBibliquesToolStripMenuItem.Name = "EncyclopédiesBibliquesToolStripMenuItem"
        Me.EncyclopédiesBibliquesToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.EncyclopédiesBibliquesToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.EncyclopédiesBibliquesToolStripMenuItem.Text = "Encyclopédies Bibliques"
        '
        'InterlinearParserToolStripMenuItem
        '
        Me.InterlinearParserToolStripMenuItem.Image = CType(resources.GetObject("InterlinearParserToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InterlinearParserToolStripMenuItem.Name = "InterlinearParserToolStripMenuItem"
        Me.InterlinearParserToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.InterlinearParserToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.InterlinearParserToolStripMenuItem.Text = "Interlinear Parser"
        '
        'RootToolStripMenuItem
        '
        Me.RootToolStripMenuItem.Image = CType(resources.GetObject("RootToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RootToolStripMenuItem.Name = "RootToolStripMenuItem"
        Me.RootToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.RootToolStripMenuItem.Text = "Root Finder"
        '
        'ConvertirUnModuleUnboundToolStripMenuItem
        '
        Me.ConvertirUnModuleUnboundToolStripMenuItem.Image = My.Resources.Resources.ub
        Me.ConvertirUnModuleUnboundToolStripMenuItem.Name = "ConvertirUnModuleUnboundToolStripMenuItem"
        Me.ConvertirUnModuleUnboundToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirUnModuleUnboundToolStripMenuItem.Text = "Convertir un module Unbound..."
        '
        'ConvertirUnModuleXMLDeZefaniaToolStripMenuItem
        '
        Me.ConvertirUnModuleXMLDeZefaniaToolStripMenuItem.Image = My.Resources.Resources.onebit_18
        Me.ConvertirUnModuleXMLDeZefaniaToolStripMenuItem.Name = "ConvertirUnModuleXMLDeZefaniaToolStripMenuItem"
        Me.ConvertirUnModuleXMLDeZefaniaToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirUnModuleXMLDeZefaniaToolStripMenuItem.Text = "Convertir un module XML de Zefania..."
        Me.ConvertirUnModuleXMLDeZefaniaToolStripMenuItem.Visible = False
        '
        'ConcepteurDeBaseDeDonnéesToolStripMenuItem
        '
        Me.ConcepteurDeBaseDeDonnéesToolStripMenuItem.Image = My.Resources.Resources.onebit_18
        Me.ConcepteurDeBaseDeDonnéesToolStripMenuItem.Name = "ConcepteurDeBaseDeDonnéesToolStripMenuItem"
        Me.ConcepteurDeBaseDeDonnéesToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConcepteurDeBaseDeDonnéesToolStripMenuItem.Text = "Concepteur de base de données..."
        Me.ConcepteurDeBaseDeDonnéesToolStripMenuItem.Visible = False
        '
        'ConvertirMorphologieZefaniaToolStripMenuItem
        '
        Me.ConvertirMorphologieZefaniaToolStripMenuItem.Image = My.Resources.Resources.onebit_21
        Me.ConvertirMorphologieZefaniaToolStripMenuItem.Name = "ConvertirMorphologieZefaniaToolStripMenuItem"
        Me.ConvertirMorphologieZefaniaToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirMorphologieZefaniaToolStripMenuItem.Text = "Convertir morphologie Zefania..."
        '
        'ExporterUnModuleVersLogosToolStripMenuItem
        '
        Me.ExporterUnModuleVersLogosToolStripMenuItem.Image = My.Resources.Resources.logos
        Me.ExporterUnModuleVersLogosToolStripMenuItem.Name = "ExporterUnModuleVersLogosToolStripMenuItem"
        Me.ExporterUnModuleVersLogosToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ExporterUnModuleVersLogosToolStripMenuItem.Text = "Exporter un module vers Logos..."
        '
        'ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem
        '
        Me.ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem.Name = "ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem"
        Me.ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem.Text = "Convertir un module BetaCode en Unicode"
        Me.ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem.Visible = False
        '
        'ConvertirUnModuleTheWordToolStripMenuItem
        '
        Me.ConvertirUnModuleTheWordToolStripMenuItem.Name = "ConvertirUnModuleTheWordToolStripMenuItem"
        Me.ConvertirUnModuleTheWordToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirUnModuleTheWordToolStripMenuItem.Text = "Convertir un module TheWord"
        Me.ConvertirUnModuleTheWordToolStripMenuItem.Visible = False
        '
        'ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem
        '
        Me.ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem.Name = "ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem"
        Me.ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem.Text = "Convertir un module Unicode en BetaCode"
        Me.ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem.Visible = False
        '
        'TempToolStripMenuItem
        '
        Me.TempToolStripMenuItem.Image = My.Resources.Resources.concordance_lemmatique
        Me.TempToolStripMenuItem.Name = "TempToolStripMenuItem"
        Me.TempToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.TempToolStripMenuItem.Text = "Générer les expressions idiomatiques grecques ou hébraïques"
        Me.TempToolStripMenuItem.Visible = False
        '
        'ConcordanceLemmatiqueGrecToolStripMenuItem
        '
        Me.ConcordanceLemmatiqueGrecToolStripMenuItem.Image = My.Resources.Resources.find
        Me.ConcordanceLemmatiqueGrecToolStripMenuItem.Name = "ConcordanceLemmatiqueGrecToolStripMenuItem"
        Me.ConcordanceLemmatiqueGrecToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConcordanceLemmatiqueGrecToolStripMenuItem.Text = "Concordance lemmatique : Grec"
        Me.ConcordanceLemmatiqueGrecToolStripMenuItem.Visible = False
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Image = My.Resources.Resources.onebit_09
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'Temp2ToolStripMenuItem
        '
        Me.Temp2ToolStripMenuItem.Name = "Temp2ToolStripMenuItem"
        Me.Temp2ToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.Temp2ToolStripMenuItem.Text = "Créer un fichier tampon de références"
        Me.Temp2ToolStripMenuItem.Visible = False
        '
        'CréerUnTamponDeRéférencestitresToolStripMenuItem
        '
        Me.CréerUnTamponDeRéférencestitresToolStripMenuItem.Name = "CréerUnTamponDeRéférencestitresToolStripMenuItem"
        Me.CréerUnTamponDeRéférencestitresToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.CréerUnTamponDeRéférencestitresToolStripMenuItem.Text = "Créer un tampon de références (titres)"
        Me.CréerUnTamponDeRéférencestitresToolStripMenuItem.Visible = False
        '
        'OuvrirDonnéesToolStripMenuItem
        '
        Me.OuvrirDonnéesToolStripMenuItem.Name = "OuvrirDonnéesToolStripMenuItem"
        Me.OuvrirDonnéesToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.OuvrirDonnéesToolStripMenuItem.Text = "Ouvrir Données"
        Me.OuvrirDonnéesToolStripMenuItem.Visible = False
        '
        'ConvertirUneVersionEnSQLToolStripMenuItem
        '
        Me.ConvertirUneVersionEnSQLToolStripMenuItem.Image = My.Resources.Resources.onebit_18
        Me.ConvertirUneVersionEnSQLToolStripMenuItem.Name = "ConvertirUneVersionEnSQLToolStripMenuItem"
        Me.ConvertirUneVersionEnSQLToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirUneVersionEnSQLToolStripMenuItem.Text = "Convertir une version en SQL..."
        Me.ConvertirUneVersionEnSQLToolStripMenuItem.Visible = False
        '
        'ConvertirUneVersionEnTXTTabuléToolStripMenuItem
        '
        Me.ConvertirUneVersionEnTXTTabuléToolStripMenuItem.Name = "ConvertirUneVersionEnTXTTabuléToolStripMenuItem"
        Me.ConvertirUneVersionEnTXTTabuléToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirUneVersionEnTXTTabuléToolStripMenuItem.Text = "Convertir une version en TXT tabulé..."
        Me.ConvertirUneVersionEnTXTTabuléToolStripMenuItem.Visible = False
        '
        'ConvertirUneVersionEnCSVToolStripMenuItem
        '
        Me.ConvertirUneVersionEnCSVToolStripMenuItem.Name = "ConvertirUneVersionEnCSVToolStripMenuItem"
        Me.ConvertirUneVersionEnCSVToolStripMenuItem.Size = New System.Drawing.Size(491, 26)
        Me.ConvertirUneVersionEnCSVToolStripMenuItem.Text = "Convertir une version en CSV..."
        Me.ConvertirUneVersionEnCSVToolStripMenuItem.Visible = False
        '
        'TempToolStripMenuItem1
        '
        Me.TempToolStripMenuItem1.Name = "TempToolStripMenuItem1"
        Me.TempToolStripMenuItem1.Size = New System.Drawing.Size(491, 26)
        Me.TempToolStripMenuItem1.Text = "temp"
        Me.TempToolStripMenuItem1.Visible = False
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator6, Me.SelectAllToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.Size = New System.Drawing.Size(68, 24)
        Me.EditMenu.Text = "&Edition"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(246, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Image = My.Resources.Resources.selectall
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(249, 26)
        Me.SelectAllToolStripMenuItem.Text = "Sélectionner &tout"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(249, 26)
        Me.CopyToolStripMenuItem.Text = "&Copier"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(249, 26)
        Me.PasteToolStripMenuItem.Text = "&Coller"
        '
        'WindowsMenu
        '
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewWindowToolStripMenuItem, Me.CascadeToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowsMenu.Name = "WindowsMenu"
        Me.WindowsMenu.Size = New System.Drawing.Size(76, 24)
        Me.WindowsMenu.Text = "F&enêtres"
        '
        'NewWindowToolStripMenuItem
        '
        Me.NewWindowToolStripMenuItem.Name = "NewWindowToolStripMenuItem"
        Me.NewWindowToolStripMenuItem.Size = New System.Drawing.Size(231, 26)
        Me.NewWindowToolStripMenuItem.Text = "&Nouvelle fenêtre"
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(231, 26)
        Me.CascadeToolStripMenuItem.Text = "&Cascade"
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        Me.TileVerticalToolStripMenuItem.Size = New System.Drawing.Size(231, 26)
        Me.TileVerticalToolStripMenuItem.Text = "Mosaïque &verticale"
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        Me.TileHorizontalToolStripMenuItem.Size = New System.Drawing.Size(231, 26)
        Me.TileHorizontalToolStripMenuItem.Text = "Mosaïque &horizontale"
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        Me.CloseAllToolStripMenuItem.Size = New System.Drawing.Size(231, 26)
        Me.CloseAllToolStripMenuItem.Text = "&Fermer tout"
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        Me.ArrangeIconsToolStripMenuItem.Size = New System.Drawing.Size(231, 26)
        Me.ArrangeIconsToolStripMenuItem.Text = "&Réorganiser les icônes"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem})
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.Size = New System.Drawing.Size(85, 24)
        Me.ViewMenu.Text = "&Affichage"
        Me.ViewMenu.Visible = False
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Size = New System.Drawing.Size(171, 26)
        Me.ToolBarToolStripMenuItem.Text = "&Barre d'outils"
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Size = New System.Drawing.Size(171, 26)
        Me.StatusBarToolStripMenuItem.Text = "&Barre d'état"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DocumentationEnLigneToolStripMenuItem, Me.VérifierLesMisesÀJourToolStripMenuItem, Me.AfficherLaDernièreErreurToolStripMenuItem, Me.AfficherLeFichierDévénementsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(28, 24)
        Me.HelpMenu.Text = "&?"
        '
        'DocumentationEnLigneToolStripMenuItem
        '
        Me.DocumentationEnLigneToolStripMenuItem.Image = My.Resources.Resources.Info
        Me.DocumentationEnLigneToolStripMenuItem.Name = "DocumentationEnLigneToolStripMenuItem"
        Me.DocumentationEnLigneToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.DocumentationEnLigneToolStripMenuItem.Size = New System.Drawing.Size(341, 26)
        Me.DocumentationEnLigneToolStripMenuItem.Text = "Documentation en ligne"
        '
        'VérifierLesMisesÀJourToolStripMenuItem
        '
        Me.VérifierLesMisesÀJourToolStripMenuItem.Image = My.Resources.Resources.maj
        Me.VérifierLesMisesÀJourToolStripMenuItem.Name = "VérifierLesMisesÀJourToolStripMenuItem"
        Me.VérifierLesMisesÀJourToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.VérifierLesMisesÀJourToolStripMenuItem.Size = New System.Drawing.Size(341, 26)
        Me.VérifierLesMisesÀJourToolStripMenuItem.Text = "Vérifier les mises à jour..."
        '
        'AfficherLaDernièreErreurToolStripMenuItem
        '
        Me.AfficherLaDernièreErreurToolStripMenuItem.Image = My.Resources.Resources.onebit_10
        Me.AfficherLaDernièreErreurToolStripMenuItem.Name = "AfficherLaDernièreErreurToolStripMenuItem"
        Me.AfficherLaDernièreErreurToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.AfficherLaDernièreErreurToolStripMenuItem.Size = New System.Drawing.Size(341, 26)
        Me.AfficherLaDernièreErreurToolStripMenuItem.Text = "Afficher la dernière erreur"
        '
        'AfficherLeFichierDévénementsToolStripMenuItem
        '
        Me.AfficherLeFichierDévénementsToolStripMenuItem.Image = CType(resources.GetObject("AfficherLeFichierDévénementsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AfficherLeFichierDévénementsToolStripMenuItem.Name = "AfficherLeFichierDévénementsToolStripMenuItem"
        Me.AfficherLeFichierDévénementsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.AfficherLeFichierDévénementsToolStripMenuItem.Size = New System.Drawing.Size(341, 26)
        Me.AfficherLeFichierDévénementsToolStripMenuItem.Text = "Afficher le fichier d'événements"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = My.Resources.Resources.about
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(341, 26)
        Me.AboutToolStripMenuItem.Text = "À pr&opos de..."
        '
        'ToolStrip
        '
        Me.ToolStrip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.btnReplace, Me.btnSearchConcordance, Me.btnInfoContextuelles, Me.ToolStripButton1, Me.btnCommentaires, Me.btnVersionsFR, Me.btnVersionsAnciennes, Me.btnRequete, Me.btnTSK, Me.btnThemes, Me.ToolStripSeparator1, Me.btnStats, Me.btnAtlas, Me.btnPersonnages, Me.btnVisuels, Me.ToolStripSeparator2, Me.btnTileHorizontal, Me.btnTileVertical, Me.btnTileCascade, Me.btnFermerFenetres, Me.ToolStripSeparator3, Me.btnOptions, Me.ToolStripButton2, Me.txtMotSurvole, Me.btnQuitterApplication, Me.ToolStripSeparator4, Me.txtInfosLangue, Me.toolStripSeparator, Me.toolStripSeparator5})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 28)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip.Size = New System.Drawing.Size(1837, 39)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = My.Resources.Resources.onebit_39
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.NewToolStripButton.Text = "Nouveau"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = My.Resources.Resources.onebit_13
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.OpenToolStripButton.Text = "Ouvrir"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.onebit_11
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.SaveToolStripButton.Text = "Enregistrer sous..."
        '
        'btnReplace
        '
        Me.btnReplace.Checked = True
        Me.btnReplace.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnReplace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReplace.Image = My.Resources.Resources.Lock
        Me.btnReplace.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(36, 36)
        Me.btnReplace.Text = "Remplacer toutes les fenêtres"
        Me.btnReplace.Visible = False
        '
        'btnSearchConcordance
        '
        Me.btnSearchConcordance.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearchConcordance.Enabled = False
        Me.btnSearchConcordance.Image = My.Resources.Resources.onebit_02
        Me.btnSearchConcordance.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearchConcordance.Name = "btnSearchConcordance"
        Me.btnSearchConcordance.Size = New System.Drawing.Size(36, 36)
        Me.btnSearchConcordance.Text = "Rechercher"
        '
        'btnInfoContextuelles
        '
        Me.btnInfoContextuelles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInfoContextuelles.Image = My.Resources.Resources.onebit_10
        Me.btnInfoContextuelles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnInfoContextuelles.Name = "btnInfoContextuelles"
        Me.btnInfoContextuelles.Size = New System.Drawing.Size(36, 36)
        Me.btnInfoContextuelles.Text = "Informations contextuelles disponibles"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton1.Text = "Historique"
        '
        'btnCommentaires
        '
        Me.btnCommentaires.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCommentaires.Image = CType(resources.GetObject("btnCommentaires.Image"), System.Drawing.Image)
        Me.btnCommentaires.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCommentaires.Name = "btnCommentaires"
        Me.btnCommentaires.Size = New System.Drawing.Size(36, 36)
        Me.btnCommentaires.ToolTipText = "Commentaires"
        '
        'btnVersionsFR
        '
        Me.btnVersionsFR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVersionsFR.Image = CType(resources.GetObject("btnVersionsFR.Image"), System.Drawing.Image)
        Me.btnVersionsFR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVersionsFR.Name = "btnVersionsFR"
        Me.btnVersionsFR.Size = New System.Drawing.Size(36, 36)
        Me.btnVersionsFR.Text = "Comparer les versions françaises"
        '
        'btnVersionsAnciennes
        '
        Me.btnVersionsAnciennes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVersionsAnciennes.Image = CType(resources.GetObject("btnVersionsAnciennes.Image"), System.Drawing.Image)
        Me.btnVersionsAnciennes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVersionsAnciennes.Name = "btnVersionsAnciennes"
        Me.btnVersionsAnciennes.Size = New System.Drawing.Size(36, 36)
        Me.btnVersionsAnciennes.Text = "Consulter les versions anciennes"
        '
        'btnRequete
        '
        Me.btnRequete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRequete.Image = CType(resources.GetObject("btnRequete.Image"), System.Drawing.Image)
        Me.btnRequete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRequete.Name = "btnRequete"
        Me.btnRequete.Size = New System.Drawing.Size(36, 36)
        Me.btnRequete.Text = "Effectuer une requête"
        '
        'btnTSK
        '
        Me.btnTSK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTSK.Image = CType(resources.GetObject("btnTSK.Image"), System.Drawing.Image)
        Me.btnTSK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTSK.Name = "btnTSK"
        Me.btnTSK.Size = New System.Drawing.Size(36, 36)
        Me.btnTSK.Text = "Références croisées"
        '
        'btnThemes
        '
        Me.btnThemes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnThemes.Image = CType(resources.GetObject("btnThemes.Image"), System.Drawing.Image)
        Me.btnThemes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnThemes.Name = "btnThemes"
        Me.btnThemes.Size = New System.Drawing.Size(36, 36)
        Me.btnThemes.ToolTipText = "Thèmes Bibliques"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'btnStats
        '
        Me.btnStats.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStats.Enabled = False
        Me.btnStats.Image = My.Resources.Resources.Graph
        Me.btnStats.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStats.Name = "btnStats"
        Me.btnStats.Size = New System.Drawing.Size(36, 36)
        Me.btnStats.Text = "Statistiques"
        '
        'btnAtlas
        '
        Me.btnAtlas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAtlas.Enabled = False
        Me.btnAtlas.Image = CType(resources.GetObject("btnAtlas.Image"), System.Drawing.Image)
        Me.btnAtlas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAtlas.Name = "btnAtlas"
        Me.btnAtlas.Size = New System.Drawing.Size(36, 36)
        Me.btnAtlas.Text = "Atlas"
        '
        'btnPersonnages
        '
        Me.btnPersonnages.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPersonnages.Image = CType(resources.GetObject("btnPersonnages.Image"), System.Drawing.Image)
        Me.btnPersonnages.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPersonnages.Name = "btnPersonnages"
        Me.btnPersonnages.Size = New System.Drawing.Size(36, 36)
        '
        'btnVisuels
        '
        Me.btnVisuels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVisuels.Enabled = False
        Me.btnVisuels.Image = CType(resources.GetObject("btnVisuels.Image"), System.Drawing.Image)
        Me.btnVisuels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVisuels.Name = "btnVisuels"
        Me.btnVisuels.Size = New System.Drawing.Size(36, 36)
        Me.btnVisuels.ToolTipText = "Visuels"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        Me.ToolStripSeparator2.Visible = False
        '
        'btnTileHorizontal
        '
        Me.btnTileHorizontal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTileHorizontal.Image = My.Resources.Resources.vertical
        Me.btnTileHorizontal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTileHorizontal.Name = "btnTileHorizontal"
        Me.btnTileHorizontal.Size = New System.Drawing.Size(36, 36)
        Me.btnTileHorizontal.Text = "Mosaïque horizontale"
        '
        'btnTileVertical
        '
        Me.btnTileVertical.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTileVertical.Image = My.Resources.Resources.horizontal
        Me.btnTileVertical.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTileVertical.Name = "btnTileVertical"
        Me.btnTileVertical.Size = New System.Drawing.Size(36, 36)
        Me.btnTileVertical.Text = "Mosaïque verticale"
        '
        'btnTileCascade
        '
        Me.btnTileCascade.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTileCascade.Image = My.Resources.Resources.cascade
        Me.btnTileCascade.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTileCascade.Name = "btnTileCascade"
        Me.btnTileCascade.Size = New System.Drawing.Size(36, 36)
        Me.btnTileCascade.Text = "Mosaïque en cascade"
        '
        'btnFermerFenetres
        '
        Me.btnFermerFenetres.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFermerFenetres.Image = My.Resources.Resources.onebit_12
        Me.btnFermerFenetres.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFermerFenetres.Name = "btnFermerFenetres"
        Me.btnFermerFenetres.Size = New System.Drawing.Size(36, 36)
        Me.btnFermerFenetres.Text = "Fermer toutes les fenêtres"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'btnOptions
        '
        Me.btnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOptions.Image = My.Resources.Resources.onebit_09
        Me.btnOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(36, 36)
        Me.btnOptions.Text = "Options"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton2.Text = "Page précédente"
        '
        'txtMotSurvole
        '
        Me.txtMotSurvole.AutoSize = False
        Me.txtMotSurvole.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtMotSurvole.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMotSurvole.Name = "txtMotSurvole"
        Me.txtMotSurvole.Size = New System.Drawing.Size(1, 16)
        Me.txtMotSurvole.Visible = False
        '
        'btnQuitterApplication
        '
        Me.btnQuitterApplication.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnQuitterApplication.Image = My.Resources.Resources.onebit_35
        Me.btnQuitterApplication.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnQuitterApplication.Name = "btnQuitterApplication"
        Me.btnQuitterApplication.Size = New System.Drawing.Size(36, 36)
        Me.btnQuitterApplication.Text = "Quitter Bible Parser"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'txtInfosLangue
        '
        Me.txtInfosLangue.BackColor = System.Drawing.SystemColors.Menu
        Me.txtInfosLangue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInfosLangue.MaxLength = 1000
        Me.txtInfosLangue.Name = "txtInfosLangue"
        Me.txtInfosLangue.Size = New System.Drawing.Size(550, 39)
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 39)
        Me.toolStripSeparator.Visible = False
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        Me.toolStripSeparator5.Visible = False
        '
        'StatusStrip
        '
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Info, Me.Infos2})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 760)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip.Size = New System.Drawing.Size(1837, 25)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'Info
        '
        Me.Info.Name = "Info"
        Me.Info.Size = New System.Drawing.Size(35, 20)
        Me.Info.Text = "État"
        '
        'Infos2
        '
        Me.Infos2.Name = "Infos2"
        Me.Infos2.Size = New System.Drawing.Size(0, 20)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboLivres, Me.txtChapitre, Me.txtVerset, Me.btnGo, Me.btnVersetPrecedent, Me.btnVersetSuivant, Me.txtVersion})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 67)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(78, 693)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cboLivres
        '
        Me.cboLivres.Name = "cboLivres"
        Me.cboLivres.Size = New System.Drawing.Size(73, 28)
        Me.cboLivres.Text = "Genèse"
        Me.cboLivres.ToolTipText = "Choisissez un livre"
        '
        'txtChapitre
        '
        Me.txtChapitre.Name = "txtChapitre"
        Me.txtChapitre.Size = New System.Drawing.Size(73, 27)
        Me.txtChapitre.Text = "1"
        Me.txtChapitre.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtChapitre.ToolTipText = "Saisissez un chapitre"
        '
        'txtVerset
        '
        Me.txtVerset.Name = "txtVerset"
        Me.txtVerset.Size = New System.Drawing.Size(73, 27)
        Me.txtVerset.Text = "1"
        Me.txtVerset.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtVerset.ToolTipText = "Saisissez un verset"
        '
        'btnGo
        '
        Me.btnGo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnGo.Image = CType(resources.GetObject("btnGo.Image"), System.Drawing.Image)
        Me.btnGo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(75, 24)
        Me.btnGo.Text = "OK"
        '
        'btnVersetPrecedent
        '
        Me.btnVersetPrecedent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVersetPrecedent.Image = My.Resources.Resources.button_previous
        Me.btnVersetPrecedent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVersetPrecedent.Name = "btnVersetPrecedent"
        Me.btnVersetPrecedent.Size = New System.Drawing.Size(75, 24)
        Me.btnVersetPrecedent.Text = "ToolStripButton1"
        Me.btnVersetPrecedent.ToolTipText = "Verset précédent"
        '
        'btnVersetSuivant
        '
        Me.btnVersetSuivant.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVersetSuivant.Image = My.Resources.Resources.button_next
        Me.btnVersetSuivant.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVersetSuivant.Name = "btnVersetSuivant"
        Me.btnVersetSuivant.Size = New System.Drawing.Size(75, 24)
        Me.btnVersetSuivant.Text = "ToolStripButton2"
        Me.btnVersetSuivant.ToolTipText = "Verset suivant"
        '
        'txtVersion
        '
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(73, 27)
        Me.txtVersion.Visible = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMethodeConcordance, Me.txtConcordance, Me.btnConcordance})
        Me.ToolStrip2.Location = New System.Drawing.Point(78, 721)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1759, 39)
        Me.ToolStrip2.Stretch = True
        Me.ToolStrip2.TabIndex = 13
        Me.ToolStrip2.TabStop = True
        '
        'btnMethodeConcordance
        '
        Me.btnMethodeConcordance.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMethodeConcordance.Image = My.Resources.Resources.concordance_3
        Me.btnMethodeConcordance.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMethodeConcordance.Name = "btnMethodeConcordance"
        Me.btnMethodeConcordance.Size = New System.Drawing.Size(36, 36)
        Me.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
        '
        'txtConcordance
        '
        Me.txtConcordance.AutoCompleteCustomSource.AddRange(New String() {"Genèse", "Exode", "Lévitique", "Nombres", "Deutéronome", "Josué", "Juges", "Ruth", "1 Samuel", "2 Samuel", "1 Rois", "2 Rois", "1 Chroniques", "2 Chroniques", "Esdras", "Néhémie", "Esther", "Job", "Psaumes", "Proverbes", "Ecclésiaste", "Cantique des cantiques", "Esaïe", "Jérémie", "Lamentations", "Ezéchiel", "Daniel", "Osée", "Joël", "Amos", "Abdias", "Jonas", "Michée", "Habaquq", "Sophonie", "Aggée", "Nahoum", "Zacharie", "Malachie", "Matthieu", "Marc", "Luc", "Jean", "Actes", "Romains", "1 Corinthiens", "2 Corinthiens", "Galates", "Ephésiens", "Philippiens", "Colossiens", "1 Thessaloniciens", "2 Thessaloniciens", "1 Timothée", "2 Timothée", "Tite", "Philémon", "Hébreux", "Jacques", "1 Pierre", "2 Pierre", "1 Jean", "2 Jean", "3 Jean", "Jude", "Révélation"})
        Me.txtConcordance.BackColor = System.Drawing.Color.White
        Me.txtConcordance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConcordance.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConcordance.Name = "txtConcordance"
        Me.txtConcordance.Size = New System.Drawing.Size(333, 39)
        '
        'btnConcordance
        '
        Me.btnConcordance.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnConcordance.Image = CType(resources.GetObject("btnConcordance.Image"), System.Drawing.Image)
        Me.btnConcordance.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConcordance.Name = "btnConcordance"
        Me.btnConcordance.Size = New System.Drawing.Size(33, 36)
        Me.btnConcordance.Text = "OK"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(353, 0)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(483, 30)
        Me.TextBox1.TabIndex = 15
        Me.TextBox1.Visible = False
        '
        'bgw_IC
        '
        Me.bgw_IC.WorkerSupportsCancellation = True
        '
        'pctVersion
        '
        Me.pctVersion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctVersion.Image = CType(resources.GetObject("pctVersion.Image"), System.Drawing.Image)
        Me.pctVersion.Location = New System.Drawing.Point(27, 280)
        Me.pctVersion.Margin = New System.Windows.Forms.Padding(4)
        Me.pctVersion.Name = "pctVersion"
        Me.pctVersion.Size = New System.Drawing.Size(51, 70)
        Me.pctVersion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctVersion.TabIndex = 11
        Me.pctVersion.TabStop = False
        '
        'timer_ic
        '
        Me.timer_ic.Interval = 3000
        '
        'bgw_Commentaires
        '
        Me.bgw_Commentaires.WorkerReportsProgress = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1837, 785)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.pctVersion)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bible Parser"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.pctVersion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
