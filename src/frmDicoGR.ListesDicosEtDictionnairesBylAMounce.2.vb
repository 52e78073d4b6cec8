' Fills the word list lstMots from per-dictionary index files and looks up a Greek word in several
' lexicons, rendering each result as HTML. Every file path comes from EmplacementDuFichier by a
' numeric slot, and the display routines share one pattern: build an HTML string, save it with
' EnregistreCeDocument to the slot 3 path, then point ctlWeb at that path. Several lookups first
' turn the word into a Strong value with Strong_Depuis_BetaCode_BaseNT and then ask a definition
' routine for the text; the others scan a semicolon-separated file line by line. When nothing
' matches, a lookup either writes a partial-match listing or shows a "Mot inconnu" box. Option
' Compare Text makes InStr without a compare argument and string = tests case-insensitive, but
' String.Contains stays ordinal and case-sensitive.
Option Compare Text
Imports System.IO
Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists only the text before the first semicolon of each line of the slot 784 file, so
    ''' "word;x;y" adds "word"; lines with no semicolon are skipped.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_Byl()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(784, Fichier)
        Dim LigneLue As String = ""
        Dim FichierR As New StreamReader(Fichier) 'Lecture du fichier
        lstMots.Items.Clear()
        ' A read error ends the loop but keeps the items already added to the list.
        Try
            Do While FichierR.Peek <> -1
                LigneLue = FichierR.ReadLine
                If InStr(LigneLue, ";") <> 0 Then
                    LigneLue = Mid(LigneLue, 1, InStr(LigneLue, ";") - 1)
                    lstMots.Items.Add(LigneLue)
                End If
            Loop
        Catch ex As Exception

        End Try
        FichierR.Close()
    End Sub

    ''' <summary>
    ''' Reads the whole file at once and adds every line unchanged as one list item, replacing the
    ''' previous contents; the fixed-slot fillers below work the same way and differ only in the
    ''' slot passed to EmplacementDuFichier.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_Bailly()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(787, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_GWK()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(799, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_Trench()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(807, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_Sophocles()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(809, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_Jeanneau()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(813, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_LewisShort()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(815, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_Littre()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(816, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_AcadFR()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(823, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_DELAF()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(819, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_SynFR()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(822, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    ''' <summary>
    ''' Same as the fixed-slot fillers, but the caller supplies the slot as a string, which goes
    ''' straight to EmplacementDuFichier.
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_GENERIQUE(number As String)
        Dim Fichier As String = ""
        Call EmplacementDuFichier(number, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub
    Private Sub Remplir_ListeDicoGR_Pape()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(802, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_LSJ()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(790, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_LSJ_SE()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(795, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_LXXNT()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(796, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    Private Sub Remplir_ListeDicoGR_MLS()
        Dim Fichier As String = ""
        Call EmplacementDuFichier(792, Fichier)
        lstMots.Items.Clear()
        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(Fichier)
        lstMots.Items.AddRange(lignes)
    End Sub

    ''' <summary>
    ''' Any change to the combo text, typed or selected, reruns the form's load handler with the
    ''' same sender and event args.
    ''' </summary>
    Private Sub cboDicos_TextChanged(sender As Object, e As EventArgs) Handles cboDicos.TextChanged
        frmDicoGR_Load(sender, e)
    End Sub

    Private Sub DicoGR_Byl(mot As String)
        'Cette encyclopédie n'est pas prise en compte dans le modul universel de définitions; Ici, c'est juste pour lire le fichier tel quel (mot par mot, de gauche à droite)
        'Donc on est obligé de le faire à la main.
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Concordance As String = ""
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        Dim LigneLue As String = ""
        Dim Found As Boolean = False
        ' Slot 784 is also the file Remplir_ListeDicoGR_Byl lists, so the list entries are the
        ' same first fields this routine prints in bold.
        Call EmplacementDuFichier(784, EmplacFichier)
        mot = Trim(mot)
        Dim Fichier As New StreamReader(EmplacFichier) 'Lecture du fichier
        Try
            Do While Fichier.Peek <> -1
                LigneLue = Fichier.ReadLine
                ' The match is a case-insensitive substring test, so a short word can hit many
                ' lines; every hit adds one bullet and the scan goes on to the end of the file.
                If InStr(LigneLue, mot, vbTextCompare) <> 0 Then
                    Found = True
                    MotGrec = Mid(LigneLue, 1, InStr(LigneLue, ";", vbTextCompare) - 1)
                    ' Reversing the line makes the first semicolon of the reversed text mark the
                    ' last field: "abc;x;123" becomes "321;x;cba", the slice before its first
                    ' semicolon is "321", and reversing back gives "123".
                    LigneLue = StrReverse(LigneLue)
                    Strong = Mid(LigneLue, 1, InStr(LigneLue, ";", vbTextCompare) - 1)
                    Strong = StrReverse(Strong)
                    Concordance = "&#8226; <b>" & MotGrec & "</b>&nbsp;&nbsp;&nbsp;" & Strong & "<br>"
                    Resultats = Resultats & vbNewLine & "<br>" & Concordance
                End If
            Loop
        Catch ex As Exception
        End Try
        Fichier.Close()
        If Found Then
            ' Each hit was prefixed with vbNewLine (2 characters) plus "<br>" (4 characters), so
            ' starting at character 7 drops the break in front of the first bullet.
            Resultats = Mid(Resultats, 7, Resultats.Length)
            Resultats = "<font face = 'Gentium'>" & Resultats
            ' Slot 3 serves as the output page: the HTML is written there and the browser control
            ' then loads it.
            Call EmplacementDuFichier(3, EmplacFichier)
            Call EnregistreCeDocument(Resultats, EmplacFichier)
            ctlWeb.Navigate(EmplacFichier)
        Else
            ' The box appears only when no line contained the word.
            MessageBox.Show("Mot inconnu.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub DicoGR_Abbott(mot As String)
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        Dim Concordance As String = ""
        Dim Found As Boolean = False
        Dim Definition As String = ""
        Call EmplacementDuFichier(784, EmplacFichier)
        mot = Trim(mot)
        Dim TypeMot As String = ""
        ' Turns the trimmed word into a Strong value and then asks Definition_AMGL for its text; a
        ' non-empty definition is the only test of success.
        Call Strong_Depuis_BetaCode_BaseNT(mot, Strong, TypeMot)
        Call Definition_AMGL(Strong, Definition)
        If Definition <> "" Then
            Found = True
        End If
        If Not Found Then
            'Recherche des mots apparentés
            Call Remplir_Suggestion_DicoGR(mot, Concordance)
            If Concordance = "" Then
                MessageBox.Show("Mot inconnu !", "Strong = " & Strong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo Termine
            End If
        Else
            Resultats = Definition
            Resultats = "<font face = 'Gentium'><b>" & Resultats
            ' The markup is applied in a fixed order: the opening bold covers the headword up to
            ' the first "[" or ",", brackets show their contents in green, daggers in red and
            ' parentheses in blue, and each switches back to black afterwards.
            Resultats = Replace(Resultats, "[", "</b><br> [<font color = 'green'>", 1, -1, vbTextCompare)
            Resultats = Replace(Resultats, "]", "<font color = 'black'>]<br> ", 1, -1, vbTextCompare)
            ' Works together with the second comma replacement below, which also sees the comma
            ' inside "</b>,"; a plain "," in the source therefore ends up as "</b>,<font color =
            ' 'black'>".
            Resultats = Replace(Resultats, ",", "</b>,", 1, -1, vbTextCompare)
            Resultats = Replace(Resultats, "†", "<font color = 'red'>†<font color = 'black'>", 1, -1, vbTextCompare)
            Resultats = Replace(Resultats, ",", ",<font color = 'black'>", 1, -1, vbTextCompare)
            Resultats = Replace(Resultats, "(", "<font color = 'black'> (<font color = 'blue'>", 1, -1, vbTextCompare)
            Resultats = Replace(Resultats, ")", "<font color = 'black'>) ", 1, -1, vbTextCompare)
            Call EmplacementDuFichier(3, EmplacFichier)
            Call EnregistreCeDocument(Resultats, EmplacFichier)
            ctlWeb.Navigate(EmplacFichier)
        End If
' The GoTo after the "unknown word" box jumps here, so nothing is written or shown in that case.
Termine:
    End Sub

    Private Sub DicoGR_Dodson(mot As String)
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        Dim LigneLue As String = ""
        Call EmplacementDuFichier(784, EmplacFichier)
        mot = Trim(mot)
        'Recherche du STRONG
        Dim TypeMot As String = ""
        ' An empty Strong means the word was not resolved, and the routine stops after the box.
        Call Strong_Depuis_BetaCode_BaseNT(mot, Strong, TypeMot)

        If Strong = "" Then
            MessageBox.Show("Mot inconnu !", "Strong = " & Strong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            GoTo Termine
        End If

        ' A copy is passed, so Strong keeps its value whatever Definition_Dodson_DepuisStrong does
        ' with its first argument; Type and PSY_DIS are filled by that call, but only Resultats is
        ' displayed.
        Dim StrongTemp As String = Strong
        TypeMot = ""
        Dim Type As String = ""
        Dim PSY_DIS As String = ""
        Call Definition_Dodson_DepuisStrong(StrongTemp, TypeMot, Type, PSY_DIS, Resultats)

        'Transfert des informations consernant Dodson
        Resultats = "<font face = 'Gentium'>" & Resultats
        Call EmplacementDuFichier(3, EmplacFichier)
        Call EnregistreCeDocument(Resultats, EmplacFichier)
        ctlWeb.Navigate(EmplacFichier)
        lstMots.Text = MotGrec
Termine:
    End Sub

    Private Sub DicoGR_LSJ_SE(mot As String)
        'Ici la source LSJ au format Unicode -> on utilise le fichier avec BADII en Unicode.
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Resultats As String = ""
        Dim Concordance As String = ""
        Dim EmplacFichier As String = ""
        Dim LigneLue As String = ""
        Dim Definition As String = ""
        Dim Found As Boolean = False
        mot = Trim(mot)
        ' An empty word is rejected before any file is opened; Strong is still empty here, so the
        ' caption reads "Strong = ; Mot = ".
        If mot = "" Then
            MessageBox.Show("Mot inconnu !", "Strong = " & Strong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            GoTo Termine
        End If

        LigneLue = ""
        Call EmplacementDuFichier(782, EmplacFichier)
        Dim FichierR As New StreamReader(EmplacFichier)
        ' First pass: an exact match only, where the word must sit between two semicolons, and the
        ' scan stops at the first such line.
        Do While FichierR.Peek <> -1
            LigneLue = FichierR.ReadLine
            If LigneLue.Contains(";" & mot & ";") Then
                Found = True
                MotGrec = Mid(LigneLue, 1, InStr(LigneLue, ";") - 1)
                ' The first field is converted from beta code to Unicode Greek for the bold
                ' headword.
                Call BetaVersUnicodeGrec(MotGrec, MotGrec)
                ' Two slices drop the first and second fields, so everything after the second
                ' semicolon is the definition, further semicolons included: "A;B;def;more" gives
                ' "B;def;more", then "def;more".
                LigneLue = Mid(LigneLue, InStr(LigneLue, ";") + 1, LigneLue.Length)
                LigneLue = Mid(LigneLue, InStr(LigneLue, ";") + 1, LigneLue.Length)
                Definition = LigneLue
                Concordance = "&#8226; <b>" & MotGrec & "</b>&nbsp;&nbsp;&nbsp;" & Definition & "<br>"
                LigneLue = Replace(LigneLue, "'", "`")
                Resultats = Resultats & vbNewLine & "<br>" & Concordance
                Exit Do
            End If
        Loop
        ' Resultats is non-empty only after an exact hit; starting at character 7 removes the
        ' leading vbNewLine and "<br>".
        If Resultats <> "" Then
            Found = True
            Resultats = "<font face = 'Gentium'>" & Mid(Resultats, 7, Resultats.Length)
            Call EmplacementDuFichier(3, EmplacFichier)
            Call EnregistreCeDocument(Resultats, EmplacFichier)
            ctlWeb.Navigate(EmplacFichier)
            lstMots.Text = MotGrec
        End If
        FichierR.Close()

        ' Second pass, reached only without an exact hit: it reopens the same file and lists every
        ' line that contains the word anywhere, using the case-sensitive Contains, and counts the
        ' hits for the header.
        If Not Found Then
            'Recherche partielle
            Call EmplacementDuFichier(782, EmplacFichier)
            FichierR = New StreamReader(EmplacFichier)
            Dim NbrSolutions As Integer = 0
            Do While FichierR.Peek <> -1
                LigneLue = FichierR.ReadLine
                If LigneLue.Contains(mot) Then
                    Found = True
                    MotGrec = Mid(LigneLue, 1, InStr(LigneLue, ";") - 1)
                    Call BetaVersUnicodeGrec(MotGrec, MotGrec)
                    LigneLue = Mid(LigneLue, InStr(LigneLue, ";") + 1, LigneLue.Length)
                    LigneLue = Mid(LigneLue, InStr(LigneLue, ";") + 1, LigneLue.Length)
                    Definition = LigneLue
                    Concordance = "&#8226; <b>" & MotGrec & "</b>&nbsp;&nbsp;&nbsp;" & Definition & "<br>"
                    LigneLue = Replace(LigneLue, "'", "`")
                    Resultats = Resultats & vbNewLine & "<br>" & Concordance
                    NbrSolutions = NbrSolutions + 1
                End If
            Loop
            FichierR.Close()
            If NbrSolutions > 0 Then
                ' With hits, a gray count header comes before the list; with none, a gray "Pas de
                ' résultat." page is still written and shown, so the previous page is always
                ' replaced.
                Resultats = "<font face = 'Gentium'><font color = 'gray'>" & NbrSolutions.ToString & " résultats : <font color = 'black'><br>" & Mid(Resultats, 7, Resultats.Length)
            Else
                Resultats = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
            End If

            Call EmplacementDuFichier(3, EmplacFichier)
            Call EnregistreCeDocument(Resultats, EmplacFichier)
            ctlWeb.Navigate(EmplacFichier)
            Found = False
        End If
Termine:
    End Sub

    Private Sub DicoGR_MLSJ(mot As String)
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        mot = Trim(mot)
        If mot = "" Then
            MessageBox.Show("Mot inconnu !", "Strong = " & Strong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            GoTo Termine
        End If

        Dim LigneLue As String = ""
        ' Finds the word in the slot 785 file after a semicolon and followed by either a semicolon
        ' or a space; the first matching line wins.
        Call EmplacementDuFichier(785, EmplacFichier)
        Dim FichierR As New StreamReader(EmplacFichier)
        Do While FichierR.Peek <> -1
            LigneLue = FichierR.ReadLine
            If (LigneLue.Contains(";" & mot & ";")) Or (LigneLue.Contains(";" & mot & " ")) Then
                MotGrec = LigneLue
                ' The headword is the line without its first character, cut at the next semicolon:
                ' "xabc;def" gives "abc;def", then "abc".
                MotGrec = Mid(MotGrec, 2, MotGrec.Length)
                MotGrec = Mid(MotGrec, 1, InStr(MotGrec, ";") - 1)
                Exit Do
            End If
        Loop
        FichierR.Close()

        ' An unmatched word goes to DicoGR_Suggestion_MLS, which writes and shows its own page, so
        ' the jump skips the save below.
        If MotGrec = "" Then
            'Recherche partielle
            Call DicoGR_Suggestion_MLS(mot)
            GoTo Termine
        Else
            'MLS
            Call Definition_MLS(MotGrec, Resultats)
            'Affichage
            Resultats = Replace(Resultats, "<br>", "</b><br>", 1, -1, vbTextCompare)
            Resultats = "<font face = 'Gentium'><b>" & Resultats
        End If
        Call EmplacementDuFichier(3, EmplacFichier)
        Call EnregistreCeDocument(Resultats, EmplacFichier)
        ctlWeb.Navigate(EmplacFichier)
Termine:
    End Sub

    ''' <summary>
    ''' Returns the definition through mls instead of displaying it; mls keeps the caller's value
    ''' when the trimmed word is empty or not found.
    ''' </summary>
    Public Sub Definition_MLS_New(mot As String, ByRef mls As String)
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        Dim Found As Boolean = False
        mot = Trim(mot)
        If mot <> "" Then
            ' The word passes through GrecUni_BetaSansAccents before the search, and this lookup
            ' reads slot 839 instead of 785, with the same ";word;" or ";word " test.
            Call GrecUni_BetaSansAccents(mot)
            Dim LigneLue As String = ""
            Call EmplacementDuFichier(839, EmplacFichier)
            Dim FichierR As New StreamReader(EmplacFichier)
            Do While FichierR.Peek <> -1
                LigneLue = FichierR.ReadLine
                If (LigneLue.Contains(";" & mot & ";")) Or (LigneLue.Contains(";" & mot & " ")) Then
                    MotGrec = LigneLue
                    MotGrec = Mid(MotGrec, 2, MotGrec.Length)
                    MotGrec = Mid(MotGrec, 1, InStr(MotGrec, ";") - 1)
                    Found = True
                    Exit Do
                End If
            Loop
            FichierR.Close()
            If Found Then
                Call Definition_MLS(MotGrec, Resultats)
                ' Doubled breaks are removed entirely, not reduced to a single break.
                Resultats = Replace(Resultats, "<br><br>", "", 1, -1, vbTextCompare)
                mls = Resultats
            End If
        End If
    End Sub

    Private Sub DicoGR_Suggestion_MLS(mot As String)
        'Recherche partielle
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        Dim LigneLue As String = ""
        Dim ResultatBrut As String = ""
        Dim Concordance As String = ""
        Call EmplacementDuFichier(785, EmplacFichier)
        Dim FichierR As New StreamReader(EmplacFichier)
        Dim NbrSolutions As Integer = 0
        Do While FichierR.Peek <> -1
            LigneLue = FichierR.ReadLine
            ' Every line that contains the word anywhere becomes one link, with the headword cut
            ' as in DicoGR_MLSJ: the first character is dropped and the text up to the next
            ' semicolon is kept.
            If LigneLue.Contains(mot) Then
                Resultats = LigneLue
                Resultats = Mid(Resultats, 2, Resultats.Length)
                Resultats = Mid(Resultats, 1, InStr(Resultats, ";") - 1)
                ' The link target is the headword after the "#*MLS_" marker, so the fragment of a
                ' clicked link carries that headword.
                Concordance = "&#8226; <a href = '#*MLS_" & Resultats & "'>" & Resultats & "</a>"
                ResultatBrut = ResultatBrut & vbNewLine & "<br>" & Concordance
                NbrSolutions = NbrSolutions + 1
            End If
        Loop
        FichierR.Close()
        ' Lueur is a style block that removes link underlines, keeps links black and turns them
        ' red on hover; it is prepended only when the page is saved.
        Dim Lueur As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"
        If NbrSolutions > 0 Then
            ' Removes the 6-character vbNewLine plus "<br>" prefix from the first entry.
            If ResultatBrut <> "" Then ResultatBrut = Mid(ResultatBrut, 7, ResultatBrut.Length)
            ResultatBrut = "<font color = 'gray'>" & NbrSolutions.ToString & " résultats<font color = 'black'><br>" & ResultatBrut
        Else
            ResultatBrut = "<font color = 'gray'>Pas de résultat."
        End If
        Call EmplacementDuFichier(3, EmplacFichier)
        Call EnregistreCeDocument(Lueur & ResultatBrut, EmplacFichier)
        ctlWeb.Navigate(EmplacFichier)
    End Sub

    Private Sub DicoGR_Suggestion_Jeanneau(mot As String, ByRef suggest As String)
        'Recherche partielle
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        Dim LigneLue As String = ""
        Dim ResultatBrut As String = ""
        Dim Concordance As String = ""
        Call EmplacementDuFichier(813, EmplacFichier)
        Dim FichierR As New StreamReader(EmplacFichier)
        Dim NbrSolutions As Integer = 0
        Do While FichierR.Peek <> -1
            LigneLue = FichierR.ReadLine
            ' Unlike the MLS suggestion, the whole matching line is used as both link text and
            ' target, with nothing trimmed.
            If LigneLue.Contains(mot) Then
                Resultats = LigneLue
                Concordance = "&#8226; <a href = '#*MLS_" & Resultats & "'>" & Resultats & "</a>"
                ResultatBrut = ResultatBrut & vbNewLine & "<br>" & Concordance
                NbrSolutions = NbrSolutions + 1
            End If
        Loop
        FichierR.Close()
        Dim Lueur As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"
        If NbrSolutions > 0 Then
            If ResultatBrut <> "" Then ResultatBrut = Mid(ResultatBrut, 7, ResultatBrut.Length)
            ResultatBrut = "<font color = 'gray'>" & NbrSolutions.ToString & " résultats<font color = 'black'><br>" & ResultatBrut
            ' suggest is set only when there is at least one hit; with none, the caller's value
            ' stays as it was, while the page is still written and shown.
            suggest = ResultatBrut
        Else
            ResultatBrut = "<font color = 'gray'>Pas de résultat."
        End If
        Call EmplacementDuFichier(3, EmplacFichier)
        Call EnregistreCeDocument(Lueur & ResultatBrut, EmplacFichier)
        ctlWeb.Navigate(EmplacFichier)
    End Sub

    Private Sub DicoGR_VGT(mot As String)
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Definition As String = ""
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        mot = Trim(mot)
        'Recherche du STRONG
        Dim TypeMot As String = ""
        Call Strong_Depuis_BetaCode_BaseNT(mot, Strong, TypeMot)
        ' Nothing is displayed unless both the Strong value and the definition are non-empty; this
        ' routine has no message and no fallback.
        Call Definition_VGT(Strong, Definition)
        If Strong <> "" And Definition <> "" Then
            Resultats = Definition
            ' The first two characters of the definition are dropped before the markup is added.
            Resultats = Mid(Resultats, 3, Resultats.Length)
            Resultats = Replace(Resultats, "<br>", "</b><br>", 1, -1, vbTextCompare)
            Resultats = Replace(Resultats, "<font color = 'black'><br>", "<font color = 'black'>", 1, -1, vbTextCompare)
            Resultats = "<font face = 'Gentium'><b>" & Resultats
            Call EmplacementDuFichier(3, EmplacFichier)
            Call EnregistreCeDocument(Resultats, EmplacFichier)
            ctlWeb.Navigate(EmplacFichier)
        End If
    End Sub

    Private Sub DicoGR_Thayer(mot As String)
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        Dim Concordance As String = ""
        mot = Trim(mot)
        'Recherche du STRONG
        Dim TypeMot As String = ""
        ' A Strong value of "" or "-" counts as not found; only otherwise is Thayer asked for the
        ' headword and the text.
        Call Strong_Depuis_BetaCode_BaseNT(mot, Strong, TypeMot)
        If Strong = "" Or Strong = "-" Then
        Else
            Call Thayer(Strong, MotGrec, Resultats)
            If Strong <> "" And Resultats <> "" Then
                Resultats = Replace(Resultats, "<br>", "</b><br>", 1, -1, vbTextCompare)
                Resultats = Replace(Resultats, "<font color = 'black'><br>", "<font color = 'black'>", 1, -1, vbTextCompare)
                Resultats = Replace(Resultats, "<br>", "</b><br>", 1, -1, vbTextCompare)
                ' Each comma also closes the bold, so the bold opened at the start ends at the
                ' first comma or the first line break, whichever comes first.
                Resultats = Replace(Resultats, ",", "</b>,", 1, -1, vbTextCompare)
                Resultats = "<font face = 'Gentium'><b>" & Resultats
                Call EmplacementDuFichier(3, EmplacFichier)
                Call EnregistreCeDocument(Resultats, EmplacFichier)
                ctlWeb.Navigate(EmplacFichier)
            End If
        End If
        ' For an unresolved word, Remplir_Suggestion_DicoGR fills Concordance and the box appears
        ' only if that is empty; a resolved Strong whose text is empty shows nothing at all.
        If Strong = "" Or Strong = "-" Then
            'Recherche de mots apparentés
            Call Remplir_Suggestion_DicoGR(mot, Concordance)
            If Concordance = "" Then
                MessageBox.Show("Mot inconnu.", "Strong = " & Strong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo Termine
            End If
        End If
Termine:
    End Sub

    Private Sub DicoGR_Mounce(mot As String)
        Dim Strong As String = ""
        Dim MotGrec As String = ""
        Dim Resultats As String = ""
        Dim EmplacFichier As String = ""
        Dim Concordance As String = ""
        mot = Trim(mot)
        'Recherche du STRONG
        Dim TypeMot As String = ""
        ' Follows the same flow as DicoGR_Thayer, with Definition_MCDNT supplying the text from
        ' the Strong value.
        Call Strong_Depuis_BetaCode_BaseNT(mot, Strong, TypeMot)
        If Strong = "" Or Strong = "-" Then
        Else
            Call Definition_MCDNT(Strong, Resultats)
            If Strong <> "" And Resultats <> "" Then
                Resultats = Replace(Resultats, "<br>", "</b><br>", 1, -1, vbTextCompare)
                Resultats = Replace(Resultats, "<font color = 'black'><br>", "<font color = 'black'>", 1, -1, vbTextCompare)
                Resultats = Replace(Resultats, "<br>", "</b><br>", 1, -1, vbTextCompare)
                Resultats = Replace(Resultats, ",", "</b>,", 1, -1, vbTextCompare)
                Resultats = "<font face = 'Gentium'><b>" & Resultats
                Call EmplacementDuFichier(3, EmplacFichier)
                Call EnregistreCeDocument(Resultats, EmplacFichier)
                ctlWeb.Navigate(EmplacFichier)
            End If
        End If

        ' The fallback depends only on Strong being "" or "-"; an empty definition for a valid
        ' Strong leaves the current page in place.
        If Strong = "" Or Strong = "-" Then
            'Recherche de mots apparentés
            Call Remplir_Suggestion_DicoGR(mot, Concordance)
            If Concordance = "" Then
                MessageBox.Show("Mot inconnu.", "Strong = " & Strong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo Termine
            End If
        End If
Termine:
    End Sub

End Class
