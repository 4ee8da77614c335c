Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization
Imports iDiary4D
Imports Xunit

Public Class ExportTests

    ' A plain logger log (no encoded coordinates): one track of eight fixes, then a point with two
    ' satellites and one with no fix.
    Friend Shared ReadOnly LogLines As String() = {
        "121.5000,25.0300,2012/05/01 02:00:00,0,0,0,8,2012/05/01 10:00:00,2012/05/01 02:00:00,0,開始記錄,35",
        "121.5001,25.0301,2012/05/01 02:00:05,3.2,90,0,8,2012/05/01 10:00:05,2012/05/01 02:00:05,0,,36",
        "121.5002,25.0302,2012/05/01 02:00:10,3.1,91,0,7,2012/05/01 10:00:10,2012/05/01 02:00:10,0,L,37",
        "121.5003,25.0303,2012/05/01 02:00:15,6.5,92,0,8,2012/05/01 10:00:15,2012/05/01 02:00:15,0,,39",
        "121.5004,25.0304,2012/05/01 02:00:20,7.5,93,0,8,2012/05/01 10:00:20,2012/05/01 02:00:20,0,,41",
        "121.5005,25.0305,2012/05/01 02:00:25,2.5,94,0,8,2012/05/01 10:00:25,2012/05/01 02:00:25,0,,38",
        "121.5006,25.0306,2012/05/01 02:00:30,1.5,95,0,8,2012/05/01 10:00:30,2012/05/01 02:00:30,0,,37",
        "121.5007,25.0307,2012/05/01 02:00:35,0,0,0,2,2012/05/01 10:00:35,2012/05/01 02:00:35,0,,37",
        "-,-,2012/05/01 02:00:40,-,-,1,0,2012/05/01 10:00:40,2012/05/01 02:00:40,0,A,-",
        "121.5010,25.0310,2012/05/01 02:01:00,0,0,0,8,2012/05/01 10:01:00,2012/05/01 02:01:00,0,停止記錄,40"}

    Private Shared dialogToAnswer As FileDialog
    Private Shared dialogPath As String
    Private Shared dialogSeen As Integer
    Private Shared WithEvents dialogWatcher As Timer

    ''' <summary>
    ''' Answers the next showing of dlg with the paths, as a user typing them (several in quotes)
    ''' and clicking Open/Save.
    ''' </summary>
    Friend Shared Sub AnswerFileDialog(dlg As FileDialog, ParamArray paths() As String)
        dialogToAnswer = dlg
        dialogPath = If(paths.Length = 1, paths(0), String.Join(" ", paths.Select(Function(p) """" & p & """")))
        dialogSeen = 0
        If dialogWatcher Is Nothing Then
            dialogWatcher = New Timer With {.Interval = 100}
            dialogWatcher.Start()
        End If
    End Sub

    Private Shared Sub dialogWatcher_Tick(sender As Object, e As EventArgs) Handles dialogWatcher.Tick
        If dialogToAnswer Is Nothing Then Exit Sub
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim t = GetType(FileDialog)
        Dim form = CType(t.GetField("form", flags).GetValue(dialogToAnswer), Form)
        ' Answered once the dialog has been up for half a second (Mono's dialog deadlocks when it
        ' is closed while it still makes thumbnails of the folder's pictures), and typed again
        ' on each tick until it has closed, since it may clear the name box while it settles.
        If form IsNot Nothing AndAlso form.Visible Then
            dialogSeen += 1
            If dialogSeen < 5 Then Exit Sub
            CType(t.GetField("fileNameComboBox", flags).GetValue(dialogToAnswer), ComboBox).Text = dialogPath
            CType(t.GetField("openSaveButton", flags).GetValue(dialogToAnswer), Button).PerformClick()
        ElseIf dialogSeen > 0 Then
            dialogToAnswer = Nothing
        End If
    End Sub

    ''' <summary>The program's main window (the default instance its code refers to).</summary>
    Friend Shared Function Main() As frm_main
        Return Global.iDiary4D.My.MyProject.Forms.frm_main
    End Function

    Friend Shared Function TempDir(name As String) As String
        Dim d = Path.Combine(Path.GetTempPath(), "idiary4d-tests", name)
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Imports a logger text file as the user does: File ▸ Import GPS, pick the file.</summary>
    Friend Shared Sub ImportGPSLog(file As String)
        Dim f As New frm_ImportGPS
        f.Show()
        AnswerFileDialog(f.OpenFileDialog1, file)
        f.Button1.PerformClick()
    End Sub

    ''' <summary>A new user with the plain log above imported (the coordinate encoding switched off).</summary>
    Friend Shared Sub UserWithTrack()
        Answer()
        AccountTests.CreateFirstUser("gus", "pw")
        Dim log = Path.Combine(TempDir("log"), "track.txt")
        File.WriteAllLines(log, LogLines, Encoding.GetEncoding(950))
        Main.ts_Encode.Checked = False
        ImportGPSLog(log)
        Main.ts_Encode.Checked = True
    End Sub

    Private Shared Function Points() As DataTable
        Return UDB_ExecuteSQL("select GPSTime,X,Y,SeaLevelAltitude,Speed from GPSData2012 order by GPSTime")
    End Function

    ' Export the track as the logger text (encoded coordinates, RITI tag), then import that file
    ' with the encoding switched on (the default) for another user: the same points come back.
    <Fact>
    Public Sub ExportedTrackReimportsWithTheSameCoordinates()
        UserWithTrack()
        Dim original = Points()
        Dim outDir = TempDir("gpsexport")
        SelectFirstTrack()
        Main.btnExportGPS.PerformClick()
        Dim f = Global.iDiary4D.My.MyProject.Forms.frm_ExportGPS
        f.txtDir.Text = outDir
        Answer("OK")
        f.btnExport.PerformClick()
        Assert.Single(Shown)
        Dim file = Path.Combine(outDir, "2012050102~2012050102.txt")
        Dim lines = System.IO.File.ReadAllLines(file, Encoding.GetEncoding(950))
        Assert.Equal(original.Rows.Count, lines.Length)
        ' Each fix has its coordinates encoded and carries the tag; the points without a fix have none.
        For Each l In lines.Where(Function(x) Not x.StartsWith("-"))
            Assert.EndsWith(",RITI", l)
            Assert.True(CDbl(l.Split(","c)(0)) > 180 AndAlso CDbl(l.Split(","c)(1)) > 90)
        Next

        Answer()
        AccountTests.CreateFirstUser("hal", "pw")
        Assert.True(Main.ts_Encode.Checked)
        ImportGPSLog(file)
        Dim back = Points()
        Assert.Equal(original.Rows.Count, back.Rows.Count)
        For i = 0 To original.Rows.Count - 1
            For Each c In {"GPSTime", "X", "Y", "SeaLevelAltitude"}
                Assert.Equal(original.Rows(i)(c), back.Rows(i)(c))
            Next
        Next
    End Sub

    ''' <summary>Selects the first track in the main window's GPS list, as a click on it does.</summary>
    Friend Shared Sub SelectFirstTrack()
        Dim h = Main.ListViewGPSData.Handle
        Main.ListViewGPSData.Items(0).Selected = True
    End Sub

    ' GPS context menu ▸ Analysis (disabled in std; its handler is called here): one row for the
    ' track with 8 valid fixes, 1 low-satellite and 1 no-fix point, 80 % valid.
    <Fact>
    Public Sub AnalysisCountsValidLowAndNoFixPoints()
        UserWithTrack()
        SelectFirstTrack()
        Main.g_AnalysisGPSData.PerformClick()
        Dim lv = Global.iDiary4D.My.MyProject.Forms.frm_AnalysisGPS.LV
        Assert.Equal(1, lv.Items.Count)
        Dim cells = lv.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text.Split(" "c)(0)).ToArray()
        Assert.Equal({"0", "80%", "20%", "8", "1", "1", "0", "0"}, cells.Skip(3))
        Global.iDiary4D.My.MyProject.Forms.frm_AnalysisGPS.Close()
    End Sub
    ' File ▸ Export files (disabled in std; its handler is called here) with the album selected:
    ' the album's files are copied to the folder with their memos in its plrs.ini.
    <Fact>
    Public Sub AlbumExportCopiesTheFilesAndTheirMemos()
        BackupTests.UserWithAlbum()
        Dim node = Main.TreeViewDir.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode).Prepend(n)).First(Function(n) n.Text.StartsWith("trip"))
        Main.fileList.Items.Clear()   ' no files chosen (an earlier test's may still stand): the album goes whole
        Main.TreeViewDir.SelectedNode = node
        Main.btn_exportFile.PerformClick()
        Dim f = Global.iDiary4D.My.MyProject.Forms.frm_Export
        Assert.Equal("trip", f.txtExportDirName.Text)
        Dim outDir = Path.Combine(TempDir("albumexport"), "trip")
        f.txtExportPath.Text = outDir
        Answer("OK")
        f.btnExport.PerformClick()
        Assert.Single(Shown)
        For Each name In {"a.jpg", "b.jpg", "notes.txt"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(BackupTests.AlbumDir("trip"), name)), File.ReadAllBytes(Path.Combine(outDir, name)))
        Next
        Assert.Equal("first swim", GetINIKey("a.jpg", "memo", "", Path.Combine(outDir, "plrs.ini")))
    End Sub

    ' A track in the export list (as a theme's file list gives it) is written as the simple
    ' 12-column text: plain coordinates (none for a point without a fix), time and altitude.
    <Fact>
    Public Sub ExportWritesATrackAsPlainText()
        UserWithTrack()
        Dim id = UDB_ExecuteSQL("select GPSID from GPSHistory").Rows(0)("GPSID").ToString
        exportlist = {"journey", id}
        Dim f As New frm_Export
        f.Show()
        Dim outDir = Path.Combine(TempDir("trackexport"), "journey")
        f.txtExportPath.Text = outDir
        Answer("OK")
        f.btnExport.PerformClick()
        Dim lines = File.ReadAllLines(Path.Combine(outDir, "2012050102~2012050102.txt"), Encoding.GetEncoding(950))
        Dim rows = Points().Rows
        Assert.Equal(rows.Count, lines.Length)
        For k = 0 To lines.Length - 1
            Dim c = lines(k).Split(","c)
            Assert.Equal(12, c.Length)
            Assert.Equal(rows(k)("X").ToString, c(0))
            Assert.Equal(rows(k)("Y").ToString, c(1))
            Assert.Equal(CDate(rows(k)("GPSTime")).ToString("yyyy/MM/dd HH:mm:ss"), c(2))
            Assert.Equal(rows(k)("SeaLevelAltitude").ToString, c(11))
        Next
    End Sub

    ''' <summary>Stands in for the printer: keeps each printed page as a bitmap, 1 pixel per 1/100 inch.</summary>
    Private Class PageCapture
        Inherits Printing.PrintController
        Public Pages As New List(Of Bitmap)
        Public Overrides Function OnStartPage(document As Printing.PrintDocument, e As Printing.PrintPageEventArgs) As Graphics
            Pages.Add(New Bitmap(e.PageBounds.Width, e.PageBounds.Height))
            Dim g = Graphics.FromImage(Pages.Last())
            g.Clear(Color.White)
            Return g
        End Function
    End Class

    ' File ▸ Print (disabled in std; its handler is called here): one page with the map view
    ' drawn within the margins.
    <Fact>
    Public Sub PrintDrawsTheMapViewWithinTheMargins()
        Dim map As New Bitmap(300, 200)
        Using g = Graphics.FromImage(map)
            g.Clear(Color.Red)
        End Using
        Main.PictureBox1.Image = map
        Dim printer As New PageCapture
        Main.PrintDocument1.PrintController = printer
        Main.ts_Print.PerformClick()
        Assert.Single(printer.Pages)
        Dim m = Main.PrintDocument1.DefaultPageSettings.Margins
        Assert.Equal(Color.Red.ToArgb, printer.Pages(0).GetPixel(m.Left + 20, m.Top + 20).ToArgb)
        Assert.Equal(Color.White.ToArgb, printer.Pages(0).GetPixel(m.Left - 20, m.Top - 20).ToArgb)
    End Sub

    ' File ▸ Print preview and Page setup (disabled in std; their handlers are called here) show
    ' their dialogs on the window's document: the preview prints the page into the dialog, and
    ' Print after it prints to the printer again.
    <Fact>
    Public Sub PreviewAndPageSetupShowTheDocument()
        Main.PictureBox1.Image = New Bitmap(300, 200)
        Dim printer As New PageCapture
        Main.PrintDocument1.PrintController = printer
        Dim printed = 0
        Dim count As Printing.PrintPageEventHandler = Sub(s, e) printed += 1
        AddHandler Main.PrintDocument1.PrintPage, count
        Dim seen As New List(Of String)
        Dim closer As New Timer With {.Interval = 500}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If f.Visible AndAlso f.Modal Then
                                            seen.Add(f.GetType.Name)
                                            f.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        Main.ts_PrintPreview.PerformClick()
        Assert.Equal(1, printed)
        Assert.Empty(printer.Pages)
        Main.ts_Print.PerformClick()
        Assert.Single(printer.Pages)
        Main.ts_PageSet.PerformClick()
        closer.Stop()
        RemoveHandler Main.PrintDocument1.PrintPage, count
        Assert.Equal(2, seen.Count)
        Assert.Same(Main.PrintDocument1, Main.DlgPageSet.Document)
    End Sub

    ''' <summary>The track's fixes, as the main window hands them to the charts (dtTimeLimit).</summary>
    Private Shared Function TrackFixes() As DataTable
        Return UDB_ExecuteSQL("select * from GPSData2012 where (not x is null) order by GPSTime")
    End Function

    ' The time-altitude chart plots one point per fix at its altitude; the map's ShowPoint(index)
    ' marks that point.
    <Fact>
    Public Sub AltitudeChartPlotsTheTrackAndMarksAPoint()
        UserWithTrack()
        Dim f As New frm_TimeAltitudeChart With {.DT = TrackFixes()}
        f.Show()
        Dim pts = f.Controls.OfType(Of Charting.Chart)().First().Series("Altitude").Points
        Assert.Equal(f.DT.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("SeaLevelAltitude"))), pts.Select(Function(p) p.YValues(0)))
        f.ShowPoint(3)
        Assert.Same(pts(3), f.pntMarked)
        Assert.Equal(10, pts(3).MarkerSize)
        Assert.Equal(Color.Red, pts(3).MarkerColor)
        f.Close()
    End Sub

    ' A click on a point of the time-speed chart shows it: the replay moves to that point.
    <Fact>
    Public Sub SpeedChartClickShowsThePointOnTheTrack()
        UserWithTrack()
        Dim fixes = TrackFixes()
        Main.RunPOI = fixes.Select()
        Main.RunIndex = 0
        Dim f As New frm_TimeSpeedChart With {.DT = fixes}
        f.Show()
        Dim chart = f.Controls.OfType(Of Charting.Chart)().First()
        chart.DrawToBitmap(New Bitmap(chart.Width, chart.Height), chart.ClientRectangle)   ' laid out as the user sees it
        Dim target = chart.Series("Speed").Points(4)
        Assert.Equal(CDbl(fixes.Rows(4)("Speed")), target.YValues(0))
        Dim hit As Point = Nothing
        For x = 0 To chart.Width - 1
            For y = 0 To chart.Height - 1
                If chart.HitTest(x, y).Object Is target Then hit = New Point(x, y)
            Next
        Next
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(chart, {New MouseEventArgs(MouseButtons.Left, 1, hit.X, hit.Y, 0)})
        Assert.Same(target, f.selectedDataPoint)
        Assert.Equal(4, Main.RunIndex)
        f.Close()
    End Sub
End Class
