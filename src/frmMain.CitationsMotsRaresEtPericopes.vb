' Builds the HTML fragments of the main form's chapter view: cross-citation links, lists of rare
' words and hapax (Greek or Hebrew depending on the testament), and pericope headings. It also
' provides a book-to-audio-file lookup and a routine that reformats a data file onto the
' clipboard. Each routine gets a data file path from EmplacementDuFichier by numeric id and scans
' it line by line with InStr and Mid. Book names go through DecodeAbrev, and results come back
' through a ByRef string. Links use "#*VERSION(LSG) ..." and "#*STR_G"/"#*STR_H" hrefs. Most scans
' end in an empty Catch, so a parse failure stops the scan and keeps whatever was gathered up to
' that point.
Imports System.IO
Imports System.Threading.Thread
Imports System.Data.OleDb
Imports System.Security.Permissions
Imports System.Drawing.Drawing2D

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "   Tout ce qui est propre au dictionnaire "

#Region "   Fonctions"

    '//////////////////////////////////////////////////////////////////////////////////////////
    ''                              Tout ce qui est propre au dictionnaire
    '//////////////////////////////////////////////////////////////////////////////////////////

    Private Sub Haktuvim_Livre(livre As String, chapitre As String, ByRef ref_livre As String, ByRef num As String)

        ' Finds the record for livre's abbreviation in data file 1001. Through ref_livre it
        ' returns the record's second field joined with the chapter and ".mp3", and through num
        ' the text after the third ";". For a line "AB;Name;x;y", with livre decoding to "AB" and
        ' chapitre "3", ref_livre becomes "Name.3.mp3" and num becomes "y".
        Dim EmplacementFichier As String

        EmplacementFichier = ""

        'Chemin du fichier
        Call EmplacementDuFichier(1001, EmplacementFichier)

        Dim ligne, abrev As String

        ligne = ""
        abrev = ""
        Call DecodeAbrev(livre, abrev)

        Dim lect As New StreamReader(EmplacementFichier)
        Try
            Do Until lect.Peek = -1
                ligne = lect.ReadLine

                ' Comparing against abrev plus ";" matches the whole first field, so "AB" does not
                ' match a line beginning "ABC;".
                If Microsoft.VisualBasic.Left(ligne, abrev.Length + 1) = abrev & ";" Then
                    ligne = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, ";") + 1)
                    ' Only num is set inside the loop. ligne keeps the remainder from the second
                    ' field on, and both are parsed below after the reader is closed.
                    num = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, ";") + 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        lect.Close()

        ' This block runs only when num is non-empty. So when the caller passes an empty num and
        ' no line matches, ref_livre is left untouched.
        If num <> "" Then
            ref_livre = Microsoft.VisualBasic.Mid(ligne, 1, InStr(ligne, ";") - 1)
            ' If num has no further ";", InStr gives 0, and Mid from position 1 keeps num
            ' unchanged.
            num = Microsoft.VisualBasic.Mid(num, InStr(num, ";") + 1)
            ref_livre = ref_livre & "." & chapitre & ".mp3"
        End If

    End Sub

    ''' <summary>
    ''' This menu handler only delegates to ListerFichiers_RepertoireSousRepertoire.
    ''' </summary>
    Private Sub ListerLesFichiersDunRépertoireEtDeSesSousrépertoiresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListerLesFichiersDunRépertoireEtDeSesSousrépertoiresToolStripMenuItem.Click
        Call ListerFichiers_RepertoireSousRepertoire()
    End Sub


    ''' <summary>
    ''' A right-click on the themes button shows chapter information for the book and chapter
    ''' currently entered in the form, passing an empty third argument. Other mouse buttons do
    ''' nothing here.
    ''' </summary>
    Private Sub btnThemes_MouseDown(sender As Object, e As MouseEventArgs) Handles btnThemes.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then Informations_Chapitre(Me.cboLivres.Text, Me.txtChapitre.Text, "")

    End Sub


    ''' <summary>
    ''' Collects every line of data file 1024 that mentions "livre chapitre:" and appends one entry
    ''' per line to citations. Each entry is an HTML link to the local verse, followed by either a
    ''' link to the cited reference or the raw reference text. Lines have the form "left|right" plus
    ''' one trailing character. The key may sit in either half, and the other half holds the cross
    ''' reference. The finished list is prefixed with a quotes icon.
    ''' </summary>
    Private Sub Ajouter_Citations_IC(livre As String, chapitre As String, ByRef citations As String)

        Dim EmplacementFichier, Ligne As String
        Dim Citation, Abrev, Babrev As String
        Dim ligne_clé, ligne_clé2 As String
        Dim cpt As Integer
        Dim num_v, num_c, num_l As String
        Dim versetRef As String
        Dim livre_reference As String
        Dim chapitre_reference As String
        Dim versetref2 As String
        Dim versetOK As String
        Dim sJmpPHrase, sJmpPHDico As String


        'Chemin du fichier dans la citations
        EmplacementFichier = ""
        Call EmplacementDuFichier(1024, EmplacementFichier)

        Dim lect As New StreamReader(EmplacementFichier)
        Ligne = ""
        Citation = ""
        sJmpPHrase = ""
        sJmpPHDico = ""

        Abrev = ""
        Babrev = ""
        versetRef = ""
        'Ttes les citations du chap... 
        ligne_clé = livre & " " & chapitre & ":"
        ligne_clé2 = livre
        num_c = chapitre

        num_l = ""
        versetOK = ""
        cpt = 0
        ' chapitre_reference and livre_reference start as the current chapter and book and are not
        ' reset for each line. A line whose reference is not parsed therefore reuses the last
        ' parsed values when Abrev is decoded.
        chapitre_reference = chapitre
        livre_reference = livre
        versetref2 = ""

        Try
            Do Until lect.Peek = -1
                Ligne = lect.ReadLine

                If InStr(Ligne, ligne_clé) <> 0 Then
                    cpt = cpt + 1

                    ' Here the key is in the left half, so left is the local verse and right is
                    ' the cited reference. Example: "Ab 5:3|Cd 61:2;" gives versetOK "3", num_l
                    ' "2", chapitre_reference "61" and livre_reference "Cd".
                    If InStr(Microsoft.VisualBasic.Mid(Ligne, 1, InStr(Ligne, "|") - 1), ligne_clé) <> 0 Then

                        num_v = Microsoft.VisualBasic.Mid(Ligne, 1, InStr(Ligne, "|") - 1)
                        versetRef = Microsoft.VisualBasic.Mid(Ligne, InStr(Ligne, "|") + 1)

                        ' Drops the trailing character of the right half.
                        versetRef = Microsoft.VisualBasic.Mid(versetRef, 1, versetRef.Length - 1)

                        num_l = Microsoft.VisualBasic.Mid(num_v, InStr(num_v, ":") + 1)

                        'On sauvegarde le numéro de verset pour l'hyperlien
                        versetOK = num_l

                        ' Reversing the string lets a forward InStr cut the verse and then the
                        ' chapter from the end, even if the book part contains spaces. "Cd 61:2"
                        ' reversed is "2:16 dC", which yields verse "2". After "2:" is removed,
                        ' "16 dC" yields chapter "61".
                        versetRef = StrReverse(versetRef)
                        num_l = Microsoft.VisualBasic.Mid(versetRef, 1, InStr(versetRef, ":") - 1)
                        num_l = StrReverse(num_l)

                        'On enlève le herf du verset 
                        versetRef = Replace(versetRef, StrReverse(num_l) & ":", "")

                        versetRef = Trim(versetRef)

                        chapitre_reference = Microsoft.VisualBasic.Mid(versetRef, 1, InStr(versetRef, " ") - 1)

                        chapitre_reference = StrReverse(chapitre_reference)
                        versetRef = StrReverse(versetRef)

                        'Ici on enlève le chapitre de versetRef pour obtenir le livre seul
                        versetRef = Replace(versetRef, " " & chapitre_reference, "")

                        livre_reference = Trim(versetRef)

                    Else

                        ' Here the key is only in the right half, so the right half holds the
                        ' local verse and the left half holds the reference. The reference is
                        ' parsed only when it contains ":" and no "(".
                        versetRef = Microsoft.VisualBasic.Mid(Ligne, 1, InStr(Ligne, "|") - 1)
                        versetref2 = Microsoft.VisualBasic.Mid(Ligne, InStr(Ligne, "|") + 1)

                        versetref2 = Microsoft.VisualBasic.Mid(versetref2, 1, versetref2.Length - 1)

                        num_l = Microsoft.VisualBasic.Mid(versetref2, InStr(versetref2, ":") + 1)

                        'On sauvegarde le numéro de verset pour l'hyperlien
                        versetOK = num_l

                        'Ici, on isole le numéro du chapitre => nchap
                        If InStr(versetRef, ":") <> 0 And InStr(versetRef, "(") = 0 Then
                            versetRef = StrReverse(versetRef)
                            num_l = Microsoft.VisualBasic.Mid(versetRef, 1, InStr(versetRef, ":") - 1)
                            num_l = StrReverse(num_l)
                            'On enlève le herf du verset 
                            versetRef = Replace(versetRef, StrReverse(num_l) & ":", "")
                            versetRef = Trim(versetRef)

                            chapitre_reference = Microsoft.VisualBasic.Mid(versetRef, 1, InStr(versetRef, " ") - 1)
                            chapitre_reference = StrReverse(chapitre_reference)
                            versetRef = StrReverse(versetRef)

                            'Ici on enlève le chapitre de versetRef pour obtenir le livre seul
                            versetRef = Replace(versetRef, " " & chapitre_reference, "")

                            livre_reference = Trim(versetRef)

                        End If

                    End If

                    ' Babrev is the abbreviation of the current book, used in the local-verse
                    ' link. Abrev is the abbreviation of the cited book, used in the second link.
                    Call DecodeAbrev(ligne_clé2, Babrev)
                    Call DecodeAbrev(livre_reference, Abrev)

                    ' A plain "book chapter:verse" reference (":" present, no "(") becomes a
                    ' second link. Anything else is shown as the left-half text as it stands.
                    If Microsoft.VisualBasic.Mid(Ligne, 1, InStr(Ligne, "|") - 1).Contains(":") And Not Microsoft.VisualBasic.Mid(Ligne, 1, InStr(Ligne, "|") - 1).Contains("(") Then

                        'Ici, on ajoute aussi l'endroit où Jmp : le nom du chap + le verset

                        Citation = "<a href = '#*VERSION(LSG) " & Babrev & " " & num_c & ":" & versetOK & "' title = '" & sJmpPHrase & "'>v.<b>" & versetOK & "</b> : " & "<a href = '#*VERSION(LSG) " & Abrev & " " & chapitre_reference & ":" & num_l & "' title = '" & sJmpPHDico & "'>" & livre_reference & " " & chapitre_reference & ":" & num_l & "</a>"

                    Else
                        Citation = "<a href = '#*VERSION(LSG) " & Babrev & " " & num_c & ":" & versetOK & "' title = '" & sJmpPHrase & "'>v.<b>" & versetOK & "</b></a>" & ": " & versetRef

                    End If

                    'On ajoute cette citation !
                    citations = citations & " - " & Citation
                    Citation = ""

                End If
            Loop
        Catch ex As Exception

        End Try
        lect.Close()

        ' Trim removes the space of the first " - " and Mid from 2 removes its dash, so the text
        ' starts at the first "<a". Because citations is ByRef and appended to, any content passed
        ' in is kept ahead of the new entries.
        If citations <> "" Then
            'On enlève le premier tiret et l'espace de l'ajout ds la chaîne
            citations = Trim(citations)
            citations = Microsoft.VisualBasic.Mid(citations, 2)
            citations = "<br /><img width = '20' height = '20' alt = 'Citations AT/NT dans ce chapitre' src = '" & My.Application.Info.DirectoryPath & "\tools\pics\icopng\quotes.png' />&nbsp;" & citations & "<br />"
        End If

    End Sub


    ''' <summary>
    ''' Lists the chapter's words that occur 20 times or fewer, plus its hapax (words occurring
    ''' once), using data file 1023. Old Testament books are handed to Ajouter_MotsRares_Hebreu
    ''' instead. Each line reads "count|Xnumber|context...": the first field is the occurrence
    ''' count, and the second field without its first character is the number passed to
    ''' Definition_Strong_Simplifiee.
    ''' </summary>
    Private Sub Ajouter_MotsRares(livre As String, chapitre As String, ByRef mots_rares As String)

        Dim egrec As String
        egrec = ""
        Dim sEmplacementFichier, ligne, cellule, num As String
        Dim db1 As String
        Dim abrev As String
        Dim ligne_clé As String
        Dim num_v As String
        Dim mot_grec As String
        Dim hapax As String
        Dim nbre_de_rares As Integer, nbre_de_hapax As Integer

        db1 = livre
        ' ATouNT2 classifies the book. "AT" routes to the Hebrew variant and returns before file
        ' 1023 is opened.
        Call ATouNT2(db1, egrec, False)
        If egrec = "AT" Then Ajouter_MotsRares_Hebreu(livre, chapitre, mots_rares) : Exit Sub

        'Chemin du fichier
        sEmplacementFichier = ""
        Call EmplacementDuFichier(1023, sEmplacementFichier)

        'Dans ce module, en arrière fond, on lance aussi la liste des hapax (mots n'apparraissant qu'une fois...)
        'Précisons : un mot grec n'a qu'une seule occurence

        Dim lect As New StreamReader(sEmplacementFichier)
        ligne = ""
        num = ""
        abrev = ""
        Call DecodeAbrev(livre, abrev)
        ligne_clé = abrev & " " & chapitre & ":"
        mot_grec = ""
        nbre_de_rares = 0
        nbre_de_hapax = 0
        hapax = ""
        Try
            Do Until lect.Peek = -1
                ligne = lect.ReadLine
                ' On a line with no "|", Mid receives a negative length and raises. The empty
                ' Catch absorbs this, and the scan ends with the entries gathered so far.
                num_v = Microsoft.VisualBasic.Mid(ligne, 1, InStr(ligne, "|") - 1)

                ' The key ends with ":", so chapter 3 ("Ab 3:") does not match lines of "Ab 31:".
                If InStr(ligne, ligne_clé) <> 0 Then
                    cellule = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, "|") + 1)
                    ' Example: "7|X345|Ab 3:2|..." gives cellule "345".
                    cellule = Microsoft.VisualBasic.Mid(cellule, 2, InStr(cellule, "|") - 2)

                    Call Definition_Strong_Simplifiee("grec", cellule, mot_grec, num, False)

                    If Val(num_v) <= 20 Then
                        ' The trailing quote makes the search match a whole number. "#*STR_G12'"
                        ' is not found inside "#*STR_G123'", so 12 is still added when 123 is
                        ' already present. Entries already in the ByRef mots_rares count as
                        ' present.
                        If InStr(mots_rares, "#*STR_G" & cellule & "'") = 0 Then
                            nbre_de_rares = nbre_de_rares + 1
                            mots_rares = mots_rares & " &nbsp;-&nbsp;<a href = '#*STR_G" & cellule & "' title = '" & num_v & " occ." & vbCrLf & Trim(num) & vbCrLf & "Cliquez pour lancer le Dictionnaire.'>" & mot_grec & "</a>"
                        End If
                    End If

                    'News : pr les hapax :
                    If Val(num_v) = 1 Then
                        ' Every hapax also passes the <= 20 test above, so it appears in both
                        ' lists.
                        If InStr(hapax, "'#*STR_G" & cellule & "'") = 0 Then

                            nbre_de_hapax = nbre_de_hapax + 1
                            ' Cutting twice past "|" keeps the text after the second field ("Ab
                            ' 3:2|..." in the example). That text is shown in the tooltip
                            ' parentheses; the following Mid from 1 leaves it unchanged.
                            ligne = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, "|") + 1)
                            ligne = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, "|") + 1)
                            ligne = Microsoft.VisualBasic.Mid(ligne, 1)
                            hapax = hapax & " &nbsp;-&nbsp;<a href = '#*STR_G" & cellule & "' title = '" & num_v & " occ. (" & ligne & ")" & vbCrLf & Trim(num) & vbCrLf & "Cliquez pour lancer le Dictionnaire.'>" & mot_grec & "</a>"
                        End If
                    End If

                End If
            Loop

        Catch ex As Exception

        End Try
        lect.Close()

        ' Any hapax also reaches mots_rares, so the hapax section is built only here. A chapter
        ' with no rare word gets neither section.
        If mots_rares <> "" Then
            ' Removes the leading " &nbsp;-&nbsp;" of the first entry by starting at its "<a".
            mots_rares = Microsoft.VisualBasic.Mid(mots_rares, InStr(mots_rares, "<"))

            'Pr les hapax
            hapax = Microsoft.VisualBasic.Mid(hapax, 2)

            ' The count covers only the words added in this call. The hapax heading below is
            ' worded for none, one or several, according to nbre_de_hapax.
            mots_rares = "<br /><img width = '20' height = '20' alt = 'Mots rares' src = '" & My.Application.Info.DirectoryPath & "\tools\pics\icopng\words.png' />&nbsp;<b>" & nbre_de_rares.ToString & "</b>" & " mots figurant 20x ou moins : " & mots_rares

            If nbre_de_hapax = 0 Then
                hapax = "<br /><br /><b>" & "Aucun hapax</b>" & " dans ce chapitre."
            ElseIf nbre_de_hapax = 1 Then
                ' Starting at the first "<" drops the rest of the leading " &nbsp;-&nbsp;"
                ' separator, which the earlier Mid from 2 only shortened.
                hapax = "<br /><br /><b>" & nbre_de_hapax.ToString & "</b>" & " seul hapax legomenon : " & Microsoft.VisualBasic.Mid(hapax, InStr(hapax, "<"))
            Else
                hapax = "<br /><br /><b>" & nbre_de_hapax.ToString & "</b>" & " hapax legomena : " & Microsoft.VisualBasic.Mid(hapax, InStr(hapax, "<"))
            End If
            mots_rares = mots_rares & hapax

        End If

    End Sub

    ''' <summary>
    ''' Hebrew counterpart of Ajouter_MotsRares. It reads data file 1025, links with "#*STR_H" and
    ''' shows words in the SBL Hebrew font. Line format, the 20-occurrence limit and duplicate
    ''' checks are the same as in the Greek version, but this routine does no testament check of its
    ''' own.
    ''' </summary>
    Private Sub Ajouter_MotsRares_Hebreu(livre As String, chapitre As String, ByRef mots_rares As String)


        Dim ehebreu As String
        ehebreu = ""
        Dim sEmplacementFichier, ligne, cellule, num As String
        Dim abrev As String
        Dim ligne_clé As String
        Dim num_v As String
        Dim hapax As String
        Dim nbre_de_rares As Integer, nbre_de_hapax As Integer


        'Chemin du fichier
        sEmplacementFichier = ""
        Call EmplacementDuFichier(1025, sEmplacementFichier)

        'Dans ce module, en arrière fond, on lance aussi la liste des hapax (mots n'apparraissant qu'une fois...)

        Dim lect As New StreamReader(sEmplacementFichier)
        ligne = ""
        num = ""
        abrev = ""
        Call DecodeAbrev(livre, abrev)
        ligne_clé = abrev & " " & chapitre & ":"
        nbre_de_rares = 0
        nbre_de_hapax = 0
        hapax = ""
        Try
            Do Until lect.Peek = -1
                ligne = lect.ReadLine
                ' As in the Greek version, a line with no "|" ends the scan through the empty
                ' Catch.
                num_v = Microsoft.VisualBasic.Mid(ligne, 1, InStr(ligne, "|") - 1)

                If InStr(ligne, ligne_clé) <> 0 Then
                    cellule = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, "|") + 1)
                    cellule = Microsoft.VisualBasic.Mid(cellule, 2, InStr(cellule, "|") - 2)

                    Call Definition_Strong_Simplifiee("hébreu", cellule, ehebreu, num, False)

                    If Val(num_v) <= 20 Then
                        If InStr(mots_rares, "#*STR_H" & cellule & "'") = 0 Then
                            nbre_de_rares = nbre_de_rares + 1
                            mots_rares = mots_rares & " &nbsp;-&nbsp;<a href = '#*STR_H" & cellule & "' title = '" & num_v & " occ." & vbCrLf & Trim(num) & vbCrLf & "Cliquez pour lancer le Dictionnaire.'><font face = 'SBL Hebrew' size = '4'>" & ehebreu & "</font></a>"
                        End If
                    End If

                    'News : pr les hapax :
                    If Val(num_v) = 1 Then
                        If InStr(hapax, "'#*STR_H" & cellule & "'") = 0 Then
                            nbre_de_hapax = nbre_de_hapax + 1
                            ligne = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, "|") + 1)
                            ligne = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, "|") + 1)
                            ligne = Microsoft.VisualBasic.Mid(ligne, 1)

                            ' Remaining "|" separators are removed from the Hebrew context text
                            ' before it goes into the tooltip.
                            ligne = Replace(ligne, "|", "")

                            hapax = hapax & " &nbsp;-&nbsp;<a href = '#*STR_H" & cellule & "' title = '" & num_v & " occ. (" & ligne & ")" & vbCrLf & Trim(num) & vbCrLf & "Cliquez pour lancer le Dictionnaire.'><font face = 'SBL Hebrew' size = '4'>" & ehebreu & "</font></a>"
                        End If
                    End If

                End If
            Loop

        Catch ex As Exception

        End Try
        lect.Close()

        ' Assembled the same way as the Greek list: first separator trimmed, count header and
        ' icon, then the hapax heading chosen by count.
        If mots_rares <> "" Then
            mots_rares = Microsoft.VisualBasic.Mid(mots_rares, InStr(mots_rares, "<"))

            'Pr les hapax
            hapax = Microsoft.VisualBasic.Mid(hapax, 2)

            mots_rares = "<br /><img width = '20' height = '20' alt = 'Mots rares' src = '" & My.Application.Info.DirectoryPath & "\tools\pics\icopng\words.png' />&nbsp;<b>" & nbre_de_rares.ToString & "</b>" & " mots figurant 20x ou moins : " & mots_rares

            If nbre_de_hapax = 0 Then
                hapax = "<br /><br /><b>" & "Aucun hapax</b>" & " dans ce chapitre."
            ElseIf nbre_de_hapax = 1 Then
                hapax = "<br /><br /><b>" & nbre_de_hapax.ToString & "</b>" & " seul hapax legomenon : " & Microsoft.VisualBasic.Mid(hapax, InStr(hapax, "<"))
            Else
                hapax = "<br /><br /><b>" & nbre_de_hapax.ToString & "</b>" & " hapax legomena : " & Microsoft.VisualBasic.Mid(hapax, InStr(hapax, "<"))
            End If

            mots_rares = mots_rares & hapax

        End If


    End Sub

    ''' <summary>
    ''' Reformats data file 266 into "count;Hnumber;data line" records and puts them on the
    ''' clipboard. The values of livre, chapitre and mots_rares do not affect the output. Header
    ''' lines set values that carry over to the next data line.
    ''' </summary>
    Private Sub Temp_Temp(livre As String, chapitre As String, ByRef mots_rares As String)

        'Nouvelle fonction
        Dim sEmplacementFichier, cellule, num As String
        Dim abrev, nverset As String
        Dim ligne_clé As String

        'Chemin du fichier
        sEmplacementFichier = ""
        Call EmplacementDuFichier(266, sEmplacementFichier)

        ' The StreamReader is closed without being read. Constructing it raises if the path does
        ' not exist, and the content itself comes from ToutLireFichier.
        Dim lect As New StreamReader(sEmplacementFichier)
        abrev = ""
        num = ""
        cellule = ""
        nverset = ""
        Call DecodeAbrev(livre, abrev)
        ligne_clé = abrev & " " & chapitre & ":"

        Dim iVers As Integer
        Dim v, p As String
        p = ""
        v = ""

        lect.Close()
        Call ToutLireFichier(266, p)
        Dim vers() As String
        ' Splitting on CR and then stripping LF from each piece handles CRLF line ends.
        vers = p.Split(Chr(13))
        p = ""
        'p est la page ! vers est le tableau des versets !

        For iVers = LBound(vers) To UBound(vers)

            v = vers(iVers)
            v = Replace(v, Chr(10), "")
            ' A line containing " instances" sets nverset to its first word.
            If InStr(v, " instances") <> 0 Then
                nverset = Trim(Mid(v, 1, InStr(v, " ") - 1))
            End If
            ' A line starting with "@" sets num to the rest of the line.
            If Mid(v, 1, 1) = "@" Then
                'numéro du livre
                num = Trim(Mid(v, 2))
            End If
            ' Example: "@12", "3 instances", "Ab 1:1 text" produce "3;H12;Ab 1:1 text". nverset
            ' and num are then cleared, so a following data line with no headers of its own yields
            ' ";H;Ab 1:2 text". Each record is preceded by CRLF, so p begins with a line break.
            If InStr(v, ":") <> 0 Then
                'ce n est pas une ligne de titre d'explication ou de descripteur de détail (instance, @n, etc) c'est une ligne de données !
                cellule = nverset & ";H" & num & ";" & v
                p = p & vbCrLf & cellule
                v = ""
                cellule = ""
                nverset = ""
                num = ""
            End If
        Next
        'en fait FOR prend fait ici tout le boulot !
        Clipboard.Clear()
        Clipboard.SetText(p)

    End Sub


#Region "Le découpage (classique) des péricopes, revu et amélioré"
    ''' <summary>
    ''' Collects the pericope headings in data file 25 that belong to the chapter, marking in bold
    ''' the first whose end reaches the verse. The returned text comes from
    ''' TrouverPericopeNew_DepuisVerset and MiseEnForme_Pericopes. In the file, a book starts at a
    ''' line containing "@" plus the book name, followed by heading lines of the form
    ''' "title;(chapter.verses)".
    ''' </summary>
    Private Sub Ajouter_Pericopes(livre As String, chapitre As String, verset As String, ByRef pericopes As String)

        Dim egrec As String
        egrec = ""
        Dim abrev, mots, ligne As String
        Dim ligne_clé As String
        Dim cpt As Integer
        Dim num_c, num_l As String
        Dim fich_ort As String
        Dim plan_verset As String
        Dim lect As StreamReader
        Dim db1 As String
        Dim ligneComparee As String

        db1 = livre
        ' egrec becomes "hébreu" or "grec" depending on the testament. fich_ort built from it is
        ' replaced by the path of file 25.
        Call ATouNT2(db1, egrec, False)

        If egrec = "AT" Then
            egrec = "hébreu"
        Else
            egrec = "grec"
        End If


        fich_ort = "#Grammaires / " & egrec

        ligne = ""
        mots = ""
        abrev = ""

        Call DecodeAbrev(livre, abrev)
        ligne_clé = abrev & " " & chapitre & ":"
        cpt = 0
        num_l = chapitre & ":" & verset
        num_c = ""
        fich_ort = ""
        Call EmplacementDuFichier(25, fich_ort)

        lect = New StreamReader(fich_ort)
        ' The leading "(" and trailing "." anchor the chapter, so "(3." matches neither "(13." nor
        ' "(31.".
        ligne_clé = "(" & chapitre & "."

        plan_verset = ""

        'POINT CRUCIAL 
        'On commence à la recherche du verset on tombe sur le bon  et là on prend le bon !

        'recherche du livre


        'ou recherche du chapitre
        'On peut alors avoir
        '- 1 verset seul
        ' 1-2 versets
        '- plusieurs versets reliés par des points exemple 1 à 3 avec 1.2.3).
        'Ou plusieurs plans en un même verset ex 3/1-2.4-6)

        Dim livre_2_lire As Boolean

        Dim tt_lire As String

        tt_lire = ""
        livre_2_lire = False

        Dim premierTrouve As Boolean
        Dim quiVerset As String

        quiVerset = ""

        Try

            Do Until lect.Peek = -1
                ligne = lect.ReadLine

                ' The match ignores case. Once set, livre_2_lire stays True for all following
                ' lines. livre takes the line text after its first character, and that spelling is
                ' what the later calls receive.
                If InStr(ligne.ToLower, "@" & livre.ToLower) <> 0 Then
                    'On a trouvé notre livre de prédilection
                    livre_2_lire = True 'Donc on le lit...
                    livre = Microsoft.VisualBasic.Mid(ligne, 2)
                End If

                If livre_2_lire Then
                    tt_lire = tt_lire & "|" & ligne
                End If


                'On l'a là on met la main dessus
                If InStr(ligne, ligne_clé) <> 0 And livre_2_lire Then

                    ' Example: "Title;(3.1-7)" gives num_l "3:1-7" and ligne "Title".
                    num_l = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, "(") + 1)
                    num_l = Replace(num_l, ".", ":")
                    num_l = Replace(num_l, ")", "")

                    Call DecodeAbrev(livre, abrev)
                    Try
                        ligne = Microsoft.VisualBasic.Mid(ligne, 1, InStr(ligne, "(") - 1)
                        ligne = Replace(ligne, ";", "")
                    Catch ex As Exception

                    End Try

                    ligneComparee = num_l

                    ' Compares using the heading's end verse, so "3:1-7" gives "7". Without "-",
                    ' ligneComparee stays e.g. "3:5", and Val stops at ":", reading 3.
                    If InStr(ligneComparee, "-") <> 0 Then
                        ligneComparee = Microsoft.VisualBasic.Mid(ligneComparee, InStr(ligneComparee, "-") + 1)
                    End If

                    If Val(ligneComparee) >= Val(verset) Then
                        ' premierTrouve starts False, the default of a local Boolean, and marks the
                        ' first heading that reaches the verse.
                        If Not premierTrouve Then
                            'On teste si on n'en a pas déjà un, exemple Gn 7:1 sans cette boucle donne 3 versets identiques
                            'C'est le premier et c'est le bon !!!!!
                            Plan_verset = "<b>&raquo; " & livre & " " & num_l & " : <a href='#*VERSION(LSG) " & abrev & " " & num_l & "'>" & ligne & "</a></b>"
                            premierTrouve = True
                            quiVerset = ligne
                        Else
                            Plan_verset = "<b>&raquo; " & livre & " " & num_l & " : <a href='#*VERSION(LSG) " & abrev & " " & num_l & "'>" & ligne & "</a></b>"
                        End If
                    Else
                        Plan_verset = "&raquo; " & livre & " " & num_l & " : <a href='#*VERSION(LSG) " & abrev & " " & num_l & "'>" & ligne & "</a>"

                    End If

                    tt_lire = tt_lire & "|" & ligne


                    ' A heading string already in mots is not added again.
                    If mots = "" And InStr(mots, plan_verset) = 0 Then
                        mots = plan_verset
                    ElseIf InStr(mots, plan_verset) = 0 Then
                        mots = mots & "<br />" & plan_verset
                    End If

                    abrev = ""

                    ' Reads the lines that follow. Each consecutive heading of the chapter is
                    ' added, with only the first that reaches the verse in bold. The first line
                    ' without the key leaves through Exit Try and ends all scanning. This also
                    ' happens at end of file, where ReadLine gives Nothing and InStr returns 0.
                    Do
                        ligne = lect.ReadLine

                        tt_lire = tt_lire & "|" & ligne


                        If InStr(ligne, ligne_clé) <> 0 And livre_2_lire Then

                            num_l = Microsoft.VisualBasic.Mid(ligne, InStr(ligne, "(") + 1)
                            num_l = Replace(num_l, ".", ":")
                            num_l = Replace(num_l, ")", "")

                            Dim tempo As String
                            tempo = Microsoft.VisualBasic.Mid(ligne, 1, InStr(ligne, "(") - 1)
                            Call DecodeAbrev(livre, abrev)
                            Try
                                ligne = Microsoft.VisualBasic.Mid(ligne, 1, InStr(ligne, "(") - 1)
                                ligne = Replace(ligne, ";", "")
                            Catch ex As Exception

                            End Try


                            ligneComparee = num_l

                            If InStr(ligneComparee, "-") <> 0 Then
                                ligneComparee = Microsoft.VisualBasic.Mid(ligneComparee, InStr(ligneComparee, "-") + 1)
                            End If

                            If Val(ligneComparee) >= Val(verset) Then
                                If Not premierTrouve Then
                                    'On teste si on n'en a pas déjà un, exemple Gn 7:1 sans cette boucle donne 3 versets identiques
                                    'C'est le premier et c'est le bon !!!!!
                                    Plan_verset = "<b>&raquo; " & livre & " " & num_l & " : <a href='#*VERSION(LSG) " & abrev & " " & num_l & "'>" & ligne & "</a></b>"
                                    premierTrouve = True
                                    quiVerset = ligne
                                Else
                                    Plan_verset = "&raquo; " & livre & " " & num_l & " : <a href='#*VERSION(LSG) " & abrev & " " & num_l & "'>" & ligne & "</a>"

                                End If
                            Else
                                Plan_verset = "&raquo; " & livre & " " & num_l & " : <a href='#*VERSION(LSG) " & abrev & " " & num_l & "'>" & ligne & "</a>"
                            End If
                        Else
                            Exit Try
                        End If


                        If InStr(mots, plan_verset) = 0 Then mots = mots & vbCrLf & "<br />" & plan_verset
                        abrev = ""
                    Loop
                End If
            Loop

        Catch ex As Exception
            ' Unlike the other scans in this file, a failure here is logged through BP_Log before
            ' the reader is closed.
            BP_Log("Grammaires/Ajouter_Péricopes : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        lect.Close()
        If mots <> "" Then mots = mots & vbCrLf & "<br />"

        pericopes = mots

        'Va faire la recherche de la péricope
        Dim Pericope_Depuis_Verset As String
        Pericope_Depuis_Verset = ""

        ' pericopes is emptied before MiseEnForme_Pericopes fills it, so the returned text is that
        ' routine's output.
        pericopes = ""

        ' livre here is the spelling read from the "@" line when one matched, not the value passed
        ' in.
        TrouverPericopeNew_DepuisVerset(livre, chapitre, verset, Pericope_Depuis_Verset)

        MiseEnForme_Pericopes(verset, livre, Pericope_Depuis_Verset, pericopes)

    End Sub
#End Region


#End Region

#End Region


End Class
