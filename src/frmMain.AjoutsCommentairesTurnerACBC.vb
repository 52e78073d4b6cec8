' Builds one HTML section per Bible commentary for a single verse reference and saves it to a
' file. Each of the three methods turns the reference into "@"-prefixed search keys, scans a
' commentary text file line by line for a header that equals the verse or a hyphenated chapter
' range that VerifSiMonVersetEstDansCeRange accepts, and gathers the text lines up to the next "@"
' line. The gathered text is turned into HTML with colour tags, placed under a titled image
' anchor, passed to Scripturize_Threading and written to the file whose path EmplacementDuFichier
' gives for the output index. The methods share no fields; each works only with its own locals and
' file indices.
Option Explicit On
Imports System.Media
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Commentaire_Bible-->Turner, Commentary of Ephesians"

    ''' <summary>
    ''' Expects mot as a three-character book code, a space and chapter:verse, e.g. "Eph 2:5". Reads
    ''' the commentary from file index 672 and writes the HTML section to the path for index 673.
    ''' </summary>
    Private Sub Ajouter_TurnerEphesiens_Threading(ByVal mot As String)

        'ouvre le document
        Dim emplacement As String = ""
        ' The value left in emplacement is later opened as the commentary source.
        fctNavigationGenerale.EmplacementDuFichier(672, emplacement)

        Dim reclecture As String = ""
        Dim livrefrancais As String = ""

        'prendre le mot seulement
        Dim abrev As String = Mid(mot, 1, 3)
        ' DecodeAbrev gets the French book name, then LivresFRtoEN works from it; whatever ends up
        ' in abrev is kept as the English book name that the commentary headers use.
        fctNavigationGenerale.DecodeAbrev(livrefrancais, abrev)
        Dim Livreanglais As String = ""
        fctNavigationGenerale.LivresFRtoEN(livrefrancais, abrev)
        Livreanglais = abrev
        ' Uses the untouched mot from position 4, so with abrev "Eph" and mot "Eph 2:5" the exact
        ' key is "@Eph 2:5".
        Dim verschercher As String = "@" & abrev & Mid(mot, 4, mot.Length)

        ' Keeps what follows the first space: "2:5". Without a space InStr gives 0 and the whole
        ' string is kept.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)

        ' Keeps the chapter only: "2". mot must contain a colon here, or Mid gets a length of -1
        ' and throws outside any Try.
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        ' Chapter prefix key, "@Eph 2:", used to spot range headers such as "@Eph 2:1-10".
        Dim verschercher2 As String = "@" & abrev & " " & mot & ":"

        Dim resultat As String = ""
        Dim textecomm As String = ""

        Dim emplacementBref As String = ""
        ' The whole text of file index 24 is read once and only handed to
        ' VerifSiMonVersetEstDansCeRange.
        fctNavigationGenerale.EmplacementDuFichier(24, emplacementBref)

        Dim sr2 As New System.IO.StreamReader(emplacementBref)
        Dim versetFinal As String = sr2.ReadToEnd
        sr2.Close()
        Dim sr As New System.IO.StreamReader(emplacement)

        Dim verstrouveentreleRange As Boolean = False
        Dim Range As String = ""

        ' Exit Try inside the loops ends the whole scan at the next "@" header, so only one entry
        ' is ever collected and execution goes on at sr.Close.
        Try
            Do While sr.Peek <> -1
                reclecture = sr.ReadLine
                reclecture = Trim(reclecture)
                ' The line is trimmed first, so an exact header still matches when it has
                ' surrounding spaces.
                If reclecture = verschercher Then
                    Do While sr.Peek <> -1
                        reclecture = sr.ReadLine
                        ' Any "@" marks the start of the next entry, so collection stops there.
                        If InStr(reclecture, "@") Then
                            Exit Try
                        End If
                        ' la ne lis pas les lignes avec @? ou @Ge? 
                        If IsNumeric(Microsoft.VisualBasic.Right(reclecture, 1)) And InStr(reclecture, ":") <> 0 And reclecture <> "" Then
                            Exit Do
                        End If
                        reclecture = Trim(reclecture)
                        If reclecture <> "" Then
                            textecomm = textecomm & vbCrLf & reclecture
                        End If
                    Loop

                End If


                ' Runs for every line read by the outer loop and also for the last line left by
                ' the exact-match loop, so both ways of finding an entry can add to textecomm.
                If InStr(reclecture, verschercher2) <> 0 And InStr(reclecture, "-") <> 0 Then
                    reclecture = Replace(reclecture, "@", "")
                    Range = Replace(verschercher, "@", "")

                    ' abrev is cleared and filled again by DecodeAbrev so that the header and the
                    ' requested verse both carry the same book name before they are compared.
                    abrev = ""
                    fctNavigationGenerale.DecodeAbrev(livrefrancais, abrev)

                    'remplace le @ livre par 

                    reclecture = Replace(reclecture, Livreanglais, abrev)
                    ' Range is built from the exact key, so it is the requested verse with its
                    ' book name swapped, not the header's range.
                    Range = Replace(Range, Livreanglais, abrev)

                    ' The verdict comes back in verstrouveentreleRange; the range header line
                    ' itself is not added to the text.
                    VerifSiMonVersetEstDansCeRange(reclecture, Range, versetFinal, verstrouveentreleRange)

                    If verstrouveentreleRange Then
                        Do While sr.Peek <> -1
                            reclecture = sr.ReadLine
                            If InStr(reclecture, "@") Then
                                Exit Try
                            Else
                                reclecture = Trim(reclecture)
                                If reclecture <> "" Then
                                    textecomm = textecomm & vbCrLf & reclecture
                                End If
                            End If

                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Read errors are only logged; whatever text was gathered before the error is still
            ' formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        ' Reached after both a normal end and Exit Try, since every exception is caught above.
        sr.Close()

        If textecomm <> "" Then

            ' resultat is only a flag, tested later to choose the "no entry" placeholder.
            resultat = "x"

            Try
                textecomm = Replace(textecomm, "*", "")
                ' Text after a closing bracket is reset to black.
                textecomm = Replace(textecomm, "]", "]<font color = 'black'>")
                If InStr(textecomm, "@") <> 0 Then
                    ' Cuts the text before the first "@", also dropping the two characters ahead
                    ' of it (normally the vbCrLf). Any Mid error here lands in the empty Catch and
                    ' leaves the text half formatted.
                    textecomm = Mid(textecomm, 1, InStr(textecomm, "@") - 3)
                End If
                ' Each stored line break gets an HTML <br> so the original lines stay apart when
                ' rendered.
                textecomm = Replace(textecomm, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is shown in blue and colour goes back to black before
                ' the closing parenthesis.
                textecomm = Replace(textecomm, "(", "(<font color = 'blue'>")
                textecomm = Replace(textecomm, ")", "<font color = 'black'>)")
                textecomm = Trim(textecomm)
                textecomm = Replace(textecomm, "_", " ")

            Catch ex As Exception

            End Try

        Else
            resultat = ""
        End If

        Dim commentaireImage As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(674, commentaireImage)

            ' The anchor name 'TUR' lets a menu jump to this section, and the image links back to
            ' '#menu'; index 674 gives the image source.
            Dim image As String = "<a name = 'TUR'><a href = '#menu'><img alt = 'Turner, Commentary of Ephesians' src='" & commentaireImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Turner, Commentary of Ephesians</font><font face = 'Gentium' size = '3'></b> "

            If resultat = "" Then
                ' Placeholder text shown when nothing matched, so the section is still written.
                textecomm = "<br>Aucune entrée."
            End If
            ' The header is prepended and black is forced at the end so following sections start
            ' uncoloured.
            textecomm = image & "<br><font face= 'Gentium' size = '3'>" & textecomm & "</b><font color = 'black'>"

            Dim emplacementCommentaire As String = ""
            Try
                ' Any failure in Scripturize_Threading is ignored and the document is still saved.
                Scripturize_Threading(textecomm)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(673, emplacementCommentaire)

            ' Saved to the path for index 673; errors from this block are logged with the method
            ' name.
            fctNavigationGenerale.EnregistreCeDocument(textecomm, emplacementCommentaire)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_TurnerEphesiens_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

#End Region

#Region "Commentaire_Bible-->Sutcliffe, A Commentary on the Old Testament and New Testament"

    ''' <summary>
    ''' Same steps as the Ephesians method, using file index 669 as source, 671 for the image and
    ''' 670 for the output, with anchor 'SUT'.
    ''' </summary>
    Private Sub Ajouter_Sutcliffe_Threading(ByVal mot As String)


        'ouvre le document
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(669, emplacement)

        Dim reclecture As String = ""
        Dim livrefrancais As String = ""

        'prendre le mot seulement
        Dim abrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(livrefrancais, abrev)
        Dim Livreanglais As String = ""
        fctNavigationGenerale.LivresFRtoEN(livrefrancais, abrev)
        Livreanglais = abrev
        Dim verschercher As String = "@" & abrev & Mid(mot, 4, mot.Length)

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)

        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim verschercher2 As String = "@" & abrev & " " & mot & ":"

        Dim resultat As String = ""
        Dim textecomm As String = ""

        Dim emplacementBref As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, emplacementBref)

        Dim sr2 As New System.IO.StreamReader(emplacementBref)
        Dim versetFinal As String = sr2.ReadToEnd
        sr2.Close()
        Dim sr As New System.IO.StreamReader(emplacement)

        Dim verstrouveentreleRange As Boolean = False
        Dim Range As String = ""

        Try
            Do While sr.Peek <> -1
                reclecture = sr.ReadLine
                reclecture = Trim(reclecture)
                If reclecture = verschercher Then
                    Do While sr.Peek <> -1
                        reclecture = sr.ReadLine
                        If InStr(reclecture, "@") Then
                            Exit Try
                        End If
                        ' la ne lis pas les lignes avec @? ou @Ge? 
                        If IsNumeric(Microsoft.VisualBasic.Right(reclecture.TrimEnd(), 1)) And InStr(reclecture, ":") <> 0 And reclecture <> "" Then
                            Exit Do
                        End If
                        reclecture = Trim(reclecture)
                        If reclecture <> "" Then
                            textecomm = textecomm & vbCrLf & reclecture
                        End If
                    Loop

                End If


                ' Same range-header test as above: the chapter key plus a hyphen anywhere on the
                ' line.
                If InStr(reclecture, verschercher2) <> 0 And InStr(reclecture, "-") <> 0 Then
                    reclecture = Replace(reclecture, "@", "")
                    Range = Replace(verschercher, "@", "")

                    abrev = ""
                    fctNavigationGenerale.DecodeAbrev(livrefrancais, abrev)

                    'remplace le @ livre par 

                    reclecture = Replace(reclecture, Livreanglais, abrev)
                    Range = Replace(Range, Livreanglais, abrev)

                    VerifSiMonVersetEstDansCeRange(reclecture, Range, versetFinal, verstrouveentreleRange)

                    If verstrouveentreleRange Then
                        Do While sr.Peek <> -1
                            reclecture = sr.ReadLine
                            If InStr(reclecture, "@") Then
                                Exit Try
                            Else
                                reclecture = Trim(reclecture)
                                If reclecture <> "" Then
                                    textecomm = textecomm & vbCrLf & reclecture
                                End If
                            End If

                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Errors are logged without a method prefix; the partial text is kept.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        sr.Close()

        If textecomm <> "" Then

            resultat = "x"

            Try
                textecomm = Replace(textecomm, "*", "")
                textecomm = Replace(textecomm, "]", "]<font color = 'black'>")
                If InStr(textecomm, "@") <> 0 Then
                    ' Same two-character cut before the first "@" as above, inside a Catch that
                    ' swallows errors.
                    textecomm = Mid(textecomm, 1, InStr(textecomm, "@") - 3)
                End If
                textecomm = Replace(textecomm, vbCrLf, vbCrLf & "<br>")
                textecomm = Replace(textecomm, "(", "(<font color = 'blue'>")
                textecomm = Replace(textecomm, ")", "<font color = 'black'>)")
                textecomm = Trim(textecomm)
                textecomm = Replace(textecomm, "_", " ")

            Catch ex As Exception

            End Try

        Else
            resultat = ""
        End If

        Dim commentaireImage As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(671, commentaireImage)

            Dim image As String = "<a name = 'SUT'><a href = '#menu'><img alt = 'Sutcliffe, A Commentary on the Old Testament and New Testament' src='" & commentaireImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Sutcliffe, A Commentary on the Old Testament and New Testament</font><font face = 'Gentium' size = '3'></b> "

            If resultat = "" Then
                textecomm = "<br>Aucune entrée."
            End If
            textecomm = image & "<br><font face= 'Gentium' size = '3'>" & textecomm & "</b><font color = 'black'>"

            Dim emplacementCommentaire As String = ""
            Try
                Scripturize_Threading(textecomm)
            Catch ex As Exception

            End Try

            ' Output path for index 670 receives the finished HTML.
            fctNavigationGenerale.EmplacementDuFichier(670, emplacementCommentaire)

            fctNavigationGenerale.EnregistreCeDocument(textecomm, emplacementCommentaire)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Sutcliffe_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

#End Region

#Region "Commentaire_Bible-->Combined Bible Commentary"

    ''' <summary>
    ''' Same steps using file index 666 as source, 668 for the image and 667 for the output, with
    ''' anchor 'CBC'. trouvecbc reports back whether an exact header for the verse was found.
    ''' </summary>
    Private Sub Ajouter_CBC_Threading(ByVal mot As String,
                        ByRef trouvecbc As Boolean)


        'ouvre le document
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(666, emplacement)

        Dim reclecture As String = ""
        Dim livrefrancais As String = ""

        'prendre le mot seulement
        Dim abrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(livrefrancais, abrev)
        Dim Livreanglais As String = ""
        fctNavigationGenerale.LivresFRtoEN(livrefrancais, abrev)
        Livreanglais = abrev
        Dim verschercher As String = "@" & abrev & Mid(mot, 4, mot.Length)

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)

        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim verschercher2 As String = "@" & abrev & " " & mot & ":"

        Dim resultat As String = ""
        Dim textecomm As String = ""

        Dim emplacementBref As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, emplacementBref)

        Dim sr2 As New System.IO.StreamReader(emplacementBref)
        Dim versetFinal As String = sr2.ReadToEnd
        sr2.Close()
        Dim sr As New System.IO.StreamReader(emplacement)

        Dim verstrouveentreleRange As Boolean = False
        Dim Range As String = ""

        ' Cleared before the scan so the caller never sees a value left from an earlier call.
        trouvecbc = False

        Try
            Do While sr.Peek <> -1
                reclecture = sr.ReadLine
                reclecture = Trim(reclecture)
                If reclecture = verschercher Then
                    ' Set only on an exact header match; text gathered through a range header
                    ' leaves it False.
                    trouvecbc = True
                    Do While sr.Peek <> -1
                        reclecture = sr.ReadLine
                        ' Unlike the other two methods, this entry loop has no verse-heading stop,
                        ' so it gathers every line up to the next "@" and then ends the scan.
                        If InStr(reclecture, "@") Then
                            Exit Try
                        End If
                        reclecture = Trim(reclecture)
                        If reclecture <> "" Then
                            textecomm = textecomm & vbCrLf & reclecture
                        End If
                    Loop

                End If


                ' Range headers are still tried, so text can be gathered even when trouvecbc stays
                ' False.
                If InStr(reclecture, verschercher2) <> 0 And InStr(reclecture, "-") <> 0 Then
                    reclecture = Replace(reclecture, "@", "")
                    Range = Replace(verschercher, "@", "")

                    abrev = ""
                    fctNavigationGenerale.DecodeAbrev(livrefrancais, abrev)

                    'remplace le @ livre par 

                    reclecture = Replace(reclecture, Livreanglais, abrev)
                    Range = Replace(Range, Livreanglais, abrev)

                    VerifSiMonVersetEstDansCeRange(reclecture, Range, versetFinal, verstrouveentreleRange)

                    If verstrouveentreleRange Then
                        Do While sr.Peek <> -1
                            reclecture = sr.ReadLine
                            If InStr(reclecture, "@") Then
                                Exit Try
                            Else
                                reclecture = Trim(reclecture)
                                If reclecture <> "" Then
                                    textecomm = textecomm & vbCrLf & reclecture
                                End If
                            End If

                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Logged and ignored; trouvecbc keeps whatever it reached before the error.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        sr.Close()

        If textecomm <> "" Then

            resultat = "x"

            Try
                textecomm = Replace(textecomm, "*", "")
                textecomm = Replace(textecomm, "]", "]<font color = 'black'>")
                If InStr(textecomm, "@") <> 0 Then
                    ' Same cut before the first "@", minus the two characters ahead of it.
                    textecomm = Mid(textecomm, 1, InStr(textecomm, "@") - 3)
                End If
                textecomm = Replace(textecomm, vbCrLf, vbCrLf & "<br>")
                textecomm = Replace(textecomm, "(", "(<font color = 'blue'>")
                textecomm = Replace(textecomm, ")", "<font color = 'black'>)")
                textecomm = Trim(textecomm)
                textecomm = Replace(textecomm, "_", " ")

            Catch ex As Exception

            End Try

        Else
            resultat = ""
        End If

        Dim commentaireImage As String = ""
        Try
            ' Index 668 gives the image source for the CBC header.
            fctNavigationGenerale.EmplacementDuFichier(668, commentaireImage)

            Dim image As String = "<a name = 'CBC'><a href = '#menu'><img alt = 'Combined Bible Commentary' src='" & commentaireImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Combined Bible Commentary</font><font face = 'Gentium' size = '3'></b> "

            If resultat = "" Then
                ' An empty result still produces a section with the placeholder text.
                textecomm = "<br>Aucune entrée."
            End If
            textecomm = image & "<br><font face= 'Gentium' size = '3'>" & textecomm & "</b><font color = 'black'>"

            Dim emplacementCommentaire As String = ""
            Try
                Scripturize_Threading(textecomm)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(667, emplacementCommentaire)

            ' Output written to the path for index 667; any error in building or saving is logged
            ' with the method name.
            fctNavigationGenerale.EnregistreCeDocument(textecomm, emplacementCommentaire)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_CBC_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

#End Region

End Class
