''' <summary>
''' Finds the biblical characters linked to a verse and shows their pictures in frmPersonnages.
''' AfficherPersonnagesBibliques first has Arranger_StrongDuVerset rewrite the file at location 89,
''' whose lines are later used as Strong keys. It then collects names from a character index
''' (location 132), where each "@" line heads a character's block of references. When that yields
''' any names, it adds names taken from Strong definitions of verse words that also appear in the
''' interlinear text (location 130). Each name is reduced by MiseEnForme_Personnage to a picture
''' path under the Visuels folder of location 131, and pictures that exist become thumbnails whose
''' Name lets Personnages_Click rebuild the same path; finally the method sets
''' frmMain.btnPersonnages and writes a "name;path" list to location 429.
''' </summary>
Module fctPersonnages

    ''' <summary>
    ''' Rewrites the file at location 89 in place. Line breaks are swapped for the marker "9999" so
    ''' the whole file is one string, the text up to the first colon and then up to the next space
    ''' is dropped, SuppressionLettres is applied, and the breaks are restored. Any exception is
    ''' swallowed silently.
    ''' </summary>
    Public Sub Arranger_StrongDuVerset()
        Try

            Dim Fichier_picture As String = ""
            EmplacementDuFichier(89, Fichier_picture)
            Dim text_interlinear As String = ""
            Dim s As New System.IO.StreamReader(Fichier_picture)
            text_interlinear = s.ReadToEnd()
            text_interlinear = Replace(text_interlinear, vbCrLf, "9999")
            ' Only the first colon and the first space after it count, e.g. "Gn 1:1 3 7" becomes
            ' "1 3 7" and then "3 7".
            text_interlinear = Mid(text_interlinear, InStr(text_interlinear, ":") + 1, text_interlinear.Length)
            text_interlinear = Mid(text_interlinear, InStr(text_interlinear, " ") + 1, text_interlinear.Length)
            SuppressionLettres(text_interlinear)
            text_interlinear = Replace(text_interlinear, "9999", vbCrLf)
            ' The reader is closed before EnregistreCeDocument writes to the same path, since an
            ' open reader would still hold the file.
            s.Close()
            ' This is a single pass, so three breaks in a row become two, not one.
            text_interlinear = Replace(text_interlinear, vbCrLf & vbCrLf, vbCrLf)
            EnregistreCeDocument(text_interlinear, Fichier_picture)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Results come back through the ByRef parameters: list_personnages gets the comma-separated
    ''' names and tabl_personnages the same names split. Both are left untouched when the index
    ''' yields nothing, and afficher is never assigned here.
    ''' </summary>
    Public Sub AfficherPersonnagesBibliques(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef tabl_personnages() As String, ByRef list_personnages As String, ByRef afficher As Boolean)
        Dim FirstPicturePerso As String = ""
        ' Must run first, because location 89 is read again at the Strong step below and that step
        ' expects the rewritten content.
        Arranger_StrongDuVerset()
        Dim abr As String = ""
        DecodeAbrev(livre, abr)
        Dim livre_chapitre_verset As String
        ' The trailing comma keeps the search exact: "Gn 1:1," does not occur inside "Gn 1:12,".
        livre_chapitre_verset = abr & " " & chapitre & ":" & verset & ","

        ' A reference at the end of a line has no trailing comma, so in this "# abr ch:v" form it
        ' is matched against the line's end instead.
        Dim autre_formulation As String = "# " & abr & " " & chapitre & ":" & verset
        Dim Monpersonnage As String = ""
        Dim MesPersonnages As String = ""


        Dim Fichier_picture As String = ""
        EmplacementDuFichier(132, Fichier_picture)
        Dim s As New System.IO.StreamReader(Fichier_picture)

        Dim monligne As String = ""
        Dim concatener As String = ""
        Dim MotVersetPrecedent As String = ""
        Dim NomsPersonnages As String = ""
        Dim lepersonnage As String
        Dim monfichier As String


        Try
            While s.Peek <> -1
                monligne = s.ReadLine()
                monligne = Trim(monligne)
                ' Each "@" line starts a new character, and every reference line after it belongs
                ' to that name until the next "@".
                If Left(monligne, 1) = "@" Then
                    Monpersonnage = Mid(monligne, 2, monligne.Length)

                End If
                If InStr(monligne, livre_chapitre_verset) <> 0 Then
                    ' Deduplication is a substring test on the accumulated list. A reference seen
                    ' before any "@" leaves Monpersonnage empty, and InStr with an empty search
                    ' string returns 1, so nothing is added.
                    If InStr(concatener, Monpersonnage) = 0 Then
                        concatener = concatener & "," & Monpersonnage
                    End If
                End If

                If Right(monligne, autre_formulation.Length) = autre_formulation Or monligne = autre_formulation Then
                    If InStr(concatener, Monpersonnage) = 0 Then
                        concatener = concatener & "," & Monpersonnage
                    End If
                End If


            End While

            s.Close()
            If concatener <> "" Then
                ' Drops the comma left by the first append, e.g. ",Abel,Caïn" becomes "Abel,Caïn".
                concatener = Mid(concatener, 2, concatener.Length)
                list_personnages = concatener
                tabl_personnages = concatener.Split(",")
            End If

        Catch ex As System.Exception

        Finally
            s.Close()
            monligne = ""
        End Try


        ' Strong-derived names are looked for only when the index has already given at least one
        ' character.
        If concatener <> "" Then
            Dim text_interlinear As String = ""
            EmplacementDuFichier(130, Fichier_picture)
            s = New System.IO.StreamReader(Fichier_picture)
            text_interlinear = s.ReadToEnd()
            Dim AT_ou_NT As String = ""
            ATouNT(livre, AT_ou_NT)

            Dim H_ou_G As String = "" 'hebreux et grecs
            Dim hebreu_grec As String = ""
            Dim Strong As String = ""
            Dim Concatener_Strong As String = ""
            Dim MotVerset As String = ""

            ' New Testament books are keyed with the Greek prefix "G", and all other books with
            ' the Hebrew "H".
            If AT_ou_NT = "NT" Then
                H_ou_G = "G"
                hebreu_grec = "grec"

            Else
                H_ou_G = "H"
                hebreu_grec = "hébreu"
            End If

            EmplacementDuFichier(89, Fichier_picture)
            s = New System.IO.StreamReader(Fichier_picture)
            Try
                While s.Peek <> -1
                    monligne = s.ReadLine()
                    ' A line of location 89 counts only if the interlinear text contains it as
                    ' prefix, value and semicolon, e.g. "H1254;".
                    If InStr(text_interlinear, H_ou_G & monligne & ";") <> 0 Then
                        Definition_Strong_Simplifiee(hebreu_grec, monligne, MotVerset, Strong, False)
                        Strong = Trim(Strong)
                        ' A word is kept once, and not at all if it already appears in the
                        ' character list from the index, so no name is shown twice.
                        If InStr(Concatener_Strong, "," & Strong) = 0 Then 'pour dédoublonner
                            If InStr(concatener, Strong) = 0 Then
                                Concatener_Strong = Concatener_Strong & "," & Trim(Strong)
                            End If
                        End If
                    End If
                End While

            Catch ex As System.Exception

            Finally
                s.Close()

            End Try

            Dim MyStrongs_personnages As Object = Nothing
            lepersonnage = ""

            monfichier = ""
            ' Location 430 is the fallback picture used below when a Strong-derived name has no
            ' image of its own.
            EmplacementDuFichier(430, monfichier)

            If Concatener_Strong <> "" Then
                Concatener_Strong = Mid(Concatener_Strong, 2, Concatener_Strong.Length)
                MyStrongs_personnages = Concatener_Strong.Split(",")
            End If

            If IsNothing(MyStrongs_personnages) = False Then
                Try
                    ' Each Strong-derived word is cut at its first space and its first "«" before
                    ' formatting, so only the leading word names the file.
                    For i As Integer = LBound(MyStrongs_personnages, 1) To UBound(MyStrongs_personnages, 1)
                        EmplacementDuFichier(131, Fichier_picture)
                        lepersonnage = MyStrongs_personnages(i).ToString


                        If InStr(lepersonnage, " ") <> 0 Then
                            lepersonnage = Mid(lepersonnage, 1, InStr(lepersonnage, " ") - 1)

                        End If


                        If InStr(lepersonnage, "«") <> 0 Then
                            lepersonnage = Mid(lepersonnage, 1, InStr(lepersonnage, "«") - 1)

                        End If


                        MiseEnForme_Personnage(lepersonnage)
                        Fichier_picture = Fichier_picture & "\Visuels\" & lepersonnage & ".jpg"

                        If System.IO.File.Exists(Fichier_picture) = False Then
                            Fichier_picture = monfichier
                        End If


                        ' MesPersonnages records one "name;path" pair per distinct path, so later
                        ' names that share the fallback picture are not recorded.
                        If InStr(MesPersonnages, Fichier_picture) = 0 Then
                            MesPersonnages = MesPersonnages & "," & lepersonnage & ";" & Fichier_picture
                        End If


                        If InStr(Fichier_picture, "Inconnu") = 0 Then
                            MotVersetPrecedent = MotVersetPrecedent & " " & Fichier_picture & " "
                        End If

                        ' A thumbnail needs both an existing file and no "Inconnu" in its path;
                        ' such paths are also kept out of NomsPersonnages.
                        If System.IO.File.Exists(Fichier_picture) = True And InStr(Fichier_picture, "Inconnu") = 0 Then
                            NomsPersonnages = NomsPersonnages & ", " & lepersonnage
                            If FirstPicturePerso = "" Then
                                FirstPicturePerso = Fichier_picture
                            End If
                            Dim monPictureBox As PictureBox = New PictureBox

                            With monPictureBox
                                .Width = 100
                                .Height = 100
                                .Image = Image.FromFile(Fichier_picture)

                            End With

                            monPictureBox.Visible = True
                            monPictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                            ' Name is the name the image was found under; Personnages_Click formats
                            ' it again, which leaves it unchanged.
                            monPictureBox.Name = lepersonnage
                            frmPersonnages.flow.Controls.Add(monPictureBox)
                            ' Each thumbnail is 100 by 100 and stretched. Click and MouseHover
                            ' both call Personnages_Click, so hovering also swaps the large
                            ' picture.
                            AddHandler monPictureBox.Click, AddressOf Personnages_Click
                            AddHandler monPictureBox.MouseHover, AddressOf Personnages_Click
                        End If
                    Next
                Catch ex As Exception

                End Try
                ' With no array from the index, the second loop is skipped by jumping straight to
                ' fin.
                If IsNothing(tabl_personnages) Then
                    GoTo fin
                End If
            End If
        End If

        ' The fallback is emptied for this loop, so a name without a picture goes to the
        ' suffix-less retry below instead of the location 430 image.
        monfichier = ""
        Try

            ' If no character was found and the caller's array is Nothing, LBound throws and the
            ' empty Catch skips the loop.
            For i As Integer = LBound(tabl_personnages) To UBound(tabl_personnages)
                EmplacementDuFichier(131, Fichier_picture)

                lepersonnage = tabl_personnages(i).ToString
                ' Here the path is built from the whole formatted name before the cuts, which only
                ' shorten the label. MiseEnForme_Personnage has already removed spaces, so the
                ' space cut has no effect.
                MiseEnForme_Personnage(lepersonnage)
                Fichier_picture = Fichier_picture & "\Visuels\" & lepersonnage & ".jpg"

                If InStr(lepersonnage, " ") <> 0 Then
                    lepersonnage = Mid(lepersonnage, 1, InStr(lepersonnage, " ") - 1)

                End If

                If InStr(lepersonnage, "«") <> 0 Then
                    lepersonnage = Mid(lepersonnage, 1, InStr(lepersonnage, "«") - 1)

                End If


                ' Keeps the full candidate path for the suffix retry, since Fichier_picture may be
                ' replaced by the empty fallback.
                Dim Fichier_picture_suffixe As String = Fichier_picture
                If System.IO.File.Exists(Fichier_picture) = False Then
                    Fichier_picture = monfichier
                End If

                If InStr(MesPersonnages, Fichier_picture) = 0 Then
                    MesPersonnages = MesPersonnages & "," & lepersonnage & ";" & Fichier_picture
                End If

                If InStr(Fichier_picture, "Inconnu") = 0 Then
                    MotVersetPrecedent = MotVersetPrecedent & " " & Fichier_picture & " "
                End If
                If System.IO.File.Exists(Fichier_picture) = True And InStr(Fichier_picture, "Inconnu") = 0 Then
                    NomsPersonnages = NomsPersonnages & ", " & lepersonnage
                    If FirstPicturePerso = "" Then
                        FirstPicturePerso = Fichier_picture
                    End If
                    Dim monPictureBox As PictureBox = New PictureBox


                    With monPictureBox
                        .Width = 100
                        .Height = 100
                        .Image = Image.FromFile(Fichier_picture)

                    End With

                    monPictureBox.Visible = True
                    monPictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                    ' Name gets the raw array entry so that Personnages_Click can rebuild the same
                    ' path from it.
                    monPictureBox.Name = tabl_personnages(i).ToString
                    frmPersonnages.flow.Controls.Add(monPictureBox)
                    AddHandler monPictureBox.Click, AddressOf Personnages_Click
                    AddHandler monPictureBox.MouseHover, AddressOf Personnages_Click
                Else 'on teste sans le suffixe
                    ' Removes a numeric suffix that MiseEnForme_Personnage made from a
                    ' parenthesised number, e.g. Visuels\Jean_2.jpg becomes Visuels\Jean.jpg.
                    Fichier_picture = Replace(Fichier_picture_suffixe, "_1", "")
                    Fichier_picture = Replace(Fichier_picture, "_2", "")
                    Fichier_picture = Replace(Fichier_picture, "_3", "")
                    Fichier_picture = Replace(Fichier_picture, "_4", "")
                    Fichier_picture = Replace(Fichier_picture, "_5", "")
                    Fichier_picture = Replace(Fichier_picture, "_6", "")
                    Fichier_picture = Replace(Fichier_picture, "_7", "")
                    Fichier_picture = Replace(Fichier_picture, "_8", "")
                    Fichier_picture = Replace(Fichier_picture, "_9", "")
                    If System.IO.File.Exists(Fichier_picture) = True Then
                        NomsPersonnages = NomsPersonnages & ", " & lepersonnage
                        If FirstPicturePerso = "" Then
                            FirstPicturePerso = Fichier_picture
                        End If
                        Dim monPictureBox As PictureBox = New PictureBox


                        With monPictureBox
                            .Width = 100
                            .Height = 100
                            .Image = Image.FromFile(Fichier_picture)

                        End With

                        monPictureBox.Visible = True
                        monPictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                        monPictureBox.Name = tabl_personnages(i).ToString
                        frmPersonnages.flow.Controls.Add(monPictureBox)
                        AddHandler monPictureBox.Click, AddressOf Personnages_Click
                        AddHandler monPictureBox.MouseHover, AddressOf Personnages_Click


                    End If


                End If

            Next
        Catch ex As Exception

        End Try


fin:

        ' The first picture shown as a thumbnail becomes the large image, and its presence enables
        ' the button.
        If System.IO.File.Exists(FirstPicturePerso) Then

            frmPersonnages.PictureBox1.Image = Image.FromFile(FirstPicturePerso)
            frmMain.btnPersonnages.Enabled = True
            Dim txt As String = concatener
            SuppressionChiffres(txt)
            txt = Replace(txt, "_", "")
            txt = Replace(txt, "(", "")
            txt = Replace(txt, ")", "")

        End If

        If NomsPersonnages <> "" Then
            ' Strips the leading ", ", e.g. ", Abel, Caïn" becomes "Abel, Caïn", which splits into
            ' 2 and takes the plural label.
            NomsPersonnages = Mid(NomsPersonnages, 3, NomsPersonnages.Length)

            Dim nombre As Integer = CInt(NomsPersonnages.Split(",").Count)
            If nombre = 1 Then
                frmMain.btnPersonnages.ToolTipText = nombre.ToString & " personnage : " & NomsPersonnages
                frmMain.btnPersonnages.Enabled = True
            Else
                frmMain.btnPersonnages.ToolTipText = nombre.ToString & " personnages : " & NomsPersonnages
                frmMain.btnPersonnages.Enabled = True
            End If
        Else

            ' With nothing to show, the button gets the default tooltip and is disabled.
            frmMain.btnPersonnages.ToolTipText = "Personnages bibliques"
            frmMain.btnPersonnages.Enabled = False

        End If

        Dim monfichier2 As String = ""
        EmplacementDuFichier(429, monfichier2)
        ' The list is written to location 429 with one "name;path" pair per line. When there are
        ' no pairs, the empty string is written.
        If MesPersonnages <> "" Then
            MesPersonnages = Mid(MesPersonnages, 2, MesPersonnages.Length)
            MesPersonnages = Replace(MesPersonnages, ",", vbCrLf)
            EnregistreCeDocument(MesPersonnages, monfichier2)
        Else
            EnregistreCeDocument(MesPersonnages, monfichier2)
        End If

    End Sub

    ''' <summary>
    ''' Formats the control's Name the same way as when the thumbnail was made, shows the raw Name
    ''' in the form caption and loads the picture into PictureBox1.
    ''' </summary>
    Private Sub Personnages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim pict As PictureBox = CType(sender, PictureBox)
            Dim personnage As String = sender.name.ToString
            MiseEnForme_Personnage(personnage)
            Dim Fichier_picture As String = ""
            EmplacementDuFichier(131, Fichier_picture)
            Fichier_picture = Fichier_picture & "\Visuels\" & personnage & ".jpg"
            frmPersonnages.Text = "  Personnages bibliques : " & sender.name.ToString

            If System.IO.File.Exists(Fichier_picture) = True Then
                frmPersonnages.PictureBox1.Image = Image.FromFile(Fichier_picture)
            Else
                'on tente de supprimer le suffixe
                Fichier_picture = Replace(Fichier_picture, "_1", "")
                Fichier_picture = Replace(Fichier_picture, "_2", "")
                Fichier_picture = Replace(Fichier_picture, "_3", "")
                Fichier_picture = Replace(Fichier_picture, "_4", "")
                Fichier_picture = Replace(Fichier_picture, "_5", "")
                Fichier_picture = Replace(Fichier_picture, "_6", "")
                Fichier_picture = Replace(Fichier_picture, "_7", "")
                Fichier_picture = Replace(Fichier_picture, "_8", "")
                Fichier_picture = Replace(Fichier_picture, "_9", "")
                ' The stripped path is loaded without an existence check. If it is missing too,
                ' Image.FromFile throws and the message box shows the error, on hover as well as
                ' on click.
                frmPersonnages.PictureBox1.Image = Image.FromFile(Fichier_picture)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a display name into a picture file name. Spaces are removed, anything after the first
    ''' ")" is dropped, "(" becomes "_", ")" is removed and a few accented letters lose their
    ''' accents. Example: "Jean (2)" becomes "Jean(2)" and then "Jean_2", and "Caïn" becomes "Cain".
    ''' </summary>
    Public Sub MiseEnForme_Personnage(ByRef lepersonnage As String)
        lepersonnage = Replace(lepersonnage, " ", "")

        If InStr(lepersonnage, ")") <> 0 Then
            Try
                ' Keeps the text up to and including the first ")", e.g. "Marie(1)deMagdala"
                ' becomes "Marie(1)".
                lepersonnage = Mid(lepersonnage, 1, InStr(lepersonnage, ")"))

            Catch ex As Exception

            End Try

        End If

        lepersonnage = Replace(lepersonnage, "(", "_")
        lepersonnage = Replace(lepersonnage, ")", "")
        lepersonnage = Replace(lepersonnage, "é", "e")
        lepersonnage = Replace(lepersonnage, "è", "e")
        lepersonnage = Replace(lepersonnage, "ï", "i")
        lepersonnage = Replace(lepersonnage, "É", "E")
        lepersonnage = Replace(lepersonnage, "ü", "u")
        lepersonnage = Replace(lepersonnage, "ë", "e")

    End Sub


End Module
