' Declares the fields of the main window form frmMain: the menu strip and its menus, three tool
' strips, a status strip, a tooltip, a picture box, a few flags, a counter and a Windows Media
' Player object. The class is Partial, so at compile time these fields merge with every other part
' of frmMain into one class, and the methods there use them directly. Each control is declared
' WithEvents, which lets any method of the class attach to its events with a Handles clause. The
' Public fields can also be read and set by any code that holds a reference to the form.
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports WMPLib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed only as the IContainer interface, this field stays Nothing until an instance is
    ''' assigned to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend access lets code anywhere in the same assembly reach each control directly, and
    ''' WithEvents means that assigning a new control to the field moves every Handles-clause
    ''' handler from the old control to the new one.
    ''' </summary>
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrangeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnReplace As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Info As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' ToolStripComboBox wraps a ComboBox so it can sit in a tool strip beside buttons and text
    ''' boxes, which a plain ComboBox cannot do.
    ''' </summary>
    Friend WithEvents cboLivres As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnVersetPrecedent As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnVersetSuivant As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtChapitre As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents txtVerset As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnGo As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Unlike its neighbours, this is a plain PictureBox control rather than a ToolStrip item, so
    ''' it cannot be added to a tool strip's Items collection.
    ''' </summary>
    Friend WithEvents pctVersion As System.Windows.Forms.PictureBox
    Friend WithEvents txtVersion As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents GénérerLesExpressionsIdiomatiquesGrecquesOuHébraïquesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OuvrirDonnéesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CréerUnFichierTamponDeRéférencesrefsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUneVersionEnTXTTabuléToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertirUneVersionEnSQLToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FonctionPersonnaliséeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VersetsSimilairesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAudio As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListerLesFichiersDunRépertoireEtDeSesSousrépertoiresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' As a Public Boolean field it starts out False, and any code holding the form can change it
    ''' at run time.
    ''' </summary>
    Public systeme_poetique As Boolean
    ''' <summary>
    ''' Reading mode of the references: False is the normal reading mode, to which frmChoixCorpus
    ''' returns when a version is chosen.
    ''' </summary>
    Public AfficherRefDST As Boolean
    ''' <summary>
    ''' An Integer field starts at 0, and because it is Private only frmMain's own code can change
    ''' it.
    ''' </summary>
    Private m_ChildFormNumber As Integer
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can respond to the player's events; it is
    ''' Nothing until an instance is assigned, and any member access before then throws
    ''' NullReferenceException.
    ''' </summary>
    Public player As WindowsMediaPlayer
    ''' <summary>
    ''' A Const is fixed at compile time, so every test of it sees False, and changing it needs a
    ''' rebuild rather than a run-time setting.
    ''' </summary>
    Private Const aff_inc As Boolean = False
End Class
