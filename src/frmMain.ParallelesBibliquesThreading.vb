' Builds a list of parallel passages for one verse and produces it twice: as an HTML page written
' to disk with a footer, and as plain text returned through the ByRef paralleles. Each section
' follows the same pattern. It resolves a data file path with EmplacementDuFichier, opens a
' StreamReader, matches lines against a key built from book, chapter and verse, reformats the hit,
' and closes the reader before the next section reuses it. Results sit in local strings that both
' output stages read, so the HTML stage runs first and the text stage reuses copies saved before
' HTML tags were added. ContientVerset gives a verse match that will not take 3:1 as a prefix of
' 3:12.
Imports System.Management
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '###################################################################################################################################################
    '###################################################################################################################################################
    Public Sub ParallelesBibliques_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles As String)
        '##########################################################################################################################
        Dim Parallele_Q As String = "" ' Contiendra le verset correspondant dans le texte de la Source Q
        Dim ParallEv_Thomas As String = "" ' Contiendra le verset correspondant de l'Evangile de Thomas
        Dim Chemin_Bible_Parallele As String = ""
        Dim Ligne_Lue As String = ""
        Dim TrouvParall As Boolean = False ' Sera utile pour ne pas afficher les lignes des fichiers de Parallèles avant ou après le verset recherché
        Dim SortieParalleles As String = ""
        Dim Parallele_Bibl_SR As String = ""
        Dim Parallele_BiblSRR As String = ""
        Dim AnalyseMorpho As String = ""
        Dim Abrev_Livre As String = ""
        ' Reused by every section with a different shape: "book chap:verse;", "Ab chap:", ";Ab
        ' chap:verse;" or "Ab chap:verse", depending on the file being scanned.
        Dim VersetRecherché As String = ""
        ' Still read at the end to highlight the verse in red. Its last value comes from the
        ' synoptic section for non-"AT" books (full book name), otherwise from the biblical
        ' section (abbreviation).
        Dim VersetCherché_long As String = ""
        Dim Parallele_Bibl_chapitre As String = ""
        Dim Parallele_Bibl As String = ""
        Dim ParallChap_NT_AT As String = ""
        Dim ParallChap_NT_AT_verset As String = ""
        Dim Parall_NT_AT As String = ""
        Dim Parallele_Jude_Henoch As String = ""
        Dim SortieParalleles2 As String = ""
        Dim Parall_AT_NT As String = ""
        Dim VersetCherché_court As String = ""
        Dim Paral_Evang_6_7 As String = ""
        Dim Paralleles_APF As String = ""
        Dim ParallOumran As String = ""
        Dim ParallQumran As String = ""
        Dim Paral_Josephe As String = ""
        Dim Paral_Josephe2 As String = ""
        Dim Paralleles_Forçats As String = ""
        Dim ParallEv_Thomas2 As String = "" ' Contiendra le verset correspondant dans l'Evangile de Thomas
        Dim Paralleles_EvAp As String = ""
        Dim LienJosephe As String = ""

        ' Fills AnalyseMorpho with the book's classification. Later the comparison with "AT" turns
        ' off the synoptic and Jude sections and turns on the Josephus lookup.
        fctAnalyseMorphologique.ATouNT(livre, AnalyseMorpho)
        ' Parallèles aux Samuel, Chroniques, Rois
        Select Case livre
            Case "1 Samuel", "2 Samuel", "1 Chroniques", "2 Chroniques", "1 Rois", "2 Rois", "Isaïe", "Esaïe", "Jérémie"
                ' Paral_Evang_6_7 is filled only for these books and is placed first in both the
                ' HTML and the text output.
                Paralleles_SamuelChroniquesRoisNew_Threading(livre, chapitre, verset, Paral_Evang_6_7)
        End Select

        ' Parallèles Bibliques (Samuel, Chroniques, Rois)
        fctNavigationGenerale.EmplacementDuFichier(529, Chemin_Bible_Parallele)
        ' The trailing ";" stops a prefix match from taking "1:1" for "1:12", because the file's
        ' key field ends with that separator.
        VersetRecherché = livre & " " & chapitre & ":" & verset & ";"
        Dim SourceLue As New System.IO.StreamReader(Chemin_Bible_Parallele)
        Try
            Do While SourceLue.Peek <> -1
                Ligne_Lue = SourceLue.ReadLine
                ' The match is a prefix test on the whole line, so only lines whose first field is
                ' exactly this verse are taken. Exit Do keeps the first one.
                If VB.Left(Ligne_Lue, VersetRecherché.Length) = VersetRecherché Then
                    ' Every ";" field separator becomes " = ", so a line "book 1:1;X 2:2" reads
                    ' "book 1:1 = X 2:2".
                    Parallele_BiblSRR = Replace(Ligne_Lue, ";", " = ")
                    TrouvParall = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        SourceLue.Close()
        If TrouvParall = True Then
            Parallele_Bibl_SR = "<b>%Parallèles Bibliques (Samuel, Chroniques, Rois)</b> : " & Parallele_BiblSRR
        End If
        Parallele_BiblSRR = ""

        '#####################################################################################################
        '#####################################################################################################
        ' Parallèles chez les pères apostoliques

        Try
            ' Any exception from the apostolic-fathers lookup is swallowed. Both outputs then use
            ' whatever the two ByRef strings held at that point.
            Paralleles_APF_New(livre, chapitre, verset, Paralleles_APF, Paralleles_Forçats)
        Catch ex As Exception
        End Try

        '#####################################################################################################
        '#####################################################################################################
        ' Evangiles apocryphes
        Try
            Paralleles_Evans(livre, chapitre, verset, Paralleles_EvAp)
        Catch ex As Exception

            Paralleles_EvAp = Paralleles_EvAp
        End Try

        '#####################################################################################################
        '#####################################################################################################
        ' Oumrân
        Paralleles_OTP(livre, chapitre, verset, ParallOumran, ParallQumran)

        ' Parallèles Bibliques
        fctNavigationGenerale.EmplacementDuFichier(530, Chemin_Bible_Parallele)
        SourceLue = New System.IO.StreamReader(Chemin_Bible_Parallele)
        ' Reset because the first section may have set it. This section does not test it
        ' afterwards, though.
        TrouvParall = False
        fctNavigationGenerale.DecodeAbrev(livre, Abrev_Livre)
        ' Matches any line mentioning the chapter, by abbreviation. VersetCherché_long adds the
        ' verse for the narrower single-verse pick.
        VersetRecherché = Abrev_Livre & " " & chapitre & ":"
        VersetCherché_long = VersetRecherché & verset
        Try
            Do While SourceLue.Peek <> -1
                Ligne_Lue = SourceLue.ReadLine
                ' InStr returns a 1-based position, and any non-zero value counts as True, so this
                ' means "the line contains the chapter key".
                If InStr(Ligne_Lue, VersetRecherché) Then
                    Ligne_Lue = Trim(Ligne_Lue)
                    If Not Mid(Ligne_Lue, 1, 1) = "|" Then
                        Ligne_Lue = Mid(Ligne_Lue, InStr(Ligne_Lue, "|") - 1, Ligne_Lue.Length)
                    End If
                    Ligne_Lue = Mid(Ligne_Lue, 2, Ligne_Lue.Length)
                    Ligne_Lue = Replace(Ligne_Lue, "|*", "")
                    Ligne_Lue = Replace(Ligne_Lue, "|", ", ")
                    Ligne_Lue = Replace(Ligne_Lue, "*", "")
                    Ligne_Lue = Replace(Ligne_Lue, ",", "")
                    Ligne_Lue = Replace(Ligne_Lue, vbCrLf, "")
                    Ligne_Lue = Trim(Ligne_Lue)
                    ' Puts " // " before each later reference to the same book. "Ab 1:1 Ab 2:4"
                    ' becomes "Ab 1:1 // Ab 2:4". The first reference has no leading space and
                    ' stays as it is.
                    Ligne_Lue = Replace(Ligne_Lue, " " & Abrev_Livre, " // " & Abrev_Livre)
                    If InStr(Ligne_Lue, "@") = 0 Then
                        ' Lines containing "@" are left out of both the chapter list and the
                        ' single-verse pick.
                        Parallele_Bibl_chapitre = Parallele_Bibl_chapitre & " | " & Ligne_Lue
                    End If
                    ' ContientVerset is needed because a plain InStr on "Ab 3:1" would also hit
                    ' "Ab 3:10". When several lines match, the last one wins.
                    If ContientVerset(Ligne_Lue, VersetCherché_long) Then
                        If Not Ligne_Lue.Contains("@") Then
                            Parallele_Bibl = Ligne_Lue
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        SourceLue.Close()
        If Parallele_Bibl_chapitre <> "" Then
            Parallele_Bibl_chapitre = Mid(Parallele_Bibl_chapitre, 4, Parallele_Bibl_chapitre.Length)
            Parallele_Bibl_chapitre = Replace(Parallele_Bibl_chapitre, vbCrLf, "")
            ' The " | " joiners between entries become " ; ", which gives "a  ;  b".
            Parallele_Bibl_chapitre = Replace(Parallele_Bibl_chapitre, "|", " ; ")
            Parallele_Bibl_chapitre = "<b>%Parallèles (chapitre entier)</b> : " & Parallele_Bibl_chapitre
            Parallele_Bibl_chapitre = Replace(Parallele_Bibl_chapitre, "; ,", ", ")
        End If

        ' Parallèles AT/NT
        fctNavigationGenerale.EmplacementDuFichier(540, Chemin_Bible_Parallele)
        SourceLue = New System.IO.StreamReader(Chemin_Bible_Parallele)
        fctNavigationGenerale.DecodeAbrev(livre, Abrev_Livre)
        ' Wrapping the key in ";" on both sides makes it match only a whole field. The second key,
        ' ending in "-", catches ranges that start at this verse, such as ";Ab 3:4-6;".
        VersetRecherché = ";" & Abrev_Livre & " " & chapitre & ":" & verset & ";"
        VersetCherché_court = ";" & Abrev_Livre & " " & chapitre & ":" & verset & "-"
        Try
            Do While SourceLue.Peek <> -1
                Ligne_Lue = SourceLue.ReadLine
                If InStr(Ligne_Lue, VersetRecherché) <> 0 Or InStr(Ligne_Lue, VersetCherché_court) <> 0 Then
                    Ligne_Lue = Trim(Ligne_Lue)
                    Parall_AT_NT = Parall_AT_NT & " " & Replace(Ligne_Lue, ";", ", ")
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        SourceLue.Close()
        If Parall_AT_NT <> "" Then
            Parall_AT_NT = Replace(Parall_AT_NT, ", ", " ")
            Parall_AT_NT = "<b>%Parallèles AT/NT</b> : " & Parall_AT_NT
        End If

        ' Synoptiques (chapitre entier)

        If Not AnalyseMorpho = "AT" Then
            Dim SortieNombreDeParalleles As String = ""
            Dim ParallSyn_ch As String = ""
            fctNavigationGenerale.EmplacementDuFichier(533, Chemin_Bible_Parallele)
            SourceLue = New System.IO.StreamReader(Chemin_Bible_Parallele)
            TrouvParall = False
            Abrev_Livre = ""
            fctNavigationGenerale.DecodeAbrev(livre, Abrev_Livre)
            VersetRecherché = livre & " " & chapitre & ":"
            VersetCherché_long = VersetRecherché & verset
            Try
                Do While SourceLue.Peek <> -1
                    Ligne_Lue = SourceLue.ReadLine
                    If InStr(Ligne_Lue, VersetRecherché) <> 0 Then
                        Ligne_Lue = Trim(Ligne_Lue)
                        If Not Mid(Ligne_Lue, 1, 1) = "|" Then
                            Ligne_Lue = Mid(Ligne_Lue, InStr(Ligne_Lue, "|") - 1, Ligne_Lue.Length)
                        End If
                        Ligne_Lue = Mid(Ligne_Lue, 2, Ligne_Lue.Length)
                        Ligne_Lue = Replace(Ligne_Lue, "|*", "")
                        Ligne_Lue = Replace(Ligne_Lue, "|", ", ")
                        Ligne_Lue = Replace(Ligne_Lue, "*", "") ' Supprimer les étoiles
                        Ligne_Lue = Replace(Ligne_Lue, ",", "")
                        Ligne_Lue = Replace(Ligne_Lue, vbCrLf, "") ' Supprimer les différences de saut de ligne
                        Ligne_Lue = Trim(Ligne_Lue)
                        Ligne_Lue = Replace(Ligne_Lue, " " & Abrev_Livre, " // " & Abrev_Livre)
                        If InStr(Ligne_Lue, "@") = 0 Then
                            ParallChap_NT_AT = ParallChap_NT_AT & " | " & Ligne_Lue
                        End If
                        If ContientVerset(Ligne_Lue, VersetCherché_long) Then
                            If Not Ligne_Lue.Contains("@") Then
                                ParallChap_NT_AT_verset = Ligne_Lue
                            End If
                        End If
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
            SourceLue.Close()

            Dim LienSynoptique As String = ""

            If ParallChap_NT_AT <> "" Then
                ParallChap_NT_AT = Mid(ParallChap_NT_AT, 4, ParallChap_NT_AT.Length)
                ParallChap_NT_AT = Replace(ParallChap_NT_AT, vbCrLf, "")
                ParallChap_NT_AT = Replace(ParallChap_NT_AT, "|", " ; ")
                ParallChap_NT_AT = "<b>%Synoptiques (chapitre entier)</b> : " & ParallChap_NT_AT
                ParallChap_NT_AT = Replace(ParallChap_NT_AT, "; ,", ", ")
                ' VersetRecherché ends at the colon here, so every reference to the chapter is
                ' coloured red. The colour is switched back with a black font tag rather than a
                ' closing tag.
                ParallChap_NT_AT = Replace(ParallChap_NT_AT, VersetRecherché, "<font color = 'red'>" & VersetRecherché & "<font color = 'black'>")
            End If

            If LienSynoptique = "" And ParallSyn_ch = "" Then
                ParallSyn_ch = "2" ' Indique qu'un lien a déjà été cherché

                ' Only the four gospels get the synoptic count lookup, and any exception from it
                ' is ignored.
                If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                    Try
                        Paralleles_Synoptiques(livre, chapitre, verset, SortieNombreDeParalleles, ParallSyn_ch)
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' The synoptic line is built when either the file scan found a verse entry or the
            ' synoptic routine returned a count.
            If ParallChap_NT_AT_verset <> "" Or SortieNombreDeParalleles <> "" Then
                ParallChap_NT_AT_verset = Replace(ParallChap_NT_AT_verset, vbCrLf, "")
                ParallChap_NT_AT_verset = Replace(ParallChap_NT_AT_verset, "|", " ; ")
                If ParallChap_NT_AT_verset = "" Then
                    LienSynoptique = Mid(LienSynoptique, InStr(LienSynoptique, ":") + 1, LienSynoptique.Length)
                    If ParallChap_NT_AT_verset = "" Then ParallChap_NT_AT_verset = ParallSyn_ch
                    If LienSynoptique = "" Then LienSynoptique = ParallSyn_ch
                    ParallChap_NT_AT_verset = "<b>%Synoptiques</b> : " & vbCrLf & LienSynoptique
                Else
                    ' Drops the first two characters of ParallSyn_ch. If the routine left it as
                    ' "2", Mid("2", 3, 1) returns "" and nothing is appended after the line break.
                    ParallSyn_ch = Mid(ParallSyn_ch, 3, ParallSyn_ch.Length)
                    ParallChap_NT_AT_verset = "<b>%Synoptiques</b> : " & ParallChap_NT_AT_verset & "<br><br>" & vbCrLf & ParallSyn_ch
                End If
                ParallChap_NT_AT_verset = Replace(ParallChap_NT_AT_verset, "; ,", ", ")
            End If
            ' Parallèles Jude / 2 Pierre
            fctNavigationGenerale.EmplacementDuFichier(534, Chemin_Bible_Parallele)
            SourceLue = New System.IO.StreamReader(Chemin_Bible_Parallele)
            TrouvParall = False
            Abrev_Livre = ""
            fctNavigationGenerale.DecodeAbrev(livre, Abrev_Livre)
            ' No separator is added after the verse. ContientVerset alone rejects a longer verse
            ' number that follows it.
            VersetRecherché = Abrev_Livre & " " & chapitre & ":" & verset
            Try
                Do While SourceLue.Peek <> -1
                    Ligne_Lue = SourceLue.ReadLine
                    If ContientVerset(Ligne_Lue, VersetRecherché) Then
                        Ligne_Lue = Trim(Ligne_Lue)
                        If Not Mid(Ligne_Lue, 1, 1) = "|" Then
                            ' Same bar-stripping steps as in the biblical section, ending with "
                            ' // " before each repeated reference to the book.
                            Ligne_Lue = Mid(Ligne_Lue, InStr(Ligne_Lue, "|") - 1, Ligne_Lue.Length)
                        End If
                        Ligne_Lue = Mid(Ligne_Lue, 2, Ligne_Lue.Length)
                        Ligne_Lue = Replace(Ligne_Lue, "|*", "")
                        Ligne_Lue = Replace(Ligne_Lue, "|", ", ")
                        Ligne_Lue = Replace(Ligne_Lue, "*", "")
                        Ligne_Lue = Replace(Ligne_Lue, ",", "")
                        Ligne_Lue = Replace(Ligne_Lue, vbCrLf, "")
                        Ligne_Lue = Trim(Ligne_Lue)
                        Ligne_Lue = Replace(Ligne_Lue, " " & Abrev_Livre, " // " & Abrev_Livre)
                        ' Overwritten on each matching line, so the last matching line is the one
                        ' kept. Runs of six spaces in the data also become " // ".
                        Parall_NT_AT = Replace(Ligne_Lue, "      ", " // ")
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
            SourceLue.Close()
            If Parall_NT_AT <> "" Then
                Parall_NT_AT = Replace(Parall_NT_AT, vbCrLf, "")
                Parall_NT_AT = Replace(Parall_NT_AT, "|", " ; ")
                Parall_NT_AT = Replace(Parall_NT_AT, "; ,", ", ")
                SortieParalleles = Parall_NT_AT
                Parall_NT_AT = Replace(Parall_NT_AT, VersetRecherché, "<font color = 'red'>" & VersetRecherché & "<font color = 'black'>")
            End If

            'Parallèles de Jude - 1 Hénoch
            If livre = "Jude" Then
                fctNavigationGenerale.EmplacementDuFichier(535, Chemin_Bible_Parallele)
                ' Same prefix-with-";" key as the first section, but with the full book name. The
                ' first matching line is kept.
                VersetRecherché = livre & " " & chapitre & ":" & verset & ";"
                SourceLue = New System.IO.StreamReader(Chemin_Bible_Parallele)
                Try
                    Do While SourceLue.Peek <> -1
                        Ligne_Lue = SourceLue.ReadLine
                        If VB.Left(Ligne_Lue, VersetRecherché.Length) = VersetRecherché Then
                            ' The ";" separator reads as " cf. ". SortieParalleles2 keeps this
                            ' copy without HTML for the text output.
                            Parallele_Jude_Henoch = Replace(Ligne_Lue, ";", " cf. ")
                            SortieParalleles2 = Parallele_Jude_Henoch
                            TrouvParall = True
                            Exit Do
                        End If
                    Loop
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
                SourceLue.Close()
                If TrouvParall = True Then
                    Parallele_Jude_Henoch = "<b>%Parallèles Bibliques (Jude & 1 Hénoch)</b> : " & Parallele_Jude_Henoch
                End If
            End If
        End If

        ' Any exception while building or saving the page is logged with the method name. The
        ' plain-text output after this block still runs.
        Try
            Dim Chemin_Image As String = ""
            Dim Result_END As String = ""
            fctNavigationGenerale.EmplacementDuFichier(531, Chemin_Image)
            Result_END = "<a name = 'PLL'><a href = '#menu'><img alt = 'Parallèles Bibliques' src='" & Chemin_Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Parallèles Bibliques</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>"
            If Paral_Evang_6_7 <> "" Then
                Result_END &= Paral_Evang_6_7
            End If
            If Parallele_Bibl_SR <> "" Then
                Result_END &= Parallele_Bibl_SR
            End If
            If Parallele_Bibl <> "" Then
                Result_END = Result_END & "<b>%Parallèles (AT)</b> : " & Parallele_Bibl
            End If
            If Parallele_Bibl_chapitre <> "" Then
                Result_END = Result_END & "<br>" & Parallele_Bibl_chapitre
            End If
            ' Evangiles apocryphes
            If Paralleles_EvAp <> "" Then
                If Paralleles_EvAp.Length > 150 Then
                    Result_END = Result_END & "<br>" & Mid(Paralleles_EvAp, 1, 150) & "..."
                Else
                    Result_END = Result_END & "<br>" & Paralleles_EvAp
                End If
            End If
            ' Pères apostoliques
            If InStr(Paralleles_APF, "exact") = 0 Then
                If Paralleles_APF <> "" Then
                    Result_END = Result_END & "<br><b>%Parallèles Pères apostoliques</b> : " & Paralleles_APF
                End If
            Else
                Result_END = Result_END & "<br>%" & Paralleles_APF
            End If
            ' Oumrân
            If ParallOumran <> "" Then
                ' Replace acts on every colon. The bold opened before the bullet closes at the
                ' first colon, and each later colon also gets a closing tag.
                Result_END = Result_END & "<br><b>%" & Replace(ParallOumran, ":", "</b>:")
            End If
            If ParallQumran <> "" Then
                Result_END = Result_END & "<br><b>%" & Replace(ParallQumran, ":", "</b>:")
            End If
            ' Synoptiques
            If ParallChap_NT_AT_verset <> "" Then
                Result_END = Result_END & "<br>" & ParallChap_NT_AT_verset
                If ParallChap_NT_AT <> "" Then
                    Result_END = Result_END & "<br>" & ParallChap_NT_AT
                End If
            ElseIf ParallChap_NT_AT <> "" Then
                Result_END = Result_END & "<br>" & ParallChap_NT_AT
            End If
            ' Source Q
            If (livre = "Matthieu" Or livre = "Luc") AndAlso Parallele_Q = "" Then
                SourceQ(Trim(livre), Trim(chapitre), Trim(verset), Parallele_Q)
                If Parallele_Q <> "" Then
                    Parallele_Q = Replace(Parallele_Q, "-", "</b>-")
                    Result_END = Result_END & "<br>%<b>" & Parallele_Q
                End If
            End If
            ' Evangile de Thomas
            If (livre = "Matthieu" Or livre = "Luc" Or livre = "Marc" Or livre = "Jean" Or livre = "1 Corinthiens" Or livre = "Psaumes") AndAlso ParallEv_Thomas = "" Then
                Paralleles_EvThomas(Trim(livre), Trim(chapitre), Trim(verset), ParallEv_Thomas)
                ParallEv_Thomas2 = ParallEv_Thomas
                If ParallEv_Thomas <> "" Then
                    ParallEv_Thomas = Replace(ParallEv_Thomas, "-", "</b>-")
                    ' The anchor target is the text after "§" up to the next space. For "... §12
                    ' text", LienThomas is "12" and the link is "#*ETH_12".
                    Dim LienThomas As String = Mid(ParallEv_Thomas, InStr(ParallEv_Thomas, "§") + 1, ParallEv_Thomas.Length)
                    LienThomas = Mid(LienThomas, 1, InStr(LienThomas, " ") - 1)
                    LienThomas = "<a href = '#*ETH_" & LienThomas & "'>"
                    ParallEv_Thomas = LienThomas & ParallEv_Thomas & "</a>"
                    If ParallEv_Thomas <> "" Then
                        Result_END = Result_END & "<br>%<b>" & ParallEv_Thomas
                    End If
                End If
            End If
            ' Parallèles de Jude - 2 Pierre
            If Parall_NT_AT <> "" Then
                Result_END = Result_END & "<br><b>%Parallèles Jude & 2 Pierre</b> : " & Parall_NT_AT
            End If
            ' Parallèles de Jude - 1 Hénoch
            If Parallele_Jude_Henoch <> "" Then
                Result_END = Result_END & "<br>" & Parallele_Jude_Henoch
            End If
            ' Parallèles AT/NT
            If Parall_AT_NT <> "" Then
                Result_END = Result_END & "<br>" & Parall_AT_NT
            End If
            ' Parallèles en Josèphe
            Dim Preference As String = ""
            ' The Josephus lookups run only when preference 21 reads "#JOS#" and the book was
            ' classified as "AT".
            LectureDesPreferences(21, Preference)
            If Preference = "#JOS#" And AnalyseMorpho = "AT" Then
                Paralleles_Josephe2((livre), (chapitre), (verset), Paral_Josephe2, "")
            End If
            If Preference = "#JOS#" And AnalyseMorpho = "AT" Then
                Paralleles_Josephe(livre, chapitre, verset, Paral_Josephe, LienJosephe)
            End If
            Dim RefJosephe As String = ""
            Dim LienJosepheHtml As String = ""
            If InStr(Paral_Josephe2, "Josèphe :") <> 0 Then
                ' Keeps the text after the first colon, the one following "Josèphe". The part
                ' after "=" becomes the anchor with dots turned into colons. "Josèphe : Ab 1:2 =
                ' 3.4" gives the href "#*JOS_3:4" and the link text "Ab 1:2 = 3.4".
                Paral_Josephe2 = Trim(Mid(Paral_Josephe2, InStr(Paral_Josephe2, ":") + 1, Paral_Josephe2.Length))
                RefJosephe = Mid(Paral_Josephe2, InStr(Paral_Josephe2, "=") + 1, Paral_Josephe2.Length)
                RefJosephe = Replace(RefJosephe, ".", ":")
                LienJosepheHtml = "%<b>Parallèles AT / Josèphe</b> : <a href = '#*JOS_" & Trim(RefJosephe) & "'>" & Paral_Josephe2 & "</a>"
                If LienJosepheHtml <> "" Then
                    Result_END = Result_END & "<br>" & LienJosepheHtml
                End If
            End If
            If Paral_Josephe <> "" Then
                Result_END = Result_END & "<br>%<b>" & Replace(Paral_Josephe, ":", "</b>:")
            End If
            ' Used only when no link was built, meaning the text did not contain "Josèphe :". The
            ' line is then shown as plain bold-to-colon text.
            If Paral_Josephe2 <> "" And LienJosepheHtml = "" Then
                Result_END = Result_END & "<br>%<b>" & Replace(Paral_Josephe2, ":", "</b>:")
            End If
            Dim Chemin_Puce As String = ""
            fctNavigationGenerale.EmplacementDuFichier(383, Chemin_Puce)
            ' Each "%" section marker becomes the bullet image. This is why every section above
            ' adds a "%".
            Result_END = Replace(Result_END, "%", "<img src='" & Chemin_Puce & "' border='0' /> ")
            Result_END &= "</b><font color = 'black'>"
            ' Only occurrences followed by a space are highlighted. This keeps "Ab 3:1" from
            ' colouring the start of "Ab 3:12".
            Result_END = Replace(Result_END, VersetCherché_long & " ", "<font color = 'red'><b>" & VersetCherché_long & "</b><font color = 'black'> ")
            Ajouter_BibliParCategorie("#Synopses, Parallèles")
            Dim Chemin_PiedDePage As String = ""
            fctNavigationGenerale.EmplacementDuFichier(499, Chemin_PiedDePage)
            ' The footer file is read whole and put after the collected sections before the page
            ' is saved to its output path.
            Dim PiedDePage As New System.IO.StreamReader(Chemin_PiedDePage)
            Dim TextePiedDePage As String = ""
            TextePiedDePage = PiedDePage.ReadToEnd
            PiedDePage.Close()
            Dim Chemin_Sortie As String = ""
            fctNavigationGenerale.EmplacementDuFichier(532, Chemin_Sortie)
            fctNavigationGenerale.EnregistreCeDocument(Result_END & "<br>" & TextePiedDePage, Chemin_Sortie)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        ' Plain-text output starts here. Each section is put after a vbCrLf, in an order that
        ' differs from the HTML page.
        If Paral_Evang_6_7 <> "" Then
            paralleles = paralleles & vbCrLf & Paral_Evang_6_7
        End If
        '~~~> ajouter les parallèles (Samuel, Chroniques, Rois)
        If Parallele_Bibl_SR <> "" Then
            paralleles = paralleles & vbCrLf & Parallele_Bibl_SR
        End If
        '~~~> AT
        If Parallele_Bibl <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Bibliques (AT) : " & Parallele_Bibl
        End If
        ' Evangiles apocryphes
        If Paralleles_EvAp <> "" Then
            If Paralleles_EvAp.Length > 150 Then
                paralleles = paralleles & vbCrLf & Mid(Paralleles_EvAp, 1, 150) & "..."
            Else
                paralleles = paralleles & vbCrLf & Paralleles_EvAp
            End If
        End If
        ' Parallèles de Jude - Pierre
        If Parall_NT_AT <> "" Then
            ' Uses SortieParalleles, the copy taken before the red font tags were added, rather
            ' than Parall_NT_AT itself.
            paralleles = paralleles & vbCrLf & "Parallèles Jude - 2 Pierre : " & SortieParalleles
        End If
        ' Parallèles de Jude - 1 Hénoch
        If Parallele_Jude_Henoch <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Jude - 1 Hénoch : " & SortieParalleles2
        End If
        ' Parallèles AT/NT
        If Parall_AT_NT <> "" Then
            paralleles = paralleles & vbCrLf & Parall_AT_NT
        End If
        ' Pères apostoliques
        If Paralleles_APF <> "" And InStr(Paralleles_APF, "exact") = 0 Then
            paralleles = paralleles & vbCrLf & "Parallèles chez les Pères apostoliques : " & Paralleles_APF
        Else
            If Paralleles_APF <> "" Then paralleles = paralleles & vbCrLf & Paralleles_APF
        End If

        If ParallOumran <> "" Then
            paralleles = paralleles & vbCrLf & ParallOumran
        End If

        If ParallQumran <> "" Then
            paralleles = paralleles & vbCrLf & ParallQumran
        End If

        ' Parallèle en Josèphe
        If Paral_Josephe <> "" Then
            paralleles = paralleles & vbCrLf & Paral_Josephe
        End If
        ' Parallèle en Josèphe (avec lien cliquable)
        If Paral_Josephe2 <> "" Then
            paralleles = paralleles & vbCrLf & Paral_Josephe2
        End If

        ' Tests the HTML-formatted string but appends ParallEv_Thomas2, the copy without the link
        ' and bold tags.
        If ParallEv_Thomas <> "" Then
            paralleles = paralleles & vbCrLf & ParallEv_Thomas2
        End If

        If Parallele_Q <> "" Then
            paralleles = paralleles & vbCrLf & Parallele_Q
        End If


        If paralleles <> "" Then
            ' Removes the two-character vbCrLf put before the first section. This assumes
            ' paralleles arrived empty; otherwise the first two characters of the caller's text
            ' are dropped instead.
            paralleles = Mid(paralleles, 3, paralleles.Length)
        End If
        Try
            ' Removes the bold tags, "%" markers and ">>" left by the shared section strings, such
            ' as the headings in Parallele_Bibl_SR and Parall_AT_NT and the "</b>" put into
            ' Parallele_Q.
            paralleles = Replace(paralleles, "<b>", "")
            paralleles = Replace(paralleles, "</b>", "")
            paralleles = Replace(paralleles, "%", "")
            paralleles = Replace(paralleles, ">>", "")
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ' True when the key occurs in the line and is not followed by another digit.
    Private Function ContientVerset(ByVal ligne As String, ByVal cle As String) As Boolean
        ' InStr is 1-based, so suite is the 1-based position just past the match. ligne(suite - 1)
        ' reads that same character from the 0-based string.
        Dim pos As Integer = InStr(ligne, cle)
        Do While pos <> 0
            Dim suite As Integer = pos + cle.Length
            ' A match at the end of the line, or one followed by a non-digit, counts. For the key
            ' "Ab 3:1", "Ab 3:1 // X" gives True and "Ab 3:12" moves on to the next occurrence.
            If suite > ligne.Length OrElse Not Char.IsDigit(ligne(suite - 1)) Then Return True
            ' The search starts again just past the rejected match. A line like "Ab 3:12 Ab 3:1"
            ' is still accepted by its second occurrence.
            pos = InStr(suite, ligne, cle)
        Loop
        Return False
    End Function

End Class
