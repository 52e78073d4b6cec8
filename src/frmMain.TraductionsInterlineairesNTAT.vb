Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.IO
Imports Microsoft.Win32 ' Traitement des Registres
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Management

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations" ' ========================================================================================

    ''' <summary>
    ''' Finds the chosen verse's line in file 100 and splits it into words. Each word is saved to
    ''' file 926 as "word, number", one per line, and the interlinear parsers read that file back.
    ''' </summary>
    Private Sub EnregistreLEsStrongsDuVersetFrancais(livre As String, chapitre As String, verset As String)
        ' On va a la fin du livre pour rechercher la section Versets-Mots qui nous interesse
        Dim Fichier As String = ""
        EmplacementDuFichier(100, Fichier)
        Dim tmpEntree As String = ""
        DecodeAbrev(livre, tmpEntree) ' Pour trouver le paragraphe dans le document des versets-mots
        ' The trailing space keeps "Gen 1:1 " from also matching "Gen 1:10" or "Gen 1:11"; the
        ' first line that contains it ends the search.
        Dim Entree As String = tmpEntree & " " & chapitre & ":" & verset & " " ' Cherche le paragraphe qui nous interesse
        Dim tmpTextDoc As String = ""
        Dim tmpTexteEntree As String = ""
        Dim Contenu As String = ""
        Dim Strong As String = ""
        Dim Entree2 As String = ""
        Dim Out As String = ""
        Dim tmpTextDocMot As String = ""
        Dim tmpTexteEntreeMot As String = ""
        Dim DataStrong As String = ""

        ' The Catch swallows read errors, so the reader is always closed and parsing goes on only
        ' if the last line read holds the reference.
        Dim sr1 As New StreamReader(Fichier)
        Try
            While sr1.Peek <> -1
                tmpTextDoc = sr1.ReadLine
                If tmpTextDoc.Contains(Entree) = True Then Exit While ' arrete la recherche
                ' poursuit la recherche si pas trouve
            End While
        Catch ex As Exception
        End Try
        sr1.Close()
        If Not tmpTextDoc.Contains(Entree) Then tmpTextDoc = ""
        ' Analyse le string trouve (ici tmpTextDoc) pour les mots du verset recherche
        If tmpTextDoc <> "" Then ' Analyse les strings du verset si trouve
            ' The reference is removed before ":" is stripped below, because afterwards the text
            ' would no longer contain Entree.
            tmpTexteEntree = Replace(tmpTextDoc, Entree, "") ' Enleve le bout quon connait (tmpEntree etant le style du livre, exemple Gen 1:1 )
            ' Each word ends at its closing ">", so the split on CR below gives one word per
            ' piece. The LF left at the start of each piece is removed inside the loop.
            tmpTexteEntree = Replace(tmpTexteEntree, ">", ">" & Chr(13) & Chr(10)) ' Ajoute un CRLF pour y voir plus clair
            tmpTexteEntree = Replace(tmpTexteEntree, ":", "") ' Enleve ":" Les mots sont par exemple : suite,426 81 12
            tmpTexteEntree = Replace(tmpTexteEntree, ",", "") ' Enleve les virgules des strongs number
            tmpTexteEntree = Replace(tmpTexteEntree, ".", "") ' Enleve les points indesirables...
            Dim RecupString() As String = Nothing
            RecupString = tmpTexteEntree.Split(Chr(13)) ' Separer les mots chacun dans un array
            Dim RContenu As Integer = 0
            Contenu = tmpTexteEntree
            Strong = ""
            For RContenu = LBound(RecupString) To UBound(RecupString)
                tmpTextDocMot = RecupString(RContenu)
                tmpTextDocMot = Replace(tmpTextDocMot, Chr(10), "") ' Enleve les Line Feed
                tmpTextDocMot = Trim(tmpTextDocMot) ' Enleve les espaces de gauche et droite
                ' If there is no ")", InStr returns 0 and Mid(..., 1) keeps the whole piece.
                If Mid(tmpTextDocMot, 1, 1) = "(" Then tmpTextDocMot = Mid(tmpTextDocMot, InStr(tmpTextDocMot, ")") + 1)
                ' Pour enlever la lettre {(A) ..} ajoute au debut du mot de la passe precedente d'Usefull
                tmpTextDocMot = Trim(tmpTextDocMot)
                ' Dans le cas ou il ny que apres le deuxieme pass des mots
                If InStr(tmpTextDocMot, "<") <> 0 Then
                    ' DataStrong is not reset for each piece, so a piece with no "<" is written
                    ' with the previous word's number.
                    DataStrong = Mid(tmpTextDocMot, InStr(tmpTextDocMot, "<") + 1)
                    DataStrong = Mid(DataStrong, 1, InStr(DataStrong, ">") - 1) ' Prend que le premier strong trouve. Minimise les erreurs d'analyse
                End If
                ' Trouve le mot seul
                tmpTexteEntreeMot = tmpTextDocMot
                SuppressionChiffres(tmpTexteEntreeMot)
                tmpTexteEntreeMot = Replace(tmpTexteEntreeMot, "<", "")
                tmpTexteEntreeMot = Replace(tmpTexteEntreeMot, ">", "")
                tmpTexteEntreeMot = Trim(tmpTexteEntreeMot)
                tmpTextDocMot = tmpTexteEntreeMot ' Retourne le mot seul
                ' Each entry is written as "word, number", for example "lumière, 5457". The
                ' readers match on the ", " before the number.
                Entree2 = tmpTextDocMot & ", " & DataStrong
                If tmpTextDocMot <> "" Then Strong = Strong & "@" & Entree2
                tmpTexteEntreeMot = tmpTextDocMot
            Next RContenu
        End If
        If Strong <> "" Then
            ' Drops the leading "@", then turns each separator into a line break in the saved
            ' file.
            Strong = Mid(Strong, 2)
            Strong = Replace(Strong, "@", Chr(13) & Chr(10))
        End If
        Out = Strong

        EmplacementDuFichier(926, Fichier)
        EnregistreCeDocument(Out, Fichier)

    End Sub

#End Region

#Region "Traductions"

    ''' <summary>
    ''' Builds the Greek interlinear page for the chosen verse. Each Greek word from file 924 is
    ''' paired with the first French entry in file 926 that carries the same Strong number, or with
    ''' "-" if none does. The page is then opened in a new MDI child.
    ''' </summary>
    Private Sub InterlinearParser_NT()
        ' Attention : verset doit etre de 3 place (001-999) exemple 004
        ' * ===========================================================================================
        ' * Merge all the parts together
        ' * ===========================================================================================
        ' Gets the French strongs of the verses and writes it to Temp file LesStrongsDuVersets.txt:
        EnregistreLEsStrongsDuVersetFrancais(cboLivres.Text, txtChapitre.Text, txtVerset.Text)

        ' Gets the Greek Original strongs of the verses and writes it to Temp file LesStrongsDuVersets.txt:
        EnregistreLEsStrongsDuVersetGrec(cboLivres.Text, txtChapitre.Text, txtVerset.Text)
        Dim tabMotsFrancais() As String = Nothing ' Tableau des mots francais du verset et de leurs strongs
        Dim tabMotsStrongs() As String = Nothing
        Dim entree As String = ""
        Dim tmpStrong As String = ""
        Dim FormatWord As String = "<ruby><rb>mot_grec</rb><rt><font color = 'blue'>inter</font></rt></ruby>"
        Dim LesStrongsFinaux As String = ""
        Dim Fichier As String = ""


        ' -------------------------------------------------------------------------------------------
        EmplacementDuFichier(926, Fichier)
        ' Prepare le tableau tabMotsFrancais() ayant pour source le document des Mots (FR) du verset et des strongs sur une ligne
        Dim sr As StreamReader = New StreamReader(Fichier)
        Try
            While sr.Peek <> -1
                entree = sr.ReadLine
                entree = Trim(entree)
                If entree <> "" Then
                    ' Lines that contain ":" and end in a digit are taken as verse references, not
                    ' words, and are skipped. Lines that start with a digit are skipped below.
                    If Not (entree.Contains(":") And IsNumeric(Microsoft.VisualBasic.Right(entree, 1))) Then
                        tmpStrong = entree
                        If Not IsNumeric(Mid(entree, 1, 1)) Then
                            LesStrongsFinaux = LesStrongsFinaux & "@" & entree
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr.Close()
        If LesStrongsFinaux <> "" Then LesStrongsFinaux = Mid(LesStrongsFinaux, 2)
        ' If nothing was kept, Split returns one empty element. The loop still runs once over it.
        tabMotsFrancais = LesStrongsFinaux.Split("@")
        ' -------------------------------------------------------------------------------------------
        LesStrongsFinaux = ""
        ' Prepare le tableau tabMotsStrongs() ayant pour source le document des Mots (Grec) du verset et des strongs sur une ligne
        EmplacementDuFichier(924, Fichier)
        sr = New StreamReader(Fichier)
        Try
            While sr.Peek <> -1
                entree = sr.ReadLine
                entree = Trim(entree)
                If entree <> "" Then
                    LesStrongsFinaux = LesStrongsFinaux & "@" & entree
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr.Close()
        If LesStrongsFinaux <> "" Then LesStrongsFinaux = Mid(LesStrongsFinaux, 2)
        tabMotsStrongs = LesStrongsFinaux.Split("@")
        ' * ===========================================================================================
        ' * Compare and merge the original greek/hebrew words with the transliterated texts
        ' * ===========================================================================================
        Dim EntreeTemp As String = ""
        Dim s As String ' Mot grec
        Dim NumStrong As String ' Strong Number 
        Dim indexi As Integer
        Dim indexj As Integer
        Dim tmpDef As String = ""
        Dim Resultat As String = ""
        Dim trouveMotF As Boolean = False
        ' Ramene sous forme html le mot grec avec son strong, et le mot en francais au dessus

        For indexi = LBound(tabMotsStrongs) To UBound(tabMotsStrongs)
            s = tabMotsStrongs(indexi)
            ' Collapses a doubled comma so the first comma separates the word from its number.
            s = Replace(s, ",,", ",")
            If InStr(s, ",") = 0 Then Continue For
            NumStrong = Mid(s, InStr(s, ",") + 1)
            s = Mid(s, 1, InStr(s, ",") - 1)
            NumStrong = Trim(NumStrong)

            For indexj = LBound(tabMotsFrancais) To UBound(tabMotsFrancais)
                tmpDef = tabMotsFrancais(indexj)
                ' Ajustement pour les definitions multiples des Strong Numbers
                If Microsoft.VisualBasic.Right(tmpDef, NumStrong.Length + 2) = ", " & NumStrong Then
                    ' The matched French entry is removed, so a Strong number that appears again
                    ' in the verse takes the next French entry with that number, in verse order.
                    Dim NewList As List(Of String) = tabMotsFrancais.ToList
                    NewList.Remove(tmpDef)
                    tabMotsFrancais = NewList.ToArray()

                    ' Reversing and cutting at the first space drops the last token, which is the
                    ' number. For example "la lumière, 5457" becomes "la lumière," and then "la
                    ' lumière" once the comma is removed.
                    tmpDef = StrReverse(tmpDef)
                    tmpDef = Mid(tmpDef, InStr(tmpDef, " ") + 1)
                    tmpDef = StrReverse(tmpDef)
                    tmpDef = Replace(tmpDef, ",", "")
                    trouveMotF = True

                    Exit For
                End If
            Next indexj
            If trouveMotF Then
                EntreeTemp = FormatWord
                EntreeTemp = Replace(EntreeTemp, "mot_grec", "<a title = 'Strong = " & NumStrong & "'>" & s & "</a>")
                EntreeTemp = Replace(EntreeTemp, "inter", tmpDef)
                Resultat = Resultat & " " & EntreeTemp

            Else
                EntreeTemp = FormatWord
                EntreeTemp = Replace(EntreeTemp, "mot_grec", s)
                EntreeTemp = Replace(EntreeTemp, "inter", "-")
                Resultat = Resultat & " " & EntreeTemp

            End If
            ' Reset for each Greek word, so a match is never carried over to the next word.
            trouveMotF = False
        Next indexi

        ' * ===========================================================================================
        ' * Write the file and open it in a window
        ' * ===========================================================================================
        Dim FinalFile As String = "" ' Ficher qui va etre cree pour consultation par le lecteur
        EmplacementDuFichier(3, FinalFile)
        ' The font tag is left open, so the whole result is shown in Gentium.
        Dim sResult As String = "<font face = 'Gentium' size = '6'>" & Resultat
        EnregistreCeDocument(sResult, FinalFile)

        'Affichage du document de consultation
        Dim myForm3 As New frmWeb
        myForm3.ctlWeb.Navigate(FinalFile)

        Dim myIcon As Icon = New Icon((My.Application.Info.DirectoryPath) & "\tools\pics\icopng\references.ico")
        myForm3.Icon = myIcon
        myForm3.MdiParent = Me
        myForm3.Show()
        ' Tiling places the new page beside the windows that are already open.
        Me.LayoutMdi(MdiLayout.TileHorizontal)

    End Sub

    ''' <summary>
    ''' Builds the Hebrew interlinear page from file 925 and file 926. It uses the same matching as
    ''' the Greek page, with the names of God rewritten and a right-to-left layout.
    ''' </summary>
    Private Sub InterlinearParser_AT()
        ' * ===========================================================================================
        ' * Merge all the parts together
        ' * ===========================================================================================
        Dim tabMotsFrancais() As String = Nothing ' Tableau des mots francais du verset et de leurs strongs
        Dim tabMotsStrongs() As String = Nothing
        Dim entree As String = ""
        Dim FormatWord As String = "<ruby><rb>mot_hebreu</rb><rt><font color = 'blue'>inter</font></rt></ruby>"
        Dim LesStrongsFinaux As String = ""
        Dim sD As String
        Dim Fichier As String = ""

        ' -------------------------------------------------------------------------------------------
        EmplacementDuFichier(926, Fichier)
        ' Prepare le tableau tabMotsFrancais() ayant pour source le document des Mots (FR) du verset et des strongs sur une ligne
        Dim sr As StreamReader = New StreamReader(Fichier)
        Try
            While sr.Peek <> -1
                entree = sr.ReadLine
                entree = Trim(entree)
                If entree <> "" Then
                    sD = entree
                    If Not IsNumeric(Mid(entree, 1, 1)) Then
                        ' Remplacement de "L'Éternel" par "Jéhovah"
                        entree = Replace(entree, "L'Éternel", "Jéhovah")
                        entree = Replace(entree, "l'Éternel", "Jéhovah")
                        entree = Replace(entree, "Éternel", "Jéhovah")

                        LesStrongsFinaux = LesStrongsFinaux & "@" & entree
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr.Close()
        If LesStrongsFinaux <> "" Then LesStrongsFinaux = Mid(LesStrongsFinaux, 2)
        tabMotsFrancais = LesStrongsFinaux.Split("@")
        ' ---------------------------------------------------------------------------------

        ' Prepare le tableau tabMotsStrongs() ayant pour source le document des Mots (Hebreu) du verset et des strongs sur une ligne
        LesStrongsFinaux = ""
        EmplacementDuFichier(925, Fichier)
        sr = New StreamReader(Fichier)
        Try
            While sr.Peek <> -1
                entree = sr.ReadLine
                entree = Trim(entree)
                ' Lines that start with "," have no Hebrew word in front of the number and are
                ' skipped.
                If entree <> "" And IsNumeric(Mid(entree.Length, 1, 1)) AndAlso Not Mid(entree, 1, 1) = "," Then
                    LesStrongsFinaux = LesStrongsFinaux & "@" & entree
                End If
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr.Close()
        If LesStrongsFinaux <> "" Then LesStrongsFinaux = Mid(LesStrongsFinaux, 2)
        tabMotsStrongs = LesStrongsFinaux.Split("@")
        ' * ===========================================================================================
        ' * Compare and merge the original greek/hebrew words with the transliterated texts
        ' * ===========================================================================================
        Dim EntreeTemp As String = ""
        Dim Resultat As String = ""
        Dim indexi As Integer ' Increment
        Dim indexj As Integer
        Dim trouve As Boolean = False
        ' -------------------------------------------------------------------------------------------
        ' Analyse maintenant que les strongs des deux tableaux existent
        Dim s As String
        Dim NumStrong As String
        Dim tmpDef As String = ""


        ' The words are read from last to first. Matched words are prepended, so their HTML ends
        ' up in the file's order.
        For indexi = UBound(tabMotsStrongs) To LBound(tabMotsStrongs) Step -1 ' Ordre inverse pour que la boucle finisse par les Articles (Dans le cas de la Langue Hebreu)
            s = tabMotsStrongs(indexi) ' Strong du Hebreu  s devient le mot
            s = Trim(s)

            NumStrong = Mid(s, InStr(s, ",") + 1)
            NumStrong = Trim(NumStrong)
            ' Lines with nothing after the first comma have no Strong number and produce no
            ' output.
            If NumStrong <> "" Then
                s = Mid(s, 1, InStr(s, ",") - 1) 'Strong Hebreux original
                s = Trim(s)
                s = Replace(s, "/", "")
                ' --- Enleve les slashs (/) du Strongs original avant analyse
                For indexj = LBound(tabMotsFrancais) To UBound(tabMotsFrancais)
                    tmpDef = tabMotsFrancais(indexj)
                    ' Ajustement pour les definitions multiples des Strong Numbers
                    If Microsoft.VisualBasic.Right(tmpDef, NumStrong.Length + 2) = ", " & NumStrong Then
                        tmpDef = StrReverse(tmpDef)
                        tmpDef = Mid(tmpDef, InStr(tmpDef, " ") + 1)
                        tmpDef = StrReverse(tmpDef)
                        tmpDef = Replace(tmpDef, ",", "")
                        trouve = True
                        Exit For
                    End If
                Next indexj
                If trouve Then
                    EntreeTemp = FormatWord
                    EntreeTemp = Replace(EntreeTemp, "mot_hebreu", "<a title = 'Strong = " & NumStrong & "'>" & s & "</a>")
                    EntreeTemp = Replace(EntreeTemp, "inter", tmpDef)
                    Resultat = EntreeTemp & " " & Resultat

                Else
                    EntreeTemp = FormatWord
                    EntreeTemp = Replace(EntreeTemp, "mot_hebreu", s)
                    EntreeTemp = Replace(EntreeTemp, "inter", "-")
                    Resultat = EntreeTemp & " " & Resultat
                End If
            End If
            trouve = False

        Next indexi

        ' * ===========================================================================================
        ' * Write the file and open it in a window
        ' * ===========================================================================================
        Dim FinalFile As String = "" ' Ficher qui va etre cree pour consultation par le lecteur
        EmplacementDuFichier(3, FinalFile)
        ' dir='rtl' lays the Hebrew words out from right to left, starting with the first word of
        ' the verse on the right.
        Dim sResult As String = "<!DOCTYPE html><html dir='rtl' lang='he'><font face = 'SBL Hebrew' size = '6'>" & Resultat & "</html>"
        EnregistreCeDocument(sResult, FinalFile)


        'Affichage du document de consultation
        Dim myForm3 As New frmWeb
        myForm3.ctlWeb.Navigate(FinalFile)
        Dim myIcon As Icon = New Icon((My.Application.Info.DirectoryPath) & "\tools\pics\icopng\references.ico")
        myForm3.Icon = myIcon
        myForm3.MdiParent = Me
        myForm3.Show()
        Me.LayoutMdi(MdiLayout.TileHorizontal)

    End Sub

#End Region

#Region "BackGroundWorkers"
    ''' <summary>
    ''' The status text is set and Refresh is called before and after the synchronous call, so the
    ''' label repaints while that call blocks the form.
    ''' </summary>
    Private Sub bgw_IC_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgw_IC.RunWorkerCompleted
        Infos2.Text = "Consultation des informations contextuelles en cours..."
        Me.Refresh()
        Affiche_InfosContextuelles_AsyncFini()
        Infos2.Text = "Consultation des informations contextuelles terminée."
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Shows in the btnInfoContextuelles tooltip the notes that InformationsContextuelles_New_Threading
    ''' saved in file 935 for the reference of file 934, without their leading line breaks.
    ''' </summary>
    Private Sub Affiche_InfosContextuelles_AsyncFini()
        Dim AT2OUNT As String = ""
        LectureDesPreferences(20, AT2OUNT)
        ' With "#ICN#" the worker gathered nothing, so file 935 still holds an older verse.
        If AT2OUNT = "#ICN#" Then Exit Sub
        Try
            Dim fichierEspionne As String = ""
            EmplacementDuFichier("935", fichierEspionne)
            Dim NOTRDA As String = My.Computer.FileSystem.ReadAllText(fichierEspionne)
            Do While Mid(NOTRDA, 1, 2) = vbNewLine
                NOTRDA = Mid(NOTRDA, 3)
            Loop
            btnInfoContextuelles.ToolTipText = NOTRDA
        Catch ex As Exception
            BP_Log("frmMain.Affiche_InfosContextuelles_AsyncFini : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the reference saved in file 934 and checks whether its commentary window is already
    ''' open. Only if it is not does it start loading the commentaries.
    ''' </summary>
    Private Sub bgw_Commentaires_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgw_Commentaires.DoWork
        ' Verifie si le titre existe. Different du chapitre car deux livres n'ont pas le meme chemin d'acces humain (Abraham, Moise, Jeremie....)

        Dim basefichier As String = ""
        EmplacementDuFichier(934, basefichier)
        Dim strT As String = ""
        Try
            strT = My.Computer.FileSystem.ReadAllText(basefichier)
        Catch ex As Exception
            ' One retry after a short wait. A second failure leaves DoWork, and BackgroundWorker
            ' reports it in e.Error of RunWorkerCompleted.
            Thread.Sleep(450)
            strT = My.Computer.FileSystem.ReadAllText(basefichier)
        End Try

        Try
            ' The text is parsed from the end so a book name with spaces stays whole. For example
            ' "1 Jean 3:16" gives verset "16", chapitre "3" and livre "1 Jean".
            strT = StrReverse(strT)
            Dim verset As String = strT
            ' With no ":" in the text, InStr returns 0, Mid gets a length of -1 and throws. The
            ' Catch below logs this.
            verset = Mid(verset, 1, InStr(verset, ":") - 1)
            strT = Mid(strT, InStr(strT, ":") + 1, strT.Length)
            verset = StrReverse(verset)

            Dim chapitre As String = Trim(Mid(strT, 1, InStr(strT, " ") - 1))
            chapitre = StrReverse(chapitre)
            strT = Mid(strT, InStr(strT, " ") + 1, strT.Length)
            Dim tmpLivre As String = StrReverse(strT)

            Dim stitle As String = "Commentaires : " & tmpLivre & " " & chapitre & ":" & verset
            For Each titre As String In CType(Me.Invoke(New Func(Of String())(Function() Me.MdiChildren.Select(Function(x) x.Text).ToArray())), String())
                ' Matching on a part of the title lets a window titled with extra text still count
                ' as already open.
                Dim posTitre As Integer = InStr(titre, stitle)
                If posTitre <> 0 AndAlso Not IsNumeric(Mid(titre, posTitre + stitle.Length, 1)) Then
                    ' La note est deja affichee
                    Exit Sub
                End If
            Next
            Ajouter_Commentaires_Threading()

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain_bgw_Commentaires_DoWork : " & ex.Message & (Chr(13) & Chr(10)) & ex.StackTrace)
        End Try
    End Sub
#End Region
End Class
