
''' <summary>
''' Forgotten password, from the login window: the user picked there answers their question and
''' sets a new password.
''' </summary>
Public Class frm_ResetPass
    Dim DT1 As New DataTable
    Dim sql1 As String

    Private Sub frm_ResetPass_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblUserID.Text = frm_MultiUser.UserNameList.Text
        sql1 = "select * from UserAccount where UserID=@p0"
        DT1 = SDB_ExecuteSQL(sql1, lblUserID.Text)
        If DT1.Rows.Count > 0 Then
            lblQuestion.Text = DT1.Rows(0).Item("Question").ToString
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A user without a stored answer cannot use this way.
        If DT1.Rows.Count = 0 OrElse DT1.Rows(0).Item("answer").ToString = "" OrElse txtAnswer.Text <> DT1.Rows(0).Item("answer").ToString Then
            MsgBox("The answer is wrong.", MsgBoxStyle.Exclamation, Text)
            txtAnswer.Text = ""
            txtAnswer.Focus()
            Exit Sub
        End If
        If txtPass.Text <> txtPass2.Text Then
            MsgBox(My.Resources.String0104, MsgBoxStyle.Information, Text)
            txtPass.Text = ""
            txtPass2.Text = ""
            txtPass.Focus()
            Exit Sub
        End If

        sql1 = "update UserAccount set UserPass=@p0 where UserID=@p1"
        SDB_ExecuteSQL(sql1, txtPass.Text, lblUserID.Text)
        frm_MultiUser.txtPass.Text = ""
        MsgBox("The password has been changed.", MsgBoxStyle.Information, Text)
        Close()
    End Sub

    Private Sub frm_ResetPass_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dispose()
    End Sub

End Class
