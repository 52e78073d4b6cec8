Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ConvertirUnModuleXMLDeZefaniaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUneVersionEnSQLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OuvrirDonnéesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUneVersionEnCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUneVersionEnTXTTabuléToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TempToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
End Class
