' Translates French Bible book names into English names and into relative paths of annotated-Bible
' HTML pages, and looks up Greek words in two semicolon-delimited dictionary files. Both book
' routines test the same French names by exact string comparison, so a name added to one usually
' belongs in the other. Both dictionary lookups get a file path from EmplacementDuFichier and scan
' it line by line. Each line is passed through EnleverAccentsGrec_BetaCode before its key is
' compared, and the routine returns text from the first matching line. All results go back to the
' caller through ByRef parameters.
Option Explicit On

Imports System.IO

Partial Module fctNavigationGenerale

    ''' <summary>
    ''' Sets livreen to the English name of the French book name in livre. Nothing is assigned when
    ''' no branch matches, so the caller's previous value of livreen survives an unknown or
    ''' misspelled name.
    ''' </summary>
    Public Sub LivresFRtoEN(ByVal livre As String, ByRef livreen As String)
        ' Comparisons are exact string equality with accents included, so "Genese" without the
        ' accent matches nothing and leaves livreen unchanged.
        If livre = "Genèse" Then
            livreen = "Genesis"
        ElseIf livre = "Exode" Then
            livreen = "Exodus"
        ElseIf livre = "Lévitique" Then
            livreen = "Leviticus"
        ElseIf livre = "Nombres" Then
            livreen = "Numbers"
        ElseIf livre = "Deutéronome" Then
            livreen = "Deuteronomy"
        ElseIf livre = "Josué" Then
            livreen = "Joshua"
        ElseIf livre = "Juges" Then
            livreen = "Judges"
        ElseIf livre = "Ruth" Then
            livreen = "Ruth"
        ElseIf livre = "1 Samuel" Then
            livreen = "1 Samuel"
        ElseIf livre = "2 Samuel" Then
            livreen = "2 Samuel"
        ElseIf livre = "1 Rois" Then
            livreen = "1 Kings"
        ElseIf livre = "2 Rois" Then
            livreen = "2 Kings"
        ElseIf livre = "1 Chroniques" Then
            livreen = "1 Chronicles"
        ElseIf livre = "2 Chroniques" Then
            livreen = "2 Chronicles"
        ElseIf livre = "Esdras" Then
            livreen = "Ezra"
        ElseIf livre = "Néhémie" Then
            livreen = "Nehemiah"
        ElseIf livre = "Esther" Then
            livreen = "Esther"
        ElseIf livre = "Job" Then
            livreen = "Job"
        ElseIf livre = "Psaumes" Then
            livreen = "Psalms"
        ElseIf livre = "Proverbes" Then
            livreen = "Proverbs"
        ElseIf livre = "Ecclésiaste" Then
            livreen = "Ecclesiastes"
        ElseIf livre = "Cantique des cantiques" Then
            livreen = "Song of Solomon"
        ElseIf livre = "Esaïe" Then
            livreen = "Isaiah"
        ElseIf livre = "Jérémie" Then
            livreen = "Jeremiah"
        ElseIf livre = "Lamentations" Then
            livreen = "Lamentations"
        ElseIf livre = "Ezéchiel" Then
            livreen = "Ezekiel"
        ElseIf livre = "Daniel" Then
            livreen = "Daniel"
        ElseIf livre = "Osée" Then
            livreen = "Hosea"
        ElseIf livre = "Joël" Then
            livreen = "Joel"
        ElseIf livre = "Amos" Then
            livreen = "Amos"
        ElseIf livre = "Abdias" Then
            livreen = "Obadiah"
        ElseIf livre = "Jonas" Then
            livreen = "Jonah"
        ElseIf livre = "Michée" Then
            livreen = "Micah"
        ElseIf livre = "Nahoum" Then
            livreen = "Nahum"
        ElseIf livre = "Habaquq" Then
            livreen = "Habakkuk"
        ElseIf livre = "Sophonie" Then
            livreen = "Zephaniah"
        ElseIf livre = "Aggée" Then
            livreen = "Haggai"
        ElseIf livre = "Zacharie" Then
            livreen = "Zechariah"
        ElseIf livre = "Malachie" Then
            livreen = "Malachi"
        ElseIf livre = "Matthieu" Then
            livreen = "Matthew"
        ElseIf livre = "Marc" Then
            livreen = "Mark"
        ElseIf livre = "Luc" Then
            livreen = "Luke"
        ElseIf livre = "Jean" Then
            livreen = "John"
        ElseIf livre = "Actes" Then
            livreen = "Acts"
        ElseIf livre = "Romains" Then
            livreen = "Romans"
        ElseIf livre = "1 Corinthiens" Then
            livreen = "1 Corinthians"
        ElseIf livre = "2 Corinthiens" Then
            livreen = "2 Corinthians"
        ElseIf livre = "Galates" Then
            livreen = "Galatians"
        ElseIf livre = "Ephésiens" Then
            livreen = "Ephesians"
        ElseIf livre = "Philippiens" Then
            livreen = "Philippians"
        ElseIf livre = "Colossiens" Then
            livreen = "Colossians"
        ElseIf livre = "1 Thessaloniciens" Then
            livreen = "1 Thessalonicians"
        ElseIf livre = "2 Thessaloniciens" Then
            livreen = "2 Thessalonicians"
        ElseIf livre = "1 Timothée" Then
            livreen = "1 Timothy"
        ElseIf livre = "2 Timothée" Then
            livreen = "2 Timothy"
        ElseIf livre = "Tite" Then
            livreen = "Titus"
        ElseIf livre = "Philémon" Then
            livreen = "Philemon"
        ElseIf livre = "Hébreux" Then
            livreen = "Hebrews"
        ElseIf livre = "Jacques" Then
            livreen = "James"
        ElseIf livre = "1 Pierre" Then
            livreen = "1 Peter"
        ElseIf livre = "2 Pierre" Then
            livreen = "2 Peter"
        ElseIf livre = "1 Jean" Then
            livreen = "1 John"
        ElseIf livre = "2 Jean" Then
            livreen = "2 John"
        ElseIf livre = "3 Jean" Then
            livreen = "3 John"
        ElseIf livre = "Jude" Then
            livreen = "Jude"
        ElseIf livre = "Révélation" Then
            livreen = "Revelation"
        End If
    End Sub

    ''' <summary>
    ''' Builds in chercher a path, starting with a backslash, to the annotated-Bible page for a book
    ''' and chapter. The path is relative to a base directory that the caller must prefix.
    ''' </summary>
    Public Sub BibleAnnotee_RefFichier(ByVal livre As String, ByVal chapitre As String, ByRef chercher As String)
        ' Every matched branch below overwrites this directory value. The caller therefore sees it
        ' only when livre matches no book name.
        EmplacementDuFichier(EmplacementRepertoiresFichiers.initRepertoireProgramme, chercher)
        If livre = "Genèse" Then
            ' Old Testament pages are one file per chapter: livre "Exode" with chapitre "3" gives
            ' "\ba\ba_exo\exo3_c.html". chapitre is concatenated as given, with no padding or
            ' validation.
            chercher = "\ba\ba_gen\gen" & chapitre & "_c.html"
        ElseIf livre = "Exode" Then
            chercher = "\ba\ba_exo\exo" & chapitre & "_c.html"
        ElseIf livre = "Lévitique" Then
            chercher = "\ba\ba_lev\lev" & chapitre & "_c.html"
        ElseIf livre = "Nombres" Then
            chercher = "\ba\ba_nom\nom" & chapitre & "_c.html"
        ElseIf livre = "Deutéronome" Then
            chercher = "\ba\ba_deu\deu" & chapitre & "_c.html"
        ElseIf livre = "Josué" Then
            chercher = "\ba\ba_josue\josuegen" & chapitre & "_c.html"
        ElseIf livre = "Juges" Then
            chercher = "\ba\ba_juges\juges" & chapitre & "_c.html"
        ElseIf livre = "Ruth" Then
            chercher = "\ba\ba_ruth\ruth" & chapitre & "_c.html"
        ElseIf livre = "1 Samuel" Then
            chercher = "\ba\ba_1samuel\1samuel" & chapitre & "_c.html"
        ElseIf livre = "2 Samuel" Then
            chercher = "\ba\ba_2samuel\2samuel" & chapitre & "_c.html"
        ElseIf livre = "1 Rois" Then
            chercher = "\ba\ba_1rois\1rois" & chapitre & "_c.html"
        ElseIf livre = "2 Rois" Then
            chercher = "\ba\ba_2rois\2rois" & chapitre & "_c.html"
        ElseIf livre = "1 Chroniques" Then
            chercher = "\ba\ba_1chroniques\1chroniques" & chapitre & "_c.html"
        ElseIf livre = "2 Chroniques" Then
            chercher = "\ba\ba_2chroniques\2chroniques" & chapitre & "_c.html"
        ElseIf livre = "Esdras" Then
            chercher = "\ba\ba_esdras\esdras" & chapitre & "_c.html"
        ElseIf livre = "Néhémie" Then
            chercher = "\ba\ba_nehemie\nehemie" & chapitre & "_c.html"
        ElseIf livre = "Esther" Then
            chercher = "\ba\ba_esther\esther" & chapitre & "_c.html"
        ElseIf livre = "Job" Then
            chercher = "\ba\ba_job\job" & chapitre & "_c.html"
        ElseIf livre = "Psaumes" Then
            chercher = "\ba\ba_psaumes\psaumes" & chapitre & "_c.html"
        ElseIf livre = "Proverbes" Then
            chercher = "\ba\ba_proverbes\proverbes" & chapitre & "_c.html"
        ElseIf livre = "Ecclésiaste" Then
            chercher = "\ba\ba_ecclesiaste\ecclesiaste" & chapitre & "_c.html"
        ElseIf livre = "Cantique des cantiques" Then
            chercher = "\ba\ba_cantique\cantique" & chapitre & "_c.html"
        ElseIf livre = "Esaïe" Then
            chercher = "\ba\ba_esaie\esaie" & chapitre & "_c.html"
        ElseIf livre = "Jérémie" Then
            chercher = "\ba\ba_jeremie\jeremie" & chapitre & "_c.html"
        ElseIf livre = "Lamentations" Then
            chercher = "\ba\ba_lamentations\lamentations" & chapitre & "_c.html"
        ElseIf livre = "Ezéchiel" Then
            chercher = "\ba\ba_ezechiel\ezechiel" & chapitre & "_c.html"
        ElseIf livre = "Daniel" Then
            chercher = "\ba\ba_daniel\daniel" & chapitre & "_c.html"
        ElseIf livre = "Osée" Then
            chercher = "\ba\ba_osee\osee" & chapitre & "_c.html"
        ElseIf livre = "Joël" Then
            chercher = "\ba\ba_joel\joel" & chapitre & "_c.html"
        ElseIf livre = "Amos" Then
            chercher = "\ba\ba_amos\amos" & chapitre & "_c.html"
        ElseIf livre = "Abdias" Then
            chercher = "\ba\ba_abdias\abdias" & chapitre & "_c.html"
        ElseIf livre = "Jonas" Then
            chercher = "\ba\ba_jonas\jonas" & chapitre & "_c.html"
        ElseIf livre = "Michée" Then
            chercher = "\ba\ba_michee\michee" & chapitre & "_c.html"
        ElseIf livre = "Habaquq" Then
            chercher = "\ba\ba_habakuk\habakuk" & chapitre & "_c.html"
        ElseIf livre = "Sophonie" Then
            chercher = "\ba\ba_sophonie\sophonie" & chapitre & "_c.html"
        ElseIf livre = "Aggée" Then
            chercher = "\ba\ba_aggee\aggee" & chapitre & "_c.html"
        ElseIf livre = "Nahoum" Then
            chercher = "\ba\ba_nahum\nahum" & chapitre & "_c.html"
        ElseIf livre = "Zacharie" Then
            chercher = "\ba\ba_zacharie\zacharie" & chapitre & "_c.html"
        ElseIf livre = "Malachie" Then
            chercher = "\ba\ba_malachie\malachie" & chapitre & "_c.html"
        ElseIf livre = "Matthieu" Then
            ' From here on the New Testament uses one page per book under \nta, and chapitre is
            ' not used. Any chapter of Matthieu yields the same "_pl.html" file.
            chercher = "\nta\Matthieu\Matthieu_pl.html"
        ElseIf livre = "Marc" Then
            chercher = "\nta\Marc\Marc_pl.html"
        ElseIf livre = "Luc" Then
            chercher = "\nta\Luc\Luc_pl.html"
        ElseIf livre = "Jean" Then
            chercher = "\nta\Jean\Jean_pl.html"
        ElseIf livre = "Actes" Then
            chercher = "\nta\Actes\Actes_pl.html"
        ElseIf livre = "Romains" Then
            chercher = "\nta\Romains\Romains_pl.html"
        ElseIf livre = "1 Corinthiens" Then
            chercher = "\nta\1Corinthiens\1Corinthiens_pl.html"
        ElseIf livre = "2 Corinthiens" Then
            chercher = "\nta\2Corinthiens\2Corinthiens_pl.html"
        ElseIf livre = "Galates" Then
            chercher = "\nta\Galates\Galates_pl.html"
        ElseIf livre = "Ephésiens" Then
            chercher = "\nta\Ephesiens\Ephesiens_pl.html"
        ElseIf livre = "Philippiens" Then
            chercher = "\nta\Philippiens\Philippiens_pl.html"
        ElseIf livre = "Colossiens" Then
            chercher = "\nta\Colossiens\Colossiens_pl.html"
        ElseIf livre = "1 Thessaloniciens" Then
            chercher = "\nta\1Thessaloniciens\1Thessaloniciens_pl.html"
        ElseIf livre = "2 Thessaloniciens" Then
            chercher = "\nta\2Thessaloniciens\2Thessaloniciens_pl.html"
        ElseIf livre = "1 Timothée" Then
            chercher = "\nta\1Timothee\1Timothee_pl.html"
        ElseIf livre = "2 Timothée" Then
            chercher = "\nta\2Timothee\2Timothee_pl.html"
        ElseIf livre = "Tite" Then
            chercher = "\nta\Tite\Tite_pl.html"
        ElseIf livre = "Philémon" Then
            chercher = "\nta\Philemon\Philemon_pl.html"
        ElseIf livre = "Hébreux" Then
            chercher = "\nta\Hebreux\Hebreux_pl.html"
        ElseIf livre = "Jacques" Then
            chercher = "\nta\Jacques\Jacques_pl.html"
        ElseIf livre = "1 Pierre" Then
            chercher = "\nta\1Pierre\1Pierre_pl.html"
        ElseIf livre = "2 Pierre" Then
            chercher = "\nta\2Pierre\2Pierre_pl.html"
        ElseIf livre = "1 Jean" Then
            chercher = "\nta\1Jean\1Jean_pl.html"
        ElseIf livre = "2 Jean" Then
            chercher = "\nta\2Jean\2Jean_pl.html"
        ElseIf livre = "3 Jean" Then
            chercher = "\nta\3Jean\3Jean_pl.html"
        ElseIf livre = "Jude" Then
            chercher = "\nta\Jude\Jude_pl.html"
        ElseIf livre = "Révélation" Then
            ' "Révélation" is the one book whose folder and file name differ from its French name
            ' here.
            chercher = "\nta\Apocalypse\Apocalypse_pl.html"
        End If
    End Sub

    ''' <summary>
    ''' Looks up mot in the file located by initFichierPerseusDef and returns in def the text after
    ''' the first semicolon of the first matching line. An empty mot returns at once without
    ''' touching def. Otherwise def ends as "" when nothing matches or reading fails.
    ''' </summary>
    Public Sub Definition_GrecPerseus(ByVal mot As String, ByRef def As String)
        If mot = "" Then Exit Sub

        ' mot is passed through the same routine that is applied to every file line below. This
        ' puts the key and the lines in the same form before they are compared.
        EnleverAccentsGrec_BetaCode(mot)
        Dim Chercher As String = ""
        Dim Trouver As Boolean = False
        Dim bufferLectureFichier As String = ""
        Dim bufferLectureFichierOriginal As String = ""
        EmplacementDuFichier(EmplacementRepertoiresFichiers.initFichierPerseusDef, Chercher)
        ' The reader is created before the Try block. If the file cannot be opened, the exception
        ' goes to the caller instead of being logged, and def is left unchanged.
        Dim objReader As New StreamReader(Chercher)
        Try
            ' The loop stops at end of file or at the first match, so when a key appears on
            ' several lines only the earliest line is used.
            Do While objReader.Peek() <> -1 And Not Trouver
                bufferLectureFichier = objReader.ReadLine
                bufferLectureFichierOriginal = bufferLectureFichier
                EnleverAccentsGrec_BetaCode(bufferLectureFichier)
                ' A line matches when its normalised text begins with the key immediately followed
                ' by ";". For key "abc", this excludes lines starting with "abcd;". When the line
                ' is shorter than the key plus one character, Left returns the whole line and the
                ' test simply fails.
                If Left(bufferLectureFichier, CInt(mot.Length + 1)) = mot & ";" Then
                    ' The definition is cut from the original line, not the normalised copy, so
                    ' accents are kept. For the line "abc;xyz", the first ";" is at position 4 and
                    ' Mid returns "xyz". Passing the full line length as the count takes
                    ' everything to the end of the line.
                    def = Mid(bufferLectureFichierOriginal, InStr(bufferLectureFichierOriginal, ";") + 1, bufferLectureFichierOriginal.Length)
                    Trouver = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ' Read errors are logged and swallowed. Trouver is still False at that point unless
            ' the match was already recorded, so the check after the block clears def.
            BP_Log("fctNavigationGenerale_Definition_GrecPerseus : " & ex.Message & vbNewLine & ex.ToString)
        Finally
            ' Closing in Finally releases the file on every path, including Exit Do and
            ' exceptions.
            objReader.Close()
        End Try
        ' Covers both end of file without a match and a read failure before any match.
        If Not Trouver Then def = ""
    End Sub

    ''' <summary>
    ''' Same scan as Definition_GrecPerseus, but over the file located by initFichierGrcLsj. The
    ''' result goes into lsj and is taken from after the second semicolon of the matching line.
    ''' </summary>
    Public Sub Definition_LSJ_DepuisUnicode(ByVal mot As String, ByRef lsj As String)
        ' Unlike Definition_GrecPerseus, mot is not normalised here while each line is. The caller
        ' must pass mot already in the normalised form, or a match is unlikely.
        If mot = "" Then Exit Sub

        Dim Chercher As String = ""
        Dim Trouver As Boolean = False
        Dim bufferLectureFichier As String = ""
        Dim bufferLectureFichierOriginal As String = ""
        EmplacementDuFichier(EmplacementRepertoiresFichiers.initFichierGrcLsj, Chercher)
        Dim objReader As New StreamReader(Chercher)
        Try
            Do While objReader.Peek() <> -1 And Not Trouver
                bufferLectureFichier = objReader.ReadLine
                bufferLectureFichierOriginal = bufferLectureFichier
                EnleverAccentsGrec_BetaCode(bufferLectureFichier)
                ' The key may be followed by either ";" or "," on the normalised line, so "abc,…"
                ' and "abc;…" both match key "abc".
                If Left(bufferLectureFichier, CInt(mot.Length + 1)) = mot & ";" Or Left(bufferLectureFichier, CInt(mot.Length + 1)) = mot & "," Then
                    ' The first Mid keeps what follows the first ";" of the original line. For
                    ' "abc;x;def text" that gives "x;def text". If the line has no ";" at all,
                    ' InStr returns 0 and Mid starts at position 1, keeping the whole line.
                    lsj = Mid(bufferLectureFichierOriginal, InStr(bufferLectureFichierOriginal, ";") + 1, bufferLectureFichierOriginal.Length)
                    ' The second Mid drops through the next ";": "x;def text" becomes "def text".
                    ' When no further ";" exists, InStr returns 0 and the remainder is kept
                    ' unchanged. Using the original line length as the count is always large
                    ' enough to reach the end.
                    lsj = Mid(lsj, InStr(lsj, ";") + 1, bufferLectureFichierOriginal.Length)
                    Trouver = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ' As in Definition_GrecPerseus, the error is only logged, and the check after the
            ' block then sets lsj to "" when no match was recorded.
            BP_Log("fctNavigationGenerale_Definition_LSJ_DepuisUnicode : " & ex.Message & vbNewLine & ex.ToString)
        Finally
            objReader.Close()
        End Try
        ' Covers both end of file without a match and a read failure before any match.
        If Not Trouver Then lsj = ""
    End Sub

End Module
