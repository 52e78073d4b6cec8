' Reads the current verse reference from a stored file and runs a fixed set of commentary lookups
' for it, each on the thread that calls the method. The four Commentaires_Thread methods share one
' shape. Each one parses a reference such as "1 Jean 3:16" into book, chapter and verse, and
' builds a short source key from them. It then reads a second text and, for every commentary name
' that text contains, updates the Info label on the UI thread and calls the matching
' Ajouter_*_Threading routine. The methods share no local state; each reads both files again for
' itself.
#Region "Imports"

Imports System.Data.OleDb
Imports System.Management

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works through one group of commentaries. It is meant to run off the UI thread, which is why
    ''' every label change goes through Me.Invoke. Each commentary check sits in its own Try, so a
    ''' failure in one is logged and the remaining checks still run, in the order written.
    ''' </summary>
    Public Sub Commentaires_Thread3()

        ' LangueReference stays empty unless ATouNT fills it, in which case the "AT"/"NT" checks
        ' below all fail.
        Dim ChapitreLu As String = ""
        Dim LangueReference As String = ""

        ' ChapitreLu has to come back holding a file path, because it is passed straight to
        ' ReadAllText on the next line.
        Call fctNavigationGenerale.EmplacementDuFichier(934, ChapitreLu)
        Dim LecteurDeFichier1 As String = My.Computer.FileSystem.ReadAllText(ChapitreLu)
        ' Reversing the text means the first ":" and the first space found are the last ones in
        ' the original. The book name may contain spaces, so this lets it come out intact. Traced
        ' for "1 Jean 3:16": the reversed text is "61:3 naeJ 1".
        LecteurDeFichier1 = StrReverse(LecteurDeFichier1)
        Dim VersetEnCours As String = LecteurDeFichier1
        ' Takes the text before the first ":", "61" in the example. If the text has no ":", InStr
        ' gives 0 and Mid receives a length of -1 and throws. The parsing has no Try around it, so
        ' that exception ends the method before any commentary check runs.
        VersetEnCours = Mid(VersetEnCours, 1, InStr(VersetEnCours, ":") - 1)
        ' Drops the verse and the colon, which leaves "3 naeJ 1" in the example.
        LecteurDeFichier1 = Mid(LecteurDeFichier1, InStr(LecteurDeFichier1, ":") + 1, LecteurDeFichier1.Length)
        ' Turns the verse digits back into reading order, "61" becoming "16".
        VersetEnCours = StrReverse(VersetEnCours)
        ' Takes the text up to the first space, "3" in the example. Trim removes stray spaces;
        ' single-digit chapters reverse to themselves, and longer ones are restored on the next
        ' line.
        Dim ChapitreEnCours As String = Trim(Mid(LecteurDeFichier1, 1, InStr(LecteurDeFichier1, " ") - 1))
        ChapitreEnCours = StrReverse(ChapitreEnCours)
        ' Everything after the chapter's space is the book name, still reversed ("naeJ 1"). Any
        ' further spaces belong to the name.
        LecteurDeFichier1 = Mid(LecteurDeFichier1, InStr(LecteurDeFichier1, " ") + 1, LecteurDeFichier1.Length)
        ' Gives "1 Jean" in the example. The book-specific checks below compare this value
        ' exactly, accents and case included.
        Dim LivreEnCours As String = StrReverse(LecteurDeFichier1)

        Dim abrevLivre As String = ""
        ' abrevLivre is read back after this call to build the key, so DecodeAbrev is expected to
        ' fill it from the full book name.
        Call fctNavigationGenerale.DecodeAbrev(LivreEnCours, abrevLivre)
        ' Builds the key handed to every Ajouter call, as abbreviation, space, chapter, colon,
        ' verse; for the example that is the abbreviation followed by " 3:16".
        Dim SrcSujet As String = abrevLivre & " " & ChapitreEnCours & ":" & VersetEnCours

        ' Sets LangueReference, which the checks below compare with "AT" and "NT" to restrict some
        ' commentaries to one part of the text.
        Call fctAnalyseMorphologique.ATouNT(LivreEnCours, LangueReference)

        Dim TexteALire As String = ""
        ' TexteALire is only searched for commentary names. A name that appears anywhere in it
        ' turns that commentary on.
        Call ToutLireFichier(857, TexteALire)

        ' InStr returns a position, and a non-zero position counts as True. The search is
        ' case-sensitive, so the name must match exactly. The AndAlso condition then limits this
        ' commentary to books that ATouNT marks "NT".
        If InStr(TexteALire, "Schaff") AndAlso LangueReference = "NT" Then
            Try
                ' Invoke waits until the UI thread has set the label, so the label is updated
                ' before the lookup starts. If Invoke throws, for example when the form has no
                ' handle, the Catch below logs it and this commentary's Ajouter call is skipped.
                Me.Invoke(New MethodInvoker(
                        Sub()
                            Info.Text = "Consultation des commentaires : Schaff, Popular Commentary"
                        End Sub
                        ))
                Call Ajouter_SchaffPopularCommentary_Threading(SrcSujet)

            Catch ex As Exception
                ' Logs the error and carries on with the next check, so one failed commentary does
                ' not cancel the rest.
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' Uses the same test as above, but this one runs only for books marked "AT".
        If InStr(TexteALire, "Rashi") AndAlso LangueReference = "AT" Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Rashi"
                            End Sub
                            ))
                Call Ajouter_Rashi_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' Runs only when the book parsed as exactly "1 Jean". A multi-word name like this is why
        ' the parsing splits on the last space rather than the first.
        If InStr(TexteALire, "Haupt") AndAlso LivreEnCours = "1 Jean" Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Haupt"
                            End Sub
                            ))
                Call Ajouter_HJO_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Jewish New") AndAlso LangueReference = "NT" Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Jewish New Testament Commentary"
                            End Sub
                            ))
                Call Ajouter_JNTC_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' Has no book or testament condition, so it runs for any verse whenever the name is
        ' present.
        If InStr(TexteALire, "Jamieson") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Jamieson - Fausset - Brown"
                            End Sub
                            ))
                Call Ajouter_JFB_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Benson") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Benson"
                            End Sub
                            ))
                Call Ajouter_Benson_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' Or evaluates all five comparisons, which has no side effects here. The commentary runs
        ' only for the listed books, and each name must match the parsed book name exactly.
        If InStr(TexteALire, "Fairbairn") AndAlso
            (LivreEnCours = "Ezéchiel" Or LivreEnCours = "Jonas" Or LivreEnCours = "1 Timothée" Or LivreEnCours = "2 Timothée" Or LivreEnCours = "Tite") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Fairbairn"
                            End Sub
                            ))
                Call Ajouter_Fairbairn_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Parses the reference the same way as Commentaires_Thread3, then checks a different group of
    ''' commentary names. None of them in this group depends on the book or the testament.
    ''' </summary>
    Public Sub Commentaires_Thread4()

        Dim ChapitreLu As String = ""
        Dim LangueReference As String = ""

        ' Repeats the reference parsing. Any change to the file format must be made in all four
        ' methods.
        Call fctNavigationGenerale.EmplacementDuFichier(934, ChapitreLu)
        Dim LecteurDeFichier1 As String = My.Computer.FileSystem.ReadAllText(ChapitreLu)
        LecteurDeFichier1 = StrReverse(LecteurDeFichier1)
        Dim VersetEnCours As String = LecteurDeFichier1
        VersetEnCours = Mid(VersetEnCours, 1, InStr(VersetEnCours, ":") - 1)
        LecteurDeFichier1 = Mid(LecteurDeFichier1, InStr(LecteurDeFichier1, ":") + 1, LecteurDeFichier1.Length)
        VersetEnCours = StrReverse(VersetEnCours)
        Dim ChapitreEnCours As String = Trim(Mid(LecteurDeFichier1, 1, InStr(LecteurDeFichier1, " ") - 1))
        ChapitreEnCours = StrReverse(ChapitreEnCours)
        LecteurDeFichier1 = Mid(LecteurDeFichier1, InStr(LecteurDeFichier1, " ") + 1, LecteurDeFichier1.Length)
        Dim LivreEnCours As String = StrReverse(LecteurDeFichier1)

        Dim abrevLivre As String = ""
        Call fctNavigationGenerale.DecodeAbrev(LivreEnCours, abrevLivre)
        Dim SrcSujet As String = abrevLivre & " " & ChapitreEnCours & ":" & VersetEnCours

        Call fctAnalyseMorphologique.ATouNT(LivreEnCours, LangueReference)

        Dim TexteALire As String = ""
        Call ToutLireFichier(857, TexteALire)

        ' Each block here runs for any verse as long as its name appears in TexteALire.
        If InStr(TexteALire, "MacLaren") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : MacLaren"
                            End Sub
                            ))
                Call Ajouter_MCL_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Geisler") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Geisler"
                            End Sub
                            ))
                Call Ajouter_WCA_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' String.Contains is an ordinal, case-sensitive test, so it matches the InStr tests used
        ' elsewhere in this method.
        If TexteALire.Contains("Illustrator") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Biblical Illustrator"
                            End Sub
                            ))
                Call Ajouter_EBI_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Preacher") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Preacher"
                            End Sub
                            ))
                Call Ajouter_PHC_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' A short search string such as this one also matches any longer word in TexteALire that
        ' contains it.
        If InStr(TexteALire, "Pett") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Pett"
                            End Sub
                            ))
                Call Ajouter_Pett_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Barnes") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Barnes"
                            End Sub
                            ))
                Call Ajouter_Barnes_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Cambridge Bible") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Cambridge Bible for Schools and College"
                            End Sub
                            ))
                Call Ajouter_CBS_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Parses the same reference and checks a third group of commentaries. Several of these are
    ''' limited to particular books or to one testament.
    ''' </summary>
    Public Sub Commentaires_Thread5()

        Dim ChapitreLu As String = ""
        Dim LangueReference As String = ""

        ' The parse is repeated here; a file with no ":" or no space stops the method with an
        ' exception before any lookup runs.
        Call fctNavigationGenerale.EmplacementDuFichier(934, ChapitreLu)
        Dim LecteurDeFichier1 As String = My.Computer.FileSystem.ReadAllText(ChapitreLu)
        LecteurDeFichier1 = StrReverse(LecteurDeFichier1)
        Dim VersetEnCours As String = LecteurDeFichier1
        VersetEnCours = Mid(VersetEnCours, 1, InStr(VersetEnCours, ":") - 1)
        LecteurDeFichier1 = Mid(LecteurDeFichier1, InStr(LecteurDeFichier1, ":") + 1, LecteurDeFichier1.Length)
        VersetEnCours = StrReverse(VersetEnCours)
        Dim ChapitreEnCours As String = Trim(Mid(LecteurDeFichier1, 1, InStr(LecteurDeFichier1, " ") - 1))
        ChapitreEnCours = StrReverse(ChapitreEnCours)
        LecteurDeFichier1 = Mid(LecteurDeFichier1, InStr(LecteurDeFichier1, " ") + 1, LecteurDeFichier1.Length)
        Dim LivreEnCours As String = StrReverse(LecteurDeFichier1)

        Dim abrevLivre As String = ""
        Call fctNavigationGenerale.DecodeAbrev(LivreEnCours, abrevLivre)
        Dim SrcSujet As String = abrevLivre & " " & ChapitreEnCours & ":" & VersetEnCours

        Call fctAnalyseMorphologique.ATouNT(LivreEnCours, LangueReference)

        Dim TexteALire As String = ""
        Call ToutLireFichier(857, TexteALire)

        If InStr(TexteALire, "Hampton") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Hampton"
                            End Sub
                            ))
                Call Ajouter_Hampton_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' Limited to five books, compared by their exact parsed names.
        If InStr(TexteALire, "Hengstenberg") AndAlso
            (LivreEnCours = "Jean" Or LivreEnCours = "Révélation" Or LivreEnCours = "Ecclésiaste" Or LivreEnCours = "Ezéchiel" Or LivreEnCours = "Psaumes") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Hengstenberg"
                            End Sub
                            ))
                Call Ajouter_HGS_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Godbey") AndAlso LangueReference = "NT" Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Godbey"
                            End Sub
                            ))
                Call Ajouter_Godbey_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' The inner And evaluates both comparisons, and both must hold. A book named "Matthieu"
        ' also has to be marked "NT" by ATouNT.
        If InStr(TexteALire, "Broadus") AndAlso (LangueReference = "NT" And LivreEnCours = "Matthieu") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Broadus"
                            End Sub
                            ))
                Call Ajouter_Broadus_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' Same pattern as the check above: the commentary needs an "NT" marking and the exact book
        ' name "Actes".
        If InStr(TexteALire, "McGarvey") AndAlso (LangueReference = "NT" And LivreEnCours = "Actes") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : McGarvey"
                            End Sub
                            ))
                Call Ajouter_McGarvey_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Kretzmann") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Kretzmann"
                            End Sub
                            ))
                Call Ajouter_Kretzmann_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' Limited to five books; any other book skips this commentary even when its name is
        ' present.
        If InStr(TexteALire, "Mackintosh") AndAlso
            (LivreEnCours = "Genèse" Or LivreEnCours = "Exode" Or LivreEnCours = "Deutéronome" Or LivreEnCours = "Nombres" Or LivreEnCours = "Lévitique") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Mackintosh"
                            End Sub
                            ))
                Call Ajouter_MNP_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Parses the reference as the other three methods do, then handles the last group of
    ''' commentaries. The blocks run in order, so the Info label ends up showing the last one that
    ''' started.
    ''' </summary>
    Public Sub Commentaires_Thread6()

        Dim ChapitreLu As String = ""
        Dim LangueReference As String = ""

        ' Same reading and splitting as in Commentaires_Thread3; see the trace there for "1 Jean
        ' 3:16".
        Call fctNavigationGenerale.EmplacementDuFichier(934, ChapitreLu)
        Dim LecteurDeFichier1 As String = My.Computer.FileSystem.ReadAllText(ChapitreLu)
        LecteurDeFichier1 = StrReverse(LecteurDeFichier1)
        Dim VersetEnCours As String = LecteurDeFichier1
        VersetEnCours = Mid(VersetEnCours, 1, InStr(VersetEnCours, ":") - 1)
        LecteurDeFichier1 = Mid(LecteurDeFichier1, InStr(LecteurDeFichier1, ":") + 1, LecteurDeFichier1.Length)
        VersetEnCours = StrReverse(VersetEnCours)
        Dim ChapitreEnCours As String = Trim(Mid(LecteurDeFichier1, 1, InStr(LecteurDeFichier1, " ") - 1))
        ChapitreEnCours = StrReverse(ChapitreEnCours)
        LecteurDeFichier1 = Mid(LecteurDeFichier1, InStr(LecteurDeFichier1, " ") + 1, LecteurDeFichier1.Length)
        Dim LivreEnCours As String = StrReverse(LecteurDeFichier1)

        Dim abrevLivre As String = ""
        Call fctNavigationGenerale.DecodeAbrev(LivreEnCours, abrevLivre)
        Dim SrcSujet As String = abrevLivre & " " & ChapitreEnCours & ":" & VersetEnCours

        Call fctAnalyseMorphologique.ATouNT(LivreEnCours, LangueReference)

        Dim TexteALire As String = ""
        Call ToutLireFichier(857, TexteALire)

        ' Runs only when the parsed book is exactly "Révélation".
        If InStr(TexteALire, "Molles") AndAlso LivreEnCours = "Révélation" Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Molles"
                            End Sub
                            ))
                Call Ajouter_MOL_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Whedon") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Whedon"
                            End Sub
                            ))
                Call Ajouter_Whedon_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Scofield") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Scofield"
                            End Sub
                            ))
                Call Ajouter_Scofield_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Gaebelein") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Gaebelein"
                            End Sub
                            ))
                Call Ajouter_Gaebelein_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' Limited to five books, compared by name.
        If InStr(TexteALire, "Morgan") AndAlso
            (LivreEnCours = "Matthieu" Or LivreEnCours = "Marc" Or LivreEnCours = "Jean" Or LivreEnCours = "Actes" Or LivreEnCours = "Romains") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Morgan"
                            End Sub
                            ))
                Call Ajouter_CMC_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        If InStr(TexteALire, "Horae Homileticae") Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Horae Homileticae"
                            End Sub
                            ))
                Call Ajouter_Horae_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If


        ' This last check runs only for the book "Hébreux". After it the method ends without
        ' clearing the Info label.
        If InStr(TexteALire, "Haldane") AndAlso LivreEnCours = "Hébreux" Then
            Try
                Me.Invoke(New MethodInvoker(
                            Sub()
                                Info.Text = "Consultation des commentaires : Haldane"
                            End Sub
                            ))
                Call Ajouter_Haldane_Threading(SrcSujet)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

    End Sub

End Class
