' Looks up a Strong number in six corpus index files and turns each matching entry into HTML
' concordance text, returned through ByRef arguments. It also writes per-corpus counts and New
' Testament reference lists to files and hands them to the statistics code. Each index entry
' starts with "@" and the number on its own line, then a count line, then comma-separated
' references up to the next "@". The NT index is searched first because only its entry resets
' txt_concordance and sets nbre_occ and concnt, while later corpora append.
' Ajouter_MotsHebreuxGrecs separately scans a Strong definition list for a word and saves an HTML
' list of the matching Hebrew and Greek entries.
Imports System.IO
Imports System.Drawing.Printing

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    'Fonction de recherche dans les index et affichage des références
    Public Sub Afficher_Concordance_CorpusGrecs(ByRef strong As String, ByRef txt_concordance As String, ByRef nbre_occ As String, ByRef concnt As String)
        Dim strTexte_NT As String = "" 'Index NT Strong
        Dim strTexte_LXX As String = "" 'Index LXX Strong
        Dim strTexte_PAP As String = "" 'Index PAP Strong
        Dim strTexte_JOS As String = "" 'Index JOS Strong
        Dim strTexte_PHIL As String = "" 'Index PHIL Strong
        Dim strTexte_ANTHO As String = "" 'Index ANTHO Strong
        Dim MaConcordance As String = ""
        Dim MaConcordance_LXX As String = ""
        Dim MaConcordance_PAP As String = ""
        Dim MaConcordance_JOS As String = ""
        Dim MaConcordance_PHIL As String = ""
        Dim MaConcordance_ANTHO As String = ""
        Dim affich_concordance As String = "" 'Sortie concordance
        Dim concordance_NT_res As String = "" 'Sortie concordance
        Dim concordance_LXX_res As String = "" 'Sortie concordance
        Dim concordance_PAP_res As String = "" 'Sortie concordance
        Dim concordance_JOS_res As String = ""
        Dim concordance_PHIL_res As String = ""
        Dim concordance_ANTHO_res As String = ""
        Dim buf_strong As String = "" 'Buffer Strong
        Dim buf_expression_analysee As String = "" '>analyse_Expression
        Dim buf_temp As String = ""

        Dim Emplacement_Fichier As String = ""
        Dim k As Integer = 0
        Dim j As Integer = 0
        Dim isStrong As Boolean = False
        Dim nbre_de_mots As Integer = 0
        Dim stocke_mot As String = ""
        Dim lecture_mot As String = ""
        Dim mot_a_tester As String = ""
        'RECHERCHE STRONG
        'Test sur la présence d'un strong
        If strong <> "" Then
            ' Everything below runs only for a non-empty strong; with an empty one no file is read
            ' or written and the four ByRef arguments come back exactly as passed in.
            Dim Stats_Term As String = ""
            Dim texte_mot_en_cours As String = ""
            'Recherche NT et LXX
            'Chargement de la liste Grecque
            fctNavigationGenerale.EmplacementDuFichier(270, Emplacement_Fichier)
            ' The whole index is read into memory and searched as one string; the key "@" & strong
            ' & vbCrLf requires the number to end its line, so a search for "G12" does not stop on
            ' "@G123".
            Dim reader As StreamReader = New StreamReader(Emplacement_Fichier)
            strTexte_NT = reader.ReadToEnd
            reader.Close()
            'Test sur la présence de la strong dans la liste
            If InStr(strTexte_NT, "@" & strong & vbCrLf, CompareMethod.Binary) <> 0 Or strTexte_NT.Contains("@" & strong & vbCrLf) Then
                ' Starts the text just after the "@", at the Strong number itself.
                strTexte_NT = Mid(strTexte_NT, InStr(strTexte_NT, "@" & strong & vbCrLf, CompareMethod.Binary) + 1, strTexte_NT.Length)
                ' InStr gives the position of the vbCr, so +1 leaves the text starting on the vbLf
                ' that ends the marker line; the steps below strip that leading vbLf.
                strTexte_NT = Mid(strTexte_NT, InStr(strTexte_NT, vbCrLf, CompareMethod.Binary) + 1, strTexte_NT.Length)
                ' The count line, e.g. vbLf & "42 ...", still carries the leading vbLf; it is
                ' removed next, then everything from the first space is cut, so nbre_occ becomes
                ' "42". Without a space the whole line is kept.
                nbre_occ = Mid(strTexte_NT, 1, InStr(strTexte_NT, vbCrLf, CompareMethod.Binary) - 1)
                nbre_occ = Replace(nbre_occ, vbLf, "", , , CompareMethod.Binary)
                If InStr(nbre_occ, " ", CompareMethod.Binary) <> 0 Then
                    nbre_occ = Mid(nbre_occ, 1, InStr(nbre_occ, " ", CompareMethod.Binary) - 1)
                End If
                ' Keeps only this entry by cutting before the next "@"; the code expects a later
                ' entry to follow, since with no further "@" Mid receives a length of -1 and
                ' raises an exception.
                strTexte_NT = Mid(strTexte_NT, 1, InStr(strTexte_NT, "@", CompareMethod.Binary) - 1)
                ' Mid(...,2) skips the leading vbLf and the cut at the first space keeps the count
                ' token, so Stats_Term gets a line such as "Nouveau Testament,42"; the same token
                ' also feeds nbre_occ above.
                texte_mot_en_cours = Mid(strTexte_NT, 2)
                texte_mot_en_cours = Mid(texte_mot_en_cours, 1, InStr(texte_mot_en_cours, " ", CompareMethod.Binary) - 1)
                Stats_Term = "Nouveau Testament," & Trim(texte_mot_en_cours)
                texte_mot_en_cours = ""
                ' MaConcordance starts empty and is filled by MiseEnForme_CG from the entry's
                ' reference text; the third argument is a code that differs for each corpus.
                Call MiseEnForme_CG(MaConcordance, strTexte_NT, "NA27")
                ' Assigning rather than appending discards whatever txt_concordance held on entry;
                ' later corpora only append, so if the NT entry is missing their text is added to
                ' the caller's original value. Each label leaves a <b> open that the Replace calls
                ' after the last corpus close.
                txt_concordance = "<b><font color = 'red'>NT<font color = 'black'></b> : <b>" & MaConcordance
                concordance_NT_res = MaConcordance
                ' concnt and nbre_occ are set only here, so they keep their incoming values when
                ' the strong is absent from the NT index; concnt also gets a link to the #ECG
                ' anchor.
                concnt = "<b><font color = 'red'>Nouveau Testament<font color = 'black'></b> : <b>" & concordance_NT_res
                concnt = concnt & " <a href = '#ECG' title = 'Voir les résultats pour tous les corpus'> ++</a>"
            Else
                ' Emptied so the statistics section below works on an empty list rather than on
                ' the whole NT index when the number is not found.
                strTexte_NT = ""
            End If
            'Recherche LXX
            MaConcordance = ""
            'Chargement de la liste LXX
            fctNavigationGenerale.EmplacementDuFichier(271, Emplacement_Fichier)
            Dim reader4 As StreamReader = New StreamReader(Emplacement_Fichier)
            strTexte_LXX = reader4.ReadToEnd
            reader4.Close()
            ' Same parsing as the NT block but without nbre_occ; each corpus found appends one
            ' "Name,count" line to Stats_Term, and a corpus not found adds neither a line nor
            ' text. When the NT entry was absent, Stats_Term therefore begins with an empty line.
            If InStr(strTexte_LXX, "@" & strong & vbCrLf, CompareMethod.Binary) <> 0 Then
                strTexte_LXX = Mid(strTexte_LXX, InStr(strTexte_LXX, "@" & strong & vbCrLf, CompareMethod.Binary) + 1, strTexte_LXX.Length)
                strTexte_LXX = Mid(strTexte_LXX, InStr(strTexte_LXX, vbCrLf, CompareMethod.Binary) + 1, strTexte_LXX.Length)
                strTexte_LXX = Mid(strTexte_LXX, 1, InStr(strTexte_LXX, "@", CompareMethod.Binary) - 1)
                texte_mot_en_cours = Mid(strTexte_LXX, 2)
                texte_mot_en_cours = Mid(texte_mot_en_cours, 1, InStr(texte_mot_en_cours, " ", CompareMethod.Binary) - 1)
                Stats_Term = Stats_Term & vbCrLf & "Septante," & Trim(texte_mot_en_cours)
                texte_mot_en_cours = ""
                Call MiseEnForme_CG(MaConcordance, strTexte_LXX, "LXX")
                txt_concordance = txt_concordance & " <b><font color = 'red'>Septante<font color = 'black'></b> : <b> " & MaConcordance
                concordance_LXX_res = MaConcordance
            End If

            'Recherche PAP
            MaConcordance = ""
            'Chargement de la liste PAP
            fctNavigationGenerale.EmplacementDuFichier(273, Emplacement_Fichier)
            Dim reader6 As StreamReader = New StreamReader(Emplacement_Fichier)
            strTexte_PAP = reader6.ReadToEnd
            reader6.Close()
            If InStr(strTexte_PAP, "@" & strong & vbCrLf, CompareMethod.Binary) <> 0 Then
                strTexte_PAP = Mid(strTexte_PAP, InStr(strTexte_PAP, "@" & strong & vbCrLf, CompareMethod.Binary) + 1, strTexte_PAP.Length)
                strTexte_PAP = Mid(strTexte_PAP, InStr(strTexte_PAP, vbCrLf, CompareMethod.Binary) + 1, strTexte_PAP.Length)
                strTexte_PAP = Mid(strTexte_PAP, 1, InStr(strTexte_PAP, "@", CompareMethod.Binary) - 1)
                texte_mot_en_cours = Mid(strTexte_PAP, 2)
                texte_mot_en_cours = Mid(texte_mot_en_cours, 1, InStr(texte_mot_en_cours, " ", CompareMethod.Binary) - 1)
                Stats_Term = Stats_Term & vbCrLf & "Pères apostoliques," & Trim(texte_mot_en_cours)
                texte_mot_en_cours = ""
                Call MiseEnForme_CG(MaConcordance, strTexte_PAP, "APF")
                txt_concordance = txt_concordance & " <b><font color = 'red'>Pères apostoliques<font color = 'black'></b> : <b> " & MaConcordance
                concordance_PAP_res = MaConcordance
            End If
            'Recherche dans Josèphe
            MaConcordance = ""
            'Chargement de la liste JOS
            fctNavigationGenerale.EmplacementDuFichier(272, Emplacement_Fichier)
            Dim reader5 As StreamReader = New StreamReader(Emplacement_Fichier)
            strTexte_JOS = reader5.ReadToEnd
            reader5.Close()
            If InStr(strTexte_JOS, "@" & strong & vbCrLf, CompareMethod.Binary) <> 0 Then
                strTexte_JOS = Mid(strTexte_JOS, InStr(strTexte_JOS, "@" & strong & vbCrLf, CompareMethod.Binary) + 1, strTexte_JOS.Length)
                strTexte_JOS = Mid(strTexte_JOS, InStr(strTexte_JOS, vbCrLf, CompareMethod.Binary) + 1, strTexte_JOS.Length)
                strTexte_JOS = Mid(strTexte_JOS, 1, InStr(strTexte_JOS, "@", CompareMethod.Binary) - 1)
                texte_mot_en_cours = Mid(strTexte_JOS, 2)
                texte_mot_en_cours = Mid(texte_mot_en_cours, 1, InStr(texte_mot_en_cours, " ", CompareMethod.Binary) - 1)
                Stats_Term = Stats_Term & vbCrLf & "Flavius Josèphe," & Trim(texte_mot_en_cours)
                texte_mot_en_cours = ""
                Call MiseEnForme_CG(MaConcordance, strTexte_JOS, "JOS")
                txt_concordance = txt_concordance & " <b><font color = 'red'>Flavius Josèphe<font color = 'black'></b> : <b> " & MaConcordance
                concordance_JOS_res = MaConcordance
            End If
            ' Reset so each corpus starts MiseEnForme_CG from an empty buffer, as the NT block
            ' did.
            MaConcordance = ""
            'Chargement de la liste PHIL
            fctNavigationGenerale.EmplacementDuFichier(274, Emplacement_Fichier)
            Dim reader7 As StreamReader = New StreamReader(Emplacement_Fichier)
            strTexte_PHIL = reader7.ReadToEnd
            reader7.Close()
            If InStr(strTexte_PHIL, "@" & strong & vbCrLf, CompareMethod.Binary) <> 0 Then
                strTexte_PHIL = Mid(strTexte_PHIL, InStr(strTexte_PHIL, "@" & strong & vbCrLf, CompareMethod.Binary) + 1, strTexte_PHIL.Length)
                strTexte_PHIL = Mid(strTexte_PHIL, InStr(strTexte_PHIL, vbCrLf, CompareMethod.Binary) + 1, strTexte_PHIL.Length)
                strTexte_PHIL = Mid(strTexte_PHIL, 1, InStr(strTexte_PHIL, "@", CompareMethod.Binary) - 1)
                texte_mot_en_cours = Mid(strTexte_PHIL, 2)
                texte_mot_en_cours = Mid(texte_mot_en_cours, 1, InStr(texte_mot_en_cours, " ", CompareMethod.Binary) - 1)
                Stats_Term = Stats_Term & vbCrLf & "Philon," & Trim(texte_mot_en_cours)
                texte_mot_en_cours = ""
                Call MiseEnForme_CG(MaConcordance, strTexte_PHIL, "PHIL")
                txt_concordance = txt_concordance & " <b><font color = 'red'>Philon d'Alexandrie<font color = 'black'></b> : <b> " & MaConcordance
                concordance_PHIL_res = MaConcordance
            End If

            MaConcordance = ""
            'Chargement de la liste ANTHO
            fctNavigationGenerale.EmplacementDuFichier(275, Emplacement_Fichier)
            Dim reader8 As StreamReader = New StreamReader(Emplacement_Fichier)
            strTexte_ANTHO = reader8.ReadToEnd
            reader8.Close()
            If InStr(strTexte_ANTHO, "@" & strong & vbCrLf, CompareMethod.Binary) <> 0 Then
                strTexte_ANTHO = Mid(strTexte_ANTHO, InStr(strTexte_ANTHO, "@" & strong & vbCrLf, CompareMethod.Binary) + 1, strTexte_ANTHO.Length)
                strTexte_ANTHO = Mid(strTexte_ANTHO, InStr(strTexte_ANTHO, vbCrLf, CompareMethod.Binary) + 1, strTexte_ANTHO.Length)
                strTexte_ANTHO = Mid(strTexte_ANTHO, 1, InStr(strTexte_ANTHO, "@", CompareMethod.Binary) - 1)
                texte_mot_en_cours = Mid(strTexte_ANTHO, 2)
                texte_mot_en_cours = Mid(texte_mot_en_cours, 1, InStr(texte_mot_en_cours, " ", CompareMethod.Binary) - 1)
                Stats_Term = Stats_Term & vbCrLf & "Pseudépigraphes AT," & Trim(texte_mot_en_cours)
                texte_mot_en_cours = ""
                Call MiseEnForme_CG(MaConcordance, strTexte_ANTHO, "OTP")
                txt_concordance = txt_concordance & " <b><font color = 'red'>Pseudépigraphe grecs de l'Ancien Testament<font color = 'black'></b> : <b> " & MaConcordance
                concordance_ANTHO_res = MaConcordance
            End If
            ' Closes the bold opened after each " : <b>" label by appending "</b> " to "1 verset"
            ' following a line break and to every "versets". The vbCr variant only matches a bare
            ' vbCr, since vbCrLf cases were already handled, and turns it into vbCrLf.
            txt_concordance = Replace(txt_concordance, vbLf & "1 verset", vbLf & "1 verset</b> ")
            txt_concordance = Replace(txt_concordance, vbCr & "1 verset", vbCrLf & "1 verset</b> ")

            txt_concordance = Replace(txt_concordance, "versets", "versets</b> ")
            'Statistiques
            Dim Ldocument As String = ""
            Dim Ldocument_ref As String = ""
            Dim buf_cpt As Integer = 0
            Dim res_stats As String = ""
            Dim ref_stats As String = ""
            Dim ref_stats_ls As String = ""
            Dim res_stats_new As String = ""
            Dim ref_stats_new As String = ""
            Dim ref_stats_ls_new As String = ""
            Dim buf_cpt_tot As Integer = 0
            Dim bookname As String = ""
            Dim chapter As String = ""
            Dim verse As String = ""
            Dim vers As String = ""
            Dim ch As String = ""
            Dim v As String = ""
            Dim ref As String = ""
            Dim i As Integer = 0

            Dim StatsTxt As String = ""

            ' Statistics use only the NT entry: with vbLf removed, everything up to the first vbCr
            ' is the count line and is dropped, leaving the comma-separated references.
            strTexte_NT = Replace(strTexte_NT, vbLf, "", , , CompareMethod.Binary)
            If InStr(strTexte_NT, vbCr, CompareMethod.Binary) <> 0 Then
                strTexte_NT = Mid(strTexte_NT, InStr(strTexte_NT, vbCr, CompareMethod.Binary) + 1, strTexte_NT.Length)
            End If
            strTexte_NT = Trim(strTexte_NT)
            Dim refs() As String
            ' When the NT entry was not found the text is empty and Split returns a single empty
            ' element, so the loop still runs once.
            refs = strTexte_NT.Split(",")
            ' Any exception ends the loop but keeps the lists gathered so far; the files below are
            ' written either way.
            Try
                For i = LBound(refs) To UBound(refs)
                    ' Appending " XXXX" guarantees a second space so the chapter cut below finds
                    ' an end: "Jn 3" becomes "Jn 3 XXXX", then "3 XXXX", then "3". A reference
                    ' with a single space would otherwise give Mid a length of -1.
                    ref = refs(i) & " XXXX"
                    ref = Trim(ref)
                    ' chapter, vers, buf_cpt_tot and Ldocument_ref are passed for
                    ' IncrementationStats to fill; no other line here gives vers or Ldocument_ref
                    ' a new value, and chapter is recomputed right after.
                    frmRTF.IncrementationStats(ref, chapter, vers, buf_cpt_tot, Ldocument_ref)
                    chapter = Mid(ref, InStr(ref, " ", CompareMethod.Binary) + 1)
                    chapter = Mid(chapter, 1, InStr(chapter, " ", CompareMethod.Binary) - 1)
                    ' Appends ", vers chapter" the first time a vers value appears in the list and
                    ' ", chapter" after that, so vers V with chapters 3 then 4 yields ", V 3, 4".
                    ' This is a substring test, and InStr with an empty vers returns 1, so an
                    ' empty value always counts as present.
                    If InStr(ref_stats_ls, vers, CompareMethod.Binary) = 0 Then
                        ref_stats_ls = ref_stats_ls & ", " & vers & " " & chapter
                    Else
                        ref_stats_ls = ref_stats_ls & ", " & chapter
                    End If
                    buf_cpt += 1
                Next
            Catch ex As Exception

            End Try

            Ldocument_ref = Ldocument_ref
            Dim Fichier_Strong As String = ""
            ' The same Ldocument_ref is saved under two file ids; the copy for id 221 gets an
            ' extra final line "Toto,0", and that path is what TraitementStats receives.
            fctNavigationGenerale.EmplacementDuFichier("58", Fichier_Strong)
            fctNavigationGenerale.EnregistreCeDocument(Ldocument_ref, Fichier_Strong)
            fctNavigationGenerale.EmplacementDuFichier("221", Fichier_Strong)
            fctNavigationGenerale.EnregistreCeDocument(Ldocument_ref & vbCrLf & "Toto,0", Fichier_Strong)

            ' Must run before Fichier_Strong is reassigned on the next line, since it is given the
            ' path of the file just written.
            frmRTF.TraitementStats(Fichier_Strong)
            fctNavigationGenerale.EmplacementDuFichier("71", Fichier_Strong)
            ' Drops the leading ", " left by the first append, e.g. ", V 3, 4" becomes "V 3, 4";
            ' an empty list stays empty because InStr returns 0 and Mid then starts at 1.
            ref_stats_ls = Mid(ref_stats_ls, InStr(ref_stats_ls, " ", CompareMethod.Binary) + 1, ref_stats_ls.Length)
            fctNavigationGenerale.EnregistreCeDocument(ref_stats_ls, Fichier_Strong)
            fctNavigationGenerale.EmplacementDuFichier(222, Fichier_Strong)
            fctNavigationGenerale.EnregistreCeDocument(ref_stats_ls, Fichier_Strong)

            ' Per-corpus counts go to a fixed file under the application directory, one
            ' "Name,count" line per corpus found, replacing any earlier content.
            Dim writer As StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & "/tools\lst\stats_corpus.bpf")
            ' Spaces become underscores, e.g. "Flavius Josèphe,12" is written as
            ' "Flavius_Josèphe,12", both in the file and in the lines handed to frmStats.
            Stats_Term = Replace(Stats_Term, " ", "_")
            writer.Write(Stats_Term)
            writer.Close()
            Dim StatsRef() As String
            ' Splitting on the full vbCrLf string gives one element per corpus line; an absent NT
            ' entry leaves an empty first element.
            StatsRef = Stats_Term.Split(New String() {vbCrLf}, StringSplitOptions.None)
            frmStats.AfficherStats_Personnalise(StatsRef, "corpus", "", False)
        End If
    End Sub

    ''' <summary>
    ''' Lower-casing both mot and each line makes the match case-insensitive, and only the text
    ''' after the second "|" is searched; an empty mot matches every line. Results are saved to a
    ''' file rather than returned.
    ''' </summary>
    Private Sub Ajouter_MotsHebreuxGrecs(ByVal mot As String)
        'Cette procédure recherche les mots grecs et hébreux dans la définition de strong (qui est dans un tableau)
        'NON OPTIMISÉ... Cherche tous les mots, avec les grecs dupliqués
        Dim emplacement_fichier As String = ""
        Dim lettre_grecq As String = ""
        ' Each line is expected as "letter+number|...|text", e.g. "G3056|x|word" gives the letter
        ' G, the number "3056" and the searched text "word".
        fctNavigationGenerale.EmplacementDuFichier(135, emplacement_fichier)
        Dim reader As StreamReader = New StreamReader(emplacement_fichier)
        Dim buf_ligne As String = ""
        Dim mybuf As String = mot
        mybuf = mybuf.ToLower
        Dim buf_cnt As String = ""
        Dim buf_definition As String = ""
        Dim buf_str As String = ""
        Dim buf_lettre As String = ""
        Dim buf_linkedword As String = ""
        Dim retourstr As String = ""
        Dim ln As String = ""
        Dim cln As String = ""
        Dim nogrk As String = ""
        Dim tdef As String = ""
        Dim police As String = "Gentium"
        Dim policenombre As String = "3"
        Dim BufferADJMEN As String
        Dim s1 As String = ""
        Dim name_fichier As String = ""
        Try
            Do While reader.Peek <> -1
                buf_ligne = reader.ReadLine
                buf_str = buf_ligne.ToLower
                ' Each Mid skips past one "|"; a line with fewer separators keeps the rest
                ' unchanged, since InStr returns 0 and Mid then starts at 1.
                buf_str = Mid(buf_str, InStr(buf_str, "|") + 1, buf_str.Length)
                buf_str = Mid(buf_str, InStr(buf_str, "|") + 1, buf_str.Length)
                If buf_str.Contains(mybuf) Then
                    ' s1 only records that something matched; it decides the "Aucune entrée."
                    ' fallback below.
                    s1 = s1 & "|" & Trim(buf_ligne)
                    nogrk = Mid(buf_ligne, 1, InStr(buf_ligne, "|") - 1)
                    ' The first character selects language and font: "G" gives Greek in Gentium
                    ' size 3, any other letter Hebrew in SBL Hebrew size 4; the rest of the first
                    ' field is the number.
                    buf_ligne = Mid(nogrk, 1, 1)
                    nogrk = Mid(nogrk, 2, nogrk.Length)
                    If buf_ligne = "G" Then
                        buf_ligne = "grec"
                        police = "Gentium"
                        policenombre = "3"
                    Else
                        buf_ligne = "hébreu"
                        police = "SBL Hebrew"
                        policenombre = "4"
                    End If
                    ' Called with the language word and number; lettre_grecq and tdef are passed
                    ' for it to fill with the word form and short definition shown in the link.
                    Call fctAnalyseMorphologique.Definition_Strong_Simplifiee(buf_ligne, nogrk, lettre_grecq, tdef, True)
                    ' Single quotes in the definition become backquotes, keeping them out of the
                    ' single-quoted markup built next.
                    tdef = Replace(tdef, "'", "`")
                    ' The anchor target is "#*STR_" plus the uppercased first letter of "grec" or
                    ' "hébreu" and the number, so G3056 links to "#*STR_G3056" and Hebrew entry 1
                    ' to "#*STR_H1"; the trailing font tag restores Gentium size 3.
                    cln = "<a title = 'Lancer une étude de mot' href = '#*STR_" & Mid(buf_ligne, 1, 1).ToUpper & nogrk & "'><font face = '" & police & "' size = '" & policenombre & "'>" & lettre_grecq & "<font face = 'Gentium' size = '3'></a> : <i>" & tdef & "</i>"
                    retourstr = retourstr & "<br><img src='ferme.jpg' border='0' /> " & cln
                End If
            Loop
        Catch ex As Exception

        End Try
        ' An exception while reading ends the scan but keeps the entries already built; the reader
        ' is closed after the Try either way.
        reader.Close()
        name_fichier = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(205, name_fichier) 'str
            ' The header carries an anchor named STR and an image whose source is the path for
            ' file id 205; it is prefixed to the list, or to "Aucune entrée." when nothing
            ' matched.
            BufferADJMEN = "<a name = 'STR'><a href = '#menu'><img alt = 'Mots hébreux et grecs (Strong)' src='" & name_fichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Mots hébreux et grecs</font><font face = 'Gentium' size = '3'></b> "
            If s1 = "" Then retourstr = "<br>Aucune entrée."
            retourstr = BufferADJMEN & retourstr
            Dim Fichier_Strong As String = ""
            ' The finished HTML is saved under file id 278, where other code must read it.
            fctNavigationGenerale.EmplacementDuFichier(278, Fichier_Strong)
            fctNavigationGenerale.EnregistreCeDocument(retourstr, Fichier_Strong)
        Catch ex As Exception

        End Try
    End Sub
End Class
