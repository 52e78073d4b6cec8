' Lists saved queries from a file of "name;query" lines. When one is picked, it loads that query's
' text and a version code into frmDonnees and closes. Both handlers reopen the file through
' EmplacementDuFichier(631, ...) and split each line at its first ";". The list text is therefore
' the key used to find the query again.
Option Compare Text
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms
Public Class frmOuvrirRequest

    Private Sub frmOuvrirRequest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Focus()
        Dim l, h As Integer
        ' Shifts the form 35 pixels up and 17 pixels left from where it was placed.
        h = Me.Top - 35
        l = Me.Left - 17
        Me.Left = l
        Me.Top = h

        'Alimenter la list
        Dim fichier As String = ""
        Dim strLine As String = ""
        EmplacementDuFichier(631, fichier)
        Dim objFiches As New StreamReader(fichier)
        Try
            Do While objFiches.Peek() <> -1
                strLine = objFiches.ReadLine
                ' Keeps the text before the first ";". A line with no ";" gives Mid a length of
                ' -1, which throws, so the catch logs it and no later lines are added.
                strLine = Mid(strLine, 1, InStr(strLine, ";", CompareMethod.Text) - 1)
                lst_Requete.Items.Add(strLine)
            Loop
        Catch ex As Exception
            BP_Log("frmOuvrirRequest.Load : " & ex.Message)
        End Try
        objFiches.Close()
        Me.Focus()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Me.Close()
        MyBase.Dispose()
    End Sub

    Private Sub lst_Requete_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_Requete.SelectedIndexChanged
        Dim fichier As String = "", strLine As String = ""
        Dim requete As String = ""
        'identifier la ligne à laquelle correspond le fichier choisi
        EmplacementDuFichier(631, fichier)
        Dim objFiches As New StreamReader(fichier)
        Try
            Do While objFiches.Peek <> -1
                strLine = objFiches.ReadLine
                ' Option Compare Text makes this name match case-insensitive, and the first
                ' matching line wins.
                If Mid(strLine, 1, InStr(strLine, ";", CompareMethod.Text) - 1) = lst_Requete.Text Then
                    strLine = Mid(strLine, InStr(strLine, ";", CompareMethod.Text) + 1, strLine.Length)
                    requete = strLine
                    Exit Do
                End If
            Loop
        Catch
        End Try
        objFiches.Close()

        'Définir la version
        requete = Mid(requete, InStr(requete, " ", CompareMethod.Text) + 1, requete.Length)
        requete = Mid(requete, InStr(requete, " ", CompareMethod.Text) + 1, requete.Length)
        requete = Mid(requete, InStr(requete, " ", CompareMethod.Text) + 1, requete.Length)
        requete = Mid(requete, 1, InStr(requete, " ", CompareMethod.Text) - 1)

        ' Codes not listed here pass through unchanged into cboVersions.
        Select Case requete
            Case "NTM"
                requete = "NA27"
            Case "LXM"
                requete = "LXX"
            Case "JOM"
                requete = "JOS"
            Case "PHM"
                requete = "PHI"
            Case "OTM"
                requete = "OTP"
            Case "APM"
                requete = "APF"
        End Select

        With frmDonnees
            .cboVersions.Text = requete
            .rtfRequete.Text = strLine
            .btnRechercher.Enabled = True
            .btnRechercher.Focus()
        End With

        Me.Close()
        MyBase.Dispose()
    End Sub


End Class
