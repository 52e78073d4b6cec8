' Builds the HTML sections of a verse's reference page. These are the Old Testament critical
' apparatus, the Greek New Testament apparatus, the specialised-commentaries library, and the
' notes of Godet, Tresmontant and Schaff. Each method gets its file paths from
' fctNavigationGenerale.EmplacementDuFichier by a numeric location. It joins HTML fragments from
' several sources, wraps them in a header with an anchor and a '#menu' link, and writes the result
' with EnregistreCeDocument. The commentary readers scan flat text files in which a line holding
' "@" starts an entry. Most errors go to fctGestionDesErreurs.BP_Log, but some are shown in a
' message box and some are silently ignored.
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region " Ajouter "
    ''' <summary>
    ''' Builds the Old Testament apparatus for the verse currently typed in frmMain's chapter and
    ''' verse boxes. Sections appear in this order: HOTTP, Biblia Mirecurensia, Septuagint/TOV
    ''' count, Samaritan Pentateuch count, Septuagint papyri, Dead Sea Scrolls and Sinaiticus.
    ''' Whatever location 499 held beforehand is appended after them, and the whole is written back
    ''' to 499 under an 'APA' header.
    ''' </summary>
    Public Sub Ajouter_ApparatCritique_AT(ByVal livre As String)

        frmMain.Ajouter_BibliParCategorie("#Apparats critiques / AT")
        Dim chapitre As String = frmMain.txtChapitre.Text
        Dim verset As String = frmMain.txtVerset.Text
        Dim apparatAT As String = ""
        Dim mtext As String
        Dim apparatHOTTP As String = ""
        Dim apparatPB As String = ""
        Dim apparatSM As String = ""
        Dim apparatMirecurensia As String = ""
        Dim apparatDSS As String = ""
        Dim cheminImage As String = ""
        Dim Path As String = ""
        Dim ZFichier As StreamReader
        mtext = ""
        ' The earlier content of location 499 is read before anything is built, because the same
        ' file is overwritten at the end and this text is appended after the new sections.
        fctNavigationGenerale.EmplacementDuFichier(499, Path)
        ZFichier = New System.IO.StreamReader(Path)
        mtext = ZFichier.ReadToEnd
        ZFichier.Close()

        Dim chemin As String
        chemin = "" : Dim txtApparat$ = ""
        Dim pathApparat As String = ""
        Dim pathVariantes As String = ""
        Dim flechebas As String = ""
        ' Location 383 is an image path. It is wrapped into an img tag and used as the arrow in
        ' front of each source heading.
        fctNavigationGenerale.EmplacementDuFichier(383, flechebas)

        flechebas = "<img src = '" & flechebas & "' /> "
        Dim secondemessepremiereHOTTP As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(500, chemin)

            ' apparatAT is still empty here, so the net effect of these four lines is that the
            ' section opens with a black, size-3 font tag.
            apparatAT = Replace(apparatAT, "<br>,", "<br>")
            apparatAT = Replace(apparatAT, "(", "<font color = 'black'>(<b>")
            apparatAT = apparatAT & "<font color = 'black' size = '3'>"
            apparatAT = Replace(apparatAT, ")", "</b>)")

            'HOTTP
            Dim txtApparatHOTTP As String = ""
            Apparat_HOTTP(livre, chapitre, verset, txtApparatHOTTP, secondemessepremiereHOTTP)

            ' A HOTTP result is skipped both when it is empty and when it contains "Aucune ", the
            ' wording of a no-entry result.
            If txtApparatHOTTP <> "" And InStr(txtApparatHOTTP, "Aucune ") = 0 Then
                ' This keeps only the text after the first " />", which drops a leading image tag.
                ' If " />" is absent, InStr gives 0 and Mid starts at character 3, so the first
                ' two characters are lost.
                txtApparatHOTTP = Mid(txtApparatHOTTP, InStr(txtApparatHOTTP, " />") + 3)

                ' This cuts to the first "<br>". If none remains, InStr gives 0 and Mid raises an
                ' ArgumentException, which sends control to the Catch, so nothing is saved for
                ' this verse.
                txtApparatHOTTP = Mid(txtApparatHOTTP, InStr(txtApparatHOTTP, "<br>"))

                apparatAT = apparatAT & flechebas & " <b><a title = 'Barthélémy et al., Preliminary and Interim Report on the Hebrew Old Testament Project (vol. 1-5)' href = '#*BIBLI_CTAT.pdf'>HOTTP : </b><font face = 'Gentium'><br>" & txtApparatHOTTP & "</a></font><font color = 'black'>"
            End If

            'Biblia Mirecurensia
            Apparat_Mirecurensia(livre, chapitre, verset, apparatMirecurensia)
            If apparatMirecurensia <> "" Then
                ' The labels "BHS" and "Mirecurensia" are greyed, and black is restored after each
                ' one so the variant text that follows stays black.
                apparatMirecurensia = Replace(apparatMirecurensia, "BHS", "<font color = 'grey'>BHS" & "<font color = 'black'>")
                apparatMirecurensia = Replace(apparatMirecurensia, "Mirecurensia", "<font color = 'grey'>Mirecurensia" & "<font color = 'black'>")
                apparatAT = apparatAT & flechebas & " <b><a href = '#MIR'>Biblia Mirecurensia : </b><font face = 'SBL Hebrew'>" & apparatMirecurensia & "</a></font><font color = 'black'>"
            End If

            'Septante / TOV
            Dim txtApparatTOV As String
            Dim NbreDeTOV As Int32 = 0
            txtApparatTOV = frmMain.btnInfoContextuelles.ToolTipText
            Dim secondeMesseTOV As String = ""
            Dim tableauDeTOV As String = ""
            ' LireTov is called only for its count of Septuagint/Masoretic differences, which it
            ' leaves in NbreDeTOV; just that count and a '#TOVBHSLXX' link are shown.
            fctNavigationGenerale.LireTov(livre, chapitre, verset, "", secondeMesseTOV, False, NbreDeTOV, 0, tableauDeTOV)
            NbreDeTOV = Replace(NbreDeTOV, "href", "xref")

            ' A count of 1 gives "1 variante" and a count above 1 gives "n variantes". Zero or a
            ' negative count adds nothing.
            If NbreDeTOV > 0 Then
                If NbreDeTOV = 1 Then apparatAT = apparatAT & "<br></a>" & flechebas & " <b>Septante / Texte Massorétique</b> : <a href = '#TOVBHSLXX'>" & NbreDeTOV.ToString & " variante</a><br>"
                If NbreDeTOV > 1 Then apparatAT = apparatAT & "<br></a>" & flechebas & " <b>Septante / Texte Massorétique</b> : <a href = '#TOVBHSLXX'>" & NbreDeTOV.ToString & " variantes</a><br>"
            End If

            'Pentateuque Samaritain
            Dim mapp2 As String = ""
            Dim mappAbrev As String = ""
            Dim numMess1 As String = ""
            Dim txtApparatPS As Int32 = 0
            ' The Samaritan Pentateuch is looked up only for the five books of the Pentateuch,
            ' matched by their exact French names.
            If livre = "Genèse" Or livre = "Exode" Or livre = "Lévitique" Or livre = "Nombres" Or livre = "Deutéronome" Then
                fctLectureDesModulesBibliques.PentateuqueSamaritain(livre, chapitre, verset, numMess1, txtApparatPS, mapp2, mappAbrev)
                ' Both conditions must hold before the line is added: mappAbrev must be non-empty
                ' and txtApparatPS must be at least 1.
                If mappAbrev <> "" Then
                    If txtApparatPS = 1 Then
                        apparatAT = apparatAT & "<br></a>" & flechebas & " <b>Pentateuque Samaritain</b> : <a href = '#PS'>" & txtApparatPS.ToString & " variante</a><br>"
                    ElseIf txtApparatPS > 1 Then
                        apparatAT = apparatAT & "<br></a>" & flechebas & " <b>Pentateuque Samaritain</b> : <a href = '#PS'>" & txtApparatPS & " variantes</a><br>"
                    End If
                End If
            End If

            'Papyri de la Septante / NT / GNT
            Dim pathPapyri As String = ""
            Dim txt_Apparat_Papyri As String = ""
            Dim cheminPapyri As String = ""
            ' The papyri heading reuses the arrow image of location 383 as a raw src path, not the
            ' prebuilt flechebas tag.
            fctNavigationGenerale.EmplacementDuFichier(383, cheminPapyri)

            Apparat_PapyriNT(livre, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, txt_Apparat_Papyri)
            If txt_Apparat_Papyri <> "" Then
                apparatAT = apparatAT & "<img src='" & cheminPapyri & "' border='0' /><b>Papyri de la Septante </b><br><br>" & txt_Apparat_Papyri
            End If

            'DSS
            Dim txtAttestDSS As String = ""
            Dim nombredeDSS As Int16 = 0
            Variantes_DSS(livre, chapitre, verset, apparatDSS, nombredeDSS)
            Attestation_DSS_Biblique(livre, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, txtAttestDSS)

            ' A Dead Sea Scrolls line appears only when there is attestation text. The variant
            ' link is added only if the count is positive; for example, a count of 2 appends " :
            ' <a href = '#DSS'>2 variantes".
            If txtAttestDSS <> "" Then
                If nombredeDSS > 0 Then
                    If nombredeDSS = 1 Then
                        txtAttestDSS = txtAttestDSS & " : <a href = '#DSS'>" & nombredeDSS.ToString & " variante"
                    Else
                        txtAttestDSS = txtAttestDSS & " : <a href = '#DSS'>" & nombredeDSS.ToString & " variantes"
                    End If
                End If
                apparatAT = apparatAT & "<br>" & flechebas & " <b>Manuscrits de la mer Morte</b> : " & txtAttestDSS & "<br>"
            End If

            'Sinaiticus
            Dim pathSinaiticusIcone As String = ""
            fctNavigationGenerale.EmplacementDuFichier(383, pathSinaiticusIcone)
            Dim txtApparatSINAIT As String = ""
            Apparat_Sinaiticus_AT(livre, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, txtApparatSINAIT, "")
            ' cheminImage is only filled at the header step further down, so here it adds nothing.
            ' Only the two breaks, the icon and the online-consultation link come before the
            ' Sinaiticus text.
            If txtApparatSINAIT <> "" Then apparatAT = apparatAT & "<br>" & cheminImage & "<br><img src='" & pathSinaiticusIcone & "' border='0' /><b><a title = 'Consulter en ligne' href = '#*HTTP_http://www.codexsinaiticus.org/en/manuscript.aspx'>Codex Sinaiticus*</a></b>" & txtApparatSINAIT

            ' The text read from location 499 at the start goes after every newly built section.
            apparatAT = apparatAT & mtext
            fctNavigationGenerale.EmplacementDuFichier(500, chemin)
            cheminImage = "<a name = 'APA'><a href = '#menu'><img alt = 'Apparats critiques' src='" & chemin & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Apparats critiques</font><font face = 'Gentium' size = '3'></b> "
            ' The header with anchor 'APA' goes in front, and the closing font tags come after, so
            ' the page menu can jump to this section.
            apparatAT = cheminImage & "<br><font face= 'Gentium' size = '3'>" & apparatAT & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"
            Dim pathApparatCritique As String = ""
            fctNavigationGenerale.EmplacementDuFichier(499, pathApparatCritique)
            fctNavigationGenerale.EnregistreCeDocument(apparatAT, pathApparatCritique)

        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReference.Ajouter_ApparatCritique_AT : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the New Testament (Greek) critical apparatus section: SBL/GNT apparatus, Willker,
    ''' papyri, Von Soden and the great uncials (Sinaiticus, Alexandrinus, Vaticanus, Bezae,
    ''' Washingtonianus). Each source is caught on its own, so one missing file only drops that
    ''' source. The section is saved to location 453 under the icon of location 447, with the
    ''' anchor 'ACG' that frmMain.Afficher_Exegese links to.
    ''' </summary>
    Public Sub Apparat_ACG(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)

        Dim apparatNT As String = ""
        Dim titre As String = ""
        Dim flechebas As String = ""
        ' cheminPuce keeps the raw image path for the img tags of the manuscript headings.
        ' flechebas becomes a complete img tag for the SBL and Willker lines.
        fctNavigationGenerale.EmplacementDuFichier(383, flechebas)
        Dim cheminPuce As String = flechebas
        flechebas = "<img src = '" & flechebas & "' /> "

        Try
            ' The bibliography call has its own Try, so a failure there is logged and every source
            ' below is still built.
            frmMain.Ajouter_BibliParCategorie("#Apparats critiques / NT")
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Bibliothèque : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'SBL / GNT
        Try
            Dim txtApparatSBL As String = ""
            Dim ligneSBL As String = ""
            Apparat_SBL(livre, chapitre, verset, txtApparatSBL, ligneSBL)
            If txtApparatSBL <> "" Then apparatNT = apparatNT & flechebas & " <b><a title = 'Holmes, Greek New Testament (Society of Biblical Literature)'>Apparat SBL/GNT : </a></b>" & txtApparatSBL & "<br>"
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / SBL : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'Willker
        Try
            Dim txtApparatWillker As String = ""
            Apparat_Willker(livre, chapitre, verset, txtApparatWillker)
            If txtApparatWillker <> "" Then
                ' The commentary is in English: it is put into French before it is added.
                MiseEnForme_ACG(txtApparatWillker)
                apparatNT = apparatNT & "<br>" & flechebas & " <b><a title = 'Willker, A Textual Commentary on the Greek Gospels'>Willker : </a></b>" & txtApparatWillker & "<br>"
            End If
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Willker : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'Papyri du NT
        Try
            Dim txtApparatPapyri As String = ""
            Apparat_PapyriNT(livre, chapitre, verset, txtApparatPapyri)
            If txtApparatPapyri <> "" Then apparatNT = apparatNT & "<br><img src='" & cheminPuce & "' border='0' /><b>Papyri du Nouveau Testament</b><br><br>" & txtApparatPapyri & "<br>"
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Papyri : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'Von Soden
        Try
            Dim txtApparatVST As String = ""
            ' titre is shared by all the manuscript calls below, so it is reset before each one to
            ' keep one manuscript's title from reaching the next.
            titre = ""
            Apparat_VonSoden(livre, chapitre, verset, txtApparatVST, titre)
            If txtApparatVST <> "" Then apparatNT = apparatNT & "<br><img src='" & cheminPuce & "' border='0' /><b>Von Soden</b><br>" & txtApparatVST & "<br>"
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Von Soden : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'Codex Sinaiticus
        Try
            Dim txtApparatSINAIT As String = ""
            Dim lienSinaiticus As String = ""
            titre = ""
            Apparat_Sinaiticus_NT(livre, chapitre, verset, txtApparatSINAIT, titre, lienSinaiticus)
            If txtApparatSINAIT <> "" Then
                ' With no verse-specific link from Apparat_Sinaiticus_NT, the heading falls back
                ' to the manuscript's general online page.
                If lienSinaiticus = "" Then lienSinaiticus = "http://www.codexsinaiticus.org/en/manuscript.aspx"
                apparatNT = apparatNT & "<br><img src='" & cheminPuce & "' border='0' /><b><a title = 'Consulter en ligne' href = '#*HTTP_" & lienSinaiticus & "'>Codex Sinaiticus*</a></b><br>" & txtApparatSINAIT & "<br>"
            End If
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Sinaiticus : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'Codex Alexandrinus
        Try
            Dim txtApparatALEX As String = ""
            titre = ""
            Apparat_Alexandrinus(livre, chapitre, verset, txtApparatALEX, titre)
            If txtApparatALEX <> "" Then apparatNT = apparatNT & "<br><img src='" & cheminPuce & "' border='0' /><b>Codex Alexandrinus</b><br>" & txtApparatALEX & "<br>"
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Alexandrinus : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'Codex Vaticanus
        Try
            Dim txtApparatVAT As String = ""
            titre = ""
            Apparat_Vaticanus(livre, chapitre, verset, txtApparatVAT, titre)
            If txtApparatVAT <> "" Then apparatNT = apparatNT & "<br><img src='" & cheminPuce & "' border='0' /><b>Codex Vaticanus</b><br>" & txtApparatVAT & "<br>"
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Vaticanus : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'Codex Bezae
        Try
            Dim txtApparatBEZ As String = ""
            titre = ""
            Apparat_Bezae(livre, chapitre, verset, txtApparatBEZ, titre)
            ' For Bezae only, the result is trimmed before the test, so a result made only of
            ' spaces counts as empty.
            If Trim(txtApparatBEZ) <> "" Then apparatNT = apparatNT & "<br><img src='" & cheminPuce & "' border='0' /><b>Codex Bezae</b><br>" & txtApparatBEZ & "<br>"
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Bezae : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        'Codex Washingtonianus
        Try
            Dim txtApparatWAS As String = ""
            titre = ""
            Apparat_Washingtonianus(livre, chapitre, verset, txtApparatWAS, titre)
            If txtApparatWAS <> "" Then apparatNT = apparatNT & "<br><img src='" & cheminPuce & "' border='0' /><b>Codex Washingtonianus</b><br>" & txtApparatWAS & "<br>"
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG / Washingtonianus : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        Try
            Dim chemin As String = ""
            fctNavigationGenerale.EmplacementDuFichier(447, chemin)
            ' The anchor 'ACG' and the '#menu' link tie this header to the page menu.
            Dim entete As String = "<a name = 'ACG'><a href = '#menu'><img alt = 'Apparat critique grec' src='" & chemin & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Apparat critique grec</font><font face = 'Gentium' size = '3'></b> "
            ' When every source was empty or failed, the section still gets its header followed by
            ' the no-entry line.
            If apparatNT = "" Then apparatNT = "<br>Aucune entrée."
            apparatNT = entete & "<br><font face= 'Gentium' size = '3'>" & apparatNT & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"
            Dim pathApparatCritique As String = ""
            fctNavigationGenerale.EmplacementDuFichier(453, pathApparatCritique)
            fctNavigationGenerale.EnregistreCeDocument(apparatNT, pathApparatCritique)
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_ACG : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the "Bibliothèque - Commentaires Spécialisés" section for a book. It clears location
    ''' 171, runs Ajouter_Bibli_Serie for the "#Commentaires / livre" rubric, reads location 171
    ''' back, and adds the fixed list of study Bibles when that text has no "Aucune entrée". The
    ''' result is saved to location 517 under the 'CBS' header, with the icon from 516.
    ''' </summary>
    Public Sub Ajouter_CommentairesSpecialises(ByVal livre As String)
        'Commentaires
        Dim contenu As String = ""
        Dim vide As String = ""
        Dim rubrique As String = "#Commentaires / " & Trim(livre)
        Const lblCommentaires As String = "Commentaires / "
        Dim bouton As String = ""
        Dim PathCommitaires As String = ""
        fctNavigationGenerale.EmplacementDuFichier(171, PathCommitaires)
        ' Location 171 is emptied first, so text left by an earlier reference cannot remain in it
        ' unless something rewrites the file before it is read back.
        fctNavigationGenerale.EnregistreCeDocument("", PathCommitaires)

        Try
            ' Unlike the other methods here, a failure is shown to the user in a message box
            ' rather than logged. Processing then goes on with whatever location 171 holds.
            Ajouter_Bibli_Serie(rubrique)
        Catch ex As Exception : MessageBox.Show(ex.Message & ex.StackTrace)
        End Try

        contenu = File.ReadAllText(PathCommitaires)
        ' The general study-Bible list is added whenever "Aucune entrée" is absent, including when
        ' the file came back empty. In that case contenu is no longer empty, so vide becomes "x"
        ' below.
        If InStr(contenu, "Aucune entrée") = 0 Then
            contenu = contenu & "<p><img src='ferme.jpg' border='0' /><b>Bibles d'étude & Commentaires généraux</b> : <a title = 'Bible de Jérusalem (1998)' href = '#*BIBLI_BJ1998.pdf'>BJ</a>, <a title = 'NET Bible' href = '#*BIBLI_NETStudyBible.pdf'>NET</a>, <a title = 'New Oxford Annotated Bible' href = '#*BIBLI_NOAB.pdf'>NOAB</a>, <a title = 'Jewish Study Bible' href = '#*BIBLI_JSB_JewishStudyBible.pdf'>JSB</a>, <a title = 'New King James Version' href = '#*BIBLI_NKJV.pdf'>NKJV</a>, <a title = 'Oxford Bible Commentary' href = '#*BIBLI_OBC.pdf'>OBC</a>, <a title = 'Scofield Study Bible' href = '#*BIBLI_SSB.pdf'>SSB</a>, <a title = 'Lange Commentary' href = '#*BIBLI_Lange.chm'>Lange</a>, <a title = 'Crampon 1894' href = '#*BIBLI_Crampon_1894.djvu'>Crampon</a>, <a title = 'New English Translation of the Septuagint' href = '#*BIBLI_NETS.pdf'>NETS</a>"
        End If

        ' vide is "x" when contenu holds anything other than nothing or exactly "<br>Aucune
        ' entrée.". A longer text that merely contains that phrase still counts as content.
        If contenu <> "" And contenu <> "<br>Aucune entrée." Then
            vide = "x"
        Else
            vide = ""
        End If
        Dim pathCommentaire As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(516, pathCommentaire)
            contenu = "<a name = 'CBS'><a href = '#menu'><img alt = 'Bibliothèque - Commentaires Spécialisés' src='" & pathCommentaire & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bibliothèque - Commentaires Spécialisés</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & contenu
            If vide = "" Then contenu = "<br>Aucune entrée."
            Dim pathCommitairesGeneral As String = ""
            fctNavigationGenerale.EmplacementDuFichier(517, pathCommitairesGeneral)
            fctNavigationGenerale.EnregistreCeDocument(contenu, pathCommitairesGeneral)
        Catch ex As Exception
            MessageBox.Show(ex.ToString & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Collects Godet's comments for the reference in passage from location 549 and saves the section
    ''' to location 550.
    ''' </summary>
    Private Sub Ajouter_Godet_Commentaires(ByVal passage As String)
        Dim commentaire As String = ""
        Dim commentaire2 As String = ""
        ' chap3 is the text after the first ":", for example "16" for "X:16". With no ":" it is
        ' all of passage. It builds the "Vv. 16." and "Ver. 16." markers that are highlighted in green
        ' below.
        Dim chap3 As String = Mid(passage, (InStr(passage, ":") + 1), passage.Length)
        Dim MonChemin As String = ""
        ' Location 549 is the Godet commentary text file, read line by line.
        fctNavigationGenerale.EmplacementDuFichier(549, MonChemin)
        Dim monFichier As New StreamReader(MonChemin) : Dim line As String = ""
        Dim critere As String = "@" & passage : Dim critere2 As String = "@" & passage & "-" : Dim abrev As String = "" : Dim abrev1 As String = ""
        Dim vers As String = "" : Dim verset As String = "" : Dim vers2 As String = ""
        Dim vide As Boolean = False
        Dim versFR As String = ""
        verset = "Vv. " & chap3 & "." : versFR = "Ver. " & chap3 & "."
        vers2 = "Vv. " & chap3 & ","

        Try
            ' The inner loops leave line on the "@" line that ended an entry, and the Do While
            ' tests that same line again. So an entry such as "@X:16" directly followed by
            ' "@X:16-18" is also collected, without the outer ReadLine skipping it. At end of file
            ' line is Nothing, which fails both tests.
            While monFichier.Peek <> -1
                line = monFichier.ReadLine
                ' An entry starts at a line equal to "@" & passage, or at a line containing "@" & passage
                ' & "-", which matches a range starting at this reference. Its lines run until the
                ' next line holding "@".
                Do While line = critere Or InStr(line, critere2) <> 0
                    vide = True
                    Do
                        line = monFichier.ReadLine
                        ' A Nothing line means the end of the file, and any line with "@" is the
                        ' start of the next entry. Either one closes the current entry.
                        If line Is Nothing OrElse InStr(line, "@") <> 0 Then Exit Do
                        line = Replace(line, verset, "<font color = 'green'>" & verset & "<font color = 'black'>")
                        line = Replace(line, versFR, "<font color = 'green'>" & versFR & "<font color = 'black'>")
                        ' Each line of the entry is prefixed with "<br>" and a line break. The
                        ' line break is used again below when the text is formatted.
                        commentaire = commentaire & "<br>" & vbCrLf & line
                    Loop
                Loop
            End While
        Catch ex As Exception : fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        monFichier.Close()
        commentaire2 = commentaire
        ' Underscores in the commentary text stand for spaces and are turned back into spaces.
        commentaire2 = Replace(commentaire2, "_", " ")
        If commentaire2 <> "" Then
            abrev1 = "x"
            Try
                ' After any "]" the colour is reset to black. This ends whatever colour a
                ' bracketed lemma was in.
                commentaire2 = Replace(commentaire2, "]", "]<font color = 'black'>")
                If InStr(commentaire2, "@") <> 0 Then commentaire2 = Mid(commentaire2, 1, InStr(commentaire2, "@") - 3)
                ' Each stored line break gains a second "<br>". For example "<br>" & vbCrLf &
                ' "abc" becomes "<br>" & vbCrLf & "<br>abc", so entries are shown with blank lines
                ' between them.
                commentaire2 = Replace(commentaire2, vbCrLf, vbCrLf & "<br>")
                ' Text in parentheses becomes blue and ends black. For example "(cf. 3:5)" becomes
                ' "(<font color = 'blue'>cf. 3:5<font color = 'black'>)".
                commentaire2 = Replace(commentaire2, "(", "(<font color = 'blue'>")
                commentaire2 = Replace(commentaire2, ")", "<font color = 'black'>)")
                commentaire2 = Trim(commentaire2)
            Catch ex As Exception
            End Try
        Else
            abrev1 = ""
        End If
        Dim ContenuHTT As String : ContenuHTT = ""

        Try
            Dim pathGodet As String = ""
            fctNavigationGenerale.EmplacementDuFichier(551, pathGodet)
            Dim entete As String = "<a name = 'GCZ'><a href = '#menu'><img alt = 'Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)' src='" & pathGodet & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)</font><font face = 'Gentium' size = '3'></b> "
            ' There are two checks. abrev1 is empty when no text was collected, and vide is False
            ' when no entry header matched. A matched entry with no lines therefore also gives the
            ' no-entry line.
            If abrev1 = "" Then commentaire2 = "<br>Aucune entrée."
            If vide = False Then commentaire2 = "<br>Aucune entrée."
            commentaire2 = entete & "<br><font face= 'Gentium' size = '3'>" & commentaire2

            Dim nomFichier As String : nomFichier = ""
            Try
                ' Any error from Scripturize is ignored, so the section is saved even when that
                ' step fails.
                Scripturize(commentaire2)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(550, nomFichier)
            ' The Godet section is saved to location 550, with the icon from location 551 in its
            ' 'GCZ' header.
            fctNavigationGenerale.EnregistreCeDocument(commentaire2, nomFichier)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds Tresmontant's translation note for one verse and saves it to location 649 under the
    ''' 'TRE' header, with the icon from 650. It reads location 651, finds the book's "@" header,
    ''' then takes the first note line that starts with "[" and holds "chapitre,verset " in its
    ''' first 20 characters, plus the lines that follow up to the next "[" line.
    ''' </summary>
    Private Sub Ajouter_NotesTresmontant(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim commentaire As String = ""
        Dim path As String = ""
        fctNavigationGenerale.EmplacementDuFichier(651, path)
        Dim monFichier As New StreamReader(path) : Dim line As String = ""
        Dim critere As String = "@" & livre
        ' chapverset carries a trailing space. For chapter 3 and verse 16 it is "3,16 ", so a note
        ' line such as "[3,16 ..." matches within its first 20 characters.
        Dim chapverset As String = chapitre & "," & verset & " " : Dim chapverset1 As String = "" : Dim abrev1 As String = "" : Dim commentaire2 As String = "" : Dim vide As Boolean = False
        Try
            While monFichier.Peek <> -1
                line = monFichier.ReadLine
                ' The book header is any line that contains "@" followed by the book name, not a
                ' line equal to it.
                If InStr(line, critere) <> 0 Then
                    Do
                        line = monFichier.ReadLine
                        ' Reaching another "@" header or the end of file before a match ends the
                        ' whole scan, so no note is collected for this verse.
                        If line Is Nothing OrElse InStr(line, "@") <> 0 Then Exit While
                        chapverset1 = Mid(line, 1, 20)

                    Loop Until Mid(line, 1, 1) = "[" And InStr(chapverset1, chapverset) <> 0
                    vide = True
                    ' The note text starts just after the first "]" of the matched line. If that
                    ' line has no "]", InStr gives 0 and the whole line is kept.
                    commentaire2 = Mid(line, InStr(line, "]") + 1, line.Length)
                    Do
                        line = monFichier.ReadLine
                        ' The note ends at the next line starting with "[" or at the end of file.
                        ' Exit While then stops the scan, so at most one note is collected.
                        If line Is Nothing OrElse Mid(line, 1, 1) = "[" Then Exit While
                        ' Blank lines inside a note are dropped. Every other line is added after a
                        ' "<br>" and a line break.
                        If line <> "" Then commentaire2 = commentaire2 & "<br>" & vbCrLf & line
                    Loop
                End If
            End While
        Catch ex As Exception : fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        monFichier.Close()
        If commentaire2 <> "" Then
            abrev1 = "x"
            Try
                ' The same colouring as in the Godet section follows: black after "]", doubled
                ' breaks, and blue text inside parentheses.
                commentaire2 = Replace(commentaire2, "]", "]<font color = 'black'>")
                If InStr(commentaire2, "@") <> 0 Then commentaire2 = Mid(commentaire2, 1, InStr(commentaire2, "@") - 3)
                commentaire2 = Replace(commentaire2, vbCrLf, vbCrLf & "<br>")
                commentaire2 = Replace(commentaire2, "(", "(<font color = 'blue'>")
                commentaire2 = Replace(commentaire2, ")", "<font color = 'black'>)")
                commentaire2 = Trim(commentaire2)
            Catch ex As Exception
            End Try
        Else
            abrev1 = ""
        End If

        Try
            Dim pathNoteTRE As String = ""
            fctNavigationGenerale.EmplacementDuFichier(650, pathNoteTRE)

            Dim entete As String = "<a name = 'TRE'><a href = '#menu'><img alt = 'Tresmontant, Notes de Traduction (Matthieu, Luc, Jean, Révélation)' src='" & pathNoteTRE & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Tresmontant, Notes de Traduction (Matthieu, Luc, Jean, Révélation)</font><font face = 'Gentium' size = '3'></b> "
            ' vide is False when no line matched. abrev1 is empty when the matched note had no
            ' text. Both cases give the no-entry line.
            If abrev1 = "" Then commentaire2 = "<br>Aucune entrée."
            If vide = False Then commentaire2 = "<br>Aucune entrée."

            commentaire2 = entete & "<br><font face= 'Gentium' size = '3'>" & commentaire2

            Dim nomFichier As String : nomFichier = ""
            ' Errors from Scripturize are swallowed here too, so the note is saved either way.
            Try : Scripturize(commentaire2)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(649, nomFichier)
            fctNavigationGenerale.EnregistreCeDocument(commentaire2, nomFichier)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Collects Schaff's commentary for the reference in passage from location 552 and saves the
    ''' section to location 553.
    ''' </summary>
    Private Sub Ajouter_SchaffPopularCommentary(ByVal passage As String)
        Dim chap3 As String = Mid(passage, (InStr(passage, ":") + 1), passage.Length)
        Dim MonChemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(552, MonChemin)
        Dim monFichier As New StreamReader(MonChemin) : Dim line As String = ""
        ' The first three characters of passage are decoded as a book abbreviation and turned into the
        ' English book name. That name replaces them in the search key.
        Dim val As String = Mid(passage, 1, 3)
        Dim abrev As String = "" : Dim abrev1 As String = ""
        fctNavigationGenerale.DecodeAbrev(abrev, val)
        fctNavigationGenerale.LivresFRtoEN(abrev, abrev1)
        ' The search key is "@" followed by the English book name and everything from the fourth
        ' character of passage on. For example, a passage "Abc 3:16" gives "@" & abrev1 & " 3:16",
        ' and critere2 adds "-" to also catch ranges starting there.
        Dim critere As String = "@" & abrev1 & Mid(passage, 4, passage.Length)
        Dim critere2 As String = "@" & abrev1 & Mid(passage, 4, passage.Length) & "-"
        Dim commentaire As String = ""
        Dim commentaire2 As String = ""
        Dim vide As String = ""
        Try
            While monFichier.Peek <> -1
                line = monFichier.ReadLine
                ' This works like the Godet loop: line is left on the "@" line that ended an entry
                ' and is tested again, so consecutive matching entries are all collected.
                Do While line = critere Or InStr(line, critere2) <> 0
                    Do
                        line = monFichier.ReadLine
                        If line Is Nothing OrElse InStr(line, "@") <> 0 Then Exit Do
                        line = Trim(line)
                        ' A trimmed line whose fourth character is "_" is treated as a verse
                        ' marker. Only the text after its first ":" is kept, shown in green, and
                        ' every "." becomes a switch back to black. For example "Abc_5:3. Text."
                        ' becomes "<font color = 'green'>3<font color = 'black'> Text<font color =
                        ' 'black'>".
                        If Mid(line, 4, 1) = "_" Then
                            line = "<font color = 'green'>" & Mid(line, (InStr(line, ":") + 1), line.Length)
                            line = Replace(line, ".", "<font color = 'black'>")
                        End If
                        commentaire = commentaire & "<br>" & vbCrLf & line
                    Loop
                Loop
            End While
        Catch ex As Exception : fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        monFichier.Close()
        commentaire2 = commentaire
        commentaire2 = Replace(commentaire2, "_", " ")
        If commentaire2 <> "" Then
            vide = "x"
            Try
                ' The same colouring as in the Godet section is applied: black after "]", doubled
                ' breaks, and blue text inside parentheses.
                commentaire2 = Replace(commentaire2, "]", "]<font color = 'black'>")
                If InStr(commentaire2, "@") <> 0 Then commentaire2 = Mid(commentaire2, 1, InStr(commentaire2, "@") - 3)
                commentaire2 = Replace(commentaire2, vbCrLf, vbCrLf & "<br>")
                commentaire2 = Replace(commentaire2, "(", "(<font color = 'blue'>")
                commentaire2 = Replace(commentaire2, ")", "<font color = 'black'>)")
                commentaire2 = Trim(commentaire2)
                commentaire2 = Replace(commentaire2, "_", " ")
            Catch ex As Exception
            End Try
        Else
            vide = ""
        End If
        Dim ContenuHTT As String : ContenuHTT = ""

        Try
            Dim pathSCH As String = ""
            fctNavigationGenerale.EmplacementDuFichier(554, pathSCH)
            Dim entete As String = "<a name = 'SPC'><a href = '#menu'><img alt = 'Schaff, A Popular Commentary on the New Testament' src='" & pathSCH & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Schaff, A Popular Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "
            ' Only one flag is used here. vide stays empty when no text was collected, whether or
            ' not an entry header matched, and the section then shows the no-entry line.
            If vide = "" Then commentaire2 = "<br>Aucune entrée."
            commentaire2 = entete & "<br><font face= 'Gentium' size = '3'>" & commentaire2
            Dim nomFichier As String : nomFichier = ""
            Try
                Scripturize(commentaire2)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(553, nomFichier)
            ' The Schaff section is saved to location 553 under the 'SPC' header, with the icon
            ' from location 554.
            fctNavigationGenerale.EnregistreCeDocument(commentaire2, nomFichier)
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
