Option Compare Text
Imports System.IO
Imports System.Security.Permissions


''' <summary>
''' Shows HTML pages in an MDI child browser and turns clicks on specially formed links into
''' application actions. Starting a navigation switches on the polling timers of this form and of
''' three sibling forms. A tick that finds "#*" in the URL switches its timer off and passes the
''' whole URL to MenuContextuel_frmWeb, which tests markers such as LSG_, THB/ or BIBLI_ in a fixed
''' order and opens a Bible passage, a concordance, a dictionary article, a library file or
''' statistics. Library files are located through index files by EmplacementBibliotheque and
''' EmplacementBibliothequePerso, and the form is also the page's scripting object.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public Class frmWeb

    Public Const fermer_stat As Boolean = False

    Public Declare Ansi Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Long

    ''' <summary>
    ''' Link handling is done here by polling rather than inside the Navigating event. Once
    ''' ctlWeb_Navigating has switched the timer on, each tick inspects the current URL. Only a URL
    ''' containing "#*" is acted on. The timer is switched off before dispatching, so the next tick
    ''' does not hand the same address over a second time. Any other URL leaves the timer running.
    ''' </summary>
    Private Sub timer_Web_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_Web.Tick
        ' When the control has no Url yet, the tick does nothing and the timer keeps running.
        If IsNothing(ctlWeb.Url) = False Then
            Dim adresse As String = ctlWeb.Url.ToString
            'Liens vers outils perso :
            If InStr(adresse, "#*", CompareMethod.Text) <> 0 Then
                timer_Web.Enabled = False
                MenuContextuel_frmWeb(adresse)
                Exit Sub
            End If
        End If
    End Sub

    ' Not visible to the page's script (window.external): it starts programs and files.
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub MenuContextuel_frmWeb(ByVal adresse As String)
        ' Keeps the URL as received, because most branches below overwrite adresse while parsing
        ' it. The VERSION( branch later tests this copy for "(MIS".
        Dim adresse_sauv As String = adresse

        ' While the synopsis window is visible, every link is ignored. All marker tests below use
        ' InStr with text comparison, so they are case-insensitive and match anywhere in the whole
        ' URL, including its path. The first block whose marker is found handles the link, and
        ' most blocks end with Exit Sub, so the order of the blocks decides which marker wins.
        If frmSynopse.Visible = True Then Exit Sub

        ' A statistics display request is dropped while the statistics window is already visible,
        ' so the STATS_ branch is not entered again while that window is up.
        If InStr(adresse, "affiche_stats", CompareMethod.Text) <> 0 And frmStats.Visible = True Then Exit Sub

        ' A four-character address containing a star, for example "*ABC", is a version switch. Mid
        ' from position 2 gives "ABC", which is written into the main version box before that
        ' window's Go button is clicked programmatically.
        If InStr(adresse, "*", CompareMethod.Text) <> 0 And adresse.Length = 4 Then
            adresse = Mid(adresse, 2, adresse.Length)
            frmMain.txtVersion.Text = adresse
            frmMain.btnGo.PerformClick()
            Exit Sub
        End If

        ' Lookup by Strong number. strg is everything after the first underscore anywhere in the
        ' URL, so for "...#*STR_H1234" it becomes "H1234", provided the path itself holds no
        ' underscore.
        If InStr(adresse, "STR_", CompareMethod.Text) <> 0 Then
            Dim strg As String = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            frmMain.Info.Text = "Recherche dans les Dictionnaires Linguistiques..."
            ' Refresh repaints the status text at once, because the lookup below runs on the UI
            ' thread before control returns to the message loop.
            frmMain.Refresh()

            'Fermeture des fenetres secondaires
            Dim frm As Form
            ' Closes every MDI child whose title contains "Dictionnaire", so the new definition
            ' does not open beside an older one. MdiChildren returns an array, so closing forms
            ' inside the loop does not disturb the iteration.
            For Each frm In frmMain.MdiChildren
                If InStr(frm.Text, "Dictionnaire", CompareMethod.Text) <> 0 Then
                    frm.Close()
                End If
            Next frm

            ' The reference must end in a digit. "H1234" passes, while a payload ending in a
            ' letter only shows an error in the status bar and nothing is looked up.
            If IsNumeric(Mid(strg, strg.Length, 1)) = False Then
                frmMain.Info.Text = "Erreur : pas de numéro Strong."
                frmMain.Refresh()
                Exit Sub
            End If

            ' Text up to a remaining star, and then up to a remaining underscore, is cut off, so
            ' payloads such as "x*G25" or "ab_G25" both reduce to "G25" before the lookup.
            If InStr(strg, "*", CompareMethod.Text) <> 0 Then strg = Mid(strg, InStr(strg, "*", CompareMethod.Text) + 1, strg.Length)
            If InStr(strg, "_", CompareMethod.Text) <> 0 Then strg = Mid(strg, InStr(strg, "_", CompareMethod.Text) + 1, strg.Length)
            frmReferences.Lancer_Definition_Linguistique_frmReferences(strg)
            ' The four polling timers of this form and of frmWeb2, frmCommentaires and frmExegese
            ' are switched off together. This keeps any of them from dispatching the URL that was
            ' just handled, and ctlWeb_Navigating switches them all back on at the next
            ' navigation. The same group of lines recurs in most branches below.
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            ' The status bar is cleared only after the lookup call has returned, so the
            ' "Recherche..." text stays visible for as long as the search runs.
            frmMain.Info.Text = ""
            Exit Sub
        End If

        ' Opens the synopsis after closing all MDI children through the main window's Close All
        ' handler. Because this method returns at its first check while that window is visible,
        ' further links are ignored until it is hidden.
        If InStr(adresse, "SYNOPSEALAND", CompareMethod.Text) <> 0 Then
            If frmSynopse.Visible = False Then
                'Fermeture des fenetres secondaires
                frmMain.CloseAllToolStripMenuItem_Click(Nothing, Nothing)
                frmSynopse.Visible = True

            End If
            Exit Sub
        End If

        ' The ENCYEN and ENCYFR blocks take the text after the first underscore that follows the
        ' marker. Mid from the marker position + 1 drops the marker's first letter, then
        ' everything up to the next underscore is cut, so "ENCYEN_Abraham" gives "Abraham".
        ' Neither block ends with Exit Sub, so the URL is still tested against the markers further
        ' down.
        If InStr(adresse, "ENCYEN", CompareMethod.Text) <> 0 Then
            Dim eny As String = Mid(adresse, InStr(adresse, "ENCYEN_", CompareMethod.Text) + 1, adresse.Length)
            eny = Mid(eny, InStr(eny, "_", CompareMethod.Text) + 1)
            frmReferences.Ajouter_Visuels_References_EN(eny)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            frmMain.Info.Text = ""
            frmMain.Refresh()
            frmMain.LayoutMdi(MdiLayout.TileVertical)
        End If

        ' French counterpart of the block above. The extracted entry goes to
        ' Ajouter_Visuels_References instead, and the windows are tiled the same way.
        If InStr(adresse, "ENCYFR", CompareMethod.Text) <> 0 Then
            Dim eny As String = Mid(adresse, InStr(adresse, "ENCYFR_", CompareMethod.Text) + 1, adresse.Length)
            eny = Mid(eny, InStr(eny, "_", CompareMethod.Text) + 1)
            frmReferences.Ajouter_Visuels_References(eny)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            frmMain.Info.Text = ""
            frmMain.Refresh()
            frmMain.LayoutMdi(MdiLayout.TileVertical)
        End If

        ' Opens a book from the library. p is the text after the first underscore of the URL, and
        ' nomdufichier is the text after the next underscore in p. So "...#*BIBLI_x_livre.pdf"
        ' gives p "x_livre.pdf" and name "livre.pdf", while "...#*BIBLI_livre.pdf" leaves the
        ' whole of p as the name.
        If InStr(adresse, "BIBLI_", CompareMethod.Text) <> 0 Then
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Dim p As String
            p = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim path As String = ""
            Dim nomentier As String = ""
            Dim nomdufichier As String = ""
            nomdufichier = Mid(p, InStr(p, "_", CompareMethod.Text) + 1, p.Length)
            ' Only when the name holds both a backslash and a slash is it cut down to the part
            ' after its last backslash. This is done by reversing, keeping the text before the
            ' first backslash, and reversing back, so "a/b\c.pdf" gives "c.pdf".
            If InStr(nomdufichier, "\", CompareMethod.Text) <> 0 And InStr(nomdufichier, "/", CompareMethod.Text) <> 0 Then
                nomdufichier = StrReverse(nomdufichier)
                nomdufichier = Mid(nomdufichier, 1, InStr(nomdufichier, "\", CompareMethod.Text) - 1)
                nomdufichier = StrReverse(nomdufichier)
            End If
            ' The personal library index is tried first. A hit is opened with the shell's default
            ' handler for that file or address.
            EmplacementBibliothequePerso(nomdufichier, path)
            If path <> "" Then
                Try
                    ' A start failure, such as a file type with no associated program, is ignored
                    ' without any message, and the branch ends.
                    Process.Start(path)
                Catch Excp As Exception
                End Try
            Else
                'Recherche dans biblio principale :
                EmplacementDuFichier(169, path)
                ' Otherwise the main library index is scanned as pairs of lines. A line equal to
                ' the name (case-insensitive under Option Compare Text) is followed by the line
                ' holding its location, which is read into nomentier; if the name is absent,
                ' nomentier stays empty.
                Dim SR As New StreamReader(path)
                Do While SR.Peek <> -1
                    If SR.ReadLine = nomdufichier Then
                        nomentier = SR.ReadLine
                        Exit Do
                    End If
                Loop
                SR.Close()
                path = Nothing
                path = My.Application.Info.DirectoryPath & nomentier
                Dim frmWeb3 As New frmWeb
                Dim path_sauv As String = ""
                ' A name that still carries a "*BIBLI_" prefix is cut to the part after it, so
                ' "x*BIBLI_livre.pdf" becomes "livre.pdf".
                If InStr(nomdufichier, "*BIBLI", CompareMethod.Text) <> 0 Then
                    nomdufichier = Mid(nomdufichier, InStr(nomdufichier, "*BIBLI", CompareMethod.Text), nomdufichier.Length)
                    nomdufichier = Replace(nomdufichier, "*BIBLI_", "", , , CompareMethod.Text)
                End If
                ' The first lookup passes the name with a leading backslash, so only index lines
                ' that contain "\livre.pdf" match. A line such as "autres\monlivre.pdf" does not
                ' contain it, so it is not taken by mistake.
                EmplacementBibliotheque("\" & nomdufichier, path)
                ' A link that mentions http, is not an .htm page and did not resolve to a local
                ' file is reported as missing, and nothing is opened.
                If File.Exists(path) = False And InStr(p, "http", CompareMethod.Text) <> 0 And InStr(p, ".htm", CompareMethod.Text) = 0 Then
                    MessageBox.Show("Fichier inexistant : " & ControlChars.NewLine & p, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    frmMain.Info.Text = ""
                    Exit Sub
                End If

                ' A lookup that produced an existing local file opens it with its associated
                ' program and ends the branch.
                If File.Exists(path) = True Then
                    Process.Start(path)
                    Exit Sub
                End If

                ' Second attempt with the bare name. An empty result means the book is not
                ' installed and the user is told so. An existing file is opened, with any start
                ' error logged. Any other result goes through the fallback below.
                EmplacementBibliotheque(nomdufichier, path)
                If path = "" Then
                    If path = "" Then
                        MessageBox.Show("Il semble que vous ne possédiez pas cet ouvrage :" & ControlChars.NewLine & nomdufichier, "Bibliothèque", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Il semble que vous ne possédiez pas cet ouvrage :" & ControlChars.NewLine & nomdufichier & ControlChars.NewLine & "Emplacement : " & path.ToString, "Bibliothèque", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                ElseIf File.Exists(path) = True Then
                    Try
                        Process.Start(path)
                    Catch ex As Exception
                        BP_Log("frmWeb.MenuContextuel_frmWeb : " & ex.Message)
                    End Try
                Else
                    ' Fallback: the unresolved path is cut to its last segment and looked up
                    ' again, with path passed as both arguments so it is read as the name and
                    ' overwritten with the result. If that still gives no existing file, the saved
                    ' path is started only when it is an absolute http or https address. Anything
                    ' else is reported as missing.
                    path_sauv = path
                    path = StrReverse(path)
                    If InStr(path, "\", CompareMethod.Text) <> 0 Then path = Mid(path, 1, InStr(path, "\", CompareMethod.Text) - 1)
                    path = StrReverse(path)
                    EmplacementBibliotheque(path, path)

                    If File.Exists(path) = True Then
                        Process.Start(path)
                        Exit Sub
                    End If

                    path = path_sauv
                    If EstAdresseWeb(path) Then
                        Process.Start(path)
                        Exit Sub
                    Else
                        MessageBox.Show("Ce fichier n'existe pas : " & path, "Fichier inexistant", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
                frmMain.Info.Text = ""
            End If
            Exit Sub
        End If

        ' Opens a thematic library series in a new browser window. The series name is the text
        ' after the underscore that follows the marker, so "...#*BIBLIOTHEQUETHEMATIQUE_Prière"
        ' gives "Prière". The Try keeps a malformed payload from stopping the branch.
        If InStr(adresse, "BIBLIOTHEQUETHEMATIQUE_", CompareMethod.Text) <> 0 Then
            Dim seriebibl As String = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Try
                seriebibl = Mid(seriebibl, InStr(seriebibl, "*BIBLIOTHEQUETHEMATIQUE_", CompareMethod.Text) + 1, seriebibl.Length)
                seriebibl = Mid(seriebibl, InStr(seriebibl, "_", CompareMethod.Text) + 1, seriebibl.Length)
            Catch ex As Exception

            End Try
            'Si une fenetre du même thème est déjà ouverte, on ne l'ouvre pas à nouveau
            Dim check As String = ""
            ' Every MDI child title is joined into one newline-separated string. The series is
            ' opened only when its name occurs in none of them. When a window for it already
            ' exists, the block does nothing, and the URL falls through to the later marker tests.
            Dim frm As Form
            For Each frm In frmMain.MdiChildren
                check = check & ControlChars.NewLine & frm.Text & ControlChars.NewLine
            Next frm
            If InStr(check, seriebibl, CompareMethod.Text) = 0 Then
                ' The series is passed to Ajouter_Bibli_Serie with a "#" prefix. The resource file
                ' is then read back, given a link style (no underline, black, red on hover) and a
                ' Gentium font tag, and saved again so the new window shows the styled version.
                frmReferences.Ajouter_Bibli_Serie("#" & seriebibl)
                Dim ressource As String = ""
                EmplacementDuFichier(171, ressource)
                Dim SR As New StreamReader(ressource)
                check = SR.ReadToEnd
                SR.Close()
                Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
                check = style & check
                EnregistreCeDocument("<font face = 'Gentium' size = '3' color = 'black'>" & check, ressource)
                ' A fresh frmWeb is used as the viewer, so links clicked in the shown page are
                ' dispatched through that instance's own timer and this same method.
                Dim frmWeb1 As New frmWeb
                Dim pic As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
                frmWeb1.Icon = pic
                frmWeb1.MdiParent = frmMain
                frmWeb1.ctlWeb.Navigate(ressource)
                frmWeb1.Text = "Bibliothèque : " & seriebibl
                frmWeb1.Show()
                frmMain.LayoutMdi(MdiLayout.TileVertical)
                Me.timer_Web.Enabled = False
                Exit Sub
            End If
        End If

        ' Theme link: the payload is the text after the first star of the URL and then after the
        ' next underscore, so "#*TMB_123" gives "123". The result is handed to
        ' ThemesFR_NumThemesToContent, and the windows are tiled.
        If InStr(adresse, "TMB_", CompareMethod.Text) <> 0 Then
            Dim frmReferences1 As String = Mid(adresse, InStr(adresse, "*", CompareMethod.Text) + 1, adresse.Length)
            Try
                frmReferences1 = Mid(frmReferences1, InStr(frmReferences1, "_", CompareMethod.Text) + 1, frmReferences1.Length)
            Catch ex As Exception

            End Try
            frmReferences.ThemesFR_NumThemesToContent(frmReferences1, "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            frmMain.Info.Text = ""
            frmMain.Refresh()
            frmMain.LayoutMdi(MdiLayout.TileVertical)
            Exit Sub
        End If

        ' Opens a local file or a web page named in the link. Starting one character into the
        ' marker and cutting after the next underscore leaves the payload after "HTTP_". Single
        ' quotes are then stripped, so "#*HTTP_'doc.pdf'" gives "doc.pdf".
        If InStr(adresse, "HTTP_", CompareMethod.Text) <> 0 Then
            Dim test As String = Mid(adresse, InStr(adresse, "HTTP_", CompareMethod.Text) + 1, adresse.Length)
            test = Mid(test, InStr(test, "_", CompareMethod.Text) + 1, test.Length)
            test = Replace(test, "'", "", , , CompareMethod.Text)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            ' The branch goes on only when the payload is an existing path or mentions "http" or
            ' ".htm". Any other payload is reported as a missing file.
            If File.Exists(test) = True Or InStr(test, "http", CompareMethod.Text) <> 0 Or InStr(test, ".htm", CompareMethod.Text) <> 0 Then
                Try
                    Dim chemin As String = ""
                    ' The payload is resolved through the library index and prefixed with the
                    ' application folder. If that is not an existing file, the last path segment
                    ' is looked up again, and that second result is used as it comes back.
                    EmplacementBibliotheque(test, chemin)
                    chemin = My.Application.Info.DirectoryPath & chemin
                    If File.Exists(chemin) = False Then
                        chemin = StrReverse(chemin)
                        chemin = Mid(chemin, 1, InStr(chemin, "\", CompareMethod.Text) - 1)
                        chemin = StrReverse(chemin)
                        Dim chemin2 As String = ""
                        EmplacementBibliotheque(chemin, chemin2)
                        chemin = chemin2
                    End If
                    ' A payload without "http" starts the resolved local path. A payload with
                    ' "http" is started only when EstAdresseWeb accepts it as an absolute http or
                    ' https address; otherwise nothing is opened. Start errors are logged.
                    If InStr(test, "http", CompareMethod.Text) = 0 Then
                        Process.Start(chemin)
                    ElseIf EstAdresseWeb(test) Then
                        Process.Start(test)
                    End If
                Catch ex As Exception
                    BP_Log("frmWeb.MenuContextuel_frmWeb : " & ex.Message)
                End Try
            Else
                MessageBox.Show("Fichier inexistant : " & ControlChars.NewLine & test, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If

        ' Shows the payload inside a new frmWeb window instead of an external program. A payload
        ' that mentions http but is not an existing file is reported as missing, and the new
        ' window is then shown without a page.
        If InStr(adresse, "HTT_", CompareMethod.Text) <> 0 Then
            Dim test As String = Mid(adresse, InStr(adresse, "HTTP_", CompareMethod.Text) + 1, adresse.Length)
            test = Mid(test, InStr(test, "_", CompareMethod.Text) + 1, test.Length)
            test = Replace(test, "'", "", , , CompareMethod.Text)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Dim frmWeb3 As New frmWeb()
            If File.Exists(test) = False And InStr(test, "http", CompareMethod.Text) <> 0 Then
                MessageBox.Show("Fichier inexistant : " & ControlChars.NewLine & test, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                frmWeb3.ctlWeb.Navigate(test)
            End If
            frmWeb3.MdiParent = frmMain
            frmWeb3.Show()
            frmMain.LayoutMdi(MdiLayout.TileVertical)
            Exit Sub
        End If

        'Encyclopedie de la foi cathoIique :
        If InStr(adresse, "ECF_", CompareMethod.Text) <> 0 Then
            Dim ecf As String = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            ' Keeps only the text after the last backslash of the URL, using the reverse, cut and
            ' reverse idiom, so the URL must contain a backslash.
            adresse = StrReverse(adresse)
            adresse = Mid(adresse, 1, InStr(adresse, "\", CompareMethod.Text) - 1)
            adresse = StrReverse(adresse)
            Dim ressource As String = ""
            EmplacementDuFichier(414, ressource)
            ' The first three characters of that name select a subfolder inside the compiled help
            ' file. So "abc123.htm" is opened as "::/ecf/abc/abc123.htm" in the Windows HTML Help
            ' viewer (hh.exe), and a failure to start it is logged.
            Dim dossier As String = Mid(adresse, 1, 3)
            ressource &= "::/ecf/" & dossier & "/" & adresse
            Try
                Shell("hh.exe " & ressource, vbNormalFocus)
            Catch ex As Exception
                BP_Log("frmWeb.MenuContextuel_frmWeb : " & ex.Message)
            End Try
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmMain.Info.Text = ""
            frmMain.Refresh()
            frmMain.LayoutMdi(MdiLayout.TileVertical)

            Exit Sub
        End If

        '------
        If InStr(adresse, "LSG_", CompareMethod.Text) <> 0 Then
            ' Parses a free-form reference and opens it in the LSG text. The text after "#" and
            ' then after the next underscore is normalised step by step into "Book chapter:verse".
            ' For example, "#*LSG_Jn 3.16" becomes "Jn 3:16". Any failure anywhere in the parse is
            ' swallowed by the Catch at the end, so a reference that cannot be parsed simply does
            ' nothing.
            Try
                adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
                adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
                adresse = Replace(adresse, "  ", " ", , , CompareMethod.Text)
                ' A comma used as the chapter separator becomes the colon, so "Jn 3,16" gives "Jn
                ' 3:16". When a colon is already present, commas are left for the cut further
                ' down.
                If InStr(adresse, ",", CompareMethod.Text) <> 0 And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                    adresse = Replace(adresse, ",", ":", , , CompareMethod.Text)
                End If
                If InStr(adresse, "-", CompareMethod.Text) <> 0 Then
                    adresse = Mid(adresse, 1, InStr(adresse, "-", CompareMethod.Text) - 1)
                End If
                ' With no space at all, a remaining comma is taken as the separator between book
                ' and chapter, so "Jn,3:16" gives "Jn 3:16".
                If InStr(adresse, " ", CompareMethod.Text) = 0 And InStr(adresse, ",", CompareMethod.Text) <> 0 Then
                    adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
                End If
                If InStr(adresse, ".", CompareMethod.Text) <> 0 And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                    adresse = Replace(adresse, ".", ":", , , CompareMethod.Text)
                End If
                ' Joins a leading book number to the abbreviation that follows it, so "1 Co 13:4"
                ' becomes "1Co 13:4". The last space before the chapter then separates book from
                ' chapter.
                adresse = Replace(adresse, "1 ", "1", , , CompareMethod.Text)
                adresse = Replace(adresse, "2 ", "2", , , CompareMethod.Text)
                adresse = Replace(adresse, "3 ", "3", , , CompareMethod.Text)
                adresse = Replace(adresse, ".", ":", , , CompareMethod.Text)
                ' Everything from a remaining comma on is dropped, so a verse list such as "Jn
                ' 3:16,18" keeps only "Jn 3:16".
                If InStr(adresse, ",", CompareMethod.Text) <> 0 Then
                    adresse = Mid(adresse, 1, InStr(adresse, ",", CompareMethod.Text) - 1)
                End If
                adresse = Replace(adresse, "_", " ", , , CompareMethod.Text)

                Dim help As String = ""
                Dim ref_verset As String = ""
                Dim ref_chap As String = ""
                Dim livre_abrev As String = ""

                ' help receives the verse: the text after the first colon, cut at a comma or a
                ' space. For "Jn 3:16" it is "16".
                help = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1)
                If InStr(help, ",", CompareMethod.Text) <> 0 Then
                    help = Mid(help, 1, InStr(help, ",", CompareMethod.Text) - 1)
                End If
                If InStr(help, " ", CompareMethod.Text) <> 0 Then
                    help = Mid(help, 1, InStr(help, " ", CompareMethod.Text) - 1)
                End If
                help = Replace(help, ",", "", , , CompareMethod.Text)

                ' The chapter is the last space-separated word before the colon, found by
                ' reversing. "Jn 3" reversed is "3 nJ", the part before its first space is "3",
                ' and reversing gives "3". Without a colon, the length given to Mid is -1, and the
                ' Catch ends the branch.
                adresse = Mid(adresse, 1, InStr(adresse, ":", CompareMethod.Text) - 1)
                adresse = StrReverse(adresse)
                If InStr(adresse, " ", CompareMethod.Text) <> 0 Then
                    ref_chap = Mid(adresse, 1, InStr(adresse, " ", CompareMethod.Text) - 1)
                Else
                    ref_chap = adresse
                End If
                ref_chap = StrReverse(ref_chap)
                If InStr(ref_chap, " ", CompareMethod.Text) <> 0 Then
                    ref_chap = Mid(ref_chap, 1, InStr(ref_chap, " ", CompareMethod.Text) - 1)
                End If
                If InStr(ref_chap, ":", CompareMethod.Text) <> 0 Then
                    ref_chap = Mid(ref_chap, 1, InStr(ref_chap, ":", CompareMethod.Text) - 1)
                End If
                ref_chap = Replace(ref_chap, ",", "", , , CompareMethod.Text)
                adresse = StrReverse(adresse)
                ' Removing " 3" from "Jn 3" leaves the abbreviation "Jn". A trailing comma is then
                ' dropped, and when the text starts with "i", its first word is dropped too. Dots
                ' are then removed.
                adresse = Replace(adresse, " " & ref_chap, "", , , CompareMethod.Text)
                If Strings.Right(adresse, 1) = "," Then adresse = Mid(adresse, 1, adresse.Length - 1)
                If Mid(adresse.ToLower, 1, 1) = "i" Then
                    adresse = Mid(adresse, InStr(adresse, " ", CompareMethod.Text) + 1, adresse.Length)
                End If
                adresse = Replace(adresse, ".", "", , , CompareMethod.Text)
                livre_abrev = adresse
                ' The book name is resolved in turn by DecodeAbrev, then by
                ' frmChoixCorpus.RefVersLivre on the abbreviation with spaces removed, then by the
                ' abbreviation itself. LivresENtoFR is then applied to the result in place.
                DecodeAbrev(ref_verset, livre_abrev)

                If ref_verset = "" Then
                    livre_abrev = Replace(livre_abrev, " ", "", , , CompareMethod.Text)
                    frmChoixCorpus.RefVersLivre(livre_abrev, ref_verset)
                End If

                If ref_verset = "" And livre_abrev <> "" Then ref_verset = livre_abrev

                frmChoixCorpus.LivresENtoFR(ref_verset, ref_verset)

                ' If the name is still empty, leading words that do not start with a digit are
                ' stripped one at a time, up to seven times, and both lookups are repeated. So
                ' "voir aussi Rm" becomes "aussi Rm" and then "Rm".
                If ref_verset = "" Then
                    'Decoupe de la chaine de caracteres pour mettre la ref normalisee dans l'envoi html :
                    'SUPPRESSION 1ER GR ABREV DANS ADRESSE
                    If InStr(livre_abrev, " ", CompareMethod.Text) <> 0 And IsNumeric(Mid(livre_abrev, 1, 1)) = False Then livre_abrev = Mid(livre_abrev, InStr(livre_abrev, " ", CompareMethod.Text) + 1)
                    If InStr(livre_abrev, " ", CompareMethod.Text) <> 0 And IsNumeric(Mid(livre_abrev, 1, 1)) = False Then livre_abrev = Mid(livre_abrev, InStr(livre_abrev, " ", CompareMethod.Text) + 1)
                    If InStr(livre_abrev, " ", CompareMethod.Text) <> 0 And IsNumeric(Mid(livre_abrev, 1, 1)) = False Then livre_abrev = Mid(livre_abrev, InStr(livre_abrev, " ", CompareMethod.Text) + 1)
                    If InStr(livre_abrev, " ", CompareMethod.Text) <> 0 And IsNumeric(Mid(livre_abrev, 1, 1)) = False Then livre_abrev = Mid(livre_abrev, InStr(livre_abrev, " ", CompareMethod.Text) + 1)
                    If InStr(livre_abrev, " ", CompareMethod.Text) <> 0 And IsNumeric(Mid(livre_abrev, 1, 1)) = False Then livre_abrev = Mid(livre_abrev, InStr(livre_abrev, " ", CompareMethod.Text) + 1)
                    If InStr(livre_abrev, " ", CompareMethod.Text) <> 0 And IsNumeric(Mid(livre_abrev, 1, 1)) = False Then livre_abrev = Mid(livre_abrev, InStr(livre_abrev, " ", CompareMethod.Text) + 1)
                    If InStr(livre_abrev, " ", CompareMethod.Text) <> 0 And IsNumeric(Mid(livre_abrev, 1, 1)) = False Then livre_abrev = Mid(livre_abrev, InStr(livre_abrev, " ", CompareMethod.Text) + 1)
                    DecodeAbrev(ref_verset, livre_abrev)
                    If ref_verset = "" Then
                        livre_abrev = Replace(livre_abrev, " ", "", , , CompareMethod.Text)
                        frmChoixCorpus.RefVersLivre(livre_abrev, ref_verset)
                    End If
                End If

                If InStr(help, ":", CompareMethod.Text) <> 0 Then
                    help = Replace(help, ":", "-", , , CompareMethod.Text)
                End If
                ref_chap = Replace(ref_chap, "_", "", , , CompareMethod.Text)

                ' Eight book names, compared case-insensitively under Option Compare Text, are
                ' read with version code JER, and every other book with LSG. Every reading branch
                ' in this method passes the same two empty strings and True after the version
                ' code.
                If ref_verset = "" Then ref_verset = livre_abrev
                If ref_verset = "Siracide" Or ref_verset = "Judith" Or ref_verset = "Tobie" Or ref_verset = "Tobit" Or _
                    ref_verset = "1 Maccabées" Or ref_verset = "2 Maccabées" Or ref_verset = "Ecclésiastique" Or ref_verset = "Sagesse" Then
                    frmMain.LireBible_BW(ref_verset, Trim(ref_chap), Trim(help), "JER", "", "", True)
                    Me.timer_Web.Enabled = False
                    frmWeb2.timer_Web2.Enabled = False
                    frmCommentaires.timer_Commentaires.Enabled = False
                    frmExegese.timer_Exegese.Enabled = False
                    Exit Sub
                End If
                frmMain.LireBible_BW(ref_verset, Trim(ref_chap), Trim(help), "LSG", "", "", True)
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
            Catch ex As Exception
            End Try
            Exit Sub
        End If

        '------
        If InStr(adresse, "SBL_", CompareMethod.Text) <> 0 Then
            ' A three-letter abbreviation glued to the chapter. For "#*SBL_Mat5:3-10", abrev is
            ' "Mat", chap is the text from position 4 up to the colon ("5"), and verset is the
            ' text after the colon up to "-" ("3"). An underscore between the parts, as in
            ' "Mat_5:3", lands in chap and is removed. The payload must contain a colon.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 4, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            If InStr(verset, "-", CompareMethod.Text) <> 0 Then
                verset = Mid(verset, 1, InStr(verset, "-", CompareMethod.Text) - 1)
            End If
            chap = Replace(chap, "_", "", , , CompareMethod.Text)
            ' Read with version code SBL. The BGG_, JOSS_, PHIS_, APFS_, OTPS_ and NET_ blocks
            ' below repeat this exact parsing and differ only in the version code they pass.
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "SBL", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If

        '------
        If InStr(adresse, "PDFOPEN", CompareMethod.Text) <> 0 Then
            ' The closing bold tag is removed first. The file name lies between the first
            ' underscore after the star and the "@", and the page number follows the "@". So
            ' "#*PDFOPEN_livre.pdf@12" gives "livre.pdf" and page "12"; the payload must contain
            ' "@".
            adresse = Replace(adresse, "</b>", "", , , CompareMethod.Text)
            Dim pdf As String = Mid(adresse, InStr(adresse, "*", CompareMethod.Text) + 1)
            pdf = Mid(pdf, InStr(pdf, "_", CompareMethod.Text) + 1)
            pdf = Mid(pdf, 1, InStr(pdf, "@", CompareMethod.Text) - 1)
            Dim page As String = Mid(adresse, InStr(adresse, "@", CompareMethod.Text) + 1)
            Dim chemin_pdf As String = ""
            EmplacementBibliotheque(pdf, chemin_pdf)
            pdf = chemin_pdf
            adresse = adresse
            Try
                ' The reader's executable comes from the default value of a command key under
                ' HKEY_CLASSES_ROOT\Applications. Splitting that command line on double quotes and
                ' taking element 1 gives its first quoted part, the executable path. If the key is
                ' missing, GetValue returns the default 0, whose text has no quote, so element 1
                ' does not exist and the Catch logs the error.
                Dim Path As String = CStr(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\Applications\AcroRD32.exe\shell\Read\command", "", 0)).Split(Chr(34))(1)
                Dim startInfo As New ProcessStartInfo
                startInfo.Verb = "Open"
                startInfo.WindowStyle = ProcessWindowStyle.Normal
                startInfo.UseShellExecute = True
                ' The arguments take the form /A "page=12" "full path", so the page number is
                ' given to the reader as an open parameter ahead of the file resolved by
                ' EmplacementBibliotheque.
                Dim arguments As String = "/A " & Chr(34) & "page=" & page & Chr(34) & " " & Chr(34) & pdf & Chr(34)
                Process.Start(Path, arguments)
            Catch ex As Exception
                BP_Log("frmWeb.MenuContextuel_frmWeb : " & ex.Message)
            End Try
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If

        '------
        If InStr(adresse, "VERSION(", CompareMethod.Text) <> 0 Then
            ' A version-qualified reference, such as "#*VERSION(XYZ) Mat5.3". First, every dot in
            ' the whole URL becomes a colon, so "Mat5.3" reads "Mat5:3". The version is the text
            ' between the parentheses. Whether or not an underscore comes before it, the two Mid
            ' steps below leave "XYZ": from "*VERSION(XYZ", the first character is dropped, then
            ' everything through "(" is dropped.
            adresse = Replace(adresse, "</b>", "", , , CompareMethod.Text)
            adresse = Replace(adresse, ".", ":", , , CompareMethod.Text)
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            'Version : 
            Dim version As String = Mid(adresse, 1, InStr(adresse, ")", CompareMethod.Text) - 1)
            version = Mid(version, 2)
            version = Mid(version, InStr(version, "(", CompareMethod.Text) + 1)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            ' The reference follows the closing parenthesis and is split as in SBL_, so "Mat5:3"
            ' gives abbreviation "Mat", chapter "5" and verse "3".
            adresse = Mid(adresse, InStr(adresse, ")", CompareMethod.Text) + 1)
            adresse = Trim(adresse)
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 4, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            If InStr(verset, "-", CompareMethod.Text) <> 0 Then
                verset = Mid(verset, 1, InStr(verset, "-", CompareMethod.Text) - 1)
            End If
            chap = Replace(chap, "_", "", , , CompareMethod.Text)
            ' When the original URL contains "(MIS", the raw three-letter abbreviation is used as
            ' the book instead of the decoded name. The nine names in the Select are forced to JER
            ' whatever version was given, and the version code is upper-cased before reading.
            If InStr(adresse_sauv, "(MIS", CompareMethod.Text) <> 0 Then livre = abrev
            Select Case livre
                Case "Tobie", "Tobit", "Judith", "1 Maccabées", "2 Maccabées", "Ecclésiastique", "Siracide", "Sagesse", "Baruch"
                    version = "JER"
            End Select
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), version.ToUpper, "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If


        '------
        If InStr(adresse, "THB/", CompareMethod.Text) <> 0 Then
            ' A dictionary article link, such as "#*THB/GDB_Abraham". rubrique is the text after
            ' the first slash up to the next underscore ("GDB"), and ent is the text after the
            ' first underscore ("Abraham"). The fragment must contain an underscore after the
            ' slash.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            Dim rubrique As String = Mid(adresse, InStr(adresse, "/", CompareMethod.Text) + 1)
            rubrique = Mid(rubrique, 1, InStr(rubrique, "_", CompareMethod.Text) - 1)
            rubrique = rubrique
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim ent As String = adresse

            '------
            Dim header As String
            ' Link style and font prepended to each article saved below, so every dictionary page
            ' shares the same look.
            header = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            Dim article As String = ""
            Dim resultats As String = "" 'Chemin pour enregistrer le fichier
            ' A new viewer window that is titled inside the Select and then pointed at resultats
            ' and shown after it.
            Dim commentaire As New frmWeb
            '------
            If InStr(adresse, ".html", CompareMethod.Text) <> 0 Then
                ' When the entry is given as a page name, such as "x/Abraham.html" after the
                ' underscore, ent becomes the part between the first slash and the first dot,
                ' "Abraham".
                adresse = Mid(adresse, InStr(adresse, "/", CompareMethod.Text) + 1)
                ent = Mid(adresse, 1, InStr(adresse, ".", CompareMethod.Text) - 1)
            End If
            '------
            Select Case rubrique
                ' Select Case compares case-insensitively here under Option Compare Text. Three
                ' patterns recur. In the first, a Definition_ call fills article, which gets the
                ' upper-cased entry as a blue heading and is saved after the header. In the
                ' second, an Ajouter_ call is followed by reading the resource file back and
                ' saving it with the header in front. In the third, a call alone leaves the
                ' resource shown as is. An unlisted rubrique leaves resultats empty and the window
                ' untitled.
                Case "GDB" 'Grand Dictionnaire de la Bible THB
                    frmDicoGR.Definition_GDB(ent, article)
                    ' An empty article is not wrapped, so the file holds the header alone and the
                    ' window opens on an empty page instead of raising an error.
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(952, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Excelsis, Grand Dictionnaire de la Bible : " & ent
                Case "NDB"
                    frmDicoGR.Definition_NDB(ent, article)
                    If article <> "" Then article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    EmplacementDuFichier(955, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Emmaüs, Nouveau Dictionnaire de la Bible : " & ent
                Case "BPT"
                    frmDicoGR.Definition_BPT(ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(966, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "LLB, Dictionnaire Biblique pour Tous : " & ent
                Case "WEST" 'Dictionnaire Encyclopédique de la Bible
                    Definition_Westphal(ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(163, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Westphal, Dictionnaire Encyclopédique de la Bible : " & ent
                Case "CALMET"
                    Definition_Calmet(ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(164, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Calmet & Migne, Encyclopédie Théologique : " & ent
                Case "DBT"
                    ' DBT, HBD, ISBE, KITTO, PDB, NELSON, VINE and BOST write nothing here. Only
                    ' the resource location and the title are set, and the window shows whatever
                    ' that resource file holds.
                    frmReferences.Ajouter_DBT(ent)
                    EmplacementDuFichier(904, resultats)
                    commentaire.Text = "Dictionary of Bible Themes : " & ent
                Case "TPD"
                    frmReferences.Ajouter_TPD(ent)
                    EmplacementDuFichier(313, resultats)
                    ' Reads the resource file's content into article and saves it back with the
                    ' header in front, so this page gets the shared link style and font.
                    LitToutCeDocument(resultats, article)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Topical Bible Dictionary : " & ent
                Case "WAT"
                    frmReferences.Ajouter_WAT(ent)
                    EmplacementDuFichier(320, resultats)
                    LitToutCeDocument(resultats, article)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Watson, Biblical and Theological Dictionary (5 vol.) : " & ent
                Case "FOS"
                    frmReferences.Ajouter_FOS(ent)
                    EmplacementDuFichier(613, resultats)
                    LitToutCeDocument(resultats, article)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Bullinger, Figure of Speech in the Bible : " & ent
                Case "CSC"
                    frmReferences.Definition_CSC(ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(280, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "McClintock & Strong, Cyclopedia of Biblical, Theological and Ecclesiastical Literature : " & ent
                Case "FBD"
                    frmReferences.Definition_FDB(ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(292, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Fausset Bible Dictionary " & ent
                Case "DAC"
                    frmReferences.Definition_DAC_DCG("DAC", ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(295, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Hastings, Dictionary of the Apostolic Church" & ent
                Case "DCG"
                    frmReferences.Definition_DAC_DCG("DCG", ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(307, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Hastings, Dictionary of Christ and the Gospels : " & ent
                Case "HBD"
                    frmReferences.Ajouter_HBD(ent)
                    EmplacementDuFichier(286, resultats)
                    commentaire.Text = "Hastings, Bible Dictionary : " & ent
                Case "ISBE"
                    frmReferences.Ajouter_ISBE(ent)
                    EmplacementDuFichier(289, resultats)
                    commentaire.Text = "International Standard Encyclopedia : " & ent
                Case "KITTO"
                    frmReferences.Ajouter_Kitto(ent)
                    EmplacementDuFichier(310, resultats)
                    commentaire.Text = "Kitto, A Popular Encyclopedia of Biblical Literature : " & ent
                Case "PDB"
                    frmReferences.Ajouter_PDB2(ent)
                    EmplacementDuFichier(162, resultats)
                    commentaire.Text = "Pigeon & Reece, Petit Dictionnaire Biblique : " & ent
                Case "NELSON"
                    Definition_Nelson2(ent)
                    EmplacementDuFichier(929, resultats)
                    commentaire.Text = "Nelson, Expository Dictionary of Old Testament Words : " & ent
                Case "VINE"
                    ' VINE receives the entry prefixed with "§" and three empty strings, unlike
                    ' the other rubriques, which pass ent as it is.
                    Vine("§" & ent, "", "", "")
                    EmplacementDuFichier(931, resultats)
                    commentaire.Text = "Vine, Expository Dictionary of New Testament Words : " & ent
                Case "BOST"
                    frmReferences.Ajouter_Bost(ent)
                    EmplacementDuFichier(165, resultats)
                    commentaire.Text = "Bost, Dictionnaire de la Bible : " & ent
                Case "SMITH"
                    frmReferences.Definition_DAC_DCG("Smith", ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(304, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Smith Bible Dictionary : " & ent
                Case "EASTON"
                    frmReferences.Definition_DAC_DCG("Easton", ent, article)
                    If article <> "" Then
                        article = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & ent.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & article
                    End If
                    EmplacementDuFichier(301, resultats)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Easton Bible Dictionary : " & ent
                Case "THO"
                    frmReferences.Ajouter_THO(ent)
                    EmplacementDuFichier(331, resultats)
                    LitToutCeDocument(resultats, article)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Thompson Chain Reference : " & ent
                Case "ATS"
                    frmReferences.Ajouter_ATS(ent)
                    EmplacementDuFichier(328, resultats)
                    LitToutCeDocument(resultats, article)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "American Tract Society Bible Dictionary : " & ent
                Case "BBD"
                    frmReferences.Ajouter_BBD(ent)
                    EmplacementDuFichier(325, resultats)
                    LitToutCeDocument(resultats, article)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Bridgeway Bible Dictionary : " & ent
                Case "BTD"
                    frmReferences.Ajouter_BTD(ent)
                    EmplacementDuFichier(322, resultats)
                    LitToutCeDocument(resultats, article)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Buck Theological Dictionary : " & ent
                Case "SOT"
                    frmReferences.Ajouter_SOT(ent)
                    EmplacementDuFichier(334, resultats)
                    LitToutCeDocument(resultats, article)
                    EnregistreCeDocument(header & article, resultats)
                    commentaire.Text = "Girdlestone, Synonyms of the Old Testament : " & ent
            End Select
            ' Every rubrique ends here. The window gets the references icon, becomes an MDI child
            ' of the main form, loads resultats and is tiled beside the others.
            Dim pic As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
            commentaire.Icon = pic
            commentaire.MdiParent = frmMain
            commentaire.ctlWeb.Navigate(resultats)
            commentaire.Show()
            frmMain.LayoutMdi(MdiLayout.TileVertical)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "ETH_", CompareMethod.Text) <> 0 Then
            ' Verse number only. The book comes from decoding the fixed abbreviation "eth", the
            ' chapter is always "1", and verset is the trimmed payload passed through
            ' SuppressionLettres before reading with code APO.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = "eth"
            DecodeAbrev(livre, abrev)
            chap = "1"
            verset = Trim(adresse)
            SuppressionLettres(verset)
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "APO", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "BGG_", CompareMethod.Text) <> 0 Then
            ' Same parsing as SBL_ (chapter from position 4, verse cut at "-"), read with version
            ' code BGR.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 4, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            If InStr(verset, "-", CompareMethod.Text) <> 0 Then
                verset = Mid(verset, 1, InStr(verset, "-", CompareMethod.Text) - 1)
            End If
            chap = Replace(chap, "_", "", , , CompareMethod.Text)
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "BGR", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "JOSS_", CompareMethod.Text) <> 0 Then
            ' Same parsing as SBL_, read with version code JOS. It is tested before JOS_, and
            ' "JOSS_" does not contain "JOS_", so each marker reaches only its own block.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 4, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            If InStr(verset, "-", CompareMethod.Text) <> 0 Then
                verset = Mid(verset, 1, InStr(verset, "-", CompareMethod.Text) - 1)
            End If
            chap = Replace(chap, "_", "", , , CompareMethod.Text)
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "JOS", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------


        '------
        If InStr(adresse, "PHIS_", CompareMethod.Text) <> 0 Then
            ' Same parsing as SBL_, read with version code PHI.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 4, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            If InStr(verset, "-", CompareMethod.Text) <> 0 Then
                verset = Mid(verset, 1, InStr(verset, "-", CompareMethod.Text) - 1)
            End If
            chap = Replace(chap, "_", "", , , CompareMethod.Text)
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "PHI", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "APFS_", CompareMethod.Text) <> 0 Then
            ' Same parsing as SBL_, read with version code APF.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 4, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            If InStr(verset, "-", CompareMethod.Text) <> 0 Then
                verset = Mid(verset, 1, InStr(verset, "-", CompareMethod.Text) - 1)
            End If
            chap = Replace(chap, "_", "", , , CompareMethod.Text)
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "APF", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "OTPS_", CompareMethod.Text) <> 0 Then
            ' Same parsing as SBL_, read with version code OTP.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 4, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            If InStr(verset, "-", CompareMethod.Text) <> 0 Then
                verset = Mid(verset, 1, InStr(verset, "-", CompareMethod.Text) - 1)
            End If
            chap = Replace(chap, "_", "", , , CompareMethod.Text)
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "OTP", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "NET_", CompareMethod.Text) <> 0 Then
            ' Same parsing as SBL_, read with version code NET.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 4, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            If InStr(verset, "-", CompareMethod.Text) <> 0 Then
                verset = Mid(verset, 1, InStr(verset, "-", CompareMethod.Text) - 1)
            End If
            chap = Replace(chap, "_", "", , , CompareMethod.Text)
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "NET", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------


        '------
        If InStr(adresse, "BHSLEM_", CompareMethod.Text) <> 0 Then
            ' Only the first three characters of the payload are passed to
            ' AnalyseMotHebreu_Strong, with empty strings for the other arguments.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            livre = Mid(adresse, 1, 3)
            Dim v_ref As String = ""
            Dim v_ver As String = ""
            Dim chap2 As String = ""

            'Methode 1 (Strong natif) : 
            AnalyseMotHebreu_Strong("", "", "", livre, v_ref, v_ver, chap2)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "NA27_", CompareMethod.Text) <> 0 Then
            ' Unlike SBL_, the chapter starts at position 5, which leaves room for one separator
            ' after the abbreviation, so "Mat 5:3" gives chapter "5" and verse "3". The verse is
            ' not cut at a hyphen here. Before reading, ToutFermerSaufDico closes every MDI child
            ' except dictionaries and verse lists.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 5, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            ToutFermerSaufDico()
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "NA27", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------



        '------
        If InStr(adresse, "BKK", CompareMethod.Text) <> 0 Then
            ' This marker has no underscore, so "BKK" anywhere in the URL matches. Parsing is the
            ' same as NA27_, and the text is read with code BHS.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 5, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            ToutFermerSaufDico()
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "BHS", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "TOV", CompareMethod.Text) <> 0 Then
            ' Also matched without an underscore, so "TOV" anywhere in the URL, path included,
            ' selects this block. Parsing is the same as NA27_, read with code TOV.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            abrev = Mid(adresse, 1, 3)
            DecodeAbrev(livre, abrev)
            chap = Mid(adresse, 5, adresse.Length)
            chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
            verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
            ToutFermerSaufDico()
            frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "TOV", "", "", True)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Exit Sub
        End If
        '------




        '------
        If InStr(adresse, "LXX_", CompareMethod.Text) <> 0 Then
            ' A payload that does not start with a digit and has no colon is treated as a word and
            ' sent to Concordance_BGR_Formes for this corpus. Anything else is a reference parsed
            ' as in NA27_. So "logos" takes the first path, and "Gen 1:1" the second.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("LXX", adresse, 0, "", True)
                Exit Sub
            Else
                Dim livre As String = ""
                Dim chap As String = ""
                Dim verset As String = ""
                Dim abrev As String = ""
                abrev = Mid(adresse, 1, 3)
                DecodeAbrev(livre, abrev)
                chap = Mid(adresse, 5, adresse.Length)
                chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
                verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
                ToutFermerSaufDico()
                frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "LXX", "", "", True)
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Exit Sub
            End If
        End If
        '------


        '------
        If InStr(adresse, "APF_", CompareMethod.Text) <> 0 Then
            ' Same word-or-reference split as LXX_, with code APF for both the concordance and the
            ' reading.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("APF", adresse, 0, "", True)
                Exit Sub
            Else
                Dim livre As String = ""
                Dim chap As String = ""
                Dim verset As String = ""
                Dim abrev As String = ""
                abrev = Mid(adresse, 1, 3)
                DecodeAbrev(livre, abrev)
                chap = Mid(adresse, 5, adresse.Length)
                chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
                verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
                ToutFermerSaufDico()
                frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "APF", "", "", True)
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Exit Sub
            End If
        End If
        '------

        '------
        If InStr(adresse, "JOS_", CompareMethod.Text) <> 0 Then
            ' Same word-or-reference split as LXX_, with code JOS.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            Dim livre As String = ""
            Dim chap As String = ""
            Dim verset As String = ""
            Dim abrev As String = ""
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("JOS", adresse, 0, "", True)
                Exit Sub
            Else
                abrev = Mid(adresse, 1, 3)
                DecodeAbrev(livre, abrev)
                chap = Mid(adresse, 5, adresse.Length)
                chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
                verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
                ToutFermerSaufDico()
                frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "JOS", "", "", True)
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Exit Sub
            End If
        End If
        '------

        '------
        If InStr(adresse, "PHIL_", CompareMethod.Text) <> 0 Then
            ' Same word-or-reference split as LXX_, with code PHIL.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("PHIL", adresse, 0, "", True)
                Exit Sub
            Else
                Dim livre As String = ""
                Dim chap As String = ""
                Dim verset As String = ""
                Dim abrev As String = ""
                abrev = Mid(adresse, 1, 3)
                DecodeAbrev(livre, abrev)
                chap = Mid(adresse, 5, adresse.Length)
                chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
                verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
                ToutFermerSaufDico()
                frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "PHIL", "", "", True)
                Me.timer_Web.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                Exit Sub
            End If
        End If
        '------

        '------
        If InStr(adresse, "OTP_", CompareMethod.Text) <> 0 Then
            ' Same word-or-reference split as LXX_, with code OTP.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("OTP", adresse, 0, "", True)
                Exit Sub
            Else
                Dim livre As String = ""
                Dim chap As String = ""
                Dim verset As String = ""
                Dim abrev As String = ""
                abrev = Mid(adresse, 1, 3)
                DecodeAbrev(livre, abrev)
                chap = Mid(adresse, 5, adresse.Length)
                chap = Mid(chap, 1, InStr(chap, ":", CompareMethod.Text) - 1)
                verset = Mid(adresse, InStr(adresse, ":", CompareMethod.Text) + 1, adresse.Length)
                ToutFermerSaufDico()
                frmMain.LireBible_BW(livre, Trim(chap), Trim(verset), "OTP", "", "", True)
                Me.timer_Web.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Exit Sub
            End If
        End If
        '------

        '------
        If InStr(adresse, "GNTLXXCONC_", CompareMethod.Text) <> 0 Then
            ' Runs the main window's simple concordance on the text before the first comma of the
            ' payload, so the payload must contain a comma. The version box and the method
            ' button's tooltip hold temporary values only during the concordance click. The user's
            ' values are then put back, inside a Try so that a failure there is ignored.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, 1, InStr(adresse, ",", CompareMethod.Text) - 1)
            Dim versionSauvegarde As String = frmMain.txtVersion.Text
            frmMain.txtVersion.Text = "LXX_TRU"
            Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
            frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            frmMain.txtConcordance.Text = adresse
            ' The concordance is started by calling the main window's button handler directly with
            ' Nothing arguments, as a click would.
            frmMain.btnConcordance_Click(Nothing, Nothing)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Try
                frmMain.txtVersion.Text = versionSauvegarde
                frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        '------
        If InStr(adresse, "BGR_", CompareMethod.Text) <> 0 Then
            ' Commas in the payload become spaces and the ends are trimmed, so "a,b" searches "a
            ' b". The same save and restore of the version box and tooltip surrounds the call.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            Dim versionSauvegarde As String = frmMain.txtVersion.Text
            frmMain.txtVersion.Text = "BGR"
            Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
            frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Concordance_BGR_Formes("BGR", adresse, 0, "", True)
            Try
                frmMain.txtVersion.Text = versionSauvegarde
                frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
            Catch ex As Exception

            End Try
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "BHS_", CompareMethod.Text) <> 0 Then
            ' Same handling as BGR_, with the version box also set to BGR, but the concordance is
            ' given code ALE.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            Dim versionSauvegarde As String = frmMain.txtVersion.Text
            frmMain.txtVersion.Text = "BGR"
            Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
            frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Concordance_BGR_Formes("ALE", adresse, 0, "", True)
            Try
                frmMain.txtVersion.Text = versionSauvegarde
                frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
            Catch ex As Exception

            End Try
            Exit Sub

        End If
        '------

        '------
        If InStr(adresse, "TAR_", CompareMethod.Text) <> 0 Then
            ' Same handling as BGR_, with the concordance given code TAR.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            Dim versionSauvegarde As String = frmMain.txtVersion.Text
            frmMain.txtVersion.Text = "BGR"
            Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
            frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Concordance_BGR_Formes("TAR", adresse, 0, "", True)
            Try
                frmMain.txtVersion.Text = versionSauvegarde
                frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
            Catch ex As Exception

            End Try
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "BHK_", CompareMethod.Text) <> 0 Then
            ' Same handling as BGR_, with the concordance given code BHS.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            Dim versionSauvegarde As String = frmMain.txtVersion.Text
            frmMain.txtVersion.Text = "BGR"
            Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
            frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Concordance_BGR_Formes("BHS", adresse, 0, "", True)
            Try
                frmMain.txtVersion.Text = versionSauvegarde
                frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
            Catch ex As Exception

            End Try
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "BHSLEMSTRONG_", CompareMethod.Text) <> 0 Then
            ' Lemma search. The payload, with commas turned to spaces, is given to
            ' Concordance_Lemmatique_Strong_BHS_OU as both its first and its last argument, with
            ' no switch of the version box.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Concordance_Lemmatique_Strong_BHS_OU(adresse, True, adresse)
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "HM_", CompareMethod.Text) <> 0 Then
            ' Same handling as BGR_, with the concordance given code HM.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            Dim versionSauvegarde As String = frmMain.txtVersion.Text
            frmMain.txtVersion.Text = "BGR"
            Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
            frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            Concordance_BGR_Formes("HM", adresse, 0, "", True)
            Try
                frmMain.txtVersion.Text = versionSauvegarde
                frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
            Catch ex As Exception

            End Try
            Exit Sub
        End If
        '------

        '------
        If InStr(adresse, "OTP_", CompareMethod.Text) <> 0 Then
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                Concordance_BGR_Formes("OTP", adresse, 0, "", True)
                Exit Sub
            Else
                Dim versionSauvegarde As String = frmMain.txtVersion.Text
                frmMain.txtVersion.Text = "OTP"
                Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
                frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                Concordance_BGR_Formes("OTP", adresse, 0, "", True)
                Try
                    frmMain.txtVersion.Text = versionSauvegarde
                    frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
                Catch ex As Exception

                End Try
                Exit Sub
            End If
        End If
        '------

        '------
        If InStr(adresse, "APO_", CompareMethod.Text) <> 0 Then
            ' Word-or-reference split as in LXX_, but both paths call Concordance_BGR_Formes with
            ' APO. Only the reference path switches the version box to APO around the call and
            ' restores it afterwards.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("APO", adresse, 0, "", True)
                Exit Sub
            Else
                Dim versionSauvegarde As String = frmMain.txtVersion.Text
                frmMain.txtVersion.Text = "APO"
                Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
                frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("APO", adresse, 0, "", True)
                Try
                    frmMain.txtVersion.Text = versionSauvegarde
                    frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
                Catch ex As Exception

                End Try

                Exit Sub
            End If
        End If
        '------

        '------
        If InStr(adresse, "APF_", CompareMethod.Text) <> 0 Then
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("APF", adresse, 0, "", True)
                Exit Sub
            Else
                Dim versionSauvegarde As String = frmMain.txtVersion.Text
                frmMain.txtVersion.Text = "APF"
                Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
                frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("APF", adresse, 0, "", True)
                Try
                    frmMain.txtVersion.Text = versionSauvegarde
                    frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
                Catch ex As Exception

                End Try

                Exit Sub
            End If
        End If
        '------

        '------
        'Outils :
        '------

        If InStr(adresse, "ROOTFINDER_", CompareMethod.Text) <> 0 Then
            ' Opens the root finder as a modal dialog. Its corpus box is set to "NT + LXX", the
            ' payload word is entered, and the search is run before the dialog is shown. Only this
            ' form's timer and frmWeb2's timer are switched off here.
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            frmRootFinder.cboVersions.Text = "NT + LXX"
            frmRootFinder.txtMot.Text = adresse
            frmRootFinder.btnRechercher_Click(Nothing, Nothing)
            Dim ressource As String = ""
            EmplacementDuFichier(3, ressource)
            frmRootFinder.ctlWeb.Navigate(ressource)
            frmRootFinder.ShowDialog()
            Exit Sub
        End If

        ' Same split as APO_, with code CAG. The reference path switches the version box to CAG
        ' around the concordance and restores it afterwards.
        If InStr(adresse, "CAG_", CompareMethod.Text) <> 0 Then
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            If IsNumeric(Mid(adresse, 1, 1)) = False And InStr(adresse, ":", CompareMethod.Text) = 0 Then
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("CAG", adresse, 0, "", True)
                Exit Sub
            Else
                Dim versionSauvegarde As String = frmMain.txtVersion.Text
                frmMain.txtVersion.Text = "CAG"
                Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
                frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
                Me.timer_Web.Enabled = False
                frmWeb2.timer_Web2.Enabled = False
                frmCommentaires.timer_Commentaires.Enabled = False
                frmExegese.timer_Exegese.Enabled = False
                Concordance_BGR_Formes("CAG", adresse, 0, "", True)
                Try
                    frmMain.txtVersion.Text = versionSauvegarde
                    frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
                Catch ex As Exception

                End Try

                Exit Sub
            End If
        End If


        '------
        If InStr(adresse, "STATS_", CompareMethod.Text) <> 0 Then
            ' frmStats is closed and disposed first. With Visual Basic default form instances, the
            ' next reference to frmStats creates a new instance, so each request starts from a
            ' fresh statistics form.
            frmStats.Close()
            frmStats.Dispose()
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            ' commande starts as "@" and becomes the text after the first "@" when there is one.
            ' adresse is then cut just before that text and the "@" is removed. For example,
            ' "#*STATS_w1|w2@stats_equiv" gives commande "stats_equiv" and adresse "w1|w2" after
            ' the fragment and marker are stripped.
            Dim commande As String = "@"
            If InStr(adresse, commande, CompareMethod.Text) <> 0 Then
                commande = Mid(adresse, InStr(adresse, commande, CompareMethod.Text) + 1, adresse.Length)
                adresse = Mid(adresse, 1, InStr(adresse, commande, CompareMethod.Text) - 1)
            End If
            adresse = Replace(adresse, "@", "", , , CompareMethod.Text)
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Trim(adresse)
            Dim equiv_split() As String = Nothing
            ' The commands take different paths. stats_equiv splits on "|". affiche_stats first
            ' loads the base statistics and splits on spaces. stats_emplois drops the first
            ' character and splits on "|". Any other value, including the default "@", splits on
            ' spaces. Each path ends in a modal dialog.
            If commande = "stats_equiv" Then
                equiv_split = adresse.Split("|")
                frmStats.AfficherStats_Personnalise(equiv_split, commande, "", True)
                frmStats.Visible = False
                frmStats.ShowDialog()
                Exit Sub
            End If
            If commande = "affiche_stats" Then
                frmStats.AfficherStats("stats")
                equiv_split = adresse.Split(" ")
                frmStats.AfficherStats_Personnalise(equiv_split, commande, "", True)
                ' For affiche_stats, the dialog opens only if frmStats is not already visible.
                ' Focus first goes to the main concordance box, and this browser stops loading.
                If frmStats.Visible = False Then
                    frmMain.txtConcordance.Focus()
                    ctlWeb.Stop()
                    frmStats.ShowDialog()
                    Exit Sub
                End If
            Else
                If commande = "stats_emplois" Then
                    adresse = Mid(adresse, 2, adresse.Length)
                    equiv_split = adresse.Split("|")
                Else
                    equiv_split = adresse.Split(" ")
                End If
                frmStats.AfficherStats_Personnalise(equiv_split, commande, "", True)
                frmStats.Visible = False
                frmStats.ShowDialog()
                Exit Sub
            End If
            Exit Sub
        End If

        '------
        '------
        If InStr(adresse, "BGRLEM_", CompareMethod.Text) <> 0 Then
            ' Each space-separated lemma is converted to beta code without accents and expanded
            ' into its forms. The forms of all the lemmas are joined, and that list drives a BGR
            ' concordance with the same temporary version and tooltip settings as the other
            ' concordance blocks.
            adresse = Mid(adresse, InStr(adresse, "#", CompareMethod.Text) + 1, adresse.Length)
            adresse = Mid(adresse, InStr(adresse, "_", CompareMethod.Text) + 1, adresse.Length)
            adresse = Replace(adresse, ",", " ", , , CompareMethod.Text)
            adresse = Trim(adresse)
            frmMain.Info.Text = "Recherche des formes..."
            frmMain.Refresh()
            Dim lexeme As String = ""
            Dim formes As String = ""
            Dim forme As String = ""
            Dim adresse_split() As String = adresse.Split(" ")
            For Each mot As String In adresse_split
                lexeme = mot
                If lexeme <> "" Then
                    GrecUni_BetaSansAccents(lexeme)
                    FormesUniGrecques_APartirDuLemmeBeta(lexeme, forme, "")
                    formes &= ", " & Mid(forme, 2, forme.Length)
                    forme = ""
                End If
            Next mot
            Dim versionSauvegarde As String = frmMain.txtVersion.Text
            frmMain.txtVersion.Text = "BGR"
            If formes <> "" Then formes = Mid(formes, 3, formes.Length)
            Dim sauveconcordance As String = frmMain.btnMethodeConcordance.ToolTipText
            frmMain.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            Me.timer_Web.Enabled = False
            frmWeb2.timer_Web2.Enabled = False
            frmCommentaires.timer_Commentaires.Enabled = False
            frmExegese.timer_Exegese.Enabled = False
            ' Commas become spaces and double spaces are collapsed twice, so "a, b, c" becomes "a
            ' b  c" and then "a b c".
            formes = Replace(formes, ",", " ", , , CompareMethod.Text)
            formes = Replace(formes, "  ", " ", , , CompareMethod.Text)
            formes = Replace(formes, "  ", " ", , , CompareMethod.Text)
            Concordance_BGR_Formes("BGR", formes, 0, "", True)
            Try
                frmMain.txtVersion.Text = versionSauvegarde
                frmMain.btnMethodeConcordance.ToolTipText = sauveconcordance
            Catch ex As Exception

            End Try
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Each navigation in this browser switches the polling timers of this form and of frmWeb2,
    ''' frmCommentaires and frmExegese back on. The next tick then inspects the new URL, so a link
    ''' click is handled outside this event.
    ''' </summary>
    Private Sub ctlWeb_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        Me.timer_Web.Enabled = True
        frmWeb2.timer_Web2.Enabled = True
        frmCommentaires.timer_Commentaires.Enabled = True
        frmExegese.timer_Exegese.Enabled = True
    End Sub

    ''' <summary>
    ''' Closes every MDI child of the main window whose title contains neither "Dictionnaire" nor
    ''' "versets", in any letter case, so only dictionaries and verse lists survive before a new
    ''' text is read.
    ''' </summary>
    Public Sub ToutFermerSaufDico()
        Dim frm As Form
        For Each frm In frmMain.MdiChildren
            If InStr(frm.Text, "Dictionnaire", CompareMethod.Text) = 0 And _
            InStr(frm.Text, "versets", CompareMethod.Text) = 0 Then
                frm.Close()
            End If
        Next frm
    End Sub

    ''' <summary>
    ''' Resolves a library file name to a full path and returns it in path. Both parameters are
    ''' ByRef: on an index match, nomdufichier is replaced by the name as spelled in the index. path
    ''' comes back empty when nothing is found inside the application folder.
    ''' </summary>
    Public Sub EmplacementBibliotheque(ByRef nomdufichier As String, ByRef path As String)
        Dim ressource As String = ""
        Dim tampon As String = ""
        Dim sauve_nom As String = ""
        ' The main index is opened before the web-address test. Its constructor is outside the
        ' Try, so a missing index file reaches the caller as an exception.
        EmplacementDuFichier(169, ressource)
        Dim SR As New StreamReader(ressource)
        If InStr(nomdufichier, "http://", CompareMethod.Text) <> 0 AndAlso EstAdresseWeb(nomdufichier) Then
            SR.Close()
            path = nomdufichier
            Exit Sub
        End If
        Try
            ' Each trimmed line that contains the name, compared case-insensitively, is a
            ' candidate. A candidate starting with a backslash is taken at once as a path relative
            ' to the application folder.
            Do While SR.Peek <> -1
                tampon = SR.ReadLine
                tampon = Trim(tampon)
                If InStr(tampon, "@", CompareMethod.Text) <> 0 Then
                    Dim BP_reference As String = Mid(tampon, 2, tampon.Length)
                End If
                If tampon.Contains(nomdufichier) = True Or InStr(tampon, nomdufichier, CompareMethod.Text) <> 0 Then
                    ' Otherwise, when the line contains a dot, its last path segment is taken by
                    ' reversing, so "livres\abc.pdf" gives "abc.pdf". The candidate is accepted
                    ' only if that segment equals the name ignoring case; a partial match such as
                    ' "monabc.pdf" keeps the scan going.
                    sauve_nom = StrReverse(tampon)
                    If Mid(tampon, 1, 1) = "\" Then
                        path = My.Application.Info.DirectoryPath & tampon
                        Exit Sub
                    End If
                    If InStr(sauve_nom, ".", CompareMethod.Text) <> 0 Then
                        sauve_nom = Mid(sauve_nom, 1, InStr(sauve_nom, "\", CompareMethod.Text) - 1)
                        sauve_nom = StrReverse(sauve_nom)
                    End If
                    If sauve_nom = nomdufichier Or sauve_nom.ToLower = nomdufichier.ToLower Then
                        ' An accepted line naming a .pdf, .htm or .djvu file is itself the
                        ' location. Any other accepted line acts as a key, and the location is the
                        ' line that follows it.
                        If InStr(tampon, ".pdf", CompareMethod.Text) <> 0 Or InStr(tampon, ".htm", CompareMethod.Text) <> 0 Or InStr(tampon, ".djvu", CompareMethod.Text) <> 0 Then
                        Else
                            tampon = SR.ReadLine
                        End If

                        path = tampon
                        nomdufichier = sauve_nom
                        Exit Do
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        SR.Close()

        ' A location from the index is made absolute with the application folder and returned if
        ' the file exists. Otherwise path keeps that value while the next steps are tried.
        If path <> "" Then
            path = My.Application.Info.DirectoryPath & path
            If File.Exists(path) = True Then
                Exit Sub
            End If
        End If

        ' A name containing ".html" is tried as a path on its own and returned when that file
        ' exists.
        If InStr(nomdufichier, ".html", CompareMethod.Text) <> 0 Then
            path = nomdufichier
            If File.Exists(path) = True Then
                Exit Sub
            End If
        End If

        ' Last resort: a second index in which a line holding "@" sets the current folder (the
        ' line without its first character). The scan stops at the first line containing the name.
        ' The result is the application folder, "\", the folder and the name, so folder "docs\"
        ' and "abc.pdf" give the application folder followed by "\docs\abc.pdf". If the name is
        ' never found, the last folder seen is still used.
        EmplacementDuFichier(457, ressource)

        Dim SR1 As New StreamReader(ressource)
        Dim chemin As String = My.Application.Info.DirectoryPath & "\"
        Dim nomentier As String = ""
        Try
            Do While SR1.Peek <> -1
                tampon = SR1.ReadLine
                tampon = Trim(tampon)
                If InStr(tampon, "@", CompareMethod.Text) <> 0 Then
                    nomentier = Mid(tampon, 2, tampon.Length)
                End If
                If tampon.Contains(nomdufichier) = True Or InStr(tampon, nomdufichier, CompareMethod.Text) <> 0 Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        SR1.Close()
        nomentier = chemin & nomentier & nomdufichier
        ' The built path is kept only when DansDossierApplication confirms it lies inside the
        ' application folder; otherwise path is emptied.
        If DansDossierApplication(nomentier) Then
            path = nomentier
        Else
            path = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns True only for a string that, once trimmed, parses as an absolute URI with scheme
    ''' http or https. Nothing, relative paths, file: URIs and other schemes give False. The
    ''' dispatcher calls it before starting a web address with Process.Start.
    ''' </summary>
    Private Function EstAdresseWeb(ByVal adresse As String) As Boolean
        Dim lien As System.Uri = Nothing
        If adresse Is Nothing OrElse Not System.Uri.TryCreate(Trim(adresse), UriKind.Absolute, lien) Then Return False
        Return lien.Scheme = System.Uri.UriSchemeHttp OrElse lien.Scheme = System.Uri.UriSchemeHttps
    End Function

    ''' <summary>
    ''' Normalises both paths with GetFullPath, which resolves ".." segments, then requires the
    ''' result to start with the application folder plus a trailing separator, ignoring case. The
    ''' separator keeps a sibling folder with a longer name from matching: with base "D:\prog\",
    ''' "D:\prog2\a.pdf" fails, and "D:\prog\..\x.pdf" resolves outside the base and fails too. An
    ''' invalid path throws and yields False.
    ''' </summary>
    Private Function DansDossierApplication(ByVal chemin As String) As Boolean
        Try
            Dim base As String = System.IO.Path.GetFullPath(My.Application.Info.DirectoryPath).TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
            Return System.IO.Path.GetFullPath(chemin).StartsWith(base, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Searches the personal library index, in which each line is itself a location. The first line
    ''' containing the name, ignoring case, becomes the path, and a leading backslash makes it
    ''' relative to the application folder. No match empties path. Any error, including a missing
    ''' index, is swallowed by the outer Try and leaves path as the caller passed it; the dispatcher
    ''' passes an empty string, so the main library is tried next.
    ''' </summary>
    Public Sub EmplacementBibliothequePerso(ByVal nomdufichier As String, ByRef path As String)
        Try
            Dim ressource As String = ""
            Dim tampon As String = ""
            Dim trouve As Boolean = False
            EmplacementDuFichier(923, ressource)
            Dim SR As New StreamReader(ressource)
            If InStr(nomdufichier, "http://", CompareMethod.Text) <> 0 AndAlso EstAdresseWeb(nomdufichier) Then
                SR.Close()
                path = nomdufichier
                Exit Sub
            End If
            Try
                Do While SR.Peek <> -1
                    tampon = SR.ReadLine
                    tampon = Trim(tampon)
                    If tampon.ToLower.Contains(nomdufichier.ToLower) = True Then
                        path = tampon
                        trouve = True
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                BP_Log("frmWeb.EmplacementBibliothequePerso : " & ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
            SR.Close()
            If trouve = False Then
                path = ""
                Exit Sub
            End If
            If Mid(path, 1, 1) = "\" Then
                path = My.Application.Info.DirectoryPath & path
            End If
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hands keyboard focus back to the main window's concordance box when this form closes. Any
    ''' exception while focusing is ignored.
    ''' </summary>
    Private Sub frmWeb_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            frmMain.Focus()
            frmMain.txtConcordance.Focus()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same focus hand-back on every layout pass of this form, for example when the MDI children
    ''' are tiled.
    ''' </summary>
    Private Sub frmWeb_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Try
            frmMain.Focus()
            frmMain.txtConcordance.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ctlWeb_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles ctlWeb.DocumentCompleted
    End Sub

    ''' <summary>
    ''' Same focus hand-back whenever the browser control is shown or hidden.
    ''' </summary>
    Private Sub ctlWeb_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlWeb.VisibleChanged
        Try
            frmMain.Focus()
            frmMain.txtConcordance.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ctlWeb_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlWeb.LocationChanged

    End Sub

    ''' <summary>
    ''' Clears the main window's language info box when focus leaves this form.
    ''' </summary>
    Private Sub frmWeb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        frmMain.txtInfosLangue.Text = ""
    End Sub

    Private Sub frmWeb_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim a As String = ""
        If a = "" Then Exit Sub
        frmMain.btnTileVertical_Click(sender, e)
        Dim titre As String = frmMain.ActiveMdiChild.Text
        If InStr(titre, " ", CompareMethod.Text) <> 0 Then
            titre = Mid(titre, 1, InStr(titre, " ", CompareMethod.Text) - 1)
            titre = Trim(titre)
            If titre.Length > 4 Then Exit Sub
        End If
        Dim ressource As String = ""
        If titre <> "CTX" Then
            EmplacementDuFichier(1016, ressource)
            If titre.Length < 4 Then EnregistreCeDocument(titre, ressource)
        End If
    End Sub

    ''' <summary>
    ''' Makes this form the object that page script reaches through window.external, which is why
    ''' the class is ComVisible. The public Test, JS_ and afficheLSG methods can be called that way.
    ''' </summary>
    Private Sub frmWeb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ctlWeb.ObjectForScripting = Me
    End Sub

    ''' <summary>
    ''' Script-callable check that shows the text passed from the page in a message box.
    ''' </summary>
    Public Sub Test(ByVal message As String)
        MessageBox.Show(message, "client code")
    End Sub

    ''' <summary>
    ''' Script-callable verse preview. It takes a reference such as "Jn 3:16-18", reads it in the
    ''' LSG text, and passes the resulting text to the page's InvokeVerse script function. Every
    ''' error is swallowed, so a malformed reference does nothing visible.
    ''' </summary>
    Public Sub JS_Verse_IN(ByVal versetbiblique As String)
        Try
            Dim livre As String = ""
            Dim strgttt = Mid(versetbiblique, 1, 3)
            Dim numChap As String = ""
            Dim numVer As String = ""
            Dim graphie As String = ""
            ' numVer is the text after the first colon, cut at a space or a hyphen, so "Jn
            ' 3:16-18" gives "16".
            If InStr(versetbiblique, ":", CompareMethod.Text) <> 0 Then
                numVer = Mid(versetbiblique, InStr(versetbiblique, ":", CompareMethod.Text) + 1)
            End If
            If InStr(numVer, " ", CompareMethod.Text) <> 0 Then
                numVer = Mid(numVer, 1, InStr(numVer, " ", CompareMethod.Text) - 1)
            End If
            If InStr(numVer, "-", CompareMethod.Text) <> 0 Then
                numVer = Mid(numVer, 1, InStr(numVer, "-", CompareMethod.Text) - 1)
            End If
            ' The chapter is found from the end. The reversed text "81-61:3 nJ" is cut after its
            ' first colon to "3 nJ", the text before its first space is "3", and reversing gives
            ' "3". A reference with no space before the chapter makes the Mid length -1, and the
            ' Catch ends the call.
            versetbiblique = StrReverse(versetbiblique)
            If InStr(versetbiblique, ":", CompareMethod.Text) <> 0 Then
                versetbiblique = Mid(versetbiblique, InStr(versetbiblique, ":", CompareMethod.Text) + 1)
            End If
            numChap = Mid(versetbiblique, 1, InStr(versetbiblique, " ", CompareMethod.Text) - 1)
            If InStr(numChap, " ", CompareMethod.Text) <> 0 Then
                numChap = Mid(numChap, 1, InStr(numChap, " ", CompareMethod.Text) - 1)
            End If
            If InStr(numChap, "-", CompareMethod.Text) <> 0 Then
                numChap = Mid(numChap, 1, InStr(numChap, "-", CompareMethod.Text) - 1)
            End If
            numChap = StrReverse(numChap)

            ' The book is the remaining text turned back, with the chapter digits removed and the
            ' ends trimmed, so "Jn 3" gives "Jn". RefVersLivre then maps it to a full name,
            ' falling back to the abbreviation.
            livre = StrReverse(versetbiblique)
            livre = Replace(livre, numChap, "", , , CompareMethod.Text)
            livre = Trim(livre)
            Dim abrev As String = livre
            livre = ""
            frmChoixCorpus.RefVersLivre(abrev, livre)
            If livre = "" Then livre = abrev
            ' Read with False as the last argument and with graphie passed in. graphie is then
            ' shown in the status bar and handed to the page's InvokeVerse script function.
            frmMain.LireBible_BW(livre, Trim(numChap), Trim(numVer), "LSG", graphie, "", False)
            frmMain.Info.Text = graphie
            ctlWeb.Document.InvokeScript("InvokeVerse", New String() {graphie})
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same reference split as JS_Verse_IN, with three differences: the book comes from the first
    ''' three characters of the input, the text is read with code SBL, and the status bar shows
    ''' book, chapter and verse.
    ''' </summary>
    Public Sub JS_Verse_IN_Grec(ByVal versetbiblique As String)
        Try
            Dim livre As String = ""
            Dim strgtgrec As String = Mid(versetbiblique, 1, 3)
            Dim numChap As String = ""
            Dim numVer As String = ""
            Dim graphie As String = ""
            If InStr(versetbiblique, ":", CompareMethod.Text) <> 0 Then
                numVer = Mid(versetbiblique, InStr(versetbiblique, ":", CompareMethod.Text) + 1)
            End If
            If InStr(numVer, " ", CompareMethod.Text) <> 0 Then
                numVer = Mid(numVer, 1, InStr(numVer, " ", CompareMethod.Text) - 1)
            End If
            If InStr(numVer, "-", CompareMethod.Text) <> 0 Then
                numVer = Mid(numVer, 1, InStr(numVer, "-", CompareMethod.Text) - 1)
            End If
            versetbiblique = StrReverse(versetbiblique)
            If InStr(versetbiblique, ":", CompareMethod.Text) <> 0 Then
                versetbiblique = Mid(versetbiblique, InStr(versetbiblique, ":", CompareMethod.Text) + 1)
            End If
            numChap = Mid(versetbiblique, 1, InStr(versetbiblique, " ", CompareMethod.Text) - 1)
            If InStr(numChap, " ", CompareMethod.Text) <> 0 Then
                numChap = Mid(numChap, 1, InStr(numChap, " ", CompareMethod.Text) - 1)
            End If
            If InStr(numChap, "-", CompareMethod.Text) <> 0 Then
                numChap = Mid(numChap, 1, InStr(numChap, "-", CompareMethod.Text) - 1)
            End If
            numChap = StrReverse(numChap)
            Dim abrev As String = strgtgrec
            livre = ""
            frmChoixCorpus.RefVersLivre(abrev, livre)
            If livre = "" Then livre = abrev
            frmMain.LireBible_BW(livre, Trim(numChap), Trim(numVer), "SBL", graphie, "", False)
            Dim ressource As String = ""
            EmplacementDuFichier(932, ressource)
            ' Loads the image file named by the resource lookup into the preview window's picture
            ' box, after changing backslashes to the platform's directory separator.
            frmAfficheLSG.PictureBox1.Load(ressource.Replace("\"c, IO.Path.DirectorySeparatorChar))
            ctlWeb.Document.InvokeScript("InvokeVerse", New String() {graphie})
            frmMain.Info.Text = livre & " " & numChap & ":" & numVer
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as the Greek variant, but read with code BHS and with the image from resource 933. The
    ''' book passed to RefVersLivre is again the first three characters of the input.
    ''' </summary>
    Public Sub JS_Verse_IN_Hebreu(ByVal versetbiblique As String)
        Try
            Dim livre As String = ""
            Dim strgtgrec As String = Mid(versetbiblique, 1, 3)

            Dim numChap As String = ""
            Dim numVer As String = ""
            Dim graphie As String = ""
            If InStr(versetbiblique, ":", CompareMethod.Text) <> 0 Then
                numVer = Mid(versetbiblique, InStr(versetbiblique, ":", CompareMethod.Text) + 1)
            End If
            If InStr(numVer, " ", CompareMethod.Text) <> 0 Then
                numVer = Mid(numVer, 1, InStr(numVer, " ", CompareMethod.Text) - 1)
            End If
            If InStr(numVer, "-", CompareMethod.Text) <> 0 Then
                numVer = Mid(numVer, 1, InStr(numVer, "-", CompareMethod.Text) - 1)
            End If
            versetbiblique = StrReverse(versetbiblique)
            If InStr(versetbiblique, ":", CompareMethod.Text) <> 0 Then
                versetbiblique = Mid(versetbiblique, InStr(versetbiblique, ":", CompareMethod.Text) + 1)
            End If
            numChap = Mid(versetbiblique, 1, InStr(versetbiblique, " ", CompareMethod.Text) - 1)
            If InStr(numChap, " ", CompareMethod.Text) <> 0 Then
                numChap = Mid(numChap, 1, InStr(numChap, " ", CompareMethod.Text) - 1)
            End If
            If InStr(numChap, "-", CompareMethod.Text) <> 0 Then
                numChap = Mid(numChap, 1, InStr(numChap, "-", CompareMethod.Text) - 1)
            End If

            numChap = StrReverse(numChap)

            livre = StrReverse(versetbiblique)
            livre = Replace(livre, numChap, "", , , CompareMethod.Text)
            livre = Trim(livre)
            Dim abrev As String = strgtgrec
            livre = ""
            frmChoixCorpus.RefVersLivre(abrev, livre)
            If livre = "" Then livre = abrev

            frmMain.LireBible_BW(livre, Trim(numChap), Trim(numVer), "BHS", graphie, "", False)
            Dim ressource As String = ""
            EmplacementDuFichier(933, ressource)
            frmAfficheLSG.PictureBox1.Load(ressource.Replace("\"c, IO.Path.DirectorySeparatorChar))
            ctlWeb.Document.InvokeScript("InvokeVerse", New String() {graphie})
            frmMain.Info.Text = livre & " " & numChap & ":" & numVer
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hides and disposes the preview window, so the next use of the default frmAfficheLSG creates
    ''' a new instance. The status bar is cleared only when a non-empty reference is passed.
    ''' </summary>
    Public Sub JS_Verse_OUT(ByVal versetbiblique As String)
        frmAfficheLSG.Hide()
        frmAfficheLSG.Dispose()
        If versetbiblique <> "" Then frmMain.Info.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the given verse in the preview window, brings it to the front with focus and clears
    ''' the status bar. An empty string does nothing.
    ''' </summary>
    Public Sub afficheLSG(ByRef versetbiblique As String)
        If versetbiblique <> "" Then
            frmAfficheLSG.afficheLeVerset(versetbiblique)
            frmAfficheLSG.Show()
            frmAfficheLSG.Focus()
            frmMain.Info.Text = ""
        End If
    End Sub

    Private Sub frmWeb_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub
End Class
