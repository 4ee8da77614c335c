' System.Windows.Forms.DataVisualization: a small line chart control (drawn with GDI+), standing
' in for the Chart control of the .NET Framework's charting library, which Mono's runtime ships
' unimplemented. It has what the two chart windows use: named chart areas and series, points
' added as (time or number, value), markers and labels on points, a red strip line, a callout,
' HitTest of a point under the mouse and the X cursor event. Axes, zooming and 3D styles keep
' their settings but are drawn plainly (one area, axes with their titles and end values).
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum ChartDashStyle
        NotSet
        Dash
        DashDot
        DashDotDot
        Dot
        Solid
    End Enum

    Public Enum LightStyle
        None
        Simplistic
        Realistic
    End Enum

    Public Enum TextOrientation
        Auto
        Horizontal
        Rotated90
        Rotated270
        Stacked
    End Enum

    Public Enum AxisArrowStyle
        None
        Triangle
        SharpTriangle
        Lines
    End Enum

    Public Enum SeriesChartType
        Point
        FastPoint
        Bubble
        Line
    End Enum

    Public Enum MarkerStyle
        None
        Square
        Circle
    End Enum

    Public Enum ChartValueType
        Auto
        [Double]
        DateTime
    End Enum

    Public Enum DateTimeIntervalType
        Auto
        Number
        Years
        Months
        Weeks
        Days
        Hours
        Minutes
        Seconds
        Milliseconds
        NotSet
    End Enum

    Public Enum ChartElementType
        [Nothing]
        PlottingArea
        DataPoint
    End Enum

    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    ''' <summary>A list whose items can also be found by name, as Chart1.Series("Speed").</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)
        Friend Chart As Chart

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                For Each element As T In Me
                    If element.Name = name Then Return element
                Next
                Throw New ArgumentException("No element named " & name)
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            If TypeOf item Is Series Then CType(CObj(item), Series).Chart = Chart
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits ChartNamedElementCollection(Of ChartArea)
    End Class

    Public Class SeriesCollection
        Inherits ChartNamedElementCollection(Of Series)
    End Class

    Public Class AnnotationCollection
        Inherits Collection(Of Annotation)
    End Class

    Public Class ChartArea3DStyle
        Public Property LightStyle As LightStyle
        Public Property PointDepth As Integer
        Public Property PointGapDepth As Integer
        Public Property WallWidth As Integer
    End Class

    Public Class Grid
        Public Property LineColor As Color = Color.Black
    End Class

    Public Class TickMark
        Public Property Enabled As Boolean = True
        Public Property LineColor As Color = Color.Black
    End Class

    Public Class LabelStyle
        Public Property Format As String = ""
    End Class

    Public Class AxisScaleView
        Public Property Zoomable As Boolean
        Public Property MinSizeType As DateTimeIntervalType
    End Class

    Public Class AxisScrollBar
        Public Property IsPositionedInside As Boolean
    End Class

    Public Class StripLine
        Public Property BorderColor As Color = Color.Black
        Public Property BorderWidth As Integer = 1
        Public Property IntervalOffset As Double
        Public Property StripWidth As Double
    End Class

    Public Class StripLinesCollection
        Inherits Collection(Of StripLine)
    End Class

    Public Class Axis
        Public Property Name As String = ""
        Public Property LineColor As Color = Color.Black
        Public Property LineWidth As Integer = 1
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property ArrowStyle As AxisArrowStyle
        Public Property Title As String = ""
        Public Property TitleForeColor As Color = Color.Black
        Public Property TextOrientation As TextOrientation
        Public Property IsMarginVisible As Boolean = True
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property ScaleView As New AxisScaleView
        Public ReadOnly Property ScrollBar As New AxisScrollBar
        Public ReadOnly Property StripLines As New StripLinesCollection

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class Cursor
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
        Public Property AutoScroll As Boolean
        Public Property Interval As Double = 1
        Public Property IntervalType As DateTimeIntervalType
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public ReadOnly Property AxisX As New Axis("X")
        Public ReadOnly Property AxisY As New Axis("Y")
        Public ReadOnly Property AxisX2 As New Axis("X2")
        Public ReadOnly Property AxisY2 As New Axis("Y2")
        Public ReadOnly Property CursorX As New Cursor
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle
        Public Property BackColor As Color = Color.White
        Public Property BackImageTransparentColor As Color
        Public Property BackSecondaryColor As Color
        Public Property BorderColor As Color = Color.Black
        Public Property BorderDashStyle As ChartDashStyle
        Public Property BorderWidth As Integer = 1
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()
        Public Property MarkerStyle As MarkerStyle
        Public Property MarkerSize As Integer
        Public Property MarkerColor As Color
        Public Property Label As String
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        Private ReadOnly owner As Series

        Friend Sub New(ByVal owner As Series)
            Me.owner = owner
        End Sub

        ''' <summary>Adds a point; a Date X is kept as its OLE Automation date, as the charts read it back.</summary>
        Public Function AddXY(ByVal xValue As Object, ByVal yValue As Object) As Integer
            Dim x As Double = If(TypeOf xValue Is Date, CDate(xValue).ToOADate(), CDbl(xValue))
            Add(New DataPoint With {.XValue = x, .YValues = {CDbl(yValue)}, .MarkerStyle = owner.MarkerStyle, .MarkerSize = owner.MarkerSize, .MarkerColor = owner.MarkerColor})
            ResumeUpdates()
            Return Count - 1
        End Function

        ''' <summary>The first point whose X ("X") or first Y value equals value, or Nothing.</summary>
        Public Function FindByValue(ByVal value As Double, ByVal useValue As String) As DataPoint
            For Each p As DataPoint In Me
                If If(useValue = "X", p.XValue, p.YValues(0)) = value Then Return p
            Next
            Return Nothing
        End Function

        ''' <summary>Redraws the chart with the points as they now are.</summary>
        Public Sub ResumeUpdates()
            If owner.Chart IsNot Nothing Then owner.Chart.Invalidate()
        End Sub
    End Class

    Public Class Series
        Inherits ChartNamedElement
        Friend Chart As Chart
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property BorderWidth As Integer = 1
        Public Property IsVisibleInLegend As Boolean = True
        Public Property LabelBorderWidth As Integer
        Public Property Legend As String = ""
        Public Property MarkerColor As Color = Color.RoyalBlue
        Public Property MarkerSize As Integer = 5
        Public Property MarkerStyle As MarkerStyle
        Public Property XValueType As ChartValueType
        Public ReadOnly Property Points As DataPointCollection

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
    End Class

    Public Class Annotation
        Public Property ClipToChartArea As String = ""
        ''' <summary>Anchor in percent of the chart's width and height.</summary>
        Public Property AnchorX As Double
        Public Property AnchorY As Double
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
    End Class

    Public Class CalloutAnnotation
        Inherits Annotation
    End Class

    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType
        Public Property [Object] As Object
    End Class

    Public Class CursorEventArgs
        Inherits EventArgs
        Public Property Axis As Axis
        Public Property NewPosition As Double
    End Class

    Public Class Chart
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public ReadOnly Property ChartAreas As New ChartAreaCollection
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Annotations As New AnnotationCollection
        Public Property BorderlineColor As Color = Color.Black
        Public Property BorderlineDashStyle As ChartDashStyle
        Public Property BorderlineWidth As Integer = 1

        Public Event CursorPositionChanging As EventHandler(Of CursorEventArgs)

        Public Sub New()
            Series.Chart = Me
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ' The plotting area and the ranges of all points, on which drawing and HitTest agree.
        Private Function PlotArea() As Rectangle
            Return New Rectangle(60, 20, Math.Max(ClientSize.Width - 90, 1), Math.Max(ClientSize.Height - 70, 1))
        End Function

        Private Sub Ranges(ByRef x0 As Double, ByRef x1 As Double, ByRef y0 As Double, ByRef y1 As Double)
            x0 = Double.MaxValue : x1 = Double.MinValue : y0 = 0 : y1 = 0
            For Each s As Series In Series
                For Each p As DataPoint In s.Points
                    x0 = Math.Min(x0, p.XValue) : x1 = Math.Max(x1, p.XValue)
                    y0 = Math.Min(y0, p.YValues(0)) : y1 = Math.Max(y1, p.YValues(0))
                Next
            Next
            If x0 > x1 Then x0 = 0 : x1 = 1
            If x1 = x0 Then x1 = x0 + 1
            If y1 = y0 Then y1 = y0 + 1
        End Sub

        Private Function ToPixel(ByVal p As DataPoint) As PointF
            Dim x0, x1, y0, y1 As Double
            Ranges(x0, x1, y0, y1)
            Dim r As Rectangle = PlotArea()
            Return New PointF(CSng(r.Left + (p.XValue - x0) / (x1 - x0) * r.Width), CSng(r.Bottom - (p.YValues(0) - y0) / (y1 - y0) * r.Height))
        End Function

        ''' <summary>The data point drawn at (x, y), within its marker size, or the plotting area.</summary>
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
            For Each s As Series In Series
                For Each p As DataPoint In s.Points
                    Dim pt As PointF = ToPixel(p)
                    Dim reach As Integer = Math.Max(p.MarkerSize, 3) \ 2 + 2
                    If Math.Abs(pt.X - x) <= reach And Math.Abs(pt.Y - y) <= reach Then
                        Return New HitTestResult With {.ChartElementType = ChartElementType.DataPoint, .Object = p}
                    End If
                Next
            Next
            If PlotArea().Contains(x, y) Then Return New HitTestResult With {.ChartElementType = ChartElementType.PlottingArea}
            Return New HitTestResult With {.ChartElementType = ChartElementType.Nothing}
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If ChartAreas.Count = 0 OrElse Not ChartAreas(0).CursorX.IsUserEnabled OrElse Not PlotArea().Contains(e.Location) Then Exit Sub
            Dim x0, x1, y0, y1 As Double
            Ranges(x0, x1, y0, y1)
            RaiseEvent CursorPositionChanging(Me, New CursorEventArgs With {.Axis = ChartAreas(0).AxisX, .NewPosition = x0 + (e.X - PlotArea().Left) / PlotArea().Width * (x1 - x0)})
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If ChartAreas.Count = 0 Then Exit Sub
            Dim g As Graphics = e.Graphics
            Dim area As ChartArea = ChartAreas(0)
            Dim r As Rectangle = PlotArea()
            Dim x0, x1, y0, y1 As Double
            Ranges(x0, x1, y0, y1)
            Using back As New SolidBrush(area.BackColor)
                g.FillRectangle(back, r)
            End Using
            Using axisPen As New Pen(area.AxisX.LineColor, area.AxisX.LineWidth)
                g.DrawLine(axisPen, r.Left, r.Bottom, r.Right, r.Bottom)
                g.DrawLine(axisPen, r.Left, r.Top, r.Left, r.Bottom)
            End Using
            For Each strip As StripLine In area.AxisY.StripLines
                Dim sy As Single = CSng(r.Bottom - (strip.IntervalOffset - y0) / (y1 - y0) * r.Height)
                Using stripPen As New Pen(strip.BorderColor, strip.BorderWidth)
                    g.DrawLine(stripPen, r.Left, sy, r.Right, sy)
                End Using
            Next
            Dim fmt As String = area.AxisX.LabelStyle.Format
            g.DrawString(XText(x0, fmt), Font, Brushes.Black, r.Left, r.Bottom + 4)
            g.DrawString(XText(x1, fmt), Font, Brushes.Black, r.Right - 30, r.Bottom + 4)
            g.DrawString(Math.Round(y1, 1).ToString, Font, Brushes.Black, 4, r.Top)
            g.DrawString(Math.Round(y0, 1).ToString, Font, Brushes.Black, 4, r.Bottom - 12)
            g.DrawString(area.AxisX.Title, Font, Brushes.Black, r.Left + r.Width \ 2 - 20, r.Bottom + 22)
            g.DrawString(area.AxisY.Title, Font, Brushes.Black, 4, 2)
            For Each s As Series In Series
                Dim pts As New List(Of PointF)
                For Each p As DataPoint In s.Points
                    pts.Add(ToPixel(p))
                Next
                If pts.Count > 1 Then
                    Using linePen As New Pen(s.MarkerColor, s.BorderWidth)
                        g.DrawLines(linePen, pts.ToArray())
                    End Using
                End If
                For i As Integer = 0 To s.Points.Count - 1
                    Dim p As DataPoint = s.Points(i)
                    If p.MarkerStyle <> MarkerStyle.None And p.MarkerSize > 0 Then
                        Using mark As New SolidBrush(p.MarkerColor)
                            g.FillEllipse(mark, pts(i).X - p.MarkerSize / 2.0F, pts(i).Y - p.MarkerSize / 2.0F, p.MarkerSize, p.MarkerSize)
                        End Using
                    End If
                    If Not String.IsNullOrEmpty(p.Label) Then g.DrawString(p.Label, Font, Brushes.Black, pts(i).X + 4, pts(i).Y - 16)
                Next
            Next
            For Each a As Annotation In Annotations
                If a.Visible And a.Text <> "" Then
                    Dim at As New PointF(CSng(a.AnchorX * Width / 100), CSng(a.AnchorY * Height / 100))
                    Dim size As SizeF = g.MeasureString(a.Text, Font)
                    g.FillRectangle(Brushes.LightYellow, at.X + 6, at.Y - size.Height - 6, size.Width, size.Height)
                    g.DrawRectangle(Pens.Gray, at.X + 6, at.Y - size.Height - 6, size.Width, size.Height)
                    g.DrawString(a.Text, Font, Brushes.Black, at.X + 6, at.Y - size.Height - 6)
                End If
            Next
            Using border As New Pen(BorderlineColor, BorderlineWidth)
                g.DrawRectangle(border, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub

        Private Shared Function XText(ByVal x As Double, ByVal fmt As String) As String
            If fmt = "" Then Return Math.Round(x, 2).ToString
            Return Date.FromOADate(x).ToString(fmt)
        End Function
    End Class

End Namespace
