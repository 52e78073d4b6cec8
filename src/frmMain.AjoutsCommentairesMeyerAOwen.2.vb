' Each method turns a verse reference in mot into one HTML commentary section. It gets a source
' path from EmplacementDuFichier, reads that file line by line, and collects the text blocks that
' follow matching '@' heading lines. It then adds font and colour tags, passes the text through
' Scripturize_Threading, and writes it with EnregistreCeDocument to a second resolved location.
' Ajouter_ICCNT2_Threading and Ajouter_Alford2_Threading match chapter, exact-verse and
' verse-range headings, checking ranges with VerifSiMonVersetEstDansCeRange against another file
' read into memory, while Ajouter_OWEN_Threading matches only one exact heading under a fixed
' Hebrews book name. The methods share no fields; errors inside their Try blocks are either logged
' with BP_Log or ignored.
Imports System.Management
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Text.Encoding

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Méthodes"

    ''' <summary>
    ''' Expects mot as a three-character book abbreviation, a space and chapter:verse, for example
    ''' 'XYZ 8:28'. From it the method builds three keys: the chapter heading, the exact verse
    ''' heading and a chapter prefix for range headings. Lines under those headings go into two
    ''' buffers, which are merged into the saved section after the scan.
    ''' </summary>
    Private Sub Ajouter_ICCNT2_Threading(ByVal mot As String)
        'ajouter ICCNT2

        Dim myStreamReader As StreamReader
        Dim BuDonneesArtICCNT2 As String = "" 'Variable tampon d'ICCNT2
        Dim MotcleSiVerset As String = ""
        Dim NomDuLivre As String
        Dim CleVersetIccnt2 As String 'Toutes les clés de l'entrée ICCNT2 pour le verset de base
        ' Collects the lines under the chapter heading, for example '@Book 8'.
        Dim MotCleCommentaireBiblique As String = ""
        Dim BuEmplacementCommentBibl As String
        Dim BuTexteCommentBibl As String
        Dim TrouveVerset As Boolean
        ' Collects the lines under the exact verse heading and under any range heading that covers
        ' the verse.
        Dim MotCleAstuce As String
        Dim CleArticleIccnt2Base As String
        Dim BuVersetCheck As String

        Dim BuEmplacementICCNT2 As String = ""

        ' EmplacementDuFichier fills its second argument with a path, which is opened next. The
        ' opening happens before the Try, so an exception from the StreamReader constructor
        ' reaches the caller.
        EmplacementDuFichier(722, BuEmplacementICCNT2)

        myStreamReader = New StreamReader(BuEmplacementICCNT2)


        BuDonneesArtICCNT2 = ""
        MotcleSiVerset = ""

        ' DecodeAbrev and LivresFRtoEN rewrite NomDuLivre, which starts as the first three
        ' characters of mot. The resulting name is kept in BuLivre1 for the range branch.
        NomDuLivre = Mid(mot, 1, 3)
        DecodeAbrev(MotcleSiVerset, NomDuLivre)
        Dim BuLivre1 As String = ""
        LivresFRtoEN(MotcleSiVerset, NomDuLivre)

        BuLivre1 = NomDuLivre

        ' With the name rewritten to 'Book' and mot 'XYZ 8:28', this gives '@Book 8:28', and the
        ' next line cuts it before the colon to '@Book 8'.
        CleVersetIccnt2 = "@" & NomDuLivre & Mid(mot, 4, mot.Length)
        CleVersetIccnt2 = Mid(CleVersetIccnt2, 1, InStr(CleVersetIccnt2, ":") - 1)

        'Variables pour ajouter un commentaire biblique s'il y a lieu
        MotCleCommentaireBiblique = ""
        ' Full verse heading, '@Book 8:28' in the same example. BuVersetCheck keeps a copy of it.
        CleArticleIccnt2Base = "@" & NomDuLivre & Mid(mot, 4, mot.Length)
        BuVersetCheck = CleArticleIccnt2Base

        'Extraire le chapitre seulement pour la recherche des plages de versets
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim BuChapitreCheck As String = "@" & NomDuLivre & " " & mot & ":"
        'Remettre à vide avant boucle de lecture des données
        MotCleAstuce = ""

        Dim BuContenu As String = ""
        Dim BuEmplacement As String = ""

        ' The second file is read whole once, before the loop, so every range heading found reuses
        ' the same text.
        EmplacementDuFichier(24, BuEmplacement)

        Dim re As New System.IO.StreamReader(BuEmplacement)
        BuContenu = re.ReadToEnd
        re.Close()
        TrouveVerset = False
        Dim BuVersetActuel As String = ""

        Dim BulleBiblique As String
        ' Holds a heading line that ended an inner block, so the outer loop tests it before
        ' reading anything new.
        Dim LigneEnAttente As String = Nothing

        Try

            ' The loop also runs while a line is pending, even if Peek already reports the end of
            ' the stream. A Nothing handed back at the end of the file leaves LigneEnAttente
            ' empty, so the loop stops.
            While LigneEnAttente IsNot Nothing OrElse myStreamReader.Peek() <> -1

                If LigneEnAttente IsNot Nothing Then
                    BuDonneesArtICCNT2 = LigneEnAttente
                    LigneEnAttente = Nothing
                Else
                    BuDonneesArtICCNT2 = myStreamReader.ReadLine()
                End If
                ' Headings are compared only after trimming, so leading or trailing spaces in the
                ' file do not block a match.
                BuDonneesArtICCNT2 = Trim(BuDonneesArtICCNT2)

                ' Only an exact match on the chapter key '@Book 8' reaches this branch. '@Book
                ' 8:28' is caught by the next test instead.
                If BuDonneesArtICCNT2 = CleVersetIccnt2 Then

                    While True

                        ' A block runs until the next line containing '@' anywhere in it. That
                        ' closing line is handed back to the outer loop and tested there, so a
                        ' heading directly after a block can match. The end of the file also
                        ' stops this loop.
                        BuDonneesArtICCNT2 = myStreamReader.ReadLine()

                        If BuDonneesArtICCNT2 Is Nothing OrElse InStr(BuDonneesArtICCNT2, "@") <> 0 Then
                            LigneEnAttente = BuDonneesArtICCNT2
                            Exit While
                        End If

                        BuDonneesArtICCNT2 = Trim(BuDonneesArtICCNT2)

                        If BuDonneesArtICCNT2 <> "" Then

                            If BuDonneesArtICCNT2 <> "" Then
                                'Liste verset seulement
                                MotCleCommentaireBiblique = MotCleCommentaireBiblique + vbNewLine + BuDonneesArtICCNT2
                            End If

                        End If

                    End While


                ElseIf BuDonneesArtICCNT2 = CleArticleIccnt2Base Then
                    While True

                        ' Same stop rule as the chapter block: it ends on a line containing '@',
                        ' which is handed back to the outer loop.
                        BuDonneesArtICCNT2 = myStreamReader.ReadLine()

                        If BuDonneesArtICCNT2 Is Nothing OrElse InStr(BuDonneesArtICCNT2, "@") <> 0 Then
                            LigneEnAttente = BuDonneesArtICCNT2
                            Exit While
                        End If

                        BuDonneesArtICCNT2 = Trim(BuDonneesArtICCNT2)

                        ' A line containing ']' gets a bold green opener. Every stored line,
                        ' marked or not, is followed by closing bold and black tags.
                        If BuDonneesArtICCNT2 <> "" Then
                            'For Icccnt2
                            If InStr(BuDonneesArtICCNT2, "]") <> 0 Then
                                BuDonneesArtICCNT2 = "<b><font color = 'green'>" & BuDonneesArtICCNT2
                            End If
                            MotCleAstuce = MotCleAstuce + vbNewLine + BuDonneesArtICCNT2 + "</b><font color = 'black'>"
                        End If
                    End While

                ElseIf InStr(BuDonneesArtICCNT2, BuChapitreCheck) <> 0 And InStr(BuDonneesArtICCNT2, "-") <> 0 Then

                    ' A range heading such as '@Book 8:26-30' loses its '@', as does the verse
                    ' key, giving 'Book 8:26-30' and 'Book 8:28'.
                    BuDonneesArtICCNT2 = Replace(BuDonneesArtICCNT2, "@", "")
                    BuVersetActuel = Replace(CleArticleIccnt2Base, "@", "")

                    ' NomDuLivre is cleared and refilled by DecodeAbrev from MotcleSiVerset. The
                    ' name in BuLivre1 is then replaced by it in both strings before they are
                    ' compared. BuChapitreCheck was built earlier and does not change.
                    NomDuLivre = ""
                    DecodeAbrev(MotcleSiVerset, NomDuLivre)
                    BuDonneesArtICCNT2 = Replace(BuDonneesArtICCNT2, BuLivre1, NomDuLivre)
                    BuVersetActuel = Replace(BuVersetActuel, BuLivre1, NomDuLivre)

                    ' Compares the range and the verse using BuContenu and sets TrouveVerset.
                    VerifSiMonVersetEstDansCeRange(BuDonneesArtICCNT2, BuVersetActuel, BuContenu, TrouveVerset)

                    ' When the verse is outside the range, the block's lines go back to the outer
                    ' loop. Those lines contain no '@', so none of the three heading tests can
                    ' match them, and they are skipped.
                    If TrouveVerset = True Then

                        While True
                            BuDonneesArtICCNT2 = myStreamReader.ReadLine()

                            If BuDonneesArtICCNT2 Is Nothing OrElse InStr(BuDonneesArtICCNT2, "@") <> 0 Then
                                LigneEnAttente = BuDonneesArtICCNT2
                                Exit While
                            End If
                            BuDonneesArtICCNT2 = Trim(BuDonneesArtICCNT2)


                            If BuDonneesArtICCNT2 <> "" Then
                                'For Icccnt2
                                If InStr(BuDonneesArtICCNT2, "]") <> 0 Then
                                    BuDonneesArtICCNT2 = "<b><font color = 'green'>" & BuDonneesArtICCNT2
                                End If
                                MotCleAstuce = MotCleAstuce + vbNewLine + BuDonneesArtICCNT2 + "</b><font color = 'black'>"

                            End If

                        End While

                    End If

                End If

            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        ' Reached after the loop ends and also after a logged exception, because the Catch does
        ' not rethrow.
        myStreamReader.Close()


        'Ajoute le commentaire biblique s'il y a lieu
        If MotCleCommentaireBiblique <> "" Then
            ' Drops the leading '@', then puts a bold green heading with two em dashes before the
            ' chapter notes, for example '——Book 8'.
            CleVersetIccnt2 = Mid(CleVersetIccnt2, 2, CleVersetIccnt2.Length)
            MotCleCommentaireBiblique = "<b><br><font color = 'green'>&#8212;&#8212;" & CleVersetIccnt2 & "</b><br><font color = 'black'>" & MotCleCommentaireBiblique
        End If

        'Ajoute la note s'il y a lieu
        If MotCleAstuce <> "" Then

            BulleBiblique = "<b><font color = 'green'>&#8212;&#8212;" & Mid(CleArticleIccnt2Base, 2, BuVersetCheck.Length) & "<font color = 'black'></b>"

            ' Chapter notes are added, after the verse and range notes, only inside this If. When
            ' only chapter notes were found, MotCleAstuce stays empty and the section shows the
            ' no-entry text.
            If MotCleCommentaireBiblique <> "" Then
                MotCleAstuce = MotCleAstuce & "<br>" & MotCleCommentaireBiblique
            End If


        End If

        If MotCleAstuce <> "" Then 'si l'entrée est trouvée

            ' Used only as a found or not-found flag, checked after the formatting.
            BuTexteCommentBibl = "x"
            Try

                'Ajuster le contenu de l'entrée dictionnaire 'MotCleAstuce' s'il y a lieu
                MotCleAstuce = Replace(MotCleAstuce, "*", "")
                ' Closes the bold that was opened on lines containing ']'.
                MotCleAstuce = Replace(MotCleAstuce, "]", "]</b><font color = 'black'>")
                ' If InStr finds '@' at position p, Mid keeps p-3 characters. That drops the '@'
                ' and the two characters before it, which is the length of vbNewLine.
                If InStr(MotCleAstuce, "@") <> 0 Then
                    MotCleAstuce = Mid(MotCleAstuce, 1, InStr(MotCleAstuce, "@") - 3)
                End If
                ' Each stored line starts with vbNewLine, so each line, including the first, gets
                ' a leading <br>.
                MotCleAstuce = Replace(MotCleAstuce, vbNewLine, vbNewLine & "<br>")
                ' Text inside parentheses is shown in blue, and black is restored at the closing
                ' parenthesis.
                MotCleAstuce = Replace(MotCleAstuce, "(", "(<font color = 'blue'>")
                MotCleAstuce = Replace(MotCleAstuce, ")", "<font color = 'black'>)")
                ' Trim removes only spaces, so the leading vbNewLine added to each stored line
                ' stays in place.
                MotCleAstuce = Trim(MotCleAstuce)
                MotCleAstuce = Replace(MotCleAstuce, "_", " ")
            Catch

            End Try
        Else
            BuTexteCommentBibl = ""
        End If

        BuEmplacementCommentBibl = ""

        Try
            ' Path of the image shown in the section heading. The anchor named 'ICCNT' holds that
            ' image, which links back to '#menu'.
            EmplacementDuFichier(348, BuEmplacementCommentBibl)
            'Nom de l'image de point d'interrogation
            Dim LienRetour As String = "<a name = 'ICCNT'><a href = '#menu'><img alt = 'International Critical Commentary / New Testament' src='" & BuEmplacementCommentBibl & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  International Critical Commentary / New Testament</font><font face = 'Gentium' size = '3'></b> "

            If BuTexteCommentBibl = "" Then
                ' Placeholder used when nothing was found, so a section is still saved.
                MotCleAstuce = "<br>Aucune entrée."
            End If

            ' Final section: the heading link, a font opener, the content and closing tags.
            MotCleAstuce = LienRetour & "<br><font face= 'Gentium' size = '3'>" & MotCleAstuce & "</b><font color = 'black'>"

            Dim BuDonnees = ""

            Try
                ' Exceptions from Scripturize_Threading are ignored, so the document is still
                ' saved with or without its changes.
                Scripturize_Threading(MotCleAstuce)
            Catch ex As Exception

            End Try

            ' EmplacementDuFichier supplies the output location, and EnregistreCeDocument writes
            ' the assembled HTML there.
            EmplacementDuFichier(347, BuDonnees)
            EnregistreCeDocument(MotCleAstuce, BuDonnees)

        Catch ex As Exception
            BP_Log("frmMain.Ajouter_ICCNT2_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    Private Sub Ajouter_OWEN_Threading(ByVal mot As String)

        'Ajouter OWEN

        Dim myStreamReader As StreamReader
        Dim BuMot1 As String = "" 'Variable tampon
        Dim MotToutEApresSepctVirgule As String

        ' Everything after the first colon, '3' in the example.
        MotToutEApresSepctVirgule = Mid(mot, InStr(mot, ":") + 1, mot.Length)

        Dim BuEmplacement As String = ""

        EmplacementDuFichier(640, BuEmplacement)

        myStreamReader = New StreamReader(BuEmplacement)

        Dim MotClePasDoublon As String = ""
        Dim MotClePasDoublon1 As String = ""


        'Extraire le nom du livre
        MotClePasDoublon = Mid(mot, 4)
        'Extraire les chiffres du verset 1:1
        MotClePasDoublon = Mid(MotClePasDoublon, 1, InStr(MotClePasDoublon, ":") - 1)

        MotClePasDoublon1 = "@Hebrews " & Trim(MotClePasDoublon) & ":" & Trim(MotToutEApresSepctVirgule)

        MotClePasDoublon1 = Trim(MotClePasDoublon1)

        BuMot1 = ""

        Dim MotCleAstuce As String = ""
        Try

            ' The '@' line that ends a block is consumed inside the inner loop and never tested as
            ' a heading. The scan goes on to the end of the file, so every matching heading adds
            ' its block.
            While myStreamReader.Peek() <> -1


                BuMot1 = myStreamReader.ReadLine()

                ' The line is compared as read, without trimming, so a heading with surrounding
                ' spaces does not match.
                If BuMot1 = MotClePasDoublon1 Then

                    While True

                        BuMot1 = myStreamReader.ReadLine()

                        If BuMot1 Is Nothing OrElse InStr(BuMot1, "@") <> 0 Then
                            Exit While
                        End If

                        ' Lines are stored untrimmed, and blank lines are kept.
                        MotCleAstuce = MotCleAstuce + vbNewLine + BuMot1

                    End While


                End If
            End While

        Catch ex As Exception
            BP_Log("frmMain_Ajouter_OWEN_Threading : " & ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        myStreamReader.Close()

        Dim TexteCommentBibl As String

        If MotCleAstuce <> "" Then 'si l'entrée est trouvée

            TexteCommentBibl = "x"
            Try
                'Ajuster le contenu de l'entrée dictionnaire 'MotCleAstuce' s'il y a lieu
                MotCleAstuce = Replace(MotCleAstuce, "]", "]<font color = 'black'>")
                If InStr(MotCleAstuce, "@") <> 0 Then
                    MotCleAstuce = Mid(MotCleAstuce, 1, InStr(MotCleAstuce, "@") - 3)
                End If
                ' Each line break is followed by <br>, including the one before the first stored
                ' line.
                MotCleAstuce = Replace(MotCleAstuce, vbNewLine, vbNewLine & "<br>")
                MotCleAstuce = Replace(MotCleAstuce, "[", "[<font color = 'green'>")
                MotCleAstuce = Replace(MotCleAstuce, "]", "<font color = 'black'>]")
                MotCleAstuce = Replace(MotCleAstuce, "(", "(<font color = 'blue'>")
                MotCleAstuce = Replace(MotCleAstuce, ")", "<font color = 'black'>)")
                MotCleAstuce = Trim(MotCleAstuce)

            Catch

            End Try
        Else
            TexteCommentBibl = ""
        End If


        Dim EmplacementCommentBibl As String = ""

        Try
            ' Path of the heading image for the anchor named 'OWE', which links back to '#menu'.
            EmplacementDuFichier(641, EmplacementCommentBibl)
            'Nom de l'image de point d'interrogation
            Dim LienRetour As String = "<a name = 'OWE'><a href = '#menu'><img alt = 'Owen, Commentary on the Epistle to the Hebrews' src = '" & EmplacementCommentBibl & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Owen, Commentary on the Epistle to the Hebrews (6 vol.)</font><font face = 'Gentium' size = '3'></b> "

            If TexteCommentBibl = "" Then
                MotCleAstuce = "<br>Aucune entrée."
            End If

            ' Unlike the other two methods, no closing tags are added after the content.
            MotCleAstuce = LienRetour & "<br><font face= 'Gentium' size = '3'>" & MotCleAstuce

            Dim BuDonnees = ""

            Try
                ' Exceptions from this call are ignored, so the section is still saved.
                Scripturize_Threading(MotCleAstuce)
            Catch ex As Exception

            End Try

            ' Written to its own output location through EnregistreCeDocument.
            EmplacementDuFichier(642, BuDonnees)
            EnregistreCeDocument(MotCleAstuce, BuDonnees)

        Catch ex As Exception
            BP_Log("frmMain_Ajouter_OWEN_Threading : " & ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Parses mot and builds its keys as Ajouter_ICCNT2_Threading does, but with its own file
    ''' locations. It differs in four ways: a repeated verse heading is skipped, range notes have
    ''' their own buffer, a verse heading line is put before the verse notes, and chapter notes
    ''' alone are still shown.
    ''' </summary>
    Private Sub Ajouter_Alford2_Threading(ByVal mot As String)
        'ajouter Alford2

        Dim myStreamReader As StreamReader
        Dim BuDonneesArtALF As String = "" 'Variable tampon d'Alford
        Dim MotcleSiVerset As String = ""
        Dim NomDuLivre As String
        Dim CleVersetAlf As String 'Toutes les clés de l'entrée Alf pour le verset de base
        Dim MotCleCommentaireBiblique As String = ""
        Dim BuEmplacementCommentBibl As String
        Dim BuTexteCommentBibl As String
        Dim TrouveVerset As Boolean
        Dim MotCleAstuce As String
        Dim CleArticleAlfBase As String
        Dim BuVersetCheck As String

        Dim BuEmplacementALF As String = ""

        EmplacementDuFichier(723, BuEmplacementALF)

        myStreamReader = New StreamReader(BuEmplacementALF)


        BuDonneesArtALF = ""
        MotcleSiVerset = ""

        NomDuLivre = Mid(mot, 1, 3)
        DecodeAbrev(MotcleSiVerset, NomDuLivre)
        Dim BuLivre1 As String = ""
        LivresFRtoEN(MotcleSiVerset, NomDuLivre)

        BuLivre1 = NomDuLivre

        CleVersetAlf = "@" & NomDuLivre & Mid(mot, 4, mot.Length)
        CleVersetAlf = Mid(CleVersetAlf, 1, InStr(CleVersetAlf, ":") - 1)

        'Variables pour ajouter un commentaire biblique s'il y a lieu
        MotCleCommentaireBiblique = ""
        CleArticleAlfBase = "@" & NomDuLivre & Mid(mot, 4, mot.Length)
        BuVersetCheck = CleArticleAlfBase

        'Extraire le chapitre seulement pour la recherche des plages de versets
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim BuChapitreCheck As String = "@" & NomDuLivre & " " & mot & ":"
        'Remettre à vide avant boucle de lecture des données
        MotCleAstuce = ""

        Dim BuContenu As String = ""
        Dim BuEmplacement As String = ""

        EmplacementDuFichier(24, BuEmplacement)

        Dim re As New System.IO.StreamReader(BuEmplacement)
        BuContenu = re.ReadToEnd
        re.Close()
        TrouveVerset = False
        Dim BuVersetActuel As String = ""
        ' Range notes are kept apart from the exact-verse notes and appended after everything
        ' else.
        Dim BuMotCleAstuce As String = "" 'Notes des plages de versets

        Dim BulleBiblique As String
        Dim LigneEnAttente As String = Nothing
        Try

            While LigneEnAttente IsNot Nothing OrElse myStreamReader.Peek() <> -1

                If LigneEnAttente IsNot Nothing Then
                    BuDonneesArtALF = LigneEnAttente
                    LigneEnAttente = Nothing
                Else
                    BuDonneesArtALF = myStreamReader.ReadLine()
                End If
                BuDonneesArtALF = Trim(BuDonneesArtALF)

                ' Exact match on the chapter key, for example '@Book 8'.
                If BuDonneesArtALF = CleVersetAlf Then

                    While True

                        BuDonneesArtALF = myStreamReader.ReadLine()

                        If BuDonneesArtALF Is Nothing OrElse InStr(BuDonneesArtALF, "@") <> 0 Then
                            LigneEnAttente = BuDonneesArtALF
                            Exit While
                        End If

                        BuDonneesArtALF = Trim(BuDonneesArtALF)

                        If BuDonneesArtALF <> "" Then

                            If BuDonneesArtALF <> "" Then
                                'Liste verset seulement
                                MotCleCommentaireBiblique = MotCleCommentaireBiblique + vbNewLine + BuDonneesArtALF
                            End If

                        End If

                    End While


                ElseIf BuDonneesArtALF = BuVersetCheck Then
                    ' Collects the exact-verse block, which can continue past repeated copies of
                    ' its own heading.
                    While True

                        BuDonneesArtALF = myStreamReader.ReadLine()

                        ' Exact test on the trimmed line against the full verse key, so a repeated
                        ' heading for this verse is skipped instead of ending the block. It
                        ' runs before the '@' test, which would otherwise stop the block on that
                        ' line. Any other heading ends the block and is handed back to the outer loop.
                        If Trim(BuDonneesArtALF) = BuVersetCheck Then
                            Continue While
                        End If

                        If BuDonneesArtALF Is Nothing OrElse InStr(BuDonneesArtALF, "@") <> 0 Then
                            LigneEnAttente = BuDonneesArtALF
                            Exit While
                        End If

                        BuDonneesArtALF = Trim(BuDonneesArtALF)

                        ' Lines containing ']' get a bold green opener, and each stored line is
                        ' followed by closing tags.
                        If BuDonneesArtALF <> "" Then
                            If InStr(BuDonneesArtALF, "]") <> 0 Then
                                BuDonneesArtALF = "<b><font color = 'green'>" & BuDonneesArtALF
                            End If
                            MotCleAstuce = MotCleAstuce + vbNewLine + BuDonneesArtALF + "</b><font color = 'black'>"
                        End If
                    End While

                ElseIf InStr(BuDonneesArtALF, BuChapitreCheck) <> 0 And InStr(BuDonneesArtALF, "-") <> 0 Then

                    ' Turns the range heading and the verse key into bare references with the
                    ' re-decoded book name, as in Ajouter_ICCNT2_Threading, before the range
                    ' check.
                    BuDonneesArtALF = Replace(BuDonneesArtALF, "@", "")
                    BuVersetActuel = Replace(CleArticleAlfBase, "@", "")

                    NomDuLivre = ""
                    DecodeAbrev(MotcleSiVerset, NomDuLivre)
                    BuDonneesArtALF = Replace(BuDonneesArtALF, BuLivre1, NomDuLivre)
                    BuVersetActuel = Replace(BuVersetActuel, BuLivre1, NomDuLivre)

                    VerifSiMonVersetEstDansCeRange(BuDonneesArtALF, BuVersetActuel, BuContenu, TrouveVerset)

                    ' A block in range goes to BuMotCleAstuce. A block out of range is read line
                    ' by line by the outer loop and skipped.
                    If TrouveVerset = True Then

                        While True
                            BuDonneesArtALF = myStreamReader.ReadLine()

                            If BuDonneesArtALF Is Nothing OrElse InStr(BuDonneesArtALF, "@") <> 0 Then
                                LigneEnAttente = BuDonneesArtALF
                                Exit While
                            End If
                            BuDonneesArtALF = Trim(BuDonneesArtALF)


                            If BuDonneesArtALF <> "" Then
                                If InStr(BuDonneesArtALF, "]") <> 0 Then
                                    BuDonneesArtALF = "<b><font color = 'green'>" & BuDonneesArtALF
                                End If
                                BuMotCleAstuce = BuMotCleAstuce + vbNewLine + BuDonneesArtALF + "</b><font color = 'black'>"

                            End If

                        End While

                    End If

                End If

            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        myStreamReader.Close()


        'Ajoute le commentaire biblique s'il y a lieu
        If MotCleCommentaireBiblique <> "" Then
            ' Drops the '@' and puts an em-dash heading such as '——Book 8' before the chapter
            ' notes.
            CleVersetAlf = Mid(CleVersetAlf, 2, CleVersetAlf.Length)
            MotCleCommentaireBiblique = "<b><br><font color = 'green'>&#8212;&#8212;" & CleVersetAlf & "</b><br><font color = 'black'>" & MotCleCommentaireBiblique
        End If

        'Ajoute la note s'il y a lieu
        If MotCleAstuce <> "" Then

            ' Mid from position 2 drops the '@'. A length longer than what remains is clamped,
            ' giving '——Book 8:28' before the verse notes.
            BulleBiblique = "<b><font color = 'green'>&#8212;&#8212;" & Mid(CleArticleAlfBase, 2, BuVersetCheck.Length) & "<font color = 'black'></b>"
            MotCleAstuce = BulleBiblique & MotCleAstuce
            If MotCleCommentaireBiblique <> "" Then
                MotCleAstuce = MotCleAstuce & "<br>" & MotCleCommentaireBiblique
            End If


        Else
            ' Without verse notes, the chapter notes, which may be empty, become the whole
            ' content.
            MotCleAstuce = MotCleCommentaireBiblique
        End If

        ' Range notes go last. They are separated only by the vbNewLine that begins each stored
        ' line.
        If BuMotCleAstuce <> "" Then
            MotCleAstuce = MotCleAstuce & BuMotCleAstuce
        End If

        If MotCleAstuce <> "" Then 'si l'entrée est trouvée

            ' Found flag. The formatting that follows matches Ajouter_ICCNT2_Threading: asterisks
            ' removed, bold closed at ']', text cut at '@', line breaks, blue parentheses, spaces
            ' for underscores.
            BuTexteCommentBibl = "x"
            Try

                'Ajuster le contenu de l'entrée dictionnaire 'MotCleAstuce' s'il y a lieu
                MotCleAstuce = Replace(MotCleAstuce, "*", "")
                MotCleAstuce = Replace(MotCleAstuce, "]", "]</b><font color = 'black'>")
                ' Keeps the text up to three characters before the first '@', which drops the '@'
                ' and the two characters of a preceding vbNewLine.
                If InStr(MotCleAstuce, "@") <> 0 Then
                    MotCleAstuce = Mid(MotCleAstuce, 1, InStr(MotCleAstuce, "@") - 3)
                End If
                MotCleAstuce = Replace(MotCleAstuce, vbNewLine, vbNewLine & "<br>")
                MotCleAstuce = Replace(MotCleAstuce, "(", "(<font color = 'blue'>")
                MotCleAstuce = Replace(MotCleAstuce, ")", "<font color = 'black'>)")
                MotCleAstuce = Trim(MotCleAstuce)
                MotCleAstuce = Replace(MotCleAstuce, "_", " ")
            Catch

            End Try
        Else
            BuTexteCommentBibl = ""
        End If

        BuEmplacementCommentBibl = ""

        Try
            ' Heading image path for the anchor named 'ALF', which links back to '#menu'.
            EmplacementDuFichier(345, BuEmplacementCommentBibl)
            'Nom de l'image de point d'interrogation
            Dim LienRetour As String = "<a name = 'ALF'><a href = '#menu'><img alt = 'Alford, The Greek Testament' src='" & BuEmplacementCommentBibl & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alford, The Greek Testament</font><font face = 'Gentium' size = '3'></b> "

            If BuTexteCommentBibl = "" Then
                ' No-entry placeholder, used when neither verse, chapter nor range notes were
                ' found.
                MotCleAstuce = "<br>Aucune entrée."
            End If

            MotCleAstuce = LienRetour & "<br><font face= 'Gentium' size = '3'>" & MotCleAstuce & "</b><font color = 'black'>"

            Dim BuDonnees = ""

            Try
                ' Exceptions here are ignored so the save below still runs.
                Scripturize_Threading(MotCleAstuce)
            Catch ex As Exception

            End Try

            ' EnregistreCeDocument writes the section to the location supplied by
            ' EmplacementDuFichier.
            EmplacementDuFichier(344, BuDonnees)
            EnregistreCeDocument(MotCleAstuce, BuDonnees)

        Catch ex As Exception
            ' Logs errors from the path lookups, the assembly and the save, which ends the method
            ' without saving.
            BP_Log("frmMain.Ajouter_Alford2_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try


    End Sub

#End Region

End Class
