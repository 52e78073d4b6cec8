' Lets the user choose the search method for the concordance box on frmMain. Each label and button
' pair writes the label's caption into btnMethodeConcordance's text and tooltip, sets a matching
' resource image, hides this form and returns to txtConcordance. The lemma choice also reloads the
' box's autocomplete list from a file, and the atlas choice calls RemplirSuggestionsAtlas. The
' VisibleChanged, Deactivate, close and Escape paths all make frmMain visible and focused again,
' so the main window comes back however this form goes away.
Option Explicit On
Option Strict On
Public Class frmChoixMethodeBLR
    Private Sub frmChoixMethodeBLR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Top is in screen coordinates and is taken from frmMain's height, not its position; for a
        ' main window 900 pixels tall the form opens at Top 550, with Left fixed at 77.
        Me.Top = frmMain.Height - 350
        Me.Left = 77

    End Sub

    ''' <summary>
    ''' Each label shares its body with the button of the same method, so a change to one handler
    ''' must be copied to its pair.
    ''' </summary>
    Private Sub lblC3_Click(sender As Object, e As EventArgs) Handles lblC3.Click
        ' The label caption is the value frmMain receives, so renaming a label changes the method
        ' text shown there.
        frmMain.btnMethodeConcordance.Text = lblC3.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblC3.Text
        frmMain.btnMethodeConcordance.Image = My.Resources.concordance_3
        ' Hiding raises VisibleChanged, which already restores frmMain; the lines below repeat
        ' that restore after the hide.
        Me.Hide()

        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub btnC3_Click(sender As Object, e As EventArgs) Handles btnC3.Click
        frmMain.btnMethodeConcordance.Text = lblC3.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblC3.Text
        frmMain.btnMethodeConcordance.Image = My.Resources.concordance_3
        Me.Hide()

        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub lblP_Click(sender As Object, e As EventArgs) Handles lblP.Click
        frmMain.btnMethodeConcordance.Text = lblP.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblP.Text
        frmMain.btnMethodeConcordance.Image = My.Resources.pericope
        Me.Hide()

        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub btnPericopes_Click(sender As Object, e As EventArgs) Handles btnPericopes.Click
        frmMain.btnMethodeConcordance.Text = lblP.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblP.Text
        frmMain.btnMethodeConcordance.Image = My.Resources.pericope
        Me.Hide()

        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub lblA_Click(sender As Object, e As EventArgs) Handles lblA.Click
        frmMain.btnMethodeConcordance.Text = lblA.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblA.Text

        frmMain.btnMethodeConcordance.Image = My.Resources.atlas
        Me.Hide()
        RemplirSuggestionsAtlas()


        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub btnAtlas_Click(sender As Object, e As EventArgs) Handles btnAtlas.Click
        frmMain.btnMethodeConcordance.Text = lblA.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblA.Text

        frmMain.btnMethodeConcordance.Image = My.Resources.atlas
        RemplirSuggestionsAtlas()
        Me.Hide()


        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub lblBC_Click(sender As Object, e As EventArgs) Handles lblBibli.Click
        frmMain.btnMethodeConcordance.Text = lblBibli.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblBibli.Text
        frmMain.btnMethodeConcordance.Image = My.Resources.nwd
        Me.Hide()

        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub btnPB_Click(sender As Object, e As EventArgs) Handles btnPB.Click
        frmMain.btnMethodeConcordance.Text = lblBibli.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblBibli.Text
        frmMain.btnMethodeConcordance.Image = My.Resources.nwd
        Me.Hide()

        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    ''' <summary>
    ''' Runs when the form appears as well as when it hides, so both transitions bring frmMain back
    ''' and focus its text box.
    ''' </summary>
    Private Sub frmChoixMethodeBLR_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        frmMain.Visible = True
        frmMain.txtConcordance.Focus()
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub lblStrong_Click(sender As Object, e As EventArgs) Handles lblStrong.Click
        frmMain.btnMethodeConcordance.Text = lblStrong.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblStrong.Text
        frmMain.btnMethodeConcordance.Image = My.Resources.concordance_lemmatique
        Me.Hide()
        ' Replaces whatever autocomplete source txtConcordance had with the list of forms.
        AjouterSuggestionFormes()
        frmMain.Visible = True
        frmMain.txtConcordance.Focus()
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub btnStrong_Click(sender As Object, e As EventArgs) Handles btnStrong.Click
        frmMain.btnMethodeConcordance.Text = lblStrong.Text
        frmMain.btnMethodeConcordance.ToolTipText = lblStrong.Text
        frmMain.btnMethodeConcordance.Image = My.Resources.concordance_lemmatique
        Me.Hide()
        AjouterSuggestionFormes()
        frmMain.Visible = True
        frmMain.txtConcordance.Focus()
        frmMain.Show()
        frmMain.Focus()
    End Sub

    ''' <summary>
    ''' The form stays visible on deactivation; only frmMain is brought back and refocused.
    ''' </summary>
    Private Sub frmChoixMethodeBLR_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate

        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    ''' <summary>
    ''' Builds a new collection on each call, so suggestions from an earlier choice are not carried
    ''' over.
    ''' </summary>
    Private Sub AjouterSuggestionFormes()

        Dim file As IO.StreamReader = Nothing
        Dim sncFormes As New AutoCompleteStringCollection
        Dim ligneFormes As String = ""
        Dim fichier As String = ""

        ' Les formes du NT sans accents (fichier 83, "biblos;976;nnsf") sont proposées à la saisie.
        EmplacementDuFichier("83", fichier)
        ' When the file is missing, the loop is skipped and an empty collection is still assigned,
        ' which clears any earlier suggestions.
        If IO.File.Exists(fichier) = True Then
            file = IO.File.OpenText(fichier)
            Do While file.EndOfStream = False
                ligneFormes = file.ReadLine
                ' Keeps the first ';' field, trimmed; the line " logos ;12;x" gives "logos", and a
                ' line without ';' is kept whole.
                ligneFormes = Trim(Split(ligneFormes, ";")(0))
                ' Blank first fields are skipped, so empty lines add nothing.
                If ligneFormes <> "" Then sncFormes.Add(ligneFormes)
            Loop
            file.Close()
        End If

        ' The source is set before the mode and source type, so suggestion lookup starts with the
        ' new list in place.
        frmMain.txtConcordance.AutoCompleteCustomSource = sncFormes
        frmMain.txtConcordance.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        frmMain.txtConcordance.AutoCompleteSource = AutoCompleteSource.CustomSource
    End Sub

    Private Sub btn_CC_Close_Click(sender As Object, e As EventArgs) Handles btn_CC_Close.Click
        Me.Hide()
        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub btn_CC_Close_KeyDown(sender As Object, e As KeyEventArgs) Handles btn_CC_Close.KeyDown

        ' Only Escape hides the form; any other key still runs the frmMain restore below.
        If e.KeyCode = Keys.Escape Then
            Me.Hide()
        End If
        frmMain.txtConcordance.Focus()
        frmMain.Visible = True
        frmMain.Show()
        frmMain.Focus()
    End Sub

    Private Sub frmChoixMethodeBLR_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        frmMain.Visible = True
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
        ' The instance is disposed here, so a closed form cannot be shown again and a new one must
        ' be created.
        Me.Dispose()
    End Sub

End Class
