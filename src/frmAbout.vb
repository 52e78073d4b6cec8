' Fills an About dialog with build, system, memory, screen, network and user details, and shows a
' presentation or licence text in an embedded browser. Loading calls Lecture_frmAbout, which
' gathers system details in one guarded block, then reads a text file, prefixes it, saves it
' through EnregistreCeDocument and navigates the browser to the saved copy. LinkLabel4 repeats
' that step and uses its own caption to choose the text. Option Compare Text makes the caption and
' placeholder comparisons case-insensitive.
Option Compare Text

Imports System.Management

Public NotInheritable Class frmAbout

	Public Sub frmAbout_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		Lecture_frmAbout()
	End Sub

	Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
		Process.Start("mailto:contact@auteur-logiciel.example?Subject=BibleParser")
	End Sub

	Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
		Process.Start("http://www.site-officiel.example")
	End Sub

	Private Sub LinkLabel3_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
		Process.Start("http://www.auteur-logiciel.example/blog")
	End Sub

	Private Sub frmAbout_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
		If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Enter Then
			Close()
			Me.Dispose()
		End If
	End Sub

	Public Sub Lecture_frmAbout()

		Try

			LabelCopyright.Text = My.Application.Info.Copyright & ", by " & "Jean Dupont"

			' Version de Bible Parser
			LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.Major.ToString() & "." & My.Application.Info.Version.Minor.ToString() & "." & My.Application.Info.Version.Build)

			'System d'exploitation et distribution
			lblOSUser.Text = My.Computer.Info.OSFullName & vbNewLine & My.Computer.Info.OSPlatform & " " & My.Computer.Info.OSVersion.ToString

			' Nom de la machine
			lblNamePC.Text = "PC : " & My.Computer.Name.ToString

			Dim is64Bitsysteme As Boolean = Environment.Is64BitOperatingSystem
			Dim proc As String = ""
			' The searcher is created early but queried only at the end; its Using spans the
			' remaining steps so it is disposed even if one of them throws.
			Using processorName As ManagementObjectSearcher = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_Processor")
			Dim is64BitProcess As Boolean = Environment.Is64BitProcess
			Dim l As String = ""

			If is64BitProcess Then
				l = "*"
			Else
				l = ""
			End If

			' proc ends as "64 bits*" for a 64-bit process on a 64-bit OS, "64 bits" for a 32-bit
			' process there, and "32 bits" otherwise.
			If is64Bitsysteme Then
				proc = "64 bits"
			Else
				proc = "32 bits"
			End If
			proc = proc & l

			Dim Pro As Integer = Environment.ProcessorCount

			' Mémoire physique
			Dim Tmem As Integer = Int(Val(My.Computer.Info.TotalPhysicalMemory) / (1024 * 1024)) ' La mémoire physique totale, en Mo
			' Tmem divides the byte count by 1,048,576 and Int drops the fraction, so
			' 8,589,934,592 bytes displays as 8192 Mo.
			lblMemoirePhysique.Text = "Mémoire physique totale : " & Tmem.ToString & " Mo"
			Dim [Lib] As Integer = Int(Val(My.Computer.Info.AvailablePhysicalMemory) / (1024 * 1024)) ' La mémoire physique disponible, en Mo
			lblMemoirePhysiqueDispo.Text = "Mémoire physique disponible : " & [Lib].ToString & " Mo"

			' Résolution de l'écran
			Dim TailleEcran As Short = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
			Dim TailleEcranV As Short = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
			Dim t As String = "Résolution (H/V) : " & TailleEcran.ToString & " x " & TailleEcranV.ToString
			lblEcran.Text = t.ToString

			' Présence d'une connexion Internet
			Dim bInternet As Boolean = My.Computer.Network.IsAvailable
			Dim sInternet As String = ("")
			If bInternet = True Then
				sInternet = "Disponible"
			Else
				sInternet = "Indisponible"
			End If
			lblInternet.Text = "Internet : " & sInternet

			' Le processeur utilisé
			lblUserProcessor.Text = "Processeur : " & Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE") & " (" & proc & ")"

			' Le nom de l'utilisateur
			Dim UserName As String = Environment.UserName
			lblNameUser.Text = "Utilisateur : " & UserName

			Using processorList As ManagementObjectCollection = processorName.Get()
			For Each baseBoard As ManagementObject In processorList
				' Each processor returned overwrites the "PC :" text set earlier, so the label
				' ends with the last processor's name and core count; with no results the machine
				' name stays.
				lblNamePC.Text = baseBoard("Name") & ", " & baseBoard("NumberOfCores") & " coeurs"
			Next baseBoard
			End Using
			End Using

		Catch err As Exception
			' A failure anywhere above lands here; labels still showing their designer placeholder
			' were never filled, so they are hidden instead.
			If lblOSUser.Text = "lblOS_User" Then lblOSUser.Visible = False
			If lblNameUser.Text = "Name_User" Then lblNameUser.Visible = False
			If lblUserProcessor.Text = "User_Processor" Then lblUserProcessor.Visible = False
			If lblMemoirePhysique.Text = "Machine_MemoirePhysique" Then lblMemoirePhysique.Visible = False
			If lblMemoirePhysiqueDispo.Text = "Machine_MemoirePhysiqueDispo" Then lblMemoirePhysiqueDispo.Visible = False
			If lblEcran.Text = "Ecran_Resolution" Then lblEcran.Visible = False
			If lblInternet.Text = "Internet_Disponible" Then lblInternet.Visible = False
		End Try

		Dim cheminFichier As String = ""
		' Kept apart from the block above so the text still loads when a system query fails;
		' errors here, such as an unreadable file, are swallowed.
		Try
			' EmplacementDuFichier fills cheminFichier by reference, and the same variable is
			' reused for the output path, so the read must finish first.
			EmplacementDuFichier(627, cheminFichier)

			Dim r As IO.StreamReader = New IO.StreamReader(cheminFichier)
			Dim t As String = ""
			t = r.ReadToEnd
			r.Close()

			EmplacementDuFichier(3, cheminFichier)
			' The text gets a justified Gentium paragraph prefix, and the browser shows the saved
			' copy rather than the source file.
			EnregistreCeDocument("<p align = 'justify'><font face = 'Gentium' size = '3'>" & t, cheminFichier)
			ctlWeb.Navigate(cheminFichier)

		Catch err As Exception
		End Try

	End Sub

	Private Sub LinkLabel4_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked

		Dim cheminFichier As String = ""

		' The caption doubles as state: while it offers the licence, a click shows the licence
		' with scroll bars and relabels the link to offer the presentation; the other branch
		' restores the presentation without scroll bars.
		If LinkLabel4.Text = "Consulter la Licence" Then
			EmplacementDuFichier(629, cheminFichier)
			Dim r As IO.StreamReader = New IO.StreamReader(cheminFichier)
			Dim t As String = ""
			t = r.ReadToEnd
			r.Close()

			EmplacementDuFichier(3, cheminFichier)
			EnregistreCeDocument("<p align = 'justify'><font face = 'Gentium' size = '3'>" & t, cheminFichier)
			ctlWeb.Navigate(cheminFichier)
			ctlWeb.ScrollBarsEnabled = True
			LinkLabel4.Text = "Consulter la Présentation"
		Else
			EmplacementDuFichier(627, cheminFichier)
			Dim r As IO.StreamReader = New IO.StreamReader(cheminFichier)
			Dim t As String = ""
			t = r.ReadToEnd
			r.Close()

			EmplacementDuFichier(3, cheminFichier)
			EnregistreCeDocument("<p align = 'justify'><font face = 'Gentium' size = '3'>" & t, cheminFichier)
			ctlWeb.Navigate(cheminFichier)
			LinkLabel4.Text = "Consulter la Licence"
			ctlWeb.ScrollBarsEnabled = False
		End If

	End Sub

End Class
