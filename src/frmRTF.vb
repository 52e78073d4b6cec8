' Shows text in a read-only rich text box that fills the form and uses an SBL Hebrew font, with a
' context menu of lookup items, two timers (200 ms and 5000 ms) and a background worker. GetWord
' extracts the word around a 1-based character position. It treats only spaces and
' carriage-return/line-feed pairs as breaks, so tabs and punctuation stay inside the word.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts empty; nothing in this file assigns or reads it.
    ''' </summary>
    Public curWord As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose; the Finally still runs the base
            ' cleanup if that throws.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(frmRTF))
        Me.RTF = New System.Windows.Forms.RichTextBox()
        Me.Contextuel_NTG = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Trouver = New System.Windows.Forms.ToolStripMenuItem()
        Me.LemmeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Derives = New System.Windows.Forms.ToolStripMenuItem()
        Me.LN = New System.Windows.Forms.ToolStripMenuItem()
        Me.Equivalents = New System.Windows.Forms.ToolStripMenuItem()
        Me.EquivalentsHG = New System.Windows.Forms.ToolStripMenuItem()
        Me.Analyser = New System.Windows.Forms.ToolStripMenuItem()
        Me.Definir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Emplois = New System.Windows.Forms.ToolStripMenuItem()
        Me.TacheDeFond_CS = New System.ComponentModel.BackgroundWorker()
        Me.timerSurvolSouris = New System.Windows.Forms.Timer(Me.components)
        Me.timer_BW = New System.Windows.Forms.Timer(Me.components)
        Me.Contextuel_NTG.SuspendLayout()
        Me.SuspendLayout()
        '
        'RTF
        '
        Me.RTF.AutoWordSelection = True
        Me.RTF.BackColor = System.Drawing.Color.White
        Me.RTF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RTF.ContextMenuStrip = Me.Contextuel_NTG
        Me.RTF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTF.Font = New System.Drawing.Font("SBL Hebrew", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTF.Location = New System.Drawing.Point(0, 0)
        Me.RTF.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RTF.Name = "RTF"
        Me.RTF.ReadOnly = True
        Me.RTF.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RTF.Size = New System.Drawing.Size(520, 417)
        Me.RTF.TabIndex = 0
        Me.RTF.Text = ""
        '
        'Contextuel_NTG
        '
        Me.Contextuel_NTG.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.Contextuel_NTG.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Trouver, Me.Analyser, Me.Definir, Me.Emplois})
        Me.Contextuel_NTG.Name = "Contextuel_NTG"
        Me.Contextuel_NTG.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.Contextuel_NTG.Size = New System.Drawing.Size(167, 156)
        '
        'Trouver
        '
        Me.Trouver.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LemmeToolStripMenuItem1, Me.FormeToolStripMenuItem1, Me.Derives, Me.LN, Me.Equivalents, Me.EquivalentsHG})
        Me.Trouver.Image = My.Resources.Resources.find
        Me.Trouver.Name = "Trouver"
        Me.Trouver.Size = New System.Drawing.Size(166, 38)
        Me.Trouver.Text = "Trouver"
        '
        'LemmeToolStripMenuItem1
        '
        Me.LemmeToolStripMenuItem1.Image = My.Resources.Resources.Racine
        Me.LemmeToolStripMenuItem1.Name = "LemmeToolStripMenuItem1"
        Me.LemmeToolStripMenuItem1.Size = New System.Drawing.Size(173, 26)
        Me.LemmeToolStripMenuItem1.Text = "Lemme"
        '
        'FormeToolStripMenuItem1
        '
        Me.FormeToolStripMenuItem1.Image = My.Resources.Resources.Flechi1
        Me.FormeToolStripMenuItem1.Name = "FormeToolStripMenuItem1"
        Me.FormeToolStripMenuItem1.Size = New System.Drawing.Size(173, 26)
        Me.FormeToolStripMenuItem1.Text = "Forme"
        '
        'Derives
        '
        Me.Derives.Image = My.Resources.Resources.Lemme
        Me.Derives.Name = "Derives"
        Me.Derives.Size = New System.Drawing.Size(173, 26)
        Me.Derives.Text = "Dérivés"
        '
        'LN
        '
        Me.LN.Image = My.Resources.Resources.Semantique
        Me.LN.Name = "LN"
        Me.LN.Size = New System.Drawing.Size(173, 26)
        Me.LN.Text = "Famille"
        '
        'Equivalents
        '
        Me.Equivalents.Image = My.Resources.Resources.EquivalentsFR
        Me.Equivalents.Name = "Equivalents"
        Me.Equivalents.Size = New System.Drawing.Size(173, 26)
        Me.Equivalents.Text = "Mots proches"
        Me.Equivalents.Visible = False
        '
        'EquivalentsHG
        '
        Me.EquivalentsHG.Image = My.Resources.Resources.Equivalents
        Me.EquivalentsHG.Name = "EquivalentsHG"
        Me.EquivalentsHG.Size = New System.Drawing.Size(173, 26)
        Me.EquivalentsHG.Text = "Equivalents"
        '
        'Analyser
        '
        Me.Analyser.Image = My.Resources.Resources.nwd
        Me.Analyser.Name = "Analyser"
        Me.Analyser.Size = New System.Drawing.Size(166, 38)
        Me.Analyser.Text = "Références"
        '
        'Definir
        '
        Me.Definir.Image = My.Resources.Resources.c3
        Me.Definir.Name = "Definir"
        Me.Definir.Size = New System.Drawing.Size(166, 38)
        Me.Definir.Text = "Définir"
        '
        'Emplois
        '
        Me.Emplois.Image = CType(resources.GetObject("Emplois.Image"), System.Drawing.Image)
        Me.Emplois.Name = "Emplois"
        Me.Emplois.Size = New System.Drawing.Size(166, 38)
        Me.Emplois.Text = "Emplois"
        Me.Emplois.Visible = False
        '
        'timerSurvolSouris
        '
        Me.timerSurvolSouris.Interval = 200
        '
        'timer_BW
        '
        Me.timer_BW.Interval = 5000
        '
        'frmRTF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 417)
        Me.Controls.Add(Me.RTF)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmRTF"
        Me.Contextuel_NTG.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RTF As System.Windows.Forms.RichTextBox
    Friend WithEvents TacheDeFond_CS As System.ComponentModel.BackgroundWorker
    Friend WithEvents timerSurvolSouris As System.Windows.Forms.Timer
    Friend WithEvents Contextuel_NTG As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Trouver As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LemmeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Derives As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Analyser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Definir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timer_BW As System.Windows.Forms.Timer
    Friend WithEvents Equivalents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EquivalentsHG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Emplois As System.Windows.Forms.ToolStripMenuItem

    Public Function GetWord(ByVal strText As String, _
                            ByVal lngCursorPosition As Long) As String
        ' Positions are 1-based, as Mid expects; a position of 0 means before the first character.
        Dim lngI As Long, lngAidun As Long, lngAidOpen As Long, _
            lngLength As Long, strCurrent As String
        ' Variables et les positions initiales
        lngAidun = lngCursorPosition + 1 ' Commencer avec le CursorPosition suivant
        lngLength = Len(strText)
        ' Trouver le mot à la droite que vous
        ' regardez.
        For lngI = lngAidun To lngLength
            strCurrent = Mid(strText, lngI, 1)
            ' Revoyez les espaces et les retours chariot.
            If strCurrent = " " Or _
                    Mid(strText, lngI, 2) = vbCrLf Then
                Exit For
            End If
        Next lngI
        ' If no break was found, lngI is lngLength + 1 here, so the word runs to the end of the
        ' text.
        lngAidOpen = lngI ' Sauvegarder la position du
        ' caractère d'espace.
        ' Trouver le mot à la gauche de
        ' clique.
        For lngI = lngCursorPosition To 1 Step -1
            strCurrent = Mid(strText, lngI, 1)
            ' Revoyez les espaces et les retours chariot.
            If strCurrent = " " Or _
                    Mid(strText, lngI, 2) = vbCrLf Or _
                    (strCurrent = vbLf AndAlso lngI > 1 AndAlso Mid(strText, lngI - 1, 2) = vbCrLf) Then
                Exit For
            End If
        Next lngI
        ' Renvoyer le mot au milieu.
        GetWord = Mid(strText, lngI + 1, lngAidOpen - lngI - 1)
    End Function

End Class
