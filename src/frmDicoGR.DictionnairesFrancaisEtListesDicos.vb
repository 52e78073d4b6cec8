' Looks up a word in one of several dictionary files, shows the result as HTML in ctlWeb, and
' fills lstMots with the headwords of a dictionary. Each lookup gets its file paths from numeric
' or string codes through EmplacementDuFichier. Most lookups first confirm the word in a word
' list, then read a second file for its entry and turn that entry into HTML through chained
' Replace calls. The page is written with EnregistreCeDocument to the path for code 3, and ctlWeb
' then navigates to it, so each lookup overwrites the last one. Option Compare Text makes =, <>
' and InStr ignore case everywhere below.
Option Compare Text
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Management
Imports System.Math
Imports System.IO.Path

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in two passes. The first confirms mot in the word list and keeps that list's spelling
    ''' in le_mot. The second finds the first definition line that starts with le_mot followed by
    ''' ';' or ','. If the word is missing, suggestions are offered and the page is left unchanged;
    ''' if it is found, lstMots shows the listed spelling.
    ''' </summary>
    Private Sub DicoGR_Littre(mot As String)
        Dim chemin_fichier As String = ""
        Dim ligne As String = ""
        Dim Def As String = ""
        Dim lecteur As System.IO.StreamReader = Nothing
        Dim ok_mot As Boolean = False
        Dim le_mot As String = ""
        Dim suggestion As String = ""

        'CHERCHER MOT
        Try
            EmplacementDuFichier(816, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                ' This is a whole-line match, so "abb" does not match the line "abbé". If reading
                ' throws, ok_mot stays False and the suggestion path runs.
                If ligne.ToLower = mot.ToLower Then
                    ok_mot = True
                    le_mot = ligne
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        ' Checking for Nothing covers a StreamReader constructor that threw. The reader must be
        ' closed here because the variable is reused for the second file.
        If lecteur IsNot Nothing Then lecteur.Close()

        If Not ok_mot Then
            ' The method exits whether or not suggestions were found. The message box only appears
            ' when Remplir_Suggestion_DicoGR_Littre leaves suggestion empty.
            Remplir_Suggestion_DicoGR_Littre(mot, suggestion)
            If suggestion = "" Then MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        'CHERCHER ENTREE SUIVANTE POUR DELIMITER LA DEFINITION
        Dim l_entrée As String = ""
        Try
            EmplacementDuFichier(817, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                ' Mid clips to the line length, so short lines give the whole line. An empty line
                ' keeps l_entrée at "" because the Else branch reset it after the previous
                ' non-matching line.
                If ligne <> "" Then l_entrée = Mid(ligne, 1, le_mot.Length + 1)
                ' The prefix has Length+1 characters and the pattern has the same length, so InStr
                ' can only succeed at position 1, which makes this a starts-with test. With le_mot
                ' "abbé", the line "abbés;…" gives the prefix "abbés", which contains neither
                ' "abbé;" nor "abbé,", so it is skipped.
                If InStr(l_entrée.ToLower, le_mot.ToLower & ";") <> 0 Or
                   InStr(l_entrée.ToLower, le_mot.ToLower & ",") <> 0 Then
                    Def = ligne
                    ' The separator after the headword, and any other semicolon, becomes a space
                    ' in the shown text.
                    Def = Replace(Def, ";", " ")
                    Exit Do
                Else
                    l_entrée = ""
                End If
            Loop
        Catch ex As Exception
        End Try
        lecteur.Close()

        'ECRIRE DEFINITION
        Dim texte As String
        ' When no line matched, Def is still "" and the page written is only the font tag.
        texte = Def
        'Colorier chiffre
        ColoriserChiffres("chiffres", "vert", texte)
        ' Parentheses stay black while their contents turn blue: "(fig.)" becomes "(<font color =
        ' 'blue'>fig.<font color = 'black'>)".
        texte = Replace(texte, "(", "(<font color = 'blue'>")
        texte = Replace(texte, ")", "<font color = 'black'>)")
        ' The source's <big> markers are replaced, not kept: the headword turns brown and bold,
        ' and </big> closes the bold and returns to black.
        texte = Replace(texte, "<big>", "<font color = 'brown'><b>")
        texte = Replace(texte, "</big>", "<font color = 'black'></b>")
        'Emplacement Fichier
        EmplacementDuFichier(3, chemin_fichier)
        'Ecrire Texte
        texte = "<font face = 'Gentium' size = '3'>" & texte
        ' Code 3 is the one display page shared by every lookup in this class; ctlWeb reloads it
        ' right after.
        EnregistreCeDocument(texte, chemin_fichier)
        'Naviguer dans le document
        ctlWeb.Navigate(chemin_fichier)

        'ECRIRE MOT dans ListBox
        lstMots.Text = le_mot
    End Sub

    ''' <summary>
    ''' Same two-pass flow as DicoGR_Littre, but with its own word list and definition file. The
    ''' colouring targets &lt;abr&gt; and &lt;c&gt; markers instead of &lt;big&gt;.
    ''' </summary>
    Private Sub DicoGR_AcademieFR(mot As String)
        Dim chemin_fichier As String = ""
        Dim ligne As String = ""
        Dim Def As String = ""
        Dim lecteur As System.IO.StreamReader = Nothing
        Dim ok_mot As Boolean = False
        Dim le_mot As String = ""
        Dim suggestion As String = ""

        'CHERCHER MOT
        Try
            EmplacementDuFichier(823, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                If ligne.ToLower = mot.ToLower Then
                    ok_mot = True
                    le_mot = ligne
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If lecteur IsNot Nothing Then lecteur.Close()

        If Not ok_mot Then
            Remplir_Suggestion_DicoGR_AcadFR(mot, suggestion)
            If suggestion = "" Then MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        'CHERCHER ENTREE SUIVANTE POUR DELIMITER LA DEFINITION
        Dim l_entrée As String = ""
        Try
            EmplacementDuFichier(824, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                If ligne <> "" Then l_entrée = Mid(ligne, 1, le_mot.Length + 1)
                If InStr(l_entrée.ToLower, le_mot.ToLower & ";") <> 0 Or
                   InStr(l_entrée.ToLower, le_mot.ToLower & ",") <> 0 Then
                    Def = ligne
                    Def = Replace(Def, ";", " ")
                    Exit Do
                Else
                    l_entrée = ""
                End If
            Loop
        Catch ex As Exception
        End Try
        lecteur.Close()

        'ECRIRE DEFINITION
        Dim texte As String
        texte = Def
        'Colorier chiffre
        ColoriserChiffres("chiffres", "vert", texte)
        texte = Replace(texte, "(", "(<font color = 'blue'>")
        texte = Replace(texte, ")", "<font color = 'black'>)")
        ' The <abr> tags are kept and only wrapped in colour changes: red inside, black after the
        ' closing tag.
        texte = Replace(texte, "<abr>", "<font color = 'red'><abr>")
        texte = Replace(texte, "</abr>", "<font color = 'black'></abr>")
        ' The trailing space means only "<c" tags that carry attributes are coloured; a bare "<c>"
        ' is left as it is.
        texte = Replace(texte, "<c ", "<font color = 'brown'><c ")
        texte = Replace(texte, "</c>", "<font color = 'black'></c>")
        'Emplacement Fichier
        EmplacementDuFichier(3, chemin_fichier)
        'Ecrire Texte
        texte = "<font face = 'Gentium' size = '3'>" & texte
        EnregistreCeDocument(texte, chemin_fichier)
        'Naviguer dans le document
        ctlWeb.Navigate(chemin_fichier)

        'ECRIRE MOT dans ListBox
        lstMots.Text = le_mot
    End Sub

    ''' <summary>
    ''' Parameterised form of the two-pass lookup: liste_mots is the word-list code and fichier is
    ''' the definition-file code, both passed to EmplacementDuFichier as strings. Unlike the fixed
    ''' versions, it keeps only the text after the first ';' and adds no colouring.
    ''' </summary>
    Private Sub DicoGR_GENERIQUE(mot As String, liste_mots As String, fichier As String)
        Dim chemin_fichier As String = ""
        Dim ligne As String = ""
        Dim Def As String = ""
        Dim lecteur As System.IO.StreamReader = Nothing
        Dim ok_mot As Boolean = False
        Dim le_mot As String = ""
        Dim suggestion As String = ""

        'CHERCHER MOT
        Try
            EmplacementDuFichier(liste_mots, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                If ligne.ToLower = mot.ToLower Then
                    ok_mot = True
                    le_mot = ligne
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If lecteur IsNot Nothing Then lecteur.Close()

        If Not ok_mot Then
            ' The argument order here is the list code first, then the word.
            Remplir_Suggestion_DicoGR_GENERIQUE(liste_mots, mot, suggestion)
            If suggestion = "" Then MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        'CHERCHER ENTREE SUIVANTE POUR DELIMITER LA DEFINITION
        Dim l_entrée As String = ""
        Try
            EmplacementDuFichier(fichier, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                If ligne <> "" Then l_entrée = Mid(ligne, 1, le_mot.Length + 1)
                If InStr(l_entrée.ToLower, le_mot.ToLower & ";") <> 0 Or
                   InStr(l_entrée.ToLower, le_mot.ToLower & ",") <> 0 Then
                    ' Drops the headword and its ';'. A line matched only through ',' with no ';'
                    ' gives InStr 0, so Mid starts at 1 and keeps the whole line. Example:
                    ' "chat;félin" gives Def "félin".
                    Def = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    Exit Do
                Else
                    l_entrée = ""
                End If
            Loop
        Catch ex As Exception
        End Try
        lecteur.Close()

        'METTRE EN PAS
        If Def <> "" Then
            ' The bold headword is mot as the caller typed it; lstMots below gets the list
            ' spelling le_mot.
            Def = "<b>" & mot & "</b>" & "&nbsp;&nbsp;&nbsp;" & Def
        End If

        'ECRIRE DEFINITION
        Dim texte As String
        texte = Def
        'Emplacement Fichier
        EmplacementDuFichier(3, chemin_fichier)
        'Ecrire Texte
        texte = "<font face = 'Gentium' size = '3'>" & texte
        EnregistreCeDocument(texte, chemin_fichier)
        'Naviguer dans le document
        ctlWeb.Navigate(chemin_fichier)

        'ECRIRE MOT dans ListBox
        lstMots.Text = le_mot
    End Sub

    ''' <summary>
    ''' Single pass over one file that collects two groups. Lines starting with "mot," are entries
    ''' for that form, listed with their lemma and decoded code. Other lines containing ",mot." are
    ''' listed by the form before their first comma. Nothing found still writes a page, with no
    ''' message and no change to lstMots.
    ''' </summary>
    Private Sub DicoGR_DELAF(mot As String)
        Dim chemin_fichier As String = ""
        Dim ligne As String = ""
        Dim lecteur As System.IO.StreamReader = Nothing
        Dim intitulé_fr As String = ""
        Dim infos_gr As String = ""
        Dim intitulé_gr As String = ""
        Dim c_entrée As String = ""
        Dim infos_grammaticales As String = ""

        ' Any exception inside the loop ends the scan, and whatever was gathered so far is still
        ' shown.
        Try
            EmplacementDuFichier(820, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                ' After the first hit, reading stops at the first line whose first letter differs
                ' from mot's. Lines further on in the file are never examined.
                If (intitulé_gr <> "" Or infos_gr <> "") And Mid(ligne, 1, 1).ToLower <> Mid(mot, 1, 1).ToLower Then Exit Do
                If VB.Left(ligne.ToLower, mot.Length + 1) = mot.ToLower & "," Then 'début de fiche
                    'infos_grammaticales
                    c_entrée = Mid(ligne, InStr(ligne, ".") + 1, ligne.Length) 'code des infos grammaticales
                    ' The grammatical code is everything after the first '.'. Each ';' in its
                    ' decoded text is then shown as a red bold separator.
                    DecodeCode_DELAF(c_entrée, infos_grammaticales)
                    infos_grammaticales = Replace(infos_grammaticales, ";", "<font color = 'red'><b>;</b><font color = 'black'>")
                    If InStr(ligne, ",") Then 'mot précédé d'une virgule
                        intitulé_fr = Mid(ligne, InStr(ligne, ",") + 1, ligne.Length)
                        ' For "chats,chat.CODE" with mot "chats", the text after the comma is
                        ' "chat.CODE", cut before the '.' to "chat". The result line is "* chats <
                        ' <b>chat</b> : …".
                        intitulé_fr = Mid(intitulé_fr, 1, InStr(intitulé_fr, ".") - 1)
                    Else 'premier mot de la fiche
                        intitulé_fr = Mid(ligne, 1, InStr(ligne, ".") - 1)
                    End If
                    ' A line such as "chats,.CODE" leaves the lemma empty, so mot itself is shown
                    ' instead.
                    If intitulé_fr = "" Then intitulé_fr = mot
                    intitulé_gr = intitulé_gr & vbCrLf & "* " & mot & " < <b>" & intitulé_fr & "</b> : " & infos_grammaticales
                End If 'début de fiche
                ' Other lines that contain ",word." (comma, word, period) add their own
                ' form, which is the text before their first comma.
                If VB.Left(ligne.ToLower, mot.Length + 1) <> mot.ToLower & "," And InStr(ligne.ToLower, "," & mot & ".") Then 'chercher les mots en fin de phrase
                    ' Example with mot "chat": the line "chattes,chat.CODE" does not start with
                    ' "chat," but contains ",chat.", so it adds "chattes : decoded code". The
                    ' comma is guaranteed here, so the Mid on the next line cannot get a negative
                    ' length.
                    c_entrée = Mid(ligne, InStr(ligne, ".") + 1, ligne.Length) 'code des infos grammaticales
                    DecodeCode_DELAF(c_entrée, infos_grammaticales)
                    infos_gr = infos_gr & vbCrLf & Mid(ligne, 1, InStr(ligne, ",") - 1) & " : " & infos_grammaticales
                End If
            Loop
        Catch ex As Exception
        End Try

        If lecteur IsNot Nothing Then lecteur.Close()

        'ECRIRE DEFINITION
        Dim texte As String
        ' Both groups start with vbCrLf, so the page opens with a break and a blank line separates
        ' the two lists once vbCrLf becomes <br>.
        texte = intitulé_gr & vbCrLf & infos_gr
        texte = Replace(texte, vbCrLf, "<br>")
        'Emplacement Fichier
        EmplacementDuFichier(3, chemin_fichier)
        'Ecrire Texte
        texte = "<font face = 'Gentium' size = '3'>" & texte
        EnregistreCeDocument(texte, chemin_fichier)
        'Naviguer dans le document
        ctlWeb.Navigate(chemin_fichier)
    End Sub

    ''' <summary>
    ''' The word list only decides whether a lookup happens. In the definition file, an entry is a
    ''' header line "mot|1" with its content on the following line. Unlike the other lookups, a read
    ''' error here is reported in a message box.
    ''' </summary>
    Private Sub DicoGR_SynFR(mot As String)
        Dim chemin_fichier As String = ""
        Dim ligne As String = ""
        Dim Def As String = ""
        Dim lecteur As System.IO.StreamReader = Nothing
        Dim ok_mot As Boolean = False
        Dim suggestion As String = ""
        'CHERCHER MOT
        Try
            EmplacementDuFichier(822, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                If ligne.ToLower = mot.ToLower Then
                    ok_mot = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If lecteur IsNot Nothing Then lecteur.Close()

        If Not ok_mot Then
            ' Suggestions for an unknown word come from Remplir_Suggestion_DicoGR_Pape.
            Remplir_Suggestion_DicoGR_Pape(mot, suggestion)
            If suggestion = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        'CHERCHER DEFINITION
        Try
            EmplacementDuFichier(821, chemin_fichier)
            lecteur = New StreamReader(chemin_fichier)
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                ' The word-list check passed, but if no "mot|1" header exists, Def stays "" and an
                ' empty page is shown.
                If ligne.ToLower = mot.ToLower & "|1" Then
                    ' At end of file ReadLine returns Nothing. VB treats Nothing as equal to "",
                    ' so the formatting block below is skipped.
                    Def = lecteur.ReadLine
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            lecteur.Close()
            MessageBox.Show(ex.Message, "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        lecteur.Close()

        'ECRIRE DEFINITION
        If Def <> "" Then
            ' Trace for Def "(nom)|chat|matou": the pipes become ", ", then "), " gives "(nom)<br>
            ' chat, matou", and then "<br>" becomes "<br> → ". The headword is prepended in bold
            ' with green started. Every <br> then gets a black font before it, so only the text up
            ' to the first break after the headword is green.
            Def = Replace(Def, "()", "<br>")
            Def = Replace(Def, "|", ", ")
            Def = Replace(Def, "),", ")<br>")
            Def = Replace(Def, "<br>", "<br> → ")
            Def = "<b>" & mot & "</b><br><font color = 'green'>" & Def
            Def = Replace(Def, "<br>", "<font color = 'black'><br>")
            Def = Replace(Def, "→ ,", " → ")
        End If

        'ECRIRE MOT
        Dim texte As String
        texte = Def
        'Emplacement Fichier
        EmplacementDuFichier(3, chemin_fichier)
        'Ecrire Texte
        texte = "<font face = 'Gentium' size = '3'>" & texte
        EnregistreCeDocument(texte, chemin_fichier)
        'Naviguer dans le document
        ctlWeb.Navigate(chemin_fichier)

        'ECRIRE MOT dans ListBox
        lstMots.Text = mot
    End Sub

    ''' <summary>
    ''' Fills lstMots with the part before the first ';' of each line. Lines without ';' are
    ''' skipped. The reader is opened outside the Try, so a missing file raises to the caller.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_Byl()
        Dim chemin_fichier As String = ""
        EmplacementDuFichier(784, chemin_fichier)
        Dim ligne As String = ""

        Dim fichier As New StreamReader(chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()

        Try
            Do While fichier.Peek <> -1
                ligne = fichier.ReadLine
                If InStr(ligne, ";") <> 0 Then
                    ligne = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    lstMots.Items.Add(ligne)
                End If
            Loop
        Catch ex As Exception
        End Try
        fichier.Close()
    End Sub

    ''' <summary>
    ''' Like every Remplir_ListeDicoGR_* below, this loads each line of one file into lstMots
    ''' unchanged, empty lines included. A missing file makes File.ReadAllLines throw to the caller.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_Bailly()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(787, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_GWK()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(799, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_Trench()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(807, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_Sophocles()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(809, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_Jeanneau()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(813, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()

        Dim myArray() As String = File.ReadAllLines(chemin_fichier)
        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_LewisShort()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(815, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)
        lstMots.Items.AddRange(myArray)
    End Sub

    ''' <summary>
    ''' The list code is the same one DicoGR_Littre uses for its existence check, so every listed
    ''' word passes that check.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_Littre()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(816, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_AcadFR()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(823, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    ''' <summary>
    ''' The list code 819 differs from the 820 that DicoGR_DELAF reads.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_DELAF()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(819, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_SynFR()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(822, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    ''' <summary>
    ''' number is a string code, resolved through EmplacementDuFichier in the same way as liste_mots
    ''' in DicoGR_GENERIQUE.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_GENERIQUE(number As String)
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(number, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_Pape()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(802, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_LSJ()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(790, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()

        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_LSJ_SE()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(795, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_LXXNT()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(796, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    Private Sub Remplir_ListeDicoGR_MLS()
        Dim chemin_fichier As String = ""

        EmplacementDuFichier(792, chemin_fichier)

        'MODIFIER LISTBOX
        lstMots.Items.Clear()
        Dim myArray() As String = File.ReadAllLines(chemin_fichier)

        lstMots.Items.AddRange(myArray)
    End Sub

    ''' <summary>
    ''' Any change to the combo text, typed or selected, reruns the whole form Load handler, with
    ''' the combo as sender.
    ''' </summary>
    Private Sub cboDicos_TextChanged(sender As System.Object, e As System.EventArgs) Handles cboDicos.TextChanged
        frmDicoGR_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Shows every line that contains mot anywhere, not just as a headword, with the first field in
    ''' bold and the last field after it. An empty mot therefore matches every line. No word list is
    ''' checked and lstMots is not updated.
    ''' </summary>
    Private Sub DicoGR_Byl(mot As String)
        Dim original As String = ""
        Dim trduction As String = ""
        Dim texte As String = ""
        Dim ligne As String = ""
        Dim fichier As String = ""
        Dim source As String = ""
        Dim bool As Boolean = False

        EmplacementDuFichier(784, fichier)
        mot = Trim(mot)

        Dim lecteur As New StreamReader(fichier)
        Try
            Do While lecteur.Peek <> -1
                source = lecteur.ReadLine
                ' A line with no ';' makes Mid get length -1 and throw; the Catch then ends the
                ' scan, keeping the lines gathered so far.
                If InStr(source, mot) Then
                    bool = True
                    original = Mid(source, 1, InStr(source, ";") - 1)
                    ' Reversing lets the first ';' find the last field. Example: "logos;x;parole"
                    ' reversed is "elorap;x;sogol", whose first field "elorap" reversed back is
                    ' "parole".
                    source = StrReverse(source)
                    trduction = Mid(source, 1, InStr(source, ";") - 1)
                    trduction = StrReverse(trduction)
                    ligne = "&#8226; <b>" & original & "</b>" & "&nbsp;&nbsp;&nbsp;" & trduction & "<br>"
                    texte = texte & vbCrLf & "<br>" & ligne
                End If
            Loop
        Catch ex As Exception
        End Try
        lecteur.Close()

        If bool Then
            ' Each hit was prefixed with vbCrLf and "<br>", 2+4 characters. Starting at character
            ' 7 removes that prefix from the first hit only.
            texte = Mid(texte, 7, texte.Length)
            texte = "<font face = 'Gentium'>" & texte

            EmplacementDuFichier(3, fichier)

            EnregistreCeDocument(texte, fichier)

            ctlWeb.Navigate(fichier)
        Else
            MessageBox.Show("Mot inconnu.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Maps mot to a strong value through Strong_Depuis_BetaCode_BaseNT, then gets its definition
    ''' through Definition_AMGL. An empty definition leads to suggestions instead of a page.
    ''' </summary>
    Private Sub DicoGR_Abbott(mot As String)
        Dim strong As String = ""
        Dim def As String = ""
        Dim texte As String = ""
        Dim fichier As String = ""
        Dim suggestion As String = ""
        Dim bool As Boolean = False

        EmplacementDuFichier(784, fichier)
        mot = Trim(mot)

        'récupérer le strong associé au mot
        Dim motTranlitéré As String = "" 'pour éviter la nécessité de lier deux procédures
        Strong_Depuis_BetaCode_BaseNT(mot, strong, motTranlitéré)

        'rechercher la définition du strong
        Definition_AMGL(strong, def)

        If def <> "" Then bool = True

        'Demander une premiere aide pour avoir une seconde chance de trouver le strong
        If Not bool Then
            ' The message shows the strong value that was looked up, alongside the word.
            Remplir_Suggestion_DicoGR(mot, suggestion)
            If suggestion = "" Then
                MessageBox.Show("Mot inconnu !", "Strong = " & strong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If


        'Traitement des définitions
        texte = def

        texte = "<font face = 'Gentium'><b>" & texte
        texte = Replace(texte, "[", "</b><br> [<font color = 'green'>")
        texte = Replace(texte, "]", "<font color = 'black'>]<br> ")
        texte = Replace(texte, ",", "</b>,")
        ' The dagger is shown red, then the text returns to black.
        texte = Replace(texte, "†", "<font color = 'red'>†<font color = 'black'>")
        texte = Replace(texte, ",", ",<font color = 'black'>")
        ' The opening parenthesis is turned into a black " (" followed by blue, and the closing
        ' one turns black again. This is the same colouring as in the French lookups, with an
        ' added space.
        texte = Replace(texte, "(", "<font color = 'black'> (<font color = 'blue'>")
        texte = Replace(texte, ")", "<font color = 'black'>) ")

        EmplacementDuFichier(3, fichier)
        EnregistreCeDocument(texte, fichier)

        ctlWeb.Navigate(fichier)
    End Sub

End Class
