
Public Class frm_AccountAdd
    Dim DT1 As New DataTable
    Dim sql1 As String

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If txtUserID.Text = "" Then
            MsgBox("Please enter a user ID.", MsgBoxStyle.Information, Text)
            txtUserID.Focus()
            Exit Sub
        End If
        If txtPass.Text = "" Then
            MsgBox("Please enter a password.", MsgBoxStyle.Information, Text)
            txtPass.Focus()
            Exit Sub
        End If
        If txtPass.Text <> txtPass2.Text Then
            MsgBox(My.Resources.String0104, MsgBoxStyle.Information, Text)
            txtPass.Text = ""
            txtPass2.Text = ""
            txtPass.Focus()
            Exit Sub
        End If

        ' The edition sets how many accounts may exist (UserCntLimit).
        sql1 = "select * from UserAccount"
        DT1 = SDB_ExecuteSQL(sql1)
        If DT1.Rows.Count >= UserCntLimit Then
            MsgBox("This edition allows at most " & UserCntLimit & " users.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If

        sql1 = "select * from UserAccount where UserID=@p0"
        DT1 = SDB_ExecuteSQL(sql1, txtUserID.Text)
        If DT1.Rows.Count > 0 Then
            MsgBox("The user ID '" & txtUserID.Text & "' already exists.", MsgBoxStyle.Exclamation, Text)
            txtUserID.Focus()
            Exit Sub
        End If

        ' Stored the way frm_FirstUse stores the first account; only "adm" is an administrator.
        sql1 = "insert into UserAccount(UserID,UserPass,UserName,Question,answer,iflogin,UserLevel) "
        sql1 += " values (@p0,@p1,@p2,@p3,@p4,0,@p5)"
        SDB_ExecuteSQL(sql1, txtUserID.Text, txtPass.Text, txtUserName.Text, txtQuestion.Text, txtAnswer.Text, IIf(chkAdm.Checked, "adm", "user"))
        'create folders and DB from the template
        CreateDB(txtUserID.Text)

        ' Sharing needs another account, and now there is one.
        frm_main.f_share.Enabled = True
        MsgBox("The user '" & txtUserID.Text & "' has been added.", MsgBoxStyle.Information, Text)
        Close()
    End Sub

End Class
