' Holds a list of passage entries written as "version - book chapter:verse". When one is chosen,
' it parses the entry back into frmMain's book, chapter and verse fields and opens that passage
' there. btnEffacer reseeds the list from frmMain's current fields in that same format, which the
' selection handler depends on. The close button and Escape hide the form rather than closing it,
' so the instance and its list stay alive.
Option Compare Text
Imports Bible_Parser.frmMain
Imports System.IO
Public Class frmPericopes

    Private Sub frmPericopes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This works out to a fixed top of 85, whatever frmMain's height is.
        Me.Top = frmMain.Height - (frmMain.Height - 85)
        Me.Left = 75
        lstPericopes.Focus()
        ' Focusing the list and then the button leaves the close button holding focus, so Escape
        ' reaches its KeyDown handler.
        btn_CC_Close.Focus()

        If "" <> "" Then
            Dim Fichier As String = ""
            Dim strLine As String = ""
            EmplacementDuFichier(520, Fichier)
            Dim objFiches As New StreamReader(Fichier)
            Dim histoDM As String = ""
            Do While objFiches.Peek() <> -1
                strLine = objFiches.ReadLine
                If Not strLine = "" Then
                    histoDM = histoDM & vbNewLine & strLine
                End If
            Loop
            objFiches.Close()
            Dim TxtSplit() As String
            TxtSplit = histoDM.Split(vbCr)
            For compte = UBound(TxtSplit) To LBound(TxtSplit) Step -1
                strLine = TxtSplit(compte)
                strLine = Replace(strLine, vbLf, "")
                If Not strLine = "" Then
                    lstPericopes.Items.Add(strLine)
                End If
            Next
        End If
    End Sub


    Private Sub lstPericopes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPericopes.SelectedIndexChanged
        Dim strLine As String
        strLine = lstPericopes.Text
        If strLine = "" Then Exit Sub
        ' Parsing runs on the reversed text so each piece is found from the end. For "NA27 - Jean
        ' 3:16" the reversed text is "61:3 naeJ - 72AN", giving verse "61", chapter "3" and book
        ' "naeJ ", which are reversed back to "16", "3" and " Jean". A book name may contain
        ' spaces, but a "-" inside it would cut it short.
        strLine = StrReverse(strLine)
        Dim book As String = ""
        Dim chapter As String = ""
        Dim verse As String = ""
        Dim ConcordanceVerseExact As String = ""

        verse = Mid(strLine, 1, InStr(strLine, ":", CompareMethod.Text) - 1)
        strLine = Mid(strLine, InStr(strLine, ":", CompareMethod.Text) + 1, strLine.Length)

        chapter = Mid(strLine, 1, InStr(strLine, " ", CompareMethod.Text) - 1)
        strLine = Mid(strLine, InStr(strLine, " ", CompareMethod.Text) + 1, strLine.Length)

        book = Mid(strLine, 1, InStr(strLine, "-", CompareMethod.Text) - 1)
        book = StrReverse(book)
        chapter = StrReverse(chapter)
        verse = StrReverse(verse)

        strLine = lstPericopes.Text
        ' The first word of the original entry is the version, e.g. "NA27".
        ConcordanceVerseExact = Mid(strLine, 1, InStr(strLine, " ", CompareMethod.Text) - 1)

        With frmMain
            .cboLivres.Text = Trim(book)
            .txtChapitre.Text = chapter
            .txtVerset.Text = verse
        End With

        ConcordanceVerseExact = Trim(ConcordanceVerseExact)
        ConcordanceVerseExact = Replace(ConcordanceVerseExact, Chr(13) & Chr(10), "")

        ' EXE and COM entries trigger frmMain's btnInfoContextuelles or btnCommentaires click
        ' instead of calling LireBible_BW.
        Select Case ConcordanceVerseExact
            Case "EXE"
                frmMain.btnInfoContextuelles.PerformClick()
            Case "COM"
                frmMain.btnCommentaires.PerformClick()
            Case Else
                frmMain.LireBible_BW(book, chapter, verse, ConcordanceVerseExact, "", "", True)
                frmMain.Show()
        End Select

        lstPericopes.Focus()
        btn_CC_Close.Focus()

        Me.Hide()
        frmMain.Show()
        frmMain.txtConcordance.Focus()
    End Sub

    Private Sub btn_CC_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CC_Close.Click
        Me.Hide()
    End Sub

    Private Sub btnEffacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEffacer.Click
        lstPericopes.Items.Clear()
        Dim strLine As String
        With frmMain
            ' This is the same format the selection handler parses back, so changing one means
            ' changing the other.
            strLine = .txtVersion.Text & " - " & .cboLivres.Text & " " & .txtChapitre.Text & ":" & .txtVerset.Text
        End With
        lstPericopes.Items.Add(strLine)
    End Sub

    Private Sub btn_CC_Close_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btn_CC_Close.KeyPress
    End Sub

    Private Sub btn_CC_Close_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn_CC_Close.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Hide()
        End If
    End Sub
    Private Sub frmPericopes_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
