' Lets the user build a list of preferred entries from a full list. On load, the form's caption
' picks a file pair: files 854 and 855 for the Exégèse caption, and files 856 and 857 for any
' other caption. The full list fills lst_Nominale and the saved preferences fill lst_Pref. Clicks
' move entries into or out of lst_Pref, and closing the form writes lst_Pref back to the
' preference file. Option Compare Text makes the caption comparisons case-insensitive.
Option Compare Text
Public Class frmPersonnaliser
    Private Sub frmPersonnaliser_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim Chemin As String = ""
        Dim Info As New ToolTip
        frmOptions.Visible = False
        Info.SetToolTip(lst_Nominale, "Cliquez sur un élément pour l'ajouter à vos préférences")
        Info.SetToolTip(lst_Pref, "Cliquez sur un élément pour le retirer de vos préférences")
        Info.SetToolTip(PictureBox3, "Effacer la liste des préférences")
        Info.SetToolTip(PictureBox2, "Tout sélectionner")

        ' The Commentaires branch and the Else branch load the same files, so any caption other
        ' than Exégèse behaves like Commentaires.
        If Text = "Personnaliser Bible Parser : Exégèse" Then
            'Choix des dictionnaires du dictionnaire
            EmplacementDuFichier(854, Chemin)
            lst_Nominale.Items.Clear()
            Dim AddTo() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Nominale.Items.AddRange(AddTo)
            EmplacementDuFichier(855, Chemin)
            lst_Pref.Items.Clear()
            Dim AddTo2() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Pref.Items.AddRange(AddTo2)

        ElseIf Text = "Personnaliser Bible Parser : Commentaires" Then
            'Choix des dictionnaires du dictionnaire
            EmplacementDuFichier(856, Chemin)
            lst_Nominale.Items.Clear()
            Dim AddTo() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Nominale.Items.AddRange(AddTo)
            EmplacementDuFichier(857, Chemin)
            lst_Pref.Items.Clear()
            Dim AddTo2() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Pref.Items.AddRange(AddTo2)

        Else
            'Choix des dictionnaires du dictionnaire
            EmplacementDuFichier(856, Chemin)
            lst_Nominale.Items.Clear()
            Dim AddTo() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Nominale.Items.AddRange(AddTo)
            EmplacementDuFichier(857, Chemin)
            lst_Pref.Items.Clear()
            Dim AddTo2() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Pref.Items.AddRange(AddTo2)
        End If

    End Sub

    ''' <summary>
    ''' Each selection change appends the selected text without checking lst_Pref, so choosing an
    ''' entry that is already preferred adds a duplicate. The entry stays in lst_Nominale.
    ''' </summary>
    Private Sub lst_Nominale_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lst_Nominale.SelectedIndexChanged
        Dim Texte As String
        Texte = lst_Nominale.Text
        lst_Pref.Items.Add(Texte)
        lst_Nominale.Focus()
    End Sub

    Private Sub lst_Pref_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lst_Pref.SelectedIndexChanged
        Dim Texte As String
        Texte = lst_Pref.Text
        ' Items.Remove deletes only the first entry equal to the selected text.
        lst_Pref.Items.Remove(Texte)
    End Sub

    Private Sub frmPersonnaliser_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Chemin As String = ""
        ' The save target follows the same caption rule as the load, so preferences go back to the
        ' file they were read from.
        If Text = "Personnaliser Bible Parser : Exégèse" Then
            EmplacementDuFichier(855, Chemin)
        Else
            EmplacementDuFichier(857, Chemin)
        End If

        Dim Textea As String = ""
        Dim Texte As String = ""
        ' Each item is prefixed with vbCrLf. Items A and B give CRLF A CRLF B, and Mid from
        ' position 3 drops the leading pair to leave A CRLF B. An empty list saves an empty
        ' string.
        For Each Element As Object In lst_Pref.Items
            Textea = Element.ToString
            Texte = Texte & vbCrLf & Textea
        Next
        If Not Texte = "" Then
            Texte = Mid(Texte, 3)
        End If
        EnregistreCeDocument(Texte, Chemin)
    End Sub

    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click
        ' Selecting all replaces the preferences with every line of the full-list file (854 or
        ' 856). The file is re-read from disk instead of being copied from lst_Nominale.
        If Text = "Personnaliser Bible Parser : Exégèse" Then
            'Choix des dictionnaires du dictionnaire
            Dim Chemin As String = ""
            EmplacementDuFichier(854, Chemin)
            lst_Pref.Items.Clear()
            Dim AddTo() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Pref.Items.AddRange(AddTo)

        ElseIf Text = "Personnaliser Bible Parser : Commentaires" Then
            'Choix des dictionnaires du dictionnaire
            Dim Chemin As String = ""
            EmplacementDuFichier(856, Chemin)
            lst_Pref.Items.Clear()
            Dim AddTo() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Pref.Items.AddRange(AddTo)

        Else
            Dim Chemin As String = ""
            EmplacementDuFichier(856, Chemin)
            lst_Pref.Items.Clear()
            Dim AddTo() As String = System.IO.File.ReadAllLines(Chemin)
            lst_Pref.Items.AddRange(AddTo)
        End If
    End Sub

    ''' <summary>
    ''' Only the on-screen list is cleared. The preference file is overwritten when the form closes.
    ''' </summary>
    Private Sub PictureBox3_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox3.Click
        lst_Pref.Items.Clear()
    End Sub
End Class
