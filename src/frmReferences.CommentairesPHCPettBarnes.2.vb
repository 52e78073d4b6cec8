' Builds, for one Bible passage such as "Gen 1:3", an HTML page of commentary text for each of
' three commentaries, one method per commentary. Each method turns the passage into search
' headings and scans a numbered source file line by line. It gathers the lines under an exact
' verse heading, or under a chapter range heading that frmMain.VerifSiMonVersetEstDansCeRange
' accepts. The gathered text gets font tags and a titled, anchored header, goes through
' Scripturize, and is saved with EnregistreCeDocument to another numbered file. The three methods
' follow the same steps and differ only in file numbers, title and anchor, plus extra colouring in
' Ajouter_Barnes; each opens and closes its own readers.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' passage is read as three characters of book abbreviation followed by " chapter:verse". The
    ''' page goes to file 734 and nothing is returned. A failure to open either input file is not
    ''' caught here and reaches the caller.
    ''' </summary>
    Private Sub Ajouter_PHC(ByVal passage As String) 'Ajout de l'onglet PHC
        Dim SonChemin As String = ""
        ' File 733 is the commentary text scanned below; its headings are lines starting with "@".
        EmplacementDuFichier(733, SonChemin)

        Dim MaLigne As String = ""
        Dim Mot_En As String = ""
        Dim Mot_Abrev As String = Mid(passage, 1, 3)

        ' The abbreviation goes through DecodeAbrev and then LivresFRtoEN before use, and
        ' Recherche is built from whatever they leave in Mot_Abrev.
        DecodeAbrev(Mot_En, Mot_Abrev)
        Dim Mot_En_tmp As String = ""

        LivresFRtoEN(Mot_En, Mot_Abrev)

        ' Mot_En_tmp keeps this book text because Mot_Abrev is emptied and refilled when a range
        ' heading is met.
        Mot_En_tmp = Mot_Abrev

        ' For "Gen 1:3", Mid from position 4 gives " 1:3", so Recherche is "@" + book + " 1:3",
        ' the exact heading of that single verse.
        Dim Recherche As String = "@" + Mot_Abrev + Mid(passage, 4, passage.Length)
        ' Reduces passage to the chapter, the text between the first space and the first colon. "Gen
        ' 1:3" gives "1". passage must hold a colon, or Mid gets a length of -1 and throws before any
        ' reading starts.
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        ' For "Gen 1:3" this is "@" + book + " 1:". It is searched inside a line, so it also
        ' matches range headings such as "@" + book + " 1:1-5".
        Dim Recherche2 As String = "@" + Mot_Abrev + " " + passage + ":"
        Dim Present As String = ""
        Dim Resultat As String = ""

        Dim SonChemin2 As String = ""
        EmplacementDuFichier(24, SonChemin2)

        Dim monstream22 As New System.IO.StreamReader(SonChemin2)

        ' The whole of file 24 is held in memory and used only as the third argument of
        ' VerifSiMonVersetEstDansCeRange.
        Dim strContents3 As String = monstream22.ReadToEnd()
        monstream22.Close()
        Dim monstreamR As New System.IO.StreamReader(SonChemin)
        Dim checker As Boolean = False
        Dim newVerse As String = ""

        ' An exception anywhere in the scan is logged and control falls to Fin, so the text
        ' gathered so far is still formatted and saved.
        Try 'Pour éviter les erreurs avec les caractères spéciaux type '*'

            While monstreamR.Peek <> -1 'Tant qu'il y a une ligne
                MaLigne = monstreamR.ReadLine() 'Prendre cette ligne

                MaLigne = Trim(MaLigne)
                ' The line is trimmed before the compare, so indented headings still match, but
                ' the match must be the whole line.
                If MaLigne = Recherche Then
                    Do
                        MaLigne = monstreamR.ReadLine() 'Prendre cette ligne
                        If MaLigne Is Nothing Then GoTo Fin
                        If InStr(MaLigne, "@") Then GoTo Fin
                        ' This test runs on the untrimmed line. A line ending in a digit and
                        ' holding a colon, such as "2:4", ends the block without ending the scan.
                        ' Such a line has already passed the "@" test, so it cannot match
                        ' Recherche2, and the While loop goes on. For an empty line, Right gives
                        ' "" and IsNumeric is False.
                        If IsNumeric(Microsoft.VisualBasic.Right(MaLigne, 1)) And InStr(MaLigne, ":") <> 0 And MaLigne <> "" Then Exit Do
                        MaLigne = Trim(MaLigne)

                        If MaLigne <> "" Then Resultat = Resultat + vbCrLf + MaLigne

                    Loop
                End If


                ' Only a heading for the same chapter that holds a dash is treated as a verse
                ' range.
                If InStr(MaLigne, Recherche2) <> 0 And InStr(MaLigne, "-") <> 0 Then
                    MaLigne = Replace(MaLigne, "@", "")
                    newVerse = Replace(Recherche, "@", "")
                    ' Mot_Abrev is emptied before the second DecodeAbrev call. Whatever that call
                    ' leaves replaces Mot_En_tmp in both the heading and the searched verse, so
                    ' both are compared with the same book text.
                    Mot_Abrev = ""

                    DecodeAbrev(Mot_En, Mot_Abrev)

                    MaLigne = Replace(MaLigne, Mot_En_tmp, Mot_Abrev)
                    newVerse = Replace(newVerse, Mot_En_tmp, Mot_Abrev)

                    ' checker starts False and is only set by this call, and decides whether the
                    ' range's lines are kept.
                    frmMain.VerifSiMonVersetEstDansCeRange(MaLigne, newVerse, strContents3, checker)

                    If checker = True Then

                        ' Unlike the first block, this one has no verse-number stop. It runs until
                        ' the end of the file or the next "@" line, and both end the whole scan.
                        Do
                            MaLigne = monstreamR.ReadLine() 'Prendre cette ligne
                            If MaLigne Is Nothing Then GoTo Fin
                            If InStr(MaLigne, "@") Then GoTo Fin
                            MaLigne = Trim(MaLigne)
                            If MaLigne <> "" Then Resultat = Resultat + vbCrLf + MaLigne
                        Loop


                    End If

                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
' Fin is reached after the file ends, after a block hits another heading, or after a logged
' exception.
Fin:

        monstreamR.Close()


        ' Present records whether anything was found, so the placeholder text can be chosen after
        ' Resultat is rebuilt.
        If Resultat <> "" Then
            Present = "x"
            Try 'Pour éviter les erreurs avec les caractères spéciaux type '*'
                ' The steps run in this order. The "@" cut must come before "<br>" is inserted,
                ' because it counts on the two characters before "@" being the vbCrLf that starts
                ' each gathered line.
                Resultat = Replace(Resultat, "*", "")
                Resultat = Replace(Resultat, "]", "]" + "<font color = 'black'>")
                ' With "@" at position 10, the length is 7, dropping the "@" and the two
                ' characters before it. "@" at position 1 or 2 gives a negative length, and the
                ' empty Catch then leaves Resultat only partly formatted.
                If InStr(Resultat, "@") <> 0 Then Resultat = Mid(Resultat, 1, InStr(Resultat, "@") - 3)
                Resultat = Replace(Resultat, vbCrLf, vbCrLf + "<br>")
                ' Text between parentheses is shown in blue, and colour returns to black before
                ' each closing parenthesis.
                Resultat = Replace(Resultat, "(", "(" + "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" + ")")
                Resultat = Trim(Resultat)
                ' Underscores become spaces last; none of the inserted tags contain an underscore.
                Resultat = Replace(Resultat, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Present = ""
        End If

        Dim Emplacement As String = ""

        Try
            ' File 735 is the cover image shown in the title.
            EmplacementDuFichier(735, Emplacement)

            ' The 'PHC' anchor lets a menu jump to this section, and the image links back to
            ' '#menu'.
            Dim Titre As String = "<a name = 'PHC'>" + "<a href = '#menu'>" + "<img alt = 'Preacher`s Homelitical Commentary (37 vol.)' src='" + Emplacement + "' width='38' height='57' border = '0' /></a>" + "<b><font size = '4'>  Preacher`s Homelitical Commentary (37 vol.)</font>" + "<font face = 'Gentium' size = '3'></b> "
            ' With nothing found, the section still gets its title and a "no entry" line.
            If Present = "" Then Resultat = "<br>Aucune entrée."

            Resultat = Titre + "<br>" + "<font face= 'Gentium' size = '3'>" + Resultat + "</b>" + "<font color = 'black'>" 'Using Gentium font 16 size

            Dim FichierHTML As String = ""

            Try 'Afin d'éviter un bug à cause d'un œ
                ' Errors from Scripturize are ignored so the page is still saved.
                Scripturize(Resultat)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(734, FichierHTML)
            ' The page is written to file 734.
            EnregistreCeDocument(Resultat, FichierHTML)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_PHC : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_PHC, with source file 730, image 732, output 731 and anchor 'PET'.
    ''' </summary>
    Private Sub Ajouter_Pett(ByVal passage As String) 'Ajout de l'onglet PET
        Dim SonChemin As String = ""
        EmplacementDuFichier(730, SonChemin)

        Dim MaLigne As String = ""
        Dim Mot_En As String = ""
        Dim Mot_Abrev As String = Mid(passage, 1, 3)

        DecodeAbrev(Mot_En, Mot_Abrev)
        Dim Mot_En_tmp As String = ""

        LivresFRtoEN(Mot_En, Mot_Abrev)

        Mot_En_tmp = Mot_Abrev

        Dim Recherche As String = "@" + Mot_Abrev + Mid(passage, 4, passage.Length)
        ' Same chapter extraction as in Ajouter_PHC: a passage without a colon throws here, before
        ' either file is opened.
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        Dim Recherche2 As String = "@" + Mot_Abrev + " " + passage + ":"
        Dim Present As String = ""
        Dim Resultat As String = ""

        Dim SonChemin2 As String = ""
        EmplacementDuFichier(24, SonChemin2)

        Dim monstream22 As New System.IO.StreamReader(SonChemin2)

        ' The text of file 24 is again read in full for each call of this method.
        Dim strContents3 As String = monstream22.ReadToEnd()
        monstream22.Close()
        Dim monstreamR As New System.IO.StreamReader(SonChemin)
        Dim checker As Boolean = False
        Dim newVerse As String = ""

        Try 'Pour éviter les erreurs avec les caractères spéciaux type '*'

            While monstreamR.Peek <> -1 'Tant qu'il y a une ligne
                MaLigne = monstreamR.ReadLine() 'Prendre cette ligne

                MaLigne = Trim(MaLigne)
                If MaLigne = Recherche Then
                    Do
                        MaLigne = monstreamR.ReadLine() 'Prendre cette ligne
                        If MaLigne Is Nothing Then GoTo Fin
                        If InStr(MaLigne, "@") Then GoTo Fin
                        ' A reference-like line ends the verse block and the outer scan continues,
                        ' as in Ajouter_PHC.
                        If IsNumeric(Microsoft.VisualBasic.Right(MaLigne, 1)) And InStr(MaLigne, ":") <> 0 And MaLigne <> "" Then Exit Do
                        MaLigne = Trim(MaLigne)

                        If MaLigne <> "" Then Resultat = Resultat + vbCrLf + MaLigne

                    Loop
                End If


                If InStr(MaLigne, Recherche2) <> 0 And InStr(MaLigne, "-") <> 0 Then
                    MaLigne = Replace(MaLigne, "@", "")
                    newVerse = Replace(Recherche, "@", "")
                    Mot_Abrev = ""

                    DecodeAbrev(Mot_En, Mot_Abrev)

                    MaLigne = Replace(MaLigne, Mot_En_tmp, Mot_Abrev)
                    newVerse = Replace(newVerse, Mot_En_tmp, Mot_Abrev)

                    ' The verse is compared with the range after both have had the same book text
                    ' substituted.
                    frmMain.VerifSiMonVersetEstDansCeRange(MaLigne, newVerse, strContents3, checker)

                    If checker = True Then

                        Do
                            MaLigne = monstreamR.ReadLine() 'Prendre cette ligne
                            If MaLigne Is Nothing Then GoTo Fin
                            If InStr(MaLigne, "@") Then GoTo Fin
                            MaLigne = Trim(MaLigne)
                            If MaLigne <> "" Then Resultat = Resultat + vbCrLf + MaLigne
                        Loop


                    End If

                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
' Reached by GoTo from either gathering block, by the end of the file, or after a logged
' exception.
Fin:

        monstreamR.Close()


        If Resultat <> "" Then
            Present = "x"
            Try 'Pour éviter les erreurs avec les caractères spéciaux type '*'
                Resultat = Replace(Resultat, "*", "")
                Resultat = Replace(Resultat, "]", "]" + "<font color = 'black'>")
                ' The "@" cut relies on the vbCrLf before each line, so it must stay ahead of the
                ' "<br>" insertion.
                If InStr(Resultat, "@") <> 0 Then Resultat = Mid(Resultat, 1, InStr(Resultat, "@") - 3)
                Resultat = Replace(Resultat, vbCrLf, vbCrLf + "<br>")
                Resultat = Replace(Resultat, "(", "(" + "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" + ")")
                Resultat = Trim(Resultat)
                Resultat = Replace(Resultat, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Present = ""
        End If

        Dim Emplacement As String = ""

        Try
            EmplacementDuFichier(732, Emplacement)

            Dim Titre As String = "<a name = 'PET'>" + "<a href = '#menu'>" + "<img alt = 'Pett, Commentary Series on the Bible ' src='" + Emplacement + "' width='38' height='57' border = '0' /></a>" + "<b><font size = '4'>  Pett, Commentary Series on the Bible </font>" + "<font face = 'Gentium' size = '3'></b> "
            ' The Pett section shows this placeholder when the scan found nothing.
            If Present = "" Then Resultat = "<br>Aucune entrée."

            Resultat = Titre + "<br>" + "<font face= 'Gentium' size = '3'>" + Resultat + "</b>" + "<font color = 'black'>" 'Using Gentium font 16 size

            Dim FichierHTML As String = ""

            Try 'Afin d'éviter un bug à cause d'un œ
                Scripturize(Resultat)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(731, FichierHTML)
            ' The Pett page is saved to file 731.
            EnregistreCeDocument(Resultat, FichierHTML)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Pett : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_PHC, with source file 727, image 729, output 728 and anchor 'BAR',
    ''' plus green colouring of lines that hold a dash and black colouring after each period.
    ''' </summary>
    Private Sub Ajouter_Barnes(ByVal passage As String) 'Ajout de l'onglet Barnes Notes on the Old and New Testaments
        Dim SonChemin As String = ""
        EmplacementDuFichier(727, SonChemin)

        Dim MaLigne As String = ""
        Dim Mot_En As String = ""
        Dim Mot_Abrev As String = Mid(passage, 1, 3)

        DecodeAbrev(Mot_En, Mot_Abrev)
        Dim Mot_En_tmp As String = ""

        LivresFRtoEN(Mot_En, Mot_Abrev)

        Mot_En_tmp = Mot_Abrev

        Dim Recherche As String = "@" + Mot_Abrev + Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' If the passage has no space, InStr gives 0 and Mid starts from the first character.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        Dim Recherche2 As String = "@" + Mot_Abrev + " " + passage + ":"
        Dim Present As String = ""
        Dim Resultat As String = ""

        Dim SonChemin2 As String = ""
        EmplacementDuFichier(24, SonChemin2)

        Dim monstream22 As New System.IO.StreamReader(SonChemin2)

        Dim strContents3 As String = monstream22.ReadToEnd()
        monstream22.Close()
        Dim monstreamR As New System.IO.StreamReader(SonChemin)
        Dim checker As Boolean = False
        Dim newVerse As String = ""

        Try 'Pour éviter les erreurs avec les caractères spéciaux type '*'

            While monstreamR.Peek <> -1 'Tant qu'il y a une ligne
                MaLigne = monstreamR.ReadLine() 'Prendre cette ligne

                MaLigne = Trim(MaLigne)
                If MaLigne = Recherche Then
                    Do
                        MaLigne = monstreamR.ReadLine() 'Prendre cette ligne
                        If MaLigne Is Nothing Then GoTo Fin
                        If InStr(MaLigne, "@") Then GoTo Fin
                        ' A reference-like line ends the verse block here too, and the scan goes
                        ' on to look for range headings.
                        If IsNumeric(Microsoft.VisualBasic.Right(MaLigne, 1)) And InStr(MaLigne, ":") <> 0 And MaLigne <> "" Then Exit Do
                        MaLigne = Trim(MaLigne)

                        If MaLigne <> "" Then
                            ' In a line with a dash, the part before " - " is shown green and the
                            ' rest black; in this block the spaces around the dash are dropped.
                            If InStr(MaLigne, "-") <> 0 Then
                                MaLigne = "<font color = 'green'>" & MaLigne
                                MaLigne = Replace(MaLigne, " - ", "-<font color = 'black'>")
                            End If

                            Resultat = Resultat + vbCrLf + MaLigne

                        End If

                    Loop
                End If


                If InStr(MaLigne, Recherche2) <> 0 And InStr(MaLigne, "-") <> 0 Then
                    MaLigne = Replace(MaLigne, "@", "")
                    newVerse = Replace(Recherche, "@", "")
                    Mot_Abrev = ""

                    DecodeAbrev(Mot_En, Mot_Abrev)

                    MaLigne = Replace(MaLigne, Mot_En_tmp, Mot_Abrev)
                    newVerse = Replace(newVerse, Mot_En_tmp, Mot_Abrev)

                    ' checker keeps the value set by the last call, since it is not reset between
                    ' headings.
                    frmMain.VerifSiMonVersetEstDansCeRange(MaLigne, newVerse, strContents3, checker)

                    If checker = True Then

                        Do
                            MaLigne = monstreamR.ReadLine() 'Prendre cette ligne
                            If MaLigne Is Nothing Then GoTo Fin
                            If InStr(MaLigne, "@") Then GoTo Fin
                            MaLigne = Trim(MaLigne)
                            If MaLigne <> "" Then
                                ' In range blocks the spaces around the dash are kept while the
                                ' colour switches back to black after it.
                                If InStr(MaLigne, "-") <> 0 Then
                                    MaLigne = "<font color = 'green'>" & MaLigne
                                    MaLigne = Replace(MaLigne, " - ", " - <font color = 'black'>")
                                End If
                                Resultat = Resultat + vbCrLf + MaLigne
                            End If
                        Loop


                    End If

                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
Fin:

        monstreamR.Close()


        If Resultat <> "" Then
            Present = "x"
            Try 'Pour éviter les erreurs avec les caractères spéciaux type '*'
                Resultat = Replace(Resultat, "*", "")
                Resultat = Replace(Resultat, "]", "]" + "<font color = 'black'>")
                If InStr(Resultat, "@") <> 0 Then Resultat = Mid(Resultat, 1, InStr(Resultat, "@") - 3)
                Resultat = Replace(Resultat, vbCrLf, vbCrLf + "<br>")
                Resultat = Replace(Resultat, "(", "(" + "<font color = 'blue'>")
                Resultat = Replace(Resultat, ")", "<font color = 'black'>" + ")")
                ' Colour is reset to black after every period. This runs after the parenthesis
                ' tags are inserted, and those tags contain no period.
                Resultat = Replace(Resultat, ".", "." + "<font color = 'black'>")
                Resultat = Trim(Resultat)
                Resultat = Replace(Resultat, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Present = ""
        End If

        Dim Emplacement As String = ""

        Try
            ' File 729 is the Barnes cover image.
            EmplacementDuFichier(729, Emplacement)

            Dim Titre As String = "<a name = 'BAR'>" + "<a href = '#menu'>" + "<img alt = 'Barnes Notes on the Old and New Testaments' src='" + Emplacement + "' width='38' height='57' border = '0' /></a>" + "<b><font size = '4'>  Barnes Notes on the Old and New Testaments</font>" + "<font face = 'Gentium' size = '3'></b> "
            If Present = "" Then Resultat = "<br>Aucune entrée."

            Resultat = Titre + "<br>" + "<font face= 'Gentium' size = '3'>" + Resultat + "</b>" + "<font color = 'black'>" 'Using Gentium font 16 size

            Dim FichierHTML As String = ""

            Try 'Afin d'éviter un bug à cause d'un œ
                Scripturize(Resultat)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(728, FichierHTML)
            ' The Barnes page is saved to file 728. Any error while building or saving it is
            ' logged below, tagged with this method's name.
            EnregistreCeDocument(Resultat, FichierHTML)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Barnes : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

End Class
