' Builds HTML study panels for the verse chosen on the main form: idiom notes from a
' semicolon-separated resource, a cross-reference page assembled from a reference file, verse text
' and two further sources, and a verse list for the stats button. Paths come from
' EmplacementDuFichier by numeric key. Text is read whole with StreamReader, and each page is
' written with EnregistreCeDocument before it is shown in an MDI child frmWeb or returned through
' ByRef strings. The reference button only records the reference and starts bgw_TSK. A separate
' lookup finds a Strong number for a Hebrew word inside one parsed verse line.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans the idiom resource for lines containing the verse key and builds two results: babut, a
    ''' ByRef plain-text string that is also read as input, and an HTML fragment saved under key
    ''' 747. ATouNT picks the testament, and the testament decides the file, font and size.
    ''' </summary>
    Private Sub ExpressionsIdiomatiques_Hebreu(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef babut As String)
        Dim reponse As String = ""
        Dim saisie As String = ""
        ATouNT(livre, saisie)
        Dim police As String = ""
        Dim taille As String = ""
        Dim entete As String = ""
        Try
            Dim fichier As String = ""
            Dim txt As String = ""
            ' "AT" selects the first resource with SBL Hebrew at size 4. Any other value from
            ' ATouNT falls to the second resource with Gentium at size 3.
            If saisie = "AT" Then
                EmplacementDuFichier(745, fichier) ' 000.expressions_idiomatiques
                police = "SBL Hebrew"
                taille = "4"
                entete = "Babut & Fontaine, Les expressions idiomatiques de l`hébreu biblique"
            Else
                EmplacementDuFichier(755, fichier) ' 000.expressions_idiomatiques
                police = "Gentium"
                taille = "3"
                entete = "Fontaine, Les expressions idiomatiques du grec biblique"
            End If
            Dim objReader As New StreamReader(fichier)
            txt = objReader.ReadToEnd()
            objReader.Close()

            Dim passage As String = ""
            DecodeAbrev(livre, passage)

            Dim texte As String
            ' The key wraps the decoded book name in pipes. For example "Gen", 1, 1 gives "|Gen
            ' 1:1|", and the closing pipe keeps 1:1 from matching inside "|Gen 1:10|".
            texte = "|" & passage & " " & chapitre & ":" & verset & "|"
            '| Gen 1:1 |
            Dim strong As String = ""
            Dim mot As String = ""
            Dim definition As String = ""
            Dim bab As String = ""
            Dim babhtml As String = ""
            Dim image As String = ""
            EmplacementDuFichier(383, image) ' Images/idiom.jpg

            ' vbLf is stripped from strong, from babut and from the HTML further down, so a line
            ' piece that keeps a line feed still compares and renders cleanly.
            Dim LesLignes() As String = txt.Split(vbCrLf)
            For Each element As String In LesLignes
                txt = element
                ' A matching line is laid out as strong;mot;definition|… . For example
                ' "12;abc;sense|Gen 1:1|" gives strong "12", mot "abc" and definition "sense".
                If InStr(txt, texte) <> 0 Then
                    strong = Mid(txt, 1, InStr(txt, ";") - 1)
                    txt = Mid(txt, InStr(txt, ";") + 1, txt.Length)
                    mot = Mid(txt, 1, InStr(txt, ";") - 1)
                    txt = Mid(txt, InStr(txt, ";") + 1, txt.Length)
                    definition = Mid(txt, 1, InStr(txt, "|") - 1)
                    ' The VDH test comes first, so a code holding both VDH and XX keeps its VDH
                    ' form, trimmed only for AT. A code without XX gets a testament-specific §
                    ' prefix. A code with XX loses its X characters and gets the BP § prefix.
                    If InStr(strong, "VDH") <> 0 Then
                        If saisie = "AT" Then strong = Trim(strong)
                    ElseIf InStr(strong, "XX") = 0 Then
                        strong = Replace(strong, vbLf, "")
                        If saisie = "AT" Then
                            strong = "Babut §" & strong
                        Else
                            strong = "DF §" & strong
                        End If
                    Else
                        strong = Replace(strong, "X", "")
                        strong = "BP §" & strong
                    End If
                    bab = "Présence d'une expression idiomatique potentielle : " & mot & " : " & definition & " (" & strong & ")"
                    babhtml = "<img src = '" & image & "' /> <font face = '" & police & "' size = '" & taille & "'>" & mot & "</font> : " & definition & " (" & strong & ")"

                End If

                ' This runs for every line, matched or not. Until a first match, strong is empty,
                ' and InStr with an empty search string returns 1, so nothing is appended. Once
                ' babut is filled, an entry is added only when its label is absent from babut, so
                ' a repeated match adds nothing.
                If babut = "" Then
                    babut = bab
                    reponse = babhtml
                Else
                    If InStr(babut, strong) = 0 Then reponse = reponse & "<br>" & "<img src = '" & image & "' /> <font face = '" & police & "' size = '" & taille & "'>" & mot & "</font> : " & definition & " (" & strong & ")"
                    ' Only the part of bab after its first colon is kept, which drops the fixed
                    ' lead-in sentence. The % marks the start of each appended entry.
                    If InStr(babut, strong) = 0 Then babut = babut & vbCrLf & "%" & Mid(bab, InStr(bab, ":") + 1, bab.Length)
                End If
            Next
        Catch ex As Exception
            BP_Log(String.Concat("frmMain.ExpressionsIdiomatiques_Hebreu : ", ex.Message, vbCrLf, ex.StackTrace))
        End Try

        ' Line feeds go first. The % markers become spaces only after the HTML page has been
        ' written.
        babut = Replace(babut, vbLf, "")
        Replace(babut, "%", "<br>")

        Dim imgsyn As String = ""
        Dim syn As String = ""
        EmplacementDuFichier(318, imgsyn)
        reponse = Replace(reponse, vbLf, "")
        ' The fragment opens with a BAB anchor and a header image linking back to #menu, then the
        ' header text, then the accumulated entries.
        Dim pagewebhtm As String = "<a name = 'BAB'><a href = '#menu'>" & _
        "<img alt = '" & entete & "' src='" & imgsyn & "' width='38' height='57' border = '0' /></a>" & _
        "<b><font size = '4'>  " & entete & "</font>" & _
        "<font face = 'Gentium' size = '3'></b> " & _
        "<br><font face= 'Gentium' size = '3'>" & _
        reponse

        EmplacementDuFichier(747, syn)
        EnregistreCeDocument(pagewebhtm, syn)
        babut = Replace(babut, "%", " ")

    End Sub

    ' Trouver le bon passage dans FR/divers/passages.txt
    Private Sub Trouver_Quotes(ByRef passage As String)
        ' Makes two passes over the same file. The first looks for a line starting with "Book
        ' chap:verse|" and returns the search key itself. The second looks for the key between
        ' pipes and returns the text before the line's first pipe, so "X|Gen 1:1|…" gives "X". If
        ' neither pass matches, passage keeps its incoming value.
        Dim fichier As String = ""
        EmplacementDuFichier(136, fichier)

        Dim objReader As New StreamReader(fichier)
        Dim txt As String = ""
        Dim search As String = Trim(cboLivres.Text) & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
        Dim trouve As Boolean = False

        While objReader.Peek() <> -1 ' trouver par abreviation
            txt = objReader.ReadLine()
            If Strings.Left(txt, search.Length + 1) = search & "|" Then
                passage = search
                trouve = True
                Exit While
            End If
        End While
        objReader.Close()

        If trouve = False Then
            objReader = New StreamReader(fichier)
            While objReader.Peek() <> -1 ' trouver par nom complet
                txt = objReader.ReadLine()
                If txt.Contains("|" & search & "|") Then
                    passage = Mid(txt, 1, InStr(txt, "|") - 1)
                    Exit While
                End If
            End While
        End If
        objReader.Close()
    End Sub

    ''' <summary>
    ''' Clicks are ignored while bgw_TSK is running. Otherwise the current reference is written to
    ''' the key-934 file, the worker is started, and any exception is discarded without a message.
    ''' </summary>
    Public Sub btnTSK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTSK.Click
        If bgw_TSK.IsBusy Then
            Exit Sub
        End If
        Info.Text = "Consultation des références croisées (TSK, CAB, Parallèles) en cours..."
        Refresh()

        Try
            Dim fichier As String = ""
            EmplacementDuFichier(934, fichier) 'web
            EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, fichier)

            bgw_TSK.RunWorkerAsync()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing while frmSynopse is visible. It reads the block under the verse's "@" header,
    ''' looks up each referenced verse, and joins three sections into temp.html: references, corpus
    ''' citations and parallels.
    ''' </summary>
    Private Sub Afficher_CrossRefs(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        If frmSynopse.Visible = True Then Exit Sub

        Info.Text = "Recherche en cours : TSKe..."
        Refresh()

        Dim tskefichier As String = ""
        Dim txt As String = ""
        EmplacementDuFichier(431, tskefichier)
        Dim objReader As New StreamReader(tskefichier)

        Dim abrev As String = ""
        LivresFRtoEN(livre, abrev)
        ' Headers use the English abbreviation from LivresFRtoEN and must equal the whole line,
        ' for example "@Gen 1:1".
        Dim search As String = "@" & abrev & " " & chapitre & ":" & verset
        Dim result As String = ""

        Try
            While objReader.Peek() <> -1
                txt = objReader.ReadLine()
                If txt = search Then 'Gen 1:1
                    Do
                        txt = objReader.ReadLine()
                        ' Exit While leaves both loops, so only the first matching header's block
                        ' is collected. The block ends at end of file or at the next line
                        ' containing @.
                        If txt Is Nothing OrElse InStr(txt, "@") <> 0 Then
                            Exit While
                        End If
                        result = result & vbCrLf & txt
                    Loop While True
                End If
            End While
        Catch ex As Exception
        End Try
        objReader.Close()

        ' Stripping punctuation leaves bare space-separated tokens for the split below.
        result = Replace(result, ".", "")
        result = Replace(result, ",", "")
        result = Replace(result, ";", "")
        result = result

        ' An empty result means either no header or an empty block. The user is told, and no
        ' window opens.
        If result = "" Or IsNothing(result) Then
            MessageBox.Show("Pas de références croisées pour ce passage.", "Références croisées", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim crossref() As String = result.Split(" ")
        Dim LSG As String = ""
        Dim tmp As String = ""
        Dim test As String = ""

        ' Keeps only tokens containing an underscore. A token that still holds a CR LF is cut at
        ' it, so "Gen_1:1" + CRLF + "Exo_2:3" keeps only "Gen_1:1".
        For Each mot As String In crossref
            txt = mot
            If InStr(txt, "_") <> 0 Then
                If InStr(txt, " ") <> 0 Then txt = Mid(txt, 1, InStr(txt, " ") - 1)
                If InStr(txt, vbCrLf) <> 0 Then txt = Mid(txt, 1, InStr(txt, vbCrLf) - 1)
                tmp = tmp & " " & txt
            End If
        Next

        tmp = tmp
        crossref = tmp.Split(" ")
        For Each mot As String In crossref

            txt = mot
            If txt <> "" Then
                test = txt
                ' Token layout is a three-letter abbreviation, the chapter between _ and :, and
                ' the verse after :. For example "Gen_1:1" gives abrev "Gen", chapitre "1" (taken
                ' from "1:1") and verset "1". DecodeAbrev then turns abrev into the book name.
                abrev = Mid(txt, 1, 3)
                livre = ""
                DecodeAbrev(livre, abrev)


                chapitre = Mid(txt, InStr(txt, "_") + 1, txt.Length)
                chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)
                verset = Mid(txt, InStr(txt, ":") + 1, txt.Length)
                txt = ""
                ' Verse text comes back in txt, and everything up to its first space is dropped
                ' before display.
                LireBible_BW(livre, chapitre, verset, "LSG", txt, "", False)
                If txt <> "" Then
                    txt = Mid(txt, InStr(txt, " ") + 1, txt.Length)
                End If
                ' Each line links to an anchor named *LSG_ followed by the raw token.
                tmp = "<br><b><a href = '#*LSG_" & test & "'>" & livre & " " & chapitre & ":" & verset & "</a></b> : " & txt
                LSG = LSG & tmp
            End If
        Next

        Dim imgtsk As String = ""
        Dim syn As String = ""
        Dim pagewebhtm As String = ""
        EmplacementDuFichier(432, imgtsk)
        syn = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red}</style>"

        pagewebhtm = "<a name = 'TSK'><a href = '#menu'>" & _
        "<img alt = 'Treasury of Scriptural Knowledge, enhanced' src='" & imgtsk & "' width='38' height='57' border = '0' /></a>" & _
        "<b><font size = '4'>  Treasury of Scriptural Knowledge, enhanced</font>" & _
        "<font face = 'Gentium' size = '3'></b> "
        ' The style block removes link underlines and turns hovered links red.
        LSG = pagewebhtm & "<br><br>" & _
              "<font face= 'Gentium' size = '3'>" & syn & LSG & _
              "</b><font color = 'black'>"

        Info.Text = "Recherche dans : Citations && Allusions dans les corpus de la période du Second Temple"
        Refresh()

        Try
            ' A failure in Ajouter_CAB is logged, and the page build still goes on to read the
            ' key-439 file.
            frmReferences.Ajouter_CAB(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text)
        Catch ex As Exception
            BP_Log("frmMain.Afficher_CrossRefs / Corpus Periode Seconde Temple : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        Dim corpus As String = ""
        ToutLireFichier(439, corpus)
        If corpus <> "" Then
            Try
                ' The text is cut 157 characters before the first "McLean". If that marker is
                ' missing or too near the start, Mid gets a negative length and throws, and the
                ' empty Catch leaves the corpus whole.
                If corpus.Length > 157 Then
                    corpus = Mid(corpus, 1, InStr(corpus, "McLean") - 157)
                End If
            Catch ex As Exception : End Try
        End If

        ' The corpus section is added unless it contains "Aucune entrée".
        If InStr(corpus, "Aucune entrée") = 0 Then LSG = LSG & "<p><br>" & corpus

        Info.Text = "Recherche dans : Parallèles Bibliques"
        Refresh()

        Dim parallèle As String = ""
        Try
            ParallelesBibliques(cboLivres.Text, txtChapitre.Text, txtVerset.Text, parallèle)

        Catch ex As Exception
            BP_Log("frmMain.Afficher_CrossRefs / Parallèles Bibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        Dim PBib As String = ""
        ToutLireFichier(532, PBib)

        ' parallèle starts as "", so this branch runs unless ParallelesBibliques sets it to
        ' Nothing. The key-532 text is cut 48 characters before the "Parallèles - AT" heading, and
        ' each image then starts on a new line.
        If Not IsNothing(parallèle) Then
            PBib = Mid(PBib, 1, InStr(PBib, "Parallèles - AT") - 48)
            PBib = Replace(PBib, "<img src", "<br><img src")
            PBib = Replace(PBib, "<br><b><br>", "<b><br>")
            LSG = LSG & "<p><br>" & PBib
        End If

        ' tskefichier is reused as the output path. The page opens in a new MDI child, and the
        ' children are tiled vertically.
        EmplacementDuFichier(60, tskefichier) 'temp.html
        EnregistreCeDocument(LSG, tskefichier)

        Dim frm As New frmWeb
        Dim icone As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\cross.ico")
        frm.Icon = icone
        frm.MdiParent = Me
        m_ChildFormNumber += 1
        frm.Text = "TSK - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        frm.ctlWeb.Navigate(tskefichier)
        frm.Show()
        LayoutMdi(MdiLayout.TileVertical)

        Info.Text = "Terminé."

    End Sub


    ''' <summary>
    ''' Reads the whole file for a numeric key into txt. A read error leaves txt unchanged, but a
    ''' missing file makes the StreamReader constructor throw to the caller.
    ''' </summary>
    Public Sub ToutLireFichier(ByVal numfichier As Integer, ByRef txt As String)
        Dim fichier As String = ""
        EmplacementDuFichier(numfichier.ToString, fichier)
        Dim objReader As New StreamReader(fichier)
        Try
            txt = objReader.ReadToEnd
        Catch ex As Exception
        End Try
        objReader.Close()
    End Sub

    ''' <summary>
    ''' Loads the key-763 page into frmRootFinder and shows that form modally with the word box
    ''' focused.
    ''' </summary>
    Private Sub RootToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RootToolStripMenuItem.Click
        Dim fichier As String = ""
        EmplacementDuFichier(763, fichier) 'tools/module/dictionnaire/packed.html
        frmRootFinder.ctlWeb.Navigate(fichier)
        frmRootFinder.txtMot.Focus()
        frmRootFinder.ShowDialog()
    End Sub

    ''' <summary>
    ''' The reader is opened and closed at once, so a missing lex\tmp_syn.txt throws before
    ''' Index_RegEx runs.
    ''' </summary>
    Private Sub TempToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TempToolStripMenuItem1.Click

        Dim tmp_syn As String = ""
        Dim fichier As String = ""
        Dim livre, chapitre, verset, ligne, classement, ref_tmp() As String
        classement = ""
        livre = ""
        chapitre = ""
        verset = ""

        tmp_syn = My.Application.Info.DirectoryPath & "\lex\tmp_syn.txt"

        Dim objReader As New StreamReader(tmp_syn)
        objReader.Close()

        Index_RegEx()

    End Sub

    ''' <summary>
    ''' Right button only. The key-71 text is wrapped in a Gentium font tag, saved under key 3 and
    ''' shown in a new tiled MDI child, then focus returns to the concordance box. An empty file
    ''' shows nothing.
    ''' </summary>
    Private Sub btnStats_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnStats.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim concordance As String = ""
            ToutLireFichier(71, concordance)
            If concordance <> "" Then
                Dim fichier As String = ""
                EmplacementDuFichier(3, fichier)
                EnregistreCeDocument("<font face = 'Gentium' size = '3'>" & concordance, fichier)
                Dim frm As New frmWeb
                frm.ctlWeb.Navigate(fichier)
                Dim icone As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
                frm.Icon = icone
                frm.MdiParent = Me
                frm.Text = "Liste des versets"
                frm.Show()
                LayoutMdi(MdiLayout.TileVertical)

                txtConcordance.Focus()
                Me.Show()
                Me.Focus()
            End If
        End If

    End Sub

#Region "MyTemp"
    Private Sub MyTemp()

        MyTemp_GenerateTOV()

    End Sub

    ''' <summary>
    ''' Collects every module line that holds "_G&lt;n&gt; " and a semicolon, and prefixes each with
    ''' the last reference seen on a line holding @ and a colon. It then writes "count instances"
    ''' followed by the list to files\G&lt;n&gt;.bpf. The bounds cover only n = 3444.
    ''' </summary>
    Private Sub MyTemp_GenerateTOV()
        Dim strong As String = ""
        Dim tmpobjReader As New StreamReader(My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\TOV_BHS_LXX_PLUS.bpf")
        Dim ligne As String = tmpobjReader.ReadToEnd()
        tmpobjReader.Close()
        Dim ref_tmp() As String = ligne.Split(vbCr)
        Dim txt As String = ""
        Dim versetref As String = ""
        Dim texteref As String = ""
        Dim list As String = ""
        Dim dupli As String = ""
        Dim count As Integer = 0

        Try
            For i As Integer = 3444 To 3444 'Length 5624
                ' The trailing space stops "_G3444 " from matching "_G34440". The space appended
                ' to each line lets a number at the end of a line match too.
                strong = "_G" & i.ToString & " "

                For Each element As String In ref_tmp
                    txt = Trim(element)
                    txt = txt & " "

                    If InStr(txt, "@") <> 0 And (InStr(txt, ":") <> 0) Then versetref = Trim(Mid(txt, InStr(txt, "@") + 1)) 'ligne 19 divergente entre files et fichier source


                    If InStr(txt, strong) <> 0 And (InStr(txt, ";") <> 0) Then
                        ' Splitting on vbCr leaves a line feed in each piece, and it is removed
                        ' here before storing.
                        txt = Replace(txt, vbLf, "")
                        texteref = versetref & " | " & txt
                        count = count + 1
                        list = list & vbCrLf & texteref
                        texteref = ""
                    End If

                Next
                If list <> "" Then
                    list = count.ToString & " instances " & list
                    EnregistreCeDocument(list, My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\files\G" & i.ToString & ".bpf")
                End If
                list = ""
                count = 0
            Next
        Catch ex As Exception

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Finds the Strong number of a Hebrew word inside one verse of txt_bhsp. The first attempt
    ''' needs the word framed by spaces. The second runs only if strong_hebreu is still empty and
    ''' needs just the word followed by a space, so it can match the end of a longer word.
    ''' strong_hebreu is never cleared, so a non-empty incoming value skips the second attempt.
    ''' </summary>
    Private Sub Strong_MotHebreuUni_AvecVerset(ByVal mot As String, ByVal pas As String, ByRef strong_hebreu As String, _
                                               ByVal txt_bhsp As String)
        'txt_bhsp de Bible_Parser.FR.txt ex.: Ge1.1 בְּרֵאשִׁ֖ית H7225 H22 [3] prep-b | n-fs-an | substantif feminin singulier ainsi nom feminin singulier absolute; ::b1::1::1
        ' pas = Ge1.1
        If InStr(pas, "Jdb") <> 0 Then pas = Replace(pas, "Jdb", "Jdg")
        ' Both Jdb and Jda are rewritten to Jdg before the lookup.
        If InStr(pas, "Jda") <> 0 Then pas = Replace(pas, "Jda", "Jdg")
        Dim ligne As String = txt_bhsp
        Try
            ' If pas is absent, InStr gives 0 and Mid with start 0 throws. The empty Catch then
            ' leaves strong_hebreu as it was.
            ligne = Mid(ligne, InStr(ligne, pas))
            ' The cut keeps the text up to and including the CR of the first CR LF. The added
            ' space ends the last token the same way as the others.
            ligne = Mid(ligne, 1, InStr(ligne, vbCrLf)) & " "
            ' Ge1.1 בְּרֵאשִׁ֖ית H7225 H22 [3] prep-b | n-fs-an | substantif feminin singulier ainsi nom feminin singulier absolute;
            ' ::b1::1::1
            ligne = Replace(ligne, "שׁ", "ש")
            ' Both sides fold the two dotted letter forms into the bare letter and drop hyphens,
            ' so pointing differences in those letters do not block the match.
            ligne = Replace(ligne, "שֹ", "ש")
            ligne = Replace(ligne, "-", "")

            mot = Replace(mot, "שׁ", "ש")
            mot = Replace(mot, "שֹ", "ש")

            If InStr(ligne.ToLower, " " & mot.ToLower & " ") <> 0 Then
                ligne = ligne & " "
                ligne = Mid(ligne, InStr(ligne, " " & mot & " "))
                ' After the first # that follows the word, Mid(…, 3) skips two more characters,
                ' and the number runs to the next space.
                strong_hebreu = Mid(ligne, InStr(ligne, "#") + 1)
                strong_hebreu = Mid(strong_hebreu, 3)
                strong_hebreu = Mid(strong_hebreu, 1, InStr(strong_hebreu, " ") - 1)
            End If
        Catch

        End Try
        If strong_hebreu = "" Then
            'dans ce cas, le mot doit être exact.
            ligne = txt_bhsp
            Try
                ligne = Mid(ligne, InStr(ligne, pas))
                ligne = Mid(ligne, 1, InStr(ligne, vbCrLf)) & " "
                ' Ge1.1 בְּרֵאשִׁ֖ית H7225 H22 [3] prep-b | n-fs-an | substantif feminin singulier ainsi nom feminin singulier absolute;
                ' ::b1::1::1
                ligne = Replace(ligne, "שׁ", "ש")
                ligne = Replace(ligne, "שֹ", "ש")
                ligne = Replace(ligne, "-", "")

                mot = Replace(mot, "שׁ", "ש")
                mot = Replace(mot, "שֹ", "ש")

                ' This attempt drops the leading space, so the match falls back to the word
                ' followed by a space.
                If InStr(ligne.ToLower, mot & " ") <> 0 Then
                    ligne = ligne & " "
                    ligne = Mid(ligne, InStr(ligne, mot & " "))
                    strong_hebreu = Mid(ligne, InStr(ligne, "#") + 1)
                    strong_hebreu = Mid(strong_hebreu, 3)
                    strong_hebreu = Mid(strong_hebreu, 1, InStr(strong_hebreu, " ") - 1)
                End If
            Catch

            End Try
        End If

    End Sub


End Class
