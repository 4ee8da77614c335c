' Series, DataPoint and DataPointCollection standing in for those of
' System.Windows.Forms.DataVisualization.Charting (MS Chart): a series keeps its points (X as an
' OLE Automation date when dates are added) and draws them as a line with markers and labels.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Series
        Inherits ChartNamedElement

        ' The colour MS Chart gives the first series of a chart.
        Private Shared ReadOnly LineColor As Color = Color.FromArgb(65, 140, 240)

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub

        Public ReadOnly Property Points As DataPointCollection
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property BorderWidth As Integer = 1
        Public Property IsVisibleInLegend As Boolean = True
        Public Property Legend As String = ""
        Public Property LabelBorderWidth As Integer = 1
        Public Property MarkerColor As Color = Color.Empty
        Public Property MarkerSize As Integer = 5
        Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
        Public Property XValueType As ChartValueType = ChartValueType.Auto

        ' The points to draw: those inside the X view and one on each side, so lines run to the edge.
        Friend Function VisiblePoints(ByVal area As ChartArea) As List(Of DataPoint)
            Dim shown As New List(Of DataPoint)
            For i As Integer = 0 To Points.Count - 1
                If Points(i).IsEmpty Then Continue For
                If area.AxisX.InView(Points(i).XValue) _
                   OrElse (i > 0 AndAlso area.AxisX.InView(Points(i - 1).XValue)) _
                   OrElse (i < Points.Count - 1 AndAlso area.AxisX.InView(Points(i + 1).XValue)) Then
                    shown.Add(Points(i))
                End If
            Next
            Return shown
        End Function

        Friend Function PixelOf(ByVal area As ChartArea, ByVal p As DataPoint) As PointF
            Return New PointF(area.AxisX.ValueToPixel(p.XValue), area.AxisY.ValueToPixel(p.YValues(0)))
        End Function

        Friend Sub Paint(ByVal g As Graphics, ByVal area As ChartArea, ByVal font As Font)
            Dim shown As List(Of DataPoint) = VisiblePoints(area)
            Dim pixels As New List(Of PointF)
            For Each p As DataPoint In shown
                pixels.Add(PixelOf(area, p))
            Next
            If pixels.Count > 1 Then
                Using linePen As New Pen(LineColor, Math.Max(1, BorderWidth))
                    g.DrawLines(linePen, pixels.ToArray())
                End Using
            End If
            For i As Integer = 0 To shown.Count - 1
                Dim p As DataPoint = shown(i)
                Dim style As MarkerStyle = If(p.MarkerStyle <> MarkerStyle.None, p.MarkerStyle, MarkerStyle)
                Dim size As Integer = If(p.MarkerSize > 0, p.MarkerSize, MarkerSize)
                Dim colour As Color = If(Not p.MarkerColor.IsEmpty, p.MarkerColor, If(MarkerColor.IsEmpty, LineColor, MarkerColor))
                If style = MarkerStyle.Circle AndAlso size > 0 Then
                    Using b As New SolidBrush(colour)
                        g.FillEllipse(b, pixels(i).X - size / 2.0F, pixels(i).Y - size / 2.0F, size, size)
                    End Using
                End If
            Next
            For i As Integer = 0 To shown.Count - 1
                If Not String.IsNullOrEmpty(shown(i).Label) Then
                    Dim textSize As SizeF = g.MeasureString(shown(i).Label, font)
                    g.DrawString(shown(i).Label, font, Brushes.Black, pixels(i).X - textSize.Width / 2, pixels(i).Y - textSize.Height - 6)
                End If
            Next
        End Sub

    End Class

    Public Class DataPoint
        Friend Series As Series
        Private mMarkerStyle As MarkerStyle = MarkerStyle.None
        Private mMarkerSize As Integer = 0
        Private mMarkerColor As Color = Color.Empty
        Private mLabel As String

        Public Property XValue As Double
        Public Property YValues As Double() = {0.0}
        ' A point added with no Y value (DBNull) keeps its place but is not drawn.
        Friend IsEmpty As Boolean

        ' Marker style, size and colour are the series' own until a point is given its own.
        Public Property MarkerStyle As MarkerStyle
            Get
                Return mMarkerStyle
            End Get
            Set(ByVal value As MarkerStyle)
                mMarkerStyle = value
                Invalidate()
            End Set
        End Property

        Public Property MarkerSize As Integer
            Get
                Return mMarkerSize
            End Get
            Set(ByVal value As Integer)
                mMarkerSize = value
                Invalidate()
            End Set
        End Property

        Public Property MarkerColor As Color
            Get
                Return mMarkerColor
            End Get
            Set(ByVal value As Color)
                mMarkerColor = value
                Invalidate()
            End Set
        End Property

        Public Property Label As String
            Get
                Return mLabel
            End Get
            Set(ByVal value As String)
                mLabel = value
                Invalidate()
            End Set
        End Property

        Private Sub Invalidate()
            If Series IsNot Nothing Then Series.Invalidate()
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        Private ReadOnly Owner As Series

        Friend Sub New(ByVal owner As Series)
            Me.Owner = owner
        End Sub

        ''' <summary>Adds a point; a date X value is kept as its OLE Automation date and makes the
        ''' series' X values dates.</summary>
        Public Function AddXY(ByVal xValue As Object, ByVal yValue As Object) As Integer
            Dim p As New DataPoint
            If TypeOf xValue Is Date Then
                p.XValue = CDate(xValue).ToOADate()
                If Owner.XValueType = ChartValueType.Auto Then Owner.XValueType = ChartValueType.DateTime
            Else
                p.XValue = CDbl(xValue)
            End If
            If yValue Is Nothing OrElse IsDBNull(yValue) Then
                p.IsEmpty = True
            Else
                p.YValues = New Double() {CDbl(yValue)}
            End If
            Add(p)
            Return Count - 1
        End Function

        ''' <summary>The first point whose X value ("X") or first Y value equals the value exactly.</summary>
        Public Function FindByValue(ByVal valueToFind As Double, ByVal useValue As String) As DataPoint
            For Each p As DataPoint In Me
                If If(useValue = "X", p.XValue, p.YValues(0)) = valueToFind Then Return p
            Next
            Return Nothing
        End Function

        Public Sub ResumeUpdates()
            Owner.Invalidate()
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DataPoint)
            item.Series = Owner
            MyBase.InsertItem(index, item)
            Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Owner.Invalidate()
        End Sub
    End Class

End Namespace
