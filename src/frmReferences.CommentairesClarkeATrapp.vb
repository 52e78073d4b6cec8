' Builds one HTML section of commentary for a given passage from each of six plain-text commentary
' files. Each Ajouter_ method finds its file with EmplacementDuFichier and turns passage into a
' search key. It reads the file line by line up to the first matching header, then copies the
' non-empty trimmed lines that follow until the next header. It then turns braces, brackets and
' parentheses into font tags, puts a titled anchor with an image in front, and runs Scripturize on
' the text. Each method hands its section to EnregistreCeDocument with the path of
' _BP_references_Modules.htm; when nothing matched, the section reads "Aucune entrée."
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads Adam_C.txt, where each article starts with a header line beginning with "@" and runs
    ''' to the next line containing "@". Only the first matching article is kept.
    ''' </summary>
    Private Sub Ajouter_CLARKE(ByVal passage As String)
        'Adam Clarke

        'Lecture du livre
        Dim FichierModules As String = ""
        ' EmplacementDuFichier fills FichierModules with the full path, built from csTxt and the
        ' file name.
        EmplacementDuFichier(csTxt & "Adam_C.txt", FichierModules)

        ' The reader is opened outside any Try, so if the file cannot be opened the exception
        ' leaves this method and nothing is saved.
        Dim objReader As New System.IO.StreamReader(FichierModules)
        Dim strRecherche As String = ""
        Dim Reference As String = ""

        'Mise en forme de la recherche
        Dim livre As String = Mid$(passage, 1, 3)
        Dim abbr As String = ""
        ' The first three characters of passage are the book code. The code is passed through
        ' DecodeAbrev and then LivresFRtoEN, in that order, before it goes into the key.
        Call DecodeAbrev(abbr, livre)
        Call LivresFRtoEN(abbr, livre)

        ' The key is "@", then livre as left by DecodeAbrev and LivresFRtoEN, then passage from its
        ' fourth character on. Mid$ with a length past the end just returns the rest.
        strRecherche = "@" & livre & Mid$(passage, 4, passage.Length)

        'Lecture et sélection de l'extrait
        Dim Etape As String = ""
        Dim Resultat As String = ""

        Try
            ' Peek returns -1 at end of stream, so a file with no matching header is read to its
            ' end and Resultat stays empty.
            Do While objReader.Peek <> -1

                Reference = objReader.ReadLine()
                Reference = Trim$(Reference)

                ' This is a prefix match, so a header that only begins with strRecherche also
                ' matches, unless a digit follows (another verse), and the first such line in file
                ' order is the one copied. Ajouter_CSN,
                ' Ajouter_AlexanderEsaie and Ajouter_TRA compare the whole line instead.
                If Strings.Left(Reference, strRecherche.Length) = strRecherche AndAlso Not IsNumeric(Mid(Reference, strRecherche.Length + 1, 1)) Then

                    'Recopie de l'article recherché
                    Do
                        ' Reading goes on from the line after the header, so the header itself is
                        ' never copied.
                        Reference = objReader.ReadLine()
                        ' ReadLine gives Nothing at end of file, which ends the last article in
                        ' the file.
                        If Reference Is Nothing Then Exit Do

                        ' InStr returns the position of "@" or 0, and a nonzero position counts as
                        ' True. Any line holding "@" therefore ends the article, even if the "@"
                        ' is not at its start.
                        If InStr(Reference, "@") Then Exit Do

                        Reference = Trim$(Reference)

                        If Reference <> "" Then

                            ' Each kept line is prefixed with vbCrLf, so Resultat begins with a
                            ' line break. For example, lines "A" and "B" give vbCrLf & "A" &
                            ' vbCrLf & "B".
                            Resultat = Resultat & vbCrLf & Reference

                        End If

                    Loop

                    ' Leaves the outer scan after the first matching article, so any later header
                    ' with the same key is ignored.
                    Exit Do

                End If
            Loop

        Catch ex As Exception
            ' A read error is logged, and whatever was copied before it is still formatted and
            ' saved.
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReader.Close()

        If Resultat <> "" Then

            ' Etape records that text was found. It is set before formatting, so a failure in the
            ' formatting below still leaves the raw text in place rather than "Aucune entrée.".
            Etape = "x"

            'Mise en page (mise en forme)

            Try

                ' "{" opens green bold text and "}" returns to black and closes the bold. Each "]"
                ' is followed by a switch back to black.
                Resultat = Replace(Resultat, "{", "<font color = 'green'><b>")
                Resultat = Replace(Resultat, "}", "<font color = 'black'></b>")
                Resultat = Replace(Resultat, "]", "]" & "<font color = 'black'>")

                If InStr(Resultat, "@") Then Resultat = Mid$(Resultat, 1, InStr(Resultat, "@") - 3)
                ' Puts "<br>" after every line break. For the example above this gives vbCrLf &
                ' "<br>A" & vbCrLf & "<br>B", so each copied line starts a new line in the page.
                Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is shown in blue. For example, "(voir)" becomes "(<font
                ' color = 'blue'>voir<font color = 'black'>)".
                Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
                Resultat = Trim$(Resultat)

                ' Underscores in the article text are shown as spaces.
                Resultat = Replace(Resultat, "_", " ")

            Catch ex As Exception
                'rien
            End Try

        Else
            Etape = ""
        End If

        Dim strImageFolder As String = ""

        Try
            'Enregistrement de la page
            Call EmplacementDuFichier(csTitresImages & "Ajouts_Modules\Titre_ADC.png", strImageFolder)
            ' The anchor name 'ADC' lets the page jump to this section, and the image links back
            ' to '#menu'. The image path comes from EmplacementDuFichier.
            Dim Titre As String = "<a name = 'ADC'><a href = '#menu'><img alt = 'Adam Clarke, Commentary on the Bible' src='" & strImageFolder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Adam Clarke, Commentary on the Bible</font><font face = 'Gentium' size = '3'></b> "

            ' Only an empty search result leads here. A found article keeps its text even if
            ' formatting threw.
            If Etape = "" Then Resultat = "<br>Aucune entrée."

            ' The trailing "</b>" and black font tag reset the style after the article.
            Resultat = Titre & "<br><font face= 'Gentium' size = '3'>" & Resultat & "</b><font color = 'black'>"

            'Scripturisation des renvois
            Dim fichier As String = ""

            Try
                ' Scripturize sits in its own Try, so an exception there is ignored and the page
                ' is still saved.
                Call Scripturize(Resultat)
            Catch ex As Exception
                'rien
            End Try

            Call EmplacementDuFichier("_BP_references_Modules.htm", fichier)

            ' The section goes to the same _BP_references_Modules.htm path used by the other five
            ' methods. Any failure from here up to the title is ignored without logging.
            Call EnregistreCeDocument(Resultat, fichier)

        Catch ex As Exception
            'rien
        End Try

    End Sub

    ''' <summary>
    ''' Works step for step like Ajouter_CLARKE, with the same prefix match and formatting, but
    ''' reads Calvin.txt and uses the 'CCO' anchor and its own title image.
    ''' </summary>
    Private Sub Ajouter_CALVIN(ByVal passage As String)
        'Calvin

        'Lecture du livre
        Dim FichierModules As String = ""
        EmplacementDuFichier(csTxt & "Calvin.txt", FichierModules)

        Dim objReader As New System.IO.StreamReader(FichierModules)
        Dim strRecherche As String = ""
        Dim Reference As String = ""

        'Mise en forme de la recherche
        Dim livre As String = Mid$(passage, 1, 3)
        Dim abbr As String = ""
        Call DecodeAbrev(abbr, livre)
        Call LivresFRtoEN(abbr, livre)

        ' The key starts with "@", then the translated book code, then passage from its fourth
        ' character on.
        strRecherche = "@" & livre & Mid$(passage, 4, passage.Length)

        'Lecture et sélection de l'extrait
        Dim Etape As String = ""
        Dim Resultat As String = ""

        Try
            Do While objReader.Peek <> -1

                Reference = objReader.ReadLine()
                Reference = Trim$(Reference)

                ' This is a prefix match that rejects a header only when the next character is a
                ' digit, so "@X 1:1" does not match "@X 1:10".
                If Strings.Left(Reference, strRecherche.Length) = strRecherche AndAlso Not IsNumeric(Mid(Reference, strRecherche.Length + 1, 1)) Then

                    'Recopie de l'article recherché
                    Do
                        Reference = objReader.ReadLine()
                        If Reference Is Nothing Then Exit Do

                        ' Any line containing "@" ends the copy before it is trimmed or kept.
                        If InStr(Reference, "@") Then Exit Do

                        Reference = Trim$(Reference)

                        If Reference <> "" Then

                            Resultat = Resultat & vbCrLf & Reference

                        End If

                    Loop

                    Exit Do

                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReader.Close()

        If Resultat <> "" Then

            Etape = "x"

            'Mise en page (mise en forme)

            Try

                Resultat = Replace(Resultat, "{", "<font color = 'green'><b>")
                Resultat = Replace(Resultat, "}", "<font color = 'black'></b>")
                Resultat = Replace(Resultat, "]", "]" & "<font color = 'black'>")

                ' Resultat can only contain "@" here if it came through the formatting above; the
                ' copy loop stops before any line holding "@" is kept.
                If InStr(Resultat, "@") Then Resultat = Mid$(Resultat, 1, InStr(Resultat, "@") - 3)
                Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
                Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
                Resultat = Trim$(Resultat)

                Resultat = Replace(Resultat, "_", " ")

            Catch ex As Exception
                'rien
            End Try

        Else
            Etape = ""
        End If

        Dim strImageFolder As String = ""

        Try
            'Enregistrement de la page
            Call EmplacementDuFichier(csTitresImages & "Ajouts_Modules\Titre_CCO.png", strImageFolder)
            Dim Titre As String = "<a name = 'CCO'><a href = '#menu'><img alt = 'Calvin, Commentaires bibliques' src='" & strImageFolder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Calvin, Commentaires bibliques</font><font face = 'Gentium' size = '3'></b> "

            If Etape = "" Then Resultat = "<br>Aucune entrée."

            Resultat = Titre & "<br><font face= 'Gentium' size = '3'>" & Resultat & "</b><font color = 'black'>"

            'Scripturisation des renvois
            Dim fichier As String = ""

            Try
                Call Scripturize(Resultat)
            Catch ex As Exception
                'rien
            End Try

            Call EmplacementDuFichier("_BP_references_Modules.htm", fichier)

            Call EnregistreCeDocument(Resultat, fichier)

        Catch ex As Exception
            'rien
        End Try

    End Sub

    ''' <summary>
    ''' Reads TPC_fr.txt, whose headers are not "@" lines. An article ends at the next line that
    ''' looks like a chapter-and-verse reference.
    ''' </summary>
    Private Sub Ajouter_TPC(ByVal passage As String)
        'The Pulpit Commentary

        'Lecture du livre
        Dim FichierModules As String = ""
        EmplacementDuFichier(csTxt & "TPC_fr.txt", FichierModules)

        Dim objReader As New System.IO.StreamReader(FichierModules)
        Dim strRecherche As String = ""
        Dim Reference As String = ""

        'Mise en forme de la recherche
        strRecherche = Mid$(passage, 1, 3) + "_" + Mid$(passage, 5, passage.Length)

        'Lecture et sélection de l'extrait
        Dim Etape As String = ""
        Dim Resultat As String = ""

        Try
            ' The file is scanned from the start for the first line that equals the key exactly
            ' after trimming.
            Do While objReader.Peek <> -1

                Reference = objReader.ReadLine()
                Reference = Trim$(Reference)

                ' strRecherche here is the first three characters of passage, then "_", then passage from
                ' its fifth character on. It has no "@" and no book translation; for example
                ' "abcdefg" gives "abc_efg". The trimmed line must equal it exactly.
                If Reference = strRecherche Then

                    'Recopie de l'article recherché
                    Do

                        ' Each line is trimmed before the end test, so trailing spaces do not stop
                        ' a header from being recognised.
                        Reference = objReader.ReadLine()
                        If Reference Is Nothing Then Exit Do
                        Reference = Trim$(Reference)

                        ' True converts to -1, so the bitwise And with InStr's position is nonzero
                        ' only when the line ends in a digit and contains ":". For example
                        ' "abc_3:4" stops the copy. A body line that ends in a digit and holds a
                        ' colon also stops it.
                        If IsNumeric(Strings.Right(Reference, 1)) And InStr(Reference, ":") Then Exit Do

                        If Reference <> "" Then

                            Resultat = Resultat & vbCrLf & Reference

                        End If

                    Loop

                    ' Only the first exact header is used.
                    Exit Do

                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReader.Close()

        If Resultat <> "" Then

            Etape = "x"

            'Mise en page (mise en forme)

            Try

                ' Unlike Adam Clarke and Calvin, no brace or bracket markup is converted here,
                ' only line breaks and parentheses.
                Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
                Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
                Resultat = Trim$(Resultat)

                Resultat = Replace(Resultat, "_", " ")

            Catch ex As Exception
                'rien
            End Try

        Else
            Etape = ""
        End If

        Dim fichier As String = ""

        Try
            'Enregistrement de la page
            Call EmplacementDuFichier(csTitresImages & "Ajouts_Modules\TitreTPC.png", fichier)
            Dim Titre As String = "<a name = 'TPC'><a href = '#menu'><img alt = 'The Pulpit Commentary' src='" & fichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  The Pulpit Commentary</font><font face = 'Gentium' size = '3'></b> "

            ' "Aucune entrée." appears only when no lines were copied.
            If Etape = "" Then Resultat = "<br>Aucune entrée."

            Resultat = Titre & "<br><font face= 'Gentium' size = '3'>" & Resultat & "</b><font color = 'black'>"

            'Scripturisation des renvois
            Dim fichier2 As String = ""

            Try
                ' An exception in Scripturize is ignored so that saving still takes place.
                Call Scripturize(Resultat)
            Catch ex As Exception
                'rien
            End Try

            Call EmplacementDuFichier("_BP_references_Modules.htm", fichier2)

            ' Writes to the shared _BP_references_Modules.htm path. Errors here are ignored
            ' without logging.
            Call EnregistreCeDocument(Resultat, fichier2)

        Catch ex As Exception
            'rien
        End Try

    End Sub

    ''' <summary>
    ''' Reads Constable.txt with "@" headers like Adam Clarke, but the header must equal the key
    ''' exactly, and underscores are removed rather than turned into spaces.
    ''' </summary>
    Private Sub Ajouter_CSN(ByVal passage As String)
        'Dr Constable

        'Lecture du livre
        Dim FichierModules As String = ""
        EmplacementDuFichier(csTxt & "Constable.txt", FichierModules)

        Dim objReader As New System.IO.StreamReader(FichierModules)
        Dim strRecherche As String = ""
        Dim Reference As String = ""

        'Mise en forme de la recherche
        Dim livre As String = Mid$(passage, 1, 3)
        Dim abbr As String = ""
        Call DecodeAbrev(abbr, livre)
        Call LivresFRtoEN(abbr, livre)

        ' Same key shape as Ajouter_CLARKE: "@", the translated book, then passage from its fourth
        ' character on.
        strRecherche = "@" & livre & Mid$(passage, 4, passage.Length)

        'Lecture et sélection de l'extrait
        Dim Etape As String = ""
        Dim Resultat As String = ""

        Try
            Do While objReader.Peek <> -1

                Reference = objReader.ReadLine()
                Reference = Trim$(Reference)

                ' An exact match after trimming: a header with extra text after the reference does
                ' not match.
                If Reference = strRecherche Then

                    'Recopie de l'article recherché
                    Do
                        Reference = objReader.ReadLine()
                        If Reference Is Nothing Then Exit Do
                        Reference = Trim$(Reference)

                        ' The line is trimmed first, then any "@" in it ends the article.
                        If InStr(Reference, "@") Then Exit Do

                        If Reference <> "" Then

                            Resultat = Resultat & vbCrLf & Reference

                        End If

                    Loop

                    Exit Do

                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReader.Close()

        If Resultat <> "" Then

            Etape = "x"

            'Mise en page (mise en forme)

            Try

                Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
                Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
                Resultat = Trim$(Resultat)
                ' Underscores are deleted, so "a_b" becomes "ab", whereas the other methods give
                ' "a b".
                Resultat = Replace(Resultat, "_", "")

            Catch ex As Exception
                'rien
            End Try

        Else
            Etape = ""
        End If

        Dim fichier As String = ""

        Try
            'Enregistrement de la page
            Call EmplacementDuFichier(csTitresImages & "Ajouts_Modules\Titre_CSN.png", fichier)
            ' The 'CSN' anchor and title image mark this section on the shared page.
            Dim Titre As String = "<a name = 'CSN'><a href = '#menu'><img alt = 'Dr Constable, The Expository Notes' src='" & fichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Dr Constable, The Expository Notes</font><font face = 'Gentium' size = '3'></b> "

            If Etape = "" Then Resultat = "<br>Aucune entrée."

            Resultat = Titre & "<br><font face= 'Gentium' size = '3'>" & Resultat & "</b><font color = 'black'>"

            'Scripturisation des renvois
            Dim fichier2 As String = ""

            Try
                Call Scripturize(Resultat)
            Catch ex As Exception
                'rien
            End Try

            Call EmplacementDuFichier("_BP_references_Modules.htm", fichier2)

            ' The same output path as the other methods. Any failure in this block is ignored.
            Call EnregistreCeDocument(Resultat, fichier2)

        Catch ex As Exception
            'rien
        End Try

    End Sub

    ''' <summary>
    ''' Reads Alexander_esaie.txt with exact "@" header matching. The first line after the header is
    ''' skipped before copying starts.
    ''' </summary>
    Private Sub Ajouter_AlexanderEsaie(ByVal passage As String)
        'Alexander Esaie

        'Lecture du livre
        Dim FichierModules As String = ""
        EmplacementDuFichier(csTxt & "Alexander_esaie.txt", FichierModules)

        Dim objReader As New System.IO.StreamReader(FichierModules)
        Dim strRecherche As String = ""
        Dim Reference As String = ""

        'Mise en forme de la recherche
        Dim livre As String = Mid$(passage, 1, 3)
        Dim abbr As String = ""
        Call DecodeAbrev(abbr, livre)
        Call LivresFRtoEN(abbr, livre)

        strRecherche = "@" & livre & Mid$(passage, 4, passage.Length)

        'Lecture et sélection de l'extrait
        Dim Etape As String = ""
        Dim Resultat As String = ""

        Try
            Do While objReader.Peek <> -1

                Reference = objReader.ReadLine()
                Reference = Trim$(Reference)

                ' The key must equal the whole trimmed line.
                If Reference = strRecherche Then

                    ' This line is read and dropped without any "@" or Nothing check. A header
                    ' there is passed over, and copying begins with the line after it.
                    Reference = objReader.ReadLine()

                    'Recopie de l'article recherché
                    Do
                        ' Copying starts two lines below the matching header and stops at end of
                        ' file or at the next line containing "@".
                        Reference = objReader.ReadLine()
                        If Reference Is Nothing Then Exit Do
                        Reference = Trim$(Reference)

                        If InStr(Reference, "@") Then Exit Do

                        If Reference <> "" Then

                            Resultat = Resultat & vbCrLf & Reference

                        End If

                    Loop

                    ' Only the first exact header is used.
                    Exit Do

                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReader.Close()

        If Resultat <> "" Then

            Etape = "x"

            'Mise en page (mise en forme)

            Try

                Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
                Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
                Resultat = Trim$(Resultat)
                ' Underscores become spaces here, unlike in Ajouter_CSN.
                Resultat = Replace(Resultat, "_", " ")

            Catch ex As Exception
                'rien
            End Try

        Else
            Etape = ""
        End If

        Dim strImageFolder As String = ""

        Try
            'Enregistrement de la page
            Call EmplacementDuFichier(csTitresImages & "Ajouts_Modules\Titre_CAA.png", strImageFolder)
            ' The 'CAA' anchor names this section on the shared page. Its image links back to
            ' '#menu'.
            Dim Titre As String = "<a name = 'CAA'><a href = '#menu'><img alt = 'Alexander, Commentary on Isaiah' src='" & strImageFolder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alexander, Commentary on Isaiah</font><font face = 'Gentium' size = '3'></b> "

            If Etape = "" Then Resultat = "<br>Aucune entrée."

            Resultat = Titre & "<br><font face= 'Gentium' size = '3'>" & Resultat & "</b><font color = 'black'>"

            'Scripturisation des renvois
            Dim fichier As String = ""

            Try
                Call Scripturize(Resultat)
            Catch ex As Exception
                'rien
            End Try

            Call EmplacementDuFichier("_BP_references_Modules.htm", fichier)

            ' Saves through EnregistreCeDocument to the shared path. Failures are ignored.
            Call EnregistreCeDocument(Resultat, fichier)

        Catch ex As Exception
            'rien
        End Try

    End Sub

    ''' <summary>
    ''' Reads Trapp.txt with exact "@" header matching. Formatting is limited to line breaks,
    ''' parentheses and underscores.
    ''' </summary>
    Private Sub Ajouter_TRA(ByVal passage As String)
        'Trapp

        'Lecture du livre
        Dim FichierModules As String = ""
        EmplacementDuFichier(csTxt & "Trapp.txt", FichierModules)

        Dim objReader As New System.IO.StreamReader(FichierModules)
        Dim strRecherche As String = ""
        Dim Reference As String = ""

        'Mise en forme de la recherche
        Dim livre As String = Mid$(passage, 1, 3)
        Dim abbr As String = ""
        Call DecodeAbrev(abbr, livre)
        Call LivresFRtoEN(abbr, livre)

        ' "@", the book code as changed by DecodeAbrev and LivresFRtoEN, then passage from its
        ' fourth character on.
        strRecherche = "@" & livre & Mid$(passage, 4, passage.Length)

        'Lecture et sélection de l'extrait
        Dim Etape As String = ""
        Dim Resultat As String = ""

        Try
            Do While objReader.Peek <> -1

                Reference = objReader.ReadLine()
                Reference = Trim$(Reference)

                ' The whole trimmed line must equal the key, so a header with trailing text is not
                ' matched.
                If Reference = strRecherche Then

                    'Recopie de l'article recherché
                    Do
                        Reference = objReader.ReadLine()
                        If Reference Is Nothing Then Exit Do
                        Reference = Trim$(Reference)

                        ' The next header, or any other line holding "@", ends the article.
                        If InStr(Reference, "@") Then Exit Do

                        If Reference <> "" Then

                            Resultat = Resultat & vbCrLf & Reference

                        End If

                    Loop

                    ' Only the first matching header in file order is used.
                    Exit Do

                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReader.Close()

        If Resultat <> "" Then

            ' Set as soon as any text was found, whether or not the formatting below succeeds.
            Etape = "x"

            'Mise en page (mise en forme)

            Try

                Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
                Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
                Resultat = Trim$(Resultat)
                ' Underscores in the copied text become spaces.
                Resultat = Replace(Resultat, "_", " ")

            Catch ex As Exception
                'rien
            End Try

        Else
            Etape = ""
        End If

        Dim strImageFolder As String = ""

        Try
            'Enregistrement de la page
            Call EmplacementDuFichier(csTitresImages & "Ajouts_Modules\Titre_TRA.png", strImageFolder)
            ' The 'TRA' anchor and title image identify this section. The image links back to
            ' '#menu'.
            Dim Titre As String = "<a name = 'TRA'><a href = '#menu'><img alt = 'John Trapp, A Commentary on the Whole Bible' src='" & strImageFolder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  John Trapp, A Commentary on the Whole Bible</font><font face = 'Gentium' size = '3'></b> "

            If Etape = "" Then Resultat = "<br>Aucune entrée."

            Resultat = Titre & "<br><font face= 'Gentium' size = '3'>" & Resultat & "</b><font color = 'black'>"

            'Scripturisation des renvois
            Dim fichier As String = ""

            Try
                ' A failure in Scripturize is ignored so that the page is still saved.
                Call Scripturize(Resultat)
            Catch ex As Exception
                'rien
            End Try

            Call EmplacementDuFichier("_BP_references_Modules.htm", fichier)

            ' Saves to the same _BP_references_Modules.htm path used by the other methods. Errors
            ' in this block are ignored without logging.
            Call EnregistreCeDocument(Resultat, fichier)

        Catch ex As Exception
            'rien
        End Try

    End Sub

End Class
