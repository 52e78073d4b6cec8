' Builds an HTML page listing, for one Bible verse, the entries of 24 reference indexes that cite
' it, saves the page to the file at slot 890, and enables btnThemes when at least one line
' matched. Control first checks a one-line cache at slot 891 and stops early when it already names
' this verse. Otherwise each index file is read line by line, and every matching line becomes an
' anchor appended to that source's accumulator string. After all files are scanned, each non-empty
' accumulator loses its leading separators, gets an icon and a tooltip, and is joined under a
' single heading. The flag fichierexiste, shared by all scans, decides the button state and
' whether the cache is refilled or cleared.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Takes the verse as three strings that are only concatenated, never parsed, so their spelling
    ''' must match the references inside the index files exactly. Results leave the method through
    ''' btnThemes and the files at slots 890 and 891. The Bost scan must run before the DBT step,
    ''' because that step passes livre to LivresFRtoEN as both arguments.
    ''' </summary>
    Public Sub ThemesBibliques(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef themes As String, ByRef path_themes As String)
        Dim typedisplay As String = ""
        LectureDesPreferences(28, typedisplay)

        Dim FichierThemesBiblique_Verset As String = ""
        Dim FichierThemesBiblique_Verset_TEXT As String = ""
        Dim traitement As String = ""
        ' Copy of the caller's book text, taken before the DBT step hands livre to LivresFRtoEN as
        ' both input and output.
        Dim livre_cache As String = livre


        ' The cache at slot 891 holds either empty text or one key written at the end of an
        ' earlier call. For livre "Jean", chapitre "3" and verset "16" the key is ";Jean 3:16;".
        EmplacementDuFichier(891, FichierThemesBiblique_Verset)
        LitToutCeDocument(FichierThemesBiblique_Verset, FichierThemesBiblique_Verset_TEXT)
        ' A match means the page at slot 890 was already built for this same verse, so the button
        ' is enabled and every scan is skipped. An empty cache never matches, because the key
        ' always contains the semicolons and the colon.
        If FichierThemesBiblique_Verset_TEXT = ";" & livre & " " & chapitre & ":" & verset & ";" Then
            btnThemes.Enabled = True
            Exit Sub
        End If

        Dim contenu_fichier As String = ""
        Dim ligne As String = ""
        Dim thmbibl_west As String = ""
        Dim thmbibl_calm As String = ""
        Dim thmbibl_calm_title As String = ""
        Dim thmbibl_bost As String = ""
        Dim thmbibl_pigr As String = ""
        Dim thmbibl_pigr_title As String = ""
        Dim thmbibl_dbt As String = ""
        Dim thmbibl_tpd As String = ""
        Dim thmbibl_fos As String = ""
        Dim thmbibl_csc As String = ""
        Dim thmbibl_isbe As String = ""
        Dim thmbiblique As String = ""
        Dim thmbibl_dbt_title As String = ""
        Dim thmbibl_fbd As String = ""
        Dim thmbibl_hbd As String = ""
        Dim thmbibl_dcg As String = ""
        Dim thmbibl_dac As String = ""
        Dim thmbibl_nelson As String = ""
        Dim thmbibl_vine As String = ""
        Dim thmbibl_smith As String = ""
        Dim thmbibl_easton As String = ""
        Dim thmbibl_thomp As String = ""
        Dim thmbibl_ats As String = ""
        Dim thmbibl_bbd As String = ""
        Dim thmbibl_btd As String = ""
        Dim thmbibl_kitto As String = ""
        Dim thmbibl_watson As String = ""
        Dim thmbibl_sot As String = ""
        Dim filetemp As String = ""
        Dim path_chapitres As String = ""
        Dim motclef_texte As String = ""
        Dim paragraphe_verset As String = ""
        Dim motclef_para As String = ""
        Dim motclef_para_out As String = ""
        Dim bibliocode As String = ""
        Dim livre_verset_title As String = ""

        ' Most scans key on the code DecodeAbrev puts in bibliocode. Only the Bost scan keys on
        ' livre as passed, and only the DBT scan keys on the text LivresFRtoEN leaves in livre.
        fctNavigationGenerale.DecodeAbrev(livre, bibliocode)
        Dim livre_verset As String = ""
        Dim livre_verset_sansaccent As String = ""
        ' Range key with no leading bar and a trailing dash. With bibliocode X, chapter 3 and
        ' verse 16 it is "X 3:16-", so it finds "X 3:16-18" but not "X 3:14-18": a range counts
        ' only when it starts at this verse.
        Dim livre_verset_plage As String = bibliocode & " " & chapitre & ":" & verset & "-"
        Dim livre_verset_plage_sansaccent As String = ""
        Dim num_verset_title As String = ""
        Dim fichierexiste As Boolean = False
        Dim fichier_motclef As String = ""

        ' The file at slot 24 is read whole before any scan. Its reader is created outside any
        ' Try, so if the file cannot be opened the exception leaves the method with the page, the
        ' cache and the button unchanged.
        EmplacementDuFichier(24, fichier_motclef)

        Dim objreader As New IO.StreamReader(fichier_motclef)
        motclef_texte = objreader.ReadToEnd()
        objreader.Close()

        ' Exact key wrapped in bars. The closing bar keeps verse 1 from matching verse 16, since
        ' "|X 3:1|" is not a substring of "|X 3:16|". Later blocks rebuild this key because the
        ' Bost and DBT blocks overwrite it with keys built from livre.
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"

        'Thèmes bibliques : Westphal
        EmplacementDuFichier(889, filetemp)
        ' Every StreamReader in this method is created before its Try. A missing or unreadable
        ' index file therefore throws out of the method, the scans already done are lost, and
        ' neither slot 890 nor slot 891 is written.
        Dim objreader_frm As New StreamReader(filetemp)

        Try
            ' Peek returns -1 at end of file. An exception on any line jumps to the Catch, so the
            ' rest of that file is skipped. Links already gathered stay in the accumulator, and
            ' the next file is still scanned.
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                ' Either key found anywhere in the line counts as a match. Where the line sits in
                ' the file, and where the reference sits in the line, do not matter.
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    ' The entry title is everything before the first semicolon. In a line with no
                    ' semicolon, InStr returns 0 and Mid gets a length of -1, which throws and
                    ' ends this file's scan through the Catch.
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ' Bars become spaces and the title is cut off, which leaves the references as
                    ' tooltip text. For a line "Abel;|X 4:2|X 4:8|" the title is "Abel", and after
                    ' Trim the tooltip is "X 4:2 X 4:8".
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    ' thmbibl_calm is scratch space reused by every block. It already starts with
                    ' ", ", so appending it after another ", " puts ", , " before each anchor,
                    ' which the assembly step strips and collapses. The href is the source prefix,
                    ' an underscore and the title; the link text is the title.
                    thmbibl_calm = ", <a href = '#*THB/WEST_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    ' Every matching line is appended here. The blocks below first look for the
                    ' title in their accumulator.
                    thmbibl_west = thmbibl_west & ", " & thmbibl_calm
                    ' Set by any matching line in any block and never reset, so one hit anywhere
                    ' enables the button and stores the cache key.
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            ' Only the message and stack trace are logged, and the method goes on with the next
            ' source.
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' Runs after the Try, so a reader whose scan threw is still closed before the variable is
        ' reused for the next file.
        objreader_frm.Close()

        'Thèmes bibliques : Calmet & Migne
        thmbibl_calm = ""
        ' Calmet links accumulate in thmbibl_calm_title, while thmbibl_calm is cleared to serve
        ' again as scratch.
        thmbibl_calm_title = ""
        ' Same values as the keys built before the Westphal scan. They are rebuilt so that this
        ' block does not depend on what ran before it.
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        EmplacementDuFichier(900, filetemp)
        ' The one reader variable is reassigned for each source in turn. Each block must close its
        ' reader before the next New, or the earlier file would stay open.
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/CALMET_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    ' Duplicate check: every stored anchor contains an underscore, the title and a
                    ' quote inside its href, so searching the accumulator for that text shows
                    ' whether this title is already linked. For title "Abel" the search text is
                    ' "_Abel'", which a stored "#*THB/CALMET_Abel'" contains, so a second "Abel"
                    ' line adds nothing.
                    If InStr(thmbibl_calm_title, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_calm_title = thmbibl_calm_title & ", " & thmbibl_calm
                    End If
                    ' The flag is set even when the check above skips the link, so a verse whose
                    ' only hits are repeats still counts as found.
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' The Calmet reader is closed here. Its accumulator is kept untouched until the assembly
        ' step.
        objreader_frm.Close()

        'Thèmes bibliques : Bost
        thmbibl_bost = ""
        thmbibl_calm = ""
        ' Book text for the Bost range key. Spaces are removed and lowercase é, è, ë and ï are
        ' replaced, so "Lévitique" becomes "Levitique" and "1 Rois" becomes "1Rois". Capital
        ' accented letters are left as they are.
        livre_verset_sansaccent = livre
        livre_verset_sansaccent = Replace(livre_verset_sansaccent, " ", "")
        livre_verset_sansaccent = Replace(livre_verset_sansaccent, "é", "e")
        livre_verset_sansaccent = Replace(livre_verset_sansaccent, "è", "e")
        livre_verset_sansaccent = Replace(livre_verset_sansaccent, "ë", "e")
        livre_verset_sansaccent = Replace(livre_verset_sansaccent, "ï", "i")

        ' Unlike the other blocks, both keys here come from livre rather than bibliocode. The
        ' exact key uses livre unchanged, and the range key uses the stripped form and, unlike
        ' livre_verset_plage, begins with a bar.
        livre_verset = "|" & livre & " " & chapitre & ":" & verset & "|"
        livre_verset_plage_sansaccent = "|" & livre_verset_sansaccent & " " & chapitre & ":" & verset & "-"

        ' The Bost index is at slot 927. Its links carry the BOST prefix and appear under the Bost
        ' tooltip with the icon at slot 153.
        EmplacementDuFichier(927, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage_sansaccent) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    ' Bost titles are cut at the first space, so "Abel Mehola" becomes "Abel". The
                    ' tooltip still shows the references after the semicolon. Through the check
                    ' below, two titles that share a first word end up as one link.
                    If InStr(num_verset_title, " ") <> 0 Then
                        num_verset_title = Mid(num_verset_title, 1, InStr(num_verset_title, " ") - 1)
                    End If
                    thmbibl_calm = ", <a href = '#*THB/BOST_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_bost, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_bost = thmbibl_bost & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Pigeon & Reece
        thmbibl_pigr = ""
        thmbibl_calm = ""
        ' livre_verset is rebuilt from bibliocode because the Bost block left a livre-based key in
        ' it.
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Pigeon & Reece index at slot 911. Its links use the PDB prefix and are gathered in
        ' thmbibl_pigr, shown with the icon at slot 148.
        EmplacementDuFichier(911, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    If InStr(num_verset_title, " ") <> 0 Then
                        num_verset_title = Mid(num_verset_title, 1, InStr(num_verset_title, " ") - 1)
                    End If
                    ' After the cut at the first space, colons and commas are removed, so a title
                    ' "Abel, fils" becomes "Abel," and then "Abel". The href, the duplicate check
                    ' and the link text all use this reduced form.
                    num_verset_title = Replace(num_verset_title, ":", "")
                    num_verset_title = Replace(num_verset_title, ",", "")
                    thmbibl_calm = ", <a href = '#*THB/PDB_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_pigr, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_pigr = thmbibl_pigr & ", " & thmbibl_calm
                    End If
                    fichierexiste = True

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Dictionary of Bible Themes
        thmbibl_dbt = ""
        thmbibl_calm = ""
        ' livre is both argument and result here. From this point every use of livre sees the text
        ' LivresFRtoEN left in it, which is why the Bost scan comes first and the cache key uses
        ' livre_cache.
        fctNavigationGenerale.LivresFRtoEN(livre, livre)
        livre_verset = "|" & livre & " " & chapitre & ":" & verset & "|"
        ' In this block the range key comes from livre instead of bibliocode and has no leading
        ' bar. It takes the place of livre_verset_plage in the match below.
        paragraphe_verset = livre & " " & chapitre & ":" & verset & "-"
        thmbibl_dbt_title = ""
        ' Index at slot 902. Its links use the DBT prefix and appear under the 'Dictionary of
        ' Bible Themes' tooltip with the icon at slot 903.
        EmplacementDuFichier(902, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(paragraphe_verset) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ' The raw title is copied before TraitementArticle_DBT receives
                    ' num_verset_title, so the tooltip keeps the text read from the file whatever
                    ' that call leaves in num_verset_title.
                    thmbibl_dbt_title = num_verset_title
                    TraitementArticle_DBT(num_verset_title)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    ' Here the tooltip is the title copied above, not the references after the
                    ' semicolon as in the other blocks. The href and the link text use
                    ' num_verset_title as TraitementArticle_DBT left it.
                    thmbibl_calm = ", <a href = '#*THB/DBT_" & num_verset_title & "' title = '" & thmbibl_dbt_title & "'>" & num_verset_title & "</a>"
                    ' A title that TraitementArticle_DBT leaves empty adds no link, yet the line
                    ' still sets fichierexiste below.
                    If InStr(thmbibl_dbt, "_" & num_verset_title & "'") = 0 And num_verset_title <> "" Then
                        thmbibl_dbt = thmbibl_dbt & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Topical Bible Dictionary
        thmbibl_fos = ""
        thmbibl_calm = ""
        ' Keys go back to bibliocode after the DBT block's livre-based ones.
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Links with the TPD prefix, from slot 913, accumulate in thmbibl_fos. The assembly shows
        ' them under the 'Topical Bible Dictionary' tooltip.
        EmplacementDuFichier(913, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/TPD_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_fos, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_fos = thmbibl_fos & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Bullinger, Figures of Speech in the Bible
        thmbibl_pigr_title = ""
        ' Bullinger links, with the FOS prefix and read from slot 915, accumulate in
        ' thmbibl_pigr_title rather than in thmbibl_pigr.
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        EmplacementDuFichier(915, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/FOS_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_pigr_title, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_pigr_title = thmbibl_pigr_title & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        ' Scan of the index at slot 901. Links with the CSC prefix go to thmbibl_csc, which the
        ' assembly shows under the McClintock & Strong tooltip with the icon at slot 279.
        thmbibl_csc = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        EmplacementDuFichier(901, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/CSC_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_csc, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_csc = thmbibl_csc & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : International Standard Bible Encyclopedia
        thmbibl_isbe = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' ISBE index at slot 909. Its links go to thmbibl_isbe with the ISBE prefix.
        EmplacementDuFichier(909, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    ' Bars inside the title, that is before the first semicolon, become "; ", so
                    ' "A|B" is linked as "A; B". The href, the duplicate check and the link text
                    ' all use that form.
                    num_verset_title = Replace(num_verset_title, "|", "; ")
                    thmbibl_calm = ", <a href = '#*THB/ISBE_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_isbe, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_isbe = thmbibl_isbe & ", " & thmbibl_calm
                    End If
                    fichierexiste = True

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Fausset Bible Dictionary
        thmbibl_fbd = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"

        ' This block and each one after it repeat the Calmet scan unchanged, differing only in
        ' index slot, accumulator and href prefix. Fausset uses slot 892, thmbibl_fbd and FBD.
        EmplacementDuFichier(892, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/FBD_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_fbd, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_fbd = thmbibl_fbd & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Hastings
        thmbibl_hbd = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"

        ' Hastings index at slot 908. Links with the HBD prefix go to thmbibl_hbd, shown with the
        ' icon at slot 287.
        EmplacementDuFichier(908, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/HBD_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_hbd, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_hbd = thmbibl_hbd & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Hastings Dictionary of Christ and the Gospels
        thmbibl_dcg = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Index at slot 907. Links with the DCG prefix go to thmbibl_dcg, shown with the icon at
        ' slot 308.
        EmplacementDuFichier(907, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/DCG_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_dcg, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_dcg = thmbibl_dcg & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Dictionary of Apostolic Church
        thmbibl_dac = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Index at slot 893. Links with the DAC prefix go to thmbibl_dac, shown with the icon at
        ' slot 296.
        EmplacementDuFichier(893, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/DAC_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_dac, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_dac = thmbibl_dac & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Nelson
        thmbibl_nelson = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Nelson index at slot 928. Links with the NELSON prefix go to thmbibl_nelson, shown with
        ' the icon at slot 258.
        EmplacementDuFichier(928, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/NELSON_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_nelson, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_nelson = thmbibl_nelson & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Vine
        thmbibl_vine = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Vine index at slot 930. Links with the VINE prefix go to thmbibl_vine, shown with the
        ' icon at slot 237.
        EmplacementDuFichier(930, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/VINE_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_vine, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_vine = thmbibl_vine & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Smith Bible Dictionary
        thmbibl_smith = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Smith index at slot 894. Links with the SMITH prefix go to thmbibl_smith, shown with the
        ' icon at slot 305.
        EmplacementDuFichier(894, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/SMITH_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_smith, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_smith = thmbibl_smith & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Easton
        thmbibl_easton = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Easton index at slot 895. Links with the EASTON prefix go to thmbibl_easton, shown with
        ' the icon at slot 302.
        EmplacementDuFichier(895, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/EASTON_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_easton, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_easton = thmbibl_easton & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Thompson Chain Reference
        thmbibl_thomp = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Thompson index at slot 896. Links use the shorter THO prefix and go to thmbibl_thomp,
        ' shown with the icon at slot 332.
        EmplacementDuFichier(896, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/THO_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_thomp, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_thomp = thmbibl_thomp & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : American Tract Society
        thmbibl_ats = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"

        ' Index at slot 897. Links with the ATS prefix go to thmbibl_ats, shown with the icon at
        ' slot 329.
        EmplacementDuFichier(897, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/ATS_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_ats, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_ats = thmbibl_ats & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Bridgeway Bible Dictionary
        thmbibl_bbd = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"

        ' Index at slot 898. Links with the BBD prefix go to thmbibl_bbd, shown with the icon at
        ' slot 326.
        EmplacementDuFichier(898, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)

                    thmbibl_calm = ", <a href = '#*THB/BBD_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"

                    If InStr(thmbibl_bbd, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_bbd = thmbibl_bbd & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Buck Theological Dictionary
        thmbibl_btd = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"

        ' Index at slot 899. Links with the BTD prefix go to thmbibl_btd, shown with the icon at
        ' slot 323.
        EmplacementDuFichier(899, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)

                    thmbibl_calm = ", <a href = '#*THB/BTD_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"

                    If InStr(thmbibl_btd, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_btd = thmbibl_btd & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques : Kitto, A Popular Cyclopedia Of Biblical Literature
        thmbibl_kitto = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"

        ' Kitto index at slot 910. Links with the KITTO prefix go to thmbibl_kitto, shown with the
        ' icon at slot 311.
        EmplacementDuFichier(910, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)

                    thmbibl_calm = ", <a href = '#*THB/KITTO_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"

                    If InStr(thmbibl_kitto, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_kitto = thmbibl_kitto & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        ' Thèmes bibliques : Watson
        thmbibl_watson = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"

        ' Watson index at slot 914. Links use the WAT prefix and go to thmbibl_watson, which the
        ' assembly places right after the ISBE section.
        EmplacementDuFichier(914, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/WAT_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_watson, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_watson = thmbibl_watson & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()


        thmbibl_sot = ""
        thmbibl_calm = ""
        livre_verset = "|" & bibliocode & " " & chapitre & ":" & verset & "|"
        paragraphe_verset = "|" & bibliocode & " " & chapitre & ":"
        ' Last scan: the index at slot 912. Links with the SOT prefix go to thmbibl_sot, which the
        ' assembly shows under the Girdlestone tooltip with the icon at slot 335.
        EmplacementDuFichier(912, filetemp)
        objreader_frm = New StreamReader(filetemp)

        Try
            Do While objreader_frm.Peek() <> -1
                ligne = objreader_frm.ReadLine()
                If ligne.Contains(livre_verset) Or ligne.Contains(livre_verset_plage) Then
                    num_verset_title = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Replace(ligne, "|", " ")
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    thmbibl_calm = ", <a href = '#*THB/SOT_" & num_verset_title & "' title = '" & Trim(ligne) & "'>" & num_verset_title & "</a>"
                    If InStr(thmbibl_sot, "_" & num_verset_title & "'") = 0 Then
                        thmbibl_sot = thmbibl_sot & ", " & thmbibl_calm
                    End If
                    fichierexiste = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objreader_frm.Close()

        'Thèmes bibliques
        Try

            ' The heading carries the anchor name TMB and an icon from slot 145 that links to
            ' '#menu'. A source section is added after it only when its accumulator is non-empty,
            ' so a source with no hit leaves nothing on the page.
            EmplacementDuFichier(145, path_chapitres)
            motclef_para = "<a name = 'TMB'><a href = '#menu'><img alt = 'Thèmes Bibliques' src='" & path_chapitres & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thèmes Bibliques</font><font face = 'Gentium' size = '3'></b> "
            ' Sections appear in this fixed order, which is not the scan order. Westphal, Calmet,
            ' Bost and Pigeon come first, then thmbibl_fos, thmbibl_pigr_title and thmbibl_dbt,
            ' then the rest down to thmbibl_sot.
            If thmbibl_west <> "" Then
                Dim path_westphal As String = ""
                EmplacementDuFichier(149, path_westphal)
                ' Worked case with two links A and B. The accumulator holds ", , <a…>A</a>, ,
                ' <a…>B</a>", and Mid from the first "<" drops the leading ", , ". Replacing ", ,"
                ' with "," then turns the inner ", , <a" into ", <a", giving "<a…>A</a>,
                ' <a…>B</a>" after sixteen non-breaking spaces, the icon and its tooltip.
                thmbibl_west = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)'><img src = '" & path_westphal & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_west, InStr(thmbibl_west, "<"))
                thmbibl_west = Replace(thmbibl_west, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_west
            End If

            If thmbibl_calm_title <> "" Then
                Dim path_calmet_title As String = ""
                EmplacementDuFichier(151, path_calmet_title)
                ' Calmet titles were kept to one link each by the scan, so only the separator
                ' cleanup happens here.
                thmbibl_calm_title = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Calmet & Migne, Encyclopédie Théologique'><img src = '" & path_calmet_title & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_calm_title, InStr(thmbibl_calm_title, "<"))
                thmbibl_calm_title = Replace(thmbibl_calm_title, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_calm_title
            End If

            If thmbibl_bost <> "" Then
                Dim path_bost As String = ""
                EmplacementDuFichier(153, path_bost)
                ' The Bost links already hold the shortened first-word titles.
                thmbibl_bost = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Bost, Dictionnaire de la Bible'><img src = '" & path_bost & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_bost, InStr(thmbibl_bost, "<"))
                thmbibl_bost = Replace(thmbibl_bost, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_bost
            End If
            If thmbibl_pigr <> "" Then
                Dim path_pigr As String = ""
                EmplacementDuFichier(148, path_pigr)
                thmbibl_pigr = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Pigeon & Reece, Petit Dictionnaire Biblique'><img src = '" & path_pigr & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_pigr, InStr(thmbibl_pigr, "<"))
                thmbibl_pigr = Replace(thmbibl_pigr, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_pigr
            End If


            ' thmbibl_fos holds the TPD links. Its icon comes from slot 314, and its tooltip names
            ' the Topical Bible Dictionary.
            If thmbibl_fos <> "" Then
                Dim path_Fausset As String = ""
                EmplacementDuFichier(314, path_Fausset)
                thmbibl_fos = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Topical Bible Dictionary'><img src = '" & path_Fausset & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_fos, InStr(thmbibl_fos, "<"))
                thmbibl_fos = Replace(thmbibl_fos, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_fos
            End If


            ' thmbibl_pigr_title holds the FOS links read from slot 915. It is shown with the icon
            ' at slot 612 and the Bullinger tooltip.
            If thmbibl_pigr_title <> "" Then
                Dim path_pigr_title As String = ""
                EmplacementDuFichier(612, path_pigr_title)
                thmbibl_pigr_title = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Bullinger, Figures of Speech in the Bible'><img src = '" & path_pigr_title & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_pigr_title, InStr(thmbibl_pigr_title, "<"))
                thmbibl_pigr_title = Replace(thmbibl_pigr_title, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_pigr_title
            End If

            If thmbibl_dbt <> "" Then
                Dim path_dbg As String = ""
                EmplacementDuFichier(903, path_dbg)
                ' The DBT links' own tooltips are their titles, not references.
                thmbibl_dbt = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Dictionary of Bible Themes'><img src = '" & path_dbg & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_dbt, InStr(thmbibl_dbt, "<"))
                thmbibl_dbt = Replace(thmbibl_dbt, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_dbt
            End If

            If thmbibl_csc <> "" Then
                Dim path_csc As String = ""
                EmplacementDuFichier(279, path_csc)
                thmbibl_csc = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'McClintock & Strong, Cyclopedia of Biblical, Theological and Ecclesiastical Literature'><img src = '" & path_csc & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_csc, InStr(thmbibl_csc, "<"))
                thmbibl_csc = Replace(thmbibl_csc, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_csc
            End If

            If thmbibl_isbe <> "" Then
                Dim path_isbe As String = ""
                EmplacementDuFichier(290, path_isbe)
                thmbibl_isbe = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'International Standard Encyclopedia'><img src = '" & path_isbe & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_isbe, InStr(thmbibl_isbe, "<"))
                thmbibl_isbe = Replace(thmbibl_isbe, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_isbe
            End If

            If thmbibl_watson <> "" Then
                Dim path_watson As String = ""
                EmplacementDuFichier(321, path_watson)
                thmbibl_watson = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Watson, Biblical and Theological Dictionary (5 vol.)'><img src = '" & path_watson & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_watson, InStr(thmbibl_watson, "<"))
                thmbibl_watson = Replace(thmbibl_watson, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_watson
            End If

            If thmbibl_fbd <> "" Then
                Dim path_dgbib As String = ""
                EmplacementDuFichier(293, path_dgbib)
                thmbibl_fbd = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Fausset Bible Dictionary'><img src = '" & path_dgbib & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_fbd, InStr(thmbibl_fbd, "<"))
                thmbibl_fbd = Replace(thmbibl_fbd, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_fbd
            End If

            If thmbibl_hbd <> "" Then
                Dim path_hbd As String = ""
                EmplacementDuFichier(287, path_hbd)
                ' thmbibl_hbd, from index slot 908, and thmbibl_dcg, from index slot 907, are
                ' shown with the same tooltip text. Only their icons, at slots 287 and 308,
                ' differ.
                thmbibl_hbd = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Hastings Dictionary of Christ and the Gospels'><img src = '" & path_hbd & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_hbd, InStr(thmbibl_hbd, "<"))
                thmbibl_hbd = Replace(thmbibl_hbd, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_hbd
            End If

            If thmbibl_dcg <> "" Then
                Dim path_dcg As String = ""
                EmplacementDuFichier(308, path_dcg)
                thmbibl_dcg = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Hastings Dictionary of Christ and the Gospels'><img src = '" & path_dcg & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_dcg, InStr(thmbibl_dcg, "<"))
                thmbibl_dcg = Replace(thmbibl_dcg, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_dcg
            End If

            If thmbibl_dac <> "" Then
                Dim path_dac As String = ""
                EmplacementDuFichier(296, path_dac)
                thmbibl_dac = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Hastings Dictionary of the Apostolic Church'><img src = '" & path_dac & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_dac, InStr(thmbibl_dac, "<"))
                thmbibl_dac = Replace(thmbibl_dac, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_dac
            End If

            If thmbibl_nelson <> "" Then
                Dim path_nelson As String = ""
                EmplacementDuFichier(258, path_nelson)
                ' Every section below follows the same steps with its own icon slot and tooltip.
                thmbibl_nelson = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Nelson, Expository of Old Testament Words'><img src = '" & path_nelson & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_nelson, InStr(thmbibl_nelson, "<"))
                thmbibl_nelson = Replace(thmbibl_nelson, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_nelson
            End If

            If thmbibl_vine <> "" Then
                Dim path_vine As String = ""
                EmplacementDuFichier(237, path_vine)
                thmbibl_vine = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Vine, Expository of New Testament Words'><img src = '" & path_vine & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_vine, InStr(thmbibl_vine, "<"))
                thmbibl_vine = Replace(thmbibl_vine, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_vine
            End If

            If thmbibl_smith <> "" Then
                Dim path_smith As String = ""
                EmplacementDuFichier(305, path_smith)
                thmbibl_smith = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Smith Bible Dictionary'><img src = '" & path_smith & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_smith, InStr(thmbibl_smith, "<"))
                thmbibl_smith = Replace(thmbibl_smith, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_smith
            End If

            If thmbibl_easton <> "" Then
                Dim path_easton As String = ""
                EmplacementDuFichier(302, path_easton)
                thmbibl_easton = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Easton Bible Dictionary'><img src = '" & path_easton & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_easton, InStr(thmbibl_easton, "<"))
                thmbibl_easton = Replace(thmbibl_easton, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_easton
            End If

            If thmbibl_thomp <> "" Then
                Dim path_thomp As String = ""
                EmplacementDuFichier(332, path_thomp)
                thmbibl_thomp = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Thompson Chain Reference'><img src = '" & path_thomp & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_thomp, InStr(thmbibl_thomp, "<"))
                thmbibl_thomp = Replace(thmbibl_thomp, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_thomp
            End If

            If thmbibl_ats <> "" Then
                Dim path_ats As String = ""
                EmplacementDuFichier(329, path_ats)
                thmbibl_ats = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'American Tract Society Bible Dictionary'><img src = '" & path_ats & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_ats, InStr(thmbibl_ats, "<"))
                thmbibl_ats = Replace(thmbibl_ats, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_ats
            End If

            If thmbibl_bbd <> "" Then
                Dim path_bbd As String = ""
                EmplacementDuFichier(326, path_bbd)
                thmbibl_bbd = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Bridgeway Bible Dictionary'><img src = '" & path_bbd & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_bbd, InStr(thmbibl_bbd, "<"))
                thmbibl_bbd = Replace(thmbibl_bbd, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_bbd
            End If

            If thmbibl_btd <> "" Then
                Dim path_btd As String = ""
                EmplacementDuFichier(323, path_btd)
                thmbibl_btd = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Buck Theological Dictionary'><img src = '" & path_btd & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_btd, InStr(thmbibl_btd, "<"))
                thmbibl_btd = Replace(thmbibl_btd, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_btd
            End If

            If thmbibl_kitto <> "" Then
                Dim path_kitto As String = ""
                EmplacementDuFichier(311, path_kitto)
                thmbibl_kitto = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Kitto, A Popular Cyclopedia of Biblical Literature'><img src = '" & path_kitto & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_kitto, InStr(thmbibl_kitto, "<"))
                thmbibl_kitto = Replace(thmbibl_kitto, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_kitto
            End If

            If thmbibl_sot <> "" Then
                Dim path_sot As String = ""
                EmplacementDuFichier(335, path_sot)
                thmbibl_sot = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Girdlestone, Synonyms of the Old Testament'><img src = '" & path_sot & "' width = '38' height = '57' border = '0' /></a> " & Mid(thmbibl_sot, InStr(thmbibl_sot, "<"))
                thmbibl_sot = Replace(thmbibl_sot, ", ,", ",")
                motclef_para = motclef_para & "<br><br>" & thmbibl_sot
            End If

            Dim b As String = ""

            Dim motclef_bible As String = "Phi 2:9"

            ' b is an anchor whose only text is a space. Hovering it calls JS_Verse_IN on the
            ' host's window.external object with motclef_bible, and leaving it calls JS_Verse_OUT
            ' with an empty string.
            b = vbNewLine & vbNewLine & "<a href = '#' onmouseover=" & Chr(34) & "window.external.JS_Verse_IN('" & motclef_bible & "')" & Chr(34) & " onmouseout=" & Chr(34) & "window.external.JS_Verse_OUT('')" & Chr(34) & "> </a>"
            ' Defines InvokeVerse in the page. It passes its argument to afficheLSG on the hosting
            ' application's window.external object.
            Dim fctVerse As String = vbCrLf & "<script>" & vbCrLf & "function InvokeVerse(txtverset) {" & vbCrLf & "window.external.afficheLSG(txtverset);" & vbCrLf & "}" & vbCrLf & "</script>"
            Dim doc As String = ""
            ' Page prefix: links have no underline and are black, turning red on hover, followed
            ' by the Gentium font that the heading also requests.
            Dim empvet As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            ' The page goes to slot 890 and replaces the previous verse's page, which is the file
            ' the early exit at the top leaves in place. Any exception in this section is dropped
            ' by the empty Catch below, and the cache step still runs.
            EmplacementDuFichier(890, doc)
            EnregistreCeDocument(empvet & motclef_para & "<br><br>" & vbCrLf & b & fctVerse, doc)
        Catch ex As Exception
        End Try

        ' When nothing matched, the cache at slot 891 is cleared, since the page no longer belongs
        ' to the previous verse. A verse with no entries is therefore scanned again on every call.
        If fichierexiste = False Then
            ' No hit in any source, so the button is disabled and the cache emptied; no key can
            ' match at the next call.
            btnThemes.Enabled = False
            EmplacementDuFichier(891, filetemp)
            EnregistreCeDocument("", filetemp)

        Else
            ' Reached whenever any line matched, even if the page write above threw, because that
            ' Try discards its exceptions.
            btnThemes.Enabled = True
            EmplacementDuFichier(891, filetemp)
            ' The key is built from the caller's livre, saved before the LivresFRtoEN call in the
            ' DBT step. The check at the top builds its key from the caller's livre. Both must give
            ' the same text, or the early exit never fires.
            EnregistreCeDocument(";" & livre_cache & " " & chapitre & ":" & verset & ";", filetemp)
        End If
    End Sub

End Class
