' Turns search-result lines into two-line verse displays, keeps a history of saved requests and
' highlights every form of the Strong numbers written in the current request. Result lines are cut
' into a three-letter book abbreviation, a chapter and a verse, and frmMain.LireBible_BW is asked
' for the original-language text. The history is the file from EmplacementDuFichier(630), with one
' 'title;request' line per entry: EnregistreLaRequete appends to it, btnHisto_Click builds the
' menu from it newest first, and Clic_Sur_HistoriqueRecent finds the chosen title again to restore
' the request and version. Donnees_ColorisationResultats picks the highlighting routines from a
' version name, and Colorisation_LGS relies on TrouverToutesLesFormes_Depuis_Strong to expand
' Strong numbers into word forms. With Option Compare Text, the = operator, Select Case and InStr
' without a compare argument all ignore case here.
Option Compare Text

Imports System.IO


Partial Public Class frmDonnees
    Inherits System.Windows.Forms.Form

#Region "GESTION DE LA TRANSFORMATION Stats"
    ''' <summary>
    ''' Parses a result line shaped like 'Gen 1:3 - text': everything from the first '-' on is
    ''' dropped, the first three characters are the book abbreviation, and from the fifth character
    ''' comes 'chapter:verse', so 'Gen 1:3' gives abrev 'Gen', cha '1', ver '3'. The OTP text is
    ''' then fetched for that reference and prefixed with the abbreviation and chapter. A line with
    ''' no '-' throws before txt changes; one with no ':' throws after txt has already been cut down
    ''' to the reference. Either error is logged and shown.
    ''' </summary>
    Private Sub Donnees_TraitementLigne_OTM(ByRef txt As String)
        Try
            txt = Mid(txt, 1, InStr(txt, "-") - 1)
            txt = Trim(txt)
            Dim abrev As String = ""
            Dim livre_abrv As String = ""
            abrev = Mid(txt, 1, 3)
            DecodeAbrev(livre_abrv, abrev)
            txt = Mid(txt, 5, txt.Length)
            Dim cha As String = Mid(txt, 1, InStr(txt, ":") - 1)
            Dim ver As String = Mid(txt, InStr(txt, ":") + 1, txt.Length)
            frmMain.LireBible_BW(livre_abrv, cha, ver, "OTP", txt, "", False)
            txt = abrev & " " & cha & ":" & txt
        Catch ex As Exception
            BP_Log("frmDonnees.Donnees_TraitementLigne_OTM : " & ex.Message & vbNewLine & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Statistics are updated before the list of found verses is built from the same added line.
    ''' </summary>
    Private Sub Donnees_TraitementLigne_Stats(ByVal ajout As String, ByRef aline As String, ByRef nbredulivreencours As String, ByRef txtglobal As String, ByRef alivre As String, ByRef lelivreencours As String, ByRef liste As String)
        frmRTF.IncrementationStats(ajout, lelivreencours, alivre, nbredulivreencours, txtglobal)
        frmRTF.ConstitutionListeVersetsTrouves(ajout, lelivreencours, alivre, liste)
    End Sub

    Private Sub btnClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard.Click
        Dim unidecode As String = ""
        Dim unefichestringdonnee As String = ""

        ' The window title records which view is shown. When it contains 'versets' in any case,
        ' file 632 is loaded and the title is reset. Otherwise file '71' is loaded and the title
        ' is changed, so the next click switches back.
        If InStr(Me.Text, "versets", CompareMethod.Text) Then
            EmplacementDuFichier(632, unidecode)
            btnClipboard.Image = My.Resources.clipboard
            Me.Text = "Request Builder"
        Else
            'Il s'agit des résultats
            EmplacementDuFichier("71", unidecode)
            btnClipboard.Image = My.Resources.cc_back
            Me.Text = "Request Builder : versets trouvés."
        End If

        Try

            ' The whole file replaces the text of rtfDonnees. If the file is missing or
            ' unreadable, the message box appears and the previous text is kept.
            Dim unstreamstringdonnee As StreamReader = New StreamReader(unidecode)

            unefichestringdonnee = unstreamstringdonnee.ReadToEnd

            unstreamstringdonnee.Close()

            rtfDonnees.Text = unefichestringdonnee
        Catch ex As Exception
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try
    End Sub

    Private Sub btnStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStats.Click
        ' The form is shown before frmMain's toolbar handler runs and is set visible again after
        ' that handler returns.
        Me.Show()
        frmMain.ToolStripButton1_Click(Nothing, Nothing)
        Me.Visible = True
    End Sub


    ''' <summary>
    ''' Produces two lines for one Strong-tagged result: an 'LSG :' line with the cleaned French
    ''' text, and a line in BHS or NA27 with the original-language text.
    ''' </summary>
    Private Sub Donnees_TraitementLigne_DG(ByRef ligne As String)
        Dim brute_originale As String = ligne
        ' The cleaned copy loses the '<G', '<H' and '>' markers and the brackets around the Strong
        ' tags. It also loses the space before each of , . ! and ;.
        SuppressionChiffres(brute_originale)
        brute_originale = Replace(brute_originale, "<G", "", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, "<H", "", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, ">", "", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, "(", "", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, ")", "", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, " ,", ",", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, " .", ".", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, " !", "!", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, " ;", ";", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, "   ", " ", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, "  ", " ", , , CompareMethod.Text)
        ' The punctuation passes are repeated because each pass removes only one space: 'word  ,'
        ' becomes 'word ,' in the first pass and 'word,' in the second.
        brute_originale = Replace(brute_originale, " .", ".", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, " ,", ",", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, " .", ".", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, " !", "!", , , CompareMethod.Text)
        brute_originale = Replace(brute_originale, " ;", ";", , , CompareMethod.Text)

        Dim hebr_grec As String = ligne
        Dim livre_abrv As String = ""
        Dim abrev As String = ""
        Dim cha As String = ""
        Dim ver As String = ""
        Dim version As String = ""

        ' A '%H' piece in the request marks a Hebrew Strong number, as in Colorisation_LGS, so BHS
        ' is read. Any other request reads NA27.
        If InStr(Me.rtfRequete.Text, "%H", CompareMethod.Text) Then
            version = "BHS"
        Else
            version = "NA27"
        End If

        Try
            ' Same parsing as Donnees_TraitementLigne_OTM, done on a copy so that the original
            ' line stays available for the French part.
            hebr_grec = Mid(hebr_grec, 1, InStr(hebr_grec, "-") - 1)
            hebr_grec = Trim(hebr_grec)
            abrev = Mid(hebr_grec, 1, 3)
            DecodeAbrev(livre_abrv, abrev)

            hebr_grec = Mid(hebr_grec, 5, hebr_grec.Length)
            cha = Mid(hebr_grec, 1, InStr(hebr_grec, ":") - 1)
            ver = Mid(hebr_grec, InStr(hebr_grec, ":") + 1, hebr_grec.Length)
            frmMain.LireBible_BW(livre_abrv, cha, ver, version, hebr_grec, "", False)

            hebr_grec = abrev & " " & cha & ":" & hebr_grec
        Catch ex As Exception
            BP_Log("frmDonnees.Donnees_TraitementLigne_DG : " & ex.Message & vbNewLine & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try

        ' Built after the Try, so it runs even when parsing threw; any reference field not reached
        ' stays empty. The French text is whatever follows the first '-' of the cleaned copy; if
        ' the copy has no '-', the whole copy is used.
        ligne = "LSG : " & abrev & " " & cha & ":" & ver & " " & Trim(Mid(brute_originale, InStr(brute_originale, "-") + 1, brute_originale.Length))
        ligne = ligne & vbNewLine & version & ": " & hebr_grec & vbNewLine
    End Sub


#End Region

#Region "Historique récent"

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' There is nothing to save when the request is empty or ends right after 'WHERE' (compared
        ' without regard to case).
        If rtfRequete.Text = "" Or Strings.Right(rtfRequete.Text, 5) = "WHERE" Then
            MessageBox.Show("Aucune recherche en cours.", "Request Builder", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        frmSaveRequest.ShowDialog()
    End Sub

    ''' <summary>
    ''' Appends the current request under the default title 'SansTitre [date and time]' as a new
    ''' 'title;request' line, then rewrites the whole history file through EnregistreCeDocument. The
    ''' title must contain no ';' because readers split each line at its first ';', whereas the
    ''' request may contain ';'. Each entry must stay on one line because Clic_Sur_HistoriqueRecent
    ''' reads the file line by line.
    ''' </summary>
    Private Sub EnregistreLaRequete()
        Dim emplacement_fichier As String = ""
        EmplacementDuFichier(630, emplacement_fichier)
        'les données
        Dim reqID As String = rtfRequete.Text
        Dim IDtitre As String = "SansTitre [" & Date.Now.ToString & "]"
        Dim toutcontenu As String = ""

        Dim ReadListW As System.IO.StreamReader = New System.IO.StreamReader(emplacement_fichier)
        toutcontenu = ReadListW.ReadToEnd
        ReadListW.Close()

        toutcontenu = toutcontenu & vbNewLine & IDtitre & ";" & reqID
        EnregistreCeDocument(toutcontenu, emplacement_fichier)
    End Sub


    Private Sub btnHisto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHisto.Click
        'remplissage de la liste en cliquant sur le bouton Request
        Dim objItem As ToolStripMenuItem = Nothing

        'affichage du menu contextuel
        Dim fileName As String = ""
        EmplacementDuFichier(630, fileName)

        HistoriqueRécentToolStripMenuItem.DropDownItems.Clear()

        Dim ReadListW As System.IO.StreamReader
        Dim contenuTitres As String = ""
        ReadListW = New System.IO.StreamReader(fileName)
        contenuTitres = ReadListW.ReadToEnd
        ReadListW.Close()

        Dim item As String = ""
        Dim tableau_titres() As String = contenuTitres.Split(vbNewLine)
        ' Reversed so that the newest entries, which EnregistreLaRequete appends at the end, come
        ' first in the menu.
        Array.Reverse(tableau_titres)
        Dim listeAjout_titre As String = ""
        Dim listeAjout_requete As String = ""

        Dim isubitem As Integer

        Try
            ' Only the pieces at indexes 0 to 30 are examined, at most 31 of them. Empty pieces
            ' count toward that limit, so the menu can show fewer entries.
            For i As Integer = LBound(tableau_titres) To UBound(tableau_titres)
                'je ne garde que les 30 derniers
                If i > 30 Then Exit For
                item = tableau_titres(i)

                'Replace le retour à la ligne
                item = Replace(item, vbLf, "", , , CompareMethod.Text)

                If item <> "" AndAlso InStr(item, ";") > 0 Then
                    ' A non-empty line with no ";" is not an entry of its own and is skipped, so
                    ' the loop goes on to the remaining entries.
                    listeAjout_titre = Mid(item, 1, InStr(item, ";") - 1)
                    listeAjout_requete = Mid(item, InStr(item, ";") + 1, item.Length)
                    If item <> "" Then
                        ' The menu text is the title and the tooltip is the request.
                        ' Clic_Sur_HistoriqueRecent later finds the entry again from the menu text
                        ' alone.
                        objItem = New ToolStripMenuItem(listeAjout_titre, My.Resources.storyback, Nothing, "")
                        HistoriqueRécentToolStripMenuItem.DropDownItems.Add(objItem)
                        AddHandler objItem.Click, AddressOf Clic_Sur_HistoriqueRecent

                        ' The item just added is the last one in the dropdown, so its index is
                        ' Count - 1.
                        isubitem = HistoriqueRécentToolStripMenuItem.DropDownItems.Count - 1
                        HistoriqueRécentToolStripMenuItem.DropDownItems.Item(isubitem).ToolTipText = listeAjout_requete
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        ' The menu is shown at the cursor with whatever items were added, even when the loop
        ' stopped on an error.
        ContextMenuStrip1.Show(Cursor.Position)

    End Sub

    'le sous menu a été cliqué
    Public Sub Clic_Sur_HistoriqueRecent(ByVal sender As Object, ByVal e As System.EventArgs)
        ' ToString of a ToolStripMenuItem returns its Text, which is the entry title set in
        ' btnHisto_Click.
        Dim lig As String = sender.ToString

        Dim fileName As String = ""
        EmplacementDuFichier(630, fileName)

        Dim ligne As String = ""
        Dim ReadListW As System.IO.StreamReader = New System.IO.StreamReader(fileName)

        Dim req As String = ""

        ' The first line whose title equals the clicked one, ignoring case, wins. So when two
        ' entries share a title, the older one, earlier in the file, is restored.
        Do While ReadListW.Peek <> -1
            ligne = ReadListW.ReadLine
            If ligne <> "" AndAlso InStr(ligne, ";") > 0 Then
                If Mid(ligne, 1, InStr(ligne, ";") - 1) = lig Then
                    ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    Exit Do
                Else
                    'continuer à lire le fichier
                End If
            End If
        Loop

        ReadListW.Close()

        btnRechercher.Enabled = True

        ' Takes the fourth space-separated word of the request as the table code. For 'SELECT x
        ' FROM NTM WHERE ...' the three cuts leave 'NTM WHERE ...' and the last step keeps 'NTM'.
        ' This relies on the request having at least four spaces.
        req = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
        req = Mid(req, InStr(req, " ") + 1, req.Length)
        req = Mid(req, InStr(req, " ") + 1, req.Length)
        req = Mid(req, 1, InStr(req, " ") - 1)

        ' Table codes are mapped to version names, for example 'NTM' to 'NA27'; any other word
        ' goes into cboVersions unchanged. The version is set before the request text.
        Select Case req
            Case "NTM"
                req = "NA27"
            Case "LXM"
                req = "LXX"
            Case "JOM"
                req = "JOS"
            Case "PHM"
                req = "PHI"
            Case "OTM"
                req = "OTP"
            Case "APM"
                req = "APF"
        End Select
        cboVersions.Text = req
        rtfRequete.Text = ligne

    End Sub

#End Region

    Private Sub OuvrirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OuvrirToolStripMenuItem.Click
        ' Any error raised while showing the open dialog is ignored.
        On Error Resume Next
        frmOuvrirRequest.ShowDialog()
    End Sub



    Private Sub Donnees_ColorisationResultats(ByVal vv As String)
        Dim cadre As String = ""
        ' Preference 23 decides whether NA27, LXX, BHS and WLC results are recoloured afterwards
        ' by Colorisation_LGSFR; only the value '#RBO#' turns this on.
        frmMain.LectureDesPreferences(23, cadre)
        '----------------COLORISATION DE LA REQUETE --------------

        'B- COLORISATION ACTIVE
        Select Case vv
            ' Traced through the three steps: 'Dérivés grecs' runs Colorisation_LGS, then
            ' Colorisation_NTM and Colorisation_LGSFR. 'LGS' runs Colorisation_LGSFR, then
            ' Colorisation_NTM and Colorisation_LGSFR again. 'NA27' with '#RBO#' runs
            ' Colorisation_NTM, then Colorisation_LGSFR. 'BHS' and 'WLC' go first to
            ' Colorisation_Autre.
            Case "Dérivés grecs", "Synonymes grecs", "Champs sémantiques grecs", "Champs sémantiques hébreux", "Dérivés hébreux"
                Colorisation_LGS()      'colorisation de tous les LSG présents dans la requete.
            Case "NA27", "LXX", "JOS", "PHI", "APF", "OTP"
                Colorisation_NTM()
            Case "LGS"
                Colorisation_LGSFR()
            Case "BHM"
                Colorisation_LGSFR()
                Colorisation_LGS()
            Case Else
                Colorisation_Autre()
        End Select

        'C- RE-COLORISATION PAR DEFAUT SI ACTIVE : COLORISATION REPERTOIRE
        'on re-colorise le LGSFR si activé.
        Select Case vv
            Case "NA27"
                If cadre = "#RBO#" Then Colorisation_LGSFR()
            Case "LXX"
                If cadre = "#RBO#" Then Colorisation_LGSFR()
            Case "BHS", "WLC"
                If cadre = "#RBO#" Then Colorisation_LGSFR()
        End Select
        '----------------COLORISATION DE LA REQUETE --------------
        'PARTIE COLORISATION DE LA REQUETE
        If vv = "LGS" Or _
            vv = "Champs sémantiques hébreux" Or _
            vv = "Champs sémantiques grecs" Or _
            vv = "Synonymes grecs" Or _
            vv = "Dérivés grecs" Or _
            vv = "Dérivés hébreux" Then

            'on colorise le NTM et LGSFR en entier
            Colorisation_NTM()
            Colorisation_LGSFR()
        End If
    End Sub

#Region "Synonymes/Dérivés"


    ''' <summary>
    ''' Highlights in red every word form of the Strong numbers written in the request, then every
    ''' '|'-separated word on the clipboard.
    ''' </summary>
    Private Sub Colorisation_LGS()

        'pour chaque mot dans LGS ...
        Dim mot As String = ""
        ' A request piece following a '%', such as 'G3056>', becomes 'G3056' and then the Strong
        ' number '3056'. Its first letter, G or H in either case, picks the language.
        Dim tableau_LGS() As String = rtfRequete.Text.Split("%")
        Dim median_tableau As String = ""
        Dim toutes_formes As String = ""

        For i As Integer = LBound(tableau_LGS) To UBound(tableau_LGS)
            mot = tableau_LGS(i)
            mot = Replace(mot, ">", "", , , CompareMethod.Text)

            If (Strings.Left(mot, 1) = "G" Or Strings.Left(mot, 1) = "H") And IsNumeric(Strings.Right(mot, 1)) Then

                If Strings.Left(mot, 1) = "G" Then
                    'trouver en grec
                    TrouverToutesLesFormes_Depuis_Strong("grec", Mid(mot, 2, mot.Length), median_tableau)

                Else
                    ' A version name containing 'TM', in any case, takes its Hebrew forms from
                    ' FormesUniHebreu_APartirDuStrong instead of from file 634.
                    If InStr(Me.cboVersions.Text, "TM") Then
                        FormesUniHebreu_APartirDuStrong(Mid(mot, 2, mot.Length), median_tableau, "")
                    Else
                        TrouverToutesLesFormes_Depuis_Strong("hébreu", Mid(mot, 2, mot.Length), median_tableau)
                    End If
                End If


            End If

            ' median_tableau is cleared after each use because
            ' TrouverToutesLesFormes_Depuis_Strong leaves it untouched when it finds nothing,
            ' which would otherwise repeat the previous number's forms.
            If median_tableau <> "" Then
                toutes_formes = toutes_formes & " " & median_tableau
                median_tableau = ""

            End If
        Next
        'hors loop... toutes_formes est valorisée

        If toutes_formes <> "" Then
            toutes_formes = Trim(toutes_formes)
            'ENLEVER les dernier ',' qui peut trainer à la fin de chaque forme
            If InStr(toutes_formes, ",") Then
                ' Commas become spaces so that all forms can be split on spaces alone.
                toutes_formes = Replace(toutes_formes, ",", " ")
            End If

            Dim tablo() As String = toutes_formes.Split(" ")

            For i As Integer = LBound(tablo) To UBound(tablo)
                mot = tablo(i)

                HighLightWords(mot, Color.Red)
            Next


        End If


        '2. surlignage de tous les mots du presse-papiers
        Dim contenu As String = Clipboard.GetText

        If contenu <> "" Then

            contenu = Trim(contenu)

            Dim tabloC() As String = contenu.Split("|")
            Dim word As String = ""

            For j As Integer = LBound(tabloC) To UBound(tabloC)
                word = tabloC(j)
                If word <> "" Then
                    HighLightWords(word, Color.Red)
                    ' Each clipboard word is highlighted as written and again with its first
                    ' letter upper-cased, so 'amour' also matches 'Amour'.
                    HighLightWords(Mid(word, 1, 1).ToUpper & Mid(word, 2, word.Length), Color.Red)
                End If
            Next

        End If

    End Sub


    ''' <summary>
    ''' Collects every form of a Strong number, space-separated for Greek or Hebrew and
    ''' '|'-separated for French. The result is put in liste_formes only when at least one form was
    ''' found. The language test ignores case, so 'GREC' works like 'grec'.
    ''' </summary>
    Public Sub TrouverToutesLesFormes_Depuis_Strong( _
         ByVal langue As String, ByVal strong As String, _
         ByRef liste_formes As String)
        'j'obtiens 1 forme grecque > liste des formes grecques
        'puis je surligne CES formes
        Dim toutes_formes As String = ""
        Dim une_forme As String = ""
        Dim une_ligne As String = ""
        Dim unidecode As String = ""
        Dim ligne_analyse As String = ""
        Dim mot_analyse As String = "" '<-- mot (forme) -toujours celui qui est employé dans le texte surligné

        Dim ReadListW As System.IO.StreamReader = Nothing

        If langue = "G" Or langue = "Grec" Or langue = "grec" Then
            EmplacementDuFichier(81, unidecode)

            'la liste
            ReadListW = New System.IO.StreamReader(unidecode)

            '1- j'obtiens la forme depuis le strong
            fctAnalyseMorphologique.MotUniGrec_Depuis_Strong(strong, une_forme)

            ' These receive outputs of the analysis that are not used here.
            Dim bidon1 As String = ""
            Dim bidon2 As String = ""
            Dim bidon3 As String = ""
            Dim bidon4 As String = ""
            ' One form found for the Strong number is analysed to get mot_analyse, the word that
            ' the lines of file 81 are searched for.
            fctAnalyseMorphologique.AnalyseMotGrec_Strong_New(une_forme, ligne_analyse, bidon1, strong, mot_analyse, bidon2, bidon3, bidon4)


            'pour obtenir toutes les formes grecques disponibles
            Try

                ' The whole file is read because matching lines need not be next to each other.
                Do While ReadListW.Peek <> -1
                    une_ligne = ReadListW.ReadLine

                    ' A matching line gives the third ';'-field, converted from Beta code to
                    ' Unicode Greek: 'a;b;c;d' becomes 'b;c;d', then 'c;d', then 'c'.
                    If InStr(une_ligne, ";" & mot_analyse & "@") Then
                        une_forme = Mid(une_ligne, InStr(une_ligne, ";") + 1, une_ligne.Length)

                        une_forme = Mid(une_forme, InStr(une_forme, ";") + 1, une_forme.Length)
                        une_forme = Mid(une_forme, 1, InStr(une_forme, ";") - 1)
                        fctNavigationGenerale.BetaVersUnicodeGrec(une_forme, une_forme)
                        toutes_formes = toutes_formes & " " & une_forme
                        toutes_formes = Trim(toutes_formes)
                    End If

                Loop
            Catch ex As Exception
                BP_Log("frmSaveRequest_TrouverToutesLesFormes_Depuis_Strong (GR): " & ex.Message & vbNewLine & ex.StackTrace)
            End Try

        ElseIf langue = "H" Or langue = "Hébreu" Or langue = "hébreu" Then
            'Je cherche l'hébreu
            EmplacementDuFichier(634, unidecode)
            ReadListW = New System.IO.StreamReader(unidecode)

            Dim findestrong As String = ""
            ' The Strong number is left-padded with zeros to four digits to match file 634. So
            ' '430' is searched as '0430;', while '7225' and longer numbers are used as given.
            Select Case strong.Length
                Case 1
                    findestrong = "000" & strong
                Case 2
                    findestrong = "00" & strong
                Case 3
                    findestrong = "0" & strong
                Case Else
                    findestrong = strong
            End Select


            Do While ReadListW.Peek <> -1
                une_ligne = ReadListW.ReadLine
                'les formes sont sous une forme unicode et avec des data analyse morpho
                If Strings.Left(une_ligne, findestrong.Length + 1) = findestrong & ";" Then
                    'on a trouvé le mot... il s'agit ensuite de constituer la liste
                    toutes_formes = toutes_formes & " " & Trim(Mid(une_ligne, InStr(une_ligne, ";") + 1, une_ligne.Length))
                    ' Lines for one Strong number are expected to be consecutive. After the first
                    ' match, reading goes on only while the prefix repeats, and the outer loop
                    ' ends with that group.
                    Do While 1
                        une_ligne = ReadListW.ReadLine

                        If Strings.Left(une_ligne, findestrong.Length + 1) = findestrong & ";" Then
                            toutes_formes = toutes_formes & " " & Trim(Mid(une_ligne, InStr(une_ligne, ";") + 1, une_ligne.Length))
                        Else
                            'on a fini la liste avec le strong
                            Exit Do
                        End If
                    Loop
                    Exit Do
                End If
            Loop


        ElseIf langue = "français" Then
            'Je cherche en français
            EmplacementDuFichier(635, unidecode)
            ReadListW = New System.IO.StreamReader(unidecode)

            Try
                Do While ReadListW.Peek <> -1
                    une_ligne = ReadListW.ReadLine
                    ' Every line starting with the key and ';' adds its text after a '|'. The
                    ' result therefore begins with '|', for example '|a|b', and Trim does not
                    ' remove that '|'.
                    If Strings.Left(une_ligne, strong.Length + 1) = strong & ";" Then
                        toutes_formes = toutes_formes & "|" & Mid(une_ligne, InStr(une_ligne, ";") + 1, une_ligne.Length)
                    End If
                Loop
            Catch ex As Exception
                BP_Log("frmSaveRequest_TrouverToutesLesFormes_Depuis_Strong (FR) : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        ReadListW.Close()

        ' Only a non-empty result is written, so the caller's liste_formes keeps its previous
        ' value when nothing matched.
        If toutes_formes <> "" Then liste_formes = Trim(toutes_formes)

    End Sub
#End Region

End Class
