
''' <summary>
''' An administrator sets or clears the password of another user.
''' </summary>
Public Class frm_ClearPass
    Dim DT1 As New DataTable
    Dim sql1 As String

    Private Sub frm_ClearPass_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The current user changes their own password in frm_Account.
        sql1 = "select * from UserAccount where UserID <> @p0"
        DT1 = SDB_ExecuteSQL(sql1, UserID)
        For i As Integer = 0 To DT1.Rows.Count - 1
            ListBox1.Items.Add(DT1.Rows(i).Item("UserID").ToString)
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ListBox1.SelectedItem Is Nothing Then
            MsgBox("Please select a user.", MsgBoxStyle.Information, Text)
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
        SDB_ExecuteSQL(sql1, txtPass.Text, ListBox1.SelectedItem.ToString)
        MsgBox("The password of '" & ListBox1.SelectedItem.ToString & "' has been " & IIf(txtPass.Text = "", "cleared.", "reset."), MsgBoxStyle.Information, Text)
        Close()
    End Sub

End Class
