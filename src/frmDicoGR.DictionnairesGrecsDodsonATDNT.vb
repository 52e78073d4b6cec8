' Looks up Greek words, and Latin words in one method, in several dictionary text files and shows
' the result as HTML in the form's ctlWeb browser. Most handlers trim the word and then do one of
' two things: resolve it to a Strong number with Strong_Depuis_BetaCode_BaseNT and fetch that
' number's definition through a per-dictionary helper, or scan a semicolon-delimited file line by
' line. Either way they wrap the text in a Gentium font tag, write it to the temporary HTML file
' located by EmplacementDuFichier, and navigate ctlWeb to it. That temporary file is shared, so
' each display overwrites the previous one. Option Compare Text makes the = and <> tests and
' Select Case here case-insensitive, but String.Contains stays case-sensitive.
Option Compare Text

Imports System.IO

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Greek to French via Dodson: the word must first resolve to a Strong number, because the
    ''' definition helper is keyed by that number, not by the word.
    ''' </summary>
    Private Sub DicoGR_Dodson(ByVal mot As String)
        ' Grec --> Français

        Dim strStrong As String = ""
        Dim Definition As String = ""
        Dim strMot As String = ""
        Dim srtFichier As String = ""

        Call EmplacementDuFichier(Enumerations.FichiersDictionnairesHTML.Dodson, srtFichier)

        mot = Trim(mot)
        Dim strBase As String = ""
        Call Strong_Depuis_BetaCode_BaseNT(mot, strStrong, strBase)

        ' An empty Strong number means the NT base has no entry for this word, so a message is
        ' shown and nothing is written to the temporary file.
        If strStrong = "" Then
            MessageBox.Show("Mot inconnu !", "Strong = " & strStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Définition :
        Call Definition_Dodson_DepuisStrong(strStrong, "", "", "", Definition)

        ' The definition is written as received, with only the font tag in front.
        Dim html As String = "<font face = 'Gentium'>" & Definition

        Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
        Call EnregistreCeDocument(html, srtFichier)
        ctlWeb.Navigate(srtFichier)

        lstMots.Text = strMot

    End Sub

    ''' <summary>
    ''' Liddell &amp; Scott search in two passes over the same file. An exact match on the whole
    ''' field ";mot;" is tried first and stops at the first hit. Only if that fails does a substring
    ''' search collect every line containing the word, with a count in the header.
    ''' </summary>
    Private Sub DicoGR_LSJ_SE(ByVal mot As String)
        ' Liddell & Scott (GR), Suivant Entry

        Dim strStrong As String = ""
        Dim Definition As String = ""
        Dim strMot As String = ""
        Dim srtFichier As String = ""

        Dim strDefinitionComplete As String = ""

        Dim strBuffer As String = ""
        Dim strDico As String = ""
        Dim bTousLesMots As Boolean = False

        mot = Trim(mot)

        ' An empty word is refused here, since Contains("") would match every line of the file.
        If mot = "" Then
            MessageBox.Show("Mot inconnu !", "Strong = " & strStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Définition :
        Dim strFichier As String = ""

        ' D'abord, on vérifie si le mot existe sans accent :
        Call EmplacementDuFichier(Enumerations.FichiersDictionnairesHTML.LiddellScottHT, strFichier)
        Dim Fichier As New StreamReader(strFichier)
        Do While Fichier.Peek <> -1
            strBuffer = Fichier.ReadLine()
            ' The semicolons on both sides make this an exact field match, so "logos" does not
            ' match inside "prologos".
            If strBuffer.Contains(";" & mot & ";") = True Then
                ' Le mot a été trouvé, on cherche donc sa définition
                bTousLesMots = True
                ' The headword is the text before the first semicolon. For a line "A;B;C" it is
                ' "A", which is then converted from beta code to Unicode Greek.
                strMot = Mid(strBuffer, 1, InStr(strBuffer, ";", CompareMethod.Text) - 1)
                Call BetaVersUnicodeGrec(strMot, strMot)

                ' Each of these two Mid calls drops the text up to and including the next
                ' semicolon, so "A;B;C" becomes "B;C" and then "C", the definition. A matched line
                ' therefore needs at least the semicolon found at 73, or Mid gets a length of -1
                ' and throws.
                strBuffer = Mid(strBuffer, InStr(strBuffer, ";", CompareMethod.Text) + 1, strBuffer.Length)
                strBuffer = Mid(strBuffer, InStr(strBuffer, ";", CompareMethod.Text) + 1, strBuffer.Length)

                strDico = strBuffer
                strDefinitionComplete = "&#8226; <b>" & strMot & "</b>&nbsp;&nbsp;&nbsp;" _
                    & strDico & "<br>"
                strBuffer = Replace(strBuffer, "'", "`")
                Definition = Definition & vbNewLine & "<br>" & strDefinitionComplete
                Exit Do
            End If
        Loop
        If Definition <> "" Then
            ' Le mot a été trouvé
            bTousLesMots = True
            ' Each entry was added as vbNewLine plus "<br>", which is 2 + 4 = 6 characters, so
            ' starting at character 7 strips that leading break from the first entry.
            Definition = "<font face = 'Gentium'>" _
                & Mid(Definition, 7, Definition.Length)
            Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
            Call EnregistreCeDocument(Definition, srtFichier)

            ctlWeb.Navigate(srtFichier)

            lstMots.Text = strMot
        End If
        Fichier.Close()

        ' Ensuite, comme le mot n'a pas été trouvé précédemment,
        ' on fait une recherche partielle :
        If bTousLesMots = False Then
            Call EmplacementDuFichier(Enumerations.FichiersDictionnairesHTML.LiddellScottHT, srtFichier)
            Fichier = New System.IO.StreamReader(srtFichier)
            Dim i As Integer = 0
            Do While Fichier.Peek <> -1
                strBuffer = Fichier.ReadLine()
                ' This substring test matches the word anywhere on the line, including inside
                ' another headword or the definition text, so one query can return many entries.
                If strBuffer.Contains(mot) = True Then
                    ' Le mot a été trouvé, on cherche donc sa définition
                    bTousLesMots = True
                    strMot = Mid(strBuffer, 1, InStr(strBuffer, ";", CompareMethod.Text) - 1)

                    Call BetaVersUnicodeGrec(strMot, strMot)

                    strBuffer = Mid(strBuffer, InStr(strBuffer, ";", CompareMethod.Text) + 1, strBuffer.Length)
                    strBuffer = Mid(strBuffer, InStr(strBuffer, ";", CompareMethod.Text) + 1, strBuffer.Length)

                    strDico = strBuffer
                    strDefinitionComplete = "&#8226; <b>" & strMot & "</b>&nbsp;&nbsp;&nbsp;" _
                        & strDico & "<br>"
                    strBuffer = Replace(strBuffer, "'", "`")
                    Definition = Definition & vbNewLine & "<br>" & strDefinitionComplete
                    ' i counts the matched lines for the "N résultats" header. When it stays at
                    ' zero, a gray "Pas de résultat." page is written instead of leaving the
                    ' previous page on screen.
                    i = i + 1
                End If
            Loop
            Fichier.Close()
            If i > 0 Then
                Definition = "<font face = 'Gentium'>" _
                    & "<font color = 'gray'>" & CStr(i).ToString _
                    & " résultats : <font color = 'black'><br>" _
                    & Mid(Definition, 7, Definition.Length)
            Else
                Definition = "<font face = 'Gentium'>" _
                    & "<font color = 'gray'>Pas de résultat."
            End If
            Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
            Call EnregistreCeDocument(Definition, srtFichier)

            ctlWeb.Navigate(srtFichier)
            bTousLesMots = False
        End If

    End Sub

    ''' <summary>
    ''' Looks the word up in the MLSJENSMF file to get its headword and passes that headword to
    ''' Definition_MLS. When there is no exact match, control goes to the suggestion list instead.
    ''' </summary>
    Private Sub DicoGR_MLSJ(ByVal mot As String)

        Dim strStrong As String = ""
        Dim Definition As String = ""
        Dim Traduction As String = ""
        Dim strMot As String = ""
        Dim srtFichier As String = ""


        mot = Trim(mot)

        If mot = "" Then
            MessageBox.Show("Mot inconnu !", "Strong = " & strStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Traduction :
        Dim strBuffer As String = ""


        Call EmplacementDuFichier(Enumerations.FichiersDictionnairesHTML.MLSJENSMF, srtFichier)
        Dim Fichier As New StreamReader(srtFichier)
        Do While Fichier.Peek <> -1
            strBuffer = Fichier.ReadLine()
            ' A match is the word between two semicolons, or the word after a semicolon and before
            ' a space, so a field that holds several space-separated forms matches on its first
            ' form.
            If strBuffer.Contains(";" & mot & ";") = True Or strBuffer.Contains(";" & mot & " ") = True Then
                strMot = strBuffer
                ' Lines start with a separator. Dropping the first character and cutting at the
                ' next semicolon turns ";abc;..." into "abc".
                strMot = Mid(strMot, 2, strMot.Length)
                strMot = Mid(strMot, 1, InStr(strMot, ";", CompareMethod.Text) - 1)
                Exit Do
            End If
        Loop
        Fichier.Close()

        If strMot = "" Then ' si on ne trouve pas de correspondance exacte :
            Call DicoGR_Suggestion_MLS(mot)
            Exit Sub
        End If

        ' Définition :
        Call Definition_MLS(strMot, Definition)

        ' The "<b>" added at 189 opens bold on the headword, and each line break closes it, so
        ' only the first line is shown bold.
        Definition = Replace(Definition, "<br>", "</b><br>")
        Dim html As String = ""
        html = "<font face = 'Gentium'>" _
            & "<b>" & Definition

        Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
        Call EnregistreCeDocument(html, srtFichier)
        ctlWeb.Navigate(srtFichier)

    End Sub

    ''' <summary>
    ''' Returns the MLS definition through mls, with doubled breaks removed. mls is left untouched
    ''' when the word is empty or not found, so callers should check it against the value they
    ''' passed in.
    ''' </summary>
    Public Overloads Sub Definition_MLS_New(ByVal mot As String,
                                         ByRef mls As String)

        Dim Traduction As String = ""
        Dim strMot As String = ""
        Dim srtFichier As String = ""
        Dim definition As String = ""

        Dim bTrouve As Boolean = False

        mot = Trim(mot)

        If mot = "" Then
            Exit Sub
        End If

        GrecUni_BetaSansAccents(mot)
        ' Traduction :
        Dim strBuffer As String = ""
        ' This searches MLSJENSEFM, a different file from the MLSJENSMF file used by DicoGR_MLSJ
        ' and the suggestion list, with the same matching and headword extraction.
        Call EmplacementDuFichier(Enumerations.FichiersDictionnairesHTML.MLSJENSEFM, srtFichier)
        Dim Fichier As New StreamReader(srtFichier)
        Do While Fichier.Peek <> -1
            strBuffer = Fichier.ReadLine()
            If strBuffer.Contains(";" & mot & ";") = True Or strBuffer.Contains(";" & mot & " ") = True Then
                strMot = strBuffer
                strMot = Mid(strMot, 2, strMot.Length)
                strMot = Mid(strMot, 1, InStr(strMot, ";", CompareMethod.Text) - 1)
                bTrouve = True
                Exit Do
            End If
        Loop
        Fichier.Close()


        If bTrouve = False Then
            Exit Sub
        End If

        ' Définition :
        Call Definition_MLS(strMot, definition)

        ' Consecutive "<br><br>" pairs are removed before the text is handed back.
        definition = Replace(definition, "<br><br>", "")
        mls = definition

    End Sub

    ''' <summary>
    ''' Lists every MLS line containing the word as a clickable headword. Each link's target is
    ''' "#*MLS_" followed by the headword, and the page uses black links that turn red on hover.
    ''' </summary>
    Private Sub DicoGR_Suggestion_MLS(ByVal mot As String)
        Dim srtFichier As String = ""
        Dim strTexte As String = ""
        Dim strLien As String = ""

        Call EmplacementDuFichier(Enumerations.FichiersDictionnairesHTML.MLSJENSMF, srtFichier)

        Dim strBuffer As String = ""
        Dim strMot As String = ""
        Dim strDefinitionComplete As String = ""
        Dim strDico As String = ""
        Dim html As String = ""

        Dim Fichier As New StreamReader(srtFichier)
        Dim i As Integer = 0

        Do While Fichier.Peek <> -1
            strBuffer = Fichier.ReadLine()

            ' The test is a case-sensitive substring search on the whole line, so hits can come
            ' from a definition as well as from a headword.
            If strBuffer.Contains(mot) = True Then ' Le mot a été trouvé dans la définition
                ' Le mot a été trouvé, on cherche donc sa définition
                strMot = strBuffer
                strMot = Mid(strMot, 2, strMot.Length)
                strMot = Mid(strMot, 1, InStr(strMot, ";", CompareMethod.Text) - 1)

                strLien = "&#8226; <a href = '#*MLS_" & strMot & "'>" & strMot & "</a>"

                strDefinitionComplete = vbNewLine & "<br>" & strLien
                html = html & strDefinitionComplete
                i = i + 1
            End If
        Loop
        Fichier.Close()

        Dim css As String = ""
        css = "<style>" _
            & "A:link {text-decoration:none; color:black } " _
            & "A:visited {text-decoration:none; color:black } " _
            & "A:hover {text-decoration:none; color:red }" _
            & "</style>" _
            & "<font face = 'Gentium'>"

        If i > 0 Then
            If html <> "" Then
                ' This strips the leading vbNewLine and "<br>" of the first link (6 characters),
                ' as in DicoGR_LSJ_SE.
                html = Mid(html, 7, html.Length)
            End If
            html = "<font color = 'gray'>" & CStr(i).ToString & " résultats" _
                & "<font color = 'black'><br>" _
                & html
        Else
            html = "<font color = 'gray'>Pas de résultat."
        End If

        Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
        Call EnregistreCeDocument(css & html, srtFichier)
        ctlWeb.Navigate(srtFichier)

    End Sub
    ''' <summary>
    ''' Like DicoGR_Suggestion_MLS, but the whole matching line is used as both link text and link
    ''' target. The HTML list goes back through suggest only when there is at least one hit;
    ''' otherwise suggest is unchanged while the "Pas de résultat." page is still displayed.
    ''' </summary>
    Private Sub DicoGR_Suggestion_Jeanneau(ByVal mot As String, ByRef suggest As String)
        Dim srtFichier As String = ""
        Dim strTexte As String = ""
        Dim strLien As String = ""

        Call EmplacementDuFichier(813, srtFichier)

        Dim strBuffer As String = ""
        Dim strMot As String = ""
        Dim strDefinitionComplete As String = ""
        Dim strDico As String = ""
        Dim html As String = ""

        Dim Fichier As New StreamReader(srtFichier)
        Dim i As Integer = 0

        Do While Fichier.Peek <> -1
            strBuffer = Fichier.ReadLine()

            If strBuffer.Contains(mot) = True Then ' Le mot a été trouvé dans la définition
                ' Le mot a été trouvé, on cherche donc sa définition
                strMot = strBuffer
                strLien = "&#8226; <a href = '#*MLS_" & strMot & "'>" & strMot & "</a>"

                strDefinitionComplete = vbNewLine & "<br>" & strLien
                html = html & strDefinitionComplete
                i = i + 1
            End If
        Loop
        Fichier.Close()

        Dim css As String = ""
        css = "<style>" _
            & "A:link {text-decoration:none; color:black } " _
            & "A:visited {text-decoration:none; color:black } " _
            & "A:hover {text-decoration:none; color:red }" _
            & "</style>" _
            & "<font face = 'Gentium'>"

        If i > 0 Then
            If html <> "" Then
                html = Mid(html, 7, html.Length)
            End If
            html = "<font color = 'gray'>" & CStr(i).ToString & " résultats" _
                & "<font color = 'black'><br>" _
                & html
            suggest = html
        Else
            html = "<font color = 'gray'>Pas de résultat."
        End If

        Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
        Call EnregistreCeDocument(css & html, srtFichier)
        ctlWeb.Navigate(srtFichier)

    End Sub

    ''' <summary>
    ''' VGT lookup by Strong number. Unlike the other Strong-based handlers, it shows no message
    ''' when the word is unknown or has no definition; the browser simply keeps its current page.
    ''' </summary>
    Private Sub DicoGR_VGT(ByVal mot As String)

        Dim strStrong As String = ""
        Dim Definition As String = ""
        Dim srtFichier As String = ""

        mot = Trim(mot)
        Dim strBase As String = ""
        Call Strong_Depuis_BetaCode_BaseNT(mot, strStrong, strBase)

        Call Definition_VGT(strStrong, Definition)
        If strStrong <> "" And Definition <> "" Then
            ' The first two characters of the definition are dropped before the markup is
            ' adjusted.
            Definition = Mid(Definition, 3, Definition.Length)
            Definition = Replace(Definition, "<br>", "</b><br>")
            Definition = Replace(Definition, "<font color = 'black'><br>", "<font color = 'black'>")

            Dim html As String = "<font face = 'Gentium'>" & "<b>" & Definition

            Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
            Call EnregistreCeDocument(html, srtFichier)
            ctlWeb.Navigate(srtFichier)

        End If

    End Sub

    ''' <summary>
    ''' Thayer lookup. A Strong number of "" or "-" counts as unknown, and the suggestion routine is
    ''' tried before any message is shown.
    ''' </summary>
    Private Sub DicoGR_Thayer(ByVal mot As String)

        Dim strStrong As String = ""
        Dim Definition As String = ""
        Dim strMot As String = ""
        Dim srtFichier As String = ""
        Dim strSruggest As String = ""

        mot = Trim(mot)
        Dim strBase As String = ""
        Call Strong_Depuis_BetaCode_BaseNT(mot, strStrong, strBase)

        If strStrong = "" Or strStrong = "-" Then
            ' En attendant de lui créer un code HTML,
            ' on lui trouvera des suggestions selon son équivalance la plus proche : 
            Call Remplir_Suggestion_DicoGR(mot, strSruggest)
            ' The message appears only when Remplir_Suggestion_DicoGR returns nothing; otherwise
            ' the suggestions are left to stand on their own.
            If strSruggest = "" Then
                MessageBox.Show("Mot inconnu.", "Strong = " & strStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        ' Définition :
        Call Thayer(strStrong, strMot, Definition)

        If strStrong <> "" And Definition <> "" Then
            Definition = Replace(Definition, "<br>", "</b><br>")
            Definition = Replace(Definition, "<font color = 'black'><br>", "<font color = 'black'>")
            Definition = Replace(Definition, "<br>", "</b><br>")
            ' A comma also closes the opening bold, so a headword followed by ", ..." has only the
            ' headword in bold.
            Definition = Replace(Definition, ",", "</b>,")

            Dim html As String = "<font face = 'Gentium'>" & "<b>" & Definition
            Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
            Call EnregistreCeDocument(html, srtFichier)
            ctlWeb.Navigate(srtFichier)
        End If

    End Sub

    ''' <summary>
    ''' Mounce lookup through Definition_MCDNT, with the same unknown-word handling and bold markup
    ''' as DicoGR_Thayer.
    ''' </summary>
    Private Sub DicoGR_Mounce(ByVal mot As String)

        Dim strStrong As String = ""
        Dim Definition As String = ""
        Dim strMot As String = ""
        Dim srtFichier As String = ""
        Dim strSruggest As String = ""

        mot = Trim(mot)
        Dim strBase As String = ""
        Call Strong_Depuis_BetaCode_BaseNT(mot, strStrong, strBase)

        If strStrong = "" Or strStrong = "-" Then
            ' En attendant de lui créer un code HTML,
            ' on lui trouvera des suggestions selon son équivalance la plus proche : 
            Call Remplir_Suggestion_DicoGR(mot, strSruggest)
            If strSruggest = "" Then
                MessageBox.Show("Mot inconnu.", "Strong = " & strStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Exit Sub
        End If

        ' Définition :
        Call Definition_MCDNT(strStrong, Definition)

        If strStrong <> "" And Definition <> "" Then
            Definition = Replace(Definition, "<br>", "</b><br>")
            Definition = Replace(Definition, "<font color = 'black'><br>", "<font color = 'black'>")
            Definition = Replace(Definition, "<br>", "</b><br>")
            Definition = Replace(Definition, ",", "</b>,")

            Dim html As String = "<font face = 'Gentium'>" & "<b>" & Definition

            Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)
            Call EnregistreCeDocument(html, srtFichier)
            ctlWeb.Navigate(srtFichier)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds lstMots from the VGT file. For each line containing a semicolon it adds the second
    ''' field, so "a;b;c" adds "b".
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_VGT()
        Dim strFichier As String = ""
        Call EmplacementDuFichier(Enumerations.FichiersDictionnairesHTML.VGTJENS, strFichier)

        Dim strBuffer As String = ""
        Dim Fichier As New StreamReader(strFichier)
        lstMots.Items.Clear()
        Try
            Do While Fichier.Peek <> -1
                strBuffer = Fichier.ReadLine()
                If InStr(strBuffer, ";", CompareMethod.Text) <> 0 Then
                    strBuffer = Mid(strBuffer, (InStr(strBuffer, ";", CompareMethod.Text) + 1), strBuffer.Length)
                    ' If the second field has no closing semicolon, Mid gets a length of -1 and
                    ' throws. The empty Catch then ends the fill quietly, keeping the items
                    ' already added.
                    strBuffer = Mid(strBuffer, 1, InStr(strBuffer, ";", CompareMethod.Text) - 1)
                    lstMots.Items.Add(strBuffer)
                End If
            Loop
        Catch ex As Exception
        End Try
        Fichier.Close()
    End Sub

    ''' <summary>
    ''' TDNT lookup through Definition_TDNT, following the same pattern as DicoGR_Thayer and
    ''' DicoGR_Mounce.
    ''' </summary>
    Private Sub DicoGR_TDNT(ByVal mot As String)

        Dim strStrong As String = ""
        Dim Definition As String = ""
        Dim strMot As String = ""
        Dim srtFichier As String = ""
        Dim strSruggest As String = ""

        mot = Trim(mot)
        Dim strBase As String = ""
        Call Strong_Depuis_BetaCode_BaseNT(mot, strStrong, strBase)

        If strStrong = "" Or strStrong = "-" Then
            ' En attendant de lui créer un code HTML,
            ' on lui trouvera des suggestions selon son équivalance la plus proche : 
            Call Remplir_Suggestion_DicoGR(mot, strSruggest)
            If strSruggest = "" Then
                MessageBox.Show("Mot inconnu.", "Strong = " & strStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        ' Définition :
        Call Definition_TDNT(strStrong, Definition)

        If strStrong <> "" And Definition <> "" Then
            Definition = Replace(Definition, "<br>", "</b><br>")
            Definition = Replace(Definition, "<font color = 'black'><br>", "<font color = 'black'>")
            Definition = Replace(Definition, "<br>", "</b><br>")
            Definition = Replace(Definition, ",", "</b>,")

            Dim html As String = "<font face = 'Gentium'>" & "<b>" & Definition

            Call EmplacementDuFichier(Enumerations.CodeHTM.TEXTEHTML_TEMP, srtFichier)

            Call EnregistreCeDocument(html, srtFichier)
            ctlWeb.Navigate(srtFichier)
            lstMots.Text = strMot
        End If

    End Sub

    ''' <summary>
    ''' Wraps each occurrence of a text, or of every digit when the first argument is "chiffres", in
    ''' a font tag of the given colour, followed by a reset to black. French colour names are mapped
    ''' to HTML names; any other value is passed through unchanged as the colour.
    ''' </summary>
    Public Sub ColoriserChiffres(ByVal caractere_ou_expressiondediee As String, ByVal couleur As String, ByRef html As String)
        ' Principalement utilisé pour le Léxique de la Septante et de la Vulgate.
        ' Utiliser les chiffres :
        ' "noir", "rouge", "bleu", "jaune", "vert", "gris"

        Select Case couleur
            ' Under Option Compare Text these cases ignore case, so "Rouge" also maps to "red".
            Case "noir"
                couleur = "black"
            Case "rouge"
                couleur = "red"
            Case "bleu"
                couleur = "blue"
            Case "jaune"
                couleur = "yellow"
            Case "vert"
                couleur = "green"
            Case "gris"
                couleur = "gray"
        End Select


        If caractere_ou_expressiondediee = "chiffres" Then
            ' Digits are replaced one after another in the same string, so the colour value must
            ' contain no digits. A value such as "#112233" would have its own digits wrapped again
            ' by the later replacements.
            html = Replace(html, "1", "<font color = '" & couleur & "'>1<font color = 'black'>")
            html = Replace(html, "2", "<font color = '" & couleur & "'>2<font color = 'black'>")
            html = Replace(html, "3", "<font color = '" & couleur & "'>3<font color = 'black'>")
            html = Replace(html, "4", "<font color = '" & couleur & "'>4<font color = 'black'>")
            html = Replace(html, "5", "<font color = '" & couleur & "'>5<font color = 'black'>")
            html = Replace(html, "6", "<font color = '" & couleur & "'>6<font color = 'black'>")
            html = Replace(html, "7", "<font color = '" & couleur & "'>7<font color = 'black'>")
            html = Replace(html, "8", "<font color = '" & couleur & "'>8<font color = 'black'>")
            html = Replace(html, "9", "<font color = '" & couleur & "'>9<font color = 'black'>")
            html = Replace(html, "0", "<font color = '" & couleur & "'>0<font color = 'black'>")
        Else
            ' Each occurrence is wrapped in turn; the colour returns to black after it, not to
            ' whatever colour was in effect before.
            html = Replace(html, caractere_ou_expressiondediee, "<font color = '" & couleur & "'>" & caractere_ou_expressiondediee & "<font color = 'black'>")
        End If

    End Sub

    Private Sub txtMot_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtMot.KeyDown
        ' Pressing Enter appends a space to the word box.
        If e.KeyCode = Keys.Enter Then
            txtMot.Text = txtMot.Text & " "
        End If
    End Sub


    ''' <summary>
    ''' Finds the first Lewis &amp; Short line containing the word in double quotes, compared in
    ''' lower case, and gathers it with the following lines up to the next line containing
    ''' "entryFree". It then turns the entry's XML tags into coloured, bolded HTML. Results go to
    ''' def by reference.
    ''' </summary>
    Public Sub Definition_LewisShort(ByVal mot As String, _
                                     ByRef def As String)

        Dim strFichier As String = ""
        Dim strLigneTemp As String = ""
        ' Quoting the word limits matches to the quoted attribute value, so "amo" does not match
        ' inside "amor".
        Dim sMot As String = """" & mot & """"

        Call EmplacementDuFichier(Enumerations.FichiersDictionnairesHTML.LewisShort, strFichier)

        Dim strLignes() As String
        strLignes = File.ReadAllLines(strFichier)

        Try
            For i As Integer = LBound(strLignes) To UBound(strLignes)
                strLigneTemp = strLignes(i)

                If strLigneTemp.ToLower.Contains(sMot.ToLower) Then
                    def = strLigneTemp

                    Do
                        i += 1
                        ' Reading past the last line throws. The empty Catch sends control to the
                        ' formatting below with the lines gathered so far, so the last entry in
                        ' the file is still shown.
                        strLigneTemp = strLignes(i)
                        ' The next entry starts at the next "entryFree" line, so that line ends
                        ' the current definition and is not included.
                        If InStr(strLigneTemp, "entryFree") Then
                            GoTo FinDeCetteRoutine
                        Else
                            def = def & vbNewLine & strLigneTemp
                        End If
                    Loop
                End If

            Next
        Catch ex As Exception
        End Try
FinDeCetteRoutine:
        ' When no line matches, def keeps whatever the caller passed in, and the tag replacements
        ' below still run on it.
        def = def
        ' The headword tag opens bold. Each later marked-up element closes it first and switches
        ' colour, then its closing tag resets to black.
        def = Replace(def, "<entryFree ", "<b><entryFree ")
        def = Replace(def, "<sense>", "</b><sense>")
        def = Replace(def, "<pos>", "</b><font color = 'red'><pos>")
        def = Replace(def, "</pos>", "</b><font color = 'black'></pos>")
        def = Replace(def, "<author>", "</b><font color = 'brown'><author>")
        def = Replace(def, "</author>", "</b><font color = 'black'></author>")
        def = Replace(def, "<cit>", "</b><font color = 'green'><cit>")
        def = Replace(def, "</cit>", "</b><font color = 'black'></cit>")
        def = Replace(def, "<quote", "</b><font color = 'green'><quote")
        def = Replace(def, "</quote>", "</b><font color = 'black'></quote>")
        def = Replace(def, "<mood>", "</b><font color = 'red'><mood>")
        def = Replace(def, "</mood>", "</b><font color = 'black'></mood>")
        def = Replace(def, "<bibl", "</b><font color = 'brown'><bibl")
        def = Replace(def, "</bibl>", "</b><font color = 'black'></bibl>")
        def = Replace(def, "<gen>", "</b><font color = 'red'><gen>")
        def = Replace(def, "</gen>", "</b><font color = 'black'></gen>")
        def = Replace(def, "<etym>", "</b><font color = 'green'><etym>")
        def = Replace(def, "</etym>", "</b><font color = 'black'></etym>")
        ' An opening parenthesis also closes bold, so a bold run stops before any bracketed text.
        def = Replace(def, "(", "</b>(")
        ' A sigma directly before a tag is at the end of a word, so it is changed to the final
        ' form ς.
        def = Replace(def, "σ<", "ς<")

    End Sub

End Class
