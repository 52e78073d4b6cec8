' Builds search clauses for frmDonnees from words the user looks up in several lexical data files.
' When the word typed in txtMot ends with a space, txtMot_TextChanged picks a lookup routine from
' the mode named in the window title. Each routine writes its hits as HTML links with a
' "#*MARKER_…" fragment to one template file and loads that file in ctlWeb. A click on a link arms
' timer through ctlWeb_Navigating, and timer_Tick decodes the fragment to show a follow-up page,
' open frmChoisirMG or append a Passage LIKE clause. lstStrong holds the current page's Strong
' numbers for its "Tout sélectionner" link.
Option Compare Text
Imports System.IO

''' <summary>
''' Because of Option Compare Text, InStr, =, &lt;&gt; and Select Case ignore case throughout this
''' class, so "Grec" also matches "grecs" and "Grecque". The .NET Contains calls still compare
''' exactly, which is why they are paired with ToLower on both sides.
''' </summary>
Public Class frmSaisieRequest
    ''' <summary>
    ''' Runs on every edit but only starts a lookup once the text ends in a space, so the space bar
    ''' acts as the submit key. Some branches rewrite txtMot.Text with a trailing space, which
    ''' raises this handler again before the outer call goes on.
    ''' </summary>
    Private Sub txtMot_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.TextChanged
        Dim mot As String = txtMot.Text
        ' The Strong list belongs to the page being shown, so any edit discards it; the lookup
        ' routines fill it again.
        lstStrong.Items.Clear()
        ' A trailing digit marks text in a "word,number" shape. In Greek mode everything from the
        ' first comma on is cut off: "abc,12" becomes "abc ", and the trailing space then triggers
        ' the lookup.
        If IsNumeric(Microsoft.VisualBasic.Right(mot, 1)) = True Then
            If InStr(Me.Text, "/ Grec") <> 0 And InStr(mot, ",") <> 0 Then
                '9
                mot = Microsoft.VisualBasic.Mid(mot, 1, InStr(mot, ",") - 1)
                ' Setting Text raises this handler again at once with "abc "; after that nested
                ' call returns, the outer call carries on with the new text in the box.
                txtMot.Text = mot & " "
            ElseIf InStr(Me.Text, "/ Hébreu") Then
                '18
            End If
        End If
        ' An asterisk anywhere switches the box to a 12-point font and re-runs frmDonnees'
        ' version-change handler. The semantic-field modes below also read the asterisk, as a
        ' request for domain lists instead of words.
        If InStr(txtMot.Text, "*") <> 0 Then
            txtMot.Font = New Font("Gentium", 12)
            frmDonnees.cboVersions_SelectedIndexChanged(sender, e)
        End If
        ' Holds the whole text, not only its last character. It includes the space that triggered
        ' the search, and it is what every lookup routine receives; each routine trims it itself.
        Dim dernier_caractere As String = txtMot.Text
        If Microsoft.VisualBasic.Right(dernier_caractere, 1) <> " " Then Exit Sub
        ' True for every mode whose title contains "grec" in any case: plain Greek, morphology,
        ' derived words, synonyms and semantic fields.
        If InStr(Me.Text.ToLower, "grec") <> 0 Then
            mot = Trim(mot)
            ' 4
            If Microsoft.VisualBasic.Right(mot, 1) = "s" Then
                mot = Microsoft.VisualBasic.Mid(mot, 1, mot.Length - 1) & "j"
                mot = mot
                txtMot.Text = mot & " "
                Exit Sub
            End If
        End If
        '2
        If InStr(Me.Text, "/ Grec") <> 0 Then
            SaisieRequest_Grec(dernier_caractere)
            Exit Sub
        End If
        ' 3 
        If InStr(Me.Text, "/ Hébreu") <> 0 Then
            ' The Hebrew font is applied, then the version chosen in frmDonnees decides the link
            ' type. BHS links make timer_Tick add an AND clause and close the form; the others go
            ' through the general Strong path at the end of timer_Tick.
            txtMot.Font = New Font("OLBHEB", 14)
            If InStr(frmDonnees.cboVersions.Text, "BHS") = 0 Then
                SaisieRequest_Hebreu(dernier_caractere)
                Exit Sub
            Else
                SaisieRequest_Hebreu_BHS(dernier_caractere)
                Exit Sub
            End If

        End If
        ' 5
        If InStr(Me.Text, "/ Français") <> 0 Then
            txtMot.Font = New Font("Gentium", 14)
            SaisieRequest_Francais(dernier_caractere)
            Exit Sub
        End If
        ' 11
        If InStr(Me.Text, "/ Morphologie Grecque") <> 0 Then
            SaisieRequest_MorphologieGrecque(dernier_caractere)
            Exit Sub
        End If
        ' 10
        If InStr(Me.Text, "/ Dérivés grecs") <> 0 Then
            SaisieRequest_DerivesGrecs(dernier_caractere)
            Exit Sub
        End If
        ' 20
        If InStr(Me.Text, "/ Dérivés hébreux") <> 0 Then
            SaisieRequest_DerivesHebreux(dernier_caractere)
            Exit Sub
        End If
        ' 14
        If InStr(Me.Text, "/ Synonymes grecs") <> 0 Then
            SaisieRequest_SynonymesGrecs(dernier_caractere)
            Exit Sub
        End If
        ' 13
        If InStr(Me.Text, "/ Champs sémantiques grecs") <> 0 Then
            ' Without "*" the typed lemma's domains and their words are shown. With "*" the domain
            ' catalogue is searched instead, or listed in full when the text is only "*".
            If InStr(mot, "*") = 0 Then
                SaisieRequest_ChampsSemantiquesGrecs(dernier_caractere)
            Else
                SaisieRequest_ChampsSemantiques_DomainesGrecs(dernier_caractere)
            End If
            Exit Sub
        End If

        ' 22
        If InStr(Me.Text, "/ Champs sémantiques hébreux") <> 0 Then
            ' Without "*" matching Hebrew words are listed, and a click opens that word's domains.
            ' With "*" the domain catalogue is searched, with links to Hebrew domain ranges.
            If InStr(mot, "*") = 0 Then
                SaisieRequest_DomaineHebreu(dernier_caractere)
            Else
                SaisieRequest_ChampsSemantiques_DomainesHebreux(dernier_caractere)
            End If
        End If
    End Sub
    Private Sub SaisieRequest_Grec(ByVal txt As String)
        txt = Trim(txt)
        Dim emplacement As String = "" ' 4
        EmplacementDuFichier(245, emplacement) '4
        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim sous_ligne As String = ""
        Dim bw As String = ""
        Dim strong As String = ""
        Dim ma_forme_grecque As String
        Try
            Do Until monstream.Peek = -1

                '*** 1. lire la ligne
                ligne_sortie = monstream.ReadLine()
                ' Makes the data match the "s"-to-"j" rewriting of the typed word done in
                ' txtMot_TextChanged.
                ligne_sortie = Replace(ligne_sortie, "s,", "j,")
                '*** 2. Si ça contient le caractère spécial...
                If InStr(ligne_sortie, txt) <> 0 Then

                    '*** 3. Définir la ligne-code d'écriture.
                    sous_ligne = Mid(ligne_sortie, InStr(ligne_sortie, ",") + 1, ligne_sortie.Length)
                    ' Keeps what follows the second comma, trimmed: a line "abc,def, 123" gives
                    ' "123", the Strong number used for the definition and the link.
                    sous_ligne = Trim(Mid(sous_ligne, InStr(sous_ligne, ",") + 1, sous_ligne.Length))

                    '*** 4. La ligne-code
                    Definition_Strong_Simplifiee("grec", sous_ligne, strong, bw, False)
                    '*** 5. Créer la ligne de sortie en HTML...
                    horsligne = "<br><br><a title = 'Strong " & sous_ligne & "' href = '#*Request_" & strong & "@G" & sous_ligne & "'><b><font size = '5'>" & strong & "<font size = '3'></b> :<i> " & Trim(bw) & "</i>"
                    '*** 6. ...et enregistrer.
                    Html_Sortie = Html_Sortie & vbCrLf & horsligne
                End If
            Loop
        Catch E As Exception
            ' An error ends the scan but keeps the hits gathered so far, and the page is still
            ' written.
            BP_Log("frmSaisieRequest.SaisieRequest_Grec : " & E.Message & vbCrLf & E.StackTrace)
        End Try
        monstream.Close()

        ma_forme_grecque = ""
        ' 3. Fermer le fichier et s'il n'y a pas de résultat, tester dans LEXIQUE.TXT
        If sous_ligne = "" Then
            ' Runs only when the first scan matched nothing, since sous_ligne is still empty then.
            ' Here the word must be a whole field, enclosed in ";" on both sides.
            EmplacementDuFichier(844, emplacement)
            monstream = New StreamReader(emplacement)
            ' 5.Définir la ligne-code d'écriture à partir de la ligne-code sous forme de Strong...
            Try
                Do Until monstream.Peek = -1
                    ligne_sortie = monstream.ReadLine
                    ' Both separators are rewritten, so a final "s" stored before "," or ";"
                    ' matches the "j" form of the typed word.
                    ligne_sortie = Replace(ligne_sortie, "s,", "j,")
                    ligne_sortie = Replace(ligne_sortie, "s;", "j;")
                    If InStr(ligne_sortie, ";" & txt & ";") <> 0 Then
                        ' The three Mid calls each drop everything up to the next ";", so the
                        ' fourth field remains; the last call cuts it at "@". For "a;b;c;xyz@m"
                        ' the result is "xyz". A matching line needs an "@" after that field,
                        ' otherwise Mid gets a negative length and throws, and the Catch ends the
                        ' scan.
                        ma_forme_grecque = Mid(ligne_sortie, InStr(ligne_sortie, ";") + 1, ligne_sortie.Length)
                        ma_forme_grecque = Mid(ma_forme_grecque, InStr(ma_forme_grecque, ";") + 1, ma_forme_grecque.Length) ' lemme BETA
                        ma_forme_grecque = Mid(ma_forme_grecque, InStr(ma_forme_grecque, ";") + 1, ma_forme_grecque.Length) 'position
                        ma_forme_grecque = Mid(ma_forme_grecque, 1, InStr(ma_forme_grecque, "@") - 1) ' pour enlever le code morphologique éventuel.

                        Dim d As String = ""
                        ' Turns the lemma into a Strong number, which then feeds the same
                        ' definition lookup and the same link shape as the first scan.
                        Strong_Depuis_BetaCode_BaseNT(ma_forme_grecque, sous_ligne, d) '1
                        Definition_Strong_Simplifiee("grec", sous_ligne, strong, bw, False)
                        horsligne = "<br><br><a title = 'Strong " & sous_ligne & "' href = '#*Request_" & strong & "@G" & sous_ligne & "'><b><font size = '5'>" & strong & "<font size = '3'></b> :<i> " & Trim(bw) & "</i>"
                        Html_Sortie = Html_Sortie & vbCrLf & horsligne
                    End If
                Loop
            Catch E As Exception
                BP_Log("frmSaisieRequest.SaisieRequest_Grec : " & E.Message & vbCrLf & E.StackTrace)
            End Try
            monstream.Close()
        End If
        ' Every entry starts with vbCrLf plus "<br><br>". Starting at character 7 drops the first
        ' line break and one "<br>" (2 + 4 characters), so the list opens with a single break.
        If Html_Sortie <> "" Then Html_Sortie = Mid(Html_Sortie, 7, Html_Sortie.Length)

        ' Every lookup in this form writes its page to this same file and then navigates to it.
        ' That plain navigation has no "#", so timer_Tick ignores it.
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        ' Links are shown black without underline and turn red on hover. The same style block is
        ' used for every page built in this form.
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub
    ''' <summary>
    ''' Finds the typed Hebrew word as a whole ";"-delimited field in the file from
    ''' EmplacementDuFichier(82) and lists each distinct Strong number taken from the third field.
    ''' Errors are swallowed without logging. The page is only written when there is at least one
    ''' hit, so an empty search leaves the previous page in ctlWeb.
    ''' </summary>
    Private Sub SaisieRequest_Hebreu(ByVal txt As String)
        txt = Trim(txt)
        '5
        Dim emplacement As String = ""
        EmplacementDuFichier(82, emplacement)

        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim sous_ligne As String = ""
        Dim bw As String = ""
        Dim strong As String = ""

        ' The typed text is reversed character by character before matching, so the data must hold
        ' the word in the reverse order of what was typed into txtMot.
        txt = StrReverse(txt)

        Try
            Do Until monstream.Peek = -1
                '*** 1. lire la ligne
                ligne_sortie = monstream.ReadLine()
                '*** 2. Si ça contient le caractère spécial...
                If InStr(ligne_sortie, ";" & txt & ";") <> 0 Then
                    '*** 3. Définir la ligne-code d'écriture.
                    sous_ligne = Mid(ligne_sortie, InStr(ligne_sortie, ";") + 1, ligne_sortie.Length)
                    ' Third field: for "x;y;123;z" the two Mid calls leave "123;z", and the cut at
                    ' ";" gives "123".
                    sous_ligne = Trim(Mid(sous_ligne, InStr(sous_ligne, ";") + 1, sous_ligne.Length))
                    sous_ligne = Mid(sous_ligne, 1, InStr(sous_ligne, ";") - 1)

                    '*** 4. la lettre originale hébraique plus le Strong
                    Definition_Strong_Simplifiee("hébreu", sous_ligne, strong, bw, False)
                    '*** 5. Créer la ligne de sortie en HTML...
                    horsligne = "<br><br><a title = 'Strong " & sous_ligne & "' href = '#*Request_" & strong & "@H" & sous_ligne & "'><b><font face = 'SBL Hebrew' size = '5'>" & strong & "<font face = 'Gentium' size = '3'></b> :<i> " & Trim(bw) & "</i>"

                    ' Two lines with the same Strong number produce identical HTML, so this
                    ' substring test keeps a single copy.
                    If InStr(Html_Sortie, horsligne) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & horsligne

                End If
            Loop
        Catch E As Exception
        End Try
        monstream.Close()

        ' Nothing is written or shown when there are no hits.
        If Html_Sortie <> "" Then
            Html_Sortie = Mid(Html_Sortie, 7, Html_Sortie.Length)
            EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
            Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
            EnregistreCeDocument(Html_Sortie, emplacement)
            ctlWeb.Navigate(emplacement)
        End If

    End Sub

    ''' <summary>
    ''' Same search, deduplication and page layout as SaisieRequest_Hebreu. Only the link prefix
    ''' differs: "#*BHS_" makes timer_Tick add an AND clause on the Hebrew number and close the form
    ''' after one pick.
    ''' </summary>
    Private Sub SaisieRequest_Hebreu_BHS(ByVal txt As String)
        txt = Trim(txt)
        '5
        Dim emplacement As String = ""
        EmplacementDuFichier(82, emplacement)

        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim sous_ligne As String = ""
        Dim bw As String = ""
        Dim strong As String = ""

        txt = StrReverse(txt)

        Try
            Do Until monstream.Peek = -1
                '*** 1. lire la ligne
                ligne_sortie = monstream.ReadLine()
                '*** 2. Si ça contient le caractère spécial...
                If InStr(ligne_sortie, ";" & txt & ";") <> 0 Then
                    '*** 3. Définir la ligne-code d'écriture.
                    sous_ligne = Mid(ligne_sortie, InStr(ligne_sortie, ";") + 1, ligne_sortie.Length)
                    sous_ligne = Trim(Mid(sous_ligne, InStr(sous_ligne, ";") + 1, sous_ligne.Length))
                    sous_ligne = Mid(sous_ligne, 1, InStr(sous_ligne, ";") - 1)

                    '*** 4. la lettre originale hébraique plus le Strong
                    Definition_Strong_Simplifiee("hébreu", sous_ligne, strong, bw, False)
                    '*** 5. Créer la ligne de sortie en HTML...
                    horsligne = "<br><br><a title = 'Strong " & sous_ligne & "' href = '#*BHS_" & strong & "@H" & sous_ligne & "'><b><font face = 'SBL Hebrew' size = '5'>" & strong & "<font face = 'Gentium' size = '3'></b> :<i> " & Trim(bw) & "</i>"

                    If InStr(Html_Sortie, horsligne) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & horsligne

                End If
            Loop
        Catch E As Exception
        End Try
        monstream.Close()

        If Html_Sortie <> "" Then
            Html_Sortie = Mid(Html_Sortie, 7, Html_Sortie.Length)
            EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
            Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
            EnregistreCeDocument(Html_Sortie, emplacement)
            ctlWeb.Navigate(emplacement)
        End If

    End Sub

    ''' <summary>
    ''' Same Hebrew word search, but the links carry "DSH_" twice. timer_Tick strips the text up to
    ''' the first underscore, and the second copy is what its DSH_ branch detects; that branch opens
    ''' the semantic-field page for the clicked Strong number.
    ''' </summary>
    Private Sub SaisieRequest_DomaineHebreu(ByVal txt As String)
        txt = Trim(txt)
        '5
        Dim emplacement As String = ""
        EmplacementDuFichier(82, emplacement)

        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim sous_ligne As String = ""
        Dim bw As String = ""
        Dim strong As String = ""

        txt = StrReverse(txt)

        Try
            Do Until monstream.Peek = -1
                '*** 1. lire la ligne
                ligne_sortie = monstream.ReadLine()
                '*** 2. Si ça contient le caractère spécial...
                If InStr(ligne_sortie, ";" & txt & ";") <> 0 Then
                    '*** 3. Définir la ligne-code d'écriture.
                    sous_ligne = Mid(ligne_sortie, InStr(ligne_sortie, ";") + 1, ligne_sortie.Length)
                    sous_ligne = Trim(Mid(sous_ligne, InStr(sous_ligne, ";") + 1, sous_ligne.Length))
                    sous_ligne = Mid(sous_ligne, 1, InStr(sous_ligne, ";") - 1)

                    '*** 4. la lettre originale hébraique plus le Strong
                    Definition_Strong_Simplifiee("hébreu", sous_ligne, strong, bw, False)
                    '*** 5. Créer la ligne de sortie en HTML...
                    horsligne = "<br><br><a title = 'Strong " & sous_ligne & "' href = '#*DSH_" & strong & "DSH_@H" & sous_ligne & "'><b><font face = 'SBL Hebrew' size = '5'>" & strong & "<font face = 'Gentium' size = '3'></b> :<i> " & Trim(bw) & "</i>"

                    If InStr(Html_Sortie, horsligne) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & horsligne

                End If
            Loop
        Catch E As Exception
        End Try
        monstream.Close()

        If Html_Sortie <> "" Then
            Html_Sortie = Mid(Html_Sortie, 7, Html_Sortie.Length)
            EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
            Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
            EnregistreCeDocument(Html_Sortie, emplacement)
            ctlWeb.Navigate(emplacement)
        End If

    End Sub
    ''' <summary>
    ''' Hands link handling to timer. While this event runs, ctlWeb.Url still gives the current page
    ''' and the target is only in e.Url, so timer_Tick reads ctlWeb.Url once the navigation has
    ''' happened. Every navigation re-arms the timer, including the load of a freshly written result
    ''' page.
    ''' </summary>
    Private Sub ctlWeb_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        On Error Resume Next
        If IsNothing(ctlWeb.Url) Then Exit Sub
        Dim Af As String = ctlWeb.Url.ToString
        ' After a word was added the title carries a notice. The next navigation restores the
        ' French-mode title, and switching the timer off and on again restarts its interval.
        If Me.Text = "Mot ajouté. Saisir un autre mot ou fermer cette fenêtre." Then
            timer.Enabled = False
            Me.Text = "Request Builder / Français"
        End If

        timer.Enabled = True
    End Sub

    ''' <summary>
    ''' Decodes the fragment of the clicked link and acts on its marker. Every link has the shape
    ''' "#*PREFIX_rest". Markers are tested in a fixed order and most branches end the method, so a
    ''' new marker must not contain a marker that is tested earlier.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick ' exécute l'analyse de l'entrée dans la barre d'adresse de ctlWeb.
        Try
            If IsNothing(ctlWeb.Url) Then Exit Sub
            ' Disarms itself on the first tick that sees a URL, so each navigation is handled
            ' once.
            timer.Enabled = False
            ' --- REQUEST BUILDER : récupérer l'information exclusive du ctlWeb...
            Dim myurl As String = ctlWeb.Url.ToString

            ' The result pages are loaded without a fragment, so the tick that follows their own
            ' navigation ends here.
            If InStr(myurl, "#") = 0 Then
                Exit Sub ' Si le texte est une adresse internet classique (sans #)
            End If

            ' "+2" skips both "#" and "*", then everything up to the first underscore goes:
            ' "#*Request_DERIVES_GRECS_abc@G123" gives "DERIVES_GRECS_abc@G123". Without an
            ' underscore InStr returns 0 and the whole text stays, so "#*TOUT" gives "TOUT".
            Dim mot As String = Mid(myurl, InStr(myurl, "#") + 2, myurl.Length)
            mot = Mid(mot, InStr(mot, "_") + 1, mot.Length)
            ' Suivant la sélection, définir le mot comme désiré...
            frmDonnees.txtMot.Font = New Font("Gentium", 12)

            Dim ma_forme_grecque As String = ""
            Dim strong As String = ""
            Dim ma_forme_grecque_html As String = ""
            Dim bw2 As String = ""
            Try
                ' bw2 becomes the Strong number without its language letter: "abc@G123" gives
                ' "G123", then "123". Only the plain Greek and Hebrew branches below use it.
                bw2 = Mid(mot, InStr(mot, "@") + 1, mot.Length)
                bw2 = Mid(bw2, 2, bw2.Length)
            Catch ex As Exception
            End Try
            ' ANALYSE MORPHOLOGIQUE BARRE
            If InStr(mot, "MGTOUT_") <> 0 Then
                ' Mot morphologie a été choisi...
                mot = Mid(mot, InStr(mot, "_") + 1, mot.Length)
                mot = mot

                frmChoisirMG.lblMot.Text = "*"
                frmChoisirMG.lblTypeDeMot.Text = mot
                ' This form closes before the modal dialog opens. FormClosed brings frmDonnees
                ' back if it already holds a query.
                Me.Close()
                frmChoisirMG.lblMot.Font = New Font("Gentium", "12")
                frmChoisirMG.ShowDialog()
                Exit Sub
            End If
            ' GREC, MORPHOLOGIE GREC 
            If InStr(Me.Text, "Grec") <> 0 And InStr(Me.Text, "Morphologie") = 0 And InStr(Me.Text, "Dérivés") = 0 And InStr(Me.Text, "Synonymes") = 0 And InStr(Me.Text, "Champs") = 0 Then
                ' The text before "@" is the shown form. Its analysis yields a lemma, and the
                ' lemma fills strong, which the closing part of this method splits on commas into
                ' LIKE clauses.
                Dim moté As String = Mid(mot, 1, InStr(mot, "@") - 1)
                Dim hebsyr As String = ""
                Dim afrique As String = ""
                Dim d As String = ""
                Dim qsid As String = ""
                Dim etr As String = ""
                AnalyseMotGrec_Strong_New(moté, hebsyr, afrique, bw2, ma_forme_grecque, d, qsid, etr)

                FormesUniGrecques_APartirDuLemmeBeta(ma_forme_grecque, strong, ma_forme_grecque_html)
                ' STRONG HEBREU
            ElseIf InStr(Me.Text, "Hébreu") <> 0 Then
                ' In the Hebrew modes strong is filled from the bare Strong number instead.
                FormesUniHebreu_APartirDuStrong(bw2, strong, ma_forme_grecque_html)
            End If

            Dim requete As String = ""
            Dim phrase_normale As String = ""
            Dim analyse_morphologique As String = ""

            ' A "#*SUGGEST_<typed>" link from an empty morphology result. The search starts just
            ' after the "S", so the next "_" found is the one after SUGGEST; what follows is the
            ' typed text, which SaisieRequest_Suggestions searches in the selected corpus.
            If InStr(ctlWeb.Url.ToString, "SUGGEST") <> 0 Then
                ' ----------SUGGESTIONS
                phrase_normale = Mid(ctlWeb.Url.ToString, InStr(ctlWeb.Url.ToString, "SUGGEST_") + 1)
                phrase_normale = Mid(phrase_normale, InStr(phrase_normale, "_") + 1)
                Dim myestl_beta As String = Trim(phrase_normale)
                Dim myversion As String = ""
                Dim liste_lemmes As String = ""

                SaisieRequest_Suggestions(myestl_beta, myversion, liste_lemmes)
                Exit Sub
            End If
            ' Morphology links have the shape "#*MORPHOLOGIE_<lemma>@G<number>". The lemma is read
            ' again from the full URL and its morphology code is looked up. frmChoisirMG then
            ' opens with the lemma as word, the first character of the code as word type and the
            ' decoded analysis as tooltip.
            If InStr(ctlWeb.Url.ToString, "MORPHOLOGIE") <> 0 Then
                mot = ctlWeb.Url.ToString
                mot = Mid(mot, InStr(mot, "*") + 1, mot.Length)
                mot = Mid(mot, InStr(mot, "_") + 1, mot.Length)
                mot = Mid(mot, 1, InStr(mot, "@") - 1)
                AnalyseGrec_LemmeBeta_AnalyseMorphologique(mot, phrase_normale, analyse_morphologique)

                frmChoisirMG.lblMot.Font = New Font("SPIonic", "14")
                frmChoisirMG.lblTypeDeMot.Text = Mid(phrase_normale, 1, 1)
                ' TROUVER LE TYPE DE MOT...
                Dim mytype As String = Mid(phrase_normale, 1, 2)

                If InStr(frmDonnees.cboVersions.Text, "(JOS)") <> 0 Or InStr(frmDonnees.cboVersions.Text, "(PHI)") <> 0 Or InStr(frmDonnees.cboVersions.Text, "(APF)") <> 0 Or InStr(frmDonnees.cboVersions.Text, "(OTP)") <> 0 Then
                    frmChoisirMG.lblTypeDeMot.Text = Mid(phrase_normale, 1, 1)

                End If
                ' pour affichage du résultat de l'analyse morphologique de MGTOUT.
                Dim m_attention_apostrophe1 As New ToolTip
                m_attention_apostrophe1.SetToolTip(frmChoisirMG.lblMot, analyse_morphologique)
                frmChoisirMG.lblMot.Text = mot
                Me.Close()
                frmChoisirMG.ShowDialog()
                Exit Sub
            End If
            Dim opération_et_ou_ou As String = ""
            frmDonnees.QuelOperateur(opération_et_ou_ou)
            Dim ligne_à_ajouter_apres_recomposition As String = ""

            ' Adds an OR clause straight to the query text. "DERIVES_GRECS_abc@G123" keeps what
            ' follows two characters past "@", "123", and appends " OR Passage LIKE '%G123>%'".
            ' The form stays open so more words can be added.
            If InStr(mot, "DERIVES_GRECS") <> 0 And InStr(mot, "TOUT_") = 0 Then
                ' --- requete
                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)
                mot = mot
                ligne_à_ajouter_apres_recomposition = " OR Passage LIKE '%G" & mot & ">%'"
                ' --- requete
                frmDonnees.rtfRequete.Text &= ligne_à_ajouter_apres_recomposition
                MessageBox.Show("Mot ajouté", "Dérivés grecs", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub
            End If
            ' --- REQUEST BUILDER : Choisir tous les mots dérivés hébreux
            If InStr(mot, "DERIVES_HEBREUX") <> 0 And InStr(mot, "TOUT_") = 0 Then
                ' --- requete

                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)
                mot = mot

                ligne_à_ajouter_apres_recomposition = " OR Passage LIKE '%H" & mot & ">%'"
                frmDonnees.rtfRequete.Text &= ligne_à_ajouter_apres_recomposition
                MessageBox.Show("Mot ajouté", "Dérivés hébreux", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub
            End If
            ' REQUEST BUILDER /  Choisir tout dans l'AT
            If InStr(myurl, "BHS") <> 0 And InStr(mot, "TOUT_") = 0 Then
                mot = Mid(mot, InStr(mot, "@") + 2)
                ligne_à_ajouter_apres_recomposition = " AND Passage LIKE '%H" & mot & ">%'"
                frmDonnees.rtfRequete.Text &= ligne_à_ajouter_apres_recomposition
                Me.Close()
                Exit Sub

            End If

            ' --- REQUEST BUILDER / BASENT --- "LN_"
            If InStr(mot, "LN_") <> 0 And InStr(mot, "TOUT_") = 0 And InStr(mot, "@") = 0 Then
                'récupérer le domaine...
                RequestBuilder_AjouterLN_DepuisDomaine(mot)
                Exit Sub
            End If

            ' --- "LH_"
            If InStr(mot, "LH_") <> 0 And InStr(mot, "TOUT_") = 0 And InStr(mot, "@") = 0 Then
                'récupérer le domaine...
                RequestBuilder_AjouterLNHebreu_DepuisDomaine(mot)
                Exit Sub
            End If

            ' --- REQUEST BUILDER --- "LN_"
            If InStr(mot, "LN_") <> 0 And InStr(mot, "@") <> 0 Then
                ' --- requete
                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)
                mot = mot
                ligne_à_ajouter_apres_recomposition = " OR Passage LIKE '%G" & mot & ">%'"
                frmDonnees.rtfRequete.Text &= ligne_à_ajouter_apres_recomposition
                MessageBox.Show("Mot ajouté", "Champs sémantiques grecs", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If


            ' --- REQUEST BUILDER : Choisir tous les mots synonymes grecs
            If InStr(mot, "SYNONYMES_GRECS") <> 0 And InStr(mot, "TOUT_") = 0 Then
                ' --- requete
                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)
                mot = mot

                ligne_à_ajouter_apres_recomposition = " OR Passage LIKE '%G" & mot & ">%'"
                frmDonnees.rtfRequete.Text &= ligne_à_ajouter_apres_recomposition
                MessageBox.Show("Mot ajouté", "Synonymes grecs", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub

            End If
            ' --- REQUEST BUILDER : dérivés hébreux 
            If InStr(mot, "DVH_") <> 0 And InStr(mot, "TOUT_") = 0 Then
                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)

                Afficher_DerivesHebreux(mot)

                Exit Sub

            End If
            ' --- REQUEST BUILDER : champs sémantique hébreu
            If InStr(mot, "DSH_") <> 0 And InStr(mot, "TOUT_") = 0 Then
                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)

                SaisieRequest_ChampsSemantiquesHebreux(mot)
                Exit Sub

            End If


            ' --- REQUEST BUILDER : Choisir tous les mots Champs sémantiques grecs
            If InStr(mot, "CHAMPS_SEMANTIQUES_GRECS") <> 0 And InStr(mot, "TOUT_") = 0 Then
                ' --- requete
                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)
                mot = mot
                ligne_à_ajouter_apres_recomposition = " OR Passage LIKE '%G" & mot & ">%'"
                frmDonnees.rtfRequete.Text &= ligne_à_ajouter_apres_recomposition
                MessageBox.Show("Mot ajouté", "Champs sémantiques grecs", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If
            ' --- REQUEST BUILDER : Choisir tous les mots Champs sémantiques hébreux
            If InStr(mot, "CHAMPS_SEMANTIQUES_HEBREUX") <> 0 And InStr(mot, "TOUT_") = 0 Then
                ' --- requete
                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)
                mot = mot
                ligne_à_ajouter_apres_recomposition = " OR Passage LIKE '%H" & mot & ">%'"
                frmDonnees.rtfRequete.Text &= ligne_à_ajouter_apres_recomposition
                MessageBox.Show("Mot ajouté", "Champs sémantiques hébreux", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If
            ' --- REQUEST BUILDER / Un domaine
            If InStr(mot, "LH_") <> 0 And InStr(mot, "TOUT_") = 0 Then
                mot = Mid(mot, InStr(mot, "@") + 2, mot.Length)
                mot = mot
                ligne_à_ajouter_apres_recomposition = " OR Passage LIKE '%H" & mot & ">%'"
                frmDonnees.rtfRequete.Text &= ligne_à_ajouter_apres_recomposition
                MessageBox.Show("Mot ajouté", "Champs sémantiques hébreux", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub

            End If
            ' The "Tout sélectionner" link joins every number in lstStrong, each in angle brackets
            ' and preceded by a comma. In French mode a single link adds its text after "@", for
            ' example "G123".
            If mot = "TOUT" Then
                For i As Integer = 0 To (lstStrong.Items.Count - 1)
                    strong = strong & ",<" & lstStrong.Items(i).ToString & ">"
                Next
            ElseIf InStr(Me.Text, "Français") <> 0 Then
                strong &= Mid(mot, InStr(mot, "@") + 1, mot.Length)

            End If
            ' Trace for a French pick "abc@G123": strong is "G123", the single piece gives " OR
            ' Passage LIKE '%G123>%'", the first piece loses its " OR", and requete ends as "@
            ' Passage LIKE '%G123>%'".
            If Microsoft.VisualBasic.Left(strong, 1) = "," Then strong = Mid(strong, 2, strong.Length)
            Dim mymots() As String = strong.Split(",")
            Dim unstrong As String = ""

            ' reconstituer la phrase...
            For v As Integer = LBound(mymots) To UBound(mymots)
                unstrong = mymots(v)
                If unstrong <> "" Then
                    unstrong = " OR Passage LIKE '%" & unstrong & ">%'"
                End If
                ' Mid from character 4 drops the leading " OR" only while requete is still empty,
                ' so the clauses read "A OR B OR C".
                If requete = "" Then unstrong = Mid(unstrong, 4, unstrong.Length)
                If unstrong <> "" Then
                    requete &= " " & Trim(unstrong)
                End If
            Next
            requete = Replace(requete, " AND Passage", " AND (Passage")
            ' The leading "@" is part of the text handed to frmDonnees through its txtMot box.
            requete = "@" & requete


            ' Nothing is added when no clause was built or when a clause has an empty pattern
            ' ('%%').
            If InStr(requete, "'%%'") <> 0 Or requete = "@" Then Exit Sub
            frmDonnees.txtMot.Text = Trim(requete)
            ' The query is passed by setting frmDonnees.txtMot and then calling its add handler
            ' directly, with Nothing for sender and event arguments.
            frmDonnees.btnAdd_Click(Nothing, Nothing)
            lstStrong.Items.Clear()
            Me.Close()
        Catch ex As Exception
            BP_Log("frmSaisieRequest.timer_Tick : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub
    ''' <summary>
    ''' Prepares the input box when the form opens: a font by mode, an empty clipboard and an
    ''' autocompletion source for txtMot.
    ''' </summary>
    Private Sub frmSaisieRequest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' --- REQUEST BUILDER : charger automatiquement l'auto-complétion...
        Dim str As StreamReader = Nothing
        Dim col As New AutoCompleteStringCollection
        Dim emplacement As String = ""
        ' Focus only works on a visible control, so the form is shown before the focus calls.
        MyBase.Show()
        Me.Focus()
        txtMot.Focus()
        ' The font follows the title. Hebrew is tested first, then Greek, and any other mode gets
        ' the default font.
        If InStr(Me.Text, "Hébreu") <> 0 Then
            txtMot.Font = New Font("OLBHEB", 14)
        ElseIf InStr(Me.Text, "Grec") <> 0 Then
            txtMot.Font = New Font("SPIonic", 14)
        Else
            txtMot.Font = New Font("Gentium", 14)
        End If

        lstStrong.Items.Clear()
        If IO.File.Exists(emplacement) Then
            str = IO.File.OpenText(emplacement)
            While Not str.EndOfStream
                col.Add(str.ReadLine)
            End While

        End If
        ' The clipboard is emptied every time this form loads.
        Clipboard.Clear()
        Try
            str.Close()
        Catch ex As Exception
        End Try
        txtMot.AutoCompleteCustomSource = col
        txtMot.AutoCompleteMode = AutoCompleteMode.Suggest
        txtMot.AutoCompleteSource = AutoCompleteSource.CustomSource
        txtMot.Focus()

    End Sub

    ''' <summary>
    ''' Searches the file from EmplacementDuFichier(135) for lines that contain the typed French
    ''' text anywhere, in any case. The text before "|" starts with "G" for a Greek entry, anything
    ''' else meaning Hebrew, followed by the Strong number. Each hit is a link whose fragment
    ''' carries the prefixed number after "@", and timer_Tick turns that into a LIKE clause. A "Tout
    ''' sélectionner" link is added when there is at least one hit.
    ''' </summary>
    Private Sub SaisieRequest_Francais(ByVal txt As String)
        txt = Trim(txt)
        '1
        Dim emplacement As String = ""
        EmplacementDuFichier(135, emplacement)

        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim sous_ligne As String = ""
        Dim bw As String = ""
        Dim strong As String = ""
        Dim langue As String = ""
        Dim mypolice As String = ""
        Try
            Do Until monstream.Peek = -1
                ligne_sortie = monstream.ReadLine()
                '*** 2. Si ça contient le caractère spécial...
                If InStr(ligne_sortie, txt) <> 0 Or InStr(ligne_sortie.ToLower, txt.ToLower) <> 0 Then
                    '*** 3. Définir la ligne-code d'écriture.
                    sous_ligne = Mid(ligne_sortie, 1, InStr(ligne_sortie, "|") - 1)
                    ' J'extrais l'info maintenant.
                    langue = Mid(sous_ligne, 1, 1)
                    ' Any first character other than "G" selects Hebrew, the Hebrew font and an
                    ' "H" prefix.
                    If langue = "G" Then
                        langue = "grec"
                    Else
                        langue = "hébreu"
                    End If

                    If langue = "grec" Then
                        mypolice = "Gentium"
                    Else
                        mypolice = "SBL Hebrew"
                    End If


                    ' Drops the language letter: "G123" gives "123", and that number is passed to
                    ' the definition lookup.
                    sous_ligne = Mid(sous_ligne, 2, sous_ligne.Length)
                    Definition_Strong_Simplifiee(langue, sous_ligne, strong, bw, False)
                    ' *** 5. Créer la ligne de sortie en HTML...
                    horsligne = "<br><br><a title = 'Strong " & Microsoft.VisualBasic.Mid(langue, 1, 1).ToUpper & sous_ligne & "' href = '#*Request_" & strong & "@" & Microsoft.VisualBasic.Mid(langue, 1, 1).ToUpper & sous_ligne & "'><b><font face = '" & mypolice & "' size = '5'>" & strong & "<font size = '3'></b> :<i> " & Trim(bw) & "</i>"
                    '*** 6. ...et enregistrer.
                    Html_Sortie = Html_Sortie & vbCrLf & horsligne
                    ' Every hit goes into the list, duplicates included, for the "#*TOUT" link.
                    lstStrong.Items.Add(Mid(langue, 1, 1).ToUpper & sous_ligne)
                End If
            Loop
        Catch E As Exception

        End Try
        monstream.Close()
        If Html_Sortie <> "" Then Html_Sortie = Mid(Html_Sortie, 7, Html_Sortie.Length)

        ' horsligne is only set inside a hit, so it tells whether anything matched.
        If horsligne <> "" Then
            Html_Sortie = Html_Sortie & "<br><br><font face = 'Gentium' face = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            Html_Sortie = Html_Sortie & "<font face = 'Gentium' face = '3'>Pas de résultat."
        End If
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)


    End Sub

    Private Sub SaisieRequest_MorphologieGrecque(ByVal txt As String)
        txt = Trim(txt)
        Dim emplacement As String = ""
        EmplacementDuFichier(245, emplacement)
        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim sous_ligne As String = ""
        Dim bw As String = ""
        Dim strong As String = ""
        Dim ma_forme_grecque As String = ""
        Dim ma_forme_grecque_html As String = ""
        ' 1. JE CHOISIS TOUT...
        EmplacementDuFichier(628, ma_forme_grecque_html)
        If txt = "*" Then
            ' The reader opened above is closed before this early exit.
            monstream.Close()
            ctlWeb.Navigate(ma_forme_grecque_html)
            Exit Sub

        End If
        ' 1. NOUVELLE TENTATIVE.
        Dim codeMorpho As String = ""
        Dim mot_saisi As String = txt

        Dim syr As String = ""
        Dim afr As String = ""
        Dim eur As String = ""
        Dim grec As String = ""
        ' When the direct analysis yields a lemma, its morphology code becomes the link tooltip
        ' and the search stops. sous_ligne is still empty on this path, so the link ends in "@G";
        ' timer_Tick uses only the part before "@".
        AnalyseMotGrec_Strong_New(txt, syr, afr, eur, ma_forme_grecque, grec, bw, codeMorpho)
        If ma_forme_grecque <> "" Then
            BetaVersUnicodeGrec2(ma_forme_grecque, strong)
            If bw <> "" Then
                Html_Sortie = "<a title = '" & codeMorpho & "' href = '#*MORPHOLOGIE_" & ma_forme_grecque & "@G" & sous_ligne & "'><b><font size = '5'>" & Trim(strong) & "<font size = '3'></b> :<i> " & Trim(bw) & "</i>"
            Else
                Html_Sortie = "<a title = '" & codeMorpho & "' href = '#*MORPHOLOGIE_" & ma_forme_grecque & "@G" & sous_ligne & "'><b><font size = '5'>" & Trim(strong) & "<font size = '3'></b> :<i> " & Trim(bw) & "</i>"
            End If
        Else
            ' A corpus-specific lemma search, keyed by the exact version title selected in
            ' frmDonnees. An unlisted title skips it.
            If ma_forme_grecque = "" Then
                grec = frmDonnees.cboVersions.Text
                If grec = "Flavius Josèphe (JOS)" Then
                    TrouveLemmeBeta_MotAbsentNTLXX("@JOS", txt, ma_forme_grecque, bw)
                ElseIf grec = "Philon d'Alexandrie (PHI)" Then
                    TrouveLemmeBeta_MotAbsentNTLXX("@PHI", txt, ma_forme_grecque, bw)
                ElseIf grec = "Pères apostoliques grecs (APF)" Then
                    TrouveLemmeBeta_MotAbsentNTLXX("@APF", txt, ma_forme_grecque, bw)
                ElseIf grec = "Pseudépigraphes grecs de l'AT (OTP)" Then
                    TrouveLemmeBeta_MotAbsentNTLXX("@OTP", txt, ma_forme_grecque, bw)
                ElseIf grec = "Nestle-Aland, 27e ed. (NA27)" Then
                    TrouveLemmeBeta_MotAbsentNTLXX("@NA27", txt, ma_forme_grecque, bw)
                ElseIf grec = "Septante (LXX)" Then
                    TrouveLemmeBeta_MotAbsentNTLXX("@LXX", txt, ma_forme_grecque, bw)
                End If

                ' A found lemma ends the search. The definition is left out when it is empty or
                ' "-".
                If ma_forme_grecque <> "" Then
                    BetaVersUnicodeGrec2(ma_forme_grecque, strong)
                    If bw <> "" And bw <> "-" Then
                        Html_Sortie = "<a href = '#*MORPHOLOGIE_" & ma_forme_grecque & "@G" & sous_ligne & "'><b><font size = '5'>" & Trim(strong) & "<font size = '3'></b> :<i> " & Trim(bw) & "</i>"
                    Else
                        Html_Sortie = "<a href = '#*MORPHOLOGIE_" & ma_forme_grecque & "@G" & sous_ligne & "'><b><font size = '5'>" & Trim(strong) & "<font size = '3'></b>"
                    End If
                    ' This jump skips the Close below, so the reader is closed at the label.
                    GoTo tati

                End If
            End If


            Try
                Do Until monstream.Peek = -1
                    ligne_sortie = monstream.ReadLine()
                    ligne_sortie = Replace(ligne_sortie, "s,", "j,")
                    ' Here the first field must equal the word exactly, in any case, unlike the
                    ' substring test of SaisieRequest_Grec.
                    If Microsoft.VisualBasic.Left(ligne_sortie, txt.Length + 1) = txt & "," Then

                        '*** 3. Définir la ligne-code d'écriture.
                        sous_ligne = Mid(ligne_sortie, InStr(ligne_sortie, ",") + 1, ligne_sortie.Length)
                        sous_ligne = Trim(Mid(sous_ligne, InStr(sous_ligne, ",") + 1, sous_ligne.Length))

                        Definition_Strong_Simplifiee("grec", sous_ligne, strong, bw, False)

                        eur = ""
                        afr = ""
                        syr = ""
                        Dim lxx As String = ""
                        Dim code_lxx As String = ""
                        ' The shown form from the definition lookup is analysed again to get the
                        ' lemma placed in the link.
                        AnalyseMotGrec_Strong_New(strong, eur, afr, sous_ligne, ma_forme_grecque, syr, lxx, code_lxx)
                        '*** 6. Créer la ligne de sortie en HTML...
                        horsligne = "<br><br><a title = 'Strong " & sous_ligne & "' href = '#*MORPHOLOGIE_" & ma_forme_grecque & "@G" & sous_ligne & "'><b><font size = '5'>" & strong & "<font size = '3'></b> :<i> " & Trim(bw) & "</i>"
                        '*** 7. ...et enregistrer.
                        Html_Sortie = Html_Sortie & vbCrLf & horsligne
                    End If
                Loop

            Catch E As Exception

            End Try
            monstream.Close()


            '4. Fermer le fichier et s'il n'y a pas de résultat, tester dans le fichier du corpus sélectionné
            If sous_ligne = "" Then
                Dim chemin As String = ""
                afr = frmDonnees.cboVersions.Text
                If afr = "Flavius Josèphe (JOS)" Then
                    chemin = "847"
                ElseIf afr = "Philon d'Alexandrie (PHI)" Then
                    chemin = "846"
                ElseIf afr = "Pères apostoliques grecs (APF)" Then
                    chemin = "843"
                ElseIf afr = "Pseudépigraphes grecs de l'AT (OTP)" Then
                    chemin = "845"
                ElseIf afr = "Nestle-Aland, 27e ed. (NA27)" Then
                    chemin = "850"
                ElseIf afr = "Septante (LXX)" Then
                    chemin = "849"
                End If

                EmplacementDuFichier(chemin, emplacement)
                monstream = New StreamReader(emplacement)
                Try
                    Do Until monstream.Peek = -1
                        ligne_sortie = monstream.ReadLine
                        ligne_sortie = Replace(ligne_sortie, "s,", "j,")
                        ligne_sortie = Replace(ligne_sortie, "s;", "j;")

                        ' REQUEST BUILDER : recherche approximative
                        If ligne_sortie.ToLower.Contains(";" & txt.ToLower & ";") = True Or ligne_sortie.ToLower.Contains(";" & txt.ToLower & "@") = True Then

                            ' Same four-field parse as in SaisieRequest_Grec: the fourth ";"
                            ' field, cut at "@".
                            ma_forme_grecque = Mid(ligne_sortie, InStr(ligne_sortie, ";") + 1, ligne_sortie.Length)
                            ma_forme_grecque = Mid(ma_forme_grecque, InStr(ma_forme_grecque, ";") + 1, ma_forme_grecque.Length)
                            ma_forme_grecque = Mid(ma_forme_grecque, InStr(ma_forme_grecque, ";") + 1, ma_forme_grecque.Length)
                            ma_forme_grecque = Mid(ma_forme_grecque, 1, InStr(ma_forme_grecque, "@") - 1) ' pour enlever le code morphologique éventuel.

                            Dim d As String = ""
                            Strong_Depuis_BetaCode_BaseNT(ma_forme_grecque, sous_ligne, d) '1
                            ' A Strong number of "-" means the lemma has none, so its definition
                            ' comes from the LXX lookup instead.
                            If sous_ligne <> "-" Then
                                Definition_Strong_Simplifiee("grec", sous_ligne, strong, bw, False)
                            Else
                                Definition_Strong_LXX(ma_forme_grecque, bw)
                            End If
                            ' The shown form is the lemma converted for display, replacing
                            ' whatever the definition lookup put in strong.
                            BetaVersUnicodeGrec2(ma_forme_grecque, strong)

                            '*** 6. Créer la ligne de sortie en HTML...
                            horsligne = "<br><br><a title = 'Strong " & sous_ligne & "' href = '#*MORPHOLOGIE_" & ma_forme_grecque & "@G" & sous_ligne & "'><b><font size = '5'>" & strong & "<font size = '3'></b> :<i> " & Trim(bw) & "</i>"
                            '*** 7. ...et enregistrer.
                            Html_Sortie = Html_Sortie & vbCrLf & horsligne
                        End If
                    Loop
                Catch E As Exception
                End Try
            End If
            monstream.Close()

            If Html_Sortie <> "" Then
                ' Drops the leading vbCrLf and "<br>" (6 characters), as in SaisieRequest_Grec.
                Html_Sortie = Mid(Html_Sortie, 7, Html_Sortie.Length)
            Else
                ' The suggestion link carries the trimmed typed text, which timer_Tick passes to
                ' SaisieRequest_Suggestions.
                Html_Sortie = "Pas de résultat : ce mot ne figure pas dans le corpus actuellement sélectionné : <b>" & frmDonnees.cboVersions.Text & "</b>. " &
                            "Voulez-vous des <a title = 'Cliquez ici' href='#*SUGGEST_" & mot_saisi & "'><b>suggestions</b> ?"
            End If
        End If
' The shared exit for every path except "*". It closes the reader, which the jump from the corpus
' search still left open, and then writes and shows the page.
tati:
        monstream.Close()
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub

    ''' <summary>
    ''' Returns through code the morphology code from the first line, in the file from
    ''' EmplacementDuFichier(844), that holds the lemma as a field followed by ";" or "@", and
    ''' through analyse its readable form. The code is everything after the first "@" with all ";"
    ''' removed: "a;b;c;lemma@XYZ;" gives "XYZ". When no line matches, code keeps the caller's value
    ''' (empty from timer_Tick) and analyse is built from that.
    ''' </summary>
    Public Sub AnalyseGrec_LemmeBeta_AnalyseMorphologique(ByVal mot As String, ByRef code As String, ByRef analyse As String)
        Dim emplacement As String = ""
        EmplacementDuFichier(844, emplacement)
        Dim strong_ligne As String = ""
        Dim monstream As StreamReader = Nothing
        monstream = New StreamReader(emplacement)
        Try
            Do Until monstream.Peek = -1

                strong_ligne = monstream.ReadLine()

                If InStr(strong_ligne, ";" & mot & ";") <> 0 Or InStr(strong_ligne, ";" & mot & "@") <> 0 Then

                    strong_ligne = Mid(strong_ligne, InStr(strong_ligne, "@") + 1, strong_ligne.Length)
                    code = Replace(strong_ligne, ";", "")
                    Exit Do
                End If
            Loop
        Catch E As Exception

        End Try
        monstream.Close()

        ' A trailing "j" is turned back into "s" before the code is decoded, reversing the
        ' rewriting used for matching.
        If Microsoft.VisualBasic.Right(code, 1) = "j" Then code = Microsoft.VisualBasic.Mid(code, 1, code.Length - 1) & "s"
        analyse = code
        ' analyse is passed both as the input code and as the place for the readable result.
        LireCodeMorph_BW(analyse, analyse) 'flavius, AT...
        analyse = Trim(analyse)
    End Sub

    Private Sub SaisieRequest_DerivesGrecs(ByVal txt As String)
        txt = Trim(txt)

        Dim emplacement As String = ""
        ' E1.Aller chercher la traduction originale sous forme d'entrée en français :...
        EmplacementDuFichier(245, emplacement)

        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim racine As String = ""
        Dim bw As String = ""
        Dim le_grec As String = ""
        Dim grec_derivés As String = ""
        Dim grec_numerus As String = ""
        Dim racines_grecques As String = ""
        Dim historique As String() = Nothing
        ' Cleared before the scan so that "Tout sélectionner" covers only this page's numbers.
        lstStrong.Items.Clear()
        Dim txt_lemme As String = txt
        Try
            Do Until monstream.Peek = -1
                '*** 1. lire la ligne
                ligne_sortie = monstream.ReadLine()
                ligne_sortie = Replace(ligne_sortie, "s,", "j,")

                '*** 2.Vérifier si le mot traduit apparaît au début du mot ou au milieu.
                If Microsoft.VisualBasic.Left(ligne_sortie, txt_lemme.Length + 1) = txt_lemme & "," Then
                    '*** 3. Définir la ligne-code d'écriture.
                    racine = Mid(ligne_sortie, InStr(ligne_sortie, ",") + 1, ligne_sortie.Length)
                    racine = Trim(Mid(racine, InStr(racine, ",") + 1, racine.Length))

                    Definition_Strong_Simplifiee("grec", racine, le_grec, bw, False) ' Mot grec...

                    bw = Trim(bw)
                    ' Apostrophes become backticks so the definition cannot end the single-quoted
                    ' title attribute.
                    bw = Replace(bw, "'", "`")
                    horsligne = ", <a title = '" & bw & "' title = 'Strong " & racine & "' href = '#*Request_DERIVES_GRECS_" & le_grec & "@G" & racine & "'><b><font size = '5'>" & le_grec

                    ' *** 5. Créer la ligne de sortie en HTML...
                    Html_Sortie = Html_Sortie & vbCrLf & horsligne
                    '*** 6. ...et enregistrer.
                    If racine <> "" Then lstStrong.Items.Add("G" & racine)

                    ' Related words are looked up from the root's Strong number. The two result
                    ' lists are split on a space and on "|" below.
                    TrouverDerives_Strong("grec", le_grec, racine, grec_derivés, grec_numerus)
                    RacinesGrecques_BP(True, "", racine, "", "", racines_grecques, Nothing, 0)

                    historique = grec_derivés.Split(" ")

                    For i As Integer = LBound(historique) To UBound(historique)
                        ' enrichir le html_sortie...
                        txt = historique(i)
                        If txt <> racine Then
                            bw = ""
                            Definition_Strong_Simplifiee("grec", txt, racine, bw, False)
                            bw = Trim(bw)
                            bw = Replace(bw, "'", "`")

                            horsligne = ", <a title = '" & bw & "' title = 'Strong " & txt & "' href = '#*Request_DERIVES_GRECS_" & racine & "@G" & txt & "'><b><font size = '5'>" & racine

                        End If
                        ' When an entry is skipped, horsligne still holds the previous link, so
                        ' this substring test leaves the page unchanged. It also drops repeated
                        ' links.
                        If InStr(Html_Sortie, horsligne) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & horsligne
                        If txt <> "" Then lstStrong.Items.Add("G" & txt)
                    Next

                    ' grec_derivés_septante
                    historique = Nothing
                    ' Entries that contain "XX" get no new link, but lstStrong still receives
                    ' every non-empty entry.
                    historique = racines_grecques.Split("|")
                    For i As Integer = LBound(historique) To UBound(historique)
                        ' enrichir le html_sortie...
                        txt = historique(i)
                        If txt <> racine And InStr(txt, "XX") = 0 Then
                            bw = ""
                            Definition_Strong_Simplifiee("grec", txt, racine, bw, False)
                            bw = Trim(bw)
                            bw = Replace(bw, "'", "`")
                            horsligne = ", <a title = '" & bw & "' title = 'Strong " & txt & "' href = '#*Request_DERIVES_GRECS_" & racine & "@G" & txt & "'><b><font size = '5'>" & racine

                        End If
                        If InStr(Html_Sortie, horsligne) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & horsligne
                        If txt <> "" Then lstStrong.Items.Add("G" & txt)
                    Next

                End If

            Loop
        Catch E As Exception
            BP_Log("frmSaisieRequest.SaisieRequest_DerivesGrecs : " & E.Message & vbCrLf & E.StackTrace)
        End Try
        monstream.Close()

        If horsligne <> "" Then
            Html_Sortie &= "<br><br></font><font face = 'Gentium' size = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            Html_Sortie &= "<br><br><font face = 'Gentium' face = '2'>Pas de résultat."
        End If

        ' The cleanup only runs for a page with hits. Line breaks are removed, and the first
        ' character, the comma that opens the first link, is dropped.
        If Html_Sortie <> "" And InStr(Html_Sortie, "résultat") = 0 Then
            Html_Sortie = Replace(Html_Sortie, vbCrLf, "") ' supprime les sauts de ligne insérés
            Html_Sortie = Trim(Html_Sortie)
            Html_Sortie = Mid(Html_Sortie, 2, Html_Sortie.Length)
        End If
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub

    Private Sub Afficher_DerivesHebreux(ByVal txt As String)
        txt = Trim(txt)
        Dim emplacement As String = ""

        EmplacementDuFichier(245, emplacement)
        Dim monstream As New StreamReader(emplacement)
        monstream.Close()

        Dim Html_Sortie As String = ""
        Dim horsligne_derivés As String = ""
        Dim racine As String = ""
        Dim mot1 As String = ""
        Dim derivés As String = ""
        Dim numerus As String = ""
        Dim mots() As String = Nothing
        Dim mots1() As String = Nothing
        lstStrong.Items.Clear()

        racine = txt

        Dim unmot As String = ""

        ' TROUVER LES MOTS DÉRIVÉS HÉBREUX !
        TrouverDerives_Strong("hébreu", "", racine, derivés, numerus)
        mots1 = numerus.Split(" ")
        mots = derivés.Split(" ")
        ' The loop runs over numerus and reads derivés at the same index, so derivés must have at
        ' least as many entries.
        For i As Integer = LBound(mots1) To UBound(mots1)
            Dim p As String = ""
            unmot = mots1(i)
            txt = mots(i)
            Definition_Strong_Simplifiee("hébreu", txt, p, mot1, False)
            mot1 = Replace(mot1, "'", "`")
            horsligne_derivés = ", </b><font face = 'SBL Hebrew' size = '5'> <a title = '" & mot1 & "' title = 'Strong " & txt & "' href = '#*Request_DERIVES_HEBREUX_" & txt & "@H" & txt & "'><b><font size = '5'><b>" & unmot & "</b></font>"

            If txt <> "" Then lstStrong.Items.Add("H" & txt)
            If txt <> "" Then Html_Sortie &= horsligne_derivés

        Next

        '3.Trouver les dérivés hébreux.
        If Html_Sortie <> "" Then
            Html_Sortie &= "<br><br></font><font face = 'Gentium' size = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            Html_Sortie &= "<br><br><font face = 'Gentium' face = '2'>Pas de résultat."
        End If

        ' Same cleanup as the Greek list: line breaks go and the comma that opens the first entry
        ' is dropped.
        If Html_Sortie <> "" And InStr(Html_Sortie, "résultat") = 0 Then
            Html_Sortie = Replace(Html_Sortie, vbCrLf, "")
            Html_Sortie = Trim(Html_Sortie)
            Html_Sortie = Mid(Html_Sortie, 2, Html_Sortie.Length)
        End If
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)

    End Sub

    ''' <summary>
    ''' Same Hebrew word search as SaisieRequest_Hebreu, with links of the form
    ''' "#*DVH_&lt;form&gt;DVH_@H&lt;number&gt;". The repeated marker survives timer_Tick's
    ''' first-underscore strip and leads to Afficher_DerivesHebreux for the clicked number.
    ''' </summary>
    Private Sub SaisieRequest_DerivesHebreux(ByVal txt As String)
        txt = Trim(txt)
        '1
        Dim emplacement As String = ""
        EmplacementDuFichier(82, emplacement)

        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim sous_ligne As String = ""
        Dim bw As String = ""
        Dim strong As String = ""


        txt = StrReverse(txt)
        Try
            Do Until monstream.Peek = -1
                '*** 1. lire la ligne
                ligne_sortie = monstream.ReadLine()
                '*** 2. Si ça contient le caractère spécial...
                If InStr(ligne_sortie, ";" & txt & ";") <> 0 Then
                    '*** 3. Définir la ligne-code d'écriture.
                    sous_ligne = Mid(ligne_sortie, InStr(ligne_sortie, ";") + 1, ligne_sortie.Length)
                    sous_ligne = Trim(Mid(sous_ligne, InStr(sous_ligne, ";") + 1, sous_ligne.Length))
                    sous_ligne = Mid(sous_ligne, 1, InStr(sous_ligne, ";") - 1)

                    '*** 4. Définir la définition et le strong...
                    Definition_Strong_Simplifiee("hébreu", sous_ligne, strong, bw, False)

                    '*** 5. Créer la ligne de sortie en HTML...
                    horsligne = "<br><br><a title = 'Strong " & sous_ligne & "' href = '#*DVH_" & strong & "DVH_@H" & sous_ligne & "'><b><font face = 'SBL Hebrew' size = '5'>" & strong & "<font face = 'Gentium' size = '3'></b> :<i> " & Trim(bw) & "</i>"
                    '*** 6. ...et enregistrer.
                    If InStr(Html_Sortie, horsligne) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & horsligne

                End If
            Loop
        Catch E As Exception

        End Try
        monstream.Close()


        If Html_Sortie <> "" Then
            Html_Sortie = Mid(Html_Sortie, 7, Html_Sortie.Length)
            EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
            Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
            EnregistreCeDocument(Html_Sortie, emplacement)
            ctlWeb.Navigate(emplacement)
        End If
    End Sub

    Private Sub SaisieRequest_SynonymesGrecs(ByVal txt As String)
        txt = Trim(txt)

        Dim emplacement As String = ""
        ' E1.Aller chercher la traduction originale sous forme d'entrée en français :...
        EmplacementDuFichier(245, emplacement)

        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne As String = ""
        Dim racine As String = ""
        Dim bw As String = ""
        Dim le_grec As String = ""
        Dim grec_derivés As String = ""
        Dim derivés() As String = Nothing
        lstStrong.Items.Clear()
        Dim txt_lemme As String = txt
        Try
            Do Until monstream.Peek = -1

                '*** 1. lire la ligne.
                ligne_sortie = monstream.ReadLine
                ligne_sortie = Replace(ligne_sortie, "s,", "j,")


                '*** 2.Vérifier si le mot traduit apparaît au début du mot ou au milieu.
                If Microsoft.VisualBasic.Left(ligne_sortie, txt_lemme.Length + 1) = txt_lemme & "," Then

                    '*** 3. Définir la ligne-code d'écriture.
                    racine = Mid(ligne_sortie, InStr(ligne_sortie, ",") + 1, ligne_sortie.Length)
                    racine = Trim(Mid(racine, InStr(racine, ",") + 1, racine.Length))

                    ' 1. Trouver la strong équivalente grecque.
                    Definition_Strong_Simplifiee("grec", racine, le_grec, bw, False)

                    bw = Trim(bw)
                    bw = Replace(bw, "'", "`")
                    horsligne = ", <a title = '" & bw & "' title = 'Strong " & racine & "' href = '#*Request_SYNONYMES_GRECS_" & le_grec & "@G" & racine & "'><b><font size = '5'>" & le_grec


                    ' *** 5. Créer la ligne de sortie en HTML...
                    Html_Sortie = Html_Sortie & vbCrLf & horsligne
                    '*** 6. ...et enregistrer.
                    If racine <> "" Then lstStrong.Items.Add("G" & racine)

                    grec_derivés = ""
                    Synonymes_Grecs(racine, "", grec_derivés, txt)

                    ' Each comma-separated entry gets its own definition lookup and link unless it
                    ' equals racine.
                    derivés = grec_derivés.Split(",")
                    For i As Integer = LBound(derivés) To UBound(derivés)
                        ' enrichir le html_sortie...
                        txt = derivés(i)
                        If txt <> racine Then
                            bw = ""
                            Definition_Strong_Simplifiee("grec", txt, racine, bw, False)

                            bw = Trim(bw)
                            bw = Replace(bw, "'", "`")
                            horsligne = ", <a title = '" & bw & "' title = 'Strong " & txt & "' href = '#*Request_SYNONYMES_GRECS_" & racine & "@G" & txt & "'><b><font size = '5'>" & racine
                        End If
                        If InStr(Html_Sortie, horsligne) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & horsligne
                        If txt <> "" Then lstStrong.Items.Add("G" & txt)

                    Next

                End If

            Loop
        Catch E As Exception
            BP_Log("frmSaisieRequest.SaisieRequest_Synonymes : " & E.Message & vbCrLf & E.StackTrace)
        End Try
        monstream.Close()

        If horsligne <> "" Then
            ' Each entry began with vbCrLf and ", ". Removing vbLf leaves vbCr there, so starting
            ' at character 3 drops the vbCr and the comma of the first entry.
            Html_Sortie = Replace(Html_Sortie, vbLf, "") ' pour supprimer le saut de ligne initial
            Html_Sortie = Mid(Html_Sortie, 3, Html_Sortie.Length)
            Html_Sortie &= "<br><br></font><font face = 'Gentium' size = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
        Else
            Html_Sortie &= "<br><br><font face = 'Gentium' face = '2'>Pas de résultat."
        End If

        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        ' This wrapper uses size 4, while most other pages use size 3.
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '4'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub

    ''' <summary>
    ''' Shows the semantic domains of a typed Greek lemma and the words in them. The lemma is
    ''' matched on the first field of file 245. LN_Domaines_Depuis_StrongNT gives the domain text
    ''' lndg for its Strong number, and MiseEnForme_LN_DG turns that text into a comma-separated
    ''' word list. Each word is mapped back to a Strong number: with a number it becomes a
    ''' "#*Request_CHAMPS_SEMANTIQUES_GRECS_" link and a lstStrong entry, without one it is shown in
    ''' gray and cannot be selected.
    ''' </summary>
    Private Sub SaisieRequest_ChampsSemantiquesGrecs(ByVal txt As String)
        txt = Trim(txt)

        Dim emplacement As String = ""
        ' E1.Aller chercher la traduction originale sous forme d'entrée en français :...
        EmplacementDuFichier(245, emplacement)

        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim item_hyperlien_derivés As String = ""
        Dim racine As String = ""
        Dim bw As String = ""
        Dim le_grec As String = ""
        Dim domaine As String = ""
        Dim lndg As String = ""
        Dim derivés() As String = Nothing
        lstStrong.Items.Clear()
        Dim plusieurs_domaines() As String = Nothing
        Dim plusieurs_derivés() As String = Nothing
        Dim txt_lemme As String = txt

        Try
            Do Until monstream.Peek = -1

                '*** 1. lire la ligne.
                ligne_sortie = monstream.ReadLine

                '*** 2.Vérifier si le mot traduit apparaît au début du mot ou au milieu.
                ligne_sortie = Replace(ligne_sortie, "s,", "j,")
                If Microsoft.VisualBasic.Left(ligne_sortie, txt_lemme.Length + 1) = txt_lemme & "," Then

                    '*** 3. Définir la ligne-code d'écriture.
                    racine = Mid(ligne_sortie, InStr(ligne_sortie, ",") + 1, ligne_sortie.Length)
                    racine = Trim(Mid(racine, InStr(racine, ",") + 1, racine.Length))

                    ' 1. Trouver la strong équivalente grecque.
                    Definition_Strong_Simplifiee("grec", racine, le_grec, bw, False)

                    bw = Trim(bw)
                    bw = Replace(bw, "'", "`")
                    item_hyperlien_derivés = "<br><a title = '" & bw & "' href = '#*Request_CHAMPS_SEMANTIQUES_GRECS_" & le_grec & "@G" & racine & "'><font size = '4'>" & le_grec


                    ' LES CHAMPS SEMANTIQUES GRECS
                    LN_Domaines_Depuis_StrongNT(racine, txt, lndg, plusieurs_domaines, plusieurs_derivés)
                    ' domaine receives the word list that is split on commas below; lndg is kept
                    ' for the heading.
                    MiseEnForme_LN_DG(lndg, txt, domaine)
                    bw = ""
                    Html_Sortie = Html_Sortie & vbCrLf & item_hyperlien_derivés
                    If racine <> "" Then lstStrong.Items.Add("G" & racine)

                    '*** 5. Créer la ligne de sortie en HTML...
                    domaine = Trim(domaine)
                    derivés = domaine.Split(",")

                    For i As Integer = LBound(derivés) To UBound(derivés)
                        ' enrichir le html_sortie...
                        txt = derivés(i)
                        bw = ""
                        racine = ""
                        ' Maps the trimmed word back to its Strong number, leaving racine empty
                        ' when there is none.
                        Strong_Depuis_MotUniGrec(racine, Trim(txt))
                        ' le_grec is set to the word before the lookup, and the gray branch shows
                        ' whatever it holds afterwards.
                        le_grec = txt
                        txt = ""
                        Definition_Strong_Simplifiee("grec", racine, le_grec, bw, False)

                        bw = Trim(bw)
                        bw = Replace(bw, "'", "`")
                        If racine <> "" Then
                            item_hyperlien_derivés = ", <a title = '" & bw & "' href = '#*Request_CHAMPS_SEMANTIQUES_GRECS_" & racine & "@G" & racine & "'><font size = '4'>" & le_grec
                        Else
                            If le_grec <> "" Then item_hyperlien_derivés = ", " & "<font size = '4'>" & "<font color = '" & "gray" & "'>" & le_grec & "<font color = '" & "black" & "'>"
                        End If
                        ' Identical entries from overlapping domains appear only once.
                        If InStr(Html_Sortie, item_hyperlien_derivés) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & item_hyperlien_derivés
                        If racine <> "" Then lstStrong.Items.Add("G" & racine)
                        bw = ""
                    Next
                End If

            Loop
        Catch E As Exception
            BP_Log("frmSaisieRequest.SaisieRequest_Synonymes : " & E.Message & vbCrLf & E.StackTrace)
        End Try
        monstream.Close()

        ' item_hyperlien_derivés is only set for a hit, so it tells whether anything was found.
        ' The heading shows the lndg of the last matching lemma.
        If item_hyperlien_derivés <> "" Then
            ' "|" separators in the domain text become line breaks in the blue heading.
            lndg = Replace(lndg, "|", "<br>")
            Html_Sortie = "<br><br><font color = '" & "blue" & "'>" & lndg & "<font color = '" & "black" & "'>:<br>" & Html_Sortie & "<br><br></font><font face = 'Gentium' size = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"

        Else
            Html_Sortie &= "<br><br><font face = 'Gentium' face = '2'>Pas de résultat."
        End If


        If Html_Sortie <> "" And InStr(Html_Sortie, "résultat") = 0 Then
            ' The page starts with "<br><br>". Starting at character 9 drops those 8 characters,
            ' and the next line tidies spaces before commas.
            Html_Sortie = Mid(Html_Sortie, 9, Html_Sortie.Length)
            Html_Sortie = Replace(Html_Sortie, " , ", ", ")
        End If
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub


    ''' <summary>
    ''' Lists domains from the file at EmplacementDuFichier(102). Lines ending in ";" are domain
    ''' headings, and lines ending in ")" are entries whose code sits between "(" and the final ")".
    ''' With "*" alone every heading and entry is listed; otherwise the leading character is dropped
    ''' and entries containing the rest, in any case, are listed under their heading with the match
    ''' in bold. Each entry links as "#*LN_LN_&lt;code&gt;", which timer_Tick passes to
    ''' RequestBuilder_AjouterLN_DepuisDomaine.
    ''' </summary>
    Private Sub SaisieRequest_ChampsSemantiques_DomainesGrecs(ByVal txt As String)
        Dim emplacement As String = ""
        EmplacementDuFichier(102, emplacement)
        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne_derivés As String = ""
        Dim racine As String = ""
        Dim bw As String = ""
        Dim phrase_à_trouver As String = Trim(txt)
        If phrase_à_trouver = "*" Then
            Try
                Do Until monstream.Peek = -1
                    '*** 1. lire la ligne.
                    ligne_sortie = monstream.ReadLine

                    '*** 2. Déterminer le domaine.
                    If Microsoft.VisualBasic.Right(ligne_sortie, 1) = ";" Then
                        ' A heading line starts a new block, and bw keeps that heading for the
                        ' entries that follow it.
                        bw = Microsoft.VisualBasic.Mid(ligne_sortie, 1, InStr(ligne_sortie, ";") - 1)
                        Html_Sortie &= "<br><b>" & bw & "</b><br>"
                    End If

                    If Microsoft.VisualBasic.Right(ligne_sortie, 1) = ")" Then
                        ' For "Head;Sub (3.1-3.20)" racine becomes "3.1-3.20", and the shown text
                        ' becomes "----- Sub (3.1-3.20)".
                        racine = Mid(ligne_sortie, InStr(ligne_sortie, "(") + 1, ligne_sortie.Length)
                        racine = Mid(racine, 1, racine.Length - 1)
                        ligne_sortie = Replace(ligne_sortie, bw & ";", "----- ")
                        horsligne_derivés = "<a href = '#*LN_LN_" & racine & "'>" & ligne_sortie & "</a><br>"

                        ' A heading whose text is already on the page means this entry continues
                        ' the same block; otherwise two breaks open a new one.
                        If InStr(Html_Sortie, bw) = 0 Then
                            Html_Sortie = Html_Sortie & "<br><br>" & horsligne_derivés
                        Else
                            Html_Sortie = Html_Sortie & horsligne_derivés
                        End If
                    End If
                Loop
            Catch E As Exception
                BP_Log("frmSaisieRequest.SaisieRequest_ChampsSemantiques_DomainesGrecs : " & E.Message & vbCrLf & E.StackTrace)
            End Try
            monstream.Close()
            ' Always true inside this block. It skips the search loop, whose reader has just been
            ' closed.
            If phrase_à_trouver = "*" Then GoTo yancy
        End If
        ' Drops the first character, expected to be the "*" that chose this routine; the rest is
        ' the search text.
        phrase_à_trouver = Mid(phrase_à_trouver, 2, phrase_à_trouver.Length)
        Try
            Do Until monstream.Peek = -1
                '*** 1. lire la ligne.
                ligne_sortie = monstream.ReadLine

                '*** 2. Déterminer le domaine.
                If Microsoft.VisualBasic.Right(ligne_sortie, 1) = ";" Then
                    bw = Microsoft.VisualBasic.Mid(ligne_sortie, 1, InStr(ligne_sortie, ";") - 1)
                End If

                ' Heading lines are excluded, and bw always names the last heading read, so each
                ' hit is grouped under its own domain.
                If InStr(ligne_sortie.ToLower, phrase_à_trouver.ToLower) <> 0 And Microsoft.VisualBasic.Right(ligne_sortie, 1) <> ";" Then
                    '*** 3. Définir la ligne-code d'écriture.
                    racine = Mid(ligne_sortie, InStr(ligne_sortie, "(") + 1, ligne_sortie.Length)
                    racine = Mid(racine, 1, racine.Length - 1)
                    ligne_sortie = Replace(ligne_sortie, bw & ";", "----- ")
                    ligne_sortie = Replace(ligne_sortie, phrase_à_trouver, "<b>" & phrase_à_trouver & "</b>")
                    horsligne_derivés = "<a href = '#*LN_LN_" & racine & "'>" & ligne_sortie & "</a><br>"

                    ' An entry without a code gives an empty racine. The user is warned, but the
                    ' entry is still listed.
                    If racine = "" Then MessageBox.Show("Domaine inconnu.")
                    If InStr(Html_Sortie, bw) = 0 Then
                        Html_Sortie = Html_Sortie & "<b>" & bw & "</b><br>" & horsligne_derivés
                    Else
                        Html_Sortie = Html_Sortie & horsligne_derivés
                    End If
                    racine = ""
                End If

            Loop
        Catch E As Exception
            BP_Log("frmSaisieRequest.SaisieRequest_ChampsSemantiques_DomainesGrecs : " & E.Message & vbCrLf & E.StackTrace)
        End Try
        monstream.Close()
yancy:
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub

    ''' <summary>
    ''' Shows the Greek words of a domain range taken from a "LN_&lt;first&gt;-&lt;last&gt;"
    ''' fragment, for example "LN_3.1-3.20" with bounds "3.1" and "3.20". The file from
    ''' EmplacementDuFichier(107) is read up to the first line starting with "3.1;", and from there
    ''' each line is taken up to and including the first one starting with "3.20;". The file must
    ''' therefore keep a range's lines together and in order. Words with a Strong number link as
    ''' "#*LN_LN_@G&lt;number&gt;" and go into lstStrong; words without one ("-") are shown in gray.
    ''' </summary>
    Private Sub RequestBuilder_AjouterLN_DepuisDomaine(ByVal mot As String)
        lstStrong.Items.Clear()
        Dim texte_syllepsique_du_domaine As String = mot
        Dim premier_domaine As String = ""
        Dim liste_lemmes2 As String = ""
        Dim emplacement As String = ""
        ' Mot contient le nom du domaine sous la formule abrégée.
        Dim LN_inclut As String = ""
        ' The text between the first "_" and the first "-" is the lower code; everything after the
        ' "-" is the upper code.
        LN_inclut = Mid(mot, InStr(mot, "_") + 1, mot.Length)
        LN_inclut = Mid(LN_inclut, 1, InStr(LN_inclut, "-") - 1)
        texte_syllepsique_du_domaine = LN_inclut
        premier_domaine = Mid(mot, InStr(mot, "-") + 1, mot.Length)

        EmplacementDuFichier(107, emplacement) '

        Dim strmReader As System.IO.StreamReader = New System.IO.StreamReader(emplacement)

        ' extraire les infos de la ligne... et sélectionner (si le domaine correspond bien à celui sélectionné)
        Dim ma_ligne As String = ""
        Dim sous_racines As String = ""
        Dim sous_multi_domaines As String = ""
        Dim multi_domaines As String = ""
        Dim sous_betacode As String = ""
        Dim dernierDomaineLu As Boolean = False
        Try
            Do Until strmReader.Peek = -1
                '1. J'extrais les infos.
                ma_ligne = strmReader.ReadLine
                ' The first line of the range must start with the lower code followed by ";".
                If Microsoft.VisualBasic.Left(ma_ligne, texte_syllepsique_du_domaine.Length + 1) = texte_syllepsique_du_domaine & ";" Then
                    ma_ligne = Mid(ma_ligne, InStr(ma_ligne, ";") + 1, ma_ligne.Length)
                    ' Fields are ";"-separated: the second is the Strong number ("-" when none),
                    ' the fourth the shown lemma and the sixth the tooltip text. For
                    ' "D;S;x;L;y;T;" these are "S", "L" and "T".
                    sous_racines = Mid(ma_ligne, 1, InStr(ma_ligne, ";") - 1)
                    If sous_racines <> "-" Then lstStrong.Items.Add("G" & sous_racines)
                    ' 4a. Ici, le lemme
                    sous_betacode = Mid(ma_ligne, InStr(ma_ligne, ";") + 1, ma_ligne.Length)
                    sous_betacode = Mid(sous_betacode, InStr(sous_betacode, ";") + 1, sous_betacode.Length)
                    multi_domaines = sous_betacode
                    sous_betacode = Mid(sous_betacode, 1, InStr(sous_betacode, ";") - 1)
                    Dim infos_necessaires As String = Mid(multi_domaines, 1, InStr(multi_domaines, ";") - 1)
                    multi_domaines = Mid(multi_domaines, InStr(multi_domaines, ";") + 1, multi_domaines.Length)
                    multi_domaines = Mid(multi_domaines, InStr(multi_domaines, ";") + 1, multi_domaines.Length)
                    multi_domaines = Mid(multi_domaines, 1, InStr(multi_domaines, ";") - 1)
                    ' Apostrophes become backticks so the tooltip cannot end the single-quoted
                    ' title attribute.
                    multi_domaines = Replace(multi_domaines, "'", "`")
                    multi_domaines = Trim(multi_domaines)

                    If sous_racines <> "-" Then
                        sous_multi_domaines = ", <a title = '" & multi_domaines & "' href = '#*LN_LN_@G" & sous_racines & "'>" & sous_betacode
                    Else
                        sous_multi_domaines = ", <font color = '" & "gray" & "'><a title = '" & multi_domaines & "'>" & sous_betacode & "<font color = '" & "black" & "'>"
                    End If

                    liste_lemmes2 &= sous_multi_domaines

' Reads the following lines one at a time by jumping back here. After the line that starts with
' the upper code has been handled, one more line is read and discarded and the scan ends.
Nouvelle_poussee:
                    '3. Deuxième ligne et les suivantes...
                    ma_ligne = strmReader.ReadLine()
                    If dernierDomaineLu = True Then
                        ' le dernier domaine a déjà été lu
                        GoTo fin_du_domaine
                    End If
                    '
                    If Microsoft.VisualBasic.Left(ma_ligne, premier_domaine.Length + 1) = premier_domaine & ";" Then
                        dernierDomaineLu = True
                    End If

                    ' Later lines use the same field layout as the first one.
                    ma_ligne = Mid(ma_ligne, InStr(ma_ligne, ";") + 1, ma_ligne.Length)
                    sous_racines = Mid(ma_ligne, 1, InStr(ma_ligne, ";") - 1)
                    If sous_racines <> "-" Then lstStrong.Items.Add("G" & sous_racines)
                    sous_betacode = Mid(ma_ligne, InStr(ma_ligne, ";") + 1, ma_ligne.Length)
                    sous_betacode = Mid(sous_betacode, InStr(sous_betacode, ";") + 1, sous_betacode.Length)
                    multi_domaines = sous_betacode
                    sous_betacode = Mid(sous_betacode, 1, InStr(sous_betacode, ";") - 1)
                    multi_domaines = Mid(multi_domaines, InStr(multi_domaines, ";") + 1, multi_domaines.Length)
                    multi_domaines = Mid(multi_domaines, InStr(multi_domaines, ";") + 1, multi_domaines.Length)
                    multi_domaines = Replace(multi_domaines, "'", "`")
                    multi_domaines = Mid(multi_domaines, 1, InStr(multi_domaines, ";") - 1)
                    multi_domaines = Trim(multi_domaines)

                    ' 4c. Le lemme depuis le strong.
                    If sous_racines <> "-" Then MotUniGrec_Depuis_Strong(sous_racines, sous_betacode)
                    '
                    If sous_racines <> "-" Then
                        sous_multi_domaines = ", <a title = '" & multi_domaines & "' href = '#*LN_LN_@G" & sous_racines & "'>" & Trim(sous_betacode)
                    Else
                        sous_multi_domaines = ", <font color = '" & "gray" & "'><a title = '" & multi_domaines & "'>" & sous_betacode & "<font color = '" & "black" & "'>"

                    End If
                    liste_lemmes2 &= sous_multi_domaines
                    GoTo Nouvelle_poussee
                End If
            Loop

        Catch E As Exception
            BP_Log("frmSaisieRequest_RequestBuilder_AjouterLN_DepuisDomaine : " & E.Message & vbCrLf & E.StackTrace)
        End Try
' Reached after the range or after an error. The heading is the domain name for the lower code.
fin_du_domaine:
        strmReader.Close()
        Dim domaine_betacode As String = ""
        LN_Nombre_Domaine(LN_inclut, domaine_betacode)

        If liste_lemmes2 = "" Then
            liste_lemmes2 = "Pas de résultat"
        Else
            ' Drops the comma that opens the first link.
            liste_lemmes2 = Mid(liste_lemmes2, 2, liste_lemmes2.Length)
            liste_lemmes2 = liste_lemmes2 & "<br><br><font face = 'Gentium' face = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner</b></a>"
            liste_lemmes2 = "<font color = '" & "blue" & "'>" & domaine_betacode & "<font color = '" & "black" & "'><br><br>" & liste_lemmes2
        End If
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        liste_lemmes2 = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '4'>" & liste_lemmes2 & "</font></body></html>"
        EnregistreCeDocument(liste_lemmes2, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub

    ''' <summary>
    ''' Each click in the box re-runs frmDonnees' version-change handler, as an asterisk does in
    ''' txtMot_TextChanged.
    ''' </summary>
    Private Sub txtMot_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMot.MouseClick
        frmDonnees.cboVersions_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Lists the Hebrew words whose domain code lies in a "LH_&lt;first&gt;-&lt;last&gt;" range.
    ''' Unlike the Greek version it scans every line of the file from EmplacementDuFichier(104) and
    ''' compares codes through frmReferences.LN_Cle, so that file needs no ordering. Each distinct
    ''' word links as "#*LH_LH_@H&lt;number&gt;" and goes into lstStrong. cpt counts every line in
    ''' range, repeats of a listed word included, and is shown next to "Tout sélectionner".
    ''' </summary>
    Private Sub RequestBuilder_AjouterLNHebreu_DepuisDomaine(ByVal mot As String)
        lstStrong.Items.Clear()
        Dim texte_syllepsique_du_domaine As String = mot
        Dim premier_domaine As String = ""
        Dim liste_lemmes2 As String = ""
        Dim emplacement As String = ""
        ' Mot contient le nom du domaine sous la formule abrégée.
        Dim LN_inclut As String = ""
        ' Example: "LH_12.1-12.50" gives bounds "12.1" and "12.50".
        LN_inclut = Mid(mot, InStr(mot, "_") + 1, mot.Length)
        LN_inclut = Mid(LN_inclut, 1, InStr(LN_inclut, "-") - 1)
        texte_syllepsique_du_domaine = LN_inclut
        premier_domaine = Mid(mot, InStr(mot, "-") + 1, mot.Length)

        Dim mydonnees_bp As String = ""
        EmplacementDuFichier(104, emplacement) '

        Dim strmReader As System.IO.StreamReader = New System.IO.StreamReader(emplacement)
        Dim mydonnees As String = ""
        Dim mystrong_Hebreu_lettre_originale As String = ""
        Dim lien_hebreu As String = ""
        Dim mythéstrong As String = ""
        Dim myhebreu As String = ""
        Dim cpt As Integer = 0
        Try
            Do Until strmReader.Peek = -1
                '1. J'extrais les infos.
                mydonnees = strmReader.ReadLine()

                ' Lines are "<Strong>;<code>". The code is everything after the first ";", and
                ' when it contains a "-" only the part before it is compared: "12.6-12.8" is
                ' compared as "12.6".
                mydonnees_bp = Mid(mydonnees, InStr(mydonnees, ";") + 1, mydonnees.Length)
                If InStr(mydonnees_bp, "-") <> 0 Then

                    mydonnees_bp = Mid(mydonnees_bp, 1, InStr(mydonnees_bp, "-") - 1)
                End If

                ' Compared by domain, then by section. Example: 12.6 lies between 12.1 and 12.50.
                If frmReferences.LN_Cle(mydonnees_bp) >= frmReferences.LN_Cle(texte_syllepsique_du_domaine) And frmReferences.LN_Cle(mydonnees_bp) <= frmReferences.LN_Cle(premier_domaine) Then

                    mystrong_Hebreu_lettre_originale = Mid(mydonnees, 1, InStr(mydonnees, ";") - 1)
                    Definition_Strong_Simplifiee("hébreu", mystrong_Hebreu_lettre_originale, myhebreu, mythéstrong, False)
                    lien_hebreu = ", <font face = 'SBL Hebrew' size = '5'><a title = '" & mythéstrong & "' href = '#*LH_LH_@H" & mystrong_Hebreu_lettre_originale & "'>" & myhebreu & "</font>"
                    ' A word whose link is already on the page is neither listed nor added to
                    ' lstStrong again.
                    If InStr(liste_lemmes2, lien_hebreu) = 0 Then
                        liste_lemmes2 &= lien_hebreu ' liste des lemmes...
                        lstStrong.Items.Add("H" & mystrong_Hebreu_lettre_originale)
                    End If
                    cpt = cpt + 1
                End If

            Loop

        Catch E As Exception
            BP_Log("frmSaisieRequest_RequestBuilder_AjouterLNHebreux_DepuisDomaine : " & E.Message & vbCrLf & E.StackTrace)
        End Try

        strmReader.Close()
        Dim betacode As String = ""
        LN_Nombre_Domaine(LN_inclut, betacode)
        If liste_lemmes2 = "" Then
            liste_lemmes2 = "Pas de résultat"
        Else
            liste_lemmes2 = Mid(liste_lemmes2, 2, liste_lemmes2.Length)
            liste_lemmes2 = liste_lemmes2 & "<br><br><font face = 'Gentium' face = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner <font face = '2'></b><sup>" & cpt.ToString & "</sup></a>"

            liste_lemmes2 = "<font color = '" & "blue" & "'>" & betacode & "<font color = '" & "black" & "'><br><br>" & liste_lemmes2
        End If
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        liste_lemmes2 = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '4'>" & liste_lemmes2 & "</font></body></html>"
        EnregistreCeDocument(liste_lemmes2, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub
    ''' <summary>
    ''' Shows the domain names of one Hebrew Strong number and the words that share its domain code.
    ''' The file from EmplacementDuFichier(104) is read whole and split into
    ''' "&lt;Strong&gt;;&lt;code&gt;" lines. A first pass finds the lines for that number and adds
    ''' one blue heading per distinct domain name. A second pass lists every word whose line ends
    ''' with ";" plus codeDomaine, once per number; each links as
    ''' "#*Request_CHAMPS_SEMANTIQUES_HEBREUX_@H&lt;number&gt;" and goes into lstStrong.
    ''' </summary>
    Private Sub SaisieRequest_ChampsSemantiquesHebreux(ByVal txt As String)
        Dim emplacement As String = ""
        Dim lignes_src As String = ""
        Dim sous_sous_ligne As String = ""
        Dim horsligne_derivés As String = ""
        Dim ma_ligne As String
        ' D1.Aller chercher le nom complet du domaine...

        Dim calcul_de_LN As String = ""
        Dim strong_hebreu As String = ""
        Dim mythéstrong As String = ""
        Dim betacode As String = ""
        Dim codeDomaine As String = ""
        Dim cpt As Integer = 0
        EmplacementDuFichier(104, emplacement)
        Dim fichier_intégral_104 As New StreamReader(emplacement)
        ' The file is read whole because both passes scan it.
        lignes_src = fichier_intégral_104.ReadToEnd
        fichier_intégral_104.Close()

        ' J'ajoute toutes les définitions au ctlWeb, grâce au codage LN déjà existant.
        Dim nomDomaine As String = ""
        Dim source_html As String = ""
        ' Splitting on vbCr and then removing vbLf from each piece turns CRLF line ends into
        ' separate lines.
        Dim lignes() As String = lignes_src.Split(vbCr)
        Try
            For Each source_html In lignes
                source_html = Replace(source_html, vbLf, "")
                ' --- REQUEST BUILDER : 
                If Mid(source_html, 1, InStr(source_html, ";") - 1) = txt Then
                    ma_ligne = Mid(source_html, InStr(source_html, ";") + 1, source_html.Length)
                    ' codeDomaine keeps the domain code of the first matching line, and only that
                    ' domain's words are listed below.
                    If codeDomaine = "" Then
                        codeDomaine = Mid(source_html, InStr(source_html, ";") + 1, source_html.Length)
                        LN_Nombre_Domaine(codeDomaine, calcul_de_LN)
                        sous_sous_ligne = "<font color = '" & "blue" & "' face = 'Gentium' size = '3'>" & calcul_de_LN & "<font color = '" & "black" & "'><br></font>"
                    Else
                        ' Each later matching line adds its domain name as another heading, unless
                        ' that name is already in the text.
                        LN_Nombre_Domaine(Mid(source_html, InStr(source_html, ";") + 1, source_html.Length), nomDomaine)
                        If InStr(sous_sous_ligne, nomDomaine) = 0 Then
                            sous_sous_ligne &= "<font color = '" & "blue" & "' face = 'Gentium' size = '3'>" & nomDomaine & "<font color = '" & "black" & "'><br></font>"
                        End If
                    End If

                End If

            Next
        Catch E As Exception
        End Try

        For Each source_html In lignes
            source_html = Replace(source_html, vbLf, "")
            ' With code "12.5", a line "123;12.5" matches and "123;112.5" does not, because the
            ' ";" is part of the test.
            If Microsoft.VisualBasic.Right(source_html, codeDomaine.Length + 1) = ";" & codeDomaine Then
                strong_hebreu = Mid(source_html, 1, InStr(source_html, ";") - 1)
                strong_hebreu = strong_hebreu
                betacode = ""
                mythéstrong = ""
                Definition_Strong_Simplifiee("hébreu", strong_hebreu, betacode, mythéstrong, False)
                mythéstrong = Replace(mythéstrong, "'", "`")
                horsligne_derivés = " <font face = 'SBL Hebrew' size = '5'><a title = '" & mythéstrong & "' href = '#*Request_CHAMPS_SEMANTIQUES_HEBREUX_@H" & strong_hebreu & "'>" & betacode & "</a></font>"
                ' A number that is already linked is skipped, so cpt counts distinct words.
                If InStr(sous_sous_ligne, "@H" & strong_hebreu & "'") = 0 Then
                    lstStrong.Items.Add("H" & strong_hebreu)
                    sous_sous_ligne &= horsligne_derivés
                    cpt = cpt + 1
                End If

            End If
        Next
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        If sous_sous_ligne <> "" Then
            sous_sous_ligne &= "<br><br></p><p align = 'left'><font face = 'Gentium' face = '3'><b><a href = '#*TOUT'>&#8250; Tout sélectionner </b><sup><font size = '2'>(" & cpt.ToString & ")</font></sup></a>"
        Else
            sous_sous_ligne &= "<br><br><font face = 'Gentium' face = '3'>Pas de résultat."
        End If
        sous_sous_ligne = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & sous_sous_ligne & "</font></body></html>"
        EnregistreCeDocument(sous_sous_ligne, emplacement)
        ctlWeb.Navigate(emplacement)

    End Sub

    ''' <summary>
    ''' Lists and searches the same domain file as SaisieRequest_ChampsSemantiques_DomainesGrecs,
    ''' with the same rules. The entries link as "#*LH_LH_&lt;code&gt;", so timer_Tick sends them to
    ''' RequestBuilder_AjouterLNHebreu_DepuisDomaine.
    ''' </summary>
    Private Sub SaisieRequest_ChampsSemantiques_DomainesHebreux(ByVal txt As String)
        Dim emplacement As String = ""
        EmplacementDuFichier(102, emplacement)
        Dim monstream As New StreamReader(emplacement)
        Dim ligne_sortie As String = ""
        Dim Html_Sortie As String = ""
        Dim horsligne_derivés As String = ""
        Dim racine As String = ""
        Dim bw As String = ""
        Dim phrase_à_trouver As String = Trim(txt)
        If phrase_à_trouver = "*" Then
            Try
                Do Until monstream.Peek = -1
                    '*** 1. lire la ligne.
                    ligne_sortie = monstream.ReadLine

                    '*** 2. Déterminer le domaine.
                    If Microsoft.VisualBasic.Right(ligne_sortie, 1) = ";" Then
                        bw = Microsoft.VisualBasic.Mid(ligne_sortie, 1, InStr(ligne_sortie, ";") - 1)
                        Html_Sortie &= "<br><b>" & bw & "</b><br>"
                    End If

                    If Microsoft.VisualBasic.Right(ligne_sortie, 1) = ")" Then
                        racine = Mid(ligne_sortie, InStr(ligne_sortie, "(") + 1, ligne_sortie.Length)
                        racine = Mid(racine, 1, racine.Length - 1)
                        ligne_sortie = Replace(ligne_sortie, bw & ";", "----- ")
                        horsligne_derivés = "<a href = '#*LH_LH_" & racine & "'>" & ligne_sortie & "</a><br>"

                        If InStr(Html_Sortie, bw) = 0 Then
                            Html_Sortie = Html_Sortie & "<br><br>" & horsligne_derivés
                        Else
                            Html_Sortie = Html_Sortie & horsligne_derivés
                        End If
                    End If
                Loop
            Catch E As Exception
                BP_Log("frmSaisieRequest.SaisieRequest_ChampsSemantiques_DomainesHebreux: " & E.Message & vbCrLf & E.StackTrace)
            End Try
            monstream.Close()
            ' Always true inside this block. It skips the search loop, whose reader has just been
            ' closed.
            If phrase_à_trouver = "*" Then GoTo yancy
        End If
        ' Drops the first character, expected to be the "*" that chose this routine.
        phrase_à_trouver = Mid(phrase_à_trouver, 2, phrase_à_trouver.Length)
        Try
            Do Until monstream.Peek = -1
                '*** 1. lire la ligne.
                ligne_sortie = monstream.ReadLine

                '*** 2. Déterminer le domaine.
                If Microsoft.VisualBasic.Right(ligne_sortie, 1) = ";" Then
                    bw = Microsoft.VisualBasic.Mid(ligne_sortie, 1, InStr(ligne_sortie, ";") - 1)
                End If

                If InStr(ligne_sortie.ToLower, phrase_à_trouver.ToLower) <> 0 And Microsoft.VisualBasic.Right(ligne_sortie, 1) <> ";" Then
                    '*** 3. Définir la ligne-code d'écriture.
                    racine = Mid(ligne_sortie, InStr(ligne_sortie, "(") + 1, ligne_sortie.Length)
                    racine = Mid(racine, 1, racine.Length - 1)
                    ligne_sortie = Replace(ligne_sortie, bw & ";", "----- ")
                    ligne_sortie = Replace(ligne_sortie, phrase_à_trouver, "<b>" & phrase_à_trouver & "</b>")
                    horsligne_derivés = "<a href = '#*LH_LH_" & racine & "'>" & ligne_sortie & "</a><br>"

                    If racine = "" Then MessageBox.Show("Domaine inconnu.")
                    If InStr(Html_Sortie, bw) = 0 Then
                        Html_Sortie = Html_Sortie & "<b>" & bw & "</b><br>" & horsligne_derivés
                    Else
                        Html_Sortie = Html_Sortie & horsligne_derivés
                    End If
                    racine = ""
                End If
            Loop
        Catch E As Exception
            BP_Log("frmSaisieRequest.SaisieRequest_ChampsSemantiques_DomainesHebreux : " & E.Message & vbCrLf & E.StackTrace)
        End Try
        monstream.Close()
yancy:
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        ' Drops the leading "<br>" that starts the "*" listing.
        If Html_Sortie <> "" And Html_Sortie.Length > 5 And Microsoft.VisualBasic.Left(Html_Sortie, 4) = "<br>" Then Html_Sortie = Mid(Html_Sortie, 5, Html_Sortie.Length)
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)
    End Sub

    ''' <summary>
    ''' Returns to frmDonnees when this form closes, but only when its query box is not empty.
    ''' </summary>
    Private Sub frmSaisieRequest_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If frmDonnees.rtfRequete.Text <> "" Then
            frmDonnees.Show()
            frmDonnees.Focus()
        End If
    End Sub


    Private Sub SaisieRequest_Suggestions(ByVal mot_partiel_beta As String, ByVal version As String, ByRef liste_lemmes_beta As String)
        Dim emplacement As String = ""

        If version <> "" Then
            ' Select Case compares without regard to case here, so "jos" selects the same file as
            ' "JOS".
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
            ' --- REQUEST BUILDER : 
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
        Dim ligne_lemme As String = ""
        Dim horsligne As String = ""
        Dim Html_Sortie As String = ""
        Dim lemme_grec As String = ""
        Dim theStrong As String = ""
        Dim mot_absent As String = ""
        Dim traductionHTML As String = ""
        Dim strmReader As System.IO.StreamReader

        EmplacementDuFichier(version, emplacement)
        strmReader = New System.IO.StreamReader(emplacement)
        Try
            Do Until strmReader.Peek = -1
                ligne_lemme = strmReader.ReadLine
                ' The partial text may appear anywhere in the line, in any case. The lemma is then
                ' the fourth ";" field cut at "@", as in SaisieRequest_Grec.
                If ligne_lemme.ToLower.Contains(mot_partiel_beta.ToLower) Then
                    lemme_grec = Mid(ligne_lemme, InStr(ligne_lemme, ";") + 1, ligne_lemme.Length)
                    lemme_grec = Mid(lemme_grec, InStr(lemme_grec, ";") + 1, lemme_grec.Length)
                    lemme_grec = Mid(lemme_grec, InStr(lemme_grec, ";") + 1, lemme_grec.Length)
                    lemme_grec = Mid(lemme_grec, 1, InStr(lemme_grec, "@") - 1)

                    Dim d As String = ""
                    Strong_Depuis_BetaCode_BaseNT(lemme_grec, theStrong, d)
                    ' A Strong number of "-" means the lemma has none, so its definition comes
                    ' from the LXX lookup.
                    If theStrong <> "-" Then
                        Definition_Strong_Simplifiee("grec", theStrong, mot_absent, traductionHTML, False)
                    Else
                        Definition_Strong_LXX(lemme_grec, traductionHTML)
                    End If

                    ' --- REQUEST BUILDER : 
                    BetaVersUnicodeGrec2(lemme_grec, mot_absent)

                    horsligne = "<br><br><a title = 'Strong " & theStrong & "' href = '#*MORPHOLOGIE_" & lemme_grec & "@G" & theStrong & "'><b><font size = '4'>" & mot_absent & "<font size = '3'></b> :<i> " & Trim(traductionHTML) & "</i>"
                    If InStr(Html_Sortie, horsligne) = 0 Then Html_Sortie = Html_Sortie & vbCrLf & horsligne
                    ' Each lemma is appended as ", lemma", so the list starts with a comma that is
                    ' removed below.
                    If InStr(liste_lemmes_beta, ", " & lemme_grec & ",") = 0 Then liste_lemmes_beta = liste_lemmes_beta & ", " & lemme_grec
                End If
            Loop
        Catch E As Exception
            BP_Log("frmSaisieRequest.SaisieRequest_Suggestions : " & E.Message & vbCrLf & E.StackTrace)
        End Try

        strmReader.Close()

        ' Mid from character 2 drops the leading comma but keeps the space after it. The HTML
        ' loses its first 6 characters, the vbCrLf and the first "<br>".
        If liste_lemmes_beta <> "" Then
            liste_lemmes_beta = Mid(liste_lemmes_beta, 2)
            Html_Sortie = Mid(Html_Sortie, 7)
        Else
            Html_Sortie = "Pas de résultat !"
        End If

        Dim mise_en_forme As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Html_Sortie = "<html><body>" & mise_en_forme & vbCrLf & "<font face = 'Gentium' size = '3'>" & Html_Sortie & "</font></body></html>"
        EmplacementDuFichier(3, emplacement) ' référence au modèle HTML (.\fichiers complémentaires\modèle_html_temporaire.htm)
        EnregistreCeDocument(Html_Sortie, emplacement)
        ctlWeb.Navigate(emplacement)

    End Sub

End Class
