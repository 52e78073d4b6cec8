' Resolves the space-separated Greek words in mots to lemmas, scans a data file for entries that
' contain the last lemma to collect related forms, and passes the lemma list to
' TrouverToutesLesFormes_TousCorpusGrecs for the version named in frmMain.txtVersion. The result
' text is marked up as HTML, saved, and shown in a new frmWeb MDI child, and statistics and the
' found list are saved to further files. Option Compare Text makes the = comparisons
' case-insensitive. The whole sub runs under On Error Resume Next, so a failing step is skipped
' rather than ending the search.
Option Compare Text

Partial Module fctAnalyseMorphologique
    Public Sub Concordance_Derives(ByVal mots As String)
        ' Any runtime error, such as an unreadable data file or a Mid call given a negative
        ' length, jumps to the next statement, so later steps run with whatever values were left.
        On Error Resume Next

        Dim iii As String = ""
        Dim phonetique As String = ""
        Dim lemme As String = ""
        Dim type_mot As String = ""
        Dim cheminFichier As String = ""
        ' cheminFichier receives the path registered under "92"; the reader opened on it is read
        ' to the end below and closed after the scan.
        fctNavigationGenerale.EmplacementDuFichier("92", cheminFichier)
        Dim objReader As New System.IO.StreamReader(cheminFichier)
        Dim ligne As String = ""

        'COMPTEUR DU NBRE DE RESULTATS
        Dim compteur As Integer = 0
        Dim resultats As String = ""
        Dim TEXTE_STATS As String = ""
        Dim trouve As String = ""

        'compteur de versets
        Dim compteur_verset As Integer = 0
        Dim liste_formes As String = ""
        Dim numero_strong As String = ""
        Dim lemmes_saisis As String = ""
        Dim orthographes_saisies As String = ""
        Dim phonetiques_saisies As String = ""
        Dim i_x As Integer

        'analyse préalable des mots saisies, pour n'obtenir que le lemme
        Dim listes_mots As String() = Split(mots, " ")
        Dim mots_a_afficher As String = ""

        ' Each token is analysed, and the fourth, fifth and seventh arguments are appended, each
        ' with a leading space, to the three accumulators; repeated spaces in mots yield empty
        ' tokens that are analysed too.
        For i_x = LBound(listes_mots) To UBound(listes_mots)
            numero_strong = listes_mots(i_x)

            Dim bal_1 = ""
            Dim bal_2 = ""
            Dim bal_3 = ""

            AnalyseMotGrec_Strong(numero_strong, bal_1, bal_2, phonetique, lemme, bal_3, type_mot)
            lemmes_saisis &= " " & lemme
            orthographes_saisies &= " " & phonetique
            phonetiques_saisies &= " " & type_mot
        Next
        lemmes_saisis = Trim(lemmes_saisis)
        ' liste_lemmes is fixed at this point, so lemmas added by the second analysis loop appear
        ' in the no-result message but are not searched.
        Dim liste_lemmes As String() = Split(lemmes_saisis, " ")

        ' Only the lemma left by the last token survives the loop, so the file scan matches that
        ' single lemma, uppercased.
        Dim lemme_U As String = lemme.ToUpper

        'LISTE DES MOTS CONTENANT LES LEMMES SAISIS
        Dim liste_mots_recherches As String = ""
        'On lit le fichier de la BDD
        While objReader.Peek() <> -1
            ligne = objReader.ReadLine()
            ' A line matches when it holds the lemma in quotes followed by a comma; the
            ' Text-compare InStr also accepts case variants.
            If ligne.Contains("'" & lemme_U & "',") = True Or InStr(ligne, "'" & lemme_U & "',", CompareMethod.Text) <> Nothing Then
                ' Keeps the first field after the opening parenthesis: for x('*LO/GOS', 'LOGOS',
                ' ...) the two Mid calls give '*LO/GOS', and removing quotes and asterisks leaves
                ' LO/GOS.
                ligne = Mid(ligne, InStr(ligne, "(", CompareMethod.Text) + 1, ligne.Length)
                ligne = Mid(ligne, 1, InStr(ligne, ",", CompareMethod.Text) - 1)
                ligne = Replace(ligne, "'", "")
                ligne = Replace(ligne, "*", "")
                fctNavigationGenerale.Pb_Sigma_Final(ligne)
                fctNavigationGenerale.EnleverAccentsGrec_BetaCode(ligne)
                'ajoute le mot à la liste des mots de la même famille lexicale
                liste_mots_recherches &= " " & Trim(ligne.ToLower)
            End If
        End While
        objReader.Close()
        liste_mots_recherches = Trim(liste_mots_recherches)

        Dim liste_mots_grec As String()
        liste_mots_grec = liste_mots_recherches.Split(" ")

        For i_y As Integer = LBound(liste_mots_grec) To UBound(liste_mots_grec)
            numero_strong = liste_mots_grec(i_y)
            ' Each collected form has c replaced by x before analysis; lemme ends up holding the
            ' last form's lemma, which the window title later shows.
            numero_strong = Replace(numero_strong, "c", "x")
            Dim bal_1 = ""
            Dim bal_2 = ""
            Dim bal_3 = ""

            AnalyseMotGrec_Strong(numero_strong, bal_1, bal_2, phonetique, lemme, bal_3, type_mot)
            lemmes_saisis &= " " & lemme
            orthographes_saisies &= " " & phonetique
            phonetiques_saisies &= " " & type_mot

        Next

        Dim phoneme As String = frmMain.txtVersion.Text

        TrouverToutesLesFormes_TousCorpusGrecs(liste_lemmes, mots_a_afficher, phoneme)

        resultats = resultats

        ' An empty result converts the gathered lemmas to Greek Unicode for the message and exits
        ' before any window or file is created.
        If resultats = "" Then

            fctNavigationGenerale.BetaVersUnicodeGrec(lemmes_saisis, lemmes_saisis)

            MessageBox.Show("Pas de résultats. " &
                            "Causes possibles : " &
                            vbCrLf &
                            vbCrLf &
                            "1) Saisie incorrecte. Vérifiez l'orthographe de votre saisie (saisir de préférence une forme fléchie), en vous aidant de la complétion automatique, " &
                            vbCrLf &
                            vbCrLf &
                            "2) Aucun résultat pour cette recherche." &
                            vbCrLf &
                            vbCrLf &
                            "Lemme(s) rechercherché(s) : " & lemmes_saisis.ToString & " (" & Trim(orthographes_saisies.ToString) & ")", "",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        mots_a_afficher = Trim(mots_a_afficher)

        Dim analyse_morph_mot As String = ""
        Dim liste_mots_a_afficher As String() = Split(mots_a_afficher, " ")

        ' Wraps every occurrence of each returned form in § … % markers, which are turned into
        ' HTML below.
        For i_z As Integer = LBound(liste_mots_a_afficher) To UBound(liste_mots_a_afficher)
            analyse_morph_mot = liste_mots_a_afficher(i_z)
            resultats = Replace(resultats, analyse_morph_mot, "§" & analyse_morph_mot & "%")
        Next

        Dim F_F2 As New frmWeb
        F_F2.MdiParent = frmMain

        resultats = Mid(resultats, 3, resultats.Length)

        Dim trv_rv_i = 0
        liste_formes = Trim(liste_formes)

        'récupération des stats
        Dim total_formes As String

        total_formes = liste_formes
        total_formes = Replace(total_formes, " ", ", ")

        ' Only markers preceded by a space become the red bold opening tag; any other § is
        ' stripped, and every % has already become closing tags.
        resultats = Replace(resultats, " §", " <b><font color = 'red'>")
        resultats = Replace(resultats, "%", "</font><font face = 'Gentium' size = '4' color = 'black'></b>")
        resultats = Replace(resultats, "§", "")
        resultats = Replace(resultats, "%", "")
        ' Each CRLF is kept and followed by <br>, so the line break also shows in the HTML.
        resultats = Replace(resultats, vbCrLf, vbCrLf & "<br>")

        ' Collapses gaps left by repeated spaces: "a  b" became "a, , b" and now reads "a, b".
        total_formes = Replace(total_formes, ", ,", ", ")

        ' The form-count header is prepended only when trv_rv_i is greater than 1.
        If trv_rv_i > 1 Then
            resultats = "<p align = 'justify'><font face = 'Gentium' size = '2'><b>" & trv_rv_i.ToString & "</b> formes : " & total_formes & "<br><hr><br><font face = 'Gentium' size = '4'>" & resultats
        End If

        fctNavigationGenerale.EmplacementDuFichier(3, cheminFichier)
        fctNavigationGenerale.EnregistreCeDocument("<font face = 'Gentium' size = '4'>" & resultats, cheminFichier)
        ' cheminFichier now holds the path of the document just saved, which the browser window opens.
        F_F2.ctlWeb.Navigate(cheminFichier)
        F_F2.Show()

        fctNavigationGenerale.BetaVersUnicodeGrec(lemme, iii)
        ' The title gives compteur and compteur_verset, then the square-root sign, the Unicode
        ' lemma and the version name.
        F_F2.Text = compteur.ToString & " résultats dans " & compteur_verset.ToString & " versets pour " & ChrW(8730) & iii & " dans " & frmMain.txtVersion.Text & " (" & trv_rv_i.ToString & " formes)"

        frmMain.LayoutMdi(MdiLayout.TileVertical)

        fctNavigationGenerale.EmplacementDuFichier("58", cheminFichier)

        ' A "Toto,0" line is appended to the statistics text before frmRTF.TraitementStats
        ' processes the saved file.
        fctNavigationGenerale.EnregistreCeDocument(TEXTE_STATS & vbCrLf & "Toto,0", cheminFichier)
        frmRTF.TraitementStats(cheminFichier)

        fctNavigationGenerale.EmplacementDuFichier("71", cheminFichier)
        ' Drops everything up to and including the first space; with no space, InStr returns 0 and
        ' the whole string is kept.
        trouve = Mid(trouve, InStr(trouve, " ", CompareMethod.Text) + 1, trouve.Length)
        fctNavigationGenerale.EnregistreCeDocument(trouve, cheminFichier)
        ' The clipboard and tooltip are updated only for a non-empty list; the tooltip text is
        ' appended to, so it grows with each search.
        If trouve <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(trouve)
            frmMain.btnInfoContextuelles.ToolTipText &= vbCrLf & "La liste des " & Trim(compteur_verset.ToString) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
        End If

        ' The stats button is enabled only when compteur_verset is positive, and its tooltip is
        ' replaced rather than appended to.
        If compteur_verset > 0 Then
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = compteur.ToString & " résultats dans " & compteur_verset.ToString & " versets pour " & ChrW(8730) & iii & " dans " & frmMain.txtVersion.Text

        End If


    End Sub

End Module
