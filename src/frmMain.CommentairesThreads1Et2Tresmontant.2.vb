' Gathers commentary for one verse reference from several sources, running the lookups on worker
' threads that update the status label through the form's Invoke. Ajouter_Commentaires_Threading
' starts ten worker procedures in three batches of four, four and two, and waits for each batch to
' end before starting the next. Commentaires_Thread1 and Commentaires_Thread2 each re-read and
' parse the reference from the file at location 934 into book, chapter and verse. They then search
' the text read for location 857 for source names and call one routine per name found, in a fixed
' order, logging failures through BP_Log. Ajouter_NotesTresmontant_Threading shows a complete
' lookup: it scans a notes file for the book and verse, turns the entry into HTML and saves it to
' a file.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Media
Imports Microsoft.VisualBasic
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs ten worker procedures in three sequential batches and returns only after the last batch
    ''' has been joined. Threads within a batch run at the same time, but a batch cannot start until
    ''' every thread of the one before it has ended, so procedures in different batches never
    ''' overlap. The variable numbering skips th5, so th6 runs Commentaires_Thread5 and th11 runs
    ''' Commentaires_Thread10.
    ''' </summary>
    Public Sub Ajouter_Commentaires_Threading()

        Try

            'Méthode multithread pour une pleine utilisation des CPU

            Dim th1 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread1)
            th1.Start()
            ' IsBackground may be set on a thread that is already running; it keeps the thread
            ' from holding the process open at shutdown.
            th1.IsBackground = True
            Dim th2 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread2)
            th2.Start()
            th2.IsBackground = True
            Dim th3 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread3)
            th3.Start()
            th3.IsBackground = True
            Dim th4 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread4)
            th4.Start()
            th4.IsBackground = True
            ' Join waits for th1 to end. An exception raised inside the worker is not rethrown
            ' here, so this handler only sees failures of Join itself, such as the waiting thread
            ' being interrupted. Each Join has its own Try, so one failure still lets the
            ' remaining threads be awaited.
            Try
                th1.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Try
                th2.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Try
                th3.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Try
                th4.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try

            ' The second batch starts only after all four first-batch threads have finished.
            Dim th6 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread5)
            th6.Start()
            th6.IsBackground = True
            Dim th7 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread6)
            th7.Start()
            th7.IsBackground = True
            Dim th8 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread7)
            th8.Start()
            th8.IsBackground = True
            Dim th9 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread8)
            th9.Start()
            th9.IsBackground = True
            Try
                th6.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Try
                th7.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Try
                th8.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Try
                th9.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try

            ' The third batch has two threads, and the method blocks until both have ended.
            Dim th10 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread9)
            th10.Start()
            th10.IsBackground = True
            Dim th11 As Thread = New System.Threading.Thread(AddressOf Commentaires_Thread10)
            th11.Start()
            th11.IsBackground = True
            Try
                th10.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Try
                th11.Join()
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Parses the current reference, then for each source name found in the text read for location
    ''' 857, updates the status label and calls that source's routine. The calls run one after
    ''' another in the order written. A failing source is logged, and the following sources are
    ''' still tried.
    ''' </summary>
    Public Sub Commentaires_Thread1()
        'Préparation pour le threading
        Try

        Dim nomFichier As String = ""
        EmplacementDuFichier(934, nomFichier)
        Dim result As String = My.Computer.FileSystem.ReadAllText(nomFichier)

        'On récupère les valeurs livre, chapitre et verset
        result = StrReverse(result)

        ' The text is reversed so that the last ':' and the last space are found first, which
        ' keeps book names that contain spaces intact. For "1 Corinthiens 13:4" the reversed text
        ' is "4:31 sneihtniroC 1". The part before ':', reversed back, gives "4", so
        ' chapitreStringInverse holds the verse. The next word gives chapter "13", and the rest
        ' gives the book "1 Corinthiens".
        Dim versetVar As String = result
        ' If the text has no ":" or no space, InStr returns 0 and Mid receives a length of -1,
        ' which throws. The exception is caught and logged at the end of this method.
        versetVar = Mid(versetVar, 1, InStr(versetVar, ":") - 1)
        result = Mid(result, InStr(result, ":") + 1, result.Length)

        Dim chapitreStringInverse As String = StrReverse(versetVar)

        versetVar = Trim(Mid(result, 1, InStr(result, " ") - 1))
        Dim chapitreString As String = StrReverse(versetVar)

        result = Mid(result, InStr(result, " ") + 1, result.Length)
        Dim livre As String = StrReverse(result)
        Dim livreAbrev As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, livreAbrev)

        Dim selectedIndexOfBook = livreAbrev
        ' reference joins the value left in livreAbrev with chapter and verse, as in "<abbrev>
        ' 13:4". Most sources receive this string, while the library and Tresmontant routines get
        ' the book name instead.
        Dim reference = selectedIndexOfBook & " " & chapitreString & ":" & chapitreStringInverse

        Dim testament As String = ""
        ' testament is compared with "NT" below to restrict the sources that only cover that
        ' testament.
        fctAnalyseMorphologique.ATouNT(livre, testament)

        Dim toutLireString As String = ""
        Dim fichierString As String = ""
        Dim emplacementFichier As String = ""

        ToutLireFichier(857, toutLireString)


        ' InStr returns an Integer, and comparing it with Nothing compares it with 0. Each test
        ' therefore means the source name occurs somewhere in the text read for location 857.
        If InStr(toutLireString, "Bible Annotée") <> Nothing Then

            ' Info is a form control and this code runs on a worker thread, so the label update is
            ' marshalled to the UI thread with Invoke, which waits until the update has run.
            Me.Invoke(New MethodInvoker(Sub()
                                            Info.Text = "Consultation des commentaires : Godet, Bible Annotée"
                                        End Sub))


            Try
                Ajouter_BibleAnnotee_Threading(reference)
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If
        If InStr(toutLireString, "Nouvelle Bible Segond") <> Nothing Then
            fctNavigationGenerale.EmplacementDuFichier(391, fichierString)

            Me.Invoke(New MethodInvoker(Sub()
                                            Info.Text = "Consultation des commentaires : Notes de la NBS"
                                        End Sub))


            Try
                Ajouter_NBSNotes_Threading(reference)
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try

        End If
        If InStr(toutLireString, "NET Bible") <> Nothing Then


            Me.Invoke(New MethodInvoker(Sub()
                                            Info.Text = "Consultation des commentaires : Notes de la NET Bible"
                                        End Sub))


            Try
                Ajouter_NETNotes_Threading(reference)
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try

        End If
        If InStr(toutLireString, "Kuen") <> Nothing Then

            fctNavigationGenerale.EmplacementDuFichier(340, emplacementFichier)

            ' Kuen is consulted only when the file at location 340 exists and the book belongs to
            ' the NT.
            If File.Exists(emplacementFichier) Then
                If testament = "NT" Then

                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Kuen, Encyclopédie des Difficultés Bibliques (NT)"
                                                End Sub))


                    Try
                        Ajouter_Kuen_Threading(reference)
                    Catch ex As Exception
                        BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                End If
            End If
        End If

        If InStr(toutLireString, "Bibliothèque") <> Nothing Then

            Me.Invoke(New MethodInvoker(Sub()
                                            Info.Text = "Consultation des commentaires : Bibliothèque / Commentaires spécialisés"
                                        End Sub))


            Try
                ' This routine receives only the book name, not the chapter and verse.
                Ajouter_CommentairesSpecialises_Threading(livre)
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try

        End If

        If InStr(toutLireString, "Godet") <> Nothing Then
            If testament = "NT" Then
                ' Book names are compared exactly as parsed, so a name that differs in case or
                ' accents does not match.
                If livre = "Luc" Or livre = "Jean" Or livre = "Romains" Or livre = "1 Corinthiens" Then

                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Godet, Commentaires sur Jean, Romains, 1 Corinthiens"
                                                End Sub))


                    Try
                        Ajouter_Godet_Commentaires_Threading(reference)
                    Catch ex As Exception
                        BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                End If
            End If
        End If

        If InStr(toutLireString, "Tresmontant") <> Nothing Then
            Try
                If testament = "NT" Then
                    ' Tresmontant gets book, chapter and verse as separate values, because its
                    ' notes file is searched by book heading and by a "chapter,verse" label.
                    If livre = "Luc" Or livre = "Jean" Or livre = "Matthieu" Or livre = "Révélation" Then

                        Me.Invoke(New MethodInvoker(Sub()
                                                        Info.Text = "Consultation des commentaires : Tresmontant (Matthieu, Luc, Jean, Révélation)"
                                                    End Sub))


                        Try
                            Ajouter_NotesTresmontant_Threading(livre, chapitreString, chapitreStringInverse)
                        Catch ex As Exception
                            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                        End Try
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the Tresmontant note for one verse in the text file at location 651 and writes it as
    ''' an HTML fragment to the file at location 649. In that file a book starts at a line
    ''' containing "@" followed by its name, and each note starts with a line beginning with "["
    ''' whose label holds "chapter,verse ". Only the first line matching the book is searched, and
    ''' every exit from the scanning loops ends at Quitter.
    ''' </summary>
    Private Sub Ajouter_NotesTresmontant_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim fichierString As String = ""
        fctNavigationGenerale.EmplacementDuFichier(651, fichierString)
        ' The reader is opened outside the Try, so a failure to open it propagates to the caller,
        ' which logs it.
        Dim sr As StreamReader = New StreamReader(fichierString)
        Dim line As String = ""
        Dim LivreString As String = "@" & livre
        ' The trailing space keeps a shorter verse from matching a longer label. For chapter 3 and
        ' verse 1 the key is "3,1 ", which does not occur in "[3,16 ...".
        Dim strChapitre As String = chapitre & "," & verset & " "
        Dim nomDuDossierFinal As String = ""
        Dim contenuVerset As String = ""
        Dim IsArriver As Boolean = False
        Dim Frag As String = ""

        Try
            Do While sr.Peek <> -1
                line = sr.ReadLine()
                If InStr(line, LivreString) <> Nothing Then
                    Do

                        line = sr.ReadLine()
                        If line Is Nothing Then
                            GoTo Quitter
                        End If
                        ' A line containing "@" starts the next book, so the search stops with
                        ' nothing found.
                        If InStr(line, "@") <> Nothing Then
                            GoTo Quitter
                        End If
                        ' Only the first 20 characters are searched for the key, so a
                        ' "chapter,verse " that appears later in a note's body is not taken as its
                        ' label.
                        Frag = Mid(line, 1, 20)


                    Loop Until Mid(line, 1, 1) = "[" And InStr(Frag, strChapitre) <> Nothing

                    'On est au verset, on s’arrête.
                    IsArriver = True
                    ' The note's text starts after the first "]" on its label line.
                    contenuVerset = Mid(line, InStr(line, "]") + 1, line.Length)

                    Do
                        line = sr.ReadLine()
                        If line Is Nothing Then
                            GoTo Quitter
                        End If
                        ' A line beginning with "[" starts the next note and ends this one. Blank
                        ' lines are dropped, and the other lines are joined with "<br>" and a line
                        ' break.
                        If Mid(line, 1, 1) = "[" Then

                            GoTo Quitter

                        End If
                        If Not line = "" Then
                            contenuVerset = contenuVerset + "<br>" & vbCrLf & line
                        End If
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
' Execution reaches this label by GoTo from the loops, after a logged exception, or when the file
' ends without a match. The reader is therefore closed on every path that got past opening it.
Quitter:

        sr.Close()

        ' nomDuDossierFinal only flags whether any text was found: it is "" for none and "x"
        ' otherwise.
        If contenuVerset = "" Then
            nomDuDossierFinal = ""
        Else
            nomDuDossierFinal = "x"


            Try

                contenuVerset = Replace(contenuVerset, "]", "]<font color = 'black'>")

                ' Cutting at the "@" position minus 3 drops the "@" and the two characters before
                ' it, so with "@" at position 50 the first 47 characters remain. With "@" at
                ' position 1 or 2 the length is negative, Mid throws, and the remaining formatting
                ' steps are skipped after logging.
                If InStr(contenuVerset, "@") <> Nothing Then
                    'There is another cross reference. Cut it off.
                    contenuVerset = Mid(contenuVerset, 1, InStr(contenuVerset, "@") - 3)
                End If

                ' The joins made while reading already end with "<br>" and a line break, so this
                ' doubles each break. "a<br>", line break, "b" becomes "a<br>", line break,
                ' "<br>b".
                contenuVerset = Replace(contenuVerset, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is coloured blue, and the colour returns to black at the
                ' closing parenthesis.
                contenuVerset = Replace(contenuVerset, "(", "(<font color = 'blue'>")
                contenuVerset = Replace(contenuVerset, ")", "<font color = 'black'>)")

                contenuVerset = Trim(contenuVerset)

            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        'Gestion du message "Aucune entrée"
        Dim nomDuFichierPopUp As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(650, nomDuFichierPopUp)
            ' The header anchors this section as 'TRE', links back to '#menu' through the image at
            ' location 650, and leaves a Gentium font open for the text that follows.
            Dim lienRetourMenu As String = "<a name = 'TRE'><a href = '#menu'><img alt = 'Tresmontant, Notes de Traduction (Matthieu, Luc, Jean, Révélation)' src='" & nomDuFichierPopUp & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " & "Tresmontant, Notes de Traduction (Matthieu, Luc, Jean, Révélation)</font><font face = 'Gentium' size = '3'></b> "

            ' Either condition replaces the content with "Aucune entrée.". The file is still
            ' written, so a missing note produces the header followed by that message.
            If nomDuDossierFinal = "" Then
                contenuVerset = "<br>Aucune entrée."
            End If
            If IsArriver = False Then
                contenuVerset = "<br>Aucune entrée."
            End If
            'On ajoute le retour menu
            contenuVerset = lienRetourMenu & "<br><font face= 'Gentium' size = '3'>" & contenuVerset

            'Ajout de Scripturizer
            Try

                ' Scripturize_Threading receives the whole fragment, header included, before it is
                ' saved.
                Scripturize_Threading(contenuVerset)

            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try


            Dim PathToSave As String = ""
            fctNavigationGenerale.EmplacementDuFichier(649, PathToSave)

            'On sauvegarde le fichier
            fctNavigationGenerale.EnregistreCeDocument(contenuVerset, PathToSave)
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same reference parsing and source dispatch as Commentaires_Thread1, for a second
    ''' group of sources. No Try surrounds the file reads and parsing here, so an exception from
    ''' them is not logged and leaves the thread procedure.
    ''' </summary>
    Public Sub Commentaires_Thread2()
        'Préparation pour le threading

        Dim nomFichier As String = ""
        Dim testament As String = ""
        EmplacementDuFichier(934, nomFichier)
        Dim result As String = My.Computer.FileSystem.ReadAllText(nomFichier)

        'On récupère les valeurs livre, chapitre et verset
        result = StrReverse(result)

        Dim versetVar As String = result
        versetVar = Mid(versetVar, 1, InStr(versetVar, ":") - 1)
        result = Mid(result, InStr(result, ":") + 1, result.Length)

        Dim chapitreStringInverse As String = StrReverse(versetVar)

        versetVar = Trim(Mid(result, 1, InStr(result, " ") - 1))
        Dim chapitreString As String = StrReverse(versetVar)

        result = Mid(result, InStr(result, " ") + 1, result.Length)
        Dim livre As String = StrReverse(result)
        Dim livreAbrev As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, livreAbrev)

        Dim selectedIndexOfBook = livreAbrev
        Dim reference = selectedIndexOfBook & " " & chapitreString & ":" & chapitreStringInverse

        fctAnalyseMorphologique.ATouNT(livre, testament)

        Dim toutLireString As String = ""

        ToutLireFichier(857, toutLireString)

        ' Alford and most of the sources that follow are skipped unless ATouNT yielded "NT".
        If InStr(toutLireString, "Alford") <> Nothing Then
            If testament = "NT" Then
                Try
                    ' Here the status update is inside the Try, so if Invoke fails, the source is
                    ' skipped and the failure is logged. In Commentaires_Thread1, a failing Invoke
                    ' skips all remaining sources of that thread instead.
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Alford, The Greek Testament"
                                                End Sub))


                    Ajouter_Alford2_Threading(reference)
                Catch ex As Exception
                    BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(toutLireString, "Owen") <> Nothing Then
            ' Owen is tried only for Hébreux and has no testament test, and Bullinger below runs
            ' for any book.
            If livre = "Hébreux" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Owen, Epitre aux Hébreux"
                                                End Sub))


                    Ajouter_OWEN_Threading(reference)
                Catch ex As Exception
                    BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        ' The search text includes "(NT)", so only that exact wording in the text read for
        ' location 857 enables this entry.
        If InStr(toutLireString, "International Critical Commentary (NT)") <> Nothing Then
            If testament = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : International Critical Commentary (NT)"
                                                End Sub))

                    Ajouter_ICCNT2_Threading(reference)
                Catch ex As Exception
                    BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(toutLireString, "Cambridge Greek") <> Nothing Then
            If testament = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Cambridge Greek"
                                                End Sub))


                    Ajouter_CGS2_Threading(reference)
                Catch ex As Exception
                    BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(toutLireString, "Meyer") <> Nothing Then
            If testament = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Meyer"
                                                End Sub))


                    Ajouter_MEYER_Threading(reference)
                Catch ex As Exception
                    BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(toutLireString, "Nicoll") <> Nothing Then
            If testament = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Nicoll, Greek Expositor"
                                                End Sub))

                    Ajouter_NICOLL_Threading(reference)
                Catch ex As Exception
                    BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(toutLireString, "Bullinger") <> Nothing Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Bullinger, Companion Bible"
                                            End Sub))


                Ajouter_BCB_Threading(reference)
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If


    End Sub

End Class
