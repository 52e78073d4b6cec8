' Gathers the parallel passages for one verse from several reference text files and helper
' lookups, and publishes them twice: once as an HTML page saved to disk with the full Bible text
' appended, and once as plain text added to the ByRef paralleles argument and to the
' contextual-info button's tooltip. Each source fills its own resuNN string. The files are read
' one after another, and each reader is opened, scanned line by line and closed before the next
' one is opened. The HTML assembly and the plain-text assembly then read those strings in two
' separate fixed orders, so a new source has to be added to both. ReferenceVersetPresente supplies
' the whole-verse match used to pick the single line for the current verse.
Imports System
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Web
Imports System.Management
Imports Bible_Parser.fctLTN
Imports Bible_Parser.mdlGrec

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Subs "
    ''' <summary>
    ''' Builds the parallels for livre chapitre:verset, writes the HTML page and appends a
    ''' plain-text summary to paralleles; whatever the caller already put in paralleles is kept in
    ''' front of the new text.
    ''' </summary>
    Public Sub ParallelesBibliques(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles As String)
        ' Evangiles and JeanThomas are still empty when they are tested at the Source Q and Thomas
        ' checks, so those branches run whenever the book matches.
        Dim Evangiles As String = ""
        Dim JeanThomas As String = ""
        Dim resu As String = ""
        Dim fichier As String = ""
        Dim file As System.IO.StreamReader
        Dim ligne As String = ""
        Dim ParallèlesParutes As Boolean = False
        Dim resu8 As String = ""
        Dim VersetRef As String = ""
        Dim NT_Paralleles As String = ""
        Dim typ As String = ""
        Dim resu21 As String = ""
        Dim resu22 As String = ""
        Dim resu23 As String = ""
        Dim resu24 As String = ""
        Dim resu25 As String = ""
        Dim resu26 As String = ""
        Dim resu27 As String = ""
        Dim resu28 As String = ""
        Dim resu29 As String = ""
        Dim resu31 As String = ""
        Dim resu32 As String = ""
        Dim resu33J As String = ""
        Dim resu34J As String = ""
        Dim resu33 As String = ""
        Dim resu34 As String = ""
        Dim resu35 As String = ""
        Dim resu36 As String = ""
        Dim resu37 As String = ""
        Dim resu38 As String = ""
        Dim resu39 As String = ""
        ' Kept so the end of the method knows whether the leading line break it adds should be
        ' dropped.
        Dim parallelesInitial As String = paralleles

        ' typ drives the gating below: the synoptic, Jude and 1 Hénoch sections run only when typ
        ' is not "AT", and Josephus runs only when it is "AT".
        fctAnalyseMorphologique.ATouNT(livre, typ)

        Select Case livre
            Case "1 Samuel", "2 Samuel", "1 Chroniques", "2 Chroniques", "1 Rois", "2 Rois", "Isaïe", "Esaïe", "Jérémie"
                ' Parallèles : Samuel, Chroniques, Rois
                Paralleles_SamuelChroniquesRoisNew(livre, chapitre, verset, resu8)
        End Select

        fctNavigationGenerale.EmplacementDuFichier("529", fichier)
        Dim vref As String = ""
        ' The trailing ";" stops a prefix match of verse 1 from also catching verse 10, 11 and so
        ' on.
        vref = livre & " " & chapitre & ":" & verset & ";"

        ' The reader is opened outside the Try, so a failure to open the file leaves the method;
        ' read errors are only logged and Close still runs.
        file = New StreamReader(fichier)
        Try
            While file.Peek <> -1
                ligne = file.ReadLine

                ' Only the first line that begins with the reference is kept.
                If Microsoft.VisualBasic.Left(ligne, vref.Length) = vref Then
                    resu23 = Microsoft.VisualBasic.Replace(ligne, ";", " = ")
                    ParallèlesParutes = True
                    Exit While
                End If
            End While
        Catch exc As Exception
            fctGestionDesErreurs.BP_Log(exc.Message.ToString)
        End Try

        file.Close()
        If ParallèlesParutes = True Then
            NT_Paralleles = "<b>%Parallèles Bibliques (Samuel, Chroniques, Rois)</b> : " & resu23
        End If

        resu23 = ""

        ' Apostolic Fathers parallels go to resu24; the two outputs of Paralleles_OTP go to resu25
        ' and resu26.
        Paralleles_APF(livre, chapitre, verset, resu24)
        Paralleles_OTP(livre, chapitre, verset, resu25, resu26)
        fctNavigationGenerale.EmplacementDuFichier("530", fichier)
        file = New StreamReader(fichier)

        ParallèlesParutes = False
        Dim abrev As String = ""

        fctNavigationGenerale.DecodeAbrev(livre, abrev)
        ' Only "abrev chapter:" is used as the key, so every line that mentions any verse of the
        ' chapter is collected into resu21.
        vref = abrev & " " & chapitre & ":"
        Dim texte As String = ""

        Dim textecomplet As String = abrev & (" ") & chapitre & ":" & verset

        Try
            While file.Peek <> -1
                ligne = file.ReadLine 'Lecture de chaque ligne du fichier txt <=> verset par verset      
                If InStr(ligne, vref, CompareMethod.Binary) <> 0 Then ' Si on trouve la ref recherchée
                    ligne = Trim(ligne)
                    ' When the line does not start with "|", it is cut to begin one character
                    ' before the first "|"; the Mid(…, 2) below then removes that character, so
                    ' both paths start from the pipe.
                    If Mid(ligne, 1, 1) <> "|" Then
                        ligne = (Mid(ligne, InStr(ligne, "|", CompareMethod.Binary) - 1, ligne.Length))
                    End If

                    ' Pipes become ", " and then every comma is removed, so each pipe ends as a
                    ' single space. Example with abrev A: "|A 1:1|B 2:3|A 4:5*" becomes "A 1:1 B
                    ' 2:3 A 4:5" and then "A 1:1 B 2:3 // A 4:5".
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Replace(ligne, "|*", "", 1, -1, CompareMethod.Binary)
                    ligne = Replace(ligne, "|", ", ", 1, -1, CompareMethod.Binary)
                    ligne = Replace(ligne, "*", "", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
                    ligne = Replace(ligne, ",", "", 1, -1, CompareMethod.Binary)
                    ligne = Replace(ligne, vbCrLf, "")
                    ligne = Trim(ligne)
                    ligne = Replace(ligne, " " & abrev, " // " & abrev)

                    ' A line that contains "@" goes into neither the chapter list nor the verse
                    ' result.
                    If InStr(ligne, "@") = 0 Then
                        resu21 = resu21 & " | " & ligne
                    End If
                    ' Uses whole-verse matching so verse 1 is not found inside 1:12; when several
                    ' lines match, the last one wins.
                    If ReferenceVersetPresente(ligne, textecomplet) AndAlso ligne.Contains("@") = False Then
                        resu22 = ligne
                    End If
                End If
            End While
        Catch exc As Exception
            fctGestionDesErreurs.BP_Log(exc.Message.ToString)
        End Try

        file.Close()
        If resu21 <> "" Then
            ' Drops the leading " | " that the first append left, then turns any remaining pipes
            ' into " ; " separators.
            resu21 = (Mid(resu21, 4, resu21.Length))
            resu21 = Replace(resu21, vbCrLf, "")
            resu21 = Replace(resu21, "|", " ; ")
            resu21 = "<b>%Parallèles (chapitre entier)</b> : " & resu21
            resu21 = Replace(resu21, "; ,", ", ")
        End If

        fctNavigationGenerale.EmplacementDuFichier("540", fichier)
        file = New StreamReader(fichier)


        fctNavigationGenerale.DecodeAbrev(livre, abrev)
        ' A match needs the exact verse between semicolons, or a range that starts at this verse
        ' (";A 1:1-"); a reference that is not preceded by ";" is not found.
        vref = ";" & abrev & " " & chapitre & ":" & verset & ";"
        VersetRef = ";" & abrev & " " & chapitre & ":" & verset & "-" ' Parallèles des versets contigus
        Try
            While file.Peek <> -1
                ligne = file.ReadLine() 'Lecture de chaque ligne du fichier txt <=> verset par verset
                If InStr(ligne, vref, CompareMethod.Binary) <> 0 Or InStr(ligne, VersetRef, CompareMethod.Binary) <> 0 Then
                    ligne = Trim(ligne)
                    resu27 = resu27 & " " & Replace(ligne, ";", ", ")


                End If
            End While
        Catch exc As Exception
            fctGestionDesErreurs.BP_Log(exc.Message.ToString)
        End Try

        file.Close()
        If resu27 <> "" Then
            ' The ";" characters, turned into ", " above, now become plain spaces in the combined
            ' AT/NT list.
            resu27 = Replace(resu27, ", ", " ")
            resu27 = "<b>%Parallèles AT/NT</b> : " & resu27
        End If

        If typ <> "AT" Then

            Dim V_evangiles As String = ""
            Dim V_synoptiques As String = ""
            Dim MatMarcLucJan As Boolean = livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean"

            fctNavigationGenerale.EmplacementDuFichier("533", fichier)
            file = New StreamReader(fichier)

            ParallèlesParutes = False

            abrev = ""
            fctNavigationGenerale.DecodeAbrev(livre, abrev)
            ' This file is keyed by the full book name rather than the abbreviation. textecomplet
            ' is reassigned too, so the red highlighting near the end uses the full name for
            ' non-AT books.
            vref = livre & " " & chapitre & ":"

            textecomplet = livre & (" ") & chapitre & ":" & verset

            Try
                While file.Peek <> -1
                    ligne = file.ReadLine 'Lecture de chaque ligne du fichier txt <=> verset par verset      
                    If InStr(ligne, vref, CompareMethod.Binary) <> 0 Then ' Si on trouve la ref recherchée

                        ligne = Trim(ligne)
                        If Mid(ligne, 1, 1) <> "|" Then
                            ligne = (Mid(ligne, InStr(ligne, "|", CompareMethod.Binary) - 1, ligne.Length))
                        End If

                        ligne = Mid(ligne, 2, ligne.Length)
                        ligne = Replace(ligne, "|*", "", 1, -1, CompareMethod.Binary)
                        ligne = Replace(ligne, "|", ", ", 1, -1, CompareMethod.Binary)
                        ligne = Replace(ligne, "*", "", 1, -1, CompareMethod.Binary)
                        ligne = Replace(ligne, ",", "", 1, -1, CompareMethod.Binary)
                        ligne = Replace(ligne, vbCrLf, "")
                        ligne = Trim(ligne)
                        ligne = Replace(ligne, " " & abrev, " // " & abrev)

                        If InStr(ligne, "@") = 0 Then
                            resu28 = resu28 & " | " & ligne
                        End If
                        If ReferenceVersetPresente(ligne, textecomplet) AndAlso ligne.Contains("@") = False Then
                            resu29 = ligne
                        End If
                    End If
                End While
            Catch exc As Exception
                fctGestionDesErreurs.BP_Log(exc.Message.ToString)
            End Try

            file.Close()

            ' Resu30 and V_synoptiques are still empty when the test below runs, so that branch
            ' always executes and seeds V_synoptiques with "2".
            Dim Resu30 As String = ""
            ' Cas particulier de Jean.
            Dim MatMarcLuc As Boolean = livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean"

            If resu28 <> "" Then
                resu28 = (Mid(resu28, 4, resu28.Length))
                resu28 = Replace(resu28, vbCrLf, "")
                resu28 = Replace(resu28, "|", " ; ")
                resu28 = "<b>%Synoptiques (chapitre entier)</b> : " & resu28
                resu28 = Replace(resu28, "; ,", ", ")
                ' The chapter key is wrapped in red, and the black font tag after it restores the
                ' colour for the rest of the text.
                resu28 = Replace(resu28, vref, "<font color = 'red'>" & vref & "<font color = 'black'>")
            End If

            If Resu30 = "" And V_synoptiques = "" Then
                V_synoptiques = "2"

                If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                    ' Only the four gospels replace the "2" seed; for other books V_synoptiques
                    ' stays "2" and V_evangiles stays empty.
                    Paralleles_Synoptiques(livre, chapitre, verset, V_evangiles, V_synoptiques)
                End If
            End If

            If resu29 <> "" Or V_evangiles <> "" Then
                resu29 = Replace(resu29, vbCrLf, "")
                resu29 = Replace(resu29, "|", " ; ")
                ' Resu30 is empty at this point, so the Mid gives "" and both fallbacks take
                ' V_synoptiques, which makes the section the header followed by V_synoptiques.
                If resu29 = "" Then ' Cas particulier de Jean
                    Resu30 = Mid(Resu30, InStr(Resu30, ":") + 1, Resu30.Length)

                    If resu29 = "" Then
                        resu29 = V_synoptiques
                    End If
                    If Resu30 = "" Then
                        Resu30 = V_synoptiques
                    End If
                    resu29 = "<b>%Synoptiques</b> : " & vbCrLf & Resu30
                Else
                    ' Removes the first two characters; for a non-gospel book this turns the "2"
                    ' seed into "", so nothing follows the verse line.
                    V_synoptiques = Mid(V_synoptiques, 3, V_synoptiques.Length)
                    resu29 = "<b>%Synoptiques</b> : " & resu29 & "<br><br>" & vbCrLf & V_synoptiques
                End If
                resu29 = Replace(resu29, "; ,", ", ")
            End If


            fctNavigationGenerale.EmplacementDuFichier("534", fichier)
            file = New StreamReader(fichier)
            ParallèlesParutes = False
            abrev = ""

            fctNavigationGenerale.DecodeAbrev(livre, abrev)
            vref = abrev & " " & chapitre & ":" & verset
            Try
                While file.Peek <> -1
                    ligne = file.ReadLine 'Lecture de chaque ligne du fichier txt <=> verset par verset   
                    ' Here the exact verse is required, and the whole-verse check prevents 1:1
                    ' from matching 1:12.
                    If ReferenceVersetPresente(ligne, vref) Then ' Si on trouve la ref recherchée

                        ligne = Trim(ligne)

                        If Mid(ligne, 1, 1) <> "|" Then
                            ligne = (Mid(ligne, InStr(ligne, "|", CompareMethod.Binary) - 1, ligne.Length))
                        End If

                        ligne = Mid(ligne, 2, ligne.Length)
                        ligne = Replace(ligne, "|*", "", 1, -1, CompareMethod.Binary)
                        ligne = Replace(ligne, "|", ", ", 1, -1, CompareMethod.Binary)
                        ligne = Replace(ligne, "*", "", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
                        ligne = Replace(ligne, ",", "", 1, -1, CompareMethod.Binary)
                        ligne = Replace(ligne, vbCrLf, "")
                        ligne = Trim(ligne)
                        ligne = Replace(ligne, " " & abrev, " // " & abrev)
                        ' A run of six spaces in the cleaned line marks a further separation and
                        ' becomes " // ". When several lines match, the last one is kept.
                        resu31 = Replace(ligne, "      ", " // ")
                    End If
                End While
            Catch exc As Exception
                fctGestionDesErreurs.BP_Log(exc.Message.ToString)
            End Try

            file.Close()

            If resu31 <> "" Then
                resu31 = Replace(resu31, vbCrLf, "")
                resu31 = Replace(resu31, "|", " ; ")
                resu31 = Replace(resu31, "; ,", ", ")
                ' resu33 keeps the text without the red font tags for the plain-text summary;
                ' resu31 gets the HTML highlighting.
                resu33 = resu31
                resu31 = Replace(resu31, vref, "<font color = 'red'>" & vref & "<font color = 'black'>")
            End If

            ' The 1 Hénoch file is read only for Jude; the first line starting with "Jude
            ' chapter:verse;" is used, with ";" turned into " cf. ".
            If livre = "Jude" Then ' Cas particulier
                fctNavigationGenerale.EmplacementDuFichier("535", fichier)
                vref = livre & " " & chapitre & ":" & verset & ";"
                file = New StreamReader(fichier)

                Try
                    While file.Peek <> -1
                        ligne = file.ReadLine 'Lecture de chaque ligne du fichier txt <=> verset par verset
                        If Microsoft.VisualBasic.Left(ligne, vref.Length) = vref Then
                            resu32 = Replace(ligne, ";", " cf. ")
                            ' resu35 keeps the line without the HTML header for the plain-text
                            ' summary.
                            resu35 = resu32
                            ParallèlesParutes = True
                            Exit While
                        End If
                    End While
                Catch exc As Exception
                    fctGestionDesErreurs.BP_Log(exc.Message.ToString)
                End Try

                file.Close()
                If ParallèlesParutes = True Then
                    resu32 = "<b>%Parallèles Bibliques (Jude & 1 Hénoch)</b> : " & resu32
                End If
            End If
        End If

        ' Any failure while building or saving the HTML is logged with its stack trace, and the
        ' plain-text summary after this block still runs.
        Try

            Dim referenceComplete As String = ""
            Dim reference As String = ""
            Dim ProfilUtilisateur As String = ""
            Dim skin As String = ""

            fctNavigationGenerale.EmplacementDuFichier("531", referenceComplete)
            ' Section header with an anchor named PLL that links back to #menu; its image path
            ' comes from EmplacementDuFichier.
            reference = "<a name = 'PLL'><a href = '#menu'><img alt = 'Parallèles Bibliques' src='" & referenceComplete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Parallèles Bibliques</font><font face = 'Gentium' size = '3'></b> " _
                    & "<br><font face= 'Gentium' size = '3'>"

            ' Nouvelles parallèles
            resu8 = Replace(resu8, "Harmonie", "%<b>Harmonie", 1, -1, CompareMethod.Binary)
            ' Trace for "Harmonie X: A 1:1, B 2:2": "%<b>Harmonie X: </b><font color = 'blue'>A
            ' 1:1<font color = 'black'></b>, B 2:2".
            resu8 = Replace(resu8, ": ", ": </b><font color = 'blue'>", 1, -1, CompareMethod.Binary)
            resu8 = Replace(resu8, ",", "<font color = 'black'></b>,", 1, -1, CompareMethod.Binary)
            If resu8 <> "" Then
                reference = reference & resu8
            End If

            If NT_Paralleles <> "" Then
                reference = reference & NT_Paralleles
            End If

            If resu22 <> "" Then
                reference = reference & "<b>%Parallèles (AT)</b> : " & resu22
            End If

            If resu21 <> "" Then
                reference = reference & "<br>" & resu21
            End If

            ' An APF result containing "exact" is shown as it is, with no "Pères apostoliques"
            ' header.
            If InStr(resu24, "exact") = 0 Then
                If resu24 <> "" Then
                    reference = reference & "<br><b>%Parallèles Pères apostoliques</b> : " & resu24
                End If
            Else
                reference = reference & "<br>%" & resu24
            End If

            If resu25 <> "" Then
                reference = reference & "<br><b>%" & Replace(resu25, ":", "</b>:", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
            End If

            If resu26 <> "" Then
                reference = reference & "<br><b>%" & Replace(resu26, ":", "</b>:", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
            End If

            If resu29 <> "" Then
                reference = reference & "<br>" & resu29
                If resu28 <> "" Then
                    reference = reference & "<br>" & resu28
                End If
            ElseIf resu28 <> "" Then
                reference = reference & "<br>" & resu28
            End If

            If (livre = "Matthieu" Or livre = "Luc") AndAlso Evangiles = "" Then

                ' Reads the book, chapter and verse from the form's controls rather than from the
                ' method's parameters.
                SourceQ(Trim(Me.cboLivres.Text), Trim(Me.txtChapitre.Text), Trim(Me.txtVerset.Text), Evangiles)

                If Evangiles <> "" Then
                    ' The text is added to the tooltip only if the tooltip does not already
                    ' contain it.
                    If InStr(btnInfoContextuelles.ToolTipText, Evangiles) = 0 And Evangiles <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Evangiles
                    End If

                    ' Every dash closes the bold that the "%<b>" prefix opens.
                    Evangiles = Replace(Evangiles, "-", "</b>-")
                    reference = reference & "<br>%<b>" & Evangiles
                End If

            End If

            If (livre = "Matthieu" Or livre = "Luc" Or livre = "Marc" Or livre = "Jean" Or livre = "1 Corinthiens" Or livre = "Psaumes") AndAlso JeanThomas = "" Then
                ' évangile de Thomas
                Paralleles_EvThomas(Trim(Me.cboLivres.Text), Trim(Me.txtChapitre.Text), Trim(Me.txtVerset.Text), JeanThomas)

                If InStr(btnInfoContextuelles.ToolTipText, JeanThomas) = 0 And JeanThomas <> "" Then
                    btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & JeanThomas
                End If

                If JeanThomas <> "" Then
                    JeanThomas = Replace(JeanThomas, "-", "</b>-")
                    ' The anchor target is the text between "§" and the next space; for example "…
                    ' §12 …" gives "<a href = '#*ETH_12'>".
                    Dim rechercheLien As String = Mid(JeanThomas, InStr(JeanThomas, "§") + 1, JeanThomas.Length)
                    rechercheLien = Mid(rechercheLien, 1, InStr(rechercheLien, " ") - 1)
                    rechercheLien = "<a href = '#*ETH_" & rechercheLien & "'>"
                    JeanThomas = rechercheLien & JeanThomas & "</a>"
                    If JeanThomas <> "" Then
                        reference = reference & "<br>%<b>" & JeanThomas
                    End If
                End If
            End If

            If resu31 <> "" Then
                reference = reference & "<br><b>%Parallèles Jude & 2 Pierre</b> : " & resu31
            End If

            If resu32 <> "" Then
                reference = reference & "<br>" & resu32
            End If

            If resu27 <> "" Then
                reference = reference & "<br>" & resu27
            End If

            ' Parallèles Josèphe
            skin = ""
            ' Josephus is searched only when preference slot 21 holds "#JOS#" and the book is Old
            ' Testament.
            LectureDesPreferences(21, skin)

            If skin = "#JOS#" And typ = "AT" Then
                Info.Text = ("Recherche dans : Parallèles Bibliques : Josèphe (1)")
                ' Refreshing the form shows the status text before the lookup, which may take
                ' time.
                Me.Refresh()
                Paralleles_Josephe2(livre, chapitre, verset, resu34J)
            End If

            If skin = "#JOS#" And typ = "AT" Then
                Info.Text = ("Recherche dans : Parallèles Bibliques : Josèphe (2)")
                Me.Refresh()
                Paralleles_Josephe(livre, chapitre, verset, resu34)
            End If

            Dim resu35A As String = ""
            Dim resu35B As String = ""
            If InStr(resu34J, "Josèphe :") <> 0 Then
                ' Example: "Josèphe : X = 1.2" keeps "X = 1.2"; the text after "=" becomes "1:2",
                ' which gives the anchor "#*JOS_1:2".
                resu34J = Trim(Mid(resu34J, InStr(resu34J, ":") + 1, resu34J.Length))
                resu35A = Mid(resu34J, InStr(resu34J, "=") + 1, resu34J.Length)
                resu35A = Replace(resu35A, ".", ":")
                resu35B = "%<b>Parallèles AT / Josèphe</b> : <a href = '#*JOS_" & Trim(resu35A) & "'>" & resu34J & "</a>"
                If resu35B <> "" Then
                    reference = reference & "<br>" & resu35B
                End If
            End If

            If resu34 <> "" Then
                ' Every colon closes the bold, not only the first one.
                reference = reference & "<br>%<b>" & Replace(resu34, ":", "</b>:")
            End If

            ' The raw Josephus line is added only when it was not already emitted as a link, so it
            ' is not listed twice.
            If resu34J <> "" AndAlso resu35B = "" Then
                reference = reference & "<br>%<b>" & Replace(resu34J, ":", "</b>:")
            End If

            Dim illustration As String = ""
            fctNavigationGenerale.EmplacementDuFichier("383", illustration)
            ' Every "%" in the assembled HTML, including any that come from the source texts,
            ' becomes the section icon.
            reference = Replace(reference, "%", "<img src='" & illustration & "' border='0' /> ")


            reference = reference & "</b><font color = 'black'>"

            ' Only occurrences followed by a space are highlighted, so the current verse is shown
            ' in red but a longer reference that begins with the same text is not.
            reference = Replace(reference, textecomplet & " ", "<font color = 'red'><b>" & textecomplet & "</b><font color = 'black'> ")

            Ajouter_BibliParCategorie("#Synopses, Parallèles")

            ' Jointure ici de la vraie Bible (de zéro, sans autre retouche que les propres codes spéciaux)
            Dim BibletxtPath As String = ""
            fctNavigationGenerale.EmplacementDuFichier("499", BibletxtPath)
            ' The whole Bible text file is read into memory and appended under the parallels
            ' before the page is saved.
            Dim objReader1 As New System.IO.StreamReader(BibletxtPath)
            Dim BibleJointe As String = ""
            BibleJointe = objReader1.ReadToEnd()
            objReader1.Close()

            Dim sLignePara As String = ""
            fctNavigationGenerale.EmplacementDuFichier("532", sLignePara)
            ' The saved page is the parallels block, a line break, and the appended Bible text.
            fctNavigationGenerale.EnregistreCeDocument(reference & "<br>" & BibleJointe, sLignePara)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " + ex.Message + vbNewLine + ex.StackTrace)
        End Try


        ' The plain-text summary uses its own order and leaves out resu8 and the chapter and
        ' synoptic lists; Source Q and Thomas have already been added to the tooltip directly.
        If NT_Paralleles <> "" Then
            paralleles = paralleles & vbCrLf & NT_Paralleles
        End If

        If resu22 <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Bibliques (AT) : " & resu22
        End If

        If resu31 <> "" Then
            ' resu33 and resu35 are the versions without headers or highlighting, saved earlier
            ' for this summary.
            paralleles = paralleles & vbCrLf & "Parallèles Jude - 2 Pierre : " & resu33
        End If

        If resu32 <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Jude - 1 Hénoch : " & resu35
        End If

        If resu27 <> "" Then
            paralleles = paralleles & vbCrLf & resu27
        End If

        If resu24 <> "" And InStr(resu24, "exact") = 0 Then
            paralleles = paralleles & vbCrLf & "Parallèles chez les Pères apostoliques : " & resu24
        Else
            If resu24 <> "" Then
                paralleles = paralleles & vbCrLf & resu24
            End If
        End If

        If resu25 <> "" Then
            paralleles = paralleles & vbCrLf & resu25
        End If

        If resu26 <> "" Then
            paralleles = paralleles & vbCrLf & resu26
        End If

        ' Josephus text that the tooltip already contains is not added again.
        If resu34 <> "" And InStr(btnInfoContextuelles.ToolTipText, resu34) = 0 Then
            paralleles = paralleles & vbCrLf & resu34
        End If

        If resu34J <> "" And InStr(btnInfoContextuelles.ToolTipText, resu34J) = 0 Then
            paralleles = paralleles & vbCrLf & resu34J
        End If

        ' Each section was added with a leading vbCrLf; when the caller passed an empty string,
        ' those two characters are cut so the summary does not begin with a blank line.
        If parallelesInitial = "" AndAlso paralleles <> "" Then
            paralleles = Mid(paralleles, 3, paralleles.Length)
        End If

        Try
            ' Removes the bold tags, the "%" icon markers and ">>" so the tooltip shows plain
            ' text.
            paralleles = Replace(paralleles, "<b>", "")
            paralleles = Replace(paralleles, "</b>", "")
            paralleles = Replace(paralleles, "%", "")
            paralleles = Replace(paralleles, ">>", "")

            If Not IsNothing(paralleles) Then
                btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & paralleles.ToString
            End If
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " + ex.Message + vbNewLine + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' True when ligne contains reference not directly followed by a digit.
    ''' </summary>
    Private Function ReferenceVersetPresente(ByVal ligne As String, ByVal reference As String) As Boolean
        Dim pos As Integer = ligne.IndexOf(reference, StringComparison.Ordinal)
        ' Example with reference "A 5:1" in "A 5:12; A 5:1 ": the first hit is followed by '2' and
        ' is rejected, and the second hit is followed by a space and is accepted.
        While pos >= 0
            Dim fin As Integer = pos + reference.Length
            ' A hit at the very end of the line also counts as a whole reference.
            If fin >= ligne.Length OrElse Not Char.IsDigit(ligne(fin)) Then Return True
            ' The next search starts one character after the previous hit, so overlapping
            ' occurrences are still checked.
            pos = ligne.IndexOf(reference, pos + 1, StringComparison.Ordinal)
        End While
        Return False
    End Function

#End Region

End Class
