Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnThemes As System.Windows.Forms.ToolStripButton
    Friend WithEvents ParallèlesSamuelChroniquesRoisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTSK As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtInfosLangue As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents RootToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProgTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptionAfficherLesVariantesDuPentateuqueSamaritain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrecAncienGrecBibliqueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LatinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrançaisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutresLanguesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HébreuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncyclopédiesBibliquesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BibliothèqueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InterlinearParserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timer_ic As System.Windows.Forms.Timer
    Friend WithEvents bgw_Commentaires As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgw_TSK As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgw_TMB As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgw_VVF As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgw_VA As System.ComponentModel.BackgroundWorker
    Friend WithEvents DocumentationEnLigneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CréerFichierRéférencesRegExThèmesBibliquesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CréerUnTamponDeRéférencestitresToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUneVersionEnCSVToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirMorphologieZefaniaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConcepteurDeBaseDeDonnéesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUnModuleUnboundToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUnModuleTheWordToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUnModuleZefaniaXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConcepteurDeBaseDeDonnéesToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
End Class
