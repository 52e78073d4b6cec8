<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tbInterface = New System.Windows.Forms.TabPage
        Me.chkFormeMain = New System.Windows.Forms.CheckBox
        Me.chkFermeture = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkMAJ = New System.Windows.Forms.CheckBox
        Me.chkSplash = New System.Windows.Forms.CheckBox
        Me.chkVisuels = New System.Windows.Forms.CheckBox
        Me.cboVisuels = New System.Windows.Forms.ComboBox
        Me.chkMenuContextuel = New System.Windows.Forms.CheckBox
        Me.chkTradLSG = New System.Windows.Forms.CheckBox
        Me.chkFontHebreu = New System.Windows.Forms.CheckBox
        Me.cboLangueHebreu = New System.Windows.Forms.ComboBox
        Me.chkSession = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chk_TMB = New System.Windows.Forms.CheckBox
        Me.chkReplaceNavig = New System.Windows.Forms.CheckBox
        Me.chkTSKe = New System.Windows.Forms.CheckBox
        Me.chkPSC = New System.Windows.Forms.CheckBox
        Me.chkPersonnages = New System.Windows.Forms.CheckBox
        Me.chkAtlas = New System.Windows.Forms.CheckBox
        Me.chkJOS = New System.Windows.Forms.CheckBox
        Me.chkIC = New System.Windows.Forms.CheckBox
        Me.chkMG = New System.Windows.Forms.CheckBox
        Me.chkSynchroNum = New System.Windows.Forms.CheckBox
        Me.chkCantillation = New System.Windows.Forms.CheckBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chk_ReferenceCompletes = New System.Windows.Forms.CheckBox
        Me.chkRBO = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboRP = New System.Windows.Forms.ComboBox
        Me.chkConcord = New System.Windows.Forms.Label
        Me.cboPrefConcord = New System.Windows.Forms.ComboBox
        Me.chkReplaceConcord = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.btnPersComm = New System.Windows.Forms.Button
        Me.btnPersExegese = New System.Windows.Forms.Button
        Me.chkBibli = New System.Windows.Forms.CheckBox
        Me.chkPS = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.tbInterface.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tbInterface)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(-5, -2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(504, 387)
        Me.TabControl1.TabIndex = 0
        '
        'tbInterface
        '
        Me.tbInterface.Controls.Add(Me.chkFormeMain)
        Me.tbInterface.Controls.Add(Me.chkFermeture)
        Me.tbInterface.Controls.Add(Me.Label3)
        Me.tbInterface.Controls.Add(Me.Label2)
        Me.tbInterface.Controls.Add(Me.chkMAJ)
        Me.tbInterface.Controls.Add(Me.chkSplash)
        Me.tbInterface.Controls.Add(Me.chkVisuels)
        Me.tbInterface.Controls.Add(Me.cboVisuels)
        Me.tbInterface.Controls.Add(Me.chkMenuContextuel)
        Me.tbInterface.Controls.Add(Me.chkTradLSG)
        Me.tbInterface.Controls.Add(Me.chkFontHebreu)
        Me.tbInterface.Controls.Add(Me.cboLangueHebreu)
        Me.tbInterface.Controls.Add(Me.chkSession)
        Me.tbInterface.ForeColor = System.Drawing.Color.White
        Me.tbInterface.Location = New System.Drawing.Point(4, 22)
        Me.tbInterface.Name = "tbInterface"
        Me.tbInterface.Padding = New System.Windows.Forms.Padding(3)
        Me.tbInterface.Size = New System.Drawing.Size(496, 361)
        Me.tbInterface.TabIndex = 0
        Me.tbInterface.Text = "Interface"
        Me.tbInterface.UseVisualStyleBackColor = True
        '
        'chkFormeMain
        '
        Me.chkFormeMain.AutoSize = True
        Me.chkFormeMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFormeMain.Location = New System.Drawing.Point(16, 285)
        Me.chkFormeMain.Name = "chkFormeMain"
        Me.chkFormeMain.Size = New System.Drawing.Size(138, 17)
        Me.chkFormeMain.TabIndex = 15
        Me.chkFormeMain.Text = "Interface en plein écran"
        Me.chkFormeMain.UseVisualStyleBackColor = True
        '
        'chkFermeture
        '
        Me.chkFermeture.AutoSize = True
        Me.chkFermeture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFermeture.Location = New System.Drawing.Point(13, 215)
        Me.chkFermeture.Name = "chkFermeture"
        Me.chkFermeture.Size = New System.Drawing.Size(219, 17)
        Me.chkFermeture.TabIndex = 14
        Me.chkFermeture.Text = "Confirmation de fermeture de l'application"
        Me.chkFermeture.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(392, 141)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Label3"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(13, 250)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Visuels"
        '
        'chkMAJ
        '
        Me.chkMAJ.AutoSize = True
        Me.chkMAJ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMAJ.Location = New System.Drawing.Point(13, 182)
        Me.chkMAJ.Name = "chkMAJ"
        Me.chkMAJ.Size = New System.Drawing.Size(200, 17)
        Me.chkMAJ.TabIndex = 11
        Me.chkMAJ.Text = "Vérifier les mises à jour au démarrage"
        Me.chkMAJ.UseVisualStyleBackColor = True
        '
        'chkSplash
        '
        Me.chkSplash.AutoSize = True
        Me.chkSplash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSplash.Location = New System.Drawing.Point(13, 150)
        Me.chkSplash.Name = "chkSplash"
        Me.chkSplash.Size = New System.Drawing.Size(164, 17)
        Me.chkSplash.TabIndex = 10
        Me.chkSplash.Text = "Afficher l'écran de démarrage"
        Me.chkSplash.UseVisualStyleBackColor = True
        '
        'chkVisuels
        '
        Me.chkVisuels.AutoSize = True
        Me.chkVisuels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVisuels.Location = New System.Drawing.Point(13, 338)
        Me.chkVisuels.Name = "chkVisuels"
        Me.chkVisuels.Size = New System.Drawing.Size(137, 17)
        Me.chkVisuels.TabIndex = 9
        Me.chkVisuels.Text = "Afficher les visuels par :"
        Me.chkVisuels.UseVisualStyleBackColor = True
        Me.chkVisuels.Visible = False
        '
        'cboVisuels
        '
        Me.cboVisuels.FormattingEnabled = True
        Me.cboVisuels.Items.AddRange(New Object() {"Référence exacte", "Référence par chapitre", "Pas de visuels"})
        Me.cboVisuels.Location = New System.Drawing.Point(59, 247)
        Me.cboVisuels.Name = "cboVisuels"
        Me.cboVisuels.Size = New System.Drawing.Size(121, 21)
        Me.cboVisuels.TabIndex = 8
        Me.cboVisuels.Text = "Référence exacte"
        '
        'chkMenuContextuel
        '
        Me.chkMenuContextuel.AutoSize = True
        Me.chkMenuContextuel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMenuContextuel.Location = New System.Drawing.Point(13, 116)
        Me.chkMenuContextuel.Name = "chkMenuContextuel"
        Me.chkMenuContextuel.Size = New System.Drawing.Size(302, 17)
        Me.chkMenuContextuel.TabIndex = 5
        Me.chkMenuContextuel.Text = "Inclure les fonctions sémantiques dans le Menu Contextuel"
        Me.chkMenuContextuel.UseVisualStyleBackColor = True
        '
        'chkTradLSG
        '
        Me.chkTradLSG.AutoSize = True
        Me.chkTradLSG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTradLSG.Location = New System.Drawing.Point(13, 83)
        Me.chkTradLSG.Name = "chkTradLSG"
        Me.chkTradLSG.Size = New System.Drawing.Size(304, 17)
        Me.chkTradLSG.TabIndex = 4
        Me.chkTradLSG.Text = "Détails Instantanés : afficher la traduction de Louis Segond"
        Me.chkTradLSG.UseVisualStyleBackColor = True
        '
        'chkFontHebreu
        '
        Me.chkFontHebreu.AutoSize = True
        Me.chkFontHebreu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFontHebreu.Location = New System.Drawing.Point(13, 51)
        Me.chkFontHebreu.Name = "chkFontHebreu"
        Me.chkFontHebreu.Size = New System.Drawing.Size(161, 17)
        Me.chkFontHebreu.TabIndex = 3
        Me.chkFontHebreu.Text = "Police préférée pour l'hébreu"
        Me.chkFontHebreu.UseVisualStyleBackColor = True
        '
        'cboLangueHebreu
        '
        Me.cboLangueHebreu.FormattingEnabled = True
        Me.cboLangueHebreu.Items.AddRange(New Object() {"SBL Hebrew", "Ezra SIL"})
        Me.cboLangueHebreu.Location = New System.Drawing.Point(180, 47)
        Me.cboLangueHebreu.Name = "cboLangueHebreu"
        Me.cboLangueHebreu.Size = New System.Drawing.Size(121, 21)
        Me.cboLangueHebreu.TabIndex = 2
        Me.cboLangueHebreu.Text = "SBL Hebrew"
        '
        'chkSession
        '
        Me.chkSession.AutoSize = True
        Me.chkSession.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSession.Location = New System.Drawing.Point(13, 24)
        Me.chkSession.Name = "chkSession"
        Me.chkSession.Size = New System.Drawing.Size(209, 17)
        Me.chkSession.TabIndex = 1
        Me.chkSession.Text = "Bible Parser : Ouvrir la dernière session"
        Me.chkSession.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chk_TMB)
        Me.TabPage2.Controls.Add(Me.chkReplaceNavig)
        Me.TabPage2.Controls.Add(Me.chkTSKe)
        Me.TabPage2.Controls.Add(Me.chkPSC)
        Me.TabPage2.Controls.Add(Me.chkPersonnages)
        Me.TabPage2.Controls.Add(Me.chkAtlas)
        Me.TabPage2.Controls.Add(Me.chkJOS)
        Me.TabPage2.Controls.Add(Me.chkIC)
        Me.TabPage2.Controls.Add(Me.chkMG)
        Me.TabPage2.Controls.Add(Me.chkSynchroNum)
        Me.TabPage2.Controls.Add(Me.chkCantillation)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(496, 361)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Modules bibliques"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chk_TMB
        '
        Me.chk_TMB.AutoSize = True
        Me.chk_TMB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_TMB.Location = New System.Drawing.Point(13, 240)
        Me.chk_TMB.Name = "chk_TMB"
        Me.chk_TMB.Size = New System.Drawing.Size(161, 17)
        Me.chk_TMB.TabIndex = 13
        Me.chk_TMB.Text = "Activer les Thèmes Bibliques"
        Me.chk_TMB.UseVisualStyleBackColor = True
        Me.chk_TMB.Visible = False
        '
        'chkReplaceNavig
        '
        Me.chkReplaceNavig.AutoSize = True
        Me.chkReplaceNavig.Location = New System.Drawing.Point(13, 47)
        Me.chkReplaceNavig.Name = "chkReplaceNavig"
        Me.chkReplaceNavig.Size = New System.Drawing.Size(231, 17)
        Me.chkReplaceNavig.TabIndex = 12
        Me.chkReplaceNavig.Text = "Remplacer les fenêtres lors de la navigation"
        Me.chkReplaceNavig.UseVisualStyleBackColor = True
        '
        'chkTSKe
        '
        Me.chkTSKe.AutoSize = True
        Me.chkTSKe.Location = New System.Drawing.Point(13, 148)
        Me.chkTSKe.Name = "chkTSKe"
        Me.chkTSKe.Size = New System.Drawing.Size(178, 17)
        Me.chkTSKe.TabIndex = 11
        Me.chkTSKe.Text = "Exégèse : Ne pas afficher TSKe"
        Me.chkTSKe.UseVisualStyleBackColor = True
        '
        'chkPSC
        '
        Me.chkPSC.AutoSize = True
        Me.chkPSC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPSC.Location = New System.Drawing.Point(13, 217)
        Me.chkPSC.Name = "chkPSC"
        Me.chkPSC.Size = New System.Drawing.Size(253, 17)
        Me.chkPSC.TabIndex = 10
        Me.chkPSC.Text = "Pentateuque Samaritain : caractères samaritains"
        Me.chkPSC.UseVisualStyleBackColor = True
        '
        'chkPersonnages
        '
        Me.chkPersonnages.AutoSize = True
        Me.chkPersonnages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPersonnages.Location = New System.Drawing.Point(13, 194)
        Me.chkPersonnages.Name = "chkPersonnages"
        Me.chkPersonnages.Size = New System.Drawing.Size(199, 17)
        Me.chkPersonnages.TabIndex = 9
        Me.chkPersonnages.Text = "Afficher les personnages mentionnés"
        Me.chkPersonnages.UseVisualStyleBackColor = True
        '
        'chkAtlas
        '
        Me.chkAtlas.AutoSize = True
        Me.chkAtlas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtlas.Location = New System.Drawing.Point(13, 171)
        Me.chkAtlas.Name = "chkAtlas"
        Me.chkAtlas.Size = New System.Drawing.Size(157, 17)
        Me.chkAtlas.TabIndex = 8
        Me.chkAtlas.Text = "Activer l'Atlas géographique"
        Me.chkAtlas.UseVisualStyleBackColor = True
        '
        'chkJOS
        '
        Me.chkJOS.AutoSize = True
        Me.chkJOS.Location = New System.Drawing.Point(32, 116)
        Me.chkJOS.Name = "chkJOS"
        Me.chkJOS.Size = New System.Drawing.Size(149, 17)
        Me.chkJOS.TabIndex = 5
        Me.chkJOS.Text = "Consulter Flavius Josèphe"
        Me.chkJOS.UseVisualStyleBackColor = True
        '
        'chkIC
        '
        Me.chkIC.AutoSize = True
        Me.chkIC.Location = New System.Drawing.Point(13, 93)
        Me.chkIC.Name = "chkIC"
        Me.chkIC.Size = New System.Drawing.Size(202, 17)
        Me.chkIC.TabIndex = 4
        Me.chkIC.Text = "Afficher les informations contextuelles"
        Me.chkIC.UseVisualStyleBackColor = True
        '
        'chkMG
        '
        Me.chkMG.AutoSize = True
        Me.chkMG.Location = New System.Drawing.Point(13, 338)
        Me.chkMG.Name = "chkMG"
        Me.chkMG.Size = New System.Drawing.Size(386, 17)
        Me.chkMG.TabIndex = 3
        Me.chkMG.Text = "APF, PHI, JOS : ouvrir la traduction française et/ou anglaise en même temps"
        Me.chkMG.UseVisualStyleBackColor = True
        Me.chkMG.Visible = False
        '
        'chkSynchroNum
        '
        Me.chkSynchroNum.AutoSize = True
        Me.chkSynchroNum.Location = New System.Drawing.Point(13, 70)
        Me.chkSynchroNum.Name = "chkSynchroNum"
        Me.chkSynchroNum.Size = New System.Drawing.Size(219, 17)
        Me.chkSynchroNum.TabIndex = 2
        Me.chkSynchroNum.Text = "Synchroniser la numérotation des versets"
        Me.chkSynchroNum.UseVisualStyleBackColor = True
        '
        'chkCantillation
        '
        Me.chkCantillation.AutoSize = True
        Me.chkCantillation.Location = New System.Drawing.Point(13, 24)
        Me.chkCantillation.Name = "chkCantillation"
        Me.chkCantillation.Size = New System.Drawing.Size(156, 17)
        Me.chkCantillation.TabIndex = 0
        Me.chkCantillation.Text = "BHS : afficher la cantillation"
        Me.chkCantillation.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chk_ReferenceCompletes)
        Me.TabPage1.Controls.Add(Me.chkRBO)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cboRP)
        Me.TabPage1.Controls.Add(Me.chkConcord)
        Me.TabPage1.Controls.Add(Me.cboPrefConcord)
        Me.TabPage1.Controls.Add(Me.chkReplaceConcord)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(496, 361)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Concordance"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chk_ReferenceCompletes
        '
        Me.chk_ReferenceCompletes.AutoSize = True
        Me.chk_ReferenceCompletes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_ReferenceCompletes.Location = New System.Drawing.Point(22, 163)
        Me.chk_ReferenceCompletes.Name = "chk_ReferenceCompletes"
        Me.chk_ReferenceCompletes.Size = New System.Drawing.Size(281, 17)
        Me.chk_ReferenceCompletes.TabIndex = 14
        Me.chk_ReferenceCompletes.Text = "Copier les références complètes dans le Presse-Papier"
        Me.chk_ReferenceCompletes.UseVisualStyleBackColor = True
        '
        'chkRBO
        '
        Me.chkRBO.AutoSize = True
        Me.chkRBO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRBO.Location = New System.Drawing.Point(22, 125)
        Me.chkRBO.Name = "chkRBO"
        Me.chkRBO.Size = New System.Drawing.Size(315, 17)
        Me.chkRBO.TabIndex = 13
        Me.chkRBO.Text = "Request Builder : Traduction française pour NA27, LXX, BHS"
        Me.chkRBO.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(19, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Rechercher par lemmes, racines dans"
        '
        'cboRP
        '
        Me.cboRP.FormattingEnabled = True
        Me.cboRP.Items.AddRange(New Object() {"NA27", "LXX", "NA27 & LXX"})
        Me.cboRP.Location = New System.Drawing.Point(210, 83)
        Me.cboRP.Name = "cboRP"
        Me.cboRP.Size = New System.Drawing.Size(121, 21)
        Me.cboRP.TabIndex = 11
        Me.cboRP.Text = "NA27"
        '
        'chkConcord
        '
        Me.chkConcord.AutoSize = True
        Me.chkConcord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConcord.Location = New System.Drawing.Point(19, 56)
        Me.chkConcord.Name = "chkConcord"
        Me.chkConcord.Size = New System.Drawing.Size(130, 13)
        Me.chkConcord.TabIndex = 10
        Me.chkConcord.Text = "Méthode de concordance"
        '
        'cboPrefConcord
        '
        Me.cboPrefConcord.FormattingEnabled = True
        Me.cboPrefConcord.Items.AddRange(New Object() {"Like", "RegEx", "InStr"})
        Me.cboPrefConcord.Location = New System.Drawing.Point(162, 53)
        Me.cboPrefConcord.Name = "cboPrefConcord"
        Me.cboPrefConcord.Size = New System.Drawing.Size(121, 21)
        Me.cboPrefConcord.TabIndex = 9
        Me.cboPrefConcord.Text = "RegEx"
        '
        'chkReplaceConcord
        '
        Me.chkReplaceConcord.AutoSize = True
        Me.chkReplaceConcord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReplaceConcord.Location = New System.Drawing.Point(22, 23)
        Me.chkReplaceConcord.Name = "chkReplaceConcord"
        Me.chkReplaceConcord.Size = New System.Drawing.Size(261, 17)
        Me.chkReplaceConcord.TabIndex = 8
        Me.chkReplaceConcord.Text = "Remplacer toutes les fenêtres lors des recherches"
        Me.chkReplaceConcord.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnPersComm)
        Me.TabPage3.Controls.Add(Me.btnPersExegese)
        Me.TabPage3.Controls.Add(Me.chkBibli)
        Me.TabPage3.Controls.Add(Me.chkPS)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(496, 361)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Préférences générales"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'btnPersComm
        '
        Me.btnPersComm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPersComm.Location = New System.Drawing.Point(13, 125)
        Me.btnPersComm.Name = "btnPersComm"
        Me.btnPersComm.Size = New System.Drawing.Size(237, 24)
        Me.btnPersComm.TabIndex = 7
        Me.btnPersComm.Text = "Personnaliser les Commentaires"
        Me.btnPersComm.UseVisualStyleBackColor = True
        '
        'btnPersExegese
        '
        Me.btnPersExegese.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPersExegese.Location = New System.Drawing.Point(13, 77)
        Me.btnPersExegese.Name = "btnPersExegese"
        Me.btnPersExegese.Size = New System.Drawing.Size(237, 24)
        Me.btnPersExegese.TabIndex = 6
        Me.btnPersExegese.Text = "Personnaliser l'Exégèse"
        Me.btnPersExegese.UseVisualStyleBackColor = True
        '
        'chkBibli
        '
        Me.chkBibli.AutoSize = True
        Me.chkBibli.Location = New System.Drawing.Point(13, 37)
        Me.chkBibli.Name = "chkBibli"
        Me.chkBibli.Size = New System.Drawing.Size(250, 17)
        Me.chkBibli.TabIndex = 5
        Me.chkBibli.Text = "Bibliothèque : ouvrages disponibles uniquement"
        Me.chkBibli.UseVisualStyleBackColor = True
        '
        'chkPS
        '
        Me.chkPS.AutoSize = True
        Me.chkPS.Location = New System.Drawing.Point(340, 20)
        Me.chkPS.Name = "chkPS"
        Me.chkPS.Size = New System.Drawing.Size(147, 17)
        Me.chkPS.TabIndex = 1
        Me.chkPS.Text = "PS : Afficher les variantes"
        Me.chkPS.UseVisualStyleBackColor = True
        Me.chkPS.Visible = False
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(498, 388)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.TabControl1.ResumeLayout(False)
        Me.tbInterface.ResumeLayout(False)
        Me.tbInterface.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbInterface As System.Windows.Forms.TabPage
    Friend WithEvents chkSession As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkCantillation As System.Windows.Forms.CheckBox
    Friend WithEvents chkFontHebreu As System.Windows.Forms.CheckBox
    Friend WithEvents cboLangueHebreu As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chkConcord As System.Windows.Forms.Label
    Friend WithEvents cboPrefConcord As System.Windows.Forms.ComboBox
    Friend WithEvents chkReplaceConcord As System.Windows.Forms.CheckBox
    Friend WithEvents chkSynchroNum As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chkPS As System.Windows.Forms.CheckBox
    Friend WithEvents chkTradLSG As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboRP As System.Windows.Forms.ComboBox
    Friend WithEvents chkMenuContextuel As System.Windows.Forms.CheckBox
    Friend WithEvents chkVisuels As System.Windows.Forms.CheckBox
    Friend WithEvents cboVisuels As System.Windows.Forms.ComboBox
    Friend WithEvents chkSplash As System.Windows.Forms.CheckBox
    Friend WithEvents chkMAJ As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkMG As System.Windows.Forms.CheckBox
    Friend WithEvents chkIC As System.Windows.Forms.CheckBox
    Friend WithEvents chkJOS As System.Windows.Forms.CheckBox
    Friend WithEvents chkFermeture As System.Windows.Forms.CheckBox
    Friend WithEvents chkRBO As System.Windows.Forms.CheckBox
    Friend WithEvents chk_ReferenceCompletes As System.Windows.Forms.CheckBox
    Friend WithEvents chkBibli As System.Windows.Forms.CheckBox
    Friend WithEvents chkPersonnages As System.Windows.Forms.CheckBox
    Friend WithEvents chkAtlas As System.Windows.Forms.CheckBox
    Friend WithEvents chkFormeMain As System.Windows.Forms.CheckBox
    Friend WithEvents chkPSC As System.Windows.Forms.CheckBox
    Friend WithEvents btnPersExegese As System.Windows.Forms.Button
    Friend WithEvents btnPersComm As System.Windows.Forms.Button
    Friend WithEvents chkTSKe As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplaceNavig As System.Windows.Forms.CheckBox
    Friend WithEvents chk_TMB As System.Windows.Forms.CheckBox
End Class
