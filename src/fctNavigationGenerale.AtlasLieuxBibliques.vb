' Finds the places linked to a verse and shows their map images in the atlas form, and also
' searches the atlas by place name. LireAtlas scans a verse-indexed place file and saves the
' matched list as a document. It adds a thumbnail to frmAtlas.flow for each place whose JPG
' exists, then sets the main form's atlas button and tooltip, taking display names from
' LieuxBibliques_Strong. Recherche_Atlas turns typed names back into image keys using the same
' name file that RemplirSuggestionsAtlas loads into the concordance box's autocomplete.
' Image_Click is attached to each thumbnail; every image path is the folder from
' EmplacementDuFichier plus the place key and ".jpg".
Partial Module fctNavigationGenerale
#Region "Atlas"

    Public Sub LireAtlas(livre As String, chapitre As String, verset As String, ByRef villes() As String, ByRef afficher As Boolean)
        ' cette procedure permet d'obtenir les noms des villes à partir d'un verset
        Dim livre_abrege As String = livre
        ' DecodeAbrev fills livre_abrege, which starts as the full book name so it still holds a
        ' value for the lookup.
        DecodeAbrev(livre, livre_abrege)

        ' The surrounding spaces make a match exact: with " Ac 1:2 ", a line mentioning verse 1:25
        ' is not picked up.
        Dim ref_livre As String = " " & livre_abrege & " " & chapitre & ":" & verset & " "
        Dim emplacement As String = ""
        EmplacementDuFichier(127, emplacement)

        If System.IO.File.Exists(emplacement) = True Then
            Dim reader As New System.IO.StreamReader(emplacement)
            Dim lignes() As String
            Dim ligne As String = ""
            Dim retour_ville As String = ""
            Dim retour_carte As String = ""
            Dim ref_ville As String = ""
            Dim canevas As String = ""

            Do While reader.Peek <> -1
                ligne = reader.ReadLine
                If InStr(ligne, ref_livre) <> 0 Then
                    ' Only the text before the first ";" on a matching line is kept as the place
                    ' key.
                    ligne = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ligne = Trim(ligne)
                    ligne = ligne.ToLower
                    ' This runs after lowercasing so it can match, and gives the two Antiochs
                    ' distinct keys and therefore distinct image files.
                    ligne = Replace(ligne, "antioch 1", "syrian_antioch")
                    ligne = Replace(ligne, "antioch 2", "pisidian_antioch")
                    ' Keys are gathered twice, space-separated for splitting into villes and
                    ' comma-separated for the saved list, and each starts with a separator that is
                    ' removed below.
                    retour_carte = retour_carte & " " & Trim(ligne)
                    canevas = canevas & "," & ligne
                End If
            Loop
            reader.Close()

            If retour_carte <> "" Then
                retour_carte = Mid(retour_carte, 2, retour_carte.Length)
                ' Splitting on spaces turns a key that still contains a space into several
                ' entries. If nothing matched, villes keeps whatever the caller passed in.
                villes = retour_carte.Split(" "c)
            End If

            Dim lst_villes As String = ""
            If canevas <> "" Then
                canevas = Mid(canevas, 2, canevas.Length)
                ' The saved document has one place per line, or "Aucune entrée" when the verse
                ' matched nothing.
                canevas = Replace(canevas, ",", vbCrLf)
            Else
                canevas = "Aucune entrée"
            End If

            EmplacementDuFichier(426, lst_villes)
            EnregistreCeDocument(canevas, lst_villes)


            EmplacementDuFichier(128, emplacement)
            Dim I As Int32
            Dim ville As System.Windows.Forms.PictureBox

            Dim image_atlas As String = ""

            If Not IsNothing(villes) Then
                Try
                    For I = LBound(villes) To UBound(villes)
                        ' The folder is fetched again on every pass because the previous pass
                        ' overwrote emplacement with a full file path.
                        EmplacementDuFichier(128, emplacement)
                        emplacement = emplacement & "\" & villes(I).ToString & ".jpg"

                        If System.IO.File.Exists(emplacement) = True Then
                            retour_ville = retour_ville & ", " & villes(I).ToString

                            ' The first place that has an image becomes the large picture and
                            ' enables the atlas button further down.
                            If image_atlas = "" Then
                                image_atlas = emplacement
                            End If

                            ville = New System.Windows.Forms.PictureBox

                            With ville
                                .Width = 100
                                .Height = 100
                                .Image = Drawing.Image.FromFile(emplacement.Replace("\"c, IO.Path.DirectorySeparatorChar))
                                .Visible = True
                                .SizeMode = PictureBoxSizeMode.StretchImage
                            End With

                            ville.Name = villes(I).ToString

                            frmAtlas.flow.Controls.Add(ville)

                            ' Clicking or hovering over a thumbnail both show that place's map in
                            ' the main picture. The handler rebuilds the path from the control's
                            ' Name.
                            AddHandler ville.Click, AddressOf Image_Click
                            AddHandler ville.MouseHover, AddressOf Image_Click
                        End If
                    Next
                Catch ex As Exception
                    ' Any failure, such as an unreadable image, stops the remaining thumbnails but
                    ' not the tooltip code below.
                    MsgBox(ex.Message & ex.StackTrace)
                End Try

                Dim nb_lieux As Int32 = villes.Count - 1

                Dim lieux_bibliques() As Object = Nothing
                Dim tabl_villesfr As Object = Nothing

                Dim lst_villesfr As String = ""
                ' Recherche des termes grecs ou hébreux pour obtenir les mêmes résultats qu'en anglais
                LieuxBibliques_Strong(livre, lieux_bibliques, tabl_villesfr, lst_villesfr)

                If IO.File.Exists(image_atlas) = True Then
                    frmAtlas.PictureBox1.Image = Drawing.Image.FromFile(image_atlas.Replace("\"c, IO.Path.DirectorySeparatorChar))
                    frmMain.btnAtlas.Enabled = True

                    retour_carte = Trim(retour_carte)
                    retour_carte = Replace(retour_carte, " ", ", ")

                    ' This tooltip is replaced below whenever at least one image was found, so it
                    ' only survives when retour_ville is empty.
                    frmMain.btnAtlas.ToolTipText = "Lieux : " & lst_villesfr
                End If

                If retour_ville <> "" Then
                    ' Start at position 3 to drop the leading ", " added for each found image.
                    retour_ville = Mid(retour_ville, 3, retour_ville.Length)
                    ' The count is the number of places that have an image, which chooses between
                    ' "carte" and "cartes".
                    Dim count = retour_ville.Split(","c).Count

                    If count = 1 Then
                        If lst_villesfr <> "" Then
                            frmMain.btnAtlas.ToolTipText = count.ToString & " carte : " & lst_villesfr
                        Else
                            ' Without display names, the raw keys are shown with their first
                            ' letter capitalised.
                            frmMain.btnAtlas.ToolTipText = count.ToString & " carte : " & Mid(retour_ville, 1, 1).ToUpper & Mid(retour_ville, 2, retour_ville.Length)
                        End If
                    Else
                        If lst_villesfr <> "" Then
                            frmMain.btnAtlas.ToolTipText = count.ToString & " cartes : " & lst_villesfr
                        Else
                            frmMain.btnAtlas.ToolTipText = count.ToString & " cartes : " & Mid(retour_ville, 1, 1).ToUpper & Mid(retour_ville, 2, retour_ville.Length)
                        End If
                    End If
                Else
                    frmMain.btnAtlas.ToolTipText = ""
                End If
            End If

        End If
    End Sub

    Private Sub Image_Click(sender As Object, e As EventArgs)
        ' Image_Click reads the place key from the sender's Name, set when the thumbnail was
        ' created, and puts that place in both the caption and the large picture.
        Dim pct As System.Windows.Forms.PictureBox = CType(sender, PictureBox)
        Dim emplacement As String = ""

        EmplacementDuFichier(128, emplacement)
        emplacement = emplacement & "\" & sender.name.ToString & ".jpg"
        frmAtlas.Text = "  Atlas géographique : " & sender.name.ToString
        frmAtlas.PictureBox1.Image = Drawing.Image.FromFile(emplacement.Replace("\"c, IO.Path.DirectorySeparatorChar))
    End Sub

    ''' <summary>
    ''' Takes Strong numbers from the lexicon file, keeps those whose entry in the atlas file
    ''' contains "locative", and returns the word just before each number in the lexicon text. Those
    ''' words, de-duplicated, become tabl_villesfr and a ", "-joined lst_villesfr. The scan covers
    ''' the whole file for the book's testament, not a single verse.
    ''' </summary>
    Public Sub LieuxBibliques_Strong(livre As String, lieux_strong() As String, ByRef tabl_villesfr() As String, ByRef lst_villesfr As String)
        Dim resultat As String = ""
        Dim ligne As String = ""
        Dim villes As String = ""
        Dim atlas_fr As String = ""
        Dim emplacement As String = ""
        Dim chaine_of_ville As String = ""
        Dim classe As String = ""
        Dim ligne_de_ville_choisie As String = ""
        Dim ville_cherche As String = ""

        ' on rend la classe spécifique à l'ancien ou au nouveau testament
        ATouNT(livre, chaine_of_ville)
        ' New Testament books use the G prefix and all others use H, so "1234" is looked up as
        ' "G1234;" or "H1234;".
        If chaine_of_ville = "NT" Then
            classe = "G"
        Else
            classe = "H"
        End If

        EmplacementDuFichier(89, emplacement)  ' mot strong

        Dim emplacement_atlas As String = ""
        EmplacementDuFichier(129, emplacement_atlas)  ' atlas des villes bibliques

        Dim reader As New System.IO.StreamReader(emplacement)

        Dim text As String = ""

        text = reader.ReadToEnd
        ' Because the text is split on CR only, each piece after the first starts with LF. The
        ' digit test below therefore checks the end of the line.
        Dim membs() As String = text.Split(CChar(vbCr))
        reader.Close()

        atlas_fr = text

        reader = New System.IO.StreamReader(emplacement_atlas)
        text = reader.ReadToEnd
        reader.Close()

        For I As Int32 = LBound(membs) To UBound(membs)
            ligne = membs(I)
            If IsNumeric(Right(ligne, 1)) = True And InStr(ligne, ":") = 0 Then
                SuppressionLettres(ligne)
                ligne = Trim(ligne)
                If text.Contains(classe & ligne & ";") = True Then
                    ligne_de_ville_choisie = Mid(text, InStr(text, classe & ligne & ";"), text.Length)
                    ' The atlas line is cut at the CR of its CRLF, so it runs from the prefixed
                    ' number to the end of that line.
                    ligne_de_ville_choisie = Mid(ligne_de_ville_choisie, 1, InStr(ligne_de_ville_choisie, vbCrLf))

                    If ligne_de_ville_choisie.Contains("locative") Then

                        ville_cherche = ligne
                        ligne = Mid(ligne_de_ville_choisie, InStr(ligne_de_ville_choisie, ";") + 1, ligne_de_ville_choisie.Length)
                        ' The atlas word kept is the text after ";" up to the first space, so the
                        ' line needs a space there.
                        ligne = Mid(ligne, 1, InStr(ligne, " ") - 1)
                        resultat = resultat & "," & Trim(ligne)


                        If InStr(atlas_fr, " " & ville_cherche & vbCrLf) <> 0 Then
                            ' Everything before the first " 1234" followed by CRLF in the lexicon
                            ' text is taken. Reversing it, cutting at the first space and
                            ' reversing back leaves the last word before the number, e.g. "… vers
                            ' Béthel 1234" gives "Béthel".
                            ville_cherche = Mid(atlas_fr, 1, InStr(atlas_fr, " " & ville_cherche & vbCrLf))
                            ville_cherche = Trim(ville_cherche)
                            ville_cherche = StrReverse(ville_cherche)
                            ville_cherche = Mid(ville_cherche, 1, InStr(ville_cherche, " ") - 1)
                            ville_cherche = StrReverse(ville_cherche)

                            SuppressionMotsCourants(ville_cherche)

                            ' This is a substring test, so a name already contained in a listed
                            ' name is not added again.
                            If InStr(villes, ville_cherche) = 0 Then
                                villes = villes & "," & Trim(ville_cherche)
                            End If
                        End If

                    End If
                End If
            End If
        Next

        ' Dropping the leading comma on empty input gives "", and Split then returns one empty
        ' element.
        resultat = Mid(resultat, 2, resultat.Length)
        lieux_strong = resultat.Split(","c)

        villes = Trim(villes)
        villes = Mid(villes, 2, villes.Length)

        tabl_villesfr = villes.Split(","c)
        lst_villesfr = Replace(villes, ",", ", ")

    End Sub

    Private Sub SuppressionMotsCourants(ByRef mot As String)
        ' Padding lets words at either end match the space-bounded patterns. Matches are replaced
        ' with nothing, so the leftover spaces are trimmed by the caller, e.g. "d'Égypte" becomes
        ' " Égypte ".
        mot = " " & mot & " "

        mot = Replace(mot, " vers", "")
        mot = Replace(mot, "d'", "")
        mot = Replace(mot, " en ", "")
        mot = Replace(mot, " le ", "")
        mot = Replace(mot, " vers ", "")
        mot = Replace(mot, " un ", "")
        mot = Replace(mot, " une ", "")
        mot = Replace(mot, " des ", "")
        mot = Replace(mot, " sur ", "")
        mot = Replace(mot, " à ", "")
        mot = Replace(mot, " contre ", "")
        mot = Replace(mot, " et ", "")
        mot = Replace(mot, "'", "")
        mot = Replace(mot, " les ", "")
        mot = Replace(mot, " des ", "")
        mot = Replace(mot, " du ", "")
        mot = Replace(mot, " pays ", "")

    End Sub

    ''' <summary>
    ''' Each space-separated word of carte is resolved to an image key through the name file, whose
    ''' lines hold a key, then ";", then a name.
    ''' </summary>
    Public Sub Recherche_Atlas(carte As String)
        Dim ville As System.Windows.Forms.PictureBox
        Dim emplacement As String = ""
        Dim tableau() As String = carte.Split(" "c)
        Dim premiere As String = ""
        Dim nb_cartes As Int32 = 0

        EmplacementDuFichier(197, emplacement)

        Dim reader As New System.IO.StreamReader(emplacement)
        Dim text As String = ""
        text = reader.ReadToEnd
        reader.Close()

        carte = ""
        Dim recherche As String = ""
        Dim resultat As String = ""

        For I As Int32 = LBound(tableau) To UBound(tableau)
            recherche = tableau(I)
            ' The text up to the first match is reversed, the part after the first ";" is kept up
            ' to the first LF, and it is reversed back. With "…\nbethel;Béthel" and "Béthel" this
            ' gives "\nbethel". A term that is not found adds an empty entry.
            resultat = Mid(text, 1, InStr(text, recherche))
            resultat = StrReverse(resultat)

            resultat = Mid(resultat, InStr(resultat, ";") + 1, Len(resultat))
            resultat = Mid(resultat, 1, InStr(resultat, vbLf))
            carte = carte & " " & Trim(StrReverse(resultat))

        Next

        carte = Trim(carte)
        ' Trim leaves the LF carried by each key, so it is removed here.
        carte = Replace(carte, vbLf, "")

        emplacement = ""

        tableau = Nothing
        tableau = Split(carte, " ")

        Try

            For I As Int32 = LBound(tableau) To UBound(tableau)
                EmplacementDuFichier(128, emplacement)
                emplacement = emplacement & "\" & tableau(I).ToString & ".jpg"

                If System.IO.File.Exists(emplacement) = True Then
                    If premiere = "" Then
                        premiere = emplacement
                    End If

                    ville = New System.Windows.Forms.PictureBox

                    With ville
                        .Width = 100
                        .Height = 100
                        .Image = Drawing.Image.FromFile(emplacement.Replace("\"c, IO.Path.DirectorySeparatorChar))
                        .Visible = True
                        .SizeMode = PictureBoxSizeMode.StretchImage
                    End With

                    ville.Name = tableau(I).ToString

                    frmAtlas.flow.Controls.Add(ville)

                    AddHandler ville.Click, AddressOf Image_Click
                    AddHandler ville.MouseHover, AddressOf Image_Click

                    ' Only images that exist are counted, and that count decides between opening
                    ' the atlas and showing the message.
                    nb_cartes = nb_cartes + 1
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message & ex.StackTrace)
        End Try

        If premiere <> "" Then
            frmAtlas.PictureBox1.Image = Drawing.Image.FromFile(premiere.Replace("\"c, IO.Path.DirectorySeparatorChar))
        End If

        If nb_cartes > 0 Then
            ' The form opens modally, so this call returns only after the user closes the atlas.
            frmAtlas.ShowDialog()
        Else
            MessageBox.Show("Aucune carte ne correspond à votre recherche", "Atlas", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Public Sub RemplirSuggestionsAtlas()
        Dim sr As System.IO.StreamReader = Nothing
        Dim sAutoComplete As New System.Windows.Forms.AutoCompleteStringCollection
        Dim fichier As String = ""
        Dim ligne As String = ""

        EmplacementDuFichier(197, fichier)

        If System.IO.File.Exists(fichier) = True Then
            sr = System.IO.File.OpenText(fichier)

            Do While sr.EndOfStream = False
                ligne = sr.ReadLine
                ' The suggestion is the text after the first ";", or the whole line when there is
                ' none, since InStr then gives 0.
                ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                ligne = Trim(ligne)
                sAutoComplete.Add(ligne)
            Loop
            sr.Close()
        End If

        ' l'autocompletion
        frmMain.txtConcordance.AutoCompleteCustomSource = sAutoComplete
        ' SuggestAppend with CustomSource makes the box complete from the place names loaded above
        ' rather than from a system list.
        frmMain.txtConcordance.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        frmMain.txtConcordance.AutoCompleteSource = AutoCompleteSource.CustomSource
    End Sub
#End Region

End Module
