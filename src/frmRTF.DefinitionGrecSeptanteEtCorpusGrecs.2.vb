' Builds and shows an HTML page of Greek dictionary entries for one word. It asks seven lexicon
' lookups on frmDicoGR for text and adds a detail section, with a named anchor, for each one that
' returns something. It then builds a menu of icon links that point to those anchors. A short
' gloss is taken from the Bailly, Woitrain or MLS text and cleaned by
' Traitement_Definition_GrecSeptanteEtCorpusGrecs, which relies on SuppressionToutCaracteresUnis
' to filter characters against a list loaded from file key 808. The page is saved to a file and
' shown in frmWeb as an MDI child of frmMain.
Partial Public Class frmRTF
  Inherits System.Windows.Forms.Form

  Private Sub Definition_Grec_SeptanteEtCorpusGrecs_HorsNT(ByVal mot_unicode As String, ByRef def As String, ByRef html As String)


    ' Each lookup below fills its string ByRef, and every later test treats an empty string as
    ' meaning that dictionary has no entry for the word.
    Dim def_lsj As String = "" : Dim def_mls As String = "" : Dim def_bailly As String = "" : Dim def_sophocles As String = "" : Dim def_woitrain As String = "" : Dim html_page As String = "" : Dim def_suppBailly As String = "" : Dim def_pape As String = ""
    Call frmDicoGR.Definition_Bailly_New(mot_unicode, def_bailly)
    Call frmDicoGR.Definition_SupplementBailly(mot_unicode, def_suppBailly)
    Call frmDicoGR.Definition_Woitrain(mot_unicode, def_woitrain)
    Call frmDicoGR.Definition_Sophocles_New(mot_unicode, def_sophocles)
    Call frmDicoGR.Definition_LSJ(mot_unicode, def_lsj)
    Call frmDicoGR.Definition_MLS_New(mot_unicode, def_mls)
    Call frmDicoGR.Definition_Pape(mot_unicode, def_pape)

    ' fic_image is reused for every icon, so each block must call EmplacementDuFichier again
    ' before building its markup.
    Dim fic_image As String = ""
    Dim cmt As String = ""
    Dim html_menu As String = ""
    Dim html_detail As String = ""

    Dim mot_besoin As String = mot_unicode
    ' Counts the detail sections added. The menu below uses the same seven conditions, so this
    ' count always equals the number of menu icons.
    Dim cpted As Integer = 0

    ' Each block follows the same pattern: get the icon path by numeric key, write a header
    ' holding a named anchor and the icon, then put the entry in an indented table. The anchor
    ' names (BAI, SUP, WOI, LSJ, MLS, BYZ, PAP) are the targets of the menu hrefs, so renaming one
    ' means changing its href too.
    If def_bailly <> "" Then
      'Definition Bailly
      Call fctNavigationGenerale.EmplacementDuFichier(CStr(207), fic_image)


      ' Only the Bailly and supplement texts are opened in bold; the other entries are inserted as
      ' plain text.
      Dim cmt_bailly As String = "<p align = 'justify'><b>" & def_bailly & "<br>"
      cmt = "<br> <a name = 'BAI'><p align = 'justify'>" & "<a title = '" & "Bailly" & "' href = '#" & "'><img src='" & fic_image & "' border='0' width='38' height='57' /></a>  " & "<b>Bailly, Abrégé du Dictionnaire Grec - Français" & "</b>"
      html_detail = html_detail & cmt & _
        "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''><br>" & cmt_bailly & "</td>  </tr></table>"
      cpted = cpted + 1

    End If

    If def_suppBailly <> "" Then
      'Definition Supplément au Bailly
      Call fctNavigationGenerale.EmplacementDuFichier(CStr(841), fic_image)


      Dim cmt_bailly2 As String = "<p align = 'justify'><b>" & def_suppBailly & "<br>"
      cmt = "<br> <a name = 'SUP'><p align = 'justify'>" & "<a title = '" & "Supplément au Bailly" & "' href = '#" & "'><img src='" & fic_image & "' border='0' width='38' height='57' /></a>  " & "<b>Supplément au Bailly abrégé pour le NT et la LXX" & "</b>"
      html_detail = html_detail & cmt & _
        "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''><br>" & cmt_bailly2 & "</td>  </tr></table>"
      cpted = cpted + 1

    End If

    If def_woitrain <> "" Then
      'Definition Woitrain
      Call fctNavigationGenerale.EmplacementDuFichier(CStr(838), fic_image)


      Dim cmt_Woitrain As String = "<p align = 'justify'>" & def_woitrain & "<br>"
      cmt = "<br> <a name = 'WOI'><p align = 'justify'>" & "<a title = '" & "Woitrain" & "' href = '#" & "'><img src='" & fic_image & "' border='0' width='38' height='57' /></a>  " & "<b>Woitrain, Vocabulaire de Grec Ancien" & "</b>"
      html_detail = html_detail & cmt & _
        "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & cmt_Woitrain & "</td>  </tr></table>"
      cpted = cpted + 1

    End If

    If def_lsj <> "" Then

      'Definition LSJ
      Call fctNavigationGenerale.EmplacementDuFichier(CStr(211), fic_image)

      Dim cmt_LSJ As String = "<p align = 'justify'>" & def_lsj & "<br>"
      cmt = "<br></b> <a name = 'LSJ'><p align = 'justify'>" & "<a title = '" & "LSJ" & "' href = '#" & "'><img src='" & fic_image & "' border='0' width='38' height='57' /></a>  " & "<b>Liddell-Scott-Jones, A Greek English Lexicon" & "</b>"
      html_detail = html_detail & cmt & _
        "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & cmt_LSJ & "</td>  </tr></table>"
      cpted = cpted + 1

    End If

    If def_mls <> "" Then


      'Definition MLS
      Call fctNavigationGenerale.EmplacementDuFichier(CStr(644), fic_image)

      Dim cmt_MLS As String = "<p align = 'justify'>" & def_mls & "<br>"
      cmt = "<br></b> <a name = 'MLS'><p align = 'justify'>" & "<a title = '" & "MLS" & "' href = '#" & "'><img src='" & fic_image & "' border='0' width='38' " & _
        "height='57' /></a>  " & "<b>Liddell-Scott, An Intermediate Greek-English Lexicon" & "</b>"
      html_detail = html_detail & cmt & _
          "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & cmt_MLS & "</td>" & "  </tr></table>"

      cpted = cpted + 1

    End If

    If def_sophocles <> "" Then

      'Definition Byzantin
      Call fctNavigationGenerale.EmplacementDuFichier(CStr(233), fic_image)


      Dim cmt_Sophocles As String = "<p align = 'justify'>" & def_sophocles & "<br>"
      cmt = "<br></b> <a name = 'BYZ'><p align = 'justify'>" & "<a title = '" & "BYZ" & "' href = '#" & "'><img src='" & fic_image & "' border='0' width='38' height='57' /></a>  " & "<b>Sophocles, Greek Lexicon of the Roman and Byzantine Periods (From B. C. 146 to A. D. 1100)" & "</b>"
      html_detail = html_detail & cmt & _
         "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & cmt_Sophocles & "</td>  </tr></table>"

      cpted = cpted + 1
    End If

    If def_pape <> "" Then
      'Definition Pape
      Call fctNavigationGenerale.EmplacementDuFichier(CStr(840), fic_image)


      Dim cmt_pape As String = "<p align = 'justify'>" & def_pape & "<br>"
      cmt = "<br></b> <a name = 'PAP'><p align = 'justify'>" & "<a title = '" & "PAP" & "' href = '#" & "'><img src='" & fic_image & "' border='0' width='38' height='57' /></a>  " & "<b>Pape, Handwörterbuch der griechischen Sprache" & "</b>"
      html_detail = html_detail & cmt & _
       "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & cmt_pape & "</td>  </tr></table>"

      cpted = cpted + 1

    End If

    '------------------------------------------------------------------------------------
    'on traite la définition du mot...
    Dim rubrique As String = ""

    ' Picks the gloss source in order of precedence. Woitrain overrides Bailly when both exist,
    ' and MLS is used only when both of those are empty.
    If def_bailly <> "" Then
      rubrique = def_bailly
    End If
    If def_woitrain <> "" Then
      ' Keeps the text after the first colon, so "λόγος : parole" becomes " parole". With no
      ' colon, InStr gives 0 and Mid starts at 1, so the whole text is kept.
      rubrique = Mid(def_woitrain, InStr(def_woitrain, ":") + 1, def_woitrain.Length)
    End If

    If def_bailly = "" And def_woitrain = "" And def_mls <> "" Then

      rubrique = def_mls
    End If


    ' The gloss is cleaned in place because the parameter is ByRef, and the cleaned value is what
    ' the menu header shows.
    If rubrique <> "" And Not IsNothing(rubrique) Then
      Traitement_Definition_GrecSeptanteEtCorpusGrecs(mot_besoin, def_bailly, rubrique)

    End If

    ' When no dictionary returned text, nothing is built or shown, and html keeps whatever value
    ' the caller passed in.
    If cpted <> 0 Then

      'CONSTRUCTION DE LA PARTIE MENU

      html_menu = "<a name = 'menu'><table width='' border='0'>" & _
                    "<font face = '" & "SBL Greek" & "' " & _
                  "size = '" & "7" & "' " & _
                  "color = '" & "blue" & "'>" & mot_besoin & "</font><br>" & _
      "<font face = '" & "Gentium" & "' " & _
                  "size = '" & "3" & "' " & _
                  "color = '" & "red" & "'>" & "<i><b>" & Trim(rubrique) & "</b></i><font size = '" & "3" & "'>" & _
      "<br>"

      ' Opens the icon menu row; each icon link added below jumps to the matching anchor in
      ' html_detail.
      Dim menu As String = "<br><table width='800' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>"

      ' The menu reuses the same icon keys as the detail headers, so each icon looks the same in
      ' both places.
      If def_bailly <> "" Then
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(207), fic_image)
        menu = menu & " <a title = '" & "Bailly, Abrégé du Dictionnaire Grec - Français" & "' href = '#BAI'><img src='" & fic_image & "' border='0' width='38' " & _
                 "height='57'/></a>"

      End If

      If def_suppBailly <> "" Then
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(841), fic_image)
        menu = menu & " <a title = '" & "Supplément au Bailly abrégé pour le NT et la LXX" & "' href = '#SUP'><img src='" & fic_image & "' border='0' width='38' " & _
                  "height='57'/></a>"

      End If

      If def_woitrain <> "" Then
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(838), fic_image)
        menu = menu & " <a title = '" & "Woitrain, Vocabulaire de Grec Ancien" & "' href = '#WOI'><img src='" & fic_image & "' border='0' width='38' " & _
                  "height='57'/></a>"

      End If


      If def_lsj <> "" Then
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(211), fic_image)
        menu = menu & " <a title = '" & "Liddell-Scott-Jonnes, A Greek English Lexicon" & "' href = '#LSJ'><img src='" & fic_image & "' border='0' width='38' " & _
                  "height='57'/></a>"

      End If

      If def_mls <> "" Then


        'Definition MLS
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(644), fic_image)

        menu = menu & " <a title = '" & "Liddell-Scott, An Intermediate Greek-English Lexicon" & "' href = '#MLS'><img src='" & fic_image & "' border='0' width='38' " & _
                  "height='57'/></a>"

      End If

      If def_sophocles <> "" Then


        'Definition Byzantin
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(233), fic_image)

        menu = menu & " <a title = '" & "Sophocles, Greek Lexicon of the Roman and Byzantine Periods (From B. C. 146 to A. D. 1100)" & "' href = '#BYZ'><img src='" & fic_image & "' border='0' width='38' " & _
                  "height='57'/></a>"

      End If

      If def_pape <> "" Then


        'Definition Pape
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(840), fic_image)

        menu = menu & " <a title = '" & "Pape, Handwörterbuch der griechischen Sprache" & "' href = '#PAP'><img src='" & fic_image & "' border='0' width='38' " & _
                  "height='57'/></a>"

      End If


      ' Closes the menu and prints the section count. For example, if only Bailly and LSJ matched,
      ' cpted is 2 and the page reads "2 résultats".
      menu = menu & " </td>  </tr></table>" & _
        "<table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b>" & cpted.ToString & "</b> résultats.</td>  </tr></table>" & _
                "<br>"

      ' The page is the header, then the menu, a rule and the detail sections, followed by a run
      ' of empty paragraphs that leave blank space below the last section.
      html_page = html_menu & menu & "<hr>" & html_detail & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>"

      'Chargement de la page web
      Dim ficweb As String = ""
      ' The output path comes from file key 198, so each call overwrites the page written by the
      ' previous call.
      Call fctNavigationGenerale.EmplacementDuFichier(CStr(198), ficweb)
      ' Prepended CSS makes the links black and not underlined in every state, and red on hover.
      Dim surligner_liens As String = "<style>A:link {text-decoration:none; color:black } " & _
               "A:visited {text-decoration:none; color:black } " & _
              "A:hover {text-decoration:none; color:red}</style>"

      fctNavigationGenerale.EnregistreCeDocument(surligner_liens & html_page, ficweb)

      ' Navigation happens only after EnregistreCeDocument has written the file, so the browser
      ' loads the new content.
      frmWeb.ctlWeb.Navigate(ficweb)
      frmWeb.MdiParent = frmMain
      ' A new Icon is loaded from the application folder on every call; a missing file would make
      ' this constructor fail.
      Dim larg_icone As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
      frmWeb.Icon = larg_icone
      frmWeb.Text = "Dictionnaire de Grec Biblique : " & mot_besoin


      frmWeb.Show()
      frmMain.LayoutMdi(MdiLayout.TileVertical)
      frmMain.Info.Text = "Dictionnaire de Grec Biblique : " & mot_besoin
      frmMain.Refresh()
      ' The caller gets only the detail sections, without the menu, the CSS or the padding.
      html = html_detail
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds the text, keeping only the characters that appear in the list loaded from file key
  ''' 808 and preserving their order. An empty input stays empty, and an empty list removes
  ''' everything.
  ''' </summary>
  Public Sub SuppressionToutCaracteresUnis(ByRef definition As String)
    Dim ls_UTF16 As String = ""
    Call frmMain.ToutLireFichier(808, ls_UTF16)
    Dim un_caract As String = ""
    Dim definition_ss_caract_unis As String = ""

    'on vérifie si le caractere est UTF-16, sinon, on ne le retient pas...
    For i As Integer = 1 To definition.Length
      ' Mid works on UTF-16 code units, so each half of a surrogate pair is checked separately.
      un_caract = Mid(definition, i, 1)
      ' For example, if the list holds "a" and "b" but not "x", then "axb" becomes "ab".
      If ls_UTF16.Contains(un_caract) = True Then
        definition_ss_caract_unis = definition_ss_caract_unis & un_caract
      End If
    Next
    definition = definition_ss_caract_unis
  End Sub

  ''' <summary>
  ''' Shortens a dictionary entry to a short gloss in place. It cuts at markers in a fixed order,
  ''' then strips the headword, tags and any character not in the allowed list. If that leaves
  ''' nothing, it falls back to the Bailly text once.
  ''' </summary>
  Private Sub Traitement_Definition_GrecSeptanteEtCorpusGrecs(ByVal mot_initial As String, ByVal def_bailly As String, ByRef definition As String)

    '_________________________________________________________________________________________________________

    If (CInt(InStr(definition, "1<")) <> 0) = True Then
      ' Starts the text at the first "1<", keeping that marker, so "x 1<b>y" becomes "1<b>y".
      definition = Mid(definition, CInt(InStr(definition, "1<")), definition.Length)
    End If

    If CInt(InStr(definition, "<br>")) <> 0 Then
      ' Keeps only what comes before the first line break.
      definition = Mid(definition, 1, CInt(InStr(definition, "<br>")) - 1)
    End If

    Call fctNavigationGenerale.SuppressionChiffres(definition)

    ' Drops everything from the first opening parenthesis onward.
    If CInt(InStr(definition, "(")) <> 0 Then
      definition = Mid(definition, 1, CInt(InStr(definition, "(")) - 1)
    End If

    definition = Trim(definition)

    ' Removes one trailing comma left by the earlier cuts.
    If Microsoft.VisualBasic.Right(definition, 1) = "," Then
      definition = Mid(definition, 1, definition.Length - 1)
    End If

    ' Each pass cleans the text further. The first pass that ends empty while a Bailly entry exists
    ' restarts from the Bailly text, and any other pass leaves the loop.
    While True

      definition = Replace(definition, "<br>", "")
      ' These two replacements run in order, so 'blue' becomes 'black' and then 'red'; both
      ' colours end up as 'red'.
      definition = Replace(definition, "'blue'", "'black'")
      definition = Replace(definition, "'black'", "'red'")

      ' Keeps only the first clause before a semicolon.
      If CInt(InStr(definition, ";")) <> 0 Then
        definition = Mid(definition, 1, CInt(InStr(definition, ";")) - 1)
      End If

      ' Removes every occurrence of the headword itself, so the gloss does not repeat the word.
      definition = Replace(definition, mot_initial, "")

      Call SuppressionToutCaracteresUnis(definition)

      definition = Trim(definition)

      definition = Replace(definition, "</b>", "")
      definition = Replace(definition, "<b>", "")


      ' If no <br> is found, InStr gives 0 and Math.Max makes the start 1, so the whole Bailly
      ' text is used. Clearing def_bailly, which is ByVal and local here, lets a second empty pass
      ' leave the loop.
      If def_bailly <> "" And definition = "" Then
        'on détermine le mot racine, et là, on peut tenter de reperer le mot dans la def du Bailly...
        Dim premiere_reponse As String = Mid(def_bailly, Math.Max(1, InStr(def_bailly, "<br>")), def_bailly.Length)

        definition = premiere_reponse
        def_bailly = ""
      Else
        Exit While
      End If

    End While

    ' Drops everything from the first remaining tag onward.
    If CInt(InStr(definition, "<")) <> 0 Then
      definition = Mid(definition, 1, CInt(InStr(definition, "<")) - 1)
    End If

    ' Removes slashes, backslashes and opening brackets; a closing "]" is not removed.
    definition = Replace(definition, "/", "")
    definition = Replace(definition, "\", "")
    definition = Replace(definition, "[", "")

  End Sub

  ''' <summary>
  ''' Clears the language info text on frmMain whenever focus leaves this form.
  ''' </summary>
  Private Sub frmRTF_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Leave
    frmMain.txtInfosLangue.Text = ""

  End Sub
End Class
