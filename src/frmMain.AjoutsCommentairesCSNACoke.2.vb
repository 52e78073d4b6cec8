' Builds one HTML page per commentary source for a given Bible reference. Each routine gets a text
' file's path from EmplacementDuFichier by numeric id, scans it line by line for the entry header
' built from the reference, and gathers the lines that follow until the next header. The gathered
' text becomes HTML: line breaks are kept, parenthesised and braced text is coloured, and
' underscores are removed or turned into spaces. That text goes under a titled banner with an
' image found by a second id, passes through Scripturize_Threading, and is handed with the path
' from a third id to EnregistreCeDocument. The five routines share no state, read errors go to
' BP_Log, and most later errors are swallowed.
Option Explicit On

Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "CSN"
    ''' <summary>
    ''' Looks up mot in the source found by id 398; its first three characters pass through
    ''' DecodeAbrev and LivresFRtoEN before becoming part of the header.
    ''' </summary>
    Private Sub Ajouter_CSN_Threading(ByVal mot As String)
        Dim Emplacement_Du_Fichier_Commentaire As String = ""
        EmplacementDuFichier(CStr(398), Emplacement_Du_Fichier_Commentaire)
        Dim SR As New StreamReader(Emplacement_Du_Fichier_Commentaire)
        Dim ligne As String = ""
        Dim sDummy As String = ""
        ' sLivre and sDummy are passed to DecodeAbrev then LivresFRtoEN, and whatever sLivre holds
        ' afterwards becomes the header's middle part.
        Dim sLivre$ = Mid(mot, 1, 3)
        DecodeAbrev(sDummy, sLivre)
        LivresFRtoEN(sDummy, sLivre)
        ' Header is '@', the converted sLivre, then mot from its fourth character on; e.g. mot
        ' 'ABC 3:16' yields '@' & sLivre & ' 3:16'. Mid with a length past the end just returns
        ' the rest.
        Dim entete As String = "@" & sLivre & Mid(mot, 4, mot.Length)
        Dim Entree_Existe As String = ""
        Dim comm As String = ""

        Try
            ' Peek returns -1 at end of stream, so an empty file or a header that never appears
            ' leaves comm empty.
            Do While SR.Peek() <> -1
                ligne = SR.ReadLine()
                ligne = Trim(ligne)

                ' Exact match on the trimmed line: a header carrying any extra text after the
                ' reference is not recognised in this source.
                If ligne = entete Then
                    Do
                        ligne = SR.ReadLine
                        If ligne Is Nothing Then Exit Do
                        ligne = Trim(ligne)
                        ' Any line containing '@' is taken as the next header and ends the entry;
                        ' InStr's position converts to Boolean, so zero means not found.
                        If InStr(ligne, "@") Then Exit Do
                        If ligne <> "" Then
                            ' Each kept line is prefixed with vbCrLf, so comm starts with a line
                            ' break; blank lines are dropped.
                            comm = comm & vbCrLf & ligne
                        End If
                    Loop
                    ' Only the first matching header is used; the rest of the file is not read.
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ' Read errors are logged, and whatever text was gathered before the failure is still
            ' formatted and saved.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        SR.Close()

        If comm <> "" Then
            Entree_Existe = "x"
            Try
                ' Each line break gains a <br> so the HTML view keeps the source's line structure.
                comm = Replace(comm, vbCrLf, vbCrLf & "<br>")
                ' Text between parentheses is shown blue: the blue tag follows '(' and black is
                ' restored before ')'. E.g. '(see v. 2)' becomes '(<font color = 'blue'>see v.
                ' 2<font color = 'black'>)'.
                comm = Replace(comm, "(", "(<font color = 'blue'>")
                comm = Replace(comm, ")", "<font color = 'black'>)")
                comm = Trim(comm)
                ' In this source underscores are deleted outright, while the other routines turn
                ' them into spaces.
                comm = Replace(comm, "_", "")
            Catch ex As Exception
                ' Do nothing
            End Try
        Else
            Entree_Existe = ""
        End If

        Dim reponse As String = ""
        Try
            EmplacementDuFichier(CStr(400), reponse)
            ' Banner: anchor 'CSN' for in-page navigation, an image whose path comes from id 400
            ' linking back to '#menu', and the source title in bold.
            Dim titre As String = "<a name = 'CSN'>" & "<a href = '#menu'>" & "<img alt = 'Dr Constable, The Expository Notes' src='" & reponse & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  Dr Constable, The Expository Notes</font>" & "<font face = 'Gentium' size = '3'></b> "
            ' With no entry the placeholder replaces comm, so a page is still produced and saved
            ' for every lookup that gets this far.
            If Entree_Existe = "" Then comm = "<br>Aucune entrée."
            comm = titre & "<br><font face= 'Gentium' size = '3'>" & comm & "</b><font color = 'black'>"
            Dim ok As String = ""
            Try
                ' Scripturize_Threading receives the finished HTML; any exception it throws is
                ' ignored and the page is saved as it stands.
                Scripturize_Threading(comm)
            Catch ex As Exception
                ' Do Nothing
            End Try
            EmplacementDuFichier(CStr(399), ok)
            ' The path from id 399 is the destination given to EnregistreCeDocument; a failure in
            ' either path lookup or the save is dropped silently by the outer Catch.
            EnregistreCeDocument(comm, ok)
        Catch ex As Exception
            ' Do nothing
        End Try
    End Sub
#End Region

#Region " TPC "
    ''' <summary>
    ''' Same pipeline for the source at id 395, but the header is built straight from mot with no
    ''' book conversion and no '@' prefix.
    ''' </summary>
    Private Sub Ajouter_TPC_Threading(ByVal mot As String)
        Dim Emplacement_Du_Fichier_Commentaire As String = ""
        EmplacementDuFichier(CStr(395), Emplacement_Du_Fichier_Commentaire)
        Dim SR As New StreamReader(Emplacement_Du_Fichier_Commentaire)
        Dim ligne As String = ""
        ' The fourth character of mot is replaced by '_': mot 'ABC 3:16' gives 'ABC_3:16'.
        Dim entete As String = Mid(mot, 1, 3) & "_" & Mid(mot, 5, mot.Length)
        Dim Entree_Existe As String = ""
        Dim comm As String = ""

        Try
            Do While SR.Peek() <> -1
                ligne = SR.ReadLine()
                ligne = Trim(ligne)

                If ligne = entete Then
                    Do
                        ligne = SR.ReadLine
                        If ligne Is Nothing Then Exit Do
                        ligne = Trim(ligne)
                        ' Entries here carry no '@' marker; a line counts as the next header when
                        ' it ends in a digit and contains a colon, e.g. 'ABC_3:17'. A body line
                        ' ending like 'compare 4:5' also ends the entry. An empty line does not
                        ' stop it, since Right returns '' and IsNumeric('') is False.
                        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, ":") <> 0 Then Exit Do
                        If ligne <> "" Then
                            comm = comm & vbCrLf & ligne
                        End If
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        SR.Close()

        If comm <> "" Then
            Entree_Existe = "x"
            Try
                comm = Replace(comm, vbCrLf, vbCrLf & "<br>")
                comm = Replace(comm, "(", "(<font color = 'blue'>")
                comm = Replace(comm, ")", "<font color = 'black'>)")
                comm = Trim(comm)
                comm = Replace(comm, "_", " ")   'Remplacer les _ par des [espaces]
            Catch ex As Exception
                ' Do nothing
            End Try
        Else
            Entree_Existe = ""
        End If

        Dim reponse As String = ""
        Try
            EmplacementDuFichier(CStr(397), reponse)
            ' Anchor 'TPC' with the image from id 397; the page is saved to the path from id 396.
            Dim titre As String = "<a name = 'TPC'>" & "<a href = '#menu'>" & "<img alt = 'The Pulpit Commentary' src='" & reponse & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  The Pulpit Commentary</font>" & "<font face = 'Gentium' size = '3'></b> "
            If Entree_Existe = "" Then comm = "<br>Aucune entrée."
            comm = titre & "<br><font face= 'Gentium' size = '3'>" & comm & "</b><font color = 'black'>"
            Dim ok As String = ""
            Try
                Scripturize_Threading(comm)
            Catch ex As Exception
                ' Do Nothing
            End Try
            EmplacementDuFichier(CStr(396), ok)
            EnregistreCeDocument(comm, ok)
        Catch ex As Exception
            ' Do NOTHING
        End Try
    End Sub
#End Region

#Region " CALVIN "
    ''' <summary>
    ''' Uses the same '@' header as the CSN routine, but reads id 607 and matches by prefix; braces
    ''' and square brackets are also coloured.
    ''' </summary>
    Private Sub Ajouter_CALVIN_Threading(ByVal mot As String)
        Dim Emplacement_Du_Fichier_Commentaire As String = ""
        EmplacementDuFichier(CStr(607), Emplacement_Du_Fichier_Commentaire)
        Dim SR As New StreamReader(Emplacement_Du_Fichier_Commentaire)
        Dim ligne As String = ""
        Dim sDummy As String = ""
        Dim sLivre$ = Mid(mot, 1, 3)
        DecodeAbrev(sDummy, sLivre)
        LivresFRtoEN(sDummy, sLivre)
        Dim entete As String = "@" & sLivre & Mid(mot, 4, mot.Length)
        Dim Entree_Existe As String = ""
        Dim comm As String = ""

        Try
            Do While SR.Peek() <> -1
                ligne = SR.ReadLine
                ligne = Trim(ligne)

                ' Only the start of the line has to match here, so a header with more text after
                ' the reference is also accepted, unless that text continues the verse number
                ' with another digit. The first matching line wins.
                If Strings.Left(ligne, entete.Length) = entete AndAlso Not (ligne.Length > entete.Length AndAlso Char.IsDigit(ligne(entete.Length))) Then
                    Do
                        ligne = SR.ReadLine
                        If ligne Is Nothing Then Exit Do
                        ' '@' is tested before trimming here, unlike the CSN routine; trimming
                        ' only removes surrounding spaces, so the outcome is the same.
                        If InStr(ligne, "@") Then Exit Do
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            comm = comm & vbCrLf & ligne
                        End If
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        SR.Close()

        If comm <> "" Then
            Entree_Existe = "x"
            Try
                ' Text in braces is shown green and bold, and '}' restores black and closes the
                ' bold. E.g. '{Note}' becomes '<font color = 'green'><b>Note<font color =
                ' 'black'></b>'.
                comm = Replace(comm, "{", "<font color = 'green'><b>")
                comm = Replace(comm, "}", "<font color = 'black'></b>")
                ' Each ']' is followed by a reset to black, so text after a bracket returns to the
                ' default colour.
                comm = Replace(comm, "]", "]<font color = 'black'>")
                If InStr(comm, "@") Then comm = Mid(comm, 1, InStr(comm, "@") - 3)
                comm = Replace(comm, vbCrLf, vbCrLf & "<br>")
                comm = Replace(comm, "(", "(<font color = 'blue'>")
                comm = Replace(comm, ")", "<font color = 'black'>)")
                comm = Trim(comm)
                comm = Replace(comm, "_", " ")   'Remplacer les _ par des [espaces]
            Catch ex As Exception
                ' Do nothing
            End Try
        Else
            Entree_Existe = ""
        End If

        Dim reponse As String = ""
        Try
            EmplacementDuFichier(CStr(608), reponse)
            ' Anchor 'CCO' with the image from id 608; the page is saved to the path from id 609.
            Dim titre As String = "<a name = 'CCO'>" & "<a href = '#menu'>" & "<img alt = 'Calvin, Commentaires bibliques' src='" & reponse & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  Calvin, Commentaires bibliques</font>" & "<font face = 'Gentium' size = '3'></b> "
            If Entree_Existe = "" Then comm = "<br>Aucune entrée."
            comm = titre & "<br><font face= 'Gentium' size = '3'>" & comm & "</b><font color = 'black'>"

            Dim ok As String = ""
            Try
                Scripturize_Threading(comm)
            Catch ex As Exception
                ' Do nothing
            End Try
            EmplacementDuFichier(CStr(609), ok)
            EnregistreCeDocument(comm, ok)
        Catch ex As Exception
            ' Do nothing
        End Try
    End Sub
#End Region

#Region " CLARKE"
    ''' <summary>
    ''' Matches the Calvin routine except for ids 392, 394 and 393 and the 'ADC' anchor, and it logs
    ''' Scripturize_Threading errors instead of ignoring them.
    ''' </summary>
    Private Sub Ajouter_CLARKE_Threading(ByVal mot As String)
        Dim Emplacement_Du_Fichier_Commentaire As String = ""
        EmplacementDuFichier(CStr(392), Emplacement_Du_Fichier_Commentaire)
        Dim SR As New StreamReader(Emplacement_Du_Fichier_Commentaire)
        Dim ligne As String = ""
        Dim sDummy As String = ""
        Dim sLivre$ = Mid(mot, 1, 3)
        DecodeAbrev(sDummy, sLivre)
        LivresFRtoEN(sDummy, sLivre)
        Dim entete As String = "@" & sLivre & Mid(mot, 4, mot.Length)
        Dim Entree_Existe As String = ""
        Dim comm As String = ""

        Try
            Do While SR.Peek() <> -1
                ligne = SR.ReadLine
                ligne = Trim(ligne)

                ' Example of the digit guard: with header '@X 3:1', a line '@X 3:16' is skipped
                ' because '6' follows, while '@X 3:1' or '@X 3:1 Title' matches.
                If Strings.Left(ligne, entete.Length) = entete AndAlso Not (ligne.Length > entete.Length AndAlso Char.IsDigit(ligne(entete.Length))) Then
                    Do
                        ligne = SR.ReadLine
                        If ligne Is Nothing Then Exit Do
                        If InStr(ligne, "@") Then Exit Do
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            comm = comm & vbCrLf & ligne
                        End If
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        SR.Close()

        If comm <> "" Then
            Entree_Existe = "x"
            Try
                comm = Replace(comm, "{", "<font color = 'green'><b>")
                comm = Replace(comm, "}", "<font color = 'black'></b>")
                comm = Replace(comm, "]", "]<font color = 'black'>")
                If InStr(comm, "@") Then comm = Mid(comm, 1, InStr(comm, "@") - 3)
                comm = Replace(comm, vbCrLf, vbCrLf & "<br>")
                comm = Replace(comm, "(", "(<font color = 'blue'>")
                comm = Replace(comm, ")", "<font color = 'black'>)")
                comm = Trim(comm)
                comm = Replace(comm, "_", " ")   'Remplacer les _ par des [espaces]
            Catch ex As Exception
                ' Do nothing
            End Try
        Else
            Entree_Existe = ""
        End If

        Dim reponse As String = ""
        Try
            EmplacementDuFichier(CStr(394), reponse)
            Dim titre As String = "<a name = 'ADC'>" & "<a href = '#menu'>" & "<img alt = 'Adam Clarke, Commentary on the Bible' src='" & reponse & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  Adam Clarke, Commentary on the Bible</font>" & "<font face = 'Gentium' size = '3'></b> "
            If Entree_Existe = "" Then comm = "<br>Aucune entrée."
            comm = titre & "<br><font face= 'Gentium' size = '3'>" & comm & "</b><font color = 'black'>"

            Dim ok As String = ""
            Try
                Scripturize_Threading(comm)
            Catch ex As Exception
                ' A failure here is logged with its stack trace, and the page is still saved
                ' afterwards.
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            EmplacementDuFichier(CStr(393), ok)
            EnregistreCeDocument(comm, ok)
        Catch ex As Exception
            ' NOTHING
        End Try
    End Sub
#End Region

#Region " COKE"
    ''' <summary>
    ''' Same as the Clarke routine, with source id 384, image id 386, output id 385 and anchor
    ''' 'COKE'.
    ''' </summary>
    Private Sub Ajouter_COKE_Threading(ByVal mot As String)
        Dim Emplacement_Du_Fichier_Commentaire As String = ""
        EmplacementDuFichier(CStr(384), Emplacement_Du_Fichier_Commentaire)
        Dim SR As New StreamReader(Emplacement_Du_Fichier_Commentaire)
        Dim ligne As String = ""
        Dim sDummy As String = ""
        Dim sLivre$ = Mid(mot, 1, 3)
        DecodeAbrev(sDummy, sLivre)
        LivresFRtoEN(sDummy, sLivre)
        Dim entete As String = "@" & sLivre & Mid(mot, 4, mot.Length)
        Dim Entree_Existe As String = ""
        Dim comm As String = ""

        Try
            Do While SR.Peek() <> -1
                ligne = SR.ReadLine
                ligne = Trim(ligne)

                ' Prefix match with the digit guard, as in the Calvin and Clarke routines; lines
                ' before the first match are skipped.
                If Strings.Left(ligne, entete.Length) = entete AndAlso Not (ligne.Length > entete.Length AndAlso Char.IsDigit(ligne(entete.Length))) Then
                    Do
                        ligne = SR.ReadLine
                        If ligne Is Nothing Then Exit Do
                        If InStr(ligne, "@") Then Exit Do
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            comm = comm & vbCrLf & ligne
                        End If
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        SR.Close()

        If comm <> "" Then
            Entree_Existe = "x"
            Try
                comm = Replace(comm, "{", "<font color = 'green'><b>")
                comm = Replace(comm, "}", "<font color = 'black'></b>")
                comm = Replace(comm, "]", "]<font color = 'black'>")
                If InStr(comm, "@") Then comm = Mid(comm, 1, InStr(comm, "@") - 3)
                comm = Replace(comm, vbCrLf, vbCrLf & "<br>")
                comm = Replace(comm, "(", "(<font color = 'blue'>")
                comm = Replace(comm, ")", "<font color = 'black'>)")
                comm = Trim(comm)
                comm = Replace(comm, "_", " ")   'Remplacer les _ par des [espaces]
            Catch ex As Exception
                ' Do nothing
            End Try
        Else
            Entree_Existe = ""
        End If

        Dim reponse As String = ""
        Try
            EmplacementDuFichier(CStr(386), reponse)
            Dim titre As String = "<a name = 'COKE'>" & "<a href = '#menu'>" & "<img alt = 'Coke, Commentary on the Holy Bible' src='" & reponse & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  Coke, Commentary on the Holy Bible</font>" & "<font face = 'Gentium' size = '3'></b> "
            ' The placeholder is used only when the scan gathered no non-blank line after the
            ' header.
            If Entree_Existe = "" Then comm = "<br>Aucune entrée."
            comm = titre & "<br><font face= 'Gentium' size = '3'>" & comm & "</b><font color = 'black'>"

            Dim ok As String = ""
            Try
                Scripturize_Threading(comm)
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            EmplacementDuFichier(CStr(385), ok)
            ' The output path (id 385) and the page go to EnregistreCeDocument; errors from it or
            ' from the path lookups end silently in the Catch below.
            EnregistreCeDocument(comm, ok)
        Catch ex As Exception
            ' NOTHING
        End Try
    End Sub

#End Region


End Class
