Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ConvertirUnModuleUnboundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConcepteurDeBaseDeDonnéesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirMorphologieZefaniaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TempToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUnModuleTheWordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Temp2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
