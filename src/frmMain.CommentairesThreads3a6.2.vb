' Gathers commentary for the verse recorded in a text file, split across four routines that each
' check a different set of commentaries. Each routine reads that file and splits its text into
' book, chapter and verse. It then rebuilds a reference with the decoded book name and classifies
' the book as AT or NT. Next it reads a second text, and for every commentary whose name appears
' there and whose book or testament filter matches, it posts a status line to the Info label
' through Invoke and calls the matching Ajouter_..._Threading routine with the reference. A
' failure in one commentary is logged without stopping the ones after it.
Imports System.Data.OleDb
Imports System.Management
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic
Imports System.IO.StringReader
Imports System.IO.StreamReader

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Code inséré par le Windows Form Designer "

#End Region
    ''' <summary>
    ''' Tries Schaff, Rashi, Haupt, Jewish New Testament, Jamieson-Fausset-Brown, Benson and
    ''' Fairbairn, in that order, each inside its own Try block so an exception from one is logged
    ''' and the following ones still run.
    ''' </summary>
    Sub Commentaires_Thread3()
        '--------------------------------------
        'Appel de commentaires pour chaque verset
        '--------------------------------------
        Dim TaNBA As String = ""

        Dim NT As String = ""

        fctNavigationGenerale.EmplacementDuFichier(934, TaNBA)

        ' The whole file text is parsed and only the chapter is trimmed, so everything after the
        ' last colon, including any trailing line break, ends up in the verse part.
        Dim Reference As String = My.Computer.FileSystem.ReadAllText(TaNBA)

        ' Reversing lets InStr find the last colon and then the last space of the original text,
        ' so a book name that itself contains spaces stays whole. Example: "1 Jean 3:16" becomes
        ' "61:3 naeJ 1".
        Reference = StrReverse(Reference)
        Dim tasq As String = Reference
        ' Takes the reversed characters before the colon, "61" in the example. With no colon,
        ' InStr returns 0, Mid gets a length of -1 and raises ArgumentException outside any Try,
        ' so the routine ends before any commentary is tried.
        tasq = Mid(tasq, 1, InStr(tasq, ":") - 1)
        ' Drops the verse and its colon, leaving "3 naeJ 1" in the example.
        Reference = Mid(Reference, InStr(Reference, ":") + 1, Reference.Length)
        ' Restores reading order: "61" becomes "16".
        tasq = StrReverse(tasq)

        ' The chapter is the text up to the first space of the reversed remainder, "3" here. This
        ' step also needs a space, or Mid again receives a negative length.
        Dim Chapitre As String = Trim(Mid(Reference, 1, InStr(Reference, " ") - 1))
        Chapitre = StrReverse(Chapitre)
        ' The rest after that space, "naeJ 1", reversed back gives Livre = "1 Jean". Livre keeps
        ' the spelling found in the file, and every book filter below compares against it rather
        ' than the decoded name.
        Reference = Mid(Reference, InStr(Reference, " ") + 1, Reference.Length)
        Dim Livre As String = StrReverse(Reference)

        Dim LivreNT As String = ""
        ' DecodeAbrev fills LivreNT from Livre. Only LivreNT, not Livre, goes into the reference
        ' handed to the commentary routines.
        fctNavigationGenerale.DecodeAbrev(Livre, LivreNT)

        ' CVLU is the single argument each Ajouter_..._Threading call receives, for the example
        ' LivreNT followed by " 3:16".
        Dim CVLU As String = LivreNT & " " & Chapitre & ":" & tasq

        ' ATouNT sets NT from the raw book name. The filters below test for "NT" or "AT", and any
        ' other value fails both kinds of filter while unfiltered commentaries still run.
        fctAnalyseMorphologique.ATouNT(Livre, NT)

        Dim tempdd As String = ""
        ' tempdd holds the text read for 857. Each commentary is enabled by a plain substring
        ' search in it, so the name may sit anywhere in that text, and an empty text enables
        ' nothing.
        ToutLireFichier(857, tempdd)

        ' Schaff is consulted only for books classified NT.
        If InStr(tempdd, "Schaff") <> 0 Then
            If NT = "NT" Then
                Try
                    ' Invoke runs the label update on the form's UI thread and waits for it, so
                    ' the status text is shown before the lookup starts. A failure of Invoke
                    ' itself, like one from the lookup, falls into the Catch and is logged with
                    ' its stack trace.
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Schaff, Popular Commentary"
                                                End Sub))
                    Ajouter_SchaffPopularCommentary_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        ' Rashi is consulted only for books classified AT.
        If InStr(tempdd, "Rashi") <> 0 Then
            If NT = "AT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Rashi"
                                                End Sub))
                    Ajouter_Rashi_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(tempdd, "Haupt") <> 0 Then
            ' Haupt needs the raw book name to equal "1 Jean" exactly, so a different spelling or
            ' an abbreviation in the file skips it.
            If Livre = "1 Jean" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Haupt"
                                                End Sub))
                    Ajouter_HJO_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        ' The Jewish New Testament commentary, like Schaff, is limited to NT books.
        If InStr(tempdd, "Jewish New") <> 0 Then
            If NT = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Jewish New Testament Commentary"
                                                End Sub))
                    Ajouter_JNTC_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        ' Jamieson-Fausset-Brown and Benson carry no book filter and run for any verse whenever
        ' their names appear.
        If InStr(tempdd, "Jamieson") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Jamieson - Fausset - Brown"
                                            End Sub))
                Ajouter_JFB_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Benson") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Benson"
                                            End Sub))
                Ajouter_Benson_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Fairbairn") <> 0 Then
            ' Fairbairn is limited to these five books. Or evaluates all five comparisons, which
            ' changes nothing in the result here.
            If Livre = "Ezéchiel" Or
                Livre = "Jonas" Or
                Livre = "1 Timothée" Or
                Livre = "2 Timothée" Or
                Livre = "Tite" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Fairbairn"
                                                End Sub))
                    Ajouter_Fairbairn_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tries MacLaren, Geisler, Biblical Illustrator, Preacher, Pett, Barnes and Cambridge Bible in
    ''' that order, none with a book or testament filter, each in its own Try so one failure does
    ''' not block the rest.
    ''' </summary>
    Sub Commentaires_Thread4()
        '--------------------------------------
        'Appel de commentaires pour chaque verset
        '--------------------------------------
        Dim TaNBA As String = ""


        Dim NT As String = ""

        ' Same parsing as Commentaires_Thread3, with the same colon-and-space requirement on the
        ' file's text.
        fctNavigationGenerale.EmplacementDuFichier(934, TaNBA)

        Dim Reference As String = My.Computer.FileSystem.ReadAllText(TaNBA)

        Reference = StrReverse(Reference)
        Dim tasq As String = Reference
        tasq = Mid(tasq, 1, InStr(tasq, ":") - 1)
        Reference = Mid(Reference, InStr(Reference, ":") + 1, Reference.Length)
        tasq = StrReverse(tasq)

        Dim Chapitre As String = Trim(Mid(Reference, 1, InStr(Reference, " ") - 1))
        Chapitre = StrReverse(Chapitre)
        Reference = Mid(Reference, InStr(Reference, " ") + 1, Reference.Length)
        Dim Livre As String = StrReverse(Reference)

        Dim LivreNT As String = ""
        fctNavigationGenerale.DecodeAbrev(Livre, LivreNT)

        Dim CVLU As String = LivreNT & " " & Chapitre & ":" & tasq

        fctAnalyseMorphologique.ATouNT(Livre, NT)

        Dim tempdd As String = ""
        ' Same settings text as in Commentaires_Thread3, searched once per commentary below.
        ToutLireFichier(857, tempdd)

        If InStr(tempdd, "MacLaren") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : MacLaren"
                                            End Sub))
                Ajouter_MCL_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Geisler") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Geisler"
                                            End Sub))
                Ajouter_WCA_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        ' String.Contains is an ordinal, case-sensitive search, while the InStr tests elsewhere
        ' compare according to the Option Compare setting in effect.
        If tempdd.Contains("Illustrator") Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Biblical Illustrator"
                                            End Sub))
                Ajouter_EBI_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Preacher") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Preacher"
                                            End Sub))
                Ajouter_PHC_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Pett") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Pett"
                                            End Sub))
                Ajouter_Pett_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Barnes") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Barnes"
                                            End Sub))
                Ajouter_Barnes_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        ' Needs the two words together with a single space between them.
        If InStr(tempdd, "Cambridge Bible") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Cambridge Bible for Schools and College"
                                            End Sub))
                Ajouter_CBS_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tries Hampton, Hengstenberg, Godbey, Broadus, McGarvey, Kretzmann and Mackintosh in that
    ''' order, several of them filtered by book or testament.
    ''' </summary>
    Sub Commentaires_Thread5()
        '--------------------------------------
        'Appel de commentaires pour chaque verset
        '--------------------------------------
        Dim TaNBA As String = ""


        Dim NT As String = ""

        ' Same reference parsing as Commentaires_Thread3.
        fctNavigationGenerale.EmplacementDuFichier(934, TaNBA)

        Dim Reference As String = My.Computer.FileSystem.ReadAllText(TaNBA)

        Reference = StrReverse(Reference)
        Dim tasq As String = Reference
        tasq = Mid(tasq, 1, InStr(tasq, ":") - 1)
        Reference = Mid(Reference, InStr(Reference, ":") + 1, Reference.Length)
        tasq = StrReverse(tasq)

        Dim Chapitre As String = Trim(Mid(Reference, 1, InStr(Reference, " ") - 1))
        Chapitre = StrReverse(Chapitre)
        Reference = Mid(Reference, InStr(Reference, " ") + 1, Reference.Length)
        Dim Livre As String = StrReverse(Reference)

        Dim LivreNT As String = ""
        fctNavigationGenerale.DecodeAbrev(Livre, LivreNT)

        Dim CVLU As String = LivreNT & " " & Chapitre & ":" & tasq

        fctAnalyseMorphologique.ATouNT(Livre, NT)

        Dim tempdd As String = ""
        ToutLireFichier(857, tempdd)

        If InStr(tempdd, "Hampton") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Hampton"
                                            End Sub))
                Ajouter_Hampton_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Hengstenberg") <> 0 Then
            ' Hengstenberg runs only when Livre equals one of these five book names exactly.
            If Livre = "Jean" Or
                Livre = "Révélation" Or
                Livre = "Ecclésiaste" Or
                Livre = "Ezéchiel" Or
                Livre = "Psaumes" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Hengstenberg"
                                                End Sub))
                    Ajouter_HGS_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(tempdd, "Godbey") <> 0 Then
            ' Godbey is limited to NT books.
            If NT = "NT" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Godbey"
                                                End Sub))
                    Ajouter_Godbey_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(tempdd, "Broadus") <> 0 Then
            ' Broadus needs both conditions; And evaluates both sides, which only matters for cost
            ' here.
            If NT = "NT" And Livre = "Matthieu" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Broadus"
                                                End Sub))
                    Ajouter_Broadus_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If


        If InStr(tempdd, "McGarvey") <> 0 Then
            ' McGarvey likewise needs an NT classification and the book "Actes".
            If NT = "NT" And Livre = "Actes" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : McGarvey"
                                                End Sub))
                    Ajouter_McGarvey_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        ' Kretzmann runs for any verse when named.
        If InStr(tempdd, "Kretzmann") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Kretzmann"
                                            End Sub))
                Ajouter_Kretzmann_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Mackintosh") <> 0 Then
            ' Mackintosh is restricted to the five books listed.
            If Livre = "Genèse" Or
                Livre = "Exode" Or
                Livre = "Deutéronome" Or
                Livre = "Nombres" Or
                Livre = "Lévitique" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Mackintosh"
                                                End Sub))
                    Ajouter_MNP_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tries Molles, Whedon, Scofield, Gaebelein, Morgan, Horae Homileticae and Haldane in that
    ''' order, each in its own Try.
    ''' </summary>
    Sub Commentaires_Thread6()
        '--------------------------------------
        'Appel de commentaires pour chaque verset
        '--------------------------------------
        Dim TaNBA As String = ""


        Dim NT As String = ""

        ' Same reference parsing as Commentaires_Thread3.
        fctNavigationGenerale.EmplacementDuFichier(934, TaNBA)

        Dim Reference As String = My.Computer.FileSystem.ReadAllText(TaNBA)

        Reference = StrReverse(Reference)
        Dim tasq As String = Reference
        tasq = Mid(tasq, 1, InStr(tasq, ":") - 1)
        Reference = Mid(Reference, InStr(Reference, ":") + 1, Reference.Length)
        tasq = StrReverse(tasq)

        Dim Chapitre As String = Trim(Mid(Reference, 1, InStr(Reference, " ") - 1))
        Chapitre = StrReverse(Chapitre)
        Reference = Mid(Reference, InStr(Reference, " ") + 1, Reference.Length)
        Dim Livre As String = StrReverse(Reference)

        Dim LivreNT As String = ""
        fctNavigationGenerale.DecodeAbrev(Livre, LivreNT)

        Dim CVLU As String = LivreNT & " " & Chapitre & ":" & tasq

        fctAnalyseMorphologique.ATouNT(Livre, NT)

        Dim tempdd As String = ""
        ToutLireFichier(857, tempdd)

        If InStr(tempdd, "Molles") <> 0 Then
            ' Molles applies only when the raw book name is "Révélation".
            If Livre = "Révélation" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Molles"
                                                End Sub))
                    Ajouter_MOL_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        ' Whedon, Scofield and Gaebelein carry no book filter.
        If InStr(tempdd, "Whedon") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Whedon"
                                            End Sub))
                Ajouter_Whedon_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Scofield") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Scofield"
                                            End Sub))
                Ajouter_Scofield_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Gaebelein") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Gaebelein"
                                            End Sub))
                Ajouter_Gaebelein_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Morgan") <> 0 Then
            ' Morgan is consulted only for these five books, through the CMC routine.
            If Livre = "Matthieu" Or
                    Livre = "Marc" Or
                    Livre = "Jean" Or
                    Livre = "Actes" Or
                    Livre = "Romains" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Morgan"
                                                End Sub))
                    Ajouter_CMC_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If

        ' The full two-word title must appear in the settings text.
        If InStr(tempdd, "Horae Homileticae") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Horae Homileticae"
                                            End Sub))
                Ajouter_Horae_Threading(CVLU)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(tempdd, "Haldane") <> 0 Then
            ' Haldane runs only when the raw book name is "Hébreux".
            If Livre = "Hébreux" Then
                Try
                    Me.Invoke(New MethodInvoker(Sub()
                                                    Info.Text = "Consultation des commentaires : Haldane"
                                                End Sub))
                    Ajouter_Haldane_Threading(CVLU)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If
    End Sub


End Class
