' Four methods each read a plain-text commentary file line by line and find the section for the
' requested passage. They gather that section's lines until the next line holding "@" or the end
' of the file, then add HTML font tags for colour and bold. Each puts a header with an anchor and
' an image link back to '#menu' in front and saves the page. EmplacementDuFichier supplies every
' path from a numeric key: the source file, the header image and the output file. When nothing is
' found the body becomes "Aucune entrée.", so an output file is still written; Ajouter_Kuen and
' Ajouter_OWEN also pass the page through Scripturize before saving.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    Private Sub Ajouter_Kuen(ByVal passage As String)
        Dim sCheminDuFichier As String
        sCheminDuFichier = ""
        EmplacementDuFichier(340, sCheminDuFichier)
        Dim PREC_ As StreamReader
        PREC_ = New StreamReader(sCheminDuFichier)

        ' initialisation de nos variables
        Dim BLoc As String
        BLoc = ""

        ' Colons become periods to match the file's header form, e.g. "Gen 1:1" gives "Gen 1.1"
        ' and recherche "[[@Bible:Gen 1.1]]".
        passage = Replace(passage, ":", ".")
        Dim ref1, ref2, recherche, chapitre As String
        recherche = "[[@Bible:" + passage + "]]"
        ref1 = ""
        ref2 = ""
        chapitre = Mid(passage, 4)
        ' With passage "Gen 1.1", Mid from position 4 gives " 1.1" and this gives "1". This expects a
        ' three-character book code, then a space. Without a colon in passage the length is -1 and Mid
        ' throws, outside any Try.
        chapitre = Trim(Mid(chapitre, 1, (InStr(chapitre, ".") - 1)))
        Dim verse As String
        ' verse goes back to colon form ("Gen 1:1"), the form handed to the range check.
        verse = Replace(passage, ".", ":")
        Dim sCheminBible As String
        sCheminBible = ""
        ' On lit le fichier de Bible
        EmplacementDuFichier(24, sCheminBible)
        Dim BibleAll As StreamReader
        BibleAll = New StreamReader(sCheminBible)
        Dim FichierBibleEnString As String
        ' The whole Bible file is read into memory once and closed, so the range check can use it
        ' for every candidate line without reopening it.
        FichierBibleEnString = BibleAll.ReadToEnd
        BibleAll.Close()

        Dim leRange As String
        leRange = ""
        Dim Resultat As Boolean
        Resultat = False
        Dim verset2 As String
        ' The prefix shared by every header of the chapter, e.g. "[[@Bible:Gen 1.", used to spot
        ' range headers.
        verset2 = "[[@Bible:" + Mid(passage, 1, 3) + " " + chapitre + "."

        Try
            ' lecture de la ligne
            While PREC_.Peek <> -1
                ' initialisation de la ligne
                BLoc = PREC_.ReadLine

                If InStr(BLoc, recherche) <> 0 Then
                    ' Starting two characters after the first "]" skips the "]]" that closes the
                    ' header, so only the entry's own title text follows the green bold tag.
                    ref2 = ref2 + "<br /><br /><font color = 'green'><b>" + Mid(BLoc, InStr(BLoc, "]") + 2, BLoc.Length)
                    Do
                        BLoc = PREC_.ReadLine
                        ' InStr on Nothing returns 0, so the Nothing test is what ends the loop at
                        ' end of file. The "@" line that stops it stays in BLoc and is tested by
                        ' the range check below, so a range header straight after an exact match
                        ' is not skipped.
                        If BLoc Is Nothing OrElse InStr(BLoc, "@") <> 0 Then
                            Exit Do
                        Else
                            ref2 = ref2 + vbCrLf + BLoc
                        End If
                    Loop
                End If

                ' Only headers with an en dash count as ranges. For "[[@Bible:Gen 1.1–3]]" the
                ' steps give "Gen 1.1–3]]", then "Gen 1.1–3", then "Gen 1:1–3", and finally "Gen
                ' 1:1-3".
                If InStr(BLoc, verset2) <> 0 And InStr(BLoc, "–") <> 0 Then
                    leRange = Mid(BLoc, InStr(BLoc, ":") + 1)
                    leRange = Mid(leRange, 1, InStr(leRange, "]") - 1)
                    leRange = Replace(leRange, ".", ":")
                    leRange = Replace(leRange, "–", "-")
                    frmMain.VerifSiMonVersetEstDansCeRange(leRange, verse, FichierBibleEnString, Resultat)
                    If Resultat = True Then
                        ref2 = ref2 + "<br /><br /><font color = 'green'><b>" + Mid(BLoc, InStr(BLoc, "]") + 2, BLoc.Length)
                        Do
                            BLoc = PREC_.ReadLine
                            If BLoc Is Nothing OrElse InStr(BLoc, "@") <> 0 Then
                                Exit Do
                            Else
                                ref2 = ref2 + vbCrLf + BLoc
                            End If
                        Loop
                        ' Cleared so the next range header is judged from False again.
                        Resultat = False
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        PREC_.Close()

        ' Any digit followed by a period gets a colon instead, e.g. "3.16" becomes "3:16". This
        ' must run before the period tags added later, which then do not split such references.
        ref2 = Replace(ref2, "1.", "1:")
        ref2 = Replace(ref2, "2.", "2:")
        ref2 = Replace(ref2, "3.", "3:")
        ref2 = Replace(ref2, "4.", "4:")
        ref2 = Replace(ref2, "5.", "5:")
        ref2 = Replace(ref2, "6.", "6:")
        ref2 = Replace(ref2, "7.", "7:")
        ref2 = Replace(ref2, "8.", "8:")
        ref2 = Replace(ref2, "9.", "9:")
        ref2 = Replace(ref2, "0.", "0:")

        If ref2 <> "" Then
            ref1 = "x"
            Try
                If InStr(ref2, "@") <> 0 Then
                    ' Keeps the text up to three characters before the first "@"; if "@" sits at
                    ' position 1 or 2 the length is negative, Mid throws, and the empty Catch
                    ' leaves ref2 as it was.
                    ref2 = Mid(ref2, 1, InStr(ref2, "@") - 3)
                End If

                ' ref2 begins with "<br /><br />" from the first entry, so this drops those breaks
                ' and starts at the first font tag.
                ref2 = Mid(ref2, InStr(ref2, "<font color"))
                ref2 = Replace(ref2, vbCrLf, vbCrLf + "<br>")
                ref2 = Replace(ref2, "(", "(<font color = 'blue'>")
                ref2 = Replace(ref2, ")", "<font color = 'black'>)")
                ref2 = Trim(ref2)
                ' Each "?" or "." closes the bold and resets to black, so an entry's green bold
                ' title ends at its first sentence end.
                ref2 = Replace(ref2, "?", "?<font color = 'black'></b>")
                ref2 = Replace(ref2, ".", ".<font color = 'black'></b>")
            Catch ex As Exception
            End Try
        Else
            ref1 = ""
        End If

        Dim chemin_ID As String
        chemin_ID = ""

        Try
            EmplacementDuFichier(341, chemin_ID)

            ' The 'KUE' anchor lets a menu link jump here, and the image links back to '#menu'.
            Dim NomTete = "<a name = 'KUE'><a href = '#menu'><img alt = 'Kuen, Encyclopédie des Difficultés Bibliques' src='" _
            + chemin_ID + "' width='38' height='57' border = '0' /></a><b><font size = '4'>" + _
            "  Kuen, Encyclopédie des Difficultés Bibliques" + "</font><font face = 'Gentium' size = '3'></b> "
            ' ref1 only flags that text was found ("x"); it never holds text itself.
            If ref1 = "" Then
                ref2 = "<br>Aucune entrée."
            End If
            ref2 = NomTete + "<br><font face= 'Gentium' size = '3'>" + ref2
            Dim sFichierHTML As String
            sFichierHTML = ""
            Try
                ' Scripturize errors are ignored so the page is still saved.
                Scripturize(ref2)
            Catch ex As Exception ' Error silently.
            End Try
            EmplacementDuFichier(342, sFichierHTML)
            EnregistreCeDocument(ref2, sFichierHTML)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    Private Sub Ajouter_ALF(ByVal mot As String)
        Dim sCheminDuFichier As String
        sCheminDuFichier = ""
        Dim chapitre As String
        chapitre = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        EmplacementDuFichier(343, sCheminDuFichier)
        Dim Prec_ As StreamReader
        Prec_ = New StreamReader(sCheminDuFichier)

        ' initialisation de nos variables
        Dim ligne1, motACHERCHER, verset, ref1, ref2 As String
        ligne1 = ""
        motACHERCHER = "@" + Mid(mot, 1, InStr(mot, ":"))
        ref1 = ""
        ref2 = ""
        verset = ""
        Try
            ' lecture de la ligne
            While Prec_.Peek <> -1
                ' initialisation de la ligne
                ligne1 = Prec_.ReadLine

                ' recuperarion du premier mot
                If InStr(ligne1, motACHERCHER) <> 0 Then
                    ' lecture du mot
Sepes:
                    Do
                        ligne1 = Prec_.ReadLine
                        If ligne1 IsNot Nothing AndAlso InStr(ligne1, "@") = 0 Then
                            verset = verset + vbCrLf + ligne1
                            ' An entry starts with chapitre then ". " or ".] ": for chapitre "3",
                            ' "3. text" and "3.] text" match, but "13. text" does not, since its
                            ' first three characters are "13.".
                            If Left(ligne1, (chapitre.Length + 2)) = chapitre + ". " Or Left(ligne1, (chapitre.Length + 3)) = chapitre + ".] " Then
                                If InStr(ligne1, "]") <> 0 Then
                                    ' The green bold is opened only when a "]" exists, because the
                                    ' "]" replacement below is what closes it.
                                    ligne1 = "<font color = 'green'><b>" + ligne1
                                End If
                                ligne1 = Replace(ligne1, "]", "]</b><font color = 'black'>")
                                ref1 = ligne1
                                ' This loop stops at the next "@" header or at end of file, and
                                ' then leaves the section.
                                Do
                                    ligne1 = Prec_.ReadLine
                                    If ligne1 Is Nothing OrElse InStr(ligne1, "@") <> 0 Then
                                        Exit Do
                                    End If
                                    ' A line starting with a digit begins another numbered entry,
                                    ' so control jumps back to scan for the next line starting
                                    ' with chapitre.
                                    If IsNumeric(Left(ligne1, 1)) Then
                                        GoTo Sepes
                                    Else
                                        If InStr(ligne1, "]") <> 0 Then
                                            ligne1 = "<font color = 'green'><b>" + ligne1
                                        End If
                                        ligne1 = Replace(ligne1, "]", "]</b><font color = 'black'>")
                                        ref1 = ref1 + vbCrLf + ligne1
                                    End If
                                Loop
                                ' After the entry is gathered, the section loop ends and the outer
                                ' While carries on from the reader's current position.
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            ' Read errors are logged, and the text gathered so far is still formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        Prec_.Close()

        If ref1 <> "" Then
            ref2 = "x"
            Try
                ' The blue tag goes in front of the whole text, so anything before the first
                ' colour change shows blue.
                ref1 = "<font color = 'blue'>" + ref1
                ref1 = Replace(ref1, "]", "]<font color = 'black'>")
                If InStr(ref1, "@") <> 0 Then
                    ref1 = Mid(ref1, 1, InStr(ref1, "@") - 3)
                End If
                ' Each line break gets a "<br>" so the line layout survives in HTML.
                ref1 = Replace(ref1, vbCrLf, vbCrLf + "<br>")
                ref1 = Replace(ref1, "(", "(<font color = 'blue'>")
                ref1 = Replace(ref1, ")", "<font color = 'black'>)")
                ref1 = Trim(ref1)
            Catch ex As Exception
            End Try

        Else
            ref2 = ""
        End If

        Dim chemin_ID As String
        chemin_ID = ""

        Try
            EmplacementDuFichier(345, chemin_ID)

            ' Same header layout as the other methods, with anchor 'ALF'.
            Dim NomTete = "<a name = 'ALF'><a href = '#menu'><img alt = 'Alford, The Greek Testament' src='" _
            + chemin_ID + "' width='38' height='57' border = '0' /></a><b><font size = '4'>" + _
            "  Alford, The Greek Testament" + "</font><font face = 'Gentium' size = '3'></b> "
            If ref2 = "" Then
                ref1 = "<br>Aucune entrée."
            End If
            ref1 = NomTete + "<br><font face= 'Gentium' size = '3'>" + ref1
            Dim sFichierHTML As String
            sFichierHTML = ""
            EmplacementDuFichier(344, sFichierHTML)
            ' Any error in this block, including a failed save, is swallowed without logging.
            EnregistreCeDocument(ref1, sFichierHTML)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Ajouter_OWEN(ByVal passage As String)
        Dim sCheminDuFichier As String
        sCheminDuFichier = ""
        Dim chapitre As String
        chapitre = Mid(passage, InStr(passage, ":") + 1, passage.Length)
        EmplacementDuFichier(640, sCheminDuFichier)
        Dim Prec_ As StreamReader
        Prec_ = New StreamReader(sCheminDuFichier)

        ' initialisation de nos variables
        Dim ligne1, motACHERCHER, ref1, ref2 As String
        ligne1 = ""
        ' The key is built from the main form's chapter and verse boxes, not from passage, and always
        ' names Hebrews.
        motACHERCHER = "@Hebrews " _
        + frmMain.txtChapitre.Text + ":" + frmMain.txtVerset.Text
        ' Trim only drops spaces at the ends, e.g. a trailing space typed in the verse box. The
        ' header line must then equal the key exactly, unlike the InStr match used elsewhere.
        motACHERCHER = Trim(motACHERCHER)
        ref1 = ""
        ref2 = ""
        Try
            ' lecture de la ligne
            While Prec_.Peek <> -1
                ' initialisation de la ligne
                ligne1 = Prec_.ReadLine

                ' recuperarion du premier mot
                If ligne1 = motACHERCHER Then
                    ' lecture du mot
                    Do
                        ligne1 = Prec_.ReadLine
                        If ligne1 Is Nothing OrElse InStr(ligne1, "@") <> 0 Then
                            Exit Do
                        Else
                            ' Each gathered line is prefixed with a line break, so the body starts
                            ' with one.
                            ref2 = ref2 + vbCrLf + ligne1
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences_Ajouter_OWEN : " + ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        Prec_.Close()

        If ref2 <> "" Then
            ref1 = "x"
            Try
                ' Together with the "]" replacement below, each "]" ends up as "<font color =
                ' 'black'>]<font color = 'black'>", and each "[" opens green, so bracketed text
                ' shows green.
                ref2 = Replace(ref2, "]", "]<font color = 'black'>")
                If InStr(ref2, "@") <> 0 Then
                    ref2 = Mid(ref2, 1, InStr(ref2, "@") - 3)
                End If
                ref2 = Replace(ref2, vbCrLf, vbCrLf + "<br>")
                ref2 = Replace(ref2, "[", "[<font color = 'green'>")
                ref2 = Replace(ref2, "]", "<font color = 'black'>]")
                ' Text in parentheses shows blue, and each closing parenthesis returns to black.
                ref2 = Replace(ref2, "(", "(<font color = 'blue'>")
                ref2 = Replace(ref2, ")", "<font color = 'black'>)")
                ref2 = Trim(ref2)
            Catch ex As Exception

            End Try

        Else
            ref1 = ""
        End If

        Dim chemin_ID As String
        chemin_ID = ""

        Try
            EmplacementDuFichier(641, chemin_ID)

            Dim NomTete = "<a name = 'OWE'><a href = '#menu'><img alt = 'Owen, Commentary on the Epistle to the Hebrews' src = '" _
            + chemin_ID + "' width='38' height='57' border = '0' /></a><b><font size = '4'>" + _
            "  Owen, Commentary on the Epistle to the Hebrews (6 vol.)" + "</font><font face = 'Gentium' size = '3'></b> "
            ' ref1 is only the found flag; without it the body becomes the no-entry message.
            If ref1 = "" Then
                ref2 = "<br>Aucune entrée."
            End If
            ref2 = NomTete + "<br><font face= 'Gentium' size = '3'>" + ref2
            Dim sFichierHTML As String
            sFichierHTML = ""
            Try
                ' Errors here are ignored so the save still happens.
                Scripturize(ref2)
            Catch ex As Exception ' Error silently.
            End Try
            EmplacementDuFichier(642, sFichierHTML)
            EnregistreCeDocument(ref2, sFichierHTML)
        Catch ex As Exception
            ' The same log prefix as the read step marks which method failed.
            fctGestionDesErreurs.BP_Log("frmReferences_Ajouter_OWEN : " + ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as Ajouter_ALF, except that end of file inside an entry jumps straight
    ''' to closing the reader, and extra black tags are added at line breaks and periods.
    ''' </summary>
    Private Sub Ajouter_ICCNT(ByVal mot As String)
        Dim sCheminDuFichier As String
        sCheminDuFichier = ""
        Dim chapitre As String
        chapitre = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        EmplacementDuFichier(346, sCheminDuFichier)
        Dim Prec_ As StreamReader
        Prec_ = New StreamReader(sCheminDuFichier)

        ' initialisation de nos variables
        Dim ligne1, motACHERCHER, ref1, ref2 As String
        ligne1 = ""
        motACHERCHER = "@" + Mid(mot, 1, InStr(mot, ":"))
        ref1 = ""
        ref2 = ""
        Try
            ' lecture de la ligne
            While Prec_.Peek <> -1
                ' initialisation de la ligne
                ligne1 = Prec_.ReadLine

                ' recuperarion du premier mot
                If InStr(ligne1, motACHERCHER) <> 0 Then
                    ' lecture du mot
Sepes:
                    Do
                        ligne1 = Prec_.ReadLine
                        If ligne1 IsNot Nothing AndAlso InStr(ligne1, "@") = 0 Then
                            If Left(ligne1, (chapitre.Length + 2)) = chapitre + ". " Or Left(ligne1, (chapitre.Length + 3)) = chapitre + ".] " Then
                                If InStr(ligne1, "]") <> 0 Then
                                    ligne1 = "<font color = 'green'><b>" + ligne1
                                End If
                                ligne1 = Replace(ligne1, "]", "]</b><font color = 'black'>")
                                ref1 = ligne1
                                Do
                                    ligne1 = Prec_.ReadLine
                                    ' At end of file Left gives an empty string, which is not
                                    ' numeric, so control reaches the Nothing test below.
                                    If IsNumeric(Left(ligne1, 1)) Then
                                        GoTo Sepes
                                    Else
                                        ' For strings, = Nothing is also true for "", so a blank
                                        ' line inside an entry ends the whole scan as end of file
                                        ' does.
                                        If ligne1 = Nothing Then
                                            GoTo Novi
                                        End If
                                        If InStr(ligne1, "@") <> 0 Then
                                            Exit Do
                                        End If
                                        If InStr(ligne1, "]") <> 0 Then
                                            ligne1 = "<font color = 'green'><b>" + ligne1
                                        End If
                                        ligne1 = Replace(ligne1, "]", "]</b><font color = 'black'>")
                                        ref1 = ref1 + vbCrLf + ligne1
                                    End If
                                Loop
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try
' Reached either after the While ends normally or by the jump from the inner loop, which skips the
' rest of the scan.
Novi:
        Prec_.Close()

        If ref1 <> "" Then
            ref2 = "x"
            Try
                ref1 = "<font color = 'blue'>" + ref1
                ref1 = Replace(ref1, "]", "]<font color = 'black'>")
                If InStr(ref1, "@") <> 0 Then
                    ref1 = Mid(ref1, 1, InStr(ref1, "@") - 3)
                End If
                ' Each line break also resets the colour to black before the "<br>".
                ref1 = Replace(ref1, vbCrLf, vbCrLf + "<font color = 'black'><br>")
                ref1 = Replace(ref1, "(", "(<font color = 'blue'>")
                ref1 = Replace(ref1, ")", "<font color = 'black'>)")
                ' Every period is followed by a black tag, so a coloured span ends at the next
                ' sentence end.
                ref1 = Replace(ref1, ".", ".<font color = 'black'>")
                ref1 = Trim(ref1)
            Catch ex As Exception

            End Try
        Else
            ref2 = ""
        End If

        Dim chemin_ID As String
        chemin_ID = ""

        Try
            EmplacementDuFichier(348, chemin_ID)

            Dim NomTete = "<a name = 'ICCNT'><a href = '#menu'><img alt = 'International Critical Commentary, New Testament' src='" _
            + chemin_ID + "' width='38' height='57' border = '0' /></a><b><font size = '4'>" + _
            "  International Critical Commentary, New Testament" + "</font><font face = 'Gentium' size = '3'></b> "
            If ref2 = "" Then
                ref1 = "<br>Aucune entrée."
            End If
            ' A closing black tag is appended so text placed after this block in the page does not
            ' inherit a colour.
            ref1 = NomTete + "<br><font face= 'Gentium' size = '3'>" + ref1 + "<font color = 'black'>"
            Dim sFichierHTML As String
            sFichierHTML = ""
            EmplacementDuFichier(347, sFichierHTML)
            ' As in Ajouter_ALF, errors while saving are swallowed without logging.
            EnregistreCeDocument(ref1, sFichierHTML)

        Catch ex As Exception
        End Try
    End Sub

End Class
