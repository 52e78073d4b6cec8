Imports System.Management
Imports System.Data.OleDb
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "FRM MAIN - Barre latérale - Méthodes"
    Public Sub NatureDuCorpus(ByVal livre As String, ByRef corpus As String)
        Select Case livre
            Case "Genèse", "Exode", "Lévitique", "Nombres", "Deutéronome"
                corpus = "Pentateuque"
            Case "Josué", "Juges", "Ruth", "1 Samuel", "2 Samuel", "1 Rois", "2 Rois", "1 Chroniques", "2 Chroniques", "Esdras", "Néhémie", "Esther", "Tobit", "Judith", "1 Maccabées", "2 Maccabées"
                corpus = "Livres historiques"
            Case "Job", "Psaumes", "Proverbes", "Ecclésiaste", "Cantique des cantiques", "Sagesse de Salomon", "Ecclésiastique", "Siracide"
                corpus = "Livres poétiques"
            Case "Osée", "Joël", "Amos", "Abdias", "Jonas", "Michée", "Nahoum", "Nahum", "Habaquq", "Habacuc", "Habbacuc", "Sophonie", "Aggée", "Zacharie", "Malachie"
                corpus = "12 petits prophètes"
            Case "Esaïe", "Isaïe", "Jérémie", "Lamentations", "Ezéchiel", "Daniel"
                corpus = "Grands prophètes"
            Case "Matthieu", "Marc", "Luc", "Jean"
                corpus = "Évangiles"
            Case "Romains", "1 Corinthiens", "2 Corinthiens", "Galates", "Ephésiens", "Philippiens", "Colossiens", "1 Thessaloniciens", "2 Thessaloniciens", "1 Timothée", "2 Timothée", "Tite", "Philémon"
                corpus = "Corpus paulinien"
            Case "Hébreux", "Jacques", "1 Pierre", "2 Pierre", "Jude", "1 Jean", "2 Jean", "3 Jean"
                corpus = "Épîtres catholiques"
            ' An unlisted book is returned under its own name.
            Case Else
                corpus = livre
        End Select
    End Sub

    Private Sub ModifTMN()
        Dim strCompletTMN As String = ""
        strCompletTMN = My.Application.Info.DirectoryPath & "\" & "modules\[TMN] Traduction du Monde Nouveau\" & "TMN.bpf"

        Dim objReader As New IO.StreamReader(strCompletTMN)

        Dim strLigneOrigine As String = ""
        Dim strTextesIntermediaire As String = ""
        Dim strWordChap As String = ""
        Dim strWordVer As String = ""
        Dim strWordChapAv As String = ""

        Do While objReader.Peek() <> -1
            strLigneOrigine = objReader.ReadLine()

            'On récupère le chapitre
            strWordChap = Mid(strLigneOrigine, InStr(strLigneOrigine, " ") + 1, strLigneOrigine.Length)
            ' Every line must look like "book chap:verse text". Without ":" or a space, Mid gets a
            ' negative length and throws.
            strWordChap = Mid(strWordChap, 1, InStr(strWordChap, ":") - 1)

            'On récupère le verset
            strWordVer = Mid(strLigneOrigine, InStr(strLigneOrigine, ":") + 1)
            strWordVer = Mid(strWordVer, 1, InStr(strWordVer, " ") - 1)

            'Si le chapitre est différent de l'ancien chapitre, alors le verset à ré-indexer est normalement le verset 1.
            If strWordChap <> strWordChapAv And strWordVer <> "1" Then
                strLigneOrigine = Replace(strLigneOrigine, ":" & strWordVer, ":1")
            End If

            ' Because every line is prefixed with vbCrLf, the copied text starts with an empty
            ' line.
            strTextesIntermediaire = strTextesIntermediaire & vbCrLf & strLigneOrigine

            strWordChapAv = strWordChap

        Loop

        objReader.Close()

        Clipboard.Clear()
        Clipboard.SetText(strTextesIntermediaire)

    End Sub

    Private Sub btnRequete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRequete.Click
        On Error Resume Next
        ' Disposing first makes the default instance come back as a new form, so every click opens
        ' a fresh window.
        frmDonnees.Dispose()
        frmDonnees.ShowDialog()

        Visible = True
    End Sub

    Private Sub EffectuerUneRequêteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        frmDonnees.Dispose()
        frmDonnees.ShowDialog()
        Visible = True
    End Sub

    ''' <summary>
    ''' Recherche dans le fichier des textes rabbiniques (Pères apostoliques) s'il existe une concordance avec un texte de l'AT.
    ''' </summary>
    ''' <param name="livre">Le livre dans sa forme franco-abbrégée</param>
    ''' <param name="chapitre">Le chapitre</param>
    ''' <param name="verset">Le verset</param>
    ''' <param name="bonsirven">La variable de sortie dans laquelle seront stockées toutes les données</param>
    ''' <remarks>On n'utilise pas le livre sous sa forme canacio-latine car la source dans laquelle nous travaillons fait directement référence
    ''' à l'AT</remarks>
    Public Sub Bonsirven_TextesRabbiniques(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef bonsirven As String)
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(Fichiers_Donnees.TextesRabbiniques, NomDuFichier)
        Dim Srm As New StreamReader(NomDuFichier)
        Dim FullText As String = Srm.ReadToEnd()
        Srm.Close()

        Dim NomDuFichier2 As String = ""
        EmplacementDuFichier(Fichiers_Donnees.Bonsirven, NomDuFichier2)
        Dim Sr As New StreamReader(NomDuFichier2)

        Dim Ligne1 As String = ""
        Dim AbLvr As String = ""
        Dim Targ1, Targ2 As String

        DecodeAbrev(livre, AbLvr)

        ' With AbLvr "X", chapitre "3" and verset "15": Targ1 = "X 3:15;", Targ2 = "X 3:0;" and
        ' Targ3 = "X 3:".
        Targ1 = AbLvr & " " & chapitre & ":" & verset & ";"
        Targ2 = AbLvr & " " & chapitre & ":0" & ";"
        Dim Targ3 As String = AbLvr & " " & chapitre & ":"
        Dim boolMultiVerset As Boolean = False

        Try

            Do While Sr.Peek() <> -1

                Ligne1 = Sr.ReadLine()

                If InStr(Ligne1, Targ3) <> 0 Then

                    ' A "chapter:0" entry covers the whole chapter and is kept; a verse or range
                    ' entry found after it is added to it.
                    If Strings.Left(Ligne1, Targ2.Length) = Targ2 Then
                        bonsirven = "," & Mid(Ligne1, InStr(Ligne1, ";") + 1, Ligne1.Length)
                    End If

                    ' The trailing ";" in Targ1 keeps verse 1 from matching an entry for verse 15.
                    If Strings.Left(Ligne1, Targ1.Length) = Targ1 Then
                        bonsirven = "," & Mid(Ligne1, InStr(Ligne1, ";") + 1, Ligne1.Length)
                        Exit Do

                    Else
                        If InStr(Ligne1, "-") <> 0 Then
                            VerifSiMonVersetEstDansCeRange(Mid(Ligne1, 1, InStr(Ligne1, ";") - 1), Replace(Targ1, ";", ""), FullText, boolMultiVerset)
                        End If

                        Do Until boolMultiVerset
                            ' At end of file ReadLine returns Nothing, InStr then gives 0, and the
                            ' search ends as if the chapter were left.
                            Ligne1 = Sr.ReadLine()

                            If InStr(Ligne1, Targ3) = 0 Then
                                'On sort direct. On est en dehors du chapitre
                                Exit Try
                            End If

                            If Strings.Left(Ligne1, Targ1.Length) = Targ1 Then
                                bonsirven = bonsirven & "," & Mid(Ligne1, InStr(Ligne1, ";") + 1, Ligne1.Length)
                                Exit Try
                            End If

                            If InStr(Ligne1, "-") <> 0 Then
                                ' A range entry can match here or on the chapter's first line;
                                ' when boolMultiVerset comes back True, the loop exits with
                                ' Ligne1 still holding that range line.
                                VerifSiMonVersetEstDansCeRange(Mid(Ligne1, 1, InStr(Ligne1, ";") - 1), Replace(Targ1, ";", ""), FullText, boolMultiVerset)

                                If boolMultiVerset = True Then
                                    Exit Do
                                End If
                            End If

                        Loop

                        ' This line is either the range line kept from the loop above or, after an
                        ' exact match, unused. Its text after ";" is appended with a leading
                        ' comma.
                        bonsirven = bonsirven & "," & Mid(Ligne1, InStr(Ligne1, ";") + 1, Ligne1.Length)
                        Exit Do
                    End If
                End If
            Loop

        Catch ex As Exception
            ' After an error, whatever bonsirven held so far is still formatted below.
            BP_Log("frmMain.Bonsirven_TextesRabbiniques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        Sr.Close()

        If bonsirven <> "" Then

            If Mid(bonsirven, 1, 1) = "," Then
                bonsirven = Trim(Mid(bonsirven, 2))
            End If

            ' For example, ",Ber 3a" becomes "Bonsirven 1955, Ber 3a".
            bonsirven = "Bonsirven 1955, " & Trim(bonsirven)

        End If
    End Sub

#End Region

End Class
