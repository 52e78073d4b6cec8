' Builds one HTML section per reference dictionary for a looked-up word and saves it, with one
' Ajouter_ method per dictionary. Each method asks EmplacementDuFichier for a source text file and
' scans it line by line for headings that contain '@' followed by the word. For each matching
' heading it gathers the lines below it until the next line containing '@'. The collected text
' gets HTML line breaks and blue parenthesised spans, a named anchor and icon linking back to
' '#menu', a pass through Scripturize, and is written by EnregistreCeDocument to a destination
' path obtained the same way. The methods keep all their working text in locals, and
' MiseEnForme_TPD serves Ajouter_TPD by turning reference lines into links.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    ''' <summary>
    ''' Collects the entries whose heading matches the word, turns reference lines into links, and
    ''' saves the section; with no match it still saves the header with a 'no entry' message.
    ''' </summary>
    Sub Ajouter_TPD(ByVal mot As String)
        Dim Fichier As String = ""
        ' The path left in Fichier is opened directly, and the StreamReader is created outside the
        ' Try, so an unreadable path raises to the caller instead of being logged.
        EmplacementDuFichier(315, Fichier)
        Dim os As New StreamReader(Fichier)
        Dim ligne As String = ""
        ' The word is rewritten with its first letter upper and the rest lower, e.g. 'gRACE' gives
        ' '@Grace'. InStr finds it anywhere in a line, so '@Grace' also matches a heading such as
        ' '@Grace of God'. An empty word leaves just '@', which matches every heading.
        Dim recherche As String = "@" & Mid(mot, 1, 1).ToUpper() & Mid(mot, 2, mot.Length).ToLower()

        Dim disponible As String = ""
        Dim Source As String = ""
        Dim Resultat As String = ""
        Dim titre As String = ""

        Try
            ' Peek returns -1 at end of file.
            Do While os.Peek <> -1
                ligne = os.ReadLine

                ' This is a While rather than an If because the inner loop stops on the next '@'
                ' line: if that heading also matches, it is handled here at once, and a
                ' non-matching one falls back to the outer loop, which reads past it. At end of
                ' file ligne is Nothing, InStr returns 0 and the loop ends.
                Do While InStr(ligne, recherche) <> 0
                    ' Drops the first character, the '@', so '@Grace' becomes the title 'Grace';
                    ' here the case stays as written in the file.
                    titre = Mid(ligne, 2, ligne.Length)
                    Do
                        ligne = os.ReadLine
                        If ligne Is Nothing Then Exit Do
                        ligne = Trim(ligne)
                        ' Any body line containing '@' ends the entry, because it is taken to be
                        ' the next heading.
                        If InStr(ligne, "@") <> 0 Then
                            Exit Do
                        ElseIf InStr(ligne, "_") <> 0 Then
                            ' Lines containing an underscore are treated as reference lists and
                            ' rewritten in place into links; other lines are shown in blue.
                            MiseEnForme_TPD(ligne)
                        Else
                            ligne = "<font color = 'blue'>" & ligne & "<font color = 'black'>"
                        End If
                        If ligne <> "" Then
                            ' Each kept line is preceded by vbCrLf so that the replace further
                            ' down can turn it into an HTML line break.
                            Source = Source & vbCrLf & ligne
                        End If
                    Loop
                    ' Entries accumulate in Resultat, each starting with its bold title. Clearing
                    ' Source lets the next matching entry start empty.
                    Resultat = Resultat & vbCrLf & "<b>" & titre & "</b>" & Source
                    Source = ""
                Loop
            Loop
        Catch exp As Exception
            ' Read errors are logged, and the entries gathered so far are still formatted and
            ' saved.
            BP_Log(exp.Message & vbCrLf & exp.Message & vbCrLf & exp.StackTrace)
        End Try
        ' The reader is closed after the Try, so it is released whether or not reading failed.
        os.Close()

        If Resultat <> "" Then
            disponible = "x"
            ' Every vbCrLf gets a <br> after it, so each body line and entry title appears on its
            ' own line.
            Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
            ' Text inside parentheses turns blue and returns to black at ')', e.g. '(see Gen 1:1)'
            ' becomes '(<font color = 'blue'>see Gen 1:1<font color = 'black'>)'.
            Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
            Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
            Resultat = Trim(Resultat)

        Else
            disponible = ""

        End If

        Dim Fleche As String = ""
        Try
            ' Fleche receives the header icon. Everything from here runs in a Try whose exceptions
            ' are dropped, so a failure here means no file is saved.
            EmplacementDuFichier(314, Fleche)
            ' The anchor named 'TPD' lets other parts of the page jump to this section, and the
            ' icon links back to '#menu'.
            Dim debut As String = "<a name = 'TPD'><a href = '#menu'><img alt = 'Topical Bible Dictionary' src='" &
                                  Fleche & "' width='38" &
                                  "' height='57" &
                                  "' border = '0" &
                                  "' /></a><b><font size = '4'>  Topical Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            ' When no entry matched, the body becomes a 'no entry' message, so a file is written
            ' either way.
            If disponible = "" Then Resultat = "<br>Aucune entrée."
            Resultat = debut & "<br><font face= 'Gentium' size = '3'>" & Resultat
            Try
                ' Scripturize receives the whole section, header included. Any exception it raises
                ' is ignored so that saving still goes ahead.
                Scripturize(Resultat)
            Catch exp As Exception

            End Try
            Dim Destination As String = ""
            EmplacementDuFichier(313, Destination)
            ' Writes the finished HTML to the path EmplacementDuFichier left in Destination.
            EnregistreCeDocument(Resultat, Destination)

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rewrites a reference line in place, through ByRef, into an indented blue list of links. E.g.
    ''' 'Gen_1:1; Joh_3:16.' loses its period and splits on ';' into 'Gen_1:1' and 'Joh_3:16'; each
    ''' becomes a link to '#*NET_Gen_1:1' whose visible text is 'Gen 1:1'.
    ''' </summary>
    Private Sub MiseEnForme_TPD(ByRef ligne As String)
        ' Removes every period, including any inside a reference, before splitting.
        ligne = Replace(ligne, ".", "")
        Dim depart As String = ""
        Dim morceau As String = ""
        Dim largs As String() = ligne.Split(";"c)
        For I As Integer = LBound(largs) To UBound(largs)
            morceau = largs(I)
            morceau = Trim(morceau)
            ' Every piece, the first included, is prefixed with ', '. The underscore is kept in
            ' the anchor name but shown as a space. A trailing ';' yields an empty piece and
            ' therefore a link with no text.
            depart = depart & ", <a href = '#*NET_" & morceau & "' title = 'Consulter ce verset'>" & Replace(morceau, "_", " ") & "</a>"
        Next
        ' Drops the leading comma, leaving a single space before the first link.
        depart = Mid(depart, 2, depart.Length)
        ' Four non-breaking spaces and a » mark the line as an indented reference list.
        ligne = "<font color = 'blue'>&nbsp;&nbsp;&nbsp;&nbsp;&raquo;" & depart & "<font color = 'black'>"
    End Sub

    ''' <summary>
    ''' Same scan as Ajouter_TPD on another file, but body lines are kept untouched, titles are
    ''' uppercased, and underscores become spaces across the whole result.
    ''' </summary>
    Sub Ajouter_WAT(ByVal mot As String)
        Dim Fichier As String = ""
        EmplacementDuFichier(319, Fichier)
        Dim os As New StreamReader(Fichier)
        Dim ligne As String = ""
        Dim recherche As String = "@" & Mid(mot, 1, 1).ToUpper() & Mid(mot, 2, mot.Length).ToLower()

        Dim disponible As String = ""
        Dim Source As String = ""
        Dim Resultat As String = ""
        Dim titre As String = ""

        Try
            Do While os.Peek <> -1
                ligne = os.ReadLine

                Do While InStr(ligne, recherche) <> 0
                    ' The title loses its leading '@' and is uppercased, e.g. '@Grace' gives
                    ' 'GRACE'.
                    titre = Mid(ligne, 2, ligne.Length).ToUpper()
                    Do
                        ligne = os.ReadLine
                        If ligne Is Nothing Then Exit Do
                        ' Body lines are not trimmed here, and a line holding '@' anywhere ends
                        ' the entry.
                        If InStr(ligne, "@") <> 0 Then Exit Do
                        Source = Source & vbCrLf & ligne
                    Loop

                    ' A <br> follows the title here, and Source begins with vbCrLf, which later
                    ' gains its own <br>. The result is an empty line between the title and the
                    ' body.
                    Resultat = Resultat & vbCrLf & "<b>" & titre & "</b><br>" & Source
                    Source = ""
                Loop
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbCrLf & exp.Message & vbCrLf & exp.StackTrace)
        End Try
        os.Close()

        If Resultat <> "" Then
            disponible = "x"
            Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
            Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
            Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
            Resultat = Trim(Resultat)
            ' Underscores become spaces everywhere before Scripturize runs, so text like
            ' 'Joh_3:16' reaches it as 'Joh 3:16'.
            Resultat = Replace(Resultat, "_", " ")

        Else
            disponible = ""

        End If

        Dim Fleche As String = ""
        Try
            EmplacementDuFichier(321, Fleche)
            Dim debut As String = "<a name = 'WAT'><a href = '#menu'><img alt = 'Watson, Biblical and Theological Dictionary (5 vol.)' src='" &
                                  Fleche & "' width='38" &
                                  "' height='57" &
                                  "' border = '0" &
                                  "' /></a><b><font size = '4'>  Watson, Biblical and Theological Dictionary (5 vol.)</font><font face = 'Gentium' size = '3'></b> "
            ' With no match, the 'no entry' message replaces the body, so the header is still
            ' saved.
            If disponible = "" Then Resultat = "<br>Aucune entrée."
            Resultat = debut & "<br><font face= 'Gentium' size = '3'>" & Resultat
            Dim Destination As String = ""
            Try
                ' Exceptions from Scripturize are ignored, so the section is saved regardless.
                Scripturize(Resultat)
            Catch exp As Exception

            End Try
            EmplacementDuFichier(320, Destination)
            EnregistreCeDocument(Resultat, Destination)

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_WAT on another file, except that the word is searched exactly as the
    ''' caller passed it.
    ''' </summary>
    Sub Ajouter_FOS(ByVal mot As String)
        Dim Fichier As String = ""
        EmplacementDuFichier(611, Fichier)
        Dim os As New StreamReader(Fichier)
        Dim ligne As String = ""
        ' No case change is applied, so the heading must contain the word in the caller's casing
        ' after '@'.
        Dim recherche As String = "@" & mot

        Dim disponible As String = ""
        Dim Source As String = ""
        Dim Resultat As String = ""
        Dim titre As String = ""

        Try
            Do While os.Peek <> -1
                ligne = os.ReadLine

                Do While InStr(ligne, recherche) <> 0
                    titre = Mid(ligne, 2, ligne.Length).ToUpper()
                    Do
                        ligne = os.ReadLine
                        If ligne Is Nothing Then Exit Do
                        If InStr(ligne, "@") <> 0 Then Exit Do
                        Source = Source & vbCrLf & ligne
                    Loop

                    Resultat = Resultat & vbCrLf & "<b>" & titre & "</b><br>" & Source
                    Source = ""
                Loop
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbCrLf & exp.Message & vbCrLf & exp.StackTrace)
        End Try
        ' Closed outside the Try, after any read error has been logged.
        os.Close()

        If Resultat <> "" Then
            disponible = "x"
            Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
            Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
            Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
            Resultat = Trim(Resultat)
            Resultat = Replace(Resultat, "_", " ")

        Else
            disponible = ""

        End If

        Dim Fleche As String = ""
        Try
            EmplacementDuFichier(612, Fleche)
            Dim debut As String = "<a name = 'FOS'><a href = '#menu'><img alt = 'Bullinger, Figures of Speech in the Bible' src='" &
                                  Fleche & "' width='38" &
                                  "' height='57" &
                                  "' border = '0" & "' /></a><b><font size = '4'>  Bullinger, Figures of Speech in the Bible</font><font face = 'Gentium' size = '3'></b> "
            If disponible = "" Then Resultat = "<br>Aucune entrée."
            Resultat = debut & "<br><font face= 'Gentium' size = '3'>" & Resultat
            Dim Destination As String = ""
            Try
                Scripturize(Resultat)
            Catch exp As Exception

            End Try
            EmplacementDuFichier(613, Destination)
            EnregistreCeDocument(Resultat, Destination)

        Catch exp As Exception

        End Try

    End Sub

    Sub Ajouter_BTD(ByVal mot As String)
        Dim Fichier As String = ""
        EmplacementDuFichier(324, Fichier)
        Dim os As New StreamReader(Fichier)
        Dim ligne As String = ""
        Dim recherche As String = "@" & mot.ToUpper()

        Dim disponible As String = ""
        Dim Source As String = ""
        Dim Resultat As String = ""
        Dim titre As String = ""

        Try
            Do While os.Peek <> -1
                ligne = os.ReadLine

                ' Consecutive matching headings are handled here one after another; the loop ends
                ' when the line that stopped the body does not match.
                Do While InStr(ligne, recherche) <> 0
                    titre = Mid(ligne, 2, ligne.Length).ToUpper()
                    Do
                        ligne = os.ReadLine
                        If ligne Is Nothing Then Exit Do
                        If InStr(ligne, "@") <> 0 Then Exit Do
                        Source = Source & vbCrLf & ligne
                    Loop

                    Resultat = Resultat & vbCrLf & "<b>" & titre & "</b><br>" & Source
                    Source = ""
                Loop
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbCrLf & exp.Message & vbCrLf & exp.StackTrace)
        End Try
        ' The reader is closed after the Try, so it is released even after a logged read error.
        os.Close()

        If Resultat <> "" Then
            disponible = "x"
            Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
            Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
            Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
            Resultat = Trim(Resultat)
            Resultat = Replace(Resultat, "_", " ")

        Else
            disponible = ""

        End If

        Dim Fleche As String = ""
        Try
            EmplacementDuFichier(323, Fleche)
            Dim debut As String = "<a name = 'BTD'><a href = '#menu'><img alt = 'Buck, Theological Dictionary' src='" &
                                  Fleche & "' width='38" &
                                  "' height='57" &
                                  "' border = '0" & "' /></a><b><font size = '4'>  Buck, Theological Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If disponible = "" Then Resultat = "<br>Aucune entrée."
            Resultat = debut & "<br><font face= 'Gentium' size = '3'>" & Resultat
            Dim Destination As String = ""
            Try
                Scripturize(Resultat)
            Catch exp As Exception

            End Try
            EmplacementDuFichier(322, Destination)
            EnregistreCeDocument(Resultat, Destination)

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_BTD, reading its own source file and writing under the anchor 'BBD'.
    ''' </summary>
    Sub Ajouter_BBD(ByVal mot As String)
        Dim Fichier As String = ""
        EmplacementDuFichier(327, Fichier)
        Dim os As New StreamReader(Fichier)
        Dim ligne As String = ""
        Dim recherche As String = "@" & mot.ToUpper()

        Dim disponible As String = ""
        Dim Source As String = ""
        Dim Resultat As String = ""
        Dim titre As String = ""

        Try
            Do While os.Peek <> -1
                ligne = os.ReadLine

                ' Handles each matching heading and then any directly following matching heading,
                ' as in the methods above.
                Do While InStr(ligne, recherche) <> 0
                    titre = Mid(ligne, 2, ligne.Length).ToUpper()
                    Do
                        ligne = os.ReadLine
                        If ligne Is Nothing Then Exit Do
                        If InStr(ligne, "@") <> 0 Then Exit Do
                        Source = Source & vbCrLf & ligne
                    Loop

                    Resultat = Resultat & vbCrLf & "<b>" & titre & "</b><br>" & Source
                    Source = ""
                Loop
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbCrLf & exp.Message & vbCrLf & exp.StackTrace)
        End Try
        ' Closed outside the Try, so the file is released whether or not reading failed.
        os.Close()

        If Resultat <> "" Then
            disponible = "x"
            Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
            Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
            Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
            Resultat = Trim(Resultat)
            Resultat = Replace(Resultat, "_", " ")

        Else
            disponible = ""

        End If

        Dim Fleche As String = ""
        Try
            EmplacementDuFichier(326, Fleche)
            Dim debut As String = "<a name = 'BBD'><a href = '#menu'><img alt = 'Fleming, Bridgeway Bible Dictionary' src='" &
                                  Fleche & "' width='38" &
                                  "' height='57" &
                                  "' border = '0" & "' /></a><b><font size = '4'>  Fleming, Bridgeway Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            ' The 'no entry' message keeps the section present in the output when nothing matched.
            If disponible = "" Then Resultat = "<br>Aucune entrée."
            Resultat = debut & "<br><font face= 'Gentium' size = '3'>" & Resultat
            Dim Destination As String = ""
            Try
                Scripturize(Resultat)
            Catch exp As Exception

            End Try
            EmplacementDuFichier(325, Destination)
            ' Any exception from the lookup or the save is swallowed by the surrounding Try, so
            ' nothing is written then.
            EnregistreCeDocument(Resultat, Destination)

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_BTD, with its own source file and the anchor 'ATS'.
    ''' </summary>
    Sub Ajouter_ATS(ByVal mot As String)
        Dim Fichier As String = ""
        EmplacementDuFichier(330, Fichier)
        Dim os As New StreamReader(Fichier)
        Dim ligne As String = ""
        Dim recherche As String = "@" & mot.ToUpper()

        Dim disponible As String = ""
        Dim Source As String = ""
        Dim Resultat As String = ""
        Dim titre As String = ""

        Try
            Do While os.Peek <> -1
                ligne = os.ReadLine

                Do While InStr(ligne, recherche) <> 0
                    titre = Mid(ligne, 2, ligne.Length).ToUpper()
                    Do
                        ligne = os.ReadLine
                        If ligne Is Nothing Then Exit Do
                        If InStr(ligne, "@") <> 0 Then Exit Do
                        Source = Source & vbCrLf & ligne
                    Loop

                    Resultat = Resultat & vbCrLf & "<b>" & titre & "</b><br>" & Source
                    Source = ""
                Loop
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbCrLf & exp.Message & vbCrLf & exp.StackTrace)
        End Try
        os.Close()

        If Resultat <> "" Then
            disponible = "x"
            Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
            Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
            Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
            Resultat = Trim(Resultat)
            Resultat = Replace(Resultat, "_", " ")

        Else
            disponible = ""

        End If

        Dim Fleche As String = ""
        Try
            EmplacementDuFichier(329, Fleche)
            Dim debut As String = "<a name = 'ATS'><a href = '#menu'><img alt = 'American Tract Society Bible Dictionary' src='" &
                                  Fleche & "' width='38" &
                                  "' height='57" &
                                  "' border = '0" &
                                  "' /></a><b><font size = '4'>  American Tract Society Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            ' With no match, the body becomes the 'no entry' message and the header is still
            ' saved.
            If disponible = "" Then Resultat = "<br>Aucune entrée."
            Resultat = debut & "<br><font face= 'Gentium' size = '3'>" & Resultat
            Dim Destination As String = ""
            Try
                Scripturize(Resultat)
            Catch exp As Exception

            End Try
            EmplacementDuFichier(328, Destination)
            ' Saves the section to the path left in Destination; errors here are swallowed by the
            ' enclosing Try.
            EnregistreCeDocument(Resultat, Destination)

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_BTD with two differences: body lines that are not references are
    ''' coloured blue, and Scripturize runs on the body before the header is added.
    ''' </summary>
    Sub Ajouter_THO(ByVal mot As String)
        Dim Fichier As String = ""
        EmplacementDuFichier(333, Fichier)
        Dim os As New StreamReader(Fichier)
        Dim ligne As String = ""
        Dim recherche As String = "@" & mot.ToUpper()

        Dim disponible As String = ""
        Dim Source As String = ""
        Dim Resultat As String = ""
        Dim titre As String = ""

        Try
            Do While os.Peek <> -1
                ligne = os.ReadLine

                Do While InStr(ligne, recherche) <> 0
                    titre = Mid(ligne, 2, ligne.Length).ToUpper()
                    Do
                        ligne = os.ReadLine
                        If ligne Is Nothing Then Exit Do
                        If InStr(ligne, "@") <> 0 Then Exit Do
                        ' A line containing both '_' and ':' is taken as a reference, e.g.
                        ' 'Joh_3:16', and left uncoloured; every other body line is wrapped in
                        ' blue.
                        If Not (InStr(ligne, "_") <> 0 And InStr(ligne, ":") <> 0) Then
                            ligne = "<font color = 'blue'>" & ligne & "<font color = 'black'>"
                        End If
                        Source = Source & vbCrLf & ligne
                    Loop

                    Resultat = Resultat & vbCrLf & "<b>" & titre & "</b><br>" & Source
                    Source = ""
                Loop
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbCrLf & exp.Message & vbCrLf & exp.StackTrace)
        End Try
        os.Close()

        If Resultat <> "" Then
            disponible = "x"
            Resultat = Replace(Resultat, vbCrLf, vbCrLf & "<br>")
            Resultat = Replace(Resultat, "(", "(" & "<font color = 'blue'>")
            Resultat = Replace(Resultat, ")", "<font color = 'black'>" & ")")
            Resultat = Trim(Resultat)
            Resultat = Replace(Resultat, "_", " ")
            ' Semicolons get spaces around them, e.g. 'Gen 1:1;Joh 3:16' becomes 'Gen 1:1 ; Joh
            ' 3:16'.
            Resultat = Replace(Resultat, ";", " ; ")

        Else
            disponible = ""

        End If

        Dim Fleche As String = ""
        Try
            ' Here Scripturize runs before the header and the 'no entry' message are added, so
            ' only dictionary text reaches it; with no match it receives an empty string.
            Scripturize(Resultat)
        Catch exp As Exception

        End Try
        Try
            EmplacementDuFichier(332, Fleche)
            Dim debut As String = "<a name = 'THO'><a href = '#menu'><img alt = 'Thompson Chain Reference' src='" &
                                  Fleche & "' width='38" &
                                  "' height='57" &
                                  "' border = '0" &
                                  "' /></a><b><font size = '4'>  Thompson Chain Reference</font><font face = 'Gentium' size = '3'></b> "
            If disponible = "" Then Resultat = "<br>Aucune entrée."
            Resultat = debut & "<br><font face= 'Gentium' size = '3'>" & Resultat
            Dim Destination As String = ""
            EmplacementDuFichier(331, Destination)
            ' Writes the section to the path EmplacementDuFichier left in Destination; a failure
            ' is swallowed and no file is written.
            EnregistreCeDocument(Resultat, Destination)

        Catch exp As Exception

        End Try

    End Sub


End Class
