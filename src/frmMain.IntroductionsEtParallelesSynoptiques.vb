' Builds an HTML page of introductions for one biblical book and, separately, works out synoptic
' parallel labels for a verse. AjouterIntroductions drives the page. It files the book under an AT
' or NT category. It then calls the four Introductions_* routines, each of which fills a ByRef
' string with a titled HTML block read from its own source. Each non-empty block is put in front
' of a common tail file before the page is saved. Every block header links back to the 'INT'
' anchor that the driver writes. Paralleles_Synoptiques keeps the pericope labels whose references
' cover the current verse and appends them to a toolbar tooltip, which also records whether that
' work was already done.
Imports System.IO
Imports System.IO.Directory

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Introductions"
    ''' <summary>
    '''  Ajouter les introductions détaillées aux livres bibliques
    ''' </summary>
    ''' <param name="livre">Le livre biblique concerné</param>
    Public Sub AjouterIntroductions(livre As String, chapitre As String, verset As String)
        ' The Intro_* strings must start empty because each Introductions_* routine appends to the
        ' value it receives ByRef rather than overwriting it.
        Dim SourceBiblique As String = ""
        Dim SourceBiblique_En_cours As String = ""
        Dim Intro_TOB As String = ""
        Dim Intro_NBS As String = ""
        Dim Intro_S21 As String = ""
        Dim Intro_BA As String = ""
        Dim at_ou_nt As String = ""
        ' Any value of at_ou_nt other than "AT" is treated as NT, both for the category and for
        ' the header image chosen below.
        Call ATouNT(livre, at_ou_nt)
        If at_ou_nt = "AT" Then
            Call ajouter_BibliParCategorie("#Introductions / AT")
        Else
            Call ajouter_BibliParCategorie("#Introductions / NT")
        End If
        Call EmplacementDuFichier(499, SourceBiblique_En_cours)
        ' This tail file is read outside the Try, so an error opening it reaches the caller
        ' instead of the error log; "<br><hr>" separates it from the introductions placed in front
        ' of it.
        Dim oRead As System.IO.StreamReader = New System.IO.StreamReader(SourceBiblique_En_cours)
        SourceBiblique = oRead.ReadToEnd
        SourceBiblique = "<br><hr>" & SourceBiblique
        oRead.Close()
        Try
            Dim oPath As String = ""
            If at_ou_nt = "AT" Then
                Call EmplacementDuFichier(537, oPath)
            Else
                Call EmplacementDuFichier(536, oPath)
            End If

            'NBS intro
            Call Introductions_NBS(livre, Intro_NBS)
            ' Each block is prepended, so the page order is the reverse of the call order: BA
            ' first, then S21, TOB, NBS, and the tail file last. Empty results are skipped, so a
            ' missing introduction leaves no gap.
            If Intro_NBS <> "" Then SourceBiblique = Intro_NBS & SourceBiblique
            'TOB intro
            Call Introductions_TOB(livre, Intro_TOB)
            If Intro_TOB <> "" Then SourceBiblique = Intro_TOB & SourceBiblique
            ' S21 INTROS
            Call Introductions_S21(livre, Intro_S21)
            If Intro_S21 <> "" Then SourceBiblique = Intro_S21 & SourceBiblique
            ' BA INTROS
            Call Introductions_BA(livre, Intro_BA)
            If Intro_BA <> "" Then SourceBiblique = Intro_BA & SourceBiblique
            ' The 'INT' anchor is the target of the back link in every introduction block, and
            ' this header image links to '#menu'.
            Dim contenu As String = "</style><font color = 'black'><a name = 'INT'>" & _
                                 "<a href = '#menu'><img alt = 'Introductions' src='" & oPath & "' width='38' height='57' border = '0' /></a>" & _
                                 "<b><font size = '4'>  Introductions</font>" & _
                                 "<font face = 'Gentium' size = '3'></b> " & _
                                 "<br></style><font color = 'black'>" & SourceBiblique
            Dim chemin_document As String = ""
            Call EmplacementDuFichier(538, chemin_document)
            ' Exceptions while building or saving are only logged, so the page can remain unsaved
            ' without the caller being told.
            Call EnregistreCeDocument(contenu, chemin_document)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Introduction de la TOB
    ''' </summary>
    Public Sub Introductions_TOB(livre As String, ByRef intro_tob As String)
        Dim abrev_livre As String = ""
        Dim SourceBiblique As String = ""
        Dim SourceBiblique_En_cours As String = ""
        ' Works in two passes: a lookup file first turns the decoded book name into the
        ' abbreviation that serves as a heading in the text file read in the second pass.
        Call EmplacementDuFichier(1011, SourceBiblique_En_cours)
        Dim oRead As System.IO.StreamReader = New System.IO.StreamReader(SourceBiblique_En_cours)
        Dim srData As String = " "
        Dim _livre As String = ""
        Call DecodeAbrev(livre, _livre)
        Try
            Do While oRead.Peek <> -1
                srData = oRead.ReadLine
                ' A line matches only when the name is framed by semicolons, and the abbreviation
                ' is everything before the first semicolon. For a line "Ab;Xyz;" and _livre "Xyz",
                ' abrev_livre becomes "Ab". The loop does not stop at a match, so the last
                ' matching line wins. Errors here are swallowed, which leaves abrev_livre empty
                ' and intro_tob unchanged.
                If srData.Contains(";" & _livre & ";") Then
                    abrev_livre = Mid(srData, 1, InStr(srData, ";") - 1)
                End If
            Loop
        Catch
        End Try
        oRead.Close()
        If abrev_livre <> "" Then
            SourceBiblique = ""
            Call EmplacementDuFichier(994, SourceBiblique_En_cours)
            oRead = New System.IO.StreamReader(SourceBiblique_En_cours)
            Try
                Do While oRead.Peek <> -1
                    srData = oRead.ReadLine
                    ' A section starts on a line holding both "intro" and the exact,
                    ' case-sensitive heading "<h1>abrev</h1>"; any text before "<h1>" on that line
                    ' is dropped.
                    If InStr(srData, "intro", CompareMethod.Binary) <> 0 And InStr(srData, "<h1>" & abrev_livre & "</h1>", CompareMethod.Binary) <> 0 Then
                        SourceBiblique = Mid(srData, InStr(srData, "<h1>"))
                        ' Following lines are collected until one contains "</span>"; its text
                        ' before that tag closes the section, and the end of the file also closes
                        ' it. The inner reads advance the same reader, so the outer loop resumes
                        ' after the section and later matching sections are appended.
                        Do
                            srData = oRead.ReadLine
                            If srData Is Nothing Then Exit Do
                            If InStr(srData, "</span>", CompareMethod.Binary) <> 0 Then
                                SourceBiblique = SourceBiblique & Mid(srData, 1, InStr(srData, "</span>") - 1)
                                Exit Do
                            Else
                                SourceBiblique = SourceBiblique & vbCrLf & srData
                            End If
                        Loop

                        intro_tob = intro_tob & vbCrLf & SourceBiblique
                        SourceBiblique = ""
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Introductions_TOB : " & ex.StackTrace)
            End Try
            oRead.Close()
            ' Headings h1 to h3 become bold. Renaming class= to zclass= turns class attributes
            ' into an unknown attribute, so the source styling no longer applies. The book's own
            ' bold heading and a bold INTRODUCTION title are then removed.
            If intro_tob <> "" Then
                intro_tob = "<br><p align = 'justify'>" & intro_tob & "</p></font>"
                intro_tob = Replace(intro_tob, "<h1>", "<b>")
                intro_tob = Replace(intro_tob, "<h2>", "<b>")
                intro_tob = Replace(intro_tob, "<h3>", "<b>")
                intro_tob = Replace(intro_tob, "</h1>", "</b>")
                intro_tob = Replace(intro_tob, "</h2>", "</b>")
                intro_tob = Replace(intro_tob, "</h3>", "</b>")
                intro_tob = Replace(intro_tob, "class=", "zclass=")
                intro_tob = Replace(intro_tob, "<b>" & abrev_livre & "</b>", "")
                intro_tob = Replace(intro_tob, "<b>INTRODUCTION</b>", "")
                Dim r_path As String = ""
                Call EmplacementDuFichier(537, r_path)
                ' The icon path comes from the shared introductions image by swapping "ITA" for
                ' the version tag; the path changes only if it contains "ITA".
                r_path = Replace(r_path, "ITA", "TOB")
                intro_tob = "</style><font color = 'black'><a name = 'intro_tob'>" & _
                                "<a href = '#INT'>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<img alt = 'Introduction de la TOB' src='" & r_path & "' width='38' height='57' border = '0' /></a>" & _
                                "<b><font size = '3'>  Introduction de la TOB</font></b><br> " _
                                & "<br>" & intro_tob
            End If
        End If
    End Sub

    ''' <summary>
    ''' Introduction de la NBS
    ''' </summary>
    Public Sub Introductions_NBS(livre As String, ByRef intro_nbs As String)
        Dim abrev_livre As String = ""
        Dim SourceBiblique_En_cours As String = ""
        Call EmplacementDuFichier(391, SourceBiblique_En_cours)
        ' There is one text file per book, named after livre as passed; if it does not exist,
        ' intro_nbs is left unchanged.
        SourceBiblique_En_cours = SourceBiblique_En_cours & "\" & livre & ".txt"
        If System.IO.File.Exists(SourceBiblique_En_cours) Then
            Dim oRead As System.IO.StreamReader = New System.IO.StreamReader(SourceBiblique_En_cours)
            Dim srData As String = ""
            Try
                Do While oRead.Peek <> -1
                    srData = oRead.ReadLine
                    ' Collection starts only at a line exactly equal to "Introduction". Exit Try
                    ' at the end of the file or at a dash rule stops the whole read, so only the
                    ' first such section is used.
                    If srData = "Introduction" Then
                        Do
                            srData = oRead.ReadLine
                            If srData Is Nothing Then Exit Try
                            If InStr(srData, "—————", CompareMethod.Binary) Then Exit Try
                            ' The InStr results here are used as Booleans, where any nonzero
                            ' position counts as True. Figure lines go to
                            ' TraitementImageNBS_Threading before "200" and "150" are stripped
                            ' from the text.
                            If InStr(srData, "==> figure", CompareMethod.Binary) Then
                                Call TraitementImageNBS_Threading(srData)
                                srData = Replace(srData, "200", "")
                                srData = Replace(srData, "150", "")
                            End If
                            If srData <> "" Then
                                ' A non-empty line with no comma and no period is treated as a
                                ' heading and made bold. For example, "Auteur" becomes
                                ' "<b>Auteur</b>", while "Date, lieu." stays plain.
                                If InStr(srData, ",", CompareMethod.Binary) = 0 And _
                                  InStr(srData, ".", CompareMethod.Binary) = 0 Then
                                    srData = "<b>" & srData & "</b>"
                                End If
                                intro_nbs = intro_nbs & vbCrLf & srData
                            Else
                                ' Blank lines become <br>, but not before any text has been
                                ' collected, so the block never opens with empty breaks.
                                If intro_nbs <> "" Then intro_nbs = intro_nbs & "<br>"
                            End If
                        Loop
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Introductions_NBS : " & ex.StackTrace)
            End Try
            oRead.Close()
            If intro_nbs <> "" Then
                intro_nbs = "<br><p align = 'justify'>" & intro_nbs & "</p></font>"
                intro_nbs = Replace(intro_nbs, "<h1>", "<b>")
                intro_nbs = Replace(intro_nbs, "<h2>", "<b>")
                intro_nbs = Replace(intro_nbs, "<h3>", "<b>")
                ' ":@" is removed before "@" so that a colon in front of the marker goes too; in
                ' the reverse order the colon would remain.
                intro_nbs = Replace(intro_nbs, ":@", "")
                intro_nbs = Replace(intro_nbs, "@", "")
                intro_nbs = Replace(intro_nbs, "</h1>", "</b>")
                intro_nbs = Replace(intro_nbs, "</h2>", "</b>")
                intro_nbs = Replace(intro_nbs, "</h3>", "</b>")
                intro_nbs = Replace(intro_nbs, "class=", "zclass=")
                intro_nbs = Replace(intro_nbs, "<b>" & abrev_livre & "</b>", "")
                intro_nbs = Replace(intro_nbs, "<b>INTRODUCTION</b>", "")
                Dim r_path As String = ""
                Call EmplacementDuFichier(537, r_path)
                r_path = Replace(r_path, "ITA", "NBS")
                intro_nbs = "</style><font color = 'black'><a name = 'intro_nbs'>" & _
                                "<a href = '#INT'>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<img alt = 'Introduction de la NBS' src='" & r_path & "' width='38' height='57' border = '0' /></a>" & _
                                "<b><font size = '3'>  Introduction de la NBS</font></b><br> " _
                                & "<br>" & intro_nbs
            End If
        End If
    End Sub

    ''' <summary>
    ''' Introduction de la S21
    ''' </summary>
    ''' <param name="livre">Livre biblique concerné</param>
    ''' <param name="intro_s21">Résultat du traitement</param>
    Public Sub Introductions_S21(livre As String, ByRef intro_s21 As String)
        Dim SourceBiblique_En_cours As String = ""
        ' These renames affect only the local copy, since livre is ByVal, and they match the three
        ' names to the headings in the S21 source.
        If livre = "Actes" Then livre = "Actes des Apôtres"
        If livre = "Habaquq" Then livre = "Habakuk"
        If livre = "Révélation" Then livre = "Apocalypse"
        Dim nom_livre As String = "<h1>" & livre & "</h1>"
        Call EmplacementDuFichier(997, SourceBiblique_En_cours)
        Dim oRead As System.IO.StreamReader = New System.IO.StreamReader(SourceBiblique_En_cours)
        Dim srData As String = " "
        Dim sh_chapitre As String = ""
        Try
            Do While oRead.Peek <> -1
                srData = oRead.ReadLine
                ' Unlike the TOB pass, the heading line itself is not kept; collection starts on
                ' the next line and ends with the text before "</span>".
                If InStr(srData, nom_livre, CompareMethod.Binary) <> 0 Then
                    Do
                        srData = oRead.ReadLine
                        ' If the file ends before a "</span>", the partial text in sh_chapitre is
                        ' dropped rather than appended.
                        If srData Is Nothing Then Exit Do
                        If InStr(srData, "</span>", CompareMethod.Binary) Then
                            sh_chapitre = sh_chapitre & Mid(srData, 1, InStr(srData, "</span>") - 1)
                            ' Every occurrence of the heading produces its own section, appended
                            ' in file order.
                            intro_s21 = intro_s21 & vbCrLf & sh_chapitre
                            sh_chapitre = ""
                            Exit Do
                        End If
                        sh_chapitre = sh_chapitre & vbCrLf & srData
                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Introductions_S21 : " & ex.StackTrace)
        End Try
        oRead.Close()
        If intro_s21 <> "" Then
            intro_s21 = "<br><p align = 'justify'>" & intro_s21 & "</p></font>"
            intro_s21 = Replace(intro_s21, "<h1>", "<b>")
            intro_s21 = Replace(intro_s21, "<h2>", "<b>")
            intro_s21 = Replace(intro_s21, "<h3>", "<b>")
            intro_s21 = Replace(intro_s21, "</h1>", "</b>")
            intro_s21 = Replace(intro_s21, "</h2>", "</b>")
            intro_s21 = Replace(intro_s21, "</h3>", "</b>")
            intro_s21 = Replace(intro_s21, "class=", "zclass=")
            intro_s21 = Replace(intro_s21, "<b>" & nom_livre & "</b>", "")
            intro_s21 = Replace(intro_s21, "<b>INTRODUCTION</b>", "")
            Dim r_path As String = ""
            Call EmplacementDuFichier(537, r_path)
            r_path = Replace(r_path, "ITA", "S21")
            intro_s21 = "</style><font color = 'black'><a name = 'intro_s21'>" & _
                            "<a href = '#INT'>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<img alt = 'Introduction de la S21' src='" & r_path & "' width='38' height='57' border = '0' /></a>" & _
                            "<b><font size = '3'>  Introduction de la S21</font></b> " _
                            & "<br>" & intro_s21
        End If
    End Sub

    '	BA
    Public Sub Introductions_BA(livre As String, ByRef intro_ba As String)
        Dim at_ou_nt As String = ""
        Dim sousDossier As String = ""
        Dim adresse_html As String = ""
        Dim pt_livre As Boolean = False
        ' at_ou_nt decides both the subfolder and whether spaces stay in the file name.
        Call ATouNT2(livre, at_ou_nt, pt_livre)

        ' _livre, the name without spaces, is used only for NT file names; AT names keep their
        ' spaces.
        Dim _livre As String = Replace(livre, " ", "")
        If at_ou_nt = "AT" Then
            sousDossier = "\ba\intros_ba\"
        Else
            sousDossier = "\nta\intros_nta\"
        End If
        Call EmplacementDuFichier(373, adresse_html)
        adresse_html = adresse_html & sousDossier
        Dim livre2 As String = ""
        ' Books that share one introduction map to a common file and title, so "2 Rois" gives
        ' intro_rois. Other NT books use the name without spaces, so "1 Jean" gives intro_1jean.
        Select Case livre
            Case "Genèse", "Exode", "Lévitique", "Deutéronome"
                livre2 = "intro_pentateuque"
                intro_ba = "Introduction au Pentateuque"
            Case "Cantique des cantiques"
                livre2 = "intro_cantique"
                intro_ba = "Introduction au Cantique des cantiques"
            Case "1 Chroniques", "2 Chroniques"
                livre2 = "intro_chroniques"
                intro_ba = "Introduction aux livres des Chroniques"
            Case "Habaquq"
                livre2 = "intro_habakuk"
                intro_ba = "Introduction à Habaquq"
            Case "1 Samuel", "2 Samuel"
                livre2 = "intro_samuel"
                intro_ba = "Introduction aux livres de Samuel"
            Case "1 Rois", "2 Rois"
                livre2 = "intro_rois"
                intro_ba = "Introduction aux livres des Rois"
            Case Else
                If at_ou_nt = "AT" Then
                    livre2 = "intro_" & livre.ToLower
                    intro_ba = "Introduction à " & livre
                Else
                    livre2 = "intro_" & _livre.ToLower
                    intro_ba = "Introduction à " & livre
                End If
        End Select
        ' Accents are folded after lower-casing, so "Ésaïe" becomes "ésaïe" and then "esaie". Only
        ' é, ë and ï are folded.
        livre2 = Replace(livre2, "é", "e")
        livre2 = Replace(livre2, "ë", "e")
        livre2 = Replace(livre2, "ï", "i")
        adresse_html = adresse_html & livre2 & ".html"
        ' "Révélation" folds to "revelation", which is redirected to the apocalypse file. Any path
        ' containing "3jean" is pointed at the 2jean file, so the two share one introduction.
        If livre = "Révélation" Then adresse_html = Replace(adresse_html, "revelation", "apocalypse", , , CompareMethod.Binary)
        adresse_html = Replace(adresse_html, "3jean", "2jean", , , CompareMethod.Binary)
        ' Every Select branch sets a non-empty title, so this block always runs. The result is a
        ' link to the HTML file rather than its text, and the file's existence is not checked.
        If intro_ba <> "" Then
            Dim r_path As String = ""
            Call EmplacementDuFichier(537, r_path)
            r_path = Replace(r_path, "ITA", "BA")
            intro_ba = "</style><font color = 'black'><a name = 'intro_ba'>" & _
                            "<a href = '#INT'>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<img alt = 'Introduction de la Bible Annot&eacute;e' src='" & r_path & "' width='38' height='57' border = '0' /></a>" & _
                            "<b><font size = '3'>  Introduction de la Bible Annot&eacute;e</font></b> " & _
                            "<br>&nbsp;&nbsp;&nbsp;&#8212;&nbsp;<a href = '" & adresse_html & "'>" & intro_ba & "</a>"
        End If

    End Sub

    ''' <summary>
    ''' Vérifier qu'un verset est bien situé après le second...
    ''' </summary>
    Public Sub CeVersetEstIlApresCeluiLa2(verset_un As String, verset_deux As String, ByRef apres As Boolean)
        ' The verse file is read in full on every call.
        apres = False
        Dim SourceBiblique_S21_En_cours As String = ""
        Call EmplacementDuFichier(24, SourceBiblique_S21_En_cours)
        Dim oRead As System.IO.StreamReader = New System.IO.StreamReader(SourceBiblique_S21_En_cours)
        Dim source As String = oRead.ReadToEnd
        oRead.Close()
        Try
            ' Keeps the text up to and including the first character of the first occurrence of
            ' verset_deux. If verset_deux is absent, InStr gives 0 and the prefix is empty.
            source = Mid(source, 1, InStr(source, verset_deux))
        Catch ex As Exception
        End Try
        ' apres is False only when verset_un occurs in that prefix. It is therefore True when
        ' verset_un is absent from the file or when verset_deux is not found. Matching is a
        ' case-sensitive substring search.
        If InStr(source, verset_un, CompareMethod.Binary) Then
            apres = False
        Else
            apres = True
        End If
    End Sub
#End Region

#Region "Parallèles synoptiques de Boismard"
    Private Sub Paralleles_Synoptiques(livre As String,
                                       chapitre As String,
                                       verset As String,
                                       ByRef parsyn As String,
                                       ByRef syn_html As String)
        ' The tooltip doubles as a done-flag: once it mentions "Synoptiques", the work is skipped
        ' unless syn_html is "2". That value forces a rebuild and is then reset to "".
        If InStr(btnInfoContextuelles.ToolTipText, "Synoptiques") <> 0 And syn_html <> "2" Then Exit Sub
        ' The whole tooltip is cleared, not only its synoptic part.
        btnInfoContextuelles.ToolTipText = ""
        If syn_html = "2" Then syn_html = ""
        Dim abrev_livre As String = ""
        Dim intermed As String = ""
        Dim ligne_en_cours As String = ""
        Dim ref_courte As String = ""
        Call DecodeAbrev(livre, abrev_livre)
        ' If DecodeAbrev gives "Mc" for chapter "2" and verse "5", ref_courte is "Mc_2:" and
        ' versetencours is "Mc_2:5". The trailing colon keeps "Mc_2:" from matching "Mc_20:".
        ref_courte = abrev_livre & "_" & chapitre & ":"
        Dim versetencours As String = ref_courte & verset
        Dim SourceSynopsisBiblique_En_cours As String = ""
        Call EmplacementDuFichier(24, SourceSynopsisBiblique_En_cours)

        Dim oRead As System.IO.StreamReader = New System.IO.StreamReader(SourceSynopsisBiblique_En_cours)
        ' The whole verse text is handed to TraitementLigneSynopse for every candidate line.
        Dim _verset As String = oRead.ReadToEnd
        oRead.Close()
        Dim verset_pourparsyn As Boolean = False
        Dim paralleles_bck As String = ""
        Dim syn_cell_por As String = ""
        Call EmplacementDuFichier(578, paralleles_bck)
        Dim oRead2 As System.IO.StreamReader = New System.IO.StreamReader(paralleles_bck)
        intermed = oRead2.ReadToEnd
        oRead2.Close()
        ' Splitting on vbCr alone leaves a vbLf at the start of each later line. Trim removes only
        ' spaces, which is why the vbLf is stripped from the label below.
        Dim tabliv_z() As String = intermed.Split(vbCr)
        intermed = ""
        Try
            For I As Integer = LBound(tabliv_z) To UBound(tabliv_z)
                ligne_en_cours = tabliv_z(I)
                ligne_en_cours = Trim(ligne_en_cours)
                ' Each line is "label|references". A line without "|" gives Mid a length of -1 and
                ' throws. Because the Try encloses the whole loop, that ends the scan but keeps
                ' the labels already found.
                syn_cell_por = Mid(ligne_en_cours, 1, InStr(ligne_en_cours, "|") - 1)
                ligne_en_cours = Mid(ligne_en_cours, InStr(ligne_en_cours, "|") + 1, ligne_en_cours.Length)
                ' Only lines that mention the chapter are examined further; TraitementLigneSynopse
                ' sets verset_pourparsyn when the verse itself is covered.
                If ligne_en_cours.Contains(ref_courte) Then
                    verset_pourparsyn = False
                    Call TraitementLigneSynopse(ligne_en_cours, verset_pourparsyn, versetencours, _verset)
                    If verset_pourparsyn = True Then
                        syn_cell_por = Replace(syn_cell_por, vbLf, "")
                        ' Accepted labels are joined one per line, in file order.
                        If intermed = "" Then
                            intermed = syn_cell_por
                        Else
                            intermed = intermed & vbCrLf & syn_cell_por
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        syn_cell_por = ""
        Try
            ' ContenuPericopes turns the labels into the final text in syn_cell_por and receives
            ' syn_html. Its exceptions are ignored.
            Call ContenuPericopes(intermed, syn_cell_por, syn_html)
        Catch
        End Try
        parsyn = syn_cell_por
        If parsyn <> "" Then
            parsyn = "Synoptiques (Boismard) : " & vbCrLf & parsyn
            ' The result is appended when the tooltip does not already hold it, or when the
            ' tooltip already mentions "Synoptiques".
            If InStr(btnInfoContextuelles.ToolTipText, parsyn) = 0 Or _
               InStr(btnInfoContextuelles.ToolTipText, "Synoptiques") <> 0 Then
                btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & parsyn
            End If
        End If
    End Sub
#End Region

End Class
