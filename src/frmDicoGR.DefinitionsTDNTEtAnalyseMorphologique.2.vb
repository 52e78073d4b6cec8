' Looks up Greek words in lexicon text files and turns the entries into HTML or readable text for
' the dictionary form, locating each file through fctNavigationGenerale.EmplacementDuFichier by a
' numeric key. One path resolves a typed word to a strong value, fetches its TDNT definition,
' saves it as an HTML file and shows that file in ctlWeb. Other routines load a word list, extract
' a quoted headword's entry and color its tags, expand compact morphological codes into French
' phrases, and scan a morphological base for a beta-code form. File reads swallow exceptions, so a
' malformed line stops the scan silently and leaves outputs partly filled. Option Compare Text
' makes the = and Select Case comparisons here case-insensitive.
Option Compare Text

Imports System.Data.OleDb
Imports System.IO
Imports System

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills lstMots with the second semicolon-separated field of every line that has a semicolon,
    ''' e.g. "x;logos;y" adds "logos".
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_VGT()
        Dim f As String = ""
        Dim frm786 As String = CStr(786)
        fctNavigationGenerale.EmplacementDuFichier(frm786, f)
        Dim ligne As String = ""
        ' The reader is opened outside the Try, so a missing file raises to the caller, while read
        ' errors inside the loop are caught and the reader is still closed afterwards.
        Dim FichierALire As New StreamReader(f)
        lstMots.Items.Clear()
        Try
            Do While FichierALire.Peek <> -1
                ligne = FichierALire.ReadLine
                If InStr(ligne, ";") <> 0 Then
                    ' A line with only one semicolon leaves no second one, so the next Mid gets
                    ' length -1 and throws; the Catch then ends the loop and later lines are not
                    ' loaded.
                    ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";") - 1)   'On enlève la strong
                    lstMots.Items.Add(ligne)
                End If
            Loop
        Catch ex As Exception
        End Try
        FichierALire.Close()
    End Sub

    ''' <summary>
    ''' Resolves the trimmed word to a strong value, offers suggestions when it has none, and
    ''' otherwise writes the formatted TDNT definition to a file and displays it in ctlWeb.
    ''' </summary>
    Private Sub DicoGR_TDNT(ByVal mot As String)
        Dim strong As String = ""
        Dim definition As String = ""
        Dim html As String = ""
        Dim emplacement_dictionnaire As String = ""
        Dim Mots_suggestion As String = ""

        mot = Trim(mot)
        Dim deggagement_adresse As String = ""
        fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(mot, strong, deggagement_adresse)

        ' "-" is treated like an empty strong; the message box appears only when no suggestion was
        ' found either.
        If strong = "" Or strong = "-" Then
            Remplir_Suggestion_DicoGR(mot, Mots_suggestion)
            If Mots_suggestion = "" Then
                MessageBox.Show("Mot inconnu.", "Strong = " & strong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        fctEncyclopedies.Definition_TDNT(strong, definition)
        ' An empty definition leaves ctlWeb and the saved file unchanged.
        If strong = "" Or definition = "" Then Exit Sub      'Pas de mot trouvé

        ' The HTML begins with an open <b>, so each inserted </b> before a break or comma closes
        ' it; the text up to the first break or comma is bold and later closers have no open tag
        ' to match.
        definition = Replace(definition, "<br>", "</b><br>")
        definition = Replace(definition, "<font color = 'black'><br>", "<font color = 'black'>")
        definition = Replace(definition, "<br>", "</b><br>")
        definition = Replace(definition, ",", "</b>,")   'ex: εκχυνοµαι

        '-1- Sauvegarde du dictionnaire HTML
        html = "<font face = 'Gentium'><b>" & definition

        ' The document is saved before Navigate because the browser loads it from that file
        ' location, not from the string.
        Dim frm3 As String = CStr(3)
        fctNavigationGenerale.EmplacementDuFichier(frm3, emplacement_dictionnaire)
        fctNavigationGenerale.EnregistreCeDocument(html, emplacement_dictionnaire)

        ctlWeb.Navigate(emplacement_dictionnaire)
        ' Mots_suggestion is still empty here because it is filled only in the unknown-word branch
        ' above.
        lstMots.Text = Mots_suggestion
    End Sub

    ''' <summary>
    ''' Maps the French color names to HTML names (any other value is used unchanged), then wraps
    ''' either every digit ("chiffres") or every occurrence of the given text in a font tag of that
    ''' color followed by a reset to black, editing html in place.
    ''' </summary>
    Public Sub ColoriserChiffres(ByVal caractere_ou_expressiondediee As String, ByVal couleur As String, ByRef html As String)

        'Codes des couleurs HTML: 	noir 	rouge 	bleu 	jaune 	vert 	gris
        'couleurs_HTML = black 	red 	blue 	yellow 	green 	gray
        'Mes couleurs avec maquillage : noir 	rouge 	bleu 	jaune 	vert 	gris

        Select Case couleur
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

        ' Digits are replaced one after another; with the mapped color names the inserted tags
        ' contain no digits, so "12" becomes the colored 1, then the colored 2, each wrapped once.
        If caractere_ou_expressiondediee = "chiffres" Then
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
            html = Replace(html, caractere_ou_expressiondediee, "<font color = '" & couleur & "'>" _
            & caractere_ou_expressiondediee & "<font color = 'black'>")
        End If

    End Sub

    ''' <summary>
    ''' Enter only appends a trailing space to the typed word; the key event is neither handled nor
    ''' suppressed here.
    ''' </summary>
    Private Sub txtMot_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMot.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            txtMot.Text = txtMot.Text & " "
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file, takes the first line containing the quoted word, appends the following
    ''' lines up to the next line mentioning entryFree, then rewrites the entry's tags into bold and
    ''' colored font markup; when nothing matches, def keeps the caller's value before the rewrite.
    ''' </summary>
    Public Sub Definition_LewisShort(ByVal mot As String, _
                                ByRef def As String)
        Dim f As String = ""
        Dim ligne As String = ""
        ' The double quotes restrict matches to the quoted value, e.g. "amo" in quotes is not
        ' found inside "amor" in quotes.
        Dim mot_avecapostrephe As String = Chr(34) & mot & Chr(34)
        Dim frm As String = CStr(814)
        fctNavigationGenerale.EmplacementDuFichier(frm, f)

        Dim fichier() As String
        fichier = File.ReadAllLines(f)
        Dim i As Integer
        Try
            For i = LBound(fichier) To UBound(fichier)
                ligne = fichier(i)
                If ligne.ToLower.Contains(mot_avecapostrephe.ToLower) Then
                    def = ligne
                    Do
                        ' The For counter is advanced by hand to read continuation lines; if the
                        ' match sits in the final entry, the index runs past the array, the Catch
                        ' ends the search, and def keeps the lines gathered so far.
                        i = i + 1
                        ligne = fichier(i)
                        If InStr(ligne, "entryFree") <> 0 Then
                            Exit Do
                        Else
                            def = def & vbCrLf & ligne
                        End If
                    Loop
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        def = def
        ' The entry head is opened bold here and closed at the first <sense>, <pos> or other tag;
        ' each colored span is reset to black at its closing tag.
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
        def = Replace(def, "(", "</b>(")
        ' A sigma directly before a tag is the last letter of a word, so it is turned into the
        ' final form.
        def = Replace(def, "σ<", "ς<")
    End Sub

    ''' <summary>
    ''' Expands a lowercase morphological code by ordered substring replacement, e.g. "v+z1:p3s"
    ''' becomes "verbe (commun) indicatif présent, 3ème personne du singulier"; longer codes are
    ''' replaced before their substrings ("prépconjs" before "conjs", "padv" before "adv", "+z1"
    ''' before "z1", ":pp" before ":p").
    ''' </summary>
    Public Sub DecodeCode_DELAF(ByVal code As String, ByRef analyse As String)
        'utf8
        '  analyse morphologique pour coloriser : lemme code suffix locution, n+NA : nom, PCh+NA+z1 : pronoms, possessifs, démonstratifs
        '  analyse morphologique pour coloriser : lemme code suffix locution, V :cP3s : Verbe au prés de l'ind 3ème pers du sing

        code = code.ToLower
        code = Replace(code, "prépconjs", " & conjonction de subordination")
        code = Replace(code, "conjc", "conjonction de coordination")
        code = Replace(code, "conjs", "conjonction de subordination")
        code = Replace(code, "padv", "")
        code = Replace(code, "vadv", "")
        code = Replace(code, "intj", " interjection")
        code = Replace(code, "part", " particule")
        code = Replace(code, "pred", " pré-déterminant")
        code = Replace(code, "prep", " préposition")
        code = Replace(code, "pro", " pronom")
        code = Replace(code, "adv", " adverbe")
        code = Replace(code, "det", " déterminant")
        code = Replace(code, "v+", " verbe")
        ' Expanded words such as "interjection" or "préposition" end in "n", so "intj+z1" would
        ' otherwise contain "n+" and gain a spurious "nom".
        If InStr(1, code, "coordination") = 0 _
        And InStr(1, code, "interjection") = 0 _
        And InStr(1, code, "subordination") = 0 _
        And InStr(1, code, "pronom") = 0 _
        And InStr(1, code, "préposition") = 0 _
        Then
            code = Replace(code, "n+", " nom")
        End If
        code = Replace(code, "a+", "* adjectif")
        code = Replace(code, "+anlcoll", "(genre animal)")
        code = Replace(code, "+conccoll", "(concret)")
        code = Replace(code, "+humcoll", "(genre humain)")
        code = Replace(code, "+abst", " (abstrait)")
        code = Replace(code, "+conc", "(concret)")
        code = Replace(code, "+hum", "(humain)")
        code = Replace(code, "+anl", "(animal)")
        code = Replace(code, "+z1", " (commun)")
        code = Replace(code, "+z2", " (rare)")
        code = Replace(code, "+z3", " (très rare)")
        code = Replace(code, "z1", " (commun)")
        code = Replace(code, "z2", " (rare)")
        code = Replace(code, "z3", " (très rare)")
        code = Replace(code, "+t", " transitif")
        code = Replace(code, "+i", " instransitif")
        code = Replace(code, "1s", " 1ère personne du singulier")
        code = Replace(code, "2s", " 2ème personne du singulier")
        code = Replace(code, "3s", " 3ème personne du singulier")
        code = Replace(code, "1p", " 1ère personne du pluriel")
        code = Replace(code, "2p", " 2ème personne du pluriel")
        code = Replace(code, "3p", " 3ème personne du pluriel")
        code = Replace(code, "1ms", " 1° pers masc sing")
        code = Replace(code, "2ms", " 2° pers masc sing")
        code = Replace(code, "3ms", " 3° pers masc sing")
        code = Replace(code, "1fs", " 1° pers fém sing")
        code = Replace(code, "2fs", " 2° pers fém sing")
        code = Replace(code, "3fs", " 3° pers fém sing")
        code = Replace(code, "1mp", " 1° pers masc plur")
        code = Replace(code, "2mp", " 2° pers masc plur")
        code = Replace(code, "3mp", " 3° pers masc plur")
        code = Replace(code, "1fp", " 1° pers fém plur")
        code = Replace(code, "2fp", " 2° pers fém plur")
        code = Replace(code, "3fp", " 3° pers fém plur")
        code = Replace(code, "ms", " masculin singulier ")
        code = Replace(code, "mp", " masculin pluriel ")
        code = Replace(code, "fs", " féminin singulier ")
        code = Replace(code, "fp", " féminin pluriel ")
        code = Replace(code, "w", " infinitif ")
        code = Replace(code, ":k", " participe passé ")
        code = Replace(code, ":pp", " indicatif présent,")
        code = Replace(code, ":p", " indicatif présent,")
        code = Replace(code, ":g", " participe présent ")
        code = Replace(code, ":n", " neutre ")
        code = Replace(code, ":ant", " participe présent ")
        code = Replace(code, ":i", " indicatif imparfait,")
        code = Replace(code, ":j", " indicatif passé simple,")
        code = Replace(code, ":f", " indicatif futur,")
        code = Replace(code, ":c", " conditionnel présent,")
        code = Replace(code, ":s", " subjonctif présent,")
        code = Replace(code, ":t", " subjonctif imparfait,")
        code = Replace(code, ":y", " impératif présent,")
        code = Replace(code, ";", "")
        code = Replace(code, ":", "")
        code = Trim(code)

        Try
            ' A bare leading "v " or "n " left after trimming is spelled out, keeping the space
            ' that follows.
            If Mid(code, 1, 2) = "v " Then code = "verbe" & Mid(code, 2, code.Length)
            If Mid(code, 1, 2) = "n " Then code = "nom" & Mid(code, 2, code.Length)
        Catch ex As Exception
        End Try

        ' Digits 1 to 3 are removed only after "+", since person numbers were already expanded; 4
        ' to 9 are removed everywhere.
        code = Replace(code, "+0", "")
        code = Replace(code, "+1", "")
        code = Replace(code, "+2", "")
        code = Replace(code, "+3", "")
        code = Replace(code, "4", "")
        code = Replace(code, "5", "")
        code = Replace(code, "6", "")
        code = Replace(code, "7", "")
        code = Replace(code, "8", "")
        code = Replace(code, "9", "")
        code = Replace(code, "+", " ")
        code = Replace(code, "*", " ")
        code = Replace(code, "):", ") ")
        code = Replace(code, ":", " ; ")
        code = Replace(code, "  ", " ")

        analyse = code

    End Sub

    ''' <summary>
    ''' Scans the morphological base line by line for the beta-code form, compared without accents;
    ''' each matching line yields its lemma, definition and analysis, converts the lemma and the
    ''' form to Unicode and appends a "form &lt; lemma : analysis" line to html, so several matches
    ''' accumulate in html while the other outputs keep the last match.
    ''' </summary>
    Public Sub AnalyseMorphologique_MotGrec_DepuisBetaCode_BaseMorpheus(ByVal beta As String, _
                                                                        ByRef lemme_beta As String, _
                                                                        ByRef lemme_uni As String, _
                                                                        ByRef analyse As String, _
                                                                        ByRef def As String, _
                                                                        ByRef html As String)
        'base morphologique
        Dim f As String = ""
        Dim frm834 As String = CStr(834)
        fctNavigationGenerale.EmplacementDuFichier(frm834, f)
        Dim ligne As String = ""
        beta = Replace(beta, "@", "")
        Dim FichierALire As New StreamReader(f)
        Dim mot_trouve As String = ""

        Dim formateX As String = ""

        Try
            Do While FichierALire.Peek <> -1

                ligne = FichierALire.ReadLine
                ligne = ligne
                mot_trouve = ligne
                ' Only the comparison copy loses its accents; mot_trouve keeps the original line
                ' so the extracted fields keep theirs.
                fctNavigationGenerale.EnleverAccentsGrec_BetaCode(ligne)    'pour le comparer
                ' The form must follow "!" or a space and be followed by a tab or a space, so it
                ' matches as a whole token rather than inside a longer word.
                If InStr(ligne, "!" & beta & vbTab, vbTextCompare) <> 0 _
                Or InStr(ligne, " " & beta & vbTab, vbTextCompare) <> 0 _
                Or InStr(ligne, " " & beta & " ", vbTextCompare) <> 0 Then
                    ligne = ligne
                    '------ Définitions -------
                    mot_trouve = Mid(mot_trouve, InStr(mot_trouve, "{", vbTextCompare) + 1, mot_trouve.Length)

                    ligne = mot_trouve
                    '------ Lemmes beta -------
                    fctNavigationGenerale.SuppressionChiffres(mot_trouve)
                    mot_trouve = Trim(mot_trouve)
                    mot_trouve = mot_trouve
                    ' Cutting at the first space and then at the first tab isolates the lemma,
                    ' e.g. "lu/w<tab>to loose<tab>v pres" gives "lu/w<tab>to" and then "lu/w"; a
                    ' field with no space makes Mid throw and the Catch ends the whole scan.
                    lemme_beta = Mid(mot_trouve, 1, InStr(mot_trouve, " ", vbTextCompare) - 1)
                    lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, vbTab, vbTextCompare) - 1)    'ajout du 23.8.2005 serait une bonne idée pour le dernier espace devant tab

                    '------ Définitions -------
                    def = Mid(mot_trouve, InStr(mot_trouve, vbTab, vbTextCompare) + 1, ligne.Length)
                    def = Mid(def, 1, InStr(def, vbTab, vbTextCompare) - 1)

                    '------ Analyse morphologique -------
                    mot_trouve = StrReverse(mot_trouve)
                    mot_trouve = Mid(mot_trouve, 1, InStr(mot_trouve, vbTab, vbTextCompare) - 1)
                    mot_trouve = StrReverse(mot_trouve)

                    mot_trouve = Replace(mot_trouve, "}", "")

                    '---
                    fctNavigationGenerale.BetaVersUnicodeGrec2(lemme_beta, lemme_uni)

                    analyse = mot_trouve

                    '---
                    Dim beta_uni As String = ""
                    fctNavigationGenerale.BetaVersUnicodeGrec2(beta, beta_uni)
                    formateX = beta_uni & " < " & lemme_uni & " : " & mot_trouve
                    html = html & vbCrLf & "<br>" & formateX

                End If

            Loop
        Catch ex As Exception
        End Try

        ' The reader is closed after the loop whether it finished or the Catch ended it early.
        FichierALire.Close()

    End Sub
End Class
