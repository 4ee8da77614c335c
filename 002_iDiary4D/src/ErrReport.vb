''' <summary>
''' Asks whether to send an error report, and each answer hides the form, sets the shared ErrRpt
''' flag and shows the eMail dialog. FileRename runs only after OK when that dialog was not
''' cancelled. Once ButtonRPT's text is String0470, closing is normal; with any other caption,
''' closing the form ends the whole program.
''' </summary>
Public Class ErrReport

    Private Sub ErrReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If ButtonRPT.Text <> My.Resources.String0470 Then
            End
        End If
    End Sub

    Private Sub ErrReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ButtonRPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRPT.Click
        MsgBox1.ShowDialog()
    End Sub

    Private Sub ButtonNO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNO.Click
        If ButtonRPT.Text = My.Resources.String0470 Then
            Hide()
            ErrRpt = False
            eMail.ShowDialog()
            Close()
        Else
            Close()
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Hide()
        ErrRpt = True
        eMail.ShowDialog()
        If Not eMail.cancel And ErrRpt Then
            Call FileRename()
        End If
        Close()
    End Sub
End Class
