''' <summary>
''' Shows the error log (forGARVOVIA.txt) that the error report dialog offers to send.
''' </summary>
Public Class MsgBox1

    Private Sub MsgBox1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = ReadErrReport()
        TextBox1.Select(0, 0)
    End Sub

    Private Sub MsgBox1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A fresh instance next time reads the log again.
        Dispose()
    End Sub

End Class
