' Builds two HTML study sections for one Bible reference: a critical-apparatus section and a
' biblical-themes section. Both routines read the reference from the configuration file at
' location 934, or from leversetencours when it is set. They then scan plain-text data files line
' by line with StreamReader and save an HTML fragment through EnregistreCeDocument.
' Apparat_Mirecurensia_Threading2 finds the verse's apparatus entry, shows the lemma in red inside
' the Hebrew verse and shows the variant in blue. Exegese_ThemesFR_Threading gathers theme numbers
' from three searches and turns each one into a linked title through
' ThemesFR_NumThemesToTitre_Threading. Every file path comes from EmplacementDuFichier by numeric
' code.
Imports System.IO 
Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Reads the reference, fetches the BHS verse, finds the apparatus entry for that verse and
    ''' saves the apparatus section as HTML at location 452. An entry is searched for only inside
    ''' the block that follows the book's "@" header line.
    ''' </summary>
    Private Sub Apparat_Mirecurensia_Threading2()

        Dim fich As String = ""
        'Lecture de l'emplacement du fichier de configuration
        'config_livre + " " + config_chapitre + ":" + config_verset + "_" + config_mot +"\n"
        EmplacementDuFichier(934, fich)
        Dim config_lines As String = My.Computer.FileSystem.ReadAllText(fich)

        ' The reference is parsed from the end. The verse is everything after the last ":", the
        ' chapter is the word just before it, and the book is all that remains. Example: "1 Rois
        ' 2:5" gives book "1 Rois", chapter "2" and verse "5", so a book name containing spaces
        ' survives.
        config_lines = StrReverse(config_lines)
        'Taper normalement
        Dim config_verset As String = config_lines
        config_verset = Mid(config_verset, 1, InStr(config_verset, ":") - 1)
        config_lines = Mid(config_lines, InStr(config_lines, ":") + 1, config_lines.Length)
        config_verset = StrReverse(config_verset)
        Dim config_chapitre As String = Trim(Mid(config_lines, 1, InStr(config_lines, " ") - 1))
        config_chapitre = StrReverse(config_chapitre)
        config_lines = Mid(config_lines, InStr(config_lines, " ") + 1, config_lines.Length)
        Dim config_livre As String = StrReverse(config_lines)

        'Si un lever de sentence est sélectionné on le convertit en config pour trouver l'ancre
        'config_livre + "_" + config_chapitre+":"+config_verset+"_"+config_mot
        Dim config_mot As String = ""
        ' When leversetencours is nonempty, it replaces the file's reference and has the form
        ' book_chapter:verse. Example: "Gn_1:3" gives book "Gn", chapter "1" and verse "3". The
        ' verse is everything after the first ":".
        If leversetencours <> "" Then
            config_livre = leversetencours
            config_livre = Mid(config_livre, 1, InStr(config_livre, "_") - 1)
            config_chapitre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            config_chapitre = Mid(config_chapitre, 1, InStr(config_chapitre, ":") - 1)
            config_verset = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        DecodeAbrev(config_livre, config_mot)

        '*****************
        'Traite apparat critique Biblia Mirecurensia
        Dim BMU As String = ""
        EmplacementDuFichier(451, BMU)

        Dim versetfr As String = ""

        LireBible_BW_Threading(config_livre, config_chapitre, config_verset, "BHS", versetfr, "", False)
        ' Drops everything up to the first space of the text returned by LireBible_BW_Threading,
        ' before the Hebrew is converted.
        versetfr = Mid(versetfr, InStr(versetfr, " ") + 1, versetfr.Length)
        HebreuUni_BetaSansAccents(versetfr)
        OLBHEBtoUniRTF(versetfr, versetfr)
        ' Maqaf characters become spaces here and in the lemma and variant below, so a lemma still
        ' matches the verse word for word.
        versetfr = Replace(versetfr, "־", " ")

        Dim fichFR As New StreamReader(BMU)
        Dim enr As String = ""
        DecodeAbrev(config_livre, config_mot)
        ' The book block opens with a line equal to "@" plus whatever DecodeAbrev leaves in
        ' config_mot. The verse key is chapter:verse followed by ";", so chapter 1, verse 3 gives
        ' "1:3;".
        Dim enteteLivre As String = "@" + config_mot
        Dim cleVerset As String = config_chapitre + ":" + config_verset + ";"

        Dim result As String = ""
        Dim entreeApparat As String = ""

        Try
            While fichFR.Peek <> -1
                enr = fichFR.ReadLine
                enr = Trim(enr)
                ' A trailing a, b, c, d or e is stripped, in that order, so a line
                ' such as "1:3a" compares as "1:3".
                If Strings.Right(enr, 1) = "a" Then enr = Mid(enr, 1, enr.Length - 1)
                If Strings.Right(enr, 1) = "b" Then enr = Mid(enr, 1, enr.Length - 1)
                If Strings.Right(enr, 1) = "c" Then enr = Mid(enr, 1, enr.Length - 1)
                If Strings.Right(enr, 1) = "d" Then enr = Mid(enr, 1, enr.Length - 1)
                If Strings.Right(enr, 1) = "e" Then enr = Mid(enr, 1, enr.Length - 1)
                If enr = enteteLivre Then
                    ' Lines inside the book block are not trimmed. The first line holding "@" is
                    ' the next book's header, so the search ends there without an entry.
                    Do While fichFR.Peek <> -1
                        enr = fichFR.ReadLine
                        If InStr(enr, "@") Then GoTo exit_try
                        If Strings.Right(enr, 1) = "a" Then enr = Mid(enr, 1, enr.Length - 1)
                        If Strings.Right(enr, 1) = "b" Then enr = Mid(enr, 1, enr.Length - 1)
                        If Strings.Right(enr, 1) = "c" Then enr = Mid(enr, 1, enr.Length - 1)
                        If Strings.Right(enr, 1) = "d" Then enr = Mid(enr, 1, enr.Length - 1)
                        If Strings.Right(enr, 1) = "e" Then enr = Mid(enr, 1, enr.Length - 1)
                        ' The ";" in cleVerset keeps "1:3" from matching "1:30". A line that
                        ' is exactly "1:3" once its letter suffix is gone also matches.
                        If Strings.Left(enr, cleVerset.Length) = cleVerset Or enr = Mid(cleVerset, 1, cleVerset.Length - 1) Then
                            entreeApparat &= enr
                            ' Lines after the matching one join the same entry while they hold
                            ' ";". The first line without one ends the whole search, and so does
                            ' the end of the file, keeping what was already collected.
                            Do While fichFR.Peek <> -1
                                enr = fichFR.ReadLine
                                If Strings.Right(enr, 1) = "a" Then enr = Mid(enr, 1, enr.Length - 1)
                                If Strings.Right(enr, 1) = "b" Then enr = Mid(enr, 1, enr.Length - 1)
                                If Strings.Right(enr, 1) = "c" Then enr = Mid(enr, 1, enr.Length - 1)
                                If Strings.Right(enr, 1) = "d" Then enr = Mid(enr, 1, enr.Length - 1)
                                If Strings.Right(enr, 1) = "e" Then enr = Mid(enr, 1, enr.Length - 1)
                                If InStr(enr, ";") = 0 Then GoTo exit_try
                                entreeApparat &= enr
                            Loop
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            ' Errors are only logged, and a section is still built from whatever was collected.
            BP_Log(ex.Message & ex.StackTrace)
        End Try

' The GoTo exits, a finished scan and a failed scan all arrive here, so the reader is closed on
' every path out of the search.
exit_try:
        fichFR.Close()

        If entreeApparat <> "" Then
            ' result only flags whether an apparatus entry was found. The text itself is in
            ' entreeApparat.
            result = "x"
            Dim morceau As String = ""
            Dim lemmeApparat As String = ""
            Dim varianteApparat As String = ""
            ' Pieces holding ":" are references. The first other nonempty piece is the lemma, and
            ' the next different one is the variant. Example: "1:3;X;Y;" gives lemmeApparat "X" and
            ' varianteApparat "Y". Pieces are not trimmed, so spaces count.
            Dim totalfr() As String = entreeApparat.Split(";")
            Try
                For Each morceau In totalfr
                    morceau = morceau
                    If morceau <> "" And InStr(morceau, ":") = 0 Then
                        If lemmeApparat = "" Then lemmeApparat = morceau
                        If varianteApparat = "" AndAlso morceau <> lemmeApparat Then varianteApparat = morceau
                    End If
                Next
                lemmeApparat = Replace(lemmeApparat, "־", " ")
                varianteApparat = Replace(varianteApparat, "־", " ")
                ' Every occurrence of the lemma in the verse turns red. If no lemma was found,
                ' lemmeApparat is empty and Replace returns the verse unchanged.
                versetfr = Replace(versetfr, lemmeApparat, "<font color ='red'>" & lemmeApparat + "<font color = 'black'>")
                ' The finished body shows the verse in SBL Hebrew at size 5 with the lemma in red,
                ' then an arrow and the variant in blue.
                entreeApparat = "<font face = 'SBL Hebrew' size = '5'>" & versetfr & "<br> → <font color = 'blue'>" & varianteApparat & "<font color = 'black'>"
            Catch ex As Exception
                BP_Log("Apparat_Mirecurensia_Threading2 : " & ex.StackTrace)
            End Try
        Else
            result = ""
        End If

        Dim mir_emplacement As String = ""
        Try
            EmplacementDuFichier(450, mir_emplacement)
            ' The header anchors the section as 'MIR', links back to '#menu' and shows the image
            ' at location 450. With no entry, the body becomes "Aucune entrée.".
            Dim entete As String = "<a name = 'MIR'><a href = '#menu'><img alt = 'Biblia Mirecurensia' src='" & mir_emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Biblia Mirecurensia</font><font face = 'Gentium' size = '3'></b> "
            If result = "" Then entreeApparat = "<br>Aucune entrée."
            entreeApparat = entete & "<br><font face= 'Gentium' size = '3'>" & entreeApparat & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            Dim Etude_verset_emplacement As String = ""
            EmplacementDuFichier(452, Etude_verset_emplacement)
            EnregistreCeDocument(entreeApparat, Etude_verset_emplacement)

        Catch ex As Exception
            BP_Log(ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the biblical-themes section for the same reference and saves it at location 446.
    ''' Theme numbers come from three searches, and only numbers that have a title are listed.
    ''' </summary>
    Private Sub Exegese_ThemesFR_Threading()

        'Lecture de l'emplacement du fichier de configuration
        'config_livre + " " + config_chapitre + ":" + config_verset + "_" + config_mot +"\n"
        Dim fich As String = ""
        EmplacementDuFichier(934, fich)
        Dim config_lines As String = My.Computer.FileSystem.ReadAllText(fich)

        config_lines = StrReverse(config_lines)
        'Taper normalement
        Dim config_verset As String = config_lines
        config_verset = Mid(config_verset, 1, InStr(config_verset, ":") - 1)
        config_lines = Mid(config_lines, InStr(config_lines, ":") + 1, config_lines.Length)
        config_verset = StrReverse(config_verset)
        Dim config_chapitre As String = Trim(Mid(config_lines, 1, InStr(config_lines, " ") - 1))
        config_chapitre = StrReverse(config_chapitre)
        config_lines = Mid(config_lines, InStr(config_lines, " ") + 1, config_lines.Length)
        Dim config_livre As String = StrReverse(config_lines)

        'Si un lever de sentence est sélectionné on le convertit en config pour trouver l'ancre
        'config_livre + "_" + config_chapitre+":"+config_verset+"_"+config_mot
        If leversetencours <> "" Then
            config_livre = leversetencours
            config_livre = Mid(config_livre, 1, InStr(config_livre, "_") - 1)
            config_chapitre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            config_chapitre = Mid(config_chapitre, 1, InStr(config_chapitre, ":") - 1)
            config_verset = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        Dim config_mot As String = ""
        DecodeAbrev(config_livre, config_mot)
        '*****************
        Dim fich_themes As String = ""
        EmplacementDuFichier(176, fich_themes)
        Dim fichFR As New StreamReader(fich_themes)
        Dim enr As String = ""
        ' The verse index marks a verse as "-book chapter.verse ". For example, book "Gn", chapter
        ' 1, verse 3 gives "-Gn 1.3 ". The trailing space keeps "1.3" from matching "1.30".
        Dim rv As String = "-" & config_livre & " " & config_chapitre & "." & config_verset & " "
        Dim result As String = ""
        Dim result_param As String = ""

        Try
            While fichFR.Peek <> -1
                enr = fichFR.ReadLine
                enr = Trim(enr)
                If InStr(enr, rv) <> 0 Then
                    ' Only the text after the key is kept. Each piece is prefixed with ", ", so
                    ' entries from this search carry a space that later steps remove.
                    enr = Mid(enr, (InStr(enr, rv) + rv.Length), enr.Length)
                    SuppressionLettres(enr)
                    result_param &= ", " & enr
                    ' Nonblank lines that follow continue the list until a line containing " -"
                    ' starts another verse and ends the search. Only the first matching verse
                    ' block is used.
                    Do While fichFR.Peek <> -1
                        enr = fichFR.ReadLine
                        If InStr(enr, " -") <> 0 Then GoTo exit_try
                        enr = Trim(enr)
                        If enr <> "" Then
                            SuppressionLettres(enr)
                            result_param &= ", " & enr
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

exit_try:
        fichFR.Close()
        '****************************
        'Recherche (v. param)
        Dim themesFRparam As String = config_livre
        SuppressionChiffres(themesFRparam)

        Dim themesFR_emplacement As String = ""
        EmplacementDuFichier(160, themesFR_emplacement)
        Dim fichthemesFR As New StreamReader(themesFR_emplacement)

        Do While fichthemesFR.Peek <> -1
            enr = fichthemesFR.ReadLine
            If InStr(enr.ToLower, themesFRparam.ToLower) Then
                ' The number is the last five characters of the line's first word, with leading
                ' zeros removed. For example, a first word ending in "00042" gives "42". Numbers
                ' from this search are not checked for duplicates.
                enr = Mid(enr, 1, InStr(enr, " ") - 1)
                enr = Strings.Right(enr, 5)
                If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                result_param &= "," & enr
            End If
        Loop
        fichthemesFR.Close()

        Dim result2 As String = ""

        ' Third search: the LSG verse is lowercased, stripped of its leading reference word and of
        ' punctuation, and split on single spaces.
        LireBible_BW_Threading(config_livre, config_chapitre, config_verset, "LSG", result2, "", False)
        result2 = result2.ToLower
        result2 = Mid(result2, InStr(result2, " ") + 1, result2.Length)
        result2 = Replace(result2, ".", "")
        result2 = Replace(result2, ",", "")
        result2 = Replace(result2, ";", "")
        result2 = Replace(result2, "?", "")
        result2 = Replace(result2, ":", "")
        result2 = Replace(result2, "]", "")
        result2 = Replace(result2, "[", "")
        result2 = Replace(result2, "(", "")
        result2 = Replace(result2, ")", "")
        result2 = Replace(result2, "{", "")
        result2 = Replace(result2, "}", "")
        result2 = Replace(result2, "/", "")
        result2 = Replace(result2, "\", "")
        ' Any exception in this search is swallowed, leaving the numbers found so far.
        Try
            Dim len As String()
            len = result2.Split(" ")
            For Each themesFRparam In len
                ' Only words longer than four characters are looked up. Each one makes a fresh
                ' pass over the file at location 160, so the cost grows with the number of long
                ' words.
                If themesFRparam.Length > 4 Then
                    fichthemesFR = New StreamReader(themesFR_emplacement)
                    Do While fichthemesFR.Peek <> -1
                        enr = fichthemesFR.ReadLine
                        If InStr(enr.ToLower, themesFRparam.ToLower) Then
                            enr = Mid(enr, 1, InStr(enr, " ") - 1)
                            enr = Strings.Right(enr, 5)
                            If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                            If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                            If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                            If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                            If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                            If Strings.Left(enr, 1) = "0" Then enr = Mid(enr, 2, enr.Length)
                            ' Spaces are removed and a comma is appended before the test, so
                            ' numbers from every search compare alike. Example: ", 12,42" becomes
                            ' ",12,42,", which holds ",42,", so 42 is not added again.
                            If InStr(Replace(result_param, " ", "") & ",", "," & enr & ",") = 0 Then result_param &= "," & enr
                        End If
                    Loop
                    fichthemesFR.Close()
                End If
            Next
        Catch ex As Exception

        End Try

        If result_param <> "" Then
            Dim entree As String = ""
            Dim TMB_terme_hebreu() As String = Nothing
            Dim grec As String = ""
            Dim grec_chapitres As String = ""
            EmplacementDuFichier(383, grec_chapitres)
            ' Every append starts with a comma, so removing the first character avoids an empty
            ' first entry after the split. Trim then drops the space left by the first search.
            result_param = Mid(result_param, 2, result_param.Length)
            TMB_terme_hebreu = result_param.Split(",")
            result_param = ""
            For Each entree In TMB_terme_hebreu
                entree = Trim(entree)
                ThemesFR_NumThemesToTitre_Threading(entree, grec)
                ' A number is listed only if it has a title and no link '#*TMB_n' exists yet,
                ' which also removes duplicates left by the first two searches. Example: "42" with
                ' title "Amour" adds the image from location 383, a red "42" and a link to
                ' '#*TMB_42'.
                If grec <> "" And InStr(result_param, "#*TMB_" & entree & "'") = 0 Then result_param = result_param & "<br><img src='" & grec_chapitres & "' border='0' /> <font color = 'red'>" & entree & "</font color = 'black'><a href = '#*TMB_" & entree & "'> " & grec & "</a>"
                ' grec is cleared because the lookup leaves it untouched when no title is found,
                ' which would otherwise repeat the previous title.
                grec = ""
            Next
        End If

        ' result is set only when at least one titled number was listed.
        If result_param <> "" Then result = "x" Else result = ""


        Dim themesFRparam_emplacement As String = ""
        Try

            EmplacementDuFichier(145, themesFRparam_emplacement)
            ' The header anchors the section as 'TMB_FR', links to '#menu' and uses the image at
            ' location 145. Errors while saving are swallowed.
            Dim entete As String = "<a name = 'TMB_FR'><a href = '#menu'><img alt = 'Thèmes bibliques' src='" & themesFRparam_emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thèmes bibliques</font><font face = 'Gentium' size = '3'></b> "
            If result = "" Then result_param = "<br>Aucune entrée."
            result_param = entete & "<br><font face= 'Gentium' size = '3'>" & result_param & "</b><font color = 'black'>"
            Dim Etude_verset_emplacement As String = ""
            EmplacementDuFichier(446, Etude_verset_emplacement)
            EnregistreCeDocument(result_param, Etude_verset_emplacement)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Finds the title for a theme number in the file at location 175, which is reopened on every
    ''' call. titre keeps its prior value if no line matches or reading fails.
    ''' </summary>
    Private Sub ThemesFR_NumThemesToTitre_Threading(ByVal theme As String, ByRef titre As String)

        Dim titreFR_emplacement As String = ""
        EmplacementDuFichier(175, titreFR_emplacement)
        Dim fichtitreFR As New StreamReader(titreFR_emplacement)

        Dim enr2 As String = ""

        ' Numbers are left-padded with zeros to five digits, the reverse of the zero stripping in
        ' the caller. Empty or longer values stay unchanged. Example: "42" becomes "00042", and
        ' the key is "00042 \".
        Select Case theme.Length
            Case 4
                theme = "0" & theme
            Case 3
                theme = "00" & theme
            Case 2
                theme = "000" & theme
            Case 1
                theme = "0000" & theme
        End Select

        Dim titreFRparam As String = theme & " \"

        Try
            Do While fichtitreFR.Peek <> -1
                enr2 = fichtitreFR.ReadLine
                If InStr(enr2, titreFRparam) Then
                    ' Only the first line containing the key is used. The key and every backslash
                    ' are removed, then text from "{" on is cut and trimmed. Example: "00042
                    ' \Amour\ {x}" gives "Amour".
                    enr2 = Replace(enr2, titreFRparam, "")
                    enr2 = Replace(enr2, "\", "")
                    titre = enr2
                    If InStr(titre, "{") Then titre = Trim(Mid(titre, 1, InStr(titre, "{") - 1))
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        fichtitreFR.Close()

    End Sub

End Class
