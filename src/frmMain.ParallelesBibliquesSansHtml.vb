' Builds the Bible-parallels section for one verse in two forms: an HTML block saved to disk, and
' a plain-text summary appended to the ByRef paralleles. Several line-based data files, located
' through EmplacementDuFichier, are scanned in turn with different match keys, and helper
' procedures fill further fragments; each result is kept in its own local string. The synoptic,
' Jude & 2 Pierre and Jude & 1 Hénoch lookups run only when ATouNT does not report "AT", and
' Josèphe only for "AT" books when preference 21 is "#JOS#". The fragments are then assembled
' twice: once as HTML with "%" markers turned into icons and file 499 appended, written to file
' 532, and once as plain text with bold tags and "%" stripped.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' livre, chapitre and verset are joined into keys such as "Luc 3:4" for every lookup.
    ''' paralleles is appended to rather than replaced, so any text the caller passes in is kept
    ''' ahead of the new lines.
    ''' </summary>
    Sub ParallelesBibliques_Threading_SansHtml(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles As String)
        Dim SourceQ_New_ As String = ""
        Dim EV_Thomas_ParNumeroVerset_New_ As String = ""
        Dim Fich As String = ""
        Dim ContenuFichierTempSaintJerome_ As String = ""
        Dim TrouveBibliques As Boolean = False
        Dim Jude_SP As String = ""
        Dim Syno_Chapitre_Nouveau As String = ""
        Dim Syno_Verset As String = ""
        Dim TypeAT As String = ""
        Dim CompareSaintJerome As String = ""
        Dim Ligne As String = ""
        Dim NewVerset As String = ""
        Dim ParallèlesAT_ContenuChapitre As String = ""
        Dim ParallèlesAT_ContenuVerset As String = ""
        Dim Syno_Chapitre As String = ""
        Dim Syno_ContenuVerset As String = ""
        Dim Jude_Bibli As String = ""
        Dim Jude_Henoch As String = ""
        Dim ParaJudeHen As String = ""
        Dim Autres_Syno_Chapitre As String = ""
        Dim LigneBis As String = ""
        Dim Bibli_AT As String = ""
        Dim ParallèlesAT_APF As String = ""
        Dim OTP_ As String = ""
        Dim OTP_Proph_ As String = ""
        Dim Josèphe2_ As String = ""
        Dim Josèphe_ As String = ""
        Dim SaintJerome_ParllAT As String = ""
        Dim EV_Thomas_SansHtml As String = ""
        Dim Evans As String = ""
        Dim AjoutJosèphe As String = ""

        ' TypeAT is later tested against "AT". A non-"AT" value enables the synoptic and Jude
        ' blocks, and "AT" enables the Josèphe lookups.
        Call ATouNT(livre, TypeAT)

        Dim StrReader As StreamReader

        '###################################################################################################################

        Select Case livre

            ' Bibli_AT is filled only for these books. For any other book it stays empty and is
            ' skipped in both assemblies.
            Case "1 Samuel", "2 Samuel", "1 Chroniques", "2 Chroniques", "1 Rois", "2 Rois", "Isaïe", "Esaïe", "Jérémie"
                '*DEB***     Samuel chroniques Rois
                Paralleles_SamuelChroniquesRoisNew_Threading(livre, chapitre, verset, Bibli_AT)
                '*FIN***    Samuel chroniques Rois

        End Select

        '###################################################################################################################

        Call EmplacementDuFichier(529, Fich)

        ' The trailing ";" makes the prefix test exact on the verse number: "1 Rois 2:1;" matches
        ' a line starting "1 Rois 2:1;..." but not one starting "1 Rois 2:10;...".
        Ligne = livre & " " & chapitre & ":" & verset & ";"

        ' The reader is opened outside the Try, so a missing file raises out of the whole method
        ' instead of being logged.
        StrReader = New StreamReader(Fich)
        Try
            Do While StrReader.Peek <> -1
                ContenuFichierTempSaintJerome_ = StrReader.ReadLine()
                If Strings.Left(ContenuFichierTempSaintJerome_, Ligne.Length) = Ligne Then
                    ' Only the first matching line is used (Exit Do follows). Its ";" separators
                    ' become " = " so the reference list reads as an equation chain.
                    Syno_Verset = Replace(ContenuFichierTempSaintJerome_, ";", " = ")

                    TrouveBibliques = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' Closing after the Try releases the file even when a read error was logged and the loop
        ' ended early.
        StrReader.Close()
        If TrouveBibliques = True Then
            ' This lookup runs for every book, not only those listed in the Select Case above, so
            ' any book with a line in this file gets the block.
            Syno_Chapitre_Nouveau = "<b>%Parallèles Bibliques (Samuel, Chroniques, Rois)</b> : " & Syno_Verset
        End If
        Syno_Verset = ""

        ' Errors from this helper are dropped without logging, and ParallèlesAT_APF keeps whatever
        ' value it had when the error occurred.
        Try
            '*** Parallèles PèresApostoliques ***
            Paralleles_APF_New(livre, chapitre, verset, ParallèlesAT_APF, SaintJerome_ParllAT)

        Catch ex As Exception
        End Try

        Try
            Paralleles_Evans(livre, chapitre, verset, Evans)
        Catch ex As Exception
            Evans = Evans
        End Try


        ' Unlike the neighbouring helpers, this call has no Try, so an exception here leaves the
        ' method before either output is built.
        Call Paralleles_OTP(livre, chapitre, verset, OTP_, OTP_Proph_)

        '*** Parallèles AT *** (chapitre entier)
        Call EmplacementDuFichier(530, Fich)

        StrReader = New StreamReader(Fich)
        TrouveBibliques = False
        ' DecodeAbrev fills CompareSaintJerome with the form of the book name used as the key in
        ' this file and in files 540 and 534.
        Call DecodeAbrev(livre, CompareSaintJerome)
        Ligne = CompareSaintJerome & " " & chapitre & ":"
        ' NewVerset is the full "book chapter:verse" key. It is reused at the end of the HTML
        ' assembly for red highlighting, unless the synoptic block overwrites it.
        NewVerset = Ligne & verset
        Try
            Do While StrReader.Peek <> -1
                ContenuFichierTempSaintJerome_ = StrReader.ReadLine()
                ' Unlike the anchored ";" match above, this is a substring test on "book
                ' chapter:". Every line mentioning the chapter anywhere is taken, which builds the
                ' whole-chapter list.
                If InStr(ContenuFichierTempSaintJerome_, Ligne) <> 0 Then
                    ContenuFichierTempSaintJerome_ = Trim(ContenuFichierTempSaintJerome_)
                    If Mid(ContenuFichierTempSaintJerome_, 1, 1) <> "|" Then
                        ContenuFichierTempSaintJerome_ = Mid(ContenuFichierTempSaintJerome_, InStr(ContenuFichierTempSaintJerome_, "|") - 1, ContenuFichierTempSaintJerome_.Length)
                    End If
                    ContenuFichierTempSaintJerome_ = Mid(ContenuFichierTempSaintJerome_, 2, ContenuFichierTempSaintJerome_.Length)
                    ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "|*", "")
                    ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "|", ", ")
                    ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "*", "")
                    ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, ",", "")
                    ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, vbCrLf, "")
                    ContenuFichierTempSaintJerome_ = Trim(ContenuFichierTempSaintJerome_)
                    ' A space before a repeated book name marks the start of another reference, so
                    ' it is turned into a " // " separator.
                    ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, " " & CompareSaintJerome, " // " & CompareSaintJerome)

                    'parallèles par verset
                    If InStr(ContenuFichierTempSaintJerome_, "@") = 0 Then ParallèlesAT_ContenuChapitre = ParallèlesAT_ContenuChapitre & " | " & ContenuFichierTempSaintJerome_
                    ' There is no Exit Do, so when several lines match the verse, the last one
                    ' read is the one kept.
                    If ContientVerset(ContenuFichierTempSaintJerome_, NewVerset) AndAlso ContenuFichierTempSaintJerome_.Contains("@") = False Then
                        ParallèlesAT_ContenuVerset = ContenuFichierTempSaintJerome_
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        StrReader.Close()

        If ParallèlesAT_ContenuChapitre <> "" Then
            ParallèlesAT_ContenuChapitre = Mid(ParallèlesAT_ContenuChapitre, 4, ParallèlesAT_ContenuChapitre.Length)
            ParallèlesAT_ContenuChapitre = Replace(ParallèlesAT_ContenuChapitre, vbCrLf, "")
            ParallèlesAT_ContenuChapitre = Replace(ParallèlesAT_ContenuChapitre, "|", " ; ")
            ParallèlesAT_ContenuChapitre = "<b>%Parallèles (chapitre entier)</b> : " & ParallèlesAT_ContenuChapitre
            ParallèlesAT_ContenuChapitre = Replace(ParallèlesAT_ContenuChapitre, "; ,", ", ")
        End If

        '*** Parallèles AT/NT *** (versets)
        Call EmplacementDuFichier(540, Fich)
        StrReader = New StreamReader(Fich)
        Call DecodeAbrev(livre, CompareSaintJerome)
        ' Both keys are bounded by a leading ";". Ligne needs the verse closed by ";", and
        ' LigneBis catches a range that starts at this verse, such as ";Book 3:4-6". All matching
        ' lines are collected.
        Ligne = ";" & CompareSaintJerome & " " & chapitre & ":" & verset & ";"
        LigneBis = ";" & CompareSaintJerome & " " & chapitre & ":" & verset & "-"
        Try
            Do While StrReader.Peek <> -1
                ContenuFichierTempSaintJerome_ = StrReader.ReadLine()
                If InStr(ContenuFichierTempSaintJerome_, Ligne) <> 0 Or InStr(ContenuFichierTempSaintJerome_, LigneBis) <> 0 Then
                    ContenuFichierTempSaintJerome_ = Trim(ContenuFichierTempSaintJerome_)
                    Autres_Syno_Chapitre = Autres_Syno_Chapitre & " " & Replace(ContenuFichierTempSaintJerome_, ";", ", ")
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        StrReader.Close()

        If Autres_Syno_Chapitre <> "" Then
            Autres_Syno_Chapitre = Replace(Autres_Syno_Chapitre, ", ", " ")
            Autres_Syno_Chapitre = "<b>%Parallèles AT/NT</b> : " & Autres_Syno_Chapitre
        End If


        ' The block below runs only for books that ATouNT does not report as "AT".
        If TypeAT <> "AT" Then

            Dim Synoptiques As String = ""
            Dim SynoptiquesVerset As String = ""

            '*** Synoptiques *** (chapitre entier)
            Call EmplacementDuFichier(533, Fich)
            StrReader = New StreamReader(Fich)
            TrouveBibliques = False
            CompareSaintJerome = ""
            Call DecodeAbrev(livre, CompareSaintJerome)
            ' This key uses livre as passed in, not the DecodeAbrev form used for files 530 and
            ' 540. It also replaces NewVerset, so later red highlighting follows this form for
            ' these books.
            Ligne = livre & " " & chapitre & ":"
            NewVerset = Ligne & verset
            Try
                Do While StrReader.Peek <> -1
                    ContenuFichierTempSaintJerome_ = StrReader.ReadLine()
                    If InStr(ContenuFichierTempSaintJerome_, Ligne) <> 0 Then
                        ContenuFichierTempSaintJerome_ = Trim(ContenuFichierTempSaintJerome_)
                        If Mid(ContenuFichierTempSaintJerome_, 1, 1) <> "|" Then
                            ContenuFichierTempSaintJerome_ = Mid(ContenuFichierTempSaintJerome_, InStr(ContenuFichierTempSaintJerome_, "|") - 1, ContenuFichierTempSaintJerome_.Length)
                        End If
                        ContenuFichierTempSaintJerome_ = Mid(ContenuFichierTempSaintJerome_, 2, ContenuFichierTempSaintJerome_.Length)
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "|*", "")
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "|", ", ")
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "*", "")
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, ",", "")
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, vbCrLf, "")
                        ContenuFichierTempSaintJerome_ = Trim(ContenuFichierTempSaintJerome_)
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, " " & CompareSaintJerome, " // " & CompareSaintJerome)

                        ' Same collection rules as the chapter-wide scan above: "@" lines are
                        ' skipped, and the last line matching the verse wins.
                        If InStr(ContenuFichierTempSaintJerome_, "@") = 0 Then Syno_Chapitre = Syno_Chapitre & " | " & ContenuFichierTempSaintJerome_
                        If ContientVerset(ContenuFichierTempSaintJerome_, NewVerset) AndAlso ContenuFichierTempSaintJerome_.Contains("@") = False Then
                            Syno_ContenuVerset = ContenuFichierTempSaintJerome_
                        End If
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            StrReader.Close()

            Dim SynoptiquesTexte As String = ""
            If Syno_Chapitre <> "" Then
                Syno_Chapitre = Mid(Syno_Chapitre, 4, Syno_Chapitre.Length)
                Syno_Chapitre = Replace(Syno_Chapitre, vbCrLf, "")
                Syno_Chapitre = Replace(Syno_Chapitre, "|", " ; ")
                Syno_Chapitre = "<b>%Synoptiques (chapitre entier)</b> : " & Syno_Chapitre
                Syno_Chapitre = Replace(Syno_Chapitre, "; ,", ", ")
                ' The "book chapter:" prefix is wrapped in red and then switched back to black
                ' wherever it occurs in the chapter list.
                Syno_Chapitre = Replace(Syno_Chapitre, Ligne, "<font color = 'red'>" & Ligne & "<font color = 'black'>")
            End If

            ' Both strings are still empty here, so this branch is entered every time, but the
            ' helper is called only for the four Gospels. SynoptiquesVerset is seeded with "2"
            ' before the call.
            If SynoptiquesTexte = "" And SynoptiquesVerset = "" Then
                SynoptiquesVerset = "2"
                If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                    Try
                        Call Paralleles_Synoptiques(livre, chapitre, verset, Synoptiques, SynoptiquesVerset)
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' Synoptiques only gates this block; the displayed text comes from Syno_ContenuVerset
            ' and SynoptiquesVerset.
            If Syno_ContenuVerset <> "" Or Synoptiques <> "" Then
                Syno_ContenuVerset = Replace(Syno_ContenuVerset, vbCrLf, "")
                Syno_ContenuVerset = Replace(Syno_ContenuVerset, "|", " ; ")
                If Syno_ContenuVerset = "" Then
                    ' With no verse line, SynoptiquesTexte is still empty, so it takes the value
                    ' of SynoptiquesVerset, and that becomes the whole synoptic entry.
                    SynoptiquesTexte = Mid(SynoptiquesTexte, InStr(SynoptiquesTexte, ":") + 1, SynoptiquesTexte.Length)
                    If Syno_ContenuVerset = "" Then Syno_ContenuVerset = SynoptiquesVerset
                    If SynoptiquesTexte = "" Then SynoptiquesTexte = SynoptiquesVerset
                    Syno_ContenuVerset = "<b>%Synoptiques</b> : " & vbCrLf & SynoptiquesTexte
                Else
                    ' When a verse line exists, the first two characters of SynoptiquesVerset are
                    ' dropped before it is appended below the verse line.
                    SynoptiquesVerset = Mid(SynoptiquesVerset, 3, SynoptiquesVerset.Length)
                    Syno_ContenuVerset = "<b>%Synoptiques</b> : " & Syno_ContenuVerset & "<br><br>" & vbCrLf & SynoptiquesVerset
                End If
                Syno_ContenuVerset = Replace(Syno_ContenuVerset, "; ,", ", ")
            End If

            '*** Jude & 2 Pierre *** (versets)
            Call EmplacementDuFichier(534, Fich)
            StrReader = New StreamReader(Fich)
            TrouveBibliques = False
            CompareSaintJerome = ""
            Call DecodeAbrev(livre, CompareSaintJerome)
            ' A match must not be followed by a digit. There is no Exit Do, so the last matching
            ' line overwrites Jude_Bibli.
            Ligne = CompareSaintJerome & " " & chapitre & ":" & verset
            Try
                Do While StrReader.Peek <> -1
                    ContenuFichierTempSaintJerome_ = StrReader.ReadLine()
                    ' ContientVerset is called on the raw line, before trimming and the "|"
                    ' clean-up that follows.
                    If ContientVerset(ContenuFichierTempSaintJerome_, Ligne) Then
                        ContenuFichierTempSaintJerome_ = Trim(ContenuFichierTempSaintJerome_)
                        If Mid(ContenuFichierTempSaintJerome_, 1, 1) <> "|" Then
                            ContenuFichierTempSaintJerome_ = Mid(ContenuFichierTempSaintJerome_, InStr(ContenuFichierTempSaintJerome_, "|") - 1, ContenuFichierTempSaintJerome_.Length)
                        End If
                        ContenuFichierTempSaintJerome_ = Mid(ContenuFichierTempSaintJerome_, 2, ContenuFichierTempSaintJerome_.Length)
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "|*", "")
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "|", ", ")
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, "*", "")
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, ",", "")
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, vbCrLf, "")
                        ContenuFichierTempSaintJerome_ = Trim(ContenuFichierTempSaintJerome_)
                        ContenuFichierTempSaintJerome_ = Replace(ContenuFichierTempSaintJerome_, " " & CompareSaintJerome, " // " & CompareSaintJerome)
                        ' Runs of six spaces left in the line are treated as separators between
                        ' references and become " // ".
                        Jude_Bibli = Replace(ContenuFichierTempSaintJerome_, "      ", " // ")
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            StrReader.Close()
            If Jude_Bibli <> "" Then
                Jude_Bibli = Replace(Jude_Bibli, vbCrLf, "")
                Jude_Bibli = Replace(Jude_Bibli, "|", " ; ")
                Jude_Bibli = Replace(Jude_Bibli, "; ,", ", ")
                ' Jude_SP keeps the text before the red highlighting so the plain-text summary can
                ' use it.
                Jude_SP = Jude_Bibli
                Jude_Bibli = Replace(Jude_Bibli, Ligne, "<font color = 'red'>" & Ligne & "<font color = 'black'>")
            End If

            '*** Jude & 1 Hénoch ***
            If livre = "Jude" Then
                Call EmplacementDuFichier(535, Fich)
                ' Same anchored ";" key as the first lookup: a line-start match, with only the
                ' first hit used.
                Ligne = livre & " " & chapitre & ":" & verset & ";"
                StrReader = New StreamReader(Fich)
                Try
                    Do While StrReader.Peek <> -1
                        ContenuFichierTempSaintJerome_ = StrReader.ReadLine()
                        If Strings.Left(ContenuFichierTempSaintJerome_, Ligne.Length) = Ligne Then
                            ' The ";" separators become " cf. ". ParaJudeHen keeps this unlabelled
                            ' copy for the plain-text summary, while Jude_Henoch gets the HTML
                            ' label.
                            Jude_Henoch = Replace(ContenuFichierTempSaintJerome_, ";", " cf. ")
                            ParaJudeHen = Jude_Henoch
                            TrouveBibliques = True
                            Exit Do
                        End If
                    Loop
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
                StrReader.Close()

                If TrouveBibliques = True Then
                    Jude_Henoch = "<b>%Parallèles Bibliques (Jude & 1 Hénoch)</b> : " & Jude_Henoch
                End If
            End If

        End If

        '************************  ASSEMBLAGE ******************************************
        '************************  ASSEMBLAGE ******************************************

        Try
            Dim EmplacementIconePLL As String = ""
            Dim ParallelesBibliques As String = ""
            Call EmplacementDuFichier(531, EmplacementIconePLL)
            ParallelesBibliques = "<a name = 'PLL'><a href = '#menu'><img alt = 'Parallèles Bibliques' src='" & EmplacementIconePLL & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Parallèles Bibliques</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>"

            If Bibli_AT <> "" Then
                ParallelesBibliques = ParallelesBibliques & Bibli_AT
            End If
            If Syno_Chapitre_Nouveau <> "" Then
                ParallelesBibliques = ParallelesBibliques & Syno_Chapitre_Nouveau
            End If
            If ParallèlesAT_ContenuVerset <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<b>%Parallèles (AT)</b> : " & ParallèlesAT_ContenuVerset
            End If
            If ParallèlesAT_ContenuChapitre <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<br>" & ParallèlesAT_ContenuChapitre
            End If
            If Evans <> "" Then
                ' Evans is cut to 150 characters plus "..." in both the HTML and the plain-text
                ' output.
                If Evans.Length > 150 Then
                    ParallelesBibliques = ParallelesBibliques & "<br>" & Mid(Evans, 1, 150) & "..."
                Else
                    ParallelesBibliques = ParallelesBibliques & "<br>" & Evans
                End If
            End If

            ' A result containing "exact" is added as it stands, after an icon marker and without
            ' the Pères apostoliques label.
            If InStr(ParallèlesAT_APF, "exact") = 0 Then
                If ParallèlesAT_APF <> "" Then
                    ParallelesBibliques = ParallelesBibliques & "<br><b>%Parallèles Pères apostoliques</b> : " & ParallèlesAT_APF
                End If
            Else
                ParallelesBibliques = ParallelesBibliques & "<br>%" & ParallèlesAT_APF
            End If

            If OTP_ <> "" Then
                ' Replace acts on every ":" in the string, so each colon gets a "</b>" before it,
                ' not only the first one.
                ParallelesBibliques = ParallelesBibliques & "<br><b>%" & Replace(OTP_, ":", "</b>:")
            End If
            If OTP_Proph_ <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<br><b>%" & Replace(OTP_Proph_, ":", "</b>:")
            End If

            If Syno_ContenuVerset <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<br>" & Syno_ContenuVerset
                If Syno_Chapitre <> "" Then
                    ParallelesBibliques = ParallelesBibliques & "<br>" & Syno_Chapitre
                End If
            ElseIf Syno_Chapitre <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<br>" & Syno_Chapitre
            End If

            If (livre = "Matthieu" Or livre = "Luc") AndAlso SourceQ_New_ = "" Then
                Call SourceQ(Trim(livre), Trim(chapitre), Trim(verset), SourceQ_New_)
                If SourceQ_New_ <> "" Then
                    ' Each "-" gets "</b>" before it, so the bold opened just before ends at the
                    ' first hyphen.
                    SourceQ_New_ = Replace(SourceQ_New_, "-", "</b>-")
                    ParallelesBibliques = ParallelesBibliques & "<br>%<b>" & SourceQ_New_
                End If
            End If

            If (livre = "Matthieu" Or livre = "Luc" Or livre = "Marc" Or livre = "Jean" Or livre = "1 Corinthiens" Or livre = "Psaumes") AndAlso EV_Thomas_ParNumeroVerset_New_ = "" Then
                Call Paralleles_EvThomas(Trim(livre), Trim(chapitre), Trim(verset), EV_Thomas_ParNumeroVerset_New_)
                ' EV_Thomas_SansHtml keeps the helper's text before the bold and link markup, for
                ' the plain-text summary.
                EV_Thomas_SansHtml = EV_Thomas_ParNumeroVerset_New_
                If EV_Thomas_ParNumeroVerset_New_ <> "" Then
                    EV_Thomas_ParNumeroVerset_New_ = Replace(EV_Thomas_ParNumeroVerset_New_, "-", "</b>-")
                    ' The anchor id is the text after "§" up to the next space. For example, "...
                    ' §12 ..." gives "#*ETH_12". If no space follows, Mid gets a negative length
                    ' and throws, so the Catch skips the rest of the HTML, but the plain text is
                    ' still built.
                    Dim LienThomas As String = Mid(EV_Thomas_ParNumeroVerset_New_, InStr(EV_Thomas_ParNumeroVerset_New_, "§") + 1, EV_Thomas_ParNumeroVerset_New_.Length)
                    LienThomas = Mid(LienThomas, 1, InStr(LienThomas, " ") - 1)
                    LienThomas = "<a href = '#*ETH_" & LienThomas & "'>"
                    EV_Thomas_ParNumeroVerset_New_ = LienThomas & EV_Thomas_ParNumeroVerset_New_ & "</a>"
                    If EV_Thomas_ParNumeroVerset_New_ <> "" Then
                        ParallelesBibliques = ParallelesBibliques & "<br>%<b>" & EV_Thomas_ParNumeroVerset_New_
                    End If
                End If
            End If

            If Jude_Bibli <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<br><b>%Parallèles Jude & 2 Pierre</b> : " & Jude_Bibli
            End If
            If Jude_Henoch <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<br>" & Jude_Henoch
            End If
            If Autres_Syno_Chapitre <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<br>" & Autres_Syno_Chapitre
            End If

            Dim PreferenceJosephe As String = ""
            Dim AjoutJosèphe2 As String = ""
            ' Both Josèphe helpers run only when preference 21 reads "#JOS#" and the book is "AT".
            ' Paralleles_Josephe2 fills Josèphe_, while Paralleles_Josephe fills Josèphe2_.
            Call LectureDesPreferences(21, PreferenceJosephe)

            If PreferenceJosephe = "#JOS#" And TypeAT = "AT" Then
                Paralleles_Josephe2(livre, chapitre, verset, Josèphe_, AjoutJosèphe2)
            End If

            If PreferenceJosephe = "#JOS#" And TypeAT = "AT" Then
                Paralleles_Josephe(livre, chapitre, verset, Josèphe2_, AjoutJosèphe)
            End If

            Dim NuméroVersetJosèphe As String = ""
            Dim ParalJosèphe_ChapitreEntier As String = ""

            ' The "Josèphe :" label is stripped, and the text after the first "=" becomes the
            ' anchor with "." turned into ":". For example, "... = 5.3" links to "#*JOS_5:3". The
            ' stripped Josèphe_ is still used by the plain-text summary.
            If InStr(Josèphe_, "Josèphe :") <> 0 Then
                Josèphe_ = Trim(Mid(Josèphe_, InStr(Josèphe_, ":") + 1, Josèphe_.Length))
                NuméroVersetJosèphe = Mid(Josèphe_, InStr(Josèphe_, "=") + 1, Josèphe_.Length)
                NuméroVersetJosèphe = Replace(NuméroVersetJosèphe, ".", ":")
                ParalJosèphe_ChapitreEntier = "%<b>Parallèles AT / Josèphe</b> : <a href = '#*JOS_" & Trim(NuméroVersetJosèphe) & "'>" & Josèphe_ & "</a>"
                If ParalJosèphe_ChapitreEntier <> "" Then ParallelesBibliques = ParallelesBibliques & "<br>" & ParalJosèphe_ChapitreEntier
            End If
            If Josèphe2_ <> "" Then
                ParallelesBibliques = ParallelesBibliques & "<br>%<b>" & Replace(Josèphe2_, ":", "</b>:")
            End If
            ' Josèphe_ is added raw only when it had no "Josèphe :" label, because a labelled
            ' value has already been added as a link.
            If Josèphe_ <> "" AndAlso ParalJosèphe_ChapitreEntier = "" Then
                ParallelesBibliques = ParallelesBibliques & "<br>%<b>" & Replace(Josèphe_, ":", "</b>:")
            End If


            Dim Emplacement_EndLink_IconePLL As String = ""
            Call EmplacementDuFichier(383, Emplacement_EndLink_IconePLL)

            ' Every "%" in the assembled HTML becomes the icon, including any "%" that came from
            ' the data files.
            ParallelesBibliques = Replace(ParallelesBibliques, "%", "<img src='" & Emplacement_EndLink_IconePLL & "' border='0' /> ")

            ParallelesBibliques = ParallelesBibliques & "</b><font color = 'black'>"
            ' Only occurrences of NewVerset followed by a space are highlighted. This keeps "Luc
            ' 3:4" from matching inside "Luc 3:41".
            ParallelesBibliques = Replace(ParallelesBibliques, NewVerset & " ", "<font color = 'red'><b>" & NewVerset & "</b><font color = 'black'> ")

            Call Ajouter_BibliParCategorie("#Synopses, Parallèles")

            Dim NOMFICHIER As String = ""
            Call EmplacementDuFichier(499, NOMFICHIER)

            ' The whole of file 499 is appended after the generated block, and the combined text
            ' is saved to file 532.
            Dim SReader_1 As StreamReader = New StreamReader(NOMFICHIER)
            Dim FichierParallèlesTexteEntier As String = ""
            FichierParallèlesTexteEntier = SReader_1.ReadToEnd
            SReader_1.Close()

            Dim NOMFICHIER2 As String = ""
            Call EmplacementDuFichier(532, NOMFICHIER2)
            Call EnregistreCeDocument(ParallelesBibliques & "<br>" & FichierParallèlesTexteEntier, NOMFICHIER2)

        Catch ex As Exception
            ' Any failure while building the HTML is logged and the save is skipped. The
            ' plain-text summary below is still built.
            BP_Log("frmMain.ParallelesBibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        '************************  ASSEMBLAGE ******************************************

        If Bibli_AT <> "" Then
            ' Every piece is prefixed with vbCrLf. The chapter-wide AT list and the synoptic
            ' blocks are not included in this summary.
            paralleles = paralleles & vbCrLf & Bibli_AT
        End If
        If Syno_Chapitre_Nouveau <> "" Then
            paralleles = paralleles & vbCrLf & Syno_Chapitre_Nouveau
        End If
        If ParallèlesAT_ContenuVerset <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Bibliques (AT) : " & ParallèlesAT_ContenuVerset
        End If
        If Evans <> "" Then
            If Evans.Length > 150 Then
                paralleles = paralleles & vbCrLf & Mid(Evans, 1, 150) & "..."
            Else
                paralleles = paralleles & vbCrLf & Evans
            End If
        End If
        If Jude_Bibli <> "" Then
            ' The test uses the highlighted Jude_Bibli, but the text appended is Jude_SP, the copy
            ' without the font tags.
            paralleles = paralleles & vbCrLf & "Parallèles Jude - 2 Pierre : " & Jude_SP
        End If
        If Jude_Henoch <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Jude - 1 Hénoch : " & ParaJudeHen
        End If
        If Autres_Syno_Chapitre <> "" Then
            paralleles = paralleles & vbCrLf & Autres_Syno_Chapitre
        End If

        If ParallèlesAT_APF <> "" And InStr(ParallèlesAT_APF, "exact") = 0 Then
            paralleles = paralleles & vbCrLf & "Parallèles chez les Pères apostoliques : " & ParallèlesAT_APF
        ElseIf ParallèlesAT_APF <> "" Then
            paralleles = paralleles & vbCrLf & ParallèlesAT_APF
        End If

        If OTP_ <> "" Then
            paralleles = paralleles & vbCrLf & OTP_
        End If
        If OTP_Proph_ <> "" Then
            paralleles = paralleles & vbCrLf & OTP_Proph_
        End If

        If Josèphe2_ <> "" Then
            paralleles = paralleles & vbCrLf & Josèphe2_
        End If
        If Josèphe_ <> "" Then
            paralleles = paralleles & vbCrLf & Josèphe_
        End If

        If EV_Thomas_ParNumeroVerset_New_ <> "" Then
            paralleles = paralleles & vbCrLf & EV_Thomas_SansHtml
        End If
        If SourceQ_New_ <> "" Then
            paralleles = paralleles & vbCrLf & SourceQ_New_
        End If

        If paralleles <> "" Then
            ' Dropping the first two characters removes the vbCrLf in front of the first appended
            ' piece. This matches only when paralleles arrived empty.
            paralleles = Mid(paralleles, 3, paralleles.Length)
        End If

        Try
            paralleles = Replace(paralleles, "<b>", "")
            paralleles = Replace(paralleles, "</b>", "")
            paralleles = Replace(paralleles, "%", "")
            ' Removing ">>" and the bold tags leaves any other HTML, such as the red font tags in
            ' Syno_Chapitre_Nouveau-free fragments, untouched only where no such tags were added;
            ' the font tags from Jude_Bibli never reach this text.
            paralleles = Replace(paralleles, ">>", "")

        Catch ex As Exception
            BP_Log("frmMain.ParallelesBibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

End Class
