' Holds form routines that reshape module text files, plus the audio button logic for the chapter
' on screen. The text routines read a source file, rebuild it through string matching or
' replacement driven by mapping files whose paths come from
' fctNavigationGenerale.EmplacementDuFichier, and copy the result to the clipboard. All but
' MyFoncBGB also save the result through EnregistreCeDocument and end with a message box. For
' audio, btnAudio_Click picks a source from the version's text language, the module code and
' whether the book is OT or NT, then builds a local path and a download link, downloading only
' when the local file is missing. Playback goes through the shared player, whose URL is kept
' between clicks so play and pause toggle on the same file.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text.Encoding
Imports System.Math
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''RESERVE POUR L'INSTANT
    Private Sub RechScriptTBE()
        Dim fichieraextraire As String = My.Application.Info.DirectoryPath & "\modules\[TOS] Tosefta\TOE_tmp.bpf"
        Dim nouveaufichier As String = ""
        Dim lireligne As String = ""
        Dim ChapLecture As StreamReader = Nothing
        Dim abrevemis As String = ""
        Dim abreve As String = ""
        Dim livrecomplet As String = ""
        Dim tosefta As Integer = 0
        Dim w As String = ""
        Dim q As Integer = 0

        txtVersion.Text = "MIE" 'OBLIGATOIRE : charge une version parallèle
        ' The reader is opened outside the Try, so a missing file throws out of the method instead
        ' of being swallowed.
        ChapLecture = New StreamReader(fichieraextraire)

        Try
            ' Any exception inside this loop ends the reading early, but the text built so far is
            ' still saved and copied below.
            While ChapLecture.Peek() <> -1
                lireligne = ChapLecture.ReadLine()
                ' A heading line is non-empty, has a colon followed by a digit somewhere, and has
                ' no ")", which keeps entry lines out.
                If lireligne <> "" And InStr(lireligne, ":") <> 0 And InStr(lireligne, ")") = 0 And (InStr(lireligne, ":1") <> 0 Or _
                    InStr(lireligne, ":2") <> 0 Or InStr(lireligne, ":3") <> 0 Or _
                    InStr(lireligne, ":4") <> 0 Or InStr(lireligne, ":5") <> 0 Or _
                    InStr(lireligne, ":6") <> 0 Or InStr(lireligne, ":7") <> 0 Or _
                    InStr(lireligne, ":8") <> 0 Or InStr(lireligne, ":9") <> 0 Or InStr(lireligne, ":0") <> 0) Then
                    ' q is the first space after the first colon, so the heading is everything up
                    ' to the verse number: "Ber 1:1 text" gives q = 8 and w = "Ber 1:1".
                    q = InStr(InStr(lireligne, ":"), lireligne, " ")
                    w = Mid(lireligne, 1, q)
                    w = Trim(w)
                    livrecomplet = w
                End If
                If InStr(lireligne, ")") <> 0 Then
                    ' Mid at Length - 1 reads the second-to-last character, so only ")" lines
                    ' ending with a digit and one more character count as entries.
                    If IsNumeric(Mid(lireligne, lireligne.Length - 1, 1)) Then
                        ' The first three characters of the heading go to DecodeAbrev with abreve,
                        ' and the output uses abreve followed by the heading from its fourth
                        ' character.
                        abrevemis = Mid(w, 1, 3)
                        Call fctNavigationGenerale.DecodeAbrev(abreve, abrevemis)
                        w = abreve & Mid(w, 4)
                        ' Each entry becomes "heading;original line" on its own line; the leading
                        ' CRLF makes the result start with an empty line.
                        nouveaufichier = nouveaufichier & vbCrLf & w & ";" & lireligne
                        ' w was rewritten above, so it is reset to the saved heading so the next
                        ' entry under the same heading rebuilds from the original text.
                        w = livrecomplet
                        tosefta += 1
                        abrevemis = ""
                        abreve = ""
                    End If
                End If
            End While
        Catch ex As Exception
        End Try

        ChapLecture.Close()
        tosefta = tosefta
        Call fctNavigationGenerale.EmplacementDuFichier(3, fichieraextraire)
        Call fctNavigationGenerale.EnregistreCeDocument(nouveaufichier, fichieraextraire)

        Clipboard.Clear()
        Clipboard.SetText(nouveaufichier) 'copie du texte dans le presse papier

        MsgBox("fini")

    End Sub

    Private Sub MyFoncTAB2()
        'PAS A EXECUTER POUR L'INSTANT
        'Sélectionner verset comme source et Sélectionner "TAB2-678" comme cible
        Dim fichieraextraire As String = My.Application.Info.DirectoryPath & "\modules\[TOS] Tosefta\TOE.bpf"
        Dim nouveaufichier As String = ""
        Dim lireligne As String = ""
        Dim ChapLecture As StreamReader = Nothing
        Dim cible As String = ""
        ' cible starts empty and is opened as a file below, so this call is where it gets the path
        ' of the mapping file.
        Call fctNavigationGenerale.EmplacementDuFichier(986, cible)
        Dim h As String = ""
        Dim w As String = ""

        ChapLecture = New StreamReader(fichieraextraire)
        ' The whole target text is held in memory so every mapping line can be applied to it in
        ' turn.
        nouveaufichier = ChapLecture.ReadToEnd()
        ChapLecture.Close()

        ChapLecture = New StreamReader(cible)
        Try
            While ChapLecture.Peek() <> -1
                lireligne = ChapLecture.ReadLine()
                If lireligne <> "" Then
                    ' Each mapping line is "h;w" and every "w " becomes "h ", applied in file
                    ' order, so a later pair can rewrite text an earlier pair produced. The
                    ' trailing space stops "1:1 " from matching inside "1:10 ". A non-empty line
                    ' without ";" makes Mid get a length of -1, which throws and ends the loop.
                    w = Mid(lireligne, InStr(lireligne, ";") + 1)
                    h = Mid(lireligne, 1, InStr(lireligne, ";") - 1)
                    nouveaufichier = Replace(nouveaufichier, w & " ", h & " ", 1, -1, CompareMethod.Binary)
                End If
            End While
        Catch ex As Exception
        End Try

        ChapLecture.Close()

        Call fctNavigationGenerale.EmplacementDuFichier(3, cible)
        Call fctNavigationGenerale.EnregistreCeDocument(nouveaufichier, cible)

        Clipboard.Clear()
        Clipboard.SetText(nouveaufichier) 'copie du texte dans le presse papier

        MsgBox("fini")

    End Sub

    Private Sub MyFoncTAB()
        'PAS A EXECUTER (POUR L'INSTANT) 
        'créer le dossier tosefta anglais puis sourcier les notes de bas de page
        'puis sélectionner Fenêtre comme source et Sélectionner n'importe quel autre module comme cible
        Dim rep As String = My.Application.Info.DirectoryPath & "\modules\[TOS] Tosefta\tosefta anglais\"
        Dim nouveaufichier As String = ""
        Dim lireligne As String = ""
        Dim collection As String()
        ' GetFiles lists only the files directly in the folder, not subfolders.
        collection = Directory.GetFiles(rep)

        For Each FolderPath As String In collection
            Dim notesourcees As StreamReader
            notesourcees = New StreamReader(FolderPath.ToString())
            lireligne = notesourcees.ReadToEnd()
            notesourcees.Close()
            Try
                ' Text is cut at the first "Notes" and then at the next line break, so the heading
                ' line itself is dropped. A file with no "Notes", or no line break after it, makes
                ' Mid get a start of 0, which throws, so that file adds nothing.
                lireligne = Mid(lireligne, InStr(lireligne, "Notes"))
                lireligne = Mid(lireligne, InStr(lireligne, vbCrLf))
                nouveaufichier = nouveaufichier + lireligne
                lireligne = ""

            Catch ex As Exception
                nouveaufichier = nouveaufichier
            End Try
        Next

        ' Commas become spaces and double quotes are removed across all the collected notes at
        ' once.
        nouveaufichier = Replace(nouveaufichier, ",", " ", 1, -1, CompareMethod.Binary)
        nouveaufichier = Replace(nouveaufichier, """", "", 1, -1, CompareMethod.Binary)

        Call fctNavigationGenerale.EmplacementDuFichier(3, rep)
        Call fctNavigationGenerale.EnregistreCeDocument(nouveaufichier, rep)

        Clipboard.Clear()
        Clipboard.SetText(nouveaufichier) 'copie du texte dans le presse papier

        MsgBox("fini")


    End Sub

    Private Sub MyFoncGDB2()

        Dim fichieraextraire As String = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\NOTES\S21_NOTES.bpf"
        Dim nouveaufichier As String = ""
        Dim ChapLecture As StreamReader = New StreamReader(fichieraextraire)
        ' The notes are loaded before the path variable is changed, so the text being rewritten is
        ' S21_NOTES.bpf.
        nouveaufichier = ChapLecture.ReadToEnd()
        ChapLecture.Close()

        ' The same variable now receives the mapping file path, which is what the reader below
        ' opens.
        Call fctNavigationGenerale.EmplacementDuFichier(959, fichieraextraire)
        Dim lireligne As String = ""
        Dim y As String = ""
        Dim w As String = ""

        ChapLecture = New StreamReader(fichieraextraire)
        Try
            While ChapLecture.Peek() <> -1
                lireligne = ChapLecture.ReadLine()
                ' Mapping lines are "key;replacement", and keys are upper-cased to match the
                ' references in the notes. A line without ";" (a blank line) is skipped.
                If InStr(lireligne, ";") = 0 Then Continue While
                y = Mid(lireligne, 1, InStr(lireligne, ";") - 1)
                w = Mid(lireligne, InStr(lireligne, ";") + 1)

                ' The link form is replaced first and the bare "*KEY" form next. Key "gen1" with
                ' value " Gen 1" turns "r.php?v=S21&r=GEN1" into "#*VERSION(S21) Gen 1 ".
                nouveaufichier = Replace(nouveaufichier, "r.php?v=S21&r=" & y.ToUpper, "#*VERSION(S21) " & Trim(w) & " ", 1, -1, CompareMethod.Binary)
                nouveaufichier = Replace(nouveaufichier, "*" & y.ToUpper, "*" & Trim(w) & " ", 1, -1, CompareMethod.Binary)

            End While
        Catch ex As Exception
        End Try

        Clipboard.Clear()
        Clipboard.SetText(nouveaufichier) 'copie du texte dans le presse papier

        ' The result goes to a second file, so the notes file that was read is left as it was.
        fichieraextraire = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\NOTES\S21_NOTES2.bpf"
        Call fctNavigationGenerale.EnregistreCeDocument(nouveaufichier, fichieraextraire)
        MsgBox("fini")

    End Sub

    Private Sub VersetsSimilairesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersetsSimilairesToolStripMenuItem.Click
        ' The menu item only runs the BGB list builder below.
        Call MyFoncBGB()
    End Sub

    ''' <summary>
    ''' Replaces English book names in livre with short codes and writes the result back through
    ''' ByRef. Matching is case-sensitive and works on any substring, so the numbered "1|John" forms
    ''' must be replaced before plain "John", or "1|John" would become "1|Joh".
    ''' </summary>
    Sub MEF_Ver(ByRef livre As String)

        Dim w1 As String = livre
        w1 = Replace(w1, "Matthew", "Mat", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Mark", "Mar", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Luke", "Luk", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "1|John", "1Jo", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "2|John", "2Jo", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "3|John", "3Jo", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "John", "Joh", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Acts", "Act", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Romans", "Rom", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "1|Corinthians", "1Co", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "2|Corinthians", "2Co", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Galatians", "Gal", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Ephesians", "Eph", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Philippians", "Phi", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Colossians", "Col", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "1|Thessalonians", "1Th", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "2|Thessalonians", "2Th", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "1|Timothy", "1Ti", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "2|Timothy", "2Ti", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Titus", "Tit", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Philemon", "Phm", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Hebrews", "Heb", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "James", "Jam", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "1|Peter", "1Pe", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "2|Peter", "2Pe", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Jude", "Jude", 1, -1, CompareMethod.Binary)
        w1 = Replace(w1, "Revelation", "Rev", 1, -1, CompareMethod.Binary)
        livre = w1

    End Sub

    ''' <summary>
    ''' Reads tab-separated lines and sorts them into four lists by the code after the first tab,
    ''' each entry being "book reference". For "1|John", tab, "BGB", tab, "3:16" the BGB list gets
    ''' "1Jo 3:16".
    ''' </summary>
    Private Sub MyFoncBGB()
        Dim fichieraextraire As String = My.Application.Info.DirectoryPath & "\tools\tmp\BGB.bpf"
        Dim chapitre As String = ""
        Dim ChapLecture As StreamReader
        ChapLecture = New StreamReader(fichieraextraire)
        Dim lignesBIB As String = ""
        Dim lignesBGB As String = ""
        Dim lignesBLB As String = ""
        Dim lignesBSB As String = ""
        Dim livre As String = ""

        Try
            While ChapLecture.Peek() <> -1
                chapitre = ChapLecture.ReadLine()

                If InStr(chapitre, vbTab & "BGB") <> 0 Then
                    ' The book is the text before the first tab; the If above guarantees a tab is
                    ' present.
                    livre = Mid(chapitre, 1, InStr(chapitre, vbTab) - 1)
                    Call MEF_Ver(livre)
                    livre = Replace(livre, "|", " ", 1, -1, CompareMethod.Binary)
                    ' The +4 skips the three-letter code and the separator after it. Because
                    ' chapitre is overwritten here, the later code tests on this line only see
                    ' this remainder.
                    chapitre = Trim(Mid(chapitre, InStr(chapitre, "BGB") + 4))

                    lignesBGB = lignesBGB & vbCrLf & livre & " " & chapitre
                End If

                If InStr(chapitre, vbTab & "BIB") <> 0 Then

                    livre = Mid(chapitre, 1, InStr(chapitre, vbTab) - 1)
                    Call MEF_Ver(livre)
                    livre = Replace(livre, "|", " ", 1, -1, CompareMethod.Binary)
                    chapitre = Trim(Mid(chapitre, InStr(chapitre, "BIB") + 4))

                    lignesBIB = lignesBIB & vbCrLf & livre & " " & chapitre

                End If


                If InStr(chapitre, vbTab & "BLB") <> 0 Then
                    livre = Mid(chapitre, 1, InStr(chapitre, vbTab) - 1)
                    Call MEF_Ver(livre)
                    livre = Replace(livre, "|", " ", 1, -1, CompareMethod.Binary)
                    chapitre = Trim(Mid(chapitre, InStr(chapitre, "BLB") + 4))

                    lignesBLB = lignesBLB & vbCrLf & livre & " " & chapitre
                End If


                If InStr(chapitre, vbTab & "BSB") <> 0 Then

                    livre = Mid(chapitre, 1, InStr(chapitre, vbTab) - 1)
                    Call MEF_Ver(livre)
                    livre = Replace(livre, "|", " ", 1, -1, CompareMethod.Binary)
                    chapitre = Trim(Mid(chapitre, InStr(chapitre, "BSB") + 4))

                    lignesBSB = lignesBSB & vbCrLf & livre & " " & chapitre
                End If

            End While
        Catch ex As Exception
        End Try

        ChapLecture.Close()
        ' The four lists go to the clipboard together, a blank line between two lists.
        Clipboard.Clear()
        ' The lists are joined in the order BGB, BIB, BSB, BLB.
        Clipboard.SetText(lignesBGB & vbCrLf & lignesBIB & vbCrLf & lignesBSB & vbCrLf & lignesBLB) 'copie du texte dans le presse papier

    End Sub

#Region "Audio"

    Private Sub btnAudio_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAudio.Click
        ' The network check runs first, so even a chapter already on disk cannot be played
        ' offline.
        If My.Computer.Network.IsAvailable = False Then
            MessageBox.Show("Fonctionnalité indisponible : vérifiez votre connexion à Internet.", "Audio", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim lien As String = ""
        Dim livre As String = cboLivres.Text
        Dim chap As String = txtChapitre.Text
        Dim nom As String = ""
        Dim module_ As String = txtVersion.Text
        Dim texte As String = ""

        Dim infoschoix As String = module_
        Dim languesursite As String = ""
        Dim hebrew As Boolean = False
        Dim greek As Boolean = False
        Dim strongsaudios As String = ""
        Dim parallelaudio As String = ""
        Dim aud As String = ""

        ' texte, filled here from the module code, decides below which audio source is used.
        Call fctNavigationGenerale.Infos_Versions(infoschoix, languesursite, hebrew, greek, strongsaudios, parallelaudio, texte, aud)

        Dim affaire As String = ""
        Dim tpschap As String = ""
        Dim livresanstiret As String = ""
        Dim path As String = ""
        Dim atount As String = ""
        Dim abrev As String = ""
        Dim existelivre As Boolean = False
        Dim prefixe As String = ""
        Dim nomatrouver As String = ""

        Call fctNavigationGenerale.DecodeAbrev(livre, abrev)                                      ' rechercher le numéro du livre à partir du nom affiché

        ' A book that ATouNT2 does not report as existing stops here; otherwise atount picks the
        ' OT or NT folder used in the French URL.
        Call ATouNT2(livre, atount, existelivre)
        If existelivre = False Then
            MessageBox.Show("Fonctionnalité indisponible : livres bibliques uniquement.", "Audio", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If atount = "AT" Then
            affaire = "AT"
        Else
            affaire = "NT"
        End If 'std
        ' Hebrew text outside PAR/PAR2 uses whole-chapter files; PAR/PAR2 on an NT book jumps to
        ' the French branch; PAR/PAR2 on an OT book uses per-verse BHS files; TMN sets no path at
        ' all.
        If texte = "hébreu" OrElse texte = "hébreu/grec" Then
            If module_ <> "PAR" And module_ <> "PAR2" Then
                path = "HEB"
                lien = "http://haktuvim.co.il/media/audio/bsi/" ' telecharger l'audio a l'adresse et le stocker en local

                Call Haktuvim_Livre(livre, chap, nom, prefixe)
                ' The chapter is padded to three digits in the local name, and the part of nom
                ' before its first dot is repeated: prefix "p", chapter "7" and nom "abc.x" give
                ' "p.007.abc.7.mp3".
                If chap.Length = 1 Then
                    nomatrouver = prefixe & ".00" & chap & "." & Mid(nom, 1, InStr(nom, ".") - 1) & "." & chap & ".mp3"
                End If
                If chap.Length = 2 Then
                    nomatrouver = prefixe & ".0" & chap & "." & Mid(nom, 1, InStr(nom, ".") - 1) & "." & chap & ".mp3"
                End If
                If chap.Length = 3 Then
                    nomatrouver = prefixe & "." & chap & "." & Mid(nom, 1, InStr(nom, ".") - 1) & "." & chap & ".mp3"
                End If

                ' If that padded local file exists it is played at once; otherwise the download
                ' below is checked and saved under nom, not this padded name.
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\ref\DVD_Audio\" & path & "\" & nomatrouver) = True Then
                    nom = nomatrouver
                    GoTo sautbhs
                End If
                lien = lien & nom
            ElseIf (module_ = "PAR" And atount = "NT") OrElse (module_ = "PAR2" And atount = "NT") Then
                GoTo lsg
            Else
                Dim numero As String = ""
                Dim numeroverset As String = txtVerset.Text
                frmReferences.NumeroLivreBible(livre, numero, "")                                   'ne rien renseigner dans verset
                Call Numero_Abrev_Vers_Num_AudioBHS(abrev, numero)                                 ' Convertir l'abrév du livre en un numéro corresp à BHS
                path = "BHS"                                                                                          'lien : www.bibleinhebrew.com/mp3low/1-1-2.mp3 là 2 est le verset
                ' Val turns the book number into a number; books 14 and above are under mp3lo2
                ' instead of mp3low.
                If Val(numero) < 14 Then
                    lien = "http://www.bibleinhebrew.com/mp3low/" & numero & "-" & chap & "-" & numeroverset & ".mp3"
                Else
                    lien = "http://www.bibleinhebrew.com/mp3lo2/" & numero & "-" & chap & "-" & numeroverset & ".mp3"
                End If
                nom = numero & "-" & chap & "-" & numeroverset & ".mp3"

            End If
        ElseIf module_ = "TMN" Then
        Else
            'std lsg
lsg:
            ' Two French names are swapped for the forms the site uses before the name is turned
            ' into a lowercase, hyphenated slug.
            If livre = "Habaquq" Then livre = "habakuk"
            If livre = "Révélation" Then livre = "apocalypse"
            livresanstiret = Replace(livre, " ", "-", 1, -1, CompareMethod.Binary)
            livresanstiret = livresanstiret.ToLower()
            tpschap = chap
            ' Chapters are padded to two digits, and Psalms to three: "1 Rois" chapter 5 gives
            ' "1-rois-05.mp3", "Psaumes" chapter 5 gives "psaumes-005.mp3".
            If tpschap.Length = 1 Then
                tpschap = "0" & chap
            End If
            If livre = "Psaumes" Then
                If tpschap.Length = 2 Then
                    tpschap = "0" & tpschap
                End If
            End If

            ' Only è, é, ï and ë are stripped from the slug; any other accented letter stays in
            ' the URL.
            livresanstiret = Replace(livresanstiret, "è", "e", 1, -1, CompareMethod.Binary)
            livresanstiret = Replace(livresanstiret, "é", "e", 1, -1, CompareMethod.Binary)
            livresanstiret = Replace(livresanstiret, "ï", "i", 1, -1, CompareMethod.Binary)
            livresanstiret = Replace(livresanstiret, "ë", "e", 1, -1, CompareMethod.Binary)

            lien = "http://audio.enseignemoi.com/audio/bible/fr/audio-bible/" & affaire & "/" & livresanstiret & "/"
            nom = livresanstiret & "-" & tpschap & ".mp3"

            path = "LSG"
            lien = lien & nom
        End If
sautbhs:
        ' Only a missing local file triggers a download, so a file fetched once is reused on later
        ' clicks.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\ref\DVD_Audio\" & path & "\" & nom) = False Then
            btnAudio.Image = Image.FromFile((My.Application.Info.DirectoryPath & "\tools\pics\icopng\dwn.png").Replace("\"c, IO.Path.DirectorySeparatorChar))
            Info.Text = "Téléchargement du fichier en cours..."
            Try
                If InStr(lien, "bibleinhebrew") <> 0 Then
                    lien = My.Application.Info.DirectoryPath & "\ref\DVD_Audio\" & path & "\" & nom
                    ' This is the same path just found missing, so a BHS verse not already on disk
                    ' always ends here with the message; BHS files are never downloaded.
                    If IO.File.Exists(lien) = False Then
                        MessageBox.Show("Fichier inexistant. Assurez-vous d'avoir effectué le téléchargement complémentaire pour la BHS par versets." _
                                        & vbCrLf & "Cf. www.mises-a-jour.example/maj.html", "Audio", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
                ' A failed download is ignored and playback is still attempted on the local path.
                My.Computer.Network.DownloadFile(lien, My.Application.Info.DirectoryPath & "\ref\DVD_Audio\" & path & "\" & nom)
            Catch ex As Exception

            End Try
            Info.Text = ""
        End If
        ' Each click toggles: a playing file is paused, anything else is started or resumed.
        If player.playState = WMPLib.WMPPlayState.wmppsPlaying Then
            player.controls.pause()
            btnAudio.ToolTipText = "Lecture en pause : chapitre " & chap
            btnAudio.Image = Image.FromFile((My.Application.Info.DirectoryPath & "\tools\pics\icopng\logopause.jpg").Replace("\"c, IO.Path.DirectorySeparatorChar))
        Else
            ' Once URL is set, later clicks resume that same file; navigation empties it, and only
            ' an empty URL loads the new path.
            If player.URL = "" Then 'sinon on garde l'URL pour reprendre la lecture où elle avait été interrompue
                lien = My.Application.Info.DirectoryPath & "\ref\DVD_Audio\" & path & "\" & nom
                player.URL = lien 'Affiche le nom du fichier dans chaîne  

            End If
            player.controls.play()
            btnAudio.ToolTipText = "Lecture en cours : chapitre " & chap
            btnAudio.Image = Image.FromFile((My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplayactive.jpg").Replace("\"c, IO.Path.DirectorySeparatorChar))
        End If
    End Sub

    Private Sub player_PlayStateChange(ByVal sender As Object, ByVal e As Object)
        ' Only the end-of-media state shows a message; other state changes do nothing.
        If player.playState = WMPLib.WMPPlayState.wmppsMediaEnded Then
            MsgBox("end")
        End If
    End Sub

    ''' <summary>
    ''' Reads the mapping file given by EmplacementDuFichier(1002), whose lines look like
    ''' "1&gt;Gen". The first line containing "&gt;" plus abrev sets numero to the text before its
    ''' first "&gt;", so "1&gt;Gen" gives "1". Contains also matches longer codes, so file order
    ''' decides ties. With no match, numero keeps the value the caller passed. Errors are logged and
    ''' the file is closed afterwards.
    ''' </summary>
    Sub Numero_Abrev_Vers_Num_AudioBHS(ByVal abrev As String, ByRef numero As String) 'correspondance entre l'abreviation du livre et son numéro pour la Bible Hébraique étendue 2ed enregistrée dans le dossier ref
        Dim TmpLoc As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(1002, TmpLoc)
        Dim listepaths As StreamReader = New StreamReader(TmpLoc)
        Dim encorepath As String = ""
        Try
            While listepaths.Peek() <> -1 ' lecture du contenu du fichier tant qu'on n'a pas lu toutes les lignes
                encorepath = listepaths.ReadLine() 'on lit une ligne
                If encorepath.Contains(">" & abrev) Then
                    numero = Mid(encorepath, 1, InStr(encorepath, ">") - 1)
                    Exit While
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("Numero_Abrev_Vers_Num_AudioBHS:" & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        listepaths.Close()
    End Sub

#End Region

End Class
