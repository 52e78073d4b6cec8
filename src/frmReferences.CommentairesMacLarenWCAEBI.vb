' Builds, for one verse reference such as "XYZ 3:16", an HTML section from one of three commentary
' text files and saves it, with one method per source. Each method gets its source file and the
' Bible file through EmplacementDuFichier. It then scans the source line by line for either the
' verse's own heading or a range heading in the same chapter that
' frmMain.VerifSiMonVersetEstDansCeRange says covers the verse. The matching entry's lines are
' gathered until the next heading and marked up with font tags. The result is wrapped in a header
' with an image and a "#menu" link, passed to Scripturize and written with EnregistreCeDocument.
' Two files mark headings with "@"; the When Critics Ask file uses upper-case references on lines
' holding " --".
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gathers the MacLaren text for the verse in passage, formats it as HTML and saves it. When no
    ''' entry is found, "Aucune entrée." is saved instead.
    ''' </summary>
    Private Sub Ajouter_MCL(passage As String)
        Dim EmplacementFichier As String = ""

        ' The path comes back through the second argument; the Bible, header image and output
        ' paths are fetched the same way with their own numbers.
        EmplacementDuFichier(742, EmplacementFichier)
        Dim LigneLue As String = ""
        Dim LivreEnFR As String = ""
        Dim LivreEnEN As String = ""
        ' Only the first three characters are taken as the book, so passage must start with that
        ' code followed by a space and then chapter:verse.
        Dim LivreChiffre As String = Mid(passage, 1, 3)
        DecodeAbrev(LivreEnFR, LivreChiffre)

        Dim LivreEnFR_Pourreplace As String = ""
        LivresFRtoEN(LivreEnFR, LivreChiffre)
        ' The book text used in headings is kept in LivreEnFR_Pourreplace because LivreChiffre is
        ' overwritten before the range check.
        LivreEnFR_Pourreplace = LivreChiffre
        ' With passage = "XYZ 3:16", this is "@" plus the book text from LivresFRtoEN plus " 3:16",
        ' and the next two lines cut passage to the chapter "3". passage must hold a space and then a
        ' colon, or the length given to Mid is -1.
        Dim OuLeLivreCommence As String = "@" & LivreChiffre & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        ' The space before the chapter keeps headings for other chapters out: "@" & book & " 3:"
        ' does not occur in a "13:14-18" heading.
        Dim or_marcverset As String = "@" & LivreChiffre & " " & passage & ":"
        Dim lEntreActive As String = ""
        Dim ContenuVerset As String = ""
        Dim EmplacementBibleCSV As String = ""
        EmplacementDuFichier(24, EmplacementBibleCSV)
        Dim or_LectureFichierBible As New StreamReader(EmplacementBibleCSV)
        ' The whole Bible file is read once per call and handed to every range check made during
        ' the scan.
        Dim or_Bible As String = or_LectureFichierBible.ReadToEnd()
        or_LectureFichierBible.Close()
        ' This reader is closed after the Try, so leaving the scan through Exit Try still closes
        ' it.
        Dim LectureFichier As New StreamReader(EmplacementFichier)

        Dim VersetEstDansCeRange As Boolean = False

        Dim ContenuLigneEnCours As String = ""
        Try
            Do While LectureFichier.Peek <> -1

                LigneLue = LectureFichier.ReadLine
                LigneLue = Trim(LigneLue)

                ' An exact heading means the verse has its own entry, and its lines are gathered
                ' with a vbNewLine before each.
                If LigneLue = OuLeLivreCommence Then
                    Do
                        LigneLue = LectureFichier.ReadLine
                        If LigneLue Is Nothing OrElse InStr(LigneLue, "@") <> 0 Then Exit Try
                        ' A line ending in a digit and holding a colon is read as a bare
                        ' reference. It ends gathering without being added, and since it holds no
                        ' "@" it also fails the range test, so scanning resumes with the next
                        ' line.
                        If IsNumeric(Strings.Right(LigneLue, 1)) And InStr(LigneLue, ":") <> 0 And LigneLue <> "" Then
                            Exit Do
                        Else
                            LigneLue = Trim(LigneLue)
                            If LigneLue <> "" Then ContenuVerset = ContenuVerset & vbNewLine & LigneLue
                        End If

                    Loop
                End If

                ' Range headings need the chapter prefix and a hyphen, e.g. "@XYZ 3:14-18". The
                ' verse's own heading never gets here, because its block always replaces LigneLue
                ' or ends the scan.
                If InStr(LigneLue, or_marcverset) <> 0 And InStr(LigneLue, "-") <> 0 Then
                    LigneLue = Replace(LigneLue, "@", "")
                    ContenuLigneEnCours = Replace(OuLeLivreCommence, "@", "")
                    ' DecodeAbrev is run again on an empty LivreChiffre, and what it leaves there
                    ' replaces the heading book text in both strings. This way the range line and
                    ' the current verse reach the range check in the same form.
                    LivreChiffre = ""
                    DecodeAbrev(LivreEnFR, LivreChiffre)
                    LigneLue = Replace(LigneLue, LivreEnFR_Pourreplace, LivreChiffre)
                    ContenuLigneEnCours = Replace(ContenuLigneEnCours, LivreEnFR_Pourreplace, LivreChiffre)

                    'IN_Source = VersetEnvoye, In_Reference = VersetEnCours
                    frmMain.VerifSiMonVersetEstDansCeRange(LigneLue, ContenuLigneEnCours, or_Bible, VersetEstDansCeRange)

                    ' When the range does not cover the verse, scanning goes on, and a later
                    ' heading may still match.
                    If VersetEstDansCeRange = True Then
                        Do
                            LigneLue = LectureFichier.ReadLine
                            ' Exit Try skips the Catch, so reaching the next "@" heading or the
                            ' end of the file is the normal end of the whole scan, not an error.
                            If LigneLue Is Nothing OrElse InStr(LigneLue, "@") <> 0 Then Exit Try
                            LigneLue = Trim(LigneLue)
                            If LigneLue <> "" Then ContenuVerset = ContenuVerset & vbNewLine & LigneLue
                        Loop
                    End If

                End If

            Loop
        Catch ex As Exception
            ' After an error is logged, whatever was gathered so far is still formatted and saved.
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        LectureFichier.Close()

        If ContenuVerset <> "" Then
            lEntreActive = "x"

            ' A failure in these steps leaves the text as formatted up to that point, and it is
            ' still saved.
            Try
                ContenuVerset = Replace(ContenuVerset, "*", "")
                ContenuVerset = Replace(ContenuVerset, "]", "]<font color = 'black'>")
                ' This keeps the text before the first "@" less the two characters ahead of it (a
                ' vbNewLine). For "ab" & vbNewLine & "@x", the "@" is at 5 and Mid keeps "ab".
                If InStr(ContenuVerset, "@") <> 0 Then ContenuVerset = Mid(ContenuVerset, 1, InStr(ContenuVerset, "@") - 3)
                ' Every gathered line was prefixed with vbNewLine, so each line, the first
                ' included, gets a "<br>" ahead of it.
                ContenuVerset = Replace(ContenuVerset, vbNewLine, vbNewLine & "<br>")
                ' Text in parentheses is shown in blue, and the colour switches back to black just
                ' before each ")".
                ContenuVerset = Replace(ContenuVerset, "(", "(" & "<font color = 'blue'>")
                ContenuVerset = Replace(ContenuVerset, ")", "<font color = 'black'>" & ")")
                ContenuVerset = Trim(ContenuVerset)
                ContenuVerset = Replace(ContenuVerset, "_", " ")

            Catch ex As Exception

            End Try

        Else
            lEntreActive = ""
        End If

        Dim Emplacement As String = ""
        Try
            EmplacementDuFichier(744, Emplacement)

            Dim Entete As String = "<a name = 'MCL'><a href = '#menu'><img alt = 'Alexander MacLaren, Expositions Of Holy Scripture' src='" & Emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Alexander MacLaren, Expositions Of Holy Scripture</font><font face = 'Gentium' size = '3'></b> "
            ' lEntreActive is only a flag: "x" when text was gathered, empty otherwise.
            If lEntreActive = "" Then ContenuVerset = "<br>Aucune entrée."
            ContenuVerset = Entete & "<br><font face= 'Gentium' size = '3'>" & ContenuVerset & "</b><font color = 'black'>"

            Dim DestinationTxt As String = ""

            Try
                ' Any error thrown by Scripturize is ignored, so the section is saved either way.
                Scripturize(ContenuVerset)
            Catch ex As Exception

            End Try


            EmplacementDuFichier(743, DestinationTxt)
            EnregistreCeDocument(ContenuVerset, DestinationTxt)

        Catch ex As Exception
            ' Errors in building or saving the section are logged, and no section is written.
            BP_Log("frmReferences.Ajouter_MCL : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' This follows the same steps as Ajouter_MCL, but its headings are upper-case references
    ''' without "@". Entry lines are joined with spaces, and each heading is shown in blue bold
    ''' ahead of its text.
    ''' </summary>
    Private Sub Ajouter_WCA(passage As String)
        Dim EmplacementFichier As String = ""

        EmplacementDuFichier(739, EmplacementFichier)
        Dim LigneLue As String = ""
        Dim LivreEnFR As String = ""
        Dim LivreEnEN As String = ""
        Dim LivreChiffre As String = Mid(passage, 1, 3)
        DecodeAbrev(LivreEnFR, LivreChiffre)

        Dim LivreEnFR_Pourreplace As String = ""
        LivresFRtoEN(LivreEnFR, LivreChiffre)
        LivreEnFR_Pourreplace = LivreChiffre
        ' The trailing space in, e.g., book & " 3:1 " stops a lookup of 3:1 from matching a line
        ' that starts with the 3:16 heading.
        Dim OuLeLivreCommence As String = LivreChiffre.ToUpper & Mid(passage, 4, passage.Length) & " "
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        Dim or_marcverset As String = LivreChiffre.ToUpper & " " & passage & ":"
        Dim lEntreActive As String = ""
        Dim ContenuVerset As String = ""
        Dim EmplacementBibleCSV As String = ""
        EmplacementDuFichier(24, EmplacementBibleCSV)
        Dim or_LectureFichierBible As New StreamReader(EmplacementBibleCSV)
        Dim or_Bible As String = or_LectureFichierBible.ReadToEnd()
        or_LectureFichierBible.Close()
        Dim LectureFichier As New StreamReader(EmplacementFichier)

        Dim VersetEstDansCeRange As Boolean = False

        Dim ContenuLigneEnCours As String = ""
        Dim ligneReverse As String = ""

        Try
            Do While LectureFichier.Peek <> -1

                LigneLue = LectureFichier.ReadLine
                LigneLue = Trim(LigneLue)

                ' A prefix match is used because the heading line carries more text after the
                ' reference; that full line is kept in the output.
                If Strings.Left(LigneLue, OuLeLivreCommence.Length) = OuLeLivreCommence Then
                    ContenuVerset = ContenuVerset & "<font color = 'blue'><b>" & LigneLue
                    Do
                        LigneLue = LectureFichier.ReadLine
                        ' The next heading is any line holding both " --" and ":"; reaching it or
                        ' the end of the file ends the whole scan.
                        If LigneLue Is Nothing OrElse (InStr(LigneLue, " --") <> 0 And InStr(LigneLue, ":") <> 0) Then Exit Try
                        LigneLue = Trim(LigneLue)
                        If LigneLue <> "" Then ContenuVerset = ContenuVerset & " " & LigneLue
                    Loop
                End If

                ' Unlike the "@" files, no hyphen is required here, so any scanned line holding
                ' the upper-case chapter prefix goes to the range check.
                If InStr(LigneLue, or_marcverset) <> 0 Then
                    LigneLue = Replace(LigneLue, "@", "")
                    ContenuLigneEnCours = Replace(OuLeLivreCommence, "@", "")
                    LivreChiffre = ""
                    DecodeAbrev(LivreEnFR, LivreChiffre)
                    LigneLue = Replace(LigneLue, LivreEnFR_Pourreplace.ToUpper, LivreChiffre)
                    ContenuLigneEnCours = Replace(ContenuLigneEnCours, LivreEnFR_Pourreplace.ToUpper, LivreChiffre)

                    Try
                        ' This keeps the text before the last "--" by searching the reversed line.
                        ' For "XYZ 3:14-18 -- Title", the search finds "--" after "eltiT " and Mid
                        ' starts on its second "-". Reversing, trimming and dropping that "-" then
                        ' leaves "XYZ 3:14-18". LigneLue is reversed back so the full heading is
                        ' still shown.
                        LigneLue = StrReverse(LigneLue)
                        ligneReverse = Mid(LigneLue, InStr(LigneLue, "--") + 1, LigneLue.Length)
                        LigneLue = StrReverse(LigneLue)
                        ligneReverse = Trim(StrReverse(ligneReverse))
                        ligneReverse = Trim(Mid(ligneReverse, 1, ligneReverse.Length - 1))

                    Catch ex As Exception

                    End Try

                    'IN_Source = VersetEnvoye, In_Reference = VersetEnCours
                    frmMain.VerifSiMonVersetEstDansCeRange(ligneReverse, Trim(ContenuLigneEnCours), or_Bible, VersetEstDansCeRange)

                    ' On a match, the heading and the lines up to the next heading are added, and
                    ' the scan then ends.
                    If VersetEstDansCeRange = True Then
                        ContenuVerset = ContenuVerset & "<font color = 'blue'><b>" & LigneLue

                        Do
                            LigneLue = LectureFichier.ReadLine
                            If LigneLue Is Nothing OrElse (InStr(LigneLue, " --") <> 0 And InStr(LigneLue, ":") <> 0) Then Exit Try
                            LigneLue = Trim(LigneLue)
                            If LigneLue <> "" Then ContenuVerset = ContenuVerset & " " & LigneLue
                        Loop
                    End If

                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        LectureFichier.Close()

        If ContenuVerset <> "" Then
            lEntreActive = "x"

            Try
                ContenuVerset = Replace(ContenuVerset, "*", "")
                ContenuVerset = Replace(ContenuVerset, "]", "]<font color = 'black'>")
                ' In this file "@" can end up in the gathered text, because gathering stops on "
                ' --" lines rather than on "@".
                If InStr(ContenuVerset, "@") <> 0 Then ContenuVerset = Mid(ContenuVerset, 1, InStr(ContenuVerset, "@") - 3)
                ContenuVerset = Replace(ContenuVerset, vbNewLine, vbNewLine & "<br>")
                ContenuVerset = Replace(ContenuVerset, "(", "(" & "<font color = 'blue'>")
                ContenuVerset = Replace(ContenuVerset, ")", "<font color = 'black'>" & ")")
                ContenuVerset = Trim(ContenuVerset)
                ' The "</b>" closes the bold opened before the heading, so bold runs from the
                ' heading up to the PROBLEM label. Each label then gets a blank line and its own
                ' colour.
                ContenuVerset = Replace(ContenuVerset, "PROBLEM:", "</b>" & "<br><br>" & "<font color = 'red'>" & "PROBLEM:" & "<font color = 'black'>")
                ContenuVerset = Replace(ContenuVerset, "SOLUTION:", "<br>" & "<br>" & "<font color = 'green'>" & "SOLUTION:" & "<font color = 'black'>")
                ContenuVerset = Replace(ContenuVerset, "_", " ")
            Catch ex As Exception

            End Try

        Else
            lEntreActive = ""
        End If

        Dim Emplacement As String = ""
        Try
            EmplacementDuFichier(741, Emplacement)

            Dim Entete As String = "<a name = 'WCA'><a href = '#menu'><img alt = 'Geisler & Howe, When Critics Ask' src='" & Emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Geisler & Howe, When Critics Ask</font><font face = 'Gentium' size = '3'></b> "
            If lEntreActive = "" Then ContenuVerset = "<br>Aucune entrée."
            ContenuVerset = Entete & "<br><font face= 'Gentium' size = '3'>" & ContenuVerset & "</b><font color = 'black'>"

            Dim DestinationTxt As String = ""

            Try
                Scripturize(ContenuVerset)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(740, DestinationTxt)
            EnregistreCeDocument(ContenuVerset, DestinationTxt)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_WCA : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' This matches Ajouter_MCL with its own file, image and output numbers, except that an exact
    ''' heading's entry is always read up to the next "@" line. No bare-reference line cuts it
    ''' short.
    ''' </summary>
    Private Sub Ajouter_EBI(passage As String)
        Dim EmplacementFichier As String = ""

        EmplacementDuFichier(736, EmplacementFichier)
        Dim LigneLue As String = ""
        Dim LivreEnFR As String = ""
        Dim LivreEnEN As String = ""
        Dim LivreChiffre As String = Mid(passage, 1, 3)
        DecodeAbrev(LivreEnFR, LivreChiffre)

        Dim LivreEnFR_Pourreplace As String = ""
        LivresFRtoEN(LivreEnFR, LivreChiffre)
        LivreEnFR_Pourreplace = LivreChiffre
        Dim OuLeLivreCommence As String = "@" & LivreChiffre & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        Dim or_marcverset As String = "@" & LivreChiffre & " " & passage & ":"
        Dim lEntreActive As String = ""
        Dim ContenuVerset As String = ""
        Dim EmplacementBibleCSV As String = ""
        EmplacementDuFichier(24, EmplacementBibleCSV)
        Dim or_LectureFichierBible As New StreamReader(EmplacementBibleCSV)
        Dim or_Bible As String = or_LectureFichierBible.ReadToEnd()
        or_LectureFichierBible.Close()
        Dim LectureFichier As New StreamReader(EmplacementFichier)

        Dim VersetEstDansCeRange As Boolean = False

        Dim ContenuLigneEnCours As String = ""
        Try
            Do While LectureFichier.Peek <> -1

                LigneLue = LectureFichier.ReadLine
                LigneLue = Trim(LigneLue)

                If LigneLue = OuLeLivreCommence Then
                    Do
                        LigneLue = LectureFichier.ReadLine
                        ' Any line holding "@", or the end of the file, ends gathering and the
                        ' whole scan.
                        If LigneLue Is Nothing OrElse InStr(LigneLue, "@") <> 0 Then Exit Try
                        LigneLue = Trim(LigneLue)
                        If LigneLue <> "" Then ContenuVerset = ContenuVerset & vbNewLine & LigneLue
                    Loop
                End If

                ' Range headings need the chapter prefix and a hyphen; the scan goes on past
                ' ranges that do not cover the verse.
                If InStr(LigneLue, or_marcverset) <> 0 And InStr(LigneLue, "-") <> 0 Then
                    LigneLue = Replace(LigneLue, "@", "")
                    ContenuLigneEnCours = Replace(OuLeLivreCommence, "@", "")
                    LivreChiffre = ""
                    DecodeAbrev(LivreEnFR, LivreChiffre)
                    LigneLue = Replace(LigneLue, LivreEnFR_Pourreplace, LivreChiffre)
                    ContenuLigneEnCours = Replace(ContenuLigneEnCours, LivreEnFR_Pourreplace, LivreChiffre)

                    'IN_Source = VersetEnvoye, In_Reference = VersetEnCours
                    frmMain.VerifSiMonVersetEstDansCeRange(LigneLue, ContenuLigneEnCours, or_Bible, VersetEstDansCeRange)

                    If VersetEstDansCeRange = True Then
                        Do
                            LigneLue = LectureFichier.ReadLine
                            If LigneLue Is Nothing OrElse InStr(LigneLue, "@") <> 0 Then Exit Try
                            LigneLue = Trim(LigneLue)
                            If LigneLue <> "" Then ContenuVerset = ContenuVerset & vbNewLine & LigneLue
                        Loop
                    End If

                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        LectureFichier.Close()

        If ContenuVerset <> "" Then
            lEntreActive = "x"

            Try
                ContenuVerset = Replace(ContenuVerset, "*", "")
                ContenuVerset = Replace(ContenuVerset, "]", "]<font color = 'black'>")
                ' As in the other two methods, this cuts the text at the first "@" and drops the
                ' two characters before it.
                If InStr(ContenuVerset, "@") <> 0 Then ContenuVerset = Mid(ContenuVerset, 1, InStr(ContenuVerset, "@") - 3)
                ContenuVerset = Replace(ContenuVerset, vbNewLine, vbNewLine & "<br>")
                ContenuVerset = Replace(ContenuVerset, "(", "(" & "<font color = 'blue'>")
                ContenuVerset = Replace(ContenuVerset, ")", "<font color = 'black'>" & ")")
                ContenuVerset = Trim(ContenuVerset)
                ContenuVerset = Replace(ContenuVerset, "_", " ")
            Catch ex As Exception

            End Try

        Else
            lEntreActive = ""
        End If

        Dim Emplacement As String = ""
        Try
            EmplacementDuFichier(738, Emplacement)

            Dim Entete As String = "<a name = 'EBI'><a href = '#menu'><img alt = 'Exell, Biblical Illustrator (56 vol.)' src='" & Emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Exell, Biblical Illustrator (56 vol.)</font><font face = 'Gentium' size = '3'></b> "
            ' With nothing gathered, the saved section holds only the header and "Aucune entrée.".
            If lEntreActive = "" Then ContenuVerset = "<br>Aucune entrée."
            ContenuVerset = Entete & "<br><font face= 'Gentium' size = '3'>" & ContenuVerset & "</b><font color = 'black'>"

            Dim DestinationTxt As String = ""

            Try
                Scripturize(ContenuVerset)
            Catch ex As Exception

            End Try


            EmplacementDuFichier(737, DestinationTxt)
            EnregistreCeDocument(ContenuVerset, DestinationTxt)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_EBI: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

End Class
