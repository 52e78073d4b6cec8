' Builds French HTML fragments for one Bible reference and its themes, reading each source file
' through the path that fctNavigationGenerale.EmplacementDuFichier returns for a numeric id.
' Attestation_DSS_Biblique turns the entries listed under a verse key into a string of links.
' Exegese_ThemesFR gathers theme numbers from three sources: the thesaurus entry for the verse,
' the book name, and the longer words of the LSG verse text. It then resolves each number with
' ThemesFR_NumThemesToTitre and writes the resulting section to file 446.
' ThemesFR_NumThemesToContent overwrites that same file 446 with one theme's full text and can
' open it in a new MDI window. MiseEnForme_ACG translates English notes into French through an
' ordered chain of replacements.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    ''' <summary>
    ''' Reads file 511 in one go, finds the line equal to the verse key, and turns each following
    ''' line that contains "#" into a link pair; the first line without "#" ends the block.
    ''' attestation_dss is assigned only when at least one entry was found, so otherwise the
    ''' caller's value is kept.
    ''' </summary>
    Sub Attestation_DSS_Biblique(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef attestation_dss As String)

        Dim emplacement As String = ""
        Dim Text As String = ""
        Dim liste() As String = Nothing
        Dim ligne As String = ""

        fctNavigationGenerale.EmplacementDuFichier(511, emplacement)

        Dim strReaderc As New StreamReader(emplacement)

        Text = strReaderc.ReadToEnd()

        strReaderc.Close()

        ' Splitting on vbCr alone leaves the vbLf of each CRLF at the start of the next element,
        ' which is why the key comparison strips vbLf first.
        liste = Text.Split(vbCr)

        Dim version_fichier As String = ""
        Dim texte_dss As String = ""
        Dim ref_dss As String = ""
        Dim num_dss As String = ""
        Dim emplacement2 As String = My.Application.Info.DirectoryPath & "\ref\DVD_10\DSS\DSS.html"
        Dim hypertexte As String = ""

        ' Key format, e.g. livre "Gen", chapitre "1", verset "1" gives "Gen 1:1"; the line must
        ' match exactly after line breaks are removed.
        num_dss = livre & " " & chapitre & ":" & verset

        ' The inner loop advances i itself, so the For resumes after the consumed entry lines, and
        ' Next then also steps past the line that ended the inner loop.
        For i = LBound(liste) To UBound(liste)
            ligne = liste(i)
            ligne = Replace(ligne, vbLf, "")
            ligne = Replace(ligne, vbCr, "")
            If ligne = num_dss Then
                Do
                    i = i + 1
                    If i > UBound(liste) Then Exit Do
                    ligne = liste(i)
                    If InStr(ligne, "#") = 0 Then
                        Exit Do
                    End If
                    ' Everything after the first "#" is kept, so the stray leading vbLf is dropped
                    ' too; e.g. "#X Y" gives version_fichier "X Y" and ref_dss "X". Each entry
                    ' line needs a space after the reference, because without one Mid is given
                    ' length -1 and throws.
                    version_fichier = Mid(ligne, InStr(ligne, "#") + 1, ligne.Length)
                    ref_dss = Mid(version_fichier, 1, InStr(version_fichier, " ") - 1)
                    hypertexte = "http://www.deadseascrolls.org.il/explore-the-archive/search#q=" & ref_dss
                    ' Every entry is prefixed with ", "; the second anchor's href starts with
                    ' "#*HTTP_" and carries the search URL.
                    texte_dss = texte_dss & ", <a title = 'Manuscrits bibliques de la Mer Morte / " & version_fichier & "' href = '" & emplacement2 & "'>" & ref_dss & "</a><a title = 'Consulter les images du manuscrits*' href = '#*HTTP_" & hypertexte & "'><sup>*</sup></a>"


                Loop
            End If
        Next

        ' Mid from position 2 removes only the first comma, so the result keeps a leading space,
        ' e.g. ", <a…" becomes " <a…".
        If texte_dss <> "" Then attestation_dss = Mid(texte_dss, 2, texte_dss.Length)

        'FIN DE LA PROCEDURE
    End Sub


    'ANALYSE LE THÉSAURUS
    Sub Exegese_ThemesFR(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)

        'Initialisation de l'objet lecteur de fichier
        Dim catalogue_themesFR As String = ""
        ' File 176 is scanned line by line for the verse.
        fctNavigationGenerale.EmplacementDuFichier(176, catalogue_themesFR)
        Dim strReader As New StreamReader(catalogue_themesFR)
        Dim ligne_themesFR As String = ""

        'MISE EN FORME DE LA NUMÉRO DE LA RÉFÉRENCE BIBLIQUE
        Dim référence As String = "-" & livre & " " & chapitre & "." & verset & " "

        'RECHERCHE DU THÈME
        Dim nouveauxthemesFR As String = ""
        Try
            Do While strReader.Peek <> -1
                ligne_themesFR = strReader.ReadLine
                ligne_themesFR = Trim(ligne_themesFR)
                If InStr(ligne_themesFR, référence) <> 0 Then
                    ' Keeps only the text after the reference on the matching line, then passes it
                    ' to SuppressionLettres before adding it with a ", " separator.
                    ligne_themesFR = Mid(ligne_themesFR, InStr(ligne_themesFR, référence) + référence.Length, ligne_themesFR.Length)
                    fctNavigationGenerale.SuppressionLettres(ligne_themesFR)
                    nouveauxthemesFR = nouveauxthemesFR & ", " & ligne_themesFR

                    ' Continuation lines are appended until end of file or a line containing " -",
                    ' which starts another reference. Exit Try leaves both loops, so only the
                    ' first matching block is read.
                    Do
                        ligne_themesFR = strReader.ReadLine
                        If ligne_themesFR Is Nothing Then
                            Exit Try
                        End If
                        If InStr(ligne_themesFR, " -") <> 0 Then
                            Exit Try
                        End If
                        ligne_themesFR = Trim(ligne_themesFR)
                        If ligne_themesFR <> "" Then
                            fctNavigationGenerale.SuppressionLettres(ligne_themesFR)
                            nouveauxthemesFR = nouveauxthemesFR & ", " & ligne_themesFR
                        End If

                    Loop

                End If

            Loop
        Catch ex As Exception
            ' Errors are only logged; the reader is still closed below, and the numbers gathered
            ' so far are kept.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        strReader.Close()


        'RECUPERATION SUR LES RÉFÉRENCES CROISÉES
        Dim ref As String = livre
        ' The book name is passed through SuppressionChiffres and then searched for, ignoring
        ' case, in every line of file 160.
        fctNavigationGenerale.SuppressionChiffres(ref)
        Dim catalogue_themesFR_num As String = ""
        fctNavigationGenerale.EmplacementDuFichier(160, catalogue_themesFR_num)
        Dim strReader2 As New StreamReader(catalogue_themesFR_num)

        Do While strReader2.Peek <> -1
            ligne_themesFR = strReader2.ReadLine

            If InStr(ligne_themesFR.ToLower, ref.ToLower) <> 0 Then
                ' The theme number is the last five characters of the line's first space-delimited
                ' token, with leading zeros removed, e.g. "…00042" becomes "42". A matching line
                ' without a space makes Mid get length -1 and throw; this part is outside any Try.
                ligne_themesFR = Mid(ligne_themesFR, 1, InStr(ligne_themesFR, " ") - 1)

                ligne_themesFR = Strings.Right(ligne_themesFR, 5)
                If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                ' Book matches are appended with "," and no duplicate check. Duplicates are
                ' filtered only when the section is rendered.
                nouveauxthemesFR = nouveauxthemesFR & "," & ligne_themesFR

            End If

        Loop
        strReader2.Close()

        Dim movement_content As String = ""
        ' The verse text is taken from the LSG Bible in lower case, and its first word is dropped.
        ' If there is no space, InStr returns 0 and the whole text is kept.
        frmMain.LireBible_BW(livre, chapitre, verset, "LSG", movement_content, "", False)
        movement_content = movement_content.ToLower
        movement_content = Mid(movement_content, InStr(movement_content, " ") + 1, movement_content.Length)
        SuppresionPonctuationSimple(movement_content)
        ' Splitting on single spaces yields empty items for repeated spaces; the length test below
        ' skips them.
        Dim mots() As String = movement_content.Split(" ")

        For i = LBound(mots) To UBound(mots)
            ref = mots(i)

            'RECUPERATION SUR LES RÉFÉRENCES CROISÉES
            'Initialisation du lecteur de fichier
            strReader2 = New StreamReader(catalogue_themesFR_num)

            ' Only words of five or more characters are searched, e.g. "terre" is searched but
            ' "dieu" is not. Matching is by substring, so a word also matches lines where it sits
            ' inside a longer word.
            If ref.Length > 4 Then

                Do While strReader2.Peek <> -1
                    ligne_themesFR = strReader2.ReadLine

                    If InStr(ligne_themesFR.ToLower, ref.ToLower) <> 0 Then
                        ligne_themesFR = Mid(ligne_themesFR, 1, InStr(ligne_themesFR, " ") - 1)

                        ligne_themesFR = Strings.Right(ligne_themesFR, 5)
                        If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                        If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                        If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                        If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                        If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                        If Strings.Left(ligne_themesFR, 1) = "0" Then ligne_themesFR = Mid(ligne_themesFR, 2, ligne_themesFR.Length)
                        ' Wrapping both sides in commas prevents partial hits: adding "4" to ",42"
                        ' tests ",4," against ",42,", which does not match, so "4" is added.
                        If InStr(nouveauxthemesFR & ",", "," & ligne_themesFR & ",") = 0 Then

                                nouveauxthemesFR = nouveauxthemesFR & "," & ligne_themesFR
                            End If

                    End If

                Loop

            End If
            strReader2.Close()

        Next

        'Sélection et affichage des thèmes
        If nouveauxthemesFR <> "" Then
            Dim un_theme As String = ""
            Dim separementheme() As String = Nothing
            Dim titre As String = ""
            Dim puce As String = ""

            'Création de la puce HTML en image png
            fctNavigationGenerale.EmplacementDuFichier(383, puce)

            'Éclate la liste des titres pour voir un à un
            nouveauxthemesFR = Mid(nouveauxthemesFR, 2, nouveauxthemesFR.Length)
            separementheme = nouveauxthemesFR.Split(",")
            nouveauxthemesFR = "" 'Remise à zéro de la liste des thèmes pour réécriture
            For i = LBound(separementheme) To UBound(separementheme)
                un_theme = separementheme(i)
                un_theme = Trim(un_theme)

                'Recherche le titre de sélection
                ThemesFR_NumThemesToTitre(un_theme, titre)

                'Modification et remplacement de la liste des thèmes
                If titre <> "" And InStr(nouveauxthemesFR, "#*TMB_" & un_theme & "'") = 0 Then

                    nouveauxthemesFR = nouveauxthemesFR & "<br><img src='" & puce & "' border='0' /> <font color = 'red'>" & un_theme & "</font color = 'black'><a href = '#*TMB_" & un_theme & "'> " & titre & "</a>"

                End If

                titre = ""
            Next
        End If

        Dim point As String = ""
        ' Tests the rebuilt list, so if every number lacked a title the section reads "Aucune
        ' entrée."
        If nouveauxthemesFR <> "" Then
            point = "x"
        Else : point = ""
        End If

        'Affichage des nouveaux thèmes
        Dim emplacementthemeFR As String = ""
        Try

            ' File 145 supplies the image used in the section heading.
            fctNavigationGenerale.EmplacementDuFichier(145, emplacementthemeFR)
            Dim head As String = "<a name = 'TMB_FR'><a href = '#menu'><img alt = 'Thèmes bibliques' src='" & emplacementthemeFR & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thèmes bibliques</font><font face = 'Gentium' size = '3'></b> "

            If point = "" Then nouveauxthemesFR = "<br>Aucune entrée."
            nouveauxthemesFR = head & "<br><font face= 'Gentium' size = '3'>" & nouveauxthemesFR & "</b><font color = 'black'>"

            'On enregistre le contenu HTMl sur la page web
            Dim catalogue_test As String = ""
            ' The section is written to file 446. Any exception here is swallowed, leaving that
            ' file as it was.
            fctNavigationGenerale.EmplacementDuFichier(446, catalogue_test)
            fctNavigationGenerale.EnregistreCeDocument(nouveauxthemesFR, catalogue_test)

        Catch ex As Exception
        End Try

    End Sub

    'RECHERCHE LE CONTENU DU THÈME PAR NUMÉRO
    Sub ThemesFR_NumThemesToContent(ByVal theme As String, ByRef txttheme As String, ByVal afficher As Boolean)

        'Initialisation des variables
        Dim emplacementThemesFR As String = ""
        ' Reads file 175, the same file that ThemesFR_NumThemesToTitre reads.
        fctNavigationGenerale.EmplacementDuFichier(175, emplacementThemesFR)
        Dim strReader As New StreamReader(emplacementThemesFR)
        Dim ligne As String = ""

        ' Left-pads the number to five digits, e.g. "42" becomes "00042". Lengths of zero or five
        ' and more are left as they are.
        Select Case theme.Length
            Case 4
                theme = "0" & theme
            Case 3
                theme = "00" & theme
            Case 2
                theme = "000" & theme
            Case 1
                theme = "0000" & theme
        End Select

        ' The " \" suffix keeps "00042" from matching where more digits follow it.
        Dim numtheme As String = theme & " \"

        'RECUPERE LE CONTENU
        Try
            Do While strReader.Peek <> -1
                ligne = strReader.ReadLine

                'Ligne contenant le thème
                If InStr(ligne, numtheme) <> 0 Then
                    ' Removes the key and every backslash from the heading line, then shows the
                    ' number in bold red before the title.
                    ligne = Replace(ligne, numtheme, "")
                    ligne = Replace(ligne, "\", "")
                    ligne = "<b><font color = 'red'>" & theme & "<font color ='black'> " & ligne & "</b>"

                    fctEncyclopedies.MiseEnForme_ThemesFR(ligne)
                    txttheme = ligne

                    'Ligne définissant le thème
                    Do
                        ligne = strReader.ReadLine
                        If ligne Is Nothing Then Exit Try
                        ' A line starting with "0" begins the next numbered entry, so it ends the
                        ' content. Exit Try stops after the first matching entry.
                        If Mid(ligne, 1, 1) = "0" Then Exit Try

                        fctEncyclopedies.MiseEnForme_ThemesFR(ligne)
                        txttheme = txttheme & vbCrLf & ligne

                    Loop

                End If

            Loop

        Catch ex As Exception
        End Try

        strReader.Close()


        ' VB does not escape backslashes, so "\\" here means two literal backslashes. The "{\\Voir
        ' " and "{\\#" markers must be replaced before "\\}", " \\" and "\\", or those later rules
        ' would consume them. For example, "{\\Voir 12\\}" becomes a blue "→ 12" followed by a
        ' return to black.
        txttheme = Replace(txttheme, "{\\Voir ", "<font color = 'blue'> → ")
        txttheme = Replace(txttheme, "{\\#", "<font color = 'blue'>")
        txttheme = Replace(txttheme, "\\}", "<font color = 'black'>")
        ' Every line after the first starts a new paragraph.
        txttheme = Replace(txttheme, vbCrLf, vbCrLf & "<p>")
        ' A "\\" preceded by a space opens bold; any remaining "\\" closes it.
        txttheme = Replace(txttheme, " \\", "<b> ")
        txttheme = Replace(txttheme, "\\", "</b>")

        ' If no entry matched, the caller's original txttheme is still wrapped and shown.
        txttheme = "<style>A:link {text-decoration:none; color:black }A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>" & txttheme & "<font color = 'black'>"

        ' Writes to file 446, the same file Exegese_ThemesFR uses, replacing its content. It then
        ' shows that file in a new MDI child and tiles the windows vertically.
        If afficher = True Then

            Dim frmThemeFR As New frmWeb
            Dim emplacement As String = ""
            fctNavigationGenerale.EmplacementDuFichier(446, emplacement)
            fctNavigationGenerale.EnregistreCeDocument(txttheme, emplacement)
            frmThemeFR.ctlWeb.Navigate(emplacement)
            frmThemeFR.MdiParent = frmMain
            Dim imageicon As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
            frmThemeFR.Icon = imageicon
            frmThemeFR.Text = "Thèmes Bibliques : " & theme
            frmThemeFR.Show()
            frmMain.LayoutMdi(MdiLayout.TileVertical)

        End If

    End Sub

    'RECHERCHE LE TITRE DU THÈME PAR NUMÉRO
    Sub ThemesFR_NumThemesToTitre(ByVal theme As String, ByRef titre As String)

        'Initialisation des variables
        Dim emplacementThemesFR As String = ""
        ' Uses the same padding and " \" key as ThemesFR_NumThemesToContent.
        fctNavigationGenerale.EmplacementDuFichier(175, emplacementThemesFR)
        Dim strReader As New StreamReader(emplacementThemesFR)
        Dim ligne As String = ""

        Select Case theme.Length
            Case 4
                theme = "0" & theme
            Case 3
                theme = "00" & theme
            Case 2
                theme = "000" & theme
            Case 1
                theme = "0000" & theme
        End Select

        Dim numtheme As String = theme & " \"

        Try
            Do While strReader.Peek <> -1
                ligne = strReader.ReadLine

                'Ligne contenant le thème
                If InStr(ligne, numtheme) <> 0 Then
                    ligne = Replace(ligne, numtheme, "")
                    ligne = Replace(ligne, "\", "")

                    ' The title is the heading text before the first "{", trimmed. Without "{" the
                    ' text is kept untrimmed. Exit Do keeps only the first match.
                    titre = ligne
                    If InStr(titre, "{") <> 0 Then
                        titre = Mid(titre, 1, InStr(titre, "{") - 1)
                        titre = Trim(titre)
                    End If
                    Exit Do
                End If
            Loop

        Catch ex As Exception
        End Try

        ' titre is left untouched when nothing matches.
        strReader.Close()

    End Sub


    ''' <summary>
    ''' Removes only the listed characters; apostrophes, "!", hyphens and quotes stay, so
    ''' "l'éternel" remains one word when the text is split on spaces.
    ''' </summary>
    Sub SuppresionPonctuationSimple(ByRef ligne As String)
        ligne = Replace(ligne, ".", "")
        ligne = Replace(ligne, ",", "")
        ligne = Replace(ligne, ";", "")
        ligne = Replace(ligne, "?", "")
        ligne = Replace(ligne, ":", "")
        ligne = Replace(ligne, "]", "")
        ligne = Replace(ligne, "[", "")
        ligne = Replace(ligne, "(", "")
        ligne = Replace(ligne, ")", "")
        ligne = Replace(ligne, "{", "")
        ligne = Replace(ligne, "}", "")
        ligne = Replace(ligne, "/", "")
        ligne = Replace(ligne, "\", "")
    End Sub

    ''' <summary>
    ''' Each rule is a plain, case-sensitive substring replacement applied in sequence, so a rule
    ''' also applies inside longer words. Order matters: specific phrases must come before general
    ''' ones, e.g. "Text type=A" before "Text type=".
    ''' </summary>
    Public Sub MiseEnForme_ACG(ByRef html As String)

        html = Replace(html, "See", "Voir")
        html = Replace(html, "see", "voir")
        html = Replace(html, "M&uuml;nster<", "")


        html = Replace(html, "IGNT Majuscules</a>)", "")
        html = Replace(html, "(<a", "<a")
        html = Replace(html, ">/a>)", "></a>")


        html = Replace(html, "A Student's Guide to New Testament Textual Variants", "<a href='http://bible.ovc.edu/tc/'>A Student's Guide to New Testament Textual Variants</a>")

        html = Replace(html, "the letters", "les &eacute;p&icirc;tres")
        ' "-Revelation" is handled first; once it has become "-R&eacute;…", the shorter "-Rev"
        ' rule no longer finds it.
        html = Replace(html, "-Revelation", "-R&eacute;v&eacute;lation")
        html = Replace(html, "-Rev", "-R&eacute;v&eacute;lation")

        html = Replace(html, "less in", "moins dans")
        html = Replace(html, "before", "avant")

        html = Replace(html, "after", "apr&egrave;s")

        html = Replace(html, "Text type=A", "Type de texte = Alexandrin")
        html = Replace(html, "Text type=B", "Type de texte = Syrien/Byzantin")
        html = Replace(html, "Text type=C", "Type de texte = C&eacute;sar&eacute;en")
        html = Replace(html, "Text type=W", "Type de texte = Occidental")
        html = Replace(html, "Text type=M", "Type de texte = Mixte")
        html = Replace(html, "Text type=", "Type de texte =")

        ' Turns "un po'" into "a bit", so both phrasings pass through the "a bit …" rules that
        ' follow.
        html = Replace(html, "un po'", "a bit")
        html = Replace(html, "a bit A", "en partie Alexandrin")
        html = Replace(html, "a bit B", "en partie Syrien/Byzantin")
        html = Replace(html, "a bit C", "en partie C&eacute;sar&eacute;en")
        html = Replace(html, "a bit W", "en partie Occidental")

        html = Replace(html, "a bit in", "en partie dans")
        html = Replace(html, "in the ", "dans les ")

        html = Replace(html, "Matthew", "Matthieu")
        html = Replace(html, "Mark", "Marc")
        html = Replace(html, "Luke", "Luc")
        html = Replace(html, "John", "Jean")
        html = Replace(html, "Acts", "Actes")
        html = Replace(html, "Romans", "Romains")
        html = Replace(html, "Corinthians", "Corinthiens")
        html = Replace(html, "Galatians", "Galates")
        html = Replace(html, "Ephesians", "Eph&eacute;siens")
        html = Replace(html, "Philippians", "Philippiens")
        html = Replace(html, "Colossians", "Colossiens")
        html = Replace(html, "Thessalonians", "Thessaloniciens")
        html = Replace(html, "Thessalonicians", "Thessaloniciens")
        html = Replace(html, "Timothy", "Timoth&eacute;e")
        html = Replace(html, "Titus", "Tite")
        html = Replace(html, "Philemon", "Phil&eacute;mon")
        html = Replace(html, "Hebrews", "H&eacute;breux")
        html = Replace(html, "James", "Jacques")
        html = Replace(html, "Peter", "Pierre")
        html = Replace(html, "Revelation", "R&eacute;v&eacute;lation")

        ' These two-word forms must run before the bare " A " rules further down, or the letter
        ' would be translated alone and "is" would stay in English.
        html = Replace(html, "is A", "est Alexandrin")
        html = Replace(html, "is B", "est Syrien/Byzantin")
        html = Replace(html, "is C", "est C&eacute;sar&eacute;en")
        html = Replace(html, "is W", "est Occidental")

        html = Replace(html, "mixed with A", " + partiellement Alexandrin")
        html = Replace(html, "mixed with B", " + partiellement Syrien/Byzantin")
        html = Replace(html, "mixed with C", " + partiellement C&eacute;sar&eacute;en")
        html = Replace(html, "mixed with W", " + partiellement Occidental")

        html = Replace(html, "other", "autre")
        html = Replace(html, "Like", "Comme")
        html = Replace(html, "like", "comme")
        html = Replace(html, "Catholics", "Catholiques")
        html = Replace(html, "catholics", "catholiques")

        html = Replace(html, "Gospels", "Evangiles ")
        html = Replace(html, "letters", "&eacute;p&icirc;tres ")
        html = Replace(html, "Letters", "&eacute;p&icirc;tres ")
        html = Replace(html, "gospels", "&eacute;vangiles ")
        html = Replace(html, "often", "souvent")
        html = Replace(html, "very", "tr&egrave;s")
        html = Replace(html, "similar to", "semblable &agrave")
        html = Replace(html, " to the ", " aux ")
        html = Replace(html, " the ", " les ")
        ' Runs once, before later rules that add trailing spaces, so spaces introduced afterwards
        ' can double again.
        html = Replace(html, "  ", " ")
        html = Replace(html, "especially in", "particuli&egrave;rement")
        html = Replace(html, " in the ", " dans ")
        ' Rules for the letter with a question mark precede the bare " A " forms, so "A?" is not
        ' left half translated.
        html = Replace(html, " A?", " Alexandrin? ")
        html = Replace(html, " B?", " Syrien/Byzantin? ")
        html = Replace(html, " C?", " C&eacute;sar&eacute;en? ")
        html = Replace(html, " W?", " Occidental? ")
        html = Replace(html, " A ?", " Alexandrin?")
        html = Replace(html, " B ?", " Syrien/Byzantin?")
        html = Replace(html, " C ?", " C&eacute;sar&eacute;en?")
        html = Replace(html, " W ?", " Occidental?")
        html = Replace(html, " A ", " Alexandrin ")
        html = Replace(html, " B ", " Syrien/Byzantin ")
        html = Replace(html, " C ", " C&eacute;sar&eacute;en ")
        html = Replace(html, " W ", " Occidental ")
        html = Replace(html, " mostly ", " en grande partie ")
        html = Replace(html, " and ", " et ")
        html = Replace(html, "except", "except&eacute;")
        html = Replace(html, "early", "début")
        html = Replace(html, "Rev ", "R&eacute;v&eacute;lation ")
        html = Replace(html, "Jam ", "Jacques ")
        html = Replace(html, "Joh ", "Jean ")
        html = Replace(html, "Luk ", "Luc ")

        ' Region abbreviations are shortened last, after the full names above have already been
        ' handled.
        html = Replace(html, "West", "Occ.")
        html = Replace(html, "Cæs", "C&eacute;sar.")
        html = Replace(html, "C&aelig;s", "C&eacute;sar.")

        ' The generic " in " comes after "a bit in", "less in" and "especially in", so those
        ' phrases are translated whole first.
        html = Replace(html, " in ", " dans ")
        html = Replace(html, " text ", " texte ")
        html = Replace(html, "text ", "texte ")


    End Sub
End Class
