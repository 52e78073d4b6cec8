' Builds a plain-text block of contextual notes for one Bible reference and saves it to a file.
' The reference is read from a tracked file as "book chapter:verse" and parsed from the end, so
' book names may contain spaces. ATouNT2 classifies the book as Old or New Testament, which
' decides which lookup routines run. Each routine fills a ByRef string, and each non-empty result
' is appended to NOTRDA on its own line, some only when the text isn't already there. The
' reference is then written to two other files before the assembled notes are saved;
' Apparat_SBL_Threading scans a line-per-verse file for the matching apparatus entry.
Imports System.IO
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Bible_Parser.fctGestionDesErreurs
Imports Bible_Parser.fctNavigationGenerale
Partial Public Class frmMain
    Inherits Form

    <STAThread>
    Public Sub InformationsContextuelles_New_Threading()
        Dim fichierTempo As String = ""
        EmplacementDuFichier("746", fichierTempo) 'InfosContext
        Dim myInfosContext As StreamReader = New System.IO.StreamReader(fichierTempo)
        Dim InfosContext As String = myInfosContext.ReadToEnd
        myInfosContext.Close()
        Dim fichierEspionne As String = ""
        EmplacementDuFichier("934", fichierEspionne) 'FichierEspionneChap
        ' The text is reversed so the last ":" and the last space can be found with InStr. For
        ' example, "1 Jean 3:16" becomes "61:3 naeJ 1", which yields verse "16", then chapter "3",
        ' and finally the book "1 Jean" with its inner space kept.
        Dim ContextuelPerdu As String = My.Computer.FileSystem.ReadAllText(fichierEspionne)
        ContextuelPerdu = StrReverse(ContextuelPerdu)
        Dim verset As String = ContextuelPerdu
        ' Without a ":" InStr returns 0, and Mid is then given a length of -1, which throws.
        verset = Mid(verset, 1, InStr(verset, ":") - 1)
        ContextuelPerdu = Mid(ContextuelPerdu, InStr(ContextuelPerdu, ":") + 1, ContextuelPerdu.Length)
        verset = StrReverse(verset)
        Dim chapitre As String = Trim(Mid(ContextuelPerdu, 1, InStr(ContextuelPerdu, " ") - 1))
        chapitre = StrReverse(chapitre)
        ContextuelPerdu = Mid(ContextuelPerdu, InStr(ContextuelPerdu, " ") + 1, ContextuelPerdu.Length)
        Dim livre As String = StrReverse(ContextuelPerdu)
        Dim NOTRDA As String = ""
        InStr(InfosContext, "@" & livre & " " & chapitre & ":" & verset & "@")
        Try
            Dim AT2OUNT As String = ""
            ' Preference 20 holding "#ICN#" stops the routine before any lookup runs or any file
            ' is written.
            LectureDesPreferences(20, AT2OUNT)
            If AT2OUNT = "#ICN#" Then Exit Sub
            Dim PresenceAT As Boolean = False
            Dim GetAT_NT As String = ""
            ' ATouNT2 sets GetAT_NT and PresenceAT. When PresenceAT is false, the whole
            ' testament-specific block is skipped and execution continues at the SBL check below.
            ATouNT2(livre, GetAT_NT, PresenceAT)
            If PresenceAT Then
                'Variantes - Conjectures des scribes - hendiadys verbal hébreu
                If GetAT_NT = "AT" Then
                    Dim txt As String = ""
                    Dim nbrvariantes As Integer = 0
                    ' LireTov reports how many variants it found. The count only picks the
                    ' wording: 1 gives "1 variante" and 3 gives "3 variantes", while 0 adds
                    ' nothing.
                    LireTov(livre, chapitre, verset, txt, "", False, nbrvariantes, 0, "")
                    If nbrvariantes = 1 Then NOTRDA = NOTRDA & vbNewLine & "Septante / Texte Massorétique : " & nbrvariantes.ToString & " variante"
                    If nbrvariantes > 1 Then NOTRDA = NOTRDA & vbNewLine & "Septante / Texte Massorétique : " & nbrvariantes.ToString & " variantes"
                    'Tiquné Sopherim
                    Dim txtTiquneSopherim As String = ""
                    TiquneSopherim(livre, chapitre, verset, txtTiquneSopherim)
                    If txtTiquneSopherim <> "" Then NOTRDA = NOTRDA & vbNewLine & txtTiquneSopherim
                    'Tiquné Sopherim Elohyms
                    Dim txtTiquneSopherimElohim As String = ""
                    TiquneSopherimElohim(livre, chapitre, verset, txtTiquneSopherimElohim)
                    If txtTiquneSopherimElohim <> "" Then NOTRDA = NOTRDA & vbNewLine & txtTiquneSopherimElohim
                    'Tiquné Sopherim DiEU-Homme
                    Dim txtTiquneSopherimDH As String = ""
                    TiquneSopherimDH(livre, chapitre, verset, txtTiquneSopherimDH)
                    If txtTiquneSopherimDH <> "" Then NOTRDA = NOTRDA & vbNewLine & txtTiquneSopherimDH
                    'Hendiadys verbal heb.
                    Dim txtHendiadysVerbalHebreu As String = ""
                    HendiadysVerbalHebreu(livre, chapitre, verset, txtHendiadysVerbalHebreu)
                    If txtHendiadysVerbalHebreu <> "" Then NOTRDA = NOTRDA & vbNewLine & txtHendiadysVerbalHebreu
                    'Paronomase Infinitive absolue hébraïque
                    Dim txtParonomaseInfinitive As String = ""
                    ParonomaseInfinitive(livre, chapitre, verset, txtParonomaseInfinitive)
                    If txtParonomaseInfinitive <> "" Then NOTRDA = NOTRDA & vbNewLine & txtParonomaseInfinitive
                    'Apparat DSS
                    Dim VariantesDSS As String = ""
                    Dim posDSS As Integer = 0
                    Variantes_DSS_Threading(livre, chapitre, verset, VariantesDSS, posDSS)
                    If VariantesDSS <> "" Then NOTRDA = NOTRDA & vbNewLine & VariantesDSS
                    'Interligne Micréa + donnée des leçons marginales Qérés 
                    Dim Micrea_Threading As String = ""
                    Dim Marginales_Threading As String = ""
                    ' Marginales_Threading is filled here and then passed into
                    ' Apparat_Mirecurensia_Threading, so this call has to come first.
                    LireBible_BW_Threading("@W_" & livre, chapitre, verset, "BHS", Marginales_Threading, "", False)
                    Apparat_Mirecurensia_Threading(livre, chapitre, verset, Micrea_Threading, Marginales_Threading)
                    ' The InStr test keeps the same text from being appended twice when another
                    ' source already produced it.
                    If Micrea_Threading <> "" And InStr(NOTRDA, Micrea_Threading) = 0 Then NOTRDA = NOTRDA & vbNewLine & Micrea_Threading
                    'Apparat HOTTP
                    Dim Apparat_HOTTP As String = ""
                    Apparat_HOTTP_Threading(livre, chapitre, verset, "", Apparat_HOTTP)
                    If Apparat_HOTTP <> "" And InStr(NOTRDA, Apparat_HOTTP) = 0 Then NOTRDA = NOTRDA & vbNewLine & Apparat_HOTTP
                Else
                    'Règle de Colwell
                    Dim RegleColwell As String = ""
                    ColwellRule(livre, chapitre, verset, RegleColwell)
                    If RegleColwell <> "" Then NOTRDA = NOTRDA & vbNewLine & RegleColwell
                    'Règle de Sharp
                    Dim RegleSharp As String = ""
                    SharpRule(livre, chapitre, verset, RegleSharp)
                    If RegleSharp <> "" Then NOTRDA = NOTRDA & vbNewLine & RegleSharp
                    'Règle de l'infinitif de but
                    Dim rgleInfinitif As String = ""
                    InfinitifArticule(livre, chapitre, verset, rgleInfinitif)
                    If rgleInfinitif <> "" Then NOTRDA = NOTRDA & vbNewLine & rgleInfinitif
                    'Parallèles synoptiques
                    Dim paraSynop As String = ""
                    Dim mysynop As String = ""
                    ' Synoptic parallels apply only to the four Gospels. Any exception from the
                    ' lookup is swallowed so that the remaining notes are still built.
                    If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                        Try
                            Paralleles_Synoptiques(livre, chapitre, verset, paraSynop, mysynop)
                            If InStr(NOTRDA, paraSynop) = 0 And paraSynop <> "" Then NOTRDA = NOTRDA & vbNewLine & paraSynop
                        Catch ex As Exception
                        End Try
                    End If
                    'Synopse Aland Grec - Français
                    Dim Apparat_Aland As String = ""
                    Dim Apparat_SBL As String = ""
                    If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                        Synopse_Aland_FR(livre, chapitre, verset, Apparat_Aland, Apparat_SBL)
                    End If
                End If
                'Variantes notables entre LXX TM et DSS
                Dim VariantesNotables As String = ""
                Dim txt_TM As String = ""
                Dim txt_DSS As String = ""
                ' This runs for both testaments whenever PresenceAT is true, and can contribute up
                ' to three separate lines.
                Conformation_LXXTMDSS(livre, chapitre, verset, VariantesNotables, txt_TM, txt_DSS)
                If VariantesNotables <> "" Then NOTRDA = NOTRDA & vbNewLine & VariantesNotables
                If txt_TM <> "" Then NOTRDA = NOTRDA & vbNewLine & txt_TM
                If txt_DSS <> "" Then NOTRDA = NOTRDA & vbNewLine & txt_DSS
                'Parallèles Hébreux
                Dim Textes_ParalleliblesGenestryk As String = ""
                ' The renamed book is used by every later lookup and is also written into the two
                ' saved reference files.
                If livre = "Esaïe" Then livre = "Isaïe"
                If PresenceAT = False Then Exit Sub
                ParallelesBibliques_Threading_SansHtml(livre, chapitre, verset, Textes_ParalleliblesGenestryk)

                ' A result that is vbNullString also compares equal to "", so both tests reject
                ' the same empty value.
                If Textes_ParalleliblesGenestryk <> vbNullString And Textes_ParalleliblesGenestryk <> "" Then
                    NOTRDA = NOTRDA & vbNewLine & Textes_ParalleliblesGenestryk
                End If

                'Bullinger (FOS)
                Dim FOS_GB As String = ""
                Try
                    Bullinger_FOS(livre, chapitre, verset, FOS_GB)
                    ' InStr returns 1 for an empty FOS_GB when NOTRDA is non-empty, so an empty
                    ' result adds nothing in that case.
                    If InStr(NOTRDA, FOS_GB) = 0 Then
                        ' If NOTRDA already ends in a line break, no second one is added, which
                        ' avoids a blank line.
                        If Strings.Right(NOTRDA, 2) = vbNewLine Then
                            NOTRDA = NOTRDA & FOS_GB
                        Else
                            NOTRDA = NOTRDA & vbNewLine & FOS_GB
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' Dropping one leading line break lets the containment test find the copy appended
                ' above. This second pass therefore adds the parallels only when they are not yet
                ' in NOTRDA.
                If Mid(Textes_ParalleliblesGenestryk, 1, 2) = vbNewLine Then Textes_ParalleliblesGenestryk = Mid(Textes_ParalleliblesGenestryk, 3, Textes_ParalleliblesGenestryk.Length)
                If Textes_ParalleliblesGenestryk <> "" And InStr(NOTRDA, Textes_ParalleliblesGenestryk) = 0 Then
                    Dim nrdaver As String = NOTRDA
                    ' The literal text "False" in NOTRDA is treated as empty, so the parallels
                    ' then become the whole content with no leading line break.
                    If nrdaver = "False" Then nrdaver = ""
                    ' This collapses a line holding a single space between two breaks into one
                    ' break, but only in the copy added here.
                    Textes_ParalleliblesGenestryk = Replace(Textes_ParalleliblesGenestryk, vbNewLine & " " & vbNewLine, vbNewLine)
                    If InStr(nrdaver, Textes_ParalleliblesGenestryk) = 0 Then
                        If nrdaver = "" Then
                            nrdaver = Textes_ParalleliblesGenestryk
                        Else
                            nrdaver = nrdaver & vbNewLine & Textes_ParalleliblesGenestryk
                        End If
                    End If
                    NOTRDA = nrdaver
                End If
            End If
            'SBL - LXX - TM - WHNU
            If GetAT_NT = "NT" Then
                Dim Apparat_SBL As String = ""
                Apparat_SBL_Threading(livre, chapitre, verset, "", Apparat_SBL)
                If Apparat_SBL <> "" Then NOTRDA = NOTRDA & vbNewLine & Apparat_SBL
            End If
            'Exemples illustratifs d’une façon spécifique de parler dans la Bible hébraïque (Fornerod)
            Dim ExpressionsIdio_Fornerod As String = ""
            ' From here on, every lookup runs for any reference that passed the preference check.
            ' The Josephus and Dead Sea Scrolls results get a fixed label, while the other sources
            ' are appended exactly as returned.
            ExpressionsIdiomatiques_Hebreu(livre, chapitre, verset, ExpressionsIdio_Fornerod)
            If ExpressionsIdio_Fornerod <> "" Then NOTRDA = NOTRDA & vbNewLine & ExpressionsIdio_Fornerod
            'ERef Anciens & Modernes (Bonsirven et rabbins)
            Dim ERefRabbiniques As String = ""
            Bonsirven_TextesRabbiniques(livre, chapitre, verset, ERefRabbiniques)
            If ERefRabbiniques <> "" Then NOTRDA = NOTRDA & vbNewLine & ERefRabbiniques
            'Daniel ROPS "La vie quotidienne, index des sujets
            Dim ERDRops As String = ""
            DanielRops_VieQuotidienne(livre, chapitre, verset, ERDRops)
            If ERDRops <> "" Then NOTRDA = NOTRDA & vbNewLine & ERDRops
            'Recherche d'index juifs antiques
            Dim FichierPhilon As String = ""
            Dim ListeEsoteric As String = ""
            IndexBiblique_Philon_New(livre, chapitre, verset, FichierPhilon, ListeEsoteric)
            If FichierPhilon <> "" Then NOTRDA = NOTRDA & vbNewLine & FichierPhilon
            Dim FObjiJosephe_New As String = ""
            Dim ListAntiJosephe As String = ""
            IndexBiblique_JOSEPHE_New2(livre, chapitre, verset, FObjiJosephe_New, ListAntiJosephe)
            If FObjiJosephe_New <> "" Then NOTRDA = NOTRDA & vbNewLine & "Flavius Josèphe (37 - 100 AD) : " & FObjiJosephe_New
            Dim FichierDSS As String = ""
            Dim ListeDSS As String = ""
            IndexBiblique_DSS_Refs(livre, chapitre, verset, FichierDSS, ListeDSS)
            If FichierDSS <> "" Then NOTRDA = NOTRDA & vbNewLine & "Manuscrits de la mer Morte (-200-66 AD) : " & FichierDSS
            Dim myFichierJustin As String = ""
            Dim myListeJustinString As String = ""
            IndexBiblique_Justin(livre, chapitre, verset, myFichierJustin, myListeJustinString)
            If myFichierJustin <> "" Then NOTRDA = NOTRDA & vbNewLine & myFichierJustin

            Dim myFichierIrenee As String = ""
            Dim myListeIreneeString As String = ""
            IndexBiblique_Irenee(livre, chapitre, verset, myFichierIrenee, myListeIreneeString)
            If myFichierIrenee <> "" Then NOTRDA = NOTRDA & vbNewLine & myFichierIrenee

            Dim myFichierEusebe As String = ""
            Dim myListEusebeString As String = ""
            IndexBiblique_Eusebe(livre, chapitre, verset, myFichierEusebe, myListEusebeString)
            If myFichierEusebe <> "" Then NOTRDA = NOTRDA & vbNewLine & myFichierEusebe

            'Concordance textes bibliques hébreux TBA
            Dim ConcordanceTBA As String = ""
            Dim ConcordanceTBASTR As String = ""
            ' The TBA concordance is queried only for books classified "AT".
            If GetAT_NT = "AT" Then
                IndexBiblique_TBA(livre, chapitre, verset, ConcordanceTBA, ConcordanceTBASTR)
                If ConcordanceTBA <> "" Then NOTRDA = NOTRDA & vbNewLine & ConcordanceTBA
            End If

            'Informations Contextuelles génériques
            Dim InfosGen As String = ""
            Dim EspionneGen As String = ""
            EmplacementDuFichier("746", EspionneGen) 'InfosContext
            ' InfosGen is still empty at this point, so the file for key "746" receives only the
            ' "@book chapter:verse@" header and a line break. This is the same bracketed form that
            ' was searched for in its earlier content.
            EnregistreCeDocument("@" & livre & " " & chapitre & ":" & verset & "@" & vbNewLine & InfosGen, EspionneGen)
            'Enregistrement du livre, chap, ver pour annotation addenda
            Dim fichiersurligneAnnotA As String = ""
            EmplacementDuFichier("599", fichiersurligneAnnotA)
            ' The reference is saved again, wrapped in semicolons, to the file for key "599".
            EnregistreCeDocument(";" & livre & " " & chapitre & ":" & verset & ";", fichiersurligneAnnotA)

            'Enregistrement du nouveau contenu Infos_Contextuelles
            EmplacementDuFichier("935", fichierEspionne)
            ' Every append prefixes vbNewLine, so leading line breaks are removed before saving.
            If Mid(NOTRDA, 1, 2) = vbNewLine Then NOTRDA = Mid(NOTRDA, 3)
            ' The strip is repeated to remove a second leading pair. For example, "\r\n\r\nText"
            ' becomes "Text", because an empty source can leave an extra break in front.
            If Mid(NOTRDA, 1, 2) = vbNewLine Then NOTRDA = Mid(NOTRDA, 3)
            EnregistreCeDocument(NOTRDA, fichierEspionne)
        Catch ex As Exception
            ' Anything thrown after the preference check ends here. Files already written by the
            ' earlier save steps stay as they are.
            BP_Log("InformationsContextuelles : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub


#Region "Informations Contextuelles"
    ''' <summary>
    ''' Only sbl reaches the caller. sblhtml is passed by value, so the annotated HTML built below
    ''' stays local to this method. If no line matches, sbl keeps whatever value the caller passed
    ''' in.
    ''' </summary>
    Private Sub Apparat_SBL_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal sblhtml As String, ByRef sbl As String)
        Dim FichierContenu As String = ""
        EmplacementDuFichier("620", FichierContenu) 'fichierContenu SBL - LXX - TM - NT
        Dim MySBL As StreamReader = New StreamReader(FichierContenu)
        Dim Contenu As String = ""
        livre = Trim(livre)
        chapitre = Trim(chapitre)
        verset = Trim(verset)
        ' The trailing space stops a prefix match on a longer verse number. For example, "Jean 3:1
        ' " does not match a line starting "Jean 3:16 ".
        Dim Verss As String = livre & " " & chapitre & ":" & verset & " "
        Try
            Do While MySBL.Peek <> -1
                Contenu = MySBL.ReadLine
                Contenu = Trim(Contenu)
                ' A line matches if it starts with the reference, or contains the reference
                ' followed by a second space anywhere. The first matching line wins and the scan
                ' stops there.
                If Strings.Left(Contenu, Verss.Length) = Verss Or Contenu.Contains(Verss & " ") = True Then
                    sbl = Contenu
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log("frmReferences.Apparat_SBL : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        ' The reader is closed after the Try, so it is released even when a read fails. A missing
        ' file, however, throws from the constructor above, and that error reaches the caller's
        ' handler instead.
        MySBL.Close()
        'Préparation des expressions, mot à mot, en html face gentium, pour le traducteur
        If sbl <> "" Then
            sblhtml = Trim(sbl)
            ' Starting at position Verss.Length lands on the reference's trailing space. For "Jean
            ' 3:16 " (10 characters), the text from character 10 begins with that space, so the
            ' reference itself is dropped.
            sblhtml = Mid(sbl, Verss.Length, sbl.Length)
            Dim Title As String = "Brooke Foss Westcott and Fenton John Anthony Hort, The New Testament in the Original Greek, vol. 1: Text; vol. 2: Introduction [and] Appendix (Cambridge: Macmillan, 1881). This justly famous and widely influential nineteenth-century edition of the Greek New Testament was one of the key texts used in the creation of the original Nestle text and was used as the initial basis of comparison in the creation of the United Bible Societies' Greek New Testament."
            ' Each Replace scans the whole current string, including tooltip text inserted by
            ' earlier replacements, so the order of these replacements affects the result.
            sblhtml = Replace(sblhtml, "WH", "<a title = '" & Title & "'>WH</a>")

            Dim TitreTre As String = "Samuel Prideaux Tregelles, The Greek New Testament, Edited from Ancient Authorities, with their Various Readings in Full, and the Latin Version of Jerome (London: Bagster; Stewart, 1857–1879). Although the fine edition of Tregelles has been overshadowed by that of his close contemporaries Westcott and Hort, his textual judgments reveal a (consistency of view and breadth of appreciation' of all the available textual evidence not always as evident in the work of his major nineteenth-century colleagues, who display (to varying degrees) a tendency toward a preoccupation with the latest 'big discovery' (Ephraemi Rescriptus/04 in the case of Lachmann, Sinaiticus/01 in the case of Tischendorf, and Vaticanus/03 in the case of Westcott and Hort).Tregelles offers a discerning alternative perspective alongside Westcott and Hort."
            sblhtml = Replace(sblhtml, "Treg", "<a title = '" & TitreTre & "'>Treg</a>")

            Dim TitreNIV As String = "Richard J. Goodrich and Albert L. Lukaszewski, A Reader’s Greek New Testament (Grand Rapids: Zondervan, 2003). This edition presents the Greek text behind the New International Version as reconstructed by Edward Goodrick and John Kohlenberger III. It thus represents the textual choices made by the Committee on Bible Translation, the international group of scholars responsible for the NIV translation. According to its editors, this edition differs from the United Bible Societies/Nestle-Aland editions of the Greek New Testament at 231 places."
            sblhtml = Replace(sblhtml, "NIV", "<a title = '" & TitreNIV & "'>NIV</a>")

            Dim TitreRP As String = "The New Testament in the Original Greek: Byzantine Textform 2005, compiled and arranged by Maurice A. Robinson and William G. Pierpont (Southborough, Mass.: Chilton, 2005). This edition offers a text that is a reliable representative of the Byzantine textual tradition."
            sblhtml = Replace(sblhtml, "RP", "<a title = '" & TitreRP & "'>RP</a>")

            Dim TitrePuce As String = "Sépare plusieurs variantes dans un verset."
            sblhtml = Replace(sblhtml, " • ", "<a title = '" & TitrePuce & "'> • </a>")

            Dim TitreCroche As String = "Sépare la leçon du texte (et son support) des variantes."
            sblhtml = Replace(sblhtml, " ] ", "<a title = '" & TitreCroche & "'> ] </a>")

            Dim TitreVirgule As String = "Sépare plusieurs variantes au sein d'une seule unité de variation."
            sblhtml = Replace(sblhtml, " ; ", "<a title = '" & TitreVirgule & "'> ; </a>")

            Dim TitrePlus As String = "Le texte qui suit a été ajouté par le(s) témoin(s) cité(s)."
            sblhtml = Replace(sblhtml, " + ", "<a title = '" & TitrePlus & "'> + </a>")

            Dim TitreMoins As String = "Le texte qui suit a été retranché par le(s) témoin(s) cité(s)."
            sblhtml = Replace(sblhtml, " - ", "<a title = '" & TitreMoins & "'> - </a>")

            Dim TitreCrochets1 As String = "Utilisé par Westcott et Hort pour indiqué un texte qu'ils ne pensaient pas authentiques, mais qu'ils n'estimaient pas devoir supprimer du texte imprimé en raison de son antiquité ou de son intérêt intrinsèque."
            ' The opening and closing double brackets get the same tooltip text, each wrapped in
            ' its own anchor.
            sblhtml = Replace(sblhtml, " [[", "<a title = '" & TitreCrochets1 & "'> [[</a>")
            Dim TitreCrochets2 As String = "Utilisé par Westcott et Hort pour indiqué un texte qu'ils ne pensaient pas authentiques, mais qu'ils n'estimaient pas devoir supprimer du texte imprimé en raison de son antiquité ou de son intérêt intrinsèque."
            sblhtml = Replace(sblhtml, " ]]", "<a title = '" & TitreCrochets2 & "'> ]]</a>")
            ' This cuts sbl to start at the space after the reference, using the same arithmetic
            ' as above. For "Jean 3:16 text" the match is at 1, and 1 + 10 - 1 = 10 gives " text".
            sbl = Mid(sbl, InStr(sbl, Verss) + Verss.Length - 1, sbl.Length)
            sblhtml = Trim(sblhtml)
            ' The markup wraps the entry in a Gentium font after a line break and then switches
            ' the colour back to black for whatever text follows.
            sblhtml = "<br><font face = 'Gentium'>" & sblhtml & "<font color ='black'>"
            ' The returned value is the plain apparatus text after the reference, with a label in
            ' front. This is the string the main routine appends.
            sbl = "Apparat SBL/GNT : " & sbl.ToString
        End If
    End Sub

#End Region

End Class
