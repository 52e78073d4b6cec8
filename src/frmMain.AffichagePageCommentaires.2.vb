' Once the commentary worker finishes, this handler builds one HTML page of commentary notes for
' the book, chapter and verse typed in the main form, and shows it in an MDI child window. The
' list in SNB decides which commentaries take part. For each enabled commentary it reads the
' per-verse text file: texts without the "<br>Aucune entrée" marker are stacked into the page
' body, and the rest are pooled in a buffer that is searched but never shown. A second pass builds
' a strip of linked cover icons from tags missing from that buffer, plus book and testament rules.
' The count of texts found picks the header line, and the tidied body is saved to a fixed file and
' loaded into frmCommentaires.
Option Explicit On

Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the book, chapter and verse from the text of cboLivres, txtChapitre and txtVerset as
    ''' they stand when the worker completes, trimmed of surrounding spaces. Every later decision
    ''' depends on those three values and on SNB.
    ''' </summary>
    Private Sub bgw_Commentaires_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_Commentaires.RunWorkerCompleted

        Dim Temoin As String = ""
        Dim OnConstruitLepage As String = ""
        ' VLong is the number handed to EmplacementDuFichier to resolve a commentary's file path.
        ' Each reading section assigns it before that call, so no section relies on the value left
        ' by an earlier one.
        Dim VLong As Integer
        Dim sChapitre As String = Trim(txtChapitre.Text)
        Dim sVerset As String = Trim(txtVerset.Text)
        ' sDuquelOn is the book name as displayed in the combo. The book-restricted sections
        ' compare it with exact French names such as "Jean" or "Hébreux", so any difference in
        ' spelling, accents or spacing makes those commentaries drop out silently.
        Dim sDuquelOn As String = Trim(cboLivres.Text)
        ' ATouNT fills NTouAT, which is compared only with "NT" and "AT". Testament-restricted
        ' sections read their file only when it matches.
        Dim NTouAT As String = ""
        ' OnComResultsTous concatenates the full text of every file that carried the no-entry
        ' marker. The icon pass searches it for short tags such as "ALF" or "Calvin" to decide
        ' which icons to leave out; it is never inserted into the page.
        Dim OnComResultsTous As String = ""
        ' OnComTempFiHolder receives the text of each file that had an entry, each prefixed with
        ' "<br>". After cleanup and the header it becomes the saved page.
        Dim OnComTempFiHolder As String = ""
        ' h is incremented only in the branches that append to OnComTempFiHolder. It therefore
        ' equals the number of commentaries with text for this verse, and at the end it selects
        ' between the count line and "Aucun résultat".
        Dim h As Integer
        Dim FiBN As String = ""
        Dim fibncl As String = ""
        Dim OnConstruitLepageComplet As String = ""
        ' ComMur collects the icon links, each starting with a space. At the end it replaces the
        ' "@" placeholder in the header table.
        Dim ComMur As String = ""
        Dim ToutLeFiShort As String = ""
        Dim oComments As String = ""
        ' SNB receives what is read for entry 857 and is only ever searched with InStr. A section
        ' therefore takes part whenever its name occurs anywhere in that text, even inside a
        ' longer name.
        Dim SNB As String = ""
        ' PasGodLCJRCO becomes True only when the Tresmontant file for this verse has an entry.
        ' The Tresmontant icon tests this flag instead of a tag.
        Dim PasGodLCJRCO As Boolean

        ' This call comes before On Error GoTo erh, so an exception raised here is not caught by
        ' the message box at erh.
        ToutLireFichier(857, SNB)
        ' From here on, any runtime error jumps to erh, which shows Err.Description and skips
        ' every remaining step, including saving and showing the page.
        On Error GoTo erh


        ' DecodeAbrev fills Temoin from the book name. Temoin is used only to build
        ' OnConstruitLepage, whose first three characters are later cut off.
        DecodeAbrev(sDuquelOn, Temoin)
        ATouNT(sDuquelOn, NTouAT)
        ' With chapter 3 and verse 16, OnConstruitLepage ends in " 3:16". The later Mid(..., 4,
        ' ...) keeps everything from the fourth character on, so a three-character Temoin leaves "
        ' 3:16", shown as "Jean 3:16" after sDuquelOn.
        OnConstruitLepage = Temoin & " " & sChapitre & ":" & sVerset

        Dim OnCono As Boolean
        ' ATouNT2 is called here only for its Boolean output OnCono, which decides whether any
        ' commentary work is done at all.
        ATouNT2(sDuquelOn, "", OnCono)

        ' When OnCono is False, no commentary file is opened: the status line reports that there
        ' are no commentaries, the button is disabled, the form repaints and the method returns
        ' before the page is built.
        If OnCono = False Then
            Info.Text = "Pas de Commentaires pour ce passage."
            btnCommentaires.Enabled = False
            Refresh()
            Exit Sub
        Else : btnCommentaires.Enabled = True
        End If

        ' Every reading section follows this pattern. If the name occurs in SNB (InStr returns a
        ' nonzero position, taken as True), the file path for its number is resolved and the whole
        ' file is read. The text goes to the body when it lacks "<br>Aucune entrée" and to
        ' OnComResultsTous when it has it. Bible Annotée has no book or testament condition.
        If InStr(SNB, "Bible Annotée") Then

            VLong = 375
            ' EmplacementDuFichier turns the number, passed as text, into a path in FiBN. FiBN is
            ' reused by every section and finally holds the output page path.
            EmplacementDuFichier(CStr(VLong), FiBN)
            ' The file is opened without an existence check, so a missing file makes the
            ' StreamReader constructor throw and sends control to erh, ending the whole page
            ' build.
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            ' The marker is matched together with its leading "<br>". A file that contains "Aucune
            ' entrée" without that exact prefix therefore counts as having an entry.
            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                ' The "<br>" prefix separates consecutive commentary texts. The doubled and
                ' tripled breaks this can create are collapsed during the final cleanup.
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                ' No separator is added here because this buffer is only searched for tags and
                ' never displayed.
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If


        ' Nouvelle Bible Segond notes (entry 390) are read for every book. Its icon below also
        ' requires the file resolved from entry 491 to exist.
        If InStr(SNB, "Nouvelle Bible Segond") Then

            VLong = 390
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If


        ' NET Bible notes (entry 388) are read for every book, with no testament or book
        ' condition.
        If InStr(SNB, "NET Bible") Then


            VLong = 388
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Kuen first resolves entry 340 into oComments and goes on only when that file exists. The
        ' text itself comes from entry 342 and is read only for NT books.
        If InStr(SNB, "Kuen") Then

            ' oComments keeps this path for the icon pass, which repeats the File.Exists test on
            ' it. The two tests must stay in step.
            EmplacementDuFichier(CStr(340), oComments)

            If File.Exists(oComments) = True Then

                ' For any book whose NTouAT is not "NT", Kuen contributes neither text nor an
                ' icon.
                If NTouAT = "NT" Then

                    VLong = 342
                    EmplacementDuFichier(CStr(VLong), FiBN)
                    Dim objReader As New StreamReader(FiBN)
                    fibncl = objReader.ReadToEnd
                    objReader.Close()

                    If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                        OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                        h = h + 1
                    Else
                        OnComResultsTous = OnComResultsTous & fibncl
                    End If

                End If

            End If

        End If

        ' PasGod is set to "x" only when the Bibliothèque file holds the no-entry marker. The
        ' Bibliothèque icon appears only while PasGod stays empty, that is, when an entry was
        ' read.
        Dim PasGod As String = ""

        ' Unlike the other sections, Bibliothèque does not add its no-entry text to
        ' OnComResultsTous. Its icon is driven by PasGod instead of a tag.
        If InStr(SNB, "Bibliothèque") Then


            VLong = 517
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                PasGod = "x"
            End If

        End If

        ' Godet (entry 550) is read only for NT books named Luc, Jean, Romains or 1 Corinthiens.
        ' AndAlso skips the book comparisons when the testament test fails.
        If InStr(SNB, "Godet") Then

            If NTouAT = "NT" AndAlso (sDuquelOn = "Luc" Or sDuquelOn = "Jean" Or sDuquelOn = "Romains" Or sDuquelOn = "1 Corinthiens") Then

                VLong = 550
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' The flag is reset here so that it stays False when Tresmontant is not enabled, when the
        ' book is not NT or not in its list, or when the file has no entry.
        PasGodLCJRCO = False

        ' Tresmontant (entry 649) covers the NT books Luc, Jean, Matthieu and Révélation. Besides
        ' filling the usual buffers, it records in PasGodLCJRCO whether an entry was found.
        If InStr(SNB, "Tresmontant") Then

            If NTouAT = "NT" Then

                If sDuquelOn = "Luc" Or sDuquelOn = "Jean" Or sDuquelOn = "Matthieu" Or sDuquelOn = "Révélation" Then

                    VLong = 649
                    EmplacementDuFichier(CStr(VLong), FiBN)
                    Dim objReader As New StreamReader(FiBN)
                    fibncl = objReader.ReadToEnd
                    objReader.Close()

                    If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                        OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                        h = h + 1
                        ' This is the only assignment of True to the flag, so the Tresmontant icon
                        ' can appear only after its text has been added to the body.
                        PasGodLCJRCO = True
                    Else
                        ' A no-entry result clears the flag and also pools the text, so both the
                        ' flag and any tag search agree on hiding the icon.
                        PasGodLCJRCO = False
                        OnComResultsTous = OnComResultsTous & fibncl
                    End If

                End If

            Else : PasGodLCJRCO = False
            End If

        End If

        ' Alford (entry 344) is read only when NTouAT is "NT", as are ICC, Cambridge Greek, Meyer,
        ' Nicoll, Schaff, Jewish New, Godbey, Vincent, Robertson, Burkitt, eCATENA and Bengel
        ' below.
        If InStr(SNB, "Alford") Then

            If NTouAT = "NT" Then

                VLong = 344
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Owen (entry 642) is read only when the book is exactly "Hébreux". There is no separate
        ' testament test.
        If InStr(SNB, "Owen") Then

            If sDuquelOn = "Hébreux" Then

                VLong = 642
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' The SNB test uses the full name including "(NT)", so only an SNB entry containing that
        ' exact text enables this section.
        If InStr(SNB, "International Critical Commentary (NT)") Then

            If NTouAT = "NT" Then

                VLong = 347
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' "Cambridge Greek" and "Cambridge Bible" share their first word. Each section is enabled
        ' only by its full two-word name occurring in SNB.
        If InStr(SNB, "Cambridge Greek") Then

            If NTouAT = "NT" Then

                VLong = 350
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Meyer (entry 353) is read for NT books only. Its icon looks for the tag MEYER in the
        ' no-entry buffer.
        If InStr(SNB, "Meyer") Then

            If NTouAT = "NT" Then

                VLong = 353
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Nicoll (entry 356) is read for NT books only. Its icon tag is NICOLL.
        If InStr(SNB, "Nicoll") Then

            If NTouAT = "NT" Then

                VLong = 356
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Bullinger (entry 359) is read for every book. Its icon is suppressed when "Bullinger"
        ' appears in the no-entry buffer.
        If InStr(SNB, "Bullinger") Then

            VLong = 359
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Schaff (entry 553) is read for NT books only. Its icon tag is SPC.
        If InStr(SNB, "Schaff") Then

            If NTouAT = "NT" Then

                VLong = 553
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Rashi is the only section that requires NTouAT to equal "AT". Keil, further down,
        ' instead accepts any value other than "NT".
        If InStr(SNB, "Rashi") Then

            If NTouAT = "AT" Then

                VLong = 658
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Haupt (entry 916) is read only for the book "1 Jean", and its icon carries the same
        ' condition.
        If InStr(SNB, "Haupt") Then

            If sDuquelOn = "1 Jean" Then

                VLong = 916
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Jewish New (entry 661) is read for NT books only. Its icon tag is JNT.
        If InStr(SNB, "Jewish New") Then

            If NTouAT = "NT" Then

                VLong = 661
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Jamieson (entry 362) is read for every book. Its icon tag is JFB.
        If InStr(SNB, "Jamieson") Then

            VLong = 362
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Benson (entry 664) is read for every book. Its icon tag is BEN.
        If InStr(SNB, "Benson") Then

            VLong = 664
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Fairbairn covers Ezéchiel, Jonas, 1 Timothée, 2 Timothée and Tite. The same five names
        ' are repeated in the icon test, so any change to the list must be made in both places.
        If InStr(SNB, "Fairbairn") Then

            If sDuquelOn = "Ezéchiel" Or _
            sDuquelOn = "Jonas" Or _
            sDuquelOn = "1 Timothée" Or _
            sDuquelOn = "2 Timothée" Or _
            sDuquelOn = "Tite" Then


                VLong = 751
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' MacLaren, and the Geisler, Freeman, Stapfer, Exell, Preacher, Pett, Barnes, Cambridge
        ' Bible and Hampton sections after it, are read for every book with no testament or book
        ' condition.
        If InStr(SNB, "MacLaren") Then

            VLong = 743
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Geisler reads entry 740. Its icon uses entry 741 and is hidden when the buffer contains
        ' WCA.
        If InStr(SNB, "Geisler") Then

            VLong = 740
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Freeman reads entry 941, while its icon uses entry 940, one below. Its tag is FRE.
        If InStr(SNB, "Freeman") Then

            VLong = 941
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Stapfer reads entry 945. Its icon uses entry 946 with tag STA.
        If InStr(SNB, "Stapfer") Then

            VLong = 945
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Exell reads entry 737. Its icon uses entry 738 with tag EBI.
        If InStr(SNB, "Exell") Then

            VLong = 737
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Preacher reads entry 734. Its icon uses entry 735 with tag PHC.
        If InStr(SNB, "Preacher") Then

            VLong = 734
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Pett is matched as a bare four-letter substring of SNB, so any SNB text containing those
        ' letters enables it.
        If InStr(SNB, "Pett") Then

            VLong = 731
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Barnes reads entry 728. Its icon uses entry 729 with tag BAR.
        If InStr(SNB, "Barnes") Then

            VLong = 728
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Cambridge Bible reads entry 725. Its icon uses entry 726 with tag CSC.
        If InStr(SNB, "Cambridge Bible") Then

            VLong = 725
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Hampton reads entry 718. Its icon uses entry 719 with tag HPT.
        If InStr(SNB, "Hampton") Then

            VLong = 718
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Hengstenberg (entry 715) is read only for Jean, Révélation, Ecclésiaste, Ezéchiel and
        ' Psaumes. The icon pass repeats the same five names.
        If InStr(SNB, "Hengstenberg") Then

            If sDuquelOn = "Jean" Or sDuquelOn = "Révélation" Or sDuquelOn = "Ecclésiaste" Or sDuquelOn = "Ezéchiel" Or sDuquelOn = "Psaumes" Then

                VLong = 715
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If
        End If

        ' Godbey (entry 703) is read for NT books only. Its icon tag is GDB.
        If InStr(SNB, "Godbey") Then

            If NTouAT = "NT" Then

                VLong = 703
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If


        ' Broadus needs both NT and the book Matthieu. And evaluates both comparisons, which gives
        ' the same result as AndAlso for these plain string tests.
        If InStr(SNB, "Broadus") Then

            If NTouAT = "NT" And sDuquelOn = "Matthieu" Then

                VLong = 712
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' McGarvey (entry 709) is read only for NT books named Actes.
        If InStr(SNB, "McGarvey") Then

            If NTouAT = "NT" And sDuquelOn = "Actes" Then

                VLong = 709
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Kretzmann (entry 706) is read for every book. Its icon tag is KTZ.
        If InStr(SNB, "Kretzmann") Then

            VLong = 706
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        If InStr(SNB, "Mackintosh") Then


            ' Mackintosh (entry 697) is limited to Genèse, Exode, Nombres, Deutéronome and
            ' Lévitique. The icon test repeats these five names.
            If sDuquelOn = "Genèse" Or sDuquelOn = "Exode" Or sDuquelOn = "Nombres" Or sDuquelOn = "Deutéronome" Or sDuquelOn = "Lévitique" Then
                VLong = 697
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Molles (entry 700) is read only for Révélation, as are Wallace further down and, among
        ' others, Tresmontant and Hengstenberg.
        If InStr(SNB, "Molles") Then

            If sDuquelOn = "Révélation" Then

                VLong = 700
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Whedon (entry 694) is read for every book. Its icon tag is WHE.
        If InStr(SNB, "Whedon") Then

            VLong = 694
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Scofield (entry 691) is read for every book. Its icon tag is SCO.
        If InStr(SNB, "Scofield") Then

            VLong = 691
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        If InStr(SNB, "Gaebelein") Then


            VLong = 685
            EmplacementDuFichier(CStr(VLong), FiBN)

            ' Gaebelein checks that the resolved file exists before opening it, so a missing file
            ' is skipped without reaching erh. Morgan below does the same, while most other
            ' sections open their file directly.
            If File.Exists(FiBN) Then
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If
        End If


        If InStr(SNB, "Morgan") Then

            ' Morgan is limited to Matthieu, Marc, Jean, Actes and Romains. Both this reading test
            ' and the icon test list these same five books.
            If sDuquelOn = "Matthieu" Or _
            sDuquelOn = "Marc" Or _
            sDuquelOn = "Jean" Or _
            sDuquelOn = "Actes" Or _
            sDuquelOn = "Romains" Then


                VLong = 688
                EmplacementDuFichier(CStr(VLong), FiBN)

                If File.Exists(FiBN) Then
                    Dim objReader As New StreamReader(FiBN)
                    fibncl = objReader.ReadToEnd
                    objReader.Close()

                    If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                        OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                        h = h + 1
                    Else
                        OnComResultsTous = OnComResultsTous & fibncl
                    End If

                End If
            End If
        End If

        ' The reading section matches "Horae", but the icon requires "Horae Homileticae" in SNB.
        ' An SNB entry containing only "Horae" therefore gets the text but no icon.
        If InStr(SNB, "Horae") Then

            VLong = 682
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        If InStr(SNB, "Turner") Then

            ' VLong is set before the book test, but the file for entry 673 is resolved and read
            ' only when the book is Ephésiens.
            VLong = 673

            If sDuquelOn = "Ephésiens" Then
                EmplacementDuFichier(CStr(VLong), FiBN)

                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Sutcliffe (entry 670) is read for every book. Its icon tag is SUT.
        If InStr(SNB, "Sutcliffe") Then

            VLong = 670
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' The six book names tested here are repeated in the Combined icon test, so the two lists
        ' must change together.
        If InStr(SNB, "Combined") Then

            VLong = 667

            If sDuquelOn = "Ephésiens" Or sDuquelOn = "Tite" Or sDuquelOn = "Galates" Or sDuquelOn = "Jean" Or sDuquelOn = "Hébreux" Or sDuquelOn = "Actes" Then

                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Catena Aurea (entry 652) is read for the four books Matthieu, Marc, Luc and Jean. Its
        ' icon is enabled by "Thomas" occurring in SNB, not by "Catena Aurea".
        If InStr(SNB, "Catena Aurea") Then

            If sDuquelOn = "Matthieu" Or sDuquelOn = "Marc" Or sDuquelOn = "Luc" Or sDuquelOn = "Jean" Then

                VLong = 652
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If


            End If

        End If

        ' Vincent (entry 365) is read for NT books only. Its icon tag is VWS.
        If InStr(SNB, "Vincent") Then

            If NTouAT = "NT" Then

                VLong = 365
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Robertson (entry 368) is read for NT books only. Its icon tag is RWP.
        If InStr(SNB, "Robertson") Then

            If NTouAT = "NT" Then

                VLong = 368
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Burkitt (entry 676) is read for NT books only. Its icon tag is BRK.
        If InStr(SNB, "Burkitt") Then

            If NTouAT = "NT" Then

                VLong = 676
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Charles Bridge (entry 679) is read only for the book Proverbes.
        If InStr(SNB, "Charles Bridge") Then

            If sDuquelOn = "Proverbes" Then

                VLong = 679
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else
                    OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Glaire (entry 371) is read for every book. Its icon tag is GVN.
        If InStr(SNB, "Glaire") Then

            VLong = 371
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else
                OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Lange (entry 378) is read for every book. Its icon is hidden when "Lange" occurs in the
        ' no-entry buffer.
        If InStr(SNB, "Lange") Then

            VLong = 378
            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else : OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' eCATENA (entry 381) is read for NT books only. Its icon tag is eCAT.
        If InStr(SNB, "eCATENA") Then

            If NTouAT = "NT" Then

                VLong = 381

                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else : OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        If InStr(SNB, "Keil") Then

            VLong = 494

            ' Keil reads for every value of NTouAT other than "NT", whereas Rashi requires exactly
            ' "AT".
            If NTouAT <> "NT" Then

                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else : OnComResultsTous = OnComResultsTous & fibncl
                End If


            End If

        End If

        ' Coke (entry 385) is read for every book. Its icon tag is "Coke".
        If InStr(SNB, "Coke") Then

            VLong = 385

            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else : OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Clarke (entry 393) is read for every book. Its icon tag is "Clarke".
        If InStr(SNB, "Clarke") Then

            VLong = 393

            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else : OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Calvin reads entry 609, while its icon uses entry 608, one below. Most other pairs go
        ' the other way.
        If InStr(SNB, "Calvin") Then

            VLong = 609

            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else : OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Pulpit (entry 396) is read for every book. Its icon tag is TPC.
        If InStr(SNB, "Pulpit") Then

            VLong = 396

            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else : OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Constable (entry 399) is read for every book. Its icon tag is "Constable".
        If InStr(SNB, "Constable") Then

            VLong = 399

            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else : OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' Alexander (entry 559) is read only for Esaïe.
        If InStr(SNB, "Alexander") Then

            If sDuquelOn = "Esaïe" Then

                VLong = 559

                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else : OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' Trapp (entry 402) is read for every book. Its icon tag is "Trapp".
        If InStr(SNB, "Trapp") Then

            VLong = 402

            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else : OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        If InStr(SNB, "Eadie") Then

            ' Eadie reads for the four listed books without a testament test. Its icon test adds
            ' NTouAT = "NT" on top of the same books.
            If sDuquelOn = "Galates" OrElse sDuquelOn = "Ephésiens" OrElse sDuquelOn = "Philippiens" OrElse sDuquelOn = "Colossiens" Then

                VLong = 405
                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else : OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        If InStr(SNB, "Milligan") Then

            ' Milligan is limited to the two Thessalonian letters. As with Eadie, its icon also
            ' requires "NT".
            If sDuquelOn = "1 Thessaloniciens" OrElse sDuquelOn = "2 Thessaloniciens" Then

                VLong = 408

                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else : OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        If InStr(SNB, "Wallace") Then

            ' Wallace (entry 556) is read only for Révélation.
            If sDuquelOn = "Révélation" Then

                VLong = 556

                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else : OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        If InStr(SNB, "Haldane") Then

            ' Haldane (entry 852) is read only for Hébreux. Its icon uses entry 853 with tag HAL.
            If sDuquelOn = "Hébreux" Then

                VLong = 852

                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else : OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        If InStr(SNB, "Bengel") Then

            ' Bengel (entry 416) is read for NT books only. Its icon is hidden by the tag
            ' "Gnomon", not by the name Bengel.
            If NTouAT = "NT" Then

                VLong = 416

                EmplacementDuFichier(CStr(VLong), FiBN)
                Dim objReader As New StreamReader(FiBN)
                fibncl = objReader.ReadToEnd
                objReader.Close()

                If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                    OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                    h = h + 1
                Else : OnComResultsTous = OnComResultsTous & fibncl
                End If

            End If

        End If

        ' This section is enabled by "Pères de" in SNB and reads entry 411 for every book. Its
        ' icon is enabled by "Citations Bibliques" instead.
        If InStr(SNB, "Pères de") Then

            VLong = 411

            EmplacementDuFichier(CStr(VLong), FiBN)
            Dim objReader As New StreamReader(FiBN)
            fibncl = objReader.ReadToEnd
            objReader.Close()

            If InStr(fibncl, "<br>Aucune entrée") = 0 Then
                OnComTempFiHolder = OnComTempFiHolder & "<br>" & fibncl
                h = h + 1
            Else : OnComResultsTous = OnComResultsTous & fibncl
            End If

        End If

        ' The header table shows the book name plus the reference with its first three characters
        ' dropped. Its second cell holds the literal "@", which is replaced by ComMur once every
        ' icon has been collected.
        OnConstruitLepageComplet = "<a name = 'menu'><table width='400' border='0'>" & _
                                    "<font face = 'Gentium' size = '6' color = 'blue'>" & _
                                    sDuquelOn & Mid(OnConstruitLepage, 4, OnConstruitLepage.Length) & "</font>  " & _
                                  "<tr>    " & _
                                  "<td width='10'>&nbsp;</td>    " & _
                                  "<td width=''>" & "@" & "</td>  " & _
                                  "</tr></table>"


        ' Each icon block below adds one linked cover image when its name is in SNB, its tag is
        ' absent from OnComResultsTous, and its book or testament rule holds. An icon entry is
        ' usually one above its text entry (Alford 344 and 345), but not always (Bible Annotée 375
        ' and 374, NET Bible 388 and 285, Keil 494 and 492), so each number has to be looked up.
        If InStr(SNB, "Bible Annotée") Then
            ' The Bible Annotée icon is hidden when the no-entry buffer contains "Godet". It links
            ' to the in-page anchor BA if the commentary text defines one.
            If InStr(OnComResultsTous, "Godet") = 0 Then
                EmplacementDuFichier(374, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Godet, Bible Annotée' href = '#BA'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
                VLong = VLong + 1
            End If
        End If

        Dim FiBiL As String = ""

        If InStr(SNB, "Nouvelle Bible Segond") Then
            ' Here the icon also requires the file for entry 491 to exist. This check is separate
            ' from the reading section, which reads entry 390 unconditionally.
            EmplacementDuFichier(491, FiBiL)
            If File.Exists(FiBiL) = True Then
                If InStr(OnComResultsTous, "NBSNOTES") = 0 Then
                    EmplacementDuFichier(389, ToutLeFiShort)
                    ComMur = ComMur & " <a title = 'Nouvelle Bible Segond, Notes' href = '#NBSNOTES'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        If InStr(SNB, "NET Bible") Then
            ' The NET Bible icon is hidden by the tag NETBIBLE and uses entry 285.
            If InStr(OnComResultsTous, "NETBIBLE") = 0 Then
                EmplacementDuFichier(285, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'NET Bible, Notes' href = '#NETBIBLE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Kuen") Then
            ' Relies on oComments from the Kuen reading section. Like that section, it requires
            ' the file to exist and the book to be NT.
            If File.Exists(oComments) = True Then
                If InStr(OnComResultsTous, "Kuen") = 0 And NTouAT = "NT" Then
                    EmplacementDuFichier(341, ToutLeFiShort)
                    ComMur = ComMur & " <a title = 'Kuen, Encyclopédie des Difficultés Bibliques' href = '#KUE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If


        If InStr(SNB, "Geisler") Then
            ' Geisler's icon is hidden by WCA and links to the anchor WCA.
            If InStr(OnComResultsTous, "WCA") = 0 Then
                EmplacementDuFichier(741, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Geiseler & Howe, When Critics Ask ' href = '#WCA'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Godet") Then
            ' The Godet icon repeats the four-book list but has no testament test of its own.
            ' AndAlso skips the book comparisons when the tag GCZ is present.
            If InStr(OnComResultsTous, "GCZ") = 0 AndAlso _
            (sDuquelOn = "Luc" Or sDuquelOn = _
            "Jean" Or sDuquelOn = _
            "Romains" Or sDuquelOn = _
            "1 Corinthiens") Then
                EmplacementDuFichier(551, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)' href = '#GCZ'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Stapfer") Then
            ' Stapfer's icon is hidden by STA.
            If InStr(OnComResultsTous, "STA") = 0 Then
                EmplacementDuFichier(946, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Stapfer, La Palestine au temps de Jésus-Christ ' href = '#STA'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Tresmontant") Then
            ' Depends on PasGodLCJRCO, which is True only after an entry was read. The icon thus
            ' appears only with text present, unlike the tag-based icons that also show for
            ' disabled-but-unmatched cases.
            If InStr(OnComResultsTous, "Tresmontant") = 0 And PasGodLCJRCO = True Then
                EmplacementDuFichier(650, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Tresmontant, Notes de Traduction' href = '#TRE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
                VLong = VLong + 1
            End If
        End If

        If InStr(SNB, "Bibliothèque") Then
            ' PasGod stays "" when the Bibliothèque file had an entry, so this shows the icon
            ' exactly in that case.
            If Not PasGod = "x" Then
                EmplacementDuFichier(516, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Bibliothèque - Commentaires Bibliques Spécialisés' href = '#CBS'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If


        If InStr(SNB, "Alford") Then
            ' Alford's icon is hidden by the tag "Alford" and limited to NT books, mirroring its
            ' reading section.
            If InStr(OnComResultsTous, "Alford") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(345, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Alford, The Greek Testament' href = '#ALF'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Owen") Then
            ' Owen's icon is hidden by OWE and limited to Hébreux. It uses entry 641, one below
            ' its text entry 642.
            If InStr(OnComResultsTous, "OWE") = 0 And _
            sDuquelOn = "Hébreux" Then
                EmplacementDuFichier(641, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Owen, Commntary on the Epistle to the Hebrews' href = '#OWE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Freeman") Then
            ' Freeman's icon is hidden by FRE and has no book condition.
            If InStr(OnComResultsTous, "FRE") = 0 Then
                EmplacementDuFichier(940, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Freeman, Manners and Customs of the Bible ' href = '#FRE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "International Critical Commentary (NT)") Then
            ' ICC's icon is hidden by ICCNT and limited to NT books.
            If InStr(OnComResultsTous, "ICCNT") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(348, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'International Critical Commentary' href = '#ICCNT'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If


        If InStr(SNB, "Cambridge Greek") Then
            ' Cambridge Greek's icon is hidden by CGTSC and limited to NT books.
            If InStr(OnComResultsTous, "CGTSC") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(351, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Cambridge Greek Testament for Schools and Colleges' href = '#CGTSC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Meyer") Then
            ' Meyer's icon is hidden by MEYER and limited to NT books.
            If InStr(OnComResultsTous, "MEYER") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(354, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Meyer, Critical & Exegetical Commentary on the New Testament ' href = '#MEYER'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Nicoll") Then
            ' Nicoll's icon is hidden by NICOLL and limited to NT books.
            If InStr(OnComResultsTous, "NICOLL") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(357, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Nicoll, Expositors Greek Testament ' href = '#NICOLL'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Bullinger") Then
            ' Bullinger's icon has no book condition, and its anchor is BCB.
            If InStr(OnComResultsTous, "Bullinger") = 0 Then
                EmplacementDuFichier(360, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Bullinger, The Companion Bible ' href = '#BCB'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Schaff") Then
            ' Schaff's icon is hidden by SPC and limited to NT books.
            If InStr(OnComResultsTous, "SPC") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(554, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Schaff, A Popular Commentary on the New Testament ' href = '#SPC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Rashi") Then
            ' Rashi's icon requires NTouAT to equal "AT", matching its reading section.
            If InStr(OnComResultsTous, "Rashi") = 0 And NTouAT = "AT" Then
                EmplacementDuFichier(659, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Rashi, Commentaire sur la Torah ' href = '#RAS'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Haupt") Then
            ' Haupt's icon is limited to "1 Jean" and links to the anchor HJO.
            If InStr(OnComResultsTous, "Haupt") = 0 And sDuquelOn = "1 Jean" Then
                EmplacementDuFichier(917, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology  ' href = '#HJO'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Jewish New") Then
            ' The Jewish New icon is hidden by JNT and limited to NT books.
            If InStr(OnComResultsTous, "JNT") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(662, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Jewish New Testament Commentary ' href = '#JNT'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Jamieson") Then
            ' Jamieson's icon is hidden by JFB and has no book condition.
            If InStr(OnComResultsTous, "JFB") = 0 Then
                EmplacementDuFichier(363, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments ' href = '#JFB'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Benson") Then
            ' Benson's icon is hidden by BEN and has no book condition.
            If InStr(OnComResultsTous, "BEN") = 0 Then
                EmplacementDuFichier(665, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Joseph Benson, Bible Commentary ' href = '#BEN'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Fairbairn") Then
            ' Fairbairn's icon is hidden by FAC and repeats the five-book list of its reading
            ' section.
            If InStr(OnComResultsTous, "FAC") = 0 And _
            (sDuquelOn = "Ezéchiel" Or _
            sDuquelOn = "Jonas" Or sDuquelOn = _
            "1 Timothée" Or sDuquelOn = _
            "2 Timothée" Or _
            sDuquelOn = "Tite") Then
                EmplacementDuFichier(752, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles ' href = '#FAC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "MacLaren") Then
            ' MacLaren's icon is hidden by MCL and has no book condition.
            If InStr(OnComResultsTous, "MCL") = 0 Then
                EmplacementDuFichier(744, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Alexander MacLaren, Expositions Of Holy Scripture' href = '#MCL'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Exell") Then
            ' Exell's icon is hidden by EBI and has no book condition.
            If InStr(OnComResultsTous, "EBI") = 0 Then
                EmplacementDuFichier(738, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Exell, Biblical Illustrator (56 vol.) ' href = '#EBI'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Preacher") Then
            ' The Preacher icon is hidden by PHC and has no book condition.
            If InStr(OnComResultsTous, "PHC") = 0 Then
                EmplacementDuFichier(735, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Preacher`s Homelitical Commentary (37 vol.) ' href = '#PHC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Pett") Then
            ' Pett's icon is hidden by PET and has no book condition.
            If InStr(OnComResultsTous, "PET") = 0 Then
                EmplacementDuFichier(732, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Pett, Commentary Series on the Bible  ' href = '#PET'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Barnes") Then
            ' Barnes's icon is hidden by BAR and has no book condition.
            If InStr(OnComResultsTous, "BAR") = 0 Then
                EmplacementDuFichier(729, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Barnes Notes on the Old and New Testaments ' href = '#BAR'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Cambridge Bible") Then
            ' The Cambridge Bible icon is hidden by CSC and has no book condition.
            If InStr(OnComResultsTous, "CSC") = 0 Then
                EmplacementDuFichier(726, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'The Cambridge Bible for Schools and Colleges (54 vols)  ' href = '#CSC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Hampton") Then
            ' Hampton's icon is hidden by HPT and has no book condition.
            If InStr(OnComResultsTous, "HPT") = 0 Then
                EmplacementDuFichier(719, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Hampton, Commentaries ' href = '#HPT'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Hengstenberg") Then
            ' Hengstenberg nests the book test inside the tag test. The result is the same as one
            ' combined condition over the same five books.
            If InStr(OnComResultsTous, "HGS") = 0 Then
                If sDuquelOn = "Jean" Or _
                sDuquelOn = "Révélation" Or _
                sDuquelOn = "Ecclésiaste" Or sDuquelOn = _
                "Ezéchiel" Or sDuquelOn = "Psaumes" Then
                    EmplacementDuFichier(716, ToutLeFiShort)
                    ComMur = ComMur & " <a title = 'Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms ' href = '#HGS'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"

                End If
            End If
        End If

        If InStr(SNB, "Godbey") Then
            ' Godbey's icon is hidden by GDB and limited to NT books.
            If InStr(OnComResultsTous, "GDB") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(704, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Godbey, Commentary on the New Testament ' href = '#GDB'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Broadus") Then
            ' Broadus's icon checks only the book Matthieu, not the testament. Together with the
            ' tag BCM, this matches its reading section.
            If InStr(OnComResultsTous, "BCM") = 0 And _
            sDuquelOn = "Matthieu" Then
                EmplacementDuFichier(713, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Broadus, Commentary on the Gospel of Matthew ' href = '#BCM'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "McGarvey") Then
            ' McGarvey's icon checks only the book Actes, with the tag MGA.
            If InStr(OnComResultsTous, "MGA") = 0 And _
            sDuquelOn = "Actes" Then
                EmplacementDuFichier(710, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'McGarvey, Commentary on Acts of the Apostles ' href = '#MGA'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Kretzmann") Then
            ' Kretzmann's icon is hidden by KTZ and has no book condition.
            If InStr(OnComResultsTous, "KTZ") = 0 Then
                EmplacementDuFichier(707, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Kretzmann, Popular Commentary of the Bible ' href = '#KTZ'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Mackintosh") Then
            ' Mackintosh's icon is hidden by MNP and repeats the five book names of its reading
            ' section.
            If InStr(OnComResultsTous, "MNP") = 0 And _
            (sDuquelOn = "Genèse" Or sDuquelOn = _
            "Exode" Or sDuquelOn = _
            "Nombres" Or sDuquelOn = _
            "Deutéronome" Or sDuquelOn = "Lévitique") Then
                EmplacementDuFichier(698, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Mackintosh, Notes on the Pentateuch ' href = '#MNP'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Molles") Then
            ' Molles's icon is limited to Révélation and hidden by MOL.
            If InStr(OnComResultsTous, "MOL") = 0 And _
            sDuquelOn = "Révélation" Then
                EmplacementDuFichier(701, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004) ' href = '#MOL'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Whedon") Then
            ' Whedon's icon is hidden by WHE and has no book condition.
            If InStr(OnComResultsTous, "WHE") = 0 Then
                EmplacementDuFichier(695, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Whedon, Commentary on the Old and New Testaments (14 vol.) ' href = '#WHE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Scofield") Then
            ' Scofield's icon is hidden by SCO and has no book condition.
            If InStr(OnComResultsTous, "SCO") = 0 Then
                EmplacementDuFichier(692, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Scofield, Reference Notes ' href = '#SCO'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Gaebelein") Then
            ' Gaebelein's icon is not tied to the File.Exists test of its reading section. It
            ' appears whenever GAB is absent from the buffer.
            If InStr(OnComResultsTous, "GAB") = 0 Then
                EmplacementDuFichier(686, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Gaebelein, The Annotated Bible (9 vol.) ' href = '#GAB'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Morgan") Then
            ' Morgan's icon is hidden by CMC and repeats the five-book list. Like Gaebelein's, it
            ' does not test whether the file exists.
            If InStr(OnComResultsTous, "CMC") = 0 And _
            (sDuquelOn = "Matthieu" Or sDuquelOn = _
            "Marc" Or sDuquelOn = _
            "Jean" Or sDuquelOn = _
            "Actes" Or sDuquelOn = _
            "Romains") Then
                EmplacementDuFichier(689, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Morgan, Commentary on Matthew, Mark, John, Acts, and Romans ' href = '#CMC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' This block needs the full "Horae Homileticae" in SNB, which is longer than the "Horae"
        ' the reading section looks for.
        If InStr(SNB, "Horae Homileticae") Then
            If InStr(OnComResultsTous, "HOR") = 0 Then
                EmplacementDuFichier(683, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Charles Simeon, Horae Homileticae (21 vol.) ' href = '#HOR'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Haldane") Then
            ' Haldane's icon is limited to Hébreux and hidden by HAL.
            If InStr(OnComResultsTous, "HAL") = 0 And sDuquelOn = "Hébreux" Then
                EmplacementDuFichier(853, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Haldane, Expositions of Hebrews' href = '#HAL'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' This icon is limited to the six books the Combined section reads. It is added for those
        ' books whenever the tag is absent from OnComResultsTous.
        If InStr(SNB, "Combined") Then
            If InStr(OnComResultsTous, "CBC") = 0 AndAlso _
            (sDuquelOn = "Ephésiens" Or sDuquelOn = "Tite" Or sDuquelOn = "Galates" Or sDuquelOn = "Jean" Or sDuquelOn = "Hébreux" Or sDuquelOn = "Actes") Then
                EmplacementDuFichier(668, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Combined Bible Commentary ' href = '#CBC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Sutcliffe") Then
            ' Sutcliffe's icon is hidden by SUT and has no book condition.
            If InStr(OnComResultsTous, "SUT") = 0 Then
                EmplacementDuFichier(671, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Sutcliffe, A Commentary on the Old Testament and New Testament ' href = '#SUT'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Turner") Then
            ' Turner's icon is limited to Ephésiens and hidden by TUR.
            If InStr(OnComResultsTous, "TUR") = 0 And sDuquelOn = "Ephésiens" Then
                EmplacementDuFichier(674, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Turner, Commentary of Ephesians ' href = '#TUR'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' Enabled by "Thomas" in SNB. The four gospel names and the tag CAT must agree with the
        ' Catena Aurea reading section for text and icon to appear together.
        If InStr(SNB, "Thomas") Then
            If sDuquelOn = "Matthieu" Or sDuquelOn = "Marc" Or sDuquelOn = "Luc" Or sDuquelOn = "Jean" Then
                If InStr(OnComResultsTous, "CAT") = 0 Then
                    EmplacementDuFichier(653, ToutLeFiShort)
                    ComMur = ComMur & " <a title = 'Thomas d''Aquin, Catena Aurea ' href = '#CAT'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If


        If InStr(SNB, "Vincent") Then
            ' Vincent's icon is hidden by VWS and limited to NT books.
            If InStr(OnComResultsTous, "VWS") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(366, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Vincent, Word Studies in the New Testament ' href = '#VWS'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Robertson") Then
            ' Robertson's icon is hidden by RWP and limited to NT books.
            If InStr(OnComResultsTous, "RWP") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(369, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Robertson, Word Pictures in the New Testament ' href = '#RWP'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Burkitt") Then
            ' Burkitt's icon is hidden by BRK and limited to NT books.
            If InStr(OnComResultsTous, "BRK") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(677, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'William Burkitt, Expository Notes on the NT' href = '#BRK'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Charles Bridge") Then
            ' The Charles Bridge icon is limited to Proverbes and hidden by BCP.
            If InStr(OnComResultsTous, "BCP") = 0 And sDuquelOn = "Proverbes" Then
                EmplacementDuFichier(680, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Charles Bridge, A Commentary on Proverbs' href = '#BCP'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Glaire") Then
            ' Glaire's icon is hidden by GVN and has no book condition.
            If InStr(OnComResultsTous, "GVN") = 0 Then
                EmplacementDuFichier(372, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Glaire-Vigouroux, Notes ' href = '#GVN'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Lange") Then
            ' Lange's icon is hidden by "Lange" and links to the anchor LANGE.
            If InStr(OnComResultsTous, "Lange") = 0 Then
                EmplacementDuFichier(379, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Lange, A Commentary on the Holy Scriptures' href = '#LANGE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "eCATENA") Then
            ' The eCATENA icon is hidden by eCAT and limited to NT books.
            If InStr(OnComResultsTous, "eCAT") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(382, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers ' href = '#eCAT'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Keil") Then
            ' Keil's icon uses the same "not NT" test as its reading section and links to the
            ' anchor KAD.
            If InStr(OnComResultsTous, "Keil") = 0 And NTouAT <> "NT" Then
                EmplacementDuFichier(492, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Keil & Delitzsch, Commentary on the Old Testament' href = '#KAD'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Coke") Then
            ' Coke's icon is hidden by "Coke" and has no book condition.
            If InStr(OnComResultsTous, "Coke") = 0 Then
                EmplacementDuFichier(386, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Coke, Commentary on the Holy Bible' href = '#COKE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Clarke") Then
            ' Clarke's icon is hidden by "Clarke" and links to the anchor ADC.
            If InStr(OnComResultsTous, "Clarke") = 0 Then
                EmplacementDuFichier(394, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Clarke, Commentary on the  Bible' href = '#ADC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Calvin") Then
            ' Calvin's icon is hidden by "Calvin" and links to the anchor CCO.
            If InStr(OnComResultsTous, "Calvin") = 0 Then
                EmplacementDuFichier(608, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Calvin, Commentaires bibliques' href = '#CCO'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Pulpit") Then
            ' The Pulpit icon is hidden by TPC and has no book condition.
            If InStr(OnComResultsTous, "TPC") = 0 Then
                EmplacementDuFichier(397, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'The Pulpit Commentary' href = '#TPC'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Constable") Then
            ' Constable's icon is hidden by "Constable" and links to the anchor CSN.
            If InStr(OnComResultsTous, "Constable") = 0 Then
                EmplacementDuFichier(400, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Dr Constable, The Expository Notes' href = '#CSN'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Alexander") Then
            ' Alexander's icon is limited to Esaïe and hidden by CAA.
            If InStr(OnComResultsTous, "CAA") = 0 And sDuquelOn = "Esaïe" Then
                EmplacementDuFichier(560, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Alexander, Commentary on Isaiah' href = '#CAA'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Trapp") Then
            ' Trapp's icon is hidden by "Trapp" and links to the anchor TRA.
            If InStr(OnComResultsTous, "Trapp") = 0 Then
                EmplacementDuFichier(403, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'John Trapp, A Commentary on the Whole Bible' href = '#TRA'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If


        If InStr(SNB, "Eadie") Then
            ' Besides the four books, this test adds NTouAT = "NT", which the Eadie reading
            ' section does not check.
            If (sDuquelOn = "Galates" Or _
            sDuquelOn = "Ephésiens" Or _
            sDuquelOn = "Philippiens" Or _
            sDuquelOn = "Colossiens") AndAlso _
            InStr(OnComResultsTous, "Eadie") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(406, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'John Eadie, A Commentary on Galatians, Ephesians, Philippians and Colossians " & _
                                  "based on the Greek Text' href = '#EAD'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Milligan") Then
            ' Requires one of the two Thessalonian books, the absence of "Milligan" from the
            ' buffer, and an NT book.
            If (sDuquelOn = "1 Thessaloniciens" Or _
            sDuquelOn = "2 Thessaloniciens") AndAlso InStr(OnComResultsTous, "Milligan") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(409, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Milligan, St Paul Epistles to the Thessalonians' href = '#MIL'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Wallace") Then
            ' Wallace's icon is limited to Révélation and hidden by "Wallace".
            If InStr(OnComResultsTous, "Wallace") = 0 And sDuquelOn = "Révélation" Then
                EmplacementDuFichier(557, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Wallace, A Commentary on the book of Revelation' href = '#WRE'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(SNB, "Bengel") Then
            ' Bengel's icon is hidden by the tag "Gnomon" and limited to NT books.
            If InStr(OnComResultsTous, "Gnomon") = 0 And NTouAT = "NT" Then
                EmplacementDuFichier(417, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Bengel, Gnomon Novi Testamenti ' href = '#GNO'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If


        ' Enabled by "Citations Bibliques" in SNB, while the matching reading section is enabled
        ' by "Pères de". Both names must be present for text and icon to appear together.
        If InStr(SNB, "Citations Bibliques") Then
            If InStr(OnComResultsTous, "Pères de") = 0 Then
                EmplacementDuFichier(412, ToutLeFiShort)
                ComMur = ComMur & " <a title = 'Citations Bibliques des Pères de l`Eglise' href = '#ECF'><img src='" & ToutLeFiShort & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' In both branches "@" becomes the icon strip. With h = 3 the header continues with "3
        ' références."; with h = 0 it reads "Aucun résultat".
        If h > 0 Then
            OnConstruitLepageComplet = Replace(OnConstruitLepageComplet, "@", ComMur) & "<b>" & _
                                       "<table width='' border='0'>  " & _
                                       "<tr>    " & _
                                       "<td width='10'>&nbsp;</td>    " & _
                                       "<td width=''>" & "<b><font face = 'Gentium' size '3'>" & h.ToString & "</b>" & _
                                       " références.</td>  </tr></table><hr></b>"
        Else : OnConstruitLepageComplet = Replace(OnConstruitLepageComplet, "@", ComMur) & "<b>" & _
                                       "<font face = 'Gentium'>" & "Aucun résultat" & "</b>."
        End If

        ' Justified paragraph openings are removed from the commentary texts before anything else
        ' is rewritten.
        OnComTempFiHolder = Replace(OnComTempFiHolder, "<p align = 'justify'>", "")
        ' Prepends a style block that shows links unadorned and in black, turning red on hover,
        ' followed by the Gentium font opening for the body.
        OnComTempFiHolder = "<style>A:link {text-decoration:none; color:black }A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>" & OnComTempFiHolder
        ' Triple breaks are collapsed before double ones. For example, six consecutive "<br>"
        ' become two here and one on the next line, while five become three here and then two.
        OnComTempFiHolder = Replace(OnComTempFiHolder, "<br><br><br>", "<br>")
        OnComTempFiHolder = Replace(OnComTempFiHolder, "<br><br>", "<br>")
        ' Every image in the body is put at the start of a new paragraph.
        OnComTempFiHolder = Replace(OnComTempFiHolder, "<img", "<p><img")
        ' Undoes that split where an image is followed by a space and another rewritten image, so
        ' side-by-side images stay on one line.
        OnComTempFiHolder = Replace(OnComTempFiHolder, "/> <p>", "/> ")
        ' Removes the doubled paragraph tag produced when an image already followed a "<p>".
        OnComTempFiHolder = Replace(OnComTempFiHolder, "<p><p>", "<p>")

        ' The header is joined only after the rewrites, so the icon images in ComMur are not
        ' affected by the "<img" replacement.
        OnComTempFiHolder = OnConstruitLepageComplet & OnComTempFiHolder


        ' Entry 168 is the output page path, overwritten on every run.
        EmplacementDuFichier(168, FiBN)
        ' Appends a run of empty paragraphs so the page has blank space below its last commentary.
        ' The file must be written before the browser control navigates to it.
        EnregistreCeDocument(OnComTempFiHolder & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>", FiBN)
        Me.Text = ""

        ' The browser control loads the page from the file just saved in FiBN.
        frmCommentaires.ctlWeb.Navigate(FiBN)
        ' Setting MdiParent requires frmMain to be an MDI container; otherwise this line throws
        ' and control goes to erh.
        frmCommentaires.MdiParent = Me
        Dim i0 As Icon
        ' The window icon is loaded from a fixed path under the application folder. If that file
        ' is missing, the constructor throws and erh runs after navigation has started but before
        ' the window is shown.
        i0 = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmCommentaires.Icon = i0

        Dim strDuPericopeEn As String = ""
        ' DeterminerPericope receives the raw chapter and verse text, whereas the trimmed copies
        ' were used everywhere above.
        DeterminerPericope(sDuquelOn, txtChapitre.Text, txtVerset.Text, strDuPericopeEn)

        ' The window title repeats the reference built for the header, followed by the pericope
        ' text.
        frmCommentaires.Text = "Commentaires : " & sDuquelOn & Mid(OnConstruitLepage, 4, OnConstruitLepage.Length) & " ~ " & strDuPericopeEn
        frmCommentaires.Show()

        ' Tiles all MDI children vertically, so the commentary window sits beside the other open
        ' windows.
        Me.LayoutMdi(MdiLayout.TileVertical)

        Info.Text = "Commentaires : " & sDuquelOn & Mid(OnConstruitLepage, 4, OnConstruitLepage.Length) & " (" & strDuPericopeEn & ")"

        ' Exit Sub keeps the normal path from falling through into the error handler.
        Exit Sub

erh:
        ' After the message, the method ends with whatever state was already reached, for example
        ' the button enabled or the page file written but not shown.
        MsgBox(Err.Description)

    End Sub

End Class
