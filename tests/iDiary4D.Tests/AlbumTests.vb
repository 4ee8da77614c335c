Imports System.Data
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

' Albums and their files: import, browse, view, memo, add/rename/delete an album, move/copy/paste,
' delete, rotate, same camera.
Public Class AlbumTests
    Implements IDisposable

    ' Each test starts on a main window of its own.
    Public Sub Dispose() Implements IDisposable.Dispose
        Forms.frm_main = Nothing
    End Sub

    Private Shared ReadOnly Property Forms As Global.iDiary4D.My.MyProject.MyForms
        Get
            Return Global.iDiary4D.My.MyProject.Forms
        End Get
    End Property

    Private Shared WithEvents formWatcher As Timer
    Private Shared ReadOnly pending As New List(Of KeyValuePair(Of String, Action(Of Form)))

    ''' <summary>Runs act on the next form of that type name that shows (dialogs included).</summary>
    Private Shared Sub WhenShown(typeName As String, act As Action(Of Form))
        pending.Add(New KeyValuePair(Of String, Action(Of Form))(typeName, act))
        If formWatcher Is Nothing Then
            formWatcher = New Timer With {.Interval = 100}
            formWatcher.Start()
        End If
    End Sub

    Private Shared Sub formWatcher_Tick(sender As Object, e As EventArgs) Handles formWatcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim i = pending.FindIndex(Function(p) p.Key = f.GetType.Name)
            If f.Visible AndAlso i >= 0 Then
                Dim act = pending(i).Value
                pending.RemoveAt(i)
                act(f)
                Exit Sub
            End If
        Next
    End Sub

    ' The first start, which logs the new user in, and the albums tab of the main window, its
    ' lists with their windows as on the shown main window.
    Friend Shared Sub StartMain(id As String)
        Answer()
        pending.Clear()
        AccountTests.CreateFirstUser(id, "pw")
        ' A new user has no album in focus yet (the login reads it from the user's settings).
        focusDirID = ""
        Forms.frm_main.TabDataCtrl.SelectedIndex = 1
        Assert.NotEqual(IntPtr.Zero, Forms.frm_main.TreeViewDir.Handle)
        Assert.NotEqual(IntPtr.Zero, Forms.frm_main.fileList.Handle)
    End Sub

    ' Picks files in the OpenFileDialog of frm_ImportFile.
    Private Shared Sub PickFiles(ParamArray files() As String)
        ' The dialog opens in the folder kept as the last one; an empty one has no thumbnails to
        ' make while the dialog closes.
        recordOpenFileDir(TempDir())
        ExportTests.AnswerFileDialog(Forms.frm_ImportFile.OpenFileDialog1, files)
    End Sub

    ' A small JPEG; exiftool gives it the tags asked for (e.g. "-DateTimeOriginal=2019:05:06 07:08:09").
    Friend Shared Function MakeJpg(dir As String, name As String, ParamArray tags() As String) As String
        Directory.CreateDirectory(dir)
        Dim file = Path.Combine(dir, name)
        Using b As New Bitmap(40, 30)
            Using g = Graphics.FromImage(b)
                g.Clear(Color.SteelBlue)
                g.FillRectangle(Brushes.Yellow, 0, 0, 10, 30)
            End Using
            b.Save(file, ImageFormat.Jpeg)
        End Using
        If tags.Length > 0 Then
            ' A little-endian EXIF block, as cameras write it.
            Dim info As New ProcessStartInfo("exiftool", "-ExifByteOrder=II " & String.Join(" ", tags.Select(Function(t) """" & t & """")) & " -q -overwrite_original """ & file & """") With {.UseShellExecute = False}
            Process.Start(info).WaitForExit()
        End If
        Return file
    End Function

    ' A short AVI whose second video chunk carries a DV time code pack ("b" ... "c", BCD day,
    ' month, year, second, minute, hour), which is where camcorders keep the recording time.
    Private Shared Function MakeAvi(dir As String, name As String, stamp As Date) As String
        Dim b(40 + 600) As Byte
        Dim put = Sub(at As Integer, s As String) System.Text.Encoding.ASCII.GetBytes(s).CopyTo(b, at)
        Dim bcd = Function(v As Integer) CByte((v \ 10) * 16 + v Mod 10)
        put(0, "RIFF") : put(8, "AVI ") : put(12, "LIST") : put(20, "movi")
        put(24, "00dc") : b(28) = 4 : put(36, "00dc") : b(40) = 200
        put(40 + 462, "b") : b(40 + 464) = bcd(stamp.Day) : b(40 + 465) = bcd(stamp.Month) : b(40 + 466) = bcd(stamp.Year Mod 100)
        put(40 + 467, "c") : b(40 + 469) = bcd(stamp.Second) : b(40 + 470) = bcd(stamp.Minute) : b(40 + 471) = bcd(stamp.Hour)
        Dim file = Path.Combine(dir, name)
        IO.File.WriteAllBytes(file, b)
        Return file
    End Function

    Private Shared Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "albumtest-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(d)
        Return d
    End Function

    Private Shared Function AlbumDir(id As String, album As String) As String
        Return Path.Combine(Application.StartupPath, "User", id, "File", album)
    End Function

    ' Imports the files into the named new album through frm_ImportFile and frm_ImportAlert, as
    ' the user's own files, without geotagging.
    Friend Shared Sub ImportInto(album As String, ParamArray files() As String)
        ImportInto(album, False, files)
    End Sub

    ' The same, geotagging the files at its end when asked to.
    Friend Shared Sub ImportInto(album As String, geotag As Boolean, ParamArray files() As String)
        Forms.frm_main.ts_ImportFile.PerformClick()
        PickFiles(files)
        Forms.frm_ImportFile.btnAddFile.PerformClick()
        Forms.frm_ImportFile.btnImportFile.PerformClick()
        Forms.frm_ImportAlert.RadioAddDir.Checked = True
        Forms.frm_ImportAlert.TextAddDir.Text = album
        Answer("Yes", If(geotag, "Yes", "No"))
        Forms.frm_ImportAlert.Button2.PerformClick()
    End Sub

    ' The album node of the tree (its text is "name (count)").
    Private Shared Function AlbumNode(album As String) As TreeNode
        For Each year As TreeNode In Forms.frm_main.TreeViewDir.Nodes
            For Each n As TreeNode In year.Nodes
                If n.Text.StartsWith(album & " (") Then Return n
            Next
        Next
        Return Nothing
    End Function

    ' Lets the program's timers and events run until the condition holds (at most 10 s).
    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim until = Now.AddSeconds(10)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Function ListedNames() As String
        Return String.Join(",", Forms.frm_main.fileList.Items.Cast(Of ListViewItem).Select(Function(i) Path.GetFileName(i.Name.Replace("\", "/"))))
    End Function

    ' An album "Trip" of three photos, its node selected on the albums tab and its files listed.
    Private Shared Sub ShowTrip(id As String)
        StartMain(id)
        Dim src = TempDir()
        ImportInto("Trip", MakeJpg(src, "z.jpg", "-DateTimeOriginal=2019:05:01 10:00:00", "-Make=Alpha", "-Model=A1",
                                   "-GPSLatitude=25.5", "-GPSLatitudeRef=N", "-GPSLongitude=121.25", "-GPSLongitudeRef=E"),
                   MakeJpg(src, "a.jpg", "-DateTimeOriginal=2019:05:03 10:00:00", "-Make=Alpha", "-Model=A1"),
                   MakeJpg(src, "m.jpg", "-DateTimeOriginal=2019:05:02 10:00:00", "-Make=Beta", "-Model=B1"))
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        WaitFor(Function() Forms.frm_main.fileList.Items.Count = 3)
    End Sub

    ' Selects the listed files of these names, as clicks with Ctrl held do.
    Private Shared Sub SelectFiles(ParamArray names() As String)
        For Each item As ListViewItem In Forms.frm_main.fileList.Items
            item.Selected = names.Contains(Path.GetFileName(item.Name.Replace("\", "/")))
        Next
    End Sub

    Private Shared Function SelectedNames() As String
        Return String.Join(",", Forms.frm_main.fileList.SelectedItems.Cast(Of ListViewItem).Select(Function(i) Path.GetFileName(i.Name.Replace("\", "/"))).OrderBy(Function(n) n))
    End Function

    ' Calls a private event handler of the main window as its event calls it.
    Private Shared Sub Raise(handler As String, e As EventArgs)
        GetType(frm_main).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forms.frm_main, {Forms.frm_main.fileList, e})
    End Sub

    ' Opens frm_AddDialog for a new album from the main window, types the name and saves.
    Private Shared Sub AddAlbum(name As String)
        Forms.frm_main.ts_DirAdd.PerformClick()
        Forms.frm_AddDialog.txtProjName.Text = name
        Forms.frm_AddDialog.Button2.PerformClick()
    End Sub

    ' A second pick with a file of a name already in the list asks frm_ImportSame; "replace" puts
    ' the new file in the place of the listed one.
    <Fact>
    Public Sub PickingASameNamedFileAsksAndReplacesTheListedOne()
        StartMain("same")
        Dim first = MakeJpg(TempDir(), "a.jpg")
        Dim second = MakeJpg(TempDir(), "a.jpg")
        Forms.frm_main.ts_ImportFile.PerformClick()
        PickFiles(first)
        Forms.frm_ImportFile.btnAddFile.PerformClick()
        Dim asked As String = Nothing
        WhenShown("frm_ImportSame", Sub(f)
                                        asked = DirectCast(f, frm_ImportSame).Label1.Text
                                        DirectCast(f, frm_ImportSame).btnReplace.PerformClick()
                                    End Sub)
        PickFiles(second)
        Forms.frm_ImportFile.btnAddFile.PerformClick()
        Assert.Contains("a.jpg", asked)
        Assert.Equal(1, Forms.frm_ImportFile.ListView1.Items.Count)
        Assert.Equal(second.Replace("/", "\"), filelistall(0))
        ' A picked file that is gone before it is listed leaves the list and the add button usable.
        Dim gone = MakeJpg(TempDir(), "gone.jpg")
        Dim remove As System.ComponentModel.CancelEventHandler = Sub() File.Delete(gone)
        AddHandler Forms.frm_ImportFile.OpenFileDialog1.FileOk, remove
        PickFiles(gone)
        Forms.frm_ImportFile.btnAddFile.PerformClick()
        RemoveHandler Forms.frm_ImportFile.OpenFileDialog1.FileOk, remove
        Assert.True(Forms.frm_ImportFile.btnAddFile.Enabled)
        Forms.frm_ImportFile.Close()
    End Sub

    ' The capture time: EXIF DateTimeOriginal (0x9003), else the AVI time code, else the file's
    ' write time. EXIF GPS gives X/Y with MergeLevel 2, and DateTimeDigitized (0x9004) is then kept
    ' as the GPS time; a position of 0 is no position.
    <Fact>
    Public Sub ImportTakesTheTimeFromExifAviOrFileAndTheExifPosition()
        StartMain("exif")
        ' A folder whose path has capitals, read through the path as picked.
        Dim src = Path.Combine(TempDir(), "Pictures", "Trip")
        Dim files = {
            MakeJpg(src, "a.jpg", "-DateTimeOriginal=2019:05:06 07:08:09"),
            MakeJpg(src, "b.jpg", "-Make=Cam"),
            MakeJpg(src, "c.jpg", "-DateTimeOriginal=2019:05:06 10:00:00", "-CreateDate=2019:05:06 02:00:05",
                    "-GPSLatitude=25.5", "-GPSLatitudeRef=N", "-GPSLongitude=121.25", "-GPSLongitudeRef=E"),
            MakeJpg(src, "d.jpg", "-DateTimeOriginal=2019:05:06 11:00:00", "-GPSLatitude=33.75", "-GPSLatitudeRef=S",
                    "-GPSLongitude=70.5", "-GPSLongitudeRef=W"),
            MakeJpg(src, "e.jpg", "-DateTimeOriginal=2019:05:06 12:00:00", "-GPSLatitude=0", "-GPSLatitudeRef=N",
                    "-GPSLongitude=0", "-GPSLongitudeRef=E"),
            MakeAvi(src, "f.avi", New Date(2018, 12, 31, 23, 59, 58))}
        File.SetLastWriteTime(files(1), New Date(2017, 3, 4, 5, 6, 7))
        ImportInto("Times", files)
        Dim rec = UDB_ExecuteSQL("select * from ImportFileRec order by Filename")
        Assert.Equal(6, rec.Rows.Count)
        Dim times = rec.Rows.Cast(Of DataRow).Select(Function(r) CDate(r("FileTime"))).ToArray()
        Assert.Equal({New Date(2019, 5, 6, 7, 8, 9), New Date(2017, 3, 4, 5, 6, 7), New Date(2019, 5, 6, 10, 0, 0),
                      New Date(2019, 5, 6, 11, 0, 0), New Date(2019, 5, 6, 12, 0, 0), New Date(2018, 12, 31, 23, 59, 58)}, times)
        Assert.True(IsDBNull(rec.Rows(0)("X")))
        Assert.Equal(121.25, CDbl(rec.Rows(2)("X")), 4)
        Assert.Equal(25.5, CDbl(rec.Rows(2)("Y")), 4)
        Assert.Equal(2, CInt(rec.Rows(2)("MergeLevel")))
        Assert.Equal(New Date(2019, 5, 6, 2, 0, 5), CDate(rec.Rows(2)("GPSTime")))
        Assert.Equal(-70.5, CDbl(rec.Rows(3)("X")), 4)
        Assert.Equal(-33.75, CDbl(rec.Rows(3)("Y")), 4)
        Assert.True(IsDBNull(rec.Rows(3)("GPSTime")))
        Assert.True(IsDBNull(rec.Rows(4)("X")))
        Assert.True(IsDBNull(rec.Rows(4)("MergeLevel")))
    End Sub

    <Fact>
    Public Sub BrowseListsTheAlbumSortedByNameOrTimeAndFiltered()
        ShowTrip("brw")
        Forms.frm_main.btnSortbyName.PerformClick()
        WaitFor(Function() ListedNames() = "a.jpg,m.jpg,z.jpg")
        Assert.Equal("a.jpg,m.jpg,z.jpg", ListedNames())
        Forms.frm_main.btnSortbyTime.PerformClick()
        WaitFor(Function() ListedNames() = "z.jpg,m.jpg,a.jpg")
        Assert.Equal("z.jpg,m.jpg,a.jpg", ListedNames())
        ' Only the files with a position.
        Forms.frm_main.ts_GPSFile.PerformClick()
        WaitFor(Function() ListedNames() = "z.jpg")
        Assert.Equal("z.jpg", ListedNames())
        Forms.frm_main.ts_AllFile.PerformClick()
        WaitFor(Function() Forms.frm_main.fileList.Items.Count = 3)
        Assert.Equal(3, Forms.frm_main.fileList.Items.Count)
        ' The detail view shows the capture times; the icon view has a thumbnail per file.
        Forms.frm_main.btnDetail.PerformClick()
        WaitFor(Function() Forms.frm_main.fileList.Items.Count = 3)
        Assert.Equal(View.Details, Forms.frm_main.fileList.View)
        Assert.Contains(Forms.frm_main.fileList.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem), Function(c) c.Text = "2019/05/01 10:00:00")
        Forms.frm_main.btnImage.PerformClick()
        WaitFor(Function() Forms.frm_main.fileList.Items.Count = 3)
        Assert.True(Forms.frm_main.IconsBig.Images.ContainsKey(Forms.frm_main.fileList.Items(0).Name))
    End Sub

    ' A new album needs a name that no album folder has.
    <Fact>
    Public Sub ImportRefusesAnEmptyOrExistingAlbumName()
        StartMain("impno")
        AddAlbum("Trip")
        Forms.frm_main.ts_ImportFile.PerformClick()
        PickFiles(MakeJpg(TempDir(), "a.jpg"))
        Forms.frm_ImportFile.btnAddFile.PerformClick()
        Forms.frm_ImportFile.btnImportFile.PerformClick()
        Forms.frm_ImportAlert.RadioAddDir.Checked = True
        Answer("OK", "OK")
        Forms.frm_ImportAlert.TextAddDir.Text = ""
        Forms.frm_ImportAlert.Button2.PerformClick()
        Forms.frm_ImportAlert.TextAddDir.Text = "Trip"
        Forms.frm_ImportAlert.Button2.PerformClick()
        Assert.Equal(2, Shown.Count)
        Assert.Contains(Global.iDiary4D.My.Resources.String0107, Shown(0))
        Assert.Contains(Global.iDiary4D.My.Resources.String0109, Shown(1))
        Assert.Equal(0, UDB_ExecuteSQL("select * from ImportFileRec").Rows.Count)
        Assert.Empty(Directory.GetFiles(AlbumDir("impno", "Trip")))
        Answer("Yes")
        Forms.frm_ImportAlert.Button1.PerformClick()
        Forms.frm_ImportFile.Close()
    End Sub

    ' A double click opens the file in f_InfoWindow, whose buttons step through the list.
    <Fact>
    Public Sub DoubleClickViewsTheFileAndTheViewerStepsThroughTheAlbum()
        ShowTrip("view")
        Forms.frm_main.btnSortbyName.PerformClick()
        WaitFor(Function() ListedNames() = "a.jpg,m.jpg,z.jpg")
        SelectFiles("m.jpg")
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forms.frm_main.fileList, {EventArgs.Empty})
        Dim viewer = Forms.f_InfoWindow
        Assert.True(viewer.Visible)
        Assert.Equal(40, viewer.PictureBox1.Image.Width)
        Assert.Equal("2", viewer.txtFileIndex.Text)
        Assert.Contains("2019/05/02 10:00:00", viewer.lblFileTime.Text)
        viewer.btnNext.PerformClick()
        Assert.Equal("z.jpg", SelectedNames())
        Assert.Contains("z.jpg", viewer.lblFileName.Text)
        Assert.False(viewer.btnNext.Enabled)
        viewer.btnFirst.PerformClick()
        Assert.Equal("a.jpg", SelectedNames())
        Assert.False(viewer.btnPre.Enabled)
        viewer.Close()
    End Sub

    ' After an album is renamed, the files of another album are still looked up in their own.
    <Fact>
    Public Sub AfterARenameTheViewerFindsTheRecordsOfAnotherAlbum()
        ShowTrip("ren2")
        Forms.frm_main.ts_DirEdit.PerformClick()
        Forms.frm_AddDialog.txtProjName.Text = "Journey"
        Forms.frm_AddDialog.Button2.PerformClick()
        ImportInto("Other", MakeJpg(TempDir(), "o.jpg", "-DateTimeOriginal=2018:02:03 04:05:06"))
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Other")
        WaitFor(Function() ListedNames() = "o.jpg")
        SelectFiles("o.jpg")
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forms.frm_main.fileList, {EventArgs.Empty})
        Assert.Contains("2018/02/03 04:05:06", Forms.f_InfoWindow.lblFileTime.Text)
        Forms.f_InfoWindow.Close()
    End Sub

    ' A memo typed as the item's label goes into the album's plrs.ini and the record.
    <Fact>
    Public Sub MemoEditedOnTheListIsSavedToTheIniAndTheRecord()
        ShowTrip("memo")
        SelectFiles("a.jpg")
        Raise("fileList_AfterLabelEdit", New LabelEditEventArgs(0, "at the lake"))
        Assert.Equal("at the lake", GetINIKey("a.jpg", "memo", "", Path.Combine(AlbumDir("memo", "Trip"), "plrs.ini")))
        Assert.Equal("at the lake", UDB_ExecuteSQL("select Memo from ImportFileRec where Filename='a.jpg'").Rows(0)(0))
    End Sub

    ' f_FileProperty keeps the memo and the "my own file" flag of the selected file.
    <Fact>
    Public Sub FilePropertyChangesTheMemoAndTheOwnFileFlag()
        ShowTrip("prop")
        SelectFiles("m.jpg")
        Forms.frm_main.f_property.PerformClick()
        Dim prop = Forms.f_FileProperty
        Assert.Contains("m.jpg", prop.lbl_FileProperty.Text)
        Assert.True(prop.CheckBox1.Checked)
        prop.txtFileContent.Text = "not mine"
        prop.CheckBox1.Checked = False
        prop.btnApply.PerformClick()
        Dim rec = UDB_ExecuteSQL("select * from ImportFileRec where Filename='m.jpg'").Rows(0)
        Assert.Equal("not mine", rec("Memo"))
        Assert.Equal("not mine", GetINIKey("m.jpg", "memo", "", Path.Combine(AlbumDir("prop", "Trip"), "plrs.ini")))
        Assert.False(CBool(rec("myOwnFile")))
    End Sub

    ' The files whose EXIF Make is that of the selected photo are selected too.
    <Fact>
    Public Sub SameCameraSelectsTheFilesOfTheSameMake()
        ShowTrip("cam")
        SelectFiles("a.jpg")
        Forms.frm_main.ts_selectDC.PerformClick()
        Assert.Equal("a.jpg,z.jpg", SelectedNames())
    End Sub

    ' Rotating turns the picture file itself (here a BMP, which the program rotates in memory).
    <Fact>
    Public Sub RotateTurnsTheSelectedPicture()
        StartMain("rot")
        Dim bmp = Path.Combine(TempDir(), "p.bmp")
        Using b As New Bitmap(40, 30)
            b.Save(bmp, ImageFormat.Bmp)
        End Using
        ImportInto("Pics", bmp)
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Pics")
        WaitFor(Function() Forms.frm_main.fileList.Items.Count = 1)
        SelectFiles("p.bmp")
        Forms.frm_main.Turn90CWToolStripMenuItem.PerformClick()
        Dim copy = Path.Combine(AlbumDir("rot", "Pics"), "p.bmp")
        Using turned = Image.FromFile(copy)
            Assert.Equal(30, turned.Width)
            Assert.Equal(40, turned.Height)
        End Using
        Assert.True((File.GetAttributes(copy) And FileAttributes.ReadOnly) <> 0)
    End Sub

    ' Deleting a file removes it from the folder, its record, its theme links and its ini section.
    <Fact>
    Public Sub DeleteFileRemovesTheFileAndItsRecords()
        ShowTrip("delf")
        Dim fid = UDB_ExecuteSQL("select FID from ImportFileRec where Filename='m.jpg'").Rows(0)(0)
        UDB_ExecuteSQL("insert into UserProject(PName,PTime,PTimeE,PMemo,PKeyWord) values ('T','2019-05-01T00:00:00','2019-05-09T00:00:00','','')")
        UDB_ExecuteSQL("insert into LinkTable(PPID,FID) values ((select max(PPID) from UserProject), @p0)", fid)
        SelectFiles("m.jpg")
        Answer("Yes")
        Forms.frm_main.ts_DelFile.PerformClick()
        WaitFor(Function() Forms.frm_main.fileList.Items.Count = 2)
        Assert.Single(Shown)
        Assert.False(File.Exists(Path.Combine(AlbumDir("delf", "Trip"), "m.jpg")))
        Assert.Equal(2, UDB_ExecuteSQL("select * from ImportFileRec").Rows.Count)
        Assert.Equal(0, UDB_ExecuteSQL("select * from LinkTable").Rows.Count)
        Assert.Equal("a.jpg,z.jpg", String.Join(",", ListedNames().Split(","c).OrderBy(Function(n) n)))
        Assert.DoesNotContain("[m.jpg]", File.ReadAllText(Path.Combine(AlbumDir("delf", "Trip"), "plrs.ini")))
    End Sub

    ' Dragging files from the list onto another album moves them with their ini keys and records.
    <Fact>
    Public Sub DraggingFilesOntoAnAlbumMovesThem()
        ShowTrip("move")
        AddAlbum("Other")
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        WaitFor(Function() Forms.frm_main.fileList.Items.Count = 3)
        SelectFiles("a.jpg")
        Raise("fileList_AfterLabelEdit", New LabelEditEventArgs(0, "moved memo"))
        ' Listed again, the file shows its name and memo.
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Other")
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        WaitFor(Function() Forms.frm_main.fileList.Items.Cast(Of ListViewItem).Any(Function(i) i.Text.EndsWith("moved memo")))
        SelectFiles("a.jpg")
        Dim items = Forms.frm_main.fileList.SelectedItems.Cast(Of ListViewItem).ToArray()
        Dim data As New DataObject("System.Windows.Forms.ListViewItem()", items)
        ' Below the last album no node takes the files.
        Dim below = Forms.frm_main.TreeViewDir.PointToScreen(New Point(5, Forms.frm_main.TreeViewDir.ClientSize.Height - 2))
        Dim empty As New DragEventArgs(data, 0, below.X, below.Y, DragDropEffects.Move, DragDropEffects.Move)
        GetType(frm_main).GetMethod("TreeView1_DragOver", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forms.frm_main, {Forms.frm_main.TreeViewDir, empty})
        Assert.Equal(DragDropEffects.None, empty.Effect)
        Dim target = AlbumNode("Other")
        Dim screen = Forms.frm_main.TreeViewDir.PointToScreen(New Point(target.Bounds.X + 5, target.Bounds.Y + 5))
        Dim over As New DragEventArgs(data, 0, screen.X, screen.Y, DragDropEffects.Move, DragDropEffects.Move)
        GetType(frm_main).GetMethod("TreeView1_DragOver", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forms.frm_main, {Forms.frm_main.TreeViewDir, over})
        Assert.Equal(DragDropEffects.Move, over.Effect)
        GetType(frm_main).GetMethod("TreeView1_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forms.frm_main, {Forms.frm_main.TreeViewDir, over})
        Assert.True(File.Exists(Path.Combine(AlbumDir("move", "Other"), "a.jpg")))
        Assert.False(File.Exists(Path.Combine(AlbumDir("move", "Trip"), "a.jpg")))
        Assert.Equal("Other", UDB_ExecuteSQL("select PID from ImportFileRec where Filename='a.jpg'").Rows(0)(0))
        Assert.Equal("moved memo", GetINIKey("a.jpg", "memo", "", Path.Combine(AlbumDir("move", "Other"), "plrs.ini")))
        Assert.StartsWith("Other (1)", AlbumNode("Other").Text)
    End Sub

    ' Copied files are pasted into another album as copies with copies of their records.
    <Fact>
    Public Sub CopyAndPasteIntoAnotherAlbumCopiesFilesAndRecords()
        ShowTrip("copy")
        AddAlbum("Other")
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        WaitFor(Function() Forms.frm_main.fileList.Items.Count = 3)
        SelectFiles("z.jpg", "m.jpg")
        Forms.frm_main.f_copy.PerformClick()
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Other")
        Forms.frm_main.f_paste.PerformClick()
        For Each name In {"z.jpg", "m.jpg"}
            Assert.True(File.Exists(Path.Combine(AlbumDir("copy", "Other"), name)))
            Assert.True(File.Exists(Path.Combine(AlbumDir("copy", "Trip"), name)))
        Next
        Dim rec = UDB_ExecuteSQL("select * from ImportFileRec where PID='Other' order by Filename")
        Assert.Equal(2, rec.Rows.Count)
        Assert.Equal(New Date(2019, 5, 1, 10, 0, 0), CDate(rec.Rows(1)("FileTime")))
        Assert.Equal(121.25, CDbl(rec.Rows(1)("X")), 4)
        Assert.Equal(3, UDB_ExecuteSQL("select * from ImportFileRec where PID='Trip'").Rows.Count)
        Assert.Contains("[m.jpg]", File.ReadAllText(Path.Combine(AlbumDir("copy", "Other"), "plrs.ini")))
    End Sub

    ' Copied files pasted on a theme are linked to it.
    <Fact>
    Public Sub PasteIntoAThemeLinksTheCopiedFiles()
        ShowTrip("link")
        UDB_ExecuteSQL("insert into UserProject(PName,PTime,PTimeE,PMemo,PKeyWord) values ('Holiday','2019-05-01T00:00:00','2019-05-09T00:00:00','','')")
        Forms.frm_main.showProjectLink()
        SelectFiles("a.jpg", "m.jpg")
        Forms.frm_main.f_copy.PerformClick()
        Dim theme = Forms.frm_main.TreeViewTopic.Nodes.Find(CStr(UDB_ExecuteSQL("select PPID from UserProject").Rows(0)(0)), True)
        Forms.frm_main.TreeViewTopic.SelectedNode = theme(0)
        Forms.frm_main.menu_ProjPaste.PerformClick()
        Dim links = UDB_ExecuteSQL("select B.Filename from LinkTable as A, ImportFileRec as B where A.FID=B.FID order by B.Filename")
        Assert.Equal({"a.jpg", "m.jpg"}, links.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
    End Sub

    ' File list > Add to theme > New theme links the chosen files to the theme just made, though
    ' another theme is dated later.
    <Fact>
    Public Sub NewThemeFromTheFileListLinksTheFilesToIt()
        ShowTrip("newtheme")
        UDB_ExecuteSQL("insert into UserProject(PName,PTime,PTimeE,PMemo,PKeyWord) values ('Later','2030-01-01T00:00:00','2030-01-02T00:00:00','','')")
        SelectFiles("a.jpg", "m.jpg")
        WhenShown("frm_AddDialog", Sub(f)
                                       CType(f, frm_AddDialog).txtProjName.Text = "Holiday"
                                       CType(f, frm_AddDialog).Button2.PerformClick()
                                   End Sub)
        Forms.frm_main.AddNewThemeToolStripMenuItem1.PerformClick()
        Dim links = UDB_ExecuteSQL("select B.PName from LinkTable as A, UserProject as B where A.PPID=B.PPID")
        Assert.Equal({"Holiday", "Holiday"}, links.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub AddAlbumMakesTheRowTheFolderAndTheNode()
        StartMain("add")
        AddAlbum("Trip")
        Dim dir = UDB_ExecuteSQL("select * from ImportDir")
        Assert.Equal(1, dir.Rows.Count)
        Assert.Equal("Trip", dir.Rows(0)("DirName"))
        Assert.True(Directory.Exists(AlbumDir("add", "Trip")))
        Assert.NotNull(AlbumNode("Trip"))
        ' With a year selected, the new album takes that year's keyword and joins it.
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Trip").Parent
        ' A quote in the name stays single in the folder's name, as in the row.
        AddAlbum("Ann's walk")
        Assert.Same(AlbumNode("Trip").Parent, AlbumNode("Ann's walk").Parent)
        Assert.True(Directory.Exists(AlbumDir("add", "Ann's walk")))
    End Sub

    <Fact>
    Public Sub AddAlbumRefusesAnEmptyNameAndAnExistingName()
        StartMain("add2")
        AddAlbum("Trip")
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        Answer("OK", "OK")
        Forms.frm_main.ts_DirAdd.PerformClick()
        Forms.frm_AddDialog.txtProjName.Text = ""
        Forms.frm_AddDialog.Button2.PerformClick()
        Forms.frm_AddDialog.txtProjName.Text = "Trip"
        Forms.frm_AddDialog.Button2.PerformClick()
        Assert.Equal(2, Shown.Count)
        Assert.Contains(Global.iDiary4D.My.Resources.String0033, Shown(0))
        Assert.Contains(Global.iDiary4D.My.Resources.String0036, Shown(1))
        Assert.Equal(1, UDB_ExecuteSQL("select * from ImportDir").Rows.Count)
        Forms.frm_AddDialog.Button1.PerformClick()
    End Sub

    <Fact>
    Public Sub RenameAlbumMovesTheFolderAndItsFiles()
        StartMain("ren")
        ImportInto("Trip", MakeJpg(TempDir(), "a.jpg", "-DateTimeOriginal=2019:05:06 07:08:09"))
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        Forms.frm_main.ts_DirEdit.PerformClick()
        Assert.Equal("Trip", Forms.frm_AddDialog.txtProjName.Text)
        Forms.frm_AddDialog.txtProjName.Text = "Ann's journey"
        Forms.frm_AddDialog.Button2.PerformClick()
        Assert.Equal("Ann's journey", UDB_ExecuteSQL("select * from ImportDir").Rows(0)("DirName"))
        Assert.Equal("Ann's journey", UDB_ExecuteSQL("select * from ImportFileRec").Rows(0)("PID"))
        Assert.False(Directory.Exists(AlbumDir("ren", "Trip")))
        Assert.True(File.Exists(Path.Combine(AlbumDir("ren", "Ann's journey"), "a.jpg")))
        Assert.Same(AlbumNode("Ann's journey"), Forms.frm_main.TreeViewDir.SelectedNode)
    End Sub

    <Fact>
    Public Sub DeleteAlbumRemovesItsFilesRecordsAndLinks()
        StartMain("del")
        ' "Trip" is the only album of its year.
        ImportInto("Other", MakeJpg(TempDir(), "b.jpg", "-DateTimeOriginal=2018:05:07 07:08:09"))
        ImportInto("Trip", MakeJpg(TempDir(), "a.jpg", "-DateTimeOriginal=2019:05:06 07:08:09"))
        Dim fid = UDB_ExecuteSQL("select FID from ImportFileRec where PID='Trip'").Rows(0)(0)
        UDB_ExecuteSQL("insert into UserProject(PName,PTime,PTimeE,PMemo,PKeyWord) values ('T','2019-05-01T00:00:00','2019-05-09T00:00:00','','')")
        UDB_ExecuteSQL("insert into LinkTable(PPID,FID) values ((select max(PPID) from UserProject), @p0)", fid)
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Trip")
        Answer("Yes")
        Forms.frm_main.ts_DirDel.PerformClick()
        Assert.Single(Shown)
        Assert.False(Directory.Exists(AlbumDir("del", "Trip")))
        Assert.Equal(0, UDB_ExecuteSQL("select * from ImportFileRec where PID='Trip'").Rows.Count)
        Assert.Equal(0, UDB_ExecuteSQL("select * from LinkTable").Rows.Count)
        Assert.Equal(1, UDB_ExecuteSQL("select * from ImportDir").Rows.Count)
        Assert.Null(AlbumNode("Trip"))
        Assert.NotNull(AlbumNode("Other"))
    End Sub

    ' A group node holds the albums of one keyword; a keyword may read like another album's year.
    <Fact>
    Public Sub DeletingAGroupDeletesTheAlbumsShownUnderIt()
        StartMain("grp")
        ImportInto("Dunes", MakeJpg(TempDir(), "a.jpg", "-DateTimeOriginal=2024:05:06 07:08:09"))
        ImportInto("Harbour", MakeJpg(TempDir(), "b.jpg", "-DateTimeOriginal=2026:05:06 07:08:09"))
        UDB_ExecuteSQL("update ImportDir set DirKeyWord=(case DirName when 'Dunes' then 'beach' else '2024' end)")
        Forms.frm_main.showDir()
        ' The imported album's listing is done, as before a user's next click.
        WaitFor(Function() Not Forms.frm_main.TimerListFile.Enabled)
        Forms.frm_main.TreeViewDir.SelectedNode = AlbumNode("Harbour").Parent
        Answer("Yes")
        Forms.frm_main.ts_DirDel.PerformClick()
        Assert.False(Directory.Exists(AlbumDir("grp", "Harbour")))
        Assert.Equal(0, UDB_ExecuteSQL("select * from ImportFileRec where PID='Harbour'").Rows.Count)
        Assert.Equal("Dunes", UDB_ExecuteSQL("select group_concat(DirName) from ImportDir").Rows(0)(0))
        Assert.True(File.Exists(Path.Combine(AlbumDir("grp", "Dunes"), "a.jpg")))
        Assert.NotNull(AlbumNode("Dunes"))
    End Sub

    <Fact>
    Public Sub ImportCopiesFilesIntoANewAlbumWithTheirCaptureTimes()
        StartMain("imp")
        Dim src = TempDir()
        Dim a = MakeJpg(src, "a.jpg", "-DateTimeOriginal=2019:05:06 07:08:09", "-Orientation=6", "-n")
        Dim doc = Path.Combine(src, "notes.txt")
        File.WriteAllText(doc, "hello")
        File.SetLastWriteTime(doc, New Date(2018, 1, 2, 3, 4, 5))
        ' A name of over 50 characters is asked for again until one is given; Cancel gives none.
        Dim longName = MakeJpg(src, New String("l"c, 51) & ".jpg", "-DateTimeOriginal=2019:05:07 07:08:09")
        Dim names As New Queue(Of String)({Nothing, "short.jpg"})
        Dim rename As New Timer With {.Interval = 100}
        AddHandler rename.Tick, Sub()
                                    Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType Is GetType(Form))
                                    If box Is Nothing Then Exit Sub
                                    Dim name = names.Dequeue()
                                    If names.Count = 0 Then rename.Stop()
                                    If name IsNot Nothing Then box.Controls.OfType(Of TextBox).Single.Text = name
                                    box.Controls.OfType(Of Button).First(Function(b) b.Text = If(name Is Nothing, "Cancel", "OK")).PerformClick()
                                End Sub
        Forms.frm_main.ts_ImportFile.PerformClick()
        PickFiles(a, doc, longName)
        Forms.frm_ImportFile.btnAddFile.PerformClick()
        Assert.Equal(3, Forms.frm_ImportFile.ListView1.Items.Count)
        Forms.frm_ImportFile.btnImportFile.PerformClick()
        Assert.Equal("2019-05", Forms.frm_ImportAlert.TextAddDir.Text)
        Forms.frm_ImportAlert.chkFileDel.Checked = True
        Answer("Yes", "OK", "No", "No")
        rename.Start()
        Forms.frm_ImportAlert.Button2.PerformClick()
        rename.Stop()
        ' The originals are deleted on a thread of their own.
        Dim until = Now.AddSeconds(10)
        Do While File.Exists(a) And Now < until
            Application.DoEvents()
        Loop
        Assert.False(File.Exists(a))
        Dim dir = UDB_ExecuteSQL("select * from ImportDir")
        Assert.Equal(1, dir.Rows.Count)
        Assert.Equal("2019-05", dir.Rows(0)("DirName"))
        Dim rec = UDB_ExecuteSQL("select * from ImportFileRec order by Filename")
        Assert.Equal(3, rec.Rows.Count)
        Assert.Equal("a.jpg", rec.Rows(0)("Filename"))
        Assert.Equal(New Date(2019, 5, 6, 7, 8, 9), CDate(rec.Rows(0)("FileTime")))
        Assert.Equal(New Date(2018, 1, 2, 3, 4, 5), CDate(rec.Rows(1)("FileTime")))
        Assert.True(CBool(rec.Rows(0)("myOwnFile")))
        Dim album = AlbumDir("imp", "2019-05")
        ' exiftool cleared the orientation of the copy.
        Assert.Equal(0, ReadJpgOrientation(Path.Combine(album, "a.jpg")))
        Assert.True(File.Exists(Path.Combine(album, "notes.txt")))
        Assert.True(File.Exists(Path.Combine(album, "short.jpg")))
        Assert.Contains("[notes.txt]", File.ReadAllText(Path.Combine(album, "plrs.ini")))
    End Sub
End Class
