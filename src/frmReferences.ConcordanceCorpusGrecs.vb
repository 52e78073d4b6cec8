' Builds HTML concordance summaries for one Strong number across six Greek corpus files, then
' derives statistics from the New Testament entry. Each corpus file is read whole, and the block
' after its "@number" header is cut out up to the next "@". MiseEnForme_CG turns that block into
' linked references, which are appended to txt_concordance in a fixed order. The New Testament
' references are then fed one by one to frmRTF.IncrementationStats, and the results are saved
' through EmplacementDuFichier locations. The per-corpus titles go to stats_corpus.bpf and
' frmStats. Ajouter_MotsHebreuxGrecs separately scans a word list and writes an HTML page of
' matching Strong entries.
Imports System.IO
Imports System.Management
Imports System.Security.Principal
Imports System
Imports System.Globalization.CultureInfo
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' strong is the lookup key, and txt_concordance receives the combined HTML for every corpus
    ''' that has an entry. nbre_occ receives only the New Testament occurrence count. concnt
    ''' receives New Testament-only HTML ending with a "++" link to the #ECG anchor. All four are
    ''' ByRef, but only the last three are written.
    ''' </summary>
    Public Sub Afficher_Concordance_CorpusGrecs(ByRef strong As String, ByRef txt_concordance As String, ByRef nbre_occ As String, ByRef concnt As String)
        Dim chaine As String = ""
        Dim SeptanteHTML As String = ""
        Dim ApostoliqueHTML As String = ""
        Dim JosephHTML As String = ""
        Dim ApocryphesAT As String = ""
        Dim PhilonHTML As String = ""
        Dim ref_c As String = ""
        Dim titre_Section As String = ""
        Dim emplacement_document As String = ""
        ' With an empty key nothing is read or written, so the caller's output strings keep their
        ' previous values.
        If strong = "" Then GoTo fin_concordance

        'pour NT
        Dim StrChapref As String = ""
        Dim i As Integer = 0
        Dim txt_concordance_NA27 As String = ""

        ' Each corpus file is located by a numeric id and read entirely into memory before
        ' searching.
        EmplacementDuFichier(270, emplacement_document)
        Dim MyFile4 As New System.IO.StreamReader(emplacement_document)
        chaine = MyFile4.ReadToEnd
        MyFile4.Close()

        ' The header is "@" plus the number plus CRLF, so searching for "@G25" with the line break
        ' cannot match inside "@G2532".
        If InStr(chaine, "@" & strong & vbCrLf) <> 0 Or chaine.Contains("@" & strong & vbCrLf) Then 'le dico chaine.Contains("@" & strong & vbCrLf) est necessaire car insuffisamment renseigné
            ' Starting one past the "@" leaves the number at the front. The next line then skips
            ' to just after the CR of the header, so the text starts with the LF.
            chaine = Mid(chaine, InStr(chaine, "@" & strong & vbCrLf) + 1, chaine.Length)
            chaine = Mid(chaine, InStr(chaine, vbCrLf) + 1, chaine.Length)
            ' For a count line "\n12 occurrences", this takes "\n12 occurrences", the next line
            ' strips the LF, and the space test keeps "12".
            nbre_occ = Mid(chaine, 1, InStr(chaine, vbCrLf) - 1)
            nbre_occ = Replace(nbre_occ, vbLf, "")
            'compte du nbre d'occurence
            If InStr(nbre_occ, " ") <> 0 Then
                nbre_occ = Mid(nbre_occ, 1, InStr(nbre_occ, " ") - 1)
            End If

            'keeping the text up to the next entry
            If InStr(chaine, "@") <> 0 Then chaine = Mid(chaine, 1, InStr(chaine, "@") - 1)

            'concordance titre
            ref_c = Mid(chaine, 2)
            ' Mid(chaine, 2) skips the leading LF, so ref_c becomes the first word of the count
            ' line. For example, "12" gives the title line "Nouveau Testament,12".
            ref_c = Mid(ref_c, 1, InStr(ref_c, " ") - 1)
            titre_Section = "Nouveau Testament," & Trim(ref_c)
            ref_c = ""

            ' The block still begins with its count line, which MiseEnForme_CG turns into the grey
            ' heading before the links.
            MiseEnForme_CG(txt_concordance_NA27, chaine, "NA27")
            txt_concordance = "<b><font color = 'red'>NT<font color = 'black'></b> : <b>" & txt_concordance_NA27
            StrChapref = txt_concordance_NA27
            concnt = "<b><font color = 'red'>Nouveau Testament<font color = 'black'></b> : <b>" & StrChapref
            concnt = concnt & " <a href = '#ECG' title = 'Voir les résultats pour tous les corpus'> ++</a>"
        Else
            ' Clearing chaine makes the statistics loop further down work on an empty list when
            ' the New Testament has no entry.
            chaine = ""
        End If

        'pour lxx
        txt_concordance_NA27 = ""
        ' Same extraction as for the New Testament, but no occurrence count is read. Each found
        ' corpus adds one "Name,count" line to titre_Section, separated by CRLF.
        EmplacementDuFichier(271, emplacement_document)
        Dim MyFile As New System.IO.StreamReader(emplacement_document)
        SeptanteHTML = MyFile.ReadToEnd
        MyFile.Close()

        ' The output order follows this code order (Septante, apostolic fathers, Josephus, Philo,
        ' pseudepigrapha), not the order of the file ids.
        If InStr(SeptanteHTML, "@" & strong & vbCrLf) <> 0 Then
            SeptanteHTML = Mid(SeptanteHTML, InStr(SeptanteHTML, "@" & strong & vbCrLf) + 1, SeptanteHTML.Length)
            SeptanteHTML = Mid(SeptanteHTML, InStr(SeptanteHTML, vbCrLf) + 1, SeptanteHTML.Length)

            'keeping the text up to the next entry
            If InStr(SeptanteHTML, "@") <> 0 Then SeptanteHTML = Mid(SeptanteHTML, 1, InStr(SeptanteHTML, "@") - 1)

            'concordance titre
            ref_c = Mid(SeptanteHTML, 2)
            ref_c = Mid(ref_c, 1, InStr(ref_c, " ") - 1)
            titre_Section = titre_Section & vbCrLf & "Septante," & Trim(ref_c)
            ref_c = ""

            MiseEnForme_CG(txt_concordance_NA27, SeptanteHTML, "LXX")
            txt_concordance = txt_concordance & " <b><font color = 'red'>Septante<font color = 'black'></b> : <b> " & txt_concordance_NA27
        End If

        'pour  apostolique
        txt_concordance_NA27 = ""
        ' txt_concordance_NA27 is cleared first because MiseEnForme_CG uses its incoming value as
        ' the heading when the block has no line break.
        EmplacementDuFichier(273, emplacement_document)
        Dim MyFile6 As New System.IO.StreamReader(emplacement_document)
        ApostoliqueHTML = MyFile6.ReadToEnd
        MyFile6.Close()

        If InStr(ApostoliqueHTML, "@" & strong & vbCrLf) <> 0 Then
            ApostoliqueHTML = Mid(ApostoliqueHTML, InStr(ApostoliqueHTML, "@" & strong & vbCrLf) + 1, ApostoliqueHTML.Length)
            ApostoliqueHTML = Mid(ApostoliqueHTML, InStr(ApostoliqueHTML, vbCrLf) + 1, ApostoliqueHTML.Length)

            'keeping the text up to the next entry
            If InStr(ApostoliqueHTML, "@") <> 0 Then ApostoliqueHTML = Mid(ApostoliqueHTML, 1, InStr(ApostoliqueHTML, "@") - 1)

            'concordance titre
            ref_c = Mid(ApostoliqueHTML, 2)
            ref_c = Mid(ref_c, 1, InStr(ref_c, " ") - 1)
            titre_Section = titre_Section & vbCrLf & "Pères apostoliques," & Trim(ref_c)
            ref_c = ""

            MiseEnForme_CG(txt_concordance_NA27, ApostoliqueHTML, "APF")
            txt_concordance = txt_concordance & " <b><font color = 'red'>Pères apostoliques<font color = 'black'></b> : <b> " & txt_concordance_NA27
        End If

        'pour JOSEPHE
        txt_concordance_NA27 = ""
        EmplacementDuFichier(272, emplacement_document)
        Dim MyFile7 As New System.IO.StreamReader(emplacement_document)
        JosephHTML = MyFile7.ReadToEnd
        MyFile7.Close()

        If InStr(JosephHTML, "@" & strong & vbCrLf) <> 0 Then
            JosephHTML = Mid(JosephHTML, InStr(JosephHTML, "@" & strong & vbCrLf) + 1, JosephHTML.Length)
            JosephHTML = Mid(JosephHTML, InStr(JosephHTML, vbCrLf) + 1, JosephHTML.Length)

            'keeping the text up to the next entry
            If InStr(JosephHTML, "@") <> 0 Then JosephHTML = Mid(JosephHTML, 1, InStr(JosephHTML, "@") - 1)

            'concordance titre
            ref_c = Mid(JosephHTML, 2)
            ref_c = Mid(ref_c, 1, InStr(ref_c, " ") - 1)
            titre_Section = titre_Section & vbCrLf & "Flavius Josèphe," & Trim(ref_c)
            ref_c = ""

            MiseEnForme_CG(txt_concordance_NA27, JosephHTML, "JOS")
            txt_concordance = txt_concordance & " <b><font color = 'red'>Flavius Josèphe<font color = 'black'></b> : <b> " & txt_concordance_NA27
        End If

        'pour PHILON
        txt_concordance_NA27 = ""
        EmplacementDuFichier(274, emplacement_document)
        Dim MyFile8 As New System.IO.StreamReader(emplacement_document)
        PhilonHTML = MyFile8.ReadToEnd
        MyFile8.Close()

        If InStr(PhilonHTML, "@" & strong & vbCrLf) <> 0 Then
            PhilonHTML = Mid(PhilonHTML, InStr(PhilonHTML, "@" & strong & vbCrLf) + 1, PhilonHTML.Length)
            PhilonHTML = Mid(PhilonHTML, InStr(PhilonHTML, vbCrLf) + 1, PhilonHTML.Length)

            'keeping the text up to the next entry
            If InStr(PhilonHTML, "@") <> 0 Then PhilonHTML = Mid(PhilonHTML, 1, InStr(PhilonHTML, "@") - 1)

            'concordance titre
            ref_c = Mid(PhilonHTML, 2)
            ref_c = Mid(ref_c, 1, InStr(ref_c, " ") - 1)
            titre_Section = titre_Section & vbCrLf & "Philon," & Trim(ref_c)
            ref_c = ""

            MiseEnForme_CG(txt_concordance_NA27, PhilonHTML, "PHIL")
            txt_concordance = txt_concordance & " <b><font color = 'red'>Philon d'Alexandrie<font color = 'black'></b> : <b> " & txt_concordance_NA27
        End If

        'pour OTP
        txt_concordance_NA27 = ""
        EmplacementDuFichier(275, emplacement_document)
        Dim MyFile9 As New System.IO.StreamReader(emplacement_document)
        ApocryphesAT = MyFile9.ReadToEnd
        MyFile9.Close()

        If InStr(ApocryphesAT, "@" & strong & vbCrLf) <> 0 Then
            ApocryphesAT = Mid(ApocryphesAT, InStr(ApocryphesAT, "@" & strong & vbCrLf) + 1, ApocryphesAT.Length)
            ApocryphesAT = Mid(ApocryphesAT, InStr(ApocryphesAT, vbCrLf) + 1, ApocryphesAT.Length)

            'keeping the text up to the next entry
            If InStr(ApocryphesAT, "@") <> 0 Then ApocryphesAT = Mid(ApocryphesAT, 1, InStr(ApocryphesAT, "@") - 1)

            'concordance titre
            ref_c = Mid(ApocryphesAT, 2)
            ref_c = Mid(ref_c, 1, InStr(ref_c, " ") - 1)
            titre_Section = titre_Section & vbCrLf & "Pseudépigraphes AT," & Trim(ref_c)
            ref_c = ""

            MiseEnForme_CG(txt_concordance_NA27, ApocryphesAT, "OTP")
            txt_concordance = txt_concordance & " <b><font color = 'red'>Pseudépigraphe grecs de l'Ancien Testament<font color = 'black'></b> : <b> " & txt_concordance_NA27
        End If

        ' Each section opened a bold tag before its count heading. These replacements close it
        ' right after "1 verset" or "versets" so the references that follow are not bold. A lone
        ' CR before "1 verset" is also turned into CRLF.
        txt_concordance = Replace(txt_concordance, vbCrLf & "1 verset", vbCrLf & "1 verset</b> ")
        txt_concordance = Replace(txt_concordance, vbLf & "1 verset", vbLf & "1 verset</b> ")
        txt_concordance = Replace(txt_concordance, vbCr & "1 verset", vbCrLf & "1 verset</b> ")
        txt_concordance = Replace(txt_concordance, "versets", "versets</b> ")

        'conversion de chaine en stats
        Dim Chapref_double As String = ""
        Dim Chapref As String = ""
        Dim VerseCrossRef As Integer = 0
        Dim converted_text As String = ""
        Dim Str_Verse As String = ""
        Dim Str_NT As String = ""
        Dim cr As Integer = 0
        ' Only the New Testament block feeds the statistics. Removing LFs and everything up to the
        ' first CR drops the count line and leaves the comma-separated references.
        chaine = Replace(chaine, vbLf, "")
        If InStr(chaine, vbCr) <> 0 Then chaine = Mid(chaine, InStr(chaine, vbCr) + 1, chaine.Length)
        chaine = Trim(chaine)
        ' An empty block still yields one empty element, so the loop runs once.
        Dim chaine_tab As String() = chaine.Split(",")
        ' Any exception ends the loop silently, and the statistics gathered up to that reference
        ' are kept.
        Try
            For i = LBound(chaine_tab) To UBound(chaine_tab)
                Str_Verse = chaine_tab(i) & " XXXX"
                Str_Verse = Trim(Str_Verse)
                Call frmRTF.IncrementationStats(Str_Verse, Chapref_double, Chapref, VerseCrossRef, converted_text)
                Chapref_double = Mid(Str_Verse, InStr(Str_Verse, " ") + 1)
                Chapref_double = Mid(Chapref_double, 1, InStr(Chapref_double, " ") - 1)
                ' The chapter prefix is written only the first time it appears, so references
                ' group as ", A 5:3, 7:1" instead of repeating A.
                If InStr(Str_NT, Chapref) = 0 Then
                    Str_NT = Str_NT & ", " & Chapref & " " & Chapref_double
                Else
                    Str_NT = Str_NT & ", " & Chapref_double
                End If
                cr = cr + 1
            Next i
        Catch ex As Exception
        End Try
        converted_text = converted_text
        'enregistrement des stats de ce corpus

        Dim veritable_emplacement_document As String = ""
        ' The same statistics text goes to two locations. The copy at 221 gets an extra "Toto,0"
        ' line and is the one passed to frmRTF.TraitementStats.
        EmplacementDuFichier("58", veritable_emplacement_document)
        EnregistreCeDocument(converted_text, veritable_emplacement_document)
        EmplacementDuFichier("221", veritable_emplacement_document)
        EnregistreCeDocument(converted_text & vbCrLf & "Toto,0", veritable_emplacement_document)
        Call frmRTF.TraitementStats(veritable_emplacement_document)

        EmplacementDuFichier("71", veritable_emplacement_document)
        ' Str_NT always starts with ", ", so cutting after its first space removes that leading
        ' separator.
        Str_NT = Mid(Str_NT, InStr(Str_NT, " ") + 1, Str_NT.Length)
        EnregistreCeDocument(Str_NT, veritable_emplacement_document)
        EmplacementDuFichier(222, veritable_emplacement_document)
        EnregistreCeDocument(Str_NT, veritable_emplacement_document)

        ' The file is overwritten on every call. Spaces in the titles become underscores before
        ' writing, and the same underscored text is then split into one entry per title for
        ' frmStats.
        Dim path As String = My.Application.Info.DirectoryPath & "/tools\lst\stats_corpus.bpf"
        Dim writer As StreamWriter = New StreamWriter(path)
        titre_Section = Replace(titre_Section, " ", "_")
        writer.Write(titre_Section)
        writer.Close()
        Dim Exp As String() = titre_Section.Split(vbCrLf)
        Call frmStats.AfficherStats_Personnalise(Exp, "corpus", "", False)
fin_concordance:
    End Sub

    ''' <summary>
    ''' corpus is both input and output: its incoming value is the fallback heading, and it leaves
    ''' holding the formatted HTML. nt is the raw entry block, and vv is the corpus tag placed in
    ''' every anchor, such as "#*LXX_...".
    ''' </summary>
    Public Sub MiseEnForme_CG(ByRef corpus As String, ByVal nt As String, ByVal vv As String)
        ' Any failing step, such as Mid with a negative length on a reference without ":", is
        ' skipped silently and processing continues.
        On Error Resume Next
        Dim str_livre As String = corpus
        Dim str_abrev As String = ""
        Dim str_abrev2 As String = ""
        Dim str_livre2 As String = ""
        Dim str_suivant As String = ""
        Dim chapitre_verset As String = ""
        Dim str_total As String = ""
        Dim Found_Abrev As String = ""

        corpus = nt
        ' The block's first line (the count line) becomes the heading, and the rest is the
        ' reference list.
        If InStr(corpus, vbCrLf) <> 0 Then str_livre = Mid(corpus, 1, InStr(corpus, vbCrLf) - 1)
        If InStr(corpus, vbCrLf) <> 0 Then corpus = Mid(corpus, InStr(corpus, vbCrLf) + 1, corpus.Length)
        corpus = Trim(corpus)
        corpus = Replace(corpus, vbLf, "")
        corpus = Replace(corpus, vbCr, "")
        corpus = Replace(corpus, vbCrLf, "")
        ' Removing all spaces makes each element compact, so a three-character book code is
        ' followed directly by chapter:verse.
        corpus = Replace(corpus, " ", "")
        Dim tab() As String = Nothing
        tab = corpus.Split(",")
        For Each element As String In tab
            str_suivant = element
            ' For an element "Abc_12:4", str_abrev is "Abc". str_livre2 becomes "Abc 12:", the
            ' book-and-chapter prefix.
            str_abrev = Mid(str_suivant, 1, 3)
            str_livre2 = Mid(str_suivant, 4, str_suivant.Length)
            str_livre2 = Replace(str_livre2, "_", "")
            str_livre2 = str_abrev & " " & Mid(str_livre2, 1, InStr(str_livre2, ":") - 1) & ":"
            chapitre_verset = Mid(str_suivant, InStr(str_suivant, ":") + 1, str_suivant.Length)


            ' DecodeAbrev fills Found_Abrev with the display name shown in bold for this book
            ' code.
            DecodeAbrev(Found_Abrev, str_abrev)

            'conversion pour href
            chapitre_verset = Mid(str_suivant, 4, str_suivant.Length)
            chapitre_verset = Replace(chapitre_verset, "_", "")

            ' The branches decide whether the bold book name is printed before chapter:verse. The
            ' first element always gets it.
            If str_total = "" Then
                str_total = str_total & ", <a href = '#*" & vv & "_" & Mid(str_suivant, 1, 3) & "_" & Mid(str_suivant, 4, str_suivant.Length) & "'><b>" & Found_Abrev & "</b> " & Trim(chapitre_verset) & "</a>"
                GoTo ligne_suivante
            ElseIf InStr(str_total, Mid(str_suivant, 1, 3) & "_" & Mid(str_suivant, 4, str_suivant.Length)) <> 0 Then
                str_total = str_total & "<font size = '2'><sup>+</sup><font size = '3'>"
                GoTo ligne_suivante
            ElseIf InStr(str_total, str_abrev2) = 0 And InStr(str_total, str_livre2) = 0 Then
                str_total = str_total & ", <a href = '#*" & vv & "_" & Mid(str_suivant, 1, 3) & "_" & Mid(str_suivant, 4, str_suivant.Length) & "'><b>" & Found_Abrev & "</b> " & Trim(chapitre_verset) & "</a>"
            ElseIf InStr(str_total, str_abrev2) = 0 And InStr(str_total, str_livre2) <> 0 Then
                str_total = str_total & ", <a href = '#*" & vv & "_" & Mid(str_suivant, 1, 3) & "_" & Mid(str_suivant, 4, str_suivant.Length) & "'>" & Trim(chapitre_verset) & "</a>"
                GoTo ligne_suivante
            ElseIf InStr(str_total, Found_Abrev) = 0 Then
                str_total = str_total & ", <a href = '#*" & vv & "_" & Mid(str_suivant, 1, 3) & "_" & Mid(str_suivant, 4, str_suivant.Length) & "'><b>" & Found_Abrev & "</b> " & Trim(chapitre_verset) & "</a>"
                GoTo ligne_suivante
            Else
                str_total = str_total & ", <a href = '#*" & vv & "_" & Mid(str_suivant, 1, 3) & "_" & Mid(str_suivant, 4, str_suivant.Length) & "'>" & Trim(chapitre_verset) & "</a>"
                GoTo ligne_suivante
            End If
ligne_suivante:
            ' Resetting Found_Abrev stops a name from carrying over to the next element if
            ' DecodeAbrev leaves it unset.
            str_abrev2 = Found_Abrev
            Found_Abrev = ""
            str_abrev = ""
        Next element
        str_total = Replace(str_total, "__", "_")
        'sortie format texte de note
        corpus = "<font color = 'grey'>" & str_livre & "<font color = 'black'></b><font face = 'Gentium' size = '3'> " & Trim(Mid(str_total, 2, str_total.Length))
        corpus = Replace(corpus, vbCrLf, "")
        corpus = Replace(corpus, vbCr, "")
        corpus = Replace(corpus, vbLf, "")
        corpus = Replace(corpus, "11 verset", "11 versets")
    End Sub

    ''' <summary>
    ''' Scans the lexicon at id 135 line by line and matches the lowercased word as a substring of
    ''' each line, lowercased, after its first two "|" fields. It writes an HTML list of matching
    ''' Strong entries to id 278.
    ''' </summary>
    Private Sub Ajouter_MotsHebreuxGrecs(ByVal mot As String) 'francais
        Dim emp As String = ""
        EmplacementDuFichier(135, emp)
        Dim MyFile As New System.IO.StreamReader(emp)
        Dim ligne As String = ""
        Dim mot2 As String = mot.ToLower
        Dim chaine As String = ""
        Dim trad As String = ""
        Dim mot_Strong As String = ""
        Dim mot_lang As String = ""
        Dim chaine1 As String = ""
        Dim CodeErlie_hebreu As String = ""
        Dim CodeErlie_grec As String = ""
        Dim str_ft As String = "Gentium"
        Dim str_fs As String = "3"
        Try
            ' An exception while reading stops the scan silently, and the entries collected so far
            ' are still written.
            While MyFile.Peek() <> -1

                ligne = MyFile.ReadLine()
                chaine = ligne.ToLower()
                ' If a line has no "|", InStr returns 0 and Mid starts at 1, so the whole line is
                ' searched.
                chaine = Mid(chaine, InStr(chaine, "|") + 1, chaine.Length) 'eliminer numéro ID
                chaine = Mid(chaine, InStr(chaine, "|") + 1, chaine.Length) 'eliminer valeur numerique

                If chaine.Contains(mot2) Then
                    trad = trad & "|" & Trim(ligne)
                    ' The first field is a language letter plus the number. "G" selects Greek with
                    ' Gentium size 3, and any other letter selects Hebrew with SBL Hebrew size 4.
                    chaine1 = Mid(ligne, 1, InStr(ligne, "|") - 1)
                    'compatibilite avec interface RTF et Strong
                    ligne = Mid(chaine1, 1, 1)
                    chaine1 = Mid(chaine1, 2, chaine1.Length)
                    If ligne = "G" Then
                        ligne = "grec"
                        str_ft = "Gentium"
                        str_fs = "3"
                    Else
                        ligne = "hébreu"
                        str_ft = "SBL Hebrew"
                        str_fs = "4"
                    End If

                    Call Definition_Strong_Simplifiee(ligne, chaine1, CodeErlie_hebreu, CodeErlie_grec, True)
                    CodeErlie_grec = Replace(CodeErlie_grec, "'", "`")
                    ' The link anchor "#*STR_" plus the upper-case first letter and the number,
                    ' for example "#*STR_G25", opens a word study.
                    mot_Strong = "<a title = 'Lancer une étude de mot' href = '#*STR_" & Mid(ligne, 1, 1).ToUpper & chaine1 & "'><font face = '" & str_ft & "' size = '" & str_fs & "'>" & CodeErlie_hebreu & "<font face = 'Gentium' size = '3'></a> : <i>" & CodeErlie_grec & "</i>"
                    mot_lang = mot_lang & "<br><img src='ferme.jpg' border='0' /> " & mot_Strong
                End If
            End While
        Catch ex As Exception
        End Try
        MyFile.Close()
        Dim emp1 As String = ""
        Try
            EmplacementDuFichier(205, emp1)
            Dim mot_lang_tot As String = "<a name = 'STR'><a href = '#menu'><img alt = 'Mots hébreux et grecs (Strong)' src='" & emp1 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Mots hébreux et grecs</font><font face = 'Gentium' size = '3'></b> "
            ' trad collects every matching line, so an empty trad means nothing matched and the
            ' list is replaced by "Aucune entrée.".
            If trad = "" Then
                mot_lang = "<br>Aucune entrée."
            End If
            mot_lang = mot_lang_tot & mot_lang
            'écriture de la page
            Dim emp2 As String = ""
            ' The page is the header with the image from id 205, followed by the list, and it is
            ' written even when nothing matched.
            EmplacementDuFichier(278, emp2)
            EnregistreCeDocument(mot_lang, emp2)
        Catch ex As Exception
        End Try
    End Sub

End Class
