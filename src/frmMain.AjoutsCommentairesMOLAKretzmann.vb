' Three methods of the main form look up one commentary's text for a verse reference such as "MAT
' 5:27", turn it into an HTML fragment and save it to a file. Each method reads its commentary
' file line by line. A line equal to "@", the book code and the reference marks an entry for that
' exact verse. A line holding "@", the book code, the chapter and ":" together with a hyphen marks
' a range heading, which VerifSiMonVersetEstDansCeRange tests against the text read from location
' 24. The collected lines are coloured with font tags, given a header with an icon, passed to
' Scripturize_Threading and written with EnregistreCeDocument.
Imports System.IO

Imports Outils.BibleParser
Imports Outils.Donnees
Imports Outils.ExternalPrograms
Imports Outils.Enumerations
Imports InteractionAvecLeNavigateurWeb

Partial Public Class frmMain
  Inherits System.Windows.Forms.Form

#Region "scan_Livre Kretzmann"
  ''' <summary>
  ''' Expects mot as a three-character book abbreviation, a space and chapter:verse. It uses
  ''' location codes 699 for the commentary source, 701 for the icon and 700 for the saved page.
  ''' </summary>
  Private Sub Ajouter_MOL_Threading(mot As String)
    'objectif: récupérer pour un verset donné, le texte du commentaire de Molles.

    Dim EmplacementMOL As String = "" : FCTNavigationGenerale.EmplacementDuFichier(699, EmplacementMOL)
    Dim Ligne_ As String = ""
    Dim test As String = ""
    ' DecodeAbrev and then LivresFRtoEN are called with test and base. The value base holds
    ' afterwards is the book code searched for in the commentary's "@" markers.
    Dim base As String = Mid(mot, 1, 3)
    FCTNavigationGenerale.DecodeAbrev(test, base)

    Dim VariableSauvegardeLivreEN As String = "" ' retient le "" fannant de livreEN, que je doive superposer par LivresFRtoEN.
    FCTNavigationGenerale.LivresFRtoEN(test, base)
    VariableSauvegardeLivreEN = base 'retient la valeur de l'identificateur de livres anglais, même si divergent avec livresFRtoEn. (exemple : psaumes)

    ' Mid from position 4 keeps the space. So for "MAT 5:27", with book code X, balisage is "@X
    ' 5:27".
    Dim balisage As String = "@" & base & Mid(mot, 4, mot.Length)
    ' "MAT 5:27" devient "5:27"
    mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
    ' "5:27" devient "5"
    mot = Mid(mot, 1, InStr(mot, ":") - 1)
    ' For "MAT 5:27" this gives "@X 5:", which matches every heading starting in chapter 5. If mot
    ' has no colon, the length given to Mid on the line above is -1 and an exception is raised
    ' before any file is read.
    Dim EnqueteRanges As String = "@" & base & " " & mot & ":" ' on récupère les ranges. 5:27-5:30. déjà réduit à cette portion  !

    Dim MOL_Trouve As String = ""
    Dim ContenuMOL As String = ""

    Dim strReader As StreamReader
    Dim monPchtDeBible As String = ""

    Dim TB As String = ""
    ' The whole text at location 24 is loaded only to be passed to VerifSiMonVersetEstDansCeRange
    ' for the range test.
    FCTNavigationGenerale.EmplacementDuFichier(24, TB)
    strReader = New StreamReader(TB)
    monPchtDeBible = strReader.ReadToEnd
    strReader.Close()
    Dim txtMOL As New IO.StreamReader(EmplacementMOL)

    Dim monversetEstDansCeRange As Boolean = False
    Dim Auxiliaire As String = ""


    ' Exit Try ends the search. Once an entry has been collected, reaching the next line
    ' containing "@" skips straight past End Try, so only the first matching entry is kept.
    Try
      While txtMOL.Peek <> -1
        Ligne_ = txtMOL.ReadLine
        Ligne_ = Trim(Ligne_)
        ' An exact verse marker. The inner loop appends every following non-empty, trimmed line
        ' until it meets another marker or a verse-like line.
        If Ligne_ = balisage Then
          While txtMOL.Peek <> -1
            Ligne_ = txtMOL.ReadLine
            If InStr(Ligne_, "@") Then
              Exit Try
            End If
            ' A line ending in a digit and containing a colon looks like a verse reference.
            ' Leaving the inner loop on it lets the range test below examine that same line. The
            ' digit test runs before trimming, so a trailing space keeps such a line in the text.
            If IsNumeric(Microsoft.VisualBasic.Right(Ligne_, 1)) And InStr(Ligne_, ":") <> 0 And Ligne_ <> "" Then


              Exit While
            End If
            Ligne_ = Trim(Ligne_)
            If Ligne_ <> "" Then
              ContenuMOL = ContenuMOL & vbCrLf & Ligne_
            End If
          End While

        End If
        ' A range heading for the verse's chapter, e.g. "@X 5:27-5:30". Ligne_ here is either the
        ' trimmed line just read or the last line seen by the inner loop.
        If InStr(Ligne_, EnqueteRanges) <> 0 And InStr(Ligne_, "-") <> 0 Then
          Ligne_ = Replace(Ligne_, "@", "")

          Auxiliaire = Replace(balisage, "@", "")
          ' base is cleared and recomputed from test. The English book code is then replaced by it
          ' in both the heading and the target reference, so both have the same form when
          ' VerifSiMonVersetEstDansCeRange compares them.
          base = "" : FCTNavigationGenerale.DecodeAbrev(test, base)
          Ligne_ = Replace(Ligne_, VariableSauvegardeLivreEN, base)
          Auxiliaire = Replace(Auxiliaire, VariableSauvegardeLivreEN, base)

          VerifSiMonVersetEstDansCeRange(Ligne_, Auxiliaire, monPchtDeBible, monversetEstDansCeRange)

          If monversetEstDansCeRange Then
            ' When the verse falls in the range, every non-empty line up to the next "@" line is
            ' appended. That "@" line then ends the whole search.
            While txtMOL.Peek <> -1

              Ligne_ = txtMOL.ReadLine


              If InStr(Ligne_, "@") Then
                Exit Try
              Else
                Ligne_ = Trim(Ligne_)

                If Ligne_ <> "" Then
                  ContenuMOL = ContenuMOL & vbCrLf & Ligne_
                End If

              End If
            End While
          End If
        End If
      End While


    Catch ex As Exception
      fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
    End Try

    txtMOL.Close()
    ' MOL_Trouve only records whether anything was found. It selects the "Aucune entrée." text
    ' further down.
    If ContenuMOL <> "" Then
      MOL_Trouve = "x"
      Try
        ContenuMOL = Replace(ContenuMOL, "*", "")
        ' Each "]" is followed by a switch back to black text.
        ContenuMOL = Replace(ContenuMOL, "]", "]<font color = 'black'>")
        If InStr(ContenuMOL, "@") Then
          ' This cuts the text three characters before the first "@". That drops the marker and
          ' the CR LF pair that precedes it when the marker starts an appended line.
          ContenuMOL = Mid(ContenuMOL, 1, InStr(ContenuMOL, "@") - 3)
        End If
        ' Every line break gets a <br>, including the vbCrLf that begins the text. Trim then
        ' removes only spaces, not that break.
        ContenuMOL = Replace(ContenuMOL, vbCrLf, vbCrLf & "<br>")
        ' Text inside parentheses is shown in blue, and the closing parenthesis switches back to
        ' black. For example, "(cf. 5:30)" becomes "(<font color = 'blue'>cf. 5:30<font color =
        ' 'black'>)".
        ContenuMOL = Replace(ContenuMOL, "(", "(<font color = 'blue'>")
        ContenuMOL = Replace(ContenuMOL, ")", "<font color = 'black'>)")
        ContenuMOL = Trim(ContenuMOL)
        ContenuMOL = Replace(ContenuMOL, "_", " ")

      Catch ex As Exception

      End Try
    Else
      MOL_Trouve = ""
    End If

    Dim EmplacementIcone As String = ""

    Try
      FCTNavigationGenerale.EmplacementDuFichier(701, EmplacementIcone)
      ' The header carries the anchor MOL, a link back to #menu and the icon from location 701.
      Dim Auxiliaire1 As String = "<a name = 'MOL'><a href = '#menu'><img alt = 'Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)' src='" & EmplacementIcone & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)</font><font face = 'Gentium' size = '3'></b> "
      If MOL_Trouve = "" Then
        ContenuMOL = "<br>Aucune entrée."
      End If
      ContenuMOL = Auxiliaire1 & "<br><font face= 'Gentium' size = '3'>" & ContenuMOL & "</b><font color = 'black'>"

      Try
        ' Any exception from Scripturize_Threading is ignored, so the page is still saved.
        Scripturize_Threading(ContenuMOL)
      Catch

      End Try

      ' The finished fragment is written to location 700, even when the entry text is "Aucune
      ' entrée.".
      Dim NomDuFichierSauvegarde As String = "" : FCTNavigationGenerale.EmplacementDuFichier(700, NomDuFichierSauvegarde)
      FCTNavigationGenerale.EnregistreCeDocument(ContenuMOL, NomDuFichierSauvegarde)
    Catch ex As Exception
      fctGestionDesErreurs.BP_Log("frmMain.Ajouter_MOL_Threading: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try

  End Sub
  ''' <summary>
  ''' Same steps as Ajouter_MOL_Threading. The source is location 696, the icon 698, the output 697
  ''' and the anchor MNP.
  ''' </summary>
  Private Sub Ajouter_MNP_Threading(mot As String)
    'objectif: récupérer pour un verset donné, le texte du commentaire de Mackintosh.
    Dim EmplacementMNP As String = "" : FCTNavigationGenerale.EmplacementDuFichier(696, EmplacementMNP)
    Dim Ligne_ As String = ""
    Dim test As String = ""
    Dim base As String = Mid(mot, 1, 3)
    FCTNavigationGenerale.DecodeAbrev(test, base)

    Dim VariableSauvegardeLivreEN As String = "" ' retient le "" fannant de livreEN, que je doive superposer par LivresFRtoEN.
    FCTNavigationGenerale.LivresFRtoEN(test, base)
    VariableSauvegardeLivreEN = base 'retient la valeur de l'identificateur de livres anglais, même si divergent avec livresFRtoEn. (exemple : psaumes)

    ' For "GEN 1:1", with book code Y, the exact marker is "@Y 1:1" and the chapter prefix is "@Y
    ' 1:".
    Dim balisage As String = "@" & base & Mid(mot, 4, mot.Length)
    ' "MAT 5:27" devient "5:27"
    mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
    ' "5:27" devient "5"
    mot = Mid(mot, 1, InStr(mot, ":") - 1)
    Dim EnqueteRanges As String = "@" & base & " " & mot & ":" ' on récupère les ranges. 5:27-5:30. déjà réduit à cette portion  !

    Dim MNP_Trouve As String = ""
    Dim ContenuMNP As String = ""

    Dim strReader As StreamReader
    Dim monPchtDeBible As String = ""

    Dim TB As String = "" : FCTNavigationGenerale.EmplacementDuFichier(24, TB)
    strReader = New StreamReader(TB)
    monPchtDeBible = strReader.ReadToEnd
    strReader.Close()
    Dim txtMNP As New IO.StreamReader(EmplacementMNP)

    Dim monversetEstDansCeRange As Boolean = False
    Dim Auxiliaire As String = ""


    Try
      While txtMNP.Peek <> -1
        Ligne_ = txtMNP.ReadLine
        Ligne_ = Trim(Ligne_)
        ' The exact-marker loop stops at the next "@" line, or at a verse-like line that is left
        ' for the range test.
        If Ligne_ = balisage Then
          While txtMNP.Peek <> -1
            Ligne_ = txtMNP.ReadLine
            If InStr(Ligne_, "@") Then
              Exit Try
            End If
            If IsNumeric(Microsoft.VisualBasic.Right(Ligne_, 1)) And InStr(Ligne_, ":") <> 0 And Ligne_ <> "" Then 'cela arrive lorsque le verset visé est situé en début de page. 

              Exit While
            End If
            Ligne_ = Trim(Ligne_)
            If Ligne_ <> "" Then
              ContenuMNP = ContenuMNP & vbCrLf & Ligne_
            End If
          End While

        End If
        ' Range headings are normalised and tested exactly as in Ajouter_MOL_Threading.
        If InStr(Ligne_, EnqueteRanges) <> 0 And InStr(Ligne_, "-") <> 0 Then
          Ligne_ = Replace(Ligne_, "@", "")

          Auxiliaire = Replace(balisage, "@", "")
          base = "" : FCTNavigationGenerale.DecodeAbrev(test, base)
          Ligne_ = Replace(Ligne_, VariableSauvegardeLivreEN, base)
          Auxiliaire = Replace(Auxiliaire, VariableSauvegardeLivreEN, base)

          VerifSiMonVersetEstDansCeRange(Ligne_, Auxiliaire, monPchtDeBible, monversetEstDansCeRange)

          If monversetEstDansCeRange Then
            While txtMNP.Peek <> -1

              Ligne_ = txtMNP.ReadLine


              If InStr(Ligne_, "@") Then
                Exit Try
              Else
                Ligne_ = Trim(Ligne_)

                If Ligne_ <> "" Then
                  ContenuMNP = ContenuMNP & vbCrLf & Ligne_
                End If

              End If
            End While
          End If
        End If
      End While


    Catch ex As Exception
      fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
    End Try

    txtMNP.Close()
    If ContenuMNP <> "" Then
      MNP_Trouve = "x"
      Try
        ContenuMNP = Replace(ContenuMNP, "*", "")
        ContenuMNP = Replace(ContenuMNP, "]", "]<font color = 'black'>")
        If InStr(ContenuMNP, "@") Then
          ' This has the same effect as the cut in Ajouter_MOL_Threading: it keeps the text before
          ' the "@" minus its preceding line break.
          ContenuMNP = Mid(ContenuMNP, 1, InStr(ContenuMNP, "@") - 3)
        End If
        ContenuMNP = Replace(ContenuMNP, vbCrLf, vbCrLf & "<br>")
        ContenuMNP = Replace(ContenuMNP, "(", "(<font color = 'blue'>")
        ContenuMNP = Replace(ContenuMNP, ")", "<font color = 'black'>)")
        ContenuMNP = Trim(ContenuMNP)
        ContenuMNP = Replace(ContenuMNP, "_", " ")

      Catch ex As Exception

      End Try
    Else
      MNP_Trouve = ""
    End If

    Dim EmplacementIcone As String = ""

    Try
      FCTNavigationGenerale.EmplacementDuFichier(698, EmplacementIcone)
      Dim Auxiliaire1 As String = "<a name = 'MNP'><a href = '#menu'><img alt = 'Mackintosh, Notes on the Pentateuch' src='" & EmplacementIcone & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Mackintosh, Notes on the Pentateuch</font><font face = 'Gentium' size = '3'></b> "
      If MNP_Trouve = "" Then
        ContenuMNP = "<br>Aucune entrée."
      End If
      ' The header and the content share one Gentium font tag. The trailing tags reset bold and
      ' colour for whatever follows in the page.
      ContenuMNP = Auxiliaire1 & "<br><font face= 'Gentium' size = '3'>" & ContenuMNP & "</b><font color = 'black'>"

      Try
        Scripturize_Threading(ContenuMNP)
      Catch

      End Try

      Dim NomDuFichierSauvegarde As String = "" : FCTNavigationGenerale.EmplacementDuFichier(697, NomDuFichierSauvegarde)
      FCTNavigationGenerale.EnregistreCeDocument(ContenuMNP, NomDuFichierSauvegarde)
    Catch ex As Exception
      fctGestionDesErreurs.BP_Log("frmMain.Ajouter_MNP_Threading: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try


  End Sub
  ''' <summary>
  ''' Same flow, with source 705, icon 707, output 706 and anchor KTZ. Differences: the exact-marker
  ''' loop has no verse-like-line exit, and range lines get extra colouring.
  ''' </summary>
  Private Sub Ajouter_Kretzmann_Threading(mot As String)
    'objectif: récupérer pour un verset donné, le texte du commentaire de Kretzmann.
    Dim EmplacementKRE As String = "" : FCTNavigationGenerale.EmplacementDuFichier(705, EmplacementKRE)
    Dim Ligne_ As String = ""
    Dim test As String = ""
    Dim base As String = Mid(mot, 1, 3)
    FCTNavigationGenerale.DecodeAbrev(test, base)

    Dim VariableSauvegardeLivreEN As String = "" ' retient le "" fannant de livreEN, que je doive superposer par LivresFRtoEN.
    FCTNavigationGenerale.LivresFRtoEN(test, base)
    VariableSauvegardeLivreEN = base 'retient la valeur de l'identificateur de livres anglais, même si divergent avec livresFRtoEn. (exemple : psaumes)

    Dim balisage As String = "@" & base & Mid(mot, 4, mot.Length)
    ' "MAT 5:27" devient "5:27"
    mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
    ' "5:27" devient "5"
    mot = Mid(mot, 1, InStr(mot, ":") - 1)
    Dim EnqueteRanges As String = "@" & base & " " & mot & ":" ' on récupère les ranges. 5:27-5:30. déjà réduit à cette portion  !

    Dim KRE_Trouve As String = ""
    Dim ContenuKRE As String = ""

    Dim strReader As StreamReader
    Dim monPchtDeBible As String = ""

    Dim TB As String = "" : FCTNavigationGenerale.EmplacementDuFichier(24, TB)
    strReader = New StreamReader(TB)
    monPchtDeBible = strReader.ReadToEnd
    strReader.Close()
    Dim txtKRE As New IO.StreamReader(EmplacementKRE)

    Dim monversetEstDansCeRange As Boolean = False
    Dim Auxiliaire As String = ""


    Try
      While txtKRE.Peek <> -1
        Ligne_ = txtKRE.ReadLine
        Ligne_ = Trim(Ligne_)
        ' Unlike the other two methods, this loop reads on to the next "@" line or to the end of
        ' the file. It never hands a verse-like line to the range test.
        If Ligne_ = balisage Then
          While txtKRE.Peek <> -1

            Ligne_ = txtKRE.ReadLine
            If InStr(Ligne_, "@") Then
              Exit Try
            End If
            Ligne_ = Trim(Ligne_)
            If Ligne_ <> "" Then
              ContenuKRE = ContenuKRE & vbCrLf & Ligne_
            End If
          End While

        End If
        ' Reached after an exact entry only when the file ended. In that case Ligne_ is the last
        ' line read.
        If InStr(Ligne_, EnqueteRanges) <> 0 And InStr(Ligne_, "-") <> 0 Then
          Ligne_ = Replace(Ligne_, "@", "")

          Auxiliaire = Replace(balisage, "@", "")
          base = "" : FCTNavigationGenerale.DecodeAbrev(test, base)
          Ligne_ = Replace(Ligne_, VariableSauvegardeLivreEN, base)
          Auxiliaire = Replace(Auxiliaire, VariableSauvegardeLivreEN, base)

          VerifSiMonVersetEstDansCeRange(Ligne_, Auxiliaire, monPchtDeBible, monversetEstDansCeRange)

          If monversetEstDansCeRange Then
            While txtKRE.Peek <> -1

              Ligne_ = txtKRE.ReadLine


              If InStr(Ligne_, "@") Then
                Exit Try
              Else
                Ligne_ = Trim(Ligne_)

                If Ligne_ <> "" Then
                  ' A line starting with a digit turns green up to its first period, and every
                  ' period in it switches back to black. For example, "12. Text." becomes "<font
                  ' color = 'green'>12.<font color = 'black'> Text.<font color = 'black'>".
                  If IsNumeric(Mid(Ligne_, 1, 1)) Then
                    Ligne_ = "<font color = 'green'>" & Ligne_
                    Ligne_ = Replace(Ligne_, ".", ".<font color = 'black'>")
                  End If
                  ' A line ending in a digit is coloured blue as a whole, then reset to black. A
                  ' line that both starts and ends with a digit receives both tags.
                  If IsNumeric(Microsoft.VisualBasic.Right(Ligne_, 1)) Then 'cas spéciaux chez Kretzmann où les versets commencent par un chiffre.  La contrepartie du problème
                    'inverse est donc réglée par verifsimonversetestdansceRange.
                    Ligne_ = "<font color = 'blue'>" & Ligne_ & "<font color = 'black'>"
                  End If

                  ContenuKRE = ContenuKRE & vbCrLf & Ligne_
                End If

              End If
            End While
          End If
        End If

      End While


    Catch ex As Exception
      fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
    End Try

    txtKRE.Close()
    ' The same cleanup as the other methods runs after the colouring above. It also handles "("
    ' and ")" inside the green and blue lines.
    If ContenuKRE <> "" Then
      KRE_Trouve = "x"
      Try
        ContenuKRE = Replace(ContenuKRE, "*", "")
        ContenuKRE = Replace(ContenuKRE, "]", "]<font color = 'black'>")
        If InStr(ContenuKRE, "@") Then
          ContenuKRE = Mid(ContenuKRE, 1, InStr(ContenuKRE, "@") - 3)
        End If
        ContenuKRE = Replace(ContenuKRE, vbCrLf, vbCrLf & "<br>")
        ContenuKRE = Replace(ContenuKRE, "(", "(<font color = 'blue'>")
        ContenuKRE = Replace(ContenuKRE, ")", "<font color = 'black'>)")
        ContenuKRE = Trim(ContenuKRE)
        ContenuKRE = Replace(ContenuKRE, "_", " ")

      Catch ex As Exception

      End Try
    Else
      KRE_Trouve = ""
    End If

    Dim EmplacementIcone As String = ""

    Try
      FCTNavigationGenerale.EmplacementDuFichier(707, EmplacementIcone)
      ' The anchor KTZ lets the #menu link in the assembled page jump to this section.
      Dim Auxiliaire1 As String = "<a name = 'KTZ'><a href = '#menu'><img alt = 'Kretzmann, Popular Commentary of the Bible' src='" & EmplacementIcone & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Kretzmann, Popular Commentary of the Bible</font><font face = 'Gentium' size = '3'></b> "
      If KRE_Trouve = "" Then
        ContenuKRE = "<br>Aucune entrée."
      End If
      ContenuKRE = Auxiliaire1 & "<br><font face= 'Gentium' size = '3'>" & ContenuKRE & "</b><font color = 'black'>"

      Try
        Scripturize_Threading(ContenuKRE)
      Catch

      End Try

      Dim NomDuFichierSauvegarde As String = "" : FCTNavigationGenerale.EmplacementDuFichier(706, NomDuFichierSauvegarde)
      ' The result is written to location 706 even when nothing was found.
      FCTNavigationGenerale.EnregistreCeDocument(ContenuKRE, NomDuFichierSauvegarde)
    Catch ex As Exception
      fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Kretzmann_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub
#End Region

End Class
