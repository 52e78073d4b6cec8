' Builds side-by-side columns of parallel Bible passages in a form whose window title chooses one
' of three modes: Samuel, Kings and Chronicles parallels, Old Testament quotations in the New
' Testament, or, for any other title, a gospel synopsis with up to four columns. Load fills
' lstPericopes from a data file chosen by mode. Selecting an item rebuilds the RichTextBox columns
' in flow. The search routines turn the reference typed in txtRef into a list item and set
' lstPericopes.Text, which selects any matching item and so triggers that rebuild. Option Compare
' Text makes the = and <> comparisons, and the InStr and Replace calls without a comparison
' argument, ignore case.
Option Compare Text

Public Class frmSynopse

    ''' <summary>
    ''' Runs when the form loads. It first switches off frmWeb.timer_Web, then branches on the
    ''' title. The Samuel/Kings/Chronicles mode fills the list and runs the search. The quotation
    ''' mode fills the list and stops without searching. Any other title falls through to the gospel
    ''' list built below. Errors anywhere in the handler are logged rather than shown.
    ''' </summary>
    Private Sub frmSynopse_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        Try

            'Arrêt du timer sur la page Web
            frmWeb.timer_Web.Enabled = False

            'Synopse SamKiCh
            If Me.Text = "Parallèles Samuel, Chroniques, Rois" Then

                'Générer la synopse
                Synopse_SamKiCh()

                'Rechercher la conjointe depuis frmMain
                If Not txtRef.Text = "" Then
                    btnRechercher_Click(sender, e)
                End If

                'Interrompre la procédure
                Exit Sub

                'Citations de l'AT dans le NT
            ElseIf Me.Text = "Citations de l'Ancien Testament dans le Nouveau Testament" Or Me.Text = "Citations de l'Ancien Testament dans le Nouveau Testament (AT/NT)" Then

                'Générer la synopse
                Synopse_Quotes()

                'Interrompre la procédure
                Exit Sub

            End If

            'Déclarations des variables
            Dim EmplacementDuFichier As String = ""
            ' File 646 holds one pericope per line: its name, then the Mark, Matthew, Luke and
            ' John references, separated by '|'. Only the name column is loaded here; the
            ' selection handler and btnRechercher_Click read the same file again for the
            ' references.
            fctNavigationGenerale.EmplacementDuFichier(646, EmplacementDuFichier)
            Dim reader_Pericopes As New System.IO.StreamReader(EmplacementDuFichier)
            Dim ligne_Pericope As String = ""

            Try

                While reader_Pericopes.Peek <> -1

                    ligne_Pericope = reader_Pericopes.ReadLine
                    ' InStr returns a 1-based position, so any non-zero value counts as True. For
                    ' a line 'Name | Mrk 1:9-11 | ...' the item is 'Name'; a line without '|' is
                    ' added whole.
                    If InStr(ligne_Pericope, "|") Then
                        ligne_Pericope = Trim(Mid(ligne_Pericope, 1, InStr(ligne_Pericope, "|") - 1))
                    End If
                    lstPericopes.Items.Add(ligne_Pericope)

                End While

            Catch ex As Exception

            End Try

            ' A read error is swallowed by the inner Catch, so the list keeps every name added
            ' before it and the reader is still closed here.
            reader_Pericopes.Close()

            'Rechercher la conjointe depuis frmMain
            If Not txtRef.Text = "" Then
                ' The search runs only after the list is filled, because it ends by setting
                ' lstPericopes.Text, which can select an item only when that item already exists.
                btnRechercher_Click(sender, e)
            End If

            'Sibylline, positionner sur Prologue
            Dim leLivre As String = Trim(frmMain.cboLivres.Text)
            ' The book shown in frmMain decides the starting item. For any book other than the
            ' four gospels, '1. Prologue' is selected. This happens after the search above, so it
            ' can replace what the search selected, and the change of selection builds its
            ' synopsis.
            If leLivre <> "Matthieu" And leLivre <> "Marc" And leLivre <> "Luc" And leLivre <> "Jean" Then
                lstPericopes.Text = "1. Prologue"
            End If

        Catch ex As Exception
            ' Errors from list building and searching are written through
            ' fctGestionDesErreurs.BP_Log; the form still opens with whatever was loaded.
            fctGestionDesErreurs.BP_Log(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the columns for the item just selected. Each special mode has its own generator.
    ''' The gospel synopsis is built inline below, with one RichTextBox for each gospel whose
    ''' reference contains ':', added in the order Mark, Matthew, Luke, John.
    ''' </summary>
    Private Sub lstPericopes_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstPericopes.SelectedIndexChanged

        ' A title containing '*' makes every selection change do nothing, in all three modes.
        If InStr(Me.Text, "*") = 0 Then

            'Synopse SamKiCh
            If Me.Text = "Parallèles Samuel, Chroniques, Rois" Then
                Generer_Paralleles_SamuelChroniquesRois()
                Exit Sub

                'Citations de l'AT dans le NT
            ElseIf Me.Text = "Citations de l'Ancien Testament dans le Nouveau Testament" Or Me.Text = "Citations de l'Ancien Testament dans le Nouveau Testament (AT/NT)" Then
                ' Both titles take this branch, as in Load.
                Generer_Quotes()
                Exit Sub

                'Autres synopses
            Else
                'Déclarations des variables
                Dim EmplacementDuFichier As String = ""
                fctNavigationGenerale.EmplacementDuFichier(646, EmplacementDuFichier)
                Dim reader_Pericopes As New System.IO.StreamReader(EmplacementDuFichier)
                Dim ligne_Pericope As String = ""
                ' The selected name is looked up again in file 646 to recover its four references.
                Dim lePericope As String = lstPericopes.Text
                Dim lesVersets As String = ""

                Try

                    'Remplir la synopse
                    While reader_Pericopes.Peek <> -1

                        ligne_Pericope = reader_Pericopes.ReadLine
                        ' The match is a substring test, so the first line that contains the
                        ' selected name anywhere is used, and only the text after its first '|' is
                        ' kept.
                        If ligne_Pericope.Contains(lePericope) Then
                            lesVersets = Mid(ligne_Pericope, InStr(ligne_Pericope, "|") + 1, ligne_Pericope.Length)
                            Exit While
                        End If

                    End While

                Catch ex As Exception
                End Try

                reader_Pericopes.Close()

                'Déclarations des variables
                lesVersets = Trim(lesVersets)
                ' The remaining text is cut at successive '|' characters into the Mark, Matthew,
                ' Luke and John references. ' Mrk 1:9-11 | Mat 3:13-17 | Luk 3:21-22 | ' gives
                ' 'Mrk 1:9-11', 'Mat 3:13-17', 'Luk 3:21-22' and an empty John reference, which
                ' produces no column.
                Dim referenceMarc As String = ""
                referenceMarc = Trim(lesVersets)
                ' Each cut needs a '|' ahead of it. With none left, InStr returns 0, Mid receives
                ' a length of -1 and throws, and this handler has no Catch around these steps.
                referenceMarc = Trim(Mid(lesVersets, 1, InStr(lesVersets, "|") - 1))
                lesVersets = Mid(lesVersets, InStr(lesVersets, "|") + 1, lesVersets.Length)
                Dim referenceMatthieu As String = ""
                referenceMatthieu = Trim(Mid(lesVersets, 1, InStr(lesVersets, "|") - 1))
                lesVersets = Mid(lesVersets, InStr(lesVersets, "|") + 1, lesVersets.Length)
                Dim referenceLuc As String = ""
                referenceLuc = Trim(Mid(lesVersets, 1, InStr(lesVersets, "|") - 1))
                lesVersets = Mid(lesVersets, InStr(lesVersets, "|") + 1, lesVersets.Length)
                Dim referenceJean As String = ""
                referenceJean = Trim(lesVersets)
                Dim leLivre As String = ""
                Dim leChapitre As String = ""
                Dim leVerset As String = ""
                Dim leMarcOriginal As String = ""
                Dim leMatthieuOriginal As String = ""
                Dim leLucOriginal As String = ""
                Dim leJeanOriginal As String = ""
                ' Old columns are removed before any new ones are added, so a pericope with no
                ' usable reference leaves the panel empty.
                flow.Controls.Clear()

                Dim versetFin As String = ""
                Dim laVersion As String = ""

                ' The book and version returned here set the version for all four columns. The
                ' chapter and verse variables are overwritten for each gospel below.
                fctNavigationGenerale.DeterminerPassage_FeuilleActive(leLivre, leChapitre, leVerset, laVersion)

                Dim LeTestament As String = ""
                fctAnalyseMorphologique.ATouNT(leLivre, LeTestament)

                'Déterminer la version
                If LeTestament = "AT" Then
                    laVersion = "LSG"
                End If
                ' Example: an Old Testament book in the active sheet gives LSG whatever the
                ' version. A New Testament book read in 'SBL GNT' or 'LXX' gives NA27. Any other
                ' version is used unchanged.
                Dim CopieLaVersion As String = laVersion

                If CopieLaVersion = "SBL" Or CopieLaVersion = "SBL GNT" Or CopieLaVersion = "NA27" Or
                CopieLaVersion = "PAR" Or CopieLaVersion = "PAR2" Or CopieLaVersion = "BGR" Or CopieLaVersion = "LXX" Then
                    laVersion = "NA27"
                End If


                'Construire la synopse - Marc
                If InStr(referenceMarc, ":") Then
                    Dim rtb As New RichTextBox
                    ' References use a three-character book code, a space, then chapter:verse.
                    ' 'Mrk 1:9-11' gives book 'Mrk' (characters 1 to 3), chapter '1' (from
                    ' character 5 up to ':') and verse '9-11' (after ':').
                    leLivre = Mid(referenceMarc, 1, 3)
                    leChapitre = Mid(referenceMarc, 5, referenceMarc.Length)
                    leChapitre = Mid(leChapitre, 1, InStr(leChapitre, ":") - 1)
                    leVerset = Mid(referenceMarc, InStr(referenceMarc, ":") + 1, referenceMarc.Length)
                    ' The full verse text, including any part after ';', is passed to
                    ' frmMain.LireBible_BW, which returns the passage in leMarcOriginal. The steps
                    ' below only trim that returned text.
                    frmMain.LireBible_BW(leLivre, Trim(leChapitre), Trim(leVerset), laVersion, "", leMarcOriginal, False)

                    ' From here on, only the first verse group before ';' matters for trimming.
                    ' For '9-11; 14' the trimming uses '9-11'.
                    If InStr(leVerset, ";") Then
                        leVerset = Mid(leVerset, 1, InStr(leVerset, ";") - 1)
                    End If

                    'Déterminer le verset de fin                
                    versetFin = leVerset
                    ' The letters a, b, c and ']' are removed so that partial-verse markers do not
                    ' disturb the number search. '9b-11' becomes '9-11'.
                    versetFin = Replace(versetFin, "a", "")
                    versetFin = Replace(versetFin, "b", "")
                    versetFin = Replace(versetFin, "c", "")
                    versetFin = Replace(versetFin, "]", "")
                    Dim versetFin2 As String = ""

                    ' After this step versetFin holds the first verse of the range and versetFin2
                    ' the last. For '9-11' they are '9' and '11'. versetFin2 is cut from the
                    ' unstripped leVerset, so '11a' can remain, which Val later reads as 11.
                    If InStr(versetFin, "-") Then
                        versetFin = Mid(versetFin, 1, InStr(versetFin, "-") - 1)
                        versetFin2 = Mid(leVerset, InStr(leVerset, "-") + 1, leVerset.Length)
                    End If
                    ' A single verse makes both values equal, which selects the single-verse
                    ' branch of the end trimming below.
                    If versetFin2 = "" Then
                        versetFin2 = versetFin
                    End If
                    ' The first verse keeps only the number before its first space.
                    If InStr(versetFin, " ") Then
                        versetFin = Trim(Mid(versetFin, 1, InStr(versetFin, " ") - 1))
                    End If

                    'Déterminer le texte
                    If Not leMarcOriginal = "" Then
                        ' The returned text is cut to start at the first occurrence of the first
                        ' verse number, searched as plain text. With '9', the column starts at the
                        ' first '9' in the passage. An empty result from LireBible_BW is left as
                        ' it is.
                        leMarcOriginal = Mid(leMarcOriginal, InStr(leMarcOriginal, versetFin), leMarcOriginal.Length)
                    End If

                    'Déterminer la fin du verset
                    If Not versetFin2 = versetFin Then
                        ' The end is found by searching for the number that follows the last
                        ' verse, converted to text. For '9-11', Val('11') + 1 is 12, so the text
                        ' is cut just before the first '12'. For the single verse '9' it is cut
                        ' before '10'. When that number is absent, the text runs to the end.
                        If InStr(leMarcOriginal, Val(versetFin2) + 1) Then
                            leMarcOriginal = Mid(leMarcOriginal, 1, InStr(leMarcOriginal, Val(versetFin2) + 1) - 1)
                        End If
                    Else
                        If InStr(leMarcOriginal, Val(versetFin) + 1) Then
                            leMarcOriginal = Mid(leMarcOriginal, 1, InStr(leMarcOriginal, Val(versetFin) + 1) - 1)
                        End If
                    End If


                    rtb.Text = referenceMarc & vbNewLine & leMarcOriginal
                    rtb.Multiline = True
                    ' Dividing by 4.1 rather than 4 leaves a little slack beyond four equal
                    ' shares: a panel 820 pixels wide gives columns of 200 pixels.
                    rtb.Width = flow.Width / 4.1
                    rtb.Height = flow.Height
                    flow.Controls.Add(rtb)

                End If

                'Construire la synopse - Matthieu
                If InStr(referenceMatthieu, ":") Then

                    Dim rtb As New RichTextBox
                    ' Matthew follows the same steps as Mark, reading into leMatthieuOriginal,
                    ' except that the first-verse number is trimmed again before the start search.
                    leLivre = Mid(referenceMatthieu, 1, 3)
                    leChapitre = Mid(referenceMatthieu, 5, referenceMatthieu.Length)
                    leChapitre = Mid(leChapitre, 1, InStr(leChapitre, ":") - 1)
                    leVerset = Mid(referenceMatthieu, InStr(referenceMatthieu, ":") + 1, referenceMatthieu.Length)

                    'Lire le texte de Matthieu 
                    frmMain.LireBible_BW(leLivre, Trim(leChapitre), Trim(leVerset), laVersion, "", leMatthieuOriginal, False)

                    If InStr(leVerset, ";") Then
                        leVerset = Mid(leVerset, 1, InStr(leVerset, ";") - 1)
                    End If

                    'Déterminer le verset de fin                
                    versetFin = leVerset
                    versetFin = Replace(versetFin, "a", "")
                    versetFin = Replace(versetFin, "b", "")
                    versetFin = Replace(versetFin, "c", "")
                    versetFin = Replace(versetFin, "]", "")
                    Dim versetFin2 As String = ""

                    If InStr(versetFin, "-") Then
                        versetFin = Mid(versetFin, 1, InStr(versetFin, "-") - 1)
                        versetFin2 = Mid(leVerset, InStr(leVerset, "-") + 1, leVerset.Length)
                    End If
                    If versetFin2 = "" Then
                        versetFin2 = versetFin
                    End If
                    If InStr(versetFin, " ") Then
                        versetFin = Trim(Mid(versetFin, 1, InStr(versetFin, " ") - 1))
                    End If

                    'Déterminer le texte
                    If Not leMatthieuOriginal = "" Then
                        leMatthieuOriginal = Mid(leMatthieuOriginal, InStr(leMatthieuOriginal, Trim(versetFin)), leMatthieuOriginal.Length)
                    End If

                    'Déterminer la fin du verset
                    If Not versetFin2 = versetFin Then
                        If InStr(leMatthieuOriginal, Val(versetFin2) + 1) Then
                            leMatthieuOriginal = Mid(leMatthieuOriginal, 1, InStr(leMatthieuOriginal, Val(versetFin2) + 1) - 1)
                        End If
                    Else
                        If InStr(leMatthieuOriginal, Val(versetFin) + 1) Then
                            leMatthieuOriginal = Mid(leMatthieuOriginal, 1, InStr(leMatthieuOriginal, Val(versetFin) + 1) - 1)
                        End If
                    End If

                    'Créer la boite de texte
                    rtb.Text = referenceMatthieu & vbNewLine & leMatthieuOriginal
                    rtb.Multiline = True
                    rtb.Width = flow.Width / 4.1
                    rtb.Height = flow.Height
                    flow.Controls.Add(rtb)

                End If

                'Construire la synopse - Luc
                If InStr(referenceLuc, ":") Then
                    Dim rtb As New RichTextBox
                    ' Luke uses the same parsing and trimming, with its own text variable, so no
                    ' text carries over from the earlier columns.
                    leLivre = Mid(referenceLuc, 1, 3)
                    leChapitre = Mid(referenceLuc, 5, referenceLuc.Length)
                    leChapitre = Mid(leChapitre, 1, InStr(leChapitre, ":") - 1)
                    leVerset = Mid(referenceLuc, InStr(referenceLuc, ":") + 1, referenceLuc.Length)
                    frmMain.LireBible_BW(leLivre, Trim(leChapitre), Trim(leVerset), laVersion, "", leLucOriginal, False)

                    If InStr(leVerset, ";") Then
                        leVerset = Mid(leVerset, 1, InStr(leVerset, ";") - 1)
                    End If

                    'Déterminer le verset de fin                
                    versetFin = leVerset
                    versetFin = Replace(versetFin, "a", "")
                    versetFin = Replace(versetFin, "b", "")
                    versetFin = Replace(versetFin, "c", "")
                    versetFin = Replace(versetFin, "]", "")
                    Dim versetFin2 As String = ""

                    If InStr(versetFin, "-") Then
                        versetFin = Mid(versetFin, 1, InStr(versetFin, "-") - 1)
                        versetFin2 = Mid(leVerset, InStr(leVerset, "-") + 1, leVerset.Length)
                    End If
                    If versetFin2 = "" Then
                        versetFin2 = versetFin
                    End If
                    If InStr(versetFin, " ") Then
                        versetFin = Trim(Mid(versetFin, 1, InStr(versetFin, " ") - 1))
                    End If

                    'Déterminer le texte
                    If Not leLucOriginal = "" Then
                        leLucOriginal = Mid(leLucOriginal, InStr(leLucOriginal, Trim(versetFin)), leLucOriginal.Length)
                    End If

                    'Déterminer la fin du verset
                    If Not versetFin2 = versetFin Then
                        If InStr(leLucOriginal, Val(versetFin2) + 1) Then
                            leLucOriginal = Mid(leLucOriginal, 1, InStr(leLucOriginal, Val(versetFin2) + 1) - 1)
                        End If
                    Else
                        If InStr(leLucOriginal, Val(versetFin) + 1) Then
                            leLucOriginal = Mid(leLucOriginal, 1, InStr(leLucOriginal, Val(versetFin) + 1) - 1)
                        End If
                    End If


                    rtb.Text = referenceLuc & vbNewLine & leLucOriginal
                    rtb.Multiline = True
                    rtb.Width = flow.Width / 4.1
                    rtb.Height = flow.Height
                    flow.Controls.Add(rtb)

                End If

                'Construire la synopse - Jean
                If InStr(referenceJean, ":") Then

                    Dim rtb As New RichTextBox
                    ' John is parsed the same way. versetFin is reassigned and versetFin2 is
                    ' declared anew in each gospel block, so no earlier range reaches this column.
                    leLivre = Mid(referenceJean, 1, 3)
                    leChapitre = Mid(referenceJean, 5, referenceJean.Length)
                    leChapitre = Mid(leChapitre, 1, InStr(leChapitre, ":") - 1)
                    leVerset = Mid(referenceJean, InStr(referenceJean, ":") + 1, referenceJean.Length)

                    'Lire le texte de Jean 
                    frmMain.LireBible_BW(leLivre, Trim(leChapitre), Trim(leVerset), laVersion, "", leJeanOriginal, False)

                    If InStr(leVerset, ";") Then
                        leVerset = Mid(leVerset, 1, InStr(leVerset, ";") - 1)
                    End If

                    'Déterminer le verset de fin                
                    versetFin = leVerset
                    versetFin = Replace(versetFin, "a", "")
                    versetFin = Replace(versetFin, "b", "")
                    versetFin = Replace(versetFin, "c", "")
                    versetFin = Replace(versetFin, "]", "")
                    Dim versetFin2 As String = ""

                    If InStr(versetFin, "-") Then
                        versetFin = Mid(versetFin, 1, InStr(versetFin, "-") - 1)
                        versetFin2 = Mid(leVerset, InStr(leVerset, "-") + 1, leVerset.Length)
                    End If
                    If versetFin2 = "" Then
                        versetFin2 = versetFin
                    End If
                    If InStr(versetFin, " ") Then
                        versetFin = Trim(Mid(versetFin, 1, InStr(versetFin, " ") - 1))
                    End If

                    'Déterminer le texte
                    If Not leJeanOriginal = "" Then
                        leJeanOriginal = Mid(leJeanOriginal, InStr(leJeanOriginal, Trim(versetFin)), leJeanOriginal.Length)
                    End If

                    'Déterminer la fin du verset
                    If Not versetFin2 = versetFin Then
                        If InStr(leJeanOriginal, Val(versetFin2) + 1) Then
                            leJeanOriginal = Mid(leJeanOriginal, 1, InStr(leJeanOriginal, Val(versetFin2) + 1) - 1)
                        End If
                    Else
                        If InStr(leJeanOriginal, Val(versetFin) + 1) Then
                            leJeanOriginal = Mid(leJeanOriginal, 1, InStr(leJeanOriginal, Val(versetFin) + 1) - 1)
                        End If
                    End If

                    'Créer la boite de texte
                    rtb.Text = referenceJean & vbNewLine & leJeanOriginal
                    rtb.Multiline = True
                    rtb.Width = flow.Width / 4.1
                    rtb.Height = flow.Height
                    flow.Controls.Add(rtb)

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Turns the reference typed in txtRef into a list selection. The two special modes hand off to
    ''' their own search. For the synopsis, the reference is normalized and written back to txtRef,
    ''' then matched against file 646 either exactly or by verse range, and the first matching
    ''' line's pericope is selected. Load, VisibleChanged and the Enter key call it as well as the
    ''' button.
    ''' </summary>
    Public Sub btnRechercher_Click(sender As System.Object, e As System.EventArgs) Handles btnRechercher.Click

        'Synopse SamKiCh
        If Me.Text = "Parallèles Samuel, Chroniques, Rois" Then
            Recherche_SamuelChroniquesRois()
            Exit Sub

            'Citations de l'AT dans le NT
        ElseIf Me.Text = "Citations de l'Ancien Testament dans le Nouveau Testament" Or Me.Text = "Citations de l'Ancien Testament dans le Nouveau Testament (AT/NT)" Then
            Recherche_Quotes()
            Exit Sub

        End If

        'Déterminer la référence recherchée
        Dim laReference As String = txtRef.Text
        Dim laPericope As String = ""
        Dim leVersetntv As String = ""
        Dim laRefntv As String = ""
        Dim laRef As String = ""
        Dim ligne As String = ""
        'References ntv
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDuFichier)
        Dim reader_PericopeParallele As New System.IO.StreamReader(EmplacementDuFichier)
        ' File 24 is read whole once per search. It is passed in lower case to
        ' frmMain.VerifSiMonVersetEstDansCeRange for every range check below.
        Dim CopieFichierNTV As String = reader_PericopeParallele.ReadToEnd
        reader_PericopeParallele.Close()

        Dim leLivre As String = ""
        Dim leChapitre As String = ""
        Dim leVerset2 As String = ""

        ' The reference is parsed from the right so that book names containing spaces survive. '1
        ' Jean 3:16' reversed is '61:3 naeJ 1', which gives verse '16', then chapter '3', then
        ' book '1 Jean'.
        laReference = StrReverse(laReference)

        ' A reference without ':' is refused with a message, so a book-only or chapter-only search
        ' does nothing.
        If InStr(laReference, ":") = 0 Then
            MessageBox.Show("Recherche par verset uniquement.", "Synopse", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'Lire la référence de la droite vers la gauche
        leVerset2 = StrReverse(Mid(laReference, 1, InStr(laReference, ":") - 1))
        laReference = Mid(laReference, InStr(laReference, ":") + 1, laReference.Length)
        ' A reference with ":" but no space before it is refused here, since Mid would get a
        ' length of -1.
        If InStr(laReference, " ") = 0 Then
            MessageBox.Show("Recherche par verset uniquement.", "Synopse", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Both pieces are reversed back after cutting. The book part is everything before the last
        ' space that precedes the ':'.
        leChapitre = StrReverse(Mid(laReference, 1, InStr(laReference, " ") - 1))
        laReference = StrReverse(Mid(laReference, InStr(laReference, " ") + 1, laReference.Length))

        'Rechercher la ligne du livre complet
        frmChoixCorpus.RefVersLivre(laReference, leLivre)
        ' The typed book text goes through frmChoixCorpus.RefVersLivre and then
        ' fctNavigationGenerale.DecodeAbrev. The result in laRef becomes the book part of the
        ' rebuilt reference.
        fctNavigationGenerale.DecodeAbrev(leLivre, laRef)

        'Déterminer le Testament
        Dim LeTestament As String = ""
        fctAnalyseMorphologique.ATouNT(leLivre, LeTestament)

        'Synopse des évangiles : recherche dans le Nouveau Testament uniquement
        If LeTestament <> "NT" And InStr(Me.Text, "Synopse") <> 0 Then
            Exit Sub
        End If

        'Créer référence avec nom complet
        laReference = laRef & " " & leChapitre & ":" & leVerset2
        ' The normalized reference replaces what the user typed, so txtRef shows the form that was
        ' actually searched.
        txtRef.Text = laReference
        'Créer référence en minuscule
        Dim leVersetRecherche As String = Mid(laReference, 1, InStr(laReference, ":")).ToLower
        Dim trouvePericope As Boolean = False

        'Fichier des versets du parallèles 
        Dim EmplacementDuFichier_PericopeParallele As String = ""
        fctNavigationGenerale.EmplacementDuFichier(646, EmplacementDuFichier_PericopeParallele)
        Dim readerVerset As New System.IO.StreamReader(EmplacementDuFichier_PericopeParallele)

        Try

            'Boucle
            While readerVerset.Peek <> -1

                'Pointer la ligne
                ligne = readerVerset.ReadLine
                ' Padding ';' with spaces (compare mode 1, text) leaves each reference bounded by
                ' spaces, which the ' reference ' test below depends on.
                ligne = Replace(ligne, ";", " ; ", 1, -1, 1)

                'Déclarer code complet de la péricope 
                leVersetntv = ligne & " | "
                ' Two copies are kept. leVersetntv keeps the original case and is used to return
                ' the pericope name. ligne is lower-cased and ends with ' | ', so the last
                ' reference is also followed by a space.
                ligne = ligne.ToLower & " | "

                'Extraire pericope
                If InStr(ligne, " " & laReference & " ") Then
                    ' Exact match: the full reference appears between spaces on the line. The
                    ' pericope returned is the text before the first space of the lower-cased
                    ' line.
                    laPericope = Trim(Mid(ligne, 1, InStr(ligne, " ") - 1))
                    Exit While
                End If

                'Vérifier si ce verset apparait dans une sorte de ":, -"
                ligne = Replace(ligne, "|", "| ", 1, -1, 1)

                ' Range match: a space after each '|' lets a reference that sits right after a
                ' separator be found too. When the line lists the same book and chapter, the text
                ' from that point to the next '|' and then to the next ';' is the candidate range,
                ' such as 'jean 3:14-21'.
                If InStr(ligne.ToLower, " " & leVersetRecherche.ToLower) Then

                    'Extraire pericope
                    laRefntv = Mid(ligne, InStr(ligne, leVersetRecherche), ligne.Length)

                    If InStr(laRefntv, "|") Then
                        laRefntv = Trim(Mid(laRefntv, 1, InStr(laRefntv, "|") - 1))
                    Else
                        laRefntv = Trim(laRefntv)
                    End If

                    If InStr(laRefntv, ";") Then
                        laRefntv = Trim(Mid(laRefntv, 1, InStr(laRefntv, ";") - 1))
                    End If

                    'Vérifier si le verset est dans le range

                    frmMain.VerifSiMonVersetEstDansCeRange(Trim(laRefntv).ToLower, laReference.ToLower, CopieFichierNTV.ToLower, trouvePericope)

                    ' trouvePericope comes back from frmMain.VerifSiMonVersetEstDansCeRange, given
                    ' the candidate range, the searched reference and file 24. Lines are tried in
                    ' file order and the first True wins. The name is then taken from the
                    ' original-case copy, up to its first '|'.
                    If trouvePericope = True Then
                        laPericope = Trim(Mid(leVersetntv, 1, InStr(leVersetntv, "|") - 1))
                        Exit While
                    End If

                End If

            End While

        Catch ex As Exception

        End Try

        ' Read errors end the loop silently; the reader is closed and any pericope found so far is
        ' used.
        readerVerset.Close()

        'Afficher la péricope Bible
        If Not laPericope = "" Then
            ' A change of selection raises SelectedIndexChanged, which builds the columns. When
            ' nothing was found, the current selection stays.
            lstPericopes.Text = laPericope
        End If

    End Sub

    Private Sub txtRef_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRef.KeyUp
        ' Enter runs the same search as the button, with the key event passed as its arguments.
        If e.KeyCode = Keys.Enter Then
            btnRechercher_Click(sender, e)
        End If
    End Sub

    Private Sub frmSynopse_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Fills the list for the Samuel/Kings/Chronicles mode from file 748, with one item per line
    ''' named by the text before the first ';'. Each line needs a ';'. Otherwise Mid gets a length
    ''' of -1 and throws; the Finally closes the reader, and the exception reaches the Catch in
    ''' frmSynopse_Load, which logs it and skips the search.
    ''' </summary>
    Private Sub Synopse_SamKiCh()

        'Déclarations des variables
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(748, EmplacementDuFichier)
        Dim pericopeNom As String = ""
        Dim ligne As String = ""
        Dim reader_ListePericope As New System.IO.StreamReader(EmplacementDuFichier)

        Try
        While reader_ListePericope.Peek <> -1

            ligne = reader_ListePericope.ReadLine
            pericopeNom = Mid(ligne, 1, InStr(ligne, ";") - 1)
            lstPericopes.Items.Add(pericopeNom)

        End While

        Finally
            reader_ListePericope.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the list for the quotation mode from file 136, where each line starts with a quoted
    ''' reference followed by '|'. Several lines can share one reference, so names already added are
    ''' skipped.
    ''' </summary>
    Private Sub Synopse_Quotes()

        'Déclarations des variables
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(136, EmplacementDuFichier)
        Dim pericopeNom As String = ""
        Dim ligne As String = ""
        Dim reader_ListePericope As New System.IO.StreamReader(EmplacementDuFichier)
        ' Seen names are kept in one string, each bounded by spaces, starting from a single space.
        ' With ' Mat 1:23 Mat 2:6 ' already built, a second 'Mat 1:23' line is found by the ' Mat
        ' 1:23 ' test and is not added again.
        Dim lesPericopesLues As String = " "

        Try
        While reader_ListePericope.Peek <> -1

            ligne = reader_ListePericope.ReadLine
            ' Each line needs a '|'. A line without one gives Mid a length of -1, and the
            ' exception leaves through the Finally to the Catch in frmSynopse_Load.
            pericopeNom = Mid(ligne, 1, InStr(ligne, "|") - 1)
            pericopeNom = Replace(pericopeNom, "|", "")

            'Rajouter sauf s'il y a doublon
            If InStr(lesPericopesLues, " " & pericopeNom & " ") = 0 Then
                lstPericopes.Items.Add(pericopeNom)
            End If

            lesPericopesLues = lesPericopesLues & pericopeNom & " "

        End While

        Finally
            reader_ListePericope.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Builds the Samuel/Kings/Chronicles columns for the selected pericope. Its references come
    ''' from file 748, and each is read and trimmed to its verse range. The texts are then placed in
    ''' one box per book: Chronicles, Kings, Samuel, Jeremiah or Isaiah.
    ''' </summary>
    Private Sub Generer_Paralleles_SamuelChroniquesRois()

        'Déterminer les références dans les runs
        Dim EmplacementDuFichier As String = ""
        Dim laPericope As String = lstPericopes.Text

        ' EmplacementDuFichier is reused here to receive the verse list, not a path. It starts
        ' empty, so an unknown pericope leaves it empty and no reference is read.
        SamuelChroniquesRois_PericopeToVersets(laPericope, EmplacementDuFichier)

        'Collecter les versets parallèles --> sauf le dernier s'il y a un ";"
        If Strings.Right(EmplacementDuFichier, 1) = ";" Then
            ' A trailing ';' is removed so that Split does not produce an empty last element. '2Sa
            ' 5:1-5;1Ch 11:1-3;' becomes '2Sa 5:1-5;1Ch 11:1-3', which splits into two references.
            EmplacementDuFichier = Mid(EmplacementDuFichier, 1, EmplacementDuFichier.Length - 1)
        End If

        Dim tabVersets() As String = Nothing

        tabVersets = EmplacementDuFichier.Split(";")

        'Déclarations des variables
        Dim elLivre As String = ""
        Dim leChapitre_Encours As String = ""
        Dim leVerset As String = ""
        Dim leVerset_Encours As String = ""
        Dim leVerset_Encours2 As String = ""
        Dim laVersionEncours As String = ""
        flow.Controls.Clear()
        Dim leVerset_Original As String = ""

        '********************************************************************************************************************************************
        'Paramétrer la version *******************************************************************
        laVersionEncours = frmMain.txtVersion.Text

        Dim lesVersets As String = ""

        'Analyser les testaments 'Si le verset en cours est NT et que les versets parallèles sont enAT, forcer LSG (ex. Lv 18/Mc 10)
        '1 - Déterminer si les versets sont AT ou NT
        Dim AtouNT As String = ""
        ' The book shown in frmMain is tested, not the parallel references. When it is a New
        ' Testament book, LSG is used for every column regardless of frmMain.txtVersion.
        fctAnalyseMorphologique.ATouNT(frmMain.cboLivres.Text, AtouNT)
        If AtouNT = "NT" Then
            laVersionEncours = "LSG"
        End If

        ' Only list elements containing ':' are read; anything else is skipped.
        For s = LBound(tabVersets) To UBound(tabVersets)
            leVerset = tabVersets(s)

            'Pour chaque couple construire la synopse
            If InStr(leVerset, ":") Then

                'Analyser les versets si multiples
                Dim tabVersets2() As String = leVerset.Split(";")
                For j = LBound(tabVersets2) To UBound(tabVersets2)

                    'Construire la synopse - référence parallèle 1
                    leVerset = tabVersets2(j)
                    ' '1Sa 31:1-13' gives book '1Sa', chapter '31' and verse '1-13', using the
                    ' same fixed positions as the gospel synopsis.
                    elLivre = Mid(leVerset, 1, 3)
                    leChapitre_Encours = Mid(leVerset, 5, leVerset.Length)
                    leChapitre_Encours = Mid(leChapitre_Encours, 1, InStr(leChapitre_Encours, ":") - 1)
                    leVerset_Encours = Mid(leVerset, InStr(leVerset, ":") + 1, leVerset.Length)

                    'Lire le texte de référence parallèle 1
                    frmMain.LireBible_BW(elLivre, Trim(leChapitre_Encours), Trim(leVerset_Encours), laVersionEncours, "", leVerset_Original, False)

                    ' The start verse keeps only the part before '-'. For '1-13' it is '1'.
                    If InStr(leVerset_Encours, "-") Then
                        leVerset_Encours = Mid(leVerset_Encours, 1, InStr(leVerset_Encours, "-") - 1)
                    End If
                    'Déterminer le verset de fin                
                    leVerset_Encours2 = ""
                    ' The end verse is taken from the full reference after its '-'. For '1Sa
                    ' 31:1-13' it is '13'. It is reset first, so a single verse leaves it empty.
                    If InStr(leVerset, "-") Then
                        leVerset_Encours2 = Mid(leVerset, InStr(leVerset, "-") + 1, leVerset.Length)
                    End If
                    ' Trimming has its own Try. If the start verse is not found, InStr gives 0,
                    ' Mid throws for a start of 0, and the text is kept as read.
                    Try
                        'Déterminer la fin du verset
                        leVerset_Original = Mid(leVerset_Original, InStr(leVerset_Original, leVerset_Encours), leVerset_Original.Length)
                        ' With end verse '13' the text is cut before the first '14'. An empty end
                        ' value skips the end cut, so a single verse runs to the end of the
                        ' returned text.
                        If InStr(leVerset_Original, Val(leVerset_Encours2) + 1) And Not leVerset_Encours2 = "" Then
                            leVerset_Original = Mid(leVerset_Original, 1, InStr(leVerset_Original, Val(leVerset_Encours2) + 1) - 1)
                        End If

                    Catch ex As Exception
                    End Try
                    'Créer la boite de texte
                    lesVersets = lesVersets & leVerset & vbNewLine & leVerset_Original & "|"
                    ' Each result is appended as the reference, a new line, the text, then '|',
                    ' which is the separator split on below. The text variable is cleared before
                    ' the next reference is read.
                    leVerset_Original = ""
                Next
            End If

        Next

        'Colonne en cours
        Dim referencesParalleles As String() = lesVersets.Split("|")

        'Créer les colonnes
        Dim rtb_Samuel As New RichTextBox
        ' There is one box per book. A later reference to the same book replaces the earlier text
        ' in that box.
        Dim rtb_Rois As New RichTextBox
        Dim rtb_Chroniques As New RichTextBox
        Dim rtb_Jeremie As New RichTextBox
        Dim rtb_Esaie As New RichTextBox
        ' There are three columns by default, and four when any Jeremiah or Isaiah reference is
        ' present. Each box takes flow.Width divided by this count.
        Dim nbreColonnes As Integer = 3
        If InStr(lesVersets, "Jer ") Or InStr(lesVersets, "Isa ") Then
            nbreColonnes = 4
        End If
        Dim uneReference As String = ""

        'Déterminer la police à utiliser selon la langue
        '1- Récupérer la langue choisie dans la synopse *********************************
        Dim laVersion As String = laVersionEncours
        Dim synopse_NomDeLaVersion As String = ""
        Dim synopse_EstVersionGrecque As Boolean = False
        Dim synopse_EstVersionHebraique As Boolean = False
        Dim synopse_CodeAncien As String = ""
        Dim synopse_CodeNoisy As String = ""
        Dim synopse_Langue As String = ""
        Dim synopse_Format As String = ""

        'Trouver la langue
        fctNavigationGenerale.Infos_Versions(laVersion, synopse_NomDeLaVersion, synopse_EstVersionGrecque, synopse_EstVersionHebraique, synopse_CodeAncien, synopse_CodeNoisy, synopse_Langue, synopse_Format)

        'Créer la police
        Dim laPolice As System.Drawing.Font

        ' The font follows the language that fctNavigationGenerale.Infos_Versions reports for the
        ' version used. 'hébreu' gives SBL Hebrew 14; anything else gives Gentium 12.
        If synopse_Langue = "hébreu" Then

            'Créer la police hébreu
            laPolice = New System.Drawing.Font("SBL Hebrew", 14)

        Else

            'Créer la police autres langues
            laPolice = New System.Drawing.Font("Gentium", 12)

        End If

        Try

            'REMPLIR LA SYNOPSE
            For j = LBound(referencesParalleles) To UBound(referencesParalleles)

                ' Each '|'-separated block starts with its reference, so the book code followed by
                ' a space decides the box. The empty block after the final '|' matches no book.
                uneReference = referencesParalleles(j)

                'Chroniques
                If InStr(uneReference, "1Ch ") Or InStr(uneReference, "2Ch ") Then

                    rtb_Chroniques.Text = uneReference
                    rtb_Chroniques.Multiline = True
                    rtb_Chroniques.Width = Me.flow.Width / nbreColonnes
                    rtb_Chroniques.Height = Me.flow.Height
                    rtb_Chroniques.Font = laPolice
                    Me.flow.Controls.Add(rtb_Chroniques)

                End If

                'Rois
                If InStr(uneReference, "1Ki ") Or InStr(uneReference, "2Ki ") Then

                    rtb_Rois.Text = uneReference
                    rtb_Rois.Multiline = True
                    rtb_Rois.Width = Me.flow.Width / nbreColonnes
                    rtb_Rois.Height = Me.flow.Height
                    rtb_Rois.Font = laPolice
                    Me.flow.Controls.Add(rtb_Rois)

                End If

                'Samuel
                If InStr(uneReference, "1Sa ") Or InStr(uneReference, "2Sa ") Then

                    rtb_Samuel.Text = uneReference
                    rtb_Samuel.Multiline = True
                    rtb_Samuel.Width = Me.flow.Width / nbreColonnes
                    rtb_Samuel.Height = Me.flow.Height
                    rtb_Samuel.Font = laPolice
                    Me.flow.Controls.Add(rtb_Samuel)

                End If

                'Jeremie
                If InStr(uneReference, "Jer ") Then

                    rtb_Jeremie.Text = uneReference
                    rtb_Jeremie.Multiline = True
                    rtb_Jeremie.Width = Me.flow.Width / nbreColonnes
                    rtb_Jeremie.Height = Me.flow.Height
                    rtb_Jeremie.Font = laPolice
                    Me.flow.Controls.Add(rtb_Jeremie)

                End If

                'Esaie
                If InStr(uneReference, "Isa ") Then

                    rtb_Esaie.Text = uneReference
                    rtb_Esaie.Multiline = True
                    rtb_Esaie.Width = Me.flow.Width / nbreColonnes
                    rtb_Esaie.Height = Me.flow.Height
                    rtb_Esaie.Font = laPolice
                    Me.flow.Controls.Add(rtb_Esaie)

                End If

            Next

        Catch ex As Exception
            ' Errors while filling the boxes are logged with the method name. Boxes added before
            ' the error stay in the panel.
            fctGestionDesErreurs.BP_Log("frmSynopse.Generer_Paralleles_SamuelChroniquesRois : " & ex.Message)
        End Try

        Me.Focus()

    End Sub

    ''' <summary>
    ''' Builds the quotation columns for the selected reference. The first box holds the quoting
    ''' verse, possibly with a second reading appended. Each further box holds one parallel from
    ''' file 136, read in the version chosen below. The texts are also collected in copieDuVerset,
    ''' saved to file 753 and put on the clipboard.
    ''' </summary>
    Public Sub Generer_Quotes()

        'Afficher le verset d'origine dans la première colonne
        flow.Controls.Clear()
        Dim EmplacementDuFichier As String = ""

        'Déterminer la péricope
        Dim laPericope As String = lstPericopes.Text

        'Déterminer les versets parallèles
        Quotes_PericopeToVersets(laPericope, EmplacementDuFichier)

        'Déclarations des variables
        Dim le_Verset_hebrew As String = ""
        Dim le_Verset_grec As String = ""
        Dim le_Livre_grec As String = ""
        Dim leChapitre_grec As String = ""
        Dim le_verset_src_chapitre As String = ""
        Dim le_verset_src_verset As String = ""

        ' The selection is split from the right. For 'Mat 1:23', laPericope ends as the book
        ' 'Mat', le_Livre_grec as the chapter '1' and leChapitre_grec as the verse '23', and the
        ' reads below pass them in that order.
        laPericope = StrReverse(laPericope)
        leChapitre_grec = Mid(laPericope, 1, InStr(laPericope, ":") - 1)
        leChapitre_grec = StrReverse(leChapitre_grec)
        laPericope = Mid(laPericope, InStr(laPericope, ":") + 1, laPericope.Length)
        le_Livre_grec = Trim(Mid(laPericope, 1, InStr(laPericope, " ") - 1))
        le_Livre_grec = StrReverse(le_Livre_grec)
        laPericope = Trim(Mid(laPericope, InStr(laPericope, " ") + 1, laPericope.Length))
        laPericope = StrReverse(laPericope)

        'Créer la boite de texte
        Dim rtb As New RichTextBox
        Dim rtb_hebreu As RichTextBox
        Dim le_Verset_Encours As String = ""
        Dim nbreColonnes As Integer = 2
        Dim languePrimitive As String = ""

        'Déterminer la version à utiliser
        Dim laVersionChoisie As String = frmMain.txtVersion.Text

        'Cas du double clic
        If Clipboard.GetText = "ATNT" Then
            ' A clipboard holding the text 'ATNT' forces BHS for this build. It is cleared, so it
            ' applies once.
            laVersionChoisie = "BHS"
            Clipboard.Clear()
        End If

        'Déterminer la langue
        '1- Récupérer la langue choisie dans la synopse *********************************
        Dim laVersion As String = laVersionChoisie
        Dim synopse_NomDeLaVersion As String = ""
        Dim synopse_EstVersionGrecque As Boolean = False
        Dim synopse_EstVersionHebraique As Boolean = False
        Dim synopse_CodeAncien As String = ""
        Dim synopse_CodeNoisy As String = ""
        Dim synopse_Format As String = ""

        'Trouver la langue
        fctNavigationGenerale.Infos_Versions(laVersion, synopse_NomDeLaVersion, synopse_EstVersionGrecque, synopse_EstVersionHebraique, synopse_CodeAncien, synopse_CodeNoisy, languePrimitive, synopse_Format)

        Dim leVerset_greek As String = ""
        Dim copieDuVerset As String = ""
        Dim leVerset_Jer As String = ""
        Dim leChapitre_hebreu As String = ""

        '2- Récupérer le verset demandé
        frmMain.LireBible_BW("@W_" & laPericope, le_Livre_grec, leChapitre_grec, laVersionChoisie, le_Verset_hebrew, "", False)

        'Lire en BHS
        If le_Verset_hebrew = "" And laVersionChoisie = "BHS" Then
            ' In these reads the book is prefixed with '@W_' and the text comes back in the fifth
            ' argument, unlike the gospel reads. If BHS still gives nothing, NA27 is tried next.
            frmMain.LireBible_BW("@W_" & laPericope, le_Livre_grec, leChapitre_grec, laVersionChoisie, le_Verset_hebrew, "", False)
        End If

        'Lire en NA27
        If le_Verset_hebrew = "" And laVersionChoisie = "BHS" Then
            ' Falling back to NA27 sets the language to 'grec', which changes the version used for
            ' the parallels below.
            frmMain.LireBible_BW("@W_" & laPericope, le_Livre_grec, leChapitre_grec, "NA27", le_Verset_hebrew, "", False)
            languePrimitive = "grec"
        End If

        '***************************************************************************************************

        If Not le_Verset_hebrew = "" And laVersionChoisie = "LXX" Then
            'Ajouter le verset en BHS
            frmMain.LireBible_BW(laPericope, le_Livre_grec, leChapitre_grec, "BHS", leVerset_greek, "", False)
            ' For LXX, the BHS reading, requested without the '@W_' prefix, is appended on a new
            ' line when it returns text.
            If Not leVerset_greek = "" Then
                'Ajouter le verset
                le_Verset_hebrew = le_Verset_hebrew & vbNewLine & leVerset_greek
            End If
        End If

        '***************************************************************************************************

        If Not le_Verset_hebrew = "" And laVersionChoisie = "BHS" Then
            'Ajouter le verset en LXM
            frmMain.LireBible_BW("@W_" & laPericope, le_Livre_grec, leChapitre_grec, "LXM", leVerset_greek, "", False)
            ' For BHS with text found, the LXM reading is appended on a new line.
            If Not leVerset_greek = "" Then
                le_Verset_hebrew = le_Verset_hebrew & vbNewLine & leVerset_greek
            End If
        End If

        '***************************************************************************************************

        If le_Verset_hebrew = "" And languePrimitive = "grec" Then

            'Lire en BHS
            frmMain.LireBible_BW("@W_" & laPericope, le_Livre_grec, leChapitre_grec, "BHS", le_Verset_hebrew, "", False)

            'Lire en LXM
            frmMain.LireBible_BW(laPericope, le_Livre_grec, leChapitre_grec, "LXM", leVerset_greek, "", False)

            'Cumuler les versets
            If Not leVerset_greek = "" Then
                ' When the text is still empty and the language is 'grec', BHS is read into the
                ' main text and LXM is appended. The language then becomes 'hébreu', so the
                ' parallels are read in NA27.
                le_Verset_hebrew = le_Verset_hebrew & vbNewLine & leVerset_greek
            End If

            'Déterminer la prochaine comparaison
            languePrimitive = "hébreu"

        End If

        'Construire le contenu de rtb
        Dim tabVersets() As String = EmplacementDuFichier.Split(";")
        ' The verse list from Quotes_PericopeToVersets ends with ';', so Split yields one empty
        ' element after the references. 'Isa 7:14;' gives two elements and three columns: the
        ' first box plus one per element. The empty element is skipped in the loop.
        nbreColonnes = tabVersets.GetLength(0) + 1
        ' The first box's header rebuilds the reference in the form book chapter:verse.
        rtb.Text = laPericope & " " & le_Livre_grec & ":" & leChapitre_grec & vbNewLine & le_Verset_hebrew
        rtb.Multiline = True
        rtb.Width = flow.Width / nbreColonnes
        rtb.Height = flow.Height

        'Créer champ du verset
        le_Verset_Encours = le_Verset_hebrew & vbNewLine
        ' copieDuVerset starts with '*', the reference and ' : ', followed by the first text as
        ' processed by fctNavigationGenerale.SuppressionChiffres. Each parallel is appended in the
        ' same form.
        fctNavigationGenerale.SuppressionChiffres(le_Verset_Encours)

        copieDuVerset = "*" & laPericope & " " & le_Livre_grec & ":" & leChapitre_grec & " : " & le_Verset_Encours

        'Compléter la première colonne
        rtb.Font = New System.Drawing.Font("SBL BibLit", 14)
        flow.Controls.Add(rtb)

        '1 - identifier la version à utiliser
        Dim laVersionDePrimignite As String = laVersion
        ' Parallels are read in the other language: 'hébreu' selects NA27 and 'grec' selects BHS.
        ' Any other language keeps the chosen version.
        If languePrimitive = "hébreu" Then
            laVersionDePrimignite = "NA27"
        ElseIf languePrimitive = "grec" Then
            laVersionDePrimignite = "BHS"
        End If

        Dim le_verset_src_atnt As String = ""
        Dim AtouNT As String = ""

        'Parcourir les versets parallèles
        Try
            For d = LBound(tabVersets) To UBound(tabVersets)

                le_verset_src_atnt = tabVersets(d)

                ' Empty elements, such as the one after the final ';', are skipped.
                If Not le_verset_src_atnt = "" Then

                    'Stabiliser référence
                    le_verset_src_atnt = StrReverse(le_verset_src_atnt)
                    ' Each parallel is split from the right like the selection. 'Isa 7:14' gives
                    ' verse '14', chapter '7' and book 'Isa'.
                    le_verset_src_verset = Mid(le_verset_src_atnt, 1, InStr(le_verset_src_atnt, ":") - 1)
                    le_verset_src_verset = StrReverse(le_verset_src_verset)
                    le_verset_src_atnt = Mid(le_verset_src_atnt, InStr(le_verset_src_atnt, ":") + 1, le_verset_src_atnt.Length)
                    le_verset_src_chapitre = Trim(Mid(le_verset_src_atnt, 1, InStr(le_verset_src_atnt, " ") - 1))
                    le_verset_src_chapitre = StrReverse(le_verset_src_chapitre)
                    le_verset_src_atnt = Trim(Mid(le_verset_src_atnt, InStr(le_verset_src_atnt, " ") + 1, le_verset_src_atnt.Length))
                    le_verset_src_atnt = StrReverse(le_verset_src_atnt)

                    '1 - Déterminer si les versets sont AT ou NT
                    fctAnalyseMorphologique.ATouNT(le_verset_src_atnt, AtouNT)

                    'Déterminer le verset de fin                
                    If InStr(le_verset_src_verset, ",") Then
                        ' A verse list keeps only its first verse: '14,16' becomes '14'.
                        le_verset_src_verset = Mid(le_verset_src_verset, 1, InStr(le_verset_src_verset, ",") - 1)
                    End If

                    frmMain.LireBible_BW("@W_" & le_verset_src_atnt, le_verset_src_chapitre, le_verset_src_verset, laVersionDePrimignite, le_Verset_grec, "", False)

                    'S'il n'y a toujours pas de texte, le forcer de la NA27 pour une version grecque (NT BHS))
                    If le_Verset_grec = "" And (languePrimitive = "grec" Or languePrimitive = "hébreu") And AtouNT = "NT" Then
                        ' These fallbacks apply when the read is empty. With language 'grec' or
                        ' 'hébreu', a New Testament book is read in NA27 and an Old Testament book
                        ' in LXM; otherwise JER is used. Only one fallback is tried.
                        frmMain.LireBible_BW("@W_" & le_verset_src_atnt, le_verset_src_chapitre, le_verset_src_verset, "NA27", le_Verset_grec, "", False)

                    ElseIf le_Verset_grec = "" And (languePrimitive = "grec" Or languePrimitive = "hébreu") And AtouNT = "AT" Then
                        frmMain.LireBible_BW("@W_" & le_verset_src_atnt, le_verset_src_chapitre, le_verset_src_verset, "LXM", le_Verset_grec, "", False)

                    ElseIf le_Verset_grec = "" Then
                        frmMain.LireBible_BW("@W_" & le_verset_src_atnt, le_verset_src_chapitre, le_verset_src_verset, "JER", le_Verset_grec, "", False)
                    End If

                    rtb_hebreu = New RichTextBox
                    rtb_hebreu.Text = le_verset_src_atnt & " " & le_verset_src_chapitre & ":" & le_verset_src_verset & vbNewLine & le_Verset_grec
                    rtb_hebreu.Multiline = True
                    ' Every box uses the width computed from the column count, so the first box
                    ' and all parallels are equal.
                    rtb_hebreu.Width = flow.Width / nbreColonnes
                    rtb_hebreu.Height = flow.Height
                    rtb_hebreu.Font = New System.Drawing.Font("SBL BibLit", 14)
                    flow.Controls.Add(rtb_hebreu)


                    'Construire le champ du verset
                    le_Verset_Encours = le_Verset_grec
                    fctNavigationGenerale.SuppressionChiffres(le_Verset_Encours)

                    'Compléter la premiere colonne
                    If InStr(copieDuVerset, "*" & le_verset_src_atnt & " " & le_verset_src_chapitre & ":" & le_verset_src_verset & " : " & le_Verset_Encours) = 0 Then
                        ' A parallel is added to copieDuVerset only if the same '*reference :
                        ' text' entry is not already there. A repeated parallel appears once in
                        ' the saved text but still gets its own column.
                        copieDuVerset = copieDuVerset & vbNewLine & vbNewLine & "*" & le_verset_src_atnt & " " & le_verset_src_chapitre & ":" & le_verset_src_verset & " : " & le_Verset_Encours
                    End If

                    'Réinitialiser les données
                    le_Verset_grec = ""
                    ' The text and reference parts are cleared before the next parallel is read.
                    le_verset_src_verset = ""
                    le_verset_src_chapitre = ""
                    rtb_hebreu = Nothing

                End If

            Next

        Catch ex As Exception
            ' A failure logs the message and stack trace and stops the loop. The boxes already
            ' added remain, and the collected text is still saved and copied below.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        'Enregistrer le document
        Dim EmplacementDuDocStatistique As String = ""
        ' The collected text is written to file 753 through
        ' fctNavigationGenerale.EnregistreCeDocument before it replaces the clipboard contents.
        fctNavigationGenerale.EmplacementDuFichier(753, EmplacementDuDocStatistique)
        fctNavigationGenerale.EnregistreCeDocument(copieDuVerset, EmplacementDuDocStatistique)

        'Effacer le clip-board et coller le texte
        Clipboard.Clear()
        Clipboard.SetText(copieDuVerset)

    End Sub

    ''' <summary>
    ''' Returns in versets the part of the first file 748 line containing the pericope text, after
    ''' that line's first ';'. For 'Name;2Sa 5:1-5;1Ch 11:1-3;' it returns '2Sa 5:1-5;1Ch 11:1-3;'.
    ''' With no matching line, versets is left as passed.
    ''' </summary>
    Private Sub SamuelChroniquesRois_PericopeToVersets(ByRef pericope As String, ByRef versets As String)

        'Déclarations des variables
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(748, EmplacementDuFichier)
        Dim reader_Pericopes As New System.IO.StreamReader(EmplacementDuFichier)
        Dim ligne_Pericope As String = ""

        'Récupérer les versets parallèles

        Try

            While reader_Pericopes.Peek <> -1

                ligne_Pericope = reader_Pericopes.ReadLine
                ' This is a substring test: the first line that contains the name anywhere is
                ' used.
                If InStr(ligne_Pericope, pericope) Then

                    versets = Mid(ligne_Pericope, InStr(ligne_Pericope, ";") + 1, ligne_Pericope.Length)
                    Exit While

                End If

            End While

        Catch ex As Exception

        End Try

        reader_Pericopes.Close()

    End Sub

    ''' <summary>
    ''' Collects in versets the parallels from every line of file 136 that contains the pericope
    ''' text. For each, it takes the part after the first '|', removes any other '|', and adds ';'.
    ''' Lines 'Mat 1:23|Isa 7:14' and 'Mat 1:23|Isa 8:8' give 'Isa 7:14;Isa 8:8;', appended to what
    ''' the caller passed.
    ''' </summary>
    Private Sub Quotes_PericopeToVersets(ByRef pericope As String, ByRef versets As String)

        'Déclarations des variables
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(136, EmplacementDuFichier)
        Dim reader_Pericopes As New System.IO.StreamReader(EmplacementDuFichier)
        Dim ligne_Pericope As String = ""
        Dim leVersetParallele As String = ""

        'Récupérer les versets parallèles

        Try

            While reader_Pericopes.Peek <> -1

                ligne_Pericope = reader_Pericopes.ReadLine
                ' Every line that contains the selection as a substring contributes, wherever in
                ' the line it appears.
                If InStr(ligne_Pericope, pericope) Then

                    leVersetParallele = Mid(ligne_Pericope, InStr(ligne_Pericope, "|") + 1, ligne_Pericope.Length)
                    leVersetParallele = Replace(leVersetParallele, "|", "")
                    versets = versets & leVersetParallele & ";"

                End If

            End While

        Catch ex As Exception
        End Try

        reader_Pericopes.Close()

    End Sub

    ''' <summary>
    ''' Search for the Samuel/Kings/Chronicles mode. It parses txtRef as btnRechercher_Click does
    ''' and writes back the normalized reference. It then scans file 748 for a line holding that
    ''' exact reference, or a same-chapter range that frmMain.VerifSiMonVersetEstDansCeRange
    ''' accepts, and selects that line's pericope.
    ''' </summary>
    Private Sub Recherche_SamuelChroniquesRois()

        'Déterminer la référence recherchée
        Dim laReference As String = txtRef.Text
        Dim laPericope As String = ""
        Dim leVersetntv As String = ""
        Dim laRefntv As String = ""
        Dim leVerset As String = ""
        Dim ligne As String = ""

        'References ntv
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDuFichier)
        Dim reader_PericopeParallele As New System.IO.StreamReader(EmplacementDuFichier)
        Dim CopieFichierNTV As String = reader_PericopeParallele.ReadToEnd
        reader_PericopeParallele.Close()

        Dim leLivre As String = ""
        Dim leChapitre As String = ""
        Dim leVerset2 As String = ""

        laReference = StrReverse(laReference)

        ' Both a ':' and a space before it are required. In the reversed text the space lies after
        ' the ':', so InStr searches from the ':' onward.
        If InStr(laReference, ":") = 0 OrElse InStr(InStr(laReference, ":"), laReference, " ") = 0 Then
            MessageBox.Show("Recherche par verset uniquement.", "Synopse", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'Lire la référence de la droite vers la gauche
        leVerset2 = StrReverse(Mid(laReference, 1, InStr(laReference, ":") - 1))
        laReference = Mid(laReference, InStr(laReference, ":") + 1, laReference.Length)
        ' '2 Samuel 5:3' gives verse '3', chapter '5' and book text '2 Samuel'.
        leChapitre = StrReverse(Mid(laReference, 1, InStr(laReference, " ") - 1))
        laReference = StrReverse(Mid(laReference, InStr(laReference, " ") + 1, laReference.Length))

        'Rechercher la ligne du livre complet
        frmChoixCorpus.RefVersLivre(laReference, leLivre)
        ' The book form used to rebuild the reference comes back in leVersetntv.
        fctNavigationGenerale.DecodeAbrev(leLivre, leVersetntv)

        'Créer référence avec nom complet
        Dim LeTestamentEnCours As String = frmMain.btnInfoContextuelles.ToolTipText

        laReference = leVersetntv & " " & leChapitre & ":" & leVerset2
        txtRef.Text = laReference

        'Créer référence en minuscule
        Dim leVersetRecherche As String = Mid(laReference, 1, InStr(laReference, ":")).ToLower
        ' As in the gospel search, the range key is the book and chapter up to ':', in lower case.
        Dim trouvePericope As Boolean = False

        'Lire les versets liés 
        EmplacementDuFichier = ""
        fctNavigationGenerale.EmplacementDuFichier(748, EmplacementDuFichier)
        Dim reader_PericopeParallele_Samuel As New System.IO.StreamReader(EmplacementDuFichier)

        Try

            While reader_PericopeParallele_Samuel.Peek <> -1

                ligne = reader_PericopeParallele_Samuel.ReadLine
                ' Lines keep their original case here. The InStr tests that compare them with the
                ' lower-case key ignore case under Option Compare Text. leVerset keeps a copy with
                ' a trailing space, from which the name is cut.
                ligne = Replace(ligne, ";", " ; ")
                leVerset = ligne & " "

                'Vérifier que c'est identique avec la trame initial
                If InStr(ligne, " " & laReference & " ") Then

                    'Extraire pericope
                    laPericope = Trim(Mid(ligne, 1, InStr(ligne, ";") - 1))
                    ' On an exact match, the pericope is the text before the first ';', which is
                    ' the same name Synopse_SamKiCh put in the list.
                    Exit While

                End If

                'Vérifier si le verset est dans une plage de versets référencés, synonyme de parallèle
                If InStr(ligne.ToLower, " " & leVersetRecherche.ToLower) Then

                    'Extraire pericope
                    laRefntv = Mid(ligne, InStr(ligne, leVersetRecherche), ligne.Length)

                    'Nettoyer laRef
                    If InStr(laRefntv, ";") Then
                        ' The candidate range runs from the key to the next ';'. It is trimmed and
                        ' lower-cased when passed for the range check.
                        laRefntv = Mid(laRefntv, 1, InStr(laRefntv, ";") - 1)
                    End If

                    'Vérifier si le verset est dans le range
                    frmMain.VerifSiMonVersetEstDansCeRange(Trim(laRefntv).ToLower, laReference.ToLower, CopieFichierNTV.ToLower, trouvePericope)

                    If trouvePericope = True Then
                        laPericope = Trim(Mid(leVerset, 1, InStr(leVerset, ";") - 1))
                        Exit While
                    End If
                End If

            End While

        Catch ex As Exception

        End Try

        reader_PericopeParallele_Samuel.Close()

        'Afficher la péricope Bible
        If Not laPericope = "" Then
            lstPericopes.Text = laPericope
        End If

    End Sub

    ''' <summary>
    ''' Search for the quotation mode. It splits txtRef into book, chapter and verse from the right,
    ''' rebuilds 'book chapter:verse' and selects that text in the list; a matching item runs
    ''' Generer_Quotes. No file is read here.
    ''' </summary>
    Public Sub Recherche_Quotes()

        'Déterminer la référence recherchée
        Dim laReference As String = txtRef.Text
        Dim leVerset As String = ""

        laReference = StrReverse(laReference)
        If InStr(laReference, ":") = 0 OrElse InStr(InStr(laReference, ":"), laReference, " ") = 0 Then
            MessageBox.Show("Recherche par verset uniquement.", "Synopse", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        leVerset = Mid(laReference, 1, InStr(laReference, ":") - 1)
        leVerset = StrReverse(leVerset)
        laReference = Mid(laReference, InStr(laReference, ":") + 1, laReference.Length)
        ' 'mat 1:23' gives verse '23', chapter '1' and book text 'mat'.
        Dim leChapitre As String = Trim(Mid(laReference, 1, InStr(laReference, " ") - 1))
        leChapitre = StrReverse(leChapitre)
        laReference = Trim(Mid(laReference, InStr(laReference, " ") + 1, laReference.Length))
        laReference = StrReverse(laReference)

        'Récupérer le nom complet du livre
        Dim leLivre As String = ""
        fctNavigationGenerale.DecodeAbrev(leLivre, laReference)

        If leLivre = "" Then
            ' When DecodeAbrev leaves leLivre empty, the typed book is capitalized instead: 'mAT'
            ' becomes 'Mat'.
            leLivre = Mid(laReference, 1, 1).ToUpper & Mid(laReference, 2, laReference.Length).ToLower
        End If

        'Créer la pericope
        Dim laPericopeTrouvee As String = leLivre & " " & leChapitre & ":" & leVerset
        ' Setting the list text selects the item with that text, if there is one. Nothing else
        ' happens when no item matches.
        lstPericopes.Text = laPericopeTrouvee

    End Sub

    ''' <summary>
    ''' Any change of visibility, showing or hiding, repeats the search while txtRef holds text.
    ''' </summary>
    Private Sub frmSynopse_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged

        'Rechercher la conjointe depuis frmMain
        If Not txtRef.Text = "" Then
            btnRechercher_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Leaving the form clears txtRef, so later visibility changes do not repeat the old search.
    ''' </summary>
    Private Sub frmSynopse_Leave(sender As Object, e As System.EventArgs) Handles Me.Leave
        txtRef.Text = ""
    End Sub

    Private Sub frmSynopse_ResizeBegin(sender As Object, e As System.EventArgs) Handles Me.ResizeBegin
        ' Starting a resize also clears txtRef, with the same effect on later visibility changes.
        txtRef.Text = ""
    End Sub

End Class
