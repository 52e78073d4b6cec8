' Collects parallel passages and lexical concordance results for the verse or word chosen in the
' main form and shows them in MDI child windows. Paralleles_APF and Paralleles_OTP each load a
' whole reference file located by EmplacementDuFichier, jump to the "@" header of the book, scan
' its lines for "chapter:verse" at their start and hand the text back through ByRef strings. When
' nothing matches, those strings keep their incoming value. Concordance_Lemmatique_Francais maps
' French words to Strong numbers, keeps the verses carrying all of them, and writes an HTML page
' that a frmWeb child opens. The other handlers show the event file, start the ancient-versions
' worker after recording the reference in a shared file, and run the contextual-information
' routine on its worker.
Option Explicit On

Imports System.Drawing.Printing
Imports System.Text
Imports System.Math

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Variables privées

    Private Sub bgw_IC_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgw_IC.DoWork
        ' Any exception from the contextual-information routine is written to the event log with
        ' its stack trace instead of reaching the worker's completion handler.
        Try
            InformationsContextuelles_New_Threading()

        Catch ex As Exception
            BP_Log("frmMain.bgw_IC_DoWork : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up apostolic-fathers parallels of one verse and returns them in apf. Only books that
    ''' ATouNT does not classify as "AT" are searched; otherwise apf keeps its incoming value. An
    ''' exact match returns the whole matching line; if none is exact, every line of the same
    ''' chapter is joined with " ; " behind a notice.
    ''' </summary>
    Sub Paralleles_APF(livre As String, chapitre As String, verset As String, ByRef apf As String)
        'Cette sub abrite la recherche des parallèles chez les Pères apostoliques.

        Dim Sl_SType As String = ""
        Dim i As Integer
        ATouNT(livre, Sl_SType)
        If Sl_SType <> "AT" Then
            Dim Fichier_Concordance As String = ""
            EmplacementDuFichier(24, Fichier_Concordance)
            Dim N As New System.IO.StreamReader(Fichier_Concordance)
            N.ReadToEnd()
            N.Close()
            Dim fichier_parallèles As String = ""
            EmplacementDuFichier(601, fichier_parallèles)
            Dim Lignep_Entière_Strong As String = ""
            Dim Lignep_Strong As String = ""
            Dim AutresParallèles As String = ""
            Dim ref_exacte As Boolean = False
            ' The whole parallels file is read at once; a book's section starts with a line
            ' holding "@" plus the book abbreviation.
            Dim PprevDec As New System.IO.StreamReader(fichier_parallèles)
            Lignep_Entière_Strong = PprevDec.ReadToEnd()
            PprevDec.Close()
            Dim ref_cherchée As String = chapitre & ":" & verset
            Dim tab_lignes() As String = Nothing
            Try
                ' Cuts the text so it starts at the book's header. If the header is absent, InStr
                ' gives 0 and Mid raises, so the empty Catch leaves apf unchanged.
                Lignep_Entière_Strong = Mid(Lignep_Entière_Strong, InStr(Lignep_Entière_Strong, "@" & livre))
                tab_lignes = Lignep_Entière_Strong.Split(vbCrLf)
                For i = LBound(tab_lignes) To UBound(tab_lignes)
                    Lignep_Entière_Strong = tab_lignes(i)
                    ' A header line of another book ends the section; this book's own header, the
                    ' first line, is skipped by the next test.
                    If InStr(Lignep_Entière_Strong, "@") <> 0 And InStr(Lignep_Entière_Strong, livre) = 0 Then Exit For
                    If InStr(Lignep_Entière_Strong, "@" & livre) = 0 Then
                        ' Removes any line feed left at the start of the line by the split, so the
                        ' reference starts at position 1.
                        Lignep_Entière_Strong = Replace(Lignep_Entière_Strong, vbLf, "")
                        ' The reference is everything before the first space. A line without a
                        ' space makes Mid receive a length of -1 and raise, which ends the scan
                        ' with what was collected so far.
                        Lignep_Strong = Mid(Lignep_Entière_Strong, 1, InStr(Lignep_Entière_Strong, " ") - 1)
                        ' Exact when the reference equals "chapter:verse" or is a range starting
                        ' with it, e.g. for chapter 3 verse 16 both "3:16" and "3:16-18" match.
                        If Lignep_Strong = ref_cherchée Or
                            InStr(Lignep_Strong, ref_cherchée & "-") <> 0 Then
                            ref_exacte = True
                            Exit For
                        Else
                            ' Non-exact lines of the same chapter are kept as fallback, joined
                            ' with " ; "; the colon in the test stops chapter 3 from matching
                            ' chapter 30.
                            If Strings.Left(Lignep_Entière_Strong, chapitre.Length + 1) = chapitre & ":" Then
                                If AutresParallèles = "" Then
                                    AutresParallèles = Lignep_Entière_Strong
                                Else
                                    AutresParallèles = AutresParallèles & " ; " & Lignep_Entière_Strong
                                End If
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try

            ' Because of Exit For, Lignep_Entière_Strong still holds the matching line when
            ' ref_exacte is True.
            If ref_exacte Or AutresParallèles <> "" Then
                If ref_exacte Then
                    apf = Lignep_Entière_Strong
                    Exit Sub
                Else
                    apf = "Pas de parallèles exact chez les Pères apostoliques : " & AutresParallèles
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds pseudepigrapha parallels for one verse in two files, the first filling otp_un and the
    ''' second otp_deux; each is set, with its own label, only when its search found text.
    ''' </summary>
    Private Sub Paralleles_OTP(livre As String, chapitre As String, verset As String, ByRef otp_un As String, ByRef otp_deux As String)
        'Cette sub abrite la recherche des parallèles chez les Pseudépigraphes
        Dim fichier_parallèles As String = ""
        EmplacementDuFichier(24, fichier_parallèles)
        ' File 24 is read whole and passed to VerifSiMonVersetEstDansCeRange for the range checks
        ' below.
        Dim A As New System.IO.StreamReader(fichier_parallèles)
        Dim fichier_parallèlesMono As String = A.ReadToEnd()
        A.Close()
        Dim livre_entier As String = ""
        ' The full book name is put in front of the searched reference, e.g. full name followed by
        ' " 3:16", for the range check.
        DecodeAbrev(livre, livre_entier)
        Dim ref_exacte As Boolean = False
        Dim AutresParallèles As String = ""
        Dim AutresParallèlesTampon As String = ""
        Dim betweenVerses As String = ""
        EmplacementDuFichier(595, fichier_parallèles)
        Dim PprevDec As String = ""
        Dim Ref_Texte As String = ""
        Dim PprevDecMono As New System.IO.StreamReader(fichier_parallèles)
        PprevDec = PprevDecMono.ReadToEnd()
        PprevDecMono.Close()
        Dim ref_cherchée As String = chapitre & ":" & verset
        Dim tab_lignes() As String = Nothing
        Try
            ' As in the apostolic-fathers search, a missing book header makes Mid raise and leaves
            ' this pass empty.
            PprevDec = Mid(PprevDec, InStr(PprevDec, "@" & livre))
            tab_lignes = PprevDec.Split(vbCrLf)
            Dim i As Integer
            For i = LBound(tab_lignes) To UBound(tab_lignes)
                Dim VersetTrouvé As Boolean = False
                PprevDec = Replace(PprevDec, vbLf, "")
                PprevDec = tab_lignes(i)
                ' A line of the chapter holding a hyphen may be a range, so
                ' VerifSiMonVersetEstDansCeRange decides through ref_exacte whether the verse lies
                ' inside it; in this pass the range is passed without the book name, unlike the
                ' second pass.
                If InStr(PprevDec, chapitre & ":") <> 0 And InStr(PprevDec, "-") <> 0 Then
                    VerifSiMonVersetEstDansCeRange(Mid(PprevDec, 1, InStr(PprevDec, " ") - 1), livre_entier & " " & ref_cherchée, fichier_parallèlesMono, ref_exacte)
                    If ref_exacte Then VersetTrouvé = True
                End If
                ' Without a range hit, the same header and exact-reference tests as in
                ' Paralleles_APF apply.
                If Not VersetTrouvé Then
                    If InStr(PprevDec, "@") <> 0 And InStr(PprevDec, livre) = 0 Then Exit For
                    If InStr(PprevDec, "@" & livre) = 0 Then
                        PprevDec = Replace(PprevDec, vbLf, "")
                        Ref_Texte = Mid(PprevDec, 1, InStr(PprevDec, " ") - 1)
                        If Ref_Texte = ref_cherchée Or
                            InStr(Ref_Texte, ref_cherchée & "-") <> 0 Then
                            VersetTrouvé = True
                        End If
                    End If
                End If
                ' Keeps the text after the reference, then absorbs the following lines while they
                ' still contain the reference, e.g. for 5:3 the lines "5:3 A" and "5:3 B" give "A
                ' ; B".
                If VersetTrouvé Then
                    betweenVerses = Mid(PprevDec, InStr(PprevDec, " ") + 1, PprevDec.Length)

                    ' Running past the last line raises an index error; since betweenVerses was
                    ' assigned first, the Catch keeps what was gathered.
                    Do
                        i = i + 1
                        PprevDec = tab_lignes(i)
                        PprevDec = Replace(PprevDec, vbLf, "")
                        If InStr(PprevDec, ref_cherchée) = 0 Then Exit Do
                        betweenVerses = betweenVerses & " ; " & Mid(PprevDec, InStr(PprevDec, " ") + 1, PprevDec.Length)
                    Loop

                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        ' The first file's result is stored before betweenVerses is reset for the second file.
        AutresParallèlesTampon = betweenVerses

        betweenVerses = ""
        EmplacementDuFichier(596, fichier_parallèles)
        Dim PprevDec2 As New System.IO.StreamReader(fichier_parallèles)
        PprevDec = PprevDec2.ReadToEnd()
        PprevDec2.Close()
        tab_lignes = Nothing
        Try
            PprevDec = Mid(PprevDec, InStr(PprevDec, "@" & livre))
            tab_lignes = PprevDec.Split(vbCrLf)
            Dim i As Integer
            For i = LBound(tab_lignes) To UBound(tab_lignes)
                Dim VersetTrouvé As Boolean = False
                PprevDec = tab_lignes(i)
                PprevDec = Replace(PprevDec, vbLf, "")
                If InStr(PprevDec, chapitre & ":") <> 0 And InStr(PprevDec, "-") <> 0 Then
                    ' The second file's ranges are checked with the full book name in front of
                    ' them.
                    VerifSiMonVersetEstDansCeRange(livre_entier & " " & Mid(PprevDec, 1, InStr(PprevDec, " ") - 1), livre_entier & " " & ref_cherchée, fichier_parallèlesMono, ref_exacte)
                    If ref_exacte Then VersetTrouvé = True
                End If
                If Not VersetTrouvé Then
                    If InStr(PprevDec, "@") <> 0 And InStr(PprevDec, livre) = 0 Then Exit For
                    If InStr(PprevDec, "@" & livre) = 0 Then
                        PprevDec = Replace(PprevDec, vbLf, "")
                        Ref_Texte = Mid(PprevDec, 1, InStr(PprevDec, " ") - 1)
                        If Ref_Texte = ref_cherchée Or
                            InStr(Ref_Texte, ref_cherchée & "-") <> 0 Then
                            VersetTrouvé = True
                        End If
                    End If
                End If
                If VersetTrouvé Then
                    betweenVerses = Mid(PprevDec, InStr(PprevDec, " ") + 1, PprevDec.Length)

                    Do
                        i = i + 1
                        PprevDec = tab_lignes(i)
                        PprevDec = Replace(PprevDec, vbLf, "")
                        If InStr(PprevDec, ref_cherchée) = 0 Then Exit Do
                        betweenVerses = betweenVerses & " ; " & Mid(PprevDec, InStr(PprevDec, " ") + 1, PprevDec.Length)
                    Loop

                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        AutresParallèles = betweenVerses

        ' An output that stays empty leaves the caller's string unchanged.
        If AutresParallèlesTampon <> "" Then otp_un = "Parallèles Pseudépigraphes de l'AT (OTP1) : " & AutresParallèlesTampon
        If AutresParallèles <> "" Then otp_deux = "Parallèles Pseudépigraphes de l'AT (OTP2) : " & AutresParallèles

    End Sub

    ''' <summary>
    ''' Shows the event file in a new RTF child window and copies its text to the clipboard.
    ''' </summary>
    Private Sub AfficherLeFichierDévénementsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AfficherLeFichierDévénementsToolStripMenuItem.Click
        'Sub affichant le fichier "événements" dans une fenêtre RTF

        Dim NewMDIChild As New frmRTF
        Dim Fichier_événements As String = ""
        EmplacementDuFichier(602, Fichier_événements)
        Dim Lecteur As New System.IO.StreamReader(Fichier_événements)
        Dim Texte As String = ""
        ' A read failure leaves the window empty and the clipboard cleared rather than stopping
        ' the handler.
        Try
            Texte = Lecteur.ReadToEnd()
            Lecteur.Close()

            NewMDIChild.RTF.Font = New System.Drawing.Font("Gentium", 14)
            NewMDIChild.RTF.Text = Texte
        Catch ex As Exception
        End Try

        NewMDIChild.MdiParent = Me
        Dim ic As System.Drawing.Icon = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\bug.ico")
        NewMDIChild.Icon = ic
        NewMDIChild.Text = "Fichier d'événéments / Fichier log"
        NewMDIChild.Show()

        ' Tiles again so the new child shares the space with the windows already open.
        LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)

        ' The clipboard is always cleared; text is placed on it only when the file produced some.
        Clipboard.Clear()
        If Texte <> "" Then Clipboard.SetText(Texte)
        Info.Text = "Le fichier événements a été copié au Presse-Papier"
        Me.Refresh()
        Me.Focus()
        txtConcordance.Focus()

    End Sub

    ''' <summary>
    ''' Starts the ancient-versions search for the toolbar reference unless a window for that
    ''' reference is already open.
    ''' </summary>
    Private Sub btnVersionsAnciennes_Click(sender As Object, e As EventArgs) Handles btnVersionsAnciennes.Click
        Dim Fichier_Définition_VA As String = ""
        EmplacementDuFichier(934, Fichier_Définition_VA)
        Dim Commande As String = My.Computer.FileSystem.ReadAllText(Fichier_Définition_VA)
        ' The stored reference is parsed from its end by reversing it, so a book name with spaces
        ' survives: "1 Jean 3:16" reversed is "61:3 naeJ 1", whose part before ":" gives verse 16,
        ' the next word chapter 3 and the rest the book "1 Jean".
        Commande = StrReverse(Commande)
        Dim verséActif As String = Commande
        verséActif = Mid(verséActif, 1, InStr(verséActif, ":") - 1)
        Commande = Mid(Commande, InStr(Commande, ":") + 1, Commande.Length)
        verséActif = StrReverse(verséActif)

        Dim chapitreActif As String = Trim(Mid(Commande, 1, InStr(Commande, " ") - 1))
        chapitreActif = StrReverse(chapitreActif)

        Commande = Mid(Commande, InStr(Commande, " ") + 1, Commande.Length)
        Dim livreActif As String = StrReverse(Commande)

        Dim RefActive As String = "VVF - Versions françaises : " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        Dim With_va As Boolean = True

        ' Any open child whose title contains the French-versions label for the current reference
        ' stops the handler, so the search is not repeated.
        For Each form In Me.MdiChildren
            If InStr(form.Text, RefActive) <> 0 Then
                With_va = False
                Exit For
            End If
        Next
        If Not With_va Then Exit Sub
        ' While bgw_VA is still running, the click does nothing.
        If bgw_VA.IsBusy <> True Then
            Info.Text = "Recherche dans : Versions anciennes..."
            Me.Refresh()
            Try
                EmplacementDuFichier(934, Fichier_Définition_VA)
                ' The current toolbar reference overwrites the file read above.
                Call EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, Fichier_Définition_VA)
                ' The verse box text is saved before the worker starts and put back right after.
                Dim tampon As String = txtVerset.Text
                bgw_VA.RunWorkerAsync()
                txtVerset.Text = tampon
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Maps each French word of mot to a Strong number through the LSG text, then lists as HTML
    ''' only the verses holding all those numbers, headed by the linked Strong words, and opens the
    ''' page in a web child window.
    ''' </summary>
    Private Sub Concordance_Lemmatique_Francais(mot As String)
        'Cette fonction permet la recherche des mots (Lemme LSG) à partir de tous les Strong qui s'y rattachent.
        'En plus, les STRONG associés sont affichés dans la fenêtre résultats.

        Info.Text = "Recherche dans : Concordance Lemmatique / LSG"
        Me.Refresh()

        Dim Chaine_Résultats As String = ""

        Dim tableau_lignes() As String = Nothing

        'Fermeture des autres fenêtres si l'option de remplacement est activée
        Dim remplace_resultats As String = ""
        LectureDesPreferences(3, remplace_resultats)
        ' With the "#RFO#" preference, every open child is closed before the results window is
        ' added.
        If remplace_resultats = "#RFO#" Then
            Info.Text = Info.Text & " (remplacer les fenêtres lors des recherches activé > Options)"
            Me.Refresh()
            CloseAllToolStripMenuItem_Click(Nothing, Nothing)
        End If

        Dim hebGrec As String = ""
        ATouNT2(cboLivres.Text, hebGrec, False)

        Dim Debut_affichage As String = "<font face = 'Gentium' size = '4'><style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        Dim Toutes_Lignes As String = ""
        ' The code expects each line of file 100 to begin with a reference and to tag words with
        ' numbers in angle brackets.
        EmplacementDuFichier(100, Toutes_Lignes)
        Dim Decoder As New System.IO.StreamReader(Toutes_Lignes)
        Dim Str_Toutes_Lignes As String = Decoder.ReadToEnd()
        Decoder.Close()

        ' The Old Testament lies before the first "Mat " and the New Testament from it, so only
        ' the testament of the toolbar book is searched; the text must contain "Mat " for either
        ' Mid call to succeed.
        If hebGrec = "NT" Then
            Str_Toutes_Lignes = Mid(Str_Toutes_Lignes, InStr(Str_Toutes_Lignes, "Mat "), Str_Toutes_Lignes.Length)
        Else
            Str_Toutes_Lignes = Mid(Str_Toutes_Lignes, 1, InStr(Str_Toutes_Lignes, "Mat ") - 1)
        End If
        Dim MotCherchéTest As String = ""
        Dim MotTrouvéTest As Boolean = False
        Dim MotCherchéSIii As String = " " & mot.ToLower & " "
        Dim MotTrouvéSIIii As String = ""
        Dim MotsSIIii() As String = mot.Split(" ")
        Dim s As Integer
        ' Each word is looked up surrounded by spaces, first with its case and then lowercased;
        ' from its first occurrence the number between the next "<" and ">" is taken, e.g. " grâce
        ' " followed by "<5485>" yields 5485.
        For s = LBound(MotsSIIii) To UBound(MotsSIIii)
            MotCherchéSIii = " " & MotsSIIii(s) & " "
            If InStr(Str_Toutes_Lignes, MotCherchéSIii) <> 0 Or
                        InStr(Str_Toutes_Lignes.ToLower, MotCherchéSIii.ToLower) <> 0 Then
                MotTrouvéTest = True
                Dim PosMot As Integer = InStr(Str_Toutes_Lignes, MotCherchéSIii)
                If PosMot = 0 Then PosMot = InStr(Str_Toutes_Lignes.ToLower, MotCherchéSIii.ToLower)
                MotCherchéTest = Mid(Str_Toutes_Lignes, PosMot, Str_Toutes_Lignes.Length)
                MotCherchéTest = Mid(MotCherchéTest, InStr(MotCherchéTest, "<") + 1, MotCherchéTest.Length)
                MotCherchéTest = Mid(MotCherchéTest, 1, InStr(MotCherchéTest, ">") - 1)
                If MotTrouvéSIIii = "" Then
                    MotTrouvéSIIii = MotCherchéTest
                Else
                    MotTrouvéSIIii = MotTrouvéSIIii & " " & MotCherchéTest
                End If
            Else
                ' One unknown word abandons the search with no lines, which leads to the first
                ' message below.
                MotTrouvéTest = False
                GoTo ARRET_AFFICHAGE
            End If
        Next
        MotTrouvéSIIii = MotTrouvéSIIii

        Dim Retenu As Boolean = False
        Dim PrésenceSurLaLigne As Boolean = False
        Dim largeur_principale As Integer = 0

        ' A line is kept only when every collected number appears on it in angle brackets; the
        ' inner loop stops at the first missing one, and largeur_principale counts the kept lines.
        Dim mots() As String = Str_Toutes_Lignes.Split(vbCrLf)
        Dim MotTrouve As String = ""
        Dim MotCherche() As String = MotTrouvéSIIii.Split(" ")
        Dim o As Integer
        For o = LBound(mots) To UBound(mots)
            MotTrouve = mots(o)
            MotTrouve = Replace(MotTrouve, vbLf, "")
            For p = LBound(MotCherche) To UBound(MotCherche)
                MotCherchéTest = MotCherche(p)
                If InStr(MotTrouve, "<" & MotCherchéTest & ">") <> 0 Then
                    PrésenceSurLaLigne = True
                Else
                    PrésenceSurLaLigne = False
                    Exit For
                End If
            Next
            If PrésenceSurLaLigne Then
                PrésenceSurLaLigne = False
                Chaine_Résultats = Chaine_Résultats & vbCrLf & MotTrouve
                largeur_principale = largeur_principale + 1
            End If
        Next
' The raw result, possibly empty, is written to file 23 before any message is shown.
ARRET_AFFICHAGE:
        Dim ficEntrée As String = ""
        EmplacementDuFichier(23, ficEntrée)
        EnregistreCeDocument(Chaine_Résultats, ficEntrée)

        ' MotTrouvéTest tells an unknown word apart from a set of numbers that never share a
        ' verse.
        If (MotTrouvéTest = False And Chaine_Résultats = "") Then _
            System.Windows.Forms.MessageBox.Show("Un des termes ne paraît pas dans la version LSG. Veuillez reformuler votre recherche." & vbCrLf &
                                                  "Strong trouvés : " & MotTrouvéSIIii.ToString, "Concordance Lemmatique", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub

        If Chaine_Résultats = "" Then _
            System.Windows.Forms.MessageBox.Show("Pas de résultat." & vbCrLf &
                                                  "Strong trouvés : " & MotTrouvéSIIii.ToString, "Concordance Lemmatique", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub

        ' Drops the leading vbCrLf that each appended line brought.
        Chaine_Résultats = Mid(Chaine_Résultats, 3, Chaine_Résultats.Length)
        tableau_lignes = Chaine_Résultats.Split(vbCrLf)
        Chaine_Résultats = ""
        Dim Comp1 As String = ""
        Dim Domaine As Integer = 0
        Dim Part1 As String = ""
        Dim Part2 As String = ""

        For Each Ligne1 In tableau_lignes
            Str_Toutes_Lignes = Ligne1
            ' The reference ends at the first space after the colon; e.g. "Jea 3:16 Car Dieu
            ' <2316>" gives Comp1 "Jea 3:16 ", and the verse text starts from that space, then is
            ' trimmed.
            Domaine = InStr(InStr(Str_Toutes_Lignes, ":"), Str_Toutes_Lignes, " ")
            Comp1 = Mid(Str_Toutes_Lignes, 1, Domaine)
            Str_Toutes_Lignes = Mid(Str_Toutes_Lignes, Comp1.Length, Str_Toutes_Lignes.Length)
            Str_Toutes_Lignes = Trim(Str_Toutes_Lignes)
            ' After SuppressionChiffres, the angle brackets and parentheses of the tags are
            ' removed.
            SuppressionChiffres(Str_Toutes_Lignes)
            Str_Toutes_Lignes = Replace(Str_Toutes_Lignes, "<", "")
            Str_Toutes_Lignes = Replace(Str_Toutes_Lignes, ">", "")
            Str_Toutes_Lignes = Replace(Str_Toutes_Lignes, "(", "")
            Str_Toutes_Lignes = Replace(Str_Toutes_Lignes, ")", "")
            Comp1 = Replace(Comp1, vbLf, "")
            ' The first three characters are the book abbreviation; the link target keeps the
            ' whole trimmed reference, e.g. "#*LSG_Jea 3:16", and the visible text is Part2
            ' followed by the rest from position 4.
            Part1 = Mid(Comp1, 1, 3)
            DecodeAbrev(Part2, Part1)
            Str_Toutes_Lignes = "<b><a href = '#*LSG_" & Trim(Comp1) & "'>" & Part2 & Mid(Comp1, 4, Comp1.Length) & "</b></a> " & Str_Toutes_Lignes & "<br>"
            Chaine_Résultats = Chaine_Résultats & vbCrLf & "<br>" & Str_Toutes_Lignes : Part2 = "" : Part1 = ""
        Next
        ' Each Replace is one pass, so a run of three spaces still ends as two.
        Chaine_Résultats = Replace(Chaine_Résultats, "  ", " ") 'Nettoyage
        Dim Page_retour As String = ""
        EmplacementDuFichier(3, Page_retour)
        Chaine_Résultats = Replace(Chaine_Résultats, " ,", ",")
        Chaine_Résultats = Replace(Chaine_Résultats, " -", "-")
        Chaine_Résultats = Replace(Chaine_Résultats, " .", ".")

        'Exploitation concordance
        Dim Lang As String = ""
        If hebGrec = "NT" Then Lang = "G" Else Lang = "H"
        Dim FonteHebGrec As String = ""
        If hebGrec = "NT" Then FonteHebGrec = "SBL Greek" Else FonteHebGrec = "SBL Hebrew"
        Dim Thing As String = ""
        Dim Unfold2 As String = ""
        Dim StrongTrouvé As String = ""
        Dim l_strg As String = ""
        Dim StrongFinal As String = ""
        ' Each Strong number becomes a link "#*STR_" plus G or H and the number, showing Thing in
        ' the Greek or Hebrew font with Unfold2 as tooltip, both filled by
        ' Definition_Strong_Simplifiee.
        Dim StrongUsedArray() As String = MotTrouvéSIIii.Split(" ")
        For Each strg In StrongUsedArray
            StrongTrouvé = strg
            If hebGrec = "NT" Then l_strg = "grec" Else l_strg = "hébreu"
            Retenu = False
            Definition_Strong_Simplifiee(l_strg, StrongTrouvé, Thing, Unfold2, Retenu)
            StrongFinal = StrongFinal & ", <font face = '" & FonteHebGrec & "'><a href = '#*STR_" & Lang & strg & "' title = '" &
                          Unfold2 & " / Cliquez pour une Etude de Mot'>" & Thing & "</a></font>"
        Next
        ' Every entry began with ", ", so Mid from 2 removes only the first comma.
        StrongFinal = "<b>Mots recherchés</b> : " & Mid(StrongFinal, 2, StrongFinal.Length) & "<br>"
        'Paramétrage et écriture du résultat
        Dim indexage As String = ""
        Dim indexedArray() As String = mot.Split(" ")
        ' Each searched word is colored as it stands and with a capital first letter; the replace
        ' works on substrings, so "foi" also colors the start of "fois".
        For Each indexage In indexedArray
            Chaine_Résultats = Replace(Chaine_Résultats, indexage, "<font color = 'red'>" & indexage & "<font color = 'black'>")
            Chaine_Résultats = Replace(Chaine_Résultats, Mid(indexage, 1, 1).ToUpper & Mid(indexage, 2, indexage.Length),
                                       "<font color = 'red'>" & Mid(indexage, 1, 1).ToUpper & Mid(indexage, 2, indexage.Length) & "<font color = 'black'>")
        Next

        ' The page is written to file 3 and then opened from that path in the web child.
        Call EnregistreCeDocument(Debut_affichage & StrongFinal & Chaine_Résultats, Page_retour)

        Dim StrongWindow As New frmWeb
        StrongWindow.MdiParent = Me
        m_ChildFormNumber += 1
        StrongWindow.ctlWeb.Navigate(Page_retour)
        Dim ic As System.Drawing.Icon = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
        StrongWindow.Icon = ic
        ' The title shows the number of verses kept in the second pass.
        StrongWindow.Text = largeur_principale.ToString & " résultats pour toutes les formes de " & mot & " dans LSG & Strong (" & hebGrec & ")"
        StrongWindow.Show()

        LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)

        Info.Text = ""

        Me.Refresh()

    End Sub

End Class
