Imports System.Data.OleDb
Imports System.Data
''' <summary>
''' Collects the first user account, stores it in the UserAccount table as an administrator, creates
''' that user's database and sets the shared session globals before closing. The global exitiDiary4D
''' decides what closing does. Within this form, only a completed btnAddUser_Click sets it False, so
''' closing then just disposes the form. While it is True, closing resets the main form's login
''' buttons, tries to disconnect and ends the process. Load moves the labels onto PictureBox2 so
''' they draw over its image, and Shown closes the splash screen. Each handler prints elapsed time
''' since TestTime and then resets it.
''' </summary>
Public Class frm_FirstUse
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    ''' <summary>
    ''' sql1 holds the insert statement built in btnAddUser_Click.
    ''' </summary>
    Dim sql1, sql2 As String
    Dim UserCntNow As Integer

    Private Sub frm_FirstUse_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' True here means no account was added, so the application shuts down instead of
        ' continuing.
        If exitiDiary4D = True Then
            frm_main.btnLogin.Enabled = True
            frm_main.btnLogout.Enabled = False
            ' A disconnect failure is logged through collectErr under the tag "main_002" and does
            ' not stop the End that follows.
            Try
                ritiPTR.disconnectPTR()
            Catch ex As Exception
                Dim ST2 As String = ex.StackTrace & vbCrLf
                Dim msg2 As String = ex.Message
                Dim msg1 As String = "main" & "_002"
                collectErr(ST2, msg2, msg1)
            End Try
            End
        End If
        ' Reached only when the flag is False, because End terminates the process in the other
        ' branch.
        Dispose()
    End Sub
    Private Sub frm_FirstUse_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Debug.Print("****************** Begin frm_FirstUse load : " & (Now - TestTime).TotalSeconds.ToString & " sec")
        TestTime = Now
        ' "std" blanks the caption, and any other value leaves the designer text.
        Select Case APVersion
            Case "master"
                Label1.Text = My.Resources.String0460
            Case "pro"
                Label1.Text = My.Resources.String0461
            Case "std"
                Label1.Text = ""
        End Select

        ImeMode = ImeMode.OnHalf
        ' Locations are read before reparenting because a child's Location is relative to its
        ' parent. Subtracting PictureBox2's origin keeps each label in place, so a label at (120,
        ' 80) on a box at (100, 50) becomes (20, 30).
        Dim PictureBoxLabel6Location = PictureBox2.Location
        Dim PictureBoxLabel6LocationX = PictureBoxLabel6Location.X
        Dim PictureBoxLabel6LocationY = PictureBoxLabel6Location.Y

        Dim Label6Location = Label6.Location
        Dim Label6LocationX = Label6Location.X
        Dim Label6LocationY = Label6Location.Y

        Dim Label2Location = Label2.Location
        Dim Label2LocationX = Label2Location.X
        Dim Label2LocationY = Label2Location.Y

        Dim Label5Location = Label5.Location
        Dim Label5LocationX = Label5Location.X
        Dim Label5LocationY = Label5Location.Y

        Dim Label3Location = Label3.Location
        Dim Label3LocationX = Label3Location.X
        Dim Label3LocationY = Label3Location.Y

        Dim Label4Location = Label4.Location
        Dim Label4LocationX = Label4Location.X
        Dim Label4LocationY = Label4Location.Y

        '-----
        Label6.BackColor = Color.Transparent
        ' Adding a label to PictureBox2 removes it from the form, so the transparent BackColor
        ' shows the picture rather than the form background.
        PictureBox2.Controls.Add(Label6)
        PictureBox2.Controls("Label6").Location = New Point(Label6LocationX - PictureBoxLabel6LocationX, Label6LocationY - PictureBoxLabel6LocationY)
        Label2.BackColor = Color.Transparent
        PictureBox2.Controls.Add(Label2)
        PictureBox2.Controls("Label2").Location = New Point(Label2LocationX - PictureBoxLabel6LocationX, Label2LocationY - PictureBoxLabel6LocationY)
        Label5.BackColor = Color.Transparent
        PictureBox2.Controls.Add(Label5)
        PictureBox2.Controls("Label5").Location = New Point(Label5LocationX - PictureBoxLabel6LocationX, Label5LocationY - PictureBoxLabel6LocationY)
        Label3.BackColor = Color.Transparent
        PictureBox2.Controls.Add(Label3)
        PictureBox2.Controls("Label3").Location = New Point(Label3LocationX - PictureBoxLabel6LocationX, Label3LocationY - PictureBoxLabel6LocationY)
        Label4.BackColor = Color.Transparent
        PictureBox2.Controls.Add(Label4)
        PictureBox2.Controls("Label4").Location = New Point(Label4LocationX - PictureBoxLabel6LocationX, Label4LocationY - PictureBoxLabel6LocationY)

        Debug.Print("****************** End frm_FirstUse load : " & (Now - TestTime).TotalSeconds.ToString & " sec")
        TestTime = Now
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnAddUser_Click(sender As Object, e As EventArgs) Handles btnAddUser.Click
        ' An empty user ID is rejected before anything is written.
        If txtUserID.Text = "" Then
            MsgBox(My.Resources.String0015, MsgBoxStyle.Information, My.Resources.String0011)
            txtUserID.Focus()
            Exit Sub
        End If
        ' A mismatch clears both password boxes so the user retypes them.
        If txtPass.Text <> txtPass2.Text Then
            MsgBox(My.Resources.String0104, MsgBoxStyle.Information, My.Resources.String0011)
            txtPass.Text = ""
            txtPass2.Text = ""
            txtPass.Focus()
            Exit Sub
        End If

        sql1 = "insert into UserAccount(UserID,UserPass,UserName,Question,answer,iflogin,UserLevel) "
        sql1 += " values ("

        ' Single quotes are doubled so the typed text stays inside its SQL string literal.
        sql1 += "'" & txtUserID.Text.Replace("'", "''") & "',"
        sql1 += "'" & txtPass.Text.Replace("'", "''") & "',"
        sql1 += "'" & txtUserName.Text.Replace("'", "''") & "',"
        sql1 += "'" & "" & "'," 'Question
        sql1 += "'" & "" & "'," 'answer

        ' IIf turns the checkbox into 1 or 0 for the iflogin column.
        sql1 += "" & IIf(chkifLogin.Checked = True, 1, 0) & ""
        ' The first account is always stored with level "adm".
        sql1 += "," & "'" & "adm" & "'" & ")"
        ' The row is inserted before CreateDB builds that user's database.
        SDB_ExecuteSQL(sql1)
        UserID = (txtUserID.Text)
        'create DB and copy template
        CreateDB(UserID)
        'setup UserDBConnection
        UserID = txtUserID.Text
        UserPass = txtPass.Text
        UserLevel = "adm"
        If txtUserName.Text = "" Then
            frm_main.lblUserID.Text = UserID
        Else
            frm_main.lblUserID.Text = txtUserName.Text
        End If
        ' Called only after UserID, UserPass and UserLevel are set.
        UserDBConnection()
        PLRSPath = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' Cleared before Close so FormClosed skips the shutdown branch.
        exitiDiary4D = False
        Close()
    End Sub

    Private Sub frm_FirstUse_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Checked first so SplashScreen1 is closed only when it is open.
        If IsOpen("SplashScreen1") = True Then
            SplashScreen1.Close()
        End If
        Debug.Print("****************** End SplashScreen1.Close : " & (Now - TestTime).TotalSeconds.ToString & " sec")
        TestTime = Now

        TopMost = True
        Debug.Print("****************** End frm_FirstUse Shown : " & (Now - TestTime).TotalSeconds.ToString & " sec")
        TestTime = Now
    End Sub

End Class
