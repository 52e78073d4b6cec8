' Looks up Strong numbers, Hebrew and Greek words and short definitions in line-oriented text
' files, and builds lists of related or suggested words. Each routine gets a path from
' EmplacementDuFichier, reads it line by line with a StreamReader, stops at the first matching
' line and cuts fields out with InStr and Mid. DefinitionFr_To_SuggestionsMotsHebreuxGrecs calls
' Definition_Strong_Simplifiee for each match, which in turn calls Strong_To_Uni;
' TrouverDerives_Strong also uses Strong_To_Uni for each related entry. myproc separately joins
' two index files into "reference;page" lines, then copies, saves and opens them. Option Compare
' Text makes the = and Left comparisons in this file ignore case.
Option Compare Text
Option Explicit On
Option Strict Off

Imports System.IO
Imports Microsoft.Win32

Partial Module fctAnalyseMorphologique

    ''' <summary>
    ''' Returns in strong the text after the second comma of the first line that contains ", word,",
    ''' trimmed. motuni is trimmed in place, so the caller sees the trimmed word. When no line
    ''' matches, strong keeps its incoming value.
    ''' </summary>
    Public Sub Strong_Depuis_MotUniGrec(ByRef strong As String, ByRef motuni As String)

        Dim display As String = ""
        Call EmplacementDuFichier(37, display)
        Dim lecture As New StreamReader(display)

        Dim ligne As String = ""
        Dim trouve As Boolean = False

        motuni = Trim(motuni)

        Do While lecture.Peek <> -1

            ligne = lecture.ReadLine
            ' The word must sit between ", " and "," so it cannot match inside a longer word or as
            ' the last field of a line.
            If InStr(ligne, ", " & motuni & ",", CompareMethod.Text) <> 0 Or InStr(LCase(ligne), ", " & LCase(motuni) & ",", CompareMethod.Text) <> 0 Then
                trouve = True
                Exit Do
            End If

        Loop
        lecture.Close()
        If trouve = True Then
            ' Example: for the line "x, word, 3056", cutting after the first comma gives " word,
            ' 3056", cutting after the second gives " 3056", and the trim yields "3056".
            strong = Mid(ligne, InStr(ligne, ",", CompareMethod.Text) + 1, ligne.Length)
            strong = Mid(strong, InStr(strong, ",", CompareMethod.Text) + 1, strong.Length)
            strong = Trim(strong)
        End If

    End Sub

    ''' <summary>
    ''' Reads the whole first index into memory. For each line of the second index, it takes a
    ''' reference and a chapter key, finds the key followed by ".html" in the first index, and
    ''' appends "reference;page" to tout_vp. On Error Resume Next lets the loop go on past a line
    ''' that makes any step fail.
    ''' </summary>
    Public Sub myproc()

        On Error Resume Next

        Dim tout As String = ""
        Call EmplacementDuFichier(265, tout)
        tout = My.Application.Info.DirectoryPath & "\lex\at_morph\base_formes_AT_versets.bpf"
        Dim stream As New StreamReader(tout)
        Dim ligneanalyse As String = ""
        Dim tout_vp As String = ""
        Dim livrechapitreverset As String = ""
        Dim lechapitre As String = ""
        Dim numerodupage As String = ""
        Dim correspondants As String = ""
        Dim index_flavius_un As String = My.Application.Info.DirectoryPath & "\tools\index_flavius_un.txt"
        Dim stream_un As New StreamReader(index_flavius_un)
        Dim index_flavius_deux As String = My.Application.Info.DirectoryPath & "\tools\index_flavius_deux.txt"
        Dim ancien As String = stream_un.ReadToEnd
        stream_un.Close()
        Dim stream_deux As New StreamReader(index_flavius_deux)
        Dim cepage As String = ""

        Do While stream_deux.Peek <> -1

            correspondants = stream_deux.ReadLine
            livrechapitreverset = correspondants
            ' For a line shaped "A.B#C-D", these two cuts leave "B": the text after the first "."
            ' and before the first "#".
            livrechapitreverset = Mid(livrechapitreverset, InStr(livrechapitreverset, ".", CompareMethod.Text) + 1, livrechapitreverset.Length)
            livrechapitreverset = Mid(livrechapitreverset, 1, InStr(livrechapitreverset, "#", CompareMethod.Text) - 1)
            ' Takes the text after "#" and before the first "-", giving "C" in the same example.
            lechapitre = Mid(correspondants, InStr(correspondants, "#", CompareMethod.Text) + 1, correspondants.Length)
            lechapitre = Mid(lechapitre, 1, InStr(lechapitre, "-", CompareMethod.Text) - 1)
            ' Finds the first occurrence of the key in the first index, then keeps what follows
            ' the next ";" up to the end of that line.
            numerodupage = Mid(ancien, InStr(ancien, lechapitre & ".html", CompareMethod.Text), ancien.Length)
            numerodupage = Mid(numerodupage, InStr(numerodupage, ";", CompareMethod.Text) + 1, numerodupage.Length)
            numerodupage = Mid(numerodupage, 1, InStr(numerodupage, vbNewLine, CompareMethod.Text) - 1)
            ' Each entry is prefixed with a newline, so the result starts with an empty line.
            tout_vp = tout_vp & vbNewLine & livrechapitreverset & ";" & numerodupage

        Loop
        stream_deux.Close()
        stream.Close()
        MessageBox.Show("Eh oui, c'est déjà terminé !" & vbNewLine & "Le fichier va s'ouvrir lorsque vous aurez cliqué sur OK.", "Terminé", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Clipboard.Clear()
        Clipboard.SetText(tout_vp)

        ' tout is reused for the output path. After saving, Process.Start opens the file with the
        ' application the system associates with it.
        Call EmplacementDuFichier(23, tout)
        Call EnregistreCeDocument(tout_vp, tout)
        System.Diagnostics.Process.Start(tout)

    End Sub

    ''' <summary>
    ''' Chooses the H or G prefix and the file by language, and derives strong from motuni when it
    ''' is empty. It then appends the word itself and every entry whose "Related Word" line cites
    ''' this number. lst_strong and lst_mots are extended with space-separated items, never reset.
    ''' </summary>
    Public Sub TrouverDerives_Strong(ByRef langue As String, ByRef motuni As String, ByRef strong As String, ByRef lst_strong As String, ByRef lst_mots As String)

        Dim display As String = ""
        Dim h_g As String = ""

        If langue = "hébreu" Then
            Call EmplacementDuFichier(109, display)
            h_g = "H"
            If strong = "" Then Call AnalyseMotHebreu_Strong(motuni, "", "", strong, "", "", "")
        Else
            If strong = "" Then Call AnalyseMotGrec_Strong(motuni, "", "", strong, "", "", "")
            Call EmplacementDuFichier(110, display)
            h_g = "G"
        End If

        Dim lecteur As New StreamReader(display)
        Dim ligne As String = ""
        Dim refligne As String = ""
        If strong <> "" Then
            lst_strong = lst_strong & strong
            ' Overwrites the caller's motuni with the word looked up from the number.
            Call Strong_To_Uni(langue, strong, motuni)
            lst_mots = lst_mots & motuni
            Call SuppressionChiffres(lst_mots)
        End If
        Try
            Do While lecteur.Peek <> -1

                ligne = lecteur.ReadLine
                If InStr(ligne, "@", CompareMethod.Text) <> 0 Then
                    ' A marker line sets the current entry until the next marker. For "@G25",
                    ' refligne becomes "G25", and the Mid at the next step passes "25".
                    refligne = Mid(ligne, 2, ligne.Length)
                End If
                ' The added space lets a number at the very end of a line match h_g & strong & "
                ' ", while "G25 " still cannot match "G250".
                ligne = ligne & " "
                If InStr(ligne, "Related Word", CompareMethod.Text) <> 0 And InStr(ligne, h_g & strong & " ", CompareMethod.Text) <> 0 Then

                    Call Strong_To_Uni(langue, Mid(refligne, 2, refligne.Length), motuni)
                    ' Hyphens keep a multi-word form as one token in the space-separated list.
                    motuni = Replace(motuni, " ", "-")
                    lst_mots = lst_mots & " " & motuni
                    lst_strong = lst_strong & " " & Trim(Mid(refligne, 2, refligne.Length))
                    ' Cleared because Strong_To_Uni leaves uni untouched when nothing matches, so
                    ' a miss would otherwise repeat the previous word.
                    motuni = ""

                End If

            Loop
        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace)

        Finally

            lecteur.Close()

        End Try


    End Sub

    ''' <summary>
    ''' Pads numbers of one to three digits to the "#0000;" form, e.g. "7" to "#0007;" and "42" to
    ''' "#0042;". A longer value is searched as given, anywhere in a line. On a match, uni receives
    ''' the field between the first and second ";". Otherwise uni is unchanged.
    ''' </summary>
    Public Sub Strong_To_Uni(ByVal langue As String, ByVal strong As String, ByRef uni As String)

        Dim display As String = ""
        If langue = "hébreu" Then
            Call EmplacementDuFichier(14, display)
        Else
            Call EmplacementDuFichier(15, display)
        End If

        Dim stream As New StreamReader(display)
        Dim ligneanalyse As String = ""
        Dim encore As Boolean = False
        If strong.Length = 1 Then
            strong = "#000" & strong & ";"
        End If
        If strong.Length = 2 Then
            strong = "#00" & strong & ";"
        End If
        If strong.Length = 3 Then
            strong = "#0" & strong & ";"
        End If
        Try
            Do While stream.Peek <> -1 And encore = False


                ligneanalyse = stream.ReadLine
                If Left(ligneanalyse, strong.Length) = strong Or InStr(ligneanalyse, strong, CompareMethod.Text) <> 0 Then
                    encore = True
                    Exit Do
                End If

            Loop
        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace)

        Finally

            stream.Close()

        End Try

        If encore = True Then
            ligneanalyse = Mid(ligneanalyse, InStr(ligneanalyse, ";", CompareMethod.Text) + 1, ligneanalyse.Length)
            ' Example: "#0042;word;rest" gives "word".
            uni = Mid(ligneanalyse, 1, InStr(ligneanalyse, ";", CompareMethod.Text) - 1)
        End If

    End Sub

    ''' <summary>
    ''' Takes a French term, drops one leading article or elided pronoun, and collects every Strong
    ''' entry whose line in file 114 contains the term. Results go into three lists: words separated
    ''' by ", ", numbers joined by ",", and short definitions joined by "|". Entries already in
    ''' lst_strong are not added again.
    ''' </summary>
    Public Sub DefinitionFr_To_SuggestionsMotsHebreuxGrecs(ByVal def_fr As String, ByRef lst_mots As String, ByRef lst_strong As String, ByRef lst_defs As String)

        If def_fr = "-" Then
            frmRTF.Equivalents.Enabled = False
            Exit Sub
        End If
        def_fr = def_fr.ToLower()
        frmMain.Infos2.Text = "Recherche de mots contenant le terme '" & def_fr & "'..."
        frmMain.Refresh()

        ' Each prefix is removed at most once, in this order. So for "de la mer", only "de " is
        ' removed, because the "la " test has already run.
        If Left(def_fr, 4) = "une " Then def_fr = Mid(def_fr, 5, def_fr.Length)
        If Left(def_fr, 3) = "un " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 3) = "le " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 3) = "la " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 4) = "les " Then def_fr = Mid(def_fr, 5, def_fr.Length)
        If Left(def_fr, 2) = "s'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "c'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "d'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "j'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "l'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "m'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "n'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "t'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 4) = "des " Then def_fr = Mid(def_fr, 5, def_fr.Length)
        If Left(def_fr, 3) = "au " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 3) = "de " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 3) = "du " Then def_fr = Mid(def_fr, 4, def_fr.Length)

        Dim display As String = ""
        Call EmplacementDuFichier(114, display)
        Dim definition As String = ""
        Dim stream As New StreamReader(display)
        Dim ligne As String = ""
        Dim motuni As String = ""
        Dim nompropre As String = ""
        Dim strongs As String = ""
        Dim langue As String = ""

        def_fr = Trim(def_fr)
        ' After these steps, def_fr holds no whitespace, so it is searched as a single token.
        def_fr = Replace(def_fr, " ", "")
        def_fr = Replace(def_fr, Chr(13) & Chr(10), "")
        def_fr = Replace(def_fr, Chr(10), "")
        def_fr = Replace(def_fr, Chr(9), "")
        def_fr = Replace(def_fr, ChrW(160), "")

        Dim ligne_montee As String = ""
        Try

            Do While stream.Peek <> -1

                ligne = stream.ReadLine

                ligne_montee = ligne

                ' Punctuation becomes spaces so that words in the line are delimited by spaces for
                ' the tests below.
                ligne_montee = Replace(ligne_montee, ",", " ")
                ligne_montee = Replace(ligne_montee, ".", " ")
                ligne_montee = Replace(ligne_montee, ";", " ")
                ligne_montee = Replace(ligne_montee, ".", " ")
                ligne_montee = Replace(ligne_montee, "(", " ")
                ligne_montee = Replace(ligne_montee, ")", " ")
                ligne_montee = Replace(ligne_montee, ";", " ")
                ligne_montee = Replace(ligne_montee, ":", " ")
                ligne_montee = Replace(ligne_montee, "[", " ")
                ligne_montee = Replace(ligne_montee, "]", " ")
                ligne_montee = LCase(ligne_montee)

                If ligne_montee.Contains(" " & Trim(def_fr) & " ") Or InStr(ligne_montee, Trim(def_fr) & " ", CompareMethod.Text) <> 0 Then

                    ' The id is the text before the first ";". A leading H selects Hebrew and
                    ' anything else Greek. The rest is the number passed on.
                    strongs = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    If Mid(strongs, 1, 1) = "H" Then
                        langue = "hébreu"
                    Else
                        langue = "grec"
                    End If
                    motuni = Mid(strongs, 2, strongs.Length)
                    Call Definition_Strong_Simplifiee(langue, motuni, nompropre, definition, False)
                    ' The ", id " marker is the same form appended below, so it detects numbers
                    ' already listed, including ones passed in by the caller.
                    If InStr(lst_strong, ", " & strongs & " ", CompareMethod.Text) = 0 Then
                        lst_defs = lst_defs & definition.ToString & "|"
                        lst_mots = lst_mots & ", " & nompropre
                        lst_strong = lst_strong & ", " & strongs & " "
                    End If
                    motuni = ""
                    nompropre = ""
                    definition = ""

                End If

            Loop

        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace)

        Finally

            stream.Close()

        End Try

        ' Removes the leading ", ". Example: lst_strong ", H1 , G2 " becomes "H1 , G2 ", then "H1
        ' ,G2 ", then "H1,G2".
        If lst_mots <> "" Then lst_mots = Mid(lst_mots, 3, lst_mots.Length)
        If lst_strong <> "" Then
            lst_strong = Mid(lst_strong, 3, lst_strong.Length)
            lst_strong = Replace(lst_strong, ", ", ",")
            lst_strong = Replace(lst_strong, " ", "")
        End If
        If lst_defs <> "" Then
            ' Example: "a|b|" has no " |" to fix, and losing the last character gives "a|b".
            lst_defs = Trim(lst_defs)
            lst_defs = Replace(lst_defs, " |", "|")
            lst_defs = Mid(lst_defs, 1, lst_defs.Length - 1)
        End If
        frmMain.Infos2.Text = ""

    End Sub

    ''' <summary>
    ''' Finds the first line of file 115 containing "H" or "G" plus the number and ";", and also
    ''' reads the line after it. The first line, from after its first "-", gives the gloss. The
    ''' second line gives the rest after a leading parenthesised part and its first ";". With
    ''' defcomplete False, only the gloss up to its first comma is kept. motuni is then filled
    ''' through Strong_To_Uni.
    ''' </summary>
    Public Sub Definition_Strong_Simplifiee(ByVal langue As String, ByVal strong As String, ByRef motuni As String, ByRef definition As String, ByRef defcomplete As Boolean)

        Dim ligne1 As String = ""
        Dim ligne2 As String = ""
        Dim display As String = ""
        Call EmplacementDuFichier(115, display)
        Dim encore As Boolean = False
        Dim stream As New StreamReader(display)

        If langue = "hébreu" Then
            strong = "H" & strong & ";"
        Else
            strong = "G" & strong & ";"
        End If
        Try

            Do While stream.Peek <> -1 And encore = False

                ligne1 = stream.ReadLine
                If ligne1.Contains(strong) Then
                    encore = True
                    ligne2 = stream.ReadLine
                    Exit Do
                End If

            Loop

        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace & vbNewLine)

        Finally

            stream.Close()

        End Try

        If encore = True Then

            Try
                ligne1 = Mid(ligne1, InStr(ligne1, "-", CompareMethod.Text) + 1, ligne1.Length)
                ligne1 = Trim(ligne1)
                Call SuppressionChiffres(ligne1)
                ligne1 = Replace(ligne1, "(", "")
                ligne1 = Replace(ligne1, ")", "")
                ligne1 = Replace(ligne1, "...", "")
                ligne1 = Replace(ligne1, "\", "")
                ' Comma, semicolon and period are each stripped once, in that order, so only those
                ' trailing combinations are removed.
                If Right(ligne1, 1) = "," Then ligne1 = Mid(ligne1, 1, ligne1.Length - 1)
                If Right(ligne1, 1) = ";" Then ligne1 = Mid(ligne1, 1, ligne1.Length - 1)
                If Right(ligne1, 1) = "." Then ligne1 = Mid(ligne1, 1, ligne1.Length - 1)
                ligne2 = Trim(ligne2)
                If Left(ligne2, 1) = "(" Then
                    ligne2 = Mid(ligne2, InStr(ligne2, ")", CompareMethod.Text) + 1, ligne2.Length)
                End If
                ligne2 = Replace(ligne2, "(", "")
                ligne2 = Replace(ligne2, ")", "")
                ligne2 = Replace(ligne2, "...", "")
                ligne2 = Replace(ligne2, "\", "")
                ligne2 = Mid(ligne2, InStr(ligne2, ";", CompareMethod.Text) + 1, ligne2.Length)
                If Right(ligne2, 1) = "," Then ligne2 = Mid(ligne2, 1, ligne2.Length - 1)
                If Right(ligne2, 1) = ";" Then ligne2 = Mid(ligne2, 1, ligne2.Length - 1)
                If Right(ligne2, 1) = "." Then ligne2 = Mid(ligne2, 1, ligne2.Length - 1)
                definition = Trim(ligne1) & " ; " & ligne2
                If defcomplete = False Then
                    definition = Trim(ligne1)
                    If InStr(definition, ",", CompareMethod.Text) <> 0 Then
                        definition = Mid(definition, 1, InStr(definition, ",", CompareMethod.Text) - 1)
                    End If
                End If
                ' Restores the bare number for Strong_To_Uni, e.g. "G3056;" becomes "3056;" and
                ' then "3056".
                strong = Mid(strong, 2, strong.Length)
                strong = Mid(strong, 1, strong.Length - 1)
                Call Strong_To_Uni(langue, strong, motuni)

            Catch ex As Exception

                BP_Log(ex.Message & ex.StackTrace)

            End Try

        End If

        If langue = "grec" Then
            ' For Greek, Definition_Strong_NT replaces the definition. The next two cuts skip two
            ' ";"-separated fields, so "a;b;c;d" becomes "c;d". The short form then keeps "c".
            Call Definition_Strong_NT(strong, definition)
            definition = Mid(definition, InStr(definition, ";", CompareMethod.Text) + 1, definition.Length)
            definition = Mid(definition, InStr(definition, ";", CompareMethod.Text) + 1, definition.Length)
            If defcomplete = False Then
                If InStr(definition, ";", CompareMethod.Text) <> 0 Then definition = Mid(definition, 1, InStr(definition, ";", CompareMethod.Text) - 1)
                If InStr(definition, ",", CompareMethod.Text) <> 0 Then definition = Mid(definition, 1, InStr(definition, ",", CompareMethod.Text) - 1)
                If InStr(definition, "«", CompareMethod.Text) <> 0 Then definition = Mid(definition, 1, InStr(definition, "«", CompareMethod.Text) - 1)
            End If
        End If
        definition = Replace(definition, ", ;", ";")
        ' Apostrophes become backquotes, so no "'" is left in the returned text.
        definition = Replace(definition, "'", "`")

    End Sub

End Module
