' Builds one HTML commentary page per source for a single Bible reference. Each method derives two
' keys from the reference: an exact "@" header for the verse, and a chapter prefix for range
' headers. It then reads its source file line by line, gathering body text under the exact header
' and under any range header whose span is judged to hold the verse. The gathered text gets font
' tags, a logo and an anchor back to '#menu', then passes through Scripturize_Threading and goes
' to EnregistreCeDocument. The three methods share no fields; they differ in location numbers,
' anchor, title and how EBI ends its exact-header section.
Option Strict Off
Option Explicit On

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Expects mot as a three-character book code, a space, then chapter:verse, such as "Abc 3:5".
    ''' A reference without ":" makes the chapter extraction below throw before any Try is entered,
    ''' so that error reaches the caller.
    ''' </summary>
    Private Sub Ajouter_Pett_Threading(ByVal mot As String)

        Dim EmplacementDuFichier As String = ""
        ' The second argument is read afterwards as the path of the Pett source text (location
        ' 730).
        fctNavigationGenerale.EmplacementDuFichier(730, EmplacementDuFichier)

        Dim CettePhrase As String = ""
        Dim LivreFR As String = ""
        Dim Livre As String = ""

        'obtenir le livre
        Livre = Mid(mot, 1, 3)
        ' DecodeAbrev is given the three-character code and LivreFR. LivresFRtoEN then leaves in
        ' Livre the book form used to build the header keys, and that form is kept as LivreEN for
        ' the later swap.
        fctNavigationGenerale.DecodeAbrev(LivreFR, Livre)
        Dim LivreEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(LivreFR, Livre)
        LivreEN = Livre
        ' Exact header key: the book code is replaced by Livre and the rest of mot is kept. With
        ' Livre ending as "B", "Abc 3:5" gives "@B 3:5".
        Dim StrToFindb As String = "@" & Livre & Mid(mot, 4, mot.Length)


        'obtenir le chapire et verset
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        ' mot is cut to the text after the first space, then to what precedes the first ":",
        ' leaving only the chapter: "Abc 3:5" becomes "3:5", then "3". With no ":", InStr returns
        ' 0, Mid gets length -1 and throws.
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        ' Chapter prefix for range headers. "@B 3:" is found in "@B 3:1-10" but not in "@B
        ' 13:2-4", since the space must directly precede the chapter.
        Dim StrToFindOneVerse As String = "@" & Livre & " " & mot & ":"


        Dim Comments As String = ""

        Dim MonFichierCalvinDeXML_Number As String = ""
        Dim EmplacementDuFichierCalvinDeXML_Number As String = ""
        ' Location 24 is read whole into a string that is only passed on to
        ' VerifSiMonVersetEstDansCeRange. Its reader is closed before the source file is opened.
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDuFichierCalvinDeXML_Number)

        Dim MonFichierCalvinDeXML As New IO.StreamReader(EmplacementDuFichierCalvinDeXML_Number)
        MonFichierCalvinDeXML_Number = MonFichierCalvinDeXML.ReadToEnd()
        MonFichierCalvinDeXML.Close()
        ' The source reader is opened outside the Try, so a failure to open it raises to the
        ' caller. Once inside the Try, every exit, including Exit Try, still reaches the Close
        ' below.
        Dim MonFichier As New IO.StreamReader(EmplacementDuFichier)

        Dim IsItTheOneVerseInTheRange As Boolean = False
        Dim VersetDebutDeLaSection As String = ""

        Try
            Do While MonFichier.Peek <> -1
                CettePhrase = MonFichier.ReadLine
                CettePhrase = Trim(CettePhrase)

                ' Only a trimmed line equal to the whole exact key opens the verse section; a
                ' header carrying extra text does not match.
                If CettePhrase = StrToFindb Then

                    Do

                        CettePhrase = MonFichier.ReadLine()

                        ' ReadLine returns Nothing past the end. Exit Try then jumps to the Close,
                        ' ending the whole scan rather than only this section.
                        If CettePhrase Is Nothing Then
                            Exit Try
                        End If

                        ' A line containing "@" starts another header, so the section is over.
                        ' Because the exit leaves the Try, no range header after it is examined.
                        If InStr(CettePhrase, "@") Then
                            Exit Try
                        End If


                        ' With Option Strict Off, And here mixes Boolean with InStr's Integer.
                        ' True converts to -1, so the result is non-zero exactly when the last
                        ' character is a digit and a ":" is present. Such a line ends the body
                        ' without being added, and the outer loop then tests it against the range
                        ' key.
                        If IsNumeric(Strings.Right(CettePhrase, 1)) And InStr(CettePhrase, ":") And CettePhrase <> "" Then
                            Exit Do
                        End If

                        CettePhrase = Trim(CettePhrase)
                        If CettePhrase <> "" Then
                            ' Every kept line is prefixed with vbCrLf, so Comments starts with a
                            ' line break; the later <br> insertion relies on these separators.
                            Comments = Comments & vbCrLf & CettePhrase
                        End If
                    Loop
                End If

                ' Range headers: a line holding the chapter prefix and a "-" is a span such as "@B
                ' 3:1-10". This test also sees the line that ended the exact-header section, not
                ' only a freshly read line.
                If InStr(CettePhrase, StrToFindOneVerse) <> 0 And InStr(CettePhrase, "-") <> 0 Then
                    'pour avoir le paroset dans cette section
                    CettePhrase = Replace(CettePhrase, "@", "")
                    ' Both the span and the target verse lose their "@" so they reach the range
                    ' check in the same form.
                    VersetDebutDeLaSection = Replace(StrToFindb, "@", "")

                    'mettre Levitic en code
                    Livre = ""
                    ' Livre is cleared before DecodeAbrev is called with LivreFR. Whatever Livre
                    ' then holds replaces LivreEN in both the span and the target verse.
                    fctNavigationGenerale.DecodeAbrev(LivreFR, Livre)

                    CettePhrase = Replace(CettePhrase, LivreEN, Livre)
                    VersetDebutDeLaSection = Replace(VersetDebutDeLaSection, LivreEN, Livre)

                    'deconnage - Livre-chapitre-verset
                    VerifSiMonVersetEstDansCeRange(CettePhrase, VersetDebutDeLaSection, MonFichierCalvinDeXML_Number, IsItTheOneVerseInTheRange)
                    ' The flag is read here as the outcome of the check. It is never reset to
                    ' False, but a True result always ends the Try below, so a stale True cannot
                    ' carry over to a later span.
                    If IsItTheOneVerseInTheRange = True Then
                        ' The body under a matching span runs until the next "@" header or end of
                        ' file. Both exits leave the whole Try, so at most one span is collected.
                        Do
                            CettePhrase = MonFichier.ReadLine()
                            If CettePhrase Is Nothing Then
                                Exit Try
                            End If
                            If InStr(CettePhrase, "@") Then
                                Exit Try
                            Else

                                CettePhrase = Trim(CettePhrase)
                                If CettePhrase <> "" Then
                                    Comments = Comments & vbCrLf & CettePhrase
                                End If
                            End If
                        Loop
                    End If

                End If
            Loop
        Catch ex As Exception
            ' Read or check failures are only logged; whatever text was gathered before the
            ' failure still goes on to formatting.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        MonFichier.Close()

        Dim ThePetCommentary As String = ""
        ' ThePetCommentary is only a marker: "x" when text was found, "" otherwise. It later
        ' selects the "Aucune entrée." placeholder.
        If Comments <> "" Then

            ThePetCommentary = "x"

            Try
                'enlever les caractere *
                Comments = Replace(Comments, "*", "")

                ' The replacements run in a fixed order. After "]" the colour returns to black,
                ' each line break gains a <br>, text after "(" turns blue, and black is restored
                ' just before ")".
                Comments = Replace(Comments, "]", "]<font color = 'black'>")

                If InStr(Comments, "@") Then
                    Comments = Mid(Comments, 1, InStr(Comments, "@") - 3)
                End If

                Comments = Replace(Comments, vbCrLf, vbCrLf & "<br>")

                Comments = Replace(Comments, "(", "(<font color = 'blue'>")

                Comments = Replace(Comments, ")", "<font color = 'black'>)")

                ' Trim removes only spaces, so the leading vbCrLf and its <br> stay at the start
                ' of the body.
                Comments = Trim(Comments)

                ' Underscores become spaces after all tags are inserted. Any failure in this block
                ' is swallowed and leaves Comments as far as it got.
                Comments = Replace(Comments, "_", " ")


            Catch ex As Exception

            End Try
        Else
            ThePetCommentary = ""

        End If


        Dim EmplacementDuFichierDuLogo As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(732, EmplacementDuFichierDuLogo)
            ' The header is an anchor named 'PET' whose logo image (location 732) links to
            ' '#menu', followed by the bold title. Its <a> and <font> tags are left open for the
            ' body.
            Dim PetComEntry As String = "<a name = 'PET'><a href = '#menu'><img alt = 'Pett, Commentary Series on the Bible " & "' src='" & EmplacementDuFichierDuLogo & "' width='38' height='57' border = '0' />" & "</a><b><font size = '4'>  Pett, Commentary Series on the Bible </font><font face = 'Gentium' size = '3'></b> "

            If ThePetCommentary = "" Then
                ' With no text found, the body becomes the placeholder "Aucune entrée." on its own
                ' line.
                Comments = "<br>" & "Aucune entrée."
            End If

            Comments = PetComEntry & "<br><font face= 'Gentium' size = '3'>" & Comments & "</b>" & "<font color = 'black'>"


            Dim EmplacementDuFichierDebutLesFichiers As String = ""


            Try
                ' Scripturize_Threading receives the assembled HTML. An exception from it is
                ' ignored, and the document still goes to EnregistreCeDocument.
                Scripturize_Threading(Comments)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(731, EmplacementDuFichierDebutLesFichiers)

            ' Location 731 is the target given to EnregistreCeDocument. Failures anywhere in this
            ' block are logged with a frmReferences.Ajouter_Pett prefix.
            fctNavigationGenerale.EnregistreCeDocument(Comments, EmplacementDuFichierDebutLesFichiers)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Pett : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same scan and formatting as Ajouter_Pett_Threading, for the source titled in the header
    ''' below: location 733 is the text, 735 the logo and 734 the target.
    ''' </summary>
    Private Sub Ajouter_PHC_Threading(ByVal mot As String)

        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(733, EmplacementDuFichier)

        Dim CettePhrase As String = ""
        Dim LivreFR As String = ""
        Dim Livre As String = ""

        'obtenir le livre
        Livre = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(LivreFR, Livre)
        Dim LivreEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(LivreFR, Livre)
        LivreEN = Livre
        ' Built exactly as in the Pett method, so both source files must spell a book's header the
        ' same way for a reference to match.
        Dim StrToFindb As String = "@" & Livre & Mid(mot, 4, mot.Length)


        'obtenir le chapire et verset
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        ' For "Abc 12:7", mot becomes "12:7" then "12", giving the range key "@B 12:".
        Dim StrToFindOneVerse As String = "@" & Livre & " " & mot & ":"


        Dim Comments As String = ""

        Dim MonFichierCalvinDeXML_Number As String = ""
        Dim EmplacementDuFichierCalvinDeXML_Number As String = ""
        ' The same location 24 contents serve the range check for every source.
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDuFichierCalvinDeXML_Number)

        Dim MonFichierCalvinDeXML As New IO.StreamReader(EmplacementDuFichierCalvinDeXML_Number)
        MonFichierCalvinDeXML_Number = MonFichierCalvinDeXML.ReadToEnd()
        MonFichierCalvinDeXML.Close()
        Dim MonFichier As New IO.StreamReader(EmplacementDuFichier)

        Dim IsItTheOneVerseInTheRange As Boolean = False
        Dim VersetDebutDeLaSection As String = ""

        Try
            Do While MonFichier.Peek <> -1
                CettePhrase = MonFichier.ReadLine
                CettePhrase = Trim(CettePhrase)

                If CettePhrase = StrToFindb Then

                    Do

                        CettePhrase = MonFichier.ReadLine()

                        If CettePhrase Is Nothing Then
                            Exit Try
                        End If

                        If InStr(CettePhrase, "@") Then
                            Exit Try
                        End If


                        ' Same end-of-body rule. Any body line ending in a digit with a ":", such
                        ' as "see 4:2", also stops the section.
                        If IsNumeric(Strings.Right(CettePhrase, 1)) And InStr(CettePhrase, ":") And CettePhrase <> "" Then
                            Exit Do
                        End If

                        CettePhrase = Trim(CettePhrase)
                        If CettePhrase <> "" Then
                            Comments = Comments & vbCrLf & CettePhrase
                        End If
                    Loop
                End If

                If InStr(CettePhrase, StrToFindOneVerse) <> 0 And InStr(CettePhrase, "-") <> 0 Then
                    'pour avoir le paroset dans cette section
                    CettePhrase = Replace(CettePhrase, "@", "")
                    VersetDebutDeLaSection = Replace(StrToFindb, "@", "")

                    'mettre Levitic en code
                    Livre = ""
                    fctNavigationGenerale.DecodeAbrev(LivreFR, Livre)

                    CettePhrase = Replace(CettePhrase, LivreEN, Livre)
                    VersetDebutDeLaSection = Replace(VersetDebutDeLaSection, LivreEN, Livre)

                    'deconnage - Livre-chapitre-verset
                    VerifSiMonVersetEstDansCeRange(CettePhrase, VersetDebutDeLaSection, MonFichierCalvinDeXML_Number, IsItTheOneVerseInTheRange)
                    ' A True result collects the span's body up to the next header or end of file,
                    ' and that ends the scan.
                    If IsItTheOneVerseInTheRange = True Then
                        Do
                            CettePhrase = MonFichier.ReadLine()
                            If CettePhrase Is Nothing Then
                                Exit Try
                            End If
                            If InStr(CettePhrase, "@") Then
                                Exit Try
                            Else

                                CettePhrase = Trim(CettePhrase)
                                If CettePhrase <> "" Then
                                    Comments = Comments & vbCrLf & CettePhrase
                                End If
                            End If
                        Loop
                    End If

                End If
            Loop
        Catch ex As Exception
            ' Errors here are logged without a method prefix, unlike the final Catch.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        MonFichier.Close()

        Dim ThePHCCommentary As String = ""
        If Comments <> "" Then

            ThePHCCommentary = "x"

            Try
                'enlever les caractere *
                Comments = Replace(Comments, "*", "")

                Comments = Replace(Comments, "]", "]<font color = 'black'>")

                If InStr(Comments, "@") Then
                    Comments = Mid(Comments, 1, InStr(Comments, "@") - 3)
                End If

                ' Example of the sequence: a kept line "(cf. Ps 1)" becomes "<br>(<font color =
                ' 'blue'>cf. Ps 1<font color = 'black'>)", still preceded by its vbCrLf.
                Comments = Replace(Comments, vbCrLf, vbCrLf & "<br>")

                Comments = Replace(Comments, "(", "(<font color = 'blue'>")

                Comments = Replace(Comments, ")", "<font color = 'black'>)")

                Comments = Trim(Comments)

                Comments = Replace(Comments, "_", " ")


            Catch ex As Exception

            End Try
        Else
            ThePHCCommentary = ""

        End If


        Dim EmplacementDuFichierDuLogo As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(735, EmplacementDuFichierDuLogo)
            ' Header anchor 'PHC', with the logo from location 735; the variable keeps the
            ' PetComEntry name.
            Dim PetComEntry As String = "<a name = 'PHC'><a href = '#menu'><img alt = 'Preacher`s Homelitical Commentary (37 vol.)" & "' src='" & EmplacementDuFichierDuLogo & "' width='38' height='57' border = '0' />" & "</a><b><font size = '4'>  Preacher`s Homelitical Commentary (37 vol.)</font><font face = 'Gentium' size = '3'></b> "

            If ThePHCCommentary = "" Then
                Comments = "<br>" & "Aucune entrée."
            End If

            Comments = PetComEntry & "<br><font face= 'Gentium' size = '3'>" & Comments & "</b>" & "<font color = 'black'>"


            Dim EmplacementDuFichierDebutLesFichiers As String = ""


            Try
                Scripturize_Threading(Comments)
            Catch ex As Exception

            End Try

            ' Location 734 is this source's target; a failure resolving it skips
            ' EnregistreCeDocument and is logged below.
            fctNavigationGenerale.EmplacementDuFichier(734, EmplacementDuFichierDebutLesFichiers)

            fctNavigationGenerale.EnregistreCeDocument(Comments, EmplacementDuFichierDebutLesFichiers)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_PHC_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub


    ''' <summary>
    ''' Third variant, for the source titled below, with text at 736, logo at 738 and target at 737.
    ''' </summary>
    Private Sub Ajouter_EBI_Threading(ByVal mot As String)

        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(736, EmplacementDuFichier)

        Dim CettePhrase As String = ""
        Dim LivreFR As String = ""
        Dim Livre As String = ""

        'obtenir le livre
        Livre = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(LivreFR, Livre)
        Dim LivreEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(LivreFR, Livre)
        LivreEN = Livre
        Dim StrToFindb As String = "@" & Livre & Mid(mot, 4, mot.Length)


        'obtenir le chapire et verset
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        Dim StrToFindOneVerse As String = "@" & Livre & " " & mot & ":"


        Dim Comments As String = ""

        Dim MonFichierCalvinDeXML_Number As String = ""
        Dim EmplacementDuFichierCalvinDeXML_Number As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDuFichierCalvinDeXML_Number)

        Dim MonFichierCalvinDeXML As New IO.StreamReader(EmplacementDuFichierCalvinDeXML_Number)
        MonFichierCalvinDeXML_Number = MonFichierCalvinDeXML.ReadToEnd()
        MonFichierCalvinDeXML.Close()
        Dim MonFichier As New IO.StreamReader(EmplacementDuFichier)

        Dim IsItTheOneVerseInTheRange As Boolean = False
        Dim VersetDebutDeLaSection As String = ""

        Try
            Do While MonFichier.Peek <> -1
                CettePhrase = MonFichier.ReadLine
                CettePhrase = Trim(CettePhrase)

                ' Unlike the other two methods, this section has no digit-and-colon stop. It runs
                ' until the next "@" line or end of file, and either exit ends the whole scan, so
                ' once the exact header matches, no range header is examined.
                If CettePhrase = StrToFindb Then

                    Do

                        CettePhrase = MonFichier.ReadLine()

                        If CettePhrase Is Nothing Then
                            Exit Try
                        End If

                        If InStr(CettePhrase, "@") Then
                            Exit Try
                        End If

                        CettePhrase = Trim(CettePhrase)
                        If CettePhrase <> "" Then
                            Comments = Comments & vbCrLf & CettePhrase
                        End If
                    Loop
                End If

                ' Reached only while the exact header has not yet been found, since a match never
                ' returns from the section above.
                If InStr(CettePhrase, StrToFindOneVerse) <> 0 And InStr(CettePhrase, "-") <> 0 Then
                    'pour avoir le paroset dans cette section
                    CettePhrase = Replace(CettePhrase, "@", "")
                    VersetDebutDeLaSection = Replace(StrToFindb, "@", "")

                    'mettre Levitic en code
                    Livre = ""
                    fctNavigationGenerale.DecodeAbrev(LivreFR, Livre)


                    CettePhrase = Replace(CettePhrase, LivreEN, Livre)
                    VersetDebutDeLaSection = Replace(VersetDebutDeLaSection, LivreEN, Livre)

                    'deconnage - Livre-chapitre-verset
                    VerifSiMonVersetEstDansCeRange(CettePhrase, VersetDebutDeLaSection, MonFichierCalvinDeXML_Number, IsItTheOneVerseInTheRange)
                    If IsItTheOneVerseInTheRange = True Then
                        Do

                            CettePhrase = MonFichier.ReadLine()
                            If CettePhrase Is Nothing Then
                                Exit Try
                            End If
                            If InStr(CettePhrase, "@") Then
                                Exit Try
                            Else

                                CettePhrase = Trim(CettePhrase)
                                If CettePhrase <> "" Then
                                    Comments = Comments & vbCrLf & CettePhrase
                                End If
                            End If
                        Loop
                    End If

                End If
            Loop
        Catch ex As Exception
            ' Logged without a method prefix; formatting still runs on whatever was gathered.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        MonFichier.Close()

        Dim TheEBICommentary As String = ""
        If Comments <> "" Then

            ' "x" marks that text was found; the value itself is never shown.
            TheEBICommentary = "x"

            Try
                'enlever les caractere *
                Comments = Replace(Comments, "*", "")

                Comments = Replace(Comments, "]", "]<font color = 'black'>")

                If InStr(Comments, "@") Then
                    Comments = Mid(Comments, 1, InStr(Comments, "@") - 3)
                End If

                ' Each <br> is inserted after the existing vbCrLf, so the output keeps both the
                ' raw line breaks and the HTML ones.
                Comments = Replace(Comments, vbCrLf, vbCrLf & "<br>")

                Comments = Replace(Comments, "(", "(<font color = 'blue'>")

                Comments = Replace(Comments, ")", "<font color = 'black'>)")

                Comments = Trim(Comments)

                Comments = Replace(Comments, "_", " ")


            Catch ex As Exception

            End Try
        Else
            TheEBICommentary = ""

        End If


        Dim EmplacementDuFichierDuLogo As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(738, EmplacementDuFichierDuLogo)
            ' Anchor 'EBI' lets the '#menu' links target this section; the logo comes from
            ' location 738.
            Dim PetComEntry As String = "<a name = 'EBI'><a href = '#menu'><img alt = 'Exell, Biblical Illustrator (56 vol.)" & "' src='" & EmplacementDuFichierDuLogo & "' width='38' height='57' border = '0' />" & "</a><b><font size = '4'>  Exell, Biblical Illustrator (56 vol.)</font><font face = 'Gentium' size = '3'></b> "

            If TheEBICommentary = "" Then
                ' With nothing gathered, the same French placeholder is used as in the other two
                ' sources.
                Comments = "<br>" & "Aucune entrée."
            End If

            Comments = PetComEntry & "<br><font face= 'Gentium' size = '3'>" & Comments & "</b>" & "<font color = 'black'>"


            Dim EmplacementDuFichierDebutLesFichiers As String = ""


            Try
                ' Errors from Scripturize_Threading are ignored so the page still reaches
                ' EnregistreCeDocument.
                Scripturize_Threading(Comments)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(737, EmplacementDuFichierDebutLesFichiers)

            ' The header, placeholder and save steps share one Catch, so a failure resolving
            ' location 737 or 738 skips the save and is logged with this method's name.
            fctNavigationGenerale.EnregistreCeDocument(Comments, EmplacementDuFichierDebutLesFichiers)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_EBI_Threading: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

End Class
