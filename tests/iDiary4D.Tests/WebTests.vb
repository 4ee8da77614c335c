Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

''' <summary>
''' The jobs that talk to the vendor's servers (map key, manual, updates, registration, error report
''' mail, upload to the web diary), run against the stand-ins that stubs/servers/start.sh starts;
''' and the licence text and the about window.
''' </summary>
Public Class WebTests
    Implements IDisposable

    ' The stand-in's version list names the program's own version (2.0.0), so a login finds no update;
    ' the update tests run an older installed version.
    Private Shared ReadOnly Installed As String = DesignVersion

    ' The windows a test used go while the test run is still up, not in the finalizers at its end,
    ' where Mono's drawing objects are already gone.
    Public Sub Dispose() Implements IDisposable.Dispose
        DesignVersion = Installed
        iDiary4D.My.MyProject.Forms.eMail = Nothing
        iDiary4D.My.MyProject.Forms.ErrReport = Nothing
        iDiary4D.My.MyProject.Forms.frm_main = Nothing
    End Sub

    Private Shared ReadOnly Property Main As frm_main
        Get
            Return iDiary4D.My.MyProject.Forms.frm_main
        End Get
    End Property

    ' What the stand-in servers received (start.sh's SERVERS_DATA, by default beside it).
    Private Shared ReadOnly Property Data As String
        Get
            Return If(Environment.GetEnvironmentVariable("SERVERS_DATA"),
                      Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", "..", "..", "..", "stubs", "servers", "data")))
        End Get
    End Property

    Private Shared ReadOnly Property Ini As String
        Get
            Return Path.Combine(Application.StartupPath, "GARVOVIA.ini")
        End Get
    End Property

    ' A logged-in administrator and no GARVOVIA.ini yet.
    Private Shared Sub StartAs(id As String)
        Answer()
        AccountTests.CreateFirstUser(id, "pw")
        If File.Exists(Ini) Then File.SetAttributes(Ini, FileAttributes.Normal) : File.Delete(Ini)
    End Sub

    ' Runs a private handler of the main window as its menu item or timer does.
    Private Shared Sub Run(handler As String)
        GetType(frm_main).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, {Main, EventArgs.Empty})
    End Sub

    Private Shared Sub Pump(done As Func(Of Boolean), Optional ms As Integer = 20000)
        Dim sw = Stopwatch.StartNew()
        Do Until done() OrElse sw.ElapsedMilliseconds > ms
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Function IsOpen(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    ' Acts on each of the given modal windows once, when it is shown.
    Private Shared Sub WhenShown(ParamArray steps() As KeyValuePair(Of String, Action(Of Form)))
        Dim todo As New List(Of KeyValuePair(Of String, Action(Of Form)))(steps)
        Dim t As New Timer With {.Interval = 100}
        Dim seen = 0
        AddHandler t.Tick, Sub()
                               If todo.Count = 0 Then t.Stop() : Return
                               Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Name = todo(0).Key AndAlso x.Visible)
                               If f Is Nothing Then Return
                               ' A window pumps messages while it is shown; it is answered once it waits for the user.
                               seen += 1
                               If seen < 2 Then Return
                               seen = 0
                               Dim act = todo(0).Value
                               todo.RemoveAt(0)
                               f.BeginInvoke(act, f)    ' not within the tick: Mono fires no timer again during its own tick
                           End Sub
        t.Start()
    End Sub

    Private Shared Function [Step](name As String, act As Action(Of Form)) As KeyValuePair(Of String, Action(Of Form))
        Return New KeyValuePair(Of String, Action(Of Form))(name, act)
    End Function

    ' The messages the stand-in mail server kept, newest last.
    Private Shared Function Mails() As List(Of String)
        Return Directory.GetFiles(Path.Combine(Data, "mail", "new")).OrderBy(Function(f) File.GetLastWriteTimeUtc(f)).Select(Function(f) File.ReadAllText(f)).ToList()
    End Function

    <Fact>
    Public Sub MapKeyIsDownloadedIntoGarvoviaIni()
        StartAs("kate")
        Run("Timer_GetGKey_Tick")
        Assert.Equal("NOT-A-REAL-KEY-test-only-0000", GetINIKey("GARVOVIA", "GKey", "", Ini))
        Assert.False(Main.Timer_GetGKey.Enabled)
    End Sub

    <Fact>
    Public Sub ManualIsDownloadedWithProgressAndItsVersionKept()
        StartAs("kate")
        Dim pdf = Path.Combine(Application.UserAppDataPath, "Manual_en.pdf")
        If File.Exists(pdf) Then File.Delete(pdf)
        Answer("Yes")                      ' not downloaded yet: download it now?
        Main.ts_Manual.PerformClick()
        Assert.True(IsOpen("frm_Download"))
        Pump(Function() Not IsOpen("frm_Download"))
        Assert.Contains(Global.iDiary4D.My.Resources.String0487, Shown(0))
        Assert.StartsWith("%PDF", File.ReadAllText(pdf))
        Assert.Equal("1.0.0", GetINIKey("GARVOVIA", "Manual_enVer", "", Ini))
    End Sub

    ' The licence pages ship with the program: LA_en.htm, which the standard edition opens, and the
    ' professional edition's LA_pro_en.htm. A page is shown as its text.
    <Fact>
    Public Sub LicenceTextIsShownAsText()
        Main.ts_Lincense.PerformClick()
        Dim doc = iDiary4D.My.MyProject.Forms.frm_ShowDoc
        Assert.StartsWith("License Agreement", doc.RichTextBox1.Text)
        doc.Close()
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "LA_pro_en.htm")))
        Dim htm = Path.Combine(Application.StartupPath, "LA_en.htm")
        Dim shipped = File.ReadAllText(htm)
        File.WriteAllText(htm, "<html><head><title>x</title></head><body><h1>Licence</h1><p>First &amp; only<br>rule</p></body></html>")
        Main.ts_Lincense.PerformClick()
        doc = iDiary4D.My.MyProject.Forms.frm_ShowDoc
        Assert.Equal("Licence" & vbCrLf & vbCrLf & "First & only" & vbCrLf & "rule", doc.RichTextBox1.Text.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        doc.Close()
        File.WriteAllText(htm, shipped)
    End Sub

    <Fact>
    Public Sub AboutLeadsToRegistrationWhichTheLicenceServerRefuses()
        StartAs("kate")
        Main.ts_AboutPLRS.PerformClick()
        Dim about = iDiary4D.My.MyProject.Forms.frm_AboutPLRS
        Assert.Equal("Version v2.0 (2.0.0)", about.lblVersion.Text)
        about.btnRegister.PerformClick()
        Dim reg = iDiary4D.My.MyProject.Forms.frm_Register
        Assert.True(reg.Visible)
        reg.txtRegCode.Text = "ABCD-1234-LOOP"
        reg.txtRegEmail.Text = "kate@example.org"
        Answer("No")
        reg.btnRegister.PerformClick()
        Assert.Single(Shown)
        Assert.Contains(Global.iDiary4D.My.Resources.String0502, Shown(0))
        Assert.False(reg.Visible)
        Assert.Equal("", GetINIKey("GARVOVIA", "keyCode", "", Ini))
        Assert.Contains("regCode=abcd-1234-100p", File.ReadAllLines(Path.Combine(Data, "licence.txt")).Last())
    End Sub

    <Fact>
    Public Sub UpdateIsDownloadedThenSetToInstallOnExit()
        StartAs("kate")
        Dim upd = Path.Combine(Application.StartupPath, "update")
        If Directory.Exists(upd) Then Directory.Delete(upd, True)
        DesignVersion = "1.9.9"
        Answer("Yes", "No")                ' download the new version; install it later
        Main.ts_CheckUpdate.PerformClick()
        Pump(Function() Not IsOpen("frm_Download"))
        Assert.Contains(Global.iDiary4D.My.Resources.String0523, Shown(0))
        Assert.True(File.Exists(Path.Combine(upd, "iDiary4D.zip")))       ' the full package, from 1.9.9
        Assert.Equal("200000000", GetINIKey("GARVOVIA", "APDownLoaded", "", Ini))
        Assert.False(StartUpdate)
        Answer("Yes")                      ' downloaded already: install now?
        Main.ts_CheckUpdate.PerformClick()
        Assert.Contains(Global.iDiary4D.My.Resources.String0534, Shown(0))
        Assert.True(StartUpdate)
        Assert.Equal("", GetINIKey("GARVOVIA", "APDownLoaded", "", PLRSPath))    ' not offered again at the next login
        StartUpdate = False
    End Sub

    ' Logs kate in again through the login window, as the main window does at start.
    Private Shared Sub LogIn()
        UserID = ""
        WhenShown([Step]("frm_MultiUser", Sub(f)
                                              Dim login = CType(f, frm_MultiUser)
                                              login.UserNameList.Text = "kate"
                                              login.txtPass.Text = "pw"
                                              login.btnLogin.PerformClick()
                                          End Sub))
        Main.listUserID()
        iDiary4D.My.MyProject.Forms.frm_MultiUser = Nothing
        Assert.Equal("kate", UserID)
    End Sub

    ' The administrator's login checks the version list too and offers a newer version.
    <Fact>
    Public Sub LoginOffersANewerVersionToTheAdministrator()
        StartAs("kate")
        File.WriteAllText(Path.Combine(Application.StartupPath, "User", "kate", "plrs.ini"), "")   ' not the first login
        Answer()
        LogIn()
        Assert.Empty(Shown)                ' the version the program has
        DesignVersion = "1.9.9"
        Answer("No")                       ' a new version: download it now?
        LogIn()
        Assert.Contains(Global.iDiary4D.My.Resources.String0523, Shown.Single())
        Assert.False(IsOpen("frm_Download"))
    End Sub

    ' Help with an error log: the report dialog offers it and shows it, the mail goes out with the
    ' log attached and the log is put aside as .bak.
    <Fact>
    Public Sub ErrorReportIsMailedWithTheLog()
        StartAs("kate")
        Dim log = Path.Combine(Application.StartupPath, "forGARVOVIA.txt")
        File.WriteAllText(log, "Reason: test entry")
        Dim before = Mails().Count
        Dim logShown = ""
        WhenShown([Step]("ErrReport", Sub(f) CType(f, ErrReport).ButtonRPT.PerformClick()),
                  [Step]("MsgBox1", Sub(f)
                                        logShown = CType(f, MsgBox1).TextBox1.Text
                                        f.Close()
                                    End Sub),
                  [Step]("ErrReport", Sub(f) CType(f, ErrReport).ButtonOK.PerformClick()),
                  [Step]("eMail", Sub(f)
                                      Dim m = CType(f, eMail)
                                      m.txtFrom.Text = "kate@example.org"
                                      m.txtSubject.Text = "It stopped"
                                      m.txtBody.Text = "After the import."
                                      m.btnSend.PerformClick()
                                  End Sub))
        Answer("OK")
        Main.ts_Help.PerformClick()
        Assert.Equal(Global.iDiary4D.My.Resources.String0553, Shown.Single().Split("|"c)(1))
        Assert.StartsWith("Reason: test entry", logShown)
        Dim mail = Mails().Last()
        Assert.Equal(before + 1, Mails().Count)
        Assert.Contains("From: kate@example.org", mail)
        Assert.Contains("To: ErrorReport@mail.vendor.example", mail)
        Assert.Contains("It stopped", mail)
        Assert.Contains("forGARVOVIA.txt", mail)
        Assert.Contains(Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("Reason: test entry")), mail)
        Assert.False(File.Exists(log))
        Assert.True(File.Exists(Path.ChangeExtension(log, ".bak")))
    End Sub

    ' Help without a log opens the mail window; a sender that is no address is refused with the
    ' reason and the window stays; an empty sender and text still go out, from the user.
    <Fact>
    Public Sub MailWithEmptySenderAndTextGoesOutFromTheUser()
        StartAs("kate")
        Dim log = Path.Combine(Application.StartupPath, "forGARVOVIA.txt")
        If File.Exists(log) Then File.Delete(log)
        Dim before = Mails().Count
        Dim refused As Exception = Nothing
        WhenShown([Step]("eMail", Sub(f)
                                      Dim m = CType(f, eMail)
                                      m.txtFrom.Text = "kate@"
                                      refused = Record.Exception(Sub() m.btnSend.PerformClick())
                                      m.txtFrom.Text = ""
                                      m.txtSubject.Text = ""
                                      m.txtBody.Text = ""
                                      m.btnSend.PerformClick()
                                  End Sub))
        Answer("OK", "OK")
        Main.ts_Help.PerformClick()
        Assert.Null(refused)
        Assert.StartsWith("Report failed to send: ", Shown(0).Split("|"c)(1))
        Assert.Equal(before + 1, Mails().Count)
        Dim mail = Mails().Last()
        Assert.Contains("From: kate@mail.sender.example", mail)
        Assert.DoesNotContain("forGARVOVIA", mail)
    End Sub

    ' A theme "Harbour walk" with two photos of the album "Harbour" and one track of three points,
    ' selected in the main window's theme tree.
    Private Shared Sub SelectThemeWithTwoPhotosAndATrack()
        Dim dir = Path.Combine(Application.StartupPath, "User", UserID, "File", "Harbour")
        Directory.CreateDirectory(dir)
        UDB_ExecuteSQL("insert into ImportDir(DirName,DirTime,DirMemo,DirKeyWord) values ('Harbour','2024-05-01T00:00:00','','')")
        UDB_ExecuteSQL("insert into UserProject(PName,PTime,PTimeE,PMemo,PKeyWord) values ('Harbour walk','2024-05-01T00:00:00','2024-05-01T00:00:00','A morning by the sea','')")
        Dim ppid = UDB_ExecuteSQL("select max(PPID) as m from UserProject").Rows(0)("m")
        For Each name In {"a.jpg", "b.jpg"}
            Using b As New Drawing.Bitmap(40, 30)
                Drawing.Graphics.FromImage(b).Clear(If(name = "a.jpg", Drawing.Color.Orange, Drawing.Color.Teal))
                b.Save(Path.Combine(dir, name), Drawing.Imaging.ImageFormat.Jpeg)
            End Using
            UDB_ExecuteSQL("insert into ImportFileRec(PID,Filename,FileTime,X,Y,myOwnFile) values ('Harbour',@p0,'2024-05-01T01:00:00',121.5,25.1,1)", name)
            UDB_ExecuteSQL("insert into LinkTable(PPID,FID) values (@p0,(select max(FID) from ImportFileRec))", ppid)
        Next
        UDB_ExecuteSQL("insert into GPSHistory(StartTime,EndTime,TimeZone) values ('2024-05-01T00:00:00','2024-05-01T02:00:00',8)")
        UDB_ExecuteSQL("insert into GPSLinkTable(PPID,GPSID) values (@p0,(select max(GPSID) from GPSHistory))", ppid)
        AddGPSTable("2024")
        ResetView()
        For i = 0 To 2
            UDB_ExecuteSQL("insert into GPSData2024(GPSTime,TimeZone,X,Y) values (@p0,8,@p1,25.1)", "2024-05-01T0" & i & ":00:00", 121.5 + i / 100)
        Next
        ' The theme tree keys each theme's node by its PPID (showProjectLink); the tree keeps a selection
        ' once it has its window.
        Assert.NotEqual(IntPtr.Zero, Main.TreeViewTopic.Handle)
        Main.TreeViewTopic.Nodes.Clear()
        Main.TreeViewTopic.SelectedNode = Main.TreeViewTopic.Nodes.Add(ppid.ToString, "Harbour walk")
    End Sub

    Private Shared Function Upload(pass As String) As i4DLife
        Main.btnUpload.PerformClick()
        Dim f = iDiary4D.My.MyProject.Forms.i4DLife
        f.txtID.Text = "demo"
        f.txtPass.Text = pass
        f.btnLogin.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub ThemeIsUploadedToTheWebDiary()
        StartAs("kate")
        SelectThemeWithTwoPhotosAndATrack()
        Dim f = Upload("demo1234")
        Assert.Equal("Harbour walk", f.lblTheme.Text)
        Assert.Equal("Travel", f.cboClass.Text)
        f.cboClass.SelectedIndex = 1
        Answer("No")                       ' uploaded: open the web diary page now?
        f.btnUpload.PerformClick()
        Assert.Single(Shown)
        Dim entries = Path.Combine(Data, "web", "entries")
        Dim subId = Directory.GetDirectories(entries).Select(Function(d) CInt(Path.GetFileName(d))).Max().ToString()
        Dim entry As New DataTable
        entry.ReadXml(Path.Combine(entries, subId, "entry.xml"))
        Assert.Equal("Harbour walk|A morning by the sea|2|1|demo", String.Join("|", {"SubName", "SubMemo", "SubKind", "State", "UserID"}.Select(Function(c) entry.Rows(0)(c).ToString)))
        Dim files As New DataTable
        files.ReadXml(Path.Combine(entries, subId, "files.xml"))
        Assert.Equal(2, files.Rows.Count)
        Dim trip = Directory.GetDirectories(Path.Combine(Data, "web", "trips")).Single(Function(d) File.ReadAllText(Path.Combine(d, "trip.xml")).Contains("<SubID>" & subId & "</SubID>"))
        Dim gps As New DataTable
        gps.ReadXml(Path.Combine(trip, "gps.xml"))
        Assert.Equal(3, gps.Rows.Count)
        For Each name In {"a.jpg", "b.jpg"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(Application.StartupPath, "User", "kate", "File", "Harbour", name)),
                         File.ReadAllBytes(Path.Combine(Data, "ftp", "demo", subId, "Harbour", name)))
        Next
    End Sub

    <Fact>
    Public Sub UploadRefusesAWrongPassword()
        StartAs("kate")
        SelectThemeWithTwoPhotosAndATrack()
        Answer("OK")
        Dim f = Upload("wrong")
        Assert.Contains("wrong", Shown.Single())
        Assert.False(f.btnUpload.Enabled)
        Assert.Equal("", f.txtPass.Text)
        f.Close()
    End Sub

    ' A file that cannot be read stops the upload halfway: what was sent is removed again.
    <Fact>
    Public Sub FailedUploadRemovesWhatWasSent()
        StartAs("kate")
        SelectThemeWithTwoPhotosAndATrack()
        File.Delete(Path.Combine(Application.StartupPath, "User", "kate", "File", "Harbour", "b.jpg"))
        Dim kept = Function() String.Join("|", {"web/entries", "web/trips", "ftp/demo"}.Select(Function(d) If(Directory.Exists(Path.Combine(Data, d)), Directory.GetDirectories(Path.Combine(Data, d)).Length, 0)))
        Dim before = kept()
        Dim f = Upload("demo1234")
        Answer("OK")
        f.btnUpload.PerformClick()
        Assert.Contains("The upload failed", Shown.Single())
        Assert.Equal(before, kept())
        Assert.True(f.btnUpload.Enabled)
        f.Close()
    End Sub

End Class
