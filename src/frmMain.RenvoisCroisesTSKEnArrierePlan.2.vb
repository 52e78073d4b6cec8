' A background worker reads the reference of the last analysed passage from the file at location
' 934 and turns it into a window title such as "TSK - Jean 3:16". If no MDI child already shows
' that title, it calls Afficher_CrossRefs_Threading. That method parses the same reference again
' and finds the passage's block in the cross-reference list at location 431. It turns each listed
' reference into a link followed by its LSG verse text, then appends the output of
' Ajouter_CAB_Threading, the file at location 439 and the biblical parallels. The resulting HTML
' is saved at location 60.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Media

Partial Public Class frmMain

#Region "BackGroundWorker Cross-reference TSK"
    Private Sub bgw_TSK_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_TSK.DoWork

        Dim EmplacementCompare As String = ""
        Dim DernierDocumentAnalyse As String = ""

        '-----------------------------------------------

        fctNavigationGenerale.EmplacementDuFichier(934, EmplacementCompare)
        DernierDocumentAnalyse = My.Computer.FileSystem.ReadAllText(EmplacementCompare)
        ' The text is reversed so that the last ":" and the last space before it become the first
        ' ones InStr finds. Anything before that space, including spaces inside a book name, stays
        ' in bk.
        DernierDocumentAnalyse = StrReverse(DernierDocumentAnalyse)

        Dim ChapReverse As String = ""
        Dim bkABREV As String = ""
        Dim verset As String = ""
        Dim bk As String = ""

        ChapReverse = DernierDocumentAnalyse
        ' For the input "Jean 3:16", the reversed text is "61:3 naeJ". The part before the first
        ' ":" is "61", which reverses to "16". Despite its name, ChapReverse ends up holding the
        ' verse number.
        ChapReverse = Mid(ChapReverse, 1, InStr(ChapReverse, ":") - 1)
        DernierDocumentAnalyse = Mid(DernierDocumentAnalyse, InStr(DernierDocumentAnalyse, ":") + 1, DernierDocumentAnalyse.Length)
        ChapReverse = StrReverse(ChapReverse)

        ' Here bkABREV takes "3", the chapter, and the remaining "naeJ" reverses to the book name
        ' "Jean".
        bkABREV = Trim(Mid(DernierDocumentAnalyse, 1, InStr(DernierDocumentAnalyse, " ") - 1))
        bkABREV = StrReverse(bkABREV)
        DernierDocumentAnalyse = Mid(DernierDocumentAnalyse, InStr(DernierDocumentAnalyse, " ") + 1, DernierDocumentAnalyse.Length)
        bk = StrReverse(DernierDocumentAnalyse)

        Dim VersetTitre As String = ""
        VersetTitre = "TSK - " & bk & " " & bkABREV & ":" & ChapReverse

        ' This skips the work when any MDI child title already contains this passage's title,
        ' not followed by another digit.
        For Each mdiChildForm As Form In Me.MdiChildren
            Dim posTitre As Integer = InStr(mdiChildForm.Text, VersetTitre)
            ' A match counts only if the title ends there or is not followed by a digit. For
            ' example, "TSK - Jean 3:1" does not match a window titled "TSK - Jean 3:16", because
            ' the next character is "6".
            If posTitre <> 0 AndAlso (posTitre - 1 + VersetTitre.Length >= mdiChildForm.Text.Length OrElse Not Char.IsDigit(mdiChildForm.Text(posTitre - 1 + VersetTitre.Length))) Then
                GoTo FinSans_Affichage
            End If
        Next

        Afficher_CrossRefs_Threading()

FinSans_Affichage:

    End Sub

    ''' <summary>
    ''' Builds the TSK HTML page for the passage named in the file at location 934 and saves it
    ''' through EnregistreCeDocument. When no cross-references are found, it shows a message instead
    ''' and saves nothing.
    ''' </summary>
    Private Sub Afficher_CrossRefs_Threading()

        '-------------------------------------------------
        Dim EmplacementCompare As String = ""
        Dim DernierDocumentAnalyse As String = ""

        '-----------------------------------------------

        fctNavigationGenerale.EmplacementDuFichier(934, EmplacementCompare)

        DernierDocumentAnalyse = My.Computer.FileSystem.ReadAllText(EmplacementCompare)

        DernierDocumentAnalyse = StrReverse(DernierDocumentAnalyse)

        Dim ChapReverse As String = ""
        Dim bkABREV As String = ""
        Dim verset As String = ""
        Dim bk As String = ""

        ChapReverse = DernierDocumentAnalyse
        ChapReverse = Mid(ChapReverse, 1, InStr(ChapReverse, ":") - 1)
        DernierDocumentAnalyse = Mid(DernierDocumentAnalyse, InStr(DernierDocumentAnalyse, ":") + 1, DernierDocumentAnalyse.Length)
        ChapReverse = StrReverse(ChapReverse)

        bkABREV = Trim(Mid(DernierDocumentAnalyse, 1, InStr(DernierDocumentAnalyse, " ") - 1))
        bkABREV = StrReverse(bkABREV)
        DernierDocumentAnalyse = Mid(DernierDocumentAnalyse, InStr(DernierDocumentAnalyse, " ") + 1, DernierDocumentAnalyse.Length)
        bk = StrReverse(DernierDocumentAnalyse)

        ' Copies of the passage's book, chapter and verse are kept here because the reference loop
        ' below overwrites bk, bkABREV and ChapReverse.
        Dim bkPassage As String = bk
        Dim bkABREVPassage As String = bkABREV
        Dim ChapReversePassage As String = ChapReverse

        Dim emplacement As String = ""
        Dim liste As String = ""
        fctNavigationGenerale.EmplacementDuFichier(431, emplacement)
        Dim sr As StreamReader = New StreamReader(emplacement)
        Dim code As String = ""

        fctNavigationGenerale.LivresFRtoEN(bk, code)

        ' The block header line has the form "@" followed by the English book code from
        ' LivresFRtoEN, then "chapter:verse". It must match a whole line of the list file exactly.
        Dim verr As String = "@" & code & " " & bkABREV & ":" & ChapReverse

        Dim le_verset As String = ""
        Dim cleanage As String = ""
        Dim le_tabV() As String
        Dim DernierVerset As String = ""

        Try
            Do While sr.Peek() <> -1
                le_verset = sr.ReadLine()

                If le_verset = verr Then
                    ' Lines after the header are collected until the end of the file or until the
                    ' next line that contains "@". GoTo fin leaves both loops at once, so the
                    ' reader is still closed at fin.
                    Do While True
                        le_verset = sr.ReadLine()
                        If le_verset Is Nothing OrElse InStr(le_verset, "@") <> 0 Then
                            GoTo fin
                        End If
                        cleanage = cleanage & vbNewLine & le_verset
                    Loop
                End If
            Loop
        Catch ex As Exception

        End Try
fin:
        sr.Close()

        ' Dots, commas and semicolons are removed so that splitting on spaces leaves bare
        ' reference tokens.
        cleanage = Replace(cleanage, ".", "")
        cleanage = Replace(cleanage, ",", "")
        cleanage = Replace(cleanage, ";", "")

        Dim ListeCrossRef As String = cleanage

        ' If no header matched, cleanage is still empty, and the method jumps straight to
        ' FinReference without writing a document.
        If ListeCrossRef = "" Or IsNothing(ListeCrossRef) Then
            MessageBox.Show("Pas de références croisées pour ce passage.", "Références croisées", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            GoTo FinReference
        End If

        '-----------------------------

        le_tabV = Replace(ListeCrossRef, vbNewLine, " ").Split(" ")

        Dim citation_verset As String = ""
        Dim vers_traité_propre As String = ""

        Dim Intro As String = ""

        Dim vers_parallèles_Aff As String = ""

        '--------------------------------------------------

        '---------------------------------------------------

        '-- On passe en revue tous les versets cités dans le référence croisées...
        ' Avec les > > >

        For Each le_verset In le_tabV

            '---

            If InStr(le_verset, "_") = 0 Then
                ' Only tokens that contain "_" are treated as references; every other word is
                ' dropped.
                GoTo fin_de_boucle
            End If

            If InStr(le_verset, " ") <> 0 Then
                le_verset = Mid(le_verset, 1, InStr(le_verset, " ") - 1)
            End If

            If InStr(le_verset, vbNewLine) <> 0 Then
                le_verset = Mid(le_verset, 1, InStr(le_verset, vbNewLine) - 1)
            End If

            ' Each kept token is prefixed with a space, so the later Split yields an empty first
            ' element. The empty check in the next loop skips it.
            vers_traité_propre = vers_traité_propre & " " & le_verset

fin_de_boucle:
        Next
        '------------------------------
        vers_traité_propre = vers_traité_propre

        le_tabV = vers_traité_propre.Split(" ")
        Dim FR_En As String = ""

        For Each le_verset In le_tabV
            If le_verset = "" Then

            Else

                citation_verset = le_verset
                ' The first three characters of the token are passed to DecodeAbrev, which fills
                ' bk with the book name used for display and lookup.
                code = Mid(le_verset, 1, 3)
                bk = ""

                fctNavigationGenerale.DecodeAbrev(bk, code)

                ' For a token "ABC_3:16", the text after "_" is "3:16". Cutting at ":" gives the
                ' chapter "3" here, and the next line takes the verse "16".
                bkABREV = Mid(le_verset, InStr(le_verset, "_") + 1, le_verset.Length)

                bkABREV = Mid(bkABREV, 1, InStr(bkABREV, ":") - 1)
                ChapReverse = Mid(le_verset, InStr(le_verset, ":") + 1, le_verset.Length)

                ' le_verset is emptied first so that a failed lookup leaves no text from the
                ' previous token. Everything up to and including the first space of the returned
                ' text is then dropped.
                le_verset = ""
                LireBible_BW_Threading(bk, bkABREV, ChapReverse, "LSG", le_verset, "", False)

                If le_verset <> "" Then
                    le_verset = Mid(le_verset, InStr(le_verset, " ") + 1, le_verset.Length)
                End If
                ' The link target is "#*LSG_" followed by the original token, while the visible
                ' text is "book chapter:verse".
                vers_traité_propre = "<br><b><a href = '#*LSG_" & citation_verset & "'>" & bk & " " & bkABREV & ":" & ChapReverse & "</a></b> : " & le_verset

                vers_parallèles_Aff = vers_parallèles_Aff & vers_traité_propre
            End If
        Next

        '---------------------------------------------------

        Dim EmplacementIcone As String = ""
        Dim EntêteCodeAffichage As String = ""
        Dim EnTêteImageHTML As String = ""
        Dim TexteASauver As String = ""

        fctNavigationGenerale.EmplacementDuFichier(432, EmplacementIcone)

        '--------------------------------------

        EntêteCodeAffichage = "<style>A:link {text-decoration:none; color:black } " & _
        "A:visited {text-decoration:none; color:black } " & _
        "A:hover {text-decoration:none; color:red}</style>"

        EnTêteImageHTML = "<a name = 'TSK'>" & _
          "<a href = '#menu'>" & _
          "<img alt = 'Treasury of Scriptural Knowledge, enhanced' src='" & EmplacementIcone & "' " & _
           "width='38' height='57' border = '0' /></a>" & _
    "<b><font size = '4'>  Treasury of Scriptural Knowledge, enhanced</font><font face = 'Gentium' size = '3'></b> "
        'Treasury Of Scriptural Knowledge

        TexteASauver = EnTêteImageHTML & "<br><br>" & _
        "<font face= 'Gentium' size = '3'>" & _
        EntêteCodeAffichage & _
        vers_parallèles_Aff & "</b><font color = 'black'>"

        '---
        'Ici on rajoute le Corpus des deutéro-canoniques sous la forme de 

        ' <br>* Ecclésiastique 46:11 <b><a href = "javascript:Navig_Handle('#*@CAB_ ECCO 46:11 ')"> ECCO</a></b>

        'cross references de LE en pointant vers un fichier CAB_xxxx.txt

        Try
            ' Failures in the CAB section are logged and do not stop the page from being built.
            Ajouter_CAB_Threading()
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Afficher_CrossRefs / Corpus Periode Seconde Temple : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        '---------------
        Dim snr As String = ""
        ToutLireFichier(439, snr)

        If snr <> "" Then
            Try
                If snr.Length > 157 Then
                    ' Keeps the text that ends 157 characters before "Quillard". For example, a
                    ' marker at position 400 keeps the first 243 characters. If the marker is
                    ' absent, the negative length raises an exception, which the empty Catch
                    ' absorbs, leaving snr whole.
                    snr = Mid(snr, 1, InStr(snr, "Quillard") - 157)
                End If
            Catch ex As Exception
            End Try
        End If

        ' The text from location 439 is appended only when it does not contain "Aucune entrée".
        If InStr(snr, "Aucune entrée") = 0 Then
            TexteASauver = TexteASauver & "<p><br>" & snr
        End If

        '---------------

        Dim ptr As String = ""

        Try
            ' The values saved for the analysed passage are used here, not those of the loop above.
            ParallelesBibliques(bkPassage, bkABREVPassage, ChapReversePassage, ptr)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Afficher_CrossRefs / Parallèles Bibliques : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        Dim PPB As String = ""
        ToutLireFichier(532, PPB)

        Try
            ' ptr starts as an empty string, which is not Nothing. The parallels read from
            ' location 532 are therefore appended whenever ptr is not Nothing after the call.
            If (Not IsNothing(ptr)) Then
                If (InStr(PPB, "Parallèles - AT") <> 0) Then
                    ' The text is cut 48 characters before the "Parallèles - AT" heading. The
                    ' following replacements put each image on its own line and remove a doubled
                    ' break.
                    PPB = Mid(PPB, 1, InStr(PPB, "Parallèles - AT") - 48)
                End If
                PPB = Replace(PPB, "<img src", "<br><img src")
                PPB = Replace(PPB, "<br><b><br>", "<b><br>")
                TexteASauver = TexteASauver & "<p><br>" & PPB
            End If

        Catch ex As Exception
            'J'ai pas envie de foutre une erreur là donc, si ça dysfonctionne, 
            'ça passera sous silence pour l'utilisateur. S'il y a un problême il le verra. 
        End Try

        fctNavigationGenerale.EmplacementDuFichier(60, emplacement)
        ' The finished HTML is written to the file at location 60.
        fctNavigationGenerale.EnregistreCeDocument(TexteASauver, emplacement)

        '--------------------

FinReference:
        ' On décharge tout ça...

        le_tabV = Nothing

    End Sub
#End Region

End Class
