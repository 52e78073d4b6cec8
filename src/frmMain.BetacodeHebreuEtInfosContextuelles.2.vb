' Main-form handlers for selecting and copying text, rewriting a tab-separated verse file in
' place, opening the exegesis view for the current passage, jumping to or searching from the
' reference held in the concordance button's tooltip, and arranging or closing child windows. Most
' handlers read the passage from cboLivres, txtChapitre and txtVerset and report status through
' Info. EmplacementDuFichier fills a ByRef string with a file path, and EnregistreCeDocument
' writes a string to a path. btnInfoContextuelles_Click uses them in order: it saves the current
' reference, opens the exegesis, then reads a second file to set a tooltip.
Option Explicit On
Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.Drawing.Color
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO
Imports System.Drawing.Printing.PrintDocument
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports System.Threading.Thread
Imports System.ComponentModel.BackgroundWorker
Imports System.Management
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Strings
Imports System.Resources
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Copies the whole content of the focused RichTextBox in the active child to the clipboard.
    ''' AChild stays empty when there is no active child or the focused control is not a
    ''' RichTextBox, so the handler then exits silently; an empty box shows a message first.
    ''' </summary>
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ActiveChild As Windows.Forms.Form = Me.ActiveMdiChild
        Dim AChild As String = ""
        If Not ActiveChild Is Nothing Then
            Dim rtfbox As RichTextBox = TryCast(ActiveChild.ActiveControl, Windows.Forms.RichTextBox)
            If rtfbox IsNot Nothing Then
                rtfbox.SelectionStart = 0
                rtfbox.SelectionLength = rtfbox.Rtf.Length
                AChild = rtfbox.SelectedText
                If AChild = "" Then
                    MessageBox.Show("Il n'y a rien à sélectionner.", "Tout sélectionner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
        End If
        If AChild = "" Then Exit Sub
        My.Computer.Clipboard.SetText(AChild)
        Info.Text = ("La sélection a été copiée dans le Presse-Papier : " & Str(AChild.Length) & " caractères.")
    End Sub
    ''' <summary>
    ''' Rewrites each verse record of the chosen file as "book chapter:verse text", keeps every
    ''' other line unchanged, and overwrites the same file. Because each line is appended after
    ''' vbNewLine, the output starts with an empty line.
    ''' </summary>
    Private Sub ConvertirUnModuleUnboundToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirUnModuleUnboundToolStripMenuItem.Click
        MessageBox.Show("Cet outil permet de convertir les modules du site The Unbound Bible. Sélectionnez un fichier, au format texte Unicode. Ce fichier sera converti, puis écrasé (même nom, même emplacement).", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog1.Filter = "Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        OpenFileDialog1.ShowDialog()
        ' Cancelling the dialog leaves FileName empty, which skips the conversion.
        If OpenFileDialog1.FileName <> "" Then
            Info.Text = ("Conversion initiée...")
            Dim myStreamReader As New System.IO.StreamReader(OpenFileDialog1.FileName)
            Dim line As String = ""
            Dim EditText As String = ""
            Dim numlivre As String = ""
            Dim vlivre As String = ""
            Dim Chapitre As String = ""
            Dim Verset As String = ""
            While myStreamReader.Peek() <> -1
                line = myStreamReader.ReadLine
                ' Only lines containing a tab and no "#" are parsed as verse records; all others
                ' are copied as they are.
                If (InStr(line, vbTab) <> 0) And (InStr(line, "#") = 0) Then
                    ' The first field goes to AbrevUnboundToAbrevClassique, which fills vlivre,
                    ' and vlivre goes to DecodeAbrev; numlivre as left by that call is the book
                    ' written to the output.
                    numlivre = Mid(line, 1, InStr(line, vbTab) - 1)
                    AbrevUnboundToAbrevClassique(numlivre, vlivre)
                    DecodeAbrev(vlivre, numlivre)
                    line = line
                    ' Fields are taken by cutting at tabs: for "B<tab>1<tab>1<tab>Text", the
                    ' chapter is "1", two cuts leave "1<tab>Text", the verse is "1" and the text
                    ' is "Text". A record needs at least four fields, otherwise Mid gets a
                    ' negative length and raises an exception.
                    Chapitre = Mid(line, InStr(line, vbTab) + 1, line.Length)
                    Chapitre = Mid(Chapitre, 1, InStr(Chapitre, vbTab) - 1)
                    Chapitre = Chapitre
                    line = Mid(line, InStr(line, vbTab) + 1, line.Length)
                    line = Mid(line, InStr(line, vbTab) + 1, line.Length)
                    Verset = Mid(line, 1, InStr(line, vbTab) - 1)
                    line = Mid(line, InStr(line, vbTab) + 1, line.Length)
                    ' When more fields remain after the text, SuppressionChiffres is applied and
                    ' the tabs are removed so the remainder becomes one text.
                    If InStr(line, vbTab) <> 0 Then
                        SuppressionChiffres(line)
                        line = Replace(line, vbTab, "")
                    End If
                    EditText = EditText & vbNewLine & numlivre & " " & Chapitre & ":" & Verset & " " & line
                Else
                    EditText = EditText & vbNewLine & line
                End If
            End While
            ' The reader must be closed before EnregistreCeDocument writes to the same path, since
            ' it still holds the file open.
            myStreamReader.Close()
            EnregistreCeDocument(EditText, OpenFileDialog1.FileName)
            MessageBox.Show("La conversion est terminée. Le fichier a été remplacé.", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Info.Text = ("Conversion terminée.")
        End If
    End Sub
    ''' <summary>
    ''' Maps seven Latin letters to the first seven Hebrew letters in alphabet order; every other
    ''' character passes through unchanged.
    ''' </summary>
    Private Sub ConversionHebreuBeta_Uni(ByRef line As String)
        line = Replace(line, "a", "א")
        line = Replace(line, "b", "ב")
        line = Replace(line, "g", "ג")
        line = Replace(line, "d", "ד")
        line = Replace(line, "h", "ה")
        line = Replace(line, "w", "ו")
        line = Replace(line, "z", "ז")
    End Sub
    ''' <summary>
    ''' Sets betacodegrec to True only for the four listed codes, matched as whole strings, so "SBL"
    ''' alone gives False.
    ''' </summary>
    Private Sub DeterminerSiBetacode(ByVal vversion As String, ByRef betacodegrec As Boolean)
        Select Case vversion
            Case "LXX", "NA27", "SBL GNT", "LXM"
                betacodegrec = True
            Case Else
                betacodegrec = False
        End Select
    End Sub
    Private Sub btnInfoContextuelles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoContextuelles.Click
        ' Only chapter and verse are trimmed: book "X", chapter " 3 " and verse "16" give
        ' "X_3:16".
        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
        Dim vselection As String = "Exégèse : " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        btnInfoContextuelles.ToolTipText = "Informations contextuelles disponibles."
        Dim vversion As String = txtVersion.Text
        Select Case vversion
            Case "APO", "APF", "AFP", "JOS", "QSM", "DSS", "PHI", "APE", "APFE", "CAG", "OTP", "JOE", "OPE", "PHIE", "JOSF"
                MessageBox.Show("Version non biblique : Exégèse non disponible.", "Exégèse", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
        End Select
        ' A child whose title contains the "Exégèse : …" text means this passage is already open,
        ' so nothing is repeated.
        For Each noFenOuverteX As Form In Me.MdiChildren
            If InStr(noFenOuverteX.Text, vselection) <> 0 Then
                Exit Sub
            End If
        Next
        Try
            Dim syntaxeLog As String
            Dim glbcomp As String
            syntaxeLog = vbNewLine & "EXE - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
            ' The new entry goes at index 0, so the latest passage is listed first.
            frmPericopes.lstPericopes.Items.Insert(0, syntaxeLog)
            frmPericopes.lstPericopes.Focus()
            Dim glbface As String = ""
            EmplacementDuFichier(934, glbface)
            EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, glbface)
            ' Errors inside Afficher_Exegese are logged without stopping the tooltip lookup that
            ' follows.
            Try
                leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
                Afficher_Exegese(cboLivres.Text, txtChapitre.Text, txtVerset.Text)
            Catch ex As Exception
                BP_Log(ex.Message & vbNewLine & ex.StackTrace)
            End Try
            glbcomp = ""
            EmplacementDuFichier(746, glbcomp)
            Dim lineafficher21 As String
            Dim aliresl As New System.IO.StreamReader(glbcomp)
            lineafficher21 = aliresl.ReadToEnd
            aliresl.Close()
            ' On a match, the tooltip becomes the entire file after its first carriage return,
            ' with every line feed removed, and not only the matching entry.
            If InStr(lineafficher21, "@" & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & "@") <> 0 Then
                lineafficher21 = (Mid(lineafficher21, InStr(lineafficher21, vbNewLine) + 1, lineafficher21.Length))
                lineafficher21 = Replace(lineafficher21, vbLf, "")
                btnInfoContextuelles.ToolTipText = lineafficher21.ToString
                Exit Sub
            End If
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try
        ' Reached when the marker is absent or an error was logged; writes back the version read
        ' at the start.
        txtVersion.Text = vversion
    End Sub
    ''' <summary>
    ''' Closing first means the default frmStats instance is rebuilt before the statistics are
    ''' loaded and shown modally.
    ''' </summary>
    Public Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btnStats.Click
        frmStats.Close()
        frmStats.AfficherStats("stats")
        frmStats.ShowDialog()
    End Sub
    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        frmOptions.ShowDialog()
    End Sub
    Private Sub ConcepteurDeBaseDeDonnéesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConcepteurDeBaseDeDonnéesToolStripMenuItem.Click
        frmConcepteurDB.ShowDialog()
    End Sub
    ''' <summary>
    ''' The tooltip either holds a reference, which is loaded into the navigation fields and
    ''' followed with btnGo, or text whose part after ":" becomes a partial-word concordance search
    ''' using the method label pref.
    ''' </summary>
    Public Sub btnSearchConcordance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchConcordance.Click
        Dim versetcomplet As String = ""
        Dim concordance As String = ""
        Dim pref As String = ""
        Dim ActiveChild As Windows.Forms.Form = Me.ActiveMdiChild
        Dim AChild_livre As String = ""
        Dim AChild_chapitre As String = ""
        Dim AChild_verset As String = ""
        ' Only pref from this call is used below.
        DeterminerPassage_FeuilleActive(AChild_livre, AChild_chapitre, AChild_verset, pref)
        versetcomplet = btnSearchConcordance.ToolTipText
        ' Example: for the tooltip "T 1 Co 2:9", the part after the first space is "1 Co 2:9". The
        ' verse is "9". Reversing "1 Co 2" and cutting at its first space gives chapter "2".
        ' Removing " 2" leaves book "1 Co".
        versetcomplet = Trim(Mid(versetcomplet, InStr(versetcomplet, " ") + 1, versetcomplet.Length))
        Try
            If IsNumeric(Strings.Right(versetcomplet, 1)) And InStr(versetcomplet, ":") <> 0 Then
                Dim avID As String = ""
                Dim Chapitre As String = ""
                Dim Verset As String = ""
                Verset = Mid(versetcomplet, InStr(versetcomplet, ":") + 1, versetcomplet.Length)
                versetcomplet = Mid(versetcomplet, 1, InStr(versetcomplet, ":") - 1)
                Chapitre = StrReverse(versetcomplet)
                Chapitre = Mid(Chapitre, 1, InStr(Chapitre, " ") - 1)
                Chapitre = StrReverse(Chapitre)
                avID = Replace(versetcomplet, " " & Chapitre, "")
                cboLivres.Text = Trim(avID)
                txtChapitre.Text = Trim(Chapitre)
                txtVerset.Text = Trim(Verset)
                btnGo.PerformClick()
                Exit Sub
            End If
        Catch
        End Try
        versetcomplet = btnSearchConcordance.ToolTipText
        ' The +2 skips the colon and the character after it; only the first line of what follows
        ' is kept.
        versetcomplet = Mid(versetcomplet, InStr(versetcomplet, ":") + 2, versetcomplet.Length)
        If InStr(versetcomplet, vbNewLine) <> 0 Then versetcomplet = Mid(versetcomplet, 1, InStr(versetcomplet, vbNewLine) - 1)
        versetcomplet = Trim(versetcomplet)
        SuppressionPonctuationCaracteresSpeciauxLangues(versetcomplet)
        ' Windows whose title contains "[" are refused as a source for a new search.
        If ActiveChild IsNot Nothing AndAlso InStr(ActiveChild.Text, "[") <> 0 Then
            MessageBox.Show("Vous ne pouvez pas lancer une recherche depuis une fenêtre de résultats.", "Concordance", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        frmRTF.Concordance_RTF_PartieDuMot(pref, versetcomplet, concordance)
    End Sub
    Private Sub btnQuitterApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuitterApplication.Click
        ExitToolsStripMenuItem_Click(sender, e)
    End Sub
    Private Sub btnTileCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTileCascade.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub
    Public Sub btnTileVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTileVertical.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub
    Private Sub btnTileHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTileHorizontal.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub
    Private Sub btnFermerFenetres_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFermerFenetres.Click
        Try
            ' The hovered-word and language boxes are cleared before all children close, and focus
            ' then returns to the search box.
            txtMotSurvole.Text = ""
            txtInfosLangue.Text = ""
            Call CloseAllToolStripMenuItem_Click(sender, e)
            txtConcordance.Focus()
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Expands the short label "C3" into the full method description; once the text has changed,
    ''' later hovers do nothing.
    ''' </summary>
    Private Sub btnMethodeConcordance_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMethodeConcordance.MouseHover
        Select Case btnMethodeConcordance.Text
            Case "C3"
                btnMethodeConcordance.Text = "BLR / Concordances : RegEx, InStr, Like"
                btnMethodeConcordance.ToolTipText = "BLR / Concordances : RegEx, InStr, Like"
        End Select
    End Sub
    Private Sub btnMethodeConcordance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMethodeConcordance.Click
        ' The search text and its autocomplete list are cleared before the method dialog opens.
        txtConcordance.Text = ""
        txtConcordance.AutoCompleteCustomSource = Nothing
        frmChoixMethodeBLR.ShowDialog()
    End Sub
    ''' <summary>
    ''' Tests txtVersion.Text rather than vversion. For the listed versions it sets pref to the
    ''' InStr method label and shows it in Info; any other version leaves pref as passed in.
    ''' </summary>
    Public Sub VerifierSiMethodeDeRechercheApproprieeALaVersion(ByVal vversion As String, ByRef pref As String)
        Select Case txtVersion.Text
            Case "LXX", "NA27", "SBL", "GM", "ALE", "HM", "SHT", "TAR", "BOH", "SAH", "BGR", "WLC", "LXM", "BHS" 'Méthode Instr
                Info.Text = "Méthode : InStr*"
                pref = "Méthode : InStr"
            Case Else 'Méthode RegEx
        End Select
    End Sub
End Class
