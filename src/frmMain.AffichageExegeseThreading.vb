' Reads a saved verse reference from file 934, splits it into book, verse and chapter, and reads
' the list of modules to show from file 855. It then calls the loader of each study module whose
' name appears in that list, in a fixed order. Each loader has its own Try block, so a failing
' module is logged through BP_Log with its name and stack trace, and the modules after it still
' run. Livre, Verset, Chap, sReference and Testament are computed once and shared by all loaders.
' A few modules also depend on the testament, the book name or a user preference.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub Afficher_Exegese_Threading()

        ' EmplacementDuFichier fills sFichier with the path for file 934. The whole file is read
        ' as one string, so it must hold a single reference such as "Jean 3:16".
        Dim sFichier As String = "" : fctNavigationGenerale.EmplacementDuFichier(934, sFichier)
        Dim Contenu As String = My.Computer.FileSystem.ReadAllText(sFichier)
        ' The text is parsed from its end by reversing it. Only the last colon and the last space
        ' before it matter, so book names with spaces keep working. For "1 Jean 3:16", the
        ' reversed text is "61:3 naeJ 1". Chap becomes "16", Verset becomes "3" and Livre becomes
        ' "1 Jean".
        Contenu = StrReverse(Contenu)
        Dim Chap As String = Contenu
        ' If there is no colon, InStr returns 0 and Mid gets a length of -1. Mid then raises an
        ' error before any module runs. The same happens at the space search below.
        Chap = Mid(Chap, 1, InStr(Chap, ":") - 1)
        Contenu = Mid(Contenu, InStr(Contenu, ":") + 1, Contenu.Length)
        Chap = StrReverse(Chap)
        ' Trim drops stray spaces left around the part between the last space and the colon.
        Dim Verset As String = Trim(Mid(Contenu, 1, InStr(Contenu, " ") - 1))
        Verset = StrReverse(Verset)
        Contenu = Mid(Contenu, InStr(Contenu, " ") + 1, Contenu.Length)
        Dim Livre As String = StrReverse(Contenu)
        ' Abreviation starts empty and is passed with Livre to DecodeAbrev before it is used to
        ' build sReference.
        Dim Abreviation As String = "" : fctNavigationGenerale.DecodeAbrev(Livre, Abreviation)
        'Lecture des modules
        Dim Liste_Modules_Affiches As String = "" : ToutLireFichier(855, Liste_Modules_Affiches)
        Dim Testament As String = ""
        Dim TraductionTSKe As String = ""
        ' Testament is compared with "AT" and "NT" further down. Any other value, including empty,
        ' counts as not New Testament in the `<> "NT"` checks.
        fctAnalyseMorphologique.ATouNT(Livre, Testament)
        ' Verset goes before the colon and Chap after it. This rebuilds the order read from the
        ' file, for example "abbreviation 3:16".
        Dim sReference As String = Abreviation & " " & Verset & ":" & Chap
        Dim cptr As Integer = 0
        Dim Bullinger As String = ""

        ' Module selection is a substring test on the whole list. A module runs whenever its name
        ' appears anywhere in the text, including inside another entry.
        If InStr(Liste_Modules_Affiches, "Analyse morphologique") <> 0 Then
            Try
                Exegese_Morphologie_Threading(sReference)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Analyse morphologique : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Grammaires") <> 0 Then
            Try
                Ajouter_Grammaires_Threading(Livre, Verset, Chap)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Grammaires : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Visuels") <> 0 Then
            Try
                Ajouter_Visuels_Threading(sReference)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Visuels : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If

        If InStr(Liste_Modules_Affiches, "Atlas") <> 0 Then
            ' Nothing and False are passed for the last two arguments of LireAtlas, the same way
            ' the other shared readers below are called with placeholder values.
            Try : fctNavigationGenerale.LireAtlas(Livre, Verset, Chap, Nothing, False) : Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Atlas : " + ex.Message + vbCrLf + ex.StackTrace) : End Try
        End If
        If InStr(Liste_Modules_Affiches, "Parallèles Bibliques") <> 0 Then
            Dim Parallèles As String = ""
            Try
                Me.ParallelesBibliques(Livre, Verset, Chap, Parallèles)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Parallèles Bibliques : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If

        Dim ExpressionsIdiomatiques As String = ""
        If InStr(Liste_Modules_Affiches, "Expressions idiomatiques") <> 0 Then
            ' Hebrew idioms are only looked up when Testament is exactly "AT".
            If Testament = "AT" Then
                Try
                    ExpressionsIdiomatiques_Hebreu(Livre, Verset, Chap, ExpressionsIdiomatiques)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Expressions idiomatiques : " + ex.Message + vbCrLf + ex.StackTrace)
                End Try
                If ExpressionsIdiomatiques <> "" Then
                End If
            End If
        End If
        Dim Parallèle_Aland As Boolean = False
        If InStr(Liste_Modules_Affiches, "Synopse des évangiles") <> 0 Then
            Try
                ' Synopsis parallels are limited to the four gospel names as spelled here. Any
                ' other book skips SynopseAland without an error.
                If Livre = "Matthieu" Or Livre = "Marc" Or Livre = "Luc" Or Livre = "Jean" Then
                    SynopseAland(Livre, Verset, Chap, Parallèle_Aland)
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Synopse (Aland) : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Introductions") <> 0 Then
            Try
                Me.AjouterIntroductions(Livre, Verset, Chap)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Introductions : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Visuels") <> 0 Then
        End If
        If InStr(Liste_Modules_Affiches, "Personnages Bibliques") <> 0 Then
            Try
                frmReferences.Ajouter_PersonnagesExegese()
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Personnages : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Citations AT/NT") <> 0 Then
            Try : fctNavigationGenerale.Citation_AT_NT(Livre, Verset, Chap, Nothing, Nothing) : Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Citations AT NT : " + ex.Message + vbCrLf + ex.StackTrace) : End Try
        End If
        If InStr(Liste_Modules_Affiches, "Figures de style") <> 0 Then
            Try
                ' Bullinger is filled first. AjouterFOS only runs when that lookup returns
                ' non-empty text.
                Bullinger_FOS(Livre, Verset, Chap, Bullinger)
                If Bullinger <> "" Then
                    AjouterFOS(Livre, Verset, Chap)
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Bullinger : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If

        If InStr(Liste_Modules_Affiches, "Apparat critique") <> 0 Then
            Try
                If Testament <> "NT" Then
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Apparats critiques : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        Dim Variantes_DSS As String = ""
        If InStr(Liste_Modules_Affiches, "Variantes / DSS") <> 0 Then
            Try
                If Testament = "AT" Then
                    If Variantes_DSS <> "" Then
                    End If
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Variantes DSS : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Versions anciennes") <> 0 Then
            Try
                ' Only "NT" selects the Greek apparatus. Every other Testament value, including an
                ' empty one, falls through to the Hebrew one.
                If Testament = "NT" Then
                    Apparat_GRK_Threading()
                Else
                    Apparat_HEB_Threading()
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Versions grecques : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If

        If InStr(Liste_Modules_Affiches, "Versions françaises") <> 0 Then
            Try
                Ajouter_Comparer_VersionsFR_Threading()
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Versions françaises : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Biblia Mirecurensia") <> 0 Then
            Try
                If Testament <> "NT" Then
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Mirecurensia : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If


        ' Preference 17 is read even when TSKe is not in the module list. The literal "Ne pas
        ' afficher TSKe" is how the user turns the module off.
        LectureDesPreferences(17, TraductionTSKe)
        If InStr(Liste_Modules_Affiches, "TSKe") <> 0 Then
            Try
                If TraductionTSKe <> "Ne pas afficher TSKe" Then
                    frmReferences.Ajouter_TSKe(sReference)
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / TSKe : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If

        If InStr(Liste_Modules_Affiches, "Pentateuque Samaritain") <> 0 Then
            Try
                ' The Samaritan Pentateuch only applies to these five book names. Empty and zero
                ' values are passed for the remaining parameters.
                If Livre = "Genèse" Or Livre = "Exode" Or Livre = "Nombres" Or Livre = "Deutéronome" Or Livre = "Lévitique" Then
                    fctLectureDesModulesBibliques.Lecture_PentateuqueSamaritain(Livre, Verset, Chap, "", 0, 0, "", "", False)
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Pentateuque samaritain : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Tov BHS/LXX") <> 0 Then
            Try
                ' Tov runs for every book not marked "NT". cptr is still 0 when it is passed here.
                If Testament <> "NT" Then
                    Dim Version_Down As String = txtVersion.Text
                    fctNavigationGenerale.LireTov(Livre, Verset, Chap, "", "", False, cptr, 0, "")
                End If
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Tov : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        If InStr(Liste_Modules_Affiches, "Citations et Allusions") <> 0 Then
            Try
                ' Ajouter_CAB_Threading takes no reference arguments. Its log entry uses its own
                ' label rather than the module name tested above.
                Ajouter_CAB_Threading()
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Corpus Periode Seconde Temple : " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
    End Sub


End Class
