' Builds three HTML fragments for a reference form: a table of geographic atlas pictures, a table
' of biblical character pictures, and a Treasury of Scriptural Knowledge (enhanced) section for
' one verse. Each method finds its input and output paths through numbered EmplacementDuFichier
' lookups, reads a line-based list or data file, and builds HTML from that text. The two picture
' builders fill the per-figure template 193 (placeholders lien_image and titre_image) once per
' entry, then put page template 192 and a header linked to '#menu' in front of the table.
' Ajouter_TSKe formats each text line it keeps through MiseEnForme_TSKe, which turns underscore
' tokens into in-page LSG links. Every method writes its result with EnregistreCeDocument, and
' most exceptions are swallowed, so the output holds whatever was gathered before a failure.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads place names, one per line, from list 426 and turns each name that has a matching .jpg
    ''' in image folder 128 into a table cell. The page goes to output 191.
    ''' </summary>
    Sub Ajouter_AtlasExegese()


        Dim Chemin As String = ""

        EmplacementDuFichier(426, Chemin)

        Dim Lecteur As New StreamReader(Chemin)

        Dim Ligne As String = ""


        'Sert aussi plus tard
        Dim ListeNomsImages As String = ""

        Dim Description As String = ""

        Dim Titre As String = ""

        Dim ListeFigures As String = ""

        Dim TitreABP As String = ""


        Dim Gabari As String = ""

        Dim Contenu As String = ""

        Dim Emplacement As String = ""


        EmplacementDuFichier(192, Gabari)

        ' Only the path of the per-figure template is kept here; the file is opened again for
        ' every list line, so each figure starts from a fresh copy with its placeholders still in
        ' place.
        EmplacementDuFichier(193, Contenu)


        Dim Lecteur2 As New StreamReader(Gabari)


        Gabari = Lecteur2.ReadToEnd()

        Lecteur2.Close()


        Dim ImageCar As String = ""


        Try


            ' Any exception raised in this loop ends it silently, and the figures gathered so far
            ' are still written.
            While Lecteur.Peek <> -1

                Ligne = Lecteur.ReadLine


                TitreABP = Ligne

                Ligne.ToLower()

                ' Reading stops at a line that is exactly "Aucune entrée"; the comparison is
                ' case-sensitive and the line is not trimmed.
                If Ligne = "Aucune entrée" Then Exit Try


                Dim Lecteur4 As New StreamReader(Contenu)

                Dim Contenu2 As String = Lecteur4.ReadToEnd()

                Lecteur4.Close()


                Titre = Ligne
                TitreABP = Ligne

                ' Each name is added with a leading "|"; later code only tests whether this list
                ' is empty.
                ListeNomsImages = ListeNomsImages & "|" & Trim(Ligne)

                ImageCar = Microsoft.VisualBasic.Mid(TitreABP, 1, 1).ToUpper & Microsoft.VisualBasic.Mid(TitreABP, 2, TitreABP.Length).ToLower


                EmplacementDuFichier(128, Emplacement)

                ' Worked example: "Jérusalem 2_b" becomes "Jérusalem 2", so the path is
                ' folder\Jérusalem 2.jpg before the numeric suffix is removed below.
                If InStr(Ligne, "_") Then Ligne = Microsoft.VisualBasic.Mid(Ligne, 1, InStr(Ligne, "_") - 1)

                Emplacement = Emplacement & "\" & Ligne & ".jpg"
                ' When that file does not exist, the whole path is cut before its first
                ' underscore, and the underscore may also lie in the folder part.
                If File.Exists(Emplacement) = False AndAlso InStr(Emplacement, "_") Then
                    Emplacement = Microsoft.VisualBasic.Mid(Emplacement, 1, InStr(Emplacement, "_") - 1)
                End If
                ' Numbered variants share one picture: folder\Jérusalem 2.jpg becomes
                ' folder\Jérusalem.jpg. Only suffixes 1 to 4 are handled.
                Emplacement = Replace(Emplacement, " 1.", ".")
                Emplacement = Replace(Emplacement, " 2.", ".")
                Emplacement = Replace(Emplacement, " 3.", ".")
                Emplacement = Replace(Emplacement, " 4.", ".")

                ' The same suffix comes off the caption, so the figure is titled "Jérusalem".
                If Ligne.EndsWith(" 1") Then Ligne = Microsoft.VisualBasic.Left(Ligne, Ligne.Length - 2)
                If Ligne.EndsWith(" 2") Then Ligne = Microsoft.VisualBasic.Left(Ligne, Ligne.Length - 2)
                If Ligne.EndsWith(" 3") Then Ligne = Microsoft.VisualBasic.Left(Ligne, Ligne.Length - 2)
                If Ligne.EndsWith(" 4") Then Ligne = Microsoft.VisualBasic.Left(Ligne, Ligne.Length - 2)

                'pour les images de l'exégèse
                Dim Contenu3 As String = Replace(Replace(Contenu2, "lien_image", Emplacement), "titre_image", Ligne)


                ' A cell is added only when the picture exists, but the name was already added to
                ' ListeNomsImages above.
                If File.Exists(Emplacement) Then
                    'pour la table des figures
                    Contenu3 = "<td width=''>" & Contenu3 & "</td>"

                    ListeFigures = ListeFigures & " " & Contenu3


                End If

            End While
        Catch ex As Exception

        End Try
Exit_Ajouter_AtlasExegese:

        Lecteur.Close()


        'figures
        If ListeFigures = "" Then
            EmplacementDuFichier(191, Chemin)
            EnregistreCeDocument(ListeFigures, Chemin)
            Exit Sub
        End If

        ListeFigures = "<table width='' border='0'>" & ListeFigures & " </tr></table>"

        Dim TitreAtlasExegese As String = ""

        Try
            EmplacementDuFichier(190, TitreAtlasExegese)


            Dim Entete As String = "<a name = 'Atlas'><a href = '#menu'>" _
            & "<img alt = 'Atlas' src='" & TitreAtlasExegese & "' width='38' height='57' border = '0' /></a>" _
            & "<b><font size = '4'>  Atlas géographique</font><font face = 'Gentium' size = '3'></b> "

            If ListeNomsImages = "" Then
                ListeFigures = "<br>" & "Aucune entrée."
            End If

            ' The final order is page template, then the 'Atlas' anchor header with image 190,
            ' then the figure table.
            ListeFigures = Gabari & Entete & ListeFigures

            Dim Sortie As String = ""

            EmplacementDuFichier(191, Sortie)

            EnregistreCeDocument(ListeFigures, Sortie)

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Builds the table of character pictures for the verse currently shown in frmMain, reading
    ''' list 429 and writing to output 427.
    ''' </summary>
    Sub Ajouter_PersonnagesExegese()


        Dim Chemin As String = ""

        Dim LivreAAtteindre As String = frmMain.cboLivres.Text
        Dim ChapitreAAtteindre As String = frmMain.txtChapitre.Text
        Dim VersetAAtteindre As String = frmMain.txtVerset.Text

        Dim Tableau() As String = Nothing
        Dim Emplacement As String = ""
        Dim PasBesoinIntervalle As Boolean = True
        ' This runs with the book, chapter and verse from frmMain before list 429 is opened.
        AfficherPersonnagesBibliques(LivreAAtteindre, ChapitreAAtteindre, VersetAAtteindre, Tableau, Emplacement, PasBesoinIntervalle)


        EmplacementDuFichier(429, Chemin)

        Dim Lecteur As New StreamReader(Chemin)

        Dim Ligne As String = ""


        'Sert aussi plus tard
        Dim ListeNomsImages As String = ""

        Dim Description As String = ""

        Dim Titre As String = ""

        Dim ListeFigures As String = ""

        Dim TitreAbp As String = ""


        Dim Gabari As String = ""

        Dim Contenu As String = ""


        EmplacementDuFichier(192, Gabari)

        EmplacementDuFichier(193, Contenu)


        Dim Lecteur2 As New StreamReader(Gabari)


        Gabari = Lecteur2.ReadToEnd()

        Lecteur2.Close()


        Dim Personnage As String = ""

        Try


            While Lecteur.Peek <> -1

                Ligne = Lecteur.ReadLine


                TitreAbp = Ligne

                Ligne.ToLower()

                If Ligne = "Aucune entrée" Then Exit Try


                Dim Lecteur4 As New StreamReader(Contenu)

                Dim Contenu2 As String = Lecteur4.ReadToEnd()

                Lecteur4.Close()


                Titre = Ligne

                ' Each line is expected to be "Name;picture path". Without a ";", InStr gives 0,
                ' Mid gets a length of -1 and throws, and the catch ends the loop.
                Personnage = Microsoft.VisualBasic.Mid(Ligne, 1, InStr(Ligne, ";") - 1)


                Ligne = Microsoft.VisualBasic.Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)


                TitreAbp = Ligne


                ' Unlike the atlas, the picture path is taken from the line as is, with no folder
                ' prefix or suffix stripping.
                If File.Exists(Ligne) Then

                    ListeNomsImages = ListeNomsImages & "|" & Trim(Ligne)

                    Dim ImageCar As String = Microsoft.VisualBasic.Mid(TitreAbp, 1, 1).ToUpper & Microsoft.VisualBasic.Mid(TitreAbp, 2, TitreAbp.Length).ToLower


                    Dim Emplacement2 As String = "" : Emplacement2 = Ligne


                    Contenu2 = Replace(Contenu2, "lien_image", Emplacement2)

                    ' The caption is the character's name, and the link is the picture path.
                    Contenu2 = Replace(Contenu2, "titre_image", Personnage)


                    Dim Contenu3 As String = Contenu2


                    'pour la table des figures
                    Contenu3 = "<td width=''>" & Contenu3 & "</td>"

                    If File.Exists(Ligne) Then ListeFigures = ListeFigures & " " & Contenu3

                End If

            End While
        Catch ex As Exception

        End Try
Exit_Ajouter_PersonnagesExegese:

        Lecteur.Close()


        'figures

        ListeFigures = "<table width='' border='0'>" & ListeFigures & " </tr></table>"

        Dim TitrePersonnagesExegese As String = ""

        Try
            EmplacementDuFichier(428, TitrePersonnagesExegese)


            Dim Entete As String = "<a name = 'Personnages'><a href = '#menu'>" _
            & "<img alt = 'Personnages' src='" & TitrePersonnagesExegese & "' width='38' height='57' border = '0' /></a>" _
            & "<b><font size = '4'>  Personnages</font><font face = 'Gentium' size = '3'></b> "

            If ListeNomsImages = "" Then
                ListeFigures = "<br>" & "Aucune entrée."
            End If

            ListeFigures = Gabari & Entete & ListeFigures

            Dim Sortie As String = ""

            EmplacementDuFichier(427, Sortie)

            EnregistreCeDocument(ListeFigures, Sortie)

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Expects mot in the form "book chapter:verse", where the book name may contain spaces. Writes
    ''' the matching TSK entry as HTML to output 433.
    ''' </summary>
    Public Sub Ajouter_TSKe(mot As String)
        Dim Chemin As String = ""
        EmplacementDuFichier(431, Chemin)
        Dim Lecteur As New StreamReader(Chemin)
        Dim Ligne As String = ""
        Dim Livre_Chap_Verset As String = ""
        Dim Livre As String = ""

        ' Reversing, dropping up to the first space and reversing back keeps everything before the
        ' last space. "1 Jean 3:16" gives "1 Jean" here and "3:16" in Livre, so the variable names
        ' are the other way round from their contents.
        Livre_Chap_Verset = StrReverse(mot)
        Livre_Chap_Verset = Microsoft.VisualBasic.Mid(Livre_Chap_Verset, InStr(Livre_Chap_Verset, " ") + 1, Livre_Chap_Verset.Length)
        Livre_Chap_Verset = Trim(Livre_Chap_Verset)
        Livre_Chap_Verset = StrReverse(Livre_Chap_Verset)
        Livre = Replace(mot, Livre_Chap_Verset, "")
        Livre = Trim(Livre)
        Dim LivreEN As String = ""
        LivresFRtoEN(Livre_Chap_Verset, LivreEN)
        ' The verse key is "@" + LivreEN + " 3:16".
        Dim LivreChapVersetALocaliser As String = "@" & LivreEN & " " & Livre
        LivreChapVersetALocaliser = Trim(LivreChapVersetALocaliser)

        ' From the reversed "61:3 naeJ 1", the text after ":" and before the next space is "3", so
        ' the chapter key is "@@" + LivreEN + " 3".
        mot = StrReverse(mot)
        mot = Microsoft.VisualBasic.Mid(mot, InStr(mot, ":") + 1, mot.Length)
        mot = Microsoft.VisualBasic.Mid(mot, 1, InStr(mot, " ") - 1)
        mot = StrReverse(mot)

        Dim LivreChapVerset As String = "@@" & LivreEN & " " & mot
        Dim [Resume] As String = ""
        Dim Intro As String = ""
        Dim IntroExegese As String = ""
        Dim Strong As String = ""
        Dim StrongDefinition As String = ""
        Try
            While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                Ligne = Trim(Ligne)
                ' The chapter header matches only as a whole trimmed line. The line right after it
                ' is read and skipped, and the following non-blank lines become the grey chapter
                ' introduction.
                If Ligne = LivreChapVerset Then
                    Ligne = Lecteur.ReadLine
                    Do
                        Ligne = Lecteur.ReadLine
                        If Ligne Is Nothing Then Exit Try
                        Ligne = Trim(Ligne)

                        ' The introduction ends at the next line containing "@". That line stays
                        ' in Ligne, so the test below checks it as a possible verse header without
                        ' reading another line.
                        If InStr(Ligne, "@") Then Exit Do
                        If Ligne = "" Then GoTo Pass
                        MiseEnForme_TSKe(Ligne)
                        Intro = Intro & vbNewLine & Ligne
PASS:
                    Loop
                End If

                ' The verse header is matched on its leading characters only. After a match, the
                ' first line with "@" or the end of the file leaves the whole scan through Exit
                ' Try, so only the first matching block is used.
                If Microsoft.VisualBasic.Left(Ligne, LivreChapVersetALocaliser.Length) = LivreChapVersetALocaliser Then
                    Do
                        Ligne = Lecteur.ReadLine
                        If Ligne Is Nothing Then Exit Try
                        If InStr(Ligne, "@") Then Exit Try
                        Ligne = Trim(Ligne)
                        If Ligne <> "" Then
                            ' For "abc: text", the label becomes blue bold "abc:" and Strong
                            ' becomes " text". When the label contains "_", the whole line is kept
                            ' as Strong instead.
                            If InStr(Ligne, ":") Then
                                StrongDefinition = "<b><font color = 'blue'>" & Microsoft.VisualBasic.Mid(Ligne, 1, InStr(Ligne, ":")) & "</b><font color = 'black'>"
                                If InStr(StrongDefinition, "_") = 0 Then
                                    Strong = Microsoft.VisualBasic.Mid(Ligne, InStr(Ligne, ":") + 1, Ligne.Length)
                                Else
                                    Strong = Ligne
                                End If
                            Else
                                StrongDefinition = ""
                                Strong = Ligne
                            End If
                            If InStr(StrongDefinition, "_") Then
                                If InStr(StrongDefinition, ":<") = 0 Then MiseEnForme_TSKe(StrongDefinition)
                            Else
                                StrongDefinition = StrongDefinition
                            End If

                            MiseEnForme_TSKe(Strong)
                            ' Entries whose label ends with "_" just before the colon, or which
                            ' contain "LSG_'", are dropped.
                            If InStr(StrongDefinition, "LSG_'") = 0 And InStr(StrongDefinition, "_:<") = 0 Then
                                IntroExegese = IntroExegese & vbNewLine & StrongDefinition & Strong
                            End If
                        End If

                    Loop
                End If

Prochain:
            End While
        Catch Ex As Exception
            ' These catches are the only ones here that log the error. All the others swallow it.
            Call BP_Log(Ex.Message & Ex.StackTrace)
        End Try

        Lecteur.Close()


        ' [Resume] records whether any verse entry was collected.
        If IntroExegese <> "" Then
            [Resume] = "x"
            Intro = "<font color = 'grey'><i>" & Intro & "</i><font color = 'black'>"
            Try
                ' Braces mark green bold spans, and "]" returns the colour to black.
                IntroExegese = Replace(IntroExegese, "{", "<font color = 'green'><b>")
                IntroExegese = Replace(IntroExegese, "}", "<font color = 'black'></b>")
                IntroExegese = Replace(IntroExegese, "]", "]<font color = 'black'>")


                ' This removes the first "@" together with the two characters just before it. If
                ' "@" is the first or second character, Mid gets a negative length and throws, and
                ' the replacements below are then skipped.
                If InStr(IntroExegese, "@") Then IntroExegese = Microsoft.VisualBasic.Mid(IntroExegese, 1, InStr(IntroExegese, "@") - 3)
                IntroExegese = Replace(IntroExegese, vbNewLine, vbNewLine & "<br>")
                IntroExegese = Replace(IntroExegese, "(", "(<font color = 'blue'>")
                IntroExegese = Replace(IntroExegese, ")", "<font color = 'black'>)")
                IntroExegese = Trim(IntroExegese)
            Catch Ex As Exception

            End Try

        Else
            [Resume] = ""
        End If

        Dim TitreTSK As String = ""

        Try
            EmplacementDuFichier(432, TitreTSK)

            Dim E As String = "<a name = 'TSK'><a href = '#menu'>" _
            & "<img alt = 'Treasury of Scriptural Knowledge, enhanced' src='" & TitreTSK & "' width='38' height='57' border = '0' /></a>" _
            & "<b><font size = '4'>  Treasury of Scriptural Knowledge, enhanced</font><font face = 'Gentium' size = '3'></b> "

            ' With no verse entries, the chapter introduction is still written, unstyled, before
            ' "Aucune entrée.".
            If [Resume] = "" Then IntroExegese = "<br>" & "Aucune entrée."
            IntroExegese = E & "<br><font face= 'Gentium' size = '3'>" _
             & Intro & IntroExegese & "</b><font color = 'black'>"

            ' The header image comes from 432, and the output path from 433.
            Dim Sortie As String = "" : EmplacementDuFichier(433, Sortie)


            EnregistreCeDocument(IntroExegese, Sortie)
        Catch Ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rewrites ligne in place: each space-separated token containing "_" becomes an in-page link,
    ''' and every other token is copied with a leading space. The main window's status text shows
    ''' "TSK..." while this runs.
    ''' </summary>
    Public Sub MiseEnForme_TSKe(ByRef ligne As String)
        frmMain.Info.Text = "TSK..." : frmMain.Refresh()

        Dim Mot As String = ""

        ' The split is on single spaces, so each doubled space yields an empty token, which adds
        ' one extra space to the output.
        Dim Tableau() As String = ligne.Split(" ")
        Dim Entrant As String = ""
        Dim Sortant As String = ""

        Dim Livre_Chapitre As String = ""

        Dim Verset As String = ""

        Dim NumeroVerset As String = ""

        Dim Livre As String = ""

        Dim MotAAfficher As String = ""
        For N As Integer = LBound(Tableau) To UBound(Tableau)

            Mot = Tableau(N)

            Mot = Trim(Mot)


            If InStr(Mot, "_") Then

                Entrant = Mot

                Entrant = Replace(Entrant, ",", "")
                Entrant = Replace(Entrant, "?", "")
                Entrant = Replace(Entrant, "?", "")
                Entrant = Replace(Entrant, ";", "")

                Mot = Replace(Mot, "_", " ")

                ' The first three characters are treated as the book abbreviation, and the text up
                ' to ":" as the chapter. A token with no ":" makes Mid throw, and the error is
                ' swallowed.
                Livre = Microsoft.VisualBasic.Mid(Entrant, 1, 3)
                Livre_Chapitre = ""
                DecodeAbrev(Livre_Chapitre, Livre)
                Try
                    Verset = Microsoft.VisualBasic.Mid(Entrant, 4, Entrant.Length)

                    Verset = Microsoft.VisualBasic.Mid(Verset, 1, InStr(Verset, ":") - 1)


                    Verset = Trim(Verset)
                    NumeroVerset = Microsoft.VisualBasic.Mid(Entrant, InStr(Entrant, ":") + 1, Entrant.Length)


                    Verset = Replace(Verset, "_", "")


                    If InStr(NumeroVerset, "-") Then NumeroVerset = Microsoft.VisualBasic.Mid(NumeroVerset, 1, InStr(NumeroVerset, "-") - 1)

                    SuppressionLettres(Verset)
                    SuppressionLettres(NumeroVerset)

                Catch ex As Exception

                End Try


                'le point ici c'est de formater cette ligne.


                Try

                    MotAAfficher = Microsoft.VisualBasic.Mid(MotAAfficher, InStr(MotAAfficher, " ") + 1, MotAAfficher.Length)
                    MotAAfficher = Replace(MotAAfficher, "'", "`")
                    AccentsHTML(MotAAfficher)
                Catch ex As Exception

                End Try

                ' For the token "Gen_1:1,", Mot is "Gen 1:1," and Entrant is "Gen 1:1", so the
                ' link target is '#*LSG_Gen 1:1' and its text is "Gen 1:1,".
                Entrant = Replace(Mot, ",", "")
                Entrant = Replace(Entrant, "?", "")
                Entrant = Replace(Entrant, "?", "")
                Entrant = Replace(Entrant, ";", "")
                Entrant = Replace(Entrant, ",", "")
                Entrant = Replace(Entrant, "'", "")
                ligne = " <a href = '#*LSG_" & Entrant & "' title = '" & MotAAfficher & "'>" & Mot & "</a>"

            Else
                ligne = " " & Mot
            End If
            ' ligne holds only the current token's HTML here. The full result replaces it after
            ' the loop and always starts with a space.
            Sortant = Sortant & ligne
Futur_Exit_MiseEnFormeTSKE:

        Next N

        ligne = Sortant

        frmMain.Info.Text = "" : frmMain.Refresh()


    End Sub
End Class
