Option Compare Text

Imports System.IO

Partial Public Class frmDicoGR
	Inherits System.Windows.Forms.Form

	#Region "DICTIONNAIRES HEBREUX"

	''' <summary>
	''' Looks the word up by Strong number rather than by scanning a word list. An m2 of "" or "-"
	''' counts as a miss. On a hit, the Unicode form from Strong_To_Uni goes to the list and the
	''' text from Definition_DBH goes to the browser.
	''' </summary>
	Private Sub DicoHEB_DBH(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec la base de données "DBH"

		Dim ml As String = ""
		Dim liens As String = ""
		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		' The word is trimmed for this lookup only; the suggestion call below receives it
		' untrimmed.
		Call StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(Trim(mot), m2)
		Call EmplacementDuFichier(3, fichiertempo)

		' le mot n'est pas présent dans le dico
		If m2 = "" Or m2 = "-" Then

			' on va donc essayer de lui proposer une suggestion
			Dim DebutStrong As String = ""
			' A non-empty DebutStrong is the sign that a suggestion exists. mot_lien then holds
			' the content to display and is written out as is.
			Call Suggestions_LemmesHebreu_DepuisFormeBetaCode(mot, DebutStrong, mot_lien)

			'S'il y a une suggestion
			If DebutStrong <> "" Then
				' The suggestion is written to the same file 3 that a direct hit uses.
				Call EnregistreCeDocument(mot_lien, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				' The caption carries the Strong value that failed, "" or "-", alongside the word.
				MessageBox.Show("Mot inconnu !", "Strong = " & m2 & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			' On the suggestion and no-result paths the list text is not updated.
			Exit Sub
		End If

		' traduction du numéro de strong en MOT
		Call Strong_To_Uni("hébreu", m2, ml)

		' extraction de la définition

		' BASE DE DONNEES DICO HEBREU

		Call Definition_DBH(m2, liens)
		mot_lien = liens ' sauvegarde du lien

		Call EmplacementDuFichier(3, fichiertempo)
		' Written before Navigate so the browser loads this lookup's content and not the previous
		' file. Every lookup except a Westphal hit reuses file 3, so each result replaces the last
		' one.
		Call EnregistreCeDocument(mot_lien, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)
		Me.lstMots.Text = ml
	End Sub

	''' <summary>
	''' Same scan-then-suggest pattern as the lookups below, with two differences. Lines are
	''' compared without Trim, so an entry with leading or trailing spaces never matches. A direct
	''' hit is written to file 163, while a suggestion goes to file 3.
	''' </summary>
	Private Sub DicoHEB_Westphal(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de WESTPHAL

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		' The same number is passed to Remplir_Suggestion_DicoGR_GENERIQUE below. Change both
		' together so the scan and the suggestions use the same list.
		Call EmplacementDuFichier(150, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				' Case is ignored here twice over: by ToLower and by Option Compare Text, which
				' makes = on strings case-insensitive. Only the first matching line counts, so a
				' duplicate entry later in the file is never reached.
				If contenu.ToLower = mot.ToLower Then
					' Replaces the search term with the file's own spelling. Definition_Westphal
					' then gets the key as stored, and the heading shows that spelling in upper
					' case.
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		' Any read error is swallowed by the empty Catch and leaves mot_trouve False, so a failed
		' read ends in the suggestion path just like a miss.
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(150, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				' A Westphal suggestion goes to file 3, not to the file 163 used for a direct
				' Westphal hit.
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				' The message shows the term after the backtick replacement, not as typed.
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO WESTPHAL

		Call Definition_Westphal(mot, m2)

		' formattage pour html
		If m2 <> "" Then
			' The heading is prepended only when a definition came back. An empty m2 is still
			' written and navigated to, which gives a blank page. The word is shown upper-cased in
			' blue bold, and the body is justified in black.
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(163, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' Calmet lookup, list number 152. Lines are trimmed before comparing, and the heading is added
	''' to the definition unchanged.
	''' </summary>
	Private Sub DicoHEB_Calmet(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de Calmet

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(152, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				' Trimming lets entries padded with spaces match. An empty search term then
				' matches the first blank line of the file.
				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(152, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO CALMET

		Call Definition_Calmet(mot, m2)

		' formattage pour html
		If m2 <> "" Then
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' Bost lookup, list number 154. Lines are trimmed before comparing, and the heading is added
	''' to the definition unchanged.
	''' </summary>
	Private Sub DicoHEB_Bost(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de Bost

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(154, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(154, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO BOST

		Call Definition_Bost(mot, m2)

		' formattage pour html
		If m2 <> "" Then
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' TCE lookup, list number 872. The definition comes from frmReferences.Definition_TCE and gets
	''' the heading without any characters dropped.
	''' </summary>
	Private Sub DicoHEB_TCE(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de TCE

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(872, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(872, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO TCE Hébreu

		Call frmReferences.Definition_TCE(mot, m2)

		' formattage pour html
		If m2 <> "" Then
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' CSC lookup, list number 868. The first six characters of the definition are dropped before
	''' the heading is added.
	''' </summary>
	Private Sub DicoHEB_CSC(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de CSC

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(868, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(868, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO CSC HEBREU

		Call frmReferences.Definition_CSC(mot, m2)

		' Mid is 1-based, so start 7 drops the first six characters: "ABCDEFxyz" becomes "xyz".
		' The test runs before the cut, so a result of six characters or fewer still gets the
		' heading with an empty body.
		If m2 <> "" Then
			' enleve le mot qui est en première ligne pour ne pas le répéter
			m2 = Mid(m2, 7)

			' formattage pour html
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' ISBE lookup, list number 869. The definition is written exactly as returned, with no heading
	''' and no characters dropped.
	''' </summary>
	Private Sub DicoHEB_ISBE(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de ISBE

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(869, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(869, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO ISBE

		Call frmReferences.Definition_ISBE(mot, m2)

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' HDB lookup, list number 873. The definition is read through frmReferences.Definition_HBD,
	''' and its first six characters are dropped.
	''' </summary>
	Private Sub DicoHEB_HDB(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de HDB

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(873, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(873, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO HDB
		Call frmReferences.Definition_HBD(mot, m2)

		' Same six-character drop as the CSC lookup. A result of six characters or fewer leaves
		' only the heading.
		If m2 <> "" Then
			' enleve le mot qui est en première ligne pour ne pas le répéter
			m2 = Mid(m2, 7)

			' formattage pour html
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' FBD lookup, list number 874. The definition is read through frmReferences.Definition_FDB,
	''' and its first six characters are dropped.
	''' </summary>
	Private Sub DicoHEB_FBD(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de FBD

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(874, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(874, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO FBD
		Call frmReferences.Definition_FDB(mot, m2)

		If m2 <> "" Then
			' enleve le mot qui est en première ligne pour ne pas le répéter
			m2 = Mid(m2, 7)

			' formattage pour html
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' WAT lookup, list number 875. The first six characters of the definition are dropped before
	''' the heading is added.
	''' </summary>
	Private Sub DicoHEB_WAT(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de WAT

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(875, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(875, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO WAT
		Call frmReferences.Definition_WAT(mot, m2)

		If m2 <> "" Then
			' enleve le mot qui est en première ligne pour ne pas le répéter
			m2 = Mid(m2, 7)

			' formattage pour html
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' Shares Definition_DAC_DCG with DicoHEB_DCG, where the first argument selects the dictionary.
	''' Each has its own list number: 876 here, 878 there.
	''' </summary>
	Private Sub DicoHEB_DAC(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de DAC

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(876, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(876, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO DAC
		Call frmReferences.Definition_DAC_DCG("DAC", mot, m2)

		If m2 <> "" Then
			' enleve le mot qui est en première ligne pour ne pas le répéter
			m2 = Mid(m2, 7)

			' formattage pour html
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	''' <summary>
	''' DCG lookup, list number 878. It uses the "DCG" selector of Definition_DAC_DCG and the same
	''' six-character drop.
	''' </summary>
	Private Sub DicoHEB_DCG(ByVal mot As String)

		'Recherche la signification d'un MOT muni de ses voyelles HEBREUX MASSORETE avec le DICO de DCG

		Dim m2 As String = ""
		Dim mot_lien As String = ""
		Dim fichiertempo As String = ""

		Call EmplacementDuFichier(878, fichiertempo)
		Dim Lecteur_dicohebreu As New StreamReader(fichiertempo)
		Dim contenu As String = ""
		Dim mot_trouve As Boolean = False

		' remplace l'apostrophe par le symbole (apostrophe inversée) utilisé dans le dictionnaire
		mot = Replace(mot, "`", "'")

		' tente de trouver le mot dans le fichier du dictionnaire
		Try
			Lecteur_dicohebreu.Close()
			Lecteur_dicohebreu = New StreamReader(fichiertempo)

			' boucle tant qu'on est pas a la fin du fichier
			Do While (Lecteur_dicohebreu.Peek() <> -1)

				' acquisition du mot dans une la variable du fichier
				contenu = Lecteur_dicohebreu.ReadLine()

				contenu = Trim(contenu)
				If contenu.ToLower = mot.ToLower Then
					mot = contenu
					mot_trouve = True
					Exit Do
				End If
			Loop

			' sortie
		Catch ex As Exception
		End Try
		Lecteur_dicohebreu.Close()

		' si le mot n'est pas trouvé on lui donne une suggestion
		If mot_trouve = False Then
			' on va donc essayer de lui proposer une suggestion
			Call Remplir_Suggestion_DicoGR_GENERIQUE(878, mot, mot_lien)

			'S'il y a une suggestion
			If mot_lien <> "" Then
				m2 = mot_lien

				Call EmplacementDuFichier(3, fichiertempo)
				Call EnregistreCeDocument(m2, fichiertempo)
				Me.ctlWeb.Navigate(fichiertempo)

			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

			End If

			Exit Sub
		End If

		' extraction de la définition

		' BASE DE DONNEES DICO DCG
		Call frmReferences.Definition_DAC_DCG("DCG", mot, m2)

		If m2 <> "" Then
			' enleve le mot qui est en première ligne pour ne pas le répéter
			m2 = Mid(m2, 7)

			' formattage pour html
			m2 = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & m2
		End If

		' récupère le chemin du fichier de sortie
		Call EmplacementDuFichier(3, fichiertempo)

		Call EnregistreCeDocument(m2, fichiertempo)
		Me.ctlWeb.Navigate(fichiertempo)

		' affiche le nom du mot trouvé dans la barre de suggestion
		Me.lstMots.Text = mot
	End Sub

	#End Region

End Class
