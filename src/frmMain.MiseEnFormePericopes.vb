' Builds an HTML list of links for a section heading and the headings next to it, using a numbered
' heading file that is read line by line. MiseEnForme_Pericopes first asks
' RecupererPericopesParNumero_EtInversement to turn the heading text into its number within the
' current book. It then calls the same method by number for each heading in a window around that
' number. Each returned text is split into a book name and a chapter reference, and DecodeAbrev
' turns the book into an abbreviation. A link is appended only when the parsed book equals the
' book searched, and the current heading is shown with a &raquo; marker and in bold.
Option Explicit On

Imports System.IO

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Returns through pericopes up to five links in ascending heading order: two before the
    ''' current heading, the heading itself and two after. The window is shorter at the start and
    ''' end of the numbering. Each link is written as a newline, the anchor and a &lt;br /&gt; tag,
    ''' so a non-empty result begins with a line break.
    ''' </summary>
    Public Sub MiseEnForme_Pericopes(ByVal verset As String, ByVal livre As String, ByVal mon_peri As String, ByRef pericopes As String)

        Dim abr As String = "", Pericope As String = "", chapitre As String = "", final As String = ""
        ' Cleared first so that every early exit, including a heading that is not found, returns
        ' an empty string.
        pericopes = ""
        Dim fichier As String = ""
        Call EmplacementDuFichier(1026, fichier)
        ' Kept aside because livre is reused below to hold the book parsed from each neighbouring
        ' heading, and the filter needs the original value.
        Dim Line_Searched As String = livre ' c'est le livre de la pericope en cours

        Dim Line_Numero As String = "", Line_Texte As String = ""
        Dim compteur_nbr As Integer = 0
        ' Line_Numero is empty here, which forces the lookup by text within the current book, and
        ' it receives the heading's number. If nothing matches it stays empty, and no link is made.
        Call RecupererPericopesParNumero_EtInversement(Line_Numero, mon_peri, livre)

        ' The number decides how the window is clipped, and each case looks up a fixed run of
        ' consecutive numbers so that the window never asks for a number outside the heading file.
        Select Case Line_Numero
            Case ""
                Exit Sub
            Case "1"
                ' Heading 1 has nothing before it, so the window is the heading itself and the two
                ' after it.
                compteur_nbr = CInt(Val(Line_Numero))

                ' The number is passed as a temporary string, so the callee takes its
                ' lookup-by-number branch and only Line_Texte comes back.
                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                ' The book is what comes before the first colon, minus its last space-separated
                ' word. For a text such as 'Genèse 3:1 La chute', Mid gives 'Genèse 3:', reversing
                ' gives ':3 esèneG', dropping up to the first space leaves 'esèneG', and reversing
                ' again gives 'Genèse'. A name such as '1 Rois 3:' keeps every word except the
                ' last.
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                ' Removing the book and its space leaves '3:1 La chute' in the example, and
                ' keeping what comes before the next space gives the reference '3:1' used in the
                ' link target.
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                ' abr receives the abbreviation for the parsed book, which goes into the link
                ' target after the version tag.
                Call DecodeAbrev(livre, abr)
                ' Only the current heading gets the &raquo; marker and bold text; its neighbours
                ' are plain links.
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>&raquo; <b>" & Line_Texte & "</b></a>"

                ' The book parsed from the heading must equal the current book, so a link from
                ' another book is dropped.
                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If

                ' Both are cleared because a lookup by number leaves Line_Texte untouched when no
                ' line matches, and the next neighbour would otherwise reuse this heading's text.
                Line_Texte = ""
                final = ""

                ' Same parsing and book filter as above, one number further on.
                compteur_nbr = CInt(Val(Line_Numero) + 1)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                compteur_nbr = CInt(Val(Line_Numero) + 2)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                Exit Sub
            Case "2", "3307"
                ' For 2 the window cannot reach back to 0, and for 3307 it cannot go past the last
                ' heading, so both start one number before the current one.
                compteur_nbr = CInt(Val(Line_Numero) - 1)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""


                compteur_nbr = CInt(Val(Line_Numero))

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>&raquo; <b>" & Line_Texte & "</b></a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                compteur_nbr = CInt(Val(Line_Numero) + 1)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                ' 3308 is the last heading, so 3307 stops after the next one.
                If Line_Numero = "3307" Then Exit Sub

                ' Only heading 2 gets here, which adds number 4 to give the run 1, 2, 3, 4.
                compteur_nbr = CInt(Val(Line_Numero) + 2)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                Exit Sub
            Case "3308"
                ' The last heading has nothing after it, so the window is the two headings before
                ' it and the heading itself: 3306, 3307, 3308.
                compteur_nbr = CInt(Val(Line_Numero) - 2)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                compteur_nbr = CInt(Val(Line_Numero) - 1)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                compteur_nbr = CInt(Val(Line_Numero))

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>&raquo; <b>" & Line_Texte & "</b></a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                Exit Sub
            Case Else
                ' General case: numbers n-2 to n+2 with the current heading in the middle, so
                ' heading 40 gives links for 38, 39, 40, 41 and 42, each kept only if it belongs
                ' to the same book.
                compteur_nbr = CInt(Val(Line_Numero) - 2)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                compteur_nbr = CInt(Val(Line_Numero) - 1)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                compteur_nbr = CInt(Val(Line_Numero))

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>&raquo; <b>" & Line_Texte & "</b></a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                compteur_nbr = CInt(Val(Line_Numero) + 1)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                compteur_nbr = CInt(Val(Line_Numero) + 2)

                Call RecupererPericopesParNumero_EtInversement(compteur_nbr.ToString, Line_Texte, "")
                Pericope = Line_Texte
                livre = Microsoft.VisualBasic.Mid(Pericope, 1, InStr(Pericope, ":"))
                livre = StrReverse(livre)
                livre = Microsoft.VisualBasic.Mid(livre, InStr(livre, " ") + 1)
                livre = StrReverse(livre)
                chapitre = Replace(Line_Texte, livre & " ", "")
                chapitre = Microsoft.VisualBasic.Mid(chapitre, 1, InStr(chapitre, " ") - 1)
                Call DecodeAbrev(livre, abr)
                final = "<a href = '#*VERSION(LSG) " & abr & " " & chapitre & "'>" & Line_Texte & "</a>"

                If livre = Line_Searched Then
                    pericopes = pericopes & vbNewLine & final & "<br />"
                End If
                Line_Texte = ""
                final = ""

                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Works in two directions over the same heading file. With num_peri empty, it finds the first
    ''' line whose text contains ': ' followed by txt_peri, and returns the part before the first
    ''' dot as num_peri. Otherwise it finds the line that starts with num_peri and a dot, and
    ''' returns everything after that dot as txt_peri. A non-empty livre limits matches to lines
    ''' from the first line that contains a dot, the book and a space. When no line matches, both
    ''' arguments keep their input values.
    ''' </summary>
    Public Sub RecupererPericopesParNumero_EtInversement(ByRef num_peri As String, ByRef txt_peri As String, ByVal livre As String)
        Dim fic As String = ""
        Dim requete As String = ""

        Call EmplacementDuFichier(1027, fic)
        Dim longueurRecherche As Integer

        Dim flux As New StreamReader(fic)

        Dim pour_la_bonne_bble As Boolean = False
        ' An empty book turns the limit off, which is how the neighbour lookups by number search
        ' the whole file.
        If livre = "" Then pour_la_bonne_bble = True

        Try
            While flux.Peek <> -1
                ' The book flag is set before the match test, so the first line of the book can
                ' match. It is never cleared, so every later line can match once the book is
                ' reached, including lines of books after it; the caller's own comparison of book
                ' names drops those.
                requete = flux.ReadLine

                'traiter le contenu du fichier ici
                If InStr(requete, "." & livre & " ") Then pour_la_bonne_bble = True

                ' An empty num_peri selects lookup by heading text, and anything else selects
                ' lookup by number. In the text test, InStr's position is combined bitwise with
                ' the flag (True is -1), so the result is non-zero only when the text occurs and
                ' the book has been reached.
                If num_peri = "" Then
                    'donc la recherche est par txt de pericope

                    If InStr(requete, ": " & txt_peri) And pour_la_bonne_bble Then
                        ' The heading number is the characters before the first dot. The search
                        ' stops at the first matching line, so a text that also occurs in a later
                        ' heading resolves to its first occurrence.
                        num_peri = Microsoft.VisualBasic.Mid(requete, 1, InStr(requete, ".") - 1)
                        Exit While
                    End If

                Else 'donc c'est par numero
                    longueurRecherche = num_peri.Length
                    ' Comparing the number plus a dot with the start of the line keeps 12 from
                    ' matching lines that begin with 120 or 123.
                    If (Microsoft.VisualBasic.Left(requete, longueurRecherche + 1) = (num_peri & ".")) And pour_la_bonne_bble Then
                        ' The text is everything after the first dot, so it keeps any later dots
                        ' it contains.
                        txt_peri = (Microsoft.VisualBasic.Mid(requete, InStr(requete, ".") + 1))
                        txt_peri = (txt_peri)
                        Exit While
                    End If

                End If

            End While

        Catch ex As Exception

        End Try

        ' The Catch block does nothing, so this line runs both after a match and after a read
        ' error, and the reader is closed on both paths.
        flux.Close()

    End Sub
End Class
