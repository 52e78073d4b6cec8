Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtConcordance As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnConcordance As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConvertisseurUnicodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DictionnaireDeGrecBibliqueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnInfoContextuelles As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnStats As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSearchConcordance As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTileHorizontal As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTileVertical As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTileCascade As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFermerFenetres As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnQuitterApplication As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMethodeConcordance As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtMotSurvole As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ExporterUnModuleVersLogosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Infos2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnAtlas As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPersonnages As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnVisuels As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCommentaires As System.Windows.Forms.ToolStripButton
    Friend WithEvents bgw_MAJ As System.ComponentModel.BackgroundWorker
    Friend WithEvents VérifierLesMisesÀJourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bgw_MAJ_Load As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConcordanceLemmatiqueGrecToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents bgw_Exegese As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnVersionsFR As System.Windows.Forms.ToolStripButton
    Friend WithEvents bgw_IC As System.ComponentModel.BackgroundWorker
    Friend WithEvents AfficherLeFichierDévénementsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnVersionsAnciennes As System.Windows.Forms.ToolStripButton
    Friend WithEvents AfficherLaDernièreErreurToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRequete As System.Windows.Forms.ToolStripButton
    Friend WithEvents SynopseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
