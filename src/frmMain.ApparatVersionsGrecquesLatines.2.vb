' Builds an HTML fragment that sets one scripture reference's reading in many Greek editions, and
' for NT books in Latin and Syriac versions too, then saves it to a file. The reference comes from
' a text file whose path EmplacementDuFichier supplies, unless the form field leversetencours
' overrides it. Each text is fetched through LireBible_BW_Threading, and frmReferences.MotPresent
' colours red the words missing from a base text. The rows are joined, wrapped in a header and
' written with EnregistreCeDocument. Errors in reading and in saving are logged through BP_Log,
' but the parsing before the first Try has no handler.
Option Strict Off

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and returns nothing, so callers see its result only through the saved
    ''' file and the log.
    ''' </summary>
    Private Sub Apparat_GRK_Threading()
        Dim emplacement As String = ""
        ' The path returned in emplacement names a file whose whole text is taken as the
        ' reference; the parsing below reverses that text, so it splits at the last colon and then
        ' at the last space before it.
        EmplacementDuFichier(934, emplacement)
        Dim contenu_du_thème As String
        contenu_du_thème = My.Computer.FileSystem.ReadAllText(emplacement)
        ' Reversing lets a book name contain spaces: "1 Jean 3:16" becomes "61:3 naeJ 1", so the
        ' first colon yields "16" for nom_livre, the next space yields "3" for chap, and the rest,
        ' reversed back, is "1 Jean".
        contenu_du_thème = StrReverse(contenu_du_thème)
        Dim nom_livre As String = contenu_du_thème
        ' If the text has no colon, InStr returns 0 and Mid gets a length of -1, which raises an
        ' ArgumentException that reaches the caller, because this parsing sits outside both Try
        ' blocks.
        nom_livre = Mid(nom_livre, 1, InStr(nom_livre, ":") - 1)
        ' Passing the full length as the count is harmless, since Mid stops at the end of the
        ' string; this keeps everything after the first colon.
        contenu_du_thème = Mid(contenu_du_thème, InStr(contenu_du_thème, ":") + 1, contenu_du_thème.Length)
        nom_livre = StrReverse(nom_livre)
        ' Trim strips spaces around the chapter; with no space after the colon, InStr is 0 and Mid
        ' fails the same way as for a missing colon.
        Dim chap As String = Trim(Mid(contenu_du_thème, 1, InStr(contenu_du_thème, " ") - 1))
        chap = StrReverse(chap)
        contenu_du_thème = Mid(contenu_du_thème, InStr(contenu_du_thème, " ") + 1, contenu_du_thème.Length)
        Dim livre As String
        ' What remains before the chapter, reversed back, is the book name, e.g. "ueihttaM"
        ' becomes "Matthieu".
        livre = StrReverse(contenu_du_thème)
        ' A book part exactly three characters long, other than Job and Luc, is discarded, so the
        ' readings below get an empty livre unless leversetencours overrides it.
        If livre.Length = 3 And livre <> "Job" And livre <> "Luc" Then
            livre = ""
        End If
        ' A non-empty leversetencours replaces all three parsed parts and must read
        ' book_chap:rest, e.g. "Jean_3:16" gives livre "Jean", chap "3" and nom_livre "16".
        If leversetencours <> "" Then
            livre = leversetencours
            livre = Mid(livre, 1, InStr(livre, "_") - 1)
            ' chap takes the text after the first underscore and then cuts it at the first colon,
            ' so an underscore inside the book part would shift both splits.
            chap = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            chap = Mid(chap, 1, InStr(chap, ":") - 1)
            nom_livre = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        Dim type_de_testament As String = ""
        ' Only the value "NT" is tested below; it decides whether the Latin and Syriac readings
        ' are fetched at all.
        ATouNT(livre, type_de_testament)

        ' Each variable holds one text's reading and starts empty, so a text that is not read, or
        ' not reached after an error, still joins the HTML as an empty string.
        Dim verset_NA27 As String = ""
        ' Not a reading: it collects the HTML rows built below and is later wrapped and saved.
        Dim verset_NA27N As String = ""
        Dim verset_SBL As String = ""
        Dim verset_WH As String = ""
        Dim verset_TIS As String = ""
        Dim verset_ALF As String = ""
        Dim verset_VST As String = ""
        Dim verset_STE As String = ""
        Dim verset_GRI As String = ""
        Dim verset_SCR As String = ""
        Dim verset_BYZ As String = ""
        Dim verset_GM As String = ""
        Dim verset_SHT As String = ""
        Dim verset_VUL As String = ""
        Dim verset_CB As String = ""
        Dim verset_VLA As String = ""
        Dim verset_VLB As String = ""
        Dim verset_VLK As String = ""
        Dim verset_PES As String = ""
        Dim verset_BEZ As String = ""
        Dim verset_GPE As String = ""
        Dim verset_F35 As String = ""
        Dim verset_NAU As String = ""

        Try
            ' Each call gets a text code and, fifth, the variable the later code reads that text
            ' from; these fifteen are read for every book, and NAU is used only as the base for
            ' marking F35.
            LireBible_BW_Threading(livre, chap, nom_livre, "NA27", verset_NA27, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "SBL", verset_SBL, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "WH", verset_WH, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "TIS", verset_TIS, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "ALF", verset_ALF, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "VST", verset_VST, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "GRI", verset_GRI, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "SCR", verset_SCR, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "STE", verset_STE, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "BYZ", verset_BYZ, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "BEZ", verset_BEZ, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "GM", verset_GM, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "GPE", verset_GPE, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "F35", verset_F35, "", False)
            LireBible_BW_Threading(livre, chap, nom_livre, "NAU", verset_NAU, "", False)

            ' For other books the Latin and Syriac variables stay empty, so the Latin rows below
            ' are skipped, though the PES row is still emitted.
            If type_de_testament = "NT" Then
                LireBible_BW_Threading(livre, chap, nom_livre, "VUL", verset_VUL, "", False)
                LireBible_BW_Threading(livre, chap, nom_livre, "CB", verset_CB, "", False)
                ' SuppressionChiffres is applied to CB, VLA, VLB, VLK and PES right after each is
                ' read, but not to VUL, which later serves as the base for marking the Latin
                ' texts.
                SuppressionChiffres(verset_CB)
                LireBible_BW_Threading(livre, chap, nom_livre, "VLA", verset_VLA, "", False)
                SuppressionChiffres(verset_VLA)
                LireBible_BW_Threading(livre, chap, nom_livre, "VLB", verset_VLB, "", False)
                SuppressionChiffres(verset_VLB)
                LireBible_BW_Threading(livre, chap, nom_livre, "VLK", verset_VLK, "", False)
                SuppressionChiffres(verset_VLK)
                LireBible_BW_Threading(livre, chap, nom_livre, "PES", verset_PES, "", False)
                SuppressionChiffres(verset_PES)
            End If

            ' The exact string "Matthieu" is required; it matches the extra SHT row that only the
            ' Matthieu branch of the HTML emits.
            If livre = "Matthieu" Then
                LireBible_BW_Threading(livre, chap, nom_livre, "SHT", verset_SHT, "", False)
            End If

            ' variants is reused for every split and resultat for every loop, so each block
            ' empties its own verset variable before rebuilding it from the saved words.
            Dim variants() As String

            ' A word counts as matching only where it stands whole in the NA27 text, punctuation
            ' aside. When NA27 is empty, every word is marked red. The rebuilt string starts
            ' with a space, e.g. " w1 w2".
            variants = verset_SBL.Split(CType(" ", Char))
            verset_SBL = ""
            Dim resultat As String = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    ' A marked word switches back with a second opening font tag for black rather
                    ' than a closing tag.
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_SBL = verset_SBL & " " & resultat
            Next

            ' WH, TIS, ALF, VST, SCR, GRI, STE, BYZ, BEZ and GPE repeat the SBL pattern exactly,
            ' each compared against NA27.
            variants = verset_WH.Split(CType(" ", Char))
            verset_WH = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_WH = verset_WH & " " & resultat
            Next

            variants = verset_TIS.Split(CType(" ", Char))
            verset_TIS = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_TIS = verset_TIS & " " & resultat
            Next

            variants = verset_ALF.Split(CType(" ", Char))
            verset_ALF = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_ALF = verset_ALF & " " & resultat
            Next

            variants = verset_VST.Split(CType(" ", Char))
            verset_VST = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_VST = verset_VST & " " & resultat
            Next

            variants = verset_SCR.Split(CType(" ", Char))
            verset_SCR = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_SCR = verset_SCR & " " & resultat
            Next

            variants = verset_GRI.Split(CType(" ", Char))
            verset_GRI = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_GRI = verset_GRI & " " & resultat
            Next

            variants = verset_STE.Split(CType(" ", Char))
            verset_STE = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_STE = verset_STE & " " & resultat
            Next

            variants = verset_BYZ.Split(CType(" ", Char))
            verset_BYZ = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_BYZ = verset_BYZ & " " & resultat
            Next

            variants = verset_BEZ.Split(CType(" ", Char))
            verset_BEZ = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_BEZ = verset_BEZ & " " & resultat
            Next

            variants = verset_GPE.Split(CType(" ", Char))
            verset_GPE = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NA27, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_GPE = verset_GPE & " " & resultat
            Next

            ' F35 is the one Greek text compared against NAU instead of NA27, so its red words
            ' mark departures from NAU.
            variants = verset_F35.Split(CType(" ", Char))
            verset_F35 = ""
            resultat = ""
            For Each resultat In variants
                If Not frmReferences.MotPresent(verset_NAU, resultat) Then
                    resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                End If
                verset_F35 = verset_F35 & " " & resultat
            Next

            ' The two branches differ only in the first row's label and title, the PES row's font
            ' and the trailing SHT row; NA27, GM and PES are shown as read, without red marking.
            If livre <> "Matthieu" Then
                ' verset_NA27N is still empty here, and this assignment always yields a non-empty
                ' string, whatever the readings hold.
                verset_NA27N = verset_NA27N & "<b><a title = 'Nestle-Aland'>NA</a> : </b>" & verset_NA27 & "<br>" & _
                "<b><a title = 'Holmes, Greek New Testament (Society of Biblica Literature)'>SBL</a> : </b>" & verset_SBL & "<br>" & _
                "<b><a title = 'Westcott et Hort'>WH</a> : </b>" & verset_WH & "<br>" & _
                "<b><a title = 'Tischendorf'>TIS</a> : </b>" & verset_TIS & "<br>" & _
                "<b><a title = 'Alford'>ALF</a> : </b>" & verset_ALF & "<br>" & _
                "<b><a title = 'Von Soden'>VST</a> : </b>" & verset_VST & "<br>" & _
                "<b><a title = 'Griesbach'>GRI</a> : </b>" & verset_GRI & "<br>" & _
                "<b><a title = 'Scrivener'>SCR</a> : </b>" & verset_SCR & "<br>" & _
                "<b><a title = 'Robert Etienne'>STE</a> : </b>" & verset_STE & "<br>" & _
                "<b><a title = 'Version byzantine'>BYZ</a> : </b>" & verset_BYZ & "<br>" & _
                "<b><a title = 'Théodore de Bèze'>BEZ</a> : </b>" & verset_BEZ & "<br>" & _
                "<b><a title = 'Version patriarchale'>GPE</a> : </b>" & verset_GPE & "<br>" & _
                "<b><a title = 'Famille ZZZ (Groupe byzantin)'>FZZZ</a> : </b>" & verset_F35 & "<br>" & _
                "<b><a title = 'Grec moderne'>GM</a> : </b>" & verset_GM & "<br><br>" & _
                "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Peshitta'>PES</a> : </b>" & verset_PES & "<br>" & "<font face = 'Gentium' size = '3'>"
            Else
                ' The SHT row ends by resetting the face and size, so anything appended after it
                ' is back in Gentium size 3.
                verset_NA27N = verset_NA27N & "<b><a title = 'Nestle-Aland 27e ed'>NA27</a> : </b>" & verset_NA27 & "<br>" & _
                "<b><a title = 'Holmes, Greek New Testament (Society of Biblica Literature)'>SBL</a> : </b>" & verset_SBL & "<br>" & _
                "<b><a title = 'Westcott et Hort'>WH</a> : </b>" & verset_WH & "<br>" & _
                "<b><a title = 'Tischendorf'>TIS</a> : </b>" & verset_TIS & "<br>" & _
                "<b><a title = 'Alford'>ALF</a> : </b>" & verset_ALF & "<br>" & _
                "<b><a title = 'Von Soden'>VST</a> : </b>" & verset_VST & "<br>" & _
                "<b><a title = 'Griesbach'>GRI</a> : </b>" & verset_GRI & "<br>" & _
                "<b><a title = 'Scrivener'>SCR</a> : </b>" & verset_SCR & "<br>" & _
                "<b><a title = 'Robert Etienne'>STE</a> : </b>" & verset_STE & "<br>" & _
                "<b><a title = 'Version byzantine'>BYZ</a> : </b>" & verset_BYZ & "<br>" & _
                "<b><a title = 'Théodore de Bèze'>BEZ</a> : </b>" & verset_BEZ & "<br>" & _
                "<b><a title = 'Version patriarchale'>GPE</a> : </b>" & verset_GPE & "<br>" & _
                "<b><a title = 'Famille ZZZ (Groupe byzantin)'>FZZZ</a> : </b>" & verset_F35 & "<br>" & _
                "<b><a title = 'Grec moderne'>GM</a> : </b>" & verset_GM & "<br><br>" & _
                "<b><font size = '6'><a title = 'Peshitta'>PES</a> : </b>" & verset_PES & "<br>" & "<font size = '3'>" & _
                "<b><a href = '#*BIBLI_Howard_HGM.pdf' title = 'Shem Tob, Matthieu hébreu'>SHT</a> : </b><font face = 'SBL Hebrew' size = '6'>" & verset_SHT & "<font face = 'Gentium' size = '3'>"
            End If

            ' Trimming first makes a reading of only spaces count as empty, so it gets neither
            ' marking nor a row.
            verset_CB = Trim(verset_CB)
            verset_VUL = Trim(verset_VUL)
            verset_VLA = Trim(verset_VLA)
            verset_VLB = Trim(verset_VLB)
            verset_VLK = Trim(verset_VLK)

            ' The emptiness check keeps an empty reading from being rebuilt into a lone space,
            ' which would then pass the row test below and print a blank row.
            If verset_CB <> "" Then
                variants = verset_CB.Split(CType(" ", Char))
                verset_CB = ""
                resultat = ""
                For Each resultat In variants
                    If Not frmReferences.MotPresent(verset_VUL, resultat) Then
                        resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                    End If
                    verset_CB = verset_CB & " " & resultat
                Next
            End If

            If verset_VLA <> "" Then
                variants = verset_VLA.Split(CType(" ", Char))
                verset_VLA = ""
                resultat = ""
                For Each resultat In variants
                    If Not frmReferences.MotPresent(verset_VUL, resultat) Then
                        resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                    End If
                    verset_VLA = verset_VLA & " " & resultat
                Next
            End If

            If verset_VLB <> "" Then
                variants = verset_VLB.Split(CType(" ", Char))
                verset_VLB = ""
                resultat = ""
                For Each resultat In variants
                    If Not frmReferences.MotPresent(verset_VUL, resultat) Then
                        resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                    End If
                    verset_VLB = verset_VLB & " " & resultat
                Next
            End If

            If verset_VLK <> "" Then
                variants = verset_VLK.Split(CType(" ", Char))
                verset_VLK = ""
                resultat = ""
                For Each resultat In variants
                    If Not frmReferences.MotPresent(verset_VUL, resultat) Then
                        resultat = "<font color = 'red'>" & resultat & "<font color = 'black'>"
                    End If
                    verset_VLK = verset_VLK & " " & resultat
                Next
            End If

            ' Unlike the Greek rows, each Latin row is added only when its reading is non-empty,
            ' in the order VUL, CB, VLA, VLB, VLK.
            If verset_VUL <> "" Then
                verset_NA27N = verset_NA27N & "<b><a title = 'Vulgate'>VUL</a> : </b>" & verset_VUL & "<br>"
            End If

            If verset_CB <> "" Then
                verset_NA27N = verset_NA27N & "<b><a title = 'Codex Bezae'>CB</a> : </b>" & verset_CB & "<br>"
            End If

            If verset_VLA <> "" Then
                verset_NA27N = verset_NA27N & "<b><a title = 'Codex Vercellensis'>VLA</a> : </b>" & verset_VLA & "<br>"
            End If

            If verset_VLB <> "" Then
                verset_NA27N = verset_NA27N & "<b><a title = 'Codex Veronensis'>VLB</a> : </b>" & verset_VLB & "<br>"
            End If

            If verset_VLK <> "" Then
                verset_NA27N = verset_NA27N & "<b><a title = 'Codex Bobbiensis'>VLK</a> : </b>" & verset_VLK & "<br>"
            End If

            ' Runs over the whole assembled HTML, labels, titles and tags included, not only the
            ' readings.
            SuppressionChiffres(verset_NA27N)

            ' Placed after SuppressionChiffres, so the "35" it puts into the FZZZ label and title
            ' never passes through that routine.
            verset_NA27N = Replace(verset_NA27N, "ZZZ", "35")

        Catch ex As Exception
            ' Any failure while reading, marking or assembling skips the rest of this block;
            ' whatever verset_NA27N holds by then is still wrapped and saved below.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        If verset_NA27N <> "" Then
            ' verset_NA27 is reused as a flag; since the Greek block assignment always yields
            ' text, it stays empty only when an error struck before that assignment.
            verset_NA27 = "x"
        Else
            verset_NA27 = ""
        End If
        Dim emplacement_pict_grec As String = ""
        Dim emplacement_commentaire_grk As String = vbNewLine

        Try
            EmplacementDuFichier(456, emplacement_pict_grec)
            ' The header puts an anchor named GRK on the fragment, and its image links to the
            ' #menu anchor; the image is drawn at 38 by 57 pixels from the path
            ' EmplacementDuFichier returned.
            Dim code_apparat_parallèle As String = "<a name = 'GRK'><a href = '#menu'>" & _
                    "<img alt = 'Versions grecques et latines' " & _
                    "src='" & emplacement_pict_grec & "' " & _
                    "width='38' height='57' border = '0' " & _
                    "/></a><b><font size = '4'>  Versions grecques et latines</font></b> "

            If verset_NA27 = "" Then
                ' The saved file then still holds the header, followed by this single line.
                verset_NA27N = "<br>Aucune entrée."
            End If
            ' The trailing tags close the bold and reset colour and font, so content placed after
            ' this fragment starts in black Gentium size 3.
            verset_NA27N = code_apparat_parallèle & "<br>" & "<font face= 'Gentium' size = '3'>" & verset_NA27N & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            EmplacementDuFichier(455, emplacement_commentaire_grk)
            ' Any error from locating or saving the file is caught by the Catch below and is
            ' logged, like errors in the reading block above.
            EnregistreCeDocument(verset_NA27N, emplacement_commentaire_grk)

        Catch ex As Exception
            ' A failure here is only logged and the method returns normally, so callers cannot
            ' tell whether the file was written.
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

End Class
