' Adds study material for one Bible reference to the main form. It pulls either the Segond 21 note
' or the Annotated Bible commentary for a verse out of a large text file, wraps it in an HTML
' header and saves it through EnregistreCeDocument, writing "Aucune entrée." when nothing is
' found. Two ByRef helpers rewrite a line of HTML in place: one turns a "==> figure N" marker into
' a linked thumbnail, and one wraps each scripture reference found by a regex pattern, read from a
' file, into an internal anchor link. Data and output files are located through
' EmplacementDuFichier by numeric code, and errors go to BP_Log except in the image helper, which
' discards them.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Xml.Schema
Imports System.Xml.XPath


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Notes Segond 21 (997) En cours"

    ''' <summary>
    ''' Expects mot as a three-letter abbreviation followed directly by chapter, colon and verse,
    ''' e.g. "Gen12:3" gives abr "Gen", chapitre "12" and verset "3". The note found is saved with
    ''' its header to the output document.
    ''' </summary>
    Private Sub Ajouter_S21Notes_Threading(ByVal mot As String)
        Dim emplacementFichier As String = ""
        Call EmplacementDuFichier(997, emplacementFichier)
        'C'est le document qui contient les notes de S21.
        Dim livre As String = "", abr As String = ""
        abr = Mid(mot, 1, 3)
        Call DecodeAbrev(livre, abr)
        Dim chapitre As String = Mid(mot, 4)
        chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)
        Dim verset As String = Mid(mot, InStr(mot, ":") + 1)
        Dim titreLivre As String = "", fichierNotelsgLivre As String = "", versicule As String = ""
        ' Three book names are renamed before being passed to Notes_S21_Livres, which fills
        ' titreLivre and fichierNotelsgLivre, used below as the start and end markers of the
        ' book's section.
        If livre = "Actes" Then livre = "Actes des Apôtres"
        If livre = "Habakuk" Then livre = "Habaquq"
        If livre = "Nahoum" Then livre = "Nahum"

        Notes_S21_Livres( _
        livre, _
        titreLivre, _
        fichierNotelsgLivre)

        'Detection du verset
        Dim lecteuravances As StreamReader = Nothing
        Dim ligne As String = ""
        Dim debutversicule As String = "<data><v/><h1>" & titreLivre
        Dim item As String = ""
        ' The chapter and verse markers include the closing "<", so chapter 1 (cn">1<) does not
        ' match chapter 12 (cn">12<); the same holds for verses.
        Dim debutverset As String = "cn"">" & Trim(chapitre) & "<"
        Dim debutverset2 As String = "vn"">" & verset & "<"
        Dim seulnote As String = "note"""
        Dim etiketrouvee As Boolean = False

        Try
            lecteuravances = New StreamReader(emplacementFichier)
            item = lecteuravances.ReadToEnd
            lecteuravances.Close()

            ' The book's section starts at the h1 header holding titreLivre; without that header
            ' the note stays empty and the method ends up saving "Aucune entrée."
            If InStr(item, debutversicule) = 0 Then
                item = ""
                Exit Try
            End If
            item = Mid(item, InStr(item, debutversicule))
            ' The section is cut at the next header built from fichierNotelsgLivre; if that header
            ' is absent InStr returns 0, Mid takes zero characters and the section becomes empty.
            item = Mid(item, 1, InStr(item, "<data><v/><h1>" & fichierNotelsgLivre))

            ' Starting a new piece at every span lets the loop test chapter, verse and note
            ' markers one span at a time.
            item = Replace(item, "<span", vbCrLf & "<span", , , vbBinaryCompare)

            Dim lignes() As String = item.Split(vbCrLf)
            item = ""
            For indice As Integer = LBound(lignes) To UBound(lignes)
                ligne = lignes(indice)
                ' etiketrouvee is set on the requested chapter marker and cleared on any other
                ' chapter marker, so a verse marker only counts inside the requested chapter.
                If InStr(ligne, debutverset) <> 0 Then
                    etiketrouvee = True
                    ' Verse 1 is looked for right after the chapter marker: if the next span holds
                    ' a note it is taken, otherwise that same span is still checked for the verse
                    ' marker below.
                    If verset = "1" Then
                        indice = indice + 1
                        ligne = lignes(indice)
                        If InStr(ligne, seulnote) <> 0 Then
                            ' The note text starts two characters past the quote that ends note"
                            ' and runs to the end of the span.
                            ligne = Mid(ligne, InStr(ligne, seulnote) + seulnote.Length + 2)
                            item = ligne
                            Exit For
                        End If
                    End If
                ElseIf InStr(ligne, "cn"">") <> 0 Then
                    etiketrouvee = False
                End If
                ' Only the span directly after the verse marker is examined; if it holds no note
                ' the search goes on and item stays empty.
                If (InStr(ligne, debutverset2) <> 0) And etiketrouvee Then
                    indice = indice + 1
                    ligne = lignes(indice)
                    If InStr(ligne, seulnote) <> 0 Then
                        ligne = Mid(ligne, InStr(ligne, seulnote) + seulnote.Length + 2)
                        item = ligne
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Call BP_Log(ex.Message & ex.StackTrace)
        End Try

        If lecteuravances IsNot Nothing Then lecteuravances.Close()
        'C'est la note.
        Dim nouvelleligne As String = ""
        ' nouvelleligne only flags whether a note longer than four characters was found.
        If item <> "" And item.Length > 4 Then
            nouvelleligne = "x"
        Else
            nouvelleligne = ""
        End If

        Dim emplacementDocument As String = ""
        Try
            ' Paragraph tags are neutralised (<p class becomes <z class, </p> is dropped) and <br>
            ' lines standing between line breaks are removed before the note is wrapped.
            item = Replace(item, "<p class", "<z class", , , vbBinaryCompare)
            item = Replace(item, "</p>", "", , , vbBinaryCompare)
            item = Replace(item, vbCrLf & "<br>" & vbCrLf, "", , , vbBinaryCompare)

            Call EmplacementDuFichier(144, emplacementDocument)
            ' The image path from code 144 is reused with LSG replaced by S21 to build the Segond
            ' 21 icon.
            emplacementDocument = Replace(emplacementDocument, "LSG", "S21", , , vbBinaryCompare)
            item = "<a name = 'S21'><a href = '#menu'><img alt = 'Segond 21' src='" & _
            emplacementDocument & "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'>  Segond 21, Notes</font>" & _
            "<font face = 'Gentium' size = '3'></b> " & _
            "<br><font face= 'Gentium' size = '3'>" & item & _
            "</b><font color = 'black'>"

            ' When no note was found the whole header is discarded too, not only the body.
            If nouvelleligne = "" Then item = "<br>Aucune entrée."
            Dim EmplacementDuFichier2 As String = ""
            Call EmplacementDuFichier(996, EmplacementDuFichier2)
            'C'est le document ou s'ajoute le texte biblique et ses notes.
            Call EnregistreCeDocument(item, EmplacementDuFichier2)


        Catch ex As Exception
            Call BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

#End Region 'Notes Segond 21 (997) En cours

#Region "Images 3.7 Complet"

    ''' <summary>
    ''' For "text ==&gt; figure 12" the marker becomes "&lt;br&gt;" and the trailing "12" is
    ''' replaced by a link to pics\i12.jpg under the folder at code 391, shown as a 150 by 200
    ''' thumbnail.
    ''' </summary>
    Private Sub TraitementImageNBS_Threading(ByRef ligne As String)
        
        Try
            If InStr(ligne, "==> figure") = 0 Then Exit Sub
            ' The number is everything after "==> figure "; if the marker lacks that trailing
            ' space, Mid gets start 0 and throws, and the empty Catch leaves ligne unchanged.
            Dim nomDuFichierImage As String = Mid(ligne, InStr(ligne, "==> figure "))
            nomDuFichierImage = Replace(nomDuFichierImage, "==> figure ", "")
            ligne = Replace(ligne, "==> figure", "<br>")
            nomDuFichierImage = "i" & Trim(nomDuFichierImage) & ".jpg"
            Dim emplacementFichier As String = ""
            Call EmplacementDuFichier(391, emplacementFichier)
            emplacementFichier = emplacementFichier & "\pics\" & nomDuFichierImage
            Dim imageTelechargee As String = "<a border = '0' href = '" & _
            emplacementFichier & "'>" & _
            "<img src='" & _
            emplacementFichier & _
            "' alt='' height='200' width='150' /> </a>"
            ' For "i12.jpg", Mid(…, 2, 3) gives "12." and the next line drops the dot, leaving
            ' "12". Only the last occurrence of that number in ligne, the one after the marker, is
            ' then replaced by the link.
            nomDuFichierImage = Mid(nomDuFichierImage, 2, InStr(nomDuFichierImage, ".") - 1)
            nomDuFichierImage = Replace(nomDuFichierImage, ".", "")
            Dim positionNumero As Integer = InStrRev(ligne, nomDuFichierImage)
            ligne = Mid(ligne, 1, positionNumero - 1) & imageTelechargee & Mid(ligne, positionNumero + nomDuFichierImage.Length)

            ligne = ligne
        Catch ex As Exception

        End Try
    End Sub

#End Region 'Images 3.7 Complet (2)

#Region "La Bible Annotee 9.2 Complet"

    ''' <summary>
    ''' Handles a space before the chapter, e.g. "Gen 3:16": abr "Gen", the text after the space is
    ''' "3:16", verset is "16". The first cut uses the colon's position in mot, so the later colon
    ''' check on chapitre is what trims it to "3".
    ''' </summary>
    Private Sub Ajouter_BibleAnnotee_Threading(ByVal mot As String)
        Dim abrev As String = "", abr As String = "", chapitre As String = "", verset As String = ""
        Dim livre As String = "", texte As String = "", entrees As String = ""
        Dim ligne As String = "", lignemax As String = ""

        abr = Mid(mot, 1, 3)
        Call DecodeAbrev(livre, abr)
        chapitre = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        chapitre = Mid(chapitre, 1, InStr(mot, ":") - 1)
        verset = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        If InStr(chapitre, ":") <> 0 Then chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)
        Ajouter_BibleAnnoteeNew_Threading(livre, chapitre, verset)
    End Sub

    ''' <summary>
    ''' Scans the commentary file at code 495 for an &lt;h2&gt; heading "book chapter.verse" and
    ''' gathers the lines under it up to the next &lt;h2&gt;. The HTML block, or "Aucune entrée.",
    ''' goes to the document at code 375.
    ''' </summary>
    Private Sub Ajouter_BibleAnnoteeNew_Threading(ByVal livre As String, ByVal chapitre As String, _
    ByVal verset As String)
        Dim ligne As String = ""
        Dim texte As String = ""
        Dim lignemax As String = ""
        Dim entrees As String = ""
        Dim chap_livre As Boolean = False
        Dim fichierImport As String = ""
        Call EmplacementDuFichier(495, fichierImport)
        Dim lecteur As StreamReader = Nothing

        ' Révélation is searched under the name Apocalypse.
        If livre = "Révélation" Then livre = "Apocalypse"
        Dim cherche As String = "<h2>" & livre & " " & chapitre & "." & verset & "</h2>"
        Try

            lecteur = New StreamReader(fichierImport)
            Do Until lecteur.Peek = -1
                ligne = CType(lecteur.ReadLine, String)
                If InStr(ligne, cherche) <> 0 Then
                    chap_livre = True
                    Do
                        ligne = CType(lecteur.ReadLine, String)
                        ' ReadLine returns Nothing at end of file, which ends the block just as
                        ' the next heading does.
                        If ligne Is Nothing OrElse InStr(ligne, "<h2>") <> 0 Then
                            Exit Do
                        End If
                        texte = texte & vbCrLf & ligne
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Call BP_Log("Ajouter_BibleAnnoteeNew : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        If lecteur IsNot Nothing Then lecteur.Close()

        ' lignemax is still empty here, so this second pass always runs. It looks for a heading
        ' where the verse number is followed by a space instead of </h2>, e.g. "<h2>Genèse 3.16 ",
        ' and appends that block to texte.
        If lignemax = "" Then
            cherche = Replace(cherche, "</h2>", " ")

            Try
                lecteur = New StreamReader(fichierImport)
                Do Until lecteur.Peek = -1
                    ligne = CType(lecteur.ReadLine, String)
                    If InStr(ligne, cherche) <> 0 Then
                        chap_livre = True
                        Do
                            ligne = CType(lecteur.ReadLine, String)
                            If ligne Is Nothing OrElse InStr(ligne, "<h2>") <> 0 Then
                                Exit Do
                            End If
                            texte = texte & vbCrLf & ligne
                        Loop
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                Call BP_Log("Ajouter_BibleAnnoteeNew : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            If lecteur IsNot Nothing Then lecteur.Close()
        End If
        entrees = "<font class = 'interface' face = 'Gentium' size = '3'>" & _
        texte & "</font>"
        entrees = "<br /><a href = '#menu' class='interface' name='BA'>" & _
        "<img alt='Godet & Bonnet, La Bible Annotée' " & _
        "src='../../tools\pics\versions\BA.jpg' width='38' height='57' border='0'/></a>" & _
       "<b><font class='interface' size='3'>  <a href = '#menu'>" & _
       "Godet, Bible Annotée</a></font><font face='Gentium' size='3'></b><br />" & _
        "<span class = 'interface'><font class = 'interface' face = 'Gentium' size = '3'>" & _
        "<p align = 'justify'>" & _
        entrees & "<span></p>"

        ' chap_livre is true if either pass found a heading; otherwise the wrapper is dropped and
        ' "Aucune entrée." is saved.
        If Not chap_livre Then entrees = ""
        If entrees <> "" Then
            texte = entrees
            lignemax = "x"
        Else
            lignemax = ""
        End If

        Dim emplacementFichier As String = ""
        Try
            Call EmplacementDuFichier(374, emplacementFichier)
            If lignemax = "" Then texte = "<br>Aucune entrée."
            Dim fichier370 As String = ""
            Call EmplacementDuFichier(375, fichier370)
            Call EnregistreCeDocument(texte, fichier370)

        Catch ex As Exception
            Call BP_Log("Ajouter_BibleAnnoteeNew : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#End Region 'La Bible Annotee 9.2 Complet

#Region "Scripturize"

    ''' <summary>
    ''' Rewrites ligne in place, turning each reference matched by the regex pattern read from the
    ''' file at code 887 into a link to the anchor #*LSG_ followed by the reference. Lines holding
    ''' "Aucune entrée" are left as they are.
    ''' </summary>
    Private Sub Scripturize_Threading(ByRef ligne As String)
        Dim nombre As Integer = 0
        Dim phrase4 As String = "", abr As String = ""
        If InStr(ligne, "Aucune entrée") = 0 Then
            ' Entities are decoded, and é is flattened to e in the copy the pattern is matched
            ' against.
            ligne = Replace(ligne, "&eacute;", "é", , , vbBinaryCompare)
            ligne = Replace(ligne, "&egrave;", "è", , , vbBinaryCompare)
            ligne = Replace(ligne, "&euml;", "ë", , , vbBinaryCompare)
            ligne = Replace(ligne, "&iuml;", "ï", , , vbBinaryCompare)
            Dim docfiresrF As String = "", docresrF As String = ""
            Call EmplacementDuFichier(887, docfiresrF)
            Call LitToutCeDocument(docfiresrF, docresrF)
            ligne = Trim(ligne)
            If ligne <> "" Then
                Try
                    Dim verses As Regex = New Regex(docresrF, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
                    Dim matches As MatchCollection = verses.Matches(Replace(ligne, "é", "e", , , vbBinaryCompare))
                    If matches.Count > 0 Then
                        For Each match As Match In matches
                            nombre = nombre + 1
                            ' Each distinct match text is stored once between pipes, e.g. "|Jn
                            ' 3:16||Rm 5:8|", which the next step collapses to "|Jn 3:16|Rm 5:8|".
                            If InStr(phrase4, "|" & match.ToString & "|") = 0 Then
                                phrase4 = phrase4 & "|" & match.ToString & "|"
                            End If
                        Next
                    End If
                    phrase4 = Replace(phrase4, "||", "|")
                    ' With no match, ligne keeps only the entity decoding and trimming.
                    If phrase4 = "" Or InStr(phrase4, "|") = 0 Then Exit Sub
                    Dim phrase9() As String = phrase4.Split("|"c)
                    Dim premier As String = ""
                    For Each premier In phrase9
                        ' Splitting on the pipe yields empty pieces at both ends, which are
                        ' skipped.
                        If premier <> "" Then
                            Dim lien As String = ""
                            Dim deuxieme As String = premier
                            ' Commas, semicolons and an LSG_ prefix are stripped so the link text
                            ' is the bare reference, e.g. "Jn 3:16," gives <a href = '#*LSG_Jn
                            ' 3:16'>Jn 3:16</a>.
                            deuxieme = Replace(deuxieme, ",", "")
                            deuxieme = Replace(deuxieme, ";", "")
                            deuxieme = Trim(deuxieme)
                            deuxieme = Replace(deuxieme, "LSG_", "")
                            lien = "<a href = '#*LSG_" & Trim(deuxieme & "'>" & Trim(deuxieme & "</a>"))
                            ' A reference already linked is not wrapped twice, nor one followed by a digit
                            ' (3:1 in 3:16).
                            If InStr(ligne, lien) = 0 Then
                                ligne = Regex.Replace(ligne, Regex.Escape(Trim(deuxieme)) & "(?!\d)", lien)
                            End If
                        End If
                    Next

                Catch ex As Exception
                    Call BP_Log("frmReferences.Scripturize : " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If
    End Sub

#End Region 'Scripturize

End Class
