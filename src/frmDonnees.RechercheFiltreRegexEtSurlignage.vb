' Runs a user-written SQL query against an Access database chosen from the selected version, then
' formats, filters and displays the matching rows, and colours the result text. The click handler
' normalises the version name and the query text, picks the database folder, and strips an
' optional trailing "AND REGEXP '...'" clause. That clause is applied afterwards in code to each
' row. Each surviving row goes through per-database line processing chosen from table names found
' in the query, and then through the statistics helper. The output is saved to files and copied to
' the clipboard. Option Compare Text makes the = and Select Case string comparisons here
' case-insensitive.
Option Compare Text

Partial Public Class frmDonnees
    Inherits System.Windows.Forms.Form

#Region "Partie 1 : Evènements et Procédures"

#Region "Bouton : Effectuer la recherche"

    ''' <summary>
    ''' Drives the whole search, and the order of steps matters: the query text is rewritten before
    ''' the table flags are read from it, and the regex clause is removed before the SQL runs. Rows
    ''' rejected by the regex leave MesDonnees empty, so they skip line processing, counting and
    ''' statistics.
    ''' </summary>
    Public Sub btnRechercher_Click(sender As Object, e As EventArgs) Handles btnRechercher.Click

        Show()
        Focus()

        Dim Conn = New OleDb.OleDbConnection

        ' A label still showing a result count from an earlier search is reset to the operator
        ' text before the new search starts.
        If InStr(lblInfo.Text, "résultats", CompareMethod.Text) <> 0 Then
            lblInfo.Text = "Opérateur : ET"
        Else
        End If

        Focus()

        ' Static keeps one ToolTip instance across clicks instead of creating a new one each time.
        Static tip As ToolTip = New ToolTip
        tip.SetToolTip(Me.rtfRequete, "Double-cliquer pour effacer.")

        ' This is only a first guess at text direction; the Select Case further down overwrites it
        ' for every version except TM, BHS and WLC without "non voc".
        If InStr(cboVersions.Text, "non voc", CompareMethod.Text) <> 0 Or InStr(cboVersions.Text, "BHS", CompareMethod.Text) <> 0 Then
            rtfDonnees.RightToLeft = RightToLeft.Yes
        Else
            rtfDonnees.RightToLeft = RightToLeft.No
        End If
        rtfDonnees.Text = ""

        Dim myTempsCalculStart As DateTime
        myTempsCalculStart = Now

        Dim Version = cboVersions.Text

        Try
            ' Keeps only the text inside parentheses, e.g. "Something (TM)" gives "TM)" after Mid
            ' and "TM" once ")" is removed; a name without "(" is used as is.
            If InStr(Version, "(", CompareMethod.Text) <> 0 Then
                Version = Mid(Version, InStr(Version, "(", CompareMethod.Text) + 1, Version.Length)
                Version = Trim(Replace(Version, ")", "", 1, -1, 1))
            Else
            End If
        Catch ex As Exception
        End Try

        Focus()

        Select Case Version

            Case "Champs sémantiques grecs"

            Case "Champs sémantiques hébreux"

            Case Else

        End Select

        Dim myFontAppliquee = ""
        frmMain.LectureDesPreferences(23, myFontAppliquee)

        Show()
        Focus()

        ' For TM, BHS and WLC, the font preference "#RBO#" forces left-to-right, otherwise
        ' right-to-left is used unless the name contains "non voc". In that case the right-to-left
        ' value set earlier stays.
        Select Case Version

            Case "TM", "BHS", "WLC"

                If myFontAppliquee = "#RBO#" Then
                    rtfDonnees.RightToLeft = RightToLeft.No
                ElseIf InStr(cboVersions.Text, "non voc", CompareMethod.Text) = 0 Then
                    rtfDonnees.RightToLeft = RightToLeft.Yes

                End If

            Case Else
                rtfDonnees.RightToLeft = RightToLeft.No

        End Select

        ' Every derived, synonym and semantic-field name in the query is rewritten to the table
        ' name LGS, so these searches all query that one table.
        If InStr(rtfRequete.Text, "Dérivés grecs", CompareMethod.Text) <> 0 Then
            rtfRequete.Text = Replace(rtfRequete.Text, "Dérivés grecs", "LGS")
        End If
        If InStr(rtfRequete.Text, "Dérivés hébreux", CompareMethod.Text) <> 0 Then
            rtfRequete.Text = Replace(rtfRequete.Text, "Dérivés hébreux", "LGS")
        End If
        If InStr(rtfRequete.Text, "Synonymes grecs", CompareMethod.Text) <> 0 Then
            rtfRequete.Text = Replace(rtfRequete.Text, "Synonymes grecs", "LGS")
        End If
        If InStr(rtfRequete.Text, "Champs sémantiques grecs", CompareMethod.Text) <> 0 Then
            rtfRequete.Text = Replace(rtfRequete.Text, "Champs sémantiques grecs", "LGS")
        End If
        If InStr(rtfRequete.Text, "Champs sémantiques hébreux", CompareMethod.Text) <> 0 Then
            rtfRequete.Text = Replace(rtfRequete.Text, "Champs sémantiques hébreux", "LGS")
        End If

        Focus()

        Dim sourceDir3 As String = ""
        Dim VMorPM = False

        EmplacementDuFichier(619, sourceDir3)

        ' A TM search with a "'%H" pattern is redirected: " TM " becomes " BHM ", and the
        ' BHM-to-LGS rewrite below then turns the query into one on LGS. Example: "SELECT * FROM
        ' TM WHERE x LIKE '%H1'" ends as "... FROM LGS ...", and VMorPM later sends each row
        ' through the BHM line processing.
        If Version = "TM" And InStr(rtfRequete.Text, "'%H") <> 0 Then
            rtfRequete.Text = Replace(rtfRequete.Text, " TM ", " BHM ")
            VMorPM = True
            Version = "BHM"
        End If

        Select Case Version

            ' These versions live in the BP_VM folder, so the folder part of the path returned for
            ' 619 is swapped from BP_Versions.
            Case "NA27", "APF", "APM", "JOS", "PHI", "PHM", "JOM", "OTP", "OTM", "LGS", "LXX", "LXM", "Dérivés grecs", "Synonymes grecs", "Champs sémantiques grecs", "Champs sémantiques hébreux", "Dérivés hébreux", "BHM"
                sourceDir3 = Replace(sourceDir3, "BP_Versions", "BP_VM")

            Case Else

        End Select

        Focus()

        ' Public table names are mapped to the names queried here, e.g. NA27 to NTM and LXX to
        ' LXM. Typographic quotes become straight quotes so SQL string literals parse.
        Dim request_txt As String = rtfRequete.Text
        request_txt = Replace(request_txt, "NA27", "NTM")
        request_txt = Replace(request_txt, "LXX", "LXM")
        request_txt = Replace(request_txt, "APF", "APM")
        request_txt = Replace(request_txt, "PHI", "PHM")
        request_txt = Replace(request_txt, " JOS", " JOM")
        request_txt = Replace(request_txt, "OTP", "OTM")
        request_txt = Replace(request_txt, "BHM", "LGS")

        request_txt = Replace(request_txt, "‘", "'")
        request_txt = Replace(request_txt, "’", "'")

        rtfRequete.Text = request_txt

        Show()
        Focus()

        ' The connection is opened only to check the path and report it; on failure the handler
        ' stops before any query. It is closed again at once, because OleDbDataAdapter.Fill opens
        ' and closes a closed connection by itself.
        Try
            Conn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data source=" & sourceDir3

            frmMain.Info.Text = "Connexion à la base de données : " & sourceDir3 & "..."
            frmMain.Refresh()

            'ouverture de la table
            Conn.Open()
        Catch ex As Exception
            MessageBox.Show(ex.Message & ex.StackTrace)
            Exit Sub
        End Try

        frmMain.Info.Text = "Connexion réussie."
        frmMain.Refresh()

        frmMain.Info.Text = "Fermeture de la connexion..."
        frmMain.Refresh()
        Conn.Close()

        frmMain.Info.Text = "Fermeture réussie."
        frmMain.Refresh()

        Dim DataAdP As New OleDb.OleDbDataAdapter
        Dim DataSe As New DataSet("MesDonnées")

        Dim Corpus = cboCorpus.Text
        Dim my_request_txt_tmp As String = rtfRequete.Text
        Dim MyOperator_tmp = ""

        QuelOperateur(MyOperator_tmp)

        Focus()

        ' Whatever my_request_txt_tmp holds after MiseEnForme_RQ is shown in rtfRequete, and it is
        ' what gets executed, minus any REGEXP clause.
        MiseEnForme_RQ(my_request_txt_tmp, MyOperator_tmp)

        rtfRequete.Text = Replace(rtfRequete.Text, "", "")
        rtfRequete.Text = my_request_txt_tmp

        Show()
        Focus()

        Dim Alldonnees_tmp As String = ""
        Dim MesDonneesSimplifiees = ""
        Dim PrecedentAttribut = ""
        Dim PrecedentPassage = ""
        Dim Precedent = ""
        Dim tempo = ""

        Dim Abrev As Integer = 0

        Dim BaseDeDonneesNTM = False
        Dim BaseDeDonneesWLC = False
        Dim BaseDeDonneesAPM = False
        Dim BaseDeDonneesJOM = False
        Dim BaseDeDonneesPHM = False
        Dim BaseDeDonneesOTM = False
        Dim BaseDeDonneesBHS = False
        Dim BaseDeDonneesLGS = False

        Dim MesDonnees = ""
        Dim nbre_resultats = 0
        Dim lst_matches = ""

        Show()
        Focus()

        'Si l'expression régulière est présente dans le critère de recherche, alors on l'isole
        Dim myFichierPourFiltre = rtfRequete.Text
        ' Assumes the REGEXP clause ends the query. From "... AND REGEXP 'ab+'" the first Mid
        ' keeps "AND REGEXP 'ab+'", the second gives "ab+'", and dropping the last character gives
        ' "ab+". That exact clause is then cut from the SQL.
        If InStr(myFichierPourFiltre, "AND REGEXP '", CompareMethod.Text) <> 0 Then

            myFichierPourFiltre = Mid(myFichierPourFiltre, InStr(myFichierPourFiltre, "AND REGEXP '", CompareMethod.Text))
            myFichierPourFiltre = Mid(myFichierPourFiltre, InStr(myFichierPourFiltre, "'", CompareMethod.Text) + 1)
            myFichierPourFiltre = Mid(myFichierPourFiltre, 1, myFichierPourFiltre.Length - 1)

            my_request_txt_tmp = Replace(my_request_txt_tmp, "AND REGEXP '" & myFichierPourFiltre & "'", "")
            my_request_txt_tmp = Trim(my_request_txt_tmp)

        Else
            myFichierPourFiltre = ""
        End If

        Try

            frmMain.Info.Text = "Lancement de la requête..."
            frmMain.Refresh()
            frmMain.btnStats.Enabled = False


            'creation de l'objet command
            Dim MyCommand As New OleDb.OleDbCommand(my_request_txt_tmp, Conn)

            'lien vers la requete
            DataAdP.SelectCommand = MyCommand
            'execution de l'adapteur SQL/dataset

            DataSe.Clear()
            ' DataSe is new, so the filled table is its only one and Tables(0) is it. The grid and
            ' the DataView share that table, so edits made through the view also show in the grid.
            DataAdP.Fill(DataSe, "fichieReference")
            Dim VMyDataView As DataView
            VMyDataView = New DataView(DataSe.Tables(0))

            dgvVue.DataSource = DataSe.Tables(0)

            frmMain.Info.Text = "Traitement des résultats..."
            btnSave.Enabled = True

            EnregistreLaRequete()
            frmMain.Refresh()

            ' Database flags come from the rewritten query text, with a trailing space, e.g. "FROM
            ' NTM WHERE". Note that LXM sets the flag named WLC.
            If InStr(rtfRequete.Text, "NTM ", CompareMethod.Text) <> 0 Then
                BaseDeDonneesNTM = True
            End If

            If InStr(rtfRequete.Text, "LXM ", CompareMethod.Text) <> 0 Then
                BaseDeDonneesWLC = True
            End If

            If InStr(rtfRequete.Text, "APM ", CompareMethod.Text) <> 0 Then
                BaseDeDonneesAPM = True
            End If

            If InStr(rtfRequete.Text, "JOM ", CompareMethod.Text) <> 0 Then
                BaseDeDonneesJOM = True
            End If

            If InStr(rtfRequete.Text, "PHM ", CompareMethod.Text) <> 0 Then
                BaseDeDonneesPHM = True
            End If

            If InStr(rtfRequete.Text, "OTM ", CompareMethod.Text) <> 0 Then
                BaseDeDonneesOTM = True
            End If

            If InStr(rtfRequete.Text, "BHS ", CompareMethod.Text) <> 0 Then
                BaseDeDonneesBHS = True
            End If

            ' LGS rows get the derived-words processing only when the combo box names one of these
            ' five lists. A TM query redirected to LGS therefore does not set this flag.
            If InStr(rtfRequete.Text, "LGS ", CompareMethod.Text) <> 0 And cboVersions.Text = "Dérivés grecs" Then
                BaseDeDonneesLGS = True
            End If
            If InStr(rtfRequete.Text, "LGS ", CompareMethod.Text) <> 0 And cboVersions.Text = "Synonymes grecs" Then
                BaseDeDonneesLGS = True
            End If
            If InStr(rtfRequete.Text, "LGS ", CompareMethod.Text) <> 0 And cboVersions.Text = "Champs sémantiques grecs" Then
                BaseDeDonneesLGS = True
            End If
            If InStr(rtfRequete.Text, "LGS ", CompareMethod.Text) <> 0 And cboVersions.Text = "Champs sémantiques hébreux" Then
                BaseDeDonneesLGS = True
            End If
            If InStr(rtfRequete.Text, "LGS ", CompareMethod.Text) <> 0 And cboVersions.Text = "Dérivés hébreux" Then
                BaseDeDonneesLGS = True
            End If

            Visible = True
            Show()
            Focus()

            Dim mystring_tmp As String

            For Each myDataRow1 As DataRowView In VMyDataView

                ' For LGS, the Passage field is reprocessed and written back into the row before
                ' the display line is built.
                If Version = "LGS" Then
                    mystring_tmp = CType(myDataRow1.Item("Passage"), String)
                    Donnees_TraitementLigne_LGS(mystring_tmp)
                    myDataRow1.Item("Passage") = mystring_tmp
                End If

                ' Builds "Reference - Passage" and then collapses " -" to "-", e.g. "Jn 1:1 -
                ' text" becomes "Jn 1:1- text". The regex filter later splits on this first "-".
                MesDonnees = myDataRow1.Item("Reference") & " - " & myDataRow1.Item("Passage")
                MesDonnees = Replace(MesDonnees, " -", "-")
                MesDonnees = Replace(MesDonnees, " '", "'")

                ' The regex runs before any per-database processing, so it sees the raw reference
                ' and passage.
                If myFichierPourFiltre <> "" Then
                    Filtre_ExpressionReguliere(ajout:=MesDonnees, myregex:=myFichierPourFiltre, lst_matches:=lst_matches)
                End If

                If MesDonnees <> "" Then
                    'TRAITEMENT DE CHAQUE BASE

                    If BaseDeDonneesNTM = True Then
                        Donnees_TraitementLigne_NTM(MesDonnees)
                    End If

                    If BaseDeDonneesBHS = True Then
                        Donnees_TraitementLigne_BHM(MesDonnees)
                    End If

                    If VMorPM = True Then
                        Donnees_TraitementLigne_BHM(MesDonnees)
                    End If

                    If BaseDeDonneesWLC = True Then
                        Donnees_TraitementLigne_LXM(MesDonnees)
                    End If

                    If BaseDeDonneesAPM = True Then
                        Donnees_TraitementLigne_APM(MesDonnees)
                    End If

                    If BaseDeDonneesJOM = True Then
                        Donnees_TraitementLigne_JOM(MesDonnees)
                    End If

                    If BaseDeDonneesPHM = True Then
                        Donnees_TraitementLigne_PHM(MesDonnees)
                    End If

                    If BaseDeDonneesOTM = True Then
                        Donnees_TraitementLigne_OTM(MesDonnees)
                    End If

                    If BaseDeDonneesLGS = True Then
                        Donnees_TraitementLigne_DG(MesDonnees)
                    End If

                End If
                'TRAITEMENT FINAL
                If MesDonnees <> "" Then

                    ' Each kept line is prefixed with CRLF, and the leading two characters are cut
                    ' after the loop. Example: CRLF & "A" & CRLF & "B" becomes "A" & CRLF & "B".
                    Alldonnees_tmp = Alldonnees_tmp & vbCrLf & MesDonnees
                    nbre_resultats = nbre_resultats + 1

                    ' Version labels are stripped before statistics. Only lines longer than 15
                    ' characters after trimming reach Donnees_TraitementLigne_Stats, which updates
                    ' the Precedent and PrecedentPassage accumulators by reference.
                    MesDonnees = Replace(MesDonnees, "LSG :", "")
                    MesDonnees = Replace(MesDonnees, "NA27 :", "")
                    MesDonnees = Replace(MesDonnees, "LXX :", "")
                    MesDonnees = Replace(MesDonnees, "BHS :", "")
                    MesDonnees = Trim(MesDonnees)

                    If MesDonnees.Length > 15 Then

                        Donnees_TraitementLigne_Stats(MesDonnees, PrecedentAttribut, Abrev, Precedent, tempo, MesDonneesSimplifiees, PrecedentPassage)
                    End If
                End If

            Next

            Me.Visible = True
            Show()
            Focus()

            If Alldonnees_tmp <> "" Then
                Alldonnees_tmp = Mid(Alldonnees_tmp, 3, Alldonnees_tmp.Length)
            End If

            Dim finCalcul As DateTime

            finCalcul = Now
            Dim tempsCalcul As TimeSpan

            tempsCalcul = finCalcul.Subtract(myTempsCalculStart)

            If nbre_resultats > 0 Then
                ' The elapsed time is rounded to whole seconds by the "0" format; with no results
                ' the label keeps its earlier text.
                lblInfo.Text = nbre_resultats.ToString & " résultats, en " & tempsCalcul.TotalSeconds.ToString("0") & " secondes."
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & ex.StackTrace, "Request Builder", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' This placeholder is also what gets saved to the file at 632 when nothing matched.
        If Alldonnees_tmp = "" Then
            Alldonnees_tmp = "Pas de résultat"
        End If

        rtfDonnees.Text = Alldonnees_tmp

        ' Hebrew versions get the SBL Hebrew font and all others get Gentium; this runs even after
        ' a query error.
        If (InStr(Version, "hébreu") <> 0 Or InStr(Version, "BHS") Or InStr(Version, "Massor") <> 0 Or Version = "TM" Or Version = "BHM") Then
            rtfDonnees.Font = New Font("SBL Hebrew", 14)
            rtfRequete.Font = New Font("SBL Hebrew", 12)
        Else
            rtfDonnees.Font = New Font("Gentium", 14)
            rtfRequete.Font = New Font("Gentium", 12)
        End If

        Me.Refresh()
        Show()
        Focus()

        ' The clipboard first receives the distinct regex matches. If PrecedentPassage is
        ' non-empty, the copy below replaces them.
        If lst_matches <> "" Then
            Clipboard.Clear()
            Clipboard.SetText(lst_matches)
        End If

        frmMain.Info.Text = "Colorisation..."
        frmMain.Refresh()
        Donnees_ColorisationResultats(Version)

        frmMain.Info.Text = "Enregistrement..."
        frmMain.Refresh()

        Dim coordonnees = ""

        EmplacementDuFichier(632, coordonnees)
        EnregistreCeDocument(Alldonnees_tmp, coordonnees)

        Dim NavigationWebAutomatiqueAvecCoordonnees = ""
        EmplacementDuFichier("58", NavigationWebAutomatiqueAvecCoordonnees)
        ' The statistics file holds Precedent followed by the fixed line "Toto,0", and
        ' frmRTF.TraitementStats is given that file's path.
        EnregistreCeDocument(Precedent & vbCrLf & "Toto,0", NavigationWebAutomatiqueAvecCoordonnees)
        frmRTF.TraitementStats(NavigationWebAutomatiqueAvecCoordonnees)

        EmplacementDuFichier("71", NavigationWebAutomatiqueAvecCoordonnees)

        ' Drops everything up to the first space, e.g. "x a b" gives "a b". With no space, InStr
        ' returns 0 and Mid starts at 1, so the string is kept whole.
        PrecedentPassage = Mid(PrecedentPassage, InStr(PrecedentPassage, " ") + 1, PrecedentPassage.Length)

        EnregistreCeDocument(PrecedentPassage, NavigationWebAutomatiqueAvecCoordonnees)

        Dim copieDuNombreDeResultats As Integer
        copieDuNombreDeResultats = nbre_resultats

        If PrecedentPassage <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            btnStats.Enabled = True
            btnClipboard.Enabled = True

            Clipboard.Clear()
            Clipboard.SetText(PrecedentPassage)
            frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & Trim(copieDuNombreDeResultats.ToString) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."

        End If

        If copieDuNombreDeResultats > 0 Then
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = copieDuNombreDeResultats.ToString & " résultats pour '" & rtfRequete.Text & "' dans " & cboVersions.Text
        End If

        ' Unlike the Static tooltip above, a new ToolTip is created on every search.
        Dim aideALaNavigation As New ToolTip
        aideALaNavigation.SetToolTip(Me.btnStats, "Statistiques pour " & rtfRequete.Text)
        aideALaNavigation.SetToolTip(Me.btnClipboard, "Afficher la liste des " & nbre_resultats.ToString & " résultats.")

        frmMain.Info.Text = "Terminé."
        frmMain.Refresh()

        Me.Visible = True
        Show()
        Focus()

    End Sub

    ''' <summary>
    ''' Removes the listed punctuation marks from the string in place by reference; every other
    ''' character is kept.
    ''' </summary>
    Private Sub Nettoyage_Ajout(ByRef ajout_tmp As String)
        ajout_tmp = Replace(ajout_tmp, ",", "")
        ajout_tmp = Replace(ajout_tmp, ";", "")
        ajout_tmp = Replace(ajout_tmp, ":", "")
        ajout_tmp = Replace(ajout_tmp, "?", "")
        ajout_tmp = Replace(ajout_tmp, "!", "")
        ajout_tmp = Replace(ajout_tmp, "·", "")
    End Sub

    ''' <summary>
    ''' Tests only the passage part of a line against the regex, case-insensitively and in multiline
    ''' mode. On no match, ajout is set to "" so the caller drops the row. On a match, each distinct
    ''' match text is appended to lst_matches wrapped in pipes.
    ''' </summary>
    Private Sub Filtre_ExpressionReguliere(ByRef ajout As String, ByVal myregex As String, ByRef lst_matches As String)

        Dim myajout_tmp As String = ajout

        ' Everything up to the first "-" (the reference) is removed; without "-", InStr returns 0
        ' and the whole line is kept.
        myajout_tmp = Mid(myajout_tmp, InStr(myajout_tmp, "-") + 1)
        myajout_tmp = Trim(myajout_tmp)

        ' A trailing single mark is removed first, then the three-character ending, so a passage
        ' ending in either is matched without it.
        If Strings.Right(myajout_tmp, 1) = "׃" Then
            myajout_tmp = Trim(Mid(myajout_tmp, 1, myajout_tmp.Length - 1))
        End If

        If Strings.Right(myajout_tmp, 3) = "׃ ף" Then
            myajout_tmp = Mid(myajout_tmp, 1, myajout_tmp.Length - 3)
        End If

        myajout_tmp = Trim(myajout_tmp)


        Dim r As New System.Text.RegularExpressions.Regex(myregex, _
            System.Text.RegularExpressions.RegexOptions.IgnoreCase Or _
            System.Text.RegularExpressions.RegexOptions.Multiline)

        Dim m As System.Text.RegularExpressions.MatchCollection = r.Matches(myajout_tmp)

        If m.Count > 0 Then

            For Each match As System.Text.RegularExpressions.Match In m

                ' Duplicates are found by searching for "|match|" without regard to case. With
                ' "|a|", a match "A" is skipped and "b" gives "|a||b|".
                If InStr(lst_matches, "|" & match.ToString & "|", CompareMethod.Text) = 0 Then

                    lst_matches = lst_matches & "|" & match.ToString & "|"
                End If

            Next

        Else
            ajout = ""
        End If

    End Sub

    ''' <summary>
    ''' Enables the search button once the text contains "SELECT * FROM ", in any case. Nothing here
    ''' disables it again.
    ''' </summary>
    Private Sub rtfRequete_TextChanged(sender As Object, e As EventArgs) Handles rtfRequete.TextChanged
        If InStr(rtfRequete.Text, "SELECT * FROM ", CompareMethod.Text) <> 0 Then
            btnRechercher.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Colours each occurrence of sWord in rtfDonnees, scanning with IndexOf, which is
    ''' case-sensitive here despite Option Compare Text.
    ''' </summary>
    Private Sub HighLightWords(ByVal sWord As String, ByVal myColor As Color)

        Dim nPos As Integer, nSWLen As Integer
        nSWLen = sWord.Length

        Dim nStart As Integer

        Do
            nPos = rtfDonnees.Text.IndexOf(sWord, nStart)
            If nPos >= 0 Then
                With rtfDonnees
                    .SelectionLength = nSWLen
                    .SelectionStart = nPos
                    .SelectionColor = myColor
                End With

                ' The scan restarts after the end of the match, so overlapping occurrences are not
                ' coloured. For "aaa" searched for "aa", only position 0 is coloured.
                nStart = nPos + nSWLen
            End If
        Loop While nPos >= 0
        rtfDonnees.Update()
    End Sub

#End Region

#End Region 'Evènements et Procédures

End Class
