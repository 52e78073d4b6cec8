' Builds a block of contextual notes for one Bible reference and saves it.
' InformationsContextuelles_New_Threading reads the reference from a file and splits it into book
' (H_LC), chapter (TempsHV) and verse (TempsHE). It passes those three strings to a series of
' lookup routines, each of which fills a ByRef string, and joins the results with line breaks in
' Temps112. Apparat_SBL_Threading is one of those lookups: it scans an apparatus file for the
' reference and returns the matching line with a label in front. Once every lookup has run, the
' reference keys and the finished block are written to files whose paths come from
' EmplacementDuFichier.
Partial Public Class frmMain
    Inherits Form


    ''' <summary>
    ''' Every later step uses the three reference parts worked out at the top, so those lines must
    ''' stay first. Nothing is written to disk until all the lookups have run, so an exception
    ''' anywhere inside the Try leaves all three output files untouched.
    ''' </summary>
    Sub InformationsContextuelles_New_Threading()

        '' Si le fichier des informations contextuelles existe déja, il est ouvert ;

        Dim TempsSourceCI1 As String = ""
        ' EmplacementDuFichier puts a path into its ByRef string. This read, and the one after it,
        ' sit outside the Try, so a missing file reaches the caller instead of the log.
        Call EmplacementDuFichier(746, TempsSourceCI1)

        Dim PourLectureCI1 As New System.IO.StreamReader(TempsSourceCI1)
        Dim strCourante_CI1 As String = PourLectureCI1.ReadToEnd
        PourLectureCI1.Close()

        Dim TempsSourceCI2 As String = ""
        Call EmplacementDuFichier(934, TempsSourceCI2)

        Dim Temps111 As String = My.Computer.FileSystem.ReadAllText(TempsSourceCI2)
        ' The reference is reversed so that it can be split from its end. A book name with spaces
        ' then survives whole: "1 Rois 2:3" becomes "3:2 sioR 1".
        Temps111 = StrReverse(Temps111)

        Dim TempsHE As String = Temps111
        ' The verse is the text after the last colon. In the example above, "3" is taken and
        ' reversed back. If there is no colon, InStr gives 0, the length becomes -1 and Mid
        ' throws.
        TempsHE = Mid(TempsHE, 1, InStr(TempsHE, ":") - 1)
        Temps111 = Mid(Temps111, InStr(Temps111, ":") + 1, Temps111.Length)
        TempsHE = StrReverse(TempsHE)
        ' The chapter is the text between the last space and the last colon, "2" in the example.
        Dim TempsHV As String = Trim(Mid(Temps111, 1, InStr(Temps111, " ") - 1))
        TempsHV = StrReverse(TempsHV)

        Temps111 = Mid(Temps111, InStr(Temps111, " ") + 1, Temps111.Length)

        ' Everything before the last space, reversed back, is the book, here "1 Rois".
        Dim H_LC As String = StrReverse(Temps111)

        Dim Temps112 As String = ""

        '''''' Gestion des divers cas

        Dim Temps1 As Integer = InStr(strCourante_CI1, "@" & H_LC & " " & TempsHV & ":" & TempsHE & "@")
        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            '    CHAMPS DES INFORMATIONS CONTEXTUELLES

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Dim ls As String = ""
            ' When preference 20 holds "#ICN#", the sub returns before any lookup runs or any file
            ' is written.
            LectureDesPreferences(20, ls)
            If ls = "#ICN#" Then
                Exit Sub
            End If

            Dim resultatConfirm_AT221 As Boolean = False
            Dim Testament_Confirm_AT As String = ""

            ' ATouNT2 classifies the book and sets a success flag. When the flag is False, neither
            ' testament branch runs, but the NT test and the general lookups further down still
            ' do.
            Call ATouNT2(H_LC, Testament_Confirm_AT, resultatConfirm_AT221)
            If resultatConfirm_AT221 = True Then

                If Testament_Confirm_AT = "AT" Then

                    '   sblhtml est utilisée par cette procédure seulement si l'appel provient des variantes hébraïques. Dans ce cas, elle contient le verset dans son intégralité.
                    '   Il ne sert à rien de la lire/analyser ici pour toutes les variantes textuelles hébraïques puisque le verset est le même pour toutes les variantes, or cette
                    '   information ci $ n'est affichée qu'une fois. Dès lors, pas de variable "sblhtml" dans les sous-procédures suivantes.

                    '   Vérification des variantes de la LXX
                    Dim compteur As Integer = 0

                    Dim rechTov As String = ""
                    Dim sblhtml As String = ""
                    Dim livre As String = H_LC
                    Dim chapitre As String = TempsHV
                    Dim verset As String = TempsHE
                    ' LireTov counts the LXX/Masoretic variants of the verse into compteur.
                    Call LireTov(livre, chapitre, verset, rechTov, sblhtml, False, compteur, 0, "")

                    ' The label is singular for 1 and plural for more, and a count of 0 adds
                    ' nothing.
                    If compteur = 1 Then Temps112 = Temps112 & vbNewLine & "Septante / Texte Massorétique : " & compteur.ToString & " variante"
                    If compteur > 1 Then Temps112 = Temps112 & vbNewLine & "Septante / Texte Massorétique : " & compteur.ToString & " variantes"

                    '   Vérification des Tiqquné Sopherim
                    Dim checkSopherim As String = ""
                    TiquneSopherim(H_LC, TempsHV, TempsHE, checkSopherim)
                    If checkSopherim <> "" Then Temps112 = Temps112 & vbNewLine & checkSopherim

                    '   Vérification des elohim.
                    Dim checkElohim As String = ""
                    TiquneSopherimElohim(H_LC, TempsHV, TempsHE, checkElohim)
                    If checkElohim <> "" Then Temps112 = Temps112 & vbNewLine & checkElohim

                    '   Vérification des Dagesch heldium.
                    Dim checkDH As String = ""
                    TiquneSopherimDH(H_LC, TempsHV, TempsHE, checkDH)
                    If checkDH <> "" Then Temps112 = Temps112 & vbNewLine & checkDH

                    '   Vérification des Hendiadys verbal
                    Dim checkHAV As String = ""
                    HendiadysVerbalHebreu(H_LC, TempsHV, TempsHE, checkHAV)
                    If checkHAV <> "" Then Temps112 = Temps112 & vbNewLine & checkHAV

                    '   Vérification des paronomases d'infinitifs composés
                    Dim checkPIC As String = ""
                    ParonomaseInfinitive(H_LC, TempsHV, TempsHE, checkPIC)
                    If checkPIC <> "" Then Temps112 = Temps112 & vbNewLine & checkPIC

                    Dim Version_DSS As String = ""
                    Dim Nbr_DSS As Integer = 0
                    Call Variantes_DSS_Threading(H_LC, TempsHV, TempsHE, Version_DSS, Nbr_DSS)
                    If Version_DSS <> "" Then Temps112 = Temps112 & vbNewLine & Version_DSS

                    ''''''''''''''' Apparat critique précisant le choix de traduction de Mirecurensia

                    Dim txtCritique_Mirecurensia As String = ""

                    Dim strCequeContientLeVerset As String = ""
                    ' The BHS text of the verse is read here only so it can be passed to
                    ' Apparat_Mirecurensia_Threading on the next line.
                    Call LireBible_BW_Threading(H_LC, TempsHV, TempsHE, "BHS", strCequeContientLeVerset, "", False)

                    Call Apparat_Mirecurensia_Threading(H_LC, TempsHV, TempsHE, txtCritique_Mirecurensia, strCequeContientLeVerset)
                    ' The note is added only when it is non-empty and not already in the block, so
                    ' identical text from two sources shows up once.
                    If txtCritique_Mirecurensia <> "" And InStr(Temps112, txtCritique_Mirecurensia) = 0 Then Temps112 = Temps112 & vbNewLine & txtCritique_Mirecurensia

                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' aparat HOTTP

                    Dim txtCritique_HOTTP As String = ""
                    Call Apparat_HOTTP_Threading(H_LC, TempsHV, TempsHE, "", txtCritique_HOTTP)
                    If txtCritique_HOTTP <> "" And InStr(Temps112, txtCritique_HOTTP) = 0 Then Temps112 = Temps112 & vbNewLine & txtCritique_HOTTP

                Else

                    '   Vérification des critères textuels

                    Dim ctc_am As String = ""
                    ColwellRule(H_LC, TempsHV, TempsHE, ctc_am)
                    If ctc_am <> "" Then Temps112 = Temps112 & vbNewLine & ctc_am

                    '   Leçon dite sharp
                    Dim ctc_sh As String = ""
                    SharpRule(H_LC, TempsHV, TempsHE, ctc_sh)
                    If ctc_sh <> "" Then Temps112 = Temps112 & vbNewLine & ctc_sh

                    '   Infinitif articulé
                    Dim ctc_ia As String = ""
                    InfinitifArticule(H_LC, TempsHV, TempsHE, ctc_ia)
                    If ctc_ia <> "" Then Temps112 = Temps112 & vbNewLine & ctc_ia

                    '   Parallèles synoptiques
                    Dim ctc_ps As String = ""
                    Dim ctc_ps_con As String = ""
                    ' Synoptic parallels are looked up only for the four gospels.
                    If H_LC = "Matthieu" Or H_LC = "Marc" Or H_LC = "Luc" Or H_LC = "Jean" Then
                        Paralleles_Synoptiques(H_LC, TempsHV, TempsHE, ctc_ps, ctc_ps_con)
                        ' When Temps112 is non-empty, InStr returns 1 for an empty ctc_ps, so an
                        ' empty result adds nothing.
                        If InStr(Temps112, ctc_ps) = 0 Then Temps112 = Temps112 & vbNewLine & ctc_ps
                    End If

                    '   Apparat Sinaï Synopse Aland
                    Dim txtCritique_SBL_Aland As String = ""
                    Dim txtCritique_SBL_Aland_Fr As String = ""
                    If H_LC = "Matthieu" Or H_LC = "Marc" Or H_LC = "Luc" Or H_LC = "Jean" Then
                        Call Synopse_Aland_FR(H_LC, TempsHV, TempsHE, txtCritique_SBL_Aland, txtCritique_SBL_Aland_Fr)
                    End If

                End If

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '   Conformations TM-LXX-DSS
                Dim conf_TM_LXX_DSS_1 As String = ""
                Dim conf_TM_LXX_DSS_2 As String = ""
                Dim conf_TM_LXX_DSS_3 As String = ""
                ' The TM-LXX-DSS conformations run for both testaments whenever classification
                ' succeeded, and each of the three results is added separately.
                Call Conformation_LXXTMDSS(H_LC, TempsHV, TempsHE, conf_TM_LXX_DSS_1, conf_TM_LXX_DSS_2, conf_TM_LXX_DSS_3)
                If conf_TM_LXX_DSS_1 <> "" Then Temps112 = Temps112 & vbNewLine & conf_TM_LXX_DSS_1
                If conf_TM_LXX_DSS_2 <> "" Then Temps112 = Temps112 & vbNewLine & conf_TM_LXX_DSS_2
                If conf_TM_LXX_DSS_3 <> "" Then Temps112 = Temps112 & vbNewLine & conf_TM_LXX_DSS_3


                '   Parallèles Bibliques
                Dim ParaBibliques As String = ""
                ' From here on the name "Isaïe" replaces "Esaïe" in every later lookup and in the
                ' keys saved at the end.
                If H_LC = "Esaïe" Then H_LC = "Isaïe"
                ParallelesBibliques_Threading(H_LC, TempsHV, TempsHE, ParaBibliques)
                ' Unlike the other notes, this one is appended without checking for empty text, so
                ' an empty result still adds a bare line break.
                Temps112 = Temps112 & vbNewLine & ParaBibliques

                'apparat Biblique de Bullinger
                Dim Apparat_bullinger As String = ""
                ' Errors from the Bullinger lookup are swallowed here, so they drop only this note
                ' instead of ending the whole procedure.
                Try
                    Call Bullinger_FOS(H_LC, TempsHV, TempsHE, Apparat_bullinger)
                    If InStr(Temps112, Apparat_bullinger) = 0 Then
                        ' If the block already ends in CRLF, the note is added straight on, which
                        ' avoids a blank line.
                        If Microsoft.VisualBasic.Right(Temps112, 2) = vbCrLf Then
                            Temps112 = Temps112 + Apparat_bullinger
                        Else
                            Temps112 = Temps112 & vbCrLf & Apparat_bullinger
                        End If
                    End If
                Catch ex As Exception

                End Try

                ' One leading CRLF is removed before ParaBibliques is compared with the block.
                If Mid(ParaBibliques, 1, 2) = vbCrLf Then ParaBibliques = Mid(ParaBibliques, 3, ParaBibliques.Length)
                If ParaBibliques <> "" And InStr(Temps112, ParaBibliques) = 0 Then
                    Dim TempsPB As String = Temps112
                    If TempsPB = "False" Then TempsPB = ""
                    ' Lines made of a single space are collapsed, so CRLF + " " + CRLF becomes one
                    ' CRLF.
                    ParaBibliques = Replace(ParaBibliques, vbCrLf & " " & vbCrLf, vbCrLf)
                    If InStr(TempsPB, ParaBibliques) = 0 Then
                        If TempsPB = "" Then
                            TempsPB = ParaBibliques
                        Else
                            TempsPB = TempsPB & vbCrLf & TempsPB
                        End If
                    End If
                    Temps112 = TempsPB
                End If

            End If

            ' The SBL apparatus is fetched for NT books. The caller passes an empty sbl, so when
            ' no line matches, nothing is appended.
            If Testament_Confirm_AT = "NT" Then

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Apparat Sinaï SBL version 2010

                Dim txtCritique_sbl As String = ""
                Call Apparat_SBL_Threading(H_LC, TempsHV, TempsHE, "", txtCritique_sbl)
                If txtCritique_sbl <> "" Then Temps112 = Temps112 & vbNewLine & txtCritique_sbl

            End If


            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' expressions idiomatiques hébraïques
            Dim idiomatiqueH As String = ""
            ' The idioms and the rabbinic and patristic indexes are looked up for every reference,
            ' whatever the testament or the classification result.
            Call ExpressionsIdiomatiques_Hebreu(H_LC, TempsHV, TempsHE, idiomatiqueH)
            If idiomatiqueH <> "" Then Temps112 = Temps112 & vbNewLine & idiomatiqueH

            '   Bonsirven - Textes rabbiniques
            Dim txt_rabbiniques As String = ""
            Call Bonsirven_TextesRabbiniques(H_LC, TempsHV, TempsHE, txt_rabbiniques)
            If txt_rabbiniques <> "" Then Temps112 = Temps112 & vbNewLine & txt_rabbiniques

            '   Index Biblique
            Dim index_justin As String = ""
            Call IndexBiblique_Justin(H_LC, TempsHV, TempsHE, index_justin)
            If index_justin <> "" Then Temps112 = Temps112 & vbNewLine & index_justin

            Dim index_irenee As String = ""
            Call IndexBiblique_Irenee(H_LC, TempsHV, TempsHE, index_irenee)
            If index_irenee <> "" Then Temps112 = Temps112 & vbNewLine & index_irenee

            Dim index_eusebe As String = ""
            Call IndexBiblique_Eusebe(H_LC, TempsHV, TempsHE, index_eusebe)
            If index_eusebe <> "" Then Temps112 = Temps112 & vbNewLine & index_eusebe

            Dim BD1 As String = ""

            'Effacement temporaire de l'information contextuelle dans le cas ou elle existe déjà
            Dim CheminBD1 As String = ""
            Call EmplacementDuFichier(746, CheminBD1)
            ' Writes the key line "@Book ch:v@", for example "@Jean 3:16@", followed by CRLF and
            ' the empty BD1, to the same file that was read at the start.
            EnregistreCeDocument("@" & H_LC & " " & TempsHV & ":" & TempsHE & "@" & vbCrLf & BD1, CheminBD1)

            Dim BD2 As String = ""
            Call EmplacementDuFichier(599, BD2)
            ' Writes the key in the form ";Jean 3:16;" to the file given for 599.
            EnregistreCeDocument(";" & H_LC & " " & TempsHV & ":" & TempsHE & ";", BD2)

            'Enregistrement du contenu du verset ci

            Call EmplacementDuFichier(935, TempsSourceCI2)
            ' The leading CRLFs that every append puts first are stripped before the block is
            ' saved.
            If Mid(Temps112, 1, 2) = vbCrLf Then Temps112 = Mid(Temps112, 3)
            ' With the line above, at most two leading CRLFs are removed: CRLF CRLF "Note" becomes
            ' "Note", and a third CRLF would remain.
            If Mid(Temps112, 1, 2) = vbCrLf Then Temps112 = Mid(Temps112, 3)

            ' The block is saved to the path given for 935, which reuses the TempsSourceCI2
            ' variable.
            EnregistreCeDocument(Temps112, TempsSourceCI2)

        Catch Fichier As Exception

            ' Any exception raised in the Try is logged with its stack trace, including ones from
            ' the lookups and from the SBL file opened in Apparat_SBL_Threading.
            BP_Log("InformationsContextuelles : " & Fichier.Message & vbNewLine & Fichier.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Returns in sbl the first line of the SBL apparatus file that belongs to the reference, with
    ''' the reference cut off and a label added. sbl is left as given when no line matches.
    ''' </summary>
    Private Sub Apparat_SBL_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal sblhtml As String, ByRef sbl As String)

        ' ΕΝΑΡΞΙΣ - CЛОВО - INITIUM - BAŞLANGIÇ

        Dim sourcePath As String = ""
        Call EmplacementDuFichier(620, sourcePath)
        ' The reader is created outside the Try, so a missing file goes up to the caller's Catch.
        Dim r As New System.IO.StreamReader(sourcePath)

        Dim lignesblcourante As String = ""

        livre = Trim(livre)
        chapitre = Trim(chapitre)
        verset = Trim(verset)
        ' The trailing space keeps "Jean 3:1 " from matching a line for "Jean 3:16". The key "Jean
        ' 3:16 " is 10 characters long.
        Dim sblReference As String = livre & " " & chapitre & ":" & verset & " "

        Try

            Do While r.Peek <> -1

                lignesblcourante = r.ReadLine
                ' Lines are trimmed before matching, so indentation in the file does not stop a
                ' match at the start of a line.
                lignesblcourante = Trim(lignesblcourante)

                ' A line matches if it starts with the key or contains the key followed by a
                ' second space anywhere in it.
                If Microsoft.VisualBasic.Left(lignesblcourante, sblReference.Length) = sblReference Or lignesblcourante.Contains(sblReference & " ") Then

                    sbl = lignesblcourante
                    ' Only the first matching line is kept.
                    Exit Do

                End If

            Loop

        Catch Fichier As Exception

            BP_Log("frmReferences.Apparat_SBL : " & Fichier.Message & vbNewLine & Fichier.StackTrace)

        End Try

        ' Close runs after the Try, so the reader is also closed when an error inside the loop was
        ' caught and logged.
        r.Close()

        If sbl <> "" Then

            'on efface la référence

            sblhtml = Trim(sbl)
            ' The cut starts at position key.Length, taken from the start of the line. For the
            ' 10-character key and a line starting with it, the result begins with the space at
            ' position 10.
            sblhtml = Mid(sbl, (sblReference.Length), sbl.Length)
            Dim wh As String = "Brooke Foss Westcott and Fenton John Anthony Hort, The New Testament in the Original Greek, vol. 1: Text; vol. 2: Introduction [and] Appendix (Cambridge: Macmillan, 1881). This justly famous and widely influential nineteenth-century edition of the Greek New Testament was one of the key texts used in the creation of the original Nestle text and was used as the initial basis of comparison in the creation of the United Bible Societies' Greek New Testament."
            ' Each Replace runs on the output of the one before it. Any text inserted as a tooltip
            ' is therefore seen by the replacements after it.
            sblhtml = Replace(sblhtml, "WH", "<a title = '" & wh & "'>WH</a>")

            Dim tr As String = "Samuel Prideaux Tregelles, The Greek New Testament, Edited from Ancient Authorities, with their Various Readings in Full, and the Latin Version of Jerome (London: Bagster; Stewart, 1857–1879). Although the fine edition of Tregelles has been overshadowed by that of his close contemporaries Westcott and Hort, his textual judgments reveal a (consistency of view and breadth of appreciation' of all the available textual evidence not always as evident in the work of his major nineteenth-century colleagues, who display (to varying degrees) a tendency toward a preoccupation with the latest 'big discovery' (Ephraemi Rescriptus/04 in the case of Lachmann, Sinaiticus/01 in the case of Tischendorf, and Vaticanus/03 in the case of Westcott and Hort).Tregelles offers a discerning alternative perspective alongside Westcott and Hort."
            sblhtml = Replace(sblhtml, "Treg", "<a title = '" & tr & "'>Treg</a>")

            Dim niv As String = "Richard J. Goodrich and Albert L. Lukaszewski, A Reader’s Greek New Testament (Grand Rapids: Zondervan, 2003). This edition presents the Greek text behind the New International Version as reconstructed by Edward Goodrick and John Kohlenberger III. It thus represents the textual choices made by the Committee on Bible Translation, the international group of scholars responsible for the NIV translation. According to its editors, this edition differs from the United Bible Societies/Nestle-Aland editions of the Greek New Testament at 231 places."
            sblhtml = Replace(sblhtml, "NIV", "<a title = '" & niv & "'>NIV</a>")

            Dim rp As String = "The New Testament in the Original Greek: Byzantine Textform 2005, compiled and arranged by Maurice A. Robinson and William G. Pierpont (Southborough, Mass.: Chilton, 2005). This edition offers a text that is a reliable representative of the Byzantine textual tradition."
            sblhtml = Replace(sblhtml, "RP", "<a title = '" & rp & "'>RP</a>")

            Dim vi As String = "Sépare plusieurs variantes dans un verset."
            ' The separators are matched with spaces on both sides. That keeps hyphens inside
            ' words and the brackets in " [[" or " ]]" from being wrapped as the single markers.
            sblhtml = Replace(sblhtml, " • ", "<a title = '" & vi & "'> • </a>")

            Dim vi1 As String = "Sépare la leçon du texte (et son support) des variantes."
            sblhtml = Replace(sblhtml, " ] ", "<a title = '" & vi1 & "'> ] </a>")

            Dim vi2 As String = "Sépare plusieurs variantes au sein d'une seule unité de variation."
            sblhtml = Replace(sblhtml, " ; ", "<a title = '" & vi2 & "'> ; </a>")

            Dim ajout2 As String = "Le texte qui suit a été ajouté par le(s) témoin(s) cité(s)."
            sblhtml = Replace(sblhtml, " + ", "<a title = '" & ajout2 & "'> + </a>")

            Dim suppr As String = "Le texte qui suit a été retranché par le(s) témoin(s) cité(s)."
            sblhtml = Replace(sblhtml, " - ", "<a title = '" & suppr & "'> - </a>")

            Dim deux1 As String = "Utilisé par Westcott et Hort pour indiqué un texte qu'ils ne pensaient pas authentiques, mais qu'ils n'estimaient pas devoir supprimer du texte imprimé en raison de son antiquité ou de son intérêt intrinsèque."
            sblhtml = Replace(sblhtml, " [[", "<a title = '" & deux1 & "'> [[</a>")

            Dim deux2 As String = "Utilisé par Westcott et Hort pour indiqué un texte qu'ils ne pensaient pas authentiques, mais qu'ils n'estimaient pas devoir supprimer du texte imprimé en raison de son antiquité ou de son intérêt intrinsèque."
            sblhtml = Replace(sblhtml, " ]]", "<a title = '" & deux2 & "'> ]]</a>")

            ' sbl is cut from where the key sits in the line, with no Trim, so it keeps the leading space.
            Dim debutRef As Integer = If(Microsoft.VisualBasic.Left(sbl, sblReference.Length) = sblReference, 1, InStr(sbl, sblReference & " "))
            ' For a line that starts with the key, debutRef is 1 and the cut starts at 10. If the
            ' key sits at position 5, the cut starts at 5 + 10 - 1 = 14, the key's own trailing
            ' space.
            sbl = Mid(sbl, debutRef + sblReference.Length - 1, sbl.Length)
            sblhtml = Trim(sblhtml)

            sblhtml = "<br><font face = 'Gentium'>" & sblhtml & "<font color ='black'>"
            ' The label makes this line easy to tell apart from the other notes once it is joined
            ' into the caller's block.
            sbl = "Apparat SBL/GNT : " & sbl.ToString

        End If

        ' ΤΕΛΟΣ - FIN - FINIS - SON

    End Sub

End Class
