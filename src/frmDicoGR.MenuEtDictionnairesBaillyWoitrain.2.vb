' Handles a context-menu link string by opening a Bible passage in the main form or by loading a
' word into txtMot, and looks Greek words up in the Bailly and Woitrain dictionaries, which are
' stored as text files. Each lookup makes two passes. It first scans a truncated concordance file
' to turn the word into a stem, then scans the dictionary file for lines that begin with that
' stem. The matched text is wrapped in HTML font tags for colouring. DicoGR_Bailly and
' DicoGR_Woitrain write the HTML to the file resolved for number 3 and point ctlWeb at it.
' Definition_Bailly_New and Definition_Woitrain return the HTML through their ByRef argument
' instead.
Option Compare Text
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

#Region "Fonctions propres à frmDicoGR"

#Region "MenuContextuel_frmDicoGR"
    ''' <summary>
    ''' The markers are tested in a fixed order: BKK, NA27, LSG, then DGB, MLS, BAILLY, LSJ, MLS,
    ''' HEB and STR. The first three open a Bible and exit. The later blocks all keep running on the
    ''' tt already trimmed by earlier blocks, so a later marker is only found in what is left of the
    ''' string.
    ''' </summary>
    Private Sub MenuContextuel_frmDicoGR(ByVal tt As String)
        Dim livre As String
        Dim chap As String
        Dim verset As String
        Dim course_tt As String
        Dim course_heb As String

        '*************************************************************************************
        If InStr(tt, "BKK", vbTextCompare) <> 0 Then
            'Recherche du livre, du chapitre et du verset.
            tt = Mid(tt, InStr(tt, "BKK", vbTextCompare), tt.Length)
            ' Keeps what follows the first "_" after the marker. Example: "BKK_GEN_3:12" becomes
            ' "GEN_3:12", so livre is "GEN".
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            livre = Mid(tt, 1, 3)
            ' chap starts empty and is handed with livre to DecodeAbrev, which works from the
            ' three-letter book code.
            chap = ""
            ' With "GEN_3:12", the text after the next "_" is "3:12". Cutting it before ":" leaves
            ' verset = "3", and the part after ":" becomes course_heb = "12". The string must
            ' contain ":" after the book code, or Mid receives a negative length.
            verset = Mid(tt, InStr(tt, "_", vbTextCompare) + 1)
            verset = Mid(verset, 1, InStr(verset, ":", vbTextCompare) - 1)
            course_heb = Mid(tt, InStr(tt, ":", vbTextCompare) + 1)
            'Encodage avec le codage abrégé de la base de données.
            DecodeAbrev(chap, livre)
            'Affichage de la Bible hébraïque.
            Me.Show()
            ' The form is shown both before and after the frmMain calls, so it is displayed again
            ' once they return.
            frmMain.btnFermerFenetres.PerformClick()
            ' Passes "BHS" as the corpus. The last argument is True, and the other two string
            ' arguments are empty.
            frmMain.LireBible_BW(chap, verset, course_heb, "BHS", "", "", True)
            Me.Show()
            ' Disabling the timer prevents the timer_DicoGR tick from running again after a Bible
            ' has been opened.
            timer_DicoGR.Enabled = False
            Exit Sub
        End If
        '*************************************************************************************
        If InStr(tt, "NA27", vbTextCompare) <> 0 Then
            'Recherche du livre, du chapitre et du verset.
            tt = Mid(tt, InStr(tt, "NA27", vbTextCompare), tt.Length)
            ' Parsed exactly like the BKK case. The text after ":" goes to course_tt instead of
            ' course_heb.
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            livre = Mid(tt, 1, 3)
            chap = ""
            verset = Mid(tt, InStr(tt, "_", vbTextCompare) + 1)
            verset = Mid(verset, 1, InStr(verset, ":", vbTextCompare) - 1)
            course_tt = Mid(tt, InStr(tt, ":", vbTextCompare) + 1)
            'Encodage avec le codage abrégé de la base de données.
            DecodeAbrev(chap, livre)
            'Affichage de la Bible grecque.
            Me.Show()
            frmMain.btnFermerFenetres.PerformClick()
            ' Same call as the BKK case, but with the "NA27" corpus.
            frmMain.LireBible_BW(chap, verset, course_tt, "NA27", "", "", True)
            Me.Show()
            timer_DicoGR.Enabled = False
            Exit Sub
        End If
        '*************************************************************************************
        If InStr(tt, "LSG", vbTextCompare) <> 0 Then
            'Recherche du livre, du chapitre et du verset.
            tt = Mid(tt, InStr(tt, "LSG", vbTextCompare), tt.Length)
            ' Same parsing as the BKK and NA27 cases.
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            livre = Mid(tt, 1, 3)
            chap = ""
            verset = Mid(tt, InStr(tt, "_", vbTextCompare) + 1)
            verset = Mid(verset, 1, InStr(verset, ":", vbTextCompare) - 1)
            course_tt = Mid(tt, InStr(tt, ":", vbTextCompare) + 1)
            'Encodage avec le codage abrégé de la base de données.
            DecodeAbrev(chap, livre)
            ' Only in the LSG case: if DecodeAbrev left chap empty, frmChoixCorpus.RefVersLivre
            ' gets a second try at filling it from livre.
            If chap = "" Then
                'Encodage complet du nom du livre. Ex.: Apoc => Apocalypse.
                frmChoixCorpus.RefVersLivre(livre, chap)
            End If
            'Affichage de la Bible Louis Segond.
            Me.Show()
            frmMain.btnFermerFenetres.PerformClick()
            ' Opens the passage with the "LSG" corpus, with the same other arguments as the two
            ' cases above.
            frmMain.LireBible_BW(chap, verset, course_tt, "LSG", "", "", True)
            Me.Show()
            timer_DicoGR.Enabled = False
            Exit Sub
        End If
        '*************************************************************************************
        If InStr(tt, "DGB", vbTextCompare) <> 0 Then
            ' From here on, the blocks do not exit. Each one puts the text after the marker's
            ' first "_" into txtMot with a trailing space.
            tt = Mid(tt, InStr(tt, "DGB", vbTextCompare), tt.Length)
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            ' These rules apply only when the form's caption contains "Grec". Option Compare Text
            ' makes the "=" test case-insensitive. A final "s" becomes "j", so "logos" turns into
            ' "logoj". A final "omai" becomes "w".
            If Strings.Right(tt, 1) = "s" And InStr(Text, "Grec", vbTextCompare) <> 0 Then tt = Mid(tt, 1, tt.Length - 1) & "j"
            If Strings.Right(tt, 4) = "omai" And InStr(Text, "Grec", vbTextCompare) <> 0 Then tt = Mid(tt, 1, tt.Length - 4) & "w"
            txtMot.Text = tt & " "
        End If
        '*************************************************************************************
        If InStr(tt, "MLS", vbTextCompare) <> 0 Then
            ' This block runs on the already-trimmed tt. After the DGB block, it only fires if the
            ' remaining word still contains "MLS".
            tt = Mid(tt, InStr(tt, "MLS", vbTextCompare), tt.Length)
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            txtMot.Text = tt & " "
        End If
        '*************************************************************************************
        If InStr(tt, "BAILLY", vbTextCompare) <> 0 Then
            ' Same extraction as the other word markers. The text after the first "_" following
            ' "BAILLY" is loaded into txtMot.
            tt = Mid(tt, InStr(tt, "BAILLY", vbTextCompare), tt.Length)
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            txtMot.Text = tt & " "
        End If
        '*************************************************************************************
        If InStr(tt, "LSJ", vbTextCompare) <> 0 Then
            ' Loads the text after the first "_" following "LSJ" into txtMot.
            tt = Mid(tt, InStr(tt, "LSJ", vbTextCompare), tt.Length)
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            txtMot.Text = tt & " "
        End If
        '*************************************************************************************
        If InStr(tt, "MLS", vbTextCompare) <> 0 Then
            ' A second MLS test on whatever tt is left after the BAILLY and LSJ blocks. It repeats
            ' the extraction, so txtMot can be overwritten again.
            tt = Mid(tt, InStr(tt, "MLS", vbTextCompare), tt.Length)
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            txtMot.Text = tt & " "
        End If
        '*************************************************************************************
        If InStr(tt, "HEB", vbTextCompare) <> 0 Then
            ' Loads the text after the first "_" following "HEB" into txtMot.
            tt = Mid(tt, InStr(tt, "HEB", vbTextCompare), tt.Length)
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            txtMot.Text = tt & " "
        End If
        '*************************************************************************************
        If InStr(tt, "STR", vbTextCompare) <> 0 AndAlso InStr(tt, "#*", vbTextCompare) <> 0 Then
            ' The STR marker only counts when tt also contains "#*".
            tt = Mid(tt, InStr(tt, "STR", vbTextCompare), tt.Length)
            tt = Mid(tt, InStr(tt, "_", vbTextCompare) + 1, tt.Length)
            txtMot.Text = tt & " "
        End If
        '*************************************************************************************
    End Sub
#End Region

#Region "DicoGR_Bailly"
    ''' <summary>
    ''' Shows a Bailly entry for mot in ctlWeb. A word containing "f:" is handled as French and sent
    ''' to the French-to-Greek suggestions. Otherwise the word goes through the concordance and then
    ''' the dictionary file.
    ''' </summary>
    Private Sub DicoGR_Bailly(ByVal mot As String)
        Dim fichier_tt As String = ""
        Dim Ligne As String = ""
        Dim entree As String = ""
        Dim sr As StreamReader = Nothing
        Dim succes As Boolean = False
        Dim mot_tronque As String = ""
        Dim sugg As String = ""
        Dim definitions As String = ""

        ' The test finds "f:" anywhere in mot, but Mid(mot, 3) always drops the first two
        ' characters.
        If InStr(mot, "f:", vbTextCompare) <> 0 Then
            'Suggestions de mots (Français => Grec)
            mot = Mid(mot, 3)
            ' In this branch, mot_tronque stays empty, so lstMots is cleared at the end. The page
            ' is built from whatever definitions holds after this call.
            Suggestions_FrancaisGrec_Bailly(mot, definitions)
        Else
            'idem, mais affiche en plus les mots approchants en Grec.
            Try
                'Lecture de la concordance tronquée dans la base de données.
                EmplacementDuFichier(788, fichier_tt)
                ' Each line is lowercased before the search, but mot is not, because
                ' String.Contains ignores Option Compare Text. mot therefore has to be lowercase
                ' already to match ";mot;" or ";mot ;".
                sr = New IO.StreamReader(fichier_tt)
                While sr.Peek <> -1
                    Ligne = sr.ReadLine()
                    If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                        succes = True
                        ' The stem runs from the second character up to the next ";". Example:
                        ' "Xabc;def;" gives "abc;def;", which is cut to "abc".
                        mot_tronque = Mid(Ligne, 2, Ligne.Length)
                        mot_tronque = Mid(mot_tronque, 1, InStr(mot_tronque, ";", vbTextCompare) - 1)
                        ' Exit Try leaves both the loop and the Try, so only the first matching
                        ' concordance line is used.
                        Exit Try
                    End If
                End While
            Catch ex As Exception
            End Try
            ' The reader is only closed if it was created. An exception while opening the file
            ' leaves sr as Nothing.
            If sr IsNot Nothing Then sr.Close()
            If Not succes Then
                'Suggestions de mots Français et Grecs.
                Remplir_Suggestion_DicoGR_Bailly(mot, sugg)
                ' A non-empty sugg ends the method without writing any page. The message box
                ' appears only when there are neither matches nor suggestions.
                If sugg <> "" Then
                    Exit Sub
                Else
                    MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Else
                Dim ligne_tt As String = ""
                Try
                    'Lecture des entrées du Dictionnaire de Bailly.
                    EmplacementDuFichier(789, fichier_tt)
                    ' The dictionary is read from the path resolved for number 789, which reuses
                    ' fichier_tt.
                    sr = New IO.StreamReader(fichier_tt)
                    While sr.Peek <> -1
                        Ligne = sr.ReadLine
                        ' The prefix is stem length + 1 characters. It can only equal stem & ";"
                        ' or stem & ",", so a line matches only when it begins with exactly the
                        ' stem and then that separator. For stem "abc", "abc;..." matches and
                        ' "abcd;..." does not.
                        If Ligne <> "" Then ligne_tt = Mid(Ligne, 1, mot_tronque.Length + 1)
                        'Recherche le mot dans la liste du dictionnaire.
                        If InStr(ligne_tt.ToLower, mot_tronque.ToLower & ";", vbTextCompare) <> 0 Or _
                        InStr(ligne_tt.ToLower, mot_tronque.ToLower & ",", vbTextCompare) <> 0 Then
                            'Arrêt du ReadLine si le mot est trouvé.
                            entree = "<b>" & Ligne
                            ' The entry opens in bold. Semicolons are turned into spaces for
                            ' display.
                            entree = Replace(entree, ";", " ", , , vbTextCompare)
                            ' Only the first matching dictionary line is kept.
                            Exit While
                        End If
                        ' Clearing the prefix stops an empty line, which skips the assignment
                        ' above, from being tested with the previous line's prefix.
                        ligne_tt = ""
                    End While
                Catch ex As Exception
                End Try
                ' Unlike the first reader, this one is closed without checking for Nothing.
                sr.Close()
                definitions = entree
                'Coloriage des définitions.
                ColoriserChiffres("chiffres", "vert", definitions)
                ColoriserChiffres("||", "bleu", definitions)
                ' Putting "</b>" before each "<br>" ends the bold headline at the first line
                ' break.
                definitions = Replace(definitions, "<br>", "</b><br>", , , vbTextCompare)
                ' Each "(" opens a blue font and each ")" switches back to black before the
                ' bracket. Each "[" opens gray and each "]" switches back to black.
                definitions = Replace(definitions, "(", "(<font color = 'blue'>", , , vbTextCompare)
                definitions = Replace(definitions, ")", "<font color = 'black'>)", , , vbTextCompare)
                definitions = Replace(definitions, "[", "[<font color = 'gray'>", , , vbTextCompare)
                definitions = Replace(definitions, "]", "<font color = 'black'>]", , , vbTextCompare)
            End If
        End If
        'Accès du fichier .html et navigation.
        Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style>"
        ' The output path is resolved for number 3. The style block strips link underlines, keeps
        ' links black and turns hovered links red.
        EmplacementDuFichier(3, fichier_tt)
        definitions = "<font face = 'Gentium' size = '3'>" & definitions
        EnregistreCeDocument(style & definitions, fichier_tt)
        ctlWeb.Navigate(fichier_tt)
        ' Shows the stem in lstMots. It is empty when the concordance had no match.
        lstMots.Text = mot_tronque
    End Sub
#End Region

#Region "Definition_Bailly_New"
    ''' <summary>
    ''' Builds the Bailly HTML for mot and returns it in def_bailly without displaying it. Unlike
    ''' DicoGR_Bailly, it keeps every matching dictionary line, not just the first.
    ''' </summary>
    Public Sub Definition_Bailly_New(ByVal mot As String, ByRef def_bailly As String)
        Dim fichier_tt As String = ""
        Dim Ligne As String = ""
        Dim definitions As String = ""
        Dim sr As StreamReader = Nothing
        Dim mot_tronque As String = ""

        ' mot goes through GrecUni_BetaSansAccents before the concordance search, which uses the
        ' same match test as DicoGR_Bailly.
        GrecUni_BetaSansAccents(mot)
        Try
            'Lecture de la concordance tronquée dans la base de données.
            EmplacementDuFichier(788, fichier_tt)
            sr = New IO.StreamReader(fichier_tt)
            While sr.Peek <> -1
                Ligne = sr.ReadLine()
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    ' The stem is extracted as in DicoGR_Bailly: from the second character up to
                    ' the next ";".
                    mot_tronque = Mid(Ligne, 2, Ligne.Length)
                    mot_tronque = Mid(mot_tronque, 1, InStr(mot_tronque, ";", vbTextCompare) - 1)
                    Exit Try
                End If
            End While
        Catch ex As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()
        ' There is no success flag. If the concordance has no match, the stem stays empty, and any
        ' dictionary line whose first character is ";" or "," will match.
        Dim ligne_tt As String = ""
        Try
            'Lecture des entrées du Dictionnaire de Bailly.
            EmplacementDuFichier(789, fichier_tt)
            sr = New IO.StreamReader(fichier_tt)
            While sr.Peek <> -1
                Ligne = sr.ReadLine
                ' Empty lines keep the prefix empty, so they can never match.
                If Ligne <> "" Then ligne_tt = Mid(Ligne, 1, mot_tronque.Length + 1)
                'Recherche le mot dans la liste du dictionnaire.
                If InStr(ligne_tt.ToLower, mot_tronque.ToLower & ";", vbTextCompare) <> 0 Or _
                InStr(ligne_tt.ToLower, mot_tronque.ToLower & ",", vbTextCompare) <> 0 Then
                    ' The first match starts the result. Each later match is appended after
                    ' "<br><br>" and opens in bold again.
                    If definitions = "" Then
                        definitions = "<b>" & Ligne
                    Else
                        definitions = definitions & "<br><br><b>" & Ligne
                    End If
                    ' The replacement runs over the whole accumulated text after each match.
                    ' Earlier entries have no semicolons left, so they stay unchanged.
                    definitions = Replace(definitions, ";", " ", , , vbTextCompare)
                End If
                ligne_tt = ""
            End While
        Catch ex As Exception
        End Try
        sr.Close()
        'Coloriage des définitions.
        ColoriserChiffres("chiffres", "vert", definitions)
        ColoriserChiffres("||", "bleu", definitions)
        definitions = Replace(definitions, "<br>", "</b><br>", , , vbTextCompare)
        ' Uses the same bracket colouring as DicoGR_Bailly. An empty result stays empty.
        definitions = Replace(definitions, "(", "(<font color = 'blue'>", , , vbTextCompare)
        definitions = Replace(definitions, ")", "<font color = 'black'>)", , , vbTextCompare)
        definitions = Replace(definitions, "[", "[<font color = 'gray'>", , , vbTextCompare)
        definitions = Replace(definitions, "]", "<font color = 'black'>]", , , vbTextCompare)
        ' The caller gets the coloured HTML without the font and style wrapper that DicoGR_Bailly
        ' adds.
        def_bailly = definitions
    End Sub
#End Region

#Region "DicoGR_Woitrain"
    ''' <summary>
    ''' Shows a Woitrain entry for mot. It uses the concordance at 836 and the dictionary at 835,
    ''' and entries can run over several lines.
    ''' </summary>
    Private Sub DicoGR_Woitrain(ByVal mot As String)
        Dim fichier_tt As String = ""
        Dim Ligne As String = ""
        Dim entree As String = ""
        Dim sr As StreamReader = Nothing
        Dim succes As Boolean = False
        Dim mot_tronque As String = "" : Dim sugg As String = ""

        'Lecture de la concordance tronquée dans la base de données.
        Try
            ' The match test is the same as in the Bailly lookups. mot is compared against
            ' lowercased lines, so it must already be lowercase.
            EmplacementDuFichier(836, fichier_tt)
            sr = New IO.StreamReader(fichier_tt)
            While sr.Peek <> -1
                Ligne = sr.ReadLine()
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    succes = True
                    mot_tronque = Mid(Ligne, 2, Ligne.Length)
                    mot_tronque = Mid(mot_tronque, 1, InStr(mot_tronque, ";", vbTextCompare) - 1)
                    Exit Try
                End If
            End While
        Catch ex As Exception
        End Try
        ' sr is closed without checking it for Nothing.
        sr.Close()
        If Not succes Then
            'Suggestions de mots.
            Remplir_Suggestion_DicoGR_Woitrain(mot, sugg)
            ' If suggestions were found, the method just returns and leaves the current page in
            ' place.
            If sugg = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            Dim alpha As String = ""
            'Chargement de la banque de formules.
            frmMain.ToutLireFichier(808, alpha)
            Dim ligne_tt As String = ""
            Try
                'Lecture dans le Dictionnaire de Woitrain.
                EmplacementDuFichier(835, fichier_tt)
                sr = New IO.StreamReader(fichier_tt)
                While sr.Peek <> -1
                    Ligne = sr.ReadLine
                    ' The prefix is stem length + 2 characters, so stem & " " or stem & "," can
                    ' start at the first or second character. With stem "abc", both "abc, ..." and
                    ' "*abc, ..." match.
                    ligne_tt = Mid(Ligne, 1, mot_tronque.Length + 2)
                    'Recherche le mot dans la liste du dictionnaire.
                    If InStr(ligne_tt, mot_tronque & " ", vbTextCompare) <> 0 Or InStr(ligne_tt, mot_tronque & ",", vbTextCompare) <> 0 Then
                        entree = "<b>" & Ligne
                        While sr.Peek <> -1
                            Ligne = sr.ReadLine
                            ' A following line is kept while its first character appears in alpha.
                            ' An empty line gives "", which InStr finds at position 1 when alpha
                            ' is not empty, so empty lines are kept. The first line that does not
                            ' qualify is read but dropped.
                            If InStr(alpha, Mid(Ligne, 1, 1), vbTextCompare) = 0 Then Exit While
                            entree = entree & vbNewLine & Ligne
                        End While
                        ' Only the first matching headword and its continuation lines are used.
                        Exit While
                    End If
                End While
            Catch ex As Exception
            End Try
            sr.Close()
            Dim definitions As String = entree
            'Coloriage des définitions.
            ColoriserChiffres("chiffres", "vert", definitions)
            ColoriserChiffres("||", "bleu", definitions)
            ' "</b>" is put before every colon, so the bold headline ends at its first colon or
            ' line break.
            definitions = Replace(definitions, ":", "</b>:", , , vbTextCompare)
            definitions = Replace(definitions, "<br>", "</b><br>", , , vbTextCompare)
            definitions = Replace(definitions, "(", "(<font color = 'blue'>", , , vbTextCompare)
            definitions = Replace(definitions, ")", "<font color = 'black'>)", , , vbTextCompare)
            definitions = Replace(definitions, "[", "[<font color = 'gray'>", , , vbTextCompare)
            definitions = Replace(definitions, "]", "<font color = 'black'>]", , , vbTextCompare)
            'Accès du fichier .html et navigation.
            EmplacementDuFichier(3, fichier_tt)
            definitions = "<font face = 'Gentium' size = '3'>" & definitions
            ' Unlike DicoGR_Bailly, no style block is written, so links keep the browser's default
            ' look.
            EnregistreCeDocument(definitions, fichier_tt)
            ctlWeb.Navigate(fichier_tt)
            ' lstMots is only updated when a stem was found.
            lstMots.Text = mot_tronque
        End If
    End Sub
#End Region

#Region "Definition_Woitrain"
    ''' <summary>
    ''' Returns the Woitrain HTML for mot_beta in def_woitrain, or an empty string when the
    ''' concordance has no match. It uses the same two passes and continuation rule as
    ''' DicoGR_Woitrain.
    ''' </summary>
    Public Sub Definition_Woitrain(ByVal mot_beta As String, ByRef def_woitrain As String)
        Dim fichier_tt As String = ""
        Dim Ligne As String = ""
        Dim mot_uni As String = ""
        Dim def_w As String = ""
        Dim sr As StreamReader = Nothing
        Dim succes As Boolean = False
        Dim mot As String = mot_beta
        Dim mot_tronque As String = ""

        mot_uni = mot
        GrecUni_BetaSansAccents(mot_uni)

        'Lecture de la concordance tronquée dans la base de données.
        Try
            EmplacementDuFichier(836, fichier_tt)
            sr = New IO.StreamReader(fichier_tt)
            While sr.Peek <> -1
                Ligne = sr.ReadLine()
                ' The concordance is searched with mot, an unconverted copy of mot_beta.
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    succes = True
                    mot_tronque = Mid(Ligne, 2, Ligne.Length)
                    mot_tronque = Mid(mot_tronque, 1, InStr(mot_tronque, ";", vbTextCompare) - 1)
                    Exit Try
                End If
            End While
        Catch ex As Exception
        End Try
        sr.Close()
        If Not succes Then
            ' def_woitrain is cleared before the early exit, so callers never see a stale value.
            def_woitrain = ""
            Exit Sub
        End If
        Dim alpha As String = ""
        'Chargement de la banque de formules.
        frmMain.ToutLireFichier(808, alpha)
        Dim ligne_tt As String = ""
        Try
            'Lecture dans le Dictionnaire de Woitrain.
            EmplacementDuFichier(835, fichier_tt)
            sr = New IO.StreamReader(fichier_tt)
            While sr.Peek <> -1
                Ligne = sr.ReadLine
                ' The prefix window is the same stem length + 2 used in DicoGR_Woitrain.
                ligne_tt = Mid(Ligne, 1, mot_tronque.Length + 2)
                'Recherche le mot dans la liste du dictionnaire.
                If InStr(ligne_tt, mot_tronque & " ", vbTextCompare) <> 0 Or InStr(ligne_tt, mot_tronque & ",", vbTextCompare) <> 0 Then
                    def_w = "<b>" & Ligne
                    While sr.Peek <> -1
                        Ligne = sr.ReadLine
                        ' Continuation ends at the first line whose first character is not in
                        ' alpha. That line is not added.
                        If InStr(alpha, Mid(Ligne, 1, 1), vbTextCompare) = 0 Then Exit While
                        def_w = def_w & vbNewLine & Ligne
                    End While
                    Exit While
                End If
            End While
        Catch ex As Exception
        End Try
        sr.Close()
        ' If the stem was found but no dictionary line matched, def_w stays empty and an empty
        ' string is returned.
        Dim definitions As String = def_w
        'Coloriage des définitions.
        ColoriserChiffres("chiffres", "vert", definitions)
        ColoriserChiffres("||", "bleu", definitions)
        ' These are the same colon, line-break and bracket replacements as in DicoGR_Woitrain.
        definitions = Replace(definitions, ":", "</b>:", , , vbTextCompare)
        definitions = Replace(definitions, "<br>", "</b><br>", , , vbTextCompare)
        definitions = Replace(definitions, "(", "(<font color = 'blue'>", , , vbTextCompare)
        definitions = Replace(definitions, ")", "<font color = 'black'>)", , , vbTextCompare)
        definitions = Replace(definitions, "[", "[<font color = 'gray'>", , , vbTextCompare)
        definitions = Replace(definitions, "]", "<font color = 'black'>]", , , vbTextCompare)
        ' The HTML is returned without the font wrapper that the display version adds before
        ' saving.
        def_woitrain = definitions
    End Sub
#End Region

#End Region

End Class
