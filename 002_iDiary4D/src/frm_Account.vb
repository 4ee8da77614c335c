Imports System.Data.SQLite

''' <summary>
''' The logged-in user changes their own password, and the question and answer that let them
''' set a new one from the login window.
''' </summary>
Public Class frm_Account
    Dim DT1 As New DataTable
    Dim sql1 As String

    Private Sub frm_Account_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblUserID.Text = UserID
        sql1 = "select * from UserAccount where UserID=@UserID"
        DT1 = SDB_ExecuteParamSQL(sql1, New SQLiteParameter("@UserID", UserID))
        If DT1.Rows.Count > 0 Then
            txtQuestion.Text = DT1.Rows(0).Item("Question").ToString
            txtAnswer.Text = DT1.Rows(0).Item("answer").ToString
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        sql1 = "select * from UserAccount where UserID=@UserID and UserPass=@UserPass"
        DT1 = SDB_ExecuteParamSQL(sql1, New SQLiteParameter("@UserID", UserID), New SQLiteParameter("@UserPass", txtOldPass.Text))
        If DT1.Rows.Count = 0 Then
            MsgBox("The current password is wrong.", MsgBoxStyle.Exclamation, Text)
            txtOldPass.Text = ""
            txtOldPass.Focus()
            Exit Sub
        End If
        If txtPass.Text <> txtPass2.Text Then
            MsgBox("The two passwords are not the same.", MsgBoxStyle.Information, Text)
            txtPass.Text = ""
            txtPass2.Text = ""
            txtPass.Focus()
            Exit Sub
        End If

        sql1 = "update UserAccount set UserPass=@UserPass, Question=@Question, answer=@answer where UserID=@UserID"
        SDB_ExecuteParamSQL(sql1, New SQLiteParameter("@UserPass", txtPass.Text), New SQLiteParameter("@Question", txtQuestion.Text), _
                            New SQLiteParameter("@answer", txtAnswer.Text), New SQLiteParameter("@UserID", UserID))
        UserPass = txtPass.Text
        MsgBox("The password has been changed.", MsgBoxStyle.Information, Text)
        Close()
    End Sub

End Class
