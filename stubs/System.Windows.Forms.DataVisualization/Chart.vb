' Chart standing in for the Chart control of System.Windows.Forms.DataVisualization.Charting
' (MS Chart), whose Mono build is an empty shell that throws. A plain GDI+ control: its chart areas
' share the height and draw their series; a click on a plot moves the X cursor (raising
' CursorPositionChanging) before MouseDown is raised, a drag selects a range that zooms the X axis,
' and HitTest finds the data point under a pixel.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        ' How near, in pixels beyond the marker, a click must come to a point or its line.
        Private Const HitDistance As Single = 4

        Public Event CursorPositionChanging As EventHandler(Of CursorEventArgs)

        ' The area whose X cursor the left button is dragging.
        Private SelectingArea As ChartArea

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            ChartAreas = New ChartNamedElementCollection(Of ChartArea)(Me)
            Series = New ChartNamedElementCollection(Of Series)(Me)
            Annotations = New ChartNamedElementCollection(Of Annotation)(Me)
        End Sub

        Public ReadOnly Property ChartAreas As ChartNamedElementCollection(Of ChartArea)
        Public ReadOnly Property Series As ChartNamedElementCollection(Of Series)
        Public ReadOnly Property Annotations As ChartNamedElementCollection(Of Annotation)
        Public Property BorderlineColor As Color = Color.Black
        Public Property BorderlineDashStyle As ChartDashStyle = ChartDashStyle.NotSet
        Public Property BorderlineWidth As Integer = 1

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim inner As RectangleF = ClientRectangle
            If BorderlineDashStyle <> ChartDashStyle.NotSet Then
                Using p As Pen = MakePen(BorderlineColor, BorderlineWidth, BorderlineDashStyle)
                    g.DrawRectangle(p, p.Width / 2, p.Width / 2, Width - p.Width, Height - p.Width)
                End Using
                inner.Inflate(-BorderlineWidth, -BorderlineWidth)
            End If
            Dim share As Single = inner.Height / Math.Max(1, ChartAreas.Count)
            For i As Integer = 0 To ChartAreas.Count - 1
                ChartAreas(i).Paint(g, New RectangleF(inner.X + 4, inner.Y + i * share + 4, inner.Width - 8, share - 8), Font)
            Next
            For Each a As Annotation In Annotations
                a.Paint(g, Font)
            Next
        End Sub

        ''' <summary>The data point whose marker or line lies nearest the pixel, if near enough.</summary>
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
            Dim result As New HitTestResult
            Dim best As Single = Single.MaxValue
            For Each area As ChartArea In ChartAreas
                If Not area.PlotBounds.Contains(x, y) Then Continue For
                For Each s As Series In area.SeriesInArea()
                    Dim reach As Single = Math.Max(s.MarkerSize, s.BorderWidth) / 2.0F + HitDistance
                    Dim shown As List(Of DataPoint) = s.VisiblePoints(area)
                    For i As Integer = 0 To shown.Count - 1
                        Dim a As PointF = s.PixelOf(area, shown(i))
                        Dim d As Single = Distance(x, y, a)
                        Dim nearest As DataPoint = shown(i)
                        If i < shown.Count - 1 Then
                            ' A click on the line belongs to the nearer of its two points.
                            Dim b As PointF = s.PixelOf(area, shown(i + 1))
                            Dim lineD As Single = DistanceToLine(x, y, a, b)
                            If lineD < d AndAlso lineD <= reach Then
                                d = lineD
                                If Distance(x, y, b) < Distance(x, y, a) Then nearest = shown(i + 1)
                            End If
                        End If
                        If d <= reach AndAlso d < best Then
                            best = d
                            result.ChartElementType = ChartElementType.DataPoint
                            result.Object = nearest
                        End If
                    Next
                Next
            Next
            Return result
        End Function

        Private Shared Function Distance(ByVal x As Single, ByVal y As Single, ByVal p As PointF) As Single
            Return CSng(Math.Sqrt((x - p.X) ^ 2 + (y - p.Y) ^ 2))
        End Function

        Private Shared Function DistanceToLine(ByVal x As Single, ByVal y As Single, ByVal a As PointF, ByVal b As PointF) As Single
            Dim dx As Single = b.X - a.X, dy As Single = b.Y - a.Y
            Dim lengthSquared As Single = dx * dx + dy * dy
            If lengthSquared = 0 Then Return Distance(x, y, a)
            Dim t As Single = Math.Max(0, Math.Min(1, ((x - a.X) * dx + (y - a.Y) * dy) / lengthSquared))
            Return Distance(x, y, New PointF(a.X + t * dx, a.Y + t * dy))
        End Function

        Private Sub MoveCursor(ByVal area As ChartArea, ByVal pixelX As Integer)
            Dim x As Single = Math.Max(area.PlotBounds.Left, Math.Min(area.PlotBounds.Right, pixelX))
            Dim position As Double = area.CursorX.Snap(area.AxisX.PixelToValue(x))
            If position = area.CursorX.Position Then Return
            RaiseEvent CursorPositionChanging(Me, New CursorEventArgs(area.AxisX, position))
            area.CursorX.Position = position
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                For Each area As ChartArea In ChartAreas
                    If Not area.PlotBounds.Contains(e.Location) Then Continue For
                    If area.AxisX.ScrollBar.Click(e.Location, area.AxisX) Then
                        Invalidate()
                    ElseIf area.CursorX.IsUserEnabled Then
                        MoveCursor(area, e.X)
                        If area.CursorX.IsUserSelectionEnabled Then
                            SelectingArea = area
                            area.CursorX.SelectionStart = area.CursorX.Position
                            area.CursorX.SelectionEnd = area.CursorX.Position
                        End If
                    End If
                Next
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If SelectingArea IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
                MoveCursor(SelectingArea, e.X)
                SelectingArea.CursorX.SelectionEnd = SelectingArea.CursorX.Position
                Invalidate()
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If SelectingArea IsNot Nothing Then
                Dim c As Cursor = SelectingArea.CursorX
                If c.SelectionEnd <> c.SelectionStart AndAlso SelectingArea.AxisX.ScaleView.Zoomable Then
                    SelectingArea.AxisX.ScaleView.Zoom(c.SelectionStart, c.SelectionEnd)
                End If
                c.SelectionStart = Double.NaN
                c.SelectionEnd = Double.NaN
                SelectingArea = Nothing
                Invalidate()
            End If
            MyBase.OnMouseUp(e)
        End Sub

    End Class

End Namespace
