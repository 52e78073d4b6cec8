Option Compare Text

Imports System.IO

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the word against headword list 951, then shows its entry from dictionary 953 through
    ''' Definition_GDB. A list match replaces mot with the list's own spelling, so the later header
    ''' search and the upper-cased title use that form; for example, input "abc" matching a list
    ''' line "Abc" becomes "Abc".
    ''' </summary>
    Private Sub DicoHEB_GDB(ByVal mot As String)
        Dim html As String = ""
        Dim sHTML As String = ""
        Dim fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(951, fichier)

        Dim ligne As String = ""
        Dim trouve As Boolean = False
        Dim SR As StreamReader = New StreamReader(fichier)
        ' Backticks become apostrophes before comparison, so "a`b" matches a list line "a'b".
        mot = Replace(mot, "`", "'")
        Try
            SR = New StreamReader(fichier)
            ' Stops at the first line equal to the word ignoring case; a read error is swallowed
            ' and leaves trouve as it was, which leads to the suggestion path when no match was
            ' reached.
            Do While SR.Peek <> -1
                ligne = SR.ReadLine
                If ligne.ToLower = mot.ToLower Then
                    mot = ligne
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        SR.Close()

        If trouve = False Then
            ' Suggestions come from the same list key; when non-empty they are written to the
            ' general output file (key 3) and shown instead of an entry, and lstMots is left
            ' unchanged.
            Remplir_Suggestion_DicoGR_GENERIQUE(951, mot, sHTML)
            If sHTML <> "" Then
                html = sHTML
                fctNavigationGenerale.EmplacementDuFichier(3, fichier)
                fctNavigationGenerale.EnregistreCeDocument(html, fichier)
                ctlWeb.Navigate(fichier)
                Exit Sub
            End If

            ' Reached only when there is neither an exact match nor any suggestion.
            MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' html starts empty and only holds what Definition_GDB appends; an entry with no body
        ' lines yields "", no title is added, and an empty page is written.
        Call Definition_GDB(mot, html)
        If (html <> "") Then
            html = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & html
        End If
        ' The entry page goes to file 952, separate from the suggestion page at key 3.
        fctNavigationGenerale.EmplacementDuFichier(952, fichier)
        fctNavigationGenerale.EnregistreCeDocument(html, fichier)
        ctlWeb.Navigate(fichier)
        lstMots.Text = mot
    End Sub

    ''' <summary>
    ''' Same flow as DicoHEB_GDB, with headword list 954 and Definition_NDB; the entry is likewise
    ''' written to file 952.
    ''' </summary>
    Private Sub DicoHEB_NDB(ByVal mot As String)
        Dim html As String = ""
        Dim sHTML As String = ""
        Dim fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(954, fichier)

        Dim ligne As String = ""
        Dim trouve As Boolean = False
        Dim SR As StreamReader = New StreamReader(fichier)
        mot = Replace(mot, "`", "'")
        Try
            SR = New StreamReader(fichier)
            Do While SR.Peek <> -1
                ligne = SR.ReadLine
                If ligne.ToLower = mot.ToLower Then
                    mot = ligne
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        SR.Close()

        If trouve = False Then
            Remplir_Suggestion_DicoGR_GENERIQUE(954, mot, sHTML)
            If sHTML <> "" Then
                html = sHTML
                fctNavigationGenerale.EmplacementDuFichier(3, fichier)
                fctNavigationGenerale.EnregistreCeDocument(html, fichier)
                ctlWeb.Navigate(fichier)
                Exit Sub
            End If

            MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' When its dictionary file is missing, Definition_NDB shows its own message and returns
        ' with html still "", so an empty page is written here.
        Call Definition_NDB(mot, html)
        If (html <> "") Then
            html = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & html
        End If
        fctNavigationGenerale.EmplacementDuFichier(952, fichier)
        fctNavigationGenerale.EnregistreCeDocument(html, fichier)
        ctlWeb.Navigate(fichier)
        lstMots.Text = mot
    End Sub

    ''' <summary>
    ''' Same flow again with headword list 965, Definition_BPT and output file 966.
    ''' </summary>
    Private Sub DicoHEB_BPT(ByVal mot As String)
        Dim html As String = ""
        Dim sHTML As String = ""
        Dim fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(965, fichier)

        Dim ligne As String = ""
        Dim trouve As Boolean = False
        Dim SR As StreamReader = New StreamReader(fichier)
        mot = Replace(mot, "`", "'")
        Try
            SR = New StreamReader(fichier)
            Do While SR.Peek <> -1
                ligne = SR.ReadLine
                If ligne.ToLower = mot.ToLower Then
                    mot = ligne
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        SR.Close()

        If trouve = False Then
            Remplir_Suggestion_DicoGR_GENERIQUE(965, mot, sHTML)
            If sHTML <> "" Then
                html = sHTML
                fctNavigationGenerale.EmplacementDuFichier(3, fichier)
                fctNavigationGenerale.EnregistreCeDocument(html, fichier)
                ctlWeb.Navigate(fichier)
                Exit Sub
            End If

            MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Call Definition_BPT(mot, html)
        If (html <> "") Then
            html = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & html
        End If
        fctNavigationGenerale.EmplacementDuFichier(966, fichier)
        fctNavigationGenerale.EnregistreCeDocument(html, fichier)
        ctlWeb.Navigate(fichier)
        lstMots.Text = mot

    End Sub

    Public Sub Definition_GDB(ByVal mot As String, ByRef html As String)
        Dim dico As String = ""
        Dim ligne As String = ""
        Dim ligneCherchee As String = ""
        Dim trouve As Boolean = False

        fctNavigationGenerale.EmplacementDuFichier(953, dico)
        Dim SR As StreamReader = New StreamReader(dico)
        ligneCherchee = "<data><h1>" & mot & "</h1>"
        Try
            Do While SR.Peek <> -1
                ligne = SR.ReadLine
                ' A substring match, ignoring case, so extra text around the header on the same
                ' line still matches.
                If InStr(ligne, ligneCherchee, CompareMethod.Text) <> 0 Then
                    trouve = True
                    Do
                        ligne = SR.ReadLine
                        If InStr(ligne, "</file>", CompareMethod.Text) <> 0 Then
                            Exit Do
                        End If
                        html = html & vbNewLine & ligne
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        SR.Close()

        If trouve = True Then
            If (html <> "") Then
                ' Every collected line starts with a newline, so adding "<br>" after each gives
                ' one HTML break per source line. Parentheses are then recoloured, e.g. "(x)"
                ' becomes "(<font color = 'blue'>x<font color = 'black'>)".
                html = Replace(html, vbNewLine, vbNewLine & "<br>")
                html = Replace(html, "(", "(<font color = 'blue'>")
                html = Replace(html, ")", "<font color = 'black'>)")
                html = Trim(html)
                ' The style block shows links without underline, black, and red on hover.
                html = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & "<font face = 'Gentium' size = '3'>" & html
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same extraction as Definition_GDB, reading dictionary file 964.
    ''' </summary>
    Public Sub Definition_BPT(ByVal mot As String, ByRef html As String)
        Dim dico As String = ""
        Dim ligne As String = ""
        Dim ligneCherchee As String = ""
        Dim trouve As Boolean = False

        fctNavigationGenerale.EmplacementDuFichier(964, dico)
        Dim SR As StreamReader = New StreamReader(dico)
        ligneCherchee = "<data><h1>" & mot & "</h1>"
        Try
            Do While SR.Peek <> -1
                ligne = SR.ReadLine
                If InStr(ligne, ligneCherchee, CompareMethod.Text) <> 0 Then
                    trouve = True
                    Do
                        ligne = SR.ReadLine
                        If InStr(ligne, "</file>", CompareMethod.Text) <> 0 Then
                            Exit Do
                        End If
                        html = html & vbNewLine & ligne
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        SR.Close()

        If trouve = True Then
            If (html <> "") Then
                html = Replace(html, vbNewLine, vbNewLine & "<br>")
                html = Replace(html, "(", "(<font color = 'blue'>")
                html = Replace(html, ")", "<font color = 'black'>)")
                html = Trim(html)
                html = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & "<font face = 'Gentium' size = '3'>" & html
            End If
        End If


    End Sub

    ''' <summary>
    ''' Like Definition_GDB on dictionary 956, but the entry may start at an h1, h2 or h3
    ''' "&lt;data&gt;" header or at a "&lt;title&gt;" line for the word, whichever comes first in
    ''' the file.
    ''' </summary>
    Public Sub Definition_NDB(ByVal mot As String, ByRef html As String)
        Dim dico As String = ""
        Dim ligne As String = ""
        Dim ligneCherchee As String = ""
        Dim trouve As Boolean = False
        Dim ligneCherchee2 As String = ""
        Dim ligneCherchee3 As String = ""
        Dim ligneCherchee4 As String = ""

        fctNavigationGenerale.EmplacementDuFichier(956, dico)
        ' Missing resource: shows a message and returns with html unchanged.
        If IO.File.Exists(dico) = False Then
            MsgBox("Vous ne disposez pas de cette ressource", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim SR As StreamReader = New StreamReader(dico)
        ligneCherchee = "<data><h1>" & mot & "</h1>"

        ligneCherchee2 = "<data><h2>" & mot & "</h2>"

        ligneCherchee3 = "<title>" & mot & "</title>"

        ligneCherchee4 = "<data><h3>" & mot & "</h3>"

        Try
            Do While SR.Peek <> -1
                ligne = SR.ReadLine
                If InStr(ligne, ligneCherchee, CompareMethod.Text) <> 0 Or InStr(ligne, ligneCherchee2, CompareMethod.Text) <> 0 Or InStr(ligne, ligneCherchee3, CompareMethod.Text) <> 0 Or InStr(ligne, ligneCherchee4, CompareMethod.Text) <> 0 Then
                    trouve = True
                    Do
                        ligne = SR.ReadLine
                        If InStr(ligne, "</file>", CompareMethod.Text) <> 0 Then
                            Exit Do
                        End If
                        html = html & vbNewLine & ligne
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        SR.Close()

        If trouve = True Then
            If (html <> "") Then
                html = Replace(html, vbNewLine, vbNewLine & "<br>")
                ' Paragraph tags are removed since line breaks already come from the inserted
                ' "<br>".
                html = Replace(html, "<p>", "")
                html = Replace(html, "</p>", "")
                html = Replace(html, "(", "(<font color = 'blue'>")
                html = Replace(html, ")", "<font color = 'black'>)")
                html = Trim(html)
                html = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & "<font face = 'Gentium' size = '3'>" & html
                ' These removals match text made by the earlier "<br>" insertion, so they must run
                ' after it: a source line "</head>" became "<br></head>" and is dropped here.
                html = Replace(html, "<br></head>", "")
                html = Replace(html, "<br><body>", "")
                html = Replace(html, "font-size:32px", "")

                ' Adds a second outer Gentium font wrapper, closed with "</font>".
                html = "<font face = 'Gentium' size = '3'>" & html & "</font>"
            End If
        End If

        fctNavigationGenerale.EmplacementDuFichier(955, dico)
        fctNavigationGenerale.EnregistreCeDocument(html, html)

    End Sub

    ''' <summary>
    ''' Shows a Greek entry. A word containing "f:" is treated as French and sent to
    ''' Suggestions_FrancaisGrec; otherwise its Strong number is found from the beta-code form and
    ''' the page is assembled from the Dodson gloss, Strong definitions, derived words, Trench
    ''' synonyms, Louw-Nida domain and concordance, then written to file 3.
    ''' </summary>
    Private Sub DicoGR_BP(ByVal mot As String)
        Dim html As String = ""
        Dim numStrong As String = ""
        Dim strong As String = ""
        Dim definitionComplete As String = ""
        Dim definition As String = ""
        Dim suggestion As String = ""
        Dim fichier As String = ""
        Dim motIni As String = mot

        fctNavigationGenerale.EmplacementDuFichier(3, fichier)

        ' InStr finds "f:" anywhere, while Mid drops only the first two characters; e.g. "f:amour"
        ' gives "amour".
        If InStr(mot, "f:", CompareMethod.Text) <> 0 Then
            mot = Mid(mot, 3)
            Suggestions_FrancaisGrec(mot, html)
        Else
            Call fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(mot, numStrong, strong)
            ' With no Strong number or "-", a word ending in w has its last character replaced
            ' by "omai" and the lookup retried. For example, "luw" is retried as "luomai".
            If (numStrong = "" Or numStrong = "-") And Strings.Right(mot, 1) = "w" Then
                mot = Mid(mot, 1, mot.Length - 1) & "omai"
                Call fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(mot, numStrong, strong)
                If numStrong = "" Or numStrong <> "-" Then
                    mot = motIni
                End If
            End If
            ' A word with no NT Strong number is tried in the LXX data; a hit shows a short "Mot
            ' absent du NT" page with the LSJ gloss. Otherwise Remplir_Suggestion_DicoGR is
            ' called, and a non-empty suggestion ends the routine here.
            If numStrong = "" Or numStrong = "-" Then
                fctNavigationGenerale.Definition_Strong_LXX_DepuisBetaSansAccents(mot, definition, strong)
                If strong <> "" Then
                    ' le terme ne figure pas dans le NT grec
                    html = "<font face = 'Gentium' size = '4'><b>" & definition & "</b><font size = '3'> - " & "<font color = 'gray'>Mot absent du NT<font color = 'black'></a><br>→ " & "Liddell Scott Jones, <i>Simplified Edition</i> : " & strong
                    fctNavigationGenerale.EnregistreCeDocument(html, fichier)
                    ctlWeb.Navigate(fichier)
                    Exit Sub
                Else
                    Call Remplir_Suggestion_DicoGR(mot, suggestion)
                    If suggestion <> "" Then
                        Exit Sub
                    End If
                End If
                ' The caption shows numStrong and the current mot, which can be the "omai" form.
                MessageBox.Show("Mot inconnu !", "Strong = " & numStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", numStrong, definition, strong, True)
            fctEncyclopedies.Definition_Strong_Complet("grec", numStrong, definitionComplete)

            Dim Derives As String = ""
            Dim Commentaires As String = ""
            fctEncyclopedies.Derives_Grecs(numStrong, Derives, Commentaires)

            Dim Synonymes As String = ""
            fctEncyclopedies.Synonymes_Grecs(numStrong, Synonymes, "", Synonymes)

            ' Derives and Synonymes are passed on here; afterwards the "|" separators in Derives
            ' become ", ".
            Call fctAnalyseMorphologique.RacinesGrecques_BP(True, "", numStrong, "", Derives, "", Synonymes, 0)
            Derives = Replace(Derives, "|", ", ")
            Dim Dodson As String = ""
            Call fctEncyclopedies.Definition_Dodson_DepuisStrong(numStrong, "", Dodson, "", "")

            Dim DerivesBP As String = ""
            Dim derive As String = ""
            ' Splits the derived words on spaces, strips commas, and keeps each once by wrapping
            ' it in semicolons; the check uses text comparison, so case variants count as
            ' duplicates. Example: "a, b, a" gives ";a;;b;", then ";a;b;", ", a, b, ", "a, b,"
            ' after Mid and Trim, and "a, b".
            If Derives <> "" Then
                Dim monTableau() As String = Derives.Split(New String() {" "}, StringSplitOptions.None)
                For numDerive As Integer = LBound(monTableau) To UBound(monTableau)
                    derive = monTableau(numDerive)
                    derive = Replace(derive, ",", "")
                    If InStr(DerivesBP, ";" & derive & ";") = 0 Then
                        DerivesBP = DerivesBP & ";" & derive & ";"
                    End If
                Next
                DerivesBP = Replace(DerivesBP, ";;", ";")
                DerivesBP = Replace(DerivesBP, ";", ", ")
                DerivesBP = Mid(DerivesBP, 2, DerivesBP.Length)
                DerivesBP = Trim(DerivesBP)
                If Strings.Right(DerivesBP, 1) = "," Then
                    DerivesBP = Mid(DerivesBP, 1, DerivesBP.Length - 1)
                End If
            End If

            Dim Synonymes_Trench As String = ""

            frmReferences.Synonymes_Trench(numStrong, Synonymes_Trench, "")

            Dim concordance As String = ""
            Dim concordanceForme As String = ""
            frmReferences.Afficher_Concordance_CorpusGrecs(numStrong, concordance, "", concordanceForme)
            ' Keeps the text after the first ":" and then after the first "'>" that follows; with
            ' no ":" the whole string is kept at the first step.
            If concordanceForme <> "" Then
                concordanceForme = Mid(concordanceForme, InStr(concordanceForme, ":") + 1)
                concordanceForme = Mid(concordanceForme, InStr(concordanceForme, "'>") + 2)
            End If

            Dim domaine As String = ""

            Call fctAnalyseMorphologique.LN_Domaines_Depuis_StrongNT(numStrong, domaine, "", Nothing, Nothing)

            html = "<font face = 'Gentium' size = '4'><b>" & Dodson & "</b><font size = '3'> - " & "<font color = 'gray'><a title = 'Numéro Strong'>S" & numStrong & "</a> - <a title = 'Domaine sémantique Louw & Nida'>LN " & domaine & "</a><font color = 'black'></a><br>→ " & strong

            ' The Dodson headword replaces the clipboard contents.
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(Dodson)

            If DerivesBP <> "" Then
                html = html & "<br><br><font size = '2' color = 'gray'>Dérivés : " & Trim(DerivesBP)
            End If
            If Synonymes_Trench <> "" Then
                ' Renaming "href " to "hrez " leaves the synonym anchors without a link target, so
                ' they are not clickable.
                Synonymes_Trench = Replace(Synonymes_Trench, "href ", "hrez ")
                html = html & "<br><br><font size = '2' color = 'gray'>Synonymes : " & Trim(Synonymes_Trench)
            End If
            html = html & "<font color = 'black' size = '3'><br><br>" & definitionComplete
            ' Removes every "(T)" marker in the assembled page, definitions included.
            html = Replace(html, "(T)", "")

            ' Shrinks the concordance text from size 3 to 2 and drops the "++" link to all corpora
            ' before appending it.
            concordanceForme = Replace(concordanceForme, "'3'", "'2'")
            concordanceForme = Replace(concordanceForme, "<a href = '#ECG' title = 'Voir les résultats pour tous les corpus'> ++</a>", "")
            concordanceForme = Replace(concordanceForme, "color ", "size = '2' color ")
            If concordanceForme <> "" Then
                html = html & "<p align = 'justify'>" & "<font face = 'Gentium' size = '2'>" & "Concordance : " & concordanceForme
            End If

        End If

        ' Runs on both branches, so the French suggestion output also gets the style block and
        ' outer font.
        html = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style>" & "<font face = 'SBL Hebrew' size = '4'>" & html
        fctNavigationGenerale.EnregistreCeDocument(html, fichier)
        ctlWeb.Navigate(fichier)

        ' definition is still "" on the French path; otherwise it holds the text from
        ' Definition_Strong_Simplifiee.
        lstMots.Text = definition


    End Sub

    ''' <summary>
    ''' Hebrew counterpart of DicoGR_BP: "f:" words go to Suggestions_FrancaisHebreu; otherwise the
    ''' Strong number comes from the trimmed lemma, and an unknown word falls back to suggestions
    ''' built from its beta-code form or a message box.
    ''' </summary>
    Private Sub DicoHEB_BP(ByVal Mot As String)
        Dim html As String = ""
        Dim numStrong As String = ""
        Dim strong As String = ""
        Dim definition As String = ""
        Dim suggestion As String = ""
        Dim sHTML As String = ""
        Dim fichier As String = ""
        Dim definitionComplete As String = ""

        fctNavigationGenerale.EmplacementDuFichier(3, fichier)
        If InStr(Mot, "f:", CompareMethod.Text) <> 0 Then
            Mot = Mid(Mot, 3)
            Call Suggestions_FrancaisHebreu(Mot, html)
        Else

            Call StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(Trim(Mot), numStrong)
            If numStrong = "" Or numStrong = "-" Then
                Call Suggestions_LemmesHebreu_DepuisFormeBetaCode(Mot, suggestion, sHTML)
                If suggestion <> "" Then
                    html = sHTML
                    fctNavigationGenerale.EnregistreCeDocument(html, fichier)
                    ctlWeb.Navigate(fichier)
                    Exit Sub
                End If
                MessageBox.Show("Mot inconnu !", "Strong = " & numStrong & "; Mot = " & Mot, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub
            End If

            Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", numStrong, definition, strong, True)
            Call fctEncyclopedies.Definition_Strong_Complet("hébreu", numStrong, definitionComplete)

            Dim Derives As String = ""
            Call frmReferences.TrouverDerivesHebreu_Strong_BP(numStrong, Derives, "")
            If Derives <> "" Then
                ' Derived words are shrunk from size 4 to 2 and "BHS" becomes "HEB", both ignoring
                ' case, then wrapped in a gray line.
                Derives = Replace(Derives, "'4'", "'2'", , , vbTextCompare)
                Derives = Replace(Derives, "BHS", "HEB", , , vbTextCompare)
                Derives = "<br><font face = 'SBL Hebrew' size = '2'><font color = 'gray'>Dérivés : " & Derives & "</font>"
            End If

            Try
                ' Keeps the gloss only up to the first comma, then up to the first semicolon; e.g.
                ' "a; b, c" becomes "a; b" and then "a".
                If InStr(strong, ",", CompareMethod.Text) <> 0 Then
                    strong = Mid(strong, 1, InStr(strong, ",", CompareMethod.Text) - 1)
                End If
                If InStr(strong, ";", CompareMethod.Text) <> 0 Then
                    strong = Mid(strong, 1, InStr(strong, ";", CompareMethod.Text) - 1)
                End If
            Catch ex As Exception
            End Try

            Dim Passages As String = ""

            ' Passages from this call are turned into concordance links by MiseEnForme_CG with
            ' "BKK"; the second call below only supplies the verse count, which is prefixed as "N
            ' versets. ".
            Call frmReferences.AfficherListePassages_Hebreu(numStrong, "", Passages, "", "", "", "")
            Dim liens As String = ""
            Call frmReferences.MiseEnForme_CG(liens, Passages, "BKK")

            liens = Replace(liens, "'3'", "'2'", , , vbTextCompare)

            Dim NbVersets As String = ""
            If numStrong <> "" Then
                Call frmReferences.AfficherListePassages_Hebreu(numStrong, "", Passages, "", NbVersets, "", "")
                If NbVersets <> "" Then
                    liens = NbVersets.ToString & " versets. " & liens
                End If
            End If

            ' The entry heading: lemma in bold, gray Strong number, then the shortened gloss and
            ' the derived words.
            html = "<font face = 'SBL Hebrew' size = '4'><b>" & definition & "</b><font size = '3'> - <font color = 'gray'><a title = 'Numéro Strong'>S" & numStrong & "<font color = 'black'></a><br>→ " & strong & Derives
            html = html & "<font color = 'black' size = '3'><br><br>" & definitionComplete & "<br>" & "<p align = 'justify'>" & "<font face = 'Gentium' size = '2'>" & "Concordance : " & liens

        End If
        ' Wraps the result on both branches with the same style block and outer Hebrew font before
        ' writing file 3.
        html = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style>" & "<font face = 'SBL Hebrew' size = '4'>" & html
        fctNavigationGenerale.EnregistreCeDocument(html, fichier)
        ctlWeb.Navigate(fichier)

    End Sub

End Class
