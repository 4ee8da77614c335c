Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

''' <summary>
''' The USB GPS logger ("PTR") and the Pocket PC, through the program's own forms, against the
''' simulated devices of the stand-ins (folders named by PTR_DEVICE_DIR and PPC_DEVICE_DIR).
''' </summary>
Public Class LoggerTests
    Implements IDisposable

    Private Shared ReadOnly Property Forms As Global.iDiary4D.My.MyProject.MyForms
        Get
            Return GpsImportTests.Forms
        End Get
    End Property

    ' A logger holding two recorded sessions, attached.
    Private Shared Function AttachLogger() As String
        Dim dir = Path.Combine(Path.GetTempPath, "ptr_device")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(Path.Combine(dir, "log"))
        File.WriteAllText(Path.Combine(dir, "id.txt"), "0100,PTR00001,1.00")
        File.WriteAllText(Path.Combine(dir, "param.txt"), "10,3,,0,1,8,00,18,30")
        File.WriteAllLines(Path.Combine(dir, "log", "1.txt"), GpsImportTests.Track(0, 4), Text.Encoding.GetEncoding(950))
        File.WriteAllLines(Path.Combine(dir, "log", "2.txt"), GpsImportTests.Track(100, 103), Text.Encoding.GetEncoding(950))
        Environment.SetEnvironmentVariable("PTR_DEVICE_DIR", dir)
        Return dir
    End Function

    ' A new user logged in; the main window's start-up makes the logger's downloader.
    Private Shared Sub Login(id As String)
        GpsImportTests.Login(id, False)
        resetGarvoviaPTR()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PTR_DEVICE_DIR", Nothing)
        Environment.SetEnvironmentVariable("PPC_DEVICE_DIR", Nothing)
        Forms.frm_main.RunImportPTR = False
        Forms.frm_main.RunImportPPC = False
    End Sub

    ' The main window's device poll (TimerCheckPPC).
    Private Shared Sub PollDevices()
        GetType(frm_main).GetMethod("TimerCheckPPC_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forms.frm_main, {Nothing, EventArgs.Empty})
    End Sub

    ' Answers the next input box with this text.
    Private Shared Sub AnswerInput(text As String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType Is GetType(Form) AndAlso f.Visible AndAlso f.Controls.OfType(Of TextBox).Any)
                               If box Is Nothing Then Exit Sub
                               t.Stop()
                               box.Controls.OfType(Of TextBox).First.Text = text
                               box.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                           End Sub
        t.Start()
    End Sub

    Private Shared Function Count(sql As String) As Integer
        Return UDB_ExecuteSQL(sql).Rows.Count
    End Function

    <Fact>
    Public Sub AttachedLoggerIsDownloadedAndGetsAnAlias()
        Login("ptr1")
        AttachLogger()
        PollDevices()
        Dim f = Forms.frm_ImportGPS_PTR
        Assert.True(f.Visible)
        Assert.Equal(Global.iDiary4D.My.Resources.String0148, f.Label1.Text)

        Answer("Yes", "OK")
        AnswerInput("Car logger")
        f.Button1.PerformClick()
        Assert.Equal(2, Count("select * from GPSHistory"))
        Assert.Equal(9, Count("select * from GPSData2012"))
        Assert.Equal("Car logger", UDB_ExecuteSQL("select PTRAlias from PTR where PTRId = 'PTR00001'").Rows(0)(0))

        ' Still attached: the poll does not open the window again; detached and back, it knows the alias.
        PollDevices()
        Assert.False(IsOpen("frm_ImportGPS_PTR"))
        Environment.SetEnvironmentVariable("PTR_DEVICE_DIR", Nothing)
        PollDevices()
        AttachLogger()
        PollDevices()
        Assert.Contains("Car logger", Forms.frm_ImportGPS_PTR.Label1.Text)
        Forms.frm_ImportGPS_PTR.Button2.PerformClick()
    End Sub

    ' The session list: the chosen session is imported, or its raw log saved to a file.
    <Fact>
    Public Sub SessionListImportsOrSavesTheChosenSession()
        Login("ptr2")
        AttachLogger()
        PollDevices()
        Forms.frm_ImportGPS_PTR.Button2.PerformClick()

        Forms.frm_main.ts_PTRManage.PerformClick()
        Dim list = Forms.frm_PTRDownload
        Assert.Equal(2, list.lstGPSData.Items.Count)
        Assert.StartsWith("2" & vbTab & "2" & vbTab & "12/05/01", list.lstGPSData.Items(1).ToString)
        Assert.EndsWith("     4", list.lstGPSData.Items(1).ToString)
        list.lstGPSData.SetSelected(1, True)
        Answer("No")
        list.Button1.PerformClick()
        Assert.Equal(1, Count("select * from GPSHistory"))
        Assert.Equal(4, Count("select * from GPSData2012"))

        Dim saved = Path.Combine(Path.GetTempPath, "ptr_saved.txt")
        If File.Exists(saved) Then File.Delete(saved)
        Forms.frm_main.ts_PTRManage.PerformClick()
        Forms.frm_PTRDownload.lstGPSData.SetSelected(0, True)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               If Not IsOpen("frm_ExportPTRToFile") Then Exit Sub
                               t.Stop()
                               Forms.frm_ExportPTRToFile.txtExportPTRFile.Text = saved
                               Forms.frm_ExportPTRToFile.btnExport.PerformClick()
                           End Sub
        t.Start()
        Answer("OK")
        Forms.frm_PTRDownload.Button3.PerformClick()
        Assert.Equal(GpsImportTests.Track(0, 4), File.ReadAllLines(saved, Text.Encoding.GetEncoding(950)))
        ' After a save the list opens again.
        Forms.frm_main.ts_PTRManage.PerformClick()
        Assert.True(Forms.frm_PTRDownload.Visible)
        Forms.frm_PTRDownload.Button2.PerformClick()
    End Sub

    ' Logger settings: read, changed and written back; the memory erased.
    <Fact>
    Public Sub SettingsAreReadWrittenAndTheMemoryErased()
        Login("ptr3")
        Dim dir = AttachLogger()
        Forms.frm_main.ts_SetPTR.PerformClick()
        Dim s = Forms.frm_PTRSetup
        Assert.Equal("PTR00001", s.lblCID.Text)
        Assert.Equal("10", s.txtART.Text)
        Assert.Equal(3, s.cboBUF.SelectedIndex)
        Assert.True(s.txtOPNh.Enabled)

        s.txtART.Text = "5"
        s.cboOperateMode.SelectedIndex = 1
        Assert.False(s.txtOPNh.Enabled)
        s.cboOverwriteMode.SelectedIndex = 0
        Assert.Equal(0, s.cboBUF.SelectedIndex)
        Answer("OK", "Yes", "OK")
        s.Button2.PerformClick()
        Assert.Equal("5,0,,1,0,8,00,18,30", File.ReadAllText(Path.Combine(dir, "param.txt")).Trim)

        s.Button3.PerformClick()
        Assert.Empty(Directory.GetFiles(Path.Combine(dir, "log")))
        Assert.Equal({Global.iDiary4D.My.Resources.String0360, Global.iDiary4D.My.Resources.String0362, Global.iDiary4D.My.Resources.String0363}, Shown.Select(Function(x) x.Substring(x.IndexOf("|") + 1)).ToArray)
        s.Button1.PerformClick()
    End Sub

    ' A Pocket PC attached: the RAPI check opens the import window, which imports the device's log.
    <Fact>
    Public Sub PocketPCLogIsImported()
        Login("ppc1")
        Dim dir = Path.Combine(Path.GetTempPath, "ppc_device")
        Directory.CreateDirectory(Path.Combine(dir, "My Documents"))
        Dim log = Path.Combine(dir, "My Documents", "GPS.txt")
        File.WriteAllLines(log, GpsImportTests.Track(0, 4), Text.Encoding.GetEncoding(950))
        Environment.SetEnvironmentVariable("PPC_DEVICE_DIR", dir)
        Forms.frm_main.Run_PPC_Import()
        Dim f = Forms.frm_ImportGPS_PPC
        Assert.True(f.Visible)
        ExportTests.AnswerFileDialog(f.OpenFileDialog1, log)
        f.Button1.PerformClick()
        Assert.Equal(1, Count("select * from GPSHistory"))
        Assert.Equal(5, Count("select * from GPSData2012"))
        Assert.Equal("100 %", f.Ratio1.Text)
    End Sub

    ' Nothing attached: no import window opens, and the logger's windows say so and close (and open
    ' again later).
    <Fact>
    Public Sub WithoutADeviceNothingOpens()
        Login("ptr4")
        PollDevices()
        Forms.frm_main.Run_PPC_Import()
        Assert.False(IsOpen("frm_ImportGPS_PTR"))
        Assert.False(IsOpen("frm_ImportGPS_PPC"))
        Assert.False(RITIPTR_Exist)
        Answer("OK", "OK")
        Forms.frm_main.ts_SetPTR.PerformClick()
        Forms.frm_main.ts_PTRManage.PerformClick()
        Application.DoEvents()
        Assert.Equal(2, Shown.Count)
        Assert.All(Shown, Sub(x) Assert.EndsWith(Global.iDiary4D.My.Resources.String0349, x))
        Assert.False(IsOpen("frm_PTRSetup"))
        Assert.False(IsOpen("frm_PTRDownload"))

        ' Attached afterwards, the settings open.
        AttachLogger()
        Forms.frm_main.ts_SetPTR.PerformClick()
        Assert.Equal("PTR00001", Forms.frm_PTRSetup.lblCID.Text)
        Forms.frm_PTRSetup.Button1.PerformClick()
    End Sub
End Class
