' Builds an HTML page section for a looked-up word from each of several plain-text reference works
' and saves it; one method instead hands back the bare definition text. Each Ajouter_ method gets
' three consecutive numeric codes and passes them to fctNavigationGenerale.EmplacementDuFichier to
' obtain the data file, the header image and the output file. It scans the data file line by line
' for markers of the form "[[@Headword:...]]" and gathers the lines under each match. It then
' marks up line breaks and parentheses as HTML, puts a header with an anchor in front, runs
' Scripturize and writes the result with EnregistreCeDocument. Read errors go to
' fctGestionDesErreurs.BP_Log and the method carries on with what it had collected. Definition_TCE
' chooses its file the same way as Ajouter_TCE but returns its text through a ByRef argument and
' saves nothing.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cette fonction ajoute l’entrée du <em>The Catholic Encyclopedia</em> en cours au Gestionnaire d’Associations.
    ''' </summary>
    Private Sub Ajouter_TCE(mot As String)
        Dim mon_emplacement As String = ""
        ' Code 300 gives the base path of the data file, and the Select below appends the suffix
        ' that completes it.
        fctNavigationGenerale.EmplacementDuFichier(CStr(300), mon_emplacement)
        ' The encyclopedia is split in two files by first letter. The word is lower-cased before
        ' the test, so a to l in either case selects "_1.bpf". A digit or an empty
        ' word selects "_2.bpf".
        Select Case Mid(mot.ToLower, 1, 1)
            Case "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l"
                mon_emplacement &= "_1.bpf"
            Case Else
                mon_emplacement &= "_2.bpf"
        End Select
        ' The reader is opened outside the Try, so a missing or unreadable file raises to the
        ' caller before anything is logged or saved.
        Dim lecture As New IO.StreamReader(mon_emplacement)
        Dim ligne As String = ""
        ' The word gets a capital first letter and the rest in lower case, so "mOSES" gives
        ' "[[@Headword:Moses". The test is case-sensitive and has no closing brackets, so it also
        ' catches longer headwords that start the same way, such as "Moses, Books of". An empty
        ' word leaves only "[[@Headword:", which matches every headword.
        Dim recherche As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim trouve As String = "" 'Pour contrôler si quelque chose a été trouvé. 
        Dim corps As String = ""
        Dim resultat As String = ""
        Dim titre As String = ""
        Try
            Do While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ' This is a While rather than an If because the body loop stops on the next line
                ' holding "@", and that line is tested here again without a new read. Back-to-back
                ' matching headwords are therefore each captured. At end of file ligne is Nothing,
                ' InStr returns 0, and Peek then ends the outer loop.
                Do While InStr(ligne, recherche, CompareMethod.Binary) <> 0
                    ' The title is the text after the first colon up to the first "]":
                    ' "[[@Headword:Abraham]]" gives "Abraham]]", then "Abraham".
                    titre = Mid(ligne, InStr(ligne, ":", CompareMethod.Binary) + 1, ligne.Length)
                    ' If the marker has no "]", InStr returns 0 and the length becomes -1. Mid
                    ' then throws, and the Catch stops the scan, keeping the entries gathered so
                    ' far.
                    titre = Mid(titre, 1, InStr(titre, "]", CompareMethod.Binary) - 1)
                    Do
                        ligne = lecture.ReadLine
                        ' Any line containing "@", not only a headword marker, ends the current
                        ' body, and that line is not added to it.
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then
                            Exit Do
                        End If
                        ' Each body line is prefixed with CRLF, which marks the place where "<br>"
                        ' is inserted later.
                        corps &= Chr(13) & Chr(10) & ligne
                    Loop
                    ' Every matching entry is added as a bold title followed by its body, in file
                    ' order. corps is cleared so the next entry starts empty.
                    resultat &= Chr(13) & Chr(10) & "<b>" & titre & "</b><br>" & corps
                    corps = ""
                Loop
            Loop
        Catch ex As Exception
            ' Logging does not rethrow, so the reader is still closed below and the text read
            ' before the error is still formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
        lecture.Close()
        ' trouve records whether any entry was collected, and the header step reads it to decide
        ' whether to put in the "Aucune entrée." notice.
        If resultat <> "" Then
            trouve = "x"
            ' Each CRLF gains "<br>" so the page shows the file's line breaks: "A" CRLF "B"
            ' becomes "A" CRLF "<br>B".
            resultat = Replace(resultat, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>", 1, -1, CompareMethod.Binary)
            ' Parentheses switch font colour, so "(Gen 1:1)" becomes "(<font color = 'blue'>Gen
            ' 1:1<font color = 'black'>)".
            resultat = Replace(resultat, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
            resultat = Trim(resultat)
            ' Underscores anywhere in the gathered titles and bodies are shown as spaces.
            resultat = Replace(resultat, "_", " ", 1, -1, CompareMethod.Binary)
        Else
            trouve = ""
        End If
        Dim mon_emplacement_2 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(299), mon_emplacement_2)
            ' The anchor named 'TCE' is the jump target for this section. The image, whose path
            ' comes from code 299, links back to '#menu'.
            Dim header As String = "<a name = 'TCE'><a href = '#menu'><img alt = 'The Catholic Encyclopedia' src='" & mon_emplacement_2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  The Catholic Encyclopedia</font><font face = 'Gentium' size = '3'></b> "
            If trouve = "" Then
                ' When nothing matched, this notice takes the place of the empty text, so the
                ' saved page still carries the header.
                resultat = "<br>Aucune entrée."
            End If
            resultat = header & "<br><font face= 'Gentium' size = '3'>" & resultat
            Dim emplacement As String = ""
            Try
                ' Scripturize gets the whole page including the header, and any exception it
                ' raises is ignored so saving still goes ahead.
                Scripturize(resultat)
            Catch ex2 As Exception
            End Try
            ' Any error while locating or saving is logged by the outer Catch.
            fctNavigationGenerale.EmplacementDuFichier(CStr(298), emplacement)
            ' The finished HTML is written to the file named by code 298.
            fctNavigationGenerale.EnregistreCeDocument(resultat, emplacement)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the formatted text of one The Catholic Encyclopedia entry through def_tce, with no
    ''' header and no saving. The headword must equal mot apart from letter case, and only the first
    ''' matching entry is read. When nothing is found, def_tce keeps the value the caller passed in.
    ''' </summary>
    Sub Definition_TCE(ByVal mot As String, ByRef def_tce As String)
        Dim mon_emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(300), mon_emplacement)
        ' This is the same first-letter split as in Ajouter_TCE, so both methods read the same
        ' half of the encyclopedia for a given word.
        Select Case Mid(mot.ToLower, 1, 1)
            Case "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l"
                mon_emplacement &= "_1.bpf"
            Case Else
                mon_emplacement &= "_2.bpf"
        End Select
        Dim lecture As New IO.StreamReader(mon_emplacement)
        Dim ligne As String = ""
        ' Unlike the Ajouter_ methods, the closing "]]" is included, so "Moses" matches
        ' "[[@Headword:Moses]]" but not "[[@Headword:Moses, Books of]]".
        Dim recherche As String = "[[@Headword:" & mot & "]]"
        Dim resultat As String = ""
        Try
            Do While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ' Both sides are lower-cased, so "moses" and "MOSES" find the same entry.
                If ligne.ToLower.Contains(recherche.ToLower) = True Then
                    Do
                        ligne = lecture.ReadLine
                        ' Exit Try leaves both loops at once, so the end of the file or the next
                        ' "[[@" marker ends the only entry collected.
                        If ligne Is Nothing Then Exit Try
                        ' Trim removes leading and trailing spaces before the tests, so lines made
                        ' only of spaces count as empty and are dropped.
                        ligne = Trim(ligne)
                        If InStr(ligne, "[[@", CompareMethod.Binary) <> 0 Then Exit Try
                        If ligne <> "" Then
                            ' Lines equal to the word itself are skipped, with a case-sensitive
                            ' test after trimming.
                            If Trim(ligne) = mot Then
                                'Cette partie est un stratagème pour enlever les null string que contient le lemme.
                            Else
                                resultat &= Chr(13) & Chr(10) & ligne
                            End If
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
        lecture.Close()
        If resultat <> "" Then
            ' The markup is the same as in Ajouter_TCE, but underscores are kept.
            resultat = Replace(resultat, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
            resultat = Trim(resultat)
            ' def_tce is assigned only here, when at least one body line got through the filters.
            def_tce = resultat
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Cette fonction ajoute l’entrée du <em>Easton Bible Dictionary</em> en cours au Gestionnaire d’Associations.
    ''' </summary>
    Private Sub Ajouter_Easton(mot As String)
        ' Same search and formatting as Ajouter_TCE, but the whole dictionary is one file from
        ' code 303, with no split by letter.
        Dim mon_emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(303), mon_emplacement)
        Dim lecture As New IO.StreamReader(mon_emplacement)
        Dim ligne As String = ""
        ' This is a prefix match on the capitalized word: "aaron" searches for
        ' "[[@Headword:Aaron".
        Dim recherche As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim trouve As String = "" 'Pour contrôler si quelque chose a été trouvé. 
        Dim corps As String = ""
        Dim resultat As String = ""
        Dim titre As String = ""
        Try
            Do While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ' The While test again checks the line that stopped the previous body, so
                ' consecutive matching headwords are not lost.
                Do While InStr(ligne, recherche, CompareMethod.Binary) <> 0
                    titre = Mid(ligne, InStr(ligne, ":", CompareMethod.Binary) + 1, ligne.Length)
                    titre = Mid(titre, 1, InStr(titre, "]", CompareMethod.Binary) - 1)
                    Do
                        ligne = lecture.ReadLine
                        ' A line with "@" or the end of the file closes the entry.
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then
                            Exit Do
                        End If
                        corps &= Chr(13) & Chr(10) & ligne
                    Loop
                    resultat &= Chr(13) & Chr(10) & "<b>" & titre & "</b><br>" & corps
                    corps = ""
                Loop
            Loop
        Catch ex As Exception
            ' The scan stops at the first error but keeps what was gathered, and the reader is
            ' closed below.
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
        lecture.Close()
        If resultat <> "" Then
            trouve = "x"
            ' Line breaks, parentheses and underscores are marked up as described for Ajouter_TCE.
            resultat = Replace(resultat, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
            resultat = Trim(resultat)
            resultat = Replace(resultat, "_", " ", 1, -1, CompareMethod.Binary)
        Else
            trouve = ""
        End If
        Dim mon_emplacement_2 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(302), mon_emplacement_2)
            ' The section anchor is 'EAT', and the image path comes from code 302.
            Dim header As String = "<a name = 'EAT'><a href = '#menu'><img alt = 'Easton Bible Dictionary' src='" & mon_emplacement_2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Easton Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If trouve = "" Then
                resultat = "<br>Aucune entrée."
            End If
            resultat = header & "<br><font face= 'Gentium' size = '3'>" & resultat
            Dim emplacement As String = ""
            Try
                ' Errors from Scripturize are ignored so the page is still saved.
                Scripturize(resultat)
            Catch ex2 As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(301), emplacement)
            ' The output file comes from code 301.
            fctNavigationGenerale.EnregistreCeDocument(resultat, emplacement)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Cette fonction ajoute l’entrée du <em>William Smith Bible Dictionary</em> en cours au Gestionnaire d’Associations.
    ''' </summary>
    Private Sub Ajouter_Smith(mot As String)
        Dim mon_emplacement As String = ""
        ' Smith's dictionary is read from the single file given by code 306.
        fctNavigationGenerale.EmplacementDuFichier(CStr(306), mon_emplacement)
        Dim lecture As New IO.StreamReader(mon_emplacement)
        Dim ligne As String = ""
        Dim recherche As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim trouve As String = "" 'Pour contrôler si quelque chose a été trouvé. 
        Dim corps As String = ""
        Dim resultat As String = ""
        Dim titre As String = ""
        Try
            Do While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ' This is the same prefix match as in the other Ajouter_ methods, so related
                ' headwords that start with the word are gathered too.
                Do While InStr(ligne, recherche, CompareMethod.Binary) <> 0
                    titre = Mid(ligne, InStr(ligne, ":", CompareMethod.Binary) + 1, ligne.Length)
                    titre = Mid(titre, 1, InStr(titre, "]", CompareMethod.Binary) - 1)
                    Do
                        ligne = lecture.ReadLine
                        ' The body runs until the next line containing "@" or the end of the file.
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then
                            Exit Do
                        End If
                        corps &= Chr(13) & Chr(10) & ligne
                    Loop
                    resultat &= Chr(13) & Chr(10) & "<b>" & titre & "</b><br>" & corps
                    corps = ""
                Loop
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
        lecture.Close()
        If resultat <> "" Then
            trouve = "x"
            ' The HTML markup matches that of the other dictionaries.
            resultat = Replace(resultat, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
            resultat = Trim(resultat)
            resultat = Replace(resultat, "_", " ", 1, -1, CompareMethod.Binary)
        Else
            trouve = ""
        End If
        Dim mon_emplacement_2 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(305), mon_emplacement_2)
            ' The section anchor is 'SMI', and the header image comes from code 305.
            Dim header As String = "<a name = 'SMI'><a href = '#menu'><img alt = 'Smith Bible Dictionary' src='" & mon_emplacement_2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Smith Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If trouve = "" Then
                resultat = "<br>Aucune entrée."
            End If
            resultat = header & "<br><font face= 'Gentium' size = '3'>" & resultat
            Dim emplacement As String = ""
            Try
                Scripturize(resultat)
            Catch ex2 As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(304), emplacement)
            ' The output file comes from code 304.
            fctNavigationGenerale.EnregistreCeDocument(resultat, emplacement)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Cette fonction ajoute l’entrée su <em>Dictionary of Christ and the Gospels</em> du Gestionnaire d’Associations.
    ''' </summary>
    Private Sub Ajouter_DCG(mot As String)
        Dim mon_emplacement As String = ""
        ' The Dictionary of Christ and the Gospels is read from the single file given by code 309.
        fctNavigationGenerale.EmplacementDuFichier(CStr(309), mon_emplacement)
        Dim lecture As New IO.StreamReader(mon_emplacement)
        Dim ligne As String = ""
        Dim recherche As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim trouve As String = "" 'Pour contrôler si quelque chose a été trouvé. 
        Dim corps As String = ""
        Dim resultat As String = ""
        Dim titre As String = ""
        Try
            Do While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ' Every headword line starting with the capitalized word is collected, together
                ' with its body.
                Do While InStr(ligne, recherche, CompareMethod.Binary) <> 0
                    titre = Mid(ligne, InStr(ligne, ":", CompareMethod.Binary) + 1, ligne.Length)
                    titre = Mid(titre, 1, InStr(titre, "]", CompareMethod.Binary) - 1)
                    Do
                        ligne = lecture.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then
                            Exit Do
                        End If
                        corps &= Chr(13) & Chr(10) & ligne
                    Loop
                    resultat &= Chr(13) & Chr(10) & "<b>" & titre & "</b><br>" & corps
                    corps = ""
                Loop
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
        lecture.Close()
        If resultat <> "" Then
            trouve = "x"
            ' The markup is the same as for the other dictionaries.
            resultat = Replace(resultat, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
            resultat = Trim(resultat)
            resultat = Replace(resultat, "_", " ", 1, -1, CompareMethod.Binary)
        Else
            trouve = ""
        End If
        Dim mon_emplacement_2 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(308), mon_emplacement_2)
            ' The section anchor is 'DCG', and the header image comes from code 308.
            Dim header As String = "<a name = 'DCG'><a href = '#menu'><img alt = 'Hastings Dictionary of Christ and the Gospels' src='" & mon_emplacement_2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hastings Dictionary of Christ and the Gospels</font><font face = 'Gentium' size = '3'></b> "
            If trouve = "" Then
                resultat = "<br>Aucune entrée."
            End If
            resultat = header & "<br><font face= 'Gentium' size = '3'>" & resultat
            Dim emplacement As String = ""
            Try
                Scripturize(resultat)
            Catch ex2 As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(307), emplacement)
            ' The output file comes from code 307.
            fctNavigationGenerale.EnregistreCeDocument(resultat, emplacement)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Cette fonction ajoute l’entrée du <em>Popular Cyclopediaof Biblical Literature</em> en cours au Gestionnaire d’Associations.
    ''' </summary>
    Sub Ajouter_Kitto(mot As String)
        Dim mon_emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(312), mon_emplacement)
        Dim lecture As New IO.StreamReader(mon_emplacement)
        Dim ligne As String = ""
        Dim recherche As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim trouve As String = "" 'Pour contrôler si quelque chose a été trouvé. 
        Dim corps As String = ""
        Dim resultat As String = ""
        Dim titre As String = ""
        Try
            Do While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ' This is the same While-based prefix match, so consecutive headwords that share
                ' the prefix are each kept.
                Do While InStr(ligne, recherche, CompareMethod.Binary) <> 0
                    titre = Mid(ligne, InStr(ligne, ":", CompareMethod.Binary) + 1, ligne.Length)
                    titre = Mid(titre, 1, InStr(titre, "]", CompareMethod.Binary) - 1)
                    Do
                        ligne = lecture.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then
                            Exit Do
                        End If
                        corps &= Chr(13) & Chr(10) & ligne
                    Loop
                    resultat &= Chr(13) & Chr(10) & "<b>" & titre & "</b><br>" & corps
                    corps = ""
                Loop
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
        lecture.Close()
        If resultat <> "" Then
            trouve = "x"
            ' The markup is the same as for the other dictionaries.
            resultat = Replace(resultat, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
            resultat = Replace(resultat, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
            resultat = Trim(resultat)
            resultat = Replace(resultat, "_", " ", 1, -1, CompareMethod.Binary)
        Else
            trouve = ""
        End If
        Dim mon_emplacement_2 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(311), mon_emplacement_2)
            ' This style block makes links black without underlining, and red on hover.
            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            ' The section anchor is 'KIT', and the image path comes from code 311.
            Dim header As String = "<a name = 'KIT'><a href = '#menu'><img alt = 'Kitto, A Popular Cyclopedia of Biblical Literature' src='" & mon_emplacement_2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Kitto, A Popular Cyclopedia of Biblical Literature</font><font face = 'Gentium' size = '3'></b> "
            If trouve = "" Then
                resultat = "<br>Aucune entrée."
            End If
            resultat = header & "<br><font face= 'Gentium' size = '3'>" & resultat
            Dim emplacement As String = ""
            Try
                Scripturize(resultat)
            Catch ex2 As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(CStr(310), emplacement)
            ' The style block is put in front only at save time, so Scripturize never sees it. The
            ' result goes to the file from code 310.
            fctNavigationGenerale.EnregistreCeDocument(style & resultat, emplacement)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
    End Sub
End Class
