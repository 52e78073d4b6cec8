' A lookup form whose window title picks one of two modes: a language dictionary or a reference
' search. On load it fills the word suggestions and shows a file in the embedded browser. While
' the user types, it rebuilds the suggestions, saves them to a file and displays that file. Enter
' passes the trimmed word to Ajouter_Visuels_References and closes the form.
Partial Public Class frmReferences

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmReferences_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            ' Escape only hides the form, so its text and page are still there when it is shown
            ' again.
            Me.Visible = False
        End If

    End Sub
    Public Sub frmReferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim EmplacementFichier As String = ""
        Me.txtMot.AutoCompleteCustomSource.Clear()
        Dim sSugg As String = ""

        ' The mode comes from the title text, so the title must be set to one of these exact
        ' strings before Load runs.
        Select Case Me.Text

            Case "Dictionnaires linguistiques", "Dictionnaires linguistiques / Request Builder"
                '----------- Remplir les suggestions (mots) ------------
                RemplirSuggestionsDictionnaires()

                EmplacementDuFichier(CStr(196), EmplacementFichier)


            Case "Recherche de Références Anglaises"
                '----------- Remplir les suggestions (mots) ------------
                RemplirSuggestionsEncy(sSugg)

                EmplacementDuFichier(CStr(283), EmplacementFichier)

            Case "Recherche de Références"
                '----------- Remplir les suggestions (mots) ------------
                RemplirSuggestionsEncy(sSugg)

                EmplacementDuFichier(CStr(182), EmplacementFichier)

            ' With any other title, no suggestions are filled and the browser stays empty.
            Case Else
                Exit Sub
        End Select



        Me.web.Navigate(EmplacementFichier)

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMot.KeyDown

        If e.KeyCode = Keys.Escape Then
            ' Escape in the text box hides frmNew, not this form.
            My.Forms.frmNew.Visible = False
        End If

        If e.KeyCode = Keys.Enter Then

            Dim sLanguageD As String = ""

            sLanguageD = Trim(Me.txtMot.Text)

            Ajouter_Visuels_References(sLanguageD)


            ' The form is closed and disposed here, whereas Escape only hides it.
            Me.Close()
            Me.Dispose()
        End If

    End Sub

    Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.TextChanged
        ' Any error in this handler is ignored, and execution continues with the next line.
        On Error Resume Next
        My.Forms.frmNew.Visible = False

        Dim EmplacementFichier As String = ""
        Dim MotCherche As String = ""
        MotCherche = Me.txtMot.Text

        ' Rebuilding waits for at least four characters and a trailing space: "chat" stops here,
        ' but "chat " goes on.
        If Me.txtMot.Text.Length < 4 Then
            Exit Sub
        End If

        If Strings.Right(Me.txtMot.Text, 1) <> " " Then
            Exit Sub
        End If

        Dim mot As String = ""

        Select Case Me.Text
            Case "Dictionnaires linguistiques", "Dictionnaires linguistiques / Request Builder"
                EmplacementDuFichier(CStr(196), EmplacementFichier)

                If InStr(MotCherche, " ") = 0 Then
                    Exit Sub
                End If


                MotCherche = Trim(MotCherche)

                ' The trimmed word goes in, and mot receives the text that is saved and shown
                ' below.
                RemplirSuggestions_frmReferences_Dict(MotCherche, mot)
            Case "Recherche de Références", "Recherche de Références Anglaises"
                ' Refresh repaints the status text at once, because building the suggestions runs
                ' on the UI thread.
                My.Forms.frmMain.Info.Text = "Initialisation de l'auto-complétion..."
                My.Forms.frmMain.Refresh()

                RemplirSuggestionsEncy(mot)
                My.Forms.frmMain.Info.Text = "Recherche de Références"
                My.Forms.frmMain.Refresh()

        End Select


        ' In both modes, mot is written to the file for code 3, and that file replaces the page
        ' loaded by Load.
        EmplacementDuFichier(CStr(3), EmplacementFichier)
        EnregistreCeDocument(mot, EmplacementFichier)

        Me.web.Navigate(EmplacementFichier)

    End Sub

    Private Sub frmReferences_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
