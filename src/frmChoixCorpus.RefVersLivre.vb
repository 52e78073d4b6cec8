' Turns a book reference typed in any of many short or long forms into one canonical French book
' name, and for some books also switches the version box on the main form to the corpus that holds
' them. A long ElseIf chain is tried first, and the first branch that matches wins. Only when no
' branch matches does it scan a syntax file found through EmplacementDuFichier, which holds
' bracketed version headers followed by "abbreviation;Name" lines. The result goes back through
' the ByRef argument, and it is an empty string when nothing matches.
Option Compare Text
Imports Bible_Parser.fctCasteres
Imports Bible_Parser.fctConversion
Imports Bible_Parser.fctEcran
Imports Bible_Parser.fctFichier
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.modOccurence
Imports Bible_Parser.fctSauvegarde
Imports Bible_Parser.fctWord
Imports Bible_Parser.fctBiblio
Imports Bible_Parser.fctOccurence
Imports Bible_Parser.fctContexte
Imports Bible_Parser.fctOccurenceACreer

Partial Public Class frmChoixCorpus
    Inherits System.Windows.Forms.Form
#Region "syntaxe et mot cle"


   ''' <summary>
   ''' The input is read from reflivre, and livre serves as both scratch space and output. Callers
   ''' must read livre afterwards, because whatever it held on entry is always overwritten by the
   ''' final assignment.
   ''' </summary>
   Public Sub RefVersLivre(ByVal reflivre As String, ByRef livre As String)
        ' Lowering and trimming first means that "  GEN " and "gen" reach the same branch. Spaces
        ' inside the text stay, which is why forms such as "1 kings" are listed alongside
        ' "1kings".
        livre = reflivre.ToLower
        livre = Trim(livre)
        ' This stays empty until a branch or the file lookup assigns it, and the empty value is
        ' what the later If tests to decide whether to fall back to the syntax file.
        Dim newlivre As String = ""
        ' The branches are tested top to bottom, so a short form shared by two books goes to
        ' whichever comes first. For example, "jo" reaches Joël before the Jonas or 1 Jean
        ' branches, and "es" goes to Esaïe rather than Esther.
        If livre = "gen" Or livre = "gn" Or livre = "ge" Or livre = "genèse" Or livre = "genese" Then
           newlivre = "Genèse"
        ElseIf livre = "exo" Or livre = "ex" Or livre = "exode" Then
            newlivre = "Exode"
        ElseIf livre = "lev" Or livre = "lv" Or livre = "le" Or livre = "lévitique" Then
            newlivre = "Lévitique"
        ElseIf livre = "num" Or livre = "nb" Or livre = "no" Or livre = "nbr" Or livre = "nombres" Or livre = "nu" Or livre = "nom" Then
            newlivre = "Nombres"
        ElseIf livre = "deu" Or livre = "dt" Or livre = "de" Or livre = "deutéronome" Or livre = "deuteronome" Or livre = "deut" Then
            newlivre = "Deutéronome"
        ElseIf livre = "jos" Or livre = "js" Or livre = "josué" Or livre = "josue" Then
            newlivre = "Josué"
        ElseIf livre = "jdg" Or livre = "jg" Or livre = "ju" Or livre = "juges" Or livre = "jug" Then
            newlivre = "Juges"
        ElseIf livre = "rut" Or livre = "rt" Or livre = "ruth" Or livre = "ru" Then
            newlivre = "Ruth"
        ElseIf livre = "1sa" Or livre = "1sam" Or livre = "1s" Or livre = "1samuel" Then
            newlivre = "1 Samuel"
        ElseIf livre = "2sa" Or livre = "2sam" Or livre = "2s" Or livre = "2samuel" Then
            newlivre = "2 Samuel"
        ElseIf livre = "1R" Or livre = "1r" Or livre = "1ki" Or livre = "1rois" Or livre = "1ro" Or livre = "1 kings" Or livre = "1kings" Then
            newlivre = "1 Rois"
        ElseIf livre = "2R" Or livre = "2r" Or livre = "2ki" Or livre = "2rois" Or livre = "2ro" Or livre = "2 kings" Or livre = "2kings" Then
            newlivre = "2 Rois"
        ElseIf livre = "1Ch" Or livre = "1ch" Or livre = "1c" Or livre = "1chr" Or livre = "1chroniques" Or livre = "1 chronicles" Or livre = "1chronicles" Then
            newlivre = "1 Chroniques"
        ElseIf livre = "2Ch" Or livre = "2ch" Or livre = "2c" Or livre = "2chr" Or livre = "2chroniques" Or livre = "2 chronicles" Or livre = "2chronicles" Then
            newlivre = "2 Chroniques"
        ElseIf livre = "ezr" Or livre = "esd" Or livre = "esdras" Or livre = "ezra" Then
            newlivre = "Esdras"
        ElseIf livre = "neh" Or livre = "nh" Or livre = "néh" Or livre = "ne" Or livre = "néhémie" Or livre = "né" Or livre = "nehemie" Then
            newlivre = "Néhémie"
        ElseIf livre = "est" Or livre = "esther" Then
            newlivre = "Esther"
        ElseIf livre = "job" Or livre = "jb" Then
            newlivre = "Job"
        ElseIf livre = "Psa" Or livre = "ps" Or livre = "psaumes" Or livre = "psa" Then
            newlivre = "Psaumes"
        ElseIf livre = "pro" Or livre = "pr" Or livre = "prv" Or livre = "proverbes" Then
            newlivre = "Proverbes"
        ElseIf livre = "ecc" Or livre = "ec" Or livre = "qo" Or livre = "qoh" Or livre = "ecclésiaste" Or livre = "ecclesiaste" Then
            newlivre = "Ecclésiaste"
        ElseIf livre = "sol" Or livre = "cantique" Or livre = "cantiques" Or livre = "chant" Or livre = "ct" Then
            newlivre = "Cantique des cantiques"
        ElseIf livre = "isa" Or livre = "is" Or livre = "es" Or livre = "ésaïe" Or livre = "esaie" Or livre = "isaie" Or livre = "és" Or livre = "Ésaïe" Or livre = "Ésaie" Then
            newlivre = "Esaïe"
        ElseIf livre = "jer" Or livre = "jr" Or livre = "jér" Or livre = "jérémie" Or livre = "jeremie" Then
            newlivre = "Jérémie"
        ElseIf livre = "lam" Or livre = "lm" Or livre = "lmt" Or livre = "lamentations" Or livre = "la" Or livre = "lamen" Then
            newlivre = "Lamentations"
        ElseIf livre = "eze" Or livre = "ez" Or livre = "ezk" Or livre = "ezechiel" Or livre = "ézéchiel" Or livre = "ezekiel" Or livre = "ézékiel" Or livre = "ezechiel" Then
            newlivre = "Ezéchiel"
        ElseIf livre = "dan" Or livre = "dn" Or livre = "da" Or livre = "daniel" Then
            newlivre = "Daniel"
        ElseIf livre = "hos" Or livre = "os" Or livre = "ho" Or livre = "hos" Or livre = "osée" Or livre = "osee" Or livre = "hoshea" Then
            newlivre = "Osée"
        ElseIf livre = "joe" Or livre = "jo" Or livre = "joël" Or livre = "joel" Then
            newlivre = "Joël"
        ElseIf livre = "amo" Or livre = "am" Or livre = "amos" Then
            newlivre = "Amos"
        ElseIf livre = "oba" Or livre = "ob" Or livre = "abd" Or livre = "abdias" Or livre = "obadiah" Then
            newlivre = "Abdias"
        ElseIf livre = "jon" Or livre = "yo" Or livre = "jonas" Or livre = "yonah" Or livre = "yona" Then
            newlivre = "Jonas"
        ElseIf livre = "mic" Or livre = "mik" Or livre = "mi" Or livre = "michee" Or livre = "michée" Or livre = "mika" Then
            newlivre = "Michée"
        ElseIf livre = "hab" Or livre = "habaquq" Or livre = "habaccuc" Then
            newlivre = "Habaquq"
        ElseIf livre = "zep" Or livre = "so" Or livre = "sop" Or livre = "sophonie" Or livre = "tse" Or livre = "tsephania" Then
            newlivre = "Sophonie"
        ElseIf livre = "hag" Or livre = "agg" Or livre = "ag" Or livre = "hag" Or livre = "aggée" Or livre = "aggee" Then
            newlivre = "Aggée"
        ElseIf livre = "nah" Or livre = "na" Or livre = "nahum" Or livre = "nahoum" Then
            newlivre = "Nahoum"
        ElseIf livre = "zec" Or livre = "zac" Or livre = "ze" Or livre = "za" Or livre = "zacharie" Or livre = "zekaria" Then
            newlivre = "Zacharie"
        ElseIf livre = "mal" Or livre = "ml" Or livre = "malachie" Then
            newlivre = "Malachie"
        ElseIf livre = "mat" Or livre = "mt" Or livre = "matt" Or livre = "matthieu" Or livre = "mathieu" Or livre = "mathew" Or livre = "matthew" Then
            newlivre = "Matthieu"
        ElseIf livre = "mar" Or livre = "mr" Or livre = "mk" Or livre = "mc" Or livre = "marc" Or livre = "mark" Or livre = "mrk" Then
            newlivre = "Marc"
        ElseIf livre = "luk" Or livre = "lc" Or livre = "lk" Or livre = "luc" Or livre = "luke" Or livre = "lu" Or livre = "luk" Then
            newlivre = "Luc"
        ElseIf livre = "joh" Or livre = "jn" Or livre = "jea" Or livre = "jean" Or livre = "john" Or livre = "joh" Then
            newlivre = "Jean"
        ElseIf livre = "act" Or livre = "ac" Or livre = "actes" Or livre = "acts" Then
            newlivre = "Actes"
        ElseIf livre = "rom" Or livre = "ro" Or livre = "rm" Or livre = "romains" Or livre = "romans" Then
            newlivre = "Romains"
        ElseIf livre = "1co" Or livre = "1cor" Or livre = "1 corinthiens" Or livre = "1corinthiens" Then
            newlivre = "1 Corinthiens"
        ElseIf livre = "2co" Or livre = "2cor" Or livre = "2 corinthiens" Or livre = "2corinthiens" Then
            newlivre = "2 Corinthiens"
        ElseIf livre = "gal" Or livre = "ga" Or livre = "galates" Then
            newlivre = "Galates"
        ElseIf livre = "eph" Or livre = "ep" Or livre = "éph" Or livre = "éphésiens" Or livre = "ephesiens" Then
            newlivre = "Ephésiens"
        ElseIf livre = "phi" Or livre = "ph" Or livre = "php" Or livre = "philippiens" Or livre = "phil" Then
            newlivre = "Philippiens"
        ElseIf livre = "col" Or livre = "co" Or livre = "colossiens" Then
            newlivre = "Colossiens"
        ElseIf livre = "1th" Or livre = "1thess" Or livre = "1 thess" Or livre = "1the" Or livre = "1 thessaloniciens" Or livre = "1thessaloniciens" Then
            newlivre = "1 Thessaloniciens"
        ElseIf livre = "2th" Or livre = "2thess" Or livre = "2 thess" Or livre = "2the" Or livre = "2 thessaloniciens" Or livre = "2thessaloniciens" Then
            newlivre = "2 Thessaloniciens"
        ElseIf livre = "1ti" Or livre = "1tim" Or livre = "1 tim" Or livre = "1timothee" Or livre = "1 timothée" Or livre = "1tm" Or livre = "1 timothee" Then
            newlivre = "1 Timothée"
        ElseIf livre = "2ti" Or livre = "2tim" Or livre = "2 tim" Or livre = "2timothee" Or livre = "2 timothée" Or livre = "2tm" Or livre = "2 timothee" Then
            newlivre = "2 Timothée"
        ElseIf livre = "Tit" Or livre = "tt" Or livre = "tite" Or livre = "tit" Or livre = "titus" Then
            newlivre = "Tite"
        ElseIf livre = "phm" Or livre = "philémon" Or livre = "philemon" Then
            newlivre = "Philémon"
        ElseIf livre = "heb" Or livre = "héb" Or livre = "hb" Or livre = "hebr" Or livre = "hébr" Or livre = "hebreux" Then
            newlivre = "Hébreux"
        ElseIf livre = "jam" Or livre = "jc" Or livre = "jac" Or livre = "jacques" Or livre = "james" Then
            newlivre = "Jacques"
        ElseIf livre = "1pe" Or livre = "1pi" Or livre = "1 pi" Or livre = "1pierre" Or livre = "1 peter" Or livre = "1peter" Then
            newlivre = "1 Pierre"
        ElseIf livre = "2pe" Or livre = "2pi" Or livre = "2 pi" Or livre = "2pierre" Or livre = "2 peter" Or livre = "2peter" Then
            newlivre = "2 Pierre"
        ElseIf livre = "1jo" Or livre = "1jn" Or livre = "1 jn" Or livre = "1joh" Or livre = "1jean" Then
            newlivre = "1 Jean"
        ElseIf livre = "2jo" Or livre = "2jn" Or livre = "2 jn" Or livre = "2joh" Or livre = "2jean" Then
            newlivre = "2 Jean"
        ElseIf livre = "3jo" Or livre = "3jn" Or livre = "3 jn" Or livre = "3joh" Or livre = "3jean" Then
            newlivre = "3 Jean"
        ElseIf livre = "jud" Or livre = "jd" Or livre = "jud" Or livre = "jude" Then
            newlivre = "Jude"
        ElseIf livre = "rev" Or livre = "rév" Or livre = "rv" Or livre = "ap" Or livre = "apo" Or livre = "ré" Or livre = "révélation" Or livre = "revelation" Or livre = "apocalypse" Then
            newlivre = "Révélation"
        ElseIf livre = "Ant" Or livre = "aj" Then
            newlivre = "Antiquités judaïques"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "Jwr" Or livre = "bj" Or livre = "gj" Then
            frmMain.txtVersion.Text = "JOS"
            newlivre = "Guerre des Juifs"
        ElseIf livre = "Lif" Or livre = "vita" Then
            newlivre = "Vita"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "Apn" Or livre = "apion" Then
            newlivre = "Contre Apion"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "jdt" Then
            newlivre = "Judith"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "tob" Then
            newlivre = "Tobit"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "1ma" Then
            newlivre = "1 Maccabées"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "2ma" Then
            newlivre = "2 Maccabées"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "3ma" Then
            newlivre = "3 Maccabées"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "4ma" Then
            newlivre = "4 Maccabées"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "ode" Then
            newlivre = "Odes"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "wis" Or livre = "sag" Or livre = "sg" Or livre = "sagesse" Or livre = "wis" Or livre = "wisd" Then
            newlivre = "Sagesse"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "sir" Or livre = "si" Or livre = "siracide" Then
            newlivre = "Siracide"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "pss" Then
            newlivre = "Psaumes de Salomon"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "bar" Or livre = "ba" Then
            newlivre = "Baruch"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "epj" Or livre = "lje" Or livre = "ljer" Or livre = "lt-jr" Then    '// ou Lettre de Jérémie ?
            newlivre = "Lettre de Jérémie"
            frmMain.txtVersion.Text = "JER"
        ElseIf livre = "sus" Then
            newlivre = "Susanna"
        ElseIf livre = "bel" Then
            newlivre = "Bel et Draco"
        ElseIf livre = "egr" Then
            newlivre = "Esther grec"
        ElseIf livre = "jdt" Then
            newlivre = "Judith"
        ElseIf livre = "tob" Then
            newlivre = "Tobit"
        ElseIf livre = "Apion" Then
            newlivre = "Contre Apion"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "apion" Then
            newlivre = "Contre Apion"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "vita" Then
            newlivre = "Vita"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "Vita" Then
            newlivre = "Vita"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "vita" Then
            newlivre = "Vita"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "GJ" Then
            newlivre = "Guerre des Juifs"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "gj" Then
            newlivre = "Guerre des Juifs"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "BJ" Then
            newlivre = "Guerre des Juifs"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "bj" Then
            newlivre = "Guerre des Juifs"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "AJ" Then
            newlivre = "Antiquités judaïques"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "aj" Then
            newlivre = "Antiquités judaïques"
            frmMain.txtVersion.Text = "JOS"
        ElseIf livre = "dtr" Then
            newlivre = "Justin - Dialogue avec Tryphon"
            frmMain.txtVersion.Text = "APF"
        ElseIf livre = "japi" Then
            newlivre = "Justin - Première Apologie"
            frmMain.txtVersion.Text = "APF"
        ElseIf livre = "japii" Then
            newlivre = "Justin - Seconde Apologie"
            frmMain.txtVersion.Text = "APF"
        End If
        ' This fallback runs only when no hard-coded form matched, so the syntax file can add
        ' abbreviations but cannot override the ones listed above.
        If newlivre = "" Then
            Dim pathsynt As String = ""
            ' The key "2" selects which file path EmplacementDuFichier returns into pathsynt, and
            ' the reader below opens that path.
            EmplacementDuFichier("2", pathsynt)
            ' The reader is created before the Try, so if the file is missing or unreadable the
            ' exception reaches the caller instead of the message box.
            Dim fichierSynt As New System.IO.StreamReader(pathsynt)
            Dim strligne As String = ""
            Dim trouve As Boolean = False
            ' This holds the name of the most recent header line read, so a match takes the
            ' version of the section it sits in.
            Dim version As String = ""   '// on recupère les versions lorsque c'est demandé
            ' This keeps the line in its original case so that the returned book name is not
            ' lowered by the comparison step.
            Dim strcsxmaj As String = "" '// on recupère les versions lorsque c'est demandé
            ' Adding the separator makes the prefix test match whole abbreviations only. For
            ' example, "ma;" will not match a line starting "mal;", whereas a bare "ma" would.
            livre += ";"
            Try
                ' The loop stops at end of file or at the first match. When several lines share an
                ' abbreviation, only the earliest one counts.
                While fichierSynt.Peek <> -1 And trouve = False
                    strligne = fichierSynt.ReadLine
                    strcsxmaj = strligne
                    ' A line containing "*" is a section header. Its stars and brackets are
                    ' stripped, and the remaining text becomes the current version code.
                    If InStr(strligne, "*") Then '// on prend les premieres lignes du paragraphe où se trouve la commande pour avoir le code de la bible traduite
                        strligne = Replace(strligne, "*", "")
                        strligne = Replace(strligne, "]", "")
                        strligne = Replace(strligne, "[", "")
                        strligne = Trim(strligne)
                        version = strligne
                        ' The generic header "BIBLE" is reported to the form as the code "LSG".
                        If version = "BIBLE" Then
                            version = "LSG"
                        End If
                    End If
                    ' Only the comparison copy is lowered. strcsxmaj keeps the original case, so
                    ' the returned name keeps its capitals.
                    strligne = strligne.ToLower
                    ' For example, the input "XyZ" becomes "xyz;", and a line "XYZ;Some Book" is
                    ' lowered to "xyz;some book", which starts with that prefix and so matches.
                    If InStr(strligne, "*") = 0 And Strings.Left(strligne, livre.Length) = livre Then
                        trouve = True
                        ' Mid starts just after the first ";" and takes the rest of the line,
                        ' because a length past the end is clipped. For "XYZ;Some Book" the start
                        ' is 5, and the result is "Some Book".
                        newlivre = Mid(strcsxmaj, InStr(strcsxmaj, ";") + 1, strcsxmaj.Length)
                        Exit While
                    End If
                End While
            Catch ex As Exception
                ' A read error is reported, and the sub then carries on with trouve still False
                ' unless a match had already been made, so the result stays empty.
                MessageBox.Show(ex.Message & ex.StackTrace)
                livre = livre
            End Try
            ' The reader is closed whether the loop ended by a match, by end of file or through
            ' the Catch.
            fichierSynt.Close()
            ' The version box changes only on a file match. It receives the last header seen
            ' before the matching line, or an empty string if no header came before it.
            If trouve = True Then
                frmMain.txtVersion.Text = version
            End If
        End If
        ' This copies the result out. An input that matched neither a branch nor a file line
        ' leaves livre as "", so callers must treat an empty result as an unknown book.
        livre = newlivre

    End Sub


#End Region

End Class
