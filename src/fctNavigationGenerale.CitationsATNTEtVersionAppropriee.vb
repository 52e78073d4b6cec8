' Builds an HTML page of Old Testament citations and allusions for one New Testament verse, and
' holds helpers for idiom detection, version lookup and letter swapping. Citation_AT_NT reads a
' citation index, turns each cited reference into an anchor, marks words of a loaded text that
' also occur in its header line, appends the notes from Conformation_LXXTMDSS and a trailer file,
' and saves the result. Several procedures enable frmMain.btnInfoContextuelles, and some append
' lines to its tooltip, so that button's state accumulates across calls.
' Expressions_Idiomatiques_Hebreu matches pairs of Strong numbers against the verse's Strong list,
' and the two Determiner_Version_Appropriee procedures read one sectioned list file.
Imports Bible_Parser.fctAnalyseMorphologique
Imports Bible_Parser.fctLangues

Partial Module fctNavigationGenerale 'Everything in this MODULE is *not* ready for Multilanguages**

    ''' <summary>
    ''' liste_versets_cites is ByRef and only appended to, so text the caller passes in is kept in
    ''' front of the new references; versets_cites is assigned only when at least one reference was
    ''' found.
    ''' </summary>
    Sub Citation_AT_NT(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef versets_cites() As String, ByRef liste_versets_cites As String)

        'Pour tout verset du NT

        Dim base As String = ""
        Dim ligne As String = ""

        ' EmplacementDuFichier fills base with the path of the citation index; if that file is
        ' missing the StreamReader below throws before the Try, so the error reaches the caller.
        EmplacementDuFichier(136, base)

        Dim sr As New System.IO.StreamReader(base)
        ' The trailing pipe ends the key, so a shorter verse number does not match a longer one:
        ' "Mt 1:2|" is not found inside "Mt 1:23|".
        Dim passage As String = livre & " " & chapitre & ":" & verset & "|"

        Try

            Do While sr.Peek <> -1
                ligne = sr.ReadLine
                ' The key may sit anywhere in the line. For "Mt 1:23|Es 7:14|", removing the key
                ' and then every pipe leaves "Es 7:14", which is appended after a comma.
                If ligne.Contains(passage) Then
                    ligne = Replace(ligne, passage, "")
                    ligne = Replace(ligne, "|", "")
                    liste_versets_cites &= "," & ligne
                End If
            Loop

        Catch ex As Exception

        Finally
            sr.Close()
        End Try

        If liste_versets_cites <> "" Then
            ' Drops the leading comma left by the first append, so ",Es 7:14,Os 11:1" becomes "Es
            ' 7:14,Os 11:1".
            liste_versets_cites = Mid(liste_versets_cites, 2, liste_versets_cites.Length)
            versets_cites = liste_versets_cites.Split(",")
            frmMain.btnInfoContextuelles.Enabled = True
            ' The tooltip is appended to and never reset here, so each call adds another line.
            frmMain.btnInfoContextuelles.ToolTipText &= vbCrLf & "Citation/Allusion : " & liste_versets_cites
        End If

        Dim AT_ou_NT As String = ""
        ATouNT(livre, AT_ou_NT)

        Dim base2 As String = ""

        Dim liens_citants_html As String = ""

        If liste_versets_cites <> "" Then

            Dim liste_pointee() As String = liste_versets_cites.Split(",")

            EmplacementDuFichier(419, base2)

            Dim Abrev_On_Abrege As String = ""
            Dim Abrev_A As String = ""
            Dim Chapitre_Verset_A As String = ""
            Dim lien As String = ""
            Dim Abrev_De_L_Autre_Testament As String = ""

            If liste_versets_cites <> "" Then

                For n As Integer = LBound(liste_pointee) To UBound(liste_pointee)

                    ' Each reference is split at its last space into a book part and a
                    ' chapter:verse part.
                    Abrev_A = liste_pointee(n)

                    Abrev_De_L_Autre_Testament = StrReverse(Abrev_A)
                    ' Worked example: "2 Sa 7:14" reversed is "41:7 aS 2"; cutting up to the first
                    ' space leaves "aS 2", and reversing again gives the book "2 Sa".
                    Abrev_De_L_Autre_Testament = Mid(Abrev_De_L_Autre_Testament, InStr(Abrev_De_L_Autre_Testament, " ") + 1, Abrev_De_L_Autre_Testament.Length)
                    Abrev_De_L_Autre_Testament = StrReverse(Abrev_De_L_Autre_Testament)
                    Abrev_De_L_Autre_Testament = Trim(Abrev_De_L_Autre_Testament)
                    ' Removing the book text from "2 Sa 7:14" leaves " 7:14", which Trim reduces
                    ' to "7:14".
                    Abrev_A = Replace(Abrev_A, Abrev_De_L_Autre_Testament, "")
                    Abrev_A = Trim(Abrev_A)

                    'Part 2 : Voir les versets cité

                    DecodeAbrev(Abrev_De_L_Autre_Testament, Abrev_On_Abrege)

                    ' The href uses the abbreviation returned by DecodeAbrev, while the visible
                    ' text keeps the abbreviation exactly as it appears in the index.
                    lien = "<a title = 'Consulter ce verset' href = '#*LSG_" & Abrev_On_Abrege & " " & Abrev_A & "'>" & Abrev_De_L_Autre_Testament & " " & Abrev_A & "</a>"

                    liens_citants_html &= ", " & lien

                Next

                ' Starts at character 3 to drop the ", " left by the first link.
                liens_citants_html = Mid(liens_citants_html, 3, liens_citants_html.Length)

            End If

        End If

        Dim Alone_Icone_CIT As String = ""
        ' base2 was resolved above only when citations exist, but it is the output path used at
        ' the end, so it is resolved here in every case.
        If base2 = "" Then EmplacementDuFichier(419, base2)
        EmplacementDuFichier(420, Alone_Icone_CIT) 'Citations en AT/NT Icone

        Dim TexteURL As String = frmMain.txtVersion.Text 'Pourquoi pas ici ?

        Clipboard.Clear()
        Clipboard.SetText(TexteURL)

        frmMain.Info.Text = "Recherche dans : Citations AT/NT"
        ' Calls the menu item's Click handler directly with no sender or event arguments, before
        ' the text is loaded.
        frmMain.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem_Click(Nothing, Nothing)
        Dim NomFichier As String = ""
        Dim lignes_fichier() As String = Nothing
        ' ToutLireFichier puts the text itself into NomFichier, and the lines below split it into
        ' lines.
        frmMain.ToutLireFichier(753, NomFichier)
        lignes_fichier = NomFichier.Split(vbCrLf)
        Dim ligne_ As String = ""
        Dim ligneMode2 As String = ""
        Dim NomChapitre As String = ""
        Dim VersetCherche As String = ""
        Dim mots() As String = Nothing
        Dim NomVerset As String = ""
        Dim ValeurVerset As String = ""
        Dim Texte_Integral_LXX As String = ""
        Dim ptr As Boolean = False
        Dim mots_trouves As String = ""
        Dim Autre_Chapitre As String = ""
        Dim Anticipation As String = ""
        Dim liste_mots_trouves() As String = Nothing
        Dim mot_divers As String = ""
        For i = LBound(lignes_fichier) To UBound(lignes_fichier)
            ligne_ = lignes_fichier(i)
            ' The first line containing "*" becomes the header (NomChapitre). Each later "*" line
            ' has its words compared against that header.
            If InStr(ligne_, "*") Then
                If NomChapitre = "" Then
                    NomChapitre = ligne_
                    Autre_Chapitre = NomChapitre
                    Anticipation = NomChapitre
                    Texte_Integral_LXX &= ligne_ & "<p>"
                    Continue For
                Else 'demarre ici
                    If NomChapitre <> "" Then
                        mots = ligne_.Split(" ")
                        ligne_ = ""
                        For j = LBound(mots) To UBound(mots)
                            NomVerset = mots(j)
                            ' Words that start with a digit, have a single character or contain
                            ' "*" are copied unchanged. Every other word loses its punctuation
                            ' whether or not it matches.
                            If Not (IsNumeric(Mid(NomVerset, 1, 1)) Or NomVerset.Length = 1 Or InStr(NomVerset, "*") <> 0) Then
                                NomVerset = Replace(NomVerset, ",", "")
                                NomVerset = Replace(NomVerset, ";", "")
                                NomVerset = Replace(NomVerset, ".", "")
                                NomVerset = Replace(NomVerset, "?", "")
                                NomVerset = Replace(NomVerset, "!", "")
                                NomVerset = Replace(NomVerset, ":", "")

                                'On doit détecter les langues et les Caractères Spéciaux de la langue.
                                SuppressionPonctuationCaracteresSpeciauxLangues(NomVerset)

                                If Not IsNothing(NomVerset) Then
                                    ' This is a case-insensitive substring test, so a short word
                                    ' also matches inside a longer header word. An empty word
                                    ' counts as found, because InStr returns the start position
                                    ' for an empty search string.
                                    If InStr(NomChapitre.ToLower, NomVerset.ToLower) Then
                                        mots_trouves &= "," & NomVerset
                                        NomVerset = "<font color = 'blue'>" & NomVerset & "<font color = 'black'>"
                                    End If
                                End If
                            End If
                            ' The line is rebuilt from its words, each preceded by a space.
                            ligne_ &= " " & NomVerset
                        Next
                        Texte_Integral_LXX &= "<br><br>" & ligne_
                    End If
                End If
            End If
            ' A piece that still contains a line feed is taken as the header once, guarded by ptr.
            ' Lines that neither contain "*" nor reach this branch are not added to the output.
            If ligne_.Contains(vbLf) And ptr = False Then
                NomChapitre = ligne_
                Autre_Chapitre = NomChapitre
                Anticipation = NomChapitre
                ptr = True
                Texte_Integral_LXX &= ligne_ & "<p>"
            End If
        Next
        If InStr(mots_trouves, ",") Then
            mots_trouves = Mid(mots_trouves, 2, mots_trouves.Length)
        End If
        If Autre_Chapitre <> "" Then
            ' The header is lowercased before matches are marked, so the header shown on the page
            ' is in lowercase.
            Autre_Chapitre = Autre_Chapitre.ToLower
        End If
        If mots_trouves <> "" Then
            liste_mots_trouves = mots_trouves.Split(",")
            For i = LBound(liste_mots_trouves) To UBound(liste_mots_trouves)
                ligne_ = liste_mots_trouves(i)
                If InStr(Autre_Chapitre, ligne_.ToLower) Then
                    Autre_Chapitre = Replace(Autre_Chapitre, ligne_.ToLower, "<font color = 'blue'>" & ligne_ & "<font color = 'black'>")
                Else
                    Autre_Chapitre = Replace(Autre_Chapitre, Mid(ligne_, 1, 1).ToUpper & Mid(ligne_, 2, ligne_.Length).ToLower, "<font color = 'blue'>" & ligne_ & "<font color = 'black'>")
                End If
            Next
        End If
        Autre_Chapitre = Autre_Chapitre
        ' Replaces the original header text already placed in Texte_Integral_LXX with the marked,
        ' lowercased copy.
        Texte_Integral_LXX = Replace(Texte_Integral_LXX, Anticipation, Autre_Chapitre)
        ' Each "*" opens bold and the next ": " closes it: "*Titre: mot" becomes "<b> Titre: </b>
        ' mot".
        Texte_Integral_LXX = Replace(Texte_Integral_LXX, "*", "<b> ")
        Texte_Integral_LXX = Replace(Texte_Integral_LXX, ": ", ": </b> ")
        Texte_Integral_LXX = "<br>" & Texte_Integral_LXX & "<p><font face = 'Gentium' size = '4'>"
        If liens_citants_html = "" Then
            liens_citants_html = "Aucune entrée."
        End If
        Dim Titre As String = "<a name = 'CIT'><a href = '#menu'><img alt = 'Citations AT/NT, OTinNT' src='" & Alone_Icone_CIT & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Citations de l'Ancien Testament dans le Nouveau et chez les Pères de l'&Eacute;glise</font><font face = 'Gentium' size = '3'></b> "
        If liste_versets_cites = "" Then
            liens_citants_html = "<br>Aucune entrée." 'Start on a new line
        Else
            Dim img As String = ""
            EmplacementDuFichier(383, img)
            liens_citants_html = "<br><img src = '" & img & "' /> <b>" & liens_citants_html & "</b>" 'Cit & Alus : Start on a new line
        End If

        'Table de conformation LXXTMDSS
        Dim cv As String = ""
        ' The same variable is passed for all three ByRef outputs. Each assignment inside
        ' overwrites cv, so cv ends with the last message set: the LXX = DSS note if present,
        ' otherwise the TM note, otherwise the LXX note.
        Conformation_LXXTMDSS(livre, chapitre, verset, cv, cv, cv) 'Table de conformité Entre le NT et le TM par rapport à la LXX
        If cv <> "" Then
            liens_citants_html = liens_citants_html & " : " & cv & "<br><br>"
        End If


        If Texte_Integral_LXX <> "" Then liens_citants_html &= "<br><font face = 'SBL BibLit' size = '4'>" & Texte_Integral_LXX & "</font>"
        liens_citants_html = Titre & "<br><font face= 'Gentium' size = '3'>" & liens_citants_html & "</b><font color = 'black'>"
        ' The order matters: double breaks first become paragraph tags, then any "<p><br>" that
        ' results is reduced to a single "<br>".
        liens_citants_html = Replace(liens_citants_html, "<br><br>", "<p>")
        liens_citants_html = Replace(liens_citants_html, "<p><br>", "<br>")
        frmMain.Ajouter_BibliParCategorie("#Citations")

        Dim file As String = ""
        EmplacementDuFichier(499, file)

        ' This read is outside any Try, so a missing file raises an error to the caller after the
        ' page has been built but before it is saved.
        Dim sr_file As New System.IO.StreamReader(file)
        Dim contenu_file As String = ""
        contenu_file = sr_file.ReadToEnd
        sr_file.Close()
        liens_citants_html &= "<br></font><font face = 'Gentium' size = '3'>" & contenu_file

        ' Writes the finished page to base2.
        EnregistreCeDocument(liens_citants_html, base2)

    End Sub

    ''' <summary>
    ''' Scans three index files for the verse and sets a French note in each ByRef output whose file
    ''' has a match. An output with no match keeps the value the caller passed.
    ''' </summary>
    Sub Conformation_LXXTMDSS(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef ntlxx_vs_tm As String, ByRef nttm_vs_lxx As String, ByRef lxxdss_vs_tm As String)

        ' NT = LXX ≠ TM  <> NT = TM ≠ LXX    ≠ = LXX = DSS

        Dim base As String = ""
        Dim ligne As String = ""
        Dim sr As System.IO.StreamReader = Nothing
        Dim abrev As String = ""
        Dim passage As String = livre & " " & chapitre & ":" & verset & "|"
        EmplacementDuFichier(137, base)
        Dim autre_livre As String = ""
        DecodeAbrev(livre, abrev)
        ' Overwrites the pipe-terminated key above. These files are keyed by the decoded
        ' abbreviation followed by a ";".
        passage = abrev & " " & chapitre & ":" & verset & ";"

        sr = New System.IO.StreamReader(base)

        Try

            Do While sr.Peek <> -1
                ligne = sr.ReadLine
                If ligne.Contains(passage) Then
                    ligne = Replace(ligne, passage, "")
                    ligne = Replace(ligne, ";", "")
                    ' For the first two files, each matching line with the key and every ";"
                    ' removed is joined with commas. Only the text after the leading comma appears
                    ' in the note.
                    autre_livre &= "," & ligne
                End If
            Loop

        Catch ex As Exception

        Finally
            sr.Close()
        End Try

        If autre_livre <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            ntlxx_vs_tm = "NT = LXX ≠ TM : " & Mid(autre_livre, 2, autre_livre.Length) & " cité dans le NT d'après le sens de la Septante, contre le Texte Massorétique."
        End If

        EmplacementDuFichier(138, base)
        sr = New System.IO.StreamReader(base)
        Dim autre_livre_ As String = ""

        Try

            Do While sr.Peek <> -1
                ligne = sr.ReadLine
                If ligne.Contains(passage) Then
                    ligne = Replace(ligne, passage, "")
                    ligne = Replace(ligne, ";", "")
                    autre_livre_ &= "," & ligne
                End If
            Loop


        Catch ex As Exception

        Finally
            sr.Close()
        End Try

        If autre_livre_ <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            nttm_vs_lxx = "NT = TM ≠ LXX : " & Mid(autre_livre_, 2, autre_livre_.Length) & " cité dans le NT d'après le sens du Texte Massorétique, contre la Septante."
        End If

        EmplacementDuFichier(515, base)

        Dim autre_livre__ As String = ""

        DecodeAbrev(livre, abrev)
        passage = abrev & " " & chapitre & ":" & verset & ";"
        sr = New System.IO.StreamReader(base)

        Try
            Do While sr.Peek <> -1
                ligne = sr.ReadLine
                If ligne.Contains(passage) Then
                    ligne = Replace(ligne, passage, "")
                    ' Keeps only the text before the first space. With no space the length becomes
                    ' -1 and Mid throws, so the Catch ends the scan, keeping what was collected so
                    ' far.
                    autre_livre__ &= "," & Mid(ligne, 1, InStr(ligne, " ") - 1)
                End If
            Loop

        Catch ex As Exception

        Finally
            sr.Close()
        End Try

        ' Only whether any line matched is used. The collected references do not appear in the
        ' message.
        If autre_livre__ <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            lxxdss_vs_tm = "LXX = DSS ≠ TM : Septante et Manuscrits de la mer Morte s'accordent contre le Texte Massorétique."
        End If

    End Sub

    ''' <summary>
    ''' Looks for a Hebrew idiom whose two Strong numbers both occur in the current verse. On a
    ''' match it adds the entry's number and meaning to the contextual-info tooltip.
    ''' </summary>
    Sub Expressions_Idiomatiques_Hebreu()

        ' On Error Resume Next makes any runtime error, including a missing file, continue at the
        ' next statement instead of leaving the procedure.
        On Error Resume Next

        'Chercher si un Expression (iv) est dans .Text
        'Pour ce, nous considérerons le Strong seulement.

        Dim base As String = ""
        ' Rebuilds the verse's Strong list before the file read on the next lines is opened.
        fctPersonnages.Arranger_StrongDuVerset()
        EmplacementDuFichier(89, base)
        Dim iv As String = ""
        Dim strongsVerset As String = ""
        Dim sr As New System.IO.StreamReader(base)
        strongsVerset = sr.ReadToEnd
        sr.Close()
        Dim lignesStrongs() As String = strongsVerset.Split(vbCrLf)
        Dim abc1() As String = iv.Split(vbCrLf)
        Dim entreeCourante As String = ""
        Dim bcd1 As String = ""
        Dim def() As String = Nothing
        EmplacementDuFichier(140, base)
        sr = New System.IO.StreamReader(base)
        iv = sr.ReadToEnd
        sr.Close()
        Dim lignesExpressions() As String = iv.Split(vbCrLf)
        Dim strong1 As String = ""
        Dim strong2 As String = ""
        Dim trouvees As String = ""
        ' Each entry reads as "number-strong1;strong2@meaning". For example, "12-H1;H2@sens" gives
        ' strong1 "H1", strong2 "H2" and meaning "sens". The loop stops at the first blank line.
        For i = LBound(lignesExpressions) To UBound(lignesExpressions)
            iv = lignesExpressions(i)
            iv = Trim(iv)
            If iv = "" Then Exit For

            'D'abord, on doit voir si les Strong isolés sont dans le .Text
            strong1 = Mid(iv, InStr(iv, "-") + 1, iv.Length)
            strong1 = Mid(strong1, 1, InStr(strong1, ";") - 1)
            entreeCourante = iv
            strong2 = Mid(iv, InStr(iv, ";") + 1, iv.Length)
            strong2 = Mid(strong2, 1, InStr(strong2, "@") - 1)

            ' The leading CrLf lets the first Strong in the list match too. Both numbers must
            ' appear as whole lines, so "H1" does not match inside "H10".
            strongsVerset = vbCrLf & strongsVerset

            If InStr(strongsVerset, vbCrLf & strong1 & vbCrLf) <> 0 And InStr(strongsVerset, vbCrLf & strong2 & vbCrLf) <> 0 Then
                trouvees &= "," & iv
                Exit For
            End If

        Next
        ' Only whether trouvees is non-empty is used. The tooltip is built from iv, strong1 and strong2 of
        ' the first matching entry, where the loop stopped.
        If trouvees <> "" Then
            Dim infoBabut As String = ""
            Dim cf As String = ""
            Dim strong2Uni As String = ""
            ' The entry number is the text before the "-". Both Strong numbers are converted to
            ' Hebrew text for display.
            infoBabut = Mid(iv, 1, InStr(iv, "-") - 1)
            Strong_To_Uni("hébreu", strong1, cf)
            Strong_To_Uni("hébreu", strong2, strong2Uni)
            iv = Mid(iv, InStr(iv, "@") + 1, iv.Length)
            infoBabut = "Babut §" & infoBabut & " = " & cf & " + " & strong2Uni & " : " & iv
            frmMain.btnInfoContextuelles.Enabled = True
            frmMain.btnInfoContextuelles.ToolTipText &= vbCrLf & infoBabut
        End If

        'Comment on voit la chose, en premier lieu ?
        'lignesStrongs() Texte Massorétique
        'Si strong1 est dans lignesStrongs(), alors c'est une idiomatique, mais seulement si strong2 est aussi dans le même verset. Sinon, c'est une analogie Sumer. Akkad.

    End Sub

    ''' <summary>
    ''' Finds the section header that precedes the line whose part before ";" equals abrev, compared
    ''' case-insensitively. Header lines contain "*", and their name is kept without "*", "[" and
    ''' "]".
    ''' </summary>
    Sub Determiner_Version_Appropriee_Depuis_Abrev(ByVal abrev As String, ByRef version As String)

        'Pour Strongs exhaustif avec Babylonien & Cie

        Dim base As String = ""

        EmplacementDuFichier(2, base)

        Dim sr As New System.IO.StreamReader(base)
        Dim abrev_ As String = ""
        Dim lignes_fichiers As String = ""
        Dim bool As Boolean = False

        Try

            Do While sr.Peek <> -1
                abrev_ = sr.ReadLine
                abrev_ = Trim(abrev_)
                If InStr(abrev_, "*") Then
                    version = abrev_
                    version = Replace(version, "*", "")
                    version = Replace(version, "[", "")
                    version = Replace(version, "]", "")
                End If
                ' Every line read needs a ";", header lines included. Without one the length
                ' becomes -1, Mid throws, and the Catch ends the scan with no match.
                Dim pt1 As String = Mid(abrev_, 1, InStr(abrev_, ";") - 1)
                If pt1.ToLower = abrev.ToLower Then
                    bool = True
                    Exit Do
                End If
            Loop

        Catch ex As Exception

        End Try

        sr.Close()

        If bool = True Then

            ' On a match version keeps the last header name read before that line.
            version = Trim(version)

        Else


            ' Without a match the version is cleared, even if a header was read.
            version = ""

        End If

    End Sub

    ''' <summary>
    ''' Same scan as Determiner_Version_Appropriee_Depuis_Abrev, but compares the part after ";"
    ''' with livre and also returns the abbreviation from the matching line.
    ''' </summary>
    Sub Determiner_Version_Appropriee_Depuis_Livre(ByVal livre As String, ByRef abrev As String, ByRef version As String)

        'Pour Strongs exhaustif avec Babylonien & Cie
        Dim base As String = ""

        EmplacementDuFichier(2, base)

        Dim sr As New System.IO.StreamReader(base)
        Dim abrev_ As String = ""
        Dim lignes_fichiers As String = ""
        Dim bool As Boolean = False

        Try

            Do While sr.Peek <> -1
                abrev_ = sr.ReadLine
                abrev_ = Trim(abrev_)
                If InStr(abrev_, "*") Then
                    version = abrev_
                    version = Replace(version, "*", "")
                    version = Replace(version, "[", "")
                    version = Replace(version, "]", "")
                End If
                ' A line with no ";" gives InStr 0, so Mid starts at 1 and the whole line is
                ' compared. Header lines therefore do not stop the scan here.
                Dim pt1 As String = Mid(abrev_, InStr(abrev_, ";") + 1, abrev_.Length)
                If pt1.ToLower = livre.ToLower Then
                    bool = True
                    Exit Do
                End If
            Loop

        Catch ex As Exception

        End Try

        sr.Close()

        If bool = True Then

            ' For a matching line "Gn;Genèse", the abbreviation is "Gn". On no match abrev is left
            ' unchanged and version is cleared.
            abrev = Mid(abrev_, 1, InStr(abrev_, ";") - 1)
            version = Trim(version)

        Else


            version = ""

        End If

    End Sub

    ''' <summary>
    ''' Swaps c with x and C with X throughout the word, keeping the case, so "Christ" becomes
    ''' "Xhrist". Other characters are kept, and an empty word stays empty.
    ''' </summary>
    Sub ChiRho(ByRef mot As String)

        Dim lettre As String = ""
        Dim fin As String = ""

        For i = 1 To Len(mot)

            lettre = Mid(mot, i, 1)

            If lettre = "c" Then
                lettre = "x"
            ElseIf lettre = "C" Then
                lettre = "X"
            ElseIf lettre = "x" Then
                lettre = "c"
            ElseIf lettre = "X" Then
                lettre = "C"
            End If

            fin &= lettre

        Next

        mot = fin

    End Sub

End Module
