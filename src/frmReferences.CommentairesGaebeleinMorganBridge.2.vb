' Builds three commentary HTML pages from line-based text sources, one method per source, each
' following the same path. A method turns the passage into an "@"-prefixed header for the exact
' verse and a chapter prefix, then scans its source file in a single pass. It copies the lines
' under a header equal to the verse, or under a range header in the same chapter that
' frmMain.VerifSiMonVersetEstDansCeRange accepts. The collected text gets font tags, a titled
' image header and a pass through Scripturize, and is then written to a path from
' EmplacementDuFichier. The methods share no fields, and each opens and closes its own readers.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    ''' <summary>
    ''' Builds the Gaebelein HTML page for the verse in passage. passage must hold a space and a colon, with
    ''' the book abbreviation in its first three characters. A missing colon makes Mid get a length
    ''' of -1, which throws before any Try.
    ''' </summary>
    Private Sub Ajouter_Gaebelein(ByVal passage As String)

        Dim ficGaebelein As String = ""
        Call EmplacementDuFichier(684, ficGaebelein)
        ' The reader is opened before any Try, so a failure to open the source file is not caught
        ' or logged here.
        Dim FichierGaebelein As New StreamReader(ficGaebelein)

        Dim ligne As String = ""
        Dim ligneTemp As String = ""
        Dim abrevEN As String

        ' DecodeAbrev and LivresFRtoEN both work on abrevEN. The value left after both is kept in
        ' AbrevAvantPasssageEN so the range step below can swap it out of header text.
        abrevEN = Mid(passage, 1, 3)
        DecodeAbrev(ligneTemp, abrevEN)
        Dim AbrevAvantPasssageEN As String = ""
        LivresFRtoEN(ligneTemp, abrevEN)
        AbrevAvantPasssageEN = abrevEN
        ' Mid(passage, 4, ...) keeps the leading space, so the header reads "@" + abbreviation + "
        ' 3:15". passage then shrinks to "3:15" and then "3", so debutCeVerset is "@" + abbreviation +
        ' " 3:", which matches any range header in that chapter.
        Dim debutService As String = "@" & abrevEN & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim debutCeVerset As String = "@" & abrevEN & " " & passage & ":"


        'Rechercher s'il y a une entrée
        Dim entree As String = ""
        Dim texte As String = ""
        Dim ficVersetsBible As String = ""
        Call EmplacementDuFichier(24, ficVersetsBible)
        ' The whole verse file is loaded once and kept only to be passed to
        ' VerifSiMonVersetEstDansCeRange for each candidate range.
        Dim FichierVersetsBible As New StreamReader(ficVersetsBible)
        Dim VersetsBible As String = FichierVersetsBible.ReadToEnd
        FichierVersetsBible.Close()
        Dim resultatComparaisonRange As Boolean = False
        Dim premierVerset As String = ""


        ' Exit Try leaves the scan for good and skips the Catch, so control still reaches the
        ' Close after End Try.
        Try
            Do While FichierGaebelein.Peek <> -1
                ligne = FichierGaebelein.ReadLine
                ligne = Trim(ligne)
                ' An exact header match copies the following lines. Reaching end of file, or a
                ' line holding "@", ends the whole scan.
                If ligne = debutService Then
                    Do
                        ligne = FichierGaebelein.ReadLine
                        If ligne Is Nothing Then Exit Try
                        If InStr(ligne, "@") Then Exit Try
                        ' A line ending in a digit and holding a colon, tested before trimming, is
                        ' taken as the next verse marker. It ends this block with Exit Do, but
                        ' scanning goes on, so a later range header can still add text. Such a
                        ' line has no "@", so the range test below cannot match it.
                        If IsNumeric(Right(ligne, 1)) And InStr(ligne, ":") And ligne <> "" Then Exit Do
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            ' Lines with an underscore that end in a digit are wrapped in green.
                            ' Underscores become spaces only in the last formatting step, which
                            ' must stay after this test.
                            If InStr(ligne, "_") And IsNumeric(Right(ligne, 1)) Then ligne = "<font color = 'green'>" & ligne & "<font color = 'black'>"
                            texte = texte & vbCrLf & ligne
                        End If
                    Loop
                End If

                ' Example: for chapter 3, debutCeVerset is "@" + abbreviation + " 3:", so a header
                ' "@" + abbreviation + " 3:14-19" is tested. Headers for 13: or 30: are not,
                ' because the "@", the space and the colon anchor the chapter. Requiring a hyphen
                ' limits the test to range headers.
                If InStr(ligne, debutCeVerset) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    premierVerset = Replace(debutService, "@", "")
                    ' abrevEN is cleared and passed back through DecodeAbrev with ligneTemp. That
                    ' result then replaces the earlier abbreviation in both the range line and the
                    ' verse before comparing.
                    abrevEN = ""
                    DecodeAbrev(ligneTemp, abrevEN)
                    ligne = Replace(ligne, AbrevAvantPasssageEN, abrevEN)
                    premierVerset = Replace(premierVerset, AbrevAvantPasssageEN, abrevEN)
                    ' The outcome is read from resultatComparaisonRange after the call. It is
                    ' never reset between headers, but a True always leads to Exit Try below, so
                    ' no later header sees a stale True.
                    Call frmMain.VerifSiMonVersetEstDansCeRange(ligne, premierVerset, VersetsBible, resultatComparaisonRange)
                    If resultatComparaisonRange = True Then
                        ' A matching range copies lines, with the same green marking, up to end of
                        ' file or the next "@" line, and then ends the scan.
                        Do
                            ligne = FichierGaebelein.ReadLine
                            If ligne Is Nothing Then Exit Try
                            If InStr(ligne, "@") Then Exit Try
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                If InStr(ligne, "_") And IsNumeric(Right(ligne, 1)) Then ligne = "<font color = 'green'>" & ligne & "<font color = 'black'>"
                                texte = texte & vbCrLf & ligne
                            End If

                        Loop
                    End If
                End If

            Loop
        Catch ex As Exception
            ' An exception mid-scan keeps whatever text was collected so far; that text is still
            ' formatted and saved below.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        FichierGaebelein.Close()

        ' entree only flags whether any text was found. Later it picks between the formatted text
        ' and the "Aucune entrée." placeholder.
        If texte <> "" Then
            entree = "x"
            'Toute la portion qui suit sert uniquement à mettre en forme
            Try
                ' Order matters: brackets and parentheses get font tags, each CRLF gets a <br>,
                ' and underscores turn into spaces last. The Catch is empty, so a failure part way
                ' leaves texte partly formatted.
                texte = Replace(texte, "*", "")
                texte = Replace(texte, "]", "]<font color = 'black'>")
                If InStr(texte, "@") Then texte = Mid(texte, 1, InStr(texte, "@") - 3)
                texte = Replace(texte, vbCrLf, vbCrLf & "<br>")
                ' Example: "(3:15)" becomes "(<font color = 'blue'>3:15<font color = 'black'>)".
                texte = Replace(texte, "(", "(<font color = 'blue'>")
                texte = Replace(texte, ")", "<font color = 'black'>)")
                texte = Trim(texte)
                texte = Replace(texte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            entree = ""
        End If

        'Créer le fichier HTML
        Dim nomDuFichier As String = ""

        Try
            ' The path from this call is the image source in the header, not the output file.
            Call EmplacementDuFichier(686, nomDuFichier)
            Dim textePourCeFichier As String = "<a name = 'GAB'><a href = '#menu'><img alt = 'Gaebelein, The Annotated Bible (9 vol.)' src='" & nomDuFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Gaebelein, The Annotated Bible (9 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If entree = "" Then texte = "<br>Aucune entrée."
            ' The header image links to '#menu' under an anchor named 'GAB', so a page holding a
            ' menu can jump here and back.
            texte = textePourCeFichier & "<br><font face= 'Gentium' size = '3'>" & texte & "</b><font color = 'black'>"
            Dim nomDuFichier2 As String = ""
            ' A Scripturize failure is ignored, and the page is saved with texte as it stood
            ' before the call.
            Try
                Scripturize(texte)
            Catch ex As Exception
            End Try
            ' The output path comes from its own EmplacementDuFichier call, separate from the
            ' image path.
            Call EmplacementDuFichier(685, nomDuFichier2)
            EnregistreCeDocument(texte, nomDuFichier2)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Gaebelein : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same steps as Ajouter_Gaebelein, including the verse-marker stop and the green
    ''' marking. It has its own source file, image, output path and anchor 'CMC'. The parsing is
    ''' duplicated line for line rather than shared, so a parsing change in one method does not
    ''' reach the others.
    ''' </summary>
    Private Sub Ajouter_CMC(ByVal passage As String)

        Dim ficCMC As String = ""
        Call EmplacementDuFichier(687, ficCMC)
        Dim FichierCMC As New StreamReader(ficCMC)

        Dim ligne As String = ""
        Dim ligneTemp As String = ""
        Dim abrevEN As String

        abrevEN = Mid(passage, 1, 3)
        DecodeAbrev(ligneTemp, abrevEN)
        Dim AbrevAvantPasssageEN As String = ""
        LivresFRtoEN(ligneTemp, abrevEN)
        AbrevAvantPasssageEN = abrevEN
        Dim debutService As String = "@" & abrevEN & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim debutCeVerset As String = "@" & abrevEN & " " & passage & ":"


        'Rechercher s'il y a une entrée
        Dim entree As String = ""
        Dim texte As String = ""
        Dim ficVersetsBible As String = ""
        Call EmplacementDuFichier(24, ficVersetsBible)
        Dim FichierVersetsBible As New StreamReader(ficVersetsBible)
        Dim VersetsBible As String = FichierVersetsBible.ReadToEnd
        FichierVersetsBible.Close()
        Dim resultatComparaisonRange As Boolean = False
        Dim premierVerset As String = ""


        Try
            Do While FichierCMC.Peek <> -1
                ligne = FichierCMC.ReadLine
                ligne = Trim(ligne)
                If ligne = debutService Then
                    Do
                        ligne = FichierCMC.ReadLine
                        If ligne Is Nothing Then Exit Try
                        If InStr(ligne, "@") Then Exit Try
                        ' As in Ajouter_Gaebelein, a line ending in a digit with a colon stops
                        ' only this block, and scanning continues for range headers.
                        If IsNumeric(Right(ligne, 1)) And InStr(ligne, ":") And ligne <> "" Then Exit Do
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            If InStr(ligne, "_") And IsNumeric(Right(ligne, 1)) Then ligne = "<font color = 'green'>" & ligne & "<font color = 'black'>"
                            texte = texte & vbCrLf & ligne
                        End If
                    Loop
                End If

                If InStr(ligne, debutCeVerset) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    premierVerset = Replace(debutService, "@", "")
                    abrevEN = ""
                    DecodeAbrev(ligneTemp, abrevEN)
                    ligne = Replace(ligne, AbrevAvantPasssageEN, abrevEN)
                    premierVerset = Replace(premierVerset, AbrevAvantPasssageEN, abrevEN)
                    ' Both the range line and the verse have had their abbreviation replaced just
                    ' above, so the comparison sees the same abbreviation on both sides.
                    Call frmMain.VerifSiMonVersetEstDansCeRange(ligne, premierVerset, VersetsBible, resultatComparaisonRange)
                    If resultatComparaisonRange = True Then
                        Do
                            ligne = FichierCMC.ReadLine
                            If ligne Is Nothing Then Exit Try
                            If InStr(ligne, "@") Then Exit Try
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                If InStr(ligne, "_") And IsNumeric(Right(ligne, 1)) Then ligne = "<font color = 'green'>" & ligne & "<font color = 'black'>"
                                texte = texte & vbCrLf & ligne
                            End If

                        Loop
                    End If
                End If

            Loop
        Catch ex As Exception
            ' Logged without the method name, unlike the save step's log below.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        FichierCMC.Close()

        If texte <> "" Then
            entree = "x"
            'Toute la portion qui suit sert uniquement à mettre en forme
            Try
                texte = Replace(texte, "*", "")
                texte = Replace(texte, "]", "]<font color = 'black'>")
                If InStr(texte, "@") Then texte = Mid(texte, 1, InStr(texte, "@") - 3)
                texte = Replace(texte, vbCrLf, vbCrLf & "<br>")
                texte = Replace(texte, "(", "(<font color = 'blue'>")
                texte = Replace(texte, ")", "<font color = 'black'>)")
                texte = Trim(texte)
                texte = Replace(texte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            entree = ""
        End If

        'Créer le fichier HTML
        Dim nomDuFichier As String = ""

        Try
            ' This path is the image shown in the CMC header; the saved page's path comes from the
            ' call further down.
            Call EmplacementDuFichier(689, nomDuFichier)
            Dim textePourCeFichier As String = "<a name = 'CMC'><a href = '#menu'><img alt = 'Morgan, Commentary on Matthew, Mark, John, Acts, and Romans' src='" & nomDuFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Morgan, Commentary on Matthew, Mark, John, Acts, and Romans</font><font face = 'Gentium' size = '3'></b> "
            If entree = "" Then texte = "<br>Aucune entrée."
            texte = textePourCeFichier & "<br><font face= 'Gentium' size = '3'>" & texte & "</b><font color = 'black'>"
            Dim nomDuFichier2 As String = ""
            Try
                Scripturize(texte)
            Catch ex As Exception
            End Try
            Call EmplacementDuFichier(688, nomDuFichier2)
            EnregistreCeDocument(texte, nomDuFichier2)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_CMC : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same path as Ajouter_Gaebelein for its own source, image, output path and anchor
    ''' 'BCP'. The exact-header block and the range block differ, as noted below.
    ''' </summary>
    Private Sub Ajouter_BCP(ByVal passage As String)

        Dim ficBCP As String = ""
        Call EmplacementDuFichier(678, ficBCP)
        Dim FichierBCP As New StreamReader(ficBCP)

        Dim ligne As String = ""
        Dim ligneTemp As String = ""
        Dim abrevEN As String

        abrevEN = Mid(passage, 1, 3)
        DecodeAbrev(ligneTemp, abrevEN)
        Dim AbrevAvantPasssageEN As String = ""
        LivresFRtoEN(ligneTemp, abrevEN)
        AbrevAvantPasssageEN = abrevEN
        Dim debutService As String = "@" & abrevEN & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim debutCeVerset As String = "@" & abrevEN & " " & passage & ":"


        'Rechercher s'il y a une entrée
        Dim entree As String = ""
        Dim texte As String = ""
        Dim ficVersetsBible As String = ""
        Call EmplacementDuFichier(24, ficVersetsBible)
        Dim FichierVersetsBible As New StreamReader(ficVersetsBible)
        Dim VersetsBible As String = FichierVersetsBible.ReadToEnd
        FichierVersetsBible.Close()
        Dim resultatComparaisonRange As Boolean = False
        Dim premierVerset As String = ""


        Try
            Do While FichierBCP.Peek <> -1
                ligne = FichierBCP.ReadLine
                ligne = Trim(ligne)
                If ligne = debutService Then
                    Do
                        ligne = FichierBCP.ReadLine
                        If ligne Is Nothing Then Exit Try
                        ' Unlike the other two methods, no verse-marker line stops this block and
                        ' no lines are marked green. The block runs until end of file or the next
                        ' "@" line, and either ends the scan.
                        If InStr(ligne, "@") Then Exit Try
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            texte = texte & vbCrLf & ligne
                        End If
                    Loop
                End If

                ' Because the exact-header block always ends with Exit Try, this range test only
                ' sees lines that were not part of an exact match.
                If InStr(ligne, debutCeVerset) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    premierVerset = Replace(debutService, "@", "")
                    abrevEN = ""
                    DecodeAbrev(ligneTemp, abrevEN)
                    ligne = Replace(ligne, AbrevAvantPasssageEN, abrevEN)
                    premierVerset = Replace(premierVerset, AbrevAvantPasssageEN, abrevEN)
                    Call frmMain.VerifSiMonVersetEstDansCeRange(ligne, premierVerset, VersetsBible, resultatComparaisonRange)
                    If resultatComparaisonRange = True Then
                        Do
                            ligne = FichierBCP.ReadLine
                            If ligne Is Nothing Then Exit Try
                            If InStr(ligne, "@") Then Exit Try
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                ' Range text is appended plain here too; only the shared
                                ' formatting step below adds markup.
                                texte = texte & vbCrLf & ligne
                            End If
                        Loop
                    End If
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        FichierBCP.Close()

        If texte <> "" Then
            entree = "x"
            'Toute la portion qui suit sert uniquement à mettre en forme
            Try
                ' The "*" removal and the bracket and parenthesis colouring are the same as in the
                ' other two methods, so this page is styled like them even without green lines.
                texte = Replace(texte, "*", "")
                texte = Replace(texte, "]", "]<font color = 'black'>")
                If InStr(texte, "@") Then texte = Mid(texte, 1, InStr(texte, "@") - 3)
                texte = Replace(texte, vbCrLf, vbCrLf & "<br>")
                texte = Replace(texte, "(", "(<font color = 'blue'>")
                texte = Replace(texte, ")", "<font color = 'black'>)")
                texte = Trim(texte)
                texte = Replace(texte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            entree = ""
        End If

        'Créer le fichier HTML
        Dim nomDuFichier As String = ""

        Try
            Call EmplacementDuFichier(680, nomDuFichier)
            Dim textePourCeFichier As String = "<a name = 'BCP'><a href = '#menu'><img alt = 'Charles Bridge, A Commentary on Proverbs' src='" & nomDuFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Charles Bridge, A Commentary on Proverbs</font><font face = 'Gentium' size = '3'></b> "
            If entree = "" Then texte = "<br>Aucune entrée."
            texte = textePourCeFichier & "<br><font face= 'Gentium' size = '3'>" & texte & "</b><font color = 'black'>"
            Dim nomDuFichier2 As String = ""
            Try
                Scripturize(texte)
            Catch ex As Exception
            End Try
            Call EmplacementDuFichier(679, nomDuFichier2)
            ' Any failure building or saving the page is logged with this method's name, and no
            ' file is written for that call.
            EnregistreCeDocument(texte, nomDuFichier2)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_BCP : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub


End Class
