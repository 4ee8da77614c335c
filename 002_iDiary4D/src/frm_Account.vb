
''' <summary>
''' The logged-in user changes their own password, and the question and answer that let them
''' set a new one from the login window.
''' </summary>
Public Class frm_Account
    Dim DT1 As New DataTable
    Dim sql1 As String

    Private Sub frm_Account_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblUserID.Text = UserID
        sql1 = "select * from UserAccount where UserID=@p0"
        DT1 = SDB_ExecuteSQL(sql1, UserID)
        If DT1.Rows.Count > 0 Then
            txtQuestion.Text = DT1.Rows(0).Item("Question").ToString
            txtAnswer.Text = DT1.Rows(0).Item("answer").ToString
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        sql1 = "select * from UserAccount where UserID=@p0 and UserPass=@p1"
        DT1 = SDB_ExecuteSQL(sql1, UserID, txtOldPass.Text)
        If DT1.Rows.Count = 0 Then
            MsgBox("The current password is wrong.", MsgBoxStyle.Exclamation, Text)
            txtOldPass.Text = ""
            txtOldPass.Focus()
            Exit Sub
        End If
        If txtPass.Text <> txtPass2.Text Then
            MsgBox(My.Resources.String0104, MsgBoxStyle.Information, Text)
            txtPass.Text = ""
            txtPass2.Text = ""
            txtPass.Focus()
            Exit Sub
        End If

        sql1 = "update UserAccount set UserPass=@p0, Question=@p1, answer=@p2 where UserID=@p3"
        SDB_ExecuteSQL(sql1, txtPass.Text, txtQuestion.Text, txtAnswer.Text, UserID)
        UserPass = txtPass.Text
        MsgBox("The password has been changed.", MsgBoxStyle.Information, Text)
        Close()
    End Sub

End Class
