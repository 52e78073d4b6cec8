' Builds three HTML commentary pages for one passage reference, each from its own plain-text
' commentary file, by the same steps. Each method turns the reference's first three letters into a
' book abbreviation and forms an exact heading and a chapter prefix from it. It then loads the
' whole Bible text file and scans the commentary file for a heading equal to the reference, or for
' a range heading that the shared frmMain check says covers the verse. Matched lines are joined,
' marked up with font tags, topped with a titled image link, passed to Scripturize and written by
' EnregistreCeDocument to a file chosen through EmplacementDuFichier. When nothing matches, the
' page says "Aucune entrée.".
Imports System
Imports System.IO


Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects passage as a three-letter book code, a space, then chapter:verse, for example "Mat
    ''' 5:3". The code is cut by position, not at the space, so a longer or shorter code shifts
    ''' every later cut.
    ''' </summary>
    Private Sub Ajouter_CMC(ByVal passage As String)
        'C' est le commentaire Complete de la Morgan

        Dim sDocumentPath As String = ""
        ' Fills sDocumentPath with the path that is later read line by line as the commentary
        ' source.
        EmplacementDuFichier(687, sDocumentPath)

        Dim sLine As String = ""

        Dim strURL As String = ""
        Dim theAbrevLivre As String = Mid(passage, 1, 3)
        ' DecodeAbrev and then LivresFRtoEN both take strURL and the abbreviation. The
        ' abbreviation left after LivresFRtoEN is the one headings in the file are compared with,
        ' and it is kept in theTrueAbrevLivre for the swap further down.
        DecodeAbrev(strURL, theAbrevLivre)
        Dim theTrueAbrevLivre As String = ""

        LivresFRtoEN(strURL, theAbrevLivre)
        theTrueAbrevLivre = theAbrevLivre

        ' For passage = "Mat 5:3" this gives "@<abrev> 5:3". The next two lines cut passage to "5", giving
        ' "@<abrev> 5:".
        Dim theLivreAEnvoyer As String = "@" + theAbrevLivre + Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)  'enleve le texte
        ' passage must contain ":". Without one, InStr gives 0, Mid gets length -1 and throws, and
        ' this is outside the Try below.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)  'enleve le : backward.
        Dim theVersetAEnvoyer As String = "@" + theAbrevLivre + " " + passage + ":"
        Dim theCommentaire As String = ""
        Dim theTotalChapitre As String = ""

        Dim strPath As String = ""

        EmplacementDuFichier(24, strPath)

        ' The whole Bible file is read into memory on every call, and its only use is to be handed
        ' to the range check.
        Dim SR2 As New StreamReader(strPath)
        Dim Bible As String = SR2.ReadToEnd
        SR2.Close()
        ' Opened outside the Try, so a missing commentary file throws out of the method and no
        ' page is written.
        Dim SR As New StreamReader(sDocumentPath)
        Dim goodVerset As Boolean = False
        Dim theActualRef As String = ""
        Try

            While SR.Peek <> -1
                sLine = SR.ReadLine
                sLine = Trim(sLine)

                ' Exact match on the trimmed line: "@<abrev> 5:3" matches only a heading for that
                ' single reference.
                If sLine = theLivreAEnvoyer Then
                    Do

                        sLine = SR.ReadLine
                        ' Exit While, not Exit Do, leaves the whole scan. Once a block ends at the
                        ' next "@" line, no later heading of either kind is examined.
                        If sLine Is Nothing Then Exit While
                        If InStr(sLine, "@") Then Exit While

                        ' A line ending in a digit and holding ":" (e.g. "5:4") ends the block and
                        ' is not added. Scanning then goes on, so a later range heading can still
                        ' add text. The test looks at the last character before any trailing
                        ' whitespace.
                        If IsNumeric(Microsoft.VisualBasic.Right(sLine.TrimEnd(), 1)) And InStr(sLine, ":") <> 0 And sLine <> "" Then Exit Do

                        ' Lines holding "_" and ending in a digit are wrapped in green.
                        ' Underscores become spaces only after the scan, so this test still sees
                        ' them.
                        sLine = Trim(sLine)
                        If sLine <> "" Then
                            If InStr(sLine, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(sLine, 1)) Then sLine = "<font color = 'green'>" + sLine + "<font color = 'black'>"

                            theTotalChapitre = theTotalChapitre + vbCrLf + sLine
                        End If
                    Loop
                End If

                ' Range test. For "Mat 5:3" the prefix "@<abrev> 5:" matches "@<abrev> 5:1-12" but
                ' not "@<abrev> 15:1-3", because the space before the chapter is part of the
                ' prefix. This test also runs on the line that ended an exact-match block.
                If InStr(sLine, theVersetAEnvoyer) <> 0 And InStr(sLine, "-") <> 0 Then
                    sLine = Replace(sLine, "@", "")
                    theActualRef = Replace(theLivreAEnvoyer, "@", "")
                    ' DecodeAbrev is called again with an emptied abbreviation and the strURL left
                    ' by the first calls. Whatever it writes back replaces theTrueAbrevLivre in
                    ' both the heading line and the reference before they are compared.
                    theAbrevLivre = ""
                    DecodeAbrev(strURL, theAbrevLivre)
                    sLine = Replace(sLine, theTrueAbrevLivre, theAbrevLivre)
                    theActualRef = Replace(theActualRef, theTrueAbrevLivre, theAbrevLivre)
                    ' Decides from the heading, the reference and the Bible text whether the verse
                    ' lies inside the range; the answer comes back in goodVerset.
                    frmMain.VerifSiMonVersetEstDansCeRange(sLine, theActualRef, Bible, goodVerset)
                    If goodVerset Then
                        ' Collects each following non-empty line until the next "@" line or the
                        ' end of the file. Unlike the exact-match block, there is no stop on a
                        ' verse-number line.
                        Do

                            sLine = SR.ReadLine
                            If sLine Is Nothing Then Exit While
                            If InStr(sLine, "@") Then Exit While
                            sLine = Trim(sLine)
                            If sLine <> "" Then
                                If InStr(sLine, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(sLine, 1)) Then sLine = "<font color = 'green'>" + sLine + "<font color = 'black'>"
                                theTotalChapitre = theTotalChapitre + vbCrLf + sLine
                            End If
                        Loop
                    End If
                End If
            End While
        Catch Exception As Exception
            ' Errors while reading are logged, and the text gathered so far is still formatted and
            ' saved.
            BP_Log(Exception.Message + Exception.StackTrace)
        End Try

        SR.Close()
        ' theCommentaire only flags whether anything was found; it is used below to choose the
        ' no-entry text.
        If theTotalChapitre <> "" Then
            theCommentaire = "x"

            Try
                ' Asterisks are dropped and each "]" gets a black reset. Any error in this markup
                ' block is ignored, leaving the text partly converted.
                theTotalChapitre = Replace(theTotalChapitre, "*", "")
                theTotalChapitre = Replace(theTotalChapitre, "]", "]<font color = 'black'>")

                If InStr(theTotalChapitre, "@") <> 0 Then theTotalChapitre = Mid(theTotalChapitre, 1, InStr(theTotalChapitre, "@") - 3)

                ' Every line break gets a "<br>". Text after each "(" turns blue, and each ")"
                ' turns it back to black.
                theTotalChapitre = Replace(theTotalChapitre, vbCrLf, vbCrLf + "<br>")
                theTotalChapitre = Replace(theTotalChapitre, "(", "(<font color = 'blue'>")
                theTotalChapitre = Replace(theTotalChapitre, ")", "<font color = 'black'>)")
                ' Trim strips only spaces, so the line break before the first collected line, with
                ' its "<br>", stays in place.
                theTotalChapitre = Trim(theTotalChapitre)
                theTotalChapitre = Replace(theTotalChapitre, "_", " ")

            Catch Exception As Exception

            End Try

        Else
            theCommentaire = "" 'Aucune entrée
        End If

        Dim theReferenceDocumentPath As String = ""
        Try

            EmplacementDuFichier(689, theReferenceDocumentPath)
            ' Builds the 'CMC' anchor and title around the image whose path was filled just above.
            ' The bold opened here is closed after the commentary text.
            Dim theDef As String = "<a name = 'CMC'><a href = '#menu'><img alt = 'Morgan, Commentary on Matthew, Mark, John, Acts, and Romans' src='" & theReferenceDocumentPath & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Morgan, Commentary on Matthew, Mark, John, Acts, and Romans</font><font face = 'Gentium' size = '3'></b> "

            ' Placeholder text used when the scan found nothing.
            If theCommentaire = "" Then theTotalChapitre = "<br>Aucune entrée."

            theTotalChapitre = theDef + "<br><font face= 'Gentium' size = '3'>" + theTotalChapitre + "</b><font color = 'black'>"

            Dim DocumentPath As String = ""

            Try
                ' A failure in Scripturize is swallowed so that the page is still written.
                Scripturize(theTotalChapitre)
            Catch Exception As Exception
            End Try

            EmplacementDuFichier(688, DocumentPath)
            ' Any failure in the path lookup or the write is logged with the method name; the
            ' caller is not told.
            EnregistreCeDocument(theTotalChapitre, DocumentPath)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_CMC : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub


    ''' <summary>
    ''' Same steps as Ajouter_CMC, with its own file codes and 'BCP' anchor; only the differences
    ''' are noted here.
    ''' </summary>
    Private Sub Ajouter_BCP(ByVal passage As String)

        Dim sDocumentPath As String = ""
        EmplacementDuFichier(678, sDocumentPath)

        Dim sLine As String = ""

        Dim strURL As String = ""
        Dim theAbrevLivre As String = Mid(passage, 1, 3)
        DecodeAbrev(strURL, theAbrevLivre)
        Dim theTrueAbrevLivre As String = ""

        LivresFRtoEN(strURL, theAbrevLivre)
        theTrueAbrevLivre = theAbrevLivre

        Dim theLivreAEnvoyer As String = "@" + theAbrevLivre + Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)  'enleve le texte
        passage = Mid(passage, 1, InStr(passage, ":") - 1)  'enleve le : backward.
        Dim theVersetAEnvoyer As String = "@" + theAbrevLivre + " " + passage + ":"
        Dim theCommentaire As String = ""
        Dim theTotalChapitre As String = ""

        Dim strPath As String = ""

        EmplacementDuFichier(24, strPath)

        Dim SR2 As New StreamReader(strPath)
        Dim Bible As String = SR2.ReadToEnd
        SR2.Close()
        Dim SR As New StreamReader(sDocumentPath)
        Dim goodVerset As Boolean = False
        Dim theActualRef As String = ""
        Try

            While SR.Peek <> -1
                sLine = SR.ReadLine
                sLine = Trim(sLine)

                If sLine = theLivreAEnvoyer Then
                    ' This exact-heading block has no verse-number stop and no green marking, so
                    ' it runs on to the next "@" line or the end of the file.
                    Do

                        sLine = SR.ReadLine
                        If sLine Is Nothing Then Exit While
                        If InStr(sLine, "@") Then Exit While


                        sLine = Trim(sLine)
                        If sLine <> "" Then

                            theTotalChapitre = theTotalChapitre + vbCrLf + sLine
                        End If
                    Loop
                End If

                If InStr(sLine, theVersetAEnvoyer) <> 0 And InStr(sLine, "-") <> 0 Then
                    sLine = Replace(sLine, "@", "")
                    theActualRef = Replace(theLivreAEnvoyer, "@", "")
                    theAbrevLivre = ""
                    DecodeAbrev(strURL, theAbrevLivre)
                    sLine = Replace(sLine, theTrueAbrevLivre, theAbrevLivre)
                    theActualRef = Replace(theActualRef, theTrueAbrevLivre, theAbrevLivre)
                    frmMain.VerifSiMonVersetEstDansCeRange(sLine, theActualRef, Bible, goodVerset)
                    If goodVerset Then
                        Do

                            sLine = SR.ReadLine
                            If sLine Is Nothing Then Exit While
                            If InStr(sLine, "@") Then Exit While
                            sLine = Trim(sLine)
                            If sLine <> "" Then
                                ' No green marking here either, but underscores are still turned
                                ' into spaces during formatting.
                                theTotalChapitre = theTotalChapitre + vbCrLf + sLine
                            End If
                        Loop
                    End If
                End If
            End While
        Catch Exception As Exception
            BP_Log(Exception.Message + Exception.StackTrace)
        End Try

        SR.Close()
        If theTotalChapitre <> "" Then
            theCommentaire = "x"

            Try
                theTotalChapitre = Replace(theTotalChapitre, "*", "")
                theTotalChapitre = Replace(theTotalChapitre, "]", "]<font color = 'black'>")

                If InStr(theTotalChapitre, "@") <> 0 Then theTotalChapitre = Mid(theTotalChapitre, 1, InStr(theTotalChapitre, "@") - 3)

                theTotalChapitre = Replace(theTotalChapitre, vbCrLf, vbCrLf + "<br>")
                theTotalChapitre = Replace(theTotalChapitre, "(", "(<font color = 'blue'>")
                theTotalChapitre = Replace(theTotalChapitre, ")", "<font color = 'black'>)")
                theTotalChapitre = Trim(theTotalChapitre)
                theTotalChapitre = Replace(theTotalChapitre, "_", " ")

            Catch Exception As Exception

            End Try

        Else
            theCommentaire = "" 'Aucune entrée
        End If

        Dim theReferenceDocumentPath As String = ""
        Try

            EmplacementDuFichier(680, theReferenceDocumentPath)
            ' 'BCP' anchor and title, using the image path filled just above.
            Dim theDef As String = "<a name = 'BCP'><a href = '#menu'><img alt = 'Charles Bridge, A Commentary on Proverbs' src='" & theReferenceDocumentPath & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Charles Bridge, A Commentary on Proverbs</font><font face = 'Gentium' size = '3'></b> "

            If theCommentaire = "" Then theTotalChapitre = "<br>Aucune entrée."

            theTotalChapitre = theDef + "<br><font face= 'Gentium' size = '3'>" + theTotalChapitre + "</b><font color = 'black'>"

            Dim DocumentPath As String = ""

            Try
                Scripturize(theTotalChapitre)
            Catch Exception As Exception
            End Try

            EmplacementDuFichier(679, DocumentPath)
            EnregistreCeDocument(theTotalChapitre, DocumentPath)
        Catch ex As Exception
            ' Failures are logged under this method's name and are not passed to the caller.
            BP_Log("frmReferences.Ajouter_BCP : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_CMC, with its own file codes and 'SUT' anchor. It keeps the
    ''' verse-number stop but, like Ajouter_BCP, does no green marking.
    ''' </summary>
    Private Sub Ajouter_Sutcliffe(ByVal passage As String)

        Dim sDocumentPath As String = ""
        EmplacementDuFichier(669, sDocumentPath)

        Dim sLine As String = ""

        Dim strURL As String = ""
        Dim theAbrevLivre As String = Mid(passage, 1, 3)
        DecodeAbrev(strURL, theAbrevLivre)
        Dim theTrueAbrevLivre As String = ""

        LivresFRtoEN(strURL, theAbrevLivre)
        theTrueAbrevLivre = theAbrevLivre

        Dim theLivreAEnvoyer As String = "@" + theAbrevLivre + Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)  'enleve le texte
        passage = Mid(passage, 1, InStr(passage, ":") - 1)  'enleve le : backward.
        Dim theVersetAEnvoyer As String = "@" + theAbrevLivre + " " + passage + ":"
        Dim theCommentaire As String = ""
        Dim theTotalChapitre As String = ""

        Dim strPath As String = ""

        EmplacementDuFichier(24, strPath)

        Dim SR2 As New StreamReader(strPath)
        Dim Bible As String = SR2.ReadToEnd
        SR2.Close()
        Dim SR As New StreamReader(sDocumentPath)
        Dim goodVerset As Boolean = False
        Dim theActualRef As String = ""
        Try

            While SR.Peek <> -1
                sLine = SR.ReadLine
                sLine = Trim(sLine)

                If sLine = theLivreAEnvoyer Then
                    Do

                        sLine = SR.ReadLine
                        If sLine Is Nothing Then Exit While
                        If InStr(sLine, "@") Then Exit While

                        ' Exit Do, not Exit While, so scanning goes on and this line is then
                        ' tested as a range heading.
                        If IsNumeric(Microsoft.VisualBasic.Right(sLine.TrimEnd(), 1)) And InStr(sLine, ":") <> 0 And sLine <> "" Then Exit Do

                        sLine = Trim(sLine)
                        If sLine <> "" Then

                            theTotalChapitre = theTotalChapitre + vbCrLf + sLine
                        End If
                    Loop
                End If

                If InStr(sLine, theVersetAEnvoyer) <> 0 And InStr(sLine, "-") <> 0 Then
                    sLine = Replace(sLine, "@", "")
                    theActualRef = Replace(theLivreAEnvoyer, "@", "")
                    theAbrevLivre = ""
                    DecodeAbrev(strURL, theAbrevLivre)
                    sLine = Replace(sLine, theTrueAbrevLivre, theAbrevLivre)
                    theActualRef = Replace(theActualRef, theTrueAbrevLivre, theAbrevLivre)
                    frmMain.VerifSiMonVersetEstDansCeRange(sLine, theActualRef, Bible, goodVerset)
                    ' goodVerset comes from the shared frmMain range check, as in the other two
                    ' methods.
                    If goodVerset Then
                        Do

                            sLine = SR.ReadLine
                            If sLine Is Nothing Then Exit While
                            If InStr(sLine, "@") Then Exit While
                            sLine = Trim(sLine)
                            If sLine <> "" Then
                                theTotalChapitre = theTotalChapitre + vbCrLf + sLine
                            End If
                        Loop
                    End If
                End If
            End While
        Catch Exception As Exception
            BP_Log(Exception.Message + Exception.StackTrace)
        End Try

        SR.Close()
        If theTotalChapitre <> "" Then
            theCommentaire = "x"

            Try
                theTotalChapitre = Replace(theTotalChapitre, "*", "")
                theTotalChapitre = Replace(theTotalChapitre, "]", "]<font color = 'black'>")

                If InStr(theTotalChapitre, "@") <> 0 Then theTotalChapitre = Mid(theTotalChapitre, 1, InStr(theTotalChapitre, "@") - 3)

                theTotalChapitre = Replace(theTotalChapitre, vbCrLf, vbCrLf + "<br>")
                theTotalChapitre = Replace(theTotalChapitre, "(", "(<font color = 'blue'>")
                theTotalChapitre = Replace(theTotalChapitre, ")", "<font color = 'black'>)")
                theTotalChapitre = Trim(theTotalChapitre)
                theTotalChapitre = Replace(theTotalChapitre, "_", " ")

            Catch Exception As Exception

            End Try

        Else
            theCommentaire = "" 'Aucune entrée
        End If

        Dim theReferenceDocumentPath As String = ""
        Try

            EmplacementDuFichier(671, theReferenceDocumentPath)
            ' 'SUT' anchor and title, using the image path filled just above.
            Dim theDef As String = "<a name = 'SUT'><a href = '#menu'><img alt = 'Sutcliffe, A Commentary on the Old Testament and New Testament' src='" & theReferenceDocumentPath & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Sutcliffe, A Commentary on the Old Testament and New Testament</font><font face = 'Gentium' size = '3'></b> "

            If theCommentaire = "" Then theTotalChapitre = "<br>Aucune entrée."

            theTotalChapitre = theDef + "<br><font face= 'Gentium' size = '3'>" + theTotalChapitre + "</b><font color = 'black'>"

            Dim DocumentPath As String = ""

            Try
                Scripturize(theTotalChapitre)
            Catch Exception As Exception
            End Try

            EmplacementDuFichier(670, DocumentPath)
            ' Written to the output path chosen by EmplacementDuFichier; errors are logged under
            ' this method's name.
            EnregistreCeDocument(theTotalChapitre, DocumentPath)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Sutcliffe : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub

End Class
