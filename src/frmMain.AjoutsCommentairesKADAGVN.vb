' Four routines each look up one scripture reference in a commentary text file and turn the
' matching passage into an HTML fragment. Each one builds a search key from the reference in mot,
' scans the source file line by line and applies markup replacements to the text it collects. It
' then puts a header with an image and title in front, passes the result through
' Scripturize_Threading and saves it to a buffer file. All file locations come from
' fctNavigationGenerale.EmplacementDuFichier by numeric code. When nothing is found, the saved
' fragment holds only the header and "Aucune entrée.". The routines share no fields and can be
' called in any order.
#Region "Imports"

Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Runtime.InteropServices
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Ajouter la documentation: KAD"

    ''' <summary>
    ''' Expects mot to hold a three-letter book abbreviation, one separator character, then the
    ''' chapter and verse, e.g. "Gen 3:5"; the later Mid(mot, 5, ...) depends on that layout.
    ''' </summary>
    Private Sub Ajouter_KAD_Threading(ByVal mot As String)
        Dim EmplacementDuFichier As String = ""
        ' The second argument receives the path, and the StreamReader below opens it outside any
        ' Try, so a missing file throws out of this method instead of being logged.
        fctNavigationGenerale.EmplacementDuFichier(493, EmplacementDuFichier)
        Dim MonStream As StreamReader = New StreamReader(EmplacementDuFichier)
        Dim TemporaryString As String = ""
        Dim LireCeLivre As String = ""
        Dim UniquementPourLesIndexations As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(LireCeLivre, UniquementPourLesIndexations)
        ' Lowercasing comes before the replacements because the patterns are lowercase and Replace
        ' compares case-sensitively by default.
        UniquementPourLesIndexations = UniquementPourLesIndexations.ToLower
        'correspondance pour ce seul ouvrage entre l'abréviation AGES et SWORD
        UniquementPourLesIndexations = Replace(UniquementPourLesIndexations, "1sa", "sa1")
        UniquementPourLesIndexations = Replace(UniquementPourLesIndexations, "2sa", "sa2")
        UniquementPourLesIndexations = Replace(UniquementPourLesIndexations, "1ki", "kg1")
        UniquementPourLesIndexations = Replace(UniquementPourLesIndexations, "2ki", "kg2")
        UniquementPourLesIndexations = Replace(UniquementPourLesIndexations, "1ch", "ch1")
        UniquementPourLesIndexations = Replace(UniquementPourLesIndexations, "2ch", "ch2")
        UniquementPourLesIndexations = Replace(UniquementPourLesIndexations, "zec", "zac")
        Dim VerseNumber As String = ""
        Try
            ' The verse after the colon plus one gives the stop marker: "Gen 3:5" yields Val("5")
            ' + 1 = 6, so "#006". Without a colon, InStr returns 0, Mid takes the whole string,
            ' Val of text starting with letters is 0, and the marker becomes "#001".
            Dim JTrouverLeChapitre As Integer = Val(Mid(mot, InStr(mot, ":") + 1, mot.Length)) + 1
            VerseNumber = "#" & JTrouverLeChapitre.ToString("000")
        Catch ex As Exception
            'n'est traité que les introductions de chaque livre
        End Try
        ' For "Gen 3:5" the key is "gen 3:5</A>". The "</A>" suffix keeps it from matching a
        ' longer reference such as "gen 3:50</A>".
        Dim mot1 As String = Trim(UniquementPourLesIndexations).ToLower & " " & Mid(mot, 5, mot.Length) & "</A>"
        Dim newword As String = ""
        Dim finalword As String = ""
        Dim LeChapitreEstExact As Boolean = False
        Dim LigneEntete As String = ""
        Try
            While MonStream.Peek <> -1
                TemporaryString = MonStream.ReadLine()
                ' A header line must contain both the key and "@@". The case-insensitive test also
                ' covers every line the exact test matches.
                If (InStr(TemporaryString, mot1) <> 0 And InStr(TemporaryString, "@@") <> 0) Or (InStr(TemporaryString.ToLower, mot1.ToLower) <> 0 And InStr(TemporaryString, "@@") <> 0) Then
                    LeChapitreEstExact = True
                    LigneEntete = TemporaryString
                    ' Exit Try leaves both loops at once, so only the first matching header is
                    ' used. Each body line is added with a leading CrLf, so the collected text
                    ' starts with a line break.
                    While True
                        TemporaryString = MonStream.ReadLine
                        If TemporaryString Is Nothing Then Exit Try
                        ' The passage ends at the next "@@" header or at the line carrying the
                        ' next verse's marker.
                        If InStr(TemporaryString, "@@") <> 0 Or InStr(TemporaryString, VerseNumber) <> 0 Then Exit Try
                        finalword = finalword & vbCrLf & TemporaryString
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonStream.Close()
        'si je n'ai pas trouvé le bon chapitre, je prend le premier trouvé...
        If LeChapitreEstExact And finalword = "" Then
            ' If the header matched but no body line followed, the header line itself is shown.
            finalword = LigneEntete
        End If
        ' The value of newword only records whether text was found; the header block below tests
        ' it.
        If finalword <> "" Then
            newword = "x"
            'ajouter une reference bidon avec le mot "x" pour qu'il apparaisse dans les concordances
            Try
                ' Reversing the string lets InStr find the last "<p " and cut it off together with
                ' everything after it: "a<p b<p c" reversed is "c p<b p<a", the cut keeps "b p<a",
                ' and reversing back gives "a<p b".
                finalword = StrReverse(finalword)
                If InStr(finalword, " p<") <> 0 Then finalword = Mid(finalword, InStr(finalword, " p<") + 3, finalword.Length)
                finalword = StrReverse(finalword)
                ' Braces become green bold text and "]" resets the colour. These tags contain no
                ' parentheses or underscores, so the later replacements leave them untouched.
                finalword = Replace(finalword, "{", "<font color = 'green'><b>")
                finalword = Replace(finalword, "}", "<font color = 'black'></b>")
                finalword = Replace(finalword, "]", "]<font color = 'black'>")
                ' Renaming the tag to "<X " keeps the anchor text but stops the source anchors
                ' from rendering as links.
                finalword = Replace(finalword, "<A ", "<X ")
                finalword = Replace(finalword, vbCrLf, vbCrLf & "<br>")
                ' Text in parentheses is shown in blue. This runs after the other tags are
                ' inserted, and none of those contain parentheses.
                finalword = Replace(finalword, "(", "(<font color = 'blue'>")
                finalword = Replace(finalword, ")", "<font color = 'black'>)")
                finalword = Trim(finalword)
                finalword = Replace(finalword, "_", " ")
            Catch ex As Exception
            End Try
        Else
            newword = ""
        End If
        Dim BibleImage As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(492, BibleImage)
            ' The header image path comes from code 492. The 'KAD' anchor and the '#menu' link
            ' place this block inside a larger page.
            Dim debutDuFichier As String = "<a name = 'KAD'><a href = '#menu'><img alt = 'Keil & Delitzsh, Commentary on the Old Testament' src='" & BibleImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Keil & Delitzsh, Commentary on the Old Testament</font><font face = 'Gentium' size = '3'></b> "
            If newword = "" Then
                finalword = "<br>Aucune entrée."
            End If
            ' Any failure in the formatting above was swallowed, so the text is wrapped in
            ' whatever state it reached.
            finalword = debutDuFichier & "<br><font face= 'Gentium' size = '3'>" & finalword & "</b><font color = 'black'>"
            Dim DocumentTampon As String = ""
            Try
                ' Errors from Scripturize_Threading are ignored so that the document is still
                ' saved.
                Scripturize_Threading(finalword)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(494, DocumentTampon)
            ' The finished fragment is written to the path returned for code 494.
            fctNavigationGenerale.EnregistreCeDocument(finalword, DocumentTampon)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub
#End Region

#Region "Ajouter la documentation: eCAT"

    ''' <summary>
    ''' Expects the same three-letter abbreviation layout in mot as the other routines. The
    ''' abbreviation goes through DecodeAbrev and then LivresFRtoEN before the key is built.
    ''' </summary>
    Private Sub Ajouter_eCAT_Threading(ByVal mot As String)
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(380, EmplacementDuFichier)
        'récupérer le nom du livre 
        Dim NomDuVraiLivre As String = ""
        Dim UniquementPourLesIndexations As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(NomDuVraiLivre, UniquementPourLesIndexations)
        fctNavigationGenerale.LivresFRtoEN(NomDuVraiLivre, UniquementPourLesIndexations)
        Dim MonStream As StreamReader = New StreamReader(EmplacementDuFichier)
        Dim TemporaryString As String = ""
        ' For "Mat 5:3" the key is "@" + the converted abbreviation + " 5:3"; the source file
        ' marks entries with a leading "@".
        Dim mot1 As String = "@" & UniquementPourLesIndexations & Mid(mot, 4, mot.Length)
        Dim newword As String = ""
        Dim finalword As String = ""
        Dim VraisDocuments As String = ""
        fctNavigationGenerale.EmplacementDuFichier(144, VraisDocuments)
        Dim LeChapitreEstExact As Boolean = False
        Try
            While MonStream.Peek <> -1
                TemporaryString = MonStream.ReadLine()
                TemporaryString = Trim(TemporaryString)
                ' After the prefix match, the next character must not be a digit, so "@… 5:3"
                ' matches "@… 5:3" but not "@… 5:31".
                If Strings.Left(TemporaryString, mot1.Length) = mot1 AndAlso (TemporaryString.Length = mot1.Length OrElse Not Char.IsDigit(TemporaryString(mot1.Length))) Then
                    LeChapitreEstExact = True
                    ' Reading stops at end of file or at any line containing "@", which starts the
                    ' next entry. Exit Try also ends the outer scan, so only the first matching
                    ' entry is read.
                    While True
                        TemporaryString = MonStream.ReadLine
                        If TemporaryString Is Nothing Then Exit Try
                        If InStr(TemporaryString, "@") Then Exit Try
                        TemporaryString = Trim(TemporaryString)
                        If TemporaryString <> "" Then
                            ' Blank lines and lines containing "http" are skipped and do not
                            ' advance the alternation below.
                            If InStr(TemporaryString, "http") = 0 Then
                                ' LeChapitreEstExact is reused here as a toggle. Kept lines
                                ' alternate between a bold line with a "›" prefix and an indented
                                ' grey italic line.
                                If LeChapitreEstExact Then
                                    finalword = finalword & "<br><b>&#8250;&nbsp;" & TemporaryString & "</b>"
                                    LeChapitreEstExact = False
                                Else
                                    finalword = finalword & "<i>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<font color = 'grey'>" & TemporaryString & "<font color = 'black'></i>"
                                    LeChapitreEstExact = True
                                End If
                            End If
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonStream.Close()
        ' Unlike the KAD routine, there is no fallback to the header line; an entry with no kept
        ' lines counts as not found.
        If finalword <> "" Then
            newword = "x"
            'ajouter une reference bidon avec le mot "x" pour qu'il apparaisse dans les concordances
            Try
                finalword = Replace(finalword, vbCrLf, vbCrLf & "<br>")
                finalword = Replace(finalword, "_", " ")
            Catch ex As Exception
            End Try
        Else
            newword = ""
        End If
        Try
            ' The header image path is taken from code 382 just before it is used.
            fctNavigationGenerale.EmplacementDuFichier(382, VraisDocuments)
            Dim debutDuFichier As String = "<a name = 'eCAT'><a href = '#menu'><img alt = 'eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers' src='" & VraisDocuments & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers</font><font face = 'Gentium' size = '3'></b> "
            If newword = "" Then
                finalword = "<br>Aucune entrée."
            End If
            finalword = debutDuFichier & "<br><font face= 'Gentium' size = '3'>" & finalword & "</b><font color = 'black'>"
            Dim DocumentTampon As String = ""
            Try
                Scripturize_Threading(finalword)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(381, DocumentTampon)
            ' The fragment is saved to the path returned for code 381.
            fctNavigationGenerale.EnregistreCeDocument(finalword, DocumentTampon)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub
#End Region

#Region "Ajouter la documentation: LANGE"

    ''' <summary>
    ''' mot is expected to start with a book abbreviation followed by a space, e.g. "Rom 3". The
    ''' Testament returned by ATouNT decides which of two source files is read.
    ''' </summary>
    Private Sub Ajouter_LANGE_Threading(ByVal mot As String)
        Dim EmplacementDuFichier As String = ""
        Dim NomDuVraiLivre As String = ""
        Dim UniquementPourLesIndexations As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(NomDuVraiLivre, UniquementPourLesIndexations)
        'est-ce dans l'AT ou le NT? je ne peux pas utiliser fctVerificationLivre car il y'a un "." dans Johannes
        fctAnalyseMorphologique.ATouNT(NomDuVraiLivre, UniquementPourLesIndexations)
        ' New Testament references read the file for code 377; every other result reads code 376.
        If UniquementPourLesIndexations = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(377, EmplacementDuFichier)
        Else
            fctNavigationGenerale.EmplacementDuFichier(376, EmplacementDuFichier)
        End If
        ' "Phi" is replaced anywhere in mot, before the key is built.
        mot = Replace(mot, "Phi", "Php")
        Dim MonStream As StreamReader = New StreamReader(EmplacementDuFichier)
        Dim TemporaryString As String = ""
        ' "Rom 3" becomes "Rom_3. ". The trailing ". " keeps the key from matching lines for
        ' "Rom_3.1" or "Rom_31.".
        Dim mot1 As String = mot & "."
        mot1 = Replace(mot1, " ", "_")
        mot1 = mot1 & " "
        ' mot2 is everything up to and including the first underscore, e.g. "Rom_", and it marks
        ' the start of the next entry for the same book. If mot has no space, mot2 is empty, every
        ' line matches it, and reading stops right after the header line.
        Dim mot2 As String = Mid(mot1, 1, InStr(mot1, "_"))
        Dim newword As String = ""
        Dim finalword As String = ""
        Try
            While MonStream.Peek <> -1
                TemporaryString = MonStream.ReadLine()
                TemporaryString = Trim(TemporaryString)
                ' The matching line itself starts the passage, and the lines that follow are added
                ' until the next entry.
                If Strings.Left(TemporaryString, mot1.Length) = mot1 Then
                    finalword = TemporaryString
                    While True
                        TemporaryString = MonStream.ReadLine
                        If TemporaryString Is Nothing Then Exit Try
                        ' This test runs on the untrimmed line, while the header test above runs
                        ' on the trimmed one.
                        If Strings.Left(TemporaryString, mot2.Length) = mot2 Then Exit Try
                        TemporaryString = Trim(TemporaryString)
                        If TemporaryString <> "" Then
                            finalword = finalword & vbCrLf & TemporaryString
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonStream.Close()
        If finalword <> "" Then
            newword = "x"
            'ajouter une reference bidon avec le mot "x" pour qu'il apparaisse dans les concordances
            Try
                ' The text is blue from the start until the first "]" resets it to black.
                finalword = "<font color = 'blue'>" & finalword
                finalword = Replace(finalword, "]", "]<font color = 'black'>")
                ' Mid keeps InStr - 3 characters, so the "@", the two characters before it and
                ' everything after are dropped.
                If InStr(finalword, "@") Then
                    finalword = Mid(finalword, 1, InStr(finalword, "@") - 3)
                End If
                finalword = Replace(finalword, vbCrLf, vbCrLf & "<br>")
                finalword = Replace(finalword, "(", "(<font color = 'blue'>")
                finalword = Replace(finalword, ")", "<font color = 'black'>)")
                finalword = Trim(finalword)
                finalword = Replace(finalword, "_", " ")
            Catch ex As Exception
            End Try
        Else
            newword = ""
        End If
        Dim BibleImage As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(379, BibleImage)
            ' The header image path comes from code 379.
            Dim debutDuFichier As String = "<a name = 'LANGE'><a href = '#menu'><img alt = 'Lange, A Commentary on the Holy Scriptures' src='" & BibleImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Lange, A Commentary on the Holy Scriptures</font><font face = 'Gentium' size = '3'></b> "
            If newword = "" Then
                finalword = "<br>Aucune entrée."
            End If
            finalword = debutDuFichier & "<br><font face= 'Gentium' size = '3'>" & finalword & "<font color = 'black'>"
            Dim DocumentTampon As String = ""
            Try
                Scripturize_Threading(finalword)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(378, DocumentTampon)
            ' The fragment is saved to the path returned for code 378.
            fctNavigationGenerale.EnregistreCeDocument(finalword, DocumentTampon)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

#End Region

#Region "Ajouter la documentation: GVN"

    ''' <summary>
    ''' Toute la documentation de Glaire-Vigouroux (Notes ou Introductions)
    ''' </summary>
    Private Sub Ajouter_GVN_Threading(ByVal mot As String)
        ' Expects mot to start with a three-letter abbreviation followed by the chapter and verse,
        ' e.g. "Gen 3:5". Only a single note line is ever returned.
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(370, EmplacementDuFichier)
        Dim MonStream As StreamReader = New StreamReader(EmplacementDuFichier)
        Dim TemporaryString As String = ""
        Dim LireCeLivre As String = ""
        Dim UniquementPourLesIndexations As String = Mid(mot, 1, 3)
        ' DecodeAbrev fills LireCeLivre, and the code after "#" is built from it to find the
        ' book's section.
        fctNavigationGenerale.DecodeAbrev(LireCeLivre, UniquementPourLesIndexations)
        'le # est l'abréviation de Glaire-Vigouroux (1, 2 ou 3 caractères), voir les fichiers comme GVN02.txt
        Dim TempCode As String = "#" & LireCeLivre
        'la chaine de caractère de l'utilisateur
        Dim mot1 As String = Trim(Mid(mot, 4, mot.Length)) & " "
        ' "Gen 3:5" gives "3.5 ". The trailing space keeps it from matching a line that begins
        ' "3.50".
        mot1 = Replace(mot1, ":", ".")
        Dim newword As String = ""
        Dim finalword As String = ""
        Try
            While MonStream.Peek <> -1
                TemporaryString = MonStream.ReadLine()
                TemporaryString = Trim(TemporaryString)
                ' The first line containing the code opens the book's section, and the lines after
                ' it are searched for the verse.
                If InStr(TemporaryString, TempCode) <> 0 Then
                    'a commencé à trouver le bon livre
                    While True
                        TemporaryString = MonStream.ReadLine()
                        If TemporaryString Is Nothing Then Exit While
                        ' Any line containing "#" starts another section, so the search does not
                        ' go past the current book.
                        If InStr(TemporaryString, "#") <> 0 Then Exit While
                        ' The first line starting with the key becomes the whole result, and Exit
                        ' Try leaves both loops.
                        If Strings.Left(TemporaryString, mot1.Length) = mot1 Then
                            finalword = TemporaryString
                            Exit Try
                        End If
                    End While
                    ' If the section ends without a match, the outer scan stops too, so later
                    ' occurrences of the code are never examined.
                    Exit While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonStream.Close()
        If finalword <> "" Then
            newword = "x"
            'ajouter une reference bidon avec le mot "x" pour qu'il apparaisse dans les concordances
            Try
                finalword = Replace(finalword, "{", "<font color = 'green'><b>")
                finalword = Replace(finalword, "}", "<font color = 'black'></b>")
                finalword = Replace(finalword, "]", "]<font color = 'black'>")
                ' As in the LANGE routine, the text is cut so that the "@", the two characters
                ' before it and everything after are removed.
                If InStr(finalword, "@") Then
                    finalword = Mid(finalword, 1, InStr(finalword, "@") - 3)
                End If
                finalword = Replace(finalword, vbCrLf, vbCrLf & "<br>")
                finalword = Replace(finalword, "(", "(<font color = 'blue'>")
                finalword = Replace(finalword, ")", "<font color = 'black'>)")
                finalword = Trim(finalword)
                finalword = Replace(finalword, "_", " ")
            Catch ex As Exception
            End Try
        Else
            newword = ""
        End If
        Dim BibleImage As String = ""
        Try
            ' The header image path comes from code 372.
            fctNavigationGenerale.EmplacementDuFichier(372, BibleImage)
            Dim debutDuFichier As String = "<a name = 'GVN'><a href = '#menu'><img alt = 'Glaire-Vigouroux, Notes' src='" & BibleImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Glaire-Vigouroux, Notes</font><font face = 'Gentium' size = '3'></b> "
            If newword = "" Then
                finalword = "<br>Aucune entrée."
            End If
            finalword = debutDuFichier & "<br><font face= 'Gentium' size = '3'>" & finalword & "</b><font color = 'black'>"
            Dim DocumentTampon As String = ""
            Try
                ' Failures in Scripturize_Threading are ignored so that the fragment is still
                ' saved.
                Scripturize_Threading(finalword)
            Catch
            End Try
            fctNavigationGenerale.EmplacementDuFichier(371, DocumentTampon)
            ' The fragment is saved to the path returned for code 371.
            fctNavigationGenerale.EnregistreCeDocument(finalword, DocumentTampon)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

#End Region

End Class
