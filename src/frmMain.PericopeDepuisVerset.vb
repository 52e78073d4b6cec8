' Maps a book, chapter and verse to a pericope title by scanning a line-based pericope list, and
' separately turns a versioned verse list into numbered clipboard text. The lookup reads one file
' whole only to hand it to VerifSiMonVersetEstDansCeRange, then scans the pericope list in up to
' two passes: first for lines naming the book and chapter, and again, only when that leaves an
' empty result, for any line naming the book with a hyphen. Each candidate line is reduced to
' "full book name + range" and tested against "full book name chapter:verse". The first hit ends
' its pass.
Option Compare Binary
Option Explicit On
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns through mon_peri the title part of the first matching pericope line, or "" when none
    ''' matches. livre must be the abbreviation as written in the list, because DecodeAbrev supplies
    ''' the full name used in the range comparison.
    ''' </summary>
    Public Sub TrouverPericopeNew_DepuisVerset(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef mon_peri As String)

        Dim egw_mp_mp_txt_file_with_emplact As String = ""
        ' The text read from location 24 is never inspected here; it is only passed through to
        ' each VerifSiMonVersetEstDansCeRange call.
        fctNavigationGenerale.EmplacementDuFichier(24, egw_mp_mp_txt_file_with_emplact)

        Dim egw_mp_mp_sr As New System.IO.StreamReader(egw_mp_mp_txt_file_with_emplact)
        Dim egw_mp_mp_txt = egw_mp_mp_sr.ReadToEnd()
        egw_mp_mp_sr.Close()

        Dim IsOk As Boolean = False
        Dim path_multiligne As String = ""

        fctNavigationGenerale.EmplacementDuFichier(1027, path_multiligne)
        Dim CurrentLine_EGW_multi As String = ""
        Dim sr As New System.IO.StreamReader(path_multiligne)

        Dim livrecomple As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, livrecomple)

        Dim pericopeissue As String = ""
        Dim pericopeissue_sndcondi As String = ""
        ' Target reference for every check, e.g. full name "Matthieu", chapitre "5" and verset "3"
        ' give "Matthieu 5:3".
        pericopeissue_sndcondi = livrecomple & " " & chapitre & ":" & verset
        Dim pericopeTrouvee As Boolean = False

        Try

            ' Any exception inside this loop ends the scan silently, and the method continues with
            ' whatever was found before it.
            While sr.Peek <> -1
                CurrentLine_EGW_multi = sr.ReadLine
                ' The raw line is kept for the title. The filter below is loose: "chapitre:" can
                ' match inside a longer number (chapter "1" also matches "11:"), and the book and
                ' chapter may appear apart, so VerifSiMonVersetEstDansCeRange makes the real
                ' decision.
                pericopeissue = CurrentLine_EGW_multi
                '#######################################################
                If (InStr(CurrentLine_EGW_multi, livre & " " & chapitre & ":") <> 0 Or (InStr(CurrentLine_EGW_multi, livre & " ") <> 0 And InStr(CurrentLine_EGW_multi, chapitre & ":") <> 0)) Then
                    ' When the line has no ".", InStr returns 0 and the whole line is kept. When
                    ' no space remains, the whole remaining text is taken as the range.
                    CurrentLine_EGW_multi = Mid(CurrentLine_EGW_multi, InStr(CurrentLine_EGW_multi, ".") + 1)
                    CurrentLine_EGW_multi = Replace(CurrentLine_EGW_multi, livre & " ", "")
                    ' e.g. "7.Mt 5:1-12 Beatitudes" with livre "Mt" becomes "5:1-12 Beatitudes"
                    ' after the two lines above, and then full name & " 5:1-12".
                    CurrentLine_EGW_multi = livrecomple & " " & Mid(CurrentLine_EGW_multi, 1, InStr(CurrentLine_EGW_multi & " ", " ") - 1)
                    VerifSiMonVersetEstDansCeRange(CurrentLine_EGW_multi, pericopeissue_sndcondi, egw_mp_mp_txt, IsOk)

                    If IsOk = True Then
                        ' This raw line is overwritten after the loop by the trimmed title.
                        mon_peri = pericopeissue
                        pericopeTrouvee = True

                        ' Drops up to four colon-led prefixes. Each of the three Ifs cuts through
                        ' the next colon, and a fourth cut happens only if a colon still remains.
                        ' For example, "a:b:c" becomes "b:c", then "c". Both branches exit, so the
                        ' first hit wins.
                        If InStr(pericopeissue, ":") <> 0 Then
                            pericopeissue = Mid(pericopeissue, InStr(pericopeissue, ":") + 1)
                        End If
                        If InStr(pericopeissue, ":") <> 0 Then
                            pericopeissue = Mid(pericopeissue, InStr(pericopeissue, ":") + 1)
                        End If
                        If InStr(pericopeissue, ":") <> 0 Then
                            pericopeissue = Mid(pericopeissue, InStr(pericopeissue, ":") + 1)
                        End If
                        If InStr(pericopeissue, ":") = 0 Then
                            Exit While
                        Else

                            pericopeissue = Mid(pericopeissue, InStr(pericopeissue, ":") + 1)
                            Exit While
                        End If

                    End If
                End If
                '#######################################################
            End While
        Catch exp As Exception
        End Try

        sr.Close()


        '#######################################################
        '# Deuxieme condition possible
        If pericopeTrouvee = True Then
            ' If a match trims down to "", mon_peri is empty and the second pass still runs.
            mon_peri = Trim(pericopeissue)
        Else
            mon_peri = ""
        End If


        If mon_peri = "" Then

            sr = New System.IO.StreamReader(path_multiligne)
            Try

                While sr.Peek <> -1
                    CurrentLine_EGW_multi = sr.ReadLine
                    ' This pass accepts any line holding "livre " and a hyphen anywhere, whatever
                    ' its chapter, then reduces and checks it exactly as the first pass does.
                    pericopeissue = CurrentLine_EGW_multi
                    '#######################################################
                    If (InStr(CurrentLine_EGW_multi, livre & " ") <> 0 And InStr(CurrentLine_EGW_multi, "-") <> 0) Then
                        CurrentLine_EGW_multi = Mid(CurrentLine_EGW_multi, InStr(CurrentLine_EGW_multi, ".") + 1)
                        CurrentLine_EGW_multi = Replace(CurrentLine_EGW_multi, livre & " ", "")
                        CurrentLine_EGW_multi = livrecomple & " " & Mid(CurrentLine_EGW_multi, 1, InStr(CurrentLine_EGW_multi & " ", " ") - 1)
                        VerifSiMonVersetEstDansCeRange(CurrentLine_EGW_multi, pericopeissue_sndcondi, egw_mp_mp_txt, IsOk)

                        If IsOk = True Then
                            mon_peri = pericopeissue
                            pericopeTrouvee = True

                            If InStr(pericopeissue, ":") <> 0 Then
                                pericopeissue = Mid(pericopeissue, InStr(pericopeissue, ":") + 1)
                            End If
                            If InStr(pericopeissue, ":") <> 0 Then
                                pericopeissue = Mid(pericopeissue, InStr(pericopeissue, ":") + 1)
                            End If
                            If InStr(pericopeissue, ":") <> 0 Then
                                pericopeissue = Mid(pericopeissue, InStr(pericopeissue, ":") + 1)
                            End If
                            If InStr(pericopeissue, ":") = 0 Then
                                Exit While
                            Else

                                pericopeissue = Mid(pericopeissue, InStr(pericopeissue, ":") + 1)
                                Exit While
                            End If

                        End If
                    End If
                    '#######################################################
                End While
            Catch exp As Exception
            End Try
            sr.Close()

        End If
        '#######################################################


        If pericopeTrouvee = True Then
            ' pericopeTrouvee is set true only by a match, so an unmatched search always returns "".
            mon_peri = Trim(pericopeissue)
        Else
            mon_peri = ""
        End If

    End Sub

    ''' <summary>
    ''' Builds numbered "version reference : text" entries from the file at key 1026 and puts them
    ''' on the clipboard.
    ''' </summary>
    Public Sub FonctionTemporaire()
        Dim pathhtml As String = ""
        Dim lignes() As String = Nothing
        Dim selecline As String = ""
        Dim version As String = ""
        Dim refVerset As String = ""

        ToutLireFichier(1026, pathhtml)
        ' CChar keeps only the first character of vbCrLf, so the split is on CR alone. The LF left
        ' at the start of each piece is removed just below.
        lignes = pathhtml.Split(CChar(vbCrLf))
        Dim val As Integer = 0
        Dim dechvers As String = ""
        Dim stk As String = ""
        For iprim = LBound(lignes) To UBound(lignes)
            selecline = lignes(iprim)
            selecline = Replace(selecline, vbLf, "")
            ' Any line containing "@" sets the version to that line minus its first character. It
            ' applies to every following entry until the next such line.
            If (InStr(selecline, "@")) Then
                version = Mid(selecline, 2)
            Else
                selecline = Replace(selecline, vbLf, "")
                If (InStr(selecline, "(") <> 0 And InStr(selecline, ")") <> 0) Then
                    ' The reference is everything after the first "(": dots become colons and ")"
                    ' is dropped. The text is everything before "(" with semicolons removed.
                    refVerset = Mid(selecline, InStr(selecline, "(") + 1)
                    refVerset = Replace(refVerset, ".", ":")
                    refVerset = Replace(refVerset, ")", "")
                    Call Mid(selecline, 1, InStr(selecline, "(") - 1)
                    selecline = Mid(selecline, 1, InStr(selecline, "(") - 1)
                    selecline = Replace(selecline, ";", "")
                    dechvers = version & " " & refVerset & " : " & selecline
                    val = val + 1
                    ' Every entry starts with CrLf, so stk begins with a line break. For example,
                    ' "@LSG" followed by "Au commencement; (Gn 1.1)" appends CrLf & "1.LSG Gn 1:1
                    ' : Au commencement " with its trailing space kept.
                    stk = stk & vbCrLf & val.ToString & "." & dechvers
                    dechvers = ""
                End If
            End If
        Next
        System.Windows.Forms.Clipboard.Clear()
        ' If no line matched, stk is empty and the clipboard is left cleared.
        If stk <> "" Then
            System.Windows.Forms.Clipboard.SetText(stk)
        End If
    End Sub

End Class
