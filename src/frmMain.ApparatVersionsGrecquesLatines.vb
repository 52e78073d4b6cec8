' Builds the HTML section that compares one verse across a series of text editions, and saves it
' through EnregistreCeDocument. Apparat_GRK_Threading finds the verse reference in the text of a
' summary file, or in leversetencours when that field is set. It then reads each edition's text
' for that reference with LireBible_BW_Threading. It marks in red every word missing from a base
' text: the NA27 reading for most Greek editions, NAU for F35, and the Vulgate for CB, VLA, VLB
' and VLK. All readings must be loaded before the marking loops run, and the marking must finish
' before the HTML is assembled, because the loops overwrite each reading with its marked-up form.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Management

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Versions grecques"
    ''' <summary>
    ''' Reading and marking, and writing, run in two separate Try blocks that log any exception
    ''' through BP_Log and swallow it. The reference parsing before them is not guarded: if the
    ''' summary text lacks ':' or a space, InStr returns 0 and Mid gets a negative length, which
    ''' throws to the caller.
    ''' </summary>
    Private Sub Apparat_GRK_Threading()
        Dim Emplacement As String
        Emplacement = ""

        ' The path comes back in the second argument, which starts empty; ReadAllText on the next
        ' line depends on it being filled.
        fctNavigationGenerale.EmplacementDuFichier(934, Emplacement)

        Dim sommaire As String
        sommaire = My.Computer.FileSystem.ReadAllText(Emplacement) 'Lecture du fichier sommaire.bp
        ' The reference is parsed from the end of the text, so only the last ':' and the last
        ' space before it matter. Example: "Jean 3:16" reversed is "61:3 naeJ". The text before
        ' the first ':' is "61", which becomes chapitre "16". The rest, "3 naeJ", gives verset "3"
        ' and livre "Jean". So chapitre holds the number after the colon and verset the number
        ' before it.
        sommaire = StrReverse(sommaire)
        Dim chapitre As String
        chapitre = sommaire
        chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1) 'Récupération du chapitre
        sommaire = Mid(sommaire, InStr(sommaire, ":") + 1, sommaire.Length) 'Livre

        chapitre = StrReverse(chapitre)

        Dim verset As String
        ' Trim drops stray blanks, and the reversal on the next line restores the original digit
        ' order.
        verset = Trim(Mid(sommaire, 1, InStr(sommaire, " ") - 1)) 'Récupération du verset
        verset = StrReverse(verset)
        sommaire = Mid(sommaire, InStr(sommaire, " ") + 1, sommaire.Length) 'Livre

        Dim livre As String
        ' Everything before the space that precedes the numbers is the book, so multi-word names
        ' such as "1 Jean" stay whole.
        livre = StrReverse(sommaire)

        ' A three-letter book name is blanked unless it is exactly "Job" or "Luc". For example,
        ' "Gen" becomes "", while "Luc" is kept.
        If (livre.Length = 3) And livre <> "Job" And livre <> "Luc" Then
            livre = ""
        End If

        ' A non-empty leversetencours replaces whatever came from the summary file, in the form
        ' livre_verset:chapitre. Example: "Jean_3:16" gives livre "Jean", verset "3" (the part
        ' between '_' and ':') and chapitre "16". The same swap of names as above applies.
        If leversetencours <> "" Then
            livre = leversetencours
            livre = Mid(livre, 1, InStr(livre, "_") - 1)
            verset = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            verset = Mid(verset, 1, InStr(verset, ":") - 1)
            chapitre = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        Dim ancien_testament_nouveau_testament As String
        ancien_testament_nouveau_testament = ""

        ' The result is only tested against "NT" further down. Any other value skips the Latin
        ' editions and the Peshitta.
        fctAnalyseMorphologique.ATouNT(livre, ancien_testament_nouveau_testament)


        Dim apparat As String
        apparat = ""

        Dim apparat_na As String
        apparat_na = ""

        Dim apparat_sbl As String
        apparat_sbl = ""

        Dim apparat_wh As String
        apparat_wh = ""

        Dim apparat_tis As String
        apparat_tis = ""

        Dim apparat_alf As String
        apparat_alf = ""

        Dim apparat_vst As String
        apparat_vst = ""

        Dim apparat_gri As String
        apparat_gri = ""

        Dim apparat_scr As String
        apparat_scr = ""

        Dim apparat_ste As String
        apparat_ste = ""

        Dim apparat_byz As String
        apparat_byz = ""

        Dim apparat_bez As String
        apparat_bez = ""

        Dim apparat_gpe As String
        apparat_gpe = ""

        Dim apparat_vul As String
        apparat_vul = ""

        Dim apparat_cb As String
        apparat_cb = ""

        Dim apparat_vla As String
        apparat_vla = ""

        Dim apparat_vlb As String
        apparat_vlb = ""

        Dim apparat_vlk As String
        apparat_vlk = ""

        Dim apparat_gm As String
        apparat_gm = ""

        Dim apparat_f35 As String
        apparat_f35 = ""

        Dim apparat_nau As String
        apparat_nau = ""

        Dim apparat_sht As String
        apparat_sht = ""

        Dim apparat_pes As String
        apparat_pes = ""

        Dim apparat_bgb As String
        apparat_bgb = ""

        Try
            ' Each call writes the edition's text for the verse into its fifth argument. NA27 and
            ' NAU must be among these reads because they serve as the comparison bases in the
            ' loops below.
            LireBible_BW_Threading(livre, verset, chapitre, "NA27", apparat_na, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "SBL", apparat_sbl, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "WH", apparat_wh, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "BGB", apparat_bgb, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "TIS", apparat_tis, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "ALF", apparat_alf, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "VST", apparat_vst, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "GRI", apparat_gri, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "SCR", apparat_scr, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "STE", apparat_ste, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "BYZ", apparat_byz, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "BEZ", apparat_bez, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "GM", apparat_gm, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "GPE", apparat_gpe, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "F35", apparat_f35, "", False)

            LireBible_BW_Threading(livre, verset, chapitre, "NAU", apparat_nau, "", False)

            ' For any book not reported as "NT", these readings stay empty. The VUL, CB, VLA, VLB
            ' and VLK lines are then left out further down, while the PES label is still printed
            ' with no text after it.
            If ancien_testament_nouveau_testament = "NT" Then
                LireBible_BW_Threading(livre, verset, chapitre, "VUL", apparat_vul, "", False)

                LireBible_BW_Threading(livre, verset, chapitre, "CB", apparat_cb, "", False)
                ' SuppressionChiffres runs only on the readings that follow VUL here; the Vulgate
                ' itself, like every other reading, is only processed later with the whole
                ' assembled text.
                fctNavigationGenerale.SuppressionChiffres(apparat_cb)

                LireBible_BW_Threading(livre, verset, chapitre, "VLA", apparat_vla, "", False)
                fctNavigationGenerale.SuppressionChiffres(apparat_vla)

                LireBible_BW_Threading(livre, verset, chapitre, "VLB", apparat_vlb, "", False)
                fctNavigationGenerale.SuppressionChiffres(apparat_vlb)

                LireBible_BW_Threading(livre, verset, chapitre, "VLK", apparat_vlk, "", False)
                fctNavigationGenerale.SuppressionChiffres(apparat_vlk)

                LireBible_BW_Threading(livre, verset, chapitre, "PES", apparat_pes, "", False)
                fctNavigationGenerale.SuppressionChiffres(apparat_pes)
            End If

            If livre = "Matthieu" Then
                ' Only read for Matthieu, which matches the branch below that is the only one to
                ' print an SHT line.
                LireBible_BW_Threading(livre, verset, chapitre, "SHT", apparat_sht, "", False)
            End If

            Dim texte() As String

            ' The same split, test and rebuild pattern repeats for each edition. Each rebuilt
            ' string starts with a space, since every word is appended as " " & mot. An empty
            ' reading still yields one empty token, so the loop runs once for it.
            texte = apparat_sbl.Split(" "c)

            apparat_sbl = ""

            Dim mot As String
            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                ' A word matches only where it stands whole in the NA text, punctuation aside, and
                ' word order and repetition are ignored. If apparat_na is empty, every word is
                ' marked red.
                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    ' Markup is added to the word itself, so later words in the same string are
                    ' tested against apparat_na unchanged. The trailing black font tag returns the
                    ' text after the word to normal colour.
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_sbl = apparat_sbl & " " & mot
            Next

            ' BGB is compared against the NA27 reading, exactly as SBL is.
            texte = apparat_bgb.Split(" "c)

            apparat_bgb = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_bgb = apparat_bgb & " " & mot
            Next

            texte = apparat_wh.Split(" "c)

            apparat_wh = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_wh = apparat_wh & " " & mot
            Next

            texte = apparat_tis.Split(" "c)

            apparat_tis = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_tis = apparat_tis & " " & mot
            Next

            texte = apparat_alf.Split(" "c)

            apparat_alf = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_alf = apparat_alf & " " & mot
            Next

            texte = apparat_vst.Split(" "c)

            apparat_vst = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_vst = apparat_vst & " " & mot
            Next

            texte = apparat_scr.Split(" "c)

            apparat_scr = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_scr = apparat_scr & " " & mot
            Next

            texte = apparat_gri.Split(" "c)

            apparat_gri = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_gri = apparat_gri & " " & mot
            Next

            texte = apparat_ste.Split(" "c)

            apparat_ste = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_ste = apparat_ste & " " & mot
            Next

            texte = apparat_byz.Split(" "c)

            apparat_byz = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_byz = apparat_byz & " " & mot
            Next

            texte = apparat_bez.Split(" "c)

            apparat_bez = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_bez = apparat_bez & " " & mot
            Next

            texte = apparat_gpe.Split(" "c)

            apparat_gpe = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                If Not frmReferences.MotPresent(apparat_na, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_gpe = apparat_gpe & " " & mot
            Next

            texte = apparat_f35.Split(" "c)

            apparat_f35 = ""

            mot = ""

            For i = LBound(texte) To UBound(texte)
                mot = texte(i)

                ' Unlike the editions above, F35 is compared against the NAU reading rather than
                ' NA27.
                If Not frmReferences.MotPresent(apparat_nau, mot) Then
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If

                apparat_f35 = apparat_f35 & " " & mot
            Next

            ' Both branches list the same Greek editions in the same order. For Matthieu, the NA
            ' label reads "NA27", the PES line uses a different font, and an SHT line with a link
            ' to an anchor and a Hebrew font is added. GM and PES are shown as read, with no red
            ' marking.
            If livre <> "Matthieu" Then
                apparat = apparat & "<b><a title = 'Nestle-Aland'>NA</a> : </b>" & apparat_na & "<br>" & _
                                "<b><a title = 'Holmes, Greek New Testament (Society of Biblica Literature)'>SBL</a> : </b>" & apparat_sbl & "<br>" & _
                                "<b><a title = 'Westcott et Hort'>WH</a> : </b>" & apparat_wh & "<br>" & _
                                 "<b><a title = 'Tischendorf'>TIS</a> : </b>" & apparat_tis & "<br>" & _
                                 "<b><a title = 'Berean Greek Bible'>BGB</a> : </b>" & apparat_bgb & "<br>" & _
                                 "<b><a title = 'Alford'>ALF</a> : </b>" & apparat_alf & "<br>" & _
                                "<b><a title = 'Von Soden'>VST</a> : </b>" & apparat_vst & "<br>" & _
                                "<b><a title = 'Griesbach'>GRI</a> : </b>" & apparat_gri & "<br>" & _
                                "<b><a title = 'Scrivener'>SCR</a> : </b>" & apparat_scr & "<br>" & _
                                "<b><a title = 'Robert Etienne'>STE</a> : </b>" & apparat_ste & "<br>" & _
                                "<b><a title = 'Version byzantine'>BYZ</a> : </b>" & apparat_byz & "<br>" & _
                                "<b><a title = 'Théodore de Bèze'>BEZ</a> : </b>" & apparat_bez & "<br>" & _
                                "<b><a title = 'Version patriarchale'>GPE</a> : </b>" & apparat_gpe & "<br>" & _
                                "<b><a title = 'Famille ZZZ (Groupe byzantin)'>FZZZ</a> : </b>" & apparat_f35 & "<br>" & _
                                  "<b><a title = 'Grec moderne'>GM</a> : </b>" & apparat_gm & "<br>" & _
                                    "<br><b><font face = 'SBL Hebrew' size = '6'><a title = 'Peshitta'>PES</a> : </b>" & apparat_pes & "<br>" & "<font face = 'Gentium' size = '3'>"
            Else
                apparat = apparat & "<b><a title = 'Nestle-Aland 27e ed'>NA27</a> : </b>" & apparat_na & "<br>" & _
                "<b><a title = 'Holmes, Greek New Testament (Society of Biblica Literature)'>SBL</a> : </b>" & apparat_sbl & "<br>" & _
                "<b><a title = 'Westcott et Hort'>WH</a> : </b>" & apparat_wh & "<br>" & _
                 "<b><a title = 'Tischendorf'>TIS</a> : </b>" & apparat_tis & "<br>" & _
                 "<b><a title = 'Berean Greek Bible'>BGB</a> : </b>" & apparat_bgb & "<br>" & _
                 "<b><a title = 'Alford'>ALF</a> : </b>" & apparat_alf & "<br>" & _
                "<b><a title = 'Von Soden'>VST</a> : </b>" & apparat_vst & "<br>" & _
                "<b><a title = 'Griesbach'>GRI</a> : </b>" & apparat_gri & "<br>" & _
                "<b><a title = 'Scrivener'>SCR</a> : </b>" & apparat_scr & "<br>" & _
                "<b><a title = 'Robert Etienne'>STE</a> : </b>" & apparat_ste & "<br>" & _
                "<b><a title = 'Version byzantine'>BYZ</a> : </b>" & apparat_byz & "<br>" & _
                "<b><a title = 'Théodore de Bèze'>BEZ</a> : </b>" & apparat_bez & "<br>" & _
                "<b><a title = 'Version patriarchale'>GPE</a> : </b>" & apparat_gpe & "<br>" & _
                "<b><a title = 'Famille ZZZ (Groupe byzantin)'>FZZZ</a> : </b>" & apparat_f35 & "<br>" & _
                  "<b><a title = 'Grec moderne'>GM</a> : </b>" & apparat_gm & "<br>" & _
                  "<br><b><font size = '6'><a title = 'Peshitta'>PES</a> : </b>" & apparat_pes & "<br>" & _
                    "<font size = '3'><b><a href = '#*BIBLI_Howard_HGM.pdf' title = 'Shem Tob, Matthieu hébreu'>SHT</a> : </b><font face = 'SBL Hebrew' size = '6'>" & apparat_sht & "<font face = 'Gentium' size = '3'>"
            End If

            ' Trimming first means a reading made only of blanks counts as empty. It is then
            ' neither marked nor printed, and Split does not produce empty tokens at either end.
            apparat_cb = Trim(apparat_cb)
            apparat_vul = Trim(apparat_vul)
            apparat_vla = Trim(apparat_vla)
            apparat_vlb = Trim(apparat_vlb)
            apparat_vlk = Trim(apparat_vlk)

            If apparat_cb <> "" Then
                texte = apparat_cb.Split(" "c)

                apparat_cb = ""

                mot = ""
                For i = LBound(texte) To UBound(texte)
                    mot = texte(i)

                    ' The Old Latin and Codex Bezae readings are checked against the trimmed
                    ' Vulgate, so their base is apparat_vul, not apparat_na.
                    If Not frmReferences.MotPresent(apparat_vul, mot) Then
                        mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                    End If

                    apparat_cb = apparat_cb & " " & mot
                Next
            End If

            If apparat_vla <> "" Then
                texte = apparat_vla.Split(" "c)

                apparat_vla = ""

                mot = ""
                For i = LBound(texte) To UBound(texte)
                    mot = texte(i)

                    If Not frmReferences.MotPresent(apparat_vul, mot) Then
                        mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                    End If

                    apparat_vla = apparat_vla & " " & mot
                Next
            End If

            If apparat_vlb <> "" Then
                texte = apparat_vlb.Split(" "c)

                apparat_vlb = ""

                mot = ""
                For i = LBound(texte) To UBound(texte)
                    mot = texte(i)

                    If Not frmReferences.MotPresent(apparat_vul, mot) Then
                        mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                    End If

                    apparat_vlb = apparat_vlb & " " & mot
                Next
            End If

            If apparat_vlk <> "" Then
                texte = apparat_vlk.Split(" "c)

                apparat_vlk = ""

                mot = ""
                For i = LBound(texte) To UBound(texte)
                    mot = texte(i)

                    If Not frmReferences.MotPresent(apparat_vul, mot) Then
                        mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                    End If

                    apparat_vlk = apparat_vlk & " " & mot
                Next
            End If

            ' Each Latin line is added only when it has text, so for non-"NT" books none of these
            ' five lines appears.
            If apparat_vul <> "" Then
                apparat = apparat & "<b><a title = 'Vulgate'>VUL</a> : </b>" & apparat_vul & "<br>"
            End If

            If apparat_cb <> "" Then
                apparat = apparat & "<b><a title = 'Codex Bezae'>CB</a> : </b>" & apparat_cb & "<br>"
            End If

            If apparat_vla <> "" Then
                apparat = apparat & "<b><a title = 'Codex Vercellensis'>VLA</a> : </b>" & apparat_vla & "<br>"
            End If

            If apparat_vlb <> "" Then
                apparat = apparat & "<b><a title = 'Codex Veronensis'>VLB</a> : </b>" & apparat_vlb & "<br>"
            End If

            If apparat_vlk <> "" Then
                apparat = apparat & "<b><a title = 'Codex Bobbiensis'>VLK</a> : </b>" & apparat_vlk & "<br>"
            End If

            ' This runs over the complete HTML, tags and titles included, and is done before "ZZZ"
            ' is swapped for "35". If the Replace were moved above it, the FZZZ label's digits
            ' would pass through SuppressionChiffres too.
            fctNavigationGenerale.SuppressionChiffres(apparat)
            apparat = Replace(apparat, "ZZZ", "35")
        Catch ex As Exception
            ' After a failure, apparat keeps whatever was built so far, possibly "", and the
            ' writing phase below still runs with it.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        Dim Navigation As String

        ' Navigation only records whether anything was built; an empty result is replaced below by
        ' a placeholder message.
        If apparat <> "" Then
            Navigation = "x"
        Else
            Navigation = ""
        End If

        Dim Emplacement_Fichier As String
        Emplacement_Fichier = ""

        Dim retourligne As String
        retourligne = vbCrLf

        Try
            ' The path filled in here becomes the src of the section's header image.
            fctNavigationGenerale.EmplacementDuFichier(456, Emplacement_Fichier)

            'Menu de navigation du sommaire

            Dim Menu As String

            ' The 'GRK' anchor names this section so it can be linked to, and the image links to
            ' '#menu' elsewhere in the same output.
            Menu = "<a name = 'GRK'><a href = '#menu'><img alt = 'Versions grecques et latines' src='" & Emplacement_Fichier & "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'>  Versions grecques et latines</font></b> "

            If Navigation = "" Then
                ' A section with no content still gets its header plus "Aucune entrée.", so the
                ' saved document always contains this block.
                apparat = "<br>Aucune entrée."
            End If

            ' The trailing tags close the bold and reset colour and font, so the style does not
            ' carry over into content that follows the section.
            apparat = Menu & "<br>" & "<font face= 'Gentium' size = '3'>" & apparat & "</b><font color = 'black'>" & "<font face = 'Gentium' size = '3'>"

            ' retourligne starts as vbCrLf and goes through this call before EnregistreCeDocument
            ' receives it. If the call leaves it unchanged, vbCrLf is what gets passed.
            fctNavigationGenerale.EmplacementDuFichier(455, retourligne)

            ' Saving happens here for every outcome, whether full content, the placeholder or a
            ' partial text left by a failure in the first Try. An exception while saving is only
            ' logged.
            fctNavigationGenerale.EnregistreCeDocument(apparat, retourligne)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub
#End Region

End Class
