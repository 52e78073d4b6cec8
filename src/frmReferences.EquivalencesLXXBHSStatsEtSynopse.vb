' Builds the LXX–BHS equivalence statistics, a Greek concordance summary, a New Testament
' concordance page and a synopsis section for the references form, by reading data files and
' producing text and HTML. Generer_Graphique_Equiv_LXXBHS checks for an "H" prefix and passes
' Hebrew numbers to its Hebrew twin. Both versions deduplicate the equivalents with
' SuppressionDoublon and count each pair with Occ_LXXBHS_New or Occ_LXXBHS_New_Hebreu, which scan
' the per-Hebrew-number files of the parallel module. They then write a data file and an HTML
' table and pass the lines to frmStats. The other methods read, filter and save through paths from
' fctNavigationGenerale.EmplacementDuFichier, sometimes saving an intermediate file and reading it
' back. Most exceptions are swallowed or logged, so callers get partial or unchanged ByRef values
' rather than errors.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form


    ''' <summary>
    ''' Joins the non-empty lines of stats_corpus.bpf into the ByRef string, each preceded by a
    ''' space. If the file can't be opened or read, the exception is swallowed and the argument
    ''' keeps whatever it held or had gained so far.
    ''' </summary>
    Private Sub RecupererDonneesRepartionParCorpusGrec(ByRef lst_donnees_corpus As String)


        Try
            Dim lect As New StreamReader(My.Application.Info.DirectoryPath & _
           "\tools\lst\stats_corpus.bpf")

            Dim ligne As String = ""

            While lect.Peek <> -1
                ligne = lect.ReadLine
                If ligne <> "" Then
                    lst_donnees_corpus = lst_donnees_corpus & " " & ligne
                End If
            End While

            lect.Close()
            ' Drops the first character. For an empty input and lines "a" and "b" the string is "
            ' a b" and becomes "a b". A non-empty input loses its own first character instead.
            lst_donnees_corpus = Mid(lst_donnees_corpus, 2)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' When strong is not "H"-prefixed it is a Greek number, and lst_strong_equivalents is a comma
    ''' list of Hebrew numbers. Results come back through txt_donnees, as "word, count" pairs joined
    ''' by "|", and through tablo_bhslxx, as an HTML table. Both are also written to files under
    ''' tools/lst.
    ''' </summary>
    Private Sub Generer_Graphique_Equiv_LXXBHS(ByVal strong As String, _
                                               ByVal lst_strong_equivalents As String, _
                                               ByRef txt_donnees As String, _
                                               ByRef tablo_bhslxx As String)

        'Génère les données du graphique
        If Mid(strong, 1, 1) = "H" Then
            Generer_Graphique_Equiv_LXXBHS_Hebreu(Mid(strong, 2), lst_strong_equivalents, txt_donnees, tablo_bhslxx)
            Exit Sub
        End If

        ' A working copy is deduplicated before splitting, e.g. "430,3068,430" becomes "430,3068".
        Dim doublon_denlev As String = lst_strong_equivalents

        Try

            SuppressionDoublon(doublon_denlev)
            Dim lst_strong_heb() As String
            lst_strong_heb = doublon_denlev.Split(",")

            Dim strong_hebreu_temp As String = ""
            Dim nbre_occ As String = ""
            Dim lst_donnees As String = ""
            Dim str_affiche As String = ""
            Dim str_affiche_temp As String = ""
            Dim mot_heb As String = ""
            Dim str_heb_simp As String = ""
            Dim str_affiche_tablo As String = ""
            Dim categorie_morpho As String = ""

            strong = Trim(strong)
            ' The Greek number's simplified definition fills categorie_morpho, which becomes the
            ' first cell of every row. When it is empty, the Replace after the loop removes that
            ' empty cell.
            fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", strong, categorie_morpho, "", False)

            For i As Integer = LBound(lst_strong_heb) To UBound(lst_strong_heb)

                strong_hebreu_temp = lst_strong_heb(i)

                str_heb_simp = strong_hebreu_temp

                ' mot_heb receives the label used in the stats data. The number is then padded
                ' with spaces, which Occ_LXXBHS_New trims off again.
                fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", strong_hebreu_temp, mot_heb, "", False)
                strong_hebreu_temp = " " & strong_hebreu_temp & " "

                Try
                    ' On failure the stack trace is logged and the loop goes on with nbre_occ
                    ' still empty, so a row with an empty count is still added.
                    Occ_LXXBHS_New(strong_hebreu_temp, " " & strong & " ", nbre_occ, _
                                   str_affiche_temp)
                Catch ex As Exception
                    BP_Log(ex.StackTrace)
                End Try

                ' Each pair adds vbCrLf followed by "word, count". The leading vbCrLf is removed
                ' later with Mid(…, 3).
                lst_donnees = lst_donnees & vbCrLf & mot_heb & ", " & nbre_occ
                ' The same variable is both input and output: the number in str_heb_simp is
                ' replaced by its simplified definition, which fills the second cell.
                fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", str_heb_simp, str_heb_simp, "", False)
                ' Passages come back as ",ref1,ref2". Turning the commas into spaces gives " ref1
                ' ref2" for the last cell.
                str_affiche_temp = Replace(str_affiche_temp, ",", " ")

                If nbre_occ <> "0" Then
                    str_affiche = "<td>" & categorie_morpho & "</td><td>" & str_heb_simp & "</td><td>" & nbre_occ.ToString & "</td><td>" & str_affiche_temp & "</td>"
                Else
                    str_affiche = "<td>" & categorie_morpho & "</td><td>" & str_heb_simp & "</td><td>-</td><td>-</td>"
                End If

                str_affiche_tablo = str_affiche_tablo & vbCrLf & "<tr>" & str_affiche & "</tr>"

                'Nettoieur
                nbre_occ = ""
                ' These resets are needed because Occ_LXXBHS_New appends to its passage argument
                ' instead of replacing it. A failed lookup would otherwise carry over the previous
                ' pair's values.
                mot_heb = ""
                str_affiche = ""
                str_affiche_temp = ""

            Next

            str_affiche_tablo = "<table border = '1'>" & str_affiche_tablo & "</table><br />"
            ' When categorie_morpho is empty, every row starts with an empty cell. Collapsing
            ' "<tr><td></td><td>" makes each row begin with the word cell.
            str_affiche_tablo = Replace(str_affiche_tablo, "<tr><td></td><td>", "<tr><td>")

            'Enregistrer les données qu'on récupère dans la fonction
            Dim ecr As New StreamWriter(My.Application.Info.DirectoryPath & "/tools/lst/stats_equiv_tov.bpf")
            ' The file receives lst_donnees before its leading vbCrLf is stripped, so the file
            ' begins with an empty line.
            ecr.Write(lst_donnees)
            ecr.Close()

            Dim ecr2 As New StreamWriter(My.Application.Info.DirectoryPath & "/tools/lst/equiv_bhslxx.html")
            ecr2.Write(str_affiche_tablo)
            ecr2.Close()

            tablo_bhslxx = str_affiche_tablo

            'Récupérer les nbres d'occurence
            Try
                ' Drops the two-character vbCrLf prefix. For example, vbCrLf & "w1, 3" & vbCrLf &
                ' "w2, 1" becomes "w1, 3" & vbCrLf & "w2, 1", and txt_donnees becomes "w1, 3|w2,
                ' 1".
                lst_donnees = Mid(lst_donnees, 3)
                txt_donnees = lst_donnees
                txt_donnees = Replace(txt_donnees, vbCrLf, "|")
            Catch ex As Exception

            End Try


            ' le format de la liste
            ' mémorial, 2
            ' $$, 11

            Dim lst_ligne_donnees() As String
            lst_ligne_donnees = Split(lst_donnees, vbCrLf)

            'Afficher les stats
            frmStats.AfficherStats_Personnalise(lst_ligne_donnees, "stats_equiv", "", False)

        Catch ex As Exception
            BP_Log("Stats_Equiv : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the Greek version with the roles swapped. strong is a Hebrew number without its "H",
    ''' the equivalents are Greek numbers, definitions are looked up on the opposite sides, and
    ''' counting goes through Occ_LXXBHS_New_Hebreu. It writes the same two files and fills the same
    ''' ByRef parameters.
    ''' </summary>
    Private Sub Generer_Graphique_Equiv_LXXBHS_Hebreu(ByVal strong As String, _
                                                      ByVal lst_strong_equivalents As String, _
                                                      ByRef txt_donnees As String, _
                                                      ByRef tablo_bhslxx As String)

        'Génère les données du graphique
        Dim doublon_denlev As String = lst_strong_equivalents


        Try

            SuppressionDoublon(doublon_denlev)
            Dim lst_strong_heb() As String
            lst_strong_heb = doublon_denlev.Split(",")

            Dim strong_hebreu_temp As String = ""
            Dim nbre_occ As String = ""
            Dim lst_donnees As String = ""
            Dim str_affiche As String = ""
            Dim str_affiche_temp As String = ""
            Dim mot_heb As String = ""
            Dim str_heb_simp As String = ""
            Dim str_affiche_tablo As String = ""
            Dim categorie_morpho As String = ""

            strong = Trim(strong)
            fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", strong, categorie_morpho, "", False)

            For i As Integer = LBound(lst_strong_heb) To UBound(lst_strong_heb)

                strong_hebreu_temp = lst_strong_heb(i)

                str_heb_simp = strong_hebreu_temp

                ' In this variant mot_heb receives the Greek equivalent's definition.
                fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", strong_hebreu_temp, mot_heb, "", False)
                strong_hebreu_temp = " " & strong_hebreu_temp & " "

                Try
                    ' An item whose trimmed number is longer than five characters jumps straight
                    ' to the resets, so it appears neither in the table nor in the stats. For
                    ' example, " 123456 " is skipped and " 3056 " is kept.
                    If Trim(strong_hebreu_temp).Length > 5 Then
                        GoTo tartinoumetout
                    End If
                    ' The arguments follow Occ_LXXBHS_New_Hebreu's order: the padded Greek number
                    ' first, the padded Hebrew number second.
                    Occ_LXXBHS_New_Hebreu(strong_hebreu_temp, " " & strong & " ", nbre_occ, _
                                   str_affiche_temp)
                Catch ex As Exception
                    BP_Log(ex.StackTrace)
                End Try

                lst_donnees = lst_donnees & vbCrLf & mot_heb & ", " & nbre_occ
                fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", str_heb_simp, str_heb_simp, "", False)
                str_affiche_temp = Replace(str_affiche_temp, ",", " ")

                If nbre_occ <> "0" Then
                    str_affiche = "<td>" & categorie_morpho & "</td><td>" & str_heb_simp & "</td><td>" & nbre_occ.ToString & "</td><td>" & str_affiche_temp & "</td>"
                Else
                    str_affiche = "<td>" & categorie_morpho & "</td><td>" & str_heb_simp & "</td><td>-</td><td>-</td>"
                End If

                str_affiche_tablo = str_affiche_tablo & vbCrLf & "<tr>" & str_affiche & "</tr>"
tartinoumetout:
                'Nettoieur
                nbre_occ = ""
                mot_heb = ""
                str_affiche = ""
                str_affiche_temp = ""

            Next

            str_affiche_tablo = "<table border = '1'>" & str_affiche_tablo & "</table><br />"
            str_affiche_tablo = Replace(str_affiche_tablo, "<tr><td></td><td>", "<tr><td>")

            'Enregistrer les données qu'on récupère dans la fonction
            Dim ecr As New StreamWriter(My.Application.Info.DirectoryPath & "/tools/lst/stats_equiv_tov.bpf")
            ecr.Write(lst_donnees)
            ecr.Close()

            Dim ecr2 As New StreamWriter(My.Application.Info.DirectoryPath & "/tools/lst/equiv_bhslxx.html")
            ecr2.Write(str_affiche_tablo)
            ecr2.Close()

            tablo_bhslxx = str_affiche_tablo

            'Récupérer les nbres d'occurence
            Try
                lst_donnees = Mid(lst_donnees, 3)
                txt_donnees = lst_donnees
                ' A Count of -1 replaces every occurrence, the same result as the Greek variant's
                ' call without it.
                txt_donnees = Replace(txt_donnees, vbCrLf, "|", , -1)
            Catch ex As Exception

            End Try


            ' le format de la liste
            ' mémorial, 2
            ' $$, 11

            Dim lst_ligne_donnees() As String
            lst_ligne_donnees = Split(lst_donnees, vbCrLf)

            'Afficher les stats
            frmStats.AfficherStats_Personnalise(lst_ligne_donnees, "stats_equiv", "", False)

        Catch ex As Exception
            BP_Log("Stats_Equiv : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Counts the lines of the Hebrew number's file H&lt;n&gt;.bpf that contain the Greek number as
    ''' the token "G&lt;n&gt; ". The passage of each such line is appended to lst_pas with a leading
    ''' comma.
    ''' </summary>
    Private Sub Occ_LXXBHS_New(ByVal mot As String, _
                               ByVal strong_grec As String, _
                               ByRef occ As String, _
                               ByRef lst_pas As String)

        Dim nbre_ligne As Integer = 0

        ' mot_str keeps the trimmed Hebrew number for the file name before mot is overwritten with
        ' the search token. For example, " 430 " and " 2316 " give H430.bpf and "G2316".
        Dim mot_str As String = Trim(mot)
        mot = "G" & Trim(strong_grec)

        Try
            Dim lect As New StreamReader(My.Application.Info.DirectoryPath & _
                                         "\modules\[TOV] Parallel BHS LXX\equiv_heb\H" & mot_str & _
                                         ".bpf")

            Dim ligne As String = ""
            While lect.Peek <> -1
                ligne = lect.ReadLine
                NettoieLigne(ligne)
                ' The appended space lets a number at the end of the line match "G<n> ". The
                ' token's own trailing space stops "G231 " from matching inside "G2316 ".
                ligne = ligne & " "
                'Cherche le passage
                If InStr(ligne, mot & " ") <> 0 Or ligne.Contains(mot & " ") Then
                    ' The passage is the trimmed text before the first "|", so "Gen 1.1 | G2316 "
                    ' appends ",Gen 1.1". A matching line without "|" gives Mid a negative length
                    ' and throws. The Catch then ends the scan with the count reached so far.
                    lst_pas = lst_pas & "," & Trim(Mid(ligne, 1, InStr(ligne, "|") - 1))
                    nbre_ligne = nbre_ligne + 1
                End If
            End While
            lect.Close()
        Catch ex As Exception

        End Try


        ' With no match, the same Greek token is searched in the next Hebrew number's file, e.g.
        ' H431.bpf after H430.bpf. Val returns 0 for text with no leading digits, so the retry
        ' then opens H1.bpf.
        If nbre_ligne = 0 Then
            'Voir avec le nombre après
            mot_str = CInt(Val(mot_str) + 1).ToString

            Try
                Dim lect1 As New StreamReader(My.Application.Info.DirectoryPath & _
                                        "\modules\[TOV] Parallel BHS LXX\equiv_heb\H" & mot_str & _
                                        ".bpf")

                Dim ligne1 As String = ""
                While lect1.Peek <> -1
                    ligne1 = lect1.ReadLine
                    NettoieLigne(ligne1)
                    ligne1 = ligne1 & " "
                    'Cherche le passage
                    If InStr(ligne1, mot & " ") <> 0 Or ligne1.Contains(mot & " ") Then
                        lst_pas = lst_pas & "," & Trim(Mid(ligne1, 1, InStr(ligne1, "|") - 1))
                        nbre_ligne = nbre_ligne + 1
                    End If
                End While
                lect1.Close()
            Catch ex As Exception

            End Try

        End If

        ' A zero count is reported as "1", so the result is never "0" here, even when lst_pas
        ' stayed empty.
        occ = nbre_ligne.ToString
        If occ = "0" Then
            occ = "1"
        End If

    End Sub

    ''' <summary>
    ''' Unlike Occ_LXXBHS_New, the Greek number comes first here and the Hebrew one second. The
    ''' file opened is always the one named by the Hebrew number.
    ''' </summary>
    Private Sub Occ_LXXBHS_New_Hebreu(ByVal strong_grec As String, _
                           ByVal strong_hebreu As String, _
                           ByRef occ As String, _
                           ByRef lst_pas As String)

        Dim nbre_ligne As Integer = 0
        Dim mot_str As String = Trim(strong_grec)

        ' mot_str keeps the trimmed Greek number so the fallback can increment it.
        strong_grec = "G" & Trim(strong_grec)

        Try
            Dim lect As New StreamReader(My.Application.Info.DirectoryPath & _
                                         "\modules\[TOV] Parallel BHS LXX\equiv_heb\H" & Trim(strong_hebreu) & _
                                        ".bpf")

            Dim ligne As String = ""
            While lect.Peek <> -1
                ligne = lect.ReadLine
                NettoieLigne(ligne)
                ligne = ligne & " "
                'Cherche le passage
                If InStr(ligne, strong_grec & " ") <> 0 Or ligne.Contains(strong_grec & " ") Then
                    lst_pas = lst_pas & "," & Trim(Mid(ligne, 1, InStr(ligne, "|") - 1))
                    nbre_ligne = nbre_ligne + 1
                End If
            End While
            lect.Close()
        Catch ex As Exception

        End Try


        ' Here the fallback increments the Greek number and searches the same Hebrew file again,
        ' e.g. "G2317 " after "G2316 ".
        If nbre_ligne = 0 Then
            'Voir avec le nombre après
            mot_str = CInt(Val(mot_str) + 1).ToString
            strong_grec = "G" & mot_str

            Try
                Dim lect1 As New StreamReader(My.Application.Info.DirectoryPath & _
                                        "\modules\[TOV] Parallel BHS LXX\equiv_heb\H" & Trim(strong_hebreu) & _
                                        ".bpf")

                Dim ligne1 As String = ""
                While lect1.Peek <> -1
                    ligne1 = lect1.ReadLine
                    NettoieLigne(ligne1)
                    ligne1 = ligne1 & " "
                    'Cherche le passage
                    If InStr(ligne1, strong_grec & " ") <> 0 Or ligne1.Contains(strong_grec & " ") Then
                        lst_pas = lst_pas & "," & Trim(Mid(ligne1, 1, InStr(ligne1, "|") - 1))
                        nbre_ligne = nbre_ligne + 1
                    End If
                End While
                lect1.Close()
            Catch ex As Exception

            End Try

        End If

        occ = nbre_ligne.ToString
        If occ = "0" Then
            occ = "1"
        End If

    End Sub

    ''' <summary>
    ''' Tabs become spaces first so they collapse too. Replace is a single non-overlapping pass, so
    ''' runs shrink but are not all reduced to one space: four spaces become two, and three become
    ''' two.
    ''' </summary>
    Private Sub NettoieLigne(ByRef ligne As String)
        ligne = Replace(ligne, vbTab, " ")
        ligne = Replace(ligne, "  ", " ")
    End Sub

    ''' <summary>
    ''' Keeps the first occurrence of each comma-separated item, in order: "12,5,12,15" gives
    ''' "12,5,15". Items are compared untrimmed, so "12" and " 12" stay distinct. On an exception
    ''' the argument is left unchanged.
    ''' </summary>
    Private Sub SuppressionDoublon(ByRef lst_strong)

        Try
            'Suppression des doublons
            Dim strong_unique As String = ""
            Dim lst_strong_sans_dblons As String = ""
            Dim lst_strong_sans_dblons_2 As String = ""
            Dim lst_strong_heb() As String

            lst_strong_heb = lst_strong.Split(",")

            For i As Integer = LBound(lst_strong_heb) To UBound(lst_strong_heb)
                strong_unique = lst_strong_heb(i)
                ' Every kept item is wrapped in commas (",12,,5,") so that InStr matches whole
                ' items: ",1," is not found inside ",12,".
                If InStr(lst_strong_sans_dblons_2, "," & strong_unique & ",") = 0 Then 'Pas trouvé dans la liste
                    lst_strong_sans_dblons = lst_strong_sans_dblons & "," & strong_unique
                    lst_strong_sans_dblons_2 = lst_strong_sans_dblons_2 & "," & strong_unique & ","
                End If
            Next

            lst_strong = Mid(lst_strong_sans_dblons, 2)

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Rewrites a New Testament concordance HTML fragment in place. It splits the fragment so each
    ''' "&lt;a href" starts a line, saves it to the path for 3 and reads it back. Each NA27 link
    ''' gets hover handlers, and an InvokeVerse script is appended.
    ''' </summary>
    Private Sub MiseEnScript_ConcNT(ByRef concnt As String)

        Dim lien As String = ""
        Dim concnt_bhs As String
        concnt_bhs = ""

        'Pour les liens de l'une
        fctNavigationGenerale.EmplacementDuFichier(3, concnt_bhs)

        ' One anchor per line matters because the parsing below takes only the first underscore of
        ' each line.
        concnt = Replace(concnt, "<a href", vbCrLf & "<a href")
        fctNavigationGenerale.EnregistreCeDocument(concnt, concnt_bhs)

        Dim ligne As String = ""
        Dim passage As String = ""
        Dim lst_nt As String = ""
        Dim passage_com As String = ""
        ' xxx is replaced for each verse by the passage written with spaces, giving a
        ' JS_Verse_IN_Grec call on window.external.
        lien = " onmouseover=" & """" & "window.external.JS_Verse_IN_Grec('xxx')" & """" & " onmouseout = " & """" & _
                             "window.external.JS_Verse_OUT('')" & """"

        Dim lect As New StreamReader(concnt_bhs)

        Try


            While lect.Peek <> -1
                ligne = lect.ReadLine


                ligne = ligne

                'Récupérer le passage
                If ligne.Contains("NA27_") Then
                    'Récupérer le passage
                    passage = Mid(ligne, InStr(ligne, "_") + 1)
                    ' The passage runs from after the line's first "_" to the next apostrophe,
                    ' which relies on "NA27_" holding that first underscore. "<a
                    ' href='#*NA27_Mt_1_1'>" gives "Mt_1_1". A missing apostrophe makes Mid throw,
                    ' and the Catch drops the remaining lines.
                    passage = Mid(passage, 1, InStr(passage, "'") - 1)

                    passage_com = passage
                    passage_com = Replace(passage_com, "_", " ")
                    'Ajouter le lien au verset
                    ligne = Replace(ligne, passage & "'", passage & "'" & Replace(lien, "xxx", passage_com))
                    ' Continuing the example, the link becomes href='#' followed by onmouseover
                    ' with JS_Verse_IN_Grec('Mt 1 1') and onmouseout with JS_Verse_OUT, and the
                    ' "*NA27_Mt_1_1" marker disappears.
                    ligne = Replace(ligne, "*NA27_" & passage, "")
                End If

                ' Every line, changed or not, is kept behind a vbCrLf, so the result starts with
                ' an empty line.
                lst_nt = lst_nt & vbCrLf & ligne
            End While

        Catch ex As Exception

        End Try

        lect.Close()

        Dim script_afficheur As String = vbCrLf & "<script>" & vbCrLf & "function InvokeVerse(txtverset) {" & vbCrLf & _
                                         "window.external." & "afficheLSG(txtverset);" & vbCrLf & "}" & vbCrLf & "</script>"

        concnt = lst_nt & vbCrLf & script_afficheur

    End Sub

    ''' <summary>
    ''' Finds the Greek number's entry in the concordance file for 200 and collects its total, its
    ''' passage lines and the "_" lines after them. It returns passages in donnees, the count in
    ''' nbre_occ and HTML search links in lst_passages_ntlxx, and saves intermediate results to the
    ''' paths for 58 and 203.
    ''' </summary>
    Private Sub Concordance_Grec_LXX_TR_Stats_Par_Mots(ByVal strong As String, _
                                                       ByRef donnees() As String, _
                                                       ByRef lst_passages_ntlxx As String, _
                                                       ByRef nbre_occ As String)

        'Variable apres qui servira pour le débogage
        ' une concordance complète

        'lst_passage n'est qu'une variable de débogage
        Dim concGnt As String = ""
        Dim ligne As String = ""
        Dim strong_bhsa As String = ""
        Dim donnees_finales_res As String = ""
        Dim lst_passages_ntlxx_dev As String = ""
        Dim nbre_occ_tot As String = ""
        Dim lst_passages As String = ""  'c'est les 1.10 qu'on utilise en réallité. Pour adhérer

        fctNavigationGenerale.EmplacementDuFichier(200, concGnt)
        Dim lecture As New StreamReader(concGnt)
        fctNavigationGenerale.EmplacementDuFichier(185, concGnt)

        ' An entry starts at a line equal, after trimming, to "@G" plus the number, e.g. "@G2316".
        strong_bhsa = "@G" & strong

        Try
            While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ligne = Trim(ligne)
                'Recherche le code strong
                If ligne = strong_bhsa Then
                    'Récupère les données

                    While True
                        ' Reading stops at end of file or at the next line containing "@". Exit
                        ' Try leaves both loops, so only the first matching entry is used.
                        ligne = lecture.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                            Exit Try
                        ElseIf InStr(ligne, "Total") <> 0 Then
                            ' Keeps the text from the colon on, so "Total : 42" gives ": 42". A
                            ' "Total" line without a colon makes Mid start at 0 and throw, which
                            ' is logged and ends the scan.
                            nbre_occ_tot = Mid(ligne, InStr(ligne, ":"), ligne.Length)
                            nbre_occ_tot = Trim(nbre_occ_tot)
                        ElseIf InStr(ligne, "_") = 0 Then 'C'est des passages
                            ' Lines without "_" are passages: "Gen 1.1 (3)" becomes "Gen 1.1,3".
                            ligne = Replace(ligne, " (", ",")
                            ligne = Replace(ligne, ")", "")
                            lst_passages_ntlxx_dev = lst_passages_ntlxx_dev & vbCrLf & Trim(ligne)
                            ' lst_passages holds every passage line read so far, joined by vbCrLf,
                            ' not just the latest one.
                            lst_passages = Trim(lst_passages_ntlxx_dev)
                        Else
                            If ligne <> "" Then
                                donnees_finales_res = donnees_finales_res & vbCrLf & lst_passages & " : " & ligne
                            End If
                        End If
                    End While

                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        lecture.Close()
        ' ": 42" gives "42". With no Total line, InStr returns 0 on an empty string and nbre_occ
        ' ends up empty.
        nbre_occ = Mid(nbre_occ_tot, InStr(nbre_occ_tot, ":") + 1, nbre_occ_tot.Length)
        nbre_occ = Trim(nbre_occ)

        fctNavigationGenerale.EmplacementDuFichier(58, concGnt)
        fctNavigationGenerale.EnregistreCeDocument(lst_passages_ntlxx_dev, concGnt)

        Dim concGnt_mis_en_script As String = lst_passages_ntlxx_dev
        ' Skips the leading vbCrLf.
        concGnt_mis_en_script = Mid(concGnt_mis_en_script, 3, concGnt_mis_en_script.Length)
        donnees = Split(concGnt_mis_en_script, vbCrLf)

        'Enregistre les données (ici lst_passages n'est juste qu'une variable de débogage)
        Dim concGnt_cler As String = ""
        fctNavigationGenerale.EmplacementDuFichier(203, concGnt_cler)
        ' Saving and rereading splits each multi-line record into separate lines.
        fctNavigationGenerale.EnregistreCeDocument(donnees_finales_res, concGnt_cler)

        donnees_finales_res = "" ' On nettoie

        'Enregistre toutes les données de la concordance du grec au hebreu (Stats_par_mots)
        lecture = New StreamReader(concGnt_cler)

        While lecture.Peek <> -1
            ligne = lecture.ReadLine
            ' A record vbCrLf & "Gen 1.1,3" & vbCrLf & "Gen 2.4,1 : x_y" reads back as two lines.
            ' Keeping lines with ":" leaves "Gen 2.4,1 : x_y", pairing each "_" line with the
            ' passage just before it.
            If InStr(ligne, ":") <> 0 Then
                donnees_finales_res = donnees_finales_res & vbCrLf & ligne
            End If
        End While
        lecture.Close()

        'Nettoie les données
        If donnees_finales_res <> "" Then
            donnees_finales_res = Mid(donnees_finales_res, 3, donnees_finales_res.Length)
        End If

        'Enregistre les données
        fctNavigationGenerale.EmplacementDuFichier(203, concGnt_cler)
        fctNavigationGenerale.EnregistreCeDocument(donnees_finales_res, concGnt_cler)

        donnees_finales_res = ""

        lecture = New StreamReader(concGnt_cler)
        Try
            While lecture.Peek <> -1
                ligne = lecture.ReadLine
                If InStr(ligne, ":") <> 0 Then
                    Replace(Mid(ligne, InStr(ligne, ":") + 2, ligne.Length), "_", " ")
                    ' The text before the colon, e.g. "Gen 2.4,1" once trimmed, becomes both the
                    ' link text and the "#*GNTLXXCONC_" target.
                    ligne = Mid(ligne, 1, InStr(ligne, ":") - 1)
                    ligne = "<a title = 'Chercher' href = '#*GNTLXXCONC_" & Trim(ligne) & "'>" & Trim(ligne) & "</a>"
                    donnees_finales_res = donnees_finales_res & "<br>" & ligne
                End If
            End While
            lecture.Close()


        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        If donnees_finales_res <> "" Then
            ' Removes the leading four-character "<br>". When nothing matched, lst_passages_ntlxx
            ' keeps the caller's value.
            donnees_finales_res = Mid(donnees_finales_res, 5, donnees_finales_res.Length)
            lst_passages_ntlxx = donnees_finales_res
        End If


    End Sub

    ''' <summary>
    ''' Scans the index file for 239 for lines containing the word in any case and bolds it. It
    ''' appends each entry's text from fctEncyclopedies.MiseEnForme_Synopse, prefixes a header whose
    ''' image path comes from 238, and saves the HTML to the path for 241. Nothing is returned.
    ''' </summary>
    Private Sub Ajouter_Synopse(ByVal mot As String)

        Dim index_syn As String = ""
        fctNavigationGenerale.EmplacementDuFichier(239, index_syn)
        Dim lecture As New StreamReader(index_syn)

        Dim ligne As String = ""
        Dim src_synopse As String = ""
        fctNavigationGenerale.EmplacementDuFichier(144, src_synopse)

        'Chercher les fichiers qui contient ce mot
        Dim B As String = mot.ToLower

        Dim lst_index_tri As String = ""
        Dim lst_synopse_loc As String = ""
        Dim donnee_simp As String = "" 'Formatage seulement

        Try
            'Mis en forme de la synopse
            While lecture.Peek <> -1
                ligne = lecture.ReadLine

                If ligne.ToLower.Contains(B) Then
                    ' The entry key is the text before the first ".". A matching line without "."
                    ' makes Mid throw, and the Catch ends the scan, keeping the entries built so
                    ' far.
                    Dim index_syn_f As String = Mid(ligne, 1, InStr(ligne, ".") - 1)
                    lst_index_tri = lst_index_tri & "|" & Trim(ligne)
                    ' Bolding is case-sensitive and covers only the word as given and its
                    ' capitalized form, e.g. "amour" and "Amour". Other casings that matched stay
                    ' plain.
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), _
                                     "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    fctEncyclopedies.MiseEnForme_Synopse(index_syn_f, "", donnee_simp)
                    lst_synopse_loc = lst_synopse_loc & "<br><img src='ferme.jpg' border='0' /> §" & "" & ligne & "<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & "" & donnee_simp
                    donnee_simp = ""
                End If
            End While

        Catch ex As Exception

        End Try

        lecture.Close()

        'Former la table 11
        Dim src_tb_syn As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(238, src_tb_syn)
            ' Former la table
            Dim lst As String = "<a name = 'synopse'><a href = '#menu'" & _
                                      "><img alt = 'Synopse' src='" & src_tb_syn & "' width='38' height='57' border = '0' /></a>" & _
                                      "<b><font size = '4'>" & _
                                      "  Synopse" & "</font><font face = 'Gentium' size = '3'></b> "

            ' lst_index_tri serves only to tell whether anything matched. When it is empty, the
            ' body becomes "Aucune entrée.".
            If lst_index_tri = "" Then
                lst_synopse_loc = "<br>Aucune entrée."
            End If

            lst_synopse_loc = lst & lst_synopse_loc

            'Enregistrer les données d'abord
            Dim bible_tb11 As String = ""
            fctNavigationGenerale.EmplacementDuFichier(241, bible_tb11)
            ' The section is not returned; it leaves this method only through the file for 241.
            fctNavigationGenerale.EnregistreCeDocument(lst_synopse_loc, bible_tb11)

        Catch ex As Exception

        End Try


    End Sub


End Class
