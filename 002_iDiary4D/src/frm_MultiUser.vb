''' <summary>
''' Shows a login dialog built from the UserAccount table and checks the chosen user ID and typed
''' password against it. Picking an account fills in its stored password when that account has
''' auto-login set. A successful login copies the user's ID, password, level and settings path into
''' shared variables, calls UserDBConnection, saves the auto-login choice and closes the form. On
''' closing, the whole program ends when exitiDiary4D is True; otherwise only this form is disposed,
''' and btnLogin_Click clears that flag before checking.
''' </summary>
Public Class frm_MultiUser

    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim sql1, sql2 As String
    Dim UserCntNow As Integer

    Private Sub frm_MultiUser_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Cancel leaves the flag True, so the PTR link is dropped, any error is logged under
        ' "main_002", and End stops the application.
        If exitiDiary4D = True Then
            Try
                ritiPTR.disconnectPTR()
            Catch ex As Exception
                Dim nowFunc As String
                Dim v1, v2 As String
                v1 = ex.StackTrace + vbCrLf
                v2 = ex.Message
                nowFunc = "main_002"
                collectErr(v1, v2, nowFunc)
            End Try
            End
        Else
            Me.Dispose()
        End If
    End Sub

    Private Sub frm_MultiUser_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim nowAP As String
        nowAP = APVersion
        ' Only the "std" edition hides and disables Label3, the password-reset link.
        Select Case nowAP
            Case "master"
                Label2.Text = My.Resources.String0460
            Case "pro"
                Label2.Text = My.Resources.String0461
            Case "std"
                Label2.Text = ""
                Label3.Visible = False
                Label3.Enabled = False
        End Select
        Me.ImeMode = ImeMode.OnHalf
        Me.Focus()

        UserNameList.Items.Clear()
        txtPass.Text = ""
        UserNameList.Text = UserID

        sql1 = "select * from UserAccount"
        DT1 = SDB_ExecuteSQL(sql1)

        For i As Integer = 0 To DT1.Rows.Count - 1
            UserNameList.Items.Add(DT1.Rows(i).Item("UserID").ToString)
        Next
        ' Selecting index 0 raises SelectedIndexChanged, which loads the first account's
        ' auto-login state. This needs at least one row in UserAccount.
        UserNameList.SelectedIndex = 0

        ' The share option is turned on only when more than one account exists.
        If DT1.Rows.Count > 1 Then
            frm_main.f_share.Enabled = True
        End If

        Dim xx, tx, twx, chkx, chky As Integer
        Dim yy, ty, twy As Integer

        'Set positionX of pictureBox2, chkAutoLogin, Label1, lblPass for picture2 resize
        xx = PictureBox2.Location.X
        yy = PictureBox2.Location.Y
        chkx = chkAutoLogin.Location.X
        chky = chkAutoLogin.Location.Y
        tx = Label1.Location.X
        ty = Label1.Location.Y
        twx = lblPass.Location.X
        twy = lblPass.Location.Y

        ' Moving a control into PictureBox2 lets its transparent background show the picture.
        ' Subtracting the picture's origin keeps it in the same place on screen: a label at
        ' (120,80) with the picture at (100,50) becomes (20,30) inside the picture.
        Label1.BackColor = Color.Transparent
        PictureBox2.Controls.Add(Label1)
        PictureBox2.Controls.Item("Label1").Location = New Point(tx - xx, ty - yy)

        lblPass.BackColor = Color.Transparent
        PictureBox2.Controls.Add(lblPass)
        PictureBox2.Controls.Item("lblPass").Location = New Point(twx - xx, twy - yy)

        chkAutoLogin.BackColor = Color.Transparent
        PictureBox2.Controls.Add(chkAutoLogin)
        PictureBox2.Controls.Item("chkAutoLogin").Location = New Point(chkx - xx, chky - yy)

        Application.DoEvents()

    End Sub


    Private Sub UserNameList_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles UserNameList.SelectedIndexChanged

        txtPass.Text = ""
        chkAutoLogin.Checked = False
        ' Doubling single quotes keeps an ID that contains an apostrophe inside the SQL string
        ' literal.
        sql1 = "select * from UserAccount where UserID='" & UserNameList.Text.Replace("'", "''") & "'"
        DT1 = SDB_ExecuteSQL(sql1)
        If DT1.Rows.Count > 0 Then

            ' A True iflogin means the password was saved at the last login, so it is filled in
            ' and the box is ticked. Login stays enabled either way.
            If DT1.Rows(0).Item("iflogin") = True Then
                txtPass.Text = DT1.Rows(0).Item("UserPass").ToString
                chkAutoLogin.Checked = True
                btnLogin.Enabled = True
            Else
                btnLogin.Enabled = True
            End If
        End If

    End Sub

    Private Sub btnLogin_Click(sender As Object, e As System.EventArgs) Handles btnLogin.Click
        Me.Cursor = Cursors.WaitCursor

        ' Clearing the flag first means the Close after a successful login only disposes this
        ' form.
        exitiDiary4D = False
        cancelLogin = False

        CheckLogin()
    End Sub

    Sub CheckLogin()
        sql1 = "select * from UserAccount where UserID='" & UserNameList.Text.Replace("'", "''") & "' and UserPass='" & txtPass.Text.Replace("'", "''") & "'"
        DT1 = SDB_ExecuteSQL(sql1)
        ' No matching row means a wrong ID or password, and the dialog stays open for another try.
        If DT1.Rows.Count = 0 Then
            MsgBox(My.Resources.String0347, vbExclamation, My.Resources.String0028)
            txtPass.Focus()
        Else
            btnLogin.Enabled = False
            UserID = UserNameList.Text
            UserPass = txtPass.Text
            UserLevel = DT1.Rows(0).Item("UserLevel").ToString
            ' Each user's settings file is kept under the startup folder, e.g.
            ' User\<UserID>\plrs.ini.
            PLRSPath = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
            ' The display name falls back to the user ID when UserName is empty.
            If DT1.Rows(0).Item("UserName") <> "" Then
                frm_main.lblUserID.Text = DT1.Rows(0).Item("UserName")
            Else
                frm_main.lblUserID.Text = UserID
            End If

            ' This is called only after the shared user fields above have been assigned.
            UserDBConnection()

            ' The flag saved here decides whether the next load fills in this password
            ' automatically.
            If chkAutoLogin.Checked = True Then
                sql1 = "update UserAccount set ifLogin=1 where UserID='" & UserNameList.Text.Replace("'", "''") & "'"
            Else
                sql1 = "update UserAccount set ifLogin=0 where UserID='" & UserNameList.Text.Replace("'", "''") & "'"
            End If
            SDB_ExecuteSQL(sql1)
            Me.Close()
        End If
    End Sub


    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub txtPass_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtPass.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Pressing Enter in the password box acts as a click on Login.
            Call btnLogin_Click(sender, e)
        End If
    End Sub

    Private Sub frm_MultiUser_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If IsOpen("SplashScreen1") = True Then
            SplashScreen1.Close()
        End If
        Me.TopMost = True
        Application.DoEvents()
    End Sub


    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        sql1 = "select * from UserAccount where UserID='" & UserNameList.Text.Replace("'", "''") & "'"
        DT1 = SDB_ExecuteSQL(sql1)
        ' Only accounts with UserLevel "adm" may open the reset dialog. TopMost is cleared first
        ' so that dialog is not hidden behind this one.
        If DT1.Rows(0).Item("UserLevel") = "adm" Then
            Me.TopMost = False
            frm_ResetPass.ShowDialog()
        Else
            MsgBox(My.Resources.String0540)
        End If
    End Sub
End Class
