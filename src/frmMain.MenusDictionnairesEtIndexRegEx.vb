' Handlers on the main form's dictionary menus open the dictionary window with a list of
' dictionaries for one language, convert BetaCode to Unicode Greek, and show contextual
' information in an MDI web child. Several private routines build lists from data files and leave
' the result on the clipboard. Each handler that uses frmDicoGR gets a path by number from
' fctNavigationGenerale.EmplacementDuFichier and stops with a message if that file is missing. It
' then loads the file's lines into cboDicos, sets fonts and a default entry, and shows the window
' modally. The data routines read whole files by number, then work on plain strings with InStr,
' Mid$, Replace and Split. Option Compare Binary makes every InStr and Replace here
' case-sensitive.
Option Explicit On
Option Compare Binary
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class frmMain
    Inherits Form

#Region "Ouverture des dictionnaires dans le cadre des Info contextuelles"
    ''' <summary>
    ''' Outils > Dictionnaires itself opens the Greek dictionary (frmDictionnaireGrec); its items
    ''' open the dictionaries of each language.
    ''' </summary>
    Private Sub DictionnaireDeGrecBibliqueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DictionnaireDeGrecBibliqueToolStripMenuItem.Click
        ' Show opens the window without blocking, and BringToFront raises a window that is already
        ' open behind others.
        frmDictionnaireGrec.Show()
        frmDictionnaireGrec.BringToFront()
    End Sub

    ''' <summary>
    ''' Convertisseur Unicode : the BetaCode typed in the concordance box (or, when the box is
    ''' empty, the text on the clipboard) is converted into Unicode Greek, shown in the box and
    ''' copied to the clipboard.
    ''' </summary>
    Private Sub ConvertisseurUnicodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConvertisseurUnicodeToolStripMenuItem.Click
        ' The clipboard is used only when the box is blank after trimming, so typed text always
        ' takes priority.
        Dim beta As String = Trim(txtConcordance.Text)
        If beta = "" Then beta = Trim(My.Computer.Clipboard.GetText)
        If beta = "" Then
            MessageBox.Show("Saisissez dans la case de concordance le texte en BetaCode à convertir en Unicode.", "Convertisseur Unicode", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim uni As String = ""
        ' BetaVersUnicodeGrec2 returns its result through the second argument. uni starts empty,
        ' so a conversion that yields nothing clears the box.
        fctNavigationGenerale.BetaVersUnicodeGrec2(beta, uni)
        ' The box is overwritten even when uni is empty, but the clipboard and the status text
        ' change only for a non-empty result.
        txtConcordance.Font = New Font("SBL Greek", 14)
        txtConcordance.Text = uni
        If uni <> "" Then
            My.Computer.Clipboard.SetText(uni)
            Info.Text = "Conversion Unicode copiée dans le Presse-Papier : " & uni
        End If
    End Sub

    Private Sub GrecAncienGrecBibliqueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GrecAncienGrecBibliqueToolStripMenuItem.Click
        Dim strCheminDictionnaires = ""
        ' Fills strCheminDictionnaires with the path of the list file for this menu. The other
        ' dictionary handlers differ only in this number, the title, the fonts and the default
        ' entry.
        Call fctNavigationGenerale.EmplacementDuFichier(811, strCheminDictionnaires)
        ' A missing list file ends the handler before frmDicoGR is changed in any way.
        If Not File.Exists(strCheminDictionnaires) Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez www.dictionnaires-maj.example, rubrique MAJ.",
                            "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim t() As String
        ' Every line of the file becomes one combo item, blank lines included.
        t = File.ReadAllLines(strCheminDictionnaires)

        frmDicoGR.Text = "Dictionnaires : Grec Ancien, Biblique, Patristique"
        ' frmDicoGR is reached through its default instance, so fonts and items stay set between
        ' openings. That is why the items are cleared before the new list is added.
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("SPIonic", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(t)
        ' The default entry is set by its text after the items are filled.
        frmDicoGR.cboDicos.Text = "Bible Parser, Dictionnaire Grec - Français du Nouveau Testament"
        ' ShowDialog is modal, so the handler returns only after the dictionary window is closed.
        frmDicoGR.ShowDialog()
    End Sub
    Private Sub LatinToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LatinToolStripMenuItem.Click
        Dim strCheminDictionnaires = ""
        ' Same pattern as the Greek handler, using list 812 and a Latin default entry.
        Call fctNavigationGenerale.EmplacementDuFichier(812, strCheminDictionnaires)
        If Not File.Exists(strCheminDictionnaires) Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez www.dictionnaires-maj.example, rubrique MAJ.",
                            "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim t() As String
        t = File.ReadAllLines(strCheminDictionnaires)

        frmDicoGR.Text = "Dictionnaires : Latin"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("SPIonic", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(t)
        frmDicoGR.cboDicos.Text = "Jeanneau, Dictionnaire Latin - Français"
        frmDicoGR.ShowDialog()
    End Sub
    Private Sub FrançaisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FrançaisToolStripMenuItem.Click
        Dim strCheminDictionnaires = ""
        ' Same pattern, using list 818 and a French default entry.
        Call fctNavigationGenerale.EmplacementDuFichier(818, strCheminDictionnaires)
        If Not File.Exists(strCheminDictionnaires) Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez www.dictionnaires-maj.example, rubrique MAJ.",
                            "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim t() As String
        t = File.ReadAllLines(strCheminDictionnaires)

        frmDicoGR.Text = "Dictionnaires : Français"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("SPIonic", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(t)
        frmDicoGR.cboDicos.Text = "Dictionnaire de l'Académie Française"
        frmDicoGR.ShowDialog()
    End Sub
    Private Sub AutresLanguesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutresLanguesToolStripMenuItem.Click
        Dim strCheminDictionnaires = ""
        ' Same pattern, using list 825 and an English–French default entry.
        Call fctNavigationGenerale.EmplacementDuFichier(825, strCheminDictionnaires)
        If Not File.Exists(strCheminDictionnaires) Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez www.dictionnaires-maj.example, rubrique MAJ.",
                            "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim t() As String
        t = File.ReadAllLines(strCheminDictionnaires)

        frmDicoGR.Text = "Dictionnaires : Autres langues"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("SPIonic", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(t)
        frmDicoGR.cboDicos.Text = "Dictionnaire Anglais - Français"
        frmDicoGR.ShowDialog()
    End Sub


    ''' <summary>
    ''' ModifierBase runs first and shows its own "Fini" box. Its clipboard result is then replaced
    ''' by the one this routine builds from the same file 850.
    ''' </summary>
    Private Sub Creer_FicheMorph_DepuisBaseMorph()
        ModifierBase()

        'Partage de la base générale en feuilles de style par Syntagmes depuis la base morphologica1.txt

        Dim strMot_Grec$ = ""
        Dim strConstantes_Bible_233$ = "" : ToutLireFichier(850, strConstantes_Bible_233)
        ' Split receives vbCrLf as a whole string, so no piece keeps a leading line feed.
        Dim t_Base_Bible_233$() = strConstantes_Bible_233.Split(New String() {vbCrLf}, StringSplitOptions.None)
        ' Once the file is split, the string is emptied and reused to collect the output records.
        strConstantes_Bible_233 = ""
        Dim sLigne_502$ = "", FicheBase$ = ""

        For iBaseGrec_499 As Integer = LBound(t_Base_Bible_233) To UBound(t_Base_Bible_233)

            sLigne_502 = t_Base_Bible_233(iBaseGrec_499)
            ' A line with neither "_" nor "@" is taken as the current word, and every following
            ' "@" line attaches to it. For example, lines "abc" then "x@1" produce ";abc;x@1".
            If InStr(sLigne_502, "_") = 0 And InStr(sLigne_502, "@") = 0 Then strMot_Grec = sLigne_502

            ' On lines without "@", FicheBase keeps its previous value, so the next test sees the
            ' same record again.
            If InStr(sLigne_502, "@") Then FicheBase = ";" + strMot_Grec + ";" + Trim$(sLigne_502)
            ' The containment test stops the same record from being added twice. It also skips any
            ' record that already occurs as a substring of the collected text.
            If FicheBase <> "" And InStr(strConstantes_Bible_233, FicheBase) = 0 Then strConstantes_Bible_233 += vbCrLf + FicheBase

        Next

        ' Every record is prefixed with vbCrLf, so the copied text begins with a line break.
        Clipboard.Clear() : Clipboard.SetText(strConstantes_Bible_233)
        MsgBox("Fini")
    End Sub
    ''' <summary>
    ''' Each line that has a ";" after its first character becomes one record of the form ";" + word
    ''' + whole line + ";". No duplicates are removed.
    ''' </summary>
    Private Sub ModifierBase()
        Dim strMot_Grec$ = ""
        Dim strConstantes_Bible_233$ = "" : ToutLireFichier(850, strConstantes_Bible_233)
        ' The raw file goes to the clipboard first and is replaced by the built list at the end.
        Clipboard.Clear() : Clipboard.SetText(strConstantes_Bible_233)
        Dim t_Base_Bible_233$() = strConstantes_Bible_233.Split(vbCrLf)
        strConstantes_Bible_233 = ""
        Dim sLigne_502$ = "", FicheBase$ = ""

        For iBaseGrec_499 As Integer = LBound(t_Base_Bible_233) To UBound(t_Base_Bible_233)

            sLigne_502 = t_Base_Bible_233(iBaseGrec_499)

            ' Any line feed left in a piece is removed, so it cannot end up inside the word or the
            ' record.
            sLigne_502 = Replace(sLigne_502, vbLf, "")
            ' The first character is skipped, and the word runs up to the first ";". A line with
            ' no ";" after its first character is skipped.
            strMot_Grec = Mid$(sLigne_502, 2, sLigne_502.Length)
            If InStr(strMot_Grec, ";") = 0 Then Continue For
            strMot_Grec = Mid$(strMot_Grec, 1, InStr(strMot_Grec, ";") - 1)

            ' The record is built from the word as EnleverAccentsGrec_BetaCode leaves it. For
            ' example, "Xabc;def" gives the word "abc" and, if that call leaves it unchanged, the
            ' record ";abcXabc;def;".
            EnleverAccentsGrec_BetaCode(strMot_Grec)
            FicheBase = ";" + strMot_Grec + sLigne_502 + ";"

            strConstantes_Bible_233 += vbCrLf + FicheBase

        Next

        Clipboard.Clear() : Clipboard.SetText(strConstantes_Bible_233)
        MsgBox("Fini")
    End Sub

    ''' <summary>
    ''' Only the right button does anything. Each right-click creates another web child window.
    ''' </summary>
    Private Sub btnInfoContextuelles_MouseDown(sender As Object, e As MouseEventArgs) Handles btnInfoContextuelles.MouseDown
        'Finalement traitée comme une ressource Web
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim frmX As New frmWeb With {.MdiParent = Me}
            ' The Icon constructor throws if the file under tools\pics is missing.
            Dim ic As New Icon(My.Application.Info.DirectoryPath + "\tools\pics\searchp.ico")
            frmX.Icon = ic

            Dim strCheminHTML As String = ""

            Dim sTexte As String = ""
            Call ToutLireFichier(71, sTexte)
            Call fctNavigationGenerale.EmplacementDuFichier(3, strCheminHTML)
            ' The text of file 71, prefixed with a Gentium font tag, is written to the path for
            ' number 3 before Navigate, so the control loads the page just written.
            Call fctNavigationGenerale.EnregistreCeDocument("<font face = 'Gentium' size = '3'>" + sTexte, strCheminHTML)
            frmX.ctlWeb.Navigate(strCheminHTML)

            frmX.Show()
            ' Tiling vertically places the new child next to the existing MDI children.
            Call LayoutMdi(MdiLayout.TileVertical)
        End If
    End Sub

    
#End Region

    Private Sub HébreuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HébreuToolStripMenuItem.Click
        Dim strCheminDictionnaires = ""
        ' Same pattern as the other dictionaries, using list 859 with Hebrew fonts for the word
        ' list and the entry box.
        Call fctNavigationGenerale.EmplacementDuFichier(859, strCheminDictionnaires)
        If Not File.Exists(strCheminDictionnaires) Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez www.dictionnaires-maj.example, rubrique MAJ.",
                            "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim t() As String
        t = File.ReadAllLines(strCheminDictionnaires)

        frmDicoGR.Text = "Dictionnaires : Hébreu biblique"
        frmDicoGR.lstMots.Font = New Font("SBL Hebrew", 14)
        frmDicoGR.txtMot.Font = New Font("OLBHEB", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(t)
        frmDicoGR.cboDicos.Text = "Bible Parser, Dictionnaire Hébreu - Français de l'Ancien Testament"
        frmDicoGR.ShowDialog()
    End Sub


    ''' <summary>
    ''' Builds a list of the distinct words found before "@" in file 44, converted to Unicode Greek,
    ''' and leaves it on the clipboard as one word per line.
    ''' </summary>
    Private Sub CreerListeMots()
        Dim strCheminDictionnaire$ = ""
        Call fctNavigationGenerale.EmplacementDuFichier(44, strCheminDictionnaire)
        ' Opening and closing the reader makes an unopenable path raise an exception here, before
        ' any reading.
        Dim x = New StreamReader(strCheminDictionnaire)
        x.Close()

        Dim strTempo$ = "", strMot_Grec$ = "", strTempo2 As String = ""
        Dim strListe_Mots_Grec$ = "", sMots_Grecs_Verif As String = "", sMot_Grec_Compte$ = ""
        Dim t() As String = Nothing
        Call ToutLireFichier(44, strTempo)

        ' The two replacements turn both spaces and any existing "%" into line breaks, so each
        ' space-separated token becomes one piece.
        strTempo = Replace(strTempo, " ", "%")
        strTempo = Replace(strTempo, "%", vbCrLf)
        t = strTempo.Split(New String() {vbCrLf}, StringSplitOptions.None)
        strTempo = ""

        Dim nLigne As Integer = 0
        For iBible_246 As Integer = LBound(t) To UBound(t)

            strTempo = t(iBible_246)

            If InStr(strTempo, "@") Then

                ' The split leaves no line feed in the pieces, so extraction starts at position 1.
                ' For "logos@…", "@" is at 6, so Mid$(s, 1, 5) gives "logos".
                strMot_Grec = Mid$(strTempo, 1, InStr(strTempo, "@") - 1)
                strTempo2 = strMot_Grec
                ' Duplicates are checked on the BetaCode form kept in strTempo2, because
                ' strMot_Grec is overwritten by its Unicode form. A token that starts with "@"
                ' yields an empty word.
                If InStr(sMots_Grecs_Verif, "@" + strMot_Grec + "@") = 0 Then
                    BetaVersUnicodeGrec2(strMot_Grec, strMot_Grec)
                    strListe_Mots_Grec$ += "@" + strMot_Grec + "@"
                    nLigne += 1
                End If
                ' The BetaCode key is appended for repeats too, so this string grows with every
                ' token that contains "@".
                sMots_Grecs_Verif += "@" + strTempo2 + "@"

            End If

        Next

        ' This first copy in "@w1@@w2@" form is replaced by the line-per-word form below.
        Clipboard.Clear() : Clipboard.SetText(strListe_Mots_Grec)

        ' For example, "@a@@b@" becomes "@a@b@", and then vbCrLf + "a" + vbCrLf + "b" + vbCrLf,
        ' with an empty first and last line.
        strListe_Mots_Grec = Replace(strListe_Mots_Grec, "@@", "@")
        strListe_Mots_Grec = Replace(strListe_Mots_Grec, "@", vbCrLf)

        Clipboard.Clear() : Clipboard.SetText(strListe_Mots_Grec)

    End Sub

    Private Sub EncyclopédiesBibliquesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EncyclopédiesBibliquesToolStripMenuItem.Click
        Dim strCheminDictionnaires = "", strLigne = ""
        Dim strListeDictionnaires = ""

        Call fctNavigationGenerale.EmplacementDuFichier(865, strCheminDictionnaires)
        If Not File.Exists(strCheminDictionnaires) Then
            MessageBox.Show("Vous ne disposez pas de ces références. Visitez www.dictionnaires-maj.example, rubrique MAJ.",
                            "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim t() As String
        t = File.ReadAllLines(strCheminDictionnaires)

        ' Whether the file for number 953 exists decides whether the list is filtered. When it
        ' exists, all lines of list 865 are kept.
        Dim strListeSites = "" : Call fctNavigationGenerale.EmplacementDuFichier(953, strListeSites)

        If Not File.Exists(strListeSites) Then
            For iDictionnaires As Integer = LBound(t) To UBound(t)
                strLigne = t(iDictionnaires)
                ' Lines containing any of the three markers are dropped. Binary comparison makes
                ' this case-sensitive.
                If InStr(strLigne, "Excelsis") = 0 And InStr(strLigne, "Emmaüs") = 0 And InStr(strLigne, "LLB") = 0 Then
                    If strListeDictionnaires = "" Then
                        strListeDictionnaires = strLigne
                    Else
                        strListeDictionnaires = strListeDictionnaires + vbCrLf + strLigne
                    End If
                End If
            Next
            ' If every entry was dropped, this gives a single empty entry.
            t = strListeDictionnaires.Split(New String() {vbCrLf}, StringSplitOptions.None)
        End If

        frmDicoGR.Text = "Encyclopédies Bibliques"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        ' Unlike the language dictionaries, both the list and the entry box use Gentium.
        frmDicoGR.txtMot.Font = New Font("Gentium", 12)
        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(t)
        frmDicoGR.cboDicos.Text = "Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)"
        frmDicoGR.ShowDialog()
    End Sub

    Private Sub frmMain_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    ''' <summary>
    ''' Applies the pattern read from file 887 to each line of file 236. Lines that start with
    ''' "Word:" set the current reference. For every other line, the distinct matches are joined
    ''' with "|" and appended after that reference. The tidied list goes to the clipboard.
    ''' </summary>
    Private Sub Index_RegEx()
        '1re  méthode: marche, mais semble ne pas être la plus rapide. Et elle ne constitue pas un index.
        Dim sCheminFeuilleBase$ = "", sLigneEntree$ = ""

        fctNavigationGenerale.EmplacementDuFichier(887, sCheminFeuilleBase)
        ' The whole content of file 887 is used as a single regular expression pattern.
        fctNavigationGenerale.LitToutCeDocument(sCheminFeuilleBase, sLigneEntree)

        Dim strCheminBiblique As String = ""
        Dim sCitationRegEx As String = ""
        Dim sListe_Ref_Attribut_Sens_Verbe As String = ""
        Dim sCheminFeuille2 As String = "", sLivre_Chapitre_Reference_Regex As String = ""

        '1. Fonction recherche sélectionnée
        fctNavigationGenerale.EmplacementDuFichier(236, sCheminFeuille2)
        ' The reader is opened outside the Try, so a failure to open it is not logged by the
        ' handler below.
        Dim z As New StreamReader(sCheminFeuille2)

        'J'ai mis moins de cinq minutes pour créer cette routine (dont la syntaxe est complexe à mon niveau).
        'L'intérêt est que, quelle que soit la complexité de la requête, je l'adapte à la volée (N'importe quelle 
        'collocation, voire 3 ou Plus mots successifs ou non sont acceptés.
        Try
            Do While z.Peek <> -1

                ' A space is appended to every line read.
                strCheminBiblique = z.ReadLine + " "

                If strCheminBiblique.Length = 1 And InStr(strCheminBiblique, "@") Then Exit Do

                If InStr(strCheminBiblique, "Word:") Then
                    ' The reference is the trimmed text after the first colon. For example, "Word:
                    ' abc" sets "abc" until the next "Word:" line.
                    sLivre_Chapitre_Reference_Regex = Trim$(Mid$(strCheminBiblique, InStr(strCheminBiblique, ":") + 1, _
                                                                strCheminBiblique.Length))
                Else
                    If strCheminBiblique <> "" Then
                        ' The Regex is built again for each line. An invalid pattern throws an
                        ' ArgumentException, which the Catch below logs.
                        Dim regEx As New Regex(sLigneEntree, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
                        Dim Citation As MatchCollection = regEx.Matches(strCheminBiblique)

                        If Citation.Count > 0 Then
                            For Each sCitation_Tempo0 As Match In Citation
                                ' The "|m|" test skips repeats within a line. For example, matches
                                ' "a", "a", "b" give "|a||b|".
                                If InStr(sCitationRegEx, "|" + sCitation_Tempo0.ToString + "|") = 0 Then
                                    sCitationRegEx += "|" + sCitation_Tempo0.ToString + "|"
                                End If
                            Next

                            '2 Gestions des séparations entre mots
                            sCitationRegEx = Replace(sCitationRegEx, ",|", "|")
                            ' After ",|" loses its comma, "||" collapses, so "|a||b|" becomes
                            ' "|a|b|".
                            sCitationRegEx = Replace(sCitationRegEx, "||", "|")

                            If InStr(sLivre_Chapitre_Reference_Regex, "@") <> 0 Then
                                sLivre_Chapitre_Reference_Regex = sLivre_Chapitre_Reference_Regex
                            End If
                            ' Lines that come before the first "Word:" line add nothing because
                            ' the reference is still empty.
                            If sLivre_Chapitre_Reference_Regex <> "" Then
                                sListe_Ref_Attribut_Sens_Verbe += vbCrLf + sLivre_Chapitre_Reference_Regex + ";" _
                                                                    + sCitationRegEx
                            End If
                            ' The matches are reset after each line so they are not carried into
                            ' the next record.
                            sCitationRegEx = ""
                        End If
                    End If
                End If

            Loop
        Catch ex As Exception
            ' Any exception ends the routine. Nothing gathered so far is copied.
            BP_Log("frmReferences.Scripturize : " & ex.Message & vbNewLine & ex.StackTrace)
            z.Close()
            Exit Sub
        End Try

        z.Close()

        '5. Dernier traitement pour la présentation
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, "| ", "|")
        ' These replacements move a leading book digit across the bar. For example, "x 1|Jn"
        ' becomes "x |1Jn", and the last replacement then turns it into "x|1Jn".
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 1|J", " |1J")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 2|J", " |2J")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 3|J", " |3J")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 1|S", " |1S")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 2|S", " |2S")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 3|S", " |3S")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 1|K", " |1K")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 2|K", " |2K")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 3|K", " |3K")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 1|C", " |1C")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 2|C", " |2C")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 3|C", " |3C")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 1|P", " |1P")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 2|P", " |2P")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 3|P", " |3P")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 1|M", " |1M")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 2|M", " |2M")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 3|M", " |3M")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 1|R", " |1R")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 2|R", " |2R")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 3|R", " |3R")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 1|T", " |1T")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 2|T", " |2T")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " 3|T", " |3T")
        ' Underscores become spaces before the spacing fixes below, so spaces produced here are
        ' also tidied.
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, "_", " ")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, "; |", "|")

        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " -", "-")
        ' A space followed by a period is removed entirely, not just the space.
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " .", "")
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " :", ":")

        ' This runs last because the digit moves above leave a space before each bar.
        sListe_Ref_Attribut_Sens_Verbe = Replace(sListe_Ref_Attribut_Sens_Verbe, " |", "|")

        ' The clipboard is cleared in every case but is set only for a non-empty result, because
        ' Clipboard.SetText rejects an empty string.
        Clipboard.Clear() : If sListe_Ref_Attribut_Sens_Verbe <> "" Then Clipboard.SetText(sListe_Ref_Attribut_Sens_Verbe)
    End Sub

End Class
