' ZzzzRangeBar: a two-thumb range bar (a UserControl drawn with GDI+), standing in for the
' ZzzzRangeBar control library (Zzzz.ZzzzRangeBar) that the time-span bars of the forms use.
' Dragging a thumb moves RangeMinimum or RangeMaximum within TotalMinimum..TotalMaximum,
' raises RangeChanging while it moves and MouseUp when it is let go.
Imports System.Drawing
Imports System.Windows.Forms

Public Class ZzzzRangeBar
    Inherits System.Windows.Forms.UserControl

    Public Enum RangeBarOrientation
        Horizontal
    End Enum

    Public Enum TopBottomOrientation
        Bottom
        BottomOrRight
    End Enum

    Public Event RangeChanging(ByVal sender As Object, ByVal e As EventArgs)

    ' The bar runs from BarMargin to Width - BarMargin; a thumb is BarMargin - 1 pixels wide,
    ' the minimum thumb left of its value and the maximum thumb right of it.
    Private Const BarMargin As Integer = 11

    Private mTotalMinimum As Integer = 0
    Private mTotalMaximum As Integer = 100
    Private mRangeMinimum As Integer = 0
    Private mRangeMaximum As Integer = 100
    Private mDivisionNum As Integer = 10
    Private mHeightOfBar As Integer = 8
    Private mHeightOfMark As Integer = 24
    Private mHeightOfTick As Integer = 6
    Private mInnerColor As Color = Color.SkyBlue
    Private mOrientation As RangeBarOrientation = RangeBarOrientation.Horizontal
    Private mScaleOrientation As TopBottomOrientation = TopBottomOrientation.Bottom

    Private DragThumb As Integer = 0   ' 0 none, 1 the minimum thumb, 2 the maximum thumb
    Private DragOffset As Integer

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property TotalMinimum() As Integer
        Get
            Return mTotalMinimum
        End Get
        Set(ByVal value As Integer)
            mTotalMinimum = value
            mRangeMinimum = Clamp(mRangeMinimum)
            mRangeMaximum = Clamp(mRangeMaximum)
            Invalidate()
        End Set
    End Property

    Public Property TotalMaximum() As Integer
        Get
            Return mTotalMaximum
        End Get
        Set(ByVal value As Integer)
            mTotalMaximum = value
            mRangeMinimum = Clamp(mRangeMinimum)
            mRangeMaximum = Clamp(mRangeMaximum)
            Invalidate()
        End Set
    End Property

    Public Property RangeMinimum() As Integer
        Get
            Return mRangeMinimum
        End Get
        Set(ByVal value As Integer)
            mRangeMinimum = Clamp(value)
            Invalidate()
        End Set
    End Property

    Public Property RangeMaximum() As Integer
        Get
            Return mRangeMaximum
        End Get
        Set(ByVal value As Integer)
            mRangeMaximum = Clamp(value)
            Invalidate()
        End Set
    End Property

    ''' <summary>Number of scale divisions; DivisionNum + 1 ticks are drawn.</summary>
    Public Property DivisionNum() As Integer
        Get
            Return mDivisionNum
        End Get
        Set(ByVal value As Integer)
            mDivisionNum = value
            Invalidate()
        End Set
    End Property

    Public Property HeightOfBar() As Integer
        Get
            Return mHeightOfBar
        End Get
        Set(ByVal value As Integer)
            mHeightOfBar = value
            Invalidate()
        End Set
    End Property

    Public Property HeightOfMark() As Integer
        Get
            Return mHeightOfMark
        End Get
        Set(ByVal value As Integer)
            mHeightOfMark = value
            Invalidate()
        End Set
    End Property

    Public Property HeightOfTick() As Integer
        Get
            Return mHeightOfTick
        End Get
        Set(ByVal value As Integer)
            mHeightOfTick = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Colour of the bar between the two thumbs.</summary>
    Public Property InnerColor() As Color
        Get
            Return mInnerColor
        End Get
        Set(ByVal value As Color)
            mInnerColor = value
            Invalidate()
        End Set
    End Property

    Public Property Orientation() As RangeBarOrientation
        Get
            Return mOrientation
        End Get
        Set(ByVal value As RangeBarOrientation)
            mOrientation = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Side of the bar the scale ticks are drawn on.</summary>
    Public Property ScaleOrientation() As TopBottomOrientation
        Get
            Return mScaleOrientation
        End Get
        Set(ByVal value As TopBottomOrientation)
            mScaleOrientation = value
            Invalidate()
        End Set
    End Property

    Private Function Clamp(ByVal value As Integer) As Integer
        Return Math.Max(mTotalMinimum, Math.Min(mTotalMaximum, value))
    End Function

    Private Function BarLength() As Integer
        Return Math.Max(1, Width - 2 * BarMargin)
    End Function

    Private Function ValueToX(ByVal value As Integer) As Integer
        If mTotalMaximum = mTotalMinimum Then Return BarMargin
        Return BarMargin + CInt((value - mTotalMinimum) * BarLength() / (mTotalMaximum - mTotalMinimum))
    End Function

    Private Function XToValue(ByVal x As Integer) As Integer
        Return mTotalMinimum + CInt(Math.Round((x - BarMargin) * (mTotalMaximum - mTotalMinimum) / BarLength()))
    End Function

    ' The bar lies 5 pixels above the bottom edge; the thumbs stand on it and reach up
    ' HeightOfMark pixels.
    Private Function BarTop() As Integer
        Return Height - 5 - mHeightOfBar
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim top As Integer = BarTop()
        Dim bottom As Integer = top + mHeightOfBar
        Dim xMin As Integer = ValueToX(mRangeMinimum)
        Dim xMax As Integer = ValueToX(mRangeMaximum)

        Using back As New SolidBrush(SystemColors.Window)
            g.FillRectangle(back, BarMargin, top, BarLength(), mHeightOfBar)
        End Using
        Using inner As New SolidBrush(If(Enabled, mInnerColor, SystemColors.ControlDark))
            g.FillRectangle(inner, xMin, top, xMax - xMin, mHeightOfBar)
        End Using
        g.DrawRectangle(SystemPens.ControlDarkDark, BarMargin, top, BarLength(), mHeightOfBar)

        ' Scale ticks below the bar.
        If mDivisionNum > 0 Then
            For i As Integer = 0 To mDivisionNum
                Dim x As Integer = BarMargin + CInt(i * BarLength() / mDivisionNum)
                g.DrawLine(SystemPens.ControlDarkDark, x, bottom, x, bottom + mHeightOfTick)
            Next
        End If

        ' The minimum thumb points right at its value, the maximum thumb points left at its value.
        Dim markTop As Integer = bottom - mHeightOfMark
        Dim thumbBrush As Brush = If(Enabled, SystemBrushes.Control, SystemBrushes.ControlLight)
        Dim minThumb() As Point = {New Point(xMin, markTop), New Point(xMin, bottom), New Point(xMin - BarMargin + 1, bottom - 4), New Point(xMin - BarMargin + 1, markTop)}
        Dim maxThumb() As Point = {New Point(xMax, markTop), New Point(xMax, bottom), New Point(xMax + BarMargin - 1, bottom - 4), New Point(xMax + BarMargin - 1, markTop)}
        g.FillPolygon(thumbBrush, minThumb)
        g.DrawPolygon(SystemPens.ControlDarkDark, minThumb)
        g.FillPolygon(thumbBrush, maxThumb)
        g.DrawPolygon(SystemPens.ControlDarkDark, maxThumb)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Dim xMin As Integer = ValueToX(mRangeMinimum)
            Dim xMax As Integer = ValueToX(mRangeMaximum)
            If e.X >= xMin - BarMargin AndAlso e.X <= xMin Then
                DragThumb = 1
                DragOffset = e.X - xMin
            ElseIf e.X >= xMax AndAlso e.X <= xMax + BarMargin Then
                DragThumb = 2
                DragOffset = e.X - xMax
            End If
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        If DragThumb <> 0 Then
            Dim value As Integer = XToValue(e.X - DragOffset)
            ' Each thumb stays inside the total range and cannot pass the other thumb.
            If DragThumb = 1 Then
                value = Math.Max(mTotalMinimum, Math.Min(mRangeMaximum, value))
                If value <> mRangeMinimum Then
                    mRangeMinimum = value
                    Invalidate()
                    RaiseEvent RangeChanging(Me, EventArgs.Empty)
                End If
            Else
                value = Math.Min(mTotalMaximum, Math.Max(mRangeMinimum, value))
                If value <> mRangeMaximum Then
                    mRangeMaximum = value
                    Invalidate()
                    RaiseEvent RangeChanging(Me, EventArgs.Empty)
                End If
            End If
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        DragThumb = 0
        MyBase.OnMouseUp(e)
    End Sub

End Class
