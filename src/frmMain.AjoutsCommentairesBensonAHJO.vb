' Each method looks up one Bible reference in a plain-text commentary file, gathers the lines
' filed under it, turns them into HTML and stores the result through EnregistreCeDocument. The
' reference is expected as a three-letter abbreviation, a space and chapter:verse. The book name
' comes from passing the abbreviation through DecodeAbrev and then LivresFRtoEN. Every path, image
' URL and cache folder comes from EmplacementDuFichier by numeric key. The methods share no
' fields, so each can run alone. Each one builds an HTML header, runs Scripturize_Threading on the
' text and saves it.
Imports System.IO
Imports System.Net.WebRequestMethods
Imports System.Threading.Thread

Partial Public Class frmMain
    Inherits Form

    Private Sub Ajouter_Benson_Threading(ByVal mot As String)

        Dim NomDuFichier As String = ""
        EmplacementDuFichier(663, NomDuFichier)
        Dim MaLigne As String = ""

        Dim MaSubstr As String = ""
        ' Trace: for mot "Jea 3:16" with converted book B, MonMot becomes "@B 3:16", mot is cut to
        ' "3" and LeRef to "@B 3:".
        Dim lemot As String = Mid(mot, 1, 3)
        DecodeAbrev(MaSubstr, lemot)
        Dim liv As String = ""
        LivresFRtoEN(MaSubstr, lemot)
        ' liv keeps the converted book name so the range branch can swap it out later.
        liv = lemot
        Dim MonMot As String = ""
        MonMot = "@" & lemot & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        ' If no colon follows the space, Mid gets a length of -1 and raises ArgumentException,
        ' which escapes this method because the Try starts later.
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim LeRef As String = "@" & lemot & " " & mot & ":"
        Dim ici As String = ""
        Dim res As String = ""
        Dim MaDB As String = ""
        EmplacementDuFichier(24, MaDB)
        Dim SR As System.IO.StreamReader = New StreamReader(MaDB)
        ' The whole Bible text is read up front because the range check needs it for every
        ' candidate header.
        Dim bible As String = SR.ReadToEnd
        SR.Close()
        Dim MonStreamReader As New System.IO.StreamReader(NomDuFichier)
        Dim vu As Boolean = False
        Dim ct As String = ""

        Try
            Do While MonStreamReader.Peek() <> -1
                MaLigne = MonStreamReader.ReadLine()
                MaLigne = Trim(MaLigne)
                ' Only an exact match after trimming counts, so "@B 3:16" does not match "@B
                ' 3:160".
                If MaLigne = MonMot Then
                    Do
                        MaLigne = MonStreamReader.ReadLine()
                        ' Any line with "@" ends the whole search by jumping to L0, not just this
                        ' block.
                        If MaLigne Is Nothing OrElse InStr(MaLigne, "@") <> 0 Then GoTo L0
                        ' A line that ends in a digit and contains a colon is taken as the next
                        ' reference. Exit Do leaves it in MaLigne, so the test below still sees it
                        ' as a possible range header.
                        If IsNumeric(Strings.Right(MaLigne, 1)) And InStr(MaLigne, ":") <> 0 And MaLigne <> "" Then Exit Do
                        MaLigne = Trim(MaLigne)
                        If MaLigne <> "" Then
                            res = res & vbNewLine & MaLigne
                        End If
                    Loop
                End If
                ' A header such as "@B 3:14-18" contains LeRef and a hyphen, so it is tested as a
                ' range holding the verse.
                If InStr(MaLigne, LeRef) <> 0 And InStr(MaLigne, "-") <> 0 Then
                    'On a trouvé une référence multiple plausible constituée d'un verset seul
                    MaLigne = Replace(MaLigne, "@", "")
                    ct = Replace(MonMot, "@", "")
                    lemot = ""
                    ' DecodeAbrev is called with an empty lemot, and whatever it yields replaces
                    ' liv. Both strings then reach the range check in the same form.
                    DecodeAbrev(MaSubstr, lemot)
                    MaLigne = Replace(MaLigne, liv, lemot)
                    ct = Replace(ct, liv, lemot)
                    ' vu is set by this call and decides whether the range block is copied.
                    VerifSiMonVersetEstDansCeRange(MaLigne, ct, bible, vu)
                    If vu = True Then

                        ' The range block is copied until the next "@" line or the end of file,
                        ' then the search stops. At most one range block is added.
                        Do
                            MaLigne = MonStreamReader.ReadLine()
                            If MaLigne Is Nothing OrElse InStr(MaLigne, "@") <> 0 Then GoTo L0
                            MaLigne = Trim(MaLigne)
                            If MaLigne <> "" Then
                                res = res & vbNewLine & MaLigne
                            End If
                        Loop
                    End If
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
' Reached by the jumps above, by the end of the file, or after an exception is logged. The reader
' is closed in all three cases.
L0:

        MonStreamReader.Close()
        If res <> "" Then
            'Si le verset est trouvé,
            ici = "x"
            'réparer l'entrée
            Try
                res = Replace(res, "*", "")
                res = Replace(res, "]", "]<font color = 'black'>")
                If InStr(res, "@") Then
                    ' Cuts just before the "@" and the two characters ahead of it, such as a line
                    ' break. If "@" is at position 10, the first 7 characters stay.
                    res = Mid(res, 1, InStr(res, "@") - 3)
                End If
                ' Every collected line starts with a line break, so each one gets its own "<br>".
                res = Replace(res, vbNewLine, vbNewLine & "<br>")
                ' Text in parentheses turns blue, and the colour goes back to black before the
                ' closing parenthesis.
                res = Replace(res, "(", "(<font color = 'blue'>")
                res = Replace(res, ")", "<font color = 'black'>)")
                res = Trim(res)
                ' Formatting errors are swallowed, so a partly formatted res can still be saved.
                res = Replace(res, "_", " ")
            Catch ex As Exception

            End Try

        Else
            ici = ""
        End If

        'ajoute le lien vers le fichier .cmt ou .dic
        Dim URL As String = ""
        Try
            EmplacementDuFichier(665, URL)
            Dim lien As String = "<a name = 'BEN'><a href = '#menu'><img alt = 'Joseph Benson, Bible Commentary' src='" & URL & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Joseph Benson, Bible Commentary</font><font face = 'Gentium' size = '3'></b> "
            ' With no match, the body becomes a fixed "no entry" message and the header is still
            ' saved.
            If ici = "" Then res = "<br>Aucune entrée."
            res = lien & "<br><font face= 'Gentium' size = '3'>" & res & "</b><font color = 'black'>"
            'enregistrer l'entrée
            Dim DossierCache As String = ""
            Try
                ' Errors from Scripturize_Threading are ignored so the entry is saved anyway.
                Scripturize_Threading(res)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(664, DossierCache)
            EnregistreCeDocument(res, DossierCache)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Benson_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Same scan as the Benson method, except the header carries no "@" and hyphenated range
    ''' headers are not considered.
    ''' </summary>
    Private Sub Ajouter_JFB_Threading(ByVal mot As String)

        Dim NomDuFichier As String = ""
        EmplacementDuFichier(361, NomDuFichier)
        Dim MonStreamReader As New System.IO.StreamReader(NomDuFichier)
        Dim MaLigne As String = ""

        Dim MaSubstr As String = ""
        Dim lemot As String = Mid(mot, 1, 3)
        DecodeAbrev(MaSubstr, lemot)
        LivresFRtoEN(MaSubstr, lemot)
        ' For "Jea 3:16" with book B, MonMot is "B 3:16", matched exactly against each trimmed
        ' line.
        Dim MonMot As String = lemot & Mid(mot, 4, mot.Length)
        Dim res As String = ""
        Dim ici As String = ""

        Try
            Do While MonStreamReader.Peek() <> -1
                MaLigne = MonStreamReader.ReadLine()
                MaLigne = Trim(MaLigne)
                If MaLigne = MonMot Then
                    Do
                        MaLigne = MonStreamReader.ReadLine()
                        If MaLigne Is Nothing OrElse InStr(MaLigne, "@") <> 0 Then GoTo L0
                        ' A line ending in a digit with a colon ends this block, and the outer
                        ' loop keeps scanning for another exact header.
                        If IsNumeric(Strings.Right(MaLigne, 1)) And InStr(MaLigne, ":") <> 0 And MaLigne <> "" Then Exit Do
                        MaLigne = Trim(MaLigne)
                        If MaLigne <> "" Then
                            res = res & vbNewLine & MaLigne
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
L0:
        MonStreamReader.Close()

        If res <> "" Then
            ici = "x"
            'répare l'entrée
            Try
                res = Replace(res, "*", "")
                res = Replace(res, "]", "]<font color = 'black'>")
                If InStr(res, "@") Then
                    res = Mid(res, 1, InStr(res, "@") - 3)
                End If
                res = Replace(res, vbNewLine, vbNewLine & "<br>")
                res = Replace(res, "(", "(<font color = 'blue'>")
                res = Replace(res, ")", "<font color = 'black'>)")
                res = Trim(res)
                res = Replace(res, "_", " ")
            Catch ex As Exception

            End Try

        Else
            ici = ""
        End If

        'ajoute le lien vers le fichier .cmt ou .dic
        Dim URL As String = ""
        Try
            EmplacementDuFichier(363, URL)
            Dim lien As String = "<a name = 'JFB'><a href = '#menu'><img alt = 'Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments' src='" & URL & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments</font><font face = 'Gentium' size = '3'></b> "
            If ici = "" Then res = "<br>Aucune entrée."
            ' The body is wrapped with the same fonts as the other commentaries, and the bold is
            ' closed after it.
            res = lien & "<br><font face= 'Gentium' size = '3'>" & res & "</b><font color = 'black'>"
            Dim DossierCache As String = ""
            Try
                Scripturize_Threading(res)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(362, DossierCache)
            EnregistreCeDocument(res, DossierCache)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_JFB_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    Private Sub Ajouter_JNTC_Threading(ByVal mot As String)

        Dim lemot As String = Mid(mot, InStr(mot, ":") + 1, mot.Length)

        Dim NomDuFichier As String = ""
        EmplacementDuFichier(660, NomDuFichier)
        Dim MonStreamReader As New System.IO.StreamReader(NomDuFichier)
        Dim MaLigne As String = ""

        'creation du mot chercher, la BD ne commence pas de la même façon
        'que la notation biblique classique. donc on doit adapter le 
        'nom du livre.
        Dim MaSubStr As String = ""
        Dim letitre As String = ""
        Dim lelivre As String = ""
        MaSubStr = Mid(mot, 1, 3)
        DecodeAbrev(letitre, MaSubStr)
        ' The abbreviation goes through DecodeAbrev into letitre, which LivresFRtoEN then turns
        ' into lelivre.
        LivresFRtoEN(letitre, lelivre)

        MaSubStr = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        MaSubStr = Mid(MaSubStr, 1, InStr(MaSubStr, ":") - 1)
        ' For "Jea 3:16" with book B, motcomplet is "@B 3:", so headers 3:1, 3:2 and so on all
        ' match.
        Dim motcomplet As String = "@" & lelivre & " " & MaSubStr & ":"

        Dim ici As String = ""
        Dim lecommentaire As String = ""
        Dim res As String = ""
        Try
            Do While MonStreamReader.Peek() <> -1
                MaLigne = MonStreamReader.ReadLine
                ' A substring match, so surrounding text on the header line is allowed.
                If InStr(MaLigne, motcomplet) <> 0 Then
                    Do
                        MaLigne = MonStreamReader.ReadLine()
                        ' Stops at a header of another chapter or at the end of file. The outer
                        ' loop then goes on reading, so later blocks of this chapter are still
                        ' found.
                        If MaLigne Is Nothing OrElse (InStr(MaLigne, "@") <> 0 AndAlso InStr(MaLigne, motcomplet) = 0) Then Exit Do
                        ' A following header of the same chapter starts another block to keep.
                        If InStr(MaLigne, motcomplet) <> 0 Then Continue Do
                        MaLigne = Trim(MaLigne)
                        ' Lines starting with "CHAPTER" are dropped from the output.
                        If Mid(MaLigne, 1, 7) <> "CHAPTER" Then
                            res = res & "<br>" & vbNewLine & MaLigne
                        End If

                    Loop
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonStreamReader.Close()
        lecommentaire = res
        lecommentaire = Replace(lecommentaire, "_", " ")

        If lecommentaire <> "" Then
            ici = "x"
            'répare l'entrée
            Try
                lecommentaire = Replace(lecommentaire, "]", "]<font color = 'black'>")
                If InStr(lecommentaire, "@") <> 0 Then
                    lecommentaire = Mid(lecommentaire, 1, InStr(lecommentaire, "@") - 3)
                End If
                ' Each line break gets a second "<br>", which puts a blank line between entries.
                lecommentaire = Replace(lecommentaire, vbNewLine, vbNewLine & "<br>")
                lecommentaire = Replace(lecommentaire, "(", "(<font color = 'blue'>")
                lecommentaire = Replace(lecommentaire, ")", "<font color = 'black'>)")
                lecommentaire = Trim(lecommentaire)
                lecommentaire = Mid(lecommentaire, 5, lecommentaire.Length)
                lecommentaire = Replace(lecommentaire, "_", " ")
            Catch ex As Exception

            End Try

        Else
            ici = ""
        End If

        'ajoute le lien vers le fichier .cmt ou .dic
        Dim URL As String = ""

        Try
            EmplacementDuFichier(662, URL)
            Dim lien As String = "<a name = 'JNT'><a href = '#menu'><img alt = 'Jewish New Testament Commentary' src='" & URL & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Jewish New Testament Commentary</font><font face = 'Gentium' size = '3'></b> "
            If ici = "" Then lecommentaire = "<br>Aucune entrée."
            ' Unlike the other three methods, the body is not followed by a closing "</b>" and a
            ' black font.
            lecommentaire = lien & "<br><font face= 'Gentium' size = '3'>" & lecommentaire
            Dim DossierCache As String = ""
            Try
                Scripturize_Threading(lecommentaire)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(661, DossierCache)
            EnregistreCeDocument(lecommentaire, DossierCache)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_JNTC_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    Private Sub Ajouter_HJO_Threading(ByVal mot As String)

        Dim NomDuFichier As String = ""
        EmplacementDuFichier(918, NomDuFichier)
        Dim MaLigne As String = ""

        Dim MaSubstr As String = ""
        Dim lemot As String = Mid(mot, 1, 3)
        DecodeAbrev(MaSubstr, lemot)
        LivresFRtoEN(MaSubstr, lemot)
        Dim MonMot As String = "@" & lemot & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim LeRef As String = "@" & lemot & " " & mot & ":"
        Dim ici As String = ""
        Dim res As String = ""
        Dim MaDB As String = ""
        EmplacementDuFichier(24, MaDB)
        Dim SR As System.IO.StreamReader = New StreamReader(MaDB)
        Dim bible As String = SR.ReadToEnd
        SR.Close()
        Dim MonStreamReader As New System.IO.StreamReader(NomDuFichier)
        Try
            Do While MonStreamReader.Peek() <> -1
                MaLigne = MonStreamReader.ReadLine()
                MaLigne = Trim(MaLigne)
                If MaLigne = MonMot Then
                    Do
                        MaLigne = MonStreamReader.ReadLine()
                        If MaLigne Is Nothing OrElse InStr(MaLigne, "@") <> 0 Then GoTo L0
                        MaLigne = Trim(MaLigne)
                        If MaLigne <> "" Then
                            ' In a line containing a hyphen, the text before " - " turns green and
                            ' the rest goes back to black. For example, "v. 3 - text" becomes a
                            ' green "v. 3-" followed by black "text".
                            If InStr(MaLigne, "-") Then
                                MaLigne = "<font color = 'green'>" & MaLigne
                                MaLigne = Replace(MaLigne, " - ", "-<font color = 'black'>")
                            End If
                            res = res & vbNewLine & MaLigne
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
L0:
        MonStreamReader.Close()

        If res <> "" Then
            ici = "x"
            'répare l'entrée
            Try
                res = Replace(res, "*", "")
                res = Replace(res, "]", "]<font color = 'black'>")
                If InStr(res, "@") Then
                    res = Mid(res, 1, InStr(res, "@") - 3)
                End If
                res = Replace(res, vbNewLine, vbNewLine & "<br>")
                res = Replace(res, "(", "(<font color = 'blue'>")
                res = Replace(res, ")", "<font color = 'black'>)")
                ' The colour goes back to black after every period, ending any green label that
                ' has no " - ".
                res = Replace(res, ".", ".<font color = 'black'>")
                res = Trim(res)
                res = Replace(res, "_", " ")
            Catch ex As Exception

            End Try

        Else
            ici = ""
        End If

        'ajoute le lien vers le fichier .cmt ou .dic
        Dim URL As String = ""
        Try
            EmplacementDuFichier(917, URL)
            ' The anchor name 'HJO' and the '#menu' link follow the same pattern as the other
            ' commentary headers.
            Dim lien As String = "<a name = 'HJO'><a href = '#menu'><img alt = 'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology' src='" & URL & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Haupt, The First Epistle of St. John: A Contribution to Biblical Theology </font><font face = 'Gentium' size = '3'></b> "
            If ici = "" Then res = "<br>Aucune entrée."
            res = lien & "<br><font face= 'Gentium' size = '3'>" & res & "</b><font color = 'black'>"
            Dim DossierCache As String = ""
            Try
                Scripturize_Threading(res)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(916, DossierCache)
            EnregistreCeDocument(res, DossierCache)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_HJO_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

End Class
