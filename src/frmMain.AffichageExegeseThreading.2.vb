' Builds the exegesis sections for one passage, running each section's loader in turn. It reads a
' book, chapter and verse reference from the file that EmplacementDuFichier(934, …) locates, and a
' second text loaded by ToutLireFichier(855, …). A section runs only when its title appears
' anywhere in that second text. Book name, testament code from ATouNT and a user preference narrow
' some sections further. Each loader sits in its own Try, so a failure is logged through BP_Log
' with the section label and stack trace, and the sections after it still run.
Imports System.Data.OleDb
Imports System.Globalization.CultureInfo
Imports Microsoft.Win32
Imports System.Math
Imports System.Threading.Thread
Imports System.Windows.Forms.DataVisualization.Charting
Imports Bible_Parser.BP_Module
Imports System.Drawing.Printing
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub Afficher_Exegese_Threading()

        '------------------------------------------------------------
        '   Lecture
        '------------------------------------------------------------
        Dim nPsn As String = "" 'nPsn = No Page suivante, nPsp = No Page Précédente
        ' EmplacementDuFichier fills nPsn with the path of the file holding the current reference;
        ' nPsn is then reused for the verse number.
        EmplacementDuFichier(934, nPsn)
        Dim nPsp As String = nPsn
        Dim sData As String = My.Computer.FileSystem.ReadAllText(nPsn)

        ' The reference is parsed from its end so that a book name containing spaces stays whole.
        ' For "Jean 3:16" the reversed text is "61:3 naeJ": the part before the first colon, "61",
        ' reversed gives verse "16". What remains, "3 naeJ", yields chapter "3" up to its first
        ' space and book "Jean" from the rest. "1 Jean 3:16" likewise leaves "1 Jean" as the book.
        sData = StrReverse(sData)
        nPsn = sData
        ' The text must contain a colon; with none, InStr returns 0, Mid gets a length of -1 and
        ' throws, and this happens outside any Try. The verse keeps whatever followed the last
        ' colon, untrimmed.
        nPsn = Mid(nPsn, 1, InStr(nPsn, ":") - 1)
        sData = Mid(sData, InStr(sData, ":") + 1, sData.Length)
        nPsn = StrReverse(nPsn)
        ' Only the chapter is trimmed; it is the reversed token up to the first space after the
        ' colon, so a space is required before the chapter number.
        Dim Chap As String = Trim(Mid(sData, 1, InStr(sData, " ") - 1))
        Chap = StrReverse(Chap)
        sData = Mid(sData, InStr(sData, " ") + 1, sData.Length)
        ' sLivre keeps the book exactly as written in the file, and the name comparisons further
        ' down test this raw value.
        Dim sLivre As String = StrReverse(sData)
        Dim nomlivre As String = ""
        ' DecodeAbrev turns sLivre into the displayed book name, which is used only in
        ' LeLivreChap.
        DecodeAbrev(sLivre, nomlivre)

        sData = ""
        ' sData is reused to hold the list of section titles; every test below is a substring
        ' search in it, so a title matches even when embedded in longer text.
        ToutLireFichier(855, sData)

        '------------------------------------------------------------
        '   sTestament utilisé pour les mots-clés et les Introductions
        '------------------------------------------------------------
        Dim sTestament As String = ""
        Dim sLieuDit As String = ""
        ' ATouNT sets sTestament from the raw book value. The branches below test it against "AT"
        ' or "NT", and some treat any value other than "NT" as the Old Testament case.
        ATouNT(sLivre, sTestament)

        ' The combined reference, for example "Jean 3:16", goes to the loaders that take one
        ' string; the others receive book, chapter and verse separately.
        Dim LeLivreChap As String = nomlivre & " " & Chap & ":" & nPsn
        Dim ligne As Integer = 0
        Dim strListeCarac As String = ""
        Dim sNbreSectionsMorpho As String = ""
        Dim sHebreu As String = ""

        '--------------------------------------------------
        '   ANALYSE MORPHOLOGIQUE
        '--------------------------------------------------
        If InStr(sData, "Analyse morphologique") <> 0 Then
            ' Each section's Try keeps one failing loader from stopping the sections after it; the
            ' log text names the section so the failure can be traced.
            Try
                Exegese_Morphologie_Threading(LeLivreChap)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Analyse morphologique : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   GRAMMAIRES
        '--------------------------------------------------
        If InStr(sData, "Grammaires") <> 0 Then
            Try
                Ajouter_Grammaires_Threading(sLivre, Chap, nPsn)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Grammaires : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   Visuels
        '--------------------------------------------------
        If InStr(sData, "Visuels") <> 0 Then
            Try
                Ajouter_Visuels_Threading(LeLivreChap)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Visuels : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   ATLAS
        '--------------------------------------------------
        If InStr(sData, "Atlas") <> 0 Then
            Try
                LireAtlas(sLivre, Chap, nPsn, Nothing, False)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Atlas : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   PARALLÈLES BIBLIQUES
        '--------------------------------------------------
        If InStr(sData, "Parallèles Bibliques") <> 0 Then
            Dim tblBiblCom As String = ""
            Try
                ParallelesBibliques(sLivre, Chap, nPsn, tblBiblCom)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Parallèles Bibliques : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   EXPRESSIONS IDIOMATIQUES ET PARALLÈLES
        '--------------------------------------------------
        Dim sTblExpressIdiom As String = ""
        If InStr(sData, "Expressions idiomatiques") <> 0 Then
            ' Idiomatic expressions are loaded only for Old Testament books, using the
            ' Hebrew-based routine.
            If sTestament = "AT" Then
                Try
                    ExpressionsIdiomatiques_Hebreu(sLivre, Chap, nPsn, sTblExpressIdiom)
                Catch ex As Exception
                    BP_Log("frmMain.Afficher_Exegese / Expressions idiomatiques : " & ex.Message & vbNewLine & ex.StackTrace)
                End Try
                If sTblExpressIdiom <> "" Then
                End If
            End If
        End If

        '--------------------------------------------------
        '   SYNOPSE DES ÉVANGILES
        '--------------------------------------------------
        Dim sTblSynops As Boolean = False
        If InStr(sData, "Synopse des évangiles") <> 0 Then
            Try
                ' Only these four exact book values run the synopsis; the Try also covers this
                ' test.
                If sLivre = "Matthieu" Or sLivre = "Marc" Or sLivre = "Luc" Or sLivre = "Jean" Then
                    SynopseAland(sLivre, Chap, nPsn, sTblSynops)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Synopse (Aland) : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   AJOUTERIntroductions
        '--------------------------------------------------
        If InStr(sData, "Introductions") <> 0 Then
            Try
                AjouterIntroductions(sLivre, Chap, nPsn)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Introductions : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '  AJOUTERVisuels
        '--------------------------------------------------
        If InStr(sData, "Visuels") <> 0 Then
        End If

        '--------------------------------------------------
        '  AJOUTERPersonnages
        '--------------------------------------------------
        If InStr(sData, "Personnages Bibliques") <> 0 Then
        End If

        '--------------------------------------------------
        '   CITATIONS AT / NT
        '--------------------------------------------------
        Dim sCit As String = Nothing

        If InStr(sData, "Citations AT/NT") <> 0 Then
            Try
                Citation_AT_NT(sLivre, Chap, nPsn, Nothing, sCit)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Citations AT NT : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   FIGURES DE STYLE (Bullinger)
        '--------------------------------------------------
        Dim sFig As String = ""
        If InStr(sData, "Figures de style") <> 0 Then
            Try
                Bullinger_FOS(sLivre, Chap, nPsn, sFig)
                ' The figures are added only when Bullinger_FOS returned non-empty text in sFig,
                ' so an empty lookup adds nothing.
                If sFig <> "" Then AjouterFOS(sLivre, Chap, nPsn)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Bullinger : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   APPARAT CRITIQUE
        '--------------------------------------------------
        If InStr(sData, "Apparat critique") <> 0 Then
            Try
                If sTestament = "NT" Then
                Else
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Apparats critiques : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If


        '--------------------------------------------------
        '   VARIANTES DSS
        '--------------------------------------------------
        Dim sDSS As String = ""
        If InStr(sData, "Variantes / DSS") <> 0 Then
            Try
                If sTestament = "AT" Then
                    If sDSS <> "" Then
                    Else
                    End If
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Variantes DSS : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If


        '--------------------------------------------------
        '   VERSIONS ANCIENNES
        '--------------------------------------------------
        If InStr(sData, "Versions anciennes") <> 0 Then
            Try
                ' Only an exact "NT" selects the Greek apparatus; every other testament value,
                ' including an empty one, takes the Hebrew branch.
                If sTestament = "NT" Then
                    Apparat_GRK_Threading()
                Else
                    Apparat_HEB_Threading()
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Versions grecques : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '-------------------------------------------------------
        '   VERSIONS FRANCAISES
        '-------------------------------------------------------
        If InStr(sData, "Versions françaises") <> 0 Then
            Try
                Ajouter_Comparer_VersionsFR_Threading()
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Versions françaises : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '-------------------------------------------------------
        '   ANCIENNES VERSIONS AT
        '-------------------------------------------------------
        If InStr(sData, "Biblia Mirecurensia") <> 0 Then
            Try
                If sTestament = "NT" Then
                Else
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Mirecurensia : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If


        '-------------------------------------------------------
        '   AJOUTER TSKE
        '-------------------------------------------------------
        Dim PrefTske As String = ""
        ' Preference 17 is read before the TSKe title test, so it is read even when that section
        ' is not requested.
        LectureDesPreferences(17, PrefTske)
        If InStr(sData, "TSKe") <> 0 Then
            Try
                ' TSKe is skipped only when the preference equals this exact text; any other
                ' value, including an empty one, adds it through frmReferences.
                If PrefTske = "Ne pas afficher TSKe" Then
                Else
                    frmReferences.Ajouter_TSKe(LeLivreChap)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / TSKe : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If


        '--------------------------------------------------
        '   AJOUTERPentateuqueSamaritain
        '--------------------------------------------------
        If InStr(sData, "Pentateuque Samaritain") <> 0 Then
            Try
                ' The Samaritan Pentateuch exists only for these five books, compared by their raw
                ' values. The empty strings, zeros and False fill the reader's remaining
                ' parameters.
                If sLivre = "Genèse" Or sLivre = "Exode" Or sLivre = "Nombres" Or sLivre = "Deutéronome" Or sLivre = "Lévitique" Then
                    Lecture_PentateuqueSamaritain(sLivre, Chap, nPsn, "", 0, 0, "", "", False)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Pentateuque samaritain : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   TOV BHS/LXX
        '--------------------------------------------------
        Dim nMot As Integer = 0
        Dim nMotsTot As Integer = 0
        Dim tblSpecif As String = ""
        If InStr(sData, "Tov BHS/LXX") <> 0 Then
            Try
                ' Tov runs for any testament value other than "NT". ligne, nMotsTot, sHebreu and
                ' strListeCarac start at zero or empty and are passed in to LireTov.
                If sTestament <> "NT" Then
                    Dim sVers As String = txtVersion.Text
                    LireTov(sLivre, Chap, nPsn, tblSpecif, sHebreu, False, ligne, nMotsTot, strListeCarac)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Tov : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

        '--------------------------------------------------
        '   CORPUS PERIODE SECONDE TEMPLE 
        '--------------------------------------------------
        If InStr(sData, "Citations et Allusions") <> 0 Then
            Try
                ' This section is the last to run, so it comes after all the others requested in
                ' sData.
                Ajouter_CAB_Threading()
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Corpus Periode Seconde Temple : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

    End Sub

End Class
