' Reads verse-keyed data files for one book, chapter and verse and hands the results back through
' ByRef parameters: the chapter text of a chosen Bible version, the Biblia Mirecurensia apparatus
' entry, Dead Sea Scrolls variants and Josephus parallels. Each lookup resolves the book
' abbreviation with DecodeAbrev, finds its file through EmplacementDuFichier or Infos_Versions,
' and scans that file line by line. The scans use plain substring or whole-line comparisons, so
' the file layouts described beside each method must hold. The apparatus, variants and parallels
' lookups also save an HTML or text fragment with EnregistreCeDocument to a separate file. The
' French-versions button stores the current toolbar reference in a file and starts the bgw_VVF
' background worker.
Option Explicit On
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collects one chapter from the version's text file. txtpassage gets every chapter line with
    ''' its "book chapter:" prefix cut off, joined by line breaks, and maligneverset gets the
    ''' requested verse's line. Lines are matched as substrings, so the file must keep each
    ''' chapter's lines together; the scan stops soon after the first line outside the chapter. If
    ''' the file is missing, both outputs are left as passed.
    ''' </summary>
    Private Sub LireBible_BW_Threading(livre As String, chapitre As String, verset As String, vversion As String, ByRef maligneverset As String, ByRef txtpassage As String, afficher As Boolean)
        Dim LeFichier As String = ""
        Dim Hebreu As Boolean = False
        Dim Puces As Boolean = False
        Dim AbrevCompteur As String = ""

        livre = Trim(livre)

        DecodeAbrev(livre, AbrevCompteur)

        ' Chapter and verse are cut to three characters, a range keeps only its start ("12-14"
        ' becomes "12-" and then "12"), and anything not numeric falls back to "1", so a bad
        ' reference reads chapter 1 verse 1 instead of failing.
        If chapitre.Length > 3 Then
            chapitre = Mid(chapitre, 1, 3)
        End If
        If verset.Length > 3 Then
            verset = Mid(verset, 1, 3)
        End If

        If InStr(verset, "-") <> 0 Then verset = Mid(verset, 1, InStr(verset, "-") - 1)
        If Not IsNumeric(chapitre) Then chapitre = "1"
        If Not IsNumeric(verset) Then verset = "1"

        ' The trailing space keeps verse 1 from matching verse 10: "Gn 1:1 " is not found in "Gn
        ' 1:10 …". Reference is built before the fallback below, so with an unknown book it holds
        ' no book name while passage uses the raw name.
        Dim Reference As String = AbrevCompteur & " " & chapitre & ":" & verset & " "
        If AbrevCompteur = "" Then AbrevCompteur = livre

        Dim passage As String = AbrevCompteur & " " & chapitre & ":"
        ' For "1SA" and chapter 3 this gives "1Sa 3:": the first letter is lowered, the second
        ' raised and the rest lowered; it is compared against the lowercased line.
        Dim passage_2 As String = Mid(AbrevCompteur, 1, 1).ToLower & Mid(AbrevCompteur, 2, 1).ToUpper & Mid(AbrevCompteur, 3, AbrevCompteur.Length).ToLower & " " & chapitre & ":"

        Dim FinAffich As Boolean = False
        Dim Ligne As String = ""
        Dim LigneRTF As String = ""
        Dim passage_uni As String = ""
        Dim OTouNT As String = ""
        Dim InfoFichier As String = ""
        Dim Langue As String = ""
        Dim NomVersion As String = ""
        Dim LigneUni As String = ""

        Dim Sttmt As String = Reference.ToLower

        ' A "_C" suffix is removed from every version name except BHS ones before the file lookup.
        If InStr(vversion, "_C") <> 0 And InStr(vversion, "BHS") = 0 Then vversion = Replace(vversion, "_C", "")

        Dim PrefPS As String = ""
        ' Version "PS" becomes "PSC" when preference 27 holds "#PSO#"; otherwise it stays "PS".
        If vversion = "PS" Then
            LectureDesPreferences(27, PrefPS)
            If PrefPS = "#PSO#" Then
                vversion = "PSC"
            Else
                vversion = "PS"
            End If
        End If

        ' Infos_Versions supplies the file path, which is appended to the application folder, and
        ' the Hebreu flag that decides below whether lines pass through BetaVersUnicodeGrec.
        Infos_Versions(vversion, InfoFichier, Puces, Hebreu, NomVersion, Langue, OTouNT, LeFichier)

        Dim ReferenceAffichUni As String = passage.ToLower

        If File.Exists(My.Application.Info.DirectoryPath & LeFichier) = True Then

            Dim BiX As New StreamReader(My.Application.Info.DirectoryPath & LeFichier)

            ' For MIS the file is keyed by the book name as given, so Reference and passage are
            ' rebuilt without the abbreviation; Sttmt and passage_2 keep the abbreviated form
            ' until the continuation step rebuilds Sttmt.
            If vversion = "MIS" Then
                Reference = livre & " " & chapitre & ":" & verset & " "
                passage = livre & " " & chapitre & ":"
                ReferenceAffichUni = passage.ToLower
            End If

            Try
                Do While BiX.Peek <> -1
                    Ligne = BiX.ReadLine

                    If IsNothing(Ligne) = False Then
                        If Ligne <> "" Then

                            Ligne = Replace(Ligne, "Ò", "")
                            Reference = Replace(Reference, "  ", " ")
                            If Ligne <> "" Then LigneUni = Ligne.ToLower

                            ' FinAffich is set by the first chapter line; when the chain of
                            ' continuation lines ends on a line outside the chapter, control comes
                            ' back here and the next line read ends the scan.
                            If FinAffich = True Then Exit Do

                            If InStr(LigneUni, ReferenceAffichUni) <> 0 Then FinAffich = True

                            If InStr(Ligne, "Sbp") <> 0 Then
                                Ligne = Ligne
                            End If

                            ' A line belongs to the chapter when it holds passage, the lowercase
                            ' passage or passage_2.
                            If InStr(Ligne, passage) <> 0 Or InStr(LigneUni, ReferenceAffichUni) <> 0 Or InStr(LigneUni, passage_2) <> 0 Then
                                FinAffich = True

                                If InStr(Ligne, Reference) <> 0 And Hebreu = False Then
                                    ' Cutting passage.Length characters removes the prefix: with
                                    ' passage "Gn 1:" (5 characters), "Gn 1:3 …" becomes "3 …", so
                                    ' the verse number stays at the start of the result.
                                    maligneverset = Mid(Ligne, passage.Length + 1, Ligne.Length)
                                End If
                                If InStr(LigneUni, Sttmt) <> 0 And Hebreu = False Then
                                    maligneverset = Mid(Ligne, passage.Length + 1, Ligne.Length)
                                End If

                                If Hebreu = True And InStr(Ligne, Reference) <> 0 Then
                                    passage_uni = Ligne
                                    ' Hebrew-flagged lines are converted first and the prefix is
                                    ' cut from the converted text, which relies on the conversion
                                    ' leaving the prefix at the same length.
                                    BetaVersUnicodeGrec(passage_uni, LigneRTF)
                                    maligneverset = Mid(LigneRTF, passage.Length + 1, LigneRTF.Length)
                                End If
                                If Hebreu = True And InStr(LigneUni, Sttmt) <> 0 Then
                                    passage_uni = Ligne
                                    BetaVersUnicodeGrec(passage_uni, LigneRTF)
                                    maligneverset = Mid(LigneRTF, passage.Length + 1, LigneRTF.Length)
                                End If

                                ' A non-empty txtpassage from the caller is kept and the chapter
                                ' is appended after a line break; otherwise the first chapter line
                                ' starts it.
                                If txtpassage <> "" Then
                                    If Hebreu = True Then

                                        passage_uni = Replace(Ligne, "Ò", "") ' enlever la tjm du code unicod

                                        BetaVersUnicodeGrec(passage_uni, Ligne)
                                    End If

                                    txtpassage = txtpassage & vbCrLf & Mid(Ligne, passage.Length + 1, Ligne.Length)
                                    ' Both branches jump to SuiteT, which reads the following
                                    ' lines inside this block instead of through the outer loop.
                                    GoTo SuiteT
                                Else
                                    If Hebreu = True Then
                                        passage_uni = Ligne
                                        BetaVersUnicodeGrec(passage_uni, Ligne)
                                    End If

                                    txtpassage = Mid(Ligne, passage.Length + 1, Ligne.Length)

                                    GoTo SuiteT
                                End If
Suite:
                                ' Only reached from SuiteT after Peek confirmed another line
                                ' exists, so ReadLine returns a line here.
                                Ligne = BiX.ReadLine

                                Ligne = Replace(Ligne, "Ò", "")
                                LigneUni = Ligne.ToLower
                                Reference = Replace(Reference, "  ", " ")

                                Sttmt = Reference.ToLower

                                ' And binds tighter than Or, so this holds for Hebrew-flagged text
                                ' when the line contains the verse reference in either case.
                                If Hebreu = True And InStr(Ligne, Reference) <> 0 Or Hebreu = True And InStr(LigneUni, Sttmt) <> 0 Then
                                    passage_uni = Ligne
                                    passage_uni = Replace(passage_uni, "Ò", "")
                                    BetaVersUnicodeGrec(passage_uni, LigneRTF)
                                    maligneverset = Mid(LigneRTF, passage.Length + 1, LigneRTF.Length)
                                End If

                                passage_uni = Ligne

                                ' A continuation line is kept only if it still holds the chapter
                                ' prefix; the first line that does not falls out to the outer
                                ' loop, which then stops.
                                If InStr(Ligne, passage) <> 0 Or InStr(LigneUni, ReferenceAffichUni) <> 0 Then
                                    If Hebreu = True Then
                                        BetaVersUnicodeGrec(passage_uni, Ligne)
                                    End If
                                    If InStr(Ligne, Reference) <> 0 And Hebreu = False Then
                                        maligneverset = Mid(Ligne, passage.Length + 1, Ligne.Length)
                                    End If
                                    If InStr(LigneUni, Sttmt) <> 0 And Hebreu = False Then
                                        maligneverset = Mid(Ligne, passage.Length + 1, Ligne.Length)
                                    End If

                                    txtpassage = txtpassage & vbCrLf & Mid(Ligne, passage.Length + 1, Ligne.Length)
SuiteT:
                                    If BiX.Peek <> -1 Then GoTo Suite
                                End If
                            End If
                        End If
                    End If
                Loop
                ' Exit Sub still runs the Finally block, so the reader is closed on every path
                ' through the Try.
                Exit Sub
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            Finally

                BiX.Close()

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Looks up the Mirecurensia apparatus entry for one verse and highlights the BHS word it
    ''' concerns in the verse text txtbhs. It returns a one-line summary in mirecurensia and saves
    ''' an HTML fragment to location 452, showing "Aucune entrée." when nothing is found;
    ''' mirecurensia is left as passed in that case.
    ''' </summary>
    Public Sub Apparat_Mirecurensia_Threading(livre As String, chapitre As String, verset As String, ByRef mirecurensia As String, txtbhs As String)
        Dim LeFichier As String = ""
        EmplacementDuFichier(451, LeFichier)

        ' txtbhs arrives with a reference before its first space. That part is dropped, the text
        ' is converted, and maqaf joiners become spaces so words can be matched one by one.
        txtbhs = Mid(txtbhs, InStr(txtbhs, " ") + 1, txtbhs.Length)
        HebreuUni_BetaSansAccents(txtbhs)
        OLBHEBtoUniRTF(txtbhs, txtbhs)
        txtbhs = Replace(txtbhs, "־", " ")

        Dim BiX As New StreamReader(LeFichier)

        Dim Ligne As String = ""
        Dim AbrevCompteur As String = ""

        DecodeAbrev(livre, AbrevCompteur)
        ' The file is grouped by book: a header line of "@" plus the abbreviation, then lines
        ' starting "chapter:verse;". Reference keeps the ";" so "1:1;" cannot match "1:10;".
        Dim passage As String = "@" & AbrevCompteur
        Dim Reference As String = chapitre & ":" & verset & ";"

        Dim varHébreu As String = ""
        Dim Resultat As String = ""
        Try
            Do While BiX.Peek <> -1
                Ligne = BiX.ReadLine
                Ligne = Trim(Ligne)
                ' A trailing a, b, c, d or e is dropped before comparing. Each test sees the result
                ' of the one before it, so "…ba" loses both letters.
                If Strings.Right(Ligne, 1) = "a" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                If Strings.Right(Ligne, 1) = "b" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                If Strings.Right(Ligne, 1) = "c" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                If Strings.Right(Ligne, 1) = "d" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                If Strings.Right(Ligne, 1) = "e" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)

                If Ligne = passage Then
                    Do While BiX.Peek <> -1
                        Ligne = BiX.ReadLine
                        ' Inside the book block, any line holding "@" starts the next book and
                        ' ends the search.
                        If InStr(Ligne, "@") <> 0 Then
                            GoTo Suite
                        End If
                        If Strings.Right(Ligne, 1) = "a" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                        If Strings.Right(Ligne, 1) = "b" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                        If Strings.Right(Ligne, 1) = "c" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                        If Strings.Right(Ligne, 1) = "d" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                        If Strings.Right(Ligne, 1) = "e" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)

                        ' Matches a line that starts with "chapter:verse;" or is exactly
                        ' "chapter:verse"; after the suffix stripping, "3:4a" counts as "3:4".
                        If Strings.Left(Ligne, Reference.Length) = Reference Or Ligne = Mid(Reference, 1, Reference.Length - 1) Then
                            Resultat = Resultat & Ligne
                            ' Following lines are appended while they contain ";"; the first line
                            ' without one ends the entry.
                            Do While BiX.Peek <> -1
                                Ligne = BiX.ReadLine
                                If Strings.Right(Ligne, 1) = "a" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                                If Strings.Right(Ligne, 1) = "b" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                                If Strings.Right(Ligne, 1) = "c" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                                If Strings.Right(Ligne, 1) = "d" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                                If Strings.Right(Ligne, 1) = "e" Then Ligne = Mid(Ligne, 1, Ligne.Length - 1)
                                If InStr(Ligne, ";") = 0 Then
                                    GoTo Suite
                                End If

                                Resultat = Resultat & Ligne
                            Loop
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
' Suite sits outside the Try, so both the GoTo exits and the normal end of the loop reach the
' Close.
Suite:
        BiX.Close()

        If Resultat <> "" Then
            varHébreu = "x"

            Dim varHébreu_Gauche As String = ""
            Dim Chaine_Tex As String = ""
            Dim varHébreu_Droite As String = ""
            ' Resultat is the entry's lines run together; "1:1;w1;w2;" splits into "1:1", "w1",
            ' "w2" and "". Pieces without ":" are words: the first becomes the BHS form (left) and
            ' the first different one becomes the Mirecurensia form (right).
            Dim ArrCHAINE() As String = Resultat.Split(";"c)
            Dim PossibleHebreu As String = ""

            Try
                For i As Integer = LBound(ArrCHAINE) To UBound(ArrCHAINE)
                    Chaine_Tex = ArrCHAINE(i)
                    PossibleHebreu = Chaine_Tex

                    If Chaine_Tex <> "" And InStr(Chaine_Tex, ":") = 0 Then
                        If varHébreu_Gauche = "" Then varHébreu_Gauche = Chaine_Tex
                        If varHébreu_Droite = "" Then
                            If Chaine_Tex <> varHébreu_Gauche Then varHébreu_Droite = Chaine_Tex
                        End If
                    End If
                Next

                varHébreu_Gauche = Replace(varHébreu_Gauche, "־", " ")
                varHébreu_Droite = Replace(varHébreu_Droite, "־", " ")

                ' Every occurrence of the BHS form in the verse is wrapped in red before the
                ' Mirecurensia form is added in blue after an arrow.
                txtbhs = Replace(txtbhs, varHébreu_Gauche, "<font color ='red'>" & varHébreu_Gauche & "<font color = 'black'>")
                Resultat = "<font face = 'SBL Hebrew' size = '5'>" & txtbhs & "<br> → <font color = 'blue'>" & varHébreu_Droite & "<font color = 'black'>"
                mirecurensia = "BHS = " & varHébreu_Gauche & " → Mirecurensia : " & varHébreu_Droite

            Catch ex As Exception
                BP_Log("frmReferences.Apparat_Mirecurensia : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            varHébreu = ""
        End If

        Try
            Dim LeMenuFichier As String = ""
            EmplacementDuFichier(450, LeMenuFichier)
            ' The header names this section 'MIR' and links back to the page's '#menu' anchor; its
            ' image path comes from location 450.
            Dim menu As String = "<a name = 'MIR'><a href = '#menu'><img alt = 'Biblia Mirecurensia' src='" & LeMenuFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Biblia Mirecurensia</font><font face = 'Gentium' size = '3'></b> "
            ' varHébreu stays empty only when no entry was collected, and then the whole body is
            ' replaced by the no-entry text.
            If varHébreu = "" Then Resultat = "<br>Aucune entrée."
            Resultat = menu & "<br><font face= 'Gentium' size = '3'>" & Resultat & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            Dim LeFichier_Mirrecurensia As String = ""
            EmplacementDuFichier(452, LeFichier_Mirrecurensia)
            EnregistreCeDocument(Resultat, LeFichier_Mirrecurensia)

        Catch ex As Exception
            BP_Log("frmReferences.Apparat_Mirecurensia : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Collects the Dead Sea Scrolls variant lines listed under one verse reference in location
    ''' 139. It returns them as plain text in variantesdss with their count in nbrevariantesdss, and
    ''' saves an HTML version to location 421.
    ''' </summary>
    Public Sub Variantes_DSS_Threading(ByVal livre As String, chapitre As String, verset As String, ByRef variantesdss As String, ByRef nbrevariantesdss As Integer)
        Dim EntreeDicoDSS As StreamReader = Nothing
        Dim RéférenceAChercher As String = ""
        Dim Ligne As String = ""
        Dim NomFichier As String = ""
        Dim ResultatDeLaRecherche As String = ""
        Dim Resultat As String = ""
        Dim EntreeDico As String = ""

        EmplacementDuFichier(139, NomFichier)
        EntreeDicoDSS = New StreamReader(NomFichier)
        Dim EntréeTrouvée As Boolean = False
        Dim AbrevCompteur As String = ""
        DecodeAbrev(livre, AbrevCompteur)
        RéférenceAChercher = AbrevCompteur & " " & chapitre & ":" & verset
        Dim CompteurVar As Integer = 0

        ' Semicolons are removed so a verse passed with one still yields a plain "ABR
        ' chapter:verse" for the whole-line comparison below.
        RéférenceAChercher = Replace(RéférenceAChercher, ";", "")

        Try
            Do While EntreeDicoDSS.Peek <> -1
                Ligne = EntreeDicoDSS.ReadLine

                Ligne = Trim(Ligne)
                ' Only an exact, trimmed line match opens an entry. Once EntréeTrouvée is True the
                ' inner loop never runs again, so at most the first block is collected.
                If Ligne = RéférenceAChercher Then
                    Do While EntréeTrouvée = False
                        Ligne = EntreeDicoDSS.ReadLine
                        If Ligne Is Nothing Then Exit Do
                        ' A line with ":" but no "(" ends the block and is not kept; lines with
                        ' both are variants whose "vr sub", "vr plus" and "vr minus" tags become
                        ' labels.
                        If InStr(Ligne, ":") <> 0 And InStr(Ligne, "(") = 0 Then
                            EntréeTrouvée = True
                            Exit Do
                        ElseIf InStr(Ligne, ":") <> 0 Then

                            If InStr(Ligne, "vr sub") <> 0 Then Ligne = "Substitution : " & Replace(Ligne, "vr sub", "")
                            If InStr(Ligne, "vr plus") <> 0 Then Ligne = "Addition : " & Replace(Ligne, "vr plus", "")
                            If InStr(Ligne, "vr minus") <> 0 Then Ligne = "Omission : " & Replace(Ligne, "vr minus", "")

                        End If

                        ' Every non-empty line up to the end of the block is kept and counted,
                        ' including lines without ":", so the count is of lines rather than of
                        ' tagged variants.
                        If Ligne <> "" Then
                            ResultatDeLaRecherche = ResultatDeLaRecherche & vbCrLf & Ligne
                            CompteurVar += 1
                        End If

                    Loop
                End If

            Loop
        Catch ex As Exception
        Finally
            ' Any exception ends the scan with what was gathered so far; the reader is closed here
            ' either way.
            EntreeDicoDSS.Close()
        End Try

        EmplacementDuFichier(422, EntreeDico)
        Dim menu As String = "<a name = 'DSS'><a href = '#menu'><img alt = 'Variantes des Manuscrits de la Mer Morte' src='" & EntreeDico & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Variantes des Manuscrits de la Mer Morte</font><font face = 'Gentium' size = '3'></b> "
        Resultat = menu & "<br><font face= 'SBL Hebrew' size = '4'>" & ResultatDeLaRecherche & "</b><font color = 'black'>"

        If CompteurVar > 0 Then
            ' variantesdss keeps the CRLF separators; only the HTML copy has them turned into <br>
            ' below.
            variantesdss = "DSS (" & CompteurVar.ToString & ") : " & ResultatDeLaRecherche
        Else
            Resultat = Resultat & "<br>Aucune entrée."
            variantesdss = ""
        End If

        Resultat = Replace(Resultat, vbCrLf, "<br>")
        nbrevariantesdss = CompteurVar
        ' NomFichier is reused and now holds location 421, where the HTML fragment is written even
        ' when no entry was found.
        EmplacementDuFichier(421, NomFichier)
        EnregistreCeDocument(Resultat, NomFichier)
    End Sub

    ''' <summary>
    ''' Starts the French-versions search for the toolbar reference unless a child window with that
    ''' title is already open.
    ''' </summary>
    Private Sub btnVersionsFR_Click(sender As System.Object, e As System.EventArgs) Handles btnVersionsFR.Click
        Dim LeFichier As String = ""
        EmplacementDuFichier(934, LeFichier)

        Dim TexteDuFichier As String = My.Computer.FileSystem.ReadAllText(LeFichier)


        TexteDuFichier = StrReverse(TexteDuFichier)

        Dim Verset As String = TexteDuFichier

        Verset = Mid(Verset, 1, InStr(Verset, ":") - 1)

        TexteDuFichier = Mid(TexteDuFichier, InStr(TexteDuFichier, ":") + 1, TexteDuFichier.Length)

        Verset = StrReverse(Verset)



        Dim chapitre As String = Trim(Mid(TexteDuFichier, 1, InStr(TexteDuFichier, " ") - 1))
        chapitre = StrReverse(chapitre)

        TexteDuFichier = Mid(TexteDuFichier, InStr(TexteDuFichier, " ") + 1, TexteDuFichier.Length)

        Dim livre As String = StrReverse(TexteDuFichier)


        Dim titreverset As String = "VVF - Versions françaises : " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text

        ' The reference checked here comes from the toolbar's current book, chapter and verse. If a
        ' child window already shows it, nothing is started.
        For Each child As Form In Me.MdiChildren
            If InStr(child.Text, titreverset) <> 0 Then

                Exit Sub
            End If
        Next

        ' RunWorkerAsync throws if the worker is still running, so a click during a search does
        ' nothing.
        If bgw_VVF.IsBusy <> True Then
            Info.Text = "Recherche dans : Versions françaises..."
            ' Refresh paints the status text before the worker starts.
            Me.Refresh()

            Try
                EmplacementDuFichier(934, LeFichier)
                ' The toolbar reference is written to location 934, the same file read at the top
                ' of this handler.
                EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, LeFichier)
                bgw_VVF.RunWorkerAsync()
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Finds the Josephus parallel listed for an Old Testament verse in location 600. It returns
    ''' the parallel in parjos as "Parallèles de l'AT avec Josèphe (2) : reference = parallel" and
    ''' also saves that line to location 592. For other books, or when no line matches, parjos is
    ''' left as passed and nothing is saved.
    ''' </summary>
    Private Sub Paralleles_Josephe2(livre As String, chapitre As String, verset As String, ByRef parjos As String)
        Dim Filename As String = ""
        Dim TexteAt As String = ""
        Dim Ligne As String = ""

        EmplacementDuFichier(24, Filename)
        Dim ListeParallelesAt As New StreamReader(Filename)

        Dim text As String = ListeParallelesAt.ReadToEnd
        ListeParallelesAt.Close()


        Dim EntreeTrouvee As Boolean = False

        Dim AbrevCompteur As String = ""

        DecodeAbrev(livre, AbrevCompteur)
        Dim Reference As String = AbrevCompteur & " " & chapitre & ":" & verset

        Dim livre_uni As String = livre
        Dim OTouNT As String = ""
        Dim ArrLines() As String
        Dim Au_ou_NT As Boolean = False

        ' ATouNT2 sets OTouNT from the book; only "AT" books are searched.
        ATouNT2(livre_uni, OTouNT, Au_ou_NT)

        If OTouNT = "AT" Then
            Dim FichierParallelesEsther As StreamReader = Nothing
            Dim Filename_Est As String = ""
            EmplacementDuFichier(600, Filename_Est)

            FichierParallelesEsther = New StreamReader(Filename_Est)
            TexteAt = FichierParallelesEsther.ReadToEnd()
            FichierParallelesEsther.Close()

            ' Splitting on CR alone means that, in a CRLF file, each piece after the first starts
            ' with LF. The reference after ";" ends at the CR and still compares cleanly.
            ArrLines = TexteAt.Split(CChar(vbCr))
            Dim MaLigne As String = ""
            Dim PassageAchercher As String = ""
            For Each MaLigne In ArrLines
                Ligne = MaLigne
                ' Each line is "<parallel>;<reference>", and the part after the first ";" must
                ' equal Reference exactly. A line with no ";" gives an empty parallel.
                Dim PassageNt As String = Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                PassageAchercher = Mid(Ligne, 1, Math.Max(InStr(Ligne, ";") - 1, 0))

                If PassageNt = Reference Then
                    EntreeTrouvee = True
                    ' The first matching line wins.
                    Exit For
                Else
                    PassageAchercher = ""
                End If
            Next

            If EntreeTrouvee = True Then
                If PassageAchercher <> "" Then
                    parjos = "Parallèles de l'AT avec Josèphe (2) : " & Reference & " = " & Trim(PassageAchercher)
                Else
                    parjos = "Parallèles de l'AT avec Josèphe (2) : " & Reference & " = " & Trim(PassageAchercher)
                End If
                ' Trim removes only spaces, so line-break characters, such as the LF left by the
                ' split, are removed here.
                parjos = Replace(parjos, vbCrLf, "")
                parjos = Replace(parjos, vbCr, "")
                parjos = Replace(parjos, vbLf, "")

                Dim LeFichier As String = ""
                EmplacementDuFichier(592, LeFichier)

                EnregistreCeDocument(parjos, LeFichier)
            End If

        End If
    End Sub


End Class
