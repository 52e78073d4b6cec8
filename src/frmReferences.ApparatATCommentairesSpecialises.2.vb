' Builds the HTML sections that a verse page shows for textual apparatus, specialised
' commentaries, and commentary or translation notes, and saves each one as a temporary file. Each
' routine takes the current book, chapter and verse, either from frmMain's text boxes or from a
' passage string. It then gathers text from helper lookups, or by scanning a line-based source
' file whose entries start at lines holding "@". The text is wrapped in font and colour tags
' behind a title anchor whose image links back to '#menu'. File locations come from
' EmplacementDuFichier slot numbers, EnregistreCeDocument writes each result, and "<br>Aucune
' entrée." stands in when nothing was found. The apparatus routine reads slot 499 before
' overwriting it, and the commentary routine clears slot 171 before calling Ajouter_Bibli_Serie,
' so the order of those steps matters.
Imports System.IO

Imports Bible_Parser.fctAffichageDesResultats
Imports Bible_Parser.fctAffichageInfosContextuelles
Imports Bible_Parser.fctLectureDesModulesBibliques
Imports Bible_Parser.fctLinguistique
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.fctGestionDesErreurs
Imports Bible_Parser.fctRechercheDocumentaire
Imports Bible_Parser.modGlobales
Imports Bible_Parser.LectureDeComptesRendus


Partial Public Class frmReferences
    Inherits Form

#Region "Routines diverses (inclassables) ***************************************"

#Region "Routines d'affichage *********************************************"


#Region "Apparats critiques"

    ''' <summary>
    ''' Collects the Old Testament apparatus for the current verse in this order: HOTTP and
    ''' Mirecurensia readings, counts of Septuagint/Masoretic, Samaritan Pentateuch and Dead Sea
    ''' Scrolls variants, Septuagint papyri, and Codex Sinaiticus. Whatever slot 499 held on entry
    ''' follows these. The combined text gets a title and replaces the file at slot 499. Only the
    ''' steps inside the Try are logged through BP_Log. The category call and the read of slot 499
    ''' come before the Try, so their exceptions reach the caller.
    ''' </summary>
    Public Sub Ajouter_ApparatCritique_AT(ByVal livre As String)

        '***** Ajout des variantes LXX à la fin de la page
        frmMain.Ajouter_BibliParCategorie("#Apparats critiques / AT")

        ' Chapter and verse are kept as the raw text-box strings and passed unchanged to the
        ' lookups below.
        Dim strChapitre As String = frmMain.txtChapitre.Text
        Dim strVerset As String = frmMain.txtVerset.Text

        '***** Lecture du lien
        Dim strVariantes_DSS As String = ""
        Dim strLecturePageVariantesLXX As String = ""
        Dim strTitreApparatCritique As String = ""
        Dim strFichierTemporaire_VariantesLXX As String = ""
        ' Slot 499 is both source and destination. Its current text, the Septuagint variants page,
        ' is read here and appended at the end of the section before the file is overwritten, so
        ' this read must come first.
        EmplacementDuFichier(499, strFichierTemporaire_VariantesLXX)

        ' The file must exist at this point, since the reader is opened outside the Try.
        Dim objLecteurDeFichier As New IO.StreamReader(strFichierTemporaire_VariantesLXX)
        strLecturePageVariantesLXX = objLecteurDeFichier.ReadToEnd
        objLecteurDeFichier.Close()

        Dim strFichierTempo_REF_Challenging_OT As String = ""
        Dim strReference_Challenging_OT As String = ""

        Dim strImageCommentaires As String = ""
        ' Slot 383 gives an image path, wrapped once into an img tag that precedes each section
        ' heading below.
        EmplacementDuFichier(383, strImageCommentaires)
        strImageCommentaires = "<img src = '" & strImageCommentaires & "' /> "

        Dim Strreference_Manuel_critique As String = "" 'Manuel de critique textuelle (Crampon)

        Try
            ' Slot 500 gives the image used later as the section's title icon.
            EmplacementDuFichier(500, strFichierTempo_REF_Challenging_OT)
            strReference_Challenging_OT = Replace(strReference_Challenging_OT, "<br>,", "<br>")
            strReference_Challenging_OT = Replace(strReference_Challenging_OT, "(", "<font color = 'black'>(<b>")
            ' Opens a black size-3 font that the sections appended below inherit.
            strReference_Challenging_OT = strReference_Challenging_OT & "<font color = 'black' size = '3'>"
            strReference_Challenging_OT = Replace(strReference_Challenging_OT, ")", "</b>)")

            '***** Apparats critiques Hébreu
            Dim strLecture_ApparatsHebreu As String = ""
            ' Fills strLecture_ApparatsHebreu with the HOTTP entry for the verse; an empty result
            ' skips the block.
            Apparat_HOTTP(livre, strChapitre, strVerset, strLecture_ApparatsHebreu, "")

            If strLecture_ApparatsHebreu <> "" Then
                ' Keeps only what follows the first " />", then the text from the first "<br>"
                ' onward, dropping the leading image and heading. For "<img src='a' />
                ' HOTTP<br>text", the first step gives " HOTTP<br>text" and the second gives
                ' "<br>text". Mid needs a start of at least 1, so a result with no "<br>" raises
                ' an exception at the second step; the Catch logs it and nothing is written to
                ' slot 499.
                strLecture_ApparatsHebreu = Mid(strLecture_ApparatsHebreu, InStr(strLecture_ApparatsHebreu, " />") + 3)
                strLecture_ApparatsHebreu = Mid(strLecture_ApparatsHebreu, InStr(strLecture_ApparatsHebreu, "<br>"))

                ' The HOTTP text is wrapped in a link to the '#*BIBLI_CTAT.pdf' target, with the
                ' full report title as tooltip, and shown in Gentium.
                strReference_Challenging_OT = strReference_Challenging_OT & strImageCommentaires & " <b><a title = 'Barthélémy et al., Preliminary and Interim Report on the Hebrew Old Testament Project (vol. 1-5)' href = '#*BIBLI_CTAT.pdf'>HOTTP : </b><font face = 'Gentium'><br>" & strLecture_ApparatsHebreu & "</a></font><font color = 'black'>"
            End If

            '***** Apparats critiques Crampon 1894/Manuel de Critique Textuelle
            Apparat_Mirecurensia(livre, strChapitre, strVerset, Strreference_Manuel_critique)

            If Strreference_Manuel_critique <> "" Then
                ' The source names BHS and Mirecurensia are shown in grey, each followed by a
                ' switch back to black.
                Strreference_Manuel_critique = Replace(Strreference_Manuel_critique, "BHS", "<font color = 'grey'>BHS<font color = 'black'>")
                Strreference_Manuel_critique = Replace(Strreference_Manuel_critique, "Mirecurensia", "<font color = 'grey'>Mirecurensia<font color = 'black'>")
                ' The Mirecurensia text links to '#MIR' and is shown in the SBL Hebrew font.
                strReference_Challenging_OT = strReference_Challenging_OT & strImageCommentaires & " <b><a href = '#MIR'>Biblia Mirecurensia : </b><font face = 'SBL Hebrew'>" & Strreference_Manuel_critique & "</a></font><font color = 'black'>"
            End If

            '***** Variantes Septante / Massorétique
            Dim intNb_Variantes_TOV_M_377 As Integer = 0  'Septante

            ' Copies are passed so that livre, strChapitre and strVerset stay as they were even if
            ' LireTov takes its arguments by reference. The variant count comes back in
            ' intNb_Variantes_TOV_M_377.
            Dim strParamLivre As String = livre
            Dim strParamChapitre As String = strChapitre
            Dim strParamVerset As String = strVerset
            LireTov(strParamLivre, strParamChapitre, strParamVerset, "", "", False, intNb_Variantes_TOV_M_377, 0, "")
            intNb_Variantes_TOV_M_377 = Replace(intNb_Variantes_TOV_M_377, "href", "xref")

            ' Only a count above zero adds a line, linked to '#TOVBHSLXX': a count of 1 shows "1
            ' variante" and a count of 3 shows "3 variantes".
            If intNb_Variantes_TOV_M_377 > 0 Then
                If intNb_Variantes_TOV_M_377 = 1 Then
                    strReference_Challenging_OT = strReference_Challenging_OT & "<br></a>" & strImageCommentaires & " <b>Septante / Texte Massorétique</b> : <a href = '#TOVBHSLXX'>" & intNb_Variantes_TOV_M_377.ToString & " variante</a><br>"
                End If

                If intNb_Variantes_TOV_M_377 > 1 Then
                    strReference_Challenging_OT = strReference_Challenging_OT & "<br></a>" & strImageCommentaires & " <b>Septante / Texte Massorétique</b> : <a href = '#TOVBHSLXX'>" & CStr(intNb_Variantes_TOV_M_377.ToString & " variantes</a><br>")
                End If
            End If

            '***** Variantes - Septante / Pentateuque Samaritain
            Dim strExplication_PS As String = ""
            Dim strPentSamaritain As String = ""
            Dim Strreference_PS As String = ""
            Dim intDifference_Pent_Samaritain As Integer = 0

            ' The Samaritan Pentateuch block only runs for these five books, matched on their
            ' exact French names with accents.
            If livre = "Genèse" Or livre = "Exode" Or livre = "Lévitique" Or livre = "Nombres" Or livre = "Deutéronome" Then  'Pentateuque Samaritain

                ' Returns the variant text and count. A line is added only when the text is
                ' non-empty and the count is 1 or more, with the same singular/plural rule as
                ' above, linked to '#PS'.
                PentateuqueSamaritain(livre, strChapitre, strVerset, Strreference_PS, intDifference_Pent_Samaritain, strExplication_PS, strPentSamaritain)

                If strPentSamaritain <> "" Then
                    If intDifference_Pent_Samaritain = 1 Then
                        strReference_Challenging_OT = strReference_Challenging_OT & "<br></a>" & strImageCommentaires & " <b>Pentateuque Samaritain</b> : <a href = '#PS'>" & intDifference_Pent_Samaritain.ToString & " variante</a><br>"
                    ElseIf intDifference_Pent_Samaritain > 1 Then
                        strReference_Challenging_OT = strReference_Challenging_OT & "<br></a>" & strImageCommentaires & " <b>Pentateuque Samaritain</b> : <a href = '#PS'>" & intDifference_Pent_Samaritain & " variantes</a><br>"
                    End If
                End If
            End If

            '***** Apparats critiques Septante / Papyri NT
            Dim strVariantesPapyriNT As String = ""
            Dim strDossierImageCommentaires As String = ""
            ' Same slot 383 image as above, here used as a bare path inside an img tag with no
            ' border.
            EmplacementDuFichier(383, strDossierImageCommentaires)

            Apparat_PapyriNT(livre, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, strVariantesPapyriNT)

            ' The papyri text is appended as a whole block after its heading, not as a count.
            If strVariantesPapyriNT <> "" Then
                strReference_Challenging_OT = strReference_Challenging_OT & "<img src='" & strDossierImageCommentaires & "' border='0' /><b>Papyri de la Septante </b><br><br>" & strVariantesPapyriNT
            End If

            '***** Manuscrits de Qumran
            Dim intOccurences_DSS As Short = 0
            Dim Strreference_DSS_biblique As String = ""
            ' Fills the DSS variant text and count for the verse. The count is only shown when
            ' Attestation_DSS_Biblique also returns text.
            Variantes_DSS(livre, strChapitre, strVerset, strVariantes_DSS, intOccurences_DSS)

            Attestation_DSS_Biblique(livre, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, Strreference_DSS_biblique)

            ' With an attestation and a count of 2, the line reads "<attestation> : <a href =
            ' '#DSS'>2 variantes". With a count of 0, only the attestation text is shown.
            If Strreference_DSS_biblique <> "" Then
                If intOccurences_DSS > 0 Then
                    If intOccurences_DSS = 1 Then
                        Strreference_DSS_biblique = Strreference_DSS_biblique & " : <a href = '#DSS'>" & intOccurences_DSS.ToString & " variante"
                    Else
                        Strreference_DSS_biblique = Strreference_DSS_biblique & " : <a href = '#DSS'>" & intOccurences_DSS.ToString & " variantes"
                    End If
                End If
                strReference_Challenging_OT = strReference_Challenging_OT & "<br>" & strImageCommentaires & " <b>Manuscrits de la mer Morte</b> : " & Strreference_DSS_biblique & "<br>"
            End If

            '***** Variantes Septante / Codex Sinaiticus AT
            Dim strApparats_Sinaiticus_AT As String = ""
            Dim strDossierImageSinaiticus As String = ""

            EmplacementDuFichier(383, strDossierImageSinaiticus)

            Apparat_Sinaiticus_AT(livre, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, strApparats_Sinaiticus_AT, "")

            ' The Sinaiticus text is appended after a heading linked to the online codex site.
            If strApparats_Sinaiticus_AT <> "" Then
                strReference_Challenging_OT = strReference_Challenging_OT & "<br>" & strTitreApparatCritique & "<br><img src='" & strDossierImageSinaiticus & "' border='0' /><b><a title = 'Consulter en ligne' href = '#*HTTP_http://www.codexsinaiticus.org/en/manuscript.aspx'>Codex Sinaiticus*</a></b>" & strApparats_Sinaiticus_AT
            End If

            ' The previous content of slot 499, read at the start, goes last, so the section ends
            ' with the existing variants page.
            strReference_Challenging_OT = strReference_Challenging_OT & strLecturePageVariantesLXX

            '****** Ecriture dans le fichier temporaire des apparats critiques
            EmplacementDuFichier(500, strFichierTempo_REF_Challenging_OT)

            ' Title anchor 'APA' with a link back to '#menu', using the slot 500 image at a fixed
            ' 38 by 57 size. The collected sections follow in Gentium size 3.
            strTitreApparatCritique = "<a name = 'APA'><a href = '#menu'><img alt = 'Apparats critiques' src='" & strFichierTempo_REF_Challenging_OT & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Apparats critiques</font><font face = 'Gentium' size = '3'></b> "
            strTitreApparatCritique = strTitreApparatCritique & "<br><font face= 'Gentium' size = '3'>" & strReference_Challenging_OT & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            Dim strFichierTempoVersetLXX As String = ""

            ' Overwrites slot 499 with the finished section. Because its previous content was
            ' folded in above, calling the routine again on the same file carries the earlier
            ' section inside the new one.
            EmplacementDuFichier(499, strFichierTempoVersetLXX)
            EnregistreCeDocument(strTitreApparatCritique, strFichierTempoVersetLXX)

        Catch ex As Exception
            ' Any failure before the final write is logged with its stack trace and leaves slot
            ' 499 as it was.
            BP_Log("frmReference.Ajouter_ApparatCritique_AT : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub


#End Region


#Region "Commentaires"

    ''' <summary>
    ''' Builds the specialised-commentaries section for a book and saves it to slot 517. Slot 171 is
    ''' emptied, then Ajouter_Bibli_Serie runs with the key "#Commentaires / " plus the trimmed book
    ''' name. Slot 171 is then read back, so whatever that call leaves there becomes the section
    ''' body. A list of general study-bible links is added unless the body already says "Aucune
    ''' entrée".
    ''' </summary>
    Public Sub Ajouter_CommentairesSpecialises(ByVal livre As String)
        Dim strContenuFichierTempoCommentaires As String = ""
        Dim strSignalementDeContenuCommentaires As String = ""
        Dim strNomDuFichierTempo As String = "#Commentaires / " & Trim(livre)

        '***** Déplacement du lien
        Dim strReference_Calmet As String = ""
        EmplacementDuFichier(171, strReference_Calmet)  '*** Commentaires Calmet (Crampon)

        ' Emptying slot 171 first keeps text from an earlier book from being read back if
        ' Ajouter_Bibli_Serie writes nothing.
        EnregistreCeDocument("", strReference_Calmet)

        Try
            ' A failure here is shown to the user and the routine carries on, reading whatever
            ' slot 171 then holds.
            Ajouter_Bibli_Serie(strNomDuFichierTempo)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Dim objLecteurDeFichier As New IO.StreamReader(strReference_Calmet)
        strContenuFichierTempoCommentaires = objLecteurDeFichier.ReadToEnd
        objLecteurDeFichier.Close()

        ' InStr returns 0 when the text is absent, so an empty body also receives the link list.
        If InStr(strContenuFichierTempoCommentaires, "Aucune entrée") = 0 Then
            strContenuFichierTempoCommentaires = strContenuFichierTempoCommentaires & "<p><img src='ferme.jpg' border='0' /><b>Bibles d'étude & Commentaires généraux</b> : <a title = 'Bible de Jérusalem (1998)' href = '#*BIBLI_BJ1998.pdf'>BJ</a>, <a title = 'NET Bible' href = '#*BIBLI_NETStudyBible.pdf'>NET</a>, <a title = 'New Oxford Annotated Bible' href = '#*BIBLI_NOAB.pdf'>NOAB</a>, <a title = 'Jewish Study Bible' href = '#*BIBLI_JSB_JewishStudyBible.pdf'>JSB</a>, <a title = 'New King James Version' href = '#*BIBLI_NKJV.pdf'>NKJV</a>, <a title = 'Oxford Bible Commentary' href = '#*BIBLI_OBC.pdf'>OBC</a>, <a title = 'Scofield Study Bible' href = '#*BIBLI_SSB.pdf'>SSB</a>, <a title = 'Lange Commentary' href = '#*BIBLI_Lange.chm'>Lange</a>, <a title = 'Crampon 1894' href = '#*BIBLI_Crampon_1894.djvu'>Crampon</a>, <a title = 'New English Translation of the Septuagint' href = '#*BIBLI_NETS.pdf'>NETS</a>"
        End If

        ' The flag is set unless the body is empty or exactly "<br>Aucune entrée.". After the step
        ' above an empty body is no longer empty, so it is flagged as having content.
        If strContenuFichierTempoCommentaires <> "" And strContenuFichierTempoCommentaires <> "<br>Aucune entrée." Then
            strSignalementDeContenuCommentaires = "x"
        Else
            strSignalementDeContenuCommentaires = ""
        End If

        '****** Ecriture dans le fichier temporaire des commentaires
        Dim strImageTitreCommentaires As String = ""

        Try
            EmplacementDuFichier(516, strImageTitreCommentaires)
            ' Title anchor 'CBS' with a link back to '#menu' and the slot 516 image at 38 by 57.
            strContenuFichierTempoCommentaires = "<a name = 'CBS'><a href = '#menu'><img alt = 'Bibliothèque - Commentaires Spécialisés' src='" & strImageTitreCommentaires & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bibliothèque - Commentaires Spécialisés</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & strContenuFichierTempoCommentaires
            ' When nothing was found, the whole text, title included, is replaced by "<br>Aucune
            ' entrée.".
            If strSignalementDeContenuCommentaires = "" Then
                strContenuFichierTempoCommentaires = "<br>Aucune entrée."
            End If

            Dim strFichierTempoCommentaires As String = ""
            EmplacementDuFichier(517, strFichierTempoCommentaires)
            ' Saved to slot 517; errors here show the full exception text in a message box.
            EnregistreCeDocument(strContenuFichierTempoCommentaires, strFichierTempoCommentaires)
        Catch ex As Exception
            MessageBox.Show(ex.ToString & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

#End Region


#Region "Notes de traduction"

    ''' <summary>
    ''' Collects every block whose header is "@" &amp; passage, or contains "@" &amp; passage &amp; "-", and
    ''' writes them to slot 550 under the title image from slot 551. A block runs to the next line
    ''' holding "@" or to end of file.
    ''' </summary>
    Private Sub Ajouter_Godet_Commentaires(ByVal passage As String)

        '*** Verset recherché
        Dim strVerset_Fr_GCZ As String = Mid(passage, InStr(passage, ":") + 1, passage.Length)

        '***** Déplacement du lien
        Dim strReference_TRE As String = ""
        ' Slot 549 is the Godet source file, read line by line below.
        EmplacementDuFichier(549, strReference_TRE)  '*** Godet, Commentaires

        '*** Ouverture du fichier de reference
        Dim objLecteurDeFichier_TRE As New IO.StreamReader(strReference_TRE)
        Dim strReference_TRE_Ligne As String = ""
        Dim strReference_TRE_Insert As String = "@" & passage
        ' The exact match on "@" & passage stops a key "3:1" from picking up "@3:16". The "-" form
        ' accepts range headers that start at this key, such as "@3:1-5", but not "@3:16-18".
        Dim strReference_TRE_TemporaryInsert As String = "@" & passage & "-"
        Dim strSignalementDeContenuTREBasic As String = ""
        Dim strReference_TRE_Passage_Ajoute As String = ""
        Dim strReference_TRE_Passage_Texte_Temporaire As String = ""
        Dim strReference_TRE_Passage_complet_Temporaire As String = ""
        Dim strReference_TRE_Passage_Complet As String = ""

        ' True once any header matches, even if its block has no lines.
        Dim strSignalementDeContenuTRE As Boolean = False

        ' The verse is the text after the first ":" of passage, so "3:16" gives "16"; with no colon
        ' the whole of passage is used. Every "Vv. 16." and "Ver. 16." then turns green and back to
        ' black.
        strReference_TRE_Passage_Ajoute = "Vv. " & strVerset_Fr_GCZ & "."
        strReference_TRE_Passage_complet_Temporaire = "Ver. " & strVerset_Fr_GCZ & "."
        Try
            ' Peek returns -1 at end of file, which ends the scan.
            Do While objLecteurDeFichier_TRE.Peek <> -1
                strReference_TRE_Ligne = objLecteurDeFichier_TRE.ReadLine()

                '*** Reference detectee
                Do While strReference_TRE_Ligne = strReference_TRE_Insert Or InStr(strReference_TRE_Ligne, strReference_TRE_TemporaryInsert) <> 0
                    strSignalementDeContenuTRE = True
                    Do
                        strReference_TRE_Ligne = objLecteurDeFichier_TRE.ReadLine()
                        ' ReadLine returns Nothing at end of file, which ends the block and,
                        ' through Peek, the whole scan.
                        If strReference_TRE_Ligne Is Nothing Then Exit Do
                        ' Any line holding "@", not only a header starting with it, closes the
                        ' block.
                        If InStr(strReference_TRE_Ligne, "@") <> 0 Then Exit Do

                        ' Verse markers in the body are coloured green, then switched back to
                        ' black.
                        strReference_TRE_Ligne = Replace(strReference_TRE_Ligne, strReference_TRE_Passage_Ajoute, "<font color = 'green'>" & strReference_TRE_Passage_Ajoute & "<font color = 'black'>")
                        strReference_TRE_Ligne = Replace(strReference_TRE_Ligne, strReference_TRE_Passage_complet_Temporaire, "<font color = 'green'>" & strReference_TRE_Passage_complet_Temporaire & "<font color = 'black'>")
                        ' Each body line is prefixed with "<br>" and a line break, so the
                        ' collected body starts with "<br>".
                        strReference_TRE_Passage_Complet = strReference_TRE_Passage_Complet & "<br>" & vbCrLf & strReference_TRE_Ligne

                    Loop
                Loop
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objLecteurDeFichier_TRE.Close()
        strReference_TRE_Passage_Texte_Temporaire = strReference_TRE_Passage_Complet

        ' Underscores in the collected text become spaces before the emptiness test.
        strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, "_", " ")

        If strReference_TRE_Passage_Texte_Temporaire <> "" Then

            strSignalementDeContenuTREBasic = "x"

            '***** enlever la référence à Fouinet, etc.
            Try
                ' Each "]" is followed by a switch back to black.
                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, "]", "]<font color = 'black'>")

                If InStr(strReference_TRE_Passage_Texte_Temporaire, "@") <> 0 Then
                    strReference_TRE_Passage_Texte_Temporaire = Mid(strReference_TRE_Passage_Texte_Temporaire, 1, InStr(strReference_TRE_Passage_Texte_Temporaire, "@") - 3)
                End If

                ' Each line break gets a second "<br>" after it, so "<br>" & vbCrLf & "A" becomes
                ' "<br>" & vbCrLf & "<br>A".
                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is shown in blue, with the closing parenthesis back in
                ' black.
                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, "(", "(<font color = 'blue'>")
                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, ")", "<font color = 'black'>)")
                strReference_TRE_Passage_Texte_Temporaire = Trim(strReference_TRE_Passage_Texte_Temporaire)
            Catch ex As Exception
            End Try
        Else
            strSignalementDeContenuTREBasic = ""
        End If

        Dim strImageTitreTRE As String = ""
        Try
            EmplacementDuFichier(551, strImageTitreTRE)

            Dim strTitre_Golet As String = "<a name = 'GCZ'><a href = '#menu'><img alt = 'Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)' src='" & strImageTitreTRE & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)</font><font face = 'Gentium' size = '3'></b> "
            ' Either flag can yield the empty-entry text: no header matched, or headers matched
            ' but their blocks held no lines.
            If strSignalementDeContenuTREBasic = "" Then
                strReference_TRE_Passage_Texte_Temporaire = "<br>Aucune entrée."
            End If
            If Not strSignalementDeContenuTRE Then
                strReference_TRE_Passage_Texte_Temporaire = "<br>Aucune entrée."
            End If

            ' Title anchor 'GCZ' with a link back to '#menu' and the slot 551 image.
            strReference_TRE_Passage_Texte_Temporaire = strTitre_Golet & "<br><font face= 'Gentium' size = '3'>" & strReference_TRE_Passage_Texte_Temporaire

            Dim strFichierTempoTREBasic As String = ""
            Try
                ' Scripturize works on the whole text, title included. Its failures are ignored
                ' and the text is saved as it stands.
                Scripturize(strReference_TRE_Passage_Texte_Temporaire)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(550, strFichierTempoTREBasic)
            ' Errors in this block are swallowed, in which case nothing is written to slot 550.
            EnregistreCeDocument(strReference_TRE_Passage_Texte_Temporaire, strFichierTempoTREBasic)
        Catch ex As Exception
        End Try

    End Sub

    '***** TMP
    Private Sub Ajouter_NotesTresmontant(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        ' Finds the first line containing "@" & livre. Within that book's section it then looks
        ' for the first line that starts with "[" and whose first 20 characters contain chapitre &
        ' "," & verset & " ". The rest of that line after "]", plus the following non-empty lines
        ' up to the next line starting with "[", form the note. The GoTo jumps end the whole scan,
        ' so at most one note is taken, and the search stops at the next "@" line after the book
        ' header. The result goes to slot 649 under the slot 650 image.
        Dim strReference_TRE As String = ""
        EmplacementDuFichier(651, strReference_TRE)  '*** Tresmontant, Notes de Traduction

        '*** Ouverture du fichier de reference
        Dim objLecteurDeFichier_TRE As New IO.StreamReader(strReference_TRE)
        Dim strReference_TRE_Ligne As String = ""
        Dim strReference_TRE_Insert As String = "@" & livre
        ' For chapter 3 and verse 1 the key is "3,1 ", and the trailing space keeps it from
        ' matching a line starting "[3,16 ".
        Dim strReference_TRE_Verset_Detecte As String = chapitre & "," & verset & " "
        Dim strSignalementDeContenuTREBasic As String = ""

        Dim strReferencencienneReference As String = ""

        Dim strSignalementDeContenuTRE As Boolean = False
        Dim strReference_TRE_Passage_complet_Temporaire As String = ""
        Try
            Do While objLecteurDeFichier_TRE.Peek <> -1
                strReference_TRE_Ligne = objLecteurDeFichier_TRE.ReadLine()

                '*** Reference detectee
                If InStr(strReference_TRE_Ligne, strReference_TRE_Insert) <> 0 Then
                    Do
                        strReference_TRE_Ligne = objLecteurDeFichier_TRE.ReadLine()
                        If strReference_TRE_Ligne Is Nothing Then GoTo LabelExit_03
                        If InStr(strReference_TRE_Ligne, "@") <> 0 Then GoTo LabelExit_03
                        ' Only the first 20 characters are searched for the verse key, so the key
                        ' must appear near the start of the bracketed line.
                        strReference_TRE_Passage_complet_Temporaire = Mid(strReference_TRE_Ligne, 1, 20)
                    Loop While (Mid(strReference_TRE_Ligne, 1, 1) = "[" And InStr(strReference_TRE_Passage_complet_Temporaire, strReference_TRE_Verset_Detecte) <> 0) = False

                    ' Set once the verse line is found. The text after the first "]" on that line
                    ' begins the note, or the whole line when there is no "]".
                    strSignalementDeContenuTRE = True

                    '***** Présence de l'information, on commence à la récupérer

                    strReferencencienneReference = Mid(strReference_TRE_Ligne, InStr(strReference_TRE_Ligne, "]") + 1, strReference_TRE_Ligne.Length)

                    Do
                        strReference_TRE_Ligne = objLecteurDeFichier_TRE.ReadLine()
                        If strReference_TRE_Ligne Is Nothing Then GoTo LabelExit_03
                        ' A line starting with "[" belongs to the next verse and ends the note.
                        If Mid(strReference_TRE_Ligne, 1, 1) = "[" Then GoTo LabelExit_03   'Fin du passage
                        ' Empty lines are skipped; the others are joined with "<br>" and a line
                        ' break.
                        If strReference_TRE_Ligne <> "" Then strReferencencienneReference = strReferencencienneReference & "<br>" & vbCrLf & strReference_TRE_Ligne
                    Loop
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
' Reached both from the GoTo jumps and after a scan that ends with no match, so the reader is
' closed in either case.
LabelExit_03:

        objLecteurDeFichier_TRE.Close()

        If strReferencencienneReference <> "" Then
            strSignalementDeContenuTREBasic = "x"

            '***** enlever la référence à Fouinet, etc.
            Try
                strReferencencienneReference = Replace(strReferencencienneReference, "]", "]<font color = 'black'>")

                ' Keeps the first (position of "@" minus 3) characters: an "@" at position 10
                ' keeps 7, dropping the "@" and the two characters before it along with everything
                ' after. Lines holding "@" can reach here because the body loop above only stops
                ' on "[". An "@" in the first two positions gives a negative length, so Mid throws
                ' and the empty Catch leaves the remaining formatting undone.
                If InStr(strReferencencienneReference, "@") <> 0 Then
                    strReferencencienneReference = Mid(strReferencencienneReference, 1, InStr(strReferencencienneReference, "@") - 3)
                End If

                ' Same doubling of "<br>" at each line break as in the other note routines,
                ' followed by blue parenthesised text.
                strReferencencienneReference = Replace(strReferencencienneReference, vbCrLf, vbCrLf & "<br>")
                strReferencencienneReference = Replace(strReferencencienneReference, "(", "(<font color = 'blue'>")
                strReferencencienneReference = Replace(strReferencencienneReference, ")", "<font color = 'black'>)")
                strReferencencienneReference = Trim(strReferencencienneReference)

            Catch ex As Exception

            End Try

        Else
            strSignalementDeContenuTREBasic = ""
        End If

        Dim strImageTitreTRE As String = ""
        Try
            EmplacementDuFichier(650, strImageTitreTRE)

            Dim strTitre_TMP As String = "<a name = 'TRE'><a href = '#menu'><img alt = 'Tresmontant, Notes de Traduction (Matthieu, Luc, Jean, Révélation)' src='" & strImageTitreTRE & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Tresmontant, Notes de Traduction (Matthieu, Luc, Jean, Révélation)</font><font face = 'Gentium' size = '3'></b> "
            ' As in Ajouter_Godet_Commentaires, either an empty note or no matching verse line
            ' gives the empty-entry text.
            If strSignalementDeContenuTREBasic = "" Then
                strReferencencienneReference = "<br>Aucune entrée."
            End If
            If Not strSignalementDeContenuTRE Then
                strReferencencienneReference = "<br>Aucune entrée."
            End If

            ' Title anchor 'TRE' with the slot 650 image.
            strReferencencienneReference = strTitre_TMP & "<br><font face= 'Gentium' size = '3'>" & strReferencencienneReference

            Dim strFichierTempoTREBasic As String = ""
            Try
                Scripturize(strReferencencienneReference)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(649, strFichierTempoTREBasic)
            ' Saved to slot 649; failures here are swallowed and nothing is written.
            EnregistreCeDocument(strReferencencienneReference, strFichierTempoTREBasic)
        Catch ex As Exception
        End Try

    End Sub

    '***** Schaff, A Popular Commentary
    Private Sub Ajouter_SchaffPopularCommentary(ByVal passage As String)

        '***** Déplacement du lien
        Dim strReference_TRE As String = ""
        ' Looks up the English book name built from passage and writes the matching blocks to slot 553
        ' under the title image from slot 554.
        EmplacementDuFichier(552, strReference_TRE)   '*** Schaff, A Popular Commentary On The New Testament

        '*** Ouverture du fichier de reference
        Dim objLecteurDeFichier_TRE As New IO.StreamReader(strReference_TRE)
        Dim strReference_TRE_Ligne As String = ""
        Dim strAbréviationLivre As String = ""
        Dim strLivreDuVersetFR As String = ""
        Dim strlivreDuVersetEN As String = ""

        ' The book abbreviation is always the first three characters of passage. From the fourth
        ' character on, passage is appended unchanged to the English book name to form the header key.
        strAbréviationLivre = Mid(passage, 1, 3)
        ' DecodeAbrev fills the French book name for the three-character abbreviation, and
        ' LivresFRtoEN turns that into the English name used in the source file's headers.
        DecodeAbrev(strLivreDuVersetFR, strAbréviationLivre)
        Call LivresFRtoEN(strLivreDuVersetFR, strlivreDuVersetEN)

        ' No separator is added between the name and the rest of passage. With English name N and
        ' passage "abc3:16", the key is "@N3:16", and the range form "@N3:16-" also matches
        ' headers such as "@N3:16-18".
        Dim strReference_TRE_Insert As String = "@" & strlivreDuVersetEN & Mid(passage, 4, passage.Length)
        Dim strReference_TRE_TemporaryInsert As String = "@" & strlivreDuVersetEN & Mid(passage, 4, passage.Length) & "-"

        Dim strSignalementDeContenuTREBasic As String = ""
        Dim strReference_TRE_Passage_Texte_Temporaire As String = ""
        Dim strReference_TRE_Passage_Complet As String = ""

        Try
            Do While objLecteurDeFichier_TRE.Peek <> -1
                strReference_TRE_Ligne = objLecteurDeFichier_TRE.ReadLine()

                '*** Reference detectee
                Do While strReference_TRE_Ligne = strReference_TRE_Insert Or InStr(strReference_TRE_Ligne, strReference_TRE_TemporaryInsert) <> 0

                    '***** Correction du texte

                    Do
                        ' Unlike the Godet routine, no found flag is kept, so a matching header
                        ' with an empty block reads as no entry.
                        strReference_TRE_Ligne = objLecteurDeFichier_TRE.ReadLine()

                        If strReference_TRE_Ligne Is Nothing Then Exit Do
                        If InStr(strReference_TRE_Ligne, "@") <> 0 Then Exit Do

                        ' Lines are trimmed before the fourth-character test, so leading spaces
                        ' don't shift it.
                        strReference_TRE_Ligne = Trim(strReference_TRE_Ligne)

                        '********* Mise en couleur des lignes dont le 4e caractère est un soulignement
                        If Mid(strReference_TRE_Ligne, 4, 1) = "_" Then
                            ' A line whose fourth character is "_" keeps only the text after its
                            ' first ":" and turns green. Every "." then becomes a switch back to
                            ' black, which removes the periods. For "Ver_3:16 Text. More." this
                            ' gives "<font color = 'green'>16 Text<font color = 'black'> More<font
                            ' color = 'black'>". With no ":", InStr gives 0 and the whole line is
                            ' kept.
                            strReference_TRE_Ligne = "<font color = 'green'>" & Mid(strReference_TRE_Ligne, InStr(strReference_TRE_Ligne, ":") + 1, strReference_TRE_Ligne.Length)
                            strReference_TRE_Ligne = Replace(strReference_TRE_Ligne, ".", "<font color = 'black'>")
                        End If

                        strReference_TRE_Passage_Complet = strReference_TRE_Passage_Complet & "<br>" & vbCrLf & strReference_TRE_Ligne
                    Loop
                Loop
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objLecteurDeFichier_TRE.Close()

        strReference_TRE_Passage_Texte_Temporaire = strReference_TRE_Passage_Complet
        ' Underscores become spaces before the emptiness test.
        strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, "_", " ")
        If strReference_TRE_Passage_Texte_Temporaire <> "" Then

            strSignalementDeContenuTREBasic = "x"

            '***** enlever la référence à Fouinet, etc.
            Try
                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, "]", "]<font color = 'black'>")

                If InStr(strReference_TRE_Passage_Texte_Temporaire, "@") <> 0 Then
                    strReference_TRE_Passage_Texte_Temporaire = Mid(strReference_TRE_Passage_Texte_Temporaire, 1, InStr(strReference_TRE_Passage_Texte_Temporaire, "@") - 3)
                End If

                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, vbCrLf, vbCrLf & "<br>")
                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, "(", "(<font color = 'blue'>")
                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, ")", "<font color = 'black'>)")
                strReference_TRE_Passage_Texte_Temporaire = Trim(strReference_TRE_Passage_Texte_Temporaire)
                strReference_TRE_Passage_Texte_Temporaire = Replace(strReference_TRE_Passage_Texte_Temporaire, "_", " ")
            Catch
            End Try

        Else
            strSignalementDeContenuTREBasic = ""
        End If

        Dim strImageTitreTRE As String = ""
        Try
            EmplacementDuFichier(554, strImageTitreTRE)

            Dim strTitre_SPC As String = "<a name = 'SPC'><a href = '#menu'><img alt = 'Schaff, A Popular Commentary on the New Testament' src='" & strImageTitreTRE & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Schaff, A Popular Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "
            ' Empty collected text is the only case that gives "<br>Aucune entrée.".
            If strSignalementDeContenuTREBasic = "" Then
                strReference_TRE_Passage_Texte_Temporaire = "<br>Aucune entrée."
            End If

            ' Title anchor 'SPC' with the slot 554 image.
            strReference_TRE_Passage_Texte_Temporaire = strTitre_SPC & "<br><font face= 'Gentium' size = '3'>" & strReference_TRE_Passage_Texte_Temporaire

            Dim strFichierTempoTREBasic As String = ""
            Try
                Scripturize(strReference_TRE_Passage_Texte_Temporaire)
            Catch
            End Try

            EmplacementDuFichier(553, strFichierTempoTREBasic)
            ' Saved to slot 553; failures in this block are swallowed and nothing is written.
            EnregistreCeDocument(strReference_TRE_Passage_Texte_Temporaire, strFichierTempoTREBasic)
        Catch
        End Try

    End Sub

#End Region

#End Region

#End Region

End Class
