Imports System.Data
Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

''' <summary>Themes: create, edit, delete, the theme tree, links by drag and drop, cover image.</summary>
Public Class ThemeTests

    Private Shared ReadOnly Property Main As frm_main
        Get
            Return iDiary4D.My.MyProject.Forms.frm_main
        End Get
    End Property

    Friend Shared Sub SetField(name As String, value As Object)
        GetType(frm_main).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Main, value)
    End Sub

    ' A logged-in user with the main window's theme tree built.
    Friend Shared Sub StartAs(id As String)
        Answer()
        AccountTests.CreateFirstUser(id, "pw")
        Main.TabDataCtrl.SelectedIndex = 0
        ' What the logout clears of the last user's tracks and files, as another test may have
        ' left them, with the listing of its files still pending.
        Main.TimerListFile.Enabled = False
        GPS_YR = ""
        GPSQueryStr = ""
        For Each f In {"dtTrack", "dtTimeLimit", "DTFile"}
            SetField(f, Nothing)
        Next
        ' The map's scales, size and zoom, as the main window's load sets them.
        mapWidthInit()
        SetField("MapWidth", Main.PanelMap.Width)
        SetField("MapHeight", Main.PanelMap.Height)
        SetField("MapLayer", 15)
        ' The lists keep a selection once they have their windows, as on the shown main window.
        Assert.NotEqual(IntPtr.Zero, Main.fileList.Handle)
        Assert.NotEqual(IntPtr.Zero, Main.TreeViewTopic.Handle)
        Main.showProjectLink()
    End Sub

    ' A file of the album, on disk and in ImportFileRec, as an import leaves it; gives its FID.
    Friend Shared Function AddFile(album As String, name As String, Optional make As Action(Of String) = Nothing) As Integer
        Dim dir = Path.Combine(Application.StartupPath, "User", UserID, "File", album)
        Directory.CreateDirectory(dir)
        If make Is Nothing Then
            Using b As New Bitmap(40, 30), g = Graphics.FromImage(b)
                g.Clear(Color.Orange)
                b.Save(Path.Combine(dir, name), Imaging.ImageFormat.Jpeg)
            End Using
        Else
            make(Path.Combine(dir, name))
        End If
        If UDB_ExecuteSQL("select * from ImportDir where DirName=@p0", album).Rows.Count = 0 Then
            UDB_ExecuteSQL("insert into ImportDir(DirName,DirTime,DirMemo,DirKeyWord) values (@p0,'2024-05-01T00:00:00','','')", album)
        End If
        UDB_ExecuteSQL("insert into ImportFileRec(PID,Filename,FileTime,myOwnFile,IfGPSLink) values (@p0,@p1,'2024-05-01T10:00:00',1,0)", album, name)
        Return UDB_ExecuteSQL("select max(FID) as m from ImportFileRec").Rows(0)("m")
    End Function

    ' A stored track; gives its GPSID.
    Friend Shared Function AddTrack(start As String, [end] As String) As Integer
        UDB_ExecuteSQL("insert into GPSHistory(StartTime,EndTime,TimeZone) values (@p0,@p1,8)", start, [end])
        Return UDB_ExecuteSQL("select max(GPSID) as m from GPSHistory").Rows(0)("m")
    End Function

    ' A theme made through the add dialog, as the theme toolbar's add button opens it.
    Friend Shared Function AddTheme(name As String) As Integer
        Main.btnProjAdd.PerformClick()
        Dim d = iDiary4D.My.MyProject.Forms.frm_AddDialog
        d.txtProjName.Text = name
        d.Button2.PerformClick()
        Dim dt = UDB_ExecuteSQL("select PPID from UserProject where PName=@p0", name)
        Return If(dt.Rows.Count = 0, 0, CInt(dt.Rows(0)("PPID")))
    End Function

    Friend Shared Sub Pump(done As Func(Of Boolean))
        Dim sw = Stopwatch.StartNew()
        Do Until done() OrElse sw.ElapsedMilliseconds > 5000
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Sub Link(ppid As Integer, fid As Integer)
        UDB_ExecuteSQL("insert into LinkTable(PPID,FID) values (@p0,@p1)", ppid, fid)
    End Sub

    Private Shared Function Count(sql As String, ParamArray values() As Object) As Integer
        Return UDB_ExecuteSQL(sql, values).Rows.Count
    End Function

    ' Drags data over the node and drops it there, raising the theme tree's drag events as the
    ' control raises them; gives the effect the tree shows.
    Private Shared Function DropOn(node As TreeNode, data As DataObject) As DragDropEffects
        Dim tree = Main.TreeViewTopic
        Dim p = tree.PointToScreen(New Point(node.Bounds.X + 2, node.Bounds.Y + 2))
        Dim e As New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.None)
        For Each name In {"OnDragEnter", "OnDragOver", "OnDragDrop"}
            GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, {e})
            If e.Effect = DragDropEffects.None Then Return e.Effect
        Next
        Return e.Effect
    End Function

    <Fact>
    Public Sub AddDialogCreatesATheme()
        StartAs("tina")
        Dim ppid = AddTheme("Alps 2024")
        Assert.NotEqual(0, ppid)
        Assert.Equal("Alps 2024", Main.TreeViewTopic.Nodes(ppid.ToString).Text)
    End Sub

    <Fact>
    Public Sub AddDialogRefusesANameTwiceAndKeepsTheDialogOpen()
        StartAs("tina")
        AddTheme("Alps")
        Answer("OK")
        Main.btnProjAdd.PerformClick()
        Dim d = iDiary4D.My.MyProject.Forms.frm_AddDialog
        d.txtProjName.Text = "Alps"
        d.Button2.PerformClick()
        Assert.Single(Shown)
        Assert.Contains(Global.iDiary4D.My.Resources.String0034, Shown(0))
        Assert.Equal(1, Count("select * from UserProject"))
        Assert.Equal(DialogResult.Retry, d.DialogResult)
        d.Dispose()
    End Sub

    <Fact>
    Public Sub EditRenamesTheSelectedTheme()
        StartAs("tina")
        Dim ppid = AddTheme("Alps")
        ' A theme with files, which has its file node.
        Link(ppid, AddFile("Trip", "a.jpg"))
        Main.showProjectLink()
        Main.TreeViewTopic.SelectedNode = Main.TreeViewTopic.Nodes(ppid.ToString)
        Main.btnProjEdit.PerformClick()
        Dim d = iDiary4D.My.MyProject.Forms.frm_AddDialog
        Assert.Equal("Alps", d.txtProjName.Text)
        d.txtProjName.Text = "Ann's Dolomites"
        d.txtProjmemo.Text = "hiking"
        d.Button2.PerformClick()
        Dim dt = UDB_ExecuteSQL("select * from UserProject where PPID=@p0", ppid)
        Assert.Equal("Ann's Dolomites", dt.Rows(0)("PName"))
        Assert.Equal("hiking", dt.Rows(0)("PMemo"))
        Assert.Equal("Ann's Dolomites", Main.TreeViewTopic.Nodes(ppid.ToString).Text)
        ' The theme itself stays selected, which an export names its folder after.
        Assert.Same(Main.TreeViewTopic.Nodes(ppid.ToString), Main.TreeViewTopic.SelectedNode)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheThemeAndItsLinksButNotTheFilesAndTracks()
        StartAs("tina")
        Dim ppid = AddTheme("Alps")
        Dim keep = AddTheme("Coast")
        Dim fid = AddFile("Trip", "a.jpg")
        Dim gpsid = AddTrack("2024-05-01T08:00:00", "2024-05-01T12:00:00")
        Link(ppid, fid) : Link(keep, fid)
        UDB_ExecuteSQL("insert into GPSLinkTable(PPID,GPSID) values (@p0,@p1)", ppid, gpsid)
        Main.showProjectLink()
        Main.TreeViewTopic.SelectedNode = Main.TreeViewTopic.Nodes(ppid.ToString)
        Answer("Yes")
        Main.btnProjDel.PerformClick()
        Assert.Equal(0, Count("select * from UserProject where PPID=@p0", ppid))
        Assert.Equal(0, Count("select * from LinkTable where PPID=@p0", ppid))
        Assert.Equal(0, Count("select * from GPSLinkTable where PPID=@p0", ppid))
        Assert.Equal(1, Count("select * from LinkTable where PPID=@p0", keep))
        Assert.Equal(1, Count("select * from ImportFileRec where FID=@p0", fid))
        Assert.Equal(1, Count("select * from GPSHistory where GPSID=@p0", gpsid))
        Assert.False(Main.TreeViewTopic.Nodes.ContainsKey(ppid.ToString))
    End Sub

    <Fact>
    Public Sub SelectingAThemeListsItsFilesAndShowsItsTracks()
        StartAs("tina")
        Dim ppid = AddTheme("Alps")
        Dim fid = AddFile("Trip", "a.jpg")
        AddFile("Trip", "b.jpg")
        Link(ppid, fid)
        Dim gpsid = AddTrack("2024-05-01T08:00:00", "2024-05-01T12:00:00")
        UDB_ExecuteSQL("insert into GPSLinkTable(PPID,GPSID) values (@p0,@p1)", ppid, gpsid)
        Main.showProjectLink()
        Main.TreeViewTopic.SelectedNode = Main.TreeViewTopic.Nodes(ppid.ToString)
        ' The theme stays selected and lists the one linked file, as its file node does.
        Assert.Equal(0, Main.TreeViewTopic.SelectedNode.Level)
        Pump(Function() Main.fileList.Items.Count > 0)
        Assert.Equal(1, Main.fileList.Items.Count)
        Assert.EndsWith("a.jpg", Main.fileList.Items(0).Name)
        Dim track = Main.TreeViewTopic.Nodes(ppid.ToString).Nodes(Global.iDiary4D.My.Resources.String0162).Nodes(gpsid.ToString)
        Assert.NotNull(track)
        ' A double click on the track loads its points for the map.
        AddGPSTable("2024")
        GPS_YR = "2024;"
        For Each t In {"2024-05-01T08:00:00", "2024-05-01T09:00:00", "2024-05-01T13:00:00"}
            UDB_ExecuteSQL("insert into GPSData2024(GPSTime,TimeZone,X,Y) values (@p0,8,121.5,25.0)", t)
        Next
        Main.TreeViewTopic.SelectedNode = track
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main.TreeViewTopic, {EventArgs.Empty})
        Dim points As DataTable = GetType(frm_main).GetField("dtTrack", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main)
        Assert.Equal(2, points.Rows.Count)
    End Sub

    <Fact>
    Public Sub DroppingFilesAndTracksOnAThemeLinksThem()
        StartAs("tina")
        Dim source = AddTheme("Alps")
        Dim target = AddTheme("Coast")
        Link(source, AddFile("Trip", "a.jpg"))
        Dim gpsid = AddTrack("2024-05-01T08:00:00", "2024-05-01T12:00:00")
        UDB_ExecuteSQL("insert into GPSLinkTable(PPID,GPSID) values (@p0,@p1)", source, gpsid)
        Main.showProjectLink()
        Main.TreeViewTopic.SelectedNode = Main.TreeViewTopic.Nodes(source.ToString)
        Pump(Function() Main.fileList.Items.Count > 0)
        ' The theme's file, dragged from the file list onto the other theme.
        Main.fileList.Items(0).Selected = True
        Dim items = Main.fileList.SelectedItems.Cast(Of ListViewItem).ToArray()
        Assert.Equal(DragDropEffects.Move, DropOn(Main.TreeViewTopic.Nodes(target.ToString), New DataObject("System.Windows.Forms.ListViewItem()", items)))
        Assert.Equal(1, Count("select * from LinkTable where PPID=@p0", target))
        ' The theme's track node, dragged onto the other theme; the files on it are not asked for.
        Dim track = Main.TreeViewTopic.Nodes(source.ToString).Nodes(Global.iDiary4D.My.Resources.String0162).Nodes(gpsid.ToString)
        Answer("No")
        DropOn(Main.TreeViewTopic.Nodes(target.ToString), New DataObject(track))
        Assert.Equal(1, Count("select * from GPSLinkTable where PPID=@p0 and GPSID=@p1", target, gpsid))
        Assert.Single(Shown)
    End Sub
    <Fact>
    Public Sub UnlinkingAFileAndATrackLeavesTheOtherLinks()
        StartAs("tina")
        Dim ppid = AddTheme("Alps")
        Link(ppid, AddFile("Trip", "a.jpg"))
        Link(ppid, AddFile("Trip", "b.jpg"))
        Dim gpsid = AddTrack("2024-05-01T08:00:00", "2024-05-01T12:00:00")
        UDB_ExecuteSQL("insert into GPSLinkTable(PPID,GPSID) values (@p0,@p1)", ppid, gpsid)
        Main.showProjectLink()
        Main.TreeViewTopic.SelectedNode = Main.TreeViewTopic.Nodes(ppid.ToString)
        Pump(Function() Main.fileList.Items.Count = 2)
        ' The file list's menu item takes the selected file off the theme.
        Main.fileList.Items(0).Selected = True
        Main.f_del_Topic.PerformClick()
        Assert.Equal(1, Count("select * from LinkTable where PPID=@p0", ppid))
        Assert.Equal(2, Count("select * from ImportFileRec"))
        ' The track menu takes the track off; the files on it are kept when the answer is No.
        Main.TreeViewTopic.SelectedNode = Main.TreeViewTopic.Nodes(ppid.ToString).Nodes(Global.iDiary4D.My.Resources.String0162).Nodes(gpsid.ToString)
        Answer("No")
        Main.T_del_Topic.PerformClick()
        Assert.Equal(0, Count("select * from GPSLinkTable where PPID=@p0", ppid))
        Assert.Equal(1, Count("select * from LinkTable where PPID=@p0", ppid))
        Assert.Equal(1, Count("select * from GPSHistory"))
    End Sub

    ' Selects the theme's only file and clicks the cover button; gives the theme's icon.
    Private Shared Function SetCover(ppid As Integer) As Bitmap
        Main.showProjectLink()
        Main.TreeViewTopic.SelectedNode = Main.TreeViewTopic.Nodes(ppid.ToString)
        Pump(Function() Main.fileList.Items.Count > 0)
        Main.fileList.Items(0).Selected = True
        Main.btn_SetCoverFile.PerformClick()
        Return Main.ImageList2.Images("F" & ppid)
    End Function

    Private Shared Function Run(program As String, args As String) As Integer
        Using p = Process.Start(New ProcessStartInfo(program, args) With {.UseShellExecute = False})
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub CoverIsTheSelectedPictureAndCanBeCleared()
        StartAs("tina")
        Dim ppid = AddTheme("Alps")
        Dim fid = AddFile("Trip", "a.jpg")
        Link(ppid, fid)
        Dim icon = SetCover(ppid)
        Assert.Equal(fid, CInt(UDB_ExecuteSQL("select CoverFID from UserProject where PPID=@p0", ppid).Rows(0)(0)))
        Dim c = icon.GetPixel(icon.Width \ 2, icon.Height \ 2)
        Assert.True(c.R > 200 And c.G > 100 And c.B < 80, c.ToString)
        ' With no file selected the cover is cleared after asking.
        Main.fileList.SelectedItems.Clear()
        Answer("Yes")
        Main.btn_SetCoverFile.PerformClick()
        Assert.Single(Shown)
        Assert.True(IsDBNull(UDB_ExecuteSQL("select CoverFID from UserProject where PPID=@p0", ppid).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub CoverOfAPdfIsItsFirstPage()
        StartAs("tina")
        Dim ppid = AddTheme("Alps")
        Dim fid = AddFile("Docs", "plan.pdf", Sub(f) Run("gs", "-q -dBATCH -dNOPAUSE -sDEVICE=pdfwrite -sOutputFile=" & f & " -c showpage"))
        Link(ppid, fid)
        Dim temp = Path.Combine(Application.StartupPath, "temp.jpg")
        If File.Exists(temp) Then File.Delete(temp)
        SetCover(ppid)
        Assert.Equal(fid, CInt(UDB_ExecuteSQL("select CoverFID from UserProject where PPID=@p0", ppid).Rows(0)(0)))
        ' Ghostscript rendered the page, and the document is back under its own name.
        Assert.True(File.Exists(temp))
        Dim dir = Path.Combine(Application.StartupPath, "User", "tina", "File", "Docs")
        Assert.Equal({"plan.pdf"}, Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).ToArray())
    End Sub

    <Fact>
    Public Sub CoverOfAVideoIsAFrameOfIt()
        StartAs("tina")
        Dim ppid = AddTheme("Alps")
        Dim fid = AddFile("Trip", "clip.avi", Sub(f) Run("ffmpeg", "-v error -y -f lavfi -i color=c=blue:s=64x48:d=1 -r 5 " & f))
        Link(ppid, fid)
        Dim icon = SetCover(ppid)
        Assert.Equal(fid, CInt(UDB_ExecuteSQL("select CoverFID from UserProject where PPID=@p0", ppid).Rows(0)(0)))
        Dim c = icon.GetPixel(icon.Width \ 2, icon.Height \ 2)
        Assert.True(c.B > 200 And c.R < 60, c.ToString)
    End Sub
End Class
