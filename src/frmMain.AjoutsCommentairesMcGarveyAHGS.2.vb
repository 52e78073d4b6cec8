' Builds HTML commentary pages from four line-based commentary files. Each method takes a
' reference such as "Mat 5:3" and scans its own source file for the matching entry. It colors
' verse numbers, bracketed text and parenthesized text with font tags, then writes the page to its
' own output location. Entries start at lines holding "@" (for Broadus, at lines starting with the
' book and "_"), and collection stops at the next such line. Kretzmann and Godbey run the same
' steps, and also accept range headings that VerifSiMonVersetEstDansCeRange confirms against the
' full Bible text. Every page passes through Scripturize_Threading before EnregistreCeDocument
' saves it, and failures are logged through BP_Log instead of being raised.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text.Encoding
Imports System.Management
Imports Microsoft.Win32
Imports System.Data.OleDb


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Threading"

    ''' <summary>
    ''' mot must hold the book abbreviation in its first three characters, then a space, the
    ''' chapter, a colon and the verse. Without a colon, the Mid calls below get a negative length
    ''' and raise an exception before any Try is reached.
    ''' </summary>
    Private Sub Ajouter_Kretzmann_Threading(ByVal mot As String)
        Dim LaBible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(705, LaBible)
        Dim SR As New StreamReader(LaBible)
        Dim MaLigneBiblique As String = ""
        Dim strAbrev As String = ""
        ' Only the first three characters are used as the book name. The search strings below use
        ' whatever value NomAbrev holds after DecodeAbrev and LivresFRtoEN.
        Dim NomAbrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strAbrev, NomAbrev)

#Region "ReverseNamo"

        Dim strLivreStandard As String = ""
        fctNavigationGenerale.LivresFRtoEN(strAbrev, NomAbrev)
        ' strLivreStandard keeps this converted name, so the range branch can swap it out of the
        ' heading and the reference after NomAbrev is rebuilt.
        strLivreStandard = NomAbrev

#End Region

        ' Chapitre is the exact heading of an introduction entry. For "Mat 5:3" it is "@" plus the
        ' converted name plus " 5:3", because Mid from position 4 keeps the space and everything
        ' after the abbreviation.
        Dim Chapitre As String = "@" & NomAbrev & Mid(mot, 4, mot.Length)
        ' These two steps cut mot down to the chapter: "Mat 5:3" becomes "5:3" after the first
        ' space, then "5" before the colon.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        ' ChapitreEtVerset is a prefix shared by every heading in the same chapter, so a heading
        ' for verses 1-12 of chapter 5 is found when verse 3 is requested.
        Dim ChapitreEtVerset As String = "@" & NomAbrev & " " & mot & ":"
        Dim NomDuControle As String = ""
        Dim NomControleTrouve As String = ""

        Dim Emplacement_du_fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_du_fichier)
        ' The whole Bible file is loaded into memory once, because VerifSiMonVersetEstDansCeRange
        ' receives it for each range heading met during the scan.
        Dim SR_Bible As New StreamReader(Emplacement_du_fichier)
        Dim Bible As String = SR_Bible.ReadToEnd
        SR_Bible.Close()
        ' StatusAjoutVerset is never reset. Once it is True, the inner loop either leaves the Try
        ' or reaches end of file, so an earlier True cannot carry over to a later heading.
        Dim StatusAjoutVerset As Boolean = False

        Dim strSauvegarde_Reference As String = ""

#Region "On travaille les introductions"

        Try
            Do While SR.Peek <> -1
                MaLigneBiblique = SR.ReadLine
                MaLigneBiblique = Trim(MaLigneBiblique)
                ' An exact match starts an introduction entry. Its lines are kept as they are,
                ' without the number coloring applied to range entries.
                If MaLigneBiblique = Chapitre Then

                    Do While SR.Peek <> -1
                        MaLigneBiblique = SR.ReadLine
                        ' Any line containing "@" counts as the next heading. Exit Try ends the
                        ' whole scan, so only the first matching entry is collected.
                        If InStr(MaLigneBiblique, "@") <> 0 Then

                            'On est arrivé à la prochaine entrée biblique.
                            Exit Try
                        Else
                            MaLigneBiblique = Trim(MaLigneBiblique)
                            ' Blank lines are skipped so they add no empty separators.
                            If MaLigneBiblique = "" Then

                            Else
                                ' Each kept line is prefixed with CRLF. Later every CRLF gets a
                                ' line break tag, which also puts one before the first line.
                                NomControleTrouve = NomControleTrouve & vbCr & vbLf & MaLigneBiblique
                            End If
                        End If
                    Loop
                End If
                ' A line with this chapter's prefix and a hyphen is taken as a range heading.
                ' Because only the chapter is in the prefix, ranges starting at any verse of the
                ' chapter are examined.
                If InStr(MaLigneBiblique, ChapitreEtVerset) <> 0 And InStr(MaLigneBiblique, "-") <> 0 Then
                    'On gère un range

                    MaLigneBiblique = Replace(MaLigneBiblique, "@", "")
                    ' The reference given to the range check is the requested chapter and verse
                    ' without the "@", e.g. the converted name followed by " 5:3".
                    strSauvegarde_Reference = Replace(Chapitre, "@", "")

#Region "ReverseNamo"

                    ' NomAbrev is cleared and rebuilt by DecodeAbrev from strAbrev. The converted
                    ' name is then replaced by it in both the heading and the reference, so both
                    ' reach the range check with the same book naming.
                    NomAbrev = ""
                    fctNavigationGenerale.DecodeAbrev(strAbrev, NomAbrev)
                    MaLigneBiblique = Replace(MaLigneBiblique, strLivreStandard, NomAbrev)
                    strSauvegarde_Reference = Replace(strSauvegarde_Reference, strLivreStandard, NomAbrev)

#End Region

                    ' VerifSiMonVersetEstDansCeRange sets StatusAjoutVerset from the heading, the
                    ' reference and the Bible text. Only when it is True are the lines of this
                    ' entry collected.
                    VerifSiMonVersetEstDansCeRange(MaLigneBiblique, strSauvegarde_Reference, Bible, StatusAjoutVerset)
                    If StatusAjoutVerset = True Then
                        Do While SR.Peek <> -1
                            MaLigneBiblique = SR.ReadLine
                            If InStr(MaLigneBiblique, "@") <> 0 Then

                                'On est arrivé à la prochaine entrée biblique.
                                Exit Try
                            Else
                                MaLigneBiblique = Trim(MaLigneBiblique)
                                If MaLigneBiblique = "" Then

                                Else
                                    ' A line starting with a digit, such as "3. Blessed", turns
                                    ' green from its start, and every period in it, not only the
                                    ' first, is followed by a switch back to black. So "3." shows
                                    ' green and the text after it black.
                                    If IsNumeric(Mid(MaLigneBiblique, 1, 1)) Then
                                        MaLigneBiblique = "<font color = 'green'>" & MaLigneBiblique
                                        MaLigneBiblique = Replace(MaLigneBiblique, ".", ".<font color = 'black'>")
                                    End If
                                    ' This test runs on the possibly altered line. A line still
                                    ' ending in a digit, such as "compare verse 12", is wrapped in
                                    ' blue and closed with black.
                                    If IsNumeric(Microsoft.VisualBasic.Right(MaLigneBiblique, 1)) Then
                                        MaLigneBiblique = "<font color = 'blue'>" & MaLigneBiblique & "<font color = 'black'>"
                                    End If
                                    NomControleTrouve = NomControleTrouve & vbCr & vbLf & MaLigneBiblique
                                End If
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch exErreur As Exception
            ' A read failure is only logged. Whatever was collected before it is still formatted
            ' and saved below.
            fctGestionDesErreurs.BP_Log(exErreur.Message & vbCr & vbLf _
              & exErreur.Message & vbCr & vbLf _
              & exErreur.StackTrace)
        End Try

#End Region

        ' Exit Try jumps to just after End Try, so both the early exit and the end-of-file path
        ' reach this Close.
        SR.Close()
        ' NomDuControle is only a found flag: "x" when text was collected and empty otherwise. It
        ' decides below whether the "no entry" message replaces the body.
        If NomControleTrouve <> "" Then
            NomDuControle = "x"
            Try
                ' Asterisks are dropped. Each "]" is followed by a black font tag, which ends any
                ' color opened inside the brackets.
                NomControleTrouve = Replace(NomControleTrouve, "*", "")
                NomControleTrouve = Replace(NomControleTrouve, "]", "]<font color = 'black'>")
                ' The text is cut to end three characters before the first "@". With lines joined
                ' by CRLF, this drops the line break, the "@" and everything after. If "@" sits in
                ' the first two characters, the length turns negative; the empty Catch then
                ' swallows the exception and the rest of this block is skipped.
                If InStr(NomControleTrouve, "@") <> 0 Then
                    NomControleTrouve = Mid$(NomControleTrouve, 1, InStr(NomControleTrouve, "@") - 3)
                End If
                ' The order matters. Each CRLF gets a line break tag, then parentheses are
                ' colored, and underscores become spaces last. For example, "(see v. 4)" becomes
                ' an opening parenthesis, a blue tag, "see v. 4", a black tag and a closing
                ' parenthesis.
                NomControleTrouve = Replace(NomControleTrouve, vbCr & vbLf, vbCr & vbLf & "<br>")
                NomControleTrouve = Replace(NomControleTrouve, "(", "(<font color = 'blue'>")
                NomControleTrouve = Replace(NomControleTrouve, ")", "<font color = 'black'>)")
                NomControleTrouve = Trim(NomControleTrouve)
                NomControleTrouve = Replace(NomControleTrouve, "_", " ")
            Catch exErreur As Exception
            End Try
        Else
            NomDuControle = ""
        End If

        Dim strEmplacement_Kretzmann As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(707, strEmplacement_Kretzmann)
            ' The title holds a named anchor, plus an image that links back to the '#menu' anchor.
            ' The image path comes from location code 707.
            Dim Titre As String = "<a name = 'KTZ'><a href = '#menu'><img alt = 'Kretzmann, Popular Commentary of the Bible' src='" & strEmplacement_Kretzmann & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Kretzmann, Popular Commentary of the Bible</font><font face = 'Gentium' size = '3'></b> "

            ' When nothing was found, the body becomes the French "no entry" message, so a page is
            ' still built and saved.
            If NomDuControle = "" Then
                NomControleTrouve = "<br>Aucune entrée."
            End If
            ' The saved page is the title, then a Gentium font block holding the body, then a
            ' reset to black.
            NomControleTrouve = Titre & "<br><font face= 'Gentium' size = '3'>" & NomControleTrouve & "</b><font color = 'black'>"
            Dim strEmplacement_HTML_ As String = ""
            Try
                ' The text saved is NomControleTrouve as it stands after this call. If the call
                ' throws, the text built so far is saved unchanged.
                Scripturize_Threading(NomControleTrouve)
            Catch ex As Exception
                'Le texte original est utilisé avant d'être scripturize.
            End Try

            fctNavigationGenerale.EmplacementDuFichier(706, strEmplacement_HTML_)
            ' The page goes to the path returned for location code 706, which differs from the
            ' source code 705 and the image code 707.
            fctNavigationGenerale.EnregistreCeDocument(NomControleTrouve, strEmplacement_HTML_)
        Catch exErreur As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Kretzmann_Threading : " & exErreur.Message & vbCr & vbLf _
    & exErreur.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' This method searches by chapter only. It takes the first heading containing the chapter key
    ''' and colors numbers on every collected line; the requested verse plays no part in the match.
    ''' </summary>
    Private Sub Ajouter_McGarvey_Threading(ByVal mot As String)
        Dim LaBible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(708, LaBible)
        Dim SR As New StreamReader(LaBible)
        Dim MaLigneBiblique As String = ""
        Dim strAbrev As String = ""
        Dim NomAbrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strAbrev, NomAbrev)
        fctNavigationGenerale.LivresFRtoEN(strAbrev, NomAbrev)
        ' For "Act 2:38", chapitre starts as "@" plus the converted name plus " 2:38". It is cut
        ' before the colon and a double quote is appended, giving a key ending in 2 and a quote.
        ' The quote keeps chapter 2 from matching headings for chapters 20 to 29.
        Dim chapitre As String = "@" & NomAbrev & Mid(mot, 4, mot.Length)
        chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1) & """"
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim ChapitreEtVerset As String = "@" & NomAbrev & " " & mot & ":"
        Dim NomDuControle As String = ""
        Dim NomControleTrouve As String = ""
        Dim Emplacement_de_la_bible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_de_la_bible)
        Dim SR_Bible As New StreamReader(Emplacement_de_la_bible)
        Dim Bible As String = SR_Bible.ReadToEnd
        SR_Bible.Close()
        Try
            Do While SR.Peek <> -1
                MaLigneBiblique = SR.ReadLine
                MaLigneBiblique = Trim(MaLigneBiblique)
                ' Contains, not equality, is used here, so the key may appear anywhere in the
                ' trimmed heading line.
                If MaLigneBiblique.Contains(chapitre) = True Then
                    Do While SR.Peek <> -1
                        MaLigneBiblique = SR.ReadLine
                        ' As in the Kretzmann scan, the next line containing "@" ends the whole
                        ' search, so a single chapter entry is collected.
                        If InStr(MaLigneBiblique, "@") <> 0 Then

                            'On est arrivé à la prochaine entrée biblique.
                            Exit Try
                        Else
                            MaLigneBiblique = Trim(MaLigneBiblique)
                            If MaLigneBiblique = "" Then

                            Else
                                ' Verse numbers at line start turn green with every period reset
                                ' to black, and lines ending in a digit turn blue.
                                If IsNumeric(Mid(MaLigneBiblique, 1, 1)) Then
                                    MaLigneBiblique = "<font color = 'green'>" & MaLigneBiblique
                                    MaLigneBiblique = Replace(MaLigneBiblique, ".", ".<font color = 'black'>")
                                End If
                                If IsNumeric(Microsoft.VisualBasic.Right(MaLigneBiblique, 1)) Then
                                    MaLigneBiblique = "<font color = 'blue'>" & MaLigneBiblique & "<font color = 'black'>"
                                End If
                                NomControleTrouve = NomControleTrouve & vbCr & vbLf & MaLigneBiblique
                            End If
                        End If
                    Loop
                End If
            Loop
        Catch exErreur As Exception
            ' Failures while reading are logged, and any text gathered before the failure is still
            ' processed below.
            fctGestionDesErreurs.BP_Log(exErreur.Message & vbCr & vbLf _
              & exErreur.Message & vbCr & vbLf _
              & exErreur.StackTrace)
        End Try
        SR.Close()
        If NomControleTrouve <> "" Then
            NomDuControle = "x"
            Try
                NomControleTrouve = Replace(NomControleTrouve, "*", "")
                NomControleTrouve = Replace(NomControleTrouve, "]", "]<font color = 'black'>")
                If InStr(NomControleTrouve, "@") <> 0 Then
                    ' The cut drops the CRLF before the first "@" together with everything after
                    ' it.
                    NomControleTrouve = Mid$(NomControleTrouve, 1, InStr(NomControleTrouve, "@") - 3)
                End If
                NomControleTrouve = Replace(NomControleTrouve, vbCr & vbLf, vbCr & vbLf & "<br>")
                NomControleTrouve = Replace(NomControleTrouve, "(", "(<font color = 'blue'>")
                NomControleTrouve = Replace(NomControleTrouve, ")", "<font color = 'black'>)")
                NomControleTrouve = Trim(NomControleTrouve)
                NomControleTrouve = Replace(NomControleTrouve, "_", " ")
            Catch exErreur As Exception
            End Try
        Else
            NomDuControle = ""
        End If

        Dim strEmplacement_McGarvey As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(710, strEmplacement_McGarvey)
            ' The anchor name differs from the other methods, so each section of a combined page
            ' can be targeted separately. The image comes from location code 710.
            Dim Titre As String = "<a name = 'MGA'><a href = '#menu'><img alt = 'McGarvey, Commentary on Acts of the Apostles' src='" & strEmplacement_McGarvey & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  McGarvey, Commentary on Acts of the Apostles</font><font face = 'Gentium' size = '3'></b> "


            If NomDuControle = "" Then
                NomControleTrouve = "<br>Aucune entrée."
            End If
            NomControleTrouve = Titre & "<br><font face= 'Gentium' size = '3'>" & NomControleTrouve & "</b><font color = 'black'>"
            Dim strEmplacement_HTML_ As String = ""
            Try
                ' If scripturizing throws, the unscripturized text is saved as it is.
                Scripturize_Threading(NomControleTrouve)
            Catch ex As Exception
                'Le texte original est utilisé avant d'être scripturize.
            End Try

            ' Output goes to location code 709, separate from source 708 and image 710.
            fctNavigationGenerale.EmplacementDuFichier(709, strEmplacement_HTML_)
            fctNavigationGenerale.EnregistreCeDocument(NomControleTrouve, strEmplacement_HTML_)
        Catch exErreur As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_McGarvey_Threading : " & exErreur.Message & vbCr & vbLf _
    & exErreur.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' The requested abbreviation is used as written, with no DecodeAbrev or name conversion.
    ''' Headings in this source are matched by the book, an underscore, the chapter and verse, and a
    ''' period.
    ''' </summary>
    Private Sub Ajouter_Broadus_Threading(ByVal mot As String)
        Dim LaBible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(711, LaBible)
        Dim SR As New StreamReader(LaBible)
        Dim MaLigneBiblique As String = ""
        Dim NomAbrev As String = Mid$(mot, 1, 3)
        Dim BroadusRevisee As String = "@" & NomAbrev & Mid$(mot, 4, mot.Length)

        ' After the first space, mot keeps both chapter and verse, so "Mat 5:3" gives
        ' ChapitreEtVerset "Mat_5:3.". The trailing period stops verse 3 from matching verse 30.
        mot = Mid$(mot, InStr(mot, " ") + 1, mot.Length)
        Dim ChapitreEtVerset As String = NomAbrev & "_" & mot & "."

        Dim NomDuControle As String = ""
        Dim NomControleTrouve As String = ""

        Dim Emplacement_de_la_bible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_de_la_bible)
        Dim SR_Bible As New StreamReader(Emplacement_de_la_bible)
        Dim Bible As String = SR_Bible.ReadToEnd
        SR_Bible.Close()

        Try
            Do While SR.Peek <> -1
                MaLigneBiblique = SR.ReadLine
                MaLigneBiblique = Trim(MaLigneBiblique)
                ' Comparing only the first ChapitreEtVerset.Length characters makes this a prefix
                ' test, so the heading line can carry commentary text after the period.
                If Mid(MaLigneBiblique, 1, ChapitreEtVerset.Length) = ChapitreEtVerset Then
                    ' Unlike the other methods, the matched heading itself is kept. Its underscore
                    ' becomes a space at the end, so the page shows "Mat 5:3." followed by the
                    ' text.
                    NomControleTrouve = NomControleTrouve & vbCr & vbLf & MaLigneBiblique
                    Do While 1 = 1
                        ' ReadLine returns Nothing at end of file, and that ends the scan here in
                        ' place of a Peek test.
                        MaLigneBiblique = SR.ReadLine
                        If MaLigneBiblique Is Nothing Then Exit Try

                        ' The boundary is any line starting with the same book and an underscore,
                        ' tested before trimming. Lines holding "@" are kept here, which is where
                        ' the "@" cut below can take effect.
                        If Microsoft.VisualBasic.Left(MaLigneBiblique, NomAbrev.Length + 1) = NomAbrev & "_" Then

                            'On est arrivé à la prochaine entrée biblique.
                            Exit Try
                        Else
                            MaLigneBiblique = Trim(MaLigneBiblique)
                            If MaLigneBiblique = "" Then

                            Else
                                If IsNumeric(Mid(MaLigneBiblique, 1, 1)) Then
                                    MaLigneBiblique = "<font color = 'green'>" & MaLigneBiblique
                                    MaLigneBiblique = Replace(MaLigneBiblique, ".", ".<font color = 'black'>")
                                End If
                                If IsNumeric(Microsoft.VisualBasic.Right(MaLigneBiblique, 1)) Then
                                    MaLigneBiblique = "<font color = 'blue'>" & MaLigneBiblique & "<font color = 'black'>"
                                End If
                                NomControleTrouve = NomControleTrouve & vbCr & vbLf & MaLigneBiblique
                            End If

                        End If
                    Loop
                End If
            Loop
        Catch exErreur As Exception
            fctGestionDesErreurs.BP_Log(exErreur.Message & vbCr & vbLf _
              & exErreur.Message & vbCr & vbLf _
              & exErreur.StackTrace)
        End Try
        SR.Close()
        If NomControleTrouve <> "" Then
            NomDuControle = "x"
            Try
                ' The same clean-up as the other methods: asterisks removed, brackets and
                ' parentheses colored, line break tags added, underscores turned into spaces.
                NomControleTrouve = Replace(NomControleTrouve, "*", "")
                NomControleTrouve = Replace(NomControleTrouve, "]", "]<font color = 'black'>")
                If InStr(NomControleTrouve, "@") <> 0 Then
                    NomControleTrouve = Mid$(NomControleTrouve, 1, InStr(NomControleTrouve, "@") - 3)
                End If
                NomControleTrouve = Replace(NomControleTrouve, vbCr & vbLf, vbCr & vbLf & "<br>")
                NomControleTrouve = Replace(NomControleTrouve, "(", "(<font color = 'blue'>")
                NomControleTrouve = Replace(NomControleTrouve, ")", "<font color = 'black'>)")
                NomControleTrouve = Trim(NomControleTrouve)
                NomControleTrouve = Replace(NomControleTrouve, "_", " ")
            Catch exErreur As Exception
            End Try
        Else
            NomDuControle = ""
        End If

        Dim strEmplacement_Broadus As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(713, strEmplacement_Broadus)
            ' The image for this section comes from location code 713.
            Dim Titre As String = "<a name = 'BCM'><a href = '#menu'><img alt = 'Broadus, Commentary on the Gospel of Matthew' src='" & strEmplacement_Broadus & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Broadus, Commentary on the Gospel of Matthew</font><font face = 'Gentium' size = '3'></b> "

            If NomDuControle = "" Then
                NomControleTrouve = "<br>Aucune entrée."
            End If
            NomControleTrouve = Titre & "<br><font face= 'Gentium' size = '3'>" & NomControleTrouve & "</b><font color = 'black'>"
            Dim strEmplacement_HTML_ As String = ""
            Try
                Scripturize_Threading(NomControleTrouve)
            Catch ex As Exception
                'Aucune scripturisation.
            End Try

            ' The page is saved to location code 712.
            fctNavigationGenerale.EmplacementDuFichier(712, strEmplacement_HTML_)
            fctNavigationGenerale.EnregistreCeDocument(NomControleTrouve, strEmplacement_HTML_)
        Catch exErreur As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Broadus_Threading : " & exErreur.Message & vbCr & vbLf _
    & exErreur.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' The steps match the Kretzmann method exactly: same heading keys, same range check and same
    ''' formatting. Only the source code 702, image code 704, output code 703, anchor name and title
    ''' differ.
    ''' </summary>
    Private Sub Ajouter_Godbey_Threading(ByVal mot As String)
        Dim LaBible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(702, LaBible)
        Dim SR As New StreamReader(LaBible)
        Dim MaLigneBiblique As String = ""
        Dim strAbrev As String = ""
        Dim NomAbrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strAbrev, NomAbrev)

#Region "ReverseNamo"

        Dim strLivreStandard As String = ""
        fctNavigationGenerale.LivresFRtoEN(strAbrev, NomAbrev)
        ' The converted name is kept so the range branch can swap it back out after NomAbrev is
        ' rebuilt.
        strLivreStandard = NomAbrev

#End Region

        Dim Chapitre As String = "@" & NomAbrev & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        ' For "Mat 5:3" these steps leave mot as "5", so ChapitreEtVerset matches every heading in
        ' chapter 5.
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        Dim ChapitreEtVerset As String = "@" & NomAbrev & " " & mot & ":"
        Dim NomDuControle As String = ""
        Dim NomControleTrouve As String = ""

        Dim Emplacement_du_fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_du_fichier)
        Dim SR_Bible As New StreamReader(Emplacement_du_fichier)
        Dim Bible As String = SR_Bible.ReadToEnd
        SR_Bible.Close()
        Dim StatusAjoutVerset As Boolean = False

        Dim strSauvegarde_Reference As String = ""

#Region "On travaille les introductions"

        Try
            Do While SR.Peek <> -1
                MaLigneBiblique = SR.ReadLine
                MaLigneBiblique = Trim(MaLigneBiblique)
                ' An exact heading match collects the introduction lines until the next "@" line,
                ' without number coloring.
                If MaLigneBiblique = Chapitre Then

                    Do While SR.Peek <> -1
                        MaLigneBiblique = SR.ReadLine
                        If InStr(MaLigneBiblique, "@") <> 0 Then

                            'On est arrivé à la prochaine entrée biblique.
                            Exit Try
                        Else
                            MaLigneBiblique = Trim(MaLigneBiblique)
                            If MaLigneBiblique = "" Then

                            Else
                                NomControleTrouve = NomControleTrouve & vbCr & vbLf & MaLigneBiblique
                            End If
                        End If
                    Loop
                End If
                ' A same-chapter heading containing a hyphen is checked as a possible range
                ' holding the requested verse.
                If InStr(MaLigneBiblique, ChapitreEtVerset) <> 0 And InStr(MaLigneBiblique, "-") <> 0 Then
                    'On gère un range

                    MaLigneBiblique = Replace(MaLigneBiblique, "@", "")
                    strSauvegarde_Reference = Replace(Chapitre, "@", "")

#Region "ReverseNamo"

                    NomAbrev = ""
                    fctNavigationGenerale.DecodeAbrev(strAbrev, NomAbrev)
                    MaLigneBiblique = Replace(MaLigneBiblique, strLivreStandard, NomAbrev)
                    strSauvegarde_Reference = Replace(strSauvegarde_Reference, strLivreStandard, NomAbrev)

#End Region

                    ' Only a True result from the range check lets the entry's lines be collected.
                    ' The Bible text loaded above serves only this call.
                    VerifSiMonVersetEstDansCeRange(MaLigneBiblique, strSauvegarde_Reference, Bible, StatusAjoutVerset)
                    If StatusAjoutVerset = True Then
                        Do While SR.Peek <> -1
                            MaLigneBiblique = SR.ReadLine
                            If InStr(MaLigneBiblique, "@") <> 0 Then

                                'On est arrivé à la prochaine entrée biblique.
                                Exit Try
                            Else
                                MaLigneBiblique = Trim(MaLigneBiblique)
                                If MaLigneBiblique = "" Then

                                Else
                                    If IsNumeric(Mid(MaLigneBiblique, 1, 1)) Then
                                        MaLigneBiblique = "<font color = 'green'>" & MaLigneBiblique
                                        MaLigneBiblique = Replace(MaLigneBiblique, ".", ".<font color = 'black'>")
                                    End If
                                    If IsNumeric(Microsoft.VisualBasic.Right(MaLigneBiblique, 1)) Then
                                        MaLigneBiblique = "<font color = 'blue'>" & MaLigneBiblique & "<font color = 'black'>"
                                    End If
                                    NomControleTrouve = NomControleTrouve & vbCr & vbLf & MaLigneBiblique
                                End If
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch exErreur As Exception
            ' A read failure is logged, and the text gathered so far still goes through formatting
            ' and saving.
            fctGestionDesErreurs.BP_Log(exErreur.Message & vbCr & vbLf _
              & exErreur.Message & vbCr & vbLf _
              & exErreur.StackTrace)
        End Try

#End Region

        SR.Close()
        If NomControleTrouve <> "" Then
            NomDuControle = "x"
            Try
                NomControleTrouve = Replace(NomControleTrouve, "*", "")
                NomControleTrouve = Replace(NomControleTrouve, "]", "]<font color = 'black'>")
                ' As in the other methods, the text is cut to end three characters before the
                ' first "@".
                If InStr(NomControleTrouve, "@") <> 0 Then
                    NomControleTrouve = Mid$(NomControleTrouve, 1, InStr(NomControleTrouve, "@") - 3)
                End If
                NomControleTrouve = Replace(NomControleTrouve, vbCr & vbLf, vbCr & vbLf & "<br>")
                NomControleTrouve = Replace(NomControleTrouve, "(", "(<font color = 'blue'>")
                NomControleTrouve = Replace(NomControleTrouve, ")", "<font color = 'black'>)")
                NomControleTrouve = Trim(NomControleTrouve)
                NomControleTrouve = Replace(NomControleTrouve, "_", " ")
            Catch exErreur As Exception
            End Try
        Else
            NomDuControle = ""
        End If

        Dim strEmplacement_GDB As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(704, strEmplacement_GDB)
            Dim Titre As String = "<a name = 'GDB'><a href = '#menu'><img alt = 'Godbey, Commentary on the New Testament' src='" & strEmplacement_GDB & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Godbey, Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "

            If NomDuControle = "" Then
                ' An empty result still produces a page carrying the French "no entry" message.
                NomControleTrouve = "<br>Aucune entrée."
            End If
            NomControleTrouve = Titre & "<br><font face= 'Gentium' size = '3'>" & NomControleTrouve & "</b><font color = 'black'>"
            Dim strEmplacement_HTML As String = ""
            Try
                ' If Scripturize_Threading throws, the text as built so far is what gets saved.
                Scripturize_Threading(NomControleTrouve)
            Catch ex As Exception
                'Le texte original est utilisé avant d'être scripturize.
            End Try

            fctNavigationGenerale.EmplacementDuFichier(703, strEmplacement_HTML)
            ' Saving to location code 703 completes the Godbey page, independent of the pages
            ' written by the other three methods.
            fctNavigationGenerale.EnregistreCeDocument(NomControleTrouve, strEmplacement_HTML)
        Catch exErreur As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Godbey_Threading : " & exErreur.Message & vbCr & vbLf _
    & exErreur.StackTrace)
        End Try
    End Sub


#End Region

End Class
