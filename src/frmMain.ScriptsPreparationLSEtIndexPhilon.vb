' Holds one-off text conversion scripts for frmMain that read a source file and rewrite book
' abbreviations, verse references or index entries line by line. The source file is found through
' EmplacementDuFichier with a Nom_Classeurs value, or through a fixed path under the application
' folder. Most scripts build their output by appending vbCrLf plus a line, so the result starts
' with an empty line; they then replace the clipboard with it and show a closing message.
' Conversion_LS_BW and Convertir_Titre_LS_BW are lookups into semicolon-separated mapping files,
' reopened and rescanned on every call. RecupAudio downloads files instead, and RechScriptTBET
' also saves its result to a file.
Imports System.IO

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' For each line, the three characters after the first "|" are treated as a book code and
	''' mapped with Conversion_LS_BW. For example, "x|Gen 1:1" gives the tail "|Gen 1:1" and the
	''' code "Gen"; if the mapping returns "Gn", the line becomes "x|Gn  1:1", because a space is
	''' appended to the new code.
	''' </summary>
	Private Sub Remplacer_Refs_LS_BW() 'effectue des Conversions LS -> BW dans un fichier et place le résultat dans la clipboard
		Dim EmpDuFichier As String = ""
		EmplacementDuFichier(Nom_Classeurs.Fichier, EmpDuFichier)
		Dim MonStreamReader As New StreamReader(EmpDuFichier)
		Dim Contenu As String = ""
		Dim ContenuTemp As String = ""
		Dim MonTexte As String = ""
		Dim NewRef As String = ""
		Dim MaRef As String = ""
		Dim MaRefAvecBalise As String = ""

		Try
			Do While MonStreamReader.Peek <> -1
				Contenu = MonStreamReader.ReadLine
				' The tail keeps the "|" itself. A line with no "|" makes Mid raise an error,
				' which ends the loop; the failure is shown and the clipboard is left as it was.
				MonTexte = Mid(Contenu, InStr(Contenu, "|", CompareMethod.Binary))
				MaRef = Mid(MonTexte, 2)
				MaRef = Mid(MaRef, 1, 3)
				' Seeding NewRef with the old code keeps the code when Conversion_LS_BW finds no
				' match, since it leaves bw untouched; such a code still gains the extra space.
				NewRef = MaRef
				Conversion_LS_BW(MaRef, NewRef)
				MaRefAvecBalise = MonTexte
				' Replace changes every occurrence of the code inside the tail, not only the
				' leading one.
				MonTexte = Replace(MonTexte, MaRef, NewRef & " ", 1, -1, CompareMethod.Binary)
				' MaRefAvecBalise keeps the untouched tail, so the whole old tail is swapped for
				' the rewritten one inside the full line.
				Contenu = Replace(Contenu, MaRefAvecBalise, MonTexte, 1, -1, CompareMethod.Binary)

				ContenuTemp = ContenuTemp & vbCrLf & Contenu
			Loop
		Catch ex As Exception
			MonStreamReader.Close()
			MsgBox("La conversion a échoué : " & ex.Message)
			Exit Sub
		End Try
		MonStreamReader.Close()

		' The clipboard is only replaced when every line was processed; the Catch exits before
		' reaching this point.
		Clipboard.Clear()
		Clipboard.SetText(ContenuTemp)
		MsgBox("Fini")
		ContenuTemp = ContenuTemp
	End Sub

	''' <summary>
	''' Each mapping row has the form "code;name". DecodeAbrev turns the code into MaRefAconvertir,
	''' and every occurrence of the name followed by a space in the source text is replaced with
	''' that value. The result goes to the clipboard; the source file itself is not written.
	''' </summary>
	Private Sub ConvertirLivresENtoFRDunFichier() 'convertit les livres ENG->FR ou FR->ENG dans un fichier semblable à Index biblique et place le résultat dans la clipboard
		Dim EmpDuFichier As String = ""
		EmplacementDuFichier(Nom_Classeurs.Fichier_Abrev, EmpDuFichier)
		Dim SR As New StreamReader(EmpDuFichier)
		Dim Contenu As String = SR.ReadToEnd
		SR.Close()
		Dim Contenu_Separateur() As String = Contenu.Split(vbCr)
		Dim Code_Abrev As String = ""
		Dim Code_Abrev_Convret As String = ""
		EmplacementDuFichier(Nom_Classeurs.Fichier_Abrev, EmpDuFichier)
		Dim LesContenus_AConvertir As String = ""
		ToutLireFichier(Nom_Classeurs.Fichier_Source, LesContenus_AConvertir)
		Dim MaRefAconvertir As String = ""
		For Index As Integer = LBound(Contenu_Separateur) To UBound(Contenu_Separateur)
			Contenu = Contenu_Separateur(Index)
			' Rows without ";" are skipped, including the empty piece after a final line break.
			If InStr(Contenu, ";", CompareMethod.Binary) = 0 Then Continue For
			Code_Abrev = Mid(Contenu, 1, InStr(Contenu, ";", CompareMethod.Binary) - 1)
			Code_Abrev_Convret = Mid(Contenu, InStr(Contenu, ";", CompareMethod.Binary) + 1)
			' Removes the space after a leading digit, so "1 Sam" in the mapping file becomes
			' "1Sam" before it is searched for.
			Code_Abrev_Convret = Replace(Code_Abrev_Convret, "1 ", "1", 1, -1, CompareMethod.Binary)
			Code_Abrev_Convret = Replace(Code_Abrev_Convret, "2 ", "2", 1, -1, CompareMethod.Binary)
			Code_Abrev_Convret = Replace(Code_Abrev_Convret, "3 ", "3", 1, -1, CompareMethod.Binary)
			Code_Abrev = Replace(Code_Abrev, vbLf, "", 1, -1, CompareMethod.Binary)
			DecodeAbrev(Code_Abrev, MaRefAconvertir)
			' Requiring a trailing space stops a name from matching the start of a longer word,
			' e.g. "Jn " does not hit "Jnh".
			LesContenus_AConvertir = Replace(LesContenus_AConvertir, Code_Abrev_Convret & " ", MaRefAconvertir & " ", 1, -1, CompareMethod.Binary)
			' Reset so each row starts from empty values rather than those of the previous row.
			MaRefAconvertir = ""
			Code_Abrev_Convret = ""
			Code_Abrev = ""
		Next
		Clipboard.Clear()
		Clipboard.SetText(LesContenus_AConvertir)
		MsgBox("Fini")
	End Sub

	''' <summary>
	''' Linear scan of the Abrev_LS_LAT file. The text before the first ";" (vbLf removed) is
	''' compared with ls ignoring case, and the text after it is written to bw on the first match.
	''' When nothing matches, bw keeps the caller's value.
	''' </summary>
	Private Sub Conversion_LS_BW(ByRef ls As String, ByRef bw As String) 'convertit les abbréviations de livres de LS en BW
		Dim EmpDuFichier As String = ""
		EmplacementDuFichier(Nom_Classeurs.Abrev_LS_LAT, EmpDuFichier)
		Dim SR As New StreamReader(EmpDuFichier)
		Dim Contenu As String = SR.ReadToEnd
		SR.Close()
		Dim Contenu_Separateur() As String = Contenu.Split(vbCr)
		For Index As Integer = LBound(Contenu_Separateur) To UBound(Contenu_Separateur)
			Contenu = Contenu_Separateur(Index)
			If InStr(Contenu, ";", CompareMethod.Binary) <> 0 AndAlso Replace(Mid(Contenu, 1, InStr(Contenu, ";", CompareMethod.Binary) - 1), vbLf, "", 1, -1, CompareMethod.Binary).ToLower = ls.ToLower Then
				bw = Mid(Contenu, InStr(Contenu, ";", CompareMethod.Binary) + 1)
				Exit For
			End If
		Next
		SR.Close()
	End Sub

	Private Sub FonctionPersonnaliséeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FonctionPersonnaliséeToolStripMenuItem.Click
		MaFoncTemp()
	End Sub

	''' <summary>
	''' Builds "word;image" lines from an HTML page. A "@@" marker gives the current word, read up
	''' to the next "&lt;" and joined with the following line when no "&lt;" appears on its own
	''' line. Each line containing ".jpg" then emits the last word seen together with the image
	''' path.
	''' </summary>
	Public Sub Cyclopedia()
		Dim EmpFichier As String = My.Application.Info.DirectoryPath & "\tools\cyclopedia_img_h-z.htm"
		Dim MonTexte As String = ""
		Dim mSR As New StreamReader(EmpFichier)
		MonTexte = mSR.ReadToEnd
		mSR.Close()
		Dim LeMot As String = ""
		Dim Contenu As String = ""
		Dim LImage As String = ""
		Dim Contenu_Separateur() As String = MonTexte.Split(vbCr)
		For Index As Integer = LBound(Contenu_Separateur) To UBound(Contenu_Separateur)
			MonTexte = Contenu_Separateur(Index)
			If InStr(MonTexte, "@@", CompareMethod.Binary) <> 0 Then
				LeMot = Mid(MonTexte, InStr(MonTexte, "@@", CompareMethod.Binary) + 2)
				If InStr(LeMot, "<", CompareMethod.Binary) = 0 Then
					' Advancing Index inside the For also makes the loop skip the joined line.
					Index = Index + 1 : MonTexte = Contenu_Separateur(Index)
					LeMot = LeMot + MonTexte
				End If
				LeMot = Replace(LeMot, vbLf, " ", 1, -1, CompareMethod.Binary)
				If InStr(LeMot, "<", CompareMethod.Binary) <> 0 Then
					LeMot = Mid(LeMot, 1, InStr(LeMot, "<", CompareMethod.Binary) - 1)
				End If
				LeMot = Replace(LeMot, vbLf, "", 1, -1, CompareMethod.Binary)
			End If
			If InStr(MonTexte, ".jpg", CompareMethod.Binary) <> 0 Then
				' The match is taken one character after the start of "fichiers/", so the next
				' line drops everything through that slash. For example, 'a_fichiers/img01.jpg">'
				' gives 'img01.jpg">'.
				LImage = Mid(MonTexte, InStr(MonTexte, "fichiers/", CompareMethod.Binary) + 1)
				LImage = Mid(LImage, InStr(LImage, "/", CompareMethod.Binary) + 1)
				If LImage <> "" Then
					Contenu = Contenu & vbCrLf & LeMot & ";" & LImage
				End If
			End If
			' With a space after the marker, the word is taken from the next line up to "<"
			' instead, overriding the value found above; that next line is consumed as well.
			If InStr(MonTexte, "@@ ", CompareMethod.Binary) <> 0 Then
				Index = Index + 1 : MonTexte = Contenu_Separateur(Index)
				If InStr(MonTexte, "<", CompareMethod.Binary) <> 0 Then
					LeMot = Mid(MonTexte, 1, InStr(MonTexte, "<", CompareMethod.Binary) - 1)
				Else
					LeMot = Replace(LeMot, vbLf, "", 1, -1, CompareMethod.Binary)
				End If
				LeMot = Replace(LeMot, vbLf, "", 1, -1, CompareMethod.Binary)
			End If
		Next
		Clipboard.Clear()
		Clipboard.SetText(Contenu)
		MsgBox("Fini")
	End Sub

	''' <summary>
	''' Asks for a book, which DecodeAbrev and Numero_Abrev_Vers_Num_AudioBHS turn into IndexLivre
	''' and a numeric prefix. Each ref_BHS.bpf line whose first three characters equal IndexLivre
	''' yields one MP3 to download into ref\DVD_Audio\BHS.
	''' </summary>
	Public Sub RecupAudio()
		Dim EmpFichier As String = My.Application.Info.DirectoryPath & "\tools\lst\ref_BHS.bpf"
		Dim MonTexte As String = ""
		Dim IndexChapitre As String = ""
		Dim IndexSection As String = ""
		Dim ChVs As String = InputBox("Merci d'indiquer le livre")
		Dim Valeur As String = ""
		Dim IndexLivre As String = ""
		DecodeAbrev(ChVs, IndexLivre)
		Numero_Abrev_Vers_Num_AudioBHS(IndexLivre, IndexChapitre)
		Dim MaRef As String = ""
		Dim Res As String = ""
		Dim mSR As New StreamReader(EmpFichier)
		MonTexte = mSR.ReadToEnd
		mSR.Close()
		Dim Contenu_Separateur() As String = MonTexte.Split(vbCr)
		Dim MonAdresse As String = ""
		For Index As Integer = LBound(Contenu_Separateur) To UBound(Contenu_Separateur)
			MonTexte = Contenu_Separateur(Index)
			MonTexte = Replace(MonTexte, vbLf, "", 1, -1, CompareMethod.Binary)
			If Mid(MonTexte, 1, 3) = IndexLivre Then
				' Skips the three-character book code and one separator. For example, with
				' IndexLivre "001", the line "001 5:2" leaves "5:2": address "5", section "2", and
				' the file name prefix-5-2.mp3.
				MonTexte = Mid(MonTexte, 5)
				MonAdresse = Mid(MonTexte, 1, InStr(MonTexte, ":", CompareMethod.Binary) - 1)
				IndexSection = Mid(MonTexte, InStr(MonTexte, ":", CompareMethod.Binary) + 1)
				' Prefixes below 14 are fetched from the first remote folder, all others from the
				' second.
				If Val(IndexChapitre) < 14 Then
					Valeur = "http://www.bibleinhebrew.com/mp3low/" & IndexChapitre & "-" & MonAdresse & "-" & IndexSection & ".mp3"
				Else
					Valeur = "http://www.bibleinhebrew.com/mp3lo2/" & IndexChapitre & "-" & MonAdresse & "-" & IndexSection & ".mp3"
				End If

				Res = IndexChapitre & "-" & Trim(MonAdresse) & "-" & Trim(IndexSection) & ".mp3"
				' Files already present are skipped, so a rerun only fetches what is missing.
				If Not System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ref\DVD_Audio\BHS\" & Res) Then
					Try
						My.Computer.Network.DownloadFile(Valeur, My.Application.Info.DirectoryPath & "\ref\DVD_Audio\BHS\" & Res)
					Catch Ex As Exception
						' A failed download does not stop the loop; the entry is added to the list
						' shown in the final message.
						MaRef = MaRef & vbCrLf & MonTexte
					End Try
				End If
			End If
		Next
		MsgBox("Fini" & MaRef)
	End Sub

	''' <summary>
	''' Walks S21_NOTES.bpf while tracking the current book, chapter and verse. Each note line is
	''' emitted as "&lt;b&gt;Abrev ch:vs&lt;/b&gt; note&lt;br /&gt;". Qualifying &lt;h1&gt; lines
	''' are copied verbatim as well.
	''' </summary>
	Public Sub PreparerLS()
		Dim LaLigne As String = ""
		Dim Resultat As String = ""
		Dim MonStreamReader As StreamReader = Nothing
		Dim Emp As String = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\NOTES\S21_NOTES.bpf"
		Dim Nom_Livre As String = ""
		Dim Abrev As String = ""
		Dim Chapitre As String = ""
		Dim Verset As String = ""
		Dim Chapitre_Tag As String = """cn"""
		Dim Verset_Tag As String = """vn"""
		Dim Note_Tag As String = "note"""
		Dim EmpTrans As String = ""
		EmplacementDuFichier(Nom_Classeurs.Titres_LS_LAT, EmpTrans)
		Dim SR As New StreamReader(EmpTrans)
		SR.ReadToEnd()
		SR.Close()

		Try
			MonStreamReader = New StreamReader(Emp)

			Do While MonStreamReader.Peek <> -1
				LaLigne = MonStreamReader.ReadLine
				If InStr(LaLigne, "<h1>", CompareMethod.Binary) <> 0 Then
					If (InStr(LaLigne, ".", CompareMethod.Binary) = 0) And (InStr(LaLigne, "SECTION", CompareMethod.Binary) = 0) And (InStr(LaLigne, "(", CompareMethod.Binary) = 0) _
					And (InStr(LaLigne, "DISCOURS", CompareMethod.Binary) = 0) And (InStr(LaLigne, "CONTRE", CompareMethod.Binary) = 0) _
					And (InStr(LaLigne, " ET ", CompareMethod.Binary) = 0) And (InStr(LaLigne, " EN ", CompareMethod.Binary) = 0) And (InStr(LaLigne, " LES ", CompareMethod.Binary) = 0) _
					And (InStr(LaLigne, "POÈME", CompareMethod.Binary) = 0) Then
						Resultat = Resultat & vbCrLf & LaLigne

					End If
				End If

					If Strings.Left(LaLigne, 4) = "<h1>" Then
						If InStr(LaLigne, "</h1>", CompareMethod.Binary) <> 0 Then
							LaLigne = Mid(LaLigne, 1, InStr(LaLigne, "</h1>", CompareMethod.Binary) - 1)
						End If
						LaLigne = Mid(LaLigne, InStr(LaLigne, ">", CompareMethod.Binary) + 1)
						If InStr(LaLigne, "<", CompareMethod.Binary) <> 0 Then
							LaLigne = Mid(LaLigne, 1, InStr(LaLigne, "<", CompareMethod.Binary) - 1)
						End If
						If InStr(LaLigne, "<", CompareMethod.Binary) <> 0 Then
							LaLigne = Mid(LaLigne, 1, InStr(LaLigne, "<", CompareMethod.Binary) - 1)
						End If
						Nom_Livre = LaLigne
						Abrev = ""
						Convertir_Titre_LS_BW(Nom_Livre, Abrev)
					End If
					If InStr(LaLigne, Chapitre_Tag, CompareMethod.Binary) <> 0 Then
						'chapitre
						Chapitre = Mid(LaLigne, InStr(LaLigne, Chapitre_Tag, CompareMethod.Binary) + Chapitre_Tag.Length)
						Chapitre = Mid(Chapitre, 1, InStr(Chapitre, "<", CompareMethod.Binary) - 1)

						If InStr(Chapitre, "<", CompareMethod.Binary) <> 0 Then
							Chapitre = Mid(Chapitre, 1, InStr(Chapitre, "<", CompareMethod.Binary) - 1)
						End If


						If InStr(Chapitre, ">", CompareMethod.Binary) <> 0 Then
							Chapitre = Mid(Chapitre, InStr(Chapitre, ">", CompareMethod.Binary) + 1)
						End If
						' Each new chapter restarts at verse 1 until a verse marker is seen.
						Verset = "1"
					End If

					If InStr(LaLigne, Verset_Tag, CompareMethod.Binary) <> 0 Then
						' The +1 skips the character after the marker. For example, '<span
						' class="vn">7</span>' gives '7'.
						Verset = Mid(LaLigne, InStr(LaLigne, Verset_Tag, CompareMethod.Binary) + Verset_Tag.Length + 1)
						Verset = Mid(Verset, 1, InStr(Verset, "<", CompareMethod.Binary) - 1)
					End If
					If (InStr(LaLigne, Note_Tag, CompareMethod.Binary) <> 0) And (InStr(LaLigne, "<h", CompareMethod.Binary) = 0) And (InStr(LaLigne, "</h", CompareMethod.Binary) = 0) Then
						'annotation
						LaLigne = Trim(LaLigne)
						If Abrev <> "" Then
							' The whole result so far is searched, so later notes on a verse that
							' already has a header are appended with only "<br />" separators.
							If InStr(Resultat, "<b>" & Abrev & " " & Chapitre & ":" & Verset & "</b> ", CompareMethod.Binary) = 0 Then
								Resultat = Resultat & vbCrLf & "<b>" & Abrev & " " & Chapitre & ":" & Verset & "</b> " & LaLigne & "<br />"
							Else
								Resultat = Resultat & vbCrLf & "<br />" & LaLigne & "<br />"
							End If
						Else
							Resultat = Resultat
						End If
					End If
			Loop

		Catch ex As Exception
			' After an error, the partial result is still placed on the clipboard below.
			BP_Log(ex.Message & ex.StackTrace)
		End Try
		If MonStreamReader IsNot Nothing Then MonStreamReader.Close()

		Clipboard.Clear()
		Clipboard.SetText(Resultat)
		MsgBox("Fini")

	End Sub

	''' <summary>
	''' Returns, through abrev, the text after the first ";" on the first Titres_LS_LAT line that
	''' starts exactly with the title plus ";". The comparison is case-sensitive, unlike
	''' Conversion_LS_BW. When nothing matches or reading fails, abrev is left unchanged.
	''' </summary>
	Public Sub Convertir_Titre_LS_BW(ByVal ls As String, ByRef abrev As String)
		Dim MonTexte As String = ""
		Dim MonStreamReader As StreamReader = Nothing
		Dim EmpTrans As String = ""
		EmplacementDuFichier(Nom_Classeurs.Titres_LS_LAT, EmpTrans)
		Try
			MonStreamReader = New StreamReader(EmpTrans)

			Do While MonStreamReader.Peek <> -1
				MonTexte = MonStreamReader.ReadLine
				If Strings.Left(MonTexte, ls.Length + 1) = ls & ";" Then
					abrev = Mid(MonTexte, InStr(MonTexte, ";", CompareMethod.Binary) + 1)
					Exit Do
				End If

			Loop

		Catch ex As Exception

		End Try
		MonStreamReader.Close()
	End Sub

	''' <summary>
	''' Turns index lines of the form "ref;labels" into one "label ref;target" output line per
	''' target. Lines starting with "#" are headings, and lines containing "Topical notes" are
	''' ignored.
	''' </summary>
	Private Sub Script_IndexPhilon()
		Dim EmpFichier As String = ""
		Dim Contenu As String = ""
		Dim LaLigne As String = ""
		Dim MonStreamReader As StreamReader = Nothing
		EmplacementDuFichier(Nom_Classeurs.Fichier_Source, EmpFichier)
		Dim Etiq_Ch As String = ""
		Dim MotBE As String = ""
		Dim EtiqBE As String = ""
		Dim indexRefBE_Ch As Integer = 0
		Dim compteur As Integer = 0
		Dim RefsBE() As String = Nothing
		Dim bpAbrev As String = ""

		MonStreamReader = New StreamReader(EmpFichier)

		Try

			Do While MonStreamReader.Peek <> -1
				LaLigne = MonStreamReader.ReadLine
				LaLigne = Trim(LaLigne)
				If LaLigne <> "" Then
					If Mid(LaLigne, 1, 1) = "#" Then
						MotBE = "" : Etiq_Ch = ""
						If InStr(LaLigne, "|", CompareMethod.Binary) <> 0 Then
							MotBE = Mid(LaLigne, 2)
							MotBE = Mid(MotBE, 1, InStr(MotBE, "|", CompareMethod.Binary) - 1)
						Else
							MotBE = Mid(LaLigne, 2)
						End If

						Etiq_Ch = MotBE
					End If

					If (LaLigne <> "") AndAlso ((InStr(LaLigne, ";", CompareMethod.Binary) <> 0) And (InStr(LaLigne, "Topical notes", CompareMethod.Binary) = 0)) Then
						EtiqBE = Mid(LaLigne, InStr(LaLigne, ";", CompareMethod.Binary) + 1)
						If InStr(LaLigne, ".", CompareMethod.Binary) = 0 Then
							' A reference without "." gets the prefix "1.".
							LaLigne = "1." & LaLigne
						End If
						If InStr(EtiqBE, ";", CompareMethod.Binary) = 0 Then
							indexRefBE_Ch = InStr(LaLigne, ":", CompareMethod.Binary)
							' Etiq_Ch runs up to the first space after the first ":". For example,
							' "1.Op 3:4 text;Gen 1:1" gives "1.Op 3:4", and the output is "1.Op
							' 3:4 1.Op 3:4 text;Gen 1:1".
							Etiq_Ch = Mid(LaLigne, 1, InStr(indexRefBE_Ch, LaLigne, " ", CompareMethod.Binary) - 1)
							Contenu = Contenu & vbCrLf & Etiq_Ch & " " & Mid(LaLigne, 1, InStr(LaLigne, ";", CompareMethod.Binary) - 1) & ";" & EtiqBE
							compteur = compteur + 1
						Else
							'IL DOIT Y AVOIR UNE REF AVANT UNE ETIQ
							RefsBE = EtiqBE.Split(";")
							For IndexRefBE As Integer = LBound(RefsBE) To UBound(RefsBE)
								'SI AU DEBUT D'UNE ETIQ ILY A QUELQUE CHOSE
								EtiqBE = Trim(RefsBE(IndexRefBE))
								If InStr(EtiqBE, " ", CompareMethod.Binary) <> 0 Then
									' The text before the first space becomes the book code for
									' later bare numbers. This value persists across labels and
									' across lines; for "1 Sam 2:3" it is "1".
									bpAbrev = Mid(EtiqBE, 1, InStr(EtiqBE, " ", CompareMethod.Binary) - 1)
								End If

								'AJOUTER LE BPABREV DEVANT L AUTRE REF ANS L ETIQ DE LA REF
								If IsNumeric(Mid(EtiqBE, 1, 1)) And InStr(EtiqBE, " ", CompareMethod.Binary) = 0 Then
									'S IL N Y A AUCUN ESPACE ALORS ON CONSIDERE QUE LE CODE DU LIVRE A ETE MANIQUANT
									EtiqBE = bpAbrev & " " & EtiqBE
								End If

								indexRefBE_Ch = InStr(LaLigne, ":", CompareMethod.Binary)
								Etiq_Ch = Mid(LaLigne, 1, InStr(indexRefBE_Ch, LaLigne, " ", CompareMethod.Binary) - 1)
								Contenu = Contenu & vbCrLf & Etiq_Ch & " " & Mid(LaLigne, 1, InStr(LaLigne, ";", CompareMethod.Binary) - 1) & ";" & EtiqBE
								compteur = compteur + 1
							Next
						End If
					End If
				End If
			Loop

		Catch ex As Exception
			BP_Log(ex.Message & ex.StackTrace)
		End Try
		MonStreamReader.Close()
		compteur = compteur
		Clipboard.Clear()
		Clipboard.SetText(Contenu)
		MsgBox("fini")
	End Sub

	''' <summary>
	''' Cuts the reference part before the first ";" at its first ",", keeping the rest of the line.
	''' For example, "Gen 1:1,3;label" becomes "Gen 1:1;label". Other lines, empty ones included,
	''' are copied as they are.
	''' </summary>
	Private Sub RechScriptTBET()
		Dim EmpFichier As String = My.Application.Info.DirectoryPath & "\tools\lst\IndexBiblique_TBA.bpf"
		Dim contenu As String = ""
		Dim LaLigne As String = ""
		Dim MonStreamReader As StreamReader = Nothing
		Dim EmpScript_TBET As String = ""
		EmplacementDuFichier(Nom_Classeurs.IndexTBET_Source, EmpScript_TBET)
		Dim RefsTBET_Ini As String = ""
		Dim compteur As Integer = 0

		MonStreamReader = New StreamReader(EmpFichier)

		Try

			Do While MonStreamReader.Peek <> -1
				LaLigne = MonStreamReader.ReadLine

				If LaLigne <> "" Then
					If (InStr(LaLigne, ",", CompareMethod.Binary) <> 0) And (InStr(LaLigne, ";", CompareMethod.Binary) <> 0) Then
						RefsTBET_Ini = Mid(LaLigne, 1, InStr(LaLigne, ";", CompareMethod.Binary) - 1)
						If InStr(RefsTBET_Ini, ",", CompareMethod.Binary) <> 0 Then
							RefsTBET_Ini = Mid(RefsTBET_Ini, 1, InStr(RefsTBET_Ini, ",", CompareMethod.Binary) - 1)
							LaLigne = RefsTBET_Ini & Mid(LaLigne, InStr(LaLigne, ";", CompareMethod.Binary))
							LaLigne = LaLigne
						End If
					End If
				End If
				contenu = contenu & vbCrLf & LaLigne
			Loop

		Catch ex As Exception
			BP_Log(ex.Message & ex.StackTrace)
		End Try
		MonStreamReader.Close()
		compteur = compteur
		' EmpFichier is reused as the output path; the result is saved there and also copied to
		' the clipboard.
		EmplacementDuFichier(Nom_Classeurs.CodeSource, EmpFichier)
		EnregistreCeDocument(contenu, EmpFichier)
		Clipboard.Clear()
		Clipboard.SetText(contenu)
		MsgBox("fini")
	End Sub
End Class
