' Option Compare Text makes the prefix test in txtMot_KeyUp ignore case. The form reads a
' semicolon-separated lemma file into three list boxes whose rows line up by index, with a "*" row
' at index 0 of each. Selecting a row in one list moves the other two to the same index. A typed
' prefix jumps to the first matching row. From the selected row, the form can append a pattern to
' frmRegEx's expression or open frmChoisirMG with a morphological analysis.
Option Compare Text

Public Class frmRegex_LemmeGrec

    Dim table As String() = Nothing

    Private Sub frmAjouter_LemmeGrec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Loading only when the list is empty stops the rows from being added a second time.
        If Me.lstMots.Items.Count <= 0 Then
            Ajouter_Lemmes()

            Me.lstMotsUni.ClearSelected()

            Me.txtMot.Focus()
        End If

    End Sub
    Private Sub Ajouter_Lemmes()

        Dim fichier As String = ""
        ' After this call, fichier holds the path that the StreamReader opens.
        fctNavigationGenerale.EmplacementDuFichier(CStr(84), fichier)
        Dim Mot As String = ""
        Dim ListeDeMots As String = ""
        Dim LeMot As String = ""
        Dim LeLemmeUni As String = ""

        'lire un fichier
        Dim MonFichier As New System.IO.StreamReader(fichier)

        'réinitialiser la liste de mots
        lstMots.Items.Clear()

        'ajouter une astérisque 
        lstMots.Items.Add("*")

        'ajouter une astérisque 
        lstMotsSansAccents.Items.Add("*")

        'ajouter une astérisque 
        lstMotsUni.Items.Add("*")

        ' A line with too few semicolons makes Mid get a length of -1 and throw; the empty Catch
        ' then stops reading, and the rows already added stay.
        Try
            While MonFichier.Peek <> -1

                Mot = MonFichier.ReadLine
                LeMot = Mot

                LeMot = StrReverse(LeMot)
                ' Reversing the line turns its last field into its first, so for "a;b;c;d"
                ' LeLemmeUni becomes "d".
                LeLemmeUni = Mid(LeMot, 1, InStr(LeMot, ";") - 1)
                LeLemmeUni = StrReverse(LeLemmeUni)

                ' These steps take the second-to-last field, so "a;b;c;d" gives "c".
                LeMot = Mid(LeMot, InStr(LeMot, ";") + 1)
                LeMot = Mid(LeMot, 1, InStr(LeMot, ";") - 1)
                LeMot = StrReverse(LeMot)

                ' Mot is the second field, "b" in the same example.
                Mot = Mid(Mot, InStr(Mot, ";") + 1)
                Mot = Mid(Mot, 1, InStr(Mot, ";") - 1)

                ' ajouter le mot à la liste de mots
                ' add the word to the list of words
                lstMots.Items.Add(LeMot)
                lstMotsSansAccents.Items.Add(Mot)
                lstMotsUni.Items.Add(LeLemmeUni)

                ' table gets no "*" entry, so its indexes run one behind the list rows; KeyUp gets
                ' the row by text rather than by index.
                ListeDeMots += "," & Mot
            End While


        Catch ex As Exception

        End Try

        'fermer le lecteur du fichier
        'Close the file reader
        MonFichier.Close()

        ' Drops the leading comma. An empty file leaves table as a single empty string.
        ListeDeMots = Mid(ListeDeMots, 2)
        table = ListeDeMots.Split(",")

    End Sub

    Private Sub txtMot_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMot.KeyUp

        Dim mot As String = Me.txtMot.Text
        Dim Entree As Integer = 0

        For Each element As String In table
            ' Setting Text selects the first row with that text, so duplicate words always lead to
            ' the earliest row.
            If Mid(element, 1, mot.Length) = mot Then
                lstMotsSansAccents.Text = element
                Entree = lstMotsSansAccents.SelectedIndex
                lstMots.SelectedIndex = Entree
                lstMotsUni.SelectedIndex = Entree
                Exit For
            End If
        Next
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim mot As String = Me.lstMots.Text
        Me.Hide()
        ' A count of 1 replaces only the first of each character: "a(b)" becomes "a.b.".
        mot = Replace(mot, ")", ".", , , 1)
        mot = Replace(mot, "(", ".", , , 1)
        mot = Replace(mot, "/", ".", , , 1)
        mot = Replace(mot, "|", ".", , , 1)
        mot = Replace(mot, "*", ".", , , 1)
        frmRegEx.txtExpression.Text += mot & "@."

        Call frmRegEx.FocusExpression()
        Me.Close()

        ' Utilisé pour le bug de l'ouverture de frmPhrase
        frmMain.Activate()
        frmDonnees.Activate()
        frmRegEx.Activate()
    End Sub

    Private Sub btnMorpho_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMorpho.Click
        Dim mot As String = Me.lstMotsSansAccents.Text
        Dim ligne As String = ""
        Dim description As String = ""

        If mot = "" Then
            Exit Sub
        End If
        Me.Hide()
        Dim unMot As String = mot
        ' The second field is analysed, but lblMot shows the lstMots text of the same row.
        Call fctAnalyseMorphologique.AnalyseGrec_LemmeToCode(unMot, "", ligne, description)

        frmChoisirMG.lblMot.Font = New System.Drawing.Font("SPIonic", "14")
        frmChoisirMG.lblTypeDeMot.Text = Mid(ligne, 1, 1)
        Call Mid(ligne, 1, 2)


        frmChoisirMG.lblTypeDeMot.Text = Mid(ligne, 1, 1)
        frmChoisirMG.lblMot.Text = lstMots.Text

        Dim nToolTip As New ToolTip
        nToolTip.SetToolTip(frmChoisirMG.lblMot, description)

        frmChoisirMG.Text = "Regex"
        frmChoisirMG.ShowDialog()
        ' ShowDialog blocks until the dialog closes, so the tooltip lives as long as the dialog.
        nToolTip.Dispose()
        ' Closed as btnAdd does: under Mono the hidden window stays disabled after the dialog.
        Me.Close()
    End Sub

    Private Sub lstMots_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMots.SelectedIndexChanged
        Dim Entree As Integer = lstMots.SelectedIndex
        lstMotsSansAccents.SelectedIndex = Entree
        lstMotsUni.SelectedIndex = Entree
    End Sub
    Private Sub lstMotsUni_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMotsUni.SelectedIndexChanged
        lstMots.SelectedIndex = lstMotsUni.SelectedIndex
        lstMotsSansAccents.SelectedIndex = lstMotsUni.SelectedIndex
    End Sub
    Private Sub lstMotsUni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMotsUni.Click
        Dim Entree As Integer = lstMotsUni.SelectedIndex
        lstMots.SelectedIndex = Entree
        lstMotsSansAccents.SelectedIndex = Entree
        Dim Mot As String = lstMotsSansAccents.Text
        ' Puts the selected row's second field into the search box.
        txtMot.Text = Mot
    End Sub
End Class
