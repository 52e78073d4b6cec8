' Reads one verse's aligned Hebrew/Greek entries from a text file found by BHSLXX_DefinirFichier
' and turns each line into a two-column HTML table row. LireTov slices the verse out of the file
' and splits it into rows. It cleans each column with Supprimer_Note_TOV, converts both scripts,
' and returns the number of noted and untranslated cells through ByRef arguments. The finished
' page is saved to several locations, and a child browser window navigates to it. If any exception
' occurs, the partial table is closed, given a header and saved to a separate location, and no
' window opens.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module fctNavigationGenerale

    ''' <summary>
    ''' Returns the raw verse text in txtpsg and the count of rows carrying a note in
    ''' nbre_variantes. nbre_nontraduits and info_tov are only added to, so the caller sets their
    ''' starting values. afficher is recomputed here from the version box and the clipboard, not
    ''' taken from the caller.
    ''' </summary>
    <STAThread()>
    Public Sub LireTov(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef txtpsg As String, ByRef note As String, ByVal afficher As Boolean, ByRef nbre_variantes As Integer, ByRef nbre_nontraduits As Integer, ByRef info_tov As String)
        ' Kept so the version box can be set back after the window is built.
        Dim version_courante As String = frmMain.txtVersion.Text
        ' Clipboard text containing "@" forces the window to show and empties the clipboard.
        Dim texte_memoire As String = Clipboard.GetText
        Dim hebreu As String = ""
        Dim grec As String = ""
        Dim tabl As String = ""
        Dim texte_ligne As String = ""
        Dim note1 As String = ""
        Dim note2 As String = ""
        Dim nbre_var1 As Integer = 0
        Dim emplacement As String = ""
        Dim livre_tov As String = ""
        Dim emplacement_html As String = ""
        Dim texte_f As String = ""
        Dim texte_html As String = ""
        Dim emplacement_icone_tov As String = ""
        Dim entete As String = ""
        Dim emplacement_psg_original As String = ""

        If frmMain.txtVersion.Text = "TIV" Then
            afficher = True
        Else
            afficher = False
        End If

        If InStr(texte_memoire, "@") Then
            afficher = True
            Clipboard.Clear()
        End If

        Try

            Dim temp As String = ""
            DecodeAbrev(livre, temp)
            ' Builds the marker searched in the file, e.g. book name then "3:5 " with a trailing
            ' space.
            livre_tov = temp & " " & chapitre & ":" & verset & " "
            texte_html += "<body>"
            ' Le texte est placé automatiquement par Internet Explorer dans un tableau. Nous créons donc nous même un tableau de 2 colonnes.
            texte_html += "<table width='518' height='426' border='0' align='center'>"

            ' An empty book, chapter or verse leaves without writing any file or opening a window.
            If livre = "" Or chapitre = "" Or verset = "" Then
                Exit Sub
            End If

            ' Chercher le fichier contenant le texte hébreu

            '-----------
            BHSLXX_DefinirFichier(livre, chapitre, verset, livre_tov, emplacement)
            ' A missing source file is only logged, so nothing is saved or shown.
            If Not File.Exists(emplacement) Then
                BP_Log("fctNavigationGenerale_LireTov : Le fichier " & emplacement & " n'existe pas.")
                Exit Sub
            End If

            '-----------
            Dim fichier1 As New System.IO.StreamReader(emplacement)
            texte_f = fichier1.ReadToEnd
            fichier1.Close()
            'Rechercher le texte d'un fichier puis texte brut dans txtpsg
            Dim longueur As Integer = 0
            ' Keeps the text from the marker onward; if the marker is absent, InStr gives 0, Mid
            ' rejects start 0, and control goes to the Catch block.
            txtpsg = Mid(texte_f, InStr(texte_f, livre_tov, CompareMethod.Binary), texte_f.Length)
            txtpsg = Mid(txtpsg, livre_tov.Length + 1, txtpsg.Length)
            ' The verse ends where the first three characters of the marker reappear, i.e. the
            ' next reference. If found at 60, the 55 characters before it are kept, dropping 4
            ' digits and a separator. If not found, a 100-character text gives longueur 105 and
            ' all 100 characters are kept.
            longueur = InStr(txtpsg, Mid(livre_tov, 1, 3), CompareMethod.Binary)
            If longueur = 0 Then longueur = txtpsg.Length + 5 ' fianchir de 5 les 4 chiffres fin.
            txtpsg = Mid(txtpsg, 1, longueur - 5)
            txtpsg = Trim(txtpsg)
            ' Drops the first two characters left after trimming.
            txtpsg = Mid(txtpsg, 3, txtpsg.Length)

            'Créer le fichier html (passage du texte brut en html
            EmplacementDuFichier(CStr(60), emplacement_html)
            Dim tabl0() As String
            ' The String argument converts to its first Char under Option Strict Off, so this
            ' splits on CR only; the leftover LF is removed below.
            tabl0 = txtpsg.Split(vbCrLf)

            For nbre_var As Integer = LBound(tabl0) To UBound(tabl0)
                tabl = tabl0(nbre_var)
                tabl = Trim(tabl)
                ' Keeps only the text before the first "[".
                If InStr(tabl, "[") Then tabl = Trim(Mid(tabl, 1, InStr(tabl, "[") - 1)) 'Supprimer la 1ère ref (du site), sauf si n° ou ponctuation en dernière position.
                tabl = Replace(tabl, vbLf, "")
                ' A tab separates the Hebrew column from the Greek one; § marks that boundary from
                ' here on.
                tabl = Replace(tabl, vbTab, "§")
                ' Rewritten before note decoding; Supprimer_Note_TOV later strips the "~".
                tabl = Replace(tabl, "=;", "=~ ") 'Pb néoplatoniciens

                '-----------------------------Grec

                If tabl <> vbNullString Then
                    ' Fills note1, used as the tooltip, and note2, a flag removed from both
                    ' columns below.
                    BHSLXX_DecodeNote(tabl, note1, note2)
                End If

                ' Rows that end in a digit are skipped and produce no table row.
                If tabl <> "" AndAlso (tabl <> "" And Not IsNumeric(Right(tabl, 1))) Then

                    ' Greek is everything after the first §; with no §, InStr is 0 and the whole
                    ' row is taken.
                    grec = Mid(tabl, InStr(tabl, "§") + 1, tabl.Length)
                    grec = grec.ToLower
                    ' Lowercased and final-sigma handled before the beta-code text is converted to
                    ' Unicode in place.
                    Pb_Sigma_Final(grec)
                    grec = Replace(grec, note2, "")
                    Supprimer_Note_TOV(grec)


                    BetaVersUnicodeGrec(grec, grec)

                    '--------------GetLine Hébreu
                    If InStr(hebreu, "§") Then
                        hebreu = Mid(tabl, 1, InStr(tabl, "§") - 1)
                    Else
                        ' § becomes ², and the Hebrew is the text before it. Math.Max turns a
                        ' missing separator into length 0, so the Hebrew column is empty.
                        tabl = Replace(tabl, "§", "²")
                        hebreu = Mid(tabl, 1, Math.Max(InStr(tabl, "²") - 1, 0))
                    End If

                    hebreu = Replace(hebreu, note2, "") 'enleve les flags
                    Supprimer_Note_TOV(hebreu)
                    ' Supprimer_Note_TOV keeps a lone "=", and here it is protected as £ through
                    ' the conversions, then restored as a linked "=" below.
                    hebreu = Replace(hebreu, "=", "£") 'Pour le retour à la ligne
                    ' Reversed before the two conversion steps, which run in this order.
                    hebreu = StrReverse(hebreu)
                    BHSLXX_ConversionHebreu(hebreu)

                    Dim hebreu_trim As String = Trim(hebreu)
                    OLBHEBtoUniRTF(hebreu_trim, hebreu)

                    hebreu = Replace(hebreu, "£", "<a xref = '#' title = 'Vorlage supposée'>&#61;</a>") 'Met des barres d'union au sandhi
                    '--------------

                    '------------------------------------Texte
                    texte_html += "<tr>"
                    ' Each empty column adds one to nbre_nontraduits, so one row can add two.
                    If hebreu = "" Then
                        nbre_nontraduits = nbre_nontraduits + 1
                        hebreu = "<a xref = '#' title = 'Plus dans la LXX'>---</a>"

                    End If

                    If grec = "" Then
                        nbre_nontraduits = nbre_nontraduits + 1
                        grec = "<a xref = '#' title = 'Non traduit'>---</a>"

                    End If

                    ' Counts rows with a note; the total becomes nbre_variantes.
                    If note1 <> "" Then
                        nbre_var1 = nbre_var1 + 1
                    End If


                    texte_html += "<td><div align='right'>" & "<font face = 'SBL Hebrew' size = '5'>" _
                        & hebreu & "</div></td>"

                    If note1 = "" Then
                        texte_html += "<td><div align='center'>" & "<font face = 'SBL Greek' size = '5'>" _
                        & grec & "</div></td>"
                    Else
                        ' A noted row shows its Greek in red with note1 as the hover title.
                        texte_html += "<td><div align='center'>" & "<font face = 'SBL Greek' size = '5' color = '#CC0000'>" _
                            & "<a xref = '#'" & " title = '" & note1 & "'>" & grec & "</a>" _
                        & "<font color = 'black'></div></td>"

                        '-------------note et note+
                        info_tov += vbCrLf & "<font face = 'SBL Hebrew' size = '4'>" & hebreu & "<font face = 'Gentium' size = '3'> / " _
                            & grec & " : " & note1
                        '------------- 
                    End If

                    '------------------------------------
                    texte_html = Replace(texte_html, "*", "<a xref = '#' title = 'Vorlage supposée'>&#42;</a>")

                    ' texte_ligne only serves the emptiness test after the loop.
                    texte_ligne = texte_ligne & vbCrLf & hebreu & vbTab & "  :  " & vbTab & grec & " " & info_tov
                    '---------------------------
                    note1 = ""
                    note2 = ""

                End If

            Next nbre_var

            Dim emplacement_info_tov As String = ""
            EmplacementDuFichier(CStr(448), emplacement_info_tov)


            '----------------
            If info_tov = "" And texte_ligne = "" Then
                info_tov = "<br>Aucune entrée."
            Else

                info_tov = Replace(info_tov, vbCrLf, "<br>")
                info_tov = texte_html


                Try

                    ' Every "---" placeholder becomes a red em dash.
                    info_tov = Replace(info_tov, "---", "<font color = 'red'>&#8212;<font color = 'black'>")
                    EmplacementDuFichier(CStr(449), emplacement_icone_tov)
                    entete = "<a name = 'tovbhslxx'><a href = '#menu'><img alt = 'Tov Parallel BHS/LXX' src='" & emplacement_icone_tov & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Tov's Parallel BHS/LXX<font face = 'Gentium' size = '3'></b> "
                    info_tov = entete & "<br><font face= 'Gentium' size = '3'>" & info_tov & "</b><font color = 'black'>"

                Catch ex As Exception

                    BP_Log("fctNavigationGenerale.LireTov : " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
            ' Saved in both branches.
            EnregistreCeDocument(info_tov, emplacement_info_tov)

            texte_html = Replace(texte_html, "---", "<font color = 'red'>&#8212;<font color = 'black'>")
            texte_html += "</table>"
            texte_html += "</body>"
            texte_html += "</html>"

            ' Line breaks are removed before saving.
            texte_html = Replace(texte_html, vbCrLf, "")
            EnregistreCeDocument(texte_html, emplacement_html)

            'AFFICHER DANS NAVIGATEUR
            '------------
            EmplacementDuFichier(CStr(60), emplacement_psg_original)
            ' The same page is written again to the path returned for the same slot as
            ' emplacement_html.
            EnregistreCeDocument(texte_html, emplacement_psg_original)
            ' The new window loads the saved file rather than the string.
            Dim Navigateur_Tov As New frmWeb
            Navigateur_Tov.ctlWeb.Navigate(emplacement_html)
            '-------------

            Navigateur_Tov.MdiParent = frmMain
            ' Assigned only on success; the Catch block leaves nbre_variantes unchanged.
            nbre_variantes = nbre_var1
            Navigateur_Tov.Text = "TOV - " & livre & " " & chapitre & ":" & verset
            Navigateur_Tov.Icon = frmMain.Icon
            ' Sets the version box back to the value read at entry.
            frmMain.txtVersion.Text = version_courante

            ' The form is shown as an MDI child only when afficher is true; otherwise it is
            ' disposed unseen.
            If (afficher = True) Then
                Navigateur_Tov.Show()
            Else
                Navigateur_Tov.Dispose()
            End If

        Catch ex As Exception

            ' Logs the state of the row being processed so the failing entry can be identified.
            BP_Log("fctNavigationGenerale.LireTov : " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf _
                   & "hebreu = " & hebreu & vbCrLf _
                   & "grec = " & grec & vbCrLf _
                   & "tabl(n) = " & tabl)

            ' Closes whatever part of the table was built, so a partial page is still well formed.
            texte_html = Replace(texte_html, "---", "<font color = 'red'>&#8212;<font color = 'black'>")
            texte_html += "</table>"
            texte_html += "</body>"
            texte_html += "</html>"

            texte_html = Replace(texte_html, vbCrLf, "")
            info_tov = texte_html

            info_tov = Replace(info_tov, "---", "<font color = 'red'>&#8212;<font color = 'black'>")
            EmplacementDuFichier(CStr(449), emplacement_icone_tov)
            entete = "<a name = 'tovbhslxx'><a href = '#menu'><img alt = 'Tov Parallel BHS/LXX' src='" & emplacement_icone_tov & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Tov's Parallel BHS/LXX<font face = 'Gentium' size = '3'></b> "
            info_tov = entete & "<br><font face= 'Gentium' size = '3'>" & info_tov & "</b><font color = 'black'>"


            ' The fallback page goes to a different path than a normal run, and no window is
            ' opened.
            EmplacementDuFichier(CStr(988), emplacement_psg_original)
            EnregistreCeDocument(info_tov, emplacement_psg_original)

        End Try

    End Sub

    ''' <summary>
    ''' Strips markup sequences, then all digits and the remaining punctuation, from one column.
    ''' Order matters: longer markers go before their prefixes, e.g. "{..d}" before "{.." and
    ''' "=%vap" before "=%", so no fragments remain. A lone "=" and "*" are kept for LireTov to
    ''' mark.
    ''' </summary>
    Public Sub Supprimer_Note_TOV(ByRef ligne As String)

        ligne = Replace(ligne, "--+", "")
        ligne = Replace(ligne, "<sp>", "")
        ligne = Replace(ligne, "<nu", "")
        ligne = Replace(ligne, "~", "")
        ligne = Replace(ligne, "...", "")
        ligne = Replace(ligne, "---", "")
        ligne = Replace(ligne, "*z", "")
        ligne = Replace(ligne, "{d}", "")
        ligne = Replace(ligne, "{g}", "")
        ligne = Replace(ligne, "{..d}", "")
        ligne = Replace(ligne, "{..r}", "")
        ligne = Replace(ligne, "?", "")
        ligne = Replace(ligne, "{..p}", "")
        ligne = Replace(ligne, "{..", "")
        ligne = Replace(ligne, "{!}", "")
        ligne = Replace(ligne, "{t}", "")
        ligne = Replace(ligne, "{v}", "")
        ligne = Replace(ligne, "=%vap", "")
        ligne = Replace(ligne, "=%vpa", "")
        ligne = Replace(ligne, "=%p+", "")
        ligne = Replace(ligne, "=%p-", "")
        ligne = Replace(ligne, "=%p", "")
        ligne = Replace(ligne, "=%", "")
        ligne = Replace(ligne, "<q", "")
        ligne = Replace(ligne, "=;", "")
        ligne = Replace(ligne, "=+", "")
        ligne = Replace(ligne, "=@", "")
        ligne = Replace(ligne, "=@...a", "")
        ligne = Replace(ligne, "=:", "")
        ligne = Replace(ligne, "=v", "")
        ligne = Replace(ligne, "=r", "")
        ligne = Replace(ligne, "{*}", "")
        ligne = Replace(ligne, "{**}", "")
        ligne = Replace(ligne, "^", "")
        ligne = Replace(ligne, ".rd", "")
        ligne = Replace(ligne, ".m", "")
        ligne = Replace(ligne, ".z", "")
        ligne = Replace(ligne, ".s", "")
        ligne = Replace(ligne, ".j", "")
        ligne = Replace(ligne, ".w", "")
        ' Removes every digit anywhere in the column, not only note numbers.
        ligne = Replace(ligne, "0", "")
        ligne = Replace(ligne, "1", "")
        ligne = Replace(ligne, "2", "")
        ligne = Replace(ligne, "3", "")
        ligne = Replace(ligne, "4", "")
        ligne = Replace(ligne, "5", "")
        ligne = Replace(ligne, "6", "")
        ligne = Replace(ligne, "7", "")
        ligne = Replace(ligne, "8", "")
        ligne = Replace(ligne, "9", "")
        ligne = Replace(ligne, "<", "")
        ligne = Replace(ligne, ">", "")
        ligne = Replace(ligne, "''", "")
        ligne = Replace(ligne, "'", "")
        ligne = Replace(ligne, ".]", "")
        ligne = Replace(ligne, "[.", "")
        ligne = Replace(ligne, "{", "")
        ligne = Replace(ligne, "}", "")
        ' Single dots go only after ".rd", ".m", ".]" and "[." have been matched whole.
        ligne = Replace(ligne, ".", "")
        ligne = Replace(ligne, "^", "")
        ligne = Replace(ligne, "<", "")
        ligne = Replace(ligne, ">", "")
        ligne = Replace(ligne, "-", "")
        ligne = Replace(ligne, "!", "")
        ligne = Replace(ligne, "ù", "")
        ligne = Replace(ligne, ",", "")
        ligne = Replace(ligne, "[", "")
        ligne = Replace(ligne, "]", "")

    End Sub

End Module
