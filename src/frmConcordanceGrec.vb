' Builds a Greek concordance inside the ctlWeb browser. Typing a word that contains a space writes
' a suggestion page, and clicking one of its links adds the word to the list through
' ctlWeb_Navigated. Selecting a listed word loads that lemma's verse references into txtRef the
' first time and into txtDeux after that. btnGo_Click reselects each word in turn so the handler
' refills txtDeux, keeps only the shared references, reads each verse through frmMain.LireBible_BW
' and colours each word's forms. Option Compare Text makes =, InStr and Replace case-insensitive
' unless a call passes CompareMethod.Binary.
Option Compare Text

''' <summary>
''' Concordance window. Chosen words collect in lstMotsSelectionnes and their verse lists are
''' intersected. Every page it shows is written to a file first: slot 3, or Script_JavaScript for suggestions.
''' </summary>
Public Class frmConcordanceGrec

    Private Sub frmConcordanceGrec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim conc As String = ""
        ' EmplacementDuFichier fills conc with the path kept for slot 523, which serves as the
        ' start page; a double-click in txtMot reopens the same slot.
        EmplacementDuFichier(523, conc)
        ctlWeb.Navigate(conc)
    End Sub

    ''' <summary>
    ''' Scans the word file at slot 112, where each line is "form@lemma". Any line whose
    ''' punctuation-stripped text starts with mot becomes one HTML row showing the Unicode form and
    ''' its lemma, and the finished page is written to slot 3 and displayed.
    ''' </summary>
    Private Sub RemplirSuggestionConcordanceGrecque(ByVal mot As String)

        Dim tr As System.IO.StreamReader = Nothing
        Dim ligne As String = ""
        Dim strReplace As String = ""
        Dim str As String = ""
        Dim mot_uni As String = ""

        Dim original As String = ""
        Dim mot_uni_form As String = ""
        Dim lemme As String = ""

        '1 ) On corrige d'abord un problème de déclinaison selon le cas ou la place du mot dans une phrase.

        'Faire de la place pour le SIGMA final.
        If Microsoft.VisualBasic.Right(mot, 1) = "j" Then
            ' With Option Compare Text an upper-case "J" also matches here, so "abcJ" becomes
            ' "abcs" as well.
            mot = Microsoft.VisualBasic.Mid(mot, 1, mot.Length - 1) & "s"
        End If

        '2 ) On initialise l'autocomplétion.
        frmMain.Info.Text = "Concordance grecque : initialisation de l'autocomplétion..."
        ' Refreshing makes the status text appear before the file scan blocks the UI thread.
        frmMain.Refresh()

        'On ouvre le fichier nécessaire pour initialiser l'autocomplétion.
        EmplacementDuFichier(112, ligne)

        ' Every matching row is appended after this opening font tag; if nothing matches, the page
        ' holds only the tag.
        str = "<font face = 'Gentium' size = '4'>"

        '3 ) On supprime les espaces en trop s'il y avait tout de même un espace final avec.
        mot = Trim(mot)

        Dim imgFERME As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\ferme.jpg"

        ' If the file is missing, the loop is skipped and slot 3 still receives the near-empty
        ' page.
        If System.IO.File.Exists(ligne) Then

            tr = System.IO.File.OpenText(ligne)

            Do While Not tr.EndOfStream
                strReplace = tr.ReadLine

                original = strReplace

                ' Only the copy is stripped; original keeps the punctuation for display. An empty
                ' mot makes Left(..., 0) equal "", so every line would match.
                SuppressionAccentsGrecsUniquement(strReplace)

                'On garde les mots grecs qui ressemble au début du mot recherché
                If Microsoft.VisualBasic.Left(strReplace, mot.Length) = mot Then

                    ' Each matching line must contain "@", otherwise InStr returns 0 and Mid gets
                    ' a length of -1 and throws.
                    mot_uni_form = Microsoft.VisualBasic.Mid(original, 1, InStr(original, "@") - 1)
                    ' Reverses the "j" to "s" swap made on the search word before the
                    ' Beta-to-Unicode conversion.
                    If Microsoft.VisualBasic.Right(mot_uni_form, 1) = "s" Then
                        mot_uni_form = Microsoft.VisualBasic.Mid(mot_uni_form, 1, mot_uni_form.Length - 1) & "j"
                    End If

                    lemme = Microsoft.VisualBasic.Mid(original, InStr(original, "@") + 1, original.Length)
                    If Microsoft.VisualBasic.Right(lemme, 1) = "s" Then
                        lemme = Microsoft.VisualBasic.Mid(lemme, 1, lemme.Length - 1) & "j"
                    End If

                    ' The same variable is passed as both source and target, so the conversion
                    ' happens in place.
                    BetaVersUnicodeGrec(mot_uni_form, mot_uni_form) : mot_uni = mot_uni_form
                    BetaVersUnicodeGrec(lemme, lemme)

                    str = str & vbCrLf & "<br><img src='" & imgFERME & "' border='0' width='10' height='10' /> " & mot_uni & " < " & lemme & "<br>"

                End If

            Loop

        End If

        If tr IsNot Nothing Then tr.Close()

        ' Slot 3 is a shared scratch page that every display in this form overwrites.
        EmplacementDuFichier(3, ligne)
        EnregistreCeDocument(str, ligne)

        ctlWeb.Navigate(ligne)

    End Sub

    ''' <summary>
    ''' Deletes a fixed set of punctuation and symbol characters by successive Replace calls, for
    ''' example "a/b)c" becomes "abc". Letters, digits, spaces and "@" are left alone, which keeps
    ''' the form@lemma separator.
    ''' </summary>
    Private Sub SuppressionAccentsGrecsUniquement(ByRef mot As String)
        mot = Replace(mot, ".", "")
        mot = Replace(mot, ",", "")
        mot = Replace(mot, "?", "")
        mot = Replace(mot, ";", "")
        mot = Replace(mot, ":", "")
        mot = Replace(mot, "/", "")
        mot = Replace(mot, "§", "")
        mot = Replace(mot, "!", "")
        mot = Replace(mot, "*", "")
        mot = Replace(mot, "µ", "")
        mot = Replace(mot, "%", "")
        mot = Replace(mot, "$", "")
        mot = Replace(mot, "¤", "")
        mot = Replace(mot, "£", "")
        mot = Replace(mot, "¨", "")
        mot = Replace(mot, "^", "")
        mot = Replace(mot, "+", "")
        mot = Replace(mot, "=", "")
        mot = Replace(mot, "}", "")
        mot = Replace(mot, ")", "")
        mot = Replace(mot, "]", "")
        mot = Replace(mot, "°", "")
        mot = Replace(mot, "^", "")
        mot = Replace(mot, "\", "")
        mot = Replace(mot, "_", "")
        mot = Replace(mot, "`", "")
        mot = Replace(mot, "-", "")
        mot = Replace(mot, "|", "")
        mot = Replace(mot, "(", "")
        mot = Replace(mot, "[", "")
        mot = Replace(mot, "'", "")
        mot = Replace(mot, "{", "")
        mot = Replace(mot, "{", "")
        mot = Replace(mot, "#", "")
        mot = Replace(mot, "~", "")
        mot = Replace(mot, "&", "")
        mot = Replace(mot, "²", "")
        mot = Replace(mot, "/", "")
        mot = Replace(mot, "*", "")
        mot = Replace(mot, "-", "")
        mot = Replace(mot, ".", "")
        mot = Replace(mot, "·", "")
        mot = Replace(mot, "<", "")
        mot = Replace(mot, ">", "")
        mot = Replace(mot, ",", "")

    End Sub

    Private Sub ctlWeb_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles ctlWeb.Navigated

        Dim url As String = ctlWeb.Url.ToString
        Dim motGrec As String = ""

        ' InStr returns a position, and any non-zero value counts as True here.
        If InStr(url, "#*CCG_", CompareMethod.Text) Then

            ' Takes everything after "#*CCG_", then drops one more character.
            motGrec = Mid(url, InStr(url, "#*CCG_", CompareMethod.Text) + 6, url.Length)

            motGrec = Mid(motGrec, 2, motGrec.Length)

            ' For example, a URL ending "#*CCG_Xabc" adds "abc".
            lstMotsSelectionnes.Items.Add(motGrec)

            Dim ligne As String = ""
            EmplacementDuFichier(3, ligne)
            ' An empty page is written to slot 3 so the suggestion list disappears. The later
            ' navigations carry no marker, so this handler does nothing when they complete.
            EnregistreCeDocument("", ligne)

            ctlWeb.Navigate(ligne)
            txtMot.Text = ""
            Me.Text = "Mot sélectionné."

            txtMot.TabIndex = 0

            txtMot.Focus()

            Dim ligneAccueil As String = ""
            EmplacementDuFichier(524, ligneAccueil)

            ' Ends on the page at slot 524 rather than the blank scratch page.
            ctlWeb.Navigate(ligneAccueil)

        ElseIf InStr(url, "#*LLR", CompareMethod.Text) Then

            ' A link carrying "#*LLR" starts the same search as the Go button.
            Me.btnGo_Click(Nothing, Nothing)

            txtMot.TabIndex = 0

            txtMot.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Loads every line of the file at slot 37 as an autocomplete suggestion for txtMot. Any
    ''' exception is swallowed, which leaves the earlier suggestion source in place, and the status
    ''' bar is cleared in both cases.
    ''' </summary>
    Sub RemplirSuggestionsMotsGrecs()

        Dim listArg As New AutoCompleteStringCollection()
        Dim ligne As String = ""
        Dim mot As String = ""

        frmMain.Info.Text = "Initialisation de l'auto-complétion..."
        frmMain.Refresh()

        Try

            EmplacementDuFichier(37, ligne)

            Dim tr As New IO.StreamReader(ligne)

            ' Peek returns -1 once the stream has no more characters.
            Do While tr.Peek <> -1
                mot = tr.ReadLine
                listArg.Add(mot)
            Loop

            tr.Close()

            txtMot.AutoCompleteCustomSource = listArg
            txtMot.AutoCompleteMode = AutoCompleteMode.Suggest
            txtMot.AutoCompleteSource = AutoCompleteSource.CustomSource

        Catch ex As Exception
        End Try

        frmMain.Info.Text = ""
        frmMain.Refresh()

    End Sub

    ''' <summary>
    ''' Escape closes and disposes the form, the same as the form-level KeyUp handler below.
    ''' </summary>
    Private Sub txtMot_KeyUp_1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMot.KeyUp

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
            Me.Dispose()
        End If

    End Sub

    Private Sub frmConcordanceGrec_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
            Me.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Runs whenever the selected index changes, including when btnGo_Click sets it in code. The
    ''' first run fills txtRef with the word's references and each later run overwrites txtDeux,
    ''' which is what btnGo_Click's intersection reads.
    ''' </summary>
    Private Sub lstMotsSelectionnes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMotsSelectionnes.SelectedIndexChanged

        Dim mot As String = Me.lstMotsSelectionnes.Text
        Dim probableLemma As String = ""
        Dim lemmaFinal As String = ""
        Dim lemma_uni2 As String = ""
        Dim formes_uni As String = ""
        Dim forme_originale As String = ""
        Dim lst_passages As String = ""

        'On recherche si le mot actuellement sélectionné possède un Uni qui pourrait lui correspondre.
        MotUniGrec_Depuis_Strong(mot, lemma_uni2)

        Dim morpho_complete As String = ""
        Dim ref_abrev As String = ""

        ' Fills lemmaFinal, the fifth argument, which drives the passage lookup below; the other
        ' outputs are not used here.
        AnalyseMotGrec_Strong_New(lemma_uni2, probableLemma, morpho_complete, mot, lemmaFinal, formes_uni, forme_originale, ref_abrev)

        'On recherche les passages qui contiennent cette forme
        Concordance_BGR_Formes("BGR", "", 0, "", True)

        'C'EST FORCÉMENT UN FORÇAGE SUR BGR
        If Microsoft.VisualBasic.Right(lemmaFinal, 1) = "j" Then
            ' Same trailing "j" to "s" swap as in RemplirSuggestionConcordanceGrecque, applied
            ' before the lemma is searched in the BGR file.
            lemmaFinal = Microsoft.VisualBasic.Mid(lemmaFinal, 1, lemmaFinal.Length - 1) & "s"
        End If

        'Pour retrouver si LLR l traité en "BGR".
        lemmaFinal = Replace(lemmaFinal, "^", "=")

        ' The version is "BGR", so the lookup reads the file at slot 106.
        ConcordanceLemmatique_Grec_DepuisLemmeBeta("BGR", lemmaFinal, lst_passages)

        If txtRef.Text = "" Then
            txtRef.Text = lst_passages
        Else
            txtDeux.Text = lst_passages
        End If

        Dim ligne As String = ""
        EmplacementDuFichier(3, ligne)
        ' The raw reference list is also shown in the browser, so each selection updates the page.
        EnregistreCeDocument(lst_passages, ligne)

        ctlWeb.Navigate(ligne)

    End Sub

    ''' <summary>
    ''' Reads the whole lemma file and keeps the reference prefix of each line containing " lemma@".
    ''' For example, "Abc12:5 rest" gives "Abc12:5 ", cut at the first space after the first colon,
    ''' with the space kept. A matching line without ":" makes InStr start at 0 and throw.
    ''' </summary>
    Private Sub ConcordanceLemmatique_Grec_DepuisLemmeBeta(ByVal version As String, ByVal lemme_beta As String, ByRef lst_passages As String)

        Dim BGR As String = ""

        Select Case version
            Case "LXX"
                EmplacementDuFichier(42, BGR) 'NA avec accent
            Case "NA27", "NT"
                EmplacementDuFichier(42, BGR)
            Case Else
                EmplacementDuFichier(106, BGR) 'C'EST FORCÉMENT UN FORÇAGE SUR BGR
        End Select

        Dim sequence As String = " " & lemme_beta & "@"
        Dim tr As New System.IO.StreamReader(BGR)
        Dim str As String = Nothing
        Dim Res As String = ""
        str = tr.ReadToEnd
        tr.Close()
        ' Lines after the first still start with vbLf after this split; it is removed only from
        ' the lines that match.
        Dim tabArg() As String = str.Split(vbCr)

        Dim i, y As Integer
        i = 0 : y = 0

        For i = LBound(tabArg) To UBound(tabArg)
            str = tabArg(i)
            If str.Contains(sequence) Then
                str = Replace(str, vbLf, "")
                y = InStr(InStr(str, ":"), str, " ")
                Res = Res & vbCrLf & Mid(str, 1, y)
            End If
        Next

        ' Drops the leading vbCrLf added before the first result; an empty Res stays empty.
        lst_passages = Mid(Res, 3, Res.Length)

    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click

        Me.Text = "Recherche en cours..."
        Me.Refresh()

        Dim j As Integer = 0
        Dim mot As String = Me.lstMotsSelectionnes.Text
        Dim lemma_uni2 As String = ""
        Dim formes_uni As String = ""
        Dim forme_originale As String = ""
        Dim lemma_beta As String = ""
        Dim formes_trouvees As String = ""

        Dim intNbResults As String = ""
        Dim motLCXX As String = ""
        Dim tabArg0() As String = Nothing
        Dim tabArg() As String = Nothing
        Dim intArg As Integer = 0
        Dim res As String = ""
        Dim strArg As String = ""
        Dim intR As Integer = 0
        Dim dejaCroise As Boolean = False
        Dim strs As String = ""
        Dim ligne As String = ""
        Dim midVers As String = ""

        'On vérifie que cette référence existe dans les deux textes ou dans l'un des deux afin d'afficher une bonne première ligne et
        'Afin d'éviter le crash de l'application quand une référence ne se trouve pas à la fois dans les deux textes.

        For j = 0 To Me.lstMotsSelectionnes.Items.Count - 1

            ' Setting the index fires lstMotsSelectionnes_SelectedIndexChanged, but only if the
            ' index really changes. For the first word it fills txtRef when txtRef is empty, and
            ' for each later word it refills txtDeux.
            lstMotsSelectionnes.SelectedIndex = j

            tabArg0 = Replace(txtRef.Text, vbLf, "").Split(vbCr)

            motLCXX = txtDeux.Text

            ' With a single selected word txtDeux stays empty, so res ends empty and "Pas de
            ' résultat." is shown.
            If motLCXX = "" Then

                'ON NE FAIT RIEN

            Else

                motLCXX = Replace(motLCXX, vbLf, "")
                tabArg = motLCXX.Split(vbCr)

                ' A reference is kept only if it is in both txtRef and txtDeux, and after the first
                ' pair also among those kept so far; while txtDeux is empty nothing is added.
                Dim garde As String = res : res = "" : intR = 0
                For intArg = LBound(tabArg0) To UBound(tabArg0)
                    strArg = tabArg0(intArg)
                    If tabArg.Contains(strArg) And (Not dejaCroise Or InStr(garde, ";" & strArg & ";") <> 0) Then
                        If InStr(res, ";" & strArg & ";") = 0 Then
                            res = res & ";" & strArg & ";"
                        End If
                        ' intR counts the matches in the last pass, and a reference repeated in
                        ' txtRef is counted each time, so it is the figure shown in the results
                        ' header.
                        intR = intR + 1
                    End If
                Next
                dejaCroise = True

            End If

        Next

        ' For example, ";A;;B;" becomes "A;;B;" and then "A", blank, "B", blank joined by vbCrLf.
        ' The split below leaves pieces that start with vbLf, plus blanks, which the loop strips
        ' and skips.
        res = Mid(res, 2, res.Length)
        res = Replace(res, ";", vbCrLf)
        txtRef.Text = res

        If res = "" Then
            MessageBox.Show("Pas de résultat.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'On trie cette dernière

        Dim tabRef() As String = Nothing
        tabRef = res.Split(vbCr)
        Dim last_abrev As String = ""
        Dim last_ref As String = ""
        Dim ligne_complete As String = ""
        Dim ligne_txt_seul As String = ""
        Dim ref_abrev_assemblee As String = ""
        Dim intReader As Integer = 0

        For intReader = LBound(tabRef) To UBound(tabRef)

            ligne = tabRef(intReader)

            ligne = Replace(ligne, vbLf, "")
            ligne = Trim(ligne)

            If ligne = "" Then

                'ON NE FAIT RIEN

            Else

                ' Each reference is a three-character abbreviation code followed by
                ' "chapter:verse", for example "Abc12:5" gives "Abc", "12" and "5".
                ref_abrev_assemblee = Mid(ligne, 1, 3)
                ligne = Mid(ligne, 4, ligne.Length)

                DecodeAbrev(last_abrev, ref_abrev_assemblee)
                '12:1 par exemple !
                last_ref = Trim(Mid(ligne, 1, InStr(ligne, ":") - 1))

                midVers = Trim(Mid(ligne, InStr(ligne, ":") + 1, ligne.Length))
                frmMain.LireBible_BW(last_abrev, last_ref, midVers, "BGR", ligne_txt_seul, "", False)

                ' Everything up to and including the first space of the verse text is dropped
                ' before it is appended after the bold reference.
                ligne_complete = ligne_complete & vbCrLf & _
                "<br><br>" & _
                "<b>" & _
                last_abrev & " " & _
                last_ref & ":" & midVers & _
                "</b> " & Mid(ligne_txt_seul, InStr(ligne_txt_seul, " ") + 1, ligne_txt_seul.Length)
                ' These are cleared so the next reference does not start from the previous verse's
                ' values.
                ligne_txt_seul = ""
                ref_abrev_assemblee = ""
                last_abrev = ""

            End If

        Next

        '-----------------------------------------------------------------------------

        'POUR CHAQUE MOT SÉLECTIONNÉ ON RÉCUPÈRE UNE FORME ET UN LEMME

        For j = 0 To Me.lstMotsSelectionnes.Items.Count - 1

            ' Reselecting fires the SelectedIndexChanged handler again, which rewrites txtDeux and
            ' slot 3. The final page written below replaces that output.
            Me.lstMotsSelectionnes.SelectedIndex = j

            mot = Me.lstMotsSelectionnes.Text

            lemma_beta = ""
            formes_uni = ""
            forme_originale = ""
            lemma_uni2 = ""
            formes_trouvees = ""
            MotUniGrec_Depuis_Strong(mot, lemma_uni2)

            AnalyseMotGrec_Strong_New(lemma_uni2, lemma_beta, "", mot, formes_uni, "", forme_originale, "")

            formes_uni = Replace(formes_uni, "*", "")

            FormesUniGrecques_APartirDuLemmeBeta(formes_uni, formes_trouvees, intNbResults)

            ' Drops the first character of the comma-separated form list before it is split.
            formes_trouvees = Mid(formes_trouvees, 2, formes_trouvees.Length)

            'On retrouve les 4 différentes formes
            tabArg = formes_trouvees.Split(",")

            ' Longest forms come first, so a longer form is wrapped whole before any shorter form
            ' contained in it is replaced.
            Dim lst_sort As IOrderedEnumerable(Of String) = tabArg.OrderByDescending(Function(lemot) lemot.Length)

            Dim lst As IEnumerable(Of String) = From lemot In lst_sort Select lemot
            Dim strb As New System.Text.StringBuilder()

            For Each strG In lst
                strb.Append(strG & vbCrLf)
            Next

            ' Each form ends with vbCrLf (AppendLine ends it with vbLf alone under Mono), so after
            ' splitting on vbCr later pieces start with vbLf and the last is empty; both are handled below.
            tabArg = strb.ToString.Split(vbCr)

            Dim color As String = ""

            ' Only the first four words get a colour; a fifth or later word gets an empty colour
            ' attribute.
            Select Case j
                Case 0
                    color = "red"
                Case 1
                    color = "orange"
                Case 2
                    color = "green"
                Case 3
                    color = "blue"
            End Select

            For intReader = LBound(tabArg) To UBound(tabArg)

                strs = tabArg(intReader)
                strs = Replace(strs, vbLf, "")
                If strs = "" Then
                Else
                    ' Binary compare overrides Option Compare Text, so forms are matched with
                    ' exact case.
                    ligne_complete = Replace(ligne_complete, strs, "<b><font color = '" & color & "'>" & strs & "<font color = 'black'></b>", , , CompareMethod.Binary)
                End If

            Next

        Next

        '-------------------------------------------------------------------------------------

        'On complète la ligne principale de l'abstract.

        Dim ligneLCXX As String = ""
        EmplacementDuFichier(3, ligneLCXX)
        ' Each entry begins with vbCrLf and "<br><br>", which this collapses to one "<br>". Mid
        ' then drops the leading "<br>", and after the header is added every "<br>" is doubled, so
        ' entries end up separated by two line breaks.
        ligne_complete = Replace(ligne_complete, vbCrLf & "<br><br>", "<br>")
        ligne_complete = Mid(ligne_complete, 5, ligne_complete.Length)
        ligne_complete = "<font face = 'Gentium' size = '3'>" & intR.ToString & " résultats : <br>" & ligne_complete
        ligne_complete = Replace(ligne_complete, "<br>", "<br><br>")
        EnregistreCeDocument(ligne_complete, ligneLCXX)

        ctlWeb.Navigate(ligneLCXX)

        Me.Text = "Recherche terminée."
        Me.Refresh()

        ' Clears the words and reference boxes so the next search starts empty; the results page
        ' stays displayed.
        btnEffacer_Click(Nothing, Nothing)

    End Sub

    Private Sub txtMot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMot.TextChanged

        'Contrôle des caractères entrés le remplissage automatique
        Dim mot As String = Me.txtMot.Text
        Dim ligne As String = ""

        ' Suggestions are built only once the text contains a space; each later keystroke rebuilds
        ' them while a space is present.
        If InStr(mot, " ") <> 0 Then

            mot = "g:" & Trim(mot)

            Call frmReferences.Remplir_Suggestions_Dict_GR(mot, "")

            EmplacementDuFichier(Script_JavaScript, ligne)

            Dim tr As New System.IO.StreamReader(ligne)
            Dim str As String = tr.ReadToEnd
            tr.Close()

            ' Renaming "STR_" to "CCG_" gives the page links the "#*CCG_" marker that
            ' ctlWeb_Navigated looks for. Under Option Compare Text, "str_" is renamed too.
            EnregistreCeDocument(Replace(str, "STR_", "CCG_"), ligne)

            ctlWeb.Navigate(ligne)

            Me.Text = "Veuillez choisir le mot."

        End If

    End Sub

    ''' <summary>
    ''' Resets the selection lists and text boxes but not the browser page.
    ''' </summary>
    Private Sub btnEffacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEffacer.Click

        lstMotsSelectionnes.Items.Clear()
        lstFormes.Items.Clear()

        txtRef.Text = ""
        txtDeux.Text = ""
        txtMot.Text = ""

        txtMot.Focus()

    End Sub

    Private Sub txtMot_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.DoubleClick

        Dim ligneGR As String = ""
        ' Returns the browser to the start page from slot 523 before clearing everything.
        EmplacementDuFichier(523, ligneGR)
        ctlWeb.Navigate(ligneGR)
        btnEffacer_Click("", Nothing)

    End Sub

End Class
