' Stand-in for the chart classes of System.Windows.Forms.DataVisualization.Charting that frmStats
' (FRMSTATS.vb) uses: Mono ships that assembly, but most of its members throw
' NotImplementedException (adding a chart area or a series, SaveImage). Only the members that the
' code calls are here: a chart of one series drawn with System.Drawing as columns, bars, a pie or
' a doughnut, each point labelled by its value (#VALY) or its name (#VALX), and saved as an image.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Bar = 7
        Column = 10
        Pie = 17
        Doughnut = 18
    End Enum

    Public Class ChartArea
        Public Property Name As String = ""
    End Class

    Public Class DataPoint
        Public Property AxisLabel As String = ""
        Public Property YValue As Double
    End Class

    Public Class DataPointCollection
        Inherits Collections.ObjectModel.Collection(Of DataPoint)

        Public Function AddXY(xValue As Object, yValue As Object) As Integer
            Add(New DataPoint With {.AxisLabel = CStr(xValue), .YValue = CDbl(yValue)})
            Return Count - 1
        End Function
    End Class

    Public Class Series
        Public Property Name As String = ""
        Public Property ChartArea As String = ""
        Public ReadOnly Property Points As New DataPointCollection
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property IsValueShownAsLabel As Boolean
        Public Property IsVisibleInLegend As Boolean = True
        Public Property Label As String = ""
        Public Property Font As Font = SystemFonts.DefaultFont
        Public Property Color As Color = Color.Blue
        Public Property ToolTip As String = ""
    End Class

    ''' <summary>Names an element added without a name as the real chart does: "ChartArea1", "Series1"...</summary>
    Public Class ChartNamedElementCollection(Of T)
        Inherits Collections.ObjectModel.Collection(Of T)

        Private ReadOnly prefixe As String

        Public Sub New(prefixe As String)
            Me.prefixe = prefixe
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            Dim element As Object = item
            If element.Name = "" Then element.Name = prefixe & (Count + 1).ToString
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class Chart
        Inherits Control

        Public ReadOnly Property ChartAreas As New ChartNamedElementCollection(Of ChartArea)("ChartArea")
        Public ReadOnly Property Series As New ChartNamedElementCollection(Of Series)("Series")

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dessiner(e.Graphics, ClientRectangle)
        End Sub

        Public Sub SaveImage(imageFileName As String, format As ImageFormat)
            Using image As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
                Using g As Graphics = Graphics.FromImage(image)
                    g.Clear(BackColor)
                    Dessiner(g, New Rectangle(0, 0, image.Width, image.Height))
                End Using
                image.Save(imageFileName.Replace("\"c, Path.DirectorySeparatorChar), format)
            End Using
        End Sub

        Private Shared Function Etiquette(s As Series, p As DataPoint) As String
            If s.Label = "#VALX" Then Return p.AxisLabel
            Return p.YValue.ToString
        End Function

        Private Sub Dessiner(g As Graphics, cadre As Rectangle)
            If Series.Count = 0 OrElse Series(0).Points.Count = 0 Then Exit Sub
            Dim s As Series = Series(0)
            Dim marge As Integer = 30
            Dim zone As New Rectangle(cadre.X + marge, cadre.Y + marge, Math.Max(cadre.Width - 2 * marge, 1), Math.Max(cadre.Height - 2 * marge, 1))
            Dim maximum As Double = Math.Max(s.Points.Max(Function(p) p.YValue), 1)
            Dim n As Integer = s.Points.Count
            Using pinceau As New SolidBrush(s.Color), texte As New SolidBrush(Color.Black)
                Select Case s.ChartType
                    Case SeriesChartType.Pie, SeriesChartType.Doughnut
                        Dim total As Double = Math.Max(s.Points.Sum(Function(p) p.YValue), 1)
                        Dim cote As Integer = Math.Min(zone.Width, zone.Height)
                        Dim disque As New Rectangle(zone.X + (zone.Width - cote) \ 2, zone.Y + (zone.Height - cote) \ 2, cote, cote)
                        Dim angle As Single = -90
                        For i As Integer = 0 To n - 1
                            Dim balayage As Single = CSng(360 * s.Points(i).YValue / total)
                            Using part As New SolidBrush(Color.FromArgb(255, (s.Color.R + 70 * i) Mod 256, (s.Color.G + 110 * i) Mod 256, s.Color.B))
                                g.FillPie(part, disque, angle, balayage)
                            End Using
                            Dim milieu As Double = (angle + balayage / 2) * Math.PI / 180
                            g.DrawString(Etiquette(s, s.Points(i)), s.Font, texte, CSng(disque.X + cote / 2 + Math.Cos(milieu) * cote / 3), CSng(disque.Y + cote / 2 + Math.Sin(milieu) * cote / 3))
                            angle += balayage
                        Next
                        If s.ChartType = SeriesChartType.Doughnut Then g.FillEllipse(Brushes.White, disque.X + cote \ 4, disque.Y + cote \ 4, cote \ 2, cote \ 2)
                    Case SeriesChartType.Bar
                        Dim h As Integer = zone.Height \ n
                        For i As Integer = 0 To n - 1
                            Dim p As DataPoint = s.Points(i)
                            Dim w As Integer = CInt(zone.Width * 0.7 * p.YValue / maximum)
                            g.DrawString(p.AxisLabel, SystemFonts.DefaultFont, texte, cadre.X + 2, zone.Y + i * h + h \ 4)
                            g.FillRectangle(pinceau, zone.X + zone.Width \ 4, zone.Y + i * h + h \ 8, w, h * 3 \ 4)
                            If s.IsValueShownAsLabel Then g.DrawString(Etiquette(s, p), s.Font, texte, zone.X + zone.Width \ 4 + w + 2, zone.Y + i * h + h \ 4)
                        Next
                    Case Else
                        Dim w As Integer = zone.Width \ n
                        For i As Integer = 0 To n - 1
                            Dim p As DataPoint = s.Points(i)
                            Dim h As Integer = CInt((zone.Height - 20) * p.YValue / maximum)
                            g.FillRectangle(pinceau, zone.X + i * w + w \ 8, zone.Bottom - 20 - h, w * 3 \ 4, h)
                            g.DrawString(p.AxisLabel, SystemFonts.DefaultFont, texte, zone.X + i * w, zone.Bottom - 16)
                            If s.IsValueShownAsLabel Then g.DrawString(Etiquette(s, p), s.Font, texte, zone.X + i * w + w \ 4, zone.Bottom - 40 - h)
                        Next
                End Select
            End Using
        End Sub
    End Class

End Namespace
