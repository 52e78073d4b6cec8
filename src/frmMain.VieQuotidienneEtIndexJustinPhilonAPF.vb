' Looks up one Bible verse in four index files and turns the matching entries into plain-text
' citations and HTML links. Each method resolves its paths by number through
' fctNavigationGenerale.EmplacementDuFichier and reads file 24 whole, only to pass it to
' VerifSiMonVersetEstDansCeRange. It turns the book into an abbreviation with DecodeAbrev, scans
' its own index line by line, and collects matches into a comma-joined string. A second pass
' splits that string and formats each entry; results return through ByRef arguments, and the
' Daniel-Rops method also saves its HTML to the file given by number 1019. Errors inside the
' scanning loops are logged through fctGestionDesErreurs.BP_Log rather than raised.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Collects Daniel-Rops entries for one verse from index 1017, rebuilds danielrops as a
    ''' one-line citation, and saves an HTML block with a header, an icon and one link per entry.
    ''' Matches are appended to whatever danielrops already holds, so that text is formatted along
    ''' with the new entries.
    ''' </summary>
    Sub DanielRops_VieQuotidienne(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef danielrops As String)
        Dim Emplacement_fichier As String = ""

        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_fichier)
        Dim lecteurVersets As StreamReader = New StreamReader(Emplacement_fichier)
        Dim ContenuEnCoursVerset As String = lecteurVersets.ReadToEnd
        lecteurVersets.Close()
        Dim compteur As String = ""
        fctNavigationGenerale.EmplacementDuFichier(1017, compteur) 'recherche le fichier qui contient les références pour la vie quotidienne de Daniel-rops
        Dim lecteur As StreamReader = New StreamReader(compteur)

        Dim Ligne As String = ""

        Dim Abrev As String = ""
        ' Abrev becomes the prefix of every key built below.
        fctNavigationGenerale.DecodeAbrev(livre, Abrev)

        ' Index lines begin with a key: versetNorme for one verse, chapitreNorme (verse 0) for the
        ' whole chapter, and chapitreverset, the prefix shared by every line of that chapter,
        ' ranges included.
        Dim versetNorme As String = Abrev & " " & chapitre & ":" & verset & ";"
        Dim chapitreNorme As String = Abrev & " " & chapitre & ":0;"
        Dim chapitreverset As String = Abrev & " " & chapitre & ":"

        Dim DansRange As Boolean = False

        Try
            While lecteur.Peek <> -1
                Ligne = lecteur.ReadLine

                ' Only lines of the requested chapter are looked at. A chapter-wide line is tested
                ' first, then an exact verse, then a range containing '-'.
                If InStr(Ligne, chapitreverset) <> 0 Then
                    If Strings.Left(Ligne, chapitreNorme.Length) = chapitreNorme Then
                        ' The text after the first ';' is kept; a line 'X 3:0;7;2§15' adds
                        ' ',7;2§15'.
                        danielrops = danielrops & "," & Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                    Else
                        If Strings.Left(Ligne, versetNorme.Length) = versetNorme Then
                            danielrops = danielrops & "," & Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                        Else
                            If InStr(Ligne, "-") <> 0 And InStr(Ligne, chapitreverset) <> 0 Then
                                ' The part before ';' is the range as written in the index. The
                                ' verse key loses its ';' to match that form.
                                VerifSiMonVersetEstDansCeRange(Mid(Ligne, 1, InStr(Ligne, ";") - 1), Replace(versetNorme, ";", ""), ContenuEnCoursVerset, DansRange)
                                If DansRange = True Then
                                    danielrops = danielrops & "," & Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                                End If
                            End If
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.DanielRops_VieQuotidienne : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        lecteur.Close()

        Dim danielNOTE As String = ""

        Dim danielref As String = ""
        Dim danielrefNOTE As String = ""
        Dim saut As String = " "

        ' Each collected entry has the form note;chapter§id. The leading comma of the first append
        ' gives an empty first element, which the blank check skips.
        Dim aA_danielref() As String = danielrops.Split(",")
        Dim txtAcomposer As String = ""
        Dim txtAcomposer_titre As String = ""
        Dim iddaniel As String = ""

        ' The ByRef text is cleared and rebuilt only when there was something to format.
        If danielrops <> "" Then
            danielrops = ""

            For i As Integer = LBound(aA_danielref) To UBound(aA_danielref)

                txtAcomposer = aA_danielref(i)
                If Trim(txtAcomposer) <> "" Then

                    ' Entries are split on the first ';' and then on '§', and each entry needs
                    ' both. For '7;2§15' the note is 7, the chapter 2 and the PDF anchor id 15.
                    danielNOTE = Mid(txtAcomposer, 1, InStr(txtAcomposer, ";") - 1)
                    danielNOTE = Replace(danielNOTE, ",", "")
                    danielref = Mid(txtAcomposer, InStr(txtAcomposer, ";") + 1)

                    iddaniel = Mid(danielref, InStr(danielref, "§") + 1)
                    danielref = Mid(danielref, 1, InStr(danielref, "§") - 1)

                    ' The first entry carries the full 'Daniel-Rops 1961, ch.' label. Later ones
                    ' are joined with ' ; ' in the text and with '<br />' in the HTML.
                    If danielrops = "" Then
                        saut = "Daniel-Rops 1961, ch. " & danielref & ", note " & danielNOTE
                        danielrefNOTE = "<a href = '#*PDFOPEN_DanielRops_PalestineTempsJesus.pdf@" & iddaniel & "'>" & "&#8250;" & "&nbsp;" & danielref & ", note " & danielNOTE & "</a>"
                    Else
                        saut = " ; " & danielref & ", note " & danielNOTE
                        danielrefNOTE = " <br />" & "&#8250;" & "&nbsp; <a href = '#*PDFOPEN_DanielRops_PalestineTempsJesus.pdf@" & iddaniel & "'>" & danielref & ", note " & danielNOTE & "</a>"
                    End If

                    danielrops &= saut
                    txtAcomposer_titre &= danielrefNOTE

                    saut = ""
                    danielrefNOTE = ""
                    danielref = ""
                    danielNOTE = ""

                End If
            Next
        End If

        Try

            Dim icone As String = ""

            fctNavigationGenerale.EmplacementDuFichier(1018, icone) 'recherche l'emplacement de l'icone de Daniel-Rops

            ' A header linking the icon to '#menu' under the 'DNR' anchor is put before the entry
            ' links.
            txtAcomposer_titre = "<a name = 'DNR'>" &
                        "<a href = '#menu'>" &
                        "<img alt = 'Daniel-Rops, La vie quotidienne en Palestine au temps de Jésus' src='" &
                        icone &
                        "' width='38' height='57' border = '0' /></a>" &
                        "<b>" &
                        "<font size = '4'> " &
                        " Daniel-Rops, La vie quotidienne en Palestine au temps de Jésus</font>" &
                        "<font face = 'Gentium' size = '3'></b> " & vbNewLine & "<br>" &
                        txtAcomposer_titre

            ' With no entry, the whole block, header included, is replaced by 'Aucune entrée'.
            If danielrops = "" Then txtAcomposer_titre = "Aucune entrée <br>"

            ' compteur is reused for the output path given by number 1019.
            fctNavigationGenerale.EmplacementDuFichier(1019, compteur)
            fctNavigationGenerale.EnregistreCeDocument(txtAcomposer_titre, compteur)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.DanielRops_VieQuotdienne: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Collects Justin entries for a verse from index 769. justin returns them as labelled plain
    ''' text and justin_html as labelled links. If justin is empty after the scan, the method
    ''' returns before touching justin_html.
    ''' </summary>
    Sub IndexBiblique_Justin(ByVal livre As String,
                             ByVal chapitre As String,
                             ByVal verset As String,
                             ByRef justin As String,
                             ByRef justin_html As String
                             )

        Dim Emplacement_fichier As String = ""

        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_fichier)
        Dim lecteurVersets As StreamReader = New StreamReader(Emplacement_fichier)


        Dim contenuverset As String = lecteurVersets.ReadToEnd


        lecteurVersets.Close()


        Dim Emp As String = ""
        fctNavigationGenerale.EmplacementDuFichier(769, Emp)
        Dim lecteur As StreamReader = New StreamReader(Emp)

        Dim Ligne As String = ""

        Dim Abrev As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, Abrev)

        Dim versetNorme As String = Abrev & " " & chapitre & ":" & verset & ";"
        Dim chapitreNorme As String = Abrev & " " & chapitre & ":0;"
        Dim chapitreverset As String = Abrev & " " & chapitre & ":"

        Dim DansRange As Boolean = False

        Try
            While lecteur.Peek <> -1

                Ligne = lecteur.ReadLine

                ' The first line of the requested chapter opens a block. The index must keep each
                ' chapter's lines together, because the scan ends once that block is done.
                If InStr(Ligne, chapitreverset) <> 0 Then
                    If Strings.Left(Ligne, chapitreNorme.Length) = chapitreNorme Then
                        ' Assigns rather than appends, so a chapter or exact verse line starts the
                        ' list afresh; a range on this line and the lines of the inner loop below
                        ' are appended.
                        justin = "," & Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                    End If

                    If Strings.Left(Ligne, versetNorme.Length) = versetNorme Then
                        justin = "," & Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                    ElseIf InStr(Ligne, "-") <> 0 Then
                        VerifSiMonVersetEstDansCeRange(Mid(Ligne, 1, InStr(Ligne, ";") - 1), Replace(versetNorme, ";", ""), contenuverset, DansRange)
                        If DansRange = True Then justin = justin & "," & Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length) : DansRange = False
                    End If


                    ' Reads the rest of the block. The first line outside the chapter leaves the
                    ' outer While as well, and so does the end of file, where ReadLine yields
                    ' Nothing and InStr returns 0.
                    Do
                        Ligne = lecteur.ReadLine
                        If InStr(Ligne, chapitreverset) = 0 Then Exit While

                        ' Inside the block, exact verse lines and ranges holding the verse are
                        ' appended, never assigned.
                        If Strings.Left(Ligne, versetNorme.Length) = versetNorme Then
                            justin = justin & "," & Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                        End If

                        If InStr(Ligne, "-") <> 0 Then
                            VerifSiMonVersetEstDansCeRange(Mid(Ligne, 1, InStr(Ligne, ";") - 1), Replace(versetNorme, ";", ""), contenuverset, DansRange)
                            If DansRange = True Then
                                justin = justin & "," & Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                            End If
                        End If

                    Loop
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.IndexBiblique_Justin : " & ex.ToString)
        End Try

        lecteur.Close()

        Dim SAUT As String = ""
        Dim txt_merci As String = ""
        Dim txt_merci_Html As String = justin


        If justin = "" Then Exit Sub


        ' The comma left by the first append is removed, so Split gives no empty first element.
        If Strings.Left(justin, 1) = "," Then
            justin = Mid(justin, 2, justin.Length)
        End If

        Dim ref_extrait As String = ""
        Dim txtRef As String = ""
        Dim txtGroupeModif As String = ""
        Dim txtModifAGrouper As String = ""

        Dim livres() As String = justin.Split(",")

        Dim livre_A_Ajuster As String = ""
        For i As Integer = LBound(livres) To UBound(livres)
            livre_A_Ajuster = livres(i)
            justin = livre_A_Ajuster

            ' Each entry is a section number tagged with its work: 'D', 'Res' or '1Ap'. The tag is
            ' stripped and sets the work code, title and version. For example, 'D45' links to
            ' '#*VERSION(APF) DJT 45:1' with text 'Dialogue avec Tryphon §' and a bold 45. An
            ' untagged entry keeps the values set for the previous one.
            If InStr(justin, "D") <> 0 Then
                justin = Replace(justin, "D", "")
                txtRef = "DJT"
                txtModifAGrouper = "Dialogue avec Tryphon" & " §"
                txtGroupeModif = justin
                ref_extrait = "APF"
            End If
            If InStr(justin, "Res") <> 0 Then
                justin = Replace(justin, "Res", "")
                txtRef = "FJR"
                txtModifAGrouper = "Traité de la résurrection" & " §"
                txtGroupeModif = justin
                ref_extrait = "ANF"
            End If
            If InStr(justin, "1Ap") <> 0 Then
                justin = Replace(justin, "1Ap", "")
                txtRef = "JAp"
                txtModifAGrouper = "Grande Apologie" & " §"
                txtGroupeModif = justin
                ref_extrait = "APF"
            End If

            txt_merci = txt_merci & " " & "<a href = '#*VERSION(" & ref_extrait & ") " & txtRef & " " & justin & ":1'>" & txtModifAGrouper & "<b>" & justin & "</b></a>"
            ' SAUT builds the plain-text list as title plus number for each entry.
            SAUT = SAUT & " " & txtModifAGrouper & txtGroupeModif
        Next


        ' Split returns at least one element, so after the loop txt_merci holds at least one link
        ' and the Else branch sets both results.
        If txt_merci = "" Then
            justin = ""
        Else

            justin_html = "Justin martyr (100-165 AD) : " & txt_merci
            txt_merci_Html = "Justin martyr (100-165 AD) : " & SAUT
            justin = txt_merci_Html
        End If
    End Sub

    ''' <summary>
    ''' Collects Philo entries for a verse from index 982. philon receives a labelled
    ''' space-separated list and philon_html the same entries as links.
    ''' </summary>
    Sub IndexBiblique_Philon_New(ByVal livre As String, _
                                 ByVal chapitre As String, _
                                 ByVal verset As String, _
                                 ByRef philon As String, _
                                 ByRef philon_html As String
                                 )


        Dim Emplacement_fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_fichier)
        Dim lecteurVersets As StreamReader = New StreamReader(Emplacement_fichier)
        Dim contenuverset As String = lecteurVersets.ReadToEnd
        lecteurVersets.Close()

        Dim Emp As String = ""
        fctNavigationGenerale.EmplacementDuFichier(982, Emp)
        Dim lecteur As StreamReader = New StreamReader(Emp)

        Dim Ligne As String = ""

        Dim Abrev As String = ""

        ' When all three arguments hold the same full reference, it is split apart. The book is
        ' everything before the last space, the chapter lies between it and ':', and the verse
        ' follows ':'. For example, 'Name 3:16' gives 'Name', '3' and '16'.
        If livre = chapitre And chapitre = verset Then
            livre = StrReverse(livre)
            livre = Mid(livre, InStr(livre, " ") + 1)
            livre = StrReverse(livre)

            chapitre = Replace(chapitre, livre & " ", "")
            chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)
            verset = Mid(verset, InStr(verset, ":") + 1)
        End If

        fctNavigationGenerale.DecodeAbrev(livre, Abrev)

        ' Here the reference follows the first ';' at the end of the line, so the keys start with
        ' ';'. This keeps ';X 3:1' from matching a line ending 'XX 3:1' or 'X 3:11'.
        Dim versetNorme As String = ";" & Abrev & " " & chapitre & ":" & verset
        Dim chapitreverset As String = ";" & Abrev & " " & chapitre & ":"

        Dim DansRange As Boolean = False

        Try
            While lecteur.Peek <> -1
                Ligne = lecteur.ReadLine

                ' A match keeps the part before the first ';', which is the entry's own reference.
                ' Otherwise, a range line of the same chapter is checked against the verse.
                If Strings.Right(Ligne, versetNorme.Length) = versetNorme Then
                    philon = philon & "," & Mid(Ligne, 1, InStr(Ligne, ";") - 1)
                Else
                    If InStr(Ligne, chapitreverset) <> 0 And InStr(Ligne, "-") <> 0 Then
                        Dim a_verifier As String = Mid(Ligne, InStr(Ligne, ";") + 1)
                        ' Mid(versetNorme, 2) drops the leading ';' to give the verse in the
                        ' 'Abrev chapter:verse' form.
                        VerifSiMonVersetEstDansCeRange(a_verifier, Mid(versetNorme, 2), contenuverset, DansRange)
                        If DansRange = True Then
                            DansRange = False
                            philon = philon & "," & Mid(Ligne, 1, InStr(Ligne, ";") - 1)
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.IndexBiblique_Philon_New : " & ex.ToString)
        End Try
        lecteur.Close()

        Dim SAUT As String = ""
        Dim txt_merci As String = ""
        Dim txt_merci_Html As String = philon

        If philon <> "" Then

            If Strings.Left(philon, 1) = "," Then
                philon = Mid(philon, 2)
            End If

            Dim ref_extrait As String = "PHIE"

            Dim livres() As String = philon.Split(",")
            Dim livre_A_Ajuster As String = ""

            For i As Integer = LBound(livres) To UBound(livres)
                livre_A_Ajuster = livres(i)
                philon = livre_A_Ajuster
                ' Each entry becomes a bold link to '#*VERSION(PHIE) entry' that shows the entry
                ' itself. It is also added to SAUT as plain text.
                txt_merci &= ", <b><a href = '#*VERSION(" & ref_extrait & ") " & livre_A_Ajuster & "'>" & philon & "</b></a>"
                SAUT &= " " & livre_A_Ajuster
            Next
        End If

        If txt_merci = "" Then
            philon = ""

        Else
            'si txt_merci,
            ' enleve la virgule du chapitre
            If Mid(txt_merci, 1, 1) = "," Then
                txt_merci = Mid(txt_merci, 2)
            End If

            ' Only the comma is removed, so the HTML list keeps a leading space; the plain list is
            ' trimmed instead.
            philon_html = "Philon d'Alexeandrie (-25-50 AD) : " & txt_merci
            txt_merci_Html = "Philon d'Alexeandrie (-25-50 AD) : " & Trim(SAUT)
            philon = txt_merci_Html

        End If

    End Sub

    ''' <summary>
    ''' Same scan and formatting as the Philo method, on index 984, with the 'AFP' link code and no
    ''' author label on either result.
    ''' </summary>
    Sub IndexBiblique_APF_New2(ByVal livre As String, _
                                ByVal chapitre As String, _
                                ByVal verset As String, _
                                ByRef apf As String, _
                                ByRef apf_html As String
                                )
        Dim Emplacement_fichier As String = ""

        fctNavigationGenerale.EmplacementDuFichier(24, Emplacement_fichier)
        Dim lecteurVersets As StreamReader = New StreamReader(Emplacement_fichier)
        Dim contenuverset As String = lecteurVersets.ReadToEnd
        lecteurVersets.Close()

        Dim Emp As String = ""
        fctNavigationGenerale.EmplacementDuFichier(984, Emp)
        Dim lecteur As StreamReader = New StreamReader(Emp)

        Dim Ligne As String = ""

        Dim Abrev As String = ""

        If livre = chapitre And chapitre = verset Then
            livre = StrReverse(livre)
            livre = Mid(livre, InStr(livre, " ") + 1)
            livre = StrReverse(livre)

            chapitre = Replace(chapitre, livre & " ", "")
            chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)
            verset = Mid(verset, InStr(verset, ":") + 1)
        End If

        fctNavigationGenerale.DecodeAbrev(livre, Abrev)

        Dim versetNorme As String = ";" & Abrev & " " & chapitre & ":" & verset
        Dim chapitreverset As String = ";" & Abrev & " " & chapitre & ":"

        Dim DansRange As Boolean = False

        Try
            While lecteur.Peek <> -1
                Ligne = lecteur.ReadLine
                ' A line also matches when the verse is followed by ';', so one index line can
                ' list several references after its entry.
                If Strings.Right(Ligne, versetNorme.Length) = versetNorme Or InStr(Ligne, versetNorme & ";") <> 0 Then
                    apf = apf & "," & Mid(Ligne, 1, InStr(Ligne, ";") - 1)
                Else
                    If InStr(Ligne, chapitreverset) <> 0 And InStr(Ligne, "-") <> 0 Then
                        ' The whole remainder after the first ';' goes to the range check, so on
                        ' such lines it may hold several references.
                        Dim a_verifier As String = Mid(Ligne, InStr(Ligne, ";") + 1)
                        VerifSiMonVersetEstDansCeRange(a_verifier, Mid(versetNorme, 2), contenuverset, DansRange)

                        If DansRange = True Then
                            DansRange = False
                            apf = apf & "," & Mid(Ligne, 1, InStr(Ligne, ";") - 1)
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.IndexBiblique_APF_New2 : " & ex.ToString)
        End Try
        lecteur.Close()

        Dim SAUT As String = ""
        Dim txt_merci As String = ""
        Dim txt_merci_Html As String = apf

        If apf <> "" Then

            If Strings.Left(apf, 1) = "," Then
                apf = Mid(apf, 2, apf.Length)
            End If

            Dim ref_extrait As String = "AFP"

            Dim livres() As String = apf.Split(",")
            Dim livre_A_Ajuster As String = ""

            For i As Integer = LBound(livres) To UBound(livres)
                livre_A_Ajuster = livres(i)
                apf = livre_A_Ajuster
                txt_merci &= ", <b><a href = '#*VERSION(" & ref_extrait & ") " & livre_A_Ajuster & "'>" & apf & "</b></a>"
                SAUT &= " " & livre_A_Ajuster
            Next
        End If

        If txt_merci = "" Then
            apf = ""

        Else
            'si txt_merci,
            ' enleve la virgule du chapitre
            If Mid(txt_merci, 1, 1) = "," Then
                txt_merci = Mid(txt_merci, 2)
            End If

            ' apf_html receives the bare links and apf the trimmed, space-separated entries.
            apf_html = txt_merci
            txt_merci_Html = Trim(SAUT)
            apf = txt_merci_Html

        End If

    End Sub

End Class
