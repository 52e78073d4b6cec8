' Builds HTML for the textual apparatus of one Bible verse from line-based data files whose paths
' come from fctNavigationGenerale.EmplacementDuFichier by numeric id. Each routine scans its file
' line by line for the verse's header or range, turns the matched text into coloured HTML with
' tooltips or links, and returns it through ByRef parameters. The Revelation commentary routine is
' the exception: it saves a finished page to a file instead. The Von Soden and papyri routines
' read the verse list (id 24) to place the verse inside a range, and wrap images with the HTML of
' files 192 and 193, enlarging 50x50 images to 100x150. These two routines take chapter and verse
' from frmMain's text boxes rather than from their parameters.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "Apparat critique"

    ''' <summary>
    ''' Collects the block under the header "@" &amp; passage in file 555, colours it and saves it with
    ''' a title to the path given by 556.
    ''' </summary>
    Private Sub Ajouter_WallaceRevelation(ByVal passage As String)
        Dim Emplacement_Fichier_Apparat_Verset As String = ""
        Dim Verset As String = Mid(passage, InStr(passage, Chr(58)) + 1, passage.Length)

        ' The commentary file is read as text lines. A block starts at a line equal to "@" plus
        ' the passage and runs until the next line containing "@" or the end of the file.
        fctNavigationGenerale.EmplacementDuFichier(555, Emplacement_Fichier_Apparat_Verset)
        Dim MonStreamReader_BDD_AV = New System.IO.StreamReader(Emplacement_Fichier_Apparat_Verset)
        Dim MonEnregFichier_BDD_AV As String = ""
        ' The header must equal the whole line, without trimming, so a header with extra spaces is
        ' never matched.
        Dim mvs As String = "@" & passage
        Dim vsfinal As String = ""
        Dim morceau_verset As String = ""
        Dim referencevst As String = ""
        Try
            ' The outer loop keeps scanning after a block ends, so a later header for the same
            ' passage adds its block too. This fails only when that header directly follows the
            ' previous block, because the line that ends a block is never tested as a header.
            While MonStreamReader_BDD_AV.Peek() <> -1
                MonEnregFichier_BDD_AV = MonStreamReader_BDD_AV.ReadLine()
                If MonEnregFichier_BDD_AV = mvs Then
                    Do
                        MonEnregFichier_BDD_AV = MonStreamReader_BDD_AV.ReadLine()
                        ' A line holding "@" anywhere ends the block. That line is consumed here,
                        ' and the outer loop resumes on the line after it.
                        If MonEnregFichier_BDD_AV Is Nothing OrElse InStr(MonEnregFichier_BDD_AV, "@") <> 0 Then
                            Exit Do
                        End If
                        MonEnregFichier_BDD_AV = Trim(MonEnregFichier_BDD_AV)
                        ' Lines whose fourth character is "_" are reference lines. The part up to
                        ' the first ":" is dropped, the rest starts green, and each "." switches
                        ' back to black. For example, "Rev_1:grace. peace" becomes "<font color =
                        ' 'green'>grace<font color = 'black'> peace".
                        If Mid(MonEnregFichier_BDD_AV, 4, 1) = "_" Then : MonEnregFichier_BDD_AV = "<font color = 'green'>" & Mid(MonEnregFichier_BDD_AV, InStr(MonEnregFichier_BDD_AV, ":") + 1, MonEnregFichier_BDD_AV.Length) : MonEnregFichier_BDD_AV = Replace(MonEnregFichier_BDD_AV, ".", "<font color = 'black'>") : End If
                        ' Every kept line is preceded by "<br>" and a CRLF, so the collected text
                        ' starts with a break.
                        vsfinal = vsfinal & "<br>" & vbCrLf & MonEnregFichier_BDD_AV
                    Loop
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' Close sits after the Try block, so the reader is released even when reading failed part
        ' way.
        MonStreamReader_BDD_AV.Close()
        morceau_verset = vsfinal
        ' Underscores become spaces only after the block is fully read, so the "_" test above
        ' still sees them.
        morceau_verset = Replace(morceau_verset, "_", " ")
        If morceau_verset <> "" Then
            ' referencevst only records whether any text was found, and it selects the "Aucune
            ' entrée." placeholder below.
            referencevst = "x"
            Try
                morceau_verset = Replace(morceau_verset, "]", "]" & "<font color = 'black'>")
                If InStr(morceau_verset, "@") <> 0 Then : morceau_verset = Mid(morceau_verset, 1, InStr(morceau_verset, "@") - 3) : End If
                ' Each CRLF becomes a CRLF plus "<br>". Together with the break added per line,
                ' lines end up separated by two breaks.
                morceau_verset = Replace(morceau_verset, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is blue: the colour switches after "(" and back to black
                ' just before ")".
                morceau_verset = Replace(morceau_verset, "(", "(" & "<font color = 'blue'>")
                morceau_verset = Replace(morceau_verset, ")", "<font color = 'black'>" & ")")
                morceau_verset = Trim(morceau_verset)
                morceau_verset = Replace(morceau_verset, "_", " ")
            Catch ex As Exception
            End Try
        Else
            referencevst = ""
        End If
        Dim Titre As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(557, Titre)
            ' File 557 gives the image source for the title. The anchor named WRE links back to
            ' '#menu', and the header leaves a Gentium font tag open for the text that follows.
            Titre = "<a name = 'WRE'><a href = '#menu'><img alt = 'Wallace, Commentary on the book of Revelation' src='" & Titre & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  Wallace, Commentary on the book of Revelation</font><font face = 'Gentium' size = '3'></b> "
            ' With nothing found, the page still gets its title, followed by the placeholder.
            If referencevst = "" Then : morceau_verset = "<br>Aucune entrée." : End If
            morceau_verset = Titre & "<br><font face= 'Gentium' size = '3'>" & morceau_verset
            Dim VOICI_LE_MON_FICHIER_STOCK_AR As String = ""
            ' Any failure of Scripturize is ignored, so the page is saved with whatever
            ' morceau_verset holds at that point.
            Try : Scripturize(morceau_verset) : Catch : End Try
            fctNavigationGenerale.EmplacementDuFichier(556, VOICI_LE_MON_FICHIER_STOCK_AR)
            ' The finished page is written to the path of id 556. Failures in this Try are logged
            ' with the method name.
            fctNavigationGenerale.EnregistreCeDocument(morceau_verset, VOICI_LE_MON_FICHIER_STOCK_AR)
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("Ajouter_WallaceRevelation : " & ex.Message & ex.StackTrace) : End Try
    End Sub

    ''' <summary>Calcule les infos concernant l'apparat critique Von Soden d'un verset demandé. Si le verset demandé n'est pas dans l'apparat critique
    ''' on n'affiche pas l'image Von Soden.</summary>
    Private Sub Apparat_VonSoden(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef vst As String, ByRef titre As String)
        ' File 24 is loaded whole and used as ordered text, to decide whether the requested verse
        ' appears before a given reference.
        Dim monemplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, monemplacement)
        Dim monstreamreader_bdd As System.IO.StreamReader
        monstreamreader_bdd = New System.IO.StreamReader(monemplacement)
        Dim monfichier As String = monstreamreader_bdd.ReadToEnd
        monstreamreader_bdd.Close()

        Dim monemplacement_bdd As String = ""
        ' Lines of file 562 are read as key|range. The image key comes before "|", and the range's
        ' first reference comes before any "-".
        fctNavigationGenerale.EmplacementDuFichier(562, monemplacement_bdd)
        Dim monstreamreader_bdd_av As System.IO.StreamReader
        monstreamreader_bdd_av = New System.IO.StreamReader(monemplacement_bdd)

        Dim tableau As String = ""
        Dim mot2 As String = ""
        Dim mot3 As String = ""
        Dim est_bon As Boolean = False
        Dim mot4 As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, mot4)
        ' The reference uses the decoded book name and frmMain's chapter and verse boxes; the
        ' chapitre and verset parameters are not used.
        Dim mot_decode = mot4 & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text

        Dim idx As Boolean = False

        Try
            While monstreamreader_bdd_av.Peek() <> -1
                tableau = monstreamreader_bdd_av.ReadLine()
                ' mot2 is the start of the range: for "vonsoden-123|Jean 3:1-21" it is "Jean 3:1".
                mot2 = Mid(tableau, InStr(tableau, "|") + 1, tableau.Length)
                If InStr(mot2, "-") <> 0 Then : mot2 = Mid(mot2, 1, InStr(mot2, "-") - 1) : Else : mot2 = mot2 : End If
                ' Mid keeps file 24 up to and including the first character of mot2's first
                ' occurrence, so the test is true when the requested verse occurs earlier than the
                ' range start. A start equal to the verse itself does not trigger it. A start
                ' absent from file 24 gives an empty prefix and never stops the scan.
                If InStr(Mid(monfichier, 1, InStr(monfichier, mot2)), mot_decode) <> 0 Then : est_bon = False : Else : est_bon = True : End If
                ' The first range starting after the verse ends the scan. mot3 then still holds
                ' the line before it, which is the last range starting at or before the verse.
                If est_bon = False Then : idx = True : Exit While : End If
                mot3 = tableau
            End While
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("Apparat_VonSoden : " & ex.Message.ToString) : End Try
        monstreamreader_bdd_av.Close()

        ' If no line stopped the scan, or the first line did, vst and titre keep the values passed in.
        If idx = True And mot3 <> "" Then

            Dim Emplacement_fichier_html_serploptin As String = ""
            Dim Emplacement_fichier_html_sitelib As String = ""
            ' File 192 is HTML placed in front of the image block. File 193 is the image template
            ' with the placeholders lien_image and titre_image.
            fctNavigationGenerale.EmplacementDuFichier(192, Emplacement_fichier_html_sitelib)
            fctNavigationGenerale.EmplacementDuFichier(193, Emplacement_fichier_html_serploptin)
            Dim MonStreamReader_ErreuvPlop As New System.IO.StreamReader(Emplacement_fichier_html_sitelib)
            Dim MonEnregFichier_ErreuvPlop As String = MonStreamReader_ErreuvPlop.ReadToEnd
            MonStreamReader_ErreuvPlop.Close()
            Dim lien As String = ""
            Dim voc As String = ""

            tableau = Mid(tableau, InStr(tableau, ";") + 1, tableau.Length)
            Dim mot As String
            ' mot3 must contain "|". For "vonsoden-123|Jean 3:1-21", mot is "123" and the image
            ' path ends in VST\0123.jpg.
            mot = Mid(mot3, 1, InStr(mot3, "|") - 1)
            mot = Replace(mot, "vonsoden-", "")
            lien = My.Application.Info.DirectoryPath & "\ref\DVD_15\VST\0" & mot & ".jpg"

            ' When the image file is missing, vst and titre are left untouched, so the caller
            ' keeps whatever it passed in.
            If System.IO.File.Exists(lien) = True Then
                Dim Monstreamreader_ERREURE2 = New System.IO.StreamReader(Emplacement_fichier_html_serploptin)
                voc = Monstreamreader_ERREURE2.ReadToEnd()
                Monstreamreader_ERREURE2.Close()
                voc = Replace(voc, "lien_image", lien)
                ' titre receives the whole range after "|", here "Jean 3:1-21", and is shown as
                ' "Von Soden : Jean 3:1-21".
                Try : titre = Mid(mot3, InStr(mot3, "|") + 1, mot3.Length) : Catch ex As Exception : End Try
                voc = Replace(voc, "titre_image", "Von Soden : " & titre)
                vst = voc
                vst = MonEnregFichier_ErreuvPlop & vst
                ' The template's 50x50 size becomes 100x150 across the whole fragment, including
                ' the prefix from file 192.
                vst = Replace(vst, "width='50' height='50'", "width='100' height='150'")
            End If
        End If
    End Sub

    ''' <summary>Récupère les infos concernant l'apparat critique Willker pour un verset donné.</summary>
    Private Sub Apparat_Willker(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef willker As String)
        Dim emplacement_fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(563, emplacement_fichier)
        Dim monstreamreader_apparatcritique_willker As System.IO.StreamReader
        monstreamreader_apparatcritique_willker = New System.IO.StreamReader(emplacement_fichier)
        Dim monfichier_bdd_willker As String = ""
        Dim livre_traduit As String = ""
        ' The Willker file uses English book names, so the French name is translated before
        ' building the header "@Book chapter:verse", which must equal a whole line.
        fctNavigationGenerale.LivresFRtoEN(livre, livre_traduit)
        Dim verset_apparatcritique_willker As String = "@" & livre_traduit & " " & chapitre & ":" & verset
        Try
            While monstreamreader_apparatcritique_willker.Peek <> -1
                monfichier_bdd_willker = monstreamreader_apparatcritique_willker.ReadLine
                If monfichier_bdd_willker = verset_apparatcritique_willker Then
                    ' The first line after the header is read and discarded, so collection starts
                    ' from the second line.
                    monfichier_bdd_willker = monstreamreader_apparatcritique_willker.ReadLine
                    Do
                        monfichier_bdd_willker = monstreamreader_apparatcritique_willker.ReadLine
                        ' The next line holding "@", or the end of the file, ends the whole scan,
                        ' so only the first matching block is used.
                        If monfichier_bdd_willker Is Nothing OrElse InStr(monfichier_bdd_willker, "@") <> 0 Then
                            Exit While
                        Else
                            ' Lines are appended to whatever willker already held. Each line
                            ' starts with a CRLF, a break and a blue font tag.
                            willker = willker & vbCrLf & "<br><font color = 'blue'>" & monfichier_bdd_willker
                        End If
                    Loop
                End If
            End While
        Catch : End Try
        monstreamreader_apparatcritique_willker.Close()
        ' Post-processing runs when something was collected or when the caller passed in text.
        If willker <> "" Then
            ' A black font tag before every ":" leaves each line blue up to its colon and black
            ' after it.
            willker = Trim(willker) : willker = Replace(willker, ":", "<font color = 'black'>:")
            willker = "<font face = 'Gentium'>" + willker + "<font color ='black'>"
            ' Three blue line openers in a row come from consecutive empty lines, and they are
            ' removed as one piece.
            willker = Replace(willker, "<br><font color = 'blue'>" & vbCrLf & "<br><font color = 'blue'>" & vbCrLf & "<br><font color = 'blue'>", "")
            willker = "<br>" & willker
        End If
    End Sub

    ''' <summary>Récupère les infos concernant l'apparat critique SBL/GNT pour un verset donné.</summary>
    Public Sub Apparat_SBL(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef sblhtml As String, ByRef sbl As String)
        Dim Emplacement_Fichier_Apparat_SBL As String = ""
        fctNavigationGenerale.EmplacementDuFichier(620, Emplacement_Fichier_Apparat_SBL)
        Dim MonStreamReader_BDD_AP_SBL = New System.IO.StreamReader(Emplacement_Fichier_Apparat_SBL)
        Dim MonEnregFichier_BDD_AP_SBL As String = ""
        ' The reference key keeps a trailing space, so "Jean 1:1 " does not match a line starting
        ' "Jean 1:10".
        livre = Trim(livre) : chapitre = Trim(chapitre) : verset = Trim(verset)
        Dim vsc As String = livre & " " & chapitre & ":" & verset & " "
        Try
            While MonStreamReader_BDD_AP_SBL.Peek() <> -1
                MonEnregFichier_BDD_AP_SBL = MonStreamReader_BDD_AP_SBL.ReadLine()
                MonEnregFichier_BDD_AP_SBL = Trim(MonEnregFichier_BDD_AP_SBL)
                ' A line is taken when it starts with the key, or when it contains the key
                ' followed by a second space. The first such line wins.
                If Strings.Left(MonEnregFichier_BDD_AP_SBL, vsc.Length) = vsc Or MonEnregFichier_BDD_AP_SBL.Contains(vsc & " ") <> 0 Then
                    sbl = MonEnregFichier_BDD_AP_SBL : Exit While
                End If
            End While
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmReferences.Apparat_SBL : " & ex.Message & vbCrLf & ex.StackTrace) : End Try
        MonStreamReader_BDD_AP_SBL.Close()
        If sbl <> "" Then
            sblhtml = Trim(sbl)
            ' The trimmed copy is replaced at once. Mid starts at the key's length, which is its
            ' trailing space: for key "Jean 1:1 " (9 characters) and "Jean 1:1 WH ...", the result
            ' is " WH ...". The leading space is removed by the Trim at the end.
            sblhtml = Mid(sbl, vsc.Length, sbl.Length)

            Dim SBL1 = "Brooke Foss Westcott and Fenton John Anthony Hort, The New Testament in the Original Greek, vol. 1: Text; vol. 2: Introduction [and] Appendix (Cambridge: Macmillan, 1881). This justly famous and widely influential nineteenth-century edition of the Greek New Testament was one of the key texts used in the creation of the original Nestle text and was used as the initial basis of comparison in the creation of the United Bible Societies' Greek New Testament."
            ' Edition sigla become anchors whose title attribute holds a description. The title is
            ' single-quoted, so straight apostrophes become &#39; in the texts that contain them.
            sblhtml = Replace(sblhtml, "WH", "<a title = '" + Replace(SBL1, "'", "&#39;") + "'>WH</a>")
            Dim SBL2 = "Samuel Prideaux Tregelles, The Greek New Testament, Edited from Ancient Authorities, with their Various Readings in Full, and the Latin Version of Jerome (London: Bagster; Stewart, 1857–1879). Although the fine edition of Tregelles has been overshadowed by that of his close contemporaries Westcott and Hort, his textual judgments reveal a (consistency of view and breadth of appreciation' of all the available textual evidence not always as evident in the work of his major nineteenth-century colleagues, who display (to varying degrees) a tendency toward a preoccupation with the latest 'big discovery' (Ephraemi Rescriptus/04 in the case of Lachmann, Sinaiticus/01 in the case of Tischendorf, and Vaticanus/03 in the case of Westcott and Hort).Tregelles offers a discerning alternative perspective alongside Westcott and Hort."
            sblhtml = Replace(sblhtml, "Treg", "<a title = '" + Replace(SBL2, "'", "&#39;") + "'>Treg</a>")
            Dim SBL3 = "Richard J. Goodrich and Albert L. Lukaszewski, A Reader’s Greek New Testament (Grand Rapids: Zondervan, 2003). This edition presents the Greek text behind the New International Version as reconstructed by Edward Goodrick and John Kohlenberger III. It thus represents the textual choices made by the Committee on Bible Translation, the international group of scholars responsible for the NIV translation. According to its editors, this edition differs from the United Bible Societies/Nestle-Aland editions of the Greek New Testament at 231 places."
            sblhtml = Replace(sblhtml, "NIV", "<a title = '" + SBL3 + "'>NIV</a>")
            Dim SBL4 = "The New Testament in the Original Greek: Byzantine Textform 2005, compiled and arranged by Maurice A. Robinson and William G. Pierpont (Southborough, Mass.: Chilton, 2005). This edition offers a text that is a reliable representative of the Byzantine textual tradition."
            sblhtml = Replace(sblhtml, "RP", "<a title = '" + SBL4 + "'>RP</a>")

            Dim Apparat1 = "Sépare plusieurs variantes dans un verset."
            ' Apparatus symbols are matched with their surrounding spaces, so the same characters
            ' inside words or tags are not touched. " ] " is replaced before " ]]", which it
            ' cannot match.
            sblhtml = Replace(sblhtml, " • ", "<a title = '" + Apparat1 + "'> • </a>")
            Dim Apparat2 = "Sépare la leçon du texte (et son support) des variantes."
            sblhtml = Replace(sblhtml, " ] ", "<a title = '" + Apparat2 + "'> ] </a>")
            Dim Apparat3 = "Sépare plusieurs variantes au sein d'une seule unité de variation."
            sblhtml = Replace(sblhtml, " ; ", "<a title = '" + Replace(Apparat3, "'", "&#39;") + "'> ; </a>")
            Dim Apparat4 = "Le texte qui suit a été ajouté par le(s) témoin(s) cité(s)."
            sblhtml = Replace(sblhtml, " + ", "<a title = '" + Apparat4 + "'> + </a>")
            Dim Apparat5 = "Le texte qui suit a été retranché par le(s) témoin(s) cité(s)."
            sblhtml = Replace(sblhtml, " - ", "<a title = '" + Apparat5 + "'> - </a>")
            Dim Apparat6 = "Utilisé par Westcott et Hort pour indiqué un texte qu'ils ne pensaient pas authentiques, mais qu'ils n'estimaient pas devoir supprimer du texte imprimé en raison de son antiquité ou de son intérêt intrinsèque."
            sblhtml = Replace(sblhtml, " [[", "<a title = '" + Replace(Apparat6, "'", "&#39;") + "'> [[</a>")
            Dim Apparat7 = "Utilisé par Westcott et Hort pour indiqué un texte qu'ils ne pensaient pas authentiques, mais qu'ils n'estimaient pas devoir supprimer du texte imprimé en raison de son antiquité ou de son intérêt intrinsèque."
            sblhtml = Replace(sblhtml, " ]]", "<a title = '" + Replace(Apparat7, "'", "&#39;") + "'> ]]</a>")

            ' sbl gets the same cut as sblhtml, leading space included, and becomes the labelled
            ' plain-text form, while sblhtml stays the HTML form.
            sbl = Mid(sbl, vsc.Length, sbl.Length)
            sblhtml = Trim(sblhtml) : sblhtml = "<br><font face = 'Gentium'>" + sblhtml + "<font color ='black'>"
            sbl = "Apparat SBL/GNT : " & sbl.ToString
        End If
    End Sub

    ''' <summary>Calcule les infos concernant l'apparat critique des papyrus pour un verset donné</summary>
    Public Sub Apparat_PapyriNT(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef papyri As String)
        Dim Emplacement_fichier_html_sertpadre As String = ""
        Dim tot As System.IO.StreamReader
        ' File 24, the verse list, is loaded whole and passed to the range check below.
        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_fichier_html_sertpadre) : tot = New System.IO.StreamReader(Emplacement_fichier_html_sertpadre)
        Dim tototatas As String = tot.ReadToEnd : tot.Close()
        Dim emplacement_fichier As String = ""
        Dim pap_1 As String = ""
        Dim pap_2 As String = ""
        Dim mot4 As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, mot4)
        ' As in Apparat_VonSoden, chapter and verse come from frmMain's boxes, not from the
        ' parameters.
        Dim mot_decode = mot4 & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text
        Dim idx As Boolean = False
        Dim emplacement_erreuvplop_sitelib As String = ""
        Dim emplacement_erreuvplop_serp As String = ""
        fctNavigationGenerale.EmplacementDuFichier(192, emplacement_erreuvplop_sitelib) : fctNavigationGenerale.EmplacementDuFichier(193, emplacement_erreuvplop_serp)
        ' code_images1 holds the HTML of file 192, which is placed before each image block.
        Dim Monstreamreader_sertpadre_erreuvplop2 As New System.IO.StreamReader(emplacement_erreuvplop_sitelib) : Dim code_images1 As String = Monstreamreader_sertpadre_erreuvplop2.ReadToEnd : Monstreamreader_sertpadre_erreuvplop2.Close()
        Dim ecriture_erreuvplop3 As String = "" : Dim ecriture_erreuvplop4 As String = "" : Dim MaVariable4 As String = "" : Dim MaVariable1 As String = "" : Dim MaVariable2 As String = ""
        Dim MaVariable3 As String = "" : Dim code_image As String = "" : Dim testeachtung As Boolean = False

        fctNavigationGenerale.EmplacementDuFichier(565, emplacement_fichier)
        ' Lines of file 565 are read as siglum;image;range. Lines marked HTTP or TRAN can follow
        ' an entry.
        Dim monstreamreader_bdd_apparatCritique_papiri As System.IO.StreamReader : monstreamreader_bdd_apparatCritique_papiri = New System.IO.StreamReader(emplacement_fichier) : Try
            While monstreamreader_bdd_apparatCritique_papiri.Peek() <> -1
                pap_1 = monstreamreader_bdd_apparatCritique_papiri.ReadLine()
                ' InStr returns a position, which VB treats as True when non-zero, so only lines
                ' naming the decoded book go further.
                If InStr(pap_1, mot4) Then : pap_2 = pap_1
                    ' Dropping two fields leaves the range: "P66;p66.jpg;Jean 1:1-14" gives "Jean
                    ' 1:1-14".
                    Try : pap_1 = Mid(pap_1, InStr(pap_1, ";") + 1, pap_1.Length) : pap_1 = Mid(pap_1, InStr(pap_1, ";") + 1, pap_1.Length) : Catch : End Try
                    frmMain.VerifSiMonVersetEstDansCeRange(pap_1, mot_decode, tototatas, testeachtung)
                    ' A range marked with "*" also counts when, after the marks are removed, it
                    ' ends with the requested reference.
                    If InStr(pap_1, "*") Then : pap_1 = Replace(pap_1, "*", "") : If Strings.Right(pap_1, mot_decode.Length) = mot_decode Then : testeachtung = True : End If : End If
                    If testeachtung Then
                        ' The second field is the image file name, and an entry whose image is "-"
                        ' is skipped. A line without a second ";" makes Mid throw; the outer Catch
                        ' logs this and the scan ends.
                        MaVariable4 = Mid(pap_2, InStr(pap_2, ";") + 1, pap_2.Length) : MaVariable4 = Mid(MaVariable4, 1, InStr(MaVariable4, ";") - 1)
                        If MaVariable4 = "-" Then : Continue While : End If
                        MaVariable2 = Mid(pap_2, InStr(pap_2, ";") + 1, pap_2.Length) : MaVariable2 = Mid(MaVariable2, InStr(MaVariable2, ";") + 1, MaVariable2.Length)
                        MaVariable3 = Mid(pap_2, 1, InStr(pap_2, ";") - 1)
                        ' The image path joins the siglum folder and the image name under
                        ' ref\DVD_15\MSS. For the example above it ends in MSS\P66\p66.jpg, and
                        ' the range becomes the title.
                        MaVariable1 = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\" & MaVariable3 & "\" & MaVariable4
                        If System.IO.File.Exists(MaVariable1) = True Then
                            ' The template of id 193 is read again for each entry, because its
                            ' placeholders are replaced in code_image itself.
                            frmMain.ToutLireFichier(193, code_image)
                            code_image = Replace(code_image, "lien_image", MaVariable1) : code_image = Replace(code_image, "titre_image", MaVariable2)
                            ecriture_erreuvplop4 = code_image : ecriture_erreuvplop4 = code_images1 & ecriture_erreuvplop4 : idx = True
                            ' Reversing and cutting at the first ";" keeps the last field,
                            ' reversed. It only feeds the empty check below. An empty last field
                            ' (a line ending in ";") stops reading the following lines, because
                            ' Nothing equals "" for strings.
                            pap_1 = StrReverse(pap_1) : Try : pap_1 = Mid(pap_1, 1, InStr(pap_1, ";") - 1) : Catch : End Try
                            ' Lines after an entry are read until one contains TRAN. HTTP lines
                            ' add an Images link, and TRAN lines add a Transcription link unless
                            ' their value is "-".
                            Do While monstreamreader_bdd_apparatCritique_papiri.Peek() <> -1
                                If pap_1 = Nothing Then : Exit Do : End If
                                pap_1 = monstreamreader_bdd_apparatCritique_papiri.ReadLine() : pap_2 = pap_1
                                ' Links point to in-page anchors '#*HTTP_' and '#*BIBLI_',
                                ' followed by the value after the second ";".
                                If idx = True And pap_1.Contains("HTTP") = True Then : pap_1 = Mid(pap_1, InStr(pap_1, ";") + 1) : pap_1 = Mid(pap_1, InStr(pap_1, ";") + 1) : ecriture_erreuvplop3 = ecriture_erreuvplop3 & "<a href = '#*HTTP_" & pap_1 & "'>Images*</a>" : End If
                                If idx = True And pap_1.Contains("TRAN") = True Then : pap_1 = Mid(pap_1, InStr(pap_1, ";") + 1) : pap_1 = Mid(pap_1, InStr(pap_1, ";") + 1) : If pap_1 = "-" Then : Else : ecriture_erreuvplop3 = ecriture_erreuvplop3 & " - " & "<a href = '#*BIBLI_" & pap_1 & "'>Transcription</a>" : End If : End If
                                ' The exit test uses pap_2, the unmodified line, because pap_1 has
                                ' already been cut down to its last part.
                                If pap_2.Contains("TRAN") Then : Exit Do : End If
                            Loop
                            ' Each found entry adds a paragraph: an em dash, the siglum in red,
                            ' the range in small Gentium, the links, then the image block.
                            papyri = papyri & "<br><p>&#8212; <b><font color = 'red'>" & MaVariable3 & "</b><font color = 'black'> : <font face = 'Gentium' size = '2'>" & MaVariable2 & "<br>" & ecriture_erreuvplop3 & "<font size = '3'><br>" & ecriture_erreuvplop4
                            ecriture_erreuvplop3 = ""
                            ' Continue While skips the assignment at the end of the If and resumes
                            ' the main scan after the consumed follow-on lines.
                            Continue While
                        End If
                    End If
                    pap_2 = pap_1 : End If
            End While
        Catch ex As Exception : fctGestionDesErreurs.BP_Log("Apparat_PapyriNT : " & ex.Message.ToString) : End Try
        monstreamreader_bdd_apparatCritique_papiri.Close()

        ' idx is set only just before the append above. So this adds the last entry only when that
        ' append did not run and papyri was empty, for example after an exception caught by the
        ' Catch above.
        If idx And papyri = "" Then
            papyri = papyri & "<br><p>&#8212; <b><font color = 'red'>" & MaVariable3 & "</b><font color = 'black'> : <font face = 'Gentium' size = '2'>" & MaVariable2 & "<br>" & ecriture_erreuvplop3 & "<font size = '3'><br>" & ecriture_erreuvplop4
        End If
        ' The resize applies to the whole result, including any text papyri held on entry.
        papyri = Replace(papyri, "width='50' height='50'", "width='100' height='150'")
    End Sub

#End Region

End Class
