' Builds interlinear HTML pages for New and Old Testament text and handles two background-worker
' events of the main form. Each parser reads a gloss file and a word/number reference file into
' arrays joined on '@', pairs each reference word with a gloss line ending in the same number, and
' writes ruby markup with the gloss above the word. The result is saved to file location 3 and
' opened in a frmWeb MDI child, after which the children are tiled. The worker handlers update
' status text around a completion call and, for comments, rebuild a caption from a stored
' reference so the load is skipped when a child with that caption is already open.
Imports System.IO
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Xml.Schema
Imports System.Management

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub InterlinearParser_NT()
        Dim tabToDelete() As String = Nothing
        Dim tabRef() As String = Nothing
        Dim strData As String = ""
        Dim strRef As String = ""
        Dim strRefClean As String = ""
        Dim strRubyBefore As String = "<ruby><rb>mot_grec</rb><rt><font color = 'blue'>inter</font></rt></ruby>"
        Dim strBody As String = ""
        Dim strRuby As String = ""
        Dim strTextToEditTemp As String = ""
        Dim strFilePath As String = ""
        ' The path is resolved into strFilePath. The same variable is reused for the reference
        ' file and the output page below.
        fctNavigationGenerale.EmplacementDuFichier(926, strFilePath)
        Dim objReader As New System.IO.StreamReader(strFilePath)
        Try
            Do While objReader.Peek() <> -1
                strData = objReader.ReadLine()
                strData = Trim(strData)
                If strData <> "" Then
                    ' Lines containing ':' and ending in a digit are skipped, as are lines
                    ' starting with a digit (checked next). Only the remaining lines become gloss
                    ' entries.
                    If strData.Contains(":") And IsNumeric(Microsoft.VisualBasic.Right(strData, 1)) Then GoTo nextoneNo
                    strRuby = strData
                    If Not IsNumeric(Mid(strData, 1, 1)) Then
                        strBody = strBody & "@" & strData
                    End If
nextoneNo:
                End If

            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbNewLine + ex.StackTrace)
        End Try
        objReader.Close()
        ' Mid from 2 drops the leading '@'. An empty body still splits into one empty entry.
        If Not strBody = "" Then strBody = Mid(strBody, 2)
        tabToDelete = strBody.Split("@"c)
        strBody = ""
        fctNavigationGenerale.EmplacementDuFichier(924, strFilePath)
        objReader = New System.IO.StreamReader(strFilePath)
        Try
            Do While objReader.Peek() <> -1
                strData = objReader.ReadLine()
                strData = Trim(strData)
                If Not strData = "" Then
                    strBody = strBody & "@" & strData
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbNewLine + ex.StackTrace)
        End Try
        objReader.Close()
        If Not strBody = "" Then strBody = Mid(strBody, 2)
        tabRef = strBody.Split("@"c)
        strData = ""
        strBody = ""
        Dim finiink As Boolean = False

        For Each elem As String In tabRef
            strRef = elem
            ' Doubled commas are collapsed so that the first comma separates the word from its
            ' number. Lines without any comma are dropped.
            strRef = Replace(strRef, ",,", ",")
            If InStr(strRef, ",") = 0 Then Continue For
            strRefClean = Mid(strRef, InStr(strRef, ",") + 1)
            strRef = Mid(strRef, 1, InStr(strRef, ",") - 1)
            strRefClean = Trim(strRefClean)
            For Each elemToDel As String In tabToDelete
                strData = elemToDel

                ' A gloss matches when it ends in ", " plus the number. For example, "in the
                ' beginning, 1722" matches reference "word,1722".
                If Microsoft.VisualBasic.Right(strData, strRefClean.Length + 2) = ", " & strRefClean Then
                    ' The matched entry is removed, so each gloss line is used at most once.
                    ' List.Remove deletes the first equal entry, so a number that appears several
                    ' times takes successive gloss lines in file order.
                    Dim liste As List(Of String) = New List(Of String)(tabToDelete)
                    liste.Remove(strData)
                    tabToDelete = liste.ToArray

                    ' The last space-separated token is cut and the commas are removed. For
                    ' example, "in the beginning, 1722" reversed is "2271 ,gninnigeb eht ni".
                    ' Cutting through the first space leaves ",gninnigeb eht ni", which reverses
                    ' to "in the beginning," and becomes "in the beginning".
                    strData = StrReverse(strData)
                    strData = Mid(strData, InStr(strData, " ") + 1)
                    strData = StrReverse(strData)
                    strData = Replace(strData, ",", "")
                    finiink = True
                    Exit For
                End If
            Next
            ' For a matched word, it is wrapped in an anchor whose tooltip shows the number, and
            ' the gloss goes in the ruby annotation. Unmatched words get "-" as their annotation.
            If finiink = True Then
                strTextToEditTemp = strRubyBefore
                strTextToEditTemp = Replace(strTextToEditTemp, "mot_grec", "<a title = 'Strong = " & strRefClean & "'>" & strRef & "</a>")
                strTextToEditTemp = Replace(strTextToEditTemp, "inter", strData)
                strBody = strBody & " " & strTextToEditTemp
            Else
                strTextToEditTemp = strRubyBefore
                strTextToEditTemp = Replace(strTextToEditTemp, "mot_grec", strRef)
                strTextToEditTemp = Replace(strTextToEditTemp, "inter", "-")
                strBody = strBody & " " & strTextToEditTemp
            End If
            ' The flag is cleared so that the next reference does not inherit this match.
            finiink = False

        Next
        fctNavigationGenerale.EmplacementDuFichier(3, strFilePath)
        ' The font tag is prefixed to the whole body so that every ruby element is rendered in
        ' that face and size.
        Call fctNavigationGenerale.EnregistreCeDocument("<font face = 'Gentium' size = '6'>" & strBody, strFilePath)
        Dim x As New frmWeb
        x.ctlWeb.Navigate(strFilePath)
        Dim theIcon As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        x.Icon = theIcon
        x.MdiParent = Me
        x.Show()
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    ''' <summary>
    ''' Same pipeline as InterlinearParser_NT, with a different reference file and font.
    ''' Colon-bearing gloss lines are kept here. References are processed last to first. Slashes are
    ''' stripped from words. Matched gloss entries stay in the list.
    ''' </summary>
    Private Sub InterlinearParser_AT()
        Dim tabToDelete() As String = Nothing
        Dim tabRef() As String = Nothing
        Dim strData As String = ""
        Dim strRef As String = ""
        Dim strRefClean As String = ""
        Dim strRubyBefore As String = "<ruby><rb>mot_hebreu</rb><rt><font color = 'blue'>inter</font></rt></ruby>"
        Dim strBody As String = ""
        Dim strRuby As String = ""
        Dim strTextToEditTemp As String = ""
        Dim strFilePath As String = ""
        fctNavigationGenerale.EmplacementDuFichier(926, strFilePath)
        Dim objReader As New System.IO.StreamReader(strFilePath)
        Try
            Do While objReader.Peek() <> -1
                strData = objReader.ReadLine()
                strData = Trim(strData)
                If strData <> "" Then
                    strRuby = strData
                    If Not IsNumeric(Mid(strData, 1, 1)) Then
                        strBody = strBody & "@" & strData
                    End If
                End If

            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbNewLine + ex.StackTrace)
        End Try
        objReader.Close()
        If Not strBody = "" Then strBody = Mid(strBody, 2)
        tabToDelete = strBody.Split("@"c)
        strBody = ""
        fctNavigationGenerale.EmplacementDuFichier(925, strFilePath)
        objReader = New System.IO.StreamReader(strFilePath)
        Try
            Do While objReader.Peek() <> -1
                strData = objReader.ReadLine()
                strData = Trim(strData)
                If Not strData = "" Then
                    strBody = strBody & "@" & strData
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbNewLine + ex.StackTrace)
        End Try
        objReader.Close()
        If Not strBody = "" Then strBody = Mid(strBody, 2)
        tabRef = strBody.Split("@"c)
        strData = ""
        strBody = ""
        Dim finiink As Boolean = False

        ' Walking the array backwards means the last reference line is emitted first in the
        ' generated page.
        For i As Integer = UBound(tabRef) To LBound(tabRef) Step -1
            strRef = tabRef(i)
            ' The text after the first comma is the number, and the text before it is the word.
            ' Unlike the NT parser, lines without a comma are not skipped.
            strRefClean = Mid(strRef, InStr(strRef, ",") + 1)
            strRefClean = Trim(strRefClean)
            strRef = Mid(strRef, 1, InStr(strRef, ",") - 1)
            strRef = Trim(strRef)
            strRef = Replace(strRef, "/", "")

            For Each elemToDel As String In tabToDelete
                strData = elemToDel

                ' Matched glosses are not removed here, so every occurrence of a number receives
                ' the first gloss line ending with it.
                If Microsoft.VisualBasic.Right(strData, strRefClean.Length + 2) = ", " & strRefClean Then
                    strData = StrReverse(strData)
                    strData = Mid(strData, InStr(strData, " ") + 1)
                    strData = StrReverse(strData)
                    strData = Replace(strData, ",", "")
                    finiink = True
                    Exit For
                End If
            Next
            ' Markup is built exactly as in the NT parser, with the Hebrew placeholder replaced
            ' instead.
            If finiink = True Then
                strTextToEditTemp = strRubyBefore
                strTextToEditTemp = Replace(strTextToEditTemp, "mot_hebreu", "<a title = 'Strong = " & strRefClean & "'>" & strRef & "</a>")
                strTextToEditTemp = Replace(strTextToEditTemp, "inter", strData)
                strBody = strBody & " " & strTextToEditTemp
            Else
                strTextToEditTemp = strRubyBefore
                strTextToEditTemp = Replace(strTextToEditTemp, "mot_hebreu", strRef)
                strTextToEditTemp = Replace(strTextToEditTemp, "inter", "-")
                strBody = strBody & " " & strTextToEditTemp
            End If
            finiink = False
        Next
        fctNavigationGenerale.EmplacementDuFichier(3, strFilePath)
        fctNavigationGenerale.EnregistreCeDocument("<font face = 'SBL Hebrew' size = '6'>" & strBody, strFilePath)
        Dim x As New frmWeb
        x.ctlWeb.Navigate(strFilePath)
        Dim theIcon As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        x.Icon = theIcon
        x.MdiParent = Me
        x.Show()
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread once bgw_IC finishes.
    ''' </summary>
    Private Sub bgw_IC_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_IC.RunWorkerCompleted
        Infos2.Text = "Consultation des informations contextuelles en cours..."
        ' Refresh repaints the status text before Affiche_InfosContextuelles_AsyncFini runs on
        ' this thread. The completion text is likewise painted immediately afterwards.
        Refresh()
        Affiche_InfosContextuelles_AsyncFini()
        Infos2.Text = "Consultation des informations contextuelles terminée."
        Refresh()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and reads the stored reference before deciding whether to call
    ''' Ajouter_Commentaires_Threading.
    ''' </summary>
    Private Sub bgw_Commentaires_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgw_Commentaires.DoWork
        Dim strFilePath As String = ""
        fctNavigationGenerale.EmplacementDuFichier(934, strFilePath)
        Dim strReference As String = My.Computer.FileSystem.ReadAllText(strFilePath)
        ' The text is reversed so that only the last ':' and the last space before it are split
        ' on, which lets the leading part contain spaces. For example, "1 Jean 3:16" reversed is
        ' "61:3 naeJ 1". That yields livreAinserer "16", chapitreAinserer "3" and versetAinserer
        ' "1 Jean", once each piece is reversed back.
        strReference = StrReverse(strReference)
        Dim livreAinserer As String = strReference
        livreAinserer = Mid(livreAinserer, 1, InStr(livreAinserer, ":") - 1)
        strReference = Mid(strReference, InStr(strReference, ":") + 1, strReference.Length)
        livreAinserer = StrReverse(livreAinserer)
        Dim chapitreAinserer As String = Trim(Mid(strReference, 1, InStr(strReference, " ") - 1))
        chapitreAinserer = StrReverse(chapitreAinserer)
        strReference = Mid(strReference, InStr(strReference, " ") + 1, strReference.Length)
        Dim versetAinserer As String = StrReverse(strReference)
        ' With the example above, the caption becomes "Commentaires : 1 Jean 3:16".
        Dim mafinalPeni As String = "Commentaires : " & versetAinserer & " " & chapitreAinserer & ":" & livreAinserer
        ' MdiChildren is read through Me.Invoke because form controls must be accessed on the UI
        ' thread, not on the worker thread running DoWork.
        Dim dejaOuvert As Boolean = CBool(Me.Invoke(New Func(Of Boolean)(Function()
                                                                           For Each frm As Form In Me.MdiChildren
                                                                               If InStr(frm.Text, mafinalPeni) <> 0 Then Return True
                                                                           Next
                                                                           Return False
                                                                       End Function)))
        ' A child whose title contains the caption counts as already open, so no second copy is
        ' loaded.
        If dejaOuvert Then Exit Sub
        Ajouter_Commentaires_Threading()
    End Sub

End Class
