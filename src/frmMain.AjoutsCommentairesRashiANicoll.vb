' Builds one HTML commentary section for each of four commentary sources, for the verse reference
' passed as mot. Each method gets a text file's path from
' fctNavigationGenerale.EmplacementDuFichier. It scans that file for "@" heading lines matching
' the reference, collects the lines under them, and wraps them in font tags. An empty result
' becomes "Aucune entrée.", and a header with an image linking back to '#menu' is put in front.
' The text then goes to Scripturize_Threading and is written by EnregistreCeDocument to a second
' path. Each method works only on its own local variables, and errors are logged through
' fctGestionDesErreurs.BP_Log or ignored.
Imports System
Imports System.Diagnostics
Imports System.Web
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Math
Imports System.Media
Imports System.Windows
Imports System.Windows.Forms

Imports Bible_Parser.frmMain



Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "LES COMPAGNONS DE ROUTE"


#Region "Rashi"
    ''' <summary>
    ''' mot is read as a three-character book abbreviation followed, from character 4, by chapter
    ''' and verse, so "Gen1:3" gives "1:3".
    ''' </summary>
    Private Sub Ajouter_Rashi_Threading(ByVal mot As String)

        'OUVRE LE FICHIER
        Dim MonFichier As String = ""
        Dim ongletEnChaine As String = Strings.Mid(mot, InStr(mot, ":") + 1, mot.Length)
        fctNavigationGenerale.EmplacementDuFichier(657, MonFichier)
        ' The reader is created outside any Try, so a missing or unreadable file raises out of
        ' this method to its caller.
        Dim MonFichierSource As New StreamReader(MonFichier)
        Dim TexteDuFichier As String = ""

        Dim MaLigneTemp As String = ""
        Dim MonOngletCourant As String = ""


        Dim abrev As String = ""
        Dim nomLivre As String = ""
        Dim nomLivreEN As String = ""
        ' The abbreviation goes through DecodeAbrev and then LivresFRtoEN, and the English name is
        ' what the heading is built from: with English name N and mot "Gen1:3", the heading sought
        ' is "@N1:3".
        abrev = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(nomLivre, abrev)
        fctNavigationGenerale.LivresFRtoEN(nomLivre, nomLivreEN)

        'AJOUTE LE "@"
        MonOngletCourant = "@" & nomLivreEN & Strings.Mid(mot, 4, mot.Length)

        'EXTRACTION DES VERSETS
        Dim VersetTrouve As String = ""
        Dim MonTexte As String = ""
        Dim MonTexteFinal As String = ""

        Try
            ' A heading must equal the untrimmed line exactly, and after a block ends the scan
            ' still runs to the end of the file.
            While MonFichierSource.Peek <> -1
                MaLigneTemp = MonFichierSource.ReadLine

                'Detecte le verset.
                If MaLigneTemp = MonOngletCourant Then
                    ' The block ends at end of file (Nothing) or at any line containing "@"; that
                    ' ending line is consumed here, so the outer loop never tests it as a heading.
                    Do
                        MaLigneTemp = MonFichierSource.ReadLine
                        If MaLigneTemp Is Nothing OrElse InStr(MaLigneTemp, "@") <> 0 Then Exit Do
                        MaLigneTemp = Trim(MaLigneTemp)
                        ' "Heb." opens a green Hebrew-font span and each ". " returns to black
                        ' Gentium: "Heb. x. y" becomes "Heb.<font color = 'green' face = 'SBL
                        ' Hebrew'> x. <font face = 'Gentium' size = '3' color = 'black'>y".
                        MaLigneTemp = Replace(MaLigneTemp, "Heb.", "Heb.<font color = 'green' face = 'SBL Hebrew'>")
                        MaLigneTemp = Replace(MaLigneTemp, ". ", ". <font face = 'Gentium' size = '3' color = 'black'>")
                        ' Each kept line gets "<br>" and a line break in front, so the collected
                        ' text starts with "<br>"; the Mid(…, 5) step below relies on that to drop
                        ' the first tag.
                        MonTexteFinal = MonTexteFinal & "<br>" & vbCrLf & MaLigneTemp
                    Loop
                End If
            End While
        Catch ex As Exception
            ' A read error is logged and ends the scan, but whatever was collected before it is
            ' still used.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonFichierSource.Close()
        MonTexte = MonTexteFinal
        MonTexte = Replace(MonTexte, "_", " ")
        Dim MonResultat As String = ""
        ' MonResultat is a flag, "x" when text was found and "" otherwise, and it later decides
        ' whether "Aucune entrée." replaces the text.
        If MonTexte = "" Then
            MonResultat = ""
        Else
            MonResultat = "x"
            Try
                MonTexte = Replace(MonTexte, "]", "]<font color = 'black'>")

                If InStr(MonTexte, "@") <> 0 Then
                    ' Keeps the text up to three characters before the first "@". With "@" at
                    ' position 10, Mid(…, 1, 7) keeps 7 characters. An "@" at position 1 or 2
                    ' gives a negative length, Mid throws, and the empty Catch keeps the text as
                    ' it stood.
                    MonTexte = Mid(MonTexte, 1, InStr(MonTexte, "@") - 3)
                End If
                ' Each stored line break already follows a "<br>", so consecutive lines end up
                ' separated by two breaks.
                MonTexte = Replace(MonTexte, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses turns blue, and the closing parenthesis switches back to
                ' black.
                MonTexte = Replace(MonTexte, "(", "(<font color = 'blue'>")
                MonTexte = Replace(MonTexte, ")", "<font color = 'black'>)")

                MonTexte = Trim(MonTexte)
                ' Trim removes only spaces, so the text still starts with the "<br>" added in the
                ' collection loop; dropping four characters removes it.
                MonTexte = Strings.Mid(MonTexte, 5, MonTexte.Length)
                MonTexte = Replace(MonTexte, "_", " ")
            Catch ex As Exception
            End Try
        End If

        'AJOUTE LE TITRE
        Dim monTitre As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(659, monTitre)


            ' The source's own no-commentary wording is treated as if no text had been found.
            If InStr(MonTexte, "No Commentary for this verse") <> 0 Then
                MonResultat = ""
            End If

            Dim titreComplet As String = "<a name = 'RAS'><a href = '#menu'><img alt = 'Rashi, Commentaire sur la Torah' src='" & monTitre & "' width='38' height='57' border = '0' /></a><b><font size = '4'>" & "  Rashi, Commentaire sur la Torah</font><font face = 'Gentium' size = '3'></b> "


            If MonResultat = "" Then MonTexte = "<br>Aucune entrée."
            ' The document is the header, a Gentium font tag, then either the collected text or
            ' "<br>Aucune entrée.".
            MonTexte = titreComplet & "<br><font face= 'Gentium' size = '3'>" & MonTexte

            'SCRIPTURIZE CE DOCUMENT
            Dim titreResultatSecondaire As String = ""
            Try
                ' Failures in Scripturize_Threading are ignored, so the document is still saved.
                Scripturize_Threading(MonTexte)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(658, titreResultatSecondaire)
            ' The output path comes from its own EmplacementDuFichier index, separate from the
            ' source and image indices.
            fctNavigationGenerale.EnregistreCeDocument(MonTexte, titreResultatSecondaire)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Rashi_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
#End Region


#Region "Schaffs Popular Commentary"
    ''' <summary>
    ''' Runs the same pipeline as the Rashi method. Here a verse also matches when it opens a range
    ''' heading, and back-to-back matching headings are all collected; no leading characters are cut
    ''' from the result.
    ''' </summary>
    Private Sub Ajouter_SchaffPopularCommentary_Threading(ByVal mot As String)

        'OUVRE LE FICHIER
        Dim MonFichier As String = ""
        Dim ongletEnChaine As String = Strings.Mid(mot, InStr(mot, ":") + 1, mot.Length)
        fctNavigationGenerale.EmplacementDuFichier(552, MonFichier)
        Dim MonFichierSource As New StreamReader(MonFichier)
        Dim TexteDuFichier As String = ""

        Dim MaLigneTemp As String = ""
        Dim MonOngletCourant As String = ""


        Dim abrev As String = ""
        Dim nomLivre As String = ""
        Dim nomLivreEN As String = ""
        abrev = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(nomLivre, abrev)
        fctNavigationGenerale.LivresFRtoEN(nomLivre, nomLivreEN)

        'AJOUTE LE "@"
        MonOngletCourant = "@" & nomLivreEN & Strings.Mid(mot, 4, mot.Length)

        ' The heading with a trailing "-" is searched anywhere in a line, so "@N3:4-6" matches for
        ' a mot ending in "3:4". "@N3:40-" does not match, since it doesn't contain "3:4-".
        Dim MonOngletMulti As String = "@" & nomLivreEN & Strings.Mid(mot, 4, mot.Length) & "-"
        'EXTRACTION DES VERSETS
        Dim VersetTrouve As String = ""
        Dim MonTexte As String = ""
        Dim MonTexteFinal As String = ""

        Dim lastMot As String = ""
        Dim finalLine As String = ""
        Try
            While MonFichierSource.Peek <> -1
                MaLigneTemp = MonFichierSource.ReadLine

                'Detecte le verset.
                Do While MaLigneTemp = MonOngletCourant Or InStr(MaLigneTemp, MonOngletMulti) <> 0
                    ' The Do While retests the "@" line that ended the previous block, so a
                    ' matching heading right after another is collected as well. At end of file
                    ' MaLigneTemp is Nothing, which matches neither pattern and ends the loop.
                    Do
                        MaLigneTemp = MonFichierSource.ReadLine
                        If MaLigneTemp Is Nothing OrElse InStr(MaLigneTemp, "@") <> 0 Then Exit Do
                        MaLigneTemp = Trim(MaLigneTemp)
                        ' A line whose fourth character is "_" keeps only its text after the first
                        ' ":", in green, and every "." becomes a switch to black: "abc_1:2. text"
                        ' becomes "<font color = 'green'>2<font color = 'black'> text".
                        If Mid(MaLigneTemp, 4, 1) = "_" Then
                            MaLigneTemp = "<font color = 'green'>" & Mid(MaLigneTemp, InStr(MaLigneTemp, ":") + 1, MaLigneTemp.Length)
                            MaLigneTemp = Replace(MaLigneTemp, ".", "<font color = 'black'>")
                        End If
                        finalLine = finalLine & "<br>" & vbCrLf & MaLigneTemp
                    Loop
                Loop
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonFichierSource.Close()
        MonTexte = finalLine
        MonTexte = Replace(MonTexte, "_", " ")
        Dim MonResultat As String = ""
        If MonTexte = "" Then
            MonResultat = ""
        Else
            MonResultat = "x"
            Try
                MonTexte = Replace(MonTexte, "]", "]<font color = 'black'>")

                If InStr(MonTexte, "@") <> 0 Then
                    MonTexte = Mid(MonTexte, 1, InStr(MonTexte, "@") - 3)
                End If
                MonTexte = Replace(MonTexte, vbCrLf, vbCrLf & "<br>")
                MonTexte = Replace(MonTexte, "(", "(<font color = 'blue'>")
                MonTexte = Replace(MonTexte, ")", "<font color = 'black'>)")

                MonTexte = Trim(MonTexte)
                MonTexte = Replace(MonTexte, "_", " ")
            Catch ex As Exception
            End Try
        End If

        'AJOUTE LE TITRE
        Dim monTitre As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(554, monTitre)

            Dim titreComplet As String = "<a name = 'SPC'><a href = '#menu'><img alt = 'Schaff, A Popular Commentary on the New Testament' src='" & monTitre & "' width='38' height='57' border = '0' /></a><b><font size = '4'>" & "  Schaff, A Popular Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "


            If MonResultat = "" Then MonTexte = "<br>Aucune entrée."
            MonTexte = titreComplet & "<br><font face= 'Gentium' size = '3'>" & MonTexte

            'SCRIPTURIZE CE DOCUMENT
            Dim titreResultatSecondaire As String = ""
            Try
                Scripturize_Threading(MonTexte)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(553, titreResultatSecondaire)
            fctNavigationGenerale.EnregistreCeDocument(MonTexte, titreResultatSecondaire)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_SchaffPopularCommentary_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
#End Region


#Region "BCB"
    ''' <summary>
    ''' Runs the same pipeline for its own file, but reads only the first matching block and skips
    ''' blank lines.
    ''' </summary>
    Private Sub Ajouter_BCB_Threading(ByVal mot As String)
        'OUVRE LE FICHIER
        Dim MonFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(358, MonFichier)
        Dim MonFichierSource As New StreamReader(MonFichier)
        Dim TexteDuFichier As String = ""

        Dim MaLigneTemp As String = ""
        Dim MonOngletCourant As String = ""

        Dim abrev As String = Strings.Mid(mot, 1, 3)
        ' The heading is built from abrev as it stands after these two calls, not from a separate
        ' English-name variable as in the other methods.
        fctNavigationGenerale.DecodeAbrev(MonOngletCourant, abrev)
        fctNavigationGenerale.LivresFRtoEN(MonOngletCourant, abrev)
        'AJOUTE LE "@"
        MonOngletCourant = "@" & abrev & Strings.Mid(mot, 4, mot.Length)

        'EXTRACTION DES VERSETS
        Dim VersetTrouve As String = ""
        Dim MonTexte As String = ""
        Dim MonTexteFinal As String = ""

        Try
            While MonFichierSource.Peek <> -1
                MaLigneTemp = MonFichierSource.ReadLine
                ' Lines are trimmed before the heading test, so surrounding spaces don't prevent a
                ' match.
                MaLigneTemp = Trim(MaLigneTemp)

                'Detecte le verset.
                If MaLigneTemp = MonOngletCourant Then
                    Do
                        MaLigneTemp = MonFichierSource.ReadLine
                        ' Exit Try leaves the whole scan at the first "@" line or at end of file,
                        ' so only one block is read; the Catch is skipped and the reader is still
                        ' closed below.
                        If MaLigneTemp Is Nothing OrElse InStr(MaLigneTemp, "@") <> 0 Then Exit Try
                        MaLigneTemp = Trim(MaLigneTemp)
                        ' A non-blank line opens green bold, and each "." closes the bold and
                        ' switches to black: "1. text" becomes "<font color = 'green'><b>1.<font
                        ' color = 'black'></b> text".
                        If MaLigneTemp <> "" Then
                            MaLigneTemp = "<font color = 'green'><b>" & MaLigneTemp
                            MaLigneTemp = Replace(MaLigneTemp, ".", ".<font color = 'black'></b>")
                            ' Lines are joined with a bare line break. The later break-to-"<br>"
                            ' replacement turns each one into a visible break, including the one
                            ' before the first line.
                            MonTexteFinal = MonTexteFinal & vbCrLf & MaLigneTemp
                        End If
                    Loop
                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonFichierSource.Close()
        Dim MonResultat As String = ""
        If MonTexteFinal <> "" Then
            MonResultat = "x"
            Try
                MonTexteFinal = "<font color = 'blue'>" & MonTexteFinal
                MonTexteFinal = Replace(MonTexteFinal, "]", "]<font color = 'black'>")

                If InStr(MonTexteFinal, "@") <> 0 Then
                    MonTexteFinal = Mid(MonTexteFinal, 1, InStr(MonTexteFinal, "@") - 3)
                End If
                MonTexteFinal = Replace(MonTexteFinal, vbCrLf, vbCrLf & "<br>")
                MonTexteFinal = Replace(MonTexteFinal, "(", "(<font color = 'blue'>")
                MonTexteFinal = Replace(MonTexteFinal, ")", "<font color = 'black'>)")
                MonTexteFinal = Trim(MonTexteFinal)
                MonTexteFinal = Replace(MonTexteFinal, "_", " ")
            Catch ex As Exception
            End Try

        Else
            MonResultat = ""

        End If

        'AJOUTE LE TITRE
        Dim monTitre As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(360, monTitre)
            Dim titreComplet As String = "<a name = 'BCB'><a href = '#menu'><img alt = 'Bullinger, The Companion Bible' src='" & monTitre & "' width='38' height='57' border = '0' /></a><b><font size = '4'>" & "  Bullinger, The Companion Bible</font><font face = 'Gentium' size = '3'></b> "


            If MonResultat = "" Then MonTexteFinal = "<br>Aucune entrée."

            ' The trailing "</b>" and black font close any bold or colour span still open, such as
            ' one from a kept line that had no ".".
            MonTexteFinal = titreComplet & "<br><font face= 'Gentium' size = '3'>" & MonTexteFinal & "</b><font color = 'black'>"


            'SCRIPTURIZE CE DOCUMENT
            Dim titreResultatSecondaire As String = ""
            Try
                Scripturize_Threading(MonTexteFinal)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(359, titreResultatSecondaire)
            fctNavigationGenerale.EnregistreCeDocument(MonTexteFinal, titreResultatSecondaire)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_BCB_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
#End Region

#Region "NICOLL"
    ''' <summary>
    ''' Sections here cover a whole chapter, and comments inside them start with "Ver." or "Vv."
    ''' labels. Only label lines whose verse or range covers mot are kept, with the label shown in
    ''' red.
    ''' </summary>
    Private Sub Ajouter_NICOLL_Threading(ByVal mot As String)

        'OUVRE LE FICHIER
        Dim MonFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(355, MonFichier)
        Dim MonVraieOngletDansNicoll As String = mot
        Dim TexteDuFichier As String = ""
        Dim MaLigneTemp As String = ""
        ' For mot "Abc5:3" the heading is "@Abc5:1-99", matched anywhere in a line, and
        ' VersetRecherche starts as "3". A mot with no ":" gives Mid a length of -1, which throws
        ' outside any Try.
        Dim MonOngletCourant As String = "@" & Strings.Mid(mot, 1, InStr(mot, ":") - 1) & ":1-99"
        Dim VersetRecherche As String = Strings.Mid(mot, InStr(mot, ":") + 1, mot.Length)
        Dim VersetRecherche1 As String = "Ver. " & VersetRecherche & "."
        Dim VersetRecherche2 As String = "Vv. " & VersetRecherche & "-"
        Dim VersetRecherche3 As String = "Vv. " & VersetRecherche & ","

        'EXTRACTION DES VERSETS
        Dim MonTexte As String = ""
        Dim MonTexteFinal As String = ""
        Dim MonBooleen As Boolean = False
        Dim VersetCetteFois As String = ""

        'ON CALIBRE LE TEXTE NICCOL AFIN DE CORRIGER CERTAINES ERREURS
        Dim MonTexteNicoll As String = ""
        Dim MonFichierNicoll As String = ""
        ' This second file is read in full once and then passed to VerifSiMonVersetEstDansCeRange
        ' for every label checked.
        fctNavigationGenerale.EmplacementDuFichier(24, MonFichierNicoll)
        Dim MonFichiersourceNicoll As New StreamReader(MonFichierNicoll)
        MonTexteNicoll = MonFichiersourceNicoll.ReadToEnd
        MonFichiersourceNicoll.Close()
        Dim MonFichierSource As New StreamReader(MonFichier)

        Dim VraieOngletVraiment As String = ""
        Try
            While MonFichierSource.Peek <> -1
                MaLigneTemp = MonFichierSource.ReadLine
                MaLigneTemp = Trim(MaLigneTemp)

                'Detecte le verset.
                If InStr(MaLigneTemp, MonOngletCourant) <> 0 Then
                    'On cree une vraie ongletCOurante.
                    Do

                        ' After the chapter heading, lines are read until end of file or the next
                        ' "@" line. Both leave the whole scan through Exit Try, so only the first
                        ' matching chapter is examined.
                        MaLigneTemp = MonFichierSource.ReadLine
                        If MaLigneTemp Is Nothing Then Exit Try
                        MaLigneTemp = Trim(MaLigneTemp)
                        ' Comma lists become ranges so a label parses as one token: "Vv. 3, 4.
                        ' text" becomes "Vv. 3-4. text".
                        MaLigneTemp = Replace(MaLigneTemp, ", 1", "-1")
                        MaLigneTemp = Replace(MaLigneTemp, ", 2", "-2")
                        MaLigneTemp = Replace(MaLigneTemp, ", 3", "-3")
                        MaLigneTemp = Replace(MaLigneTemp, ", 4", "-4")
                        MaLigneTemp = Replace(MaLigneTemp, ", 5", "-5")
                        MaLigneTemp = Replace(MaLigneTemp, ", 6", "-6")
                        MaLigneTemp = Replace(MaLigneTemp, ", 7", "-7")
                        MaLigneTemp = Replace(MaLigneTemp, ", 8", "-8")
                        MaLigneTemp = Replace(MaLigneTemp, ", 9", "-9")

                        If InStr(MaLigneTemp, "@") <> 0 Then Exit Try

                        ' Lines without "Vv." or "Ver." are read but never added to the result.
                        If InStr(MaLigneTemp, "Vv.") <> 0 Or InStr(MaLigneTemp, "Ver.") <> 0 Then
                            ' Takes the text between the first and second "." and cuts it at the
                            ' first space: "Ver. 3. Blessed" gives "3" and "Vv. 3-4. text" gives
                            ' "3-4". A label line with no second "." makes Mid throw; the Catch
                            ' logs it and the scan stops.
                            VraieOngletVraiment = Mid(MaLigneTemp, InStr(MaLigneTemp, ".") + 1)
                            VraieOngletVraiment = Trim(Mid(VraieOngletVraiment, 1, InStr(VraieOngletVraiment, ".") - 1))
                            If InStr(VraieOngletVraiment, " ") <> 0 Then
                                VraieOngletVraiment = Mid(VraieOngletVraiment, 1, InStr(VraieOngletVraiment, " ") - 1)
                            End If
                            ' Rebuilds a full reference such as "Abc5:3-4" and drops an a, b or c
                            ' letter before "-", so "Abc5:3b-5" becomes "Abc5:3-5".
                            VersetRecherche = Mid(mot, 1, InStr(mot, ":")) & Trim(VraieOngletVraiment)
                            VersetRecherche = Replace(VersetRecherche, "a-", "-")
                            VersetRecherche = Replace(VersetRecherche, "b-", "-")
                            VersetRecherche = Replace(VersetRecherche, "c-", "-")
                            'ici le recherche dans le texte de nicoll

                            VerifSiMonVersetEstDansCeRange(VersetRecherche, MonVraieOngletDansNicoll, MonTexteNicoll, MonBooleen)
                            ' MonBooleen is tested right after the range check; an exact match
                            ' with mot also sets it, as with label "3" for mot "Abc5:3".
                            If VersetRecherche = MonVraieOngletDansNicoll Then MonBooleen = True

                            ' Every occurrence of the label followed by "." is wrapped in red and
                            ' then black, so "Ver. 3. Blessed" becomes "Ver. <font color =
                            ' 'red'>3.</font><font color = 'black'> Blessed".
                            If MonBooleen = True Then
                                'ON MARQUE EN ROUGE CE VERSET
                                MaLigneTemp = Replace(MaLigneTemp, VraieOngletVraiment & ".", "<font color = 'red'>" & VraieOngletVraiment & ".</font><font color = 'black'>")
                                ' The flag is reset after each kept line, so the next label starts
                                ' from False.
                                MonTexteFinal = MonTexteFinal & vbCrLf & MaLigneTemp
                                MonBooleen = False
                            End If
                        End If

                    Loop
                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        MonFichierSource.Close()
        Dim MonResultat As String = ""
        If MonTexteFinal <> "" Then
            MonResultat = "x"
            Try
                MonTexteFinal = "<font color = 'blue'>" & MonTexteFinal
                MonTexteFinal = Replace(MonTexteFinal, "]", "]<font color = 'black'>")

                If InStr(MonTexteFinal, "@") <> 0 Then
                    MonTexteFinal = Mid(MonTexteFinal, 1, InStr(MonTexteFinal, "@") - 3)
                End If
                MonTexteFinal = Replace(MonTexteFinal, vbCrLf, vbCrLf & "<br>")
                MonTexteFinal = Replace(MonTexteFinal, "(", "(<font color = 'blue'>")
                MonTexteFinal = Replace(MonTexteFinal, ")", "<font color = 'black'>)")
                ' Unlike the other methods, each "." here is also followed by a black font tag.
                MonTexteFinal = Replace(MonTexteFinal, ".", ".<font color = 'black'>")

                MonTexteFinal = Trim(MonTexteFinal)
                MonTexteFinal = Replace(MonTexteFinal, "_", " ")
            Catch ex As Exception
            End Try
        Else
            MonResultat = ""
        End If

        'AJOUTE LE TITRE
        Dim monTitre As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(357, monTitre)
            Dim titreComplet As String = "<a name = 'NICOLL'><a href = '#menu'><img alt = 'Nicoll, The Expositors Greek Testament' src='" & monTitre & "' width='38' height='57' border = '0' /></a><b><font size = '4'>" & "  Nicoll, The Expositor's Greek Testament</font><font face = 'Gentium' size = '3'></b> "


            If MonResultat = "" Then MonTexteFinal = "<br>Aucune entrée."
            MonTexteFinal = titreComplet & "<br><font face= 'Gentium' size = '3'>" & MonTexteFinal


            'SCRIPTURIZE CE DOCUMENT
            Dim titreResultatSecondaire As String = ""
            Try
                Scripturize_Threading(MonTexteFinal)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(356, titreResultatSecondaire)
            fctNavigationGenerale.EnregistreCeDocument(MonTexteFinal, titreResultatSecondaire)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_NICOLL_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
#End Region

#End Region

  End Class
