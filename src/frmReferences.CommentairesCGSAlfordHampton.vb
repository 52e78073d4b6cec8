Imports System.Management
Imports System.IO

Partial Public Class frmReferences
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Builds the Cambridge Greek Testament section for passage. It collects chapter notes, exact-verse
  ''' notes and the notes of ranges that hold the verse, formats them as HTML and saves the page.
  ''' Errors during the scan and the save are logged, not thrown.
  ''' </summary>
  Private Sub Ajouter_CGS2(ByVal passage As String)

    Dim fichierCGS As String = ""
    fctNavigationGenerale.EmplacementDuFichier(349, fichierCGS)

    Dim ligne As String = ""
    Dim motAUtiliser As String = ""
    Dim nomcourtdulivre As String = Mid(passage, 1, 3)
    fctNavigationGenerale.DecodeAbrev(motAUtiliser, nomcourtdulivre) 'les lignes sont normalement en anglais dans ce fichier
    Dim nomlong As String = ""
    fctNavigationGenerale.LivresFRtoEN(motAUtiliser, nomcourtdulivre)
    nomlong = nomcourtdulivre
    Dim motAUtiliser1 As String = "@" & nomcourtdulivre & Mid(passage, 4, passage.Length) 'este pour le but de la cause. il me faut ce texte-ci quand meme

    'on obtient ici ce texte-ci a purifier
    motAUtiliser1 = Mid(motAUtiliser1, 1, InStr(motAUtiliser1, ":") - 1)

    Dim Texte As String = ""
    ' This is the full verse header, "@", the name and " 3:16". A line equal to it starts the
    ' exact-verse block.
    Dim texte2 As String = "@" & nomcourtdulivre & Mid(passage, 4, passage.Length) 'on cherche ce texte-ci
    Dim texte4 As String = texte2

    passage = Mid(passage, InStr(passage, " ") + 1, passage.Length) 'il reste le mot avec la virgule per exemple 1:1
    passage = Mid(passage, 1, InStr(passage, ":") - 1)

    ' This prefix is shared by every header of the chapter. When the same line also holds a "-",
    ' it is treated as a verse range and checked against the verse.
    Dim texte3 As String = "@" & nomcourtdulivre & " " & passage & ":" 'on cherche ce texte ci et on prend tout ce qui suit
    Dim ligneafficher As String = ""
    Dim textecomplet As String = ""
    Dim fichierverset As String = ""
    fctNavigationGenerale.EmplacementDuFichier(24, fichierverset)
    ' The verse file is read once per call and reused by every range test below.
    Dim sr11 As New IO.StreamReader(fichierverset)
    'ce fihier sert a verifier si mon verset se trouve ou pas dans la zone du texte.
    Dim textecompletdeverset As String = sr11.ReadToEnd
    sr11.Close()
    Dim sr1 As New IO.StreamReader(fichierCGS) 'il s"agit du fichier CGS a traiter
    Dim reponsesioui As Boolean = False
    Dim textepourcomparer As String = ""
    Dim textecomplet2 As String = ""
    Try

      While (sr1.Peek <> -1)
        ligne = sr1.ReadLine
VerifierEntete:
        ligne = Trim(ligne)
        If ligne = motAUtiliser1 Then
          ' The header line that ends this block goes back to the outer loop's tests, so a header
          ' directly after a kept block is matched.
          While (sr1.Peek <> -1)
            'on continue jusquau prochain@
            ligne = sr1.ReadLine
            If InStr(ligne, "@") <> 0 Then
              GoTo VerifierEntete
            Else
              'on prends la string reponse
              ligne = Trim(ligne)
              If ligne = "" Then

              Else
                If ligne = "" Then
                  'si il y a une ligne blanxhe...
                Else
                  textecomplet = textecomplet & vbCrLf & ligne
                End If
              End If
            End If

          End While
        ElseIf ligne = texte4 Then
          While (sr1.Peek <> -1)
            'on continue jusquau prochain@
            ligne = sr1.ReadLine
            ' Lines repeating the verse header are skipped without ending the block.
            If Trim(ligne) <> texte4 Then
              If InStr(ligne, "@") <> 0 Then
                GoTo VerifierEntete
              Else
                'on prends la string reponse
                ligne = Trim(ligne)
                If ligne = "" Then

                Else
                  If InStr(ligne, "]") <> 0 Then
                    ' A line holding "]" opens bold green here. The "]" replacement further down
                    ' closes it at the bracket, so only the label before "]" is green.
                    ligne = "<b><font color = 'green'>" & ligne
                  End If
                  texte = texte & vbCrLf & ligne & "</b><font color = 'black'>"
                End If
              End If
            Else
            End If

          End While
        ElseIf InStr(ligne, texte3) <> 0 And InStr(ligne, "-") <> 0 Then
          'on a le verset cherche
          'il faut examiner ce texte la  pour voir si on le garde ou pas
          ligne = Replace(ligne, "@", "",,,CompareMethod.Binary)
          textepourcomparer = Replace(texte4, "@", "",,,CompareMethod.Binary)
          ' nomcourtdulivre was overwritten by LivresFRtoEN at the top. It is refilled from
          ' motAUtiliser so the range line and the target get the same name substitution before
          ' the range test.
          nomcourtdulivre = ""
          fctNavigationGenerale.DecodeAbrev(motAUtiliser, nomcourtdulivre)
          ligne = Replace(ligne, nomlong, nomcourtdulivre,,,CompareMethod.Binary)
          textepourcomparer = Replace(textepourcomparer, nomlong, nomcourtdulivre,,,CompareMethod.Binary)

          frmMain.VerifSiMonVersetEstDansCeRange(ligne, textepourcomparer, textecompletdeverset, reponsesioui)
          If reponsesioui Then
            While (sr1.Peek <> -1)
              'on continue jusquau prochain@
              ligne = sr1.ReadLine
              If InStr(ligne, "@") <> 0 Then
                GoTo VerifierEntete
              Else
                'on prends la string reponse
                ligne = Trim(ligne)
                If ligne = "" Then

                Else
                  If InStr(ligne, "]") <> 0 Then
                    ligne = "<b><font color = 'green'>" & ligne
                  End If
                  textecomplet2 = textecomplet2 & vbCrLf & ligne & "</b><font color = 'black'>"
                End If
              End If

            End While
          End If
        End If
      End While
    Catch ex As Exception
      fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
    End Try

    sr1.Close()

    ' Mid from 2 drops the leading "@"; &#8212; is an em dash.
    If textecomplet <> "" Then 'on verifie si on a un libelle quelquonque pour le livre dont il s'agit
      motAUtiliser1 = Mid(motAUtiliser1, 2, motAUtiliser1.Length)
      textecomplet = "<b><br><font color = 'green'>&#8212;&#8212;" & motAUtiliser1 & "</b><br><font color = 'black'>" & textecomplet
    End If
    If texte <> "" Then 'on verifie si on a un libelle quelquonque pour le chapitre dont il s'agit
      texte4 = "<b><font color = 'green'>&#8212;&#8212;" & Mid(texte2, 2, texte4.Length) & "<font color = 'black'></b>"
      ' Chapter notes follow the exact-verse notes under their heading, or stand alone.
      texte = texte4 & texte
      If textecomplet <> "" Then 'on verifie si on a un libelle quelquonque pour le livre dont il s'agit
        texte = texte & "<br>" & textecomplet
      End If
    Else
      texte = textecomplet
    End If

    ' Order on the page: verse notes, then chapter notes, then range notes.
    texte = texte & textecomplet2

    If texte <> "" Then
      ' This is set before the Try, so if a replacement throws, the partly formatted text is still
      ' shown instead of "Aucune entrée".
      ligneafficher = "x"
      Try
        ' None of the inserted tags hold "*", "(", ")", "@" or "_", so each later replacement only
        ' touches commentary text.
        texte = Replace(texte, "*", "",,,CompareMethod.Binary)
        texte = Replace(texte, "]", "]</b><font color = 'black'>",,,CompareMethod.Binary)

        ' Keeps the text before the first "@" minus the two characters ahead of it, so an "@" at
        ' position 10 keeps 7 characters. With "@" at position 1 or 2 the length is negative, Mid
        ' throws, and the empty Catch leaves only the earlier replacements applied.
        If InStr(texte, "@") <> 0 Then texte = Mid(texte, 1, InStr(texte, "@") - 3)

        texte = Replace(texte, vbCrLf, vbCrLf & "<br>",,,CompareMethod.Binary)
        texte = Replace(texte, "(", "(<font color = 'blue'>",,,CompareMethod.Binary)
        texte = Replace(texte, ")", "<font color = 'black'>)",,,CompareMethod.Binary)
        texte = Trim(texte)
        texte = Replace(texte, "_", " ",,,CompareMethod.Binary)

      Catch ex As Exception
        'pas de Table des sujets pour ce livre ou bien erreur du format du fichier texte.

      End Try
    Else
      ligneafficher = ""
    End If

    Dim Fichierimage As String = ""
    Try

      fctNavigationGenerale.EmplacementDuFichier(351, Fichierimage)

      ' The anchor name marks this section on the page, and the image links back to '#menu'.
      Dim ligne1 As String = "<a name = 'CGTSC'><a href = '#menu'><img alt = 'Cambridge Greek Testament for Schools and Colleges (21 vols)' src='" & Fichierimage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Cambridge Greek Testament for Schools and Colleges (21 vols)</font><font face = 'Gentium' size = '3'></b> "

      If ligneafficher = "" Then
        texte = "<br>Aucune entrée."
      End If

      texte = ligne1 & "<br><font face= 'Gentium' size = '3'>" & texte & "</b><font color = 'black'>"

      Dim nomFichier As String = ""

      Try
        ' A linking failure is ignored so the page is still saved, without links.
        Scripturize(texte)
      Catch ex As Exception
      End Try

      fctNavigationGenerale.EmplacementDuFichier(350, nomFichier)

      fctNavigationGenerale.EnregistreCeDocument(texte, nomFichier)

    Catch ex As Exception
      fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_CGS2 : " & ex.Message & vbCrLf & ex.StackTrace)
    End Try

  End Sub

  ''' <summary>
  ''' Same steps as Ajouter_CGS2 for Alford, with its own source, image and output codes. Keep the
  ''' two in step when changing either.
  ''' </summary>
  Private Sub Ajouter_Alford2(ByVal passage As String)

    Dim fichierAlf As String = ""
    fctNavigationGenerale.EmplacementDuFichier(723, fichierAlf)

    Dim ligne As String = ""
    Dim motAUtiliser As String = ""
    Dim nomcourtdulivre As String = Mid(passage, 1, 3)
    fctNavigationGenerale.DecodeAbrev(motAUtiliser, nomcourtdulivre) 'les lignes sont normalement en anglais dans le fichier Alford
    Dim nomlong As String = ""
    fctNavigationGenerale.LivresFRtoEN(motAUtiliser, nomcourtdulivre)
    nomlong = nomcourtdulivre
    Dim motAUtiliser1 As String = "@" & nomcourtdulivre & Mid(passage, 4, passage.Length) 'este pour le but de la cause. il me faut ce texte-ci quand meme

    'on obtient ici ce texte-ci a purifier
    motAUtiliser1 = Mid(motAUtiliser1, 1, InStr(motAUtiliser1, ":") - 1)

    Dim Texte As String = ""
    Dim texte2 As String = "@" & nomcourtdulivre & Mid(passage, 4, passage.Length) 'on cherche ce texte-ci
    Dim texte4 As String = texte2

    passage = Mid(passage, InStr(passage, " ") + 1, passage.Length) 'il reste le mot avec la virgule per exemple 1:1
    passage = Mid(passage, 1, InStr(passage, ":") - 1)

    Dim texte3 As String = "@" & nomcourtdulivre & " " & passage & ":" 'on cherche ce texte ci et on prend tout ce qui suit
    Dim ligneafficher As String = ""
    Dim textecomplet As String = ""
    Dim fichierverset As String = ""
    fctNavigationGenerale.EmplacementDuFichier(24, fichierverset)
    Dim sr11 As New IO.StreamReader(fichierverset)
    'ce fihier sert a verifier si mon verset se trouve ou pas dans la zone du texte.
    Dim textecompletdeverset As String = sr11.ReadToEnd
    sr11.Close()
    Dim sr1 As New IO.StreamReader(fichierAlf) 'il s"agit du fichier Alford a traiter
    Dim reponsesioui As Boolean = False
    Dim textepourcomparer As String = ""
    Dim textecomplet2 As String = ""
    Try

      While (sr1.Peek <> -1)
        ligne = sr1.ReadLine
VerifierEntete:
        ligne = Trim(ligne)
        ' Keep this block in step with Ajouter_CGS2.
        If ligne = motAUtiliser1 Then
          While (sr1.Peek <> -1)
            'on continue jusquau prochain@
            ligne = sr1.ReadLine
            If InStr(ligne, "@") <> 0 Then
              GoTo VerifierEntete
            Else
              'on prends la string reponse
              ligne = Trim(ligne)
              If ligne = "" Then

              Else
                If ligne = "" Then
                  'si il y a une ligne blanxhe...
                Else
                  textecomplet = textecomplet & vbCrLf & ligne
                End If
              End If
            End If

          End While
        ElseIf ligne = texte4 Then
          While (sr1.Peek <> -1)
            'on continue jusquau prochain@
            ligne = sr1.ReadLine
            If Trim(ligne) <> texte4 Then
              If InStr(ligne, "@") <> 0 Then
                GoTo VerifierEntete
              Else
                'on prends la string reponse
                ligne = Trim(ligne)
                If ligne = "" Then

                Else
                  If InStr(ligne, "]") <> 0 Then
                    ligne = "<b><font color = 'green'>" & ligne
                  End If
                  texte = texte & vbCrLf & ligne & "</b><font color = 'black'>"
                End If
              End If
            Else
            End If

          End While
        ElseIf InStr(ligne, texte3) <> 0 And InStr(ligne, "-") <> 0 Then
          'on a le verset cherche
          'il faut examiner ce texte la  pour voir si on le garde ou pas
          ligne = Replace(ligne, "@", "",,,CompareMethod.Binary)
          textepourcomparer = Replace(texte4, "@", "",,,CompareMethod.Binary)
          nomcourtdulivre = ""
          fctNavigationGenerale.DecodeAbrev(motAUtiliser, nomcourtdulivre)
          ligne = Replace(ligne, nomlong, nomcourtdulivre,,,CompareMethod.Binary)
          textepourcomparer = Replace(textepourcomparer, nomlong, nomcourtdulivre,,,CompareMethod.Binary)

          frmMain.VerifSiMonVersetEstDansCeRange(ligne, textepourcomparer, textecompletdeverset, reponsesioui)
          If reponsesioui Then
            While (sr1.Peek <> -1)
              'on continue jusquau prochain@
              ligne = sr1.ReadLine
              If InStr(ligne, "@") <> 0 Then
                GoTo VerifierEntete
              Else
                'on prends la string reponse
                ligne = Trim(ligne)
                If ligne = "" Then

                Else
                  If InStr(ligne, "]") <> 0 Then
                    ligne = "<b><font color = 'green'>" & ligne
                  End If
                  textecomplet2 = textecomplet2 & vbCrLf & ligne & "</b><font color = 'black'>"
                End If
              End If

            End While
          End If
        End If
      End While
    Catch ex As Exception
      fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
    End Try

    sr1.Close()

    If textecomplet <> "" Then 'on verifie si on a un libelle quelquonque pour le livre dont il s'agit
      motAUtiliser1 = Mid(motAUtiliser1, 2, motAUtiliser1.Length)
      textecomplet = "<b><br><font color = 'green'>&#8212;&#8212;" & motAUtiliser1 & "</b><br><font color = 'black'>" & textecomplet
    End If
    If texte <> "" Then 'on verifie si on a un libelle quelquonque pour le chapitre dont il s'agit
      texte4 = "<b><font color = 'green'>&#8212;&#8212;" & Mid(texte2, 2, texte4.Length) & "<font color = 'black'></b>"
      texte = texte4 & texte
      If textecomplet <> "" Then 'on verifie si on a un libelle quelquonque pour le livre dont il s'agit
        texte = texte & "<br>" & textecomplet
      End If
    Else
      texte = textecomplet
    End If

    ' Order on the page: verse notes, then chapter notes, then range notes.
    texte = texte & textecomplet2

    If texte <> "" Then
      ' This is set before the Try, so a failed replacement still shows the partly formatted text.
      ligneafficher = "x"
      Try
        texte = Replace(texte, "*", "",,,CompareMethod.Binary)
        texte = Replace(texte, "]", "]</b><font color = 'black'>",,,CompareMethod.Binary)

        ' Same cut as in Ajouter_CGS2: an "@" at position 1 or 2 makes Mid throw, and the Catch
        ' leaves the text partly formatted.
        If InStr(texte, "@") <> 0 Then texte = Mid(texte, 1, InStr(texte, "@") - 3)

        texte = Replace(texte, vbCrLf, vbCrLf & "<br>",,,CompareMethod.Binary)
        texte = Replace(texte, "(", "(<font color = 'blue'>",,,CompareMethod.Binary)
        texte = Replace(texte, ")", "<font color = 'black'>)",,,CompareMethod.Binary)
        texte = Trim(texte)
        texte = Replace(texte, "_", " ",,,CompareMethod.Binary)

      Catch ex As Exception
        'pas de Table des sujets pour ce livre ou bien erreur du format du fichier texte.

      End Try
    Else
      ligneafficher = ""
    End If

    Dim Fichierimage As String = ""
    Try

      fctNavigationGenerale.EmplacementDuFichier(345, Fichierimage)

      Dim ligne1 As String = "<a name = 'ALF'><a href = '#menu'><img alt = 'Alford, The Greek Testament' src='" & Fichierimage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alford, The Greek Testament</font><font face = 'Gentium' size = '3'></b> "

      If ligneafficher = "" Then
        texte = "<br>Aucune entrée."
      End If

      texte = ligne1 & "<br><font face= 'Gentium' size = '3'>" & texte & "</b><font color = 'black'>"

      Dim nomFichier As String = ""

      Try
        ' A linking failure is ignored so the page is still saved.
        Scripturize(texte)
      Catch ex As Exception
      End Try

      fctNavigationGenerale.EmplacementDuFichier(344, nomFichier)

      fctNavigationGenerale.EnregistreCeDocument(texte, nomFichier)

    Catch ex As Exception
      fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Alford2 : " & ex.Message & vbCrLf & ex.StackTrace)
    End Try

  End Sub

  ''' <summary>
  ''' Hampton variant: verse and range notes go into one textecomplet, no separate chapter block is
  ''' read, and "]" gets no bold green opening.
  ''' </summary>
  Private Sub Ajouter_Hampton(ByVal passage As String)

    Dim fichierHPT As String = ""
    fctNavigationGenerale.EmplacementDuFichier(717, fichierHPT)

    Dim ligne As String = ""
    Dim motAUtiliser As String = ""
    Dim nomcourtdulivre As String = Mid(passage, 1, 3)
    fctNavigationGenerale.DecodeAbrev(motAUtiliser, nomcourtdulivre) 'les lignes sont normalement en anglais dans ce fichier
    Dim nomlong As String = ""
    fctNavigationGenerale.LivresFRtoEN(motAUtiliser, nomcourtdulivre)
    nomlong = nomcourtdulivre
    ' Not cut at ":", so this is the full verse header, and it is also the target of the range
    ' test below.
    Dim motAUtiliser1 As String = "@" & nomcourtdulivre & Mid(passage, 4, passage.Length) 'este pour le but de la cause. il me faut ce texte-ci quand meme

    passage = Mid(passage, InStr(passage, " ") + 1, passage.Length) 'il reste le mot avec la virgule per exemple 1:1
    passage = Mid(passage, 1, InStr(passage, ":") - 1)

    Dim texte1 As String = "@" & nomcourtdulivre & " " & passage & ":" 'on cherche ce texte ci et on prend tout ce qui suit
    Dim ligneafficher As String = ""
    Dim textecomplet As String = ""
    Dim fichierverset As String = ""
    fctNavigationGenerale.EmplacementDuFichier(24, fichierverset)
    Dim sr11 As New IO.StreamReader(fichierverset)
    'ce fihier sert a verifier si mon verset se trouve ou pas dans la zone du texte.
    Dim textecompletdeverset As String = sr11.ReadToEnd
    sr11.Close()
    Dim sr1 As New IO.StreamReader(fichierHPT) 'il s"agit du fichier Hampton a traiter.
    Dim reponsesioui As Boolean = False
    Dim textepourcomparer As String = ""

    Try

      While (sr1.Peek <> -1)
        ligne = sr1.ReadLine
VerifierEntete:
        ligne = Trim(ligne)
        ' This matches the exact verse header, where the other two methods first match the chapter
        ' header.
        If ligne = motAUtiliser1 Then
          'there might not be a verse locator. uaualy Hampton provides short comments that should bealosn with the immedaite textt by default
          Do While (sr1.Peek <> -1)
            'on continue jusquau prochain@
            ligne = sr1.ReadLine
            If InStr(ligne, "@") <> 0 Then
              ' The next header goes back to the header tests of the outer loop, so later range
              ' headers are still tested.
              GoTo VerifierEntete
            Else
              ' A line ending in a digit and holding ":" (for example "1:2") is taken as a verse
              ' locator. The Do loop stops without keeping it, and the untrimmed line is then
              ' tested as a range header by the If below.
              If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then
                Exit Do
              Else
                'on prends la string reponse
                ligne = Trim(ligne)
                If ligne = "" Then

                Else
                  textecomplet = textecomplet & vbCrLf & ligne
                End If
              End If
            End If
          Loop
        End If
        ' This is a separate If, not ElseIf, so it also sees the line that stopped the Do loop
        ' above.
        If InStr(ligne, texte1) <> 0 And InStr(ligne, "-") <> 0 Then
          'on a le verset cherche
          'il faut examiner ce texte la  pour voir si on le garde ou pas
          ligne = Replace(ligne, "@", "",,,CompareMethod.Binary)
          textepourcomparer = Replace(motAUtiliser1, "@", "",,,CompareMethod.Binary)
          nomcourtdulivre = ""
          fctNavigationGenerale.DecodeAbrev(motAUtiliser, nomcourtdulivre)
          ligne = Replace(ligne, nomlong, nomcourtdulivre,,,CompareMethod.Binary)
          textepourcomparer = Replace(textepourcomparer, nomlong, nomcourtdulivre,,,CompareMethod.Binary)

          frmMain.VerifSiMonVersetEstDansCeRange(ligne, textepourcomparer, textecompletdeverset, reponsesioui)
          If reponsesioui Then
            'the next line is not empty for sure
            Do While (sr1.Peek <> -1)
              'on continue jusquau prochain@
              ligne = sr1.ReadLine
              If InStr(ligne, "@") <> 0 Then
                ' As above, the next header goes back to the header tests.
                GoTo VerifierEntete
              Else
                'on prends la string reponse
                ligne = Trim(ligne)
                If ligne = "" Then

                Else
                  textecomplet = textecomplet & vbCrLf & ligne
                End If
              End If
            Loop
          End If
        End If
      End While
    Catch ex As Exception
      fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
    End Try

    sr1.Close()


    If textecomplet <> "" Then
      ligneafficher = "x"
      Try
        textecomplet = Replace(textecomplet, "*", "",,,CompareMethod.Binary)
        ' Only a black font follows "]" here; no bold green is opened before it.
        textecomplet = Replace(textecomplet, "]", "]<font color = 'black'>",,,CompareMethod.Binary)

        ' An "@" at position 1 or 2 makes Mid throw, and the Catch leaves textecomplet partly
        ' formatted.
        If InStr(textecomplet, "@") <> 0 Then textecomplet = Mid(textecomplet, 1, InStr(textecomplet, "@") - 3)

        textecomplet = Replace(textecomplet, vbCrLf, vbCrLf & "<br>",,,CompareMethod.Binary)
        textecomplet = Replace(textecomplet, "(", "(<font color = 'blue'>",,,CompareMethod.Binary)
        textecomplet = Replace(textecomplet, ")", "<font color = 'black'>)",,,CompareMethod.Binary)
        textecomplet = Trim(textecomplet)
        textecomplet = Replace(textecomplet, "_", " ",,,CompareMethod.Binary)

      Catch ex As Exception
        'pas de Table des sujets pour ce livre ou bien erreur du format du fichier texte.

      End Try
    Else
      ligneafficher = ""
    End If

    Dim Fichierimage As String = ""
    Try

      fctNavigationGenerale.EmplacementDuFichier(719, Fichierimage)

      Dim ligne1 As String = "<a name = 'HPT'><a href = '#menu'><img alt = 'Hampton, Commentaries' src='" & Fichierimage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hampton, Commentaries</font><font face = 'Gentium' size = '3'></b> "

      If ligneafficher = "" Then
        textecomplet = "<br>Aucune entrée."
      End If

      textecomplet = ligne1 & "<br><font face= 'Gentium' size = '3'>" & textecomplet & "</b><font color = 'black'>"

      Dim nomFichier As String = ""

      Try
        ' A linking failure is ignored so the page is still saved.
        Scripturize(textecomplet)
      Catch ex As Exception
      End Try

      fctNavigationGenerale.EmplacementDuFichier(718, nomFichier)

      fctNavigationGenerale.EnregistreCeDocument(textecomplet, nomFichier)

    Catch ex As Exception
      fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Hampton: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try


  End Sub

End Class
