' Provides helpers for building HTML and text outputs from verse files: AccentsHTML rewrites
' accented and mis-encoded characters into HTML entities, two routines turn a "Book chap:verse"
' line into statistics or a found-verse list, MaMsgBox shows a modal message, and
' SuppressionLettres keeps only digits and "|". The main routine, LireTov_New_Exegese, finds one
' verse in a parallel text file and splits it into lines. It turns each line into a table row
' pairing the Hebrew and Greek columns, counting variants and untranslated words as it goes. It
' then closes the HTML, adds a header and saves the document, doing the same closing and saving in
' its outer Catch so that a partial table is still written after an error.
Imports System.Data.OleDb
Imports System.Math
Imports System.Security.Cryptography
Imports System.IO


Partial Module fctNavigationGenerale

    ''' <summary>
    ''' Replacements run in sequence on the same string, so order matters. Longer multi-character
    ''' sequences must come before the single characters they contain; for example, "Ã" alone
    ''' becomes "&amp;agrave;" only after every two-character "Ã…" sequence has been handled.
    ''' </summary>
    Public Sub AccentsHTML(ByRef texte As String)
        texte = Replace(texte, "Ã»", "&ucirc;")
        texte = Replace(texte, "Ã§", "&ccedil;")
        texte = Replace(texte, "°", "&deg;")
        texte = Replace(texte, "›", "&raquo;")
        texte = Replace(texte, "§", "&sect;")
        ' Must stay before the shorter "â€" replacement on the next line, or the three-character
        ' sequence would become "-" followed by a stray character.
        texte = Replace(texte, "â€™", "'")
        texte = Replace(texte, "â€", "-")
        texte = Replace(texte, "Ã´", "&ocirc;") ' o chapeau et â
        texte = Replace(texte, "Ã¹", "&ugrave;") 'u grave
        texte = Replace(texte, "Ã«", "&euml;")
        texte = Replace(texte, "Ã©", "&eacute;")
        texte = Replace(texte, "Ã¨", "&egrave;") 'e grave*
        texte = Replace(texte, "Ã‰", "&Eacute;")
        texte = Replace(texte, "Ã¯", "&iuml;")
        texte = Replace(texte, "Ã¼", "&uuml;")
        texte = Replace(texte, "Ã§", "&ccedil;")
        texte = Replace(texte, "Ã¹", "&agrave;")
        texte = Replace(texte, "Ãª", "&ecirc;") 'e chapeau
        texte = Replace(texte, "Ã®", "&icirc;") 'i chapeau
        texte = Replace(texte, "Ã¢", "&acirc;") 'a chapeau
        texte = Replace(texte, "Ã", "&agrave;") 'a avec accent grave
        ' Runs after the sequences above that produce "-", so those hyphens also end up as the
        ' "&#8211;" entity.
        texte = Replace(texte, "-", "&#8211;") 'le tiret de 8 X plus long que le trait d'union
        texte = Replace(texte, "–", "&#8211;")
        texte = Replace(texte, "œ", "oe")
        texte = Replace(texte, "oe", "oe") 'point de joint Tov et polices Greek Sbl Font et Gentium
        texte = Replace(texte, "æ", "&aelig;")
        texte = Replace(texte, "â€™", "'")
        texte = Replace(texte, "‘", "&lsquo;")
        texte = Replace(texte, "’", "&rsquo;")
        texte = Replace(texte, "á", "&aacute;") 'a avec accent aigu
        texte = Replace(texte, "à", "&agrave;") 'a avec accent grave
        texte = Replace(texte, "â", "&acirc;") 'a circonflexe
        texte = Replace(texte, "ä", "&auml;") 'a avec accent trema
        texte = Replace(texte, "À", "&Agrave;")
        texte = Replace(texte, "é", "&eacute;") ' e avec accent aigu 
        texte = Replace(texte, "è", "&egrave;") 'e avec accent grave
        texte = Replace(texte, "ë", "&euml;")
        texte = Replace(texte, "ê", "&ecirc;")
        texte = Replace(texte, "É", "&Eacute;")
        texte = Replace(texte, "È", "&Egrave;")
        texte = Replace(texte, "Ê", "&Ecirc;")
        texte = Replace(texte, "î", "&icirc;")
        texte = Replace(texte, "ï", "&iuml;")
        texte = Replace(texte, "ô", "&ocirc;")
        texte = Replace(texte, "ö", "&ouml;")
        texte = Replace(texte, "ü", "&uuml;")
        texte = Replace(texte, "û", "&ucirc;")
        texte = Replace(texte, "ù", "&ugrave;")
        texte = Replace(texte, "ç", "&ccedil;")
        texte = Replace(texte, "Ç", "&Ccedil;")
        texte = Replace(texte, "‹", "&quot;")
        texte = Replace(texte, "«", "&quot;")
        texte = Replace(texte, "»", "&quot;")
        texte = Replace(texte, "›", "&quot;")
        texte = Replace(texte, """", "&quot;")
        texte = Replace(texte, " '", "'")
        texte = Replace(texte, " '", "&#8217;")
        texte = Replace(texte, "—", "&nbsp;")
        texte = Replace(texte, "—", "&nbsp;")

        texte = Replace(texte, "È", "")
        ' The cleanup steps below run after the entity conversions, so they only see text left
        ' over by the lines above.
        texte = Replace(texte, "~", ",")
        texte = Replace(texte, "--", "-")
        texte = Replace(texte, "Å", "")
        texte = Replace(texte, "Ã¨", "")
        texte = Replace(texte, "Â", "")
        texte = Replace(texte, "&8211;", "&#8211;")

    End Sub

    ''' <summary>
    ''' Takes the text before the first ":" and removes its last space-separated word, the chapter,
    ''' by reversing twice. For example, "1 Sam 3:4 ..." gives "1 Sam 3", reversed "3 maS 1", then
    ''' "maS 1" after the first space, and "1 Sam" once reversed back. A line with no ":" gives Mid
    ''' a length of -1 and raises an error.
    ''' </summary>
    Public Sub IncrementationStatistiques(ByRef line As String, ByRef lelivreencours As String, ByRef alivre As String, ByRef nbredulivreencours As Integer, ByRef txtglobal As String)
        Dim leverset As String = ""
        leverset = Mid(line, 1, InStr(line, ":") - 1)
        leverset = StrReverse(leverset)
        leverset = Mid(leverset, InStr(leverset, " ") + 1, leverset.Length)
        leverset = Trim(StrReverse(leverset))
        Dim livre As String = ""
        ' The abbreviation is converted to a book name, and the counter then compares that name
        ' with alivre, the book seen on the previous call.
        frmMain.DecodeAbrev_AbrevVersLivre(livre, leverset)
        leverset = livre
        ' The counter restarts at 1 whenever the book changes, so each appended "book,n" line
        ' numbers the verses within one book.
        If alivre <> leverset Then
            nbredulivreencours = 1
        Else
            nbredulivreencours = nbredulivreencours + 1
        End If

        txtglobal = txtglobal & vbCrLf & leverset & "," & nbredulivreencours.ToString()
        ' Stored for the next call, which is why alivre is passed ByRef.
        alivre = leverset
    End Sub

    ''' <summary>
    ''' Extracts the word after the first space, for example "1:1" from "Gen 1:1 text", and appends
    ''' it to liste. aline needs at least two spaces; otherwise the second Mid gets a length of -1
    ''' and raises an error.
    ''' </summary>
    Public Sub ConstitutionDeLaListeVersetsTrouves(ByVal aline As String, ByVal lelivreencours As String, ByVal alivre As String, ByRef liste As String)
        lelivreencours = Mid(aline, InStr(aline, " ") + 1)
        lelivreencours = Mid(lelivreencours, 1, InStr(lelivreencours, " ") - 1)
        ' The book is written only the first time it appears anywhere in liste. The search matches
        ' the book as a whole entry name.
        If InStr(liste, ", " & alivre & " ") = 0 Then
            liste = liste & ", " & alivre & " " & lelivreencours
        Else
            liste = liste & ", " & lelivreencours
        End If

    End Sub

    ''' <summary>
    ''' Any error while preparing or showing the dialog is only logged, and the function still
    ''' returns a result.
    ''' </summary>
    Public Function MaMsgBox(ByVal msg As String, ByVal titre As String, ByVal police As String, ByVal size As Integer, ByVal image As String) As Boolean
        Try
            frmMsg.txtMsg.Font = New Font(police, size)
            ' The existence check uses the path as given, and backslashes are converted to the
            ' platform separator only when loading.
            If File.Exists(image) Then
                frmMsg.pctImage.Load(image.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End If

            frmMsg.Text = titre
            frmMsg.txtMsg.Text = msg


            frmMsg.ShowDialog()
        Catch er As Exception
            BP_Log(er.Message & er.StackTrace)
        End Try

        ' The result is read from frmMain.Info after the modal dialog has closed, so the return
        ' value follows whatever that text holds at that moment.
        If frmMain.Info.Text = "Oui" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' For example, "Gn12|3a" becomes "12|3". An empty string leaves the loop unrun and returns "".
    ''' </summary>
    Public Sub SuppressionLettres(ByRef mot As String)
        Dim i As Integer = 0
        Dim caract As String = ""
        Dim newmot As String = ""
        For i = 1 To mot.Length
            caract = Mid(mot, i, 1)
            If IsNumeric(caract) = True Or caract = "|" Then
                newmot = newmot & caract
            End If

        Next
        mot = newmot
    End Sub

    <STAThread()> _
    Public Sub LireTov_New_Exegese(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef txtpsg As String, ByRef note As String, ByRef nbre_variantes As Integer, ByRef nbre_nontraduits As Integer, ByRef info_tov As String)

        Dim Emplacement As String = ""
        Dim emp As String = ""
        Dim emp1 As String = ""
        Dim leverset As String = ""
        Dim strdata As String = ""
        Dim adresse As String = ""
        Dim ligne3 As String = ""
        Dim ligne4 As String = ""
        Dim ligne5 As String = ""
        Dim ligne6 As String = ""
        Dim ligne7 As String = ""
        Dim ligne8 As String = ""
        Dim ligne9 As String = ""
        Dim ligne10 As String = ""
        Dim ligne11 As String = ""
        Dim nbre_var As Integer = 0
        Dim adresse_LXX As String = ""
        Dim adresse_tov_lxx As String = ""
        Dim variante As String = ""
        Dim note7 As String = ""

        Dim tablpsg As String() 'je déclare un tableau dynamique
        Dim j As Integer

        ' With any argument empty, the routine returns before touching the ByRef outputs or
        ' writing a file.
        If livre = "" Or chapitre = "" Or verset = "" Then
            Exit Sub
        End If
        Try
            'mise à la norme des abréviations de livre
            DecodeAbrev(livre, leverset)
            ' The trailing space keeps "1:1 " from matching inside "1:10".
            emp1 = leverset & " " & chapitre & ":" & verset & " "

            'création du tableau html
            ligne4 = ligne4 & "<body>"

            ligne4 = ligne4 & "<table width='518' height='426' border='0' align='center'>"

            ' définition du fichier txt de l'hébreu et de sa traduction française
            BHSLXX_DefinirFichier(livre, chapitre, verset, emp1, adresse_LXX)


            'ouverture du fichier de l'hébreu en wstxt
            If File.Exists(adresse_LXX) = False Then
                BP_Log("fctNavigationGenerale_LireTov_New_Exegese : Le fichier " & adresse_LXX & "n'existe pas.")
                ' Leaves without closing or saving any HTML, unlike the error path below.
                Exit Sub
            End If
            Dim myreader As New System.IO.StreamReader(adresse_LXX)
            ligne9 = myreader.ReadToEnd
            myreader.Close()

            Dim v As Integer = 0
            'il faut que je cherche la position de emp1 dans ligne9 (le verset)
            txtpsg = Mid(ligne9, InStr(ligne9, emp1), ligne9.Length)
            ' The text from the verse onward has already been taken. Here the "Book chap:verse "
            ' prefix itself is dropped, so the text starts just after it.
            txtpsg = Mid(txtpsg, emp1.Length + 1, txtpsg.Length) '+1 veut dire que l'on supprime 1 carctère avant le verset
            ' The next occurrence of the first three characters of the reference marks where the
            ' following verse begins. If no such occurrence is found, v is set so that the Mid
            ' below keeps everything. If emp1 itself is absent from the file, InStr returned 0
            ' above and Mid raised an error, which leads to the outer Catch.
            v = InStr(txtpsg, Mid(emp1, 1, 3)) '1 , 2 ou trois lettres qui font que je peux localiser le prochain verset 
            If v = 0 Then
                v = txtpsg.Length + 5
            End If
            ' Keeps the text only up to v-5. For example, with v = 100 it keeps characters 1 to 95
            ' and drops the four characters just before the next reference.
            txtpsg = Mid(txtpsg, 1, v - 5)
            txtpsg = Trim(txtpsg)
            txtpsg = Mid(txtpsg, 3, txtpsg.Length)


            'définition de l'emplacement de fichier sur la machine locale
            EmplacementDuFichier(60, adresse)

            'je vais diviser la variable txtpsg en un tableau
            tablpsg = txtpsg.Split(CChar(vbCrLf))

            For j = LBound(tablpsg) To UBound(tablpsg)
                ligne5 = tablpsg(j)
                ligne5 = Trim(ligne5)
                If InStr(ligne5, "[") <> 0 Then
                    ligne5 = Trim(Mid(ligne5, 1, InStr(ligne5, "[") - 1))
                End If


                ' The split used CChar(vbCrLf), which is only the carriage return, so each piece
                ' after the first still begins with a line feed that is removed here.
                ligne5 = Replace(ligne5, vbLf, "")
                ' Tabs become "§", which separates the Hebrew part of the line (before it) from
                ' the Greek part (after it).
                ligne5 = Replace(ligne5, vbTab, "§")
                ligne5 = Replace(ligne5, "=;", "=~ ")
                ' For strings, Nothing compares equal to "", so this is the same test as the next
                ' If. variante and note7 are read afterwards as the variant text and as the note
                ' marker to strip from both columns.
                If ligne5 <> Nothing Then
                    BHSLXX_DecodeNote(ligne5, variante, note7)
                End If
                If ligne5 <> "" Then
                    ' A line whose last character is a digit produces no row.
                    If ligne5 <> "" And IsNumeric(Right(ligne5, 1)) = False Then
                        ' Without a "§", InStr returns 0 and the whole line becomes the Greek
                        ' text.
                        ligne6 = Mid(ligne5, InStr(ligne5, "§") + 1, ligne5.Length) 'grec
                        ligne6 = ligne6.ToLower
                        'remplacement par le sigma final dans les mots grecs
                        Pb_Sigma_Final(ligne6)
                        ligne6 = Replace(ligne6, note7, "")
                        Supprimer_Note_TOV(ligne6)

                        BetaVersUnicodeGrec(ligne6, ligne6)
                        ' In the Else branch the line has no "§", so InStr gives 0, Max clamps the
                        ' length to 0, and ligne3 becomes empty. That row then gets the Hebrew
                        ' placeholder.
                        If InStr(ligne5, "§") <> 0 Then
                            ligne3 = Mid(ligne5, 1, InStr(ligne5, "§") - 1)
                        Else
                            'il faut que je puisse gérer deux mots grecs
                            ligne5 = Replace(ligne5, "§", "²")
                            ligne3 = Mid(ligne5, 1, Max(0, InStr(ligne5, "²") - 1))
                            ligne3 = ligne3
                        End If
                        ligne3 = Replace(ligne3, note7, "")
                        Supprimer_Note_TOV(ligne3)
                        ' "=" is turned into "£" so it survives the reversal and Hebrew
                        ' conversion, and is then turned into a link further down.
                        ligne3 = Replace(ligne3, "=", "£")
                        ligne3 = StrReverse(ligne3)
                        BHSLXX_ConversionHebreu(ligne3)

                        Dim texte As String = Trim(ligne3)
                        OLBHEBtoUniRTF(texte, ligne3)
                        ligne3 = Replace(ligne3, "£", "<a xref = '#' title = 'Vorlage supposée'>&#61;</a>")
                        ligne4 = ligne4 & "<tr>"

                        ' Each empty side adds one to nbre_nontraduits, which is never reset here
                        ' and so accumulates across calls. nbre_variantes, by contrast, is
                        ' overwritten from the local counter after the loop.
                        If ligne3 = "" Then
                            nbre_nontraduits += 1
                            ligne3 = "<a xref = '#' title = 'Plus dans la LXX'>---</a>"
                        End If
                        If ligne6 = "" Then
                            nbre_nontraduits += 1
                            ligne6 = "<a xref = '#' title = 'Non traduit'>---</a>"
                        End If
                        If variante <> "" Then
                            nbre_var = nbre_var + 1
                        End If
                        ligne4 = ligne4 & "<td><div align='right'><font face = 'SBL Hebrew' size = '5'>" & ligne3 & "</div></td>"
                        If variante = "" Then
                            ligne4 = ligne4 & "<td><div align='center'><font face = 'SBL Greek' size = '5'>" & ligne6 & "</div></td>"
                        Else
                            ' A variant makes the Greek cell red and shows the variant as its
                            ' tooltip text.
                            ligne4 = ligne4 & "<td><div align='center'><font face = 'SBL Greek' size = '5' color = '#CC0000'><a xref = '#' title = '" & variante & "'>" & ligne6 & "</a><font color = 'black'></div></td>"
                            info_tov = info_tov & vbCrLf & "<font face = 'SBL Hebrew' size = '4'>" & ligne3 & "<font face = 'Gentium' size = '3'> / " & ligne6 & " : " & variante
                        End If
                        ' The replacement runs over the whole accumulated table on every row, but
                        ' "&#42;" contains no "*", so cells already converted are not touched
                        ' again.
                        ligne4 = Replace(ligne4, "*", "<a xref = '#' title = 'Vorlage supposée'>&#42;</a>")
                        ligne8 = ligne8 & vbCrLf & ligne3 & vbTab & "  :  " & vbTab & ligne6 & " " & info_tov
                        ' Both values are cleared after every row, so a note decoded for one line
                        ' cannot carry over to a later line.
                        variante = ""
                        note7 = ""
                    End If
                End If

            Next j
            nbre_variantes = nbre_var

            ' "---" placeholders from any cell become a red em dash, which is why this runs after
            ' the loop.
            ligne4 = Replace(ligne4, "---", "<font color = 'red'>&#8212;<font color = 'black'>")
            ligne4 = ligne4 & "</table>"
            ligne4 = ligne4 & "</body>"
            ligne4 = ligne4 & "</html>"
            ligne4 = Replace(ligne4, vbCrLf, "") 'réduction du print
            ' This replaces everything info_tov held, including the variant lines appended in the
            ' loop, so the caller receives the finished table.
            info_tov = ligne4 'on rafraîchit la zone info
            Try 'finalisation return et modale
                info_tov = Replace(info_tov, "---", "<font color = 'red'>&#8212;<font color = 'black'>")
                EmplacementDuFichier(449, Emplacement)
                ' Wraps the table in an anchor and header image whose path comes from
                ' EmplacementDuFichier, then saves it to the path returned for 988.
                emp = "<a name = 'tovbhslxx'><a href = '#menu'><img alt = 'Tov Parallel BHS/LXX' src='" & Emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Tov's Parallel BHS/LXX<font face = 'Gentium' size = '3'></b> "
                info_tov = emp & "<br><font face= 'Gentium' size = '3'>" & info_tov & "</b><font color = 'black'>"
                EmplacementDuFichier(988, adresse_tov_lxx)
                EnregistreCeDocument(info_tov, adresse_tov_lxx)
            Catch e As Exception
                BP_Log("fctNavigationGenerale.LireTov : " & e.Message & vbCrLf & e.StackTrace & vbCrLf & "hebreu = " & ligne3 & vbCrLf & "grec = " & ligne6 & vbCrLf & "tabl(n) = " & ligne5)
            End Try


        Catch ex As Exception
            BP_Log("fctNavigationGenerale.LireTov : " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf & "hebreu = " & ligne3 & vbCrLf & "grec = " & ligne6 & vbCrLf & "tabl(n) = " & ligne5)
            ligne4 = Replace(ligne4, "---", "<font color = 'red'>&#8212;<font color = 'black'>")
            ligne4 = ligne4 & "</table>"
            ligne4 = ligne4 & "</body>"
            ligne4 = ligne4 & "</html>"
            ligne4 = Replace(ligne4, vbCrLf, "") 'réduction du print
            info_tov = ligne4 'on rafraîchit la zone info
            info_tov = Replace(info_tov, "---", "<font color = 'red'>&#8212;<font color = 'black'>")
            EmplacementDuFichier(449, Emplacement)
            emp = "<a name = 'tovbhslxx'><a href = '#menu'><img alt = 'Tov Parallel BHS/LXX' src='" & Emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Tov's Parallel BHS/LXX<font face = 'Gentium' size = '3'></b> "
            info_tov = emp & "<br><font face= 'Gentium' size = '3'>" & info_tov & "</b><font color = 'black'>"
            EmplacementDuFichier(988, adresse_tov_lxx)
            EnregistreCeDocument(info_tov, adresse_tov_lxx)

        End Try
    End Sub
End Module
