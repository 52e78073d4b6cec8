' Builds HTML fragments for the Hebrew side of the references form: verse lists with hover links,
' domain labels, word lists for a domain number, a word's passage list with statistics, words
' sharing a root, synonyms reached through Greek equivalents, a Nelson synonym entry, and
' frequency lines. Each method gets a data file path from EmplacementDuFichier by numeric code and
' scans it line by line with a StreamReader, or reads it whole. Results are built by concatenation
' with a leading separator that is stripped at the end, then returned through ByRef parameters.
' AfficherListePassages_Hebreu also writes temporary files, fills the clipboard and enables
' buttons on frmMain. It must write file 58 before frmRTF.TraitementStats runs, and reads that
' file back afterwards.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns a comma-separated list of verse references into hover links, one per reference, and
    ''' returns them with a small script block in lst_passages_deux. The list goes through a file on
    ''' disk rather than being split in memory.
    ''' </summary>
    Private Sub MiseEnForme_ConcAT(ByVal lst_passages As String, ByRef lst_passages_deux As String)

        Dim emplacement_preg_professeur As String = ""
        Call EmplacementDuFichier(3, emplacement_preg_professeur)

        ' Each reference goes on its own line so the file written next can be read back one
        ' reference per ReadLine.
        lst_passages = Replace(lst_passages, ",", vbCrLf)
        Call EnregistreCeDocument(lst_passages, emplacement_preg_professeur)

        Dim verset As String = ""
        Dim verset_final As String = ""
        Dim segment As String = ""

        ' Blank lines are skipped, so empty items between doubled commas produce no link.
        Dim reader As New System.IO.StreamReader(emplacement_preg_professeur)
        Try
            Do While reader.Peek <> -1
                verset = reader.ReadLine
                verset = Replace(verset, vbCrLf, "")
                If verset <> "" Then
                    ' Example: input "Gn 1:1,Gn 1:2" yields CRLF, ", ", a link for "Gn 1:1", then
                    ' CRLF, ", ", a link for "Gn 1:2". Hovering calls the host's JS_Verse_IN_Grec
                    ' with the trimmed reference, and leaving calls JS_Verse_OUT.
                    segment = vbCrLf & ", " & "<a href = '#' onmouseover=" & """window.external.JS_Verse_IN_Grec('" & Trim(verset) & "')"" " & "onmouseout = ""window.external.JS_Verse_OUT('')"">" & Trim(verset) & "</a>"
                    verset_final = verset_final & segment
                    segment = ""
                End If
            Loop
        Catch ex As Exception

        End Try

        reader.Close()
        If verset_final <> "" Then
            ' The leading separator (CRLF, comma and space) is dropped here.
            verset_final = Trim(Mid(verset_final, Len(vbCrLf & ", ") + 1))
        End If

        ' Defines the InvokeVerse function, which forwards a verse to the host's afficheLSG. It is
        ' appended even when no reference produced a link.
        Dim zone_script As String = vbCrLf & "<script>" & vbCrLf & "function InvokeVerse(txtverset) {" & vbCrLf & "window.external.afficheLSG(txtverset);" & vbCrLf & "}" & vbCrLf & "</script>"

        lst_passages_deux = (verset_final & vbCrLf & zone_script)

    End Sub

    ''' <summary>
    ''' Converts a "|"-separated list of domain numbers into labels from LN_Nombre_Domaine, one per
    ''' line separated by &lt;br&gt;, shown in blue.
    ''' </summary>
    Private Sub MiseEnForme_LN_Hebreu(ByVal lst_ln As String, ByRef lst_dom As String)

        lst_ln = lst_ln
        ' Only one trailing pipe is removed. Without this step Split would yield a final empty
        ' segment, which would then be looked up as ".1".
        If Strings.Right(lst_ln, 1) = "|" Then
            lst_ln = Mid(lst_ln, 1, lst_ln.Length - 1)
        End If

        Dim lst_dom_seg As String = ""
        Dim lst_ln_separes() As String = lst_ln.Split("|"c)
        Dim segment As String = ""
        Dim segment_domaine As String = ""
        For x As Integer = LBound(lst_ln_separes) To UBound(lst_ln_separes)

            segment = lst_ln_separes(x)
            ' A number without a subdivision is treated as subdivision 1, e.g. "12" becomes
            ' "12.1". An empty input still produces one lookup, of ".1".
            If InStr(segment, ".") = 0 Then
                segment = segment & ".1"
            End If
            Call LN_Nombre_Domaine(segment, segment_domaine)
            lst_dom_seg = lst_dom_seg & vbCrLf & segment_domaine

        Next
        ' Each label was prefixed with CRLF, so starting at character 3 drops only the first CRLF.
        lst_dom = Mid(lst_dom_seg, 3, lst_dom_seg.Length)
        lst_dom = Replace(lst_dom, vbCrLf, vbCrLf & "<br>")

        ' The closing black font tag resets the colour for whatever text the caller places after
        ' this fragment.
        lst_dom = "<font color = 'blue'>" & lst_dom & "<font color = 'black'>"

    End Sub

    ''' <summary>
    ''' Collects every Hebrew word whose entry in file 104 carries the given domain number, in any
    ''' of its subdivisions. It appends both a plain comma list and an HTML list of links with
    ''' glosses to whatever the caller passes in. Errors are logged through BP_Log, and the lists
    ''' keep what was gathered up to that point.
    ''' </summary>
    Private Sub LN_MotsHebreux_DepuisDomaine(ByVal ln As String, ByRef lst_ln_mots_hebreux As String, ByRef ln_mots_html As String)


        Dim emplacement_bhsn_strongs As String = ""
        Dim ligne As String = ""
        Dim seg_num_strong As String = ""
        Dim strong_driver As String = ""
        Dim mot_hebreu As String = ""
        Dim num_strong_et_mot_uni As String = ""

        Dim mot_initial As String = ""
        Dim gloss As String = ""
        Dim lnk_html As String = ""
        Dim lnk_html_lst As String = ""

        Call EmplacementDuFichier(104, emplacement_bhsn_strongs)

        Try
            ' Only the main number is kept, e.g. "12.5" becomes "12", so the search below matches
            ' "12.1", "12.5" and any other subdivision.
            If InStr(ln, ".") <> 0 Then
                ln = Mid(ln, 1, InStr(ln, ".") - 1)
            End If
            Dim reader As New System.IO.StreamReader(emplacement_bhsn_strongs)
            Do While reader.Peek <> -1
                ligne = reader.ReadLine
                ' The Strong number is the text before the first semicolon of a matching line.
                If InStr(ligne, ";" & ln & ".") <> 0 Then
                    seg_num_strong = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    Call Definition_Strong_Simplifiee("hébreu", seg_num_strong, num_strong_et_mot_uni, gloss, False)
                    lst_ln_mots_hebreux = lst_ln_mots_hebreux & "," & num_strong_et_mot_uni
                    ' The gloss goes into a title attribute quoted with single quotes, and an
                    ' apostrophe would end that attribute early.
                    gloss = Replace(gloss, "'", "`")
                    mot_initial = num_strong_et_mot_uni
                    ' Only the link target uses the converted form. The link text keeps the word
                    ' as Definition_Strong_Simplifiee returned it.
                    Call HebreuUni_BetaSansAccents(mot_initial)
                    Call OLBHEBtoUniRTF(mot_initial, mot_initial)
                    lnk_html = "<a title = '" & gloss & "' href = '#*BHS_" & mot_initial & "'>" & num_strong_et_mot_uni & "</a>"
                    ln_mots_html = ln_mots_html & ", " & lnk_html
                End If
            Loop
            reader.Close()
            ' Drops the leading comma from both lists. The HTML list keeps the space that followed
            ' the comma.
            If lst_ln_mots_hebreux <> "" Then
                lst_ln_mots_hebreux = Mid(lst_ln_mots_hebreux, 2, lst_ln_mots_hebreux.Length)
                ln_mots_html = Mid(ln_mots_html, 2, ln_mots_html.Length)
                ln_mots_html = "<font face = 'SBL Hebrew' size = '3'>" & ln_mots_html & "<font face = 'Gentium'>"
            End If
        Catch ex As Exception
            Call BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the passage block for a Strong number from the indexed file 266. It splits that block
    ''' into verse frequency, number of forms, the forms list and the passages. It tallies
    ''' statistics per passage through frmRTF and saves the results to several temporary files. It
    ''' also sets the clipboard and the Stats and context buttons on frmMain. Parse failures are
    ''' swallowed, and the ByRef outputs keep what was assigned before the failure.
    ''' </summary>
    Public Sub AfficherListePassages_Hebreu(ByVal strong As String, ByVal mot_initial As String, ByRef lst_passages As String, ByRef lst_formes As String, ByRef freq_verset As String, ByRef nbre_formes As String, ByRef stats_instances As String)

        Dim emplacement_bhs_indexe, truc As String
        emplacement_bhs_indexe = ""
        truc = ""

        Call EmplacementDuFichier(266, emplacement_bhs_indexe)
        Dim str As String = ""

        ' Blocks start with "@" plus the number on its own line. The CRLF in the key keeps "@12"
        ' from matching the start of "@123".
        Dim cle_strong As String = "@" & strong & vbCrLf

        Dim reader As New System.IO.StreamReader(emplacement_bhs_indexe)
        Try
            str = reader.ReadToEnd
            ' The block runs from the key to the next "@", which begins the following entry.
            ' Starting at the CR position plus one leaves a leading line feed.
            lst_passages = Mid(str, InStr(str, cle_strong))
            lst_passages = Mid(lst_passages, InStr(lst_passages, vbCrLf) + 1, lst_passages.Length)
            lst_passages = Mid(lst_passages, 1, InStr(lst_passages, "@") - 1)
        Catch ex As Exception

        End Try

        reader.Close()
        ' Line feeds become "@" markers so the header lines stay separable once the text is
        ' flattened; carriage returns are dropped.
        lst_passages = Replace(lst_passages, Chr(10), "@")
        lst_passages = Replace(lst_passages, vbCr, "")
        lst_passages = Trim(lst_passages)

        Try
            ' The header is read as: the first token is the verse frequency, the text after
            ' "versets " begins the form count, two more space-separated tokens are skipped, and
            ' the rest of the line is the forms list. Passages start after the "@" line marker and
            ' one further character.
            freq_verset = Mid(lst_passages, 1, InStr(lst_passages, " ") - 1)
            lst_passages = Mid(lst_passages, InStr(lst_passages, "versets") + 8, lst_passages.Length)
            nbre_formes = Mid(lst_passages, 1, InStr(lst_passages, " ") - 1)
            lst_passages = Mid(lst_passages, InStr(lst_passages, " ") + 1, lst_passages.Length)
            lst_passages = Mid(lst_passages, InStr(lst_passages, " ") + 1, lst_passages.Length)
            lst_formes = Mid(lst_passages, 1, InStr(lst_passages, "@") - 1)
            lst_passages = Mid(lst_passages, InStr(lst_passages, "@") + 2, lst_passages.Length)
            lst_passages = Replace(lst_passages, "@", "")
            nbre_formes = Replace(nbre_formes, "@", "")
            freq_verset = Replace(freq_verset, "@", "")
        Catch ex As Exception

        End Try


        Dim lst_instances_seg As String = ""
        Dim lst_instances As String = ""




        Dim tampon_mot_un As String = ""
        Dim tampon_mot_deux As String = ""
        Dim mots_compil As String = ""

        Dim tampon_mot_num As Integer = 0
        Dim compteur_stats As Integer = 0
        Dim tampon_mot_str As String = ""
        Dim instances() As String = lst_passages.Split(","c)
        Try
            For x As Integer = LBound(instances) To UBound(instances)
                ' Appending " XXXX" guarantees a space after the last real word, so the
                ' second-token extraction below always finds an end.
                tampon_mot_str = instances(x) & " XXXX"
                tampon_mot_str = Trim(tampon_mot_str)
                frmRTF.IncrementationStats(tampon_mot_str, tampon_mot_un, tampon_mot_deux, compteur_stats, lst_instances_seg)

                ' Takes the second space-separated token of tampon_mot_str as IncrementationStats
                ' left it. Example: "Gn 1:1 XXXX" gives "1:1".
                tampon_mot_un = Mid(tampon_mot_str, InStr(tampon_mot_str, " ") + 1)
                tampon_mot_un = Mid(tampon_mot_un, 1, InStr(tampon_mot_un, " ") - 1)

                ' The value in tampon_mot_deux is written only the first time it appears in
                ' mots_compil. Later entries add just their second token.
                If InStr(mots_compil, tampon_mot_deux) = 0 Then
                    mots_compil = mots_compil & ", " & tampon_mot_deux & " " & tampon_mot_un
                Else
                    mots_compil = mots_compil & ", " & tampon_mot_un
                End If

                ' Counts the instances processed before any exception. This count feeds both
                ' button tooltips.
                tampon_mot_num += 1

            Next
        Catch ex As Exception

        End Try

        Dim emplacement_bhs_stats_prov As String
        emplacement_bhs_stats_prov = ""

        Call EmplacementDuFichier("58", emplacement_bhs_stats_prov)
        ' A fixed final line is appended after the collected segments before TraitementStats
        ' processes this file.
        Call EnregistreCeDocument(lst_instances_seg & vbCrLf & "Toto,0", emplacement_bhs_stats_prov)

        Call frmRTF.TraitementStats(emplacement_bhs_stats_prov)

        Call EmplacementDuFichier("71", emplacement_bhs_stats_prov)
        ' mots_compil starts with ", ", so cutting after its first space removes that separator,
        ' e.g. ", A 1, 2" becomes "A 1, 2".
        mots_compil = Mid(mots_compil, InStr(mots_compil, " ") + 1, mots_compil.Length)
        Call EnregistreCeDocument(mots_compil, emplacement_bhs_stats_prov)

        ' The clipboard is cleared and replaced only when there is a compiled list.
        If mots_compil <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(mots_compil)
            frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & Trim(tampon_mot_num.ToString) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
        End If

        If tampon_mot_num > 0 Then
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = tampon_mot_num.ToString & " résultats pour '" & mot_initial.ToString & "' dans BHS"
        End If

        Call EmplacementDuFichier("58", emplacement_bhs_stats_prov)
        ' File 58 is read again after TraitementStats has run on it.
        reader = New System.IO.StreamReader(emplacement_bhs_stats_prov)
        str = reader.ReadToEnd()
        reader.Close()

        ' Drops the first line, since the cut starts at its line feed, then removes every line
        ' feed. Lines remain separated by CR alone, and tout_trie_grec restores them as CRLF.
        str = Mid(str, InStr(str, vbCrLf) + 1, str.Length)
        str = Replace(str, Chr(10), "")
        Dim tout_trie_grec As String = Replace(str, Chr(13), vbCrLf)

        If str <> "" Then
            Dim str_copier_clic As String = ""


            ' Each CR-separated line becomes one entry of the array passed to
            ' AfficherStats_Personnalise.
            Dim val_grec() As String = str.Split(Chr(13))
            frmStats.AfficherStats_Personnalise(val_grec, "stats_instances", mot_initial, False)

            stats_instances = Replace(str, vbCr, " ")
            Call EmplacementDuFichier(221, emplacement_bhs_indexe)
            Call EnregistreCeDocument(tout_trie_grec, emplacement_bhs_indexe)

            Call EmplacementDuFichier(222, emplacement_bhs_indexe)
            Call EnregistreCeDocument(mots_compil, emplacement_bhs_indexe)
        End If

    End Sub

    ''' <summary>
    ''' Finds the line for "H" plus the Strong number in file 267, reads the instance count and root
    ''' number from it, then lists as HTML links every line that refers to that root. If no line
    ''' matches, both outputs are left as passed in.
    ''' </summary>
    Public Sub TrouverDerivesHebreu_Strong_BP(ByVal strong As String, ByRef lst_derives As String, ByRef nbre_instances As String)

        Dim emplacement_fichier As String = ""
        Dim num_strong As String = "H" & strong & ";"

        Call EmplacementDuFichier(267, emplacement_fichier)
        Dim reader As New System.IO.StreamReader(emplacement_fichier)
        Dim ligne As String = ""
        Dim num_strong_present As Boolean = False
        Dim num_strong_racine As String = ""
        Dim gloss As String = ""
        Dim mot_hebreu As String = ""
        Dim mot_initial As String = ""

        Try
            Do While reader.Peek <> -1
                ligne = reader.ReadLine
                ' A prefix match with the trailing semicolon, so "H12;" is not matched by a line
                ' for H123.
                If Strings.Left(ligne, num_strong.Length) = num_strong Then
                    num_strong_present = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Call BP_Log(ex.ToString)
        End Try
        reader.Close()

        'On découpage de la ligne obtenue
        If num_strong_present Then
            ' Fields are semicolon-separated. The third field is the instance count and the fourth
            ' is the root. Example: "H10;x;25;H7;…" gives nbre_instances "25" and root "H7".
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            nbre_instances = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            num_strong_racine = Mid(ligne, 1, InStr(ligne, ";") - 1)
        End If

        'Seconde itération
        If num_strong_racine <> "" Then
            '----
            reader = New System.IO.StreamReader(emplacement_fichier)
            ' Semicolons on both sides restrict the match to a whole field equal to the root.
            num_strong = ";" & num_strong_racine & ";"

            Try
                Do While reader.Peek <> -1
                    ligne = reader.ReadLine

                    If InStr(ligne, num_strong) <> 0 Then

                        'On stocke la seconde forme
                        num_strong_racine = Mid(ligne, 2, InStr(ligne, ";") - 1)
                        ' The Mid above keeps characters two through the first semicolon. Example:
                        ' "H1234;…" gives "1234;", and this Replace removes the semicolon.
                        num_strong_racine = Replace(num_strong_racine, ";", "")

                        Call Definition_Strong_Simplifiee("hébreu", num_strong_racine, mot_hebreu, gloss, False)
                        gloss = Replace(gloss, "'", "`")
                        mot_initial = mot_hebreu
                        Call HebreuUni_BetaSansAccents(mot_initial)
                        Call OLBHEBtoUniRTF(mot_initial, mot_initial)
                        lst_derives = lst_derives & ", <a href = '#*BHS_" & mot_initial & "' title = '" & gloss & "'>" & mot_hebreu & "</a>"

                    End If
                Loop
            Catch ex As Exception
                Call BP_Log(ex.ToString)
            End Try
        End If
        '----
        reader.Close()

        ' Drops the leading comma. A space stays before the first link.
        If lst_derives <> "" Then
            lst_derives = Mid(lst_derives, 2, lst_derives.Length)
            lst_derives = "<font face = 'SBL Hebrew' size = '4'>" & lst_derives & "<font face = 'Gentium' size = '3'>"
        End If

    End Sub

    ''' <summary>
    ''' Starts with the list built by Synonymes_Hebreux_New, then appends one Hebrew word for each
    ''' of up to four equivalents from lst_strong_equivalents. The strong parameter is reused as the
    ''' loop variable.
    ''' </summary>
    Private Sub Synonymes_Hebreux(ByVal strong As String, ByVal lst_strong_equivalents As String, ByRef synonymes_hebreu As String)

        '_______NOUVELLE METHODE_______

        Call Synonymes_Hebreux_New(strong, synonymes_hebreu)

        Dim lst_hebreux, hebreu_mot, lst_strong_separes() As String
        lst_hebreux = ""
        hebreu_mot = ""

        lst_strong_separes = lst_strong_equivalents.Split(","c)

        For x As Integer = LBound(lst_strong_separes) To UBound(lst_strong_separes)
            strong = lst_strong_separes(x)
            Call EquivalentsHebreuxGrec("grec", strong, lst_hebreux, hebreu_mot, "", 0, "")
            Call HebreuUni_BetaSansAccents(hebreu_mot)
            Call OLBHEBtoUniRTF(hebreu_mot, hebreu_mot)
            synonymes_hebreu = synonymes_hebreu & " " & "<font face = 'SBL Hebrew' size = '4'>" & hebreu_mot & "<font face = 'Gentium' size = '3'>"
            ' Exiting at index 3 caps the loop at four entries, indices 0 to 3.
            If x = 3 Then
                Exit For
            End If
        Next

        ' Removes the space that was prefixed to the first appended word.
        If synonymes_hebreu <> "" Then
            synonymes_hebreu = Mid(synonymes_hebreu, 2, synonymes_hebreu.Length)
        End If

    End Sub

    ''' <summary>
    ''' Gets the Greek equivalents of a Strong number. It then resolves each back to a Strong number
    ''' and appends one line per entry for which a Greek word and its Hebrew equivalents were both
    ''' found.
    ''' </summary>
    Private Sub Synonymes_Hebreux_New(ByVal strong As String, ByRef synonymes_hebreu As String)

        Dim liste_strong_equivalents As String = ""
        Dim mot_hebreu As String = ""

        Dim str_strong As String = ""
        Dim str_mot_grec As String = ""

        Dim tampon_hebreu As String = ""
        Dim lst_strong_sep() As String
        Dim tampon As String = ""
        Dim compteur_strongs As Integer = 0
        Dim ancienne_forme_strong As String = ""

        '1° Affichage des strongs possibles
        Call EquivalentsHebreuxGrec("grec", strong, "", liste_strong_equivalents, "", compteur_strongs, ancienne_forme_strong)

        '2° Extraction du strong
        str_mot_grec = ""
        tampon_hebreu = ""

        ' The counter is reset because it is reused here to count accepted entries, not the value
        ' returned by the first lookup.
        lst_strong_sep = liste_strong_equivalents.Split(","c)
        compteur_strongs = 0

        For x As Integer = LBound(lst_strong_sep) To UBound(lst_strong_sep)
            str_mot_grec = lst_strong_sep(x)
            Call Strong_Depuis_MotUniGrec(strong, str_mot_grec)

            Call EquivalentsHebreuxGrec("hébreu", strong, str_mot_grec, tampon_hebreu, "", 0, "")
            If str_mot_grec <> "" And tampon_hebreu <> "" Then
                ' The fourth accepted entry, counter value 3, is preceded by an "@" marker.
                ' Entries after it are not marked.
                If compteur_strongs = 3 Then
                    synonymes_hebreu = synonymes_hebreu & "@<br><b><font face = 'Gentium' size = '2'>&nbsp;&nbsp;&nbsp;" & str_mot_grec & "</b> : <font face = 'SBL Hebrew' size = '4'>" & tampon_hebreu
                Else
                    synonymes_hebreu = synonymes_hebreu & "<br><b><font face = 'Gentium' size = '2'>&nbsp;&nbsp;&nbsp;" & str_mot_grec & "</b> : <font face = 'SBL Hebrew' size = '4'>" & tampon_hebreu
                End If
                compteur_strongs += 1
            End If

            ' Clearing strong and the buffers keeps one entry's values from carrying into the next
            ' lookup.
            str_mot_grec = ""
            tampon_hebreu = ""
            strong = ""

        Next

        ' Applied to the whole result, including any text the caller passed in.
        synonymes_hebreu = Replace(synonymes_hebreu, ",", ", ")


    End Sub

    ''' <summary>
    ''' Looks in file 882 for the first entry listing the Hebrew Strong number. It returns the entry
    ''' name and links for every Strong number in that entry, followed by an "(N)" link titled with
    ''' the entry name.
    ''' </summary>
    Private Sub Synonymes_Hebreux_Nelson(ByVal strong As String, ByRef synonymes_nelson As String, ByRef nom_entree_nelson As String)

        Dim tampon As String = ""
        '.NELSON-------
        Dim fichier_nelson_sup As String = ""
        Dim mot_nelson_sup As String = ""
        Call EmplacementDuFichier(882, fichier_nelson_sup)
        Dim reader_nelson_sup As New StreamReader(fichier_nelson_sup)
        Dim ligne_nelson_sup As String = ""
        Dim detail_nelson_sup As String = ""
        Dim strong_grec_sup As String() = Nothing
        Dim ln_strong_grec_sup As String = ""
        Dim mot_grec_sup As String = ""
        Dim detail_mot_grec_sup As String = ""
        Dim verif As String = ""
        Dim synonyme_grec_sup As String = ""
        Dim strong_grec As String = ""
        Dim detail_strong_grec As String = ""
        Dim entree_nelson As String = ""
        Try
            Do While reader_nelson_sup.Peek <> -1
                ligne_nelson_sup = reader_nelson_sup.ReadLine
                ' The number must be followed by a comma and preceded by either the semicolon or
                ' ", ", which avoids matching it inside a longer number.
                If ligne_nelson_sup.Contains(";" & strong & ",") Or ligne_nelson_sup.Contains(", " & strong & ",") Then
                    entree_nelson = Mid(ligne_nelson_sup, 1, InStr(ligne_nelson_sup, ";") - 1)
                    nom_entree_nelson = entree_nelson
                    ' The text after the first semicolon has every "H" removed, then is split on
                    ' commas. Each piece is trimmed before use.
                    strong_grec_sup = Replace(Mid(ligne_nelson_sup, InStr(ligne_nelson_sup, ";") + 1), "H", "").Split(","c)
                    For y As Integer = LBound(strong_grec_sup) To UBound(strong_grec_sup)
                        strong_grec = strong_grec_sup(y)
                        Call Definition_Strong_Simplifiee("hébreu", Trim(strong_grec), mot_nelson_sup, detail_strong_grec, False)
                        verif = verif & ", " & "<a href = '#*STR_H" & Trim(strong_grec) & "' title = '" & detail_strong_grec & "'>" & mot_nelson_sup & "</a>"
                        strong_grec = ""
                        mot_nelson_sup = ""
                        detail_strong_grec = ""
                    Next
                    synonymes_nelson = synonymes_nelson & ", " & verif
                    ' Only the first matching entry is used.
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Call BP_Log(ex.ToString)
        End Try

        reader_nelson_sup.Close()
        If synonymes_nelson <> "" Then


            ' Cutting at the first "<" removes the ", " separators that precede the first link.
            synonymes_nelson = Mid(synonymes_nelson, InStr(synonymes_nelson, "<")) & " <a title = 'Nelson Expository Dictionary of OT Words : " & Trim(entree_nelson) & "' href = '#NEL'>(N)</a>"


        End If

    End Sub

    ''' <summary>
    ''' Returns, in freq_heb, every line of file 269 that contains the given word, each preceded by
    ''' CRLF.
    ''' </summary>
    Public Sub Freq_Hebreu_DepuisMotUni(ByVal mot_initial As String, ByRef freq_heb As String)

        'Cette procédure extrait les lignes de fréquences contenant le mot donné
        Dim emplacement_fichier As String = ""
        Call EmplacementDuFichier(269, emplacement_fichier)

        Dim reader As New StreamReader(emplacement_fichier)
        Dim ligne As String = ""
        Dim mot_couronne_trouve As Boolean = False
        Dim tampon As String = ""
        Try
            Do While reader.Peek <> -1
                ligne = reader.ReadLine
                ' A plain substring test, so lines where the word appears inside a longer word
                ' also match.
                If ligne.Contains(mot_initial) Then
                    tampon = tampon & vbCrLf & ligne
                    mot_couronne_trouve = True
                End If
            Loop
        Catch EX As Exception
            Call BP_Log(EX.ToString)
        End Try

        reader.Close()
        ' When nothing matches, freq_heb keeps the value the caller passed in.
        If mot_couronne_trouve Then
            freq_heb = tampon
        End If

    End Sub

End Class
