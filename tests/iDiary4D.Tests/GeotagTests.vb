Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

Public Class GeotagTests

    Private Shared Function Main() As frm_main
        Return TrackTests.Main()
    End Function

    ' A photo of the album with its capture time in EXIF (DateTimeOriginal and CreateDate) and in
    ' ImportFileRec, as an import leaves it. Returns the path the program uses for it.
    Friend Shared Function Photo(album As String, name As String, taken As Date) As String
        Dim dir = Path.Combine(Application.StartupPath, "User", UserID, "File", album)
        Directory.CreateDirectory(dir)
        Dim f = Path.Combine(dir, name)
        Using b As New Bitmap(8, 8)
            b.Save(f, Imaging.ImageFormat.Jpeg)
        End Using
        Dim t = taken.ToString("yyyy:MM:dd HH:mm:ss")
        Process.Start(New ProcessStartInfo("/usr/bin/exiftool", "-q -overwrite_original -DateTimeOriginal=""" & t & """ -CreateDate=""" & t & """ " & f) With {.UseShellExecute = False}).WaitForExit()
        UDB_ExecuteSQL("insert into ImportFileRec(PID,FileName,FileTime,origTime,myOwnFile) values(@p0,@p1,@p2,@p2,1)", album, name, taken.ToString("s"))
        Return Application.StartupPath & "\User\" & UserID & "\File\" & album & "\" & name
    End Function

    Friend Shared Function FileRec(name As String) As DataRow
        Return UDB_ExecuteSQL("select * from ImportFileRec where FileName=@p0", name).Rows(0)
    End Function

    ' Geotags the files as the end of an import does: frm_MergeProcess with the camera's zone
    ' chosen (a zone name of the list, "local" for the track's own zone, or "" for home), then its
    ' start button.
    Private Shared Function Geotag(zone As String, ParamArray files() As String) As frm_MergeProcess
        filelistall = files
        filecountall = files.Length
        Pname = "trip"
        ' The default instance, which frm_mergeAlert and frm_main read.
        Dim m = iDiary4D.My.MyProject.Forms.frm_MergeProcess
        m.WriteGPSChoice = 0
        m.Show()
        Application.DoEvents()
        If zone = "local" Then
            m.RBLocal1.Checked = True
        ElseIf zone <> "" Then
            m.RBOthers.Checked = True
            m.cboTimeZoneList.Text = zone
        Else
            m.RBHome.Checked = True
        End If
        m.Button1.PerformClick()
        Return m
    End Function

    ' A user with one track, 2012-05-01 02:00:00 to 02:00:50 UTC, a point every 10 s moving east
    ' from 121.5 by 0.0001 degrees.
    Private Shared Sub UserWithTrack(id As String)
        ThemeTests.StartAs(id)
        TrackTests.ImportLog(TrackTests.Track(#5/1/2012 2:00:00 AM#, 6))
        Main.ts_MergeAuto.Checked = True
        Main.ts_MergeSelect.Checked = False
    End Sub

    <Fact>
    Public Sub GeotaggingGivesFilesInTheTrackThePositionOfTheirTime()
        UserWithTrack("geo")
        Dim home = CurrentTimeZone
        Dim m = Geotag("", Photo("trip", "a.jpg", #5/1/2012 2:00:20 AM#.AddHours(home)),
                       Photo("trip", "b.jpg", #5/1/2012 2:00:25 AM#.AddHours(home)),
                       Photo("trip", "c.jpg", #5/1/2012 5:00:00 AM#.AddHours(home)))
        Dim a = FileRec("a.jpg")
        Assert.Equal(121.5002, CDbl(a("X")), 6)
        Assert.Equal(25.03, CDbl(a("Y")), 6)
        Assert.True(CBool(a("ifGPSLink")))
        Assert.Equal(1L, CLng(a("GPSID")))
        Assert.Equal(1L, CLng(a("MergeLevel")))
        ' Between two points the position lies between them; the file gets its own point.
        Dim b = FileRec("b.jpg")
        Assert.InRange(CDbl(b("X")), 121.5002, 121.5003)
        Assert.Equal(0L, CLng(b("MergeLevel")))
        Assert.Equal(1, UDB_ExecuteSQL("select * from GPSData2012 where FileName='b.jpg' and PID='trip'").Rows.Count)
        ' A file taken outside the track stays without a position.
        Dim c = FileRec("c.jpg")
        Assert.Equal(DBNull.Value, c("X"))
        Assert.False(CBool(c("ifGPSLink")))
        Assert.Equal(Global.iDiary4D.My.Resources.String0338, m.lvwBooks.Items(2).SubItems(3).Text)
        m.Dispose()
    End Sub
    <Fact>
    Public Sub TheCamerasTimeZoneShiftsTheTimeMatchedWithTheTrack()
        UserWithTrack("geotz")
        ' A camera set to UTC+1: its 03:00:20 is 02:00:20 UTC.
        Dim zone = TimeZoneInformation.EnumZones.First(Function(z) z.StandardName = "Africa/Lagos").ToString
        Dim m = Geotag(zone, Photo("trip", "a.jpg", #5/1/2012 3:00:20 AM#))
        Assert.Equal(1.0, Main.TimeZoneForFile, 3)
        Dim a = FileRec("a.jpg")
        Assert.Equal(121.5002, CDbl(a("X")), 6)
        Assert.Equal(#5/1/2012 2:00:20 AM#, CDate(a("GPSTime")))
        m.Dispose()
    End Sub

    ' Answers a question window of the geotagging when it comes up (shown modally): checks the
    ' named option, if any, then clicks the named button.
    Private Shared WithEvents answerer As Timer
    Private Shared answerForm, answerOption, answerButton As String
    Private Shared Sub AnswerWindow(form As String, opt As String, button As String)
        answerForm = form : answerOption = opt : answerButton = button
        answerer = New Timer With {.Interval = 200}
        answerer.Start()
    End Sub
    Private Shared Sub answerer_Tick(sender As Object, e As EventArgs) Handles answerer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Name = answerForm AndAlso f.Visible Then
                answerer.Stop()
                If answerOption <> "" Then CType(f.Controls.Find(answerOption, True)(0), RadioButton).Checked = True
                CType(f.Controls.Find(answerButton, True)(0), Button).PerformClick()
            End If
        Next
    End Sub

    <Fact>
    Public Sub AFileWithItsOwnPositionKeepsItWhenTheUserSaysSo()
        UserWithTrack("geokeep")
        Dim f = Photo("trip", "a.jpg", #5/1/2012 2:00:20 AM#.AddHours(CurrentTimeZone))
        UDB_ExecuteSQL("update ImportFileRec set X=120.1, Y=23.5, MergeLevel=2 where FileName='a.jpg'")
        AnswerWindow("frm_mergeAlert", "", "btnKeep")
        Dim m = Geotag("", f)
        Dim a = FileRec("a.jpg")
        Assert.Equal(120.1, CDbl(a("X")), 6)
        Assert.Equal(2L, CLng(a("MergeLevel")))
        Assert.True(CBool(a("ifGPSLink")))
        Assert.Equal(120.1, CDbl(UDB_ExecuteSQL("select X from GPSData2012 where FileName='a.jpg'").Rows(0)(0)), 6)
        m.Dispose()
    End Sub
    ' The files shown and selected in the main window's file list, keyed by path as the program lists them.
    Private Shared Sub SelectFiles(ParamArray paths() As String)
        Dim h = Main.fileList.Handle
        Main.fileList.Items.Clear()
        For Each f In paths
            Main.fileList.Items.Add(f, f.Substring(f.LastIndexOf("\"c) + 1), "").Selected = True
        Next
    End Sub

    Friend Shared Function ExifTime(path As String) As String
        Dim p = Process.Start(New ProcessStartInfo("/usr/bin/exiftool", "-s3 -DateTimeOriginal " & path.Replace("\", "/")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim t = p.StandardOutput.ReadToEnd.Trim
        p.WaitForExit()
        Return t
    End Function

    <Fact>
    Public Sub ShiftingTheTimeOfSelectedFilesMovesThemAllByTheSameOffset()
        UserWithTrack("shift")
        Dim a = Photo("trip", "a.jpg", #5/1/2012 3:00:20 AM#)
        Dim b = Photo("trip", "b.jpg", #5/1/2012 3:05:00 AM#)
        SelectFiles(a, b)
        Dim t = iDiary4D.My.MyProject.Forms.frm_TimeAdjust
        t.Show()
        ' The earliest file becomes 02:00:20: every file moves an hour back.
        t.DTP1.Value = #5/1/2012#
        t.DTP2.Value = #5/1/2012 2:00:20 AM#
        Answer("OK")
        t.Button1.PerformClick()
        Assert.Equal(#5/1/2012 2:00:20 AM#, CDate(FileRec("a.jpg")("FileTime")))
        Assert.Equal(#5/1/2012 2:05:00 AM#, CDate(FileRec("b.jpg")("FileTime")))
        Assert.Equal("2012:05:01 02:05:00", ExifTime(b))
        Assert.False(File.Exists(b.Replace("\", "/") & "_original"))
    End Sub
    ' The file time window with the files chosen in the main window, the first one clicked. Its
    ' tabs are off in std, so the tests reach their buttons' handlers directly.
    Private Shared Function FileTimeFix(ParamArray paths() As String) As frm_FileTimeFix
        SelectFiles(paths)
        Dim w = iDiary4D.My.MyProject.Forms.frm_FileTimeFix
        w.filelist.Items.Clear()
        For Each f In paths
            w.filelist.Items.Add(f, f.Substring(f.LastIndexOf("\"c) + 1), "")
        Next
        w.Show()
        Application.DoEvents()
        Dim h = w.filelist.Handle
        w.filelist.Items(0).Selected = True
        TrackTests.Run(w, "ListView1_MouseClick", w.filelist, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Return w
    End Function

    <Fact>
    Public Sub FixingCaptureTimesMovesTheFilesAndUnlinksThemFromTheirOldPoints()
        UserWithTrack("fix")
        Dim a = Photo("trip", "a.jpg", #5/1/2012 3:00:20 AM#)
        Dim b = Photo("trip", "b.jpg", #5/1/2012 3:00:30 AM#)
        UDB_ExecuteSQL("update ImportFileRec set X=121.4, Y=25.0, MergeLevel=1, GPSID=1, ifGPSLink=1, GPSTime='2012-05-01T02:00:20' where FileName='a.jpg'")
        UDB_ExecuteSQL("update GPSData2012 set FileName='a.jpg', PID='trip' where GPSTime='2012-05-01T02:00:20'")
        Dim w = FileTimeFix(a, b)
        Assert.Equal("2012/05/01 03:00:20", w.lblFileTime.Text)
        ' The camera was an hour fast: the shown file goes back to 02:00:20 and the other with it.
        w.txtSDate.Focus()
        w.txtSDate.Value = #5/1/2012 2:00:20 AM#
        Answer("No")
        TrackTests.Run(w, "btnAdjust_Click", w.btnAdjust, EventArgs.Empty)
        Dim ra = FileRec("a.jpg")
        Assert.Equal(#5/1/2012 2:00:20 AM#, CDate(ra("FileTime")))
        Assert.True(CBool(ra("IfTimeModify")))
        Assert.Equal(DBNull.Value, ra("MergeLevel"))
        Assert.Equal(DBNull.Value, ra("X"))
        Assert.Equal(#5/1/2012 2:00:30 AM#, CDate(FileRec("b.jpg")("FileTime")))
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSData2012 where FileName='a.jpg'").Rows.Count)
        ' The capture time in the files stays; the original time is kept for a restore.
        Assert.Equal("2012:05:01 03:00:20", ExifTime(a))
        Assert.Equal(#5/1/2012 3:00:20 AM#, CDate(ra("origTime")))
    End Sub
    <Fact>
    Public Sub UndoGivesFixedFilesTheirEarlierTimesBack()
        UserWithTrack("fixundo")
        Dim a = Photo("trip", "a.jpg", #5/1/2012 3:00:20 AM#)
        Dim w = FileTimeFix(a)
        w.txtSDate.Focus()
        w.txtSDate.Value = #5/1/2012 2:00:20 AM#
        Answer("No")
        TrackTests.Run(w, "btnAdjust_Click", w.btnAdjust, EventArgs.Empty)
        Assert.Equal(#5/1/2012 2:00:20 AM#, CDate(FileRec("a.jpg")("FileTime")))
        ' The fix closed the window; Undo in the one opened next.
        w = FileTimeFix(a)
        Answer("Yes", "OK")
        w.btnUndo.PerformClick()
        Assert.Equal(#5/1/2012 3:00:20 AM#, CDate(FileRec("a.jpg")("FileTime")))
        w.Dispose()
    End Sub
    <Fact>
    Public Sub RestoringOriginalTimesPutsBackTheTimeTheCameraRecorded()
        UserWithTrack("restore")
        Dim a = Photo("trip", "a.jpg", #5/1/2012 3:00:20 AM#)
        ' An earlier shift wrote 02:00:20 into the file and the record.
        Process.Start(New ProcessStartInfo("/usr/bin/exiftool", "-q -overwrite_original -DateTimeOriginal=""2012:05:01 02:00:20"" " & a.Replace("\", "/")) With {.UseShellExecute = False}).WaitForExit()
        UDB_ExecuteSQL("update ImportFileRec set FileTime='2012-05-01T02:00:20', IfTimeModify=1 where FileName='a.jpg'")
        Dim w = FileTimeFix(a)
        Answer("Yes", "OK")
        TrackTests.Run(w, "btnUndoOrig_Click", w.btnUndoOrig, EventArgs.Empty)
        Dim ra = FileRec("a.jpg")
        Assert.Equal(#5/1/2012 3:00:20 AM#, CDate(ra("FileTime")))
        Assert.False(CBool(ra("IfTimeModify")))
        Assert.Equal("2012:05:01 03:00:20", ExifTime(a))
        Assert.Equal("2012/05/01 03:00:20", w.lblFileTime.Text)
        w.Dispose()
        ' A video alone gets its recorded time back as well.
        Dim v = Photo("trip", "v.avi", #5/1/2012 3:00:40 AM#)
        UDB_ExecuteSQL("update ImportFileRec set FileTime='2012-05-01T02:00:40', IfTimeModify=1 where FileName='v.avi'")
        w = FileTimeFix(v)
        Answer("Yes", "OK")
        TrackTests.Run(w, "btnUndoOrig_Click", w.btnUndoOrig, EventArgs.Empty)
        Assert.Equal(#5/1/2012 3:00:40 AM#, CDate(FileRec("v.avi")("FileTime")))
        w.Dispose()
    End Sub
    <Fact>
    Public Sub InSelectModeAFileAfterTheTrackIsAddedToItsEndWhenTheUserSaysSo()
        UserWithTrack("geosel")
        Main.ts_MergeAuto.Checked = False
        Main.ts_MergeSelect.Checked = True
        Dim f = Photo("trip", "a.jpg", #5/1/2012 2:05:00 AM#.AddHours(CurrentTimeZone))
        AnswerWindow("frm_SelectGPSHistoryAuto", "rbBefore", "Button1")
        Dim m = Geotag("", f)
        Dim a = FileRec("a.jpg")
        Assert.True(CBool(a("ifGPSLink")))
        Assert.Equal(1L, CLng(a("GPSID")))
        Assert.Equal(121.5005, CDbl(a("X")), 6)
        Dim h = UDB_ExecuteSQL("select * from GPSHistory").Rows(0)
        Assert.Equal(#5/1/2012 2:05:00 AM#, CDate(h("EndTime")))
        Assert.Equal(2L, CLng(h("Status")))
        m.Dispose()
    End Sub
    <Fact>
    Public Sub APositionReportedByTheMapIsWrittenIntoTheSelectedJpeg()
        UserWithTrack("mark")
        Dim f = Photo("trip", "a.jpg", #5/1/2012 6:00:00 AM#)
        SelectFiles(f)
        ' The map page reports the clicked place (lat, lng) for the selected files.
        TrackTests.Run(Main, "saveMarkPos", "25.04", "121.51")
        Dim p = Process.Start(New ProcessStartInfo("/usr/bin/exiftool", "-s3 -n -GPSLatitude -GPSLongitude " & f.Replace("\", "/")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim exif = p.StandardOutput.ReadToEnd.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        p.WaitForExit()
        Assert.Equal("25.04", exif(0).Trim)
        Assert.Equal("121.51", exif(1).Trim)
        Dim a = FileRec("a.jpg")
        Assert.Equal(121.51, CDbl(a("X")), 6)
        Assert.Equal(25.04, CDbl(a("Y")), 6)
        ' The file's point, stored in the form the track points have.
        Assert.Equal(1, UDB_ExecuteSQL("select * from GPSData2012 where source=1 and X=121.51 and GPSTime='2012-05-01T06:00:00'").Rows.Count)
    End Sub
    ' Runs the geotagging window shown modally after a time fix: start (home zone), then close.
    Private Shared WithEvents merger As Timer
    Private Shared Sub merger_Tick(sender As Object, e As EventArgs) Handles merger.Tick
        For Each f In Application.OpenForms.OfType(Of frm_MergeProcess).ToArray()
            If Not f.Visible Then Continue For
            If f.Button1.Text = Global.iDiary4D.My.Resources.String0333 Then
                f.RBHome.Checked = True
                f.Button1.PerformClick()
            ElseIf f.Button1.Text = Global.iDiary4D.My.Resources.String0314 Then
                merger.Stop()
                f.Button1.PerformClick()
            End If
        Next
    End Sub

    <Fact>
    Public Sub AFixedCaptureTimeIsGeotaggedRightAway()
        UserWithTrack("fixgeo")
        ' The camera was an hour fast: 03:00:20 on it was 02:00:20 on the track.
        Dim a = Photo("trip", "a.jpg", #5/1/2012 3:00:20 AM#.AddHours(CurrentTimeZone))
        Dim w = FileTimeFix(a)
        w.txtSDate.Focus()
        w.txtSDate.Value = #5/1/2012 2:00:20 AM#.AddHours(CurrentTimeZone)
        Answer("Yes")
        merger = New Timer With {.Interval = 200}
        merger.Start()
        TrackTests.Run(w, "btnAdjust_Click", w.btnAdjust, EventArgs.Empty)
        Dim ra = FileRec("a.jpg")
        Assert.Equal(#5/1/2012 2:00:20 AM#.AddHours(CurrentTimeZone), CDate(ra("FileTime")))
        Assert.True(CBool(ra("ifGPSLink")))
        Assert.Equal(121.5002, CDbl(ra("X")), 6)
    End Sub
    ' An import geotagged at its end (frm_MergeProcess shown modally from frm_ImportAlert) closes
    ' the import window and leaves the main window enabled.
    <Fact>
    Public Sub AnImportGeotaggedAtItsEndLeavesTheMainWindowEnabled()
        UserWithTrack("impgeo")
        Dim taken = #5/1/2012 2:00:20 AM#.AddHours(CurrentTimeZone)
        merger = New Timer With {.Interval = 200}
        merger.Start()
        AlbumTests.ImportInto("Trip", True, AlbumTests.MakeJpg(Path.Combine(Path.GetTempPath, "impgeo"), "a.jpg", "-DateTimeOriginal=" & taken.ToString("yyyy:MM:dd HH:mm:ss")))
        Assert.True(CBool(FileRec("a.jpg")("ifGPSLink")))
        Assert.False(IsOpen("frm_ImportFile"))
        Assert.True(Main.Enabled)
    End Sub
    <Fact>
    Public Sub TheTracksOwnZoneIsOfferedForTheCameraAndMatchesItsLocalTime()
        UserWithTrack("geolocal")
        UDB_ExecuteSQL("update GPSHistory set TimeZone=9, TimeZoneName='(UTC+09:00) Asia/Tokyo'")
        ' The camera showed Tokyo time: 11:00:20 there is 02:00:20 UTC.
        Dim m = Geotag("local", Photo("trip", "a.jpg", #5/1/2012 11:00:20 AM#))
        Assert.EndsWith("Asia/Tokyo", m.RBLocal1.Text)
        Assert.Equal(9.0, Main.TimeZoneForFile, 3)
        Assert.Equal(121.5002, CDbl(FileRec("a.jpg")("X")), 6)
        m.Dispose()
    End Sub

    <Fact>
    Public Sub ATrackPointTakesOneFileOnly()
        UserWithTrack("geoone")
        Dim t = #5/1/2012 2:00:20 AM#.AddHours(CurrentTimeZone)
        Answer("OK")
        Dim m = Geotag("", Photo("trip", "a.jpg", t), Photo("trip", "b.jpg", t))
        Assert.True(CBool(FileRec("a.jpg")("ifGPSLink")))
        Assert.False(CBool(FileRec("b.jpg")("ifGPSLink")))
        Assert.Contains("a.jpg", Shown.Single())
        Assert.Equal(Global.iDiary4D.My.Resources.String0338, m.lvwBooks.Items(1).SubItems(3).Text)
        m.Dispose()
    End Sub
    <Fact>
    Public Sub ClearingTheGPSDataOfFilesUnlinksThemFromTheTrack()
        UserWithTrack("clear")
        Dim f = Photo("trip", "a.jpg", #5/1/2012 2:00:25 AM#.AddHours(CurrentTimeZone))
        Geotag("", f).Dispose()
        Assert.Equal(1, UDB_ExecuteSQL("select * from GPSData2012 where FileName='a.jpg'").Rows.Count)
        SelectFiles(f)
        ' The clear command's handler, called by name as its menu item calls it.
        TrackTests.Run(Main, "ts_ClearGPS_Click", Main.ts_ClearGPS, EventArgs.Empty)
        Dim a = FileRec("a.jpg")
        Assert.Equal(DBNull.Value, a("X"))
        Assert.Equal(DBNull.Value, a("GPSID"))
        Assert.False(CBool(a("ifGPSLink")))
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSData2012 where FileName='a.jpg'").Rows.Count)
    End Sub
End Class
