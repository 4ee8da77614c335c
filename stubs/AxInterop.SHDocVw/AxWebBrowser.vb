' Stand-in for the Internet Explorer ActiveX control (AxSHDocVw), which cannot be hosted here. It
' has no page engine: it keeps the address it is sent to and shows that address as its text. As
' no page is ever loaded, NavigateComplete2 is not raised.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxSHDocVw

    Public Delegate Sub DWebBrowserEvents2_NavigateComplete2EventHandler(ByVal sender As Object, ByVal e As DWebBrowserEvents2_NavigateComplete2Event)

    Public Class DWebBrowserEvents2_NavigateComplete2Event
        Public pDisp As Object
    End Class

    Public Class AxWebBrowser
        Inherits Control
        Implements ISupportInitialize

        Public Event NavigateComplete2 As DWebBrowserEvents2_NavigateComplete2EventHandler

        ' Designers set the saved state of the ActiveX control here; it has no use without one.
        Public Property OcxState As Object

        Public Sub Navigate(ByVal URL As String)
            Me.Text = URL
            Me.Invalidate()
        End Sub

        Public Sub Navigate2(ByVal URL As Object)
            Navigate(URL & "")
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, Me.ClientRectangle, Me.ForeColor, TextFormatFlags.WordBreak)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
