' Axis and its parts (Grid, TickMark, LabelStyle, AxisScaleView, AxisScrollBar, StripLine)
' standing in for those of System.Windows.Forms.DataVisualization.Charting (MS Chart): an axis
' scales itself to the data at each drawing, maps values to pixels and back, and keeps the zoomed
' view that a selection on the chart sets.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Axis
        ' Steps a date axis may take, in seconds.
        Private Shared ReadOnly DateSteps As Integer() = {1, 2, 5, 10, 15, 30, 60, 120, 300, 600, 900, 1800, 3600, 7200, 10800, 21600, 43200}

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
        Public Property LineColor As Color = Color.Black
        Public Property LineWidth As Integer = 1
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property ArrowStyle As AxisArrowStyle = AxisArrowStyle.None
        Public Property Title As String = ""
        Public Property TitleForeColor As Color = Color.Black
        Public Property TextOrientation As TextOrientation = TextOrientation.Auto
        Public Property IsMarginVisible As Boolean = True
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property ScaleView As New AxisScaleView
        Public ReadOnly Property ScrollBar As New AxisScrollBar
        Public ReadOnly Property StripLines As New Collection(Of StripLine)

        ' Full range of the data, the range in view, the step between labels, and the pixels at
        ' the two ends of the view (left to right for X, bottom to top for Y).
        Friend Minimum As Double
        Friend Maximum As Double
        Friend ViewMinimum As Double
        Friend ViewMaximum As Double
        Friend Interval As Double
        Friend IsDate As Boolean
        Friend PixelStart As Single
        Friend PixelEnd As Single

        ''' <summary>Scales the axis to data running from low to high over the given pixels, one
        ''' label every spacing pixels.</summary>
        Friend Sub Scale(ByVal low As Double, ByVal high As Double, ByVal pixels As Single, ByVal spacing As Single, ByVal isDate As Boolean)
            Me.IsDate = isDate
            If high <= low Then
                low -= If(isDate, 1 / 1440.0, 1)
                high += If(isDate, 1 / 1440.0, 1)
            End If
            Interval = NiceStep((high - low) / Math.Max(1, pixels / spacing), isDate)
            If IsMarginVisible Then
                low = Math.Floor(low / Interval) * Interval
                high = Math.Ceiling(high / Interval) * Interval
            End If
            Minimum = low
            Maximum = high
            If ScaleView.IsZoomed Then
                ViewMinimum = ScaleView.Position
                ViewMaximum = ScaleView.Position + ScaleView.Size
                Interval = NiceStep((ViewMaximum - ViewMinimum) / Math.Max(1, pixels / spacing), isDate)
            Else
                ViewMinimum = Minimum
                ViewMaximum = Maximum
            End If
        End Sub

        Private Shared Function NiceStep(ByVal rough As Double, ByVal isDate As Boolean) As Double
            If isDate Then
                For Each s As Integer In DateSteps
                    If s / 86400.0 >= rough Then Return s / 86400.0
                Next
            End If
            Dim power As Double = Math.Pow(10, Math.Floor(Math.Log10(rough)))
            For Each m As Double In {1.0, 2.0, 5.0}
                If m * power >= rough Then Return m * power
            Next
            Return 10 * power
        End Function

        ' The label values inside the view.
        Friend Function Ticks() As List(Of Double)
            Dim values As New List(Of Double)
            Dim v As Double = Math.Ceiling(ViewMinimum / Interval - 0.000001) * Interval
            Do While v <= ViewMaximum + Interval * 0.000001
                values.Add(v)
                v += Interval
            Loop
            Return values
        End Function

        Friend Function FormatValue(ByVal value As Double) As String
            If IsDate Then
                Return Date.FromOADate(value).ToString(If(LabelStyle.Format = "", "g", LabelStyle.Format))
            End If
            Return Math.Round(value, 10).ToString(LabelStyle.Format)
        End Function

        Friend Function InView(ByVal value As Double) As Boolean
            Return value >= ViewMinimum AndAlso value <= ViewMaximum
        End Function

        Friend Function ValueToPixel(ByVal value As Double) As Single
            Return CSng(PixelStart + (value - ViewMinimum) / (ViewMaximum - ViewMinimum) * (PixelEnd - PixelStart))
        End Function

        Friend Function PixelToValue(ByVal pixel As Single) As Double
            Return ViewMinimum + (pixel - PixelStart) / (PixelEnd - PixelStart) * (ViewMaximum - ViewMinimum)
        End Function
    End Class

    Public Class Grid
        Public Property LineColor As Color = Color.Black
    End Class

    Public Class TickMark
        Public Property LineColor As Color = Color.Black
        Public Property Enabled As Boolean = True
    End Class

    Public Class LabelStyle
        Public Property Format As String = ""
    End Class

    ''' <summary>The part of the axis in view: all of it, or what the selections zoomed into,
    ''' each zoom kept so the scroll bar's button can step back out of it.</summary>
    Public Class AxisScaleView
        Public Property Zoomable As Boolean = True
        Public Property MinSizeType As DateTimeIntervalType = DateTimeIntervalType.Auto

        Friend Position As Double = Double.NaN
        Friend Size As Double = Double.NaN
        Private ReadOnly Zooms As New Stack(Of Double())

        Friend ReadOnly Property IsZoomed As Boolean
            Get
                Return Not Double.IsNaN(Size)
            End Get
        End Property

        Friend Sub Zoom(ByVal viewStart As Double, ByVal viewEnd As Double)
            Zooms.Push(New Double() {Position, Size})
            Position = Math.Min(viewStart, viewEnd)
            Size = Math.Abs(viewEnd - viewStart)
        End Sub

        Friend Sub ZoomReset()
            If Zooms.Count = 0 Then Return
            Dim previous As Double() = Zooms.Pop()
            Position = previous(0)
            Size = previous(1)
        End Sub

        ' Moves the view by a whole view's width, staying inside the axis.
        Friend Sub Page(ByVal forward As Boolean, ByVal minimum As Double, ByVal maximum As Double)
            Position += If(forward, Size, -Size)
            Position = Math.Max(minimum, Math.Min(maximum - Size, Position))
        End Sub
    End Class

    ''' <summary>Shown while the axis is zoomed: a button that steps back out of the last zoom and
    ''' a track that pages the view left or right of its thumb.</summary>
    Public Class AxisScrollBar
        Public Property IsPositionedInside As Boolean = True

        Friend Const Height As Integer = 14
        Friend Bounds As RectangleF

        Friend ReadOnly Property ButtonBounds As RectangleF
            Get
                Return New RectangleF(Bounds.X, Bounds.Y, Height, Height)
            End Get
        End Property

        Friend Function ThumbBounds(ByVal axis As Axis) As RectangleF
            Dim trackStart As Single = Bounds.X + Height
            Dim trackWidth As Single = Bounds.Width - Height
            Dim span As Double = axis.Maximum - axis.Minimum
            Dim x As Single = CSng(trackStart + (axis.ViewMinimum - axis.Minimum) / span * trackWidth)
            Dim w As Single = CSng(Math.Max(6, (axis.ViewMaximum - axis.ViewMinimum) / span * trackWidth))
            Return New RectangleF(x, Bounds.Y, w, Height)
        End Function

        Friend Sub Paint(ByVal g As Graphics, ByVal axis As Axis)
            g.FillRectangle(Brushes.WhiteSmoke, Bounds)
            g.FillRectangle(Brushes.DarkGray, ThumbBounds(axis))
            Dim b As RectangleF = ButtonBounds
            g.FillRectangle(Brushes.LightGray, b)
            g.DrawRectangle(Pens.Gray, b.X, b.Y, b.Width, b.Height)
            g.DrawLine(Pens.Black, b.X + 4, b.Y + 4, b.Right - 4, b.Bottom - 4)
            g.DrawLine(Pens.Black, b.X + 4, b.Bottom - 4, b.Right - 4, b.Y + 4)
        End Sub

        ''' <summary>Handles a click on the bar; False when the point is not on it.</summary>
        Friend Function Click(ByVal pt As Point, ByVal axis As Axis) As Boolean
            If Not axis.ScaleView.IsZoomed OrElse Not Bounds.Contains(pt) Then Return False
            If ButtonBounds.Contains(pt) Then
                axis.ScaleView.ZoomReset()
            Else
                Dim thumb As RectangleF = ThumbBounds(axis)
                If pt.X < thumb.Left Then axis.ScaleView.Page(False, axis.Minimum, axis.Maximum)
                If pt.X > thumb.Right Then axis.ScaleView.Page(True, axis.Minimum, axis.Maximum)
            End If
            Return True
        End Function
    End Class

    ''' <summary>A line across the chart area at IntervalOffset, or a band StripWidth wide.</summary>
    Public Class StripLine
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property IntervalOffset As Double
        Public Property StripWidth As Double
    End Class

End Namespace
