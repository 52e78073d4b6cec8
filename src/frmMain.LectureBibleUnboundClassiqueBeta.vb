' Shows one Bible chapter from a text file in a new RTF child window and colours the requested
' verse blue. Each of the three readers builds a search key from the book combo box and the
' chapter and verse boxes, then gets the file path and the right-to-left flag from
' DeterminerMethodeLecture. Each scans the file up to the first line of the chapter and joins the
' chapter's lines into one string before building the window. The Unbound reader matches
' tab-separated keys; the classic and Beta readers match "Abbr chapter:verse " keys and pass Greek
' lines through BetaVersUnicodeGrec. Each reader logs through BP_Log and returns without opening a
' window when the file is missing.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Chargement"

#End Region

#Region "Lecture Bible"

    ''' <summary>
    ''' Reads the chapter from a tab-separated Unbound file, numbering the lines itself with a
    ''' running counter, and keeps the target verse's text in indexPosition so it can be found and
    ''' coloured once the chapter is shown.
    ''' </summary>
    Public Sub LireBibleViaUnbound()
        'Lecture via le dossier Unbound.
        '-------------------------------

        'Déclarations
        Dim cpt, pos As Integer
        Dim Break As Boolean

        Dim Livre As String
        Dim Chapitre As String
        Dim Verset As String

        Dim ChercheLivre As String
        Dim ChercheChapitre As String

        Dim ModeHebreu As Boolean

        Dim ReconstituerVerseCible As String

        cpt = 0
        Break = False
        Livre = cboLivres.Text
        Chapitre = txtChapitre.Text
        Verset = txtVerset.Text
        ChercheLivre = ""
        ReconstituerVerseCible = ""
        ChercheChapitre = ""
        ' The keys below depend on ChercheLivre being filled by this call with the book code that
        ' the Unbound file uses for the chosen book.
        DecodeLivresUnbound(Livre, ChercheLivre)

        ' With book code B, chapter 3 and verse 16, the chapter key is "B<TAB>3<TAB>" and the
        ' verse key built next is "B<TAB>3<TAB>16<TAB>", so any verse key line also contains the
        ' chapter key.
        ChercheChapitre = ChercheChapitre + ChercheLivre + vbTab + Chapitre + vbTab
        ' This key has to be built after the chapter key because it overwrites ChercheLivre, which
        ' the chapter key still needs.
        ChercheLivre = ChercheLivre + vbTab + Chapitre + vbTab + Verset + vbTab

        Dim Out As String
        Out = Chr(9)

        ' Référence sans tabulations
        Dim ChercheLivreSansTab As String

        ChercheLivreSansTab = Replace(ChercheLivre, Out, "")

        Dim pathTemp As String

        pathTemp = My.Application.Info.DirectoryPath

        ' Récupérer la version cible
        Dim cvrs As String

        cvrs = txtVersion.Text

        Dim cpathCible As String
        cpathCible = ""

        Dim UseRTF As Boolean
        UseRTF = False

        ' Déterminer le mode de lecture
        DeterminerMethodeLecture(txtVersion.Text, ModeHebreu, UseRTF, cpathCible)
        ' The relative path from DeterminerMethodeLecture is added as is to the application
        ' folder, so its separator must come from that value.
        pathTemp = pathTemp & cpathCible

        ' With no file, the reader logs and returns before any stream or window is created.
        If Not File.Exists(pathTemp) Then

            pathTemp = "Le fichier " & pathTemp & " n'existe pas. Procédure frmMain_LireBibleViaUnbound avortée."
            BP_Log("frmmMain_LireBibleViaUnbound" & pathTemp)
            Exit Sub

        End If


        Dim StreamR As StreamReader
        Dim StreamLu As String

        ' The reader is opened outside the Try, and the Finally below closes it on both normal and
        ' failing paths.
        StreamR = New StreamReader(pathTemp)

        Dim indexPosition As String

        indexPosition = ""

        Dim ReconstituerCompletVerset As String

        ReconstituerCompletVerset = ""

        If Not File.Exists(pathTemp) Then

            BP_Log("Fichier manquant / LireBibleViaUnbound: " & pathTemp & " n'existe pas.")

        End If

        Try
            ' The outer loop only looks for the first chapter line; after that the inner loop
            ' takes over, and Break makes the next outer pass stop.
            While StreamR.Peek() <> -1

                StreamLu = StreamR.ReadLine()

                If (Break = True) Then
                    Exit While
                End If

                ' InStr matches the key anywhere in the line, not only at its start.
                If (InStr(StreamLu, ChercheChapitre) <> 0) Then

                    ' When the chapter's first line is also the target verse, its text is kept as
                    ' the search string: both keys are removed, tabs become spaces, and a leading
                    ' number is cut up to the first space before SuppressionChiffres is applied.
                    If (InStr(StreamLu, ChercheLivre) <> 0) Then

                        indexPosition = Replace(Replace(StreamLu, ChercheLivre, ""), ChercheChapitre, "")
                        indexPosition = Replace(indexPosition, vbTab, " ")

                        indexPosition = Trim(indexPosition)

                        If IsNumeric(Mid(indexPosition, 1, 1)) Then
                            indexPosition = Mid(indexPosition, InStr(indexPosition, " ") + 1, Len(indexPosition))
                        End If

                        SuppressionChiffres(indexPosition)

                        indexPosition = Replace(indexPosition, vbTab, "")

                    End If

                    ' Set before the inner loop so the outer While ends on its next pass and the
                    ' chapter is not collected twice.
                    Break = True
                    ' Cuts the chapter key, then the line's own verse number up to the next tab,
                    ' so only the verse text remains.
                    StreamLu = Mid(StreamLu, InStr(StreamLu, ChercheChapitre) + Len(ChercheChapitre))
                    StreamLu = Mid(StreamLu, InStr(StreamLu, vbTab) + 1)
                    StreamLu = Trim(StreamLu)
                    MiseEnFormeLigneVersetUnbound(StreamLu)

                    ' cpt counts chapter lines, and that count becomes the displayed verse number,
                    ' so the file's lines must run in verse order from the first verse.
                    cpt = cpt + 1

                    If cpt = Val(Verset) Then

                        pos = Len(ReconstituerCompletVerset)

                        ' Str puts a leading space before positive numbers, so verse 3 shows as "
                        ' 3 text".
                        StreamLu = Str(cpt) & " " & StreamLu
                        pos = Len(StreamLu)
                        ReconstituerCompletVerset = ReconstituerCompletVerset & StreamLu

                    Else
                        ReconstituerCompletVerset = ReconstituerCompletVerset & Str(cpt) & " " & StreamLu
                    End If

                    ' Reads the rest of the chapter; lines matching the verse key also refresh
                    ' indexPosition so the later highlight finds the target verse.
                    Do While (StreamR.Peek <> -1)

                        StreamLu = StreamR.ReadLine()

                        ' INDEX
                        If (InStr(StreamLu, ChercheLivre) <> 0) Then

                            indexPosition = Replace(Replace(StreamLu, ChercheLivre, ""), ChercheChapitre, "")
                            indexPosition = Replace(indexPosition, vbTab, " ")

                            indexPosition = Trim(indexPosition)

                            If IsNumeric(Mid(indexPosition, 1, 1)) Then
                                indexPosition = Mid(indexPosition, InStr(indexPosition, " ") + 1, Len(indexPosition))
                            End If

                            SuppressionChiffres(indexPosition)

                            ReconstituerVerseCible = indexPosition

                            ReconstituerVerseCible = Mid(ReconstituerVerseCible, Len(vbTab) + 1, ReconstituerVerseCible.Length)

                        End If

                        ' The first line outside the chapter jumps back to the outer While, which
                        ' reads one more line and then stops because Break is set.
                        If (InStr(StreamLu, ChercheChapitre) = 0) Then
                            Continue While
                        End If

                        StreamLu = Mid(StreamLu, InStr(StreamLu, ChercheChapitre) + Len(ChercheChapitre))
                        StreamLu = Mid(StreamLu, InStr(StreamLu, vbTab) + 1)
                        StreamLu = Trim(StreamLu)
                        MiseEnFormeLigneVersetUnbound(StreamLu)

                        cpt = cpt + 1

                        If cpt = Val(Verset) Then


                            pos = Len(ReconstituerCompletVerset)

                            StreamLu = Str(cpt) & " " & StreamLu
                            pos = Len(StreamLu)
                            ' Each line after the first gets a line break in front, so the text
                            ' neither begins nor ends with one.
                            ReconstituerCompletVerset = ReconstituerCompletVerset & vbCrLf & StreamLu


                        Else
                            ReconstituerCompletVerset = ReconstituerCompletVerset & vbCrLf & Str(cpt) & " " & StreamLu

                        End If

                    Loop

                End If

            End While

        Catch ex As Exception

            ' A read error is only logged; the window is still built from whatever text had been
            ' gathered.
            BP_Log(ex.Message & ex.StackTrace)

        Finally
            StreamR.Close()
        End Try

        ' The child window is made even if no chapter line matched, in which case it opens empty.
        Dim ChildForm As New frmRTF
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1


        ChildForm.Text = cvrs.ToString & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text

        ' ModeHebreu, set by DeterminerMethodeLecture, switches the box to right-to-left for
        ' Hebrew texts.
        If (ModeHebreu) Then
            ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If

        ChildForm.Icon = Me.Icon

        ' Permutation des Tab par un Espace
        '---------------------------------

        ReconstituerCompletVerset = Replace(ReconstituerCompletVerset, vbTab, Space(1))
        ' The text is set before the font so the font chosen below applies to all of it.
        ChildForm.RTF.Text = ReconstituerCompletVerset

        ' Hebrew versions take their font from a settings file; every other version except PES
        ' gets Gentium 16.
        Select Case txtVersion.Text

            Case "BHS", "TM", "HM", "ALE", "WLC"

                Dim OpenFileGBL As String
                Dim OpenFileGBLtext As String
                OpenFileGBL = ""
                OpenFileGBLtext = ""

                ' Locates the settings file with code "22" and reads all of it into
                ' OpenFileGBLtext.
                EmplacementDuFichier("22", OpenFileGBL)
                LitToutCeDocument(OpenFileGBL, OpenFileGBLtext)

                ' Each test looks for the label followed on the next line by a font name; the
                ' tests run in order, so if several match, the last one wins, and if none matches
                ' the box keeps its default font.
                If (InStr(OpenFileGBLtext, "Police personnalisée pour l'hébreu :" & vbCrLf & "Gentium") <> 0) Then
                    ChildForm.RTF.Font = New Font("Gentium", 18, FontStyle.Regular)
                End If
                If (InStr(OpenFileGBLtext, "Police personnalisée pour l'hébreu :" & vbCrLf & "Cardo") <> 0) Then
                    ChildForm.RTF.Font = New Font("Cardo", 18, FontStyle.Regular)
                End If
                If (InStr(OpenFileGBLtext, "Police personnalisée pour l'hébreu :" & vbCrLf & "Ezra SIL") <> 0) Then
                    ChildForm.RTF.Font = New Font("Ezra SIL", 18, FontStyle.Regular)
                End If
                If (InStr(OpenFileGBLtext, "Police personnalisée pour l'hébreu :" & vbCrLf & "SBL Hebrew") <> 0) Then
                    ChildForm.RTF.Font = New Font("SBL Hebrew", 18, FontStyle.Regular)
                End If

            ' PES is passed to the HTML display, and this child window is disposed without being
            ' shown.
            Case "PES"

                CasParticulierAffichageVersionsHTML(ReconstituerCompletVerset, "PES")
                ChildForm.Dispose()
                Exit Sub

            Case Else
                ChildForm.RTF.Font = New Font("Gentium", 16, FontStyle.Regular)

        End Select

        Dim pointeurVersetCible As Integer
        ' Find returns -1 when the verse text is missing; setting SelectionStart to -1 then
        ' throws, and the empty Catch leaves the text black.
        pointeurVersetCible = ChildForm.RTF.Find(indexPosition)

        'Recherche et couleur bleu des versets  trouvés
        With ChildForm.RTF
            '    'Effacement de la couleur de toutes les lignes
            .SelectionStart = 1
            .SelectionLength = Len(ReconstituerCompletVerset)
            .SelectionColor = Color.Black

            Try
                'Change couleur de la ligne du verset trouvé
                With ChildForm.RTF
                    ' The highlight starts at the match. A match at 10 with a
                    ' length of 20 colours characters 10 to 29.
                    .SelectionStart = pointeurVersetCible
                    .SelectionLength = indexPosition.Length
                    .SelectionColor = Color.Blue
                    '---------------------------------------
                    'Remet à zéro le SelectionStart

                    .SelectionStart = indexPosition.Length + 1
                    .SelectionLength = 0
                    .DeselectAll()
                End With

            Catch ex As Exception
            End Try

        End With
        ' Shown only after text, font and colours are set.
        ChildForm.Show()

    End Sub

    ''' <summary>
    ''' Builds the chapter text from lines of the form "Abbr chapter:verse text", converting the
    ''' Greek SBL and LXX versions through BetaVersUnicodeGrec, and keeps the target verse in
    ''' ReconstituerVerset so it can be found and coloured.
    ''' </summary>
    Public Sub LireBibleViaClassique()
        ' Cette procédure est une adaptation de FindBibleUnicode
        ' dans le but de remplacer l'affichage de Bible à partir
        ' de la base DataBible via une requête SQL. 
        '-----------------------------------------------------------

        Dim ChercheLivre As String
        Dim ChercheChapitre As String
        Dim ChercheVerset As String

        Dim Livre As String

        Dim indexPosition As String


        ChercheLivre = cboLivres.Text
        ChercheChapitre = txtChapitre.Text
        ChercheVerset = txtVerset.Text

        Dim pathTemp As String
        pathTemp = My.Application.Info.DirectoryPath

        Dim pathConcordance As String
        Dim cvrs As String

        cvrs = ""

        'Abréviation pour la recherche
        DecodeAbrev(ChercheLivre, Livre)

        ' The trailing space keeps verse 1 apart from verse 16: "Abbr 3:1 " does not occur in
        ' "Abbr 3:16 text".
        ChercheVerset = Livre & " " & ChercheChapitre & ":" & ChercheVerset & " "
        ChercheChapitre = Livre & " " & ChercheChapitre & ":"

        Dim ModeHTML As Boolean
        ModeHTML = False

        Dim ModeHebreu As Boolean
        Dim ModeRTF As Boolean
        ModeRTF = False

        pathConcordance = My.Application.Info.DirectoryPath

        ' Déterminer le mode de lecture
        DeterminerMethodeLecture(txtVersion.Text, ModeHebreu, ModeRTF, pathConcordance)
        pathTemp = pathTemp & pathConcordance
        cvrs = txtVersion.Text

        ' Only the SBL and LXX names turn on conversion; Nestle, NA27 and BGR go through the empty
        ' case and are read as plain text.
        Select Case txtVersion.Text

            Case "Nestle", "NA27", "BGR"

            Case "SBL GNT", "SBL", "SBLGNT", "LXX", "LXM"

                ' Avec htmlUNICODE
                ModeHTML = True

        End Select

        If Not File.Exists(pathTemp) Then

            BP_Log("Fichier manquant / LireBibleViaUnbound : " & pathTemp & " n'existe pas.")
            Exit Sub

        End If

        Dim StreamR As StreamReader

        StreamR = New StreamReader(pathTemp)

        Dim LigneLue As String

        Dim FichierVersionLoade As Boolean

        FichierVersionLoade = False

        indexPosition = ""

        Dim FichierHtmlLu As String
        Dim FichierRtfLu As String
        FichierHtmlLu = ""
        FichierRtfLu = ""
        Dim ReconstituerVerset As String
        ReconstituerVerset = ""

        Dim cpt As Integer
        cpt = 0

        Try

            While StreamR.Peek() <> -1

                If FichierVersionLoade = True Then
                    Exit While
                End If

                LigneLue = StreamR.ReadLine()

                FichierHtmlLu = LigneLue

                ' The chapter key's length is cut from the start of the line, so the code assumes
                ' the key opens each line.
                If ModeHTML = True And InStr(LigneLue, ChercheChapitre) <> 0 Then
                    ' HTML to RTF
                    BetaVersUnicodeGrec(LigneLue.Substring(Len(ChercheChapitre)), FichierRtfLu)
                End If

                If (InStr(LigneLue, ChercheChapitre) <> 0) Then

                    cpt = cpt + 1

                    ' For the target verse in conversion mode, the converted and trimmed text
                    ' becomes the string searched for later and also the line added to the
                    ' chapter.
                    If InStr(FichierHtmlLu, ChercheVerset) <> 0 And ModeHTML = True Then
                        FichierHtmlLu = LigneLue
                        LigneLue = LigneLue.Substring(Len(ChercheChapitre))

                        If ModeHTML = True Then
                            BetaVersUnicodeGrec(LigneLue, ReconstituerVerset)
                        End If

                        FichierRtfLu = ReconstituerVerset
                        ReconstituerVerset = Trim(ReconstituerVerset)
                    End If

                    If InStr(FichierHtmlLu, ChercheVerset) <> 0 And ModeHTML = False Then

                        ' Text after the first colon. "Abbr 3:16 text" gives "16 text", which is
                        ' later searched for and coloured.
                        ReconstituerVerset = LigneLue.Substring(InStr(LigneLue, ":"))

                    End If

                    ' A converted line is used when there is one and then cleared so the next line
                    ' cannot reuse it; otherwise the raw text after the first colon is added.
                    If (FichierRtfLu <> "") Then
                        indexPosition = indexPosition & FichierRtfLu
                        FichierRtfLu = ""
                    Else
                        indexPosition = indexPosition & LigneLue.Substring(InStr(LigneLue, ":"))
                    End If
                    FichierVersionLoade = True

                    ' Chapter lines are stripped of the key, converted when needed and added after
                    ' a line break until a line outside the chapter is met.
                    Do While (StreamR.Peek <> -1)

                        LigneLue = StreamR.ReadLine()
                        FichierHtmlLu = LigneLue

                        If (InStr(FichierHtmlLu, ChercheChapitre) = 0) Then
                            ' Continue While resumes the outer While, which stops there, as the
                            ' chapter has been read.
                            Continue While
                        End If

                        ' Suppression des éléments de recherche dans la ligne lue pour permettre 
                        ' ensuite de l'afficher.
                        ' ------------------------------------------------------------------------
                        LigneLue = LigneLue.Substring(Len(ChercheChapitre))

                        ' After the key is stripped, "Abbr 3:16 text" becomes "16 text"; in
                        ' conversion mode that remainder is converted into FichierRtfLu for
                        ' display.
                        If ModeHTML = True And InStr(FichierHtmlLu, ChercheChapitre) <> 0 Then
                            BetaVersUnicodeGrec(LigneLue, FichierRtfLu)
                        End If

                        If InStr(FichierHtmlLu, ChercheVerset) <> 0 And ModeHTML = True Then
                            FichierHtmlLu = LigneLue
                            ' The search string drops the verse number ("16 text" becomes "text"),
                            ' while the line below converts FichierHtmlLu, which still holds "16
                            ' text", so the displayed line keeps its number.
                            LigneLue = Mid(LigneLue, InStr(LigneLue, " ") + 1, LigneLue.Length)

                            If ModeHTML = True Then
                                BetaVersUnicodeGrec(LigneLue, ReconstituerVerset)
                            End If

                            FichierRtfLu = ReconstituerVerset
                            ReconstituerVerset = Trim(ReconstituerVerset)
                            BetaVersUnicodeGrec(FichierHtmlLu, FichierRtfLu)
                        End If


                        If InStr(FichierHtmlLu, ChercheVerset) <> 0 And ModeHTML = False Then

                            ' Plain mode keeps the target text without its verse number, in the
                            ' same form as the converted branch.
                            ReconstituerVerset = Mid(LigneLue, InStr(LigneLue, " ") + 1, LigneLue.Length)

                        End If

                        ' In conversion mode FichierRtfLu is refilled for every chapter line, so
                        ' each line is added in converted form.
                        If (FichierRtfLu <> "") Then
                            indexPosition = indexPosition & vbCrLf & FichierRtfLu
                        Else
                            indexPosition = indexPosition & vbCrLf & LigneLue
                        End If

                    Loop

                End If

            End While

        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace)

        Finally

            StreamR.Close()

        End Try

        Dim ChildForm As New frmRTF
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Text = cvrs.ToString & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text

        If ModeHebreu Then
            ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If

        ChildForm.Icon = Me.Icon

        ' Permutation des Tab par un Espace
        '---------------------------------
        indexPosition = Replace(indexPosition, vbTab, Space(1))
        ReconstituerVerset = Replace(ReconstituerVerset, vbTab, Space(1))

        ' Unlike the Unbound reader, the font here is fixed per version and not read from a
        ' settings file.
        Select Case txtVersion.Text
            Case "BHS", "TM", "HM", "ALE", "WLC"

                ChildForm.RTF.Font = New Font("SBL Hebrew", 18, FontStyle.Regular)

            Case Else

                ChildForm.RTF.Font = New Font("Gentium", 16, FontStyle.Regular)
        End Select


        If txtVersion.Text = "XXX" Or txtVersion.Text = "XXX" Then
            CasParticulierAffichageVersionsHTML(indexPosition, txtVersion.Text)
            Exit Sub

        Else
            ChildForm.RTF.Text = indexPosition
        End If

        ' Recherche du premier verset et position du 1er caractère
        '---------------------------------------------------------
        If ReconstituerVerset <> "" Then
            ' This first Find only moves the selection; the position is taken by the second Find
            ' below.
            ChildForm.RTF.Find(ReconstituerVerset)
        End If

        ' Recherche et couleur bleu des versets  trouvés
        With ChildForm.RTF
            '    'Effacement de la couleur de toutes les lignes
            .SelectionStart = 1
            .SelectionLength = Len(indexPosition)
            .SelectionColor = Color.Black
        End With

        ' Position dans le Texte du 1er caractère du verset cible
        '
        Dim pointeurVersetCible As Integer
        ' An empty ReconstituerVerset means the target verse line was never met, and then nothing
        ' is searched for here.
        pointeurVersetCible = ChildForm.RTF.Find(ReconstituerVerset)

        ' A missing match falls back to position 0; then the first ReconstituerVerset.Length
        ' characters turn blue, and none do when that string is empty.
        If pointeurVersetCible = -1 Then
            pointeurVersetCible = 0
        End If

        Try
            ' highlight verse(s) number
            With ChildForm.RTF
                .SelectionStart = pointeurVersetCible

                .SelectionLength = ReconstituerVerset.Length
                .SelectionColor = Color.Blue

                .SelectionStart = pointeurVersetCible
                .SelectionLength = 0

                .DeselectAll()

            End With

        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace)

        Finally
            ' Runs even when colouring fails: the caret goes to the verse, the window is shown,
            ' and all child windows are tiled vertically.
            ChildForm.RTF.SelectionStart = pointeurVersetCible
            ChildForm.Show()

            Me.LayoutMdi(MdiLayout.TileVertical)

        End Try

    End Sub

    ''' <summary>
    ''' Same key scheme as the classic reader, but every chapter line is passed through
    ''' BetaVersUnicodeGrec, and the GoTo loop gathers the chapter; the text is always left-to-right
    ''' in Gentium 16.
    ''' </summary>
    Public Sub LireBibleViaBeta()
        ' Cette procédure est une adaptation de FindBibleUnicode
        ' dans le but de remplacer l'affichage de Bible à partir
        ' de la base DataBible. 
        '-----------------------------------------------------------
        Dim ChercheLivre As String
        Dim ChercheChapitre As String
        Dim ChercheVerset As String

        Dim Livre As String

        Dim indexPosition As String
        Dim reste As String


        ChercheLivre = cboLivres.Text
        ChercheChapitre = txtChapitre.Text
        ChercheVerset = txtVerset.Text

        Dim pathTemp As String
        pathTemp = My.Application.Info.DirectoryPath

        Dim pathConcordance As String
        Dim cvrs As String

        cvrs = ""

        'Abréviation pour la recherche
        DecodeAbrev(ChercheLivre, Livre)

        ' With abbreviation Abbr, chapter 3 and verse 16 the keys are "Abbr 3:16 " and "Abbr 3:".
        ChercheVerset = Livre & " " & ChercheChapitre & ":" & ChercheVerset & " "
        ChercheChapitre = Livre & " " & ChercheChapitre & ":"

        Dim ModeHebreu As Boolean

        pathConcordance = My.Application.Info.DirectoryPath

        ' Déterminer le mode de lecture
        DeterminerMethodeLecture(txtVersion.Text, ModeHebreu, False, pathConcordance)
        pathTemp = pathTemp & pathConcordance
        cvrs = txtVersion.Text

        If Not File.Exists(pathTemp) Then

            BP_Log("Fichier manquant / LireBibleViaBeta: " & pathTemp & " n'existe pas.")
            Exit Sub

        End If

        Dim StreamR As StreamReader
        Dim StreamLu As String

        StreamR = New StreamReader(pathTemp)

        Dim FichierVersionLoade As Boolean

        FichierVersionLoade = False

        indexPosition = ""
        reste = ""
        Dim FichierHtmlLu As String
        FichierHtmlLu = ""
        Dim ReconstituerVerseCible As String
        ReconstituerVerseCible = ""


        Dim cpt As Integer
        cpt = 0


        Try

            While StreamR.Peek() <> -1

                If FichierVersionLoade = True Then
                    Exit While
                End If

                StreamLu = StreamR.ReadLine()


                BetaVersUnicodeGrec(FichierHtmlLu, reste)

                If (InStr(StreamLu, ChercheChapitre) <> 0) Then

                    cpt = cpt + 1

                    ' Replaces each pair of spaces in the verse key with one space, so a key built
                    ' with a doubled space can still match lines with single spacing.
                    ChercheVerset = Replace(ChercheVerset, "  ", " ")
                    If (InStr(StreamLu, ChercheVerset) <> 0) Then

                        StreamLu = StreamLu.Substring(Len(ChercheChapitre))

                        Dim pointeurLigneCible As Integer

                        ' Si on ne met pas l'offset, on obtient le pointeur Chapitre:verset.
                        ' ------------------------------------------------------------------
                        pointeurLigneCible = Len(indexPosition) + 1
                        pointeurLigneCible = Len(StreamLu)
                        ReconstituerVerseCible = StreamLu

                        ' The target verse is converted into ReconstituerVerseCible and copied to
                        ' reste, so the converted line is added instead of the raw one.
                        BetaVersUnicodeGrec(StreamLu, ReconstituerVerseCible)

                        ' resultat verset 001 en rtf
                        reste = ReconstituerVerseCible
                    End If

                    If (reste <> "") Then
                        indexPosition = indexPosition & reste
                        reste = ""
                    Else
                        ' Without a converted line, the raw text after the first colon is added.
                        indexPosition = indexPosition & StreamLu.Substring(InStr(StreamLu, ":"))

                    End If
                    FichierVersionLoade = True

' Loop made with a label and GoTo: each pass reads one line and adds it to the chapter until a
' line outside the chapter or the end of the file is reached.
NextLine1a:

                    If (StreamR.Peek <> -1) Then

                        ' ok keeps the full line for the key tests because StreamLu is cut by the
                        ' key's length; a line shorter than the key makes Substring throw, the
                        ' Catch logs it, and the text gathered so far is still shown.
                        StreamLu = StreamR.ReadLine()
                        ' Conserve Goto 1a et suppression
                        Dim ok As String = StreamLu

                        ' Suppression des éléments de recherche dans la ligne lue pour permettre 
                        ' ensuite de l'afficher.
                        ' ------------------------------------------------------------------------
                        StreamLu = StreamLu.Substring(Len(ChercheChapitre))

                        ' Every chapter line is converted into reste, so the converted form is
                        ' what gets added below.
                        If (InStr(ok, ChercheChapitre) <> 0) Then

                            FichierHtmlLu = StreamLu
                            BetaVersUnicodeGrec(FichierHtmlLu, reste)

                        End If


                        ChercheVerset = Replace(ChercheVerset, "  ", " ")
                        ' When the line is the target verse, reste is set again from the same
                        ' conversion, and ReconstituerVerseCible keeps that text for the
                        ' highlight.
                        If (InStr(ok, ChercheVerset) <> 0) Then

                            Dim pointeurLigneCible As Integer

                            ' Si on ne met pas l'offset, on obtient le pointeur Chapitre:verset.
                            ' ------------------------------------------------------------------
                            pointeurLigneCible = Len(indexPosition) + 1
                            pointeurLigneCible = Len(StreamLu)
                            ReconstituerVerseCible = StreamLu

                            BetaVersUnicodeGrec(StreamLu, ReconstituerVerseCible)

                            ' resultat verset 001 en rtf
                            reste = ReconstituerVerseCible
                        End If

                        ' Continue While returns to the outer loop, which stops at its first test
                        ' because FichierVersionLoade is already True.
                        If (InStr(ok, ChercheChapitre) = 0) Then
                            Continue While
                        End If

                        ' Pour garder la numérotation du Chapitre et du verset
                        '-----------------------------------------------------
                        If (reste <> "") Then
                            indexPosition = indexPosition & vbCrLf & reste
                        Else
                            indexPosition = indexPosition & vbCrLf & StreamLu
                        End If

                        ' Loops back to read the next line of the chapter.
                        GoTo NextLine1a

                    End If

                End If

            End While

        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace)

        Finally

            StreamR.Close()
        End Try


        Dim ChildForm As New frmRTF
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Text = cvrs.ToString & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text


        ChildForm.RTF.RightToLeft = System.Windows.Forms.RightToLeft.No

        ChildForm.Icon = Me.Icon

        indexPosition = Replace(indexPosition, vbTab, Space(1))


        ChildForm.RTF.Text = indexPosition

        ChildForm.RTF.Font = New Font("Gentium", 16, FontStyle.Regular)


        ' Drops everything up to the first space, the leading verse number, so the highlight
        ' covers only the verse text.
        ReconstituerVerseCible = Mid(ReconstituerVerseCible, InStr(ReconstituerVerseCible, " ") + 1, ReconstituerVerseCible.Length)

        Dim startPos As Integer
        Dim endPos As Integer
        Dim findBegin As String

        ChildForm.RTF.Find(ReconstituerVerseCible)

        ' Recherche et couleur bleu des versets  trouvés
        With ChildForm.RTF
            '    'Effacement de la couleur de toutes les lignes
            .SelectionStart = 1
            .SelectionLength = Len(indexPosition)
            .SelectionColor = Color.Black

            startPos = ChildForm.RTF.TextLength
            endPos = 0
            findBegin = ReconstituerVerseCible

            ' Every occurrence of the verse text is coloured: with matches at 40 and 200, j is
            ' 200; the first pass colours 40 and moves endPos to 41, the second colours 200 and
            ' moves endPos to 201, and the loop stops. When the text is absent, j is -1 and
            ' nothing is coloured.
            Dim j As Integer = ChildForm.RTF.Text.LastIndexOf(findBegin) '- The last index of this string
            While endPos < j

                ' The search runs from endPos to the end of the text, is case-sensitive, and
                ' selects the match so its colour can be changed.
                ChildForm.RTF.Find(findBegin, endPos, startPos, RichTextBoxFinds.MatchCase)

                ' Changement de couleur vers le bleu
                ' ----------------------------------
                ChildForm.RTF.SelectionColor = Color.Blue

                ' Incrémentation de la position du pointeur dans le texte de la recherche
                ' incréméntale.
                '-------------------------------------------------------------------------

                endPos = ChildForm.RTF.Text.IndexOf(findBegin, endPos) + 1

            End While

        End With

        ' Shown only after every occurrence has been coloured.
        ChildForm.Show()

    End Sub

#End Region

End Class
