' Enumerations, event arguments, hit-test result and named collections standing in for those
' of System.Windows.Forms.DataVisualization.Charting (MS Chart), holding only the values and
' members the program uses.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum ChartDashStyle
        NotSet
        Dash
        Solid
    End Enum

    Public Enum TextOrientation
        Auto
        Rotated90
    End Enum

    Public Enum LightStyle
        None
        Realistic
    End Enum

    Public Enum AxisArrowStyle
        None
        Lines
    End Enum

    Public Enum SeriesChartType
        Line
    End Enum

    Public Enum MarkerStyle
        None
        Circle
    End Enum

    Public Enum ChartValueType
        Auto
        DateTime
    End Enum

    Public Enum DateTimeIntervalType
        Auto
        Seconds
    End Enum

    Public Enum ChartElementType
        [Nothing]
        DataPoint
    End Enum

    ''' <summary>What lies under a pixel of the chart: a data point, or nothing.</summary>
    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType = ChartElementType.Nothing
        Public Property [Object] As Object
    End Class

    ''' <summary>The axis whose cursor moves and the position it moves to.</summary>
    Public Class CursorEventArgs
        Inherits EventArgs

        Public Sub New(ByVal axis As Axis, ByVal newPosition As Double)
            Me.Axis = axis
            Me.NewPosition = newPosition
        End Sub

        Public ReadOnly Property Axis As Axis
        Public ReadOnly Property NewPosition As Double
    End Class

    ''' <summary>A chart area, series or annotation: found by name and drawn by its chart.</summary>
    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
        Friend Chart As Chart

        Friend Sub Invalidate()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    ''' <summary>The chart's areas, series or annotations, taken by index or by name.</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)

        Private ReadOnly Owner As Chart

        Friend Sub New(ByVal owner As Chart)
            Me.Owner = owner
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                For Each element As T In Me
                    If element.Name = name Then Return element
                Next
                Throw New ArgumentException("No chart element is named '" & name & "'.")
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.Chart = Owner
            MyBase.InsertItem(index, item)
            Owner.Invalidate()
        End Sub
    End Class

    Friend Module ChartDrawing

        ' A pen of the given colour and width, dashed when the style asks for it.
        Friend Function MakePen(ByVal color As Color, ByVal width As Integer, ByVal style As ChartDashStyle) As Pen
            Dim p As New Pen(color, Math.Max(1, width))
            If style = ChartDashStyle.Dash Then p.DashStyle = DashStyle.Dash
            Return p
        End Function

    End Module

End Namespace
