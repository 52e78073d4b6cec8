' Provides a three-step Bible navigator and a text search for the version named in
' frmMain.txtVersion. Clicking a book fills the chapter list, clicking a chapter fills the verse
' list, and clicking a verse writes the choices into frmMain before calling
' frmMain.ToolStripButton3_Click. The chapter and verse lists are read from a file found through
' QuelFichier_NbreChapitresVersets and EmplacementDuFichier. A book must be clicked before a
' chapter, because the verse fill reads the book back from frmMain.cboLivres. Typed text is
' matched against a second file, and a clicked match is parsed into book, chapter and verse.
Option Compare Text
Imports System.IO
Public Class frmNavigationVerset

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The form opens at 383 by 603 pixels, its collapsed size; 493 is the height used when
    ''' lstSuggest is shown.
    ''' </summary>
    Private Sub frmNavigationVerset_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 86
        Me.Left = 79
        RemplirLivres()
        Me.Height = 383
        Me.Width = 603
    End Sub
    ''' <summary>
    ''' Short list labels are widened to full book names before being stored; lstVersets_Click
    ''' repeats the same mapping, so the two must be kept in step.
    ''' </summary>
    Private Sub lstLivres_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLivres.Click
        Dim vlivre As String = ""
        vlivre = Me.lstLivres.Text
        If vlivre = "Cantique" Then vlivre = "Cantique des cantiques"
        If vlivre = "Prol.du Siracide" Then vlivre = "Prologue du Siracide"
        If vlivre = "Ps.de Salomon" Then vlivre = "Psaumes de Salomon"
        frmMain.cboLivres.Text = vlivre
        Me.TabControl1.SelectedTab = Me.TabPage2
        RemplirNombreDeChapitresDeCeLivre(vlivre)
    End Sub
    Private Sub RemplirNombreDeChapitresDeCeLivre(livre As String)
        Dim vEmplacement As String = ""
        Dim vFichiers As String = ""
        ' The version picks a file identifier, and EmplacementDuFichier turns that identifier into
        ' the path that is opened.
        QuelFichier_NbreChapitresVersets(frmMain.txtVersion.Text, vFichiers)
        EmplacementDuFichier(vFichiers, vEmplacement)
        Dim MyFile As New IO.StreamReader(vEmplacement)
        Dim vLigne As String = ""
        Dim vAbrev As String = ""
        DecodeAbrev(livre, vAbrev)
        ' If DecodeAbrev gives no abbreviation, lines are matched on the full book name instead.
        If vAbrev = "" Then vAbrev = livre
        Dim vChapitre As String = ""
        Dim vChapitrePrec As String = ""

        lstChapitres.Items.Clear()

        Try
            Do While MyFile.Peek <> -1 ' Jusqu'à la fin du fichier
                vLigne = MyFile.ReadLine()
                ' This is a case-insensitive prefix test because of Option Compare Text; with
                ' vAbrev "Abc", the line "Abc 3:1" matches because its first four characters are
                ' "Abc ".
                If Mid(vLigne, 1, vAbrev.Length + 1) = vAbrev & " " Then
                    ' The chapter is the text between the first space and the first colon, so "Abc
                    ' 3:1" gives "3".
                    vChapitre = Mid(vLigne, InStr(vLigne, " ", CompareMethod.Text) + 1, Len(vLigne))
                    vChapitre = Mid(vChapitre, 1, InStr(vChapitre, ":", CompareMethod.Text) - 1)
                    lstChapitres.Items.Add(vChapitre)
                    ' This reads on while the lines still contain the abbreviation, so a book's
                    ' lines must follow one another. At end of file ReadLine returns Nothing,
                    ' InStr gives 0, and the loop ends.
                    Do
                        vLigne = MyFile.ReadLine
                        If InStr(vLigne, vAbrev, CompareMethod.Text) = 0 Then Exit Do
                        vChapitre = Mid(vLigne, InStr(vLigne, " ", CompareMethod.Text) + 1, Len(vLigne))
                        vChapitre = Mid(vChapitre, 1, InStr(vChapitre, ":", CompareMethod.Text) - 1)
                        ' An empty vChapitrePrec counts as Nothing, so the first inner line is
                        ' never added. For the lines "Abc 1:1", "Abc 1:2" and "Abc 2:1", the list
                        ' holds "1" from the outer match and then "2" when the chapter changes.
                        If vChapitre <> vChapitrePrec And vChapitrePrec <> Nothing Then
                            lstChapitres.Items.Add(vChapitre)
                        End If
                        vChapitrePrec = vChapitre
                    Loop
                    ' Once the book's block has been read, the rest of the file is skipped.
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ' Any read error is logged, and the list keeps whatever was added before the error.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        MyFile.Close()
    End Sub
    ''' <summary>
    ''' The verse fill reads the book from frmMain.cboLivres, which was set by the earlier book
    ''' click.
    ''' </summary>
    Private Sub lstChapitres_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstChapitres.Click
        Dim vChapitre As String = lstChapitres.Text
        frmMain.txtChapitre.Text = vChapitre
        RemplirNombreDeVersetsDeCeChapitre(vChapitre)
        Me.TabControl1.SelectedTab = Me.TabPage3
    End Sub
    Private Sub RemplirNombreDeVersetsDeCeChapitre(chapitre As String)
        Dim vEmplacement As String = ""
        Dim vFichier As String = ""
        QuelFichier_NbreChapitresVersets(frmMain.txtVersion.Text, vFichier)
        EmplacementDuFichier(vFichier, vEmplacement)

        Dim MyFile As New IO.StreamReader(vEmplacement)
        Dim vLine As String = ""
        Dim vAbrev As String = ""
        Dim vLivre As String = frmMain.cboLivres.Text
        DecodeAbrev(vLivre, vAbrev)
        If vAbrev = "" Then vAbrev = vLivre
        ' Lines must start with either the abbreviated or the full book name, as in "Abc 3:".
        ' The verse is the text after the first colon.
        Dim vAbrevChapitre As String = vAbrev & " " & chapitre & ":"
        Dim vLongChapitre As String = vLivre & " " & chapitre & ":"
        Dim vVerset As String = ""

        lstVersets.Items.Clear()

        Try
            ' Unlike the chapter fill, this scan reads the whole file and keeps every line that
            ' starts with either prefix.
            Do While MyFile.Peek <> -1 ' Jusqu'à la fin du fichier
                vLine = MyFile.ReadLine()
                If InStr(vLine, vAbrevChapitre, CompareMethod.Text) = 1 Or _
                    InStr(vLine, vLongChapitre, CompareMethod.Text) = 1 Then
                    vVerset = Mid(vLine, InStr(vLine, ":", CompareMethod.Text) + 1, Len(vLine))
                    lstVersets.Items.Add(vVerset)
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        MyFile.Close()
    End Sub
    Private Sub lstVersets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstVersets.Click
        Dim vVerset As String = lstVersets.Text
        frmMain.txtVerset.Text = vVerset

        ' The path is written with backslashes and then converted to the platform separator, so it
        ' also resolves where the separator is "/".
        Dim vImg As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & frmMain.txtVersion.Text & ".jpg"
        frmMain.pctVersion.Load(vImg.Replace("\"c, IO.Path.DirectorySeparatorChar))

        Dim vLivreComplet As String = Me.lstLivres.Text
        If vLivreComplet = "Cantique" Then vLivreComplet = "Cantique des cantiques"
        If vLivreComplet = "Prol.du Siracide" Then vLivreComplet = "Prologue du Siracide"
        If vLivreComplet = "Ps.de Salomon" Then vLivreComplet = "Psaumes de Salomon"
        frmMain.cboLivres.Text = vLivreComplet
        frmMain.txtChapitre.Text = Me.lstChapitres.Text
        frmMain.txtVerset.Text = Me.lstVersets.Text

        ' This runs only after cboLivres, txtChapitre and txtVerset have all been set.
        frmMain.ToolStripButton3_Click(sender, e)
        ' Hiding raises VisibleChanged, which brings frmMain back and closes this form.
        Me.Hide()
        frmMain.Focus()
        frmMain.txtConcordance.Focus()

        frmMain.Show()
        frmMain.Focus()
    End Sub
    Private Sub txtConcordance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConcordance.Click
        Me.Height = 383
        Me.Width = 603
        txtConcordance.Text = ""
        lstSuggest.Visible = False
    End Sub
    ''' <summary>
    ''' When the text is longer than 4 characters, the search runs again on key release, in addition
    ''' to the run in TextChanged.
    ''' </summary>
    Private Sub txtConcordance_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                        Handles txtConcordance.KeyUp
        Dim vtxt As String = txtConcordance.Text
        Dim vP As New AutoCompleteStringCollection
        ' Si l'utilisateur a entré plus de 4 caractères dans la case de concordance, on suggère les versets qui s'en rapprochent
        If vtxt.Length > 4 Then
            lstSuggest.Items.Clear()
            SuggereMoiDesPericopes(vtxt)
            txtConcordance.AutoCompleteCustomSource = vP
            txtConcordance.AutoCompleteMode = AutoCompleteMode.Suggest
        End If
    End Sub
    Private Sub SuggereMoiDesPericopes(ByRef txt As String)
        ' Donne une liste déroulante des versets approchants par rapport à la recherche de l'utilisateur
        Dim vEmplacement As String = ""
        Dim version As String = ""
        EtendueDeCetteVersion(frmMain.txtVersion.Text, version)

        ' The file searched depends on the extent from EtendueDeCetteVersion; any value other than
        ' "AT" or "NT" uses the third file.
        Select Case version
            Case "AT"
                EmplacementDuFichier("27", vEmplacement)
            Case "NT"
                EmplacementDuFichier("26", vEmplacement)
            Case Else
                EmplacementDuFichier("25", vEmplacement)
        End Select

        Dim MyFile As New IO.StreamReader(vEmplacement)
        Dim vLine As String = ""
        ' Lines that contain "@" are header lines: they set the current book and are never offered
        ' as matches.
        Dim vAbrev As String = "@"
        Dim vLivre As String = ""
        Dim vConcordance As String = ""


        Try
            Do While MyFile.Peek <> -1 ' Jusqu'à la fin du fichier
                vLine = MyFile.ReadLine()
                If InStr(vLine, "@", CompareMethod.Text) <> 0 Then
                    ' The book is everything after the first character, so "@Abc" gives "Abc".
                    vLivre = Mid(vLine, 2, Len(vLine))
                End If
                If InStr(vLine, vAbrev, CompareMethod.Text) = 0 And InStr(vLine, txt, CompareMethod.Text) <> 0 Then
                    ' The " - " separator is what lstSuggest_Click later splits on to recover the
                    ' book.
                    vConcordance = vLivre & " - " & vLine
                    lstSuggest.Items.Add(vConcordance)
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            MyFile.Close()
        End Try
    End Sub
    Private Sub txtConcordance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConcordance.TextChanged
        ' Lowercasing has no effect on matching, because InStr compares with CompareMethod.Text.
        Dim txt As String = txtConcordance.Text.ToLower
        lstSuggest.Visible = False
        ' Fewer than 3 characters leaves the list hidden without searching.
        If txt.Length < 3 Then Exit Sub
        lstSuggest.Items.Clear()
        SuggereMoiDesPericopes(txt)
        If lstSuggest.Items.Count < 1 Then
            ' Pas de concordance trouvée
            Me.Height = 383
            Exit Sub
        End If
        lstSuggest.Visible = True
        Me.Height = 493
        Me.Width = 603
    End Sub
    Private Sub txtConcordance_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtConcordance.KeyDown
        ' Backspace collapses the list. The TextChanged that follows the deletion can show it
        ' again if 3 or more characters remain.
        If e.KeyCode = Keys.Back Then
            lstSuggest.Items.Clear()
            lstSuggest.Visible = False
            Me.Height = 383
        End If
        ' Escape reloads the version image, hides this form and calls
        ' frmMain.ToolStripButton3_Click with the current values.
        If e.KeyCode = Keys.Escape Then
            Dim vImg As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & frmMain.txtVersion.Text & ".jpg"
            frmMain.pctVersion.Load(vImg.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Me.Hide()
            frmMain.ToolStripButton3_Click(sender, e)
            frmMain.Focus()
            frmMain.Show()
        End If
    End Sub
    Private Sub lstSuggest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSuggest.Click
        Dim vRet As String = lstSuggest.Text
        ' The book is the text before " -": in "Abc - x", "-" is at position 5, so Mid takes 3
        ' characters and gives "Abc".
        Dim vTxt As String = Mid(vRet, 1, InStr(vRet, "-", CompareMethod.Text) - 2)
        ' Mettre à jour la fenêtre principale
        frmMain.cboLivres.Text = Trim(vTxt)
        ' With no "(", the verse is set to 1 and the chapter is taken from the last
        ' space-separated word, up to its first ".". "Abc - text 3.1" gives the word "3.1", then
        ' "3".
        If InStr(vRet, "(", CompareMethod.Text) = 0 Then
            frmMain.txtVerset.Text = 1
            vRet = StrReverse(vRet)
            vRet = Mid(vRet, 1, InStr(vRet, " ", CompareMethod.Text) - 1)
            vRet = StrReverse(vRet)
            vRet = Mid(vRet, 1, InStr(vRet, ".", CompareMethod.Text) - 1)
            frmMain.txtChapitre.Text = vRet
            frmMain.ToolStripButton3_Click(sender, e)
            lstSuggest.Items.Clear()
            txtConcordance.Text = ""
            Me.Height = 493
            Me.Hide()
            Exit Sub
        End If

        Dim vRetChap As String = ""
        ' The chapter lies between the "(" and the next ".", so "(3.5-9)" gives "3".
        vRetChap = Mid(vRet, InStr(vRet, "(", CompareMethod.Text) + 1, Len(vRet))
        vRetChap = Mid(vRetChap, 1, InStr(vRetChap, ".", CompareMethod.Text) - 1)
        Dim vRetVers As String = ""
        ' The verse starts after the first "." that follows the "(" and ends before any "-":
        ' "(3.5-9)" gives "5".
        vRetVers = Mid(vRet, InStr(InStr(vRet, "(", CompareMethod.Text), vRet, ".", CompareMethod.Text) + 1, Len(vRet))
        ' InStr returns a position, and any nonzero value counts as True.
        If InStr(vRetVers, "-", CompareMethod.Text) Then
            vRetVers = Mid(vRetVers, 1, InStr(vRetVers, "-", CompareMethod.Text) - 1)
        End If

        frmMain.txtChapitre.Text = Trim(vRetChap)
        frmMain.txtVerset.Text = Trim(vRetVers)
        frmMain.ToolStripButton3_Click(sender, e)
        lstSuggest.Items.Clear()
        txtConcordance.Text = ""
        Me.Height = 493
        Me.Hide()
        frmMain.Focus()
        frmMain.Show()
    End Sub
    ''' <summary>
    ''' Escape on the tabs does the same as Escape in the search box, but hides the form first.
    ''' </summary>
    Private Sub TabControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Hide()
            Dim vImg As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & frmMain.txtVersion.Text & ".jpg"
            frmMain.pctVersion.Load(vImg.Replace("\"c, IO.Path.DirectorySeparatorChar))
            frmMain.ToolStripButton3_Click(sender, e)
            frmMain.Focus()
            frmMain.Show()
        End If
    End Sub
    ''' <summary>
    ''' The first line containing ",version," is cut at its first ";", and the result is mapped to
    ''' an extent. If no line matches, vLigne still holds the last line read, so the extent falls to
    ''' "NT".
    ''' </summary>
    Public Sub EtendueDeCetteVersion(ByRef version As String, ByRef etendue As String)
        Dim vEmplacement As String = ""

        EmplacementDuFichier("5", vEmplacement)

        Dim MyFile As New IO.StreamReader(vEmplacement)
        Dim vLigne As String = ""

        Try
            Do While MyFile.Peek <> -1
                vLigne = MyFile.ReadLine()
                If InStr(vLigne, "," & version & ",", CompareMethod.Text) Then
                    vLigne = Mid(vLigne, 1, InStr(vLigne, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.ToString + vbCrLf + ex.Message)
        End Try
        MyFile.Close()

        ' Option Compare Text makes these file-name cases case-insensitive.
        Select Case vLigne
            Case Is = "lst_AT_CP.bpf"
                vLigne = "AT"
            Case Is = "lst_Bible_CP.bpf"
                vLigne = "Bible"
            Case Else
                vLigne = "NT"
        End Select
        etendue = vLigne
    End Sub
    ''' <summary>
    ''' This returns the text after the first ";" of the first line containing "version;", so the
    ''' line "V1;30" gives "30". If no line matches, it returns "24". String.Contains compares
    ''' ordinally, so this match, unlike the InStr tests, is case-sensitive.
    ''' </summary>
    Public Sub QuelFichier_NbreChapitresVersets(ByVal vversion As String, ByRef fichier As String)
        Dim vEmplacement As String = ""

        EmplacementDuFichier(86, vEmplacement)

        Dim MyFile As New IO.StreamReader(vEmplacement)
        Dim FichExiste As Boolean = False
        Dim vFichier As String = ""

        Try
            Do While MyFile.Peek <> -1 And FichExiste = False ' Jusqu'à la fin du fichier
                vFichier = MyFile.ReadLine()
                If vFichier.Contains(vversion & ";") Then
                    FichExiste = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            MyFile.Close()
        End Try
        If FichExiste = True Then
            fichier = Mid(vFichier, InStr(vFichier, ";", CompareMethod.Text) + 1)
        Else
            fichier = "24"
        End If
    End Sub
    Private Sub btn_CC_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CC_Back.Click
        frmMain.Show()
        ' Mono disabled the hidden chooser too when this dialog was shown.
        frmChoixCorpus.Enabled = True
        ' ShowDialog blocks this handler until the chooser closes.
        frmChoixCorpus.ShowDialog()
    End Sub
    Private Sub btn_CC_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
        frmMain.Visible = True
        frmMain.Focus()
    End Sub
    ''' <summary>
    ''' Hovering over the two buttons puts a hint in frmMain.Info, and leaving them clears it.
    ''' </summary>
    Private Sub btn_CC_Back_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_CC_Back.MouseHover
        frmMain.Info.Text = "Changer de corpus"
    End Sub
    Private Sub btn_CC_Back_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_CC_Back.MouseLeave
        frmMain.Info.Text = ""
    End Sub
    Private Sub btn_CC_Close_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_CC_Close.MouseHover
        frmMain.Info.Text = "Fermer cette fenêtre"
    End Sub
    Private Sub btn_CC_Close_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_CC_Close.MouseLeave
        frmMain.Info.Text = ""
    End Sub
    Private Sub btn_CC_Close_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CC_Close.Click
        ' Errors from hiding or focusing are ignored; the Hide leads to Close through
        ' VisibleChanged.
        On Error Resume Next
        Me.Hide()
        frmMain.Visible = True
        frmMain.Focus()
    End Sub

    Private Sub lstVersets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstVersets.SelectedIndexChanged
        ' ShowDialog throws InvalidOperationException when frmMain is already visible, which it is
        ' after the line before. On Error Resume Next passes over that error.
        On Error Resume Next
        frmMain.Visible = True
        frmMain.Focus()
        frmMain.ShowDialog()
    End Sub

    ''' <summary>
    ''' Every Hide on this form ends here. frmMain is shown, its search box gets focus, and this
    ''' form is closed. Becoming visible does nothing.
    ''' </summary>
    Private Sub frmNavigationVerset_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        On Error Resume Next
        If Me.Visible = True Then
            Exit Sub
        End If
        frmMain.Visible = True
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
        Me.Close()
        frmMain.Visible = True
        frmMain.Focus()
    End Sub
End Class
