' Provides general navigation helpers for the main MDI window. These helpers close all child
' windows, turn a French book name into a short code, and load the book list for the current
' version into two controls. RemplirLivres takes the version text from frmMain and gets the list
' file name from Infos_Versions. It then reads that file line by line into frmMain.cboLivres and
' frmNavigationVerset.lstLivres. DecodeLivresUnbound stands apart from the other two and hands
' back its result through a ByRef argument rather than a return value.
Imports System.IO

Partial Module fctNavigationGenerale
    ''' <summary>
    ''' Closes every child window currently hosted by frmMain; each form's own closing handlers run,
    ''' so a child whose closing is cancelled stays open.
    ''' </summary>
    Public Sub FermerTout()
        For Each fnet As Form In frmMain.MdiChildren
            fnet.Close()
        Next
    End Sub

    ''' <summary>
    ''' Maps a book name to a three-character code: two digits followed by a letter shared by a
    ''' whole block (O for 01 to 39, N for 40 to 66, A for 67 to 86). Matching is on the whole
    ''' string, so "Marc" gives "41N" but "marc " matches nothing. A name with no branch leaves
    ''' passage exactly as the caller passed it, so callers should set it beforehand.
    ''' </summary>
    Public Sub DecodeLivresUnbound(ByVal livre As String, ByRef passage As String)
        If livre = "Genèse" Then
            passage = "01O"
        ElseIf livre = "Exode" Then
            passage = "02O"
        ElseIf livre = "Lévitique" Then
            passage = "03O"
        ElseIf livre = "Nombres" Then
            passage = "04O"
        ElseIf livre = "Deutéronome" Then
            passage = "05O"

        ElseIf livre = "Josué" Then
            passage = "06O"
        ElseIf livre = "Juges" Then
            passage = "07O"
        ElseIf livre = "Ruth" Then
            passage = "08O"
        ElseIf livre = "1 Samuel" Then
            passage = "09O"
        ElseIf livre = "2 Samuel" Then
            passage = "10O"
        ElseIf livre = "1 Rois" Then
            passage = "11O"
        ElseIf livre = "2 Rois" Then
            passage = "12O"
        ElseIf livre = "1 Chroniques" Then
            passage = "13O"
        ElseIf livre = "2 Chroniques" Then
            passage = "14O"
        ElseIf livre = "Esdras" Then
            passage = "15O"
        ElseIf livre = "Néhémie" Then
            passage = "16O"
        ElseIf livre = "Esther" Then
            passage = "17O"
        ElseIf livre = "Job" Then
            passage = "18O"
        ElseIf livre = "Psaumes" Then
            passage = "19O"
        ElseIf livre = "Proverbes" Then
            passage = "20O"
        ElseIf livre = "Ecclésiaste" Then
            passage = "21O"
        ElseIf livre = "Cantique des cantiques" Then
            passage = "22O"
        ElseIf livre = "Esaïe" Then
            passage = "23O"
        ElseIf livre = "Isaïe" Then
            passage = "23O"
        ElseIf livre = "Jérémie" Then
            passage = "24O"
        ElseIf livre = "Lamentations" Then
            passage = "25O"
        ElseIf livre = "Ezéchiel" Then
            passage = "26O"
        ElseIf livre = "Daniel" Then
            passage = "27O"
        ElseIf livre = "Osée" Then
            passage = "28O"
        ElseIf livre = "Obadiah" Then
            passage = "31O"
        ElseIf livre = "Joël" Then
            passage = "29O"
        ElseIf livre = "Amos" Then
            passage = "30O"
        ElseIf livre = "Abdias" Then
            passage = "31O"
        ElseIf livre = "Jonas" Then
            passage = "32O"
        ElseIf livre = "Michée" Then
            passage = "33O"
        ElseIf livre = "Nahoum" Then
            passage = "34O"
        ElseIf livre = "Habaquq" Then
            passage = "35O"
        ElseIf livre = "Sophonie" Then
            passage = "36O"
        ElseIf livre = "Aggée" Then
            passage = "37O"
        ElseIf livre = "Zacharie" Then
            passage = "38O"
        ElseIf livre = "Malachie" Then
            passage = "39O"

        ElseIf livre = "Matthieu" Then
            ' From here to Révélation every code carries the letter N, numbered 40 to 66.
            passage = "40N"
        ElseIf livre = "Marc" Then
            passage = "41N"
        ElseIf livre = "Luc" Then
            passage = "42N"
        ElseIf livre = "Jean" Then
            passage = "43N"
        ElseIf livre = "Actes" Then
            passage = "44N"
        ElseIf livre = "Romains" Then
            passage = "45N"
        ElseIf livre = "1 Corinthiens" Then
            passage = "46N"
        ElseIf livre = "2 Corinthiens" Then
            passage = "47N"
        ElseIf livre = "Galates" Then
            passage = "48N"
        ElseIf livre = "Ephésiens" Then
            passage = "49N"
        ElseIf livre = "Philippiens" Then
            passage = "50N"
        ElseIf livre = "Colossiens" Then
            passage = "51N"
        ElseIf livre = "1 Thessaloniciens" Then
            passage = "52N"
        ElseIf livre = "2 Thessaloniciens" Then
            passage = "53N"
        ElseIf livre = "1 Timothée" Then
            passage = "54N"
        ElseIf livre = "2 Timothée" Then
            passage = "55N"
        ElseIf livre = "Tite" Then
            passage = "56N"
        ElseIf livre = "Philémon" Then
            passage = "57N"
        ElseIf livre = "Hébreux" Then
            passage = "58N"
        ElseIf livre = "Jacques" Then
            passage = "59N"
        ElseIf livre = "1 Pierre" Then
            passage = "60N"
        ElseIf livre = "2 Pierre" Then
            passage = "61N"
        ElseIf livre = "1 Jean" Then
            passage = "62N"
        ElseIf livre = "2 Jean" Then
            passage = "63N"
        ElseIf livre = "3 Jean" Then
            passage = "64N"
        ElseIf livre = "Jude" Then
            passage = "65N"
        ElseIf livre = "Révélation" Then
            passage = "66N"

        ElseIf livre = "Tobit" Then
            ' From here to Odes every code carries the letter A, numbered 67 to 86.
            passage = "67A"
        ElseIf livre = "Judith" Then
            passage = "68A"
        ElseIf livre = "Esther grec" Then
            passage = "69A"
        ElseIf livre = "Sagesse" Then
            passage = "70A"
        ElseIf livre = "Siracide" Then
            passage = "71A"
        ElseIf livre = "Baruch" Then
            passage = "72A"
        ElseIf livre = "Lettre de Jérémie" Then
            passage = "73A"
        ElseIf livre = "Prière d'Azariah" Then
            passage = "74A"
        ElseIf livre = "Susanna" Then
            passage = "75A"
        ElseIf livre = "Bel et le dragon" Then
            passage = "76A"
        ElseIf livre = "1 Maccabées" Then
            passage = "77A"
        ElseIf livre = "2 Maccabées" Then
            passage = "78A"
        ElseIf livre = "3 Maccabées" Then
            passage = "79A"
        ElseIf livre = "4 Maccabées" Then
            passage = "80A"
        ElseIf livre = "1 Esdras" Then
            passage = "81A"
        ElseIf livre = "2 Esdras" Then
            passage = "82A"
        ElseIf livre = "Prière de Manassé" Then
            passage = "83A"
        ElseIf livre = "Psaume 151" Then
            passage = "84A"
        ElseIf livre = "Psaume de Salomon" Then
            passage = "85A"
        ElseIf livre = "Odes" Then
            passage = "86A"
        End If
    End Sub
    ''' <summary>
    ''' Refills the book combo on frmMain and the book list on frmNavigationVerset from the list
    ''' file that belongs to the version typed in frmMain.txtVersion.
    ''' </summary>
    Public Sub RemplirLivres()
        Dim fichier As String = ""
        Dim line As String = ""
        Dim version As String = frmMain.txtVersion.Text
        Dim fichierLecture As StreamReader

        'control variables
        Dim DMD_Version As String = ""
        Dim DMD_Unbound As Boolean = False
        Dim DMD_FAP As Boolean = False
        Dim DMD_ENV As String = ""
        Dim DMD_DET As String = ""
        Dim DMD_PUNC As String = ""
        ' Of the values this call sets, only fichier is used below, as the bare name of the list
        ' file.
        Call Infos_Versions(version, DMD_Version, DMD_Unbound, DMD_FAP, fichier, DMD_ENV, DMD_DET, DMD_PUNC)

        ' Turns the bare name into a path under the application's tools\lst folder.
        fichier = My.Application.Info.DirectoryPath & "\tools\lst\" & fichier


        ' Both controls are cleared before the existence check, so a missing file leaves them
        ' empty instead of showing the previous version's books.
        frmNavigationVerset.lstLivres.Items.Clear()
        frmMain.cboLivres.Items.Clear()

        ' On a missing file the routine stops after the message and does not touch the combo's
        ' text.
        If File.Exists(fichier) = False Then
            MessageBox.Show("Fichier manquant : " & fichier & " n'existe pas.")
            Exit Sub
        End If

        fichierLecture = New StreamReader(fichier)

        Try
            ' Peek returns -1 at end of stream; each line, including a blank one, becomes one
            ' entry in both controls, so their indices line up.
            While fichierLecture.Peek <> -1
                line = fichierLecture.ReadLine()
                frmMain.cboLivres.Items.Add(line)
                ' Only the navigation list gets the short name; the combo keeps the full name
                ' "Cantique des cantiques", so the two controls can differ in text for this book
                ' while sharing its index.
                If line = "Cantique des cantiques" Then
                    line = "Cantique"
                End If
                frmNavigationVerset.lstLivres.Items.Add(line)
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message & ex.StackTrace & vbNewLine & ex.ToString)
        Finally
            ' Runs whether the loop ends normally or through the caught exception; after an error
            ' both controls keep the lines read up to that point.
            fichierLecture.Close()
        End Try
        ' Shows the first book only when the combo's text is empty, so a non-empty text is left as
        ' it was.
        If frmMain.cboLivres.Text = "" Then frmMain.cboLivres.Text = frmMain.cboLivres.Items(0)

    End Sub


End Module
