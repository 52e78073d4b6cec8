' Builds commentary panels for the form. Each method turns a passage reference into "@"-prefixed
' header keys and scans one commentator's plain-text source for either an exact verse header or a
' range header in the same chapter that covers the verse; frmMain.VerifSiMonVersetEstDansCeRange
' decides the range case against the full Bible text. The non-"@" lines under a matching header
' are gathered, marked up with <br> breaks and font colours, wrapped in an anchored title with an
' image, passed to Scripturize and written out with EnregistreCeDocument to a path from
' EmplacementDuFichier, or "Aucune entrée." is written when nothing matched. The methods share no
' state, since each keeps its own locals and readers. They differ in when gathering stops:
' Ajouter_Haldane ends the whole scan at the first block, Ajouter_Benson lets a verse-like line
' end an exact block and keep scanning, and Ajouter_Fairbairn can collect several blocks.
Partial Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The passage is read as a three-letter book abbreviation followed by " chapter:verse". The
    ''' Mid at 18 gets a length of -1 when no colon follows the first space, and that error is
    ''' raised before any Try, so it reaches the caller.
    ''' </summary>
    Private Sub Ajouter_Haldane(ByVal passage As String)
        Dim Source As String = ""
        ' Commentary source path. The reader at 29 opens it before the Try, so a missing file
        ' raises to the caller instead of being logged.
        EmplacementDuFichier(851, Source)
        Dim MonStreamReader As System.IO.StreamReader
        Dim MaLigne As String = ""
        Dim LeNomDuLivre As String = ""
        Dim LeNomDuLivre2 As String = Mid(passage, 1, 3)
        ' LeNomDuLivre2 is reworked by DecodeAbrev and LivresFRtoEN. Its value afterwards builds
        ' both header keys and is kept in LeNomDuLivre3 for the name swap before the range check.
        DecodeAbrev(LeNomDuLivre, LeNomDuLivre2)
        Dim LeNomDuLivre3 As String = ""
        LivresFRtoEN(LeNomDuLivre, LeNomDuLivre2)
        LeNomDuLivre3 = LeNomDuLivre2
        ' Worked example: for "Heb 1:3" with book name B, MonVerset is "@B 1:3". The passage is
        ' cut to "1:3" and then "1", so MonVersetSansDelaBible is "@B 1:", a prefix shared by
        ' every header of chapter 1.
        Dim MonVerset As String = "@" & LeNomDuLivre2 & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim MonVersetSansDelaBible As String = "@" & LeNomDuLivre2 & " " & passage & ":"
        Dim MaCommentaireTrouve As String = ""
        Dim MonCommentaire As String = ""
        Dim LaBibleEnText As String = ""
        ' The whole Bible text is loaded on every call, only to be handed to the range check at
        ' 57.
        EmplacementDuFichier(24, LaBibleEnText)
        Dim MonStreamReader2 As New System.IO.StreamReader(LaBibleEnText)
        LaBibleEnText = MonStreamReader2.ReadToEnd()
        MonStreamReader2.Close()
        Dim MonVersetDeBaseDansCeRange As Boolean = False
        Dim MonVersetAvecLeNumeroDeLaBibleDeReference As String = ""
        MonStreamReader = New System.IO.StreamReader(Source)
        Try
            ' Peek guards only this outer loop; the inner loops call ReadLine themselves and
            ' detect the end of the file when it returns Nothing.
            Do While MonStreamReader.Peek <> -1
                MaLigne = MonStreamReader.ReadLine()
                MaLigne = Trim(MaLigne)
                ' An exact header starts a block. Its lines are gathered until the next "@" line
                ' or the end of the file, and both cases jump to RienATrouve, so the first block
                ' found ends the whole scan.
                If MaLigne = MonVerset Then
                    Do
RetourDeLaLigneSuivante0:
                        MaLigne = MonStreamReader.ReadLine()
                        If MaLigne Is Nothing Then GoTo RienATrouve
                        If InStr(MaLigne, "@") = 0 Then
                            MaLigne = Trim(MaLigne)
                            ' Blank lines are dropped and each kept line is prefixed with vbCrLf,
                            ' so the gathered text always starts with a break that later becomes
                            ' "<br>".
                            If MaLigne <> "" Then
                                MonCommentaire = MonCommentaire & vbCrLf & MaLigne
                            End If
                        Else
                            GoTo RienATrouve
                        End If
                    Loop
                Else
                    'on sort de la boucle lorqu'on trouve le premier verset du range
                    If InStr(MaLigne, MonVersetSansDelaBible) <> 0 And InStr(MaLigne, "-") <> 0 Then
                        MaLigne = Replace(MaLigne, "@", "")
                        MonVersetAvecLeNumeroDeLaBibleDeReference = Replace(MonVerset, "@", "")
                        ' LeNomDuLivre2 is cleared and rebuilt by DecodeAbrev from LeNomDuLivre.
                        ' Both the range line and the verse then have LeNomDuLivre3 replaced by
                        ' that result, so the two strings reach the check in one naming form.
                        LeNomDuLivre2 = ""
                        DecodeAbrev(LeNomDuLivre, LeNomDuLivre2)
                        MaLigne = Replace(MaLigne, LeNomDuLivre3, LeNomDuLivre2)
                        MonVersetAvecLeNumeroDeLaBibleDeReference = Replace(MonVersetAvecLeNumeroDeLaBibleDeReference, LeNomDuLivre3, LeNomDuLivre2)
                        ' The verdict on whether the requested verse lies inside this range is
                        ' read only from MonVersetDeBaseDansCeRange afterwards.
                        My.Forms.frmMain.VerifSiMonVersetEstDansCeRange(MaLigne, MonVersetAvecLeNumeroDeLaBibleDeReference, LaBibleEnText, MonVersetDeBaseDansCeRange)
                        If MonVersetDeBaseDansCeRange = True Then
                            ' Gathered like an exact block: the first "@" line or the end of the
                            ' file ends the whole scan.
                            Do
RetourDeLaLigneSuivante1:
                                MaLigne = MonStreamReader.ReadLine()
                                If MaLigne Is Nothing Then GoTo RienATrouve
                                If InStr(MaLigne, "@") = 0 Then
                                    MaLigne = Trim(MaLigne)
                                    If MaLigne <> "" Then
                                        MonCommentaire = MonCommentaire & vbCrLf & MaLigne
                                    End If
                                Else
                                    GoTo RienATrouve
                                End If
                            Loop
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception
            ' A logged exception falls through to RienATrouve, so the reader is still closed and
            ' any text gathered before the failure is still written out.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
RienATrouve:
        ' End of file, every GoTo and every logged exception meet here, making this the single
        ' place the source reader is closed.
        MonStreamReader.Close()
        If MonCommentaire <> "" Then
            MaCommentaireTrouve = "x"
            Try
                ' "*" is removed before any tags are added. "]" then gets a black font tag after
                ' it, so text following a bracket returns to black.
                MonCommentaire = Replace(MonCommentaire, "*", "")
                MonCommentaire = Replace(MonCommentaire, "]", "]<font color = 'black'>")
                If InStr(MonCommentaire, "@") <> 0 Then
                    MonCommentaire = Mid(MonCommentaire, 1, InStr(MonCommentaire, "@") - 3)
                End If
                ' Each break keeps its vbCrLf and gains "<br>" after it; for example vbCrLf & "a"
                ' & vbCrLf & "b" becomes vbCrLf & "<br>a" & vbCrLf & "<br>b".
                MonCommentaire = Replace(MonCommentaire, vbCrLf, vbCrLf & "<br>")
                ' Parenthesised text turns blue and back to black: "(b)" becomes "(<font color =
                ' 'blue'>b<font color = 'black'>)". The inserted tags hold no parentheses, so the
                ' second Replace touches only the original ")".
                MonCommentaire = Replace(MonCommentaire, "(", "(<font color = 'blue'>")
                MonCommentaire = Replace(MonCommentaire, ")", "<font color = 'black'>)")

                MonCommentaire = Trim(MonCommentaire)
                MonCommentaire = Replace(MonCommentaire, "_", " ")
            Catch ex As Exception
            End Try
        Else
            ' MaCommentaireTrouve is only a flag: "x" when text was gathered and "" otherwise. It
            ' picks the "Aucune entrée." text at 106.
            MaCommentaireTrouve = ""
        End If

        Dim source3 As String = ""
        Dim BaliseDeLaVersion As String = ""
        Try
            EmplacementDuFichier(853, source3)
            ' Title block: a named anchor 'HAL' and an image from location 853 that links to
            ' '#menu'.
            BaliseDeLaVersion = "<a name = 'HAL'><a href = '#menu'><img alt = 'Haldane, Exposition of Hebrews' src='" & source3 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Haldane, Exposition of Hebrews</font><font face = 'Gentium' size = '3'></b> "
            If MaCommentaireTrouve = "" Then
                MonCommentaire = "<br>Aucune entrée."
            End If
            ' The gathered text or the "Aucune entrée." line both get the same title and Gentium
            ' font wrapping.
            MonCommentaire = BaliseDeLaVersion & "<br><font face= 'Gentium' size = '3'>" & MonCommentaire & "</b>" & "<font color = 'black'>"
            Dim Destination As String = ""
            Try
                ' Scripturize failures are swallowed, so the panel is still saved, only without
                ' that processing.
                Scripturize(MonCommentaire)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(852, Destination)
            ' Writes the finished HTML to location 852. A failure here or in the lookups above is
            ' logged with the method name.
            EnregistreCeDocument(MonCommentaire, Destination)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Haldane : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
TraitementFin:
    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_Haldane with source 663, image 665 and output 664. Only the way an
    ''' exact-header block ends differs.
    ''' </summary>
    Private Sub Ajouter_Benson(ByVal passage As String)
        Dim Source As String = ""
        EmplacementDuFichier(663, Source)
        Dim MonStreamReader As System.IO.StreamReader
        Dim MaLigne As String = ""
        Dim LeNomDuLivre As String = ""
        Dim LeNomDuLivre2 As String = Mid(passage, 1, 3)
        DecodeAbrev(LeNomDuLivre, LeNomDuLivre2)
        Dim LeNomDuLivre3 As String = ""
        LivresFRtoEN(LeNomDuLivre, LeNomDuLivre2)
        LeNomDuLivre3 = LeNomDuLivre2
        Dim MonVerset As String = "@" & LeNomDuLivre2 & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim MonVersetSansDelaBible As String = "@" & LeNomDuLivre2 & " " & passage & ":"
        Dim MaCommentaireTrouve As String = ""
        Dim MonCommentaire As String = ""
        Dim LaBibleEnText As String = ""
        ' As in Ajouter_Haldane, the full Bible text is read only for the range check at 180.
        EmplacementDuFichier(24, LaBibleEnText)
        Dim MonStreamReader2 As New System.IO.StreamReader(LaBibleEnText)
        LaBibleEnText = MonStreamReader2.ReadToEnd()
        MonStreamReader2.Close()
        Dim MonVersetDeBaseDansCeRange As Boolean = False
        Dim MonVersetAvecLeNumeroDeLaBibleDeReference As String = ""
        MonStreamReader = New System.IO.StreamReader(Source)
        Try
            Do While MonStreamReader.Peek <> -1
                MaLigne = MonStreamReader.ReadLine()
                MaLigne = Trim(MaLigne)
                ' No Else follows this block, so the range test below also runs after an exact
                ' block has been gathered.
                If MaLigne = MonVerset Then
                    Do
RetourDeLaLigneSuivante0:
                        MaLigne = MonStreamReader.ReadLine()
                        If MaLigne Is Nothing Then GoTo RienATrouve
                        If InStr(MaLigne, "@") = 0 Then
                            ' Inside an exact block, a non-"@" line that ends in a digit and
                            ' contains ":", such as "Heb 1:4", ends the block without ending the
                            ' scan. A line holding "@" still ends the whole scan.
                            If IsNumeric(Microsoft.VisualBasic.Right(MaLigne, 1)) And InStr(MaLigne, ":") <> 0 And MaLigne <> "" Then
                                Exit Do
                            Else
                                MaLigne = Trim(MaLigne)
                                If MaLigne <> "" Then
                                    MonCommentaire = MonCommentaire & vbCrLf & MaLigne
                                End If
                                GoTo RetourDeLaLigneSuivante0
                            End If
                        Else
                            GoTo RienATrouve
                        End If
                    Loop
                End If
                'on sort de la boucle lorqu'on trouve le premier verset du range
                If InStr(MaLigne, MonVersetSansDelaBible) <> 0 And InStr(MaLigne, "-") <> 0 Then
                    MaLigne = Replace(MaLigne, "@", "")
                    MonVersetAvecLeNumeroDeLaBibleDeReference = Replace(MonVerset, "@", "")
                    LeNomDuLivre2 = ""
                    DecodeAbrev(LeNomDuLivre, LeNomDuLivre2)
                    MaLigne = Replace(MaLigne, LeNomDuLivre3, LeNomDuLivre2)
                    MonVersetAvecLeNumeroDeLaBibleDeReference = Replace(MonVersetAvecLeNumeroDeLaBibleDeReference, LeNomDuLivre3, LeNomDuLivre2)
                    ' As in Ajouter_Haldane, the book name is swapped in both strings first and
                    ' the answer comes back only through MonVersetDeBaseDansCeRange.
                    My.Forms.frmMain.VerifSiMonVersetEstDansCeRange(MaLigne, MonVersetAvecLeNumeroDeLaBibleDeReference, LaBibleEnText, MonVersetDeBaseDansCeRange)
                    If MonVersetDeBaseDansCeRange = True Then
                        ' A range block ends the whole scan at its first "@" line or at the end of
                        ' the file, as in Ajouter_Haldane.
                        Do
RetourDeLaLigneSuivante1:
                            MaLigne = MonStreamReader.ReadLine()
                            If MaLigne Is Nothing Then GoTo RienATrouve
                            If InStr(MaLigne, "@") = 0 Then
                                MaLigne = Trim(MaLigne)
                                If MaLigne <> "" Then
                                    MonCommentaire = MonCommentaire & vbCrLf & MaLigne
                                End If
                            Else
                                GoTo RienATrouve
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
RienATrouve:
        ' The common exit for all scan paths, so the reader is closed exactly once here.
        MonStreamReader.Close()
        If MonCommentaire <> "" Then
            MaCommentaireTrouve = "x"
            Try
                ' Same markup steps as Ajouter_Haldane: stars removed, bracket and parenthesis
                ' font tags, "<br>" after each break, then underscores turned into spaces.
                MonCommentaire = Replace(MonCommentaire, "*", "")
                MonCommentaire = Replace(MonCommentaire, "]", "]<font color = 'black'>")
                If InStr(MonCommentaire, "@") <> 0 Then
                    MonCommentaire = Mid(MonCommentaire, 1, InStr(MonCommentaire, "@") - 3)
                End If
                MonCommentaire = Replace(MonCommentaire, vbCrLf, vbCrLf & "<br>")
                MonCommentaire = Replace(MonCommentaire, "(", "(<font color = 'blue'>")
                MonCommentaire = Replace(MonCommentaire, ")", "<font color = 'black'>)")

                MonCommentaire = Trim(MonCommentaire)
                MonCommentaire = Replace(MonCommentaire, "_", " ")
            Catch ex As Exception
            End Try
        Else
            MaCommentaireTrouve = ""
        End If

        Dim source3 As String = ""
        Dim BaliseDeLaVersion As String = ""
        Try
            EmplacementDuFichier(665, source3)
            ' Title block with anchor 'BEN' and an image from location 665.
            BaliseDeLaVersion = "<a name = 'BEN'><a href = '#menu'><img alt = 'Joseph Benson, Bible Commentary' src='" & source3 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Joseph Benson, Bible Commentary</font><font face = 'Gentium' size = '3'></b> "
            If MaCommentaireTrouve = "" Then
                MonCommentaire = "<br>Aucune entrée."
            End If
            MonCommentaire = BaliseDeLaVersion & "<br><font face= 'Gentium' size = '3'>" & MonCommentaire & "</b>" & "<font color = 'black'>"
            Dim Destination As String = ""
            Try
                Scripturize(MonCommentaire)
            Catch ex As Exception

            End Try
            ' The output location differs from the source read at 125, so the commentary file is
            ' never overwritten.
            EmplacementDuFichier(664, Destination)
            EnregistreCeDocument(MonCommentaire, Destination)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Benson : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
TraitementFin:
    End Sub


    ''' <summary>
    ''' Same flow with source 750, image 752 and output 751. Header text and range text are kept
    ''' apart and joined at the end.
    ''' </summary>
    Private Sub Ajouter_Fairbairn(ByVal passage As String)
        Dim Source As String = ""
        EmplacementDuFichier(750, Source)
        Dim MonStreamReader As System.IO.StreamReader
        Dim MaLigne As String = ""
        Dim LeNomDuLivre As String = ""
        Dim LeNomDuLivre2 As String = Mid(passage, 1, 3)
        DecodeAbrev(LeNomDuLivre, LeNomDuLivre2)
        Dim LeNomDuLivre3 As String = ""
        LivresFRtoEN(LeNomDuLivre, LeNomDuLivre2)
        LeNomDuLivre3 = LeNomDuLivre2
        Dim MonVerset As String = "@" & LeNomDuLivre2 & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim MonVersetSansDelaBible As String = "@" & LeNomDuLivre2 & " " & passage & ":"
        Dim MaCommentaireTrouve As String = ""
        Dim MonCommentaire As String = ""
        Dim LaBibleEnText As String = ""
        EmplacementDuFichier(24, LaBibleEnText)
        Dim MonStreamReader2 As New System.IO.StreamReader(LaBibleEnText)
        LaBibleEnText = MonStreamReader2.ReadToEnd()
        MonStreamReader2.Close()
        Dim MonVersetDeBaseDansCeRange As Boolean = False
        Dim MonVersetAvecLeNumeroDeLaBibleDeReference As String = ""
        ' Collects text from exact or prefix-matched headers. It is placed before the range text
        ' at 335.
        Dim MonCommentairePréliminaire As String = ""
        MonStreamReader = New System.IO.StreamReader(Source)
        Try
            Do While MonStreamReader.Peek <> -1
                MaLigne = MonStreamReader.ReadLine()
' Also reached from the range loop, which jumps here with the "@" line that ended a range, so that
' line is trimmed and tested like a newly read one.
TesteLaLigne:
                MaLigne = Trim(MaLigne)
                ' Unlike the other two readers, a header only needs to contain the verse not
                ' followed by another digit, so "@X 1:3" also matches "@X 1:3-5" but not "@X 1:30",
                ' and each such entry is gathered into the preliminary text.
                If MaLigne = MonVerset Or (InStr(MaLigne, MonVerset) <> 0 AndAlso Not IsNumeric(Mid(MaLigne, InStr(MaLigne, MonVerset) + MonVerset.Length, 1))) Then
                    Do
RetourDeLaLigneSuivante0:
                        MaLigne = MonStreamReader.ReadLine()
                        If MaLigne Is Nothing Then GoTo RienATrouve
                        If InStr(MaLigne, "@") = 0 Then
                            ' As in Ajouter_Benson, a verse-like line such as "Eze 3:17" ends the
                            ' header block, and scanning continues with the range test.
                            If IsNumeric(Microsoft.VisualBasic.Right(MaLigne, 1)) And InStr(MaLigne, ":") <> 0 And MaLigne <> "" Then
                                Exit Do
                            Else
                                MaLigne = Trim(MaLigne)
                                If MaLigne <> "" Then
                                    MonCommentairePréliminaire = MonCommentairePréliminaire & vbCrLf & MaLigne
                                End If
                                GoTo RetourDeLaLigneSuivante0
                            End If
                        Else
                            ' A header block that runs into another "@" line still ends the whole
                            ' scan, unlike a range block.
                            GoTo RienATrouve
                        End If
                    Loop
                End If
                ' The line that ended a header block holds no "@" and cannot pass this test, so
                ' only real header lines are tried as ranges.
                If InStr(MaLigne, MonVersetSansDelaBible) <> 0 And InStr(MaLigne, "-") <> 0 Then
                    MaLigne = Replace(MaLigne, "@", "")
                    MonVersetAvecLeNumeroDeLaBibleDeReference = Replace(MonVerset, "@", "")
                    LeNomDuLivre2 = ""
                    DecodeAbrev(LeNomDuLivre, LeNomDuLivre2)
                    MaLigne = Replace(MaLigne, LeNomDuLivre3, LeNomDuLivre2)
                    MonVersetAvecLeNumeroDeLaBibleDeReference = Replace(MonVersetAvecLeNumeroDeLaBibleDeReference, LeNomDuLivre3, LeNomDuLivre2)
                    ' Each qualifying range header gets its own check, since a range block no
                    ' longer ends the scan.
                    My.Forms.frmMain.VerifSiMonVersetEstDansCeRange(MaLigne, MonVersetAvecLeNumeroDeLaBibleDeReference, LaBibleEnText, MonVersetDeBaseDansCeRange)
                    If MonVersetDeBaseDansCeRange = True Then
                        Do
RetourDeLaLigneSuivante1:
                            MaLigne = MonStreamReader.ReadLine()
                            ' Exit Do and the jump to TesteLaLigne keep the file scan going, so
                            ' several matching ranges can each add their text. The "@" line that
                            ' ends a range is then itself tested as a header.
                            If MaLigne Is Nothing Then Exit Do
                            If InStr(MaLigne, "@") = 0 Then
                                MaLigne = Trim(MaLigne)
                                If MaLigne <> "" Then
                                    ' Text from every range judged to contain the verse is
                                    ' appended here in file order.
                                    MonCommentaire = MonCommentaire & vbCrLf & MaLigne
                                End If
                            Else
                                GoTo TesteLaLigne
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
RienATrouve:
        ' Reached by the end-of-file exit of the outer loop, a header block hitting "@", or a
        ' logged exception.
        MonStreamReader.Close()
        If MonCommentairePréliminaire <> "" Then
            ' Example: a preliminary vbCrLf & "a" and range text vbCrLf & "b" give vbCrLf & "a" &
            ' vbCrLf & "b", so header text comes first and each part keeps its leading break for
            ' "<br>".
            MonCommentaire = MonCommentairePréliminaire & MonCommentaire
        End If
        If MonCommentaire <> "" Then
            MaCommentaireTrouve = "x"
            Try
                ' Identical markup to the other two methods, applied to the combined text.
                MonCommentaire = Replace(MonCommentaire, "*", "")
                MonCommentaire = Replace(MonCommentaire, "]", "]<font color = 'black'>")
                If InStr(MonCommentaire, "@") <> 0 Then
                    MonCommentaire = Mid(MonCommentaire, 1, InStr(MonCommentaire, "@") - 3)
                End If
                MonCommentaire = Replace(MonCommentaire, vbCrLf, vbCrLf & "<br>")
                MonCommentaire = Replace(MonCommentaire, "(", "(<font color = 'blue'>")
                MonCommentaire = Replace(MonCommentaire, ")", "<font color = 'black'>)")

                MonCommentaire = Trim(MonCommentaire)
                MonCommentaire = Replace(MonCommentaire, "_", " ")
            Catch ex As Exception
            End Try
        Else
            MaCommentaireTrouve = ""
        End If

        Dim source3 As String = ""
        Dim BaliseDeLaVersion As String = ""
        Try
            EmplacementDuFichier(752, source3)
            ' Title block with anchor 'FAC' and an image from location 752.
            BaliseDeLaVersion = "<a name = 'FAC'><a href = '#menu'><img alt = 'Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles ' src='" & source3 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles </font><font face = 'Gentium' size = '3'></b> "
            If MaCommentaireTrouve = "" Then
                MonCommentaire = "<br>Aucune entrée."
            End If
            MonCommentaire = BaliseDeLaVersion & "<br><font face= 'Gentium' size = '3'>" & MonCommentaire & "</b>" & "<font color = 'black'>"
            Dim Destination As String = ""
            Try
                ' As elsewhere, a Scripturize failure leaves the HTML unprocessed but still saved.
                Scripturize(MonCommentaire)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(751, Destination)
            ' Written to location 751. Failures from here or the image lookup are logged under
            ' Ajouter_Fairbairn.
            EnregistreCeDocument(MonCommentaire, Destination)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Fairbairn : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
TraitementFin:
    End Sub


End Class
