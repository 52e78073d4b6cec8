Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the chapter holding the chosen verse from a tab-separated text file. It shows the
    ''' chapter one verse per line in a new MDI child and colours the chosen verse blue.
    ''' Right-to-left layout follows the mirror flag set by DeterminerMethodeLecture.
    ''' </summary>
    Public Sub LireBibleViaUnbound()
        Dim LineCnt As Integer, bw_Done As Boolean, bw_LivresComplet As String, bw_Chapitre As String, bw_Verset As String
        Dim bw_PreCh As String, bw_FullVerse As String, bw_SearchString As String, bw_Verset_Only As String, bw_Len As Integer

        LineCnt = 0
        bw_Done = False ' Flag to close input file.

        bw_LivresComplet = cboLivres.Text
        bw_Chapitre = txtChapitre.Text
        bw_Verset = txtVerset.Text
        bw_PreCh = ""
        bw_FullVerse = ""
        bw_SearchString = ""


        'fonction qui décode BP_Json, ligne par ligne
        DecodeLivresUnbound(bw_LivresComplet, bw_PreCh)
        ' Chapter key that matches every line of the chapter as tab-separated columns, e.g. code B
        ' and chapter 3 give "B\t3\t". bw_PreCh then becomes the full verse key "B\t3\t16\t" for
        ' verse 16.
        bw_SearchString = bw_SearchString & bw_PreCh & vbTab & bw_Chapitre & vbTab
        bw_PreCh = bw_PreCh & vbTab & bw_Chapitre & vbTab & bw_Verset & vbTab

        bw_Verset_Only = Replace(bw_PreCh, vbTab, "")

        Dim cheminBibleParser As String
        cheminBibleParser = My.Application.Info.DirectoryPath
        Dim mirror As Boolean
        mirror = False
        Dim versionActiveString As String
        versionActiveString = txtVersion.Text

        'déterminer la méthode de lecture
        Dim strParamètresLecture As String
        strParamètresLecture = ""
        Dim printInterlinear As Boolean
        printInterlinear = False


        DeterminerMethodeLecture(txtVersion.Text, mirror, printInterlinear, strParamètresLecture)

        cheminBibleParser = cheminBibleParser & strParamètresLecture

        'teste l'existence d'un fichier
        If Not (System.IO.File.Exists(cheminBibleParser)) Then
            cheminBibleParser = "Le fichier " & cheminBibleParser & " n'existe pas. Procédure frmMain_LireBibleViaUnbound avortée."
            BP_Log(cheminBibleParser)

            Exit Sub
        End If

        ' Lecture de la Bible optionnée dans le menu
        Dim objReader As New StreamReader(cheminBibleParser)
        Dim bw_LineIn As String
        Dim bw_ncl As String
        bw_ncl = ""

        'tester la présence du fichier : ajout le 13 septembre 2019 pour Linux.
        'Issue with open last files in Linux (if not exists files):
        If Not (System.IO.File.Exists(cheminBibleParser)) Then
            BP_Log("Fichier manquant : " & cheminBibleParser & " n'existe pas.")

        End If

        Try

            ' This line of code loops until the
            ' Peek reader returns -1 for end of file
            Do While objReader.Peek() <> -1
                bw_LineIn = objReader.ReadLine()

                If bw_Done Then
                    Exit Do
                End If

                If InStr(bw_LineIn, bw_SearchString) Then
                    If InStr(bw_LineIn, bw_PreCh) Then
                        ' bw_ncl is set only from the line holding the full verse key. It is the
                        ' text later passed to Find, and it stays empty if that verse is absent.
                        bw_ncl = Replace(bw_LineIn, bw_PreCh, "") ' On place dans la variable le nom du livre sans répéter le nom du livre.
                        bw_ncl = Replace(bw_ncl, bw_SearchString, "") 'On ne conserve que le verset
                        bw_ncl = Replace(bw_ncl, vbTab, " ") 'on ajoute un espace entre le numéro du verset et le texte.
                        bw_ncl = Trim(bw_ncl) 'On nettoie les espaces inutiles en début et en fin de chaine.
                        ' Drops a leading verse number up to the first space. With no space, InStr
                        ' gives 0, Mid starts at 1 and the whole string is kept.
                        If IsNumeric(Mid(bw_ncl, 1, 1)) Then
                            bw_ncl = Mid(bw_ncl, InStr(bw_ncl, " ") + 1, Len(bw_ncl))
                        End If

                        'suppression des chiffres, ajouté le 8 août 2020
                        SuppressionChiffres(bw_ncl)
                        bw_ncl = Replace(bw_ncl, vbTab, "") 'On supprime les tabulations qui subsistent.
                    End If

                    ' Only the first matching line reaches here from the outer loop. The inner
                    ' loop then takes the following lines while they contain the chapter key, so a
                    ' chapter's lines must be adjacent in the file. bw_Done makes the outer loop
                    ' leave on its next pass.
                    bw_Done = True ' We found what we wanted.
                    ' Cuts the chapter key, then the line's own verse number up to the next tab,
                    ' so only the verse text remains.
                    bw_LineIn = Mid(bw_LineIn, InStr(bw_LineIn, bw_SearchString) + Len(bw_SearchString))
                    bw_LineIn = Mid(bw_LineIn, InStr(bw_LineIn, vbTab) + 1)
                    bw_LineIn = Trim(bw_LineIn)
                    Dim bw_LineIn_RTF As String
                    bw_LineIn_RTF = bw_LineIn
                    MiseEnFormeLigneVersetUnbound(bw_LineIn_RTF)
                    bw_LineIn = bw_LineIn_RTF
                    LineCnt = LineCnt + 1
                    If LineCnt = Val(bw_Verset) Then
                        bw_Len = Len(bw_FullVerse)
                        ' Str puts a leading space before a positive number, so verse 3 gives " 3
                        ' text". Both branches build the same text.
                        bw_LineIn = Str(LineCnt) & " " & bw_LineIn
                        bw_Len = Len(bw_LineIn)

                        bw_FullVerse = bw_FullVerse & bw_LineIn
                    Else
                        ' The first line gets no vbCrLf; later lines get one, so the window holds
                        ' one verse per line.
                        bw_FullVerse = bw_FullVerse & Str(LineCnt) & " " & bw_LineIn
                    End If

                    Do While objReader.Peek() <> -1
                        bw_LineIn = objReader.ReadLine() 'On lit la ligne suivante du texte.

                        If InStr(bw_LineIn, bw_PreCh) Then
                            bw_ncl = Replace(bw_LineIn, bw_PreCh, "") ' On place dans la variable le nom du livre sans répéter le nom du livre.
                            bw_ncl = Replace(bw_ncl, bw_SearchString, "") 'On ne conserve que le verset
                            bw_ncl = Replace(bw_ncl, vbTab, " ") 'on ajoute un espace entre le numéro du verset et le texte.
                            bw_ncl = Trim(bw_ncl) 'On nettoie les espaces inutiles en début et en fin de chaine.
                            If IsNumeric(Mid(bw_ncl, 1, 1)) Then
                                bw_ncl = Mid(bw_ncl, InStr(bw_ncl, " ") + 1, Len(bw_ncl))
                            End If

                            'suppression des chiffres, ajouté le 7 août 2020
                            SuppressionChiffres(bw_ncl)
                            Dim line_temp As String
                            line_temp = bw_ncl
                            line_temp = Mid(line_temp, Len(vbTab) + 1, line_temp.Length)

                        End If

                        If InStr(bw_LineIn, bw_SearchString) Then
                            bw_LineIn = Mid(bw_LineIn, InStr(bw_LineIn, bw_SearchString) + Len(bw_SearchString))
                            bw_LineIn = Mid(bw_LineIn, InStr(bw_LineIn, vbTab) + 1)
                            bw_LineIn = Trim(bw_LineIn)
                            bw_LineIn_RTF = bw_LineIn
                            MiseEnFormeLigneVersetUnbound(bw_LineIn_RTF)
                            bw_LineIn = bw_LineIn_RTF
                            LineCnt = LineCnt + 1
                            If LineCnt = Val(bw_Verset) Then
                                bw_Len = Len(bw_FullVerse)
                                bw_LineIn = Str(LineCnt) & " " & bw_LineIn
                                bw_Len = Len(bw_LineIn)

                                bw_FullVerse = bw_FullVerse & vbCrLf & bw_LineIn
                            Else
                                bw_FullVerse = bw_FullVerse & vbCrLf & Str(LineCnt) & " " & bw_LineIn

                            End If
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            ' Finally closes the file even when a read throws; the window is still built from
            ' whatever was gathered.
            objReader.Close()
        End Try


        Dim ChildForm As New frmRTF
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Text = versionActiveString.ToString & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        If mirror Then
            ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If
        ChildForm.Icon = Me.Icon

        ' Tabs become spaces here as they did in bw_ncl, so the displayed text and the searched
        ' text agree.
        bw_FullVerse = Replace(bw_FullVerse, vbTab, " ")
        ChildForm.RTF.Text = bw_FullVerse


        Select Case txtVersion.Text

            Case "BHS", "TM", "HM", "ALE", "WLC"

                'Ajout du 07 février 2021
                Dim EMPLACEMENT_FICHIER_REGLAGES As String
                Dim FICHIER_REGLAGES_LU As String
                EMPLACEMENT_FICHIER_REGLAGES = ""
                FICHIER_REGLAGES_LU = ""

                EmplacementDuFichier("22", EMPLACEMENT_FICHIER_REGLAGES)
                LitToutCeDocument(EMPLACEMENT_FICHIER_REGLAGES, FICHIER_REGLAGES_LU)

                'Lecture de la police personnalisée pour l'hébreu
                If InStr(FICHIER_REGLAGES_LU, "Police personnalisée pour l'hébreu :" & vbNewLine & "Gentium") Then
                    ChildForm.RTF.Font = New Font("Gentium", 18, FontStyle.Regular)
                End If

                If InStr(FICHIER_REGLAGES_LU, "Police personnalisée pour l'hébreu :" & vbNewLine & "Cardo") Then
                    ChildForm.RTF.Font = New Font("Cardo", 18, FontStyle.Regular)
                End If

                If InStr(FICHIER_REGLAGES_LU, "Police personnalisée pour l'hébreu :" & vbNewLine & "Ezra SIL") Then
                    ChildForm.RTF.Font = New Font("Ezra SIL", 18, FontStyle.Regular)
                End If

                If InStr(FICHIER_REGLAGES_LU, "Police personnalisée pour l'hébreu :" & vbNewLine & "SBL Hebrew") Then
                    ChildForm.RTF.Font = New Font("SBL Hebrew", 18, FontStyle.Regular)
                End If

            Case "PES"

                ' PES hands the text to CasParticulierAffichageVersionsHTML and returns, so
                ' ChildForm is created but never shown.
                CasParticulierAffichageVersionsHTML(bw_FullVerse, "PES")
                ChildForm.Dispose()

                Exit Sub

            Case Else

                ChildForm.RTF.Font = New Font("Gentium", 16, FontStyle.Regular)

        End Select

        Dim returnValue As Integer
        bw_Verset = bw_Verset
        returnValue = ChildForm.RTF.Find(bw_ncl)

        Dim start As RichTextBox = ChildForm.RTF
        With start
            .SelectionStart = 1
            .SelectionLength = Len(bw_FullVerse)
            .SelectionColor = Color.Black
        End With


        Try
            Dim valeursRTF As RichTextBox = ChildForm.RTF
            With valeursRTF
                ' Find returns -1 when bw_ncl is absent. No match gives a negative start, which
                ' RichTextBox rejects, and the empty Catch then skips the blue highlight.
                .SelectionStart = returnValue
                .SelectionLength = bw_ncl.Length

                'recherche de couleur
                .SelectionColor = Color.Blue
                .SelectionStart = bw_ncl.Length + 1
                .SelectionLength = 0
                ' Clears the selection so the window opens with the colour visible and nothing
                ' selected.
                .DeselectAll()
            End With
        Catch ex As Exception

        End Try

        ChildForm.Show()


    End Sub

    ''' <summary>
    ''' Reads the chapter from a file whose lines start with "book chapter:verse ". For the SBL and
    ''' LXX version names, lines are converted with BetaVersUnicodeGrec. Shows the chapter in a tiled
    ''' MDI child and colours the found verse.
    ''' </summary>
    Public Sub LireBibleViaClassique()
        Dim bw_Livres As String, bw_Chapitre As String, bw_Verset As String, bw_PreCh As String
        Dim bw_SearchString As String, bw_FullVerse As String, bw_SearchString_RTF As String
        bw_Livres = cboLivres.Text
        bw_Chapitre = txtChapitre.Text ' Set up the search string.
        bw_Verset = txtVerset.Text
        bw_SearchString = ""
        bw_PreCh = ""
        bw_FullVerse = ""

        DecodeAbrev(bw_Livres, bw_PreCh)

        'recherche fichier bible_parser.rtf
        bw_SearchString = bw_PreCh & " " & bw_Chapitre & ":" & bw_Verset & " "
        bw_SearchString_RTF = bw_PreCh & " " & bw_Chapitre & ":"


        Dim cheminBibleParser As String
        cheminBibleParser = My.Application.Info.DirectoryPath
        Dim mirror As Boolean
        mirror = False
        Dim versionActiveString As String
        versionActiveString = ""


        'déterminer la méthode de lecture
        Dim printInterlinear As Boolean
        printInterlinear = False

        'modif le 8 février 2021
        Dim result As Boolean
        result = False
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath

        'determination du chemin absolu
        DeterminerMethodeLecture(txtVersion.Text, mirror, result, chemin)

        'modif le 8 février 2021
        cheminBibleParser = cheminBibleParser & chemin

        versionActiveString = txtVersion.Text


        ' Lecture de la Bible optionnée dans le menu
        Dim objReader As StreamReader
        Dim bw_LineIn As String
        Dim bw_Done As Boolean
        bw_Done = False
        Dim txtUniRTF As String
        txtUniRTF = ""
        Dim bw_TempResult As String
        bw_TempResult = ""
        Dim LineCnt As Integer

        'Ajout du 10 décembre 2020
        Select Case txtVersion.Text

            ' Pour la version BGR, BGR est présent à la place de Nestle
            Case "Nestle", "NA27", "BGR"

            Case "SBL GNT", "SBL", "SBLGNT", "LXX", "LXM"

                printInterlinear = True

            Case Else

        End Select
        'modif le 8 février 2021

        'tester la présence du fichier
        If Not (System.IO.File.Exists(cheminBibleParser)) Then
            BP_Log("Fichier manquant : " & cheminBibleParser & " n'existe pas.")

            Exit Sub
        End If
        objReader = New StreamReader(cheminBibleParser)

        Try

            While objReader.Peek() <> -1

                If bw_Done Then
                    Exit While
                End If

                bw_LineIn = objReader.ReadLine()
                Dim bw_versionIn_RTF As String
                bw_versionIn_RTF = bw_LineIn

                'lecture interlinéaire à mettre en forme. Attention aux balises qui doivent être mises en forme pour la lecture.
                If printInterlinear And InStr(bw_LineIn, bw_SearchString_RTF) Then
                    BetaVersUnicodeGrec(bw_LineIn.Substring(Len(bw_SearchString_RTF)), txtUniRTF)
                End If

                'section de recherche du verset
                If InStr(bw_LineIn, bw_SearchString_RTF) Then

                    LineCnt = LineCnt + 1

                    'lecture du texte interlinéaire
                    If InStr(bw_versionIn_RTF, bw_SearchString) And printInterlinear Then
                        bw_versionIn_RTF = bw_LineIn
                        bw_LineIn = bw_LineIn.Substring(Len(bw_SearchString_RTF))

                        If printInterlinear Then
                            BetaVersUnicodeGrec(bw_LineIn, bw_TempResult)
                        End If

                        txtUniRTF = bw_TempResult
                        bw_TempResult = Trim(bw_TempResult)

                    End If

                    If InStr(bw_versionIn_RTF, bw_SearchString) And (Not printInterlinear) Then

                        'Modif le 5 février 2021 - Suppression chiffres et vbTab
                        bw_TempResult = Mid(bw_LineIn, InStr(bw_LineIn, bw_SearchString) + Len(bw_SearchString), bw_LineIn.Length)

                    End If

                    ' Converted text takes the place of the raw line. It is reset so the next line
                    ' is not given the same text.
                    If Not txtUniRTF = "" Then
                        bw_FullVerse = bw_FullVerse & txtUniRTF
                        txtUniRTF = ""

                    Else
                        ' InStr is 1-based and Substring 0-based, so this starts just after the
                        ' first colon: "Jn 3:16 text" gives "16 text".
                        bw_FullVerse = bw_FullVerse & bw_LineIn.Substring(InStr(bw_LineIn, ":"))
                    End If
                    bw_Done = True

                    Do While objReader.Peek() <> -1
                        bw_LineIn = objReader.ReadLine()
                        bw_versionIn_RTF = bw_LineIn


                        ' Stops at the first line outside the chapter, so one chapter's lines have
                        ' to be adjacent in the file.
                        If InStr(bw_versionIn_RTF, bw_SearchString_RTF) = 0 Then
                            Exit Do
                        End If

                        ' Assumes the chapter key starts the line: "Jn 3:17 text" loses 5
                        ' characters and becomes "17 text".
                        bw_LineIn = bw_LineIn.Substring(Len(bw_SearchString_RTF))

                        'lecture du texte interlinéaire
                        If InStr(bw_versionIn_RTF, bw_SearchString_RTF) And printInterlinear Then
                            BetaVersUnicodeGrec(bw_LineIn, txtUniRTF)
                        End If

                        'section de recherche du verset
                        If InStr(bw_versionIn_RTF, bw_SearchString) And printInterlinear Then
                            bw_versionIn_RTF = bw_LineIn
                            ' Drops the verse number: "17 text" becomes "text".
                            bw_LineIn = Mid(bw_LineIn, InStr(bw_LineIn, " ") + 1, bw_LineIn.Length)

                            If printInterlinear Then
                                BetaVersUnicodeGrec(bw_LineIn, bw_TempResult)
                            End If

                            txtUniRTF = bw_TempResult
                            bw_TempResult = Trim(bw_TempResult)

                            'final.
                            BetaVersUnicodeGrec(bw_versionIn_RTF, txtUniRTF)

                        End If

                        If InStr(bw_versionIn_RTF, bw_SearchString) And Not printInterlinear Then
                            bw_TempResult = Mid(bw_LineIn, InStr(bw_LineIn, " ") + 1, bw_LineIn.Length)
                        End If

                        If Not txtUniRTF = "" Then
                            bw_FullVerse = bw_FullVerse & vbCrLf & txtUniRTF

                        Else
                            bw_FullVerse = bw_FullVerse & vbCrLf & bw_LineIn
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            objReader.Close()

        End Try


        Dim ChildForm As New frmRTF
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Text = versionActiveString.ToString & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text

        'Modification le 17 janvier 2021

        If mirror Then
            ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If
        ChildForm.Icon = Me.Icon

        bw_FullVerse = Replace(bw_FullVerse, vbTab, " ")
        bw_TempResult = Replace(bw_TempResult, vbTab, " ")

        Select Case txtVersion.Text

            Case "BHS", "TM", "HM", "ALE", "WLC"
                'selection de la police pour les versions en caractères hébreux
                ChildForm.RTF.Font = New Font("SBL Hebrew", 18, FontStyle.Regular)

            Case Else
                'selection de la police pour les autres versions
                ChildForm.RTF.Font = New Font("Gentium", 16, FontStyle.Regular)

        End Select

        ' Only the version named XXX takes this route, and it returns before ChildForm is shown.
        If (txtVersion.Text = "XXX") Or (txtVersion.Text = "XXX") Then

            CasParticulierAffichageVersionsHTML(bw_FullVerse, txtVersion.Text)

            Exit Sub
        End If

        ChildForm.RTF.Text = bw_FullVerse

        Dim returnValue As Integer

        If Not bw_TempResult = "" Then
            returnValue = ChildForm.RTF.Find(bw_TempResult)
        End If

        Dim start As RichTextBox = ChildForm.RTF
        With start
            .SelectionStart = 1 ' We are going out of range Select really starts at 0
            .SelectionLength = Len(bw_FullVerse)
            .SelectionColor = Color.Black
        End With

        returnValue = ChildForm.RTF.Find(bw_TempResult)
        ' A missing match becomes 0 so SelectionStart stays in range. The colouring below then
        ' starts at the beginning of the text.
        If returnValue = -1 Then
            returnValue = 0
        End If


        Dim textBox As RichTextBox = ChildForm.RTF
        Try

            With textBox
                .SelectionStart = returnValue
                .SelectionLength = bw_TempResult.Length
                .SelectionColor = Color.Blue
                .SelectionStart = returnValue
                .SelectionLength = 0
                .DeselectAll()
            End With
        Catch ex As Exception

            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            ' Runs even if colouring throws, so the window is always shown and all MDI children
            ' are tiled.
            ChildForm.RTF.SelectionStart = returnValue
            ChildForm.Show()
            LayoutMdi(MdiLayout.TileVertical)
        End Try

    End Sub


    ''' <summary>
    ''' Same file layout as LireBibleViaClassique, but always left-to-right in 16-point Gentium.
    ''' Every line passes through BetaVersUnicodeGrec, and every occurrence of the verse text is
    ''' coloured.
    ''' </summary>
    Public Sub LireBibleViaBeta()
        Dim bw_Livres As String, bw_Chapitre As String, bw_Verset As String, bw_PreCh As String
        Dim bw_SearchString As String, bw_FullVerse As String, bw_SearchString_RTF As String
        bw_Livres = cboLivres.Text
        bw_Chapitre = txtChapitre.Text ' Set up the search string.
        bw_Verset = txtVerset.Text
        bw_SearchString = ""
        bw_PreCh = ""
        bw_FullVerse = ""

        DecodeAbrev(bw_Livres, bw_PreCh)

        'recherche fichier bible_parser.rtf
        bw_SearchString = bw_PreCh & " " & bw_Chapitre & ":" & bw_Verset & " "
        bw_SearchString_RTF = bw_PreCh & " " & bw_Chapitre & ":"

        Dim cheminBibleParser As String
        cheminBibleParser = My.Application.Info.DirectoryPath
        Dim mirror As Boolean
        mirror = False
        Dim versionActiveString As String
        versionActiveString = ""


        'déterminer la méthode de lecture
        Dim modeLecture As Boolean
        Dim strParamètresLecture As String
        modeLecture = False
        strParamètresLecture = My.Application.Info.DirectoryPath

        'determination du chemin absolu
        DeterminerMethodeLecture(txtVersion.Text, mirror, modeLecture, strParamètresLecture)

        cheminBibleParser = cheminBibleParser & strParamètresLecture
        versionActiveString = txtVersion.Text


        ' Lecture de la Bible optionnée dans le menu
        Dim objReader As StreamReader
        Dim bw_LineIn As String
        Dim bw_versionIn As String
        Dim bw_Done As Boolean
        bw_Done = False
        bw_versionIn = ""
        Dim txtUniRTF As String
        txtUniRTF = ""
        Dim bw_TempResult As String
        bw_TempResult = ""
        Dim LineCnt As Integer

        'tester la présence du fichier
        If Not (System.IO.File.Exists(cheminBibleParser)) Then
            BP_Log("Fichier manquant : " & cheminBibleParser & " n'existe pas.")

            Exit Sub
        End If
        objReader = New StreamReader(cheminBibleParser)

        Try

            ' This line of code loops until the
            ' Peek reader returns -1 for end of file
            Do While objReader.Peek() <> -1

                ' bw_Done is set once the chapter block has been read, so the outer loop stops
                ' after it and later blocks containing the chapter prefix are not appended.
                If bw_Done Then
                    Exit Do
                End If

                bw_LineIn = objReader.ReadLine()

                'lecture du texte interlinéaire
                BetaVersUnicodeGrec(bw_versionIn, txtUniRTF)

                ' section de recherche du verset
                If InStr(bw_LineIn, bw_SearchString_RTF) Then

                    LineCnt = LineCnt + 1

                    ' Collapses doubled spaces so the key still matches when a part carries a
                    ' trailing space. Replace makes one pass, so three spaces become two.
                    bw_SearchString = Replace(bw_SearchString, "  ", " ")

                    If InStr(bw_LineIn, bw_SearchString) Then
                        bw_LineIn = bw_LineIn.Substring(Len(bw_SearchString_RTF))

                        Dim CompteCount = Len(bw_FullVerse)

                        Dim LineLength = Len(bw_LineIn)

                        'CompteCount serait la longueur du bw_FullVerse et sa valeur début dans chaque itération.
                        'Au début de la boucle, cette valeur est à 0.

                        bw_TempResult = bw_LineIn 'Cette valeur sera réinitialisée pour chaque ligne.

                        BetaVersUnicodeGrec(bw_LineIn, bw_TempResult)

                        txtUniRTF = bw_TempResult


                    End If

                    If Not txtUniRTF = "" Then
                        bw_FullVerse = bw_FullVerse & txtUniRTF
                        txtUniRTF = ""

                    Else
                        bw_FullVerse = bw_FullVerse & bw_LineIn.Substring(InStr(bw_LineIn, ":"))
                    End If
                    bw_Done = True

                    Do While objReader.Peek() <> -1
                        bw_LineIn = objReader.ReadLine()
                        Dim bw_versionIn_RTF As String
                        bw_versionIn_RTF = bw_LineIn
                        ' The prefix is cut before checking that the line belongs to the chapter.
                        ' A line shorter than the prefix makes Substring throw, and the Catch logs
                        ' it and ends the reading.
                        bw_LineIn = bw_LineIn.Substring(Len(bw_SearchString_RTF))

                        If InStr(bw_versionIn_RTF, bw_SearchString_RTF) Then
                            bw_versionIn = bw_LineIn
                            BetaVersUnicodeGrec(bw_versionIn, txtUniRTF)
                        End If

                        bw_SearchString = Replace(bw_SearchString, "  ", " ")


                        If InStr(bw_versionIn_RTF, bw_SearchString) Then
                            Dim CompteCount = Len(bw_FullVerse) + 1
                            Dim LineLength = Len(bw_LineIn)

                            bw_TempResult = bw_LineIn
                            BetaVersUnicodeGrec(bw_LineIn, bw_TempResult)
                            txtUniRTF = bw_TempResult
                        End If

                        ' Lines outside the chapter end the inner loop, but only after the
                        ' conversions above have already run on them.
                        If InStr(bw_versionIn_RTF, bw_SearchString_RTF) Then
                            If Not txtUniRTF = "" Then
                                bw_FullVerse = bw_FullVerse & vbCrLf & txtUniRTF

                            Else
                                bw_FullVerse = bw_FullVerse & vbCrLf & bw_LineIn
                            End If
                        Else
                            Exit Do
                        End If
                    Loop


                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            objReader.Close()
        End Try


        Dim ChildForm As New frmRTF
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Text = versionActiveString.ToString & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text

        'Modif du le 17 janvier 2021

        ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.No

        ChildForm.Icon = Me.Icon

        bw_FullVerse = Replace(bw_FullVerse, vbTab, " ")
        ChildForm.RTF.Text = bw_FullVerse

        'selection de la police pour les autres versions
        ChildForm.RTF.Font = New Font("Gentium", 16, FontStyle.Regular)

        Dim stringVerset As String
        stringVerset = bw_Verset
        ' Drops the verse number up to the first space before searching the displayed text.
        bw_TempResult = Mid(bw_TempResult, InStr(bw_TempResult, " ") + 1, bw_TempResult.Length)

        Dim returnValue As Integer
        returnValue = ChildForm.RTF.Find(bw_TempResult)

        Dim start As RichTextBox = ChildForm.RTF
        With start
            .SelectionStart = 1 ' We are going out of range Select really starts at 0
            .SelectionLength = Len(bw_FullVerse)
            .SelectionColor = Color.Black
        End With


        ' Find and format the keyword in the RichTextBox
        Dim finish As Int32
        finish = ChildForm.RTF.TextLength
        Dim start2 As Int32
        start2 = 0
        Dim targeted As String
        targeted = bw_TempResult
        Dim textrange As Int32
        textrange = ChildForm.RTF.Text.LastIndexOf(targeted)

        ' This colours every occurrence from the first one found. With matches at 10 and 40, the
        ' first pass colours 10 and sets start2 to 11, and the second pass colours 40 and sets it
        ' to 41, so the loop ends. A match only at index 0, or no match (-1), never enters the
        ' loop.
        While start2 < textrange

            ChildForm.RTF.Find(targeted, start2, finish, RichTextBoxFinds.MatchCase)
            ChildForm.RTF.SelectionColor = Color.Blue
            ' Moves one past the match just coloured so IndexOf finds the next occurrence, not the
            ' same one.
            start2 = ChildForm.RTF.Text.IndexOf(targeted, start2) + 1
        End While
        ChildForm.Show()

    End Sub

End Class
