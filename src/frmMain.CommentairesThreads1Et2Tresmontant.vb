' Two routines gather commentary for the current verse reference, and one of them also builds the
' Tresmontant notes page. Each routine reads the reference from file slot 934 and splits it into
' book, chapter and verse. It reads the enabled-source text from slot 857 and calls the matching
' Ajouter_* routine for each source found in it. Status text goes through Invoke so the form's own
' thread updates the Info label. Each source sits in its own Try, so a failing source is logged
' and the routines move on to the next.
Option Explicit On


Partial Public Class frmMain
    Inherits Form

#Region "Commentaires_Thread1"

    ''' <summary>
    ''' Splits the reference in slot 934 from its end, checks which sources the text in slot 857
    ''' names, and runs those sources in a fixed order.
    ''' </summary>
    Sub Commentaires_Thread1()

        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(934, emplacement)
        Dim base1 As String = My.Computer.FileSystem.ReadAllText(emplacement)
        ' The reference is reversed so the verse and chapter can be cut off from its end, and
        ' whatever is left is the book. "1 Corinthiens 2:9" reversed is "9:2 sneihtniroC 1": "9"
        ' comes before ":", "2" before the next space, and the rest reversed back is "1
        ' Corinthiens".
        base1 = StrReverse(base1)
        Dim bookName As String = base1
        ' Despite its name, bookName ends up holding the verse number, as in the example above.
        bookName = Mid(bookName, 1, InStr(bookName, ":") - 1)
        base1 = Mid(base1, InStr(base1, ":") + 1, base1.Length)
        bookName = StrReverse(bookName)
        Dim chapname As String = Trim(Mid(base1, 1, InStr(base1, " ") - 1))
        chapname = StrReverse(chapname)
        base1 = Mid(base1, InStr(base1, " ") + 1, base1.Length)
        ' versename holds the book name, including any digit and space before it, such as "1
        ' Corinthiens".
        Dim versename As String = StrReverse(base1)
        Dim bk2 As String = ""
        fctNavigationGenerale.DecodeAbrev(versename, bk2)
        ' bk1 joins the form DecodeAbrev returns for the book with "chapter:verse", and most
        ' sources below are called with it.
        Dim bk1 As String = bk2 & " " & chapname & ":" & bookName
        Dim testam As String = ""
        ' testam is compared with "NT" to keep the Godet and Tresmontant sections to New Testament
        ' books.
        fctAnalyseMorphologique.ATouNT(versename, testam)

        Dim ajoutBAnnotee As String = ""
        Dim ligneCMTE As String = ""
        Dim ligneBc As String = ""

        ' The text read here decides every source below: a source runs only if its label occurs as
        ' a substring anywhere in it.
        ToutLireFichier(857, ajoutBAnnotee)

#Region "Bible_Annotee"
        If InStr(ajoutBAnnotee, "Bible Annotée") <> 0 Then
            ' Invoke blocks until the UI thread has set the label, and only then does the lookup
            ' start.
            Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Godet, Bible Annotée"))
            Try
                Ajouter_BibleAnnotee_Threading(bk1)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
#End Region

#Region "NBS_Notes"
        If InStr(ajoutBAnnotee, "Nouvelle Bible Segond") <> 0 Then
            fctNavigationGenerale.EmplacementDuFichier(391, ligneCMTE)
            Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Notes de la NBS"))
            Try
                Ajouter_NBSNotes_Threading(bk1)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
#End Region

#Region "JER_Notes"
        If InStr(ajoutBAnnotee, "Bible de Jérusalem") <> 0 Then
            Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Notes de la Bible de Jérusalem"))
            Try
                Ajouter_JERNotes_Threading(bk1)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
#End Region

#Region "TOB_Notes"
        If InStr(ajoutBAnnotee, "Traduction Œcuménique de la Bible") <> 0 Then
            Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Traduction Œcuménique de la Bible"))
            Try
                Ajouter_TOBNotes_Threading(bk1)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
#End Region

#Region "NS_NOTES"
        If InStr(ajoutBAnnotee, "Segond 21") <> 0 Then
            Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Segond 21"))
            Try
                Ajouter_S21Notes_Threading(bk1)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
#End Region

#Region "NET_NOTES"
        If InStr(ajoutBAnnotee, "NET Bible") <> 0 Then
            Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Notes de la NET Bible"))
            Try
                Ajouter_NETNotes_Threading(bk1)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
#End Region

#Region "Kuen"
        ' Kuen runs only if its label is present and its data file in slot 340 exists, so a
        ' missing file skips the source silently.
        If InStr(ajoutBAnnotee, "Kuen") <> 0 Then
            fctNavigationGenerale.EmplacementDuFichier(340, ligneBc)
            If IO.File.Exists(ligneBc) Then
                Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Kuen, Encyclopédie des Difficultés Bibliques (AT + NT)"))
                Try
                    Ajouter_Kuen_Threading(bk1)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If
#End Region

#Region "CommentairesSpecialises"
        If InStr(ajoutBAnnotee, "Bibliothèque") <> 0 Then
            Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Bibliothèque / Commentaires spécialisés"))
            Try
                ' This is the only source in this routine called with the bare book name instead
                ' of bk1.
                Ajouter_CommentairesSpecialises_Threading(versename)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
#End Region

#Region "Godet_Commentaires"
        If InStr(ajoutBAnnotee, "Godet") <> 0 Then
            If testam = "NT" Then
                ' The book must match one of the names in this list exactly, spelling and accents
                ' included.
                If versename = "Luc" Or versename = "Jean" Or versename = "Romains" Or versename = "1 Corinthiens" Then
                    Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Godet, Commentaires sur Jean, Romains, 1 Corinthiens"))
                    Try
                        Ajouter_Godet_Commentaires_Threading(bk1)
                    Catch ex As Exception
                        fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                    End Try
                End If
            End If
        End If
#End Region

#Region "Tresmontant"
        If InStr(ajoutBAnnotee, "Tresmontant") <> 0 Then
            Try
                If testam = "NT" Then
                    ' Tresmontant is called with book, chapter and verse kept separate, because
                    ' its notes file is searched by a book header and a "chapter,verse" key.
                    If versename = "Luc" Or versename = "Jean" Or versename = "Matthieu" Or versename = "Révélation" Then
                        Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Tresmontant (Matthieu, Luc, Jean, Révélation)"))
                        Try
                            Ajouter_NotesTresmontant_Threading(versename, chapname, bookName)
                        Catch ex As Exception
                            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                        End Try
                    End If
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
#End Region

    End Sub

    ''' <summary>
    ''' Finds the first note for livre chapitre,verset in notes file 651, turns it into HTML with a
    ''' title, and saves it to slot 649. If no note is found, the body becomes "Aucune entrée.".
    ''' </summary>
    Private Sub Ajouter_NotesTresmontant_Threading(livre As String, chapitre As String, verset As String)
        Dim emplacement1 As String = ""
        fctNavigationGenerale.EmplacementDuFichier(651, emplacement1)
        ' The reader is opened outside the Try, so a failure to open it goes back to the caller's
        ' handler.
        Dim FichierNotesTRE As New System.IO.StreamReader(emplacement1)
        Dim base As String = ""
        ' Book sections begin with a line containing "@" and the book name. A verse key such as
        ' "3,16 " (with its trailing space) is searched for in note lines that begin with "[".
        Dim livreTRE As String = "@" & livre
        Dim verset1 As String = chapitre & "," & verset & " "
        Dim Confirmation3 As String = ""
        Dim ConfirmerLeTexte3 As String = ""
        Dim VersetTRE As Boolean = False
        Dim verseTRE As String = ""
        Try

            While FichierNotesTRE.Peek <> -1

                base = FichierNotesTRE.ReadLine
                ' Once the book's header line is found, every exit from the two inner loops leaves
                ' the whole While. That happens at end of file, at the next "@" header, or after
                ' one note has been collected.
                If Not InStr(base, livreTRE) = 0 Then
                    Do
                        base = FichierNotesTRE.ReadLine()
                        If base Is Nothing Then Exit While
                        If Not InStr(base, "@") = 0 Then Exit While
                        verseTRE = Mid(base, 1, 20)
                    Loop Until Mid(base, 1, 1) = "[" And ContientChapitreVerset(verseTRE, verset1)
                    VersetTRE = True
                    ' The note text starts after the first "]" on the matching line.
                    ConfirmerLeTexte3 = Mid(base, InStr(base, "]") + 1, base.Length)
                    Do
                        base = FichierNotesTRE.ReadLine
                        If base Is Nothing Then Exit While
                        ' A line starting with "[" begins the next note and ends this one. Blank
                        ' lines are dropped, and each kept line is joined after "<br>" and a
                        ' newline.
                        If Mid(base, 1, 1) = "[" Then Exit While
                        If base <> "" Then
                            ConfirmerLeTexte3 = ConfirmerLeTexte3 & "<br>" & vbNewLine & base
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        ' Errors inside the loop are caught above, so the reader is closed in every case except a
        ' failure to open it.
        FichierNotesTRE.Close()

        If ConfirmerLeTexte3 <> "" Then
            Confirmation3 = "x"
            Try
                ' The fourth argument of Replace is the start position, not a count, so every
                ' remaining "]" gets the black font tag.
                ConfirmerLeTexte3 = Replace(ConfirmerLeTexte3, "]", "]" & "<font color = 'black'>", 1)
                If Not InStr(ConfirmerLeTexte3, "@") = 0 Then
                    ' This cuts the text before any "@" that was taken in with the continuation
                    ' lines. If "@" begins a joined line, the two characters dropped before it are
                    ' the newline added at 194, which leaves a trailing "<br>".
                    ConfirmerLeTexte3 = Mid(ConfirmerLeTexte3, 1, InStr(ConfirmerLeTexte3, "@") - 3)
                End If
                ' After this, each joined line is preceded by "<br>", a newline and "<br>", so a
                ' blank line shows between lines of the note.
                ConfirmerLeTexte3 = Replace(ConfirmerLeTexte3, vbNewLine, vbNewLine & "<br>")
                ' Text inside parentheses is shown in blue, and the closing parenthesis switches
                ' back to black.
                ConfirmerLeTexte3 = Replace(ConfirmerLeTexte3, "(", "(<font color = 'blue'>")
                ConfirmerLeTexte3 = Replace(ConfirmerLeTexte3, ")", "<font color = 'black'>)")
                ConfirmerLeTexte3 = Trim(ConfirmerLeTexte3)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        Else
            Confirmation3 = ""
        End If

        Dim EmplacementGif As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(650, EmplacementGif)
            Dim Titre As String = "<a name = 'TRE'><a href = '#menu'><img alt = 'Tresmontant, Notes de Traduction (Matthieu, Luc, Jean, Révélation)' src='" & EmplacementGif & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Tresmontant, Notes de Traduction (Matthieu, Luc, Jean, Révélation)</font><font face = 'Gentium' size = '3'></b> "
            ' Either an empty text or no matching verse line gives the same "Aucune entrée." body.
            If Confirmation3 = "" Then ConfirmerLeTexte3 = ("<br>Aucune entrée.")
            If Not VersetTRE Then ConfirmerLeTexte3 = ("<br>Aucune entrée.")
            ' The title anchors the section as 'TRE' and links its image back to '#menu'. The
            ' image path comes from slot 650.
            ConfirmerLeTexte3 = Titre & "<br>" & "<font face= 'Gentium' size = '3'>" + ConfirmerLeTexte3
            Dim emplacement As String = ""
            Try
                ' A failure in Scripturize_Threading is only logged, and the text is still saved
                ' to slot 649.
                Scripturize_Threading(ConfirmerLeTexte3)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
            fctNavigationGenerale.EmplacementDuFichier(649, emplacement)
            fctNavigationGenerale.EnregistreCeDocument(ConfirmerLeTexte3, emplacement)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' True when cible occurs in texte and is not preceded by a digit.
    ''' </summary>
    Private Function ContientChapitreVerset(texte As String, cible As String) As Boolean
        ' InStr is 1-based, so texte(p - 2) is the character just before the match. For "[13,16 x"
        ' with cible "3,16 ", p = 3 and texte(1) is "1", a digit, so this match is rejected. Then
        ' "[3,16 x" gives p = 2 and "[" before it, which returns True.
        Dim p As Integer = InStr(texte, cible)
        While p <> 0
            If p = 1 OrElse Not Char.IsDigit(texte(p - 2)) Then Return True
            ' The search restarts one character after the last match, so each later occurrence
            ' gets checked too.
            p = InStr(p + 1, texte, cible)
        End While
        Return False
    End Function

#End Region

#Region "Commentaires_Thread2"

    ''' <summary>
    ''' Parses the reference the same way as Commentaires_Thread1, then runs a second group of
    ''' sources from the same settings text in slot 857.
    ''' </summary>
    Sub Commentaires_Thread2()
        Dim emplacement As String = ""
        Dim AjoutTestam As String = ""
        fctNavigationGenerale.EmplacementDuFichier(934, emplacement)
        Dim base1 As String = My.Computer.FileSystem.ReadAllText(emplacement)
        base1 = StrReverse(base1)
        Dim bookName As String = base1
        bookName = Mid(bookName, 1, InStr(bookName, ":") - 1)
        base1 = Mid(base1, InStr(base1, ":") + 1, base1.Length)
        bookName = StrReverse(bookName)
        Dim chapname As String = Trim(Mid(base1, 1, InStr(base1, " ") - 1))
        chapname = StrReverse(chapname)
        base1 = Mid(base1, InStr(base1, " ") + 1, base1.Length)
        Dim versename2 As String = StrReverse(base1)
        Dim bk As String = ""
        fctNavigationGenerale.DecodeAbrev(versename2, bk)
        Dim bk1 As String = bk & " " & chapname & ":" & bookName
        fctAnalyseMorphologique.ATouNT(versename2, AjoutTestam)
        Dim ajoutF As String = ""
        ToutLireFichier(857, ajoutF)

        ' Every source in this group except Owen and Bullinger runs only for New Testament books.
        ' Owen runs only when the book is exactly "Hébreux", and Bullinger has no testament
        ' filter.
        If InStr(ajoutF, "Alford") <> 0 Then
            If AjoutTestam = "NT" Then
                Try
                    ' Here the Invoke sits inside the Try, so a failure while setting the status
                    ' label is logged and that source is skipped.
                    Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Alford, The Greek Testament"))
                    Ajouter_Alford2_Threading(bk1)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(ajoutF, "Owen") <> 0 Then
            If versename2 = "Hébreux" Then
                Try
                    Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Owen, Epitre aux Hébreux"))
                    Ajouter_OWEN_Threading(bk1)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(ajoutF, "International Critical Commentary (NT)") <> 0 Then
            If AjoutTestam = "NT" Then
                Try
                    Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : International Critical Commentary (NT)"))
                    Ajouter_ICCNT2_Threading(bk1)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(ajoutF, "Cambridge Greek") <> 0 Then
            If AjoutTestam = "NT" Then
                Try
                    Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Cambridge Greek"))
                    Ajouter_CGS2_Threading(bk1)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(ajoutF, "Meyer") <> 0 Then
            If AjoutTestam = "NT" Then
                Try
                    Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Meyer"))
                    Ajouter_MEYER_Threading(bk1)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(ajoutF, "Nicoll") <> 0 Then
            If AjoutTestam = "NT" Then
                Try
                    Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Nicoll, Greek Expositor"))
                    Ajouter_NICOLL_Threading(bk1)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(ajoutF, "Bullinger") <> 0 Then
            Try
                Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Bullinger, Companion Bible"))
                Ajouter_BCB_Threading(bk1)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

    End Sub

#End Region

End Class
