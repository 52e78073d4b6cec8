' Builds and saves an HTML introductions page, offers two menu tools that turn a chosen module
' file into reference lines on the clipboard, and finds the synoptic pericopes that contain a
' given verse. The synoptic lookup runs as a chain. Paralleles_Synoptiques filters the list at
' file location 578 by chapter, TraitementLigneSynopse tests each reference or range, and
' VerifSiMonVersetEstDansCeRange checks ranges against the verse list at location 24.
' ContenuPericopes and Contenu_De_Ce_Pericope then turn the matching titles into text for the
' tooltip and HTML for syn_html. Every file path comes from EmplacementDuFichier through a numeric
' key. The shared state is btnInfoContextuelles.ToolTipText together with the syn_html value "2",
' which asks for the lookup to run again.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Registers the AT or NT introductions category, then writes one HTML page to location 538
    ''' that puts the matching testament image in front of the introductions text read from location
    ''' 499.
    ''' </summary>
    Public Sub AjouterIntroductions(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim n As String = ""
        Dim intros As String = ""
        Dim AT_NT As String = ""

        ' ATouNT fills AT_NT by reference; any value other than "AT" is handled as NT, both for
        ' the category and for the image.
        ATouNT(livre, AT_NT)
        If AT_NT = "AT" Then
            Ajouter_BibliParCategorie("#Introductions / AT")
        Else
            Ajouter_BibliParCategorie("#Introductions / NT")
        End If

        'Lecture des Introductions
        EmplacementDuFichier(499, n)
        ' This read happens before the Try, so a missing or unreadable introductions file raises
        ' to the caller instead of going to BP_Log.
        Dim test99 As New System.IO.StreamReader(n)
        intros = test99.ReadToEnd
        test99.Close()

        Try
            Dim temp As String = ""
            If AT_NT = "AT" Then
                EmplacementDuFichier(537, temp)
            Else
                EmplacementDuFichier(536, temp)
            End If

            ' The page starts with an anchor named INT and with the image linking back to #menu.
            ' The introductions text is appended unchanged after the font tags, so it must already
            ' be HTML.
            Dim c_html As String = "</style><font color = 'black'><a name = 'INT'><a href = '#menu'><img alt = 'Introductions' src='" & temp & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Introductions</font><font face = 'Gentium' size = '3'></b> " _
            & "<br>" & "</style>" & "<font color = 'black'>" & "<font face= 'Gentium' size = '3'>" & intros

            Dim rt As String = ""
            EmplacementDuFichier(538, rt)
            ' A failure while locating or writing the page is only logged through BP_Log; the user
            ' is not told.
            EnregistreCeDocument(c_html, rt)
        Catch ex As Exception
            BP_Log(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a module in which each entry is a header line starting with "(" followed by one text
    ''' line, and puts "abbreviation chapter:verse text" lines on the clipboard.
    ''' </summary>
    Private Sub ConvertirUnModuleTheWordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirUnModuleTheWordToolStripMenuItem.Click
        Dim choixFichier As New OpenFileDialog
        choixFichier.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        choixFichier.Filter = "Fichiers Bible Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        ' The later assignment wins, so the dialog opens in the modules folder next to the
        ' executable.
        choixFichier.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        choixFichier.ShowDialog()   'On sélectionne le fichier à ouvrir

        ' Cancelling the dialog leaves FileName empty, so the conversion is skipped.
        If choixFichier.FileName <> "" Then
            Info.Text = "Conversion initiée..."

            Dim n As String = choixFichier.FileName  'Le Chemin-Nom vrai du fichier de module
            Dim ligne As String = ""    'Variable récepteur des lignes du fichier de module
            Dim result As String = ""   'Variable de concaténation des lignes de résultats
            Dim articleBp As String = ""
            Dim replaceTw As String = ""
            Dim abrevLivre As String = ""
            Dim articleTw As String = ""


            Dim lecteurFichier As New System.IO.StreamReader(n)      'Lecteur de fichier pour TraitementsPreliminaires
            Try

            While lecteurFichier.Peek <> -1

                'nouvel article
                ligne = lecteurFichier.ReadLine
                ' Only header lines are handled here; the line after each header is consumed
                ' further down as the verse text, and other lines are ignored.
                If Mid(ligne, 1, 1) = "(" Then

                    'Inversion du texte de l'article
                    ligne = StrReverse(ligne)

                    'Verset
                    articleTw = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
                    articleTw = Mid(articleTw, 1, InStr(articleTw, ":") - 1)

                    'Chapitre
                    replaceTw = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                    replaceTw = Mid(replaceTw, 1, InStr(replaceTw, " ") - 1)

                    'Livre
                    ligne = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                    ligne = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)

                    'Remise des éléments dans le bon sens
                    articleTw = StrReverse(articleTw)
                    replaceTw = StrReverse(replaceTw)
                    articleBp = StrReverse(ligne)

                    'Réécriture des titres de livre unifiés pour donner l'abréviation avec (DecodeAbrev)
                    articleBp = Replace(articleBp, "(", "")
                    ' These renames bring the module's book spellings in line with the names that
                    ' DecodeAbrev is given everywhere else.
                    If articleBp = "Apocalypse" Then articleBp = "Révélation"
                    If articleBp = "Levitique" Then articleBp = "Lévitique"
                    If articleBp = "Jéremie" Then articleBp = "Jérémie"
                    If articleBp = "Habakuk" Then articleBp = "Habaquq"
                    If articleBp = "Galatiens" Then articleBp = "Galates"
                    If articleBp = "Ésaïe" Then articleBp = "Isaïe"
                    If articleBp = "Lamentations de Jérémie" Then articleBp = "Lamentations"
                    If articleBp = "Ézéchiel" Then articleBp = "Ezéchiel"
                    If articleBp = "Habacuc" Then articleBp = "Habaquq"
                    If articleBp = "Actes des Apôtres" Then articleBp = "Actes"
                    If articleBp = "Éphésiens" Then articleBp = "Ephésiens"

                    DecodeAbrev(articleBp, abrevLivre)

                    'Mise en page pour le fichier BP
                    If InStr(articleTw, ")") <> 0 Or InStr(articleTw, " ") <> 0 Then
                        If InStr(articleTw, " ") <> 0 Then articleTw = Mid(articleTw, 1, InStr(articleTw, " ") - 1)
                        articleTw = Replace(articleTw, ")", "")
                    End If
                    ' This runs after DecodeAbrev, so it only changes the book name shown in the
                    ' message below.
                    If InStr(articleBp, ")") <> 0 Or InStr(articleBp, " ") <> 0 Then
                        articleBp = Mid(articleBp, 1, InStr(articleBp, " ") - 1)
                        articleBp = Replace(articleBp, ")", "")
                    End If


                    ''''''''''''''''''''''''''''
                    'Vérif / Livre non reconnu
                    ''''''''''''''''''''''''''''
                    If abrevLivre = "" Then
                        ' After the warning the entry is still written, with an empty
                        ' abbreviation.
                        MessageBox.Show("Livre non reconnu : " & articleBp)
                    End If

                    'Ecriture de la ligne
                    result = result & vbNewLine & abrevLivre & " " & _
                             replaceTw & ":" & articleTw & " " & lecteurFichier.ReadLine

                    ' Cleared so that the next header's empty check depends only on that header's
                    ' own lookup.
                    abrevLivre = "" 'On vide cette variable

                End If

            End While

            Finally
            ' The Finally closes the reader even when parsing throws; the exception then
            ' propagates, and the clipboard step and messages are skipped.
            lecteurFichier.Close() 'Fermeture du fichier 
            End Try

            Clipboard.Clear()
            ' Clipboard.SetText rejects an empty string, hence the guard. The clipboard is still
            ' cleared when no entry was found.
            If result <> "" Then Clipboard.SetText(result)

            MessageBox.Show("Terminé.")
            Info.Text = "Conversion terminée"

            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Keeps only the leading reference of every line in the chosen file and copies those
    ''' references, one per line, to the clipboard.
    ''' </summary>
    Private Sub Temp2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Temp2ToolStripMenuItem.Click
        Dim choixFichier As New OpenFileDialog
        choixFichier.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        choixFichier.Filter = "Fichiers Bible Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        choixFichier.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        choixFichier.ShowDialog()   'On sélectionne le fichier à ouvrir

        If choixFichier.FileName <> "" Then
            Info.Text = "Conversion initiée..."

            Dim n As String = choixFichier.FileName  'Le Chemin-Nom vrai du fichier de module
            Dim ligne As String = ""    'Variable récepteur des lignes du fichier de module
            Dim result As String = ""   'Variable de concaténation des lignes de résultats
            Dim ligne_sans_n As Integer = 0
            Dim ligneTw As String = ""
            Dim articleTw As String = ""

            Dim lecteurFichier As New System.IO.StreamReader(n)      'Lecteur de fichier pour TraitementsPreliminaires

            While lecteurFichier.Peek <> -1

                'nouvel article
                ligne = lecteurFichier.ReadLine

                'Verset
                ligne_sans_n = InStr(InStr(ligne, ":") + 1, ligne, " ")
                ' When no space follows the colon, InStr returns 0, Mid keeps nothing and a blank
                ' line is added.
                ligne = Mid(ligne, 1, ligne_sans_n)
                result = result & vbNewLine & Trim(ligne)

                articleTw = Mid(ligne, 1, 3)
                DecodeAbrev(ligneTw, articleTw)
                ligneTw = ""
                articleTw = ""

            End While

            lecteurFichier.Close() 'Fermeture du fichier 

            Clipboard.SetText(result)

            MessageBox.Show("Fini : résultats copiés dans le Presse Papier", "", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Info.Text = ""
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Sets apres to False when verset_un appears in the verse list at location 24 before the first
    ''' occurrence of verset_deux, and to True otherwise.
    ''' </summary>
    Public Sub CeVersetEstIlApresCeluiLa2(ByVal verset_un As String, ByVal verset_deux As String, ByRef apres As Boolean)
        apres = False

        Dim lvptt2 As String = ""
        EmplacementDuFichier(24, lvptt2)

        'Lecture du fichier //générique
        Dim planerek2 As New System.IO.StreamReader(lvptt2)
        Dim lvptt3 As String = planerek2.ReadToEnd
        planerek2.Close()

        Try
            ' Keeps the text up to the first character of verset_deux. If verset_deux is absent,
            ' InStr gives 0, Mid returns an empty string without throwing, and apres ends True.
            lvptt3 = Mid(lvptt3, 1, InStr(lvptt3, verset_deux))
        Catch ex As Exception
            'provoque une erreur si le verset_deux n'est pas trouvé dans cette langue (Hébreu AT par exemple)
        End Try

        ' The InStr position is used as a Boolean, so any match inside the prefix counts as
        ' verset_un coming first.
        If InStr(lvptt3, verset_un) Then
            apres = False
            Exit Sub
        Else
            apres = True
        End If
    End Sub

    ''' <summary>
    ''' Collects the Boismard synoptic pericopes that contain the verse, appends them to the tooltip
    ''' and returns them in parsyn, adding their HTML to syn_html.
    ''' </summary>
    Private Sub Paralleles_Synoptiques(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef parsyn As String, ByRef syn_html As String)
        ' The lookup is skipped when the tooltip already holds a synoptic block, unless syn_html
        ' is "2", which forces a new pass and is reset to empty below.
        If InStr(btnInfoContextuelles.ToolTipText, "Synoptiques") And syn_html <> "2" Then
            'La seconde condition détect si il a déjà lancé la fonction une 1ère fois (et qu'il n'a rien trouvé)
        Else
            ' The tooltip is cleared so that results from an earlier verse do not pile up.
            btnInfoContextuelles.ToolTipText = ""
            If syn_html = "2" Then syn_html = ""

            Dim lvptt4 As String = ""
            Dim lvptt As String = ""
            Dim lvptt6 As String = ""

            Dim lvptt8 As String = ""

            DecodeAbrev(livre, lvptt4)
            ' With the abbreviation Mat, chapter 5 and verse 3, lvptt8 is "Mat_5:" (the chapter
            ' filter) and lvptt7 is "Mat_5:3" (the exact verse).
            lvptt8 = lvptt4 & "_" & chapitre & ":"

            Dim lvptt7 As String = lvptt8 & verset

            Dim lvptt2 As String = ""
            EmplacementDuFichier(24, lvptt2)

            Dim planerek2 As New System.IO.StreamReader(lvptt2)
            Dim lvptt3 As String = planerek2.ReadToEnd
            planerek2.Close()

            Dim presence As Boolean = False
            Dim h As String = ""
            Dim lvptt5 As String = ""

            EmplacementDuFichier(578, h)
            Dim fs As New System.IO.StreamReader(h)
            lvptt = fs.ReadToEnd
            fs.Close()

            ' Each piece can begin with a line feed; that is why the vbLf is removed from titles
            ' further down.
            Dim ltc() As String = lvptt.Split(vbNewLine)
            lvptt = ""


            '#lecture particulière du fichier des synoptiques
            'Méthode "allegée"... pour ne pas dire "dirty"
            Try
                For i As Integer = LBound(ltc) To UBound(ltc)
                    lvptt6 = ltc(i)
                    lvptt6 = Trim(lvptt6)

                    ' The title comes before the first "|" and the verse list after it. A line
                    ' without "|" makes Mid throw, and the Catch then ends the whole scan, keeping
                    ' the titles found so far.
                    lvptt5 = Mid(lvptt6, 1, InStr(lvptt6, "|") - 1) 'Titre de prérope
                    lvptt6 = Mid(lvptt6, InStr(lvptt6, "|") + 1, lvptt6.Length) 'Liste de versets 

                    ' Contains on the chapter prefix is a cheap filter; TraitementLigneSynopse
                    ' does the exact test against verses and ranges.
                    If lvptt6.Contains(lvptt8) Then
                        '#Si un verset de la lte de versets contient la présence d'un verset synoptique
                        presence = False
                        TraitementLigneSynopse(lvptt6, presence, lvptt7, lvptt3)

                        If presence = True Then
                            lvptt5 = Replace(lvptt5, vbLf, "")
                            If lvptt = "" Then
                                lvptt = lvptt5
                            Else
                                lvptt = lvptt & vbNewLine & lvptt5
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                BP_Log(ex.Message.ToString)
            End Try

            'Pour chaque lvptt5 de lvptt, 
            'trouver les éléments (syn_html <>"")
            lvptt5 = ""

            ' ContenuPericopes turns the newline-separated titles into tooltip text in lvptt5 and
            ' adds the HTML version to syn_html.
            ContenuPericopes(lvptt, lvptt5, syn_html)

            parsyn = lvptt5
            parsyn = "Synoptiques (Boismard) : " & vbNewLine & parsyn
            ' Because the tooltip was cleared above, the first condition holds on a fresh pass, so
            ' the block is always appended then.
            If InStr(btnInfoContextuelles.ToolTipText, parsyn) = 0 Or InStr(btnInfoContextuelles.ToolTipText, "Synoptiques") Then
                'Si les syn ne sont pas déjà inclus||ou que c'est la 2ème vague d'analyse
                btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbNewLine & parsyn
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets presence to True when search equals one reference in the space-separated list, or falls
    ''' inside one of its ranges.
    ''' </summary>
    Private Sub TraitementLigneSynopse(ByVal ligne As String, ByRef presence As Boolean, ByVal search As String, ByVal corpus As String)
        ' "Mat_5:3-12 Luk_6:20" becomes the items "Mat 5:3-12" and "Luk 6:20", matching search
        ' once its "_" is also turned into a space.
        ligne = Replace(ligne, " ", vbNewLine)
        ligne = Replace(ligne, "_", " ")
        Dim mv_in_range As Boolean = False
        Dim ltc() As String = ligne.Split(vbNewLine)
        Dim ver As String = ""


        search = Replace(search, "_", " ")


        For i As Integer = LBound(ltc) To UBound(ltc)
            ver = Replace(ltc(i), vbLf, "")
            If ver = search Then
                presence = True
                Exit Sub
            Else
                ' Only items containing "-" are treated as ranges; other non-matching items are
                ' skipped.
                If InStr(ver, "-") <> 0 Then
                    VerifSiMonVersetEstDansCeRange(ver, search, corpus, mv_in_range)
                    If mv_in_range = True Then
                        presence = True
                        Exit Sub
                    Else
                        presence = False
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tests whether search lies between the start and end references of rrange inside the verse
    ''' list corpus. Any failure leaves present as it was.
    ''' </summary>
    Public Sub VerifSiMonVersetEstDansCeRange(ByVal rrange As String, ByVal search As String, ByVal corpus As String, ByRef present As Boolean)
        Dim déb As String = ""
        Dim dstr As String = ""

        Try 'Si jamais la vérificarion ne fonctionne pas 
            'efface préventivement le 1er \N si il existe
            rrange = Replace(rrange, vbLf, "")


            ' The parsing expects a three-character abbreviation, a space, then chapter:verse. For
            ' example "Mat 5:3-12" gives the book "Mat", the start "Mat 5:3" and the end verse
            ' "12".
            Dim abrev As String = Mid(rrange, 1, 3)
            Dim chap As String = Mid(rrange, 5, rrange.Length)

            chap = Mid(chap, 1, InStr(chap, ":") - 1)

            Dim deb As String = Mid(rrange, InStr(rrange, ":") + 1, rrange.Length)

            deb = Mid(deb, 1, InStr(deb, "-") - 1)

            Dim fin As String = Mid(rrange, InStr(rrange, "-") + 1, rrange.Length)

            Dim cab As String = Mid(rrange, 1, 3)
            Dim car As String = Mid(rrange, 5, rrange.Length)
            car = Mid(car, 1, InStr(car, ":") - 1)


            Dim cat As String = fin
            ' For a range spanning chapters such as "Mat 5:3-6:4", the end chapter becomes 6 and
            ' the end verse 4.
            If InStr(fin, ":") <> 0 Then
                'Le verset de fin est écris avec le chapitre : "2:12"
                car = Mid(fin, 1, InStr(fin, ":") - 1)
                cat = Mid(fin, InStr(fin, ":") + 1, fin.Length)
            End If

            déb = Mid(rrange, 1, InStr(rrange, "-") - 1)
            ' dstr is the end reference, for example "Mat 5:12", built the same way as the corpus
            ' lines.
            dstr = cab & " " & car & ":" & cat

            '-----------------------------
            '#Vérifier si dans le Corpus on trouve déb et si on trouvve dans copus l'équivalent de dstr au delà de verset
            '-----------------------------

            Dim odd12 As String = ""

            Try 'Si jamais il n'y a pas de déb dans le corpus fourni
                ' Starting two characters before déb keeps the preceding line break, so the first
                ' verse of the range can match vbNewLine & search & vbNewLine. If déb is absent,
                ' the start position falls below 1, Mid throws and the whole corpus is used.
                odd12 = Mid(corpus, InStr(corpus, déb) - 2, corpus.Length)
            Catch ex As Exception
                odd12 = corpus
            End Try

            ' The window ends one character past the end reference.
            odd12 = Mid(odd12, 1, InStr(odd12, dstr) + dstr.Length + 1)

            'On vérifie si le verset compris est comporté dans le corpus
            If odd12.Contains(vbNewLine & search & vbNewLine) Or InStr(odd12, search & vbNewLine) Then
                present = True
            Else
                present = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' For each pericope title in liste_pericope, finds the numbered title line at location 239 and
    ''' its verse list. It returns a tooltip summary in pericope_boismard and appends HTML to
    ''' syn_html.
    ''' </summary>
    Public Sub ContenuPericopes(ByVal liste_pericope As String, ByRef pericope_boismard As String, ByRef syn_html As String)
        Dim pericope As String = ""
        EmplacementDuFichier(239, pericope)

        Dim fs As New System.IO.StreamReader(pericope)

        Dim lvptt As String = ""
        lvptt = fs.ReadToEnd
        fs.Close()

        ' Both texts are split on carriage returns; the line feed left at the start of each piece
        ' is removed inside the loops.
        Dim lvptt2() As String = lvptt.Split(vbCr)
        Dim lvptt6() As String = liste_pericope.Split(vbCr)

        Dim temp As String = ""

        Dim ltc4 As String = ""
        Dim ltc3 As String = ""

        Dim ltc5 As String = ""

        For i As Integer = LBound(lvptt6) To UBound(lvptt6)
            ltc5 = lvptt6(i)
            ltc5 = Replace(ltc5, vbLf, "") 'On efface le \N

            ' For strings, Nothing compares equal to "", so the loop stops at the first empty
            ' title; an empty list produces nothing.
            If ltc5 = Nothing Then Exit For

            For j As Integer = LBound(lvptt2) To UBound(lvptt2)
                lvptt = lvptt2(j)
                lvptt = Replace(lvptt, vbLf, "") 'On efface le \N

                'Vérification si on est sur la même péricope
                If Mid(lvptt, 1, ltc5.Length + 1) = ltc5 & "." Then
                    temp = ""
                    Contenu_De_Ce_Pericope(ltc5, temp)

                    temp = Replace(temp, "Mat_", "Matthieu ")
                    temp = Replace(temp, "Mar_", "Marc ")
                    temp = Replace(temp, "Luk_", "Luc ")
                    temp = Replace(temp, "Joh_", "Jean ")


                    ltc4 = temp
                    ' Only the tooltip text is cut to 100 characters plus "..."; syn_html gets the
                    ' full verse list.
                    If ltc4.Length > 100 Then ltc4 = Mid(ltc4, 1, 100) & "..."

                    ltc3 = ltc3 & vbNewLine & "§" & lvptt & " : " & Trim(ltc4)

                    syn_html = syn_html & vbNewLine & "<br><font color = 'blue'>" & "§" & lvptt & "<font color = 'black'>" & " : " & Trim(temp)

                End If
            Next

        Next

        If ltc3 <> "" Then
            ' Skips the two-character line break that begins ltc3.
            pericope_boismard = Mid(ltc3, 3, ltc3.Length)
            ' temp was already converted, so these replacements only change book prefixes that
            ' come from the pericope title lines.
            pericope_boismard = Replace(pericope_boismard, "Mat_", "Matthieu ")
            pericope_boismard = Replace(pericope_boismard, "Mar_", "Marc ")
            pericope_boismard = Replace(pericope_boismard, "Luk_", "Luc ")
            pericope_boismard = Replace(pericope_boismard, "Joh_", "Jean ")

            syn_html = Replace(syn_html, "Mat_", "Matthieu ")
            syn_html = Replace(syn_html, "Mar_", "Marc ")
            syn_html = Replace(syn_html, "Luk_", "Luc ")
            syn_html = Replace(syn_html, "Joh_", "Jean ")

        End If
    End Sub

    ''' <summary>
    ''' Gathers the verse lists of every line in the synoptic file (location 361 + 217 = 578, the
    ''' same file Paralleles_Synoptiques reads) whose text starts with nompericope followed by "|".
    ''' </summary>
    Private Sub Contenu_De_Ce_Pericope(ByVal nompericope As String, ByRef contenu As String)
        Dim s As String = ""
        EmplacementDuFichier(361 + 217, s)

        Dim fs As New System.IO.StreamReader(s)

        Dim ligne As String = ""
        Try
            While fs.Peek <> -1
                ligne = fs.ReadLine
                ' Each match is appended after a space, so the result starts with a space that the
                ' caller trims.
                If Mid(ligne, 1, nompericope.Length + 1) = nompericope & "|" Then
                    contenu = contenu & " " & Mid(ligne, InStr(ligne, "|") + 1)
                End If
            End While
        Catch ex As Exception
        End Try

        ' Errors while reading are swallowed, so contenu keeps whatever was gathered before the
        ' error, and the reader is then closed.
        fs.Close()
    End Sub

End Class
