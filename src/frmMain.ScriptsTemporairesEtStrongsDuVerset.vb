' Adds to frmMain the per-verse export behind InterlinearParser, a verse-in-range check, two line
' lookups and several standalone scraping and listing routines. InterlinearParser saves the French
' entries, then the Greek or Hebrew ones chosen by ATouNT, and only then starts the NT or AT
' parser. The Greek and Hebrew exporters find their files through EmplacementDuFichier codes and
' write "word, number" lines with EnregistreCeDocument. The scripts work on fixed folders under
' D:\temp or the application folder and report through message boxes, the clipboard or text files.
' Each routine keeps its state in locals, so calls share nothing but the files they write.
Imports Bible_Parser.mdlVariablesGlobales
Imports Bible_Parser.fctGestionDesErreurs
Imports Bible_Parser.mdlSQL
Imports Bible_Parser.fctAnalyseMorphologique
Imports Bible_Parser.fctAnalyseSyntaxique
Imports Bible_Parser.fctAfficherUneInfo
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.fctNavigationSpecialisee
Imports Bible_Parser.mdlSuggestions
Imports Bible_Parser.fctConcordancier
Imports Bible_Parser.fctPasseParallèle
Imports System.IO
Imports Bible_Parser.fctComparaisons
Imports System.Management

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Sets presence when rech lies in any reference of the ligne text after its "|". The first
    ''' three characters after "|" are taken as the book, and the text from the first space to ":"
    ''' as the chapter. Shorter pieces are completed from them: "X|Gen 1:3-5, 8; 2:4" gives "Gen
    ''' 1:3-5", "Gen 1:8" and "Gen 2:4". Each goes to VerifSiMonVersetEstDansCeRange until presence
    ''' turns True.
    ''' </summary>
    Private Sub Verif_Complementaire_GDB(ByVal ligne As String, ByVal rech As String, ByRef presence As Boolean, ByVal corpus As String)
        Dim abrevLivre As String = ""
        Dim chapitreRef As String = ""
        Dim reference As String = ""

        rech = Trim(rech)
        ' An open range written "-;" is closed at verse 99, and the ";" is kept.
        ligne = Replace(ligne, "-;", "-99;")

        Try
            abrevLivre = Mid(ligne, InStr(ligne, "|") + 1)
            abrevLivre = Mid(abrevLivre, 1, 3)

            chapitreRef = Mid(ligne, InStr(ligne, "|") + 1)
            chapitreRef = Mid(chapitreRef, InStr(chapitreRef, " ") + 1)
            ' If no ":" follows the space, Mid gets a length of -1 and throws; the Catch logs it
            ' and presence keeps its incoming value.
            chapitreRef = Mid(chapitreRef, 1, InStr(chapitreRef, ":") - 1)

            ligne = Mid(ligne, InStr(ligne, "|") + 1)
            ' Commas and semicolons both separate references, so "8, 9" is split like "8; 9".
            ligne = Replace(ligne, ",", ";")

            Dim references() As String = ligne.Split(";"c)
            For idx As Integer = LBound(references) To UBound(references)
                reference = references(idx)
                reference = Trim(reference)

                ' Only ranges in the line's own book and chapter are checked as written, e.g. "Gen
                ' 1:3-5". Any other full reference matches no branch and is skipped.
                If InStr(reference, abrevLivre & " " & chapitreRef & ":") <> 0 And InStr(reference, "-") <> 0 Then
                    VerifSiMonVersetEstDansCeRange(reference, rech, corpus, presence)
                    ' Stops at the first hit; later pieces are not checked once presence is True.
                    If presence = True Then
                        Exit Sub
                    End If
                ElseIf InStr(reference, abrevLivre) = 0 And InStr(reference, ":") <> 0 Then
                    reference = abrevLivre & " " & reference
                    VerifSiMonVersetEstDansCeRange(reference, rech, corpus, presence)
                    If presence = True Then
                        Exit Sub
                    End If
                ElseIf InStr(reference, abrevLivre) = 0 And InStr(reference, ":") = 0 Then
                    reference = abrevLivre & " " & chapitreRef & ":" & reference
                    VerifSiMonVersetEstDansCeRange(reference, rech, corpus, presence)
                    If presence = True Then
                        Exit Sub
                    End If
                End If
            Next
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only the text after the last "»" of art, then hands it to SuppressionLettres.
    ''' Reversing the string lets InStr find the last one first. Without any "»", Mid throws and the
    ''' empty Catch swallows it, so art is left as it was and SuppressionLettres is not called.
    ''' </summary>
    Private Sub TraitementArticle_DBT(ByRef art As String)
        Try
            Dim inverse As String = StrReverse(art)
            inverse = Mid(inverse, 1, InStr(inverse, "»") - 1)
            art = StrReverse(inverse)
            SuppressionLettres(art)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BibliothèqueToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BibliothèqueToolStripMenuItem.Click
        My.Forms.frmBibliotheque.Show()
    End Sub

    Private Sub MaFoncTemp4()
        Dim ligne As String = ""
        Dim liste As String = ""
        Dim dossier As String = "D:\temp\JewishEncyclopedia"
        Dim fichier As String = ""
        Dim lecteur As StreamReader = Nothing
        Dim nom As String = ""
        Dim fichiers() As String = Directory.GetFiles(dossier)
        Dim nbFichiers As Integer = 1 + fichiers.GetUpperBound(0)
        Dim erreurs As String = ""

        For k As Integer = 0 To nbFichiers - 1
            fichier = fichiers(k)
            lecteur = New StreamReader(fichier)
            Try
                While lecteur.Peek <> -1
                    ligne = lecteur.ReadLine
                    If InStr(ligne, "@D:\temp\TJE\") <> 0 Then
                        nom = Mid(ligne, InStr(ligne, "TJE\") + 1)
                        nom = Mid(nom, InStr(nom, "\") + 1)
                        nom = Replace(nom, ".html", "")
                        liste = liste & vbCrLf & nom
                    End If
                End While
                lecteur.Close()
            Catch ex As Exception
                erreurs = erreurs & "," & fichier
            End Try
        Next

        EnregistreCeDocument(liste, "D:\temp\Liste_TJE.txt")
        MsgBox("Fini pour lettre ")
        erreurs = ""
    End Sub

    ''' <summary>
    ''' Lists only the files directly in lex\dict\MCB, since GetFiles does not descend into
    ''' subfolders. It puts their full paths, one per line, on the clipboard.
    ''' </summary>
    Private Sub ListerFichiers_RepertoireSousRepertoire()
        Dim dossier As String = My.Application.Info.DirectoryPath & "\lex\dict\MCB"
        Dim fichier As String = ""
        Dim fichiers() As String = Directory.GetFiles(dossier)
        Dim nbFichiers As Integer = 1 + fichiers.GetUpperBound(0)
        Dim liste As String = ""

        For k As Integer = 0 To nbFichiers - 1
            fichier = fichiers(k)
            liste = liste & vbCrLf & fichier
        Next

        Clipboard.Clear()
        Clipboard.SetText(liste)
        MsgBox("Fini")
    End Sub

    ''' <summary>
    ''' Repeats rounds until "fini" is typed; any other answer, including an empty one from Cancel,
    ''' runs a round. Each round rereads the same files, and the letter only names the output files
    ''' refs&lt;letter&gt;.txt and Erreurs_Lettre_&lt;letter&gt;.txt.
    ''' </summary>
    Private Sub MaFoncTemp3()
        Dim ligne As String = ""
        ' liste is cleared for each round, so each refs file holds only the lines of its round.
        Dim liste As String = ""
        Dim nbFichiers As Integer = 0
        Dim dossier As String = "D:\temp\TJEF"
        Dim fichier As String = ""
        Dim article As String = ""
        ' The file list is taken once before the loop, so refs and error files that earlier rounds
        ' write into this same folder are not read later.
        Dim fichiers() As String = Directory.GetFiles(dossier)
        nbFichiers = 1 + fichiers.GetUpperBound(0)

        Do
            Dim lettre As String = InputBox("Lettre")
            If lettre = "fini" Then
                Exit Do
            End If

            Dim erreurs As String = ""
            liste = ""
            For k As Integer = 0 To nbFichiers - 1
                fichier = fichiers(k)
                Dim lecteur As New StreamReader(fichier)
                ligne = lecteur.ReadToEnd
                lecteur.Close()
                ' Splitting on CR leaves the LF at the start of each later line; the InStr tests
                ' are unaffected.
                Dim lignes() As String = ligne.Split(CChar(vbCr))
                Try
                    For idxLigne As Integer = LBound(lignes) To UBound(lignes)
                        ligne = lignes(idxLigne)

                        If InStr(ligne, "@D:\temp\") <> 0 Then
                            ' For "@D:\temp\TJE\Aaron.html", article becomes "Aaron", the text
                            ' after the first "E\" up to the first ".". It is not reset per file,
                            ' so ref lines before any such header take the previous file's
                            ' article.
                            article = Mid(ligne, InStr(ligne, "E\") + 2)
                            article = Mid(article, 1, InStr(article, ".") - 1)
                        End If

                        ' Each space-separated word holding "ref=" becomes its own
                        ' "article;|word|" line, so a line with two refs yields two entries.
                        If InStr(ligne, "ref=") <> 0 Then
                            Dim mots() As String = ligne.Split(" "c)
                            For idxMot As Integer = LBound(mots) To UBound(mots)
                                ligne = mots(idxMot)
                                If InStr(ligne, "ref=") <> 0 Then
                                    liste = liste & vbCrLf & article & ";|" & ligne & "|"
                                End If
                            Next
                        End If
                    Next
                Catch ex As Exception
                    ' Only the line loop is inside Try; a failure records the file and skips its
                    ' remaining lines.
                    erreurs = erreurs & "," & fichier
                End Try
            Next

            EnregistreCeDocument(liste, "D:\temp\TJEF\refs" & lettre & ".txt")
            EnregistreCeDocument(erreurs, "D:\temp\TJEF\Erreurs_Lettre_" & lettre & ".txt")
            MsgBox("Fini pour lettre " & lettre)
        Loop
    End Sub

    ''' <summary>
    ''' Builds a page address for each line of the files in D:\temp containing "/encyclopedias/tje/"
    ''' and "33%", then downloads it to D:\temp\TJE\&lt;title&gt;.html. From a tail like
    ''' `/tje/a/aaron.html"&gt;Aaron&lt;`, the title is the text between the next "&gt;" and "&lt;"
    ''' ("Aaron"). The address then ends in "a/aaron.html".
    ''' </summary>
    Private Sub MaFoncTemp2()
        Dim ligne As String = ""
        Dim liste As String = ""
        Dim dossier As String = "D:\temp"
        Dim fichier As String = ""
        Dim titre As String = ""
        Dim adresse As String = ""
        Dim fichiers() As String = Directory.GetFiles(dossier)
        Dim nbFichiers As Integer = 1 + fichiers.GetUpperBound(0)
        Dim erreurs As String = ""
        Dim emplacement As String

        For k As Integer = 0 To nbFichiers - 1
            fichier = fichiers(k)
            Dim lecteur As New StreamReader(fichier)
            ligne = lecteur.ReadToEnd
            lecteur.Close()
            Dim lignes() As String = ligne.Split(CChar(vbLf))
            For idx As Integer = LBound(lignes) To UBound(lignes)
                ligne = lignes(idx)
                If InStr(ligne, "/encyclopedias/tje/") <> 0 And InStr(ligne, "33%") <> 0 Then
                    ligne = Mid(ligne, InStr(ligne, "/tje/"))
                    ligne = Mid(ligne, InStr(ligne, "/") + 1)
                    titre = Mid(ligne, InStr(ligne, ">") + 1)
                    titre = Mid(titre, 1, InStr(titre, "<") - 1)
                    ligne = Mid(ligne, InStr(ligne, "/") + 1)
                    ligne = Mid(ligne, 1, InStr(ligne, ".") - 1) & ".html"
                    adresse = "http://www.studylight.org/encyclopedias/tje/" & ligne
                    Try
                        ' The two-argument DownloadFile does not overwrite, so an already saved
                        ' title also lands in erreurs. So does a title holding characters not
                        ' allowed in a file name.
                        My.Computer.Network.DownloadFile(adresse, "D:\temp\TJE\" & titre & ".html")
                    Catch ex As Exception
                        erreurs = erreurs & "," & titre & ","
                    End Try
                End If
            Next
        Next

        Clipboard.Clear()
        If liste <> "" Then
            Clipboard.SetText(liste)
        End If
        emplacement = ""
        EmplacementBibliotheque_Threading(3, emplacement)
        ' The failed titles, each wrapped in commas, are written to D:\temp\tmp.txt.
        EnregistreCeDocument(erreurs, "D:\temp\tmp.txt")
    End Sub

    ''' <summary>
    ''' Reads the file at chemin as left by EmplacementDuFichier(994, chemin). For each line with
    ''' "class=", "intro" and "&lt;h1&gt;", it cuts everything before "&lt;h1&gt;" and removes the
    ''' tags. The clipboard gets these entries, each ending in ";". The reader is closed after the
    ''' Try, so it is closed even when reading fails.
    ''' </summary>
    Private Sub MaFoncTemp()
        Dim ligne As String = ""
        Dim liste As String = ""
        Dim chemin As String = My.Application.Info.DirectoryPath & "\lex\nt_morph\lst_lemmes_NT_Uni.bpf"
        EmplacementDuFichier(994, chemin)

        Dim lecteur As New StreamReader(chemin)
        Try
            While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                If InStr(ligne, "class=") <> 0 And InStr(ligne, "intro") <> 0 And InStr(ligne, "<h1>") <> 0 Then
                    ligne = Mid(ligne, InStr(ligne, "<h1>"))
                    ligne = Replace(ligne, "<h1>", "")
                    ligne = Replace(ligne, "</h1>", "")
                    liste = liste & vbCrLf & ligne & ";"
                End If
            End While
        Catch ex As Exception
        End Try
        lecteur.Close()

        Clipboard.Clear()
        Clipboard.SetText(liste)
    End Sub

    ''' <summary>
    ''' Sets strong from the first CR-separated line of tovtxt holding mot as a whole ";"-delimited
    ''' field. With ";" appended, "k;abc;def" matches "abc" or "def" but never the first field,
    ''' which has no ";" before it. The matching line goes through SuppressionLettres before being
    ''' returned.
    ''' </summary>
    Private Sub Strong_Depuis_MotHebreuUniSansAccents(ByVal mot As String, ByRef strong As String, ByVal tovtxt As String)
        Dim ligne As String = ""
        Dim lignes() As String = tovtxt.Split(CChar(vbCr))
        Dim trouve As Boolean = False

        Try
            For idx As Integer = LBound(lignes) To UBound(lignes)
                ligne = lignes(idx) & ";"
                If InStr(ligne, ";" & mot & ";") <> 0 Then
                    SuppressionLettres(ligne)
                    strong = ligne
                    trouve = True
                    Exit For
                End If
            Next

            ' Only when the word is absent is it passed to HebreuUni_BetaSansAccents and the
            ' search repeated; if that also fails, strong keeps its incoming value.
            If trouve = False Then
                HebreuUni_BetaSansAccents(mot)
                For idx As Integer = LBound(lignes) To UBound(lignes)
                    ligne = lignes(idx) & ";"
                    If InStr(ligne, ";" & mot & ";") <> 0 Then
                        SuppressionLettres(ligne)
                        strong = ligne
                        trouve = True
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' The error text is kept in a local only, so a failure is not reported to the caller.
            ligne = ex.Message & ex.StackTrace
        End Try
    End Sub

    ''' <summary>
    ''' Returns in abrev the text after the first ";" of the first line in file location 943 that
    ''' starts with num &amp; ";". The ";" keeps "1" from matching a "12;" line. Only one leading
    ''' zero is dropped ("05" becomes "5", "005" becomes "05"), and if no line matches, abrev is
    ''' unchanged.
    ''' </summary>
    Private Sub NumBJCtoAbrev(ByVal num As String, ByRef abrev As String)
        If Mid(num, 1, 1) = "0" Then
            num = Mid(num, 2)
        End If

        Dim chemin As String = ""
        EmplacementDuFichier(943, chemin)

        Dim ligne As String = ""
        Dim lecteur As New StreamReader(chemin)
        While lecteur.Peek <> -1
            ligne = lecteur.ReadLine
            If Strings.Left(ligne, num.Length + 1) = num & ";" Then
                abrev = Mid(ligne, InStr(ligne, ";") + 1)
                Exit While
            End If
        End While
        lecteur.Close()
    End Sub

    Private Sub InterlinearParserToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InterlinearParserToolStripMenuItem.Click
        InterlinearParser(cboLivres.Text, txtChapitre.Text, txtVerset.Text)

    End Sub

    ''' <summary>
    ''' Always saves the French entries first, then Greek ones for any ATouNT result other than "AT"
    ''' and Hebrew ones for "AT". The parser step runs only for exactly "NT" or "AT", so an empty or
    ''' unexpected result saves Greek entries and parses nothing.
    ''' </summary>
    Public Sub InterlinearParser(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)

        Dim testAT_NT As String = ""

        EnregistreLEsStrongsDuVersetFrancais(livre, chapitre, verset)

        ATouNT(livre, testAT_NT)
        If testAT_NT <> "AT" Then
            EnregistreLEsStrongsDuVersetGrec(livre, chapitre, verset)
        Else
            EnregistreLEsStrongsDuVersetHebreu(livre, chapitre, verset)
        End If

        If testAT_NT = "NT" Then
            InterlinearParser_NT()
        ElseIf testAT_NT = "AT" Then
            InterlinearParser_AT()
        End If

    End Sub

    ''' <summary>
    ''' Finds the verse's line in file location 74 and writes its words one per line, the "@"
    ''' separators becoming line breaks, to location 77. It then rereads that file and saves
    ''' "unicodeWord, number" lines to location 924.
    ''' </summary>
    Private Sub EnregistreLEsStrongsDuVersetGrec(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim strFichier As String = ""
        Dim abrev As String = ""
        Dim DebutVerset As String = ""
        Dim Lecture As String = ""
        Dim FichierPath As String = ""

        EmplacementDuFichier(74, strFichier)

        DecodeAbrev(livre, abrev)
        ' The trailing space keeps "X 1:1 " from matching the line of verse 1:10.
        DebutVerset = abrev & " " & chapitre & ":" & verset & " "

        Dim inStream As New StreamReader(strFichier)
        Try
            While inStream.Peek <> -1
                Lecture = inStream.ReadLine
                If Strings.Left(Lecture, DebutVerset.Length) = DebutVerset Then
                    Exit While
                End If
            End While
        Catch ex As Exception
        End Try
        inStream.Close()

        ' When no line matches, the loop ends holding the file's last line, so this test clears it
        ' and an empty verse is saved.
        If Strings.Left(Lecture, DebutVerset.Length) <> DebutVerset Then
            Lecture = ""
        End If
        Lecture = Replace(Lecture, DebutVerset, "")
        Lecture = Replace(Lecture, "@", vbCrLf)

        EmplacementDuFichier(77, FichierPath)
        EnregistreCeDocument((Lecture), FichierPath)

        EmplacementDuFichier(77, FichierPath)
        Dim inStream2 As New StreamReader(FichierPath)
        Dim mot As String = ""
        Dim numLemme As String = ""
        Dim LigneaEnregistrer As String = ""
        Dim texteAEnregistrer As String = ""
        Try
            While inStream2.Peek <> -1
                Lecture = inStream2.ReadLine
                Lecture = Trim(Lecture)
                ' Each line is read as space-separated fields: the beta-code word, two more
                ' fields, then the number. "abc xyz word 1234 ..." gives the Unicode form of "abc"
                ' and "1234". The number needs a space after it; a line without one, or an empty
                ' line, makes Mid throw, and the Catch ends the loop with only earlier lines kept.
                mot = Mid(Lecture, 1, InStr(Lecture, " ") - 1) ' mot grec
                BetaVersUnicodeGrec(mot.ToLower, mot)

                Lecture = Mid(Lecture, InStr(Lecture, " ") + 1) 'On supprime le mot grec
                Lecture = Mid(Lecture, InStr(Lecture, " ") + 1) 'On supprime le mot translitéré
                Lecture = Mid(Lecture, InStr(Lecture, " ") + 1) 'On supprime le mot traduit
                numLemme = Mid(Lecture, 1, InStr(Lecture, " ") - 1)


                LigneaEnregistrer = mot & ", " & numLemme
                ' Lines are joined with a leading CRLF, so the saved text starts with an empty
                ' line.
                texteAEnregistrer = texteAEnregistrer & vbCrLf & LigneaEnregistrer
                LigneaEnregistrer = ""
            End While
        Catch ex As Exception
        End Try
        inStream2.Close()

        EmplacementDuFichier(924, FichierPath)
        EnregistreCeDocument((texteAEnregistrer), FichierPath)

    End Sub

    ''' <summary>
    ''' Reads livre's ".bpf" file from folder location 17. For a run of consecutive lines containing
    ''' " chapter:verse.", it saves one "morpho, number" line per word to location 925. The leading
    ''' space and trailing "." keep " 1:1." from matching 11:1 or 1:10.
    ''' </summary>
    Private Sub EnregistreLEsStrongsDuVersetHebreu(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim chemin As String = ""

        EmplacementDuFichier(17, chemin)
        chemin &= livre & ".bpf"

        Dim inStream2 As New StreamReader(chemin)
        Dim Lecture As String = ""
        Dim numstrong As String = ""
        Dim morpho As String = ""
        Dim ChapitreVerset As String = " " & chapitre & ":" & verset & "."
        Dim texteAEnregistrer As String = ""
        Dim UnMot As String = ""


        'lis une ligne par ligne

        Try
            While inStream2.Peek <> -1
                Lecture = inStream2.ReadLine
                If Lecture.Contains(ChapitreVerset) = True Then

                    ' The number is the second ";"-field, so "a;123;b" gives "123". morpho is
                    ' everything after the first ";", passed through SuppressionChiffres, with its
                    ' ";" then removed.
                    numstrong = Mid(Lecture, InStr(Lecture, ";") + 1)
                    numstrong = Mid(numstrong, 1, InStr(numstrong, ";") - 1)

                    morpho = Mid(Lecture, InStr(Lecture, ";") + 1)
                    SuppressionChiffres(morpho)
                    morpho = Replace(morpho, ";", "")

                    UnMot = morpho & ", " & numstrong

                    ' texteAEnregistrer restarts here, so if the verse matched again further down, only that
                    ' last run would be saved.
                    texteAEnregistrer = UnMot
                    While (True)
                        ' At end of file ReadLine returns Nothing and Contains throws. The Catch
                        ' then ends reading with what texteAEnregistrer already holds.
                        Lecture = inStream2.ReadLine()
                        ' The non-matching line that ends the run is consumed here, so the outer
                        ' loop resumes with the line after it.
                        If Lecture.Contains(ChapitreVerset) = False Then
                            Exit While
                        End If

                        numstrong = Mid(Lecture, InStr(Lecture, ";") + 1)
                        numstrong = Mid(numstrong, 1, InStr(numstrong, ";") - 1)

                        morpho = Mid(Lecture, InStr(Lecture, ";") + 1)
                        SuppressionChiffres(morpho)
                        morpho = Replace(morpho, ";", "")

                        UnMot = morpho & ", " & numstrong


                        ' The first word of a run is always kept; later ones only when UnMot ends
                        ' in a digit, that is when numstrong does, so an empty number ("x, ") is
                        ' dropped.
                        If IsNumeric(Mid(UnMot, UnMot.Length, 1)) = True Then
                            texteAEnregistrer = texteAEnregistrer & vbCrLf & UnMot
                        End If
                    End While
                End If

            End While
        Catch ex As Exception
        End Try

        inStream2.Close()

        EmplacementDuFichier(925, chemin)
        ' Also runs when no line matched, passing an empty text to EnregistreCeDocument.
        EnregistreCeDocument((texteAEnregistrer), chemin)
    End Sub

End Class
