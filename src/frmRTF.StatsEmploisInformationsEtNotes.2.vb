' Builds parts of this window's context menu and answers its commands by scanning delimited text
' files that EmplacementDuFichier locates by numeric code. The uses feature turns a Strong number
' into a verse list. Afficher_Stats_Emplois_Mot reads one file, and when that yields nothing or
' fails a check it passes the same word and number to Afficher_Stats_Emplois_Mot_Anglais, which
' reads one of two files chosen by the number's first letter. Both methods save the list to a
' shared file, put a pipe-separated copy on the clipboard and let frmStats render it while
' frmMain.btnStats carries the tooltip "emplois". The Information_ methods fill frmMain.Infos2
' from semicolon-separated lookup files, and the note methods show a matching note in the modal
' frmMsg. The remaining event handlers send focus back to frmMain.txtConcordance.
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.fctAnalyseMorphologique


Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

#Region "Menu Contextuel"

    ''' <summary>
    ''' Rebuilds the Derives submenu from scratch on each call. The list, array, word and item
    ''' parameters are ByVal and serve only as scratch locals. TrouverDerives_Strong fills
    ''' space-separated word and Strong lists that are paired by position, so word i gets Strong
    ''' number i as its item name and tooltip. When pref contains "Ne pas" (case-sensitive), the
    ''' submenu stays empty and its Enabled state is left as it was.
    ''' </summary>
    Public Sub MenuContextuel_RTF_AjouteDerives_Hebreu(ByVal pref As String, ByVal strong As String, ByVal lst_strong_derives As String, ByVal lst_mots_derives As String, ByVal tabl_deriv() As String, ByVal mot As String, ByVal tabl_strong_deriv() As String, ByVal subitem As ToolStripMenuItem, ByVal policehebreu As Font)
        Derives.DropDownItems.Clear()
        Derives.Font = policehebreu
        If InStr(pref, "Ne pas", CompareMethod.Binary) Then Exit Sub
        TrouverDerives_Strong("hébreu", "", strong, lst_strong_derives, lst_mots_derives)
        subitem = New ToolStripMenuItem(lst_mots_derives, My.Resources.mdr_strong, Nothing, lst_strong_derives)
        If lst_mots_derives <> "" Then
            Derives.Enabled = True
            tabl_deriv = lst_mots_derives.Split(" ")
            tabl_strong_deriv = lst_strong_derives.Split(" ")
            ' Both arrays are read with the same index, so the Strong list must hold at least as
            ' many entries as the word list, or the indexing throws.
            For i As Integer = LBound(tabl_deriv) To UBound(tabl_deriv)
                mot = tabl_deriv(i)
                strong = tabl_strong_deriv(i)
                subitem = New ToolStripMenuItem(mot, My.Resources.mdr_strong, Nothing, strong)
                Derives.DropDownItems.Add(subitem)
                ' DropDownItems(i) is the item just added only because the collection was cleared
                ' at the start and items are appended in order.
                Derives.DropDownItems(i).ToolTipText = strong
                AddHandler subitem.Click, AddressOf Clic_sur_Derives_Click
            Next
            Derives.DropDownItems.Add(subitem)
            Exit Sub
        End If
        ' Reached only when no derived word was found.
        Derives.Enabled = False
    End Sub

    Public Sub MenuContextuel_RTF_MAJ_Definir(ByVal lemme_uni_cantille As String, ByVal policehebreu As Font)
        If lemme_uni_cantille <> "" Then Definir.Text = lemme_uni_cantille & " Définir" Else Definir.Text = "Définir"
        Definir.Enabled = True
        Definir.Font = policehebreu
    End Sub

#End Region

#Region "Emplois"

    ''' <summary>
    ''' Closing and disposing the default frmStats instance makes the next reference create a new
    ''' form, so an open statistics window is rebuilt instead of reused. The word and Strong number
    ''' are read back from the Emplois item's own text and tooltip.
    ''' </summary>
    Private Sub Emplois_Click(sender As System.Object, e As System.EventArgs) Handles Emplois.Click
        ' Rafaichir lorsque la fenêtre est déjà active
        frmStats.Close()
        frmStats.Dispose()
        Dim mot As String = Emplois.Text
        Dim strong As String = Emplois.ToolTipText
        mot = Replace(mot, "Emplois de", "")
        Afficher_Stats_Emplois_Mot(mot, strong)
    End Sub


    ''' <summary>
    ''' A "_X" suffix on the Strong number means the list is computed and stored but the statistics
    ''' window is not shown. Any exception while reading or parsing is swallowed. Lines gathered
    ''' before it are still shown, and if there are none, control falls through to the English-file
    ''' variant.
    ''' </summary>
    Public Sub Afficher_Stats_Emplois_Mot(ByVal mot As String, ByVal strong As String)

        ' Présenter les emplois du mot selectioné de l'hébreu biblique
        mot = Trim(mot)

        Dim Retenir_Selection As String = ""
        Dim AfficherFenetreStats As Boolean = True

        If InStr(strong, "_X") Then
            AfficherFenetreStats = False
            strong = Replace(strong, "_X", "")
        End If

        ' Charger la liste de tous les versets de la bible
        Dim fichier As String = ""
        EmplacementDuFichier(135, fichier)
        Dim sr As New IO.StreamReader(fichier)
        Dim lect_Fichier_Dates As String = ""
        Dim lect_Fichier_Dates_Ligne As String = ""
        Dim lect_Fichier_Dates_Ligne_Ecriture As String = ""
        Dim noversetlu As String = ""
        Dim Tableau() As String = Nothing
        Try
            lect_Fichier_Dates = sr.ReadToEnd
            sr.Close()
            ' ----------------STATS--------------
            If InStr(lect_Fichier_Dates, strong & "|") Then
                ' The record starts at the first occurrence of the number followed by "|", and the
                ' next two cuts skip two pipes. For "H1|a|x 1,y 2;z" the text left is "x 1,y 2;z",
                ' up to the end of that line.
                lect_Fichier_Dates = Mid(lect_Fichier_Dates, InStr(lect_Fichier_Dates, strong & "|"), lect_Fichier_Dates.Length)
                lect_Fichier_Dates = Mid(lect_Fichier_Dates, InStr(lect_Fichier_Dates, "|") + 1, lect_Fichier_Dates.Length)
                lect_Fichier_Dates = Mid(lect_Fichier_Dates, InStr(lect_Fichier_Dates, "|") + 1, lect_Fichier_Dates.Length)
                ' Mid stops at the carriage return of the line break, which the next replacements
                ' remove. Commas then become line breaks, so each entry sits on its own line.
                lect_Fichier_Dates = Mid(lect_Fichier_Dates, 1, InStr(lect_Fichier_Dates, vbNewLine))
                lect_Fichier_Dates = Replace(lect_Fichier_Dates, vbNewLine, "")
                lect_Fichier_Dates = Replace(lect_Fichier_Dates, vbCr, "")
                lect_Fichier_Dates = Replace(lect_Fichier_Dates, ",", vbNewLine)
                ' ----------------STATS--------------
                lect_Fichier_Dates_Ligne_Ecriture = Mid(lect_Fichier_Dates, InStr(lect_Fichier_Dates, ";") + 1, lect_Fichier_Dates.Length)
                ' Only the part before the first ";" is kept. With no ";" the length given to Mid
                ' is -1, which throws, and the empty result leads to the fallback.
                lect_Fichier_Dates = Mid(lect_Fichier_Dates, 1, InStr(lect_Fichier_Dates, ";") - 1)
                ' A list whose last character is not a digit goes straight to the English-file
                ' variant.
                If IsNumeric(Strings.Right(lect_Fichier_Dates, 1)) = False Then GoTo aller_au_on_erreur_resume_next
                ' Splitting on carriage returns leaves each line feed at the start of the next
                ' entry, which the loop strips.
                Tableau = lect_Fichier_Dates.Split(vbCr)
                For Each lect_Fichier_Dates In Tableau
                    ' ----------------STATS--------------
                    lect_Fichier_Dates = StrReverse(lect_Fichier_Dates)
                    lect_Fichier_Dates = Replace(lect_Fichier_Dates, vbLf, "")
                    ' Reversing makes the last space-separated token come first. For "abc 12" the
                    ' reversed text is "21 cba", the token is "21", and reversing it again gives
                    ' "12". An entry with no space makes Mid throw and ends the loop.
                    noversetlu = Mid(lect_Fichier_Dates, 1, InStr(lect_Fichier_Dates, " ") - 1)
                    noversetlu = StrReverse(noversetlu)
                    ' Val always returns a number, so this branch runs for every entry. The text
                    ' is put back in order and every occurrence of the token is removed from it.
                    If IsNumeric(Val(noversetlu)) = True Then
                        lect_Fichier_Dates = StrReverse(lect_Fichier_Dates)
                        lect_Fichier_Dates = Replace(lect_Fichier_Dates, noversetlu, "")
                    End If
                    ' ----------------STATS--------------
                    'a) constitution de la liste à ajouter dans ficheretudes
                    lect_Fichier_Dates_Ligne = lect_Fichier_Dates_Ligne & vbNewLine & Trim(lect_Fichier_Dates) & "," & noversetlu
                    'b) constitution de la liste des versets sélectionnés
                    Retenir_Selection = Retenir_Selection & "|" & Trim(lect_Fichier_Dates) & "," & noversetlu
                    ' ----------------STATS--------------
                Next
            End If
        Catch ex As Exception
        End Try
        ' ----------------STATS--------------
        If lect_Fichier_Dates_Ligne <> "" Then
            ' Vider le fichier KB_Etudes : notes personnelles et scan
            EmplacementDuFichier(58, fichier)
            ' Each line was prefixed with a two-character line break, so starting at position 3
            ' drops only the first one before the list is saved.
            lect_Fichier_Dates_Ligne = Mid(lect_Fichier_Dates_Ligne, 3, lect_Fichier_Dates_Ligne.Length)
            EnregistreCeDocument(lect_Fichier_Dates_Ligne, fichier)
            ' Puisque l'actualisation de la liste des versets cités dans le commentaire 
            ' nécessite un déplacement sur le mot, le processus lancé qui accompagne la routine 
            ' StatsCommentaires_Click va mettre ce texte qui sera exploité
            Clipboard.Clear()
            ' Each entry was appended as "|text,token", so the clipboard text begins with a pipe.
            Clipboard.SetText(Retenir_Selection)
            ' The tooltip is set only around the AfficherStats call and cleared right after it.
            frmMain.btnStats.ToolTipText = "emplois"
            frmStats.AfficherStats("emplois")
            ' With "_X" the form is filled but not shown, and its title is still extended.
            If AfficherFenetreStats = True Then frmStats.Show()
            frmMain.btnStats.ToolTipText = ""
            frmStats.Text = frmStats.Text & " : emplois de " & mot.ToString & " dans LSG"

            Exit Sub
        End If
' Reached by the GoTo above, or by falling through when no entry was collected, including after a
' swallowed exception.
aller_au_on_erreur_resume_next:
        ' Si aucun résultat pour la Louis Segond c'est que c'est un mot araméen
        Afficher_Stats_Emplois_Mot_Anglais(mot, strong)
    End Sub

    ''' <summary>
    ''' Records in the chosen file start with a line holding "@" plus the full Strong number and run
    ''' to the next "@". "H" selects one file and any other letter the other. Nothing is shown when
    ''' no entry matches.
    ''' </summary>
    Public Sub Afficher_Stats_Emplois_Mot_Anglais(ByVal mot As String, ByVal strong As String)

        'Si le mot est hébreu, afficher emlois dans le lxx et le bhti dans la syntaxe araméenne
        'Si le mot est grec, afficher emlois dans le ngt

        mot = Trim(mot)

        Dim Retenir_Selection As String = ""
        Dim AfficherFenetreStats As Boolean = True

        If InStr(strong, "_X") Then
            strong = Replace(strong, "_X", "")
            AfficherFenetreStats = False
        End If

        ' The first character is kept as the letter and the rest as the number. A bare "H" or "G"
        ' leaves no number and ends with a message.
        Dim debut_lettre As String = Mid(strong, 1, 1)
        strong = Mid(strong, 2, strong.Length)

        If debut_lettre & strong = "H" Or debut_lettre & strong = "G" Then
            MessageBox.Show("Aucune analyse des emplois pour ce mot.", "Emplois", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim fichier_emplois As String = ""
        If debut_lettre = "H" Then EmplacementDuFichier(109, fichier_emplois) Else EmplacementDuFichier(110, fichier_emplois)
        Dim sr As New IO.StreamReader(fichier_emplois)
        Dim lect_Fichier_Dates As String = ""
        Dim lect_Fichier_Dates_Ligne As String = ""
        Dim noversetlu As String = ""
        Dim Tableau() As String = Nothing
        Try
            lect_Fichier_Dates = sr.ReadToEnd
            sr.Close()
            ' ----------------STATS--------------
            If InStr(lect_Fichier_Dates, "@" & debut_lettre & strong & vbNewLine) Then
                lect_Fichier_Dates = Mid(lect_Fichier_Dates, InStr(lect_Fichier_Dates, "@" & debut_lettre & strong & vbNewLine), lect_Fichier_Dates.Length)
                ' Skipping the "@", the letter and the digits starts the text at the header's line
                ' break. For "@H430" the number is 3 long, so text resumes at position 6.
                lect_Fichier_Dates = Mid(lect_Fichier_Dates, strong.Length + 3, lect_Fichier_Dates.Length)
                ' The cut keeps everything up to and including the next "@". The file's last
                ' record has no following "@", so the length is 0 and it yields nothing.
                lect_Fichier_Dates = Mid(lect_Fichier_Dates, 1, InStr(lect_Fichier_Dates, "@"))
                Tableau = lect_Fichier_Dates.Split(vbCr)
                For Each lect_Fichier_Dates In Tableau
                    lect_Fichier_Dates = Replace(lect_Fichier_Dates, vbLf, "")
                    ' Only lines that contain a comma, end in a digit and contain neither "_" nor
                    ' ":" count as entries.
                    If InStr(lect_Fichier_Dates, "_") = 0 And InStr(lect_Fichier_Dates, ",") <> 0 And IsNumeric(Strings.Right(lect_Fichier_Dates, 1)) And InStr(lect_Fichier_Dates, ":") = 0 Then
                        ' noversetlu is never set in this method, so each clipboard entry ends
                        ' with a bare comma, unlike the saved lines.
                        If Trim(lect_Fichier_Dates) <> "" Then lect_Fichier_Dates_Ligne = lect_Fichier_Dates_Ligne & vbNewLine & Trim(lect_Fichier_Dates)
                        ' ----------------STATS--------------
                        If Trim(lect_Fichier_Dates) <> "" Then Retenir_Selection = Retenir_Selection & "|" & Trim(lect_Fichier_Dates) & "," & noversetlu
                        ' ----------------STATS--------------
                    End If
                Next

            End If
        Catch ex As Exception
        End Try
        ' ----------------STATS--------------
        If lect_Fichier_Dates_Ligne <> "" Then
            ' Vider le fichier KB_Etudes : notes personnelles et scan
            EmplacementDuFichier(58, fichier_emplois)
            lect_Fichier_Dates_Ligne = Mid(lect_Fichier_Dates_Ligne, 3, lect_Fichier_Dates_Ligne.Length)
            EnregistreCeDocument(lect_Fichier_Dates_Ligne, fichier_emplois)
            ' Puisque l'actualisation de la liste des versets cités dans le commentaire 
            ' nécessite un déplacement sur le mot, le processus lancé qui accompagne la routine 
            ' StatsCommentaires_Click va mettre ce texte qui sera exploité
            Clipboard.Clear()
            Clipboard.SetText(Retenir_Selection)

            frmMain.btnStats.ToolTipText = "emplois"
            frmStats.AfficherStats("emplois")
            If AfficherFenetreStats = True Then frmStats.Show()
            frmMain.btnStats.ToolTipText = ""
            frmStats.Text = frmStats.Text & " : emplois de " & mot.ToString & " dans LSG"

        End If

    End Sub

    ''' <summary>
    ''' Takes the value of the first "key;value" line whose key equals the Strong number exactly.
    ''' The ByRef result keeps its incoming value when nothing matches, and that value is still
    ''' copied to frmMain.Infos2. A line with no ";" makes Mid throw, and the error is logged and
    ''' ends the scan.
    ''' </summary>
    Public Sub Information_RoisIsrael(ByVal strong As String, ByRef rois_israel As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        EmplacementDuFichier(504, fichier)
        Dim sr As New IO.StreamReader(fichier)
        Try
            While sr.Peek <> -1
                ' Lecture du verset
                ligne = sr.ReadLine
                If Mid(ligne, 1, InStr(ligne, ";") - 1) = strong Then
                    rois_israel = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try
        sr.Close()
        frmMain.Infos2.Text = rois_israel.ToString
    End Sub

    ''' <summary>
    ''' The number may sit in any inner field, and the first line containing ";number;" is used. The
    ''' first two fields are dropped and the remaining semicolons become spaces, so "a;b;c;d" with
    ''' number "b" gives "c d".
    ''' </summary>
    Public Sub Information_Calendrier(ByVal strong As String, ByRef calendrier As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        EmplacementDuFichier(506, fichier)
        Dim sr As New IO.StreamReader(fichier)
        Try
            While sr.Peek <> -1
                ' Lecture du verset
                ligne = sr.ReadLine
                If InStr(ligne, ";" & strong & ";") <> 0 Then
                    calendrier = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try
        sr.Close()
        If calendrier <> "" Then
            calendrier = Mid(calendrier, InStr(calendrier, ";") + 1, calendrier.Length)
            calendrier = Replace(calendrier, ";", " ")
        End If
        frmMain.Infos2.Text = calendrier.ToString
    End Sub

    ''' <summary>
    ''' After ATouNT, a livre of "NT" gives the "G" prefix and any other value gives "H". The first
    ''' line containing ";H5;" (for number 5) loses its first two fields, and the rest is joined
    ''' with spaces, so "a;H5;b;c" gives "b c".
    ''' </summary>
    Public Sub Information_PoidsMesures(ByVal livre As String, ByVal strong As String, ByRef poidsmesures As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        EmplacementDuFichier(507, fichier)
        Dim sr As New IO.StreamReader(fichier)

        ATouNT(livre, livre)
        If livre <> "NT" Then strong = "H" & strong Else strong = "G" & strong

        Try
            While sr.Peek <> -1
                ' Lecture du verset
                ligne = sr.ReadLine
                If InStr(ligne, ";" & strong & ";") <> 0 Then
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    ligne = Mid(ligne, InStr(ligne, ";") + 1)
                    poidsmesures = Replace(ligne, ";", " ")
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try
        sr.Close()
        frmMain.Infos2.Text = poidsmesures
    End Sub
#End Region

    ''' <summary>
    ''' Closing this window brings the main form back with the caret in its concordance box.
    ''' </summary>
    Private Sub frmRTF_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmMain.Show()
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
    End Sub

    ''' <summary>
    ''' Layout runs on every layout pass, including resizes, so focus keeps returning to the main
    ''' form's concordance box.
    ''' </summary>
    Private Sub frmRTF_Layout(sender As System.Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        frmMain.txtConcordance.Focus()
    End Sub

    ''' <summary>
    ''' Shows the rest of the first line that begins with the word followed by ";" in frmMsg, with
    ''' the Yes and No buttons hidden.
    ''' </summary>
    Private Sub Afficher_NotesSHY(ByVal mot As String)
        Dim fichier As String = ""
        EmplacementDuFichier(604, fichier)
        Dim sr As New IO.StreamReader(fichier)
        Dim ligne As String = ""
        Dim Afficher_Note As String = ""
        Try
            While sr.Peek <> -1
                ' Lecture du mot
                ligne = sr.ReadLine
                If Strings.Left(ligne, mot.Length + 1) = mot & ";" Then
                    Afficher_Note = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log("frmRTF.AfficherNotesSHY : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        sr.Close()
        If Afficher_Note <> "" Then
            frmMsg.txtMsg.Text = Afficher_Note.ToString
            ' SendKeys.Send does not wait for the keys to be handled, so they reach whichever
            ' window holds focus when they are processed.
            SendKeys.Send("{LEFT}")
            SendKeys.Send("{HOME}")
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.Text = "Note " & mot.ToString
            frmMsg.Focus()
            frmMsg.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' The first pass matches "book chap:verse " with a trailing space, so verse 1 does not match
    ''' verse 10. It stops at the first line of that verse even when that line holds no note for the
    ''' word. If nothing was found, a second pass searches the whole chapter and stops only at a
    ''' line that holds the note.
    ''' </summary>
    Private Sub Afficher_NotesBJC(ByVal mot As String)
        Dim fichier As String = ""
        EmplacementDuFichier(942, fichier)
        Dim sr As New IO.StreamReader(fichier)
        Dim ligne As String = ""
        Dim Afficher_Note As String = ""

        Dim livre_en_lettres As String = ""
        Dim chap As String = ""
        Dim v As String = ""
        Dim livre As String = ""
        Dim mot_originel As String = ""

        DeterminerPassage_FeuilleActive(livre_en_lettres, chap, v, mot_originel)
        DecodeAbrev(livre_en_lettres, livre)
        Dim Limitation As String = livre & " " & chap & ":" & v & " "

        Try
            While sr.Peek <> -1
                ' Lecture de la ligne
                ligne = sr.ReadLine
                If InStr(ligne, Limitation) <> 0 Then
                    If InStr(ligne, mot & "*<note") Then
                        ligne = Mid(ligne, InStr(ligne, mot & "*<note"))
                        ligne = Mid(ligne, InStr(ligne, ">") + 1)
                        ' The text runs from the first ">" after the marker to two characters
                        ' before "</". For "mot*<note n=1>Texte.</note>" the result is "Texte",
                        ' without the character before the tag. A line with no "</" gives a
                        ' negative length, which throws and is logged.
                        ligne = Mid(ligne, 1, InStr(ligne, "</") - 2)
                        Afficher_Note = ligne
                    End If
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log("frmRTF.AfficherNotesBFC : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        sr.Close()
        If Afficher_Note = "" Then
            ' The first reader is closed, so a new one reads the file again from the top.
            sr = New IO.StreamReader(fichier)
            Limitation = livre & " " & chap & ":"
            Try
                While sr.Peek <> -1
                    ' Lecture de la ligne
                    ligne = sr.ReadLine
                    If InStr(ligne, Limitation) <> 0 Then
                        If InStr(ligne, mot & "*<note") Then
                            ligne = Mid(ligne, InStr(ligne, mot & "*<note"))
                            ligne = Mid(ligne, InStr(ligne, ">") + 1)
                            ligne = Mid(ligne, 1, InStr(ligne, "</") - 2)
                            Afficher_Note = ligne
                            Exit While
                        End If
                    End If
                End While
            Catch ex As Exception
                BP_Log("frmRTF.AfficherNotesBJC : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
            sr.Close()
        End If
        If Afficher_Note <> "" Then
            frmMsg.txtMsg.Text = Afficher_Note.ToString
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.Text = "Note " & mot.ToString
            ' Focus moves off the text box and its selection is cleared before the dialog opens.
            frmMsg.pctImage.Focus()
            frmMsg.txtMsg.DeselectAll()
            frmMsg.ShowDialog()
        End If

    End Sub


    ''' <summary>
    ''' Whenever the RTF box is shown, hidden or resized, focus is handed back to the main form's
    ''' concordance box.
    ''' </summary>
    Private Sub RTF_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles RTF.VisibleChanged
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
    End Sub

    Private Sub RTF_SizeChanged(sender As System.Object, e As System.EventArgs) Handles RTF.SizeChanged
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
    End Sub

End Class
