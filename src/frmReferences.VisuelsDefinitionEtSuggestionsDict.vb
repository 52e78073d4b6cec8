' Builds HTML pages for a references form: a table of pictures for a word, and lists of
' Strong-numbered dictionary entries for French, Greek or Hebrew queries. Each builder gets file
' locations from EmplacementDuFichier, reads a semicolon- or bar-separated index file line by
' line, fills HTML templates, and writes the page with EnregistreCeDocument. The suggestion
' builders also return the HTML through a ByRef string. Their links take the form #*STR_ plus a
' language letter and a number, which Lancer_Definition_Linguistique_frmReferences parses back to
' open a definition. CetteLigneContientMaRecherche decides whether an index line matches a search,
' including verse ranges checked by frmMain.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a picture page for a word in two stages. First it probes for a picture named after
    ''' the word, then it scans the index file and adds one table cell per matching line. cpt counts
    ''' cells and ligne2 collects them.
    ''' </summary>
    Sub Ajouter_Visuels_D(ByVal mot As String)
        ' Line feeds are removed so the word can serve as a file name and in comparisons.
        mot = Replace(mot, Chr(10), "")
        Dim emp As String = ""
        EmplacementDuFichier(Dictionnaires_Index, emp)
        ' When the index file is missing the sub exits before writing anything, so the previous
        ' output file is left as it was.
        If Not File.Exists(emp) Then Exit Sub
        Dim Linguistique_stm As New StreamReader(emp)
        Dim ligne As String = ""
        Dim mot_fr As String
        ' The lowercase copy is used only by the scan loop; the file-name probes below use mot as
        ' given.
        mot_fr = mot.ToLower
        Dim s As String = ""
        Dim contenu_tot As String = ""
        Dim contenu5 As String = ""
        Dim ligne2 As String = ""
        Dim pat2 As String = ""
        Dim cheminFormat As String = ""
        Dim cheminImage As String = ""
        Dim titre As String = ""
        Dim modeleImage As String = ""
        Dim formatHtml As String = ""
        EmplacementDuFichier(Visuels_Format, cheminFormat)
        EmplacementDuFichier(Visuels_Definition_Format, pat2)
        ' formatHtml is the page header template; it is put in front of the body just before
        ' saving.
        Dim lecteurFormat As New StreamReader(cheminFormat)
        formatHtml = lecteurFormat.ReadToEnd
        lecteurFormat.Close()

        Dim cpt As Integer = 0
        EmplacementDuFichier(Visuels_Dossier, cheminImage)
        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
        ' For example, the word "Arche" gives <folder>\Visuels\Arche.jpg.
        cheminImage = cheminImage & "\Visuels\" & mot & ".jpg"
        ' The probes form a cascade: the word as given, then the accent-stripped word, then the
        ' stripped word with " (1)", " (2)" and " (3)". Only the first file that exists becomes a
        ' cell.
        If File.Exists(cheminImage) Then
            Dim LIG As New StreamReader(pat2)
            modeleImage = LIG.ReadToEnd
            LIG.Close()
            ' contenu_tot only records that something matched; while it stays empty, the "Aucune
            ' entrée" message replaces the table.
            contenu_tot = contenu_tot & "|" & Trim(ligne)
            ' The template placeholders lien_image and titre_image are replaced; titre is still
            ' empty at this point.
            modeleImage = Replace(modeleImage, "lien_image", cheminImage)
            modeleImage = Replace(modeleImage, "titre_image", titre)
            contenu5 = modeleImage
            contenu5 = "<td width=''>" & contenu5 & "</td>"
            cpt = cpt + 1
            ligne2 = ligne2 & " " & contenu5
        Else
            ' cheminImage still holds the failed full path, so it is reset to the folder before a
            ' new name is appended.
            EmplacementDuFichier(Visuels_Dossier, cheminImage)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            Dim mot_sans_accents As String = mot
            ' mot_sans_accents starts as a copy of the word and goes through EnleveAccentsFrancais
            ' before the path is built.
            EnleveAccentsFrancais(mot_sans_accents)
            cheminImage = cheminImage & "\Visuels\" & mot_sans_accents & ".jpg"
            If File.Exists(cheminImage) Then
                Dim LIG As New StreamReader(pat2)
                modeleImage = LIG.ReadToEnd
                LIG.Close()
                contenu_tot = contenu_tot & "|" & Trim(ligne)
                modeleImage = Replace(modeleImage, "lien_image", cheminImage)
                modeleImage = Replace(modeleImage, "titre_image", titre)
                contenu5 = modeleImage
                contenu5 = "<td width=''>" & contenu5 & "</td>"
                cpt = cpt + 1
                ligne2 = ligne2 & " " & contenu5
            Else
                EmplacementDuFichier(Visuels_Dossier, cheminImage)
                ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                EnleveAccentsFrancais(mot_sans_accents)
                ' Numbered variants follow, for example "Eve (1).jpg", and then " (2)" and " (3)"
                ' in the deeper branches.
                cheminImage = cheminImage & "\Visuels\" & mot_sans_accents & " (1).jpg"
                If File.Exists(cheminImage) Then
                    Dim LIG As New StreamReader(pat2)
                    modeleImage = LIG.ReadToEnd
                    LIG.Close()
                    contenu_tot = contenu_tot & "|" & Trim(ligne)
                    modeleImage = Replace(modeleImage, "lien_image", cheminImage)
                    modeleImage = Replace(modeleImage, "titre_image", titre)
                    contenu5 = modeleImage
                    contenu5 = "<td width=''>" & contenu5 & "</td>"
                    cpt = cpt + 1
                    ligne2 = ligne2 & " " & contenu5
                Else
                    EmplacementDuFichier(Visuels_Dossier, cheminImage)
                    ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    EnleveAccentsFrancais(mot_sans_accents)
                    cheminImage = cheminImage & "\Visuels\" & mot_sans_accents & " (2).jpg"
                    If File.Exists(cheminImage) Then
                        Dim LIG As New StreamReader(pat2)
                        modeleImage = LIG.ReadToEnd
                        LIG.Close()
                        contenu_tot = contenu_tot & "|" & Trim(ligne)
                        modeleImage = Replace(modeleImage, "lien_image", cheminImage)
                        modeleImage = Replace(modeleImage, "titre_image", titre)
                        contenu5 = modeleImage
                        contenu5 = "<td width=''>" & contenu5 & "</td>"
                        cpt = cpt + 1
                        ligne2 = ligne2 & " " & contenu5
                    Else
                        EmplacementDuFichier(Visuels_Dossier, cheminImage)
                        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                        EnleveAccentsFrancais(mot_sans_accents)
                        cheminImage = cheminImage & "\Visuels\" & mot_sans_accents & " (3).jpg"
                        If File.Exists(cheminImage) Then
                            Dim LIG As New StreamReader(pat2)
                            modeleImage = LIG.ReadToEnd
                            LIG.Close()
                            contenu_tot = contenu_tot & "|" & Trim(ligne)
                            modeleImage = Replace(modeleImage, "lien_image", cheminImage)
                            modeleImage = Replace(modeleImage, "titre_image", titre)
                            contenu5 = modeleImage
                            contenu5 = "<td width=''>" & contenu5 & "</td>"
                            cpt = cpt + 1
                            ligne2 = ligne2 & " " & contenu5
                        End If
                    End If
                End If
            End If
        End If

        ' From here on, a failing statement does not stop the sub. A line without ";" gives Mid a
        ' length of -1, which raises, and execution carries on with the next statement.
        On Error Resume Next
        Dim emp2 As String = ""
        EmplacementDuFichier(Intro_Navigation, emp2)
        Dim StreamReader As New StreamReader(emp2)
        ' This HTML text is passed to the range checks as their corpus.
        Dim code_source_html As String = StreamReader.ReadToEnd
        StreamReader.Close()
        Dim mot2 As String
        Dim mot3 As String
        mot2 = mot_fr ' = mot de la recherche
        ' The plural form lets "ange" also match "anges".
        mot3 = mot_fr & "s"
        Do While Linguistique_stm.Peek <> -1
            s = Linguistique_stm.ReadLine
            ' The text before the first semicolon becomes the picture title.
            titre = Mid(s, 1, InStr(s, ";") - 1)
            ' A line matches if any of these holds: an element equals the word, or the word
            ' without its last character; the word or its plural appears after a space and before
            ' a space, comma or semicolon; or the line starts with the word or plural followed by
            ' a comma. For example, "Ange, ciel;img" matches "ange" through the line-start test.
            If CetteLigneContientMaRecherche(s, mot_fr, code_source_html) Or CetteLigneContientMaRecherche(s, Mid(mot_fr, 1, mot_fr.Length - 1), code_source_html) Or InStr(s.ToLower, " " & mot2.ToLower & " ") <> 0 Or InStr(s.ToLower, " " & mot2.ToLower & ",") <> 0 Or InStr(s.ToLower, " " & mot2.ToLower & ";") <> 0 Or Strings.Left(s.ToLower, mot2.Length + 1) = mot2.ToLower & "," Or InStr(s.ToLower, " " & mot3.ToLower & " ") <> 0 Or InStr(s.ToLower, " " & mot3.ToLower & ",") <> 0 Or InStr(s.ToLower, " " & mot3.ToLower & ";") <> 0 Or Strings.Left(s.ToLower, mot3.Length + 1) = mot3.ToLower & "," Then
                Dim LIG As New StreamReader(pat2)
                modeleImage = LIG.ReadToEnd
                LIG.Close()
                contenu_tot = contenu_tot & "|" & Trim(s)
                ' The folder path is reset for each match, because cheminImage still holds the
                ' previous picture path.
                EmplacementDuFichier(Visuels_Dossier, cheminImage)
                ' The first field is dropped, and if another semicolon remains only the text after
                ' it is kept. "Titre;clé;img01" and "Titre;img01" both give the picture file
                ' img01.jpg.
                s = Mid(s, InStr(s, ";") + 1, s.Length)
                If InStr(s, ";") <> 0 Then
                    s = Mid(s, InStr(s, ";") + 1)
                End If
                cheminImage = cheminImage & "\Visuels\" & s & ".jpg"
                modeleImage = Replace(modeleImage, "lien_image", cheminImage)
                modeleImage = Replace(modeleImage, "titre_image", titre)
                contenu5 = modeleImage
                ' Before the 15th cell and every 15th cell after it, up to cpt 149, a <tr> tag is
                ' appended to the cell content. After 150 cells no more row tags are added.
                If cpt = 14 Or cpt = 29 Or cpt = 44 Or cpt = 59 Or cpt = 74 Or cpt = 89 Or cpt = 104 Or cpt = 119 Or cpt = 134 Or cpt = 149 Then
                    contenu5 = contenu5 & "<tr>"
                    contenu5 = "<td width=''>" & contenu5 & "</td>"
                    cpt = cpt + 1
                Else
                    contenu5 = "<td width=''>" & contenu5 & "</td>"
                    cpt = cpt + 1
                End If
                ligne2 = ligne2 & " " & contenu5
            End If
        Loop
        Linguistique_stm.Close()

        ' All cells, from the probe and from the scan, go into a single table.
        ligne2 = "<table width='' border='0'>" & ligne2 & " </tr></table>"
        Dim cheminEntete As String = ""
        EmplacementDuFichier(Visuels_Entete_Definition, cheminEntete)
        Dim entree As String = "<font face = 'Gentium' size = '3'></b> "
        ' If neither stage found anything, the table is replaced by a message.
        If contenu_tot = "" Then ligne2 = "<br>Aucune entrée."
        ligne2 = formatHtml & entree & ligne2
        Dim cheminDefinition As String = ""
        EmplacementDuFichier(Visuels_Definition, cheminDefinition)

        ' The page is saved to the Visuels_Definition location; nothing is returned to the caller.
        EnregistreCeDocument(ligne2, cheminDefinition)
    End Sub

    ''' <summary>
    ''' Returns True if any element of ligne equals rech, ignoring case; semicolons count as commas
    ''' here. When rech contains a colon, an element holding a colon, the same text up to the colon
    ''' and a hyphen is treated as a range and checked against rech by
    ''' frmMain.VerifSiMonVersetEstDansCeRange. Any exception gives False.
    ''' </summary>
    Function CetteLigneContientMaRecherche(ByVal ligne As String, ByVal rech As String, ByVal corpus As String) As Boolean
        Try
            Dim spepartie As String = ""
            Dim spepartie2 As String = ""
            Dim RES As Boolean = False
            Dim livresource As String = ""
            Dim livresource2 As String = ""

            ligne = Replace(ligne, ";", ",")
            If InStr(rech, ":") <> 0 Then

                ' spepartie keeps rech up to and including the first colon, for example "Jn 3:16"
                ' gives "Jn 3:".
                spepartie = Mid(rech, 1, InStr(rech, ":"))

                ' Reversing the string makes InStr find the last space. "Jn 3:16" becomes "61:3
                ' nJ", the text after position 5 is "nJ", and reversing it back gives the book
                ' part "Jn".
                Dim rechInverse As String = StrReverse(rech)
                livresource = StrReverse(Mid(rechInverse, InStr(rechInverse, " ") + 1))

                ' DecodeAbrev fills livresource2, which replaces the book part in both the range
                ' and the verse before they are compared.
                DecodeAbrev(livresource, livresource2)
            End If

            '● multiples versets liés par la virgule
            Dim tabCorpus() As String = ligne.Split(","c)

            For Each element As String In tabCorpus

                spepartie2 = element.ToLower
                spepartie2 = Trim(spepartie2)
                If rech.ToLower = spepartie2.ToLower Then
                    Return True
                End If
                ' spepartie <> "" keeps range checks to searches that contain a colon. Other
                ' searches can only match exactly.
                If InStr(spepartie2, ":") <> 0 And InStr(spepartie2, spepartie) <> 0 And InStr(spepartie2, "-") <> 0 And spepartie <> "" Then

                    spepartie2 = Mid(spepartie2, 1, 1).ToUpper & Mid(spepartie2, 2).ToLower
                    rech = Mid(rech, 1, 1).ToUpper & Mid(rech, 2).ToLower
                    spepartie2 = Replace(spepartie2.ToLower, livresource.ToLower, livresource2)
                    rech = Replace(rech.ToLower, livresource.ToLower, livresource2)

                    ' RES is set by the call; the first range that contains the verse ends the
                    ' search.
                    frmMain.VerifSiMonVersetEstDansCeRange(spepartie2.ToLower, rech.ToLower, corpus.ToLower, RES)
                    If RES = True Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function
#Region "Dictionnaires"

    ''' <summary>
    ''' Shows the form, then chooses a builder from the first two characters. For example, "g:logos"
    ''' goes to the Greek builder, and anything without one of the three prefixes goes to
    ''' Lancement_Direct_Dictionnaires unchanged.
    ''' </summary>
    Private Sub RemplirSuggestions_frmReferences_Dict(ByVal mot As String, ByRef web As String)

        Me.Show()
        mot = Trim(mot)
        Dim h As String = Mid(mot, 1, 2)

        Select Case h
            Case "f:"
                Remplir_Suggestions_Dict_FR(mot, web)
            Case "g:"
                Remplir_Suggestions_Dict_GR(mot, web)
            Case "h:"
                Remplir_Suggestions_Dict_HB(mot, web)
            Case Else
                Lancement_Direct_Dictionnaires(mot, web)
        End Select

    End Sub

    ''' <summary>
    ''' Lists entries from the French Strong index whose line contains the query text, ignoring
    ''' case. Lines starting with "H" are treated as Hebrew and all others as Greek.
    ''' </summary>
    Private Sub Remplir_Suggestions_Dict_FR(ByVal mot As String, ByRef wb As String)
        Dim entree As String = ""
        Dim s As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        Dim s4 As String = ""
        Dim s6 As String = ""
        Dim libelle As String = ""
        Dim langue As String = ""
        Dim css As String = ""
        css = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black " & _
        "} A:hover {text-decoration:none; color:red}</style>"

        EmplacementDuFichier(Dictionnaires_Definition_Strong_Francais_Index, entree)

        Dim Stream As New StreamReader(entree)

        'va commencer tout de suite apres la fleche
        mot = Mid(mot, 3, mot.Length)

        'BOUCLE DE RECHERCHE
        Try
            Do While Stream.Peek <> -1
                s2 = Stream.ReadLine

                If s2.ToLower.Contains(mot.ToLower) Then

                    'le point correspond au lien (par ex: 427)
                    s6 = Mid(s2, 2, InStr(s2, "|") - 1)
                    s6 = Replace(s6, "|", "")

                    langue = Mid(s2, 1, 1)
                    If langue = "H" Then
                        langue = "hébreu"
                    Else
                        langue = "grec"
                    End If

                    ' Definition_Strong_Simplifiee fills s3, shown in the Greek or Hebrew font,
                    ' and s4, shown in brackets before the number.
                    Definition_Strong_Simplifiee(langue, s6, s3, s4, False)


                    If langue = "grec" Then

                        If s6 <> "" Then
                            libelle = "<font face = 'SBL Greek' size = '4'>" & s3 & "</font>" & "	(" & Trim(s4) & ", " & s6 & ")"
                        End If

                    Else

                        If s6 <> "" Then
                            libelle = "<font face = 'SBL Hebrew' size = '5'>" & s3 & "</font>" & "	(" & Trim(s4) & ", " & s6 & ")"
                        End If

                    End If

                    ' The link target is #*STR_ plus the language letter and number, for example
                    ' #*STR_G427.
                    s = s & "<br><br><img src='..\pics\icopng\ferme.jpg' border='0' /> " & " <a href = #*STR_" & Mid(s2, 1, 1) & s6 & ">" & libelle & "</a>"

                End If
            Loop

        Catch ex As Exception
        End Try
        Stream.Close()

        If s <> "" Then
            ' Mid from position 9 drops the leading "<br><br>" (8 characters) of the first entry.
            s = Mid(s, 9, s.Length)
            s = "<font face = 'Gentium' size = '4'>" & css & vbNewLine & s
        Else
            s = "<b> Pas de résultat.</b>"
        End If


        Dim cheminScript As String = ""
        EmplacementDuFichier(Script_JavaScript, cheminScript)
        ' The same HTML is saved to the Script_JavaScript location and handed back through wb.
        EnregistreCeDocument(s, cheminScript)

        wb = s

    End Sub

    ''' <summary>
    ''' Lists entries from the Greek Strong index whose line contains the query. Entries that give
    ''' identical display text are shown once.
    ''' </summary>
    Sub Remplir_Suggestions_Dict_GR(ByVal mot As String, ByRef wb As String)

        Dim entree As String = ""
        Dim s As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        Dim s4 As String = ""
        Dim s5 As String = ""
        Dim s6 As String = ""
        Dim css As String = ""
        css = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black " & _
        "} A:hover {text-decoration:none; color:red}</style>"
        EmplacementDuFichier(Dictionnaires_Definition_Strong_Grec_Index, entree)

        Dim Stream As New StreamReader(entree)
        ' A trailing "s" becomes "j" before the prefix is removed, so "g:logos" is searched as
        ' "logoj".
        If Microsoft.VisualBasic.Right(mot, 1) = "s" Then mot = Mid(mot, 1, mot.Length - 1) & "j"

        Dim str1 As String = ""
        Dim str2 As String = ""
        Dim str3 As String = ""

        'va commencer tout de suite apres la fleche

        mot = Mid(mot, 3, mot.Length)

        'BOUCLE DE RECHERCHE
        Try
            Do While Stream.Peek <> -1
                s2 = Stream.ReadLine

                If s2.ToLower.Contains(mot.ToLower) Then

                    'le point correspond au lien (par ex: 427)
                    s6 = Mid(s2, InStr(s2, ";") + 1, s2.Length)
                    s6 = Mid(s6, 1, InStr(s6, ";") - 1)
                    'MOT GREC
                    'UNICODE
                    str1 = Mid(s2, InStr(s2, ";") + 1, s2.Length)
                    str1 = Mid(str1, InStr(str1, ";") + 1, str1.Length)
                    ' str2 is the first field converted by BetaVersUnicodeGrec.
                    BetaVersUnicodeGrec(Mid(s2, 1, InStr(s2, ";") - 1), str2)
                    ' str3 keeps str2 as it is before AnalyseMotGrec_Strong_New receives str2, s6
                    ' and str1. The display text shows str3 and str2 side by side.
                    str3 = str2
                    Definition_Strong_Simplifiee("grec", s6, s3, s4, False)

                    'transliteration du mot grec
                    Dim motBeta As String = ""
                    Dim motUniSansAccents As String = ""
                    Dim lemmeBeta As String = ""
                    Dim lemmeUniSansAccents As String = ""
                    Dim definitionLemme As String = ""

                    AnalyseMotGrec_Strong_New(str2, motBeta, motUniSansAccents, s6, lemmeBeta, lemmeUniSansAccents, definitionLemme, str1)

                    '●'la racine du mot grec, entre parentheses, sera proposee ensuite pour la recherche
                    If s6 <> "" Then
                        s = str3 & " : " & str2 & "	(" & Trim(s4) & ", " & s6 & ")"

                        ' s5 accumulates the links, and the InStr test skips an entry whose
                        ' display text is already present.
                        If InStr(s5, s) = 0 Then
                            If s6 <> "" Then
                                s5 = s5 & "<br><br><img src='..\pics\icopng\ferme.jpg' border='0' /> " & " <a title = '" & str1 & "' href = #*STR_G" & s6 & ">" & s & "</a>"
                            End If

                        End If

                    End If

                End If

            Loop

        Catch ex As Exception
        End Try
        Stream.Close()

        If s5 <> "" Then
            s5 = Mid(s5, 9, s5.Length)
            s5 = "<font face = 'Gentium' size = '4'>" & css & vbNewLine & s5
        Else
            s5 = "<b> Pas de résultat.</b>"
        End If

        Dim cheminScript As String = ""
        EmplacementDuFichier(Script_JavaScript, cheminScript)
        EnregistreCeDocument(s5, cheminScript)
        wb = s5

    End Sub
    ''' <summary>
    ''' Lists entries from the Hebrew Strong index that contain the reversed query. Links use the H
    ''' prefix.
    ''' </summary>
    Private Sub Remplir_Suggestions_Dict_HB(ByVal mot As String, ByRef wb As String)

        Dim entree As String = ""
        Dim s As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        Dim s4 As String = ""
        Dim s5 As String = ""
        Dim s6 As String = ""
        Dim css As String = ""
        css = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black " & _
        "} A:hover {text-decoration:none; color:red}</style>"

        EmplacementDuFichier(Dictionnaires_Definition_Strong_Hebreu_Index, entree)

        Dim Stream As New StreamReader(entree)

        Dim contien_translit As String = ""
        Dim champRecherche As String = ""

        'va commencer tout de suite apres la fleche

        mot = Mid(mot, 3, mot.Length)

        ' The query is reversed before matching, so "h:abc" searches for "cba". champRecherche
        ' wraps it in semicolons to detect a line where it is a whole field.
        mot = StrReverse(mot)
        champRecherche = ";" & mot & ";"
        'BOUCLE DE RECHERCHE
        Try
            Do While Stream.Peek <> -1
                s2 = Stream.ReadLine

                If InStr(s2, mot) <> 0 Then

                    'le point correspond au lien (par ex: 427)
                    s6 = Mid(s2, InStr(s2, ";") + 1, s2.Length)

                    s6 = Mid(s6, InStr(s6, ";") + 1, s6.Length)

                    s6 = Mid(s6, 1, InStr(s6, ";") - 1)
                    'UNICODE
                    Dim mot_uni As String = Mid(s2, InStr(s2, s6) + s6.Length, s2.Length)
                    mot_uni = Mid(mot_uni, 2, mot_uni.Length)

                    Definition_Strong_Simplifiee("hébreu", s6, s3, s4, False)

                    s = "<font size = '5'>" & s3 & "</font>" & "	(" & Trim(s4) & ", " & s6 & ")"

                    If InStr(s5, s) = 0 Then

                        s5 = s5 & "<br><br><img src='..\pics\icopng\ferme.jpg' border='0' /> " & " <a href = #*STR_H" & s6 & ">" & s & "</a>"

                    End If

                    ' contien_translit keeps only the first line in which the query is a whole
                    ' field.
                    If InStr(s2, champRecherche) <> 0 And contien_translit = "" Then
                        contien_translit = "<br><br><b><img src='..\pics\icopng\ferme.jpg' border='0' /> " & " <a href = #*STR_H" & s6 & ">" & s & "</a></b>"

                    End If

                End If

            Loop

        Catch ex As Exception
        End Try
        Stream.Close()

        If s5 <> "" Then
            ' As in the other builders, the first "<br><br>" is cut before the font and style
            ' header is added.
            s5 = Mid(s5, 9, s5.Length)
            s5 = "<font face = 'SBL Hebrew' size = '4'>" & css & vbNewLine & s5
        Else
            s5 = "<b> Pas de résultat.</b>"
        End If

        Dim cheminScript As String = ""
        EmplacementDuFichier(Script_JavaScript, cheminScript)
        EnregistreCeDocument(s5, cheminScript)
        wb = s5

    End Sub

#End Region

    ''' <summary>
    ''' Opens a lexical definition from a link value. "#*STR_H1234" is cut after the "_" to "H1234",
    ''' and then "1234" goes to the Hebrew handler. Values whose first letter is neither H nor G do
    ''' nothing.
    ''' </summary>
    Sub Lancer_Definition_Linguistique_frmReferences(ByVal strong As String)
        'si c'est un mot hebreu ou un mot grec, s'il a un strong, on tente d'afficher sa definition lexicale
        If InStr(strong, "#*") <> 0 And InStr(strong, "_") <> 0 Then

            strong = Mid(strong, InStr(strong, "_") + 1, strong.Length)
        End If

        Select Case Mid(strong, 1, 1)


            Case "H"
                strong = Mid(strong, 2, strong.Length)
                Lancer_Definition_Linguistique_Hebreu(strong)

            Case "G"
                strong = Mid(strong, 2, strong.Length)
                Lancer_Definition_Linguistique_Grec(strong)

            Case Else

        End Select
    End Sub


End Class
