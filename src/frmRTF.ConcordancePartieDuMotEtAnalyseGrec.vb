' Runs a substring concordance over one Bible version's text file and opens the matching lines in
' a new frmRTF MDI child window with each hit coloured red. The search reads the version file line
' by line. It normalises each line by HTML stripping and Beta code to Unicode Greek conversion,
' then keeps the lines that contain the search text and feeds their unconverted form to the
' statistics and verse-list builders. It saves those results to files, copies the verse list to
' the clipboard and shows the window. A second pass over the file found for a fallback version
' runs only when the first pass matches nothing. The same partial class also holds a helper that
' rewrites a verse line's book abbreviation, and one that works out a word's position in the
' displayed verse for a Greek morphology lookup.
Imports System.IO


Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    Sub Concordance_RTF_PartieDuMot(ByVal version As String, ByVal motcherche As String, ByVal txt As String)

        ' BHS_C returns before any status message, file or window is produced.
        If version = "BHS_C" Then Exit Sub

        frmMain.Info.Text = "Recherche de '" & motcherche.ToString & "' en cours..."
        frmMain.Refresh()

        Dim path3 As String = My.Application.Info.DirectoryPath
        Dim siHebreu As Boolean = False
        Dim CommentaireExistant As Boolean = False
        Dim fichiercible As String = ""
        Dim _DatabaseName As String = ""
        Dim Unicode As String = ""
        Dim encodeUni As Boolean = False
        Dim Software As String = ""
        Dim police As String = ""
        Dim livreAbrev As String = ""
        Dim RaccourciAbrev As String = ""
        Dim ChTrouve As String = ""

        ' The LXX and LXM choices on the main form are both read from the LXX_UNI entry, and this
        ' rewritten value is also the one shown in the window title at the end.
        If frmMain.txtVersion.Text = "LXX" Or frmMain.txtVersion.Text = "LXM" Then
            version = "LXX_UNI"
        End If
        frmMain.DeterminerMethodeLecture(version, siHebreu, CommentaireExistant, fichiercible)
        Infos_Versions(version, _DatabaseName, siHebreu, encodeUni, Unicode, police, Software, fichiercible)
        ' path3 joins the application folder and fichiercible with no separator added between
        ' them.
        path3 = path3 & fichiercible

        'Nouvelle methode
        'Recherche dans les fichiers
        'Pour chaque concordance = parcour de tout le fichie de la Bible.

        Dim sr As New StreamReader(path3)
        Dim LigneVersetCible As String
        Dim NomDuLivre As String = ""
        Dim count As Integer = 0
        Dim nomversion As String = ""
        Dim CompteurStats As Integer = 0
        Dim StatsResultDuVers As String = ""
        Dim dernierLivre As String = ""
        Dim TestOnTextID As String = ""
        Dim LigneCible As String = ""
        Dim HTML_formated As String = ""
        Dim i As Integer = 0
        ' ListeVersetsTrouvant accumulates across both passes through
        ' ConstitutionListeVersetsTrouves.
        Dim ListeVersetsTrouvant As String = ""

        Try
            While sr.Peek() <> -1
                LigneVersetCible = sr.ReadLine()
                ' LigneCible keeps the line before Beta code conversion and feeds the statistics,
                ' the verse list and the per-book rebuild. LigneVersetCible is the converted copy
                ' that is searched and displayed.
                LigneCible = LigneVersetCible
                '-------------------------------------------
                '     ETAPE 1 : PREPARATION DES LIGNES
                '       DE TEXTES A TRAITER
                '--------------------------------------------
                If version = "TBA" Then frmMain.HTMLtoTXT(LigneCible)
                ' The same nine versions get HTML stripping on the raw copy, on the converted
                ' copy, and once more on the joined result before display.
                If version = "TBE" Then frmMain.HTMLtoTXT(LigneCible)
                If version = "TBY" Then frmMain.HTMLtoTXT(LigneCible)
                If version = "TYE" Then frmMain.HTMLtoTXT(LigneCible)
                If version = "MIS" Then frmMain.HTMLtoTXT(LigneCible)
                If version = "MIE" Then frmMain.HTMLtoTXT(LigneCible)
                If version = "MIH" Then frmMain.HTMLtoTXT(LigneCible)
                If version = "TOS" Then frmMain.HTMLtoTXT(LigneCible)
                If version = "TOE" Then frmMain.HTMLtoTXT(LigneCible)


                ' Conversion happens before the search, so for these versions motcherche is
                ' compared against Unicode Greek rather than Beta code.
                If encodeUni = True Then
                    BetaVersUnicodeGrec(LigneVersetCible, HTML_formated)
                    LigneVersetCible = HTML_formated
                End If
                If version = "TBA" Then frmMain.HTMLtoTXT(LigneVersetCible)
                If version = "TBE" Then frmMain.HTMLtoTXT(LigneVersetCible)
                If version = "TBY" Then frmMain.HTMLtoTXT(LigneVersetCible)
                If version = "TYE" Then frmMain.HTMLtoTXT(LigneVersetCible)
                If version = "MIS" Then frmMain.HTMLtoTXT(LigneVersetCible)
                If version = "MIE" Then frmMain.HTMLtoTXT(LigneVersetCible)
                If version = "MIH" Then frmMain.HTMLtoTXT(LigneVersetCible)
                If version = "TOS" Then frmMain.HTMLtoTXT(LigneVersetCible)
                If version = "TOE" Then frmMain.HTMLtoTXT(LigneVersetCible)
                '-------------------------------------------
                If InStr(LigneVersetCible, motcherche) Or LigneVersetCible.Contains(motcherche) Then

                    ' A line counts when motcherche occurs anywhere in it, even inside a longer
                    ' word, and count tracks matched lines, not occurrences. An empty motcherche
                    ' matches every line, since InStr then returns 1 and Contains returns True.
                    count = count + 1

                    Dim VersVerset As String = ""
                    ' A matching line shorter than 15 characters is kept whole.
                    VersVerset = Mid(LigneVersetCible, 1, 15)

                    ' Both helpers receive the unconverted line, and TestOnTextID and nomversion
                    ' are shared with them; the block below overwrites TestOnTextID for the next
                    ' call.
                    IncrementationStats(LigneCible, nomversion, TestOnTextID, CompteurStats, StatsResultDuVers)
                    ConstitutionListeVersetsTrouves(LigneCible, nomversion, TestOnTextID, ListeVersetsTrouvant)
                    If encodeUni = True Then
                        ' i is the first space after the first colon. For example, "XYZ3:16 words"
                        ' gives i = 8 and the prefix "XYZ3:16 ". Its first three characters,
                        ' "XYZ", are decoded to a book name and its remainder "3:16 " is kept.
                        ' Only the verse text after the prefix is converted to Unicode, and the
                        ' line is rebuilt as book name, reference and text.
                        i = InStr(InStr(LigneCible, ":") + 1, LigneCible, " ")
                        dernierLivre = Mid(LigneCible, 1, i)     '(déclare la variable si premier verset)
                        TestOnTextID = Mid(dernierLivre, 1, 3)
                        LigneCible = Replace(LigneCible, dernierLivre, "")
                        dernierLivre = Replace(dernierLivre, TestOnTextID, "")
                        frmMain.DecodeAbrev_AbrevVersLivre(NomDuLivre, TestOnTextID)
                        dernierLivre = Trim(NomDuLivre) & dernierLivre
                        BetaVersUnicodeGrec(LigneCible, HTML_formated)
                        LigneVersetCible = Trim(dernierLivre) & " " & HTML_formated
                    End If

                    ' The choice follows the version on frmMain, not the local version. MIS lines
                    ' take the abbreviation up to the first space; all others take a fixed three
                    ' characters, so "XYZ3:16 ..." gives "XYZ" and "3:16 ...".
                    Select Case frmMain.txtVersion.Text
                        Case "MIS"
                            ' A line with no space makes the length -1, which throws, and the
                            ' Catch below ends the pass.
                            livreAbrev = Mid(LigneVersetCible, 1, InStr(LigneVersetCible, " ") - 1)
                            LigneVersetCible = Mid(LigneVersetCible, InStr(LigneVersetCible, " ") + 1, LigneVersetCible.Length)
                        Case Else
                            livreAbrev = Mid(LigneVersetCible, 1, 3)
                            LigneVersetCible = Mid(LigneVersetCible, 4, LigneVersetCible.Length)
                    End Select

                    ' The reset keeps the previous line's decode from being reused, and when
                    ' DecodeAbrev leaves it empty the raw abbreviation is shown instead.
                    RaccourciAbrev = ""
                    DecodeAbrev(RaccourciAbrev, livreAbrev)
                    If RaccourciAbrev = "" Then RaccourciAbrev = livreAbrev
                    LigneVersetCible = Trim(RaccourciAbrev) & " " & Trim(LigneVersetCible)
                    ' ChTrouve remembers the last abbreviation, so the status bar is refreshed
                    ' once per run of consecutive lines from one book rather than on every match.
                    If livreAbrev <> ChTrouve Then
                        frmMain.Info.Text = "Recherche dans " & RaccourciAbrev.ToString
                        frmMain.Refresh()
                        ChTrouve = livreAbrev
                    End If


                    ' txt arrives ByVal, so any text the caller passed heads the result; lines are
                    ' joined with CRLF and no trailing break.
                    If txt <> "" Then
                        txt = txt & vbCrLf & LigneVersetCible  '(6) Importation complete du texte pour le RTB 
                    Else
                        txt = LigneVersetCible
                    End If
                End If
            End While
        Catch ex As Exception
            ' Lines collected before a failure are kept, and the Finally closes the reader either
            ' way.
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        Finally
            sr.Close()
        End Try

        If count = 0 Then
            Try
                ' Open the text file using a stream reader.

                If version = "BHS" Or version = "WLC" Then
                    ' The fallback pass runs only when nothing matched, and it reads BHS and WLC
                    ' as TM.
                    version = "TM"
                End If

                Dim DbVersion As String = ""
                Dim HebreuVersion As Boolean = False
                Dim UniVersion As Boolean = False
                Dim InfoVersion As String = ""
                Dim PoliceVersion As String = ""
                Dim LogicielVersion As String = ""
                ' The file of this pass is the one found for the version as it now stands (TM).
                Infos_DesVersions(version, DbVersion, HebreuVersion, UniVersion, InfoVersion, PoliceVersion, LogicielVersion, fichiercible)
                path3 = My.Application.Info.DirectoryPath & fichiercible
                ' sr is reassigned here because the first reader is already closed.
                sr = New StreamReader(path3)


                While sr.Peek() <> -1
                    LigneVersetCible = sr.ReadLine()
                    LigneCible = LigneVersetCible
                    '-------------------------------------------
                    '     ETAPE 1 : PREPARATION DES LIGNES
                    '       DE TEXTES A TRAITER
                    '--------------------------------------------
                    If version = "TBA" Then frmMain.HTMLtoTXT(LigneCible)
                    If version = "TBE" Then frmMain.HTMLtoTXT(LigneCible)
                    If version = "TBY" Then frmMain.HTMLtoTXT(LigneCible)
                    If version = "TYE" Then frmMain.HTMLtoTXT(LigneCible)
                    If version = "MIS" Then frmMain.HTMLtoTXT(LigneCible)
                    If version = "MIE" Then frmMain.HTMLtoTXT(LigneCible)
                    If version = "MIH" Then frmMain.HTMLtoTXT(LigneCible)
                    If version = "TOS" Then frmMain.HTMLtoTXT(LigneCible)
                    If version = "TOE" Then frmMain.HTMLtoTXT(LigneCible)


                    If UniVersion = True Then
                        BetaVersUnicodeGrec(LigneVersetCible, HTML_formated)
                        LigneVersetCible = HTML_formated
                    End If
                    If version = "TBA" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    If version = "TBE" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    If version = "TBY" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    If version = "TYE" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    If version = "MIS" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    If version = "MIE" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    If version = "MIH" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    If version = "TOS" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    If version = "TOE" Then frmMain.HTMLtoTXT(LigneVersetCible)
                    '-------------------------------------------
                    If InStr(LigneVersetCible, motcherche) Or LigneVersetCible.Contains(motcherche) Then

                        ' This pass repeats the matching and Unicode rebuild but skips the
                        ' abbreviation reformatting and per-book status, so its lines keep their
                        ' original prefix.
                        count = count + 1

                        Dim VersVerset As String = ""
                        VersVerset = Mid(LigneVersetCible, 1, 15)

                        IncrementationStats(LigneCible, nomversion, TestOnTextID, CompteurStats, StatsResultDuVers)
                        ConstitutionListeVersetsTrouves(LigneCible, nomversion, TestOnTextID, ListeVersetsTrouvant)
                        If UniVersion = True Then
                            i = InStr(InStr(LigneCible, ":") + 1, LigneCible, " ")
                            dernierLivre = Mid(LigneCible, 1, i)     '(déclare la variable si premier verset)
                            TestOnTextID = Mid(dernierLivre, 1, 3)
                            LigneCible = Replace(LigneCible, dernierLivre, "")
                            dernierLivre = Replace(dernierLivre, TestOnTextID, "")
                            frmMain.DecodeAbrev_AbrevVersLivre(NomDuLivre, TestOnTextID)
                            dernierLivre = Trim(NomDuLivre) & dernierLivre
                            BetaVersUnicodeGrec(LigneCible, HTML_formated)
                            LigneVersetCible = Trim(dernierLivre) & " " & HTML_formated
                        End If

                        If txt <> "" Then
                            txt = txt & vbCrLf & LigneVersetCible  '(6) Importation complete du texte pour le RTB 
                        Else
                            txt = LigneVersetCible
                        End If

                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
            Finally
                sr.Close()
            End Try
        End If

        ' fichiercible is reused to hold output locations, so it no longer names the Bible file.
        ' The statistics, with an extra "Toto,0" line, go to the location given for "58" and are
        ' then processed by TraitementStats; the verse list goes to the one for "71".
        EmplacementDuFichier("58", fichiercible)
        EnregistreCeDocument(StatsResultDuVers & vbCrLf & "Toto,0", fichiercible)
        TraitementStats(fichiercible)

        EmplacementDuFichier("71", fichiercible)
        ' Everything up to and including the first space is dropped, so "ab cd" becomes "cd". With
        ' no space InStr gives 0, Mid starts at 1, and the whole list is kept.
        ListeVersetsTrouvant = Mid(ListeVersetsTrouvant, InStr(ListeVersetsTrouvant, " ") + 1, ListeVersetsTrouvant.Length)
        EnregistreCeDocument(ListeVersetsTrouvant, fichiercible)
        ' Only a non-empty list replaces the clipboard. The tooltip is appended to, so it grows
        ' with every search.
        If ListeVersetsTrouvant <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(ListeVersetsTrouvant)
            frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & Trim(Str(count)) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
        End If



        'Affichage des résultats dans une fenetre
        'Premisse = chargement d'un tableau html-RTB.


        Dim nvlfenetre As New frmRTF
        ' This font uses police from the first lookup; the selection font is set again after the
        ' second lookup below.
        nvlfenetre.RTF.Font = New Font(police, 14)
        nvlfenetre.MdiParent = frmMain


        ' version may already be LXX_UNI or TM at this point, and those are not in the list.
        If version = "TBA" Then frmMain.HTMLtoTXT(txt)
        If version = "TBE" Then frmMain.HTMLtoTXT(txt)
        If version = "TBY" Then frmMain.HTMLtoTXT(txt)
        If version = "TYE" Then frmMain.HTMLtoTXT(txt)
        If version = "MIS" Then frmMain.HTMLtoTXT(txt)
        If version = "MIE" Then frmMain.HTMLtoTXT(txt)
        If version = "MIH" Then frmMain.HTMLtoTXT(txt)
        If version = "TOS" Then frmMain.HTMLtoTXT(txt)
        If version = "TOE" Then frmMain.HTMLtoTXT(txt)
        nvlfenetre.RTF.Text = txt

        Dim Retourversion As String = frmMain.txtVersion.Text
        ' The second lookup uses the version shown on frmMain. Display font, Hebrew direction,
        ' Software and _DatabaseName therefore follow the user's choice rather than the fallback
        ' file, and fichiercible is overwritten again.
        Infos_Versions(Retourversion, _DatabaseName, siHebreu, encodeUni, Unicode, police, Software, fichiercible)

        Dim categorie As String = ""

        If Retourversion = "PAR" Then
            '---------------------------------------------------------
            ' 1 / renvoie LANGUE : (Si GREC -> "Gentium", sinon "SBL Hebrew")
            '---------------------------------------------------------
            ATouNT(frmMain.cboLivres.Text, categorie)
            ' For PAR the font depends on the testament of the book selected in cboLivres.
            If categorie = "NT" Then police = "Gentium" Else police = "SBL Hebrew"
        End If


        ' A VB String compared with Nothing is also equal when empty, so no matches gives the
        ' message, and the window built above is never shown.
        If txt = Nothing Then
            MsgBox("Aucun résultat pour " & motcherche, MsgBoxStyle.Information)
            Exit Sub
        End If

        'Coloration des sujets des stats
        With nvlfenetre.RTF

            ' The font is applied to the whole text and the direction is set from siHebreu; the
            ' selection is then collapsed to the start.
            .SelectionStart = 0
            .SelectionLength = txt.Length
            .SelectionFont = New Font(police, 14)

            If siHebreu = True Then
                .RightToLeft = RightToLeft.Yes
            Else
                .RightToLeft = RightToLeft.No
            End If

            .SelectionStart = 0
            .SelectionLength = 0
        End With

        ' RTBLenght is the end bound for every Find below.
        Dim RTBLenght As Integer = nvlfenetre.RTF.TextLength

        'relookage du texte
        Dim loopIndex As Integer
        Dim DernierIndex As Integer
        '--------------------------------------
        '       TEXTE INITIAL
        '--------------------------------------

        ' Set the motif as red.
        loopIndex = 0
        ' DernierIndex is the start of the last occurrence, or -1, which skips all three loops.
        ' Each step, Find selects a match from loopIndex and colours it, then loopIndex moves one
        ' past the match IndexOf reports. With matches at 5 and 20, the first step colours 5 and
        ' sets loopIndex to 6. The second colours 20 and sets it to 21, which stops the loop.
        DernierIndex = nvlfenetre.RTF.Text.LastIndexOf(motcherche)
        While loopIndex < DernierIndex

            nvlfenetre.RTF.Find(motcherche, loopIndex, RTBLenght, RichTextBoxFinds.MatchCase)
            nvlfenetre.RTF.SelectionColor = Color.Red
            ' Move the marker to the end of the motif instance
            ' selected in the text box to set up the next search.
            loopIndex = nvlfenetre.RTF.Text.IndexOf(motcherche, loopIndex) + 1
        End While
        '----------------------------------------------
        '       TEXTE EN Mot Entier
        '-----------------------------------------------
        loopIndex = 0
        While loopIndex < DernierIndex

            ' WholeWord without MatchCase uses the same stepping, but Find stops only on
            ' standalone words and ignores case, so case variants are coloured too.
            nvlfenetre.RTF.Find(motcherche, loopIndex, RTBLenght, RichTextBoxFinds.WholeWord)
            nvlfenetre.RTF.SelectionColor = Color.Red
            ' Move the marker to the end of the motif instance
            ' selected in the text box to set up the next search.
            loopIndex = nvlfenetre.RTF.Text.IndexOf(motcherche, loopIndex) + 1
        End While
        '----------------------------------------------

        loopIndex = 0
        While loopIndex < DernierIndex

            ' With Reverse, Find searches from the end of the range back toward loopIndex, so each
            ' step selects the last occurrence in the remaining range.
            nvlfenetre.RTF.Find(motcherche, loopIndex, RTBLenght, RichTextBoxFinds.Reverse)
            nvlfenetre.RTF.SelectionColor = Color.Red
            ' Move the marker to the end of the motif instance
            ' selected in the text box to set up the next search.
            loopIndex = nvlfenetre.RTF.Text.IndexOf(motcherche, loopIndex) + 1

        End While

        Dim icon1 As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")

        ' version here may be the rewritten LXX_UNI or TM, and Str puts a leading space before a
        ' positive count.
        nvlfenetre.Text = Str(count) & " résultats (" & Software & ") pour " & motcherche & " dans " & version & " [" & _DatabaseName & "]"

        frmMain.btnStats.Enabled = True
        frmMain.btnStats.ToolTipText = Str(count) & " résultats (" & Software & ") pour " & motcherche & " dans " & version & " [" & _DatabaseName & "]"
        nvlfenetre.Icon = icon1
        nvlfenetre.RTF.SelectionStart = 0
        nvlfenetre.RTF.DeselectAll()
        nvlfenetre.Show()
        ' All MDI children, including the new window, are tiled vertically.
        frmMain.LayoutMdi(MdiLayout.TileVertical)
        frmMain.Info.Text = "Recherche terminée."
        frmMain.txtConcordance.Focus()
        frmMain.Refresh()

    End Sub

    ''' <summary>
    ''' Rewrites one verse line in place. With versionunbound, a tab-separated line gets its leading
    ''' abbreviation converted by AbrevUnboundToAbrevClassique; otherwise its first three characters
    ''' are replaced by the decoded book name. An exception is logged and leaves line as modified so
    ''' far.
    ''' </summary>
    Private Sub MiseEnFormLigne_RTF_PartieDuMot(ByVal versionunbound As Boolean, ByRef line As String)
        Try

            If versionunbound = True Then

                Dim abrevUnbound As String = ""
                Dim abrevclassique As String = ""
                Dim lefenetretitle As String = frmMain.ActiveMdiChild.Text

                ' InStr is 1-based, so using it as a length from index 0 takes the abbreviation
                ' plus its tab, which is then stripped. For example, "AB<tab>3<tab>16<tab>word"
                ' gives "AB", and with no tab the length 0 gives "".
                abrevUnbound = line.Substring(0, InStr(line, vbTab))
                abrevUnbound = Replace(abrevUnbound, vbTab, "")
                AbrevUnboundToAbrevClassique(abrevUnbound, abrevclassique)
                ' Continuing the example, tabs become colons ("AB:3:16:word") and "AB:" becomes
                ' the classic form plus a space, such as "Abc 3:16:word".
                line = Replace(line, vbTab, ":")
                line = Replace(line, abrevUnbound & ":", abrevclassique & " ")
                ' The text after "::" up to the next colon is removed together with it, so "Abc
                ' 3::x:rest" becomes "Abc 3 rest". If no colon follows, only "::" becomes a space.
                If InStr(line, "::") <> 0 Then
                    abrevUnbound = line.Substring(line.IndexOf("::"))
                    abrevUnbound = abrevUnbound.Substring(2)
                    abrevUnbound = Mid(abrevUnbound, 1, InStr(abrevUnbound, ":"))
                    line = Replace(line, "::" & abrevUnbound, " ")
                    line = line
                Else
                    ' Every colon is padded, so a colon directly before ¶ is turned into a space.
                    ' The other colons are then restored, and any remaining "::" becomes a space.
                    line = Replace(line, ":", " : ")
                    line = Replace(line, ": ¶", " ¶")
                    line = Replace(line, " : ", ":")
                    line = Replace(line, "::", " ")
                End If

            Else
                Dim intermediaire As String = ""

                ' A line shorter than three characters throws here, and the Catch logs it with
                ' line unchanged.
                Dim sa As String = line.Substring(0, 3)

                frmMain.DecodeAbrev_AbrevVersLivre(intermediaire, Trim(sa))
                line = intermediaire & " " & line.Substring(3)
            End If

        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works out the ordinal of mot among the words of this form's RTF text after its first token.
    ''' It passes that number, with the book, chapter and verse shown on frmMain, to
    ''' MorphologieGrec_Tauber_Tischendorf.
    ''' </summary>
    Private Sub AnalyseGrec_RTF(ByVal mot As String)
        Dim i As Integer = 0, i1 As Integer = 0
        Dim lepassage As String = "", entempsquemot As String = ""

        ' Both IndexOf calls find first occurrences, so a repeated word resolves to its first
        ' position. Subtracting the first space's index plus one gives an offset into the text
        ' after the first token.
        Dim poschapitre As Integer = RTF.Text.IndexOf(mot) - RTF.Text.IndexOf(" ") - 1
        Dim livre As String
        Dim chap As String
        Dim vers As String
        Dim nblivre As Integer

        Dim resultat1 As String
        Dim resultat2 As String
        Dim resultat3 As String
        Dim resultat4 As String

        lepassage = RTF.Text
        lepassage = lepassage.Substring(lepassage.IndexOf(" ") + 1)
        ' poschapitre is the word's offset in lepassage, the text without its first token. This
        ' counts the spaces in the first poschapitre characters, and adding one gives a 1-based
        ' word position. For example, two spaces before the word give 3. If mot is absent,
        ' poschapitre is negative, the loop does not run and the position is 1.
        For i = 1 To poschapitre
            ' entempsquemot has its spaces removed each time one is found, so InStr sees only the
            ' character just added and no space is counted twice.
            entempsquemot = entempsquemot & Mid(lepassage, i, 1)

            If InStr(entempsquemot, " ") Then
                entempsquemot = Replace(entempsquemot, " ", "")
                i1 = i1 + 1
            End If
        Next
        i1 = i1 + 1
        nblivre = i1

        ' Book, chapter and verse come from the main form's controls, not from the text being
        ' analysed.
        livre = frmMain.cboLivres.Text
        chap = frmMain.txtChapitre.Text
        vers = frmMain.txtVerset.Text

        resultat1 = ""
        resultat2 = ""
        resultat3 = ""
        resultat4 = ""

        MorphologieGrec_Tauber_Tischendorf(mot, livre, chap, vers, nblivre, resultat1, resultat2, resultat3, resultat4)
    End Sub


End Class
