' Lists the distinct words of the verse selected in frmMain, using Greek or Hebrew handling
' according to the language reported by Infos_Versions, and shows a local HTML page in the web
' control. Both handlers read the verse through frmMain.LireBible_BW, remove digits with
' SuppressionChiffres, split on single spaces and add each word once to lstMots. A pipe-delimited
' string serves as the record of words already added. The Hebrew handler then copies that verse's
' block from its book's .bpf morphology file into the file given by EmplacementDuFichier(989).
' Option Compare Text makes the = and Select Case comparisons here ignore case.
Option Compare Text
Imports System.IO

Public Class frmSimilar
    Private Sub frmSimilar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim nomFichierWeb As String = My.Application.Info.DirectoryPath & "\tools\wb\wb_similar.html"
        ctlWeb.Navigate(nomFichierWeb)

        Dim ls_type_langue As String = ""
        Dim versionInitiale As String = frmMain.txtVersion.Text
        Dim type_langue As String = ""
        Dim langue As String = ""
        Dim versions_bibliques As Boolean = False
        Dim cp As Boolean = False
        Dim fichier As String = ""
        Dim cf As String = ""

        'rewrite everything cause we have to know the langue before
        Infos_Versions(versionInitiale, langue, versions_bibliques, cp, cf, type_langue, ls_type_langue, fichier)

        'Mettre à jour cet objet pour qu'il soit compatible avec lstmots pour les textes français
        lstAdd.Font = New Font(type_langue, 14)
        ' type_langue from Infos_Versions is used as the font family name for both lists, at 14
        ' points.
        lstMots.Font = New Font(type_langue, 14)

        ' Any other language value leaves lstMots empty.
        Select Case ls_type_langue
            Case "grec"
                Affiche_Mots_Grecs()

            Case "hébreu"
                Affiche_Mots_Hebreu()

        End Select

    End Sub

    Private Sub Affiche_Mots_Grecs()

        Dim versionInitiale As String = frmMain.txtVersion.Text
        Dim txtVerset As String = ""
        frmMain.LireBible_BW(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, versionInitiale, txtVerset, "", False)

        SuppressionChiffres(txtVerset)

        Dim tableauVerset() As String
        tableauVerset = txtVerset.Split(" ")

        Dim myMot As String = ""

        Dim partagerLeVerset As String = ""

        For i = LBound(tableauVerset) To UBound(tableauVerset)
            myMot = tableauVerset(i)

            ' The pipes make each check match whole words only: after "logos" the seen string is
            ' "|logos|", so "log" looks for "|log|", is not found, and is added. Empty entries
            ' come from runs of spaces, and CompareMethod.Text counts words differing only in case
            ' as one.
            If myMot <> "" And InStr(partagerLeVerset, "|" & myMot & "|", CompareMethod.Text) = 0 Then
                lstMots.Items.Add(myMot)
                partagerLeVerset = partagerLeVerset & "|" & myMot & "|"
            End If
        Next
    End Sub

    Private Sub Affiche_Mots_Hebreu()

        Dim versionInitiale As String = frmMain.txtVersion.Text
        Dim txtVerset As String = ""
        frmMain.LireBible_BW(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, versionInitiale, txtVerset, "", False)

        txtVerset = Trim(txtVerset)
        ' The first mark becomes a space so that the words it joins become separate entries, and
        ' the second mark is removed.
        txtVerset = Replace(txtVerset, "־", " ")
        txtVerset = Replace(txtVerset, "׃", "")
        SuppressionChiffres(txtVerset)
        ' Trimmed again because removing digits can leave spaces at the ends, which would give
        ' empty entries.
        txtVerset = Trim(txtVerset)

        Dim tableauVerset() As String
        tableauVerset = txtVerset.Split(" ")

        Dim myMot As String = ""

        Dim partagerLeVerset As String = ""

        For i = LBound(tableauVerset) To UBound(tableauVerset)
            myMot = tableauVerset(i)

            If myMot <> "" And InStr(partagerLeVerset, "|" & myMot & "|", CompareMethod.Text) = 0 Then
                lstMots.Items.Add(myMot)
                partagerLeVerset = partagerLeVerset & "|" & myMot & "|"
            End If
        Next

        EnregistreMorphologie_WTM_Verset(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text)

    End Sub

    Public Sub EnregistreMorphologie_WTM_Verset(livre As String, chapitre As String, verset As String)

        Dim NomFichier As String = ""
        If (livre = "") Or (livre.Length < 2) Then Exit Sub

        Dim bo As String = ""
        DecodeAbrev(livre, bo)

        ' The trailing space stops a partial match, e.g. with bo "Gen", chapter 1 and verse 3 the
        ' key "Gen 1:3 " does not match "Gen 1:30".
        Dim myRef As String = bo & " " & chapitre & ":" & verset & " "

        Dim boolAncien As Boolean = False
        Dim myLivre As String = ""
        frmMain.ATouNT2(livre, myLivre, boolAncien)

        ' Only when ATouNT2 sets boolAncien is the book file read; otherwise nothing is written.
        If boolAncien Then
            Dim txtLine As String = ""
            Dim endVerset As Boolean = False
            Dim recordVerset As Boolean = False
            Dim tmpTxt As String = ""

            NomFichier = My.Application.Info.DirectoryPath & "\lex\at_morph\books\" & bo & ".bpf"
            Dim myFile As New StreamReader(NomFichier)

            Try
                Do While myFile.Peek <> -1
                    txtLine = myFile.ReadLine

                    ' A line containing "WTT " followed by the reference starts the block, and
                    ' that header line is kept.
                    If InStr(txtLine, "WTT " & myRef, CompareMethod.Text) <> 0 Then

                        tmpTxt = tmpTxt & vbNewLine & txtLine
                        recordVerset = True

                        Do While myFile.Peek <> -1
                            txtLine = myFile.ReadLine

                            ' The block can end only after a line containing "1." has been seen.
                            ' The first later line that contains "WTT" but not this reference ends
                            ' it, without being appended, and Exit Try leaves both loops.
                            If InStr(txtLine, "1.", CompareMethod.Text) <> 0 Then endVerset = True

                            If InStr(txtLine, "WTT", CompareMethod.Text) <> 0 And InStr(txtLine, myRef, CompareMethod.Text) = 0 And endVerset Then Exit Try

                            tmpTxt = tmpTxt & vbNewLine & txtLine
                        Loop
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            ' Reached both when the file ends and after Exit Try.
            myFile.Close()

            ' Written only if the header was found, and tmpTxt then starts with a newline.
            If recordVerset Then
                EmplacementDuFichier(989, NomFichier)
                EnregistreCeDocument(tmpTxt, NomFichier)
            End If
        End If

    End Sub

End Class
