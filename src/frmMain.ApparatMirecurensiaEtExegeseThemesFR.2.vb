' Builds two HTML fragments for the current reference and saves each one to a file. Both main
' routines take the reference from the file at location 934, or from leversetencours when it is
' non-empty. They split it into an abbreviation and two numbers, then scan plain-text tables line
' by line. Apparat_Mirecurensia_Threading2 finds the reference's block in an apparatus file,
' highlights its first listed reading in the "BHS" text and shows the other reading after an
' arrow. Exegese_ThemesFR_Threading gathers theme numbers from three sources and turns them into
' titled links through ThemesFR_NumThemesToTitre_Threading.
Imports System.IO
Imports System.Security.Permissions
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the reference and collects its block from the apparatus file at location 451, then
    ''' writes the HTML result to location 452. Exceptions in the scan and in the output stage are
    ''' logged through BP_Log, and the following stage still runs.
    ''' </summary>
    Private Sub Apparat_Mirecurensia_Threading2()

        Dim NomDuFichier As String = ""
        ' The reference text is reversed so that InStr from the left finds the last colon and the
        ' space before it. Example: "Gn 1:3" reversed is "3:1 nG", which gives Chapitre "3", then
        ' Livre "1", then Abrev "Gn" once each piece is reversed back. Everything before that
        ' space, including inner spaces, becomes Abrev. Without a colon or that space, Mid
        ' receives a negative length and throws, and nothing here catches it.
        EmplacementDuFichier(934, NomDuFichier)
        Dim lstHit As String = My.Computer.FileSystem.ReadAllText(NomDuFichier)
        lstHit = StrReverse(lstHit)

        Dim Chapitre As String = lstHit
        Chapitre = Mid(Chapitre, 1, InStr(Chapitre, ":") - 1)
        lstHit = Mid(lstHit, InStr(lstHit, ":") + 1, lstHit.Length)
        Chapitre = StrReverse(Chapitre)

        Dim Livre As String = Trim(Mid(lstHit, 1, InStr(lstHit, " ") - 1))
        Livre = StrReverse(Livre)

        lstHit = Mid(lstHit, InStr(lstHit, " ") + 1, lstHit.Length)
        Dim Abrev As String = StrReverse(lstHit)

        ' A non-empty leversetencours overrides the file and must have the form
        ' Abrev_Livre:Chapitre; "Gn_1:3" yields "Gn", "1" and "3", the same values as the file
        ' example.
        If leversetencours <> "" Then
            Abrev = leversetencours
            Abrev = Mid(Abrev, 1, InStr(Abrev, "_") - 1)
            Livre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            Livre = Mid(Livre, 1, InStr(Livre, ":") - 1)
            Chapitre = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        Dim NomAbrev As String = ""
        DecodeAbrev(Abrev, NomAbrev)

        Dim FichierAPP As String = ""
        EmplacementDuFichier(451, FichierAPP)

        Dim ApparatTrouve As String = ""

        Dim LivreUnicode As String = Abrev
        Dim SBL_Livre As String = Livre
        Dim Sbl_Chapitre As String = Chapitre

        Dim Reference As String = ""
        ' Fetches the text for this reference in version "BHS" into ApparatTrouve; the next line
        ' drops everything up to its first space, keeping only what follows the leading token.
        LireBible_BW_Threading(LivreUnicode, SBL_Livre, Sbl_Chapitre, "BHS", ApparatTrouve, Reference, False)
        ApparatTrouve = Mid(ApparatTrouve, InStr(ApparatTrouve, " ") + 1, ApparatTrouve.Length)
        HebreuUni_BetaSansAccents(ApparatTrouve)
        OLBHEBtoUniRTF(ApparatTrouve, ApparatTrouve)
        ' Turns each maqaf into a space. LglRef and Lgle1 get the same replacement later, so the
        ' highlighting Replace can still match words that were joined by a maqaf.
        ApparatTrouve = Replace(ApparatTrouve, "־", " ")

        ' *** Lis le fichier et dès qu'on trouve la référence, on lit le paragraphe entier.

        Dim FichierAppLecture As StreamReader = New StreamReader(FichierAPP)
        Dim lstHitAPP As String = ""
        DecodeAbrev(Abrev, NomAbrev)
        ' Entries are grouped under header lines made of "@" and the decoded name. VerseSource is,
        ' for example, "1:3;", and a line equal to "1:3" without the semicolon also counts as a
        ' match.
        Dim AbbrevParGarrows As String = "@" & NomAbrev
        Dim VerseSource As String = Livre & ":" & Chapitre & ";"
        Dim Apparat As String = ""
        Dim Appariement As String = ""
        Try
            Do While FichierAppLecture.Peek <> -1
                lstHitAPP = FichierAppLecture.ReadLine()
                lstHitAPP = Trim(lstHitAPP)
                ' Removes one trailing "a", then "b", then "c", then "d", then "e", in that order.
                ' A suffixed line such as "1:3b" then compares equal to "1:3". The same stripping
                ' is repeated on every line read below.
                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "a" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "b" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "c" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "d" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "e" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)


                ' After the header matches, the nested loops keep reading from the same reader.
                ' Exit Try leaves all three loops at once, so the search ends at the next line
                ' containing "@", or, after a match, at the first line with no semicolon. Only the
                ' first matching block is collected.
                If lstHitAPP = AbbrevParGarrows Then
                    Do While FichierAppLecture.Peek <> -1
                        lstHitAPP = FichierAppLecture.ReadLine()
                        If InStr(lstHitAPP, "@") <> 0 Then Exit Try
                        If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "a" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                        If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "b" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                        If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "c" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                        If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "d" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                        If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "e" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                        ' Matching lines and their continuations are concatenated with no
                        ' separator, so a line that does not end in ";" fuses with the next one
                        ' when the result is split below.
                        If (Microsoft.VisualBasic.Left(lstHitAPP, VerseSource.Length) = VerseSource Or lstHitAPP = Mid(VerseSource, 1, VerseSource.Length - 1)) Then
                            Appariement &= lstHitAPP

                            Do While FichierAppLecture.Peek <> -1
                                lstHitAPP = FichierAppLecture.ReadLine()
                                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "a" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "b" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "c" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "d" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)
                                If Microsoft.VisualBasic.Right(lstHitAPP, 1) = "e" Then lstHitAPP = Mid(lstHitAPP, 1, lstHitAPP.Length - 1)

                                If InStr(lstHitAPP, ";") = 0 Then Exit Try
                                Appariement &= lstHitAPP
                            Loop

                        End If

                    Loop
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try

        ' Closed outside the Try so the reader is released after a normal end, an Exit Try or a
        ' logged exception.
        FichierAppLecture.Close()

        ' ***
        If Appariement <> "" Then
            ' Apparat serves only as a found/not-found flag for the HTML stage.
            Apparat = "x"

            Dim LglRef As String = ""
            Dim Lgle1 As String = ""
            Dim Lgle2 As String = ""

            Dim AppartiemntDecomptose() As String
            AppartiemntDecomptose = Appariement.Split(";")

            Try
                ' Picks the first non-empty piece without a colon as LglRef, and the first later
                ' piece that differs from it as Lgle1; reference pieces such as "1:3" are skipped.
                ' Example: "1:3;X;X;Y;" splits into "1:3", "X", "X", "Y", "" and gives LglRef "X"
                ' and Lgle1 "Y". If no piece differs, Lgle1 stays empty and nothing follows the
                ' arrow.
                For i1000 = LBound(AppartiemntDecomptose) To UBound(AppartiemntDecomptose)
                    Lgle2 = AppartiemntDecomptose(i1000)
                    Lgle2 = Lgle2
                    If Lgle2 <> "" And InStr(Lgle2, ":") = 0 Then
                        If LglRef = "" Then LglRef = Lgle2
                        If Lgle1 = "" Then
                            If Lgle2 <> LglRef Then
                                Lgle1 = Lgle2
                            End If
                        End If
                    End If

                Next
                LglRef = Replace(LglRef, "־", " ")
                Lgle1 = Replace(Lgle1, "־", " ")

                ' Wraps every occurrence of LglRef in the text in red and sets the colour back to
                ' black after it. Appariement is then overwritten with the displayed HTML, so the
                ' raw apparatus lines are not kept.
                ApparatTrouve = Replace(ApparatTrouve, LglRef, "<font color ='red'>" & LglRef & "<font color = 'black'>")
                Appariement = "<font face = 'SBL Hebrew' size = '5'>" & ApparatTrouve & "<br> → " & "<font color = 'blue'>" & Lgle1 & "<font color = 'black'>"

            Catch ex As Exception
                BP_Log("Apparat_Mirecurensia_Threading2 : " & ex.StackTrace)
            End Try




        Else
            Apparat = ""
        End If

        '---------------------------------------------------------
        Dim FichierHTML As String = ""
        Try
            EmplacementDuFichier(450, FichierHTML)

            ' The path from location 450 is used as the heading image, which links to the '#menu'
            ' anchor. The same wrapper is built whether or not an entry was found; only the body
            ' differs.
            Dim Entete As String = "<a name = 'MIR'><a href = '#menu'><img alt = 'Biblia Mirecurensia' src='" & FichierHTML & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Biblia Mirecurensia" & "</font><font face = 'Gentium' size = '3'></b> "
            If Apparat = "" Then
                Appariement = "<br>" & "Aucune entrée."
            End If
            Appariement = Entete & "<br>" & "<font face= '" & "Gentium" & "' size = '" & "3" & "'>" & Appariement & "</b>" & "<font color = 'black'>" & "<font face = '" & "Gentium" & "' size = '" & "3" & "'>"
            Dim Fichier As String = ""
            EmplacementDuFichier(452, Fichier)
            ' Any failure in this stage, including in EmplacementDuFichier, is logged and not
            ' rethrown.
            EnregistreCeDocument(Appariement, Fichier)
        Catch ex As Exception
            BP_Log(ex.StackTrace)
        End Try


    End Sub

    ' *******************************************************************************
    Private Sub Exegese_ThemesFR_Threading()

        ' Collects theme numbers into a comma-separated string, converts them to titled HTML links
        ' and saves the fragment to location 446. The reference parsing below repeats the one in
        ' Apparat_Mirecurensia_Threading2 and has the same requirements on its input.
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(934, NomDuFichier)
        Dim lstHit As String = My.Computer.FileSystem.ReadAllText(NomDuFichier)
        lstHit = StrReverse(lstHit)

        Dim Chapitre As String = lstHit
        Chapitre = Mid(Chapitre, 1, InStr(Chapitre, ":") - 1)
        lstHit = Mid(lstHit, InStr(lstHit, ":") + 1, lstHit.Length)
        Chapitre = StrReverse(Chapitre)

        Dim Livre As String = Trim(Mid(lstHit, 1, InStr(lstHit, " ") - 1))
        Livre = StrReverse(Livre)

        lstHit = Mid(lstHit, InStr(lstHit, " ") + 1, lstHit.Length)
        Dim Abrev As String = StrReverse(lstHit)

        If leversetencours <> "" Then
            Abrev = leversetencours
            Abrev = Mid(Abrev, 1, InStr(Abrev, "_") - 1)
            Livre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            Livre = Mid(Livre, 1, InStr(Livre, ":") - 1)
            Chapitre = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        Dim NomAbrev As String = ""
        DecodeAbrev(Abrev, NomAbrev)
        Dim FichierEgs As String = ""
        EmplacementDuFichier(176, FichierEgs)
        ' *************************************
        ' *** Va chercher le thème en référence la fonction UBS
        Dim FichierEgsLecture As StreamReader = New StreamReader(FichierEgs)
        Dim lstHitEGS As String = ""
        ' Search key, for example "-Gn 1.3 ". The trailing space keeps "1.3" from also matching
        ' "1.30". The matched line's text after the key, and each later non-empty line, goes
        ' through SuppressionLettres and is appended after ", ".
        Dim refTheme As String = "-" & Abrev & " " & Livre & "." & Chapitre & " "
        Dim note As String = ""
        Dim themes As String = ""
        Try
            Do While FichierEgsLecture.Peek <> -1
                lstHitEGS = FichierEgsLecture.ReadLine()
                lstHitEGS = Trim(lstHitEGS)
                If InStr(lstHitEGS, refTheme) <> 0 Then
                    lstHitEGS = Mid(lstHitEGS, InStr(lstHitEGS, refTheme) + refTheme.Length, lstHitEGS.Length)
                    SuppressionLettres(lstHitEGS)
                    themes &= ", " & lstHitEGS
                    Do While FichierEgsLecture.Peek <> -1
                        lstHitEGS = FichierEgsLecture.ReadLine()
                        ' A raw line containing " -" marks another reference and ends the whole
                        ' search through Exit Try, so only the first block matching refTheme is
                        ' used. The test runs before Trim, so a line that starts with "-" and has
                        ' no " -" inside does not stop the loop.
                        If InStr(lstHitEGS, " -") <> 0 Then Exit Try
                        lstHitEGS = Trim(lstHitEGS)
                        If lstHitEGS <> "" Then
                            SuppressionLettres(lstHitEGS)
                            themes &= ", " & lstHitEGS
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try
        FichierEgsLecture.Close()
        ' *************************************
        ' *** Faire cette synonymes via la tabless des apparats
        Dim Synonymes As String
        ' The abbreviation with SuppressionChiffres applied; each line of the table at location
        ' 160 that contains it, compared case-insensitively, contributes a number.
        Synonymes = Abrev
        SuppressionChiffres(Synonymes)

        Dim FichierApp As String = ""
        EmplacementDuFichier(160, FichierApp)

        Dim FichierAppLecture As StreamReader = New StreamReader(FichierApp)
        Do While FichierAppLecture.Peek <> -1
            lstHitEGS = FichierAppLecture.ReadLine()
            If InStr(lstHitEGS.ToLower, Synonymes.ToLower) <> 0 Then
                ' The number comes from the line's first token: its last five characters with
                ' leading zeros stripped. Example: "T00042" gives "00042", then "42", and five
                ' zeros give an empty string. Numbers added in this pass are not checked for
                ' duplicates. A line without a space makes Mid receive a negative length outside
                ' any Try.
                lstHitEGS = Mid(lstHitEGS, 1, InStr(lstHitEGS, " ") - 1)
                lstHitEGS = Microsoft.VisualBasic.Right(lstHitEGS, 5)
                If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                themes &= "," & lstHitEGS
            End If
        Loop
        FichierAppLecture.Close()

        Dim Bible_Mots_A_Tester As String = ""
        Dim FichierApp_Lecture As StreamReader

        Dim TOBEDESC As String = ""
        ' Fetches the "LSG" text for the reference and lowercases it. It then drops the leading
        ' token and removes the listed punctuation, so that splitting on spaces yields bare words.
        LireBible_BW_Threading(Abrev, Livre, Chapitre, "LSG", TOBEDESC, "", False)
        TOBEDESC = TOBEDESC.ToLower
        TOBEDESC = Mid(TOBEDESC, InStr(TOBEDESC, " ") + 1, TOBEDESC.Length)
        TOBEDESC = Replace(TOBEDESC, ".", "")
        TOBEDESC = Replace(TOBEDESC, ",", "")
        TOBEDESC = Replace(TOBEDESC, ";", "")
        TOBEDESC = Replace(TOBEDESC, "?", "")
        TOBEDESC = Replace(TOBEDESC, ":", "")
        TOBEDESC = Replace(TOBEDESC, "]", "")
        TOBEDESC = Replace(TOBEDESC, "[", "")
        TOBEDESC = Replace(TOBEDESC, "(", "")
        TOBEDESC = Replace(TOBEDESC, ")", "")
        TOBEDESC = Replace(TOBEDESC, "{", "")
        TOBEDESC = Replace(TOBEDESC, "}", "")
        TOBEDESC = Replace(TOBEDESC, "/", "")
        TOBEDESC = Replace(TOBEDESC, "\", "")


        Try

            Dim TOBEDE() As String = TOBEDESC.Split(" ")
            ' For each word longer than four characters, the location 160 table is read again from
            ' the start with a new reader, which is closed at the end of every iteration. Shorter
            ' words open and close a reader without reading it.
            For i1000 = LBound(TOBEDE) To UBound(TOBEDE)
                Bible_Mots_A_Tester = TOBEDE(i1000)
                FichierApp_Lecture = New StreamReader(FichierApp)


                If Bible_Mots_A_Tester.Length > 4 Then
                    Do While FichierApp_Lecture.Peek <> -1
                        lstHitEGS = FichierApp_Lecture.ReadLine()
                        If InStr(lstHitEGS.ToLower, Bible_Mots_A_Tester.ToLower) <> 0 Then
                            lstHitEGS = Mid(lstHitEGS, 1, InStr(lstHitEGS, " ") - 1)
                            lstHitEGS = Microsoft.VisualBasic.Right(lstHitEGS, 5)
                            If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                            If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                            If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                            If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                            If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                            If Microsoft.VisualBasic.Left(lstHitEGS, 1) = "0" Then lstHitEGS = Mid(lstHitEGS, 2, lstHitEGS.Length)
                            ' Spaces are removed and a comma is appended so that every entry has a
                            ' comma on both sides. Example: ", 12,42" becomes ",12,42,", which
                            ' contains ",42,", so 42 is not added twice. Repeats from the synonym
                            ' pass are dropped later by the anchor test.
                            If InStr(Replace(themes, " ", "") & ",", "," & lstHitEGS & ",") = 0 Then themes &= "," & lstHitEGS
                        End If
                    Loop
                End If
                FichierApp_Lecture.Close()

            Next

        Catch ex As Exception
            ' Closes the reader when an exception leaves the loop before its own Close; the
            ' exception is not logged.
            If FichierApp_Lecture IsNot Nothing Then FichierApp_Lecture.Close()
        End Try

        ' *** Recherche les thèmes qui ont des intersections avec la table ThemesFr
        If themes <> "" Then


            Dim theme As String = ""
            Dim themeDecomposes() As String = Nothing
            Dim titre As String = ""
            Dim TMB_IMG As String = ""
            EmplacementDuFichier(383, TMB_IMG)
            ' Removes the first character, the leading comma placed before the first entry. The
            ' Trim below absorbs the spaces after commas.
            themes = Mid(themes, 2, themes.Length)
            themeDecomposes = themes.Split(",")
            themes = ""
            ' Looks up each trimmed number in the title table and drops numbers with no title. The
            ' anchor test against the string being rebuilt skips a number that was already
            ' rendered. Because themes is reused as that output, it ends empty if no number has a
            ' title, and the fragment then says "Aucune entrée.".
            For i = LBound(themeDecomposes) To UBound(themeDecomposes)
                theme = themeDecomposes(i)
                theme = Trim(theme)

                ThemesFR_NumThemesToTitre_Threading(theme, titre)
                If titre <> "" And InStr(themes, "#*TMB_" & theme & "'") = 0 Then
                    themes &= "<br>" & "<img src='" & TMB_IMG & "' border='0' /> " & "<font color = 'red'>" & theme & "</font color = 'black'>" & "<a href = '#*TMB_" & theme & "'> " & titre & "</a>"

                End If
                ' Reset because ThemesFR_NumThemesToTitre_Threading leaves titre unchanged when no
                ' line matches, which would otherwise carry the previous title over to this
                ' number.
                titre = ""
            Next
        End If
        ' ***
        If themes <> "" Then
            note = "x"
        Else
            note = ""
        End If
        '---------------------------------------------------------
        Dim FichierHTML As String = ""
        Try
            ' Uses the same heading layout as the apparatus fragment, with its image from location
            ' 145. The result goes to location 446, and errors in this stage are ignored without
            ' logging.
            EmplacementDuFichier(145, FichierHTML)

            Dim Entete As String = "<a name = 'TMB_FR'><a href = '#menu'><img alt = 'Thèmes bibliques' src='" & FichierHTML & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Thèmes bibliques" & "</font><font face = 'Gentium' size = '3'></b> "
            If note = "" Then
                themes = "<br>" & "Aucune entrée."
            End If
            themes = Entete & "<br>" & "<font face= '" & "Gentium" & "' size = '" & "3" & "'>" & themes & "</b>" & "<font color = 'black'>"
            Dim Fichier As String = ""
            EmplacementDuFichier(446, Fichier)
            EnregistreCeDocument(themes, Fichier)
        Catch ex As Exception

        End Try


    End Sub

    ' *******************************************************************************
    Private Sub ThemesFR_NumThemesToTitre_Threading(ByVal theme As String, ByRef titre As String)

        ' Finds the title of one theme number in the table at location 175 and returns it through
        ' titre, which stays unchanged when no line matches. Read errors are swallowed, and the
        ' reader is still closed afterwards.
        Dim Fichier As String = ""
        EmplacementDuFichier(175, Fichier)

        Dim FichierLecture As New StreamReader(Fichier)
        Dim ligneLue As String = ""

        ' Pads the number to five digits, the inverse of the zero stripping in
        ' Exegese_ThemesFR_Threading, so "42" becomes "00042". Empty or longer values are kept as
        ' given.
        Select Case theme.Length
            Case 4
                theme = "0" & theme
            Case 3
                theme = "00" & theme
            Case 2
                theme = "000" & theme
            Case 1
                theme = "0000" & theme
        End Select

        ' The key is the padded number, a space and a backslash, for example "00042 \".
        Dim themeAtrouver = theme & " " & "\"

        Try
            Do While FichierLecture.Peek <> -1
                ligneLue = FichierLecture.ReadLine()
                If InStr(ligneLue, themeAtrouver) <> 0 Then
                    ' Removes the key and every other backslash, then cuts at the first "{" and
                    ' trims. Example: "00042 \Lumière {x}" gives "Lumière". Only the first
                    ' matching line is used.
                    ligneLue = Replace(ligneLue, themeAtrouver, "")
                    ligneLue = Replace(ligneLue, "\", "")
                    titre = ligneLue
                    If InStr(titre, "{") <> 0 Then titre = Trim(Mid(titre, 1, InStr(titre, "{") - 1))
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try

        FichierLecture.Close()

    End Sub
End Class
