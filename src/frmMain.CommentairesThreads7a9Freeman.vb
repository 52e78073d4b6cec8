' Three commentary dispatchers each read the current reference from the LectureMinimum file and
' split it from the end into book, chapter and verse. For each source named in the
' Gestion_parmi_les_onglets_consultables text that fits the book or testament, a dispatcher shows
' a status in Info through Me.Invoke and hands the rebuilt reference to that source's Ajouter
' routine, in the order written. Each source sits in its own Try, so a failure is logged with
' BP_Log and the next source still runs. Freeman_MannersCustoms scans the Freeman articles file
' for articles whose lines cite a verse and has Freeman_NumToContent pull each article's body. It
' then wraps the result in HTML, passes it to Scripturize_Threading and saves it with
' EnregistreCeDocument to the Albert location.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

#Region "Commentaries"

    ''' <summary>
    ''' Dispatches the first group of commentaries; the reference is read from the file again on
    ''' every call, and the Ajouter calls are made one after another in the order below.
    ''' </summary>
    Public Sub Commentaires_Thread7()
        Dim myresLectureConfig As String = ""
        Dim Testament As String = ""

        'Thread que lancera les consultations liées aux commentaires
        EmplacementDuFichier(PlacesDesFichiers.LectureMinimum, myresLectureConfig)
        Dim MINIMUMdoc As String = My.Computer.FileSystem.ReadAllText(myresLectureConfig)
        ' The reference is parsed from its end so that a book name containing spaces stays whole:
        ' for "1 Thessaloniciens 4:13" the reversed text is "31:4 sneicinolassehT 1", which gives
        ' verse "13", then chapter "4", then book "1 Thessaloniciens".
        MINIMUMdoc = StrReverse(MINIMUMdoc)

        Dim Verset As String = MINIMUMdoc
        ' Everything before the first ":" of the reversed text is the verse, still reversed; a
        ' text with no ":" makes InStr return 0 and the length -1, which Mid rejects with an
        ' exception that is not caught in this method.
        Verset = Mid(Verset, 1, InStr(Verset, ":") - 1)
        ' Drops the verse and its colon, leaving "4 sneicinolassehT 1" in the example.
        MINIMUMdoc = Mid(MINIMUMdoc, InStr(MINIMUMdoc, ":") + 1, MINIMUMdoc.Length)
        Verset = StrReverse(Verset)

        ' The chapter is the reversed text up to the next space; Trim removes stray blanks before
        ' it is turned back.
        Dim Chapitre As String = Trim(Mid(MINIMUMdoc, 1, InStr(MINIMUMdoc, " ") - 1))
        Chapitre = StrReverse(Chapitre)
        MINIMUMdoc = Mid(MINIMUMdoc, InStr(MINIMUMdoc, " ") + 1, MINIMUMdoc.Length)
        ' What remains, reversed again, is the book exactly as written in the file.
        Dim Minimumlivre As String = StrReverse(MINIMUMdoc)

        Dim minimumlivre_normal As String = ""
        ' DecodeAbrev supplies the book name used in the reference passed to the sources, while
        ' every book test below compares the undecoded Minimumlivre.
        DecodeAbrev(Minimumlivre, minimumlivre_normal)

        Dim MINIMUM As String = minimumlivre_normal & " " & Chapitre & ":" & Verset
        ' Testament is filled from the undecoded book and decides which New Testament sources run.
        ATouNT(Minimumlivre, Testament)

        Dim myresGestion_parmi_les_onglets_consultables As String = ""

        ' The whole configuration text is searched for each source name, so a source is consulted
        ' whenever its name appears anywhere in it.
        ToutLireFichier(PlacesDesFichiers.Gestion_parmi_les_onglets_consultables, myresGestion_parmi_les_onglets_consultables)

        ' Passed only to the Combined Bible Commentary routine; as a local it starts False on
        ' every call.
        Dim Critique_Externe As Boolean = False

        'CBC
        If InStr(myresGestion_parmi_les_onglets_consultables, "Combined") <> Nothing Then
            ' The Combined Bible Commentary is consulted only for these six books, compared by
            ' their names as read from the file.
            If Minimumlivre = "Ephésiens" Or Minimumlivre = "Tite" Or Minimumlivre = "Galates" Or Minimumlivre = "Jean" Or Minimumlivre = "Hébreux" Or Minimumlivre = "Actes" Then
                'threading
                Try
                    ' Me.Invoke runs the status update on the form's thread and waits for it
                    ' before the lookup starts.
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Combined Bible Commentary"
                                                End Sub))
                    Ajouter_CBC_Threading(MINIMUM, Critique_Externe)
                Catch ex As Exception
                    ' Logging and continuing means a failure in one source does not stop the
                    ' sources that follow.
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        'Sutcliffe
        If InStr(myresGestion_parmi_les_onglets_consultables, "Sutcliffe") <> Nothing Then

            'threading
            Try
                ' Sutcliffe has no book or testament filter, so it is consulted for every
                ' reference once configured.
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Sutcliffe"
                                            End Sub))
                Ajouter_Sutcliffe_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

        End If

        'Turner
        'Turner Ephésiens
        If InStr(myresGestion_parmi_les_onglets_consultables, "Turner") <> Nothing Then
            ' Turner is consulted only for Ephésiens.
            If Minimumlivre = "Ephésiens" Then
                'threading
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Turner"
                                                End Sub))
                    Ajouter_TurnerEphesiens_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        'Thomas Aquin
        If InStr(myresGestion_parmi_les_onglets_consultables, "Thomas d'Aquin") <> Nothing Then

            'threading
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Thomas d'Aquin"
                                            End Sub))

                ' Here the status text is shown before the book check, so it appears even for
                ' books outside these four Gospels, where nothing is fetched.
                If Minimumlivre = "Matthieu" Or Minimumlivre = "Marc" Or Minimumlivre = "Luc" Or Minimumlivre = "Jean" Then
                    'threading
                    Ajouter_Catena_Threading(MINIMUM)
                End If

            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

        End If

        'Vincent WS
        If InStr(myresGestion_parmi_les_onglets_consultables, "Vincent") <> Nothing Then
            ' Vincent, Robertson and Burkitt below all require Testament to be exactly "NT".
            If Testament = "NT" Then
                'threading
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Vincent Word Studies"
                                                End Sub))
                    Ajouter_VWS_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        'Robertson WP
        If InStr(myresGestion_parmi_les_onglets_consultables, "Robertson") <> Nothing Then
            If Testament = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Robertson Word Pictures"
                                                End Sub))
                    Ajouter_RWP_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If

        End If

        'Burkitt
        If InStr(myresGestion_parmi_les_onglets_consultables, "Burkitt") <> Nothing Then
            If Testament = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Burkitt"
                                                End Sub))
                    Ajouter_Burkitt_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Dispatches the second group of commentaries with the same reference parsing as
    ''' Commentaires_Thread7; each dispatcher reads the reference file on its own.
    ''' </summary>
    Public Sub Commentaires_Thread8()
        Dim myresLectureConfig As String = ""
        Dim Testament As String = ""

        'Thread que lancera les consultations liées aux commentaires
        EmplacementDuFichier(PlacesDesFichiers.LectureMinimum, myresLectureConfig)
        Dim MINIMUMdoc As String = My.Computer.FileSystem.ReadAllText(myresLectureConfig)
        MINIMUMdoc = StrReverse(MINIMUMdoc)

        Dim Verset As String = MINIMUMdoc
        Verset = Mid(Verset, 1, InStr(Verset, ":") - 1)
        MINIMUMdoc = Mid(MINIMUMdoc, InStr(MINIMUMdoc, ":") + 1, MINIMUMdoc.Length)
        Verset = StrReverse(Verset)

        Dim Chapitre As String = Trim(Mid(MINIMUMdoc, 1, InStr(MINIMUMdoc, " ") - 1))
        Chapitre = StrReverse(Chapitre)
        MINIMUMdoc = Mid(MINIMUMdoc, InStr(MINIMUMdoc, " ") + 1, MINIMUMdoc.Length)
        Dim Minimumlivre As String = StrReverse(MINIMUMdoc)

        Dim minimumlivre_normal As String = ""
        DecodeAbrev(Minimumlivre, minimumlivre_normal)

        Dim MINIMUM As String = minimumlivre_normal & " " & Chapitre & ":" & Verset
        ATouNT(Minimumlivre, Testament)

        Dim myresGestion_parmi_les_onglets_consultables As String = ""

        ToutLireFichier(PlacesDesFichiers.Gestion_parmi_les_onglets_consultables, myresGestion_parmi_les_onglets_consultables)

        'CHARLES B
        If InStr(myresGestion_parmi_les_onglets_consultables, "Charles Bridge") <> Nothing Then
            'threading
            If Minimumlivre = "Proverbes" Then
                ' Charles Bridge is consulted only when the book is Proverbes.
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Charles Bridge"
                                                End Sub))
                    Ajouter_BCP_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        'NOTES
        If InStr(myresGestion_parmi_les_onglets_consultables, "Glaire") <> Nothing Then
            ' Glaire-Vigouroux, Lange, Coke and Clarke have no book filter and run for every
            ' reference when their name is configured.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Glaire-Vigouroux, Notes"
                                            End Sub))
                Ajouter_GVN_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        'Lange
        If InStr(myresGestion_parmi_les_onglets_consultables, "Lange") <> Nothing Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Lange"
                                            End Sub))
                Ajouter_LANGE_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        'eCATENA NT
        If InStr(myresGestion_parmi_les_onglets_consultables, "eCATENA") <> Nothing Then
            'threading
            If Testament = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : eCatena"
                                                End Sub))
                    Ajouter_eCAT_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        'KAD AT
        If InStr(myresGestion_parmi_les_onglets_consultables, "Keil") <> Nothing Then
            'threading
            If Testament <> "NT" Then
                ' Keil & Delitzsch is the complement of the NT test: it runs for any Testament
                ' value other than "NT", including the empty starting value if ATouNT leaves it
                ' unchanged.
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Keil & Delitzsch"
                                                End Sub))
                    Ajouter_KAD_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        'Coke
        If InStr(myresGestion_parmi_les_onglets_consultables, "Coke") <> Nothing Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Coke"
                                            End Sub))
                Ajouter_COKE_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        'Clarke
        If InStr(myresGestion_parmi_les_onglets_consultables, "Clarke") <> Nothing Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Clarke"
                                            End Sub))
                Ajouter_CLARKE_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Collects each Freeman article whose text cites the given verse, appends their HTML to
    ''' freeman and saves a headed document; livre is decoded first, as the dispatchers do for their
    ''' reference.
    ''' </summary>
    Private Sub Freeman_MannersCustoms(livre As String, chapitre As String, verset As String, ByRef freeman As String)
        Dim line As String = ""
        Dim original As String = ""
        DecodeAbrev(livre, original)
        ' For chapter "3" and verse "16" this is the decoded book followed by " 3:16".
        Dim dest_chap_ver As String = original & " " & chapitre & ":" & verset
        Dim Heading As String = ""
        Dim num_art As String = ""
        Dim List_num_art As String = ""
        Dim emplacement As String = ""

        'READING FREEMAN's ARTICLES
        Dim objreader As StreamReader = Nothing
        ' The reader is declared before the Try so it can be closed after a failure partway
        ' through the file.
        Try
            EmplacementDuFichier(PlacesDesFichiers.Living_Water_FreemanManners, emplacement)
            objreader = New StreamReader(emplacement)
            ' Peek returns -1 at end of file, which ends the scan.
            Do While objreader.Peek() <> -1
                line = objreader.ReadLine()
                ' A line holding "@" starts a new article; each later citing line is credited to
                ' that heading until the next "@" line, and the heading line itself is also
                ' checked for the reference.
                If InStr(line, "@", vbBinaryCompare) <> Nothing Then
                    'Heading of entry
                    Heading = Trim(Mid(line, InStr(line, "@", vbBinaryCompare) + 1))
                End If
                ' The reference must be followed by a space, ")", ",", ";", "." or "-", so a
                ' search for "Jean 3:1" does not match "Jean 3:16", because "6" is not one of
                ' those characters.
                If InStr(line, dest_chap_ver & " ", vbBinaryCompare) <> Nothing Or InStr(line, dest_chap_ver & ")", vbBinaryCompare) <> Nothing Or InStr(line, dest_chap_ver & ",", vbBinaryCompare) <> Nothing Or InStr(line, dest_chap_ver & ";", vbBinaryCompare) <> Nothing Or InStr(line, dest_chap_ver & ".", vbBinaryCompare) <> Nothing Or InStr(line, dest_chap_ver & "-", vbBinaryCompare) <> Nothing Then
                    ' The heading is added only once, even when the article cites the verse on
                    ' several lines. A match before any "@" line adds an empty heading.
                    If InStr(List_num_art & ",", "," & Heading & ",", vbBinaryCompare) = 0 Then List_num_art = List_num_art & "," & Heading
                End If
            Loop
        Catch Ex As Exception
            ' A read failure is logged, and the headings found so far are still used below.
            BP_Log(Ex.Message & Ex.StackTrace)
        End Try
        ' Closed outside the Try so the file is released whether or not the scan failed.
        If objreader IsNot Nothing Then objreader.Close()

        Try
            If List_num_art <> "" Then
                ' Removes the comma each heading was prefixed with, so ",A,B" becomes "A,B".
                List_num_art = Mid(List_num_art, 2)
                ' Headings keep the order of their first citation in the file.
                Dim Articles() As String = List_num_art.Split(CChar(","))
                For icount As Integer = LBound(Articles) To UBound(Articles)
                    Heading = Articles(icount)
                    ' Freeman_NumToContent appends to num_art, so num_art must be empty before
                    ' each call; it is cleared at the end of every pass.
                    Freeman_NumToContent(Heading, num_art)
                    Heading = "<strong>" & Heading & "</strong><br />"
                    ' freeman is ByRef and may already hold text from the caller; new articles
                    ' then follow a <br /> separator.
                    If freeman = "" Then
                        freeman = Heading & num_art
                    Else
                        freeman = freeman & "<br />" & Heading & num_art
                    End If
                    Heading = ""
                    num_art = ""
                Next icount
            End If
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        Try
            Dim Emplacement_freeman_icone As String = ""
            Dim freeman_final As String = freeman
            EmplacementDuFichier(PlacesDesFichiers.Living_Water_FreemanManners_Icone, Emplacement_freeman_icone)
            ' The anchor named FRE with a link back to #menu heads the section, using the icon
            ' path from the FreemanManners_Icone location.
            Dim freeman_icone As String = "<a name = 'FRE'><a href = '#menu'><img alt = 'Freeman, Manners and Customs of the Bible' src='" & Emplacement_freeman_icone & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Freeman, Manners and Customs of the Bible</font><font face = 'Gentium' size = '3'></b> "
            ' With no matching article the body becomes this message, replacing whatever freeman
            ' held, but only in the saved copy.
            If List_num_art = "" Then freeman_final = "<br>Aucune entrée."
            ' freeman, as returned to the caller, never gets this icon header; only freeman_final
            ' does.
            freeman_final = freeman_icone & "<br><font face= 'Gentium' size = '3'>" & freeman_final & "</b><font color = 'black'>"
            Dim ref_reperage As String = ""

            'SCRIPTURIZE
            Try
                ' A failure here is logged and the document is still saved below.
                Scripturize_Threading(freeman_final)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            ' The finished HTML is saved to the location given for Albert; an error while locating
            ' or saving it is caught by the outer Try.
            EmplacementDuFichier(PlacesDesFichiers.Albert, ref_reperage)
            EnregistreCeDocument(freeman_final, ref_reperage)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Appends to art the body found after the first "@" line whose heading is num_art. The line
    ''' right after it is skipped, then trimmed non-blank lines are taken until the next "@" line or
    ''' the end of the file.
    ''' </summary>
    Private Sub Freeman_NumToContent(num_art As String, ByRef art As String)
        Dim line As String = ""
        Dim emplacement As String = ""

        'READING FREEMAN's ARTICLES
        EmplacementDuFichier(PlacesDesFichiers.Living_Water_FreemanManners, emplacement)
        ' The reader is created outside the Try, so a missing or unreadable file raises to the
        ' caller; in Freeman_MannersCustoms that ends the article loop at the current heading.
        Dim objreader As New StreamReader(emplacement)
        Try
            Do While objreader.Peek() <> -1
                line = objreader.ReadLine()
                ' Only a heading line counts, and its trimmed text after the first "@" must be
                ' num_art itself.
                If InStr(line, "@", vbBinaryCompare) <> Nothing AndAlso Trim(Mid(line, InStr(line, "@", vbBinaryCompare) + 1)) = num_art Then
                    ' If this read reaches the end of the file, the next ReadLine also returns
                    ' Nothing and the loop below exits.
                    line = objreader.ReadLine()
                    While True
                        line = objreader.ReadLine()
                        ' Exit Do leaves the outer Do loop too, so reading stops after the first
                        ' matching article.
                        If line Is Nothing Then Exit Do
                        If InStr(line, "@", vbBinaryCompare) <> Nothing Then
                            Exit Do
                        End If
                        line = Trim(line)
                        If line <> "" Then art = art & vbCrLf & line
                    End While
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        objreader.Close()
        If art <> "" Then
            ' Drops the vbCrLf placed before the first line, which assumes art was empty on entry.
            art = Mid(art, 3)
            ' The line breaks then become <br /> for the HTML page.
            art = Replace(art, vbCrLf, "<br />", , , vbBinaryCompare)
        End If

    End Sub

    ''' <summary>
    ''' Dispatches the third group of commentaries, again parsing the reference on its own.
    ''' </summary>
    Public Sub Commentaires_Thread9()
        Dim myresLectureConfig As String = ""
        Dim Testament As String = ""

        'Thread que lancera les consultations liées aux commentaires
        EmplacementDuFichier(PlacesDesFichiers.LectureMinimum, myresLectureConfig)
        Dim MINIMUMdoc As String = My.Computer.FileSystem.ReadAllText(myresLectureConfig)
        MINIMUMdoc = StrReverse(MINIMUMdoc)

        Dim Verset As String = MINIMUMdoc
        Verset = Mid(Verset, 1, InStr(Verset, ":") - 1)
        MINIMUMdoc = Mid(MINIMUMdoc, InStr(MINIMUMdoc, ":") + 1, MINIMUMdoc.Length)
        Verset = StrReverse(Verset)

        Dim Chapitre As String = Trim(Mid(MINIMUMdoc, 1, InStr(MINIMUMdoc, " ") - 1))
        Chapitre = StrReverse(Chapitre)
        MINIMUMdoc = Mid(MINIMUMdoc, InStr(MINIMUMdoc, " ") + 1, MINIMUMdoc.Length)
        Dim Minimumlivre As String = StrReverse(MINIMUMdoc)

        Dim minimumlivre_normal As String = ""
        DecodeAbrev(Minimumlivre, minimumlivre_normal)

        Dim MINIMUM As String = minimumlivre_normal & " " & Chapitre & ":" & Verset
        ATouNT(Minimumlivre, Testament)

        Dim myresGestion_parmi_les_onglets_consultables As String = ""

        ToutLireFichier(PlacesDesFichiers.Gestion_parmi_les_onglets_consultables, myresGestion_parmi_les_onglets_consultables)

        'Calvin
        If InStr(myresGestion_parmi_les_onglets_consultables, "Calvin") <> Nothing Then
            ' Calvin, Pulpit, Constable and Trapp have no book filter.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Calvin"
                                            End Sub))
                Ajouter_CALVIN_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        'Pulpit
        If InStr(myresGestion_parmi_les_onglets_consultables, "Pulpit") <> Nothing Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Pulpit"
                                            End Sub))
                Ajouter_TPC_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        'Constable
        If InStr(myresGestion_parmi_les_onglets_consultables, "Constable") <> Nothing Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Constable"
                                            End Sub))
                Ajouter_CSN_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        'Alexander
        'Alexander Esaïe
        If InStr(myresGestion_parmi_les_onglets_consultables, "Alexander") <> Nothing Then
            ' Alexander is consulted only for Esaïe.
            If Minimumlivre = "Esaïe" Then
                'threading
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Alexander"
                                                End Sub))
                    Ajouter_AlexanderEsaie_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        'TRAPP
        If InStr(myresGestion_parmi_les_onglets_consultables, "Trapp") <> Nothing Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Trapp"
                                            End Sub))
                Ajouter_TRA_Threading(MINIMUM)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        'Eadie
        If InStr(myresGestion_parmi_les_onglets_consultables, "Eadie") <> Nothing Then
            ' Eadie is consulted only for these four epistles.
            If Minimumlivre = "Galates" Or Minimumlivre = "Ephésiens" Or Minimumlivre = "Philippiens" Or Minimumlivre = "Colossiens" Then
                'threading
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Eadie"
                                                End Sub))
                    Ajouter_EAD_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        'Milligan
        If InStr(myresGestion_parmi_les_onglets_consultables, "Milligan") <> Nothing Then
            ' Milligan is consulted only for the two Thessalonian letters, whose names keep their
            ' leading digit and space because the reference is parsed from the end.
            If Minimumlivre = "1 Thessaloniciens" Or Minimumlivre = "2 Thessaloniciens" Then
                'threading
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Milligan"
                                                End Sub))
                    Ajouter_MIL_Threading(MINIMUM)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

    End Sub

#End Region

End Class
