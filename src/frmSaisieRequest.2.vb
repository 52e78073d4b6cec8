' Turns a word typed in txtMot into an HTML list of matching dictionary entries, and turns a pick
' in that list into search clauses for frmDonnees. Typing a trailing space makes
' txtMot_TextChanged choose a lookup from a substring of the form caption. Each lookup scans a
' data file located through fctNavigationGenerale.EmplacementDuFichier, writes its page to the
' location returned for 3, and navigates ctlWeb there. Every link is a '#*' fragment whose prefix
' names the kind of pick; timer_Tick reads that fragment from ctlWeb.Url and routes on it.
' lstStrong is shared state: the list builders fill it with 'G' or 'H' codes, and the '#*TOUT'
' link sends all of them as one query.
Option Compare Text

Public Class frmSaisieRequest

    ''' <summary>
    ''' Hooks ctlWeb.Navigating to this class's ctlWeb_Navigating handler. AddHandler has to come
    ''' after InitializeComponent, because ctlWeb is created there.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler ctlWeb.Navigating, AddressOf ctlWeb_Navigating
    End Sub

    ''' <summary>
    ''' Searches only once the text ends with a space, so the user types a word and presses space.
    ''' Some steps below rewrite txtMot.Text, which raises this event again before the current call
    ''' returns. The rewritten text always ends with a space, so the nested call reaches the
    ''' dispatch further down. The caption (Me.Text) picks the lookup, and the order of the ElseIf
    ''' tests decides which caption wins.
    ''' </summary>
    Private Sub txtMot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMot.TextChanged
        Dim Mot As String = txtMot.Text
        ' lstStrong is emptied on every change of the text, so '#*TOUT' only offers codes gathered
        ' by the most recent list.
        lstStrong.Items.Clear()
        ' Greek caption with a trailing digit and a comma: the text is cut at the first comma and
        ' written back with a space. Example: 'abc,12' becomes 'abc ', which raises the event
        ' again and searches 'abc' alone.
        If IsNumeric(Strings.Right(Mot, 1)) Then
            If InStr(Me.Text, "/ Grec", CompareMethod.Text) <> 0 Then
                If InStr(Mot, ",", CompareMethod.Text) <> 0 Then
                    Mot = Mid(Mot, 1, InStr(Mot, ",", CompareMethod.Text) - 1)
                    txtMot.Text = Mot + " "
                End If
            ElseIf InStr(Me.Text, "/ Hébreu", CompareMethod.Text) <> 0 Then

            End If
        End If
        ' A '*' anywhere in the text changes txtMot's font and calls
        ' frmDonnees.cboVersions_SelectedIndexChanged. The same '*' later sends the semantic-field
        ' captions to their domain-list lookups.
        If InStr(txtMot.Text, "*", CompareMethod.Text) <> 0 Then
            txtMot.Font = New Font("Gentium", 12)
            Call frmDonnees.cboVersions_SelectedIndexChanged(sender, e)
        End If
        ' Mot_brut keeps the untrimmed text with its trailing space; each lookup called below
        ' trims its argument itself.
        Dim Mot_brut As String = txtMot.Text
        If Strings.Right(Mot_brut, 1) = " " Then
            ' A final 's' becomes 'j' for any caption holding 'grec' in any case. That includes
            ' the Morphologie Grecque, Dérivés grecs, Synonymes grecs and Champs sémantiques grecs
            ' captions. The Greek readers below apply the same 's,' to 'j,' change to each file
            ' line, so the typed form and the file form agree. Example: 'abcs ' is rewritten as
            ' 'abcj ', the event fires again, and that nested call runs the search.
            If InStr(Me.Text.ToLower, "grec", CompareMethod.Text) <> 0 Then

                Mot = Trim(Mot)
                If Strings.Right(Mot, 1) = "s" Then
                    Mot = Mid(Mot, 1, Mot.Length - 1) + "j"
                    Mot = Mot
                    txtMot.Text = Mot + " "
                    ' Exit Sub keeps this outer call from searching with the old text, because the
                    ' nested call raised by the assignment above has already handled 'abcj '.
                    Exit Sub
                End If
            End If
            ' '/ Grec' needs the slash and space before it, so it does not match '/ Morphologie
            ' Grecque'. For Hebrew, the version text in frmDonnees.cboVersions decides whether
            ' links carry the '#*BHS_' prefix or the '#*Request_' prefix, and timer_Tick routes
            ' the two differently.
            If InStr(Me.Text, "/ Grec", CompareMethod.Text) <> 0 Then
                Call SaisieRequest_Grec(Mot_brut)
            ElseIf InStr(Me.Text, "/ Hébreu", CompareMethod.Text) <> 0 Then
                txtMot.Font = New Font("OLBHEB", 14)
                If InStr(frmDonnees.cboVersions.Text, "BHS", CompareMethod.Text) = 0 Then
                    Call SaisieRequest_Hebreu(Mot_brut)
                Else
                    Call SaisieRequest_Hebreu_BHS(Mot_brut)
                End If
            ElseIf InStr(Me.Text, "/ Français", CompareMethod.Text) <> 0 Then
                txtMot.Font = New Font("Gentium", 14)
                Call SaisieRequest_Francais(Mot_brut)
            ElseIf InStr(Me.Text, "/ Morphologie Grecque", CompareMethod.Text) <> 0 Then
                Call SaisieRequest_MorphologieGrecque(Mot_brut)
            ElseIf InStr(Me.Text, "/ Dérivés grecs", CompareMethod.Text) <> 0 Then
                Call SaisieRequest_DerivesGrecs(Mot_brut)
            ElseIf InStr(Me.Text, "/ Dérivés hébreux", CompareMethod.Text) <> 0 Then
                Call SaisieRequest_DerivesHebreux(Mot_brut)
            ElseIf InStr(Me.Text, "/ Synonymes grecs", CompareMethod.Text) <> 0 Then
                Call SaisieRequest_SynonymesGrecs(Mot_brut)
            ElseIf InStr(Me.Text, "/ Champs sémantiques grecs", CompareMethod.Text) <> 0 Then
                ' For the semantic-field captions, a '*' asks for the list of domains instead of a
                ' lemma lookup. The domain methods drop the first character of the text, so the
                ' '*' is expected to lead.
                If InStr(Mot, "*", CompareMethod.Text) = 0 Then
                    Call SaisieRequest_ChampsSemantiquesGrecs(Mot_brut)
                Else
                    Call SaisieRequest_ChampsSemantiques_DomainesGrecs(Mot_brut)
                End If
            ElseIf InStr(Me.Text, "/ Champs sémantiques hébreux", CompareMethod.Text) <> 0 Then
                If InStr(Mot, "*", CompareMethod.Text) = 0 Then
                    Call SaisieRequest_DomaineHebreu(Mot_brut)
                Else
                    Call SaisieRequest_ChampsSemantiques_DomainesHebreux(Mot_brut)
                End If
            End If
        End If
    End Sub

    Private Sub SaisieRequest_Grec(ByVal txt As String)
        ' ON RECHERCHE DANS LA BASE DE DONNÉES LES LEMMES CORRESPONDANT
        ' A LA SAISIE
        txt = Trim(txt)
        Dim access As String = ""
        fctNavigationGenerale.EmplacementDuFichier(245, access)
        Dim lecture As New System.IO.StreamReader(access)

        Dim ligne As String = ""
        Dim HTML_string As String = ""
        Dim Entry As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim design As String = ""

        Try
            ' Peek returns -1 at the end of the file. A read error ends the scan and is logged
            ' with its stack trace, and the entries found before the error are still shown.
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                ' The file line gets the same 's,' to 'j,' change as the typed text, so a lemma
                ' typed with a final 'j' still matches.
                ligne = Replace(ligne, "s,", "j,")
                If InStr(ligne, txt, CompareMethod.Text) <> 0 Then
                    ' The code is the text after the second comma. Example: the line 'abc,def,12'
                    ' gives 'def,12' and then '12'. Definition_Strong_Simplifiee then fills Strong
                    ' with the display form and BaseNT_java with the gloss shown in italics.
                    ForeignMots = Mid(ligne, InStr(ligne, ",") + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ",") + 1, ForeignMots.Length))
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ForeignMots, Strong, BaseNT_java)
                    HTML_string = "<br><br><a title = 'Strong " + ForeignMots + "' href = '#*Request_" + Strong + "@G" + ForeignMots + "'><b><font size = '5'>" + Strong.ToString + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                    Entry = Entry + vbCrLf + HTML_string
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_Grec : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        lecture.Close()

        Dim Mot As String = ""

        ' ForeignMots stays empty only when the first pass found no line, so this fallback runs
        ' only then. Here the text must appear as a whole ';'-delimited field. For a line such as
        ' 'a;b;c;d@e', the three Mid steps drop everything up to the third ';' and the last step
        ' keeps what comes before '@', giving 'd'. Strong_Depuis_BetaCode_BaseNT then maps 'd' to
        ' a code in ForeignMots.
        If ForeignMots = "" Then
            Call fctNavigationGenerale.EmplacementDuFichier(844, access)
            lecture = New System.IO.StreamReader(access)
            Try
                While (lecture.Peek() <> -1)
                    ligne = lecture.ReadLine()
                    ligne = Replace(ligne, "s,", "j,")
                    ligne = Replace(ligne, "s;", "j;")
                    If InStr(ligne, ";" + txt + ";", CompareMethod.Text) <> 0 Then
                        Mot = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                        Mot = Mid(Mot, InStr(Mot, ";", CompareMethod.Text) + 1, Mot.Length)
                        Mot = Mid(Mot, InStr(Mot, ";", CompareMethod.Text) + 1, Mot.Length)
                        Mot = Mid(Mot, 1, InStr(Mot, "@", CompareMethod.Text) - 1)
                        Dim mot_unigrec As String = ""
                        fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(Mot, ForeignMots, mot_unigrec)
                        Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ForeignMots, Strong, BaseNT_java)
                        HTML_string = "<br><br><a title = 'Strong " + ForeignMots + "' href = '#*Request_" + Strong + "@G" + ForeignMots + "'><b><font size = '5'>" + Strong.ToString + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                        Entry = Entry + vbCrLf + HTML_string
                    End If
                End While
            Catch ex As Exception
                Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_Grec : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
            lecture.Close()
        End If

        ' Entry starts with vbCrLf (2 characters) and '<br>' (4 characters). Starting at character
        ' 7 drops both, so the list does not open with a blank line; the second '<br>' of the
        ' first entry stays.
        If Entry <> "" Then Entry = Mid(Entry, 7, Entry.Length)

        ' Unlike the Hebrew lookups, this method always writes and shows a page, even when Entry
        ' is empty, so a search with no hit clears the previous list.
        Call fctNavigationGenerale.EmplacementDuFichier(3, access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
        ' The page is saved to the location returned for 3 and loaded into ctlWeb. Clicking one of
        ' its '#*' links changes ctlWeb.Url, which timer_Tick reads.
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
        ctlWeb.Navigate(access)
    End Sub

    Private Sub SaisieRequest_Hebreu(ByVal txt As String)
        txt = Trim(txt)
        Dim access As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(82, access)
        Dim lecture As New System.IO.StreamReader(access)
        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim HTML_string As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim design As String = ""

        ' On inverse l'ordre des lettres

        txt = StrReverse(txt)

        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                If InStr(ligne, ";" + txt + ";", CompareMethod.Text) <> 0 Then
                    ' The code is the third ';' field. Example: 'a;b;12;c' gives 'b;12;c', then
                    ' '12;c', then '12'. That field must be followed by another ';'; otherwise Mid
                    ' receives a length of -1 and raises, and the empty Catch ends the scan with
                    ' the entries gathered so far.
                    ForeignMots = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ";", CompareMethod.Text) + 1, ForeignMots.Length))
                    ForeignMots = Mid(ForeignMots, 1, InStr(ForeignMots, ";", CompareMethod.Text) - 1)
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", ForeignMots, Strong, BaseNT_java)
                    HTML_string = "<br><br><a title = 'Strong " + ForeignMots + "' href = '#*Request_" + Strong + "@H" + ForeignMots + "'><b><font face = 'SBL Hebrew' size = '5'>" + Strong.ToString + "<font face = 'Gentium' size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                    If InStr(Entry, HTML_string, CompareMethod.Text) = 0 Then Entry = Entry + vbCrLf + HTML_string
                End If
            End While
        Catch ex As Exception
        End Try
        lecture.Close()

        If Entry <> "" Then
            ' On enlève le premier saut de ligne de string "Entry
            Entry = Mid(Entry, 7, Entry.Length)
            Call fctNavigationGenerale.EmplacementDuFichier(3, access)
            Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
            Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
            ctlWeb.Navigate(access)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Runs the same lookup on the same file as SaisieRequest_Hebreu and is chosen when the
    ''' frmDonnees.cboVersions text holds 'BHS'. Only the link prefix differs. With '#*BHS_',
    ''' timer_Tick expands the code into one ' OR Passage LIKE' clause per form returned by
    ''' frmDonnees.TrouverToutesLesFormes_Depuis_Strong, instead of the path that '#*Request_' links
    ''' take.
    ''' </summary>
    Private Sub SaisieRequest_Hebreu_BHS(ByVal txt As String)
        txt = Trim(txt)
        Dim access As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(82, access)
        Dim lecture As New System.IO.StreamReader(access)
        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim HTML_string As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim design As String = ""

        ' On inverse l'ordre des lettres

        txt = StrReverse(txt)

        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                If InStr(ligne, ";" + txt + ";", CompareMethod.Text) <> 0 Then
                    ForeignMots = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ";", CompareMethod.Text) + 1, ForeignMots.Length))
                    ForeignMots = Mid(ForeignMots, 1, InStr(ForeignMots, ";", CompareMethod.Text) - 1)
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", ForeignMots, Strong, BaseNT_java)
                    HTML_string = "<br><br><a title = 'Strong " + ForeignMots + "' href = '#*BHS_" + Strong + "@H" + ForeignMots + "'><b><font face = 'SBL Hebrew' size = '5'>" + Strong.ToString + "<font face = 'Gentium' size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                    If InStr(Entry, HTML_string, CompareMethod.Text) = 0 Then Entry = Entry + vbCrLf + HTML_string
                End If
            End While
        Catch ex As Exception
        End Try
        lecture.Close()

        If Entry <> "" Then
            Entry = Mid(Entry, 7, Entry.Length)
            Call fctNavigationGenerale.EmplacementDuFichier(3, access)
            Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
            Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
            ctlWeb.Navigate(access)
            Exit Sub
        End If

    End Sub

    Private Sub SaisieRequest_DomaineHebreu(ByVal txt As String)
        txt = Trim(txt)
        Dim access As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(82, access)
        Dim lecture As New System.IO.StreamReader(access)
        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim HTML_string As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim design As String = ""

        ' On inverse l'ordre des lettres

        txt = StrReverse(txt)

        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                If InStr(ligne, ";" + txt + ";", CompareMethod.Text) <> 0 Then
                    ForeignMots = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ";", CompareMethod.Text) + 1, ForeignMots.Length))
                    ForeignMots = Mid(ForeignMots, 1, InStr(ForeignMots, ";", CompareMethod.Text) - 1)
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", ForeignMots, Strong, BaseNT_java)
                    HTML_string = "<br><br><a title = 'Strong " + ForeignMots + "' href = '#*DSH_" + Strong + "DSH_@H" + ForeignMots + "'><b><font face = 'SBL Hebrew' size = '5'>" + Strong.ToString + "<font face = 'Gentium' size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                    If InStr(Entry, HTML_string, CompareMethod.Text) = 0 Then Entry = Entry + vbCrLf + HTML_string
                End If
            End While
        Catch ex As Exception
        End Try
        lecture.Close()

        If Entry <> "" Then
            Entry = Mid(Entry, 7, Entry.Length)
            Call fctNavigationGenerale.EmplacementDuFichier(3, access)
            Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
            Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
            ctlWeb.Navigate(access)
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Handles a click in the result page by reading the link's fragment from ctlWeb.Url. The two
    ''' characters after '#' ('#*') are skipped, then everything up to the first '_'. Example:
    ''' '#*Request_DERIVES_GRECS_x@G12' leaves 'DERIVES_GRECS_x@G12', so markers after the first '_'
    ''' survive for the tests below. The tests run in a fixed order and ignore case; most routing
    ''' branches end with Exit Sub, so the earliest match wins.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        ' C'EST ICI QUE L'ON DOIT TROUVER LE MOT DE MANIÈRE SOIT CERTAINE ET ABSOLUE.
        Try
            ' Until a page has loaded there is no Url and the timer keeps ticking. Once there is
            ' one, the timer is switched off before any parsing, so a URL is handled once per
            ' enabling; nothing in this method turns the timer back on.
            If IsNothing(ctlWeb.Url) Then Exit Sub
            timer.Enabled = False

            Dim url As String = ctlWeb.Url.ToString
            ' Pages are written and navigated by path without a fragment, so only a clicked '#*'
            ' link gets past this test.
            If InStr(url, "#", CompareMethod.Text) = 0 Then Exit Sub

            Dim Mot As String = Mid(url, InStr(url, "#", CompareMethod.Text) + 2, url.Length)
            Mot = Mid(Mot, InStr(Mot, "_", CompareMethod.Text) + 1, Mot.Length)

            ' frmDonnees.txtMot gets its font reset before any branch below writes a query into
            ' it.
            frmDonnees.txtMot.Font = New Font("Gentium", 12)

            Dim Mot_uniHTML As String = ""
            Dim Recherche_Mot_simple As String = ""
            Dim code_lemme As String = ""
            Dim strong As String = ""

            Try
                ' strong is the text after '@' without its first letter: for 'x@G12' it is '12'.
                ' Without '@', InStr gives 0, and strong becomes Mot minus its first character.
                strong = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 1, Mot.Length)
                strong = Mid(strong, 2, strong.Length)
            Catch ex As Exception
            End Try

            ' Si l'origine est dans la morphologie grecque :
            If InStr(Mot, "MGTOUT_", CompareMethod.Text) <> 0 Then
                ' 'MGTOUT_' fragments go to frmChoisirMG: lblMot gets '*' and lblTypeDeMot gets
                ' the rest after the next '_'. This form is closed and disposed before the modal
                ' ShowDialog, so only frmChoisirMG is used after that point.
                Mot = Mid(Mot, InStr(Mot, "_", CompareMethod.Text) + 1, Mot.Length)
                Mot = Mot
                frmChoisirMG.lblMot.Text = "*"
                frmChoisirMG.lblTypeDeMot.Text = Mot
                Me.Close()
                Me.Dispose()
                frmChoisirMG.lblMot.Font = New Font("Gentium", "12")
                frmChoisirMG.ShowDialog()
                Exit Sub
            End If

            ' Covers the plain Greek caption only; the other Greek captions are excluded by their
            ' keywords. The lemma before '@' is analysed, and FormesUniGrecques_APartirDuLemmeBeta
            ' fills Recherche_Mot_simple with the comma list that becomes the query below. The
            ' fragment must hold '@' here, or Mid gets a negative length and the outer Catch logs
            ' the error. The 'Hébreu' test also matches the 'Dérivés hébreux' and 'Champs
            ' sémantiques hébreux' captions, so FormesUniHebreu_APartirDuStrong runs for them
            ' before their own branches.
            If InStr(Me.Text, "Grec", CompareMethod.Text) <> 0 And InStr(Me.Text, "Morphologie", CompareMethod.Text) = 0 And InStr(Me.Text, "Dérivés", CompareMethod.Text) = 0 And InStr(Me.Text, "Synonymes", CompareMethod.Text) = 0 And InStr(Me.Text, "Champs", CompareMethod.Text) = 0 Then
                Dim Mot_beta As String = Mid(Mot, 1, InStr(Mot, "@", CompareMethod.Text) - 1)
                Dim Mot_uni As String = ""
                Dim Ancre_vide As String = ""
                Dim Erreur As String = ""
                Dim Decomposition As String = ""
                Dim Morphologie As String = ""
                Call fctAnalyseMorphologique.AnalyseMotGrec_Strong_New(Mot_beta, Mot_uni, Ancre_vide, strong, Mot_uniHTML, Decomposition, Morphologie, Erreur)
                fctAnalyseMorphologique.FormesUniGrecques_APartirDuLemmeBeta(Mot_uniHTML, Recherche_Mot_simple, code_lemme)
            ElseIf InStr(Me.Text, "Hébreu", CompareMethod.Text) <> 0 Then
                fctAnalyseMorphologique.FormesUniHebreu_APartirDuStrong(strong, Recherche_Mot_simple, code_lemme)
            End If

            Dim Requete_finale As String = ""
            Dim Strong_Grec_MT As String = ""
            Dim Traduc_bws As String = ""

            ' On choisit UNE forme morphologique dans tous les cas, à part si le choix est dans les résultats généraux.
            If InStr(ctlWeb.Url.ToString, "SUGGEST", CompareMethod.Text) <> 0 Then
                ' il faut afficher les suggestions d'autres mots
                Strong_Grec_MT = Mid(ctlWeb.Url.ToString, InStr(ctlWeb.Url.ToString, "SUGGEST_", CompareMethod.Text) + 1)
                ' Taking Mid from the 'SUGGEST_' position plus one leaves 'UGGEST_abc', and
                ' cutting after the next '_' gives 'abc', the text
                ' SaisieRequest_MorphologieGrecque put into its link. request_resultat is empty,
                ' so SaisieRequest_Suggestions takes the corpus from frmDonnees.cboVersions.
                Strong_Grec_MT = Mid(Strong_Grec_MT, InStr(Strong_Grec_MT, "_", CompareMethod.Text) + 1)
                Dim Mot_a_suggerer As String = Trim(Strong_Grec_MT)
                Dim request_resultat As String = ""
                Recherche_Mot_simple = ""
                ' The form stays open with the suggestion page in ctlWeb. Its links use the
                ' '#*MORPHOLOGIE_' form that the next branch handles.
                Call SaisieRequest_Suggestions(Mot_a_suggerer, request_resultat, Recherche_Mot_simple)
                Exit Sub

            ElseIf InStr(ctlWeb.Url.ToString, "MORPHOLOGIE", CompareMethod.Text) <> 0 Then
                ' Traduction de la forme CODE MORPHOLOGIQUE + FORME UNI..., ...
                Mot = ctlWeb.Url.ToString
                ' 'MORPHOLOGIE' links carry the beta lemma. From '#*MORPHOLOGIE_abc@G12', the
                ' steps keep what follows '*', then what follows '_', then what precedes '@',
                ' giving 'abc'. AnalyseGrec_LemmeBeta_AnalyseMorphologique returns the
                ' morphological code and its reading. The first character of the code labels
                ' frmChoisirMG, the reading becomes lblMot's tooltip, and the dialog opens modally
                ' while this form stays open.
                Mot = Mid(Mot, InStr(Mot, "*", CompareMethod.Text) + 1, Mot.Length)
                Mot = Mid(Mot, InStr(Mot, "_", CompareMethod.Text) + 1, Mot.Length)
                Mot = Mid(Mot, 1, InStr(Mot, "@", CompareMethod.Text) - 1)
                Call AnalyseGrec_LemmeBeta_AnalyseMorphologique(Mot, Traduc_bws, Recherche_Mot_simple)

                frmChoisirMG.lblMot.Font = New Font("SPIonic", "14")
                frmChoisirMG.lblTypeDeMot.Text = Mid(Traduc_bws, 1, 1)
                Dim majuscule As String = Mid(Traduc_bws, 1, 2)
                If InStr(frmDonnees.cboVersions.Text, "(JOS)", CompareMethod.Text) <> 0 Or InStr(frmDonnees.cboVersions.Text, "(PHI)", CompareMethod.Text) <> 0 Or InStr(frmDonnees.cboVersions.Text, "(APF)", CompareMethod.Text) <> 0 Or InStr(frmDonnees.cboVersions.Text, "(OTP)", CompareMethod.Text) <> 0 Then
                    frmChoisirMG.lblTypeDeMot.Text = Mid(Traduc_bws, 1, 1)
                End If
                Dim infobulle As New ToolTip
                infobulle.SetToolTip(frmChoisirMG.lblMot, Recherche_Mot_simple)
                frmChoisirMG.lblMot.Text = Mot

                frmChoisirMG.ShowDialog()
                Exit Sub
            End If

            Dim rep As String = ""
            Call frmDonnees.QuelOperateur(rep)

            Dim sql As String = ""
            ' From here on, branches append clauses straight to frmDonnees.rtfRequete rather than
            ' writing to txtMot. The '@' position plus two skips '@G' or '@H'. Example:
            ' 'DERIVES_GRECS_x@G12' gives '12' and the clause " OR Passage LIKE '%G12>%'". The
            ' 'TOUT_' exclusion leaves fragments holding 'TOUT_' to the later code.
            If InStr(Mot, "DERIVES_GRECS", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Mot = Mot
                sql = " OR Passage LIKE '%G" + Mot + ">%'"
                frmDonnees.rtfRequete.Text += sql
                MessageBox.Show("Mot ajouté", "Dérivés grecs", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Hebrew counterpart with an 'H' prefix. Afficher_DerivesHebreux writes these links
            ' with the code on both sides of '@H', and only the part after '@H' is used here.
            If InStr(Mot, "DERIVES_HEBREUX", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Mot = Mot
                sql = " OR Passage LIKE '%H" + Mot + ">%'"
                frmDonnees.rtfRequete.Text += sql
                MessageBox.Show("Mot ajouté", "Dérivés hébreux", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Tested on the whole URL, not on Mot. frmDonnees.TrouverToutesLesFormes_Depuis_Strong
            ' expands the code after '@H' into a space-separated list of forms, and each form gets
            ' its own clause without the trailing '>' used for codes. Example: forms 'a b' add "
            ' OR Passage LIKE '%a%' OR Passage LIKE '%b%'". The form is then disposed and closed.
            If InStr(ctlWeb.Url.ToString, "BHS", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Mot = Mot
                Call frmDonnees.TrouverToutesLesFormes_Depuis_Strong("hébreu", Mot, Requete_finale)
                Dim formes_cut As String() = Requete_finale.Split(" ")
                Dim forme_suivante As String = ""
                For idx_forme = LBound(formes_cut) To UBound(formes_cut)
                    forme_suivante = formes_cut(idx_forme)
                    sql = " OR Passage LIKE '%" + forme_suivante + "%'"
                    frmDonnees.rtfRequete.Text += sql
                Next
                Me.Dispose() : Me.Close()
                Exit Sub
            End If

            ' A domain link '#*LN_LN_12.1-12.50' arrives as 'LN_12.1-12.50'. It holds no '@', so
            ' it opens the word list for that range. The word links in that list,
            ' '#*LN_LN_@G<code>', hold '@' and fall through to the LN_ test with '@' below.
            If InStr(Mot, "LN_", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 And InStr(Mot, "@", CompareMethod.Text) = 0 Then
                RequestBuilder_AjouterLN_DepuisDomaine(Mot)
                Exit Sub
            End If

            ' Hebrew counterpart: 'LH_' range links without '@' open
            ' RequestBuilder_AjouterLNHebreu_DepuisDomaine. Its word links, '#*LH_LH_@H<code>',
            ' are handled by the 'LH_' test at the end of this chain.
            If InStr(Mot, "LH_", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 And InStr(Mot, "@", CompareMethod.Text) = 0 Then
                RequestBuilder_AjouterLNHebreu_DepuisDomaine(Mot)
                Exit Sub
            End If

            ' Example: 'LN_@G12' gives '12' and the clause " OR Passage LIKE '%G12>%'".
            If InStr(Mot, "LN_", CompareMethod.Text) <> 0 And InStr(Mot, "@", CompareMethod.Text) <> 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Mot = Mot
                sql = " OR Passage LIKE '%G" + Mot + ">%'"
                frmDonnees.rtfRequete.Text += sql
                MessageBox.Show("Mot ajouté", "Champs sémantiques grecs", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' ON DOIT METTRE LE SYNONYME DANS LE LAHOUT
            If InStr(Mot, "SYNONYMES_GRECS", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                ' Synonym links carry the chosen code after '@G', just as derived-word links do.
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Mot = Mot
                sql = " OR Passage LIKE '%G" + Mot + ">%'"
                frmDonnees.rtfRequete.Text += sql
                MessageBox.Show("Mot ajouté", "Synonymes grecs", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' 'DVH_' comes from SaisieRequest_DerivesHebreux links. The code after '@H' opens the
            ' derived-word list of Afficher_DerivesHebreux instead of adding a clause, so a Hebrew
            ' derived word takes two clicks.
            If InStr(Mot, "DVH_", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Call Afficher_DerivesHebreux(Mot)
                Exit Sub
            End If

            ' 'DSH_' comes from SaisieRequest_DomaineHebreu links. The code opens the
            ' semantic-field list built by SaisieRequest_ChampsSemantiquesHebreux.
            If InStr(Mot, "DSH_", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Call SaisieRequest_ChampsSemantiquesHebreux(Mot)
                Exit Sub
            End If

            If InStr(Mot, "CHAMPS_SEMANTIQUES_GRECS", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Mot = Mot
                sql = " OR Passage LIKE '%G" + Mot + ">%'"
                frmDonnees.rtfRequete.Text += sql
                MessageBox.Show("Mot ajouté", "Champs sémantiques grecs", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Links from SaisieRequest_ChampsSemantiquesHebreux. Example:
            ' 'CHAMPS_SEMANTIQUES_HEBREUX_@H12' gives " OR Passage LIKE '%H12>%'".
            If InStr(Mot, "CHAMPS_SEMANTIQUES_HEBREUX", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Mot = Mot
                sql = " OR Passage LIKE '%H" + Mot + ">%'"
                frmDonnees.rtfRequete.Text += sql
                MessageBox.Show("Mot ajouté", "Champs sémantiques hébreux", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Reached by the word links of RequestBuilder_AjouterLNHebreu_DepuisDomaine; they hold
            ' '@', so they skip the LH_ range test above.
            If InStr(Mot, "LH_", CompareMethod.Text) <> 0 And InStr(Mot, "TOUT_", CompareMethod.Text) = 0 Then
                Mot = Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 2, Mot.Length)
                Mot = Mot
                sql = " OR Passage LIKE '%H" + Mot + ">%'"
                frmDonnees.rtfRequete.Text += sql
                MessageBox.Show("Mot ajouté", "Champs sémantiques hébreux", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If


            ' '#*TOUT' arrives as 'TOUT' because it has no '_'. Each lstStrong item is wrapped in
            ' angle brackets and comma-joined: items 'G12' and 'G34' give ',<G12>,<G34>'. For the
            ' Français caption a single link adds the 'G12' or 'H12' that follows '@' instead.
            If Mot = "TOUT" Then
                For index As Integer = 0 To lstStrong.Items.Count - 1
                    Recherche_Mot_simple = Recherche_Mot_simple + ",<" + lstStrong.Items(index).ToString + ">"
                Next
            ElseIf InStr(Me.Text, "Français", CompareMethod.Text) <> 0 Then
                Recherche_Mot_simple = Recherche_Mot_simple + Mid(Mot, InStr(Mot, "@", CompareMethod.Text) + 1, Mot.Length)
            End If

            ' On doit transformer la rech_mot_simple liste de mot-clé en autant de commande sql de type OR passage like...


            ' On élimine le premier caractère qui est une virgule suite à la dernière séparation
            If Strings.Left(Recherche_Mot_simple, 1) = "," Then Recherche_Mot_simple = Mid(Recherche_Mot_simple, 2, Recherche_Mot_simple.Length)


            ' Each comma item becomes " OR Passage LIKE '%item>%'", and the first non-empty one
            ' drops its leading ' OR' (Mid from 4); empty items add nothing. Example for the
            ' Français pick 'G12': Requete_finale becomes " Passage LIKE '%G12>%'". The '@' prefix
            ' and Trim then give "@ Passage LIKE '%G12>%'", which is put into frmDonnees.txtMot
            ' before frmDonnees.btnAdd_Click is called.
            Dim request_cut As String() = Recherche_Mot_simple.Split(",")
            Dim request_suivant = ""
            For idx_request = LBound(request_cut) To UBound(request_cut)
                request_suivant = request_cut(idx_request)
                If request_suivant <> "" Then request_suivant = " OR Passage LIKE '%" + request_suivant + ">%'"

                If Requete_finale = "" Then
                    request_suivant = Mid(request_suivant, 4, request_suivant.Length)
                End If
                If request_suivant <> "" Then Requete_finale = Requete_finale + " " + Trim(request_suivant)

            Next

            Requete_finale = Replace(Requete_finale, " AND Passage", " AND (Passage")
            Requete_finale = "@" + Requete_finale
            ' An empty list leaves only '@', and an empty pattern shows up as '%%'. In both cases
            ' nothing is sent and the form stays open for another pick. Otherwise lstStrong is
            ' cleared and the form closes, which raises FormClosed and brings frmDonnees forward
            ' when its rtfRequete has text.
            If (InStr(Requete_finale, "'%%'", CompareMethod.Text) <> 0 Or Requete_finale = "@") Then
            Else

                ' Ici, on doit rajouter la barre de recherche (ou traduire le lexème ici). 
                frmDonnees.txtMot.Text = Trim(Requete_finale)
                Call frmDonnees.btnAdd_Click(Nothing, Nothing)

                lstStrong.Items.Clear()
                Me.Close()
                Me.Dispose()
            End If

        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.timer_Tick : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Sets txtMot's font from the caption, testing Hébreu before Grec as the dispatcher does. It
    ''' also gives txtMot a Suggest autocomplete list, read line by line from fichier when that file
    ''' exists.
    ''' </summary>
    Private Sub frmSaisieRequest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim pcSW As System.IO.StreamReader = Nothing
        Dim pcACSC As New AutoCompleteStringCollection

        Dim fichier As String = ""
        Me.Show() : Me.Focus() : txtMot.Focus()
        If InStr(Me.Text, "Hébreu", CompareMethod.Text) <> 0 Then
            txtMot.Font = New Font("OLBHEB", 14)
        ElseIf InStr(Me.Text, "Grec", CompareMethod.Text) <> 0 Then
            txtMot.Font = New Font("SPIonic", 14)
        Else
            txtMot.Font = New Font("Gentium", 14)
        End If

        lstStrong.Items.Clear()

        If System.IO.File.Exists(fichier) Then

            pcSW = System.IO.File.OpenText(fichier)


            While Not pcSW.EndOfStream
                pcACSC.Add(pcSW.ReadLine())
            End While

    End If

        Clipboard.Clear()

        ' pcSW is still Nothing when no file was opened. The empty Catch absorbs the failed Close
        ' so that the autocomplete setup below still runs.
        Try
            pcSW.Close()
        Catch ex As Exception
        End Try

        ' Suggest mode shows matches from the custom source in a drop-down without completing the
        ' text inline.
        txtMot.AutoCompleteCustomSource = pcACSC
        txtMot.AutoCompleteMode = AutoCompleteMode.Suggest
        txtMot.AutoCompleteSource = AutoCompleteSource.CustomSource

        txtMot.Focus()

    End Sub

#Region "Français"
    Private Sub SaisieRequest_Francais(ByVal txt As String)
        ' On retrace le mot.
        txt = Trim(txt)
        Dim access As String = ""
        fctNavigationGenerale.EmplacementDuFichier(135, access)
        Dim lecture As New System.IO.StreamReader(access)

        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim Output As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim strong_wo As String = ""
        Dim strong_language As String = ""
        Dim strong_type As String = ""

        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                ' TRAITEMENT
                If InStr(ligne, txt, CompareMethod.Text) <> 0 Or InStr(ligne.ToLower, txt.ToLower, CompareMethod.Text) <> 0 Then
                    ForeignMots = Mid(ligne, 1, InStr(ligne, "|", CompareMethod.Text) - 1)
                    strong_wo = Mid(ForeignMots, 1, 1)
                    If strong_wo = "G" Then
                        strong_language = "grec"
                    Else
                        strong_language = "hébreu"
                    End If
                    If strong_language = "grec" Then
                        strong_type = "Gentium"
                    Else
                        strong_type = "SBL Hebrew"
                    End If

                    ForeignMots = Mid(ForeignMots, 2, ForeignMots.Length)
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee(strong_language, ForeignMots, Strong, BaseNT_java)
                    ' The link's language letter is rebuilt from strong_language, so any prefix
                    ' other than 'G' is written back as 'H'.
                    Entry = "<br><br><a title = 'Strong " + Mid(strong_language, 1, 1).ToUpper + ForeignMots + "' href = '#*Request_" + Strong + "@" + Mid(strong_language, 1, 1).ToUpper + ForeignMots + "'><b><font face = '" + strong_type + "' size = '5'>" + Strong.ToString + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                    ' On ajoute le strong dans entry
                    Output = Output + vbCrLf + Entry
                    lstStrong.Items.Add(Mid(strong_language, 1, 1).ToUpper + ForeignMots)
                End If
            End While
        Catch ex As Exception
        End Try
        lecture.Close()

        Dim rep As String = ""

        If Output <> "" Then
            ' On enlève le premier <br>
            Output = Mid(Output, 7, Output.Length)
        End If

        ' COCHER TOUT
        If Entry <> "" Then
            ' Entry holds only the last match, so a non-empty Entry means at least one line
            ' matched. In that case the '#*TOUT' link is added, which sends every collected
            ' lstStrong item at once.
            Output = Output + "<br><br><font face = 'Gentium' face = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            Output = Output + "<font face = 'Gentium' face = '3'>" + "Pas de résultat."
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Output = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Output + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Output, access)
        ctlWeb.Navigate(access)

    End Sub
#End Region

    Private Sub SaisieRequest_MorphologieGrecque(ByVal txt As String)
        ' On retrace le mot.
        txt = Trim(txt)
        Dim access As String = ""

        fctNavigationGenerale.EmplacementDuFichier(245, access)
        Dim lecture As New System.IO.StreamReader(access)

        Dim ligne As String = ""
        Dim Output As String = ""
        Dim Entry As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim traducUni_uniRTF As String = ""
        Dim traducUni_uniHTML As String = ""
        Dim traduc_uniHTML_Beta As String = ""

        ' CODE MORPHOLOGIQUE TRADUIT
        Dim strb_Morph As String = ""
        fctNavigationGenerale.EmplacementDuFichier(628, strb_Morph)

        ' A lone '*' shows the file returned for 628 directly and closes the reader opened above.
        If txt = "*" Then
            Me.ctlWeb.Navigate(strb_Morph)
            lecture.Close()
            Exit Sub
        End If
        Dim Strong_Grec_MT As String = ""
        Dim Recherche_Mot_simple As String = ""
        Dim Traduc_bws As String = ""

        Dim Mot_depart As String = txt
        Dim code_lemme As String = ""


        ' On choisit UNE forme morphologique dans tous les cas, à part si le choix est dans les résultats généraux.

        Dim Ancre As String = ""
        Dim Decomposition As String = ""
        Dim Uni_translit As String = ""
        Dim CodeMorphologique As String = ""

        ' Up to this point ForeignMots is empty, so links built on the two early paths end in '@G'
        ' with no code after it. The MORPHOLOGIE branch of timer_Tick does not read that part.
        Call fctAnalyseMorphologique.AnalyseMotGrec_Strong_New(txt, code_lemme, Ancre, Decomposition, traducUni_uniHTML, CodeMorphologique, BaseNT_java, Uni_translit)
        If traducUni_uniHTML <> "" Then
            ' BetaVersUnicodeGrec2 turns the beta form into the Greek text shown in the link,
            ' while the beta form itself goes into the href.
            Call fctNavigationGenerale.BetaVersUnicodeGrec2(traducUni_uniHTML, traducUni_uniRTF)
            If BaseNT_java <> "" Then
                Output = "<a title = '" + Uni_translit + "' href = '#*MORPHOLOGIE_" + traducUni_uniHTML + "@G" + ForeignMots + "'><b><font size = '5'>" + Trim(traducUni_uniRTF) + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
            Else
                Output = "<a title = '" + Uni_translit + "' href = '#*MORPHOLOGIE_" + traducUni_uniHTML + "@G" + ForeignMots + "'><b><font size = '5'>" + Trim(traducUni_uniRTF) + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
            End If
            ' The GoTo skips the file scans and the trim of leading breaks, because a single link
            ' built here has no leading vbCrLf or '<br>'.
            GoTo lecture_finale
        Else

            ' LE MOT N'EST PAS CONNU DANS LA BDD / "Grec_Strong.txt"
            ' On a un mot complet ou approcher. On va le chercher dans le corpus actuellement sélectionné.
            If traducUni_uniHTML = "" Then

                ' Only these six exact labels set a corpus tag. Any other label leaves
                ' traducUni_uniHTML empty, and control falls through to the file scans.
                Dim strb_version As String = frmDonnees.cboVersions.Text
                If strb_version = "Flavius Josèphe (JOS)" Then
                    Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@JOS", txt, traducUni_uniHTML, BaseNT_java)
                ElseIf strb_version = "Philon d'Alexandrie (PHI)" Then
                    Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@PHI", txt, traducUni_uniHTML, BaseNT_java)
                ElseIf strb_version = "Pères apostoliques grecs (APF)" Then
                    Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@APF", txt, traducUni_uniHTML, BaseNT_java)
                ElseIf strb_version = "Pseudépigraphes grecs de l'AT (OTP)" Then
                    Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@OTP", txt, traducUni_uniHTML, BaseNT_java)
                ElseIf strb_version = "Nestle-Aland, 27e ed. (NA27)" Then
                    Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@NA27", txt, traducUni_uniHTML, BaseNT_java)
                ElseIf strb_version = "Septante (LXX)" Then
                    Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@LXX", txt, traducUni_uniHTML, BaseNT_java)
                End If
            End If

            ' On a un mot distinct complet (pas de * ou #).
            If traducUni_uniHTML <> "" Then
                Call fctNavigationGenerale.BetaVersUnicodeGrec2(traducUni_uniHTML, Strong)
                ' A gloss of '-' is treated like no gloss, so only the Greek form is shown.
                If BaseNT_java <> "" And BaseNT_java <> "-" Then
                    Output = "<a href = '#*MORPHOLOGIE_" + traducUni_uniHTML + "@G" + ForeignMots + "'><b><font size = '5'>" + Trim(Strong) + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                Else
                    Output = "<a href = '#*MORPHOLOGIE_" + traducUni_uniHTML + "@G" + ForeignMots + "'><b><font size = '5'>" + Trim(Strong) + "<font size = '3'></b>"
                End If
                GoTo lecture_finale
            End If
        End If

        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                ligne = Replace(ligne, "s,", "j,")
                ' The line must start with the text followed by a comma, so 'ab' matches 'ab,...'
                ' but not 'abc,...'; with Option Compare Text the test ignores case. The
                ' AnalyseMotGrec_Strong_New call below takes the display form and fills
                ' traduc_uniHTML_Beta, which becomes the beta part of the link. The variables
                ' passed to it are reset first, so nothing from the previous hit carries over.
                If Strings.Left(ligne, txt.Length + 1) = txt + "," Then
                    ForeignMots = Mid(ligne, InStr(ligne, ",", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ",", CompareMethod.Text) + 1, ForeignMots.Length))
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ForeignMots, Strong, BaseNT_java)
                    Uni_translit = ""
                    code_lemme = ""
                    Ancre = ""
                    CodeMorphologique = ""
                    Decomposition = ""
                    Call fctAnalyseMorphologique.AnalyseMotGrec_Strong_New(Strong, Uni_translit, code_lemme, ForeignMots, traduc_uniHTML_Beta, CodeMorphologique, Ancre, Decomposition)
                    Entry = "<br><br><a title = 'Strong " + ForeignMots + "' href = '#*MORPHOLOGIE_" + traduc_uniHTML_Beta + "@G" + ForeignMots + "'><b><font size = '5'>" + Strong.ToString + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                    ' On ajoute l'entrée au résultat
                    Output = Output + vbCrLf + Entry
                End If
            End While
        Catch ex As Exception
        End Try
        lecture.Close()

        ' The corpus file is picked by the exact frmDonnees.cboVersions label; a label outside
        ' these six leaves strb_language empty. A line matches when the text is a whole ';' field
        ' or the field just before '@'. The beta lemma is the fourth field cut at '@', as in the
        ' fallback of SaisieRequest_Grec. A code of '-' has no dictionary entry, so
        ' Definition_Strong_LXX supplies the gloss from the beta form instead.
        If ForeignMots = "" Then
            Dim strb_language As String = ""
            Dim strb_version As String = frmDonnees.cboVersions.Text
            If strb_version = "Flavius Josèphe (JOS)" Then
                strb_language = "847"
            ElseIf strb_version = "Philon d'Alexandrie (PHI)" Then
                strb_language = "846"
            ElseIf strb_version = "Pères apostoliques grecs (APF)" Then
                strb_language = "843"
            ElseIf strb_version = "Pseudépigraphes grecs de l'AT (OTP)" Then
                strb_language = "845"
            ElseIf strb_version = "Nestle-Aland, 27e ed. (NA27)" Then
                strb_language = "850"
            ElseIf strb_version = "Septante (LXX)" Then
                strb_language = "849"
            End If
            Call fctNavigationGenerale.EmplacementDuFichier(strb_language, access)
            lecture = New System.IO.StreamReader(access)
            Try
                While (lecture.Peek() <> -1)
                    ligne = lecture.ReadLine()
                    ligne = Replace(ligne, "s,", "j,")
                    ligne = Replace(ligne, "s;", "j;")
                    If ligne.ToLower.Contains(";" + txt.ToLower + ";") Or ligne.ToLower.Contains(";" + txt.ToLower + "@") Then
                        ' ON A BON - MAINTENANT IL FAUT TROUVER LE MOT STRONG ET LE CODE MORPHO
                        traducUni_uniHTML = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                        traducUni_uniHTML = Mid(traducUni_uniHTML, InStr(traducUni_uniHTML, ";", CompareMethod.Text) + 1, traducUni_uniHTML.Length)
                        traducUni_uniHTML = Mid(traducUni_uniHTML, InStr(traducUni_uniHTML, ";", CompareMethod.Text) + 1, traducUni_uniHTML.Length)
                        traducUni_uniHTML = Mid(traducUni_uniHTML, 1, InStr(traducUni_uniHTML, "@", CompareMethod.Text) - 1)
                        Dim mot_unigrec As String = ""
                        fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(traducUni_uniHTML, ForeignMots, mot_unigrec)
                        If ForeignMots <> "-" Then
                            Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ForeignMots, Strong, BaseNT_java)
                        Else
                            ' C'est un mot inconnu même par les dictionnaires : NA27, LXX, etc...
                            Call fctNavigationGenerale.Definition_Strong_LXX(traducUni_uniHTML, BaseNT_java)
                        End If
                        ' Strong is overwritten with the Greek rendering of the beta lemma,
                        ' replacing the display form Definition_Strong_Simplifiee put there.
                        fctNavigationGenerale.BetaVersUnicodeGrec2(traducUni_uniHTML, Strong)
                        Entry = "<br><br><a title = 'Strong " + ForeignMots + "' href = '#*MORPHOLOGIE_" + traducUni_uniHTML + "@G" + ForeignMots + "'><b><font size = '5'>" + Strong.ToString + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                        ' On ajoute l'entrée au résultat
                        Output = Output + vbCrLf + Entry
                    End If
                End While
            Catch ex As Exception
            End Try
        End If
        lecture.Close()

        ' Mid(Output, 7) removes the leading vbCrLf and '<br>'. With no match at all, the page
        ' offers a '#*SUGGEST_' link carrying Mot_depart, the trimmed text as typed, which
        ' timer_Tick passes to SaisieRequest_Suggestions.
        If Output <> "" Then
            Output = Mid(Output, 7, Output.Length)
        Else
            Output = "Pas de résultat : ce mot ne figure pas dans le corpus actuellement sélectionné : <b>" + frmDonnees.cboVersions.Text + "</b>. Voulez-vous des <a title = 'Cliquez ici' href='#*SUGGEST_" + Mot_depart + "'><b>suggestions</b> ?"
        End If

lecture_finale:
        ' Both the early GoTo paths and the normal path arrive here. Closing a StreamReader that
        ' is already closed has no effect, so the repeated Close calls do not throw.
        lecture.Close()

        Call fctNavigationGenerale.EmplacementDuFichier(3, access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Output = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Output + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Output, access)
        Me.ctlWeb.Navigate(access)
    End Sub


    ''' <summary>
    ''' Finds the first line of the file returned for 844 where mot is a whole ';' field or the
    ''' field before '@'. It takes everything after the first '@' and removes every ';' to get code.
    ''' Example: 'x;abc;y@ABCj;' with mot 'abc' gives 'ABCj', and the trailing 'j' is turned back
    ''' into 's', giving 'ABCs'. LireCodeMorph_BW then reads that code into analyse. With no
    ''' matching line, code keeps whatever value the caller passed in.
    ''' </summary>
    Public Sub AnalyseGrec_LemmeBeta_AnalyseMorphologique(ByVal mot As String, ByRef code As String, ByRef analyse As String)
        ' ON CHERCHE LE MOT BETA ET ON LIT LE CODE MORPHOLOGIQUE BW
        Dim recherche As String = ""
        Dim entry As String = ""
        Dim Access As String = ""

        fctNavigationGenerale.EmplacementDuFichier(844, Access)
        Dim lecture As New System.IO.StreamReader(Access)

        Try
            While (lecture.Peek() <> -1)
                entry = lecture.ReadLine()
                If InStr(entry, ";" + mot + ";", CompareMethod.Text) <> 0 Or
                InStr(entry, ";" + mot + "@", CompareMethod.Text) <> 0 Then
                    entry = Mid(entry, InStr(entry, "@", CompareMethod.Text) + 1, entry.Length)
                    code = Replace(entry, ";", "")
                    Exit While
                End If
            End While
        Catch ex As Exception
        End Try

        lecture.Close()

        If Strings.Right(code, 1) = "j" Then code = Mid(code, 1, code.Length - 1) + "s"

        analyse = code
        fctNavigationGenerale.LireCodeMorph_BW(analyse, analyse)
        analyse = Trim(analyse)

    End Sub
    ' PAGES NON SPÉCIALISÉES 
#Region "LSJ - Chap 1 @ 23"
    '''''''''''''''''''''''''''''''''''''''''
    ' DÉRIVÉS GREC
    Private Sub SaisieRequest_DerivesGrecs(ByVal txt As String)
        ' Finds the lemma whose line in the file returned for 245 starts with the typed text and a
        ' comma. It then adds that lemma's derived words from TrouverDerives_Strong
        ' (space-separated codes) and from RacinesGrecques_BP (a '|'-separated list). Each word
        ' becomes a ', <a ...>' link to '#*Request_DERIVES_GRECS_<display>@G<code>', and its code
        ' goes into lstStrong for '#*TOUT'.
        txt = Trim(txt)
        Dim Access As String = ""
        fctNavigationGenerale.EmplacementDuFichier(245, Access)
        Dim lecture As New System.IO.StreamReader(Access)

        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim entry_derivesGrec As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim BaseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim design As String = ""
        Dim Strong As String = ""
        Dim strong_derivesGrecs As String = ""
        Dim Traduction_BWS As String = ""
        Dim ListeMots As String = ""
        Dim appel_traduct As String() = Nothing

        ' lstStrong is cleared here as well as on each keystroke, so '#*TOUT' offers only the
        ' codes of this list.
        lstStrong.Items.Clear()
        Dim txt_lemme As String = txt
        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                ligne = Replace(ligne, "s,", "j,")
                If Strings.Left(ligne, txt_lemme.Length + 1) = txt_lemme + "," Then
                    ForeignMots = Mid(ligne, InStr(ligne, ",", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ",", CompareMethod.Text) + 1, ForeignMots.Length))
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ForeignMots, Strong, BaseNT_java)
                    BaseNT_java = Trim(BaseNT_java)
                    ' Glosses go into single-quoted title attributes, so apostrophes are turned
                    ' into backquotes first.
                    BaseNT_java = Replace(BaseNT_java, "'", "`")
                    entry_derivesGrec = ", <a title = '" + BaseNT_java + "' title = 'Strong " + ForeignMots + "' href = '#*Request_DERIVES_GRECS_" + Strong + "@G" + ForeignMots + "'><b><font size = '5'>" + Strong
                    Entry = Entry + vbCrLf + entry_derivesGrec
                    If ForeignMots <> "" Then
                        lstStrong.Items.Add("G" + ForeignMots)
                    End If
                    ' DÉRIVÉS GREC
                    Call fctAnalyseMorphologique.TrouverDerives_Strong("grec", Strong, ForeignMots, strong_derivesGrecs, Traduction_BWS)
                    ' Of the arguments given to RacinesGrecques_BP, only ForeignMots and the
                    ' ListeMots output are used here.
                    Call fctAnalyseMorphologique.RacinesGrecques_BP(True, "", ForeignMots, "", "", ListeMots, Nothing, 0)
                    appel_traduct = strong_derivesGrecs.Split(" ")
                    ' Inside these loops ForeignMots is passed as the display output of
                    ' Definition_Strong_Simplifiee. After the first derived word it therefore
                    ' holds that word's display form rather than the lemma's code, and the 'txt <>
                    ' ForeignMots' test compares against that form. When the test fails,
                    ' entry_derivesGrec keeps the previous entry, and the InStr check stops it
                    ' from being added twice.
                    For Each traduct_suivant In appel_traduct
                        txt = traduct_suivant
                        If txt <> ForeignMots Then
                            BaseNT_java = ""
                            Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", txt, ForeignMots, BaseNT_java)
                            BaseNT_java = Trim(BaseNT_java)
                            BaseNT_java = Replace(BaseNT_java, "'", "`")
                            entry_derivesGrec = ", <a title = '" + BaseNT_java + "' title = 'Strong " + txt + "' href = '#*Request_DERIVES_GRECS_" + ForeignMots + "@G" + txt + "'><b><font size = '5'>" + ForeignMots
                        End If
                        If InStr(Entry, entry_derivesGrec, CompareMethod.Text) = 0 Then Entry = Entry + vbCrLf + entry_derivesGrec
                        ' Every non-empty item is added, even one equal to the lemma, so the same
                        ' code can appear more than once in the '#*TOUT' list.
                        If txt <> "" Then lstStrong.Items.Add("G" + txt)
                    Next

                    ' On split cette liste strong pour récupérer chaque mot-Strong que l'on entre dans la liste
                    appel_traduct = Nothing
                    appel_traduct = ListeMots.Split("|")
                    ' Items containing 'XX' get no link of their own, but they still reach
                    ' lstStrong when non-empty.
                    For Each traduct_suivant In appel_traduct
                        txt = traduct_suivant
                        ' ON ENLÈVE LES DOUBLONS
                        If txt <> ForeignMots And InStr(txt, "XX", CompareMethod.Text) = 0 Then
                            BaseNT_java = ""
                            Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", txt, ForeignMots, BaseNT_java)
                            BaseNT_java = Trim(BaseNT_java)
                            BaseNT_java = Replace(BaseNT_java, "'", "`")
                            entry_derivesGrec = ", <a title = '" + BaseNT_java + "' title = 'Strong " + txt + "' href = '#*Request_DERIVES_GRECS_" + ForeignMots + "@G" + txt + "'><b><font size = '5'>" + ForeignMots
                        End If
                        If InStr(Entry, entry_derivesGrec, CompareMethod.Text) = 0 Then Entry = Entry + vbCrLf + entry_derivesGrec
                        If txt <> "" Then lstStrong.Items.Add("G" + txt)
                    Next
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_DerivesGrecs : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        lecture.Close()

        ' entry_derivesGrec is non-empty once a lemma line has matched, so it decides between the
        ' '#*TOUT' link and 'Pas de résultat.'.
        If entry_derivesGrec <> "" Then
            Entry = Entry + "<br><br></font><font face = 'Gentium' size = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            Entry = Entry + "<br><br><font face = 'Gentium' face = '2'>" + "Pas de résultat."
        End If

        ' Every entry starts with vbCrLf and ', '. Removing the line breaks and the first
        ' character leaves the list starting at ' <a'. The 'résultat' test skips this step for the
        ' no-result text, and would also skip it if a gloss contained that word.
        If Entry <> "" And InStr(Entry, "résultat", CompareMethod.Text) = 0 Then
            Entry = Replace(Entry, vbCrLf, "")
            Entry = Trim(Entry)
            Entry = Mid(Entry, 2, Entry.Length)
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, Access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, Access)
        Me.ctlWeb.Navigate(Access)

    End Sub

    Private Sub Afficher_DerivesHebreux(ByVal txt As String)
        ' ON CHERCHE TOUS LES DÉRIVÉS HÉBREUX DANS LA BASE DE DONNÉES PUIS ON
        ' PARCOURT LA RECHERCHE DE CHAQUE STRONG
        txt = Trim(txt)
        Dim access As String = ""
        fctNavigationGenerale.EmplacementDuFichier(245, access)
        Dim lecture As New System.IO.StreamReader(access)
        lecture.Close()

        Dim ligne As String = ""
        Dim HTML_string As String = ""
        Dim Entry As String = ""

        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim strong_hebreu As String = ""

        Dim traduct As String() ' ON TROUVE TOUS LES MOTS STRONG DES DÉRIVÉS

        Dim design As String = ""
        Dim traduc_unitranslitteration As String = ""
        Dim Traduction_BWS As String = ""
        Dim La_liste_traduct As String()
        Dim liste_strongDansRacine As String = ""
        Dim appel_traduct As String = ""
        Dim ForeignMots_suivant As String = ""

        lstStrong.Items.Clear()

        Dim strong_hebreux_request As String = txt

        ForeignMots_suivant = strong_hebreux_request
        Dim language As String = "hébreu"
        Dim strb_space As String = ""
        Dim idx_traduct2 As Integer = 0
        Dim traduction_homophone As String = "" : Dim analyse As String = "" : Dim analyse_morpho1 As String = "" : Dim erreur_message As String = "" : Dim resultat_analyse As String = ""
        Dim Seder As String = ""
        Dim Recherche_Seder As String = ""
        Call fctAnalyseMorphologique.TrouverDerives_Strong(language, strb_space, ForeignMots_suivant, Seder, Recherche_Seder)
        La_liste_traduct = Recherche_Seder.Split(" ")
        traduct = Seder.Split(" ")
        For idx_traduct2 = LBound(La_liste_traduct) To UBound(La_liste_traduct)
            appel_traduct = La_liste_traduct(idx_traduct2)
            ForeignMots_suivant = traduct(idx_traduct2)
            strb_space = ""
            Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", ForeignMots_suivant, strb_space, BaseNT_java)
            BaseNT_java = Replace(BaseNT_java, "'", "`")
            HTML_string = ", </b><font face = 'SBL Hebrew' size = '5'> <a title = '" + BaseNT_java + "' title = 'Strong " + ForeignMots_suivant + "' href = '#*Request_DERIVES_HEBREUX_" + ForeignMots_suivant + "@H" + ForeignMots_suivant + "'><b><font size = '5'><b>" + appel_traduct + "</b></font>"
            If ForeignMots_suivant <> "" Then
                lstStrong.Items.Add("H" + ForeignMots_suivant)
            End If
            If ForeignMots_suivant <> "" Then ligne = ligne + HTML_string
        Next
        ' Here ligne collects the links, each starting with ', </b>'. After the check below,
        ' trimming and Mid(ligne, 2) remove the first comma.
        If ligne <> "" Then
            ligne = ligne + "<br><br></font><font face = 'Gentium' size = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            ligne = ligne + "<br><br><font face = 'Gentium' face = '2'>" + "Pas de résultat."
        End If

        If ligne <> "" And InStr(ligne, "résultat", CompareMethod.Text) = 0 Then
            ligne = Replace(ligne, vbCrLf, "")
            ligne = Trim(ligne)
            ligne = Mid(ligne, 2, ligne.Length)
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        ligne = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + ligne + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(ligne, access)
        Me.ctlWeb.Navigate(access)

    End Sub


    ''' <summary>
    ''' First step for the Dérivés hébreux caption: the same reversed lookup as
    ''' SaisieRequest_Hebreu, with links of the form '#*DVH_&lt;display&gt;DVH_@H&lt;code&gt;'.
    ''' After cutting at the first '_', timer_Tick finds the second 'DVH_' and passes the code to
    ''' Afficher_DerivesHebreux.
    ''' </summary>
    Private Sub SaisieRequest_DerivesHebreux(ByVal txt As String)
        txt = Trim(txt)
        Dim access As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(82, access)
        Dim lecture As New System.IO.StreamReader(access)
        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim HTML_string As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim design As String = ""

        ' On inverse l'ordre des lettres

        txt = StrReverse(txt)

        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                If InStr(ligne, ";" + txt + ";", CompareMethod.Text) <> 0 Then
                    ForeignMots = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ";", CompareMethod.Text) + 1, ForeignMots.Length))
                    ForeignMots = Mid(ForeignMots, 1, InStr(ForeignMots, ";", CompareMethod.Text) - 1)
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", ForeignMots, Strong, BaseNT_java)
                    HTML_string = "<br><br><a title = 'Strong " + ForeignMots + "' href = '#*DVH_" + Strong + "DVH_@H" + ForeignMots + "'><b><font face = 'SBL Hebrew' size = '5'>" + Strong.ToString + "<font face = 'Gentium' size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                    If InStr(Entry, HTML_string, CompareMethod.Text) = 0 Then Entry = Entry + vbCrLf + HTML_string
                End If
            End While
        Catch ex As Exception
        End Try
        lecture.Close()

        If Entry <> "" Then
            ' On enlève le premier saut de ligne de string "Entry
            Entry = Mid(Entry, 7, Entry.Length)
            Call fctNavigationGenerale.EmplacementDuFichier(3, access)
            Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
            Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
            ctlWeb.Navigate(access)
            Exit Sub
        End If

    End Sub

    Private Sub SaisieRequest_SynonymesGrecs(ByVal txt As String)
        txt = Trim(txt)
        Dim Access As String = ""
        fctNavigationGenerale.EmplacementDuFichier(245, Access)
        Dim lecture As New System.IO.StreamReader(Access)

        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim HTML_string As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim design As String = ""

        lstStrong.Items.Clear()
        Dim bws_strong As String = ""
        Dim strong_synonyme As String() = Nothing
        Dim txt_lemme As String = txt
        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                ligne = Replace(ligne, "s,", "j,")
                If Strings.Left(ligne, txt_lemme.Length + 1) = txt_lemme + "," Then
                    ForeignMots = Mid(ligne, InStr(ligne, ",", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ",", CompareMethod.Text) + 1, ForeignMots.Length))
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ForeignMots, Strong, BaseNT_java)
                    BaseNT_java = Trim(BaseNT_java)
                    BaseNT_java = Replace(BaseNT_java, "'", "`")
                    HTML_string = ", <a title = '" + BaseNT_java + "' title = 'Strong " + ForeignMots + "' href = '#*Request_SYNONYMES_GRECS_" + Strong + "@G" + ForeignMots + "'><b><font size = '5'>" + Strong
                    Entry = Entry + vbCrLf + HTML_string
                    If ForeignMots <> "" Then
                        lstStrong.Items.Add("G" + ForeignMots)
                    End If
                    ' bws_strong is cleared before each call, so codes from an earlier matching
                    ' line do not carry over.
                    bws_strong = ""
                    Dim strb_space As String = ""
                    Call fctEncyclopedies.Synonymes_Grecs(ForeignMots, strb_space, bws_strong, txt)
                    strong_synonyme = bws_strong.Split(",")
                    For Each canvas In strong_synonyme
                        txt = canvas
                        If txt <> ForeignMots Then
                            BaseNT_java = ""
                            Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", txt, ForeignMots, BaseNT_java)
                            BaseNT_java = Trim(BaseNT_java)
                            BaseNT_java = Replace(BaseNT_java, "'", "`")
                            HTML_string = ", <a title = '" + BaseNT_java + "' title = 'Strong " + txt + "' href = '#*Request_SYNONYMES_GRECS_" + ForeignMots + "@G" + txt + "'><b><font size = '5'>" + ForeignMots
                        End If
                        If InStr(Entry, HTML_string, CompareMethod.Text) = 0 Then Entry = Entry + vbCrLf + HTML_string
                        If txt <> "" Then lstStrong.Items.Add("G" + txt)
                    Next
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_Synonymes : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        lecture.Close()

        ' Each entry begins with vbCrLf and ', '. Removing vbLf leaves vbCr, and Mid(Entry, 3)
        ' drops that vbCr and the first comma, so vbCr + ', <a' becomes ' <a'. HTML_string is
        ' non-empty once any line has matched.
        If HTML_string <> "" Then
            Entry = Replace(Entry, vbLf, "")
            Entry = Mid(Entry, 3, Entry.Length)
            Entry = Entry + "<br><br></font><font face = 'Gentium' size = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            Entry = Entry + "<br><br><font face = 'Gentium' face = '2'>" + "Pas de résultat."
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, Access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '4'>" + Entry + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, Access)
        Me.ctlWeb.Navigate(Access)
    End Sub

    Private Sub SaisieRequest_ChampsSemantiquesGrecs(ByVal txt As String)
        txt = Trim(txt)
        Dim Access As String = ""
        fctNavigationGenerale.EmplacementDuFichier(245, Access)
        Dim lecture As New System.IO.StreamReader(Access)

        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim HTML_string As String = ""

        Dim language As String = ""
        Dim ForeignMots As String = ""
        Dim baseNT As String = ""
        Dim BaseNT_java As String = ""
        Dim Strong As String = ""
        Dim design As String = ""
        Dim LN As String = ""
        Dim Domaines As String = ""
        Dim LN_cut As String() = Nothing

        lstStrong.Items.Clear()
        Dim strong_sug As String() = Nothing
        Dim traduct_suggest As String() = Nothing
        Dim ForeignMots_suivant As String = ""
        Dim txt_lemme As String = txt
        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                ligne = Replace(ligne, "s,", "j,")
                If Strings.Left(ligne, txt_lemme.Length + 1) = txt_lemme + "," Then
                    ForeignMots = Mid(ligne, InStr(ligne, ",", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Trim(Mid(ForeignMots, InStr(ForeignMots, ",", CompareMethod.Text) + 1, ForeignMots.Length))
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ForeignMots, Strong, BaseNT_java)
                    BaseNT_java = Trim(BaseNT_java)
                    BaseNT_java = Replace(BaseNT_java, "'", "`")
                    HTML_string = "<br><a title = '" + BaseNT_java + "' href = '#*Request_CHAMPS_SEMANTIQUES_GRECS_" + Strong + "@G" + ForeignMots + "'><font size = '4'>" + Strong
                    Call fctAnalyseMorphologique.LN_Domaines_Depuis_StrongNT(ForeignMots, txt, Domaines, strong_sug, traduct_suggest)
                    Call fctEncyclopedies.MiseEnForme_LN_DG(Domaines, txt, LN)
                    BaseNT_java = ""
                    Entry = Entry + vbCrLf + HTML_string
                    If ForeignMots <> "" Then
                        lstStrong.Items.Add("G" + ForeignMots)
                    End If

                    LN = Trim(LN)
                    ForeignMots_suivant = ""
                    ' Each piece of LN is trimmed before Strong_Depuis_MotUniGrec looks it up, and
                    ' Strong starts as the word itself.
                    LN_cut = LN.Split(",")

                    For Each candidat_suivant In LN_cut
                        txt = candidat_suivant
                        BaseNT_java = ""
                        ForeignMots = ""
                        Call fctAnalyseMorphologique.Strong_Depuis_MotUniGrec(ForeignMots, Trim(txt))
                        Strong = txt
                        txt = ""
                        Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ForeignMots, Strong, BaseNT_java)
                        BaseNT_java = Trim(BaseNT_java)
                        BaseNT_java = Replace(BaseNT_java, "'", "`")
                        If ForeignMots <> "" Then
                            HTML_string = ", <a title = '" + BaseNT_java + "' href = '#*Request_CHAMPS_SEMANTIQUES_GRECS_" + ForeignMots + "@G" + ForeignMots + "'><font size = '4'>" + Strong
                        ElseIf Strong <> "" Then
                            ' When both ForeignMots and Strong are empty, HTML_string keeps the
                            ' previous entry, which the InStr check below does not add again.
                            HTML_string = ", <font size = '4'><font color = 'gray'>" + Strong + "<font color = 'black'>"
                        End If

                        If InStr(Entry, HTML_string, CompareMethod.Text) = 0 Then Entry = Entry + vbCrLf + HTML_string
                        If ForeignMots <> "" Then
                            lstStrong.Items.Add("G" + ForeignMots)
                        End If

                        BaseNT_java = ""
                    Next
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_Synonymes : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        lecture.Close()

        ' The '|'-separated domain names become blue lines above the list. Entry then begins with
        ' '<br><br>' (8 characters), which Mid(Entry, 9) below removes.
        If HTML_string <> "" Then
            Domaines = Replace(Domaines, "|", "<br>")
            Entry = "<br><br><font color = 'blue'>" + Domaines + "<font color = 'black'>:<br>" + Entry + "<br><br></font><font face = 'Gentium' size = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            Entry = Entry + "<br><br><font face = 'Gentium' face = '2'>" + "Pas de résultat."
        End If

        If Entry <> "" And InStr(Entry, "résultat", CompareMethod.Text) = 0 Then
            Entry = Mid(Entry, 9, Entry.Length)
            Entry = Replace(Entry, " , ", ", ")
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, Access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, Access)
        Me.ctlWeb.Navigate(Access)
    End Sub

    ''' <summary>
    ''' Reads the file returned for 102. A line ending in ';' is a domain heading, and a line ending
    ''' in ')' is an entry whose key sits in the parentheses. A lone '*' lists everything. Any other
    ''' text has its first character dropped and is then matched inside entry lines, ignoring case.
    ''' Each entry links to '#*LN_LN_&lt;key&gt;', which timer_Tick passes to
    ''' RequestBuilder_AjouterLN_DepuisDomaine.
    ''' </summary>
    Private Sub SaisieRequest_ChampsSemantiques_DomainesGrecs(ByVal txt As String)
        'FONCTIONNEMENT
        'EN TAPANT LE DOMAINE, ON PERMET D'ENTRER UN MOT-CLÉ POUR LE TROUVER SI
        'LA CHAINE N'EST PAS ENTIÈREMENT ENTRÉE
        Dim access As String = ""

        Call fctNavigationGenerale.EmplacementDuFichier(102, access)
        Dim lecture As New System.IO.StreamReader(access)
        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim HTML_string As String = ""
        Dim domaine As String = ""
        Dim mot_cle As String = ""
        Dim temp As String = Trim(txt)
        If temp = "*" Then
            Try
                While (lecture.Peek() <> -1)
                    ligne = lecture.ReadLine()

                    If Strings.Right(ligne, 1) = ";" Then
                        ' The heading name is the text before the first ';', and it stays in
                        ' domaine for the entries that follow it.
                        domaine = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                        Entry = Entry + "<br><b>" + domaine + "</b><br>"
                    End If

                    If Strings.Right(ligne, 1) = ")" Then
                        ' Example: heading 'D;' followed by 'D;label (12.1-12.50)' gives the key
                        ' '12.1-12.50', the link '#*LN_LN_12.1-12.50' and the shown text '-----
                        ' label (12.1-12.50)'.
                        mot_cle = Mid(ligne, InStr(ligne, "(", CompareMethod.Text) + 1, ligne.Length)
                        mot_cle = Mid(mot_cle, 1, mot_cle.Length - 1)
                        ligne = Replace(ligne, domaine + ";", "----- ")
                        HTML_string = "<a href = '#*LN_LN_" + mot_cle + "'>" + ligne + "</a><br>"
                        If InStr(Entry, domaine, CompareMethod.Text) = 0 Then
                            Entry = Entry + "<br><br>" + HTML_string
                        Else
                            Entry = Entry + HTML_string
                        End If
                    End If
                End While

            Catch ex As Exception
                Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_ChampsSemantiques_DomainesGrecs : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
            lecture.Close()
            If temp = "*" Then GoTo fin
        End If

        ' REMISE À LA BONNE VALEUR
        temp = Mid(temp, 2, temp.Length)

        ' temp has lost its first character, the '*' that routed here, so '*abc' is searched as
        ' 'abc'. domaine follows the last heading read, a heading is written only while its text
        ' is still absent from Entry, and the matched text is shown in bold.
        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                If Strings.Right(ligne, 1) = ";" Then
                    domaine = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                End If
                If InStr(ligne.ToLower, temp.ToLower, CompareMethod.Text) <> 0 And Strings.Right(ligne, 1) <> ";" Then
                    mot_cle = Mid(ligne, InStr(ligne, "(", CompareMethod.Text) + 1, ligne.Length)
                    mot_cle = Mid(mot_cle, 1, mot_cle.Length - 1)
                    ligne = Replace(ligne, domaine + ";", "----- ")
                    ligne = Replace(ligne, temp, "<b>" + temp + "</b>")
                    HTML_string = "<a href = '#*LN_LN_" + mot_cle + "'>" + ligne + "</a><br>"
                    ' An entry whose parentheses hold nothing gives an empty key and a message
                    ' box, but it is still listed.
                    If mot_cle = "" Then MessageBox.Show("Domaine inconnu.")
                    If InStr(Entry, domaine, CompareMethod.Text) = 0 Then
                        Entry = Entry + "<b>" + domaine + "</b><br>" + HTML_string
                    Else
                        Entry = Entry + HTML_string
                    End If
                    mot_cle = ""
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_ChampsSemantiques_DomainesGrecs : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        lecture.Close()
fin:

        Call fctNavigationGenerale.EmplacementDuFichier(3, access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
        ctlWeb.Navigate(access)
    End Sub

    ''' <summary>
    ''' Receives 'LN_&lt;start&gt;-&lt;end&gt;' from timer_Tick; for example 'LN_12.1-12.50' gives
    ''' temp_mot '12.1' and mot_depart '12.50'. Without a '-', Mid gets a negative length and
    ''' raises. In the file returned for 107 it finds the first line starting with '12.1;', where
    ''' the ';' keeps '12.10;' from matching. It then lists every following line up to and including
    ''' the one that starts with '12.50;'.
    ''' </summary>
    Private Sub RequestBuilder_AjouterLN_DepuisDomaine(ByVal mot As String)
        ' "mot" doit être un domaine. L'objectif est de trouver une façon de raffiner
        ' la recherche des versets pertinents pour chaque domaine
        lstStrong.Items.Clear()
        Dim temp_mot As String = mot
        Dim Entry As String = ""
        Dim HTML_string As String = ""
        Dim access As String = ""
        Dim mot_depart As String = ""
        mot_depart = Mid(mot, InStr(mot, "_", CompareMethod.Text) + 1, mot.Length)
        mot_depart = Mid(mot_depart, 1, InStr(mot_depart, "-", CompareMethod.Text) - 1)
        temp_mot = mot_depart
        mot_depart = Mid(mot, InStr(mot, "-", CompareMethod.Text) + 1, mot.Length)
        Call fctNavigationGenerale.EmplacementDuFichier(107, access)
        Dim lecture As New System.IO.StreamReader(access)
        Dim ligne As String = ""
        Dim strong As String = ""
        Dim ForeignMots As String = ""
        Dim design As String = ""
        Dim les_lexemes As String = ""
        Dim boolean_not_false As Boolean = False
        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                If Strings.Left(ligne, temp_mot.Length + 1) = temp_mot + ";" Then
                    ' In each line, the second ';' field is the code ('-' for none), the fourth is
                    ' the shown label, and the sixth is the tooltip. Apostrophes become backquotes
                    ' because the tooltip sits in a single-quoted title. The first line shows its
                    ' label as read.
                    ligne = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    strong = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    If strong <> "-" Then
                        lstStrong.Items.Add("G" + strong)
                    End If
                    design = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    ' MOT EN FRANÇAIS ICI
                    design = Mid(design, InStr(design, ";", CompareMethod.Text) + 1, design.Length)
                    les_lexemes = design
                    design = Mid(design, 1, InStr(design, ";", CompareMethod.Text) - 1)
                    Call Mid(les_lexemes, 1, InStr(les_lexemes, ";", CompareMethod.Text) - 1)
                    les_lexemes = Mid(les_lexemes, InStr(les_lexemes, ";", CompareMethod.Text) + 1, les_lexemes.Length)
                    les_lexemes = Mid(les_lexemes, InStr(les_lexemes, ";", CompareMethod.Text) + 1, les_lexemes.Length)
                    les_lexemes = Mid(les_lexemes, 1, InStr(les_lexemes, ";", CompareMethod.Text) - 1)
                    ' Traduction de l'apostrophe
                    les_lexemes = Replace(les_lexemes, "'", "`")
                    les_lexemes = Trim(les_lexemes)

                    ' On doit mettre les différentes formes de traduction pour ce strong
                    If strong <> "-" Then
                        HTML_string = ", <a title = '" + les_lexemes + "' href = '#*LN_LN_@G" + strong + "'>" + design
                    Else
                        HTML_string = ", <font color = 'gray'><a title = '" + les_lexemes + "'>" + design + "<font color = 'black'>"
                    End If


                    Entry = Entry + HTML_string

                    ' The inner loop reads on from the start line without testing for end of file.
                    ' The flag is set when the line starting with the end key is read, and that
                    ' line is still listed. The next ReadLine happens before the GoTo, which
                    ' leaves both loops and discards that line. For these lines
                    ' MotUniGrec_Depuis_Strong replaces the label with the Greek form of the code.
                    While True

                        ligne = lecture.ReadLine()
                        If boolean_not_false Then GoTo fin_lecture
                        If Strings.Left(ligne, mot_depart.Length + 1) = mot_depart + ";" Then
                            boolean_not_false = True
                        End If

                        ligne = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                        strong = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                        If strong <> "-" Then
                            lstStrong.Items.Add("G" + strong)
                        End If

                        design = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                        design = Mid(design, InStr(design, ";", CompareMethod.Text) + 1, design.Length)
                        les_lexemes = design
                        design = Mid(design, 1, InStr(design, ";", CompareMethod.Text) - 1)
                        ' MOT EN FRANÇAIS ICI
                        les_lexemes = Mid(les_lexemes, InStr(les_lexemes, ";", CompareMethod.Text) + 1, les_lexemes.Length)
                        les_lexemes = Mid(les_lexemes, InStr(les_lexemes, ";", CompareMethod.Text) + 1, les_lexemes.Length)
                        ' Correction de l'apostrophe
                        les_lexemes = Replace(les_lexemes, "'", "`")
                        les_lexemes = Mid(les_lexemes, 1, InStr(les_lexemes, ";", CompareMethod.Text) - 1)
                        les_lexemes = Trim(les_lexemes)

                        If strong <> "-" Then Call fctAnalyseMorphologique.MotUniGrec_Depuis_Strong(strong, design)
                        If strong <> "-" Then
                            HTML_string = ", <a title = '" + les_lexemes + "' href = '#*LN_LN_@G" + strong + "'>" + Trim(design)
                        Else
                            HTML_string = ", <font color = 'gray'><a title = '" + les_lexemes + "'>" + design + "<font color = 'black'>"
                        End If
                        Entry = Entry + HTML_string
                    End While

                End If

            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest_RequestBuilder_AjouterLN_DepuisDomaine : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
fin_lecture:
        lecture.Close()
        ' ON DOIT TRADUIRE LE MOT DE LN
        Dim ln_nombre_domaine As String = ""

        ' LN_Nombre_Domaine turns the start key into the blue heading. Mid(Entry, 2) removes the
        ' leading comma of the first ', ' entry, and the '#*TOUT' link sends the collected 'G'
        ' codes.
        Call fctAnalyseMorphologique.LN_Nombre_Domaine(temp_mot, ln_nombre_domaine)
        If Entry = "" Then
            Entry = "Pas de résultat"
        Else
            Entry = Mid(Entry, 2, Entry.Length)
            Entry = Entry + "<br><br><font face = 'Gentium' face = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
            Entry = "<font color = 'blue'>" + ln_nombre_domaine + "<font color = 'black'><br><br>" + Entry
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '4'>" + Entry + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
        Me.ctlWeb.Navigate(access)
    End Sub

#End Region

    ''' <summary>
    ''' Each click in txtMot calls frmDonnees.cboVersions_SelectedIndexChanged, just as typing a '*'
    ''' does.
    ''' </summary>
    Private Sub txtMot_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles txtMot.MouseClick
        Call frmDonnees.cboVersions_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Receives 'LH_&lt;start&gt;-&lt;end&gt;' and splits it as
    ''' RequestBuilder_AjouterLN_DepuisDomaine does, but it scans the whole file returned for 104.
    ''' For each line, the text after the first ';' is cut at any '-' and compared with both bounds
    ''' through frmReferences.LN_Cle, with both bounds included. The first field of each in-range
    ''' line is a Hebrew code; it is shown through Definition_Strong_Simplifiee and linked as
    ''' '#*LH_LH_@H&lt;code&gt;'.
    ''' </summary>
    Private Sub RequestBuilder_AjouterLNHebreu_DepuisDomaine(ByVal mot As String)
        ' "mot" doit être un domaine. L'objectif est de trouver une façon de raffiner
        ' la recherche des versets pertinents pour chaque domaine
        lstStrong.Items.Clear()
        Dim temp_mot As String = mot
        Dim Entry As String = ""
        Dim HTML_string As String = ""
        Dim access As String = ""
        Dim mot_depart As String = ""
        mot_depart = Mid(mot, InStr(mot, "_", CompareMethod.Text) + 1, mot.Length)
        mot_depart = Mid(mot_depart, 1, InStr(mot_depart, "-", CompareMethod.Text) - 1)
        temp_mot = mot_depart
        mot_depart = Mid(mot, InStr(mot, "-", CompareMethod.Text) + 1, mot.Length)
        Dim strb_lh_strongInferieur As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(104, access)
        Dim lecture As New System.IO.StreamReader(access)
        Dim ligne As String = ""
        Dim strong As String = ""
        Dim ForeignMots As String = ""
        Dim design As String = ""
        Dim les_lexemes As String = ""
        Dim boolean_not_false As Boolean = False
        Dim strong_value As Integer = 0
        Dim strong_ht As String = ""


        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                strb_lh_strongInferieur = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)

                If InStr(strb_lh_strongInferieur, "-", CompareMethod.Text) <> 0 Then
                    strb_lh_strongInferieur = Mid(strb_lh_strongInferieur, 1, InStr(strb_lh_strongInferieur, "-", CompareMethod.Text) - 1)
                End If

                ' Compared by domain, then by section. Example: 12.6 lies between 12.1 and 12.50.
                If frmReferences.LN_Cle(strb_lh_strongInferieur) >= frmReferences.LN_Cle(temp_mot) And frmReferences.LN_Cle(strb_lh_strongInferieur) <= frmReferences.LN_Cle(mot_depart) Then
                    strong = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", strong, strong_ht, design)

                    HTML_string = ", <font face = 'SBL Hebrew' size = '5'><a title = '" + design + "' href = '#*LH_LH_@H" + strong + "'>" + strong_ht + "</font>"
                    ' Identical links are added only once, but strong_value counts every in-range
                    ' line, so the superscript next to 'Tout sélectionner' can exceed the number
                    ' of links.
                    If InStr(Entry, HTML_string, CompareMethod.Text) = 0 Then
                        Entry = Entry + HTML_string
                        lstStrong.Items.Add("H" + strong)
                    End If
                    strong_value = strong_value + 1

                End If

            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest_RequestBuilder_AjouterLNHebreux_DepuisDomaine : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        lecture.Close()
        ' ON DOIT TRADUIRE LE MOT DE LN
        Dim ln_nombre_domaine As String = ""

        Call fctAnalyseMorphologique.LN_Nombre_Domaine(temp_mot, ln_nombre_domaine)

        If Entry = "" Then
            Entry = "Pas de résultat"
        Else
            Entry = Mid(Entry, 2, Entry.Length)
            Entry = Entry + "<br><br><font face = 'Gentium' face = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner <font face = '2'></b><sup>" + strong_value.ToString + "</sup></a>"
            Entry = "<font color = 'blue'>" + ln_nombre_domaine + "<font color = 'black'><br><br>" + Entry
        End If

        Call fctNavigationGenerale.EmplacementDuFichier(3, access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '4'>" + Entry + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
        Me.ctlWeb.Navigate(access)
    End Sub

    ''' <summary>
    ''' Takes a Hebrew code and reads the whole file returned for 104. The first pass collects the
    ''' lines whose first field equals the code: the remainder of the first such line is kept in
    ''' strb_html, and LN_Nombre_Domaine turns each matched remainder into a blue heading, each
    ''' once. The second pass lists every line that ends with ';' plus strb_html, so only words of
    ''' the first domain found are linked.
    ''' </summary>
    Private Sub SaisieRequest_ChampsSemantiquesHebreux(ByVal txt As String)
        'On ajoute tous les mots issus du Strong-DS pour donner un raffinement de mot
        ' pour chaque verset
        Dim prem_ans As String = ""
        Dim pur_java As String = ""
        Dim ligne As String = ""
        Dim contrôle As String = ""
        Dim lexeme_fr As String = ""

        Dim reponse_lexeme_fr As String = ""

        Dim correction_lexical_fr As String = ""

        Dim design As String = Trim(txt)
        Dim HTML_string As String = ""

        Dim strb_reponse_html As String = ""

        Dim strb_interlitteral As String = ""
        Dim strb_lemme As String = ""
        Dim BaseNT_java As String = ""
        Dim strb_ancre As String = ""
        Dim strb_html As String = ""
        Dim strb_unitrans As String = ""
        Dim ln_humain As String = ""
        Dim strb_counter As Integer = 0

        fctNavigationGenerale.EmplacementDuFichier(104, prem_ans)
        Dim lecture As New System.IO.StreamReader(prem_ans)

        pur_java = lecture.ReadToEnd()
        lecture.Close()
        ' Splitting on vbCr and then removing vbLf copes with CRLF and CR line ends. A file with
        ' LF-only line ends comes through as a single piece.
        Dim sep As String() = pur_java.Split(vbCr)
        Try
            For Each element In sep
                pur_java = element
                pur_java = Replace(pur_java, vbLf, "")
                ' A piece without ';', such as an empty last piece, makes Mid raise. The empty
                ' Catch then ends the first pass and keeps what was already found.
                If Mid(pur_java, 1, InStr(pur_java, ";", CompareMethod.Text) - 1) = txt Then
                    contrôle = Mid(pur_java, (InStr(pur_java, ";", CompareMethod.Text) + 1), pur_java.Length)
                    If strb_html = "" Then
                        strb_html = Mid(pur_java, (InStr(pur_java, ";", CompareMethod.Text) + 1), pur_java.Length)
                        Call fctAnalyseMorphologique.LN_Nombre_Domaine(strb_html, strb_unitrans)
                        strb_reponse_html = "<font color = 'blue' face = 'Gentium' size = '3'>" + strb_unitrans + "<font color = 'black'><br></font>"
                    Else
                        Call fctAnalyseMorphologique.LN_Nombre_Domaine(Mid(pur_java, (InStr(pur_java, ";", CompareMethod.Text) + 1), pur_java.Length), correction_lexical_fr)
                        If InStr(strb_reponse_html, correction_lexical_fr, CompareMethod.Text) = 0 Then
                            strb_reponse_html = strb_reponse_html + "<font color = 'blue' face = 'Gentium' size = '3'>" + correction_lexical_fr + "<font color = 'black'><br></font>"
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        ' On cherche et trouve les formes hébraiques
        For Each element In sep
            pur_java = element

            pur_java = Replace(pur_java, vbLf, "")

            ' If no line matched the code, strb_html is empty and this test accepts every line
            ' that ends in ';'.
            If Strings.Right(pur_java, strb_html.Length + 1) = ";" + strb_html Then
                strb_lemme = Mid(pur_java, 1, InStr(pur_java, ";", CompareMethod.Text) - 1)
                strb_lemme = strb_lemme
                strb_interlitteral = ""
                BaseNT_java = ""
                ' on doit ajouter à la liste un champ de sémantique
                ' recherche du mot
                Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", strb_lemme, strb_interlitteral, BaseNT_java)
                BaseNT_java = Replace(BaseNT_java, "'", "`")

                HTML_string = " <font face = 'SBL Hebrew' size = '5'><a title = '" + BaseNT_java + "' href = '#*Request_CHAMPS_SEMANTIQUES_HEBREUX_@H" + strb_lemme + "'>" + strb_interlitteral + "</a></font>"
                ' The duplicate test looks for '@H<code>' followed by the closing quote of the
                ' href, so '@H12' does not block '@H123'. Each new code is counted and added to
                ' lstStrong.
                If InStr(strb_reponse_html, "@H" + strb_lemme + "'", CompareMethod.Text) = 0 Then
                    lstStrong.Items.Add("H" + strb_lemme)
                    strb_reponse_html = strb_reponse_html + HTML_string
                    strb_counter = strb_counter + 1
                End If
            End If
        Next
        Call fctNavigationGenerale.EmplacementDuFichier(3, prem_ans)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        If strb_counter > 0 Then
            ' strb_counter counts only the codes actually added, so the number shown matches the
            ' links.
            strb_reponse_html = strb_reponse_html + "<br><br></p><p align = 'left'><font face = 'Gentium' face = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner </b><sup><font size = '2'>(" + strb_counter.ToString + ")</font></sup></a>"
        Else
            strb_reponse_html = strb_reponse_html + "<br><br><font face = 'Gentium' face = '3'>Pas de résultat."
        End If
        strb_reponse_html = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + strb_reponse_html + "</font></body></html>"

        Call fctNavigationGenerale.EnregistreCeDocument(strb_reponse_html, prem_ans)
        Me.ctlWeb.Navigate(prem_ans)

    End Sub

    ''' <summary>
    ''' Builds the same listing as SaisieRequest_ChampsSemantiques_DomainesGrecs from the same file,
    ''' but its entries link to '#*LH_LH_&lt;key&gt;', which leads to
    ''' RequestBuilder_AjouterLNHebreu_DepuisDomaine.
    ''' </summary>
    Private Sub SaisieRequest_ChampsSemantiques_DomainesHebreux(ByVal txt As String)
        'FONCTIONNEMENT
        'EN TAPANT LE DOMAINE, ON PERMET D'ENTRER UN MOT-CLÉ POUR LE TROUVER SI
        'LA CHAINE N'EST PAS ENTIÈREMENT ENTRÉE
        Dim access As String = ""

        fctNavigationGenerale.EmplacementDuFichier(102, access)
        Dim lecture As New System.IO.StreamReader(access)
        Dim ligne As String = ""
        Dim Entry As String = ""
        Dim HTML_string As String = ""
        Dim domaine As String = ""
        Dim mot_cle As String = ""
        Dim temp As String = Trim(txt)
        If temp = "*" Then
            Try
                While (lecture.Peek() <> -1)
                    ligne = lecture.ReadLine()

                    If Strings.Right(ligne, 1) = ";" Then
                        domaine = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                        Entry = Entry + "<br><b>" + domaine + "</b><br>"
                    End If

                    If Strings.Right(ligne, 1) = ")" Then
                        mot_cle = Mid(ligne, InStr(ligne, "(", CompareMethod.Text) + 1, ligne.Length)
                        mot_cle = Mid(mot_cle, 1, mot_cle.Length - 1)
                        ligne = Replace(ligne, domaine + ";", "----- ")
                        HTML_string = "<a href = '#*LH_LH_" + mot_cle + "'>" + ligne + "</a><br>"
                        If InStr(Entry, domaine, CompareMethod.Text) = 0 Then
                            Entry = Entry + "<br><br>" + HTML_string
                        Else
                            Entry = Entry + HTML_string
                        End If
                    End If
                End While

            Catch ex As Exception
                Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_ChampsSemantiques_DomainesHebreux: " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
            lecture.Close()
            If temp = "*" Then GoTo fin
        End If

        ' REMISE À LA BONNE VALEUR
        temp = Mid(temp, 2, temp.Length)

        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                If Strings.Right(ligne, 1) = ";" Then
                    domaine = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                End If
                If InStr(ligne.ToLower, temp.ToLower, CompareMethod.Text) <> 0 And Strings.Right(ligne, 1) <> ";" Then
                    mot_cle = Mid(ligne, InStr(ligne, "(", CompareMethod.Text) + 1, ligne.Length)
                    mot_cle = Mid(mot_cle, 1, mot_cle.Length - 1)
                    ligne = Replace(ligne, domaine + ";", "----- ")
                    ligne = Replace(ligne, temp, "<b>" + temp + "</b>")
                    HTML_string = "<a href = '#*LH_LH_" + mot_cle + "'>" + ligne + "</a><br>"
                    If mot_cle = "" Then MessageBox.Show("Domaine inconnu.")
                    If InStr(Entry, domaine, CompareMethod.Text) = 0 Then
                        Entry = Entry + "<b>" + domaine + "</b><br>" + HTML_string
                    Else
                        Entry = Entry + HTML_string
                    End If
                    mot_cle = ""
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_ChampsSemantiques_DomainesHebreux : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        lecture.Close()
fin:

        Call fctNavigationGenerale.EmplacementDuFichier(3, access)
        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        ' In the full listing, Entry starts with the '<br>' of the first heading, and Mid(Entry,
        ' 5) removes those four characters.
        If Entry <> "" And Entry.Length > 5 And Trim(txt) = "*" Then
            Entry = Mid(Entry, 5, Entry.Length)
        End If

        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
        ctlWeb.Navigate(access)
    End Sub

    ''' <summary>
    ''' Brings frmDonnees back to the front only when a query has already been built in its
    ''' rtfRequete.
    ''' </summary>
    Private Sub frmSaisieRequest_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If frmDonnees.rtfRequete.Text <> "" Then
            frmDonnees.Show() : frmDonnees.Focus()
        End If
    End Sub

    Private Sub SaisieRequest_Suggestions(mot_partiel_beta As String, version As String, ByRef liste_lemmes_beta As String)
        ' ICI ON TROUVE DEPUIS UNE LISTE DE LEMMES BETA (QUI FERA LUI AUSSI L'OBJET D'UN CHOIX) TAPÉ PAR L'UTILISATEUR OU ANTICIPÉ
        ' PAR LE SYSTÈME
        Dim access As String = ""
        If version <> "" Then
            Select Case version
                Case "Flavius Josèphe (JOS)", "JOS"
                    version = "847"
                Case "Philon d'Alexandrie (PHI)", "PHI"
                    version = "846"
                Case "Pères apostoliques grecs (APF)", "APF"
                    version = "843"
                Case "Pseudépigraphes grecs de l'AT (OTP)", "OTP"
                    version = "845"
                Case "Nestle-Aland, 27e ed. (NA27)", "NA27"
                    version = "850"
                Case "Septante (LXX)", "LXX"
                    version = "849"
            End Select
        Else
            Select Case frmDonnees.cboVersions.Text
                Case "Flavius Josèphe (JOS)"
                    version = "847"
                Case "Philon d'Alexandrie (PHI)"
                    version = "846"
                Case "Pères apostoliques grecs (APF)"
                    version = "843"
                Case "Pseudépigraphes grecs de l'AT (OTP)"
                    version = "845"
                Case "Nestle-Aland, 27e ed. (NA27)"
                    version = "850"
                Case "Septante (LXX)"
                    version = "849"
            End Select
        End If


        Dim ligne As String = "" : Dim HTML_string As String = "" : Dim Entry As String = ""
        Dim ForeignMots As String = "" : Dim Numero_strong As String = "" : Dim Strong As String = "" : Dim BaseNT_java As String = ""

        fctNavigationGenerale.EmplacementDuFichier(version, access)
        Dim lecture As New System.IO.StreamReader(access)
        Try
            While (lecture.Peek() <> -1)
                ligne = lecture.ReadLine()
                ' TRAITEMENT
                If ligne.ToLower.Contains(mot_partiel_beta.ToLower) Then
                    ForeignMots = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    ForeignMots = Mid(ForeignMots, InStr(ForeignMots, ";", CompareMethod.Text) + 1, ForeignMots.Length)
                    ForeignMots = Mid(ForeignMots, InStr(ForeignMots, ";", CompareMethod.Text) + 1, ForeignMots.Length)
                    ForeignMots = Mid(ForeignMots, 1, InStr(ForeignMots, "@", CompareMethod.Text) - 1)
                    Dim mot_unigrec As String = ""
                    fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(ForeignMots, Numero_strong, mot_unigrec)
                    If Numero_strong <> "-" Then
                        Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", Numero_strong, Strong, BaseNT_java)
                    Else
                        Call fctNavigationGenerale.Definition_Strong_LXX(ForeignMots, BaseNT_java)
                    End If
                    Call fctNavigationGenerale.BetaVersUnicodeGrec2(ForeignMots, Strong)
                    HTML_string = "<br><br><a title = 'Strong " + Numero_strong + "' href = '#*MORPHOLOGIE_" + ForeignMots + "@G" + Numero_strong + "'><b><font size = '4'>" + Strong + "<font size = '3'></b> :<i> " + Trim(BaseNT_java) + "</i>"
                    ' On ajoute le strong dans entry
                    If InStr(Entry, HTML_string, CompareMethod.Text) = 0 Then
                        Entry = Entry + vbCrLf + HTML_string
                    End If
                    ' liste_lemmes_beta is ByRef, so the caller gets back the comma list of lemmas
                    ' shown on the page.
                    If InStr(liste_lemmes_beta, ", " + ForeignMots + ",", CompareMethod.Text) = 0 Then
                        liste_lemmes_beta = liste_lemmes_beta + ", " + ForeignMots
                    End If
                End If
            End While
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmSaisieRequest.SaisieRequest_Suggestions : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        lecture.Close()

        ' Mid(liste_lemmes_beta, 2) drops the leading comma, and the space after it stays.
        ' Mid(Entry, 7) drops the vbCrLf and the first '<br>'.
        If liste_lemmes_beta <> "" Then
            liste_lemmes_beta = Mid(liste_lemmes_beta, 2)
            Entry = Mid(Entry, 7)
        Else
            Entry = "Pas de résultat !"
        End If

        Dim HTML_CSS As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Entry = "<html><body>" + HTML_CSS + vbCrLf + "<font face = 'Gentium' size = '3'>" + Entry + "</font></body></html>"
        fctNavigationGenerale.EmplacementDuFichier(3, access)
        Call fctNavigationGenerale.EnregistreCeDocument(Entry, access)
        Me.ctlWeb.Navigate(access)
    End Sub

End Class
