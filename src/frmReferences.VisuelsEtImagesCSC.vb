' Builds lists of image names and an HTML page of images from word lists kept in
' semicolon-separated text files. Two routines take either comma-separated entries or a verse
' text. For each word they choose one of two index files by its first letter, then append the
' matching image names (prefixed AG_ or HZ_) and the words to caller-supplied strings.
' Ajouter_Visuels looks for an image file named after one word, then scans a third index file for
' matching lines, fills a cell template for each and lays the cells out in an HTML table. It then
' saves the page through EnregistreCeDocument. Every file location comes from EmplacementDuFichier
' by numeric code.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For each comma-separated entry, reads an index file line by line; for every matching line it
    ''' appends ",&lt;prefix&gt;&lt;image&gt;" to lst_images and ",&lt;entry&gt;" to lst_titres, and
    ''' because both are ByRef the caller's earlier contents are kept and results accumulate.
    ''' </summary>
    Public Sub Images_CSC_Depuis_Entrees(ByVal lst_entrees As String, ByRef lst_images As String, ByRef lst_titres As String)
        'liste les images du CSC, congruentes avec les entrees du verset-mots-cles
        Dim ligne As String = ""
        Dim emplacement As String = " "
        Dim SR As System.IO.StreamReader = Nothing
        Dim image As String = ""
        Dim mot As String = ""
        Dim lettreCSC As String = ""
        ' Entries are split on commas only, so a space after a comma stays part of the next entry
        ' and changes both the first-letter test and the searched text.
        Dim tableau() As String = lst_entrees.Split(",")
        For i As Integer = LBound(tableau) To UBound(tableau)
            mot = tableau(i)
            ' Entries shorter than three characters, including empty ones from doubled commas, are
            ' skipped before any file is opened.
            If (mot = "") Or (mot.Length < 3) Then Continue For
            ' The upper-cased first letter picks the index file: A to G use code 1004 and prefix
            ' "AG_", any other character uses code 1005 and "HZ_"; for example "Étoile" starts
            ' with É, which is not in the list, so it goes to HZ_.
            Select Case Mid(mot, 1, 1).ToUpper()
                Case "A", "B", "C", "D", "E", "F", "G"
                    EmplacementDuFichier(1004, emplacement)
                    lettreCSC = "AG_"
                Case Else
                    EmplacementDuFichier(1005, emplacement)
                    lettreCSC = "HZ_"
            End Select
            ' The chosen file is reopened and read from its start for every entry, so each entry
            ' is matched against the whole file.
            SR = New System.IO.StreamReader(emplacement)
            Do While SR.Peek <> -1
                ligne = SR.ReadLine()
                ' The entry followed by ";" may appear anywhere in the line, not only at its
                ' start, so "ange" also matches a line holding "grange;".
                If InStr(ligne, mot & ";") = 0 Then Continue Do
                ' The image name is what follows the second ";": for "ange;Ange gardien;ange01"
                ' the first Mid gives "Ange gardien;ange01" and the second "ange01"; with a single
                ' ";" the second InStr returns 0, Mid starts at 1 and the whole remainder is kept.
                image = Mid(ligne, InStr(ligne, ";") + 1)
                image = Mid(image, InStr(image, ";") + 1)
                ' Items are comma-led, so a list that started empty reads ",AG_ange01,..." and
                ' lst_titres gains exactly one title for each image added.
                lst_images = lst_images & "," & lettreCSC & image
                lst_titres = lst_titres & "," & mot
            Loop
            SR.Close()
        Next
    End Sub
    ''' <summary>
    ''' Same lookup as the entry version, but the words come from a verse text and a line must begin
    ''' with the word and ";" regardless of case.
    ''' </summary>
    Public Sub Images_CSC_Depuis_VersetMotsCles(ByVal txt_verset As String, ByRef lst_images As String, ByRef lst_titres As String)
        'liste les images du CSC, congruentes avec les entrees du verset-mots-cles
        Dim ligne As String = ""
        Dim emplacement As String = " "
        Dim SR As System.IO.StreamReader = Nothing
        Dim image As String = ""
        Dim mot As String = ""
        Dim lettreCSC As String = ""
        ' Everything up to and including the first space is dropped, e.g. "Jn Car Dieu" becomes
        ' "Car Dieu"; with no space InStr gives 0 and the text stays whole.
        txt_verset = Mid(txt_verset, InStr(txt_verset, " ") + 1)
        txt_verset = Replace(txt_verset, ".", "")
        txt_verset = Replace(txt_verset, ";", "")
        txt_verset = Replace(txt_verset, ":", "")
        txt_verset = Replace(txt_verset, "!", "")
        txt_verset = Replace(txt_verset, "?", "")
        txt_verset = Replace(txt_verset, "(", "")
        txt_verset = Replace(txt_verset, ")", "")
        txt_verset = Replace(txt_verset, "[", "")
        txt_verset = Replace(txt_verset, "]", "")
        txt_verset = Replace(txt_verset, ",", "")
        ' Each " and" is removed with its leading space, so the word goes without leaving a double
        ' space; commas are already removed above, so " and," is caught too.
        txt_verset = Replace(txt_verset, " and", "")
        ' Splitting on single spaces leaves empty words wherever two spaces remain; an empty word
        ' has an empty first letter and falls to the HZ_ file.
        Dim tableau() As String = txt_verset.Split(" ")
        For i As Integer = LBound(tableau) To UBound(tableau)
            mot = tableau(i)
            Select Case Mid(mot, 1, 1).ToUpper()
                Case "A", "B", "C", "D", "E", "F", "G"
                    EmplacementDuFichier(1004, emplacement)
                    lettreCSC = "AG_"
                Case Else
                    EmplacementDuFichier(1005, emplacement)
                    lettreCSC = "HZ_"
            End Select
            SR = New System.IO.StreamReader(emplacement)
            Do While SR.Peek <> -1
                ligne = SR.ReadLine()
                ' Both sides are lower-cased and only the first mot.Length + 1 characters of the
                ' line are compared, so "Ange" matches "ange;..." but not "grange;...".
                If Strings.Left(ligne.ToLower(), mot.Length + 1) = mot.ToLower() & ";" Then
                    image = Mid(ligne, InStr(ligne, ";") + 1)
                    image = Mid(image, InStr(image, ";") + 1)
                    lst_images = lst_images & "," & lettreCSC & image
                    lst_titres = lst_titres & "," & mot
                End If
            Loop
            SR.Close()
        Next
    End Sub
    ''' <summary>
    ''' Builds and saves an HTML page of images for one word: first a direct image file named after
    ''' the word, then one cell for each line of the index file at code 133 that matches the word or
    ''' its plural.
    ''' </summary>
    Public Sub Ajouter_Visuels(ByVal mot As String)
        ' Line feeds are stripped so they do not reach file names or search text.
        mot = Replace(mot, vbLf, "")
        Dim emplacement As String = ""
        EmplacementDuFichier(133, emplacement)
        ' Without the index file the method returns before any page is built or saved.
        If System.IO.File.Exists(emplacement) = False Then Exit Sub
        Dim SR As New System.IO.StreamReader(emplacement)
        Dim ligne As String = ""
        Dim mot_minuscule As String = mot.ToLower()
        Dim entrees As String = ""
        Dim ligne_cellule As String = ""
        Dim ligne_bloc As String = ""
        Dim ligne_bloc_balisage As String = ""
        Dim emplacement_canevas As String = ""
        Dim emplacement_cellule As String = ""
        Dim titre_image As String = ""
        Dim titre_entree As String = ""
        Dim lien As String = ""
        Dim table_visuels As String = ""
        ' The canvas at code 192 is read once and becomes the start of the page; the cell template
        ' at code 193 is re-read for every cell because ligne_bloc is overwritten by each filled
        ' copy.
        EmplacementDuFichier(192, emplacement_canevas)
        EmplacementDuFichier(193, emplacement_cellule)
        Dim SR_page_web As New System.IO.StreamReader(emplacement_canevas)
        ligne_bloc_balisage = SR_page_web.ReadToEnd()
        SR_page_web.Close()
        Dim avance As Integer = 0
        'texte de l'article
        EmplacementDuFichier(131, lien)
        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length())
        ' Candidate images sit in a Visuels folder under the base path from code 131; names are
        ' tried in order: the word, then after EnleveAccentsFrancais is called, the word, then
        ' with " (1)", " (2)" and " (3)", and only the first existing file gives a cell.
        lien = lien & "\Visuels\" & mot & ".jpg"
        If System.IO.File.Exists(lien) = True Then
            Dim SR_page_web_bloc As New System.IO.StreamReader(emplacement_cellule)
            ligne_bloc = SR_page_web_bloc.ReadToEnd()
            SR_page_web_bloc.Close()
            entrees = entrees & "|" & Trim(ligne)
            ' The template placeholders "lien_image" and "titre_image" are replaced; titre_image
            ' is still empty here, so the direct image gets no title.
            ligne_bloc = Replace(ligne_bloc, "lien_image", lien)
            ligne_bloc = Replace(ligne_bloc, "titre_image", titre_image)
            ligne_cellule = ligne_bloc
            ' avance counts placed cells; a direct image makes it 1 before the index scan starts.
            ligne_cellule = "<td width=''>" & ligne_cellule & "</td>"
            avance += 1
            table_visuels = table_visuels & " " & ligne_cellule
        Else
            ' lien still carries the previous candidate name, so the base path is fetched again
            ' before each new attempt.
            EmplacementDuFichier(131, lien)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length())
            Call fctEncyclopedies.EnleveAccentsFrancais(mot)
            lien = lien & "\Visuels\" & mot & ".jpg"
            If System.IO.File.Exists(lien) = True Then
                Dim SR_page_web_bloc As New System.IO.StreamReader(emplacement_cellule)
                ligne_bloc = SR_page_web_bloc.ReadToEnd()
                SR_page_web_bloc.Close()
                entrees = entrees & "|" & Trim(ligne)
                ligne_bloc = Replace(ligne_bloc, "lien_image", lien)
                ligne_bloc = Replace(ligne_bloc, "titre_image", titre_image)
                ligne_cellule = ligne_bloc
                ligne_cellule = "<td width=''>" & ligne_cellule & "</td>"
                avance += 1
                table_visuels = table_visuels & " " & ligne_cellule
            Else
                EmplacementDuFichier(131, lien)
                ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length())
                Call fctEncyclopedies.EnleveAccentsFrancais(mot)
                lien = lien & "\Visuels\" & mot & " (1).jpg"
                If System.IO.File.Exists(lien) = True Then
                    Dim SR_page_web_bloc As New System.IO.StreamReader(emplacement_cellule)
                    ligne_bloc = SR_page_web_bloc.ReadToEnd()
                    SR_page_web_bloc.Close()
                    entrees = entrees & "|" & Trim(ligne)
                    ligne_bloc = Replace(ligne_bloc, "lien_image", lien)
                    ligne_bloc = Replace(ligne_bloc, "titre_image", titre_image)
                    ligne_cellule = ligne_bloc
                    ligne_cellule = "<td width=''>" & ligne_cellule & "</td>"
                    avance += 1
                    table_visuels = table_visuels & " " & ligne_cellule
                Else
                    EmplacementDuFichier(131, lien)
                    ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length())
                    Call fctEncyclopedies.EnleveAccentsFrancais(mot)
                    lien = lien & "\Visuels\" & mot & " (2).jpg"
                    If System.IO.File.Exists(lien) = True Then
                        Dim SR_page_web_bloc As New System.IO.StreamReader(emplacement_cellule)
                        ligne_bloc = SR_page_web_bloc.ReadToEnd()
                        SR_page_web_bloc.Close()
                        entrees = entrees & "|" & Trim(ligne)
                        ligne_bloc = Replace(ligne_bloc, "lien_image", lien)
                        ligne_bloc = Replace(ligne_bloc, "titre_image", titre_image)
                        ligne_cellule = ligne_bloc
                        ligne_cellule = "<td width=''>" & ligne_cellule & "</td>"
                        avance += 1
                        table_visuels = table_visuels & " " & ligne_cellule
                    Else
                        EmplacementDuFichier(131, lien)
                        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length())
                        Call fctEncyclopedies.EnleveAccentsFrancais(mot)
                        lien = lien & "\Visuels\" & mot & " (3).jpg"
                        If System.IO.File.Exists(lien) = True Then
                            Dim SR_page_web_bloc As New System.IO.StreamReader(emplacement_cellule)
                            ligne_bloc = SR_page_web_bloc.ReadToEnd()
                            SR_page_web_bloc.Close()
                            entrees = entrees & "|" & Trim(ligne)
                            ligne_bloc = Replace(ligne_bloc, "lien_image", lien)
                            ligne_bloc = Replace(ligne_bloc, "titre_image", titre_image)
                            ligne_cellule = ligne_bloc
                            ligne_cellule = "<td width=''>" & ligne_cellule & "</td>"
                            avance += 1
                            table_visuels = table_visuels & " " & ligne_cellule
                        End If
                    End If
                End If
            End If
        End If

        ' From here on a runtime error does not stop the method; execution resumes at the next
        ' statement.
        On Error Resume Next
        Dim emplacement_visuels_texto As String = ""
        Call EmplacementDuFichier(24, emplacement_visuels_texto)
        Dim SR_fichier_visuels As New System.IO.StreamReader(emplacement_visuels_texto)
        Dim fichier_visuels As String = SR_fichier_visuels.ReadToEnd()
        SR_fichier_visuels.Close()
        ' mot_minuscule already has no line feeds, so mot_tronque equals it; mot_tronque_s is the
        ' plural formed by adding "s".
        Dim mot_tronque As String = Replace(mot_minuscule, vbLf, "")
        Dim mot_tronque_s As String = mot_minuscule & "s"
        Do While SR.Peek <> -1
            ligne = SR.ReadLine()
            ' The image title is the text before the first ";" of the index line.
            titre_image = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne.ToLower()
            ' A line matches if CetteLigneContientMaRecherche accepts the word or the word minus
            ' its last letter ("anges" also tries "ange"), or if the word or its plural follows a
            ' space and precedes a space, comma or ";", or opens the line followed by a comma.
            If (CetteLigneContientMaRecherche(ligne, mot_minuscule, fichier_visuels)) Or _
            (CetteLigneContientMaRecherche(ligne, Mid(mot_minuscule, 1, mot_minuscule.Length - 1), fichier_visuels)) Or _
            (InStr(ligne.ToLower(), " " & mot_tronque.ToLower() & " ") <> 0) Or _
            (InStr(ligne.ToLower(), " " & mot_tronque.ToLower() & ",") <> 0) Or _
            (InStr(ligne.ToLower(), " " & mot_tronque.ToLower() & ";") <> 0) Or _
            (Strings.Left(ligne.ToLower(), mot_tronque.Length + 1) = mot_tronque.ToLower() & ",") Or _
             (InStr(ligne.ToLower(), " " & mot_tronque_s.ToLower() & " ") <> 0) Or _
            (InStr(ligne.ToLower(), " " & mot_tronque_s.ToLower() & ",") <> 0) Or _
            (InStr(ligne.ToLower(), " " & mot_tronque_s.ToLower() & ";") <> 0) Or _
            (Strings.Left(ligne.ToLower(), mot_tronque_s.Length + 1) = mot_tronque_s.ToLower() & ",") Then
                Dim SR_page_web_bloc As New System.IO.StreamReader(emplacement_cellule)
                ligne_bloc = SR_page_web_bloc.ReadToEnd()
                SR_page_web_bloc.Close()
                entrees = entrees & "|" & Trim(ligne)
                If InStr(ligne, ",") <> 0 Then
                    titre_entree = Mid(ligne, 1, InStr(1, ligne, ",") - 1)
                Else
                    titre_entree = Mid(ligne, 1, InStr(ligne, ";") - 1)
                End If
                EmplacementDuFichier(131, lien)
                ' The image file name is the last field: for "ange, anges;Ange gardien;ange01" the
                ' first Mid leaves "Ange gardien;ange01", the second leaves "ange01", giving
                ' ...\Visuels\ange01.jpg.
                ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length())
                If InStr(ligne, ";") <> 0 Then ligne = Mid(ligne, InStr(ligne, ";") + 1)
                lien = lien & "\Visuels\" & ligne & ".jpg"
                ligne_bloc = Replace(ligne_bloc, "lien_image", lien)
                ligne_bloc = Replace(ligne_bloc, "titre_image", titre_image)
                ligne_cellule = ligne_bloc
                ' When avance is 14, 29, 44 and so on up to 149, that is for every fifteenth cell,
                ' "<tr>" is appended inside that cell's content; past 149 no further rows are
                ' started.
                If (avance = 14) Or (avance = 29) Or (avance = 44) Or (avance = 59) Or (avance = 74) Or (avance = 89) Or (avance = 104) Or (avance = 119) Or (avance = 134) Or (avance = 149) Then
                    ligne_cellule = ligne_cellule & "<tr>"
                    ligne_cellule = "<td width=''>" & ligne_cellule & "</td>"
                    avance += 1
                Else
                    ligne_cellule = "<td width=''>" & ligne_cellule & "</td>"
                    avance += 1
                End If
                table_visuels = table_visuels & " " & ligne_cellule
            End If
        Loop
        SR.Close()
        ' The cells are wrapped in a borderless table closed with "</tr></table>".
        table_visuels = "<table width='' border='0'>" & table_visuels & " </tr></table>"
        'paragraphe de visuels
        Dim emplacement_visuels_texto_titre As String = ""
        EmplacementDuFichier(194, emplacement_visuels_texto_titre)
        ' The title block anchors the section as 'visuels', links its image (path from code 194)
        ' to '#menu' and switches to a Gentium font for what follows.
        Dim titre_visuels As String = "<a name = 'visuels'><a href = '#menu'><img alt = 'Péricopes' src='" & emplacement_visuels_texto_titre & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & " Visuels" & "</font><font face = 'Gentium' size = '3'></b> "
        ' entrees grows for the direct image and for each matched line, so while it is empty the
        ' table is replaced by the "Aucune entrée." message.
        If entrees = "" Then table_visuels = "<br>Aucune entrée."
        ' The page is assembled as canvas, then title block, then table, in that order.
        table_visuels = ligne_bloc_balisage & titre_visuels & table_visuels
        Dim nom As String = ""
        'automatisation de l'enregistrement en page web
        EmplacementDuFichier(195, nom)
        ' The finished HTML goes to EnregistreCeDocument with the path from code 195.
        EnregistreCeDocument(table_visuels, nom)
    End Sub
End Class
