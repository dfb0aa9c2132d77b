' Stands in for System.Windows.Forms.DataVisualization.Charting (Mono's assembly throws NotImplementedException as
' soon as a Series is added). Only the members the forms use: a plain chart control that draws each series' points
' and lines on axes scaled to the data, or to the minimum/maximum set, with tick labels and the legend at the bottom.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Point
        Line
    End Enum

    Public Enum Docking
        Bottom
    End Enum

    Public Class DataPoint
        Friend ReadOnly X, Y As Double
        Public Sub New(xValue As Double, yValue As Double)
            X = xValue
            Y = yValue
        End Sub
    End Class

    ' A limit left at NaN is taken from the data.
    Public Class Axis
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Legend
        Public Property Name As String
        Public Property Docking As Docking
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property Legend As String
        Public Property ChartType As SeriesChartType
        Public Property Color As Color
        Public Property IsVisibleInLegend As Boolean = True
        Public Property LegendText As String = ""
        Public ReadOnly Property Points As New Collection(Of DataPoint)
    End Class

    ' All series are drawn in the first chart area; the legend, when the chart has one, lists the series shown in it.
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As Collection(Of ChartArea) = New Elenco(Of ChartArea)(Me)
        Public ReadOnly Property Legends As Collection(Of Legend) = New Elenco(Of Legend)(Me)
        Public ReadOnly Property Series As Collection(Of Series) = New Elenco(Of Series)(Me)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackColor = Color.White
        End Sub

        ' The chart is drawn from its collections at paint time, so there is nothing to hold back during initialization.
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim area = If(ChartAreas.Count > 0, ChartAreas(0), New ChartArea)
            Dim punti = Series.SelectMany(Function(s) Validi(s))
            Dim xMin, xMax, xPasso, yMin, yMax, yPasso As Double
            Scala(area.AxisX, punti.Select(Function(p) p.X), xMin, xMax, xPasso)
            Scala(area.AxisY, punti.Select(Function(p) p.Y), yMin, yMax, yPasso)

            ' Legend entries flow left to right and wrap onto new rows at the chart's width.
            Dim voci = If(Legends.Count > 0, Series.Where(Function(s) s.IsVisibleInLegend).ToList(), New List(Of Series))
            Dim posizioni As New List(Of PointF)
            Dim hRiga = Font.Height + 4, x = 10.0F, y = 0.0F
            For Each s In voci
                Dim w = 34 + g.MeasureString(s.LegendText, Font).Width
                If x + w > Width - 10 AndAlso x > 10 Then x = 10 : y += hRiga
                posizioni.Add(New PointF(x, y))
                x += w
            Next
            Dim hLegenda = If(voci.Count > 0, y + hRiga + 6, 0)

            Dim etichetteY = Enumerable.Range(0, CInt(Math.Round((yMax - yMin) / yPasso)) + 1).Select(Function(i) yMin + i * yPasso)
            Dim sinistra = 8 + etichetteY.Max(Function(v) g.MeasureString(v.ToString("G6"), Font).Width)
            Dim r As New RectangleF(sinistra, 10, Width - sinistra - 20, Height - hLegenda - Font.Height - 20)
            If r.Width <= 0 OrElse r.Height <= 0 Then Exit Sub
            Dim px = Function(v As Double) CSng(r.Left + (v - xMin) / (xMax - xMin) * r.Width)
            Dim py = Function(v As Double) CSng(r.Bottom - (v - yMin) / (yMax - yMin) * r.Height)

            For i = 0 To CInt(Math.Round((xMax - xMin) / xPasso))
                Dim v = xMin + i * xPasso, t = v.ToString("G6")
                g.DrawLine(Pens.LightGray, px(v), r.Top, px(v), r.Bottom)
                g.DrawString(t, Font, Brushes.Black, px(v) - g.MeasureString(t, Font).Width / 2, r.Bottom + 3)
            Next
            For Each v In etichetteY
                Dim t = v.ToString("G6"), sz = g.MeasureString(t, Font)
                g.DrawLine(Pens.LightGray, r.Left, py(v), r.Right, py(v))
                g.DrawString(t, Font, Brushes.Black, r.Left - sz.Width - 3, py(v) - sz.Height / 2)
            Next
            g.DrawRectangle(Pens.Black, r.X, r.Y, r.Width, r.Height)

            g.SetClip(RectangleF.Inflate(r, 4, 4))
            For Each s In Series
                Disegna(g, s, Validi(s).Select(Function(p) New PointF(px(p.X), py(p.Y))).ToArray())
            Next
            g.ResetClip()

            For i = 0 To voci.Count - 1
                Dim p = posizioni(i), ym = Height - hLegenda + p.Y + hRiga / 2.0F
                Disegna(g, voci(i), If(voci(i).ChartType = SeriesChartType.Line, {New PointF(p.X, ym), New PointF(p.X + 20, ym)}, {New PointF(p.X + 10, ym)}))
                g.DrawString(voci(i).LegendText, Font, Brushes.Black, p.X + 26, ym - Font.Height / 2.0F)
            Next
        End Sub

        ' Points with an infinite or undefined value have no place on the axes.
        Private Shared Function Validi(s As Series) As IEnumerable(Of DataPoint)
            Return s.Points.Where(Function(p) Not (Double.IsNaN(p.X) OrElse Double.IsInfinity(p.X) OrElse Double.IsNaN(p.Y) OrElse Double.IsInfinity(p.Y)))
        End Function

        Private Sub Disegna(g As Graphics, s As Series, pts As PointF())
            Dim c = If(s.Color.IsEmpty, ForeColor, s.Color)
            If s.ChartType = SeriesChartType.Line Then
                If pts.Length > 1 Then
                    Using penna As New Pen(c, 2)
                        g.DrawLines(penna, pts)
                    End Using
                End If
            Else
                Using pennello As New SolidBrush(c)
                    For Each p In pts
                        g.FillEllipse(pennello, p.X - 4, p.Y - 4, 8, 8)
                    Next
                End Using
            End If
        End Sub

        ' Limits not set come from the data (from zero up, as long as the data are not negative) and are rounded out
        ' to whole steps of 1, 2 or 5 times a power of ten, about eight steps across the axis.
        Private Shared Sub Scala(asse As Axis, valori As IEnumerable(Of Double), ByRef mn As Double, ByRef mx As Double, ByRef passo As Double)
            mn = If(Double.IsNaN(asse.Minimum), Math.Min(0, valori.DefaultIfEmpty(0).Min()), asse.Minimum)
            mx = If(Double.IsNaN(asse.Maximum), valori.DefaultIfEmpty(mn + 1).Max(), asse.Maximum)
            If mx <= mn Then mx = mn + 1
            Dim passoGrezzo = (mx - mn) / 8, potenza = 10 ^ Math.Floor(Math.Log10(passoGrezzo)), m = passoGrezzo / potenza
            passo = potenza * If(m <= 1, 1, If(m <= 2, 2, If(m <= 5, 5, 10)))
            If Double.IsNaN(asse.Minimum) Then mn = Math.Floor(mn / passo) * passo
            If Double.IsNaN(asse.Maximum) Then mx = Math.Ceiling(mx / passo) * passo
        End Sub

        ' A collection that redraws the chart when an item is added or the collection is cleared.
        Private Class Elenco(Of T)
            Inherits Collection(Of T)
            Private ReadOnly grafico As Control
            Public Sub New(grafico As Control)
                Me.grafico = grafico
            End Sub
            Protected Overrides Sub InsertItem(index As Integer, item As T)
                MyBase.InsertItem(index, item)
                grafico.Invalidate()
            End Sub
            Protected Overrides Sub ClearItems()
                MyBase.ClearItems()
                grafico.Invalidate()
            End Sub
        End Class
    End Class

End Namespace
