Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Management
Imports System.Drawing.Drawing2D

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Looks up the idiomatic expressions listed for the verse. The Hebrew file is used when ATouNT
	''' gives "AT", the Greek file otherwise. The HTML is written to file 747, and babut is read and
	''' extended.
	''' </summary>
	Private Sub ExpressionsIdiomatiques_Hebreu(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef babut As String)
		'********************************************************************************
		'Description: Affiche les expressions idiomatiques potentielles
		'Parameters: livre, chapitre, verset (En français)
		'Returns: -
		'Modified: 22 février 2011 
		'********************************************************************************

		Dim strAAfficher_Potentiellement_idiomatique As String = ""

		Dim strAtNt As String = ""
		ATouNT(livre, strAtNt)

		Dim [font] As String = ""
		Dim FontSize As String = ""
		Dim TitreDoc As String = ""
		Try
			Dim EmplacementTOV As String = ""
			Dim strContenuFichierTOV As String = ""
			If strAtNt = "AT" Then
				EmplacementDuFichier(745, EmplacementTOV)
				[font] = "SBL Hebrew"
				FontSize = "4"
				TitreDoc = "Babut & Fontaine, Les expressions idiomatiques de l`hébreu biblique"
			Else
				EmplacementDuFichier(755, EmplacementTOV)
				[font] = "Gentium"
				FontSize = "3"
				TitreDoc = "Fontaine, Les expressions idiomatiques du grec biblique"
			End If

			Dim fichiertov As New System.IO.StreamReader(EmplacementTOV)
			strContenuFichierTOV = fichiertov.ReadToEnd
			fichiertov.Close()

			Dim livreAbrege As String = ""
			DecodeAbrev(livre, livreAbrege)
			' Pipes on both sides make the match exact. "|Gen 1:2|" cannot match a line that only
			' holds "|Gen 1:28|".
			Dim strPassageAchercher As String = "|" & livreAbrege & " " & chapitre & ":" & verset & "|"

			Dim strReferenceTOV As String = ""
			Dim str_ColonneIdiome As String = ""
			Dim str_Colonne_Babut As String = ""
			Dim strLignePotentiellementIdiomatique As String = ""
			Dim strLienPotentiellementIdiomatique As String = ""

			Dim strRepertoireImagesIdiomatiques As String = ""
			EmplacementDuFichier(383, strRepertoireImagesIdiomatiques) 'Modif du 06/11/2011

			' The split uses vbCr only, so with CRLF files every line after the first starts with
			' vbLf. That is why vbLf is removed from the reference and from the final strings.
			Dim Lignes_TOV() As String = strContenuFichierTOV.Split(vbCr)
			For Index As Integer = LBound(Lignes_TOV) To UBound(Lignes_TOV)
				strContenuFichierTOV = Lignes_TOV(Index)

				If InStr(strContenuFichierTOV, strPassageAchercher) <> 0 Then
					' A matching line has the form reference;idiom;explanation|. If a matching
					' line lacks ";" or "|", Mid gets a negative length and throws. The catch
					' below then logs it, and the remaining lines are not read.
					strReferenceTOV = Mid(strContenuFichierTOV, 1, InStr(strContenuFichierTOV, ";") - 1)
					strContenuFichierTOV = Mid(strContenuFichierTOV, InStr(strContenuFichierTOV, ";") + 1, strContenuFichierTOV.Length)
					str_ColonneIdiome = Mid(strContenuFichierTOV, 1, InStr(strContenuFichierTOV, ";") - 1)
					strContenuFichierTOV = Mid(strContenuFichierTOV, InStr(strContenuFichierTOV, ";") + 1, strContenuFichierTOV.Length)
					str_Colonne_Babut = Mid(strContenuFichierTOV, 1, InStr(strContenuFichierTOV, "|") - 1)

					' A "VDH" reference gets no prefix. Otherwise the prefix depends on the
					' testament, and a reference containing "XX" is labelled BP instead.
					If InStr(strReferenceTOV, "VDH") Then
						If strAtNt = "AT" Then
							strReferenceTOV = Trim(strReferenceTOV)
						End If
					Else
						If InStr(strReferenceTOV, "XX") = 0 Then
							strReferenceTOV = Replace(strReferenceTOV, vbLf, "")

							If strAtNt = "AT" Then
								strReferenceTOV = "Babut §" & strReferenceTOV
							Else
								strReferenceTOV = "DF §" & strReferenceTOV
							End If
						Else
							' Every X is removed, so "XX12" becomes "BP §12".
							strReferenceTOV = Replace(strReferenceTOV, "X", "")
							strReferenceTOV = "BP §" & strReferenceTOV
						End If
					End If


					strLignePotentiellementIdiomatique = "Présence d'une expression idiomatique potentielle : " & str_ColonneIdiome & " : " & str_Colonne_Babut & " (" & strReferenceTOV & ")"

					'Ajoute l'image d'Expression_Idiomatique.ico avant l'expression idiomatique
					strLienPotentiellementIdiomatique = "<img src = '" & strRepertoireImagesIdiomatiques & "' /> <font face = '" & [font] & "' size = '" & FontSize & "'>" & str_ColonneIdiome & "</font> : " & str_Colonne_Babut & " (" & strReferenceTOV & ")"
				End If

				If babut = "" Then
					babut = strLignePotentiellementIdiomatique
					strAAfficher_Potentiellement_idiomatique = strLienPotentiellementIdiomatique
				Else
					If Not InStr(babut, strReferenceTOV) > 0 Then
						babut = babut & vbCrLf & "%" & Mid(strLignePotentiellementIdiomatique, InStr(strLignePotentiellementIdiomatique, ":") + 1, strLignePotentiellementIdiomatique.Length)
						strAAfficher_Potentiellement_idiomatique = strAAfficher_Potentiellement_idiomatique & "<br>" & "<img src = '" & strRepertoireImagesIdiomatiques & "' /> <font face = '" & [font] & "' size = '" & FontSize & "'>" & str_ColonneIdiome & "</font> : " & str_Colonne_Babut & " (" & strReferenceTOV & ")"
					End If
				End If
			Next Index

		Catch ex As Exception
			' After a failure, babut keeps what was gathered so far, and the document below is
			' still written.
			BP_Log("frmMain.ExpressionsIdiomatiques_Hebreu : " & ex.Message & vbCrLf & ex.StackTrace)
		End Try

		babut = Replace(babut, vbLf, "")
		Replace(babut, "%", "<br>")


		Dim bandeaubabut As String = ""
		Dim crLienBandeau As String = ""
		EmplacementDuFichier(318, bandeaubabut)

		strAAfficher_Potentiellement_idiomatique = Replace(strAAfficher_Potentiellement_idiomatique, vbLf, "")
		Dim FinalDocument As String = "<a name = 'BAB'><a href = '#menu'><img alt = '" & TitreDoc & "' src='" & bandeaubabut & _
			"' width='38' height='57' border = '0' /></a><b><font size = '4'>  " & TitreDoc & _
			"</font><font face = 'Gentium' size = '3'></b> " & _
			"<br><font face= 'Gentium' size = '3'>" & strAAfficher_Potentiellement_idiomatique


		EmplacementDuFichier(747, crLienBandeau)
		EnregistreCeDocument(FinalDocument, crLienBandeau)

		' "%" separates the entries appended after the first one. It is turned into a space before
		' babut goes back to the caller.
		babut = Replace(babut, "%", " ")

	End Sub

	''' <summary>
	''' On Error Resume Next skips any failing statement, so the dialog still opens with whatever
	''' reference could be built.
	''' </summary>
	Private Sub ParallèlesSamuelChroniquesRoisToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParallèlesSamuelChroniquesRoisToolStripMenuItem.Click
		'________________________________________________________________________________
		' Description: Affiche les parallèles Samuel/Chroniques/Rois dans la fenêtre de synopse
		' Date: August 12, 2007
		' Modified: 06 janvier 2010
		' Parameters: -
		' Returns: -
		'________________________________________________________________________________

		On Error Resume Next


		frmSynopse.flow.Controls.Clear()
		frmSynopse.Text = "Parallèles Samuel, Chroniques, Rois"


		Dim LivreFRTemp As String = ""
		Dim LivreFR2Carac As String = ""
		LivreFRTemp = cboLivres.Text
		DecodeAbrev(LivreFRTemp, LivreFR2Carac)

		frmSynopse.lstPericopes.Items.Clear()
		frmSynopse.txtRef.Text = LivreFR2Carac & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
		frmSynopse.ShowDialog()

	End Sub

	Public Sub CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem.Click
		'________________________________________________________________________________
		' Description: Affiche les citations de l'AT dans le NT
		' Date: November 21, 2010
		' Modified: 21 octobre 2014
		' Parameters: -
		' Returns: -
		'________________________________________________________________________________

		On Error Resume Next

		frmSynopse.lstPericopes.Items.Clear()
		frmSynopse.flow.Controls.Clear()

		frmSynopse.Text = "Citations de l'Ancien Testament dans le Nouveau Testament"


		'Si il y a deux synopses ouvertes, la deuxième synopse va récupérer les informations du Child Form et donc le passage
		'ne va plus être mis à jour. Il faut donc récupérer la liste des passages citant le verset en cours (s'il y en a)
		Dim LivreFRTemp As String = ""
		Dim LivreFR2Carac As String = ""
		LivreFRTemp = cboLivres.Text
		DecodeAbrev(LivreFRTemp, LivreFR2Carac)

		Dim ref As String = ""

		' A verse found in the citations file gives the passage that cites it. Otherwise the
		' current verse is used as typed.
		Trouver_Quotes(ref)
		If ref = "" Then
			ref = LivreFR2Carac & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
		End If

		frmSynopse.txtRef.Text = ref
		frmSynopse.Recherche_Quotes()

		' Only this exact status text is kept. With it, "ATNT" replaces whatever the user had on
		' the clipboard, and the page is generated without showing the dialog. In every other case
		' the dialog opens modally.
		If Not Info.Text = "Recherche dans : Citations AT/NT" Then
			Info.Text = ""
		End If

		If Info.Text = "" Then
			frmSynopse.ShowDialog()
		Else
			Clipboard.Clear()
			Clipboard.SetText("ATNT")
			frmSynopse.Generer_Quotes()
		End If

	End Sub

	''' <summary>
	''' Matches use cboLivres.Text as it stands, not the abbreviation from DecodeAbrev.
	''' </summary>
	Private Sub Trouver_Quotes(ByRef passage As String)
		'********************************************************************************
		'Description: Récupère les quotes correspondant au passage spécifique en cours de consultation
		'Parameters: -
		'Returns: -
		'Modified: 30 juillet/02 aout/21 octobre 2014
		'********************************************************************************

		Dim strEmplacement As String = ""
		EmplacementDuFichier(136, strEmplacement)
		Dim fichier As New System.IO.StreamReader(strEmplacement)
		Dim ligne As String = ""

		'._ OUVRE LA BD citations.txt. SI le livre.chapitre:verset (cboLivres.Text & txtChapitre.Text & txtVerset.Text) correspondant
		'au passage en cours correspond à la première citation de la ligne ET QUE/OU si la ligne difère du livre.....verset en cours,
		'alors, ajoute la ligne chercher_oignon à la variable "chercher_oignon"
		'21 oct 2014
		Dim chercher_oignon As String = Trim(cboLivres.Text) & " " & _
			  Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
		Dim trouve_oignon As Boolean = False

		While fichier.Peek <> -1
			'Chaque ligne du fichier "citations.txt" correspond à un passage cité dans le NT en ordre canonique :
			'Ex. Gen. 1:28|Gen. 1:29|...
			ligne = fichier.ReadLine()

			'Cherche exactement
			If Microsoft.VisualBasic.Left(ligne, Len(chercher_oignon) + 1) = chercher_oignon + "|" Then
				passage = chercher_oignon
				trouve_oignon = True
				Exit While
			End If
		End While
		fichier.Close() 'Ferme CitationsNT
		'21 oct 2014

		If trouve_oignon = False Then
			' The first reader is closed at this point, so the file is reopened to scan it again
			' from the start.
			fichier = New System.IO.StreamReader(strEmplacement)
			While fichier.Peek <> -1
				ligne = fichier.ReadLine()
				' Second pass: the verse may appear anywhere between pipes. The text before the
				' first "|" becomes the passage. If neither pass matches, the ByRef passage is
				' left unchanged.
				If InStr(ligne, "|" & chercher_oignon & "|") Then
					'		16 |Ps. 2:7|Gen.(...)|Ps.2:7|
					'passage = JUSQU'AU 1ER "|"  ==> 16 |
					passage = Mid(ligne, 1, InStr(ligne, "|") - 1)
					Exit While
				End If
			End While
		End If
		fichier.Close() 'Ferme CitationsNT

	End Sub

	''' <summary>
	''' RunWorkerAsync throws while the worker is busy, so clicks during a running search are
	''' ignored. The verse is written to the history before the worker starts. If that write fails,
	''' the worker is not started.
	''' </summary>
	Public Sub btnTSK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTSK.Click
		'________________________________________________________________________________
		' Description: Initialise la consultation du TSK ET les corpus de la Période du "Second Temple"...
		' Date: November 25, 2005
		' Modified: November 20, 2006/debut avril 2007/Debut Septembre 2007/2009/29 aout 2010
		' Parameters: -
		' Returns: -
		'________________________________________________________________________________

		If bgw_TSK.IsBusy <> True Then
			Info.Text = "Consultation des références croisées (TSK, CAB, Parallèles) en cours..."
			Me.Refresh()

			' Start the asynchronous operation.

			Try
				Dim strCrossrefHistorique As String = ""
				EmplacementDuFichier(934, strCrossrefHistorique)
				'Charge dans l'historique la reférence croisée

				EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, strCrossrefHistorique)

				bgw_TSK.RunWorkerAsync()
			Catch ex As Exception
				BP_Log("frmMain.btnTSK_Click : " & ex.Message & vbCrLf & ex.StackTrace)
				Info.Text = ""
			End Try

		End If


	End Sub

	''' <summary>
	''' Builds the cross-reference page in this order: TSK, Second Temple corpora, file 439 text,
	''' biblical parallels. It does nothing while the synopsis window is visible.
	''' </summary>
	Private Sub Afficher_CrossRefs(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
		'_________________________________________________________________________
		'Description: Affiche les références croisées du TSK et les corpus de la Période du "Second Temple"...
		'Date: November 25, 2005
		'Modified: November 20, 2006/debut avril 2007/2009
		'_________________________________________________________________________

		If frmSynopse.Visible Then Exit Sub

		Info.Text = "Recherche en cours : TSKe..."
		Me.Refresh()

		'Check for cross reference
		Dim rstReference As String = ""
		Dim strReference As String = ""
		Dim strNomBibleCorpusActif As String = ""

		Dim strContenuTSK As String = ""

		'Inscrit les TSK du livre dans un array
		EmplacementDuFichier(431, strContenuTSK)
		Dim fichier As New System.IO.StreamReader(strContenuTSK)

		Dim livreEN As String = ""
		LivresFRtoEN(livre, livreEN)

		'Récupère cet élément du TSKe -- @Gen 1:28
		rstReference = "@" & livreEN & " " & chapitre & ":" & verset

		Dim TextTSK As String = ""
		Dim strContenuTSK2 As String = ""
		Try
			While fichier.Peek <> -1
				'Lit le fichier TSKe.TXT
				strReference = fichier.ReadLine

				' Exact equality means "@Gen 1:2" does not match the entry "@Gen 1:28". Only the
				' first matching entry is read.
				If strReference = rstReference Then 'si le premier vers du TSK correspond à cet entrée,
					'alors lis et charge la ligne suivante dans le TSK
					While True
						strReference = fichier.ReadLine

						' ReadLine returns Nothing at end of file. Any line containing "@" starts
						' the next entry. Either one ends the body, and GoTo leaves both loops at
						' once.
						If strReference IsNot Nothing AndAlso InStr(strReference, "@") = 0 Then
							TextTSK = TextTSK & vbCrLf & strReference
						Else
							GoTo sortir
						End If
					End While
				End If
			End While
		Catch ex As Exception
		End Try

sortir:
		fichier.Close()

		'Retire tout ce qui n'est pas un lien du TextTSK
		TextTSK = Replace(TextTSK, ".", "")
		TextTSK = Replace(TextTSK, ",", "")
		TextTSK = Replace(TextTSK, ";", "")
		TextTSK = Replace(TextTSK, vbCrLf, " ")

		If TextTSK = "" Or IsNothing(TextTSK) Then
			MessageBox.Show("Pas de références croisées pour ce passage.", _
				"Références croisées", MessageBoxButtons.OK, _
				MessageBoxIcon.Information)
			Exit Sub
		End If

		Dim tblTextTSK() As String = TextTSK.Split(" ")
		Dim TextTSK2 As String = ""

		For Each ligne As String In tblTextTSK
			If InStr(ligne, "_") Then
				If InStr(ligne, " ") Then
					ligne = Mid(ligne, 1, InStr(ligne, " ") - 1)
				End If

				' Line breaks are turned into spaces before the split. If one remained, only the
				' part before it would be kept.
				If InStr(ligne, vbCrLf) Then
					ligne = Mid(ligne, 1, InStr(ligne, vbCrLf) - 1)
				End If
				TextTSK2 = TextTSK2 & " " & ligne
			End If
		Next

		TextTSK2 = TextTSK2

		'retirer les espaces de trop dans "tblTextTSK2()"
		tblTextTSK = TextTSK2.Split(" ")

		Dim rst3 As String = ""

		For Each ligne As String In tblTextTSK
			If Not ligne = "" Then
				rst3 = ligne 'Gen_1:28

				'Get Livre
				livreEN = Mid(ligne, 1, 3)

				livre = ""
				DecodeAbrev(livre, livreEN)

				'Get Chapitre
				chapitre = Mid(ligne, InStr(ligne, "_") + 1, ligne.Length)
				chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)

				'Get Verset
				verset = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)

				ligne = ""

				strNomBibleCorpusActif = "LSG" 'Récupère le nom, en toutes lettres, de la traduction

				'Charge la version active qui sera utilisée pour extraire les versets
				LireBible_BW(livre, chapitre, verset, strNomBibleCorpusActif, ligne, "", False) 'Variable "Texte"
				'Maintenant que la variable Texte est chargée avec le verset, on extrait que la reference


				If Not ligne = "" Then
					ligne = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
				End If

				' The anchor target keeps the raw token, for example "#*LSG_Gen_1:28", while the
				' visible text uses the decoded book.
				TextTSK = "<br><b><a href = '#*LSG_" & rst3 & "'>" & livre & " " & chapitre & ":" & verset & "</a></b> : " & ligne

				strContenuTSK2 = strContenuTSK2 & TextTSK

			End If
		Next

		Dim strCrossrefsStyles As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
		Dim crosslink As String = ""
		Dim crLienBandeau As String = ""
		EmplacementDuFichier(432, crLienBandeau)

		crosslink = "<a name = 'TSK'><a href = '#menu'><img alt = 'Treasury of Scriptural Knowledge, enhanced' src='" & crLienBandeau & _
			"' width='38' height='57' border = '0' /></a><b><font size = '4'>  Treasury of Scriptural Knowledge, enhanced</font><font face = 'Gentium' size = '3'></b> "

		'Close HTML
		strContenuTSK2 = crosslink & "<br><br><font face= 'Gentium' size = '3'>" & strCrossrefsStyles & strContenuTSK2 & "</b><font color = 'black'>"

		'==================================================================
		'Cherche dans les corpus de la Première Période du Christianisme
		'==================================================================
		Info.Text = "Recherche dans : Citations && Allusions dans les corpus de la période du Second Temple"
		Me.Refresh()

		Try
			' A failure in the corpus lookup is logged, and the rest of the page is still built.
			frmReferences.Ajouter_CAB(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text)
		Catch ex As Exception
			BP_Log("frmMain.Afficher_CrossRefs / Corpus Periode Seconde Temple : " & ex.Message & vbCrLf & ex.StackTrace)
		End Try

		'Colle ces données
		'Lecture des rencontres bibliques

		Dim TexteCalmet As String = ""

		'Update:09-02-2006

		ToutLireFichier(439, TexteCalmet)

		If TexteCalmet <> "" Then
			Try
				If TexteCalmet.Length > 157 Then
					TexteCalmet = Mid(TexteCalmet, 1, InStr(TexteCalmet, "McLean") - 157)
				End If

			Catch ex As Exception
			End Try
		End If

		' File 439 text is appended only when it does not report "Aucune entrée".
		If InStr(TexteCalmet, "Aucune entrée") = 0 Then
			strContenuTSK2 = strContenuTSK2 & "<p><br>" & TexteCalmet
		End If

		'Updated on March 8, 2010 --> The entire function has been recoded.
		Info.Text = "Recherche dans : Parallèles Bibliques"
		Me.Refresh()
		Dim Parallèles_Temp As String = ""
		Try
			ParallelesBibliques(cboLivres.Text, txtChapitre.Text, txtVerset.Text, Parallèles_Temp)
		Catch ex As Exception
			BP_Log("frmMain.Afficher_CrossRefs / Parallèles Bibliques : " & ex.Message & vbCrLf & ex.StackTrace)
		End Try

		Dim VieuxTesNouv As String = ""
		ToutLireFichier(532, VieuxTesNouv)
		If Not IsNothing(Parallèles_Temp) Then
			If InStr(VieuxTesNouv, "Parallèles - AT") >= 48 Then VieuxTesNouv = Mid(VieuxTesNouv, 1, InStr(VieuxTesNouv, "Parallèles - AT") - 48)
			VieuxTesNouv = Replace(VieuxTesNouv, "<img src", "<br><img src")
			VieuxTesNouv = Replace(VieuxTesNouv, "<br><b><br>", "<b><br>")

			strContenuTSK2 = strContenuTSK2 & "<p><br>" & VieuxTesNouv
		End If

		' strContenuTSK now holds the output path. The page is saved there before the window
		' navigates to it.
		EmplacementDuFichier(60, strContenuTSK)
		EnregistreCeDocument(strContenuTSK2, strContenuTSK)

		' A missing icon file throws here, before any window is created.
		Dim myIcon2 As New Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\cross.ico")

		Dim Form As New frmWeb
		Form.Icon = myIcon2
		Form.MdiParent = Me
		m_ChildFormNumber += 1
		Form.Text = "TSK - " & cboLivres.Text & " " & txtChapitre.Text & _
			":" & txtVerset.Text
		Form.ctlWeb.Navigate(strContenuTSK)
		Form.Show()
		' Every MDI child is re-tiled, not only the new one.
		LayoutMdi(MdiLayout.TileVertical)

		Info.Text = "Terminé."
	End Sub

	''' <summary>
	''' A missing file makes the StreamReader constructor throw outside the Try, so the caller gets
	''' the exception. A read error is swallowed and leaves txt unchanged.
	''' </summary>
	Public Sub ToutLireFichier(ByVal numfichier As Integer, ByRef txt As String)
		'________________________________________________________________________
		'Description: Lit et retourne tout le contenu d'un fichier
		'Date: November 20, 2006
		'Modified: 2006.12.14
		'Parameters:
		'• numfichier = Number of the file - may change depending the configuration chosen in the gestion of modules
		'Returns:
		'• txt = The string to be manipulated
		'________________________________________________________________________
		Dim strEmplacementFichier As String = ""
		EmplacementDuFichier(numfichier.ToString, strEmplacementFichier)

		Dim MyFile As New System.IO.StreamReader(strEmplacementFichier)

		Try
			txt = MyFile.ReadToEnd
		Catch ex As Exception
		End Try
		MyFile.Close()
	End Sub

	Private Sub RootToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RootToolStripMenuItem.Click

		Dim strLienRFM As String = ""

		EmplacementDuFichier(763, strLienRFM)
		frmRootFinder.ctlWeb.Navigate(strLienRFM)

		frmRootFinder.txtMot.Focus()

		' The dialog is modal, so the main window waits until it closes.
		frmRootFinder.ShowDialog()

	End Sub

	Private Sub btnStats_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStats.MouseDown
		'_________________________________________________________________________
		'Description: Récupère la liste des versets lorsque le bouton de Statistiques est invoqué par un clic droit.
		'Date: November 20, 2006
		'_________________________________________________________________________

		Dim strContenu As String = ""
		' Only a right click acts. An empty list opens no window.
		If e.Button = MouseButtons.Right Then
			ToutLireFichier(71, strContenu)

			If Not strContenu = "" Then
				Dim strEmplacement As String = ""
				EmplacementDuFichier(3, strEmplacement)
				EnregistreCeDocument("<font face = 'Gentium' size = '3'>" & strContenu, strEmplacement)

				Dim Form As New frmWeb()
				Form.ctlWeb.Navigate(strEmplacement)
				Dim myIcon As New Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
				Form.Icon = myIcon
				Form.MdiParent = Me
				Form.Text = "Liste des versets"
				Form.Show()
				LayoutMdi(MdiLayout.TileVertical)
				txtConcordance.Focus()
				Me.Show()
				Me.Focus()
			End If
		End If
	End Sub

	Private Sub MyTemp()
		MyTemp_GenerateTOV()

	End Sub


	''' <summary>
	''' Starts and stops at 3444, so only code G3444 is processed. The result, G3444.bpf, starts
	''' with "N instances" followed by one "verse | line" row per hit.
	''' </summary>
	Private Sub MyTemp_GenerateTOV()
		'Deux blocs d'expression
		'@Lev 11:13....Van Deut 2:18<20
		'|Va vesb Deut 3:27>XY 10382;>CA 8788,Deut 28:49,Is 46:11,Jer 4:13,48:40,49:19,22,Lam 4:19,Ezek 17:3,12,Hos 8:1,Ob v 1,Hab 1:8

		'Si ">" alors Ce bloc comprend mots extraits de l'hébreu (>XY 10382;>CA 8788) 
		'Exemple: @Lev 11:13
		'|Va vesb Deut 3:27>XY 10382;>CA 8788,Deut 28:49,Is 46:11,Jer 4:13,48:40,49:19,22,Lam 4:19,Ezek 17:3,12,Hos 8:1,Ob v 1,Hab 1:8


		Dim motech As String = ""

		'Lorsqu'il aura trouvé la chaine, il va le tattooer dans la variable "motech"

		Dim filename As System.IO.StreamReader = New System.IO.StreamReader( _
			My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\TOV_BHS_LXX_PLUS.bpf")

		Dim content As String = filename.ReadToEnd
		filename.Close()

		Dim lignes1() As String = content.Split(ControlChars.Cr)

		Dim modifline_tov As String = ""
		Dim ligne_bcv As String = ""
		Dim ligneafficher As String = ""
		Dim textetov As String = ""
		Dim encore As Integer = 0

		Try
			Dim i As Integer = 3444
			While i <= 3444
				' The trailing space keeps "_G3444 " from matching "_G34440".
				motech = "_G" & i.ToString & " "

				For Each ligne As String In lignes1
					modifline_tov = Trim(ligne)

					' The space appended here lets a code at the very end of a line still match.
					modifline_tov = modifline_tov & " "
					' The latest "@" line containing ":" gives the verse for the lines that follow
					' it.
					If InStr(modifline_tov, "@") <> 0 And InStr(modifline_tov, ":") <> 0 Then
						ligne_bcv = Trim(Mid(modifline_tov, InStr(modifline_tov, "@") + 1))
					End If

					If InStr(modifline_tov, motech) <> 0 And InStr(modifline_tov, ";") <> 0 Then
						' vbLf is left over from splitting on Cr.
						modifline_tov = Replace(modifline_tov, vbLf, "")

						ligneafficher = ligne_bcv & " | " & modifline_tov
						encore += 1
						textetov = textetov & vbCrLf & ligneafficher

						ligneafficher = ""
					End If
				Next

				If Not textetov = "" Then
					textetov = encore.ToString & " instances " & textetov
					EnregistreCeDocument(textetov, My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\files\G" & i.ToString & ".bpf")
				End If

				textetov = ""
				encore = 0
				i = i + 1
			End While
		Catch ex As Exception

		End Try
	End Sub

End Class
