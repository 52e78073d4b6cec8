' Builds HTML fragments for a Hebrew and Greek word-study view from line-oriented data files whose
' paths come from EmplacementDuFichier with a numeric id. Each method scans those files for Strong
' numbers, Louw-Nida domain numbers or words, and resolves matches through
' Definition_Strong_Simplifiee, EquivalentsHebreuxGrec and the
' HebreuUni_BetaSansAccents/OLBHEBtoUniRTF spelling helpers. Results come back through ByRef
' strings, which are appended to rather than cleared. Lists are built with a leading separator on
' every item, then the first separator is cut off and the list is wrapped in font tags.
' AfficherListePassages_Hebreu also writes statistics files, fills the clipboard, updates frmMain
' buttons and drives frmRTF and frmStats.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

#Region "A. Traduction des versets ; Strongs en hébreu/grec pour les passages; A.T. -> N.T. ; Domaines sémantiques LowFreq"

    ' 5.7) Mise en forme des passages avec script javascript pour popup.
    Private Sub MiseEnForme_ConcAT(ByVal lst_passages As String, ByRef lst_passages_deux As String)
        'Met sous forme de Hyperlien avec script de popup, les passages dans le corp de l'article BP
        ' Popup fonction ci-Dessous

        Dim nom_fichier_temp As String = ""
        EmplacementDuFichier(3, nom_fichier_temp)

        ' Turning commas into line breaks before saving to the temporary file lets the read-back
        ' loop treat each passage as one line, so "Gn 1.1,Ex 3.14" yields two lines.
        lst_passages = Replace(lst_passages, ",", vbCrLf)
        EnregistreCeDocument(lst_passages, nom_fichier_temp)

        Dim verset As String = ""
        Dim str_verset As String = ""
        Dim str_passages As String = ""
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(nom_fichier_temp)
        Try
            ' Every non-blank line becomes an anchor whose hover events call JS_Verse_IN_Grec and
            ' JS_Verse_OUT on window.external, so the hosting browser control must expose those
            ' members. Each anchor is preceded by a line break and ", ".
            While sr.Peek <> -1
                verset = sr.ReadLine
                verset = Replace(verset, vbCrLf, "")
                If verset <> "" Then
                    str_verset = vbCrLf & ", <a href = '#' onmouseover=""window.external.JS_Verse_IN_Grec('" & Trim(verset) & "')"" onmouseout = ""window.external.JS_Verse_OUT(void)"">" & Trim(verset) & "</a>"
                    str_passages = str_passages & str_verset
                    str_verset = ""
                End If
            End While
        Catch ex As Exception
        End Try
        sr.Close()
        If str_passages <> "" Then
            ' Mid from position 4 drops the CR, LF and comma of the first separator, and Trim
            ' removes the space, so "\r\n, <a…" becomes "<a…".
            str_passages = Trim(Mid(str_passages, 4))
        End If

        Dim str_post As String
        ' The script block is appended even when no passage was found. It defines InvokeVerse,
        ' which forwards its argument to afficheLSG on the host.
        str_post = vbCrLf & "<script>" & vbCrLf _
                & "function InvokeVerse(txtverset) {" & vbCrLf _
                & "window.external.afficheLSG(txtverset);" & vbCrLf _
                & "}" & vbCrLf _
                & "</script>"

        lst_passages_deux = str_passages & vbCrLf & str_post
    End Sub

    ' 6.7) Domaines Louw Nida des mots hébreux
    Private Sub MiseEnForme_LN_Hebreu(ByVal lst_ln As String, ByRef lst_dom As String)

        'Associer les LN trouvés (sous forme "22.32|45.45|." à partir de RMac aux correspondants dans Louw nida

        lst_ln = lst_ln

        ' Removing the trailing "|" keeps Split from producing a final empty entry: "22.32|45.45|"
        ' gives two numbers, not three.
        If Microsoft.VisualBasic.Right(lst_ln, 1) = "|" Then
            lst_ln = Mid(lst_ln, 1, lst_ln.Length - 1)
        End If

        Dim lst_ln_in As String = ""
        Dim lst_ln_tps As String = ""
        Dim ln As String = ""
        Dim lst_ln_dom As String = ""
        lst_ln_tps = lst_ln
        Dim ts As String() = lst_ln_tps.Split("|")

        Dim ln_filtre As String = ""
        Dim dom As String = ""

        For i As Integer = LBound(ts) To UBound(ts)
            ln_filtre = ts(i)

            ' A number without a dot gets ".1", so "8" is looked up as "8.1". An empty input still
            ' yields one empty entry, which becomes ".1".
            If InStr(ln_filtre, ".") = 0 Then
                ln_filtre = ln_filtre & ".1"
            End If

            LN_Nombre_Domaine(ln_filtre, dom)

            ' Each domain is prefixed with CRLF, and the Mid from position 3 below removes only
            ' the first of these.
            lst_ln_in = lst_ln_in & vbCrLf & dom
        Next
        lst_dom = Mid(lst_ln_in, 3, lst_ln_in.Length)

        ' A "<br>" after every line break makes the domains show on separate lines. The closing
        ' black font tag restores the colour for whatever follows.
        lst_dom = Replace(lst_dom, vbCrLf, vbCrLf & "<br>")
        lst_dom = "<font color = 'blue'>" & lst_dom & "<font color = 'black'>"
    End Sub

    ' 7.5.2) Numéros LN - > Liste de mots hébreux.
    Private Sub LN_MotsHebreux_DepuisDomaine(ByVal ln As String, _
                                             ByRef lst_ln_mots_hebreux As String, _
                                             ByRef ln_mots_html As String)
        ' Entrée : Un nombre LouwNida ("22.33"); ex sans un point "8"
        ' Sortie : Liste des mots hébreux contenus dans ce domaine.

        Dim nom_fichier_temp As String = ""
        Dim nom_fichier As String = ""
        Dim data_line As String = ""
        Dim str_lnr_strong As String = ""
        Dim str_mot_hebreux As String = ""
        Dim str_lnr_hebreux As String = ""
        Dim str_mot_hebreux_html As String = ""
        Dim liste_mots_hebreux_html As String = ""

        EmplacementDuFichier(104, nom_fichier_temp)
        Try
            ' Only the major domain is kept: "22.33" becomes "22", and "8" stays "8".
            If InStr(ln, ".") <> 0 Then
                ln = Mid(ln, 1, InStr(ln, ".") - 1)
            End If

            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(nom_fichier_temp)
            While sr.Peek <> -1
                data_line = sr.ReadLine

                ' The semicolon before and the dot after make the test an exact major-domain
                ' match, so ";122.5" and ";220.1" do not match "22". The Strong number is the text
                ' before the first ";".
                If InStr(data_line, ";" & ln & ".") <> 0 Then
                    str_lnr_strong = Mid(data_line, 1, InStr(data_line, ";") - 1)

                    Definition_Strong_Simplifiee("hébreu", str_lnr_strong, str_mot_hebreux, str_lnr_hebreux, False)

                    lst_ln_mots_hebreux = lst_ln_mots_hebreux & "," & str_mot_hebreux

                    ' Apostrophes become backquotes because the definition goes inside a
                    ' single-quoted title attribute.
                    str_lnr_hebreux = Replace(str_lnr_hebreux, "'", "`")

                    ' The anchor target "#*BHS_" uses the word after both spelling conversions,
                    ' while the link text keeps the unconverted word.
                    nom_fichier = str_mot_hebreux
                    HebreuUni_BetaSansAccents(nom_fichier)
                    OLBHEBtoUniRTF(nom_fichier, nom_fichier)

                    str_mot_hebreux_html = "<a title = '" & str_lnr_hebreux & "' href = '#*BHS_" & nom_fichier & "'>" & str_mot_hebreux & "</a>"
                    ln_mots_html = ln_mots_html & ", " & str_mot_hebreux_html

                End If

            End While
            sr.Close()

            ' Mid from position 2 drops the leading comma; ln_mots_html still keeps the space that
            ' followed its comma. Both strings are appended to whatever the caller passed in.
            If lst_ln_mots_hebreux <> "" Then
                lst_ln_mots_hebreux = Mid(lst_ln_mots_hebreux, 2, lst_ln_mots_hebreux.Length)
                ln_mots_html = Mid(ln_mots_html, 2, ln_mots_html.Length)
                ln_mots_html = "<font face = 'SBL Hebrew' size = '3'>" & ln_mots_html & "<font face = 'Gentium'>"
            End If
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub


#End Region

#Region "B. Analyses grammaticales; dérivés, synonymes en hébreux ; Freq.hébreux ; Forme grecque-Hébreu"


    ' 1.9) Afficher liste des passages - Hébreu.

    Public Sub AfficherListePassages_Hebreu(ByVal strong As String, _
                                            ByVal mot_initial As String, _
                                            ByRef lst_passages As String, _
                                            ByRef lst_formes As String, _
                                            ByRef freq_verset As String, _
                                            ByRef nbre_formes As String, _
                                            ByRef stats_instances As String)


        Dim nom_fichier_temp As String = ""
        EmplacementDuFichier(266, nom_fichier_temp)
        Dim data_line As String = ""
        ' Each block in file 266 starts with a header line "@" plus the Strong number, and runs
        ' until the next "@".
        Dim mots_html As String = "@" & strong & vbCrLf
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(nom_fichier_temp)

        Try
            data_line = sr.ReadToEnd

            ' The first Mid starts the text at the header, the second skips the header line but
            ' keeps its LF, and the third cuts before the next "@". If the header is missing,
            ' InStr gives 0, Mid raises and the empty Catch leaves lst_passages as it was passed.
            lst_passages = Mid(data_line, InStr(data_line, mots_html))

            lst_passages = Mid(lst_passages, InStr(lst_passages, vbCrLf) + 1, lst_passages.Length)
            lst_passages = Mid(lst_passages, 1, InStr(lst_passages, "@") - 1)

        Catch ex As Exception
        End Try
        sr.Close()


        ' Line feeds become "@" line markers and carriage returns are dropped. The LF kept from
        ' the header line therefore becomes a leading "@", which stays on freq_verset until the
        ' replacement below.
        lst_passages = Replace(lst_passages, vbLf, "@")
        lst_passages = Replace(lst_passages, vbCr, "")

        lst_passages = Trim(lst_passages)

        ' Parsing the first line: its first token is freq_verset; the token after "versets" and
        ' one space is nbre_formes; the next two tokens are skipped; and the rest up to the first
        ' "@" line marker is lst_formes.
        Try
            'Traitement pour avoir la fréquence et le nombre de formes grecques.
            freq_verset = Mid(lst_passages, 1, InStr(lst_passages, " ") - 1)

            ' The +8 skips the seven letters of "versets" and the single space after them.
            lst_passages = Mid(lst_passages, InStr(lst_passages, "versets") + 8, lst_passages.Length())
            nbre_formes = Mid(lst_passages, 1, InStr(lst_passages, " ") - 1)

            lst_passages = Mid(lst_passages, InStr(lst_passages, " ") + 1, lst_passages.Length())
            lst_passages = Mid(lst_passages, InStr(lst_passages, " ") + 1, lst_passages.Length())

            ' Pour avoir le nbre de formes aussi en grec je me base sur les formes hébraiques.
            ' Puisque dans le RMac c'est stocké sur la base de la word-analysis pour tous les textes bibliques (grecs et hébreux confondus)
            lst_formes = Mid(lst_passages, 1, InStr(lst_passages, "@") - 1)
            ' The +2 skips the "@" marker and the space that opens the passage line.
            lst_passages = Mid(lst_passages, InStr(lst_passages, "@") + 2, lst_passages.Length())

            ' With the header parsed, the leftover line markers are removed, so the passage lines
            ' are joined and only their own commas separate them.
            lst_passages = Replace(lst_passages, "@", "")
            nbre_formes = Replace(nbre_formes, "@", "")
            freq_verset = Replace(freq_verset, "@", "")

        Catch ex As Exception
        End Try


        'Pour déterminer le degré de " répétitivité" des instances et formes exègétiquement intéressant.
        Dim txtline As String = ""
        Dim TxtVerset As String = ""
        Dim TxtInstance As String = ""
        Dim TxtTotalInstance As String = ""
        Dim TxtStats As String = ""

        Dim k As Integer = 0
        Dim compteur As Integer = 0

        Dim ts As String() = lst_passages.Split(",")

        Try
            Dim j As Integer
            For j = LBound(ts) To UBound(ts)
                txtline = ts(j) & " XXXX"
                'pour éviter l'oubli d'un WordCount de la dernière ligne qui se répéterait (séparé différemment)
                txtline = Trim(txtline)
                ' IncrementationStats receives each item together with the verse and instance from
                ' the previous item, and accumulates TxtStats and compteur across the loop.
                frmRTF.IncrementationStats(txtline, TxtVerset, TxtInstance, compteur, TxtStats)
                ' The verse is the second token. The appended " XXXX" guarantees a second space,
                ' so "abc Gn.1.1" still yields "Gn.1.1".
                TxtVerset = Mid(txtline, InStr(txtline, " ") + 1)
                TxtVerset = Mid(TxtVerset, 1, InStr(TxtVerset, " ") - 1)
                ' An instance name is written only the first time it is seen; later items add just
                ' their verse, giving ", A v1, v2, B v3". The test is a substring search.
                If InStr(TxtTotalInstance, TxtInstance) = 0 Then
                    TxtTotalInstance = TxtTotalInstance & ", " & TxtInstance & " " & TxtVerset
                Else
                    TxtTotalInstance = TxtTotalInstance & ", " & TxtVerset
                End If
                k = k + 1
            Next
        Catch ex As Exception
        End Try

        Dim nom_fichier As String = ""
        EmplacementDuFichier("58", nom_fichier)
        ' The fixed closing line "Toto,0" follows the statistics before frmRTF.TraitementStats
        ' processes file 58.
        EnregistreCeDocument(TxtStats & vbCrLf & "Toto,0", nom_fichier)
        frmRTF.TraitementStats(nom_fichier)

        EmplacementDuFichier("71", nom_fichier)

        ' Cutting through the first space removes the leading ", " left by the loop.
        TxtTotalInstance = Mid(TxtTotalInstance, InStr(TxtTotalInstance, " ") + 1, TxtTotalInstance.Length)
        EnregistreCeDocument(TxtTotalInstance, nom_fichier)

        ' The empty check matters because Clipboard.SetText throws on an empty string. The tooltip
        ' is appended to, so it grows with each call.
        If TxtTotalInstance <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(TxtTotalInstance)
            frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & Trim(k.ToString) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
        End If

        If k > 0 Then
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = k.ToString & " résultats pour '" & mot_initial.ToString & "' dans BHS"
        End If

        ' File 58 is read back after TraitementStats. Its first line is dropped, then line feeds
        ' are removed, so records are separated by CR alone.
        EmplacementDuFichier("58", nom_fichier)
        sr = New System.IO.StreamReader(nom_fichier)

        data_line = sr.ReadToEnd
        sr.Close()
        data_line = Mid(data_line, InStr(data_line, vbCrLf) + 1, data_line.Length)
        data_line = Replace(data_line, vbLf, "")

        ' A CRLF copy is kept for file 221, while the CR-split array feeds frmStats.
        ' stats_instances gets the same records joined by spaces.
        Dim txtLine_RegExpurge As String = Replace(data_line, vbCr, vbCrLf)
        ' On empty statistics the method returns here, so files 221 and 222 are not rewritten.
        If data_line = "" Then Exit Sub

        Dim sl As String() = data_line.Split(vbCr)
        frmStats.AfficherStats_Personnalise(sl, "stats_instances", mot_initial, False)

        stats_instances = Replace(data_line, vbCr, " ")

        EmplacementDuFichier(221, nom_fichier_temp)
        EnregistreCeDocument(txtLine_RegExpurge, nom_fichier_temp)

        EmplacementDuFichier(222, nom_fichier_temp)
        EnregistreCeDocument(TxtTotalInstance, nom_fichier_temp)

    End Sub

    ' 2.10) Trouver les dérivés hébreux par rapport au Verset ou au mots.
    Public Sub TrouverDerivesHebreu_Strong_BP(ByVal strong As String, _
                                              ByRef lst_derives As String, _
                                              ByRef nbre_instances As String)


        Dim nom_fichier_temp As String = ""
        EmplacementDuFichier(267, nom_fichier_temp)

        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(nom_fichier_temp)

        'Rechercher la ligne de l'ancien numéro Strong
        Dim data_line As String = ""
        ' Only the first line of file 267 that starts with "H", the number and ";" is used.
        Dim strong_ancien As String = "H" & strong & ";"
        Dim b As Boolean = False
        Dim strong_nouveau As String = ""
        Dim mot_hebreux As String = ""
        Dim definition_hebreu As String = ""


        Try
            While sr.Peek <> -1
                data_line = sr.ReadLine
                If Microsoft.VisualBasic.Left(data_line, strong_ancien.Length) = strong_ancien Then
                    b = True

                    Exit While

                End If
            End While
        Catch ex As Exception
            BP_Log(ex.ToString)
        End Try
        sr.Close()


        If b Then
            ' The code skips two fields, then reads the third as nbre_instances and the fourth as
            ' the key: "H1234;a;57;X;…" gives nbre_instances "57" and key "X".
            data_line = Mid(data_line, InStr(data_line, ";") + 1, data_line.Length)
            data_line = Mid(data_line, InStr(data_line, ";") + 1, data_line.Length)
            nbre_instances = Mid(data_line, 1, InStr(data_line, ";") - 1)
            data_line = Mid(data_line, InStr(data_line, ";") + 1, data_line.Length)
            strong_nouveau = Mid(data_line, 1, InStr(data_line, ";") - 1)
        End If


        If strong_nouveau <> "" Then

            ' The second pass reopens the file and collects every line holding the key as a whole
            ' field. This includes the starting entry's own line.
            sr = New System.IO.StreamReader(nom_fichier_temp)
            strong_ancien = ";" & strong_nouveau & ";"

            Try
                While sr.Peek <> -1
                    data_line = sr.ReadLine
                    If InStr(data_line, strong_ancien) <> 0 Then
                        ' Mid(line, 2, pos - 1) takes "H1234;…" to "1234;", and removing ";"
                        ' leaves "1234".
                        strong_nouveau = Mid(data_line, 2, InStr(data_line, ";") - 1)

                        strong_nouveau = Replace(strong_nouveau, ";", "")

                        Definition_Strong_Simplifiee("hébreu", strong_nouveau, mot_hebreux, definition_hebreu, False)
                        ' Apostrophes become backquotes because the definition is placed in a
                        ' single-quoted title attribute.
                        definition_hebreu = Replace(definition_hebreu, "'", "`")
                        Dim nom_fichier As String = mot_hebreux

                        HebreuUni_BetaSansAccents(nom_fichier)
                        OLBHEBtoUniRTF(nom_fichier, nom_fichier)

                        lst_derives = lst_derives & ", <a href = '#*BHS_" & nom_fichier & "' title = '" & definition_hebreu & "'>" & mot_hebreux & "</a>"
                    End If
                End While

            Catch ex As Exception
                BP_Log(ex.ToString)
            End Try
        End If
        sr.Close()

        ' Mid from position 2 drops the first comma, leaving a space before the first anchor; the
        ' list is then wrapped in the Hebrew font.
        If lst_derives <> "" Then
            lst_derives = Mid(lst_derives, 2, lst_derives.Length)
            lst_derives = "<font face = 'SBL Hebrew' size = '4'>" & lst_derives & "<font face = 'Gentium' size = '3'>"
        End If

    End Sub

    ' 3.10) Synonymes ; Selon Gesenius, Davidson puis OT Theo Term File puis Tyndale Lexicon
    Private Sub Synonymes_Hebreux(ByVal strong As String, ByVal lst_strong_equivalents As String, ByRef synonymes_hebreu As String)
        'Cherchons d'abord dans la nouvelle base de données qui s'appui sur Francis Brown Davidson 1882 English-hebrew & lexicon.
        Synonymes_Hebreux_New(strong, synonymes_hebreu)
        Dim def_txt As String = ""
        Dim lst_equi As String() = lst_strong_equivalents.Split(",")
        Dim strong_visite As String = ""
        Dim mot_hebreux As String = ""

        ' k starts at 0 and the loop exits once k is 3, so at most four equivalents are appended,
        ' at indices 0 to 3.
        Dim k As Integer = LBound(lst_equi)
        For i = LBound(lst_equi) To UBound(lst_equi)
            strong = lst_equi(i)
            EquivalentsHebreuxGrec("grec", strong, strong_visite, mot_hebreux, "", 0, "")
            HebreuUni_BetaSansAccents(mot_hebreux)
            OLBHEBtoUniRTF(mot_hebreux, mot_hebreux)
            ' Each equivalent is appended after a leading space, in the Hebrew font, with a switch
            ' back to Gentium.
            synonymes_hebreu = synonymes_hebreu & " <font face = 'SBL Hebrew' size = '4'>" & mot_hebreux & "<font face = 'Gentium' size = '3'>"
            If k = 3 Then
                Exit For
            End If
            k = k + 1
        Next
        ' Mid from position 2 drops the first character of the combined text.
        If synonymes_hebreu <> "" Then
            synonymes_hebreu = Mid(synonymes_hebreu, 2, synonymes_hebreu.Length)
        End If
    End Sub
    'Notes : Méthode traditionnelle (H-G après G-H)
    Private Sub Synonymes_Hebreux_New(ByVal strong As String, ByRef synonymes_hebreu As String)
        Dim strong_visite As String = ""
        Dim mot_hebreux As String = ""

        ' The Greek-direction lookup returns a comma-separated list in mot_hebreux. Each item is
        ' resolved to a Strong number with Strong_Depuis_MotUniGrec, then looked up in the Hebrew
        ' direction.
        EquivalentsHebreuxGrec("grec", strong, strong_visite, mot_hebreux, "", 0, "")
        Dim str_mot_hebreu As String = ""

        Dim str_strong_visite As String = ""
        Dim str_mot_hebreux As String = ""
        Dim str_strong As String = ""
        Dim lst_strong As String() = mot_hebreux.Split(",")

        Dim k As Integer = 0
        For i = LBound(lst_strong) To UBound(lst_strong)

            str_strong_visite = lst_strong(i)

            Strong_Depuis_MotUniGrec(strong, str_strong_visite)

            Dim str_mot_hebreu_mise_en_page_uni As String = ""
            EquivalentsHebreuxGrec("hébreu", strong, str_strong_visite, str_mot_hebreu_mise_en_page_uni, "", 0, "")

            ' An item is added only when both lookups give text, and k counts only such items. The
            ' fourth accepted item alone is preceded by an "@" marker, which travels with the
            ' returned HTML.
            If str_strong_visite <> "" And str_mot_hebreu_mise_en_page_uni <> "" Then
                If k = 3 Then
                    synonymes_hebreu = synonymes_hebreu & "@<br><b><font face = 'Gentium' size = '2'>&nbsp;&nbsp;&nbsp;" & _
                    str_strong_visite & "</b> : <font face = 'SBL Hebrew' size = '4'>" & str_mot_hebreu_mise_en_page_uni

                Else
                    synonymes_hebreu = synonymes_hebreu & "<br><b><font face = 'Gentium' size = '2'>&nbsp;&nbsp;&nbsp;" & _
                    str_strong_visite & "</b> : <font face = 'SBL Hebrew' size = '4'>" & str_mot_hebreu_mise_en_page_uni

                End If

                k = k + 1

            End If

            ' The per-item values and strong are cleared so nothing from one item carries into the
            ' next.
            str_strong_visite = ""
            str_mot_hebreu_mise_en_page_uni = ""
            strong = ""
        Next

        ' A space is added after every comma in the accumulated text, including commas already in
        ' the words.
        synonymes_hebreu = Replace(synonymes_hebreu, ",", ", ")

    End Sub
    Private Sub Synonymes_Hebreux_Nelson(ByVal strong As String, ByRef synonymes_nelson As String, ByRef nom_entree_nelson As String)
        Dim str_strong As String = "" ' Le strong hébreu du mot
        Dim nom_fichier As String = ""

        EmplacementDuFichier(882, nom_fichier)

        Dim sr As System.IO.StreamReader
        sr = New System.IO.StreamReader(nom_fichier)

        Dim data_line As String = ""
        Dim strong_ancien As String = ""

        Dim tmpStr = "" ' ID Hébreu ponctuel
        Dim tmpStrArr As String()

        Dim mot_hebreu_mise_en_page_uni As String = "" ' hébreu
        Dim mot_hebreu_pp As String = "" ' tooltip pour RTF
        Dim str_mot As String = ""

        Dim str_nom_entree_nelson As String = ""


        Try
            While sr.Peek <> -1
                data_line = sr.ReadLine

                ' The Strong number must appear exactly as given, preceded by ";" or ", " and
                ' followed by ",". Only the first matching line is used.
                If data_line.Contains(";" & strong & ",") Or data_line.Contains(", " & strong & ",") Then

                    ' The entry name is the text before the first ";" and is also returned to the
                    ' caller.
                    str_nom_entree_nelson = Mid(data_line, 1, InStr(data_line, ";") - 1)
                    nom_entree_nelson = str_nom_entree_nelson

                    ' Every "H" after the first ";" is removed before splitting, so each item is a
                    ' bare number that is trimmed. The anchor rebuilds "#*STR_H" plus that number.
                    tmpStrArr = Replace(Mid(data_line, InStr(data_line, ";") + 1), "H", "").Split(",")

                    For i As Integer = LBound(tmpStrArr) To UBound(tmpStrArr)
                        tmpStr = tmpStrArr(i)
                        Definition_Strong_Simplifiee("hébreu", Trim(tmpStr), mot_hebreu_mise_en_page_uni, mot_hebreu_pp, False)

                        str_mot = str_mot & ", <a href = '#*STR_H" & Trim(tmpStr) & "' title = '" & mot_hebreu_pp & "'>" & mot_hebreu_mise_en_page_uni & "</a>"
                        ' The values are cleared so a failed lookup cannot reuse the previous word
                        ' or definition.
                        tmpStr = ""
                        mot_hebreu_mise_en_page_uni = ""
                        mot_hebreu_pp = ""
                    Next
                    synonymes_nelson = synonymes_nelson & ", " & str_mot

                    Exit While

                End If
            End While
        Catch ex As Exception
            BP_Log(ex.ToString)
        End Try
        sr.Close()

        If synonymes_nelson <> "" Then
            ' Mid from the first "<" strips the leading ", " separators added above. The "(N)"
            ' link carries the entry name in its tooltip.
            synonymes_nelson = Mid(synonymes_nelson, InStr(synonymes_nelson, "<")) & " <a title = 'Nelson Expository Dictionary of OT Words : " & Trim(str_nom_entree_nelson) & "' href = '#NEL'>(N)</a>"
        End If

    End Sub

    Public Sub Freq_Hebreu_DepuisMotUni(ByVal mot_initial As String, ByRef freq_heb As String)

        Dim nom_fichier As String = ""
        EmplacementDuFichier(269, nom_fichier)

        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(nom_fichier)

        Dim data_line As String = ""
        Dim found_mot As Boolean = False
        Dim liste_Frequence As String = ""

        Try
            While sr.Peek <> -1
                data_line = sr.ReadLine
                ' The match is a case-sensitive substring test, so every line containing the word
                ' is collected, each preceded by CRLF.
                If data_line.Contains(mot_initial) Then
                    liste_Frequence = liste_Frequence & vbCrLf & data_line
                    found_mot = True
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.ToString)
        End Try
        sr.Close()

        ' When nothing matches, freq_heb keeps the value the caller passed in. When lines match,
        ' the result starts with a line break.
        If found_mot Then
            freq_heb = liste_Frequence
        End If
    End Sub

#End Region

End Class
