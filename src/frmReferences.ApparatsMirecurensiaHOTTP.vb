' Builds two text-critical apparatus panels for one Bible verse and writes each one out as an HTML
' document. Apparat_Mirecurensia scans a data file that is grouped by book for the requested
' verse. It takes the BHS reading and the Mirecurensia variant from the verse's
' semicolon-separated fields, highlights the BHS reading inside the verse's Hebrew text, and adds
' a summary to a tooltip on frmMain. Apparat_HOTTP collects every line of a second data file that
' is keyed by book, chapter and verse. It formats grades, factors and remarks as HTML and also
' returns a tab-separated plain-text form through a ByRef argument. Both methods find their files
' through EmplacementDuFichier codes and save their output through EnregistreCeDocument.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' mirecurensia is assigned only when an entry is found; otherwise the caller's value is left
    ''' unchanged.
    ''' </summary>
    Sub Apparat_Mirecurensia(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef mirecurensia As String)
        Dim dossier As String, rapports_entete As String
        Dim Fichier As String, d As StreamReader, i As Integer
        Dim s1 As String, AbbrevLivre1 As String
        Dim sContenu As String
        Dim s2 As String, vs As String, vi As String
        Dim HebreuTxt As String
        Dim sLecon As String

        dossier = ""
        EmplacementDuFichier(451, dossier) 'Mirecurensia
        Fichier = dossier

        HebreuTxt = ""
        frmMain.LireBible_BW(livre, chapitre, verset, "BHS", HebreuTxt, "", False)
        ' The text up to and including the first space is dropped. When there is no space, InStr
        ' returns 0, so the whole string is kept.
        HebreuTxt = Mid(HebreuTxt, InStr(HebreuTxt, " ") + 1, HebreuTxt.Length())
        HebreuUni_BetaSansAccents(HebreuTxt)
        OLBHEBtoUniRTF(HebreuTxt, HebreuTxt)
        ' Maqaf is turned into a space so the verse text is normalised the same way as the
        ' readings further down, which lets the highlight Replace find them.
        HebreuTxt = Replace(HebreuTxt, "־", " ")


        d = New StreamReader(Fichier)
        s1 = ""
        AbbrevLivre1 = ""
        DecodeAbrev(livre, AbbrevLivre1) 'Afin d'obtenir l'abbrev biblia Mirec.
        s2 = "@" & AbbrevLivre1
        ' vs is the chapter:verse key with its trailing separator; for example, chapitre 3 and
        ' verset 16 give "3:16;".
        vs = chapitre & ":" & verset & ";"
        vi = ""
        sLecon = ""

        Try
            Do While d.Peek <> -1
                s1 = d.ReadLine 'abbreviation du livre'
                s1 = Trim(s1)
                ' Each check runs on the result of the previous one. A line ending in "ba" loses
                ' both letters, but one ending in "ab" loses only the b.
                If Strings.Right(s1, 1) = "a" Then s1 = Mid(s1, 1, s1.Length - 1)
                If Strings.Right(s1, 1) = "b" Then s1 = Mid(s1, 1, s1.Length - 1)
                If Strings.Right(s1, 1) = "c" Then s1 = Mid(s1, 1, s1.Length - 1)
                If Strings.Right(s1, 1) = "d" Then s1 = Mid(s1, 1, s1.Length - 1)
                If Strings.Right(s1, 1) = "e" Then s1 = Mid(s1, 1, s1.Length - 1)

                ' Only the line naming the requested book starts the chapter scan; the nested
                ' loops then keep reading from the same reader.
                If s1 = s2 Then  'livre'
                    Do While d.Peek <> -1 'chapitre'
                        s1 = d.ReadLine
                        ' A line containing @ starts the next book, so the whole scan stops and
                        ' jumps to closing the file.
                        If InStr(s1, "@") <> 0 Then GoTo nextsub
                        If Strings.Right(s1, 1) = "a" Then s1 = Mid(s1, 1, s1.Length - 1)
                        If Strings.Right(s1, 1) = "b" Then s1 = Mid(s1, 1, s1.Length - 1)
                        If Strings.Right(s1, 1) = "c" Then s1 = Mid(s1, 1, s1.Length - 1)
                        If Strings.Right(s1, 1) = "d" Then s1 = Mid(s1, 1, s1.Length - 1)
                        If Strings.Right(s1, 1) = "e" Then s1 = Mid(s1, 1, s1.Length - 1)

                        ' A verse line either begins with the key, as in "3:16;...", or is the
                        ' bare reference "3:16" with its reading fields on the lines that follow.
                        If Strings.Left(s1, vs.Length) = vs Or s1 = Mid(vs, 1, vs.Length - 1) Then 'verset'
                            sLecon = sLecon & s1
                            Do While d.Peek <> -1
                                s1 = d.ReadLine
                                If Strings.Right(s1, 1) = "a" Then s1 = Mid(s1, 1, s1.Length - 1)
                                If Strings.Right(s1, 1) = "b" Then s1 = Mid(s1, 1, s1.Length - 1)
                                If Strings.Right(s1, 1) = "c" Then s1 = Mid(s1, 1, s1.Length - 1)
                                If Strings.Right(s1, 1) = "d" Then s1 = Mid(s1, 1, s1.Length - 1)
                                If Strings.Right(s1, 1) = "e" Then s1 = Mid(s1, 1, s1.Length - 1)
                                ' A line without a semicolon ends the verse's fields and the whole
                                ' scan.
                                If InStr(s1, ";") = 0 Then GoTo nextsub
                                sLecon = sLecon & s1
                            Loop
                        End If

                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
' This point is reached by the early exits, by reaching end of file, and after a logged exception,
' so the reader is closed on each of these paths.
nextsub:
        d.Close()

        If sLecon <> "" Then

            ' vi marks that an entry was found; the header step below tests it.
            vi = "x"
            Dim VBHS As String = ""
            sContenu = ""
            Dim VMir As String = ""
            ' Fields without a colon are readings. For "3:16;ABC;DEF;" the split gives "3:16",
            ' "ABC", "DEF" and "", so VBHS becomes ABC and VMir becomes DEF; a field equal to VBHS
            ' is never taken as VMir.
            Dim tbl() As String = sLecon.Split(";")
            Try
                For i = LBound(tbl) To UBound(tbl)
                    sContenu = tbl(i)
                    sContenu = sContenu
                    If sContenu <> "" And InStr(sContenu, ":") = 0 Then
                        If VBHS = "" Then VBHS = sContenu
                        If VMir = "" Then If sContenu <> VBHS Then VMir = sContenu
                    End If
                Next i


                VBHS = Replace(VBHS, "־", " ")
                VMir = Replace(VMir, "־", " ")

                ' Every occurrence of the BHS reading in the verse is wrapped in red; the tag that
                ' switches back to black ends the highlight.
                HebreuTxt = Replace(HebreuTxt, VBHS, "<font color ='red'>" & VBHS & "<font color = 'black'>")
                sLecon = "<font face = 'SBL Hebrew' size = '5'>" & HebreuTxt & "<br> → <font color = 'blue'>" & VMir & "<font color = 'black'>"

                ' This plain summary also goes back to the caller through the ByRef argument.
                mirecurensia = "BHS = " & VBHS & " → Mirecurensia : " & VMir

                'infobulle 
                If InStr(frmMain.btnInfoContextuelles.ToolTipText, mirecurensia) = 0 Then frmMain.btnInfoContextuelles.ToolTipText &= vbCrLf & mirecurensia
            Catch ex As Exception
                BP_Log("frmReferences.Apparat_Mirecurensia : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try

        Else
            vi = ""
        End If

        rapports_entete = ""

        Try
            EmplacementDuFichier(450, rapports_entete) 'Bible Apparat -->> Mirecurensia
            Dim sEntete As String = "<a name = 'MIR'><a href = '#menu'><img alt = 'Biblia Mirecurensia' src='" & rapports_entete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Biblia Mirecurensia</font><font face = 'Gentium' size = '3'></b> "
            ' Without an entry, the panel shows the no-entry text in place of the verse.
            If vi = "" Then sLecon = "<br>Aucune entrée."
            sLecon = sEntete & "<br><font face= 'Gentium' size = '3'>" & sLecon & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            Dim Mirecurensia2 As String = "" 'le document Mirecurensia
            EmplacementDuFichier(452, Mirecurensia2)
            EnregistreCeDocument(sLecon, Mirecurensia2)
        Catch ex As Exception
            BP_Log("frmReferences.Apparat_Mirecurensia : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Matching lines are appended to whatever hottp already holds, since it is never cleared here.
    ''' </summary>
    Sub Apparat_HOTTP(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef hottp_html As String, ByRef hottp As String)
        'hottp_html = infobulle, le hottp = parser
        Dim Fichier As String, d As StreamReader, i As Integer
        Dim s1 As String, AbbrevLivre1 As String

        Fichier = ""
        EmplacementDuFichier(921, Fichier) 'hottp
        d = New StreamReader(Fichier)
        s1 = ""
        AbbrevLivre1 = ""
        DecodeAbrev(livre, AbbrevLivre1) 'Afin d'obtenir l'abbrev hottp.
        Dim entete As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        ' s2 is the search key, such as "Gn 1:1;" for an abbreviation Gn. A line containing it
        ' anywhere counts as a match.
        Dim s2 = AbbrevLivre1 & " " & chapitre & ":" & verset & ";"
        Dim Lecon As String = ""
        Dim s3 = "", sHottp = "", n_sHottp As Integer = 0

        Try
            Do While d.Peek <> -1
                s1 = d.ReadLine
                If s1.Contains(s2) Then
                    ' InStr is 1-based while Substring is 0-based, so the result starts just after
                    ' the first semicolon: "Gn 1:1;xyz" gives InStr 7 and Substring(7) returns
                    ' "xyz".
                    s3 = s1.Substring(InStr(s1, ";"))
                    n_sHottp += 1
                    ' Each entry gets a leading line break and a trailing @ marker, which later
                    ' becomes a break between entries.
                    sHottp &= vbCrLf & s3 & "@"
                    hottp &= vbCrLf & s3
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        'fin
        d.Close()

        If sHottp <> "" Then

            ' Line breaks become semicolons so that a single split yields every field of every
            ' entry. The @ usually stays attached to an entry's last field and is converted at the
            ' end.
            sHottp = Replace(sHottp, vbCrLf, ";")
            Dim tbl() As String = sHottp.Split(";")
            Dim Facteur As String = ""
            Dim [Rem] As String = ""

            Dim Cote As String = ""
            sHottp = ""
            s3 = ""

            For i = LBound(tbl) To UBound(tbl)
                s1 = tbl(i)
                If s1 = "@" Then
                    sHottp &= "<br>"
                ElseIf s1 <> "" Then

                    s1 = Replace(s1, vbCrLf, "")
                    s1 = Trim(s1)

                    ' A field that starts with a digit is a factor code. HOT_Facteur receives it
                    ' before it joins the list, which is built with a leading comma.
                    If IsNumeric(Mid(s1, 1, 1)) Then
                        'facteur'
                        s1 = Replace(s1, vbCrLf, "")
                        Cote = Trim(s1)
                        HOT_Facteur(Cote)
                        Facteur &= "," & Cote
                    ElseIf s1.Contains("Rem.") Then
                        'remarque'
                        s1 = Replace(s1, "HOTTP", "<font color = 'blue'>HOTTP<font color = 'black'>")

                        [Rem] &= ", " & s1
                        sHottp &= "<br>"
                    Else
                        ' Each grade marker from [A] to [D] is removed from the text, and a
                        ' coloured badge with an explanatory tooltip is put in front of the field.
                        If s1.Contains("[A]") Then
                            s1 = Replace(s1, "[A]", "")

                            s1 = "<b><font color = 'green'><a title = 'Il est très hautement probable que cette forme soit la plus primitive parmi toutes les formes textuelles attestées. (HOTTP 1 : xxi)'>[A]</a><font color = 'black'></b> " & s1
                        End If
                        If s1.Contains("[B]") Then
                            s1 = Replace(s1, "[B]", "")

                            s1 = "<b><font color = 'orange'><a title = 'Il est grandement probable que cette forme soit la plus primitive parmi toutes les formes textuelles attestées - mais il y a une marge de doute. (HOTTP 1 : xxi)'>[B]</a><font color = 'black'></b> " & s1
                        End If
                        If s1.Contains("[C]") Then
                            s1 = Replace(s1, "[C]", "")

                            s1 = "<b><font color = 'brown'><a title = 'Leçon proablement primitive mais avec un coefficient de doute considérable. (HOTTP 1 : xxi)'>[C]</a><font color = 'black'></b> " & s1
                        End If
                        If s1.Contains("[D]") Then
                            s1 = Replace(s1, "[D]", "")

                            s1 = "<b><font color = 'red'><a title = 'Quelques chances d`être une leçon primitive, mais cela demeure très incertain. (HOTTP 1 : xxi)'>[D]</a><font color = 'black'></b> " & s1
                        End If
                        sHottp &= "<br><b><font color = 'blue'>&#8226;</b><font color = 'black'> " & s1

                    End If
                End If
            Next
            If sHottp <> "" Then
                ' Mid(..., 2) drops the leading comma. For the remarks it leaves the space that
                ' followed the comma.
                If Facteur <> "" Then sHottp &= "<font color = 'brown'>→ Facteurs : <font color = 'black'>" & Mid(Facteur, 2)
                If [Rem] <> "" Then
                    [Rem] = Replace([Rem], "Rem.:", "")
                    sHottp &= "<br><font color = 'brown'>→  Bibliographie : <font color = 'black'>" & Mid([Rem], 2) & "<br>"
                End If
                ' Edition abbreviations get explanatory tooltips, and the lower-case variants
                ' further down are rewritten with a capital M.
                sHottp = Replace(sHottp, "Manque dans J", "Manque dans <a title = 'Bible de Jérusalem (Paris, 1951 ; 2e 1962)'>J</a>")
                sHottp = Replace(sHottp, "*", "<a title = 'note explicite dans une traduction moderne disant qu`elle adopte une leçon donnée'>*</a>")
                sHottp = Replace(sHottp, "Manque dans NEB", "Manque dans <a title = 'The New English Bible, Old Testament (Oxford, 1970)'>NEB</a>")
                sHottp = Replace(sHottp, "Manque dans RSV", "Manque dans <a title = 'The Holy Bible, Revised Standard Version (Londres, 1952)'>RSV</a>")

                'minuscules'
                sHottp = Replace(sHottp, "manque dans J", "Manque dans <a title = 'Bible de Jérusalem (Paris, 1951 ; 2e 1962)'>J</a>")
                sHottp = Replace(sHottp, "manque dans NEB", "Manque dans <a title = 'The New English Bible, Old Testament (Oxford, 1970)'>NEB</a>")
                sHottp = Replace(sHottp, "manque dans RSV", "Manque dans <a title = 'The Holy Bible, Revised Standard Version (Londres, 1952)'>RSV</a>")
            End If

            ' Remaining @ markers, which are still attached to fields, become line breaks here.
            sHottp = Replace(sHottp, "@", "<br>")

            Lecon = "x"
        Else
            Lecon = ""
        End If


        If hottp <> "" Then
            ' Mid(hottp, 3) drops the two-character line break placed before the first entry; the
            ' Substring then removes everything up to and including the first semicolon.
            hottp = Mid(hottp, 3)
            SuppressionChiffres(hottp)
            hottp = hottp.Substring(InStr(hottp, ";"))

            hottp = Replace(hottp, "Rem.: HOTTP :", "")
            If Strings.Right(hottp, 1) = ";" Then hottp = Mid(hottp, 1, hottp.Length - 1)

            ' Remaining semicolons become tabs, so "a;b" gives "HOTTP : a", a tab, then "b".
            hottp = "HOTTP : " & Replace(hottp, ";", vbTab)
        End If


        'ecriture'

        Dim Apparats_entete As String = ""
        Dim sContenu As String

        Try
            EmplacementDuFichier(920, Apparats_entete) 'HOTTP'
            sContenu = "<a name = 'HOTTP'><a href = '#menu'><img alt = 'Barthélémy et al., Hebrew Old Testament Text Project' src='" & Apparats_entete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Barthélémy et al., Hebrew Old Testament Text Project</font><font face = 'Gentium' size = '3'></b> "
            ' Without any matching line, the panel shows the no-entry text.
            If Lecon = "" Then sHottp = "<br>Aucune entrée."
            sHottp = sContenu & "<br><font face= 'Gentium' size = '3'>" & sHottp & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            Dim Apparats As String = ""
            EmplacementDuFichier(919, Apparats)
            ' The saved document carries the link style block in front, while hottp_html receives
            ' the body only.
            EnregistreCeDocument(entete & sHottp, Apparats)
            hottp_html = sHottp
        Catch ex As Exception
            BP_Log("frmReferences.Apparat_HOTTP : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
End Class
