' The partial form class's methods read lexical data files line by line and pull out Strong
' numbers, lemmas or word lists by finding delimited tokens and cutting substrings with InStr and
' Mid. The lookup helpers hand back their result through a ByRef argument, ignore read errors and
' close the reader after the loop. The conversion routines build a CRLF-separated list of
' semicolon-delimited records, put it on the clipboard and report a count in a message box;
' several also save it to a path from EmplacementDuFichier. The menu handlers fill frmDicoGR's
' combo box with dictionary names from a list file and show that form modally, or warn and stop
' when the file is absent.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up a Greek word in the parallel LXX file and appends "_G" plus the number found after
    ''' it to strong_grec. mot is first passed through GrecUni_BetaSansAccents and then
    ''' BetaVersUnicodeGrec2, so the search uses their output. No trailing space is added after the
    ''' code. If nothing matches, strong_grec is left unchanged.
    ''' </summary>
    Private Sub Strong_Depuis_Uni_Base_LXX(ByVal mot As String, ByRef strong_grec As String)
        Dim lgn As String = ""
        Dim nbr As Integer = 0
        Dim lire As New IO.StreamReader(My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\LXXP.txt")
        Dim lemme As String = ""
        GrecUni_BetaSansAccents(mot)
        BetaVersUnicodeGrec2(mot, mot)
        Dim lgn_grec As String = ""

        Dim strong As String = ""
        Try
            Do While lire.Peek <> -1
                ' A space is appended twice so that a word ending the line is still followed by a
                ' space and matches the " mot " pattern. lgn_grec keeps the line with a single
                ' trailing space for cutting.
                lgn = lire.ReadLine & " "
                lgn_grec = lgn
                lgn = lgn & " "
                If InStr(lgn.ToLower, " " & mot.ToLower & " ") <> 0 Then
                    If nbr = 4 Then Exit Sub
                    lgn = lgn_grec
                    ' Keeps the text after the first occurrence of the word. For example "...
                    ' logos (N) G3056 ..." becomes "(N) G3056 ...".
                    lgn = Mid(lgn, InStr(lgn, mot) + mot.Length)
                    lgn = Trim(lgn)
                    ' A parenthesised group right after the word is skipped up to its closing
                    ' bracket, giving "G3056 ...".
                    If Mid(lgn, 1, 1) = "(" Then lgn = Mid(lgn, InStr(lgn, ")") + 1)
                    lgn = Trim(lgn)
                    ' Drops everything up to and including the first "G". If there is no "G",
                    ' InStr gives 0 and the whole remaining text is kept.
                    lgn = Mid(lgn, InStr(lgn, "G") + 1)
                    ' The number ends at the first space. The Trim above removed trailing spaces,
                    ' so a number at the end of the line takes the Else branch and keeps the rest.
                    If InStr(lgn, " ") <> 0 Then
                        strong = "_G" & Mid(lgn, 1, InStr(lgn, " ") - 1)
                    Else
                        strong = "_G" & lgn
                    End If
                    If InStr(lemme, strong) = 0 Then strong_grec &= strong
                    nbr = nbr + 1
                    strong = ""
                    lgn = ""
                    lgn_grec = ""
                    ' The search stops at the first matching line, so each call adds at most one
                    ' code.
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        lire.Close()
    End Sub

    ''' <summary>
    ''' Returns in lemme_lxx the accent-stripped lemma from the first line that contains ";form;",
    ''' compared case-insensitively. If no line matches, lemme_lxx is left as it was.
    ''' </summary>
    Private Sub LemmeLXX_DepuisForme(ByVal mot As String, ByRef lemme_lxx As String)
        Dim lgn As String = ""
        Dim lire As New IO.StreamReader(My.Application.Info.DirectoryPath & "\lex\nt_lxx\lst_base_lemmes_BGR.bpf")
        Try
            Do While lire.Peek <> -1
                lgn = lire.ReadLine
                If InStr(lgn.ToLower, ";" & mot.ToLower & ";") <> 0 Then
                    ' Reversing the line lets InStr find the last "@" and the ";" before it. For
                    ' example "x;form;lemma@12" reverses to "21@ammel;mrof;x", is cut to "ammel",
                    ' and reverses back to "lemma".
                    lgn = StrReverse(lgn)
                    lgn = Mid(lgn, InStr(lgn, "@") + 1)
                    lgn = Mid(lgn, 1, InStr(lgn, ";") - 1)
                    lemme_lxx = StrReverse(lgn)
                    EnleverAccentsGrec_BetaCode(lemme_lxx)
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        lire.Close()
    End Sub

    ''' <summary>
    ''' Collects Strong codes for a Hebrew form. Each line containing ";mot;" is reduced by
    ''' SuppressionLettres, and the result is appended as "_H&lt;code&gt; ". Only the line is
    ''' lowercased, so mot must already be in the file's case.
    ''' </summary>
    Private Sub Strong_Depuis_MotHebreuUniSansAccents2(ByVal mot As String, ByRef strong_hebreu As String)
        Dim lgn As String = ""
        Dim nbr As Integer = 0
        Dim lire As New IO.StreamReader(My.Application.Info.DirectoryPath & "\lex\at_morph\base_lemme_AT.bpf")
        Dim lemme As String = ""
        Try
            Do While lire.Peek <> -1
                lgn = lire.ReadLine
                If InStr(lgn.ToLower, ";" & mot & ";") <> 0 Then
                    ' The sixth matching line ends the scan, so at most five codes are added.
                    If nbr = 5 Then Exit Do
                    lemme = lgn
                    SuppressionLettres(lemme)
                    ' The trailing space acts as a terminator in the duplicate check. Because of
                    ' it, an existing "_H12 " does not block "_H123 ".
                    If InStr(strong_hebreu, "_H" & lemme & " ") = 0 Then strong_hebreu &= "_H" & lemme & " "
                    nbr = nbr + 1
                End If
            Loop
        Catch ex As Exception

        End Try
        lire.Close()
    End Sub


    ''' <summary>
    ''' Rebuilds the string one character at a time, keeping only the Hebrew letters listed, final
    ''' forms included. Vowel points, cantillation marks, spaces and other characters are dropped,
    ''' so "בְּרֵאשִׁית" becomes "בראשית".
    ''' </summary>
    Private Sub Suppression_CaracteresAutresHebreuUniNonAccentue(ByRef hebreu As String)
        Dim car As String = ""
        Dim mt_hb As String = hebreu
        hebreu = ""
        For i As Integer = 1 To mt_hb.Length
            car = Mid(mt_hb, i, 1)
            Select Case car
                Case "א" : car = car
                Case "ב" : car = car
                Case "ג" : car = car
                Case "ד" : car = car
                Case "ה" : car = car
                Case "ו" : car = car
                Case "ז" : car = car
                Case "ח" : car = car
                Case "ט" : car = car
                Case "י" : car = car
                Case "כ" : car = car
                Case "ך" : car = car
                Case "ל" : car = car
                Case "מ" : car = car
                Case "ם" : car = car
                Case "נ" : car = car
                Case "ן" : car = car
                Case "ס" : car = car
                Case "פ" : car = car
                Case "ף" : car = car
                Case "צ" : car = car
                Case "ץ" : car = car
                Case "ק" : car = car
                Case "ר" : car = car
                Case "ש" : car = car
                Case "ת" : car = car
                Case "שׁ" : car = car
                Case "שׂ" : car = car
                Case Else
                    car = ""
            End Select
            hebreu = hebreu & car
        Next
    End Sub
    ''' <summary>
    ''' Turns a tab-separated lexicon file into records of the form ";unicode;beta;gloss". It strips
    ''' digits and everything up to the first "{" from each line, then saves the result.
    ''' </summary>
    Private Sub MyTempD()
        Dim adrs As String = ""
        adrs = My.Application.Info.DirectoryPath & "\lex\dict\LSJ\essaigad.txt"
        Dim lgn As String = ""
        Dim tmpl As String = ""
        Dim nbr As Integer = 0
        Dim lire As New IO.StreamReader(adrs)
        Dim uni As String = ""
        Dim tmp_rtf As String = ""
        Dim nbr_lig As Integer = 0
        Do While lire.Peek <> -1
            lgn = lire.ReadLine
            SuppressionChiffres(lgn)
            lgn = Mid(lgn, InStr(lgn, "{") + 1, lgn.Length)
            lgn = Trim(lgn)
            ' The first field is taken up to and including the tab, and Trim removes spaces but
            ' not tabs. The Replace on vbTab below removes that tab. A line with no tab gives an
            ' empty headword.
            uni = Trim(Mid(lgn, 1, InStr(lgn, vbTab)))
            lgn = Mid(lgn, InStr(lgn, vbTab) + 1, lgn.Length)
            ' The second field runs to the next tab. A line without a second tab keeps the rest
            ' of the line.
            If InStr(lgn, vbTab) <> 0 Then lgn = Mid(lgn, 1, InStr(lgn, vbTab) - 1)
            Trim(lgn)
            uni = Replace(uni, "_-", "")
            uni = Replace(uni, "_", "")
            uni = Replace(uni, vbTab, "")
            ' Keeps only the first occurrence of each headword. Every stored record holds the beta
            ' form as its own ";...;" field, so this search finds earlier entries.
            If InStr(tmpl, ";" & uni & ";") = 0 Then
                lgn = Trim(lgn)
                If lgn <> "" Then
                    BetaVersUnicodeGrec(uni, tmp_rtf)
                    tmpl = tmpl & vbCrLf & ";" & tmp_rtf & ";" & Trim(uni) & ";" & lgn
                End If
            End If
            nbr = nbr + 1
            nbr_lig = nbr_lig + 1
            ' The loop runs on the UI thread. Every 1000 lines the Info label is updated and the
            ' form repainted so progress stays visible.
            If nbr_lig = 1000 Then
                nbr_lig = 0
                Info.Text = "En cours : " & nbr.ToString
                Me.Refresh()
            End If
            uni = ""
            tmp_rtf = ""
        Loop
        lire.Close()
        Clipboard.Clear()
        Clipboard.SetText(tmpl)
        MsgBox("Fini : " & nbr.ToString & " résultats")
        EmplacementDuFichier(23, adrs)
        EnregistreCeDocument(tmpl, adrs)
    End Sub

    ''' <summary>
    ''' Pairs each trimmed line of the list file with its GrecUni_BetaSansAccents conversion as
    ''' ";original;converted;". Blank lines and empty conversions are skipped, but nli counts every
    ''' line read.
    ''' </summary>
    Private Sub Convertir_ListeDeMotsUnicode_ListeDeMotsUnicodeAvecBetaCode()
        Dim adrs As String = ""
        EmplacementDuFichier(802, adrs)
        Dim lgn As String = ""
        Dim nli As Integer = 0
        Dim lire As New IO.StreamReader(adrs)
        Dim imp As String = ""
        Dim imp_uni As String = ""
        Do While lire.Peek <> -1
            imp = Trim(lire.ReadLine)
            imp_uni = imp
            GrecUni_BetaSansAccents(imp_uni)
            If imp <> "" And imp_uni <> "" Then lgn = lgn & vbCrLf & ";" & imp & ";" & Trim(imp_uni) & ";"
            nli = nli + 1
            imp_uni = ""
            imp = ""
        Loop
        lire.Close()
        Clipboard.Clear()
        Clipboard.SetText(lgn)
        MsgBox("Fini : " & nli.ToString & " résultats")
    End Sub

    ''' <summary>
    ''' Inserts a line break before every "&lt;br&gt;" so each tag starts a new line. The count
    ''' reported is the number of source lines.
    ''' </summary>
    Private Sub MyTempU()
        Dim adrs As String = ""
        EmplacementDuFichier(787, adrs)
        Dim lgn As String = ""
        Dim tmpl As String = ""
        Dim nbr As Integer = 0
        Dim lire As New IO.StreamReader(adrs)
        Do While lire.Peek <> -1
            lgn = lire.ReadLine
            lgn = Replace(lgn, "<br>", vbCrLf & "<br>")
            tmpl = tmpl & vbCrLf & lgn
            nbr = nbr + 1
        Loop
        lire.Close()
        Clipboard.Clear()
        Clipboard.SetText(tmpl)
        MsgBox("Fini : " & nbr.ToString & " résultats")
        EmplacementDuFichier(23, adrs)
        EnregistreCeDocument(tmpl, adrs)
    End Sub

    ''' <summary>
    ''' Builds ";beta;converted;" records from the headwords of a lexicon file. A line is kept only
    ''' if its first character, or the second when the line starts with "*", does not occur anywhere
    ''' in the reference text loaded by ToutLireFichier.
    ''' </summary>
    Private Sub ConvertirTrench()
        Dim adrs As String = ""
        Dim full_doc As String = ""
        ToutLireFichier(808, full_doc)
        EmplacementDuFichier(232, adrs)
        Dim lgn As String = ""
        Dim tmpl As String = ""
        Dim nbr As Integer = 0
        Dim lire As New IO.StreamReader(adrs)
        Dim uni As String = ""
        Dim beta As String = ""
        Dim car As String = ""
        Do While lire.Peek <> -1
            lgn = lire.ReadLine
            lgn = Trim(lgn)
            If Mid(lgn, 1, 1) <> "*" Then car = Mid(lgn, 1, 1) Else car = Mid(lgn, 2, 1)
            ' An empty line gives an empty car. String.Contains("") returns True, so such a line
            ' is skipped.
            If full_doc.Contains(car) = False Then
                If InStr(lgn, ",") <> 0 Then
                    ' The headword is the text before the first comma, cut at "(", "=" or a space
                    ' and stripped of "-", "*" and ".". For example "logos (x), ..." gives
                    ' "logos". Lines without a comma produce nothing.
                    beta = Mid(lgn, 1, InStr(lgn, ",") - 1)
                    If InStr(beta, "(") <> 0 Then beta = Trim(Mid(beta, 1, InStr(beta, "(") - 1))
                    If InStr(beta, "=") <> 0 Then beta = Trim(Mid(beta, 1, InStr(beta, "=") - 1))
                    If InStr(beta, " ") <> 0 Then beta = Trim(Mid(beta, 1, InStr(beta, " ") - 1))
                    beta = Replace(beta, "-", "")
                    beta = Replace(beta, "*", "")
                    beta = Replace(beta, ".", "")
                    uni = beta
                    GrecUni_BetaSansAccents(uni)
                    tmpl = tmpl & vbCrLf & ";" & beta & ";" & uni & ";"
                    uni = ""
                    beta = ""
                    nbr = nbr + 1
                End If
            End If
        Loop
        lire.Close()
        Clipboard.Clear()
        Clipboard.SetText(tmpl)
        MsgBox("Fini : " & nbr.ToString & " résultats")
        EmplacementDuFichier(23, adrs)
        EnregistreCeDocument(tmpl, adrs)
    End Sub

    ''' <summary>
    ''' Copies every line not starting with "÷" into tmpl. For lines containing "@" it also builds a
    ''' ";word;converted;" record in tmpln, where word is the text from the second character up to
    ''' the first space.
    ''' </summary>
    Private Sub ListeLatin()
        Dim adrs As String = ""
        Dim full_doc As String = ""
        ToutLireFichier(808, full_doc)
        EmplacementDuFichier(643, adrs)
        Dim lgn As String = ""
        Dim tmpl As String = ""
        Dim nbr As Integer = 0
        Dim lire As New IO.StreamReader(adrs)
        Dim imp As String = ""
        Dim imp_uni As String = ""
        Dim tmp_lgn As String = ""
        Dim tmpln As String = ""
        Do While lire.Peek <> -1
            lgn = lire.ReadLine
            If lgn <> "" Then
                lgn = Trim(lgn)
                If Mid(lgn, 1, 1) <> "÷" And lgn <> "" Then
                    If lgn.Contains("@") Then
                        imp = Mid(lgn, 2, lgn.Length)
                        If InStr(imp, " ") <> 0 Then imp = Mid(imp, 1, InStr(imp, " ") - 1)
                        imp_uni = imp
                        GrecUni_BetaSansAccents(imp_uni)
                        tmp_lgn = ";" & imp & ";" & imp_uni & ";"
                        ' A record whose two fields both come out empty, ";;;", is not kept and
                        ' not counted.
                        If tmp_lgn <> "" And tmp_lgn <> ";;;" Then
                            tmpln &= vbCrLf & tmp_lgn
                            nbr = nbr + 1
                        End If
                        tmp_lgn = ""
                        imp_uni = ""
                        imp = ""
                    End If
                    tmpl = tmpl & vbCrLf & lgn
                End If
            End If
        Loop
        lire.Close()
        Clipboard.Clear()
        Clipboard.SetText(tmpl)
        ' The second SetText replaces the first, so the record list is what the clipboard holds at
        ' the end.
        Clipboard.Clear()
        Clipboard.SetText(tmpln)
        MsgBox("Fini : " & nbr.ToString & " résultats")
    End Sub

    ''' <summary>
    ''' Fills frmDicoGR's combo box with one dictionary name per line of the list file, sets the
    ''' fonts and default selection text, and shows the form modally.
    ''' </summary>
    Private Sub GrecAncienGrecBibliqueToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles GrecAncienGrecBibliqueToolStripMenuItem.Click
        Dim address As String = ""
        EmplacementDuFichier(811, address)
        ' When the list file is missing, the user is warned and the handler returns before
        ' frmDicoGR is changed.
        If IO.File.Exists(address) = False Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez mises-a-jour.example, rubrique MAJ.", "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim mot() As String = IO.File.ReadAllLines(address)
        frmDicoGR.Text = "Dictionnaires : Grec Ancien, Biblique, Patristique"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("SPIonic", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(mot)
        frmDicoGR.cboDicos.Text = "Bible Parser, Dictionnaire Grec - Français du Nouveau Testament"
        frmDicoGR.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same sequence as the Greek handler, with its own list file, title and default dictionary.
    ''' </summary>
    Private Sub LatinToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles LatinToolStripMenuItem.Click
        Dim address As String = ""
        EmplacementDuFichier(812, address)
        If IO.File.Exists(address) = False Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez mises-a-jour.example, rubrique MAJ.", "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim mot() As String = IO.File.ReadAllLines(address)
        frmDicoGR.Text = "Dictionnaires : Latin"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("SPIonic", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(mot)
        frmDicoGR.cboDicos.Text = "Jeanneau, Dictionnaire Latin - Français"
        frmDicoGR.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same sequence as the Greek handler, with its own list file, title and default dictionary.
    ''' </summary>
    Private Sub FrançaisToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FrançaisToolStripMenuItem.Click
        Dim address As String = ""
        EmplacementDuFichier(818, address)
        If IO.File.Exists(address) = False Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez mises-a-jour.example, rubrique MAJ.", "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim mot() As String = IO.File.ReadAllLines(address)
        frmDicoGR.Text = "Dictionnaires : Français"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("SPIonic", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(mot)
        frmDicoGR.cboDicos.Text = "Dictionnaire de l'Académie Française"
        frmDicoGR.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same sequence as the Greek handler, with its own list file, title and default dictionary.
    ''' </summary>
    Private Sub AutresLanguesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AutresLanguesToolStripMenuItem.Click
        Dim address As String = ""
        EmplacementDuFichier(825, address)
        If IO.File.Exists(address) = False Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez mises-a-jour.example, rubrique MAJ.", "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim mot() As String = IO.File.ReadAllLines(address)
        frmDicoGR.Text = "Dictionnaires : Autres langues"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("SPIonic", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(mot)
        frmDicoGR.cboDicos.Text = "Dictionnaire Anglais - Français"
        frmDicoGR.ShowDialog()
    End Sub

End Class
