' Builds HTML snippets showing manuscript page images for the verse typed in frmMain, plus a
' helper that gathers Alexandrinus page references onto the clipboard. The Washingtonianus,
' Vaticanus and Sinaiticus NT methods share one pattern. They read the whole reference list at
' location 24, then walk a per-codex correspondence file line by line until the requested
' reference appears in that list before the current entry's key, and keep the previous line as the
' page. They then fill the image template (193) and prepend the codex template (192). File paths
' come from EmplacementDuFichier by number, and NumeroLivreBible maps a book name to the number
' used in codex-sinaiticus.net links.
Imports System.IO

Partial Public Class frmReferences
	Inherits System.Windows.Forms.Form

    ''' Récupère l'apparat de Washingtonianus si il existe (CH-243)
	Private Sub Apparat_Washingtonianus(livre As String, chapitre As String, verset As String, ByRef was As String, ByRef titre As String)

		Dim liste_wash As String = vbNullString

		' Location 24 is read whole because each correspondence line is tested against a prefix of
		' it; its order drives the page search.
		Call EmplacementDuFichier(24, liste_wash)

		Dim sr_wash As _
		New StreamReader(liste_wash)

		Dim textwash As String = sr_wash.ReadToEnd
		sr_wash.Close()

		Dim liste_correspondance As String = vbNullString

		Call EmplacementDuFichier(566, liste_correspondance)

		Dim sr_correspondance As _
		New StreamReader(liste_correspondance)

		Dim ligne_vrac_correspondance As String = vbNullString
		Dim ligne_single As String = vbNullString
		Dim single_correspondance As String = vbNullString
		Dim arretdelansle_correspondance As Boolean = False
		Dim single_correspondance2 As String = vbNullString

		Call DecodeAbrev(livre, single_correspondance2)

		' The searched reference uses frmMain.txtChapitre and txtVerset, not the chapitre and
		' verset arguments, so the form must show the verse being asked for.
		Dim ref_livre_generique As String = single_correspondance2 & " " & _
		frmMain.txtChapitre.Text & ":" & _
		frmMain.txtVerset.Text

		Dim trouve As Boolean = False

		Try

			Do While sr_correspondance.Peek <> -1
				ligne_vrac_correspondance = sr_correspondance.ReadLine
				' An entry's key is everything after the first '|'; with no '|', InStr gives 0 and
				' the whole line is kept.
				single_correspondance = Mid(ligne_vrac_correspondance, InStr(ligne_vrac_correspondance, "|", CompareMethod.Binary) + 1, ligne_vrac_correspondance.Length)

				' Only the part before the first '-' is kept, so a range key is looked up by its
				' start.
				If InStr(single_correspondance, "-", CompareMethod.Binary) <> 0 Then
					single_correspondance = Mid(single_correspondance, 1, InStr(single_correspondance, "-", CompareMethod.Binary) - 1)
				Else
					single_correspondance = single_correspondance
				End If

				' Takes the list from its start up to the key's first occurrence (empty if the key
				' is absent) and checks whether the reference lies inside it. Example: if list 24
				' holds key A, then the reference, then key B, A's line fails and is kept, B's
				' line matches, and A's line is the page used.
				If InStr(Mid(textwash, 1, InStr(textwash, single_correspondance, CompareMethod.Binary)), ref_livre_generique, CompareMethod.Binary) <> 0 Then
					arretdelansle_correspondance = False
				Else
					arretdelansle_correspondance = True
				End If

				If arretdelansle_correspondance = False Then
					trouve = True
					' Jumps out of the Try with trouve set; ligne_single still holds the line
					' before the match.
					GoTo sortie
				End If

				ligne_single = ligne_vrac_correspondance
			Loop
		Catch ex As Exception
			' Any exception ends the search with trouve False, so nothing is produced and was and
			' titre keep the caller's values.
			BP_Log("Apparat_Washingtonianus : " & ex.Message.ToString)
		End Try
sortie:
		sr_correspondance.Close()

		' A match on the very first correspondence line leaves ligne_single empty, so no image is
		' built then either.
		If trouve = True And ligne_single <> "" Then

			Dim gabarit_codex As String = ""
			Dim gabarit_image As String = ""
			Dim Linkimage As String = ""

			Call EmplacementDuFichier(192, gabarit_codex)
			Call EmplacementDuFichier(193, gabarit_image)

			Dim sr1_codex As _
			New StreamReader(gabarit_codex)

			Dim codeHTML_codex As String = sr1_codex.ReadToEnd
			sr1_codex.Close()

			ligne_vrac_correspondance = Mid(ligne_vrac_correspondance, InStr(ligne_vrac_correspondance, ";", CompareMethod.Binary) + 1, ligne_vrac_correspondance.Length)
			Dim single_image As String = Mid(ligne_single, 1, InStr(ligne_single, "|", CompareMethod.Binary) - 1)
			' Removing 'a.' and 'b.' makes entries such as '12a.jpg' and '12b.jpg' both point at
			' '12.jpg', which gives the file GA_032_012.jpg.
			single_image = Replace(single_image, "a.", ".", Compare:=CompareMethod.Binary)
			single_image = Replace(single_image, "b.", ".", Compare:=CompareMethod.Binary)

			Linkimage = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Washingtonianus\" & "GA_032_0" & single_image

			' When the image file is missing, nothing is output even though a page was found.
			If IO.File.Exists(Linkimage) = True Then
				Dim sr2_image As _
				New StreamReader(gabarit_image)

				Dim code_Image As String = sr2_image.ReadToEnd
				sr2_image.Close()

				' The image template is filled through the exact, case-sensitive placeholders
				' lien_image and titre_image.
				code_Image = Replace(code_Image, "lien_image", Linkimage, Compare:=CompareMethod.Binary)

				Try
					' The title is the text after the first '|' of the kept line.
					titre = Mid(ligne_single, InStr(ligne_single, "|", CompareMethod.Binary) + 1, ligne_single.Length)
				Catch ex As Exception
				End Try

				code_Image = Replace(code_Image, "titre_image", "Codex Washingtonianus : " & titre, Compare:=CompareMethod.Binary)

				was = code_Image
				' The result is the codex template followed by the filled image template.
				was = codeHTML_codex & was

				' Enlarges the thumbnail only where the combined HTML contains exactly this
				' attribute text.
				was = Replace(was, "width='50' height='50'", "width='100' height='150'", Compare:=CompareMethod.Binary)
			End If
		End If

	End Sub

	''' Récupère l'apparat de SINAITICUS NT (CH-242)
	Private Sub Apparat_Sinaiticus_AT(livre As String, chapitre As String, verset As String, ByRef sina As String, ByRef titre As String)
		Dim numerolivre As String = vbNullString

		' The book number comes from list 570; if no line names the book it stays empty and sina
		' is not touched.
		Call NumeroLivreBible(livre, numerolivre, "sinaiticus")

		' Unlike the other Apparat_ methods, this one takes chapter and verse from its arguments
		' rather than from frmMain.
		Dim httpsinai As String = "http://www.codex-sinaiticus.net/en/manuscript.aspx?book=" & numerolivre & "&chapter=" & chapitre & "&lid=en&side=r&verse=" & verset & "&zoomSlider=0"

		Dim gabarit As String = vbNullString

		' Location 568 is not read; its path goes straight into the img src.
		Call EmplacementDuFichier(568, gabarit)

		If numerolivre <> "" Then
			' The link is a local anchor made of '#*HTTP_' plus the full web address, wrapped
			' around the 568 image shown at 100x150.
			sina = "<a title = 'Codex Sinaiticus*' href = '#*HTTP_" & httpsinai & "'><img src = '" & gabarit & "' border='0' width='100' height='150' /></a>"
		End If

	End Sub

	''' Récupère le numéro normé de la bible par rapport à une lise de livre
	Public Sub NumeroLivreBible(ByRef livre As String, ByRef numero As String, casparticulier As String)

		Dim liste_bible As String = vbNullString

		' 'sinaiticus' selects list 570; any other value selects 569.
		Select Case casparticulier
			Case "sinaiticus"
				Call EmplacementDuFichier(570, liste_bible)
			Case Else
				Call EmplacementDuFichier(569, liste_bible)
		End Select

		Dim sr_bible As _
		New StreamReader(liste_bible)
		Dim ligne_vrac As String = vbNullString

		Try
			Do While sr_bible.Peek <> -1

				ligne_vrac = sr_bible.ReadLine

				' A case-sensitive substring test where the first containing line wins, so when
				' one book name is contained in another, list order decides the match.
				If ligne_vrac.Contains(livre) Then
					' The number is the text before the first ';'. A line without ';' makes Mid
					' throw, which is logged and leaves numero unchanged.
					numero = Mid(ligne_vrac, 1, InStr(ligne_vrac, ";", CompareMethod.Binary) - 1)
					' Exit Sub inside the Try still runs Finally, so the reader is closed on every
					' path.
					Exit Sub
				End If

			Loop
		Catch ex As Exception
			fctGestionDesErreurs.BP_Log("NumeroLivreBible:" & ex.Message.ToString)
		Finally
			sr_bible.Close()
		End Try

	End Sub

	'Ne pas effacer -- Pour générer les abréviations de références dans messages
	''' Convertit les pages CHM de l'Alexandrinus en liste de références copiée dans le presse-papiers
	Private Sub Convertir_CHM_References(livre As String, chapitre As String, verset As String, ByRef sina As String, ByRef titre As String)

		Dim chemin_image As String = ""
		Dim chemin_chm As String = ""
		Dim lecture_image As Integer = 0
		Dim ordre_image As String = ""
		Dim fichier_string As String = vbNullString
		Dim fichier_array() As String = Nothing
		Dim chemin_debut As String = vbNullString
		Dim chemin_fin As String = vbNullString
		Dim textefinal As String = vbNullString

		' Pages are probed by number from 1 to 900, and missing files are skipped.
		lecture_image = 1 'lecture de la première page

		Do While lecture_image <= 900

			' Pads to three digits: 7 gives '007' and 42 gives '042', while 100 and above are used
			' as they are.
			If lecture_image < 10 And lecture_image < 100 Then
				ordre_image = "00" & lecture_image
			End If
			If lecture_image >= 10 And lecture_image < 100 Then
				ordre_image = "0" & lecture_image
			End If
			If lecture_image >= 100 Then
				ordre_image = lecture_image
			End If

			chemin_chm = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Alexandrinus\Alexandrinus-" & ordre_image & ".htm"

			If IO.File.Exists(chemin_chm) = True Then

				Dim sr As New StreamReader(chemin_chm)

				fichier_string = sr.ReadToEnd
				sr.Close()

				fichier_array = fichier_string.Split(vbCrLf)

				Dim i As Integer

				For i = LBound(fichier_array) To UBound(fichier_array)
					fichier_string = fichier_array(i)

					' On a line mentioning ref1, the start reference is the text between its first
					' two single quotes.
					If InStr(fichier_string, "ref1", CompareMethod.Binary) <> 0 Then
						'ref1 = " catclaudien 5,8 "
						chemin_debut = Mid(fichier_string, InStr(fichier_string, "'", CompareMethod.Binary) + 1, fichier_string.Length)
						chemin_debut = Mid(chemin_debut, 1, InStr(chemin_debut, "'", CompareMethod.Binary) - 1)
					End If

					If InStr(fichier_string, "ref2", CompareMethod.Binary) <> 0 Then
						'ref2 = " catclaudien 5,8-2 "
						chemin_fin = Mid(fichier_string, InStr(fichier_string, "ref2", CompareMethod.Binary) + 1, fichier_string.Length)
						chemin_fin = Mid(chemin_fin, InStr(chemin_fin, "'", CompareMethod.Binary) + 1, chemin_fin.Length)
						chemin_fin = Mid(chemin_fin, 1, InStr(chemin_fin, "'", CompareMethod.Binary) - 1)
					End If

					' The image is the text from 'src' up to and including the next space; with no
					' space after it, Mid gets length 0 and the image is empty.
					If InStr(fichier_string, ".jpg", CompareMethod.Binary) <> 0 Then
						chemin_image = Mid(fichier_string, InStr(fichier_string, "src", CompareMethod.Binary), fichier_string.Length)
						'<p><span class="ref1" title="catclaudien 5,8">Matine</span> <a class="ref" href="../Alexandrinus/Alexandrinus-002.htm" title="Open in topical window">§</a><br>
						chemin_image = Mid(chemin_image, 1, InStr(chemin_image, " ", CompareMethod.Binary))
					End If
				Next i

				' Each existing page adds a 'start;image' line, plus an 'end;image' line when ref2
				' was seen. The text begins with a line break because vbCrLf is appended first.
				textefinal = textefinal & vbCrLf & chemin_debut & ";" & chemin_image

				If chemin_fin <> "" Then
					textefinal = textefinal & vbCrLf & chemin_fin & ";" & chemin_image
				End If

				' Only the references are reset between pages; chemin_image carries over, so a
				' page with no .jpg line reuses the previous page's image.
				chemin_debut = ""
				chemin_fin = ""
			End If

			lecture_image = lecture_image + 1
		Loop

		' The collected list replaces the clipboard contents once all 900 numbers have been tried.
		Clipboard.Clear()
		Clipboard.SetText(textefinal)
		MessageBox.Show("Fini !")

	End Sub

	''' Récupère l'apparat de Vaticanus si il existe (CH-157,177,178,179)
	Private Sub Apparat_Vaticanus(livre As String, chapitre As String, verset As String, ByRef vat As String, ByRef titre As String)

		'Vaticanus

		Dim liste As String = vbNullString

		' The list is read before the book check, so excluded books still open it.
		Call EmplacementDuFichier(24, liste)

		Dim sr_liste As _
		New StreamReader(liste)

		Dim read_liste As String = sr_liste.ReadToEnd
		sr_liste.Close()

		' These five books get no Vaticanus output, and vat is left as passed in.
		Select Case livre
			Case "1 Timothée", "2 Timothée", "Tite", "Philémon", "Révélation"
				Exit Sub
		End Select

		Dim liste_correspondance As String = vbNullString

		' Lines here are ';'-separated: field 1 is both the search key and the title, field 2 the
		' image file, and the rest holds the page number used below.
		Call EmplacementDuFichier(571, liste_correspondance)

		Dim sr_correspondance As _
		New StreamReader(liste_correspondance)

		Dim ligne_vrac_correspondance As String = vbNullString
		Dim ligne_single As String = vbNullString
		Dim single_correspondance As String = vbNullString
		Dim arretdelansle_correspondance As Boolean = False
		Dim single_correspondance2 As String = vbNullString

		Call DecodeAbrev(livre, single_correspondance2)

		Dim ref_livre_generique As String = single_correspondance2 & " " & _
		frmMain.txtChapitre.Text & ":" & _
		frmMain.txtVerset.Text

		Dim trouve As Boolean = False

		Try

			Do While sr_correspondance.Peek <> -1
				ligne_vrac_correspondance = sr_correspondance.ReadLine
				' Key is the first ';' field; a line without ';' makes Mid throw, and the Catch
				' then ends the search with nothing found.
				single_correspondance = Mid(ligne_vrac_correspondance, 1, InStr(ligne_vrac_correspondance, ";", CompareMethod.Binary) - 1)

				If InStr(single_correspondance, "-", CompareMethod.Binary) <> 0 Then
					single_correspondance = Mid(single_correspondance, 1, InStr(single_correspondance, "-", CompareMethod.Binary) - 1)
				Else
					single_correspondance = single_correspondance
				End If

				' Same prefix test as in Apparat_Washingtonianus: a match means the reference lies
				' before this key, so the page is the previous line.
				If InStr(Mid(read_liste, 1, InStr(read_liste, single_correspondance, CompareMethod.Binary)), ref_livre_generique, CompareMethod.Binary) <> 0 Then
					arretdelansle_correspondance = False
				Else
					arretdelansle_correspondance = True
				End If

				If arretdelansle_correspondance = False Then
					trouve = True
					GoTo sortie
				End If

				ligne_single = ligne_vrac_correspondance
			Loop
		Catch ex As Exception
			BP_Log("Apparat_Vaticanus : " & ex.Message.ToString)
		End Try
sortie:
		sr_correspondance.Close()

		If trouve = True And ligne_single <> "" Then

			Dim gabarit_codex As String = ""
			Dim gabarit_image As String = ""
			Dim Linkimage As String = ""

			Call EmplacementDuFichier(192, gabarit_codex)
			Call EmplacementDuFichier(193, gabarit_image)

			Dim sr1_codex As _
			New StreamReader(gabarit_codex)

			Dim codeHTML_codex As String = sr1_codex.ReadToEnd
			sr1_codex.Close()

			single_correspondance = ligne_vrac_correspondance
			' Takes the text after the second ';' of the matching line, which is the entry after
			' the kept page, not of ligne_single.
			single_correspondance = Mid(ligne_vrac_correspondance, InStr(ligne_vrac_correspondance, ";", CompareMethod.Binary) + 1, ligne_vrac_correspondance.Length)
			single_correspondance = Mid(single_correspondance, InStr(single_correspondance, ";", CompareMethod.Binary) + 1, single_correspondance.Length)

			'Ajout du calcul du titre avec changement de chapitre
			Dim numero_chapitre As Integer = 0
			Dim numerochapitre_string As String = single_correspondance

			' The number lies between the first '-' and the first '.' and is lowered by one:
			' 'x-0045.jpg' gives '0045', Val 45, then 44. Without '-', the text from the start up
			' to '.' is used.
			numerochapitre_string = Mid(numerochapitre_string, InStr(numerochapitre_string, "-", CompareMethod.Binary) + 1, numerochapitre_string.Length)
			numerochapitre_string = Mid(numerochapitre_string, 1, InStr(numerochapitre_string, ".", CompareMethod.Binary) - 1)
			numero_chapitre = Val(numerochapitre_string) - 1

			ligne_vrac_correspondance = Mid(ligne_vrac_correspondance, InStr(ligne_vrac_correspondance, ";", CompareMethod.Binary) + 1, ligne_vrac_correspondance.Length)

			' The image file is the second field of the kept line.
			Dim single_image As String = Mid(ligne_single, InStr(ligne_single, ";", CompareMethod.Binary) + 1, ligne_single.Length)
			single_image = Mid(single_image, 1, InStr(single_image, ";", CompareMethod.Binary) - 1)

			Linkimage = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Vaticanus\" & single_image

			If IO.File.Exists(Linkimage) = True Then
				Dim sr2_image As _
				New StreamReader(gabarit_image)

				Dim code_Image As String = sr2_image.ReadToEnd
				sr2_image.Close()

				code_Image = Replace(code_Image, "lien_image", Linkimage, Compare:=CompareMethod.Binary)

				Try
					' The title is the first field of the kept line.
					titre = Mid(ligne_single, 1, InStr(ligne_single, ";", CompareMethod.Binary) - 1)
				Catch ex As Exception
				End Try

				code_Image = Replace(code_Image, "titre_image", "Codex Vaticanus : " & titre, Compare:=CompareMethod.Binary)

				vat = code_Image
				vat = codeHTML_codex & vat

				vat = Replace(vat, "width='50' height='50'", "width='100' height='150'", Compare:=CompareMethod.Binary)
			End If

			'Checher l'image précédente

			Dim code_image3 As String = ""
			Dim Linkimage3 As String = ""

			Dim code_html4 As String = ""

			' Lowered a second time, so the transcription page is two below the parsed number: 45
			' gives 'a0043.jpg'.
			numero_chapitre = numero_chapitre - 1

			Try
				' Pads to four digits after 'a': 7 gives 'a0007.jpg' and 120 gives 'a0120.jpg'.
				' Numbers of 1000 or more keep one '0' and so have five digits.
				If numero_chapitre >= 1 And numero_chapitre < 10 Then
					code_html4 = "a000" & numero_chapitre.ToString & ".jpg"
				End If
				If numero_chapitre >= 10 And numero_chapitre <= 99 Then
					code_html4 = "a00" & numero_chapitre.ToString & ".jpg"
				End If
				If numero_chapitre >= 100 Then
					code_html4 = "a0" & numero_chapitre.ToString & ".jpg"
				End If
			Catch ex As Exception
			End Try

			' Zero or negative numbers, such as those from a field where Val finds no digits, fall
			' back to the first page.
			If code_html4 = "" Then
				code_html4 = "a0001.jpg"
			End If

			Linkimage3 = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Vaticanus\" & code_html4

			' The transcription is appended after a space even when the codex image above was
			' missing, in which case it follows whatever vat held on entry.
			If IO.File.Exists(Linkimage3) = True Then
				Dim sr3_image As _
				New StreamReader(gabarit_image)

				Dim code3_Image As String = sr3_image.ReadToEnd
				sr3_image.Close()

				code3_Image = Replace(code3_Image, "lien_image", Linkimage3, Compare:=CompareMethod.Binary)
				code3_Image = Replace(code3_Image, "titre_image", "Transcription de Tishendorf", Compare:=CompareMethod.Binary)

				code_image3 = code3_Image
				code_image3 = codeHTML_codex & code_image3

				code_image3 = Replace(code_image3, "width='50' height='50'", "width='100' height='150'", Compare:=CompareMethod.Binary)
				vat = vat & " " & code_image3
			End If
		End If

	End Sub

	''' Récupère l'apparat de SINAITICUS NT (CH-31,54,117,152,162,163,166,168,169,176,177,178)
	Private Sub Apparat_Sinaiticus_NT(livre As String, chapitre As String, verset As String, ByRef sina As String, ByRef titre As String, ByRef linksin As String)
		'sinaiticus

		Dim numerolivre As String = vbNullString

		' The web link is built first and also uses frmMain's boxes; it is set even for the books
		' that exit early below.
		Call NumeroLivreBible(livre, numerolivre, "sinaiticus")

		If numerolivre <> "" Then
			linksin = "http://www.codex-sinaiticus.net/en/manuscript.aspx?book=" & numerolivre & "&chapter=" & frmMain.txtChapitre.Text & "&lid=en&side=r&verse=" & frmMain.txtVerset.Text & "&zoomSlider=0"
		End If

		Dim liste As String = vbNullString

		Call EmplacementDuFichier(24, liste)

		Dim sr_liste As _
		New StreamReader(liste)

		Dim read_liste As String = sr_liste.ReadToEnd
		sr_liste.Close()

		' For these five books the search is skipped, and sina receives the link thumbnail from
		' Apparat_Sinaiticus_AT instead.
		Select Case livre
			Case "1 Timothée", "2 Timothée", "Tite", "Philémon", "Révélation"
				Apparat_Sinaiticus_AT(livre, chapitre, verset, sina, titre)
				Exit Sub
		End Select

		Dim liste_correspondance As String = vbNullString

		' List 572 uses the same ';' layout as list 571 in Apparat_Vaticanus.
		Call EmplacementDuFichier(572, liste_correspondance)

		Dim sr_correspondance As _
		New StreamReader(liste_correspondance)

		Dim ligne_vrac_correspondance As String = vbNullString
		Dim ligne_single As String = vbNullString
		Dim single_correspondance As String = vbNullString
		Dim arretdelansle_correspondance As Boolean = False
		Dim single_correspondance2 As String = vbNullString

		Call DecodeAbrev(livre, single_correspondance2)

		Dim ref_livre_generique As String = single_correspondance2 & " " & _
		frmMain.txtChapitre.Text & ":" & _
		frmMain.txtVerset.Text

		Dim trouve As Boolean = False

		Try

			Do While sr_correspondance.Peek <> -1
				ligne_vrac_correspondance = sr_correspondance.ReadLine
				single_correspondance = Mid(ligne_vrac_correspondance, 1, InStr(ligne_vrac_correspondance, ";", CompareMethod.Binary) - 1)

				If InStr(single_correspondance, "-", CompareMethod.Binary) <> 0 Then
					single_correspondance = Mid(single_correspondance, 1, InStr(single_correspondance, "-", CompareMethod.Binary) - 1)
				Else
					single_correspondance = single_correspondance
				End If

				If InStr(Mid(read_liste, 1, InStr(read_liste, single_correspondance, CompareMethod.Binary)), ref_livre_generique, CompareMethod.Binary) <> 0 Then
					arretdelansle_correspondance = False
				Else
					arretdelansle_correspondance = True
				End If

				If arretdelansle_correspondance = False Then
					trouve = True
					GoTo sortie
				End If

				ligne_single = ligne_vrac_correspondance
			Loop
		Catch ex As Exception
			BP_Log("Apparat_Sinaiticus : " & ex.Message.ToString)
		End Try
sortie:
		sr_correspondance.Close()

		If trouve = True And ligne_single <> "" Then

			Dim gabarit_codex As String = ""
			Dim gabarit_image As String = ""
			Dim Linkimage As String = ""

			Call EmplacementDuFichier(192, gabarit_codex)
			Call EmplacementDuFichier(193, gabarit_image)

			Dim sr1_codex As _
			New StreamReader(gabarit_codex)

			Dim codeHTML_codex As String = sr1_codex.ReadToEnd
			sr1_codex.Close()

			'Ajout diu calcul du titre avec changement de chapitre
			single_correspondance = ligne_vrac_correspondance
			' Unlike Apparat_Vaticanus, the page number here comes from the kept line itself,
			' taken after its second ';'.
			single_correspondance = Mid(ligne_single, InStr(ligne_single, ";", CompareMethod.Binary) + 1, ligne_single.Length)
			single_correspondance = Mid(single_correspondance, InStr(single_correspondance, ";", CompareMethod.Binary) + 1, single_correspondance.Length)
			Dim numero_chapitre As Integer = 0
			Dim numerochapitre_string As String = single_correspondance

			numerochapitre_string = Mid(numerochapitre_string, InStr(numerochapitre_string, "-", CompareMethod.Binary) + 1, numerochapitre_string.Length)
			numerochapitre_string = Mid(numerochapitre_string, 1, InStr(numerochapitre_string, ".", CompareMethod.Binary) - 1)
			' Lowered only once: 'x-0012.jpg' gives 12, then 11.
			numero_chapitre = Val(numerochapitre_string) - 1

			ligne_vrac_correspondance = Mid(ligne_vrac_correspondance, InStr(ligne_vrac_correspondance, ";", CompareMethod.Binary) + 1, ligne_vrac_correspondance.Length)

			Dim single_image As String = Mid(ligne_single, InStr(ligne_single, ";", CompareMethod.Binary) + 1, ligne_single.Length)
			single_image = Mid(single_image, 1, InStr(single_image, ";", CompareMethod.Binary) - 1)

			' The image file is the second field of the kept line, looked up in the Sinaiticus
			' folder.
			Linkimage = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Sinaiticus\" & single_image

			If IO.File.Exists(Linkimage) = True Then
				Dim sr2_image As _
				New StreamReader(gabarit_image)

				Dim code_Image As String = sr2_image.ReadToEnd
				sr2_image.Close()

				code_Image = Replace(code_Image, "lien_image", Linkimage, Compare:=CompareMethod.Binary)

				Try
					titre = Mid(ligne_single, 1, InStr(ligne_single, ";", CompareMethod.Binary) - 1)
				Catch ex As Exception
				End Try

				code_Image = Replace(code_Image, "titre_image", "Codex Sinaiticus : " & titre, Compare:=CompareMethod.Binary)

				sina = code_Image
				sina = codeHTML_codex & sina

				sina = Replace(sina, "width='50' height='50'", "width='100' height='150'", Compare:=CompareMethod.Binary)
			End If

			Dim code_image2 As String = ""
			Dim Linkimage2 As String = ""

			Dim code_html3 As String = ""

			' A parsed 1 becomes 0 and is raised back to 1, so it maps to 'a0001.jpg'; negatives
			' reach the same default below.
			If numero_chapitre = 0 Then
				numero_chapitre = 1
			End If

			Try
				If numero_chapitre >= 1 And numero_chapitre < 10 Then
					code_html3 = "a000" & numero_chapitre.ToString & ".jpg"
				End If
				If numero_chapitre >= 10 And numero_chapitre <= 99 Then
					code_html3 = "a00" & numero_chapitre.ToString & ".jpg"
				End If
				If numero_chapitre >= 100 Then
					code_html3 = "a0" & numero_chapitre.ToString & ".jpg"
				End If
			Catch ex As Exception
			End Try

			If code_html3 = "" Then
				code_html3 = "a0001.jpg"
			End If

			Linkimage2 = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Sinaiticus\" & code_html3

			' As in Apparat_Vaticanus, the transcription is appended to sina whether or not the
			' codex image was found.
			If IO.File.Exists(Linkimage2) = True Then
				Dim sr3_image As _
				New StreamReader(gabarit_image)

				Dim code2_Image As String = sr3_image.ReadToEnd
				sr3_image.Close()

				code2_Image = Replace(code2_Image, "lien_image", Linkimage2, Compare:=CompareMethod.Binary)
				code2_Image = Replace(code2_Image, "titre_image", "Transcription de Tishendorf", Compare:=CompareMethod.Binary)

				code_image2 = code2_Image
				code_image2 = codeHTML_codex & code_image2

				code_image2 = Replace(code_image2, "width='50' height='50'", "width='100' height='150'", Compare:=CompareMethod.Binary)
				sina = sina & " " & code_image2
			End If
		End If

	End Sub

End Class
