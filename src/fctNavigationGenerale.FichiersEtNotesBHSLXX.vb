' Builds a file path and passage reference for the parallel BHS LXX module from a French book
' name, rewrites a transliterated Hebrew word into another letter scheme, and expands the coded
' tokens of a note using a key file. The three routines share no module state. Each returns
' results only through ByRef parameters, so the caller supplies and owns those variables.
' BHSLXX_DecodeNote appends to its output instead of replacing it, so a caller decoding several
' notes must reset note_decodee between calls.
Imports System.IO
Imports System
Imports System.Windows.Forms
Partial Module fctNavigationGenerale

    ''' <summary>
    ''' Tests livre against each known spelling in turn; the first match sets both outputs and
    ''' leaves at once. For example Genèse, 1, 3 gives passage "Gen 1:3" and a path ending in
    ''' parallel\Genese under the application folder. If no spelling matches, passage and fichier
    ''' keep whatever the caller passed in, so callers should preset or check them.
    ''' </summary>
    Public Sub BHSLXX_DefinirFichier(ByVal livre As String,
                                     ByVal chapitre As String,
                                     ByVal verset As String,
                                     ByRef passage As String,
                                     ByRef fichier As String)

        If livre = "Genèse" Then
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Genese"
            passage = "Gen " & chapitre & ":" & verset
            Exit Sub
        End If
        If livre = "Exode" Then
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Exode"
            passage = "Exod " & chapitre & ":" & verset
            Exit Sub
        End If
        If livre = "Lévitique" Then
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Levitique"
            passage = "Lev " & chapitre & ":" & verset
            Exit Sub
        End If
        If livre = "Nombres" Then
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Nombres"
            passage = "Num " & chapitre & ":" & verset
            Exit Sub
        End If
        If livre = "Deutéronome" Then
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Deuteronome"
            passage = "Deut " & chapitre & ":" & verset
            Exit Sub
        End If
        ' Joshua and Judges have two variants. "Josué [B]" and plain "Josué" share the JoshB
        ' reference, plain "Juges" gets JudgB, and the [A] forms get their own files and
        ' references.
        If livre = "Josué [A]" Then
            passage = "JoshA " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\JoshA"
            Exit Sub
        End If
        If livre = "Josué [B]" Or livre = "Josué" Then
            passage = "JoshB " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Josue"
            Exit Sub
        End If
        If livre = "Juges [A]" Then
            passage = "JudgA " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\JudgesA"
            Exit Sub
        End If
        If livre = "Juges" Then
            passage = "JudgB " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Juges"
            Exit Sub
        End If
        If livre = "Ruth" Then
            passage = "Ruth " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Ruth"
            Exit Sub
        End If
        If livre = "1 Samuel" Then
            passage = "1Sam/K " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\1Samuel"
            Exit Sub
        End If
        If livre = "2 Samuel" Then
            passage = "2Sam/K " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\2Samuel"
            Exit Sub
        End If

        If livre = "1 Rois" Then
            passage = "1/3Kgs " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\1Rois"
            Exit Sub
        End If
        If livre = "2 Rois" Then
            passage = "2/4Kgs " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\2Rois"
            Exit Sub
        End If
        If livre = "1 Chroniques" Then
            passage = "1Chr " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\1Chroniques"
            Exit Sub
        End If
        If livre = "2 Chroniques" Then
            passage = "2Chr " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\2Chroniques"
            Exit Sub
        End If
        If livre = "Esdras" Then
            passage = "Ezr " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Esdras"
            Exit Sub
        End If
        If livre = "Néhémie" Then
            passage = "Neh " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Nehemie"
            Exit Sub
        End If
        If livre = "Esther" Then
            passage = "Esth " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Esther"
            Exit Sub
        End If
        If livre = "Job" Then
            passage = "Job " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Job"
            Exit Sub
        End If
        If livre = "Psaumes" Then
            passage = "Ps " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Psaumes"
            Exit Sub
        End If
        ' Psalm 151 and Obadiah (below) take the verse alone, so chapitre is ignored and "Psaume
        ' 151", 5 yields "Ps151 5".
        If livre = "Psaume 151" Then
            passage = "Ps151 " & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Ps151"
            Exit Sub
        End If
        If livre = "Proverbes" Then
            passage = "Prov " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Proverbes"
            Exit Sub
        End If
        If livre = "Ecclésiaste" Then
            passage = "Qoh " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Ecclesiaste"
            Exit Sub
        End If
        If livre = "Cantique des cantiques" Then
            passage = "Song " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Cantiques"
            Exit Sub
        End If
        ' Some blocks accept several spellings of one book, all leading to the same file and
        ' reference.
        If livre = "Esaïe" Or livre = "Isaïe" Then
            passage = "Isa " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Esaie"
            Exit Sub
        End If
        If livre = "Jérémie" Then
            passage = "Jer " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Jeremie"
            Exit Sub
        End If
        If livre = "Lamentations" Then
            passage = "Lam " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Lamentations"
            Exit Sub
        End If
        If livre = "Ezéchiel" Then
            passage = "Ezek " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Ezekiel"
            Exit Sub
        End If
        If livre = "Daniel" Then
            passage = "Dan " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Daniel"
            Exit Sub
        End If
        If livre = "Osée" Then
            passage = "Hos " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Osee"
            Exit Sub
        End If
        If livre = "Joël" Then
            passage = "Joel " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Joel"
            Exit Sub
        End If
        If livre = "Amos" Then
            passage = "Amos " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Amos"
            Exit Sub
        End If
        If livre = "Abdias" Then
            passage = "Obad " & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Abdias"
            Exit Sub
        End If
        If livre = "Jonas" Then
            passage = "Jonah " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Jonas"
            Exit Sub
        End If
        If livre = "Michée" Then
            passage = "Mic " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Michee"
            Exit Sub
        End If
        If livre = "Habbacuc" Or livre = "Habaquq" Or livre = "Habbaquq" Then
            passage = "Hab " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Habbacuc"
            Exit Sub
        End If
        If livre = "Sophonie" Then
            passage = "Zeph " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Sophonie"
            Exit Sub
        End If
        If livre = "Aggée" Then
            passage = "Hag " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Aggee"
            Exit Sub
        End If
        If livre = "Nahum" Or livre = "Nahoum" Then
            passage = "Nah " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Nahum"
            Exit Sub
        End If
        If livre = "Zacharie" Then
            passage = "Zech " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Zacharie"
            Exit Sub
        End If
        If livre = "Malachie" Then
            passage = "Mal " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Malachie"
            Exit Sub
        End If
        If livre = "Siracide" Then
            passage = "Sir " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Sirach"
            Exit Sub
        End If
        If livre = "Baruch" Then
            passage = "Bar " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\Baruch"
            Exit Sub
        End If
        If livre = "Daniel Th" Then
            passage = "DanTh " & chapitre & ":" & verset
            fichier = My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\parallel\DanielTh"
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the word in place through an ordered chain of replacements. Later steps act on the
    ''' output of earlier ones, so reordering them changes the result. Input is trimmed and
    ''' lowercased first; the only capitals in the result come from the explicit uppercase mappings
    ''' below. An empty string passes through unchanged.
    ''' </summary>
    Public Sub BHSLXX_ConversionHebreu(ByRef hebreu As String)
        hebreu = Trim(hebreu)
        hebreu = LCase(hebreu)

        ' A doubled "=" becomes "**" and is then removed entirely. A single "=" survives as "*",
        ' so the later "=" removal finds nothing left.
        hebreu = Replace(hebreu, "=", "*")
        hebreu = Replace(hebreu, "**", "")

        ' "(" becomes "[" here and then "e" further down, so it ends as "e", as does any "["
        ' already in the input.
        hebreu = Replace(hebreu, ")", "a")
        hebreu = Replace(hebreu, "(", "[")

        hebreu = Replace(hebreu, "+", "j")
        ' "#" maps to an uppercase K after lowercasing, so no later step touches it.
        hebreu = Replace(hebreu, "#", "K")
        ' "&" becomes "f", and the "f" to "v" step further down turns both it and any original "f"
        ' into "v".
        hebreu = Replace(hebreu, "&", "f")
        hebreu = Replace(hebreu, "$", "v")

        hebreu = Replace(hebreu, "/", "")
        ' Every "s" becomes "o"; this runs before the capitalisation steps, so those steps never
        ' see an "s".
        hebreu = Replace(hebreu, "s", "o")
        hebreu = Replace(hebreu, ".", "")
        hebreu = Replace(hebreu, "=", "")

        ' An m or n after a space is capitalised; the string was trimmed, so the first letter is
        ' handled separately below.
        hebreu = Replace(hebreu, " m", " M")
        hebreu = Replace(hebreu, " n", " N")
        ' Only the first character is tested for m, n, k or p; later occurrences of k and p inside
        ' the word stay lowercase.
        If Left(hebreu, 1) = "m" Then hebreu = "M" & Mid(hebreu, 2, Len(hebreu))
        If Left(hebreu, 1) = "n" Then hebreu = "N" & Mid(hebreu, 2, Len(hebreu))
        If Left(hebreu, 1) = "k" Then hebreu = "K" & Mid(hebreu, 2, Len(hebreu))
        If Left(hebreu, 1) = "p" Then hebreu = "P" & Mid(hebreu, 2, Len(hebreu))
        If Left(hebreu, 1) = "m" Then hebreu = "M" & Mid(hebreu, 2, Len(hebreu))
        If Left(hebreu, 1) = "m" Then hebreu = "M" & Mid(hebreu, 2, Len(hebreu))
        ' A leading c becomes "U" before the general c to u step runs. For example "c(s" becomes
        ' "c[o", then "U[o", and finally "Ueo".
        If Left(hebreu, 1) = "c" Then hebreu = "U" & Mid(hebreu, 2, Len(hebreu))

        hebreu = Replace(hebreu, "c", "u")
        hebreu = Replace(hebreu, "[", "e")
        hebreu = Replace(hebreu, "f", "v")

        ' Trims again, so any trailing space in the input does not reach the caller.
        hebreu = Trim(hebreu)

    End Sub

    ''' <summary>
    ''' Looks for every key listed in the key file inside the note mot. Each hit is numbered and its
    ''' text is appended to note_decodee as " 1) text", " 2) text" and so on. sigle is left holding
    ''' the last matched key. Any runtime error jumps to the handler, which leaves note_decodee with
    ''' whatever was appended so far.
    ''' </summary>
    Public Sub BHSLXX_DecodeNote(ByVal mot As String,
                                   ByRef note_decodee As String,
                                   ByRef sigle As String)

        On Error GoTo bugs

        ' Splits "§" and ";" from neighbouring text so they can match as separate space-bounded
        ' tokens.
        mot = Replace(mot, "§", " §")
        mot = Replace(mot, ";", "; ")
        Dim fichier_memo As String = ""

        ' EmplacementDuFichier fills fichier_memo with the key file path; the whole file is then
        ' read into memory at once.
        EmplacementDuFichier(126, fichier_memo)

        Dim lecteur As New StreamReader(fichier_memo)
        Dim txt As String = lecteur.ReadToEnd
        lecteur.Close()

        ' Bars get a leading space, line feeds become spaces and the text is split on carriage
        ' returns. Each entry is therefore one line, and every line after the first starts with a
        ' space.
        Dim fichier() As String = Replace(Replace(txt, "|", " |"), Chr(10), " ").Split(Chr(13))
        Dim lettre As String = ""
        Dim contenu As String = ""

        ' The leading space lets a key match even when it is the very first token of the note.
        mot = " " & mot
        Dim n As Integer = 0

        mot = Replace(mot, "§", " §")

        For i = LBound(fichier) To UBound(fichier)

            lettre = fichier(i)

            If InStr(lettre, "Longue lacune") Then lettre = lettre

            ' A lone space is what an empty line becomes after the split, so blank lines are
            ' skipped.
            If lettre = " " Then

            Else
                ' The key is the text between the first and second bar. A line with one bar but no
                ' second makes InStr return 0, so Mid receives a negative length and the error
                ' handler runs. A line with no bar uses the whole trimmed line as its key.
                If InStr(lettre, "|") Then
                    lettre = Mid(lettre, InStr(lettre, "|") + 1, lettre.Length)
                    lettre = Mid(lettre, 1, InStr(lettre, "|") - 1)
                End If

                lettre = Trim(lettre)

                ' Padding the key and the note with spaces makes the Contains test match whole
                ' tokens only. With these pads, key "K1" matches in "K1 K2" but not in "K12".
                lettre = " " & Trim(lettre) & " "
                mot = " " & mot & " "

                ' These replacements repeat on every line. Because of the extra spaces, "§" and
                ' "'" still end up as separate tokens.
                mot = Replace(mot, "§", " § ")
                mot = Replace(mot, "'", "' ")

                ' For example, the line "a|K1|Note one" becomes "a |K1 |Note one", giving the key
                ' " K1 ". For the note "K1 K2" this matches, n becomes 1 and " 1) Note one" is
                ' appended.
                If mot.Contains(lettre) Then
                    n = n + 1
                    contenu = fichier(i)
                    ' Skipping past the first and then the next bar leaves the description text.
                    ' For a line without bars, InStr is 0 and the whole line is kept.
                    contenu = Mid(contenu, InStr(contenu, "|") + 1, contenu.Length)
                    contenu = Mid(contenu, InStr(contenu, "|") + 1, contenu.Length)

                    ' Removing the matched key from the note stops a later file line with the same
                    ' key from matching again. The leading space is then restored so the next
                    ' token can still match.
                    mot = Replace(mot, lettre, "")

                    ' note_decodee is appended to rather than assigned, so it must be empty on
                    ' entry for the numbering to start at 1) alone.
                    note_decodee = note_decodee & " " & n.ToString & ") " & contenu
                    mot = " " & mot
                    ' sigle is overwritten on each match, so only the last key found is returned.
                    sigle = Trim(lettre)

                End If

                If lettre = " =+ " Then
                    lettre = lettre
                End If


            End If

        Next

        Exit Sub
' Any error while reading or parsing, including a missing key file, ends here; the handler shows a
' message box and returns normally.
bugs:
        MessageBox.Show("Une erreur s'est produite dans l'analyse de la note du module TOV [BHSLXX_DecodeNote]", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Module
