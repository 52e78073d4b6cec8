' Reads a verse reference from a text file, then a background worker builds an HTML
' cross-reference page for it unless an MDI child already shows that verse. Both methods parse the
' file from its end: the text after the last colon is the verse, the word before that is the
' chapter, and the rest is the book name. Afficher_CrossRefs_Threading gathers the references
' listed under that verse's header in a second file and fetches each one's LSG text. It then adds
' a header block and the McLean and parallel-passage sections, and writes the HTML to a file. When
' leversetencours is not empty, it replaces the verse read from the file.
Imports System.IO
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on the bgw_TSK worker thread; it parses the reference only to build the title to
    ''' compare, and leaves the page building to Afficher_CrossRefs_Threading.
    ''' </summary>
    Private Sub bgw_TSK_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_TSK.DoWork

        '------------- Afficher TSK s'il n'est pas déjà ouvert
        Dim EmplacementDuFichier_TSK As String = "" : fctNavigationGenerale.EmplacementDuFichier(934, EmplacementDuFichier_TSK)
        Dim FichierTSK As String = ""
        Dim strNomInt As String, strNomAbr As String, strBooleen As String, strMots As String
        ' A failed read is retried once after 450 ms; if the retry also fails, the exception is
        ' not caught in this method and leaves DoWork.
        Try
            FichierTSK = My.Computer.FileSystem.ReadAllText(EmplacementDuFichier_TSK)
        Catch ex As Exception
            Thread.Sleep(450)
            FichierTSK = My.Computer.FileSystem.ReadAllText(EmplacementDuFichier_TSK)
        End Try
        Try
            ' Reversing lets InStr find the last colon and the last space first: "1 Rois 2:3"
            ' reverses to "3:2 sioR 1", giving verse "3", chapter "2" and book "1 Rois", so a book
            ' name that contains spaces stays whole.
            FichierTSK = StrReverse(FichierTSK)
            strBooleen = FichierTSK : strBooleen = Mid(strBooleen, 1, (InStr(strBooleen, ":")) - 1) : FichierTSK = Mid(FichierTSK, (InStr(FichierTSK, ":")) + 1, FichierTSK.Length)
            strBooleen = StrReverse(strBooleen)
            strNomAbr = Trim(Mid(FichierTSK, 1, (InStr(FichierTSK, " ")) - 1)) : strNomAbr = StrReverse(strNomAbr)
            FichierTSK = Mid(FichierTSK, (InStr(FichierTSK, " ")) + 1, FichierTSK.Length)
            strNomInt = StrReverse(FichierTSK)
            ' Built in the same "TSK - book chapter:verse" form as the MDI child titles it is
            ' compared with below.
            strMots = "TSK" & " - " & strNomInt & " " & strNomAbr & ":" & strBooleen
            For Each i As Form In Me.MdiChildren
                ' The page is not rebuilt when an MDI child's title is already "TSK - name
                ' chapter:verse".
                If i.Text = strMots Then Exit Sub
            Next
            Afficher_CrossRefs_Threading()
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain_bgw_TSK_DoWork : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Re-reads and re-parses the reference itself rather than taking the values from the caller,
    ''' then builds the whole page as one HTML string in strLigneAfficheCorpus.
    ''' </summary>
    Private Sub Afficher_CrossRefs_Threading()
        '------------- 1. Récupérer la réf des parallèles

        Dim EmplacementDuFichier_TSK As String = "" : fctNavigationGenerale.EmplacementDuFichier(934, EmplacementDuFichier_TSK)
        Dim FichierTSK As String = My.Computer.FileSystem.ReadAllText(EmplacementDuFichier_TSK)
        FichierTSK = StrReverse(FichierTSK) : Dim strBooleen As String = FichierTSK
        strBooleen = Mid(strBooleen, 1, (InStr(strBooleen, ":")) - 1) : FichierTSK = Mid(FichierTSK, (InStr(FichierTSK, ":")) + 1, FichierTSK.Length) : strBooleen = StrReverse(strBooleen)
        Dim strNomAbr As String = Trim(Mid(FichierTSK, 1, (InStr(FichierTSK, " ")) - 1)) : strNomAbr = StrReverse(strNomAbr)
        FichierTSK = Mid(FichierTSK, (InStr(FichierTSK, " ")) + 1, FichierTSK.Length) : Dim strNomInt As String = StrReverse(FichierTSK)
        Dim strLigneAfficheCorpus As String = ""
        Dim EmplacementDuFichier_Livres As String = "" : fctNavigationGenerale.EmplacementDuFichier(431, EmplacementDuFichier_Livres)
        Dim readerDataBase As New System.IO.StreamReader(EmplacementDuFichier_Livres)
        ' A value of the form "book_chapter:verse", e.g. "Genèse_1:3", replaces the three parts
        ' read from the file with book "Genèse", chapter "1" and verse "3".
        If leversetencours <> "" Then
            strNomInt = leversetencours : strNomInt = Mid(strNomInt, 1, InStr(strNomInt, "_") - 1) : strNomAbr = Mid(leversetencours, InStr(leversetencours, "_") + 1) : strNomAbr = Mid(strNomAbr, 1, InStr(strNomAbr, ":") - 1) : strBooleen = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If
        Dim strNomEn As String = "" : fctNavigationGenerale.LivresFRtoEN(strNomInt, strNomEn)
        ' Copies of the current verse, kept because the three variables are reused for each
        ' cross-reference in the loop below.
        Dim strNomIntVerset As String = strNomInt : Dim strNomAbrVerset As String = strNomAbr : Dim strBooleenVerset As String = strBooleen
        ' Header lines in the reference file are matched as "@EnglishBook chapter:verse", so the
        ' French book name is converted first; the comparison is exact, spacing included.
        Dim MotsRecherches As String = "@" & strNomEn & " " & strNomAbr & ":" & strBooleen : Dim strCorpus As String = "" : Dim strLigneCorpus As String = ""
        Try
            ' Lines after the matching header are gathered until a line containing "@" or the end
            ' of the file, and the outer loop then stops; a read error is swallowed and whatever
            ' was gathered is kept.
            Do While readerDataBase.Peek <> -1
                strLigneCorpus = readerDataBase.ReadLine : If strLigneCorpus = MotsRecherches Then
                    Do
                        ' InStr on Nothing returns 0, so the non-short-circuit Or does not fail at
                        ' the end of the file.
                        strLigneCorpus = readerDataBase.ReadLine : If strLigneCorpus Is Nothing Or InStr(strLigneCorpus, "@") <> 0 Then
                            Exit Do
                        Else
                            strCorpus = strCorpus & vbCrLf & strLigneCorpus
                        End If
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        readerDataBase.Close()
        ' Punctuation is stripped and line breaks become spaces so that splitting on spaces yields bare references.
        strCorpus = Replace(strCorpus, ".", "") : strCorpus = Replace(strCorpus, ",", "") : strCorpus = Replace(strCorpus, ";", "") : strCorpus = Replace(strCorpus, vbCrLf, " ")
        ' A header that is never matched leaves strCorpus empty, so the user is told there are no
        ' cross-references and no page is written.
        If strCorpus = "" Or IsNothing(strCorpus) Then MessageBox.Show("Pas de références croisées pour ce passage.", "Références croisées", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub
        Dim arrayTSK() As String : arrayTSK = strCorpus.Split(" "c)
        Dim strStrongVersetTSK As String = "" : Dim strStrongTSK As String = "" : Dim strTSK As String = "" : Dim strNom As String = ""
        ' Only words containing an underscore are kept as references, each added with a leading
        ' space; that space makes the second split yield an empty first item, which the next loop
        ' skips.
        For i As Integer = LBound(arrayTSK) To UBound(arrayTSK) : strTSK = arrayTSK(i) : If InStr(strTSK, "_") <> 0 Then
                If InStr(strTSK, " ") <> 0 Then strTSK = Mid(strTSK, 1, (InStr(strTSK, " ")) - 1)
                ' Line breaks are turned into spaces before the split. If one remained, only the
                ' text before it would be kept.
                If InStr(strTSK, vbCrLf) <> 0 Then strTSK = Mid(strTSK, 1, (InStr(strTSK, vbCrLf)) - 1)
                strStrongTSK = strStrongTSK & " " & strTSK
            End If
        Next : strStrongTSK = strStrongTSK : arrayTSK = strStrongTSK.Split(" "c)
        Dim strCodeNetSauv As String = ""
        ' Each reference is read as a three-character book code, the chapter between "_" and ":",
        ' and the verse after ":"; "Gen_1:3" gives code "Gen", chapter "1" and verse "3".
        For Each i As String In arrayTSK : strTSK = i : If strTSK <> "" Then
                strCodeNetSauv = strTSK : strNom = Mid(strTSK, 1, 3) : strNomInt = ""
                fctNavigationGenerale.DecodeAbrev(strNomInt, strNom) : strNomAbr = Mid(strTSK, InStr(strTSK, "_") + 1, strTSK.Length) : strNomAbr = Mid(strNomAbr, 1, InStr(strNomAbr, ":") - 1) : strBooleen = Mid(strTSK, InStr(strTSK, ":") + 1, strTSK.Length)
                strTSK = ""
                ' The verse text comes back in strTSK from the LSG version, and everything up to
                ' its first space is dropped; if nothing comes back, the line still shows the link
                ' with no text.
                LireBible_BW_Threading((strNomInt), (strNomAbr), (strBooleen), "LSG", strTSK, "", False) : If strTSK <> "" Then strTSK = Mid(strTSK, InStr(strTSK, " ") + 1, strTSK.Length)
                ' The anchor keeps the raw reference token behind "*LSG_", while the visible label
                ' uses the decoded book name.
                strStrongVersetTSK = "<br>" & "<b><a href = '#*LSG_" & strCodeNetSauv & "'>" & strNomInt & " " & strNomAbr & ":" & strBooleen & "</a></b>" & " : " & strTSK : strLigneAfficheCorpus = strLigneAfficheCorpus & strStrongVersetTSK
            End If
        Next

        '--------------3. Rajouter la diffusion
        Dim strIconeTSK As String = "" : fctNavigationGenerale.EmplacementDuFichier(432, strIconeTSK)
        ' Links are shown black with no underline and turn red on hover.
        Dim strparam As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Dim Diffusion_TêteDeBloc As String = "<a name = 'TSK'>" & "<a href = '#menu'>" & "<img alt = 'Treasury of Scriptural Knowledge, enhanced' src='" & strIconeTSK & "'" & " width='38' height='57' border = '0' /></a><b>" & "<font size = '4'>  " & "Treasury of Scriptural Knowledge, enhanced" & "</font>" & "<font face = 'Gentium' size = '3'></b> "
        Dim Diffusion_Corpus As String = Diffusion_TêteDeBloc & "<br><br>" & "<font face= 'Gentium' size = '3'>" & strparam & strLigneAfficheCorpus & "</b>" & "<font color = 'black'>"
        strLigneAfficheCorpus = Diffusion_Corpus

        '------------ Corpus Période Seconde Temple
        Try
            ' Errors here are logged, and the rest of the page is still built.
            Me.Ajouter_CAB_Threading()
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Afficher_CrossRefs / Corpus Periode Seconde Temple : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        '-----------6. McLean
        Dim strFichierMcLean As String = "" : ToutLireFichier(439, strFichierMcLean)
        If strFichierMcLean <> "" Then
            Try
                ' Keeps the text up to 157 characters before the first "McLean"; with "McLean" at
                ' position 400, 243 characters remain. If the word is missing or too near the
                ' start, Mid gets a negative length and raises, and the catch keeps the text
                ' whole.
                If strFichierMcLean.Length > 157 Then strFichierMcLean = Mid(strFichierMcLean, 1, InStr(strFichierMcLean, "McLean") - 157)
            Catch ex As Exception
            End Try
        End If
        ' The section is skipped when it contains "Aucune entrée"; an empty file still adds the
        ' "<p><br>" break.
        If InStr(strFichierMcLean, "Aucune entrée") = 0 Then strLigneAfficheCorpus = strLigneAfficheCorpus & "<p><br>" & strFichierMcLean


        '-------------7. Parallèles Bibliques
        Dim FichierParallelesBibliques As String = ""
        Try
            ' These three values are those of the current verse, saved before the loop above.
            ParallelesBibliques(strNomIntVerset, strNomAbrVerset, strBooleenVerset, FichierParallelesBibliques)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Afficher_CrossRefs / Parallèles Bibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        Dim fichierParallèle As String = "" : ToutLireFichier(532, fichierParallèle)
        Try
            ' ParallelesBibliques only decides, through a non-Nothing result, whether the
            ' separately read text is added; that text is cut 48 characters before the "Parallèles
            ' - AT" marker.
            If Not IsNothing(FichierParallelesBibliques) Then
                If InStr(fichierParallèle, "Parallèles - AT") <> 0 Then fichierParallèle = Mid(fichierParallèle, 1, (InStr(fichierParallèle, "Parallèles - AT")) - 48)
                fichierParallèle = Replace(fichierParallèle, "<img src", "<br><img src") : fichierParallèle = Replace(fichierParallèle, "<br><b><br>", "<b><br>")
                strLigneAfficheCorpus = strLigneAfficheCorpus & "<p><br>" & fichierParallèle
            End If
        Catch ex As Exception
        End Try

        '------------6. Diffuser le résultat dans le NotesEtCommentaire
        strLigneAfficheCorpus = Replace(strLigneAfficheCorpus, "<br>Aucun résultat.", "")
        ' EmplacementDuFichier_Livres is reused to hold the output path, since the reference file
        ' was already closed.
        fctNavigationGenerale.EmplacementDuFichier(60, EmplacementDuFichier_Livres) : fctNavigationGenerale.EnregistreCeDocument(strLigneAfficheCorpus, EmplacementDuFichier_Livres)
    End Sub

End Class
