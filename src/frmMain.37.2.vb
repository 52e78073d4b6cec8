Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
	
	Private Sub Exegese_Morphologie_Threading(ByVal passage As String)
		
		Dim LigneFichier As String = ""
		Dim LivreBiblique As String = ""
		Dim Chapitre As String = ""
		Dim Verset As String = ""
		Dim CodeStrong As String = ""
		Dim CodeMorphologique As String = ""
		Dim MotMorphologique As String = ""
		Dim Copie_MotMorphologique As String = ""
		Dim Copie_CodeMorphologique As String = ""
		Dim DefinitionStrong As String = ""
		Dim VersionLocal As String = ""
		Dim Versets_Avec_Formattage As String = ""
		Dim MotNormal As String = ""
		Dim TexteAffichageMorpho As String = ""
		Dim TexteAffichageGenerique_Morpho As String = ""
		Dim Copie_CodeStrong As String = ""
		Dim CodeLangue_Local As String = ""
		
		
		
		
		' The book is everything before the last space, the chapter lies between that space and
		' the first ":", and the verse follows it. For example, "1 Jean 3:16" gives "1 Jean", "3"
		' and "16". Without a space before the chapter, Mid throws with length -1.
		passage = StrReverse(passage)
		
		LivreBiblique = Mid(passage, InStr(passage, " ") + 1, passage.Length)
		LivreBiblique = Trim(StrReverse(LivreBiblique))

		CodeLangue_Local = Replace(StrReverse(passage), LivreBiblique, "")

		fctNavigationGenerale.DecodeAbrev(LivreBiblique, Copie_CodeStrong)
		' The trailing space stops "3:1" from matching the line for "3:16".
		CodeLangue_Local = Copie_CodeStrong & CodeLangue_Local & " "



		Chapitre = Mid(passage, InStr(passage, ":") + 1, passage.Length)
		Chapitre = Mid(Chapitre, 1, InStr(Chapitre, " ") - 1)
		Chapitre = StrReverse(Chapitre)
		
		passage = StrReverse(passage)
		Verset = Mid(passage, InStr(passage, ":") + 1, passage.Length)

		' This runs after the NT key is built, so it changes only the name used by the lookups
		' below.
		If LivreBiblique.Length = 3 Then
			Copie_CodeStrong = LivreBiblique
			LivreBiblique = ""
			fctNavigationGenerale.DecodeAbrev(LivreBiblique, Copie_CodeStrong)
		End If

		fctAnalyseMorphologique.ATouNT(LivreBiblique, VersionLocal)

		If VersionLocal = "NT" Then
			LireBible_BW_Threading(LivreBiblique, Chapitre, Verset, "NA27", Versets_Avec_Formattage, "", False)

			Versets_Avec_Formattage = Mid(Versets_Avec_Formattage, InStr(Versets_Avec_Formattage, " ") + 1, Versets_Avec_Formattage.Length)

			Dim CheminFichier As String = ""
			fctNavigationGenerale.EmplacementDuFichier(74, CheminFichier)
			Dim Contenu_Fichier_Morphologique As String = ""
			Dim LecteurFichier As New StreamReader(CheminFichier)
			Contenu_Fichier_Morphologique = LecteurFichier.ReadToEnd
			LecteurFichier.Close()

			Try
				' If the key is missing, InStr gives 0, Mid throws on start 0, and the catch
				' leaves without saving a page.
				Contenu_Fichier_Morphologique = Mid(Contenu_Fichier_Morphologique, InStr(Contenu_Fichier_Morphologique, CodeLangue_Local))
				' If no CrLf follows the verse line, Mid throws here. The catch then goes on with
				' the text from the key to the end, and removes the key from it.
				Contenu_Fichier_Morphologique = Mid(Contenu_Fichier_Morphologique, 1, InStr(Contenu_Fichier_Morphologique, vbCrLf) - 1)
				Contenu_Fichier_Morphologique = Replace(Contenu_Fichier_Morphologique, CodeLangue_Local, "")
			Catch ex As Exception
				If InStr(Contenu_Fichier_Morphologique, CodeLangue_Local) = 0 Then
					Exit Sub
				End If
				Contenu_Fichier_Morphologique = Replace(Contenu_Fichier_Morphologique, CodeLangue_Local, "")
			Finally
				LecteurFichier.Close()
			End Try

			' Words are separated by "@". Each word needs a space after its first token, or Mid
			' throws with length -1 and nothing here catches it.
			Dim LignesFichier As String() = Contenu_Fichier_Morphologique.Split(Chr(64))


			Dim Code_Grec As String = ""
			For Each LigneFichier In LignesFichier
				Code_Grec = Trim(LigneFichier)

				LigneFichier = Trim(LigneFichier)

				Code_Grec = Mid(LigneFichier, 1, InStr(LigneFichier, " ") - 1)


				Code_Grec = Code_Grec.ToLower
				fctNavigationGenerale.UniHTMLtoUniRTF(Code_Grec, Code_Grec)


				MotMorphologique = Code_Grec

				LigneFichier = Mid(LigneFichier, InStr(LigneFichier, " ") + 1, LigneFichier.Length)

				' The normal word is all text after the first "!" in the rest of the record. With
				' no "!", the whole rest is used.
				fctNavigationGenerale.UniHTMLtoUniRTF(Trim(Mid(LigneFichier, InStr(LigneFichier, "!") + 1, LigneFichier.Length)).ToLower(), MotNormal)

				fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(MotNormal)

				LigneFichier = Mid(LigneFichier, InStr(LigneFichier, " ") + 1, LigneFichier.Length)
				LigneFichier = Trim(LigneFichier)

				' The morphology code is the third token and the Strong number the fourth. The
				' fourth also needs a space after it.
				CodeMorphologique = Mid(LigneFichier, 1, InStr(LigneFichier, " ") - 1)
				fctNavigationGenerale.DecoderLeCodeMorphologique_Grec_Tauber(CodeMorphologique, CodeMorphologique)

				CodeStrong = Mid(LigneFichier, InStr(LigneFichier, " ") + 1, LigneFichier.Length)
				CodeStrong = Mid(CodeStrong, 1, InStr(CodeStrong, " ") - 1)

				fctNavigationGenerale.SuppressionLettres(CodeStrong)
				Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", CodeStrong, "", DefinitionStrong, False)

				Copie_MotMorphologique = MotMorphologique
				Coloriser_TexteGrec(Copie_MotMorphologique, CodeMorphologique)
				TexteAffichageMorpho &= " " & Copie_MotMorphologique

				' These run on the whole text after every word, so a doubled break is collapsed as
				' soon as a join creates it.
				TexteAffichageMorpho = Replace(TexteAffichageMorpho, "<br><font face= 'Gentium' size = '5'> <br>", "<br><font face= 'Gentium' size = '5'>", , , CompareMethod.Binary)
				TexteAffichageMorpho = Replace(TexteAffichageMorpho, "<br><font color = 'black'></a>", "<font color = 'black'></a>", , , CompareMethod.Binary)
				TexteAffichageMorpho = Replace(TexteAffichageMorpho, "<br><font color = 'black'><br>", "<font color = 'black'>", , , CompareMethod.Binary)

				TexteAffichageGenerique_Morpho &= "<br>&#8226; <b><font size = '4'>" & MotMorphologique & "</b><font size = '3'> : <font color = 'blue'>" & MotNormal & "</a><font color = 'black'>, <i>" & CodeMorphologique & "</i> (" & "<a title = 'Etude de mot pour " & MotNormal & "' href = '#*STR_G" & CodeStrong & "'>" & "G" & CodeStrong & "</a>) : <b>" & DefinitionStrong & "</b>"
				' These are cleared per word, so any value the next word's helpers leave unset
				' stays empty instead of repeating this one's.
				DefinitionStrong = ""
				CodeStrong = ""
				MotNormal = ""
				CodeMorphologique = ""
				Copie_MotMorphologique = ""


			Next
			Dim Entree As String = ""


			TexteAffichageMorpho = Replace(TexteAffichageMorpho, ",", ", <br>", , , CompareMethod.Binary)
			TexteAffichageMorpho = Replace(TexteAffichageMorpho, ";", "; <br>", , , CompareMethod.Binary)
			TexteAffichageMorpho = Replace(TexteAffichageMorpho, "·", "· <br>", , , CompareMethod.Binary)


			If TexteAffichageGenerique_Morpho <> "" Then
				Entree = "x"
			End If

			Try
				Dim Icon_Morphologie As String = ""
				fctNavigationGenerale.EmplacementDuFichier(442, Icon_Morphologie)
				Dim Entete As String = "<a name = 'GMO'><a href = '#menu'><img alt = 'Analyse morphologique' src='" & Icon_Morphologie & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Analyse morphologique</font><font face = 'Gentium' size = '3'></b> "
				If Entree = "" Then
					TexteAffichageGenerique_Morpho = "<br>" & "Aucune entrée."
				End If

				TexteAffichageGenerique_Morpho = Entete & "<br><font face= 'Gentium' size = '5'>" & TexteAffichageMorpho & "<br><font size = '3'><br>" & TexteAffichageGenerique_Morpho & "</b><br><font size = '3' color = 'black'>"

				TexteAffichageGenerique_Morpho &= "</font><font color = 'black'>"

				Dim Fichier As String = ""
				fctNavigationGenerale.EmplacementDuFichier(443, Fichier)
				' Both branches save the page to the location for 443.
				fctNavigationGenerale.EnregistreCeDocument(TexteAffichageGenerique_Morpho, Fichier)



			Catch ex As Exception

			End Try


		Else


			'Ce qui est exegese des langues bibliques
			TexteAffichageGenerique_Morpho = ""
			Dim Entree As String = ""

			LireBible_BW_Threading(LivreBiblique, Chapitre, Verset, "BHS", Versets_Avec_Formattage, "", False)

			Versets_Avec_Formattage = Mid(Versets_Avec_Formattage, InStr(Versets_Avec_Formattage, " ") + 1, Versets_Avec_Formattage.Length)

			fctLectureDesModulesBibliques.AnalyseMorphologiqueHebreu_WTM(LivreBiblique, Chapitre, Verset, 0, CodeMorphologique, Copie_CodeMorphologique)


			'Lecture du fichier Morphologique
			Dim CheminFichier As String = ""
			' This file is read here, then rewritten as "word;sense" lines. It is read again and
			' rewritten as "word : sense" lines, and each pass relies on the format the previous
			' one wrote.
			fctNavigationGenerale.EmplacementDuFichier(50, CheminFichier)
			Dim Contenu_Fichier_Morphologique As String = ""
			Dim LecteurFichier As New StreamReader(CheminFichier)
			Contenu_Fichier_Morphologique = LecteurFichier.ReadToEnd
			LecteurFichier.Close()
			Dim BibleHebOLBp As String = ""
			Dim CodeMorphologique_WHM As String = ""
			Dim MotMorphologique_WHM As String = ""
			' With Option Strict Off, Split gets vbCrLf narrowed to its first Char, so lines split
			' on CR only. Every piece after the first still starts with LF, which the Replace
			' calls below remove.
			Dim LignesFichier As String() = Contenu_Fichier_Morphologique.Split(vbCrLf)
			Dim Disjonctif As Boolean = False
			For Each LigneFichier In LignesFichier
				LigneFichier = Replace(LigneFichier, vbLf, "", , , CompareMethod.Binary)
				LigneFichier = Replace(LigneFichier, vbCr, "", , , CompareMethod.Binary)
				LigneFichier = Replace(LigneFichier, vbCrLf, "", , , CompareMethod.Binary)
				LigneFichier = Trim(LigneFichier)
				If LigneFichier <> "" Then
					Try
						' The word ends at " @" and the code starts at the "@". Without " @" Mid
						' throws, and the catch splits at a bare "@" instead.
						BibleHebOLBp = Mid(LigneFichier, 1, InStr(LigneFichier, " @") - 1)
						CodeMorphologique_WHM = Mid(LigneFichier, InStr(LigneFichier, " @") + 1, LigneFichier.Length)
					Catch ex As Exception
						If InStr(LigneFichier, "@") <> 0 Then
							BibleHebOLBp = Mid(LigneFichier, 1, InStr(LigneFichier, "@") - 1)
						End If
						CodeMorphologique_WHM = Mid(LigneFichier, InStr(LigneFichier, "@") + 1, LigneFichier.Length)
					End Try
					CodeMorphologique_WHM = Replace(CodeMorphologique_WHM, "@", "", , , CompareMethod.Binary)

					' The "+" becomes a "§§" marker before the ";", which the later pass uses to
					' join this entry to the next.
					If InStr(BibleHebOLBp, "+") <> 0 Then
						BibleHebOLBp = Replace(BibleHebOLBp, "+", "", , , CompareMethod.Binary)
						Disjonctif = True
					Else
						Disjonctif = False

					End If

					fctNavigationGenerale.EnleverCantillation(BibleHebOLBp)
					fctNavigationGenerale.BWtoOLB(BibleHebOLBp)
					fctNavigationGenerale.OLBHEBtoUniRTF(BibleHebOLBp, BibleHebOLBp)

					fctLectureDesModulesBibliques.LireCodeMorph_WHM(CodeMorphologique_WHM, MotMorphologique_WHM)
					' This keeps each entry on one line, because the file is read back line by
					' line.
					MotMorphologique_WHM = Replace(MotMorphologique_WHM, vbCrLf, " ", , , CompareMethod.Binary)
					If Disjonctif = False Then
						TexteAffichageGenerique_Morpho &= vbCrLf & Trim(BibleHebOLBp) & ";" & MotMorphologique_WHM
					Else
						TexteAffichageGenerique_Morpho &= vbCrLf & Trim(BibleHebOLBp) & "§§;" & MotMorphologique_WHM
					End If
				End If
			Next
			' Every entry was prefixed with CrLf, and starting at 3 drops the first one. Empty
			' text stays empty.
			TexteAffichageGenerique_Morpho = Mid(TexteAffichageGenerique_Morpho, 3, TexteAffichageGenerique_Morpho.Length)
			fctNavigationGenerale.EmplacementDuFichier(50, CheminFichier)

			fctNavigationGenerale.EnregistreCeDocument(TexteAffichageGenerique_Morpho, CheminFichier)

			LigneFichier = ""
			TexteAffichageGenerique_Morpho = ""

			Dim LigneFichierMorphologie As String = ""
			Dim MotVerset As String = ""
			Dim MotHebSansCantillation As String = ""

			CheminFichier = ""
			fctNavigationGenerale.EmplacementDuFichier(16, CheminFichier)
			Contenu_Fichier_Morphologique = ""
			' The forms with " : " must go first. Removing "Exégèse " first would leave ": " at
			' the start of the name.
			LivreBiblique = Replace(LivreBiblique, "Exégèse : ", "", , , CompareMethod.Binary)
			LivreBiblique = Replace(LivreBiblique, "Commentaire : ", "", , , CompareMethod.Binary)
			LivreBiblique = Replace(LivreBiblique, "Exégèse ", "", , , CompareMethod.Binary)
			LivreBiblique = Replace(LivreBiblique, "Commentaire ", "", , , CompareMethod.Binary)
			' The value for location 16 is concatenated as is, so it must already end with a path
			' separator.
			CheminFichier &= Trim(LivreBiblique) & ".bpf"
			LecteurFichier = New StreamReader(CheminFichier)
			' The leading space and trailing period stop "3:1" from matching "13:1." or "3:16.".
			passage = " " & Chapitre & ":" & Verset & "."
			Dim LigneFichierMorphologique As String = ""
			Dim CodeMorphoFichier As String = ""
			Dim CodeMorphoFichierEnsemble As String = ""
			' The verse's records must be consecutive lines, because reading stops at the first
			' later line without the key. At end of file ReadLine gives Nothing, InStr returns 0
			' and the inner loop ends.
			While LecteurFichier.Peek <> -1
				LigneFichierMorphologique = LecteurFichier.ReadLine

				If InStr(LigneFichierMorphologique, passage) <> 0 Then
					LigneFichierMorphologique = Replace(LigneFichierMorphologique, "/", "", , , CompareMethod.Binary)
					CodeMorphoFichier = Mid(LigneFichierMorphologique, InStr(LigneFichierMorphologique, ";") + 1, LigneFichierMorphologique.Length)

					CodeMorphoFichier = Mid(CodeMorphoFichier, InStr(CodeMorphoFichier, ";") + 1, CodeMorphoFichier.Length)
					LigneFichierMorphologique = Mid(LigneFichierMorphologique, InStr(LigneFichierMorphologique, ";") + 1, LigneFichierMorphologique.Length)
					LigneFichierMorphologique = Mid(LigneFichierMorphologique, 1, InStr(LigneFichierMorphologique, ";") - 1)
					' The second ";" field is kept, then everything after the second ";", each
					' followed by ";". Later the first part is read as the Strong code and the
					' rest as the Hebrew word.
					CodeMorphoFichierEnsemble = LigneFichierMorphologique & ";" & CodeMorphoFichier & ";"

					Do

						LigneFichierMorphologique = LecteurFichier.ReadLine
						LigneFichierMorphologique = Replace(LigneFichierMorphologique, vbLf, "", , , CompareMethod.Binary)
						If InStr(LigneFichierMorphologique, passage) = 0 Then
							Exit Do

						End If
						CodeMorphoFichier = Mid(LigneFichierMorphologique, InStr(LigneFichierMorphologique, ";") + 1, LigneFichierMorphologique.Length)
						CodeMorphoFichier = Mid(CodeMorphoFichier, InStr(CodeMorphoFichier, ";") + 1, CodeMorphoFichier.Length)
						LigneFichierMorphologique = Mid(LigneFichierMorphologique, InStr(LigneFichierMorphologique, ";") + 1, LigneFichierMorphologique.Length)
						LigneFichierMorphologique = Mid(LigneFichierMorphologique, 1, InStr(LigneFichierMorphologique, ";") - 1)
						CodeMorphoFichierEnsemble &= vbCrLf & LigneFichierMorphologique & ";" & CodeMorphoFichier & ";"
					Loop

					Exit While
				End If


			End While
			LecteurFichier.Close()
			' Inside the loop only the first record had "/" removed, so this clears it from the
			' rest.
			CodeMorphoFichierEnsemble = Replace(CodeMorphoFichierEnsemble, "/", "", , , CompareMethod.Binary)



			Dim LignesFichierMorphologique As String() = Nothing
			Try
				' This splits on CR only. Pieces after the first begin with LF, which lands in the
				' Strong part and is removed when a record matches.
				LignesFichierMorphologique = CodeMorphoFichierEnsemble.Split(vbCr)
			Catch ex As Exception

			End Try


			'lecture de FichierTravail Analyse Morphologique
			Dim LigneFichierTempo As String = ""
			Dim BibleHebOLBp_Tempo As String = ""
			Dim TexteMorphologieTempo As String = ""
			Dim CheminFichierTempo As String = ""
			Dim OccuranceTempo As String = ""
			Dim SensTempo As String = ""
			fctNavigationGenerale.EmplacementDuFichier(50, CheminFichierTempo)

			Dim LecteurFichierTempo As New StreamReader(CheminFichierTempo)

			Try
				While LecteurFichierTempo.Peek <> -1

					LigneFichierTempo = LecteurFichierTempo.ReadLine

					' A line without ";" makes Mid throw with length -1. The catch below then ends
					' the whole loop and keeps only the entries before it.
					OccuranceTempo = Mid(LigneFichierTempo, 1, InStr(LigneFichierTempo, ";") - 1)
					SensTempo = (Mid(LigneFichierTempo, InStr(LigneFichierTempo, ";") + 1, LigneFichierTempo.Length))

					' Entries marked "§§" are held, each prefixed by " ET ", and appended to the
					' sense of the next unmarked entry. For example, "A§§;x" then "B;y" give "B :
					' y ET A : x". Marked entries after the last unmarked one are dropped.
					If InStr(OccuranceTempo, "§§") = 0 Then

						If BibleHebOLBp_Tempo <> "" Then
							SensTempo = SensTempo & BibleHebOLBp_Tempo
						End If

						TexteMorphologieTempo &= vbCrLf & OccuranceTempo & " : " & SensTempo
						BibleHebOLBp_Tempo = ""
					Else
						OccuranceTempo = Replace(OccuranceTempo, "§§", "", , , CompareMethod.Binary)
						BibleHebOLBp_Tempo &= " ET " & OccuranceTempo & " : " & SensTempo
					End If

				End While
			Catch ex As Exception

			Finally
				LecteurFichierTempo.Close()
			End Try


			Try
				' The "Accent : aucun" text is removed only when exactly three spaces precede it.
				TexteMorphologieTempo = Mid(TexteMorphologieTempo, 3, TexteMorphologieTempo.Length)
				TexteMorphologieTempo = Replace(TexteMorphologieTempo, "   Accent : aucun", "", , , CompareMethod.Binary)
			Catch ex As Exception

			End Try
			fctNavigationGenerale.EnregistreCeDocument(TexteMorphologieTempo, CheminFichierTempo)

			' Only CR separates lines here as well. The leading LF is removed from the word part
			' before comparing.
			Dim LignesFichier_Morphologie As String() = TexteMorphologieTempo.Split(vbCrLf)
			Dim MotsVerset As String() = Versets_Avec_Formattage.Split(" ")


			Dim LigneFichierLocal As String = ""
			Dim Copie_MotHebreuUnicode As String = ""
			Dim Copie_MotVerset As String = ""
			Dim Copie_Affichage_Generique As String = ""
			Dim Accent As String = ""
			Dim Versets_Avec_Liens As String = ""

			For Compteur As Integer = LBound(MotsVerset) To UBound(MotsVerset)
				LigneFichier = MotsVerset(Compteur)


				LigneFichier = Trim(LigneFichier)
				LigneFichier = Replace(LigneFichier, vbCrLf, "", , , CompareMethod.Binary)
				LigneFichier = Replace(LigneFichier, vbLf, "", , , CompareMethod.Binary)
				LigneFichier = Replace(LigneFichier, vbCr, "", , , CompareMethod.Binary)


				MotMorphologique = LigneFichier
				Copie_MotVerset = LigneFichier

				LigneFichier = Replace(LigneFichier, "׃", "", , , CompareMethod.Binary)

				For Each LigneFichierLocal In LignesFichierMorphologique
					' The Hebrew word is the text after the first ";". A record without ";", such
					' as the empty one left when the verse is not in the .bpf file, is skipped.
					If InStr(LigneFichierLocal, ";") = 0 Then Continue For
					Copie_MotHebreuUnicode = Mid(LigneFichierLocal, InStr(LigneFichierLocal, ";") + 1, LigneFichierLocal.Length - 1)
					Copie_MotHebreuUnicode = Replace(Copie_MotHebreuUnicode, ";", "", , , CompareMethod.Binary)

					fctNavigationGenerale.HebreuUni_BetaSansAccents(Copie_MotHebreuUnicode)

					fctNavigationGenerale.HebreuUni_BetaSansAccents(Copie_MotVerset)
					' A record matches if it equals the verse word, equals it reversed, is its
					' prefix, or, reversed, is its suffix. The first match wins. An empty record
					' word matches everything, since Left with length 0 gives "".
					If Copie_MotHebreuUnicode = Copie_MotVerset Or Copie_MotHebreuUnicode = StrReverse(Copie_MotVerset) Or Strings.Left(Copie_MotVerset, Copie_MotHebreuUnicode.Length) = Copie_MotHebreuUnicode Or Strings.Right(Copie_MotVerset, Copie_MotHebreuUnicode.Length) = StrReverse(Copie_MotHebreuUnicode) Then
						CodeStrong = Mid(LigneFichierLocal, 1, InStr(LigneFichierLocal, ";") - 1)
						CodeStrong = Replace(CodeStrong, vbCrLf, "", , , CompareMethod.Binary)
						CodeStrong = Replace(CodeStrong, vbLf, "", , , CompareMethod.Binary)
						CodeStrong = Replace(CodeStrong, vbCr, "", , , CompareMethod.Binary)
						CodeStrong = Trim(CodeStrong)
						Exit For
					Else
						' This is cleared on each miss, so a word with no matching record goes on
						' with an empty Strong code.
						CodeStrong = ""
						CodeMorphologique = ""
						MotMorphologique_WHM = ""
					End If

				Next

				MotNormal = ""
				DefinitionStrong = ""

				' The accent search below compares the lexicon form returned in MotNormal, not the
				' verse word, with the words of the file at location 50.
				Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", CodeStrong, MotNormal, DefinitionStrong, False)
				MotVerset = MotNormal
				fctNavigationGenerale.HebreuUni_BetaSansAccents(MotVerset)

				For Each LigneFichierMorphologie In LignesFichier_Morphologie
					' Every line needs a ":". Otherwise Mid throws with length -1 and nothing here
					' catches it.
					MotHebSansCantillation = Mid(LigneFichierMorphologie, 1, InStr(LigneFichierMorphologie, ":") - 1)
					MotHebSansCantillation = Replace(MotHebSansCantillation, vbCrLf, "", , , CompareMethod.Binary)
					MotHebSansCantillation = Replace(MotHebSansCantillation, vbLf, "", , , CompareMethod.Binary)
					MotHebSansCantillation = Replace(MotHebSansCantillation, vbCr, "", , , CompareMethod.Binary)

					fctNavigationGenerale.HebreuUni_BetaSansAccents(MotHebSansCantillation)


					' An empty word part matches any non-empty form, because InStr returns 1 for
					' an empty search string.
					If MotVerset = MotHebSansCantillation Or InStr(MotVerset.ToLower, MotHebSansCantillation.ToLower) <> 0 Then

						CodeMorphologique = Mid(LigneFichierMorphologie, InStr(LigneFichierMorphologie, ":") + 1, LigneFichierMorphologie.Length)

						If InStr(CodeMorphologique, "disjonctif") <> 0 Then
							Accent = "disjonctif"
						Else
							Accent = "conjonctif"
						End If
						Copie_Affichage_Generique &= ", " & Compteur.ToString & "_" & Accent
						Exit For
					End If

					''''''''''''''''''''''''''''''''
					'Versets de la forme : word:שית
					'Versets de la forme : word:שית
					'Versets de la forme : word:שית
					'Versets de la forme : wordשית
					'Versets de la forme : wordשית:
					''''''''''''''''''''''''''''''''

					If MotVerset.Length = 4 And Strings.Right(MotHebSansCantillation, 2) = Strings.Right(MotVerset, 2) Then 'Autre que db
						CodeMorphologique = Mid(LigneFichierMorphologie, InStr(LigneFichierMorphologie, ":") + 1, LigneFichierMorphologie.Length)

						If InStr(CodeMorphologique, "disjonctif") <> 0 Then
							Accent = "disjonctif"
						Else
							Accent = "conjonctif"
						End If
						Copie_Affichage_Generique &= ", " & Compteur.ToString & "_" & Accent
						Exit For
					End If

					''''''''''''''''''''''''''''''''
					'Versets de la forme : word: שית
					'Versets de la forme : word: שית
					'Versets de la forme : word: שית
					''''''''''''''''''''''''''''''''

					If MotVerset.Length = 4 And Strings.Right(MotHebSansCantillation, 4) = MotVerset Then
						CodeMorphologique = Mid(LigneFichierMorphologie, InStr(LigneFichierMorphologie, ":") + 1, LigneFichierMorphologie.Length)

						If InStr(CodeMorphologique, "disjonctif") <> 0 Then
							Accent = "disjonctif"
						Else
							Accent = "conjonctif"
						End If
						Copie_Affichage_Generique &= ", " & Compteur.ToString & "_" & Accent
						Exit For
					End If

					''''''''''''''''''''''''''''''''
					'Versets de la forme : וכל שית
					''''''''''''''''''''''''''''''''

					If MotVerset.Length = 3 And Strings.Right(MotHebSansCantillation, 3) = MotVerset Then
						CodeMorphologique = Mid(LigneFichierMorphologie, InStr(LigneFichierMorphologie, ":") + 1, LigneFichierMorphologie.Length)

						If InStr(CodeMorphologique, "disjonctif") <> 0 Then
							Accent = "disjonctif"
						Else
							Accent = "conjonctif"
						End If
						Copie_Affichage_Generique &= ", " & Compteur.ToString & "_" & Accent
						Exit For
					End If

					' This is set on each non-matching line, so after the loop it holds "-" only
					' when no line matched.
					CodeMorphologique = "-"

				Next
				If CodeMorphologique = "-" Then
					LigneFichierMorphologie = ""
				End If


				' Tokens of zero or one character, such as those left by double spaces, give
				' neither an entry nor a link.
				If MotMorphologique.Length > 1 Then

					If DefinitionStrong <> "" Then
						TexteAffichageGenerique_Morpho &= "<b><br>" & "<font face = 'SBL Hebrew' size = '5'>" & MotMorphologique & "</b><br>" & "<font size = '4'> <font face = 'SBL Hebrew' color = 'blue'>" & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & MotNormal & "</a>" & "<font face = 'Gentium' color = 'black'>, <i>" & CodeMorphologique & "</i> (" & "<a title = 'Etude de mot pour " & MotNormal & "' href = '#*STR_H" & CodeStrong & "'>" & "H" & CodeStrong & "</a>) : <b>" & DefinitionStrong & "</b>"
					End If
					' LigneFichierMorphologie holds the line where the accent search stopped, or
					' is empty when no line matched. Its text goes into the tooltip and decides the bars below.
					Versets_Avec_Liens &= " <a href = '#*STR_H" & CodeStrong & "' title = 'Définition : " & DefinitionStrong & vbCrLf & LigneFichierMorphologie & vbCrLf & "(Cliquez pour consulter le Dictionnaire linguistique)'>" & LigneFichier & "</a>"

					' A disjunctive accent adds " | " and an Athnach adds " |", so one word can
					' get both.
					If InStr(LigneFichierMorphologie, "disjonctif") <> 0 Then
						Versets_Avec_Liens &= " | "
					End If

					If InStr(LigneFichierMorphologie, "Athnach") <> 0 Then
						Versets_Avec_Liens &= " |"
					End If

				End If

				CodeMorphologique = ""
				DefinitionStrong = ""
				MotMorphologique_WHM = ""
				MotHebSansCantillation = ""
				LigneFichierMorphologie = ""
				LigneFichier = ""
				MotMorphologique = ""

			Next


			Try
				Copie_Affichage_Generique = Mid(Copie_Affichage_Generique, 2, Copie_Affichage_Generique.Length)

				Dim LignesFichier_Verset As String() = Copie_Affichage_Generique.Split(",")


			Catch ex As Exception

			End Try

			If TexteAffichageGenerique_Morpho <> "" Then
				Entree = "x"
			End If

			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "<br><b><br>", "<b>", , , CompareMethod.Binary)

			' Each "Accent " moves to its own indented line. The next Replace puts "</i>" before
			' it to close the italics opened before the morphology code.
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "Accent ", "<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Accent ", , , CompareMethod.Binary)


			Versets_Avec_Formattage = ""
			fctNavigationGenerale.LireBHSCantillee(LivreBiblique, Chapitre, Verset, "", Versets_Avec_Formattage, True, False)

			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "Accent", "</i>Accent", , , CompareMethod.Binary)
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "[", "<font color = 'red'>[", , , CompareMethod.Binary)
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "]", "]<font color = 'black'>", , , CompareMethod.Binary)
			' Joined entries become indented "+" lines in blue. The ":" Replace below restores
			' black at their colon.
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "ET ", "<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;+<font color = 'blue'> ", , , CompareMethod.Binary)
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, ":", "<font color = 'black'>:", , , CompareMethod.Binary)

			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, ">H0<", "><", , , CompareMethod.Binary)


			' Each pass removes only one trailing "|". If the last word got both marks, "…</a> |
			' |" becomes "…</a> |" here and loses the other bar in the second pass below.
			Versets_Avec_Liens = Trim(Versets_Avec_Liens)

			If Strings.Right(Versets_Avec_Liens, 1) = "|" Then
				Versets_Avec_Liens = Mid(Versets_Avec_Liens, 1, Versets_Avec_Liens.Length - 1)
			End If

			Try
				Dim Icon_Morphologie As String = ""
				fctNavigationGenerale.EmplacementDuFichier(442, Icon_Morphologie)

				Dim Entete As String = "<a name = 'GMO'><a href = '#menu'><img alt = 'Analyse morphologique' src='" & Icon_Morphologie & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Analyse morphologique</font><font face = 'Gentium' size = '3'></b> "

				If Entree = "" Then
					TexteAffichageGenerique_Morpho = "<br>" & "Aucune entrée."
				End If

				Versets_Avec_Liens = Trim(Versets_Avec_Liens)
				If Strings.Right(Versets_Avec_Liens, 1) = "|" Then
					Versets_Avec_Liens = Mid(Versets_Avec_Liens, 1, Versets_Avec_Liens.Length - 1)
				End If


				TexteAffichageGenerique_Morpho = Entete & "<br><font face = 'SBL Hebrew' size = '5'>" & Versets_Avec_Liens & "<br><font face= 'SBL Hebrew' size = '5'>" & TexteAffichageMorpho & "<font face = 'Gentium' size = '3'><br>" & TexteAffichageGenerique_Morpho & "</b><br><font face = 'Gentium' size = '3' color = 'black'></font><font color = 'black'>"

				Dim Fichier As String = ""
				fctNavigationGenerale.EmplacementDuFichier(443, Fichier)

				fctNavigationGenerale.EnregistreCeDocument(TexteAffichageGenerique_Morpho, Fichier)
			Catch ex As Exception


			End Try

		End If

	End Sub
End Class
