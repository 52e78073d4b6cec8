' Finds, for a book, chapter and verse, the matching pericope label in a synopsis table, the
' Source Q entry and the Gospel of Thomas parallels, and returns each as text through ByRef
' parameters or as HTML written to a file. Each lookup turns the book name into an abbreviation
' with DecodeAbrev and builds a key of the form "Abrev chapter:". It then reads a data file whose
' path comes from EmplacementDuFichier and tests candidate verse ranges with
' VerifSiMonVersetEstDansCeRange against the full corpus text. The Source Q and Thomas lookups run
' only when the contextual-info button's tooltip does not already name them, and the Thomas lookup
' uses NumeroThomas to gather following rows that share a logion number. Two further routines
' reformat data files line by line into one string that is put on the clipboard.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '##########################
    '###   SYNOPSE DE ALAND
#Region "Synopse de Aland"

    'Convertir la ref Bible Parser en ref Aland.
    Private Sub Synopse_Aland_FR(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef pericope_aland As String, ByRef aland_html As String)
        ' The whole corpus is loaded once and passed to every range check below, so the range
        ' checks need no file access of their own.
        Dim source As String = ""
        Call EmplacementDuFichier(24, source)
        Dim srCorpus As New StreamReader(source)
        Dim corpus As String = srCorpus.ReadToEnd
        srCorpus.Close()

        Dim livre_abrev As String = ""
        Call DecodeAbrev(livre, livre_abrev)

        Dim pericope_aland_membre_verset As String = ""
        ' Chapter key used for every match below; for example, an abbreviation "Mat" and chapter
        ' "5" give "Mat 5:".
        Dim livre_chapitre As String = livre_abrev & " " & chapitre & ":"

        Dim present As Boolean = False

        'Chercher dans la Table de Logos.
        Dim source_aland As String = ""
        Call EmplacementDuFichier(646, source_aland)
        Dim sr1 As New StreamReader(source_aland)
        Dim txt1 As String = ""
        Dim tbl() As String
        txt1 = sr1.ReadToEnd()
        sr1.Close()
        ' Each element is one table line; stray line-feed characters left in a line are removed
        ' from the label at the end.
        tbl = txt1.Split(vbCrLf)
        For i = LBound(tbl) To UBound(tbl)
            txt1 = tbl(i)

            'L'entrée existe-t-elle ?
            If InStr(txt1, livre_chapitre & Trim(verset) & " ", CompareMethod.Binary) <> 0 Then
                ' The pericope label is the text before the first "|" of the matching line.
                pericope_aland = Trim(Mid(txt1, 1, InStr(txt1, "|") - 1))

                Exit For

            Else
                'Pointer au début de la péricope
                If InStr(txt1, livre_chapitre, CompareMethod.Binary) <> 0 Then
                    ' Takes the text from the chapter key up to the next "|", which is the verse
                    ' range for this line, and asks the range check whether the requested verse
                    ' falls inside it.
                    pericope_aland_membre_verset = Mid(txt1, InStr(txt1, livre_chapitre, CompareMethod.Binary), txt1.Length)
                    If InStr(pericope_aland_membre_verset, "|") <> 0 Then
                        pericope_aland_membre_verset = Mid(pericope_aland_membre_verset, 1, InStr(pericope_aland_membre_verset, "|") - 1)
                    End If
                    Call VerifSiMonVersetEstDansCeRange(Trim(pericope_aland_membre_verset), livre_chapitre & verset, corpus, present)
                    If present Then
                        pericope_aland = Trim(Mid(txt1, 1, InStr(txt1, "|") - 1))
                        Exit For

                    End If
                End If
            End If
        Next

        ' When no line matches, pericope_aland keeps the value the caller passed and aland_html is
        ' left unchanged.
        If pericope_aland <> "" Then
            pericope_aland = Replace(pericope_aland, vbLf, "")

            aland_html = pericope_aland

        End If


    End Sub


    Private Sub btnSynopseAland_Click(sender As Object, e As EventArgs) Handles btnThemes.Click
        ' Refresh repaints the status label at once, before the file write and worker start below.
        Me.Info.Text = "Thèmes Bibliques"
        Me.Refresh()

        Dim Preferences_reg7 As String = ""
        LectureDesPreferences(28, Preferences_reg7)
        ' The worker only starts when preference 28 holds "#TMN#". The IsBusy test is needed
        ' because RunWorkerAsync throws if the worker is already running.
        If Preferences_reg7 = "#TMN#" Then
            If bgw_TMB.IsBusy <> True Then
                Dim source As String = ""
                Call EmplacementDuFichier(934, source)
                ' Writes the current reference, in the form "book chapter:verse", to the file at
                ' path 934 before the worker starts.
                Call EnregistreCeDocument(Me.cboLivres.Text & " " & Me.txtChapitre.Text & ":" & Me.txtVerset.Text, source)

                ' Start the asynchronous operation.
                bgw_TMB.RunWorkerAsync()

            End If
        End If

    End Sub

    Private Sub SynopseAland(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef trouve As Boolean)
        Dim livre_abrev As String = ""
        Call DecodeAbrev(livre, livre_abrev)

        ' Drives the synopsis form's own search by filling its reference box and calling its click
        ' handler directly, with no real sender or event args.
        frmSynopse.txtRef.Text = livre_abrev & " " & chapitre & ":" & verset
        Call frmSynopse.btnRechercher_Click(Nothing, Nothing)

        ' The label comes from the search run on frmSynopse just above. If the list has no
        ' selection, the label is empty, and InStr with an empty search string returns 1, so an
        ' empty label is not searched for.
        Dim pericope_aland As String = frmSynopse.lstPericopes.Text
        trouve = False

        Dim source As String = ""

        Dim aland_html As String = ""


        Call EmplacementDuFichier(646, source)
        Dim sr1 As New StreamReader(source)
        Dim txt1 As String = ""

        ' Read errors are swallowed; trouve keeps whatever value it had when the error occurred.
        Try
            ' Stops at the first table line that contains the label, so txt1 still holds that line
            ' for the formatting below.
            While sr1.Peek() <> -1
                txt1 = sr1.ReadLine()
                If pericope_aland <> "" AndAlso InStr(txt1, pericope_aland) <> 0 Then
                    trouve = True

                    Exit While
                End If
            End While

        Catch ex As Exception

        End Try
        sr1.Close()


        'S'il existe au moins une entrée pour cette péricope dans la Table de Logos, on met en forme le résultat.
        If trouve Then
            ' The label is shown in blue, and every "|" separator switches the rest of the line to
            ' black text.
            txt1 = "<font color = 'blue'>" & txt1
            txt1 = Replace(txt1, "|", "<font color = 'black'>")
            txt1 = Replace(txt1, "|", "<font color = 'black'>")
            txt1 = Replace(txt1, "|", "")
            txt1 = Replace(txt1, "*", "")
            ' Collapses runs of spaces: four spaces become two after the first Replace, then one
            ' after the next.
            txt1 = Replace(txt1, "   ", " ")
            txt1 = Replace(txt1, "  ", " ")
            txt1 = Replace(txt1, "  ", " ")


            ' The trailing space limits each substitution to abbreviations followed by a space,
            ' such as "Mat 5:3".
            txt1 = Replace(txt1, "Mat ", "Matthieu ")
            txt1 = Replace(txt1, "Mar ", "Marc ")
            txt1 = Replace(txt1, "Luk ", "Luc ")
            txt1 = Replace(txt1, "Joh ", "Jean ")

            ' The whole result becomes one link whose "#*SYNOPSEALAND" target is the marker used
            ' to open the synopsis.
            aland_html = "<a title = 'Cliquez pour ouvrir la Synopse' href = '#*SYNOPSEALAND'>" & txt1 & "</a>"

        Else
            aland_html = "<br>Aucune entrée."

        End If


        Try
            Dim source_FaviconTexte As String = ""
            Call EmplacementDuFichier(238, source_FaviconTexte)


            ' Prepends an "ALA" anchor, an icon linking back to "#menu" (its image path comes from
            ' entry 238), and a bold heading to the result.
            aland_html = "<a name = 'ALA'>" & "<a href = '#menu'><img alt = 'Aland, Synopse des Quatre Evangiles' src='" & source_FaviconTexte & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  Aland, Synopse des Quatre &Eacute;vangiles</font><font face = 'Gentium' size = '3'></b> " & vbCrLf & "<br>" & aland_html

            ' The finished HTML is written to the file at path 647. Any failure while building or
            ' saving it is logged, not raised.
            Call EmplacementDuFichier(647, source)
            Call EnregistreCeDocument(aland_html, source)

        Catch ex As Exception
            Call BP_Log("frmMain.SynopseAland : " & ex.Message.ToString)

        End Try


    End Sub

#End Region


    '#############################
    '###   SOURCE Q
#Region "Source Q"

    'Lecture du documents "source_q.txt"
    'la synchronisation Livre/chapitre/verset ne fonctionne qu'en français.
    Private Sub SourceQ(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef source_q As String)

        ' Skips the whole lookup when the tooltip already mentions "Source Q"; source_q is then
        ' left as passed.
        If InStr(btnInfoContextuelles.ToolTipText, "Source Q") = 0 Then
            Dim source As String = ""
            Call EmplacementDuFichier(24, source)
            Dim srCorpus As New StreamReader(source)
            Dim corpus As String = srCorpus.ReadToEnd
            srCorpus.Close()


            Dim livre_abrev As String = ""
            Dim livre_chapitre As String = ""
            Dim tbl2() As String
            Call DecodeAbrev(livre, livre_abrev)
            livre_chapitre = livre_abrev & " " & chapitre & ":"

            Dim livre_chapitre_verset As String = livre_chapitre & verset

            Dim txt_SourceQ As String = ""
            Call EmplacementDuFichier(655, txt_SourceQ)
            Dim sr2 As New StreamReader(txt_SourceQ)
            Dim txt2 As String = sr2.ReadToEnd
            sr2.Close()
            Dim rows_sourceQ() As String = txt2.Split(vbCrLf)

            'Pour chaque ligne qui contient Reg les deux colonnes.
            Dim row_sourceQ As String = ""
            Dim source_q_abrev As String = ""
            Dim resultat As String = ""
            Dim membre_verset As String = ""
            Dim resultat_source_q As String = ""

            Dim verif_ok As Boolean = False
            For i = LBound(rows_sourceQ) To UBound(rows_sourceQ)
                row_sourceQ = rows_sourceQ(i)

                ' A row is considered only if it mentions the chapter key and contains no "#".
                If InStr(row_sourceQ, livre_chapitre) <> 0 Then
                    If InStr(row_sourceQ, "#") = 0 Then

                        'On récupère tout le reste de la ligne.
                        source_q_abrev = Mid(row_sourceQ, 1, InStr(row_sourceQ, ";") - 1)
                        row_sourceQ = Mid(row_sourceQ, InStr(row_sourceQ, ";") + 1, row_sourceQ.Length)
                        resultat_source_q = Replace(row_sourceQ, ";", " ")

                        'On garde un string des vvs, pour recupérer tout ("0") le contenu de la source Q.
                        tbl2 = row_sourceQ.Split(";")
                        For j = LBound(tbl2) To UBound(tbl2)
                            membre_verset = tbl2(j)

                            ' The first member whose range holds the verse ends both loops through
                            ' the jump to FinRecherche.
                            Call VerifSiMonVersetEstDansCeRange(membre_verset, livre_chapitre_verset, corpus, verif_ok)
                            If verif_ok Then
                                ' Replace changes every occurrence in the joined member list, not
                                ' only the matching member.
                                resultat_source_q = Replace(resultat_source_q, "Mat", "Matthieu")
                                resultat_source_q = Replace(resultat_source_q, "Luk", "Luc")

                                resultat = "Source Q : " & source_q_abrev & " - " & resultat_source_q

                                GoTo FinRecherche
                            End If
                        Next
                    End If
                End If
            Next

FinRecherche:
            ' source_q is only assigned when a match was found.
            If resultat <> "" Then
                source_q = Replace(resultat, vbCrLf, "")
                source_q = Replace(resultat, vbLf, "")

            End If
        End If

    End Sub

#End Region


    '#############################
    '###   ÉVANGILE DE THOMAS
#Region "Evangile de Thomas"

    'Lecture du documents "ev_thomas.txt"
    'la synchronisation Livre/chapitre/verset ne fonctionne qu'en français.
    Private Sub Paralleles_EvThomas(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef ev_thomas As String)

        ' Skips the lookup when the tooltip already mentions "Thomas"; ev_thomas is then left
        ' unchanged.
        If InStr(btnInfoContextuelles.ToolTipText, "Thomas") = 0 Then
            Dim source As String = ""
            Call EmplacementDuFichier(24, source)
            Dim srCorpus As New StreamReader(source)
            Dim corpus As String = srCorpus.ReadToEnd
            srCorpus.Close()

            Dim livre_abrev As String = ""
            Dim livre_chapitre As String = ""
            Dim tbl2() As String

            Call DecodeAbrev(livre, livre_abrev)
            livre_chapitre = livre_abrev & " " & chapitre & ":"

            Dim livre_chapitre_verset As String = livre_chapitre & verset

            Dim txt_thomas As String = ""
            Call EmplacementDuFichier(656, txt_thomas)
            Dim sr2 As New StreamReader(txt_thomas)
            Dim txt2 As String = sr2.ReadToEnd
            sr2.Close()
            Dim rows_thomas() As String = txt2.Split(vbCrLf)

            'Pour chaque ligne qui contient Reg les deux colonnes.
            Dim row_thomas As String = ""
            Dim thomas_abrev As String = ""
            Dim resultat As String = ""
            Dim membre As String = ""
            Dim resultat_thomas As String = ""
            Dim degre_de_parallele As String = ""
            Dim parallele_finfin As String = ""

            Dim verif_ok As Boolean = False
            For i = LBound(rows_thomas) To UBound(rows_thomas)
                row_thomas = rows_thomas(i)

                If InStr(row_thomas, livre_chapitre) <> 0 Then
                    If InStr(row_thomas, "#") = 0 Then

                        'On récupère tout le reste de la ligne.
                        thomas_abrev = Mid(row_thomas, 1, InStr(row_thomas, ":") - 1)
                        row_thomas = Mid(row_thomas, InStr(row_thomas, ":") + 1, row_thomas.Length)

                        tbl2 = row_thomas.Split(",")
                        For j = LBound(tbl2) To UBound(tbl2)
                            membre = tbl2(j)
                            membre = Trim(membre)

                            resultat_thomas = membre

                            Call VerifSiMonVersetEstDansCeRange(membre, livre_chapitre_verset, corpus, verif_ok)
                            ' A member counts when the range check accepts it or when it equals
                            ' the exact "Abrev ch:vs" key.
                            If verif_ok Or membre = livre_chapitre_verset Then
                                resultat_thomas = Replace(resultat_thomas, "Mat", "Matthieu")
                                resultat_thomas = Replace(resultat_thomas, "Luk", "Luc")
                                resultat_thomas = Replace(resultat_thomas, "Joh", "Jean")
                                resultat_thomas = Replace(resultat_thomas, "Mar", "Marc")

                                resultat_thomas = Replace(resultat_thomas, "1Co", "1 Corinthiens")
                                resultat_thomas = Replace(resultat_thomas, "Psa", "Psaumes")

                                'Dictionnaire des abréviations supplémentaires.
                                thomas_abrev = Trim(thomas_abrev)
                                thomas_abrev = Replace(thomas_abrev, vbLf, "")

                                degre_de_parallele = ""
                                ' The grade letter sets the parallel degree. If a label holds
                                ' several letters, the later test wins, so C overrides B and B
                                ' overrides A.
                                If InStr(thomas_abrev, "A") <> 0 Then
                                    degre_de_parallele = " (Parallèle proche)"
                                End If
                                If InStr(thomas_abrev, "B") <> 0 Then
                                    degre_de_parallele = " (Similitude)"
                                End If
                                If InStr(thomas_abrev, "C") <> 0 Then
                                    degre_de_parallele = " (Parallèles multiples)"
                                End If
                                ' The letters are removed so that only the number is shown after
                                ' "§".
                                thomas_abrev = Replace(thomas_abrev, "A", "")
                                thomas_abrev = Replace(thomas_abrev, "B", "")
                                thomas_abrev = Replace(thomas_abrev, "C", "")

                                ' Without C the loop keeps going, so a later matching member
                                ' replaces resultat. The search only ends early for C.
                                resultat = "Parallèle avec l'Evangile de Thomas §" & thomas_abrev & " - " & resultat_thomas & degre_de_parallele

                                If degre_de_parallele = " (Parallèles multiples)" Then
                                    parallele_finfin = thomas_abrev
                                    ' j is reused as a row index starting at the current row.
                                    ' Following rows are appended with " + " for as long as their
                                    ' logion number matches this one; the first row with a
                                    ' different number stops the scan.
                                    j = i
                                    While j < UBound(rows_thomas)
                                        j = j + 1

                                        membre = rows_thomas(j)
                                        If NumeroThomas(membre) = parallele_finfin Then
                                            membre = Trim(Mid(membre, InStr(membre, ":") + 1, membre.Length))
                                            membre = Replace(membre, "Mat", "Matthieu")
                                            membre = Replace(membre, "Luk", "Luc")
                                            membre = Replace(membre, "Joh", "Jean")
                                            membre = Replace(membre, "Mar", "Marc")

                                            membre = Replace(membre, "1Co", "1 Corinthiens")
                                            membre = Replace(membre, "Psa", "Psaumes")

                                            resultat = resultat & " + " & membre
                                        Else
                                            Exit While

                                        End If

                                    End While

                                    GoTo FinRecherche
                                End If
                            End If
                        Next
                    End If
                End If
            Next

FinRecherche:
            If resultat <> "" Then
                ev_thomas = Replace(resultat, vbCrLf, "")
                ev_thomas = Replace(ev_thomas, vbLf, "")
                ' Turns ") +" into " : +" so that the degree parenthesis stays open across the
                ' appended references, and closes it once at the end. For example, "… (Parallèles
                ' multiples) + Luc 6:20" becomes "… (Parallèles multiples : + Luc 6:20)".
                ev_thomas = Replace(ev_thomas, ") +", " : +")
                If InStr(ev_thomas, ")") = 0 Then
                    ev_thomas = ev_thomas & ")"

                End If

            End If
        End If

    End Sub

    'Numéro du logion en tête de ligne, sans les lettres A, B et C.
    Private Function NumeroThomas(ByVal ligne As String) As String
        ' Returns "" for a line without ":". For example, "12C: Luk 6:20" yields "12", so rows
        ' "12C" and "12" compare equal.
        If InStr(ligne, ":") = 0 Then Return ""
        Dim numero As String = Trim(Replace(Mid(ligne, 1, InStr(ligne, ":") - 1), vbLf, ""))
        Return Replace(Replace(Replace(numero, "A", ""), "B", ""), "C", "")
    End Function

#End Region

    Private Sub CreerMis()
        'Sigles utilisés dans le fichier MIS - à inclure dans la préférence 121
        'Remplacer la colonne des codes par la table des abrev de la Bible.

        Dim strLignes As String = ""
        Dim source As String = ""
        Call EmplacementDuFichier(720, source)
        Dim srm As New StreamReader(source)
        Dim ligne As String = ""
        Dim code_mis As String = ""
        Dim chap_vs As String = ""

        Try
            While srm.Peek() <> -1
                ligne = srm.ReadLine()

                ' A line with "@" and without "000" sets the current book code. The code is the
                ' text after the first "-", trimmed, with its first letter in upper case and the
                ' rest in lower case (for example, "GENESE" becomes "Genese").
                If InStr(ligne, "@") <> 0 And InStr(ligne, "000") = 0 Then
                    'Le nom du livre
                    ligne = Mid(ligne, InStr(ligne, "-") + 1, ligne.Length)
                    ligne = Trim(ligne)
                    code_mis = Mid(ligne, 1, 1).ToUpper & Mid(ligne, 2, ligne.Length).ToLower
                End If

                ' A line that starts with a digit and contains ":" is a verse row. Its
                ' chapter:verse runs up to the first space, cut at a tab if one comes earlier, and
                ' the text after the first tab is kept.
                If IsNumeric(Mid(ligne, 1, 1)) And InStr(ligne, ":") <> 0 Then
                    'Le chap:vs
                    chap_vs = Mid(ligne, 1, InStr(ligne, " ") - 1)
                    If InStr(chap_vs, vbTab) <> 0 Then
                        chap_vs = Mid(chap_vs, 1, InStr(chap_vs, vbTab) - 1)
                    End If
                    ligne = code_mis & " " & chap_vs & " " & Mid(ligne, InStr(ligne, vbTab) + 1, ligne.Length)
                    ' Every output row is preceded by a CRLF, so the clipboard text starts with an
                    ' empty line.
                    strLignes = strLignes & vbCrLf & ligne
                End If

            End While
        Catch ex As Exception
            ' Any exception ends the reading loop; the lines collected so far still go to the
            ' clipboard.
            ligne = ligne

        End Try

        srm.Close()

        Clipboard.Clear()
        Clipboard.SetText(strLignes)

    End Sub


    Private Sub Creer_ListeVersets_Babut_ExpressionsIdiomatiques()
        'Dans la table en cours, la colonne "Adyna" contient un gloss.
        Dim source As String = ""
        Dim txt As String = ""
        Dim tbl() As String
        Dim strLignes As String = ""

        Dim abrev_NT As String = ""

        ' ATouNT decides which files are used: paths 754 and 88 with lexicon "grec" for NT books,
        ' and paths 140 and 87 with "hébreu" otherwise.
        Call ATouNT(cboLivres.Text, abrev_NT)

        Dim lex As String = ""

        If abrev_NT = "NT" Then
            Call EmplacementDuFichier(754, source)
            lex = "grec"
        Else
            Call EmplacementDuFichier(140, source)
            lex = "hébreu"
        End If

        Dim sr As New StreamReader(source)
        txt = sr.ReadToEnd
        sr.Close()
        tbl = txt.Split(vbCrLf)

        'RAZ des variables.
        Dim ref_verset As String = ""
        Dim texte_verset As String = ""
        Dim clipboard_strongs As String = ""
        Dim clipboard_ligne As String = ""
        Dim abregees As String = ""
        Dim alphabet_strongs_clipboard() As String = Nothing
        If abrev_NT = "NT" Then
            Call EmplacementDuFichier(88, source)
        Else
            Call EmplacementDuFichier(87, source)
        End If

        Dim sr1 As New StreamReader(source)
        txt = sr1.ReadToEnd
        sr1.Close()

        Dim ligneLog() As String = txt.Split(vbCrLf)
        Dim cellule_contient_mot_idiomatique As Boolean = False
        Dim cellule_idiome As String = ""
        Dim indice As Integer = 0
        Dim extraits As String = ""
        Dim clipboard_uni As String = ""

        For i = LBound(tbl) To UBound(tbl)
            txt = tbl(i)
            ' Processing stops at the first row that is a bare line feed or lacks "@", so rows
            ' after it are ignored.
            If txt = vbLf Or InStr(txt, "@") = 0 Then
                Exit For
            End If

            '-- Récupération des données de base dans la ligne.
            '---------------------------------------------------
            'ref_verset : ne récupère pas encore le dernier chiffre du verset ( 14401).
            ref_verset = Mid(txt, 1, InStr(txt, "-") - 1)
            ' Row format: "reference-code;code;…@verse text". The codes between "-" and "@" are
            ' split on ";".
            texte_verset = Mid(txt, InStr(txt, "@") + 1, txt.Length)
            abregees = Mid(txt, InStr(txt, "-") + 1, txt.Length)
            abregees = Mid(abregees, 1, InStr(abregees, "@") - 1)
            alphabet_strongs_clipboard = abregees.Split(";")

            'Pour chaque mot en grec/hébreux.
            For j = LBound(alphabet_strongs_clipboard) To UBound(alphabet_strongs_clipboard)
                cellule_idiome = alphabet_strongs_clipboard(j)

                ' Each code is converted through Strong_To_Uni for the chosen lexicon, and the
                ' results are joined with "+ ".
                Call Strong_To_Uni(lex, cellule_idiome, extraits)
                If clipboard_uni = "" Then
                    clipboard_uni = extraits
                Else
                    clipboard_uni = clipboard_uni & "+ " & extraits

                End If

            Next

            'Pour chaque ligne de la base BP.
            For j = LBound(ligneLog) To UBound(ligneLog)
                txt = ligneLog(j)

                'Si tous les mots, ou la cellule entière est un idiome :
                For k = LBound(alphabet_strongs_clipboard) To UBound(alphabet_strongs_clipboard)
                    cellule_idiome = alphabet_strongs_clipboard(k)
                    If txt.Contains("<" & cellule_idiome & ">") Then
                        cellule_contient_mot_idiomatique = True
                    Else
                        cellule_contient_mot_idiomatique = False
                        Exit For

                    End If
                Next
                If cellule_contient_mot_idiomatique Then
                    'Si la cellule contient la totalité de l'expression idiomatique :
                    'Référence du verset seule
                    indice = InStr(InStr(txt, ":"), txt, " ")
                    txt = Trim(Mid(txt, 1, indice))
                    clipboard_ligne = txt

                    clipboard_strongs = clipboard_strongs & "|" & clipboard_ligne & "|"
                    clipboard_strongs = Replace(clipboard_strongs, vbLf, "")
                    cellule_contient_mot_idiomatique = False
                    clipboard_ligne = ""


                End If

            Next

            ' Output row: reference;joined lexicon forms;verse text;references of matching lines,
            ' each wrapped in "|".
            strLignes = strLignes & vbCrLf & Trim(ref_verset) & ";" & clipboard_uni & ";" & texte_verset & ";" & Trim(clipboard_strongs)

            ' The per-row accumulators are reset so that the next row starts empty.
            clipboard_uni = ""
            texte_verset = ""
            ref_verset = ""
            clipboard_strongs = ""

        Next i

        'A la fin, on nettoie les occurrences doubles de "|"
        strLignes = Replace(strLignes, "||", "|")
        strLignes = Replace(strLignes, ";|", "|")

        Clipboard.Clear()
        Clipboard.SetText(strLignes)

        MsgBox("Terminé > Copié dans le Presse-Papier")

    End Sub

End Class
