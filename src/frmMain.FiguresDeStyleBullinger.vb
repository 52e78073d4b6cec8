' Builds the figure-of-speech notes for a verse from a plain-text figures file and holds two small
' form handlers. Bullinger_FOS scans that file for the entries that cite the requested book,
' chapter and verse. It returns them as one labelled string. AjouterFOS calls it and strips the
' label, then looks up each entry's full text in the same file, colours it as HTML and saves the
' page to the eFOS location. The figures file is read again on each call, and every path comes
' from fctNavigationGenerale.EmplacementDuFichier.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the tail of the event file, from its last '*' to the end, in an information box; any
    ''' exception while reading or showing ends the handler with nothing displayed.
    ''' </summary>
    Private Sub AfficherLaDernièreErreurToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AfficherLaDernièreErreurToolStripMenuItem.Click
        Dim fichier_evenements As String = ""
        fctNavigationGenerale.EmplacementDuFichier(eFichier.eBP_Log, fichier_evenements)

        Dim s As String = ""

        Try
            Dim monstreamreader As New StreamReader(fichier_evenements)
            s = monstreamreader.ReadToEnd
            monstreamreader.Close()
            ' Reversing lets InStr find the last '*' of the original text; Mid keeps everything up
            ' to it and the second reverse restores the order, so 'a*b*c' yields '*c'. With no
            ' '*', InStr gives 0 and the message is empty.
            s = StrReverse(s)
            s = Mid(s, 1, InStr(s, "*"))
            s = StrReverse(s)
            MessageBox.Show(s, "Fichier des événements", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends to the ByRef fos every entry of the figures file that cites the given verse, so
    ''' callers pass an empty string. An entry is reported as its '@' header line joined by ' = ' to
    ''' the line after it. When any entry is found, the result is tidied and prefixed with the label
    ''' that AjouterFOS removes again. compteur, the number of matches, chooses between the
    ''' single-entry and multi-entry formatting.
    ''' </summary>
    Public Sub Bullinger_FOS(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef fos As String)
        Dim compteur As Integer = 0

        Try

            Dim fichier_figures_bullinger As String = ""
            fctNavigationGenerale.EmplacementDuFichier(eFichier.eFigures_Bullinger, fichier_figures_bullinger)

            Dim contenu_entier_du_fichier As String = ""
            Dim monstreamreader As New StreamReader(fichier_figures_bullinger)
            contenu_entier_du_fichier = monstreamreader.ReadToEnd
            monstreamreader.Close()


            Dim abrev As String = ""
            fctNavigationGenerale.DecodeAbrev(livre, abrev)

            ' Each form ends in a delimiter or sits in parentheses, so a shorter verse cannot
            ' match a longer one: for verse 5:2, 'abrev_5:2.' or 'abrev_5:2 ' does not occur
            ' inside 'abrev_5:22 '.
            Dim reference_avec_point As String = abrev & "_" & chapitre & ":" & verset & "."
            Dim reference_avec_espace As String = abrev & "_" & chapitre & ":" & verset & " "
            Dim reference_avec_sep As String = abrev & "_" & chapitre & ":" & verset & ";" '1 tim 1:19 1=Judicial irony ; "
            Dim reference_avec_virgule As String = abrev & "_" & chapitre & ":" & verset & ","
            Dim reference_avec_parentheses As String = "(" & abrev & "_" & chapitre & ":" & verset & ")"
            Dim ligne_temporaire As String = ""
            ' The text is split at the line break; pieces can keep a leading line feed, which the
            ' Lf replacements below remove.
            Dim lignes As String() = contenu_entier_du_fichier.Split(ControlChars.CrLf)
            For index As Integer = LBound(lignes) To UBound(lignes)
                contenu_entier_du_fichier = lignes(index)
                ' ligne = @Matthew_5:22
                'ligne suivante = >> 22 3=Hyperbole of Repetition; 22 105=Asyndeton

                If InStr(contenu_entier_du_fichier, "@") <> 0 Then
                    ' An '@' line opens an entry, so the pending text becomes that header plus the
                    ' following line; a later match on the header or in its description reports
                    ' this pair.
                    ligne_temporaire = ""
                    ligne_temporaire = contenu_entier_du_fichier & " = " & lignes(index + 1)
                End If

                ' A match on any of the five forms appends the pending pair once; because it is
                ' cleared afterwards, further matches before the next header add only a line
                ' break, which the CrLf collapsing below removes.
                If InStr(contenu_entier_du_fichier, reference_avec_point) <> 0 Or _
                    InStr(contenu_entier_du_fichier, reference_avec_espace) <> 0 Or _
                    InStr(contenu_entier_du_fichier, reference_avec_sep) <> 0 Or _
                    InStr(contenu_entier_du_fichier, reference_avec_virgule) <> 0 Or _
                    InStr(contenu_entier_du_fichier, reference_avec_parentheses) <> 0 Then
                    ligne_temporaire = Replace(ligne_temporaire, ControlChars.Lf, "")
                    ' Entries whose header starts with '@App_' are never reported, and for them
                    ' the pending text is not cleared.
                    If Strings.Left(ligne_temporaire, 5) <> "@App_" Then
                        fos = fos & ControlChars.CrLf & Replace(ligne_temporaire, ControlChars.Lf, "")
                        ligne_temporaire = ""
                        compteur = compteur + 1
                    End If
                End If
            Next

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Bullinger_FOS : " & ex.Message)
        End Try
        ' With more than one entry, a line break follows every colon for now; the ':' & CrLf
        ' replacement further down joins them again once doubled breaks have been collapsed.
        If compteur > 1 Then
            fos = Replace(fos, ":", ":" & ControlChars.CrLf)
        End If
        If fos <> "" Then
            fos = Replace(fos, "              ", " ")
            ' With zero or one entry the leading CrLf added by the loop is cut here; otherwise the
            ' leading-CrLf check below removes it.
            If compteur <= 1 Then
                fos = Mid(fos, 3, fos.Length)
            End If
            fos = Replace(fos, "@", "")
            fos = Replace(fos, ControlChars.CrLf & ControlChars.CrLf, ControlChars.CrLf)
            fos = Replace(fos, ":" & ControlChars.CrLf, ":")
            If Mid(fos, 1, 2) = ControlChars.CrLf Then
                fos = Mid(fos, 3, fos.Length)
            End If
            If Strings.Right(fos, 2) = ControlChars.CrLf Then
                fos = Mid(fos, 1, fos.Length - 2)
            End If
            fos = "Bullinger, Figures of Speech : " & fos
        End If
    End Sub

    ''' <summary>
    ''' Builds and saves the HTML figures page for one verse from the entries that Bullinger_FOS
    ''' returns. When that list is empty nothing is written, so the FOS file keeps its earlier
    ''' content. Otherwise the page, or 'Aucune entrée' if no entry text was found, is saved to the
    ''' eFOS location.
    ''' </summary>
    Public Sub AjouterFOS(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim fos As String = ""
        Dim fos_a_ajouter As String = ""
        Dim Fichier_FOS As String = ""


        fctNavigationGenerale.EmplacementDuFichier(eFichier.eFlêchePointAGauche, Fichier_FOS)
        Dim fleche As String = "<img src = '" & Fichier_FOS & "' />"

        Dim FichierFos As String = ""
        Dim reference_avec_point As String = ""
        Dim reference_avec_espace As String = ""
        Dim reference_avec_sep As String = "" '1 tim 1:19 1=Judicial irony ; "
        Dim reference_avec_virgule As String = ""
        Dim reference_avec_parentheses As String = ""

        Bullinger_FOS(livre, chapitre, verset, fos)

        If Not (fos = "") Then
            fos = Replace(fos, "Bullinger, Figures of Speech : ", "")
            Dim compteur As Integer = 0
            Dim fichier_figures_bullinger As String = ""

            fctNavigationGenerale.EmplacementDuFichier(eFichier.eFigures_Bullinger, fichier_figures_bullinger)

            Dim contenu_entier_du_fichier As String = ""
            Dim monstreamreader As New StreamReader(fichier_figures_bullinger)

            contenu_entier_du_fichier = monstreamreader.ReadToEnd
            monstreamreader.Close()

            Dim version As String = "", ligne_temporaire As String = "", ligne1 As String = ""

            If Mid(fos, 1, 2) = ControlChars.CrLf Then fos = Mid(fos, 3, fos.Length)

            Dim lignes As String() = fos.Split(ControlChars.CrLf)
            For index As Integer = LBound(lignes) To UBound(lignes)
                ligne1 = lignes(index)
                ' The entry key is the text before the first '=', the header without its '@', e.g.
                ' 'Matthew_5:22' from 'Matthew_5:22 = >> 22 3=Hyperbole of Repetition'. A line
                ' with no '=' makes Mid get a length of -1 and throw, and the empty Catch skips
                ' it.
                version = Mid(ligne1, 1, InStr(ligne1, "=") - 1)
                version = Trim(version)
                version = Replace(version, ControlChars.Lf, "")
                Try
                    ' The entry body runs from the first occurrence of the key in the file up to
                    ' the next '@'. A missing key gives InStr 0 and Mid throws for start 0, so the
                    ' entry is skipped uncounted; an entry with no later '@' is skipped the same
                    ' way.
                    ligne_temporaire = Mid(contenu_entier_du_fichier, InStr(contenu_entier_du_fichier, version), contenu_entier_du_fichier.Length)

                    ligne_temporaire = Mid(ligne_temporaire, 1, InStr(ligne_temporaire, "@") - 1)
                    fos_a_ajouter = fos_a_ajouter & ControlChars.CrLf & fleche & "<b>" & version & "</b><br>" & ligne_temporaire
                    ligne_temporaire = ""
                    compteur = compteur + 1
                Catch
                End Try
            Next
            'ici fos_a_ajouter contient les FOS, compteur contient le nombre de FOS.
            'on va maintenant préparer les recherches de figures/fos dans le panneau FOS
            'on construit la recherche de la référence avec $abrev
            Dim abrev2 As String = ""
            fctNavigationGenerale.DecodeAbrev(livre, abrev2)
            ' The same five reference forms as in Bullinger_FOS, used here to mark the verse in
            ' red.
            reference_avec_point = abrev2 & "_" & chapitre & ":" & verset & "."
            reference_avec_espace = abrev2 & "_" & chapitre & ":" & verset & " "
            reference_avec_sep = abrev2 & "_" & chapitre & ":" & verset & ";"
            reference_avec_virgule = abrev2 & "_" & chapitre & ":" & verset & ","
            reference_avec_parentheses = "(" & abrev2 & "_" & chapitre & ":" & verset & ")"
            Try
                Dim ligne_fos As String = ""
                If fos_a_ajouter = "" Then
                    ligne_fos = "Aucune entrée"
                Else
                    Dim Fichier_Bullinger_jpg As String
                    Dim lignes_fos As String() = fos.Split(ControlChars.CrLf)
                    Dim ligne2 As String = ""
                    fos = ""
                    ' The summary takes each reported line up to its first ';', i.e. the key and
                    ' the first figure named: 'Matthew_5:22 = >> 22 3=Hyperbole of Repetition; 22
                    ' 105=Asyndeton' gives 'Matthew_5:22 = >> 22 3=Hyperbole of Repetition'. Lines
                    ' without ';' are left out.
                    For index2 As Integer = LBound(lignes_fos) To UBound(lignes_fos)
                        ligne2 = lignes_fos(index2)
                        ligne2 = Replace(ligne2, ControlChars.Lf, "")
                        If InStr(ligne2, ";") <> 0 Then
                            fos = fos & "," & Mid(ligne2, 1, InStr(ligne2, ";") - 1)
                        End If
                    Next
                    ' The green count-and-summary line is added only when at least two entry
                    ' bodies were found; Mid drops the leading comma.
                    If compteur >= 2 Then
                        fos = Replace(fos, ",", ", ")
                        fos = Mid(fos, 2, fos.Length)
                        fos_a_ajouter = ControlChars.CrLf & " <font color = 'green'>" & compteur.ToString & " figures : " & fos & "<font color = 'black'><br>" & fos_a_ajouter
                    End If
                    ' Order matters: parentheses are turned blue first, and the next replacement
                    ' looks for that exact blue-wrapped form of the verse, rebuilt by Mid without
                    ' the outer parentheses, to turn it red.
                    fos_a_ajouter = Replace(fos_a_ajouter, ControlChars.CrLf, ControlChars.CrLf & "<br>")
                    fos_a_ajouter = Replace(fos_a_ajouter, "(", "(<font color = 'blue'>")
                    fos_a_ajouter = Replace(fos_a_ajouter, ")", "<font color = 'black'>)")
                    fos_a_ajouter = Replace(fos_a_ajouter, "(<font color = 'blue'>" & Mid(reference_avec_parentheses, 2, reference_avec_parentheses.Length - 2) & "<font color = 'black'>)", "<font color = 'red'>" & reference_avec_parentheses & "<font color = 'black'>")
                    ' Bare references to the verse are shown in red, each followed by a black font
                    ' tag so the colour stops after the reference.
                    fos_a_ajouter = Replace(fos_a_ajouter, reference_avec_point, "<font color = 'red'>" & reference_avec_point & "<font color = 'black'>")
                    fos_a_ajouter = Replace(fos_a_ajouter, reference_avec_espace, "<font color = 'red'>" & reference_avec_espace & "<font color = 'black'>")
                    fos_a_ajouter = Replace(fos_a_ajouter, reference_avec_sep, "<font color = 'red'>" & reference_avec_sep & "<font color = 'black'>")
                    fos_a_ajouter = Replace(fos_a_ajouter, reference_avec_virgule, "<font color = 'red'>" & reference_avec_virgule & "<font color = 'black'>")

                    Fichier_Bullinger_jpg = ""
                    fctNavigationGenerale.EmplacementDuFichier(eFichier.eBullingerJpg, Fichier_Bullinger_jpg)

                    ' The heading carries the 'FOS' anchor and an image that links back to
                    ' '#menu'.
                    ligne_fos = "<a name = 'FOS'><a href = '#menu'><img alt = 'Bullinger, Figures of Speech in the Bible' src='" & Fichier_Bullinger_jpg & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bullinger, Figures of Speech in the Bible</font><font face = 'Gentium' size = '3'></b> " _
                    & "<br><font face= 'Gentium' size = '3'>" _
                    & fos_a_ajouter & ""
                End If

                ' The page is saved through EnregistreCeDocument at the eFOS path; an exception
                ' anywhere in this block is logged with the method name.
                fctNavigationGenerale.EmplacementDuFichier(eFichier.eFOS, FichierFos)
                fctNavigationGenerale.EnregistreCeDocument(ligne_fos, FichierFos)

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmMain.AjouterFOS : " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Maps a French Old Testament book name to its short file code across 39 books. Two spellings
    ''' are accepted for Habakkuk and Nahum, and a name that matches no branch leaves fichier as the
    ''' caller set it.
    ''' </summary>
    Public Sub SymboleFichier_WHM(ByVal livre As String, ByRef fichier As String)
        If livre = "Genèse" Then
            fichier = "gn"
        ElseIf livre = "Exode" Then
            fichier = "ex"
        ElseIf livre = "Lévitique" Then
            fichier = "lv"
        ElseIf livre = "Nombres" Then
            fichier = "nu"
        ElseIf livre = "Deutéronome" Then
            fichier = "dt"
        ElseIf livre = "Josué" Then
            fichier = "js"
        ElseIf livre = "Juges" Then
            fichier = "ju"
        ElseIf livre = "Ruth" Then
            fichier = "ru"
        ElseIf livre = "1 Samuel" Then
            fichier = "1s"
        ElseIf livre = "2 Samuel" Then
            fichier = "2s"
        ElseIf livre = "1 Rois" Then
            fichier = "1ki"
        ElseIf livre = "2 Rois" Then
            fichier = "2k"
        ElseIf livre = "1 Chroniques" Then
            fichier = "1c"
        ElseIf livre = "2 Chroniques" Then
            fichier = "2c"
        ElseIf livre = "Esdras" Then
            fichier = "er"
        ElseIf livre = "Néhémie" Then
            fichier = "ne"
        ElseIf livre = "Esther" Then
            fichier = "es"
        ElseIf livre = "Job" Then
            fichier = "jb"
        ElseIf livre = "Psaumes" Then
            fichier = "ps"
        ElseIf livre = "Proverbes" Then
            fichier = "pr"
        ElseIf livre = "Ecclésiaste" Then
            fichier = "ec"
        ElseIf livre = "Cantique des cantiques" Then
            fichier = "ca"
        ElseIf livre = "Esaïe" Then
            fichier = "is"
        ElseIf livre = "Jérémie" Then
            fichier = "je"
        ElseIf livre = "Lamentations" Then
            fichier = "lm"
        ElseIf livre = "Ezéchiel" Then
            fichier = "ek"
        ElseIf livre = "Daniel" Then
            fichier = "da"
        ElseIf livre = "Osée" Then
            fichier = "ho"
        ElseIf livre = "Joël" Then
            fichier = "jl"
        ElseIf livre = "Amos" Then
            fichier = "am"
        ElseIf livre = "Abdias" Then
            fichier = "ob"
        ElseIf livre = "Jonas" Then
            fichier = "jn"
        ElseIf livre = "Michée" Then
            fichier = "mi"
        ElseIf livre = "Habaquq" Or livre = "Habacuc" Then
            fichier = "hb"
        ElseIf livre = "Sophonie" Then
            fichier = "zp"
        ElseIf livre = "Aggée" Then
            fichier = "hg"
        ElseIf livre = "Nahoum" Or livre = "Nahum" Then
            fichier = "na"
        ElseIf livre = "Zacharie" Then
            fichier = "zc"
        ElseIf livre = "Malachie" Then
            fichier = "ma"
        End If
    End Sub

    ''' <summary>
    ''' Sends Alt+Left Arrow to the active window through SendKeys, the usual shortcut for going
    ''' back in a browser view.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        SendKeys.Send("%({LEFT})")
    End Sub

End Class
