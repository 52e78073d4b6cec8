' Handles the main window's search box. btnConcordance_Click, run by the button or by Enter in the
' box, reads the typed text in order: as a command word, a Greek "+" or "*" prefix, a function
' call, a verse reference, or else a search by the method named in btnMethodeConcordance's
' tooltip. LancementConcordanceSimple scans a version module line by line and writes an HTML page,
' per-book counts and a reference list, then shows the page in a new MDI frmWeb child. Settings
' come from LectureDesPreferences, which returns one line of the preference file by its 1-based
' position. Paths come from EmplacementDuFichier by number, and several of them are rewritten on
' every search.
Imports System.Windows.Forms.Clipboard
Imports System.IO
Imports System.Management
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO
Imports System.Text.RegularExpressions

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declaration des variables"

#End Region

#Region "Main code"

    ''' <summary>
    ''' Looks up the book name in file 2 for abrev and leaves livre unchanged when the file is
    ''' missing or no line matches. The test is a substring test, so the first line holding abrev
    ''' followed by ";" anywhere wins. livre takes everything after that line's first ";", e.g.
    ''' "Gn;Genèse" with abrev "Gn" gives "Genèse".
    ''' </summary>
    Sub DecodeAbrev_AbrevVersLivre(ByRef livre As String, ByRef abrev As String)
        Dim FilePath As String = ""
        EmplacementDuFichier(2, FilePath)
        If System.IO.File.Exists(FilePath) = False Then
            BP_Log("Fichier manquant  / DecodeAbrev_AbrevVersLivre: " & FilePath & " n'existe pas.")
            Exit Sub
        End If
        Dim objReader As New System.IO.StreamReader(FilePath)
        Dim s As String
        Dim flag As Boolean = False
        Try


            Do While objReader.Peek() <> -1
                ' Stops at the first match; later lines are never read.
                If flag = True Then
                    Exit Do
                End If
                s = objReader.ReadLine()
                If InStr(s, abrev + ";") <> 0 Then
                    ' IndexOf finds the first ";" of the line, and the substring still starts with
                    ' it, so the next line drops that one character.
                    livre = s.Substring(s.IndexOf(";"))
                    livre = livre.Substring(1)
                    flag = True
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)
        Finally
            objReader.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Wraps txt in a UTF-8 HTML header, writes it to file 3 and opens that file in a new MDI
    ''' frmWeb child, tiled vertically. The header is chosen from txtVersion.Text, not from the
    ''' version argument, which only sets the window title together with the current book, chapter
    ''' and verse.
    ''' </summary>
    Private Sub CasParticulierAffichageVersionsHTML(ByVal txt As String, ByVal version As String)
#Disable Warning BC42016 ' Conversion implicite de 'Form' en 'Form'.
        Dim frm As frmWeb = New frmWeb
#Enable Warning BC42016 ' Conversion implicite de 'Form' en 'Form'.
        Dim fic As String = ""
        EmplacementDuFichier(3, fic)
        'BP 7.2.1 9 juillet 2017
        Select Case txtVersion.Text
            ' PES gets right alignment and an SBL Hebrew font, and its CRLF breaks become <br>.
            ' Other versions keep their line breaks as they are, so the text must already carry
            ' its own HTML breaks.
            Case "PES"
                txt = "<html><meta charset='UTF-8'><p align = right><font face = 'SBL Hebrew' size = '5'>" & txt
                txt = Replace(txt, vbCrLf, "<br>")
            Case Else
                txt = "<html><meta charset='UTF-8'><font face = 'Gentium' size = '4'>" & txt
        End Select
        EnregistreCeDocument(txt, fic)
#Disable Warning BC42016 ' Conversion implicite de 'Form' en 'Form'.
        frm.MdiParent = Me
#Enable Warning BC42016 ' Conversion implicite de 'Form' en 'Form'.
        m_ChildFormNumber += 1
        frm.Text = version.ToString & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        frm.ctlWeb.Navigate(fic)
        frm.Show()
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Public Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim splash As String = ""
        LectureDesPreferences(22, splash)

        If splash = "#CFO#" Then
            If MessageBox.Show("Êtes-vous sûr de vouloir quitter Bible Parser ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                e.Cancel = True

                Exit Sub
            End If
        End If

        ' The session is saved on every close that is not cancelled. The empty Catch keeps a
        ' failing save from stopping the window from closing.
        Try
            EnregistreLaSession_New()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens the preference file (EmplacementDuFichier 22) and reads position lines, keeping the
    ''' last one, e.g. position 6 returns the sixth line. The result goes both to pref and to the
    ''' return value. Past the end, ReadLine yields Nothing, so a short file gives Nothing.
    ''' </summary>
    Function LectureDesPreferences(ByVal position As Integer, ByRef pref As String)
        Dim FilePath As String = ""
        EmplacementDuFichier(22, FilePath)
        Dim objReader As New StreamReader(FilePath)
        Dim ii As Integer = 0
        Dim s As String = ""
        Try


            For ii = 1 To position
                s = objReader.ReadLine()
            Next
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)
        Finally
            objReader.Close()
        End Try
        pref = s
        Return pref
    End Function


    Public Sub btnConcordance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConcordance.Click
        ' A runtime error in this handler moves on to the next statement instead of leaving it,
        ' e.g. closing a splash form that is already gone.
        On Error Resume Next
        frmSplash.Close()
        frmSplash.Dispose()

        Me.ShowDialog()

        ReinitialiserLesBoutonsContextuels()
        If txtConcordance.Text = "" Then
            Exit Sub
        End If
        ' "fcttemp" and "mnuProg" are command words, not searches. The first runs MyFoncGBD, the
        ' second shows or hides mnuProgTools.
        Select Case txtConcordance.Text
            Case "fcttemp"
                MyFoncGBD()
            Case "mnuProg"
                If mnuProgTools.Visible = False Then
                    mnuProgTools.Visible = True
                Else
                    mnuProgTools.Visible = False
                End If
            Case Else

                'Contrôle : ne pas toucher à la grammaire grecque : ne pas remplacer alpha etc. par a ...
                Dim cd As String = ""
                Dim fichierDesVersions As String = txtVersion.Text

                Dim plage_srv As String = fichierDesVersions
                Dim abrev_srv As String = ""
                Dim vbPas As Boolean = False
                Dim flagCourt As Boolean = False
                Dim style_strong As String = ""
                Dim abbrev_strong As String = ""
                Dim codeFamille As String = ""

                ' cd receives the seventh output of Infos_Versions, which is compared below with
                ' "grec" and "français". The other outputs are not used in this branch.
                Infos_Versions(plage_srv, abrev_srv, vbPas, flagCourt, style_strong, abbrev_strong, cd, codeFamille)
                ' For a Greek version a leading "+" is only stripped. No search runs in this
                ' click, so the next Enter searches the bare text.
                If cd = "grec" And Mid(txtConcordance.Text, 1, 1) = "+" Then
                    txtConcordance.Text = Mid(txtConcordance.Text, 2, txtConcordance.Text.Length)
                ElseIf cd = "grec" And (Mid(txtConcordance.Text, 1, 1) = "*") Then
                    '<---- Recherche dans transliteration des mots grecs
                    txtConcordance.Text = Mid(txtConcordance.Text, 2, txtConcordance.Text.Length)
                    Dim cit As String = ""
                    Dim lemme As String = ""
                    Dim flexion As String = ""
                    Dim i_Strong As Integer
                    Dim txt_MotUni As String = txtConcordance.Text
                    codeFamille = ""


                    ' The typed transliteration gives a Unicode lemma, and codeFamille receives
                    ' the Strong number from file 37. flexion is then filled from the lemma and
                    ' decides which of the two paths below builds cit.
                    MotGrecSansAccent_NT_Vers_MotUni(txt_MotUni, lemme, codeFamille)
                    BetaVersUnicodeGrec2(lemme, lemme)
                    Strong_Depuis_MotUniGrec(flexion, lemme)
                    If flexion <> "" Then
                        Dim vbPasSource As Boolean = True
                        Dim codeBetaSBL As String = flexion 'on passe de Strong à Beta: 3056 --> logo
                        codeFamille = ""
                        abbrev_strong = Nothing
                        style_strong = Nothing
                        ' Nothing assigned to an Integer sets it to 0, so all outputs of
                        ' RacinesGrecques_BP start empty.
                        i_Strong = Nothing
                        RacinesGrecques_BP(vbPasSource, lemme, codeBetaSBL, codeFamille, cit, abbrev_strong, style_strong, i_Strong)
                    End If

                    ' Without a flexion, cit becomes ", " plus the lemma, turned into BetaCode
                    ' without accents and shown in the search box.
                    If flexion = "" Then
                        cit = cit & ", " & lemme
                    End If
                    If flexion = "" Then
                        GrecUni_BetaSansAccents(cit)
                    End If
                    If flexion = "" Then
                        txtConcordance.Text = cit
                    End If

                    ' The list is flattened into words separated by spaces, e.g. "a, b|c" becomes
                    ' "a b|c" and then "a b c".
                    cit = Replace(cit, ",", "")
                    cit = Replace(cit, "|", " ")

                    ' With nothing built, the lemma alone is searched.
                    If lemme <> "" And cit = "" Then
                        cit = lemme
                    End If

                    If cit <> "" And Not IsNothing(cit) Then
                        Concordance_Lemmatique_NTG_OU(Trim(cit))
                    End If

                    Exit Sub
                Else

                    Dim bFunc As Boolean = False
                    Dim strFunc As String = ""
                    Dim strAppel As String = txtConcordance.Text

                    ' When AppelDeFonction_BLR sets bFunc to True, it has taken the text as a
                    ' call, and no search follows.
                    AppelDeFonction_BLR(strAppel, bFunc, strFunc, fichierDesVersions)
                    If bFunc = True Then
                        Exit Sub
                    End If

                    ' Demande de textes de la Bible
                    Dim strTexte As String = txtConcordance.Text
                    Dim longueur As Integer = strTexte.Length
                    Dim dernierCar As String = strTexte.Substring(longueur - 1, 1)
                    Dim prefRegEx As String = ""
                    LectureDesPreferences(6, prefRegEx)
                    If InStr(strTexte, ":") <> 0 And IsNumeric(Val(dernierCar)) And InStr(prefRegEx, "RegEx") = 0 Then
                        If InStr(strTexte, " ") <> 0 Then
                            txtConcordance.Font = New Font("Gentium", 14)
                            Info.Text = "Recherche de versets"
                            LancerNavigation_Depuis_AbrevInterface(strTexte)
                            Me.Show()
                            Me.Focus()
                            Exit Sub
                        End If
                    End If

                    ' Recherche de Dérivés
                    If Me.Text = "Bible Parser : Recherche de Dérivés" Then
                        btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
                        Me.Show()
                        Me.Focus()
                        Exit Sub
                    End If

                    ' A leading "?" asks for the lemmatic concordance of a French version;
                    ' any other text is searched by the method chosen in frmChoixMethodeBLR.
                    Select Case True

                        ' Concordance lemmatique NT grec
                        Case Mid(txtConcordance.Text, 1, 1) <> "?"
                            ' On ne veut pas des racines grecques à cet emplacement du code CP 5.1

                            Dim strVersion As String = txtVersion.Text
                            Dim abrevStrong As String = ""
                            Dim vbPasVersion As Boolean = False
                            Dim flagCourtVersion As Boolean = False
                            Dim styleStrong As String = ""
                            Dim typeLangue As String = ""
                            Dim _cf As String = ""

                            ' This call refreshes cd for the Case test below; the other outputs
                            ' are unused.
                            Infos_Versions(strVersion, abrevStrong, vbPasVersion, flagCourtVersion, styleStrong, typeLangue, cd, _cf)

                            ' The method is picked by the exact tooltip text, so a tooltip string
                            ' that differs by one character falls through to the fallback after
                            ' the Select.
                            Select Case btnMethodeConcordance.ToolTipText
                                Case "Concordance Simple : RegEx, InStr, Like"
                                    LancementConcordanceSimple(sender, e)
                                    Exit Sub
                                Case "Péricope : passage, événément"
                                    Visuels_RechercheMot(txtConcordance.Text)
                                    Exit Sub
                                Case "Atlas : carte géographique, historique"
                                    Recherche_Atlas(txtConcordance.Text)
                                    Exit Sub
                                ' Adds the text to the library through frmReferences, then reads
                                ' file 171 and writes it back with a font and link-style header.
                                ' It shows the file in a new frmWeb child and empties the search
                                ' box.
                                Case "Bibliothèque"
                                    txtConcordance.Font = New Font("Gentium", 14)
                                    frmReferences.Ajouter_Bibli(txtConcordance.Text)
                                    Dim fichierBibli As String = ""
                                    EmplacementDuFichier(171, fichierBibli)
                                    Dim lecteur As New StreamReader(fichierBibli)
                                    Dim contenu As String = lecteur.ReadToEnd()
                                    lecteur.Close()
                                    Dim entete As String = "<font face = 'Gentium' size = '3'><style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
                                    contenu = entete & contenu
                                    EnregistreCeDocument(contenu, fichierBibli)
                                    Dim frmBibli As New frmWeb
                                    frmBibli.ctlWeb.Navigate(fichierBibli)
                                    Dim icone As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
                                    frmBibli.Icon = icone
                                    frmBibli.MdiParent = Me
                                    frmBibli.Text = "Bibliothèque : " & txtConcordance.Text
                                    txtConcordance.Text = ""
                                    frmBibli.Show()
                                    Me.LayoutMdi(MdiLayout.TileVertical)
                                    txtConcordance.Focus()
                                    Me.Show()
                                    Me.Focus()
                                    Exit Sub
                                Case "Personnage biblique"
                                    MessageBox.Show("Fonction non encore implémentée", "En cours...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                Case "Concordance lemmatique"

                                    Select Case txtVersion.Text
                                        ' Only these versions get the Greek lemmatic concordance.
                                        ' Any other version leaves the Select and reaches the
                                        ' simple-concordance fallback.
                                        Case "NA27", "SBL", "LXX", "LXM", "BGR", "JOS", "PHI", "OTP", "APF"

                                            Info.Text = "Concordance lemmatique : recherche en cours..."
                                            Refresh()

                                            Concordance_Lemmatique_NTG(txtConcordance.Text)
                                            Info.Text = "Concordance lemmatique : recherche terminée."
                                            Refresh()
                                            Me.Show()
                                            Me.Focus()
                                            Exit Sub

                                        Case Else

                                    End Select
                            End Select

                            ' Concordance lemmatique NT français
                        Case cd = "français"
                            ' Reached when the text starts with "?" and the version's language is
                            ' "français".
                            Concordance_Lemmatique_Francais(txtConcordance.Text)
                            Exit Sub

                        ' Reached when the text starts with "?" and the language is anything other
                        ' than "français".
                        Case Else
                            ' Concordance Simple
                            LancementConcordanceSimple(sender, e)

                            Me.Show()
                            Me.Focus()
                            Exit Sub
                    End Select

                    ' Reached only from the first case when no method branch exited: an unmatched
                    ' tooltip text, or a version outside the lemmatic list, falls back to a simple
                    ' concordance.
                    LancementConcordanceSimple(sender, e)

                    Me.Show()
                    Me.Focus()


                End If
        End Select
    End Sub


    ''' <summary>
    ''' Concordance simple : lists the verses of the current version's module (txtVersion) that
    ''' hold the text of the search box, compared the way preference 6 asks ("Concordance simple :
    ''' RegEx" through ElaborerPatterneExpressionReguliere, "Like" or "InStr"; InStr when none).
    ''' As the lemmatic concordances do, the page is written to file 3 and opened in a new frmWeb,
    ''' the counts by book go to file 58 and the list of references to file 71 and the clipboard.
    ''' </summary>
    Private Sub LancementConcordanceSimple(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Reached from btnConcordance_Click, through the method tooltip or the fallbacks.
        Dim mot As String = Trim(txtConcordance.Text)
        ' Quotes only mark the expression: it is searched as typed between them.
        If mot.Length > 2 And Mid(mot, 1, 1) = Chr(34) And Strings.Right(mot, 1) = Chr(34) Then mot = Mid(mot, 2, mot.Length - 2)
        If mot = "" Then Exit Sub

        Dim methode As String = ""
        LectureDesPreferences(6, methode)
        Dim ConcordanceOptions As String = ""
        LectureDesPreferences(3, ConcordanceOptions)
        If ConcordanceOptions = "#RFO#" Then CloseAllToolStripMenuItem_Click(Nothing, Nothing)

        Dim version As String = txtVersion.Text
' The retry under TM jumps back here. Declarations with initializers run again, so the version
' data are read afresh.
Relancer:
        Dim nomcomplet As String = "", droiteagauche As Boolean = False, betacode As Boolean = False
        Dim canon As String = "", police As String = "", langue As String = "", chemin As String = ""
        Infos_Versions(version, nomcomplet, droiteagauche, betacode, canon, police, langue, chemin)
        ' The module path from Infos_Versions is joined to the application folder.
        chemin = My.Application.Info.DirectoryPath & chemin
        If Not File.Exists(chemin) Then
            BP_Log("frmMain.LancementConcordanceSimple : le fichier " & chemin & " n'existe pas.")
            MessageBox.Show("Le module de " & version & " est introuvable.", "Concordance", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim expression As Regex = Nothing
        If InStr(methode, "RegEx") <> 0 Then
            ' The words become one pattern: each word whole ("*" for any letters), in this order,
            ' with up to 100 words between them.
            Dim pattern As String = "", mots As String = mot
            ' mots is a copy because the builder appends a space to its ByRef text. It also writes
            ' the word list to file 23. Mode "" leaves out the opening "(" of "sens strict".
            ElaborerPatterneExpressionReguliere(mots, pattern, "")
            Try
                expression = New Regex(pattern, RegexOptions.IgnoreCase)
            Catch ex As ArgumentException
                MessageBox.Show("Expression régulière incorrecte : " & ex.Message, "Concordance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try
        End If

        Info.Text = "Recherche de '" & mot & "' dans " & version & " en cours..."
        Me.Refresh()

        Dim rep As String = "", ligne As String = "", texte As String = "", reference As String = ""
        Dim abrev As String = "", abrevPrecedente As String = "", livre As String = ""
        Dim trouve As Boolean = False
        Dim CompteurDeVersets As Integer = 0, NumDeVerset As Integer = 0
        Dim Datas As String = "", NumDeLivre As String = "", ListeBook As String = "", Clrtf As String = ""
        Dim sr As New StreamReader(chemin)
        Try
            Do While sr.Peek <> -1
                ligne = sr.ReadLine
                ' Module lines read "Abrev chapitre:verset texte".
                If InStr(ligne, ":") = 0 Or InStr(ligne, " ") = 0 Then Continue Do
                ' The text starts after the first space that follows the first ":". For "Jn 3:16
                ' Car Dieu", ":" is at 5 and the space at 8, so texte is "Car Dieu". The appended
                ' space makes a line with no space after ":" give "".
                texte = Mid(ligne, InStr(InStr(ligne, ":"), ligne & " ", " ") + 1)
                If expression IsNot Nothing Then
                    trouve = expression.IsMatch(texte)
                ElseIf InStr(methode, "Like") <> 0 Then
                    ' Both sides are lower-cased, but "?", "#" and "[" in the typed word still act
                    ' as Like wildcards.
                    trouve = LCase(texte) Like "*" & LCase(mot) & "*"
                Else
                    ' CompareMethod.Text makes InStr ignore case.
                    trouve = InStr(texte, mot, CompareMethod.Text) <> 0
                End If
                If trouve Then
                    ' The abbreviation is the text before the first space, e.g. "Jn".
                    abrev = Mid(ligne, 1, InStr(ligne, " ") - 1)
                    ' The book name is looked up once for each run of verses of the same book.
                    If abrev <> abrevPrecedente Then
                        livre = ""
                        DecodeAbrev(livre, abrev)
                        If livre = "" Then livre = abrev
                        abrevPrecedente = abrev
                        Info.Text = "Recherche dans " & livre
                        Me.Refresh()
                    End If
                    ' Takes the part between the abbreviation and the text. For "Jn 3:16 Car Dieu"
                    ' (16 characters, texte of 8), Mid(ligne, 3, 6) is " 3:16 ", trimmed to
                    ' "3:16", which gives e.g. "Jean 3:16".
                    reference = livre & " " & Trim(Mid(ligne, abrev.Length + 1, ligne.Length - texte.Length - abrev.Length))
                    ' The reference links to the verse as the other result pages do ("#*LSG_").
                    rep = rep & vbCrLf & "<b><a href = '#*LSG_" & reference & "'>" & reference & "</a></b> " & texte & "<br>"
                    CompteurDeVersets = CompteurDeVersets + 1
                    ' Each match is handed to frmRTF, which builds ListeBook and Clrtf through
                    ' ByRef strings. Both are written to files 58 and 71 after the loop.
                    frmRTF.IncrementationStats(ligne, Datas, NumDeLivre, NumDeVerset, ListeBook)
                    frmRTF.ConstitutionListeVersetsTrouves(ligne, Datas, NumDeLivre, Clrtf)
                End If
            Loop
        Catch ex As Exception
            BP_Log("frmMain.LancementConcordanceSimple : " & ex.Message & vbCrLf & ex.StackTrace)
        Finally
            sr.Close()
        End Try

        ' As Concordance_RTF_PartieDuMot does, BHS and WLC are searched again under TM, the text
        ' without points (a word of "Trouver > Forme" comes without them).
        If CompteurDeVersets = 0 And (version = "BHS" Or version = "WLC") Then
            version = "TM"
            ' version is now TM, so this retry can happen at most once.
            GoTo Relancer
        End If
        If CompteurDeVersets = 0 Then
            Info.Text = ""
            MessageBox.Show("Aucun verset de " & version & " ne contient " & mot & ".", "Concordance", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim titre As String = "[" & mot & "] " & CompteurDeVersets.ToString & " versets dans " & version
        Dim direction As String = ""
        ' Right-to-left versions get a dir='rtl' block so the page reads from the right.
        If droiteagauche Then direction = " dir = 'rtl'"
        Dim Css As String = "<style>A:link {text-decoration:none; color:black} A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & vbCrLf
        Dim EmplacDuFichier As String = ""
        EmplacementDuFichier(3, EmplacDuFichier)
        EnregistreCeDocument("<div" & direction & "><font face = '" & police & "' size = '4'>" & Css & "<b>" & titre & "</b><br><br>" & rep & "</font></div>", EmplacDuFichier)
        Dim fen As New frmWeb()
        fen.MdiParent = Me
        Try
            ' A missing icon is only logged; the result window still opens.
            fen.Icon = New Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
        Catch ex As Exception
            BP_Log("frmMain.LancementConcordanceSimple : " & ex.Message)
        End Try
        fen.ctlWeb.Navigate(EmplacDuFichier)
        fen.Text = titre
        fen.Show()
        Me.LayoutMdi(MdiLayout.TileVertical)

        ' The per-book counts go to file 58 with a fixed last line, and frmRTF.TraitementStats
        ' reads that file.
        EmplacementDuFichier("58", EmplacDuFichier)
        EnregistreCeDocument(ListeBook & vbCrLf & "Toto,0", EmplacDuFichier)
        frmRTF.TraitementStats(EmplacDuFichier)
        ' Drops the ", " in front of the list of references.
        Clrtf = Mid(Clrtf, InStr(Clrtf, " ") + 1)
        EmplacementDuFichier("71", EmplacDuFichier)
        EnregistreCeDocument(Clrtf, EmplacDuFichier)
        ' With references found, they go to file 71 and the clipboard, and btnInfoContextuelles is
        ' enabled with a note of the count.
        If Clrtf <> "" Then
            btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(Clrtf)
            btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & CompteurDeVersets.ToString & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
        End If
        btnStats.Enabled = True
        btnStats.ToolTipText = titre
        Info.Text = "Recherche terminée."
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Finds in the Greek word list of file 37 (lines "betacode sans accents, mot unicode,
    ''' strong") the Unicode word of a Greek word typed without accents, in Greek letters or in
    ''' BetaCode, and its Strong number (numeroStrong). Both are left as passed when no line
    ''' matches.
    ''' </summary>
    Private Sub MotGrecSansAccent_NT_Vers_MotUni(ByVal motsansaccent As String, ByRef motuni As String, ByRef numeroStrong As String)
        Dim prima As String = Trim(motsansaccent)
        If prima = "" Then Exit Sub
        ' Greek letters are first turned into BetaCode without accents, the form of the first field.
        If AscW(prima.Chars(0)) >= &H370 Then GrecUni_BetaSansAccents(prima)
        ' The trailing comma makes the prefix test match the whole first field, e.g. "logos," does
        ' not match a line starting "logoss,".
        prima = prima.ToLower & ","

        Dim path As String = ""
        EmplacementDuFichier(37, path)
        Dim sr As New StreamReader(path)
        Dim aux As String = ""
        Try
            Do While sr.Peek <> -1
                aux = sr.ReadLine()
                ' Left returns a shorter line whole, so it simply fails to match.
                If Strings.Left(aux, prima.Length).ToLower = prima Then
                    Dim champs() As String = aux.Split(","c)
                    If champs.Length > 1 Then motuni = Trim(champs(1))
                    If champs.Length > 2 Then numeroStrong = Trim(champs(2))
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log("frmMain.MotGrecSansAccent_NT_Vers_MotUni : " & ex.Message & vbCrLf & ex.StackTrace)
        Finally
            sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Collects the heading (h1, h2, h3) and title texts of the DBT dictionary file, one per line
    ''' ending in "&lt;br /&gt;", and puts the list on the clipboard. It runs from the "fcttemp"
    ''' command word. Texts of one character are skipped, and a text already in the list is not
    ''' added twice. The tags are removed from c in turn, so each later test sees the line with the
    ''' earlier tags already gone. An error ends the scan silently, and the list read so far is
    ''' still copied.
    ''' </summary>
    Private Sub MyFoncGBD()
        Dim fichier As String = My.Application.Info.DirectoryPath & "\lex\dict\DBT\DBT.bpf"
        Dim dic As String = ""
        Dim c As String = ""

        Dim objReader As New StreamReader(fichier)

        Try

            Do While objReader.Peek() <> -1
                c = objReader.ReadLine()

                If InStr(c, "<data><h1>") <> 0 Then
                    c = Replace(c, "<data><h1>", "")
                    c = Replace(c, "</h1>", "")
                    If c.Length > 1 Then
                        If InStr(dic, vbCrLf & c & "<br />") = 0 Then
                            dic = dic & vbCrLf & c & "<br />"
                        End If
                    End If
                End If
                If InStr(c, "<data><h2>") <> 0 Then
                    c = Replace(c, "<data><h2>", "")
                    c = Replace(c, "</h2>", "")
                    If c.Length > 1 Then
                        If InStr(dic, vbCrLf & c & "<br />") = 0 Then
                            dic = dic & vbCrLf & c & "<br />"
                        End If
                    End If
                End If
                If InStr(c, "<data><h3>") <> 0 Then
                    c = Replace(c, "<data><h3>", "")
                    c = Replace(c, "</h3>", "")
                    If c.Length > 1 Then
                        If InStr(dic, vbCrLf & c & "<br />") = 0 Then
                            dic = dic & vbCrLf & c & "<br />"
                        End If

                    End If
                End If
                If InStr(c, "<title>") <> 0 Then
                    c = Replace(c, "<title>", "")
                    c = Replace(c, "</title>", "")
                    If c.Length > 1 Then
                        If InStr(dic, vbCrLf & c & "<br />") = 0 Then
                            dic = dic & vbCrLf & c & "<br />"
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception

        End Try

        Clipboard.Clear()
        Clipboard.SetText(dic)
        MsgBox("fini")

    End Sub

    ''' <summary>
    ''' Walks every subfolder of tools\GBT\GBT, whose name becomes the book prefix, and every HTML
    ''' file in it, whose name becomes the chapter. It rebuilds one "Book_chapitre:verset texte"
    ''' line per verse, with notes kept in a separate list. For folder "Gn", a file "003.html"
    ''' becomes chapter "3", and "&lt;span class="vn"&gt;5&lt;/span&gt;Texte" becomes "Gn_3:5
    ''' Texte".
    ''' </summary>
    Private Sub MyFoncNWW()

        Dim ligne As String = ""
        Dim lig1 As String = ""
        Dim dic As String = ""
        Dim ch As String = ""

        Dim tbv As String() = Nothing

        Dim notes As String = ""
        Dim note As String = ""
        Dim sep_cn As String = "<span class=""cn"">"
        Dim sep_vn As String = "<span class=""vn"">"
        Dim sep_not As String = "<p class=""note"">"

        Dim lvs As String = ""

        Dim dossierRacine As String = My.Application.Info.DirectoryPath & "\tools\GBT\GBT\"
        Dim prefixe As String = ""

        Dim objReader As StreamReader = Nothing

        For Each srep As String In IO.Directory.GetDirectories(dossierRacine)

            ' The last path segment is found by reversing the path, cutting at the first "\" and
            ' reversing back, e.g. "...\GBT\GBT\Gn" gives "Gn_".
            prefixe = StrReverse(srep.ToString)
            prefixe = Mid(prefixe, 1, InStr(prefixe, "\") - 1)
            prefixe = StrReverse(prefixe) & "_"

            For Each sfile As String In IO.Directory.GetFiles(srep)
                ch = StrReverse(sfile.ToString)
                ch = Mid(ch, 1, InStr(ch, "\") - 1)
                ch = StrReverse(ch)
                ch = Replace(ch, ".html", "")
                ' At most two leading zeros are dropped: "003" becomes "3", and "012" becomes
                ' "12".
                If Mid(ch, 1, 1) = "0" Then
                    ch = Mid(ch, 2)
                End If
                If Mid(ch, 1, 1) = "0" Then
                    ch = Mid(ch, 2)
                End If


                objReader = New StreamReader(sfile.ToString)
                Dim strLecture As String = objReader.ReadToEnd
                objReader.Close()

                ' Verse marks become CRLF, and the split at CR leaves the LF at line starts, which
                ' the next step removes.
                tbv = Replace(strLecture, "<v/>", vbCrLf).Split(Chr(13))
                Try
                    For i = LBound(tbv) To UBound(tbv)
                        ligne = tbv(i)
                        ligne = Replace(ligne, Chr(10), "")

                        If ligne <> "" Then
                            ' A line holding the chapter-number span is verse 1. Otherwise the
                            ' verse number is the vn span text up to the next "<".
                            If InStr(ligne, sep_cn) <> 0 Then
                                ligne = Mid(ligne, InStr(ligne, sep_cn) + sep_cn.Length)
                                ligne = Mid(ligne, InStr(ligne, ">") + 1)
                                lvs = "1"
                            Else
                                ligne = Mid(ligne, InStr(ligne, sep_vn) + sep_vn.Length)
                                lvs = ligne
                                lvs = Mid(lvs, 1, InStr(lvs, "<") - 1)
                                ligne = Mid(ligne, InStr(ligne, ">") + 1)
                            End If
                            lig1 = prefixe & ch & ":" & lvs & " " & ligne

                            lig1 = Replace(lig1, Chr(10), "")
                            lig1 = Replace(lig1, "</p>", "")


                            ' A note paragraph is cut off the verse and kept with the same
                            ' reference in notes.
                            If InStr(lig1, sep_not) <> 0 Then
                                note = Mid(lig1, InStr(lig1, sep_not) + sep_not.Length)
                                lig1 = Mid(lig1, 1, InStr(lig1, sep_not) - 1)

                            End If
                            dic = dic & vbCrLf & "<br />" & lig1

                            If note <> "" Then
                                notes = notes & vbCrLf & "<br />" & prefixe & ch & ":" & lvs & " " & note
                                ' note is emptied after use so it does not carry over to the next
                                ' verse.
                                note = ""
                            End If


                            lig1 = ""
                            lvs = ""
                            ligne = ""

                        End If

                    Next
                Catch ex As Exception
                    Clipboard.Clear()
                    Clipboard.SetText(dic)
                    BP_Log(ex.StackTrace)
                End Try

            Next
        Next

        ' The verse list stays on the clipboard while the "fini" box is open. After it closes, the
        ' notes list replaces it.
        Clipboard.Clear()
        Clipboard.SetText(dic)
        MsgBox("fini")

        Clipboard.Clear()
        Clipboard.SetText(notes)

    End Sub

#End Region

#Region "Aide"

    ''' <summary>
    ''' A double-click empties the search box.
    ''' </summary>
    Private Sub txtConcordance_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConcordance.DoubleClick
        txtConcordance.Text = ""
    End Sub


    ''' <summary>
    ''' Enter runs the same search as the button. The Gentium font is set again while the status
    ''' line reports a verse search.
    ''' </summary>
    Private Sub txtConcordance_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtConcordance.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnConcordance_Click(sender, e)
        End If
        If InStr(Info.Text, "Recherche de versets") <> 0 Then
            txtConcordance.Font = New Font("Gentium", 14)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Turns a phrase into one regular expression. Each space-separated word must appear whole, in
    ''' order, with at most 100 words between them, and "*" inside a word stands for any letters,
    ''' matched lazily. The trailing space makes the last word flush like the others, and txt is
    ''' returned with it. E.g. "grâce foi" gives "\bgrâce.?\b(?:\W+\w+){0,100}\W+\bfoi.?\b". The
    ''' trimmed words, one per line, are written to file 23.
    ''' </summary>
    Sub ElaborerPatterneExpressionReguliere(ByRef txt As String, ByRef pattern As String, ByRef mode As String)
        txt = txt & " "
        If mode = "sens strict" Then
            pattern = "("
        End If
        Dim i As Integer = 0 'char number from the phrase to be formed as a regular expression 
        Dim c As String = ""
        Dim m As String = "" 'word to be computed as regular expression 
        Dim p As String = ""
        Dim t As String = ""
        Dim l As String
        For i = 1 To txt.Length
            c = Mid(txt, i, 1)
            If c = " " Then
                If t <> "" Then
                    t = t & vbCrLf & Trim(m)
                Else
                    t = Trim(m)
                End If
                m = Replace(m, "*", ".*?")
                p = "\b" & Trim(m) & ".?\b"
                pattern = pattern & p & "@"
                m = ""
            End If
            ' After each flush m restarts with the space itself, which Trim removes when the word
            ' is used.
            m = m & c

        Next

        l = ""
        EmplacementDuFichier(23, l)
        EnregistreCeDocument(t, l)

        ' Drops the "@" left after the last word, so only the joins between words become the gap
        ' pattern.
        pattern = Mid(pattern, 1, pattern.Length - 1)

        pattern = Replace(pattern, "@", "(?:\W+\w+){0,100}\W+")
    End Sub

    ''' <summary>
    ''' Appends the clipboard text on a new line to the RichTextBox that has focus in the active MDI
    ''' child. With no child open, nothing is pasted. A focused control that is not a RichTextBox
    ''' makes TryCast give Nothing, and the resulting error is logged.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click

        Dim p As Form = Me.ActiveMdiChild
        Try
            If p Is Nothing Then
            Else

                Dim rt As RichTextBox = TryCast(p.ActiveControl, RichTextBox)

                rt.Text &= vbCrLf & My.Computer.Clipboard.GetText
            End If
        Catch ex As Exception
            BP_Log(ex.StackTrace + ex.Message)
        End Try
        Info.Text = "Le contenu du Presse-Papier a bien été collé."

    End Sub

End Class
