Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

Public Class LanguageTests

    ' The language items are off in std; behind the gate their handler stores the choice where
    ' the main window's Load reads Language from.
    <Fact>
    Public Sub LanguageChoiceIsStoredWhereTheStartReadsIt()
        Answer()
        AccountTests.CreateFirstUser("lena", "pw")
        Dim main = iDiary4D.My.MyProject.Forms.frm_main
        Dim ini = Path.Combine(Application.StartupPath, "GARVOVIA.ini")
        Dim click = GetType(frm_main).GetMethod("ts_Language_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
        click.Invoke(main, {main.ts_Language_en, EventArgs.Empty})
        Assert.Equal("en", GetINIKey("RITI", "Language", "", ini))
        Assert.True(main.ts_Language_en.Checked)
        Assert.Single(Shown)
        click.Invoke(main, {main.ts_Language_def, EventArgs.Empty})
        Assert.Equal("", GetINIKey("RITI", "Language", "", ini))
        Assert.False(main.ts_Language_en.Checked)
        iDiary4D.My.MyProject.Forms.frm_main = Nothing
    End Sub
End Class
