' Builds statistics and HTML fragments for the references form: tables of LXX/BHS Strong-number
' equivalences, a per-word Greek concordance with passage links, a tooltip-enriched NT concordance
' and a synopsis section. The Greek and Hebrew equivalence generators share one flow: dedupe the
' equivalent list, count each equivalent's passages by scanning a per-Hebrew-number file, then
' write a text list and an HTML table under tools\lst and pass the list to frmStats. Results
' travel through ByRef strings and through files whose paths come from EmplacementDuFichier slots.
' Several methods write a file and then reread it, so each write must finish before the matching
' read.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Joins every non-empty line of stats_corpus.bpf with single spaces into the ByRef argument.
    ''' Any I/O error is swallowed, and the argument keeps whatever was appended before the failure.
    ''' </summary>
    Private Sub RecupererDonneesRepartionParCorpusGrec(ByRef lst_donnees_corpus As String)
        Try
            Dim lecteur As New StreamReader(My.Application.Info.DirectoryPath & "\tools\lst\stats_corpus.bpf")
            Dim lineStats As String = ""

            Do While lecteur.Peek <> -1
                lineStats = lecteur.ReadLine
                If lineStats <> "" Then lst_donnees_corpus &= " " & lineStats
            Loop
            lecteur.Close()
            ' Drops the first character, which is the leading separator space only when the
            ' argument started empty.
            lst_donnees_corpus = Mid(lst_donnees_corpus, 2)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub Generer_Graphique_Equiv_LXXBHS(ByVal strong As String, ByVal lst_strong_equivalents As String, ByRef txt_donnees As String, ByRef tablo_bhslxx As String)

        '* Debug 09/01/2016
        If Mid(strong, 1, 1) = "H" Then
            ' A leading "H" sends the call to the Hebrew variant with the prefix removed;
            ' otherwise strong is taken as a bare Greek number and the equivalents as Hebrew
            ' numbers.
            Generer_Graphique_Equiv_LXXBHS_Hebreu(Mid(strong, 2), lst_strong_equivalents, txt_donnees, tablo_bhslxx)
            Exit Sub
        End If

        Dim lst_strong As String = lst_strong_equivalents

        Try

            ' Duplicates are removed before splitting, so each distinct equivalent yields exactly
            ' one table row and one stats line.
            SuppressionDoublon(lst_strong)
            Dim lststr() As String
            lststr = lst_strong.Split(",")
            Dim mot As String = ""
            Dim occurences As String = ""
            Dim txt_stats_equiv_tov As String = ""
            Dim strongfrhb As String = ""
            Dim strongfrshort As String = ""
            Dim tablo_equiv As String = ""
            Dim strongfr As String = ""
            Dim glose_lxx_short As String = ""
            Dim tablo As String = ""
            strong = Trim(strong)
            ' strongfr, the short definition of the searched number, is repeated as the first cell
            ' of every row.
            Definition_Strong_Simplifiee("grec", strong, strongfr)

            For i As Integer = LBound(lststr) To UBound(lststr)
                mot = lststr(i)
                glose_lxx_short = mot

                Definition_Strong_Simplifiee("hébreu", mot, strongfrhb)

                ' Occ_LXXBHS_New trims both arguments, so this padding reaches neither the file
                ' name nor the search key.
                mot = " " & mot & " "

                Try
                    ' A failure is only logged; occurences then stays empty because it is reset at
                    ' the end of each iteration, and the row shows an empty count cell.
                    Occ_LXXBHS_New(mot, " " & strong & " ", occurences, strongfrshort)
                Catch ex As Exception
                    BP_Log(ex.StackTrace)
                End Try
                ' One "definition, count" line per equivalent, each preceded by vbCrLf; the first
                ' vbCrLf is stripped later with Mid(...,3).
                txt_stats_equiv_tov &= vbCrLf & strongfrhb & ", " & occurences

                ' glose_lxx_short held the raw number until now; it is replaced by that number's
                ' short definition for the second cell.
                Definition_Strong_Simplifiee("hébreu", glose_lxx_short, glose_lxx_short)

                ' The passage list starts with a comma, so after this the cell begins with a
                ' space, e.g. ",Gen 1:1,Ex 3:2" becomes " Gen 1:1 Ex 3:2".
                strongfrshort = Replace(strongfrshort, ",", " ")

                If occurences <> "0" Then
                    tablo = "<td>" & strongfr & "</td>" & "<td>" & glose_lxx_short & "</td><td>" & occurences.ToString & "</td><td>" & strongfrshort & "</td>"
                Else
                    tablo = "<td>" & strongfr & "</td>" & "<td>" & glose_lxx_short & "</td><td>-</td><td>-</td>"
                End If


                tablo_equiv &= vbCrLf & "<tr>" & tablo & "</tr>"


                occurences = ""
                strongfrhb = ""
                tablo = ""
                strongfrshort = ""
            Next
            tablo_equiv = "<table border = '1'>" & tablo_equiv & "</table><br />"
            ' When strongfr is empty, every row would open with an empty cell; this removes it so
            ' the row starts with the gloss.
            tablo_equiv = Replace(tablo_equiv, "<tr><td></td><td>", "<tr><td>")
            ' Both output files are overwritten on every call, and the Hebrew variant writes the
            ' same two paths, so only the latest result survives.
            Dim EcrivainFichier As New StreamWriter(My.Application.Info.DirectoryPath & "/tools/lst/stats_equiv_tov.bpf")
            EcrivainFichier.Write(txt_stats_equiv_tov)
            EcrivainFichier.Close()
            Dim EcrivainFichier1 As New StreamWriter(My.Application.Info.DirectoryPath & "/tools/lst/equiv_bhslxx.html")
            EcrivainFichier1.Write(tablo_equiv)
            EcrivainFichier1.Close()
            tablo_bhslxx = tablo_equiv


            Try
                ' With txt_stats_equiv_tov = vbCrLf & "a, 3" & vbCrLf & "b, 1", Mid(...,3) gives
                ' "a, 3" & vbCrLf & "b, 1" and txt_donnees becomes "a, 3|b, 1".
                txt_stats_equiv_tov = Mid(txt_stats_equiv_tov, 3)
                txt_donnees = txt_stats_equiv_tov
                txt_donnees = Replace(txt_donnees, vbCrLf, "|")
            Catch ex As Exception
            End Try

            ' One array element per equivalent, in the deduplicated order.
            Dim str_donnees() As String = Split(txt_stats_equiv_tov, vbCrLf)

            frmStats.AfficherStats_Personnalise(str_donnees, "stats_equiv", "", False)

        Catch ex As Exception
            BP_Log("Stats_Equiv : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of the Greek generator with the roles swapped: strong is a Hebrew number without its
    ''' "H", and the equivalents are Greek numbers whose short definitions fill the second cell.
    ''' </summary>
    Private Sub Generer_Graphique_Equiv_LXXBHS_Hebreu(ByVal strong As String, ByVal lst_strong_equivalents As String, ByRef txt_donnees As String, ByRef tablo_bhslxx As String)

        Dim lst_strong As String = lst_strong_equivalents

        Try

            SuppressionDoublon(lst_strong)
            Dim lststr() As String
            lststr = lst_strong.Split(",")
            Dim mot As String = ""
            Dim occurences As String = ""
            Dim txt_stats_equiv_tov As String = ""
            Dim strongfrgr As String = ""
            Dim strongfrshort As String = ""
            Dim tablo_equiv As String = ""
            Dim strongfr As String = ""
            Dim glose_lxx_short As String = ""
            Dim tablo As String = ""
            strong = Trim(strong)
            Definition_Strong_Simplifiee("hébreu", strong, strongfr)

            For i As Integer = LBound(lststr) To UBound(lststr)
                mot = lststr(i)

                glose_lxx_short = mot

                Definition_Strong_Simplifiee("grec", mot, strongfrgr)

                mot = " " & mot & " "

                Try
                    ' The Greek equivalent goes first and the Hebrew number second, matching the
                    ' parameter order of Occ_LXXBHS_New_Hebreu, which opens the file named after
                    ' the Hebrew number.
                    Occ_LXXBHS_New_Hebreu(mot, " " & strong & " ", occurences, strongfrshort)
                Catch ex As Exception
                    BP_Log(ex.StackTrace)
                End Try
                txt_stats_equiv_tov &= vbCrLf & strongfrgr & ", " & occurences

                Definition_Strong_Simplifiee("grec", glose_lxx_short, glose_lxx_short)

                strongfrshort = Replace(strongfrshort, ",", " ")

                If occurences <> "0" Then
                    tablo = "<td>" & strongfr & "</td>" & "<td>" & glose_lxx_short & "</td><td>" & occurences.ToString & "</td><td>" & strongfrshort & "</td>"
                Else
                    tablo = "<td>" & strongfr & "</td>" & "<td>" & glose_lxx_short & "</td><td>-</td><td>-</td>"
                End If


                tablo_equiv &= vbCrLf & "<tr>" & tablo & "</tr>"


                occurences = ""
                strongfrgr = ""
                tablo = ""
                strongfrshort = ""
            Next
            tablo_equiv = "<table border = '1'>" & tablo_equiv & "</table><br />"
            tablo_equiv = Replace(tablo_equiv, "<tr><td></td><td>", "<tr><td>")
            Dim EcrivainFichier As New StreamWriter(My.Application.Info.DirectoryPath & "/tools/lst/stats_equiv_tov.bpf")
            EcrivainFichier.Write(txt_stats_equiv_tov)
            EcrivainFichier.Close()
            Dim EcrivainFichier1 As New StreamWriter(My.Application.Info.DirectoryPath & "/tools/lst/equiv_bhslxx.html")
            EcrivainFichier1.Write(tablo_equiv)
            EcrivainFichier1.Close()
            tablo_bhslxx = tablo_equiv


            Try
                txt_stats_equiv_tov = Mid(txt_stats_equiv_tov, 3)
                txt_donnees = txt_stats_equiv_tov
                txt_donnees = Replace(txt_donnees, vbCrLf, "|")
            Catch ex As Exception
            End Try

            Dim str_donnees() As String = Split(txt_stats_equiv_tov, vbCrLf)

            frmStats.AfficherStats_Personnalise(str_donnees, "stats_equiv", "", False)

        Catch ex As Exception
            BP_Log("Stats_Equiv : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Counts the lines of equiv_heb\H&lt;mot&gt;.bpf that contain "G&lt;strong_grec&gt; " and
    ''' appends to lst_pas, with a leading comma, each matching line's text before its first "|".
    ''' Lines are normalised by NettoieLigne before matching.
    ''' </summary>
    Private Sub Occ_LXXBHS_New(ByVal mot As String, ByVal strong_grec As String, ByRef occ As String, ByRef lst_pas As String)
        Dim compteur As Integer = 0
        Dim mot_strong As String
        mot_strong = Trim(mot)
        ' The parameter mot is reused to hold the search key, e.g. strong_grec " 3056 " gives
        ' "G3056".
        mot = "G" & Trim(strong_grec)


        Try
            Using check_str As New StreamReader(My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\equiv_heb\H" & mot_strong & ".bpf")

            Dim lineCheck As String = ""

            Do While check_str.Peek <> -1
                lineCheck = check_str.ReadLine
                NettoieLigne(lineCheck)
                ' The trailing space lets a key at the very end of the line match, while "G305 "
                ' still cannot match inside "G3056".
                lineCheck = lineCheck & " "

                If (InStr(lineCheck, mot & " ") <> 0) Or (lineCheck.Contains(mot & " ") = True) Then

                    ' A matching line without "|" makes InStr return 0, so Mid gets length -1 and
                    ' throws; the outer Catch then ends the scan for this file, keeping the counts
                    ' made so far.
                    lst_pas &= "," & Trim(Mid(lineCheck, 1, InStr(lineCheck, "|") - 1))
                    compteur += 1

                End If
            Loop
            End Using

        Catch ex As Exception
        End Try

        ' When nothing matched, the same key is searched in the next Hebrew file, e.g. mot "430"
        ' gives H431.bpf. The ByRef lst_pas is never cleared here, so callers must pass it empty.
        If compteur = 0 Then
            mot_strong = CInt(Val(mot_strong) + 1).ToString
            Try

                Using check_str As New StreamReader(My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\equiv_heb\H" & mot_strong & ".bpf")

                Dim lineCheck As String = ""

                Do While check_str.Peek <> -1
                    lineCheck = check_str.ReadLine
                    NettoieLigne(lineCheck)
                    lineCheck = lineCheck & " "


                    If (InStr(lineCheck, mot & " ") <> 0) Or (lineCheck.Contains(mot & " ") = True) Then

                        lst_pas &= "," & Trim(Mid(lineCheck, 1, InStr(lineCheck, "|") - 1))
                        compteur += 1

                    End If
                Loop
                End Using

            Catch ex As Exception
            End Try
        End If

        ' A zero count is reported as "1", so callers never receive "0".
        occ = compteur.ToString
        If occ = "0" Then occ = "1"
    End Sub

    ''' <summary>
    ''' Same scan as Occ_LXXBHS_New, except the Hebrew number always names the file and the Greek
    ''' number is the key.
    ''' </summary>
    Private Sub Occ_LXXBHS_New_Hebreu(ByVal strong_grec As String, ByVal strong_hebreu As String, ByRef occ As String, ByRef lst_pas As String)
        Dim compteur As Integer = 0
        Dim mot_strong As String
        mot_strong = Trim(strong_grec)
        ' Here strong_grec is the Greek number and strong_hebreu the Hebrew number that names the
        ' file.
        strong_grec = "G" & Trim(strong_grec)




        Try
            Using check_str As New StreamReader(My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\equiv_heb\H" & Trim(strong_hebreu) & ".bpf")

            Dim lineCheck As String = ""

            Do While check_str.Peek <> -1
                lineCheck = check_str.ReadLine
                NettoieLigne(lineCheck)
                lineCheck = lineCheck & " "

                If (InStr(lineCheck, strong_grec & " ") <> 0) Or (lineCheck.Contains(strong_grec & " ") = True) Then

                    lst_pas &= "," & Trim(Mid(lineCheck, 1, InStr(lineCheck, "|") - 1))
                    compteur += 1

                End If
            Loop
            End Using

        Catch ex As Exception
        End Try

        If compteur = 0 Then
            ' Here the retry keeps the file and bumps the Greek key instead, e.g. "G2316" with no
            ' hit is retried as "G2317" in the same H file.
            mot_strong = CInt(Val(mot_strong) + 1).ToString
            strong_grec = "G" & mot_strong
            Try

                Using check_str As New StreamReader(My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\equiv_heb\H" & Trim(strong_hebreu) & ".bpf")

                Dim lineCheck As String = ""

                Do While check_str.Peek <> -1
                    lineCheck = check_str.ReadLine
                    NettoieLigne(lineCheck)
                    lineCheck = lineCheck & " "


                    If (InStr(lineCheck, strong_grec & " ") <> 0) Or (lineCheck.Contains(strong_grec & " ") = True) Then

                        lst_pas &= "," & Trim(Mid(lineCheck, 1, InStr(lineCheck, "|") - 1))
                        compteur += 1

                    End If
                Loop
                End Using

            Catch ex As Exception
            End Try
        End If

        occ = compteur.ToString
        If occ = "0" Then occ = "1"
    End Sub
    ''' <summary>
    ''' Tabs become spaces and a single pass collapses pairs of spaces; Replace does not rescan its
    ''' output, so three spaces become two and four become two.
    ''' </summary>
    Private Sub NettoieLigne(ByRef ligne As String)
        ligne = Replace(ligne, vbTab, " ")
        ligne = Replace(ligne, "  ", " ")
    End Sub

    ''' <summary>
    ''' Removes repeated entries from a comma list and keeps the first occurrences in order, e.g.
    ''' "5,12,5" becomes "5,12". lst_purged_short wraps each kept entry in commas so that "12" is
    ''' not found inside "123". Entries are not trimmed, so "5" and " 5" stay distinct; an empty
    ''' list stays empty.
    ''' </summary>
    Private Sub SuppressionDoublon(ByRef lst_strong)
        Try
            Dim mot As String = ""
            Dim lst_purged As String = ""
            Dim lst_purged_short As String = ""

            For Each mot In lst_strong.Split(",")
                If InStr(lst_purged_short, "," & mot & ",") = 0 Then

                    lst_purged = lst_purged & "," & mot
                    lst_purged_short = lst_purged_short & "," & mot & ","

                End If
            Next
            lst_strong = Mid(lst_purged, 2)


        Catch ex As Exception

        End Try
    End Sub

    Private Sub MiseEnScript_ConcNT(ByRef concnt As String)
        Dim motif As String = ""
        Dim ActuFichier As String = ""

        EmplacementDuFichier(3, ActuFichier)

        '* Purge du formatage de html2text.exe
        concnt = Replace(concnt, "<a href", vbCrLf & "<a href")
        ' Putting each link on its own line and saving to the slot-3 file lets the reread below
        ' treat every link as a separate line.
        EnregistreCeDocument(concnt, ActuFichier)

        Dim lignetexte As String = ""
        Dim filtre_num As String = ""
        Dim concnt_script As String = ""
        Dim filtre_WrkgrkTxt As String = ""

        '* Ajout Tooltip sur le texte grec
        motif = " onmouseover=""window.external.JS_Verse_IN_Grec('xxx')"" onmouseout = ""window.external.JS_Verse_OUT(void)"""
        Dim lecteur As New StreamReader(ActuFichier)
        Try
            Do While lecteur.Peek <> -1
                lignetexte = lecteur.ReadLine
                lignetexte = lignetexte

                ' For the line shown below, filtre_num becomes "Act.7.26", the mouseover handler
                ' is inserted right after "Act.7.26'", and removing "*NA27_Act.7.26" leaves
                ' href='#'. filtre_num is cut after the first "_" in the line.
                If lignetexte.Contains("NA27_") Then

                    'Mise en balise du numéro de verset.
                    'Debug : 27/02/2014
                    'Ligne : <a href='#*NA27_Act.7.26'><font color = 'Blue'>26 </font></a>

                    filtre_num = Mid(lignetexte, InStr(lignetexte, "_") + 1)
                    filtre_num = Mid(filtre_num, 1, InStr(filtre_num, "'") - 1)
                    filtre_WrkgrkTxt = filtre_num
                    filtre_WrkgrkTxt = Replace(filtre_WrkgrkTxt, "_", " ")
                    lignetexte = Replace(lignetexte, filtre_num & "'", filtre_num & "'" & Replace(motif, "xxx", filtre_WrkgrkTxt))
                    lignetexte = Replace(lignetexte, "*NA27_" & filtre_num, "")

                End If
                ' Each processed line is prefixed with vbCrLf, so the result starts with a line
                ' break.
                concnt_script = concnt_script & vbCrLf & lignetexte
            Loop
        Catch ex As Exception
        End Try
        lecteur.Close()

        ' Adds InvokeVerse, a page function that forwards a verse reference to
        ' window.external.afficheLSG.
        Dim script As String = vbCrLf & "<script>" & vbCrLf & "function InvokeVerse(txtverset) {" & vbCrLf & "window.external.afficheLSG(txtverset);" & vbCrLf & "}" & vbCrLf & "</script>"
        concnt = concnt_script & vbCrLf & script


    End Sub

    Private Sub Concordance_Grec_LXX_TR_Stats_Par_Mots(ByVal strong As String, ByRef donnees() As String, ByRef lst_passages_ntlxx As String, ByRef nbre_occ As String)
        Dim ActuFichier As String = ""
        Dim ligneTexte As String = ""
        Dim mot_recherche As String = ""
        Dim source_8228_NT As String = ""
        Dim detail_NT As String = ""
        Dim total_occ As String = ""
        Dim strong_search_NT As String = ""

        EmplacementDuFichier(200, ActuFichier)
        Dim lecteur As New StreamReader(ActuFichier)

        '* Recherche du Strong NT consulté
        EmplacementDuFichier(185, ActuFichier)
        mot_recherche = "@G" & strong

        Dim conc As String
        Dim fichier_passages As String

        Try
            Do While lecteur.Peek <> -1
                ligneTexte = lecteur.ReadLine
                ligneTexte = Trim(ligneTexte)
                If ligneTexte = mot_recherche Then

                    Do While lecteur.Peek <> -1
                        ' A line containing "@" starts the next entry; Exit Try leaves both loops
                        ' at once without passing through the Catch.
                        ligneTexte = lecteur.ReadLine

                        '* Arrêt de la lecture lorsqu'une autre concordance est proposée.
                        If InStr(ligneTexte, "@") <> 0 Then Exit Try

                        '* Récupération du TOTAL
                        If InStr(ligneTexte, "Total") <> 0 Then
                            ' Keeps the text from ":" onward; the step after the read strips it
                            ' again, e.g. "Total : 12" gives ": 12" and then "12".
                            total_occ = Mid(ligneTexte, InStr(ligneTexte, ":"), ligneTexte.Length)
                            total_occ = Trim(total_occ)


                            '* Récuperation des occurences
                        Else
                            ' Lines without "_" are word forms, e.g. "logos (5)" becomes
                            ' "logos,5". strong_search_NT is then set to all of detail_NT so far,
                            ' trimmed, and prefixes each later passage line as "prefix : passage".
                            If InStr(ligneTexte, "_") = 0 Then
                                ligneTexte = Replace(ligneTexte, " (", ",")
                                ligneTexte = Replace(ligneTexte, ")", "")
                                detail_NT &= vbCrLf & Trim(ligneTexte)
                                strong_search_NT = Trim(detail_NT)
                            Else
                                If ligneTexte <> "" Then source_8228_NT &= vbCrLf & strong_search_NT & " : " & ligneTexte
                            End If
                        End If

                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        lecteur.Close()
        nbre_occ = Trim(Mid(total_occ, InStr(total_occ, ":") + 1, total_occ.Length))


        '* Enregistrement de "detail_NT" dans un fichier temporaire
        EmplacementDuFichier(58, ActuFichier)
        EnregistreCeDocument(detail_NT, ActuFichier)

        '* Recuperation sous forme de tableau des données incluses dans "source_8228" : STATISTIQUES
        conc = detail_NT
        ' Drops the leading vbCrLf so donnees holds one "form,count" element per line; an empty
        ' detail_NT yields a single empty element.
        conc = Mid(conc, 3, conc.Length)
        donnees = Split(conc, vbCrLf)


        '* Enregistrement de "source_8228" dans un fichier temporaire
        fichier_passages = ""
        EmplacementDuFichier(203, fichier_passages)
        EnregistreCeDocument(source_8228_NT, fichier_passages)

        source_8228_NT = ""
        ' Since the prefixes can hold several lines, this file round trip splits them, and the ":"
        ' filter keeps only the lines that carry a passage.
        lecteur = New StreamReader(fichier_passages)
        Do While lecteur.Peek <> -1
            ligneTexte = lecteur.ReadLine
            If InStr(ligneTexte, ":") <> 0 Then source_8228_NT &= vbCrLf & ligneTexte
        Loop
        lecteur.Close()

        '* Suppression du premier saut de ligne
        If source_8228_NT <> "" Then
            source_8228_NT = Mid(source_8228_NT, 3, source_8228_NT.Length)
        End If

        EmplacementDuFichier(203, fichier_passages)
        EnregistreCeDocument(source_8228_NT, fichier_passages)

        source_8228_NT = ""
        lecteur = New StreamReader(fichier_passages)
        Try

            Do While lecteur.Peek <> -1
                ligneTexte = lecteur.ReadLine

                If InStr(ligneTexte, ":") <> 0 Then
                    ' The text before the first ":" is both the link target #*GNTLXXCONC_<text>
                    ' and the visible label.
                    ligneTexte = Mid(ligneTexte, 1, InStr(ligneTexte, ":") - 1)
                    ligneTexte = "<a title = 'Chercher' href = '" & "#" & "*GNTLXXCONC_" & Trim(ligneTexte) & "'>" & Trim(ligneTexte) & "</a>"
                    source_8228_NT = source_8228_NT & "<br>" & ligneTexte
                End If
            Loop
            lecteur.Close()
        Catch ex As Exception
            BP_Log(ex.Message.ToLower)
        End Try

        If source_8228_NT <> "" Then
            ' Mid(...,5) removes the leading "<br>"; with no passages, the caller's
            ' lst_passages_ntlxx is left unchanged.
            source_8228_NT = Mid(source_8228_NT, 5, source_8228_NT.Length)
            lst_passages_ntlxx = source_8228_NT
        End If
    End Sub

    ''' <summary>
    ''' Scans the slot-239 synopsis list case-insensitively for mot and, for each hit, adds the line
    ''' with mot in bold plus the formatted description from MiseEnForme_Synopse. The section, with
    ''' its heading image from slot 238, is saved to the slot-241 file.
    ''' </summary>
    Private Sub Ajouter_Synopse(ByVal mot As String)
        Dim ActuFichier As String = ""

        '* Recherche du mot dans les synopses
        EmplacementDuFichier(239, ActuFichier)
        Dim lecteur As New StreamReader(ActuFichier)

        Dim ligneTexte As String = ""
        Dim dossier As String = ""
        EmplacementDuFichier(144, dossier)
        Dim motRecherche As String = mot.ToLower
        Dim lst_numfichier As String = ""
        Dim nothing_synopse As String = ""
        Dim description_EE_formate As String = ""

        Try
            Do While lecteur.Peek <> -1
                ligneTexte = lecteur.ReadLine
                If ligneTexte.ToLower.Contains(motRecherche) Then
                    ' The entry key is the text before the first "."; a matching line without "."
                    ' makes Mid throw, and the empty Catch ends the scan.
                    Dim entreeSynopse As String = Mid(ligneTexte, 1, InStr(ligneTexte, ".") - 1)

                    lst_numfichier &= "|" & Trim(ligneTexte)
                    ' Only the exact casing and the capitalised form are bolded, e.g. "logos" and
                    ' "Logos"; other casings still match but stay plain.
                    ligneTexte = Replace(ligneTexte, mot, "<b>" & mot & "</b>")
                    ligneTexte = Replace(ligneTexte, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    Dim description_EE As String = ""

                    MiseEnForme_Synopse(entreeSynopse, description_EE, description_EE_formate)
                    nothing_synopse &= "<br><img src='ferme.jpg' border='0' /> §" & ligneTexte & "<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & description_EE_formate
                    ' Cleared because MiseEnForme_Synopse receives it ByRef, so the next entry
                    ' does not reuse this description.
                    description_EE_formate = ""

                End If
            Loop
        Catch ex As Exception
        End Try
        lecteur.Close()


        Dim imgSynopse As String = ""
        Try

            EmplacementDuFichier(238, imgSynopse)

            Dim tetesynopse As String = "<a name = 'synopse'><a href = '#menu'><img alt = 'Synopse' src='" & imgSynopse & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Synopse</font><font face = 'Gentium' size = '3'></b> "

            ' lst_numfichier only signals whether anything matched; with no hit the section shows
            ' "Aucune entrée."
            If lst_numfichier = "" Then nothing_synopse = "<br>Aucune entrée."

            nothing_synopse = tetesynopse & nothing_synopse

            Dim fichier_formate As String = ""
            EmplacementDuFichier(241, fichier_formate)
            EnregistreCeDocument(nothing_synopse, fichier_formate)


        Catch ex As Exception
        End Try


    End Sub

End Class
