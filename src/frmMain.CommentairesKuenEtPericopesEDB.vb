' Builds an HTML page of entries from Kuen's Encyclopédie des Difficultés Bibliques for one Bible
' reference. Ajouter_KuenNew normalises the reference and asks ListePericopes_Kuen_EDB for the
' comma-separated headings of the pericopes that cover the verse. It then copies the matching <h2>
' sections out of the encyclopedia text file, restyles them and saves the page.
' ListePericopes_Kuen_EDB walks a file of pericope headings, turning each into a short "Abr
' chap:verse-verse" form through Transformer_RefLongue_RefCourte and EffacerRefABCVerse so it can
' be compared with the searched reference. Every file path comes by number from
' fctNavigationGenerale.EmplacementDuFichier. Ajouter_KuenNew logs exceptions through BP_Log and
' ListePericopes_Kuen_EDB runs under On Error Resume Next, so neither raises to its caller.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

#Region "Déclaration des variables"

#End Region

    ''' <summary>
    ''' Output always goes to the file at location 342; when no pericope matches, the page still
    ''' gets the title followed by "Aucune entrée."
    ''' </summary>
    Private Sub Ajouter_KuenNew(ByVal rech_exacte As String)
        Try
            Dim Existe As String = ""
            ' A reference ending in ":" is replaced wholesale by leversetencours before any
            ' parsing.
            If Strings.Right(rech_exacte, 1) = ":" Then
                rech_exacte = leversetencours
            End If
            Dim txt As String = ""
            Dim CheminImage As String = ""
            Dim lst_pericopes As String = ""
            Dim CheminFichier As String = ""
            Dim livre = ""
            Dim abrevLivre = ""
            Dim NomChapitre As String = ""

            ' A "Livre_chap:verset" form is rewritten to "Abrev chap:verset" using the
            ' abbreviation DecodeAbrev puts in abrevLivre, because ListePericopes_Kuen_EDB reads
            ' the first three characters as the book abbreviation. Cantique des cantiques is
            ' shortened in both livre and rech_exacte so that the later Replace still finds
            ' "Cantique_".
            If InStr(rech_exacte, "_") <> 0 Then
                livre = Mid(rech_exacte, 1, InStr(rech_exacte, "_") - 1)
                fctNavigationGenerale.DecodeAbrev(livre, abrevLivre)
                If livre = "Cantique des cantiques" Then
                    livre = "Cantique"
                    rech_exacte = Replace(rech_exacte, "Cantique des cantiques", "Cantique")
                End If
                rech_exacte = Replace(rech_exacte, livre & "_", abrevLivre & " ")
            End If
            Try
                ListePericopes_Kuen_EDB(rech_exacte, lst_pericopes)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try


            ' Nothing to extract when no heading matched; txt stays empty and Existe becomes ""
            ' below.
            If lst_pericopes = Nothing Or lst_pericopes = "" Then
            Else
                lst_pericopes = lst_pericopes
                If lst_pericopes <> "" Then
                    Dim ChapDeb As String = ""
                    Dim ChapFin As String = ""
                    ' ChapDeb is the first heading of the list and ChapFin the last, found by
                    ' reversing the string so InStr locates the final comma; e.g. "A,B,C" gives
                    ' ChapDeb "A" and ChapFin "C". A single heading serves as both.
                    If InStr(lst_pericopes, ",") <> 0 Then
                        ChapDeb = Mid(lst_pericopes, 1, InStr(lst_pericopes, ",") - 1)
                        ChapFin = StrReverse(lst_pericopes)
                        ChapFin = Mid(ChapFin, 1, InStr(ChapFin, ",") - 1)
                        ChapFin = StrReverse(ChapFin)
                    Else
                        ChapDeb = lst_pericopes
                        ChapFin = ChapDeb
                    End If
                    ' Sections in the encyclopedia file at location 958 begin with a line holding
                    ' <h2>heading</h2>.
                    fctNavigationGenerale.EmplacementDuFichier(958, CheminFichier)
                    Dim fichier = New StreamReader(CheminFichier)
                    Dim ChapFinOK As Boolean = False
                    Try
                        Dim ChapDebOK As Boolean = False
                        Dim LigneCourante As String = ""
                        ' The outer loop only searches for the first heading's <h2> line; once it
                        ' is found, the inner loop consumes the rest of the file, so the outer
                        ' loop ends too.
                        While fichier.Peek <> -1
                            LigneCourante = fichier.ReadLine
                            If InStr(LigneCourante, "<h2>" & ChapDeb & "</h2>") <> 0 Then
                                txt = LigneCourante

                                While fichier.Peek <> -1
                                    LigneCourante = fichier.ReadLine
                                    ' Once the last heading's section has started (ChapDebOK), the
                                    ' next <h2> line that does not mention ChapFin ends
                                    ' extraction.
                                    If InStr(LigneCourante, "<h2>") <> 0 And ChapDebOK = True And ChapDeb <> ChapFin Then
                                        If InStr(LigneCourante, ChapFin) <> 0 Then
                                        Else
                                            GoTo Fin
                                        End If
                                    End If
                                    If InStr(LigneCourante, "<h2>" & ChapFin & "</h2>") <> 0 Then
                                        ChapDebOK = True
                                        ChapFinOK = False
                                    End If
                                    ' The heading name is the text between the h2's ">" and the
                                    ' next "<"; the second strip handles a line where another tag
                                    ' precedes <h2>. With several headings, a section whose name
                                    ' is not in the list sets ChapFinOK so its lines are skipped
                                    ' until a listed heading turns copying back on; the appended
                                    ' commas keep "Gen 1" from matching "Gen 12". With one
                                    ' heading, any new <h2> ends the section.
                                    If InStr(LigneCourante, "<h2>") <> 0 Then
                                        NomChapitre = Mid(LigneCourante, InStr(LigneCourante, ">") + 1)
                                        If InStr(NomChapitre, "<h2>") <> 0 Then
                                            NomChapitre = Mid(NomChapitre, InStr(NomChapitre, ">") + 1)
                                        End If
                                        NomChapitre = Mid(NomChapitre, 1, InStr(NomChapitre, "<") - 1)
                                        If InStr(lst_pericopes, ",") <> 0 Then
                                            If InStr(lst_pericopes & ",", NomChapitre & ",") = 0 Then
                                                ChapFinOK = True
                                                Continue While
                                            Else
                                                ChapFinOK = False
                                            End If
                                        Else
                                            GoTo Fin
                                        End If
                                    End If
                                    If InStr(LigneCourante, "<h2>") <> 0 And ChapDeb = ChapFin And InStr(LigneCourante, ChapFin) = 0 And InStr(LigneCourante, ChapDeb) = 0 Then
                                        GoTo Fin
                                    End If
                                    If ChapFinOK = False Then
                                        txt = txt & vbCrLf & LigneCourante
                                    End If
                                End While
                            End If
                        End While
                    Catch ex As Exception
                        fctGestionDesErreurs.BP_Log("Ajouter_KuenNew : " & ex.Message & vbCrLf & ex.StackTrace)
                    End Try
' The normal end of the loop and every GoTo Fin land here so the reader is closed; an exception
' inside the loop is logged and also falls through to here.
Fin:
                    fichier.Close()
                End If
            End If

            ' Existe only records whether any heading was found, not whether extraction produced
            ' text.
            If lst_pericopes = "" Then
                Existe = ""
            Else
                Existe = "x"
            End If

            Try
                fctNavigationGenerale.EmplacementDuFichier(341, CheminImage)
                ' The anchor 'KUE' links back to '#menu' and shows the image from location 341.
                Dim titre As String = "<a name = 'KUE'><a href = '#menu'><img alt = 'Kuen, Encyclopédie des Difficultés Bibliques' src='" & CheminImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Kuen, Encyclopédie des Difficultés Bibliques</font><font face = 'Gentium' size = '3'></b> "
                If Existe = "" Then
                    txt = "<br>Aucune entrée."
                End If
                txt = titre & "<br><font face= 'Gentium' size = '3'>" & txt
                ' Converts the encyclopedia markup to font styling: h2 headings blue, h3 green and
                ' bold, "<p" openings renamed to "<c" with closing </p> dropped, "center"
                ' alignment turned to "left", and line breaks to <br />. The appended black font
                ' tag follows the last section.
                txt = Replace(txt, "<h2>", "<font color = 'blue'>")
                txt = Replace(txt, "</h2>", "</font>")
                txt = Replace(txt, "<h3>", "<font color = 'green'><b>")
                txt = Replace(txt, "</h3>", "</b></font><font color = 'black'>")
                txt = Replace(txt, "<p", "<c")
                txt = Replace(txt, "</p>", "")
                txt = Replace(txt, Chr(34) & "center" & Chr(34), Chr(34) & "left" & Chr(34))
                txt = Replace(txt, vbCrLf, "<br />")
                txt = "<br /><br />" & txt & "<font color = 'black'>"

                Dim emplacementfichier As String = ""

                fctNavigationGenerale.EmplacementDuFichier(342, emplacementfichier)

                fctNavigationGenerale.EnregistreCeDocument(txt, emplacementfichier)
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("Ajouter_KuenNew : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_KuenNew : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Drops a single a–d letter that follows any digit, e.g. "3:4b-6a" becomes "3:4-6", so
    ''' split-verse references compare as whole verses. It acts on every digit-letter pair in the
    ''' string, not only verse numbers.
    ''' </summary>
    Private Sub EffacerRefABCVerse(ByRef ligne As String)
        ligne = Replace(ligne, "0a", "0")
        ligne = Replace(ligne, "1a", "1")
        ligne = Replace(ligne, "2a", "2")
        ligne = Replace(ligne, "3a", "3")
        ligne = Replace(ligne, "4a", "4")
        ligne = Replace(ligne, "5a", "5")
        ligne = Replace(ligne, "6a", "6")
        ligne = Replace(ligne, "7a", "7")
        ligne = Replace(ligne, "8a", "8")
        ligne = Replace(ligne, "9a", "9")
        ligne = Replace(ligne, "0b", "0")
        ligne = Replace(ligne, "1b", "1")
        ligne = Replace(ligne, "2b", "2")
        ligne = Replace(ligne, "3b", "3")
        ligne = Replace(ligne, "4b", "4")
        ligne = Replace(ligne, "5b", "5")
        ligne = Replace(ligne, "6b", "6")
        ligne = Replace(ligne, "7b", "7")
        ligne = Replace(ligne, "8b", "8")
        ligne = Replace(ligne, "9b", "9")
        ligne = Replace(ligne, "0c", "0")
        ligne = Replace(ligne, "1c", "1")
        ligne = Replace(ligne, "2c", "2")
        ligne = Replace(ligne, "3c", "3")
        ligne = Replace(ligne, "4c", "4")
        ligne = Replace(ligne, "5c", "5")
        ligne = Replace(ligne, "6c", "6")
        ligne = Replace(ligne, "7c", "7")
        ligne = Replace(ligne, "8c", "8")
        ligne = Replace(ligne, "9c", "9")
        ligne = Replace(ligne, "0d", "0")
        ligne = Replace(ligne, "1d", "1")
        ligne = Replace(ligne, "2d", "2")
        ligne = Replace(ligne, "3d", "3")
        ligne = Replace(ligne, "4d", "4")
        ligne = Replace(ligne, "5d", "5")
        ligne = Replace(ligne, "6d", "6")
        ligne = Replace(ligne, "7d", "7")
        ligne = Replace(ligne, "8d", "8")
        ligne = Replace(ligne, "9d", "9")
    End Sub

    ''' <summary>
    ''' rech_exacte is expected as "Abr chap:verse" with a three-character abbreviation, e.g. "Gen
    ''' 3:15" gives LlgLivre "Gen", Verset "3" and ChapDeb "15". The result lists the original
    ''' heading lines that cover that verse, separated by commas, with ":" turned to "." and
    ''' Révélation and Cantique des cantiques renamed to match the encyclopedia headings.
    ''' </summary>
    Private Sub ListePericopes_Kuen_EDB(ByVal rech_exacte As String, ByRef lst_pericopes As String)
        ' A failing statement is skipped here; e.g. with no ":" in the reference, Mid is given a
        ' negative length, fails, and Verset stays "".
        On Error Resume Next
        Dim CheminListeKuen As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(24, CheminListeKuen)
        ' The whole file at location 24 is read once and passed to every
        ' VerifSiMonVersetEstDansCeRange call.
        Dim SourceDeListeKuen = New StreamReader(CheminListeKuen)
        Dim ListeKuen As String = SourceDeListeKuen.ReadToEnd
        SourceDeListeKuen.Close()

        Dim VersetDansRange As Boolean = False
        Dim LlgLivre As String = ""
        Dim Verset As String = ""
        Dim ChapDeb As String = ""

        LlgLivre = Mid(rech_exacte, 1, 3)
        rech_exacte = Mid(rech_exacte, 4)
        rech_exacte = Trim(rech_exacte)
        Verset = Mid(rech_exacte, 1, InStr(rech_exacte, ":") - 1)
        ChapDeb = Mid(rech_exacte, InStr(rech_exacte, ":") + 1)
        Dim nomLivre = ""
        Call fctNavigationGenerale.DecodeAbrev(nomLivre, LlgLivre)
        If nomLivre = "Révélation" Then
            nomLivre = "Apocalypse"
        End If
        If nomLivre = "Cantique des cantiques" Then
            nomLivre = "Cantique"
        End If

        ' "Gen 3.15" becomes "Gen 3:15" after the Replace below, the same form
        ' Transformer_RefLongue_RefCourte produces; recherchelivrecomplet (book name and chapter)
        ' marks the end of the matching run.
        Dim referencecomplete As String = LlgLivre & " " & Verset & "." & ChapDeb
        Dim recherchelivrecomplet As String = nomLivre & " " & Verset

        Dim EmplacementDuFichier As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(957, EmplacementDuFichier)
        Dim Fichier = New StreamReader(EmplacementDuFichier)
        Dim LigneCourante As String = ""
        Dim LigneOriginale As String = ""

        referencecomplete = Replace(referencecomplete, ".", ":")

        While Fichier.Peek <> -1
            LigneCourante = Fichier.ReadLine

            LigneOriginale = LigneCourante


            ' Only headings containing the book name are converted and tested; a heading matches
            ' either through VerifSiMonVersetEstDansCeRange or by equalling the exact reference.
            If InStr(LigneCourante, nomLivre) <> 0 Then
                Transformer_RefLongue_RefCourte(LigneCourante)

                Call EffacerRefABCVerse(LigneCourante)

                Call VerifSiMonVersetEstDansCeRange(LigneCourante, referencecomplete, ListeKuen, VersetDansRange)
                If VersetDansRange = True Then
                    VersetDansRange = True
                End If
                If LigneCourante = referencecomplete Then
                    VersetDansRange = True
                End If
                ' After the first match, the following headings are tested in file order and the
                ' list keeps each untouched original line. Reading stops at the first line lacking
                ' the book name and chapter once the list already contains them, so only matches
                ' in that contiguous run are collected. Lines in this inner loop are not passed
                ' through EffacerRefABCVerse.
                If VersetDansRange = True Then
                    lst_pericopes = lst_pericopes & "," & LigneOriginale
                    VersetDansRange = False
                    While Fichier.Peek <> -1
                        LigneCourante = Fichier.ReadLine
                        LigneOriginale = LigneCourante

                        If InStr(LigneCourante, recherchelivrecomplet) = 0 And InStr(lst_pericopes, recherchelivrecomplet) <> 0 Then
                            GoTo gfin
                        End If
                        Transformer_RefLongue_RefCourte(LigneCourante)
                        Call VerifSiMonVersetEstDansCeRange(LigneCourante, referencecomplete, ListeKuen, VersetDansRange)

                        If LigneCourante = referencecomplete Then
                            VersetDansRange = True
                        End If
                        If VersetDansRange = True Then
                            lst_pericopes = lst_pericopes & "," & LigneOriginale
                            VersetDansRange = False
                        End If
                    End While
                End If
            End If

        End While
' Reached by the early stop or at end of file; Mid(…, 2) drops the leading comma each append adds,
' and an empty list stays "".
gfin:
        Fichier.Close()
        lst_pericopes = Mid(lst_pericopes, 2)
        lst_pericopes = Replace(lst_pericopes, ":", ".")
        lst_pericopes = Replace(lst_pericopes, "Révélation", "Apocalypse")
        lst_pericopes = Replace(lst_pericopes, "Cantique des cantiques", "Cantique")
    End Sub

    ''' <summary>
    ''' Turns a long heading such as "Book 3:4-6a" into the short form compared with the search
    ''' reference. The book name is everything before the last space, found by reversing the string;
    ''' it is replaced by the abbreviation from DecodeAbrev, with Apocalypse forced to "Rev".
    ''' </summary>
    Private Sub Transformer_RefLongue_RefCourte(ByRef ligne As String)
        Dim abrevLivre As String = ""
        ligne = StrReverse(ligne)
        Dim LlgLivre As String = ""
        LlgLivre = Mid(ligne, InStr(ligne, " ") + 1)
        LlgLivre = StrReverse(LlgLivre)
        Call fctNavigationGenerale.DecodeAbrev(LlgLivre, abrevLivre)
        If LlgLivre = "Apocalypse" Then
            abrevLivre = "Rev"
        End If
        ligne = StrReverse(ligne)
        ligne = Replace(ligne, LlgLivre, abrevLivre)
        ' Trailing markers are removed in this order, each at most once: one of a, b, c, then ":",
        ' then up to two "s".
        If Strings.Right(ligne, 1) = "a" Then
            ligne = Mid(ligne, 1, ligne.Length - 1)
        End If
        If Strings.Right(ligne, 1) = "b" Then
            ligne = Mid(ligne, 1, ligne.Length - 1)
        End If
        If Strings.Right(ligne, 1) = "c" Then
            ligne = Mid(ligne, 1, ligne.Length - 1)
        End If

        If Strings.Right(ligne, 1) = ":" Then
            ligne = Mid(ligne, 1, ligne.Length - 1)
        End If
        If Strings.Right(ligne, 1) = "s" Then
            ligne = Mid(ligne, 1, ligne.Length - 1)
        End If
        If Strings.Right(ligne, 1) = "s" Then
            ligne = Mid(ligne, 1, ligne.Length - 1)
        End If

        ' Commas become hyphens; then a bare chapter gets a whole-chapter range, e.g. "Gen 3"
        ' becomes "Gen 3:1-99", and an en-dash chapter range without a colon, e.g. "Gen 3–5",
        ' becomes "Gen 3:1-5:99". The en dash is a different character from the hyphen, so hyphen
        ' ranges are not expanded by the second rule.
        ligne = Replace(ligne, ",", "-")

        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, "–") = 0 And InStr(ligne, ":") = 0 Then
            ligne = ligne & ":1-99"
        End If
        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, "–") <> 0 And InStr(ligne, ":") = 0 Then
            ligne = Replace(ligne, "–", ":1-")
            ligne = ligne & ":99"
        End If

    End Sub

End Class
