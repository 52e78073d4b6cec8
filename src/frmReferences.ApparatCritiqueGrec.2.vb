' Builds an HTML critical apparatus for one verse and saves it as a document. It reads the verse
' from many Greek editions and, for New Testament books, from Latin and Syriac witnesses as well.
' Each Greek edition's words are split on spaces and checked against the NA27 text, or against NAU
' in the case of F35. Words that don't match are wrapped in red font tags, and the Latin witnesses
' are checked against the Vulgate in the same way. The rows are joined into one HTML string,
' headed with an image and title, and written to a path that EmplacementDuFichier supplies. Errors
' in the building step and in the saving step are logged separately, so a failed build still saves
' a heading.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form
    Public Sub Apparat_GRK(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)

        Dim bt As String
        Dim A_tout As String
        Dim a As String
        Dim CB As String
        Dim vla As String
        Dim vlb As String
        Dim vlk As String
        Dim antitexte_VULGATE As String
        Dim AV As String
        Dim SBL_NT As String
        Dim WH As String
        Dim TIS As String
        Dim SCR As String
        Dim VST As String
        Dim antitexte_ALF As String
        Dim BYZ As String
        Dim GPE As String
        Dim F35 As String
        Dim NAU As String
        Dim GRI As String
        Dim BEZ As String
        Dim STE As String
        Dim SHT As String
        Dim tableau2() As String
        Dim tableau3 As String
        Dim grk As String
        Dim pathtitledoc2 As String
        Dim GM As String
        Dim PES As String

        ' AV starts empty before ATouNT is called. Later code only tests whether it equals "NT",
        ' so any other result leaves out the Latin and PES reads.
        AV = ""
        fctAnalyseMorphologique.ATouNT(livre, AV)


        ' Every text variable starts as "" so that a witness that gets no text still shows up as
        ' an empty string. The later checks for empty Latin witnesses rely on this.
        bt = ""
        A_tout = ""
        a = ""
        CB = ""
        vla = ""
        vlb = ""
        vlk = ""
        antitexte_VULGATE = ""
        SBL_NT = ""
        WH = ""
        TIS = ""
        VST = ""
        SCR = ""
        STE = ""
        BYZ = ""
        GRI = ""
        BEZ = ""
        GPE = ""
        NAU = ""
        F35 = ""
        GM = ""
        antitexte_ALF = ""
        SHT = ""
        PES = ""
        Try
            ' Each call names a witness code, and the later code reads the variable passed with it
            ' as that witness's verse text. The NA27 text in A_tout is the baseline that most
            ' Greek editions are compared against.
            frmMain.LireBible_BW(livre, chapitre, verset, "NA27", A_tout, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "SBL", SBL_NT, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "WH", WH, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "TIS", TIS, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "ALF", antitexte_ALF, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "VST", VST, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "GRI", GRI, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "SCR", SCR, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "STE", STE, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "BYZ", BYZ, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "BEZ", BEZ, "", False)
            ' GM is read but never compared against anything, so it is printed without any red
            ' marking.
            frmMain.LireBible_BW(livre, chapitre, verset, "GM", GM, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "GPE", GPE, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "F35", F35, "", False)
            ' NAU is never printed. Its only use is as the baseline for the F35 comparison.
            frmMain.LireBible_BW(livre, chapitre, verset, "NAU", NAU, "", False)

            ' When AV is not "NT", CB, the VL texts, the Vulgate and PES all stay empty. The Latin
            ' rows are then skipped, while the PES row is still printed with an empty value.
            If AV = "NT" Then
                ' The Vulgate is the only text read in this block that does not get its own
                ' SuppressionChiffres call. It is handled later, once it is part of a.
                frmMain.LireBible_BW(livre, chapitre, verset, "VUL", antitexte_VULGATE, "", False)

                frmMain.LireBible_BW(livre, chapitre, verset, "CB", CB, "", False)
                fctNavigationGenerale.SuppressionChiffres(CB)
                frmMain.LireBible_BW(livre, chapitre, verset, "VLA", vla, "", False)
                fctNavigationGenerale.SuppressionChiffres(vla)
                frmMain.LireBible_BW(livre, chapitre, verset, "VLB", vlb, "", False)
                fctNavigationGenerale.SuppressionChiffres(vlb)
                frmMain.LireBible_BW(livre, chapitre, verset, "VLK", vlk, "", False)
                fctNavigationGenerale.SuppressionChiffres(vlk)
                frmMain.LireBible_BW(livre, chapitre, verset, "PES", PES, "", False)
                fctNavigationGenerale.SuppressionChiffres(PES)
            End If

            ' SHT is read only for Matthieu, which matches the assembly branch that prints the SHT
            ' row only for that book.
            If livre = "Matthieu" Then frmMain.LireBible_BW(livre, chapitre, verset, "SHT", SHT, "", False)


            ' Splitting on a single space and rebuilding with " " & word gives every result a
            ' leading space; for example, "ο λογος" becomes " ο λογος". An empty text gives one
            ' empty token, so the row still appears. Double spaces give empty tokens, and these
            ' are tested as well.
            tableau2 = SBL_NT.Split(" ")
            SBL_NT = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                ' The word must stand whole in the NA27 string, punctuation aside, and is
                ' case-sensitive. For example, "λογο" is not found in "ο λογος" and turns red. If
                ' A_tout is empty, every word turns red.
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                SBL_NT = SBL_NT & " " & tableau3
            Next
            tableau2 = WH.Split(" ")
            WH = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                WH = WH & " " & tableau3
            Next
            tableau2 = TIS.Split(" ")
            TIS = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                TIS = TIS & " " & tableau3
            Next
            tableau2 = antitexte_ALF.Split(" ")
            antitexte_ALF = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                antitexte_ALF = antitexte_ALF & " " & tableau3
            Next
            tableau2 = VST.Split(" ")
            VST = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                VST = VST & " " & tableau3
            Next
            tableau2 = SCR.Split(" ")
            SCR = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                SCR = SCR & " " & tableau3
            Next
            tableau2 = GRI.Split(" ")
            GRI = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                GRI = GRI & " " & tableau3
            Next
            tableau2 = STE.Split(" ")
            STE = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                STE = STE & " " & tableau3
            Next
            tableau2 = BYZ.Split(" ")
            BYZ = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                BYZ = BYZ & " " & tableau3
            Next
            tableau2 = BEZ.Split(" ")
            BEZ = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                BEZ = BEZ & " " & tableau3
            Next
            tableau2 = GPE.Split(" ")
            GPE = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                If Not MotPresent(A_tout, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                GPE = GPE & " " & tableau3
            Next
            tableau2 = F35.Split(" ")
            F35 = ""
            tableau3 = ""
            For k As Integer = LBound(tableau2) To UBound(tableau2)
                tableau3 = tableau2(k)
                ' F35 is measured against NAU, not NA27, so its red words show where it differs
                ' from NAU.
                If Not MotPresent(NAU, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                F35 = F35 & " " & tableau3
            Next

            ' The two branches differ in three ways. The first label reads NA instead of NA27. The
            ' PES font face is set in the PES tag here, but in the Matthieu branch it is set in
            ' the SHT tag. Only Matthieu adds the SHT row, which links to a PDF anchor.
            If livre <> "Matthieu" Then
                a = a & "<b><a title = 'Nestle-Aland'>NA</a> : </b>" & A_tout & "<br>" _
                & "<b><a title = 'Holmes, Greek New Testament (Society of Biblica Literature)'>SBL</a> : </b>" & SBL_NT & "<br>" _
                & "<b><a title = 'Westcott et Hort'>WH</a> : </b>" & WH & "<br>" _
                & "<b><a title = 'Tischendorf'>TIS</a> : </b>" & TIS & "<br>" _
                & "<b><a title = 'Alford'>ALF</a> : </b>" & antitexte_ALF & "<br>" _
                & "<b><a title = 'Von Soden'>VST</a> : </b>" & VST & "<br>" _
                & "<b><a title = 'Griesbach'>GRI</a> : </b>" & GRI & "<br>" _
                & "<b><a title = 'Scrivener'>SCR</a> : </b>" & SCR & "<br>" _
                & "<b><a title = 'Robert Etienne'>STE</a> : </b>" & STE & "<br>" _
                & "<b><a title = 'Version byzantine'>BYZ</a> : </b>" & BYZ & "<br>" _
                & "<b><a title = 'Théodore de Bèze'>BEZ</a> : </b>" & BEZ & "<br>" _
                & "<b><a title = 'Version patriarchale'>GPE</a> : </b>" & GPE & "<br>" _
                & "<b><a title = 'Famille ZZZ (Groupe byzantin)'>FZZZ</a> : </b>" & F35 & "<br>" _
                & "<b><a title = 'Grec moderne'>GM</a> : </b>" & GM & "<br><br>" _
                & "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Peshitta'>PES</a> : </b>" & PES & "<br><font face = 'Gentium' size = '3'>"
            Else
                a = a & "<b><a title = 'Nestle-Aland 27e ed'>NA27</a> : </b>" & A_tout & "<br>" _
                & "<b><a title = 'Holmes, Greek New Testament (Society of Biblica Literature)'>SBL</a> : </b>" & SBL_NT & "<br>" _
                & "<b><a title = 'Westcott et Hort'>WH</a> : </b>" & WH & "<br>" _
                & "<b><a title = 'Tischendorf'>TIS</a> : </b>" & TIS & "<br>" _
                & "<b><a title = 'Alford'>ALF</a> : </b>" & antitexte_ALF & "<br>" _
                & "<b><a title = 'Von Soden'>VST</a> : </b>" & VST & "<br>" _
                & "<b><a title = 'Griesbach'>GRI</a> : </b>" & GRI & "<br>" _
                & "<b><a title = 'Scrivener'>SCR</a> : </b>" & SCR & "<br>" _
                & "<b><a title = 'Robert Etienne'>STE</a> : </b>" & STE & "<br>" _
                & "<b><a title = 'Version byzantine'>BYZ</a> : </b>" & BYZ & "<br>" _
                & "<b><a title = 'Théodore de Bèze'>BEZ</a> : </b>" & BEZ & "<br>" _
                & "<b><a title = 'Version patriarchale'>GPE</a> : </b>" & GPE & "<br>" _
                & "<b><a title = 'Famille ZZZ (Groupe byzantin)'>FZZZ</a> : </b>" & F35 & "<br>" _
                & "<b><a title = 'Grec moderne'>GM</a> : </b>" & GM & "<br><br>" _
                & "<b><font size = '6'><a title = 'Peshitta'>PES</a> : </b>" & PES & "<br>" _
                & "<font size = '3'><b><a href = '#*BIBLI_Howard_HGM.pdf' title = 'Shem Tob, Matthieu hébreu'>SHT</a> : </b><font face = 'SBL Hebrew' size = '6'>" & SHT & "<font face = 'Gentium' size = '3'>"
            End If
            ' Trimming before the checks for empty text means a Latin witness made only of spaces
            ' counts as empty and gets no row. The Greek rows have no such check and are always
            ' printed.
            CB = Trim(CB)


            antitexte_VULGATE = Trim(antitexte_VULGATE)
            vla = Trim(vla)
            vlb = Trim(vlb)
            vlk = Trim(vlk)
            ' A CB text that is empty after trimming skips the split entirely. That keeps its row
            ' from being built from a single empty token.
            If CB <> "" Then
                tableau2 = CB.Split(" ")
                CB = ""
                tableau3 = ""
                For k As Integer = LBound(tableau2) To UBound(tableau2)
                    tableau3 = tableau2(k)
                    ' The Latin witnesses are measured against the Vulgate, with the same
                    ' whole-word rule as the Greek loop.
                    If Not MotPresent(antitexte_VULGATE, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                    CB = CB & " " & tableau3
                Next
            End If
            If vla <> "" Then
                tableau2 = vla.Split(" ")
                vla = ""
                tableau3 = ""
                For k As Integer = LBound(tableau2) To UBound(tableau2)
                    tableau3 = tableau2(k)
                    If Not MotPresent(antitexte_VULGATE, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                    vla = vla & " " & tableau3
                Next
            End If
            If vlb <> "" Then
                tableau2 = vlb.Split(" ")
                vlb = ""
                tableau3 = ""
                For k As Integer = LBound(tableau2) To UBound(tableau2)
                    tableau3 = tableau2(k)
                    If Not MotPresent(antitexte_VULGATE, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                    vlb = vlb & " " & tableau3
                Next
            End If
            If vlk <> "" Then
                tableau2 = vlk.Split(" ")
                vlk = ""
                tableau3 = ""
                For k As Integer = LBound(tableau2) To UBound(tableau2)
                    tableau3 = tableau2(k)
                    If Not MotPresent(antitexte_VULGATE, tableau3) Then tableau3 = "<font color = 'red'>" & tableau3 & "<font color = 'black'>"
                    vlk = vlk & " " & tableau3
                Next
            End If
            ' The Latin rows are added after the Greek block, and each appears only when its text
            ' is non-empty. The Vulgate row itself is printed unmarked, since it is the baseline.
            If antitexte_VULGATE <> "" Then a = a & "<b><a title = 'Vulgate'>VUL</a> : </b>" & antitexte_VULGATE & "<br>"
            If CB <> "" Then a = a & "<b><a title = 'Codex Bezae'>CB</a> : </b>" & CB & "<br>"
            If vla <> "" Then a = a & "<b><a title = 'Codex Vercellensis'>VLA</a> : </b>" & vla & "<br>"
            If vlb <> "" Then a = a & "<b><a title = 'Codex Veronensis'>VLB</a> : </b>" & vlb & "<br>"
            If vlk <> "" Then a = a & "<b><a title = 'Codex Bobbiensis'>VLK</a> : </b>" & vlk & "<br>"

            ' SuppressionChiffres runs over the whole assembled HTML here. This covers the Greek
            ' rows, the Vulgate and all the markup, not just the Latin texts that were already
            ' treated on their own.
            fctNavigationGenerale.SuppressionChiffres(a)

            ' The "ZZZ" placeholder in the F35 label and title is replaced only after
            ' SuppressionChiffres has run. This way the inserted "35" never passes through that
            ' call, and the label ends up as "F35" with the title "Famille 35 (Groupe byzantin)".
            a = Replace(a, "ZZZ", "35")

        Catch ex As Exception
            ' After a failure, a keeps whatever had been appended up to that point. Execution goes
            ' on to the heading and save step, so a partly built apparatus still gets saved.
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' The Greek block always adds labels once it runs, so a stays empty only when the first
        ' Try failed before the assembly.
        If Not a = "" Then
            bt = "x"
        Else
            bt = ""

        End If
        pathtitledoc2 = ""
        ' Failures while locating paths or saving the document are caught here and logged.
        Try
            ' The path returned here is used only as the src of the heading image.
            fctNavigationGenerale.EmplacementDuFichier(456, pathtitledoc2)


            grk = "<a name = 'GRK'><a href = '#menu'><img alt = 'Versions grecques et latines' src='" & pathtitledoc2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Versions grecques et latines</font></b> "
            ' When nothing was built, the saved document still has the heading, followed by this
            ' placeholder line in place of the apparatus.
            If bt = "" Then
                a = "<br>Aucune entrée."
            End If

            ' The anchor named GRK and the link to '#menu' wrap the heading image. The trailing
            ' tags reset the colour to black and the font to Gentium size 3 for whatever content
            ' comes after this block.
            a = grk & "<br><font face= 'Gentium' size = '3'>" & a & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            Dim path As String = ""
            ' This second path is the file the document is saved to, separate from the image path
            ' obtained above.
            fctNavigationGenerale.EmplacementDuFichier(455, path)

            ' Saving is the method's only output, since it returns nothing and changes no shown
            ' field. A failure in locating either path or in saving is logged by the Catch below.
            fctNavigationGenerale.EnregistreCeDocument(a, path)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

End Class
