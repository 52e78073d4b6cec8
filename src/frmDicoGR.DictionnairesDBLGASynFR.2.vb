' Looks up a word in several dictionaries and shows the entry as HTML in the ctlWeb browser
' control. Each method first resolves the word, either through a Strong/BetaCode lookup or by
' scanning a word-list file. When the word is not found, it falls back to a suggestion routine and
' stops. Otherwise it colours the entry text with font tags and saves it to the file given by
' location 3. It then navigates ctlWeb to that file and usually writes the matched word into
' lstMots. Every method overwrites the same display file. Option Compare Text makes = and <>
' string comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

#Region "Dictionnaires : GREC"

    ''' <summary>
    ''' Gets the BetaCode for the word, then fetches the DBLG definition for that code and shows it
    ''' with coloured brackets and digits.
    ''' </summary>
    Private Sub DicoGR_DBLG(ByVal mot As String)
        Dim leFichier As String = ""
        Dim definition As String = "" 'Définition recherchée
        Dim best As Boolean = False
        Dim mot_trouve As String = ""
        Dim suggestion As String = ""
        Dim BetaCodeBR As String = ""
        ' BetaCodeBR and definition are used as outputs of this call. Only BetaCodeBR decides the
        ' path below, because the DBLG branch replaces definition.
        fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(mot, BetaCodeBR, definition) 'Recherche avec BetacodeBR

        ' A code of "-" is treated like no code at all, so only a real code leads to a definition.
        If BetaCodeBR <> "" And BetaCodeBR <> "-" Then best = True Else best = False
        '--------
        If best = False Then
            ' Without a code, the suggestion routine gets the word. An empty suggestion means the
            ' word is unknown and nothing is displayed. A non-empty one also ends the method here,
            ' with no page shown.
            Remplir_Suggestion_DicoGR(mot, suggestion)
            If suggestion = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            fctEncyclopedies.Definition_DBLG(BetaCodeBR, definition)
            ' mot_trouve is still empty at this point, so the Greek form is looked up whenever a
            ' code exists. That form is what lstMots shows.
            If mot_trouve = "" And BetaCodeBR <> "" Then
                Call fctAnalyseMorphologique.MotUniGrec_Depuis_Strong(BetaCodeBR, mot_trouve)
            End If
            Dim texte As String = definition
            ' Digits are coloured before the bracket replacements, so their markup is in place
            ' before any bracket tags are added.
            ColoriserChiffres("chiffres", "vert", texte)
            ' Font tags are never closed. Each colour lasts until the next tag. For example,
            ' "(voir 3)" becomes "(<font color = 'blue'>voir 3<font color = 'black'>)", so only
            ' the inside of the brackets is blue.
            texte = Replace(texte, "(", "(<font color = 'blue'>")
            texte = Replace(texte, ")", "<font color = 'black'>)")
            texte = Replace(texte, "[", "[<font color = 'gray'>")
            texte = Replace(texte, "]", "<font color = 'black'>]")

            ' Location 3 is the HTML page shared by all lookups in this region, so each display
            ' replaces the previous one.
            fctNavigationGenerale.EmplacementDuFichier(3, leFichier) 'Affichage dans le Web-Browser
            texte = "<font face = 'Gentium' size = '3'>" & texte
            fctNavigationGenerale.EnregistreCeDocument(texte, leFichier)
            ctlWeb.Navigate(leFichier)

            lstMots.Text = mot_trouve
        End If
    End Sub

    ''' <summary>
    ''' Builds the Louw-Nida definition from the semantic-domain data of the word's code, then trims
    ''' and reformats its line breaks before display.
    ''' </summary>
    Private Sub DicoGR_LN(ByVal mot As String)
        'Dictionnaire Louw-Nida
        Dim leFichier As String = ""
        Dim definition As String = "" 'Définition recherchée
        Dim best As Boolean = False
        Dim mot_trouve As String = ""
        Dim suggestion As String = ""
        Dim BetaCodeBR As String = ""
        fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(mot, BetaCodeBR, definition) 'Recherche avec BetacodeBR

        If BetaCodeBR <> "" And BetaCodeBR <> "-" Then best = True Else best = False
        '====================================================================================
        'Anciens domaines sémantiques --------------------------------------------------------
        Dim vide0 As String = ""
        Dim vide1 As String() = Nothing
        Dim vide2 As String() = Nothing
        Dim vieux_domaines As String = ""
        ' These domain lookups run before the best test, so they also run when BetaCodeBR is empty
        ' or "-".
        fctAnalyseMorphologique.LN_Domaines_Depuis_StrongNT(BetaCodeBR, vide0, vieux_domaines, vide1, vide2)

        'Définition--------------------------------------------------------------------------
        Dim new_definition As String = ""
        Dim vide3 As String = ""
        Dim vide4 As String() = Nothing
        Dim new_domaines As String = ""
        Dim vide5 As String() = Nothing
        ' The fourth output array of this call is what Definition_LouwNida turns into the HTML
        ' definition text.
        fctAnalyseMorphologique.LN_Domaines_Depuis_StrongNT(BetaCodeBR, vide3, new_domaines, vide4, vide5)
        frmReferences.Definition_LouwNida(vide4, new_definition)
        If best = False Then
            Remplir_Suggestion_DicoGR(mot, suggestion)
            If suggestion = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            If mot_trouve = "" And BetaCodeBR <> "" Then
                Call fctAnalyseMorphologique.MotUniGrec_Depuis_Strong(BetaCodeBR, mot_trouve)
            End If
            Dim texte As String = new_definition
            ' A black double break collapses to a single break. The next replacement then doubles
            ' the break before each blue span, so a blank line separates only the blue-headed
            ' parts.
            texte = Replace(texte, "<font color = 'black'><br><br>", "<br>")
            texte = Replace(texte, "<br><font color = 'blue'>", "<br><br><font color = 'blue'>")
            ' Mid from position 5 drops the first four characters. The header line below applies
            ' Mid again, so eight leading characters are removed in total. For example, a text
            ' beginning "<br><br>" would lose both breaks.
            texte = Mid(texte, 5, texte.Length)
            fctNavigationGenerale.EmplacementDuFichier(3, leFichier) 'Affichage dans le Web-Browser
            texte = "<font face = 'Gentium' size = '3'>" & Mid(texte, 5, texte.Length)
            fctNavigationGenerale.EnregistreCeDocument(texte, leFichier)
            ctlWeb.Navigate(leFichier)

            lstMots.Text = mot_trouve
        End If
    End Sub

    ''' <summary>
    ''' Shows the Trench synonym entry for the word's code, with its first line in bold brown.
    ''' </summary>
    Private Sub DicoGR_Trench(ByVal mot As String)
        'Synonymes du dictionnaire Trench
        Dim leFichier As String = ""
        Dim definition As String = "" 'Définition recherchée
        Dim best As Boolean = False
        Dim mot_trouve As String = ""
        Dim suggestion As String = ""
        Dim BetaCodeBR As String = ""
        fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(mot, BetaCodeBR, definition) 'Recherche avec BetacodeBR

        If BetaCodeBR <> "" And BetaCodeBR <> "-" Then best = True Else best = False
        '=========================================================================================
        '[1] Dictionnaire Trench.
        '-----------------------------------------------------------------------------------------
        If best = False Then
            ' Uses the Trench-specific suggestion routine. An empty suggestion means the word is
            ' unknown.
            Remplir_Suggestion_DicoGR_Trench(mot, suggestion)
            If suggestion = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            fctEncyclopedies.Trench_SNT(BetaCodeBR, definition)
            If mot_trouve = "" And BetaCodeBR <> "" Then
                Call fctAnalyseMorphologique.MotUniGrec_Depuis_Strong(BetaCodeBR, mot_trouve)
            End If
            Dim texte As String = definition
            ' The text opens in bold brown. Each "<br>" then closes the bold and switches to
            ' black. In effect, only the text before the first break stands out as a heading.
            texte = "<font color = 'brown'><b>" & texte
            texte = Replace(texte, "<br>", "</b><font color = 'black'><br>")
            fctNavigationGenerale.EmplacementDuFichier(3, leFichier) 'Affichage dans le Web-Browser
            texte = "<font face = 'Gentium' size = '3'>" & texte
            fctNavigationGenerale.EnregistreCeDocument(texte, leFichier)
            ctlWeb.Navigate(leFichier)

            lstMots.Text = mot_trouve
        End If
    End Sub

    ''' <summary>
    ''' Looks the word up through two files. The list at location 800 gives the Greek headword. The
    ''' file at 801 holds the entry line whose start matches that headword.
    ''' </summary>
    Private Sub DicoGR_GWK(ByVal mot As String)
        Dim fichier As String = ""
        Dim ligneCourante As String = ""
        Dim bestResultLine As String = ""   'Meilleur résultat du fichier sans Suggestion
        Dim objReader As StreamReader = Nothing
        Dim best As Boolean = False
        Dim bestMotGR As String = ""
        Dim mot_trouve As String = ""

        'Tri par contient mot 
        Try
            ' Any failure while reading, such as a missing file, is swallowed and treated as "not
            ' found".
            Call fctNavigationGenerale.EmplacementDuFichier(800, fichier)
            objReader = New StreamReader(fichier)
            Do While objReader.Peek() <> -1
                ligneCourante = objReader.ReadLine()
                ' Only fields bounded by semicolons match, optionally with a space before the
                ' closing one. So "mot" matches ";mot;" but not ";motif;".
                If ligneCourante.ToLower.Contains(";" & mot.ToLower & ";") Or ligneCourante.ToLower.Contains(";" & mot.ToLower & " ;") Then
                    best = True
                    ' The headword is taken from the second character up to the next ";". For
                    ' example, ";λόγος;parole;" gives "λόγος;parole;" after Mid, then "λόγος". The
                    ' line is known to contain a ";" after position 1, so InStr here cannot be 0.
                    bestMotGR = Mid(ligneCourante, 2, ligneCourante.Length)
                    bestMotGR = Mid(bestMotGR, 1, InStr(bestMotGR, ";") - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        ' The reader is closed whether or not the loop ended early or an exception occurred.
        If objReader IsNot Nothing Then objReader.Close()

        If Not best Then
            ' The suggestion routine writes into mot_trouve. Empty means unknown. A non-empty
            ' result ends the method without a display here.
            Remplir_Suggestion_DicoGR_GWK(mot, mot_trouve)
            If mot_trouve = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            'Recherche Exacte
            Dim bestMotFR As String = ""
            Try
                Call fctNavigationGenerale.EmplacementDuFichier(801, fichier)
                objReader = New StreamReader(fichier)
                Do While objReader.Peek() <> -1
                    ligneCourante = objReader.ReadLine()
                    ' The prefix is exactly one character longer than the headword, so the test
                    ' below can only match at position 1. The line must start with the headword
                    ' followed by ";" or ",". For "abc", "abc;def" matches but "abcd;…" does not.
                    ' Empty lines keep the reset value "" and never match.
                    If Not ligneCourante = "" Then bestMotFR = Mid(ligneCourante, 1, bestMotGR.Length + 1)
                    If InStr(bestMotFR.ToLower, (bestMotGR.ToLower & ";"), CompareMethod.Text) <> 0 Or _
                            InStr(bestMotFR.ToLower, (bestMotGR.ToLower & ","), CompareMethod.Text) <> 0 Then
                        bestResultLine = ligneCourante
                        ' Semicolons become spaces so the stored fields read as running text.
                        bestResultLine = Replace(bestResultLine, ";", " ")
                        Exit Do
                    Else : bestMotFR = ""
                    End If
                Loop
            Catch ex As Exception
                ' Unlike the first pass, a failure here is reported to the user and nothing is
                ' displayed.
                objReader.Close()
                MessageBox.Show(ex.Message, "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            objReader.Close()
            'unique ------------------------------------------------
            Dim definition As String = bestResultLine
            ' If no line matched, definition is empty and the page shows only the font header.
            ColoriserChiffres("chiffres", "vert", definition)
            definition = Replace(definition, "(", "(<font color = 'blue'>")
            definition = Replace(definition, ")", "<font color = 'black'>)")
            definition = Replace(definition, "[", "[<font color = 'gray'>")
            definition = Replace(definition, "]", "<font color = 'black'>]")

            Call fctNavigationGenerale.EmplacementDuFichier(3, fichier)
            definition = "<font face = 'Gentium' size = '3'>" & definition
            fctNavigationGenerale.EnregistreCeDocument(definition, fichier)
            ctlWeb.Navigate(fichier)

            ' lstMots gets the headword as spelled in the list file, not the typed word.
            lstMots.Text = bestMotGR
        End If
    End Sub

    ''' <summary>
    ''' Same two-file pattern for the Littré dictionary: the list at location 816 must hold the word
    ''' as a whole line, and its entry is read from location 817.
    ''' </summary>
    Private Sub DicoGR_Littre(ByVal mot As String)
        Dim fichier As String = ""
        Dim ligneCourante As String = ""
        Dim bestResultLine As String = ""   'Meilleur résultat du fichier sans Suggestion
        Dim objReader As StreamReader = Nothing
        Dim best As Boolean = False
        Dim bestMotGR As String = ""
        Dim mot_trouve As String = ""

        'Tri par contient mot 
        Try
            Call fctNavigationGenerale.EmplacementDuFichier(816, fichier)
            objReader = New StreamReader(fichier)
            Do While objReader.Peek() <> -1
                ligneCourante = objReader.ReadLine()
                ' The whole line must equal the word, ignoring case. The file's own spelling is
                ' kept as bestMotGR.
                If ligneCourante.ToLower = mot.ToLower Then
                    best = True
                    bestMotGR = ligneCourante
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If objReader IsNot Nothing Then objReader.Close()

        If Not best Then
            ' Uses the Littré suggestion routine. An empty result means the word is unknown.
            Remplir_Suggestion_DicoGR_Littre(mot, mot_trouve)
            If mot_trouve = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            'Recherche Exacte
            Dim bestMotFR As String = ""
            Try
                Call fctNavigationGenerale.EmplacementDuFichier(817, fichier)
                objReader = New StreamReader(fichier)
                Do While objReader.Peek() <> -1
                    ligneCourante = objReader.ReadLine()
                    ' As in the GWK lookup, only a line that starts with the headword followed by
                    ' ";" or "," is accepted.
                    If Not ligneCourante = "" Then bestMotFR = Mid(ligneCourante, 1, bestMotGR.Length + 1)
                    If InStr(bestMotFR.ToLower, (bestMotGR.ToLower & ";"), CompareMethod.Text) <> 0 Or _
                            InStr(bestMotFR.ToLower, (bestMotGR.ToLower & ","), CompareMethod.Text) <> 0 Then
                        bestResultLine = ligneCourante
                        bestResultLine = Replace(bestResultLine, ";", " ")
                        Exit Do
                    Else : bestMotFR = ""
                    End If
                Loop
            Catch ex As Exception
            End Try
            objReader.Close()
            'unique ------------------------------------------------
            Dim definition As String = bestResultLine
            ColoriserChiffres("chiffres", "vert", definition)
            definition = Replace(definition, "(", "(<font color = 'blue'>")
            definition = Replace(definition, ")", "<font color = 'black'>)")
            ' The file marks headings with <big>. These become bold brown, and </big> switches
            ' back to black and closes the bold.
            definition = Replace(definition, "<big>", "<font color = 'brown'><b>")
            definition = Replace(definition, "</big>", "<font color = 'black'></b>")

            Call fctNavigationGenerale.EmplacementDuFichier(3, fichier)
            definition = "<font face = 'Gentium' size = '3'>" & definition
            fctNavigationGenerale.EnregistreCeDocument(definition, fichier)
            ctlWeb.Navigate(fichier)

            lstMots.Text = bestMotGR
        End If
    End Sub

    ''' <summary>
    ''' Same two-file pattern for the Académie française dictionary, using the list at location 823
    ''' and the entries at location 824.
    ''' </summary>
    Private Sub DicoGR_AcademieFR(ByVal mot As String)
        Dim fichier As String = ""
        Dim ligneCourante As String = ""
        Dim bestResultLine As String = ""   'Meilleur résultat du fichier sans Suggestion
        Dim objReader As StreamReader = Nothing
        Dim best As Boolean = False
        Dim bestMotGR As String = ""
        Dim mot_trouve As String = ""

        'Tri par contient mot 
        Try
            Call fctNavigationGenerale.EmplacementDuFichier(823, fichier)
            objReader = New StreamReader(fichier)
            Do While objReader.Peek() <> -1
                ligneCourante = objReader.ReadLine()
                If ligneCourante.ToLower = mot.ToLower Then
                    best = True
                    bestMotGR = ligneCourante
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If objReader IsNot Nothing Then objReader.Close()

        If Not best Then
            ' Uses the Académie suggestion routine. An empty result means the word is unknown.
            Remplir_Suggestion_DicoGR_AcadFR(mot, mot_trouve)
            If mot_trouve = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            'Recherche Exacte
            Dim bestMotFR As String = ""
            Try
                Call fctNavigationGenerale.EmplacementDuFichier(824, fichier)
                objReader = New StreamReader(fichier)
                Do While objReader.Peek() <> -1
                    ligneCourante = objReader.ReadLine()
                    If Not ligneCourante = "" Then bestMotFR = Mid(ligneCourante, 1, bestMotGR.Length + 1)
                    If InStr(bestMotFR.ToLower, (bestMotGR.ToLower & ";"), CompareMethod.Text) <> 0 Or _
                            InStr(bestMotFR.ToLower, (bestMotGR.ToLower & ","), CompareMethod.Text) <> 0 Then
                        bestResultLine = ligneCourante
                        bestResultLine = Replace(bestResultLine, ";", " ")
                        Exit Do
                    Else : bestMotFR = ""
                    End If
                Loop
            Catch ex As Exception
            End Try
            objReader.Close()
            'unique ------------------------------------------------
            Dim definition As String = bestResultLine
            ColoriserChiffres("chiffres", "vert", definition)
            definition = Replace(definition, "(", "(<font color = 'blue'>")
            definition = Replace(definition, ")", "<font color = 'black'>)")
            ' Abbreviation tags are preceded by a red font tag and followed by black. The tags
            ' themselves stay in the HTML.
            definition = Replace(definition, "<abr>", "<font color = 'red'><abr>")
            definition = Replace(definition, "</abr>", "<font color = 'black'></abr>")
            ' "<c " includes the space, so opening c tags with attributes are matched, while the
            ' closing tag is handled separately.
            definition = Replace(definition, "<c ", "<font color = 'brown'><c ")
            definition = Replace(definition, "</c>", "<font color = 'black'></c>")

            Call fctNavigationGenerale.EmplacementDuFichier(3, fichier)
            definition = "<font face = 'Gentium' size = '3'>" & definition
            fctNavigationGenerale.EnregistreCeDocument(definition, fichier)
            ctlWeb.Navigate(fichier)

            lstMots.Text = bestMotGR
        End If
    End Sub

    ''' <summary>
    ''' A general version of the two-file lookup. The caller supplies the word-list and entry-file
    ''' locations as strings instead of fixed numbers.
    ''' </summary>
    Private Sub DicoGR_GENERIQUE(ByVal mot As String, ByVal liste_mots As String, ByVal fichier As String)
        Dim Lfichier As String = ""
        Dim ligneCourante As String = ""
        Dim bestResultLine As String = ""   'Meilleur résultat du fichier sans Suggestion
        Dim objReader As StreamReader = Nothing
        Dim best As Boolean = False
        Dim bestMotGR As String = ""
        Dim mot_trouve As String = ""

        'Tri par contient mot 
        Try
            ' The string key is resolved to a path in Lfichier. The fichier parameter is resolved
            ' later, for the second pass.
            Call fctNavigationGenerale.EmplacementDuFichier(liste_mots, Lfichier)
            objReader = New StreamReader(Lfichier)
            Do While objReader.Peek() <> -1
                ligneCourante = objReader.ReadLine()
                If ligneCourante.ToLower = mot.ToLower Then
                    best = True
                    bestMotGR = ligneCourante
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If objReader IsNot Nothing Then objReader.Close()

        If best = False Then
            ' This suggestion routine also gets the list location, so it searches the same list
            ' the caller chose.
            Call Remplir_Suggestion_DicoGR_GENERIQUE(liste_mots, mot, mot_trouve)
            If mot_trouve = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            'Recherche Exacte
            Dim bestMotFR As String = ""
            Try
                Call fctNavigationGenerale.EmplacementDuFichier(fichier, Lfichier)
                objReader = New StreamReader(Lfichier)
                Do While objReader.Peek() <> -1
                    ligneCourante = objReader.ReadLine()
                    If Not ligneCourante = "" Then bestMotFR = Mid(ligneCourante, 1, bestMotGR.Length + 1)
                    If InStr(bestMotFR.ToLower, (bestMotGR.ToLower & ";"), CompareMethod.Text) <> 0 Or _
                            InStr(bestMotFR.ToLower, (bestMotGR.ToLower & ","), CompareMethod.Text) <> 0 Then
                        ' Only the text after the first ";" is kept, which drops the headword
                        ' field. Here the remaining semicolons are not replaced.
                        bestResultLine = Mid(ligneCourante, InStr(ligneCourante, ";") + 1, ligneCourante.Length)
                        Exit Do
                    Else : bestMotFR = ""
                    End If
                Loop
            Catch ex As Exception
            End Try
            objReader.Close()

            'unique ------------------------------------------------
            If bestResultLine <> "" Then
                ' The typed word, not the file's spelling, is put in front in bold. For example,
                ' "abc" with "def;ghi" becomes "<b>abc</b>&nbsp;&nbsp;&nbsp;def;ghi". An empty
                ' result gets no heading.
                bestResultLine = "<b>" & mot & "</b>&nbsp;&nbsp;&nbsp;" & bestResultLine
            End If

            Dim definition As String = bestResultLine
            fctNavigationGenerale.EmplacementDuFichier(3, Lfichier)
            definition = "<font face = 'Gentium' size = '3'>" & definition
            fctNavigationGenerale.EnregistreCeDocument(definition, Lfichier)
            ctlWeb.Navigate(Lfichier)

            lstMots.Text = bestMotGR
        End If
    End Sub

    ''' <summary>
    ''' Reads the inflection file at location 820, whose lines hold a form before ",", a base word
    ''' between "," and ".", and a code after ".". It lists the word's own analyses and the forms
    ''' that have the word as their base. There is no unknown-word message, and lstMots is not set.
    ''' </summary>
    Private Sub DicoGR_DELAF(ByVal mot As String)
        Dim fichier As String = "" : Dim ligne As String = ""
        Dim objReader As StreamReader = Nothing
        Dim variantes As String = "" : Dim syntaxeU As String = "" : Dim code_mot As String = "" : Dim mot_trouve As String = ""
        Dim formes As String = ""
        Try
            Call fctNavigationGenerale.EmplacementDuFichier(820, fichier)
            objReader = New StreamReader(fichier)
            Do While objReader.Peek() <> -1
                ligne = objReader.ReadLine()
                ' Once anything has been found, the scan stops at the first line whose first
                ' letter differs from the word's. This relies on the file being grouped by first
                ' letter.
                If (variantes <> "" Or formes <> "") And Not Mid(ligne, 1, 1).ToLower = Mid(mot, 1, 1).ToLower Then Exit Do
                ' This matches lines whose form field equals the word, ignoring case. For example,
                ' "chevaux,cheval.N:mp" gives the code "N:mp" and the base "cheval", producing "*
                ' chevaux < <b>cheval</b> : " followed by the decoded code.
                If Microsoft.VisualBasic.Left(ligne.ToLower, mot.Length + 1) = mot.ToLower & "," Then
                    code_mot = Mid(ligne, InStr(ligne, ".") + 1, ligne.Length)
                    Call DecodeCode_DELAF(code_mot, syntaxeU)
                    ' Semicolons in the decoded description are shown as bold red separators.
                    syntaxeU = Replace(syntaxeU, ";", "<font color = 'red'><b>;</b><font color = 'black'>")
                    If InStr(ligne, ",") <> 0 Then
                        mot_trouve = Mid(ligne, InStr(ligne, ",") + 1, ligne.Length)
                        mot_trouve = Mid(mot_trouve, 1, InStr(mot_trouve, ".") - 1)
                    Else : mot_trouve = Mid(ligne, 1, InStr(ligne, ".") - 1)
                    End If
                    ' An empty base field means the base is the form itself, so the typed word is
                    ' used.
                    If mot_trouve = "" Then mot_trouve = mot
                    variantes &= vbCrLf & "* " & mot & " < <b>" & mot_trouve & "</b> : " & syntaxeU
                End If
                ' This collects lines that name the word as their base but have a different form.
                ' InStr returns a position, and any non-zero value counts as true.
                If Microsoft.VisualBasic.Left(ligne.ToLower, mot.Length + 1) <> mot.ToLower & "," And InStr(ligne.ToLower, "," & mot & ".") Then
                    code_mot = Mid(ligne, InStr(ligne, ".") + 1, ligne.Length)
                    Call DecodeCode_DELAF(code_mot, syntaxeU)
                    formes = formes & vbCrLf & Mid(ligne, 1, InStr(ligne, ",") - 1) & " : " & syntaxeU
                End If
            Loop
        Catch ex As Exception
        End Try
        If objReader IsNot Nothing Then objReader.Close()

        ' Both lists are joined and each line break becomes "<br>". With no result, the page holds
        ' only breaks.
        Dim texte As String = Replace(variantes & vbCrLf & formes, vbCrLf, "<br>")
        fctNavigationGenerale.EmplacementDuFichier(3, fichier)
        texte = "<font face = 'Gentium' size = '3'>" & texte
        fctNavigationGenerale.EnregistreCeDocument(texte, fichier)
        ctlWeb.Navigate(fichier)
    End Sub

    ''' <summary>
    ''' Checks the word against the list at location 822, then reads its synonym entry from location
    ''' 821. In that file the entry is the line right after a line equal to the word followed by
    ''' "|1".
    ''' </summary>
    Private Sub DicoGR_SynFR(ByVal mot As String)
        Dim fichier As String = "" : Dim ligne As String = ""
        Dim objReader As StreamReader = Nothing
        Dim trouve As Boolean = False
        Dim mot_trouve As String = ""

        'Recherche Exacte
        Try
            Call fctNavigationGenerale.EmplacementDuFichier(822, fichier)
            objReader = New StreamReader(fichier)
            Do While objReader.Peek() <> -1
                If objReader.ReadLine().ToLower = mot.ToLower Then
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If objReader IsNot Nothing Then objReader.Close()

        If trouve = False Then
            ' Uses the Pape suggestion routine. An empty result means the word is unknown.
            Call Remplir_Suggestion_DicoGR_Pape(mot, mot_trouve)
            If mot_trouve = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            Try
                Call fctNavigationGenerale.EmplacementDuFichier(821, fichier)
                objReader = New StreamReader(fichier)
                Do While objReader.Peek() <> -1
                    ' ReadLine inside the test consumes one line per pass. On a match, the
                    ' following line is read as the entry.
                    If objReader.ReadLine().ToLower = mot.ToLower & "|1" Then
                        ligne = objReader.ReadLine()
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                objReader.Close()
                MessageBox.Show(ex.Message, "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            objReader.Close()
            '------------------------------------
            If ligne <> "" Then
                ' For "(n.)|a|b", the steps give "(n.), a, b", then "(n.)<br> →  a, b". The word
                ' is then set as a bold heading, each "<br>" gets a black font tag, and "(n.)"
                ' shows in green above the black synonyms after an arrow.
                ligne = Replace(ligne, "()", "<br>")
                ligne = Replace(ligne, "|", ", ")
                ligne = Replace(ligne, "),", ")<br>")
                ligne = Replace(ligne, "<br>", "<br> → ")
                ligne = "<b>" & mot & "</b><br><font color = 'green'>" & ligne
                ligne = Replace(ligne, "<br>", "<font color = 'black'><br>")
                ' This removes the arrow-then-comma left when a break was followed by a "|"
                ' separator.
                ligne = Replace(ligne, "→ ,", " → ")
            End If
            '------------------------------------
            Dim definition As String = ligne 'Définition
            fctNavigationGenerale.EmplacementDuFichier(3, fichier)
            definition = "<font face = 'Gentium' size = '3'>" & definition
            fctNavigationGenerale.EnregistreCeDocument(definition, fichier)
            ctlWeb.Navigate(fichier)

            ' lstMots shows the word as typed, since the list only confirmed it exists.
            lstMots.Text = mot
        End If
    End Sub

#End Region

End Class
