' Two context-menu handlers take the word at the caret in RTF, strip its digits and punctuation,
' and start a concordance search. The lemma handler chooses its search from the active version
' code: Greek codes become unaccented beta code, Hebrew codes are first resolved to a Strong
' reference, French codes read the Strong number from the menu item's caption, and "PAR"/"PAR2"
' jump to the Greek or Hebrew branch by testament. The derivatives handler treats the word as
' Greek, gathers lemmas sharing its root, searches them and shows an HTML report in a new MDI web
' window.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Resources
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    Private Sub LemmeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LemmeToolStripMenuItem1.Click

        Dim VersionEnChiffres As String = ""
        Dim RangActif As String = ""

        Dim BDpassages As String = ""

        Dim EnqueteAT As String = ""
        Dim EnqueteNT As String = ""

        Dim MotCherche As String

        ' The helper fills these variables by reference from the active sheet. txtVersion receives
        ' the code before "Pentateuque" is shortened to "PS", so the shortening affects only the
        ' image file name, and the Select Case below still sees "Pentateuque".
        fctNavigationGenerale.DeterminerPassage_FeuilleActive(BDpassages, RangActif, EnqueteAT, VersionEnChiffres)
        frmMain.txtVersion.Text = VersionEnChiffres
        If VersionEnChiffres = "Pentateuque" Then VersionEnChiffres = "PS"

        Dim imagePath As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & VersionEnChiffres & ".jpg"

        ' The handler does nothing unless the code is non-empty, at most five characters long, and
        ' has a matching image under tools\pics\versions. An unknown or long version therefore
        ' ends the handler silently.
        If Not (VersionEnChiffres = "" Or Len(VersionEnChiffres) > 5) Then
            If System.IO.File.Exists(imagePath) = True Then

                If InStr(VersionEnChiffres, "Dictionnaire") = 0 AndAlso InStr(VersionEnChiffres, "Versions") = 0 Then
                    Try
                        ' A failed picture load is ignored so that the search still runs.
                        frmMain.pctVersion.Load(imagePath.Replace("\"c, IO.Path.DirectorySeparatorChar))
                    Catch ex As Exception
                    End Try

                    fctNavigationGenerale.ReinitialiserLesBoutonsContextuels()

                    ' The word under the caret is cleaned in place, because both helpers change
                    ' MotCherche by reference.
                    MotCherche = GetWord(RTF.Text, RTF.SelectionStart)

                    fctNavigationGenerale.SuppressionChiffres(MotCherche)

                    fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(MotCherche)

                    ' ATouNT sets EnqueteNT, which only the "PAR"/"PAR2" case reads.
                    fctAnalyseMorphologique.ATouNT(BDpassages, EnqueteNT)

                    Select Case frmMain.txtVersion.Text

                        Case "NA27", "LXX", "SBL", "BGR", "JOS", "PHI", "OTP", "APF", "CAG", "GPE", "WH", "ALF", "VST", "LXM", "BGB"
' The "PAR"/"PAR2" case jumps back to this label for a New Testament passage.
PEC:
                            fctNavigationGenerale.GrecUni_BetaSansAccents(MotCherche)

                            fctAnalyseMorphologique.Concordance_Lemmatique_NTG(MotCherche)

                            Exit Sub

                        Case "BHS", "ALE", "WLC"
PEH:
                            Dim HebrewRef As String = ""
                            Dim HebrewMode As String = ""

                            Dim HebrewLemme As String = ""
                            Dim HebrewRoot As String = ""
                            Dim HebrewStrongNumber As String = ""
                            Dim StemForRoot As String = ""

                            ' Only HebrewRef is passed on; the other values filled here are not
                            ' used afterwards.
                            fctAnalyseMorphologique.AnalyseMotHebreu_Strong(MotCherche, HebrewMode, HebrewStrongNumber, HebrewRef, HebrewLemme, HebrewRoot, StemForRoot)

                            Dim TemoinIncident As String = ""

                            fctConcordances.Concordance_Lemmatique_Strong_BHS_OU(HebrewRef, True, TemoinIncident)

                            Exit Sub

                        Case "LSG", "DRB", "ZK", "CHOU", "OLT", "STA", "TMN", "JER", "TOB", "SYN", "BFC", "BA", "CRP", "MRT", "S21"

                            Dim MotFrancais As String

                            MotFrancais = Me.LemmeToolStripMenuItem1.Text
                            ' For example, the caption "Lemme (H430)" has its "(" at position 7,
                            ' so the text is taken from position 9, giving "430)". The replace
                            ' then leaves "430", skipping both "(" and the letter after it. A
                            ' caption with no "(" starts at position 2 instead.
                            MotFrancais = Mid(MotFrancais, InStr(MotFrancais, "(") + 2, MotFrancais.Length)
                            MotFrancais = Replace(MotFrancais, ")", "")

                            ' An "(H" in the caption marks a Hebrew Strong number, so the search
                            ' covers the Old Testament.
                            If InStr(Me.LemmeToolStripMenuItem1.Text, "(H") <> 0 Then
                                EnqueteNT = "AT"
                            Else
                                EnqueteNT = "NT"
                            End If

                            Dim TemoinAT As String = ""

                            fctConcordances.Concordance_Lemmatique_FR_Strong(MotFrancais, TemoinAT, EnqueteNT)

                            Exit Sub

                        Case "PAR", "PAR2"

                            If EnqueteNT = "NT" Then
                                GoTo PEC
                            Else
                                GoTo PEH
                            End If

                    End Select
                End If
            End If
        End If
    End Sub
    Private Sub RacineToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Derives.Click

        ' Any failure stops the search and is reported; no report is saved or shown.
        On Error GoTo EchecRecherche

        Dim MotCherche As String
        Dim Lemme As String = ""
        Dim LemmesSelection As String = ""

        ' The handler returns at once whenever the form's caption is not empty.
        If Me.Text <> "" Then Exit Sub

        fctNavigationGenerale.ReinitialiserLesBoutonsContextuels()
        MotCherche = GetWord(RTF.Text, RTF.SelectionStart)

        fctNavigationGenerale.SuppressionChiffres(MotCherche)
        fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(MotCherche)

        Dim WordVersion As String = ""
        Dim GreekAccents As String = ""
        Dim GreekSearched As String = ""
        Dim Racine As String = ""

        Dim Lexique As String = ""

        fctAnalyseMorphologique.AnalyseMotGrec_Strong(MotCherche, Racine, WordVersion, GreekAccents, Lemme, GreekSearched, Lexique)

        Dim CheminEmplacement As String = ""
        Dim Incident As Integer = 0
        LemmesSelection = ""

        ' RacinesGrec fills LemmesSelection with space-separated lemmas, CheminEmplacement, and
        ' Incident, the count used for the report heading.
        fctAnalyseMorphologique.RacinesGrec(Lemme, LemmesSelection, CheminEmplacement, Incident)

        Dim LeMotACouper As String = ""

        Dim strArray As String() = LemmesSelection.Split(CChar(" "))
        For Each MotCherche In strArray
            ' This is a plain substring test, so a lemma found inside one already kept is dropped.
            ' For example, "log" after "logos" is skipped. The result starts with a space.
            If InStr(LeMotACouper, MotCherche) = 0 Then
                LeMotACouper = LeMotACouper & " " & MotCherche
            End If
        Next

        Dim TemoinIncident As String = ""

        fctConcordances.Concordance_NTGrec_InStr_OU(LeMotACouper, TemoinIncident)

        frmMain.Info.Text = "Recherche terminée."

        Dim strArrayA As String()
        Dim UniqueLemm As String = ""

        ' The "§" and "%" markers become red-bold and black tags, and each line break gets a <br>,
        ' turning the search output into HTML.
        TemoinIncident = Replace(TemoinIncident, "§", "<b><font color = 'red'>")
        TemoinIncident = Replace(TemoinIncident, "%", "</b><font color = 'black'>")
        TemoinIncident = Replace(TemoinIncident, vbCrLf, vbCrLf & "<br>")

        strArrayA = LemmesSelection.Split(CChar(" "))

        For Each MotCherche In strArrayA
            ' Padding with spaces makes this a whole-word test, unlike the loop above, so here
            ' "log" is kept after "logos".
            If InStr(UniqueLemm & " ", " " & MotCherche & " ") = 0 Then UniqueLemm = UniqueLemm & " " & MotCherche
        Next

        UniqueLemm = Trim(UniqueLemm)

        ' In both branches Mid(..., 3) drops the first two characters of the converted output
        ' before it is appended below the heading.
        If Incident > 0 Then
            TemoinIncident = "<font face = 'Gentium' size = '4'><b>" & Incident.ToString & " lemmes connus (NT+LXX)</b> : " & CheminEmplacement & "<br><b>Mots cherchés</b> : " & UniqueLemm & "<br><br>" & Mid(TemoinIncident, 3, Len(TemoinIncident))
        Else
            TemoinIncident = "<font face = 'Gentium' size = '4'><b>Pas de dérivés connus</b>. <b>Mots cherchés</b> : " & UniqueLemm & ".<br><br>" & Mid(TemoinIncident, 3, Len(TemoinIncident))
        End If

        Dim LeFichier As String = ""
        ' The path for file location 3 is filled into LeFichier. The report is saved there and
        ' then loaded into the web window.
        fctNavigationGenerale.EmplacementDuFichier(CStr(3), LeFichier)
        fctNavigationGenerale.EnregistreCeDocument(TemoinIncident, LeFichier)

        Dim frmWeb As New frmWeb
        frmWeb.MdiParent = frmMain
        frmWeb.ctlWeb.Navigate(LeFichier)

        Dim Ico As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
        Dim Version As String = ""

        frmMain.LectureDesPreferences(11, Version)
        ' MotCherche is reused to hold the Unicode form of Lemme, which is used only in the window
        ' title.
        fctNavigationGenerale.BetaVersUnicodeGrec(Lemme, MotCherche)
        frmWeb.Text = "Recherche par Dérivés : *√" & MotCherche.ToString & " dans " & Version.ToString
        frmWeb.Show()

        frmMain.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)
        Exit Sub

EchecRecherche:
        ' This line is reached only through On Error. It resets the status text and shows the
        ' error's description.
        frmMain.Info.Text = "Recherche interrompue."
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)

    End Sub

End Class
