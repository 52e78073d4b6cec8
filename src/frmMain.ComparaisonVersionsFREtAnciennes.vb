' Each background task here starts from the same reference text, read from the file at location
' 934. The text is split from the right into a leading part, a chapter, and a number after the
' last colon. When leversetencours is set, its "part_chapter:number" form replaces the parsed
' values. bgw_TMB hands the three parts to ThemesBibliques. bgw_VVF builds an HTML page of the
' verse in every French version off the UI thread, writes it to location 461, and its completion
' handler shows it in an MDI frmWeb window, reusing a window with the same title. bgw_VA runs the
' Greek or Hebrew apparatus in DoWork, and its completion handler opens the page at 455 or 579.
Imports System.IO
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the reference and passes its three parts to ThemesBibliques in the order leading part,
    ''' chapter, number.
    ''' </summary>
    Private Sub bgw_TMB_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgw_TMB.DoWork


        Dim Lieu4 As String = ""
        EmplacementDuFichier(934, Lieu4)
        Dim VerseToMemorize As String = ""

        Try ' Le fichier est ouvert par l'utilisateur pour écrire dedans, le programme ne peut donc pas y accéder pour l'analyser. Il faut attendre que le document se ferme. 
            VerseToMemorize = My.Computer.FileSystem.ReadAllText(Lieu4)
        Catch ex As Exception
            ' A single retry after 600 ms. If the second read also fails, the exception leaves
            ' DoWork uncaught and BackgroundWorker reports it through the completed event's Error
            ' instead of this handler's log.
            Thread.Sleep(600)
            VerseToMemorize = My.Computer.FileSystem.ReadAllText(Lieu4)
        End Try

        Try
            ' Reversing makes the first ":" and first " " found by InStr the last ones of the
            ' original text, so a leading part containing spaces stays whole. Example: "1 Jn 3:16"
            ' reversed is "61:3 nJ 1". The piece before ":" reversed back gives "16", then "3",
            ' and the remainder "nJ 1" reversed gives "1 Jn", which lands in bqVerse.
            VerseToMemorize = StrReverse(VerseToMemorize)
            Dim bqLivre As String = VerseToMemorize
            ' With no ":" InStr returns 0 and Mid gets a length of -1, which throws
            ' ArgumentException; the Catch below logs it and ThemesBibliques is not called.
            bqLivre = Mid(bqLivre, 1, InStr(bqLivre, ":") - 1)
            VerseToMemorize = Mid(VerseToMemorize, InStr(VerseToMemorize, ":") + 1, VerseToMemorize.Length)
            bqLivre = StrReverse(bqLivre)

            Dim bqChapitre As String = Trim(Mid(VerseToMemorize, 1, InStr(VerseToMemorize, " ") - 1))
            bqChapitre = StrReverse(bqChapitre)
            VerseToMemorize = Mid(VerseToMemorize, InStr(VerseToMemorize, " ") + 1, VerseToMemorize.Length)
            Dim bqVerse As String = StrReverse(VerseToMemorize)

            ThemesBibliques(bqVerse, bqChapitre, bqLivre, "", "")

        Catch ex As Exception
            BP_Log("frmMain_bgw_TMB_DoWork : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after Ajouter_Comparer_VersionsFR_Threading has written the page to
    ''' location 461, so navigating there shows the freshly built comparison.
    ''' </summary>
    Private Sub bgw_VVF_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_VVF.RunWorkerCompleted

        Dim fWeb As New frmWeb
        Dim Lieu As String = ""
        EmplacementDuFichier(461, Lieu)
        fWeb.ctlWeb.Navigate(Lieu)
        fWeb.MdiParent = Me

        Dim Lieu4 As String = ""  'Va chercher la position du curseur sur la bible. 
        EmplacementDuFichier(934, Lieu4)
        Dim VerseToCompare As String = ""
        Try
            VerseToCompare = My.Computer.FileSystem.ReadAllText(Lieu4)
        Catch ex As Exception
            ' Same one-retry wait as in bgw_TMB_DoWork, but a second failure is logged, the unused
            ' window is disposed, the status text is cleared and nothing is shown.
            Thread.Sleep(600)
            Try
                VerseToCompare = My.Computer.FileSystem.ReadAllText(Lieu4)
            Catch ex2 As Exception
                BP_Log("frmMain_bgw_VVF_RunWorkerCompleted : " & ex2.Message & vbCrLf & ex2.StackTrace)
                fWeb.Dispose()
                Info.Text = ""
                Exit Sub
            End Try
        End Try
        ' Same right-to-left split as in bgw_TMB_DoWork: bqVerse gets the leading part, bqChapitre
        ' the chapter, bqLivre the number after the colon.
        VerseToCompare = StrReverse(VerseToCompare)
        Dim bqLivre As String = VerseToCompare
        bqLivre = Mid(bqLivre, 1, InStr(bqLivre, ":") - 1)
        VerseToCompare = Mid(VerseToCompare, InStr(VerseToCompare, ":") + 1, VerseToCompare.Length)
        bqLivre = StrReverse(bqLivre)
        Dim bqChapitre As String = Trim(Mid(VerseToCompare, 1, InStr(VerseToCompare, " ") - 1))
        bqChapitre = StrReverse(bqChapitre)
        VerseToCompare = Mid(VerseToCompare, InStr(VerseToCompare, " ") + 1, VerseToCompare.Length)
        Dim bqVerse As String = StrReverse(VerseToCompare)


        'leversetencours /|\ Si une variable leversetencours  arrive avec un verset, cela veut dire qu'il a été choisi dans  la liste des versets 
        'de Versions Françaises. On va donc chercher ses infos dans la chaîne de caractère pour écraser ce qui a été trouvé dans le fichier texte.

        If leversetencours <> "" Then
            ' Example: leversetencours "Jn_3:16" gives bqVerse "Jn", bqChapitre "3" (the text
            ' between "_" and ":"), and bqLivre "16".
            bqVerse = leversetencours
            bqVerse = Mid(bqVerse, 1, InStr(bqVerse, "_") - 1)
            bqChapitre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            bqChapitre = Mid(bqChapitre, 1, InStr(bqChapitre, ":") - 1)
            bqLivre = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If


        ' Built the same way as bqTitre in Ajouter_Comparer_VersionsFR_Threading, so both titles
        ' match for the same reference.
        Dim bqTitreVVF As String = "VVF - Versions françaises : " & bqVerse & " " & bqChapitre & ":" & bqLivre
        ' An MDI child already showing this reference is brought forward instead of opening a
        ' second one, and the new, already navigated window is discarded; fWeb itself is excluded
        ' from the match.
        For Each child As Form In Me.MdiChildren
            If child IsNot fWeb AndAlso child.Text = bqTitreVVF Then
                fWeb.Dispose()
                child.Activate()
                Info.Text = ""
                Exit Sub
            End If
        Next child

        ' The icon is loaded from the tools folder next to the executable; the Icon constructor
        ' throws if that file is absent.
        Dim icone As Icon = New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        fWeb.Icon = icone
        fWeb.Text = bqTitreVVF
        fWeb.Show()
        ' Tiling comes after Show so the new window takes part in the vertical layout.
        Me.LayoutMdi(MdiLayout.TileVertical)
        Info.Text = ""
        Me.Refresh()
        Me.Focus()
        Me.txtConcordance.Focus()
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' All work is done through Ajouter_Comparer_VersionsFR_Threading; its result is the file
    ''' written there, not e.Result.
    ''' </summary>
    Private Sub bgw_VVF_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_VVF.DoWork

        leversetencours = leversetencours

        Ajouter_Comparer_VersionsFR_Threading()

    End Sub

    ''' <summary>
    ''' Builds the French comparison page: reads the reference, collects a version abbreviation from
    ''' each line containing "français" in the list at location 57, gets the verse for each through
    ''' LireBible_BW_Threading, and writes one HTML row per version that returned text to location
    ''' 461.
    ''' </summary>
    Private Sub Ajouter_Comparer_VersionsFR_Threading()

        Dim bq, bq2, bq6, bqTextepartiel, bqtexte, bqLaVersion As String
        Dim bqTextefinal As String = ""

        Dim bqtableau() As String = Nothing

        Dim bqLigneVerset, bqVersionaComparer As String
        bqVersionaComparer = "" : bqLaVersion = "" : bqLigneVerset = ""
        Dim leverset, lelivre As String

        Dim Lieu4 As String = ""
        EmplacementDuFichier(934, Lieu4)
        ' No retry here; a failed read ends the task with the exception.
        bq = My.Computer.FileSystem.ReadAllText(Lieu4)

        ' Same right-to-left split under other names: leverset takes the leading part, lelivre the
        ' chapter and bq6 the number after the colon.
        bq = StrReverse(bq)

        bq6 = bq
        bq6 = Mid(bq6, 1, InStr(bq6, ":") - 1)
        bq = Mid(bq, InStr(bq, ":") + 1, bq.Length)
        bq6 = StrReverse(bq6)
        lelivre = Trim(Mid(bq, 1, InStr(bq, " ") - 1))
        lelivre = StrReverse(lelivre)
        bq = Mid(bq, InStr(bq, " ") + 1, bq.Length)
        leverset = StrReverse(bq)

        'leversetencours /|\ Si une variable leversetencours  arrive avec un verset, cela veut dire qu'il a été choisi dans  la liste des versets 
        'de Versions Françaises. On va donc chercher ses infos dans la chaîne de caractère pour écraser ce qui a été trouvé dans le fichier texte.

        If leversetencours <> "" Then
            leverset = leversetencours
            leverset = Mid(leverset, 1, InStr(leverset, "_") - 1)
            lelivre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            lelivre = Mid(lelivre, 1, InStr(lelivre, ":") - 1)
            bq6 = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        Dim bqNomLivre As String = ""
        DecodeAbrev(leverset, bqNomLivre)

        ' Same format as bqTitreVVF in bgw_VVF_RunWorkerCompleted. If a window with this title
        ' exists, the page is not rebuilt and the completion handler only activates that window.
        Dim bqTitre As String = "VVF - Versions françaises : " & leverset & " " & lelivre & ":" & bq6


        Dim line As String = ""
        Dim bqFic_Verset As String = ""
        Dim sr As StreamReader

        '  Confirmer si la fenêtre existe déjà ---------------------------------------------

        For Each child As Form In Me.MdiChildren
            ' A child whose title equals this title stops the build.
            If child.Text = bqTitre Then
                Exit Sub
            End If
        Next child

        EmplacementDuFichier(57, bqFic_Verset)

        '-----Extraction des informations du fichier texte:
        sr = New StreamReader(bqFic_Verset)
        ' A read error stops the scan silently; versions gathered before it are kept.
        Try
            While (sr.Peek() <> -1)
                line = sr.ReadLine()
                ' Keeps the text up to and including the first tab, with ";" removed. Example:
                ' "ABC;" + tab + "description" becomes "ABC" + tab, appended as ",ABC" + tab; Trim
                ' leaves the tab, which is stripped later. A line without a tab adds an empty
                ' entry.
                If InStr(line, "français") Then

                    line = Mid(line, 1, InStr(line, vbTab))
                    line = Replace(line, ";", "")
                    bqLaVersion &= "," & Trim(line)
                End If

            End While
        Catch ex As Exception
        End Try
        sr.Dispose()

        ' Drops the leading comma. If no line matched, this leaves "" and Split yields one empty
        ' entry, so the loop still runs once.
        bqLaVersion = Mid(bqLaVersion, 2, bqLaVersion.Length)

        bqtableau = bqLaVersion.Split(",") ' Fait un tableau avec toutes les versions. 

        bqLaVersion = "<table width='1000' border='0'> "
        Dim FenBCL As Integer = 0


        ' Per version, bqLigneVerset carries the verse text read for it and bqVersionaComparer the
        ' label from Infos_Versions. Both are cleared at the end of each pass so one version's
        ' text never carries into the next.
        For IndexVA = LBound(bqtableau) To UBound(bqtableau)
            bqtexte = bqtableau(IndexVA) : bqtexte = Replace(bqtexte, vbTab, "")
            LireBible_BW_Threading(leverset, lelivre, bq6, bqtexte, bqLigneVerset, "", False)
            Dim bq8 As String = bqtexte
            Dim bq9, bq10 As Boolean
            bq9 = False : bq10 = False
            Dim bq11 As String = ""
            Dim bq7 As String = "" : Dim bq12 As String = "" : Dim bq13 As String = ""
            Infos_Versions(bq8, bqVersionaComparer, bq9, bq10, bq11, bq7, bq12, bq13)
            SuppressionChiffres(bqLigneVerset)

            bq = Trim(bqLigneVerset)
            ' The row icon is a .jpg named after the version abbreviation under
            ' tools\pics\versions, with the Infos_Versions label as its alt text.
            bqTextepartiel = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & bqtexte.ToString & ".jpg"
            bq = "<img alt = '" & bqVersionaComparer & "' src='" & bqTextepartiel & "' width='38' height='57' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & bq

            bqLigneVerset = Trim(bqLigneVerset)
            If bqLigneVerset <> "" Then
                bqLaVersion &= "<td width='40'>&nbsp;</td>  <td width='1000'>" & bq & "</td></tr> "

            End If

            ' FenBCL counts only versions whose text was non-empty, so the header total matches
            ' the rows shown.
            If bqLigneVerset <> "" Then FenBCL = FenBCL + 1
            bqLigneVerset = ""
            bqVersionaComparer = ""

        Next

        bqLaVersion &= "  </tr> </table>"

        bq2 = "x"
        Try
            Dim bqVA_Logo As String = ""
            EmplacementDuFichier(460, bqVA_Logo)
            Dim bqtf_VA As String = "<a name = 'CPF'><a href = '#menu'><img alt = 'Comparer les versions françaises' src='" & bqVA_Logo & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Comparer les versions françaises</font><font face = 'Gentium' size = '3'></b> "
            If bq2 = "" Then bqLaVersion = "<br>Aucune entrée."

            ' Prefixes the anchor, the logo from location 460 and the row count, e.g. "12
            ' versions.", before the table.
            bqLaVersion = bqtf_VA & "<br><font face= 'Gentium' size = '3'><td width='40'>&nbsp;</td>" & FenBCL.ToString & " versions." & bqLaVersion & "</b><font color = 'black'>"

            EmplacementDuFichier(461, bqTextefinal)
            ' Location 461 is where bgw_VVF_RunWorkerCompleted navigates. BackgroundWorker raises
            ' that handler only after DoWork returns, so the write is finished first.
            EnregistreCeDocument(bqLaVersion, bqTextefinal)


        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Comparer_VersionsFr_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the ancient-versions window. The page is chosen from cboLivres.Text through ATouNT:
    ''' "NT" gives location 455, anything else 579.
    ''' </summary>
    Private Sub bgw_VA_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_VA.RunWorkerCompleted
        Dim fWeb As New frmWeb
        Dim bqmot As String = ""
        Dim Var_ATexte As String = ""

        Dim bqLivre2, bqChapitre1, bqVerse, bqLivre1 As String

        ATouNT(cboLivres.Text, Var_ATexte)
        Dim Lieu4 As String = ""

        EmplacementDuFichier(934, Lieu4)
        ' Parsed with the same right-to-left split; bqLivre2 ends up with the leading part,
        ' bqChapitre1 the chapter, bqLivre1 the number.
        Dim VerseToCompare As String = My.Computer.FileSystem.ReadAllText(Lieu4)
        VerseToCompare = StrReverse(VerseToCompare)
        bqLivre1 = VerseToCompare
        bqLivre1 = Mid(bqLivre1, 1, InStr(bqLivre1, ":") - 1)
        VerseToCompare = Mid(VerseToCompare, InStr(VerseToCompare, ":") + 1, VerseToCompare.Length)
        bqLivre1 = StrReverse(bqLivre1)
        bqChapitre1 = Trim(Mid(VerseToCompare, 1, InStr(VerseToCompare, " ") - 1))
        bqChapitre1 = StrReverse(bqChapitre1)
        VerseToCompare = Mid(VerseToCompare, InStr(VerseToCompare, " ") + 1, VerseToCompare.Length)
        bqVerse = StrReverse(VerseToCompare)
        bqLivre2 = bqVerse


        If Var_ATexte = "NT" Then
            EmplacementDuFichier(455, bqmot)
        Else
            EmplacementDuFichier(579, bqmot)
        End If

        fWeb.ctlWeb.Navigate(bqmot)

        fWeb.MdiParent = Me

        Dim icone As Icon = New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")

        ' The override comes after Navigate, so it changes only the window title, not the page
        ' loaded.
        If leversetencours <> "" Then
            bqLivre2 = leversetencours
            bqLivre2 = Mid(bqLivre2, 1, InStr(bqLivre2, "_") - 1)
            bqChapitre1 = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            bqChapitre1 = Mid(bqChapitre1, 1, InStr(bqChapitre1, ":") - 1)
            bqLivre1 = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        fWeb.Icon = icone
        ' No check for an existing window with this title, so each run opens a new one.
        fWeb.Text = "VGH - Versions anciennes : " & bqLivre2 & " " & bqChapitre1 & ":" & bqLivre1
        fWeb.Show()

        Me.LayoutMdi(MdiLayout.TileVertical)
        Info.Text = ""
        Me.Refresh()
        Me.Focus()
        Me.txtConcordance.Focus()

    End Sub

    ''' <summary>
    ''' Decides which apparatus to build. ATouNT2 classifies the leading part of the reference. Only
    ''' when it sets Livre_Existe_Dans_AT does this run Apparat_GRK_Threading for "NT" or
    ''' Apparat_HEB_Threading otherwise.
    ''' </summary>
    Private Sub bgw_VA_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_VA.DoWork
        Dim Lieu4 As String = ""
        EmplacementDuFichier(934, Lieu4)
        Dim bqtexte As String = ""
        Try
            bqtexte = My.Computer.FileSystem.ReadAllText(Lieu4)
        Catch ex As Exception
            ' Retries once after 250 ms; a second failure escapes to the completed event's Error.
            Thread.Sleep(250)
            bqtexte = My.Computer.FileSystem.ReadAllText(Lieu4)
        End Try

        Dim bqulig, bqLivre, bqchap, bqvers As String


        ' Here bqchap ends up with the leading part, bqLivre with the chapter and bqulig with the
        ' number, matching the leverset/lelivre/bq6 layout above.
        bqtexte = StrReverse(bqtexte)
        bqulig = bqtexte
        bqulig = Mid(bqulig, 1, InStr(bqulig, ":") - 1)
        bqtexte = Mid(bqtexte, InStr(bqtexte, ":") + 1, bqtexte.Length)

        bqulig = StrReverse(bqulig)
        bqLivre = Trim(Mid(bqtexte, 1, InStr(bqtexte, " ") - 1))
        bqLivre = StrReverse(bqLivre)

        bqtexte = Mid(bqtexte, InStr(bqtexte, " ") + 1, bqtexte.Length)
        bqchap = StrReverse(bqtexte)

        Dim TestLemmes As String = ""
        Dim Livre_Existe_Dans_AT As Boolean = False

        If leversetencours <> "" Then
            bqchap = leversetencours
            bqchap = Mid(bqchap, 1, InStr(bqchap, "_") - 1)
            bqLivre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            bqLivre = Mid(bqLivre, 1, InStr(bqLivre, ":") - 1)
            bqulig = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        ATouNT2(bqchap, TestLemmes, Livre_Existe_Dans_AT)

        ' The parsed chapter and number are not passed on; they only feed the ATouNT2 check.
        If Livre_Existe_Dans_AT = True Then

            If TestLemmes = "NT" Then
                Apparat_GRK_Threading()
            Else
                Apparat_HEB_Threading()
            End If

        End If


    End Sub



End Class
