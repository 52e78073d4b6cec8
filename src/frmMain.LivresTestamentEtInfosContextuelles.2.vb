' Looks up grammar notes and builds the contextual-information tooltip for the verse currently
' chosen on the form. Each Grammaire_ method opens a text file whose path comes from
' EmplacementDuFichier, scans it line by line for a book/chapter/verse key, and returns the text
' after that key through a ByRef string, or "Texte non cité." when nothing matches or reading
' fails. ATouNT2 classifies a French book name as Old or New Testament, and
' InformationsContextuelles uses that to choose which lookups to run and appends each non-empty
' result to btnInfoContextuelles.ToolTipText. It then stores the finished text under "@book
' chapter:verse@" so that a later call for the same verse redisplays it instead of rerunning the
' lookups.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Fonctions Grammaticales"

    ''' <summary>
    ''' Expects a file where a book-name line is followed by verse lines that begin with
    ''' "chapter:verse;". The result goes into ibhs, and ibhs is always assigned, even when the
    ''' verse is missing.
    ''' </summary>
    Private Sub Grammaire_Waltke(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef ibhs As String)

        'Ce module comporte trois sections :
        'I-Déclaration variables
        'II-Recherche correspondance livre
        'III-Recherche du verset


#Region "I-Déclaration variables"

        Dim temp1 As String = ""
        Dim temp2 As String = ""
        Dim continuer As Boolean = False

#End Region

#Region "II-Recherche correspondance livre"

        'on met le nom du livre en anglais
        LivresFRtoEN(livre, livre)
        ' The trailing ";" keeps the prefix test exact. For chapitre "3" and verset "16", the key
        ' is "3:16;", which does not match a line starting "3:160;". Because Strings.Left compares
        ' from column 1, it does not match "13:16;" either.
        temp1 = chapitre & ":" & verset & ";"

#End Region

#Region "III-Recherche du verset"

        Dim emplacement_ibhs = ""
        ' The reader is opened outside the Try, so an exception from opening the file reaches the
        ' caller instead of producing "Texte non cité.".
        EmplacementDuFichier(474, emplacement_ibhs)

        Dim ecrire As IO.StreamReader
        ecrire = New IO.StreamReader(emplacement_ibhs)

        Try
            Do While ecrire.Peek <> -1
                temp2 = ecrire.ReadLine
                temp2 = Trim(temp2)

                ' The trimmed line must equal the English book name exactly. Only a book header
                ' starts the verse scan.
                If temp2 = livre Then
                    Do
                        temp2 = ecrire.ReadLine
                        If temp2 Is Nothing Then Exit Try
                        ' A non-empty line that does not start with a digit is taken as the next
                        ' book's header. That ends the search with continuer still False. Blank
                        ' lines are skipped.
                        If IsNumeric(Mid(temp2, 1, 1)) = False And temp2 <> "" Then Exit Try
                    Loop While Strings.Left(temp2, temp1.Length) <> temp1
                    ' temp2 now holds the matching verse line, and the code after the loop reads
                    ' the note from it.
                    continuer = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        ecrire.Close() 'le ficier est fermé

        'si le verset a été trouvé, l'emprise de la recherche est relevée.
        If continuer = True Then
            ' Keeps everything after the first ";" and then deletes the remaining separators. For
            ' "3:16;ab;cd", ibhs becomes "abcd".
            ibhs = Mid(temp2, InStr(temp2, ";") + 1, temp2.Length)
            ibhs = Replace(ibhs, ";", "")
        Else
            ibhs = "Texte non cité."
        End If

#End Region

    End Sub

    Private Sub Grammaire_JouonMuraoka_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef jm As String)


        'Ce module comporte trois sections :
        'I-Déclaration variables
        'II-On recherche le bon chapitre
        'III-On recherche le verset en question

#Region "I-Déclaration variables"
        'on déclare les variables
        Dim temp1 As String = ""
        Dim temp2 As String = ""
        Dim bangpas As Boolean = False
        Dim chap As String = ""
        Dim vers As String = ""
#End Region

#Region "II-On recherche le bon chapitre"
        'On trouve et on sélectionne le paragraphe que l'on recherche
        chap = "@" & chapitre & ";"
        ' The delimiters on both sides keep the markers exact. For chapitre "3" and verset "16",
        ' chap is "@3;" and vers is ";16;". "@13;" does not contain "@3;", and ";116;" does not
        ' contain ";16;".
        vers = ";" & verset & ";"

        'on met le nom du livre en anglais
        LivresFRtoEN(livre, temp1)

        'on met un '#' devant et un ';' derrière le livre
        temp1 = "#" & temp1 & ";"

        Dim emplacement_JouonMuraoka = ""
        ' The reader is opened before the Try, so an exception from opening the file is not caught
        ' here.
        EmplacementDuFichier(473, emplacement_JouonMuraoka)

        Dim ecrire As IO.StreamReader
        ecrire = New IO.StreamReader(emplacement_JouonMuraoka)

        Try
            Do While ecrire.Peek <> -1
                temp2 = ecrire.ReadLine
                temp2 = Trim(temp2)
                ' Only a trimmed line equal to "#Book;" starts the chapter search. Every other
                ' line is skipped.
                If temp2 = temp1 Then
                    'on vérifie si le chapitre reste le même
                    Do 'on poursuit
                        temp2 = ecrire.ReadLine 'Lecture de la ligne suivante
                        ' This loop stops at end of file, at a line containing chap, or at the
                        ' next "#" book header.
                        If temp2 Is Nothing Then Exit Try
                        If Strings.Left(Trim(temp2), 1) = "#" Then Exit Try
                    Loop Until InStr(temp2, chap) <> 0

                    'C'est le livre est le chapitre cherchés. On évalue maintenant si le verset se trouve dans le paragraphe sélectionné
                    If InStr(temp2, vers) <> 0 Then
                        ' This value is overwritten in section III, which extracts from the same
                        ' line using vers.
                        jm = Mid(temp2, InStr(temp2, ";") + 1, temp2.Length)
                        bangpas = True
                        Exit Do
                    Else
                        'Etude de chaque ligne du paragraphe
                        Do
                            temp2 = ecrire.ReadLine
                            If temp2 Is Nothing Then Exit Try
                            ' Any "@" marks the start of another paragraph. Reaching one before
                            ' the verse means the verse is not cited, so bangpas stays False.
                            If InStr(temp2, "@") <> 0 Then
                                Exit Try
                            End If
                        Loop Until InStr(temp2, vers) <> 0

                        ' temp2 is the line that contains vers, either the chapter line or a later
                        ' line in the same paragraph.
                        bangpas = True
                        Exit Do
                    End If
                End If
            Loop
        Catch ex As Exception

        End Try
        ecrire.Close() 'le ficier est fermé

#End Region

#Region "III-On recherche le verset en question"
        ' Because of Exit Try, bangpas is True only when the loop ended on a line containing vers.
        If bangpas = True Then
            ' Keeps the text after vers in the matched line. For verset "16" that is what follows
            ' ";16;". The remaining ";" separators become "," below.
            jm = Mid(temp2, InStr(temp2, vers) + vers.Length, temp2.Length)


            'on remet les ";" pour mettre en évidence la note
            jm = Replace(jm, ";", ",", 1, -1, CompareMethod.Binary)
        Else
            ' Returned for every failed case: unknown book, chapter or verse missing, end of file,
            ' or a swallowed read exception.
            jm = "Texte non cité."
        End If
#End Region

    End Sub

    ''' <summary>
    ''' Looks for a line that starts with "abbreviation chapter:verse;" and returns the rest of that
    ''' line through touzard.
    ''' </summary>
    Private Sub Grammaire_Touzard_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef touzard As String)


        'Ce module comporte trois sections :
        'I-Déclaration variables
        'II-On recherche le bon chapitre
        'III-On recherche le verset en question

#Region "I-Déclaration variables"
        'on déclare les variables
        Dim temp1 As String = ""
        Dim temp_livre_en As String = ""
        Dim temp2 As String = ""
        Dim bangpas As Boolean = False
#End Region

#Region "II-On recherche le bon chapitre"
        'on remet le livre en anglais en abbrégé
        DecodeAbrev(livre, temp_livre_en)

        ' DecodeAbrev supplies the abbreviated book name, so the key reads like "abbrev 3:16;".
        ' The ";" again blocks partial matches such as verse 160.
        temp1 = temp_livre_en & " " & chapitre & ":" & verset & ";"

        Dim emplacement_touzard = ""
        EmplacementDuFichier(472, emplacement_touzard)

        Dim ecrire As IO.StreamReader
        ecrire = New IO.StreamReader(emplacement_touzard)

        Try
            Do While ecrire.Peek <> -1
                temp2 = ecrire.ReadLine
                ' Lines are not trimmed here, so a matching line must start with the key in its
                ' first column.
                If Strings.Left(temp2, temp1.Length) = temp1 Then
                    bangpas = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        ecrire.Close() 'le ficier est fermé
#End Region

#Region "III-On recherche le verset en question"

        If bangpas = True Then
            ' Keeps everything after the first ";". Unlike Grammaire_Waltke, the later ";"
            ' separators are left in place.
            touzard = Mid(temp2, InStr(temp2, ";") + 1, temp2.Length)
        Else
            touzard = "Texte non cité."
        End If

#End Region

    End Sub

    ''' <summary>
    ''' Sets etendue to "AT" or "NT" from an exact French book name. danslabibleoupas is True only
    ''' when one of the listed names matched.
    ''' </summary>
    Sub ATouNT2(ByVal livre As String, ByRef etendue As String, ByRef danslabibleoupas As Boolean)
        If livre = "Genèse" Then
            etendue = "AT"
        ElseIf livre = "Exode" Then
            etendue = "AT"
        ElseIf livre = "Lévitique" Then
            etendue = "AT"
        ElseIf livre = "Nombres" Then
            etendue = "AT"
        ElseIf livre = "Deutéronome" Then
            etendue = "AT"
        ElseIf livre = "Josué" Then
            etendue = "AT"
        ElseIf livre = "Juges" Then
            etendue = "AT"
        ElseIf livre = "Ruth" Then
            etendue = "AT"
        ElseIf livre = "1 Samuel" Then
            etendue = "AT"
        ElseIf livre = "2 Samuel" Then
            etendue = "AT"
        ElseIf livre = "1 Rois" Then
            etendue = "AT"
        ElseIf livre = "2 Rois" Then
            etendue = "AT"
        ElseIf livre = "1 Chroniques" Then
            etendue = "AT"
        ElseIf livre = "2 Chroniques" Then
            etendue = "AT"
        ElseIf livre = "Esdras" Then
            etendue = "AT"
        ElseIf livre = "Néhémie" Then
            etendue = "AT"
        ElseIf livre = "Esther" Then
            etendue = "AT"
        ElseIf livre = "Job" Then
            etendue = "AT"
        ElseIf livre = "Psaumes" Then
            etendue = "AT"
        ElseIf livre = "Proverbes" Then
            etendue = "AT"
        ElseIf livre = "Ecclésiaste" Then
            etendue = "AT"
        ElseIf livre = "Cantique des cantiques" Then
            etendue = "AT"
        ElseIf livre = "Esaïe" Or livre = "Isaïe" Then
            etendue = "AT"
        ElseIf livre = "Jérémie" Then
            etendue = "AT"
        ElseIf livre = "Lamentations" Then
            etendue = "AT"
        ElseIf livre = "Ezéchiel" Then
            etendue = "AT"
        ElseIf livre = "Daniel" Then
            etendue = "AT"
        ElseIf livre = "Osée" Then
            etendue = "AT"
        ElseIf livre = "Joël" Then
            etendue = "AT"
        ElseIf livre = "Amos" Then
            etendue = "AT"
        ElseIf livre = "Abdias" Then
            etendue = "AT"
        ElseIf livre = "Jonas" Then
            etendue = "AT"
        ElseIf livre = "Michée" Then
            etendue = "AT"
        ElseIf livre = "Nahoum" Then
            etendue = "AT"
        ElseIf livre = "Habaquq" Or livre = "Habacuc" Then
            etendue = "AT"
        ElseIf livre = "Sophonie" Then
            etendue = "AT"
        ElseIf livre = "Aggée" Then
            etendue = "AT"
        ElseIf livre = "Zacharie" Then
            etendue = "AT"
        ElseIf livre = "Malachie" Then
            etendue = "AT"
        ElseIf livre = "Matthieu" Then
            etendue = "NT"
        ElseIf livre = "Marc" Then
            etendue = "NT"
        ElseIf livre = "Luc" Then
            etendue = "NT"
        ElseIf livre = "Jean" Then
            etendue = "NT"
        ElseIf livre = "Actes" Then
            etendue = "NT"
        ElseIf livre = "Romains" Then
            etendue = "NT"
        ElseIf livre = "1 Corinthiens" Then
            etendue = "NT"
        ElseIf livre = "2 Corinthiens" Then
            etendue = "NT"
        ElseIf livre = "Galates" Then
            etendue = "NT"
        ElseIf livre = "Ephésiens" Then
            etendue = "NT"
        ElseIf livre = "Philippiens" Then
            etendue = "NT"
        ElseIf livre = "Colossiens" Then
            etendue = "NT"
        ElseIf livre = "1 Thessaloniciens" Then
            etendue = "NT"
        ElseIf livre = "2 Thessaloniciens" Then
            etendue = "NT"
        ElseIf livre = "1 Timothée" Then
            etendue = "NT"
        ElseIf livre = "2 Timothée" Then
            etendue = "NT"
        ElseIf livre = "Tite" Then
            etendue = "NT"
        ElseIf livre = "Philémon" Then
            etendue = "NT"
        ElseIf livre = "Hébreux" Then
            etendue = "NT"
        ElseIf livre = "Jacques" Then
            etendue = "NT"
        ElseIf livre = "1 Pierre" Then
            etendue = "NT"
        ElseIf livre = "2 Pierre" Then
            etendue = "NT"
        ElseIf livre = "1 Jean" Then
            etendue = "NT"
        ElseIf livre = "2 Jean" Then
            etendue = "NT"
        ElseIf livre = "3 Jean" Then
            etendue = "NT"
        ElseIf livre = "Jude" Then
            etendue = "NT"
        ElseIf livre = "Révélation" Then
            etendue = "NT"
        Else
            etendue = ""
        End If

        ' The flag is derived from etendue alone, so callers can test either value.
        If etendue = "" Then
            danslabibleoupas = False
        Else
            danslabibleoupas = True
        End If
    End Sub

    ''' <summary>
    ''' Fills btnInfoContextuelles.ToolTipText for the book, chapter and verse shown in cboLivres,
    ''' txtChapitre and txtVerset, and caches the result.
    ''' </summary>
    Sub InformationsContextuelles()
        Dim pref_srf_cr As String = ""
        EmplacementDuFichier(746, pref_srf_cr)
        Dim lecture As IO.StreamReader = New IO.StreamReader(pref_srf_cr)
        ' The whole cache file is read so that InStr can test for the "@book chapter:verse@" key
        ' in one pass.
        Dim tout_lire As String = lecture.ReadToEnd
        lecture.Close()
        If InStr(tout_lire, "@" & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & "@") <> 0 Then

            'S'il y a déjà un RSF à propos du verset courant, alors au lieu de le relancer, on réaffiche celui-ci
            Dim pas_relancer_rsf2 = tout_lire
            ' Takes everything after the file's first line break. Mid starts just after the CR, so
            ' the LF that follows is kept, and the Replace on the next line then strips every LF
            ' from the text.
            pas_relancer_rsf2 = Mid(pas_relancer_rsf2, InStr(pas_relancer_rsf2, vbCrLf) + 1, pas_relancer_rsf2.Length)
            pas_relancer_rsf2 = Replace(pas_relancer_rsf2, vbLf, "")
            btnInfoContextuelles.ToolTipText = pas_relancer_rsf2.ToString
        Else
            ' The lookups run only when Info.Text does not contain "Consultation". Otherwise
            ' nothing changes.
            If InStr(Info.Text, "Consultation") = 0 Then
                Try

                    'VÉRIFIER les préférences de l'utilisateur et n'exécute pas si le preimier résultat correspond à la préférence
                    Dim peut_afficher2 As String = ""
                    LectureDesPreferences(20, peut_afficher2)
                    ' A preference value of "#ICN#" turns the feature off. Nothing is looked up or
                    ' saved.
                    If peut_afficher2 = "#ICN#" Then Exit Sub

                    'On récupère le livre, le chapitre et le verset courants
                    Dim chap As String = txtChapitre.Text
                    Dim vers As String = txtVerset.Text
                    Dim livre1 As String = cboLivres.Text

                    'On vérifie si c'est un texte de l'Ancien Testament ou du Nouveau-Testament
                    Dim danslabible As Boolean = False
                    Dim atount As String = ""
                    ' atount and danslabible decide which lookup blocks run below. A book that is
                    ' not recognised skips both testament branches and goes straight to the
                    ' lookups that run for every book.
                    ATouNT2(livre1, atount, danslabible)

                    'On inscrit le résultat de la procédure de vérification ci-dessus
                    If danslabible = True Then
                        If atount = "AT" Then
                            'Lire_Le_TOV_1
                            Dim varr As Integer = 0
                            ' varr receives the number of variants. The two tests below write the
                            ' singular text for 1, the plural text for more than 1, and nothing
                            ' for 0.
                            LireTov(livre1, chap, vers, "", "", False, varr, 0, "")
                            If varr = 1 Then
                                ' Every result is appended to the tooltip's current text, which is
                                ' not cleared first. Each entry starts on a new line.
                                btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & "Septante / Texte Massorétique : " & varr.ToString & " variante"
                            End If
                            If varr > 1 Then
                                btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & "Septante / Texte Massorétique : " & varr.ToString & " variantes"
                            End If

                            'TiquneSopherim
                            Dim tiqunesopherim As String = ""
                            TiquneSopherim(livre1, chap, vers, tiqunesopherim)
                            If tiqunesopherim <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & tiqunesopherim

                            'TiquneSopherimELOHIM
                            Dim tspELOHIM As String = ""
                            TiquneSopherimElohim(livre1, chap, vers, tspELOHIM)
                            If tspELOHIM <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & tspELOHIM

                            'TiquneSopherimHDH
                            Dim tspDH As String = ""
                            TiquneSopherimDH(livre1, chap, vers, tspDH)
                            If tspDH <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & tspDH

                            'HendiadysVerbalHebreu
                            Dim hendiadys_verbal_hebreu As String = ""
                            HendiadysVerbalHebreu(livre1, chap, vers, hendiadys_verbal_hebreu)
                            If hendiadys_verbal_hebreu <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & hendiadys_verbal_hebreu

                            'ParonomaseInfinitive
                            Dim par_inf As String = ""
                            ParonomaseInfinitive(livre1, chap, vers, par_inf)
                            If par_inf <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & par_inf

                            'Variantes_DSS
                            Dim var_dss As String = ""
                            Dim compte_dss As Integer = 0
                            frmReferences.Variantes_DSS(livre1, chap, vers, var_dss, compte_dss)
                            If var_dss <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & var_dss

                            'Apparat_Mirecurensia
                            Dim app_mh As String = ""
                            frmReferences.Apparat_Mirecurensia(livre1, chap, vers, app_mh)
                            ' The InStr test keeps an entry out when identical text is already in
                            ' the tooltip.
                            If app_mh <> "" And InStr(btnInfoContextuelles.ToolTipText, app_mh) = 0 Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & app_mh

                            'Appendice A du code HOTTP
                            Dim appd_A As String = ""
                            frmReferences.Apparat_HOTTP(livre1, chap, vers, "", appd_A)
                            If appd_A <> "" And InStr(btnInfoContextuelles.ToolTipText, appd_A) = 0 Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & appd_A
                        Else
                            'Test_de_ColwellRule
                            Dim test_de_ColwellRule As String = ""
                            ColwellRule(livre1, chap, vers, test_de_ColwellRule)
                            If test_de_ColwellRule <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & test_de_ColwellRule

                            'SharpRule
                            Dim sharptest As String = ""
                            SharpRule(livre1, chap, vers, sharptest)
                            If sharptest <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & sharptest

                            'InfinitifArticulé
                            Dim inarti As String = ""
                            InfinitifArticule(livre1, chap, vers, inarti)
                            If inarti <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & inarti

                            'PARALLELES SYNOPTIQUE
                            Dim synop As String = ""
                            Dim syn_interm As String = ""
                            ' Synoptic parallels are looked up only for the four gospels.
                            If livre1 = "Matthieu" Or livre1 = "Marc" Or livre1 = "Luc" Or livre1 = "Jean" Then
                                Paralleles_Synoptiques(livre1, chap, vers, synop, syn_interm)
                                ' With an empty synop, InStr returns 1, not 0, so an empty result
                                ' adds no blank line.
                                If InStr(btnInfoContextuelles.ToolTipText, synop) = 0 Then
                                    btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & synop
                                End If
                            End If

                            'PARALLÈLES SYNOPTIQUES DE ALAND
                            Dim synopsedAlandTXT As String = ""
                            Dim synopsedAlandREF As String = ""
                            If livre1 = "Matthieu" Or livre1 = "Marc" Or livre1 = "Luc" Or livre1 = "Jean" Then
                                Synopse_Aland_FR(livre1, chap, vers, synopsedAlandTXT, synopsedAlandREF)
                            End If
                        End If

                        'Conformation_LXXTMDSS
                        Dim dssvat As String = ""
                        Dim dssoui As String = ""
                        Dim dssnon As String = ""
                        ' This runs for every recognised book, Old or New Testament. Each of the
                        ' three outputs is appended separately when non-empty.
                        Conformation_LXXTMDSS(livre1, chap, vers, dssvat, dssoui, dssnon)

                        If dssvat <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & dssvat
                        If dssoui <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & dssoui
                        If dssnon <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & dssnon

                        'ParallelesBibliques_20111202
                        Dim paral As String = ""
                        ' The book name is rewritten before ParallelesBibliques, and the new name
                        ' stays in effect for every later call in this method.
                        If livre1 = "Esaïe" Then livre1 = "Isaïe"
                        ParallelesBibliques(livre1, chap, vers, paral)

                        'Bullinger_FOS
                        Dim bullingerDuTexteBiblique As String = ""
                        ' This inner Try lets a Bullinger_FOS failure be logged while the
                        ' remaining lookups and the save still run.
                        Try
                            Bullinger_FOS(livre1, chap, vers, bullingerDuTexteBiblique)
                            If InStr(btnInfoContextuelles.ToolTipText, bullingerDuTexteBiblique) = 0 Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & bullingerDuTexteBiblique
                        Catch ex As Exception
                            BP_Log("frmMain.INformationsContextuelles / Bullinger : " & ex.Message & vbCrLf & ex.StackTrace)
                        End Try

                        'ON RELIE LES DIFFÉRENTS RÉSULTATS : PARALLELES BIBLIQUES ET DIVERSES INFOS DU FICHIER PAR_CONTEXTE_MAIN
                        If Mid(paral, 1, 2) = vbCrLf Then
                            paral = Mid(paral, 3, paral.Length)
                        End If

                        If paral <> "" And InStr(btnInfoContextuelles.ToolTipText, paral) = 0 Then
                            Dim jecomplete_PRC As String = btnInfoContextuelles.ToolTipText
                            ' A tooltip holding the literal text "False" is treated as empty
                            ' before paral is added.
                            If jecomplete_PRC = "False" Then jecomplete_PRC = ""
                            ' Collapses a line that holds only a space into a single line break.
                            ' For example, "a" + CRLF + " " + CRLF + "b" becomes "a" + CRLF + "b".
                            paral = Replace(paral, vbCrLf & " " & vbCrLf, vbCrLf)
                            If InStr(jecomplete_PRC, paral) = 0 Then
                                If jecomplete_PRC = "" Then
                                    jecomplete_PRC = paral
                                Else
                                    jecomplete_PRC = jecomplete_PRC & vbCrLf & paral
                                End If
                            End If
                            btnInfoContextuelles.ToolTipText = jecomplete_PRC
                        End If
                    End If

                    'Apparat_SBL
                    If atount = "NT" Then
                        Dim app_SBL As String = ""
                        frmReferences.Apparat_SBL(livre1, chap, vers, "", app_SBL)
                        If app_SBL <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & app_SBL
                    End If

                    'ExpressionsIdiomatiques_Hebreu_20101118
                    Dim expr_idi As String = ""
                    ' From here to the save, the lookups run for every book, whether or not
                    ' ATouNT2 recognised it.
                    ExpressionsIdiomatiques_Hebreu(livre1, chap, vers, expr_idi)
                    If expr_idi <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & expr_idi

                    'Bonsirven_TextesRabbiniques
                    Dim Bon_Tex_Rabins As String = ""
                    Bonsirven_TextesRabbiniques(livre1, chap, vers, Bon_Tex_Rabins)
                    If Bon_Tex_Rabins <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Bon_Tex_Rabins

                    'IndexBiblique_Justin
                    Dim justin As String = ""
                    IndexBiblique_Justin(livre1, chap, vers, justin)
                    If justin <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & justin

                    'IndexBiblique_Irenee
                    Dim irenee As String = ""
                    IndexBiblique_Irenee(livre1, chap, vers, irenee)
                    If irenee <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & irenee

                    'IndexBiblique_Eusebe
                    Dim eusebe As String = ""
                    IndexBiblique_Eusebe(livre1, chap, vers, eusebe)
                    If eusebe <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & eusebe

                    'ON ENREGISTRE CELA DANS UN FICHIER CIBLE
                    Dim contenu_RSF As String = btnInfoContextuelles.ToolTipText

                    'ON RÉCUPÈRE L'EMPLACEMENT DU FICHIER
                    Dim paralbib_cr As String = ""
                    EmplacementDuFichier(746, paralbib_cr)

                    'ON ENREGISTRE LE DOCUMENT
                    EnregistreCeDocument("@" & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & "@" & vbCrLf & contenu_RSF, paralbib_cr)

                    'ON RÉCUPÈRE L'EMPLACEMENT DU FICHIER
                    Dim son_emplacement_synopsed As String = ""
                    EmplacementDuFichier(599, son_emplacement_synopsed)

                    'ON ENREGISTRE LE DOCUMENT Synopse_Aland_FR
                    EnregistreCeDocument(";" & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & ";", son_emplacement_synopsed)

                Catch ex As Exception
                    ' Any exception before the save lands here, so nothing is saved and the
                    ' tooltip keeps whatever was already appended.
                    BP_Log("InformationsContextuelles : " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If
    End Sub

#End Region

End Class
