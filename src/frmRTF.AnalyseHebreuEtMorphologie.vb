' Looks up a Greek or Hebrew word in line-based data files, pulls out its lemma, Strong number,
' morphology code and definition, and shows them as a labelled text block in the shared
' frmAnalyseMorphologique_Grec window. Each lookup gets its file path from EmplacementDuFichier
' with a numeric key and reads the file line by line with a StreamReader that is closed in
' Finally. Most lookups stop at the first line that matches. The extracted fields go to helpers
' such as DefinitionStrong, DecoderLeCodeMorphologique_Grec_Tauber and LireCodeMorph_WHM for
' decoding, and the result is written to the window's RTF control, where the word is colored blue
' and the labels green. All these methods share that one form instance, so each write into RTF
' replaces what the previous call left there.
Imports System.IO


Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

#Region "Methodes"

#Region "MOT HEBREU ET GREC"

#Region "Afficher une analyse morphologique"

    ''' <summary>
    ''' Finds the line of the book file that holds the chapter marker and the Greek word, reads
    ''' lemma, Strong number and morphology code from it, decodes them and shows the result in a
    ''' modal window. The caller's codemorphologique, lemme, strong and definition values are
    ''' replaced before use, so the lookup depends only on mot, livre and chapitre.
    ''' </summary>
    Private Sub MorphologieGrec_Tauber_Tischendorf(ByVal mot As String, ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal placedumot As Integer, ByVal codemorphologique As String, ByVal lemme As String, ByVal strong As String, ByVal definition As String)

        Dim emplacement As String = ""
        Dim analyse As String = ""
        Call EmplacementDuFichier("8", emplacement)
        ' The file name is the book name plus ".txt", appended to the folder returned for key "8".
        ' A missing file makes the StreamReader constructor throw before the Try block.
        Dim sLine As String = emplacement & livre & ".txt"
        Dim strReader As String = ""

        ' A line matches when it contains " chapitre:" and the word anywhere in it. The first such
        ' line wins, and later lines of the same chapter that also contain the word are never
        ' reached.
        Dim avant As String = " " & chapitre & ":"
        Dim apres As String = "." & Str(placedumot) & " "
        ' Collapses a period followed by a space into a bare period in the chapter marker.
        avant = Replace(avant, ". ", ".")

        Dim l As Boolean = False
        Dim objReader As New System.IO.StreamReader(sLine)
        Try

            Do While objReader.Peek() <> -1
                strReader = objReader.ReadLine()
                If InStr(strReader, avant) <> 0 And InStr(strReader, mot) <> 0 Then
                    l = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        Finally
            objReader.Close()
        End Try

        ' If reading throws before a match, the exception is only logged and l stays False, so the
        ' user sees the not-found message.
        If l = False Then
            MessageBox.Show("Ce code n'a pas été trouvé dans le fichier de Tauber")
            Exit Sub
        End If

        ' ShowDialog cannot be called on a form that is already visible, and
        ' AnalyseGlobale_MotHebreuUnicode shows this same form modelessly, so it is hidden first.
        frmAnalyseMorphologique_Grec.Hide()
        ' The lemma is everything after the first "!" on the line.
        lemme = strReader.Substring(strReader.IndexOf("!") + 1)
        lemme = Trim(lemme)

        ' The fields before the "!" are read right to left by reversing the line. The first
        ' Substring drops the reversed lemma, the "!" and one more character, and the next drops
        ' one whole token. The token after that is the Strong number and the following one is the
        ' morphology code, each reversed back. For a line ending in "X C S W ! L", strong is "S"
        ' and codemorphologique is "C". A token such as X must precede the code, otherwise InStr
        ' finds no space and Mid returns "".
        strReader = StrReverse(strReader)
        strReader = strReader.Substring(InStr(strReader, "!") + 1)
        strReader = Trim(strReader)
        strReader = strReader.Substring(InStr(strReader, " "))
        strReader = Trim(strReader)
        strong = Mid(strReader, 1, InStr(strReader, " "))
        strong = Trim(strong)
        strong = StrReverse(strong)

        strReader = strReader.Substring(InStr(strReader, " "))
        codemorphologique = Mid(strReader, 1, InStr(strReader, " "))
        codemorphologique = Trim(codemorphologique)
        codemorphologique = StrReverse(codemorphologique)

        Call Definition_Strong_NT(strong, definition)
        Call DecoderLeCodeMorphologique_Grec_Tauber(codemorphologique, analyse)

        Dim txt As String
        txt = ""
        ' Only the text after the first ";" of the definition is shown. With no ";", InStr returns
        ' 0, Mid starts at 1, and the definition is shown whole.
        txt = mot & vbCrLf & "Lemme : " & lemme & vbCrLf & "Analyse : " & analyse & vbCrLf & "Strong : " & strong & vbCrLf & "Définition : " & Mid(definition, InStr(definition, ";") + 1, definition.Length)

        Dim longueur As Integer
        longueur = InStr(txt, "Lemme :")
        longueur = InStr(txt, "Analyse :")
        longueur = InStr(txt, "Strong :")
        longueur = InStr(txt, "Définition :")

        ' Assigning Text replaces all earlier formatting, so the coloring must come after it. The
        ' word is the first mot.Length characters and is colored blue.
        frmAnalyseMorphologique_Grec.RTF.Text = txt
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = mot.Length
        frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue

        'Deselection
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        'Colorer les titres
        Dim str_recherche As String
        str_recherche = ""

        'Lemme : 
        Dim ei1, ef1, ef2 As Integer
        ' ef1 is the end of the Find range and ef2 the start of the label's last occurrence. Each
        ' pass selects the next occurrence at or after ei1, colors it green, then moves ei1 one
        ' past that occurrence's start. With "Lemme " only at index 8, the first pass colors it,
        ' ei1 becomes 9, and 9 < 8 ends the loop. An absent label gives ef2 = -1 and no pass.
        ef1 = frmAnalyseMorphologique_Grec.RTF.TextLength
        ei1 = 0

        ' The trailing space means only the label word and that space turn green, while the colon
        ' keeps the default color.
        str_recherche = "Lemme "
        ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
        Do While (ei1 < ef2)
            frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
        Loop

        'Analyse : 
        ei1 = 0
        str_recherche = "Analyse "
        ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
        Do While (ei1 < ef2)
            frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
        Loop

        'Strong
        ei1 = 0
        str_recherche = "Strong "
        ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
        Do While (ei1 < ef2)
            frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
        Loop

        'Définition
        ei1 = 0
        str_recherche = "Définition "
        ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
        Do While (ei1 < ef2)
            frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
        Loop


        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = 0
        'Deselection
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()
        frmMain.txtConcordance.Focus()

        ' ShowDialog blocks until the window is closed, so the size and TextBox1 changes below
        ' only apply to the next time the window is shown.
        frmAnalyseMorphologique_Grec.ShowDialog()
        frmAnalyseMorphologique_Grec.Width = 415
        frmAnalyseMorphologique_Grec.Height = 297

        Me.Focus()
        frmAnalyseMorphologique_Grec.TextBox1.Visible = False

    End Sub

    ''' <summary>
    ''' Searches the file for key "20" for a line holding the current chapter marker and the Hebrew
    ''' word, then builds the analysis text. It fills RTF and the clipboard, and opens the window
    ''' only when afficher is True.
    ''' </summary>
    Private Sub AnalyseHebreu_RTF(ByVal mot As String, ByRef afficher As Boolean)

        ' Book, chapter and verse come from frmMain's current selection, not from parameters.
        Dim livre As String = frmMain.cboLivres.Text
        Dim chapitre As String = frmMain.txtChapitre.Text
        Dim verset As String = frmMain.txtVerset.Text
        Dim sLine As String = ""
        Dim Emplacement As String = ""
        Dim code As String = ""
        Call EmplacementDuFichier("20", Emplacement)

        Dim objReader As New System.IO.StreamReader(Emplacement)
        Dim strReader As String = ""
        Dim avant As String = " " & chapitre & ":"
        Dim nb_mots As Integer = 0
        Dim l As Boolean = False

        Dim i_int As Integer = 0
        Dim nombre_de_sequences As Integer = 0
        Dim Car As String = ""
        Try
            Do While objReader.Peek() <> -1

                If l = True Then Exit Do

                strReader = objReader.ReadLine()
                If strReader <> "" Then
                    For i_int = 1 To strReader.Length
                        Car = Mid(strReader, i_int, 1)
                        If Car = "/" Then
                            nb_mots = nb_mots + 1
                            nombre_de_sequences += 1
                        End If
                    Next

                    ' Both marks are removed before matching, so the word is compared against the
                    ' line without "/" and "\".
                    strReader = Replace(strReader, "/", "")
                    strReader = Replace(strReader, "\", "")

                End If


                If strReader <> "" Then nb_mots = nb_mots + 1

                If InStr(strReader, avant) <> 0 And InStr(strReader, mot) <> 0 Then
                    Car = Mid(strReader, InStr(strReader, ".") + 1, Len(strReader))
                    Car = Mid(Car, 1, InStr(Car, ";") - 1)
                    Car = Mid(strReader, InStr(strReader, " ") + 1)
                    Car = Mid(Car, 1, InStr(Car, ".") - 1)
                    l = True
                    Exit Do
                End If


            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        Finally
            objReader.Close()
        End Try

        If l = True Then
            Dim lemme As String = ""
            ' Takes the field between the first and second ";" after the first period. For "Gn
            ' 1:1.a;H7225;b" this gives "H7225", and the line needs a ";" after that field. This
            ' value is passed to DefinitionStrong and shown under "Strong", while uni is shown
            ' under "Lemme".
            lemme = strReader.Substring(strReader.IndexOf(".") + 1)
            lemme = Mid(lemme, InStr(lemme, ";") + 1, Len(lemme))
            lemme = Mid(lemme, 1, InStr(lemme, ";") - 1)
            lemme = lemme

            Dim uni As String = ""
            Dim atj As String = ""
            Dim definition As String = ""
            Call DefinitionStrong("at", lemme, uni, definition)

            definition = Trim(definition)
            ' Drops one trailing ";" so the definition does not end with the separator.
            If Microsoft.VisualBasic.Right(definition, 1) = ";" Then definition = Mid(definition, 1, definition.Length - 1)

            Dim position_mot As Integer = 0
            Dim position_du_verset_WLC As Integer = 0

            ' position_mot and position_du_verset_WLC are used here only for the
            ' AnalyseMorphologiqueHebreu_WTM call and the window title.
            Call DeterminerAnalyseMorphologiqueMotHebreu(mot, atj, position_mot, position_du_verset_WLC)

            Call AnalyseMorphologiqueHebreu_WTM(livre, chapitre, CStr(position_du_verset_WLC), 0, "", "")


            Dim abrev As String = ""
            Dim code_morphologique As String = ""
            Dim texte As String = ""
            Call DecodeAbrev(livre, abrev)

            ' atj is cleared so the empty check below reflects only what LireCodeMorph_WHM writes,
            ' not anything left from DeterminerAnalyseMorphologiqueMotHebreu.
            atj = ""
            ' The text handed to RecupereCodeMorphMotHebreuBHSUnicode is uni as it stands after
            ' DefinitionStrong. The code it yields is what LireCodeMorph_WHM decodes into atj.
            texte = uni
            Call RecupereCodeMorphMotHebreuBHSUnicode(mot, texte, code, code_morphologique)
            Call LireCodeMorph_WHM(code, atj)

            ' An empty analysis stops here with the "BHS_PM" message, before RTF or the clipboard
            ' is touched.
            If atj = "" Then
                Call MessageBloquant("BHS_PM")
                Exit Sub
            End If

            Dim txt As String
            txt = mot & vbCrLf & "Lemme : " & uni & vbCrLf & "Analyse : " & atj & vbCrLf & "Strong : " & lemme & vbCrLf & "Définition : " & definition

            frmAnalyseMorphologique_Grec.RTF.Text = txt
            ' The clipboard and RTF are filled whether or not the window is shown.
            Clipboard.SetText(txt)

            If afficher = True Then

                ' SBL Hebrew at 14 points is applied to the whole control before the blue and
                ' green coloring.
                frmAnalyseMorphologique_Grec.RTF.Font = New Drawing.Font("SBL Hebrew", 14)

                frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
                frmAnalyseMorphologique_Grec.RTF.SelectionLength = mot.Length
                frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue

                'Deselection
                frmAnalyseMorphologique_Grec.RTF.DeselectAll()

                'Colorer les titres
                Dim str_recherche As String
                str_recherche = ""

                'Lemme : 
                Dim ei1, ef1, ef2 As Integer
                ef1 = frmAnalyseMorphologique_Grec.RTF.TextLength
                ei1 = 0

                str_recherche = "Lemme "
                ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
                Do While (ei1 < ef2)

                    frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
                Loop

                'Analyse : 
                ei1 = 0
                str_recherche = "Analyse "
                ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
                Do While (ei1 < ef2)
                    frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
                Loop

                'Strong
                ei1 = 0
                str_recherche = "Strong "
                ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
                Do While (ei1 < ef2)
                    frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
                Loop

                'Accent
                ei1 = 0
                ' No line of txt starts with "Accent ", so this pass colors something only if the
                ' analysis or definition contains that word followed by a space.
                str_recherche = "Accent "
                ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
                Do While (ei1 < ef2)
                    frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
                Loop

                'Définition
                ei1 = 0
                str_recherche = "Définition "
                ef2 = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(str_recherche)
                Do While (ei1 < ef2)
                    frmAnalyseMorphologique_Grec.RTF.Find(str_recherche, ei1, ef1, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    ei1 = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(str_recherche, ei1) + 1
                Loop

                ' Colors red the text between the first "[" and the first "]". With "[" at index
                ' 40 and "]" at 45, iStart is 41 and the selection covers the 4 characters from 41
                ' to 44.
                If InStr(txt, "[") <> 0 Then
                    Dim iStart As Integer = frmAnalyseMorphologique_Grec.RTF.Find("[") + 1
                    Dim iEnd As Integer = frmAnalyseMorphologique_Grec.RTF.Find("]")
                    frmAnalyseMorphologique_Grec.RTF.SelectionStart = iStart
                    frmAnalyseMorphologique_Grec.RTF.SelectionLength = iEnd - iStart
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Red
                End If

                frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
                'Deselection
                frmAnalyseMorphologique_Grec.RTF.DeselectAll()

                frmAnalyseMorphologique_Grec.Text = "Verset : " & position_du_verset_WLC.ToString & " , Mot : " & position_mot.ToString

                frmAnalyseMorphologique_Grec.RTF.DeselectAll()
                ' Modal, so the focus and visibility calls after it run only once the window is
                ' closed.
                frmAnalyseMorphologique_Grec.ShowDialog()
                frmAnalyseMorphologique_Grec.TextBox1.Focus()
                frmAnalyseMorphologique_Grec.TextBox1.Visible = False
                frmMain.txtConcordance.Focus()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Finds the word's entry in the file for key "12", where the word appears in double quotes,
    ''' and extracts a digits-only Strong number and a reference list. It then shows word, lemma,
    ''' Strong number and definition in the shared window, opened modelessly. The strong and versets
    ''' arguments are recomputed here, so their caller values are not used.
    ''' </summary>
    Private Sub AnalyseGlobale_MotHebreuUnicode(ByVal mot As String, ByVal strong As String, ByVal uni As String, ByVal accent As String, ByVal versets As String, ByVal definition As String)


        Dim Emplacement As String = ""        'Analyser additionnelle       
        Call EmplacementDuFichier("12", Emplacement)
        Dim objReader As New System.IO.StreamReader(Emplacement)
        Dim strReader As String = ""
        ' The quotes make a match require the exact word between quotes, not the word as part of a
        ' longer one.
        Dim avant As String = Chr(34) & mot & Chr(34)
        Dim resultat As String = ""
        Dim trouve As Boolean = False
        Try

            Do While objReader.Peek() <> -1
                strReader = objReader.ReadLine
                If trouve = True Then Exit Do

                ' The entry runs from the matching line through each following line, stopping
                ' before the first line that contains "</w>". The outer loop then reads one more
                ' line and exits on trouve.
                If InStr(strReader, avant) <> 0 Then
                    trouve = True
                    resultat = strReader
                    Do
                        strReader = objReader.ReadLine
                        If InStr(strReader, "</w>") <> 0 Then Exit Do
                        resultat = resultat & vbCrLf & strReader
                    Loop

                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        Finally
            objReader.Close()
            resultat = resultat
        End Try

        If trouve = False Then
            MessageBox.Show("Mot non trouvé", "Mot inconnu", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Mid(...,4) skips "a=" and one more character, the text is cut after the first ">", and
        ' only digit characters are kept. For a="H1254"> this gives H1254"> and then 1254.
        strong = Mid(resultat, InStr(resultat, "a="), Len(resultat))
        strong = Mid(strong, 4, Len(strong))
        strong = Mid(strong, 1, InStr(strong, ">"))

        Dim outt As String = ""
        Dim Incre As Integer = 1
        Dim Decoup As String = ""
        Dim I As Integer
        For I = 1 To strong.Length
            Decoup = Mid(strong, Incre, 1)
            If IsNumeric(Decoup) Then
                outt = outt + Decoup
            End If
            Incre = Incre + 1
        Next
        strong = outt


        ' Everything after the first ">" is kept. Each "<r>" is removed, each "</r>" becomes ", ",
        ' tab pairs become a space and line breaks vanish. After Trim the list ends with ",",
        ' which Substring removes, so "<r>A</r><r>B</r>" becomes "A, B".
        resultat = Mid(resultat, InStr(resultat, ">") + 1, resultat.Length)
        resultat = Replace(resultat, "<r>", "")
        resultat = Replace(resultat, "</r>", ", ")
        resultat = Replace(resultat, vbTab & vbTab, " ")
        resultat = Replace(resultat, vbCrLf, "")
        versets = Trim(resultat)
        versets = versets.Substring(0, versets.Length - 1)

        Call DefinitionStrong("at", strong, uni, definition)

        Dim s As String
        s = mot & vbCrLf & "Lemme : " & uni & vbCrLf & "Strong : " & strong & vbCrLf & "Définition : " & definition

        frmAnalyseMorphologique_Grec.RTF.Text = s
        frmAnalyseMorphologique_Grec.RTF.Font = New Drawing.Font("SBL Hebrew", 14)
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()
        ' Show leaves the window modeless, which is why the Greek lookup hides it before calling
        ' ShowDialog.
        frmAnalyseMorphologique_Grec.Show()
        frmAnalyseMorphologique_Grec.Focus()

    End Sub

    ''' <summary>
    ''' Takes the position-th non-blank line of the file for key "21" and decodes the text after its
    ''' first "@" through LireCodeMorph_WHM. For position 3 and lines "a@x", "", "b@y", "c@z", the
    ''' count goes 1, 1, 2, 3 and code becomes "z".
    ''' </summary>
    Private Sub RecupereMorphologieHebreu(ByVal position As Integer, ByRef code As String, ByRef analyse As String)

        'Recuperer le livre, le chapitre et le verset
        Dim emplacement As String = ""
        Call EmplacementDuFichier("21", emplacement)
        Dim objReader As New System.IO.StreamReader(emplacement)
        Dim strReader As String = ""
        Dim nb_mots As Integer = 0
        Try

            Do While objReader.Peek() <> -1

                strReader = objReader.ReadLine

                ' Because of the Trim, lines made only of spaces are not counted.
                strReader = Trim(strReader)
                If strReader <> "" Then
                    nb_mots = nb_mots + 1
                End If

                ' If position exceeds the number of non-blank lines, the loop runs to the end and
                ' the last line read is decoded.
                If nb_mots = position Then
                    Exit Do
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)

        Finally
            objReader.Close()
        End Try

        code = ""
        ' Without "@", InStr returns 0, Mid starts at 1, and the whole line becomes the code.
        code = Mid(strReader, InStr(strReader, "@") + 1, strReader.Length)
        Call LireCodeMorph_WHM(code, analyse)

    End Sub


    ''' <summary>
    ''' Keeps only the lines of the file for key "20" that contain car, and passes them to
    ''' EnregistreCeDocument with the path they were read from.
    ''' </summary>
    Private Sub ModifierTexteMorphChapitre(ByVal car As String)

        Dim emplacement As String = ""
        Call EmplacementDuFichier("20", emplacement)

        Dim objReader As New System.IO.StreamReader(emplacement)
        Dim strReader As String = ""
        Dim avant As String = car
        Dim resultat As String = ""
        Try

            Do While objReader.Peek() <> -1
                strReader = objReader.ReadLine

                If InStr(strReader, avant) <> 0 Then
                    ' Each kept line is preceded by a line break, so the result begins with a line
                    ' break and keeps the file's line order.
                    resultat = resultat & vbCrLf & strReader
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)

        Finally
            objReader.Close()
        End Try
        ' The reader is closed in Finally before this call, so the file is no longer held open
        ' when the same path is handed over.
        EnregistreCeDocument(resultat, emplacement)

    End Sub

#End Region

#End Region

#End Region

End Class
