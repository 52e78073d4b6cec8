' Builds the Hebrew text of one chapter from a per-book ".bpf" file, records the requested verse
' separately, saves both plus the raw matched lines to temporary files, and shows the chapter in a
' new right-to-left RTF child window of frmMain with the verse coloured blue. The settings text
' found through EmplacementDuFichier may switch that window's font. EnleverCantillation_Hebreu
' reduces a word by deleting a fixed list of characters, lowercasing it and remapping a few
' symbols. IncrementationVersets looks up the lines before and after a reference in a list file,
' and falls back to adding or subtracting one from the verse number.
Imports System.IO

Partial Module fctNavigationGenerale

    ''' <summary>
    ''' The caller's chapter and verse are copied into reference strings before the loop, because
    ''' the loop reuses the ByVal verset as a scratch variable for each line's verse number. The
    ''' chapter file is chosen by the cantillee flag, and the text is displayed only when afficher
    ''' is True.
    ''' </summary>
    Sub LireBHSCantillee(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef bhscantillee_chapitre As String, ByRef bhscantillee_verset As String,
                         ByVal cantillee As Boolean, ByVal afficher As Boolean)

        Dim fichier As String
        Dim reference_verset As String = " " & chapitre & ":" & verset & "."
        Dim reference_chapitre As String = " " & chapitre & ":"
        Dim description_fichier As String = ""
        Dim chaine_entree As String = ""
        Dim file As System.IO.StreamReader
        Dim ligneEntree As String
        Dim indice As Boolean = False
        Dim bhsmorph_chapitre As String = ""

        Dim verset_courant As String = ""
        Dim verset_texte As String = ""
        Dim occurence As Integer = 0

        ' The version box text is saved here and written back after the window is built and again
        ' after it is shown.
        Dim version As String = frmMain.txtVersion.Text

        'ouverture et lecture du fichier

        If Not cantillee Then
            Call EmplacementDuFichier("16", description_fichier)
        Else
            Call EmplacementDuFichier("17", description_fichier)
        End If

        ' The file is named after the book, e.g. folder + "Gn" + ".bpf".
        fichier = description_fichier & livre & ".bpf"

        file = New IO.StreamReader(fichier)


        Try

            While file.Peek <> -1

                ligneEntree = file.ReadLine()
                chaine_entree = ligneEntree

                'lecture du numéro de verset
                verset = Mid(ligneEntree, InStr(ligneEntree, ":") + 1, ligneEntree.Length)
                ' Takes the text between the first ":" and the next ".", e.g. "Gn 12:7.;..." gives
                ' "7".
                verset = Mid(verset, 1, InStr(verset, ".") - 1)
                If verset <> verset_courant Then verset = verset
                ligneEntree = Replace(ligneEntree, "/", "")
                verset_texte = ligneEntree

                'vérifie si nous sommes sur le chapitre recherché
                If indice And InStr(ligneEntree, reference_chapitre) = 0 Then Exit While

                If InStr(ligneEntree, reference_chapitre) <> 0 Then

                    indice = True

                    'si nous sommes sur la ligne du chapitre recherché
                    If InStr(ligneEntree, reference_chapitre) = 0 Then Exit While

                    ' InStr returns the 1-based position of ";", which is also the 0-based index
                    ' just past it. Two passes drop two fields, e.g. "a;b;c" becomes "b;c" and
                    ' then "c".
                    ligneEntree = ligneEntree.Substring(InStr(ligneEntree, ";"))
                    ligneEntree = ligneEntree.Substring(InStr(ligneEntree, ";"))

                    ' Consecutive lines with the same verse number are joined with a space. A new
                    ' number starts a new line prefixed by that number.
                    If verset = verset_courant Then
                        bhscantillee_chapitre = bhscantillee_chapitre & " " & ligneEntree
                    Else
                        bhscantillee_chapitre = bhscantillee_chapitre & vbCrLf & verset & " " & ligneEntree & " "
                    End If

                    'BHSMorph
                    'va chercher l'emplacement dans le chapitre
                    reference_verset = Replace(reference_verset, " ", "")
                    ' The spaces are stripped above, so the reference, e.g. "3:5.", is matched
                    ' anywhere in the line. Every line of that verse is appended to
                    ' bhscantillee_verset.
                    If InStr(verset_texte, reference_verset) <> 0 Then
                        verset_texte = verset_texte.Substring(InStr(verset_texte, ";"))
                        verset_texte = verset_texte.Substring(InStr(verset_texte, ";"))
                        bhscantillee_verset = bhscantillee_verset & " " & verset_texte
                    End If

                    verset_courant = verset

                    ' Keeps the unmodified line, including its first two fields, for the
                    ' bhsmorph_chapitre.bpf temp file.
                    bhsmorph_chapitre = bhsmorph_chapitre & vbCrLf & chaine_entree

                End If

            End While

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            ' The reader is closed whether or not reading failed, and the cleanup below still runs
            ' on whatever was gathered.
            file.Close()
            If bhscantillee_chapitre <> "" Then
                ' Double spaces come from joining pieces that already end in a space.
                bhscantillee_chapitre = Replace(bhscantillee_chapitre, "  ", " ")
                ' Drops the leading line break and anything else before the first "1", so the text
                ' starts at verse 1's number.
                bhscantillee_chapitre = bhscantillee_chapitre.Substring(InStr(bhscantillee_chapitre, "1") - 1)
            End If
        End Try

        ' The chapter text, the verse text and the raw lines are written to three fixed files
        ' under tools\tmp. Each call overwrites the previous one.
        fichier = My.Application.Info.DirectoryPath & "\tools\tmp\temp.txt"
        Call EnregistreCeDocument(bhscantillee_chapitre, fichier)

        fichier = My.Application.Info.DirectoryPath & "\tools\tmp\temp2.txt"
        Call EnregistreCeDocument(bhscantillee_verset, fichier)

        fichier = My.Application.Info.DirectoryPath & "\tools\tmp\bhsmorph_chapitre.bpf"
        Call EnregistreCeDocument(bhsmorph_chapitre, fichier)

        Dim device_titre As String = frmMain.txtVersion.Text

        Dim obj As New frmRTF

        obj.MdiParent = frmMain
        occurence += 1

        Dim device_pericope As String = ""
        ' The window title is "version - book chapter:verse". When a pericope is found, " ~
        ' pericope" is appended.
        frmMain.DeterminerPericope(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, device_pericope)
        If device_pericope <> "" Then
            obj.Text = device_titre.ToString() & " - " & frmMain.cboLivres.Text & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text & " ~ " & device_pericope
        Else
            obj.Text = device_titre.ToString() & " - " & frmMain.cboLivres.Text & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text
        End If
        obj.RTF.RightToLeft = RightToLeft.Yes
        obj.Icon = frmMain.Icon

        obj.RTF.Text = bhscantillee_chapitre
        Dim Fichier_HebChoix As String = ""
        Dim Fichier_HebChoix_Texte As String = ""
        Call EmplacementDuFichier("22", Fichier_HebChoix)
        Call LitToutCeDocument(Fichier_HebChoix, Fichier_HebChoix_Texte)
        ' The settings text must contain the heading followed directly by a line break and the
        ' font name. Later checks override earlier ones, and if none matches the default font
        ' stays.
        If InStr(Fichier_HebChoix_Texte, "Police personnalisée pour l'hébreu :" & vbCrLf & "Gentium") Then obj.RTF.Font = New Font("Gentium", 18, FontStyle.Regular)
        If InStr(Fichier_HebChoix_Texte, "Police personnalisée pour l'hébreu :" & vbCrLf & "Cardo") Then obj.RTF.Font = New Font("Cardo", 18, FontStyle.Regular)
        If InStr(Fichier_HebChoix_Texte, "Police personnalisée pour l'hébreu :" & vbCrLf & "Ezra SIL") Then obj.RTF.Font = New Font("Ezra SIL", 18, FontStyle.Regular)
        If InStr(Fichier_HebChoix_Texte, "Police personnalisée pour l'hébreu :" & vbCrLf & "SBL Hebrew") Then obj.RTF.Font = New Font("SBL Hebrew", 18, FontStyle.Regular)

        frmMain.txtVersion.Text = version

        If afficher Then
            Dim occur As Integer

            With obj.RTF
                ' The whole text is first reset to black.
                .SelectionStart = 1
                .SelectionLength = Len(bhsmorph_chapitre)
                .SelectionColor = Color.Black

                ' InStr gives 0 when the verse text is not found in the displayed chapter.
                occur = InStr(obj.RTF.Text, bhscantillee_verset)

                .SelectionStart = occur
                .SelectionLength = bhscantillee_verset.Length

                .SelectionColor = Color.Blue
                'si on ne remet pas le début de la sélection à 1, lors de l'utilisation de "activate" le dernier mot sera coloré
                .SelectionStart = occur
                .SelectionLength = 0
            End With

            obj.Show()
            ' The new window is tiled vertically with the other child windows.
            frmMain.LayoutMdi(MdiLayout.TileVertical)

            frmMain.txtVersion.Text = version

        End If

    End Sub

    ''' <summary>
    ''' Characters are lowercased and the listed symbols are deleted in the order shown. "A" becomes
    ''' "w" before lowercasing, "%" and "&amp;" become "$", and "ƒ" becomes "-". Since lowercasing
    ''' comes first, the later removal of "I" finds nothing. The word is changed in place through
    ''' ByRef.
    ''' </summary>
    Sub EnleverCantillation_Hebreu(ByRef mot As String)

        mot = Replace(mot, "A", "w")
        mot = LCase(mot)
        mot = LCase(mot)
        mot = Replace(mot, "<", "")
        mot = Replace(mot, "%", "$")
        mot = Replace(mot, "Þ", "")
        mot = Replace(mot, "ä", "")
        mot = Replace(mot, "_", "")
        mot = Replace(mot, "ß", "")
        mot = Replace(mot, "î", "")
        mot = Replace(mot, "=", "")
        mot = Replace(mot, "²", "")
        mot = Replace(mot, "à", "")
        mot = Replace(mot, "+", "")
        mot = Replace(mot, "Ÿ", "")
        mot = Replace(mot, "ô", "")
        mot = Replace(mot, "Û", "")
        mot = Replace(mot, "ê", "")
        mot = Replace(mot, "è", "")
        mot = Replace(mot, "ù", "")
        mot = Replace(mot, "(", "")
        mot = Replace(mot, "ª", "")
        mot = Replace(mot, "ª", "")
        mot = Replace(mot, "ú", "")
        mot = Replace(mot, "‡", "")
        mot = Replace(mot, "¡", "")
        mot = Replace(mot, "û", "")
        mot = Replace(mot, "Ÿ", "")
        mot = Replace(mot, "î", "")
        mot = Replace(mot, "Û", "")
        mot = Replace(mot, "ä", "")
        mot = Replace(mot, "¢", "")
        mot = Replace(mot, "•", "")
        mot = Replace(mot, "’", "")
        mot = Replace(mot, "ç", "")
        mot = Replace(mot, "=", "")
        mot = Replace(mot, "©", "")
        mot = Replace(mot, "ñ", "")
        mot = Replace(mot, "÷", "")
        mot = Replace(mot, "«", "")
        mot = Replace(mot, "³", "")
        mot = Replace(mot, "í", "")
        mot = Replace(mot, "Þ", "")
        mot = Replace(mot, "â", "")
        mot = Replace(mot, "ª", "")
        mot = Replace(mot, "æ", "")
        mot = Replace(mot, "å", "")
        mot = Replace(mot, "‘", "")
        mot = Replace(mot, "ï", "")
        mot = Replace(mot, "¥", "")
        mot = Replace(mot, "ë", "")
        mot = Replace(mot, "•", "")
        mot = Replace(mot, "‡", "")
        mot = Replace(mot, "ó", "")
        mot = Replace(mot, "å", "")
        mot = Replace(mot, "ø", "")
        mot = Replace(mot, "©", "")
        mot = Replace(mot, "ï", "")
        mot = Replace(mot, "ê", "")
        mot = Replace(mot, "…", "")
        mot = Replace(mot, "’", "")
        mot = Replace(mot, "Ü", "")
        mot = Replace(mot, "à", "")
        mot = Replace(mot, "ä", "")
        mot = Replace(mot, "ð", "")
        mot = Replace(mot, "û", "")
        mot = Replace(mot, "é", "")
        mot = Replace(mot, "(", "")
        mot = Replace(mot, ")", "")
        mot = Replace(mot, "_", "")
        mot = Replace(mot, "+", "")
        mot = Replace(mot, "e", "")
        mot = Replace(mot, "u", "")
        mot = Replace(mot, "i", "")
        mot = Replace(mot, "o", "")
        mot = Replace(mot, "]", "")
        mot = Replace(mot, ";", "")
        mot = Replace(mot, "'", "")
        mot = Replace(mot, ",", "")
        mot = Replace(mot, ".", "")
        mot = Replace(mot, "/", "")
        mot = Replace(mot, "\", "")
        mot = Replace(mot, ":", "")
        mot = Replace(mot, "I", "")
        mot = Replace(mot, "þ", "")
        mot = Replace(mot, "ƒ", "-")
        mot = Replace(mot, Chr(34), "")
        mot = Replace(mot, ">", "")
        mot = Replace(mot, "ñ", "")
        mot = Replace(mot, "{", "")
        mot = Replace(mot, "}", "")
        mot = Replace(mot, "ì", "")
        mot = Replace(mot, "ü", "")
        mot = Replace(mot, "ò", "")
        mot = Replace(mot, "ÿ", "")
        mot = Replace(mot, "§", "")
        mot = Replace(mot, "±", "")
        mot = Replace(mot, "&", "$")
        mot = Replace(mot, "¨", "")
        mot = Replace(mot, ".", "")

    End Sub

    ''' <summary>
    ''' Scans a verse-list file line by line. The line before the one containing versetcourant
    ''' becomes versetprecedent, and the line after it becomes versetsuivant. Callers should pass
    ''' versetsuivant empty, or the fallback below is skipped.
    ''' </summary>
    Sub IncrementationVersets(ByRef versetcourant As String, ByRef versetprecedent As String, ByRef versetsuivant As String)

        Dim fichier_longueur As String = ""
        Dim fichier As String = ""
        ' The file key depends on the current version. Key 24 is used when no key is returned.
        Call frmNavigationVerset.QuelFichier_NbreChapitresVersets(frmMain.txtVersion.Text, fichier_longueur)
        If fichier_longueur = "" Then fichier_longueur = 24
        Call EmplacementDuFichier(fichier_longueur, fichier)
        ' Chapter 0 references are looked up as chapter 1.
        versetcourant = Replace(versetcourant, " 0:", " 1:")
        Dim file As IO.StreamReader
        file = New IO.StreamReader(fichier)
        Dim phrase As String = ""
        Try
            Do While file.Peek <> -1
                phrase = file.ReadLine
                If InStr(phrase, versetcourant) <> 0 Then
                    ' If the match is the last line, ReadLine returns Nothing, which the later
                    ' comparison with "" treats as empty.
                    versetsuivant = file.ReadLine
                    Exit Do
                End If
                versetprecedent = phrase
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        file.Close()

        ' Fallback by arithmetic on the verse number, e.g. "Gn 3:5" gives next "Gn 3:6" and
        ' previous "Gn 3:4". Verse 1 gives previous verse 0. This branch also overwrites any
        ' versetprecedent found by the scan.
        If versetsuivant = "" Then
            Dim numeroverset As String = ""
            numeroverset = Mid(versetcourant, InStr(1, versetcourant, ":") + 1, Len(versetcourant))
            numeroverset = Val(numeroverset) + 1
            versetsuivant = Mid(versetcourant, 1, InStr(1, versetcourant, ":")) & numeroverset

            numeroverset = Mid(versetcourant, InStr(1, versetcourant, ":") + 1, Len(versetcourant))
            numeroverset = Val(numeroverset) - 1
            versetprecedent = Mid(versetcourant, 1, InStr(1, versetcourant, ":")) & numeroverset

        End If

    End Sub

End Module
