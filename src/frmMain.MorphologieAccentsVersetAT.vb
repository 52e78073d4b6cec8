' Builds an HTML morphological study of one Old Testament verse and saves it.
' Morphologie_Verse_Exegese_AT runs three analysis routines, reads the contents stored under ids
' 999 and 989, matches each verse segment to its numbered block of word lines, and collects
' word-by-word descriptions with Strong links. Coloriser_Verse_AT turns the same word lines into a
' verse coloured by part of speech. Outside Psalms, Proverbs and Job, Ajouter_Accents_Verse_AT
' pairs the verse words with the accent table at file id 50 to mark disjunctive accents.
' Recupere_Code_Complet reads that same table to recover a word's full code from its position.
Imports System
Imports System.Diagnostics
Imports System.Web
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Media
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Management
Imports System.Security.Cryptography


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds rptxt in three parts: the accented verse text, the coloured verse, and one block per
    ''' segment (segment text followed by a description line for each word). It then writes rptxt to
    ''' the location returned for id 443.
    ''' </summary>
    Sub Morphologie_Verse_Exegese_AT(ByVal livre, ByVal chapitre, ByVal verset)
        Dim rptxt As String = ""
        Dim code_morph As String = ""
        Dim code_strong As String = ""
        Dim partie_reelle As String = ""
        Dim morph_mot_segm As String = ""
        Dim mot_segm As String = ""
        Dim temp_mot As String = ""
        Dim temp_morph As String = ""
        Dim code As String = ""
        Dim code_hebreu As String = ""
        Dim code_text As String = ""
        Dim livre_chapitre_verset As String = ""
        Dim num_livre As String = ""
        Dim an_code_strong As String = ""
        Dim temp_strong As String = ""
        Dim morph_mot_segm_six_premiers As String = ""
        Dim strong_mot_segm_six_premiers As String = ""
        Dim morph_strong As String = ""

        Dim numerovers_soumorph As String = ""
        Dim numerovers As String = ""

        ' These three calls run before the contents for ids 999 and 989 are read below.
        frmSimilar.EnregistreMorphologie_WTM_Verset(livre, chapitre, verset)
        Generer_AnalyseStrong_Verse_AT(livre, chapitre, verset)

        fctLectureDesModulesBibliques.AnalyseMorphologiqueHebreu_WTM(livre, chapitre, verset, 0, "", "")


        '------------- Contenu du fichier BulksFR.txt dans tableau_BulksFR_text -------
        Dim contenu_BulksFR As String = ""
        Dim table_BulksFR As String = ""
        Dim contenu_BulksEN As String = ""
        ToutLireFichier(999, contenu_BulksFR)
        ' Each French line is expected to look like "prefix.key;strongcode;segment text", possibly
        ' with "/" marks that are stripped.
        Dim tableau_BulksFR_text() As String = contenu_BulksFR.Split(vbNewLine)
        '----------------------------------------------------------------------------
        '------------- Contenu du fichier BulksHeb.txt dans tableau_BulksHeb_text -----
        Dim contenu_BulksHeb As String = ""
        Dim table_BulksHeb As String = ""
        Dim codeHebreu_WHM As String = ""
        ToutLireFichier(989, contenu_BulksHeb)
        Dim tableau_BulksHeb_text() As String = contenu_BulksHeb.Split(vbNewLine)
        '----------------------------------------------------------------------------
        Dim ligne_versetWTT As String = ""
        Dim verset_sans_ponctuation As String = ""
        Dim verset_colorise As String = ""
        Dim tableau_mots_accents() As String
        Try
            ' Errors anywhere in the two nested loops go to the Catch below and then fall through
            ' to suite, so whatever has been built so far is still used.
            For i = LBound(tableau_BulksFR_text) To UBound(tableau_BulksFR_text)
                table_BulksFR = tableau_BulksFR_text(i)
                table_BulksFR = Trim(table_BulksFR)
                table_BulksFR = Replace(table_BulksFR, "/", "")
                ' GoTo suite leaves both loops, not just this line, so the first empty French line
                ' ends the whole scan.
                If table_BulksFR = "" Then GoTo suite
                ' Worked example: for "12.3;H1234;text", partie_reelle is "3" (between the first
                ' dot and the next semicolon) and code_hebreu is "H1234" (between the first and
                ' second semicolons). A line with no semicolon makes Mid get a length of -1 and
                ' throws.
                partie_reelle = Mid(table_BulksFR, InStr(table_BulksFR, ".") + 1)
                partie_reelle = Mid(partie_reelle, 1, InStr(partie_reelle, ";") - 1)
                code_hebreu = Mid(table_BulksFR, InStr(table_BulksFR, ";") + 1)
                code_hebreu = Mid(code_hebreu, 1, InStr(code_hebreu, ";") - 1)
                ' After these two cuts, "12.3;H1234;text" is reduced to "text", the segment shown
                ' in blue.
                table_BulksFR = Mid(table_BulksFR, InStr(table_BulksFR, ";") + 1) 'Suppression de la première partie
                table_BulksFR = Mid(table_BulksFR, InStr(table_BulksFR, ";") + 1) 'Suppression de la deuxième partie
                table_BulksFR = table_BulksFR
                ' The value left in morph_mot_segm_six_premiers is printed in red after every
                ' non-particle word of this segment.
                fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", code_hebreu, "", morph_mot_segm_six_premiers, False)
                morph_mot_segm_six_premiers = morph_mot_segm_six_premiers
                verset_sans_ponctuation = table_BulksFR
                verset_sans_ponctuation = Replace(verset_sans_ponctuation, "/", "")
                For j = LBound(tableau_BulksHeb_text) To UBound(tableau_BulksHeb_text)
                    table_BulksHeb = tableau_BulksHeb_text(j)
                    table_BulksHeb = Trim(table_BulksHeb)
                    table_BulksHeb = Replace(table_BulksHeb, vbLf, "")
                    ' Each line carrying both "WTT" and ":" overwrites ligne_versetWTT, so the
                    ' last such line before the scan stops becomes the reference verse text.
                    If InStr(table_BulksHeb, "WTT") <> 0 And InStr(table_BulksHeb, ":") <> 0 Then
                        ligne_versetWTT = table_BulksHeb
                    End If

                    ' The trailing dot is required, so key "3" matches "3.xxx" but not "30.xxx".
                    If Microsoft.VisualBasic.Left(table_BulksHeb, partie_reelle.Length + 1) = partie_reelle & "." Then
                        'Ligne qui nous intéresse
                        table_BulksHeb = table_BulksHeb
                        If table_BulksHeb = "" Then GoTo suite
                        While True
                            ' j is advanced inside the For so that the word lines read here are
                            ' consumed. The loop stops at the end of the array or at the next
                            ' numbered line.
                            If j + 1 < tableau_BulksHeb_text.Length Then j = j + 1 Else Exit While
                            table_BulksHeb = tableau_BulksHeb_text(j)
                            table_BulksHeb = Trim(table_BulksHeb)
                            table_BulksHeb = Replace(table_BulksHeb, vbLf, "")
                            ' An empty line closes the current block into rptxt and then, like the
                            ' empty-line test above, ends both loops through suite.
                            If table_BulksHeb = "" Then
                                rptxt = rptxt & "<br><font face = 'SBL Hebrew' size = '5' color = 'blue'>" & verset_sans_ponctuation & "<font face = 'Gentium' size = '3' color = 'black'><br>" & temp_morph
                                GoTo suite
                            End If
                            ' A line starting with a digit is the header of the next block, so it
                            ' ends this block's word lines.
                            If IsNumeric(Mid(table_BulksHeb, 1, 1)) Then Exit While
                            temp_mot = Mid(table_BulksHeb, InStr(table_BulksHeb, ".") + 1)
                            temp_mot = Mid(temp_mot, 1, InStr(temp_mot, " ") - 1)
                            code_text = Mid(table_BulksHeb, InStr(table_BulksHeb, ".") + 1)
                            code_text = Mid(code_text, InStr(code_text, " ") + 1) 'traduction 0
                            code_text = Mid(code_text, InStr(code_text, " ") + 1) 'traduction 1
                            ' If no space follows the token, Mid gets a length of -1 and throws,
                            ' which ends the scan through the Catch.
                            code_text = Mid(code_text, 1, InStr(code_text, " ") - 1)
                            code_text = code_text 'code WHM

                            fctLectureDesModulesBibliques.LireCodeMorph_WHM(code_text, codeHebreu_WHM)
                            frmRTF.SuppressionDoublonsAn(codeHebreu_WHM)
                            ' Words whose description mentions "particule" get no red segment text
                            ' and no Strong link. All other words link to "#*STR_H" plus the
                            ' segment's Strong code.
                            If InStr(codeHebreu_WHM, "particule") = 0 Then
                                temp_morph = temp_morph & "<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<font face = 'SBL Hebrew' size = '5'>" & temp_mot & "</font><font face = 'Gentium' size = '3'> : " & codeHebreu_WHM & ", <font color = 'red'>" & morph_mot_segm_six_premiers & "</font><font face = 'Gentium' size = '3'> (<a title = 'Cliquez pour une Etude de Mot' href='#*STR_H" & code_hebreu & "'>" & code_hebreu & "</a>)"
                            Else
                                temp_morph = temp_morph & "<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<font face = 'SBL Hebrew' size = '5'>" & temp_mot & "</font><font face = 'Gentium' size = '3'> : " & codeHebreu_WHM
                            End If
                        End While

                        verset_colorise = verset_colorise & " " & verset_sans_ponctuation & "<br />"
                        rptxt = rptxt & "<br><font face = 'SBL Hebrew' size = '5' color = 'blue'>" & verset_sans_ponctuation & "<font face = 'Gentium' size = '3' color = 'black'><br>" & temp_morph

                        ' Resetting these lets a later block with the same key start fresh.
                        ' Because verset_sans_ponctuation is cleared, the append after suite adds
                        ' only a space.
                        temp_morph = ""
                        verset_sans_ponctuation = ""
                        codeHebreu_WHM = ""
                        code_text = ""
                    End If
                Next
            Next
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            table_BulksHeb = table_BulksHeb ' destiné juste à mettre un point d'arrêt... Neutre pour le traitement
        End Try
suite:
        ligne_versetWTT = ligne_versetWTT
        verset_colorise = verset_colorise & " " & verset_sans_ponctuation
        ' Coloriser_Verse_AT assigns its own result to its ByRef argument, so the verse text
        ' accumulated in verset_colorise is replaced by the coloured words built from the Hebrew
        ' lines.
        Coloriser_Verse_AT(verset_colorise, tableau_BulksHeb_text)
        '----------------------------------------------------------------------------
        '----------------------------------------------------------------------------
        Dim texte_verset As String = ligne_versetWTT

        ' Expects leversetencours to contain "_", with the book name before it; without "_", Mid
        ' gets a length of -1 and throws here, outside any Try.
        If Mid(leversetencours, 1, InStr(leversetencours, "_") - 1) <> "Psaumes" And _
    Mid(leversetencours, 1, InStr(leversetencours, "_") - 1) <> "Proverbes" And _
    Mid(leversetencours, 1, InStr(leversetencours, "_") - 1) <> "Job" Then

            ' texte_verset is replaced by the accent-annotated anchors; for the three poetic books
            ' only the reference and the tab after it are removed.
            Ajouter_Accents_Verse_AT(texte_verset, tableau_mots_accents)
        Else
            ligne_versetWTT = Mid(ligne_versetWTT, InStr(ligne_versetWTT, ":") + 1) 'réf livre chapitre verset
            ligne_versetWTT = Mid(ligne_versetWTT, InStr(ligne_versetWTT, " ") + 1) 'tabulation
            texte_verset = ligne_versetWTT
        End If

        ' With no WTT line found, the header with the accented and coloured verse is skipped and
        ' only the segment blocks are saved.
        If ligne_versetWTT = "" Then GoTo fin
        ligne_versetWTT = Mid(ligne_versetWTT, InStr(ligne_versetWTT, ":") + 1)
        'Suppression des chiffres
        fctNavigationGenerale.SuppressionChiffres(ligne_versetWTT)
        '----------------------------------------------------------------------------
        'enregistre texte 
        rptxt = "<font face = 'SBL Hebrew' size = '5'><p align = 'left'>" & texte_verset & "<font face = 'SBL Hebrew' size = '5'><p align = 'left'>" & verset_colorise & "<br><font face = 'Gentium' size = '3'>" & rptxt
        'Morphologie de ce verset
fin:
        Try
            Dim EmplacementGMO As String = ""
            ' The link and image built here do not go into rptxt, which is saved unchanged below.
            fctNavigationGenerale.EmplacementDuFichier(442, EmplacementGMO)

            Dim trad = "<a name = 'GMO'><a href = '#menu'><img alt = 'Analyse morphologique' src='" & EmplacementGMO & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Analyse morphologique</font><font face = 'Gentium' size = '3'></b> "

            Dim ldptmp As String = ""
            fctNavigationGenerale.EmplacementDuFichier(443, ldptmp)
            fctNavigationGenerale.EnregistreCeDocument(rptxt, ldptmp)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Returns, through txt_accents, the verse words wrapped in anchors whose tooltip is the word's
    ''' accent description, with " | " after disjunctive accents and " || " after Athnach. It also
    ''' returns, through tableau, a "word:description" list.
    ''' </summary>
    Sub Ajouter_Accents_Verse_AT(ByRef txt_accents As String, ByRef tableau As String())
        Dim tampon_lecture As String = ""
        Dim table_mo_mot_code As String = ""
        Dim table_accents As String = ""
        Dim fichier_lu As StreamReader = Nothing
        Dim empl_tbl_code As String = ""

        fctNavigationGenerale.EmplacementDuFichier(50, empl_tbl_code)

        ' Drops the reference up to ":" and the separator after it, leaving space-separated verse
        ' words.
        txt_accents = Mid(txt_accents, InStr(txt_accents, ":") + 1)
        txt_accents = Mid(txt_accents, InStr(txt_accents, " ") + 1)
        txt_accents = Trim(txt_accents)
        Dim mots_versets As String()
        mots_versets = txt_accents.Split(" ")
        Dim partie_code As String = ""
        Dim morph_partie As String = ""
        Dim aff_code As String = ""
        Dim char_code As String = ""
        Dim table_code As String = ""
        Dim code_lu As String = ""
        Dim indice_mot_code As Integer = 0

        Try
            ' Each line of file id 50 is expected as "form@code". A line without "@" makes Mid get
            ' a length of -1; the Catch logs it and reading stops with the entries collected so
            ' far.
            fichier_lu = New StreamReader(empl_tbl_code)
            While fichier_lu.Peek <> -1
                tampon_lecture = fichier_lu.ReadLine
                table_code = tampon_lecture
                If IsNothing(tampon_lecture) Then GoTo suite
                If tampon_lecture <> "" Then
                    partie_code = Mid(tampon_lecture, 1, InStr(tampon_lecture, "@") - 1)
                    partie_code = Replace(partie_code, "+", "")
                    partie_code = Trim(partie_code)
                    '----------------HEBREU--------------
                    fctNavigationGenerale.EnleverCantillation_Hebreu(partie_code)
                    fctNavigationGenerale.BWtoOLB(partie_code)
                    partie_code = StrReverse(partie_code)
                    Dim code_lower = partie_code.ToLower
                    fctNavigationGenerale.OLBHEBtoUniRTF(code_lower, morph_partie)
                    fctLectureDesModulesBibliques.LireCodeMorph_WHM(Mid(tampon_lecture, InStr(tampon_lecture, "@") + 1), aff_code)
                    If InStr(aff_code, "Accent") <> 0 Then
                        aff_code = Mid(aff_code, InStr(aff_code, vbNewLine) + 1) 'suppression de "Accent typographique "
                    Else
                        aff_code = "Aucun accent"
                    End If
                    aff_code = Replace(aff_code, vbLf, "")
                    char_code = StrReverse(morph_partie) & "|" & aff_code

                    ' Lines whose form ends in "+" (text "+@") are not numbered, so only whole
                    ' words get an index. Worked example: lines "a+@x", "b@y", "c@z" give entries
                    ' 1 and 2 for b and c.
                    If InStr(table_code, "+@") = 0 Then
                        indice_mot_code = indice_mot_code + 1
                        table_accents = table_accents & vbCrLf & indice_mot_code.ToString & "_" & char_code
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
suite:
        If fichier_lu IsNot Nothing Then fichier_lu.Close()


        ' Removes the CRLF that precedes the first entry.
        If table_accents <> "" Then table_accents = Mid(table_accents, 3)
        Dim table_mo_mot_code_mot_part As String() = table_accents.Split(vbNewLine)
        table_accents = ""
        char_code = ""
        Dim mot_code As String = ""
        ' Pairing is positional: the i-th numbered table entry is matched with the i-th verse
        ' word, so the table must list the words in verse order.
        For i = LBound(table_mo_mot_code_mot_part) To UBound(table_mo_mot_code_mot_part)
            char_code = table_mo_mot_code_mot_part(i)
            char_code = char_code
            Try
                ' When the table has more entries than the verse has words, the index error ends
                ' the loop, and the text built so far becomes the result.
                mot_code = mots_versets(i)
            Catch er As Exception
                If Microsoft.VisualBasic.Right(table_accents, 6) = "| </a>" Then
                    txt_accents = Mid(table_accents, 1, table_accents.Length - 6)
                Else
                    txt_accents = table_accents
                End If
                mot_code = ""
                GoTo accent_versetWTT_est_nothing
            End Try

accent_versetWTT_est_nothing:
            If mot_code = "" Then Exit For
            ' The test order matters: a disjunctive accent that is Athnach gets the double bar;
            ' any other disjunctive gets a single bar.
            If InStr(char_code, "disjonctif") <> 0 And InStr(char_code, "Athnach") = 0 Then
                ' Cutting at the first "|" removes the "index_form" prefix and keeps only the
                ' accent description for the tooltip.
                char_code = Mid(char_code, InStr(char_code, "|") + 1)
                table_accents = table_accents & "<a title = '" & char_code & "'>" & mot_code & " | </a>"
            ElseIf InStr(char_code, "disjonctif") <> 0 And InStr(char_code, "Athnach") <> 0 Then
                char_code = Mid(char_code, InStr(char_code, "|") + 1)
                table_accents = table_accents & "<a title = '" & char_code & "'>" & mot_code & " || </a>"
            Else
                char_code = Mid(char_code, InStr(char_code, "|") + 1)
                table_accents = table_accents & "<a title = '" & char_code & "'>" & mot_code & " </a>"
            End If
            table_mo_mot_code = table_mo_mot_code & vbNewLine & mot_code & ":" & Mid(char_code, InStr(char_code, "|") + 1)
        Next
        tableau = table_mo_mot_code.Split(vbNewLine)
        ' If the last word carries a bar, the final six characters are cut so the verse does not
        ' end on a separator.
        If Microsoft.VisualBasic.Right(table_accents, 6) = "| </a>" Then
            txt_accents = Mid(table_accents, 1, table_accents.Length - 6)
        Else
            txt_accents = table_accents
        End If

    End Sub

    ''' <summary>
    ''' Reads numbered header lines (the whole text after the dot is the word) and the unnumbered
    ''' sub-lines after each (the first token after the dot is a morpheme, and the rest holds
    ''' English tags). From these it builds a space-separated string of coloured words with
    ''' tooltips.
    ''' </summary>
    Sub Coloriser_Verse_AT(ByRef txt_col As String, ByVal table_morph As String())
        Dim table_morph_string As String = ""
        Dim mot_ayant_morph As String = ""
        Dim morph_mot_unit As String = ""
        Dim mot_colorise As String = ""

        Try
            For i = LBound(table_morph) To UBound(table_morph)
                table_morph_string = table_morph(i)
                table_morph_string = Replace(table_morph_string, vbLf, "")
                table_morph_string = Trim(table_morph_string)
While_debut:
                ' Control leaves this loop only through the Catch: reading past the last line, or
                ' a sub-line with no space after its dot text (including an empty line), raises an
                ' exception, and the words built so far are still returned.
                While (table_morph_string <> "" AndAlso IsNumeric(Mid(table_morph_string, 1, 1)) = True)
                    '------------- j'isole ce qui se rapporte au mot
                    mot_ayant_morph = Mid(table_morph_string, InStr(table_morph_string, ".") + 1)
While_mot_ayant_morph:
                    ' i, the For variable, is advanced by hand to read sub-lines, so they are not
                    ' treated again as headers by the For.
                    i = i + 1
                    table_morph_string = table_morph(i)
                    table_morph_string = Replace(table_morph_string, vbLf, "")
                    table_morph_string = Trim(table_morph_string)
                    ' A new numbered header restarts the While with that line as the next word.
                    If IsNumeric(Mid(table_morph_string, 1, 1)) Then GoTo While_debut
                    morph_mot_unit = Mid(table_morph_string, InStr(table_morph_string, ".") + 1)
                    morph_mot_unit = Mid(morph_mot_unit, 1, InStr(morph_mot_unit, " ") - 1)
                    ' "adverb" contains "verb", hence the exclusion. For verbs the whole word, not
                    ' the morpheme, is coloured red and appended.
                    If InStr(table_morph_string, "verb") <> 0 And InStr(table_morph_string, "adverb") = 0 Then
                        mot_ayant_morph = "<font color = 'red'><a title = 'Verbe'>" & mot_ayant_morph & "</a></font>"
                        mot_colorise = " " & mot_colorise & " " & mot_ayant_morph
                    Else
                        ' Each matching test wraps the current morph_mot_unit again, so a line
                        ' with several matching tags gets nested font tags, with the last match
                        ' outermost.
                        If InStr(table_morph_string, "particle") <> 0 Then morph_mot_unit = "<font color = 'grey'><a title = 'Particule'>" & morph_mot_unit & "</a></font>"
                        If InStr(table_morph_string, "noun common") <> 0 Then morph_mot_unit = "<font color = 'blue'><a title = 'Nom commun'>" & morph_mot_unit & "</a></font>"
                        If InStr(table_morph_string, "noun proper") <> 0 Then morph_mot_unit = "<font color = 'purple'><a title = 'Nom propre'>" & morph_mot_unit & "</a></font>"
                        If InStr(table_morph_string, "pronoun") <> 0 Then morph_mot_unit = "<font color = 'brown'><a title = 'Pronom'>" & morph_mot_unit & "</a></font>"
                        If InStr(table_morph_string, "adverb") <> 0 Then morph_mot_unit = "<font color = 'green'><a title = 'Adverbe'>" & morph_mot_unit & "</a></font>"
                        If InStr(table_morph_string, "article") <> 0 Then morph_mot_unit = "<font color = 'yellow'><a title = 'Article'>" & morph_mot_unit & "</a></font>"
                        If InStr(table_morph_string, "adjective") <> 0 Or InStr(table_morph_string, "numeral") <> 0 Then morph_mot_unit = "<font color = 'green'><a title = 'Adjectif'>" & morph_mot_unit & "</a></font>"
                        '------------- Particules ----------
                        If InStr(table_morph_string, "direct object marker") <> 0 Then morph_mot_unit = Replace(morph_mot_unit, "Particule", "Particule marquant l&#8217;objet direct")
                        '-----------------------------------
                        '------ Suffixes (avec la première lettre de la règle WTM) -------
                        If InStr(table_morph_string, "suffix") <> 0 Then
                            ' A suffix line colours and appends the whole word instead of the
                            ' morpheme, so the word appears once per suffix sub-line.
                            If InStr(table_morph_string, "noun common") <> 0 Then mot_ayant_morph = "<font color = 'blue'><a title = 'Nom commun'>" & mot_ayant_morph & "</a></font>"
                            If InStr(table_morph_string, "particle") <> 0 Then mot_ayant_morph = "<font color = 'grey'><a title = 'Particule'>" & mot_ayant_morph & "</a></font>"
                            If InStr(table_morph_string, "adjective") <> 0 Then mot_ayant_morph = "<font color = 'green'><a title = 'Adjectif'>" & mot_ayant_morph & "</a></font>"
                            mot_colorise = " " & mot_colorise & " " & mot_ayant_morph
                        Else
                            mot_colorise = " " & mot_colorise & " " & morph_mot_unit
                        End If
                        '-----------------------------------------------------------------------
                    End If
                    ' Moves on to the next sub-line of the same word.
                    GoTo While_mot_ayant_morph
                End While
            Next
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        ' Assigned even after an exception, so a partial result is returned rather than the
        ' caller's text.
        txt_col = mot_colorise
    End Sub

    ''' <summary>
    ''' Finds, in the table at file id 50, the line for word position num whose text contains the
    ''' part of partie_code before its first "+", and returns through code the text after that
    ''' line's "@".
    ''' </summary>
    Sub Recupere_Code_Complet(ByVal num As String, ByVal partie_code As String, ByRef code As String)
        Dim tmp_code As String = ""
        Dim empl_tbl_cod As String = ""
        fctNavigationGenerale.EmplacementDuFichier(50, empl_tbl_cod)
        Dim fichier_large As System.IO.StreamReader = New StreamReader(empl_tbl_cod)
        ' Val(num) + 3 allows up to three extra counted lines after position num to find the
        ' matching form.
        Dim n As Integer = (Val(num) + 3)
        ' partie_code must contain "+"; otherwise Mid gets a length of -1 and throws before the
        ' Try.
        partie_code = Mid(partie_code, 1, InStr(partie_code, "+") - 1)
        Try
            For k = 1 To n
                tmp_code = fichier_large.ReadLine
                ' Lines containing "+@" are not counted as positions, the same rule as in
                ' Ajouter_Accents_Verse_AT, so the loop reads extra physical lines for them.
                If InStr(tmp_code, "+@") <> 0 Then k = k - 1
                ' Worked example: num "2" gives n = 5; the first counted line at position 2 or
                ' later that contains the prefix stops the loop.
                If k >= Val(num) And InStr(tmp_code, partie_code) <> 0 Then Exit For
            Next
            fichier_large.Close()
            ' If no line matched, code takes the text of the last line read.
            code = Mid(tmp_code, InStr(tmp_code, "@") + 1)
        Catch ex As Exception
        End Try
    End Sub

End Class
