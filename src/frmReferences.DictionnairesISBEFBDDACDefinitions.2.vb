' Finds entries in plain-text dictionary files, where each entry starts at a headword line
' containing "@", and turns the entry bodies into HTML fragments. The Definition_ methods keep
' only the first matching entry and hand it back through a ByRef argument. The Ajouter_ methods
' gather every entry whose headword starts with the word, put a titled image header above them and
' save the page with EnregistreCeDocument. Each method gets its paths from EmplacementDuFichier
' and shares no fields with the others. They all apply the same markup: a "<br>" after each line
' break, blue text after "(" and black again before ")".
Imports System.Text.UTF8Encoding
Imports System.IO
Imports Microsoft.Win32
Imports System.Management
Imports System.Data.OleDb
Partial Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "Télécharger la documentation"
    ''' <summary>
    ''' Returns the first entry whose trimmed headword line is exactly "@" followed by the word;
    ''' def_wat keeps its previous value when no entry is found.
    ''' </summary>
    Public Sub Definition_WAT(ByVal mot As String, ByRef def_wat As String)
        Dim File_in As String = ""
        EmplacementDuFichier(319, File_in)
        ' The reader is opened outside the Try, so a path that cannot be opened raises the
        ' exception to the caller instead of being logged.
        Dim DocumentIn As New System.IO.StreamReader(File_in)
        Dim Ligne As String = ""
        Dim mot_definition As String = "@" & mot
        Dim strVerseToDisplay As String = ""

        Try
            While (DocumentIn.Peek() <> -1)
                Ligne = DocumentIn.ReadLine
                Ligne = Trim(Ligne)

                ' Only the first match counts, because the GoTo below leaves both loops at the end
                ' of that entry.
                If Ligne = mot_definition Then
                    While (DocumentIn.Peek() <> -1)
                        Ligne = DocumentIn.ReadLine
                        Ligne = Trim(Ligne)
                        ' The next line containing "@" starts another entry, so it ends this one
                        ' and jumps past both loops to close the file.
                        If InStr(Ligne, "@") <> 0 Then GoTo pas_la_peine
                        ' Blank lines and lines repeating the headword, compared without regard to
                        ' case, are dropped from the body.
                        If Ligne <> "" And Ligne.ToLower <> mot.ToLower Then
                            ' Each kept line is prefixed with a line break, so the text always
                            ' starts with vbCrLf.
                            strVerseToDisplay = strVerseToDisplay + vbCrLf & Ligne
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
' Reached both by the GoTo and by normal loop exit, so the reader is closed on either path.
pas_la_peine:
        DocumentIn.Close()

        If strVerseToDisplay <> "" Then
            ' Worked example: vbCrLf & "Job (ch. 1)" becomes vbCrLf & "<br>Job (<font color =
            ' 'blue'>ch. 1<font color = 'black'>)".
            strVerseToDisplay = Replace(strVerseToDisplay, vbCrLf, vbCrLf & "<br>")
            strVerseToDisplay = Replace(strVerseToDisplay, "(", "(" & "<font color = 'blue'>")
            strVerseToDisplay = Replace(strVerseToDisplay, ")", "<font color = 'black'>" & ")")

            ' VB Trim removes spaces only, so the leading vbCrLf & "<br>" stays in the result.
            strVerseToDisplay = Trim(strVerseToDisplay)
            def_wat = strVerseToDisplay

        End If
    End Sub
    ''' <summary>
    ''' Same scan as Definition_WAT, but the source file depends on version and the headword uses
    ''' the bracketed marker.
    ''' </summary>
    Public Sub Definition_DAC_DCG(ByVal version As String, ByVal mot As String, ByRef def_dac_dcg As String)

        Dim File_in As String = ""
        ' A version outside these four cases leaves File_in empty, and the StreamReader
        ' constructor below, which sits outside the Try, then throws to the caller.
        Select Case version
            Case "DAC"
                EmplacementDuFichier(297, File_in)
            Case "DCG"
                EmplacementDuFichier(309, File_in)
            Case "Smith"
                EmplacementDuFichier(306, File_in)
            Case "Easton"
                EmplacementDuFichier(303, File_in)
        End Select

        Dim DocumentIn As New System.IO.StreamReader(File_in)
        Dim Ligne As String = ""
        ' The marker includes the closing "]]", so only the exact headword matches, not longer
        ' words that begin with it.
        Dim mot_definition As String = "[[@Headword:" & mot & "]]"
        Dim strVerseToDisplay As String = ""

        Try
            While (DocumentIn.Peek() <> -1)
                Ligne = DocumentIn.ReadLine
                Ligne = Trim(Ligne)
                ' InStr returns a position, and any nonzero position is treated as True here.
                If InStr(Ligne, mot_definition) Then
                    While (DocumentIn.Peek() <> -1)
                        Ligne = DocumentIn.ReadLine
                        Ligne = Trim(Ligne)
                        If InStr(Ligne, "@") <> 0 Then GoTo pas_la_peine
                        If Ligne <> "" And Ligne.ToLower <> mot.ToLower Then
                            strVerseToDisplay = strVerseToDisplay + vbCrLf & Ligne
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
pas_la_peine:
        DocumentIn.Close()

        If strVerseToDisplay <> "" Then
            strVerseToDisplay = Replace(strVerseToDisplay, vbCrLf, vbCrLf & "<br>")
            strVerseToDisplay = Replace(strVerseToDisplay, "(", "(" & "<font color = 'blue'>")
            strVerseToDisplay = Replace(strVerseToDisplay, ")", "<font color = 'black'>" & ")")
            strVerseToDisplay = Trim(strVerseToDisplay)
            ' Underscores in the source text are shown as spaces.
            strVerseToDisplay = Replace(strVerseToDisplay, "_", " ")
            ' Any failure inside Scripturize is ignored, so the definition is still returned.
            Try
                Scripturize(strVerseToDisplay)
            Catch ex As Exception
            End Try
            def_dac_dcg = strVerseToDisplay
        End If
    End Sub
    ''' <summary>
    ''' Works like the "DAC" case of Definition_DAC_DCG on its own file, without the underscore
    ''' replacement or Scripturize.
    ''' </summary>
    Public Sub Definition_Kitto(ByVal mot As String, ByRef def_kitto As String)
        Dim File_in As String = ""
        EmplacementDuFichier(312, File_in)

        Dim DocumentIn As New System.IO.StreamReader(File_in)
        Dim Ligne As String = ""
        Dim mot_definition As String = "[[@Headword:" & mot & "]]"
        Dim strVerseToDisplay As String = ""

        Try
            While (DocumentIn.Peek() <> -1)
                Ligne = DocumentIn.ReadLine
                Ligne = Trim(Ligne)
                If InStr(Ligne, mot_definition) Then
                    While (DocumentIn.Peek() <> -1)
                        Ligne = DocumentIn.ReadLine
                        Ligne = Trim(Ligne)
                        If InStr(Ligne, "@") <> 0 Then GoTo pas_la_peine
                        If Ligne <> "" And Ligne.ToLower <> mot.ToLower Then
                            strVerseToDisplay = strVerseToDisplay + vbCrLf & Ligne
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
pas_la_peine:
        DocumentIn.Close()

        If strVerseToDisplay <> "" Then
            strVerseToDisplay = Replace(strVerseToDisplay, vbCrLf, vbCrLf & "<br>")
            strVerseToDisplay = Replace(strVerseToDisplay, "(", "(" & "<font color = 'blue'>")
            strVerseToDisplay = Replace(strVerseToDisplay, ")", "<font color = 'black'>" & ")")
            strVerseToDisplay = Trim(strVerseToDisplay)
            def_kitto = strVerseToDisplay
        End If
    End Sub
    ''' <summary>
    ''' Builds and saves an HTML page of all ISBE entries whose headword starts with the uppercased
    ''' word, with "Aucune entrée." when none match.
    ''' </summary>
    Public Sub Ajouter_ISBE(ByVal mot As String)
        Dim fichier1 As String = ""
        EmplacementDuFichier(291, fichier1)

        Dim objIn As New System.IO.StreamReader(fichier1)
        Dim Ligne As String = ""
        ' No closing "]]", so this is a prefix match: "ADAM" also collects "[[@Headword:ADAMAH]]".
        Dim mot_definition As String = "[[@Headword:" & mot.ToUpper
        Dim strTemp_ISBE As String = ""
        Dim strTitre As String = ""
        Dim strDef As String = ""
        Dim a, b, c As String
        Try

            While (objIn.Peek() <> -1)
                Ligne = objIn.ReadLine

                ' A loop rather than an If, so that consecutive matching entries are each picked
                ' up from the header line that ended the previous one.
                Do While InStr(Ligne, mot_definition) <> 0
                    ' Worked example: "[[@Headword:ADAM]]" gives "ADAM]]" after the first colon,
                    ' then "ADAM" up to the first "]".
                    strTitre = Mid(Ligne, InStr(Ligne, ":") + 1, Ligne.Length)
                    strTitre = Mid(strTitre, 1, InStr(strTitre, "]") - 1)
                    ' Clearing the line means that if the file ends right after the header, the
                    ' loop test fails rather than reading the same header again.
                    Ligne = ""
                    While (objIn.Peek() <> -1)
                        Ligne = objIn.ReadLine
                        ' The line holding "@" ends the entry and is tested again as a
                        ' headword; an "@" anywhere in body text also ends the entry.
                        If InStr(Ligne, "@") <> 0 Then GoTo 462
                        ' Body lines are kept untrimmed and blank lines are kept too, unlike the
                        ' Definition_ methods.
                        strDef = strDef & vbCrLf & Ligne
                    End While
462:
                    ' Each entry becomes a bold title, a break, then its body.
                    strTemp_ISBE = strTemp_ISBE & vbCrLf & "<b>" & strTitre & "</b><br>" & strDef
                    strDef = ""
                Loop
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        objIn.Close()
        ' a records whether any entry was found, and picks the placeholder text below.
        If strTemp_ISBE <> "" Then
            a = "x"
            strTemp_ISBE = Replace(strTemp_ISBE, vbCrLf, vbCrLf & "<br>")
            strTemp_ISBE = Replace(strTemp_ISBE, "(", "(" & "<font color = 'blue'>")
            strTemp_ISBE = Replace(strTemp_ISBE, ")", "<font color = 'black'>" & ")")
            strTemp_ISBE = Trim(strTemp_ISBE)
            strTemp_ISBE = Replace(strTemp_ISBE, "_", " ")
        Else
            a = ""
        End If

        'Add ISBE "title"
        Dim pictisbe As String = ""
        Try
            EmplacementDuFichier(290, pictisbe)
            ' b holds the link styles and base font, and is put in front of the page only when it
            ' is saved.
            b = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>" 'body Begin
            ' c is the header: an anchor named ISBE, and an image linking back to "#menu",
            ' followed by the dictionary title.
            c = "<a name = 'ISBE'>" & "<a href = '#menu'>" & "<img alt = 'International Standard Encyclopedia' src='" & pictisbe & "' width='38' height='57' border = '0' /></a>" & "<b>" &
            "<font size = '4'>" & "  International Standard Encyclopedia</font>" &
            "<font face = 'Gentium' size = '3'></b> " 'Title

            If a = "" Then
                strTemp_ISBE = "<br>" & "Aucune entrée."
            End If
            strTemp_ISBE = c & "<br>" & "<font face= 'Gentium' size = '3'>" & strTemp_ISBE
            Dim scrip_ISBE As String = ""
            Try
                Scripturize(strTemp_ISBE)
            Catch ex As Exception
            End Try
            ' The output path is looked up only after Scripturize, and the whole page is then
            ' written out; any failure in this block is swallowed silently.
            EmplacementDuFichier(289, scrip_ISBE)
            Dim new_ISBE As String = b & strTemp_ISBE
            EnregistreCeDocument(new_ISBE, scrip_ISBE)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the first ISBE entry matching the uppercased word by prefix, headed by that word in
    ''' bold blue; isbe_html is left unchanged when nothing is found.
    ''' </summary>
    Public Sub Definition_ISBE(ByVal mot As String, ByRef isbe_html As String)
        Dim fichier1 As String = ""
        EmplacementDuFichier(291, fichier1)

        Dim objIn As New System.IO.StreamReader(fichier1)
        Dim Ligne As String = ""
        Dim mot_definition As String = "[[@Headword:" & mot.ToUpper
        Dim strVerseToDisplay As String = ""

        Try
            While (objIn.Peek() <> -1)
                Ligne = objIn.ReadLine

                If InStr(Ligne, mot_definition) <> 0 Then
                    While (objIn.Peek() <> -1)
                        Ligne = objIn.ReadLine
                        ' The first "@" line after the match ends the entry and leaves both loops,
                        ' so later matches are never read.
                        If InStr(Ligne, "@") <> 0 Then GoTo prochaine_entree
                        ' Lines are not trimmed here, so a line with only spaces is kept.
                        If Ligne <> "" Then
                            strVerseToDisplay = strVerseToDisplay & vbCrLf & Ligne
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
prochaine_entree:
        objIn.Close()

        If strVerseToDisplay <> "" Then
            strVerseToDisplay = Replace(strVerseToDisplay, vbCrLf, vbCrLf & "<br>")
            strVerseToDisplay = Replace(strVerseToDisplay, "(", "(" & "<font color = 'blue'>")
            strVerseToDisplay = Replace(strVerseToDisplay, ")", "<font color = 'black'>" & ")")
            strVerseToDisplay = Trim(strVerseToDisplay)
            ' Collapses three breaks separated by line breaks into a single "<br>".
            strVerseToDisplay = Replace(strVerseToDisplay, "<br>" & vbCrLf & "<br>" & vbCrLf & "<br>", "<br>")
            ' Drops the first six characters, which are the leading vbCrLf (2) and "<br>" (4)
            ' added for the first body line.
            strVerseToDisplay = Mid(strVerseToDisplay, 7)
        End If

        If strVerseToDisplay <> "" Then
            isbe_html = "<font face = 'Gentium' size = '3'>" & "<b>" & "<font color = 'blue'>" & mot.ToUpper & "</b>" & "<font color = 'black'>" & "<p align = 'justify'>" & strVerseToDisplay
        End If

    End Sub
    ''' <summary>
    ''' Same collection and save as Ajouter_ISBE, using the FBD source, image and output path.
    ''' </summary>
    Private Sub Ajouter_FBD(ByVal mot As String)
        Dim fichier1 As String = ""
        EmplacementDuFichier(294, fichier1)
        Dim objIn As New System.IO.StreamReader(fichier1)
        Dim Ligne As String = ""
        ' The headword is title-cased before matching: "aARON" becomes "[[@Headword:Aaron" and
        ' also matches longer headwords that begin with it.
        Dim mot_definition As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim strTemp_ISBE As String = ""
        Dim strTitre As String = ""
        Dim strDef As String = ""
        Dim a As String
        Try

            While (objIn.Peek() <> -1)
                Ligne = objIn.ReadLine

                Do While InStr(Ligne, mot_definition) <> 0
                    strTitre = Mid(Ligne, InStr(Ligne, ":") + 1, Ligne.Length)
                    strTitre = Mid(strTitre, 1, InStr(strTitre, "]") - 1)
                    Ligne = ""
                    While (objIn.Peek() <> -1)
                        Ligne = objIn.ReadLine
                        If InStr(Ligne, "@") <> 0 Then GoTo 9462
                        strDef = strDef & vbCrLf & Ligne
                    End While
9462:
                    strTemp_ISBE = strTemp_ISBE & vbCrLf & "<b>" & strTitre & "</b><br>" & strDef
                    strDef = ""
                Loop
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        objIn.Close()
        If strTemp_ISBE <> "" Then
            a = "x"
            strTemp_ISBE = Replace(strTemp_ISBE, vbCrLf, vbCrLf & "<br>")
            strTemp_ISBE = Replace(strTemp_ISBE, "(", "(" & "<font color = 'blue'>")
            strTemp_ISBE = Replace(strTemp_ISBE, ")", "<font color = 'black'>" & ")")
            strTemp_ISBE = Trim(strTemp_ISBE)
            strTemp_ISBE = Replace(strTemp_ISBE, "_", " ")
        Else
            a = ""
        End If

        Dim picfbd As String = ""

        Try
            EmplacementDuFichier(293, picfbd)
            Dim ajout_fbd1 As String = "<a name = 'FBD'>" &
            "<a href = '#menu'>" & "<img alt = 'Fausset Bible Dictionary' src='" & picfbd & "' width='38' height='57' border = '0' /></a>" & "<b>" &
            "<font size = '4'>" & "  Fausset Bible Dictionary</font>" &
            "<font face = 'Gentium' size = '3'></b> " 'Title

            If a = "" Then
                strTemp_ISBE = "<br>" & "Aucune entrée."
            End If
            ' Unlike Ajouter_ISBE, no style block b is put in front before saving.
            strTemp_ISBE = ajout_fbd1 & "<br>" & "<font face= 'Gentium' size = '3'>" & strTemp_ISBE
            Dim scrip_fbd As String = ""
            Try
                Scripturize(strTemp_ISBE)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(292, scrip_fbd)
            EnregistreCeDocument(strTemp_ISBE, scrip_fbd)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the first FBD entry matching the title-cased word by prefix, with blank lines
    ''' skipped.
    ''' </summary>
    Public Sub Definition_FBD(ByVal mot As String, ByRef def_fbd As String)
        Dim fichier1 As String = ""
        EmplacementDuFichier(294, fichier1)

        Dim objIn As New System.IO.StreamReader(fichier1)
        Dim Ligne As String = ""
        Dim mot_definition As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim strVerseToDisplay As String = ""
        Dim strTitre As String = ""
        Try
            While (objIn.Peek() <> -1)
                Ligne = objIn.ReadLine
                If InStr(Ligne, mot_definition) <> 0 Then
                    strTitre = Mid(Ligne, InStr(Ligne, ":") + 1, Ligne.Length)
                    strTitre = Mid(strTitre, 1, InStr(strTitre, "]") - 1)

                    While (objIn.Peek() <> -1)
                        Ligne = objIn.ReadLine
                        ' Ends at the first "@" line after the match, so only one entry is
                        ' returned.
                        If InStr(Ligne, "@") <> 0 Then GoTo prochaine_entree
                        If Ligne <> "" Then
                            strVerseToDisplay = strVerseToDisplay & vbCrLf & Ligne
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
prochaine_entree:
        objIn.Close()

        If strVerseToDisplay <> "" Then
            strVerseToDisplay = Replace(strVerseToDisplay, vbCrLf, vbCrLf & "<br>")
            strVerseToDisplay = Replace(strVerseToDisplay, "(", "(" & "<font color = 'blue'>")
            strVerseToDisplay = Replace(strVerseToDisplay, ")", "<font color = 'black'>" & ")")
            strVerseToDisplay = Trim(strVerseToDisplay)
        End If

        ' Always assigned, so when nothing matches the caller still gets the break and the font
        ' tag with no text.
        def_fbd = "<br>" & "<font face= 'Gentium' size = '3'>" & strVerseToDisplay

    End Sub
    ''' <summary>
    ''' Same collection and save as Ajouter_FBD, using the source that Definition_DAC_DCG reads for
    ''' "DAC", with its own image and output path.
    ''' </summary>
    Private Sub Ajouter_DAC(ByVal mot As String)
        Dim fichier1 As String = ""
        EmplacementDuFichier(297, fichier1)

        Dim objIn As New System.IO.StreamReader(fichier1)
        Dim Ligne As String = ""
        ' Title-cased prefix match, as in Ajouter_FBD.
        Dim mot_definition As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim strTemp_ISBE As String = ""
        Dim strTitre As String = ""
        Dim strDef As String = ""
        Dim a As String
        Try

            While (objIn.Peek() <> -1)
                Ligne = objIn.ReadLine

                Do While InStr(Ligne, mot_definition) <> 0
                    strTitre = Mid(Ligne, InStr(Ligne, ":") + 1, Ligne.Length)
                    strTitre = Mid(strTitre, 1, InStr(strTitre, "]") - 1)
                    Ligne = ""
                    While (objIn.Peek() <> -1)
                        Ligne = objIn.ReadLine
                        If InStr(Ligne, "@") <> 0 Then GoTo 9462
                        strDef = strDef & vbCrLf & Ligne
                    End While
9462:
                    strTemp_ISBE = strTemp_ISBE & vbCrLf & "<b>" & strTitre & "</b><br>" & strDef
                    strDef = ""
                Loop
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        objIn.Close()
        If strTemp_ISBE <> "" Then
            a = "x"
            strTemp_ISBE = Replace(strTemp_ISBE, vbCrLf, vbCrLf & "<br>")
            strTemp_ISBE = Replace(strTemp_ISBE, "(", "(" & "<font color = 'blue'>")
            strTemp_ISBE = Replace(strTemp_ISBE, ")", "<font color = 'black'>" & ")")
            strTemp_ISBE = Trim(strTemp_ISBE)
            strTemp_ISBE = Replace(strTemp_ISBE, "_", " ")
        Else
            a = ""
        End If

        Dim picfbd As String = ""
        Try
            EmplacementDuFichier(296, picfbd)

            Dim ajout_fbd1 As String = "<a name = 'DAC'>" &
            "<a href = '#menu'>" & "<img alt = 'Hastings Dictionary of the Apostolic Church' src='" & picfbd & "' width='38' height='57' border = '0' /></a>" & "<b>" &
            "<font size = '4'>" & "  Hastings Dictionary of the Apostolic Church</font>" &
            "<font face = 'Gentium' size = '3'></b> " 'Title

            If a = "" Then
                strTemp_ISBE = "<br>" & "Aucune entrée."
            End If
            ' The anchor is named 'DAC', so a "#menu" page can link to this section.
            strTemp_ISBE = ajout_fbd1 & "<br>" & "<font face= 'Gentium' size = '3'>" & strTemp_ISBE
            Dim scrip_fbd As String = ""
            Try
                Scripturize(strTemp_ISBE)
            Catch ex As Exception
            End Try
            ' The output path is resolved after Scripturize; errors while building or saving are
            ' swallowed.
            EmplacementDuFichier(295, scrip_fbd)
            EnregistreCeDocument(strTemp_ISBE, scrip_fbd)
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
