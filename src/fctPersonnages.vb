' Finds the biblical characters linked to one verse, shows a 100×100 thumbnail for each in
' frmPersonnages.flow, sets the tooltip and enabled state of frmMain.btnPersonnages, and writes a
' "name;image path" list to the file EmplacementDuFichier gives for 429.
' AfficherPersonnagesBibliques and New_Personnages both call EnregistrerLesStrongsDuVerset first,
' then scan the file for 132 for "@Name" header lines followed by verse references.
' AfficherPersonnagesBibliques also turns the Strong numbers read from the file for 89 into names
' through Definition_Strong_Simplifiee. Each thumbnail's Click and MouseHover go to
' Personnages_Click, which rebuilds the image path from the control's Name with
' MiseEnForme_Personnage, so names must be formatted the same way when building and when clicking.
Imports System.IO

Module fctPersonnages
    ''' <summary>
    ''' Rewrites the file for 89 in place. Any exception is swallowed, and the file is passed to
    ''' EnregistreCeDocument only if every earlier step succeeded.
    ''' </summary>
    Public Sub Arranger_StrongDuVerset()
        Try
            Dim nomFichier As String = ""
            EmplacementDuFichier(CStr(89), nomFichier)
            Dim lecontenudufichier As String = ""
            Dim sr As New StreamReader(nomFichier)
            lecontenudufichier = sr.ReadToEnd
            sr.Close()
            lecontenudufichier = Replace(lecontenudufichier, vbCrLf, "9999")
            ' Drops everything up to the first ":", and the next line drops everything up to the
            ' following space. For text starting "Name 1:1 H1234 ..." this leaves "H1234 ...".
            ' With no ":" InStr gives 0, and Mid from 1 keeps the whole text.
            lecontenudufichier = Mid(lecontenudufichier, InStr(lecontenudufichier, ":") + 1, lecontenudufichier.Length)
            lecontenudufichier = Mid(lecontenudufichier, InStr(lecontenudufichier, " ") + 1, lecontenudufichier.Length)
            SuppressionLettres(lecontenudufichier)
            lecontenudufichier = Replace(lecontenudufichier, "9999", vbCrLf)
            ' This is a single pass, so two consecutive line breaks become one but three in a row
            ' become two.
            lecontenudufichier = Replace(lecontenudufichier, vbCrLf & vbCrLf, vbCrLf)
            EnregistreCeDocument(lecontenudufichier, nomFichier)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' tabl_personnages and list_personnages are assigned only when the scan finds at least one
    ''' name. Otherwise the caller's values stay and are what the loops below walk. afficher is not
    ''' read.
    ''' </summary>
    Public Sub AfficherPersonnagesBibliques(livre As String, chapitre As String, verset As String, ByRef tabl_personnages() As String, ByRef list_personnages As String, ByRef afficher As Boolean)
        'recherche des personnages bibliques
        Dim laliste As String = ""
        ' Holds the first thumbnail path chosen in the Strong branch. At label 2 it becomes
        ' frmPersonnages.PictureBox1's image if that file exists.
        Dim personnage_email As String = ""
        Dim nvversets As Object() = Nothing
        EnregistrerLesStrongsDuVerset(livre, chapitre, verset)
        Dim Nomlivre As String = ""
        DecodeAbrev(livre, Nomlivre)
        Dim reference As String = Nomlivre & " " & chapitre & ":" & verset & ","
        Dim reference2 As String = "# " & Nomlivre & " " & chapitre & ":" & verset
        Dim betaName As String = ""
        Dim emplacementDuFichierPris As String = ""
        EmplacementDuFichier(CStr(132), emplacementDuFichierPris)
        Dim sr As New StreamReader(emplacementDuFichierPris)
        Dim unedroite As String = ""
        Dim stock As String = ""
        Dim lecontenudufichier As String = ""
        Dim stockpersonnages As String = ""
        Dim laliste_emplacement As String = ""
        Dim emplacementduvisuel1 As String
        Dim emplacementDuFichierPris_origine As String
        Try
            ' Each "@" line starts a character block and sets betaName. Any later line containing
            ' the reference adds that name to stock.
            While sr.Peek <> -1
                unedroite = sr.ReadLine
                unedroite = Trim(unedroite) & ","
                If Left(unedroite, 1) = "@" Then
                    ' betaName keeps the comma appended above, so "@Abel" gives "Abel,".
                    betaName = Mid(unedroite, 2, unedroite.Length)
                End If
                If InStr(unedroite, reference) <> 0 Then
                    ' Duplicates are detected by a substring test on stock, so a name contained in
                    ' one already stored is skipped.
                    If InStr(stock, betaName) = 0 Then
                        stock &= "," & betaName
                    End If
                End If
                If (Right(unedroite, reference2.Length) = reference2 Or unedroite = reference2) AndAlso InStr(stock, betaName) = 0 Then
                    stock &= "," & betaName
                End If
            End While
            If stock <> "" Then
                ' With betaName ending in a comma, stock looks like ",Abel,,Cain,". After the
                ' first comma is dropped, Split gives "Abel", "", "Cain", "", hence the
                ' empty-entry checks in the loops.
                stock = Mid(stock, 2, stock.Length)
                list_personnages = stock
                tabl_personnages = stock.Split(",")
            End If
        Catch ex As Exception

        Finally
            sr.Close()
            unedroite = ""
        End Try
        ' Strong branch. It runs only when the reference scan found names.
        If stock <> "" Then
            Dim unechaine As String = ""
            EmplacementDuFichier(CStr(130), emplacementDuFichierPris)
            sr = New StreamReader(emplacementDuFichierPris)
            unechaine = sr.ReadToEnd
            Dim quel_testament As String = ""
            ATouNT(livre, quel_testament)
            Dim testament As String = ""
            Dim lang As String = ""
            Dim lavariable As String = ""
            Dim lavariable2 As String = ""
            Dim ledossier As String = ""
            ' For a New Testament book the lookup prefix is "G" and the language passed to
            ' Definition_Strong_Simplifiee is "grec". Every other result gives "H" and "hébreu".
            If quel_testament = "NT" Then
                testament = "G"
                lang = "grec"
            Else
                testament = "H"
                lang = "hébreu"
            End If
            ' This is the same file Arranger_StrongDuVerset rewrites. It is read here after
            ' EnregistrerLesStrongsDuVerset was called at the start of the method.
            EmplacementDuFichier(CStr(89), emplacementDuFichierPris)
            sr = New StreamReader(emplacementDuFichierPris)
            laliste = stock
            lecontenudufichier = sr.ReadToEnd
            sr.Close()

            'conversion du numéro strong en noms de personnages
            laliste = ""
            lavariable2 = ""
            ' Splitting on CR and then removing LF from each piece handles CRLF line endings.
            Dim VersetS As String() = lecontenudufichier.Split(vbCr)
            For now As Integer = LBound(VersetS) To UBound(VersetS)
                unedroite = VersetS(now)
                unedroite = Replace(unedroite, vbLf, "")
                ' Lines containing ":" are skipped. The rest go through SuppressionLettres and
                ' count only if the prefixed number occurs in unechaine: a line reduced to "1234"
                ' in an Old Testament book needs "H1234;".
                If InStr(unedroite, ":") = 0 Then
                    SuppressionLettres(unedroite)
                    If InStr(unechaine, testament & unedroite & ";") <> 0 Then
                        ' Only the first word of the definition returned in lavariable is kept. It
                        ' is appended to laliste unless it is already a substring of it.
                        Definition_Strong_Simplifiee(lang, unedroite, ledossier, lavariable, False)
                        lavariable = Trim(lavariable)
                        If InStr(lavariable, " ") <> 0 Then
                            lavariable = Mid(lavariable, 1, InStr(lavariable, " ") - 1)
                        End If
                        If InStr(laliste, lavariable) = 0 Then
                            laliste &= "," & lavariable
                        End If
                    End If
                End If
            Next
            emplacementduvisuel1 = ""
            emplacementDuFichierPris_origine = ""
            ' The image path for 430 is the default picture, used whenever no character-specific
            ' picture exists.
            EmplacementDuFichier(CStr(430), emplacementDuFichierPris_origine)

            lavariable2 = laliste
            Debug.Print("laliste " & laliste)
            If Mid(lavariable2, 1) = "," Then
                lavariable2 = Mid(lavariable2, 2)
            End If
            If lavariable2 <> "" Then
                ' Strips the leading comma from the first append. nvversets, once set, decides
                ' whether the label 1 loop is skipped and whether laliste replaces the tooltip
                ' text.
                If Mid(lavariable2, 1, 1) = "," Then lavariable2 = Mid(lavariable2, 2)
                nvversets = lavariable2.Split(",")
            End If
            laliste = lavariable2

            If Not IsNothing(tabl_personnages) Then
                Dim ladefaut As String = ""
                Dim dossier As String = ""
                Try
                    For now As Integer = LBound(tabl_personnages) To UBound(tabl_personnages)
                        EmplacementDuFichier(CStr(131), emplacementDuFichierPris)
                        emplacementduvisuel1 = tabl_personnages(now).ToString
                        ' Skips the empty entries produced by the doubled commas.
                        If emplacementduvisuel1 <> "" Then
                            MiseEnForme_Personnage(emplacementduvisuel1)
                            dossier = emplacementDuFichierPris
                            emplacementDuFichierPris &= "\Visuels\" & emplacementduvisuel1 & ".jpg"
                            ladefaut = ""
                            Try
                                ' The fallback image is named after the part before the first "_":
                                ' "Jean_Baptiste" gives "Jean.jpg". Without "_", InStr returns 0
                                ' and Mid gets length -1 and throws. The empty Catch then leaves
                                ' ladefaut empty, so File.Exists fails for it.
                                ladefaut = dossier & "\Visuels\" & Mid(emplacementduvisuel1, 1, InStr(emplacementduvisuel1, "_") - 1) & ".jpg"
                            Catch
                            End Try
                            ' Lookup order is the exact name, then the base name, then the default
                            ' picture.
                            If Not File.Exists(emplacementDuFichierPris) Then
                                If Not File.Exists(ladefaut) Then
                                    emplacementDuFichierPris = emplacementDuFichierPris_origine
                                Else
                                    emplacementDuFichierPris = ladefaut
                                    ladefaut = ""
                                End If
                            End If
                            ' This is a substring test on the path, so once the default picture is
                            ' recorded, later characters falling back to it get no entry in the
                            ' saved list.
                            If InStr(laliste_emplacement, emplacementDuFichierPris) = 0 Then laliste_emplacement &= "," & emplacementduvisuel1 & ";" & emplacementDuFichierPris
                            If InStr(emplacementDuFichierPris, "Inconnu") = 0 Then lecontenudufichier &= " " & emplacementDuFichierPris & " "
                            stockpersonnages &= ", " & emplacementduvisuel1
                            If personnage_email = "" Then personnage_email = emplacementDuFichierPris
                            Dim vignette As New System.Windows.Forms.PictureBox With {.Width = 100, .Height = 100, .Image = Image.FromFile(emplacementDuFichierPris.Replace("\"c, IO.Path.DirectorySeparatorChar))}
                            vignette.Visible = True
                            vignette.SizeMode = PictureBoxSizeMode.StretchImage
                            ' Name gets the raw entry, not the formatted one. Personnages_Click
                            ' formats it again to find the picture.
                            vignette.Name = tabl_personnages(now).ToString
                            frmPersonnages.flow.Controls.Add(vignette)
                            ' Clicking and hovering both show the same large picture.
                            AddHandler vignette.Click, AddressOf Personnages_Click
                            AddHandler vignette.MouseHover, AddressOf Personnages_Click
                        End If
                    Next
                Catch ex As Exception

                End Try
                ' When Strong-derived names exist, the label 1 loop is skipped. It runs when stock
                ' was empty, when tabl_personnages is Nothing, or when no Strong name was found.
                If Not IsNothing(nvversets) Then GoTo 2
            End If
        End If
1:
        Dim s_temp As String = ""
        emplacementDuFichierPris_origine = ""
        EmplacementDuFichier(CStr(430), emplacementDuFichierPris_origine)
        Try
            ' Walks tabl_personnages as the scan left it, or as the caller passed it if nothing
            ' was found. If it is Nothing, LBound throws and the Catch skips the loop.
            For now As Integer = LBound(tabl_personnages) To UBound(tabl_personnages)
                EmplacementDuFichier(CStr(131), emplacementDuFichierPris)
                emplacementduvisuel1 = tabl_personnages(now).ToString
                MiseEnForme_Personnage(emplacementduvisuel1)
                emplacementDuFichierPris &= "\Visuels\" & emplacementduvisuel1 & ".jpg"
                ' These cuts happen after the path is built, so they change only the name recorded
                ' and shown, not the picture looked up.
                If InStr(emplacementduvisuel1, " ") <> 0 Then emplacementduvisuel1 = Mid(emplacementduvisuel1, 1, InStr(emplacementduvisuel1, " ") - 1)
                If InStr(emplacementduvisuel1, "«") <> 0 Then emplacementduvisuel1 = Mid(emplacementduvisuel1, 1, InStr(emplacementduvisuel1, "«") - 1)
                If Not File.Exists(emplacementDuFichierPris) Then emplacementDuFichierPris = emplacementDuFichierPris_origine
                If InStr(laliste_emplacement, emplacementDuFichierPris) = 0 Then laliste_emplacement &= "," & emplacementduvisuel1 & ";" & emplacementDuFichierPris
                If InStr(emplacementDuFichierPris, "Inconnu") = 0 Then lecontenudufichier &= " " & emplacementDuFichierPris & " "
                s_temp = emplacementduvisuel1
                ' "Jean_Baptiste" is tested as "Jean", so a later "Jean_..." entry gets no second
                ' thumbnail.
                If InStr(s_temp, "_") <> 0 Then s_temp = Mid(s_temp, 1, InStr(s_temp, "_") - 1)
                ' A thumbnail is added only when its base name is not already a substring of
                ' laliste or of the names already shown, which are formatted the same way.
                If InStr(laliste, s_temp) = 0 And InStr(stockpersonnages, s_temp) = 0 Then
                    stockpersonnages &= ", " & emplacementduvisuel1
                    laliste &= "," & emplacementduvisuel1
                    Dim vignette As New System.Windows.Forms.PictureBox With {.Width = 100, .Height = 100, .Image = Image.FromFile(emplacementDuFichierPris.Replace("\"c, IO.Path.DirectorySeparatorChar))}
                    vignette.Visible = True
                    vignette.SizeMode = PictureBoxSizeMode.StretchImage
                    vignette.Name = tabl_personnages(now).ToString
                    frmPersonnages.flow.Controls.Add(vignette)
                    AddHandler vignette.Click, AddressOf Personnages_Click
                    AddHandler vignette.MouseHover, AddressOf Personnages_Click
                End If
            Next
        Catch ex As Exception

        End Try
2:
        If File.Exists(personnage_email) Then frmPersonnages.PictureBox1.Image = Image.FromFile(personnage_email.Replace("\"c, IO.Path.DirectorySeparatorChar))
        If Mid(stockpersonnages, 1, 1) = "," Then stockpersonnages = Mid(stockpersonnages, 2)
        If stockpersonnages <> "" Then
            Dim tablPersonnages() As String = stockpersonnages.Split(",")
            If Not IsNothing(nvversets) Then
                ' When both lists have the same count, the tooltip lists the Strong-derived names
                ' in laliste instead.
                If tablPersonnages.Length = nvversets.Length Then stockpersonnages = laliste
            End If
            stockpersonnages = Trim(stockpersonnages)
            ' " Abel, Cain" trims to "Abel, Cain", counts 2, and shows "2 personnages : Abel,
            ' Cain". A count of 1 uses the singular.
            Dim count As Integer = stockpersonnages.Split(",").Count
            If count = 1 Then
                frmMain.btnPersonnages.ToolTipText = count.ToString & " personnage : " & stockpersonnages
                frmMain.btnPersonnages.Enabled = True
            Else
                frmMain.btnPersonnages.ToolTipText = count.ToString & " personnages : " & stockpersonnages
                frmMain.btnPersonnages.Enabled = True
            End If
        Else
            frmMain.btnPersonnages.ToolTipText = "Personnages bibliques"
            frmMain.btnPersonnages.Enabled = False
        End If
        'Enregistrer les emplacements des photos
        Dim personnage_fichier As String = ""
        EmplacementDuFichier(CStr(429), personnage_fichier)
        If laliste_emplacement <> "" Then
            ' ",Abel;path1,Cain;path2" becomes the two lines "Abel;path1" and "Cain;path2".
            laliste_emplacement = Mid(laliste_emplacement, 2, laliste_emplacement.Length)
            laliste_emplacement = Replace(laliste_emplacement, ",", vbCrLf)

            EnregistreCeDocument(laliste_emplacement, personnage_fichier)

        Else
            ' The empty string is saved too, so the file is written even when no character was
            ' found.
            EnregistreCeDocument(laliste_emplacement, personnage_fichier)
        End If
    End Sub
    ''' <summary>
    ''' Does the same reference scan as AfficherPersonnagesBibliques but without the Strong
    ''' conversion or the base-name fallback picture. Every nonempty name gets a thumbnail, and the
    ''' tooltip comes from laliste.
    ''' </summary>
    Public Sub New_Personnages(livre As String, chapitre As String, verset As String, ByRef tabl_personnages() As String, ByRef list_personnages As String, ByRef afficher As Boolean)
        EnregistrerLesStrongsDuVerset(livre, chapitre, verset)
        'recherche des personnages bibliques
        Dim laliste As String = ""
        Dim personnage_email As String = ""
        Dim Nomlivre As String = ""
        DecodeAbrev(livre, Nomlivre)
        Dim reference As String = Nomlivre & " " & chapitre & ":" & verset & ","
        Dim reference2 As String = "# " & Nomlivre & " " & chapitre & ":" & verset
        Dim betaName As String = ""
        Dim emplacementDuFichierPris As String = ""
        EmplacementDuFichier(CStr(132), emplacementDuFichierPris)
        Dim sr As New StreamReader(emplacementDuFichierPris)
        Dim unedroite As String = ""
        Dim stock As String = ""
        Dim lecontenudufichier As String = ""
        Dim stockpersonnages As String = ""
        Dim laliste_emplacement As String = ""
        Dim emplacementduvisuel1 As String = ""
        Dim emplacementDuFichierPris_origine As String = ""
        ' The default picture path is fetched once, before the loop.
        EmplacementDuFichier(CStr(430), emplacementDuFichierPris_origine)
        Try
            While sr.Peek <> -1
                unedroite = sr.ReadLine
                unedroite = Trim(unedroite) & ","
                If Left(unedroite, 1) = "@" Then
                    betaName = Mid(unedroite, 2, unedroite.Length)
                End If
                If InStr(unedroite, reference) <> 0 Then
                    If InStr(stock, betaName) = 0 Then
                        stock &= "," & betaName
                    End If
                End If
                If (Right(unedroite, reference2.Length) = reference2 Or unedroite = reference2) AndAlso InStr(stock, betaName) = 0 Then
                    stock &= "," & betaName
                End If
            End While
            If stock <> "" Then
                stock = Mid(stock, 2, stock.Length)
                list_personnages = stock
                tabl_personnages = stock.Split(",")
            End If
        Catch ex As Exception

        Finally
            sr.Close()
            unedroite = ""
        End Try

        Try
            ' If the scan found nothing, this walks the caller's array. If that array is Nothing,
            ' LBound throws and the Catch skips the loop with no thumbnails.
            For now As Integer = LBound(tabl_personnages) To UBound(tabl_personnages)
                EmplacementDuFichier(CStr(131), emplacementDuFichierPris)
                emplacementduvisuel1 = tabl_personnages(now).ToString
                If emplacementduvisuel1 <> "" Then
                    MiseEnForme_Personnage(emplacementduvisuel1)
                    emplacementDuFichierPris &= "\Visuels\" & emplacementduvisuel1 & ".jpg"
                    'En attendant de trouver un visuel à ce personnage on indique l'emplacement du visuel par défaut
                    If Not File.Exists(emplacementDuFichierPris) Then emplacementDuFichierPris = emplacementDuFichierPris_origine
                    If InStr(laliste_emplacement, emplacementDuFichierPris) = 0 Then laliste_emplacement &= "," & emplacementduvisuel1 & ";" & emplacementDuFichierPris
                    If InStr(emplacementDuFichierPris, "Inconnu") = 0 Then lecontenudufichier &= " " & emplacementDuFichierPris & " "
                    stockpersonnages &= ", " & emplacementduvisuel1
                    laliste &= "," & emplacementduvisuel1
                    If personnage_email = "" Then personnage_email = emplacementDuFichierPris
                    Dim vignette As New System.Windows.Forms.PictureBox With {.Width = 100, .Height = 100, .Image = Image.FromFile(emplacementDuFichierPris.Replace("\"c, IO.Path.DirectorySeparatorChar))}
                    vignette.Visible = True
                    vignette.SizeMode = PictureBoxSizeMode.StretchImage
                    vignette.Name = tabl_personnages(now).ToString
                    frmPersonnages.flow.Controls.Add(vignette)
                    AddHandler vignette.Click, AddressOf Personnages_Click
                    AddHandler vignette.MouseHover, AddressOf Personnages_Click
                End If
            Next
        Catch ex As Exception

        End Try

        If File.Exists(personnage_email) Then frmPersonnages.PictureBox1.Image = Image.FromFile(personnage_email.Replace("\"c, IO.Path.DirectorySeparatorChar))
        stockpersonnages = laliste
        If Mid(stockpersonnages, 1, 1) = "," Then stockpersonnages = Mid(stockpersonnages, 2)
        If stockpersonnages <> "" Then
            Dim count As Integer = stockpersonnages.Split(",").Count
            If count = 1 Then
                frmMain.btnPersonnages.ToolTipText = count.ToString & " personnage : " & stockpersonnages
                frmMain.btnPersonnages.Enabled = True
            Else
                frmMain.btnPersonnages.ToolTipText = count.ToString & " personnages : " & stockpersonnages
                frmMain.btnPersonnages.Enabled = True
            End If
        Else
            frmMain.btnPersonnages.ToolTipText = "Personnages bibliques"
            frmMain.btnPersonnages.Enabled = False
        End If
        'Enregistrer les emplacements des photos
        Dim personnage_fichier As String = ""
        EmplacementDuFichier(CStr(429), personnage_fichier)
        If laliste_emplacement <> "" Then
            laliste_emplacement = Mid(laliste_emplacement, 2, laliste_emplacement.Length)
            laliste_emplacement = Replace(laliste_emplacement, ",", vbCrLf)

            EnregistreCeDocument(laliste_emplacement, personnage_fichier)

        Else
            EnregistreCeDocument(laliste_emplacement, personnage_fichier)
        End If
    End Sub
    ''' <summary>
    ''' Shows the clicked or hovered character in frmPersonnages.PictureBox1. It tries the exact
    ''' name's picture, then the picture for the part before "_", then the default picture for 430.
    ''' Any exception is shown in a message box with its stack trace.
    ''' </summary>
    Private Sub Personnages_Click(sender As Object, e As EventArgs)
        Try
            Dim personnage_email As String = ""
            EmplacementDuFichier(CStr(430), personnage_email)
            Dim personnage As PictureBox = CType(sender, PictureBox)
            ' sender is Object, so Name is read late-bound. It is then formatted exactly as when
            ' the thumbnail's picture was chosen.
            Dim emplacementduvisuel As String = sender.name.ToString
            MiseEnForme_Personnage(emplacementduvisuel)
            Dim emplacement_default As String = ""
            Dim emplacement_default2 As String = ""
            EmplacementDuFichier(CStr(131), emplacement_default)
            emplacement_default2 = emplacement_default
            emplacement_default &= "\Visuels\" & emplacementduvisuel & ".jpg"
            ' Without "_" the fallback path equals the primary one.
            If InStr(emplacementduvisuel, "_") <> 0 Then
                emplacement_default2 &= "\Visuels\" & Mid(emplacementduvisuel, 1, InStr(emplacementduvisuel, "_") - 1) & ".jpg"
            Else
                emplacement_default2 &= "\Visuels\" & emplacementduvisuel & ".jpg"
            End If
            ' The window title uses the raw, unformatted Name.
            frmPersonnages.Text = "  Personnages bibliques : " & sender.name.ToString
            If File.Exists(emplacement_default) Then
                frmPersonnages.PictureBox1.Image = Image.FromFile(emplacement_default.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Else
                emplacement_default = Replace(emplacement_default, "_1", "")
                If Not File.Exists(emplacement_default2) Then
                    frmPersonnages.PictureBox1.Image = Image.FromFile(personnage_email.Replace("\"c, IO.Path.DirectorySeparatorChar))
                Else
                    frmPersonnages.PictureBox1.Image = Image.FromFile(emplacement_default2.Replace("\"c, IO.Path.DirectorySeparatorChar))
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Turns a character name into a picture file base name: it removes spaces, keeps text up to
    ''' the first ")", turns "(" into "_", and drops ")". "Jean (Baptiste) fils" becomes
    ''' "Jean(Baptiste)fils", then "Jean(Baptiste)", then "Jean_Baptiste".
    ''' </summary>
    Public Sub MiseEnForme_Personnage(ByRef lepersonnage As String)
        lepersonnage = Replace(lepersonnage, " ", "")
        If InStr(lepersonnage, ")") <> 0 Then
            Try
                lepersonnage = Mid(lepersonnage, 1, InStr(lepersonnage, ")"))
            Catch ex As Exception

            End Try
        End If
        lepersonnage = Replace(lepersonnage, "(", "_")
        lepersonnage = Replace(lepersonnage, ")", "")
        ' Only these accented letters are replaced. Others, such as "ï", pass through unchanged.
        lepersonnage = Replace(lepersonnage, "é", "e")
        lepersonnage = Replace(lepersonnage, "è", "e")
        lepersonnage = Replace(lepersonnage, "É", "E")
        lepersonnage = Replace(lepersonnage, "ü", "u")
        lepersonnage = Replace(lepersonnage, "ë", "e")
    End Sub

End Module
