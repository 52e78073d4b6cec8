' Lets the user pick a saved query from the file that EmplacementDuFichier resolves for 631, where
' each line holds a name, a semicolon and the query text. Loading lists the names. Choosing one
' rereads the file, takes the text after the semicolon for the matching name and derives a version
' code from it. It then fills frmDonnees with both, enables its search button and closes.
Option Compare Text
Imports System.Math
Public Class frmOuvrirRequest


    Private Sub frmOuvrirRequest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Focus()
        Me.Top = Me.Top - 35
        Me.Left = Me.Left - 17
        Dim fichier As String = "" : Dim Ligne_Text As String = ""
        Call EmplacementDuFichier(631, fichier)

        Dim strRead As New System.IO.StreamReader(fichier)
        Try
            Do While strRead.Peek <> -1
                Ligne_Text = strRead.ReadLine
                ' The text before the first ";" is listed. A line with no ";" gives Mid a length
                ' of -1, which throws; the catch logs it and stops adding further lines.
                Ligne_Text = Mid(Ligne_Text, 1, InStr(Ligne_Text, ";") - 1)
                lst_Requete.Items.Add(Ligne_Text)
            Loop
        Catch ex As Exception
            BP_Log("frmOuvrirRequest.Load : " & ex.Message.ToString)
        End Try
        strRead.Close()
        Me.Focus()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Me.Dispose()
        Me.Close()
    End Sub

    Private Sub lst_Requete_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_Requete.SelectedIndexChanged
        Dim fichier As String = "" : Dim Ligne_Text As String = "" : Dim Version_Lue As String = ""
        Call EmplacementDuFichier(631, fichier)

        Dim strRead As New System.IO.StreamReader(fichier)
        Try
            Do While strRead.Peek <> -1
                Ligne_Text = strRead.ReadLine
                ' Matching is case-insensitive because of Option Compare Text. The first line
                ' whose name matches wins.
                If Mid(Ligne_Text, 1, InStr(Ligne_Text, ";") - 1) = lst_Requete.Text Then
                    Ligne_Text = Mid(Ligne_Text, InStr(Ligne_Text, ";") + 1, Ligne_Text.Length)
                    Version_Lue = Ligne_Text
                    Exit Do
                End If
            Loop
        Catch
        End Try
        strRead.Close()

        ' These four steps keep the fourth space-separated word of the query text. For example, "a
        ' b c NTM d" becomes "NTM".
        Version_Lue = Mid(Version_Lue, InStr(Version_Lue, " ") + 1, Version_Lue.Length) '"Requete " & versionSelectionnee & " " & Bible_Ancien_Testament & " " & Bible_Nouveau_Testament
        Version_Lue = Mid(Version_Lue, InStr(Version_Lue, " ") + 1, Version_Lue.Length) '"Bible_Ancien_Testament " & Bible_Nouveau_Testament
        Version_Lue = Mid(Version_Lue, InStr(Version_Lue, " ") + 1, Version_Lue.Length) '"Bible_Nouveau_Testament Apocryphes"
        Version_Lue = Mid(Version_Lue, 1, InStr(Version_Lue, " ") - 1)
        Dim versionSelectionnee_Tempo = Version_Lue
        ' Listed codes are renamed: "NTM" becomes "NA27". Any other code passes through unchanged.
        Select Case versionSelectionnee_Tempo
            Case "NTM"
                Version_Lue = "NA27"
            Case "LXM"
                Version_Lue = "LXX"
            Case "JOM"
                Version_Lue = "JOS"
            Case "PHM"
                Version_Lue = "PHI"
            Case "OTM"
                Version_Lue = "OTP"
            Case "APM"
                Version_Lue = "APF"
        End Select

        frmDonnees.cboVersions.Text = Version_Lue : frmDonnees.rtfRequete.Text = Ligne_Text
        frmDonnees.btnRechercher.Enabled = True : frmDonnees.btnRechercher.Focus()

        Me.Dispose()
        Me.Close()
    End Sub

End Class
