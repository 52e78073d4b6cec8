' Builds one HTML section per commentary for a single Bible reference, taken from three plain-text
' Greek New Testament commentaries whose sections start with "@" header lines. Each method reads
' its own commentary file line by line with a StreamReader and keeps the lines under the headers
' that match mot. It then adds colour and bold font tags and puts an anchored title with an icon
' in front. When nothing matched, it uses "Aucune entrée." instead, runs the text through
' Scripturize_Threading and passes it to EnregistreCeDocument with an output path from
' fctNavigationGenerale.EmplacementDuFichier. The Nicoll and CGS2 methods also read a whole verses
' file into memory first, so that VerifSiMonVersetEstDansCeRange can judge whether a verse range
' found in a header covers the requested verse. The methods use no shared fields: each works only
' from its mot argument and the files it opens.
Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' mot is a reference of the form "Rom 3:5". The chapter part picks the section, and the verse
    ''' part picks which "Ver."/"Vv." paragraphs inside that section are kept.
    ''' </summary>
    Private Sub Ajouter_NICOLL_Threading(ByVal mot As String)

        ' *************************************************************************************************
        ' Un Commentaire généraliste : Nicoll, the Expositor's Greek Testament
        ' *************************************************************************************************

        Dim EmplacementEGT As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.EGT_NICOLL, EmplacementEGT)
        Dim motSauvegarde As String = mot

        ' On ouvre le fichier en "read only" pour récupérer le vecteur de chaque mot
        ' S'il est trouvé, tant que ce n'est pas " @", on reporte les lignes dans p_Contenu

        Dim lecteur As New System.IO.StreamReader(EmplacementEGT)
        Dim p_Ligne As String = ""
        ' For "Rom 3:5" this gives "@Rom 3:1-99". mot must contain ":": otherwise InStr returns 0,
        ' Mid gets a length of -1 and throws here, before any Try.
        Dim recherche As String = "@" & Mid(mot, 1, InStr(mot, ":") - 1) & ":1-99"
        ' This starts as the bare verse ("5") and is overwritten for each commentary paragraph
        ' with the full reference that paragraph covers.
        Dim versDuMot As String = Mid(mot, InStr(mot, ":") + 1, mot.Length)

        Dim re As String = "Ver. " & versDuMot & "."
        Dim re2 As String = "Vv. " & versDuMot & "-"
        Dim re3 As String = "Vv. " & versDuMot & ","

        Dim p_Trouve As String = ""
        Dim p_Contenu As String = ""
        Dim chiffre As String = ""
        Dim strEmplacementVersets As String = ""
        ' ====================================  MODIF 4.7.3
        fctNavigationGenerale.EmplacementDuFichier(24, strEmplacementVersets)
        ' The verses file is read whole once, so that every call to VerifSiMonVersetEstDansCeRange
        ' in the loop works on the same in-memory text.
        Dim rf_verset As New System.IO.StreamReader(strEmplacementVersets)
        Dim fichierRTF As String = rf_verset.ReadToEnd
        rf_verset.Close()
        Dim versetPresent As Boolean = False
        Try
            While lecteur.Peek <> -1
                p_Ligne = lecteur.ReadLine
                p_Ligne = Trim(p_Ligne)
                ' A header only has to contain recherche, not equal it, so extra text around the
                ' header on that line is tolerated.
                If InStr(p_Ligne, recherche) <> 0 Then
                    ' This inner loop is left through Exit Try on a line holding "@", or at end of file. That
                    ' also ends the outer scan, so only the first section whose header contains
                    ' recherche is read.
                    While lecteur.Peek <> -1
                        p_Ligne = lecteur.ReadLine
                        p_Ligne = Trim(p_Ligne)
                        ' These replacements turn "Vv. 5, 6." into "Vv. 5-6." so that a list of
                        ' two verses is read as a range. They are applied to every line of the
                        ' section, so commas before digits in the body text are rewritten too.
                        p_Ligne = Replace(p_Ligne, ", 1", "-1")
                        p_Ligne = Replace(p_Ligne, ", 2", "-2")
                        p_Ligne = Replace(p_Ligne, ", 3", "-3")
                        p_Ligne = Replace(p_Ligne, ", 4", "-4")
                        p_Ligne = Replace(p_Ligne, ", 5", "-5")
                        p_Ligne = Replace(p_Ligne, ", 6", "-6")
                        p_Ligne = Replace(p_Ligne, ", 7", "-7")
                        p_Ligne = Replace(p_Ligne, ", 8", "-8")
                        p_Ligne = Replace(p_Ligne, ", 9", "-9")
                        ' The test runs after the replacements, on the trimmed line. Any "@" means
                        ' the next section has started, and Exit Try leaves both loops at once.
                        If InStr(p_Ligne, "@") <> 0 Then Exit Try
                        If InStr(p_Ligne, "Vv.") <> 0 Or InStr(p_Ligne, "Ver.") <> 0 Then
                            ' --> On extrait le n° de verset chap:v --> 1:2
                            p_Trouve = Mid(p_Ligne, InStr(p_Ligne, ".") + 1) ' ':1-5. Il faut ..."
                            ' A "Ver."/"Vv." line with only one period gives a length of -1 here.
                            ' The Catch then logs the error and the scan stops, keeping the
                            ' paragraphs already gathered.
                            p_Trouve = Trim(Mid(p_Trouve, 1, InStr(p_Trouve, ".") - 1)) 'différent ici
                            If InStr(p_Trouve, " ") <> 0 Then
                                ' A verse token followed by more words before the period, as in "5
                                ' and 6", is cut at the first space, giving "5".
                                p_Trouve = Mid(p_Trouve, 1, InStr(p_Trouve, " ") - 1)
                            End If
                            ' This rebuilds a full reference from mot's book and chapter: "Rom 3:"
                            ' & "5-6" gives "Rom 3:5-6".
                            versDuMot = Mid(mot, 1, InStr(mot, ":")) & Trim(p_Trouve)
                            ' Sub-verse letters are dropped only where they come before a hyphen:
                            ' "4b-6" becomes "4-6". A trailing letter such as "6a" is left as it
                            ' is.
                            versDuMot = Replace(versDuMot, "a-", "-", 1, -1, vbBinaryCompare)
                            versDuMot = Replace(versDuMot, "b-", "-", 1, -1, vbBinaryCompare)
                            versDuMot = Replace(versDuMot, "c-", "-", 1, -1, vbBinaryCompare)
                            ' ====================================  MODIF 4.7.3
                            VerifSiMonVersetEstDansCeRange(versDuMot, mot, fichierRTF, versetPresent)
                            ' A paragraph about exactly the requested verse counts as present
                            ' whatever the range check decided.
                            If versDuMot = mot Then versetPresent = True
                            If versetPresent = True Then ' MODIF 4.7.3
                                ' The verse label is shown in red, and the commentary text after
                                ' it switches to black.
                                p_Ligne = Replace(p_Ligne, p_Trouve & ".", "<font color = 'red'>" & p_Trouve & ".</font><font color = 'black'>")
                                p_Contenu = p_Contenu & vbNewLine & p_Ligne
                                ' The flag is cleared after each kept paragraph, so the next
                                ' paragraph is judged on its own.
                                versetPresent = False
                            End If
                        End If ' vv ou ver
                    End While
                End If ' recherche
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        ' This is reached both after a normal end and after the Catch, because the Catch does not
        ' rethrow.
        lecteur.Close()
        Dim p_Titre As String = ""

        If p_Contenu <> "" Then
            ' p_Titre is used only as a non-empty flag, read later to choose between the content
            ' and "Aucune entrée.".
            p_Titre = "x"
            Try
                p_Contenu = "<font color = 'blue'>" & p_Contenu
                ' Each "]" is followed by a switch back to black after the opening blue.
                p_Contenu = Replace(p_Contenu, "]", "]<font color = 'black'>")

                If InStr(p_Contenu, "@") <> 0 Then
                    ' This keeps the text up to three characters before the first "@", dropping
                    ' the "@" and the two characters in front of it.
                    p_Contenu = Mid(p_Contenu, 1, InStr(p_Contenu, "@") - 3)
                End If

                ' Every line break also gets a <br>, so the line structure of the text file shows
                ' in the HTML.
                p_Contenu = Replace(p_Contenu, vbNewLine, vbNewLine & "<br>") 'inutile pour ajouter à rssVerset
                p_Contenu = Replace(p_Contenu, "(", "(<font color = 'blue'>")
                p_Contenu = Replace(p_Contenu, ")", "<font color = 'black'>)")
                ' Every period switches back to black, which also ends a blue parenthesis that was
                ' left open.
                p_Contenu = Replace(p_Contenu, ".", ".<font color = 'black'>")
                p_Contenu = Trim(p_Contenu)
                p_Contenu = Replace(p_Contenu, "_", " ")
            Catch ex As Exception

            End Try
        Else
            p_Titre = ""
        End If

        Dim p_Fichier As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.Icone_EGT_NICOLL, p_Fichier)
            Dim htmEnTete As String = "<a name = 'NICOLL'>" & _
            "<a href = '#menu'><img alt = 'Nicoll, The Expositors Greek Testament' src='" & _
             p_Fichier & "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'>  Nicoll, The Expositor's Greek Testament</font><font face = 'Gentium' size = '3'></b> "
            If p_Titre = "" Then
                ' With no match the section still gets written, with its header and a placeholder
                ' line.
                p_Contenu = "<br>Aucune entrée."
            End If
            p_Contenu = htmEnTete & "<br><font face= 'Gentium' size = '3'>" & p_Contenu
            Dim rssVerset As String = ""

            Try
                ' A failure in Scripturize_Threading is ignored, and the text is saved as it was
                ' before the call.
                Scripturize_Threading(p_Contenu)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.htm_EGT_Nicoll, rssVerset)
            ' The finished HTML goes to the path resolved for htm_EGT_Nicoll.
            fctNavigationGenerale.EnregistreCeDocument(p_Contenu, rssVerset)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Ajouter_MEYER_Threading(ByVal mot As String)

        ' *************************************************************************************************
        ' Un Commentaire généraliste : Meyer, Critical & Exegetical Commentary on the New Testament
        ' *************************************************************************************************
        Dim EmplacementMeyer As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.Meyer, EmplacementMeyer)
        Dim lecteur As New System.IO.StreamReader(EmplacementMeyer)
        Dim p_Ligne As String = ""
        Dim recherche As String = "@" & mot

        Dim p_Trouve As String = ""
        Dim p_Contenu As String = ""
        Dim chiffre As String = ""
        Try
            While lecteur.Peek <> -1
                p_Ligne = lecteur.ReadLine
                p_Ligne = Trim(p_Ligne)
                ' The header is compared after Trim, so surrounding spaces in the file do not
                ' prevent a match.
                If p_Ligne = recherche Then
                    While lecteur.Peek <> -1
                        p_Ligne = lecteur.ReadLine
                        ' The "@" test runs before Trim, and it matches "@" anywhere in the line.
                        ' The first such line ends both loops through Exit Try.
                        If InStr(p_Ligne, "@") <> 0 Then Exit Try
                        p_Ligne = Trim(p_Ligne)
                        If p_Ligne <> "" Then
                            ' A line starting with a digit loses everything up to its first
                            ' period: "5. Le texte" becomes " Le texte". If there is no period,
                            ' InStr gives 0 and the whole line is kept.
                            If IsNumeric(Mid(p_Ligne, 1, 1)) Then p_Ligne = Mid(p_Ligne, InStr(p_Ligne, ".") + 1, (p_Ligne.Length))
                            p_Ligne = "<font color = 'green'><b>" & p_Ligne
                            ' The bold green set on the line runs until the first period. Each
                            ' period then closes the bold and switches to black.
                            p_Ligne = Replace(p_Ligne, ".", ".<font color = 'black'></b>")
                            p_Contenu = p_Contenu & vbNewLine & p_Ligne
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            ' A read error ends the scan, and the lines gathered so far are still rendered.
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        lecteur.Close()
        Dim p_Titre As String = ""

        If p_Contenu <> "" Then
            p_Titre = "x"
            Try
                p_Contenu = "<font color = 'blue'>" & p_Contenu
                p_Contenu = Replace(p_Contenu, "]", "]<font color = 'black'>")
                If InStr(p_Contenu, "@") <> 0 Then
                    ' This applies the same cut as the Nicoll method: text stops three characters
                    ' before the first "@".
                    p_Contenu = Mid(p_Contenu, 1, InStr(p_Contenu, "@") - 3)
                End If
                p_Contenu = Replace(p_Contenu, vbNewLine, vbNewLine & "<br>") 'inutile pour ajouter à rssVerset
                p_Contenu = Replace(p_Contenu, "(", "(<font color = 'blue'>")
                p_Contenu = Replace(p_Contenu, ")", "<font color = 'black'>)")
                p_Contenu = Trim(p_Contenu)
                p_Contenu = Replace(p_Contenu, "_", " ")
            Catch ex As Exception

            End Try
        Else
            p_Titre = ""
        End If
        Dim p_Fichier As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.Icone_Meyer, p_Fichier)
            Dim htmEnTete As String = "<a name = 'MEYER'>" & _
            "<a href = '#menu'><img alt = 'Meyer, Critical & Exegetical Commentary on the New Testament' src='" & _
             p_Fichier & "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'>  Meyer, Critical & Exegetical Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "
            If p_Titre = "" Then
                p_Contenu = "<br>Aucune entrée."
            End If
            p_Contenu = htmEnTete & "<br><font face= 'Gentium' size = '3'>" & p_Contenu
            Dim rssVerset As String = ""

            Try
                Scripturize_Threading(p_Contenu)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.htm_Meyer, rssVerset)
            fctNavigationGenerale.EnregistreCeDocument(p_Contenu, rssVerset)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' mot is expected as "1Th 3:1". Three kinds of section are gathered: the general chapter note
    ''' ("@&lt;abbrev&gt; 3"), the exact verse note ("@&lt;abbrev&gt; 3:1") and any range note
    ''' ("@&lt;abbrev&gt; 3:x-y") that covers the verse.
    ''' </summary>
    Private Sub Ajouter_CGS2_Threading(ByVal mot As String)

        ' *************************************************************************************************
        ' Un Commentaire généraliste : Cambrige Greek Testament for Schools and Colleges Series 2
        ' 21 volumes - 18 testaments
        ' *************************************************************************************************

        Dim EmplacementCGS2 As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.CGTSC_2e, EmplacementCGS2)
        Dim lecteur As New System.IO.StreamReader(EmplacementCGS2)
        Dim p_Ligne As String = ""
        Dim abrev, nomLivre As String
        abrev = "" : nomLivre = ""
        ' The first three characters are taken as the book abbreviation, so the chapter must start
        ' at character 4.
        abrev = Mid(mot, 1, 3)
        'mot || {1 à 3 des abrev Fr}
        fctNavigationGenerale.DecodeAbrev(nomLivre, abrev)
        ' donne le nom des livres fr en abrégé ex. : Rom. ; plus le n° de verset
        Dim abrevEn As String = ""
        fctNavigationGenerale.LivresFRtoEN(nomLivre, abrev)
        ' donne abrev = livre en abrégé anglais ; nomLivre = Titre complet du livre en anglais
        abrevEn = abrev
        ' With abrev "1Th" this gives "@1Th 3:1". The next line cuts it before ":" to give the
        ' chapter header "@1Th 3".
        Dim recherche As String = "@" & abrev & Mid(mot, 4, mot.Length)

        recherche = Mid(recherche, 1, InStr(recherche, ":") - 1)
        Dim p_Contenu As String = ""
        Dim recherche2 As String = "@" & abrev & Mid(mot, 4, mot.Length)
        Dim l_recherche2 As String = recherche2
        ' -->  4-9 "ex. : 1Th 3:1" devient 3:1 puis on enlève le ":vv"
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        ' After the previous line, mot keeps only the chapter number: "1Th 3:1" becomes "3:1" and
        ' then "3". mot must contain ":", or Mid gets a negative length and throws before the Try.
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        ' On cherche aussi les renvois dans les autres livres :
        ' recherche ici = @livre mot
        Dim recherche3 As String = "@" & abrev & " " & mot & ":"
        Dim recherchePT100 As String = ""
        Dim p_Trouve As String = ""
        Dim p_Contenu2 As String = ""         ' pour les renvois
        Dim strEmplacementVersets As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.Versets, strEmplacementVersets)
        Dim rf_verset As New System.IO.StreamReader(strEmplacementVersets)
        Dim fichierRTF As String = rf_verset.ReadToEnd
        rf_verset.Close()
        Dim versetPresent As Boolean = False
        Dim versetPresent_1 As Boolean = False
        ' ====================================  MODIF 4.7.3 End
        Dim p_verset As String = ""
        Dim p_Contenu3 As String = ""         ' pour les renvois autres que juste après le commentaire principal
        ' p_Suivante holds the header line that ended an inner loop, so the outer loop tests it
        ' again as a possible new section instead of losing it.
        Dim p_Suivante As String = Nothing
        Try
            ' The loop also runs while a held line is pending, so a header that is the last line
            ' of the file is still tested.
            While lecteur.Peek <> -1 Or p_Suivante IsNot Nothing
                If p_Suivante IsNot Nothing Then
                    p_Ligne = p_Suivante
                    p_Suivante = Nothing
                Else
                    p_Ligne = lecteur.ReadLine
                End If
                p_Ligne = Trim(p_Ligne)
                ' The branches are tried in order: chapter header, then exact verse header, then
                ' range header. An exact match never reaches the range test.
                If p_Ligne = recherche Then
                    ' * on teste le commentaire généraliste
                    While lecteur.Peek <> -1
                        p_Ligne = lecteur.ReadLine
                        ' Any line holding "@" ends this section. It is tested before Trim and
                        ' kept for the outer loop.
                        If InStr(p_Ligne, "@") <> 0 Then p_Suivante = p_Ligne : Exit While
                        p_Ligne = Trim(p_Ligne)
                        If p_Ligne <> "" Then
                            If p_Ligne <> "" Then
                                p_Contenu = p_Contenu & vbNewLine & p_Ligne
                            End If
                        End If
                    End While
                ElseIf p_Ligne = l_recherche2 Then
                    ' * on teste les renvois apparaissant juste après le commentaire principal
                    While lecteur.Peek <> -1
                        p_Ligne = lecteur.ReadLine
                        ' A repeated copy of the verse header inside its own section is skipped
                        ' rather than ending the section.
                        If InStr(p_Ligne, l_recherche2) <> 0 Then Continue While

                        If InStr(p_Ligne, "@") <> 0 Then p_Suivante = p_Ligne : Exit While

                        p_Ligne = Trim(p_Ligne)

                        If p_Ligne <> "" Then
                            ' Lines holding "]" are shown bold and green, and every line closes
                            ' with </b> and black.
                            If InStr(p_Ligne, "]") <> 0 Then
                                p_Ligne = "<b><font color = 'green'>" & p_Ligne
                            End If
                            p_Contenu2 = p_Contenu2 & vbNewLine & p_Ligne & _
                                "</b><font color = 'black'>"
                        End If
                    End While
                ElseIf InStr(p_Ligne, recherche3) <> 0 And InStr(p_Ligne, "-") <> 0 Then
                    ' * on teste les renvois autres que juste après le commentaire principal
                    ' *** Boucle spécifique :
                    ' va chercher les versets "Livre XX <x>:vv" + cherche ces versets
                    p_Ligne = Replace(p_Ligne, "@", "")
                    ' p_Ligne now holds the range reference without "@" ("1Th 3:1-5"), and
                    ' p_verset holds the requested verse ("1Th 3:1").
                    p_verset = Replace(recherche2, "@", "")
                    abrev = ""
                    fctNavigationGenerale.DecodeAbrev(nomLivre, abrev)
                    ' The English abbreviation is replaced in both strings with the value
                    ' DecodeAbrev just left in abrev, so the range and the verse use the same book
                    ' form for the check.
                    p_Ligne = Replace(p_Ligne, abrevEn, abrev)
                    p_verset = Replace(p_verset, abrevEn, abrev)
                    VerifSiMonVersetEstDansCeRange(p_Ligne, p_verset, fichierRTF, versetPresent_1)
                    If versetPresent_1 Then

                        ' A range that does not cover the verse is not read here. Its body lines
                        ' go back through the outer loop and are ignored unless one matches a
                        ' header.
                        While lecteur.Peek <> -1
                            p_Ligne = lecteur.ReadLine
                            If InStr(p_Ligne, "@") <> 0 Then p_Suivante = p_Ligne : Exit While

                            p_Ligne = Trim(p_Ligne)


                            If p_Ligne <> "" Then
                                If InStr(p_Ligne, "]") <> 0 Then
                                    p_Ligne = "<b><font color = 'green'>" & p_Ligne
                                End If
                                p_Contenu3 = p_Contenu3 & vbNewLine & p_Ligne & _
                                    "</b><font color = 'black'>"
                            End If
                        End While ' sur livre ..
                    End If
                End If
            End While ' lecteur.peek = -1
        Catch ex As Exception
            ' On an error, all three parts gathered so far are still assembled below.
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        lecteur.Close()
        Dim p_Titre As String = ""

        ' ****************** SI RENVOIS AUTRES LIVRES *****
        ' ****************** Partie 1
        If p_Contenu <> "" Then
            recherche = Mid(recherche, 2, recherche.Length)
            ' The chapter note gets a heading made of two em dashes and "1Th 3".
            p_Contenu = "<b><br><font color = 'green'>&#8212;&#8212;" & recherche & "</b><br><font color = 'black'>" & p_Contenu
        End If
        'A moins qu'il n'y ait des renvois autres livres
        If p_Contenu2 <> "" Then
            ' recherche2 and l_recherche2 have the same length, so this drops only the "@" and
            ' gives "——1Th 3:1".
            l_recherche2 = "<b><font color = 'green'>&#8212;&#8212;" & _
                Mid(recherche2, 2, l_recherche2.Length) & "<font color = 'black'></b>"
            p_Contenu2 = l_recherche2 & p_Contenu2

            ' *** On ajoute le tout à p_Contenu2
            If p_Contenu <> "" Then p_Contenu2 = p_Contenu2 & "<br>" & p_Contenu
        ElseIf p_Contenu <> "" Then
            p_Contenu2 = p_Contenu
        End If
        ' ****************** Partie 2
        ' ***** Ce qui logiquement suit ne peut venir qu'en dernier ==> 
        p_Contenu2 = p_Contenu2 & p_Contenu3
        If p_Contenu2 <> "" Then
            p_Titre = "x"
            Try
                ' Asterisks are stripped from the whole text.
                p_Contenu2 = Replace(p_Contenu2, "*", "")
                ' A "]" ends the bold green label, and the text after it is black.
                p_Contenu2 = Replace(p_Contenu2, "]", "]</b><font color = 'black'>")

                If InStr(p_Contenu2, "@") <> 0 Then
                    ' The text is cut three characters before the first "@", as in the other two
                    ' methods.
                    p_Contenu2 = Mid(p_Contenu2, 1, InStr(p_Contenu2, "@") - 3)
                End If
                p_Contenu2 = Replace(p_Contenu2, vbNewLine, vbNewLine & "<br>") 'inutile pour ajouter à rssVerset
                p_Contenu2 = Replace(p_Contenu2, "(", "(<font color = 'blue'>")
                p_Contenu2 = Replace(p_Contenu2, ")", "<font color = 'black'>)")
                p_Contenu2 = Trim(p_Contenu2)
                p_Contenu2 = Replace(p_Contenu2, "_", " ")
            Catch ex As Exception

            End Try
        Else
            p_Titre = ""
        End If

        ' ****************** Partie 3 ***********
        Dim p_Fichier As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.Icone_CGS2, p_Fichier)
            Dim htmEnTete As String = "<a name = 'CGTSC'>" & _
            "<a href = '#menu'><img alt = 'Cambridge Greek Testament for Schools and Colleges (21 vols)' src='" & _
             p_Fichier & "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'>  Cambridge Greek Testament for Schools and Colleges (21 vols)</font><font face = 'Gentium' size = '3'></b> "
            If p_Titre = "" Then
                p_Contenu2 = "<br>Aucune entrée."
            End If
            ' Closing tags are added at the end after the header and content are joined.
            p_Contenu2 = htmEnTete & "<br><font face= 'Gentium' size = '3'>" & p_Contenu2 & "</b><font color = 'black'>"
            Dim rssVerset As String = ""

            Try
                ' As in the other methods, a failure here is ignored, and the text is saved
                ' without this step.
                Scripturize_Threading(p_Contenu2)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersEnAnnexe.htm_CGS2, rssVerset)
            ' The assembled HTML is written to the path resolved for htm_CGS2.
            fctNavigationGenerale.EnregistreCeDocument(p_Contenu2, rssVerset)
        Catch ex As Exception
            ' Only this method names itself in its log message, which covers failures in building
            ' and saving the section.
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_CGS2_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

End Class
