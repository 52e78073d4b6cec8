Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the entry for the verse in passage from the CSN file into an HTML section with a heading
    ''' and saves it. passage must not be Nothing, because passage.Length is read outside any Try.
    ''' </summary>
    Private Sub Ajouter_CSN(ByVal passage As String)

        '------------------------
        'Parcourir la base CSN
        'Constable, The Expository Notes https://www.ccel.org/ccel/constable Commentary
        '------------------------
        Dim SourceDeRecherche As String = ""

        EmplacementDuFichier(CStr(398), SourceDeRecherche)

        ' The reader is opened outside any Try. A missing or unreadable file raises out of the
        ' method and nothing is written for this section.
        Dim objReader As New System.IO.StreamReader(SourceDeRecherche)

        Dim Ligne As String = "" ' chaque ligne du fichier est analysée

        Dim LivreSel As String = "" 'Livre sélectionné par l'utilisateur
        Dim AbrevFR As String = "" 'Abrev FRANCAIS du livre sélectionné par l'utilisateur

        ' The first three characters of passage are taken as the French book abbreviation.
        ' ReferenceCherchee is built after the two calls below, so whatever they leave in AbrevFR
        ' is what gets searched for.
        AbrevFR = Mid(passage, 1, 3)
        DecodeAbrev(LivreSel, AbrevFR)
        LivresFRtoEN(LivreSel, AbrevFR)

        Dim ReferenceCherchee As String = ""
        ' Mid clips a length that runs past the end, so this takes character 4 to the end. For a
        ' passage of 7 characters it gives "@", then the abbreviation, then characters 4 to 7.
        ReferenceCherchee = "@" & AbrevFR & Mid(passage, 4, passage.Length)

        Dim Trouve As String = ""
        Dim Contenu As String = "" 'contenu qui au final va être ajouté

        Try
            Do While objReader.Peek <> -1 ' Boucler jusqu'à la fin du fichier
                Ligne = objReader.ReadLine 'passe à la ligne suivante
                Ligne = LTrim(RTrim(Ligne))

                ' The trimmed line must equal the marker exactly. A marker followed by other text
                ' on the same line is not matched.
                If Ligne = ReferenceCherchee Then
                    Do While objReader.Peek <> -1
                        Ligne = objReader.ReadLine 'passe à la ligne suivante
                        Ligne = LTrim(RTrim(Ligne))
                        If InStr(Ligne, "@") Then
                            ' Any line containing "@" anywhere ends the entry, not only a line
                            ' that starts with it. Exit Try also leaves the outer loop, so only
                            ' the first matching entry is collected.
                            Exit Try
                        Else
                            If Ligne <> "" Then
                                Contenu = Contenu & vbCrLf & Ligne
                            End If
                        End If
                    Loop

                End If
            Loop
        Catch ex As Exception
            ' The exception is logged and the lines collected before it are kept. The section is
            ' still built and saved.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' Exit Try lands after End Try, so the reader is closed on a normal end, on an early exit
        ' and after a logged error.
        objReader.Close()
        '---------------
        If Contenu <> "" Then
            Trouve = "x"


            ' In this section underscores are deleted. The other sections turn them into spaces.
            Try

                '-----------------------------------------------------------
                'intervention sur le texte résultat:
                '-----------------------------------------------------------
                'Description
                'Ajout d'une interligne
                Contenu = Replace(Contenu, vbCrLf, vbCrLf & "<br>")
                'Description en bleu
                Contenu = Replace(Contenu, "(", "(<font color = 'blue'>")
                ' The text inserted for "(" contains no ")", so this second pass never touches the
                ' tags added by the first.
                Contenu = Replace(Contenu, ")", "<font color = 'black'>)")
                '-----------------------------------------------------------
                'Autres interventions basiques
                '-----------------------------------------------------------
                'suppression des espaces de début et de fin
                Contenu = Trim(Contenu)

                'suppression des Hard space dans le texte
                Contenu = Replace(Contenu, "_", "")


            Catch ex As Exception

            End Try

        Else
            Trouve = ""
        End If

        '------------
        'Ajout de l'entête
        '------------
        Dim EmplacementDeLEspaceWeb As String = ""

        Try
            EmplacementDuFichier(CStr(400), EmplacementDeLEspaceWeb)
            ' The anchor 'CSN' is the in-page target for this section, and its image links back to
            ' '#menu'.
            Dim Entete As String = "<a name = 'CSN'><a href = '#menu'><img alt = 'Dr Constable, The Expository Notes' src='" & EmplacementDeLEspaceWeb & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Dr Constable, The Expository Notes</font><font face = 'Gentium' size = '3'></b> "

            If Trouve = "" Then
                ' The section is always saved. With no match this placeholder becomes the body, so
                ' the anchor and heading still appear.
                Contenu = "<br>Aucune entrée."
            End If

            'On what the Bible says... Dr Thomas Constable, The Expository Notes
            Contenu = Entete & "<br><font face= 'Gentium' size = '3'>" & Contenu & "</b><font color = 'black'>"

            '--------------------------------------------------------
            'ajout des scripture tags
            '--------------------------------------------------------

            Dim EmplacementDeLEspaceWeb_2 As String = ""
            Try
                ' A failure in Scripturize is ignored and the text is saved without scripture
                ' tags.
                Call Scripturize(Contenu)
            Catch ex As Exception
                'end try catch

            End Try
            '--------------------------------------------------------

            'Cette opération peut poser problème si aucun argument n'est passé.
            EmplacementDuFichier(CStr(399), EmplacementDeLEspaceWeb_2)
            ' An exception from EmplacementDuFichier or from the save is caught without a log, and
            ' the section is not written.
            Call EnregistreCeDocument(Contenu, EmplacementDeLEspaceWeb_2)
        Catch ex As Exception
            'end try catch
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_CSN for the Alexander file, except that the line after the marker is
    ''' skipped and underscores become spaces.
    ''' </summary>
    Private Sub Ajouter_AlexanderEsaie(ByVal passage As String)

        '------------------------
        'Parcourir la base Alexander, Isaiah : https://www.ccel.org/ccel/alexander_j/isaiah Commentary
        '------------------------
        Dim SourceDeRecherche As String = ""

        EmplacementDuFichier(CStr(558), SourceDeRecherche)

        Dim objReader As New System.IO.StreamReader(SourceDeRecherche)

        Dim Ligne As String = "" ' chaque ligne du fichier est analysée

        Dim LivreSel As String = "" 'Livre sélectionné par l'utilisateur
        Dim AbrevFR As String = "" 'Abrev FRANCAIS du livre sélectionné par l'utilisateur

        AbrevFR = Mid(passage, 1, 3)
        DecodeAbrev(LivreSel, AbrevFR)
        LivresFRtoEN(LivreSel, AbrevFR)

        Dim ReferenceCherchee As String = ""
        ReferenceCherchee = "@" & AbrevFR & Mid(passage, 4, passage.Length)

        Dim Trouve As String = ""
        Dim Contenu As String = "" 'contenu qui au final va être ajouté

        Try
            Do While objReader.Peek <> -1 ' Boucler jusqu'à la fin du fichier
                Ligne = objReader.ReadLine 'passe à la ligne suivante
                Ligne = LTrim(RTrim(Ligne))

                ' The line right after the marker is read untrimmed and never added, so the title
                ' does not appear in the output. If the marker is the last line, ReadLine returns
                ' Nothing, Peek is -1 and the inner loop does not run.
                If Ligne = ReferenceCherchee Then
                    'récupère la ligne suivante, c'est le titre
                    Ligne = objReader.ReadLine

                    Do While objReader.Peek <> -1
                        Ligne = objReader.ReadLine 'passe à la ligne suivante
                        Ligne = LTrim(RTrim(Ligne))
                        If InStr(Ligne, "@") Then
                            Exit Try
                        Else
                            If Ligne <> "" Then
                                Contenu = Contenu & vbCrLf & Ligne
                            End If
                        End If
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        objReader.Close()
        '---------------
        If Contenu <> "" Then
            Trouve = "x"


            Try

                '-----------------------------------------------------------
                'intervention sur le texte résultat:
                '-----------------------------------------------------------
                'Description
                'Ajout d'une interligne
                Contenu = Replace(Contenu, vbCrLf, vbCrLf & "<br>")
                'Description en bleu
                Contenu = Replace(Contenu, "(", "(<font color = 'blue'>")
                Contenu = Replace(Contenu, ")", "<font color = 'black'>)")
                '-----------------------------------------------------------
                'Autres interventions basiques
                '-----------------------------------------------------------
                'suppression des espaces de début et de fin
                Contenu = Trim(Contenu)

                'suppression des Hard space dans le texte
                Contenu = Replace(Contenu, "_", " ")


            Catch ex As Exception

            End Try

        Else
            Trouve = ""
        End If

        '------------
        'Ajout de l'entête
        '------------
        Dim EmplacementDeLEspaceWeb As String = ""

        Try
            EmplacementDuFichier(CStr(560), EmplacementDeLEspaceWeb)
            ' The anchor for this section is 'CAA'.
            Dim Entete As String = "<a name = 'CAA'><a href = '#menu'><img alt = 'Alexander, Commentary on Isaiah' src='" & EmplacementDeLEspaceWeb & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alexander, Commentary on Isaiah</font><font face = 'Gentium' size = '3'></b> "

            If Trouve = "" Then
                Contenu = "<br>Aucune entrée."
            End If

            Contenu = Entete & "<br><font face= 'Gentium' size = '3'>" & Contenu & "</b><font color = 'black'>"

            '--------------------------------------------------------
            'ajout des scripture tags
            '--------------------------------------------------------

            Dim EmplacementDeLEspaceWeb_2 As String = ""
            Try
                Call Scripturize(Contenu)
            Catch ex As Exception
                'end try catch

            End Try
            '--------------------------------------------------------

            'Cette opération peut poser problème si aucun argument n'est passé.
            EmplacementDuFichier(CStr(559), EmplacementDeLEspaceWeb_2)
            Call EnregistreCeDocument(Contenu, EmplacementDeLEspaceWeb_2)
        Catch ex As Exception
            'end try catch
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_CSN for the TRA file, except that underscores become spaces.
    ''' </summary>
    Private Sub Ajouter_TRA(ByVal passage As String)

        '------------------------
        'Parcourir la base TRA
        'John Trapp, A Commentary on the Whole Bible
        '------------------------
        Dim SourceDeRecherche As String = ""

        EmplacementDuFichier(CStr(401), SourceDeRecherche)

        Dim objReader As New System.IO.StreamReader(SourceDeRecherche)

        Dim Ligne As String = "" ' chaque ligne du fichier est analysée

        Dim LivreSel As String = "" 'Livre sélectionné par l'utilisateur
        Dim AbrevFR As String = "" 'Abrev FRANCAIS du livre sélectionné par l'utilisateur

        AbrevFR = Mid(passage, 1, 3)
        DecodeAbrev(LivreSel, AbrevFR)
        LivresFRtoEN(LivreSel, AbrevFR)

        Dim ReferenceCherchee As String = ""
        ReferenceCherchee = "@" & AbrevFR & Mid(passage, 4, passage.Length)

        Dim Trouve As String = ""
        Dim Contenu As String = "" 'contenu qui au final va être ajouté

        Try
            Do While objReader.Peek <> -1 ' Boucler jusqu'à la fin du fichier
                Ligne = objReader.ReadLine 'passe à la ligne suivante
                Ligne = LTrim(RTrim(Ligne))

                If Ligne = ReferenceCherchee Then
                    Do While objReader.Peek <> -1
                        Ligne = objReader.ReadLine 'passe à la ligne suivante
                        Ligne = LTrim(RTrim(Ligne))
                        If InStr(Ligne, "@") Then
                            Exit Try
                        Else
                            If Ligne <> "" Then
                                Contenu = Contenu & vbCrLf & Ligne
                            End If
                        End If
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        objReader.Close()
        '---------------
        If Contenu <> "" Then
            Trouve = "x"


            Try

                '-----------------------------------------------------------
                'intervention sur le texte résultat:
                '-----------------------------------------------------------
                'Description
                'Ajout d'une interligne
                Contenu = Replace(Contenu, vbCrLf, vbCrLf & "<br>")
                'Description en bleu
                Contenu = Replace(Contenu, "(", "(<font color = 'blue'>")
                Contenu = Replace(Contenu, ")", "<font color = 'black'>)")
                '-----------------------------------------------------------
                'Autres interventions basiques
                '-----------------------------------------------------------
                'suppression des espaces de début et de fin
                Contenu = Trim(Contenu)

                'suppression des Hard space dans le texte
                Contenu = Replace(Contenu, "_", " ")


            Catch ex As Exception

            End Try

        Else
            Trouve = ""
        End If

        '------------
        'Ajout de l'entête
        '------------
        Dim EmplacementDeLEspaceWeb As String = ""

        Try
            EmplacementDuFichier(CStr(403), EmplacementDeLEspaceWeb)
            Dim Entete As String = "<a name = 'TRA'><a href = '#menu'><img alt = 'John Trapp, A Commentary on the Whole Bible' src='" & EmplacementDeLEspaceWeb & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  John Trapp, A Commentary on the Whole Bible</font><font face = 'Gentium' size = '3'></b> "

            If Trouve = "" Then
                Contenu = "<br>Aucune entrée."
            End If

            Contenu = Entete & "<br><font face= 'Gentium' size = '3'>" & Contenu & "</b><font color = 'black'>"

            '--------------------------------------------------------
            'ajout des scripture tags
            '--------------------------------------------------------

            Dim EmplacementDeLEspaceWeb_2 As String = ""
            Try
                Call Scripturize(Contenu)
            Catch ex As Exception
                'end try catch

            End Try
            '--------------------------------------------------------

            'Cette opération peut poser problème si aucun argument n'est passé.
            EmplacementDuFichier(CStr(402), EmplacementDeLEspaceWeb_2)
            Call EnregistreCeDocument(Contenu, EmplacementDeLEspaceWeb_2)
        Catch ex As Exception
            'end try catch
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_CSN for the EAD file, except that underscores become spaces.
    ''' </summary>
    Private Sub Ajouter_EAD(ByVal passage As String)

        '------------------------
        'Parcourir la base EAD
        'Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text by John Eadie
        '------------------------
        Dim SourceDeRecherche As String = ""

        EmplacementDuFichier(CStr(404), SourceDeRecherche)

        Dim objReader As New System.IO.StreamReader(SourceDeRecherche)

        Dim Ligne As String = "" ' chaque ligne du fichier est analysée

        Dim LivreSel As String = "" 'Livre sélectionné par l'utilisateur
        Dim AbrevFR As String = "" 'Abrev FRANCAIS du livre sélectionné par l'utilisateur

        AbrevFR = Mid(passage, 1, 3)
        DecodeAbrev(LivreSel, AbrevFR)
        LivresFRtoEN(LivreSel, AbrevFR)

        Dim ReferenceCherchee As String = ""
        ReferenceCherchee = "@" & AbrevFR & Mid(passage, 4, passage.Length)

        Dim Trouve As String = ""
        Dim Contenu As String = "" 'contenu qui au final va être ajouté

        Try
            Do While objReader.Peek <> -1 ' Boucler jusqu'à la fin du fichier
                Ligne = objReader.ReadLine 'passe à la ligne suivante
                Ligne = LTrim(RTrim(Ligne))

                If Ligne = ReferenceCherchee Then
                    Do While objReader.Peek <> -1
                        Ligne = objReader.ReadLine 'passe à la ligne suivante
                        Ligne = LTrim(RTrim(Ligne))
                        If InStr(Ligne, "@") Then
                            Exit Try
                        Else
                            If Ligne <> "" Then
                                Contenu = Contenu & vbCrLf & Ligne
                            End If
                        End If
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        objReader.Close()
        '---------------
        If Contenu <> "" Then
            Trouve = "x"


            Try

                '-----------------------------------------------------------
                'intervention sur le texte résultat:
                '-----------------------------------------------------------
                'Description
                'Ajout d'une interligne
                Contenu = Replace(Contenu, vbCrLf, vbCrLf & "<br>")
                'Description en bleu
                Contenu = Replace(Contenu, "(", "(<font color = 'blue'>")
                Contenu = Replace(Contenu, ")", "<font color = 'black'>)")
                '-----------------------------------------------------------
                'Autres interventions basiques
                '-----------------------------------------------------------
                'suppression des espaces de début et de fin
                Contenu = Trim(Contenu)

                'suppression des Hard space dans le texte
                Contenu = Replace(Contenu, "_", " ")


            Catch ex As Exception

            End Try

        Else
            Trouve = ""
        End If

        '------------
        'Ajout de l'entête
        '------------
        Dim EmplacementDeLEspaceWeb As String = ""

        Try
            EmplacementDuFichier(CStr(406), EmplacementDeLEspaceWeb)
            Dim Entete As String = "<a name = 'EAD'><a href = '#menu'><img alt = 'John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text' src='" & EmplacementDeLEspaceWeb & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text</font><font face = 'Gentium' size = '3'></b> "

            If Trouve = "" Then
                Contenu = "<br>Aucune entrée."
            End If

            Contenu = Entete & "<br><font face= 'Gentium' size = '3'>" & Contenu & "</b><font color = 'black'>"

            '--------------------------------------------------------
            'ajout des scripture tags
            '--------------------------------------------------------

            Dim EmplacementDeLEspaceWeb_2 As String = ""
            Try
                Call Scripturize(Contenu)
            Catch ex As Exception
                'end try catch

            End Try
            '--------------------------------------------------------

            'Cette opération peut poser problème si aucun argument n'est passé.
            EmplacementDuFichier(CStr(405), EmplacementDeLEspaceWeb_2)
            Call EnregistreCeDocument(Contenu, EmplacementDeLEspaceWeb_2)
        Catch ex As Exception
            'end try catch
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_CSN for the MIL file, plus green bold text up to each "]" and
    ''' underscores turned into spaces.
    ''' </summary>
    Private Sub Ajouter_MIL(ByVal passage As String)

        '------------------------
        'Parcourir la base MIL
        'Saint Paul Epistles to the Thessalonians par le Dr Milligan
        '------------------------
        Dim SourceDeRecherche As String = ""

        EmplacementDuFichier(CStr(407), SourceDeRecherche)

        Dim objReader As New System.IO.StreamReader(SourceDeRecherche)

        Dim Ligne As String = "" ' chaque ligne du fichier est analysée

        Dim LivreSel As String = "" 'Livre sélectionné par l'utilisateur
        Dim AbrevFR As String = "" 'Abrev FRANCAIS du livre sélectionné par l'utilisateur

        AbrevFR = Mid(passage, 1, 3)
        DecodeAbrev(LivreSel, AbrevFR)
        LivresFRtoEN(LivreSel, AbrevFR)

        Dim ReferenceCherchee As String = ""
        ReferenceCherchee = "@" & AbrevFR & Mid(passage, 4, passage.Length)

        Dim Trouve As String = ""
        Dim Contenu As String = "" 'contenu qui au final va être ajouté

        Try
            Do While objReader.Peek <> -1 ' Boucler jusqu'à la fin du fichier
                Ligne = objReader.ReadLine 'passe à la ligne suivante
                Ligne = LTrim(RTrim(Ligne))

                If Ligne = ReferenceCherchee Then
                    Do While objReader.Peek <> -1
                        Ligne = objReader.ReadLine 'passe à la ligne suivante
                        Ligne = LTrim(RTrim(Ligne))
                        If InStr(Ligne, "@") Then
                            Exit Try
                        Else
                            If Ligne <> "" Then
                                If InStr(Ligne, "]") Then
                                    ' The prefix is added once per line, so the text before the
                                    ' first "]" is green and bold. Each "]" in the line gets its
                                    ' own closing tags.
                                    Ligne = "<font color = 'green'><b>" & Ligne
                                    Ligne = Replace(Ligne, "]", "]</b><font color = 'black'>")
                                End If
                                Contenu = Contenu & vbCrLf & Ligne
                            End If
                        End If
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        objReader.Close()
        '---------------
        If Contenu <> "" Then
            Trouve = "x"


            Try

                '-----------------------------------------------------------
                'intervention sur le texte résultat:
                '-----------------------------------------------------------
                'Description
                'Ajout d'une interligne
                Contenu = Replace(Contenu, vbCrLf, vbCrLf & "<br>")
                'Description en bleu
                Contenu = Replace(Contenu, "(", "(<font color = 'blue'>")
                Contenu = Replace(Contenu, ")", "<font color = 'black'>)")
                '-----------------------------------------------------------
                'Autres interventions basiques
                '-----------------------------------------------------------
                'suppression des espaces de début et de fin
                Contenu = Trim(Contenu)

                'suppression des Hard space dans le texte
                Contenu = Replace(Contenu, "_", " ")


            Catch ex As Exception

            End Try

        Else
            Trouve = ""
        End If

        '------------
        'Ajout de l'entête
        '------------
        Dim EmplacementDeLEspaceWeb As String = ""

        Try
            EmplacementDuFichier(CStr(409), EmplacementDeLEspaceWeb)
            Dim Entete As String = "<a name = 'MIL'><a href = '#menu'><img alt = 'Milligan, St Paul Epistles to the Thessalonians' src='" & EmplacementDeLEspaceWeb & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Milligan, St Paul Epistles to the Thessalonians</font><font face = 'Gentium' size = '3'></b> "

            If Trouve = "" Then
                Contenu = "<br>Aucune entrée."
            End If

            Contenu = Entete & "<br><font face= 'Gentium' size = '3'>" & Contenu & "</b><font color = 'black'>"

            '--------------------------------------------------------
            'ajout des scripture tags
            '--------------------------------------------------------

            Dim EmplacementDeLEspaceWeb_2 As String = ""
            Try
                Call Scripturize(Contenu)
            Catch ex As Exception
                'end try catch

            End Try
            '--------------------------------------------------------

            'Cette opération peut poser problème si aucun argument n'est passé.
            EmplacementDuFichier(CStr(408), EmplacementDeLEspaceWeb_2)
            Call EnregistreCeDocument(Contenu, EmplacementDeLEspaceWeb_2)
        Catch ex As Exception
            'end try catch
        End Try
    End Sub

    ''' <summary>
    ''' Lists every line of the ECF file that cites the verse as a link, headed by a count, rather
    ''' than quoting commentary text.
    ''' </summary>
    Private Sub Ajouter_ECF(ByVal passage As String)

        '------------------------
        '------------------------
        Dim SourceDeRecherche As String = ""

        EmplacementDuFichier(CStr(410), SourceDeRecherche)

        Dim objReader As New System.IO.StreamReader(SourceDeRecherche)

        Dim Ligne As String = "" ' chaque ligne du fichier est analysée

        Dim LivreSel As String = "" 'Livre sélectionné par l'utilisateur
        Dim AbrevFR As String = "" 'Abrev FRANCAIS du livre sélectionné par l'utilisateur
        Dim ReferenceCherchee As String = ""
        Dim ReferenceOrigineCherchee As String = ""


        AbrevFR = Mid(passage, 1, 3)
        DecodeAbrev(LivreSel, AbrevFR)
        LivresFRtoEN(LivreSel, AbrevFR)

        ' The closing ";" keeps a reference ending in "1" from matching one ending in "10". The
        ' leading ";" keeps it from matching the tail of a longer abbreviation.
        ReferenceCherchee = ";" & AbrevFR & Mid(passage, 4, passage.Length) & ";"
        ' A reference at the very start of a line has no ";" before it, so it is tested separately
        ' as a line prefix.
        ReferenceOrigineCherchee = AbrevFR & Mid(passage, 4, passage.Length) & ";"



        Dim Trouve As String = ""
        Dim Contenu As String = "" 'contenu qui au final va être ajouté
        ' Incremented once per matched line while reading. It stays at 0 when nothing matches.
        Dim NbreDeResultats As Integer = 0

        Try
            Do While objReader.Peek <> -1 ' Boucler jusqu'à la fin du fichier
                Ligne = objReader.ReadLine 'passe à la ligne suivante
                Ligne = LTrim(RTrim(Ligne))

                'L'utilitaire prend toute l'occurence : donc 1 Samuel donnera 1 Samuel, 2 Samuel, etc... à éviter
                If InStr(Ligne, ReferenceCherchee) <> 0 Or Strings.Left(Ligne, ReferenceOrigineCherchee.Length) = ReferenceOrigineCherchee Then
                    ' All matched lines are kept, not only the first, because this loop has no
                    ' exit on a match.
                    Contenu = Contenu & vbCrLf & Ligne
                    'on compte les items
                    NbreDeResultats = NbreDeResultats + 1
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        objReader.Close()

        'Déclaration des variables
        Dim NoteDeBas As String = ""
        Dim ContenuChapitreEnHTML As String = "" 'sert a télécharger les fichiers source dans le cache
        Dim TitreVolume As String = "" 'contiendra le titre complet du volume
        Dim TexteReference As String = "" 'contiendra la référence telle qu'elle apparait dans le fichier source
        Dim EmplacementDeLEspaceWeb As String = ""
        Dim ContenuReference As String = "" 'Contenu de la référence sélectionnée

        EmplacementDuFichier(CStr(383), EmplacementDeLEspaceWeb)

        If Contenu <> "" Then
            Trouve = "x"

            Try
                ' Every matched line was appended after a vbCrLf, so the first two characters are
                ' that separator and are dropped before splitting.
                Contenu = Mid(Contenu, 3, Contenu.Length)
                Dim Lignes() As String = Contenu.Split(vbCrLf)

                ' Each entry is either a local reference (no "?s") or a CCEL reference (with
                ' "?s"). The two kinds parse their fields differently.
                For Each Phrase As String In Lignes

                    'Test avec le premier fichier sous la forme ";john1;"
                    If InStr(Phrase, "?s") = 0 Then
                        '
                        ' Construction du lien hypertexte de l'Ecrit Extrabiblique du Père de l'Eglise
                        '
                        TexteReference = Mid(Phrase, InStr(Phrase, " ") + 1, Phrase.Length)
                        ' Same rule for ";": the text after the first space must still contain a
                        ' ";", or Mid gets a length of -1 and the loop stops.
                        TexteReference = Mid(TexteReference, 1, InStr(TexteReference, ";") - 1)
                        ' Two ";"-terminated fields are dropped, leaving the third field onward,
                        ' which is used as the file part of the link.
                        Phrase = Mid(Phrase, InStr(Phrase, ";") + 1, Phrase.Length)
                        Phrase = Mid(Phrase, InStr(Phrase, ";") + 1, Phrase.Length)
                        ContenuChapitreEnHTML = Phrase
                        ' The length InStr - 1 needs a "#" in what is left of the line. Without
                        ' one the length is -1, Mid raises an ArgumentException, and the outer
                        ' Catch ends the loop, keeping only the links built so far.
                        NoteDeBas = Mid(Phrase, 1, InStr(Phrase, "#") - 1)
                        '
                        'Construction du lien hypertexte de l'Ecrit Extrabiblique du Père de l'Eglise
                        '
                        Call TitreVolumeECFDepuisNomFichier(NoteDeBas, TexteReference, TitreVolume)
                        '
                        'Affichage du lien
                        '
                        EmplacementDuFichier(CStr(413), SourceDeRecherche)
                        ' The target is the base path read for 413, then the folder named by
                        ' TexteReference, then the rest of the line after the second ";".
                        SourceDeRecherche = SourceDeRecherche & TexteReference & "\" & ContenuChapitreEnHTML
                        ContenuReference = ContenuReference & "<br><a href = '#*ECF_" & SourceDeRecherche & "'><img src='" & EmplacementDeLEspaceWeb & "' border='0' /> " & TitreVolume & "</a>"
                    Else
                        'on transcrit

                        TexteReference = Mid(Phrase, InStr(Phrase, ";") + 1, Phrase.Length)
                        ' The text after the first ";" up to the first "." is upper-cased, e.g.
                        ' "anf04.x" gives "ANF04", which the three tests below compare against.
                        TexteReference = Mid(TexteReference, 1, InStr(TexteReference, ".") - 1).ToUpper
                        Phrase = Mid(Phrase, InStr(Phrase, ";") + 1, Phrase.Length)
                        ' Everything after the first ";" is appended to the fixed address, so that
                        ' part must already be the page path under it.
                        NoteDeBas = "#*HTTP_http://www.ccel.org/ccel/schaff/" & Phrase


                        'récupère le titre propre du fichier
                        If TexteReference = "ANF04" Then
                            ' TitreVolume is declared outside the loop and only these three
                            ' volumes set it. A line for any other volume reuses the previous
                            ' line's title, or the empty string on the first line.
                            TitreVolume = "The Fathers of the Third Century (Tertullian Part IV; Minucius Felix; Commodian; Origen)"
                        End If

                        If TexteReference = "ANF05" Then
                            TitreVolume = "The Fathers of the Third Century (Hippolytus; Cyprian; Caius; Novatian)"
                        End If

                        If TexteReference = "ANF06" Then
                            TitreVolume = "The Fathers of the Third Century (Gregory Thaumaturgus; Dinoysius the Great; Julius Africanus; Anatolius and Minor Writers; Methodius; Arnobius)"
                        End If
                        'affichage du lien hypertexte
                        ContenuReference = ContenuReference & "<br><a href = '" & NoteDeBas & "'><img src='" & EmplacementDeLEspaceWeb & "' border='0' /> " & TitreVolume & "*</a>"
                    End If

                Next
            Catch ex As Exception
            End Try
        Else
            Trouve = ""
        End If

        'on ne garde que la "ContenuReference" dans la base à rebours
        If ContenuReference <> "" Then
            ' Mid from position 5 drops the leading "<br>" (4 characters) of the first link. The
            ' count is of matched lines, not of links written, so it can exceed the number of
            ' links if the loop stopped early.
            Contenu = "<font face = 'Gentium' size = '3'><b>" & NbreDeResultats.ToString & "</b> résultats.<br>" & Mid(ContenuReference, 5, ContenuReference.Length)
        End If

        '------------
        'Ajout de l'entête
        '------------
        Dim EmplacementDeLEnteteWeb As String = ""

        Try
            EmplacementDuFichier(CStr(412), EmplacementDeLEnteteWeb)
            Dim Entete As String = "<a name = 'ECF'><a href = '#menu'><img alt = 'Citations Bibliques des Pères de l''Eglise' src='" & EmplacementDeLEnteteWeb & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Citations Bibliques des Pères de l'Eglise</font><font face = 'Gentium' size = '3'></b> "

            If Trouve = "" Then
                ' When nothing matched, the count line is never built and this placeholder is the
                ' whole body.
                Contenu = "<br>Aucune entrée."
            End If

            ' This section uses font size 2 and, unlike the commentary sections, is not passed
            ' through Scripturize.
            Contenu = Entete & "<br><font face= 'Gentium' size = '2'>" & Contenu & "</b><font face ='Gentium' size = '3' color = 'black'>"


            Dim EmplacementDeLEspaceWeb_2 As String = ""
            EmplacementDuFichier(CStr(411), EmplacementDeLEspaceWeb_2)
            ' Any exception in the heading or save step is caught without a log, and the section
            ' is not written.
            Call EnregistreCeDocument(Contenu, EmplacementDeLEspaceWeb_2)
        Catch ex As Exception
            'end try catch
        End Try
    End Sub
End Class
