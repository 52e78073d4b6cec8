' Builds the "Citations et Allusions Bibliques" HTML section for one biblical reference and hands
' it, with a stylesheet path, to EnregistreCeDocument. Ajouter_CAB splits the reference into a
' book abbreviation and the rest. Only for books that ATouNT marks "AT" does it scan the Josephus,
' Philo and Mishna index files and ask frmMain for Bonsirven entries. The Qumran index and the
' frmMain lookups for the Dead Sea Scrolls, Apostolic Fathers, Babylonian Talmud, Justin, Irenaeus
' and Eusebius run for every book. Each source becomes one HTML table row with an icon, the rows
' are joined in a fixed order, and empty placeholder rows are then stripped. Several lookups read
' chapter and verse from frmMain.txtChapitre and frmMain.txtVerset rather than from the parameter,
' so those boxes must already hold the same reference.
Imports Microsoft.VisualBasic.Strings
Imports Bible_Parser.frmMain
Imports Bible_Parser.fctEntete
Imports Bible_Parser.fctEditionTEI
Imports Bible_Parser.fctAnalyseMorphologique
Imports Bible_Parser.fctGestionDesErreurs
Imports Bible_Parser.fctGestionDuTexte
Imports Bible_Parser.fctMenuContextuel
Imports Bible_Parser.frmApercu
Imports Bible_Parser.fctHtml
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.fctTEI
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Net.Mail
Imports System.Management
Imports Bible_Parser.fctEnvoiCourriel
Imports System.IO
Partial Public Class frmReferences

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects mot as "&lt;book&gt; &lt;chapter&gt;:&lt;verse&gt;". The book is everything before
    ''' the last space, and the rest must contain a colon. The file reads happen outside any Try, so
    ''' a missing index file raises to the caller instead of being logged.
    ''' </summary>
    Sub Ajouter_CAB(ByVal mot As String)

        Dim CheminDuFichier As String = ""
        Dim StreamLecture As System.IO.StreamReader
        ' mot is reused as the current line in every index loop below, so the reference itself is
        ' kept here for the lookups that key on it.
        Dim MotOriginal As String = mot
        Dim ExisteCAB As String = ""
        Dim Contenu As String = ""
        Dim ContenuDuFichier As String = ""
        Dim ListeOccurences_CAB() As String = Nothing
        Dim Recherche_Occurences_JUDAICA_DivA As String = ""
        Dim Recherche_Occurences_JUDAICA_DivB As String = ""
        Dim Recherche_Occurences_JUDAICA_Name As String = ""
        Dim Recherche_Occurences_JUDAICA_IDComplet As String = ""
        Dim EntreeAuxTextesSeconds As String = ""
        Dim CabID As String = mot
        ' Reverse, cut after the first space, then reverse back. This keeps everything before the
        ' last space, so "1 R 3:4" gives "1 R" and a book abbreviation that contains a space
        ' survives. With no space, InStr returns 0 and the whole input is kept.
        CabID = StrReverse(CabID)
        CabID = Mid(CabID, InStr(CabID, " ") + 1, CabID.Length)
        CabID = StrReverse(CabID)
        Dim CabIDComplet As String = ""
        DecodeAbrev(CabID, CabIDComplet)
        ' DecodeAbrev fills CabIDComplet with the long book name. The rest of the reference and a
        ' closing ";" are appended so that prefix tests on index lines are exact: "<name> 1:1;"
        ' cannot match a line for 1:10.
        Recherche_Occurences_JUDAICA_Name = CabIDComplet + Replace(mot, CabID, "") + ";"
        ' Needs a colon in the name, because without one Mid receives a length of -1 and throws.
        ' The value is replaced at each Josephus match before it is read.
        EntreeAuxTextesSeconds = Mid(Recherche_Occurences_JUDAICA_Name, 1, InStr(Recherche_Occurences_JUDAICA_Name, ":") - 1) + ";"

        Dim Contenu_Langue As String = ""
        Dim Contenu_Catégorie As String = ""
        Dim Contenu_Forme As String = ""
        ' ATouNT reports the testament of the book; only "AT" enables the Josephus, Philo, Mishna
        ' and Bonsirven sources.
        ATouNT(CabID, Contenu_Langue)

        Dim AT_CAB As String = ""
        Dim NT_CAB As String = ""
        If Contenu_Langue = "AT" Then

            'Josèphe

            EmplacementDuFichier(437, CheminDuFichier)
            ' EmplacementDuFichier(437) supplies the Josephus index path. Splitting on CR alone
            ' leaves the LF of each CRLF at the start of the next line, which the loop strips.
            StreamLecture = New System.IO.StreamReader(CheminDuFichier)
            ContenuDuFichier = StreamLecture.ReadToEnd()
            StreamLecture.Close()
            ListeOccurences_CAB = ContenuDuFichier.Split(ControlChars.Cr)

            'Textes parallèles de Josèphe, Philon et Paralipomènes

            EmplacementDuFichier(441, Recherche_Occurences_JUDAICA_DivB)
            ' The DivB variable only carries the path here; the whole text of file 441 lands in
            ' DivA and is searched as one string for each match.
            StreamLecture = New System.IO.StreamReader(Recherche_Occurences_JUDAICA_DivB)
            Recherche_Occurences_JUDAICA_DivA = StreamLecture.ReadToEnd()
            StreamLecture.Close()

            ' Base for Josephus links, ending in "complete." so that the file part and ".html" can
            ' be appended. It is reset after each link so successive matches do not pile up on one
            ' path.
            Dim A As String = My.Application.Info.DirectoryPath + "\modules\[COMMENTAIRES] Commentaires\JOSEPHE\HTML\complete."

            For J = LBound(ListeOccurences_CAB) To UBound(ListeOccurences_CAB)

                mot = ListeOccurences_CAB(J)
                mot = Replace(mot, Chr(10), "")
                mot = Replace(mot, Chr(13), "")

                If Strings.Left(mot, Recherche_Occurences_JUDAICA_Name.Length) = Recherche_Occurences_JUDAICA_Name Then

                    Try

                        Dim Recherche_Occurences_JUDAICA_Cle As String = Replace(Recherche_Occurences_JUDAICA_Name, ";", "")
                        ' Finds ".<key>#" in the parallel-text file and keeps what follows "#" up
                        ' to the end of that line; a line "x.<key>#A1-3" yields "A1-3". If the key
                        ' is absent, InStr gives 0 and the search falls to the file's first "#".
                        ' If a step throws, the catch keeps whatever the last completed step
                        ' assigned.
                        Recherche_Occurences_JUDAICA_IDComplet = Mid(Recherche_Occurences_JUDAICA_DivA, InStr(Recherche_Occurences_JUDAICA_DivA, "." + Recherche_Occurences_JUDAICA_Cle + "#") + 1, Recherche_Occurences_JUDAICA_DivA.Length)
                        Recherche_Occurences_JUDAICA_IDComplet = Mid(Recherche_Occurences_JUDAICA_IDComplet, InStr(Recherche_Occurences_JUDAICA_IDComplet, "#") + 1, Recherche_Occurences_JUDAICA_IDComplet.Length)
                        Recherche_Occurences_JUDAICA_IDComplet = Mid(Recherche_Occurences_JUDAICA_IDComplet, 1, InStr(Recherche_Occurences_JUDAICA_IDComplet, vbCrLf) - 1)

                    Catch ex As Exception

                    End Try

                    ' The full ID becomes the page anchor, and the part before its first "-"
                    ' becomes the file name, so "A1-3" gives complete.A1.html#A1-3. An ID with no
                    ' "-" makes Mid throw here, outside the Try.
                    EntreeAuxTextesSeconds = Recherche_Occurences_JUDAICA_IDComplet
                    Recherche_Occurences_JUDAICA_IDComplet = Mid(Recherche_Occurences_JUDAICA_IDComplet, 1, InStr(Recherche_Occurences_JUDAICA_IDComplet, "-") - 1)
                    A = A + Recherche_Occurences_JUDAICA_IDComplet + ".html" + "#" + EntreeAuxTextesSeconds
                    ' The link text is the index line after its first ";". Every link starts with
                    ' ", ", which is trimmed once the loop ends.
                    AT_CAB = AT_CAB + ", <a title = '" + Recherche_Occurences_JUDAICA_IDComplet + "' href = '" + A + "'>" + Mid(mot, InStr(mot, ";") + 1, mot.Length) + "</a>"
                    A = My.Application.Info.DirectoryPath + "\modules\[COMMENTAIRES] Commentaires\JOSEPHE\HTML\complete."

                End If

            Next

        End If

        Dim Recherche_Occurences_JOSEPHE_New2_ID As String = ""
        Dim Recherche_Occurences_JOSEPHE_New2_Name As String = ""
        ' Called for every book with the original reference in the first three arguments. Its name
        ' output is read when the Josephus row is assembled, either prefixed to the index links or
        ' shown alone.
        frmMain.IndexBiblique_JOSEPHE_New2(MotOriginal, MotOriginal, MotOriginal, Recherche_Occurences_JOSEPHE_New2_ID, Recherche_Occurences_JOSEPHE_New2_Name)
        ' Drops the leading comma but leaves the space after it. That space is removed later only
        ' when the lookup name is prepended.
        If Mid(AT_CAB, 1, 1) = "," Then
            AT_CAB = Mid(AT_CAB, 2)
        End If

        If Contenu_Langue = "AT" Then

            'Philon

            EmplacementDuFichier(438, CheminDuFichier)
            StreamLecture = New System.IO.StreamReader(CheminDuFichier)
            ContenuDuFichier = StreamLecture.ReadToEnd()
            StreamLecture.Close()
            ListeOccurences_CAB = ContenuDuFichier.Split(ControlChars.Cr)

            Dim Recherche_Occurences_PHILON_Name As String = ""
            Dim Recherche_Occurences_PHILON_ID As String = ""
            Dim B As String = My.Application.Info.DirectoryPath + "\modules\[COMMENTAIRES] Commentaires\PHILON\HTML\"
            ' The Philo and Mishna indexes are keyed by the original abbreviated reference plus
            ' ";", unlike Josephus, which uses the decoded book name.
            Recherche_Occurences_PHILON_Name = MotOriginal + ";"
            Dim Recherche_Occurences_PHILON_Change As String = ""
            For J = LBound(ListeOccurences_CAB) To UBound(ListeOccurences_CAB)

                mot = ListeOccurences_CAB(J)
                mot = Replace(mot, Chr(10), "")
                mot = Replace(mot, Chr(13), "")

                If Strings.Left(mot, Recherche_Occurences_PHILON_Name.Length) = Recherche_Occurences_PHILON_Name Then

                    ' The line layout is key;ID;x;text. "Gn 1:1;p12.html;x;Label" gives the ID
                    ' "p12.html", appended to the Philo folder as the link target, and the link
                    ' text "Label", found after the third ";".
                    Recherche_Occurences_PHILON_ID = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                    Recherche_Occurences_PHILON_ID = Mid(Recherche_Occurences_PHILON_ID, 1, InStr(Recherche_Occurences_PHILON_ID, ";") - 1)

                    B = B + Recherche_Occurences_PHILON_ID
                    Recherche_Occurences_PHILON_Change = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                    Recherche_Occurences_PHILON_Change = Mid(Recherche_Occurences_PHILON_Change, InStr(Recherche_Occurences_PHILON_Change, ";") + 1, Recherche_Occurences_PHILON_Change.Length)
                    Recherche_Occurences_PHILON_Change = Mid(Recherche_Occurences_PHILON_Change, InStr(Recherche_Occurences_PHILON_Change, ";") + 1, Recherche_Occurences_PHILON_Change.Length)
                    ' Philo links are gathered in NT_CAB in bold, each with a leading ", ".
                    NT_CAB = NT_CAB + ", <a title = '" + Recherche_Occurences_PHILON_ID + "' href = '" + B + "'><b>" + Recherche_Occurences_PHILON_Change + "</b></a>"

                    B = My.Application.Info.DirectoryPath + "\modules\[COMMENTAIRES] Commentaires\PHILON\HTML\"

                End If

            Next

        End If

        Contenu = ""
        Dim Recherche_Occurences_PHILON_New_ID As String = ""
        Dim Recherche_Occurences_PHILON_New_Name As String = ""
        ' Same pattern as the Josephus lookup: its name, cut after the first ":", heads the Philo
        ' row or stands alone when the index found nothing.
        frmMain.IndexBiblique_Philon_New(MotOriginal, MotOriginal, MotOriginal, Recherche_Occurences_PHILON_New_ID, Recherche_Occurences_PHILON_New_Name)
        If Contenu_Langue = "AT" Then

            'Mishna

            StreamLecture = New System.IO.StreamReader("tools\lst\IndexBiblique_MIS.bpf")
            ContenuDuFichier = StreamLecture.ReadToEnd()
            StreamLecture.Close()
            ListeOccurences_CAB = ContenuDuFichier.Split(ControlChars.Cr)

            Dim Recherche_Occurences_MIS_Name As String = ""
            Recherche_Occurences_MIS_Name = MotOriginal + ";"
            Dim Recherche_Occurences_MIS_ID_Temp As String = ""
            Dim Recherche_Occurences_MIS_ID As String = ""

            For J = LBound(ListeOccurences_CAB) To UBound(ListeOccurences_CAB)

                mot = ListeOccurences_CAB(J)
                mot = Replace(mot, Chr(10), "")
                mot = Replace(mot, Chr(13), "")

                If Strings.Left(mot, Recherche_Occurences_MIS_Name.Length) = Recherche_Occurences_MIS_Name Then

                    Contenu_Catégorie = Mid(mot, InStr(mot, ";") + 1, mot.Length)

                    ' The tractate label is the remainder up to its last space. The location is
                    ' taken after its first space and cut at the first comma. For "Abc 2:3" this
                    ' gives "Abc" and "2:3"; with a one-word label, both cuts fall on the same
                    ' space.
                    Recherche_Occurences_MIS_ID_Temp = StrReverse(Contenu_Catégorie)
                    Recherche_Occurences_MIS_ID_Temp = Mid(Recherche_Occurences_MIS_ID_Temp, InStr(Recherche_Occurences_MIS_ID_Temp, " ") + 1)
                    Recherche_Occurences_MIS_ID_Temp = StrReverse(Recherche_Occurences_MIS_ID_Temp)

                    ' DecodeAbrev, given the "@MIS_" prefix, maps the label to an identifier. An
                    ' empty result sends the entry to the plain-text branch.
                    DecodeAbrev("@MIS_" + Recherche_Occurences_MIS_ID_Temp, Recherche_Occurences_MIS_ID)
                    Contenu_Catégorie = Mid(Contenu_Catégorie, InStr(Contenu_Catégorie, " ") + 1)

                    If InStr(Contenu_Catégorie, ",") <> 0 Then
                        Contenu_Catégorie = Mid(Contenu_Catégorie, 1, InStr(Contenu_Catégorie, ",") - 1)
                    End If

                    ' Unresolved entries are added as the raw text after the key, with ", " only
                    ' when something is already there. Resolved ones become a link with an in-page
                    ' href beginning "#*VERSION(MIS)", labelled with the original label and
                    ' location.
                    If Recherche_Occurences_MIS_ID = "" Then
                        If Contenu_Forme = "" Then
                            Contenu_Forme = Contenu_Forme + Mid(mot, InStr(mot, ";") + 1)
                        Else
                            Contenu_Forme = Contenu_Forme + ", " + Mid(mot, InStr(mot, ";") + 1)
                        End If
                    Else
                        Contenu_Forme = Contenu_Forme + ", <a class = 'interface' title = 'Consulter ce passage' href = '#*VERSION(MIS) " + Recherche_Occurences_MIS_ID + " " + Contenu_Catégorie + "'>" + Recherche_Occurences_MIS_ID_Temp + " " + Contenu_Catégorie + "</a>"
                    End If

                    ' Both are cleared so nothing from this match carries into the next one.
                    Recherche_Occurences_MIS_ID_Temp = ""
                    Recherche_Occurences_MIS_ID = ""

                End If

            Next

        End If

        ' Only a leading comma triggers the Trim, which then removes the space that followed it.
        If Contenu_Forme <> "" Then
            If Mid(Contenu_Forme, 1, 1) = "," Then
                Contenu_Forme = Mid(Contenu_Forme, 2)
                Contenu_Forme = Trim(Contenu_Forme)
            End If
        End If

        Contenu = ""
        Dim Recherche_Occurences_BONSIRVEN_TRBD_Name As String = ""
        Dim Recherche_Occurences_BONSIRVEN_TRBD As String = ""
        If Contenu_Langue = "AT" Then

            'Bonsirven
            frmMain.Bonsirven_TextesRabbiniques(CabID, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, Recherche_Occurences_BONSIRVEN_TRBD_Name)
            ' Bonsirven_TextesRabbiniques takes chapter and verse from frmMain's text boxes, not
            ' from mot. A found name becomes one link to the Bonsirven PDF, and its ", " prefix is
            ' removed when the row is built.
            If Recherche_Occurences_BONSIRVEN_TRBD_Name <> "" Then
                Recherche_Occurences_BONSIRVEN_TRBD = Recherche_Occurences_BONSIRVEN_TRBD + ", <a title = 'Cliquez pour ouvrir' href = '#*BIBLI_Bonsirven_TextesRabbiniques.pdf'>" + Recherche_Occurences_BONSIRVEN_TRBD_Name + "</a>"
            End If

        End If

        Contenu = ""

        'QSM

        Dim Recherche_Occurences_QSM As String = ""
        ' Stays False throughout this method, so the trims it guards in the result section are
        ' skipped.
        Dim DemandeReferenceCentralisee As Boolean = False
        ' The Qumran index is read for every book, with no testament check, again through a
        ' relative path.
        StreamLecture = New System.IO.StreamReader("tools\lst\IndexBiblique_QSM.bpf")
        ContenuDuFichier = StreamLecture.ReadToEnd()
        StreamLecture.Close()
        ListeOccurences_CAB = ContenuDuFichier.Split(ControlChars.Cr)

        'Manuscrits concernés
        Dim SegmentRecherche_Recherche_Occurences_QSM_0 As String = CabID + " " + Trim(frmMain.txtChapitre.Text) + ":0"
        ' Two patterns are used. "<book> <chapter>:0" marks entries for the whole chapter, and
        ' "<book> <chapter>:<verse>;" marks an exact verse, the ";" keeping 1:1 from matching
        ' 1:10. Book "Gn", chapter " 3 " and verse "5" give "Gn 3:0" and "Gn 3:5;".
        Dim SegmentRecherche_Recherche_Occurences_QSM_Emplacement As String = CabID + " " + Trim(frmMain.txtChapitre.Text) + ":" + Trim(frmMain.txtVerset.Text) + ";"

        Dim Recherche_Occurences_QSM_Chapitre_entier As String = ""
        Dim Recherche_Occurences_QSM_Terme_Exact As String = ""
        Dim Recherche_Occurences_QSM_Recherhe_Occurences_QSM_Edion_New As String = ""

        ' An exception anywhere in the loop ends the scan but keeps the links built so far.
        Try

            For J = LBound(ListeOccurences_CAB) To UBound(ListeOccurences_CAB)

                mot = ListeOccurences_CAB(J)
                ' Only LF needs removing here, since the CR was consumed by Split.
                mot = Replace(mot, Chr(10), "")

                If mot.Contains(SegmentRecherche_Recherche_Occurences_QSM_0) Or mot.Contains(SegmentRecherche_Recherche_Occurences_QSM_Emplacement) Then

                    ' The search term is the first word after ";", wrapped in quotes for an
                    ' exact-phrase query. A line lacking ";" or a space after it keeps the
                    ' previous matching line's term.
                    If InStr(mot, ";") <> 0 And InStr(Mid(mot, InStr(mot, ";") + 1), " ") <> 0 Then

                        Recherche_Occurences_QSM_Terme_Exact = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                        Recherche_Occurences_QSM_Terme_Exact = Mid(Recherche_Occurences_QSM_Terme_Exact, 1, InStr(Recherche_Occurences_QSM_Terme_Exact, " ") - 1)
                        Recherche_Occurences_QSM_Terme_Exact = """" + Recherche_Occurences_QSM_Terme_Exact + """"

                    End If

                    ' The search link is rebuilt for each match from the quoted term, giving an
                    ' exact-phrase query on the public Dead Sea Scrolls archive search.
                    Recherche_Occurences_QSM_Recherhe_Occurences_QSM_Edion_New = "http://www.deadseascrolls.org.il/explore-the-archive/search#q=" + Recherche_Occurences_QSM_Terme_Exact

                    ' Both branches build the same link, whose text is everything after the first
                    ' ";". They differ only in the title, which marks the entry as whole-chapter
                    ' or exact-reference.
                    If mot.Contains(SegmentRecherche_Recherche_Occurences_QSM_0) Then

                        Recherche_Occurences_QSM_Chapitre_entier = Recherche_Occurences_QSM_Chapitre_entier + ", <font class = 'interface' face = 'Gentium' size = '3'><a title = 'Consulter ce manuscrit en ligne' href = '" + Recherche_Occurences_QSM_Recherhe_Occurences_QSM_Edion_New + "' target ='_blank' class = 'interface' title = 'Sectaire / Chapitre entier'><b>" + Mid(mot, InStr(mot, ";") + 1, mot.Length) + "</b></a></font>"

                    Else

                        Recherche_Occurences_QSM_Chapitre_entier = Recherche_Occurences_QSM_Chapitre_entier + ", <font class = 'interface' face = 'Gentium' size = '3'><a title = 'Consulter ce manuscrit en ligne' href = '" + Recherche_Occurences_QSM_Recherhe_Occurences_QSM_Edion_New + "' target ='_blank' class = 'interface' title = 'Sectaire / Référence exacte'><b>" + Mid(mot, InStr(mot, ";") + 1, mot.Length) + "</b></a></font>"

                    End If

                End If

            Next

        Catch ex As Exception

        End Try
        If Recherche_Occurences_QSM_Chapitre_entier <> "" Then
            ' Mid from 2 drops the first comma but keeps the space after it.
            Recherche_Occurences_QSM = Recherche_Occurences_QSM + Mid(Recherche_Occurences_QSM_Chapitre_entier, 2, Recherche_Occurences_QSM_Chapitre_entier.Length)
        End If

        Dim ReferenceMer_Morte_DSS As String = ""
        Dim ReferenceMer_Morte_DSS_ID As String = ""
        ' Only the ID output of this lookup is used. It is appended to the Qumran row after " | ",
        ' or shown alone when the index found nothing.
        frmMain.IndexBiblique_DSS_Refs(MotOriginal, MotOriginal, MotOriginal, ReferenceMer_Morte_DSS, ReferenceMer_Morte_DSS_ID)

        'Apostoliques
        Dim ReferenceApotres As String = ""
        Dim ReferenceApotheque As String = ""

        ' Fills two strings. Either one being non-empty opens the Apostolic Fathers row, but only
        ' ReferenceApotheque is displayed in it.
        frmMain.Paralleles_APF_New(CabID, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, ReferenceApotres, ReferenceApotheque)

        'TBA

        Dim ReferenceTBA As String = ""
        Dim ReferenceTBA_ID As String = ""

        ' ReferenceTBA decides whether the Talmud row appears, while ReferenceTBA_ID is what the
        ' row displays.
        frmMain.IndexBiblique_TBA(CabID, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, ReferenceTBA, ReferenceTBA_ID)

        'JUSTIN

        Dim ReferenceJustin_ID As String = ""
        Dim ReferenceJustin As String = ""

        ' Justin, Irenaeus and Eusebius follow one scheme: the first output gates the row, and the
        ' second supplies its text after the first ":".
        frmMain.IndexBiblique_Justin(CabID, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, ReferenceJustin, ReferenceJustin_ID)

        'IRENEE

        Dim ReferenceIrenee_ID As String = ""
        Dim ReferenceIrenee As String = ""

        frmMain.IndexBiblique_Irenee(CabID, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, ReferenceIrenee, ReferenceIrenee_ID)

        'EUSEBE

        Dim ReferenceEusebe As String = ""
        Dim ReferenceEusebe_ID As String = ""

        frmMain.IndexBiblique_Eusebe(CabID, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, ReferenceEusebe, ReferenceEusebe_ID)

        'RESULTAT

        Contenu = ""
        ' The Qumran piece is a bare cell ending in "</tr>" because it completes the row opened by
        ' the table header. It therefore has to come first in the final concatenation.
        If Recherche_Occurences_QSM <> "" Then

            If DemandeReferenceCentralisee = True Then
                Recherche_Occurences_QSM = Mid(Recherche_Occurences_QSM, 3, Recherche_Occurences_QSM.Length)
            End If

            If ReferenceMer_Morte_DSS_ID <> "" Then
                Recherche_Occurences_QSM = Recherche_Occurences_QSM + " | " + ReferenceMer_Morte_DSS_ID
            End If

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(510, EmplacementDeLaBoite)
            Recherche_Occurences_QSM = "<img alt = 'Manuscrits sectaires de la Mer Morte' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + Recherche_Occurences_QSM
            Recherche_Occurences_QSM = "<td width='500'>" + Recherche_Occurences_QSM + "</td></tr> "

        End If

        ' Reached only when the Qumran index gave nothing but the scrolls lookup returned an ID;
        ' that ID alone fills the cell.
        If Recherche_Occurences_QSM = "" And ReferenceMer_Morte_DSS_ID <> "" Then

            If DemandeReferenceCentralisee = True Then
                Recherche_Occurences_QSM = Mid(Recherche_Occurences_QSM, 3, Recherche_Occurences_QSM.Length)
            End If

            Recherche_Occurences_QSM = ReferenceMer_Morte_DSS_ID

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(510, EmplacementDeLaBoite)
            Recherche_Occurences_QSM = "<img alt = 'Manuscrits sectaires de la Mer Morte' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + Recherche_Occurences_QSM
            Recherche_Occurences_QSM = "<td width='500'>" + Recherche_Occurences_QSM + "</td></tr> "
        End If

        ' At most one of the three Josephus branches runs. Each branch leaves AT_CAB non-empty,
        ' and the lookup name is changed only in the last branch, after its test.
        If AT_CAB <> "" And Recherche_Occurences_JOSEPHE_New2_Name <> "" Then

            ' Removes the space left behind by the earlier comma strip.
            AT_CAB = Mid(AT_CAB, 2, AT_CAB.Length)

            If Recherche_Occurences_JOSEPHE_New2_Name <> "" Then
                ' The lookup name is cut after its first ":" and placed before the index links
                ' with " | ".
                AT_CAB = Mid(Recherche_Occurences_JOSEPHE_New2_Name, InStr(Recherche_Occurences_JOSEPHE_New2_Name, ":") + 1) + " | " + AT_CAB
            End If

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(434, EmplacementDeLaBoite)
            AT_CAB = "<img alt = 'Flavius Josèphe (37-100 AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + AT_CAB
            AT_CAB = "<tr>    <td>&nbsp;</td>    <td>" + AT_CAB + "</td>  </tr>  "

        End If

        ' With no index links, the lookup name is shown whole rather than cut at ":", and the icon
        ' comes from 435 instead of 434.
        If AT_CAB = "" And Recherche_Occurences_JOSEPHE_New2_Name <> "" Then

            AT_CAB = Recherche_Occurences_JOSEPHE_New2_Name
            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(435, EmplacementDeLaBoite)
            AT_CAB = "<img alt = 'Flavius Josèphe (37-100 AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + AT_CAB
            AT_CAB = "<tr>    <td>&nbsp;</td>    <td>" + AT_CAB + "</td>  </tr>  "

        End If

        If AT_CAB <> "" And Recherche_Occurences_JOSEPHE_New2_Name = "" Then

            Recherche_Occurences_JOSEPHE_New2_Name = AT_CAB
            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(435, EmplacementDeLaBoite)
            AT_CAB = "<img alt = 'Flavius Josèphe (37-100 AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + AT_CAB
            AT_CAB = "<tr>    <td>&nbsp;</td>    <td>" + AT_CAB + "</td>  </tr>  "

        End If

        If NT_CAB <> "" Then

            ' Mid from 3 drops the leading ", " of the first Philo link.
            NT_CAB = Mid(NT_CAB, 3, NT_CAB.Length)
            If Recherche_Occurences_PHILON_New_Name <> "" Then
                NT_CAB = Mid(Recherche_Occurences_PHILON_New_Name, InStr(Recherche_Occurences_PHILON_New_Name, ":") + 1) + " | " + NT_CAB
            End If
            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(435, EmplacementDeLaBoite)
            NT_CAB = "<img alt = 'Philo Judaeus (-25-50 AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + NT_CAB
            NT_CAB = "<tr>    <td>&nbsp;</td>    <td>" + NT_CAB + "</td>  </tr>  "

        End If

        ' Without index links, the Philo lookup name is still cut after its first ":", unlike the
        ' matching Josephus case.
        If NT_CAB = "" And Recherche_Occurences_PHILON_New_Name <> "" Then

            NT_CAB = Mid(Recherche_Occurences_PHILON_New_Name, InStr(Recherche_Occurences_PHILON_New_Name, ":") + 1)
            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(435, EmplacementDeLaBoite)
            NT_CAB = "<img alt = 'Philo Judaeus (-25-50 AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + NT_CAB
            NT_CAB = "<tr>    <td>&nbsp;</td>    <td>" + NT_CAB + "</td>  </tr>  "
        End If

        If ReferenceApotres <> "" Or ReferenceApotheque <> "" Then

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(436, EmplacementDeLaBoite)
            ' The row text is ReferenceApotheque; whatever ReferenceApotres held is overwritten.
            ReferenceApotres = "<img alt = 'Pères apostoliques' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + ReferenceApotheque
            ReferenceApotres = "<tr>    <td>&nbsp;</td>    <td>" + ReferenceApotres + "</td>  </tr>  "

        End If

        'Mishna
        If Contenu_Forme <> "" Then

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(509, EmplacementDeLaBoite)
            Contenu_Forme = "<img alt = 'Mishna (II AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + Contenu_Forme
            Contenu_Forme = "<tr>    <td>&nbsp;</td>    <td>" + Contenu_Forme + "</td>  </tr>  "

        End If

        'BABYLONIEN
        If ReferenceTBA <> "" Then

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(978, EmplacementDeLaBoite)
            ' The Talmud row is built in ReferenceTBA_ID, which is the variable used in the final
            ' concatenation.
            ReferenceTBA_ID = "<img alt = 'Talmud de Babylone (VI AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + ReferenceTBA_ID
            ReferenceTBA_ID = "<tr>    <td>&nbsp;</td>    <td>" + ReferenceTBA_ID + "</td>  </tr>  "

        End If

        'Bonsirven
        If Recherche_Occurences_BONSIRVEN_TRBD <> "" Then

            ' Mid from 3 drops the ", " added before the single Bonsirven link.
            Recherche_Occurences_BONSIRVEN_TRBD = Mid(Recherche_Occurences_BONSIRVEN_TRBD, 3, Recherche_Occurences_BONSIRVEN_TRBD.Length)

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(979, EmplacementDeLaBoite)
            Recherche_Occurences_BONSIRVEN_TRBD = "<img alt = 'Textes rabbiniques des deux premiers siècles chrétiens : Mishna, Tosephta' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + Recherche_Occurences_BONSIRVEN_TRBD
            Recherche_Occurences_BONSIRVEN_TRBD = "<tr>    <td>&nbsp;</td>    <td>" + Recherche_Occurences_BONSIRVEN_TRBD + "</td>  </tr>  "

        End If

        'JUSTIN

        If ReferenceJustin <> "" Then

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(772, EmplacementDeLaBoite)
            ' InStr returns 0 when the ID has no ":", and then the whole ID is shown.
            ReferenceJustin = "<img alt = 'Justin de Naplouse (c.100-165 AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + Mid(ReferenceJustin_ID, InStr(ReferenceJustin_ID, ":") + 1, ReferenceJustin_ID.Length)
            ReferenceJustin = "<tr>    <td>&nbsp;</td>    <td>" + ReferenceJustin + "</td>  </tr>  "

        End If

        'IRENEE

        If ReferenceIrenee <> "" Then

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(773, EmplacementDeLaBoite)
            ReferenceIrenee = "<img alt = 'Irénée de Lyon (130-202 AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + Mid(ReferenceIrenee_ID, InStr(ReferenceIrenee_ID, ":") + 1, ReferenceIrenee_ID.Length)
            ReferenceIrenee = "<tr>    <td>&nbsp;</td>    <td>" + ReferenceIrenee + "</td>  </tr>  "

        End If

        'EUSEBE

        If ReferenceEusebe <> "" Then

            Dim EmplacementDeLaBoite As String = ""
            EmplacementDuFichier(775, EmplacementDeLaBoite)
            ReferenceEusebe = "<img alt = 'Eusèbe de Césarée (263-339 AD)' src='" + EmplacementDeLaBoite + "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" + Mid(ReferenceEusebe_ID, InStr(ReferenceEusebe_ID, ":") + 1, ReferenceEusebe_ID.Length)
            ReferenceEusebe = "<tr>    <td>&nbsp;</td>    <td>" + ReferenceEusebe + "</td>  </tr>  "

        End If

        ' ExisteCAB records whether any source produced something. The Talmud test uses
        ' ReferenceTBA, not the displayed ReferenceTBA_ID.
        If AT_CAB <> "" Or NT_CAB <> "" Or Contenu_Forme <> "" Or Recherche_Occurences_QSM <> "" Or ReferenceApotres <> "" Or Recherche_Occurences_BONSIRVEN_TRBD <> "" Or ReferenceJustin <> "" Or ReferenceIrenee <> "" Or ReferenceEusebe <> "" Or ReferenceTBA <> "" Then

            ExisteCAB = "x"

            ' Opens the table and a first row with a 40-pixel spacer cell that the Qumran piece
            ' closes.
            Contenu = "<table width='500' border='0'><tr>  <td width='40'>&nbsp;</td>  "

            ' Missing sections get placeholders so the concatenation keeps its shape. Qumran gets
            ' a blank closing cell, and every other source gets an identical empty row.
            If Recherche_Occurences_QSM = "" Then
                Recherche_Occurences_QSM = "<td width='218'> </td></tr>  "
            End If
            If AT_CAB = "" Then
                AT_CAB = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If
            If NT_CAB = "" Then
                NT_CAB = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If
            If ReferenceApotres = "" Then
                ReferenceApotres = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If
            If Contenu_Forme = "" Then
                Contenu_Forme = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If
            If ReferenceTBA_ID = "" Then
                ReferenceTBA_ID = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If
            If ReferenceJustin = "" Then
                ReferenceJustin = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If
            If ReferenceIrenee = "" Then
                ReferenceIrenee = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If
            If ReferenceEusebe = "" Then
                ReferenceEusebe = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If
            If Recherche_Occurences_BONSIRVEN_TRBD = "" Then
                Recherche_Occurences_BONSIRVEN_TRBD = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            End If

            ' Sections appear in a fixed order: Qumran, Josephus, Philo, Apostolic Fathers,
            ' Mishna, Talmud, Justin, Irenaeus, Eusebius, Bonsirven. The extra "  </tr>" before
            ' "</table>" is what the cleanup patterns below anchor on.
            Contenu = Contenu + "<br>" + Recherche_Occurences_QSM + AT_CAB + NT_CAB + ReferenceApotres + Contenu_Forme + ReferenceTBA_ID + ReferenceJustin + ReferenceIrenee + ReferenceEusebe + Recherche_Occurences_BONSIRVEN_TRBD + "  </tr> </table>"

        Else
            ExisteCAB = ""
        End If

        Dim ChaineDeRemplacement As String = ""

        ' Removes empty rows at the end together with that extra "</tr>", trying runs of four,
        ' two, then one. With three trailing empties, the four-row pattern fails and the two-row
        ' one removes the last two plus "</tr>". The single-row pattern then no longer matches,
        ' and the leftover empty row falls to the later replaces.
        ChaineDeRemplacement = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  " + _
        "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  " + _
        "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  " + _
        "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"

        Contenu = Replace(Contenu, ChaineDeRemplacement, "")

        ChaineDeRemplacement = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  " + _
        "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"

        Contenu = Replace(Contenu, ChaineDeRemplacement, "")

        ChaineDeRemplacement = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"

        Contenu = Replace(Contenu, ChaineDeRemplacement, "")

        'AJOUTE AUX TEXTES DE LA PERIODE DU SECOND TEMPLE

        Ajouter_Bibli_Serie("#Corpus de la période du Second Temple")

        ' Ajouter_Bibli_Serie has just been called with the Second Temple corpus label. The text
        ' of file 171 follows the table after a line break.
        Dim Lignes As String = ""
        Dim ContenuDeLaVariable_TS = ""

        EmplacementDuFichier(171, Lignes)
        StreamLecture = New System.IO.StreamReader(Lignes)
        ContenuDeLaVariable_TS = StreamLecture.ReadToEnd()
        StreamLecture.Close()

        Contenu = Contenu + "<br>" + ContenuDeLaVariable_TS

        Dim EnregistrerMot As String = ""

        Try
            EmplacementDuFichier(440, EnregistrerMot)

            ' The section header combines an anchor named "CAB" with an icon from 440 that links
            ' back to "#menu".
            Dim A As String = "<font color = 'black'><a name = 'CAB'><a href = '#menu'><img alt = 'Citations et Allusions Bibliques (CAB)' src='" + EnregistrerMot + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Citations et Allusions Bibliques</font><font face = 'Gentium' size = '3'></b> "

            ' With no entries, the message replaces everything built so far, including the text
            ' from file 171.
            If ExisteCAB = "" Then
                Contenu = "<br>Aucune entrée."
            End If

            Contenu = A + "<br><font face= 'Gentium' size = '3'>" + Contenu + "</b><font color = 'black'>"

            ' Replace removes every occurrence at once, so the first call already drops all empty
            ' placeholder rows still present.
            Contenu = Replace(Contenu, "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Contenu = Replace(Contenu, "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Contenu = Replace(Contenu, "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Contenu = Replace(Contenu, "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Contenu = Replace(Contenu, "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Contenu = Replace(Contenu, "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")

            Dim Css As String = ""
            EmplacementDuFichier(439, Css)

            ' The page is saved together with the stylesheet path from 439.
            EnregistreCeDocument(Contenu, Css)

        Catch ex As Exception
            ' Only failures from resolving the header icon onward land here. They are logged with
            ' message and stack trace and not rethrown.
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_CAB : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub

End Class
