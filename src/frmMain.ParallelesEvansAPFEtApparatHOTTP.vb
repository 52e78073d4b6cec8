' Builds, for one verse given as book, chapter and verse, four cross-reference notes from index
' files: NT citations (Evans), the Holmes index (APF), a Samuel–Chronicles–Kings harmony and the
' HOTTP textual apparatus. Each routine converts the book with DecodeAbrev into the code used in
' the files, locates its files through EmplacementDuFichier or fixed paths, and scans them line by
' line for the verse. A verse that sits inside a hyphenated range is tested with
' VerifSiMonVersetEstDansCeRange, which receives a whole reference file read into memory. Results
' go back through ByRef strings that are appended to. Errors are sent to BP_Log and not rethrown.
' MiseEnForme_APF turns comma lists into HTML links for Paralleles_APF_New, and the HOTTP routine
' also writes its HTML to a file.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one " ; ref : text" segment to evans for each Evans line that names the verse,
    ''' either exactly or through a range in the same chapter. It then strips the leading separator
    ''' and adds the heading.
    ''' </summary>
    Private Sub Paralleles_Evans(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef evans As String)
        Dim emplacement_fichier_apf As String = ""
        ' The contents of file 24 are used only as the lookup passed to the range check.
        fctNavigationGenerale.EmplacementDuFichier(24, emplacement_fichier_apf)
        Dim f_lecteur As New StreamReader(emplacement_fichier_apf)
        Dim f_contenu As String = f_lecteur.ReadToEnd
        f_lecteur.Close()
        Dim fichier_evans As String = ""
        Dim ligne_evans As String = ""
        Dim livre_complet As String = ""
        Call DecodeAbrev(livre, livre_complet)
        ' The trailing ";" keeps a prefix test for verse 1 from matching verse 10. For example, "X
        ' 3:1;" is not a prefix of "X 3:10;...".
        Dim code_bible_d_abord_apf As String = livre_complet & " " & chapitre & ":" & verset & ";"
        Dim code_bible_d_abord_apf_chapitre As String = livre_complet & " " & chapitre & ":"
        Dim code_bible_d_abord_apf_sans_verset As String
        Dim unverset As Boolean = False
        Call EmplacementDuFichier(981, fichier_evans)

        '' fichier_evans => Evans
        Dim f_fichier As StreamReader = Nothing
        Try
            f_fichier = New System.IO.StreamReader(fichier_evans)
            While f_fichier.Peek() <> -1
                ligne_evans = f_fichier.ReadLine()
                ' Exact case: the line starts with the full key. Example: the line "X 3:1;some
                ' text" adds " ; X 3:1 : some text".
                If Microsoft.VisualBasic.Left(ligne_evans, code_bible_d_abord_apf.Length) = code_bible_d_abord_apf Then
                    evans = evans & " ; " & Mid(code_bible_d_abord_apf, 1, code_bible_d_abord_apf.Length - 1) & " : " & Mid(ligne_evans, InStr(ligne_evans, ";") + 1)
                ElseIf Microsoft.VisualBasic.Left(ligne_evans, livre_complet.Length + 1) = livre_complet & " " Then
                    ' The reference is everything before the first ";". A line for this book with
                    ' no ";" makes Mid receive length -1 and throw. The catch below then ends the
                    ' scan for the rest of the file.
                    code_bible_d_abord_apf_sans_verset = Mid(ligne_evans, 1, InStr(ligne_evans, ";") - 1)
                    ' A range is tried only when the reference belongs to the same chapter and the
                    ' line contains a hyphen.
                    If InStr(code_bible_d_abord_apf_sans_verset, code_bible_d_abord_apf_chapitre) <> 0 And InStr(ligne_evans, "-") <> 0 Then
                        Call VerifSiMonVersetEstDansCeRange(code_bible_d_abord_apf_sans_verset, Mid(code_bible_d_abord_apf, 1, code_bible_d_abord_apf.Length - 1), f_contenu, unverset)
                        If unverset = True Then
                            ' The flag is ByRef to the range check, so it is reset before the next
                            ' line can be tested.
                            unverset = False
                            evans = evans & " ; " & code_bible_d_abord_apf_sans_verset & " : " & Mid(ligne_evans, InStr(ligne_evans, ";") + 1)
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            Call BP_Log("Paralleles_Evans : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' This runs after the Try, both on normal completion and after a logged exception.
        If f_fichier IsNot Nothing Then f_fichier.Close()

        If evans <> "" Then
            evans = Trim(evans)
            ' The heading is added only when the result starts with ";", which is the case when
            ' segments were appended to an empty string.
            If Mid(evans, 1, 1) = ";" Then
                evans = Mid(evans, 2)
                evans = Trim(evans)
                evans = "Citations, Allusions et Parallèles au NT (Evans) : " & evans
            End If
        End If

    End Sub

    ''' <summary>
    ''' Collects the labels of Holmes index lines that cite the verse, together with every label
    ''' citing the chapter. It returns a plain list in apf and HTML links in apf_html.
    ''' Interpretation entries from IndexBiblique_APF_New2 are placed in front of both.
    ''' </summary>
    Public Sub Paralleles_APF_New(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef apf As String, ByRef apf_html As String)

        Dim fichier_apf As String = ""

        Dim livre_complet As String = livre
        Dim chapitre_non_disponible As Boolean = False
        Call ATouNT2(livre_complet, fichier_apf, chapitre_non_disponible)

        ' ref_Verses.bpf is read only to give the range check its lookup data.
        Dim emplacement_fichier_apf As String = My.Application.Info.DirectoryPath & "\tools\lst\ref_Verses.bpf"
        Dim f_lecteur As New StreamReader(emplacement_fichier_apf)
        Dim f_contenu As String = f_lecteur.ReadToEnd
        f_lecteur.Close()

        Dim unverset As Boolean = False
        Dim f_fichier_apf As String = ""
        Dim apf_sans_chapitre As String = ""

        ' Each index line is parsed as "label;ref;ref;...": the label is the text before the first
        ' ";" and the references follow it.
        emplacement_fichier_apf = My.Application.Info.DirectoryPath & "\tools\lst\IndexBiblique_APF_Holmes.bpf"
        Dim lecteur_f_apf As New StreamReader(emplacement_fichier_apf)
        f_fichier_apf = lecteur_f_apf.ReadToEnd
        lecteur_f_apf.Close()

        Dim livre_abrev As String = ""
        Call DecodeAbrev(livre, livre_abrev)

        ''Dans Apparat Critique de la Bible (1917)
        Dim code_bible_d_abord_apf As String = livre_abrev & " " & chapitre & ":" & verset
        Dim code_bible_d_abord_apf_LXX As String = livre_abrev & " " & chapitre & ":" & verset & " LXX"
        Dim code_bible_d_abord_apf_parallele_chapitre As String = livre_abrev & " " & chapitre & ":0" ''=0 pour parallele de chapitre (un ou plusieurs versets)
        ' With the leading ";" added in the search, the trailing ":" keeps chapter 1 from matching
        ' chapter 10.
        Dim code_bible_d_abord_apf_chapitre_seul As String = livre_abrev & " " & chapitre & ":"

        Dim lignes() As String = Nothing
        Dim ligne As String = ""
        Dim trad_LXX As Boolean = False
        Dim apf_sans_chapitre_holmes As String = ""

        Dim apf_final As String = "" ''Variable tampon pour que si aucun APF sur un paragraphe ne tombe, les citations sont quand même indiqué.

        Try
            ' The String argument becomes a single Char separator, the carriage return. Every
            ' following line therefore keeps a leading line feed, which the next line removes.
            lignes = f_fichier_apf.Split(vbCrLf)
            ' The loop variable reuses f_fichier_apf, which from here on holds one index line, not
            ' the whole file.
            For Each f_fichier_apf In lignes
                f_fichier_apf = Replace(f_fichier_apf, Chr(10), "")

                ''Toutes les keywords citations ou allusions
                If InStr(f_fichier_apf, ";" & code_bible_d_abord_apf_chapitre_seul) <> 0 Then
                    apf_sans_chapitre = apf_sans_chapitre & ", " & Mid(f_fichier_apf, 1, InStr(f_fichier_apf, ";") - 1)
                End If

                If InStr(f_fichier_apf, ";" & code_bible_d_abord_apf_chapitre_seul) <> 0 Then
                    Dim paragraphe() As String = f_fichier_apf.Split(";")
                    For Each ligne In paragraphe

                        ligne = Trim(ligne)

                        ''paralléle exacte ou paralléle sous une forme exacte mais LXX
                        If ligne = code_bible_d_abord_apf Or ligne = code_bible_d_abord_apf_LXX Then
                            apf = apf & ", " & Mid(f_fichier_apf, 1, InStr(f_fichier_apf, ";") - 1)
                            If InStr(ligne, "LXX") <> 0 Then
                                apf = apf & " → LXX"
                            End If
                            ' Exit For stops after the first matching reference, so one index line
                            ' contributes its label at most once.
                            Exit For

                        ElseIf ligne = code_bible_d_abord_apf_parallele_chapitre Then
                            apf = apf & ", " & Mid(f_fichier_apf, 1, InStr(f_fichier_apf, ";") - 1) & "*"
                            apf_sans_chapitre_holmes = apf_sans_chapitre_holmes & ", " & Mid(f_fichier_apf, 1, InStr(f_fichier_apf, ";") - 1) & "*"
                            Exit For
                        ElseIf InStr(ligne, "-") Then
                            trad_LXX = False
                            If InStr(ligne, "LXX") <> 0 Then
                                ' " LXX" is removed so that the range check sees a plain
                                ' reference; the note is restored after a match.
                                ligne = Replace(ligne, " LXX", "")
                                trad_LXX = True
                            End If
                            Call VerifSiMonVersetEstDansCeRange(ligne, code_bible_d_abord_apf, f_contenu, unverset)
                            If unverset = True Then
                                apf = apf & ", " & Mid(f_fichier_apf, 1, InStr(f_fichier_apf, ";") - 1)
                                If trad_LXX = True Then
                                    apf = apf & " → LXX"
                                    trad_LXX = False
                                End If
                                unverset = False
                                Exit For
                            End If

                        End If

                    Next
                End If
            Next
        Catch ex As Exception
            Call BP_Log("frmMain.Paralleles_APF_New : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        apf_final = apf
        ' This keeps a plain-text copy with the first comma removed. Example: ", A 1, B 2" becomes
        ' " A 1, B 2", which is trimmed at the end.
        apf_final = Mid(apf, InStr(apf, ",") + 1)

        If apf <> "" Then
            ' Mid(apf, 2) drops the leading comma before the list is turned into links.
            apf = Trim(Mid(apf, 2))
            Call MiseEnForme_APF(apf)
            If apf_sans_chapitre <> "" Then
                Call MiseEnForme_APF(apf_sans_chapitre)
                ' Example: with verse matches A and B and chapter citations C, the result is "A,
                ' B. Citations de <livre> ch. 3 C" (all as links).
                apf = apf & ". Citations de " & livre & " ch. " & chapitre & " " & apf_sans_chapitre
            End If
        Else
            Dim apf_sans_chapitre_tampon As String = apf_sans_chapitre & ","

            Call MiseEnForme_APF(apf_sans_chapitre_tampon)
            If apf_sans_chapitre <> "" Then
                Call MiseEnForme_APF(apf_sans_chapitre)
                ' With no verse match, only the chapter citations are returned, followed by a
                ' chapter note.
                apf = apf_sans_chapitre & " (citations du chapitre " & chapitre & ")"
            End If

        End If

        ' apf_html gets the linked version, while apf goes back to the plain list.
        apf_html = apf
        apf = Trim(apf_final)

        ''Vérifier si des paralleles de type "→ Dieu a parfaitement agit" (donc point d'interpretation) Holmes l'indique
        Dim apf_interpretation As String = ""
        Dim apf_interpretation_html As String = ""
        Call IndexBiblique_APF_New2(livre, chapitre, verset, apf_interpretation, apf_interpretation_html)

        ' When both parts are present, the interpretation comes first, joined with " | ".
        If apf_interpretation <> "" And apf = "" Then
            apf = apf_interpretation
        ElseIf apf_interpretation <> "" And apf <> "" Then
            apf = apf_interpretation & " | " & apf
        End If

        If apf_interpretation_html <> "" And apf_html = "" Then
            apf_html = apf_interpretation_html
        ElseIf apf_interpretation_html <> "" And apf_html <> "" Then
            apf_html = apf_interpretation_html & " | " & apf_html
        End If

    End Sub

    ''' <summary>
    ''' Turns a comma-separated list of labels into bold links. Empty items, such as the one
    ''' produced by a leading ", ", are skipped. Example: "A 1 → LXX, B 2*" gives links to
    ''' "#*VERSION(AFP) A 1" and "#*VERSION(AFP) B 2", and the visible "*" gets a tooltip. The
    ''' result starts with a space, because only the first comma is cut off, and an empty input
    ''' gives "".
    ''' </summary>
    Private Sub MiseEnForme_APF(ByRef apf As String)
        Dim paralleles() As String = (apf & ",").Split(",")
        Dim paralleles_vide As String = ""
        Dim parallele As String = ""
        Dim texte_parallele As String = ""
        Dim apf_tampon As String = ""
        For Each parallele In paralleles
            parallele = Trim(parallele)
            If parallele <> "" Then
                apf_tampon = parallele
                ' The link target drops the LXX marker and "*", while the displayed text keeps
                ' them.
                apf_tampon = Replace(parallele, " → LXX", "")
                apf_tampon = Replace(apf_tampon, "*", "")
                parallele = Replace(parallele, "*", "<a class = 'interface' title = 'Citation couvrant tout le chapitre'>*</a>")
                texte_parallele = "<a href = '#*VERSION(AFP) " & Trim(apf_tampon) & "'><b>" & parallele & "</b></a>"
                paralleles_vide = paralleles_vide & ", " & texte_parallele
            End If
        Next
        apf = Mid(paralleles_vide, 2)
    End Sub

    ''' <summary>
    ''' Looks for the first line of file 582 that contains a reference to this book covering the
    ''' verse. It returns that whole line as a comma list behind the harmony heading.
    ''' </summary>
    Public Sub Paralleles_SamuelChroniquesRoisNew_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles_samuelchroniquesrois As String)

        ''Les tables de correspondances
        ''1 Sam.      16,18	     1 Chr.        1,2 ; 2 Chr.(LXX)

        Dim emplacement_fichier_apf As String = ""
        ' The contents of file 24 serve as the range-check lookup.
        fctNavigationGenerale.EmplacementDuFichier(24, emplacement_fichier_apf)
        Dim f_lecteur As New StreamReader(emplacement_fichier_apf)
        Dim f_contenu As String = f_lecteur.ReadToEnd
        f_lecteur.Close()

        Dim unverset As Boolean = False

        Dim code_bible As String = ""
        Call DecodeAbrev(livre, code_bible)
        ' This key holds only book and chapter, "X 3:"; the verse is added when comparing.
        Dim code_bible_verset As String = code_bible & " " & chapitre & ":"
        Dim code_bible_chapitre As String = code_bible & " "

        ''Paralleles avec Livre Chroniques (si présent)

        Dim fichier_chroniques As String = ""
        fctNavigationGenerale.EmplacementDuFichier(582, fichier_chroniques)
        Dim f_chroniques As New StreamReader(fichier_chroniques)
        Dim ligne_chroniques As String = ""
        Dim tampon_chroniques As String = ""

        Try
            While f_chroniques.Peek <> -1
                ligne_chroniques = f_chroniques.ReadLine
                ' The full line is kept because ligne_chroniques is cut down below. After Exit
                ' While it holds the matching line.
                tampon_chroniques = ligne_chroniques

                If ligne_chroniques.Contains(code_bible_verset) Then
                    Try
                        ' Adding "|" ensures a terminator exists when the reference is the last
                        ' field.
                        ligne_chroniques = ligne_chroniques & "|"
                        ' Example: in "Y 1:2|X 3:4-9", code "X" and verse 3:6 give the extract "X
                        ' 3:4-9", which is checked against "X 3:6".
                        ligne_chroniques = Mid(ligne_chroniques, InStr(ligne_chroniques, code_bible_verset), ligne_chroniques.Length)
                        ligne_chroniques = Mid(ligne_chroniques, 1, InStr(ligne_chroniques, "|") - 1)
                        Call VerifSiMonVersetEstDansCeRange(ligne_chroniques, code_bible_verset & verset, f_contenu, unverset)
                        ' A single reference that equals the verse counts as a match even without
                        ' a range.
                        If code_bible_verset & verset = ligne_chroniques Then unverset = True
                        If unverset = True Then Exit While
                    Catch ex As Exception
                        Call BP_Log("frmMain.Paralleles_SamuelChroniquesRois : " & ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                End If

                ' This test runs on the extract when the first block ran, otherwise on the whole
                ' line. It passes references to the book in another chapter to the range check.
                If ligne_chroniques.Contains(code_bible_chapitre) Then
                    Try
                        ligne_chroniques = ligne_chroniques & "|"
                        ligne_chroniques = Mid(ligne_chroniques, InStr(ligne_chroniques, code_bible_chapitre), ligne_chroniques.Length)
                        ligne_chroniques = Mid(ligne_chroniques, 1, InStr(ligne_chroniques, "|") - 1)
                        Call VerifSiMonVersetEstDansCeRange(ligne_chroniques, code_bible_chapitre & chapitre & ":" & verset, f_contenu, unverset)
                        If code_bible_chapitre & chapitre & ":" & verset = ligne_chroniques Then unverset = True
                        If unverset = True Then Exit While
                    Catch ex As Exception
                        Call BP_Log("frmMain.Paralleles_SamuelChroniquesRois : " & ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                End If
            End While

            f_chroniques.Close()

        Catch ex As Exception
            Call BP_Log("frmMain.Paralleles_SamuelChroniquesRois : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        If unverset = True Then
            Try
                ligne_chroniques = tampon_chroniques
                ' The first "|" field comes first and the remaining fields are joined with ", ".
                Dim ligne_chroniques_verset As String = Mid(ligne_chroniques, 1, InStr(ligne_chroniques, "|") - 1)
                ligne_chroniques = Mid(ligne_chroniques, InStr(ligne_chroniques, "|") + 1, ligne_chroniques.Length)
                ligne_chroniques = Replace(ligne_chroniques, "|", ", ")
                paralleles_samuelchroniquesrois = "Harmonie Samuel-Chroniques-Rois : " & ligne_chroniques_verset & ", " & ligne_chroniques

            Catch ex As Exception
                ' The catch only overwrites a local, so the ByRef result keeps the value it came
                ' in with.
                code_bible_verset = Err.Description
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Gathers every line of file 921 that contains the verse key. It builds an HTML apparatus with
    ''' rating badges, factors and bibliography, saves it with link CSS to file 919, and returns a
    ''' plain tab-separated version in hottp.
    ''' </summary>
    Public Sub Apparat_HOTTP_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef hottp_html As String, ByRef hottp As String)

        Dim emplacement_fichier As String = ""
        EmplacementDuFichier(921, emplacement_fichier)
        Dim lecteur As New StreamReader(emplacement_fichier)
        Dim ligne As String = ""
        Dim livre_abrev As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, livre_abrev)
        Dim couleur_lien_css As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        ' The trailing ";" keeps verse 1 from matching verse 10.
        Dim code_bible_verset As String = livre_abrev & " " & chapitre & ":" & verset & ";"
        Dim entree_trouvee As String = ""
        Dim hottp_ligneE As String = ""
        Dim apparat As String = ""
        Dim nblignes As Integer = 0

        Try
            While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                ' Contains matches the key anywhere in the line, not only at its start.
                If ligne.Contains(code_bible_verset) Then
                    hottp_ligneE = Mid(ligne, InStr(ligne, ";") + 1)

                    nblignes = nblignes + 1
                    ' vbCrLf separates the entries and "@" marks the end of each entry, so that
                    ' entry breaks survive the split on ";" below.
                    apparat = apparat & vbCrLf & hottp_ligneE & "@"
                    hottp = hottp & vbCrLf & hottp_ligneE
                End If
            End While
        Catch ex As Exception
            Call BP_Log(ex.Message & ex.StackTrace)
        End Try

        lecteur.Close()

        If apparat <> "" Then
            apparat = Replace(apparat, vbCrLf, ";")

            ' Each element is one ";" field of an entry. An entry that ends with ";" leaves "@" as
            ' its own element. Otherwise "@" stays attached to the last field and becomes "<br>"
            ' through the Replace after the loop.
            Dim hottp_ligne() As String = apparat.Split(";")
            Dim facteur As String = ""
            Dim bibliographie As String = ""
            Dim hottp_ligne_facteur As String = ""
            apparat = ""
            hottp_ligneE = ""

            For Each ligne In hottp_ligne
                If ligne = "@" Then
                    apparat = apparat & "<br>"
                ElseIf ligne <> "" Then
                    ligne = Replace(ligne, vbCrLf, "")
                    ligne = Trim(ligne)

                    ' Fields starting with a digit are factors, converted by HOT_Facteur_T and
                    ' gathered into one comma list.
                    If IsNumeric(Mid(ligne, 1, 1)) Then
                        ligne = Replace(ligne, vbCrLf, "")
                        hottp_ligne_facteur = Trim(ligne)
                        Call HOT_Facteur_T(hottp_ligne_facteur)
                        facteur = facteur & "," & hottp_ligne_facteur
                    ElseIf ligne.Contains("Rem.") Then
                        ligne = Replace(ligne, "HOTTP", "<font color = 'blue'>HOTTP<font color = 'black'>")
                        bibliographie = bibliographie & ", " & ligne
                        apparat = apparat & "<br>"
                    Else
                        ' Each rating tag [A]–[D] is removed from its place and put at the front
                        ' as a coloured badge with an explanatory tooltip.
                        If ligne.Contains("[A]") Then
                            ligne = Replace(ligne, "[A]", "")
                            ligne = "<b><font color = 'green'><a title = 'Il est très hautement probable que cette forme soit la plus primitive parmi toutes les formes textuelles attestées. (HOTTP 1 : xxi)'>[A]</a><font color = 'black'></b> " & ligne
                        End If
                        If ligne.Contains("[B]") Then
                            ligne = Replace(ligne, "[B]", "")
                            ligne = "<b><font color = 'orange'><a title = 'Il est grandement probable que cette forme soit la plus primitive parmi toutes les formes textuelles attestées - mais il y a une marge de doute. (HOTTP 1 : xxi)'>[B]</a><font color = 'black'></b> " & ligne
                        End If
                        If ligne.Contains("[C]") Then
                            ligne = Replace(ligne, "[C]", "")
                            ligne = "<b><font color = 'brown'><a title = 'Leçon proablement primitive mais avec un coefficient de doute considérable. (HOTTP 1 : xxi)'>[C]</a><font color = 'black'></b> " & ligne
                        End If
                        If ligne.Contains("[D]") Then
                            ligne = Replace(ligne, "[D]", "")
                            ligne = "<b><font color = 'red'><a title = 'Quelques chances d`être une leçon primitive, mais cela demeure très incertain. (HOTTP 1 : xxi)'>[D]</a><font color = 'black'></b> " & ligne
                        End If
                        apparat = apparat & "<br><b><font color = 'blue'>&#8226;</b><font color = 'black'> " & ligne
                    End If
                End If

            Next
            If apparat <> "" Then
                ' Mid(…, 2) drops the leading comma of the factor list; the bibliography list is
                ' handled the same way below.
                If facteur <> "" Then apparat = apparat & "<font color = 'brown'>→ Facteurs : <font color = 'black'>" & Mid(facteur, 2)
                If bibliographie <> "" Then
                    bibliographie = Replace(bibliographie, "Rem.:", "")
                    apparat = apparat & "<br><font color = 'brown'>→  Bibliographie : <font color = 'black'>" & Mid(bibliographie, 2) & "<br>"
                End If
                apparat = Replace(apparat, "Manque dans J", "Manque dans <a title = 'Bible de Jérusalem (Paris, 1951 ; 2e 1962)'>J</a>")
                ' This runs after the badges are inserted, whose tooltips contain no "*". Only
                ' asterisks from the data get the tooltip.
                apparat = Replace(apparat, "*", "<a title = 'note explicite dans une traduction moderne disant qu`elle adopte une leçon donnée'>*</a>")
                apparat = Replace(apparat, "Manque dans NEB", "Manque dans <a title = 'The New English Bible, Old Testament (Oxford, 1970)'>NEB</a>")
                apparat = Replace(apparat, "Manque dans RSV", "Manque dans <a title = 'The Holy Bible, Revised Standard Version (Londres, 1952)'>RSV</a>")
                ' The lower-case variants are also rewritten to "Manque", so both spellings look
                ' the same.
                apparat = Replace(apparat, "manque dans J", "Manque dans <a title = 'Bible de Jérusalem (Paris, 1951 ; 2e 1962)'>J</a>")
                apparat = Replace(apparat, "manque dans NEB", "Manque dans <a title = 'The New English Bible, Old Testament (Oxford, 1970)'>NEB</a>")
                apparat = Replace(apparat, "manque dans RSV", "Manque dans <a title = 'The Holy Bible, Revised Standard Version (Londres, 1952)'>RSV</a>")
            End If

            apparat = Replace(apparat, "@", "<br>")
            entree_trouvee = "x"
        Else
            entree_trouvee = ""
        End If

        If hottp <> "" Then
            ' Drops the leading vbCrLf, which is two characters; the breaks between entries
            ' remain.
            hottp = Mid(hottp, 3)
            fctNavigationGenerale.SuppressionChiffres(hottp)
            hottp = Replace(hottp, "Rem.: HOTTP :", "")
            If Microsoft.VisualBasic.Right(hottp, 1) = ";" Then hottp = Mid(hottp, 1, hottp.Length - 1)
            ' A final ";" is removed first so that no tab trails; the other field separators
            ' become tabs.
            hottp = "HOTTP : " & Replace(hottp, ";", vbTab)
        End If

        Dim emplacement_image As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(920, emplacement_image)
            Dim entete As String = "<a name = 'HOTTP'><a href = '#menu'><img alt = 'Barthélémy et al., Hebrew Old Testament Text Project' src='" & emplacement_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Barthélémy et al., Hebrew Old Testament Text Project</font><font face = 'Gentium' size = '3'></b> "
            ' With no entry found, the body becomes a fixed "Aucune entrée." message under the
            ' header.
            If entree_trouvee = "" Then apparat = "<br>Aucune entrée."
            apparat = entete & "<br><font face= 'Gentium' size = '3'>" & apparat & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"
            Dim emplacement_fichier_html_TA As String = ""
            fctNavigationGenerale.EmplacementDuFichier(919, emplacement_fichier_html_TA)
            ' The saved file gets the link CSS, but the returned hottp_html does not. If saving
            ' throws, hottp_html keeps its incoming value.
            fctNavigationGenerale.EnregistreCeDocument(couleur_lien_css & apparat, emplacement_fichier_html_TA)
            hottp_html = apparat
        Catch ex As Exception
            Call BP_Log("frmReferences.Apparat_HOTTP : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub


End Class
