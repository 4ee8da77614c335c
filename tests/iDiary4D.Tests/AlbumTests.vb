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

    Private Shared ReadOnly Property Forms As Global.iDiary4D.My.MyProject.MyForms
        Get
            Return Global.iDiary4D.My.MyProject.Forms
        End Get
    End Property

    Private Shared WithEvents formWatcher As Timer
    Private Shared ReadOnly pending As New Queue(Of KeyValuePair(Of String, Action(Of Form)))

    ''' <summary>Runs act on the next form of that type name that shows (dialogs included).</summary>
    Private Shared Sub WhenShown(typeName As String, act As Action(Of Form))
        pending.Enqueue(New KeyValuePair(Of String, Action(Of Form))(typeName, act))
        If formWatcher Is Nothing Then
            formWatcher = New Timer With {.Interval = 100}
            formWatcher.Start()
        End If
    End Sub

    Private Shared Sub formWatcher_Tick(sender As Object, e As EventArgs) Handles formWatcher.Tick
        If pending.Count = 0 Then Exit Sub
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Visible AndAlso f.GetType.Name = pending.Peek().Key Then
                pending.Dequeue().Value.Invoke(f)
                Exit Sub
            End If
        Next
    End Sub

    ' The first start with the main window: frm_FirstUse, which the main window asks for as it
    ' loads, makes the user and logs it in. A main window of an earlier test goes first.
    Friend Shared Sub StartMain(id As String)
        If Forms.frm_main IsNot Nothing AndAlso Forms.frm_main.Visible Then Forms.frm_main = Nothing
        Answer()
        FreshInstall()
        pending.Clear()
        WhenShown("frm_FirstUse", Sub(f)
                                      Dim first = DirectCast(f, frm_FirstUse)
                                      first.txtUserID.Text = id
                                      first.txtPass.Text = "pw"
                                      first.txtPass2.Text = "pw"
                                      first.btnAddUser.PerformClick()
                                  End Sub)
        Forms.frm_main.Show()
        Application.DoEvents()
    End Sub

    ' Picks files in the OpenFileDialog of Forms.frm_ImportFile.
    Private Shared Sub PickFiles(ParamArray files() As String)
        WhenShown("DialogForm", Sub(f)
                                    Dim dlg = Forms.frm_ImportFile.OpenFileDialog1
                                    Dim combo = DirectCast(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), ComboBox)
                                    combo.Text = String.Join(" ", files.Select(Function(x) """" & x & """"))
                                    DirectCast(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), Button).PerformClick()
                                End Sub)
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
            Dim info As New ProcessStartInfo("exiftool", String.Join(" ", tags.Select(Function(t) """" & t & """")) & " -q -overwrite_original """ & file & """") With {.UseShellExecute = False}
            Process.Start(info).WaitForExit()
        End If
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
        Forms.frm_main.ts_ImportFile.PerformClick()
        PickFiles(files)
        Forms.frm_ImportFile.btnAddFile.PerformClick()
        Forms.frm_ImportFile.btnImportFile.PerformClick()
        Forms.frm_ImportAlert.RadioAddDir.Checked = True
        Forms.frm_ImportAlert.TextAddDir.Text = album
        Answer("Yes", "No")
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

    ' Opens frm_AddDialog for a new album from the main window, types the name and saves.
    Private Shared Sub AddAlbum(name As String)
        Forms.frm_main.ts_DirAdd.PerformClick()
        Forms.frm_AddDialog.txtProjName.Text = name
        Forms.frm_AddDialog.Button2.PerformClick()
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
        Forms.frm_AddDialog.txtProjName.Text = "Journey"
        Forms.frm_AddDialog.Button2.PerformClick()
        Assert.Equal("Journey", UDB_ExecuteSQL("select * from ImportDir").Rows(0)("DirName"))
        Assert.Equal("Journey", UDB_ExecuteSQL("select * from ImportFileRec").Rows(0)("PID"))
        Assert.False(Directory.Exists(AlbumDir("ren", "Trip")))
        Assert.True(File.Exists(Path.Combine(AlbumDir("ren", "Journey"), "a.jpg")))
        Assert.NotNull(AlbumNode("Journey"))
    End Sub

    <Fact>
    Public Sub DeleteAlbumRemovesItsFilesRecordsAndLinks()
        StartMain("del")
        ImportInto("Trip", MakeJpg(TempDir(), "a.jpg", "-DateTimeOriginal=2019:05:06 07:08:09"))
        ImportInto("Other", MakeJpg(TempDir(), "b.jpg", "-DateTimeOriginal=2019:05:07 07:08:09"))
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

    <Fact>
    Public Sub ImportCopiesFilesIntoANewAlbumWithTheirCaptureTimes()
        StartMain("imp")
        Dim src = TempDir()
        Dim a = MakeJpg(src, "a.jpg", "-DateTimeOriginal=2019:05:06 07:08:09", "-Orientation=6", "-n")
        Dim doc = Path.Combine(src, "notes.txt")
        File.WriteAllText(doc, "hello")
        File.SetLastWriteTime(doc, New Date(2018, 1, 2, 3, 4, 5))
        Forms.frm_main.ts_ImportFile.PerformClick()
        PickFiles(a, doc)
        Forms.frm_ImportFile.btnAddFile.PerformClick()
        Assert.Equal(2, Forms.frm_ImportFile.ListView1.Items.Count)
        Forms.frm_ImportFile.btnImportFile.PerformClick()
        Assert.Equal("2019-05", Forms.frm_ImportAlert.TextAddDir.Text)
        Answer("Yes", "No")
        Forms.frm_ImportAlert.Button2.PerformClick()
        Dim dir = UDB_ExecuteSQL("select * from ImportDir")
        Assert.Equal(1, dir.Rows.Count)
        Assert.Equal("2019-05", dir.Rows(0)("DirName"))
        Dim rec = UDB_ExecuteSQL("select * from ImportFileRec order by Filename")
        Assert.Equal(2, rec.Rows.Count)
        Assert.Equal("a.jpg", rec.Rows(0)("Filename"))
        Assert.Equal(New Date(2019, 5, 6, 7, 8, 9), CDate(rec.Rows(0)("FileTime")))
        Assert.Equal(New Date(2018, 1, 2, 3, 4, 5), CDate(rec.Rows(1)("FileTime")))
        Assert.True(CBool(rec.Rows(0)("myOwnFile")))
        Dim album = AlbumDir("imp", "2019-05")
        ' exiftool cleared the orientation of the copy.
        Assert.Equal(0, ReadJpgOrientation(Path.Combine(album, "a.jpg")))
        Assert.True(File.Exists(Path.Combine(album, "notes.txt")))
        Assert.Contains("[notes.txt]", File.ReadAllText(Path.Combine(album, "plrs.ini")))
    End Sub
End Class
