' Keeps a list of passages and, when one is chosen, points frmMain at it. A selected entry has the
' form "Version - Book Chapter:Verse". Its parts are parsed into frmMain's book, chapter and verse
' fields. The version code then decides whether frmMain opens its contextual-info view, its
' commentaries view, or reads the passage through LireBible_BW. The form is hidden rather than
' closed, so the list survives between showings.
Option Compare Text
Imports System.IO
Public Class frmPericopes


    Private Sub frmPericopes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This reduces to a fixed top of 85 pixels, whatever frmMain's height is.
        Me.Top = frmMain.Height - (frmMain.Height - 85)
        Me.Left = 75
        lstPericopes.Focus() : btn_CC_Close.Focus()
        If "" <> "" Then
            Dim fichier As String = ""
            Call EmplacementDuFichier(520, fichier)
            Dim strRead As New System.IO.StreamReader(fichier)
            Dim Ligne_Text As String = "" : Dim Ligne_Text_Tempo As String = ""
            Do While strRead.Peek <> -1
                Ligne_Text = strRead.ReadLine
                If Ligne_Text <> "" Then Ligne_Text_Tempo += vbNewLine & Ligne_Text
            Loop
            strRead.Close()
            ' Lines were joined with a leading newline each, so splitting on CR leaves LF prefixes
            ' to strip. The loop runs backward, so the file's last line is listed first.
            Dim TAB() As String = Ligne_Text_Tempo.Split(CChar(vbCr))
            For Compteur As Integer = UBound(TAB) To LBound(TAB) Step -1
                Ligne_Text = TAB(Compteur)
                Ligne_Text = Replace(Ligne_Text, vbLf, "")
                If Ligne_Text <> "" Then lstPericopes.Items.Add(Ligne_Text)
            Next Compteur
        End If
    End Sub

    Private Sub lstPericopes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPericopes.SelectedIndexChanged
        Dim Ligne_Text As String = lstPericopes.Text
        ' Reversing lets the fields be cut from the right, so a book name containing spaces stays
        ' whole. For example, "LSG - Genèse 1:3" reversed is "3:1 esènéG - GSL". That yields verse
        ' "3", chapter "1" and, after reversing back and trimming, book "Genèse".
        Ligne_Text = StrReverse(Ligne_Text)
        Dim Livre_String As String = "" : Dim Chap_String As String = "" : Dim Verset_String As String = "" : Dim Version_String As String = ""
        ' Valeur retournée -> xxx-xxx:xxx Genèse
        Verset_String = Mid(Ligne_Text, 1, InStr(Ligne_Text, ":") - 1)
        Ligne_Text = Mid(Ligne_Text, InStr(Ligne_Text, ":") + 1, Ligne_Text.Length)
        ' Valeur retournée -> xxx-xxx Genèse
        Chap_String = Mid(Ligne_Text, 1, InStr(Ligne_Text, " ") - 1)
        Ligne_Text = Mid(Ligne_Text, InStr(Ligne_Text, " ") + 1, Ligne_Text.Length)
        ' Valeur retournée -> xxx Genèse
        Livre_String = Mid(Ligne_Text, 1, InStr(Ligne_Text, "-") - 1)
        Livre_String = StrReverse(Livre_String)
        Chap_String = StrReverse(Chap_String)
        Verset_String = StrReverse(Verset_String)

        Ligne_Text = lstPericopes.Text
        ' The version is the first word of the unreversed entry, "LSG" in the example above.
        Version_String = Mid(Ligne_Text, 1, InStr(Ligne_Text, " ") - 1)

        frmMain.cboLivres.Text = Trim(Livre_String) : frmMain.txtChapitre.Text = Chap_String : frmMain.txtVerset.Text = Verset_String
        Version_String = Trim(Version_String)
        Version_String = Replace(Version_String, vbNewLine, "")
        ' "EXE" and "COM" are not versions. They trigger frmMain's contextual-info or commentaries
        ' buttons instead of reading text.
        Select Case Version_String
            Case "EXE"
                frmMain.btnInfoContextuelles.PerformClick()
            Case "COM"
                frmMain.btnCommentaires.PerformClick()
            Case Else
                frmMain.LireBible_BW(Livre_String, Chap_String, Verset_String, Version_String, "", "", True)
                frmMain.Show()
        End Select

        lstPericopes.Focus() : btn_CC_Close.Focus() : Me.Hide()

        frmMain.Show() : frmMain.txtConcordance.Focus()
    End Sub
    Private Sub btn_CC_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CC_Close.Click
        Me.Hide()
    End Sub
    Private Sub btnEffacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEffacer.Click
        ' The list is replaced by one entry for frmMain's current passage, built in the format
        ' that the selection handler parses.
        lstPericopes.Items.Clear()
        Dim Ligne_Text As String = frmMain.txtVersion.Text & " - " & frmMain.cboLivres.Text & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text
        lstPericopes.Items.Add(Ligne_Text)
    End Sub
    Private Sub btn_CC_Close_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn_CC_Close.KeyPress

    End Sub

    Private Sub btn_CC_Close_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn_CC_Close.KeyDown
        ' Escape hides the form, the same as the close button.
        If e.KeyCode = Keys.Escape Then Me.Hide()
    End Sub
End Class
