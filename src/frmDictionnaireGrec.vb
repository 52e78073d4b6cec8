' Looks up Greek dictionary words in a semicolon-separated file and shows their definitions.
' Typing three or more characters fills lstSuggest from the file's second field. Picking a
' suggestion resolves the accented form and a key through UniGrecAccentue_Depuis_GrecSansAccent,
' then stacks labelled definitions in RTF_DefinitionFR. Enter or the search button runs a shorter
' lookup that shows only the Definition_Strong_NT text. Option Compare Text makes the plain string
' comparisons here ignore case.
Option Compare Text

Imports System.IO

Public Class frmDictionnaireGrec

    Private Sub txtMot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.Click
        lstSuggest.Items.Clear()
    End Sub

    ''' <summary>
    ''' The whole raw line is searched for the typed text, so a hit in any field adds a suggestion.
    ''' For a matching line "A;B;C;…", the first field is dropped and the list gets B converted to
    ''' Unicode Greek. A matching line must hold at least two semicolons for this cut to work.
    ''' </summary>
    Private Sub txtMot_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.TextChanged
        Dim s As String
        Dim Ligne As String = ""
        Dim Res As String = ""
        s = txtMot.Text
        If s.Length >= 3 Then
            Dim strFichierGrec As String = ""
            EmplacementDuFichier("45", strFichierGrec)
            lstSuggest.Items.Clear()
            Using MyReader As New System.IO.StreamReader(strFichierGrec)
                Do While MyReader.EndOfStream = False
                    Ligne = MyReader.ReadLine()
                    If InStr(Ligne, s, CompareMethod.Text) Then
                        Call Mid(Ligne, 1, InStr(Ligne, ";", CompareMethod.Text) - 1)
                        Ligne = Mid(Ligne, InStr(Ligne, ";", CompareMethod.Text) + 1, Ligne.Length)
                        Ligne = Mid(Ligne, 1, InStr(Ligne, ";", CompareMethod.Text) - 1)
                        BetaVersUnicodeGrec(Ligne, Res)
                        lstSuggest.Items.Add(Res)
                    End If
                Loop
            End Using
            ' Each call with three or more characters reshows the list and raises it above the
            ' other controls, including calls caused by code assigning txtMot.Text.
            Try
                lstSuggest.Visible = True
                lstSuggest.BringToFront()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sel must be read before txtMot.Text is assigned, because that assignment fires TextChanged,
    ''' which clears and rebuilds lstSuggest. Setting Visible to False afterwards hides the list
    ''' that TextChanged just showed.
    ''' </summary>
    Public Sub lstSuggest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSuggest.Click
        Dim Sel As String = ""
        
        Sel = lstSuggest.Text
        txtMot.Text = Sel
        txtMot.SelectionStart = Sel.Length
        txtMot.Focus()
        lstSuggest.Visible = False

        Dim sentree_grec_sans_accent As String = ""
        Dim sentree_grec_accentue As String = ""
        Dim sentree_beta_sans_accent As String = ""
        Dim sentree_beta_accentue As String = ""
        Dim sentree_strong As String = ""
        sentree_grec_sans_accent = Sel
        ' The selected text is the unaccented Greek form, so it is matched against the
        ' Unicode-converted lines to get the key and both BetaCode forms.
        UniGrecAccentue_Depuis_GrecSansAccent(sentree_grec_sans_accent, sentree_grec_accentue, sentree_beta_sans_accent, sentree_beta_accentue, sentree_strong)
        txtMotBeta.Text = sentree_beta_accentue

        txtMotBeta.Text = sentree_beta_accentue
        txtMot.Font = New Font("SBL Greek", 16)
        Dim ligne_strong As String = ""
        ' Definitions are stacked in a fixed order: Strong NT first, then VG, Bailly, AMGL and
        ' LSJ. Each of the last four adds a labelled line only if its lookup returned text. Bailly
        ' is looked up by the unaccented BetaCode, while the others use the key or the accented
        ' BetaCode.
        Definition_Strong_NT(sentree_strong, ligne_strong)
        RTF_DefinitionFR.Text = ligne_strong

        Dim ligne_VG As String = ""
        Definition_VocGrec(sentree_beta_accentue, ligne_VG)
        If ligne_VG <> "" Then RTF_DefinitionFR.Text = RTF_DefinitionFR.Text & vbNewLine & "VG : " & ligne_VG

        Dim ligne_B As String = "" 'Bailly
        Definition_Bailly(sentree_beta_sans_accent, ligne_B)
        If ligne_B <> "" Then RTF_DefinitionFR.Text = RTF_DefinitionFR.Text & vbNewLine & "Bailly : " & ligne_B

        Dim ligne_AMGL As String = "" 'amgl
        Definition_AMGL(sentree_strong, ligne_AMGL)
        If ligne_AMGL <> "" Then RTF_DefinitionFR.Text = RTF_DefinitionFR.Text & vbNewLine & "AMGL : " & ligne_AMGL

        Dim ligne_LSJ As String = "" 'lsj
        Definition_Strong_LXX(sentree_beta_accentue, ligne_LSJ)
        If ligne_LSJ <> "" Then RTF_DefinitionFR.Text = RTF_DefinitionFR.Text & vbNewLine & "LSJ : " & ligne_LSJ

        ' Each loop colours every occurrence of one label red. If "AMGL " sits at 120 and 300,
        ' maxr is 300. Find selects 120 and i becomes 121, then it selects 300 and i becomes 301,
        ' which ends the loop. A label that is absent gives maxr = -1, so its loop never runs. The
        ' trailing space matches the " : " that follows each label.
        Dim t As String = ""
        Dim max As Integer = RTF_DefinitionFR.TextLength
        Dim i As Integer = 0
        t = "Bailly "
        Dim maxr As Integer = RTF_DefinitionFR.Text.LastIndexOf(t)
        Do While i < maxr
            RTF_DefinitionFR.Find(t, i, max, RichTextBoxFinds.MatchCase)
            RTF_DefinitionFR.SelectionColor = Color.Red
            i = RTF_DefinitionFR.Text.IndexOf(t, i) + 1
        Loop

        i = 0
        t = "AMGL "
        maxr = RTF_DefinitionFR.Text.LastIndexOf(t)
        Do While i < maxr
            RTF_DefinitionFR.Find(t, i, max, RichTextBoxFinds.MatchCase)
            RTF_DefinitionFR.SelectionColor = Color.Red
            i = RTF_DefinitionFR.Text.IndexOf(t, i) + 1
        Loop

        i = 0
        t = "VG "
        maxr = RTF_DefinitionFR.Text.LastIndexOf(t)
        Do While i < maxr
            RTF_DefinitionFR.Find(t, i, max, RichTextBoxFinds.MatchCase)
            RTF_DefinitionFR.SelectionColor = Color.Red
            i = RTF_DefinitionFR.Text.IndexOf(t, i) + 1
        Loop

        i = 0
        t = "LSJ "
        maxr = RTF_DefinitionFR.Text.LastIndexOf(t)
        Do While i < maxr
            RTF_DefinitionFR.Find(t, i, max, RichTextBoxFinds.MatchCase)
            RTF_DefinitionFR.SelectionColor = Color.Red
            i = RTF_DefinitionFR.Text.IndexOf(t, i) + 1
        Loop


        txtMot.Focus()
        ' Putting the accented form in the box fires TextChanged again, which shows the list and
        ' brings it to the front. SendToBack below puts it behind the other controls once more.
        txtMot.Text = sentree_grec_accentue
        txtMot.SelectionStart = sentree_grec_accentue.Length

        RTF_DefinitionFR.DeselectAll()
        lstSuggest.SendToBack()
    End Sub

    ''' <summary>
    ''' Only the Strong NT definition is shown here, unlike a click on a suggestion.
    ''' </summary>
    Private Sub btnRecherche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecherche.Click
        If txtMot.Text <> "" Then
            Dim sentree As String = ""
            Dim maligne_strong As String = ""
            Dim sgrec As String = ""
            ' Typed BetaCode (shown in Greek by the font) is converted; Greek text passes unchanged.
            BetaVersUnicodeGrec(txtMot.Text, sgrec)
            Dim sgrec_accentue As String = ""
            Dim sbeta As String = ""
            Dim sbeta_accentue As String = ""
            UniGrecAccentue_Depuis_GrecSansAccent(sgrec, sgrec_accentue, sbeta, sbeta_accentue, sentree)
            Definition_Strong_NT(sentree, maligne_strong)
            RTF_DefinitionFR.Text = maligne_strong
        End If
    End Sub

    Private Sub txtMot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMot.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnRecherche_Click(sender, e)
        End If
        If e.KeyCode = Keys.Back Then
            lstSuggest.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each line is converted to Unicode Greek, then searched for the input wrapped in semicolons,
    ''' so only a whole field matches and a bare substring does not. The first matching line fills
    ''' the key (field 1), the unaccented BetaCode (field 2), the accented BetaCode (field 3) and
    ''' its Greek form. If no line matches, the ByRef outputs keep whatever the caller passed in.
    ''' </summary>
    Public Sub UniGrecAccentue_Depuis_GrecSansAccent(ByRef grec_sans_accent As String, ByRef grec_accentue As String, ByRef beta_sans_accent As String, ByRef beta_accentue As String, ByRef strong As String)
        ' Cette fonction ouvre un fichier avec format texte pur Beta avec accents, et l'entrée sans accent en grec, et renvoit le même mot accentué
        Dim strFichierGrec As String = ""

        EmplacementDuFichier("45", strFichierGrec)

        Dim objFichierGrec As New StreamReader(strFichierGrec)
        Dim objResultatwork As String = ""
        Dim sentreegrec As String = ";" & grec_sans_accent & ";"
        Dim Res As String = ""

        Try
            Do While objFichierGrec.Peek <> -1
                objResultatwork = objFichierGrec.ReadLine
                BetaVersUnicodeGrec(objResultatwork, Res)
                If InStr(Res, sentreegrec, CompareMethod.Text) Then
                    strong = Mid(objResultatwork, 1, InStr(objResultatwork, ";", CompareMethod.Text) - 1)
                    objResultatwork = Mid(objResultatwork, InStr(objResultatwork, ";", CompareMethod.Text) + 1, objResultatwork.Length)
                    beta_sans_accent = Mid(objResultatwork, 1, InStr(objResultatwork, ";", CompareMethod.Text) - 1)
                    objResultatwork = Mid(objResultatwork, InStr(objResultatwork, ";", CompareMethod.Text) + 1, objResultatwork.Length)
                    beta_accentue = Mid(objResultatwork, 1, InStr(objResultatwork, ";", CompareMethod.Text) - 1)
                    BetaVersUnicodeGrec(beta_accentue, grec_accentue)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            ' The reader is closed whether the loop ends early, reaches end of file or fails.
            objFichierGrec.Close()
        End Try
    End Sub

    Private Sub txtMot_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.DoubleClick
        txtMot.Text = ""
        RTF_DefinitionFR.Text = ""
        txtMotBeta.Text = ""
    End Sub

    Private Sub txtMot_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.GotFocus
        ' The box switches to this font on focus, so typed BetaCode displays in Greek.
        txtMot.Font = New Font("SPIonic", 14I)
    End Sub

End Class
