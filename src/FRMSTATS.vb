' Builds Chart controls from "label,value" text, either read from a file the navigation helper
' locates or passed in as an array. Each chart is docked in this form and saved as a bitmap under
' tools\tmp, named after the stat type. Both public methods add a new chart on each call rather
' than replacing one. Option Compare Text makes every = string test case-insensitive, so a
' typestat of "Camembert" still picks the pie chart.
Option Compare Text

Imports System.Management

Public Class frmStats

    Public Sub AfficherStats(ByVal typestat As String)

        Dim chartStatF As New System.Windows.Forms.DataVisualization.Charting.Chart
        Dim MyChArea As New System.Windows.Forms.DataVisualization.Charting.ChartArea
        chartStatF.ChartAreas.Add(MyChArea)
        Dim mySeries As New System.Windows.Forms.DataVisualization.Charting.Series


        Dim empl As String = ""
        fctNavigationGenerale.EmplacementDuFichier("58", empl)
        ' Each non-empty line must be "label,value". A line without a comma gives Mid a negative
        ' length and throws, which ends the loop but keeps the points already read.
        Dim f As New System.IO.StreamReader(empl)
        Dim Ligne As String = ""


        Dim Index As String = ""
        Dim Valeur As Integer = 0
        Try
            Do While f.Peek <> -1
                Ligne = f.ReadLine
                If Ligne <> "" Then
                    Index = Mid(Ligne, 1, InStr(Ligne, ",", CompareMethod.Text) - 1)
                    ' Val reads the leading number after the first comma and stops at other text,
                    ' so "mot,12 fois" gives X "mot" and Y 12, while a non-numeric value gives 0.
                    Valeur = CInt(Val(Mid(Ligne, InStr(Ligne, ",", CompareMethod.Text) + 1, Ligne.Length)))
                    mySeries.Points.AddXY(Index, Valeur)
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        Finally
            ' Finally closes the reader even when parsing threw.
            f.Close()
        End Try
        ' Must match the name the chart area added above carries, or the series has no area to
        ' draw in.
        mySeries.ChartArea = "ChartArea1"
        chartStatF.Series.Add(mySeries)
        chartStatF.Location = New System.Drawing.Point(15, 45)
        chartStatF.Size = New System.Drawing.Size(360, 260)
        chartStatF.Series.Item(0).IsValueShownAsLabel = True
        chartStatF.Series.Item(0).IsVisibleInLegend = True
        ' With text comparison both InStr tests give the same answer. Y-value labels in Gentium
        ' are used unless the stats button tooltip contains "emplois" in any case, which switches
        ' to X labels in the Hebrew font.
        If InStr(frmMain.btnStats.ToolTipText, "emplois", CompareMethod.Text) = 0 Or InStr(frmMain.btnStats.ToolTipText, "Emplois", CompareMethod.Text) = 0 Then
            chartStatF.Series.Item(0).Label = "#VALY"
            chartStatF.Series.Item(0).Font = New Font("Gentium", 12)
        Else
            chartStatF.Series.Item(0).Label = "#VALX"
            chartStatF.Series.Item(0).Font = New Font("SBL Hebrew", 14)
        End If

        Me.Controls.Add(chartStatF)

        chartStatF.Dock = DockStyle.Fill


        chartStatF.Series.Item(0).Color = System.Drawing.Color.Blue
        ' Chart keywords are filled in per point on hover; for example, a point with Y 12 in a
        ' total of 48 shows a percentage of 25.
        chartStatF.Series.Item(0).ToolTip = "#VALX : #VALY" + Chr(13) + Chr(10) + "Pourcentage : #PERCENT" + Chr(13) + Chr(10) + "Total : #TOTAL, Minimum : #MIN, Maximum : #MAX"

        ' Without either keyword in the tooltip the series keeps the chart's default type.
        If InStr(frmMain.btnStats.ToolTipText, "emplois", CompareMethod.Text) <> 0 Or InStr(frmMain.btnStats.ToolTipText, "Emplois", CompareMethod.Text) <> 0 Then chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
        If InStr(frmMain.btnStats.ToolTipText, "equiv", CompareMethod.Text) <> 0 Or InStr(frmMain.btnStats.ToolTipText, "equiv", CompareMethod.Text) <> 0 Then chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie

        Try
            ' The file name comes only from typestat, and any save error is dropped.
            chartStatF.SaveImage(My.Application.Info.DirectoryPath + "\tools\tmp\" + typestat + ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        Catch ex As Exception

        End Try

    End Sub

    Public Sub AfficherStats_Personnalise(ByVal donnees() As String, ByVal typestat As String, ByVal mot As String, ByVal afficher As Boolean)

        If afficher = False Then Me.Visible = False Else Me.Visible = True

        Dim chartStatF As New System.Windows.Forms.DataVisualization.Charting.Chart
        Dim MyChArea As New System.Windows.Forms.DataVisualization.Charting.ChartArea
        chartStatF.ChartAreas.Add(MyChArea)
        Dim mySeries As New System.Windows.Forms.DataVisualization.Charting.Series

        Dim Contenu As String = ""
        Dim Index As String = ""
        Dim Valeur As Integer = 0

        ' Hides the form whatever afficher says while the chart is built; Show near the end
        ' reveals it again when afficher is True.
        Me.Visible = False
        Try

            For i As Integer = LBound(donnees) To UBound(donnees)
                Contenu = donnees(i)
                Index = Mid(Contenu, 1, InStr(Contenu, ",", CompareMethod.Text) - 1)
                Valeur = CInt(Val(Mid(Contenu, InStr(Contenu, ",", CompareMethod.Text) + 1, Contenu.Length)))
                Index = Trim(Index)
                ' Entries may also come as "value,label". A numeric first field swaps the roles,
                ' so "12,mot_clé" gives Y 12 and X "mot clé" once the replacements below run. An
                ' exception in any entry ends the loop and keeps earlier points.
                If IsNumeric(Index) Then
                    Valeur = CInt(Index)
                    Index = Mid(Contenu, InStr(Contenu, ",", CompareMethod.Text) + 1, Contenu.Length)
                End If
                Index = Replace(Index, Chr(10), "")
                Index = Replace(Index, "_", " ")
                mySeries.Points.AddXY(Index, Valeur)
            Next
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        End Try
        mySeries.ChartArea = "ChartArea1"
        chartStatF.Series.Add(mySeries)
        chartStatF.Location = New System.Drawing.Point(15, 45)
        chartStatF.Size = New System.Drawing.Size(360, 260)
        chartStatF.Series.Item(0).IsValueShownAsLabel = True
        chartStatF.Series.Item(0).IsVisibleInLegend = True
        chartStatF.Series.Item(0).Label = "#VALY"
        chartStatF.Series.Item(0).Font = New Font("Gentium", 12)

        Me.Controls.Add(chartStatF)

        chartStatF.Dock = DockStyle.Fill


        chartStatF.Series.Item(0).Color = System.Drawing.Color.Blue
        chartStatF.Series.Item(0).ToolTip = "#VALX : #VALY" + Chr(13) + Chr(10) + "Pourcentage : #PERCENT" + Chr(13) + Chr(10) + "Total : #TOTAL, Minimum : #MIN, Maximum : #MAX"

        ' These tests run in order, and later ones overwrite earlier settings. An unlisted
        ' typestat keeps the default chart type and Y-value labels, while the stats_ types and
        ' corpus set their own labels.
        If typestat = "camembert" Then chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
        If typestat = "emplois" Then chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie

        If typestat = "barre" Then chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Bar
        If typestat = "stats" Then chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Bar

        If typestat = "stats_equiv" Then chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
        If typestat = "corpus" Then chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Doughnut

        If typestat = "stats_emplois" Then
            chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
            chartStatF.Series.Item(0).Label = "#VALX"
        End If
        If typestat = "stats_formes" Then
            chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Doughnut
            chartStatF.Series.Item(0).Label = "#VALX"
        End If
        If typestat = "stats_instances" Then
            chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Column
            chartStatF.Series.Item(0).Label = "#VALY"
        End If
        If typestat = "stats_equiv" Then
            chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
            chartStatF.Series.Item(0).Label = "#VALX"
        End If
        If typestat = "corpus" Then
            chartStatF.Series.Item(0).ChartType = DataVisualization.Charting.SeriesChartType.Doughnut
            chartStatF.Series.Item(0).Label = "#VALX"
        End If

        Try
            chartStatF.SaveImage(My.Application.Info.DirectoryPath + "\tools\tmp\" + typestat + ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        End Try


        ' When not displayed, the form is closed and disposed right after saving, so the bitmap is
        ' the only lasting result.
        If afficher = True Then
            Me.Show()
        Else
            Me.Close()
            Me.Dispose()
        End If

    End Sub

    Private Sub frmStats_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmStats_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Mono's ShowDialog disables every open form, this one too once Show() has opened it, and
        ' a disabled form ignores Close.
        If Me.Modal And Me.Visible Then Me.Enabled = True
    End Sub
End Class
