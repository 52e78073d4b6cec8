' Each of the three methods builds one HTML section for a given verse reference, each drawing on
' its own source text file. A method works out an exact header and a same-chapter prefix from the
' reference, then scans the file line by line. It collects the body under the exact header, or
' under a range header that VerifSiMonVersetEstDansCeRange accepts, and stops the whole scan at
' the next line holding "@". The collected text is turned into HTML with colour tags, placed under
' a linked title image, passed to Scripturize_Threading and written out by EnregistreCeDocument.
' The methods share no fields; each one looks up its own paths through EmplacementDuFichier and
' reads the range table again.
Imports System.IO
Imports System.Management
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The reference must start with a three-character book abbreviation, then a space, a chapter,
    ''' a colon and a verse. The entry file, the range table and the output path are each located
    ''' through EmplacementDuFichier.
    ''' </summary>
    Private Sub Ajouter_Haldane_Threading(ByVal mot As String)
        Dim emplDuFichier As String = ""
        EmplacementDuFichier(851, emplDuFichier)
        Dim ligneBrute As String = ""
        Dim abrev As String = ""
        Dim precedAbrev As String = Mid(mot, 1, 3)
        ' precedAbrev passes through DecodeAbrev and then LivresFRtoEN, and the value it ends with
        ' is kept in reference so the range branch can later swap it for another spelling.
        DecodeAbrev(abrev, precedAbrev)
        Dim reference As String = ""
        LivresFRtoEN(abrev, precedAbrev)
        reference = precedAbrev

        ' Worked example: for "Heb 1:3", if the abbreviation comes back as "Heb", Mid from
        ' position 4 keeps " 1:3" and refFinaleEN becomes "@Heb 1:3", the exact header line to
        ' look for.
        Dim refFinaleEN As String = "@" & precedAbrev & Mid(mot, 4, mot.Length)
        ' The two cuts reduce mot to the chapter alone: "Heb 1:3" becomes "1:3" and then "1".
        ' Without a colon the length given to Mid goes negative, and Mid throws before the Try
        ' below is entered.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        ' In the example refDebutDistance is "@Heb 1:", which every header in chapter 1 contains,
        ' so a range header such as "@Heb 1:1-5" is caught here.
        Dim refDebutDistance As String = "@" & precedAbrev & " " & mot & ":"

        Dim versetFinal As String = ""
        Dim versetCumul As String = ""
        Dim rngNewAbrev As String = ""

        EmplacementDuFichier(24, rngNewAbrev)
        ' The whole range table is read into memory once and handed to every range test, so the
        ' table is not reopened for each header.
        Dim rngNewReader As StreamReader = New StreamReader(rngNewAbrev)
        Dim rngNewRead As String = rngNewReader.ReadToEnd()
        rngNewReader.Close()
        Dim lectureFichier As StreamReader = New StreamReader(emplDuFichier)
        Dim versetTrouveDansRange As Boolean = False
        Dim refDebutDistancePllAutreRange As String = ""

        Try
            ' Lines are trimmed before they are compared, so indentation does not prevent an exact
            ' match.
            While lectureFichier.Peek() <> -1
                ligneBrute = lectureFichier.ReadLine()
                ligneBrute = Trim(ligneBrute)
                ' An exact match is tested before the range test. Once its body is collected, the
                ' scan ends at the next header, so headers further down the file are never
                ' examined.
                If ligneBrute = refFinaleEN Then
' Body lines are read until the end of the file or a line holding "@". Blank lines are dropped,
' and each kept line is prefixed with vbCrLf, which later marks where "<br>" goes.
entreDansLeVerset:
                    ligneBrute = lectureFichier.ReadLine()
                    If ligneBrute Is Nothing Then GoTo quittonsLaFichier
                    If InStr(ligneBrute, "@") Then GoTo quittonsLaFichier
                    ligneBrute = Trim(ligneBrute)
                    If ligneBrute = "" Then
                        GoTo entreDansLeVerset
                    End If
                    versetCumul = versetCumul & vbCrLf & ligneBrute
                    GoTo entreDansLeVerset
                End If
                ' Only a same-chapter header that also holds a dash is treated as a range; any
                ' other line is skipped.
                If InStr(ligneBrute, refDebutDistance) <> 0 And InStr(ligneBrute, "-") <> 0 Then
                    ligneBrute = Replace(ligneBrute, "@", "")
                    refDebutDistancePllAutreRange = Replace(refFinaleEN, "@", "")
                    ' precedAbrev is cleared and recomputed by DecodeAbrev. It then replaces the
                    ' earlier value in both the header and the target, so both reach
                    ' VerifSiMonVersetEstDansCeRange with the same spelling.
                    precedAbrev = ""
                    DecodeAbrev(abrev, precedAbrev)
                    ligneBrute = Replace(ligneBrute, reference, precedAbrev)
                    refDebutDistancePllAutreRange = Replace(refDebutDistancePllAutreRange, reference, precedAbrev)
                    ' Only this call sets the flag. A range that fails lets the loop move on to
                    ' the next line, and a range that passes collects its body and ends the scan
                    ' the same way as the exact branch.
                    VerifSiMonVersetEstDansCeRange(ligneBrute, refDebutDistancePllAutreRange, rngNewRead, versetTrouveDansRange)
                    If versetTrouveDansRange = True Then
entreDansLeVerset2:
                        ligneBrute = lectureFichier.ReadLine()
                        If ligneBrute Is Nothing Then GoTo quittonsLaFichier
                        If InStr(ligneBrute, "@") Then GoTo quittonsLaFichier
                        ligneBrute = Trim(ligneBrute)
                        If ligneBrute = "" Then
                            GoTo entreDansLeVerset2
                        End If
                        versetCumul = versetCumul & vbCrLf & ligneBrute
                        GoTo entreDansLeVerset2
                    End If
                End If
            End While
        Catch ex As Exception
            ' Read errors are logged and control falls through to quittonsLaFichier, so any text
            ' collected before the error is still formatted and saved.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
quittonsLaFichier:
        ' The loop's normal end and every GoTo exit arrive here, so the reader is closed on each
        ' of those paths.
        lectureFichier.Close()
        If versetCumul <> "" Then
            ' versetFinal is only a flag, set to "x" when text was found; below it decides whether
            ' the placeholder replaces the body.
            versetFinal = "x"
            Try
                versetCumul = Replace(versetCumul, "*", "")
                ' Example: "[2] text" becomes "[2]<font color = 'black'> text", which resets the
                ' colour after a bracketed marker.
                versetCumul = Replace(versetCumul, "]", "]<font color = 'black'>")
                If InStr(versetCumul, "@") Then versetCumul = Mid(versetCumul, 1, InStr(versetCumul, "@") - 3)
                ' Each kept line was prefixed with vbCrLf during the scan, so this puts a "<br>"
                ' at the start of every line.
                versetCumul = Replace(versetCumul, vbCrLf, vbCrLf & "<br>")

                ' Parenthesised text turns blue: "(see v. 4)" becomes "(<font color = 'blue'>see
                ' v. 4<font color = 'black'>)".
                versetCumul = Replace(versetCumul, "(", "(<font color = 'blue'>")
                versetCumul = Replace(versetCumul, ")", "<font color = 'black'>)")
                versetCumul = Trim(versetCumul)
                ' Underscores become spaces last, after every test that looks for them.
                versetCumul = Replace(versetCumul, "_", " ")
            Catch ex As Exception
            End Try
        Else
            versetFinal = ""
        End If

        Dim itemPicLink As String = ""
        Try
            EmplacementDuFichier(853, itemPicLink)
            ' The anchor named 'HAL' and the link to '#menu' let the page move between its
            ' sections and its menu; the image source is the path looked up with 853.
            Dim titre = "<a name = 'HAL'><a href = '#menu'><img alt = 'Haldane, Exposition of Hebrews' src='" & itemPicLink & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Haldane, Exposition of Hebrews</font><font face = 'Gentium' size = '3'></b> "
            If versetFinal = "" Then
                ' When nothing was found the section is still written, with the heading and
                ' "Aucune entrée." as its body.
                versetCumul = "<br>Aucune entrée."
            End If
            versetCumul = titre & "<br><font face= 'Gentium' size = '3'>" & versetCumul & "</b><font color = 'black'>"
            Dim emplacement = ""
            Try
                ' Any failure inside Scripturize_Threading is ignored, so the section is still
                ' saved with whatever versetCumul holds at that point.
                Scripturize_Threading(versetCumul)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(852, emplacement)
            ' The finished HTML goes to the path looked up with 852. Errors during the lookup or
            ' the save are logged with the method name.
            EnregistreCeDocument(versetCumul, emplacement)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Haldane_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same steps as Ajouter_Haldane_Threading but reads the entries at 681, takes the
    ''' image from 683, writes to 682 and uses the anchor 'HOR'.
    ''' </summary>
    Private Sub Ajouter_Horae_Threading(ByVal mot As String)
        Dim emplDuFichier As String = ""
        EmplacementDuFichier(681, emplDuFichier)
        Dim ligneBrute As String = ""
        Dim abrev As String = ""
        Dim precedAbrev As String = Mid(mot, 1, 3)
        DecodeAbrev(abrev, precedAbrev)
        Dim reference As String = ""
        LivresFRtoEN(abrev, precedAbrev)
        reference = precedAbrev

        Dim refFinaleEN As String = "@" & precedAbrev & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim refDebutDistance As String = "@" & precedAbrev & " " & mot & ":"

        Dim versetFinal As String = ""
        Dim versetCumul As String = ""
        Dim rngNewAbrev As String = ""

        EmplacementDuFichier(24, rngNewAbrev)
        Dim rngNewReader As StreamReader = New StreamReader(rngNewAbrev)
        Dim rngNewRead As String = rngNewReader.ReadToEnd()
        rngNewReader.Close()
        Dim lectureFichier As StreamReader = New StreamReader(emplDuFichier)
        Dim versetTrouveDansRange As Boolean = False
        Dim refDebutDistancePllAutreRange As String = ""

        Try
            While lectureFichier.Peek() <> -1
                ligneBrute = lectureFichier.ReadLine()
                ligneBrute = Trim(ligneBrute)
                ' As in the Haldane scan, an exact match ends the whole scan at the next header
                ' line.
                If ligneBrute = refFinaleEN Then
entreDansLeVerset:
                    ligneBrute = lectureFichier.ReadLine()
                    If ligneBrute Is Nothing Then GoTo quittonsLaFichier
                    If InStr(ligneBrute, "@") Then GoTo quittonsLaFichier
                    ligneBrute = Trim(ligneBrute)
                    If ligneBrute = "" Then
                        GoTo entreDansLeVerset
                    End If
                    versetCumul = versetCumul & vbCrLf & ligneBrute
                    GoTo entreDansLeVerset
                End If
                If InStr(ligneBrute, refDebutDistance) <> 0 And InStr(ligneBrute, "-") <> 0 Then
                    ligneBrute = Replace(ligneBrute, "@", "")
                    refDebutDistancePllAutreRange = Replace(refFinaleEN, "@", "")
                    precedAbrev = ""
                    DecodeAbrev(abrev, precedAbrev)
                    ligneBrute = Replace(ligneBrute, reference, precedAbrev)
                    refDebutDistancePllAutreRange = Replace(refDebutDistancePllAutreRange, reference, precedAbrev)
                    ' A range that fails leaves the flag false and the scan continues with the
                    ' next line.
                    VerifSiMonVersetEstDansCeRange(ligneBrute, refDebutDistancePllAutreRange, rngNewRead, versetTrouveDansRange)
                    If versetTrouveDansRange = True Then
entreDansLeVerset2:
                        ligneBrute = lectureFichier.ReadLine()
                        If ligneBrute Is Nothing Then GoTo quittonsLaFichier
                        If InStr(ligneBrute, "@") Then GoTo quittonsLaFichier
                        ligneBrute = Trim(ligneBrute)
                        If ligneBrute = "" Then
                            GoTo entreDansLeVerset2
                        End If
                        versetCumul = versetCumul & vbCrLf & ligneBrute
                        GoTo entreDansLeVerset2
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
' Reached both from the loop's end and from every GoTo exit, so the reader closes on each of those
' paths.
quittonsLaFichier:
        lectureFichier.Close()
        If versetCumul <> "" Then
            versetFinal = "x"
            Try
                versetCumul = Replace(versetCumul, "*", "")
                versetCumul = Replace(versetCumul, "]", "]<font color = 'black'>")
                If InStr(versetCumul, "@") Then versetCumul = Mid(versetCumul, 1, InStr(versetCumul, "@") - 3)
                versetCumul = Replace(versetCumul, vbCrLf, vbCrLf & "<br>")

                versetCumul = Replace(versetCumul, "(", "(<font color = 'blue'>")
                versetCumul = Replace(versetCumul, ")", "<font color = 'black'>)")
                versetCumul = Trim(versetCumul)
                versetCumul = Replace(versetCumul, "_", " ")
            Catch ex As Exception
            End Try
        Else
            versetFinal = ""
        End If

        Dim itemPicLink As String = ""
        Try
            EmplacementDuFichier(683, itemPicLink)
            Dim titre = "<a name = 'HOR'><a href = '#menu'><img alt = 'Charles Simeon, Horae Homileticae (21 vol.)' src='" & itemPicLink & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Charles Simeon, Horae Homileticae (21 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If versetFinal = "" Then
                versetCumul = "<br>Aucune entrée."
            End If
            ' The title, the font wrapper and the body, or the placeholder, are joined before
            ' Scripturize_Threading runs, so it sees the full section.
            versetCumul = titre & "<br><font face= 'Gentium' size = '3'>" & versetCumul & "</b><font color = 'black'>"
            Dim emplacement = ""
            Try
                Scripturize_Threading(versetCumul)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(682, emplacement)
            EnregistreCeDocument(versetCumul, emplacement)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Horae_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Differs from the Haldane method in two ways: the exact-match body also stops at a line that
    ''' ends in a digit and holds a colon, and lines with an underscore that end in a digit are
    ''' shown in green. It uses 687 for the entries, 689 for the image, 688 for the output, and the
    ''' anchor 'CMC'.
    ''' </summary>
    Private Sub Ajouter_CMC_Threading(ByVal mot As String)
        Dim emplDuFichier As String = ""
        EmplacementDuFichier(687, emplDuFichier)
        Dim ligneBrute As String = ""
        Dim abrev As String = ""
        Dim precedAbrev As String = Mid(mot, 1, 3)
        DecodeAbrev(abrev, precedAbrev)
        Dim reference As String = ""
        LivresFRtoEN(abrev, precedAbrev)
        reference = precedAbrev

        Dim refFinaleEN As String = "@" & precedAbrev & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim refDebutDistance As String = "@" & precedAbrev & " " & mot & ":"

        Dim versetFinal As String = ""
        Dim versetCumul As String = ""
        Dim rngNewAbrev As String = ""

        EmplacementDuFichier(24, rngNewAbrev)
        Dim rngNewReader As StreamReader = New StreamReader(rngNewAbrev)
        Dim rngNewRead As String = rngNewReader.ReadToEnd()
        rngNewReader.Close()
        Dim lectureFichier As StreamReader = New StreamReader(emplDuFichier)
        Dim versetTrouveDansRange As Boolean = False
        Dim refDebutDistancePllAutreRange As String = ""

        Try
            While lectureFichier.Peek() <> -1
                ligneBrute = lectureFichier.ReadLine()
                ligneBrute = Trim(ligneBrute)
                If ligneBrute = refFinaleEN Then
entreDansLeVerset:
                    ligneBrute = lectureFichier.ReadLine()
                    If ligneBrute Is Nothing Then GoTo quittonsLaFichier
                    If InStr(ligneBrute, "@") Then GoTo quittonsLaFichier
                    ' In this file a line that ends in a digit and contains a colon also ends the
                    ' entry, trailing spaces aside. It leaves the scan the same way as a line
                    ' holding "@", so no later header can add text.
                    If IsNumeric(Microsoft.VisualBasic.Right(ligneBrute.TrimEnd(), 1)) And InStr(ligneBrute, ":") <> 0 And ligneBrute <> "" Then
                        GoTo quittonsLaFichier
                    End If
                    ligneBrute = Trim(ligneBrute)
                    If ligneBrute = "" Then
                        GoTo entreDansLeVerset
                    End If
                    ' The line is already trimmed, so Right sees its last visible character.
                    ' Example: "Part_2" is wrapped in green, and the later underscore pass shows
                    ' it as "Part 2". This test must run before underscores are removed.
                    If InStr(ligneBrute, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(ligneBrute, 1)) Then
                        ligneBrute = "<font color = 'green'>" & ligneBrute & "<font color = 'black'>"
                    End If
                    versetCumul = versetCumul & vbCrLf & ligneBrute
                    GoTo entreDansLeVerset
                End If
verifieLaPlage:
                ' The range test, the spelling swap and the call to VerifSiMonVersetEstDansCeRange
                ' work as in the other two methods.
                If InStr(ligneBrute, refDebutDistance) <> 0 And InStr(ligneBrute, "-") <> 0 Then
                    ligneBrute = Replace(ligneBrute, "@", "")
                    refDebutDistancePllAutreRange = Replace(refFinaleEN, "@", "")
                    precedAbrev = ""
                    DecodeAbrev(abrev, precedAbrev)
                    ligneBrute = Replace(ligneBrute, reference, precedAbrev)
                    refDebutDistancePllAutreRange = Replace(refDebutDistancePllAutreRange, reference, precedAbrev)
                    VerifSiMonVersetEstDansCeRange(ligneBrute, refDebutDistancePllAutreRange, rngNewRead, versetTrouveDansRange)
                    If versetTrouveDansRange = True Then
entreDansLeVerset2:
                        ' In this range branch only a line holding "@" or the end of the file ends
                        ' the body; the digit-and-colon stop applies only to the exact branch.
                        ligneBrute = lectureFichier.ReadLine()
                        If ligneBrute Is Nothing Then GoTo quittonsLaFichier
                        If InStr(ligneBrute, "@") Then GoTo quittonsLaFichier
                        ligneBrute = Trim(ligneBrute)
                        If ligneBrute = "" Then
                            GoTo entreDansLeVerset2
                        End If
                        ' This is the same green rule as in the exact branch, so a range body is
                        ' marked the same way.
                        If InStr(ligneBrute, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(ligneBrute, 1)) Then
                            ligneBrute = "<font color = 'green'>" & ligneBrute & "<font color = 'black'>"
                        End If
                        versetCumul = versetCumul & vbCrLf & ligneBrute
                        GoTo entreDansLeVerset2
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
quittonsLaFichier:
        lectureFichier.Close()
        ' The formatting order matches the other methods, so green spans added during the scan
        ' keep their tags and only lose their underscores.
        If versetCumul <> "" Then
            versetFinal = "x"
            Try
                versetCumul = Replace(versetCumul, "*", "")
                versetCumul = Replace(versetCumul, "]", "]<font color = 'black'>")
                If InStr(versetCumul, "@") Then versetCumul = Mid(versetCumul, 1, InStr(versetCumul, "@") - 3)
                versetCumul = Replace(versetCumul, vbCrLf, vbCrLf & "<br>")

                versetCumul = Replace(versetCumul, "(", "(<font color = 'blue'>")
                versetCumul = Replace(versetCumul, ")", "<font color = 'black'>)")
                versetCumul = Trim(versetCumul)
                versetCumul = Replace(versetCumul, "_", " ")
            Catch ex As Exception
            End Try
        Else
            versetFinal = ""
        End If

        Dim itemPicLink As String = ""
        Try
            EmplacementDuFichier(689, itemPicLink)
            Dim titre = "<a name = 'CMC'><a href = '#menu'><img alt = 'Morgan, Commentary on Matthew, Mark, John, Acts, and Romans' src='" & itemPicLink & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Morgan, Commentary on Matthew, Mark, John, Acts, and Romans</font><font face = 'Gentium' size = '3'></b> "
            If versetFinal = "" Then
                versetCumul = "<br>Aucune entrée."
            End If
            versetCumul = titre & "<br><font face= 'Gentium' size = '3'>" & versetCumul & "</b><font color = 'black'>"
            Dim emplacement = ""
            Try
                ' Errors from Scripturize_Threading are swallowed here as well, so the save below
                ' still runs.
                Scripturize_Threading(versetCumul)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(688, emplacement)
            ' Written to the path looked up with 688; any earlier failure in this block skips the
            ' save and is logged instead.
            EnregistreCeDocument(versetCumul, emplacement)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_CMC_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

End Class
