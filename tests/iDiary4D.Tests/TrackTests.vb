Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

Public Class TrackTests

    Friend Shared Function Main() As frm_main
        Return iDiary4D.My.MyProject.Forms.frm_main
    End Function

    ' A user with one or more tracks imported from a plain (not encoded) logger text log, as
    ' frm_ImportGPS does it for a picked file.
    Friend Shared Sub ImportLog(ParamArray lines() As String)
        Dim f = Path.Combine(Path.GetTempPath(), "track_" & Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllLines(f, lines, Encoding.GetEncoding(950))
        Main.ts_Encode.Checked = False
        Main.ts_NotEncode.Checked = True
        DoAll = 0
        TrackDataList.Clear()
        ReadGPSData(f)
        ProcessGPSData(iDiary4D.My.MyProject.Forms.frm_ImportGPS)
        CopyGPSTempToGPSData()
        File.Delete(f)
    End Sub

    ' Log lines of one track: n points 10 s apart from the given UTC time on, moving east.
    Friend Shared Function Track(startUtc As Date, n As Integer) As String()
        Dim l As New List(Of String)
        For i = 0 To n - 1
            Dim t = startUtc.AddSeconds(10 * i)
            Dim st = If(i = 0, "開始記錄", If(i = n - 1, "停止記錄", ""))
            l.Add(String.Format("{0:0.0000},25.0300,{1:yyyy/MM/dd HH:mm:ss},3,90,0,8,{2:yyyy/MM/dd HH:mm:ss},{1:yyyy/MM/dd HH:mm:ss},0,{3},35",
                                121.5 + i * 0.0001, t, t.AddHours(8), st))
        Next
        Return l.ToArray
    End Function

    ' Calls a private member of a form as the form's own event or menu code does.
    Friend Shared Function Run(o As Object, name As String, ParamArray args() As Object) As Object
        Dim m = o.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        If m Is Nothing Then Throw New MissingMethodException(o.GetType.Name, name)
        Try
            Return m.Invoke(o, args)
        Catch ex As Reflection.TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    Friend Shared Function Field(o As Object, name As String) As Object
        Return o.GetType.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(o)
    End Function

    Friend Shared Sub SetField(o As Object, name As String, value As Object)
        o.GetType.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).SetValue(o, value)
    End Sub

    ' A logged-in user with two tracks: 2012-05-01 02:00 and 2012-05-01 04:00 UTC, six points each.
    Friend Shared Sub UserWithTracks(id As String)
        Answer()
        AccountTests.CreateFirstUser(id, "pw")
        ImportLog(Track(#5/1/2012 2:00:00 AM#, 6))
        ImportLog(Track(#5/1/2012 4:00:00 AM#, 6))
        Main.rdoTimeZoneHome.Checked = True
        intTimeZoneType = 0
        ' The map scales, as the main window's Load sets them.
        mapWidthInit()
        Main.showGPSHistory()
    End Sub

    ' A logged-in user with one track of six points whose given point carries the logger's flag.
    Private Shared Sub UserWithFlaggedTrack(id As String, point As Integer)
        Answer()
        AccountTests.CreateFirstUser(id, "pw")
        Dim log = Track(#5/1/2012 2:00:00 AM#, 6)
        log(point) = log(point).Replace(",0,,35", ",0,L,35")
        ImportLog(log)
        intTimeZoneType = 0
        mapWidthInit()
        Main.showGPSHistory()
    End Sub

    ' The flag mark editor shows the one flag; its note is saved as the FlagMark of that point.
    Private Shared Sub SaveFlagNote(note As String, at As Date)
        Dim f = iDiary4D.My.MyProject.Forms.frm_EditFlagMark
        Assert.Equal(2, f.panelFlagMark.Controls.Count)
        f.panelFlagMark.Controls(1).Text = note
        f.btnSave.PerformClick()
        Dim m = UDB_ExecuteSQL("select * from FlagMark")
        Assert.Equal(1, m.Rows.Count)
        Assert.Equal(at, CDate(m.Rows(0)("GPSTime")))
        Assert.Equal(note, m.Rows(0)("Content"))
    End Sub

    ' The first track of the GPS list, drawn and opened in its window, as a double click on the
    ' list does it.
    Private Shared Function OpenTrackWindow() As frm_GPSTrack
        Main.TabDataCtrl.SelectedIndex = 2
        SelectTracks(0)
        Main.ts_OpenGPSData.PerformClick()
        callForm(iDiary4D.My.MyProject.Forms.frm_GPSTrack, Main)
        Return iDiary4D.My.MyProject.Forms.frm_GPSTrack
    End Function

    Private Shared Sub SelectTracks(ParamArray index() As Integer)
        ' Mono keeps a list view's selection only once the list has its window.
        Dim h = Main.ListViewGPSData.Handle
        Main.ListViewGPSData.SelectedItems.Clear()
        For Each i In index
            Main.ListViewGPSData.Items(i).Selected = True
        Next
    End Sub

    <Fact>
    Public Sub TrackListShowsEachTrackInTheHomeOrItsOwnZone()
        UserWithTracks("tl")
        Dim items = Main.ListViewGPSData.Items
        Assert.Equal(2, items.Count)
        Assert.Equal(Format(#5/1/2012 2:00:00 AM#.AddHours(CurrentTimeZone), "yy/MM/dd HH:mm:ss"), items(0).SubItems(1).Text)
        Assert.Equal(Format(#5/1/2012 2:00:50 AM#.AddHours(CurrentTimeZone), "yy/MM/dd HH:mm:ss"), items(0).SubItems(2).Text)
        ' A track recorded in another zone shows in that zone only when "local" is chosen.
        UDB_ExecuteSQL("update GPSHistory set TimeZone=9, TimeZoneName='Tokyo' where GPSID=@p0", CInt(items(1).Name))
        Main.rdoTimeZoneLocal.Checked = True
        Run(Main, "rdoTimeZoneLocal_Click", Nothing, EventArgs.Empty)
        Assert.Equal("12/05/01 13:00:00", Main.ListViewGPSData.Items(1).SubItems(1).Text)
        Main.rdoTimeZoneHome.Checked = True
        Run(Main, "rdoTimeZoneHome_Click", Nothing, EventArgs.Empty)
        Assert.Equal(Format(#5/1/2012 4:00:00 AM#.AddHours(CurrentTimeZone), "yy/MM/dd HH:mm:ss"), Main.ListViewGPSData.Items(1).SubItems(1).Text)
        Assert.Equal("0", GetINIKey(UserID, "TimeZoneType", "", PLRSPath))
    End Sub

    <Fact>
    Public Sub SettingATracksTimeZoneChangesItsPointsAndHistoryOnly()
        UserWithTracks("tz")
        Run(Main, "listTimeZone")
        SelectTracks(1)
        Dim tokyo = Main.g_setTimeZone.DropDownItems.Cast(Of ToolStripItem).First(Function(m) m.Text.EndsWith("Asia/Tokyo"))
        tokyo.PerformClick()
        Dim h = UDB_ExecuteSQL("select * from GPSHistory order by StartTime")
        Assert.Equal(0.0, CDbl(h.Rows(0)("TimeZone")), 3)
        Assert.Equal(9.0, CDbl(h.Rows(1)("TimeZone")), 3)
        Assert.Equal(tokyo.Text, h.Rows(1)("TimeZoneName"))
        Assert.Equal("Asia/Tokyo", h.Rows(1)("TZStdName"))
        Assert.Equal(6, UDB_ExecuteSQL("select * from GPSData2012 where TimeZone=9").Rows.Count)
        ' The list turns to local time: the track's start shown in Tokyo time.
        Assert.True(Main.rdoTimeZoneLocal.Checked)
        Assert.Equal("12/05/01 13:00:00", Main.ListViewGPSData.Items(1).SubItems(1).Text)
    End Sub

    ' GPS list > Add to theme > Existing theme lists the themes; an item links the selected track
    ' to its theme.
    <Fact>
    Public Sub ExistingThemeItemLinksTheSelectedTrack()
        UserWithTracks("theme")
        For Each name In {"Alps", "Coast"}
            UDB_ExecuteSQL("insert into UserProject(PName,PTime,PTimeE,PMemo,PKeyWord) values (@p0,'2012-05-01T00:00:00','2012-05-01T00:00:00','','')", name)
        Next
        Main.showProjectLink()
        Dim items = Main.TrackAddExistThemeToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).ToArray()
        Assert.Equal({"Alps", "Coast"}, items.Select(Function(m) m.Text).ToArray())
        SelectTracks(1)
        Dim gpsid = CInt(Main.ListViewGPSData.Items(1).Name)
        Answer("No")
        items(1).PerformClick()
        Dim links = UDB_ExecuteSQL("select B.PName, A.GPSID from GPSLinkTable as A, UserProject as B where A.PPID=B.PPID")
        Assert.Equal(1, links.Rows.Count)
        Assert.Equal("Coast", links.Rows(0)("PName"))
        Assert.Equal(gpsid, CInt(links.Rows(0)("GPSID")))
    End Sub

    <Fact>
    Public Sub DeletingTracksRemovesPointsHistoryAndFileLinks()
        UserWithTracks("del")
        UDB_ExecuteSQL("insert into ImportFileRec(PID,FileName,FileTime,myOwnFile,X,Y,GPSID,ifGPSLink,MergeLevel) values('a','p.jpg','2012-05-01T02:00:20',1,121.5,25.03,1,1,1)")
        UDB_ExecuteSQL("update GPSData2012 set FileName='p.jpg', PID='a' where GPSTime='2012-05-01T02:00:20'")
        SelectTracks(0)
        Answer("Yes")
        Main.ts_DelGPSData.PerformClick()
        Assert.Equal(1, UDB_ExecuteSQL("select * from GPSHistory").Rows.Count)
        Assert.Equal(6, UDB_ExecuteSQL("select * from GPSData2012").Rows.Count)
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSData2012 where GPSTime<'2012-05-01T03:00:00'").Rows.Count)
        Dim f = UDB_ExecuteSQL("select * from ImportFileRec").Rows(0)
        Assert.Equal(DBNull.Value, f("GPSID"))
        Assert.False(CBool(f("ifGPSLink")))
        Assert.Equal(1, Main.ListViewGPSData.Items.Count)
        ' Tracks of three years deleted together take the middle year's points too.
        ImportLog(Track(#6/1/2010#, 3))
        ImportLog(Track(#6/1/2011#, 3))
        Main.showGPSHistory()
        SelectTracks(0, 1, 2)
        Answer("Yes")
        Main.ts_DelGPSData.PerformClick()
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSHistory").Rows.Count)
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSData").Rows.Count)
    End Sub

    <Fact>
    Public Sub DeletingTracksApartFromEachOtherKeepsTheTrackBetween()
        UserWithTracks("del2")
        ImportLog(Track(#5/1/2012 6:00:00 AM#, 6))
        Main.showGPSHistory()
        UDB_ExecuteSQL("insert into ImportFileRec(PID,FileName,FileTime,myOwnFile,X,Y,GPSID,ifGPSLink,MergeLevel) values('a','p.jpg','2012-05-01T06:00:20',1,121.5,25.03,3,1,1)")
        UDB_ExecuteSQL("update GPSData2012 set FileName='p.jpg', PID='a' where GPSTime='2012-05-01T06:00:20'")
        UDB_ExecuteSQL("insert into FlagMark(GPSTime) values ('2012-05-01T06:00:10')")
        UDB_ExecuteSQL("insert into GPSLinkTable(PPID,GPSID) values (1,3)")
        SelectTracks(0, 2)
        Answer("Yes")
        Main.ts_DelGPSData.PerformClick()
        Assert.Equal(2, CInt(UDB_ExecuteSQL("select GPSID from GPSHistory").Rows(0)(0)))
        Assert.Equal(6, UDB_ExecuteSQL("select * from GPSData2012").Rows.Count)
        Assert.Equal(1, Main.ListViewGPSData.Items.Count)
        Dim f = UDB_ExecuteSQL("select * from ImportFileRec").Rows(0)
        Assert.Equal(DBNull.Value, f("GPSID"))
        Assert.False(CBool(f("ifGPSLink")))
        Assert.Equal(0, UDB_ExecuteSQL("select * from FlagMark").Rows.Count)
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSLinkTable").Rows.Count)
    End Sub
    <Fact>
    Public Sub OpeningTracksDrawsOneTrackAtMostInStd()
        UserWithTracks("open")
        Main.TabDataCtrl.SelectedIndex = 2
        SelectTracks(0, 1)
        Answer("OK")
        Main.ts_OpenGPSData.PerformClick()
        Assert.Single(Shown)
        Assert.Contains(Global.iDiary4D.My.Resources.String0245 & 1, Shown(0))
        SelectTracks(1)
        Main.ts_OpenGPSData.PerformClick()
        Dim dt As DataTable = Field(Main, "dtTrack")
        Assert.Equal(6, dt.Rows.Count)
        Assert.Equal(#5/1/2012 4:00:00 AM#, CDate(dt.Rows(0)("GPSTime")))
        Assert.Equal("2;", focusGPSID)
    End Sub
    Private Shared Function Points(where As String) As Integer
        Return UDB_ExecuteSQL("select * from GPSData2012 where " & where).Rows.Count
    End Function

    ' Opens the first track in the main window and starts editing it in mode 6 (delete points).
    Private Shared Sub EditFirstTrack()
        UserWithTracks("edit")
        Main.TabDataCtrl.SelectedIndex = 2
        SelectTracks(0)
        Main.ts_OpenGPSData.PerformClick()
        Run(Main, "btnEdit_Click", Nothing, EventArgs.Empty)
        Main.editmode_6.PerformClick()
    End Sub

    ' The box of a mouse drag over the map, as the mouse handlers leave it for the release.
    Private Shared Sub DragBox(x1 As Integer, x2 As Integer)
        ' The map at level 18 (0.00512 degrees per 1024 pixels) around the track: point i lies at
        ' pixel x = 450 + 20 i, y = 500.
        SetField(Main, "MapComp", "map")
        SetField(Main, "MapLayer", 18)
        SetField(Main, "CenterX", 121.50025)
        SetField(Main, "CenterY", 25.03)
        SetField(Main, "MapWidth", 1000)
        SetField(Main, "MapHeight", 1000)
        SetField(Main, "SelectMinX", x1)
        SetField(Main, "SelectMaxX", x2)
        SetField(Main, "SelectMinY", 490)
        SetField(Main, "SelectMaxY", 510)
    End Sub

    <Fact>
    Public Sub DeletingPointsOfATrackCanBeUndoneRedoneAndRestored()
        EditFirstTrack()
        DragBox(484, 516)
        Answer("Yes")
        Run(Main, "mouseUP_Mode6")
        Dim track = "GPSTime<'2012-05-01T03:00:00'"
        Assert.Equal(4, Points(track))
        Assert.Equal(0, Points("GPSTime in ('2012-05-01T02:00:20','2012-05-01T02:00:30')"))
        Assert.Equal(1L, UDB_ExecuteSQL("select Status from GPSHistory where GPSID=1").Rows(0)(0))
        Main.btn_undo.PerformClick()
        Assert.Equal(6, Points(track))
        Main.btn_redo.PerformClick()
        Assert.Equal(4, Points(track))
        ' A second step, then restoring the original track brings back every point.
        DragBox(444, 476)
        Run(Main, "mouseUP_Mode6")
        Assert.Equal(2, Points(track))
        Answer("Yes")
        Main.btn_restore.PerformClick()
        Assert.Equal(6, Points(track))
        Assert.Equal(0L, UDB_ExecuteSQL("select Status from GPSHistory where GPSID=1").Rows(0)(0))
        Assert.Equal(12, Points("1=1"))
    End Sub
    <Fact>
    Public Sub LeavingAnEditedTrackMarksItSaved()
        EditFirstTrack()
        DragBox(484, 516)
        Answer("Yes")
        Run(Main, "mouseUP_Mode6")
        Answer("Yes")
        SelectTracks(1)
        Main.ts_OpenGPSData.PerformClick()
        Assert.Contains(Global.iDiary4D.My.Resources.String0329, Shown(0))
        Assert.Equal(2L, UDB_ExecuteSQL("select Status from GPSHistory where GPSID=1").Rows(0)(0))
    End Sub
    <Fact>
    Public Sub TheTrackWindowEditsTheTrackThroughTheGPSDataView()
        UserWithTracks("win")
        ' Each track in its own zone, 8 hours east: the window's times are the track's local times.
        UDB_ExecuteSQL("update GPSHistory set TimeZone=8")
        intTimeZoneType = 1
        Main.showGPSHistory()
        Dim w = OpenTrackWindow()
        Assert.Equal(6, CType(Field(w, "DT"), DataTable).Rows.Count)
        ' Showing the points under 4 satellites as well keeps the points of the time shown.
        w.btn_closeGPS4.PerformClick()
        Assert.Equal(6, CType(Field(w, "DT"), DataTable).Rows.Count)
        ' Mode 6: the box around the third and fourth points, as the mouse leaves it, then OK.
        SetField(w, "DT_PicDel", UDB_ExecuteSQL("select * from GPSData where GPSTime in ('2012-05-01T02:00:20','2012-05-01T02:00:30')"))
        w.PanelDelPic.Visible = True
        w.btnDelPicOK.PerformClick()
        Dim track = "GPSTime<'2012-05-01T03:00:00'"
        Assert.Equal(4, Points(track))
        w.btn_undo.PerformClick()
        Assert.Equal(6, Points(track))
        w.btn_redo.PerformClick()
        Assert.Equal(4, Points(track))
        Answer("Yes")
        w.btn_restore.PerformClick()
        Assert.Equal(6, Points(track))
        Assert.Equal(0.0, CDbl(UDB_ExecuteSQL("select sum(ignoreCount) from GPSData2012").Rows(0)(0)))
        Assert.Equal(0L, UDB_ExecuteSQL("select Status from GPSHistory where GPSID=1").Rows(0)(0))
        ' Another edit, then closing the window marks the track's edit done.
        SetField(w, "DT_PicDel", UDB_ExecuteSQL("select * from GPSData where GPSTime='2012-05-01T02:00:20'"))
        w.PanelDelPic.Visible = True
        w.btnDelPicOK.PerformClick()
        Answer("Yes")
        w.Close()
        Assert.Equal(2L, UDB_ExecuteSQL("select Status from GPSHistory where GPSID=1").Rows(0)(0))
    End Sub
    <Fact>
    Public Sub TheTrackWindowsBoxFollowsADragUpAndLeft()
        UserWithTracks("winbox")
        Dim w = OpenTrackWindow()
        w.btnEdit.PerformClick()
        ' The window is active, as its Activated event leaves it; the mouse is pressed, dragged up
        ' and left, and released.
        SetField(w, "FormActivate", True)
        Dim map = w.TransparentPictureBox1
        Run(w, "TransparentPictureBox1_MouseDown", map, New MouseEventArgs(MouseButtons.Left, 1, 200, 200, 0))
        Run(w, "TransparentPictureBox1_MouseMove", map, New MouseEventArgs(MouseButtons.Left, 0, 150, 160, 0))
        Run(w, "TransparentPictureBox1_MouseMove", map, New MouseEventArgs(MouseButtons.Left, 0, 100, 120, 0))
        Assert.Equal(New Drawing.Rectangle(100, 120, 100, 80), w.TransparentPictureBox2.Bounds)
        Run(w, "TransparentPictureBox1_MouseUp", map, New MouseEventArgs(MouseButtons.Left, 1, 100, 120, 0))
        w.Dispose()
    End Sub
    <Runtime.InteropServices.DllImport("libX11")>
    Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")>
    Private Shared Function XCloseDisplay(display As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")>
    Private Shared Function XTranslateCoordinates(display As IntPtr, src As IntPtr, dest As IntPtr, x As Integer, y As Integer, ByRef destX As Integer, ByRef destY As Integer, ByRef child As IntPtr) As Integer
    End Function

    ' Whether the X server shows the control's own window at its centre, above its siblings.
    Private Shared Function ShownOnTop(c As Control) As Boolean
        Dim d = XOpenDisplay(IntPtr.Zero), x = c.Left + c.Width \ 2, y = c.Top + c.Height \ 2, dx, dy As Integer
        Dim frame, client As IntPtr
        XTranslateCoordinates(d, c.Parent.Handle, c.Parent.Handle, x, y, dx, dy, frame)
        XTranslateCoordinates(d, c.Parent.Handle, frame, x, y, dx, dy, client)
        XCloseDisplay(d)
        Return client = c.Handle
    End Function
    <Fact>
    Public Sub AfterADragTheMapsButtonsStayAboveTheMap()
        UserWithTracks("winpan")
        Dim w = OpenTrackWindow()
        SetField(w, "FormActivate", True)
        Dim map = w.TransparentPictureBox1
        Run(w, "TransparentPictureBox1_MouseDown", map, New MouseEventArgs(MouseButtons.Left, 1, 200, 200, 0))
        Run(w, "TransparentPictureBox1_MouseMove", map, New MouseEventArgs(MouseButtons.Left, 0, 150, 160, 0))
        Run(w, "TransparentPictureBox1_MouseUp", map, New MouseEventArgs(MouseButtons.Left, 1, 150, 160, 0))
        ' The overlay is rebuilt on its timer's tick after each move.
        Dim until = Now.AddMilliseconds(500)
        Do While Now < until
            Application.DoEvents()
        Loop
        Assert.True(ShownOnTop(w.btnSatMap))
        w.Dispose()
    End Sub
    <Fact>
    Public Sub AFlagMarkOfTheTrackWindowGetsItsNote()
        ' The logger's flag key was pressed at the third point.
        UserWithFlaggedTrack("winflag", 2)
        Dim w = OpenTrackWindow()
        ' Mode 7: the box around the flag point opens its note.
        Run(w, "showFlagMarkContent", New Object() {CType(Field(w, "DT"), DataTable).Select("flag='L'")})
        ' A click on the flag's time shows its point in the track window.
        SearchShareTests.Click(iDiary4D.My.MyProject.Forms.frm_EditFlagMark.panelFlagMark.Controls(0))
        Assert.True(w.lblGPSTimeInfo.Visible)
        SaveFlagNote("Bridge", #5/1/2012 2:00:20 AM#)
        w.Dispose()
    End Sub
    <Fact>
    Public Sub TheDateFilterFindsTracksByTheirDayInTheHomeOrTheirOwnZone()
        UserWithTracks("filter")
        ' A track recorded at 20:00 UTC on May 2nd in Tokyo, where it was already May 3rd.
        ImportLog(Track(#5/2/2012 8:00:00 PM#, 6))
        UDB_ExecuteSQL("update GPSHistory set TimeZone=9 where StartTime='2012-05-02T20:00:00'")
        Main.dtStartGPSHistory.Value = #5/3/2012#
        Main.dtEndGPSHistory.Value = #5/3/2012#
        Main.rdoTimeZoneLocal.Checked = True
        intTimeZoneType = 1
        Run(Main, "btnSearchHistory_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1, Main.ListViewGPSData.Items.Count)
        Assert.Equal("12/05/03 05:00:00", Main.ListViewGPSData.Items(0).SubItems(1).Text)
        Main.rdoTimeZoneHome.Checked = True
        intTimeZoneType = 0
        dblLocalTimeZone = CurrentTimeZone
        Run(Main, "btnSearchHistory_Click", Nothing, EventArgs.Empty)
        Assert.Equal(If(CurrentTimeZone >= 4, 1, 0), Main.ListViewGPSData.Items.Count)
        Run(Main, "btnAllHistory_Click", Nothing, EventArgs.Empty)
        Assert.Equal(3, Main.ListViewGPSData.Items.Count)
    End Sub
    <Fact>
    Public Sub ReplayingATrackShowsThePhotoTakenAtAPoint()
        UserWithTracks("play")
        GeotagTests.Photo("trip", "a.jpg", #5/1/2012 2:00:20 AM#)
        UDB_ExecuteSQL("update GPSData2012 set FileName='a.jpg', PID='trip' where GPSTime='2012-05-01T02:00:20'")
        Main.TabDataCtrl.SelectedIndex = 2
        SelectTracks(0)
        Main.ts_OpenGPSData.PerformClick()
        Run(Main, "btnPlay_Click", Main.btnPlay, EventArgs.Empty)
        Dim info = iDiary4D.My.MyProject.Forms.f_infoWindowGPS
        Dim until = Now.AddSeconds(30)
        Do While info.LabInfo3.Text <> "a.jpg" And Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.Equal("a.jpg", info.LabInfo3.Text)
        Assert.NotNull(info.PictureBoxInfo.Image)
        Assert.False(Main.btnPlay.Enabled)
        Run(Main, "btnStop_Click", Main.btnStop, EventArgs.Empty)
        Assert.True(Main.btnPlay.Enabled)
    End Sub
    <Fact>
    Public Sub AFlagMarkOfATrackGetsItsNote()
        ' The logger's flag key was pressed at the fourth point.
        UserWithFlaggedTrack("flag", 3)
        Main.TabDataCtrl.SelectedIndex = 2
        SelectTracks(0)
        Main.ts_OpenGPSData.PerformClick()
        Run(Main, "btnEdit_Click", Nothing, EventArgs.Empty)
        Main.editmode_7.PerformClick()
        ' Mode 7: a click on the flag point opens its note.
        Dim dt As DataTable = Field(Main, "dtTrack")
        Run(Main, "showFlagMarkContent", New Object() {dt.Select("flag='L'")})
        SaveFlagNote("Lunch", #5/1/2012 2:00:30 AM#)
    End Sub
    <Fact>
    Public Sub PointsAddedEveryFewSecondsBetweenTwoPointsCanBeUndone()
        EditFirstTrack()
        ' Mode 5 (off in std, its handler reached directly): the box around the second and third
        ' points, 10 s apart, then a point every 3 s.
        Run(Main, "editmode_5ToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        DragBox(464, 496)
        Run(Main, "mouseUP_mode5")
        Main.NUDAddPicBySec.Value = 3
        Run(Main, "btnAddPicBySec_Click", Main.btnAddPicBySec, EventArgs.Empty)
        Dim added = UDB_ExecuteSQL("select * from GPSData2012 where source=99 order by GPSTime")
        Assert.Equal(3, added.Rows.Count)
        Assert.Equal(#5/1/2012 2:00:13 AM#, CDate(added.Rows(0)("GPSTime")))
        Assert.Equal(121.5001 + 0.0001 * 0.3, CDbl(added.Rows(0)("X")), 7)
        Assert.Equal(1L, UDB_ExecuteSQL("select Status from GPSHistory where GPSID=1").Rows(0)(0))
        Main.btn_undo.PerformClick()
        Assert.Equal(0, Points("source=99"))
    End Sub
    <Fact>
    Public Sub APointAddedAtAChosenTimeExtendsTheTrack()
        EditFirstTrack()
        Main.editmode_4.PerformClick()
        ' Mode 4: a click at the middle of the map, for 5 s after the track's last point.
        DragBox(0, 0)
        SetField(Main, "CenterX", 121.5006)
        Main.DTPAP2.Value = #5/1/2012 2:00:55 AM#.AddHours(CurrentTimeZone)
        dblLocalTimeZone = CurrentTimeZone
        Dim map = Main.TransparentPictureBox1
        Run(Main, "mouseUP_mode4", map, New MouseEventArgs(MouseButtons.Left, 1, map.Width \ 2, map.Height \ 2, 0))
        Dim p = UDB_ExecuteSQL("select * from GPSData2012 where GPSTime='2012-05-01T02:00:55'")
        Assert.Equal(1, p.Rows.Count)
        Assert.Equal(121.5006, CDbl(p.Rows(0)("X")), 3)
        Assert.Equal(#5/1/2012 2:00:55 AM#, CDate(UDB_ExecuteSQL("select EndTime from GPSHistory where GPSID=1").Rows(0)(0)))
        Main.btn_undo.PerformClick()
        Assert.Equal(0, Points("GPSTime='2012-05-01T02:00:55'"))
    End Sub
    <Fact>
    Public Sub TheTrackWindowReplaysTheTrackWithItsPhoto()
        UserWithTracks("winplay")
        GeotagTests.Photo("trip", "a.jpg", #5/1/2012 2:00:20 AM#)
        UDB_ExecuteSQL("update GPSData2012 set FileName='a.jpg', PID='trip' where GPSTime='2012-05-01T02:00:20'")
        Dim w = OpenTrackWindow()
        Run(w, "btnPlay_Click", w.btnPlay, EventArgs.Empty)
        Dim info = iDiary4D.My.MyProject.Forms.f_infoWindowGPS
        Dim until = Now.AddSeconds(30)
        Do While info.LabInfo3.Text <> "a.jpg" And Now < until
            ' The map page reports "Done" whenever it has moved (a browser does; this machine has
            ' none), which ends the wait the window keeps while the map loads.
            If CBool(Field(w, "IfProcessing")) Then w.EndProcessing()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.Equal("a.jpg", info.LabInfo3.Text)
        Assert.NotNull(info.PictureBoxInfo.Image)
        Run(w, "btnStop_Click", w.btnStop, EventArgs.Empty)
        Assert.True(w.btnPlay.Enabled)
        w.Dispose()
    End Sub
    ' Merge and split are off in std: their handlers are called by name, as the menu items and
    ' buttons they are joined to would call them.
    <Fact>
    Public Sub MergingTracksJoinsThemIntoTheFirstWithTheirFiles()
        UserWithTracks("merge")
        UDB_ExecuteSQL("insert into ImportFileRec(PID,FileName,FileTime,myOwnFile,X,Y,GPSID,ifGPSLink,GPSTime) values('a','p.jpg','2012-05-01T04:00:20',1,121.5002,25.03,2,1,'2012-05-01T04:00:20')")
        SelectTracks(0, 1)
        Run(Main, "ts_MergeGPSData_Click", Main.ts_MergeGPSData, EventArgs.Empty)
        Dim h = UDB_ExecuteSQL("select * from GPSHistory")
        Assert.Equal(1, h.Rows.Count)
        Assert.Equal(1L, CLng(h.Rows(0)("GPSID")))
        Assert.Equal(#5/1/2012 2:00:00 AM#, CDate(h.Rows(0)("StartTime")))
        Assert.Equal(#5/1/2012 4:00:50 AM#, CDate(h.Rows(0)("EndTime")))
        Assert.Equal(1L, CLng(UDB_ExecuteSQL("select GPSID from ImportFileRec").Rows(0)(0)))
        Assert.Equal(12, Points("1=1"))
        Assert.Equal(1, Main.ListViewGPSData.Items.Count)
    End Sub

    <Fact>
    Public Sub SplittingATrackCutsItWhereTheChosenSectionStarts()
        UserWithTracks("split")
        UDB_ExecuteSQL("insert into ImportFileRec(PID,FileName,FileTime,myOwnFile,X,Y,GPSID,ifGPSLink,GPSTime) values('a','p.jpg','2012-05-01T02:00:40',1,121.5004,25.03,1,1,'2012-05-01T02:00:40')")
        Main.TabDataCtrl.SelectedIndex = 2
        SelectTracks(0)
        Main.ts_OpenGPSData.PerformClick()
        ' The section's start at its first point is no cut: nothing changes.
        Run(Main, "ts_SeperateGPS_Click", Main.ts_SeperateGPS, EventArgs.Empty)
        Assert.Equal(2, UDB_ExecuteSQL("select * from GPSHistory").Rows.Count)
        ' The time bars moved the section's start to the fourth point.
        SelectTracks(0)
        Main.lblStartTime.Text = Format(#5/1/2012 2:00:30 AM#.AddHours(CurrentTimeZone), "yyyy/MM/dd HH:mm:ss")
        Run(Main, "ts_SeperateGPS_Click", Main.ts_SeperateGPS, EventArgs.Empty)
        Dim h = UDB_ExecuteSQL("select * from GPSHistory order by StartTime")
        Assert.Equal(3, h.Rows.Count)
        Assert.Equal(#5/1/2012 2:00:20 AM#, CDate(h.Rows(0)("EndTime")))
        Assert.Equal(#5/1/2012 2:00:30 AM#, CDate(h.Rows(1)("StartTime")))
        Assert.Equal(#5/1/2012 2:00:50 AM#, CDate(h.Rows(1)("EndTime")))
        Assert.Equal(CLng(h.Rows(1)("GPSID")), CLng(UDB_ExecuteSQL("select GPSID from ImportFileRec").Rows(0)(0)))
        Assert.Equal(3, Main.ListViewGPSData.Items.Count)
    End Sub
End Class
