' Looks up a word in one of several reference dictionaries and shows the result as an HTML page in
' the ctlWeb browser control. Every method first scans a headword list file, whose path
' EmplacementDuFichier returns for a numeric key, for a trimmed line equal to the word, and adopts
' that line's spelling. On a miss, Remplir_Suggestion_DicoGR_GENERIQUE supplies suggestion HTML
' for the same key, or a message box reports no result. On a hit, the entry text comes from a
' frmReferences method, gains a heading, is written by EnregistreCeDocument to the file at key 3
' and loaded into ctlWeb, and lstMots shows the word. Option Compare Text makes the = comparisons
' and InStr calls below case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.IO

Partial Public Class frmDicoGR
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Shows the CSC entry for mot, using headword list key 868. mot is ByVal, so the spelling
	''' adopted from the list changes only the local copy.
	''' </summary>
	Private Sub DicoHEB_CSC(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		' emplacement is filled in by the call, since it is read right after as the path of the
		' headword list.
		EmplacementDuFichier(868, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		' Opening and closing a reader here, outside the Try, lets a missing or unreadable list
		' raise to the caller. The Catch below would otherwise swallow that error and report it as
		' "no result".
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		' Backticks become apostrophes so that input typed with a backtick can match headwords
		' written with an apostrophe.
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			' Linear scan that stops at the first matching line; Peek returns -1 at end of stream.
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				' Lines are trimmed before comparing. For example, the line "  Abel " matches
				' input "abel", and mot becomes "Abel", the spelling used for the definition
				' lookup and the display.
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		' Closes the reader after the early Exit Do as well as after a read error. On a read
		' error, DicoTrouve keeps whatever value it had already reached.
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			' Suggestions are asked for the same key, 868, as the headword list. An empty donnees
			' means there is nothing to show.
			Remplir_Suggestion_DicoGR_GENERIQUE(868, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				' Key 3 gives the output page path. It is overwritten on every lookup before
				' ctlWeb navigates to it, so the browser always shows the latest result.
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			' Leaving here keeps lstMots unchanged on a miss, so it still shows the previous word.
			Exit Sub
			
		End If
		
		
		'Recherche les données dans le dictionnaire CSC.
		frmReferences.Definition_CSC(mot, resultat)
		
		
		
		
		' With an empty definition, the heading is skipped and an empty page is saved and shown.
		If resultat <> "" Then
			' Mid is 1-based, so starting at 7 drops the first six characters returned by
			' Definition_CSC. For example, "abcdefText" becomes "Text". The heading with the
			' upper-cased word is then put in front.
			resultat = Mid(resultat, 7)
			resultat = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & resultat
		End If
		
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		Me.ctlWeb.Navigate(emplacement)
		' Shows the list's spelling of the word, not the raw input.
		Me.lstMots.Text = mot
		
	End Sub
	
	''' <summary>
	''' Same flow as the CSC lookup, with headword list key 869 and Definition_ISBE.
	''' </summary>
	Private Sub DicoHEB_ISBE(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		EmplacementDuFichier(869, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			Remplir_Suggestion_DicoGR_GENERIQUE(869, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub
		End If
		
		
		'Recherche les données dans le dictionnaire ISBE.
		frmReferences.Definition_ISBE(mot, resultat)
		
		
		
		
		
		' Unlike the other lookups, the ISBE text is saved exactly as Definition_ISBE returns it:
		' no six characters are dropped and no heading is added.
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		Me.ctlWeb.Navigate(emplacement)
		Me.lstMots.Text = mot
		
	End Sub
	
	''' <summary>
	''' Same flow as the CSC lookup, with headword list key 873, and the entry text from
	''' frmReferences.Definition_HBD.
	''' </summary>
	Private Sub DicoHEB_HDB(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		EmplacementDuFichier(873, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			Remplir_Suggestion_DicoGR_GENERIQUE(873, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub
		End If
		
		
		'Recherche les données.
		frmReferences.Definition_HBD(mot, resultat)
		
		
		
		
		
		
		' Same trimming and heading as in the CSC lookup: six leading characters are dropped, then
		' the upper-cased word is put in front in blue.
		If resultat <> "" Then
			resultat = Mid(resultat, 7)
			resultat = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & resultat
		End If
		
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		Me.ctlWeb.Navigate(emplacement)
		Me.lstMots.Text = mot
		
	End Sub
	
	''' <summary>
	''' Same flow as the CSC lookup, with headword list key 874, and the entry text from
	''' frmReferences.Definition_FDB.
	''' </summary>
	Private Sub DicoHEB_FBD(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		EmplacementDuFichier(874, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			Remplir_Suggestion_DicoGR_GENERIQUE(874, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub
		End If
		
		
		'Recherche les données.
		frmReferences.Definition_FDB(mot, resultat)
		
		
		
		
		
		
		If resultat <> "" Then
			resultat = Mid(resultat, 7)
			resultat = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & resultat
		End If
		
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		Me.ctlWeb.Navigate(emplacement)
		Me.lstMots.Text = mot
		
	End Sub
	
	''' <summary>
	''' Same flow as the CSC lookup, with headword list key 875, and the entry text from
	''' frmReferences.Definition_WAT.
	''' </summary>
	Private Sub DicoHEB_WAT(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		EmplacementDuFichier(875, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			Remplir_Suggestion_DicoGR_GENERIQUE(875, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub
		End If
		
		
		
		
		'Recherche les données.
		frmReferences.Definition_WAT(mot, resultat)
		
		
		
		
		If resultat <> "" Then
			resultat = Mid(resultat, 7)
			resultat = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & resultat
		End If
		
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		Me.ctlWeb.Navigate(emplacement)
		Me.lstMots.Text = mot
		
		
	End Sub
	
	''' <summary>
	''' Same flow as the CSC lookup, with headword list key 876. The entry text comes from
	''' Definition_DAC_DCG with the selector "DAC".
	''' </summary>
	Private Sub DicoHEB_DAC(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		EmplacementDuFichier(876, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			Remplir_Suggestion_DicoGR_GENERIQUE(876, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub
		End If
		
		
		'Recherche les données.
		frmReferences.Definition_DAC_DCG("DAC", mot, resultat)
		
		
		
		
		If resultat <> "" Then
			resultat = Mid(resultat, 7)
			resultat = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & resultat
		End If
		
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		Me.ctlWeb.Navigate(emplacement)
		Me.lstMots.Text = mot
		
		
	End Sub
	
	''' <summary>
	''' Same flow as the DAC lookup, but with headword list key 878 and the selector "DCG" passed to
	''' the shared Definition_DAC_DCG.
	''' </summary>
	Private Sub DicoHEB_DCG(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		EmplacementDuFichier(878, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			Remplir_Suggestion_DicoGR_GENERIQUE(878, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub
		End If
		
		
		'Recherche les données.
		frmReferences.Definition_DAC_DCG("DCG", mot, resultat)
		
		
		
		If resultat <> "" Then
			resultat = Mid(resultat, 7)
			resultat = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & resultat
		End If
		
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		Me.ctlWeb.Navigate(emplacement)
		Me.lstMots.Text = mot
		
	End Sub
	
	
	''' <summary>
	''' Serves two dictionaries from one method. version "Smith" selects key 880; any other value
	''' selects 879. version is also passed unchanged as the selector to Definition_DAC_DCG.
	''' </summary>
	Private Sub DicoHEB_Smith_Easton(ByVal version As String, ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		If version = "Smith" Then
			EmplacementDuFichier(880, emplacement)
		Else
			EmplacementDuFichier(879, emplacement)
		End If
		
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			' Must pick the same key as above, so that suggestions come from the dictionary whose
			' headword list was just searched.
			If version = "Smith" Then
				Remplir_Suggestion_DicoGR_GENERIQUE(880, mot, donnees)
			Else
				Remplir_Suggestion_DicoGR_GENERIQUE(879, mot, donnees)
			End If
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub
		End If
		
		
		'Recherche les données.
		frmReferences.Definition_DAC_DCG(version, mot, resultat)
		
		
		
		
		
		If resultat <> "" Then
			resultat = Mid(resultat, 7)
			resultat = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & resultat
		End If
		
		
		' Scripturize runs after the heading is added, so it sees the full HTML. Any error it
		' raises is ignored, and the page is still saved and shown.
		Try
			frmReferences.Scripturize(resultat)
		Catch ex As Exception
			
		End Try
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		
		
		Me.ctlWeb.Navigate(emplacement)
		Me.lstMots.Text = mot
		
	End Sub
	
	''' <summary>
	''' Greek lookup in two files. Key 884 holds the headword list, and key 883 holds the entries as
	''' text, not through frmReferences. Unlike the other methods, it leaves backticks unchanged and
	''' uses Else instead of Exit Sub.
	''' </summary>
	Private Sub DicoGR_WOODHOUSE(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		
		Dim emplacement As String = ""
		
		EmplacementDuFichier(884, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		
		
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			Remplir_Suggestion_DicoGR_GENERIQUE(884, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			
			
			
		Else
			
			' Entry file: an entry starts with a line "headword@first line" and runs until the
			' next blank line.
			EmplacementDuFichier(883, emplacement)
			
			' As with the headword list, the entry file is opened outside the Try, so a missing
			' file raises instead of being ignored.
			sr = New StreamReader(emplacement)
			sr.Close()
			
			Try
				
				sr = New StreamReader(emplacement)
				
				Do While sr.Peek <> -1
					lecture = sr.ReadLine
					lecture = Trim(lecture)
					
					' Requires the headword followed directly by "@". For example, mot "logos"
					' matches "logos@noun" but not "logosx@noun". With Option Compare Text, case
					' is ignored.
					If Strings.Left(lecture.ToLower, mot.Length + 1) = mot.ToLower & "@" Then
						
						' The headword is cut at the first "@". The rest of that line is shown in
						' red under the blue headword.
						mot = Mid(lecture, 1, InStr(lecture, "@") - 1)
						
						resultat = "<b><font face = 'Gentium' size = '4'><font color = 'blue'>" & mot & "</b><br><font size = '3'><font color = 'red'>" & Mid(lecture, InStr(lecture, "@") + 1) & "<font face = 'Gentium' size = '3' color = 'black'>"
						
						' Adds the following lines, each after a CRLF, until a blank line. At end
						' of file ReadLine returns Nothing, and Nothing = "" is True in Visual
						' Basic, so the loop also ends there.
						Do
							
							lecture = sr.ReadLine
							
							If lecture = "" Then
								Exit Do
							End If
							
							resultat = resultat & vbCrLf & lecture
							
						Loop
						
						' Only the first matching entry is used; this leaves the outer scan.
						Exit Do
						
					End If
					
				Loop
				
			Catch ex As Exception
				
			End Try
			
			sr.Close()
			
			If resultat <> "" Then
				donnees = resultat
				' Each line break also gets a <br>. Text inside parentheses turns blue, for
				' example "(n.)" becomes "(<font color = 'blue'>n.<font color = 'black'>)".
				donnees = Replace(donnees, vbCrLf, vbCrLf & "<br>")
				donnees = Replace(donnees, "(", "(<font color = 'blue'>")
				donnees = Replace(donnees, ")", "<font color = 'black'>)")
			End If
			
			' If no entry was found, donnees is still empty, and a blank page is saved and shown
			' while lstMots still gets the word.
			EmplacementDuFichier(3, emplacement)
			EnregistreCeDocument(donnees, emplacement)
			Me.ctlWeb.Navigate(emplacement)
			Me.lstMots.Text = mot
			
			
			
		End If
		
		
	End Sub
	
	''' <summary>
	''' Same flow as the CSC lookup, with headword list key 877, and the entry text from
	''' frmReferences.Definition_Kitto.
	''' </summary>
	Private Sub DicoHEB_Kitto(ByVal mot As String)
		Dim resultat As String = ""
		Dim donnees As String = ""
		Dim emplacement As String = ""
		
		EmplacementDuFichier(877, emplacement)
		
		Dim lecture As String = ""
		Dim DicoTrouve As Boolean = False
		
		Dim sr As StreamReader = New StreamReader(emplacement)
		sr.Close()
		mot = Replace(mot, "`", "'")
		
		Try
			'Vérifie d'abord si le mot se trouve dans le dictionnaire
			sr = New StreamReader(emplacement)
			Do While sr.Peek <> -1
				lecture = sr.ReadLine
				lecture = Trim(lecture)
				
				If lecture.ToLower = mot.ToLower Then
					mot = lecture
					DicoTrouve = True
					Exit Do
				End If
				
			Loop
			
		Catch ex As Exception
			
		End Try
		
		sr.Close()
		
		
		
		'Si le mot ne se trouve pas dans le dictionnaire
		If DicoTrouve = False Then
			Remplir_Suggestion_DicoGR_GENERIQUE(877, mot, donnees)
			
			If donnees <> "" Then
				resultat = donnees
				EmplacementDuFichier(3, emplacement)
				EnregistreCeDocument(resultat, emplacement)
				Me.ctlWeb.Navigate(emplacement)
			Else
				MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub
		End If
		
		
		'Recherche les données dans le dictionnaire KITTO.
		frmReferences.Definition_Kitto(mot, resultat)
		
		' Same six-character trim and heading as in the CSC lookup. It is skipped when
		' Definition_Kitto returns nothing, which leaves an empty page.
		If resultat <> "" Then
			resultat = Mid(resultat, 7)
			resultat = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & resultat
		End If
		
		EmplacementDuFichier(3, emplacement)
		EnregistreCeDocument(resultat, emplacement)
		Me.ctlWeb.Navigate(emplacement)
		Me.lstMots.Text = mot
		
	End Sub
	
End Class
