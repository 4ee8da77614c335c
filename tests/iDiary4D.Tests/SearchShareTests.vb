Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

''' <summary>Search, sharing an album with another user, points of interest and the slide show.</summary>
Public Class SearchShareTests

    Private Shared ReadOnly Property Main As frm_main
        Get
            Return iDiary4D.My.MyProject.Forms.frm_main
        End Get
    End Property

    ' Clicks a button of the main window, which is not shown in the tests, as the button raises it.
    Friend Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' The main window's field of that name (map centre, search state).
    Private Shared Function Field(name As String) As Object
        Return GetType(frm_main).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main)
    End Function

    ' A logged-in user on the search tab, the time window set to the year 2024.
    Private Shared Sub OpenSearch(id As String)
        ThemeTests.StartAs(id)
        Main.btnQuery.PerformClick()
        Assert.NotEqual(IntPtr.Zero, Main.TreeViewSearch.Handle)
        For Each c In {Main.chkTimeLimitSpace, Main.chkKeywordLimit, Main.chkRangeLimit, Main.chkZ, Main.chkSpeed}
            c.Checked = False
        Next
        Main.txtStartDate.Value = #1/1/2024# : Main.txtStartTime.Value = #1/1/2024#
        Main.txtEndDate.Value = #12/31/2024# : Main.txtEndTime.Value = #12/31/2024 11:59:59 PM#
    End Sub

    ' A track of two points of 2024-05-0d, dx degrees east of the map centre, at that altitude
    ' and speed; gives the key its node in the search result has.
    Private Shared Function AddTrack(d As Integer, dx As Double, alt As Double, speed As Double) As String
        If Not GPS_YR.Contains("2024") Then
            AddGPSTable("2024")
            GPS_YR &= "2024;"
        End If
        Dim t1 = New Date(2024, 5, d, 8, 0, 0), t2 = t1.AddHours(1)
        ThemeTests.AddTrack(t1.ToString("s"), t2.ToString("s"))
        For Each t In {t1, t2}
            UDB_ExecuteSQL("insert into GPSData2024(GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude) values (@p0,0,@p1,@p2,@p3,@p4)",
                           t.ToString("s"), CDbl(Field("CenterX")) + dx, CDbl(Field("CenterY")), speed, alt)
        Next
        Return t1.ToString("yyyy/MM/dd HH:mm:ss") & "*" & t2.ToString("yyyy/MM/dd HH:mm:ss")
    End Function

    Private Shared Function Found(group As String) As String()
        If Not Main.TreeViewSearch.Nodes.ContainsKey(group) Then Return {}
        Return Main.TreeViewSearch.Nodes(group).Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray()
    End Function

    <Fact>
    Public Sub SearchFindsFilesAndThemesByKeywordAndTimeAndListsThem()
        OpenSearch("sam")
        Dim lake = ThemeTests.AddFile("Trip", "a.jpg")
        UDB_ExecuteSQL("update ImportFileRec set Keyword='lake', FileTime='2024-05-01T15:00:00' where FID=@p0", lake)
        Dim other = ThemeTests.AddFile("Trip", "b.jpg")
        UDB_ExecuteSQL("update ImportFileRec set Memo='city', FileTime='2024-05-02T10:00:00' where FID=@p0", other)
        Dim home = ThemeTests.AddFile("Home", "lake.jpg")
        Dim ppid = ThemeTests.AddTheme("Lake days")
        UDB_ExecuteSQL("insert into LinkTable(PPID,FID) values (@p0,@p1)", ppid, lake)
        UDB_ExecuteSQL("update UserProject set PTime='2024-05-01T00:00:00', PTimeE='2024-05-03T00:00:00'")
        ' A range of 0 km limits nothing, so every album is found, and the theme lists each album of
        ' its files.
        UDB_ExecuteSQL("insert into LinkTable(PPID,FID) values (@p0,@p1)", ppid, home)
        Main.chkRangeLimit.Checked = True
        Main.txtRange.Text = "0"
        Click(Main.btnStartSearch)
        Main.chkRangeLimit.Checked = False
        Assert.Equal({"Home", "Trip"}, Found("dir").OrderBy(Function(n) n).ToArray())
        Assert.Equal({"Home", "Trip"}, Main.TreeViewSearch.Nodes("topic").Nodes(0).Nodes("topdir").Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).OrderBy(Function(n) n).ToArray())
        ' The keyword is looked for in keywords, memos and file names, and in the themes of the
        ' files found.
        Main.chkKeywordLimit.Checked = True
        Main.txtKeyWord.Text = "lake"
        Click(Main.btnStartSearch)
        Assert.Equal({"Home", "Trip"}, Found("dir").OrderBy(Function(n) n).ToArray())
        Assert.Equal("Trip(1)", Main.TreeViewSearch.Nodes("dir").Nodes("Trip").Text)
        Assert.Equal(1, Main.TreeViewSearch.Nodes("topic").Nodes.Count)
        Assert.Equal("Lake days", Main.TreeViewSearch.Nodes("topic").Nodes(0).Text)
        ' The time window alone: the files of the first of May, up to its last second.
        Main.chkKeywordLimit.Checked = False
        Main.chkTimeLimitSpace.Checked = True
        Main.txtEndDate.Value = #5/1/2024# : Main.txtEndTime.Value = #5/1/2024 11:59:59 PM#
        Click(Main.btnStartSearch)
        Assert.Equal("Trip(1)", Main.TreeViewSearch.Nodes("dir").Nodes("Trip").Text)
        Assert.Equal(1, Main.TreeViewSearch.Nodes("topic").Nodes.Count)
        ' Selecting the album found lists the file found in it.
        Main.TreeViewSearch.SelectedNode = Main.TreeViewSearch.Nodes("dir").Nodes("Trip")
        Assert.Equal({"a.jpg"}, Main.fileList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
    End Sub

    <Fact>
    Public Sub SearchFindsTracksByRadiusAltitudeAndSpeedOfTheirPoints()
        OpenSearch("sam")
        Dim near = AddTrack(1, 0.001, 100, 5)
        Dim high = AddTrack(2, 1.0, 3000, 80)
        Dim photo = ThemeTests.AddFile("Trip", "a.jpg")
        UDB_ExecuteSQL("update ImportFileRec set X=@p0, Y=@p1 where FID=@p2", CDbl(Field("CenterX")) + 0.001, Field("CenterY"), photo)
        ' Within 1 km of the map centre, also where a comma is the decimal separator; the album
        ' found lists the photo.
        Main.chkRangeLimit.Checked = True
        Main.txtRange.Text = "1"
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        Try
            Click(Main.btnStartSearch)
            Assert.Equal({near}, Found("gps"))
            Main.TreeViewSearch.SelectedNode = Main.TreeViewSearch.Nodes("dir").Nodes("Trip")
            Assert.Equal({"a.jpg"}, Main.fileList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Main.chkRangeLimit.Checked = False
        ' At least 2000 m high.
        Main.chkZ.Checked = True
        Main.txtZMin.Text = "2000"
        Click(Main.btnStartSearch)
        Assert.Equal({high}, Found("gps"))
        Main.chkZ.Checked = False
        ' At least 50 fast.
        Main.chkSpeed.Checked = True
        Main.txtSpeedMin.Text = "50"
        Click(Main.btnStartSearch)
        Assert.Equal({high}, Found("gps"))
        ' A theme's track across the new year reads its points from the tables of both years.
        AddGPSTable("2023")
        Dim gpsid = ThemeTests.AddTrack("2023-12-31T23:30:00", "2024-01-01T00:30:00")
        For Each t In {"2023-12-31T23:30:00", "2024-01-01T00:30:00"}
            UDB_ExecuteSQL("insert into GPSData" & t.Substring(0, 4) & "(GPSTime,TimeZone,X,Y,Speed) values (@p0,0,@p1,@p2,80)", t, Field("CenterX"), Field("CenterY"))
        Next
        UDB_ExecuteSQL("insert into GPSLinkTable(PPID,GPSID) values (@p0,@p1)", ThemeTests.AddTheme("New year"), gpsid)
        Click(Main.btnStartSearch)
        Main.TreeViewSearch.SelectedNode = Main.TreeViewSearch.Nodes("topic").Nodes(0).Nodes("topgps").Nodes(0)
        Assert.Equal(2, DirectCast(Field("dtTrack"), DataTable).Rows.Count)
    End Sub

    <Fact>
    Public Sub SearchWithoutHitsSaysSo()
        OpenSearch("sam")
        ThemeTests.AddFile("Trip", "a.jpg")
        Main.chkKeywordLimit.Checked = True
        Main.txtKeyWord.Text = "nowhere"
        Click(Main.btnStartSearch)
        Assert.Equal(1, Main.TreeViewSearch.Nodes.Count)
        Assert.Equal(Global.iDiary4D.My.Resources.String0313, Main.TreeViewSearch.Nodes(0).Text)
        Assert.Equal(0, Main.fileList.Items.Count)
    End Sub

    ' A second local user with folders and database, as the account window makes them, and the
    ' first user logged in again.
    Private Shared Sub AddUser(id As String)
        SDB_ExecuteSQL("insert into UserAccount(UserID,UserPass,UserName,iflogin,UserLevel) values (@p0,'pw',@p0,0,'user')", id)
        CreateDB(id)
    End Sub

    ' Logs the user in as frm_MultiUser.CheckLogin does and shows the album tree.
    Private Shared Sub LogIn(id As String)
        UserID = id
        UserDBConnection()
        Main.showDir()
    End Sub

    Private Shared Function AlbumNode(name As String) As TreeNode
        Return Main.TreeViewDir.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).
            First(Function(n) n.Text = name OrElse n.Text.StartsWith(name & " ("))
    End Function

    ' ann shares her album Trip (one photo) with bob through the share window.
    Private Shared Sub ShareTripWithBob()
        ThemeTests.StartAs("ann")
        Assert.NotEqual(IntPtr.Zero, Main.TreeViewDir.Handle)
        ThemeTests.AddFile("Trip", "a.jpg")
        AddUser("bob")
        Main.showDir()
        Main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        Main.ts_FileShare.PerformClick()
        Dim f = iDiary4D.My.MyProject.Forms.frm_ShareUser
        Assert.Equal({"bob"}, f.CheckedListBox1.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray())
        f.CheckedListBox1.SetItemChecked(0, True)
        f.btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub SharedAlbumIsSeenByTheOtherUserWhoPastesFromIt()
        ShareTripWithBob()
        Assert.Equal("*bob;", SDB_ExecuteSQL("select ShareUserID from ShareDir where UserID='ann' and DirName='Trip'").Rows(0)(0))
        Assert.True(CBool(UDB_ExecuteSQL("select ifShare from ImportDir where DirName='Trip'").Rows(0)(0)))
        ' bob sees it under ann and lists it from her folder and database.
        LogIn("bob")
        UDB_ExecuteSQL("insert into ImportDir(DirName,DirTime,DirMemo,DirKeyWord) values ('Mine','2024-05-01T00:00:00','','')")
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "User", "bob", "File", "Mine"))
        Main.showDir()
        Assert.Equal("ann", AlbumNode("Trip").Parent.Name)
        Main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        ThemeTests.Pump(Function() Main.fileList.Items.Count > 0)
        Assert.Equal("a.jpg", Main.fileList.Items(0).Text)
        ' Copied there and pasted into his own album: the file and its record.
        Main.fileList.Items(0).Selected = True
        Main.f_copy.PerformClick()
        Main.TreeViewDir.SelectedNode = AlbumNode("Mine")
        Main.f_paste.PerformClick()
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "User", "bob", "File", "Mine", "a.jpg")))
        Assert.Equal(1, UDB_ExecuteSQL("select * from ImportFileRec where PID='Mine' and Filename='a.jpg'").Rows.Count)
    End Sub

    <Fact>
    Public Sub EndingAShareTakesTheAlbumFromTheOtherUser()
        ShareTripWithBob()
        Main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        Main.menu_EndShare.PerformClick()
        Assert.Equal(0, SDB_ExecuteSQL("select * from ShareDir").Rows.Count)
        Assert.False(CBool(UDB_ExecuteSQL("select ifShare from ImportDir where DirName='Trip'").Rows(0)(0)))
        LogIn("bob")
        Assert.Equal(0, Main.TreeViewDir.Nodes.Count)
    End Sub

    ' Calls a handler of the main window by name, as its item does; for items the std edition
    ' disables.
    Private Shared Sub Handler(name As String)
        GetType(frm_main).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, {Main, EventArgs.Empty})
    End Sub

    Private Shared Sub Raise(c As Control, eventName As String, e As EventArgs)
        c.GetType().GetMethod("On" & eventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ' A category made in the category window, with the first built-in icon.
    Private Shared Sub AddClass(name As String)
        Dim f = iDiary4D.My.MyProject.Forms.frm_DIYClassEdit
        f.Show()
        Raise(f.LinkLabel1, "LinkClicked", New LinkLabelLinkClickedEventArgs(f.LinkLabel1.Links(0)))
        Raise(f.R1, "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        f.txtCName.Text = name
        f.btnAddClass.PerformClick()
        f.Close()
    End Sub

    ' The point editor opened behind the edition gate, the category chosen from its list and
    ' the text typed; then a click on the map dx pixels right of its centre.
    Private Shared Sub AddPoint(className As String, text As String, dx As Integer)
        If Not Main.ToolStripDIY.Visible Then Handler("btnDIY_Click")
        If Not Main.btnDIYAdd.Checked Then Main.btnDIYAdd.PerformClick()
        Main.btnDIYClass.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text.EndsWith(className)).PerformClick()
        Main.txtDiy.Text = text
        Dim x = Main.TransparentPictureBox1.Width \ 2 + dx, y = Main.TransparentPictureBox1.Height \ 2
        Raise(Main.TransparentPictureBox1, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        Raise(Main.TransparentPictureBox1, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    <Fact>
    Public Sub PointsAreAddedOnTheMapInACategory()
        OpenSearch("pia")
        AddClass("Huts")
        Dim cls = UDB_ExecuteSQL("select * from DIYClass where CName='Huts'")
        Assert.Equal("R1", cls.Rows(0)("IconURL"))
        AddPoint("Huts", "Old hut", 0)
        Dim poi = UDB_ExecuteSQL("select * from DIYPOI")
        Assert.Equal(1, poi.Rows.Count)
        Assert.Equal(cls.Rows(0)("CID"), poi.Rows(0)("CID"))
        Assert.Equal("Old hut", poi.Rows(0)("Info"))
        ' Within half a thousandth of a degree: rounding both to three places fails on a centre
        ' such as 25.0305, which the pixel of the point misses by a little.
        Assert.Equal(CDbl(Field("CenterX")), CDbl(poi.Rows(0)("X")), 0.0005)
        Assert.Equal(CDbl(Field("CenterY")), CDbl(poi.Rows(0)("Y")), 0.0005)
        ' The same text in the same category again is asked about; No keeps one.
        Answer("No", "OK")
        AddPoint("Huts", "Old hut", 20)
        Assert.Equal(2, Shown.Count)
        Assert.Equal(1, UDB_ExecuteSQL("select * from DIYPOI").Rows.Count)
    End Sub

    <Fact>
    Public Sub PointListEditsAndDeletesThePoints()
        OpenSearch("pia")
        AddClass("Huts")
        AddClass("Views")
        AddPoint("Huts", "Old hut", 0)
        AddPoint("Huts", "Spring", 40)
        Main.AllToolStripMenuItem1.PerformClick()
        Dim f = iDiary4D.My.MyProject.Forms.frm_DIYPointList
        Dim boxes = f.panelDIY.Controls.OfType(Of TextBox)().ToArray()
        Assert.Equal({"Old hut", "Spring"}, boxes.Select(Function(t) t.Text).ToArray())
        ' The text typed, the other category chosen, the second point deleted.
        boxes(0).Text = "New hut"
        Raise(boxes(0), "KeyUp", New KeyEventArgs(Keys.T))
        f.panelDIY.Controls.OfType(Of ComboBox)().First().SelectedIndex = 1
        Raise(f.panelDIY.Controls.OfType(Of Label)().Last(), "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Dim poi = UDB_ExecuteSQL("select P.Info, C.CName from DIYPOI P, DIYClass C where P.CID=C.CID")
        Assert.Equal(1, poi.Rows.Count)
        Assert.Equal("New hut", poi.Rows(0)("Info"))
        Assert.Equal("Views", poi.Rows(0)("CName"))
        Assert.Single(f.panelDIY.Controls.OfType(Of TextBox)())
        f.Close()
    End Sub

    ' White label pixels right of the map centre, where a point's text is written.
    Private Shared Function LabelPixels() As Integer
        Dim bmp As Bitmap = Main.TransparentPictureBox1.Image
        Dim n = 0
        For x = bmp.Width \ 2 + 10 To bmp.Width \ 2 + 60
            For y = bmp.Height \ 2 - 20 To bmp.Height \ 2 + 20
                If bmp.GetPixel(x, y).ToArgb() = Color.White.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub TextOfThePointsIsShownOnTheMap()
        OpenSearch("pia")
        AddClass("Huts")
        AddPoint("Huts", "Old hut", 0)
        Assert.Equal(0, LabelPixels())
        Handler("btnShowDIYTextOnMap_Click")
        Assert.True(blnShowDIYTextONMap)
        Assert.True(LabelPixels() > 50)
        Handler("btnShowDIYTextOnMap_Click")
        Assert.Equal(0, LabelPixels())
    End Sub

    <Fact>
    Public Sub SlideShowStepsThroughTheAlbumsPhotos()
        ThemeTests.StartAs("sol")
        Assert.NotEqual(IntPtr.Zero, Main.TreeViewDir.Handle)
        For Each name In {"a.jpg", "b.jpg", "c.jpg"}
            ThemeTests.AddFile("Trip", name)
        Next
        Main.showDir()
        Main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        ThemeTests.Pump(Function() Main.fileList.Items.Count = 3)
        ' With nothing selected the show takes every photo of the list.
        Main.ToolStripButton4.PerformClick()
        Dim f = iDiary4D.My.MyProject.Forms.frm_SlideShow
        Assert.True(f.Visible)
        Assert.Equal("1 / 3   a.jpg", f.lblInfo.Text)
        f.btnNext.PerformClick()
        Assert.Equal("2 / 3   b.jpg", f.lblInfo.Text)
        f.btnPrev.PerformClick()
        f.btnPrev.PerformClick()
        Assert.Equal("3 / 3   c.jpg", f.lblInfo.Text)
        ' It goes on by itself.
        ThemeTests.Pump(Function() f.lblInfo.Text.StartsWith("1 / 3"))
        Assert.Equal("1 / 3   a.jpg", f.lblInfo.Text)
        f.btnClose.PerformClick()
        Assert.False(f.Visible)
    End Sub
End Class
