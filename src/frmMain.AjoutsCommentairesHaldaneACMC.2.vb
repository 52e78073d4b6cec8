' Three parallel routines pull the commentary text for one verse reference out of a plain-text
' commentary file, turn it into HTML and save it to a file. Each resolves its paths through
' EmplacementDuFichier by numeric key and normalizes the book abbreviation with DecodeAbrev and
' LivresFRtoEN. It then scans for header lines marked with "@". An entry is taken when its header
' equals the reference exactly, or when a same-chapter header holding a "-" range is confirmed by
' VerifSiMonVersetEstDansCeRange against text read from key 24. The routines differ in file keys,
' anchor and title, and only the CBC one reports whether an exact header matched.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMain
    Inherits Form

#Region "Threading - EXITS Commentaires"

    ''' <summary>
    ''' Builds the Combined Bible Commentary section for mot; trouvecbc comes back True only when a
    ''' header equal to the full reference was found, and stays False for range matches.
    ''' </summary>
    Private Sub Ajouter_CBC_Threading(ByVal mot As String, ByRef trouvecbc As Boolean)
        Dim Result As String = ""
        ' Key 666 gives the commentary source that is scanned below.
        EmplacementDuFichier(666, Result)
        Dim Line As String = ""
        Dim Ligne As String = ""
        ' mot is expected to start with a three-letter book code; whatever Livre holds after
        ' DecodeAbrev and LivresFRtoEN is the book name used in headers and is remembered as
        ' NomLivre.
        Dim Livre As String = VB.Mid(mot, 1, 3)
        DecodeAbrev(Ligne, Livre)
        Dim NomLivre As String = ""
        LivresFRtoEN(Ligne, Livre)
        NomLivre = Livre
        ' Exact header wanted, e.g. mot "Heb 11:6" keeps " 11:6" from position 4, giving "@" &
        ' Livre & " 11:6".
        Dim cherchecbc As String = "@" & Livre & VB.Mid(mot, 4, mot.Length)
        ' These two steps reduce "Heb 11:6" to "11"; mot must have a colon after its first space,
        ' or Mid gets a negative length and throws before any file is opened.
        mot = VB.Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = VB.Mid(mot, 1, InStr(mot, ":") - 1)
        ' Chapter prefix such as "@" & Livre & " 11:", used to spot range headers in that chapter.
        Dim cherchecbc2 As String = "@" & Livre & " " & mot & ":"
        Dim Commentaire As String = ""
        Dim mmm As String = ""
        Dim Result2 As String = ""
        ' Key 24 is read whole once, so every range test below uses the same text.
        EmplacementDuFichier(24, Result2)
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(Result2)
        Dim sString As String = sr.ReadToEnd()
        sr.Close()
        Dim EcritureDansLeFichierCBC As New System.IO.StreamReader(Result)
        Dim trouvi As Boolean = False
        Dim cherchefin As String = ""
        ' Reset first so a caller never sees a stale True from an earlier call.
        trouvecbc = False
        Try
            ' At most one entry is collected: both collecting loops end the whole scan with Exit
            ' While.
            While EcritureDansLeFichierCBC.Peek <> -1
                Line = EcritureDansLeFichierCBC.ReadLine
                Line = VB.Trim(Line)
                ' Lines are trimmed before comparing, so indented headers still match exactly.
                If Line = cherchecbc Then
                    trouvecbc = True
                    Do
                        Line = EcritureDansLeFichierCBC.ReadLine
                        ' Body ends at end of file or at the first line containing "@" anywhere,
                        ' which is taken as the next header; blank lines are skipped and each kept
                        ' line is prefixed with CrLf.
                        If Line Is Nothing OrElse InStr(Line, "@") <> 0 Then Exit While
                        Line = VB.Trim(Line)
                        If Line <> "" Then mmm = mmm & VB.vbCrLf & Line
                    Loop
                End If
                ' Reached for every non-exact line; it needs the chapter prefix and a "-" on the
                ' same line, e.g. a header for 11:1-7 when looking up 11:6.
                If InStr(Line, cherchecbc2) <> 0 And InStr(Line, "-") <> 0 Then
                    'cas d'un verset lu dans un fichier commentaire
                    Line = Replace(Line, "@", "")
                    ' Target reference without "@", compared against the range header.
                    cherchefin = Replace(cherchecbc, "@", "")
                    Livre = ""
                    ' Livre is cleared and DecodeAbrev runs again on the Ligne left by the earlier
                    ' calls; its result replaces NomLivre in both strings so header and target use
                    ' the same book naming for the range test.
                    DecodeAbrev(Ligne, Livre)
                    Line = Replace(Line, NomLivre, Livre)
                    cherchefin = Replace(cherchefin, NomLivre, Livre)
                    ' trouvi is set by the range test; when False the scan moves on to the next
                    ' line.
                    VerifSiMonVersetEstDansCeRange(Line, cherchefin, sString, trouvi)
                    If trouvi = True Then
                        Do
                            Line = EcritureDansLeFichierCBC.ReadLine
                            If Line Is Nothing OrElse InStr(Line, "@") <> 0 Then Exit While
                            Line = VB.Trim(Line)
                            If Line <> "" Then mmm = mmm & VB.vbCrLf & Line
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            ' A read error stops the scan, but any text already gathered is still formatted and
            ' saved.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' Closed after the Try so the reader is released whether or not the scan threw.
        EcritureDansLeFichierCBC.Close()
        ' Commentaire only records whether any text was gathered; "x" has no other meaning here.
        If mmm <> "" Then
            Commentaire = "x"
            Try
                mmm = VB.Replace(mmm, "*", "")
                ' Text after a closing bracket is forced back to black.
                mmm = VB.Replace(mmm, "]", "]" & "<font color = 'black'>")
                If InStr(mmm, "@") <> 0 Then mmm = VB.Mid(mmm, 1, InStr(mmm, "@") - 3)
                ' Each line break gets "<br>" after it so lines stay separate in the HTML.
                mmm = VB.Replace(mmm, VB.vbCrLf, VB.vbCrLf & "<br>")
                ' Parenthesized text turns blue and black is restored before the closing
                ' parenthesis, e.g. "(see v. 3)" becomes "(<font color = 'blue'>see v. 3<font
                ' color = 'black'>)".
                mmm = VB.Replace(mmm, "(", "(<font color = 'blue'>")
                mmm = VB.Replace(mmm, ")", "<font color = 'black'>)")
                mmm = VB.Trim(mmm)
                ' Underscores in the source stand for spaces in the output.
                mmm = VB.Replace(mmm, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Commentaire = ""
        End If
        Dim chemin_Image_CBC As String = ""
        Try
            ' Key 668 gives the image shown beside the section title.
            EmplacementDuFichier(668, chemin_Image_CBC)
            ' Anchor "CBC" lets the section be linked to, and the image links back to "#menu".
            Dim XYZ As String = "<a name = 'CBC'><a href = '#menu'><img alt = 'Combined Bible Commentary' src='" & chemin_Image_CBC & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Combined Bible Commentary</font><font face = 'Gentium' size = '3'></b> "
            ' With nothing found the section still gets written, showing a "no entry" line.
            If Commentaire = "" Then
                mmm = "<br>Aucune entrée."
            End If
            mmm = XYZ & "<br><font face= 'Gentium' size = '3'>" & mmm & "</b><font color = 'black'>"
            Dim Result4 As String = ""
            Try
                ' Failures in Scripturize_Threading are ignored, so the document is saved even if
                ' that step fails.
                Scripturize_Threading(mmm)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(667, Result4)
            ' The finished HTML is written to the path from key 667.
            EnregistreCeDocument(mmm, Result4)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_CBC_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the CBC routine for the Haldane commentary, using keys 851 (source), 853
    ''' (image) and 852 (output), anchor "HAL", and no found flag.
    ''' </summary>
    Private Sub Ajouter_Haldane_Threading(ByVal mot As String)
        Dim Result As String = ""
        EmplacementDuFichier(851, Result)
        Dim Line As String = ""
        Dim Ligne As String = ""
        Dim Livre As String = VB.Mid(mot, 1, 3)
        DecodeAbrev(Ligne, Livre)
        Dim NomLivre As String = ""
        LivresFRtoEN(Ligne, Livre)
        NomLivre = Livre
        ' Exact header for the whole reference, e.g. "@" & Livre & " 11:6".
        Dim cherchecbc As String = "@" & Livre & VB.Mid(mot, 4, mot.Length)
        mot = VB.Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = VB.Mid(mot, 1, InStr(mot, ":") - 1)
        Dim cherchecbc2 As String = "@" & Livre & " " & mot & ":"
        Dim Commentaire As String = ""
        Dim mmm As String = ""
        Dim Result2 As String = ""
        EmplacementDuFichier(24, Result2)
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(Result2)
        Dim sString As String = sr.ReadToEnd()
        sr.Close()
        Dim EcritureDansLeFichierHALDANE As New System.IO.StreamReader(Result)
        Dim trouvi As Boolean = False
        Dim cherchefin As String = ""
        Try
            While EcritureDansLeFichierHALDANE.Peek <> -1
                Line = EcritureDansLeFichierHALDANE.ReadLine
                Line = VB.Trim(Line)
                If Line = cherchecbc Then
                    Do
                        Line = EcritureDansLeFichierHALDANE.ReadLine
                        ' Ends the scan entirely, so only the first matching entry is kept.
                        If Line Is Nothing OrElse InStr(Line, "@") <> 0 Then Exit While
                        Line = VB.Trim(Line)
                        If Line <> "" Then mmm = mmm & VB.vbCrLf & Line
                    Loop
                End If
                ' Range headers in the same chapter are checked when no exact header matched on
                ' this line.
                If InStr(Line, cherchecbc2) <> 0 And InStr(Line, "-") <> 0 Then
                    'cas d'un verset lu dans un fichier commentaire
                    Line = Replace(Line, "@", "")
                    cherchefin = Replace(cherchecbc, "@", "")
                    Livre = ""
                    DecodeAbrev(Ligne, Livre)
                    Line = Replace(Line, NomLivre, Livre)
                    cherchefin = Replace(cherchefin, NomLivre, Livre)
                    ' trouvi decides whether the body under this range header is collected.
                    VerifSiMonVersetEstDansCeRange(Line, cherchefin, sString, trouvi)
                    If trouvi = True Then
                        Do
                            Line = EcritureDansLeFichierHALDANE.ReadLine
                            If Line Is Nothing OrElse InStr(Line, "@") <> 0 Then Exit While
                            Line = VB.Trim(Line)
                            If Line <> "" Then mmm = mmm & VB.vbCrLf & Line
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' Closed after the Try so an exception during the scan cannot leave the file open.
        EcritureDansLeFichierHALDANE.Close()
        If mmm <> "" Then
            Commentaire = "x"
            Try
                mmm = VB.Replace(mmm, "*", "")
                mmm = VB.Replace(mmm, "]", "]" & "<font color = 'black'>")
                ' Stripped asterisks and color markup match the CBC output so all sections look
                ' alike.
                If InStr(mmm, "@") <> 0 Then mmm = VB.Mid(mmm, 1, InStr(mmm, "@") - 3)
                mmm = VB.Replace(mmm, VB.vbCrLf, VB.vbCrLf & "<br>")
                mmm = VB.Replace(mmm, "(", "(<font color = 'blue'>")
                mmm = VB.Replace(mmm, ")", "<font color = 'black'>)")
                mmm = VB.Trim(mmm)
                mmm = VB.Replace(mmm, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Commentaire = ""
        End If
        Dim chemin_Image_CBC As String = ""
        Try
            EmplacementDuFichier(853, chemin_Image_CBC)
            Dim XYZ As String = "<a name = 'HAL'><a href = '#menu'><img alt = 'Haldane, Exposition of Hebrews' src='" & chemin_Image_CBC & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Haldane, Exposition of Hebrews</font><font face = 'Gentium' size = '3'></b> "
            ' A missing entry still produces a section with the placeholder text.
            If Commentaire = "" Then
                mmm = "<br>Aucune entrée."
            End If
            mmm = XYZ & "<br><font face= 'Gentium' size = '3'>" & mmm & "</b><font color = 'black'>"
            Dim Result4 As String = ""
            Try
                ' Any exception from Scripturize_Threading is discarded so saving still happens.
                Scripturize_Threading(mmm)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(852, Result4)
            ' Output file for this section comes from key 852.
            EnregistreCeDocument(mmm, Result4)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Haldane_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps for the Horae Homileticae commentary, with keys 681 (source), 683 (image) and 682
    ''' (output) and anchor "HOR".
    ''' </summary>
    Private Sub Ajouter_Horae_Threading(ByVal mot As String)
        Dim Result As String = ""
        EmplacementDuFichier(681, Result)
        Dim Line As String = ""
        Dim Ligne As String = ""
        Dim Livre As String = VB.Mid(mot, 1, 3)
        DecodeAbrev(Ligne, Livre)
        Dim NomLivre As String = ""
        LivresFRtoEN(Ligne, Livre)
        NomLivre = Livre
        ' Exact header looked for, built like the other two routines.
        Dim cherchecbc As String = "@" & Livre & VB.Mid(mot, 4, mot.Length)
        mot = VB.Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = VB.Mid(mot, 1, InStr(mot, ":") - 1)
        Dim cherchecbc2 As String = "@" & Livre & " " & mot & ":"
        Dim Commentaire As String = ""
        Dim mmm As String = ""
        Dim Result2 As String = ""
        EmplacementDuFichier(24, Result2)
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(Result2)
        Dim sString As String = sr.ReadToEnd()
        sr.Close()
        Dim EcritureDansLeFichierHORAE As New System.IO.StreamReader(Result)
        Dim trouvi As Boolean = False
        Dim cherchefin As String = ""
        Try
            While EcritureDansLeFichierHORAE.Peek <> -1
                Line = EcritureDansLeFichierHORAE.ReadLine
                Line = VB.Trim(Line)
                If Line = cherchecbc Then
                    Do
                        Line = EcritureDansLeFichierHORAE.ReadLine
                        ' Any line containing "@" closes the entry and ends the scan.
                        If Line Is Nothing OrElse InStr(Line, "@") <> 0 Then Exit While
                        Line = VB.Trim(Line)
                        If Line <> "" Then mmm = mmm & VB.vbCrLf & Line
                    Loop
                End If
                If InStr(Line, cherchecbc2) <> 0 And InStr(Line, "-") <> 0 Then
                    'cas d'un verset lu dans un fichier commentaire
                    Line = Replace(Line, "@", "")
                    cherchefin = Replace(cherchecbc, "@", "")
                    Livre = ""
                    DecodeAbrev(Ligne, Livre)
                    Line = Replace(Line, NomLivre, Livre)
                    cherchefin = Replace(cherchefin, NomLivre, Livre)
                    ' Range match relies on the same key-24 text read above.
                    VerifSiMonVersetEstDansCeRange(Line, cherchefin, sString, trouvi)
                    If trouvi = True Then
                        Do
                            Line = EcritureDansLeFichierHORAE.ReadLine
                            If Line Is Nothing OrElse InStr(Line, "@") <> 0 Then Exit While
                            Line = VB.Trim(Line)
                            If Line <> "" Then mmm = mmm & VB.vbCrLf & Line
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' Released after the Try, on both the normal and the failing path.
        EcritureDansLeFichierHORAE.Close()
        If mmm <> "" Then
            Commentaire = "x"
            Try
                mmm = VB.Replace(mmm, "*", "")
                mmm = VB.Replace(mmm, "]", "]" & "<font color = 'black'>")
                ' Formatting mirrors the other two routines; errors here keep the text formatted
                ' so far.
                If InStr(mmm, "@") <> 0 Then mmm = VB.Mid(mmm, 1, InStr(mmm, "@") - 3)
                mmm = VB.Replace(mmm, VB.vbCrLf, VB.vbCrLf & "<br>")
                mmm = VB.Replace(mmm, "(", "(<font color = 'blue'>")
                mmm = VB.Replace(mmm, ")", "<font color = 'black'>)")
                mmm = VB.Trim(mmm)
                mmm = VB.Replace(mmm, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Commentaire = ""
        End If
        Dim chemin_Image_CBC As String = ""
        Try
            EmplacementDuFichier(683, chemin_Image_CBC)
            Dim XYZ As String = "<a name = 'HOR'><a href = '#menu'><img alt = 'Charles Simeon, Horae Homileticae (21 vol.)' src='" & chemin_Image_CBC & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Charles Simeon, Horae Homileticae (21 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If Commentaire = "" Then
                ' Placeholder text when nothing matched.
                mmm = "<br>Aucune entrée."
            End If
            mmm = XYZ & "<br><font face= 'Gentium' size = '3'>" & mmm & "</b><font color = 'black'>"
            Dim Result4 As String = ""
            Try
                Scripturize_Threading(mmm)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(682, Result4)
            ' HTML is saved to the path from key 682.
            EnregistreCeDocument(mmm, Result4)
        Catch ex As Exception
            ' Errors in building or saving the section are logged with the routine name and do not
            ' propagate.
            BP_Log("frmMain.Ajouter_Horae_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#End Region

End Class
