' Builds one HTML block per commentary for the verse reference passed in mot, such as "Mat 5:3".
' Each method gets its source path from EmplacementDuFichier, derives a heading marker from mot
' and scans the source line by line, copying the lines under matching headings. Kept lines get
' font-colour tags; the whole text is then cleaned up, turned into <br>-separated HTML and placed
' under a header with a named anchor, an image and the commentary title. The result goes through
' Scripturize_Threading and is saved with EnregistreCeDocument to a path looked up by a second
' key. The Godbey and Hengstenberg methods also accept range headings, tested with
' VerifSiMonVersetEstDansCeRange against the text read from key 24; the methods share no fields
' and each opens its own readers.
Imports System.IO
Imports System.Management
Imports System.Security.Cryptography

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Ajoute AT / NT / SV / ADA / Archives"

    ''' <summary>
    ''' Matches a chapter-level section rather than a single verse: the marker built below stops at
    ''' the colon and ends with a double quote, so every verse of a chapter leads to the same
    ''' section. mot must hold a three-character abbreviation, a space and a chapter:verse pair;
    ''' without a colon the Mid calls below get a negative length and raise an exception outside any
    ''' Try, so nothing is saved.
    ''' </summary>
    Private Sub Ajouter_McGarvey_Threading(ByVal mot As String)
        '**********************************************************************
        'But : Montrer les références dans McGarvey, Commentary on Acts of the 
        '      Apostles dont les écritures contiennent le verset passé par l'utilisateur
        '**********************************************************************

        'Emplacement de la banque de données
        Dim Emplacement As String = ""

        fctNavigationGenerale.EmplacementDuFichier(708, Emplacement)

        Dim Texte_Lu As String = ""
        Dim Verset_Texte As String = ""
        Dim Nom_Livre As String = ""

        ' The first three characters are taken as the abbreviation; Mid$(mot, 4, …) below keeps
        ' the rest, leading space included, e.g. "Act 2:38" gives "Act" and " 2:38".
        Dim Abrev_Anglaise As String = Mid(mot, 1, 3)

        ' Both helpers receive Abrev_Anglaise before any marker is built; whatever value they
        ' leave there is what goes into the marker.
        fctNavigationGenerale.DecodeAbrev(Nom_Livre, Abrev_Anglaise)
        fctNavigationGenerale.LivresFRtoEN(Nom_Livre, Abrev_Anglaise)

        Dim Temp_Texte As String = "@" & Abrev_Anglaise & Mid$(mot, 4, mot.Length)

        ' Worked example: "@Act 2:38" becomes "@Act 2" followed by a double quote, so the search
        ' finds headings for chapter 2 but not "@Act 20".
        Temp_Texte = Mid$(Temp_Texte, 1, (InStr(Temp_Texte, ":") - 1)) & """"


        ' Reduces mot to the chapter number: "Act 2:38" becomes "2:38", then "2".
        mot = Mid$(mot, (InStr(mot, " ") + 1), mot.Length)
        mot = Mid$(mot, 1, (InStr(mot, ":") - 1))

        Dim Temp_Texte_2 As String = "@" & Abrev_Anglaise & " " & mot & ":"
        Dim Reference_Trouvee As String = ""

        Dim Chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Chemin)
        Dim Flux_Entree_Parametres_Biblia As New StreamReader(Chemin)
        Dim Lecture As String = Flux_Entree_Parametres_Biblia.ReadToEnd

        Flux_Entree_Parametres_Biblia.Close()
        ' The source reader is created outside the Try, so a missing or unreadable file raises to
        ' the caller instead of being logged.
        Dim Flux_Entree As New StreamReader(Emplacement)

        Try
            Do While Flux_Entree.Peek <> -1

                Texte_Lu = Flux_Entree.ReadLine
                Texte_Lu = Trim$(Texte_Lu)

                ' Contains rather than equality, so the marker may sit anywhere in the trimmed
                ' heading line; the first heading that matches starts the collection.
                If Texte_Lu.Contains(Temp_Texte) = True Then

                    Do While Flux_Entree.Peek <> -1

                        Texte_Lu = Flux_Entree.ReadLine

                        ' The "@" test runs on the untrimmed line: any line holding "@" is the
                        ' next heading, and Exit Try leaves both loops at once, so only the first
                        ' matching section is collected. Reaching the end of the file also ends
                        ' both loops.
                        If InStr(Texte_Lu, "@") <> 0 Then Exit Try
                        Texte_Lu = Trim$(Texte_Lu)

                        If Texte_Lu <> "" Then

                            ' A line starting with a digit opens in green, and every period gets a
                            ' black font tag after it, e.g. "3. And Peter said" becomes "<font
                            ' color = 'green'>3.<font color = 'black'> And Peter said".
                            If IsNumeric(Mid$(Texte_Lu, 1, 1)) Then

                                Texte_Lu = "<font color = 'green'>" & Texte_Lu
                                Texte_Lu = Replace(Texte_Lu, ".", ".<font color = 'black'>")

                            End If

                            ' Tested after the period rewrite, so a numbered line ending with a
                            ' period now ends in ">" and is not wrapped again; a line ending in a
                            ' digit, such as a bare reference, is wrapped in blue and switched
                            ' back to black.
                            If IsNumeric(Strings.Right(Texte_Lu, 1)) Then

                                Texte_Lu = "<font color = 'blue'>" & Texte_Lu & "<font color = 'black'>"

                            End If

                            ' Every kept line is prefixed with vbCrLf, so the collected text
                            ' starts with a line break; the <br> step below works on these
                            ' separators.
                            Verset_Texte = Verset_Texte & vbCrLf & Texte_Lu

                        End If

                    Loop

                End If

            Loop
        Catch ex As Exception
            ' Errors while reading are logged with message and stack trace; whatever was collected
            ' before the error is still rendered.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        Flux_Entree.Close()

        ' Empty text means no section was found or it held only blank lines; Reference_Trouvee
        ' then stays empty and selects the "Aucune entrée." message below.
        If Verset_Texte <> "" Then

            Reference_Trouvee = "x"

            ' Any exception in these conversions is swallowed, leaving the text converted only up
            ' to the failing step; it is still rendered and saved.
            Try

                ' Asterisks are dropped and each closing bracket resets the colour to black.
                Verset_Texte = Replace(Verset_Texte, "*", "")
                Verset_Texte = Replace(Verset_Texte, "]", "]<font color = 'black'>")

                ' Cuts the text two characters before the first "@", which removes that heading
                ' together with the vbCrLf pair in front of it.
                If InStr(Verset_Texte, "@") <> 0 Then
                    Verset_Texte = Mid(Verset_Texte, 1, (InStr(Verset_Texte, "@") - 3))
                End If

                ' Turns every line separator into an HTML break; the vbCrLf characters remain, but
                ' only the <br> tags affect the rendered page.
                Verset_Texte = Replace(Verset_Texte, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is shown in blue, and the closing parenthesis switches
                ' back to black.
                Verset_Texte = Replace(Verset_Texte, "(", "(<font color = 'blue'>")
                Verset_Texte = Replace(Verset_Texte, ")", "<font color = 'black'>)")
                Verset_Texte = Trim$(Verset_Texte)


                ' Runs last so that underscores joining an abbreviation to its chapter, as in
                ' "Mat_5:3", display as spaces; none of the inserted font tags contains an
                ' underscore.
                Verset_Texte = Replace(Verset_Texte, "_", " ")

            Catch ex As Exception

            End Try

        Else
            Reference_Trouvee = ""
        End If

        Dim Emplacement_Image As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(710, Emplacement_Image)
            Dim Icone As String
            ' Header: the named anchor 'MGA' lets the page jump to this block, the image links
            ' back to '#menu' and its path comes from key 710.
            Icone = "<a name = 'MGA'><a href = '#menu'><img alt = 'McGarvey, Commentary on Acts of the Apostles' src='" & Emplacement_Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  McGarvey, Commentary on Acts of the Apostles</font><font face = 'Gentium' size = '3'></b> "

            ' With no match the body becomes a French "no entry" notice, so the block still
            ' appears in the page.
            If Reference_Trouvee = "" Then
                Verset_Texte = "<br>Aucune entrée."
            End If

            ' The trailing "</b>" and black font tag close any formatting the header or body left
            ' open.
            Verset_Texte = Icone & "<br><font face= 'Gentium' size = '3'>" & Verset_Texte & "</b><font color = 'black'>"

            Dim Destination As String = ""

            Try
                ' Scripturize_Threading receives the finished HTML; any exception it raises is
                ' ignored and the save below still runs.
                Call Scripturize_Threading(Verset_Texte)
            Catch ex As Exception

            End Try

            ' The block is written to the path from key 709; a failure in the lookup or the write
            ' is logged with the method name.
            fctNavigationGenerale.EmplacementDuFichier(709, Destination)
            fctNavigationGenerale.EnregistreCeDocument(Verset_Texte, Destination)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_McGarvey_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Matches a verse-level entry: headings in this source begin with the abbreviation, an
    ''' underscore and "chapter:verse.", compared as a prefix. The abbreviation is not passed
    ''' through DecodeAbrev or LivresFRtoEN here, so the first three characters of mot must already
    ''' match the source's spelling.
    ''' </summary>
    Private Sub Ajouter_Broadus_Threading(ByVal mot As String)
        '**********************************************************************
        'But : Montrer les références dans Broadus, Commentary on the Gospel of Matthew dont 
        '      les écritures contiennent le verset passé par l'utilisateur
        '**********************************************************************

        'Emplacement de la banque de données
        Dim Emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(711, Emplacement)
        Dim Texte_Lu As String = ""
        Dim Abrev_Anglaise As String = Mid$(mot, 1, 3)
        Dim Temp_Texte As String = "@" & Abrev_Anglaise & Mid$(mot, 4, mot.Length)
        mot = Mid(mot, (InStr(mot, " ") + 1), mot.Length)
        ' Worked example: "Mat 5:3" leaves mot as "5:3" and gives "Mat_5:3."; the trailing period
        ' keeps it from matching "Mat_5:30." or "Mat_5:31.".
        Dim Temp_Texte_2 As String = Abrev_Anglaise & "_" & mot & "."

        Dim Reference_Trouvee As String = ""
        Dim Verset_Texte As String = ""

        Dim Chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Chemin)
        Dim Flux_Entree_Parametres_Biblia As New StreamReader(Chemin)
        Dim Lecture As String = Flux_Entree_Parametres_Biblia.ReadToEnd

        Flux_Entree_Parametres_Biblia.Close()
        Dim Flux_Entree As New StreamReader(Emplacement)

        Try
            Do While Flux_Entree.Peek <> -1
                Texte_Lu = Flux_Entree.ReadLine
                Texte_Lu = Trim$(Texte_Lu)
                ' Prefix comparison on the trimmed line; the heading line itself is kept as the
                ' entry's first line, without colour markup.
                If Mid$(Texte_Lu, 1, Temp_Texte_2.Length) = Temp_Texte_2 Then
                    Verset_Texte = Verset_Texte & vbCrLf & Texte_Lu
                    Do While Flux_Entree.Peek <> -1
                        Texte_Lu = Flux_Entree.ReadLine
                        ' The next entry starts with the same abbreviation and an underscore; the
                        ' test runs before trimming, so an indented heading is not taken as a
                        ' boundary. Exit Try ends both loops, so only the first matching entry is
                        ' collected.
                        If Strings.Left(Texte_Lu, Abrev_Anglaise.Length + 1) = Abrev_Anglaise & "_" Then Exit Try
                        Texte_Lu = Trim$(Texte_Lu)
                        If Texte_Lu <> "" Then
                            If IsNumeric(Mid$(Texte_Lu, 1, 1)) Then
                                Texte_Lu = "<font color = 'green'>" & Texte_Lu
                                Texte_Lu = Replace(Texte_Lu, ".", ".<font color = 'black'>")
                            End If
                            If IsNumeric(Strings.Right(Texte_Lu, 1)) Then
                                Texte_Lu = "<font color = 'blue'>" & Texte_Lu & "<font color = 'black'>"
                            End If
                            Verset_Texte = Verset_Texte & vbCrLf & Texte_Lu
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        Flux_Entree.Close()
        If Verset_Texte <> "" Then
            Reference_Trouvee = "x"
            Try
                ' Same clean-up and colouring as in Ajouter_McGarvey_Threading; the last step here
                ' also turns the kept heading "Mat_5:3." into "Mat 5:3.".
                Verset_Texte = Replace(Verset_Texte, "*", "")
                Verset_Texte = Replace(Verset_Texte, "]", "]<font color = 'black'>")
                If InStr(Verset_Texte, "@") <> 0 Then
                    Verset_Texte = Mid(Verset_Texte, 1, (InStr(Verset_Texte, "@") - 3))
                End If
                Verset_Texte = Replace(Verset_Texte, vbCrLf, vbCrLf & "<br>")
                Verset_Texte = Replace(Verset_Texte, "(", "(<font color = 'blue'>")
                Verset_Texte = Replace(Verset_Texte, ")", "<font color = 'black'>)")
                Verset_Texte = Trim$(Verset_Texte)
                Verset_Texte = Replace(Verset_Texte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Reference_Trouvee = ""
        End If

        Dim Emplacement_Image As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(713, Emplacement_Image)
            Dim Icone As String
            ' Anchor 'BCM', image from key 713; the finished block is saved to the path from key
            ' 712.
            Icone = "<a name = 'BCM'><a href = '#menu'><img alt = 'Broadus, Commentary on the Gospel of Matthew' src='" & Emplacement_Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Broadus, Commentary on the Gospel of Matthew</font><font face = 'Gentium' size = '3'></b> "
            If Reference_Trouvee = "" Then
                Verset_Texte = "<br>Aucune entrée."
            End If
            Verset_Texte = Icone & "<br><font face= 'Gentium' size = '3'>" & Verset_Texte & "</b><font color = 'black'>"
            Dim Destination As String = ""
            Try
                Call Scripturize_Threading(Verset_Texte)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(712, Destination)
            fctNavigationGenerale.EnregistreCeDocument(Verset_Texte, Destination)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Broadus_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Two ways to match: a heading equal to the full verse marker, or a range heading in the same
    ''' chapter that VerifSiMonVersetEstDansCeRange accepts. Lines under an exact heading are copied
    ''' without colour markup; lines under an accepted range are coloured.
    ''' </summary>
    Private Sub Ajouter_Godbey_Threading(ByVal mot As String)
        '**********************************************************************
        'But : Montrer les références dans Godbey, Commentary on the New Testament dont 
        '      les écritures contiennent le verset passé par l'utilisateur
        '**********************************************************************

        'Emplacement de la banque de données
        Dim Emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(702, Emplacement)
        Dim Texte_Lu As String = ""
        Dim Nom_Livre As String = ""
        Dim Abrev_Anglaise As String = Mid$(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(Nom_Livre, Abrev_Anglaise)

        Dim Abrev_Francaise As String = ""
        fctNavigationGenerale.LivresFRtoEN(Nom_Livre, Abrev_Anglaise)
        ' Abrev_Francaise keeps the abbreviation as it stands after LivresFRtoEN, the same form
        ' used in both markers, so it can be swapped out before the range check.
        Abrev_Francaise = Abrev_Anglaise

        ' Temp_Texte is the full verse marker, e.g. "@Mat 5:3"; Temp_Texte_2, built below from the
        ' chapter, is the prefix "@Mat 5:" used to spot range headings.
        Dim Temp_Texte As String = "@" & Abrev_Anglaise & Mid$(mot, 4, mot.Length)
        mot = Mid$(mot, (InStr(mot, " ") + 1), mot.Length)
        mot = Mid$(mot, 1, (InStr(mot, ":") - 1))
        Dim Temp_Texte_2 As String = "@" & Abrev_Anglaise & " " & mot & ":"
        Dim Flag_Reference_Trouvee As String = ""
        Dim Reference_Trouvee As String = ""
        Dim Chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Chemin)
        Dim Flux_Entree_Parametres_Biblia As New StreamReader(Chemin)
        Dim Lecture As String = Flux_Entree_Parametres_Biblia.ReadToEnd
        Flux_Entree_Parametres_Biblia.Close()
        Dim Flux_Entree As New StreamReader(Emplacement)

        Dim FlagBool As Boolean = False
        Dim Txt As String = ""

        Try
            Do While Flux_Entree.Peek <> -1

                Texte_Lu = Flux_Entree.ReadLine
                Texte_Lu = Trim$(Texte_Lu)

                ' Equality on the whole trimmed line, so "@Mat 5:3" does not match "@Mat 5:30".
                ' Lines up to the next "@" are appended raw, and Exit Try then ends the whole
                ' scan.
                If Texte_Lu = Temp_Texte Then
                    Do While Flux_Entree.Peek <> -1
                        Texte_Lu = Flux_Entree.ReadLine
                        If InStr(Texte_Lu, "@") <> 0 Then Exit Try
                        Texte_Lu = Trim$(Texte_Lu)
                        If Texte_Lu <> "" Then
                            Reference_Trouvee = Reference_Trouvee & vbCrLf & Texte_Lu
                        End If
                    Loop
                End If

                ' A line containing the chapter prefix and a hyphen is treated as a range heading,
                ' such as a line of the form "@Mat 5:1-12" when looking for 5:3.
                If InStr(Texte_Lu, Temp_Texte_2) <> 0 And InStr(Texte_Lu, "-") <> 0 Then
                    Texte_Lu = Replace(Texte_Lu, "@", "")
                    Txt = Replace(Temp_Texte, "@", "")

                    ' Abrev_Anglaise is cleared and passed to DecodeAbrev with Nom_Livre; whatever
                    ' it then holds replaces Abrev_Francaise in both the heading and the searched
                    ' reference, so both reach the range check in the same form. Temp_Texte_2 was
                    ' built earlier and is not affected.
                    Abrev_Anglaise = ""
                    fctNavigationGenerale.DecodeAbrev(Nom_Livre, Abrev_Anglaise)
                    Texte_Lu = Replace(Texte_Lu, Abrev_Francaise, Abrev_Anglaise)

                    Txt = Replace(Txt, Abrev_Francaise, Abrev_Anglaise)

                    ' The full text read from key 24 goes in as Lecture; FlagBool is read after
                    ' the call to decide whether this range covers the verse.
                    VerifSiMonVersetEstDansCeRange(Texte_Lu, Txt, Lecture, FlagBool)
                    If FlagBool = True Then

                        ' Lines up to the next "@" are coloured as in the other methods and
                        ' appended; hitting "@" ends the scan, so the first accepted range is the
                        ' only one collected.
                        Do While Flux_Entree.Peek <> -1
                            Texte_Lu = Flux_Entree.ReadLine
                            If InStr(Texte_Lu, "@") <> 0 Then Exit Try
                            Texte_Lu = Trim$(Texte_Lu)
                            If Texte_Lu <> "" Then
                                If IsNumeric(Mid$(Texte_Lu, 1, 1)) Then
                                    Texte_Lu = "<font color = 'green'>" & Texte_Lu
                                    Texte_Lu = Replace(Texte_Lu, ".", ".<font color = 'black'>")
                                End If

                                If IsNumeric(Strings.Right(Texte_Lu, 1)) Then
                                    Texte_Lu = "<font color = 'blue'>" & Texte_Lu & "<font color = 'black'>"

                                End If

                                Reference_Trouvee = Reference_Trouvee & vbCrLf & Texte_Lu

                            End If
                        Loop
                    End If

                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        Flux_Entree.Close()

        ' Flag_Reference_Trouvee serves as the found flag here, while Reference_Trouvee holds the
        ' text; the clean-up steps match Ajouter_McGarvey_Threading.
        If Reference_Trouvee <> "" Then
            Flag_Reference_Trouvee = "x"
            Try
                Reference_Trouvee = Replace(Reference_Trouvee, "*", "")
                Reference_Trouvee = Replace(Reference_Trouvee, "]", "]<font color = 'black'>")
                If InStr(Reference_Trouvee, "@") <> 0 Then
                    Reference_Trouvee = Mid(Reference_Trouvee, 1, (InStr(Reference_Trouvee, "@") - 3))
                End If

                Reference_Trouvee = Replace(Reference_Trouvee, vbCrLf, vbCrLf & "<br>")
                Reference_Trouvee = Replace(Reference_Trouvee, "(", "(<font color = 'blue'>")
                Reference_Trouvee = Replace(Reference_Trouvee, ")", "<font color = 'black'>)")
                Reference_Trouvee = Trim$(Reference_Trouvee)

                Reference_Trouvee = Replace(Reference_Trouvee, "_", " ")
            Catch ex As Exception

            End Try
        Else
            Flag_Reference_Trouvee = ""
        End If

        Dim Emplacement_Image As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(704, Emplacement_Image)
            Dim Icone As String
            ' Anchor 'GDB', image from key 704; the finished block is saved to the path from key
            ' 703.
            Icone = "<a name = 'GDB'><a href = '#menu'><img alt = 'Godbey, Commentary on the New Testament' src='" & Emplacement_Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Godbey, Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "

            If Flag_Reference_Trouvee = "" Then
                Reference_Trouvee = "<br>Aucune entrée."
            End If

            Reference_Trouvee = Icone & "<br><font face= 'Gentium' size = '3'>" & Reference_Trouvee & "</b><font color = 'black'>"

            Dim Dest As String = ""

            Try
                Call Scripturize_Threading(Reference_Trouvee)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(703, Dest)
            fctNavigationGenerale.EnregistreCeDocument(Reference_Trouvee, Dest)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Godbey_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same two matching paths as Ajouter_Godbey_Threading, but the exact-heading path colours its
    ''' lines and can stop at a verse-reference line while the scan goes on, so several sections may
    ''' be collected.
    ''' </summary>
    Private Sub Ajouter_HGS_Threading(ByVal mot As String)
        '**********************************************************************
        'But : Montrer les références dans Hengstenberg, Commentary on John, Revelation,
        '      Ecc., Ezekiel, Psalms dont les écritures contiennent le verset passé par l'utilisateur
        '**********************************************************************

        'Emplacement de la banque de données
        Dim Emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(714, Emplacement)
        Dim Texte_Lu As String = ""
        Dim Nom_Livre As String = ""
        Dim Abrev_Anglaise As String = Mid$(mot, 1, 3)

        fctNavigationGenerale.DecodeAbrev(Nom_Livre, Abrev_Anglaise)

        Dim Abrev_Francaise As String = ""
        fctNavigationGenerale.LivresFRtoEN(Nom_Livre, Abrev_Anglaise)
        Abrev_Francaise = Abrev_Anglaise

        Dim Temp_Texte As String = "@" & Abrev_Anglaise & Mid$(mot, 4, mot.Length)
        mot = Mid$(mot, (InStr(mot, " ") + 1), mot.Length)
        mot = Mid$(mot, 1, (InStr(mot, ":") - 1))
        Dim Temp_Texte_2 As String = "@" & Abrev_Anglaise & " " & mot & ":"

        Dim Flag_Reference_Trouvee As String = ""
        Dim Reference_Trouvee As String = ""
        Dim Chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Chemin)
        Dim Flux_Entree_Parametres_Biblia As New StreamReader(Chemin)
        Dim Lecture As String = Flux_Entree_Parametres_Biblia.ReadToEnd

        Flux_Entree_Parametres_Biblia.Close()
        Dim Flux_Entree As New StreamReader(Emplacement)

        Dim FlagBool As Boolean = False
        Dim Txt As String = ""

        Try
            Do While Flux_Entree.Peek <> -1
                Texte_Lu = Flux_Entree.ReadLine

                Texte_Lu = Trim$(Texte_Lu)

                If Texte_Lu = Temp_Texte Then
                    Do While Flux_Entree.Peek <> -1
                        Texte_Lu = Flux_Entree.ReadLine
                        If InStr(Texte_Lu, "@") <> 0 Then Exit Try
                        ' A line containing a colon and ending in a digit, such as a bare
                        ' reference, ends this section with Exit Do instead of Exit Try. The test
                        ' runs before trimming, so trailing spaces hide such a line; the line then
                        ' reaches the range test below and the outer loop keeps reading.
                        If IsNumeric(Strings.Right(Texte_Lu, 1)) And InStr(Texte_Lu, ":") <> 0 And Texte_Lu <> "" Then Exit Do

                        Texte_Lu = Trim$(Texte_Lu)

                        If Texte_Lu <> "" Then
                            If IsNumeric(Mid$(Texte_Lu, 1, 1)) Then
                                Texte_Lu = "<font color = 'green'>" & Texte_Lu
                                Texte_Lu = Replace(Texte_Lu, ".", ".<font color = 'black'>")
                            End If

                            If IsNumeric(Strings.Right(Texte_Lu, 1)) Then

                                Texte_Lu = "<font color = 'blue'>" & Texte_Lu & "<font color = 'black'>"

                            End If

                            Reference_Trouvee = Reference_Trouvee & vbCrLf & Texte_Lu

                        End If
                    Loop
                End If

                ' Same range-heading test as in Ajouter_Godbey_Threading: the chapter prefix plus
                ' a hyphen.
                If InStr(Texte_Lu, Temp_Texte_2) <> 0 And InStr(Texte_Lu, "-") <> 0 Then
                    Texte_Lu = Replace(Texte_Lu, "@", "")
                    Txt = Replace(Temp_Texte, "@", "")

                    Abrev_Anglaise = ""
                    fctNavigationGenerale.DecodeAbrev(Nom_Livre, Abrev_Anglaise)
                    Texte_Lu = Replace(Texte_Lu, Abrev_Francaise, Abrev_Anglaise)
                    Txt = Replace(Txt, Abrev_Francaise, Abrev_Anglaise)

                    ' FlagBool decides whether the lines below this range heading are collected.
                    VerifSiMonVersetEstDansCeRange(Texte_Lu, Txt, Lecture, FlagBool)
                    If FlagBool = True Then
                        Do While Flux_Entree.Peek <> -1
                            Texte_Lu = Flux_Entree.ReadLine
                            ' Here a line holding "@" ends the whole scan, unlike the Exit Do in
                            ' the exact-heading path.
                            If InStr(Texte_Lu, "@") <> 0 Then Exit Try
                            Texte_Lu = Trim$(Texte_Lu)
                            If Texte_Lu <> "" Then
                                If IsNumeric(Mid$(Texte_Lu, 1, 1)) Then
                                    Texte_Lu = "<font color = 'green'>" & Texte_Lu
                                    Texte_Lu = Replace(Texte_Lu, ".", ".<font color = 'black'>")
                                End If

                                If IsNumeric(Strings.Right(Texte_Lu, 1)) Then

                                    Texte_Lu = "<font color = 'blue'>" & Texte_Lu & "<font color = 'black'>"

                                End If

                                Reference_Trouvee = Reference_Trouvee & vbCrLf & Texte_Lu

                            End If
                        Loop
                    End If

                End If

            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        Flux_Entree.Close()

        If Reference_Trouvee <> "" Then

            Flag_Reference_Trouvee = "x"
            Try
                Reference_Trouvee = Replace(Reference_Trouvee, "*", "")
                Reference_Trouvee = Replace(Reference_Trouvee, "]", "]<font color = 'black'>")
                If InStr(Reference_Trouvee, "@") <> 0 Then
                    Reference_Trouvee = Mid(Reference_Trouvee, 1, (InStr(Reference_Trouvee, "@") - 3))
                End If
                Reference_Trouvee = Replace(Reference_Trouvee, vbCrLf, vbCrLf & "<br>")
                Reference_Trouvee = Replace(Reference_Trouvee, "(", "(<font color = 'blue'>")
                Reference_Trouvee = Replace(Reference_Trouvee, ")", "<font color = 'black'>)")
                Reference_Trouvee = Trim$(Reference_Trouvee)
                Reference_Trouvee = Replace(Reference_Trouvee, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Flag_Reference_Trouvee = ""
        End If

        Dim Emplacement_Image As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(716, Emplacement_Image)
            Dim Icone As String
            ' Anchor 'HGS', image from key 716; the finished block is saved to the path from key
            ' 715.
            Icone = "<a name = 'HGS'><a href = '#menu'><img alt = 'Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms' src='" & Emplacement_Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms</font><font face = 'Gentium' size = '3'></b> "
            If Flag_Reference_Trouvee = "" Then
                Reference_Trouvee = "<br>Aucune entrée."
            End If
            Reference_Trouvee = Icone & "<br><font face= 'Gentium' size = '3'>" & Reference_Trouvee & "</b><font color = 'black'>"
            Dim Dest As String = ""
            Try
                Call Scripturize_Threading(Reference_Trouvee)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(715, Dest)
            fctNavigationGenerale.EnregistreCeDocument(Reference_Trouvee, Dest)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_HGS_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

#End Region

End Class
