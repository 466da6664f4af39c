' Stand-in for the framework's chart control (System.Windows.Forms.DataVisualization.Charting),
' whose Mono assembly is hollow. It holds only what src/Form1 calls: line series painted with a
' legend, drag to zoom, cursor lines, hit testing and the series' tool tips.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' The library's default chart type for a new series is Column, but this stub defaults to Line,
    ''' and its painting draws every series as a line whatever ChartType holds.
    ''' </summary>
    Public Enum SeriesChartType
        Line
    End Enum

    Public Enum ChartValueType
        [Double]
    End Enum

    Public Enum Docking
        Top
    End Enum

    Public Enum ScrollBarButtonStyles
        SmallScroll
    End Enum

    Public Enum ChartElementType
        [Nothing]
        DataPoint
    End Enum

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        Friend Chart As Chart

        ''' <summary>
        ''' The library's AddXY returns the index of the added point, while this stub returns
        ''' nothing.
        ''' </summary>
        Public Sub AddXY(xValue As Double, yValue As Double)
            Add(New DataPoint With {.XValue = xValue, .YValues = {yValue}})
            Chart.Invalidate()
        End Sub
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartType As SeriesChartType
        Public Property XValueType As ChartValueType
        Public Property YValueType As ChartValueType
        Public Property BorderWidth As Integer = 1
        Public Property ToolTip As String = ""
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)
        Private ReadOnly Chart As Chart

        Friend Sub New(chart As Chart)
            Me.Chart = chart
        End Sub

        Public Overloads Function Add(name As String) As Series
            Dim s As New Series With {.Name = name}
            s.Points.Chart = Chart
            Add(s)
            Chart.Invalidate()
            Return s
        End Function

        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                ' A name that no series has throws InvalidOperationException here, from First,
                ' where the library throws an ArgumentException.
                Return Items.First(Function(s) s.Name = name)
            End Get
        End Property

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Chart.Invalidate()
        End Sub
    End Class

    Public Class Legend
        Public Property Name As String
        ''' <summary>
        ''' Alignment and Docking are ignored in this stub: any legend at all puts the series names
        ''' in one row along the top right, whereas the library places the legend as these
        ''' properties say.
        ''' </summary>
        Public Property Alignment As StringAlignment
        Public Property Docking As Docking
    End Class

    Public Class AxisScaleView
        Public Property Zoomable As Boolean
        Public Property SmallScrollMinSize As Double
        Friend Chart As Chart
        ' One {minimum, maximum} per zoom step; with none, the axis spans all points.
        Friend ReadOnly Steps As New List(Of Double())

        Public Sub ZoomReset(numberOfViews As Integer)
            Dim n As Integer = If(numberOfViews = 0, Steps.Count, Math.Min(numberOfViews, Steps.Count))
            Steps.RemoveRange(Steps.Count - n, n)
            Chart.Invalidate()
        End Sub
    End Class

    Public Class AxisScrollBar
        Public Property IsPositionedInside As Boolean
        Public Property ButtonStyle As ScrollBarButtonStyles
    End Class

    Public Class Axis
        Public ReadOnly Property ScaleView As New AxisScaleView
        Public ReadOnly Property ScrollBar As New AxisScrollBar
        Private ReadOnly IsX As Boolean

        Friend Sub New(isX As Boolean)
            Me.IsX = isX
        End Sub

        ' The current view's {minimum, maximum}: the last zoom step, else the range of all points.
        Friend Function View() As Double()
            If ScaleView.Steps.Count > 0 Then Return ScaleView.Steps.Last()
            Dim values = ScaleView.Chart.Series.SelectMany(Function(s) s.Points).
                Select(Function(p) If(IsX, p.XValue, p.YValues(0))).ToList()
            If values.Count = 0 Then Return {0, 1}
            Dim low = values.Min(), high = values.Max()
            If low = high Then Return {low - 1, high + 1}
            Return {low, high}
        End Function

        Friend Function ToPixel(value As Double, view As Double(), area As Rectangle) As Single
            If IsX Then Return CSng(area.Left + (value - view(0)) * area.Width / (view(1) - view(0)))
            Return CSng(area.Bottom - (value - view(0)) * area.Height / (view(1) - view(0)))
        End Function

        Public Function PixelPositionToValue(position As Double) As Double
            Dim area = ScaleView.Chart.PlotArea(), view = Me.View()
            If IsX Then Return view(0) + (position - area.Left) * (view(1) - view(0)) / area.Width
            Return view(0) + (area.Bottom - position) * (view(1) - view(0)) / area.Height
        End Function
    End Class

    Public Class Cursor
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
        ''' <summary>
        ''' Interval is ignored in this stub, so a clicked cursor lands on the exact value under the
        ''' mouse instead of being snapped to the interval as in the library.
        ''' </summary>
        Public Property Interval As Double
        Friend Position As Double = Double.NaN
        Friend ReadOnly Axis As Axis

        Friend Sub New(axis As Axis)
            Me.Axis = axis
        End Sub

        Public Sub SetCursorPosition(position As Double)
            Me.Position = position
            Axis.ScaleView.Chart.Invalidate()
        End Sub

        ' A mouse press at pixel a let go at pixel b: a click places the cursor, a drag zooms.
        Friend Sub Release(a As Integer, b As Integer, clicked As Boolean)
            If clicked Then
                If IsUserEnabled Then Position = Axis.PixelPositionToValue(a)
            ElseIf IsUserSelectionEnabled AndAlso Axis.ScaleView.Zoomable AndAlso Math.Abs(a - b) >= 3 Then
                Dim v1 = Axis.PixelPositionToValue(a), v2 = Axis.PixelPositionToValue(b)
                Axis.ScaleView.Steps.Add({Math.Min(v1, v2), Math.Max(v1, v2)})
            End If
        End Sub
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property AxisX As New Axis(True)
        Public ReadOnly Property AxisY As New Axis(False)
        Public ReadOnly Property CursorX As Cursor
        Public ReadOnly Property CursorY As Cursor

        Public Sub New()
            CursorX = New Cursor(AxisX)
            CursorY = New Cursor(AxisY)
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits Collection(Of ChartArea)
        Private ReadOnly Chart As Chart

        Friend Sub New(chart As Chart)
            Me.Chart = chart
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As ChartArea)
            item.AxisX.ScaleView.Chart = Chart
            item.AxisY.ScaleView.Chart = Chart
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType
        Public Property PointIndex As Integer = -1
        Public Property Series As Series
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.DarkOrange, Color.Red,
            Color.SeaGreen, Color.Purple, Color.SaddleBrown, Color.DeepPink, Color.Gray, Color.Olive,
            Color.Teal, Color.Navy, Color.Black}
        Private ReadOnly Tip As New ToolTip
        Private TipText As String = ""
        Private DragStart As Point?
        Private DragEnd As Point

        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public ReadOnly Property Series As SeriesCollection

        Public Sub New()
            ChartAreas = New ChartAreaCollection(Me)
            Series = New SeriesCollection(Me)
            BackColor = Color.White
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' The framed plot area, with room for the legend along the top and the axis labels.
        Friend Function PlotArea() As Rectangle
            Dim top As Integer = If(Legends.Count > 0, 30, 10)
            Return Rectangle.FromLTRB(70, top, Math.Max(71, ClientSize.Width - 20), Math.Max(top + 1, ClientSize.Height - 30))
        End Function

        ''' <summary>
        ''' Anything not within 5 pixels of a point gives ChartElementType Nothing in this stub,
        ''' where the library reports the element under the pixel, such as the plotting area or an
        ''' axis.
        ''' </summary>
        Public Function HitTest(x As Integer, y As Integer) As HitTestResult
            Dim result As New HitTestResult
            If ChartAreas.Count = 0 Then Return result
            Dim area = PlotArea(), ax = ChartAreas(0).AxisX, ay = ChartAreas(0).AxisY
            Dim xv = ax.View(), yv = ay.View(), nearest As Double = 5
            For Each s In Series
                For i As Integer = 0 To s.Points.Count - 1
                    Dim px = ax.ToPixel(s.Points(i).XValue, xv, area), py = ay.ToPixel(s.Points(i).YValues(0), yv, area)
                    Dim distance = Math.Sqrt((px - x) ^ 2 + (py - y) ^ 2)
                    If distance < nearest AndAlso px >= area.Left AndAlso px <= area.Right AndAlso py >= area.Top AndAlso py <= area.Bottom Then
                        nearest = distance
                        result = New HitTestResult With {.ChartElementType = ChartElementType.DataPoint, .PointIndex = i, .Series = s}
                    End If
                Next
            Next
            Return result
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If ChartAreas.Count = 0 Then Return
            Dim g = e.Graphics, area = PlotArea(), ax = ChartAreas(0).AxisX, ay = ChartAreas(0).AxisY
            Dim xv = ax.View(), yv = ay.View()
            Dim far As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            Dim near As New StringFormat With {.LineAlignment = StringAlignment.Center}

            If Legends.Count > 0 Then
                Dim x As Single = ClientSize.Width - 10
                For i As Integer = Series.Count - 1 To 0 Step -1
                    x -= g.MeasureString(Series(i).Name, Font).Width
                    g.DrawString(Series(i).Name, Font, Brushes.Black, x, 15, near)
                    x -= 18
                    Using brush As New SolidBrush(Palette(i Mod Palette.Length))
                        g.FillRectangle(brush, x, 11, 14, 8)
                    End Using
                    x -= 10
                Next
            End If

            g.DrawRectangle(Pens.Black, area)
            g.DrawString(xv(0).ToString("G6"), Font, Brushes.Black, area.Left, area.Bottom + 12, near)
            g.DrawString(xv(1).ToString("G6"), Font, Brushes.Black, New RectangleF(area.Right - 100, area.Bottom + 4, 100, 16), far)
            g.DrawString(yv(0).ToString("G6"), Font, Brushes.Black, New RectangleF(0, area.Bottom - 8, area.Left - 4, 16), far)
            g.DrawString(yv(1).ToString("G6"), Font, Brushes.Black, New RectangleF(0, area.Top - 8, area.Left - 4, 16), far)

            g.SetClip(area)
            For i As Integer = 0 To Series.Count - 1
                Dim s = Series(i)
                If s.Points.Count < 2 Then Continue For
                Dim line = s.Points.Select(Function(p) New PointF(ax.ToPixel(p.XValue, xv, area), ay.ToPixel(p.YValues(0), yv, area))).ToArray()
                Using pen As New Pen(Palette(i Mod Palette.Length), s.BorderWidth)
                    g.DrawLines(pen, line)
                End Using
            Next
            If Not Double.IsNaN(ChartAreas(0).CursorX.Position) Then
                Dim px = ax.ToPixel(ChartAreas(0).CursorX.Position, xv, area)
                g.DrawLine(Pens.Red, px, area.Top, px, area.Bottom)
            End If
            If Not Double.IsNaN(ChartAreas(0).CursorY.Position) Then
                Dim py = ay.ToPixel(ChartAreas(0).CursorY.Position, yv, area)
                g.DrawLine(Pens.Red, area.Left, py, area.Right, py)
            End If
            If DragStart.HasValue Then
                Dim selection = Rectangle.FromLTRB(Math.Min(DragStart.Value.X, DragEnd.X), Math.Min(DragStart.Value.Y, DragEnd.Y),
                                                   Math.Max(DragStart.Value.X, DragEnd.X), Math.Max(DragStart.Value.Y, DragEnd.Y))
                Using brush As New SolidBrush(Color.FromArgb(60, Color.Gray))
                    g.FillRectangle(brush, selection)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left AndAlso ChartAreas.Count > 0 AndAlso PlotArea().Contains(e.Location) Then
                DragStart = e.Location
                DragEnd = e.Location
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If DragStart.HasValue Then
                DragEnd = Clamp(e.Location)
                Invalidate()
            End If
            MyBase.OnMouseMove(e)
            ' The form's handler has run and may have set the series' tool tip.
            Dim hit = HitTest(e.X, e.Y)
            ' The series' ToolTip text is shown exactly as stored, with no keyword replacement as
            ' in the library, and only the tool tip of the series is used, not that of a point.
            Dim text = If(hit.Series Is Nothing, "", hit.Series.ToolTip)
            If text <> TipText Then
                TipText = text
                If text = "" Then Tip.Hide(Me) Else Tip.Show(text, Me, e.X + 12, e.Y + 12)
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            TipText = ""
            Tip.Hide(Me)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not DragStart.HasValue Then Return
            Dim a = DragStart.Value, b = Clamp(e.Location)
            DragStart = Nothing
            Dim clicked = Math.Abs(a.X - b.X) < 3 AndAlso Math.Abs(a.Y - b.Y) < 3
            ChartAreas(0).CursorX.Release(a.X, b.X, clicked)
            ChartAreas(0).CursorY.Release(a.Y, b.Y, clicked)
            Invalidate()
        End Sub

        Private Function Clamp(p As Point) As Point
            Dim area = PlotArea()
            Return New Point(Math.Min(Math.Max(p.X, area.Left), area.Right), Math.Min(Math.Max(p.Y, area.Top), area.Bottom))
        End Function
    End Class

End Namespace
