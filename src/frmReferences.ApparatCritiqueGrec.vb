' Builds one HTML section that sets a verse in many Greek editions side by side, plus Latin and
' Syriac witnesses for New Testament books, and hands it to EnregistreCeDocument. Apparat_GRK
' reads each edition through frmMain.LireBible_BW. It splits each text on spaces and wraps in red
' every word that MotPresent cannot find as a whole word in a base text. The base is NA27 for most
' Greek editions, NAU for F35, and the Vulgate for the four Latin codices. The sections are
' concatenated in a fixed order and wrapped in a header with an image.
Partial Public Class frmReferences
    Inherits Form

#Region "Grec et latin"

    ''' <summary>
    ''' Produces no return value. Its only output is the HTML string passed to EnregistreCeDocument
    ''' at the end, and any exception is logged rather than raised.
    ''' </summary>
    Public Sub Apparat_GRK(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim testamentCetExtrait As String = ""
        ' The call fills testamentCetExtrait, and the later "NT" test depends on it. It must
        ' therefore run before the LireBible_BW calls, or the Vulgate, Vetus Latina and Peshitta
        ' texts are never read.
        ATouNT(livre, testamentCetExtrait) 'devra être placé avant afin de calculer les leçons

        ' Accumulates the whole apparatus. It stays empty only if an exception occurs before the
        ' label string is first appended, and the GrkLaGrange test after the Try relies on that.
        Dim MonRetour As String = ""
        Dim GrkLaGrange As String = ""
        Dim MonRetour1 As String = ""
        Dim MonRetour2 As String = ""
        Dim MonRetour3 As String = ""
        Dim MonRetour5 As String = ""
        Dim MonRetour6 As String = ""
        Dim MonRetour7 As String = ""
        Dim MonRetour8 As String = ""
        Dim MonRetour9 As String = ""
        Dim MonRetour10 As String = ""
        Dim MonRetour11 As String = ""
        Dim MonRetour12 As String = ""
        Dim MonRetour13 As String = ""
        Dim MonRetour14 As String = ""
        Dim MonRetour16 As String = ""
        Dim MonRetour17 As String = ""
        Dim MonRetour18 As String = ""

        Dim MonRetour20 As String = ""
        Dim MonRetour22 As String = ""
        Dim MonRetour24 As String = ""
        Dim MonRetour26 As String = ""
        Dim MonRetour27 As String = ""
        Dim MonRetour28 As String = ""

        ' Reads, comparisons and assembly share one Try. An exception midway leaves MonRetour with
        ' whatever was appended so far, and that partial text is still saved below.
        Try
            ' Each LireBible_BW call writes the verse into the variable passed fifth. MonRetour3
            ' (NA27) must stay untouched until all Greek loops below have used it as the
            ' comparison base.
            frmMain.LireBible_BW(livre, chapitre, verset, "NA27", MonRetour3, "", False) 'Grec
            frmMain.LireBible_BW(livre, chapitre, verset, "SBL", MonRetour2, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "WH", MonRetour13, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "TIS", MonRetour14, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "ALF", MonRetour6, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "VST", MonRetour10, "", False) 'Soden
            frmMain.LireBible_BW(livre, chapitre, verset, "GRI", MonRetour16, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "SCR", MonRetour8, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "STE", MonRetour11, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "BYZ", MonRetour24, "", False) 'Byz
            frmMain.LireBible_BW(livre, chapitre, verset, "BEZ", MonRetour28, "", False) 'BEZ
            frmMain.LireBible_BW(livre, chapitre, verset, "GM", MonRetour20, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "GPE", MonRetour17, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "F35", MonRetour18, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "NAU", MonRetour22, "", False)
            ' For any other testament these variables stay empty. The Latin blocks further down
            ' are then skipped entirely, but the PES label is still written with nothing after it.
            If testamentCetExtrait = "NT" Then
                frmMain.LireBible_BW(livre, chapitre, verset, "VUL", MonRetour5, "", False) 'Vulgate
                frmMain.LireBible_BW(livre, chapitre, verset, "CB", MonRetour1, "", False) 'Codex Bezae
                ' The codex texts and the Peshitta pass through SuppressionChiffres straight after
                ' reading, before any comparison. The Vulgate used as their base does not.
                SuppressionChiffres(MonRetour1)
                frmMain.LireBible_BW(livre, chapitre, verset, "VLA", MonRetour9, "", False) 'Codex Vercellensis
                SuppressionChiffres(MonRetour9)
                frmMain.LireBible_BW(livre, chapitre, verset, "VLB", MonRetour7, "", False) 'Codex Veronensis
                SuppressionChiffres(MonRetour7)
                frmMain.LireBible_BW(livre, chapitre, verset, "VLK", MonRetour12, "", False) 'Codex Bobbiensis
                SuppressionChiffres(MonRetour12)
                frmMain.LireBible_BW(livre, chapitre, verset, "PES", MonRetour26, "", False) 'Peshitta
                SuppressionChiffres(MonRetour26)
            End If
            ' MonRetour27 is filled only for Matthieu, matching the SHT line that appears only in
            ' the Matthieu branch of the assembly.
            If livre = "Matthieu" Then
                frmMain.LireBible_BW(livre, chapitre, verset, "SHT", MonRetour27, "", False) 'Sem Tob
            End If

            'Traitement du SBL
            Dim separateursSBL As String() = MonRetour2.Split(New Char() {" "c})
            ' Cleared so the loop can rebuild it token by token. The rebuilt text always starts
            ' with a space, e.g. "a x c" against base "a b c" becomes " a <red>x<black> c".
            MonRetour2 = ""
            For Each separateursSBL1 As String In separateursSBL
                Dim MonRetour2cpr As String = separateursSBL1
                ' A word counts as present only if it appears in NA27 as a whole word, punctuation
                ' aside. Case and accents must match exactly. If NA27 came back empty, every word is
                ' marked red.
                If Not MotPresent(MonRetour3, MonRetour2cpr) Then
                    MonRetour2cpr = "<font color = 'red'>" & MonRetour2cpr & "<font color = 'black'>"
                End If
                ' Empty tokens produced by consecutive spaces are kept and never coloured, because
                ' MotPresent returns True for an empty word.
                MonRetour2 = MonRetour2 & " " & MonRetour2cpr
            Next

            'Traitement du WH
            Dim separateursWH As String() = MonRetour13.Split(New Char() {" "c})
            MonRetour13 = ""
            For Each separateursWH1 As String In separateursWH
                Dim MonRetour13cpr As String = separateursWH1
                If Not MotPresent(MonRetour3, MonRetour13cpr) Then
                    MonRetour13cpr = "<font color = 'red'>" & MonRetour13cpr & "<font color = 'black'>"
                End If
                MonRetour13 = MonRetour13 & " " & MonRetour13cpr
            Next

            'Traitement du TIS
            Dim separateursTIS As String() = MonRetour14.Split(New Char() {" "c})
            MonRetour14 = ""
            For Each separateursTIS1 As String In separateursTIS
                Dim MonRetour14cpr As String = separateursTIS1
                If Not MotPresent(MonRetour3, MonRetour14cpr) Then
                    MonRetour14cpr = "<font color = 'red'>" & MonRetour14cpr & "<font color = 'black'>"
                End If
                MonRetour14 = MonRetour14 & " " & MonRetour14cpr
            Next

            'Traitement du ALF
            Dim separateursALF As String() = MonRetour6.Split(New Char() {" "c})
            MonRetour6 = ""
            For Each separateursALF1 As String In separateursALF
                Dim MonRetour6cpr As String = separateursALF1
                If Not MotPresent(MonRetour3, MonRetour6cpr) Then
                    MonRetour6cpr = "<font color = 'red'>" & MonRetour6cpr & "<font color = 'black'>"
                End If
                MonRetour6 = MonRetour6 & " " & MonRetour6cpr
            Next

            'Traitement du VST
            Dim separateursVST As String() = MonRetour10.Split(New Char() {" "c})
            MonRetour10 = ""
            For Each separateursVST1 As String In separateursVST
                Dim MonRetour10cpr As String = separateursVST1
                If Not MotPresent(MonRetour3, MonRetour10cpr) Then
                    MonRetour10cpr = "<font color = 'red'>" & MonRetour10cpr & "<font color = 'black'>"
                End If
                MonRetour10 = MonRetour10 & " " & MonRetour10cpr
            Next

            'Traitement du SCR
            Dim separateursSCR As String() = MonRetour8.Split(New Char() {" "c})
            MonRetour8 = ""
            For Each separateursSCR1 As String In separateursSCR
                Dim MonRetour8cpr As String = separateursSCR1
                If Not MotPresent(MonRetour3, MonRetour8cpr) Then
                    MonRetour8cpr = "<font color = 'red'>" & MonRetour8cpr & "<font color = 'black'>"
                End If
                MonRetour8 = MonRetour8 & " " & MonRetour8cpr
            Next

            'Traitement du GRI
            Dim separateursGRI As String() = MonRetour16.Split(New Char() {" "c})
            MonRetour16 = ""
            For Each separateursGRI1 As String In separateursGRI
                Dim MonRetour16cpr As String = separateursGRI1
                If Not MotPresent(MonRetour3, MonRetour16cpr) Then
                    MonRetour16cpr = "<font color = 'red'>" & MonRetour16cpr & "<font color = 'black'>"
                End If
                MonRetour16 = MonRetour16 & " " & MonRetour16cpr
            Next

            'Traitement du STE
            Dim separateursSTE As String() = MonRetour11.Split(New Char() {" "c})
            MonRetour11 = ""
            For Each separateursSTE1 As String In separateursSTE
                Dim MonRetour11cpr As String = separateursSTE1
                If Not MotPresent(MonRetour3, MonRetour11cpr) Then
                    MonRetour11cpr = "<font color = 'red'>" & MonRetour11cpr & "<font color = 'black'>"
                End If
                MonRetour11 = MonRetour11 & " " & MonRetour11cpr
            Next

            'Traitement du BYZ
            Dim separateursBYZ As String() = MonRetour24.Split(New Char() {" "c})
            MonRetour24 = ""
            For Each separateursBYZ1 As String In separateursBYZ
                Dim MonRetour24cpr As String = separateursBYZ1
                If Not MotPresent(MonRetour3, MonRetour24cpr) Then
                    MonRetour24cpr = "<font color = 'red'>" & MonRetour24cpr & "<font color = 'black'>"
                End If
                MonRetour24 = MonRetour24 & " " & MonRetour24cpr
            Next

            'Traitement du BEZ
            Dim separateursBEZ As String() = MonRetour28.Split(New Char() {" "c})
            MonRetour28 = ""
            For Each separateursBEZ1 As String In separateursBEZ
                Dim MonRetour28cpr As String = separateursBEZ1
                If Not MotPresent(MonRetour3, MonRetour28cpr) Then
                    MonRetour28cpr = "<font color = 'red'>" & MonRetour28cpr & "<font color = 'black'>"
                End If
                MonRetour28 = MonRetour28 & " " & MonRetour28cpr
            Next

            'Traitement du GPE
            Dim separateursGPE As String() = MonRetour17.Split(New Char() {" "c})
            MonRetour17 = ""
            For Each separateursGPE1 As String In separateursGPE
                Dim MonRetour17cpr As String = separateursGPE1
                If Not MotPresent(MonRetour3, MonRetour17cpr) Then
                    MonRetour17cpr = "<font color = 'red'>" & MonRetour17cpr & "<font color = 'black'>"
                End If
                MonRetour17 = MonRetour17 & " " & MonRetour17cpr
            Next

            'Traitement de la famille 35
            Dim separateursF35 As String() = MonRetour18.Split(New Char() {" "c})
            MonRetour18 = ""
            For Each separateursF351 As String In separateursF35
                Dim MonRetour18cpr As String = separateursF351
                ' Unlike the other Greek editions, F35 is measured against NAU (MonRetour22),
                ' which is read only for this purpose and never displayed. GM (MonRetour20) is
                ' shown without any comparison.
                If Not MotPresent(MonRetour22, MonRetour18cpr) Then
                    MonRetour18cpr = "<font color = 'red'>" & MonRetour18cpr & "<font color = 'black'>"
                End If
                MonRetour18 = MonRetour18 & " " & MonRetour18cpr
            Next

            ' Both branches emit the same Greek lines in the same order. Outside Matthieu the
            ' first label is NA and the Peshitta line carries its own font face. Matthieu uses
            ' NA27 and adds the SHT line with a link.
            If livre <> "Matthieu" Then
                MonRetour = MonRetour & "<b><a title = 'Nestle-Aland'>NA</a> : </b>" & MonRetour3 & "<br><b><a title = 'Holmes, Greek New Testament (Society of Biblica Literature)'>SBL</a> : </b>" & MonRetour2 & "<br><b><a title = 'Westcott et Hort'>WH</a> : </b>" & MonRetour13 & "<br><b><a title = 'Tischendorf'>TIS</a> : </b>" & MonRetour14 & "<br><b><a title = 'Alford'>ALF</a> : </b>" & MonRetour6 & "<br><b><a title = 'Von Soden'>VST</a> : </b>" & MonRetour10 & "<br><b><a title = 'Griesbach'>GRI</a> : </b>" & MonRetour16 & "<br><b><a title = 'Scrivener'>SCR</a> : </b>" & MonRetour8 & "<br><b><a title = 'Robert Etienne'>STE</a> : </b>" & MonRetour11 & "<br><b><a title = 'Version byzantine'>BYZ</a> : </b>" & MonRetour24 & "<br><b><a title = 'Théodore de Bèze'>BEZ</a> : </b>" & MonRetour28 & "<br><b><a title = 'Version patriarchale'>GPE</a> : </b>" & MonRetour17 & "<br><b><a title = 'Famille ZZZ (Groupe byzantin)'>FZZZ</a> : </b>" & MonRetour18 & "<br><b><a title = 'Grec moderne'>GM</a> : </b>" & MonRetour20 & "<br><br><b><font face = 'SBL Hebrew' size = '6'><a title = 'Peshitta'>PES</a> : </b>" & MonRetour26 & "<br><font face = 'Gentium' size = '3'>"
            Else
                ' The F35 line is labelled FZZZ here. It becomes 35 only at the end, after
                ' SuppressionChiffres has processed the whole assembled string.
                MonRetour = MonRetour & "<b><a title = 'Nestle-Aland 27e ed'>NA27</a> : </b>" & MonRetour3 & "<br><b><a title = 'Holmes, Greek New Testament (Society of Biblica Literature)'>SBL</a> : </b>" & MonRetour2 & "<br><b><a title = 'Westcott et Hort'>WH</a> : </b>" & MonRetour13 & "<br><b><a title = 'Tischendorf'>TIS</a> : </b>" & MonRetour14 & "<br><b><a title = 'Alford'>ALF</a> : </b>" & MonRetour6 & "<br><b><a title = 'Von Soden'>VST</a> : </b>" & MonRetour10 & "<br><b><a title = 'Griesbach'>GRI</a> : </b>" & MonRetour16 & "<br><b><a title = 'Scrivener'>SCR</a> : </b>" & MonRetour8 & "<br><b><a title = 'Robert Etienne'>STE</a> : </b>" & MonRetour11 & "<br><b><a title = 'Version byzantine'>BYZ</a> : </b>" & MonRetour24 & "<br><b><a title = 'Théodore de Bèze'>BEZ</a> : </b>" & MonRetour28 & "<br><b><a title = 'Version patriarchale'>GPE</a> : </b>" & MonRetour17 & "<br><b><a title = 'Famille ZZZ (Groupe byzantin)'>FZZZ</a> : </b>" & MonRetour18 & "<br><b><a title = 'Grec moderne'>GM</a> : </b>" & MonRetour20 & "<br><br><b><font size = '6'><a title = 'Peshitta'>PES</a> : </b>" & MonRetour26 & "<br><font size = '3'><b><a href = '#*BIBLI_Howard_HGM.pdf' title = 'Shem Tob, Matthieu hébreu'>SHT</a> : </b><font face = 'SBL Hebrew' size = '6'>" & MonRetour27 & "<font face = 'Gentium' size = '3'>"
            End If

            ' Trimming here makes the Vulgate base and the codex texts comparable. It also turns
            ' whitespace-only results into "", so those codices skip both their comparison loop
            ' and their display line.
            MonRetour1 = Trim(MonRetour1)
            MonRetour5 = Trim(MonRetour5)
            MonRetour9 = Trim(MonRetour9)
            MonRetour7 = Trim(MonRetour7)
            MonRetour12 = Trim(MonRetour12)

            'Traitement du CB
            If MonRetour1 <> "" Then
                ' Same red-marking scheme as the Greek loops, but the base is the trimmed Vulgate.
                ' If MonRetour5 is empty, every non-empty token of the codex turns red.
                Dim separateurs As String() = MonRetour1.Split(New Char() {" "c})
                MonRetour1 = ""
                For Each MonSeparateur1 As String In separateurs
                    Dim MonRetour1cpr As String = MonSeparateur1
                    If Not MotPresent(MonRetour5, MonRetour1cpr) Then
                        MonRetour1cpr = "<font color = 'red'>" & MonRetour1cpr & "<font color = 'black'>"
                    End If
                    MonRetour1 = MonRetour1 & " " & MonRetour1cpr
                Next
            End If

            'Traitement du VLA
            If MonRetour9 <> "" Then
                Dim separateurs As String() = MonRetour9.Split(New Char() {" "c})
                MonRetour9 = ""
                For Each MonSeparateur1 As String In separateurs
                    Dim MonRetour1cpr As String = MonSeparateur1
                    If Not MotPresent(MonRetour5, MonRetour1cpr) Then
                        MonRetour1cpr = "<font color = 'red'>" & MonRetour1cpr & "<font color = 'black'>"
                    End If
                    MonRetour9 = MonRetour9 & " " & MonRetour1cpr
                Next
            End If

            'Traitement du VLB
            If MonRetour7 <> "" Then
                Dim separateurs As String() = MonRetour7.Split(New Char() {" "c})
                MonRetour7 = ""
                For Each MonSeparateur1 As String In separateurs
                    Dim MonRetour1cpr As String = MonSeparateur1
                    If Not MotPresent(MonRetour5, MonRetour1cpr) Then
                        MonRetour1cpr = "<font color = 'red'>" & MonRetour1cpr & "<font color = 'black'>"
                    End If
                    MonRetour7 = MonRetour7 & " " & MonRetour1cpr
                Next
            End If

            'Traitement du VLK
            If MonRetour12 <> "" Then
                Dim separateurs As String() = MonRetour12.Split(New Char() {" "c})
                MonRetour12 = ""
                For Each MonSeparateur1 As String In separateurs
                    Dim MonRetour1cpr As String = MonSeparateur1
                    If Not MotPresent(MonRetour5, MonRetour1cpr) Then
                        MonRetour1cpr = "<font color = 'red'>" & MonRetour1cpr & "<font color = 'black'>"
                    End If
                    MonRetour12 = MonRetour12 & " " & MonRetour1cpr
                Next
            End If

            ' Each Latin line is appended only when its text is non-empty. Outside the New
            ' Testament none of them appear.
            If MonRetour5 <> "" Then
                MonRetour = MonRetour & "<b><a title = 'Vulgate'>VUL</a> : </b>" & MonRetour5 & "<br>"
            End If

            If MonRetour1 <> "" Then
                MonRetour = MonRetour & "<b><a title = 'Codex Bezae'>CB</a> : </b>" & MonRetour1 & "<br>"
            End If

            If MonRetour9 <> "" Then
                MonRetour = MonRetour & "<b><a title = 'Codex Vercellensis'>VLA</a> : </b>" & MonRetour9 & "<br>"
            End If

            If MonRetour7 <> "" Then
                MonRetour = MonRetour & "<b><a title = 'Codex Veronensis'>VLB</a> : </b>" & MonRetour7 & "<br>"
            End If

            If MonRetour12 <> "" Then
                MonRetour = MonRetour & "<b><a title = 'Codex Bobbiensis'>VLK</a> : </b>" & MonRetour12 & "<br>"
            End If

            ' This runs over the complete HTML, tags and titles included, not just the verse
            ' texts.
            SuppressionChiffres(MonRetour)
            ' The placeholder must be replaced after SuppressionChiffres, so that call never sees
            ' the final label. FZZZ becomes F35 and the title "Famille ZZZ" becomes "Famille 35".
            MonRetour = Replace(MonRetour, "ZZZ", "35")
        Catch ex As Exception
            ' Only the message and stack trace are logged. Execution continues to the save step
            ' with whatever MonRetour holds.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' GrkLaGrange marks whether anything was assembled. Once either label string at 206/208
        ' has been appended, MonRetour is non-empty even if every edition returned nothing.
        If MonRetour <> "" Then GrkLaGrange = "x" Else GrkLaGrange = ""

        Dim monAdresse As String = ""
        Try
            ' EmplacementDuFichier fills monAdresse, which becomes the src of the header image.
            EmplacementDuFichier(456, monAdresse)
            Dim monEntete As String = "<a name = 'GRK'><a href = '#menu'><img alt = 'Versions grecques et latines' src='" & monAdresse & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Versions grecques et latines</font></b> "
            ' Reached only when the first Try failed before any assembly. The partial or full
            ' apparatus is then replaced by the "Aucune entrée." line.
            If GrkLaGrange = "" Then
                MonRetour = "<br>Aucune entrée."
            End If
            ' The closing bold and the reset to black and Gentium are appended after the content,
            ' so text that follows this section starts from those settings.
            MonRetour = monEntete & "<br><font face= 'Gentium' size = '3'>" & MonRetour & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            Dim memExisteFichier As String = ""
            ' memExisteFichier, filled here, is the second argument that EnregistreCeDocument
            ' receives along with the finished HTML.
            EmplacementDuFichier(455, memExisteFichier)
            ' Any exception in this block is caught and logged.
            EnregistreCeDocument(MonRetour, memExisteFichier)
        Catch ex As Exception
            ' A failure in the header, location lookup or save is logged in the same way as one in
            ' the first block, and the method then returns normally.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Answers whether mot occurs in texte as a standalone token. It is shared by every comparison
    ''' loop above, so a change here alters the colouring for all editions.
    ''' </summary>
    Friend Shared Function MotPresent(ByVal texte As String, ByVal mot As String) As Boolean
        ' Empty tokens count as present, so consecutive spaces in a witness never produce red
        ' markup.
        If String.IsNullOrEmpty(mot) Then Return True
        ' A Nothing base means no word can match. An empty string base gives the same outcome
        ' through the regex below.
        If texte Is Nothing Then Return False
        ' Regex.Escape treats mot literally, punctuation included, and matching is case-sensitive.
        ' The lookarounds forbid a word character on either side: against "a b c", "b" matches,
        ' "b," does not, and "b" inside "ab" does not.
        Return System.Text.RegularExpressions.Regex.IsMatch(texte, "(?<!\w)" & System.Text.RegularExpressions.Regex.Escape(mot) & "(?!\w)")
    End Function

#End Region

End Class
