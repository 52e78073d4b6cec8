' Builds reference material for the verse passed in as book, chapter and verse. SynopseAland
' writes an Aland-synopsis HTML fragment to a file, while SourceQ and Paralleles_EvThomas return a
' Source Q line or a Gospel of Thomas line through ByRef strings. The two Creer routines instead
' assemble text from data files and put it on the clipboard. Every file path comes from
' EmplacementDuFichier by numeric key, and book abbreviations come from DecodeAbrev. The Q and
' Thomas lookups share the key format "Abrev chap:" and test ranges with
' VerifSiMonVersetEstDansCeRange against the cross-reference text from key 24.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Runs the synopsis form's search for the verse, then finds the first line of the key 646 file
    ''' that contains the selected pericope text. That line is rendered as HTML with a header and
    ''' saved to the key 647 path, and trouve reports whether a line matched.
    ''' </summary>
    Private Sub SynopseAland(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef trouve As Boolean)

        Dim Reference_PourSynopseAland As String = ""
        Call DecodeAbrev(livre, Reference_PourSynopseAland)


        'VERSET
        frmSynopse.txtRef.Text = Reference_PourSynopseAland & " " & chapitre & ":" & verset
        ' Calls the search button handler directly with Nothing arguments so that frmSynopse fills
        ' lstPericopes. The text of the current list item is then used as the search key.
        Call frmSynopse.btnRechercher_Click(Nothing, Nothing)
        Dim Synopse_AlandPericope As String = frmSynopse.lstPericopes.Text


        'ON REGARDE DANS LA SYNOPSE D'ALAND SI LA PERICOPE EST PRESENTE
        trouve = False
        Dim source_synopse As String = ""
        Dim source_html As String = ""
        Call EmplacementDuFichier(646, source_synopse)

        Dim lecteur As New IO.StreamReader(source_synopse)
        Dim contenu_complet As String = ""
        Try
            Do While lecteur.Peek <> -1
                contenu_complet = lecteur.ReadLine
                ' An empty pericope never matches, so trouve stays False. On a hit, Exit Do keeps
                ' the matched line in contenu_complet for the HTML step.
                If Synopse_AlandPericope <> "" AndAlso InStr(contenu_complet, Synopse_AlandPericope) <> 0 Then
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try

        ' The Catch discards read errors, so the reader is closed and the scan result stands even
        ' after a failure.
        lecteur.Close()

        'on créé l'html
        If trouve = True Then
            'on colore
            contenu_complet = "<font color = 'blue'>" & contenu_complet
            ' Opens the line in blue and turns every "|" separator into a switch to black, so text
            ' before the first pipe shows in blue.
            contenu_complet = Replace(contenu_complet, "|", "<font color = 'black'>")
            contenu_complet = Replace(contenu_complet, "|", "<font color = 'black'>")
            contenu_complet = Replace(contenu_complet, "|", "")


            ' Removes asterisks, then collapses runs of spaces. For example, "a   b" becomes "a b"
            ' through the three-space pass, and two-space runs are halved twice.
            contenu_complet = Replace(contenu_complet, "*", "")
            contenu_complet = Replace(contenu_complet, "   ", " ")
            contenu_complet = Replace(contenu_complet, "  ", " ")
            contenu_complet = Replace(contenu_complet, "  ", " ")

            'minis
            contenu_complet = Replace(contenu_complet, "Mat ", "Matthieu ")
            contenu_complet = Replace(contenu_complet, "Mar ", "Marc ")
            contenu_complet = Replace(contenu_complet, "Luk ", "Luc ")
            contenu_complet = Replace(contenu_complet, "Joh ", "Jean ")

            ' The whole entry becomes one link whose target is '#*SYNOPSEALAND'.
            source_html = "<a title = 'Cliquez pour ouvrir la Synopse' href = '#*SYNOPSEALAND'>" & contenu_complet & "</a>"
        Else
            source_html = "<br>Aucune entrée."
        End If

        'on affiche
        Try
            Dim source_logo As String = ""
            Call EmplacementDuFichier(238, source_logo)
            ' Prepends the header: anchor 'ALA', a logo from key 238 that links to '#menu', and
            ' the title. This happens for both the found and the "Aucune entrée" cases.
            source_html = "<a name = 'ALA'><a href = '#menu'>" & _
                                            "<img alt = 'Aland, Synopse des Quatre Evangiles' src='" & source_logo & "' width='38' height='57' border = '0' />" & _
                                        "</a>" & _
                                        "<b><font size = '4'>  Aland, Synopse des Quatre &Eacute;vangiles</font>" & _
                                        "<font face = 'Gentium' size = '3'></b> " & vbNewLine & "<br>" & _
                                        source_html
            ' source_synopse is reused here to hold the output path from key 647.
            Call EmplacementDuFichier(647, source_synopse)
            Call EnregistreCeDocument(source_html, source_synopse)
        Catch ex As Exception
            ' Failures while building or saving are only logged, so the caller gets no error and
            ' trouve is not changed.
            BP_Log("frmMain.SynopseAland : " & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Scans the Source Q file (key 655) for a line that covers the verse and returns "Source Q :
    ''' label - ranges" in source_q. Returns at once when the contextual-info button tooltip already
    ''' mentions Source Q.
    ''' </summary>
    Private Sub SourceQ(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef source_q As String)

        With btnInfoContextuelles
            If InStr(.ToolTipText, "Source Q") <> 0 Then
                Exit Sub
            End If
        End With

        Dim source As String = ""
        Call EmplacementDuFichier(24, source)
        Dim lecteur As New IO.StreamReader(source)
        ' The cross-reference text is read in full and passed to every range check.
        Dim references_croisees As String = lecteur.ReadToEnd
        lecteur.Close()

        Dim Reference_PourSrQ As String = ""
        Dim source_thomas() As String = Nothing
        Dim abrev As String = ""
        Call DecodeAbrev(livre, abrev)
        ' For book "Mat", chapter "5" and verse "3", this gives the prefix "Mat 5:" used to filter
        ' lines and "Mat 5:3" used for the range test.
        Reference_PourSrQ = abrev & " " & chapitre & ":"
        Dim Reference_Verset_PourSrQ As String = Reference_PourSrQ & verset


        'on consulte la base de données
        Dim source_q_PourSr As String = ""
        Call EmplacementDuFichier(655, source_q_PourSr)
        Dim lecteur_q As New IO.StreamReader(source_q_PourSr)
        Dim base_q As String = lecteur_q.ReadToEnd
        lecteur_q.Close()
        ' Splitting on CR alone leaves a leading LF on every line after the first. Line feeds are
        ' stripped later.
        Dim tableau_de_versets_q() As String = base_q.Split(Chr(13))
        Dim ligne_q As String = ""
        Dim abrev_q As String = ""
        Dim vers_q As String = ""
        Dim ligne_destination As String = ""
        Dim ResultatQ As String = ""
        Dim trouve As Boolean = False

        For n = LBound(tableau_de_versets_q) To UBound(tableau_de_versets_q)
            ligne_q = tableau_de_versets_q(n)
            ' Lines are filtered by the chapter prefix, and lines containing "#" are skipped.
            If InStr(ligne_q, Reference_PourSrQ) <> 0 Then
                If InStr(ligne_q, "#") = 0 Then

                    'on décode et on extrait
                    abrev_q = Mid(ligne_q, 1, InStr(ligne_q, ";") - 1)
                    ligne_q = Mid(ligne_q, InStr(ligne_q, ";") + 1, ligne_q.Length)

                    ' The same ranges, separated by spaces, form the displayed part of the result.
                    ligne_destination = Replace(ligne_q, ";", " ")

                    source_thomas = ligne_q.Split(Chr(59))
                    For i = LBound(source_thomas) To UBound(source_thomas)
                        vers_q = source_thomas(i)
                        'test pour voir si le verset est dans ce range
                        Call VerifSiMonVersetEstDansCeRange(vers_q, Reference_Verset_PourSrQ, references_croisees, trouve)
                        If trouve = True Then

                            'on créé
                            ligne_destination = Replace(ligne_destination, "Mat", "Matthieu")
                            ligne_destination = Replace(ligne_destination, "Luk", "Luc")
                            ' For example, label "12" with ranges "Mat 5:3 Luk 6:20" gives "Source
                            ' Q : 12 - Matthieu 5:3 Luc 6:20".
                            ResultatQ = "Source Q : " & abrev_q & " - " & ligne_destination
                            Exit For

                        End If
                    Next

                    If trouve = True Then Exit For

                End If
            End If
        Next


        'on créé la source pour plus bas
        If ResultatQ <> "" Then

            ' When no range matched, source_q is not assigned and the caller's value remains.
            source_q = Replace(ResultatQ, vbNewLine, "")
            source_q = Replace(ResultatQ, vbLf, "")
        End If

    End Sub

    ''' <summary>
    ''' Scans the Thomas parallels file (key 656) for a reference matching the verse and returns a
    ''' "Parallèle avec l'Evangile de Thomas §…" line in ev_thomas. Returns early if the tooltip
    ''' already mentions Thomas.
    ''' </summary>
    Private Sub Paralleles_EvThomas(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef ev_thomas As String)

        With btnInfoContextuelles
            If InStr(.ToolTipText, "Thomas") <> 0 Then
                Exit Sub
            End If
        End With

        Dim source As String = ""
        Call EmplacementDuFichier(24, source)
        Dim lecteur As New IO.StreamReader(source)
        Dim references_croisees As String = lecteur.ReadToEnd
        lecteur.Close()

        Dim Reference_PourSrT As String = ""
        Dim source_thomas() As String = Nothing
        Dim abrev As String = ""
        Call DecodeAbrev(livre, abrev)
        Reference_PourSrT = abrev & " " & chapitre & ":"
        Dim Reference_Verset_SourceThomas As String = Reference_PourSrT & verset


        'on consulte la base de données
        Dim source_thomas_PourSr As String = ""
        Call EmplacementDuFichier(656, source_thomas_PourSr)
        Dim lecteur_thomas As New IO.StreamReader(source_thomas_PourSr)
        Dim base_thomas As String = lecteur_thomas.ReadToEnd
        lecteur_thomas.Close()
        Dim tableau_de_versets_thomas() As String = base_thomas.Split(Chr(13))
        Dim ligne_thomas As String = ""
        Dim abrev_thomas As String = ""
        Dim vers_thomas As String = ""
        Dim ligne_origine As String = ""
        Dim ligne_destination As String = ""
        Dim type_de_parallele As String = ""
        Dim ResultatThomas As String = ""
        Dim trouve As Boolean = False

        For n = LBound(tableau_de_versets_thomas) To UBound(tableau_de_versets_thomas)
            ligne_thomas = tableau_de_versets_thomas(n)
            If InStr(ligne_thomas, Reference_PourSrT) <> 0 Then
                If InStr(ligne_thomas, "#") = 0 Then

                    'on décode et on extrait
                    abrev_thomas = Mid(ligne_thomas, 1, InStr(ligne_thomas, ":") - 1)
                    ligne_thomas = Mid(ligne_thomas, InStr(ligne_thomas, ":") + 1, ligne_thomas.Length)

                    source_thomas = ligne_thomas.Split(Chr(44))
                    For i = LBound(source_thomas) To UBound(source_thomas)
                        vers_thomas = source_thomas(i)
                        vers_thomas = Trim(vers_thomas)
                        ligne_destination = vers_thomas

                        'test pour voir si le verset est dans ce range
                        Call VerifSiMonVersetEstDansCeRange(vers_thomas, Reference_Verset_SourceThomas, references_croisees, trouve)
                        ' A reference counts if the range check sets trouve or if it equals the
                        ' full verse reference exactly.
                        If trouve = True Or vers_thomas = Reference_Verset_SourceThomas Then

                            'on créé
                            ligne_destination = Replace(ligne_destination, "Mat", "Matthieu")
                            ligne_destination = Replace(ligne_destination, "Luk", "Luc")
                            ligne_destination = Replace(ligne_destination, "Joh", "Jean")
                            ligne_destination = Replace(ligne_destination, "Mar", "Marc")
                            ligne_destination = Replace(ligne_destination, "1Co", "1 Corinthiens")
                            ligne_destination = Replace(ligne_destination, "Psa", "Psaumes")

                            abrev_thomas = Trim(abrev_thomas)
                            abrev_thomas = Replace(abrev_thomas, vbLf, "")
                            type_de_parallele = ""
                            ' The tests run A, then B, then C, so a label carrying several letters
                            ' takes the last matching type.
                            If InStr(abrev_thomas, "A") <> 0 Then type_de_parallele = " (Parallèle proche)"
                            If InStr(abrev_thomas, "B") <> 0 Then type_de_parallele = " (Similitude)"
                            If InStr(abrev_thomas, "C") <> 0 Then type_de_parallele = " (Parallèles multiples)"

                            ' Removing the letters leaves the paragraph number, so "12C" gives
                            ' §12.
                            abrev_thomas = Replace(abrev_thomas, "A", "")
                            abrev_thomas = Replace(abrev_thomas, "B", "")
                            abrev_thomas = Replace(abrev_thomas, "C", "")

                            ' Example result: "Parallèle avec l'Evangile de Thomas §12 - Matthieu
                            ' 5:3 (Similitude)". For A or B matches the loops continue, so a later
                            ' matching reference or line replaces this result.
                            ResultatThomas = "Parallèle avec l'Evangile de Thomas §" & abrev_thomas & " - " & ligne_destination & type_de_parallele
                            If type_de_parallele = " (Parallèles multiples)" Then
                                ' For multiple parallels, the raw label of line n, letters
                                ' included, is used to recognise the continuation line.
                                ligne_origine = Trim(Replace(Mid(tableau_de_versets_thomas(n), 1, InStr(tableau_de_versets_thomas(n), ":") - 1), vbLf, ""))
                                i = n
                                Do While True

                                    ' Because i becomes n+1 after the first pass, this loop
                                    ' appends at most the single next line, and only when that
                                    ' line carries the same label.
                                    If i = n + 1 Or n + 1 > UBound(tableau_de_versets_thomas) Then Exit Do

                                    i = n + 1
                                    ligne_thomas = tableau_de_versets_thomas(i)
                                    If InStr(ligne_thomas, ligne_origine) = 0 Then Exit Do
                                    ligne_thomas = Trim(Mid(ligne_thomas, InStr(ligne_thomas, ":") + 1, ligne_thomas.Length))
                                    ligne_thomas = Replace(ligne_thomas, "Mat", "Matthieu")
                                    ligne_thomas = Replace(ligne_thomas, "Luk", "Luc")
                                    ligne_thomas = Replace(ligne_thomas, "Joh", "Jean")
                                    ligne_thomas = Replace(ligne_thomas, "Mar", "Marc")
                                    ligne_thomas = Replace(ligne_thomas, "1Co", "1 Corinthiens")
                                    ligne_thomas = Replace(ligne_thomas, "Psa", "Psaumes")

                                    ResultatThomas = ResultatThomas & " + " & ligne_thomas
                                Loop
                                Exit For
                            End If

                        End If
                    Next

                    ' Only a multiple-parallel match stops the outer scan.
                    If type_de_parallele = " (Parallèles multiples)" Then Exit For

                End If
            End If
        Next


        'on créé la source pour plus bas
        If ResultatThomas <> "" Then

            ' Line feeds are stripped, and ") +" becomes " : +" so the type bracket encloses the
            ' appended references. For example, "(Parallèles multiples) + Luc 6:20" becomes
            ' "(Parallèles multiples : + Luc 6:20)", and the missing ")" is appended at the end.
            ev_thomas = Replace(ResultatThomas, vbNewLine, "")
            ev_thomas = Replace(ev_thomas, vbLf, "")
            ev_thomas = Replace(ev_thomas, ") +", " : +")
            If InStr(ev_thomas, ")") = 0 Then ev_thomas = ev_thomas & ")"

        End If

    End Sub

    ''' <summary>
    ''' Converts the key 720 text into lines of the form "Book chap:verse text" and copies the
    ''' result to the clipboard.
    ''' </summary>
    Private Sub CreerMis()
        Dim Chemin_db_fr As String = ""
        Call EmplacementDuFichier(720, Chemin_db_fr)
        Dim lecteur As New IO.StreamReader(Chemin_db_fr)
        Dim source_lue As String = ""
        Dim source_en_retour As String = ""
        Dim abrev_max_3 As String = ""
        Dim ligne As String = ""
        Try
            Do While lecteur.Peek <> -1
                source_lue = lecteur.ReadLine
                ' Lines with "@" and without "000" are book headers. The book name is the text
                ' after the first "-".
                If InStr(source_lue, "@") <> 0 And InStr(source_lue, "000") = 0 Then
                    'on récupère le nom du livre
                    source_lue = Mid(source_lue, InStr(source_lue, "-") + 1, source_lue.Length)
                    source_lue = Trim(source_lue)
                    ' Capitalises only the first letter, so "JEAN" becomes "Jean".
                    abrev_max_3 = Mid(source_lue, 1, 1).ToUpper & Mid(source_lue, 2, source_lue.Length).ToLower
                End If
                ' Lines that start with a digit and contain ":" are verses, and they use the last
                ' header name seen.
                If IsNumeric(Mid(source_lue, 1, 1)) = True And InStr(source_lue, ":") <> 0 Then
                    'on nettoie et on crée la référence
                    ligne = Mid(source_lue, 1, InStr(source_lue, " ") - 1)
                    If InStr(ligne, Chr(9)) <> 0 Then
                        ligne = Mid(ligne, 1, InStr(ligne, Chr(9)) - 1)
                    End If
                    source_lue = abrev_max_3 & " " & ligne & " " & Mid(source_lue, InStr(source_lue, Chr(9)) + 1, source_lue.Length)

                    'on ajoute
                    source_en_retour &= vbNewLine & source_lue
                End If
            Loop
        Catch ex As Exception
            BP_Log("frmMain.CreerMis : " & ex.Message)
            ' A read error stops the scan, but whatever was gathered so far is still copied.
            MsgBox("Lecture interrompue : " & ex.Message)
        End Try
        lecteur.Close()

        Clipboard.Clear()

        Clipboard.SetText(source_en_retour)

    End Sub

    ''' <summary>
    ''' For each expression line in the Greek (key 754) or Hebrew (key 140) source, the routine
    ''' translates its Strong numbers. It then lists every verse in the Strong-tagged text (key 88
    ''' or 87) that contains all of those numbers, and copies the table to the clipboard.
    ''' </summary>
    Private Sub Creer_ListeVersets_Babut_ExpressionsIdiomatiques()
        Dim source_cible As String = ""
        Dim base_cible As String = ""
        Dim lignes() As String = Nothing
        Dim resultat_Final As String = ""
        Dim texte_du_verset As String = ""


        'on détermine ANCIEN OU NOUVEAU TESTAMENT
        Dim ANCIEN_OU_NOUVEAU_TESTAMENT As String = ""
        Dim VersionStrongChoisie As String = ""
        ' The testament is decided from the book currently shown in cboLivres. It sets both the
        ' source files and the language passed to Strong_To_Uni.
        Call ATouNT(cboLivres.Text, ANCIEN_OU_NOUVEAU_TESTAMENT)
        If ANCIEN_OU_NOUVEAU_TESTAMENT = "NT" Then
            EmplacementDuFichier(754, source_cible)
            VersionStrongChoisie = "grec"
        Else
            EmplacementDuFichier(140, source_cible)
            VersionStrongChoisie = "hébreu"
        End If


        'on consulte la source ou se trouve l'expression
        Dim lecteur_base_cible As New IO.StreamReader(source_cible)
        base_cible = lecteur_base_cible.ReadToEnd
        lecteur_base_cible.Close()


        'on procéde par terme
        lignes = base_cible.Split(Chr(13))
        Dim relevé As String = ""

        Dim ChercherLaTraduction_Strong As String = ""
        Dim referencescomplete_de_la_ligne_en_cours_de_traitement_dans_le_DictionnaireGrec As String = ""
        Dim nbrSaut As Integer = Nothing
        Dim referencescomplete As String = ""
        Dim Traduction As String = ""
        Dim LigneDuVerset1 As String = ""

        ' source_cible is reused here for the Strong-tagged verse text.
        If ANCIEN_OU_NOUVEAU_TESTAMENT = "NT" Then
            Call EmplacementDuFichier(88, source_cible)
        Else
            Call EmplacementDuFichier(87, source_cible)
        End If

        Dim lecteur As New IO.StreamReader(source_cible)
        Dim cible As String = lecteur.ReadToEnd
        lecteur.Close()
        Dim lignes2() As String = cible.Split(Chr(13))

        Dim expression_ainsi As Boolean = False
        Dim strong_actuel As String = ""
        Dim strongs() As String = Nothing


        For i = LBound(lignes) To UBound(lignes)
            cible = lignes(i)
            ' Processing stops completely at the first line that is just LF, such as the empty
            ' piece after a final CRLF, or at the first line without "@".
            If cible = vbLf Or InStr(cible, "@") = 0 Then Exit For

            'on extrait les infos
            referencescomplete_de_la_ligne_en_cours_de_traitement_dans_le_DictionnaireGrec = Mid(cible, 1, InStr(cible, "-") - 1)
            texte_du_verset = Mid(cible, InStr(cible, "@") + 1, cible.Length)
            LigneDuVerset1 = Mid(cible, InStr(cible, "-") + 1, cible.Length)
            LigneDuVerset1 = Mid(LigneDuVerset1, 1, InStr(LigneDuVerset1, "@") - 1)
            'la traduction 
            strongs = LigneDuVerset1.Split(Chr(59))
            For j = LBound(strongs) To UBound(strongs)
                strong_actuel = strongs(j)
                ' Translations are joined with "+ ", so two Strong numbers give "a+ b".
                Call Strong_To_Uni(VersionStrongChoisie, strong_actuel, ChercherLaTraduction_Strong)
                If Traduction = "" Then
                    Traduction = ChercherLaTraduction_Strong
                Else
                    Traduction &= "+ " & ChercherLaTraduction_Strong
                End If
            Next

            For n = LBound(lignes2) To UBound(lignes2)
                cible = lignes2(n)
                ' A verse line matches only if it contains "<n>" for every Strong number in the
                ' list. The first missing number rejects the line.
                For m = LBound(strongs) To UBound(strongs)
                    strong_actuel = strongs(m)

                    'on chreche le strong dans la db strong traduit
                    If cible.Contains("<" & strong_actuel & ">") = True Then
                        expression_ainsi = True
                    Else
                        expression_ainsi = False
                        Exit For
                    End If
                Next

                If expression_ainsi = True Then

                    'on extrait la "reference complete" du verset
                    nbrSaut = InStr(InStr(cible, ":"), cible, " ")
                    cible = Trim(Mid(cible, 1, nbrSaut))
                    referencescomplete = cible

                    'on adjoute le verset
                    relevé &= "|" & referencescomplete & "|"
                    relevé = Replace(relevé, vbLf, "")
                    expression_ainsi = False
                    referencescomplete = ""
                End If

            Next

            ' Each output row is reference;translation;text;matches. The accumulators are reset
            ' afterwards so that rows do not mix.
            resultat_Final &= vbNewLine & Trim(referencescomplete_de_la_ligne_en_cours_de_traitement_dans_le_DictionnaireGrec) & _
                                        ";" & Traduction & _
                                        ";" & texte_du_verset & _
                                        ";" & Trim(relevé)
            Traduction = ""
            texte_du_verset = ""
            referencescomplete_de_la_ligne_en_cours_de_traitement_dans_le_DictionnaireGrec = ""
            relevé = ""
        Next

        ' Doubled pipes are merged and the ';' before the list is dropped. For example, ";|Mat
        ' 5:3||Luc 6:20|" becomes "|Mat 5:3|Luc 6:20|".
        resultat_Final = Replace(resultat_Final, "||", "|")
        resultat_Final = Replace(resultat_Final, ";|", "|")

        Clipboard.Clear()

        Clipboard.SetText(resultat_Final)

        MsgBox("Terminé > Copié dans le Presse-Papier")

    End Sub

End Class
