Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

Public Class BackupTests

    ''' <summary>
    ''' A small JPEG taken at the given EXIF time ("yyyy:MM:dd HH:mm:ss"); the file's own time is
    ''' the same, so the import reads that time whether it reads the EXIF tag or the file time.
    ''' </summary>
    Friend Shared Function MakeJpeg(folder As String, name As String, exifTime As String) As String
        Dim file = Path.Combine(folder, name)
        Using bmp As New Bitmap(16, 16)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            bmp.Save(file, ImageFormat.Jpeg)
        End Using
        Dim p = Process.Start(New ProcessStartInfo("exiftool", "-q -overwrite_original -DateTimeOriginal=""" & exifTime & """ -CreateDate=""" & exifTime & """ """ & file & """") With {.UseShellExecute = False})
        p.WaitForExit()
        IO.File.SetLastWriteTime(file, Date.ParseExact(exifTime, "yyyy:MM:dd HH:mm:ss", Nothing))
        Return file
    End Function

    ''' <summary>
    ''' Imports the files into a new album as the user does: Import files, pick each file, Import,
    ''' name the album, "my own files" No. (The program keeps Windows paths, so they are typed so.)
    ''' </summary>
    Friend Shared Sub ImportAlbum(album As String, memo As String, ParamArray files() As String)
        Dim pick = Global.iDiary4D.My.MyProject.Forms.frm_ImportFile
        pick.Show()
        For Each f In files
            ExportTests.AnswerFileDialog(pick.OpenFileDialog1, f.Replace("/", "\"))
            pick.btnAddFile.PerformClick()
        Next
        pick.btnImportFile.PerformClick()
        Dim alert = Global.iDiary4D.My.MyProject.Forms.frm_ImportAlert
        alert.RadioAddDir.Checked = True
        alert.TextAddDir.Text = album
        alert.TextMemo.Text = memo
        Answer("No")
        alert.Button2.PerformClick()
    End Sub

    Friend Shared Function AlbumDir(album As String) As String
        Return Path.Combine(Application.StartupPath, "User", UserID, "File", album)
    End Function

    ''' <summary>A user with the album "trip": two photos (one with a memo) and a text file.</summary>
    Friend Shared Sub UserWithAlbum()
        Answer()
        AccountTests.CreateFirstUser("ida", "pw")
        Dim src = ExportTests.TempDir("album")
        Dim a = MakeJpeg(src, "a.jpg", "2012:05:01 10:00:05")
        Dim b = MakeJpeg(src, "b.jpg", "2012:05:01 10:00:25")
        Dim txt = Path.Combine(src, "notes.txt")
        File.WriteAllText(txt, "no photo")
        File.SetLastWriteTime(txt, New Date(2012, 5, 2, 8, 30, 0))
        ImportAlbum("trip", "by the sea", a, b, txt)
        SetINIKey("a.jpg", "memo", "first swim", Path.Combine(AlbumDir("trip"), "plrs.ini"))
    End Sub

    Private Shared Function Records(album As String) As String()
        Dim dt = UDB_ExecuteSQL("select Filename,FileTime from ImportFileRec where PID='" & album & "' order by Filename")
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Filename")) & " " & CDate(r("FileTime")).ToString("s")).ToArray()
    End Function

    ' Backup (frm_Backup) of the album, then Restore (frm_WebRestore) of that file under a new
    ' name: the new album has the same files, file memos and times; the text file, which has no
    ' EXIF time, keeps its file time.
    <Fact>
    Public Sub BackupRestoresIntoANewAlbumWithTheSameFilesMemosAndTimes()
        UserWithAlbum()
        Assert.Equal({"a.jpg 2012-05-01T10:00:05", "b.jpg 2012-05-01T10:00:25", "notes.txt 2012-05-02T08:30:00"}, Records("trip"))

        ExportTests.Main.btnSYSBackup.PerformClick()
        Dim backup = Global.iDiary4D.My.MyProject.Forms.frm_Backup
        backup.ListBox1.SelectedItem = "trip"
        Dim zip = Path.Combine(ExportTests.TempDir("backup"), "trip.WebBackup")
        ExportTests.AnswerFileDialog(backup.SaveFileDialog1, zip)
        Answer("OK")
        backup.btnOK.PerformClick()
        Assert.Single(Shown)
        Dim copy = Path.Combine(Path.GetDirectoryName(zip), "trip2.WebBackup")
        File.Copy(zip, copy)

        ExportTests.Main.btnSYSRestore.PerformClick()
        Dim restore = Global.iDiary4D.My.MyProject.Forms.frm_WebRestore
        ExportTests.AnswerFileDialog(restore.OpenFileDialog1, copy)
        restore.Button1.PerformClick()
        Answer("OK")
        restore.Button2.PerformClick()
        Assert.Single(Shown)

        Assert.Equal(Records("trip"), Records("trip2"))
        Assert.Equal(1, UDB_ExecuteSQL("select * from ImportDir where DirName='trip2'").Rows.Count)
        For Each name In {"a.jpg", "b.jpg", "notes.txt"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(AlbumDir("trip"), name)), File.ReadAllBytes(Path.Combine(AlbumDir("trip2"), name)))
        Next
        Assert.Equal("first swim", GetINIKey("a.jpg", "memo", "", Path.Combine(AlbumDir("trip2"), "plrs.ini")))
        Assert.False(File.Exists(Path.Combine(AlbumDir("trip2"), "Dir.ini")))
    End Sub
End Class
