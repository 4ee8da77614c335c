' TabControlEX: a TabControl whose tab headers it draws itself, the selected one in TabColor,
' and TabPageEX, its tab page. They stand in for the Dotnetrix TabControlEX control
' library (Dotnetrix.Controls.TabControlEX / TabPageEX) that frm_FileTimeFix uses.
Imports System.Drawing
Imports System.Windows.Forms

Public Class TabControlEX
    Inherits System.Windows.Forms.TabControl

    Private mTabColor As Color = SystemColors.Window

    Public Sub New()
        DrawMode = TabDrawMode.OwnerDrawFixed
    End Sub

    ''' <summary>Colour of the selected tab's header.</summary>
    Public Property TabColor() As Color
        Get
            Return mTabColor
        End Get
        Set(ByVal value As Color)
            mTabColor = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        Dim page As TabPage = TabPages(e.Index)
        Using back As New SolidBrush(If(e.Index = SelectedIndex, mTabColor, SystemColors.Control))
            e.Graphics.FillRectangle(back, e.Bounds)
        End Using
        e.Graphics.DrawRectangle(SystemPens.ControlDark, e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1)
        TextRenderer.DrawText(e.Graphics, page.Text, Font, e.Bounds, If(Enabled, page.ForeColor, SystemColors.GrayText), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        MyBase.OnDrawItem(e)
    End Sub

End Class

Public Class TabPageEX
    Inherits System.Windows.Forms.TabPage
End Class
