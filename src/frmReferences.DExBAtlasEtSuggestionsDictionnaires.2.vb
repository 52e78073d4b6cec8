' Builds the search-assist output of the references form: the word box's auto-complete list, HTML
' result pages for the biblical-expressions dictionary and the atlas, and Strong-number suggestion
' pages for French, Greek or Hebrew queries. Each builder resolves its data and output paths
' through fctNavigationGenerale.EmplacementDuFichier and scans a text file line by line, matching
' the searched word case-insensitively. Matching lines are turned into HTML fragments and saved
' with EnregistreCeDocument. The dictionary suggestion pages all go to the same output location,
' which the embedded browser then opens. Their "#*STR_" links carry a language letter and a Strong
' number, which Lancer_Definition_Linguistique_frmReferences strips and routes to the Hebrew or
' Greek definition.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "Fonctions SUR Dictionnaire des Expressions Bibliques/Atlas et options d'affichage"


#Region "Fonctions de gestion des OPTIONS"



#Region "Fonctions de remplissage d'OPTIONS : Suggestions"
    ''' <summary>
    ''' Loads the word box's suggestion list from one file per initial letter, so only expressions
    ''' sharing the typed first letter are offered; the main form's status text reports the work and
    ''' is reset at the end.
    ''' </summary>
    Public Sub RemplirSuggestionsEncy()

        Dim LeF As System.IO.StreamReader = Nothing
        Dim expressions_biblques As New System.Windows.Forms.AutoCompleteStringCollection
        Dim nom_fichier, ligne_brute, ExprBiblqRTF As String
        nom_fichier = "" : ligne_brute = "" : ExprBiblqRTF = ""

        frmMain.Info.Text = "Initialisation de l'auto-complétion..."
        frmMain.Refresh()

        Try
            ' The form title decides which of two base locations (317 or 316) the letter file is
            ' looked up under.
            If Me.Text = "Recherche de Références Anglaises" Then
                Call fctNavigationGenerale.EmplacementDuFichier(317, nom_fichier)
            Else
                Call fctNavigationGenerale.EmplacementDuFichier(316, nom_fichier)
            End If

            Dim lettre As String = txtMot.Text
            ' With an empty word box there is no letter to pick a file with, so the method returns
            ' and the current suggestions stay as they are.
            If lettre.Length < 1 Then
                Exit Sub
            End If
            lettre = Microsoft.VisualBasic.Mid(lettre, 1, 1)
            ' Accented é and è share the plain "e" file, so "église" and "eden" both read the base
            ' path plus "e.bpf".
            If lettre = "é" OrElse lettre = "è" Then : lettre = "e"
            End If
            nom_fichier = nom_fichier & lettre & ".bpf"

            ' Starting the tracking string with a line break lets the first kept line be found by
            ' the same break-delimited search as every later line.
            ExprBiblqRTF = vbCrLf

            If System.IO.File.Exists(nom_fichier) Then
                LeF = System.IO.File.OpenText(nom_fichier)
                While LeF.EndOfStream <> True
                    ligne_brute = LeF.ReadLine
                    ' A line is skipped if its trimmed text is already in the collection, or if
                    ' the raw line or its uppercase form was already kept. A kept all-capitals
                    ' form such as "ABEL" therefore hides a later "Abel".
                    If expressions_biblques.Contains(Trim(ligne_brute)) <> True And InStr(ExprBiblqRTF, vbCrLf & ligne_brute & vbCrLf) = 0 And InStr(ExprBiblqRTF, vbCrLf & ligne_brute.ToUpper & vbCrLf) = 0 Then
                        expressions_biblques.Add(Trim(ligne_brute))
                        ExprBiblqRTF = ExprBiblqRTF & ligne_brute & vbCrLf
                    End If
                End While
                LeF.Close()
            End If

            ' The old source is detached before the new collection is attached, and the mode and
            ' source are then set to Suggest from CustomSource.
            txtMot.AutoCompleteCustomSource = Nothing
            txtMot.AutoCompleteCustomSource = expressions_biblques
            txtMot.AutoCompleteMode = Windows.Forms.AutoCompleteMode.Suggest
            txtMot.AutoCompleteSource = Windows.Forms.AutoCompleteSource.CustomSource

        Catch ex As Exception
            ' A missing or unreadable file is only logged, and the status text below is still
            ' restored.
            Call fctGestionDesErreurs.BP_Log("frmReferences.RemplirSuggestionsEncy : " & ex.Message.ToString)
        End Try

        frmMain.Info.Text = "Recherche de Références"
        frmMain.Refresh()

    End Sub
#End Region

#End Region

#Region "Fonctions SUR les bases du logiciel"
#Region "Remplir des BASES du logiciel"


    ''' <summary>
    ''' Writes the dictionary-of-expressions results page for a word. It lists every line of the
    ''' expressions file that contains the word, ignoring case, as a link to the line's reference.
    ''' </summary>
    Public Sub Ajouter_DExB(ByVal mot As String)

        Dim nom_fichier As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(188, nom_fichier)
        Dim ExpBLQ As New IO.StreamReader(nom_fichier)
        Dim line As String = ""
        ' Lowercasing both sides makes the test case-insensitive, so searching "Pain" also matches
        ' "pain".
        Dim word As String = mot.ToLower
        Dim title, tiret As String
        Dim contenu As String
        Dim nbr_info As String = ""
        title = "" : tiret = "" : contenu = ""
        Dim ligne As String = ""

        Try
            While ExpBLQ.Peek <> -1
                line = ExpBLQ.ReadLine
                If line.ToLower.Contains(word) Then
                    ' nbr_info is only a flag that something matched. When it stays empty, the
                    ' page shows "Aucune entrée." instead of a list.
                    nbr_info = nbr_info & "|" & Trim(line)
                    ' Each line is "expression;reference". A matching line without ";" gives Mid a
                    ' length of -1, which throws, and the Catch logs it and stops the scan with what
                    ' was gathered so far.
                    tiret = Microsoft.VisualBasic.Mid(line, InStr(line, ";") + 1, line.Length)
                    line = Microsoft.VisualBasic.Mid(line, 1, InStr(line, ";") - 1)
                    ' Only two spellings are bolded: the word as given and the word with a capital
                    ' first letter. For "pain" those are "pain" and "Pain"; an all-capitals "PAIN"
                    ' stays plain.
                    line = Microsoft.VisualBasic.Replace(line, mot, "<b>" & mot & "</b>")
                    line = Microsoft.VisualBasic.Replace(line, Microsoft.VisualBasic.Mid(mot, 1, 1).ToUpper & Microsoft.VisualBasic.Mid(mot, 2, mot.Length), "<b>" & Microsoft.VisualBasic.Mid(mot, 1, 1).ToUpper & Microsoft.VisualBasic.Mid(mot, 2, mot.Length) & "</b>")
                    ' The untrimmed reference text goes after "#*LSG_" in the href, and the
                    ' trimmed one goes into the tooltip.
                    title = "<a title = 'Consulter un exemple en " & Trim(tiret) & "' href = '#*LSG_" & tiret & "'>" & Trim(line) & "</a>"
                    ligne = "<br><img src='ferme.jpg' border='0' /> " & title

                    contenu = contenu & ligne
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_DExB : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' The reader is closed after the loop, so a scan stopped by an exception still releases
        ' the file.
        ExpBLQ.Close()

        Dim LaPageTitre As String = ""
        Try
            Call fctNavigationGenerale.EmplacementDuFichier(187, LaPageTitre)
            ' The header holds an image linking back to "#menu". Its path comes from location 187,
            ' and the list is appended to it.
            Dim contenu_page As String = "<a name = 'DExB'><a href = '#menu'><img alt = 'Dictionnaire des Expressions Bibliques (1996 entrées)' src='" & LaPageTitre & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Dictionnaire des Expressions Bibliques</font><font face = 'Gentium' size = '3'></b> "
            If nbr_info = "" Then : contenu = "<br>Aucune entrée."
            End If
            contenu = contenu_page & contenu

            Dim contenu_page_dossier As String = ""
            Call fctNavigationGenerale.EmplacementDuFichier(189, contenu_page_dossier)
            ' Saving errors are swallowed by the empty Catch, so a failed write leaves no trace.
            fctNavigationGenerale.EnregistreCeDocument(contenu, contenu_page_dossier)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the atlas page for a place name: each line of the atlas file that contains the name
    ''' becomes one table cell, built from an image template. mot is ByRef because an empty result
    ''' is reported back by prefixing it with "!".
    ''' </summary>
    Public Sub Ajouter_Atlas(ByRef mot As String)

        Dim nom_fichier As String = ""
        ' The form title picks the atlas file (134 or 197). If that file is absent, nothing is
        ' written and mot is left unchanged.
        If Me.Text = "Recherche de Références Anglaises" Then
            Call fctNavigationGenerale.EmplacementDuFichier(134, nom_fichier)
        Else
            Call fctNavigationGenerale.EmplacementDuFichier(197, nom_fichier)
        End If

        If System.IO.File.Exists(nom_fichier) Then
            Dim AGQ As New IO.StreamReader(nom_fichier)
            Dim line As String = ""
            Dim word As String = mot.ToLower
            Dim tiret As String
            Dim contenu, contenu_texte As String
            Dim nbr_info As String = ""
            tiret = "" : contenu = "" : contenu_texte = ""

            Dim imag, pathimg, model_img, contenu_page, AtlasTitle As String
            imag = "" : pathimg = "" : model_img = "" : contenu_page = "" : AtlasTitle = ""
            Dim contenu_page_dossier As String = "" : Dim contenu_page_cnstrctn As String = ""
            Call fctNavigationGenerale.EmplacementDuFichier(192, contenu_page_dossier) : Call fctNavigationGenerale.EmplacementDuFichier(193, contenu_page_cnstrctn)
            ' The page template at location 192 is read once and becomes the start of the saved
            ' page.
            Dim repF1 As New IO.StreamReader(contenu_page_dossier) : contenu_page = repF1.ReadToEnd : repF1.Close()

            Try
                While AGQ.Peek <> -1
                    line = AGQ.ReadLine
                    tiret = line
                    If line.ToLower.Contains(word) Then
                        ' The cell template is re-read for every match, so each cell starts from a
                        ' fresh copy before its placeholders are replaced.
                        Dim repF3 As New IO.StreamReader(contenu_page_cnstrctn) : model_img = repF3.ReadToEnd : repF3.Close()
                        ' The place name is the part before the first ";". A matching line without
                        ' ";" makes Mid throw, and the empty Catch then ends the scan with the
                        ' cells built so far.
                        line = Microsoft.VisualBasic.Mid(line, 1, InStr(line, ";") - 1)
                        tiret = Microsoft.VisualBasic.Mid(tiret, 1, InStr(tiret, ";") - 1)
                        nbr_info = nbr_info & "|" & Trim(line)
                        imag = Microsoft.VisualBasic.Mid(tiret, 1, 1).ToUpper & Microsoft.VisualBasic.Mid(tiret, 2, tiret.Length).ToLower
                        Call fctNavigationGenerale.EmplacementDuFichier(128, pathimg) : pathimg = pathimg & "\" & line & ".jpg"
                        ' "lien_image" becomes the picture path (location 128 plus the name plus
                        ' ".jpg"), and "titre_image" becomes the name. For "Jerusalem" that gives
                        ' a cell pointing to its folder's Jerusalem.jpg.
                        contenu_texte = Microsoft.VisualBasic.Replace(Microsoft.VisualBasic.Replace(model_img, "lien_image", pathimg), "titre_image", line)
                        contenu_texte = "<td width=''>" & contenu_texte & "</td>"
                        contenu = contenu & " " & contenu_texte
                    End If
                End While
            Catch ex As Exception
            End Try

            AGQ.Close()
            ' In this single-line If, both statements depend on the test: with no match, mot gets
            ' the "!" prefix and the method leaves before anything is saved.
            If contenu_texte = "" Then mot = "!" & mot : Exit Sub
            ' All cells go into one table row, so matches appear side by side.
            contenu = "<table width='' border='0'><tr>" & contenu & " </tr></table>"

            Try
                Call fctNavigationGenerale.EmplacementDuFichier(190, AtlasTitle)
                Dim contenu_titre As String = "<a name = 'atlas'><a href = '#menu'><img alt = 'Atlas' src='" & AtlasTitle & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Atlas géographique</font><font face = 'Gentium' size = '3'></b> "
                If nbr_info = "" Then : contenu = "<br>Aucune entrée."
                End If
                contenu = contenu_page & contenu_titre & contenu

                Dim contenu_page_dossier2 As String = ""
                Call fctNavigationGenerale.EmplacementDuFichier(191, contenu_page_dossier2)
                fctNavigationGenerale.EnregistreCeDocument(contenu, contenu_page_dossier2)

            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region
#End Region

#Region "Fonctions d'utilité initiale : "

    ''' <summary>
    ''' Shows the form and routes a dictionary query by its first two characters. "f:", "g:" and
    ''' "h:" go to the French, Greek and Hebrew suggestion builders, which drop those two characters
    ''' themselves. Any other text goes to the direct dictionary launch.
    ''' </summary>
    Private Sub RemplirSuggestions_frmReferences_Dict(mot As String)

        Me.Show()

        mot = Trim(mot)
        Dim test As String
        test = Microsoft.VisualBasic.Mid(mot, 1, 2)
        Select Case test
            Case "f:"
                Call Remplir_Suggestions_Dict_FR(mot)
            Case "g:"
                Call Remplir_Suggestions_Dict_GR(mot)
            Case "h:"
                Call Remplir_Suggestions_Dict_HB(mot)
            Case Else
                Call Lancement_Direct_Dictionnaires(mot)
        End Select

    End Sub
    ''' <summary>
    ''' Lists the Strong entries whose line in the French-to-original file contains the query, each
    ''' linked to its definition.
    ''' </summary>
    Private Sub Remplir_Suggestions_Dict_FR(ByVal mot As String)
        Dim nom_fichier, ligne, entree_strong As String
        Dim langue, strong, def_strong, def_app As String
        Dim contenu_page As String
        Dim contenu_page_dossier, contenu As String
        nom_fichier = "" : ligne = "" : entree_strong = "" : langue = "" : contenu_page = "" : strong = "" : contenu_page_dossier = "" : contenu = "" : def_strong = "" : def_app = ""

        contenu_page = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        Call fctNavigationGenerale.EmplacementDuFichier(135, nom_fichier)
        Dim FRtoG As New IO.StreamReader(nom_fichier)

        ' Mid from position 3 removes the "f:" prefix, so "f:amour" searches "amour".
        mot = Microsoft.VisualBasic.Mid(mot, 3, mot.Length)

        Try
            While FRtoG.Peek <> -1

                ligne = FRtoG.ReadLine

                If ligne.ToLower.Contains(mot.ToLower) Then
                    ' A line starts with a language letter, then the number, then "|". For
                    ' "G25|aimer", InStr gives 4, Mid(ligne, 2, 3) gives "25|", and the Replace
                    ' leaves "25".
                    strong = Microsoft.VisualBasic.Mid(ligne, 2, InStr(ligne, "|") - 1) : strong = Microsoft.VisualBasic.Replace(strong, "|", "")

                    langue = Microsoft.VisualBasic.Mid(ligne, 1, 1)
                    ' Only "H" means Hebrew, and any other first letter is treated as Greek. The
                    ' original letter is reused in the link below.
                    If langue = "H" Then
                        langue = "hébreu"
                    Else : langue = "grec"
                    End If

                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee(langue, strong, def_app, def_strong, False)

                    If langue = "grec" Then
                        If strong <> "" Then
                            entree_strong = "<font face = 'SBL Greek' size = '4'>" & def_app & "</font>" & vbTab & "(" & Trim(def_strong) & ", " & strong & ")"
                        End If
                    Else
                        If strong <> "" Then
                            entree_strong = "<font face = 'SBL Hebrew' size = '5'>" & def_app & "</font>" & vbTab & "(" & Trim(def_strong) & ", " & strong & ")"
                        End If
                    End If
                    ' The href "#*STR_" plus letter plus number is the form that
                    ' Lancer_Definition_Linguistique_frmReferences takes apart.
                    contenu = contenu & "<br><br><img src='..\pics\icopng\ferme.jpg' border='0' />  <a href = #*STR_" & Microsoft.VisualBasic.Mid(ligne, 1, 1) & strong & ">" & entree_strong & "</a>"

                End If

            End While
        Catch ex As Exception
        End Try
        FRtoG.Close()

        If contenu <> "" Then
            ' Starting at character 9 drops the first entry's leading "<br><br>" (eight
            ' characters), so the list does not open with blank lines.
            contenu = Microsoft.VisualBasic.Mid(contenu, 9, contenu.Length)
            contenu = "<font face = 'Gentium' size = '4'>" & contenu_page & vbCrLf & contenu
        Else
            contenu = "<b> Pas de résultat.</b>"
        End If

        ' All three suggestion builders write to location 3, so each query replaces the previous
        ' page before the browser opens it.
        Call fctNavigationGenerale.EmplacementDuFichier(3, contenu_page_dossier)
        Call fctNavigationGenerale.EnregistreCeDocument(contenu, contenu_page_dossier)

        web.Navigate(contenu_page_dossier)

    End Sub
    ''' <summary>
    ''' Lists the Greek Strong entries whose line in the Greek file contains the query. Each entry
    ''' shows the converted Greek form with the short definition and number.
    ''' </summary>
    Public Sub Remplir_Suggestions_Dict_GR(mot As String)
        Dim nom_fichier, ligne, strong, entree_strg, signif_strong As String
        Dim contenu_page_dossier, def_strong, contenu As String
        Dim contenu_page As String
        nom_fichier = "" : ligne = "" : strong = "" : entree_strg = "" : signif_strong = "" : contenu_page = "" : contenu_page_dossier = "" : def_strong = "" : contenu = ""

        contenu_page = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        Call fctNavigationGenerale.EmplacementDuFichier(83, nom_fichier)
        Dim GR_FR_to_str As New IO.StreamReader(nom_fichier)

        ' A final "s" is replaced with "j" before the "g:" prefix is removed, so the query is
        ' matched in the file's own spelling.
        If Microsoft.VisualBasic.Right(mot, 1) = "s" Then : mot = Microsoft.VisualBasic.Mid(mot, 1, mot.Length - 1) & "j"
        End If

        Dim UNI_mot, affichage_en_grec, affichage_utf8 As String
        UNI_mot = "" : affichage_en_grec = "" : affichage_utf8 = ""

        mot = Microsoft.VisualBasic.Mid(mot, 3, mot.Length)

        Try
            While GR_FR_to_str.Peek <> -1

                ligne = GR_FR_to_str.ReadLine

                If ligne.ToLower.Contains(mot.ToLower) Then

                    ' Lines are "form;number;rest". The number is the second field, and UNI_mot
                    ' takes everything after the second ";", which is shown as the link tooltip.
                    strong = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, ";") + 1, ligne.Length) : strong = Microsoft.VisualBasic.Mid(strong, 1, InStr(strong, ";") - 1)
                    UNI_mot = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, ";") + 1, ligne.Length) : UNI_mot = Microsoft.VisualBasic.Mid(UNI_mot, InStr(UNI_mot, ";") + 1, UNI_mot.Length)

                    Call fctNavigationGenerale.BetaVersUnicodeGrec(Microsoft.VisualBasic.Mid(ligne, 1, InStr(ligne, ";") - 1), affichage_en_grec)

                    ' The copy is taken before AnalyseMotGrec_Strong_New receives
                    ' affichage_en_grec, and the entry text shows both values.
                    affichage_utf8 = affichage_en_grec

                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", strong, signif_strong, def_strong, False)

                    Dim radical_morpho, suffixe_morpho, prefixe_morpho, variantes_morpho, terminaison_morpho As String
                    radical_morpho = "" : suffixe_morpho = "" : prefixe_morpho = "" : variantes_morpho = "" : terminaison_morpho = ""

                    Call fctAnalyseMorphologique.AnalyseMotGrec_Strong_New(affichage_en_grec, radical_morpho, suffixe_morpho, strong, prefixe_morpho, variantes_morpho, terminaison_morpho, UNI_mot)

                    entree_strg = affichage_utf8 & " : " & affichage_en_grec & vbTab & "(" & Trim(def_strong) & ", " & strong & ")"

                    ' Identical entry text is added only once, and lines with an empty number are
                    ' left out.
                    If InStr(contenu, entree_strg) = 0 And strong <> "" Then
                        contenu = contenu & "<br><br><img src='..\pics\icopng\ferme.jpg' border='0' />  <a title = '" & UNI_mot & "' href = #*STR_G" & strong & ">" & entree_strg & "</a>"
                    End If

                End If

            End While
        Catch ex As Exception
        End Try
        GR_FR_to_str.Close()

        If contenu <> "" Then
            contenu = Microsoft.VisualBasic.Mid(contenu, 9, contenu.Length)
            contenu = "<font face = 'Gentium' size = '4'>" & contenu_page & vbCrLf & contenu
        Else
            contenu = "<b> Pas de résultat.</b>"
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, contenu_page_dossier)
        Call fctNavigationGenerale.EnregistreCeDocument(contenu, contenu_page_dossier)

        web.Navigate(contenu_page_dossier)
    End Sub

    ''' <summary>
    ''' Lists the Hebrew Strong entries whose line in the Hebrew file contains the query, with the
    ''' definition shown in a larger font.
    ''' </summary>
    Private Sub Remplir_Suggestions_Dict_HB(ByVal mot As String)
        Dim nom_fichier, ligne, strong, entree_strg, strong_entry As String
        Dim contenu_page_dossier, def_app, def_strong, contenu As String
        Dim contenu_page As String
        nom_fichier = "" : ligne = "" : strong = "" : entree_strg = "" : contenu_page = "" : strong_entry = "" : contenu_page_dossier = "" : def_app = "" : def_strong = "" : contenu = ""

        contenu_page = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        Call fctNavigationGenerale.EmplacementDuFichier(82, nom_fichier)
        Dim HB_FR_to_str As New IO.StreamReader(nom_fichier)

        Dim UNI_mot, mot_borne As String
        UNI_mot = "" : mot_borne = ""

        ' After "h:" is removed, the query is reversed with StrReverse before matching. mot_borne
        ' wraps it in ";" to find a line where it fills a whole field.
        mot = Microsoft.VisualBasic.Mid(mot, 3, mot.Length) : mot = StrReverse(mot)
        mot_borne = ";" & mot & ";"

        Try
            While HB_FR_to_str.Peek <> -1

                ligne = HB_FR_to_str.ReadLine

                ' Unlike the French and Greek builders, the test uses InStr on the unchanged line,
                ' so letter case is not folded here.
                If InStr(ligne, mot) <> 0 Then
                    ' The number is the third ";"-separated field: the first two Mid calls skip
                    ' two separators, and the third keeps the text up to the next ";".
                    strong = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, ";") + 1, ligne.Length) : strong = Microsoft.VisualBasic.Mid(strong, InStr(strong, ";") + 1, strong.Length) : strong = Microsoft.VisualBasic.Mid(strong, 1, InStr(strong, ";") - 1)

                    ' UNI_mot is the text after the first occurrence of the number, with the
                    ' following separator dropped.
                    UNI_mot = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, strong) + strong.Length, ligne.Length)
                    UNI_mot = Microsoft.VisualBasic.Mid(UNI_mot, 2, UNI_mot.Length)

                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", strong, def_app, def_strong, False)

                    entree_strg = "<font size = '5'>" & def_app & "</font>" & vbTab & "(" & Trim(def_strong) & ", " & strong & ")"
                    ' Duplicate entries from several lines sharing a number are kept out by
                    ' searching the page built so far.
                    If InStr(contenu, entree_strg) = 0 Then
                        contenu = contenu & "<br><br><img src='..\pics\icopng\ferme.jpg' border='0' />  <a href = #*STR_H" & strong & ">" & entree_strg & "</a>"
                    End If

                    If InStr(ligne, mot_borne) <> 0 And strong_entry = "" Then
                        strong_entry = "<br><br><b><img src='..\pics\icopng\ferme.jpg' border='0' />  <a href = #*STR_H" & strong & ">" & entree_strg & "</a></b>"
                    End If
                End If

            End While
        Catch ex As Exception
        End Try
        HB_FR_to_str.Close()

        If contenu <> "" Then
            contenu = Microsoft.VisualBasic.Mid(contenu, 9, contenu.Length)
            ' The Hebrew page sets an SBL Hebrew base font, while the French and Greek pages use
            ' Gentium.
            contenu = "<font face = 'SBL Hebrew' size = '4'>" & contenu_page & vbCrLf & contenu
        Else
            contenu = "<b> Pas de résultat.</b>"
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, contenu_page_dossier)
        Call fctNavigationGenerale.EnregistreCeDocument(contenu, contenu_page_dossier)

        web.Navigate(contenu_page_dossier)

    End Sub

    ''' <summary>
    ''' Opens a Strong definition from a link target or a bare code. "#*STR_H1234" is cut after "_"
    ''' to "H1234", which then goes to the Hebrew definition with "1234".
    ''' </summary>
    Public Sub Lancer_Definition_Linguistique_frmReferences(ByVal strong As String)
        If InStr(strong, "#*") <> 0 And InStr(strong, "_") <> 0 Then
            strong = Microsoft.VisualBasic.Mid(strong, InStr(strong, "_") + 1, strong.Length)
        End If

        ' The form is hidden before the language letter is checked, so a code starting with
        ' neither "H" nor "G" leaves it hidden and opens nothing.
        Me.Visible = False
        Dim langue As String
        langue = Microsoft.VisualBasic.Mid(strong, 1, 1)
        Select Case langue
            Case "H"
                strong = Microsoft.VisualBasic.Mid(strong, 2, strong.Length)
                Call Lancer_Definition_Linguistique_Hebreu(strong)
            Case "G"
                strong = Microsoft.VisualBasic.Mid(strong, 2, strong.Length)
                Call Lancer_Definition_Linguistique_Grec(strong)
            Case Else
        End Select
    End Sub

#End Region

#End Region

End Class
