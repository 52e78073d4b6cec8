' Builds an HTML commentary page for one Bible verse from each of three plain-text commentary
' sources, with one method per source. Each method gets its file paths from EmplacementDuFichier
' and scans the source for "@" header lines that name the verse. It collects the body lines up to
' the next header and adds font markup. It then puts a cover-image header in front, passes the
' text through Scripturize and writes it with EnregistreCeDocument. The methods use only local
' variables, so their results do not depend on the order they are called in.
Imports System.IO
Imports System.Data.OleDb

Partial Public Class frmReferences
    Inherits Form


    ''' <summary>
    ''' Builds the Haupt page for the verse in passage. The first three characters are the book and the
    ''' rest is " chapter:verse". Only the entry whose header matches the verse exactly is used;
    ''' chapters and ranges are not gathered.
    ''' </summary>
    Private Sub Ajouter_HJO(ByVal passage As String)

        'Pour le commentaire Haupt-Joh

        Dim Adresse As String = ""
        ' EmplacementDuFichier fills Adresse with the path of the commentary source; every path in
        ' this class comes from that helper, selected by the number passed.
        EmplacementDuFichier(918, Adresse)


        Dim mySr As New StreamReader(Adresse)
        Dim Lecture As String = ""
        Dim LivreEng As String = ""
        ' The book text used in the headers is whatever LivreFRCapital holds after the two calls
        ' below, so the source file must spell the book the same way.
        Dim LivreFRCapital As String = Mid(passage, 1, 3)
        DecodeAbrev(LivreEng, LivreFRCapital)
        LivresFRtoEN(LivreEng, LivreFRCapital)
        ' Headers have the form "@", book, " 3:16", so passage must keep the space and the colon after
        ' the book for a match.
        Dim VersetSuivant As String = "@" & LivreFRCapital & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim chap As String = "@" & LivreFRCapital & " " & passage & ":"

        Dim Anglais As String = ""
        Dim Ligne As String = ""
        Dim LIGNEff As String = ""

        Dim ADressDeNVP As String = ""
        EmplacementDuFichier(24, ADressDeNVP)
        Dim LectureNVP As New System.IO.StreamReader(ADressDeNVP)
        Dim CKCVV As String = LectureNVP.ReadToEnd
        LectureNVP.Close()


        Try
            ' Peek returns -1 at end of file, so a header that never appears ends the scan with
            ' LIGNEff empty.
            While mySr.Peek <> -1
                Lecture = mySr.ReadLine
                Lecture = Trim(Lecture)

                ' Lines are trimmed before the comparison, so spaces around a header still match,
                ' but any other text on the header line prevents the match.
                If Lecture = VersetSuivant Then
                    ' Reading goes on with the line right after the matching header, so the first
                    ' line of an entry appears on the page.

                    While True

                        Lecture = mySr.ReadLine
                        ' End of file or any line holding "@" ends the entry. Exit Try leaves both
                        ' loops at once, so only the first entry with this header is collected and
                        ' the rest of the file is not read.
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then
                            Exit Try
                        End If

                        Lecture = Trim(Lecture)

                        If Lecture <> "" Then



                            ' A line with a hyphen is green up to its first " - ", which becomes a
                            ' bare hyphen followed by a switch to black. For example, "word -
                            ' gloss" shows "word-" in green and "gloss" in black. Every " - " in
                            ' the line is replaced, and a hyphen without spaces around it turns
                            ' the line green with no switch back.
                            If InStr(Lecture, "-") <> 0 Then
                                Lecture = "<font color = 'green'>" & Lecture
                                Lecture = Replace(Lecture, " - ", "-<font color = 'black'>")
                            End If

                            ' Each kept line is prefixed with vbCrLf, so the text begins with a
                            ' line break that the later vbCrLf replacement turns into a leading
                            ' <br>.
                            LIGNEff = LIGNEff & vbCrLf & Lecture

                        End If

                    End While

                End If

            End While
        Catch ex As Exception
            ' A read error is logged and not rethrown, so whatever was gathered before it is still
            ' formatted and saved.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        mySr.Close()

        ' Anglais serves only as a found flag: "x" when an entry was collected and empty
        ' otherwise. It is tested when the page is assembled.
        If LIGNEff <> "" Then
            Anglais = "x"
            Try
                LIGNEff = Replace(LIGNEff, "*", "")
                LIGNEff = Replace(LIGNEff, "]", "]<font color = 'black'>")
                ' Cuts the text at a leftover "@". With "@" at position 10, Mid keeps 7
                ' characters, dropping the "@" and the two characters before it, such as a vbCrLf.
                ' At position 1 or 2 the length is negative, and the empty Catch keeps only the
                ' replacements already done.
                If InStr(LIGNEff, "@") <> 0 Then
                    LIGNEff = Mid(LIGNEff, 1, InStr(LIGNEff, "@") - 3)
                End If
                LIGNEff = Replace(LIGNEff, vbCrLf, vbCrLf & "<br>")
                ' None of the tags inserted in this chain contains "(", ")", "." or "]", so each
                ' later replacement leaves earlier markup intact; new markup added here must keep
                ' to that. Parenthesised text turns blue and returns to black at the closing
                ' parenthesis, and each period also switches back to black.
                LIGNEff = Replace(LIGNEff, "(", "(<font color = 'blue'>")
                LIGNEff = Replace(LIGNEff, ")", "<font color = 'black'>)")
                LIGNEff = Replace(LIGNEff, ".", ".<font color = 'black'>")
                LIGNEff = Trim(LIGNEff)
                ' Underscores become spaces only after all markup is in place; none of the
                ' inserted tags contains an underscore.
                LIGNEff = Replace(LIGNEff, "_", " ")

            Catch ex As Exception

            End Try
        Else
            Anglais = ""
        End If

        Dim ADresseDeLaCouverture As String = ""


        '************************************************************************************************
        '*** Ici, fin des entrées
        '***********************************************************************************************
        Try 'Ici

            EmplacementDuFichier(917, ADresseDeLaCouverture)
            ' The named anchor lets links jump to this section, and clicking the cover image goes
            ' to the anchor named menu.
            Dim EnTeteParticulier2 As String = "<a name = 'HJO'><a href = '#menu'><img alt = 'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology' src='" _
            & ADresseDeLaCouverture _
            & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Haupt, The First Epistle of St. John: A Contribution to Biblical Theology </font><font face = 'Gentium' size = '3'></b> "

            ' When no entry was found, the body becomes the notice "Aucune entrée.", so a page is
            ' still written for every call that gets this far.
            If Anglais = "" Then
                LIGNEff = "<br>Aucune entrée."
            End If

            LIGNEff = EnTeteParticulier2 & "<br><font face= 'Gentium' size = '3'>" & LIGNEff & "</b><font color = 'black'>"


            Dim AdresseHTM As String = ""

            Try
                ' A Scripturize failure is ignored, so it never prevents the save below.
                Scripturize(LIGNEff)
            Catch
            End Try

            EmplacementDuFichier(916, AdresseHTM)
            ' If resolving the cover or output path, or saving, throws, the error is logged and
            ' this call produces no page.
            EnregistreCeDocument(LIGNEff, AdresseHTM)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Barnes : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the Cambridge Bible page for the verse in passage, given in the same form as for
    ''' Ajouter_HJO. It gathers three kinds of entry: the chapter entry headed by the book and
    ''' chapter alone, the verse entry whose header matches exactly, and range entries in the same
    ''' chapter that frmMain.VerifSiMonVersetEstDansCeRange reports as covering the verse. Chapter
    ''' and range text goes into AnglaisChap and verse text into AnglaisVers.
    ''' </summary>
    Private Sub Ajouter_CBS(ByVal passage As String)

        'Pour le commentaire CBS

        Dim Adresse As String = ""
        EmplacementDuFichier(724, Adresse)

        Dim mySr As New StreamReader(Adresse)
        Dim Lecture As String = ""
        Dim LivreEng As String = ""
        Dim LivreFRCapital As String = Mid(passage, 1, 3)
        DecodeAbrev(LivreEng, LivreFRCapital)
        Dim LivreFutur As String = ""
        LivresFRtoEN(LivreEng, LivreFRCapital)
        LivreFutur = LivreFRCapital
        Dim VersetSuivant As String = "@" & LivreFRCapital & Mid(passage, 4, passage.Length)
        ' Keeping only the part before the colon makes VersetSuivant match the chapter entry's
        ' header: with book ABC, "@ABC 3:16" becomes "@ABC 3".
        VersetSuivant = Mid(VersetSuivant, 1, InStr(VersetSuivant, ":") - 1)
        Dim VersetSuivantChap As String = "@" & LivreFRCapital & Mid(passage, 4, passage.Length)
        Dim VersetSuivantVers As String = VersetSuivantChap
        ' Reduces passage to the chapter: "ABC 3:16" becomes "3:16", then "3". The result, chap
        ' "@ABC 3:", matches range headers such as "@ABC 3:14-18" but not "@ABC 13:1-4". Without a
        ' colon, Mid gets length -1 and throws, so callers must pass a full chapter:verse
        ' reference.
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim chap As String = "@" & LivreFRCapital & " " & passage & ":"

        Dim Anglais As String = ""
        Dim AnglaisChap As String = ""
        Dim AnglaisVers As String = ""
        Dim Francais As String = ""
        Dim Ligne As String = ""

        Dim ADressDeNVP As String = ""
        EmplacementDuFichier(24, ADressDeNVP)
        ' The whole text of this file is read once and passed with every range header to
        ' frmMain.VerifSiMonVersetEstDansCeRange.
        Dim LectureNVP As New System.IO.StreamReader(ADressDeNVP)
        Dim CKCVV As String = LectureNVP.ReadToEnd
        LectureNVP.Close()
        Dim CeVerset As Boolean = False
        Dim MotGrecTrouve As Boolean = False

        Dim LIGNEff As String = ""
        ' An inner loop stops by reading the next header line. Reprendre makes the outer loop test
        ' that line instead of reading a new one; without it, a header that directly follows
        ' another entry would be skipped.
        Dim Reprendre As Boolean = False

        Try
            ' Reprendre keeps the loop running after Peek reports end of file, so a header on the
            ' file's last line is still examined.
            While Reprendre OrElse mySr.Peek <> -1
                If Not Reprendre Then Lecture = mySr.ReadLine
                Reprendre = False
                ' The inner loop stores the pending header untrimmed, so it is trimmed here before
                ' the exact comparisons.
                Lecture = Trim(Lecture)

                ' Chapter entry: body lines go into AnglaisChap as plain text, without the bold
                ' green markup the other two kinds get.
                If Lecture = VersetSuivant Then

                    While True

                        Lecture = mySr.ReadLine
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then
                            ' Only a header line is examined again. At end of file Lecture is
                            ' Nothing and Reprendre stays False, so the outer loop ends.
                            Reprendre = Lecture IsNot Nothing
                            Exit While
                        End If

                        Lecture = Trim(Lecture)

                        If Lecture <> "" Then


                            If Lecture <> "" Then

                                AnglaisChap = AnglaisChap & vbCrLf & Lecture

                            End If
                        End If

                    End While

                ElseIf Lecture = VersetSuivantVers Then

                    While True

                        Lecture = mySr.ReadLine
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then
                            Reprendre = Lecture IsNot Nothing
                            Exit While
                        End If

                        Lecture = Trim(Lecture)

                        If Lecture <> "" Then

                            ' A line holding "]" starts bold green. The later replacement of "]"
                            ' ends the highlight right after the bracket, so only the text up to
                            ' and including "]" is coloured.
                            If InStr(Lecture, "]") <> 0 Then
                                Lecture = "<b><font color = 'green'>" & Lecture
                            End If

                            AnglaisVers = AnglaisVers & vbCrLf & Lecture & "</b><font color = 'black'>"

                        End If

                    End While

                ElseIf InStr(Lecture, chap) <> 0 And InStr(Lecture, "-") <> 0 Then
                    Lecture = Replace(Lecture, "@", "")

                    ' Here LIGNEff holds the target verse without "@", for example "ABC 3:16", as
                    ' input to the range check; in this method it is never page text.
                    LIGNEff = Replace(VersetSuivantChap, "@", "")
                    ' With LivreFRCapital emptied, DecodeAbrev is called again from LivreEng. The
                    ' header spelling kept in LivreFutur is then replaced by that result in both
                    ' the range and the verse, so the range check compares like with like. The
                    ' headers and chap were built earlier, so later matching is unaffected.
                    LivreFRCapital = ""

                    DecodeAbrev(LivreEng, LivreFRCapital)
                    Lecture = Replace(Lecture, LivreFutur, LivreFRCapital)
                    LIGNEff = Replace(LIGNEff, LivreFutur, LivreFRCapital)

                    frmMain.VerifSiMonVersetEstDansCeRange(Lecture, LIGNEff, CKCVV, CeVerset)


                    ' A range that does not cover the verse leaves its body lines to the outer
                    ' loop, where they match no branch. A covering range's lines go into
                    ' AnglaisChap.
                    If CeVerset = True Then

                        While True

                            Lecture = mySr.ReadLine
                            If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then
                                Reprendre = Lecture IsNot Nothing
                                Exit While
                            End If

                            Lecture = Trim(Lecture)

                            If Lecture <> "" Then

                                If InStr(Lecture, "]") <> 0 Then
                                    Lecture = "<b><font color = 'green'>" & Lecture
                                End If

                                AnglaisChap = AnglaisChap & vbCrLf & Lecture & "</b><font color = 'black'>"

                            End If

                        End While

                    End If
                End If


            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        mySr.Close()

        If AnglaisChap <> "" Then
            ' The chapter block gets a green heading made of two em dashes (&#8212;) and the
            ' chapter header without its "@", for example "ABC 3". Range entries found above
            ' appear under this same heading.
            VersetSuivant = Mid(VersetSuivant, 2, VersetSuivant.Length)
            AnglaisChap = "<b><br><font color = 'green'>&#8212;&#8212;" & VersetSuivant & "</b><br><font color = 'black'>" & AnglaisChap
        End If
        If AnglaisVers <> "" Then
            VersetSuivantVers = "<b><font color = 'green'>&#8212;&#8212;" & Mid(VersetSuivantChap, 2, VersetSuivantVers.Length) & "<font color = 'black'></b>"
            ' The chapter block is appended after the verse text only when a verse entry exists.
            ' The page body is AnglaisVers alone, so chapter or range text without a verse entry
            ' ends in the "Aucune entrée." notice.
            If AnglaisChap <> "" Then
                AnglaisVers = AnglaisVers & "<br>" & AnglaisChap
            End If
        End If

        If AnglaisVers <> "" Then
            Anglais = "x"
            Try
                AnglaisVers = Replace(AnglaisVers, "*", "")
                ' Closes the bold green opened for lines holding "]", right after the bracket.
                ' Unlike Ajouter_HJO, periods here do not switch colour.
                AnglaisVers = Replace(AnglaisVers, "]", "]</b><font color = 'black'>")
                If InStr(AnglaisVers, "@") <> 0 Then
                    AnglaisVers = Mid(AnglaisVers, 1, InStr(AnglaisVers, "@") - 3)
                End If
                AnglaisVers = Replace(AnglaisVers, vbCrLf, vbCrLf & "<br>")
                AnglaisVers = Replace(AnglaisVers, "(", "(<font color = 'blue'>")
                AnglaisVers = Replace(AnglaisVers, ")", "<font color = 'black'>)")
                AnglaisVers = Trim(AnglaisVers)
                AnglaisVers = Replace(AnglaisVers, "_", " ")

            Catch ex As Exception

            End Try
        Else
            Anglais = ""
        End If

        '************************************************************************************************
        '*** Ici, fin des entrées
        '***********************************************************************************************
        Dim ADresseDeLaCouverture As String = ""
        Try
            EmplacementDuFichier(726, ADresseDeLaCouverture)
            ' The anchor CSC names this section for in-page links; otherwise the header has the
            ' same layout as in Ajouter_HJO.
            Dim EnTeteParticulier2 As String = "<a name = 'CSC'><a href = '#menu'><img alt = 'The Cambridge Bible for Schools and Colleges (54 vols) ' src='" & ADresseDeLaCouverture & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  The Cambridge Bible for Schools and Colleges (54 vols) </font><font face = 'Gentium' size = '3'></b> "

            If Anglais = "" Then
                AnglaisVers = "<br>Aucune entrée."
            End If

            AnglaisVers = EnTeteParticulier2 & "<br><font face= 'Gentium' size = '3'>" & AnglaisVers & "</b><font color = 'black'>"


            Dim AdresseHTM As String = ""

            Try
                Scripturize(AnglaisVers)
            Catch
            End Try

            EmplacementDuFichier(725, AdresseHTM)
            ' The output path has its own EmplacementDuFichier key, separate from the source and
            ' cover keys.
            EnregistreCeDocument(AnglaisVers, AdresseHTM)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_CBS : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the International Critical Commentary page for the verse in passage. It uses the same
    ''' three-kind gathering as Ajouter_CBS (chapter entry, exact verse entry and covering range
    ''' entries), with its own source, cover and output paths and the anchor ICCNT.
    ''' </summary>
    Private Sub Ajouter_ICCNT2(ByVal passage As String)

        'Pour le commentaire ICCNT

        Dim Adresse As String = ""
        EmplacementDuFichier(722, Adresse)

        Dim mySr As New StreamReader(Adresse)
        Dim Lecture As String = ""
        Dim LivreEng As String = ""
        Dim LivreFRCapital As String = Mid(passage, 1, 3)
        DecodeAbrev(LivreEng, LivreFRCapital)
        Dim LivreFutur As String = ""
        LivresFRtoEN(LivreEng, LivreFRCapital)
        LivreFutur = LivreFRCapital
        Dim VersetSuivant As String = "@" & LivreFRCapital & Mid(passage, 4, passage.Length)
        ' With book ABC, "@ABC 3:16" becomes "@ABC 3", which matches the chapter entry's header.
        VersetSuivant = Mid(VersetSuivant, 1, InStr(VersetSuivant, ":") - 1)
        Dim VersetSuivantChap As String = "@" & LivreFRCapital & Mid(passage, 4, passage.Length)
        Dim VersetSuivantVers As String = VersetSuivantChap
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        ' chap, for example "@ABC 3:", finds range headers of this chapter only; passage must
        ' contain a colon or Mid throws.
        Dim chap As String = "@" & LivreFRCapital & " " & passage & ":"

        Dim Anglais As String = ""
        Dim AnglaisChap As String = ""
        Dim AnglaisVers As String = ""
        Dim Francais As String = ""
        Dim Ligne As String = ""

        Dim ADressDeNVP As String = ""
        EmplacementDuFichier(24, ADressDeNVP)
        Dim LectureNVP As New System.IO.StreamReader(ADressDeNVP)
        Dim CKCVV As String = LectureNVP.ReadToEnd
        LectureNVP.Close()
        Dim CeVerset As Boolean = False
        Dim MotGrecTrouve As Boolean = False

        Dim LIGNEff As String = ""
        Dim Reprendre As Boolean = False

        Try
            ' Reprendre makes the loop examine again the header that ended the previous entry, so
            ' back-to-back entries are all seen, even when the last header is the file's final
            ' line.
            While Reprendre OrElse mySr.Peek <> -1
                If Not Reprendre Then Lecture = mySr.ReadLine
                Reprendre = False
                Lecture = Trim(Lecture)

                If Lecture = VersetSuivant Then

                    While True

                        Lecture = mySr.ReadLine
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then
                            Reprendre = Lecture IsNot Nothing
                            Exit While
                        End If

                        Lecture = Trim(Lecture)

                        If Lecture <> "" Then


                            If Lecture <> "" Then

                                AnglaisChap = AnglaisChap & vbCrLf & Lecture

                            End If
                        End If

                    End While

                ElseIf Lecture = VersetSuivantVers Then

                    While True

                        Lecture = mySr.ReadLine
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then
                            Reprendre = Lecture IsNot Nothing
                            Exit While
                        End If

                        Lecture = Trim(Lecture)

                        If Lecture <> "" Then

                            If InStr(Lecture, "]") <> 0 Then
                                Lecture = "<b><font color = 'green'>" & Lecture
                            End If

                            AnglaisVers = AnglaisVers & vbCrLf & Lecture & "</b><font color = 'black'>"

                        End If

                    End While

                ElseIf InStr(Lecture, chap) <> 0 And InStr(Lecture, "-") <> 0 Then
                    Lecture = Replace(Lecture, "@", "")

                    ' LIGNEff holds the target verse without "@" as input to the range check, with
                    ' the book spelling swapped just below.
                    LIGNEff = Replace(VersetSuivantChap, "@", "")
                    LivreFRCapital = ""

                    DecodeAbrev(LivreEng, LivreFRCapital)
                    Lecture = Replace(Lecture, LivreFutur, LivreFRCapital)
                    LIGNEff = Replace(LIGNEff, LivreFutur, LivreFRCapital)

                    ' CeVerset carries the result of the range check and decides whether the
                    ' following body lines are collected.
                    frmMain.VerifSiMonVersetEstDansCeRange(Lecture, LIGNEff, CKCVV, CeVerset)


                    If CeVerset = True Then

                        While True

                            Lecture = mySr.ReadLine
                            If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then
                                Reprendre = Lecture IsNot Nothing
                                Exit While
                            End If

                            Lecture = Trim(Lecture)

                            If Lecture <> "" Then

                                If InStr(Lecture, "]") <> 0 Then
                                    Lecture = "<b><font color = 'green'>" & Lecture
                                End If

                                AnglaisChap = AnglaisChap & vbCrLf & Lecture & "</b><font color = 'black'>"

                            End If

                        End While

                    End If
                End If


            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        mySr.Close()

        If AnglaisChap <> "" Then
            ' The chapter heading drops the leading "@" by starting Mid at the second character.
            VersetSuivant = Mid(VersetSuivant, 2, VersetSuivant.Length)
            AnglaisChap = "<b><br><font color = 'green'>&#8212;&#8212;" & VersetSuivant & "</b><br><font color = 'black'>" & AnglaisChap
        End If
        If AnglaisVers <> "" Then
            VersetSuivantVers = "<b><font color = 'green'>&#8212;&#8212;" & Mid(VersetSuivantChap, 2, VersetSuivantVers.Length) & "<font color = 'black'></b>"
            ' Chapter and range text is added only after a verse entry, as in Ajouter_CBS.
            If AnglaisChap <> "" Then
                AnglaisVers = AnglaisVers & "<br>" & AnglaisChap
            End If
        End If

        If AnglaisVers <> "" Then
            Anglais = "x"
            Try
                AnglaisVers = Replace(AnglaisVers, "*", "")
                AnglaisVers = Replace(AnglaisVers, "]", "]</b><font color = 'black'>")
                If InStr(AnglaisVers, "@") <> 0 Then
                    ' Cuts at a leftover "@" together with the two characters before it; if "@" is
                    ' at position 1 or 2, Mid throws and the empty Catch keeps the text as it
                    ' stood at that point.
                    AnglaisVers = Mid(AnglaisVers, 1, InStr(AnglaisVers, "@") - 3)
                End If
                AnglaisVers = Replace(AnglaisVers, vbCrLf, vbCrLf & "<br>")
                AnglaisVers = Replace(AnglaisVers, "(", "(<font color = 'blue'>")
                AnglaisVers = Replace(AnglaisVers, ")", "<font color = 'black'>)")
                AnglaisVers = Trim(AnglaisVers)
                AnglaisVers = Replace(AnglaisVers, "_", " ")

            Catch ex As Exception

            End Try
        Else
            Anglais = ""
        End If

        '************************************************************************************************
        '*** Ici, fin des entrées
        '***********************************************************************************************
        Dim ADresseDeLaCouverture As String = ""
        Try
            EmplacementDuFichier(348, ADresseDeLaCouverture)
            ' The anchor ICCNT names this section; the cover image links to the anchor named menu.
            Dim EnTeteParticulier2 As String = "<a name = 'ICCNT'><a href = '#menu'><img alt = 'International Critical Commentary / New Testament' src='" & ADresseDeLaCouverture & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  International Critical Commentary / New Testament</font><font face = 'Gentium' size = '3'></b> "

            If Anglais = "" Then
                AnglaisVers = "<br>Aucune entrée."
            End If

            AnglaisVers = EnTeteParticulier2 & "<br><font face= 'Gentium' size = '3'>" & AnglaisVers & "</b><font color = 'black'>"

            Dim AdresseHTM As String = ""

            Try
                ' A Scripturize failure is ignored so the page is still saved.
                Scripturize(AnglaisVers)
            Catch
            End Try

            EmplacementDuFichier(347, AdresseHTM)
            ' Saving writes the final text; an error anywhere in this block is logged with this
            ' method's name, and then no page is written.
            EnregistreCeDocument(AnglaisVers, AdresseHTM)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_ICCNT2 : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

End Class
