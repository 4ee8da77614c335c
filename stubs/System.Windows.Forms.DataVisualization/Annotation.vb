' Annotation and CalloutAnnotation standing in for those of
' System.Windows.Forms.DataVisualization.Charting (MS Chart): a callout is a boxed text with a line
' to its anchor, the anchor given in percent of the chart's width and height.
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    Public MustInherit Class Annotation
        Inherits ChartNamedElement

        Private mVisible As Boolean = True
        Private mAnchorX As Double = Double.NaN
        Private mAnchorY As Double = Double.NaN

        ' The name of the chart area whose plot the annotation is clipped to.
        Public Property ClipToChartArea As String = ""

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                Invalidate()
            End Set
        End Property

        Public Property AnchorX As Double
            Get
                Return mAnchorX
            End Get
            Set(ByVal value As Double)
                mAnchorX = value
                Invalidate()
            End Set
        End Property

        Public Property AnchorY As Double
            Get
                Return mAnchorY
            End Get
            Set(ByVal value As Double)
                mAnchorY = value
                Invalidate()
            End Set
        End Property

        Friend MustOverride Sub Paint(ByVal g As Graphics, ByVal font As Font)
    End Class

    Public Class CalloutAnnotation
        Inherits Annotation

        Private mText As String = ""

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
                Invalidate()
            End Set
        End Property

        ' The box sits above and to the right of the anchor, or to its left near the right edge.
        Friend Overrides Sub Paint(ByVal g As Graphics, ByVal font As Font)
            If Not Visible OrElse String.IsNullOrEmpty(Text) OrElse Double.IsNaN(AnchorX) OrElse Double.IsNaN(AnchorY) Then Return
            Dim anchor As New PointF(CSng(AnchorX * Chart.Width / 100), CSng(AnchorY * Chart.Height / 100))
            Dim size As SizeF = g.MeasureString(Text, font)
            Dim box As New RectangleF(anchor.X + 15, anchor.Y - 25 - size.Height, size.Width + 6, size.Height + 4)
            If box.Right > Chart.Width Then box.X = anchor.X - 15 - box.Width
            If box.Top < 0 Then box.Y = anchor.Y + 25

            Dim oldClip As Region = g.Clip
            If ClipToChartArea <> "" Then g.SetClip(Chart.ChartAreas(ClipToChartArea).PlotBounds)
            g.DrawLine(Pens.Black, anchor.X, anchor.Y, If(box.X > anchor.X, box.Left, box.Right), box.Top + box.Height / 2)
            g.FillRectangle(Brushes.White, box)
            g.DrawRectangle(Pens.Black, box.X, box.Y, box.Width, box.Height)
            g.DrawString(Text, font, Brushes.Black, box.X + 3, box.Y + 2)
            g.Clip = oldClip
        End Sub
    End Class

End Namespace
