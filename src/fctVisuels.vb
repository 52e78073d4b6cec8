' Finds image files ("visuels") through an index file and shows them as 100×100 thumbnails in
' frmVisuels, either for a Bible reference or for a set of keywords. Each index line holds text up
' to its first ";" and a comma-separated list of image names after it, each name standing for
' Visuels\<name>.jpg under the folder from EmplacementDuFichier(131). Both searches scan every
' index line, collect the names from matching lines and load the images that exist, showing the
' first one in frmVisuels.PictureBox1. Clicking or hovering a thumbnail runs Visuels_Click, which
' shows that image and uses Visuels_NomDuFichier_Vers_Contenu to put the line's leading text in
' tooltips.
Imports System.IO

Module fctVisuels

    ''' <summary>
    ''' Recherche les visuels correspondant à la référence exacte (livre, chapitre, verset).
    ''' Les résultats sont stockés dans tabl_visuels qui est un tableau.
    ''' </summary>
    ''' <param name="livre"></param>
    ''' <param name="chapitre"></param>
    ''' <param name="verset"></param>
    ''' <remarks></remarks>
    Public Sub Visuels_ReferenceExacte(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef tabl_visuels() As String, ByVal methode As String)

        Arranger_StrongDuVerset()

        Dim emp As String = ""
        ' The trailing "," or ";" stops a short reference matching a longer one: "Jean 3:1," is
        ' not found inside "Jean 3:16,". The leading ", " (also put before each line read) stops
        ' "Jean 3:16" matching inside "1 Jean 3:16".
        Dim contenu1 As String = ", " + livre + " " + chapitre.ToString + ":" + verset.ToString + ","
        Dim contenu11 As String = livre & " " & chapitre.ToString & ":" & verset.ToString
        Dim contenu2 As String = ", " + livre + " " + chapitre.ToString + ":" + verset.ToString + ";"
        Dim contenu1_2 As String = ""
        Dim tmp1 As String = ""
        Dim tmp2 As String = ""
        Dim pictureBox As PictureBox = Nothing

        ' Only the chapter mode widens the keys; word mode and any other value keep the exact keys
        ' and differ only in the form title.
        If methode = "Visuels : Par chapitre" Or methode = "#VPC#" Then
            ' Keeps the text up to and including ":", so ", Jean 3:16," becomes ", Jean 3:" and
            ' every verse of the chapter matches.
            contenu1 = Mid(contenu1, 1, InStr(contenu1, ":")) 'Garder uniquement jusqu'au :
            ' Both keys are cut, so lines ending a reference with "," or with ";" still match by
            ' chapter.
            contenu2 = Mid(contenu2, 1, InStr(contenu2, ":"))
            frmVisuels.Text = frmVisuels.Text + " - recherche par chapitre"

        ElseIf methode = "Visuels : Par mot" Then
            frmVisuels.Text = frmVisuels.Text + " - recherche mot"
        Else
            frmVisuels.Text = frmVisuels.Text + " - recherche exacte"
        End If

        ' When the index file is missing nothing below runs, so tabl_visuels and
        ' frmMain.btnVisuels keep their previous state.
        EmplacementDuFichier(133, emp) 'Index.txt

        If File.Exists(emp) Then

            Dim str As String = ""
            Dim _tmp_list As New StreamReader(emp)
            Dim _str_liste As String = ""

            EmplacementDuFichier(24, _str_liste) 'list-bibles.abp
            Dim r As New StreamReader(_str_liste)
            _str_liste = r.ReadToEnd
            r.Close()

            Dim fichierContenu As String = ""

            'Lire tous les objets
            Try
                ' A read error ends the scan early, but the names gathered before it are still
                ' used.
                While _tmp_list.Peek <> -1
                    fichierContenu = _tmp_list.ReadLine
                    If (", " + fichierContenu).Contains(contenu1) Or (", " + fichierContenu).Contains(contenu2) Then
                        ' Appends everything after the line's first ";" with a leading comma: ",
                        ' Jean 3:16,;a1,a2" adds ",a1,a2". With no ";", InStr returns 0, so Mid
                        ' starts at 1 and the whole line is appended.
                        str = str + "," + Mid(fichierContenu, InStr(fichierContenu, ";") + 1, fichierContenu.Length)
                    End If
                End While
            Catch ex As Exception

            End Try
            _tmp_list.Close()


            If str <> "" Then

                ' Drops the leading comma so the split gives only names: ",a1,a2" becomes "a1,a2"
                ' and then {"a1", "a2"}.
                str = Mid(str, 2, str.Length) 'Enlever première virgule
                tabl_visuels = str.Split(","c)
                Dim i As Integer

                For i = LBound(tabl_visuels) To UBound(tabl_visuels)

                    contenu1_2 = tabl_visuels(i)

                    EmplacementDuFichier(131, emp) 'Visuels
                    emp = emp + "\Visuels\" + contenu1_2 + ".jpg"

                    ''Vérification que le visuel existe dans la base de données.
                    If System.IO.File.Exists(emp) Then

                        ' tmp2 keeps the first image that exists and becomes the large preview
                        ' after the loop.
                        If tmp2 = "" Then
                            tmp2 = emp
                        End If

                        ' Thumbnails are added to flow without clearing it first, so they follow
                        ' any controls already there.
                        pictureBox = New PictureBox()
                        With pictureBox
                            .Width = 100
                            .Height = 100
                            ' Backslashes become the platform's separator before the file is
                            ' opened.
                            .Image = Image.FromFile(emp.Replace("\"c, IO.Path.DirectorySeparatorChar))
                        End With
                        pictureBox.Visible = True
                        pictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                        ' The control name carries the image name, which Visuels_Click reads back
                        ' to rebuild the path and find the description.
                        pictureBox.Name = contenu1_2
                        frmVisuels.flow.Controls.Add(pictureBox)

                        AddHandler pictureBox.Click, AddressOf Visuels_Click
                        ' Hovering does the same as clicking, so the preview follows the mouse.
                        AddHandler pictureBox.MouseHover, AddressOf Visuels_Click

                    End If
                Next

                If IO.File.Exists(tmp2) Then
                    frmVisuels.PictureBox1.Image = Image.FromFile(tmp2.Replace("\"c, IO.Path.DirectorySeparatorChar))
                    frmMain.btnVisuels.Enabled = True
                    ' Counts every name collected, including repeats and names whose image file
                    ' does not exist.
                    Dim i_nv As Integer = tabl_visuels.Count
                    ' Turns the mode into a readable label: "Visuels : Par chapitre" becomes "par
                    ' chapitre" and "#VPC#" becomes "référence par chapitre".
                    methode = Replace(methode, "Visuels : ", "")
                    methode = methode.ToLower
                    methode = Replace(methode, "#vre#", "référence exacte")
                    methode = Replace(methode, "#vpc#", "référence par chapitre")
                    methode = Replace(methode, "#vpm#", "référence par mot")
                    methode = Replace(methode, "#pdv#", "pas de visuels")
                    If i_nv = 1 Then
                        frmMain.btnVisuels.ToolTipText = i_nv.ToString & " visuel : " & livre & " " & chapitre & ":" & verset & " (" & methode & ")"
                    Else
                        frmMain.btnVisuels.ToolTipText = i_nv.ToString & " visuels : " & livre & " " & chapitre & ":" & verset & " (" & methode & ")"
                    End If

                    ' The "#PDV#" mode overrides the tooltip set just above and disables the
                    ' button.
                    If methode = "pas de visuels" Then
                        frmMain.btnVisuels.Enabled = False
                        frmMain.btnVisuels.ToolTipText = "Pas de visuels (cf. Options)"
                    Else
                        frmMain.btnVisuels.Enabled = True
                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by every thumbnail from both searches: it loads the image named by the sender and
    ''' puts that image's index text in a new tooltip on both the preview and the thumbnail.
    ''' </summary>
    Private Sub Visuels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pictureBox As PictureBox = CType(sender, PictureBox)
        Dim emp As String = ""
        Dim contenu_fichier As String = ""

        EmplacementDuFichier(131, emp) 'Visuels
        emp = emp + "\Visuels\" + sender.name.ToString + ".jpg"
        Dim v1 As String = sender.name.ToString

        'Afficher le visuel
        Dim toolTip1 As New ToolTip()
        ' Clears the preview's tooltip before the lookup, so a missing file leaves no stale text.
        toolTip1.SetToolTip(frmVisuels.PictureBox1, "")

        If IO.File.Exists(emp) Then
            frmVisuels.PictureBox1.Image = Image.FromFile(emp.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Visuels_NomDuFichier_Vers_Contenu(v1, contenu_fichier)

            toolTip1.RemoveAll()
            ' Long text is cut to its first 500 characters plus "...": a 600-character description
            ' shows 500 characters.
            If contenu_fichier.Length > 450 Then
                contenu_fichier = Mid(contenu_fichier, 1, 500) + "..."
            End If
            toolTip1.SetToolTip(frmVisuels.PictureBox1, contenu_fichier.ToString)
            toolTip1.SetToolTip(sender, contenu_fichier.ToString)
        Else
            toolTip1.SetToolTip(frmVisuels.PictureBox1, "")
        End If
    End Sub

    ''' <summary>
    ''' Recherche les visuels selon un ou plusieurs mots-clés spécifiés
    ''' </summary>
    ''' <param name="mots"></param>
    ''' <remarks></remarks>
    Public Sub Visuels_RechercheMot(ByVal mots As String)
        ' Unlike the reference search, the index file is opened without checking that it exists.
        Dim emp As String = ""
        EmplacementDuFichier(133, emp) 'Index.txt

        ' Words are split on single spaces; an empty string gives one empty word, and since every
        ' line contains "", every line then matches.
        Dim tabl() As String = mots.Split(" "c)

        Dim tmp As New StreamReader(emp)
        Dim str As String = ""
        Dim mot As String = ""
        Dim listeVisuels As String = ""
        Dim uneImage As String = ""
        Dim derniereImage As String = ""
        Dim pictureBox As PictureBox
        Dim existe As Boolean = True

        Dim str_sortie As String = ""

        ' Old thumbnails are removed first, so the form shows only this search's results.
        frmVisuels.flow.Controls.Clear()

        Try
            While tmp.Peek <> -1
                str = tmp.ReadLine
                str_sortie = str.ToLower
                For Each mot In tabl
                    ' A word matches either as typed or in lowercase against the lowercased line,
                    ' which makes the test ignore case; a line is kept only when every word is
                    ' found, and the first miss stops the check.
                    If str.Contains(mot) Or str_sortie.Contains(mot.ToLower) Then
                        existe = True
                    Else
                        existe = False
                        Exit For
                    End If
                Next
                If existe = True Then
                    ' As in the reference search, the part after the first ";" is appended with a
                    ' leading comma.
                    listeVisuels = listeVisuels + "," + Mid(str, InStr(str, ";") + 1, str.Length)
                End If
            End While
        Catch ex As Exception

        End Try
        tmp.Close()

        Dim listeDejaPresents As String = ""

        If listeVisuels <> "" Then
            listeVisuels = Mid(listeVisuels, 2, listeVisuels.Length) 'Enlever le premier ,
            tabl = Nothing
            tabl = listeVisuels.Split(","c)
            Dim i As Integer

            For i = LBound(tabl) To UBound(tabl)
                uneImage = tabl(i)

                EmplacementDuFichier(131, emp) 'Visuels
                emp = emp + "\Visuels\" + uneImage + ".jpg"

                ''Vérification que le visuel existe dans la base de données.
                If System.IO.File.Exists(emp) Then

                    ' Despite its name, derniereImage holds the first existing image, used as the
                    ' preview.
                    If derniereImage = "" Then
                        derniereImage = emp
                    End If

                    pictureBox = New PictureBox()
                    With pictureBox
                        .Width = 100
                        .Height = 100
                        .Image = Image.FromFile(emp.Replace("\"c, IO.Path.DirectorySeparatorChar))
                    End With
                    pictureBox.Visible = True
                    pictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                    pictureBox.Name = uneImage

                    ' listeDejaPresents stops a name from being shown twice: after "a1" it holds "
                    ' a1 ", so " a1 " is found and a second "a1" thumbnail is not added.
                    If InStr(listeDejaPresents, " " + uneImage + " ") = 0 Then
                        frmVisuels.flow.Controls.Add(pictureBox)
                    End If
                    listeDejaPresents = listeDejaPresents + "  " + uneImage + " "

                    AddHandler pictureBox.Click, AddressOf Visuels_Click
                    AddHandler pictureBox.MouseHover, AddressOf Visuels_Click

                End If
            Next


            ' The dialog opens only when at least one image exists; when no index line matched at
            ' all, neither the dialog nor the message appears.
            If IO.File.Exists(derniereImage) Then
                frmVisuels.PictureBox1.Image = Image.FromFile(derniereImage.Replace("\"c, IO.Path.DirectorySeparatorChar))
                frmVisuels.ShowDialog()
            Else
                MessageBox.Show("Aucun visuel ne correspond à votre recherche.", "Visuels", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the description of the first line whose comma-separated names after ";" include the
    ''' name. If no line matches, contenu is left unchanged.
    ''' </summary>
    Public Sub Visuels_NomDuFichier_Vers_Contenu(ByRef nom_du_visuel As String, ByRef contenu As String)
        Dim emp As String = ""
        Dim contenu1 As String = ""

        EmplacementDuFichier(133, emp) 'Index.txt

        Dim _tmp_list As New StreamReader(emp)

        Try
            While _tmp_list.Peek <> -1
                contenu1 = _tmp_list.ReadLine
                ' Wrapping both the list and the name in commas needs a whole-name match: in
                ' "a12,a1" the search for ",a1," skips "a12" and finds the second entry.
                If InStr("," + Mid(contenu1, InStr(contenu1, ";") + 1) + ",", "," + nom_du_visuel + ",") <> 0 Then
                    ' Only the first matching line is used, because the loop exits once its text
                    ' is copied out.
                    contenu = Mid(contenu1, 1, InStr(contenu1, ";") - 1)
                    Exit While
                End If
            End While
        Catch ex As Exception

        End Try
        ' The reader is closed whether a line matched or not.
        _tmp_list.Close()
    End Sub

End Module
