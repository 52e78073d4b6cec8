' Builds HTML note pages for a single Bible reference from three commentary sources and writes
' each page to its own output file through fctNavigationGenerale.EnregistreCeDocument. Each
' Ajouter_*_Threading method resolves its input and output paths from numeric codes via
' EmplacementDuFichier, extracts the entry for the reference, rewrites its markup into font, sup
' and anchor tags, and writes "Aucune entrée." when nothing usable was found.
' Scripturize_Threading is run on the NBS and annotated-Bible pages to turn verse references into
' "#*LSG_" links. TraitementImageNBS_Threading turns "==> figure" markers in NBS lines into image
' links. The methods share no fields; all data passes through parameters and local strings.
Imports System.IO
Imports System.Text.RegularExpressions


Partial Public Class frmMain
  Inherits Form



#Region "CHAPITRE NET"

  ''' <summary>
  ''' Finds the first line of the NET notes file that starts with the reference, converts its markup
  ''' to HTML and writes the result under a title header to the file for code 388.
  ''' </summary>
  Private Sub Ajouter_NETNotes_Threading(ByVal mot As String) 'NET_Notes : 387

    Dim aouvrir As String = ""
    fctNavigationGenerale.EmplacementDuFichier(387, aouvrir)

    Dim myStreamReader As StreamReader
    myStreamReader = New StreamReader(aouvrir)

    Dim fichierRegard As String = ""

    ' The trailing space stops a reference from matching a longer one that shares its prefix: for
    ' mot "A 3:1", "A 3:16 ..." does not start with "A 3:1 ".
    Dim monStr As String = mot & " " 'Binding and Loosing 

    Dim vs As String = ""
    Dim monTexteComplet As String = ""
    Dim monTexteAInserer As String = ""

    Try
      Do While myStreamReader.Peek() <> -1
        fichierRegard = myStreamReader.ReadLine()
        ' Only the first matching line is kept; the loop ends there.
        If Strings.Left(fichierRegard, monStr.Length) = monStr Then 'Binding and Loosing
          monTexteComplet = fichierRegard
          Exit Do
        End If
      Loop
    Catch ex As Exception
      fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
    End Try

    myStreamReader.Close()


    ' A matching line with no "<" counts as having no note, so the page gets "Aucune entrée.".
    If InStr(monTexteComplet, "<", CompareMethod.Binary) = 0 Then monTexteComplet = ""


    Dim MonLien As String = "<link b=" & Chr(34)
    If monTexteComplet <> "" Then
      'C'est la partie qui prend en considération que c'est elle qui a trouvé la note 'et non pas la méthode "Ajouter_BibleAnnotée"   
      '----------------------------------------------------------------------------------------------------------------------------------
      vs = "x"
      Try
        'Enlever le surplus de texte
        '---------------------------------------------
        If InStr(monTexteComplet, "@", CompareMethod.Binary) <> 0 Then
          ' Keeps the text up to three characters before the first "@". If "@" is at position 10,
          ' Mid keeps characters 1 to 7, which drops the two characters before it and the "@"
          ' itself.
          monTexteComplet = Mid(monTexteComplet, 1, InStr(monTexteComplet, "@", CompareMethod.Binary) - 3)
        End If

        'Remplacer les caractères pour que la divine maîtrise puisse s'exprimer dans ce document
        '---------------------------------------------------------------------------------------
        monTexteComplet = Replace(monTexteComplet, vbNewLine, vbNewLine & "<br>")


        monTexteComplet = Trim(monTexteComplet)


        'Remplacer les notes de bas de pages 12:45 et indiquer leur importance <N0>2<1>2<2>2 etc
        '-----------------------------------------------------------------------------------------
        monTexteComplet = Replace(monTexteComplet, "<N", "<sup><b>")
        ' Together with the "<N" rewrite, these close superscript footnote numbers. "<N12>"
        ' becomes "<sup><b>12>", and the "2>" rule then gives "<sup><b>12</b></sup>". Every
        ' "digit>" in the text gets the same rewrite.
        monTexteComplet = Replace(monTexteComplet, "0>", "0</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "1>", "1</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "2>", "2</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "3>", "3</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "4>", "4</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "5>", "5</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "6>", "6</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "7>", "7</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "8>", "8</b></sup>")
        monTexteComplet = Replace(monTexteComplet, "9>", "9</b></sup>")


        'Remplacer les caractères pour que la divine maîtrise puisse s'exprimer dans ce document
        '---------------------------------------------------------------------------------------
        monTexteComplet = Replace(monTexteComplet, "<h>", "<font face = 'Bwhebb' size = '5'>")
        ' Each closing font marker opens the default Gentium font again instead of closing a font
        ' tag.
        monTexteComplet = Replace(monTexteComplet, "</h>", "<font face = 'Gentium' size = '3'>")
        monTexteComplet = Replace(monTexteComplet, "<H>", "<font face = 'Bwhebb' size = '5'>")
        monTexteComplet = Replace(monTexteComplet, "</H>", "<font face = 'Gentium' size = '3'>")
        monTexteComplet = Replace(monTexteComplet, "<g>", "<font face = 'Bwgrkn' size = '3'>")
        monTexteComplet = Replace(monTexteComplet, "</g>", "<font face = 'Gentium' size = '3'>")
        monTexteComplet = Replace(monTexteComplet, "}", "")
        monTexteComplet = Replace(monTexteComplet, "{", "")
        monTexteComplet = Replace(monTexteComplet, "</>", "</a>")
        monTexteComplet = Replace(monTexteComplet, "@", "")
        ' Turns `<link b="REF">` into an anchor whose href is "#*NET_REF". Combined with the "</>"
        ' rule above, `<link b="X">t</>` becomes a complete `<a title = "Consulter ce verset" href
        ' = "#*NET_X">t</a>`.
        monTexteComplet = Replace(monTexteComplet, MonLien, "<a title = " & Chr(34) & "Consulter ce verset" & Chr(34) & " href = " & Chr(34) & "#*NET_")


      Catch ex As Exception
      End Try

    Else
      ' Empty vs is the flag that makes the output section write "Aucune entrée." in place of the
      ' note text.
      vs = "" 'sert à voir si le document contient des notes
    End If

    'C'est cette partie qui se charge scriptuariser et d'inscrire ce texte tel que mentionné ci-haut.
    '----------------------------------------------------------------------------------------------------
    Dim imgDoc As String = ""


    Try

      fctNavigationGenerale.EmplacementDuFichier(285, imgDoc)

      ' imgDoc is the icon path resolved for code 285; the "#menu" link and the 'NETBIBLE' anchor
      ' frame the section.
      Dim monTitre As String = "<a name = 'NETBIBLE'><a href = '#menu'><img alt = 'NET Bible, Notes' src='" & imgDoc & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  NET Bible, Notes</font><font face = 'Gentium' size = '3'></b> "
      If vs = "" Then
        monTexteComplet = "<br>Aucune entrée."
      End If
      monTexteComplet = monTitre & "<br><font face= 'Gentium' size = '3'>" & monTexteComplet & "</b><font color = 'black'>"


      Dim playCeFichier As String = ""
      fctNavigationGenerale.EmplacementDuFichier(388, playCeFichier)
      fctNavigationGenerale.EnregistreCeDocument(monTexteComplet, playCeFichier)

    Catch ex As Exception
    End Try


  End Sub

#End Region

#Region "NBS NOTES"


  ''' <summary>
  ''' Gathers the NBS note lines for the reference from a per-book text file, turns figures into
  ''' image links, colours parenthesised text, scripturizes the result and writes it to the file for
  ''' code 390.
  ''' </summary>
  Private Sub Ajouter_NBSNotes_Threading(ByVal mot As String)
    'Calculer l'emplacement des fichiers de notes NBS
    '----------------------------------------------------------------------
    Dim aouvrir As String = ""
    fctNavigationGenerale.EmplacementDuFichier(391, aouvrir)
    Dim temp_mot As String = ""
    Dim temp_aouvrir As String = Mid(mot, 1, 3)
    fctNavigationGenerale.DecodeAbrev(temp_mot, temp_aouvrir)
    ' The file name is the name that DecodeAbrev returns for the first three characters of mot,
    ' placed under the folder for code 391. The method ends silently if that file is missing.
    aouvrir = aouvrir & "\" & temp_mot & ".txt"


    'Vérifier si le fichier existe
    '-----------------------------------------------------
    If System.IO.File.Exists(aouvrir) Then
    Else
      Exit Sub
    End If


    Dim MyStreamReader As StreamReader
    MyStreamReader = New StreamReader(aouvrir)

    Dim ligne As String = ""
    ' The search key is mot from its fourth character on, followed by " (NBS_Notes)". For mot
    ' "XYZ5" the key is "5 (NBS_Notes)", and any line containing it is accepted.
    Dim MonStr As String = Mid(mot, 4, mot.Length) & " (NBS_Notes)"
    Dim x As String = ""
    Dim VersetRetenu As String = ""

    Try
      Do While MyStreamReader.Peek() <> -1

        ligne = MyStreamReader.ReadLine()

        ligne = Trim(ligne)

        If InStr(ligne, MonStr, CompareMethod.Binary) <> 0 Then
          'J'ai trouvé mon verset

          Do While MyStreamReader.Peek() <> -1

            'Get the next line for evaluation
            '-----------------------------------------
            ligne = MyStreamReader.ReadLine()


            ' Collection stops at the next "(NBS_Notes)" heading or at a line containing "¶ ".
            If InStr(ligne, "(NBS_Notes)", CompareMethod.Binary) <> 0 Or InStr(ligne, "¶ ", CompareMethod.Binary) <> 0 Then Exit Do  'Stop evaluation when get to the 1st verse of the next chapter

            'Si la ligne n'est pas vide, elle est évaluée
            '---------------------------------------------------------
            If ligne <> "" Then

              'Traiter les images si oui, en faire des liens
              '-----------------------------------------------------------------
              TraitementImageNBS_Threading(ligne)

              'Continue to get next chapter verses until he reaches another chapter break. Stop at this point.
              '-----------------------------------------------------------------------------------------------
              If IsNumeric(Mid(ligne, 1, 1)) Then Exit Do

              ' The figure rewrite has already run on ligne, so image links are stored here. A
              ' non-empty line that starts with a digit ends the collection before it is added.
              VersetRetenu = VersetRetenu & vbNewLine & ligne


            End If

          Loop
          ' Only the first heading that matches is processed.
          Exit Do
        Else
          'Evaluate the next line
          '-----------------------
        End If

      Loop
    Catch ex As Exception
      fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
    End Try

    MyStreamReader.Close()


    Dim MotAChercher As String = "{==> NBS_Notes " & Chr(34)
    Dim MotARemplacer As String = Chr(34) & "}"


    'Traiter les images si oui, en faire des liens
    '------------------------------------------------
    Dim tmp() As String = VersetRetenu.Split(New String() {vbNewLine}, StringSplitOptions.None)
    VersetRetenu = ""
    ' Second pass over the collected lines. Lines already turned into image links no longer
    ' contain "==> figure", so TraitementImageNBS_Threading returns without changing them.
    For iaBibleIno = LBound(tmp) To UBound(tmp)
      ligne = tmp(iaBibleIno)

      'Traiter les images si oui, en faire des liens
      '-----------------------------------------------------------------
      ligne = Trim(ligne)
      If ligne <> "" Then TraitementImageNBS_Threading(ligne)

      VersetRetenu = VersetRetenu & vbNewLine & ligne
    Next iaBibleIno


    'C'est la partie qui prend en considération que c'est elle qui a trouvé la note 'et non pas la méthode "Ajouter_BibleAnnotée"
    '----------------------------------------------------------------------------------------------------------------------------------
    If VersetRetenu = "" Or Not VersetRetenu.Length > 4 Then
      x = ""
    Else
      x = "x"
      Try
        VersetRetenu = Replace(VersetRetenu, vbNewLine, vbNewLine & "<br>")


        'Mettre en couleur le texte entre parenthèses
        '--------------------------------------------
        VersetRetenu = Replace(VersetRetenu, "(", "(<font color = 'blue'>")

        ' The "(" rule runs first and adds no parentheses of its own, so this rule only affects
        ' closing parentheses from the source text.
        VersetRetenu = Replace(VersetRetenu, ")", "<font color = 'black'>)")


        VersetRetenu = Trim(VersetRetenu)
        VersetRetenu = Replace(VersetRetenu, MotAChercher, "</b> Note de ")
        ' Turns the `{==> NBS_Notes "...."}` wrappers into a "Note de" label by removing the
        ' brace-and-quote delimiters.
        VersetRetenu = Replace(VersetRetenu, MotARemplacer, "</b>")
        VersetRetenu = Replace(VersetRetenu, vbNewLine, vbNewLine & "<br>")

      Catch ex As Exception
      End Try
    End If

    'C'est cette partie qui se charge scriptuariser et d'inscrire ce texte tel que mentionné ci-haut.
    '----------------------------------------------------------------------------------------------------
    Dim imgDoc As String = ""
    Try

      ' Collapses doubled breaks created by the repeated newline-to-"<br>" rewrites. Each pass
      ' merges pairs, so two passes reduce a run of four "<br>" to one.
      VersetRetenu = Replace(VersetRetenu, "<br><br>", "<br>")
      VersetRetenu = Replace(VersetRetenu, "<br><br>", "<br>")
      VersetRetenu = Replace(VersetRetenu, vbNewLine & "<br>" & vbNewLine, "")
      fctNavigationGenerale.EmplacementDuFichier(389, imgDoc)

      VersetRetenu = "<a name = 'NBSNOTES'><a href = '#menu'><img alt = 'Nouvelle Bible Segond, Notes' src='" & imgDoc & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Nouvelle Bible Segond, Notes</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & VersetRetenu & "</b><font color = 'black'>"
      ' The header built on the line above is discarded when no note was found, so an empty result
      ' is only "<br>Aucune entrée.", which Scripturize_Threading then leaves unchanged.
      If x = "" Then
        VersetRetenu = "<br>Aucune entrée."
      End If

      Dim playCeFichier As String = ""

      'Scripturiser les versets contenues dans le document
      '----------------------------------------------------
      Try
        Scripturize_Threading(VersetRetenu)
      Catch ex As Exception
      End Try

      fctNavigationGenerale.EmplacementDuFichier(390, playCeFichier)
      fctNavigationGenerale.EnregistreCeDocument(VersetRetenu, playCeFichier)

    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Rewrites ligne in place when it contains a "==&gt; figure NAME" marker. The marker becomes
  ''' "&lt;br&gt;", and NAME is replaced by a 150×200 image link to "pics\iNAME.jpg" under the
  ''' folder for code 391.
  ''' </summary>
  Private Sub TraitementImageNBS_Threading(ByRef ligne As String)
    Try

      If InStr(ligne, "==> figure", CompareMethod.Binary) = 0 Then Exit Sub


      'Récupérer le nom du fichier
      '-----------------------------
      Dim imgDoc As String = Mid(ligne, InStr(ligne, "==> figure ", CompareMethod.Binary), ligne.Length)
      imgDoc = Replace(imgDoc, "==> figure ", "")
      ligne = Replace(ligne, "==> figure", "<br>")


      'Récupérer le texte de base de l'image "==> figure Chaîne de nouilles.jpg"
      'traiter l'image
      '----------------------------------------------------------------------------
      imgDoc = "i" & Trim(imgDoc) & ".jpg"
      Dim playCeFichier As String = ""
      fctNavigationGenerale.EmplacementDuFichier(391, playCeFichier)
      playCeFichier = playCeFichier & "\pics\" & imgDoc


      'Créer le lien image
      '-------------------
      Dim str As String = "<a border = '0' href = '" & playCeFichier & "'><img src=" & Chr(39) & playCeFichier & Chr(39) & " alt=" & Chr(39) & Chr(39) & " height=" & Chr(39) & "200" & Chr(39) & " width=" & Chr(39) & "150" & Chr(39) & " /> </a>"


      'Remplacer le texte par le lien image
      '---------------------------------------
      imgDoc = Mid(imgDoc, 2, InStr(imgDoc, ".", CompareMethod.Binary) - 1)
      ' Recovers the bare name to replace in ligne. For "==> figure Carte", imgDoc is
      ' "iCarte.jpg", the first "." is at 7, Mid(imgDoc, 2, 6) gives "Carte.", and removing the
      ' dot leaves "Carte".
      imgDoc = Replace(imgDoc, ".", "")

      ligne = Replace(ligne, imgDoc, str)


      ligne = ligne

    Catch ex As Exception
    End Try

  End Sub

#End Region

#Region "CHAPITRE BIBLE ANNOTÉE"

  ''' <summary>
  ''' Cuts the annotation block for one verse out of a Godet/Bonnet HTML source, recolours it,
  ''' scripturizes it and writes it to the file for code 375. New Testament books and Old Testament
  ''' books are read from different files and use different verse markers.
  ''' </summary>
  Private Sub Ajouter_BibleAnnotee_Threading(ByVal mot As String) '374
    Dim nSelectedChapter As String = ""
    Dim nom_fichier As String = ""

    Dim leChapitre As String = ""
    Dim leVoisinage As String = ""

    Dim simpleText As String = ""
    Dim hasGBNotes As String = ""

    nom_fichier = Mid(mot, 1, 3)
    fctNavigationGenerale.DecodeAbrev(nSelectedChapter, nom_fichier)
    Dim versetFound As String = Mid(mot, InStr(mot, " ", CompareMethod.Binary) + 1, mot.Length)
    Dim versetInTitle As String = Mid(versetFound, 1, InStr(mot, ":", CompareMethod.Binary) - 1)

    Dim vMotAChercher As String = Mid(mot, InStr(mot, ":", CompareMethod.Binary) + 1, mot.Length)

    If InStr(versetInTitle, ":", CompareMethod.Binary) <> 0 Then versetInTitle = Mid(versetInTitle, 1, InStr(versetInTitle, ":", CompareMethod.Binary) - 1)


    'Trouver le fichier qui contient mon chapitre
    '--------------------------------------------
    fctNavigationGenerale.BibleAnnotee_RefFichier(nSelectedChapter, versetInTitle, leVoisinage)

    leVoisinage = Replace(leVoisinage, "_pl.html", "")


    Dim LeFichierPlayList As String = nSelectedChapter


    Dim NTTemp As String = ""
    Dim boolTemp As Boolean = False
    ' ATouNT2 sets NTTemp, and the value "NT" selects the New Testament markers and file below.
    ATouNT2(LeFichierPlayList, NTTemp, boolTemp)



    Dim determine_ElementToFind2 As String = ""

    Dim MyVoisinage As StreamReader
    Dim contenuHtml As String = ""



    Dim ElementToFind1 As String = ""

    If NTTemp = "NT" Then 'C'est le NT

      ' The NT start marker holds both chapter and verse, for example `<font
      ' class="cp">3</font><font class="vs">.16</font>`. The block ends at the next `<font
      ' class="cp"`.
      ElementToFind1 = "<font class=" & Chr(34) & "cp" & Chr(34) & ">" & versetInTitle & "</font><font class=" & Chr(34) & "vs" & Chr(34) & ">." & vMotAChercher & "</font>"
      determine_ElementToFind2 = "<font class=" & Chr(34) & "cp" & Chr(34)

      MyVoisinage = New StreamReader("modules\[COMMENTAIRES] Commentaires\BIBLE ANNOTEE\" & nSelectedChapter & ".txt")

    Else 'C'est l'AT

      ' The OT file is the one named by BibleAnnotee_RefFichier, and only verse numbers in `<div
      ' class="num">` elements delimit its blocks.
      ElementToFind1 = "<div class=" & Chr(34) & "num" & Chr(34) & ">" & vMotAChercher & "</div>"
      determine_ElementToFind2 = "<div class=" & Chr(34) & "num" & Chr(34) & ">"

      MyVoisinage = New StreamReader("modules\[COMMENTAIRES] Commentaires\BIBLE ANNOTEE\" & leVoisinage)
    End If
    contenuHtml = MyVoisinage.ReadToEnd
    MyVoisinage.Close()


    ' Normalizes "class =" and "class= " spacing so the quoted markers above can match the source
    ' text literally.
    contenuHtml = Replace(contenuHtml, "class =", "class=")
    contenuHtml = Replace(contenuHtml, "class= ", "class=")
    contenuHtml = Replace(contenuHtml, "class=", "class=")


    Try
      ' Starting one character after the marker drops its leading "<", so the end-marker search
      ' below cannot find the start marker itself. If the marker is absent, InStr returns 0 and
      ' the whole text is kept.
      contenuHtml = Mid(contenuHtml, InStr(contenuHtml, ElementToFind1, CompareMethod.Binary) + 1)
      ' If no end marker follows, the length is -1 and Mid throws. The catch logs the error, and
      ' contenuHtml keeps everything from the start marker on.
      contenuHtml = Mid(contenuHtml, 1, InStr(contenuHtml, determine_ElementToFind2, CompareMethod.Binary) - 1)

      simpleText = contenuHtml


      ' The verse number cell is skipped by starting at the first "<td".
      contenuHtml = Mid(contenuHtml, InStr(contenuHtml, "<td", CompareMethod.Binary))

    Catch ex As Exception
      fctGestionDesErreurs.BP_Log("Ajouter_BibleAnnotee : " & ex.Message & vbNewLine & ex.StackTrace)
    End Try

    contenuHtml = Replace(contenuHtml, "class=" & Chr(34) & "eph" & Chr(34) & ">", ">" & "<font color = 'blue'>")
    contenuHtml = Replace(contenuHtml, "class=" & Chr(34) & "ref" & Chr(34) & ">", ">" & "<font color = 'green'>")
    contenuHtml = Replace(contenuHtml, "<small>", "<font color ='green'>")
    contenuHtml = Replace(contenuHtml, "</small>", "</font>")

    '-----------------------------------------------------------------------
    If NTTemp = "NT" Then 'C'est le NT

      contenuHtml = Replace(contenuHtml, "<em>", "<font color = 'blue'>")
      contenuHtml = Replace(contenuHtml, "</em>", "</font>")

      contenuHtml = Replace(contenuHtml, "class=" & Chr(34) & "tr" & Chr(34) & ">", ">" & "<font color = 'blue'>")

      contenuHtml = Replace(contenuHtml, "</td>", "</font></td>")

      ' NT blocks are cut off at the first "<table" that follows.
      If InStr(contenuHtml, "<table", CompareMethod.Binary) <> 0 Then contenuHtml = Mid(contenuHtml, 1, InStr(contenuHtml, "<table", CompareMethod.Binary) - 1)

    End If
    '-----------------------------------------------------------------------

    leChapitre = "<font class = 'interface' face = 'Gentium' size = '3'>" & contenuHtml & "</font>"

    'Mettre le texte trouvé en format web.
    '-----------------------------------------------
    leChapitre = "<br /><a class='interface' name='BA'><img alt='Godet & Bonnet, La Bible Annotée' src='../../tools\pics\versions\BA.jpg' width='38' height='57' border='0'/></a><b><font class='interface' size='3'>  <a href = '#'>Godet, Bible Annotée</a></font><font face='Gentium' size='3'></b><br /><span class = 'interface'><font class = 'interface' face = 'Gentium' size = '3'>" & leChapitre & "<span>"

    'Scriptuariser le texte obtenu
    '-----------------------------------------
    Scripturize_Threading(leChapitre)


    ' simpleText, which is what gets written, is set to the scripturized page only when some
    ' content was extracted.
    If Trim(contenuHtml) <> "" Then
      simpleText = leChapitre
      hasGBNotes = "x"
    Else
      hasGBNotes = ""
    End If


    Dim imgDoc As String = ""
    Try

      fctNavigationGenerale.EmplacementDuFichier(374, imgDoc)
      If hasGBNotes = "" Then simpleText = "<br>Aucune entrée."

      Dim playCeFichier As String = ""
      fctNavigationGenerale.EmplacementDuFichier(375, playCeFichier)
      fctNavigationGenerale.EnregistreCeDocument(simpleText, playCeFichier)

    Catch ex As Exception
    End Try


  End Sub

#End Region


#Region "SCRIPTURIZE"

  ''' <summary>
  ''' Turns every verse reference found in ligne into a link to "#*LSG_ref", using a regular
  ''' expression read from the file for code 887. ligne is changed in place, and pages holding
  ''' "Aucune entrée" are left untouched.
  ''' </summary>
  Private Sub Scripturize_Threading(ByRef ligne As String)
    'Déterminer si la ligne de comporte pas la mention " Aucune entrée"
    '-------------------------------------------------------------------
    If InStr(ligne, "Aucune entrée", CompareMethod.Binary) <> 0 Then Exit Sub


    Dim countVersesFound As Integer = 0
    Dim laListe As String = ""
    Dim unverset As String = ""
    Dim unLink As String = ""


    'Remplacer les entités HTML des caractères accentués
    '-----------------------------------------------------
    ligne = Replace(ligne, "&eacute;", "é")
    ' Decoding these entities lets the pattern match accented book names written as HTML entities.
    ligne = Replace(ligne, "&egrave;", "è")
    ligne = Replace(ligne, "&euml;", "ë")
    ligne = Replace(ligne, "&iuml;", "ï")


    'Charger la liste des livres
    '-------------------------------
    Dim VersetFind As String = ""

    Dim sFile As String = ""
    fctNavigationGenerale.EmplacementDuFichier(887, sFile)

    fctNavigationGenerale.LitToutCeDocument(sFile, VersetFind)

    ligne = Trim(ligne)
    If ligne = "" Then Exit Sub

    Try
      Dim regex As New Regex(VersetFind, RegexOptions.IgnoreCase Or RegexOptions.Multiline)

      'éliminer tous accents typographique pour que la recherche ne soit pas infructueuse.
      '-----------------------------------------------------------------------------------
      'Get the matches.
      '----------------
      Dim matches As MatchCollection = regex.Matches(Replace(ligne, "é", "e"))
      If matches.Count > 0 Then
        For Each match As Match In matches
          countVersesFound = countVersesFound + 1
          ' The "|ref|" wrapping keeps each distinct match once in laListe.
          If InStr(laListe, "|" & match.ToString & "|", CompareMethod.Binary) = 0 Then laListe = laListe & "|" & match.ToString & "|"  '(perso 2013-02-06)
        Next
      End If


      ' Adjacent entries share bars, as in "|a||b|", which this turns into "|a|b|" before the
      ' split. The empty items at the ends are skipped below.
      laListe = Replace(laListe, "||", "|")    '(perso 2013-02-06)
      If laListe = "" = True Or InStr(laListe, "|", CompareMethod.Binary) = 0 Then Exit Sub


      Dim tempo() As String = laListe.Split("|"c)
      For iaBibleInfo = LBound(tempo) To UBound(tempo)
        unverset = tempo(iaBibleInfo)
        If unverset = "" Then Continue For

        unLink = ""

        Dim temp As String = unverset
        temp = Replace(temp, ",", "")
        temp = Replace(temp, ";", "")
        temp = Trim(temp)

        ' Commas, semicolons and any "LSG_" prefix are stripped, so the anchor text and the search
        ' text are the bare reference.
        temp = Replace(temp, "LSG_", "")

        unLink = "<a href = '#*LSG_" & Trim(temp & "'>" & Trim(temp & "</a>"))
        ' A reference whose exact link is already present is not linked again.
        If InStr(ligne, unLink, CompareMethod.Binary) = 0 Then
          ' The "(?!\d)" lookahead stops a reference from matching the start of a longer number,
          ' so "X 3:1" is not linked inside "X 3:16".
          ligne = System.Text.RegularExpressions.Regex.Replace(ligne, System.Text.RegularExpressions.Regex.Escape(Trim(temp)) & "(?!\d)", unLink)
        End If

      Next iaBibleInfo

    Catch ex As Exception
      fctGestionDesErreurs.BP_Log("frmReferences.Scripturize : " & ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
    End Try


    Exit Sub
  End Sub

#End Region


End Class
