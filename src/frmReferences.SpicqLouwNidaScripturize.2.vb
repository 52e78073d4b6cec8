' Builds HTML fragments for a reference form. It looks up one Strong number in a data file and
' colours its abbreviations. It lists Hebrew or Greek Strong entries whose Louw-Nida number falls
' inside a range, as tooltipped links. It turns Bible references found by a regex into links.
' Every file path comes from fctNavigationGenerale.EmplacementDuFichier by index, and the two
' range methods share LN_Cle so their numeric comparisons agree.
Imports System.Text.RegularExpressions
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Hides the form, then scans the file for the first line containing " S&lt;strong&gt;;" and
    ''' turns it into coloured HTML. spicq is assigned only when such a line is found; otherwise it
    ''' keeps the caller's value.
    ''' </summary>
    Private Sub References_Spicq(ByVal strong As String, ByRef spicq As String)
        Me.Visible = False
        ' The leading space and trailing semicolon make the match exact. Strong "12" gives "
        ' S12;", which does not occur inside " S123;".
        Dim sTmp As String = " S" & strong & ";"
        Dim ligne As String = ""
        Dim ligne2 As String = ""
        Dim fichier As String = ""
        Dim sfichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(755 + 4, fichier)
        Dim objReader As New System.IO.StreamReader(fichier)
        Dim ligneLue As String = ""
        Dim bTrouve As Boolean = False
        Try
            Do While objReader.Peek() <> -1
                ligneLue = objReader.ReadLine

                If ligneLue.Contains(sTmp) = True Then
                    bTrouve = True
                    ligne = ligneLue
                    ' ligne2 is the text before the first comma. If the matched line has no comma,
                    ' Mid gets a length of -1 and raises. That is logged, but bTrouve and ligne
                    ' are already set, so the colouring below still runs.
                    ligne2 = Mid(ligneLue, 1, InStr(ligneLue, ",") - 1)
                    ' Exit Try also leaves the loop, so only the first matching line is used.
                    Exit Try
                End If
            Loop
        Catch objException As Exception
            ' Gestion des exceptions
            fctGestionDesErreurs.BP_Log("frmReferences.References_Spicq : " & objException.Message & vbCrLf & objException.StackTrace)
        End Try
        objReader.Close()


        If bTrouve Then
            ' Each inserted tag opens a new font element rather than closing the previous one, so
            ' colours nest and the most recently opened colour applies to the text that follows.
            ligne = Replace(ligne, "TDNT", "<font color = 'blue'>TDNT<font color = 'black'>")
            ligne = Replace(ligne, "EDNT", "<font color = 'blue'>EDNT<font color = 'black'>")
            ligne = Replace(ligne, "L&N", "<font color = 'blue'>L&N<font color = 'black'>")
            ligne = Replace(ligne, " MM", "<font color = 'blue'> MM<font color = 'black'>")
            ligne = Replace(ligne, "BAGD", "<font color = 'blue'>BAGD<font color = 'black'>")
            ligne = Replace(ligne, "NIDNTT", "<font color = 'blue'>NIDNTT<font color = 'black'>")
            ligne = Replace(ligne, "BDF", "<font color = 'blue'>BDF<font color = 'black'>")
            ligne = Replace(ligne, "ND", "<font color = 'blue'>ND<font color = 'black'>")
            ' The bar separator itself is red and the text after it is green until the next comma
            ' switches back to black.
            ligne = Replace(ligne, "|", "<font color = 'red'>|<font color = 'green'>")
            ligne = Replace(ligne, ",", ",<font color = 'black'>")
            ' "%" becomes the HTML section-sign entity.
            ligne = Replace(ligne, "%", "&sect;")

            'On colorie la cote Strong de la réf. wordstudies
            ligne = Replace(ligne, ligne2, "<font color = 'green'>" & ligne2 & "<font color = 'black'>")

            ' Assigned only inside the bTrouve branch, so a missing Strong number leaves spicq
            ' untouched.
            spicq = ligne
        End If
    End Sub
    Private Sub frmReferences_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

    End Sub

    Private Sub frmReferences_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

    End Sub

    Private Sub frmReferences_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ' Orders a Louw-Nida number by domain, then by section, so that 12.10 comes after 12.9.
    Private Function LN_Cle(ByVal numero As String) As Double
        ' Only the first two dot-separated parts count, and Val gives 0 for non-numeric text.
        ' "12.10" gives 12000010 and "12.9" gives 12000009. "12" gives 12000000, and "12.3.4"
        ' gives 12000003. Sections must stay below 1,000,000 or they would overlap the next
        ' domain.
        Dim parties() As String = Trim(numero).Split("."c)
        Dim cle As Double = Val(parties(0)) * 1000000
        If parties.Length > 1 Then cle = cle + Val(parties(1))
        Return cle
    End Function


    ''' <summary>
    ''' mot must have the form "..._&lt;start&gt;-&lt;end&gt;". For "x_25.1-25.20", sNumTiret and
    ''' ligne become "25.1" and ligne2 becomes "25.20". Without a "-" after the "_", Mid gets a
    ''' negative length and raises before any file is opened.
    ''' </summary>
    Public Sub LN_NomDomaine_Detail(ByVal mot As String, ByRef ln_heb As String)

        Dim ligne As String = mot
        Dim ligne2 As String = ""
        Dim fichier As String = ""
        Dim sfichier As String = ""
        Dim ictr As Integer
        Dim sNum As String = ""
        Dim sNumTiret As String = ""
        sNumTiret = Mid(mot, InStr(mot, "_") + 1, mot.Length)
        sNumTiret = Mid(sNumTiret, 1, InStr(sNumTiret, "-") - 1)

        ligne = sNumTiret
        ligne2 = Mid(mot, InStr(mot, "-") + 1, mot.Length)

        Dim s_Detail As String = ""
        Dim sNumLigne As String = ""
        Dim ligneLue As String = ""
        Dim num_strong As String = ""

        ' For this starting number the method returns at once and ln_heb keeps its previous value.
        If ligne = "93.1" Then
            Exit Sub
        End If
        ' Each line of this file is read as "<strong>;<number>", with an optional "-..." after the
        ' number.
        fctNavigationGenerale.EmplacementDuFichier(101 + 3, fichier)
        Dim objReader As New System.IO.StreamReader(fichier)
        Dim sligne As String = ""
        Dim sliste_strong As String = ""
        Dim sdomaine As String = ""
        Dim sres As String = ""
        Dim ssencourt As String = ""
        Dim iinc As Integer = 0
        Try
            Do While objReader.Peek() <> -1
                sligne = objReader.ReadLine

                ' If the line has no ";", InStr returns 0 and the whole line is taken as the
                ' number. The text after a "-" is dropped next, so only the entry's starting
                ' number is compared.
                sNumLigne = Mid(sligne, InStr(sligne, ";") + 1, sligne.Length)

                If InStr(sNumLigne, "-") <> 0 Then
                    sNumLigne = Mid(sNumLigne, 1, InStr(sNumLigne, "-") - 1)
                End If

                ' The numbers are compared by domain, then by section, so entries 25.3 and 25.15
                ' are both inside 25.1–25.20.
                If LN_Cle(sNumLigne) >= LN_Cle(ligne) And LN_Cle(sNumLigne) <= LN_Cle(ligne2) Then
                    ' The Strong number is the text before the ";". Any exception in the loop ends
                    ' the scan, but entries gathered so far are still output.
                    sliste_strong = Mid(sligne, 1, InStr(sligne, ";") - 1)

                    Dim sencourt_principal As String = "hébreu"
                    Dim ssens As String = sliste_strong
                    Dim bResultat As Boolean = False

                    ' The sdomaine and ssencourt values read right after this call give the link
                    ' text and its tooltip. "hébreu" selects the Hebrew entries.
                    fctAnalyseMorphologique.Definition_Strong_Simplifiee(sencourt_principal, ssens, sdomaine, ssencourt, bResultat)

                    ' Apostrophes in the tooltip become &#39; because the title attribute is
                    ' delimited by single quotes. The "#*STR_H" href carries the Strong number.
                    sres = ", " & "<font face = 'SBL Hebrew' size = '4'>" & "<a title = '" & Replace(ssencourt, "'", "&#39;") & "' href = '#*STR_H" & sliste_strong & "'>" & sdomaine & "</a></font>"
                    ' An identical fragment is appended only once. Each fragment starts with ", ",
                    ' so the list is comma-separated.
                    If InStr(s_Detail, sres) = 0 Then
                        s_Detail = s_Detail & sres
                    End If
                    iinc += 1
                End If
            Loop
        Catch objException As Exception
            fctGestionDesErreurs.BP_Log("frmSaisieRequest_RequestBuilder_AjouterLNHebreux_DepuisDomaine : " & objException.Message & vbCrLf & objException.StackTrace)
        End Try
        objReader.Close()
        Dim nombre_de_domaine As String = ""
        Dim mot_cle_domaine As String = sNumTiret
        ' The domain label for the starting number becomes the grey heading above the list.
        fctAnalyseMorphologique.LN_Nombre_Domaine(sNumTiret, nombre_de_domaine)
        ' When no entry falls in the range, the method returns without assigning ln_heb.
        If s_Detail = "" Then
            s_Detail = ""
            Exit Sub
        Else
            ' Mid from position 2 drops the first fragment's leading comma. ", a, b" becomes " a,
            ' b".
            s_Detail = Mid(s_Detail, 2, s_Detail.Length)
            s_Detail = "<font face = 'Gentium' size = '1'>" & "<font color = 'gray'> → " & nombre_de_domaine & "<font color = 'black'>" & "<br>" & s_Detail
        End If

        fctNavigationGenerale.EmplacementDuFichier(0 + 3, sfichier)
        ' Links show black and without underline, and turn red on hover.
        Dim sstyle As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red}</style>"

        ' The fragment is wrapped into a complete HTML document before it is handed back.
        s_Detail = "<html><body>" & sstyle & vbCrLf & "<font face = 'Gentium' size = '3'>" & s_Detail & "</font></body></html>"
        ln_heb = s_Detail
    End Sub

    ''' <summary>
    ''' Follows the Hebrew version step by step. It uses a different data file, "grec", Gentium size
    ''' 3 and "#*STR_G" hrefs, and it has no early exit for a particular starting number.
    ''' </summary>
    Public Sub LN_NomDomaine_Detail_Grec(ByVal mot As String, ByRef ln_grec As String)

        Dim ligne As String = mot
        Dim ligne2 As String = ""
        Dim fichier As String = ""
        Dim sfichier As String = ""
        Dim ictr As Integer
        Dim sNum As String = ""
        Dim sNumTiret As String = ""
        sNumTiret = Mid(mot, InStr(mot, "_") + 1, mot.Length)
        sNumTiret = Mid(sNumTiret, 1, InStr(sNumTiret, "-") - 1)

        ligne = sNumTiret
        ligne2 = Mid(mot, InStr(mot, "-") + 1, mot.Length)

        Dim s_Detail As String = ""
        Dim sNumLigne As String = ""
        Dim ligneLue As String = ""
        Dim num_strong As String = ""


        fctNavigationGenerale.EmplacementDuFichier(102 + 3, fichier)
        Dim objReader As New System.IO.StreamReader(fichier)
        Dim sligne As String = ""
        Dim sliste_strong As String = ""
        Dim sdomaine As String = ""
        Dim sres As String = ""
        Dim ssencourt As String = ""
        Dim iinc As Integer = 0
        Try
            Do While objReader.Peek() <> -1
                sligne = objReader.ReadLine

                sNumLigne = Mid(sligne, InStr(sligne, ";") + 1, sligne.Length)

                If InStr(sNumLigne, "-") <> 0 Then
                    sNumLigne = Mid(sNumLigne, 1, InStr(sNumLigne, "-") - 1)
                End If

                If LN_Cle(sNumLigne) >= LN_Cle(ligne) And LN_Cle(sNumLigne) <= LN_Cle(ligne2) Then
                    sliste_strong = Mid(sligne, 1, InStr(sligne, ";") - 1)


                    Dim sencourt_principal As String = "grec"
                    Dim ssens As String = sliste_strong
                    Dim bResultat As Boolean = False

                    fctAnalyseMorphologique.Definition_Strong_Simplifiee(sencourt_principal, ssens, sdomaine, ssencourt, bResultat)

                    sres = ", " & "<font face = 'Gentium' size = '3'>" & "<a title = '" & Replace(ssencourt, "'", "&#39;") & "' href = '#*STR_G" & sliste_strong & "'>" & sdomaine & "</a></font>"
                    If InStr(s_Detail, sres) = 0 Then
                        s_Detail = s_Detail & sres
                    End If
                    iinc += 1
                End If
            Loop
        Catch objException As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.LN_NomDomaine_Detail_Grec : " & objException.Message & vbCrLf & objException.StackTrace)
        End Try
        objReader.Close()
        Dim nombre_de_domaine As String = ""
        Dim mot_cle_domaine As String = sNumTiret
        fctAnalyseMorphologique.LN_Nombre_Domaine(sNumTiret, nombre_de_domaine)
        ' Unlike the Hebrew version, an empty result still falls through, so ln_grec always
        ' receives a document, with an empty body when nothing matched.
        If s_Detail = "" Then
            s_Detail = ""
        Else
            s_Detail = Mid(s_Detail, 2, s_Detail.Length)
            s_Detail = "<font face = 'Gentium' size = '1'>" & "<font color = 'gray'> → " & nombre_de_domaine & "<font color = 'black'>" & "<br>" & s_Detail
        End If

        fctNavigationGenerale.EmplacementDuFichier(0 + 3, sfichier)
        Dim sstyle As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red}</style>"

        s_Detail = "<html><body>" & sstyle & vbCrLf & "<font face = 'Gentium' size = '3'>" & s_Detail & "</font></body></html>"
        ln_grec = s_Detail
    End Sub

    ''' <summary>
    ''' Turns Bible references in ligne into hover links that call window.external.JS_Verse_IN and
    ''' JS_Verse_OUT, then prepends a script defining InvokeVerse.
    ''' </summary>
    Public Sub Scripturize_Deux(ByRef ligne As String)

        Dim istr As Integer = 0
        Dim sretour As String = ""
        Dim stmp As String = ""

        ' Text containing "Aucune entrée" is returned unchanged.
        If InStr(ligne, "Aucune entrée") <> 0 Then
            Exit Sub
        End If

        ligne = Replace(ligne, "&eacute;", "é")
        ligne = Replace(ligne, "&egrave;", "è")
        ligne = Replace(ligne, "&euml;", "ë")
        ligne = Replace(ligne, "&iuml;", "ï")

        ' Removes the dot between a book abbreviation and its chapter, so "Gen. 1:26" becomes "Gen
        ' 1:26".
        ligne = Replace(ligne, ". 1", " 1")
        ligne = Replace(ligne, ". 2", " 2")
        ligne = Replace(ligne, ". 3", " 3")
        ligne = Replace(ligne, ". 4", " 4")
        ligne = Replace(ligne, ". 5", " 5")
        ligne = Replace(ligne, ". 6", " 6")
        ligne = Replace(ligne, ". 7", " 7")
        ligne = Replace(ligne, ". 8", " 8")
        ligne = Replace(ligne, ". 9", " 9")

        ' Spaces out hyphens before digits anywhere in the text, so "1:1-10" becomes "1:1 - 10".
        ligne = Replace(ligne, "-1", " - 1")
        ligne = Replace(ligne, "-2", " - 2")
        ligne = Replace(ligne, "-3", " - 3")
        ligne = Replace(ligne, "-4", " - 4")
        ligne = Replace(ligne, "-5", " - 5")
        ligne = Replace(ligne, "-6", " - 6")
        ligne = Replace(ligne, "-7", " - 7")
        ligne = Replace(ligne, "-8", " - 8")
        ligne = Replace(ligne, "-9", " - 9")

        Dim s_fic_ac_name_Verset As String = ""
        Dim sinfoVerset As String = ""

        ' The regex pattern is the whole content of this file.
        fctNavigationGenerale.EmplacementDuFichier(887, s_fic_ac_name_Verset)
        fctNavigationGenerale.LitToutCeDocument(s_fic_ac_name_Verset, sinfoVerset)


        ligne = Trim(ligne) ' Pour éviter d'avoir un espace à la fin. Pas sûr que cela soit utile.
        If ligne <> "" Then
            Dim mlSeule As MatchCollection
            Dim sbLSG As String = ""
            Dim iCtr As Integer = 0
            Dim sTemp As String = ""
            Dim slignesTemp() As String

            Try
                Dim objReader As New Regex(sinfoVerset, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
                ' Accents are stripped after the entity decoding above, so "&eacute;" ends up as a
                ' plain "e" in the returned text, while è, ë and ï remain.
                ligne = Replace(ligne, "é", "e")
                mlSeule = objReader.Matches(ligne)


                If mlSeule.Count > 0 Then
                    For Each m As Match In mlSeule
                        iCtr += 1
                        ' Distinct match values are gathered as "|a||b|". Equal matches are kept
                        ' once.
                        If InStr(sbLSG, "|" & m.ToString & "|") = 0 Then
                            sbLSG = sbLSG & "|" & m.ToString & "|"
                        End If
                    Next
                End If


                ' For "|Gen 1:1||Ex 2:3|", collapsing gives "|Gen 1:1|Ex 2:3|", and the split
                ' yields "", "Gen 1:1", "Ex 2:3", "". The empty pieces are skipped below.
                sbLSG = Replace(sbLSG, "||", "|")
                slignesTemp = sbLSG.Split("|")
                Dim liens As New Dictionary(Of String, String)
                Dim irow As Integer = 0
                For irow = LBound(slignesTemp) To UBound(slignesTemp)
                    sTemp = slignesTemp(irow)
                    If sTemp <> "" Then
                        Dim s As String = ""
                        Dim ss As String = sTemp
                        ss = Replace(ss, ",", "")
                        ss = Replace(ss, ";", "")
                        ss = Trim(ss)

                        If InStr(ss, "Gen 1:26") <> 0 Then
                            ss = ss
                        End If

                        ' The doubled quotes produce literal double quotes in the JavaScript call.
                        ' The verse argument has commas and semicolons removed, and the link text
                        ' is the trimmed match.
                        s = "<a href = '#' onmouseover='window.external.JS_Verse_IN(""" & ss & """)' onmouseout='window.external.JS_Verse_OUT("""")'>" & Trim(sTemp) & "</a>"

                        If InStr(ss, "Deu") <> 0 Then
                            ss = ss
                        End If

                        ' Each match is replaced once, in a single pass below, unless this exact
                        ' link is already present.
                        If InStr(ligne, s) = 0 Then
                            ' Only the trimmed core of the match is wrapped, so leading or
                            ' trailing spaces stay outside the anchor. " Gen 1:1" maps to " <a
                            ' ...>Gen 1:1</a>".
                            liens(sTemp) = Replace(sTemp, Trim(sTemp), s)
                        End If
                    End If
                Next
                ' Regex.Replace scans the text once, so the anchors it inserts are never searched
                ' again. Matches missing from liens are kept as they were.
                ligne = objReader.Replace(ligne, Function(m As Match) If(liens.ContainsKey(m.Value), liens(m.Value), m.Value))
            Catch objException As Exception
                ' On an exception, ligne keeps whatever it had been changed to so far, and the
                ' script block is still prepended below.
                fctGestionDesErreurs.BP_Log("frmReferences.Scripturize_Deux : " & objException.Message & vbCrLf & objException.Message & vbCrLf & objException.StackTrace)
            End Try
            ' The script is prepended whether or not any reference was found.
            Dim ssTitle As String = _
            vbCrLf & "<script>" & vbCrLf & _
            "function InvokeVerse(txtverset) {" & vbCrLf & _
            "window.external.afficheLSG(txtverset);" & vbCrLf & _
            "}" & vbCrLf & _
            "</script>"
            ligne = ssTitle & vbCrLf & ligne
        End If

    End Sub

    ''' <summary>
    ''' Works like Scripturize_Deux, with these differences. The dot and hyphen spacing is skipped,
    ''' an "LSG_" prefix is removed, links point to "#*LSG_&lt;reference&gt;", and no script block
    ''' is added.
    ''' </summary>
    Public Sub Scripturize(ByRef ligne As String)
        Dim istr As Integer = 0
        Dim sretour As String = ""
        Dim stmp As String = ""

        If InStr(ligne, "Aucune entrée") <> 0 Then
            Exit Sub
        End If

        ligne = Replace(ligne, "&eacute;", "é")
        ligne = Replace(ligne, "&egrave;", "è")
        ligne = Replace(ligne, "&euml;", "ë")
        ligne = Replace(ligne, "&iuml;", "ï")

        Dim s_fic_ac_name_Verset As String = ""
        Dim sinfoVerset As String = ""

        fctNavigationGenerale.EmplacementDuFichier(887, s_fic_ac_name_Verset)
        fctNavigationGenerale.LitToutCeDocument(s_fic_ac_name_Verset, sinfoVerset)


        ligne = Trim(ligne) ' Pour éviter d'avoir un espace à la fin. Pas sûr que cela soit utile.
        If ligne <> "" Then
            Dim mlSeule As MatchCollection
            Dim sbLSG As String = ""
            Dim iCtr As Integer = 0
            Dim sTemp As String = ""
            Dim slignesTemp() As String

            Try
                Dim objReader As New Regex(sinfoVerset, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
                ligne = Replace(ligne, "é", "e")
                mlSeule = objReader.Matches(ligne)


                If mlSeule.Count > 0 Then
                    For Each m As Match In mlSeule
                        iCtr += 1
                        If InStr(sbLSG, "|" & m.ToString & "|") = 0 Then
                            sbLSG = sbLSG & "|" & m.ToString & "|"
                        End If
                    Next
                End If

                ' With no matches the text is returned decoded, trimmed and with é turned into e,
                ' but with no links.
                If sbLSG <> "" And IsNothing(sbLSG) = False Then
                    sbLSG = Replace(sbLSG, "||", "|")
                    slignesTemp = sbLSG.Split("|")
                    Dim liens As New Dictionary(Of String, String)
                    Dim irow As Integer = 0
                    For irow = LBound(slignesTemp) To UBound(slignesTemp)
                        sTemp = slignesTemp(irow)
                        If sTemp <> "" Then
                            Dim s As String = ""
                            Dim ss As String = sTemp
                            ss = Replace(ss, ",", "")
                            ss = Replace(ss, ";", "")
                            ss = Trim(ss)
                            ss = Replace(ss, "LSG_", "")
                            ' For ss "Gen 1:1" this builds "<a href = '#*LSG_Gen 1:1'>Gen
                            ' 1:1</a>".
                            s = "<a href = '#*LSG_" & Trim(ss & "'>" & Trim(ss & "</a>"))

                            If InStr(ligne, s) = 0 Then
                                ' The cleaned reference is what gets replaced inside each match, in a
                                ' single pass below, so any comma or semicolon stays outside the link.
                                liens(sTemp) = Replace(sTemp, Trim(ss), s)
                            End If

                        End If
                    Next
                    ' A single pass over the original text, as in Scripturize_Deux, so the
                    ' inserted links are not matched again.
                    ligne = objReader.Replace(ligne, Function(m As Match) If(liens.ContainsKey(m.Value), liens(m.Value), m.Value))
                End If
            Catch objException As Exception
                fctGestionDesErreurs.BP_Log("frmReferences.Scripturize : " & objException.Message & vbCrLf & objException.Message & vbCrLf & objException.StackTrace)
            End Try
            ligne = ligne
        End If
    End Sub

End Class
