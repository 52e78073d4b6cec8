' Builds an HTML page of dictionary entries for one Greek word and derives a short gloss from
' them. Definition_Grec_SeptanteEtCorpusGrecs_HorsNT runs seven lookups on frmDicoGR and wraps
' each non-empty result in an anchored section. It picks one result as the raw gloss and passes it
' to Traitement_Definition_GrecSeptanteEtCorpusGrecs, which trims it by successive cuts and calls
' SuppressionToutCaracteresUnis to keep only characters from an allowed set. The page is saved to
' a file, shown in the MDI child frmWeb, and the sections' HTML is returned through html.
Imports System.Security.Permissions
Imports Microsoft.Win32


Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each lookup fills its string by reference, and an empty string means that dictionary has no
    ''' entry, so its section, menu icon and count are skipped. html is assigned only when at least
    ''' one dictionary answered; otherwise the caller's value is left as it was.
    ''' </summary>
    Private Sub Definition_Grec_SeptanteEtCorpusGrecs_HorsNT(ByVal mot_unicode As String, ByRef def As String, ByRef html As String)
        Dim resultat_LSJ As String = "" : Dim resultat_MLS As String = "" : Dim resultat_Bailly As String = "" : Dim resultat_Sophocles As String = ""
        Dim resultat_Woitrain As String = "" : Dim resultat_Pape As String = "" : Dim tableau_Html As String = "" : Dim complement As String = ""
        Dim resultat_Complement_Bailly As String = ""

        frmDicoGR.Definition_Bailly_New(mot_unicode, resultat_Bailly)
        frmDicoGR.Definition_SupplementBailly(mot_unicode, resultat_Complement_Bailly)
        frmDicoGR.Definition_Woitrain(mot_unicode, resultat_Woitrain)
        frmDicoGR.Definition_Sophocles_New(mot_unicode, resultat_Sophocles)
        frmDicoGR.Definition_LSJ(mot_unicode, resultat_LSJ)
        frmDicoGR.Definition_MLS_New(mot_unicode, resultat_MLS)
        frmDicoGR.Definition_Pape(mot_unicode, resultat_Pape)

        Dim tableau As String = "" : Dim titre_dictionnaire As String = "" : Dim contenu_dico As String = "" : Dim titre As String = ""

        ' resultat starts at 0 and counts the sections emitted. It feeds the "résultats" line and
        ' decides whether any page is shown at all.
        Dim mot As String = mot_unicode : Dim resultat As Integer

        ' Each block fetches its dictionary's image path through EmplacementDuFichier with a fixed
        ' code, the same code reused for its menu icon below. It also opens an anchor (BAI, SUP,
        ' WOI, LSJ, MLS, BYZ, PAP) that must match the href in the menu, or that menu link leads
        ' nowhere. Sections come out in this fixed order, whatever the order of the lookups above.
        If resultat_Bailly <> "" Then
            EmplacementDuFichier(207, tableau)
            titre_dictionnaire = "<br> <a name = 'BAI'><p align = 'justify'><a title = 'Bailly' href = '#'><img src='" & tableau & "' border='0' width='38' height='57' /></a>  <b>Bailly, Abrégé du Dictionnaire Grec - Français</b>"
            Dim val_tmp As String = "<p align = 'justify'><b>" & resultat_Bailly & "<br>"
            ' The empty 39-pixel first cell indents the entry text so it sits to the right of the
            ' 38-pixel-wide icon in the heading.
            contenu_dico = contenu_dico & titre_dictionnaire &
                 "<table width='' border='0'>" &
                 "  <tr>" &
                 "    <td width='39'>&nbsp;</td>" &
                 "    <td width=''><br>" & val_tmp & "</td>" &
                 "  </tr>" &
                 "</table>" : resultat = resultat + 1
        End If
        If resultat_Complement_Bailly <> "" Then
            EmplacementDuFichier(841, tableau)
            titre_dictionnaire = "<br> <a name = 'SUP'><p align = 'justify'><a title = 'Supplément au Bailly' href = '#'><img src='" & tableau & "' border='0' width='38' height='57' /></a>  <b>Supplément au Bailly abrégé pour le NT et la LXX</b>"
            Dim val_tmp As String = "<p align = 'justify'><b>" & resultat_Complement_Bailly & "<br>"
            contenu_dico = contenu_dico & titre_dictionnaire &
                 "<table width='' border='0'>" &
                 "  <tr>" &
                 "    <td width='39'>&nbsp;</td>" &
                 "    <td width=''><br>" & val_tmp & "</td>" &
                 "  </tr>" &
                 "</table>" : resultat = resultat + 1
        End If
        If resultat_Woitrain <> "" Then
            EmplacementDuFichier(838, tableau)
            titre_dictionnaire = "<br> <a name = 'WOI'><p align = 'justify'><a title = 'Woitrain' href = '#'><img src='" & tableau & "' border='0' width='38' height='57' /></a>  <b>Woitrain, Vocabulaire de Grec Ancien</b>"
            Dim val_tmp As String = "<p align = 'justify'>" & resultat_Woitrain & "<br>"
            contenu_dico = contenu_dico & titre_dictionnaire &
                 "<table width='' border='0'>" &
                 "  <tr>" &
                 "    <td width='39'>&nbsp;</td>" &
                 "    <td width=''>" & val_tmp & "</td>" &
                 "  </tr>" &
                 "</table>" : resultat = resultat + 1
        End If

        If resultat_LSJ <> "" Then
            EmplacementDuFichier(211, tableau)
            titre_dictionnaire = "<br></b> <a name = 'LSJ'><p align = 'justify'><a title = 'LSJ' href = '#'><img src='" & tableau & "' border='0' width='38' height='57' /></a>  <b>Liddell-Scott-Jones, A Greek English Lexicon</b>"
            Dim val_tmp As String = "<p align = 'justify'>" & resultat_LSJ & "<br>"
            contenu_dico = contenu_dico & titre_dictionnaire &
                 "<table width='' border='0'>" &
                 "  <tr>" &
                 "    <td width='39'>&nbsp;</td>" &
                 "    <td width=''>" & val_tmp & "</td>" &
                 "  </tr>" &
                 "</table>" : resultat = resultat + 1
        End If
        If resultat_MLS <> "" Then
            EmplacementDuFichier(644, tableau)
            titre_dictionnaire = "<br></b> <a name = 'MLS'><p align = 'justify'><a title = 'MLS' href = '#'><img src='" & tableau & "' border='0' width='38' height='57' /></a>  <b>Liddell-Scott, An Intermediate Greek-English Lexicon</b>"
            Dim val_tmp As String = "<p align = 'justify'>" & resultat_MLS & "<br>"
            contenu_dico = contenu_dico & titre_dictionnaire &
                 "<table width='' border='0'>" &
                 "  <tr>" &
                 "    <td width='39'>&nbsp;</td>" &
                 "    <td width=''>" & val_tmp & "</td>" &
                 "  </tr>" &
                 "</table>" : resultat = resultat + 1
        End If
        If resultat_Sophocles <> "" Then
            EmplacementDuFichier(233, tableau)
            titre_dictionnaire = "<br></b> <a name = 'BYZ'><p align = 'justify'><a title = 'BYZ' href = '#'><img src='" & tableau & "' border='0' width='38' height='57' /></a>  <b>Sophocles, Greek Lexicon of the Roman and Byzantine Periods (From B. C. 146 to A. D. 1100)</b>"
            Dim val_tmp As String = "<p align = 'justify'>" & resultat_Sophocles & "<br>"
            contenu_dico = contenu_dico & titre_dictionnaire &
                 "<table width='' border='0'>" &
                 "  <tr>" &
                 "    <td width='39'>&nbsp;</td>" &
                 "    <td width=''>" & val_tmp & "</td>" &
                 "  </tr>" &
                 "</table>" : resultat = resultat + 1
        End If
        If resultat_Pape <> "" Then
            EmplacementDuFichier(840, tableau)
            titre_dictionnaire = "<br></b> <a name = 'PAP'><p align = 'justify'><a title = 'PAP' href = '#'><img src='" & tableau & "' border='0' width='38' height='57' /></a>  <b>Pape, Handwörterbuch der griechischen Sprache</b>"
            Dim val_tmp As String = "<p align = 'justify'>" & resultat_Pape & "<br>"
            contenu_dico = contenu_dico & titre_dictionnaire &
                 "<table width='' border='0'>" &
                 "  <tr>" &
                 "    <td width='39'>&nbsp;</td>" &
                 "    <td width=''>" & val_tmp & "</td>" &
                 "  </tr>" &
                 "</table>" : resultat = resultat + 1
        End If

        ' Choosing the gloss: Woitrain overrides Bailly because it is assigned later, and MLS is
        ' used only when both are empty. The supplement, LSJ, Sophocles and Pape never feed the
        ' gloss.
        Dim definition As String = ""
        If resultat_Bailly <> "" Then definition = resultat_Bailly
        ' Takes the Woitrain text after its first colon: for "λόγος: parole" InStr gives 6, so Mid
        ' starts at 7 and yields " parole". With no colon InStr returns 0, Mid starts at 1 and the
        ' whole entry is kept. The oversized length argument simply reads to the end.
        If resultat_Woitrain <> "" Then definition = Mid(resultat_Woitrain, InStr(resultat_Woitrain, ":", CompareMethod.Binary) + 1, resultat_Woitrain.Length)
        If resultat_Bailly = "" And resultat_Woitrain = "" And resultat_MLS <> "" Then definition = resultat_MLS
        If definition <> "" And Not IsNothing(definition) Then Traitement_Definition_GrecSeptanteEtCorpusGrecs(mot, resultat_Bailly, definition)

        ' An Integer compared with Nothing is compared with 0, so the page is built only when at
        ' least one section was added.
        If resultat <> Nothing Then

            ' The heading shows the word large in blue, with the processed gloss under it in red
            ' italic bold.
            Dim titre_corps_page As String = "<a name = 'menu'><table width='' border='0'><font face = 'SBL Greek' size = '7' color = 'blue'>" & mot & "</font><br><font face = 'Gentium' size = '3' color = 'red'><i><b>" & Trim(definition) & "</b></i><font size = '3'><br>"

            ' The icon menu repeats the section order and links to each section's anchor, so a
            ' dictionary gets an icon here only if it also got a section.
            Dim menu_titre_page As String = "<br>" &
                     "<table width='800' border='0'>" &
                     "  <tr>" &
                     "    <td width='10'>&nbsp;</td>" &
                     "    <td width=''>"
            If resultat_Bailly <> "" Then
                EmplacementDuFichier(207, tableau)
                menu_titre_page = menu_titre_page & " <a title = 'Bailly, Abrégé du Dictionnaire Grec - Français' href = '#BAI'><img src='" & tableau & "' border='0' width='38' height='57'/></a>"
            End If
            If resultat_Complement_Bailly <> "" Then
                EmplacementDuFichier(841, tableau)
                menu_titre_page = menu_titre_page & " <a title = 'Supplément au Bailly abrégé pour le NT et la LXX' href = '#SUP'><img src='" & tableau & "' border='0' width='38' height='57'/></a>"
            End If
            If resultat_Woitrain <> "" Then
                EmplacementDuFichier(838, tableau)
                menu_titre_page = menu_titre_page & " <a title = 'Woitrain, Vocabulaire de Grec Ancien' href = '#WOI'><img src='" & tableau & "' border='0' width='38' height='57'/></a>"
            End If
            If resultat_LSJ <> "" Then
                EmplacementDuFichier(211, tableau)
                menu_titre_page = menu_titre_page & " <a title = 'Liddell-Scott-Jonnes, A Greek English Lexicon' href = '#LSJ'><img src='" & tableau & "' border='0' width='38' height='57'/></a>"
            End If
            If resultat_MLS <> "" Then
                EmplacementDuFichier(644, tableau)
                menu_titre_page = menu_titre_page & " <a title = 'Liddell-Scott, An Intermediate Greek-English Lexicon' href = '#MLS'><img src='" & tableau & "' border='0' width='38' height='57'/></a>"
            End If
            If resultat_Sophocles <> "" Then
                EmplacementDuFichier(233, tableau)
                menu_titre_page = menu_titre_page & " <a title = 'Sophocles, Greek Lexicon of the Roman and Byzantine Periods (From B. C. 146 to A. D. 1100)' href = '#BYZ'><img src='" & tableau & "' border='0' width='38' height='57'/></a>"
            End If
            If resultat_Pape <> "" Then
                EmplacementDuFichier(840, tableau)
                menu_titre_page = menu_titre_page & " <a title = 'Pape, Handwörterbuch der griechischen Sprache' href = '#PAP'><img src='" & tableau & "' border='0' width='38' height='57'/></a>"
            End If

            ' The count printed is resultat, one per non-empty dictionary, e.g. 3 when only
            ' Bailly, LSJ and Pape answered.
            menu_titre_page = menu_titre_page & " </td>" &
                     "  </tr>" &
                     "</table>" &
                     "<table width='' border='0'>" &
                     "  <tr>" &
                     "    <td width='10'>&nbsp;</td>" &
                     "    <td width=''><b>" & resultat.ToString() & "</b> résultats.</td>" &
                     "  </tr>" &
                     "</table><br>"

            ' The trailing empty paragraphs leave room below the last section, so jumping to a
            ' late anchor can bring it toward the top of the view.
            tableau_Html = titre_corps_page & menu_titre_page & "<hr>" & contenu_dico & "<p>&nbsp;</p>" &
                "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>" &
                "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>" &
                "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>"

            ' The page is written to the path obtained with code 198 and then loaded by navigating
            ' to that same path, so saving has to happen before Navigate.
            Dim page_web_maj As String = "" : EmplacementDuFichier(198, page_web_maj)

            ' The style rule removes underlines from links, keeps them black and turns them red on
            ' hover; it applies to the menu icons and section headings.
            EnregistreCeDocument("<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & tableau_Html, page_web_maj)
            frmWeb.ctlWeb.Navigate(page_web_maj)
            frmWeb.MdiParent = frmMain
            ' A fresh icon is loaded from disk on every call.
            Dim ico_frmWeb As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
            ' The Static variable keeps the previous call's icon between calls. That icon is
            ' disposed only after frmWeb has been given the new one, so the form never holds a
            ' disposed icon and each earlier icon is released.
            Static ico_precedente As System.Drawing.Icon
            frmWeb.Icon = ico_frmWeb
            If ico_precedente IsNot Nothing Then ico_precedente.Dispose()
            ico_precedente = ico_frmWeb
            frmWeb.Text = "Dictionnaire de Grec Biblique : " & mot
            frmWeb.Show()
            ' Tiling comes after Show, so the newly shown frmWeb is included in the vertical
            ' layout.
            frmMain.LayoutMdi(MdiLayout.TileVertical)
            frmMain.Info.Text = "Dictionnaire de Grec Biblique : " & mot
            frmMain.Refresh()

            ' Only the dictionary sections are returned, without the heading, menu, padding or
            ' style block.
            html = contenu_dico

        End If
    End Sub

    ''' <summary>
    ''' Keeps each character of definition that occurs in the text read by
    ''' frmMain.ToutLireFichier(808, ...) and drops every other character. For example, if that text
    ''' lacks '&lt;', "a&lt;b" becomes "ab". The file is read on every call and each character is
    ''' checked with Contains. An empty definition comes back empty.
    ''' </summary>
    Public Sub SuppressionToutCaracteresUnis(ByRef definition As String)
        Dim caracteresGrecsUnis As String = "" : frmMain.ToutLireFichier(808, caracteresGrecsUnis)
        Dim caracteresGrecsUnisInspecte As String = "" : Dim definitionNewSansGreccaracteresUnis As String = ""
        ' Mid is 1-based, hence the loop from 1 to Length.
        For compteur As Integer = 1 To definition.Length
            caracteresGrecsUnisInspecte = Mid(definition, compteur, 1)
            If caracteresGrecsUnis.Contains(caracteresGrecsUnisInspecte) Then
                definitionNewSansGreccaracteresUnis = definitionNewSansGreccaracteresUnis & caracteresGrecsUnisInspecte
            End If
        Next
        definition = definitionNewSansGreccaracteresUnis
    End Sub

    ''' <summary>
    ''' Reduces a raw entry to a short gloss by successive cuts. Each InStr(...) &lt;&gt; Nothing
    ''' test means "found", since InStr returns 0 when the text is absent.
    ''' </summary>
    Private Sub Traitement_Definition_GrecSeptanteEtCorpusGrecs(ByVal mot_initial As String, ByVal def_bailly As String, ByRef definition As String)
        ' Drops anything before the first "1<" and keeps the marker itself.
        If InStr(definition, "1<", CompareMethod.Binary) <> Nothing Then
            definition = Mid(definition, InStr(definition, "1<", CompareMethod.Binary), definition.Length)
        End If
        ' Then keeps only the text before the first "<br>".
        If InStr(definition, "<br>", CompareMethod.Binary) <> Nothing Then
            definition = Mid(definition, 1, InStr(definition, "<br>", CompareMethod.Binary) - 1)
        End If
        SuppressionChiffres(definition)
        ' Cuts from the first parenthesis: "parole (de Dieu)" becomes "parole ", which the Trim
        ' below turns into "parole".
        If InStr(definition, "(", CompareMethod.Binary) <> Nothing Then
            definition = Mid(definition, 1, InStr(definition, "(", CompareMethod.Binary) - 1)
        End If
        definition = Trim(definition)
        ' A trailing comma left after trimming is dropped, so "parole," becomes "parole".
        If Strings.Right(definition, 1) = "," Then
            definition = Mid(definition, 1, definition.Length - 1)
        End If
        ' The loop runs at most twice: once on the chosen text, and once more on the Bailly entry
        ' if the first pass leaves nothing.
        Dim repli_bailly_fait As Boolean = False
        Do
            definition = Replace(definition, "<br>", "", 1, -1, CompareMethod.Binary)
            ' Order matters here: 'blue' first becomes 'black', then every 'black' becomes 'red',
            ' so both end up 'red'. Swapping these two lines would leave 'black' behind.
            definition = Replace(definition, "'blue'", "'black'", 1, -1, CompareMethod.Binary)
            definition = Replace(definition, "'black'", "'red'", 1, -1, CompareMethod.Binary)
            ' Keeps only the text before the first semicolon: "parole, discours; raison" becomes
            ' "parole, discours".
            If InStr(definition, ";", CompareMethod.Binary) <> Nothing Then
                definition = Mid(definition, 1, InStr(definition, ";", CompareMethod.Binary) - 1)
            End If
            ' Every occurrence of the headword is removed, so the gloss does not repeat the word
            ' shown above it.
            definition = Replace(definition, mot_initial, "", 1, -1, CompareMethod.Binary)
            SuppressionToutCaracteresUnis(definition)
            definition = Trim(definition)
            definition = Replace(definition, "</b>", "", 1, -1, CompareMethod.Binary)
            definition = Replace(definition, "<b>", "", 1, -1, CompareMethod.Binary)
            ' When the cuts leave nothing and a Bailly entry exists, the loop retries once with
            ' Bailly starting at its first "<br>". Math.Max turns InStr's 0 into 1, so the whole
            ' entry is kept when it has no "<br>". This retried text passes only through the loop
            ' steps, not the "1<", parenthesis, digit or comma steps above. The flag stops a
            ' second retry when Bailly also empties.
            If def_bailly <> "" And definition = "" And Not repli_bailly_fait Then
                definition = Mid(def_bailly, Math.Max(1, InStr(def_bailly, "<br>", CompareMethod.Binary)), def_bailly.Length)
                repli_bailly_fait = True
            Else
                Exit Do
            End If
        Loop
        ' Final clean-up: cut at the first remaining '<', then strip every '/', '\' and '['.
        If InStr(definition, "<", CompareMethod.Binary) <> Nothing Then
            definition = Mid(definition, 1, InStr(definition, "<", CompareMethod.Binary) - 1)
        End If
        definition = Replace(definition, "/", "", 1, -1, CompareMethod.Binary)
        definition = Replace(definition, "\", "", 1, -1, CompareMethod.Binary)
        definition = Replace(definition, "[", "", 1, -1, CompareMethod.Binary)
    End Sub

    ''' <summary>
    ''' Clears frmMain.txtInfosLangue whenever this form loses activation, so that field is left
    ''' empty afterwards.
    ''' </summary>
    Private Sub frmRTF_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        frmMain.txtInfosLangue.Text = ""
    End Sub

    Private Sub frmRTF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

End Class
