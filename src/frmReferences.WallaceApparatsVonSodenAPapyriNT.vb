' Builds HTML fragments for the references form from several text resources. Each resource path
' comes from passing a numeric key to EmplacementDuFichier, and each file is scanned line by line
' for the current book, chapter and verse. Ajouter_WallaceRevelation colours an "@"-headed entry
' and saves a whole page through EnregistreCeDocument. The Apparat_ methods instead hand their
' markup back through ByRef strings. Von Soden and papyri images fill the "lien_image" and
' "titre_image" placeholders of one template, put another template's contents in front, and
' enlarge 50x50 sizes to 100x150.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up the entry whose header is "@" + passage, turns its lines into coloured HTML and
    ''' saves it as a page; with no entry the page still gets the heading and "Aucune entrée.".
    ''' </summary>
    Private Sub Ajouter_WallaceRevelation(ByVal passage As String)
        Dim emp26 As String = ""

        Dim num_mot = Mid(passage, InStr(passage, ":") + 1, passage.Length)

        'Lire le numéro dans le fichier de Wallace
        EmplacementDuFichier(555, emp26)
        ' The reader is created outside any Try, so a missing or unreadable file throws to the
        ' caller before anything is logged.
        Dim Wallace As New StreamReader(emp26)

        Dim lect_Wallace As String = ""
        ' An entry starts with a header line equal to "@" plus passage. The match is exact, with no
        ' trimming.
        Dim mot_Wallace As String = "@" + passage
        Dim entree As String = ""
        Dim Resultat_Wallace As String = ""

        Try
            ' Every matching header in the file is processed, so a passage that occurs twice gets
            ' both blocks appended; the "@" line that ends a block is consumed by the inner loop
            ' and is not compared with mot_Wallace.
            While Wallace.Peek <> -1
                lect_Wallace = Wallace.ReadLine

                If lect_Wallace = mot_Wallace Then
                    'Pointer à la ligne suivante
                    Do

                        lect_Wallace = Wallace.ReadLine
                        ' InStr returns 0 when "@" is absent, and Nothing converts to 0 for the
                        ' comparison, so the block ends at end of file or at the first line
                        ' holding "@" anywhere, such as the next header.
                        If lect_Wallace Is Nothing OrElse InStr(lect_Wallace, "@") <> Nothing Then Exit Do
                        lect_Wallace = Trim(lect_Wallace)
                        'transformer les underline en couleurs
                        If Mid(lect_Wallace, 4, 1) = "_" Then
                            lect_Wallace = "<font color = 'green'>" + Mid(lect_Wallace, InStr(lect_Wallace, ":") + 1, lect_Wallace.Length)
                            lect_Wallace = Replace(lect_Wallace, ".", "<font color = 'black'>")
                            'L'entree de Wallace
                        End If

                        ' Each collected line is prefixed with "<br>" and vbCrLf, so the result
                        ' starts with a break even for the first line.
                        Resultat_Wallace &= "<br>" + vbCrLf & lect_Wallace

                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        Wallace.Close()

        Dim WallGrec As String = Resultat_Wallace
        ' Remaining underscores, including those in lines without the marker, become spaces before
        ' the text is tested for emptiness.
        WallGrec = Replace(WallGrec, "_", " ")

        'Importer l'entrée de Wallace
        If WallGrec <> "" Then
            ' entree only records whether any text was collected; an empty value later swaps the
            ' body for the "Aucune entrée." notice.
            entree = "x"

            ' Any error during this formatting is swallowed, and WallGrec keeps the replacements
            ' applied up to that point.
            Try
                'associer la flèche à la couleur noire
                WallGrec = Replace(WallGrec, "]", "]<font color = 'black'>")
                'Éliminer la mise en forme à la fin de l'entrée
                If InStr(WallGrec, "@") <> Nothing Then WallGrec = Mid(WallGrec, 1, InStr(WallGrec, "@") - 3)
                ' Every vbCrLf gains a following "<br>", so lines "a" and "b" go from "<br>"
                ' vbCrLf "a<br>" vbCrLf "b" to "<br>" vbCrLf "<br>a<br>" vbCrLf "<br>b", leaving a
                ' blank HTML line between source lines.
                WallGrec = Replace(WallGrec, vbCrLf, vbCrLf & "<br>")
                'Associer les parenthèses à la couleur bleue
                WallGrec = Replace(WallGrec, "(", "(<font color = 'blue'>")
                WallGrec = Replace(WallGrec, ")", "<font color = 'black'>)")
                WallGrec = Trim(WallGrec)
                WallGrec = Replace(WallGrec, "_", " ")

            Catch ex As Exception

            End Try

        Else
            entree = ""
        End If

        Dim t As String = ""

        Try
            ' The path from this lookup goes into the src attribute of the heading icon, which
            ' links back to the '#menu' anchor.
            EmplacementDuFichier(557, t)

            'Rajouter l'entrée Wallace à un fichier .html
            Dim emp2 As String = _
            "<a name = '" + "WRE" + "'><a href = '#menu'><img alt = 'Wallace, Commentary on the book of Revelation' src=" + _
           "'" + t + "' width='38' height='57' border = '0' />" + _
            "</a>" + "<b><font size = '4'>  Wallace, Commentary on the book of Revelation</font><font face = 'Gentium' size = '3'></b> "

            ' Replacing the body here, after the heading is built, means an empty lookup still
            ' produces a full page with the heading.
            If entree = "" Then WallGrec = "<br>Aucune entrée."

            WallGrec = emp2 + "<br>" + "<font face= 'Gentium' size = '3'>" + WallGrec

            'Scripturiser le texte
            Dim t1 As String = ""
            Try
                ' Errors from Scripturize are ignored so that the page is still saved.
                Scripturize(WallGrec)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(556, t1)

            ' Any failure in this block skips saving and is logged.
            EnregistreCeDocument(WallGrec, t1)

        Catch ex As Exception
            BP_Log("Ajouter_WallaceRevelation : " & ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the Von Soden line just before the first qualifying line and returns through vst an
    ''' image block built from it and through titre its caption; both stay unchanged when no image
    ''' is found.
    ''' </summary>
    Private Sub Apparat_VonSoden(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef vst As String, ByRef titre As String)
        'Manuscrit "Byzantine text"
        Dim manuscrits_vst As String = ""
        EmplacementDuFichier(24, manuscrits_vst)
        Dim fic1 As New System.IO.StreamReader(manuscrits_vst)
        ' The whole manuscript list is kept in memory because every line of the Von Soden file is
        ' tested against it.
        Dim man_vst As String = fic1.ReadToEnd
        fic1.Close()

        Dim vonsoden As String = ""
        'lire et reproduire la mise en page, appliquer la bonne réf.
        EmplacementDuFichier(562, vonsoden)
        Dim br As New StreamReader(vonsoden)
        Dim br_lect As String = ""
        Dim br_result As String = ""
        Dim br_livre As String = ""
        Dim vonsoden_false As Boolean = False

        Dim abrev As String = ""
        DecodeAbrev(livre, abrev)
        ' Ref is built from frmMain's chapter and verse boxes; the chapitre and verset arguments
        ' are not read here.
        Dim Ref As String = abrev + " " + frmMain.txtChapitre.Text + ":" + frmMain.txtVerset.Text
        Dim Trouve_Ref As Boolean = False

        Try
            While br.Peek <> -1
                br_lect = br.ReadLine
                ' br_livre is the text after the first "|", cut before its first "-"; a line
                ' "vonsoden-45|Mt 1-2" gives "Mt 1". Without "|", InStr is 0 and the whole line is
                ' kept.
                br_livre = Mid(br_lect, InStr(br_lect, "|") + 1, br_lect.Length)

                If InStr(br_livre, "-") <> Nothing Then
                    br_livre = Mid(br_livre, 1, InStr(br_livre, "-") - 1)
                Else
                    br_livre = br_livre
                End If

                ' Ref is searched only in the part of the manuscript list that ends at the first
                ' occurrence of br_livre; if br_livre does not occur, that part is empty and the
                ' line does not qualify.
                If InStr(Mid(man_vst, 1, InStr(man_vst, br_livre)), Ref) <> Nothing Then
                    vonsoden_false = False
                Else
                    vonsoden_false = True
                End If

                If vonsoden_false = False Then

                    Trouve_Ref = True

                    GoTo 1
                Else
                End If

                br_result = br_lect
            End While

        Catch ex As Exception
            ' A read error is logged and execution falls through to label 1, so the reader is
            ' still closed.
            BP_Log("Apparat_VonSoden : " & ex.Message)
        End Try
1:
        br.Close()

        'Toujours travailler avec le résultat -1
        If Trouve_Ref = True And br_result <> "" Then
            Dim Vst1 As String = ""
            Dim Vst2 As String = ""
            Dim code As String = ""

            'Emplacement de l'image grand manuscrit grec
            EmplacementDuFichier(192, Vst1)
            EmplacementDuFichier(193, Vst2)
            '* Lire fichier HTML  code source
            Dim sr As New StreamReader(Vst1)
            code = sr.ReadToEnd
            sr.Close()


            Dim Vst_Text As String = ""
            Dim lien_vst As String = ""
            Dim num_VST As String = ""

            br_lect = Mid(br_lect, InStr(br_lect, ";") + 1, br_lect.Length)
            '* Rajouter Lien image
            num_VST = Mid(br_result, 1, InStr(br_result, "|") - 1)
            num_VST = Replace(num_VST, "vonsoden-", "")
            Vst_Text = My.Application.Info.DirectoryPath + "\ref\DVD_15\VST\0" + num_VST + ".jpg"

            ' Nothing is returned unless the image file exists; only then is the link template
            ' read and its placeholders filled.
            If File.Exists(Vst_Text) Then

                Dim lecteur_lien As New StreamReader(Vst2)
                lien_vst = lecteur_lien.ReadToEnd
                lecteur_lien.Close()
                lien_vst = Replace(lien_vst, "lien_image", Vst_Text)
                '* Rajouter le titre de l'image
                Try
                    ' The caption is everything after the first "|", "Mt 1-2" in the example, and
                    ' also goes back to the caller through titre.
                    titre = Mid(br_result, InStr(br_result, "|") + 1, br_result.Length)
                Catch

                End Try
                lien_vst = Replace(lien_vst, "titre_image", "Von Soden : " + titre)


                vst = lien_vst
                ' The contents of the first template are placed in front of the filled link.
                vst = code & vst

                '* Changer les dimensions pour 100 x 150
                vst = Replace(vst, "width='50' height='50'", "width='100' height='150'")


            End If

        End If
    End Sub


    ''' <summary>
    ''' Appends to willker the lines of the first entry whose header is "@", the converted book
    ''' name, chapter and verse, in blue with black from each colon on.
    ''' </summary>
    Private Sub Apparat_Willker(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef willker As String)
        'Willker
        'Willker Commentary on original text of bible, using Codex S Alex and C
        Dim W As String = ""
        EmplacementDuFichier(563, W)
        Dim rd_Willker As New StreamReader(W)
        Dim willker_lect As String = ""
        Dim livre_willker As String = ""
        ' Headers use the name returned by LivresFRtoEN, not livre itself.
        LivresFRtoEN(livre, livre_willker)

        Dim Ref As String = "@" + livre_willker + " " + chapitre + ":" + verset

        Try
            While rd_Willker.Peek <> -1
                willker_lect = rd_Willker.ReadLine
                If willker_lect = Ref Then

                    ' The line right after the header is read and discarded; collection starts
                    ' with the second line after it.
                    willker_lect = rd_Willker.ReadLine
                    Do
                        willker_lect = rd_Willker.ReadLine
                        ' Exit While ends the whole scan, so only the first matching entry is
                        ' used; read errors are ignored and keep what was collected.
                        If willker_lect Is Nothing OrElse InStr(willker_lect, "@") <> Nothing Then Exit While

                        ' willker is appended to rather than assigned, so text the caller passed
                        ' in stays in front.
                        willker &= vbCrLf + "<br>" + "<font color = 'blue'>" & willker_lect
                    Loop

                End If
            End While
        Catch ex As Exception

        End Try
        rd_Willker.Close()

        If willker <> "" Then
            willker = Trim(willker)
            ' Each colon gets a black tag in front, so text before a colon is blue and text after
            ' it is black until the next line's blue tag.
            willker = Replace(willker, ":", "<font color = 'black'>:")
            willker = "<font face = 'Gentium'>" + willker + "<font color ='black'>"
            ' This pattern arises where two consecutive collected lines are empty; the three
            ' prefixes are removed together, including the blue tag of the line that follows.
            willker = Replace(willker, "<br><font color = 'blue'>" + vbCrLf + "<br><font color = 'blue'>" + vbCrLf + "<br><font color = 'blue'>", "")
            willker = "<br>" + willker

        End If

    End Sub


    ''' <summary>
    ''' Finds the first apparatus line for the verse and returns it as plain text in sbl and as HTML
    ''' with hover explanations in sblhtml.
    ''' </summary>
    Sub Apparat_SBL(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef sblhtml As String, ByRef sbl As String)
        'Importe SBL

        'Gérer apparat SBL
        Dim sbl_emp As String = ""
        EmplacementDuFichier(620, sbl_emp)
        Dim SBL_LECT As New StreamReader(sbl_emp)

        Dim sbl_texte As String = ""

        Dim sbl_verset As String = ""

        livre = Trim(livre)
        chapitre = Trim(chapitre)
        verset = Trim(verset)

        ' The trailing space keeps "Jn 14:6 " from matching "Jn 14:60"; here the trimmed arguments
        ' are used, not frmMain's boxes.
        sbl_verset = livre + " " + chapitre + ":" & verset & " "

        Try

            While SBL_LECT.Peek <> -1

                sbl_texte = SBL_LECT.ReadLine
                sbl_texte = Trim(sbl_texte)

                'pprocher la bonne chapitre et verset
                'Jn 20:8 A Θ 157. . .
                'Jn 14:6 A(1292) Θ(f1.13).
                If Strings.Left(sbl_texte, sbl_verset.Length) = sbl_verset Or sbl_texte.Contains(sbl_verset & " ") <> Nothing Then
                    sbl = sbl_texte
                    GoTo 2
                End If
            End While

        Catch ex As Exception
            BP_Log("frmReferences.Apparat_SBL : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
2:
        ' Reached both after a match and when the scan ends or fails, so the reader is closed on
        ' each of those paths.
        SBL_LECT.Close()

        ' sbl is ByRef and only assigned on a match, so a non-empty value passed in is processed
        ' even when the verse is not found.
        If sbl <> "" Then

            sblhtml = Trim(sbl)
            ' Mid is 1-based, so starting at sbl_verset.Length keeps the reference's trailing
            ' space: "Jn 14:6 A(1292)" with "Jn 14:6 " (8 characters) gives " A(1292)".
            sblhtml = Mid(sbl, sbl_verset.Length, sbl.Length)

            Dim WH As String = "Brooke Foss Westcott and Fenton John Anthony Hort, The New Testament in the Original Greek, vol. 1: Text; vol. 2: Introduction [and] Appendix (Cambridge: Macmillan, 1881). This justly famous and widely influential nineteenth-century edition of the Greek New Testament was one of the key texts used in the creation of the original Nestle text and was used as the initial basis of comparison in the creation of the United Bible Societies' Greek New Testament."
            ' Each siglum is wrapped in an anchor whose title shows on hover; the replacements are
            ' plain substring matches applied in sequence, so later ones also run over titles
            ' inserted earlier.
            sblhtml = Replace(sblhtml, "WH", "<a title = """ + WH + """>WH</a>")

            Dim Treg As String = "Samuel Prideaux Tregelles, The Greek New Testament, Edited from Ancient Authorities, with their Various Readings in Full, and the Latin Version of Jerome (London: Bagster; Stewart, 1857–1879). Although the fine edition of Tregelles has been overshadowed by that of his close contemporaries Westcott and Hort, his textual judgments reveal a (consistency of view and breadth of appreciation' of all the available textual evidence not always as evident in the work of his major nineteenth-century colleagues, who display (to varying degrees) a tendency toward a preoccupation with the latest 'big discovery' (Ephraemi Rescriptus/04 in the case of Lachmann, Sinaiticus/01 in the case of Tischendorf, and Vaticanus/03 in the case of Westcott and Hort).Tregelles offers a discerning alternative perspective alongside Westcott and Hort."
            sblhtml = Replace(sblhtml, "Treg", "<a title = """ + Treg + """>Treg</a>")

            Dim NIV As String = "Richard J. Goodrich and Albert L. Lukaszewski, A Reader’s Greek New Testament (Grand Rapids: Zondervan, 2003). This edition presents the Greek text behind the New International Version as reconstructed by Edward Goodrick and John Kohlenberger III. It thus represents the textual choices made by the Committee on Bible Translation, the international group of scholars responsible for the NIV translation. According to its editors, this edition differs from the United Bible Societies/Nestle-Aland editions of the Greek New Testament at 231 places."
            ' NIV and RP use single-quoted titles, while WH and Treg use doubled double quotes,
            ' since their texts contain straight apostrophes that would end a single-quoted
            ' attribute.
            sblhtml = Replace(sblhtml, "NIV", "<a title = '" + NIV + "'>NIV</a>")

            Dim RP As String = "The New Testament in the Original Greek: Byzantine Textform 2005, compiled and arranged by Maurice A. Robinson and William G. Pierpont (Southborough, Mass.: Chilton, 2005). This edition offers a text that is a reliable representative of the Byzantine textual tradition."
            sblhtml = Replace(sblhtml, "RP", "<a title = '" + RP + "'>RP</a>")

            Dim plusieurs_var As String = "Sépare plusieurs variantes dans un verset."
            ' The separators are matched with their surrounding spaces, so " • ", " ] ", " ; ", "
            ' + " and " - " are annotated only when spaced exactly that way.
            sblhtml = Replace(sblhtml, " • ", "<a title = '" + plusieurs_var + "'> • </a>")

            Dim separer_W_var As String = "Sépare la leçon du texte (et son support) des variantes."
            sblhtml = Replace(sblhtml, " ] ", "<a title = '" + separer_W_var + "'> ] </a>")

            Dim sep_uni_var As String = "Sépare plusieurs variantes au sein d'une seule unité de variation."
            sblhtml = Replace(sblhtml, " ; ", "<a title = """ + sep_uni_var + """> ; </a>")

            Dim ajout_supp As String = "Le texte qui suit a été ajouté par le(s) témoin(s) cité(s)."
            sblhtml = Replace(sblhtml, " + ", "<a title = '" + ajout_supp + "'> + </a>")

            Dim sup As String = "Le texte qui suit a été retranché par le(s) témoin(s) cité(s)."
            sblhtml = Replace(sblhtml, " - ", "<a title = '" + sup + "'> - </a>")

            Dim ajout_soju As String = "Utilisé par Westcott et Hort pour indiqué un texte qu'ils ne pensaient pas authentiques, mais qu'ils n'estimaient pas devoir supprimer du texte imprimé en raison de son antiquité ou de son intérêt intrinsèque."
            sblhtml = Replace(sblhtml, " [[", "<a title = """ + ajout_soju + """> [[</a>")

            Dim supp_subju As String = "Utilisé par Westcott et Hort pour indiqué un texte qu'ils ne pensaient pas authentiques, mais qu'ils n'estimaient pas devoir supprimer du texte imprimé en raison de son antiquité ou de son intérêt intrinsèque."
            sblhtml = Replace(sblhtml, " ]]", "<a title = """ + supp_subju + """> ]]</a>")

            ' The plain text loses its reference the same way, keeping the leading space, before
            ' the "Apparat SBL/GNT : " label is added.
            sbl = Mid(sbl, sbl_verset.Length, sbl.Length)

            sblhtml = Trim(sblhtml)
            sblhtml = "<br><font face = 'Gentium'>" + sblhtml + "<font color ='black'>"

            sbl = "Apparat SBL/GNT : " + sbl.ToString

        End If

    End Sub

    ''' <summary>
    ''' Appends to papyri one block per matching papyrus line whose image file exists, with the
    ''' number in red, the title, optional image and transcription links, and the enlarged image.
    ''' </summary>
    Sub Apparat_PapyriNT(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef papyri As String)
        'Gérer apparat Papyri NT

        'Extrait de : Apparat_Papyri_NT() : Trouver le chunk
        Dim manuscrits As String = ""
        EmplacementDuFichier(24, manuscrits)
        Dim fic1 As New System.IO.StreamReader(manuscrits)
        ' The manuscript list is read whole and passed to frmMain.VerifSiMonVersetEstDansCeRange
        ' for every candidate line.
        Dim lecture1 As String = fic1.ReadToEnd
        fic1.Close()

        'Toujours lire le texte plat
        Dim emp_image As String = ""
        Dim texte_papyri_nt As String = ""
        Dim ref_papyri As String = ""
        Dim anc_ref_papyri As String = ""
        Dim lex As String = ""
        DecodeAbrev(livre, lex)

        ' r comes from frmMain's chapter and verse boxes, as Ref does in Apparat_VonSoden.
        Dim r = lex + " " + frmMain.txtChapitre.Text + ":" + frmMain.txtVerset.Text
        Dim verset_valide As Boolean = False

        'Nouvel affichage
        Dim code As String = ""
        Dim d As String = ""
        Dim code1 As String = ""

        'Emplacement de l'image grand manuscrit grec
        EmplacementDuFichier(192, emp_image)
        EmplacementDuFichier(193, code1)
        '* Lire fichier HTML d code source
        Dim sr2 As New StreamReader(emp_image)
        ' d holds the first template's contents and is put in front of each image block.
        d = sr2.ReadToEnd
        sr2.Close()


        Dim papyri_chem As String = ""
        Dim papyri_img As String = ""
        Dim papyri_titre As String = ""
        Dim transcription As String = ""
        Dim num_col As String = ""
        Dim num_papyri As String = ""
        Dim papyri_inconnu As Boolean = False

        EmplacementDuFichier(565, texte_papyri_nt)

        Dim papy As New StreamReader(texte_papyri_nt)

        Try
            While papy.Peek <> -1
                ref_papyri = papy.ReadLine

                ' Lines are filtered by a plain substring test on the abbreviation, so any line
                ' containing lex anywhere is examined.
                If InStr(ref_papyri, lex) <> Nothing Then

                    anc_ref_papyri = ref_papyri

                    '* Enlever le premier chiffre du code.
                    Try
                        ' Two cuts drop the first two ";"-separated fields, so "449;036;Title"
                        ' becomes "Title"; when a ";" is missing, InStr is 0 and Mid keeps the
                        ' whole string.
                        ref_papyri = Mid(ref_papyri, InStr(ref_papyri, ";") + 1, ref_papyri.Length)
                        ref_papyri = Mid(ref_papyri, InStr(ref_papyri, ";") + 1, ref_papyri.Length)
                    Catch ex0 As Exception

                    End Try

                    'Bon sens... sinon, l'image sera toujours la même
                    frmMain.VerifSiMonVersetEstDansCeRange(ref_papyri, r, lecture1, papyri_inconnu)

                    ' When the text contains "*", the stars are removed and the flag is set if
                    ' what remains ends with r, as "Jn 1:1*" does for "Jn 1:1".
                    If InStr(ref_papyri, "*") <> Nothing Then

                        ref_papyri = Replace(ref_papyri, "*", "")
                        If Strings.Right(ref_papyri, r.Length) = r Then

                            papyri_inconnu = True
                        End If

                    End If


                    'Si c'est juste l'image, afficher la plus petite opacité jusqu'à la plus grosse...
                    '* Exemple : 449;036
                    If papyri_inconnu = True Then

                        ' From "449;036;Title", num_col is the second field "036" and num_papyri
                        ' the first, "449"; a "-" column skips the line, and with fewer than two
                        ' ";" the negative Mid length throws into the outer Catch and ends the
                        ' scan.
                        num_col = Mid(anc_ref_papyri, InStr(anc_ref_papyri, ";") + 1, anc_ref_papyri.Length)
                        num_col = Mid(num_col, 1, InStr(num_col, ";") - 1)

                        If num_col = "-" Then Continue While


                        ' papyri_titre is everything after the second ";", "Title" in the example.
                        papyri_titre = Mid(anc_ref_papyri, InStr(anc_ref_papyri, ";") + 1, anc_ref_papyri.Length)

                        papyri_titre = Mid(papyri_titre, InStr(papyri_titre, ";") + 1, papyri_titre.Length)

                        num_papyri = Mid(anc_ref_papyri, 1, InStr(anc_ref_papyri, ";") - 1)

                        'emplacement de l'image dans le DVD
                        papyri_chem = My.Application.Info.DirectoryPath + "\ref\DVD_15\MSS\" + num_papyri + "\" + num_col

                        If File.Exists(papyri_chem) Then
                            'Lire les données binaires locales et les mettre dans un string
                            frmMain.ToutLireFichier(193, papyri_img)
                            papyri_img = Replace(papyri_img, "lien_image", papyri_chem)
                            '* Rajouter le titre de l'image
                            papyri_img = Replace(papyri_img, "titre_image", papyri_titre)

                            code = papyri_img
                            code = d + code
                            verset_valide = True


                            ' Reversing and cutting at the first ";" keeps the last field,
                            ' reversed; if there is no ";", Mid throws, the error is ignored and
                            ' the whole reversed text stays.
                            ref_papyri = StrReverse(ref_papyri)
                            Try
                                ref_papyri = Mid(ref_papyri, 1, InStr(ref_papyri, ";") - 1)
                            Catch ex0 As Exception

                            End Try

                            ' The following lines are consumed here, so the outer loop never tests
                            ' them; reading stops after the first line containing "TRAN" or at end
                            ' of file.
                            Do While papy.Peek <> -1

                                ' An empty last field compares equal to Nothing and ends the
                                ' reading of the following lines.
                                If ref_papyri = Nothing Then Exit Do

                                'Vérifier s'il y a une traduction anglaise dans les images...
                                ref_papyri = papy.ReadLine

                                'Ne prendre que la première transcription.
                                anc_ref_papyri = ref_papyri
                                '* Besoin de recibler le chunk
                                If verset_valide = True And ref_papyri.Contains("HTTP") Then
                                    ' For "x;y;url" the first two fields are dropped and the rest
                                    ' becomes an "Images*" link to "#*HTTP_url".
                                    ref_papyri = Mid(ref_papyri, InStr(ref_papyri, ";") + 1)
                                    '* traiter l'axe y...
                                    ref_papyri = Mid(ref_papyri, InStr(ref_papyri, ";") + 1)
                                    transcription &= "<a href = '" + "#*" + "HTTP_" + ref_papyri + "'>" + "Images*</a>"

                                End If

                                ' A TRAN line adds a "Transcription" link to "#*BIBLI_" plus its
                                ' third field onward, unless that part is "-", separated from any
                                ' images link by " - ".
                                If verset_valide = True And ref_papyri.Contains("TRAN") Then
                                    ref_papyri = Mid(ref_papyri, InStr(ref_papyri, ";") + 1)
                                    '* traiter l'axe y...
                                    ref_papyri = Mid(ref_papyri, InStr(ref_papyri, ";") + 1)
                                    '* traiter l'axe x...
                                    If ref_papyri <> "-" Then

                                        transcription &= " - " + "<a href = '" + "#*" + "BIBLI_" + ref_papyri + "'>" + "Transcription</a>"
                                    End If
                                End If

                                If anc_ref_papyri.Contains("TRAN") Then Exit Do

                            Loop

                            ' transcription is cleared after use so links do not carry over to the
                            ' next image block.
                            papyri &= "<br><p>&#8212; <b><font color = 'red'>" + num_papyri + "</b><font color = 'black'> : <font face = 'Gentium' size = '2'>" + papyri_titre + "<br>" + transcription & "<font size = '3'><br>" + code
                            transcription = ""


                            ' The scan resumes, so several papyri for the same verse each add a
                            ' block.
                            Continue While
                        End If
                    End If

                    anc_ref_papyri = ref_papyri
                End If
            End While
        Catch ex As Exception

            ' An error is logged and ends the scan; blocks already appended are kept.
            BP_Log("Apparat_PapyriNT : " & ex.Message)
        End Try


        papy.Close()

        If verset_valide = True And papyri = "" Then
            papyri &= "<br><p>&#8212; <b><font color = 'red'>" + num_papyri + "</b><font color = 'black'> : <font face = 'Gentium' size = '2'>" + papyri_titre + "<br>" + transcription & "<font size = '3'><br>" + code
        End If

        ' Every 50x50 size in papyri becomes 100x150, including any markup the caller passed in.
        papyri = Replace(papyri, "width='50' height='50'", "width='100' height='150'")
    End Sub


End Class
