''' <summary>
''' Control that draws an image centred over whatever lies beneath it, instead of over a painted
''' background.
''' </summary>
Public Class TransparentPictureBox
    Inherits Control

    Private refresher As Timer
    Private _image As System.Drawing.Image = Nothing
    Private _OutlineColor As Drawing.Pen = Nothing

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            ' With Opaque set and OnPaintBackground empty, the background is never erased, which
            ' keeps the content beneath visible.
            SetStyle(ControlStyles.Opaque, True)

            Dim cp As CreateParams = MyBase.CreateParams
            ' &H20 is WS_EX_TRANSPARENT, so the windows underneath paint first and show through
            ' the areas this control leaves unpainted.
            cp.ExStyle = (cp.ExStyle Or &H20)
            Return cp
        End Get
    End Property

    Public Sub New()
        refresher = New Timer()
        AddHandler refresher.Tick, AddressOf TimerOnTick
        ' The timer fires once, 50 ms after construction or after a move, to rebuild the window
        ' after layout has settled; TimerOnTick stops it.
        refresher.Interval = 50
        refresher.Start()
    End Sub

    Protected Overrides Sub OnMove(ByVal e As EventArgs)
        Try
            ' Rebuilding the window makes it pick up what is beneath it at the new position. It
            ' waits for the timer: rebuilt within the move, the window being moved is gone before
            ' the move ends (Mono). Any failure here is ignored.
            refresher.Start()
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If _image IsNot Nothing Then
            ' Integer division centres the image. For example, a width of 100 and an image width
            ' of 60 give x = 20. If the image is larger than the control, the value is negative
            ' and the image is clipped on both sides.
            Dim x = (Me.Width - _image.Width) \ 2
            Dim y = (Me.Height - _image.Height) \ 2
            e.Graphics.DrawImage(_image, x, y)
        End If
        Using g As Drawing.Graphics = CreateGraphics()
        With g
            ' InStr returns 0 when "TPIC" is absent, so only controls whose name contains it skip
            ' the blue frame.
            If InStr(Me.Name, "TPIC") <= 0 Then
                .DrawRectangle(Drawing.Pens.Blue, 0, 0, Width - 1, Height - 1)
            End If
            If _OutlineColor IsNot Nothing Then
                ' This rectangle runs from -1 to Width, one pixel outside each edge, so only a pen
                ' wider than one pixel shows inside the control.
                .DrawRectangle(_OutlineColor, -1, -1, Width + 1, Height + 1)
            End If
        End With
        End Using
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' do nothing
    End Sub

    Private Sub TimerOnTick(ByVal sender As Object, ByVal e As EventArgs)
        RecreateHandle()
        ' The rebuilt window goes back to its place among its siblings (under Mono it comes back on top).
        UpdateZOrder()
        refresher.Stop()
    End Sub

    Public Property Image() As System.Drawing.Image
        Get
            Return _image
        End Get
        Set(ByVal value As System.Drawing.Image)
            _image = value
            RecreateHandle()
            UpdateZOrder()
        End Set
    End Property

    Public Property OutlineColor() As System.Drawing.Pen
        Get
            Return _OutlineColor
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            ' Unlike Image, this setter does not rebuild the window, so the outline appears at the
            ' next repaint.
            _OutlineColor = Value
        End Set
    End Property

End Class
