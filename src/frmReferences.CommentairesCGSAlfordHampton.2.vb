' Builds commentary pages for one verse from plain-text commentary files whose sections start with
' "@" heading lines, and saves each page as an HTML document at a location looked up by number
' through fctNavigationGenerale.EmplacementDuFichier. Each method turns the passage into heading
' strings and scans its file line by line. It gathers the text under headings that match the
' verse, its chapter or a verse range that contains it, then marks brackets, parentheses and
' titles with font tags. Range headings are checked by frmMain.VerifSiMonVersetEstDansCeRange
' against the whole text read from location 24. The methods share no fields, and each runs the
' same steps in order: read, format, add a credits header, pass through Scripturize, save.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Cambridge Greek Testament page for the verse in passage. The page holds the verse
    ''' notes first, then the chapter notes, then the notes of every range heading in the same
    ''' chapter that contains the verse. passage is read as a three-character book abbreviation, a
    ''' space, then chapter:verse. Without a ":" the Mid calls below get a negative length and
    ''' throw.
    ''' </summary>
    Private Sub Ajouter_CGS2(ByVal passage As String)
        ' EmplacementDuFichier fills pString with the path for resource number 349, which is the
        ' commentary text scanned below.
        Dim pString As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(349), pString)

        Dim sr1 As New System.IO.StreamReader(pString)
        ' B1 starts as the first three characters of passage and is rewritten by the two calls
        ' below; FRen keeps the result for the replacements made in the range branch.
        Dim V1$ = "", strHTML$ = "", B1$ = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strHTML, B1)
        Dim FRen$ = ""
        fctNavigationGenerale.LivresFRtoEN(strHTML, B1)
        FRen = B1
        ' Worked example: with passage "Abc 3:16", Cu becomes "@" & B1 & " 3", CuG becomes "@" & B1 &
        ' " 3:16", and CUc becomes "@" & B1 & " 3:".
        Dim Cu$ = "@" & B1 & Mid(passage, 4, passage.Length)
        Cu = Mid(Cu, 1, InStr(Cu, ":") - 1)
        Dim Citation$ = ""
        Dim CuG$ = "@" & B1 & Mid(passage, 4, passage.Length)
        ' Cub starts equal to CuG as the exact verse heading to match. It is later overwritten
        ' with the HTML title, while CuG keeps the plain heading.
        Dim Cub$ = CuG
        ' These two steps reduce passage to the chapter number: "Abc 3:16" becomes "3:16", then
        ' "3".
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        ' CUc is the prefix shared by every heading in this chapter. The leading "@" keeps "@Abc
        ' 3:" from matching inside "@Abc 13:".
        Dim CUc$ = "@" & B1 & " " & passage & ":"
        Dim singleEntry_IsTrue$ = ""
        Dim singleEntry$ = ""
        Dim pathBP_Text$ = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(24), pathBP_Text)
        Dim srBP_Text As New System.IO.StreamReader(pathBP_Text)
        ' The whole text at location 24 is loaded once and passed to every range check below.
        Dim BP_Text As String = srBP_Text.ReadToEnd
        srBP_Text.Close()
        Dim EsclaveRangeExiste As Boolean = False
        Dim EsclaveVerse$ = "", single_info$ = ""
        ' Reprise means an inner loop stopped on an "@" line that is already in V1. The outer loop
        ' must test that line again instead of reading a new one, and the While condition keeps it
        ' looping even when Peek already reports the end.
        Dim Reprise As Boolean = False
        Try
            While sr1.Peek <> -1 Or Reprise
                If Not Reprise Then V1 = sr1.ReadLine
                Reprise = False
                V1 = Trim(V1)
                ' An exact match on the chapter heading adds every non-empty line up to the next
                ' "@" line to Citation, each one after a line break.
                If V1 = Cu Then
                    Do
                        V1 = sr1.ReadLine
                        If V1 Is Nothing Then Exit Do
                        ' An "@" line starts the next section, so it stays in V1 with Reprise set
                        ' and is then tested as a heading.
                        If InStr(V1, "@") <> 0 Then Reprise = True : Exit Do
                        V1 = Trim(V1)
                        If V1 <> "" Then
                            If V1 <> "" Then Citation &= vbCrLf & V1
                        End If
                    Loop
                ElseIf V1 = Cub Then
                    Do
                        V1 = sr1.ReadLine
                        If V1 Is Nothing Then Exit Do
                        ' Lines that repeat the verse heading are skipped. Because they contain
                        ' "@", they would otherwise end the section.
                        If InStr(V1, Cub) = 0 Then
                            If InStr(V1, "@") <> 0 Then Reprise = True : Exit Do
                            V1 = Trim(V1)
                            If V1 <> "" Then
                                ' A line with "]" gets a green bold opening, and every line gets
                                ' the closing tags. The "]" replacement further down ends the bold
                                ' right after the bracket.
                                If InStr(V1, "]") <> 0 Then V1 = "<b><font color = 'green'>" & V1
                                singleEntry &= vbCrLf & V1 & "</b><font color = 'black'>"
                            End If
                        End If
                    Loop
                ElseIf InStr(V1, CUc) <> 0 And InStr(V1, "-") <> 0 Then
                    V1 = Replace(V1, "@", "")
                    EsclaveVerse = Replace(CuG, "@", "")
                    ' B1 is cleared and refilled by DecodeAbrev, and FRen is replaced by that
                    ' value in both the range and the verse, so both strings go to the check in
                    ' the same form.
                    B1 = ""
                    fctNavigationGenerale.DecodeAbrev(strHTML, B1)
                    V1 = Replace(V1, FRen, B1)
                    EsclaveVerse = Replace(EsclaveVerse, FRen, B1)
                    ' The call sets EsclaveRangeExiste. When it is False, the range section is not
                    ' collected, and its lines pass through the outer loop, where only "@" lines
                    ' can match.
                    frmMain.VerifSiMonVersetEstDansCeRange(V1, EsclaveVerse, BP_Text, EsclaveRangeExiste)
                    If EsclaveRangeExiste Then
                        Do
                            V1 = sr1.ReadLine
                            If V1 Is Nothing Then Exit Do
                            If InStr(V1, "@") <> 0 Then Reprise = True : Exit Do
                            V1 = Trim(V1)
                            If V1 <> "" Then
                                If InStr(V1, "]") <> 0 Then V1 = "<b><font color = 'green'>" & V1
                                single_info &= vbCrLf & V1 & "</b><font color = 'black'>"
                            End If
                        Loop

                    End If
                End If
            End While
        Catch ex As Exception
            ' An error ends the scan, but the text gathered so far is still formatted and saved
            ' below.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        sr1.Close()
        ' The chapter block gets its own green title after two em dashes, made from Cu without its
        ' "@", such as "Abc 3".
        If Citation <> "" Then
            Cu = Mid(Cu, 2, (Cu.Length))
            Citation = "<b><br><font color = 'green'>&#8212;&#8212;" & Cu & "</b><br><font color = 'black'>" & Citation
        End If
        If singleEntry <> "" Then
            ' The verse title takes CuG from its second character, which drops the "@". Cub.Length
            ' still equals CuG's length here, so nothing else is cut.
            Cub = "<b><font color = 'green'>&#8212;&#8212;" & Mid(CuG, 2, (Cub.Length)) & "<font color = 'black'></b>"
            singleEntry = Cub & singleEntry
            ' Chapter notes follow the verse notes under their heading, or stand alone.
            If Citation <> "" Then singleEntry &= "<br>" & Citation
        Else
            singleEntry = Citation
        End If
        ' Range notes always come last, either after the verse and chapter notes or on their own.
        singleEntry &= single_info
        If singleEntry <> "" Then
            singleEntry_IsTrue = "x"
            Try
                singleEntry = Replace(singleEntry, "*", "")
                singleEntry = Replace(singleEntry, "]", "]</b><font color = 'black'>")
                ' This keeps only the text before the first remaining "@", minus the two
                ' characters just in front of it, such as the preceding line break. If "@" is the
                ' second character, Mid gets a negative length and throws, and the empty Catch
                ' keeps the string as changed up to that point.
                If InStr(singleEntry, "@") <> 0 Then singleEntry = Mid(singleEntry, 1, InStr(singleEntry, "@") - 3)
                ' Each line break gains a "<br>", so the gathered lines stay on separate lines in
                ' the HTML.
                singleEntry = Replace(singleEntry, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is shown in blue, and the next line restores black at
                ' the closing parenthesis.
                singleEntry = Replace(singleEntry, "(", "(<font color = 'blue'>")
                singleEntry = Replace(singleEntry, ")", "<font color = 'black'>)")
                singleEntry = Trim(singleEntry)
                singleEntry = Replace(singleEntry, "_", " ")
            Catch ex As Exception

            End Try
        Else
            singleEntry_IsTrue = ""
        End If
        Dim creditsLink As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(351), creditsLink)
            Dim enteteCredits As String = "<a name = 'CGTSC'><a href = '#menu'><img alt = 'Cambridge Greek Testament for" _
                & " Schools and Colleges (21 vols)' src='" & creditsLink & "' width='38' height='57' border = '0' /></a>" _
                & "<b><font size = '4'>  Cambridge Greek Testament for Schools and Colleges (21 vols)</font>" _
                & "<font face = 'Gentium' size = '3'></b> "
            ' When nothing was found, the page still gets the header, followed by "Aucune
            ' entrée.".
            If singleEntry_IsTrue = "" Then singleEntry = "<br>Aucune entrée."
            singleEntry = enteteCredits & "<br><font face= 'Gentium' size = '3'>" & singleEntry & "</b><font color = 'black'>"
            Dim pathCred As String = ""
            Try
                ' Scripturize receives the finished page. A failure there is ignored, so the page
                ' is still saved.
                Scripturize(singleEntry)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(350), pathCred)
            ' The page is written to the path for resource 350. Errors in the header or save steps
            ' are logged with the method name.
            fctNavigationGenerale.EnregistreCeDocument(singleEntry, pathCred)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_CGS2 : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same scan and formatting as Ajouter_CGS2 for the Alford text. Only the resources
    ''' differ: the text comes from 723, the header image from 345, and the page is saved to 344.
    ''' </summary>
    Private Sub Ajouter_Alford2(ByVal passage As String)
        Dim pString As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(723), pString)

        Dim sr1 As New System.IO.StreamReader(pString)
        Dim V1$ = "", strHTML$ = "", B1$ = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strHTML, B1)
        Dim FRen$ = ""
        fctNavigationGenerale.LivresFRtoEN(strHTML, B1)
        FRen = B1
        Dim Cu$ = "@" & B1 & Mid(passage, 4, passage.Length)
        Cu = Mid(Cu, 1, InStr(Cu, ":") - 1)
        Dim Citation$ = ""
        Dim CuG$ = "@" & B1 & Mid(passage, 4, passage.Length)
        Dim Cub$ = CuG
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim CUc$ = "@" & B1 & " " & passage & ":"
        Dim singleEntry_IsTrue$ = ""
        Dim singleEntry$ = ""
        Dim pathBP_Text$ = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(24), pathBP_Text)
        Dim srBP_Text As New System.IO.StreamReader(pathBP_Text)
        Dim BP_Text As String = srBP_Text.ReadToEnd
        srBP_Text.Close()
        Dim EsclaveRangeExiste As Boolean = False
        Dim EsclaveVerse$ = "", single_info$ = ""
        Dim Reprise As Boolean = False
        Try
            ' As in Ajouter_CGS2, Reprise keeps the loop going to re-test a heading line that an
            ' inner loop stopped on.
            While sr1.Peek <> -1 Or Reprise
                If Not Reprise Then V1 = sr1.ReadLine
                Reprise = False
                V1 = Trim(V1)
                If V1 = Cu Then
                    Do
                        V1 = sr1.ReadLine
                        If V1 Is Nothing Then Exit Do
                        If InStr(V1, "@") <> 0 Then Reprise = True : Exit Do
                        V1 = Trim(V1)
                        If V1 <> "" Then
                            If V1 <> "" Then Citation &= vbCrLf & V1
                        End If
                    Loop
                ElseIf V1 = Cub Then
                    Do
                        V1 = sr1.ReadLine
                        If V1 Is Nothing Then Exit Do
                        If InStr(V1, Cub) = 0 Then
                            If InStr(V1, "@") <> 0 Then Reprise = True : Exit Do
                            V1 = Trim(V1)
                            If V1 <> "" Then
                                If InStr(V1, "]") <> 0 Then V1 = "<b><font color = 'green'>" & V1
                                singleEntry &= vbCrLf & V1 & "</b><font color = 'black'>"
                            End If
                        End If
                    Loop
                ElseIf InStr(V1, CUc) <> 0 And InStr(V1, "-") <> 0 Then
                    V1 = Replace(V1, "@", "")
                    EsclaveVerse = Replace(CuG, "@", "")
                    B1 = ""
                    fctNavigationGenerale.DecodeAbrev(strHTML, B1)
                    V1 = Replace(V1, FRen, B1)
                    EsclaveVerse = Replace(EsclaveVerse, FRen, B1)
                    frmMain.VerifSiMonVersetEstDansCeRange(V1, EsclaveVerse, BP_Text, EsclaveRangeExiste)
                    If EsclaveRangeExiste Then
                        Do
                            V1 = sr1.ReadLine
                            If V1 Is Nothing Then Exit Do
                            If InStr(V1, "@") <> 0 Then Reprise = True : Exit Do
                            V1 = Trim(V1)
                            If V1 <> "" Then
                                If InStr(V1, "]") <> 0 Then V1 = "<b><font color = 'green'>" & V1
                                single_info &= vbCrLf & V1 & "</b><font color = 'black'>"
                            End If
                        Loop

                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        sr1.Close()
        If Citation <> "" Then
            Cu = Mid(Cu, 2, (Cu.Length))
            Citation = "<b><br><font color = 'green'>&#8212;&#8212;" & Cu & "</b><br><font color = 'black'>" & Citation
        End If
        If singleEntry <> "" Then
            Cub = "<b><font color = 'green'>&#8212;&#8212;" & Mid(CuG, 2, (Cub.Length)) & "<font color = 'black'></b>"
            singleEntry = Cub & singleEntry
            If Citation <> "" Then singleEntry &= "<br>" & Citation
        Else
            singleEntry = Citation
        End If
        singleEntry &= single_info
        If singleEntry <> "" Then
            singleEntry_IsTrue = "x"
            Try
                singleEntry = Replace(singleEntry, "*", "")
                singleEntry = Replace(singleEntry, "]", "]</b><font color = 'black'>")
                ' Like the other methods, this cuts the text before a leftover "@" together with
                ' the two characters preceding it, and the empty Catch absorbs a negative length.
                If InStr(singleEntry, "@") <> 0 Then singleEntry = Mid(singleEntry, 1, InStr(singleEntry, "@") - 3)
                singleEntry = Replace(singleEntry, vbCrLf, vbCrLf & "<br>")
                singleEntry = Replace(singleEntry, "(", "(<font color = 'blue'>")
                singleEntry = Replace(singleEntry, ")", "<font color = 'black'>)")
                singleEntry = Trim(singleEntry)
                singleEntry = Replace(singleEntry, "_", " ")
            Catch ex As Exception

            End Try
        Else
            singleEntry_IsTrue = ""
        End If
        Dim creditsLink As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(345), creditsLink)
            Dim enteteCredits As String = "<a name = 'ALF'><a href = '#menu'><img alt = 'Alford, The Greek Testament'" _
                & " src='" & creditsLink & "' width='38' height='57' border = '0' /></a>" _
                & "<b><font size = '4'>  Alford, The Greek Testament</font>" _
                & "<font face = 'Gentium' size = '3'></b> "
            If singleEntry_IsTrue = "" Then singleEntry = "<br>Aucune entrée."
            singleEntry = enteteCredits & "<br><font face= 'Gentium' size = '3'>" & singleEntry & "</b><font color = 'black'>"
            Dim pathCred As String = ""
            Try
                Scripturize(singleEntry)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(344), pathCred)
            fctNavigationGenerale.EnregistreCeDocument(singleEntry, pathCred)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Alford2 : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the Hampton page from text 717, with its header image from 719, and saves it to 718.
    ''' It has no chapter block: verse notes and the notes of matching ranges go into the single
    ''' string single_info in file order.
    ''' </summary>
    Private Sub Ajouter_Hampton(ByVal passage As String)
        Dim pString As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(717), pString)

        Dim sr1 As New System.IO.StreamReader(pString)
        Dim V1$ = "", strHTML$ = "", B1$ = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strHTML, B1)
        Dim FRen$ = ""
        fctNavigationGenerale.LivresFRtoEN(strHTML, B1)
        FRen = B1
        ' Cu here is the full verse heading, such as "@" & B1 & " 3:16", and is not cut at the
        ' ":".
        Dim Cu$ = "@" & B1 & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim CUc$ = "@" & B1 & " " & passage & ":"
        Dim singleEntry_IsTrue$ = ""
        Dim single_info$ = ""
        Dim pathBP_Text$ = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(24), pathBP_Text)
        Dim srBP_Text As New System.IO.StreamReader(pathBP_Text)
        Dim BP_Text As String = srBP_Text.ReadToEnd
        srBP_Text.Close()
        Dim EsclaveRangeExiste As Boolean = False
        Dim EsclaveVerse$ = ""
        Try
            While sr1.Peek <> -1
                V1 = sr1.ReadLine
' The GoTo jumps below come back here, so a heading line read inside a section is tested without
' reading a new line.
VerifierEntete:
                V1 = Trim(V1)
                If V1 = Cu Then
                    Do
                        V1 = sr1.ReadLine
                        ' The next "@" line goes back to the heading tests, so later range
                        ' headings are still examined.
                        If V1 Is Nothing Then Exit While
                        If InStr(V1, "@") <> 0 Then GoTo VerifierEntete
                        ' A non-empty line that ends in a digit and contains ":", such as "3:17",
                        ' ends the verse section even without an "@". That line then falls through
                        ' to the range test below. For a blank line, Right gives "" and
                        ' IsNumeric("") is False, so blank lines never stop the section.
                        If IsNumeric(Strings.Right(V1, 1)) And InStr(V1, ":") <> 0 And V1 <> "" Then Exit Do
                        V1 = Trim(V1)
                        If V1 <> "" Then single_info &= vbCrLf & V1
                    Loop
                End If
                ' This is not an ElseIf, so a line that arrives through GoTo or through the Exit
                ' Do above is also tested here.
                If InStr(V1, CUc) <> 0 And InStr(V1, "-") <> 0 Then
                    V1 = Replace(V1, "@", "")
                    EsclaveVerse = Replace(Cu, "@", "")
                    B1 = ""
                    fctNavigationGenerale.DecodeAbrev(strHTML, B1)
                    V1 = Replace(V1, FRen, B1)
                    EsclaveVerse = Replace(EsclaveVerse, FRen, B1)
                    frmMain.VerifSiMonVersetEstDansCeRange(V1, EsclaveVerse, BP_Text, EsclaveRangeExiste)
                    If EsclaveRangeExiste Then
                        Do
                            V1 = sr1.ReadLine
                            ' Reaching the end of the file leaves the While entirely, and the
                            ' notes gathered so far are still used.
                            If V1 Is Nothing Then Exit While
                            If InStr(V1, "@") <> 0 Then GoTo VerifierEntete
                            V1 = Trim(V1)
                            If V1 <> "" Then single_info &= vbCrLf & V1
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        sr1.Close()
        If single_info <> "" Then
            singleEntry_IsTrue = "x"
            Try
                single_info = Replace(single_info, "*", "")
                ' Unlike the other two methods, this adds no "</b>" after "]", because no line
                ' here was given a bold opening.
                single_info = Replace(single_info, "]", "]<font color = 'black'>")
                ' This applies the same cut before a leftover "@" as the other methods, including
                ' the throw when "@" is the second character.
                If InStr(single_info, "@") <> 0 Then single_info = Mid(single_info, 1, InStr(single_info, "@") - 3)
                single_info = Replace(single_info, vbCrLf, vbCrLf & "<br>")
                single_info = Replace(single_info, "(", "(<font color = 'blue'>")
                single_info = Replace(single_info, ")", "<font color = 'black'>)")
                single_info = Trim(single_info)
                single_info = Replace(single_info, "_", " ")
            Catch ex As Exception

            End Try
        Else
            singleEntry_IsTrue = ""
        End If
        Dim creditsLink As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(719), creditsLink)
            Dim enteteCredits As String = "<a name = 'HPT'><a href = '#menu'><img alt = 'Hampton, Commentaries'" _
                & " src='" & creditsLink & "' width='38' height='57' border = '0' /></a>" _
                & "<b><font size = '4'>  Hampton, Commentaries</font>" _
                & "<font face = 'Gentium' size = '3'></b> "
            ' An empty result still produces a page with the Hampton header and "Aucune entrée.".
            If singleEntry_IsTrue = "" Then single_info = "<br>Aucune entrée."
            single_info = enteteCredits & "<br><font face= 'Gentium' size = '3'>" & single_info & "</b><font color = 'black'>"
            Dim pathCred As String = ""
            Try
                ' Errors from Scripturize are ignored, so the page is saved even if that step
                ' fails.
                Scripturize(single_info)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(718), pathCred)
            ' The page is saved to the path for resource 718. Errors in the header or save steps
            ' are logged under this method's name.
            fctNavigationGenerale.EnregistreCeDocument(single_info, pathCred)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Hampton: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


End Class
