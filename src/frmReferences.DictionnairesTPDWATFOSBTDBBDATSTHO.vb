' Builds, for a looked-up word, one HTML fragment per reference dictionary and saves each to that
' dictionary's own temporary file. Every Ajouter_ method follows one path: it gets the
' dictionary's text file through fctNavigationGenerale.EmplacementDuFichier, scans it for "@"
' header lines that contain the search key, and gathers each match with its body lines. It then
' turns line breaks and parentheses into HTML, adds a heading with the dictionary's logo and a
' "#menu" link, applies Scripturize, and writes the result with EnregistreCeDocument. The methods
' share no state, so call order does not matter; only Ajouter_TPD uses MiseEnForme_TPD.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "TPD"

    ''' <summary>
    ''' Collects every TPD entry whose header contains the key and saves the formatted fragment.
    ''' Body lines holding "_" become link lists through MiseEnForme_TPD, and other body lines are
    ''' wrapped in blue. Nothing is returned; the saved file is the only output.
    ''' </summary>
    Public Sub Ajouter_TPD(ByVal mot As String)

        Dim docPath As String = ""
        ' The StreamReader below is created outside the Try. A missing or unreadable dictionary
        ' file therefore throws to the caller instead of being logged.
        fctNavigationGenerale.EmplacementDuFichier(FichiersSP.TPD, docPath)

        Dim LeFichier As StreamReader = New StreamReader(docPath)

        Dim UneLigne As String = ""
        ' The key is the word with its first letter upper-cased and the rest lower-cased, prefixed
        ' with "@": "ABEL" and "abel" both give "@Abel". InStr is a substring test, so a header
        ' "@Abelmeholah" also matches. An empty word gives just "@", which matches every header. A
        ' Nothing word throws here, before the Try.
        Dim motRecherche As String = "@" & Mid(mot, 1, 1).ToUpper() & Mid(mot, 2, mot.Length).ToLower
        ' mSousListe holds the body of the current entry and is cleared after each one. sPRLn
        ' accumulates all matched entries, each preceded by vbCrLf.
        Dim mSousListe As String = ""
        Dim sPRLn As String = ""
        Dim entréeHeb As String = ""
        Dim resultat As String
        Dim existe As String = ""

        Try

            ' Peek returns -1 at end of stream, which ends the scan. Each pass reads one line and
            ' tests it as a possible header.
            Do While LeFichier.Peek <> -1

                UneLigne = LeFichier.ReadLine()

                ' When the body scan below ended at end of file, UneLigne is Nothing and InStr
                ' returns 0, so this loop ends and Peek then stops the outer loop.
                Do While InStr(UneLigne, motRecherche) <> 0
                    ' Drops the first character, the "@", and keeps the header text in its
                    ' original case; the other dictionaries upper-case it.
                    entréeHeb = Mid(UneLigne, 2, UneLigne.Length)

                    ' The body ends at the next line containing "@", or at the end of the file.
                    ' That line is the following header, and it is tested against motRecherche in
                    ' turn, so a matching entry directly after another match is picked up too.
                    Do
                        UneLigne = LeFichier.ReadLine
                        If UneLigne Is Nothing Then Exit Do
                        ' Lines are trimmed before the tests, so an indented line is still
                        ' classified. Only this dictionary trims its body lines.
                        UneLigne = Trim(UneLigne)
                        If InStr(UneLigne, "@") <> 0 Then
                            Exit Do
                        Else
                            ' A line containing an underscore is rewritten in place by
                            ' MiseEnForme_TPD into a list of links. Any other line gets a blue
                            ' font tag before it and a black one after.
                            If InStr(UneLigne, "_") <> 0 Then
                                MiseEnForme_TPD(UneLigne)
                            Else
                                UneLigne = "<font color = 'blue'>" & UneLigne & "<font color = 'black'>"
                            End If
                        End If
                        If UneLigne <> "" Then
                            mSousListe = mSousListe & vbCrLf & UneLigne
                        End If
                    Loop

                    ' No "<br>" follows "</b>" here, because the body's leading vbCrLf is turned
                    ' into a break further down.
                    sPRLn = sPRLn & vbCrLf & "<b>" & entréeHeb & "</b>" & mSousListe

                    mSousListe = ""

                Loop

            Loop

        Catch ex As Exception

            ' Read errors are logged and swallowed. Entries gathered before the failure still go
            ' into the output.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)

        End Try

        ' This line sits after the Try rather than in a Finally. Because the Catch swallows every
        ' exception, it is still reached after a read failure.
        LeFichier.Close()

        ' existe only records whether anything matched. It chooses between the results and the
        ' "Aucune entrée." placeholder further down.
        If sPRLn <> "" Then
            existe = "x"
            ' A "<br>" follows each vbCrLf, so the text keeps its line breaks as HTML. Parentheses
            ' then get coloured contents: "x (y) z" becomes "x (<font color = 'blue'>y<font color
            ' = 'black'>) z". Unlike the other dictionaries, underscores are not replaced here, so
            ' the "#*NET_" anchor ids built by MiseEnForme_TPD keep theirs.
            sPRLn = Replace(sPRLn, vbCrLf, vbCrLf & "<br>")
            sPRLn = Replace(sPRLn, "(", "(<font color = " & Chr(39) & "blue" & Chr(39) & ">")
            sPRLn = Replace(sPRLn, ")", "<font color = " & Chr(39) & "black" & Chr(39) & ">)")
            sPRLn = Trim(sPRLn)

        Else
            existe = ""
        End If

        'Le fichier HTML
        resultat = ""
        Try

            ' resultat receives the logo path used as the img src. The heading carries an anchor
            ' named "TPD", and the logo links to "#menu".
            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.TPD_logo, resultat)
            Dim lien As String = "<a name = 'TPD'><a href = " & Chr(39) & "#menu" & Chr(39) & "><img alt = " & Chr(39) & "Topical Bible Dictionary" & Chr(39) & " src=" & Chr(39) & resultat & Chr(39) & " width=" & Chr(39) & "38" & Chr(39) & " height=" & Chr(39) & "57" & Chr(39) & " border = " & Chr(39) & "0" & Chr(39) & " /></a><b><font size = " & Chr(39) & "4" & Chr(39) & ">  Topical Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If existe = "" Then
                ' When nothing matched, the heading is still produced, followed only by the
                ' placeholder.
                sPRLn = "<br>Aucune entrée."
            End If
            sPRLn = lien & "<br><font face= " & Chr(39) & "Gentium" & Chr(39) & " size = " & Chr(39) & "3" & Chr(39) & ">" & sPRLn

            'Scripturize le document HTML 
            Try
                ' Scripturize runs on the whole fragment, heading included. Its exceptions are
                ' ignored, so the save below still happens.
                Scripturize(sPRLn)
            Catch ex As Exception

            End Try

            Dim FichierDest As String = ""
            ' The fragment goes to the TPD lookuptemp location. Any error in this block, including
            ' the save, is swallowed without logging, unlike the read errors above.
            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.TPD_lookuptemp, FichierDest)
            fctNavigationGenerale.EnregistreCeDocument(sPRLn, FichierDest)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Turns one reference line into links. Periods are removed, the line is split on ";", and each
    ''' trimmed piece p becomes an anchor to "#*NET_" &amp; p whose text is p with underscores shown
    ''' as spaces. Example: "Ab_1; Cd_2." gives links to "#*NET_Ab_1" and "#*NET_Cd_2", labelled "Ab
    ''' 1" and "Cd 2". The line is ByRef, so the caller's variable is replaced.
    ''' </summary>
    Private Sub MiseEnForme_TPD(ByRef ligne As String)
        ' Periods are removed before splitting, so a trailing period never ends up in the last id.
        ligne = Replace(ligne, ".", "")

        Dim sourceId As String = ""
        Dim auxSourceId As String = ""
        Dim liste() As String = ligne.Split(New Char() {";"c})
        For Each auxSourceId In liste
            ' Trimming each piece removes the space that usually follows the ";". The href id
            ' therefore carries no stray space.
            auxSourceId = Trim(auxSourceId)
            sourceId = sourceId & ", <a href = " & Chr(39) & "#*NET_" & auxSourceId & Chr(39) & " title = " & Chr(39) & "Consulter ce verset" & Chr(39) & ">" & Replace(auxSourceId, "_", " ") & "</a>"
        Next
        ' Every link was prefixed with ", ", and Mid from position 2 drops only the first comma,
        ' leaving a space before the first link. An empty piece, such as one after a trailing ";",
        ' still yields an empty link to "#*NET_".
        sourceId = Mid(sourceId, 2, sourceId.Length)

        ' The link list is indented by four non-breaking spaces and a "»" marker, shown in blue,
        ' and the colour is reset to black afterwards.
        ligne = "<font color = " & Chr(39) & "blue" & Chr(39) & ">&nbsp;&nbsp;&nbsp;&nbsp;&raquo;" & sourceId & "<font color = " & Chr(39) & "black" & Chr(39) & ">"
    End Sub
#End Region

#Region "WAT"

    ''' <summary>
    ''' Follows the same read-and-save pipeline as Ajouter_TPD. Here body lines are copied untrimmed
    ''' and uncoloured, and the header is upper-cased for display.
    ''' </summary>
    Public Sub Ajouter_WAT(ByVal mot As String)

        Dim docPath As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersSP.WAT, docPath)

        Dim LeFichier As StreamReader = New StreamReader(docPath)

        Dim UneLigne As String = ""
        ' The key is built as for TPD: "@" plus the word with only its first letter capitalised,
        ' matched as a substring.
        Dim motRecherche As String = "@" & Mid(mot, 1, 1).ToUpper() & Mid(mot, 2, mot.Length).ToLower
        Dim mSousListe As String = ""
        Dim sPRLn As String = ""
        Dim entréeHeb As String = ""
        Dim resultat As String
        Dim existe As String = ""

        Try

            Do While LeFichier.Peek <> -1

                UneLigne = LeFichier.ReadLine()

                Do While InStr(UneLigne, motRecherche) <> 0
                    ' The header is shown upper-cased, without its first character.
                    entréeHeb = Mid(UneLigne, 2, UneLigne.Length).ToUpper

                    ' Raw body lines are taken until end of file or the next line containing "@".
                    ' As in TPD, that stopping line is tested again as a header by the enclosing
                    ' While.
                    Do
                        UneLigne = LeFichier.ReadLine
                        If UneLigne Is Nothing Then Exit Do

                        If InStr(UneLigne, "@") <> 0 Then
                            Exit Do
                        End If
                        mSousListe = mSousListe & vbCrLf & UneLigne

                    Loop

                    ' "</b><br>" breaks after the header, and the body's leading vbCrLf adds a
                    ' second break after the later replacement. The first body line therefore
                    ' follows a blank line.
                    sPRLn = sPRLn & vbCrLf & "<b>" & entréeHeb & "</b><br>" & mSousListe
                    mSousListe = ""

                Loop

            Loop

        Catch ex As Exception

            ' The error is logged and swallowed; matches read before the failure are kept.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)

        End Try

        LeFichier.Close()

        If sPRLn <> "" Then
            existe = "x"
            sPRLn = Replace(sPRLn, vbCrLf, vbCrLf & "<br>")
            sPRLn = Replace(sPRLn, "(", "(<font color = " & Chr(39) & "blue" & Chr(39) & ">")
            sPRLn = Replace(sPRLn, ")", "<font color = " & Chr(39) & "black" & Chr(39) & ">)")
            sPRLn = Trim(sPRLn)
            ' Underscores become spaces across the whole fragment, since this dictionary builds no
            ' anchors that need them.
            sPRLn = Replace(sPRLn, "_", " ")

        Else
            existe = ""
        End If

        'Le fichier HTML
        resultat = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.WAT_logo, resultat)
            ' The heading uses the anchor "WAT" and the WAT logo; otherwise the block matches the
            ' TPD one.
            Dim lien As String = "<a name = 'WAT'><a href = " & Chr(39) & "#menu" & Chr(39) & "><img alt = " & Chr(39) & "Watson, Biblical and Theological Dictionary (5 vol.)" & Chr(39) & " src=" & Chr(39) & resultat & Chr(39) & " width=" & Chr(39) & "38" & Chr(39) & " height=" & Chr(39) & "57" & Chr(39) & " border = " & Chr(39) & "0" & Chr(39) & " /></a><b><font size = " & Chr(39) & "4" & Chr(39) & ">  Watson, Biblical and Theological Dictionary (5 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If existe = "" Then
                sPRLn = "<br>Aucune entrée."
            End If
            sPRLn = lien & "<br><font face= " & Chr(39) & "Gentium" & Chr(39) & " size = " & Chr(39) & "3" & Chr(39) & ">" & sPRLn

            'Scripturize le document HTML 
            Try
                ' Exceptions from Scripturize are ignored, so the save below still runs.
                Scripturize(sPRLn)
            Catch ex As Exception

            End Try

            Dim FichierDest As String = ""
            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.WAT_lookuptemp, FichierDest)
            ' Saved to the WAT lookuptemp location; failures here are silently dropped.
            fctNavigationGenerale.EnregistreCeDocument(sPRLn, FichierDest)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "FOS"

    ''' <summary>
    ''' Works as Ajouter_WAT, except that the word is used exactly as passed, so matching follows
    ''' the caller's casing.
    ''' </summary>
    Public Sub Ajouter_FOS(ByVal mot As String)

        Dim docPath As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersSP.FOS, docPath)

        Dim LeFichier As StreamReader = New StreamReader(docPath)

        Dim UneLigne As String = ""
        ' No case change is applied: the key is just "@" followed by the word as given.
        Dim motRecherche As String = "@" & mot
        Dim mSousListe As String = ""
        Dim sPRLn As String = ""
        Dim entréeHeb As String = ""
        Dim resultat As String
        Dim existe As String = ""

        Try

            Do While LeFichier.Peek <> -1

                UneLigne = LeFichier.ReadLine()

                Do While InStr(UneLigne, motRecherche) <> 0
                    ' The header is upper-cased for display, even though the key was not.
                    entréeHeb = Mid(UneLigne, 2, UneLigne.Length).ToUpper

                    Do
                        UneLigne = LeFichier.ReadLine
                        If UneLigne Is Nothing Then Exit Do

                        If InStr(UneLigne, "@") <> 0 Then
                            Exit Do
                        End If
                        mSousListe = mSousListe & vbCrLf & UneLigne

                    Loop

                    ' Header and body are joined as in WAT, so the body starts after a blank line.
                    sPRLn = sPRLn & vbCrLf & "<b>" & entréeHeb & "</b><br>" & mSousListe
                    mSousListe = ""

                Loop

            Loop

        Catch ex As Exception

            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)

        End Try

        LeFichier.Close()

        If sPRLn <> "" Then
            existe = "x"
            sPRLn = Replace(sPRLn, vbCrLf, vbCrLf & "<br>")
            sPRLn = Replace(sPRLn, "(", "(<font color = " & Chr(39) & "blue" & Chr(39) & ">")
            sPRLn = Replace(sPRLn, ")", "<font color = " & Chr(39) & "black" & Chr(39) & ">)")
            sPRLn = Trim(sPRLn)
            ' Underscores in the collected text become spaces.
            sPRLn = Replace(sPRLn, "_", " ")

        Else
            existe = ""
        End If

        'Le fichier HTML
        resultat = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.FOS_logo, resultat)
            Dim lien As String = "<a name = 'FOS'><a href = " & Chr(39) & "#menu" & Chr(39) & "><img alt = " & Chr(39) & "Bullinger, Figures of Speech in the Bible" & Chr(39) & " src=" & Chr(39) & resultat & Chr(39) & " width=" & Chr(39) & "38" & Chr(39) & " height=" & Chr(39) & "57" & Chr(39) & " border = " & Chr(39) & "0" & Chr(39) & " /></a><b><font size = " & Chr(39) & "4" & Chr(39) & ">  Bullinger, Figures of Speech in the Bible</font><font face = 'Gentium' size = '3'></b> "
            If existe = "" Then
                sPRLn = "<br>Aucune entrée."
            End If
            sPRLn = lien & "<br><font face= " & Chr(39) & "Gentium" & Chr(39) & " size = " & Chr(39) & "3" & Chr(39) & ">" & sPRLn

            'Scripturize le document HTML 
            Try
                Scripturize(sPRLn)
            Catch ex As Exception

            End Try

            Dim FichierDest As String = ""
            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.FOS_lookuptemp, FichierDest)
            ' The FOS fragment is written to its lookuptemp location; errors are not logged.
            fctNavigationGenerale.EnregistreCeDocument(sPRLn, FichierDest)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "BTD"

    ''' <summary>
    ''' Works as Ajouter_WAT, but the key is fully upper-cased, so it matches headers written in
    ''' capitals.
    ''' </summary>
    Public Sub Ajouter_BTD(ByVal mot As String)

        Dim docPath As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersSP.BTD, docPath)

        Dim LeFichier As StreamReader = New StreamReader(docPath)

        Dim UneLigne As String = ""
        ' For example, "abel" becomes "@ABEL"; a header "@ABELMEHOLAH" also contains it and is
        ' collected.
        Dim motRecherche As String = "@" & mot.ToUpper
        Dim mSousListe As String = ""
        Dim sPRLn As String = ""
        Dim entréeHeb As String = ""
        Dim resultat As String
        Dim existe As String = ""

        Try

            Do While LeFichier.Peek <> -1

                UneLigne = LeFichier.ReadLine()

                Do While InStr(UneLigne, motRecherche) <> 0
                    entréeHeb = Mid(UneLigne, 2, UneLigne.Length).ToUpper

                    Do
                        UneLigne = LeFichier.ReadLine
                        If UneLigne Is Nothing Then Exit Do

                        If InStr(UneLigne, "@") <> 0 Then
                            Exit Do
                        End If
                        ' Body lines are appended without trimming or colouring.
                        mSousListe = mSousListe & vbCrLf & UneLigne

                    Loop

                    sPRLn = sPRLn & vbCrLf & "<b>" & entréeHeb & "</b><br>" & mSousListe
                    mSousListe = ""

                Loop

            Loop

        Catch ex As Exception

            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)

        End Try

        LeFichier.Close()

        If sPRLn <> "" Then
            existe = "x"
            sPRLn = Replace(sPRLn, vbCrLf, vbCrLf & "<br>")
            sPRLn = Replace(sPRLn, "(", "(<font color = " & Chr(39) & "blue" & Chr(39) & ">")
            sPRLn = Replace(sPRLn, ")", "<font color = " & Chr(39) & "black" & Chr(39) & ">)")
            sPRLn = Trim(sPRLn)
            ' Underscores become spaces only after the parentheses have been coloured.
            sPRLn = Replace(sPRLn, "_", " ")

        Else
            existe = ""
        End If

        'Le fichier HTML
        resultat = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.BTD_logo, resultat)
            Dim lien As String = "<a name = 'BTD'><a href = " & Chr(39) & "#menu" & Chr(39) & "><img alt = " & Chr(39) & "Buck, Theological Dictionary" & Chr(39) & " src=" & Chr(39) & resultat & Chr(39) & " width=" & Chr(39) & "38" & Chr(39) & " height=" & Chr(39) & "57" & Chr(39) & " border = " & Chr(39) & "0" & Chr(39) & " /></a><b><font size = " & Chr(39) & "4" & Chr(39) & ">  Buck, Theological Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If existe = "" Then
                sPRLn = "<br>Aucune entrée."
            End If
            sPRLn = lien & "<br><font face= " & Chr(39) & "Gentium" & Chr(39) & " size = " & Chr(39) & "3" & Chr(39) & ">" & sPRLn

            'Scripturize le document HTML 
            Try
                Scripturize(sPRLn)
            Catch ex As Exception

            End Try

            Dim FichierDest As String = ""
            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.BTD_lookuptemp, FichierDest)
            ' Saved to the BTD lookuptemp location; errors in this block are swallowed.
            fctNavigationGenerale.EnregistreCeDocument(sPRLn, FichierDest)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "BBD"

    ''' <summary>
    ''' Matches Ajouter_BTD line for line, using the BBD file, logo and destination.
    ''' </summary>
    Public Sub Ajouter_BBD(ByVal mot As String)

        Dim docPath As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersSP.BBD, docPath)

        Dim LeFichier As StreamReader = New StreamReader(docPath)

        Dim UneLigne As String = ""
        ' The upper-cased key is matched as a substring of each line.
        Dim motRecherche As String = "@" & mot.ToUpper
        Dim mSousListe As String = ""
        Dim sPRLn As String = ""
        Dim entréeHeb As String = ""
        Dim resultat As String
        Dim existe As String = ""

        Try

            Do While LeFichier.Peek <> -1

                UneLigne = LeFichier.ReadLine()

                Do While InStr(UneLigne, motRecherche) <> 0
                    entréeHeb = Mid(UneLigne, 2, UneLigne.Length).ToUpper

                    Do
                        UneLigne = LeFichier.ReadLine
                        If UneLigne Is Nothing Then Exit Do

                        If InStr(UneLigne, "@") <> 0 Then
                            Exit Do
                        End If
                        mSousListe = mSousListe & vbCrLf & UneLigne

                    Loop

                    ' One bold header plus its raw body is added per matching header.
                    sPRLn = sPRLn & vbCrLf & "<b>" & entréeHeb & "</b><br>" & mSousListe
                    mSousListe = ""

                Loop

            Loop

        Catch ex As Exception

            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)

        End Try

        LeFichier.Close()

        If sPRLn <> "" Then
            existe = "x"
            sPRLn = Replace(sPRLn, vbCrLf, vbCrLf & "<br>")
            sPRLn = Replace(sPRLn, "(", "(<font color = " & Chr(39) & "blue" & Chr(39) & ">")
            sPRLn = Replace(sPRLn, ")", "<font color = " & Chr(39) & "black" & Chr(39) & ">)")
            sPRLn = Trim(sPRLn)
            sPRLn = Replace(sPRLn, "_", " ")

        Else
            existe = ""
        End If

        'Le fichier HTML
        resultat = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.BBD_logo, resultat)
            ' The heading's anchor name "BBD" and the logo come from this dictionary's own
            ' entries.
            Dim lien As String = "<a name = 'BBD'><a href = " & Chr(39) & "#menu" & Chr(39) & "><img alt = " & Chr(39) & "Fleming, Bridgeway Bible Dictionary" & Chr(39) & " src=" & Chr(39) & resultat & Chr(39) & " width=" & Chr(39) & "38" & Chr(39) & " height=" & Chr(39) & "57" & Chr(39) & " border = " & Chr(39) & "0" & Chr(39) & " /></a><b><font size = " & Chr(39) & "4" & Chr(39) & ">  Fleming, Bridgeway Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If existe = "" Then
                sPRLn = "<br>Aucune entrée."
            End If
            sPRLn = lien & "<br><font face= " & Chr(39) & "Gentium" & Chr(39) & " size = " & Chr(39) & "3" & Chr(39) & ">" & sPRLn

            'Scripturize le document HTML 
            Try
                Scripturize(sPRLn)
            Catch ex As Exception

            End Try

            Dim FichierDest As String = ""
            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.BBD_lookuptemp, FichierDest)
            ' Saved to the BBD lookuptemp location.
            fctNavigationGenerale.EnregistreCeDocument(sPRLn, FichierDest)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "ATS"

    ''' <summary>
    ''' Matches Ajouter_BTD, using the ATS file, logo and destination.
    ''' </summary>
    Public Sub Ajouter_ATS(ByVal mot As String)

        Dim docPath As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersSP.ATS, docPath)

        Dim LeFichier As StreamReader = New StreamReader(docPath)

        Dim UneLigne As String = ""
        ' The word is upper-cased, and partial header matches are included as well.
        Dim motRecherche As String = "@" & mot.ToUpper
        Dim mSousListe As String = ""
        Dim sPRLn As String = ""
        Dim entréeHeb As String = ""
        Dim resultat As String
        Dim existe As String = ""

        Try

            Do While LeFichier.Peek <> -1

                UneLigne = LeFichier.ReadLine()

                Do While InStr(UneLigne, motRecherche) <> 0
                    entréeHeb = Mid(UneLigne, 2, UneLigne.Length).ToUpper

                    Do
                        UneLigne = LeFichier.ReadLine
                        If UneLigne Is Nothing Then Exit Do

                        If InStr(UneLigne, "@") <> 0 Then
                            Exit Do
                        End If
                        mSousListe = mSousListe & vbCrLf & UneLigne

                    Loop

                    sPRLn = sPRLn & vbCrLf & "<b>" & entréeHeb & "</b><br>" & mSousListe
                    mSousListe = ""

                Loop

            Loop

        Catch ex As Exception

            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)

        End Try

        LeFichier.Close()

        If sPRLn <> "" Then
            existe = "x"
            sPRLn = Replace(sPRLn, vbCrLf, vbCrLf & "<br>")
            sPRLn = Replace(sPRLn, "(", "(<font color = " & Chr(39) & "blue" & Chr(39) & ">")
            sPRLn = Replace(sPRLn, ")", "<font color = " & Chr(39) & "black" & Chr(39) & ">)")
            sPRLn = Trim(sPRLn)
            ' After the underscore replacement, the text is ready for the heading.
            sPRLn = Replace(sPRLn, "_", " ")

        Else
            existe = ""
        End If

        'Le fichier HTML
        resultat = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.ATS_logo, resultat)
            Dim lien As String = "<a name = 'ATS'><a href = " & Chr(39) & "#menu" & Chr(39) & "><img alt = " & Chr(39) & "American Tract Society Bible Dictionary" & Chr(39) & " src=" & Chr(39) & resultat & Chr(39) & " width=" & Chr(39) & "38" & Chr(39) & " height=" & Chr(39) & "57" & Chr(39) & " border = " & Chr(39) & "0" & Chr(39) & " /></a><b><font size = " & Chr(39) & "4" & Chr(39) & ">  American Tract Society Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "
            If existe = "" Then
                sPRLn = "<br>Aucune entrée."
            End If
            sPRLn = lien & "<br><font face= " & Chr(39) & "Gentium" & Chr(39) & " size = " & Chr(39) & "3" & Chr(39) & ">" & sPRLn

            'Scripturize le document HTML 
            Try
                Scripturize(sPRLn)
            Catch ex As Exception

            End Try

            Dim FichierDest As String = ""
            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.ATS_lookuptemp, FichierDest)
            ' The ATS fragment is written; failures are not reported.
            fctNavigationGenerale.EnregistreCeDocument(sPRLn, FichierDest)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "THO"
    ''' <summary>
    ''' Uses the upper-cased key like BTD. Body lines that contain both "_" and ":" are kept as
    ''' written, and all others are wrapped in blue. Scripturize is applied to the entries before
    ''' the heading is added, not to the whole fragment.
    ''' </summary>
    Public Sub Ajouter_THO(ByVal mot As String)

        Dim docPath As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichiersSP.THO, docPath)

        Dim LeFichier As StreamReader = New StreamReader(docPath)

        Dim UneLigne As String = ""
        ' Example key: "moses" gives "@MOSES".
        Dim motRecherche As String = "@" & mot.ToUpper
        Dim mSousListe As String = ""
        Dim sPRLn As String = ""
        Dim entréeHeb As String = ""
        Dim resultat As String
        Dim existe As String = ""

        Try

            Do While LeFichier.Peek <> -1

                UneLigne = LeFichier.ReadLine()

                Do While InStr(UneLigne, motRecherche) <> 0
                    entréeHeb = Mid(UneLigne, 2, UneLigne.Length).ToUpper

                    Do
                        UneLigne = LeFichier.ReadLine

                        ' End of file and the next "@" line are both handled in one test. No Trim
                        ' is applied, so leading spaces stay in the output.
                        If UneLigne Is Nothing OrElse InStr(UneLigne, "@") <> 0 Then
                            Exit Do
                        ElseIf (InStr(UneLigne, "_") <> 0) And (InStr(UneLigne, ":") <> 0) Then
                            'On ne formate pas cette ligne
                        Else
                            ' A line that lacks either marker gets the blue/black font wrap.
                            UneLigne = "<font color = " & Chr(39) & "blue" & Chr(39) & ">" & UneLigne & "<font color = " & Chr(39) & "black" & Chr(39) & ">"
                        End If

                        ' Every line that does not end the body is appended, formatted or not.
                        mSousListe = mSousListe & vbCrLf & UneLigne

                    Loop

                    sPRLn = sPRLn & vbCrLf & "<b>" & entréeHeb & "</b><br>" & mSousListe
                    mSousListe = ""

                Loop

            Loop

        Catch ex As Exception

            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)

        End Try

        LeFichier.Close()

        If sPRLn <> "" Then
            existe = "x"
            sPRLn = Replace(sPRLn, vbCrLf, vbCrLf & "<br>")
            sPRLn = Replace(sPRLn, "(", "(<font color = " & Chr(39) & "blue" & Chr(39) & ">")
            sPRLn = Replace(sPRLn, ")", "<font color = " & Chr(39) & "black" & Chr(39) & ">)")
            sPRLn = Trim(sPRLn)
            sPRLn = Replace(sPRLn, "_", " ")
            ' Beyond the underscore replacement, semicolons get spaces around them: "a;b" becomes
            ' "a ; b".
            sPRLn = Replace(sPRLn, ";", " ; ")

        Else
            existe = ""
        End If

        'Scripturize le document HTML 
        resultat = ""
        Try
            ' Scripturize sees only the collected entries, which is an empty string when nothing
            ' matched. The heading and placeholder added later are not passed through it, and its
            ' exceptions are ignored.
            Scripturize(sPRLn)
        Catch ex As Exception

        End Try

        'Le fichier HTML
        Try

            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.THO_logo, resultat)
            Dim lien As String = "<a name = 'THO'><a href = " & Chr(39) & "#menu" & Chr(39) & "><img alt = " & Chr(39) & "Thompson Chain Reference" & Chr(39) & " src=" & Chr(39) & resultat & Chr(39) & " width=" & Chr(39) & "38" & Chr(39) & " height=" & Chr(39) & "57" & Chr(39) & " border = " & Chr(39) & "0" & Chr(39) & " /></a><b><font size = " & Chr(39) & "4" & Chr(39) & ">  Thompson Chain Reference</font><font face = 'Gentium' size = '3'></b> "
            If existe = "" Then
                ' When there is no match, the placeholder alone follows the heading.
                sPRLn = "<br>Aucune entrée."
            End If
            sPRLn = lien & "<br><font face= " & Chr(39) & "Gentium" & Chr(39) & " size = " & Chr(39) & "3" & Chr(39) & ">" & sPRLn

            'Enregistrer le fichier
            Dim FichierDest As String = ""
            fctNavigationGenerale.EmplacementDuFichier(FichiersSP.THO_lookuptemp, FichierDest)
            ' Saved to the THO lookuptemp location. Any error in this block is swallowed without
            ' logging.
            fctNavigationGenerale.EnregistreCeDocument(sPRLn, FichierDest)

        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
