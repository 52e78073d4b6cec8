' Builds three HTML commentary sections for one verse reference, each from its own text file, and
' saves each section to its own output file. Each method splits the reference into a book name, an
' exact verse header and a chapter prefix. It then reads the whole book list file and scans its
' commentary file line by line. It looks for either the exact verse header, whose introduction it
' gathers, or a ranged header in the same chapter that VerifSiMonVersetEstDansCeRange accepts,
' whose block it gathers. The gathered lines get font colour tags and <br> breaks, are placed
' under a titled image header, pass through Scripturize_Threading and are written by
' EnregistreCeDocument. The methods keep all their state in locals, and file locations come from
' EmplacementDuFichier by number.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects mot to start with a three-character book abbreviation, followed by a space and then
    ''' chapter:verse, as in "Gen 3:5".
    ''' </summary>
    Private Sub Ajouter_CMC_Threading(ByVal mot As String)
        Dim EMP As String = "" : fctNavigationGenerale.EmplacementDuFichier(CStr(687), EMP)
        Dim str_TEMP As String = ""
        Dim str_TEMP2 As String = ""
        Dim str_TEMPLIV As String = Mid(mot, 1, 3) : fctNavigationGenerale.DecodeAbrev(str_TEMP2, str_TEMPLIV)
        'on passe le livre en anglais
        Dim str_TEMPLIV_EN As String = ""
        fctNavigationGenerale.LivresFRtoEN(str_TEMP2, str_TEMPLIV) : str_TEMPLIV_EN = str_TEMPLIV
        ' str_LIVRE is the exact header of the verse. Mid(mot, 4) keeps the space after the
        ' abbreviation, so "Gen 3:5" with the converted name written B gives "@B 3:5".
        Dim str_LIVRE As String = "@" & str_TEMPLIV & Mid(mot, 4, mot.Length)
        Dim str_CHAPITRE As String
        ' Keeps the text between the first space and the first colon, so "Gen 3:5" gives "3" and
        ' str_CHAPITRE becomes "@B 3:". The leading "@" stops "@B 13:1-4" from matching. With no
        ' colon the length passed to Mid is -1, and Mid throws before any Try is entered.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length) : mot = Mid(mot, 1, InStr(mot, ":") - 1)
        str_CHAPITRE = "@" & str_TEMPLIV & " " & mot & ":"


        Dim str_RESULTAT As String = ""
        Dim strEMP As String = "" : fctNavigationGenerale.EmplacementDuFichier(CStr(24), strEMP)
        ' The whole book list is read into memory and is only handed on to
        ' VerifSiMonVersetEstDansCeRange.
        Dim srLivres As New System.IO.StreamReader(strEMP)
        Dim LivresDeLaBible As String = srLivres.ReadToEnd
        srLivres.Close()
        ' Opened outside the Try. Every Exit Try jumps straight to sr.Close below, so the reader
        ' is closed whether the scan gathers a block, reaches the end of the file or fails.
        Dim sr As New System.IO.StreamReader(EMP)

        Dim bool_TraitementRange As Boolean = False
        Dim str_DebutRange As String = ""

        Try

            ' Lines are trimmed before comparison, so spaces around a header do not prevent a
            ' match.
            Do While sr.Peek <> -1
                str_TEMP = sr.ReadLine
                str_TEMP = Trim(str_TEMP)

                If str_TEMP = str_LIVRE Then
                    'On est ici que si on a trouvé le livre/chapitre du mot clet
                    'On va scanner jusqu'à la fin du livre pour récupérer
                    'l'introduction
                    Do
                        str_TEMP = sr.ReadLine
                        If str_TEMP Is Nothing OrElse InStr(str_TEMP, "@") <> 0 Then Exit Try
                        ' A line whose last non-space character is a digit and which holds ":"
                        ' counts as a verse line that ends the introduction, e.g. "see 3:5". That
                        ' line is not appended, and Exit Do resumes the outer scan with what was
                        ' gathered so far.
                        If IsNumeric(Microsoft.VisualBasic.Right(str_TEMP.TrimEnd(), 1)) And InStr(str_TEMP, ":") <> 0 And str_TEMP <> "" Then Exit Do
                        str_TEMP = Trim(str_TEMP)
                        If str_TEMP <> "" Then
                            'On cherche les RC dans le document
                            'pour y mettre le hyperlien.
                            If InStr(str_TEMP, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(str_TEMP, 1)) Then
                                str_TEMP = "<font color = 'green'>" & str_TEMP & "<font color = 'black'>"
                            End If
                            ' Each kept line is prefixed with vbNewLine, so the result begins with
                            ' a line break that later gets its own <br>.
                            str_RESULTAT = str_RESULTAT & vbNewLine & str_TEMP
                        End If
                    Loop
                End If

                ' The verse line that ended an introduction also reaches this test. It has no "@",
                ' so it cannot contain str_CHAPITRE, and the scan simply moves on. A ranged header
                ' such as "@B 3:1-7" passes both tests.
                If InStr(str_TEMP, str_CHAPITRE) <> 0 And InStr(str_TEMP, "-") <> 0 Then
                    str_TEMP = Replace(str_TEMP, "@", "")

                    ' str_DebutRange is the requested verse itself, "B 3:5" in the example, not
                    ' the start of the range.
                    str_DebutRange = Replace(str_LIVRE, "@", "")
                    str_TEMPLIV = ""
                    ' str_TEMPLIV is cleared and filled again by DecodeAbrev from str_TEMP2. That
                    ' name then replaces the converted one in both the header and the verse, so
                    ' VerifSiMonVersetEstDansCeRange receives both strings with the same book
                    ' name.
                    fctNavigationGenerale.DecodeAbrev(str_TEMP2, str_TEMPLIV)
                    str_TEMP = Replace(str_TEMP, str_TEMPLIV_EN, str_TEMPLIV)
                    str_DebutRange = Replace(str_DebutRange, str_TEMPLIV_EN, str_TEMPLIV)
                    ' The flag this call leaves in bool_TraitementRange alone decides whether the
                    ' following block is gathered.
                    VerifSiMonVersetEstDansCeRange(str_TEMP, str_DebutRange, LivresDeLaBible, bool_TraitementRange)
                    If bool_TraitementRange = True Then
                        ' This loop has no Exit Do. It ends only through Exit Try at the next "@"
                        ' line or at the end of the file, so at most one range block is collected.
                        Do
                            str_TEMP = sr.ReadLine
                            If str_TEMP Is Nothing OrElse InStr(str_TEMP, "@") <> 0 Then Exit Try
                            str_TEMP = Trim(str_TEMP)
                            If str_TEMP <> "" Then
                                'On cherche les RC dans le document
                                'pour y mettre le hyperlien.
                                If InStr(str_TEMP, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(str_TEMP, 1)) Then
                                    str_TEMP = "<font color = 'green'>" & str_TEMP & "<font color = 'black'>"
                                End If
                                str_RESULTAT = str_RESULTAT & vbNewLine & str_TEMP
                            End If
                        Loop
                    End If
                End If
            Loop

        Catch ex As Exception
            ' An exception while reading is logged, and the lines gathered up to that point are
            ' still formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)

        End Try

        sr.Close()

        Dim str_ENTREE As String

        ' Formatting runs only when something was gathered. An exception part way through is
        ' ignored and leaves str_RESULTAT as far as it got.
        If str_RESULTAT <> "" Then
            str_ENTREE = "x"
            Try
                ' Asterisks are dropped. Text after "(" turns blue, and each ")" or "]" switches
                ' the colour back to black.
                str_RESULTAT = Replace(str_RESULTAT, "*", "")
                str_RESULTAT = Replace(str_RESULTAT, "]", "]" & "<font color = 'black'>")
                If InStr(str_RESULTAT, "@") <> 0 Then str_RESULTAT = Mid(str_RESULTAT, 1, InStr(str_RESULTAT, "@") - 3)
                ' Every line break gains a <br> so the HTML keeps the line layout of the source
                ' file.
                str_RESULTAT = Replace(str_RESULTAT, vbNewLine, vbNewLine & "<br>")
                str_RESULTAT = Replace(str_RESULTAT, "(", "(<font color = 'blue'>")
                str_RESULTAT = Replace(str_RESULTAT, ")", "<font color = 'black'>)")
                str_RESULTAT = Trim(str_RESULTAT)
                str_RESULTAT = Replace(str_RESULTAT, "_", " ")

            Catch ex As Exception
            End Try

        Else
            str_ENTREE = ""
        End If

        Dim strImage As String = ""

        Try
            ' Location 689 gives this section's image. Locations 687 and 688 are its input and
            ' output, and 24 is the book list.
            fctNavigationGenerale.EmplacementDuFichier(CStr(689), strImage)

            ' The anchor name lets the page menu jump to this section, and the image links back to
            ' '#menu'.
            Dim str_texte As String = "<a name = 'CMC'><a href = '#menu'><img alt = 'Morgan, Commentary on Matthew, Mark, John, Acts, and Romans' src='" & strImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Morgan, Commentary on Matthew, Mark, John, Acts, and Romans</font><font face = 'Gentium' size = '3'></b> "

            ' str_ENTREE only records whether anything was gathered. An empty result becomes the
            ' "Aucune entrée." line under the same header.
            If str_ENTREE = "" Then str_RESULTAT = "<br>Aucune entrée."
            str_RESULTAT = str_texte & "<br><font face= 'Gentium' size = '3'>" & str_RESULTAT & "</b><font color = 'black'>"

            Dim str_ENREG As String = ""

            Try
                ' An exception from Scripturize_Threading is ignored, so the section is still
                ' saved as built.
                Scripturize_Threading(str_RESULTAT)

            Catch ex As Exception
            End Try

            ' Any exception from the location lookup or the save is logged with the method name.
            fctNavigationGenerale.EmplacementDuFichier(CStr(688), str_ENREG) : fctNavigationGenerale.EnregistreCeDocument(str_RESULTAT, str_ENREG)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_CMC_Threading : " & ex.Message & vbNewLine & ex.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_CMC_Threading, using location 684 for input, 686 for the image and 685
    ''' for output, with the anchor 'GAB'.
    ''' </summary>
    Private Sub Ajouter_Gaebelein_Threading(ByVal mot As String)
        Dim EMP As String = "" : fctNavigationGenerale.EmplacementDuFichier(CStr(684), EMP)
        Dim str_TEMP As String = ""
        Dim str_TEMP2 As String = ""
        Dim str_TEMPLIV As String = Mid(mot, 1, 3) : fctNavigationGenerale.DecodeAbrev(str_TEMP2, str_TEMPLIV)
        'on passe le livre en anglais
        Dim str_TEMPLIV_EN As String = ""
        fctNavigationGenerale.LivresFRtoEN(str_TEMP2, str_TEMPLIV) : str_TEMPLIV_EN = str_TEMPLIV
        Dim str_LIVRE As String = "@" & str_TEMPLIV & Mid(mot, 4, mot.Length)
        Dim str_CHAPITRE As String
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length) : mot = Mid(mot, 1, InStr(mot, ":") - 1)
        str_CHAPITRE = "@" & str_TEMPLIV & " " & mot & ":"


        Dim str_RESULTAT As String = ""
        Dim strEMP As String = "" : fctNavigationGenerale.EmplacementDuFichier(CStr(24), strEMP)
        Dim srLivres As New System.IO.StreamReader(strEMP)
        Dim LivresDeLaBible As String = srLivres.ReadToEnd
        srLivres.Close()
        Dim sr As New System.IO.StreamReader(EMP)

        Dim bool_TraitementRange As Boolean = False
        Dim str_DebutRange As String = ""


        Try
            Do While sr.Peek <> -1
                str_TEMP = sr.ReadLine
                str_TEMP = Trim(str_TEMP)

                If str_TEMP = str_LIVRE Then
                    'On est ici que si on a trouvé le livre/chapitre du mot clet
                    'On va scanner jusqu'à la fin du livre pour récupérer
                    'l'introduction
                    Do
                        str_TEMP = sr.ReadLine
                        If str_TEMP Is Nothing OrElse InStr(str_TEMP, "@") <> 0 Then Exit Try
                        ' Unlike the CMC version, the digit test looks at the untrimmed line. A
                        ' verse line with trailing spaces therefore does not end the introduction
                        ' and is gathered like any other line.
                        If IsNumeric(Microsoft.VisualBasic.Right(str_TEMP, 1)) And InStr(str_TEMP, ":") <> 0 And str_TEMP <> "" Then Exit Do
                        str_TEMP = Trim(str_TEMP)
                        If str_TEMP <> "" Then
                            'On cherche les RC dans le document
                            'pour y mettre le hyperlien.
                            If InStr(str_TEMP, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(str_TEMP, 1)) Then
                                str_TEMP = "<font color = 'green'>" & str_TEMP & "<font color = 'black'>"
                            End If
                            str_RESULTAT = str_RESULTAT & vbNewLine & str_TEMP
                        End If
                    Loop
                End If

                ' The untrimmed verse line left by Exit Do also reaches this test, and it fails
                ' because it has no "@".
                If InStr(str_TEMP, str_CHAPITRE) <> 0 And InStr(str_TEMP, "-") <> 0 Then
                    str_TEMP = Replace(str_TEMP, "@", "")

                    str_DebutRange = Replace(str_LIVRE, "@", "")
                    str_TEMPLIV = ""
                    fctNavigationGenerale.DecodeAbrev(str_TEMP2, str_TEMPLIV)
                    str_TEMP = Replace(str_TEMP, str_TEMPLIV_EN, str_TEMPLIV)
                    str_DebutRange = Replace(str_DebutRange, str_TEMPLIV_EN, str_TEMPLIV)
                    ' Same range decision as in the CMC section, against the same book list text.
                    VerifSiMonVersetEstDansCeRange(str_TEMP, str_DebutRange, LivresDeLaBible, bool_TraitementRange)
                    If bool_TraitementRange = True Then
                        ' Ends only through Exit Try at the next "@" line or at the end of the
                        ' file, so at most one range block is collected.
                        Do
                            str_TEMP = sr.ReadLine
                            If str_TEMP Is Nothing OrElse InStr(str_TEMP, "@") <> 0 Then Exit Try
                            str_TEMP = Trim(str_TEMP)
                            If str_TEMP <> "" Then
                                'On cherche les RC dans le document
                                'pour y mettre le hyperlien.
                                If InStr(str_TEMP, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(str_TEMP, 1)) Then
                                    str_TEMP = "<font color = 'green'>" & str_TEMP & "<font color = 'black'>"
                                End If
                                str_RESULTAT = str_RESULTAT & vbNewLine & str_TEMP
                            End If
                        Loop
                    End If
                End If
            Loop

        Catch ex As Exception
            ' The lines gathered before a read exception are kept and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)

        End Try

        sr.Close()

        Dim str_ENTREE As String

        ' Same formatting sequence as the CMC section, so underscores are only replaced after the
        ' green test has run.
        If str_RESULTAT <> "" Then
            str_ENTREE = "x"
            Try
                str_RESULTAT = Replace(str_RESULTAT, "*", "")
                str_RESULTAT = Replace(str_RESULTAT, "]", "]" & "<font color = 'black'>")
                If InStr(str_RESULTAT, "@") <> 0 Then str_RESULTAT = Mid(str_RESULTAT, 1, InStr(str_RESULTAT, "@") - 3)
                str_RESULTAT = Replace(str_RESULTAT, vbNewLine, vbNewLine & "<br>")
                str_RESULTAT = Replace(str_RESULTAT, "(", "(<font color = 'blue'>")
                str_RESULTAT = Replace(str_RESULTAT, ")", "<font color = 'black'>)")
                str_RESULTAT = Trim(str_RESULTAT)
                str_RESULTAT = Replace(str_RESULTAT, "_", " ")

            Catch ex As Exception
            End Try

        Else
            str_ENTREE = ""
        End If

        Dim strImage As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(686), strImage)

            Dim str_texte = "<a name = 'GAB'><a href = '#menu'><img alt = 'Gaebelein, The Annotated Bible (9 vol.)' src='" & strImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Gaebelein, The Annotated Bible (9 vol.)</font><font face = 'Gentium' size = '3'></b> "

            ' With nothing gathered, the Gaebelein header still appears, followed by "Aucune
            ' entrée.".
            If str_ENTREE = "" Then str_RESULTAT = "<br>Aucune entrée."
            str_RESULTAT = str_texte & "<br><font face= 'Gentium' size = '3'>" & str_RESULTAT & "</b><font color = 'black'>"

            Dim str_ENREG As String = ""

            Try
                ' Exceptions from Scripturize_Threading are swallowed so that saving to location
                ' 685 still happens.
                Scripturize_Threading(str_RESULTAT)

            Catch ex As Exception
            End Try

            ' The output location comes from lookup 685, separate from input 684 and image 686.
            fctNavigationGenerale.EmplacementDuFichier(CStr(685), str_ENREG) : fctNavigationGenerale.EnregistreCeDocument(str_RESULTAT, str_ENREG)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Gaebelein_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow using location 690 for input, 692 for the image and 691 for output, with the
    ''' anchor 'SCO'. Here the introduction is not cut at verse lines and no line is coloured green,
    ''' although underscores still become spaces.
    ''' </summary>
    Private Sub Ajouter_Scofield_Threading(ByVal mot As String)

        Dim EMP As String = "" : fctNavigationGenerale.EmplacementDuFichier(CStr(690), EMP)
        Dim str_TEMP As String = ""
        Dim str_TEMP2 As String = ""
        Dim str_TEMPLIV As String = Mid(mot, 1, 3) : fctNavigationGenerale.DecodeAbrev(str_TEMP2, str_TEMPLIV)
        'on passe le livre en anglais
        Dim str_TEMPLIV_EN As String = ""
        fctNavigationGenerale.LivresFRtoEN(str_TEMP2, str_TEMPLIV) : str_TEMPLIV_EN = str_TEMPLIV
        Dim str_LIVRE As String = "@" & str_TEMPLIV & Mid(mot, 4, mot.Length)
        Dim str_CHAPITRE As String
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length) : mot = Mid(mot, 1, InStr(mot, ":") - 1)
        str_CHAPITRE = "@" & str_TEMPLIV & " " & mot & ":"


        Dim str_RESULTAT As String = ""
        Dim strEMP As String = "" : fctNavigationGenerale.EmplacementDuFichier(CStr(24), strEMP)
        Dim srLivres As New System.IO.StreamReader(strEMP)
        Dim LivresDeLaBible As String = srLivres.ReadToEnd
        srLivres.Close()
        Dim sr As New System.IO.StreamReader(EMP)

        Dim bool_TraitementRange As Boolean = False
        Dim str_DebutRange As String = ""

        Try

            Do While sr.Peek <> -1
                str_TEMP = sr.ReadLine
                str_TEMP = Trim(str_TEMP)

                If str_TEMP = str_LIVRE Then
                    'On est ici que si on a trouvé le livre/chapitre du mot clet
                    'On va scanner jusqu'à la fin du livre pour récupérer
                    'l'introduction
                    Do
                        ' With no verse-line Exit Do, the introduction runs until the next "@"
                        ' line or the end of the file, and Exit Try. Once the exact header
                        ' matches, the range test is never reached.
                        str_TEMP = sr.ReadLine
                        If str_TEMP Is Nothing OrElse InStr(str_TEMP, "@") <> 0 Then Exit Try
                        str_TEMP = Trim(str_TEMP)
                        If str_TEMP <> "" Then
                            str_RESULTAT = str_RESULTAT & vbNewLine & str_TEMP
                        End If
                    Loop
                End If

                ' The header and verse are built exactly as in the other sections, so the same
                ' ranged headers qualify.
                If InStr(str_TEMP, str_CHAPITRE) <> 0 And InStr(str_TEMP, "-") <> 0 Then
                    str_TEMP = Replace(str_TEMP, "@", "")

                    str_DebutRange = Replace(str_LIVRE, "@", "")
                    str_TEMPLIV = ""
                    fctNavigationGenerale.DecodeAbrev(str_TEMP2, str_TEMPLIV)
                    str_TEMP = Replace(str_TEMP, str_TEMPLIV_EN, str_TEMPLIV)
                    str_DebutRange = Replace(str_DebutRange, str_TEMPLIV_EN, str_TEMPLIV)
                    VerifSiMonVersetEstDansCeRange(str_TEMP, str_DebutRange, LivresDeLaBible, bool_TraitementRange)
                    If bool_TraitementRange = True Then
                        ' Ends only through Exit Try at the next "@" line or at the end of the
                        ' file, so at most one range block is collected.
                        Do
                            str_TEMP = sr.ReadLine
                            If str_TEMP Is Nothing OrElse InStr(str_TEMP, "@") <> 0 Then Exit Try
                            str_TEMP = Trim(str_TEMP)
                            If str_TEMP <> "" Then
                                ' Lines are appended with only Trim applied, so lines holding "_"
                                ' are not highlighted here.
                                str_RESULTAT = str_RESULTAT & vbNewLine & str_TEMP
                            End If
                        Loop
                    End If
                End If
            Loop

        Catch ex As Exception
            ' The lines gathered before a read exception are kept and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        sr.Close()

        Dim str_ENTREE As String

        If str_RESULTAT <> "" Then
            str_ENTREE = "x"
            Try
                ' The same blue, black and <br> formatting as in the other sections is applied
                ' here.
                str_RESULTAT = Replace(str_RESULTAT, "*", "")
                str_RESULTAT = Replace(str_RESULTAT, "]", "]" & "<font color = 'black'>")
                If InStr(str_RESULTAT, "@") <> 0 Then str_RESULTAT = Mid(str_RESULTAT, 1, InStr(str_RESULTAT, "@") - 3)
                str_RESULTAT = Replace(str_RESULTAT, vbNewLine, vbNewLine & "<br>")
                str_RESULTAT = Replace(str_RESULTAT, "(", "(<font color = 'blue'>")
                str_RESULTAT = Replace(str_RESULTAT, ")", "<font color = 'black'>)")
                str_RESULTAT = Trim(str_RESULTAT)
                str_RESULTAT = Replace(str_RESULTAT, "_", " ")

            Catch ex As Exception
            End Try

        Else
            str_ENTREE = ""
        End If

        Dim strImage As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(692), strImage)

            Dim str_texte = "<a name = 'SCO'><a href = '#menu'><img alt = 'Scofield, Reference Notes' src='" & strImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Scofield, Reference Notes</font><font face = 'Gentium' size = '3'></b> "

            ' An empty result still produces the Scofield header with "Aucune entrée.".
            If str_ENTREE = "" Then str_RESULTAT = "<br>Aucune entrée."
            str_RESULTAT = str_texte & "<br><font face= 'Gentium' size = '3'>" & str_RESULTAT & "</b><font color = 'black'>"

            Dim str_ENREG As String = ""

            Try
                ' An exception from Scripturize_Threading is ignored, so the save below still
                ' runs.
                Scripturize_Threading(str_RESULTAT)

            Catch ex As Exception
            End Try

            ' Written to location 691. Any exception from the lookup or the save is logged with
            ' this method's name.
            fctNavigationGenerale.EmplacementDuFichier(CStr(691), str_ENREG) : fctNavigationGenerale.EnregistreCeDocument(str_RESULTAT, str_ENREG)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Scofield_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try


    End Sub


End Class
