' Fills the word list of frmDicoGR for the dictionary chosen in cboDicos and builds HTML
' suggestion pages shown in ctlWeb. On load the form sends ctlWeb to a start page, runs the
' Remplir_ListeDicoGR_* filler that matches the combo text, then picks fonts depending on whether
' the form title contains Hébreu. Picking a list entry copies it into txtMot, converted in some
' cases. Each Remplir_Suggestion_DicoGR* routine scans a data file line by line and appends an
' HTML link to the ByRef suggest string for each matching line. It then saves the page, with a CSS
' header, to the single file under code 3 and navigates ctlWeb to it, so each call overwrites the
' previous page. Option Compare Text makes the Select Case and default string comparisons here
' ignore case.
Option Compare Text

Imports System.IO

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

#Region " Dictionnaire Grec - Remplir"

    ''' <summary>
    ''' Sets up the form once it loads. It resolves the reference file and start page, fills lstMots
    ''' for the dictionary named in cboDicos, then sets fonts and clears the input box.
    ''' </summary>
    Public Sub frmDicoGR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim url As String = ""

        Dim FichierReference As String = ""
        Dim DicoReference_Existe As Boolean = True
        ' The three dictionaries that depend on the file under code 953 are filled only when that
        ' file exists. Otherwise their case does nothing and lstMots keeps whatever it held.
        EmplacementDuFichier(953, FichierReference) : If File.Exists(FichierReference) = False Then DicoReference_Existe = False

        ' ctlWeb is sent to the start page before the list is filled, so the browser has content
        ' even when no case below matches.
        EmplacementDuFichier(783, url)
        ctlWeb.Navigate(url)

        ' Under Option Compare Text these cases ignore case, so "byl, vocabulaire grec de base"
        ' still selects Byl. A combo text that matches no case leaves the list untouched.
        Select Case cboDicos.Text

            ' One case covers several titles. All of them share the same Bible Parser list filler,
            ' which reads the file under code 84.
            Case "Bible Parser, Dictionnaire Grec - Français du Nouveau Testament", "Abbott-Smith, A manual Lexicon of the New Testament", "Dodson, Greek-English Lexicon of the New Testament", _
                 "Thayer, Greek-English Lexicon of the New Testament", "Mounce, Concise Greek-English Dictionary of the New Testament", "Kittel, Theological Dictionary of the New Testament (Abridged)", _
                 "Swanson, A Dictionary of Biblical Languages w/ Semantic Domains : Greek", "Louw & Nida, Greek - English Lexicon Based on Semantic Domains"
                Remplir_ListeDicoGR_BP()

            Case "Byl, Vocabulaire Grec de Base" : Remplir_ListeDicoGR_Byl()
            Case "Liddell Scott Jones, A Greek-English Lexicon" : Remplir_ListeDicoGR_LSJ()
            Case "Liddell Scott Jones, A Greek-English Lexicon (Simplified Edition)" : Remplir_ListeDicoGR_LSJ_SE()
            Case "Supplément au Bailly pour le NT et la LXX" : Remplir_ListeDicoGR_LXXNT()
            Case "Liddell Scott, An Intermediate Greek-English Lexicon" : Remplir_ListeDicoGR_MLS()
            Case "Moulton Milligan, Vocabulary of the Greek Testament" : Remplir_ListeDicoGR_VGT()
            Case "Bailly, Abrégé du Dictionnaire Grec - Français" : Remplir_ListeDicoGR_Bailly()
            Case "Wiktionnaire Grec Ancien" : Remplir_ListeDicoGR_GWK()
            Case "Pape, Handwörterbuch der griechischen Sprache" : Remplir_ListeDicoGR_Pape()
            Case "Zodhiates, Complete WordStudy Dictionary of the New Testament" : Remplir_ListeDicoGR_BP()
            Case "Trench, Synonyms of the New Testament" : Remplir_ListeDicoGR_Trench()
            Case "Sophocles, Greek Lexicon of the Roman and Byzantine Periods (From B. C. 146 to A. D. 1100)" : Remplir_ListeDicoGR_Sophocles()

            Case "Jeanneau, Dictionnaire Latin - Français" : Remplir_ListeDicoGR_Jeanneau()
            Case "Lewis & Short, A Latin Dictionary" : Remplir_ListeDicoGR_LewisShort()

            Case "Littré, Dictionnaire de la langue française" : Remplir_ListeDicoGR_Littre()
            Case "DELAF, Dictionnaire électronique des formes fléchies du français" : Remplir_ListeDicoGR_DELAF()
            Case "CNRTL, Dictionnaire des synonymes français" : Remplir_ListeDicoGR_SynFR()

            Case "Dictionnaire de l'Académie Française" : Remplir_ListeDicoGR_AcadFR()

            ' The GENERIQUE filler gets the dictionary as a file code in string form. Dictionaries
            ' that share a code here share one word list.
            Case "Dictionnaire Anglais - Français" : Remplir_ListeDicoGR_GENERIQUE("826")
            Case "Dictionnaire Français - Anglais" : Remplir_ListeDicoGR_GENERIQUE("828")
            Case "Dictionnaire Allemand - Français" : Remplir_ListeDicoGR_GENERIQUE("830")

            Case "Oxford Dictionary of English" : Remplir_ListeDicoGR_GENERIQUE("832")

            Case "Woitrain, Vocabulaire de grec ancien" : Remplir_ListeDicoGR_GENERIQUE("837")

            Case "Bible Parser, Dictionnaire Hébreu - Français de l'Ancien Testament", "Swanson, A Dictionary of Biblical Languages w/ Semantic Domains : Hebrew", "Brown-Driver-Briggs, Hebrew and English Lexicon" : Remplir_ListeDicoGR_GENERIQUE("860")
            Case "Harris-Archer-Waltke, Theological Wordbook of the Old Testament" : Remplir_ListeDicoGR_GENERIQUE("862")

            Case "Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)" : Remplir_ListeDicoGR_GENERIQUE("150")
            Case "Calmet, Encyclopédie Théologique" : Remplir_ListeDicoGR_GENERIQUE("152")

            Case "Bost, Dictionnaire de la Bible" : Remplir_ListeDicoGR_GENERIQUE("154")
            Case "Excelsis, Grand Dictionnaire de la Bible" : If DicoReference_Existe Then Remplir_ListeDicoGR_GENERIQUE("951")
            Case "LLB, Dictionnaire Biblique pour Tous" : If DicoReference_Existe Then Remplir_ListeDicoGR_GENERIQUE("965")
            Case "Emmaüs, Nouveau Dictionnaire Biblique" : If DicoReference_Existe Then Remplir_ListeDicoGR_GENERIQUE("954")

            Case "International Standard Bible Encyclopedia" : Remplir_ListeDicoGR_GENERIQUE("869")
            Case "McClintock & Strong, Cyclopedia of Biblical, Theological and Ecclesiastical Literature" : Remplir_ListeDicoGR_GENERIQUE("868")
            Case "The Catholic Encyclopedia" : Remplir_ListeDicoGR_GENERIQUE("872")
            Case "Hastings Dictionary of the Bible" : Remplir_ListeDicoGR_GENERIQUE("873")
            Case "Fausset Bible Dictionary" : Remplir_ListeDicoGR_GENERIQUE("874")
            Case "Fausset Bible Dictionary" : Remplir_ListeDicoGR_GENERIQUE("874")
            Case "Watson, Biblical and Theological Dictionary" : Remplir_ListeDicoGR_GENERIQUE("875")
            Case "Hastings Dictionary of the Apostolic Church" : Remplir_ListeDicoGR_GENERIQUE("876")
            Case "Hastings Dictionary of Christ and the Gospels" : Remplir_ListeDicoGR_GENERIQUE("878")
            Case "Kitto, A Popular Cyclopedia of Biblical Literature" : Remplir_ListeDicoGR_GENERIQUE("877")
            Case "Smith Bible Dictionary" : Remplir_ListeDicoGR_GENERIQUE("880")
            Case "Easton Bible Dictionary" : Remplir_ListeDicoGR_GENERIQUE("879")
            Case "Woodhouse, A Vocabulary of the Attic Language (English-Greek)" : Remplir_ListeDicoGR_GENERIQUE("884")

        End Select

        ' Text is the form caption. Hebrew titles get Hebrew fonts for both the list and the input
        ' box, and every other title gets the Greek pair.
        If InStr(Text, "Hébreu", vbTextCompare) <> 0 Then
            lstMots.Font = New System.Drawing.Font("SBL Hebrew", 14) : txtMot.Font = New System.Drawing.Font("OLBHEB", 12)

        Else : lstMots.Font = New System.Drawing.Font("Gentium", 12) : txtMot.Font = New System.Drawing.Font("SPIonic", 12)

        End If

        ' Clearing and focusing txtMot last means the user can type at once, whatever list was
        ' loaded.
        txtMot.Text = "" : txtMot.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds lstMots from the file under code 84, showing only the part of each line after its
    ''' last semicolon.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_BP()

        '₪ Pour Navigation rapide = ListBox
        Dim FichierNavigation As String = "" : EmplacementDuFichier(84, FichierNavigation)
        Dim StrLigneNavigation As String = ""

        ' The reader is opened outside the Try, so a missing file raises to the caller instead of
        ' being swallowed.
        Dim FlLngGrec As New StreamReader(FichierNavigation)

        lstMots.Items.Clear()
        Try
            Do While FlLngGrec.Peek <> -1
                StrLigneNavigation = FlLngGrec.ReadLine
                ' Reversing, cutting before the first ';' and reversing back keeps the text after
                ' the last ';'. For example, "a;b;word" reverses to "drow;b;a", is cut to "drow"
                ' and becomes "word" again.
                StrLigneNavigation = StrReverse(StrLigneNavigation)
                ' A line with no ';' gives InStr 0 and a length of -1, which makes Mid throw. The
                ' catch below then ends the whole loop, so the list stops at that line.
                StrLigneNavigation = Mid(StrLigneNavigation, 1, InStr(StrLigneNavigation, ";") - 1)
                StrLigneNavigation = StrReverse(StrLigneNavigation)
                lstMots.Items.Add(StrLigneNavigation)
            Loop

        Catch ex As Exception

        End Try

        ' The reader is closed after the Try, so it is released even when a bad line ends the loop
        ' early.
        FlLngGrec.Close()
    End Sub

    ''' <summary>
    ''' Copies the selected list entry into txtMot, converting Greek entries on the way.
    ''' </summary>
    Private Sub lstMots_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMots.SelectedIndexChanged
        '₪ Pour Navigation rapide = ListBox
        Dim StrHomonyme As String = lstMots.Text
        Dim StrNumeroStrong As String = ""

        Dim ToutLire As String = ""
        ' The whole text of the file under code 808 is loaded on every selection change.
        frmMain.ToutLireFichier(808, ToutLire)

        ' Conversion runs only when the caption mentions neither Hébreu nor Encyclopédies, and the
        ' lower-cased first character of the entry does not occur in the code 808 text. The
        ' case-sensitive compare makes "A" and "a" count as different characters.
        If Not (InStr(Text, "Hébreu", vbTextCompare) <> 0 Or InStr(Text, "Encyclopédies", vbTextCompare) <> 0) AndAlso InStr(ToutLire, LCase(Mid(StrHomonyme, 1, 1)), vbBinaryCompare) = 0 Then

            ' StrHomonyme is handed to both routines, so txtMot receives whatever form they leave
            ' in it.
            Strong_Depuis_MotUniGrec(StrNumeroStrong, StrHomonyme)
            GrecUni_BetaSansAccents(StrHomonyme)
        End If

        ' The trailing space is always added, whether or not the entry was converted.
        txtMot.Text = StrHomonyme & " "

    End Sub

    ''' <summary>
    ''' Builds the Greek suggestion page. Index lines from code 112 that contain mot once accents
    ''' are stripped become links, except entries missing from the code 760 list, which become plain
    ''' text tagged LXX.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR(ByVal mot As String, ByRef suggest As String)

        Dim FichierDGW As String = "" : EmplacementDuFichier(760, FichierDGW)
        Dim FlLngGrec_LXX As String = "" : LitToutCeDocument(FichierDGW, FlLngGrec_LXX)

        ' The code 760 text is doubled with line breaks so every line, first and last included,
        ' sits between two vbCrLf. For example, "A" & vbCrLf & "B" becomes A,B,A,B each followed
        ' by vbCrLf, so the search below finds vbCrLf & "A" & vbCrLf and vbCrLf & "B" & vbCrLf.
        ' This makes it a whole-line test.
        FlLngGrec_LXX = FlLngGrec_LXX & vbCrLf & FlLngGrec_LXX & vbCrLf

        Dim FichierDGW_Index As String = "" : EmplacementDuFichier(112, FichierDGW_Index)
        Dim FlLngGrecIndex As String = ""
        Dim FlLngGrec As New StreamReader(FichierDGW_Index)

        Dim FlLngGrecIndex_0_Avec_Accents As String = ""
        Dim FlLngGrec_LXX_bOui As Boolean = False
        Dim FlLngGrecIndex_0_Avec_Accents_ToHTML As String = ""

        ' Only mot is trimmed. An empty mot makes InStr return 1, so every non-empty index line
        ' matches.
        mot = Trim(mot)

        Try
            Do While FlLngGrec.Peek <> -1
                FlLngGrecIndex = FlLngGrec.ReadLine
                ' An accented copy is kept for display and for the code 760 lookup. The stripped
                ' line is used only for matching and for the link target.
                FlLngGrecIndex_0_Avec_Accents = FlLngGrecIndex

                EnleverAccentsGrec_BetaCode(FlLngGrecIndex)

                If InStr(FlLngGrecIndex, mot, vbTextCompare) <> 0 Then

                    ' Lookup is by the accented index line as a whole line of the code 760 text.
                    ' Not found sets the LXX flag, found clears it.
                    If InStr(FlLngGrec_LXX, vbCrLf & FlLngGrecIndex_0_Avec_Accents & vbCrLf, vbTextCompare) = 0 Then

                        FlLngGrec_LXX_bOui = True
                    Else
                        FlLngGrec_LXX_bOui = False
                    End If

                    ' '@' is shown as " < " in the visible text, before conversion to Unicode
                    ' Greek.
                    FlLngGrecIndex_0_Avec_Accents = Replace(FlLngGrecIndex_0_Avec_Accents, "@", " < ", 1, -1, vbTextCompare)
                    BetaVersUnicodeGrec(FlLngGrecIndex_0_Avec_Accents, FlLngGrecIndex_0_Avec_Accents) : FlLngGrecIndex_0_Avec_Accents_ToHTML = FlLngGrecIndex_0_Avec_Accents

                    ' The link target keeps only the part after the first '@'. For example,
                    ' "abc@123" gives "123", and a line without '@' keeps the whole line because
                    ' InStr returns 0 and Mid starts at 1.
                    FlLngGrecIndex = Mid(FlLngGrecIndex, InStr(FlLngGrecIndex, "@") + 1, FlLngGrecIndex.Length)

                    ' LXX-flagged entries are plain text with a superscript tag and no link. The
                    ' others link to '#*DGB_' plus the text after '@'.
                    If FlLngGrec_LXX_bOui = True Then
                        FlLngGrecIndex_0_Avec_Accents_ToHTML = FlLngGrecIndex_0_Avec_Accents_ToHTML & " <sup>LXX</sup>"
                        suggest = suggest & vbCrLf & "<br> " & FlLngGrecIndex_0_Avec_Accents_ToHTML

                    Else
                        suggest = suggest & vbCrLf & "<br> <a href = '#*DGB_" & FlLngGrecIndex & "'>" & FlLngGrecIndex_0_Avec_Accents_ToHTML & "</a>"
                    End If
                End If

            Loop

        Catch ex As Exception

        End Try

        FlLngGrec.Close() '● Fin Fichier'

        Dim suggest_Entete_Css As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        ' Each entry was added as vbCrLf & "<br> ", so starting at character 7 drops the leading
        ' line break and the first "<br>". This keeps the list from opening on a blank line. It
        ' assumes suggest came in empty.
        If suggest <> "" Then suggest = Mid(suggest, 7, suggest.Length)

        ' FichierDGW_Index is reused for the output path under code 3, which every suggestion
        ' routine here writes and shows.
        EmplacementDuFichier(3, FichierDGW_Index)
        EnregistreCeDocument(suggest_Entete_Css & suggest, FichierDGW_Index)
        ctlWeb.Navigate(FichierDGW_Index)
    End Sub

    ''' <summary>
    ''' Lists every line of the code 788 file that contains mot anywhere in the line, not just in
    ''' the headword. Each hit is linked as '#*BAILLY_' plus its headword, under a count header.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Bailly(ByVal mot As String, ByRef suggest As String)

        Dim FichierDGC As String = "" : EmplacementDuFichier(788, FichierDGC)

        Dim FlLngGrecBaill As String = ""
        Dim FlLngGrecBail As New StreamReader(FichierDGC)

        mot = Trim(mot)
        Dim intNombreResultatsTraouves As Integer = 0

        Try
            Do While FlLngGrecBail.Peek <> -1
                FlLngGrecBaill = FlLngGrecBail.ReadLine
                If InStr(FlLngGrecBaill, mot, vbTextCompare) <> 0 Then

                    ' The headword is taken as the text from character 2 up to the first ';'. For
                    ' example, "xword;def" gives "word". A matching line without ';' makes Mid
                    ' throw, which ends the scan with the hits found so far.
                    FlLngGrecBaill = Mid(FlLngGrecBaill, 2, FlLngGrecBaill.Length)
                    FlLngGrecBaill = Mid(FlLngGrecBaill, 1, InStr(FlLngGrecBaill, ";") - 1)

                    suggest = suggest & vbCrLf & "<br>* <a href = '#*BAILLY_" & FlLngGrecBaill & "'>" & FlLngGrecBaill & "</a>"
                    intNombreResultatsTraouves += 1
                End If

            Loop

        Catch ex As Exception

        End Try

        FlLngGrecBail.Close() '● Fin Fichier'

        Dim suggest_Entete_Css As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        ' The count counts matching lines, so the same headword found on two lines counts twice.
        If intNombreResultatsTraouves > 0 Then
            ' Each entry was added as vbCrLf & "<br>* ", so Mid from 7 drops the line break and
            ' first "<br>" and keeps the "* " bullet.
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & intNombreResultatsTraouves.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            ' With no hits, suggest is replaced entirely, so any text it came in with is dropped.
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, FichierDGC)
        EnregistreCeDocument(suggest_Entete_Css & suggest, FichierDGC)
        ctlWeb.Navigate(FichierDGC)
    End Sub

    ''' <summary>
    ''' Same scan as the Bailly routine, over the code 836 file, with links prefixed '#*WOI_'.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Woitrain(ByVal mot As String, ByRef suggest As String)

        Dim FichierWoI As String = "" : EmplacementDuFichier(836, FichierWoI)

        Dim FlLngGrecWoI As String = ""
        Dim FlLngGrecWoI_ As New StreamReader(FichierWoI)

        mot = Trim(mot)

        ' Counts hit lines for the header, which switches to the no-result message at zero.
        Dim intNombreResultatsTraouves As Integer = 0

        Try
            Do While FlLngGrecWoI_.Peek <> -1
                FlLngGrecWoI = FlLngGrecWoI_.ReadLine
                If InStr(FlLngGrecWoI, mot, vbTextCompare) <> 0 Then

                    FlLngGrecWoI = Mid(FlLngGrecWoI, 2, FlLngGrecWoI.Length)
                    FlLngGrecWoI = Mid(FlLngGrecWoI, 1, InStr(FlLngGrecWoI, ";") - 1)

                    suggest = suggest & vbCrLf & "<br>* <a href = '#*WOI_" & FlLngGrecWoI & "'>" & FlLngGrecWoI & "</a>"
                    intNombreResultatsTraouves += 1
                End If

            Loop

        Catch ex As Exception

        End Try

        FlLngGrecWoI_.Close() '● Fin Fichier'

        Dim suggest_Entete_Css As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        ' Mid from 7 removes the leading line break and "<br>" that came before the first entry.
        If intNombreResultatsTraouves > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & intNombreResultatsTraouves.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, FichierWoI)
        EnregistreCeDocument(suggest_Entete_Css & suggest, FichierWoI)
        ctlWeb.Navigate(FichierWoI)
    End Sub

    ''' <summary>
    ''' Same scan over the code 791 file, with links prefixed '#*LSJ_'.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_LSJ(ByVal mot As String, ByRef suggest As String)

        Dim FichierLSJ As String = "" : EmplacementDuFichier(791, FichierLSJ)

        Dim FlLngGrecLSJ As String = ""
        Dim FlLngGrecLSJ_ As New StreamReader(FichierLSJ)

        mot = Trim(mot)

        Dim intNombreResultatsTraouves As Integer = 0

        Try
            Do While FlLngGrecLSJ_.Peek <> -1
                FlLngGrecLSJ = FlLngGrecLSJ_.ReadLine
                If InStr(FlLngGrecLSJ, mot, vbTextCompare) <> 0 Then

                    FlLngGrecLSJ = Mid(FlLngGrecLSJ, 2, FlLngGrecLSJ.Length)
                    ' Headword rule as in the Bailly routine: character 2 up to the first ';'.
                    FlLngGrecLSJ = Mid(FlLngGrecLSJ, 1, InStr(FlLngGrecLSJ, ";") - 1)

                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & FlLngGrecLSJ & "'>" & FlLngGrecLSJ & "</a>"
                    intNombreResultatsTraouves += 1
                End If

            Loop

        Catch ex As Exception

        End Try

        FlLngGrecLSJ_.Close() '● Fin Fichier'

        Dim suggest_Entete_Css As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If intNombreResultatsTraouves > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & intNombreResultatsTraouves.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, FichierLSJ)
        EnregistreCeDocument(suggest_Entete_Css & suggest, FichierLSJ)
        ctlWeb.Navigate(FichierLSJ)
    End Sub

    ''' <summary>
    ''' Same scan over the code 797 file. Its links also use the '#*LSJ_' prefix.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_LXXNT(ByVal mot As String, ByRef suggest As String)

        Dim FichierLXXNT As String = "" : EmplacementDuFichier(797, FichierLXXNT)

        Dim FlLngGrecLXXNT As String = ""
        Dim FlLngGrecLXXNT_ As New StreamReader(FichierLXXNT)

        mot = Trim(mot)

        Dim intNombreResultatsTraouves As Integer = 0

        Try
            Do While FlLngGrecLXXNT_.Peek <> -1
                FlLngGrecLXXNT = FlLngGrecLXXNT_.ReadLine
                If InStr(FlLngGrecLXXNT, mot, vbTextCompare) <> 0 Then

                    FlLngGrecLXXNT = Mid(FlLngGrecLXXNT, 2, FlLngGrecLXXNT.Length)
                    ' A matching line without ';' ends the scan through the empty catch.
                    FlLngGrecLXXNT = Mid(FlLngGrecLXXNT, 1, InStr(FlLngGrecLXXNT, ";") - 1)

                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & FlLngGrecLXXNT & "'>" & FlLngGrecLXXNT & "</a>"
                    intNombreResultatsTraouves += 1
                End If

            Loop

        Catch ex As Exception

        End Try

        FlLngGrecLXXNT_.Close() '● Fin Fichier'

        Dim suggest_Entete_Css As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If intNombreResultatsTraouves > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & intNombreResultatsTraouves.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, FichierLXXNT)
        EnregistreCeDocument(suggest_Entete_Css & suggest, FichierLXXNT)
        ctlWeb.Navigate(FichierLXXNT)
    End Sub

    ''' <summary>
    ''' Same scan over the code 803 file, also linked with the '#*LSJ_' prefix.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Pape(ByVal mot As String, ByRef suggest As String)

        Dim FichierPap As String = "" : EmplacementDuFichier(803, FichierPap)

        Dim FlLngGrecPap As String = ""
        Dim FlLngGrecPap_ As New StreamReader(FichierPap)

        mot = Trim(mot)

        Dim intNombreResultatsTraouves As Integer = 0

        Try
            Do While FlLngGrecPap_.Peek <> -1
                FlLngGrecPap = FlLngGrecPap_.ReadLine
                If InStr(FlLngGrecPap, mot, vbTextCompare) <> 0 Then

                    FlLngGrecPap = Mid(FlLngGrecPap, 2, FlLngGrecPap.Length)
                    ' The headword is cut from character 2 to the first ';', as in the routines
                    ' above.
                    FlLngGrecPap = Mid(FlLngGrecPap, 1, InStr(FlLngGrecPap, ";") - 1)

                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & FlLngGrecPap & "'>" & FlLngGrecPap & "</a>"
                    intNombreResultatsTraouves += 1
                End If

            Loop

        Catch ex As Exception

        End Try

        FlLngGrecPap_.Close() '● Fin Fichier'

        Dim suggest_Entete_Css As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If intNombreResultatsTraouves > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & intNombreResultatsTraouves.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, FichierPap)
        EnregistreCeDocument(suggest_Entete_Css & suggest, FichierPap)
        ctlWeb.Navigate(FichierPap)
    End Sub


    ''' <summary>
    ''' Scans the code 822 file. Each matching line is used whole as both link target and text, with
    ''' no headword cut, so lines without ';' cannot end the scan early.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_SynFR(ByVal mot As String, ByRef suggest As String)

        Dim FichierSynFR As String = "" : EmplacementDuFichier(822, FichierSynFR)

        Dim FlLngGrecSynFR As String = ""
        Dim FlLngGrecSynFR_ As New StreamReader(FichierSynFR)

        mot = Trim(mot)

        Dim intNombreResultatsTraouves As Integer = 0

        Try
            Do While FlLngGrecSynFR_.Peek <> -1
                FlLngGrecSynFR = FlLngGrecSynFR_.ReadLine
                If InStr(FlLngGrecSynFR, mot, vbTextCompare) <> 0 Then

                    ' Apostrophes are turned into &#39; only inside the href, because that
                    ' attribute is wrapped in single quotes. The visible text is added unchanged.
                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & Replace(FlLngGrecSynFR, "'", "&#39;") & "'>" & FlLngGrecSynFR & "</a>"
                    intNombreResultatsTraouves += 1
                End If

            Loop

        Catch ex As Exception

        End Try

        FlLngGrecSynFR_.Close() '● Fin Fichier'

        Dim suggest_Entete_Css As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        ' The header count and the Mid from 7 follow the same rules as the Bailly routine.
        If intNombreResultatsTraouves > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & intNombreResultatsTraouves.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        ' Writing to the shared code 3 file replaces any page an earlier suggestion call left
        ' there.
        EmplacementDuFichier(3, FichierSynFR)
        EnregistreCeDocument(suggest_Entete_Css & suggest, FichierSynFR)
        ctlWeb.Navigate(FichierSynFR)
    End Sub

#End Region

End Class
