Imports System.IO
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

Public Class AccountTests

    ' The first start: frm_FirstUse makes the administrator, its folders and its database.
    Friend Shared Sub CreateFirstUser(id As String, pass As String)
        FreshInstall()
        SysDBConnection()
        Dim f As New frm_FirstUse
        f.Show()
        f.txtUserID.Text = id
        f.txtUserName.Text = ""
        f.txtPass.Text = pass
        f.txtPass2.Text = pass
        f.btnAddUser.PerformClick()
    End Sub

    <Fact>
    Public Sub FirstUseCreatesTheAdministratorWithFoldersAndDatabase()
        Answer()
        CreateFirstUser("anna", "pw1")
        Dim dt = SDB_ExecuteSQL("select * from UserAccount")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("adm", dt.Rows(0)("UserLevel"))
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "User", "anna", "DB", "UserDB.db")))
        Assert.True(Directory.Exists(Path.Combine(Application.StartupPath, "User", "anna", "File")))
        Assert.Equal("anna", UserID)
        ' The login migrated the user's database: the tables it creates are there.
        Assert.Equal(0, UDB_ExecuteSQL("select * from DIYPOI").Rows.Count)
    End Sub

    <Fact>
    Public Sub FirstUseRefusesAnEmptyUserID()
        Answer("OK")
        FreshInstall()
        SysDBConnection()
        Dim f As New frm_FirstUse
        f.Show()
        f.txtPass.Text = "x"
        f.txtPass2.Text = "x"
        f.btnAddUser.PerformClick()
        Assert.Single(Shown)
        Assert.Equal(0, SDB_ExecuteSQL("select * from UserAccount").Rows.Count)
        exitiDiary4D = False
        f.Dispose()
    End Sub

    <Fact>
    Public Sub LoginRefusesAWrongPasswordAndTakesTheRightOne()
        Answer()
        CreateFirstUser("ben", "secret")
        UserID = ""
        Answer("OK")
        Dim login As New frm_MultiUser
        login.Show()
        login.UserNameList.Text = "ben"
        login.txtPass.Text = "wrong"
        login.btnLogin.PerformClick()
        Assert.Single(Shown)
        Assert.Contains(Global.iDiary4D.My.Resources.String0347, Shown(0))
        Assert.Equal("", UserID)
        login.txtPass.Text = "secret"
        login.btnLogin.PerformClick()
        Assert.Equal("ben", UserID)
    End Sub
End Class
