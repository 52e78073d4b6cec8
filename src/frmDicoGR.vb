' Shows one dictionary lookup form whose window caption (Me.Text) sets the language mode and whose
' combo box text picks the dictionary. Every edit of the text box either runs a Greek
' morphological analysis, or adjusts fonts for the mode and then calls Lancer_DicoGR once the text
' contains a space. The analysis result is written as HTML to a file and shown in the embedded
' browser. Option Compare Text makes every caption and combo test below case-insensitive, since
' InStr without a compare argument follows this setting.
Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block runs the base Dispose even if disposing the component container
        ' throws.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDicoGR))
        Me.txtMot = New System.Windows.Forms.TextBox()
        Me.cboDicos = New System.Windows.Forms.ComboBox()
        Me.ctlWeb = New System.Windows.Forms.WebBrowser()
        Me.lstMots = New System.Windows.Forms.ListBox()
        Me.timer_DicoGR = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtMot
        '
        Me.txtMot.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMot.Font = New System.Drawing.Font("SPIonic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(4, 39)
        Me.txtMot.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(1145, 30)
        Me.txtMot.TabIndex = 0
        '
        'cboDicos
        '
        Me.cboDicos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDicos.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDicos.FormattingEnabled = True
        Me.cboDicos.Location = New System.Drawing.Point(4, -1)
        Me.cboDicos.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cboDicos.Name = "cboDicos"
        Me.cboDicos.Size = New System.Drawing.Size(1145, 32)
        Me.cboDicos.TabIndex = 1
        '
        'ctlWeb
        '
        Me.ctlWeb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlWeb.IsWebBrowserContextMenuEnabled = False
        Me.ctlWeb.Location = New System.Drawing.Point(257, 78)
        Me.ctlWeb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(27, 25)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.ScriptErrorsSuppressed = True
        Me.ctlWeb.Size = New System.Drawing.Size(893, 670)
        Me.ctlWeb.TabIndex = 2
        Me.ctlWeb.WebBrowserShortcutsEnabled = False
        '
        'lstMots
        '
        Me.lstMots.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstMots.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMots.FormattingEnabled = True
        Me.lstMots.ItemHeight = 24
        Me.lstMots.Location = New System.Drawing.Point(4, 69)
        Me.lstMots.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstMots.Name = "lstMots"
        Me.lstMots.Size = New System.Drawing.Size(245, 676)
        Me.lstMots.TabIndex = 3
        '
        'timer_DicoGR
        '
        Me.timer_DicoGR.Enabled = True
        Me.timer_DicoGR.Interval = 1
        '
        'frmDicoGR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1150, 762)
        Me.Controls.Add(Me.lstMots)
        Me.Controls.Add(Me.ctlWeb)
        Me.Controls.Add(Me.cboDicos)
        Me.Controls.Add(Me.txtMot)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.Name = "frmDicoGR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to these controls.
    ''' </summary>
    Friend WithEvents txtMot As System.Windows.Forms.TextBox
    Friend WithEvents cboDicos As System.Windows.Forms.ComboBox
    Friend WithEvents ctlWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents lstMots As System.Windows.Forms.ListBox
    Friend WithEvents timer_DicoGR As System.Windows.Forms.Timer

    ''' <summary>
    ''' Runs on every change of the text, including changes made inside this handler. The analysis,
    ''' font and lookup steps all work on a lowercased copy.
    ''' </summary>
    Private Sub txtMot_TextChanged(sender As Object, e As EventArgs) Handles txtMot.TextChanged
        Dim mot As String = txtMot.Text.ToLower

        ' The analysis branch runs only when the last character is "@" or "*" and the caption
        ' contains "Grec". A caption without "Grec" sends the same input to the transcription part
        ' below.
        If (Microsoft.VisualBasic.Right(mot, 1) = "@" And InStr(Me.Text, "Grec") <> 0) Or (Microsoft.VisualBasic.Right(mot, 1) = "*" And InStr(Me.Text, "Grec") <> 0) Then 'analyse morphologique

            Dim chTexte As String = ""
            ' HTML prefix written before the result: links are black with no underline and turn
            ' red on hover, in the Gentium face.
            Dim chStyle As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"
            Dim chNomDuFichier As String = ""
            Dim chMotEntre As String = ""
            Dim chFlexion As String = ""
            Dim chAnalyse As String = ""
            Dim strRacineMorphologiqueHTML As String = ""
            Dim chMotUniHTML As String = ""

            ' Drops the trailing marker. For "logos@" (length 6), Mid(mot, 1, 5) gives "logos".
            mot = Mid(mot, 1, mot.Length - 1)
            chMotEntre = mot
            ' The root, analysis and inflection used below come only from the variables passed
            ' here, which start empty.
            AnalyseMotGrec_Strong_New(mot, "", "", "", strRacineMorphologiqueHTML, "", chAnalyse, chFlexion)
            BetaVersUnicodeGrec2(strRacineMorphologiqueHTML, chMotUniHTML)
            BetaVersUnicodeGrec(chMotEntre, chMotEntre)
            Dim chMotBeta1 As String = chMotUniHTML
            ' The root's HTML form is reduced by GrecUni_BetaSansAccents. An empty result is
            ' treated as an unknown form: a message is shown and nothing is navigated.
            GrecUni_BetaSansAccents(chMotBeta1) 'vérifications
            If chMotBeta1 = "" Then
                MessageBox.Show("Forme inconnue.", "Analyse morphologique", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Builds the entered word, a bold link whose target is "#*LSJ_" plus the reduced root,
            ' the analysis in brown italics, and the inflection in green on a new line.
            chTexte = chMotEntre & " < " & "<b><a href = '" & "#" & "*LSJ_" & chMotBeta1 & "'>" & chMotUniHTML & "</a></b>" & " : " & "<i><font color = 'brown'>" & chAnalyse & "</i>" & "<font color = 'green'>" & "<br>" & "&nbsp;&nbsp;&nbsp; → " & chFlexion

            ' Slot 3 gives the file path. The page is saved there and the browser is pointed at
            ' that file.
            EmplacementDuFichier(3, chNomDuFichier)
            EnregistreCeDocument(chStyle + chTexte, chNomDuFichier)

            ctlWeb.Navigate(chNomDuFichier)
            ' Leaving here keeps the font logic and the dictionary lookup from running on analysis
            ' input.
            Exit Sub
        End If

        'transcription
        If InStr(txtMot.Text, ":") Then
            ' A colon anywhere in the text forces Gentium, whatever the mode.
            txtMot.Font = New Font("Gentium", 12)
        ElseIf InStr(cboDicos.Text, "Woodhouse") Then
            txtMot.Font = New Font("Gentium", 12)
        Else
            ' The later tests override this one in turn. In Hebrew mode the list gets SBL Hebrew
            ' 14 and the box gets OLBHEB. "Grec" and "Encyclopédies" reset the fonts again.
            If InStr(Me.Text, "Latin") Or InStr(Me.Text, "Anglais") Or InStr(Me.Text, "Autres") Or InStr(Me.Text, "Allemand") Or InStr(Me.Text, "Français") Or InStr(Me.Text, "Encyclopédies") Then
                txtMot.Font = New Font("Gentium", 12)
            Else
                txtMot.Font = New Font("SPIonic", 12)
            End If

            If InStr(Me.Text, "Hébreu") Then
                lstMots.Font = New Font("SBL Hebrew", 14)
                txtMot.Font = New Font("OLBHEB", 12)
            Else
                lstMots.Font = New Font("Gentium", 12)
            End If

            If InStr(Me.Text, "Grec") Then
                txtMot.Font = New Font("SPIonic", 12)
            End If

            If InStr(Me.Text, "Encyclopédies") Then
                lstMots.Font = New Font("Gentium", 12)
                txtMot.Font = New Font("Gentium", 12)
            End If

            ' Final choice for the text box. The listed modes get Gentium. Hebrew keeps OLBHEB,
            ' because the ElseIf compares the InStr position with False (0) and so skips Hebrew.
            ' All other modes get SPIonic.
            If InStr(Me.Text, "Latin") Or InStr(Me.Text, "Anglais") Or InStr(Me.Text, "Autres") Or InStr(Me.Text, "Allemand") Or InStr(Me.Text, "Français") Or InStr(Me.Text, "Encyclopédies") Then
                txtMot.Font = New Font("Gentium", 12)
            ElseIf InStr(Me.Text, "Hébreu") = False Then
                txtMot.Font = New Font("SPIonic", 12)
            End If

            ' And binds tighter than Or, so the test reads: Latin caption with "*" or with "@" in
            ' the text, and the text not already ending in a space. Appending the space raises
            ' TextChanged again. On that pass the text ends in a space, so nothing more is
            ' appended, and that nested call reaches the lookup.
            If (InStr(Me.Text, "Latin") <> 0 And InStr(txtMot.Text, "*") <> 0 Or InStr(Me.Text, "Latin") <> 0 And InStr(txtMot.Text, "@") <> 0) And Microsoft.VisualBasic.Right(txtMot.Text, 1) <> " " Then
                txtMot.Text &= " "
            End If
        End If

        'Recherche dans le dico
        If InStr(mot, " ") Then ' si presence d'espace dans le mot, il est trimé pour éviter erreur
            ' The lookup waits until the text contains a space, so typing "logos " looks up
            ' "logos" after Trim. Text without a space triggers no lookup.
            mot = Trim(mot)
            Lancer_DicoGR(mot)
        End If

    End Sub

    ''' <summary>
    ''' Sélection du dictionnaire à activer
    ''' </summary>
    Public Sub Lancer_DicoGR(ByRef mot As String)
        ' The first substring match wins, so specific titles must stay above general ones. The
        ' Hebrew Swanson title is tested before plain "Swanson", and "Simplified Edition" before
        ' "Liddell". If no test matches, nothing happens.
        If InStr(cboDicos.Text, "Supplément") Then ' si Supplément ajouté à LSJ
            DicoGR_LXXNT(mot)
        ElseIf InStr(cboDicos.Text, "Wiktionnaire Grec Ancien") Then
            DicoGR_GWK(mot)
        ElseIf InStr(cboDicos.Text, "Bible Parser, Dictionnaire Grec") Then
            DicoGR_BP(mot)
        ElseIf InStr(cboDicos.Text, "Bible Parser, Dictionnaire Hébreu") Then
            DicoHEB_BP(mot)

        ElseIf InStr(cboDicos.Text, "Brown-Driver-Briggs, Hebrew and English Lexicon") Then 'Dictionnaires bibliques. Hébreu
            DicoHEB_BDB(mot)
        ElseIf InStr(cboDicos.Text, "Harris-Archer-Waltke, Theological Wordbook of the Old Testament") Then
            DicoHEB_TWOT(mot)
        ElseIf InStr(cboDicos.Text, "Swanson, A Dictionary of Biblical Languages w/ Semantic Domains : Hebrew") Then
            DicoHEB_DBH(mot)

        ElseIf InStr(cboDicos.Text, "Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)") Then
            DicoHEB_Westphal(mot)
        ElseIf InStr(cboDicos.Text, "Excelsis, Grand Dictionnaire de la Bible") Then
            DicoHEB_GDB(mot)
        ElseIf InStr(cboDicos.Text, "Emmaüs, Nouveau Dictionnaire Biblique") Then
            DicoHEB_NDB(mot)
        ElseIf InStr(cboDicos.Text, "LLB, Dictionnaire Biblique pour Tous") Then
            DicoHEB_BPT(mot)

        ElseIf InStr(cboDicos.Text, "Calmet, Encyclopédie Théologique") Then
            DicoHEB_Calmet(mot)
        ElseIf InStr(cboDicos.Text, "Bost, Dictionnaire de la Bible") Then
            DicoHEB_Bost(mot)

        ElseIf InStr(cboDicos.Text, "The Catholic Encyclopedia") Then 'the catholic encyclopedia hebrew
            DicoHEB_TCE(mot)

        ElseIf InStr(cboDicos.Text, "International Standard Bible Encyclopedia") Then
            DicoHEB_ISBE(mot)
        ElseIf InStr(cboDicos.Text, "Hastings Dictionary of the Bible") Then
            DicoHEB_HDB(mot)
        ElseIf InStr(cboDicos.Text, "Fausset Bible Dictionary") Then
            DicoHEB_FBD(mot)
        ElseIf InStr(cboDicos.Text, "Watson, Biblical and Theological Dictionary") Then
            DicoHEB_WAT(mot)
        ElseIf InStr(cboDicos.Text, "McClintock & Strong") Then
            DicoHEB_CSC(mot) 'hébreu
        ElseIf InStr(cboDicos.Text, "Hastings Dictionary of the Apostolic Church") Then
            DicoHEB_DAC(mot)
        ElseIf InStr(cboDicos.Text, "Hastings Dictionary of Christ and the Gospels") Then
            DicoHEB_DCG(mot)

        ElseIf InStr(cboDicos.Text, "Smith Bible Dictionary") Then
            ' Smith and Easton share one routine, which receives the source name as its first
            ' argument.
            DicoHEB_Smith_Easton("Smith", mot)
        ElseIf InStr(cboDicos.Text, "Easton Bible Dictionary") Then
            DicoHEB_Smith_Easton("Easton", mot)

        ElseIf InStr(cboDicos.Text, "Woodhouse, A Vocabulary of the Attic Language (English-Greek)") Then
            DicoGR_WOODHOUSE(mot) 'dico grec antique

        ElseIf InStr(cboDicos.Text, "Kitto") Then
            DicoHEB_Kitto(mot)

        ElseIf InStr(cboDicos.Text, "Byl") Then
            DicoGR_Byl(mot)

        ElseIf InStr(cboDicos.Text, "Abbott") Then
            DicoGR_Abbott(mot)

        ElseIf InStr(cboDicos.Text, "Dodson") Then
            DicoGR_Dodson(mot)

        ElseIf InStr(cboDicos.Text, "Simplified Edition") Then
            DicoGR_LSJ_SE(mot)

        ElseIf InStr(cboDicos.Text, "Liddell") And InStr(cboDicos.Text, "Intermediate") = False Then
            DicoGR_LSJ(mot)

        ElseIf InStr(cboDicos.Text, "Intermediate") Then
            DicoGR_MLSJ(mot)

        ElseIf InStr(cboDicos.Text, "Moulton") Then
            DicoGR_VGT(mot)

        ElseIf InStr(cboDicos.Text, "Thayer") Then
            DicoGR_Thayer(mot)

        ElseIf InStr(cboDicos.Text, "Mounce") Then
            DicoGR_Mounce(mot)

        ElseIf InStr(cboDicos.Text, "Kittel") Then
            DicoGR_TDNT(mot)
        ElseIf InStr(cboDicos.Text, "Bailly") Then 'francais grec antique
            DicoGR_Bailly(mot)
        ElseIf InStr(cboDicos.Text, "Pape") Then
            DicoGR_Pape(mot)

        ElseIf InStr(cboDicos.Text, "Zod") Then
            DicoGR_ZOD(mot)

        ElseIf InStr(cboDicos.Text, "Trench") Then
            DicoGR_Trench(mot)

        ElseIf InStr(cboDicos.Text, "Swanson") Then
            ' Reached only by Swanson titles that are not the Hebrew volume tested earlier.
            DicoGR_DBLG(mot)

        ElseIf InStr(cboDicos.Text, "Nida") Then
            DicoGR_LN(mot)

        ElseIf InStr(cboDicos.Text, "Sophocles") Then
            DicoGR_Sophocles(mot)

        ElseIf InStr(cboDicos.Text, "Jeanneau") Then
            DicoGR_Jeanneau(mot)

        ElseIf InStr(cboDicos.Text, "Lewis") Then
            DicoGR_LewisShort(mot)

        ElseIf InStr(cboDicos.Text, "Littré") Then
            DicoGR_Littre(mot)

        ElseIf InStr(cboDicos.Text, "DELAF") Then
            DicoGR_DELAF(mot)

        ElseIf InStr(cboDicos.Text, "synonymes français") Then
            DicoGR_SynFR(mot)

        ElseIf InStr(cboDicos.Text, "Académie Française") Then
            DicoGR_AcademieFR(mot)

            'dictionnaire carp_DICOS
        ElseIf InStr(cboDicos.Text, "Anglais - Français") Then
            ' Each language pair reuses DicoGR_GENERIQUE and passes its own pair of numeric
            ' strings with the word.
            DicoGR_GENERIQUE(mot, "826", "827")
        ElseIf InStr(cboDicos.Text, "Français - Anglais") Then
            DicoGR_GENERIQUE(mot, "828", "829")
        ElseIf InStr(cboDicos.Text, "Allemand - Français") Then
            DicoGR_GENERIQUE(mot, "830", "831")
        ElseIf InStr(cboDicos.Text, "Oxford") Then
            DicoGR_GENERIQUE(mot, "832", "833")
        ElseIf InStr(cboDicos.Text, "Woitrain") Then
            ' Last branch. Any dictionary title not matched above produces no lookup.
            DicoGR_Woitrain(mot)
        End If
    End Sub
End Class
