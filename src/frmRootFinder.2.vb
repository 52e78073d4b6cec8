''' <summary>
''' Looks up dictionary forms that contain a typed fragment and shows them as a list of links.
''' Typing a space or an asterisk in txtMot, or clicking btnRechercher, starts a search. The search
''' routes on cboVersions.Text to one finder, which scans a text database line by line and fills
''' roots and html by reference. While it runs, the form title reads as busy, and afterwards it
''' shows how many results were found. The caller then wraps html in a style block, writes it to a
''' file and loads that file into ctlWeb.
''' </summary>
Public Class frmRootFinder

    ''' <summary>
    ''' Declared without a type, so it is Object; the local and the parameters named mot below hide
    ''' it.
    ''' </summary>
    Dim mot 'Variable contenant le mot Version texte clair.

    'fait passer au fonte Hébreu ou Greq suivant la version considérée et ce dès l'ouverture du formulaire 
    Private Sub txtMot_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMot.KeyPress
        ' Runs on every key press, so the font follows the version chosen at that moment: the four
        ' Greek choices use SPIonic and any other choice uses OLBHEB. A new Font is only built
        ' when the current one has a different name.
        Select Case cboVersions.Text
            Case "NT + LXX", "NT", "LXX", "Classiques"
                If txtMot.Font.OriginalFontName <> "SPIonic" Then txtMot.Font = New Font("SPIonic", 14)
            Case Else
                If txtMot.Font.OriginalFontName <> "OLBHEB" Then txtMot.Font = New Font("OLBHEB", 14)
        End Select
    End Sub

    ''' <summary>
    ''' The body is empty, so the call from txtMot_Click does nothing.
    ''' </summary>
    Public Sub frmRootFinder_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    'Lance le rootFinder quand on saisit un espace ou une étoile
    Private Sub txtMot_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtMot.TextChanged

        ' This local copy hides the field of the same name.
        Dim mot As String = txtMot.Text

        ' A trailing space starts the search. On an empty box Right returns "", so nothing fires.
        If Microsoft.VisualBasic.Right(mot, 1) = " " Then
            btnRechercher.PerformClick()
        End If

        'Racine d'une forme active pour la Septante (exemple : w)lesa-  
        If InStr(mot, "*") <> 0 Then
            ' Only this local copy loses the asterisk; btnRechercher_Click strips it again from
            ' txtMot.Text itself.
            mot = Replace(mot, "*", "")
            btnRechercher.PerformClick()
        End If

    End Sub

    'Lance le rootFinder
    Public Sub btnRechercher_Click(sender As System.Object, e As System.EventArgs) Handles btnRechercher.Click
        Dim roots As String = "", html As String = "", sEmplacementDuFichierHTML As String

        ' Length is tested before trimming. For example, "a" exits, "**" exits because it is empty
        ' once the asterisks go, and "a " passes because its trimmed form "a" is not empty.
        If txtMot.Text.Length < 2 OrElse Trim(Replace(txtMot.Text, "*", "")) = "" Then
            Exit Sub
        End If

        Dim motLocal As String = Trim(txtMot.Text)

        motLocal = Replace(motLocal, "*", "")

        ' roots and html are filled by reference by whichever finder runs, and html is written to
        ' the page below.
        Select Case cboVersions.Text
            'Cherche une seule racine
            Case "NT + LXX", "NT", "LXX"
                RootFinder_NTLXX(motLocal, roots, html)
            Case "Classiques"
                RootFinder_Classiques_New(motLocal, roots, html)
            ' For any other version, RootFinder_BHS still runs and fills html before the message
            ' is shown.
            Case Else
                RootFinder_BHS(motLocal, roots, html)
                MessageBox.Show("Fonction non implémentée.", "Root Finder", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        'affiche le résultat
        sEmplacementDuFichierHTML = ""
        'Evite que l'utilisteur ne lance deux analyses sim en même temps
        EmplacementDuFichier(3, sEmplacementDuFichierHTML)

        ' The style block gives links no underline, black text and red on hover. The title
        ' attribute on each link supplies its tooltip.
        EnregistreCeDocument("<style>A:link {text-decoration:none; color:black} " & _
    "A:visited {text-decoration:none; color:black } " & _
     "A:hover {text-decoration:none; color:red}</style><font face  = 'Gentium' size = '4'>" & vbNewLine & html, sEmplacementDuFichierHTML)

        ' Writing back the trimmed text raises TextChanged again. Because it has neither a
        ' trailing space nor an asterisk, no second search starts.
        txtMot.Text = motLocal 'Afin que le toggle de α en Α ne soit pas pris en compte

        ' The file must be written before navigating to it.
        ctlWeb.Navigate(sEmplacementDuFichierHTML)

        'Passe le focus sur le bouton afin que l'utilisateur n'ait pas / à toucher avec son clavier
        btnRechercher.Focus()
    End Sub

    'Analyse de la racine des formes actives de verbes (sept. uniquement)
    Public Sub RootFinder_NTLXX(mot As String, ByRef roots As String, ByRef html As String)

        ' The title serves as the busy indicator until the final count replaces it.
        Me.Text = "Recherche en cours..."
        Dim emplacementBDTexte = "", ligneNT As String = "", ligneNTDate As String = "", KeyGrec As String = "" _
           , Strongs As String = ""
        Dim sFormeUniGrec As String = "", formeActiveUnigrec As String = ""
        Dim compteur As Integer = 0
        Dim srDouble As System.IO.StreamReader

        ' The caller only arrives here for these three values, so a file path is always chosen.
        Select Case cboVersions.Text
            Case "NT + LXX"
                EmplacementDuFichier(112, emplacementBDTexte)
            Case "LXX"
                EmplacementDuFichier(761, emplacementBDTexte)
            Case "NT"
                EmplacementDuFichier(760, emplacementBDTexte)
        End Select

        ' The reader is opened before the Try. Any exception inside the loop is logged and ends
        ' the scan early, leaving the results gathered so far, and Close below still runs.
        srDouble = New System.IO.StreamReader(emplacementBDTexte)

        Try
            While (srDouble.Peek() <> -1)
                ligneNT = srDouble.ReadLine()
                ' ligneNTDate keeps the line as read, because ligneNT is passed to
                ' EnleverAccentsGrec_BetaCode and the match uses that form.
                ligneNTDate = ligneNT
                EnleverAccentsGrec_BetaCode(ligneNT)

                ' The match is on the text after the first "@", or on the whole line if there is
                ' none. It is a case-sensitive substring test, so the fragment may fall anywhere
                ' in the key.
                If Mid(ligneNT, InStr(ligneNT, "@") + 1, ligneNT.Length).Contains(mot) Then

                    ' The key is taken from the line as read, not from the unaccented copy.
                    KeyGrec = Mid(ligneNTDate, InStr(ligneNTDate, "@") + 1, ligneNTDate.Length)

                    'récupère le strong depuis le betacode
                    Strong_Depuis_BetaCode_BaseNT(KeyGrec, Strongs, sFormeUniGrec)

                    'récupère le grec unicode sans accents depuis le Strong
                    MotUniGrec_Depuis_Strong(Strongs, formeActiveUnigrec)

                    'Gestion des cas où le strong est vide
                    If Strongs = "" Or Strongs = "-" Then
                        Strongs = ""
                        ' With no Strong number, the Unicode form is built directly from the
                        ' beta-code key.
                        BetaVersUnicodeGrec2(KeyGrec, formeActiveUnigrec)

                        If InStr(roots, ", " & formeActiveUnigrec & " ") <> 0 Then
                            Continue While
                        End If

                        If sFormeUniGrec = "" Or Strongs = "-" Or Strongs = "" Then
                            ' Definition_Strong_LXX is tried first. If sFormeUniGrec is still
                            ' empty, AnalyseMotGrec_Strong_New is the fallback.
                            Definition_Strong_LXX(KeyGrec, sFormeUniGrec)
                            'Si la definiton n'est pas trouvée dans le Sept, cherche une définition pour le Strong (Shem en général)
                        End If

                        If sFormeUniGrec = "" Then
                            AnalyseMotGrec_Strong_New(formeActiveUnigrec, KeyGrec, "", Strongs, "", "", sFormeUniGrec, "")
                        End If
                    End If

                    ' sFormeUniGrec goes inside a single-quoted title attribute, where an
                    ' apostrophe would end the attribute.
                    sFormeUniGrec = Replace(sFormeUniGrec, "'", "`")

                    ' roots holds "|form|" markers used only to skip forms already listed, and
                    ' compteur counts distinct forms. A form with a definition becomes a link with
                    ' a tooltip; one without becomes plain text followed by a space.
                    If Strongs <> "" And Strongs <> "-" Then
                        If InStr(roots, "|" & formeActiveUnigrec & "|") = 0 Then
                            roots = roots & "|" & formeActiveUnigrec & "|"
                            compteur = compteur + 1
                            html = html & ", <a title = '" & sFormeUniGrec & "'>" & formeActiveUnigrec & "</a>"
                        End If

                        'Cas où un Strong est absent mais qu'il y a une définition dans le LXX
                    ElseIf InStr(roots, "|" & formeActiveUnigrec & "|") = 0 And sFormeUniGrec <> "" Then
                        roots = roots & "|" & formeActiveUnigrec & "|"
                        compteur = compteur + 1
                        html = html & ", <a title = '" & sFormeUniGrec & "'>" & formeActiveUnigrec & "</a>"

                        'Cas où le Strong est absent et qu'il n'y a pas de définition dans le LXX non plus
                    ElseIf InStr(roots, "|" & formeActiveUnigrec & "|") = 0 Then
                        roots = roots & "|" & formeActiveUnigrec & "|"
                        compteur = compteur + 1
                        html = html & ", " & formeActiveUnigrec & " "
                    End If

                    ' The outputs are reset because the tests above expect them empty at the start
                    ' of each match.
                    Strongs = ""
                    formeActiveUnigrec = ""
                    sFormeUniGrec = ""
                    KeyGrec = ""

                End If
            End While
        Catch ex As Exception
            BP_Log("frmRootFinder.RootFinder_NTLXX" & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        srDouble.Close()


        ' Only the leading comma is removed, so the string keeps its leading space.
        If Not html = "" And html.Length > 5 Then
            html = Mid(html, 2, html.Length)
        End If

        If Not roots = "" Then
            ' Example: "|a||b|" becomes "|a|b|", then ", a, b, ", then " a, b, " after Mid, and
            ' "a, b," after Trim.
            roots = Replace(roots, "||", "|")
            roots = Replace(roots, "|", ", ")
            roots = Mid(roots, 2, roots.Length)
            roots = Trim(roots)
        End If

        ' Plain entries end with a space, so the next ", " would produce "a , b"; this turns it
        ' back into "a, b".
        html = Replace(html, " , ", ", ")

        If compteur > 0 Then
            Me.Text = "Root Finder : " & compteur.ToString & " résultats"
        Else
            Me.Text = "Root Finder"
        End If

    End Sub

    ''' <summary>
    ''' Same flow as RootFinder_NTLXX, but it matches anywhere in the unaccented line and takes the
    ''' key from between semicolons.
    ''' </summary>
    Private Sub RootFinder_Classiques(mot As String, ByRef roots As String, ByRef html As String)

        Me.Text = "Recherche en cours..."
        Dim emplacementBDTexte = "", ligneGrec As String = "", ligneNTDate As String = "", KeyGrec As String = "" _
           , Strongs As String = ""
        Dim sFormeUniGrec As String = "", formeActiveUnigrec As String = ""
        Dim compteur As Integer = 0
        Dim srGrec As System.IO.StreamReader

        EmplacementDuFichier(762, emplacementBDTexte)
        srGrec = New System.IO.StreamReader(emplacementBDTexte)

        Try
            While (srGrec.Peek() <> -1)

                ligneGrec = srGrec.ReadLine
                ligneNTDate = ligneGrec
                EnleverAccentsGrec_BetaCode(ligneGrec)

                If ligneGrec.Contains(mot) Then

                    If InStr(ligneGrec, ";") <> 0 Then
                        ' Example: "x;lu/w;y" gives "lu/w;y" here and "lu/w" below. With only one
                        ' ";", Mid gets length -1 and throws, and the Catch ends the scan.
                        KeyGrec = Mid(ligneNTDate, InStr(ligneNTDate, ";") + 1, ligneNTDate.Length)

                    End If

                    If InStr(ligneGrec, ";") <> 0 Then
                        KeyGrec = Mid(KeyGrec, 1, InStr(KeyGrec, ";") - 1)
                    End If

                    If KeyGrec <> "" Then
                        Strong_Depuis_BetaCode_BaseNT(KeyGrec, Strongs, sFormeUniGrec)
                    End If

                    If Strongs <> "-" And Strongs <> "" Then
                        MotUniGrec_Depuis_Strong(Strongs, formeActiveUnigrec)
                    End If

                    If Strongs = "" Or Strongs = "-" Then
                        Strongs = ""
                        BetaVersUnicodeGrec2(KeyGrec, formeActiveUnigrec)

                        If InStr(roots, ", " & formeActiveUnigrec & " ") <> 0 Then
                            Continue While
                        End If

                        Definition_Strong_LXX(KeyGrec, sFormeUniGrec)

                        If sFormeUniGrec = "" Then
                            AnalyseMotGrec_Strong_New(formeActiveUnigrec, KeyGrec, "", Strongs, "", "", sFormeUniGrec, "")
                        End If
                    End If

                    ' Nothing is recorded or reset unless a Unicode form was produced.
                    If formeActiveUnigrec <> "" Then
                        sFormeUniGrec = Replace(sFormeUniGrec, "'", "`")

                        If sFormeUniGrec <> "" Then
                            If InStr(roots, "|" & formeActiveUnigrec & "|") = 0 Then
                                roots = roots & "|" & formeActiveUnigrec & "|"
                                compteur = compteur + 1
                                html = html & ", <a title = '" & sFormeUniGrec & "'>" & formeActiveUnigrec & "</a>"
                            End If
                        Else
                            If InStr(roots, "|" & formeActiveUnigrec & "|") = 0 Then
                                roots = roots & "|" & formeActiveUnigrec & "|"
                                compteur = compteur + 1
                                html = html & ", " & formeActiveUnigrec & " "
                            End If
                        End If

                        Strongs = ""
                        formeActiveUnigrec = ""
                        sFormeUniGrec = ""
                        KeyGrec = ""
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log("frmRootFinder.RootFinder_NTLXX" & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        srGrec.Close()

        If Not html = "" And html.Length > 5 Then
            html = Mid(html, 2, html.Length)
        End If
        ' Unlike RootFinder_NTLXX, this runs even when roots is empty; Mid and Trim then return
        ' "".
        roots = Replace(roots, "||", "|")
        roots = Replace(roots, "|", ", ")
        roots = Mid(roots, 2, roots.Length)
        roots = Trim(roots)
        html = Replace(html, " , ", ", ")

        If compteur > 0 Then
            Me.Text = "Root Finder : " & compteur.ToString & " résultats"
        Else
            Me.Text = "Root Finder"
        End If

    End Sub

    ''' <summary>
    ''' Each line containing the fragment adds one entry, with no removal of duplicates, so compteur
    ''' counts matching lines rather than distinct forms.
    ''' </summary>
    Private Sub RootFinder_Classiques_New(mot As String, ByRef roots As String, ByRef html As String)

        Me.Text = "Recherche en cours..."
        Dim emplacementBDTexte = "", ligneLex As String = "", ligneLexNT As String = "", compteur As Integer = 0

        EmplacementDuFichier(791, emplacementBDTexte)
        Dim srLexNT As System.IO.StreamReader
        srLexNT = New System.IO.StreamReader(emplacementBDTexte)
        Dim forme As String = "", strongs As String = ""

        Try
            While (srLexNT.Peek() <> -1)
                ligneLex = srLexNT.ReadLine
                If ligneLex.Contains(mot) Then
                    compteur += 1

                    ' The form runs from the second character up to the first ";". For example,
                    ' "#lu/w;..." gives "lu/w". A line with no ";" makes Mid throw, and the Catch
                    ' ends the scan.
                    forme = Mid(ligneLex, 2, ligneLex.Length)
                    forme = Mid(forme, 1, InStr(forme, ";") - 1)

                    If strongs <> "" And strongs <> "-" Then
                        ligneLexNT = "<a title = '" & strongs & "'>" & forme & "</a>"
                    Else
                        ligneLexNT = forme
                    End If

                    'Met une virgule entre les objets trouvés
                    html &= ", " & ligneLexNT
                    ' Entries are added as "|form" with no closing bar, so "|a|b" ends up as "a,
                    ' b" after the replacements and Trim.
                    roots &= "|" & forme

                    strongs = ""
                    ligneLexNT = ""

                End If
            End While
        Catch ex As Exception
            BP_Log("frmRootFinder.RootFinder_NTLXX_New" & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        srLexNT.Close()

        If html <> "" Then
            html = Mid(html, 2, html.Length)
        End If

        roots = Replace(roots, "||", "|")
        roots = Replace(roots, "|", ", ")
        roots = Mid(roots, 2, roots.Length)
        roots = Trim(roots)

        html = Replace(html, " , ", ", ")

        If compteur > 0 Then
            Me.Text = "Root Finder : " & compteur.ToString & " résultats"
        Else
            Me.Text = "Root Finder"
        End If

    End Sub

    Private Sub txtMot_Click(sender As Object, e As System.EventArgs) Handles txtMot.Click
        frmRootFinder_Load(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Reads a whole Latin short-definition file from the lex folder under the application
    ''' directory and splits it into records on "@".
    ''' </summary>
    Private Sub RootFinder_BHS(mot As String, ByRef roots As String, ByRef html As String)

        Dim Ligne As String = "", sEmplacementDossBDTexte As String = My.Application.Info.DirectoryPath & "\lex\Persus_Latin_17571_ShortDefs.txt", _
            sTexteFichier As String = "", delimiteur As String = "@", tLignes() As String, unLemmeContentStrong = ""

        LitToutCeDocument(sEmplacementDossBDTexte, sTexteFichier)

        tLignes = sTexteFichier.Split(delimiteur)

        For i As Integer = LBound(tLignes) To UBound(tLignes)
            Ligne = tLignes(i)
            ' mot is overwritten with the text between the first two apostrophes of the record. A
            ' record without an apostrophe keeps the previous value.
            If InStr(Ligne, "'") <> 0 Then
                mot = Mid(Ligne, InStr(Ligne, "'") + 1, Ligne.Length)

                If InStr(mot, "'") <> 0 Then
                    mot = Mid(mot, 1, InStr(mot, "'") - 1)
                End If

            End If
            Try
                ' Reversing the string finds the text between the last two apostrophes. Example:
                ' "x'amo'y'love'z" reverses to "z'evol'y'oma'x", which yields "evol" and then
                ' "love". With no apostrophe, Mid gets length -1 and the record is skipped.
                unLemmeContentStrong = StrReverse(Ligne)
                unLemmeContentStrong = Mid(unLemmeContentStrong, InStr(unLemmeContentStrong, "'") + 1, unLemmeContentStrong.Length)
                unLemmeContentStrong = Mid(unLemmeContentStrong, 1, InStr(unLemmeContentStrong, "'") - 1)
                unLemmeContentStrong = StrReverse(unLemmeContentStrong)
            Catch ex As Exception
                Continue For
            End Try

            ' Every record that yields a definition is appended as "form;definition"; the search
            ' word does not filter them.
            html &= vbNewLine & mot & ";" & unLemmeContentStrong

        Next

        Clipboard.Clear()

        ' The same html also reaches the caller, which writes it to the page.
        Clipboard.SetText(html)

    End Sub

End Class
