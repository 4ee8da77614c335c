' ChartArea, Cursor and ChartArea3DStyle standing in for those of
' System.Windows.Forms.DataVisualization.Charting (MS Chart): an area lays out its plot between
' the axis labels and titles, draws grid, strip lines, its series, axes and the X cursor with its
' selection, and the scroll bar while zoomed.
Imports System.Collections.Generic
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class ChartArea
        Inherits ChartNamedElement

        Public ReadOnly Property AxisX As New Axis("X axis")
        Public ReadOnly Property AxisY As New Axis("Y axis")
        Public ReadOnly Property AxisX2 As New Axis("Secondary X axis")
        Public ReadOnly Property AxisY2 As New Axis("Secondary Y axis")
        Public ReadOnly Property CursorX As New Cursor
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle
        Public Property BackColor As Color = Color.Empty
        Public Property BackSecondaryColor As Color = Color.Empty
        Public Property BackImageTransparentColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Black
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.NotSet
        Public Property BorderWidth As Integer = 1

        ' Where the plot was last drawn.
        Friend PlotBounds As RectangleF

        Friend Function SeriesInArea() As List(Of Series)
            Dim list As New List(Of Series)
            For Each s As Series In Chart.Series
                If s.ChartArea = Name OrElse (s.ChartArea = "" AndAlso Chart.ChartAreas.IndexOf(Me) = 0) Then list.Add(s)
            Next
            Return list
        End Function

        ' Scales both axes to the series and places the plot inside the bounds.
        Private Sub Layout(ByVal g As Graphics, ByVal bounds As RectangleF, ByVal font As Font)
            Dim xLow As Double = Double.MaxValue, xHigh As Double = Double.MinValue
            Dim yLow As Double = 0, yHigh As Double = 0
            Dim isDate As Boolean = False
            For Each s As Series In SeriesInArea()
                If s.XValueType = ChartValueType.DateTime Then isDate = True
                For Each p As DataPoint In s.Points
                    If p.IsEmpty Then Continue For
                    xLow = Math.Min(xLow, p.XValue) : xHigh = Math.Max(xHigh, p.XValue)
                    yLow = Math.Min(yLow, p.YValues(0)) : yHigh = Math.Max(yHigh, p.YValues(0))
                Next
            Next
            If xLow > xHigh Then xLow = 0 : xHigh = 0

            Dim lineHeight As Single = font.GetHeight(g)
            Dim top As Single = bounds.Top + lineHeight
            Dim bottom As Single = bounds.Bottom - 6 - lineHeight * If(AxisX.Title = "", 1, 2)
            If AxisX.ScaleView.IsZoomed AndAlso Not AxisX.ScrollBar.IsPositionedInside Then bottom -= AxisScrollBar.Height
            AxisY.Scale(yLow, yHigh, bottom - top, 2 * lineHeight, False)

            Dim labelWidth As Single = 0
            For Each v As Double In AxisY.Ticks()
                labelWidth = Math.Max(labelWidth, g.MeasureString(AxisY.FormatValue(v), font).Width)
            Next
            Dim left As Single = bounds.Left + 6 + labelWidth + If(AxisY.Title = "", 0, lineHeight)
            Dim right As Single = bounds.Right - lineHeight
            AxisX.Scale(xLow, xHigh, right - left, 5 * lineHeight, isDate)

            PlotBounds = RectangleF.FromLTRB(left, top, right, bottom)
            AxisX.PixelStart = left : AxisX.PixelEnd = right
            AxisY.PixelStart = bottom : AxisY.PixelEnd = top
            AxisX.ScrollBar.Bounds = New RectangleF(left, If(AxisX.ScrollBar.IsPositionedInside, bottom - AxisScrollBar.Height, bottom), right - left, AxisScrollBar.Height)
        End Sub

        Friend Sub Paint(ByVal g As Graphics, ByVal bounds As RectangleF, ByVal font As Font)
            Layout(g, bounds, font)
            Dim plot As RectangleF = PlotBounds
            If BackColor.A > 0 Then
                Using b As New SolidBrush(BackColor)
                    g.FillRectangle(b, plot)
                End Using
            End If

            Using gridPen As New Pen(AxisX.MajorGrid.LineColor), tickPen As New Pen(AxisX.MajorTickMark.LineColor)
                For Each v As Double In AxisX.Ticks()
                    Dim x As Single = AxisX.ValueToPixel(v)
                    g.DrawLine(gridPen, x, plot.Top, x, plot.Bottom)
                    If AxisX.MajorTickMark.Enabled Then g.DrawLine(tickPen, x, plot.Bottom, x, plot.Bottom + 5)
                    Dim text As String = AxisX.FormatValue(v)
                    g.DrawString(text, font, Brushes.Black, x - g.MeasureString(text, font).Width / 2, plot.Bottom + 6)
                Next
            End Using
            Using gridPen As New Pen(AxisY.MajorGrid.LineColor), tickPen As New Pen(AxisY.MajorTickMark.LineColor)
                For Each v As Double In AxisY.Ticks()
                    Dim y As Single = AxisY.ValueToPixel(v)
                    g.DrawLine(gridPen, plot.Left, y, plot.Right, y)
                    If AxisY.MajorTickMark.Enabled Then g.DrawLine(tickPen, plot.Left - 5, y, plot.Left, y)
                    Dim text As String = AxisY.FormatValue(v)
                    Dim size As SizeF = g.MeasureString(text, font)
                    g.DrawString(text, font, Brushes.Black, plot.Left - 5 - size.Width, y - size.Height / 2)
                Next
            End Using

            Dim oldClip As Region = g.Clip
            g.SetClip(plot)
            For Each strip As StripLine In AxisY.StripLines
                If AxisY.InView(strip.IntervalOffset) OrElse AxisY.InView(strip.IntervalOffset + strip.StripWidth) Then
                    Using p As New Pen(strip.BorderColor, strip.BorderWidth)
                        For Each v As Double In New Double() {strip.IntervalOffset, strip.IntervalOffset + strip.StripWidth}
                            g.DrawLine(p, plot.Left, AxisY.ValueToPixel(v), plot.Right, AxisY.ValueToPixel(v))
                        Next
                    End Using
                End If
            Next
            For Each s As Series In SeriesInArea()
                s.Paint(g, Me, font)
            Next
            CursorX.Paint(g, Me)
            If AxisX.ScaleView.IsZoomed Then AxisX.ScrollBar.Paint(g, AxisX)
            g.Clip = oldClip

            Using p As New Pen(AxisX.LineColor, AxisX.LineWidth)
                g.DrawLine(p, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            End Using
            Using p As New Pen(AxisY.LineColor, AxisY.LineWidth)
                g.DrawLine(p, plot.Left, plot.Top, plot.Left, plot.Bottom)
            End Using
            If BorderDashStyle <> ChartDashStyle.NotSet Then
                Using p As Pen = MakePen(BorderColor, BorderWidth, BorderDashStyle)
                    g.DrawRectangle(p, plot.X, plot.Y, plot.Width, plot.Height)
                End Using
            End If

            Dim lineHeight As Single = font.GetHeight(g)
            If AxisX.Title <> "" Then
                Using b As New SolidBrush(AxisX.TitleForeColor)
                    g.DrawString(AxisX.Title, font, b, plot.Left + (plot.Width - g.MeasureString(AxisX.Title, font).Width) / 2, bounds.Bottom - lineHeight - 2)
                End Using
            End If
            If AxisY.Title <> "" Then
                ' Rotated90 reads top to bottom; otherwise the title reads bottom to top.
                Dim width As Single = g.MeasureString(AxisY.Title, font).Width
                Dim state As Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(bounds.Left + 2 + If(AxisY.TextOrientation = TextOrientation.Rotated90, lineHeight, 0), plot.Top + plot.Height / 2)
                g.RotateTransform(If(AxisY.TextOrientation = TextOrientation.Rotated90, 90, 270))
                Using b As New SolidBrush(AxisY.TitleForeColor)
                    g.DrawString(AxisY.Title, font, b, -width / 2, 0)
                End Using
                g.Restore(state)
            End If
        End Sub

    End Class

    ''' <summary>The X cursor: a click on the plot moves it, in steps of Interval, and with
    ''' IsUserSelectionEnabled a drag selects the range between press and release.</summary>
    Public Class Cursor
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
        Public Property AutoScroll As Boolean = True
        Public Property Interval As Double = 1
        Public Property IntervalType As DateTimeIntervalType = DateTimeIntervalType.Auto

        Friend Position As Double = Double.NaN
        Friend SelectionStart As Double = Double.NaN
        Friend SelectionEnd As Double = Double.NaN

        ' The value rounded to the cursor's step (seconds on a date axis when IntervalType says so).
        Friend Function Snap(ByVal value As Double) As Double
            Dim stepSize As Double = Interval * If(IntervalType = DateTimeIntervalType.Seconds, 1 / 86400.0, 1)
            If stepSize <= 0 Then Return value
            Return Math.Round(value / stepSize) * stepSize
        End Function

        Friend Sub Paint(ByVal g As Graphics, ByVal area As ChartArea)
            Dim plot As RectangleF = area.PlotBounds
            If Not Double.IsNaN(SelectionStart) AndAlso SelectionEnd <> SelectionStart Then
                Dim x1 As Single = area.AxisX.ValueToPixel(SelectionStart)
                Dim x2 As Single = area.AxisX.ValueToPixel(SelectionEnd)
                Using b As New SolidBrush(Color.FromArgb(80, Color.Gray))
                    g.FillRectangle(b, Math.Min(x1, x2), plot.Top, Math.Abs(x2 - x1), plot.Height)
                End Using
            End If
            If Not Double.IsNaN(Position) AndAlso area.AxisX.InView(Position) Then
                Dim x As Single = area.AxisX.ValueToPixel(Position)
                g.DrawLine(Pens.Red, x, plot.Top, x, plot.Bottom)
            End If
        End Sub
    End Class

    Public Class ChartArea3DStyle
        Public Property LightStyle As LightStyle = LightStyle.None
        Public Property PointDepth As Integer = 100
        Public Property PointGapDepth As Integer = 100
        Public Property WallWidth As Integer = 7
    End Class

End Namespace
