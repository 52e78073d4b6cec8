' Rewrites a space-separated line in place. Each word containing an underscore becomes an HTML
' anchor built from that word, and every other word is copied with a leading space. While it runs,
' a status label on the main form shows a progress text, which is cleared at the end.
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.frmMain
Partial Public Class frmReferences
    Inherits Form

    Sub MiseEnForme_TSKe(ByRef ligne As String)

        frmMain.Info.Text = "TSK..."
        frmMain.Refresh()

        Dim Chaine As String = ""
        Dim texte As String = ""

        ' Splits on single spaces, so consecutive spaces yield empty pieces, each adding a lone
        ' space to the output.
        Dim str() As String = ligne.Split(CChar(" "))

        Dim s As String = ""
        Dim sN As String
        Dim Chap As String = ""
        Dim Ver As String = ""
        Dim ZT As String = ""
        Dim Abr As String = ""
        Dim ext As String = ""

        For Counter As Integer = LBound(str) To UBound(str)
            texte = str(Counter)
            texte = Trim(texte)
            If InStr(texte, "_") <> Nothing Then
                s = texte
                s = Replace(s, ",", "")
                s = Replace(s, "?", "")
                s = Replace(s, "?", "")
                s = Replace(s, ";", "")

                texte = Replace(texte, "_", " ")
                ' Takes the first three characters as the abbreviation. Chap is the text from
                ' position 4 up to the first colon, and Ver is the text after it up to any hyphen.
                ' The Try swallows errors from words without a colon.
                Abr = Mid$(s, 1, 3)
                ZT = ""
                fctNavigationGenerale.DecodeAbrev(ZT, Abr)
                Try
                    Chap = Mid$(s, 4, s.Length)
                    Chap = Mid$(Chap, 1, InStr(Chap, ":") - 1)
                    Chap = Trim(Chap)
                    Ver = Mid$(s, InStr(s, ":") + 1, s.Length)
                    Chap = Replace(Chap, "_", "")
                    If InStr(Ver, "-") <> Nothing Then Ver = Mid$(Ver, 1, InStr(Ver, "-") - 1)
                    SuppressionLettres(Chap)
                    SuppressionLettres(Ver)
                Catch ex As Exception
                End Try
                Try
                    ext = Mid$(ext, InStr(ext, " ") + 1, ext.Length)
                    ' Backticks replace apostrophes so the title text cannot close the
                    ' single-quoted attribute.
                    ext = Replace(ext, "'", "`")
                    fctNavigationGenerale.AccentsHTML(ext)
                Catch ex As Exception
                End Try
                s = Replace(texte, ",", "")
                s = Replace(s, "?", "")
                s = Replace(s, "?", "")
                s = Replace(s, ";", "")
                s = Replace(s, ",", "")

                ' Apostrophes are removed from the href target; for example "Gen_1:3," gives href
                ' '#*LSG_Gen 1:3' and link text "Gen 1:3,".
                sN = Replace(s, "'", "")
                ligne = " <a href = '#*LSG_" & $"{sN}" & "' title = '" & ext & "'>" & $"{texte}" & "</a>"


            Else
                ligne = " " & texte
            End If

            Chaine = Chaine & ligne


        Next
        ' ligne holds each word's piece during the loop and only receives the joined result here,
        ' which returns to the caller through ByRef.
        ligne = Chaine
        frmMain.Info.Text = ""
        frmMain.Refresh()
    End Sub
End Class
