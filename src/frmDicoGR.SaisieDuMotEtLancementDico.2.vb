' Handles typing in the word box of the dictionary window and starts lookups. A trailing "@" or
' "*" on a word in a window whose caption names Greek runs a morphological analysis and shows it
' as an HTML page in the embedded browser. Otherwise the keystroke sets the input and list fonts
' from the caption and the chosen dictionary, and a space in the text sends the trimmed word to
' Lancer_DicoGR. Lancer_DicoGR chooses one lookup routine by matching substrings of the selected
' dictionary name. Option Compare Text makes the plain "=" string tests case-insensitive.
Option Compare Text
Partial Public Class frmDicoGR

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs on every change to the text, including changes the handler makes itself. Acc holds the
    ''' lowercased text as it was on entry, and every later decision is based on that copy.
    ''' </summary>
    Private Sub txtMot_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.TextChanged
        Dim Acc As String
        Dim mot, ReponseDetaillee As String
        Dim Ref, Strong As String
        Dim RacinesDomUni, RacinesDomBeta As String

        Acc = txtMot.Text.ToLower
        ' The analysis branch needs both a trailing "@" or "*" and "Grec" in the window caption.
        ' An empty box gives an empty Right(), so it falls through to the font logic.
        If (Microsoft.VisualBasic.Right(Acc, 1) = "@" And InStr(Text, "Grec", CompareMethod.Text) <> 0) Or (Microsoft.VisualBasic.Right(Acc, 1) = "*" And InStr(Text, "Grec", CompareMethod.Text) <> 0) Then

            mot = ""
            ReponseDetaillee = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

            Dim url As String = ""
            Dim MotAffiche As String = ""
            Ref = ""
            Strong = ""
            RacinesDomUni = ""
            RacinesDomBeta = ""

            ' Drops the trigger character, so "abc@" becomes "abc". This is safe because the test
            ' above guarantees at least one character.
            Acc = Microsoft.VisualBasic.Mid(Acc, 1, Acc.Length - 1)

            MotAffiche = Acc

            Dim MotUniAccDicoGR As String
            Dim analyse As String = ""
            Dim lemme As String = ""
            Dim forme As String = ""
            Dim ref_detaillee As String = ""
            ' Fills analyse, lemme, forme, RacinesDomUni, ref_detaillee, Ref and Strong through
            ' ByRef arguments. Only RacinesDomUni, Ref and Strong are used below.
            AnalyseMotGrec_Strong_New(Acc, analyse, lemme, forme, RacinesDomUni, ref_detaillee, Ref, Strong)
            BetaVersUnicodeGrec2(RacinesDomUni, RacinesDomBeta)

            BetaVersUnicodeGrec(MotAffiche, MotAffiche)
            ' The link key is derived from the converted root, not from the typed form. MotAffiche
            ' is converted separately and is only displayed.
            MotUniAccDicoGR = RacinesDomBeta

            GrecUni_BetaSansAccents(MotUniAccDicoGR)

            ' An empty key after GrecUni_BetaSansAccents means no root came back, so the user gets
            ' a message box instead of a page.
            If MotUniAccDicoGR = "" Then
                MessageBox.Show("Forme inconnue.", "Analyse morphologique", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else

                ' Builds the result line. It shows the displayed form, then a bold link whose
                ' anchor is "#*LSJ_" plus the key and whose text is the root, then Ref in brown
                ' italics, then Strong in green on the next line.
                mot = MotAffiche & " < <b><a href = '#*LSJ_" & MotUniAccDicoGR & "'>" & RacinesDomBeta & "</a></b> : <i><font color = 'brown'>" & Ref & "</i><font color = 'green'><br>"
                mot = mot & "&nbsp;&nbsp;&nbsp; → " & Strong

                ' Location 3 decides where the page is written. The style header in
                ' ReponseDetaillee is prepended before saving, and the browser then loads that
                ' saved file.
                EmplacementDuFichier(3, url)
                EnregistreCeDocument(ReponseDetaillee & mot, url)
                ctlWeb.Navigate(url)


            End If

            ' Returning here means an analysed word never reaches the font logic or the
            ' space-triggered lookup below.
            Exit Sub

        End If

        ' A colon in the text forces Gentium and skips every caption-based rule, including the
        ' Latin space append. lstMots keeps its current font in that case.
        If InStr(txtMot.Text, ":", CompareMethod.Text) <> 0 Then
            txtMot.Font = New Font("Gentium", 12)
        Else
            ' The Woodhouse dictionary takes English input, so it gets Gentium whatever the
            ' caption says.
            If InStr(cboDicos.Text, "Woodhouse", CompareMethod.Text) <> 0 Then
                txtMot.Font = New Font("Gentium", 12)
            Else

                ' The caption checks run in sequence, and later ones override earlier ones. In the
                ' end, txtMot gets OLBHEB for Hebrew, Gentium for the listed languages and
                ' Encyclopédies, and SPIonic otherwise. lstMots gets SBL Hebrew 14 for Hebrew and
                ' Gentium 12 otherwise.
                If InStr(Text, "Latin", CompareMethod.Text) <> 0 Or InStr(Text, "Anglais", CompareMethod.Text) <> 0 Or InStr(Text, "Autres", CompareMethod.Text) <> 0 Or InStr(Text, "Allemand", CompareMethod.Text) <> 0 Or InStr(Text, "Français", CompareMethod.Text) <> 0 Or InStr(Text, "Encyclopédies", CompareMethod.Text) <> 0 Then
                    txtMot.Font = New Font("Gentium", 12)
                Else
                    txtMot.Font = New Font("SPIonic", 12)
                End If
                If InStr(Text, "Hébreu", CompareMethod.Text) <> 0 Then
                    lstMots.Font = New Font("SBL Hebrew", 14)
                    txtMot.Font = New Font("OLBHEB", 12)
                Else
                    lstMots.Font = New Font("Gentium", 12)
                End If

                If InStr(Text, "Grec", CompareMethod.Text) <> 0 Then
                    txtMot.Font = New Font("SPIonic", 12)

                End If

                If InStr(Text, "Encyclopédies", CompareMethod.Text) <> 0 Then
                    lstMots.Font = New Font("Gentium", 12)
                    txtMot.Font = New Font("Gentium", 12)
                End If

                ' The Hebrew test leaves the OLBHEB font set above in place, since only non-Hebrew
                ' captions fall back to SPIonic.
                If InStr(Text, "Latin", CompareMethod.Text) <> 0 Or InStr(Text, "Anglais", CompareMethod.Text) <> 0 Or InStr(Text, "Autres", CompareMethod.Text) <> 0 Or InStr(Text, "Allemand", CompareMethod.Text) <> 0 Or InStr(Text, "Français", CompareMethod.Text) <> 0 Or InStr(Text, "Encyclopédies", CompareMethod.Text) <> 0 Then
                    txtMot.Font = New Font("Gentium", 12)
                Else
                    If InStr(Text, "Hébreu", CompareMethod.Text) = 0 Then
                        txtMot.Font = New Font("SPIonic", 12)
                    End If
                End If
                ' In Latin windows, "*" or "@" without a space acts like pressing space. The
                ' append happens only once because the text then contains a space.
                If ((InStr(Text, "Latin", CompareMethod.Text) <> 0 And InStr(txtMot.Text, "*", CompareMethod.Text) <> 0) Or (InStr(Text, "Latin", CompareMethod.Text) <> 0 And InStr(txtMot.Text, "@", CompareMethod.Text) <> 0)) And InStr(txtMot.Text, " ", CompareMethod.Text) = 0 Then
                    ' Setting Text raises TextChanged again. The nested call sees the space and
                    ' launches the lookup. This outer call still holds the old Acc without a
                    ' space, so it does not launch a second time.
                    txtMot.Text &= " "

                End If

            End If

        End If

        ' A space anywhere marks the word as complete. Trim removes the surrounding blanks, so
        ' "logos " is looked up as "logos".
        If InStr(Acc, " ", CompareMethod.Text) <> 0 Then
            Acc = Trim(Acc)
            Call Lancer_DicoGR(Acc)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Tests run top to bottom and the first match wins, so a specific title must come before any
    ''' shorter name it contains. If nothing matches, nothing happens.
    ''' </summary>
    Public Sub Lancer_DicoGR(ByRef mot As String)
        If InStr(cboDicos.Text, "Supplément", CompareMethod.Text) <> 0 Then
            Call DicoGR_LXXNT(mot)
        ElseIf InStr(cboDicos.Text, "Wiktionnaire Grec Ancien", CompareMethod.Text) <> 0 Then
            Call DicoGR_GWK(mot)
        ElseIf InStr(cboDicos.Text, "Bible Parser, Dictionnaire Grec", CompareMethod.Text) <> 0 Then
            Call DicoGR_BP(mot)
        ElseIf InStr(cboDicos.Text, "Bible Parser, Dictionnaire Hébreu", CompareMethod.Text) <> 0 Then
            Call DicoHEB_BP(mot)
        ElseIf InStr(cboDicos.Text, "Brown-Driver-Briggs, Hebrew and English Lexicon", CompareMethod.Text) <> 0 Then
            Call DicoHEB_BDB(mot)
        ElseIf InStr(cboDicos.Text, "Harris-Archer-Waltke, Theological Wordbook of the Old Testament", CompareMethod.Text) <> 0 Then
            Call DicoHEB_TWOT(mot)
        ElseIf InStr(cboDicos.Text, "Swanson, A Dictionary of Biblical Languages w/ Semantic Domains : Hebrew", CompareMethod.Text) <> 0 Then
            Call DicoHEB_DBH(mot)
        ElseIf InStr(cboDicos.Text, "Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)", CompareMethod.Text) <> 0 Then
            Call DicoHEB_Westphal(mot)
        ElseIf InStr(cboDicos.Text, "Calmet, Encyclopédie Théologique", CompareMethod.Text) <> 0 Then
            Call DicoHEB_Calmet(mot)
        ElseIf InStr(cboDicos.Text, "Bost, Dictionnaire de la Bible", CompareMethod.Text) <> 0 Then
            Call DicoHEB_Bost(mot)
        ElseIf InStr(cboDicos.Text, "The Catholic Encyclopedia", CompareMethod.Text) <> 0 Then
            Call DicoHEB_TCE(mot)
        ElseIf InStr(cboDicos.Text, "International Standard Bible Encyclopedia", CompareMethod.Text) <> 0 Then
            Call DicoHEB_ISBE(mot)
        ElseIf InStr(cboDicos.Text, "Hastings Dictionary of the Bible", CompareMethod.Text) <> 0 Then
            Call DicoHEB_HDB(mot)
        ElseIf InStr(cboDicos.Text, "Fausset Bible Dictionary", CompareMethod.Text) <> 0 Then
            Call DicoHEB_FBD(mot)
        ElseIf InStr(cboDicos.Text, "Watson, Biblical and Theological Dictionary", CompareMethod.Text) <> 0 Then
            Call DicoHEB_WAT(mot)
        ElseIf InStr(cboDicos.Text, "McClintock & Strong", CompareMethod.Text) <> 0 Then
            Call DicoHEB_CSC(mot)
        ElseIf InStr(cboDicos.Text, "Hastings Dictionary of the Apostolic Church", CompareMethod.Text) <> 0 Then
            Call DicoHEB_DAC(mot)
        ElseIf InStr(cboDicos.Text, "Hastings Dictionary of Christ and the Gospels", CompareMethod.Text) <> 0 Then
            Call DicoHEB_DCG(mot)

        ElseIf InStr(cboDicos.Text, "Smith Bible Dictionary", CompareMethod.Text) <> 0 Then
            Call DicoHEB_Smith_Easton("Smith", mot)
        ElseIf InStr(cboDicos.Text, "Easton Bible Dictionary", CompareMethod.Text) <> 0 Then
            Call DicoHEB_Smith_Easton("Easton", mot)
        ElseIf InStr(cboDicos.Text, "Woodhouse, A Vocabulary of the Attic Language (English-Greek)", CompareMethod.Text) <> 0 Then
            Call DicoGR_WOODHOUSE(mot)
        ElseIf InStr(cboDicos.Text, "Kitto", CompareMethod.Text) <> 0 Then
            Call DicoHEB_Kitto(mot)
        ElseIf InStr(cboDicos.Text, "Byl", CompareMethod.Text) <> 0 Then
            Call DicoGR_Byl(mot)
        ElseIf InStr(cboDicos.Text, "Abbott", CompareMethod.Text) <> 0 Then
            Call DicoGR_Abbott(mot)
        ElseIf InStr(cboDicos.Text, "Dodson", CompareMethod.Text) <> 0 Then
            Call DicoGR_Dodson(mot)
        ElseIf InStr(cboDicos.Text, "Simplified Edition", CompareMethod.Text) <> 0 Then
            ' "Simplified Edition" is checked first. The next test then excludes "Intermediate",
            ' so the three LSJ variants each reach their own routine.
            Call DicoGR_LSJ_SE(mot)
        ElseIf InStr(cboDicos.Text, "Liddell", CompareMethod.Text) <> 0 And InStr(cboDicos.Text, "Intermediate", CompareMethod.Text) = 0 Then
            Call DicoGR_LSJ(mot)
        ElseIf InStr(cboDicos.Text, "Intermediate", CompareMethod.Text) <> 0 Then
            Call DicoGR_MLSJ(mot)
        ElseIf InStr(cboDicos.Text, "Moulton", CompareMethod.Text) <> 0 Then
            Call DicoGR_VGT(mot)
        ElseIf InStr(cboDicos.Text, "Thayer", CompareMethod.Text) <> 0 Then
            Call DicoGR_Thayer(mot)
        ElseIf InStr(cboDicos.Text, "Mounce", CompareMethod.Text) <> 0 Then
            Call DicoGR_Mounce(mot)
        ElseIf InStr(cboDicos.Text, "Kittel", CompareMethod.Text) <> 0 Then
            Call DicoGR_TDNT(mot)
        ElseIf InStr(cboDicos.Text, "Bailly", CompareMethod.Text) <> 0 Then
            Call DicoGR_Bailly(mot)
        ElseIf InStr(cboDicos.Text, "Pape", CompareMethod.Text) <> 0 Then
            Call DicoGR_Pape(mot)
        ElseIf InStr(cboDicos.Text, "Zod", CompareMethod.Text) <> 0 Then
            Call DicoGR_ZOD(mot)
        ElseIf InStr(cboDicos.Text, "Trench", CompareMethod.Text) <> 0 Then
            Call DicoGR_Trench(mot)
        ElseIf InStr(cboDicos.Text, "Swanson", CompareMethod.Text) <> 0 Then
            Call DicoGR_DBLG(mot)
        ElseIf InStr(cboDicos.Text, "Nida", CompareMethod.Text) <> 0 Then
            Call DicoGR_LN(mot)
        ElseIf InStr(cboDicos.Text, "Sophocles", CompareMethod.Text) <> 0 Then
            Call DicoGR_Sophocles(mot)
        ElseIf InStr(cboDicos.Text, "Jeanneau", CompareMethod.Text) <> 0 Then
            Call DicoGR_Jeanneau(mot)
        ElseIf InStr(cboDicos.Text, "Lewis", CompareMethod.Text) <> 0 Then
            Call DicoGR_LewisShort(mot)
        ElseIf InStr(cboDicos.Text, "Littré", CompareMethod.Text) <> 0 Then
            Call DicoGR_Littre(mot)
        ElseIf InStr(cboDicos.Text, "DELAF", CompareMethod.Text) <> 0 Then
            Call DicoGR_DELAF(mot)
        ElseIf InStr(cboDicos.Text, "synonymes français", CompareMethod.Text) <> 0 Then
            Call DicoGR_SynFR(mot)
        ElseIf InStr(cboDicos.Text, "Académie Française", CompareMethod.Text) <> 0 Then
            Call DicoGR_AcademieFR(mot)
        ElseIf InStr(cboDicos.Text, "Anglais - Français", CompareMethod.Text) <> 0 Then
            ' The four bilingual or Oxford dictionaries share DicoGR_GENERIQUE and differ only in
            ' the pair of string codes passed with the word.
            Call DicoGR_GENERIQUE(mot, "826", "827")
        ElseIf InStr(cboDicos.Text, "Français - Anglais", CompareMethod.Text) <> 0 Then
            Call DicoGR_GENERIQUE(mot, "828", "829")
        ElseIf InStr(cboDicos.Text, "Allemand - Français", CompareMethod.Text) <> 0 Then
            Call DicoGR_GENERIQUE(mot, "830", "831")
        ElseIf InStr(cboDicos.Text, "Oxford", CompareMethod.Text) <> 0 Then
            Call DicoGR_GENERIQUE(mot, "832", "833")
        ElseIf InStr(cboDicos.Text, "Woitrain", CompareMethod.Text) <> 0 Then
            ' Woitrain is the last entry. A dictionary name matching none of the tests above
            ' leaves the word unprocessed.
            Call DicoGR_Woitrain(mot)
        End If

    End Sub

End Class
