' Builds HTML fragments for a verse reference: commentary text from Alford and Godet, and
' bibliography lists of the works a user has on disk. Source and output paths come from
' EmplacementDuFichier by number, and each finished fragment is written with EnregistreCeDocument.
' In the commentary files, lines containing "@" are headings, and the text lines up to the next
' heading belong to that heading. Ajouter_CommentairesSpecialises_Threading depends on
' Ajouter_Bibli_Serie_Threading having written its list to the file numbered 171, which it then
' reads back. Ajouter_Bibli_Serie_Threading asks EmplacementBibliotheque_Threading where each
' listed work is stored.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Alford fragment for mot, which is read as three book letters, a space, then
    ''' chapter:verse. Three heading kinds fill three buffers: the chapter heading fills
    ''' Passage_complet, the exact verse heading fills presence_entree, and range headings that
    ''' cover the verse fill Ligneencours2.
    ''' </summary>
    Private Sub Ajouter_Alford2_Threading(ByVal mot As String)
        Dim cheminAlford As String = ""
        EmplacementDuFichier(723, cheminAlford)
        Dim LigneDuFichier As String = ""
        Dim livre As String = ""
        ' For mot "Mat 5:3", abrev2 starts as "Mat". After DecodeAbrev and LivresFRtoEN it holds
        ' some form X, which gives reference_passage "@X 5", reference_chapitre "@X 5:3",
        ' reference_verset "@X 5:" and, in the end, mot "5".
        Dim abrev2 As String = Mid(mot, 1, 3)
        DecodeAbrev(livre, abrev2)
        Dim EN As String = ""
        LivresFRtoEN(livre, abrev2)
        ' EN keeps the form returned by LivresFRtoEN, so the range branch can later swap it for
        ' the form that DecodeAbrev returns.
        EN = abrev2
        Dim reference_passage As String = "@" & abrev2 + Mid(mot, 4, mot.Length)
        ' Cuts just before the ":" to leave the chapter heading only, e.g. "@X 5:3" becomes "@X
        ' 5".
        reference_passage = Mid(reference_passage, 1, InStr(reference_passage, ":") - 1)
        Dim Passage_complet As String = ""
        Dim reference_chapitre As String = "@" + abrev2 + Mid(mot, 4, mot.Length)
        Dim reference_chapitre_b As String = reference_chapitre
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim reference_verset As String = "@" & abrev2 + " " + mot & ":"
        Dim presence_entree_generale As String = ""
        Dim presence_entree As String = ""
        Dim SR_Alford2 As String = ""
        EmplacementDuFichier(24, SR_Alford2)
        ' File 24 is read whole once here, and the same text goes to every range check instead of
        ' reopening the file for each heading.
        Dim SR_Alford7 As New StreamReader(SR_Alford2)
        Dim SR_Alford8 As String = SR_Alford7.ReadToEnd
        SR_Alford7.Close()
        Dim SR_Alford As New StreamReader(cheminAlford)

        Dim bb_prime As Boolean = False
        Dim Ligneencours As String = "" : Dim Ligneencours2 As String = ""
        Dim ligneEnAttente As String = ""
        Try
            ' The loop also runs while a heading is pending, so a heading that was the last line
            ' read is still tested after the reader is exhausted.
            While SR_Alford.Peek <> -1 Or ligneEnAttente <> ""
                If ligneEnAttente <> "" Then
                    LigneDuFichier = ligneEnAttente
                    ligneEnAttente = ""
                Else
                    LigneDuFichier = SR_Alford.ReadLine
                End If
                ' The pending heading was stored untrimmed, so it is trimmed here like any freshly
                ' read line.
                LigneDuFichier = Trim(LigneDuFichier)

                If LigneDuFichier = reference_passage Then
                    Do
                        LigneDuFichier = SR_Alford.ReadLine
                        If LigneDuFichier Is Nothing Then Exit Do
                        ' The heading that ends a block is kept in ligneEnAttente and tested again
                        ' by the outer loop.
                        If InStr(LigneDuFichier, "@") <> 0 Then ligneEnAttente = LigneDuFichier : Exit Do
                        LigneDuFichier = Trim(LigneDuFichier)
                        If LigneDuFichier <> "" Then
                            If LigneDuFichier <> "" Then
                                Passage_complet &= vbCrLf + LigneDuFichier
                            End If
                        End If
                    Loop
                ElseIf LigneDuFichier = reference_chapitre_b Then
                    Do
                        LigneDuFichier = SR_Alford.ReadLine
                        ' Lines that repeat the verse heading are skipped rather than ending the
                        ' block. Another heading ends it and is tested again by the outer loop.
                        If LigneDuFichier Is Nothing Then Exit Do
                        ' Lines that ContientVerset matches against the verse heading are neither
                        ' collected nor treated as block ends.
                        If Not ContientVerset(LigneDuFichier, reference_chapitre_b) Then
                            If InStr(LigneDuFichier, "@") <> 0 Then ligneEnAttente = LigneDuFichier : Exit Do

                            LigneDuFichier = Trim(LigneDuFichier)
                            If LigneDuFichier <> "" Then


                                If InStr(LigneDuFichier, "]") <> 0 Then LigneDuFichier = "<b><font color = 'green'>" & LigneDuFichier
                                presence_entree &= vbCrLf + LigneDuFichier + "</b><font color = 'black'>"

                            End If
                        End If
                    Loop

                ElseIf InStr(LigneDuFichier, reference_verset) <> 0 And InStr(LigneDuFichier, "-") <> 0 Then
                    ' Reached by lines that contain "@X 5:" and a dash, such as a range heading
                    ' "@X 5:1-12". The exact chapter and verse headings were already caught by the
                    ' branches above.
                    LigneDuFichier = Replace(LigneDuFichier, "@", "")
                    Ligneencours = Replace(reference_chapitre, "@", "")
                    ' abrev2 is cleared and refilled by DecodeAbrev from livre. The EN form is then
                    ' replaced in both strings, so the heading and the current reference reach the
                    ' range check with the same book form.
                    abrev2 = ""
                    DecodeAbrev(livre, abrev2)
                    LigneDuFichier = Replace(LigneDuFichier, EN, abrev2)
                    Ligneencours = Replace(Ligneencours, EN, abrev2)

                    ' The range check receives both strings with the same book form plus the
                    ' file-24 text, and sets bb_prime. bb_prime decides whether the block under
                    ' this heading is collected.
                    VerifSiMonVersetEstDansCeRange(LigneDuFichier, Ligneencours, SR_Alford8, bb_prime)
                    If bb_prime = True Then

                        Do

                            ' Collected the same way as the verse block, but into Ligneencours2
                            ' and with no ContientVerset filter.
                            LigneDuFichier = SR_Alford.ReadLine
                            If LigneDuFichier Is Nothing Then Exit Do
                            If InStr(LigneDuFichier, "@") <> 0 Then ligneEnAttente = LigneDuFichier : Exit Do
                            LigneDuFichier = Trim(LigneDuFichier)
                            If LigneDuFichier <> "" Then


                                If InStr(LigneDuFichier, "]") <> 0 Then LigneDuFichier = "<b><font color = 'green'>" & LigneDuFichier
                                Ligneencours2 &= vbCrLf + LigneDuFichier + "</b><font color = 'black'>"

                            End If
                        Loop

                    End If

                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)
        End Try
        SR_Alford.Close()

        If Passage_complet <> "" Then
            ' Drops the leading "@", so "@X 5" becomes "X 5".
            reference_passage = Mid(reference_passage, 2, reference_passage.Length)
            ' Drops the leading "@" and puts a green heading with two em dashes (&#8212;) in front
            ' of the chapter text.
            Passage_complet = "<b><br><font color = 'green'>&#8212;&#8212;" & reference_passage + "</b><br><font color = 'black'>" + Passage_complet
        End If

        If presence_entree <> "" Then
            ' reference_chapitre_b still equals reference_chapitre here, so the length passed to
            ' Mid covers the whole heading after the "@".
            reference_chapitre_b = "<b><font color = 'green'>&#8212;&#8212;" & Mid(reference_chapitre, 2, reference_chapitre_b.Length) & "<font color = 'black'></b>"
            presence_entree = reference_chapitre_b & presence_entree

            If Passage_complet <> "" Then
                ' The chapter-level text follows the verse entry, or stands alone. Matching range
                ' entries are added after both.
                presence_entree &= "<br>" & Passage_complet
            End If

        Else
            ' With no exact verse entry, the chapter text, or an empty string, becomes the whole
            ' body.
            presence_entree = Passage_complet
        End If

        ' Range blocks always go last, even when neither the verse nor the chapter produced text.
        presence_entree += Ligneencours2


        If presence_entree <> "" Then
            presence_entree_generale = "x"

            Try


                presence_entree = Replace(presence_entree, "*", "")
                ' Closes the bold and restores black after each bracket, e.g. "<b><font color =
                ' 'green'>v. 3]" then reads "...v. 3]</b><font color = 'black'>".
                presence_entree = Replace(presence_entree, "]", "]</b><font color = 'black'>")

                If InStr(presence_entree, "@") <> 0 Then
                    ' Keeps InStr−3 characters, so the vbCrLf that precedes the "@" is dropped
                    ' along with everything from the "@" on. With "@" at position 40, 37
                    ' characters remain.
                    presence_entree = Mid(presence_entree, 1, InStr(presence_entree, "@") - 3)
                End If
                ' Collected lines were joined with vbCrLf, so each join also gets an HTML line
                ' break.
                presence_entree = Replace(presence_entree, vbCrLf, vbCrLf + "<br>")
                presence_entree = Replace(presence_entree, "(", "(<font color = 'blue'>")
                presence_entree = Replace(presence_entree, ")", "<font color = 'black'>)")
                presence_entree = Trim(presence_entree)

                ' Underscores in the source text are shown as spaces.
                presence_entree = Replace(presence_entree, "_", " ")

            Catch : End Try
        Else : presence_entree_generale = ""
        End If

        Dim chemin_Image As String = ""
        Try
            EmplacementDuFichier(345, chemin_Image)
            Dim commentaire_general As String = "<a name = 'ALF'><a href = '#menu'><img alt = 'Alford, The Greek Testament' src='" & chemin_Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alford, The Greek Testament</font><font face = 'Gentium' size = '3'></b> "
            ' The placeholder replaces the body but still sits under the Alford header built
            ' above.
            If presence_entree_generale = "" Then presence_entree = "<br>Aucune entrée."
            presence_entree = commentaire_general + "<br><font face= 'Gentium' size = '3'>" & presence_entree & "</b><font color = 'black'>"

            Dim fichier1 As String = ""
            ' Any exception from Scripturize_Threading is swallowed, so the fragment is still
            ' saved.
            Try : Scripturize_Threading(presence_entree)
            Catch : End Try


            EmplacementDuFichier(344, fichier1)
            ' Written to the file numbered 344.
            EnregistreCeDocument(presence_entree, fichier1)
        Catch ex As Exception : BP_Log("frmMain.Ajouter_Alford2_Threading : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try



    End Sub

    ''' <summary>
    ''' Builds the Godet fragment for mot, a book reference ending in chapter:verse. Text is
    ''' collected under the exact heading "@"+mot and under every heading that starts a range at
    ''' this verse. Verse markers in the text are highlighted, and the result is saved to file 550.
    ''' </summary>
    Private Sub Ajouter_Godet_Commentaires_Threading(ByVal mot As String)
        Dim cheminGodet As String = ""
        ' Everything after the ":" is the verse, e.g. "Jn 3:16" gives "16".
        Dim verset As String = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        EmplacementDuFichier(549, cheminGodet)
        Dim SR_Godet As New StreamReader(cheminGodet)
        Dim LigneDuFichier As String = ""
        Dim reference_verset As String = "@" & mot
        ' Matches range headings that start at this verse, e.g. "@Jn 3:16-18". "@Jn 3:1-" does not
        ' occur inside "@Jn 3:16-".
        Dim reference_verset_suivant As String = "@" & mot & "-"
        Dim presence_entree As String = ""
        Dim Passage_complet As String = ""
        Dim presence_entree_generale As String = ""
        Dim ref_Will = ""
        Dim reference_Ver = ""
        Dim reference_Will = ""
        Dim trouve As Boolean = False

        ' For verse 16, the strings "Vv. 16." and "Ver. 16." are the ones coloured green below.
        ref_Will = "Vv. " + verset + "."
        reference_Ver = "Ver. " + verset + "."
        reference_Will = "Vv. " + verset + ","

        Try
            While SR_Godet.Peek <> -1
                LigneDuFichier = SR_Godet.ReadLine
                ' The heading that ended the inner block is still in LigneDuFichier and is
                ' retested here, so consecutive matching headings are all collected. At end of
                ' file, Nothing compares equal to no heading and InStr returns 0, which ends this
                ' loop.
                Do While LigneDuFichier = reference_verset Or InStr(LigneDuFichier, reference_verset_suivant) <> 0
                    trouve = True
                    Do
                        LigneDuFichier = SR_Godet.ReadLine
                        ' End of file or any heading ends the block. Lines are not trimmed here.
                        If LigneDuFichier Is Nothing OrElse InStr(LigneDuFichier, "@") <> 0 Then Exit Do
                        LigneDuFichier = Replace(LigneDuFichier, ref_Will, "<font color = 'green'>" & ref_Will & "<font color = 'black'>")
                        LigneDuFichier = Replace(LigneDuFichier, reference_Ver, "<font color = 'green'>" & reference_Ver & "<font color = 'black'>")
                        ' Text gathers in presence_entree_generale. presence_entree is only used
                        ' as the found marker.
                        presence_entree_generale &= "<br>" + vbCrLf + LigneDuFichier

                    Loop
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)
        End Try

        SR_Godet.Close()
        Passage_complet = presence_entree_generale
        Passage_complet = Replace(Passage_complet, "_", " ")
        If Passage_complet <> "" Then
            presence_entree = "x"
            Try

                Passage_complet = Replace(Passage_complet, "]", "]<font color = 'black'>")
                If InStr(Passage_complet, "@") <> 0 Then
                    ' Same cut as in the Alford method: the "@" and the vbCrLf before it are
                    ' dropped along with everything after them.
                    Passage_complet = Mid(Passage_complet, 1, InStr(Passage_complet, "@") - 3)
                End If
                Passage_complet = Replace(Passage_complet, vbCrLf, vbCrLf + "<br>")
                Passage_complet = Replace(Passage_complet, "(", "(<font color = 'blue'>")
                Passage_complet = Replace(Passage_complet, ")", "<font color = 'black'>)")
                Passage_complet = Trim(Passage_complet)
            Catch : End Try
        Else : presence_entree = ""
        End If

        Dim chemin_Image As String = ""
        Try
            EmplacementDuFichier(551, chemin_Image)
            Dim commentaire_general As String = "<a name = 'GCZ'><a href = '#menu'><img alt = 'Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)' src='" & chemin_Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)</font><font face = 'Gentium' size = '3'></b> "
            ' The placeholder is used both when the text is empty and, below, when no heading
            ' matched.
            If presence_entree = "" Then Passage_complet = "<br>Aucune entrée."
            ' trouve stays False when no heading matched at all, and the placeholder replaces the
            ' text.
            If trouve = False Then Passage_complet = "<br>Aucune entrée."
            Passage_complet = commentaire_general + "<br><font face= 'Gentium' size = '3'>" & Passage_complet
            Dim fichier1 As String = ""
            Try : Scripturize_Threading(Passage_complet)
            Catch : End Try

            ' The header and body are saved to the file numbered 550.
            EmplacementDuFichier(550, fichier1)

            EnregistreCeDocument(Passage_complet, fichier1)
        Catch ex As Exception : BP_Log("frmMain.Ajouter_Godet_Commentaires_Threading : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the specialised-commentary fragment for a book name. It runs the series list for
    ''' "#Commentaires / " plus the name, reads back what that list wrote, and when entries exist
    ''' appends fixed links to general study Bibles and commentaries before saving to file 517.
    ''' </summary>
    Private Sub Ajouter_CommentairesSpecialises_Threading(ByVal livre As String)
        Dim contenu As String = ""
        Dim presence_entree_generale As String = ""
        ' For livre " Jean " this gives "#Commentaires / Jean", which must equal a series line in
        ' the bibliography file.
        Dim serieencours As String = "#Commentaires / " + Trim(livre)
        Dim path1 As String = ""
        EmplacementDuFichier(171, path1)
        ' File 171 is emptied first, so if the series call fails, the read below gets an empty
        ' string rather than an earlier result.
        EnregistreCeDocument("", path1)
        Try
            Ajouter_Bibli_Serie_Threading(serieencours)
        Catch : End Try

        ' Reads what Ajouter_Bibli_Serie_Threading stored in file 171.
        Using SR_Bibli_cs As New StreamReader(path1)
            contenu = SR_Bibli_cs.ReadToEnd
        End Using

        ' The fixed links are added only when the series produced real entries, i.e. not the
        ' "Aucune entrée" placeholder.
        If InStr(contenu, "Aucune entrée") = 0 Then
            contenu = contenu & "<p><img src='ferme.jpg' border='0' /><b>Bibles d'étude & Commentaires généraux</b> : " & _
                            "<a title = 'Bible du Centenaire (NT 1929)' href = '#*BIBLI_BCT_NT.pdf'>BCT</a>, " & _
                            "<a title = 'Bible de Jérusalem (1998)' href = '#*BIBLI_BJ1998.pdf'>BJ</a>, " & _
                            "<a title = 'Loisy, Les livres du Nouveau Testament (1922)' href = '#*BIBLI_Loisy_NT.pdf'>Loisy</a>, " & _
                             "<a title = 'Crampon 1894' href = '#*BIBLI_Crampon_1894.djvu'>Crampon</a>, " & _
                          "<a title = 'Reuss' href = '#*BIBLI_REUSS.pdf'>Reuss</a>, " & _
                           "<a title = 'ZIBBC / NT' href = '#*BIBLI_ZIBBC_NT.pdf'>ZIBBC NT</a>, " & _
                          "<a title = 'NET Bible' href = '#*BIBLI_NETStudyBible.pdf'>NET</a>, " & _
                        "<a title = 'New Oxford Annotated Bible' href = '#*BIBLI_NOAB.pdf'>NOAB</a>, " & _
                        "<a title = 'Jewish Study Bible' href = '#*BIBLI_JSB_JewishStudyBible.pdf'>JSB</a>, " & _
                        "<a title = 'New King James Version' href = '#*BIBLI_NKJV.pdf'>NKJV</a>, " & _
                             "<a title = 'Oxford Bible Commentary' href = '#*BIBLI_OBC.pdf'>OBC</a>, " & _
                            "<a title = 'Scofield Study Bible' href = '#*BIBLI_SSB.pdf'>SSB</a>, " & _
                            "<a title = 'ESV AT interlinéaire' href = '#*BIBLI_HebrewInterlinear.pdf'>ESV OTInt</a>, " & _
                        "<a title = 'Lange Commentary' href = '#*BIBLI_Lange.chm'>Lange</a>, " & _
                         "<a title = 'Keener' href = '#*BIBLI_Keener_IVP_BackgroundNTCommentary.pdf'>Keener</a>, " & _
                        "<a title = 'McDonald & Porter' href = '#*BIBLI_McDonaldPorter_EarlyChristianityLiterature.pdf'>McDonald & Porter</a>, " & _
                         "<a title = 'New English Translation of the Septuagint' href = '#*BIBLI_NETS.pdf'>NETS</a>"
        End If

        ' Written content always starts with a font tag, so in practice this marker is empty only
        ' when file 171 stayed empty.
        If contenu <> "" And contenu <> "<br>Aucune entrée." Then presence_entree_generale = "x" Else presence_entree_generale = ""
        Dim chemin_Image As String = ""
        Try
            EmplacementDuFichier(516, chemin_Image)
            contenu = "<a name = 'CBS'><a href = '#menu'><img alt = 'Bibliothèque - Commentaires Spécialisés' src='" & chemin_Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bibliothèque - Commentaires Spécialisés</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & contenu
            ' When nothing was found, the saved document is the placeholder alone, without the
            ' header.
            If presence_entree_generale = "" Then contenu = "<br>Aucune entrée."

            Dim ToutDansUnFichier As String = ""
            EmplacementDuFichier(517, ToutDansUnFichier)


            EnregistreCeDocument(contenu, ToutDansUnFichier)
        Catch ex As Exception : BP_Log("frmMain.Ajouter_CommentairesSpecialises_Threading : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try





    End Sub

    ''' <summary>
    ''' Writes to file 171 the works of one series in the bibliography file 496. That file has a
    ''' line equal to serie followed by "title;file" lines up to the first empty line. Works found
    ''' on disk get a link with icon 383. Missing local works are listed with icon 172 unless
    ''' preference 25 is "#BND#".
    ''' </summary>
    Private Sub Ajouter_Bibli_Serie_Threading(ByVal serie As String)

        Dim contenu As String = ""
        Dim emplacement As String = ""
        EmplacementDuFichier(171, emplacement)
        ' Clears file 171 before the scan, so an exception still leaves no older list there.
        EnregistreCeDocument(contenu, emplacement)

        Dim ficbibli As String = ""
        Dim titreouvrage As String = ""
        Dim fichierpdf As String = ""
        Dim entree5 As String = ""
        Dim entree_bibli3 As String = ""

        Dim image1 As String = ""
        EmplacementDuFichier(383, image1)

        EmplacementDuFichier(496, ficbibli)
        Dim SR_Bibli As New StreamReader(ficbibli)
        Dim var_bibli As String = ""
        Dim entree6 As String = ""
        Dim emplacement_de_la_biblio1 As String = ""
        EmplacementDuFichier(172, emplacement_de_la_biblio1)
        Dim f3 As String = ""
        LectureDesPreferences(25, f3)

        Try
            While SR_Bibli.Peek <> -1
                var_bibli = SR_Bibli.ReadLine

                ' Lines before the series title jump to mecV and are only read past.
                If var_bibli = serie Then
                Else : GoTo mecV
                End If
                Do
                    var_bibli = SR_Bibli.ReadLine
                    ' An empty line, or end of file (Nothing compares equal to ""), ends the
                    ' series and leaves both loops through finBibli. So only the first matching
                    ' series is used.
                    If var_bibli = "" Then GoTo finBibli

                    Try
                        ' A line without ";" makes Mid throw, and that line is then
                        ' skipped.
                        titreouvrage = Mid(var_bibli, 1, InStr(var_bibli, ";") - 1)
                        fichierpdf = Mid(var_bibli, InStr(var_bibli, ";") + 1, var_bibli.Length)
                    Catch : Continue Do : End Try

                    ' Resolves the work's file name to a full path in entree6.
                    EmplacementBibliotheque_Threading(fichierpdf, entree6)

                    If System.IO.File.Exists(entree6) Then
                        entree5 = "<a title = '" & titreouvrage & "' href = '#*BIBLI_" & fichierpdf & "'>" & Trim(titreouvrage) & "</a>"
                        entree_bibli3 &= "<p><img src='" & image1 & "' border='0' /> " & entree5
                    ElseIf f3 <> "#BND#" And InStr(fichierpdf, "http") = 0 Then

                        entree5 = "<img src='" & emplacement_de_la_biblio1 & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & Chr(13) & Chr(10) & fichierpdf & "' href = '#*BIBLI_" & fichierpdf & "'>" & Trim(titreouvrage) & "</a>"
                        entree_bibli3 &= "<p>" & entree5
                    End If

                Loop
mecV:

            End While
        Catch ex As Exception : BP_Log("frmReferences.Ajouter_Bibli_Serie : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
finBibli:
        SR_Bibli.Close()
        ' The placeholder shows that the series was absent or had no listed work.
        If entree_bibli3 = "" Then entree_bibli3 = "<br>Aucune entrée."
        EmplacementDuFichier(171, ficbibli)
        ' Saved with a leading black font tag, which the caller's empty test relies on.
        EnregistreCeDocument("<font color = 'black'>" & entree_bibli3, ficbibli)
    End Sub

    ''' <summary>
    ''' Resolves a library file name to a full path. It first searches index file 169 for a line
    ''' naming the file, then tries the name alone for .html, then index 457, where the "@" heading
    ''' above the matching line gives a folder. Web addresses are returned unchanged.
    ''' </summary>
    Private Sub EmplacementBibliotheque_Threading(ByVal nomdufichier As String, ByRef path As String)
        Dim entree As String = ""
        Dim entree2 As String = ""
        Dim entree3 As String = ""
        Dim titre_livre_en_cours As String = ""
        Dim f1 As String = ""
        EmplacementDuFichier(169, f1)
        Dim SR_emplacement As New StreamReader(f1)


        If InStr(nomdufichier, "http://") <> 0 Then
            path = nomdufichier
            SR_emplacement.Close()
            Exit Sub
        End If

        Try
            While SR_emplacement.Peek <> -1
                entree2 = SR_emplacement.ReadLine
                entree2 = Trim(entree2)
                If InStr(entree2, "@") <> 0 Then
                    ' Lines with "@" are headings whose text after the first character is kept.
                    titre_livre_en_cours = Mid(entree2, 2, entree2.Length)
                End If

                ' A substring match is only a candidate. The file-name comparison below decides.
                If entree2.Contains(nomdufichier) Or InStr(entree2, nomdufichier) <> 0 Then
                    ' Reversing lets the last path segment be cut at the first "\". E.g.
                    ' "Docs\BJ1998.pdf" reverses to "fdp.8991JB\scoD", is cut to "fdp.8991JB", and
                    ' reverses back to "BJ1998.pdf". A line with a dot but no "\" makes Mid throw,
                    ' and the exception is logged.
                    entree3 = StrReverse(entree2)
                    If Mid(entree2, 1, 1) = "\" Then
                        ' A line starting with "\" is taken as relative to the program folder and
                        ' returned at once.
                        path = My.Application.Info.DirectoryPath & entree2
                        SR_emplacement.Close()
                        Exit Sub
                    End If

                    If InStr(entree3, ".") <> 0 Then
                        entree3 = Mid(entree3, 1, InStr(entree3, "\") - 1)
                        entree3 = StrReverse(entree3)
                    End If

                    If entree3 = nomdufichier Or entree3.ToLower = nomdufichier.ToLower Then
                        ' When the matching line has no .pdf, .htm or .djvu, the next line of the
                        ' index is used as the path.
                        If InStr(entree2, ".pdf") = 0 And InStr(entree2, ".htm") = 0 And InStr(entree2, ".djvu") = 0 Then
                            entree2 = SR_emplacement.ReadLine
                        End If

                        path = entree2
                        nomdufichier = entree3
                        GoTo fin
                    End If

                End If
            End While
        Catch ex As Exception : BP_Log(ex.Message + ex.StackTrace)
        End Try
fin:
        SR_emplacement.Close()

        If path <> "" Then
            ' Index paths are relative. The program folder is prefixed, and if the file exists the
            ' search ends.
            path = My.Application.Info.DirectoryPath & path
            If System.IO.File.Exists(path) Then GoTo max
        End If

        If InStr(nomdufichier, ".html") <> 0 Then
            path = nomdufichier
            If System.IO.File.Exists(path) Then GoTo max
        End If

        ' Reached when neither the first index nor the .html case gave an existing file.
        EmplacementDuFichier(457, f1)
        Dim SR_emplacement2 As New StreamReader(f1)
        Dim path2 As String = My.Application.Info.DirectoryPath & "\"
        Dim titre_livre_en_cours2 As String = ""

        Try
            While SR_emplacement2.Peek <> -1
                entree = SR_emplacement2.ReadLine
                entree = Trim(entree)
                If InStr(entree, "@") <> 0 Then
                    titre_livre_en_cours2 = Mid(entree, 2, entree.Length)
                End If
                If entree.Contains(nomdufichier) Or InStr(entree, nomdufichier) <> 0 Then
                    GoTo fin1
                End If
            End While
        Catch ex As Exception : BP_Log(ex.Message + ex.StackTrace)
        End Try
fin1:
        SR_emplacement2.Close()
        ' Joins program folder, heading text and name with no separator added. Heading "@Lange\"
        ' and name "Lange.chm" give the folder plus "\Lange\Lange.chm". With no match, the last
        ' heading in the file is used. The path is set whether or not the file exists.
        titre_livre_en_cours2 = path2 & titre_livre_en_cours2 & nomdufichier
        path = titre_livre_en_cours2
        If System.IO.File.Exists(path) Then GoTo max


max:


    End Sub

    Private Sub Ajouter_Kuen_Threading(ByVal mot As String)
        ' Ignores mot and forwards the form's leversetencours to Ajouter_KuenNew.
        Ajouter_KuenNew(leversetencours)
    End Sub


End Class
