' Builds HTML fragments that show manuscript page scans of the Codex Washingtonianus, Vaticanus
' and Sinaiticus for the verse chosen on the main form, and gathers references from Alexandrinus
' pages onto the clipboard. Each apparatus method reads a whole parsed apparatus text, then walks
' a per-manuscript matrix file line by line to find the last entry whose start address comes
' before the requested reference. That entry fills an HTML template by replacing its lien_image
' and titre_image placeholders. The result gets the notes header prepended and its image size
' enlarged. Results return through ByRef strings, which stay untouched when no entry is found, and
' NumeroLivreBible maps a book name to the number used in the Sinaiticus site link.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets was and titre to the HTML for the Washingtonianus page holding the verse; the chapter
    ''' and verse are read from frmMain's text boxes, not from the chapitre and verset parameters.
    ''' </summary>
    Private Sub Apparat_Washingtonianus(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef was As String, ByRef titre As String)
        Dim fich As String = ""
        ' The whole apparatus text is kept in memory because every matrix line is tested against a
        ' prefix of it.
        EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Apparat_Sinaiticus, fich)
        Dim text_bible As IO.StreamReader = New IO.StreamReader(fich)
        Dim bible As String = text_bible.ReadToEnd
        text_bible.Close()

        Dim fich1 As String = ""
        ' Each matrix line holds an image name before "|" and a verse address after it; the
        ' address may be a range, of which only the start before "-" is used.
        EmplacementDuFichier(_Bibles_Types.F_MSS_Matrice_18_Washingtonianus, fich1)
        Dim text_bible1 As IO.StreamReader = New IO.StreamReader(fich1)

        Dim l As String = ""
        Dim prevl As String = ""
        Dim verset_Adresse As String = ""
        Dim sujet_Detecte As Boolean = False

        Dim abrev As String = ""
        DecodeAbrev(livre, abrev)
        ' Reference searched for, e.g. abbreviation "Mt" with chapter 5 and verse 3 gives "Mt
        ' 5:3"; DecodeAbrev must yield the same abbreviation style as the apparatus text.
        Dim livre_chapitre_verset As String = abrev & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text
        Dim on_est_au_sujet As Boolean = False

        Try
            Do While text_bible1.Peek <> -1
                l = text_bible1.ReadLine
                verset_Adresse = Mid(l, InStr(l, "|") + 1, l.Length)
                If InStr(verset_Adresse, "-") <> 0 Then
                    verset_Adresse = Mid(verset_Adresse, 1, InStr(verset_Adresse, "-") - 1)
                Else
                    verset_Adresse = verset_Adresse
                End If
                ' Takes the apparatus text up to the first occurrence of this line's address; if
                ' the requested reference already appears there, this line starts after the verse,
                ' so the search stops. When the address is absent, InStr gives 0, the prefix is
                ' empty and the line counts as preceding the verse.
                If InStr(Mid(bible, 1, InStr(bible, verset_Adresse)), livre_chapitre_verset) <> 0 Then
                    sujet_Detecte = False
                Else
                    sujet_Detecte = True
                End If
                If sujet_Detecte = False Then
                    on_est_au_sujet = True
                    Exit Do
                Else
                    ' prevl keeps the last line that starts before the requested reference, which
                    ' is the page taken as containing it.
                    prevl = l
                    Continue Do
                End If
            Loop
        Catch ex As Exception
            BP_Log("Apparat_Washingtonianus : " & ex.Message)
        End Try
        ' The Catch above swallows read errors, so this close is reached whether or not the scan
        ' finished.
        text_bible1.Close()

        ' Nothing is produced when the file ran out without a stop, or when the very first line
        ' already starts after the verse, since prevl is then empty.
        If on_est_au_sujet = True And prevl <> "" Then
            Dim fich_richtext As String = ""
            Dim fich_html As String = ""
            Dim text_html As String = ""
            ' The first file is the header prepended to each image fragment; the second is the
            ' template holding the lien_image and titre_image placeholders.
            EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Notes_Discussions_depart, fich_richtext)
            EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Notes_Discussions_html_depart, fich_html)
            Dim text_bible3 As IO.StreamReader = New IO.StreamReader(fich_richtext)
            text_html = text_bible3.ReadToEnd
            text_bible3.Close()
            Dim mss_lien As String = ""
            Dim expression_originale_inutile As String = ""
            Dim expression_originale As String = ""
            l = Mid(l, InStr(l, ";") + 1, l.Length)
            ' Image name is the part of prevl before "|"; dropping the "a" or "b" before a dot
            ' turns, for example, "12a.jpg" into "12.jpg", so both halves of a page point to one
            ' scan.
            expression_originale_inutile = Mid(prevl, 1, InStr(prevl, "|") - 1)
            expression_originale_inutile = Replace(expression_originale_inutile, "a.", ".")
            expression_originale_inutile = Replace(expression_originale_inutile, "b.", ".")
            ' Scan path is the fixed prefix plus this name; the fragment is only built when that
            ' file exists.
            mss_lien = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Washingtonianus\GA_032_0" & expression_originale_inutile
            If IO.File.Exists(mss_lien) = True Then
                Dim text_bible_html As IO.StreamReader = New IO.StreamReader(fich_html)
                expression_originale = text_bible_html.ReadToEnd
                text_bible_html.Close()
                expression_originale = Replace(expression_originale, "lien_image", mss_lien)
                Try
                    ' Title is the address part of prevl after "|"; the empty Catch keeps the
                    ' previous titre if Mid fails.
                    titre = Mid(prevl, InStr(prevl, "|") + 1, prevl.Length)
                Catch ex As Exception
                End Try
                expression_originale = Replace(expression_originale, "titre_image", "Codex Washingtonianus : " & titre)
                was = expression_originale
                was = text_html & was
                ' Enlarges image tags from the template's 50x50 to 100x150 across both the header
                ' and the fragment.
                was = Replace(was, "width='50' height='50'", "width='100' height='150'")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a link to the online Codex Sinaiticus viewer for the given book, chapter and verse,
    ''' shown as the Sinaiticus discussion image; sina is left unchanged when the book has no number
    ''' in the Sinaiticus list.
    ''' </summary>
    Private Sub Apparat_Sinaiticus_AT(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef sina As String, ByRef titre As String)
        Dim numero As String = ""
        NumeroLivreBible(livre, numero, "sinaiticus")
        Dim lien_vrai As String = "http://www.codex-sinaiticus.net/en/manuscript.aspx?book=" & numero & "&chapter=" & chapitre & "&lid=en&side=r&verse=" & verset & "&zoomSlider=0"
        Dim link_sin As String = ""
        EmplacementDuFichier(_Bibles_Types.F_MSS_Discussion_Sinaiticus, link_sin)
        If numero <> "" Then
            ' The href starts with "#*HTTP_" before the address, and the image is sized 100x150
            ' like the other fragments.
            sina = "<a title = 'Codex Sinaiticus*' href = '#*HTTP_" & lien_vrai & "'><img src = '" & link_sin & "' border='0' width='100' height='150' /></a>"
        End If
    End Sub
    ''' <summary>
    ''' Looks up the number of a book in the Sinaiticus list when casparticulier is "sinaiticus",
    ''' and in the general list for any other value; numero stays unchanged when no line matches.
    ''' </summary>
    Public Sub NumeroLivreBible(ByRef livre As String, ByRef numero As String, ByVal casparticulier As String)
        Dim fich As String = ""
        Select Case casparticulier
            Case "sinaiticus"
                EmplacementDuFichier(_Bibles_Types.F_Numero_Livre_Sinaiticus, fich)
            Case Else
                EmplacementDuFichier(_Bibles_Types.F_Numero_Livre, fich)
        End Select
        Dim lecture As IO.StreamReader = New IO.StreamReader(fich)
        Dim l As String = ""
        Try
            Do While lecture.Peek <> -1
                l = lecture.ReadLine
                ' Substring test, so the first line containing the name wins; the order of lines
                ' in the list decides between names that contain one another.
                If l.Contains(livre) Then
                    ' Number is the text before the first ";"; a matching line without ";" makes
                    ' Mid get length -1 and throw, which the Catch logs.
                    numero = Mid(l, 1, InStr(l, ";") - 1)
                    Exit Sub
                End If
            Loop
        Catch ex As Exception
            BP_Log("NumeroLivreBible:" & ex.Message)
        Finally
            ' Runs also after the Exit Sub above, so the reader is closed on every path.
            lecture.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Scans Alexandrinus-001.htm through Alexandrinus-900.htm, skipping missing numbers, and puts
    ''' one "reference;image" line per reference on the clipboard; the parameters are not read.
    ''' </summary>
    Private Sub Convertir_CHM_References(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef sina As String, ByRef titre As String)
        Dim image As String = ""
        Dim fich As String = ""
        Dim num As Integer = 0
        Dim n As String = ""
        Dim l As String = ""
        Dim contenu_fichier() As String = Nothing
        Dim ref1 As String = ""
        Dim ref2 As String = ""
        Dim texte_presse_papier As String = ""
        num = 1
        Do Until num = 901
            ' Pads num to three digits: 7 gives "007", 45 gives "045", and 100 and above stay as
            ' written.
            If num < 10 And num < 100 Then
                n = "00" & num
            End If
            If num >= 10 And num < 100 Then
                n = "0" & num
            End If
            If num >= 100 Then
                n = num
            End If
            fich = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Alexandrinus\Alexandrinus-" & n & ".htm"
            If IO.File.Exists(fich) = True Then
                Dim text_bible As IO.StreamReader = New IO.StreamReader(fich)
                l = text_bible.ReadToEnd
                text_bible.Close()
                contenu_fichier = l.Split(ControlChars.Cr)
                For i = LBound(contenu_fichier) To UBound(contenu_fichier)
                    l = contenu_fichier(i)
                    If InStr(l, "ref1") <> 0 Then
                        ' ref1 is the text between the first two single quotes of the line
                        ' containing "ref1".
                        ref1 = Mid(l, InStr(l, "'") + 1, l.Length)
                        ref1 = Mid(ref1, 1, InStr(ref1, "'") - 1)
                    End If
                    If InStr(l, "ref2") <> 0 Then
                        ' Skipping past "ref2" first makes the quotes searched those after it, not
                        ' any earlier on the line.
                        ref2 = Mid(l, InStr(l, "ref2") + 1, l.Length)
                        ref2 = Mid(ref2, InStr(ref2, "'") + 1, ref2.Length)
                        ref2 = Mid(ref2, 1, InStr(ref2, "'") - 1)
                    End If
                    If InStr(l, ".jpg") <> 0 Then
                        ' Image is the text from "src" up to and including the first space after
                        ' it, e.g. src='p1.jpg' followed by a space; with no space it becomes
                        ' empty.
                        image = Mid(l, InStr(l, "src"), l.Length)
                        image = Mid(image, 1, InStr(image, " "))
                    End If
                Next
                ' Each entry starts with a line break, so the clipboard text opens with an empty
                ' line; a page with a second reference yields two lines sharing one image.
                texte_presse_papier = texte_presse_papier & vbCrLf & ref1 & ";" & image
                If ref2 <> "" Then
                    texte_presse_papier = texte_presse_papier & vbCrLf & ref2 & ";" & image
                End If
                ref1 = ""
                ref2 = ""
            End If
            num = num + 1
        Loop
        ' The clipboard is replaced only after all 900 numbers are tried, then a message signals
        ' the end.
        Clipboard.Clear()
        Clipboard.SetText(texte_presse_papier)
        MessageBox.Show("Fini !")
    End Sub
    ''' <summary>
    ''' Works like Apparat_Washingtonianus, but the matrix lines are ";"-separated and a second
    ''' image titled as a transcription is appended to vat.
    ''' </summary>
    Private Sub Apparat_Vaticanus(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef vat As String, ByRef titre As String)
        Dim fich As String = ""
        EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Apparat_Sinaiticus, fich)
        Dim text_bible As IO.StreamReader = New IO.StreamReader(fich)
        Dim bible As String = text_bible.ReadToEnd
        text_bible.Close()

        ' These five books produce no output here; vat keeps whatever value the caller passed.
        Select Case livre
            Case "1 Timothée", "2 Timothée", "Tite", "Philémon", "Révélation"
            Case Else
                Dim fich1 As String = ""
                EmplacementDuFichier(_Bibles_Types.F_MSS_Matrice_18_Vaticanus, fich1)
                Dim text_bible1 As IO.StreamReader = New IO.StreamReader(fich1)

                Dim l As String = ""
                Dim prevl As String = ""
                Dim verset_Adresse As String = ""
                Dim sujet_Detecte As Boolean = False

                Dim abrev As String = ""
                DecodeAbrev(livre, abrev)
                Dim livre_chapitre_verset As String = abrev & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text
                Dim on_est_au_sujet As Boolean = False

                Try
                    Do While text_bible1.Peek <> -1
                        l = text_bible1.ReadLine
                        ' Address is the first ";" field; a line without ";" makes Mid throw, and
                        ' the Catch below logs it and ends the scan.
                        verset_Adresse = Mid(l, 1, InStr(l, ";") - 1)
                        If InStr(verset_Adresse, "-") <> 0 Then
                            verset_Adresse = Mid(verset_Adresse, 1, InStr(verset_Adresse, "-") - 1)
                        Else
                            verset_Adresse = verset_Adresse
                        End If
                        If InStr(Mid(bible, 1, InStr(bible, verset_Adresse)), livre_chapitre_verset) <> 0 Then
                            sujet_Detecte = False
                        Else
                            sujet_Detecte = True
                        End If
                        If sujet_Detecte = False Then
                            on_est_au_sujet = True
                            Exit Do
                        Else
                            prevl = l
                            Continue Do
                        End If
                    Loop
                Catch ex As Exception
                    BP_Log("Apparat_Vaticanus : " & ex.Message)
                End Try
                text_bible1.Close()

                If on_est_au_sujet = True And prevl <> "" Then
                    Dim fich_richtext As String = ""
                    Dim fich_html As String = ""
                    Dim text_html As String = ""
                    EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Notes_Discussions_depart, fich_richtext)
                    EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Notes_Discussions_html_depart, fich_html)
                    Dim text_bible3 As IO.StreamReader = New IO.StreamReader(fich_richtext)
                    text_html = text_bible3.ReadToEnd
                    text_bible3.Close()
                    Dim mss_lien As String = ""
                    Dim expression_originale_inutile As String = ""
                    Dim expression_originale As String = ""
                    expression_originale_inutile = l
                    ' Third field onward of the matched line l, the entry after the verse,
                    ' supplies the page number.
                    expression_originale_inutile = Mid(l, InStr(l, ";") + 1, l.Length)
                    expression_originale_inutile = Mid(expression_originale_inutile, InStr(expression_originale_inutile, ";") + 1, expression_originale_inutile.Length)
                    Dim calcul As Integer = 0
                    Dim numPage As String = expression_originale_inutile
                    ' Page number is the text between "-" and the following "."; with a field like
                    ' "p-57.jpg" numPage becomes "57" and calcul 56.
                    numPage = Mid(numPage, InStr(numPage, "-") + 1, numPage.Length)
                    numPage = Mid(numPage, 1, InStr(numPage, ".") - 1)
                    calcul = Val(numPage) - 1
                    l = Mid(l, InStr(l, ";") + 1, l.Length)
                    ' The scan name is the second field of prevl, and titre below is its first
                    ' field.
                    Dim fichierScan As String = Mid(prevl, InStr(prevl, ";") + 1, prevl.Length)
                    fichierScan = Mid(fichierScan, 1, InStr(fichierScan, ";") - 1) 'Mss
                    mss_lien = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Vaticanus\" & fichierScan
                    If IO.File.Exists(mss_lien) = True Then
                        Dim text_bible_html As IO.StreamReader = New IO.StreamReader(fich_html)
                        expression_originale = text_bible_html.ReadToEnd
                        text_bible_html.Close()
                        expression_originale = Replace(expression_originale, "lien_image", mss_lien)
                        Try
                            titre = Mid(prevl, 1, InStr(prevl, ";") - 1)
                        Catch ex As Exception
                        End Try
                        expression_originale = Replace(expression_originale, "titre_image", "Codex Vaticanus : " & titre)
                        vat = expression_originale
                        vat = text_html & vat
                        vat = Replace(vat, "width='50' height='50'", "width='100' height='150'")
                    End If

                    Dim premier_lien_Image As String = ""
                    Dim mss_lienImage As String = ""
                    ' A second decrement, so "p-57.jpg" leads to calcul 55 and the file
                    ' "a0055.jpg".
                    calcul = calcul - 1
                    Try
                        ' Pads to four digits after "a": 5 gives "a0005.jpg", 55 gives
                        ' "a0055.jpg", 155 gives "a0155.jpg".
                        If calcul < 10 Then
                            mss_lienImage = "a000" & calcul.ToString & ".jpg"
                        End If
                        If calcul >= 10 And calcul <= 99 Then
                            mss_lienImage = "a00" & calcul.ToString & ".jpg"
                        End If
                        If calcul >= 100 Then
                            mss_lienImage = "a0" & calcul.ToString & ".jpg"
                        End If
                    Catch ex As Exception
                    End Try
                    If mss_lienImage = "" Then mss_lienImage = "a0001.jpg"
                    mss_lien = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Vaticanus\" & mss_lienImage
                    If IO.File.Exists(mss_lien) = True Then
                        Dim text_bible_html As IO.StreamReader = New IO.StreamReader(fich_html)
                        expression_originale = text_bible_html.ReadToEnd
                        text_bible_html.Close()
                        expression_originale = Replace(expression_originale, "lien_image", mss_lien)
                        expression_originale = Replace(expression_originale, "titre_image", "Transcription de Tishendorf")
                        premier_lien_Image = expression_originale
                        premier_lien_Image = text_html & premier_lien_Image
                        premier_lien_Image = Replace(premier_lien_Image, "width='50' height='50'", "width='100' height='150'")
                        ' The transcription fragment is appended after a space, even when the scan
                        ' fragment above was not built.
                        vat = vat & " " & premier_lien_Image
                    End If

                End If
        End Select

    End Sub
    ''' <summary>
    ''' Sets linksin to the online viewer address and sina to the Sinaiticus page HTML; for five
    ''' books the online link from Apparat_Sinaiticus_AT replaces the local scans.
    ''' </summary>
    Private Sub Apparat_Sinaiticus_NT(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef sina As String, ByRef titre As String, ByRef linksin As String)
        Dim numero As String = ""
        NumeroLivreBible(livre, numero, "sinaiticus")
        If numero <> "" Then
            ' Unlike Apparat_Sinaiticus_AT, the chapter and verse here come from frmMain's text
            ' boxes.
            linksin = "http://www.codex-sinaiticus.net/en/manuscript.aspx?book=" & numero & "&chapter=" & frmMain.txtChapitre.Text & "&lid=en&side=r&verse=" & frmMain.txtVerset.Text & "&zoomSlider=0"
        End If
        Dim fich As String = ""
        EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Apparat_Sinaiticus, fich)
        Dim text_bible_sinaiticus As IO.StreamReader = New IO.StreamReader(fich)
        Dim bible_sinaiticus As String = text_bible_sinaiticus.ReadToEnd
        text_bible_sinaiticus.Close()

        ' Only the five listed books are routed to the online link; any other book goes through
        ' the local matrix search.
        Select Case livre
            Case "1 Timothée", "2 Timothée", "Tite", "Philémon", "Révélation"
                Apparat_Sinaiticus_AT(livre, chapitre, verset, sina, titre)
            Case Else

                Dim fich1 As String = ""
                EmplacementDuFichier(_Bibles_Types.F_MSS_Matrice_18_Sinaiticus, fich1)
                Dim text_bible1 As IO.StreamReader = New IO.StreamReader(fich1)

                Dim l As String = ""
                Dim prevl As String = ""
                Dim verset_Adresse As String = ""
                Dim sujet_Detecte As Boolean = False

                Dim abrev As String = ""
                DecodeAbrev(livre, abrev)
                Dim livre_chapitre_verset As String = abrev & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text
                Dim on_est_au_sujet As Boolean = False

                Try
                    Do While text_bible1.Peek <> -1
                        l = text_bible1.ReadLine
                        verset_Adresse = Mid(l, 1, InStr(l, ";") - 1)
                        If InStr(verset_Adresse, "-") <> 0 Then
                            verset_Adresse = Mid(verset_Adresse, 1, InStr(verset_Adresse, "-") - 1)
                        Else
                            verset_Adresse = verset_Adresse
                        End If
                        If InStr(Mid(bible_sinaiticus, 1, InStr(bible_sinaiticus, verset_Adresse)), livre_chapitre_verset) <> 0 Then
                            sujet_Detecte = False
                        Else
                            sujet_Detecte = True
                        End If
                        If sujet_Detecte = False Then
                            on_est_au_sujet = True
                            Exit Do
                        Else
                            prevl = l
                            Continue Do
                        End If
                    Loop
                Catch ex As Exception
                    BP_Log("Apparat_Sinaiticus : " & ex.Message)
                End Try
                text_bible1.Close()

                If on_est_au_sujet = True And prevl <> "" Then
                    Dim fich_richtext As String = ""
                    Dim fich_html As String = ""
                    Dim text_html As String = ""
                    EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Notes_Discussions_depart, fich_richtext)
                    EmplacementDuFichier(_Bibles_Types.F_Bible_Parser_Notes_Discussions_html_depart, fich_html)
                    Dim text_bible3 As IO.StreamReader = New IO.StreamReader(fich_richtext)
                    text_html = text_bible3.ReadToEnd
                    text_bible3.Close()
                    Dim mss_lien As String = ""
                    Dim expression_originale_inutile As String = ""
                    Dim expression_originale As String = ""
                    expression_originale_inutile = l
                    ' Here the page number comes from the third field of prevl, the entry
                    ' containing the verse, not from the following line as in Apparat_Vaticanus.
                    expression_originale_inutile = Mid(prevl, InStr(prevl, ";") + 1, prevl.Length)
                    expression_originale_inutile = Mid(expression_originale_inutile, InStr(expression_originale_inutile, ";") + 1, expression_originale_inutile.Length)
                    Dim calcul As Integer = 0
                    Dim numPage As String = expression_originale_inutile
                    numPage = Mid(numPage, InStr(numPage, "-") + 1, numPage.Length)
                    numPage = Mid(numPage, 1, InStr(numPage, ".") - 1)
                    calcul = Val(numPage) - 1
                    l = Mid(l, InStr(l, ";") + 1, l.Length)
                    ' The scan name is the second field of prevl, and titre below is its first
                    ' field.
                    expression_originale_inutile = Mid(prevl, InStr(prevl, ";") + 1, prevl.Length)
                    expression_originale_inutile = Mid(expression_originale_inutile, 1, InStr(expression_originale_inutile, ";") - 1)

                    mss_lien = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Sinaiticus\" & expression_originale_inutile
                    If IO.File.Exists(mss_lien) = True Then
                        Dim text_bible_html As IO.StreamReader = New IO.StreamReader(fich_html)
                        expression_originale = text_bible_html.ReadToEnd
                        text_bible_html.Close()
                        expression_originale = Replace(expression_originale, "lien_image", mss_lien)
                        Try
                            titre = Mid(prevl, 1, InStr(prevl, ";") - 1)
                        Catch ex As Exception
                        End Try
                        expression_originale = Replace(expression_originale, "titre_image", "Codex Sinaiticus : " & titre)
                        sina = expression_originale
                        sina = text_html & sina
                        sina = Replace(sina, "width='50' height='50'", "width='100' height='150'")
                    End If

                    Dim premier_lien_Image As String = ""
                    Dim mss_lienImage As String = ""
                    ' Only one decrement here, and 0 is raised to 1, so "p-57.jpg" gives
                    ' "a0056.jpg" and "p-1.jpg" gives "a0001.jpg".
                    If calcul = 0 Then calcul = 1
                    Try
                        If calcul < 10 Then
                            mss_lienImage = "a000" & calcul.ToString & ".jpg"
                        End If
                        If calcul >= 10 And calcul <= 99 Then
                            mss_lienImage = "a00" & calcul.ToString & ".jpg"
                        End If
                        If calcul >= 100 Then
                            mss_lienImage = "a0" & calcul.ToString & ".jpg"
                        End If
                    Catch ex As Exception
                    End Try
                    If mss_lienImage = "" Then mss_lienImage = "a0001.jpg"
                    mss_lien = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Sinaiticus\" & mss_lienImage
                    If IO.File.Exists(mss_lien) = True Then
                        Dim text_bible_html As IO.StreamReader = New IO.StreamReader(fich_html)
                        expression_originale = text_bible_html.ReadToEnd
                        text_bible_html.Close()
                        expression_originale = Replace(expression_originale, "lien_image", mss_lien)
                        expression_originale = Replace(expression_originale, "titre_image", "Transcription de Tishendorf")
                        premier_lien_Image = expression_originale
                        premier_lien_Image = text_html & premier_lien_Image
                        premier_lien_Image = Replace(premier_lien_Image, "width='50' height='50'", "width='100' height='150'")
                        ' As with Vaticanus, the transcription image follows after a space whether
                        ' or not the scan fragment was set.
                        sina = sina & " " & premier_lien_Image
                    End If
                End If
        End Select

    End Sub
End Class
