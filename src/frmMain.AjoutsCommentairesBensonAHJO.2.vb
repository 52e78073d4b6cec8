' Builds an HTML section for one verse reference from each of four commentary text files, and
' saves each section. Each method uses numeric codes with EmplacementDuFichier to get the source
' file, the banner image and the output path. It scans the source line by line for blocks headed
' by the verse, or by a range or chapter that holds it, and joins the kept lines. The joined text
' goes through the same run of Replace calls that add breaks and font colours, is put after a
' linked banner, passed to Scripturize_Threading and written with EnregistreCeDocument. The
' reference is split with Mid and InStr, so it is expected as a three-letter book abbreviation, a
' space, a chapter, a colon and a verse, such as "Rom 1:10".
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gathers two kinds of block from the "@"-headed source. Text under the verse's own heading
    ''' goes into SeriesDeVersets. Text under a dashed heading of the same chapter goes into
    ''' Commentaire, and is kept only when VerifSiMonVersetEstDansCeRange reports that the verse
    ''' lies inside that range. The verse text comes first in the result.
    ''' </summary>
    Private Sub Ajouter_Fairbairn_Threading(ByVal mot As String)
        Dim NomDuFichier As String = ""
        ' Code 750 gives the source file; 24 below gives the reference text for the range check,
        ' 752 the banner image and 751 the output file.
        EmplacementDuFichier(750, NomDuFichier)

        'Ouvrir le fichier en lecture
        Dim SR As New StreamReader(NomDuFichier)
        Dim Ligne As String = ""
        Dim OldTestamentNomComplet As String = ""
        Dim Abrev As String = Mid(mot, 1, 3)
        DecodeAbrev(OldTestamentNomComplet, Abrev)
        Dim LivreEN As String = ""
        ' Whatever Abrev holds after this call becomes LivreEN, the book name expected in the
        ' headings; it is later swapped out again for the range check.
        LivresFRtoEN(OldTestamentNomComplet, Abrev)
        LivreEN = Abrev
        '#Remove LivreEN from the "mot"
        Dim Mot_Avec_Arobase As String = "@" & Abrev & Mid(mot, 4, mot.Length)
        ' These two steps cut mot down to the chapter: "Rom 1:10" becomes "1:10", then "1". With
        ' no colon, InStr gives 0 and Mid gets a length of -1, which throws before the Try.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        ' Prefix shared by every heading of the same chapter, "@Rom 1:" in the example, used to
        ' spot range headings.
        Dim MotRecherche As String = "@" & Abrev & " " & mot & ":"
        Dim [Structure] As String = ""
        Dim Commentaire As String = ""
        Dim Emplacement2 As String = ""
        ' The reference text is read whole once, before the scan, and handed to every range check.
        EmplacementDuFichier(24, Emplacement2)
        Dim SR2 As New StreamReader(Emplacement2)
        Dim ChaineDeReference As String = SR2.ReadToEnd()
        SR2.Close()
        Dim VersetEstDansCeRange As Boolean = False
        Dim SeriesDeVersets As String = ""
        Dim ChapSectField As String = ""
        ' Set when a range block stops on a heading, so the next pass tests that heading instead
        ' of reading past it.
        Dim LigneDejaLue As Boolean = False
        Try
            Do While SR.Peek <> -1
                'Read each line.
                If LigneDejaLue Then LigneDejaLue = False Else Ligne = SR.ReadLine()
                Ligne = Trim(Ligne)
                'If we have a corresponding verse title and it is not a blank line
                If Ligne = Mot_Avec_Arobase Or (Ligne & " ") Like "*" & Mot_Avec_Arobase & "[!0-9]*" Then
                    ' A following "@" heading leaves through Exit Try, which ends the whole scan,
                    ' so later range blocks are not read. A line ending in a digit that holds a
                    ' colon, such as "Gal 3:5", ends only this block, and the scan goes on. Right
                    ' on an empty line returns "", so the non-short-circuit And raises no error.
                    Do
                        'Get the next line containing the commentary related to this verse
                        Ligne = SR.ReadLine()
                        'If another verse title, stop reading.
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Try
                        '@Rom 1:10
                        'If we reach the end of the paragraph  
                        'Gal 3:5
                        '8.
                        If IsNumeric(Microsoft.VisualBasic.Right(Ligne, 1)) And InStr(Ligne, ":") <> 0 And Ligne <> "" Then Exit Do
                        Ligne = Trim(Ligne)
                        If Ligne <> "" Then SeriesDeVersets = SeriesDeVersets & vbCrLf & Ligne
                    Loop
                End If

                '2Co 6.14@Rom 4.24Co 9
                'S'il y a une entrée pour notre verset
                If InStr(Ligne, MotRecherche) <> 0 And InStr(Ligne, "-") <> 0 Then
                    'S'il y a un tiret dans la référence trouvée
                    Ligne = Replace(Ligne, "@", "")
                    ' The heading and the verse both lose "@", then have LivreEN replaced by the
                    ' abbreviation DecodeAbrev gives for the full name, so both reach the range
                    ' check in the same form.
                    Dim Mot_avec_arobase_et_sans_espace As String = Replace(Mot_Avec_Arobase, "@", "")
                    'Le mot trouvé est-il dans le range de versets?
                    Abrev = ""
                    DecodeAbrev(OldTestamentNomComplet, Abrev)
                    Ligne = Replace(Ligne, LivreEN, Abrev)
                    Mot_avec_arobase_et_sans_espace = Replace(Mot_avec_arobase_et_sans_espace, LivreEN, Abrev)
                    ' The answer comes back through VersetEstDansCeRange and decides whether the
                    ' lines under this heading are kept.
                    VerifSiMonVersetEstDansCeRange(Ligne, Mot_avec_arobase_et_sans_espace, ChaineDeReference, VersetEstDansCeRange)
                    If VersetEstDansCeRange = True Then
                        Do
                            'Get the next line containing the commentary related to this verse
                            Ligne = SR.ReadLine()
                            ' Unlike the title block, a range block ends with Exit Do, so the scan
                            ' goes on and several matching ranges can be added to Commentaire. The
                            ' heading that ends it is tested again by the outer loop.
                            If Ligne Is Nothing Then Exit Do
                            If InStr(Ligne, "@") <> 0 Then LigneDejaLue = True : Exit Do
                            Ligne = Trim(Ligne)
                            If Ligne <> "" Then Commentaire = Commentaire & vbCrLf & Ligne
                        Loop

                    End If

                End If


            Loop

        Catch E As Exception
            ' Any read error ends the scan; what was gathered so far is still formatted and saved.
            BP_Log(E.Message & vbCrLf & E.Message & vbCrLf & E.StackTrace)
        End Try

        ' Reached after a normal end, after Exit Try and after a caught exception alike.
        SR.Close()
        ' For example, SeriesDeVersets vbCrLf & "A" and Commentaire vbCrLf & "B" give vbCrLf & "A"
        ' & vbCrLf & "B".
        If SeriesDeVersets <> "" Then Commentaire = SeriesDeVersets & Commentaire

        If Commentaire <> "" Then
            ' [Structure] only flags that text was found; left empty, it makes the body "Aucune
            ' entrée." further down.
            [Structure] = "x"
            ' Any failure here, such as an "@" in the first two characters giving Mid a negative
            ' length, is swallowed and leaves the text with only the replacements done so far.
            Try
                Commentaire = Replace(Commentaire, "*", "")
                Commentaire = Replace(Commentaire, "]", "]<font color = 'black'>")
                ' Cuts off at the first "@" and also drops the two characters before it: in "abc"
                ' & vbCrLf & "@X", "@" is at position 6, so Mid keeps 3 characters, "abc".
                If InStr(Commentaire, "@") <> 0 Then Commentaire = Mid(Commentaire, 1, InStr(Commentaire, "@") - 3)
                ' Every joined line starts with vbCrLf, so each gets a "<br>". The leading one
                ' survives Trim, which strips spaces only.
                Commentaire = Replace(Commentaire, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses turns blue after "(" and back to black just before ")".
                Commentaire = Replace(Commentaire, "(", "(<font color = 'blue'>")
                Commentaire = Replace(Commentaire, ")", "<font color = 'black'>)")
                Commentaire = Trim(Commentaire)
                Commentaire = Replace(Commentaire, "_", " ")
            Catch ex As Exception

            End Try

        Else
            [Structure] = ""
        End If

        Dim ImageLien As String = ""
        Try
            EmplacementDuFichier(752, ImageLien)
            ' The anchor name 'FAC' and the link to '#menu' tie this section into the page's menu.
            Dim Texte As String = "<a name = 'FAC'><a href = '#menu'><img alt = 'Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles ' src='" & ImageLien & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles </font><font face = 'Gentium' size = '3'></b> "

            If [Structure] = "" Then Commentaire = "<br>Aucune entrée."
            Commentaire = Texte & "<br><font face= 'Gentium' size = '3'>" & Commentaire & "</b><font color = 'black'>"

            Dim Emplacement As String = ""
            Try
                ' Exceptions from Scripturize_Threading are dropped, so the section is still saved
                ' when it fails.
                Scripturize_Threading(Commentaire)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(751, Emplacement)
            EnregistreCeDocument(Commentaire, Emplacement)

        Catch E As Exception
            BP_Log("frmMain.Ajouter_Fairbairn_Threading : " & E.Message & vbCrLf & E.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Works like Ajouter_Fairbairn_Threading with codes 663, 665 and 664, except in three ways.
    ''' The verse heading must equal "@" plus the reference exactly. Verse and range text both go
    ''' into SeriesDeVersets. A range block ends the whole scan at the next "@" line, so at most one
    ''' range block is kept.
    ''' </summary>
    Private Sub Ajouter_Benson_Threading(ByVal mot As String)
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(663, NomDuFichier)

        'Ouvrir le fichier en lecture
        Dim SR As New StreamReader(NomDuFichier)
        Dim Ligne As String = ""
        Dim OldTestamentNomComplet As String = ""
        Dim Abrev As String = Mid(mot, 1, 3)
        DecodeAbrev(OldTestamentNomComplet, Abrev)
        Dim LivreEN As String = ""
        LivresFRtoEN(OldTestamentNomComplet, Abrev)
        LivreEN = Abrev
        '#Remove LivreEN from the "mot"
        Dim Mot_Avec_Arobase As String = "@" & Abrev & Mid(mot, 4, mot.Length)

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim MotRecherche As String = "@" & Abrev & " " & mot & ":"
        Dim [Structure] As String = ""
        Dim Commentaire As String = ""
        Dim Emplacement2 As String = ""
        EmplacementDuFichier(24, Emplacement2)
        Dim SR2 As New StreamReader(Emplacement2)
        Dim ChaineDeReference As String = SR2.ReadToEnd()
        SR2.Close()
        Dim VersetEstDansCeRange As Boolean = False
        Dim SeriesDeVersets As String = ""
        Try
            Do While SR.Peek <> -1
                'Read each line.
                Ligne = SR.ReadLine()
                Ligne = Trim(Ligne)
                'If we have a corresponding verse title and it is not a blank line
                If Ligne = Mot_Avec_Arobase Then
                    Do
                        'Get the next line containing the commentary related to this verse
                        Ligne = SR.ReadLine()
                        'If another verse title, stop reading.
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Try
                        'If we reach the end of the paragraph  
                        If IsNumeric(Microsoft.VisualBasic.Right(Ligne, 1)) And InStr(Ligne, ":") <> 0 And Ligne <> "" Then Exit Do
                        Ligne = Trim(Ligne)
                        If Ligne <> "" Then SeriesDeVersets = SeriesDeVersets & vbCrLf & Ligne
                    Loop

                End If

                '2Co 6.14@Rom 4.24Co 9
                'S'il y a une entrée pour notre verset
                If InStr(Ligne, MotRecherche) <> 0 And InStr(Ligne, "-") <> 0 Then
                    'S'il y a un tiret dans la référence trouvée
                    Ligne = Replace(Ligne, "@", "")
                    Dim Mot_avec_arobase_et_sans_espace As String = Replace(Mot_Avec_Arobase, "@", "")
                    'Le mot trouvé est-il dans le range de versets?
                    Abrev = ""
                    DecodeAbrev(OldTestamentNomComplet, Abrev)
                    Ligne = Replace(Ligne, LivreEN, Abrev)
                    Mot_avec_arobase_et_sans_espace = Replace(Mot_avec_arobase_et_sans_espace, LivreEN, Abrev)
                    VerifSiMonVersetEstDansCeRange(Ligne, Mot_avec_arobase_et_sans_espace, ChaineDeReference, VersetEstDansCeRange)
                    If VersetEstDansCeRange = True Then
                        Do
                            'Get the next line containing the commentary related to this verse
                            Ligne = SR.ReadLine()
                            ' Exit Try here ends the scan itself, not just this block.
                            If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Try
                            Ligne = Trim(Ligne)
                            If Ligne <> "" Then SeriesDeVersets = SeriesDeVersets & vbCrLf & Ligne
                        Loop

                    End If

                End If


            Loop

        Catch E As Exception
            BP_Log(E.Message & vbCrLf & E.Message & vbCrLf & E.StackTrace)
        End Try

        SR.Close()


        ' Same formatting steps as in Ajouter_Fairbairn_Threading, applied to SeriesDeVersets.
        If SeriesDeVersets <> "" Then
            [Structure] = "x"
            Try
                SeriesDeVersets = Replace(SeriesDeVersets, "*", "")
                SeriesDeVersets = Replace(SeriesDeVersets, "]", "]<font color = 'black'>")
                If InStr(SeriesDeVersets, "@") <> 0 Then SeriesDeVersets = Mid(SeriesDeVersets, 1, InStr(SeriesDeVersets, "@") - 3)
                SeriesDeVersets = Replace(SeriesDeVersets, vbCrLf, vbCrLf & "<br>")
                SeriesDeVersets = Replace(SeriesDeVersets, "(", "(<font color = 'blue'>")
                SeriesDeVersets = Replace(SeriesDeVersets, ")", "<font color = 'black'>)")
                SeriesDeVersets = Trim(SeriesDeVersets)
                SeriesDeVersets = Replace(SeriesDeVersets, "_", " ")
            Catch ex As Exception

            End Try

        Else
            [Structure] = ""
        End If

        Dim ImageLien As String = ""
        Try
            EmplacementDuFichier(665, ImageLien)
            Dim Texte As String = "<a name = 'BEN'><a href = '#menu'><img alt = 'Joseph Benson, Bible Commentary' src='" & ImageLien & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Joseph Benson, Bible Commentary</font><font face = 'Gentium' size = '3'></b> "

            If [Structure] = "" Then SeriesDeVersets = "<br>Aucune entrée."
            SeriesDeVersets = Texte & "<br><font face= 'Gentium' size = '3'>" & SeriesDeVersets & "</b><font color = 'black'>"

            Dim Emplacement As String = ""
            Try
                ' Exceptions from Scripturize_Threading are dropped, so the section is still saved
                ' when it fails.
                Scripturize_Threading(SeriesDeVersets)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(664, Emplacement)
            EnregistreCeDocument(SeriesDeVersets, Emplacement)

        Catch E As Exception
            BP_Log("frmMain.Ajouter_Benson_Threading : " & E.Message & vbCrLf & E.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Headings in this source carry no "@": a trimmed line must equal the reference itself. Only
    ''' that verse's own blocks are gathered, with no range check. Codes 361, 363 and 362 give the
    ''' source, the image and the output.
    ''' </summary>
    Private Sub Ajouter_JFB_Threading(ByVal mot As String)
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(361, NomDuFichier)

        'Ouvrir le fichier en lecture
        Dim SR As New StreamReader(NomDuFichier)
        Dim Ligne As String = ""
        Dim OldTestamentNomComplet As String = ""
        Dim Abrev As String = Mid(mot, 1, 3)
        DecodeAbrev(OldTestamentNomComplet, Abrev)
        LivresFRtoEN(OldTestamentNomComplet, Abrev)
        ' "Rom 1:10" with Abrev "Rom" gives the heading "Rom 1:10".
        Dim MotRecherche As String = Abrev & Mid(mot, 4, mot.Length)
        Dim [Structure] As String = ""
        Dim Commentaire As String = ""

        Try
            Do While SR.Peek <> -1
                'Read each line.
                Ligne = SR.ReadLine()
                Ligne = Trim(Ligne)
                'If we have a corresponding verse title and it is not a blank line
                If Ligne = MotRecherche Then
                    ' A line with "@" ends the whole scan. A line ending in a digit and holding a
                    ' colon ends only this block, so a later identical heading adds another block.
                    Do
                        'Get the next line containing the commentary related to this verse
                        Ligne = SR.ReadLine()
                        'If another verse title, stop reading.
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Try
                        'If we reach the end of the paragraph  
                        If IsNumeric(Microsoft.VisualBasic.Right(Ligne, 1)) And InStr(Ligne, ":") <> 0 And Ligne <> "" Then Exit Do
                        Ligne = Trim(Ligne)
                        If Ligne <> "" Then Commentaire = Commentaire & vbCrLf & Ligne
                    Loop

                End If

            Loop

        Catch E As Exception
            BP_Log(E.Message & vbCrLf & E.Message & vbCrLf & E.StackTrace)
        End Try

        SR.Close()

        If Commentaire <> "" Then
            [Structure] = "x"
            Try
                Commentaire = Replace(Commentaire, "*", "")
                Commentaire = Replace(Commentaire, "]", "]<font color = 'black'>")
                If InStr(Commentaire, "@") <> 0 Then Commentaire = Mid(Commentaire, 1, InStr(Commentaire, "@") - 3)
                Commentaire = Replace(Commentaire, vbCrLf, vbCrLf & "<br>")
                Commentaire = Replace(Commentaire, "(", "(<font color = 'blue'>")
                Commentaire = Replace(Commentaire, ")", "<font color = 'black'>)")
                Commentaire = Trim(Commentaire)
                Commentaire = Replace(Commentaire, "_", " ")
            Catch ex As Exception

            End Try

        Else
            [Structure] = ""
        End If

        Dim ImageLien As String = ""
        Try
            EmplacementDuFichier(363, ImageLien)
            Dim Texte As String = "<a name = 'JFB'><a href = '#menu'><img alt = 'Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments' src='" & ImageLien & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Jamieson-Fausset-Brow, A Commentary on the Old and New Testaments</font><font face = 'Gentium' size = '3'></b> "

            If [Structure] = "" Then Commentaire = "<br>Aucune entrée."
            Commentaire = Texte & "<br><font face= 'Gentium' size = '3'>" & Commentaire & "</b><font color = 'black'>"

            Dim Emplacement As String = ""
            Try
                Scripturize_Threading(Commentaire)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(362, Emplacement)
            EnregistreCeDocument(Commentaire, Emplacement)

        Catch E As Exception
            BP_Log("frmMain.Ajouter_JFB_Threading : " & E.Message & vbCrLf & E.StackTrace)
        End Try

    End Sub


    ''' <summary>
    ''' Gathers a whole chapter rather than one verse. Every block whose "@" heading holds the
    ''' chapter prefix is kept, anywhere in the file. Codes 660, 662 and 661 give the source, the
    ''' image and the output.
    ''' </summary>
    Private Sub Ajouter_JNTC_Threading(ByVal mot As String)
        Dim NomDuFichier As String = ""
        Dim Chapitre As String = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        EmplacementDuFichier(660, NomDuFichier)
        'Ouvrir le fichier en lecture
        Dim SR As New StreamReader(NomDuFichier)
        Dim Ligne As String = ""
        Dim OldTestamentNomComplet As String = ""
        Dim Abrev As String = ""

        Dim LivreEN As String = ""
        Abrev = Mid(mot, 1, 3)
        DecodeAbrev(OldTestamentNomComplet, Abrev)
        ' Here the book name for the headings is taken from LivreEN as this call leaves it. Abrev
        ' only feeds DecodeAbrev and is then reused for the chapter.
        LivresFRtoEN(OldTestamentNomComplet, LivreEN)
        ' "Rom 1:10" becomes "1:10", then "1", so MotRecherche is "@" plus LivreEN plus " 1:".
        Abrev = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        Abrev = Mid(Abrev, 1, InStr(Abrev, ":") - 1)
        Dim MotRecherche As String = "@" & LivreEN & " " & Abrev & ":"
        Dim [Structure] As String = ""
        Dim Commentaire As String = ""
        Dim SeriesDeVersets As String = ""

        Try
            Do While SR.Peek <> -1
                'Read each line.
                Ligne = SR.ReadLine()

                ' The line is not trimmed, and InStr lets other text surround the prefix on the
                ' heading line.
                If InStr(Ligne, MotRecherche) <> 0 Then

                    Do
                        'Get the next line containing the commentary related to this verse
                        Ligne = SR.ReadLine()

                        ' End of file, or a heading of another chapter or book, ends the block.
                        ' That heading holds no MotRecherche, so the outer loop loses no match by
                        ' reading on past it.
                        If Ligne Is Nothing OrElse (InStr(Ligne, "@") <> 0 AndAlso InStr(Ligne, MotRecherche) = 0) Then Exit Do
                        ' A following header of the same chapter starts another block to keep.
                        If InStr(Ligne, MotRecherche) <> 0 Then Continue Do
                        Ligne = Trim(Ligne)
                        ' Lines starting with "CHAPTER" are dropped. Each kept line gets "<br>"
                        ' and vbCrLf in front, so the text starts with "<br>".
                        If Mid(Ligne, 1, 7) <> "CHAPTER" Then SeriesDeVersets = SeriesDeVersets & "<br>" & vbCrLf & Ligne
                    Loop

                End If

            Loop

        Catch E As Exception
            BP_Log(E.Message & vbCrLf & E.Message & vbCrLf & E.StackTrace)
        End Try

        SR.Close()
        Commentaire = SeriesDeVersets
        Commentaire = Replace(Commentaire, "_", " ")

        If Commentaire <> "" Then
            [Structure] = "x"
            Try
                ' Unlike the other three methods, "*" is not removed here.
                Commentaire = Replace(Commentaire, "]", "]<font color = 'black'>")
                If InStr(Commentaire, "@") <> 0 Then Commentaire = Mid(Commentaire, 1, InStr(Commentaire, "@") - 3)
                ' Each line already has "<br>" before its vbCrLf, so this gives two breaks per
                ' line: "<br>" & vbCrLf & "<br>" & text.
                Commentaire = Replace(Commentaire, vbCrLf, vbCrLf & "<br>")
                Commentaire = Replace(Commentaire, "(", "(<font color = 'blue'>")
                Commentaire = Replace(Commentaire, ")", "<font color = 'black'>)")
                Commentaire = Trim(Commentaire)
                ' Trim leaves the first "<br>" in place, so this drops it: "<br>" & vbCrLf &
                ' "<br>A" becomes vbCrLf & "<br>A".
                Commentaire = Mid(Commentaire, 5, Commentaire.Length)
                Commentaire = Replace(Commentaire, "_", " ")
            Catch ex As Exception

            End Try

        Else
            [Structure] = ""
        End If

        Dim ImageLien As String = ""
        Try
            EmplacementDuFichier(662, ImageLien)
            Dim Texte As String = "<a name = 'JNT'><a href = '#menu'><img alt = 'Jewish New Testament Commentary' src='" & ImageLien & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Jewish New Testament Commentary</font><font face = 'Gentium' size = '3'></b> "

            If [Structure] = "" Then Commentaire = "<br>Aucune entrée."
            ' Unlike the other three, nothing is appended after the body.
            Commentaire = Texte & "<br><font face= 'Gentium' size = '3'>" & Commentaire
            Dim Emplacement As String = ""
            Try
                Scripturize_Threading(Commentaire)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(661, Emplacement)
            ' The chapter section is written to the path behind code 661.
            EnregistreCeDocument(Commentaire, Emplacement)
        Catch E As Exception
            BP_Log("frmMain.Ajouter_JNTC_Threading : " & E.Message & vbCrLf & E.StackTrace)
        End Try

    End Sub


End Class
