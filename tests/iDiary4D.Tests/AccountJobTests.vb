Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

' The user account jobs after the first start. Adding, resetting and deleting accounts are disabled in
' the "std" edition, so those tests open the form the menu item would open.
Public Class AccountJobTests

    ' Adds a user through the add-user form, with the user limit of an edition that allows several.
    Private Shared Sub AddUser(id As String, pass As String, question As String, answer As String, adm As Boolean)
        UserCntLimit = 10
        Dim f As New frm_AccountAdd
        f.Show()
        f.txtUserID.Text = id
        f.txtPass.Text = pass
        f.txtPass2.Text = pass
        f.txtQuestion.Text = question
        f.txtAnswer.Text = answer
        f.chkAdm.Checked = adm
        f.btnAdd.PerformClick()
    End Sub

    Private Shared Function Pass(id As String) As String
        Return SDB_ExecuteSQL("select UserPass from UserAccount where UserID=@p0", id).Rows(0)(0).ToString
    End Function

    ' The forms as the program's code names them (one per class).
    Private Shared ReadOnly Property Forms As Global.iDiary4D.My.MyProject.MyForms
        Get
            Return Global.iDiary4D.My.MyProject.Forms
        End Get
    End Property

    ' A click on a label or a key pressed in a box, as the user gives them.
    Private Shared Sub ClickOn(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Sub PressKey(c As Control, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub AddUserMakesTheAccountWithItsFoldersAndDatabase()
        Answer()
        AccountTests.CreateFirstUser("anna", "pw1")
        Answer("OK")
        AddUser("ben", "pw2", "pet", "cat", False)
        Dim dt = SDB_ExecuteSQL("select * from UserAccount where UserID='ben'")
        Assert.Equal("pw2", dt.Rows(0)("UserPass"))
        Assert.Equal("cat", dt.Rows(0)("answer"))
        Assert.Equal("user", dt.Rows(0)("UserLevel"))
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "User", "ben", "DB", "UserDB.db")))
        Assert.True(Directory.Exists(Path.Combine(Application.StartupPath, "User", "ben", "File")))
        Assert.Equal("anna", UserID)
    End Sub

    <Fact>
    Public Sub AddUserRefusesAnExistingIdAndAUserBeyondTheEditionsLimit()
        Answer()
        AccountTests.CreateFirstUser("anna", "pw1")
        Answer("OK")
        AddUser("anna", "other", "", "", False)
        Assert.Single(Shown)
        Assert.Equal("pw1", Pass("anna"))
        ' The std edition allows one user, the one there is.
        Answer("OK")
        UserCntLimit = 1
        Dim f As New frm_AccountAdd
        f.Show()
        f.txtUserID.Text = "ben"
        f.txtPass.Text = "pw2"
        f.txtPass2.Text = "pw2"
        f.btnAdd.PerformClick()
        Assert.Single(Shown)
        Assert.Equal(1, SDB_ExecuteSQL("select * from UserAccount").Rows.Count)
        Assert.False(Directory.Exists(Path.Combine(Application.StartupPath, "User", "ben")))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ChangeOwnPasswordFromTheMenuNeedsTheCurrentOne()
        Answer()
        AccountTests.CreateFirstUser("anna", "pw1")
        Answer("OK")
        Forms.frm_main.ts_EditPass.PerformClick()
        Dim f = Forms.frm_Account
        Assert.True(f.Visible)
        f.txtOldPass.Text = "wrong"
        f.txtPass.Text = "new"
        f.txtPass2.Text = "new"
        f.btnOK.PerformClick()
        Assert.Single(Shown)
        Assert.Equal("pw1", Pass("anna"))
        Answer("OK")
        f.txtOldPass.Text = "pw1"
        f.txtQuestion.Text = "pet"
        f.txtAnswer.Text = "cat"
        f.btnOK.PerformClick()
        Assert.Equal("new", Pass("anna"))
        Assert.Equal("cat", SDB_ExecuteSQL("select answer from UserAccount where UserID='anna'").Rows(0)(0))
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub AdministratorClearsAnotherUsersPassword()
        Answer()
        AccountTests.CreateFirstUser("anna", "pw1")
        AddUser("ben", "pw2", "", "", False)
        Answer("OK")
        Dim f As New frm_ClearPass
        f.Show()
        Assert.Equal({"ben"}, f.ListBox1.Items.Cast(Of String).ToArray())
        f.ListBox1.SelectedItem = "ben"
        f.btnOK.PerformClick()
        Assert.Equal("", Pass("ben"))
        Assert.Equal("pw1", Pass("anna"))
    End Sub

    <Fact>
    Public Sub ForgottenPasswordFromTheLoginWindowNeedsTheRightAnswer()
        Answer()
        AccountTests.CreateFirstUser("anna", "pw1")
        AddUser("ben", "pw2", "pet", "cat", True)
        UserID = ""
        Dim login = Forms.frm_MultiUser
        login.Show()
        login.UserNameList.Text = "ben"
        Answer("OK")
        Dim f = Forms.frm_ResetPass
        f.Show()
        Assert.Equal("pet", f.lblQuestion.Text)
        f.txtAnswer.Text = "dog"
        f.txtPass.Text = "new"
        f.txtPass2.Text = "new"
        f.btnOK.PerformClick()
        Assert.Single(Shown)
        Assert.Equal("pw2", Pass("ben"))
        Answer("OK")
        f.txtAnswer.Text = "cat"
        f.btnOK.PerformClick()
        Assert.Equal("new", Pass("ben"))
        ' The new password logs in.
        login.txtPass.Text = "new"
        login.btnLogin.PerformClick()
        Assert.Equal("ben", UserID)
        login.Dispose()
    End Sub

    ' Logs in as the given user when the program's login window asks, once, with Enter in the password box;
    ' with no user it cancels.
    Private Class LoginWhenAsked
        Private WithEvents watcher As New Timer With {.Interval = 200}
        Private ReadOnly id, pw As String
        Private seen As Integer

        Sub New(id As String, pw As String)
            Me.id = id
            Me.pw = pw
            watcher.Start()
        End Sub

        Private Sub watcher_Tick(sender As Object, e As EventArgs) Handles watcher.Tick
            Dim f = Application.OpenForms.OfType(Of frm_MultiUser).FirstOrDefault(Function(x) x.Modal AndAlso x.btnLogin.Enabled)
            ' The window pumps messages while it loads; it is answered once it waits for the user.
            If f Is Nothing Then Return
            seen += 1
            If seen < 2 Then Return
            watcher.Stop()
            If id Is Nothing Then
                f.btnCancel.PerformClick()
                Return
            End If
            f.UserNameList.Text = id
            f.txtPass.Text = pw
            PressKey(f.txtPass, Keys.Enter)
        End Sub
    End Class

    <Fact>
    Public Sub LogOutThenLogInAsAnotherUser()
        Answer()
        AccountTests.CreateFirstUser("anna", "pw1")
        AddUser("ben", "pw2", "", "", False)
        AddUser("carl", "pw3", "", "", False)
        ' The program opens the system database itself when it starts.
        connSysDB.Close()
        UserID = ""
        Dim main = Forms.frm_main
        ' The pointer is kept off the map, whose charts Mono's WinForms cannot make.
        Cursor.Position = Point.Empty
        Dim login As New LoginWhenAsked("ben", "pw2")
        Try
            main.Show()
            Assert.Equal("ben", UserID)
            Assert.True(main.btnLogout.Enabled)
            ' Cancelling the login after logging out leaves nobody logged in.
            login = New LoginWhenAsked(Nothing, Nothing)
            main.btnLogout.PerformClick()
            Assert.Equal("", UserID)
            Assert.True(main.btnLogin.Enabled)
            login = New LoginWhenAsked("carl", "pw3")
            main.btnLogin.PerformClick()
            Assert.Equal("carl", UserID)
            Assert.Equal("carl", main.lblUserID.Text)
            Assert.Contains("carl", connUserDB.FileName)
            Assert.False(main.btnLogin.Enabled)
            Assert.Empty(Application.OpenForms.OfType(Of frm_MultiUser))
        Finally
            main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteAccountsRemovesTheUserTheirFolderAndTheirShares()
        Answer()
        AccountTests.CreateFirstUser("anna", "pw1")
        AddUser("ben", "pw2", "", "", False)
        SDB_ExecuteSQL("insert into ShareDir(DirName,UserID,ShareUserID) values ('trip','anna','*ben;')")
        UDB_ExecuteSQL("insert into ImportDir(DirName,DirTime,DirKeyWord,DirMemo,ifShare) values ('trip','2024-05-01T00:00:00','2024','',1)")
        Answer("Yes", "OK")
        Dim f = Forms.frm_AccountDel
        f.Show()
        f.ListBox1.SelectedItem = "ben"
        ClickOn(f.lblRight)
        f.btnOK.PerformClick()
        Assert.Equal(2, Shown.Count)
        Assert.Equal(0, SDB_ExecuteSQL("select * from UserAccount where UserID='ben'").Rows.Count)
        Assert.Equal(0, SDB_ExecuteSQL("select * from ShareDir").Rows.Count)
        Assert.False(CBool(UDB_ExecuteSQL("select ifShare from ImportDir where DirName='trip'").Rows(0)(0)))
        Assert.False(Directory.Exists(Path.Combine(Application.StartupPath, "User", "ben")))
        Assert.True(Directory.Exists(Path.Combine(Application.StartupPath, "User", "anna")))
    End Sub
End Class
