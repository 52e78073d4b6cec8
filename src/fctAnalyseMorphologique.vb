' Looks up biblical Greek and Hebrew words in dictionary and corpus text files and returns their
' Strong number, lemma, morphology code and short definition through ByRef parameters. Each
' routine gets a file path from EmplacementDuFichier by a numeric key and reads the file line by
' line until a line matches. It then cuts that line into fields with InStr and Mid on ";" or "@",
' and passes the Strong number or lemma to a definition routine. The Greek concordance routine
' instead scans a whole corpus for a lemma, writes an HTML page, a statistics file and a verse
' list, and shows them in MDI windows. Option Compare Text makes = comparisons and InStr
' case-insensitive, but .NET String.Contains still compares ordinally.
Option Compare Text

Partial Module fctAnalyseMorphologique

#Region "Grec"

    ''' <summary>
    ''' Reads file "75" and stops at the first line that begins with the inflected word followed by
    ''' ";". Only strong, code, lemmeuni and definition are assigned; lemmebeta and analyse are left
    ''' as the caller passed them. If no line matches or reading fails, every output is left
    ''' unchanged.
    ''' </summary>
    Public Sub AnalyseMorphologie_GrecNT_Zefania(ByVal motflechiuni As String, ByRef lemmeuni As String, ByRef lemmebeta As String, ByRef code As String, ByRef analyse As String, ByRef strong As String, ByRef definition As String)
        Dim strJERepertoire As String = "" : EmplacementDuFichier("75", strJERepertoire)
        Dim objStreamReader As New System.IO.StreamReader(strJERepertoire)
        Dim lire As String = ""
        Dim TrouveDansDicoNT As Boolean = False
        Try 'recherche simple
            ' Any exception is swallowed, so a read error just leaves TrouveDansDicoNT False.
            Do While objStreamReader.Peek <> -1 And TrouveDansDicoNT = False
                lire = objStreamReader.ReadLine

                ' The ";" is part of the prefix so a short word cannot match a longer entry; for
                ' example "log" does not match a line beginning "logos;".
                If Left(lire, motflechiuni.Length + 1) = motflechiuni & ";" Then
                    TrouveDansDicoNT = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        Finally
            objStreamReader.Close()
        End Try

        'Maintenant, tout est dans la variable LIRE (ligne lue)
        If TrouveDansDicoNT = True Then
            ' Strong is the second field and code is everything after the second ";"; for
            ' "logos;3056;N-NSM", strong becomes "3056" and code becomes "N-NSM".
            strong = Mid(lire, InStr(lire, ";") + 1, lire.Length)
            strong = Mid(strong, 1, InStr(strong, ";") - 1)
            lire = Mid(lire, InStr(lire, ";") + 1, lire.Length)
            lire = Mid(lire, InStr(lire, ";") + 1, lire.Length)                                     'parse le mot u, b, d, c du fichier dico grec
            code = lire
            Definition_Strong_NT(strong, definition)

            ' The definition text is split on ";": its first field, trimmed, becomes the lemma and
            ' its third field becomes the definition, so "λόγος;x;parole;y" gives "λόγος" and
            ' "parole".
            If InStr(definition, ";") <> 0 Then
                lemmeuni = Trim(Mid(definition, 1, InStr(definition, ";") - 1))
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, 1, InStr(definition, ";") - 1)
                definition = Trim(definition)
            End If
        End If
    End Sub

#End Region

#Region "Hebreu"
    ''' <summary>
    ''' Reads file "76" and takes the first line that either ends with the word or contains it
    ''' anywhere. Strong is everything after the first ";" of that line, and DefinitionStrong fills
    ''' both lemmeuni and definition from it.
    ''' </summary>
    Public Sub AnalyseMorphologie_Hebreu_UN(ByVal motflechiuni As String, ByRef lemmeuni As String, ByRef strong As String, ByRef definition As String)
        Dim strJERepertoire As String = "" : EmplacementDuFichier("76", strJERepertoire)
        Dim objStreamReaderh As New System.IO.StreamReader(strJERepertoire)
        Dim liredicoh As String = ""
        Dim TrouveDansDicoh As Boolean = False
        Try
            'recherche LIKE
            Do While objStreamReaderh.Peek <> -1 And TrouveDansDicoh = False
                liredicoh = objStreamReaderh.ReadLine

                ' The Right test uses the text comparison of Option Compare Text, while the
                ' Contains test below is case-sensitive.
                If Right(liredicoh, motflechiuni.Length) = motflechiuni Then
                    TrouveDansDicoh = True
                    Exit Do
                End If

                If liredicoh.Contains(motflechiuni) Then
                    TrouveDansDicoh = True
                    Exit Do
                End If
            Loop

        Catch ex As Exception
        Finally
            objStreamReaderh.Close()
        End Try

        'Maintenant, tout est dans la variable LIREDICOH (ligne lue)
        If TrouveDansDicoh = True Then
            strong = Mid(liredicoh, InStr(liredicoh, ";") + 1, liredicoh.Length)
            DefinitionStrong("hébreu", strong, lemmeuni, definition)
            ' Keeps only the first sense: "parole, mot; discours" is cut to "parole, mot" and then
            ' to "parole".
            If InStr(definition, ";") <> 0 Then definition = Mid(definition, 1, InStr(definition, ";") - 1)
            If InStr(definition, ",") <> 0 Then definition = Mid(definition, 1, InStr(definition, ",") - 1)
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Builds a concordance for the lemma of a Greek word. Each corpus line holding that lemma is
    ''' collected, and its forms, statistics and verse reference are accumulated. The results are
    ''' saved as HTML and shown in a new frmWeb child window.
    ''' </summary>
    Public Sub Trouver_Lemme_NTG(ByVal mot As String)
        Dim lemme_uni As String = "", strong As String = "", definition As String = "", lemme_beta As String = ""
        Dim mot_beta As String = "", mot_uni As String = "", VersionBible As String = ""
        AnalyseMotGrec_Strong(mot, mot_beta, mot_uni, strong, lemme_beta, VersionBible, definition)

        Dim strJERepertoire As String = "", Preference As String = "", NumFichier As String = ""
        ' Preference 11 selects the corpus file; if none of the four labels matches, NumFichier
        ' stays empty unless the version test below sets it.
        frmMain.LectureDesPreferences(11, Preference)
        If Preference = "Préférer NA27" Then NumFichier = "44"
        If Preference = "Préférer LXX" Then NumFichier = "42"
        If Preference = "Préférer BGR" Then NumFichier = "106"
        If Preference = "Préférer SBL" Then NumFichier = "44"

        ' The version typed in the main form overrides the preference for these four codes.
        VersionBible = frmMain.txtVersion.Text
        If VersionBible = "JOS" Then
            NumFichier = "636"
        ElseIf VersionBible = "PHI" Then
            NumFichier = "637"
        ElseIf VersionBible = "APF" Then
            NumFichier = "638"
        ElseIf VersionBible = "OTP" Then
            NumFichier = "639"
        End If
        EmplacementDuFichier(NumFichier, strJERepertoire)
        Preference = Replace(Preference, "Préférer ", "")
        ' Turns the preference into the label used in titles, for example "Préférer BGR" becomes
        ' "NT & LXX".
        Preference = Replace(Preference, "BGR", "NT & LXX")

        Dim objStreamReader As New System.IO.StreamReader(strJERepertoire)
        Dim lire As String = "", NbResultats As Integer = 0, Resultats As String = "", LigneOriginale As String = "", RefStats As String = ""
        Dim CompteStats As Integer = 0, ListeStats As String = "", VersetStats As String = "", ListeDesVersets As String = "", NbVersets As Integer = 0
        Dim ToutesLesLignes As String = "", Formes As String = "", CompteFormes As Integer = 0
        Try 'recherche simple
            Do While objStreamReader.Peek <> -1
                lire = objStreamReader.ReadLine
                LigneOriginale = lire
                ' The "s@" to "j@" rewrite is applied before the search, so the lemma is matched
                ' against the rewritten form of the line.
                lire = Replace(lire, "s@", "j@")
                ' The lemma must be preceded by a space and followed by "@", so " logos@" does not
                ' match inside " dialogos@".
                If InStr(lire, " " & lemme_beta & "@") <> 0 Then
                    ToutesLesLignes = ToutesLesLignes & vbCrLf & lire
                    TraitementLine_RL(lire, lemme_beta, Formes, CompteFormes)
                    Resultats = Resultats & vbCrLf & lire
                    NbResultats += 1
                    ' The statistics and verse-list helpers receive LigneOriginale, the line
                    ' before the "s@" rewrite.
                    frmRTF.IncrementationStats(LigneOriginale, RefStats, VersetStats, CompteStats, ListeStats)
                    frmRTF.ConstitutionListeVersetsTrouves(LigneOriginale, RefStats, VersetStats, ListeDesVersets)
                    NbVersets += 1
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            objStreamReader.Close()
        End Try

        Dim explorer As New frmWeb
        explorer.MdiParent = frmMain
        ' Drops the vbCrLf that precedes the first result; on no results Mid returns an empty
        ' string.
        Resultats = Mid(Resultats, 3, Resultats.Length)

        'compte des formes differentes
        Dim NbFormes As Integer = 0
        Formes = Trim(Formes)
        Dim ListeFormes As String = Formes
        ListeFormes = Replace(ListeFormes, " ", ", ")
        ' Counts distinct forms after GrecUni_BetaSansAccents. Each kept form is stored padded
        ' with spaces, so "a b a" yields FormesUniques " a  b " and NbFormes 2. ListeFormes still
        ' shows every form as found, repeats included.
        Dim TabFormes() As String = Split(Formes, " ")
        Dim FormesUniques As String = "", Forme As String = ""
        For Index As Integer = LBound(TabFormes) To UBound(TabFormes)
            Forme = TabFormes(Index)
            GrecUni_BetaSansAccents(Forme)
            ' Empty entries produced by consecutive spaces in Formes are skipped.
            If InStr(FormesUniques, " " & Forme & " ") = 0 AndAlso (Forme <> "" And Forme <> " ") Then
                FormesUniques = FormesUniques & " " & Forme & " "
                NbFormes += 1
            End If
        Next

        ' " §" opens a red bold span and "%" closes it, so the text between the markers is
        ' highlighted.
        Resultats = Replace(Resultats, " §", " <b><font color = 'red'>")
        Resultats = Replace(Resultats, "%", "</font><font face = 'Gentium' size = '4' color = 'black'></b>")
        Dim StyleHtml As String = "<style>A:link {text-decoration:none; color:black} A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & vbCrLf
        Resultats = Replace(Resultats, vbCrLf, vbCrLf & "<br>")
        ' Consecutive spaces in Formes left ", ," in the list; for example "a  b" becomes "a, , b"
        ' and then "a, b".
        ListeFormes = Replace(ListeFormes, ", ,", ", ")
        ' The header listing the forms is added only when more than one distinct form was found.
        If NbFormes > 1 Then
            Resultats = "<p align = 'justify'><font face = 'Gentium' size = '2'><b>" & NbFormes.ToString & "</b> formes : " & ListeFormes & "<br><hr><br><font face = 'Gentium' size = '4'>" & Resultats
        End If

        ' The page is written to the file at key "3" and the browser control navigates to that
        ' file.
        EmplacementDuFichier("3", strJERepertoire)
        EnregistreCeDocument(StyleHtml & Resultats, strJERepertoire)
        explorer.ctlWeb.Navigate(strJERepertoire)
        Dim Icone As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\search_concord.ico")
        explorer.Icon = Icone
        explorer.Show()
        BetaVersUnicodeGrec(lemme_beta, lemme_uni)
        ' The window title reports the counts, the Unicode lemma and the corpus label.
        explorer.Text = NbResultats.ToString & " résultats dans " & NbVersets.ToString & " versets pour √" & lemme_uni & " dans " & Preference.ToString & " (" & NbFormes.ToString & " formes)"
        frmMain.LayoutMdi(MdiLayout.TileVertical)

        'statistiques
        EmplacementDuFichier("58", strJERepertoire)
        ' The accumulated statistics are written to the file at key "58", with a fixed "Toto,0"
        ' line appended, and frmRTF.TraitementStats then reads that file.
        EnregistreCeDocument(ListeStats & vbCrLf & "Toto,0", strJERepertoire)
        frmRTF.TraitementStats(strJERepertoire)

        'liste des versets trouves
        EmplacementDuFichier("71", strJERepertoire)
        ' Drops everything up to and including the first space; if there is no space, InStr
        ' returns 0 and the whole list is kept.
        ListeDesVersets = Mid(ListeDesVersets, InStr(ListeDesVersets, " ") + 1, ListeDesVersets.Length)
        EnregistreCeDocument(ListeDesVersets, strJERepertoire)
        If ListeDesVersets <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(ListeDesVersets)
            ' The tooltip is appended to, not replaced, so the notes from successive searches
            ' accumulate.
            frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & Trim(NbVersets.ToString) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
        End If
        If NbVersets > 0 Then
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = NbResultats.ToString & " résultats dans " & NbVersets.ToString & " versets pour √" & lemme_uni & " dans " & Preference.ToString
        End If
    End Sub

#Region "GREC-NT"
    ''' <summary>
    ''' Reads file "78" and stops at the first line starting with the word and ";". From the line
    ''' "form;lemma@code" it sets lemme_beta to the text between the first ";" and the first "@",
    ''' and code to the text after "@". For "logou;logos@N-GSM" that gives "logos" and "N-GSM".
    ''' </summary>
    Public Sub Trouver_Lemme_NT_LXX(ByVal mot As String, ByRef lemme_beta As String, ByRef lemme_uni As String, ByRef strong As String, ByRef definition As String, ByRef code As String, ByRef analyse As String)
        Dim strJERepertoire As String = "" : EmplacementDuFichier("78", strJERepertoire)
        Dim objStreamReaderh As New System.IO.StreamReader(strJERepertoire)
        Dim liredicoh As String = ""
        Dim TrouveDansDico As Boolean = False, moTemp As String = ""
        Try
            'recherche simple
            Do While objStreamReaderh.Peek <> -1
                liredicoh = objStreamReaderh.ReadLine

                If Left(liredicoh, mot.Length + 1) = mot & ";" Then
                    TrouveDansDico = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ' The main window title gets a "*" only while the error is logged and is then
            ' restored.
            moTemp = frmMain.Text
            frmMain.Text += "*"
            BP_Log(ex.Message & ex.StackTrace)
            frmMain.Text = moTemp

        Finally
            objStreamReaderh.Close()
        End Try

        'Maintenant, tout est dans la variable LIREDICOH (ligne lue)
        If TrouveDansDico = True Then
            lemme_beta = Mid(liredicoh, InStr(liredicoh, ";") + 1, liredicoh.Length)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, "@") - 1)
            BetaVersUnicodeGrec(lemme_beta, lemme_uni)
            'recupere la definition STRONG depuis la base STRONG NT
            Strong_Depuis_BetaCode_BaseNT(lemme_beta, strong, definition)
            ' Keeps the second ";" field of the Strong definition, trimmed.
            definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
            definition = Trim(definition)
            definition = Mid(definition, 1, InStr(definition, ";") - 1)

            'parse la valeur morphologique
            code = Mid(liredicoh, InStr(liredicoh, "@") + 1, liredicoh.Length)
            ' Every "j" in the code becomes "s" before LireCodeMorph_BW reads it; afterwards
            ' analyse is assigned the code string itself.
            code = Replace(code, "j", "s")
            LireCodeMorph_BW(code, analyse)
            analyse = code
            BetaVersUnicodeGrec(lemme_beta, lemme_uni)
        End If
    End Sub
#End Region

#Region "HEBREU"

    ''' <summary>
    ''' Finds the Strong number of a Hebrew word in two passes. The first pass checks file "20" for
    ''' an exact match on the unaccented form. Only if that fails does the second pass search file
    ''' "82" for the word as a whole ";"-delimited field. Either way the definition is cut to its
    ''' first sense, as in the Hebrew routine above.
    ''' </summary>
    Public Sub AnalyseMotHebreu_Strong(ByRef mot_cantille As String, ByRef mot_beta As String, ByRef mot_uni_noncantille As String, ByRef strong As String, ByRef lemme_uni_cantille As String, ByRef lemme_uni_noncantille As String, ByRef definition As String)
        mot_uni_noncantille = mot_cantille : HebreuUni_BetaSansAccents(mot_uni_noncantille) : OLBHEBtoUniRTF(mot_uni_noncantille, mot_cantille)
        ' An empty mot_beta defaults to the unaccented form; in the next line both statements
        ' after Then depend on the test.
        If mot_beta = "" Then mot_beta = mot_uni_noncantille 'on travaille en beta NON CANTILLE 
        If mot_beta = "" Then mot_beta = mot_cantille : HebreuUni_BetaSansAccents(mot_beta) 'on travaille en beta NON CANTILLE 

        'Recherche de la traduction STRONG HEBREU CANTILLE (par défaut)
        Dim strJERepertoire As String = "" : EmplacementDuFichier("20", strJERepertoire)
        Dim objStreamReaderh As New System.IO.StreamReader(strJERepertoire)
        Dim TrouveDansDico As Boolean = False, liredicoh As String = "", motbeta As String = "" : motbeta = Trim(mot_beta)
        ' Spaces, tabs, CR and LF are removed so the key can equal a whole dictionary field.
        motbeta = Replace(motbeta, " ", "") : motbeta = Replace(motbeta, vbTab, "") : motbeta = Replace(motbeta, Chr(10), "")
        motbeta = Replace(motbeta, vbCrLf, "") : motbeta = Replace(motbeta, Chr(13), "") : Dim lireorigine As String = ""


        Try 'recherche simple
            Do While objStreamReaderh.Peek <> -1 And TrouveDansDico = False
                liredicoh = objStreamReaderh.ReadLine
                ' Blank lines are skipped, "/" is removed, and lireorigine keeps the whole line
                ' for extracting the Strong number.
                If liredicoh = "" Then Continue Do Else liredicoh = Replace(liredicoh, "/", "") : lireorigine = liredicoh
                liredicoh = Mid(liredicoh, InStr(liredicoh, ";") + 1, liredicoh.Length)
                ' Everything after the second ";" is stripped of accents, trimmed and compared
                ' whole with the key, case-insensitively.
                liredicoh = Mid(liredicoh, InStr(liredicoh, ";") + 1, liredicoh.Length) : HebreuUni_BetaSansAccents(liredicoh)
                liredicoh = Trim(liredicoh) : If liredicoh = motbeta Then TrouveDansDico = True : Exit Do
            Loop
        Catch ex As Exception : BP_Log(ex.Message & ex.StackTrace) : Finally : objStreamReaderh.Close() : End Try
        'Maintenant, tout est dans la variable LIREORIGINE (ligne lue)
        Try
            If TrouveDansDico = True Then
                ' Strong is the second field: for "a;1234;word" it is "1234".
                strong = Mid(lireorigine, InStr(lireorigine, ";") + 1, lireorigine.Length)
                strong = Mid(strong, 1, InStr(strong, ";") - 1)
                'recupere la definition STRONG depuis la base STRONG HebFra
                DefinitionStrong("hébreu", strong, lemme_uni_cantille, definition)
                If InStr(definition, ";") <> 0 Then definition = Mid(definition, 1, InStr(definition, ";") - 1)
                If InStr(definition, ",") <> 0 Then definition = Mid(definition, 1, InStr(definition, ",") - 1)
            End If
        Catch ex As Exception
            liredicoh = liredicoh
        End Try

        'Recherche de la traduction STRONG HEBREU NON CANTILLE
        If TrouveDansDico = False Then
            mot_uni_noncantille = mot_cantille : HebreuUni_BetaSansAccents(mot_uni_noncantille) : OLBHEBtoUniRTF(mot_uni_noncantille, mot_cantille)
            If mot_beta = "" Then mot_beta = mot_uni_noncantille 'on travaille en beta NON CANTILLE 
            If mot_beta = "" Then mot_beta = mot_cantille : HebreuUni_BetaSansAccents(mot_beta) 'on travaille en beta NON CANTILLE 

            ' In the fallback file the key is wrapped in ";" so it must fill a complete field, and
            ' lines containing ";0;" are rejected.
            EmplacementDuFichier("82", strJERepertoire)
            ' The first reader was closed in its Finally block, so the variable can take a new
            ' reader here.
            objStreamReaderh = New System.IO.StreamReader(strJERepertoire)
            motbeta = ";" & Trim(mot_beta) & ";"
            motbeta = Replace(motbeta, " ", "") : motbeta = Replace(motbeta, vbTab, "") : motbeta = Replace(motbeta, Chr(10), "")
            motbeta = Replace(motbeta, vbCrLf, "") : motbeta = Replace(motbeta, Chr(13), "")


            Try 'recherche simple
                Do While objStreamReaderh.Peek <> -1 And TrouveDansDico = False
                    liredicoh = objStreamReaderh.ReadLine
                    If liredicoh.Contains(motbeta) = True And InStr(liredicoh, ";0;") = 0 Then TrouveDansDico = True : Exit Do
                Loop
            Catch ex As Exception : BP_Log(ex.Message & ex.StackTrace) : Finally : objStreamReaderh.Close() : End Try
            'Maintenant, tout est dans la variable LIREDICOH (ligne lue)
            Try

                If TrouveDansDico Then
                    ' Here Strong is the third field: for "a;b;1234;word;" it is "1234".
                    strong = Mid(liredicoh, InStr(liredicoh, ";") + 1, liredicoh.Length)
                    strong = Mid(strong, InStr(strong, ";") + 1, strong.Length)
                    strong = Mid(strong, 1, InStr(strong, ";") - 1)
                    strong = strong
                    'recupere la definition STRONG depuis la base STRONG HebFra
                    DefinitionStrong("hébreu", strong, lemme_uni_cantille, definition)
                    If InStr(definition, ";") <> 0 Then definition = Mid(definition, 1, InStr(definition, ";") - 1)
                    If InStr(definition, ",") <> 0 Then definition = Mid(definition, 1, InStr(definition, ",") - 1)
                End If
            Catch ex As Exception
                liredicoh = liredicoh
            End Try
        End If
    End Sub

#End Region


End Module
