' Looks a word up in several reference sources and turns each hit into an HTML fragment. Each
' source file's location comes from EmplacementDuFichier by a numeric key. Each method opens and
' closes its own readers and shares no state with the others. The Ajouter_* methods add a section
' header (an anchor plus an image linking back to '#menu') and save the fragment through
' EnregistreCeDocument to another numbered location. The Definition_* methods return the bare text
' through a ByRef argument. Most failures are swallowed, or logged through BP_Log, so a missing or
' unreadable source usually leaves an empty or "Aucune entrée." section rather than an error.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    ''' <summary>
    ''' Scans the pericope list line by line and turns every line containing the word, in any case,
    ''' into a link whose target is the line's reference part and whose text is the rest of the line
    ''' with the word in bold.
    ''' </summary>
    Private Sub Ajouter_PericopesEN(ByVal mot As String)

        Dim emplacementFichier As String = ""
        Dim source As String = "LSG"
        EmplacementDuFichier(CStr(284), emplacementFichier)
        ' The source prefix that ends up in every href is "NET"; the earlier "LSG" value is
        ' overwritten before any use.
        source = "NET"

        Dim fichierLecture As New StreamReader(emplacementFichier)
        Dim ligneLue As String = ""

        Dim fichierPericopesNom As String = ""
        EmplacementDuFichier(CStr(144), fichierPericopesNom)
        Dim motCopie As String = mot.ToLower
        Dim ensemble_references As String = ""
        Dim ensemble_references_entier As String = ""
        Dim lien_reference_pericope As String = ""
        Dim liste_complete_liens As String = ""
        Dim mot_maj As String = mot.ToUpper
        Dim mot_min As String = mot.ToLower

        Try
            While fichierLecture.Peek <> -1
                ligneLue = fichierLecture.ReadLine
                ensemble_references_entier = ligneLue
                ' The match is a case-insensitive substring test on the whole line, so a word
                ' appearing only in the reference part also produces a link.
                If ligneLue.ToLower.Contains(motCopie) Then
                    ' This accumulation only serves as a "something was found" flag for the empty
                    ' check after the loop.
                    ensemble_references = ensemble_references & "|" & Trim(ligneLue)
                    ' Worked example: for "Jn 3:16 God so loved", the text after the first colon
                    ' is "16 God so loved", and the text after its first space is "God so loved".
                    ligneLue = Mid(ligneLue, InStr(ligneLue, ":") + 1)
                    ligneLue = Mid(ligneLue, InStr(ligneLue, " ") + 1, ligneLue.Length)
                    ' Removing that tail from the full line leaves the reference, e.g. "Jn 3:16",
                    ' used for the tooltip and the link target.
                    ensemble_references_entier = Replace(ensemble_references_entier, ligneLue, "")
                    ensemble_references_entier = Trim(ensemble_references_entier)
                    ' The word is wrapped in bold three times: once as typed, once in upper case
                    ' and once in lower case, so casings other than those three are left plain.
                    ligneLue = Replace(ligneLue, mot, "<b>" & mot & "</b>")
                    ligneLue = Replace(ligneLue, mot_maj, "<b>" & mot_maj & "</b>")
                    ligneLue = Replace(ligneLue, mot_min, "<b>" & mot_min & "</b>")
                    ' The href has the form '#*NET_Jn 3:16'; the title reads "Consulter Jn 3:16".
                    lien_reference_pericope = "<a title = 'Consulter " & ensemble_references_entier & "' href = '#*" & source & "_" & ensemble_references_entier & "'>" & Trim(ligneLue) & "</a>"
                    liste_complete_liens = liste_complete_liens & "<br><img src='ferme.jpg' border='0' /> " & lien_reference_pericope
                End If
            End While
        Catch ex As Exception

        End Try

        fichierLecture.Close()
        Dim emplacementimage As String = ""

        Try
            EmplacementDuFichier(CStr(285), emplacementimage)
            'Ajout de l'image à la fiche TRI
            Dim baliseTextePericope As String = "<a name = 'pericopes'><a href = '#menu'><img alt = 'Péricopes' src='" & emplacementimage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Péricopes</font><font face = 'Gentium' size = '3'></b> "
            ' An empty result is replaced outright by "Aucune entrée.", so the saved section
            ' always has a body under its header.
            If ensemble_references = "" Then liste_complete_liens = "<br>Aucune entrée."
            liste_complete_liens = baliseTextePericope & liste_complete_liens
            Dim emplacementFichierTexte As String = ""
            EmplacementDuFichier(CStr(159), emplacementFichierTexte)
            EnregistreCeDocument(liste_complete_liens, emplacementFichierTexte)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Builds a one-row table of map thumbnails, one cell per line of the atlas index that contains
    ''' the word, and saves it preceded by a fixed prefix read from a separate file; it does nothing
    ''' at all when the index file is absent.
    ''' </summary>
    Private Sub Ajouter_AtlasEN(ByVal mot As String)

        Dim emplacementFichier As String = ""
        EmplacementDuFichier(CStr(134), emplacementFichier)
        If Not File.Exists(emplacementFichier) Then Exit Sub
        Dim fichierLecture As New StreamReader(emplacementFichier)
        Dim ligneLue As String = ""
        Dim motCopie As String = mot.ToLower
        Dim CleImage As String = ""
        Dim referencesImage As String = ""
        Dim Liens As String = ""
        Dim RefencesImageComplet As String = ""
        Dim baliseTexteAtlas As String = ""
        Dim emplacementFichierDeuxiemePartie As String = ""
        Dim emplacementFichierTroisiemePartie As String = ""
        EmplacementDuFichier(CStr(192), emplacementFichierDeuxiemePartie)
        EmplacementDuFichier(CStr(193), emplacementFichierTroisiemePartie)

        ' The prefix is read whole, once, before the search and outside the Try, and is later put
        ' in front of the whole section.
        Dim fichierLecture_lienFinalAtlas As New StreamReader(emplacementFichierDeuxiemePartie)
        Dim lienPrefixe As String = fichierLecture_lienFinalAtlas.ReadToEnd
        fichierLecture_lienFinalAtlas.Close()

        'Recherche de l'entrée dans le fichier des cartes
        Try
            While fichierLecture.Peek <> -1
                ligneLue = fichierLecture.ReadLine
                If ligneLue.ToLower.Contains(motCopie) Then
                    ' The cell template is re-read in full for each matching line, and its
                    ' placeholders are filled in per image.
                    Dim fichierLecture_lienFinalAtlas2 As New StreamReader(emplacementFichierTroisiemePartie)
                    Dim lienFinal As String = fichierLecture_lienFinalAtlas2.ReadToEnd
                    fichierLecture_lienFinalAtlas2.Close()

                    CleImage = ligneLue
                    referencesImage = referencesImage & "," & CleImage 'D'abord la liste des entrées des images
                    Dim emplacementRelatifImage As String = ""
                    EmplacementDuFichier(CStr(128), emplacementRelatifImage)
                    ' The index line itself is used as the image file name: the folder from key
                    ' 128, a backslash, the line, then ".jpg".
                    emplacementRelatifImage = emplacementRelatifImage & "\" & ligneLue & ".jpg"
                    ' "lien_image" in the template becomes the image path and "titre_image"
                    ' becomes the index line.
                    Liens = Replace(Replace(lienFinal, "lien_image", emplacementRelatifImage), "titre_image", ligneLue) 'Ensuite le code total
                    Liens = "<td width=''>" & Liens & "</td>" 'Insertion de la table pour encadrer
                    RefencesImageComplet = RefencesImageComplet & " " & Liens 'Assemblage de la totalité
                End If
            End While
        Catch ex As Exception

        End Try

        fichierLecture.Close()
        ' The table wrapper is added even when no cell was built; the check below then replaces
        ' the whole table.
        RefencesImageComplet = "<table width='' border='0'><tr>" & RefencesImageComplet & " </tr></table>"
        Dim emplacementimage As String = ""

        'Ajout de l'image à la fiche TRI
        Try
            EmplacementDuFichier(CStr(190), emplacementimage)
            baliseTexteAtlas = "<a name = 'atlas'><a href = '#menu'><img alt = 'Atlas' src='" & emplacementimage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Atlas géographique</font><font face = 'Gentium' size = '3'></b> "
            ' referencesImage only records the matched keys, and here it decides whether anything
            ' was found.
            If referencesImage = "" Then RefencesImageComplet = "<br>Aucune entrée."
            RefencesImageComplet = lienPrefixe & baliseTexteAtlas & RefencesImageComplet
            Dim emplacementFichierTexte As String = ""
            EmplacementDuFichier(CStr(191), emplacementFichierTexte)
            EnregistreCeDocument(RefencesImageComplet, emplacementFichierTexte)
        Catch ex As Exception

        End Try

    End Sub

    Public Sub Ajouter_CSC(ByVal mot As String)

        Dim emplacementFichier As String = ""
        EmplacementDuFichier(CStr(281), emplacementFichier)
        ' Entries are split into one file per initial letter, e.g. "moses" opens the folder path
        ' followed by "M.bpf".
        emplacementFichier = emplacementFichier & Mid(mot, 1, 1).ToUpper & ".bpf"

        Dim fichierLecture As New StreamReader(emplacementFichier)
        Dim ligneLue As String = ""
        ' The key is "@" plus the word capitalised, e.g. "moses" or "MOSES" both give "@Moses";
        ' the test below is a case-sensitive substring test against this exact form.
        Dim Cle_debut As String = "@" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim Cle_Ajoutee As String = ""
        Dim motAjoute As String = ""
        Dim ensemble_extension As String = ""
        Dim mot_parfaitement_ecritCSC As String = ""

        Try
            While fichierLecture.Peek <> -1
                ligneLue = fichierLecture.ReadLine
                ' A Do While is used rather than an If because the inner loop stops on the next
                ' "@" line, which is already in ligneLue; re-testing it lets consecutive matching
                ' headings such as "@Moses" and "@Moses, Assumption of" all be collected. At end
                ' of file ligneLue is Nothing, InStr gives 0 and the loop ends.
                Do While InStr(ligneLue, Cle_debut)
                    ' The heading shown is the line without its leading "@", in upper case.
                    mot_parfaitement_ecritCSC = Mid(ligneLue, 2, ligneLue.Length).ToUpper
                    Do
                        ligneLue = fichierLecture.ReadLine
                        ' An entry's body runs until the next line containing "@" anywhere, or to
                        ' the end of the file.
                        If ligneLue Is Nothing OrElse InStr(ligneLue, "@") <> 0 Then Exit Do
                        motAjoute = motAjoute & vbCrLf & "<br>" & ligneLue

                    Loop
                    ensemble_extension = ensemble_extension & vbCrLf & "<b>" & mot_parfaitement_ecritCSC & "</b><br>" & motAjoute
                    motAjoute = ""
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)

        End Try


        fichierLecture.Close()

        If ensemble_extension <> "" Then
            Cle_Ajoutee = "x"
            ' Each body line already carries one "<br>", so after this replace every body line is
            ' preceded by two line breaks and every heading by one.
            ensemble_extension = Replace(ensemble_extension, vbCrLf, vbCrLf & "<br>")
            ' Opening and closing parentheses get font tags, so text between them shows in blue
            ' and colour returns to black after the ")".
            ensemble_extension = Replace(ensemble_extension, "(", "(<font color = 'blue'>")
            ensemble_extension = Replace(ensemble_extension, ")", "<font color = 'black'>)")
            ensemble_extension = Trim(ensemble_extension)
            ensemble_extension = Replace(ensemble_extension, "_", " ")
        Else
            Cle_Ajoutee = ""
        End If

        Dim emplacementimage As String = ""

        Try

            EmplacementDuFichier(CStr(279), emplacementimage)
            Dim baliseTexteCSC As String = "<a name = 'CSC'><a href = '#menu'><img alt = 'McClintock & Strong, Cyclopedia' src='" & emplacementimage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  McClintock & Strong, Cyclopedia</font><font face = 'Gentium' size = '3'></b> "
            ' Cle_Ajoutee is only the found flag; with nothing found the body becomes "Aucune
            ' entrée." under the header.
            If Cle_Ajoutee = "" Then ensemble_extension = "<br>Aucune entrée."
            ensemble_extension = baliseTexteCSC & "<br><font face= 'Gentium' size = '3'>" & ensemble_extension

            Dim emplacementFichierTexte As String = ""
            Try
                Scripturize(ensemble_extension)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(CStr(280), emplacementFichierTexte)
            EnregistreCeDocument(ensemble_extension, emplacementFichierTexte)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns through def_csc the body of the first entry in the per-letter file whose trimmed
    ''' heading equals "@" and the word, ignoring case; def_csc is left untouched when there is no
    ''' such entry.
    ''' </summary>
    Public Sub Definition_CSC(ByVal mot As String, ByRef def_csc As String)

        Dim emplacementFichier As String = ""
        EmplacementDuFichier(CStr(281), emplacementFichier)
        emplacementFichier = emplacementFichier & Mid(mot, 1, 1).ToUpper & ".bpf"

        Dim fichierLecture As New StreamReader(emplacementFichier)
        Dim ligneLue As String = ""
        Dim Cle_debut As String = "@" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim ensemble_extension_def As String = ""

        Try
            While fichierLecture.Peek <> -1
                ligneLue = fichierLecture.ReadLine
                ligneLue = Trim(ligneLue)
                ' Unlike Ajouter_CSC this is an exact whole-line match, so "@Moses, Assumption of"
                ' does not match "moses".
                If ligneLue.ToLower = "@" & mot.ToLower Then
                    Do
                        ligneLue = fichierLecture.ReadLine
                        ' Exit While ends the whole read at the first line containing "@", so only
                        ' the first matching entry is returned; blank body lines are dropped.
                        If ligneLue Is Nothing OrElse InStr(ligneLue, "@") <> 0 Then Exit While
                        If ligneLue <> "" Then ensemble_extension_def = ensemble_extension_def & vbCrLf & ligneLue

                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)

        End Try


        fichierLecture.Close()

        If ensemble_extension_def <> "" Then
            ensemble_extension_def = Replace(ensemble_extension_def, vbCrLf, vbCrLf & "<br>")
            ensemble_extension_def = Replace(ensemble_extension_def, "(", "(<font color = 'blue'>")
            ensemble_extension_def = Replace(ensemble_extension_def, ")", "<font color = 'black'>)")
            ensemble_extension_def = Trim(ensemble_extension_def)
            ensemble_extension_def = Replace(ensemble_extension_def, "_", " ")
            ' Body lines carry no "<br>" of their own here, so each one ends up behind a single
            ' line break.
            def_csc = ensemble_extension_def
            Try
                Scripturize(def_csc)
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same collection as Ajouter_CSC, but over one single dictionary file and with a match that
    ''' ignores case; the output is prefixed with a link style sheet.
    ''' </summary>
    Public Sub Ajouter_HBD(ByVal mot As String)

        Dim emplacementFichier As String = ""
        EmplacementDuFichier(CStr(288), emplacementFichier)

        Dim fichierLecture As New StreamReader(emplacementFichier)
        Dim ligneLue As String = ""
        Dim Cle_debut As String = "@" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim Cle_Ajoutee As String = ""
        Dim motAjoute As String = ""
        Dim ensemble_extension As String = ""
        Dim mot_parfaitement_ecritHBD As String = ""

        Try
            While fichierLecture.Peek <> -1
                ligneLue = fichierLecture.ReadLine
                ' The Or combines the two InStr positions bitwise; the result is non-zero whenever
                ' either position is, so a heading matches in its exact casing or in lower case,
                ' e.g. "@AARON" matches the key "@Aaron".
                Do While InStr(ligneLue, Cle_debut) Or InStr(LCase(ligneLue), Cle_debut.ToLower)
                    mot_parfaitement_ecritHBD = Mid(ligneLue, 2, ligneLue.Length).ToUpper
                    Do
                        ligneLue = fichierLecture.ReadLine
                        If ligneLue Is Nothing OrElse InStr(ligneLue, "@") <> 0 Then Exit Do
                        ' Body lines are not given their own "<br>", so each one gets a single
                        ' line break from the later replace.
                        motAjoute = motAjoute & vbCrLf & ligneLue

                    Loop
                    ensemble_extension = ensemble_extension & vbCrLf & "<b>" & mot_parfaitement_ecritHBD & "</b><br>" & motAjoute
                    motAjoute = ""
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)

        End Try


        fichierLecture.Close()

        If ensemble_extension <> "" Then
            Cle_Ajoutee = "x"
            ensemble_extension = Replace(ensemble_extension, vbCrLf, vbCrLf & "<br>")
            ensemble_extension = Replace(ensemble_extension, "(", "(<font color = 'blue'>")
            ensemble_extension = Replace(ensemble_extension, ")", "<font color = 'black'>)")
            ensemble_extension = Trim(ensemble_extension)
            ensemble_extension = Replace(ensemble_extension, "_", " ")
        Else
            Cle_Ajoutee = ""
        End If

        Dim emplacementimage As String = ""

        Try
            EmplacementDuFichier(CStr(287), emplacementimage)
            ' The style sheet draws links without underline, black, and red on hover.
            Dim map As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            Dim baliseTexteHBD As String = "<a name = 'HBD'><a href = '#menu'><img alt = 'Hastings, Dictionary of the Bible' src='" & emplacementimage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hastings, Dictionary of the Bible</font><font face = 'Gentium' size = '3'></b> "
            If Cle_Ajoutee = "" Then ensemble_extension = "<br>Aucune entrée."
            ensemble_extension = baliseTexteHBD & "<br><font face= 'Gentium' size = '3'>" & ensemble_extension
            Dim emplacementFichierTexte As String = ""
            Try
                Scripturize(ensemble_extension)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(CStr(286), emplacementFichierTexte)
            EnregistreCeDocument(map & ensemble_extension, emplacementFichierTexte)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Entries in this dictionary are a line holding only "@", then a heading line, then body
    ''' lines; a heading is taken only when it contains the word (exact case or lower case) and the
    ''' line before it is exactly "@".
    ''' </summary>
    Public Sub Ajouter_PDB2(ByVal mot As String)

        Dim emplacementFichier As String = ""
        EmplacementDuFichier(CStr(177), emplacementFichier)

        Dim fichierLecture As New StreamReader(emplacementFichier)
        Dim ligneLue As String = ""
        Dim Cle_lue As String = ""
        Dim Cle_recherche As String = mot
        Dim Cle_Ajoutee As String = ""
        Dim motAjoute As String = ""
        Dim ensemble_extension As String = ""
        Dim mot_a_extraire As String = ""

        Try
            While fichierLecture.Peek <> -1
                ligneLue = fichierLecture.ReadLine
                If InStr(ligneLue, Cle_recherche) Or InStr(ligneLue.ToLower, Cle_recherche.ToLower) Then
                    If Cle_lue = "@" Then
                        ' The heading is shown in blue inside the bold, and colour returns to
                        ' black after it.
                        mot_a_extraire = "<br><font color = 'blue'>" & ligneLue & "<font color = 'black'>"
                        Do
                            ligneLue = fichierLecture.ReadLine
                            If ligneLue Is Nothing OrElse InStr(ligneLue, "@") <> 0 Then Exit Do
                            If ligneLue <> "" Then motAjoute = motAjoute & vbCrLf & ligneLue

                        Loop
                        ensemble_extension = ensemble_extension & vbCrLf & "<b>" & mot_a_extraire & "</b><br>" & motAjoute
                        motAjoute = ""
                    End If
                End If
                ' After an entry has been read, ligneLue holds the "@" line that ended it. Storing
                ' that here lets the very next heading line satisfy the previous-line test.
                Cle_lue = ligneLue
            End While
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)

        End Try


        fichierLecture.Close()

        If ensemble_extension <> "" Then
            Cle_Ajoutee = "x"
            ensemble_extension = Replace(ensemble_extension, vbCrLf, vbCrLf & "<br>")
            ensemble_extension = Replace(ensemble_extension, "(", "(<font color = 'blue'>")
            ensemble_extension = Replace(ensemble_extension, ")", "<font color = 'black'>)")
            ensemble_extension = Trim(ensemble_extension)
            ensemble_extension = Replace(ensemble_extension, "_", " ")
        Else
            Cle_Ajoutee = ""
        End If

        Try
            ' Scripturize runs on the collected entries alone, before the header and the style
            ' sheet are added, and even when the result is empty.
            Scripturize(ensemble_extension)
        Catch ex As Exception

        End Try


        Dim emplacementimage As String = ""

        Try

            EmplacementDuFichier(CStr(148), emplacementimage)
            Dim map As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            Dim baliseTextePDB As String = "<a name = 'PDB'><a href = '#menu'><img alt = 'Petit Dictionnaire Biblique' src='" & emplacementimage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Petit Dictionnaire Biblique</font><font face = 'Gentium' size = '3'></b> "
            If Cle_Ajoutee = "" Then ensemble_extension = "<br>Aucune entrée."
            ensemble_extension = baliseTextePDB & ensemble_extension

            Dim emplacementFichierTexte As String = ""
            EmplacementDuFichier(CStr(162), emplacementFichierTexte)
            EnregistreCeDocument(map & ensemble_extension, emplacementFichierTexte)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Takes a theme page saved as "&lt;word&gt;.htm", keeps the part from its content onward with
    ''' its links defused, and saves it under a Dictionary of Bible Themes header.
    ''' </summary>
    Public Sub Ajouter_DBT(ByVal mot As String)

        Dim emplacementLien As String = ""
        EmplacementDuFichier(CStr(905), emplacementLien)
        Dim fichierLecture As String = ""
        Dim ligne As String = ""
        emplacementLien = emplacementLien & mot & ".htm"
        Dim emplacementImage As String = ""
        Dim map As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium'>"

        Try
            ' For a missing theme page the user gets a message box and nothing is saved, so any
            ' earlier DBT output stays as it was.
            If Not File.Exists(emplacementLien) Then MessageBox.Show("Thème " & mot & " inexistant : " & vbCrLf & emplacementLien) : Exit Sub
            Dim fichierlu As New StreamReader(emplacementLien)
            While fichierlu.Peek <> -1
                ligne = fichierlu.ReadLine
                fichierLecture = fichierLecture & vbCrLf & ligne
                ' Reading stops after the line containing "</html>", so any trailing text after
                ' the document end is ignored.
                If InStr(ligne, "</html>") Then Exit While
            End While
            fichierlu.Close()
        Catch ex As Exception

        End Try

        If fichierLecture <> "" Then
            ' The page is cut first at its first "<a name", then within what remains at its first
            ' "<p class"; each cut happens only when the marker exists.
            If InStr(fichierLecture, "<a name") Then fichierLecture = Mid(fichierLecture, InStr(fichierLecture, "<a name"), fichierLecture.Length)
            If InStr(fichierLecture, "<p class") Then fichierLecture = Mid(fichierLecture, InStr(fichierLecture, "<p class"), fichierLecture.Length)
            ' Renaming "<a href" to "<c cref" turns the page's own links into an element browsers
            ' do not treat as a link, so they render as plain text.
            fichierLecture = Replace(fichierLecture, "<a href", "<c cref")
        End If

        Try
            Scripturize(fichierLecture)
        Catch ex As Exception

        End Try

        EmplacementDuFichier(CStr(903), emplacementImage)
        Dim baliseTexteDBT As String = "<a name = 'DBT'><a href = '#menu'><img alt = 'Dictionary of Bible Themes' src='" & emplacementImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Dictionary of Bible Themes</font><font face = 'Gentium' size = '3'></b> "
        fichierLecture = baliseTexteDBT & "<br><font face= 'Gentium' size = '3'>" & fichierLecture

        ' emplacementLien is reused here for the output location, replacing the theme page path.
        EmplacementDuFichier(CStr(904), emplacementLien)
        EnregistreCeDocument(map & fichierLecture, emplacementLien)

    End Sub

    ''' <summary>
    ''' Returns through def_hbd the body of the first entry in the Hastings file whose heading line
    ''' matches the word. Unlike Definition_CSC it trims every body line, and it neither converts
    ''' underscores nor calls Scripturize.
    ''' </summary>
    Public Sub Definition_HBD(ByVal mot As String, ByRef def_hbd As String)

        Dim emplacementFichier As String = ""
        EmplacementDuFichier(CStr(288), emplacementFichier)

        Dim fichierLecture As New StreamReader(emplacementFichier)
        Dim ligneLue As String = ""
        Dim Cle_debut As String = "@" & mot
        Dim ensemble_extension_def As String = ""

        Try
            While fichierLecture.Peek <> -1
                ligneLue = fichierLecture.ReadLine
                ligneLue = Trim(ligneLue)
                ' The entry starts at a line whose trimmed text equals "@" and the word, ignoring
                ' case.
                If ligneLue.ToLower = Cle_debut.ToLower Then
                    Do
                        ligneLue = fichierLecture.ReadLine
                        If ligneLue Is Nothing Then Exit While
                        ligneLue = Trim(ligneLue)
                        ' Any line containing "@" ends the entire read, not just this entry, so at
                        ' most one entry is returned.
                        If InStr(ligneLue, "@") Then Exit While
                        If ligneLue <> "" Then ensemble_extension_def = ensemble_extension_def & vbCrLf & ligneLue

                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)

        End Try


        fichierLecture.Close()

        ' def_hbd is assigned only when some body text was found; otherwise the caller keeps its
        ' prior value.
        If ensemble_extension_def <> "" Then
            ensemble_extension_def = Replace(ensemble_extension_def, vbCrLf, vbCrLf & "<br>")
            ensemble_extension_def = Replace(ensemble_extension_def, "(", "(<font color = 'blue'>")
            ensemble_extension_def = Replace(ensemble_extension_def, ")", "<font color = 'black'>)")
            ensemble_extension_def = Trim(ensemble_extension_def)
            def_hbd = ensemble_extension_def
        End If

    End Sub

    Public Sub Definition_FDB(ByVal mot As String, ByRef def_fbd As String)

        Dim emplacementFichier As String = ""
        EmplacementDuFichier(CStr(294), emplacementFichier)

        Dim fichierLecture As New StreamReader(emplacementFichier)
        Dim ligneLue As String = ""
        ' For "moses" the key is "[[@Headword:moses]]"; since Contains is used, a heading such as
        ' "[[@Headword:Moses]]" with extra text around it still matches.
        Dim Cle_debut As String = "[[@Headword:" & mot & "]]"
        Dim ensemble_extension_def As String = ""


        Try
            While fichierLecture.Peek <> -1
                ligneLue = fichierLecture.ReadLine
                ligneLue = Trim(ligneLue)
                If ligneLue.ToLower.Contains(Cle_debut.ToLower) Then
                    Do
                        ligneLue = fichierLecture.ReadLine
                        If ligneLue Is Nothing Then Exit While
                        ligneLue = Trim(ligneLue)
                        ' The heading line itself contains "@", but it was consumed before this
                        ' loop; only the next heading stops the read.
                        If InStr(ligneLue, "@") Then Exit While
                        If ligneLue <> "" Then ensemble_extension_def = ensemble_extension_def & vbCrLf & ligneLue
                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message + ex.StackTrace)

        End Try


        fichierLecture.Close()

        If ensemble_extension_def <> "" Then
            ensemble_extension_def = Replace(ensemble_extension_def, vbCrLf, vbCrLf & "<br>")
            ensemble_extension_def = Replace(ensemble_extension_def, "(", "(<font color = 'blue'>")
            ensemble_extension_def = Replace(ensemble_extension_def, ")", "<font color = 'black'>)")
            ensemble_extension_def = Trim(ensemble_extension_def)
            def_fbd = ensemble_extension_def
        End If

    End Sub

End Class
