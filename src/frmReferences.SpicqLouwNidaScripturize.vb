' Builds HTML fragments for a references form: a coloured Spicq entry for a Strong number, lists
' of Hebrew or Greek words whose Louw-Nida number lies in a range, and text whose scripture
' references are turned into links. Each builder gets a file path from
' fctNavigationGenerale.EmplacementDuFichier by a numeric id and returns its result through a
' ByRef string. The Spicq and Louw-Nida builders read their file line by line with a StreamReader.
' The two Louw-Nida builders compare numbers through LN_Cle. The two Scripturize methods share one
' regular expression read from a file and the same single-pass, dictionary-driven replacement.
' Errors inside the read or replace step are logged through fctGestionDesErreurs.BP_Log, and the
' method goes on with what it had built.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class frmReferences

    ''' <summary>
    ''' Finds the first line of the Spicq file that mentions the Strong number and returns it marked
    ''' up with font colours; spicq is written only when a line is found.
    ''' </summary>
    Private Sub References_Spicq(ByVal strong As String, ByRef spicq As String)
        Me.Visible = False
        ' The key has a leading space and a closing semicolon, so for strong "26" the key " S26;"
        ' does not match " S260;" or " S126;".
        Dim valeur As String = " S" & strong & ";"
        Dim ligne As String = ""
        Dim resultat As String = ""
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(759, emplacement)

        ' The reader is opened outside the Try, so a missing file raises to the caller instead of
        ' being logged.
        Dim objReader As New StreamReader(emplacement)

        Dim chaine As String = ""
        Dim trouve As Boolean = False
        Try
            Do While objReader.Peek <> -1
                chaine = objReader.ReadLine()
                If chaine.Contains(valeur) Then
                    trouve = True
                    ligne = chaine
                    ' The head of the entry is the text before the first comma; it is coloured
                    ' green at the end.
                    resultat = Mid(chaine, 1, InStr(chaine, ",") - 1)

                    ' Only the first matching line is used; the jump skips the rest of the file,
                    ' and the reader is closed on both paths.
                    GoTo sortie
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.References_Spicq : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
sortie:
        objReader.Close()
        If trouve = True Then
            ' Source abbreviations become blue and switch back to black. Replace is case-sensitive
            ' here, and none of the longer abbreviations contains "ND", so the last call does not
            ' wrap them again.
            ligne = Replace(ligne, "TDNT", "<font color = 'blue'>TDNT<font color = 'black'>")
            ligne = Replace(ligne, "EDNT", "<font color = 'blue'>EDNT<font color = 'black'>")
            ligne = Replace(ligne, "L&N", "<font color = 'blue'>L&N<font color = 'black'>")
            ligne = Replace(ligne, " MM", "<font color = 'blue'> MM<font color = 'black'>")
            ligne = Replace(ligne, "BAGD", "<font color = 'blue'>BAGD<font color = 'black'>")
            ligne = Replace(ligne, "NIDNTT", "<font color = 'blue'>NIDNTT<font color = 'black'>")
            ligne = Replace(ligne, "BDF", "<font color = 'blue'>BDF<font color = 'black'>")
            ligne = Replace(ligne, "ND", "<font color = 'blue'>ND<font color = 'black'>")

            ' Text after a bar turns green until the next comma, which the following call switches
            ' back to black.
            ligne = Replace(ligne, "|", "<font color = 'red'>|<font color = 'green'>")
            ligne = Replace(ligne, ",", ",<font color = 'black'>")
            ligne = Replace(ligne, "%", "&sect;")
            ' Runs last and hits every occurrence of the head. For a line starting "logos, TDNT",
            ' "logos" becomes green and the comma after it is followed by the black tag.
            ligne = Replace(ligne, resultat, "<font color = 'green'>" & resultat & "<font color = 'black'>")
            spicq = ligne
        End If
    End Sub


    ''' <summary>
    ''' These three handlers are wired with Handles but have empty bodies, so the events change
    ''' nothing.
    ''' </summary>
    Private Sub frmReferences_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    End Sub

    Private Sub frmReferences_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
    End Sub

    Private Sub frmReferences_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ' Orders a Louw-Nida number by domain, then by section, so that 12.10 comes after 12.9.
    Friend Shared Function LN_Cle(ByVal numero As String) As Double
        ' Val gives 0 for empty or non-numeric text, so such a value gets key 0. Worked: "12.9"
        ' gives 12000009, "12.10" gives 12000010, and "12" gives 12000000.
        Dim parties() As String = Trim(numero).Split("."c)
        Dim cle As Double = Val(parties(0)) * 1000000
        ' Sections must stay below 1,000,000, or a key would pass into the next domain.
        If parties.Length > 1 Then cle = cle + Val(parties(1))
        Return cle
    End Function


    ''' <summary>
    ''' Lists the Hebrew words whose Louw-Nida number lies in the range carried by mot, each as a
    ''' Strong link, under the domain name. The list is returned as an HTML page in ln_heb.
    ''' </summary>
    Sub LN_NomDomaine_Detail(ByVal mot As String, ByRef ln_heb As String)
        Dim valeur As String = mot
        Dim resultat As String = ""
        Dim resultat_source As String = ""
        Dim emplacement As String = ""
        Dim chiffre As String = ""

        ' For mot "LN_12.1-12.20", chiffre becomes "12.1" (between "_" and "-") and resultat
        ' becomes "12.20" (after the first "-" of mot). Without a "-", Mid gets a negative length
        ' and throws before the Try.
        chiffre = Mid(mot, InStr(mot, "_") + 1, mot.Length)
        chiffre = Mid(chiffre, 1, InStr(chiffre, "-") - 1)

        valeur = chiffre
        resultat = Mid(mot, InStr(mot, "-") + 1, mot.Length)
        Dim valeurB As String = ""
        ' This value returns at once, before the file is opened, and leaves ln_heb untouched.
        If valeur = "93.1" Then Exit Sub
        fctNavigationGenerale.EmplacementDuFichier(104, emplacement)

        Dim objReader As New StreamReader(emplacement)

        Dim chaine As String = ""
        Dim chaineStrong As String = ""
        Dim ln_heb_Strong As String = ""
        Dim TexteStrong As String = ""

        Dim motUni As String = ""
        Dim compteur As Integer = 0
        Try
            Do While objReader.Peek <> -1
                chaine = objReader.ReadLine()
                ' A line reads "strong;number", and the number is cut at any "-". Without ";",
                ' InStr gives 0 and the whole line is taken as the number.
                valeurB = Mid(chaine, InStr(chaine, ";") + 1, chaine.Length)
                If InStr(valeurB, "-") <> 0 Then valeurB = Mid(valeurB, 1, InStr(valeurB, "-") - 1)

                ' Each line is compared numerically by domain, then by section. The text after ";"
                ' and up to the first "-" is tested against both bounds, inclusive.
                If LN_Cle(valeurB) >= LN_Cle(valeur) And LN_Cle(valeurB) <= LN_Cle(resultat) Then
                    ' The Strong number before ";" is looked up in the Hebrew dictionary, which
                    ' fills the Unicode word and its short definition.
                    chaineStrong = Mid(chaine, 1, InStr(chaine, ";") - 1)
                    fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", chaineStrong, motUni, TexteStrong, False)
                    ' Apostrophes in the definition become &#39;, so the single-quoted title
                    ' attribute is not cut off; href carries the H-prefixed Strong number.
                    ln_heb_Strong = ", <font face = 'SBL Hebrew' size = '4'><a title = '" & Replace(TexteStrong, "'", "&#39;") & "' href = '#*STR_H" & chaineStrong & "'>" & motUni & "</a></font>"
                    ' The same Strong number found in several sections inside the range is listed
                    ' only once, because the whole link text is compared.
                    If InStr(resultat_source, ln_heb_Strong) = 0 Then resultat_source = resultat_source & ln_heb_Strong
                    compteur = compteur + 1
                End If
            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmSaisieRequest_RequestBuilder_AjouterLNHebreux_DepuisDomaine : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        objReader.Close()


        Dim nomDomaine As String = ""
        fctAnalyseMorphologique.LN_Nombre_Domaine(chiffre, nomDomaine)
        ' With no match, the method returns without assigning ln_heb, so the caller keeps its
        ' previous value.
        If resultat_source = "" Then
            resultat_source = ""
            Exit Sub
        End If
        ' Dropping the first character removes the leading comma of the first ", " separator and
        ' leaves its space.
        resultat_source = Mid(resultat_source, 2, resultat_source.Length)
        ' Puts a small grey header above the words: an arrow (U+2192) followed by the domain name
        ' that LN_Nombre_Domaine gave for chiffre.
        resultat_source = "<font face = 'Gentium' size = '1'><font color = 'gray'> " & ChrW(8594) & " " & nomDomaine & "<font color = 'black'><br>" & resultat_source
        fctNavigationGenerale.EmplacementDuFichier(3, emplacement)
        Dim stylesheet As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        ' Wraps the fragment as a full HTML page whose links have no underline, stay black and
        ' turn red on hover.
        resultat_source = "<html><body>" & stylesheet & vbCrLf & "<font face = 'Gentium' size = '3'>" & resultat_source & "</font></body></html>"
        ln_heb = resultat_source

    End Sub


    ''' <summary>
    ''' Same range search as the Hebrew version, on the Greek file, with G links and the Gentium
    ''' font. ln_grec is always assigned, even when no word matches.
    ''' </summary>
    Sub LN_NomDomaine_Detail_Grec(ByVal mot As String, ByRef ln_grec As String)
        Dim valeur As String = mot
        Dim resultat As String = ""
        Dim resultat_source As String = ""
        Dim emplacement As String = ""
        Dim chiffre As String = ""

        chiffre = Mid(mot, InStr(mot, "_") + 1, mot.Length)
        chiffre = Mid(chiffre, 1, InStr(chiffre, "-") - 1)

        valeur = chiffre
        resultat = Mid(mot, InStr(mot, "-") + 1, mot.Length)
        Dim valeurB As String = ""

        ' Reads the Greek file; unlike the Hebrew version, there is no early return for any
        ' section value.
        fctNavigationGenerale.EmplacementDuFichier(105, emplacement)

        Dim objReader As New StreamReader(emplacement)

        Dim chaine As String = ""
        Dim chaineStrong As String = ""
        Dim ln_heb_Strong As String = ""
        Dim TexteStrong As String = ""

        Dim motUni As String = ""
        Dim compteur As Integer = 0
        Try
            Do While objReader.Peek <> -1
                chaine = objReader.ReadLine()
                valeurB = Mid(chaine, InStr(chaine, ";") + 1, chaine.Length)
                If InStr(valeurB, "-") <> 0 Then valeurB = Mid(valeurB, 1, InStr(valeurB, "-") - 1)

                If LN_Cle(valeurB) >= LN_Cle(valeur) And LN_Cle(valeurB) <= LN_Cle(resultat) Then
                    chaineStrong = Mid(chaine, 1, InStr(chaine, ";") - 1)
                    fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", chaineStrong, motUni, TexteStrong, False)
                    ' Greek links use a G prefix and the Gentium font at size 3; the variable
                    ' keeps the Hebrew method's name.
                    ln_heb_Strong = ", <font face = 'Gentium' size = '3'><a title = '" & Replace(TexteStrong, "'", "&#39;") & "' href = '#*STR_G" & chaineStrong & "'>" & motUni & "</a></font>"
                    If InStr(resultat_source, ln_heb_Strong) = 0 Then resultat_source = resultat_source & ln_heb_Strong
                    compteur = compteur + 1
                End If
            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.LN_NomDomaine_Detail_Grec : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        objReader.Close()


        Dim nomDomaine As String = ""
        fctAnalyseMorphologique.LN_Nombre_Domaine(chiffre, nomDomaine)
        ' An empty result is still wrapped below, so ln_grec receives a page with only the
        ' stylesheet and an empty body.
        If resultat_source = "" Then
            resultat_source = ""
        Else
            resultat_source = Mid(resultat_source, 2, resultat_source.Length)
            resultat_source = "<font face = 'Gentium' size = '1'><font color = 'gray'> " & ChrW(8594) & " " & nomDomaine & "<font color = 'black'><br>" & resultat_source
        End If

        fctNavigationGenerale.EmplacementDuFichier(3, emplacement)
        Dim stylesheet As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        resultat_source = "<html><body>" & stylesheet & vbCrLf & "<font face = 'Gentium' size = '3'>" & resultat_source & "</font></body></html>"
        ln_grec = resultat_source

    End Sub

    ''' <summary>
    ''' Turns every scripture reference that the pattern matches in ligne into an anchor that calls
    ''' window.external.JS_Verse_IN on mouse over. It then puts a script defining InvokeVerse at the
    ''' front.
    ''' </summary>
    Sub Scripturize_Deux(ByRef ligne As String)
        Dim ComptListeLSG As Integer = 0

        Dim listeMot As String = ""
        Dim contenuDeMot As String = ""

        ' Text reporting no entry is returned untouched, with no links and no script.
        If InStr(ligne, "Aucune entrée") <> 0 Then Exit Sub
        ' The accented entities are decoded first, so the pattern sees plain letters.
        ligne = Replace(ligne, "&eacute;", "é")
        ligne = Replace(ligne, "&egrave;", "è")
        ligne = Replace(ligne, "&euml;", "ë")
        ligne = Replace(ligne, "&iuml;", "ï")
        ' Removes a period before a spaced digit, so "Gen. 1:26" becomes "Gen 1:26".
        ligne = Replace(ligne, ". 1", " 1")
        ligne = Replace(ligne, ". 2", " 2")
        ligne = Replace(ligne, ". 3", " 3")
        ligne = Replace(ligne, ". 4", " 4")
        ligne = Replace(ligne, ". 5", " 5")
        ligne = Replace(ligne, ". 6", " 6")
        ligne = Replace(ligne, ". 7", " 7")
        ligne = Replace(ligne, ". 8", " 8")
        ligne = Replace(ligne, ". 9", " 9")

        ' Spaces out a hyphen before a digit, so "1:26-28" becomes "1:26 - 28".
        ligne = Replace(ligne, "-1", " - 1")
        ligne = Replace(ligne, "-2", " - 2")
        ligne = Replace(ligne, "-3", " - 3")
        ligne = Replace(ligne, "-4", " - 4")
        ligne = Replace(ligne, "-5", " - 5")
        ligne = Replace(ligne, "-6", " - 6")
        ligne = Replace(ligne, "-7", " - 7")
        ligne = Replace(ligne, "-8", " - 8")
        ligne = Replace(ligne, "-9", " - 9")

        Dim emplacement As String = ""
        Dim stylesheet As String = ""

        fctNavigationGenerale.EmplacementDuFichier(887, emplacement)

        ' The variable named stylesheet receives the regular expression pattern read from file
        ' 887, not CSS.
        Call fctNavigationGenerale.LitToutCeDocument(emplacement, stylesheet)

        ligne = Trim(ligne)
        ' An empty line returns here, but the entity and punctuation changes above are already
        ' written back through ByRef, and no script is added.
        If ligne = "" Then Exit Sub

        Try
            ' An invalid pattern throws here; the Catch logs it and the script is still put in
            ' front.
            Dim scanVerseListe As Regex = New Regex(stylesheet, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Dim resultat As MatchCollection


            ' é is replaced by e in the returned text itself, not only for matching.
            ligne = Replace(ligne, "é", "e")
            resultat = scanVerseListe.Matches(ligne)


            If resultat.Count > 0 Then
                ' Builds a bar-delimited list of distinct match texts, such as "|m1||m2|"; a text
                ' already in the list is skipped.
                For Each element As Match In resultat
                    ComptListeLSG = ComptListeLSG + 1
                    If InStr(listeMot, "|" & element.ToString & "|") = 0 Then
                        listeMot = listeMot & "|" & element.ToString & "|"
                    End If
                Next
            End If

            ' Collapses the doubled bars; the empty pieces at both ends of the split are skipped
            ' below.
            listeMot = Replace(listeMot, "||", "|")

            Dim liens As New Dictionary(Of String, String)
            With listeMot
                Dim strTemp() As String = listeMot.Split(New Char() {"|"c})
                For i As Integer = LBound(strTemp) To UBound(strTemp)
                    contenuDeMot = strTemp(i)
                    If contenuDeMot <> "" Then
                        Dim nouveauLienLSG1 As String = ""
                        Dim nouveauLienLSG2 As String = contenuDeMot
                        nouveauLienLSG2 = Replace(nouveauLienLSG2, ",", "")
                        nouveauLienLSG2 = Replace(nouveauLienLSG2, ";", "")
                        nouveauLienLSG2 = Trim(nouveauLienLSG2)
                        If InStr(nouveauLienLSG2, "Gen 1:26") <> 0 Then
                            nouveauLienLSG2 = nouveauLienLSG2
                        End If
                        ' For a match " Gen 1:26,", the verse argument is "Gen 1:26" and the
                        ' anchor text is the trimmed match "Gen 1:26,". The leading space stays
                        ' outside the anchor.
                        nouveauLienLSG1 = "<a href = '#' onmouseover='window.external.JS_Verse_IN(" & Chr(34) & "" & nouveauLienLSG2 & "" & Chr(34) & ")' onmouseout='window.external.JS_Verse_OUT(" & Chr(34) & Chr(34) & ")'>" & Trim(contenuDeMot) & "</a>"
                        If InStr(nouveauLienLSG2, "Deu") <> 0 Then
                            nouveauLienLSG2 = nouveauLienLSG2
                        End If

                        ' Each match is replaced once, in a single pass below, unless this exact
                        ' link is already present.
                        If InStr(ligne, nouveauLienLSG1) = 0 Then liens(contenuDeMot) = Replace(contenuDeMot, Trim(contenuDeMot), nouveauLienLSG1)
                    End If
                Next
            End With
            ' Each match is looked up by its exact text in one pass over the original string. Text
            ' inserted by a link is never matched again, and a match with no dictionary entry is
            ' kept as it is.
            ligne = scanVerseListe.Replace(ligne, Function(m As Match) If(liens.ContainsKey(m.Value), liens(m.Value), m.Value))
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Scripturize_Deux : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        Dim CODE As String = ""

        ' The script is put in front on every path past the early exits, even after a logged
        ' error.
        CODE = "" & vbCrLf & "<script>" & vbCrLf & "function InvokeVerse(txtverset) {" & vbCrLf & "window.external.afficheLSG(txtverset);" & vbCrLf & "}" & vbCrLf & "</script>"
        ligne = CODE & vbCrLf & ligne

    End Sub

    ''' <summary>
    ''' Same matching as Scripturize_Deux, without the period and hyphen spacing. It turns each
    ''' match into an internal "#*LSG_" link and adds no script.
    ''' </summary>
    Sub Scripturize(ByRef ligne As String)
        Dim ComptListeLSG As Integer = 0

        Dim listeMot As String = ""
        Dim contenuDeMot As String = ""

        If InStr(ligne, "Aucune entrée") <> 0 Then Exit Sub
        ligne = Replace(ligne, "&eacute;", "é")
        ligne = Replace(ligne, "&egrave;", "è")
        ligne = Replace(ligne, "&euml;", "ë")
        ligne = Replace(ligne, "&iuml;", "ï")

        Dim emplacement As String = ""
        Dim stylesheet As String = ""

        fctNavigationGenerale.EmplacementDuFichier(887, emplacement)

        Call fctNavigationGenerale.LitToutCeDocument(emplacement, stylesheet)

        ligne = Trim(ligne)
        If ligne = "" Then Exit Sub

        Try
            Dim scanVerseListe As Regex = New Regex(stylesheet, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Dim resultat As MatchCollection


            ligne = Replace(ligne, "é", "e")
            resultat = scanVerseListe.Matches(ligne)


            If resultat.Count > 0 Then
                For Each element As Match In resultat
                    ComptListeLSG = ComptListeLSG + 1
                    If InStr(listeMot, "|" & element.ToString & "|") = 0 Then
                        listeMot = listeMot & "|" & element.ToString & "|"
                    End If
                Next
            End If

            ' With no matches, the replacement step is skipped and ligne is returned with only its
            ' entities decoded, é changed to e, and trimmed.
            If listeMot <> "" And Not IsNothing(listeMot) Then
                listeMot = Replace(listeMot, "||", "|")

                Dim liens As New Dictionary(Of String, String)
                With listeMot
                    Dim strTemp() As String = listeMot.Split(New Char() {"|"c})
                    For i As Integer = LBound(strTemp) To UBound(strTemp)
                        contenuDeMot = strTemp(i)
                        If contenuDeMot <> "" Then
                            Dim nouveauLienLSG1 As String = ""
                            Dim nouveauLienLSG2 As String = contenuDeMot
                            nouveauLienLSG2 = Replace(nouveauLienLSG2, ",", "")
                            nouveauLienLSG2 = Replace(nouveauLienLSG2, ";", "")
                            nouveauLienLSG2 = Trim(nouveauLienLSG2)
                            ' A "LSG_" prefix is taken out of the reference used for the href and
                            ' the link text.
                            nouveauLienLSG2 = Replace(nouveauLienLSG2, "LSG_", "")

                            ' For a match " Gen 1:26,", the link is "<a href = '#*LSG_Gen
                            ' 1:26'>Gen 1:26</a>" and the comma stays outside it. If removing
                            ' commas or semicolons changes text inside the reference, the cleaned
                            ' form is not found in the match and the match is kept unchanged.
                            nouveauLienLSG1 = "<a href = '#*LSG_" & Trim(nouveauLienLSG2 & "'>" & Trim(nouveauLienLSG2 & "</a>"))

                            ' The cleaned reference, without commas or semicolons, is linked inside
                            ' each match, in a single pass below.
                            If InStr(ligne, nouveauLienLSG1) = 0 Then liens(contenuDeMot) = Replace(contenuDeMot, Trim(nouveauLienLSG2), nouveauLienLSG1)
                        End If
                    Next
                End With
                ' Single-pass replacement as in Scripturize_Deux; a match with no dictionary
                ' entry, because its link was already in ligne, is kept as it is.
                ligne = scanVerseListe.Replace(ligne, Function(m As Match) If(liens.ContainsKey(m.Value), liens(m.Value), m.Value))
            End If
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Scripturize : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ligne = ligne
    End Sub

End Class
