' Menu helpers on the main form turn numbered data files, found through EmplacementDuFichier and
' read through ToutLireFichier, into lists placed on the clipboard, or open a dictionary or web
' window. The list builders read a whole file, split it on carriage returns and strip line feeds
' from each piece. They then rebuild a text line by line and end by replacing the clipboard
' content. Creer_FicheMorph_DepuisBaseMorph first runs ModifierBase, so the clipboard holds
' ModifierBase's output, and a "Fini" message appears, before it holds the final result.
' Index_RegEx uses the whole text of one file as a regular expression applied to each line of
' another.
Imports System.IO
Imports System.Text.RegularExpressions


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub Creer_FicheMorph_DepuisBaseMorph()

        ' ModifierBase runs to completion first, including its own clipboard write and message;
        ' its output is then overwritten below.
        ModifierBase()

        Dim sSelet As String
        sSelet = ""
        Dim strBase As String
        strBase = ""
        ToutLireFichier(850, strBase)

        Dim qRef() As String
        qRef = strBase.Split(ControlChars.Cr)
        strBase = ""

        Dim strLigne As String
        Dim strGR As String
        strLigne = ""
        strGR = ""

        Dim o As Integer
        ' Lines with neither "_" nor "@" act as headings, and each "@" line is paired with the
        ' latest heading. For example, a heading "abc" then the line " x@y " gives ";abc; x@y"
        ' with the line trimmed.
        For o = LBound(qRef) To UBound(qRef)
            strLigne = qRef(o)
            strLigne = Replace(strLigne, vbLf, "")

            If InStr(strLigne, "_") = 0 And InStr(strLigne, "@") = 0 Then
                sSelet = strLigne
            End If

            If InStr(strLigne, "@") <> 0 Then
                strGR = ";" & sSelet & ";" & Trim(strLigne)
            End If

            ' strGR keeps its last value across lines, so lines after an "@" line retest the same
            ' pair, which the InStr check then skips as already present. Because the result starts
            ' empty, the first kept pair still gets a leading line break.
            If strGR <> "" And InStr(strBase, strGR) = 0 Then
                strBase = strBase & vbCrLf & strGR
            End If
        Next

    'Copier dans le presse-papier
    System.Windows.Forms.Clipboard.Clear()
    System.Windows.Forms.Clipboard.SetText(strBase)
    MsgBox("Fini")
    End Sub


    ''' <summary>
    ''' Rebuilds file 850 so that each line is prefixed by its key, and places the raw file on the
    ''' clipboard before the rebuilt version.
    ''' </summary>
    Private Sub ModifierBase()

        Dim qwer As String
        qwer = ""
        ToutLireFichier(850, qwer)

        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(qwer)

        Dim qRef() As String
        qRef = qwer.Split(ControlChars.Cr)
        qwer = ""

        Dim strLigne As String
        Dim strGR As String
        strLigne = ""
        strGR = ""
        Dim strMot As String

        Dim o As Integer
        For o = LBound(qRef) To UBound(qRef)
            strLigne = qRef(o)
            strLigne = Replace(strLigne, vbLf, "")

            ' The key is the text from the second character up to the first ";". For example,
            ' "xabc;def" gives "abc", and the result is ";abc" & "xabc;def" & ";", before
            ' EnleverAccentsGrec_BetaCode receives the key.
            strMot = Mid(strLigne, 2, strLigne.Length)
            ' Lines with no ";" after their first character, such as an empty trailing one, are
            ' skipped.
            If InStr(strMot, ";") = 0 Then Continue For
            strMot = Mid(strMot, 1, InStr(strMot, ";") - 1)
            EnleverAccentsGrec_BetaCode(strMot)

            strGR = ";" & strMot & strLigne & ";"
            qwer = qwer & vbCrLf & strGR
        Next

        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(qwer)
        MsgBox("Fini")
    End Sub



    ''' <summary>
    ''' Bouton droit de la souris : rechercher le mot sur le web
    ''' </summary>
    Private Sub btnInfoContextuelles_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnInfoContextuelles.MouseDown

        ' Only the right button acts. File 71's text is saved, with a Gentium font tag in front,
        ' to the path of file 3, and the web window then navigates to that saved file.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim frmPageWeb = New frmWeb With {.MdiParent = Me}
            Dim iconeFenêtre As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
            frmPageWeb.Icon = iconeFenêtre

            Dim strEmplacement As String
            strEmplacement = ""

            Dim strNom As String
            strNom = ""
            ToutLireFichier(71, strNom)
            EmplacementDuFichier(3, strEmplacement)
            EnregistreCeDocument("<font face = 'Gentium' size = '3'>" & strNom, strEmplacement)

            frmPageWeb.ctlWeb.Navigate(strEmplacement)
            frmPageWeb.Show()

            ' Tiling puts the new child window beside the others in the MDI parent.
            Me.LayoutMdi(MdiLayout.TileVertical)
        End If

    End Sub


    Private Sub HébreuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HébreuToolStripMenuItem.Click
        Dim strFichier As String
        strFichier = ""
        EmplacementDuFichier(859, strFichier)

        ' Without the listing file the dialog is never filled or shown.
        If Not System.IO.File.Exists(strFichier) Then
            MessageBox.Show("Vous ne disposez pas de ces dictionnaires. Visitez mises-a-jour.example, rubrique MAJ.", "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If


        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(strFichier)

        frmDicoGR.Text = "Dictionnaires : Hébreu biblique"
        frmDicoGR.lstMots.Font = New Font("SBL Hebrew", 14)
        frmDicoGR.txtMot.Font = New Font("OLBHEB", 12)

        frmDicoGR.cboDicos.Items.Clear()

        ' Each line of the listing file becomes one combo-box entry, and the default text is set
        ' after the list is loaded.
        frmDicoGR.cboDicos.Items.AddRange(lignes)
        frmDicoGR.cboDicos.Text = "Bible Parser, Dictionnaire Hébreu - Français de l'Ancien Testament"
        frmDicoGR.ShowDialog()
    End Sub


    'Créer une liste de mots à partir du fichier 44
    Private Sub CreerListeMots()

        Dim strCheminReferences As String
        strCheminReferences = ""
        EmplacementDuFichier(44, strCheminReferences)
        Dim srFichier As New StreamReader(strCheminReferences)
        Try

        Dim strLigne As String
        Dim strLigneSansAccent As String
        Dim strListeSuivanteMotsANeJamaisReTraiter As String
        Dim strA_Garder As String
        Dim strMotAComparer As String
        strLigne = ""
        strLigneSansAccent = ""
        strListeSuivanteMotsANeJamaisReTraiter = ""
        strA_Garder = ""
        strMotAComparer = ""
        Dim qData() As String
        qData = Nothing

        ' The text is read through ToutLireFichier, not through srFichier. Every space is first
        ' turned into "%", and every "%" then becomes a line break, so each space-separated token
        ' is handled as its own line.
        ToutLireFichier(44, strLigne)
        strLigne = Replace(strLigne, " ", "%")
        strLigne = Replace(strLigne, "%", vbCrLf)
        qData = strLigne.Split(ControlChars.Cr)
        strLigne = ""

        Dim intIndex As Integer
        intIndex = 0
        Dim y As Integer
        For y = LBound(qData) To UBound(qData)
            strLigne = Replace(qData(y), vbLf, "")
            If InStr(strLigne, "@") <> 0 Then
                ' Keeps the text before the first "@".
                strLigneSansAccent = Mid(strLigne, 1, InStr(strLigne, "@") - 1)
                strMotAComparer = strLigneSansAccent

                ' Matching uses "@word@" so one word cannot match inside another. The list holds
                ' the form before BetaVersUnicodeGrec2 converts it, so duplicates are caught on the
                ' raw form.
                If InStr(strListeSuivanteMotsANeJamaisReTraiter, "@" & strLigneSansAccent & "@") = 0 Then
                    ' The raw form was checked above, so each distinct word is converted and added
                    ' only once, in "@word@" form.
                    BetaVersUnicodeGrec2(strLigneSansAccent, strLigneSansAccent)
                    strA_Garder = strA_Garder & "@" & strLigneSansAccent & "@"
                    intIndex = intIndex + 1
                End If
                strListeSuivanteMotsANeJamaisReTraiter = strListeSuivanteMotsANeJamaisReTraiter & "@" & strMotAComparer & "@"
            End If
        Next

        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(strA_Garder)

        srFichier.Close()

        ' Collapsing "@@" to "@" and then turning each "@" into a line break gives one word per
        ' line. For example, "@a@@b@" becomes "@a@b@", then a, b each on their own line between
        ' line breaks.
        strA_Garder = Replace(strA_Garder, "@@", "@")
        strA_Garder = Replace(strA_Garder, "@", vbCrLf)         'Remettre en forme
        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(strA_Garder)
        Finally
            srFichier.Close()
        End Try
    End Sub
    'Fin de la Creation de la liste de mots


    Private Sub EncyclopédiesBibliquesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncyclopédiesBibliquesToolStripMenuItem.Click
        Dim strFichier As String
        strFichier = ""
        EmplacementDuFichier(865, strFichier)

        If Not System.IO.File.Exists(strFichier) Then
            MessageBox.Show("Vous ne disposez pas de ces références. Visitez mises-a-jour.example, rubrique MAJ.", "Fichier inexistant", MessageBoxButtons.OK)
            Exit Sub
        End If


        Dim lignes() As String
        lignes = System.IO.File.ReadAllLines(strFichier)

        frmDicoGR.Text = "Encyclopédies Bibliques"
        frmDicoGR.lstMots.Font = New Font("Gentium", 12)
        frmDicoGR.txtMot.Font = New Font("Gentium", 12)

        frmDicoGR.cboDicos.Items.Clear()
        frmDicoGR.cboDicos.Items.AddRange(lignes)
        frmDicoGR.cboDicos.Text = "Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)"
        frmDicoGR.ShowDialog()
    End Sub


    Private Sub frmMain_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
    End Sub


    Private Sub Index_RegEx()

        Dim strCheminFiltreStepBible As String
        strCheminFiltreStepBible = ""
        Dim strFichier As String
        strFichier = ""
        EmplacementDuFichier(887, strCheminFiltreStepBible)
        ' The whole content of file 887 is used below as one regular expression.
        LitToutCeDocument(strCheminFiltreStepBible, strFichier)

        Dim strChercher As String   'Exemple: "18:17 "
        Dim qReferencesCP As String 'Exemple: "|1C J_8|1C S_22|1C K_12|J_20|J_17"
        Dim strLigneNette As String
        Dim strCheminAnalyse As String
        Dim strTempoCodeTroncs As String
        strChercher = ""
        qReferencesCP = ""
        strLigneNette = ""
        strCheminAnalyse = ""
        strTempoCodeTroncs = ""

        EmplacementDuFichier(236, strCheminAnalyse)
        Dim srFichier As New StreamReader(strCheminAnalyse)

        Dim colResultats As MatchCollection

        Try
            Do While srFichier.Peek <> -1
                ' A space is appended to every line read, so strChercher is never empty and its
                ' length is at least 1.
                strChercher = srFichier.ReadLine & " "

                If strChercher.Length = 1 And InStr(strChercher, "@") <> 0 Then Exit Do
                ' A "Word:" line sets the stem code, which is the trimmed text after the first
                ' ":". The following lines are tagged with it until the next "Word:" line.
                If InStr(strChercher, "Word:") <> 0 Then
                    strTempoCodeTroncs = Trim(Mid(strChercher, InStr(strChercher, ":") + 1, strChercher.Length))
                Else
                    If strChercher <> "" Then
                        ' The pattern is rebuilt for every line and matched case-insensitively.
                        ' With Multiline, ^ and $ also match at line boundaries.
                        Dim TempoEsprit2 As New Regex(strFichier, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
                        colResultats = TempoEsprit2.Matches(strChercher)

                        If colResultats.Count > 0 Then
                            For Each Resultats As Match In colResultats
                                ' Each distinct match is wrapped in "|", so the text holds no
                                ' duplicates within one line.
                                If InStr(qReferencesCP, "|" & Resultats.ToString & "|") = 0 Then qReferencesCP = qReferencesCP & "|" & Resultats.ToString & "|"
                            Next

                            ' Trailing commas and doubled separators are removed. For example,
                            ' "|J_20,||1C J_8|" becomes "|J_20||1C J_8|", then "|J_20|1C J_8|".
                            qReferencesCP = Replace(qReferencesCP, ",|", "|")
                            qReferencesCP = Replace(qReferencesCP, "||", "|")

                            If InStr(strTempoCodeTroncs, "@") <> 0 Then
                                strTempoCodeTroncs = strTempoCodeTroncs
                            End If

                            If strTempoCodeTroncs <> "" Then
                                ' A line is written only when references were found and a stem
                                ' code is already known. The references are then cleared for the
                                ' next line.
                                strLigneNette = strLigneNette & vbCrLf & strTempoCodeTroncs & ";" & qReferencesCP
                            End If
                            qReferencesCP = ""
                        End If

                    End If
                End If
            Loop
        Catch ex As Exception
            ' Any exception stops the reading loop, but the text collected so far is still cleaned
            ' and copied below.
            BP_Log("frmReferences.Scripturize : " & ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        srFichier.Close()
        strLigneNette = Replace(strLigneNette, "| ", "|")
        ' Each of these swaps moves a book number that stands before a separator to after it. For
        ' example, " 1|J" becomes " |1J".
        strLigneNette = Replace(strLigneNette, " 1|J", " |1J")
        strLigneNette = Replace(strLigneNette, " 2|J", " |2J")
        strLigneNette = Replace(strLigneNette, " 3|J", " |3J")
        strLigneNette = Replace(strLigneNette, " 1|S", " |1S")
        strLigneNette = Replace(strLigneNette, " 2|S", " |2S")
        strLigneNette = Replace(strLigneNette, " 3|S", " |3S")
        strLigneNette = Replace(strLigneNette, " 1|K", " |1K")
        strLigneNette = Replace(strLigneNette, " 2|K", " |2K")
        strLigneNette = Replace(strLigneNette, " 3|K", " |3K")
        strLigneNette = Replace(strLigneNette, " 1|C", " |1C")
        strLigneNette = Replace(strLigneNette, " 2|C", " |2C")
        strLigneNette = Replace(strLigneNette, " 3|C", " |3C")
        strLigneNette = Replace(strLigneNette, " 1|P", " |1P")
        strLigneNette = Replace(strLigneNette, " 2|P", " |2P")
        strLigneNette = Replace(strLigneNette, " 3|P", " |3P")
        strLigneNette = Replace(strLigneNette, " 1|M", " |1M")
        strLigneNette = Replace(strLigneNette, " 2|M", " |2M")
        strLigneNette = Replace(strLigneNette, " 3|M", " |3M")
        strLigneNette = Replace(strLigneNette, " 1|R", " |1R")
        strLigneNette = Replace(strLigneNette, " 2|R", " |2R")
        strLigneNette = Replace(strLigneNette, " 3|R", " |3R")
        strLigneNette = Replace(strLigneNette, " 1|T", " |1T")
        strLigneNette = Replace(strLigneNette, " 2|T", " |2T")
        strLigneNette = Replace(strLigneNette, " 3|T", " |3T")
        strLigneNette = Replace(strLigneNette, "_", " ")            'Remise en forme
        strLigneNette = Replace(strLigneNette, "; |", "|")
        strLigneNette = Replace(strLigneNette, " -", "-")
        strLigneNette = Replace(strLigneNette, " .", "")
        strLigneNette = Replace(strLigneNette, " :", ":")
        strLigneNette = Replace(strLigneNette, " |", "|")
        System.Windows.Forms.Clipboard.Clear()
        ' Clipboard.SetText rejects an empty string, so nothing is copied when no line was
        ' produced.
        If strLigneNette <> "" Then System.Windows.Forms.Clipboard.SetText(strLigneNette)
    End Sub

End Class
