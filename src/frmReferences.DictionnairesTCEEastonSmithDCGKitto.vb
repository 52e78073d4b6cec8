' Builds HTML reference pages for a looked-up word from the plain-text files of five dictionaries,
' whose entries open with "[[@Headword:...]]" lines. Each Ajouter_ method reads its source file,
' collects every entry whose headword begins with the word, marks up line breaks and parentheses,
' and adds a header with an anchor and an image. It then passes the page through Scripturize and
' saves it with EnregistreCeDocument. Definition_TCE reads the same split TCE files but hands back
' the text of the first exactly matching entry through its ByRef argument and saves nothing. Every
' path comes from EmplacementDuFichier with a numeric key, and caught errors go to BP_Log.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Builds and saves the Catholic Encyclopedia page for mot, gathering every entry whose
    ''' headword starts with mot, not only the exact one.
    ''' </summary>
    Private Sub Ajouter_TCE(mot As String)
        Dim NomDuFichier As String = ""
        ' The key picks the base path that NomDuFichier receives; the "_1" or "_2" suffix and the
        ' ".bpf" extension are appended below.
        EmplacementDuFichier(CStr(300), NomDuFichier)
        Dim Ligne_du_Dictionnaire As String = ""
        Dim Objet_Lecture As StreamReader
        Dim La_ligne_Originale As String
        Dim La_ligne_modifiee As String
        Dim Le_Headword As String
        Dim La_definition As String
        Dim Toutes_les_definitions As String
        Dim le_mot As String
        ' An empty mot gives an empty first letter, which falls through to Case Else; a mot of
        ' Nothing throws here, before any file is opened.
        Dim premiere_lettre As String = Mid(mot.ToLower, 1, 1)
        ' Entries are split over two files by first letter: "a" to "l", in either case, go to
        ' "_1", everything else goes to "_2".
        Select Case premiere_lettre
            Case "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l"
                NomDuFichier &= "_1" & ".bpf"
            Case Else
                NomDuFichier &= "_2" & ".bpf"
        End Select
        ' The reader is created outside the Try, so an error opening the file reaches the caller
        ' instead of BP_Log.
        Objet_Lecture = New StreamReader(NomDuFichier)
        La_ligne_Originale = ""
        ' No closing "]]" is added, so this is a prefix test: "abel" becomes "[[@Headword:Abel",
        ' which matches "[[@Headword:Abel]]" and any longer headword starting with "Abel". The
        ' search text uses this capitalization, with the rest of mot lowercased.
        Le_Headword = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        La_definition = ""
        Toutes_les_definitions = ""
        le_mot = ""
        Try
            While Objet_Lecture.Peek <> -1
                La_ligne_Originale = Objet_Lecture.ReadLine
                ' A Do While rather than an If: when the inner loop stops on a line with "@", that
                ' line is already held, so a matching headword right after an entry is handled
                ' here without a ReadLine skipping it. At end of file the line is Nothing, InStr
                ' gives 0 and the loop ends.
                Do While InStr(La_ligne_Originale, Le_Headword) <> 0
                    'On a trouvé le Headword d'une entrée.
                    le_mot = Mid(La_ligne_Originale, InStr(La_ligne_Originale, ":") + 1, La_ligne_Originale.Length)
                    ' Keeps the text between the first ":" and the first "]": "[[@Headword:Abel]]"
                    ' gives "Abel".
                    le_mot = Mid(le_mot, 1, InStr(le_mot, "]") - 1)
                    'Lecture de la définition.
                    Do
                        La_ligne_Originale = Objet_Lecture.ReadLine
                        If La_ligne_Originale Is Nothing Then Exit Do
                        ' Any line containing "@", not only a headword line, ends the current
                        ' definition.
                        If InStr(La_ligne_Originale, "@") = 0 Then
                            La_ligne_modifiee = La_ligne_Originale
                            La_definition &= vbCrLf & La_ligne_modifiee
                        Else
                            'on quitte
                            Exit Do
                        End If
                    Loop
                    ' Each entry adds a bold title and its collected lines, each line still led by
                    ' vbCrLf; La_definition is then cleared for the next entry.
                    Toutes_les_definitions &= vbCrLf & "<b>" & le_mot & "</b><br>" & La_definition
                    La_definition = ""
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Objet_Lecture.Close()
        If Toutes_les_definitions <> "" Then
            ' Ligne_du_Dictionnaire only serves as a found flag: "x" once at least one entry was
            ' collected.
            Ligne_du_Dictionnaire = "x"
            ' Every line break gains a "<br>" so the file's line structure shows in the HTML.
            Toutes_les_definitions = Replace(Toutes_les_definitions, vbCrLf, vbCrLf & "<br>")
            ' Parenthesized text turns blue: "(see Gen 4)" becomes "(<font color = 'blue'>see Gen
            ' 4<font color = 'black'>)". Each bracket is replaced on its own, so unbalanced ones
            ' are changed too.
            Toutes_les_definitions = Replace(Toutes_les_definitions, "(", "(<font color = 'blue'>")
            Toutes_les_definitions = Replace(Toutes_les_definitions, ")", "<font color = 'black'>)")
            Toutes_les_definitions = Trim(Toutes_les_definitions)
            ' Underscores anywhere in the result, bold titles included, become spaces.
            Toutes_les_definitions = Replace(Toutes_les_definitions, "_", " ")
        Else
            Ligne_du_Dictionnaire = ""
        End If
        Dim emplacement_image As String = ""
        ' Errors while building or saving the page are logged with BP_Log, like the read errors
        ' above, and not raised.
        Try
            EmplacementDuFichier(CStr(299), emplacement_image)
            ' The anchor name 'TCE' is the jump target for this section, and the image links back
            ' to '#menu'.
            Dim le_header = "<a name = 'TCE'><a href = '#menu'><img alt = 'The Catholic Encyclopedia' src='" & emplacement_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  The Catholic Encyclopedia</font><font face = 'Gentium' size = '3'></b> "
            ' With no entry the page is still saved, holding the header and "Aucune entrée." as
            ' its body.
            If Ligne_du_Dictionnaire = "" Then
                Toutes_les_definitions = "<br>Aucune entrée."
            End If
            Toutes_les_definitions = le_header & "<br><font face= 'Gentium' size = '3'>" & Toutes_les_definitions
            'Traitement de l'entrée - www
            Dim chemin_ref_TCE As String = ""
            Try
                ' Any failure in Scripturize is swallowed, so the page is still saved without that
                ' step.
                Scripturize(Toutes_les_definitions)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(CStr(298), chemin_ref_TCE)
            ' The finished page goes to the output path fetched with key 298.
            EnregistreCeDocument(Toutes_les_definitions, chemin_ref_TCE)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Puts into def_tce the text of the first TCE entry whose headword equals mot; when nothing is
    ''' found def_tce keeps the caller's value. Unlike Ajouter_TCE it adds no titles or header,
    ''' keeps underscores and saves nothing.
    ''' </summary>
    Public Sub Definition_TCE(mot As String, ByRef def_tce As String)

        '***********************TCE*************************

        Dim NomDuFichier As String = ""
        ' Same key and same "_1"/"_2" split by first letter as Ajouter_TCE, so both read the same
        ' files.
        EmplacementDuFichier(CStr(300), NomDuFichier)
        Dim Objet_Lecture As StreamReader
        Dim Le_Headword As String
        Dim Toutes_les_def_TCE As String
        Dim premiere_lettre As String = Mid(mot.ToLower, 1, 1)
        Select Case premiere_lettre
            Case "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l"
                NomDuFichier &= "_1" & ".bpf"
            Case Else
                NomDuFichier &= "_2" & ".bpf"
        End Select
        Objet_Lecture = New StreamReader(NomDuFichier)
        Dim ligne_orig = ""
        ' Here "]]" closes the tag, so only a whole headword matches: "abel" finds
        ' "[[@Headword:Abel]]" but not a longer headword beginning with "Abel".
        Le_Headword = "[[@Headword:" & mot & "]]"
        Toutes_les_def_TCE = ""
        Try
            While Objet_Lecture.Peek <> -1
                ligne_orig = Objet_Lecture.ReadLine
                ' Both sides are lowercased, so the match ignores case; ligne_orig is not Nothing
                ' here because Peek has just reported more data.
                If ligne_orig.ToLower.Contains(Le_Headword.ToLower) Then
                    'On a trouvé le Headword d'une entrée.
                    'Lecture de la définition.
                    Do
                        ligne_orig = Objet_Lecture.ReadLine
                        ' Exit While, not Exit Do: the end of file or the next "[[@" line ends the
                        ' whole scan, so only the first matching entry is read.
                        If ligne_orig Is Nothing Then Exit While
                        ligne_orig = Trim(ligne_orig)
                        ' Only "[[@" ends the entry here, so a line with a lone "@" is kept as
                        ' text, unlike in the Ajouter_ methods.
                        If InStr(ligne_orig, "[[@") <> 0 Then
                            Exit While
                        End If
                        'On s'occupe des entrées vides. Exemple: Ren
                        If ligne_orig <> "" Then
                            'On s'occupe des défs avec headword
                            If Trim(ligne_orig) <> mot Then
                                ' Only non-empty lines that differ exactly from mot get here; an
                                ' entry made only of empty lines or of lines equal to mot leaves
                                ' def_tce unchanged.
                                Toutes_les_def_TCE &= vbCrLf & ligne_orig
                            End If
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Objet_Lecture.Close()
        If Toutes_les_def_TCE <> "" Then
            ' Same line-break and parenthesis markup as the page builders, but without the
            ' underscore replacement.
            Toutes_les_def_TCE = Replace(Toutes_les_def_TCE, vbCrLf, vbCrLf & "<br>")
            Toutes_les_def_TCE = Replace(Toutes_les_def_TCE, "(", "(<font color = 'blue'>")
            Toutes_les_def_TCE = Replace(Toutes_les_def_TCE, ")", "<font color = 'black'>)")
            Toutes_les_def_TCE = Trim(Toutes_les_def_TCE)
            def_tce = Toutes_les_def_TCE
        End If
    End Sub
    ''' <summary>
    ''' Builds and saves the Easton Bible Dictionary page from a single source file, with the prefix
    ''' headword search, entry collection and markup of Ajouter_TCE; keys 303, 302 and 301 give its
    ''' source, image and output paths.
    ''' </summary>
    Private Sub Ajouter_Easton(mot As String)
        '***********************Easton*************************
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(CStr(303), NomDuFichier)
        Dim Ligne_du_Dictionnaire As String = ""
        ' Opened at declaration, outside the Try, so an error opening the file is not logged here.
        Dim Objet_Lecture As StreamReader = New StreamReader(NomDuFichier)
        Dim La_ligne_Originale As String = ""
        Dim Le_Headword As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim La_definition As String = ""
        Dim Toutes_les_def As String = ""
        Dim le_mot As String = ""
        Try
            While Objet_Lecture.Peek <> -1
                La_ligne_Originale = Objet_Lecture.ReadLine
                ' Loops so that a matching headword reached at the end of one entry starts the
                ' next one; any other "@" line is dropped and reading goes on.
                Do While InStr(La_ligne_Originale, Le_Headword) <> 0
                    'On a trouvé le Headword d'une entrée.
                    le_mot = Mid(La_ligne_Originale, InStr(La_ligne_Originale, ":") + 1, La_ligne_Originale.Length)
                    le_mot = Mid(le_mot, 1, InStr(le_mot, "]") - 1)
                    'Lecture de la définition.
                    Do
                        La_ligne_Originale = Objet_Lecture.ReadLine
                        If La_ligne_Originale Is Nothing Then Exit Do
                        ' Any "@" in a line ends the entry, as in Ajouter_TCE.
                        If InStr(La_ligne_Originale, "@") = 0 Then
                            La_definition &= vbCrLf & La_ligne_Originale
                        Else
                            'on quitte
                            Exit Do
                        End If
                    Loop
                    ' Titles and texts add up in file order, so several matching headwords appear
                    ' one after another on the page.
                    Toutes_les_def &= vbCrLf & "<b>" & le_mot & "</b><br>" & La_definition
                    La_definition = ""
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Objet_Lecture.Close()
        If Toutes_les_def <> "" Then
            Ligne_du_Dictionnaire = "x"
            Toutes_les_def = Replace(Toutes_les_def, vbCrLf, vbCrLf & "<br>")
            Toutes_les_def = Replace(Toutes_les_def, "(", "(<font color = 'blue'>")
            Toutes_les_def = Replace(Toutes_les_def, ")", "<font color = 'black'>)")
            Toutes_les_def = Trim(Toutes_les_def)
            ' Underscores become spaces after the parenthesis markup, titles included.
            Toutes_les_def = Replace(Toutes_les_def, "_", " ")
        Else
            Ligne_du_Dictionnaire = ""
        End If
        Dim emplacement_image As String = ""
        Try
            EmplacementDuFichier(CStr(302), emplacement_image)
            ' Anchor 'EAT' marks this section for the menu; the image links back to '#menu'.
            Dim le_header = "<a name = 'EAT'><a href = '#menu'><img alt = 'Easton Bible Dictionary' src='" & emplacement_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Easton Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If Ligne_du_Dictionnaire = "" Then
                Toutes_les_def = "<br>Aucune entrée."
            End If
            Toutes_les_def = le_header & "<br><font face= 'Gentium' size = '3'>" & Toutes_les_def
            'Traitement de l'entrée - www
            Dim chemin_ref_paroles As String = ""
            Try
                ' Scripturize errors are ignored so that saving still happens.
                Scripturize(Toutes_les_def)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(CStr(301), chemin_ref_paroles)
            EnregistreCeDocument(Toutes_les_def, chemin_ref_paroles)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Builds and saves the Smith Bible Dictionary page, with keys 306, 305 and 304 for source,
    ''' image and output; the steps match Ajouter_Easton.
    ''' </summary>
    Private Sub Ajouter_Smith(mot As String)
        '***********************Smith*************************
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(CStr(306), NomDuFichier)
        Dim Objet_Lecture As StreamReader = New StreamReader(NomDuFichier)
        Dim La_ligne_Originale As String = ""
        Dim Le_Headword As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim La_definition As String = ""
        Dim Toutes_les_def As String = ""
        Dim le_mot As String = ""
        Dim Ligne_du_Dictionnaire As String
        Try
            While Objet_Lecture.Peek <> -1
                La_ligne_Originale = Objet_Lecture.ReadLine
                ' Prefix match on the headword, repeated so that back-to-back matching entries are
                ' all read.
                Do While InStr(La_ligne_Originale, Le_Headword) <> 0
                    'On a trouvé le Headword d'une entrée.
                    le_mot = Mid(La_ligne_Originale, InStr(La_ligne_Originale, ":") + 1, La_ligne_Originale.Length)
                    le_mot = Mid(le_mot, 1, InStr(le_mot, "]") - 1)
                    'Lecture de la définition.
                    Do
                        La_ligne_Originale = Objet_Lecture.ReadLine
                        If La_ligne_Originale Is Nothing Then Exit Do
                        If InStr(La_ligne_Originale, "@") = 0 Then
                            La_definition &= vbCrLf & La_ligne_Originale
                        Else
                            'on quitte
                            Exit Do
                        End If
                    Loop
                    ' Each entry adds a bold title followed by its lines.
                    Toutes_les_def &= vbCrLf & "<b>" & le_mot & "</b><br>" & La_definition
                    La_definition = ""
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Objet_Lecture.Close()
        If Toutes_les_def <> "" Then
            ' Set only when something was found; the Else branch gives the flag its value on the
            ' empty path.
            Ligne_du_Dictionnaire = "x"
            Toutes_les_def = Replace(Toutes_les_def, vbCrLf, vbCrLf & "<br>")
            Toutes_les_def = Replace(Toutes_les_def, "(", "(<font color = 'blue'>")
            Toutes_les_def = Replace(Toutes_les_def, ")", "<font color = 'black'>)")
            Toutes_les_def = Trim(Toutes_les_def)
            Toutes_les_def = Replace(Toutes_les_def, "_", " ")
        Else
            Ligne_du_Dictionnaire = ""
        End If
        Dim emplacement_image As String = ""
        Try
            EmplacementDuFichier(CStr(305), emplacement_image)
            ' Anchor 'SMI' marks this section; the image links back to '#menu'.
            Dim le_header = "<a name = 'SMI'><a href = '#menu'><img alt = 'Smith Bible Dictionary' src='" & emplacement_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Smith Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If Ligne_du_Dictionnaire = "" Then
                Toutes_les_def = "<br>Aucune entrée."
            End If
            Toutes_les_def = le_header & "<br><font face= 'Gentium' size = '3'>" & Toutes_les_def

            'Traitement de l'entrée - www
            Dim chemin_ref_paroles As String = ""
            Try
                ' Failures here are swallowed, and the page is saved as it stands.
                Scripturize(Toutes_les_def)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(CStr(304), chemin_ref_paroles)
            EnregistreCeDocument(Toutes_les_def, chemin_ref_paroles)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Builds and saves the Hastings Dictionary of Christ and the Gospels page, with keys 309, 308
    ''' and 307; the steps match Ajouter_Easton.
    ''' </summary>
    Private Sub Ajouter_DCG(mot As String)
        '***********************DCG*************************
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(CStr(309), NomDuFichier)
        Dim Objet_Lecture As StreamReader = New StreamReader(NomDuFichier)
        Dim La_ligne_Originale As String = ""
        Dim Le_Headword As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim La_definition As String = ""
        Dim Toutes_les_def As String = ""
        Dim le_mot As String = ""
        Dim Ligne_du_Dictionnaire As String
        Try
            While Objet_Lecture.Peek <> -1
                La_ligne_Originale = Objet_Lecture.ReadLine
                ' Same prefix headword test: the search text has no closing "]]".
                Do While InStr(La_ligne_Originale, Le_Headword) <> 0
                    'On a trouvé le Headword d'une entrée.
                    le_mot = Mid(La_ligne_Originale, InStr(La_ligne_Originale, ":") + 1, La_ligne_Originale.Length)
                    le_mot = Mid(le_mot, 1, InStr(le_mot, "]") - 1)
                    'Lecture de la définition.
                    Do
                        La_ligne_Originale = Objet_Lecture.ReadLine
                        If La_ligne_Originale Is Nothing Then Exit Do
                        If InStr(La_ligne_Originale, "@") = 0 Then
                            La_definition &= vbCrLf & La_ligne_Originale
                        Else
                            'on quitte
                            Exit Do
                        End If
                    Loop
                    ' Entries add up in file order with bold titles.
                    Toutes_les_def &= vbCrLf & "<b>" & le_mot & "</b><br>" & La_definition
                    La_definition = ""
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Objet_Lecture.Close()
        If Toutes_les_def <> "" Then
            Ligne_du_Dictionnaire = "x"
            Toutes_les_def = Replace(Toutes_les_def, vbCrLf, vbCrLf & "<br>")
            Toutes_les_def = Replace(Toutes_les_def, "(", "(<font color = 'blue'>")
            Toutes_les_def = Replace(Toutes_les_def, ")", "<font color = 'black'>)")
            Toutes_les_def = Trim(Toutes_les_def)
            Toutes_les_def = Replace(Toutes_les_def, "_", " ")
        Else
            Ligne_du_Dictionnaire = ""
        End If
        Dim emplacement_image As String = ""
        Try
            EmplacementDuFichier(CStr(308), emplacement_image)
            ' Anchor 'DCG' marks this section; the image links back to '#menu'.
            Dim le_header = "<a name = 'DCG'><a href = '#menu'><img alt = 'Hastings Dictionary of Christ and the Gospels' src='" & emplacement_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hastings Dictionary of Christ and the Gospels</font><font face = 'Gentium' size = '3'></b> "
            If Ligne_du_Dictionnaire = "" Then
                Toutes_les_def = "<br>Aucune entrée."
            End If
            Toutes_les_def = le_header & "<br><font face= 'Gentium' size = '3'>" & Toutes_les_def
            'Traitement de l'entrée - www
            Dim chemin_ref_paroles As String = ""
            Try
                ' Any exception from Scripturize is ignored so the page is still written.
                Scripturize(Toutes_les_def)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(CStr(307), chemin_ref_paroles)
            EnregistreCeDocument(Toutes_les_def, chemin_ref_paroles)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Public, unlike the other page builders; builds and saves the Kitto page with keys 312, 311
    ''' and 310 and the same steps as Ajouter_Easton, plus a style block.
    ''' </summary>
    Public Sub Ajouter_Kitto(mot As String)
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(CStr(312), NomDuFichier)
        Dim Objet_Lecture As StreamReader = New StreamReader(NomDuFichier)
        Dim La_ligne_Originale As String = ""
        Dim Le_Headword As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim La_definition As String = ""
        Dim Toutes_les_def As String = ""
        Dim le_mot As String = ""
        Dim Ligne_du_Dictionnaire As String
        Try
            While Objet_Lecture.Peek <> -1
                La_ligne_Originale = Objet_Lecture.ReadLine
                ' Same prefix headword test and re-check of the held line as in the other
                ' builders.
                Do While InStr(La_ligne_Originale, Le_Headword) <> 0
                    'On a trouvé le Headword d'une entrée.
                    le_mot = Mid(La_ligne_Originale, InStr(La_ligne_Originale, ":") + 1, La_ligne_Originale.Length)
                    le_mot = Mid(le_mot, 1, InStr(le_mot, "]") - 1)
                    'Lecture de la définition.
                    Do
                        La_ligne_Originale = Objet_Lecture.ReadLine
                        If La_ligne_Originale Is Nothing Then Exit Do
                        If InStr(La_ligne_Originale, "@") = 0 Then
                            La_definition &= vbCrLf & La_ligne_Originale
                        Else
                            'on quitte
                            Exit Do
                        End If
                    Loop
                    ' Entries add up in file order with bold titles.
                    Toutes_les_def &= vbCrLf & "<b>" & le_mot & "</b><br>" & La_definition
                    La_definition = ""
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Objet_Lecture.Close()
        If Toutes_les_def <> "" Then
            Ligne_du_Dictionnaire = "x"
            Toutes_les_def = Replace(Toutes_les_def, vbCrLf, vbCrLf & "<br>")
            Toutes_les_def = Replace(Toutes_les_def, "(", "(<font color = 'blue'>")
            Toutes_les_def = Replace(Toutes_les_def, ")", "<font color = 'black'>)")
            Toutes_les_def = Trim(Toutes_les_def)
            Toutes_les_def = Replace(Toutes_les_def, "_", " ")
        Else
            Ligne_du_Dictionnaire = ""
        End If
        Dim emplacement_image As String = ""
        Try
            EmplacementDuFichier(CStr(311), emplacement_image)
            ' The style block removes link underlines and colours links black, red on hover.
            Dim le_style As String = "<style>" &
                    "A:link {text-decoration:none; color:black } " &
                    "A:visited {text-decoration:none; color:black } " &
                    "A:hover {text-decoration:none; color:red}" & "</style>"
            ' Anchor 'KIT' marks this section; the image links back to '#menu'.
            Dim le_header As String = "<a name = 'KIT'><a href = '#menu'><img alt = 'Kitto, A Popular Cyclopedia of Biblical Literature' src='" & emplacement_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Kitto, A Popular Cyclopedia of Biblical Literature</font><font face = 'Gentium' size = '3'></b> "
            If Ligne_du_Dictionnaire = "" Then
                Toutes_les_def = "<br>Aucune entrée."
            End If
            Toutes_les_def = le_header & "<br><font face= 'Gentium' size = '3'>" & Toutes_les_def
            'Traitement de l'entrée - www
            Dim chemin_ref_paroles As String = ""
            Try
                ' Errors are swallowed; the page is saved as it stands.
                Scripturize(Toutes_les_def)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(CStr(310), chemin_ref_paroles)
            ' The style block is put in front only at save time, so Scripturize works on the page
            ' without it.
            EnregistreCeDocument(le_style & Toutes_les_def, chemin_ref_paroles)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub
End Class
