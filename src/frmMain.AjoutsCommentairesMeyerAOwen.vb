' Builds four HTML fragments for a verse reference passed as mot, one from each of four source
' text files. Each method scans its file line by line and treats any line containing "@" as a
' block header. It copies the text lines under the matching headers and applies string
' replacements that insert font and bold tags and turn each line break into a <br>. Each fragment
' then gets a fixed heading with an anchor, an image linking to '#menu' and a title, or the
' placeholder "Aucune entrée." when nothing matched. It is passed through Scripturize_Threading
' and saved with EnregistreCeDocument. The methods share no fields, and Ajouter_CGS2_Threading and
' Ajouter_ICCNT2_Threading also read the whole file at location 24 and hand it to
' VerifSiMonVersetEstDansCeRange.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Net.FtpWebRequest

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Ajoute Commentaires - Threading"


    ''' <summary>
    ''' Collects the block under the header "@" &amp; mot in source file 352 and saves it as a
    ''' formatted fragment to location 353. Only the first matching block is taken, because the GoTo
    ''' Fini on the next header line leaves both loops at once, so later headers are never read.
    ''' </summary>
    Private Sub Ajouter_MEYER_Threading(ByVal mot As String)
        Dim UnFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(352, UnFichier)
        Dim LeFichier As New StreamReader(UnFichier)
        Dim UneLigne As String = ""

        ' Headers are compared whole after Trim, so for mot "Jn 3:16" the line "  @Jn 3:16 "
        ' matches but "@Jn 3:16-21" does not.
        Dim LeMot As String = "@" & mot
        Dim OuverturePasFaite As String = ""
        Dim ResultText As String = ""

        Try
            ' Peek returns -1 at end of stream; an inner ReadLine can also reach the end, which
            ' then shows up as Nothing.
            Do While LeFichier.Peek <> -1
                UneLigne = LeFichier.ReadLine
                UneLigne = Trim(UneLigne)

                If UneLigne = LeMot Then
                    Do
                        UneLigne = LeFichier.ReadLine

                        ' Nothing means end of file: leaving the inner loop returns to the outer
                        ' Do While, whose Peek then ends the scan. Empty lines are skipped without
                        ' being added.
                        If UneLigne Is Nothing Then
                            Exit Do
                        ElseIf UneLigne = "" Then

                        Else
                            ' Any line containing "@" anywhere counts as the next header and ends
                            ' the block, so a text line containing "@" ends it too.
                            If InStr(UneLigne, "@") <> 0 Then
                                GoTo Fini
                            End If
                            UneLigne = Trim(UneLigne)
                            If UneLigne = "" Then

                            Else
                                ' A line starting with a digit loses everything up to and
                                ' including its first period, so "12. Grace here" becomes " Grace
                                ' here" with its leading space kept, since no Trim follows.
                                ' Without a period, InStr gives 0, Mid starts at 1 and the line is
                                ' unchanged.
                                If IsNumeric(Mid(UneLigne, 1, 1)) Then
                                    UneLigne = Mid(UneLigne, InStr(UneLigne, ".") + 1, UneLigne.Length)
                                End If
                                UneLigne = "<font color = 'green'><b>" & UneLigne
                                ' Every period gets the suffix, not only the first. "Grace here.
                                ' More." becomes "<font color = 'green'><b>Grace here.<font color
                                ' = 'black'></b> More.<font color = 'black'></b>", so the text up
                                ' to the first period shows green and bold.
                                UneLigne = Replace(UneLigne, ".", ".<font color = 'black'></b>", 1, -1, CompareMethod.Binary)
                                ResultText = ResultText & vbNewLine & UneLigne
                            End If
                        End If
                    Loop
                Else
                    'ON NE FAIT l'ajout que à la première occurence
                End If
            Loop
        Catch ex As Exception
            ' Read errors are logged and the method goes on with whatever was collected; Fini is
            ' reached both by falling out of the Try and by the GoTo, so the reader is closed on
            ' both paths.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
Fini:
        LeFichier.Close()

        'Vérifier si ResultText est vide
        If ResultText <> "" Then
            ' OuverturePasFaite is only a flag: "x" means text was found, and "" makes the later
            ' step substitute the placeholder.
            OuverturePasFaite = "x"
            Try
                ' The whole body opens in blue, and each "]" is followed by a switch back to
                ' black.
                ResultText = "<font color = 'blue'>" & ResultText
                ResultText = Replace(ResultText, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(ResultText, "@") Then
                    ' Cuts the text at the first "@", keeping InStr - 3 characters, so the "@" and
                    ' the two characters before it (a vbNewLine pair) are dropped. With "@" at
                    ' position 1 or 2 the negative length makes Mid throw, and the empty Catch
                    ' keeps the text as built so far.
                    ResultText = Mid(ResultText, 1, InStr(ResultText, "@") - 3)
                End If

                ' Each vbNewLine is kept and gains a <br> after it, so the HTML shows the same
                ' line breaks; the vbNewLine put before the first collected line therefore yields
                ' a leading <br> too.
                ResultText = Replace(ResultText, vbNewLine, "" & vbNewLine & "<br>")
                ' Parenthesised text shows in blue: "(" opens a blue font and ")" switches back to
                ' black just before itself.
                ResultText = Replace(ResultText, "(", "(<font color = 'blue'>")
                ResultText = Replace(ResultText, ")", "<font color = 'black'>)")

                ResultText = Trim(ResultText)

                ' Underscores in the source text are shown as spaces.
                ResultText = Replace(ResultText, "_", " ")
            Catch ex As Exception
            End Try
        Else
            OuverturePasFaite = ""
        End If

        Dim EmplacementduMotEntier As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(354, EmplacementduMotEntier)
            ' Heading of the fragment: a named anchor, an image linking to '#menu' whose source is
            ' location 354, and the bold title. It is prepended whether or not anything was found.
            Dim MotEntier As String = "<a name = 'MEYER'><a href = '#menu'><img alt = 'Meyer, Critical & Exegetical Commentary on the New Testament' src='" & EmplacementduMotEntier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Meyer, Critical & Exegetical Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "
            ' With no match the body becomes the placeholder "Aucune entrée.".
            If OuverturePasFaite = "" Then
                ResultText = "<br>Aucune entrée."
            End If
            ResultText = MotEntier & "<br><font face= 'Gentium' size = '3'>" & ResultText
            Dim EmplacementduMot As String = ""
            Try
                ' Exceptions from Scripturize_Threading are ignored, so the fragment is still
                ' saved.
                Scripturize_Threading(ResultText)
            Catch ex As Exception
            End Try

            ' Written to location 353; failures in this block are logged with the method name.
            fctNavigationGenerale.EmplacementDuFichier(353, EmplacementduMot)
            fctNavigationGenerale.EnregistreCeDocument(ResultText, EmplacementduMot)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_MEYER_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the fragment for source file 349 from three kinds of block: the chapter-level header
    ''' AbbrevAC2, the exact verse header ChapitreCDMotEntier, and range headers with "-" that
    ''' VerifSiMonVersetEstDansCeRange accepts. The saved result, at location 350, lists the verse
    ''' block, then the chapter block, then accepted range blocks.
    ''' </summary>
    Private Sub Ajouter_CGS2_Threading(ByVal mot As String)
        Dim UnFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(349, UnFichier)
        Dim UneLigne As String = ""
        Dim NouveauMot As String = ""

        ' The first three characters of mot are the book abbreviation. It is passed through
        ' DecodeAbrev and LivresFRtoEN, and whatever abbrev holds afterwards is kept as AbbrevAC
        ' and used in every header searched for.
        Dim abbrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(NouveauMot, abbrev)

        Dim AbbrevAC As String = ""
        fctNavigationGenerale.LivresFRtoEN(NouveauMot, abbrev)
        AbbrevAC = abbrev
        ' Example with mot "Jn 3:16" and abbrev ending up as "Jhn": Mid(mot, 4) is " 3:16", so
        ' this is "@Jhn 3:16", and the cut before ":" leaves the chapter header "@Jhn 3". A mot
        ' without ":" gives InStr 0 and a negative Mid length, which throws outside any Try.
        Dim AbbrevAC2 As String = "@" & abbrev & Mid(mot, 4, mot.Length)
        AbbrevAC2 = Mid(AbbrevAC2, 1, InStr(AbbrevAC2, ":") - 1)

        Dim LeMot As String = ""
        Dim ResultText As String = ""
        Dim LeMotEntier As String = ""
        ' In the same example ChapitreCDMot is "@Jhn 3:16". mot is then reduced to the text
        ' between the first space and the first ":", "3", so LeMot is the prefix "@Jhn 3:" that
        ' range headers such as "@Jhn 3:14-21" contain.
        Dim ChapitreCDMot As String = "@" & abbrev & Mid(mot, 4, mot.Length)
        Dim ChapitreCDMotEntier As String = ChapitreCDMot
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        LeMot = "@" & abbrev & " " & mot & ":"

        Dim OuverturePasFaite As String = ""
        Dim LeContenuAcontrolerPourVerifPluralite As String = ""

        Dim EmplacementMonCommentaire As String = ""
        ' The whole file at location 24 is read once, up front, and is only passed on to
        ' VerifSiMonVersetEstDansCeRange.
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementMonCommentaire)
        Dim LecteurMonCommentaire As New StreamReader(EmplacementMonCommentaire)
        Dim MonCommentaire As String = LecteurMonCommentaire.ReadToEnd
        LecteurMonCommentaire.Close()
        Dim LeFichier As New StreamReader(UnFichier)

        Dim OKplus As Boolean = False
        Dim ConstrucResultText2 As String = ""
        Try
            Do While LeFichier.Peek <> -1
                UneLigne = LeFichier.ReadLine
' Target of the GoTo statements below. When an inner loop meets the next header it jumps here to
' classify that same line without reading another, so back-to-back headers are not lost.
VerifierEntete:
                UneLigne = Trim(UneLigne)

                ' Chapter-level header: its following nonblank lines go into LeMotEntier without
                ' any tags.
                If UneLigne = AbbrevAC2 Then
                    Do
                        UneLigne = LeFichier.ReadLine

                        ' Comparing a String with = Nothing is true for an empty line as well as
                        ' for end of file, so an empty line also ends this block; control then
                        ' drops into the verse-block loop below.
                        If UneLigne = Nothing Then
                            Exit Do
                        ElseIf InStr(UneLigne, "@") Then
                            GoTo VerifierEntete
                        Else
                            UneLigne = Trim(UneLigne)
                            If UneLigne <> "" Then
                                If UneLigne = "" Then

                                Else
                                    LeMotEntier = LeMotEntier & vbNewLine & UneLigne
                                End If
                            End If
                        End If
                    Loop
                ElseIf UneLigne <> ChapitreCDMotEntier Then
                    ' Any header other than the chapter or exact verse header skips straight to
                    ' the range test at Prochain.
                    GoTo Prochain
                End If
                Do
                    UneLigne = LeFichier.ReadLine

                    If UneLigne Is Nothing Then
                        Exit Do
                    ElseIf Trim(UneLigne) = ChapitreCDMotEntier Then

                    ElseIf InStr(UneLigne, "@") Then
                        GoTo VerifierEntete
                    Else
                        UneLigne = Trim(UneLigne)
                        If UneLigne <> "" Then
                            ' Lines containing "]" open green bold; every collected line ends with
                            ' </b> and a black font, so the bold never runs past its line.
                            If InStr(UneLigne, "]") Then
                                UneLigne = "<b><font color = 'green'>" & UneLigne
                            End If
                            ResultText = ResultText & vbNewLine & UneLigne & "</b><font color = 'black'>"
                        End If
                    End If
                Loop
Prochain:
                ' InStr(...) <> Nothing compares with 0, so this needs a line containing both
                ' LeMot and "-", a range header of the same chapter such as "@Jhn 3:14-21".
                If InStr(UneLigne, LeMot) <> Nothing And (InStr(UneLigne, "-") <> Nothing) Then

                    ' The "@" is removed and the abbreviation is decoded again from an empty
                    ' abbrev. AbbrevAC is then replaced by the new value in both the range header
                    ' and the verse reference before they are compared.
                    UneLigne = Replace(UneLigne, "@", "", 1, -1, CompareMethod.Binary)

                    LeContenuAcontrolerPourVerifPluralite = Replace(ChapitreCDMot, "@", "", 1, -1, CompareMethod.Binary)
                    abbrev = ""
                    fctNavigationGenerale.DecodeAbrev(NouveauMot, abbrev)

                    UneLigne = Replace(UneLigne, AbbrevAC, abbrev, 1, -1, CompareMethod.Binary)
                    LeContenuAcontrolerPourVerifPluralite = Replace(LeContenuAcontrolerPourVerifPluralite, AbbrevAC, abbrev, 1, -1, CompareMethod.Binary)

                    ' OKplus decides whether the block under this range header is copied; the
                    ' shown code assigns it False only once, before the scan.
                    VerifSiMonVersetEstDansCeRange(UneLigne, LeContenuAcontrolerPourVerifPluralite, MonCommentaire, OKplus)

                    If OKplus Then
                        Do
                            UneLigne = LeFichier.ReadLine
                            If UneLigne Is Nothing Then
                                Exit Do
                            ElseIf InStr(UneLigne, "@") Then
                                GoTo VerifierEntete
                            Else
                                UneLigne = Trim(UneLigne)
                                If UneLigne <> "" Then
                                    If InStr(UneLigne, "]") Then
                                        UneLigne = "<b><font color = 'green'>" & UneLigne
                                    End If
                                    ' Accepted range blocks go to ConstrucResultText2, which is
                                    ' appended after the verse and chapter text.
                                    ConstrucResultText2 = ConstrucResultText2 & vbNewLine & UneLigne & "</b><font color = 'black'>"
                                End If
                            End If
                        Loop
                    End If
                Else
                    ' Lines that are not headers of interest are dropped; Suivant only leads to
                    ' the next read.
                    GoTo Suivant
                End If
Suivant:
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        LeFichier.Close()

        ' The chapter block gets a green heading of two em dashes plus the chapter header without
        ' "@", for example "&#8212;&#8212;Jhn 3".
        If LeMotEntier <> "" Then
            AbbrevAC2 = Mid(AbbrevAC2, 2, AbbrevAC2.Length)
            LeMotEntier = "<b><br><font color = 'green'>&#8212;&#8212;" & AbbrevAC2 & "</b><br><font color = 'black'>" & LeMotEntier
        End If
        ' The verse heading is ChapitreCDMot without "@". With no verse block the chapter block
        ' stands alone, and accepted range blocks are appended in every case.
        If ResultText <> "" Then
            ChapitreCDMotEntier = "<b><font color = 'green'>&#8212;&#8212;" & Mid(ChapitreCDMot, 2, ChapitreCDMotEntier.Length) & "<font color = 'black'></b>"
            ResultText = ChapitreCDMotEntier & ResultText
            If LeMotEntier <> "" Then
                ResultText = ResultText & "<br>" & LeMotEntier
            End If
        Else
            ResultText = LeMotEntier
        End If
        ResultText = ResultText & ConstrucResultText2

        'Vérifier si ResultText est vide
        If ResultText <> "" Then
            OuverturePasFaite = "x"
            Try
                ' Asterisks are removed, and each "]" closes the bold and returns to black after
                ' the green opening added per line.
                ResultText = Replace(ResultText, "*", "")
                ResultText = Replace(ResultText, "]", "]</b><font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(ResultText, "@") Then
                    ' Same cut at the first "@" as in Ajouter_MEYER_Threading: InStr - 3
                    ' characters are kept.
                    ResultText = Mid(ResultText, 1, InStr(ResultText, "@") - 3)
                End If

                ' Line breaks gain a <br>, parentheses get blue content, and underscores become
                ' spaces, as in Ajouter_MEYER_Threading.
                ResultText = Replace(ResultText, vbNewLine, "" & vbNewLine & "<br>")
                ResultText = Replace(ResultText, "(", "(<font color = 'blue'>")
                ResultText = Replace(ResultText, ")", "<font color = 'black'>)")

                ResultText = Trim(ResultText)

                ResultText = Replace(ResultText, "_", " ")
            Catch ex As Exception
            End Try
        Else
            OuverturePasFaite = ""
        End If

        Dim EmplacementduMotEntier As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(351, EmplacementduMotEntier)
            ' Same heading layout as the other methods, with its image from location 351; the
            ' trailing </b> and black font are added after the body.
            Dim MotEntier As String = "<a name = 'CGTSC'><a href = '#menu'><img alt = 'Cambridge Greek Testament for Schools and Colleges (21 vols)' src='" & EmplacementduMotEntier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Cambridge Greek Testament for Schools and Colleges (21 vols)</font><font face = 'Gentium' size = '3'></b> "
            If OuverturePasFaite = "" Then
                ResultText = "<br>Aucune entrée."
            End If
            ResultText = MotEntier & "<br><font face= 'Gentium' size = '3'>" & ResultText & "</b><font color = 'black'>"
            Dim EmplacementduMot As String = ""
            Try
                Scripturize_Threading(ResultText)
            Catch ex As Exception
            End Try

            ' Saved to location 350.
            fctNavigationGenerale.EmplacementDuFichier(350, EmplacementduMot)
            fctNavigationGenerale.EnregistreCeDocument(ResultText, EmplacementduMot)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_CGS2_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Same search as Ajouter_CGS2_Threading on source file 722, saved to location 347, with three
    ''' differences. The header tests form one If/ElseIf chain, so each header line is classified
    ''' once. End of file is tested with Is Nothing, so empty lines are just skipped. Accepted range
    ''' blocks go straight into ResultText.
    ''' </summary>
    Private Sub Ajouter_ICCNT2_Threading(ByVal mot As String)
        Dim UnFichier As String = ""
        Dim UneLigne As String
        Dim NouveauMot As String = ""
        Dim LeMot As String
        Dim ResultText As String
        Dim LeMotEntier As String
        Dim ChapitreCDMot As String
        Dim ChapitreCDMotEntier As String
        Dim OuverturePasFaite As String
        Dim LeContenuAcontrolerPourVerifPluralite As String
        Dim OKplus As Boolean
        Dim EmplacementduMotEntier As String = ""
        Dim AbbrevAC As String = ""
        Dim abbrev As String = ""

        fctNavigationGenerale.EmplacementDuFichier(722, UnFichier)
        UneLigne = ""

        abbrev = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(NouveauMot, abbrev)

        fctNavigationGenerale.LivresFRtoEN(NouveauMot, abbrev)
        AbbrevAC = abbrev
        Dim AbbrevAC2 As String = "@" & abbrev & Mid(mot, 4, mot.Length)
        ' For mot "Jn 3:16" with abbrev ending up as "Jhn": AbbrevAC2 is the chapter header "@Jhn
        ' 3", ChapitreCDMot the verse header "@Jhn 3:16", and LeMot the range prefix "@Jhn 3:".
        AbbrevAC2 = Mid(AbbrevAC2, 1, InStr(AbbrevAC2, ":") - 1)

        LeMot = ""
        ResultText = ""
        LeMotEntier = ""
        ChapitreCDMot = "@" & abbrev & Mid(mot, 4, mot.Length)
        ChapitreCDMotEntier = ChapitreCDMot
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        LeMot = "@" & abbrev & " " & mot & ":"

        OuverturePasFaite = ""
        LeContenuAcontrolerPourVerifPluralite = ""

        Dim EmplacementMonCommentaire As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementMonCommentaire)
        Dim LecteurMonCommentaire As New StreamReader(EmplacementMonCommentaire)
        Dim MonCommentaire As String = LecteurMonCommentaire.ReadToEnd
        LecteurMonCommentaire.Close()
        Dim LeFichier As New StreamReader(UnFichier)

        OKplus = False

        Try
            Do While LeFichier.Peek <> -1
                UneLigne = LeFichier.ReadLine
' Jumping back here from an inner loop re-tests the header that ended a block, so a chapter block
' followed directly by the verse header still collects both.
VerifierEntete:
                UneLigne = Trim(UneLigne)

                If UneLigne = AbbrevAC2 Then
                    Do
                        UneLigne = LeFichier.ReadLine

                        If UneLigne Is Nothing Then
                            Exit Do
                        ElseIf InStr(UneLigne, "@") Then
                            GoTo VerifierEntete
                        Else
                            UneLigne = Trim(UneLigne)
                            If UneLigne <> "" Then
                                If UneLigne = "" Then

                                Else
                                    LeMotEntier = LeMotEntier & vbNewLine & UneLigne
                                End If
                            End If
                        End If
                    Loop
                ElseIf UneLigne = ChapitreCDMotEntier Then
                    Do
                        UneLigne = LeFichier.ReadLine

                        If UneLigne Is Nothing Then
                            Exit Do
                        ElseIf InStr(UneLigne, "@") Then
                            GoTo VerifierEntete
                        Else
                            UneLigne = Trim(UneLigne)
                            If UneLigne <> "" Then
                                If InStr(UneLigne, "]") Then
                                    UneLigne = "<b><font color = 'green'>" & UneLigne
                                End If
                                ResultText = ResultText & vbNewLine & UneLigne & "</b><font color = 'black'>"
                            End If
                        End If
                    Loop
                ElseIf InStr(UneLigne, LeMot) <> Nothing And (InStr(UneLigne, "-") <> Nothing) Then

                    UneLigne = Replace(UneLigne, "@", "", 1, -1, CompareMethod.Binary)

                    ' ChapitreCDMotEntier still equals ChapitreCDMot here; it is only rewritten
                    ' after the scan.
                    LeContenuAcontrolerPourVerifPluralite = Replace(ChapitreCDMotEntier, "@", "", 1, -1, CompareMethod.Binary)

                    abbrev = ""
                    fctNavigationGenerale.DecodeAbrev(NouveauMot, abbrev)

                    UneLigne = Replace(UneLigne, AbbrevAC, abbrev, 1, -1, CompareMethod.Binary)
                    LeContenuAcontrolerPourVerifPluralite = Replace(LeContenuAcontrolerPourVerifPluralite, AbbrevAC, abbrev, 1, -1, CompareMethod.Binary)

                    VerifSiMonVersetEstDansCeRange(UneLigne, LeContenuAcontrolerPourVerifPluralite, MonCommentaire, OKplus)

                    If OKplus Then
                        Do
                            UneLigne = LeFichier.ReadLine
                            If UneLigne Is Nothing Then
                                Exit Do
                            ElseIf InStr(UneLigne, "@") Then
                                GoTo VerifierEntete
                            Else
                                UneLigne = Trim(UneLigne)
                                If UneLigne <> "" Then
                                    If InStr(UneLigne, "]") Then
                                        UneLigne = "<b><font color = 'green'>" & UneLigne
                                    End If
                                    ' Accepted range text lands in ResultText, so after assembly
                                    ' it sits under the verse heading, before the chapter block.
                                    ResultText = ResultText & vbNewLine & UneLigne & "</b><font color = 'black'>"
                                End If
                            End If
                        Loop
                    End If
                Else
                    ' Other lines are skipped; Prochain only closes the loop.
                    GoTo Prochain
                End If
Prochain:
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        LeFichier.Close()

        ' Headings and joining follow Ajouter_CGS2_Threading: chapter heading on LeMotEntier,
        ' verse heading on ResultText, and the chapter block placed after the verse text.
        If LeMotEntier <> "" Then
            AbbrevAC2 = Mid(AbbrevAC2, 2, AbbrevAC2.Length)
            LeMotEntier = "<b><br><font color = 'green'>&#8212;&#8212;" & AbbrevAC2 & "</b><br><font color = 'black'>" & LeMotEntier
        End If
        If ResultText <> "" Then
            ChapitreCDMotEntier = "<b><font color = 'green'>&#8212;&#8212;" & Mid(ChapitreCDMot, 2, ChapitreCDMotEntier.Length) & "<font color = 'black'></b>"
            ResultText = ChapitreCDMotEntier & ResultText
            If LeMotEntier <> "" Then
                ResultText = ResultText & "<br>" & LeMotEntier
            End If
        Else
            ResultText = LeMotEntier
        End If

        If ResultText <> "" Then
            OuverturePasFaite = "x"
            Try
                ' Same clean-up as Ajouter_CGS2_Threading: asterisks removed, "]" closes bold, cut
                ' at "@", <br> added per line break, parentheses in blue, underscores turned into
                ' spaces.
                ResultText = Replace(ResultText, "*", "")
                ResultText = Replace(ResultText, "]", "]</b><font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(ResultText, "@") Then
                    ResultText = Mid(ResultText, 1, InStr(ResultText, "@") - 3)
                End If
                ResultText = Replace(ResultText, vbNewLine, "" & vbNewLine & "<br>")
                ResultText = Replace(ResultText, "(", "(<font color = 'blue'>")
                ResultText = Replace(ResultText, ")", "<font color = 'black'>)")
                ResultText = Trim(ResultText)
                ResultText = Replace(ResultText, "_", " ")
            Catch ex As Exception
            End Try
        Else
            OuverturePasFaite = ""
        End If

        Try
            fctNavigationGenerale.EmplacementDuFichier(348, EmplacementduMotEntier)
            ' Heading image source is location 348.
            Dim MotEntier As String = "<a name = 'ICCNT'><a href = '#menu'><img alt = 'International Critical Commentary / New Testament' src='" & EmplacementduMotEntier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  International Critical Commentary / New Testament</font><font face = 'Gentium' size = '3'></b> "
            If OuverturePasFaite = "" Then
                ResultText = "<br>Aucune entrée."
            End If
            ResultText = MotEntier & "<br><font face= 'Gentium' size = '3'>" & ResultText & "</b><font color = 'black'>"
            Dim EmplacementduMot As String = ""
            Try
                Scripturize_Threading(ResultText)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(347, EmplacementduMot)
            fctNavigationGenerale.EnregistreCeDocument(ResultText, EmplacementduMot)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_ICCNT2_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub
    Private Sub Ajouter_OWEN_Threading(ByVal mot As String)
        Dim UnFichier As String = ""
        ' Example with mot "Heb 4:12": Texte is everything after the first ":", "12"; Mid(mot, 4)
        ' is " 4:12", cut before ":" to " 4", so Cible is "@Hebrews 4:12". A mot without ":" makes
        ' the Mid length on the next lines negative, which throws before any Try.
        Dim Texte As String = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        fctNavigationGenerale.EmplacementDuFichier(640, UnFichier)
        Dim LeFichier As New StreamReader(UnFichier)
        Dim UneLigne As String = ""
        Dim BrettDEB As String = Mid(mot, 4)
        BrettDEB = Mid(BrettDEB, 1, InStr(BrettDEB, ":") - 1)
        Dim Cible As String = "@Hebrews " & Trim(BrettDEB) & ":" & Trim(Texte)
        Cible = Trim(Cible)
        Dim ResultText As String = ""
        Dim ResultText2 As String = ""
        Try
            Do While LeFichier.Peek <> -1
                UneLigne = LeFichier.ReadLine
                ' The raw line must equal Cible exactly, so leading or trailing spaces in the file
                ' prevent a match.
                If UneLigne = Cible Then
                    Do
                        UneLigne = LeFichier.ReadLine
                        ' A block ends at end of file or at the next line containing "@". That
                        ' header is consumed without being tested, so a matching header right
                        ' after a block is missed, while later matches are collected and
                        ' concatenated.
                        If UneLigne Is Nothing OrElse InStr(UneLigne, "@") <> 0 Then
                            Exit Do
                        Else
                            ResultText2 = ResultText2 & vbNewLine & UneLigne
                        End If
                    Loop
                Else
                    'SUIVANT
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain_Ajouter_OWEN_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        LeFichier.Close()

        'Vérifier si ResultText est vide
        If ResultText2 <> "" Then
            ResultText = "x"
            Try
                ' The three bracket replacements combine: "[a]" becomes "[<font color =
                ' 'green'>a<font color = 'black'>]<font color = 'black'>", so bracketed text shows
                ' green and what follows shows black.
                ResultText2 = Replace(ResultText2, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(ResultText2, "@") Then
                    ' Same cut at the first "@" as in the other methods, keeping InStr - 3
                    ' characters.
                    ResultText2 = Mid(ResultText2, 1, InStr(ResultText2, "@") - 3)
                End If

                ResultText2 = Replace(ResultText2, vbNewLine, "" & vbNewLine & "<br>")
                ResultText2 = Replace(ResultText2, "[", "[<font color = 'green'>")
                ResultText2 = Replace(ResultText2, "]", "<font color = 'black'>]")
                ResultText2 = Replace(ResultText2, "(", "(<font color = 'blue'>")
                ResultText2 = Replace(ResultText2, ")", "<font color = 'black'>)")

                ResultText2 = Trim(ResultText2)

            Catch ex As Exception
            End Try
        Else
            ResultText = ""
        End If

        Dim EmplacementduMot As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(641, EmplacementduMot)
            ' The image source here is location 641, and the fragment is saved to location 642
            ' below.
            Dim MotEntier As String = "<a name = 'OWE'><a href = '#menu'><img alt = 'Owen, Commentary on the Epistle to the Hebrews' src = '" & EmplacementduMot & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Owen, Commentary on the Epistle to the Hebrews (6 vol.)</font><font face = 'Gentium' size = '3'></b> "
            ' ResultText is "x" only when text was found; otherwise the body becomes the
            ' placeholder.
            If ResultText = "" Then
                ResultText2 = "<br>Aucune entrée."
            End If

            ResultText2 = MotEntier & "<br><font face= 'Gentium' size = '3'>" & ResultText2
            Dim EmplacementduMotEntier As String = ""

            Try
                ' Errors from Scripturize_Threading are ignored, so saving still follows.
                Scripturize_Threading(ResultText2)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(642, EmplacementduMotEntier)
            fctNavigationGenerale.EnregistreCeDocument(ResultText2, EmplacementduMotEntier)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain_Ajouter_OWEN_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub
#End Region

End Class
