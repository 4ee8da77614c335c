' Restores a zipped web backup into the user's File folder, in a subfolder named after the backup
' file, and records it in the database. Button1 picks the archive and enables Button2, which runs
' the whole restore. First, any existing plrs.ini is kept as plrs_old.ini. ExtractArchive then
' unpacks the archive, placing each entry through EntryTargetPath. A new folder gets an ImportDir
' row. Notes saved in the old ini are copied back into the new one, and each unrecorded file gets
' an ImportFileRec row. ExtractArchive and the file loop share ProgressBar1.
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Public Class frm_WebRestore
    ''' <summary>
    ''' These hold the results of UDB_ExecuteSQL and are reused by each query, so a later query
    ''' overwrites an earlier one.
    ''' </summary>
    Private DT1 As New DataTable
    Private DT2 As New DataTable
    Private sql1 As String
    Private sql2 As String
    
    Private Sub frm_WebRestore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OpenFileDialog1.Filter = "Web備份檔(*.WebBackup)|*.WebBackup"
        OpenFileDialog1.Title = "選擇備份檔"
    End Sub

    ''' <summary>
    ''' Button2 is enabled only after a file is chosen; cancelling leaves the form as it was.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Button2.Enabled = True
            TextBox1.Text = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Files As String()
        Dim f As String
        Dim ImportDate As Date
        Dim i As Integer
        Dim ini As String
        Dim ini2 As String
        Dim Dirini As String
        Dim AddDir As Boolean = False

        ' The buttons stay disabled until the form closes, and DoEvents repaints before the long
        ' work starts.
        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Me.UseWaitCursor = True
        Application.DoEvents()

        '取出檔名為目錄名
        Dim DirName As String = OpenFileDialog1.FileName
        DirName = IO.Path.GetFileName(DirName)
        ' Only the last extension is cut, so "Trip.2010.WebBackup" gives the folder name
        ' "Trip.2010".
        DirName = Microsoft.VisualBasic.Left(DirName, DirName.LastIndexOf("."))

        ini = Application.StartupPath & "\User\" & UserID & "\File\" & DirName & "\plrs.ini"
        ini2 = Application.StartupPath & "\User\" & UserID & "\File\" & DirName & "\plrs_old.ini"
        Dirini = Application.StartupPath & "\User\" & UserID & "\File\" & DirName & "\Dir.ini"

        '判斷目收是否存在
        If Not IO.Directory.Exists(Application.StartupPath & "\User\" & UserID & "\File\" & DirName) Then
            '不存在則建立目錄
            System.IO.Directory.CreateDirectory(Application.StartupPath & "\User\" & UserID & "\File\" & DirName)
            ' AddDir marks a new folder, so the ImportDir row below is inserted only once for it.
            AddDir = True
        Else
            If IO.File.Exists(ini) Then
                ' The attribute reset is needed because earlier extractions leave files read-only.
                ' The copy keeps the local notes before extraction replaces plrs.ini.
                IO.File.SetAttributes(ini, IO.FileAttributes.Normal)
                IO.File.Copy(ini, ini2, True)
            End If
        End If


        '解開備份檔資料
        ExtractArchive(TextBox1.Text, Application.StartupPath & "\User\" & UserID & "\File\" & DirName)
        ImportDate = Now

        If AddDir = True Then
            ' The keyword and memo are looked up in Dir.ini under the folder name and default to
            ' empty.
            sql1 = "Insert into ImportDir(DirName,DirTime,DirKeyWord,DirMemo) values ('" & SqlText(DirName) & "','" & ImportDate.ToString("s") & "','" & SqlText(GetINIKey(DirName, "keyword", "", Dirini)) & "','" & SqlText(GetINIKey(DirName, "memo", "", Dirini)) & "')"
            DT1 = UDB_ExecuteSQL(sql1)
        End If

        '刪除dir.ini
        IO.File.SetAttributes(Dirini, IO.FileAttributes.Normal)
        ' Dir.ini was made read-only by ExtractArchive, which is why its attribute is reset before
        ' it is deleted.
        IO.File.Delete(Dirini)

        '解開後更新資料庫
        If IO.File.Exists(ini2) Then
            '取得資料庫所有檔案，並更新ini中的資料
            sql1 = "select * from ImportFileRec where PID='" & SqlText(DirName) & "'"
            ' This runs only when the folder already held a plrs.ini. For every file recorded
            ' under this folder, memo, keyword, lat and lng are copied from the old ini into the
            ' new one. A key missing in the old ini is written as an empty string.
            DT1 = UDB_ExecuteSQL(sql1)
            For i = 0 To DT1.Rows.Count - 1
                '先還原 plrs_old.ini 備份的照片註記資料到新 ini 檔中
                SetINIKey(DT1.Rows(i)("Filename"), "memo", GetINIKey(DT1.Rows(i)("Filename"), "memo", "", ini2), ini)
                SetINIKey(DT1.Rows(i)("Filename"), "keyword", GetINIKey(DT1.Rows(i)("Filename"), "keyword", "", ini2), ini)
                SetINIKey(DT1.Rows(i)("Filename"), "lat", GetINIKey(DT1.Rows(i)("Filename"), "lat", "", ini2), ini)
                SetINIKey(DT1.Rows(i)("Filename"), "lng", GetINIKey(DT1.Rows(i)("Filename"), "lng", "", ini2), ini)
            Next

            '刪除舊ini檔
            IO.File.SetAttributes(ini2, IO.FileAttributes.Normal)
            IO.File.Delete(ini2)

        End If

        ' Only the top level of the folder is listed.
        Files = System.IO.Directory.GetFiles(Application.StartupPath & "\User\" & UserID & "\File\" & DirName, "*.*")

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Files.Length

        ProgressBar1.Value = 0
        For i = 0 To Files.Length - 1
            f = IO.Path.GetFileName(Files(i))
            ' Settings files (.ini, .xml) are skipped; the extension test is case-insensitive
            ' because of ToLower.
            If Not ((Microsoft.VisualBasic.Right(f.ToLower(), 4) = ".ini") Or (Microsoft.VisualBasic.Right(f.ToLower(), 4) = ".xml")) Then
                sql1 = "select * from ImportFileRec where PID='" & SqlText(DirName) & "' and Filename='" & SqlText(f) & "'"
                DT1 = UDB_ExecuteSQL(sql1)
                ' Only files without a row for this folder are inserted, so restoring the same
                ' backup again adds no duplicate rows.
                If DT1.Rows.Count = 0 Then
                    ' A file without an EXIF time takes its file time, as the import does.
                    Dim FileTimeStr As String = ReadJpgTime(Files(i))
                    ' The fallback is written in the same colon-separated form as the EXIF string,
                    ' so both go through ChangeDateFormat.
                    If FileTimeStr = "" Then FileTimeStr = Format(IO.File.GetLastWriteTime(Files(i)), "yyyy:MM:dd HH:mm:ss")
                    ImportDate = CDate(ChangeDateFormat(FileTimeStr))
                    ' X takes lng and Y takes lat, each defaulting to "0". ToString("s") gives a
                    ' sortable form such as 2010-05-01T14:03:22.
                    sql2 = "Insert into ImportFileRec(PID,Filename,FileTime,X,Y) values ( '" & SqlText(DirName) & "','" & SqlText(f) & "','" & ImportDate.ToString("s") & "','" & SqlText(GetINIKey(f, "lng", "0", ini)) & "','" & SqlText(GetINIKey(f, "lat", "0", ini)) & "')"
                    DT2 = UDB_ExecuteSQL(sql2)
                End If
            End If
            ' Maximum equals Files.Length, and the bar steps once for every listed file, including
            ' skipped ones, so it ends full.
            ProgressBar1.Value = ProgressBar1.Value + 1
            Application.DoEvents()
        Next
        ProgressBar1.Visible = False

        MsgBox("資料還原完成！", MsgBoxStyle.Information, "訊息")
        Me.Close()
        frm_main.showDir()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the archive twice. The first pass only counts entries to set the progress maximum; the
    ''' second writes them.
    ''' </summary>
    Public Sub ExtractArchive(ByVal zipFilename As String, ByVal ExtractDir As String)
        Dim fileCount As Integer = 0
        Dim zipFileEntry As ZipEntry
        Dim zipFSin As ZipInputStream
        Dim iCount As Integer = 1
        Dim outStream As IO.FileStream = Nothing

        zipFSin = New ZipInputStream(New IO.FileStream(zipFilename, IO.FileMode.Open, IO.FileAccess.Read))
        zipFileEntry = zipFSin.GetNextEntry()

        '判斷目錄是否存在,如果不存在創建目錄
        IO.Directory.CreateDirectory(ExtractDir)
        ' An exception from GetNextEntry ends the count as if the archive had ended.
        Do While zipFileEntry Is Nothing = False
            Try
                fileCount += 1
                zipFileEntry = zipFSin.GetNextEntry
            Catch ex As Exception
                zipFileEntry = Nothing
            End Try
        Loop
        ProgressBar1.Maximum = fileCount
        zipFSin.Close()

        ' Open the ZipInputStream
        zipFSin = New ZipInputStream(New IO.FileStream(zipFilename, IO.FileMode.Open, IO.FileAccess.Read))

        Try
        ' Get the first entry
        zipFileEntry = zipFSin.GetNextEntry()
        Do While zipFileEntry Is Nothing = False
            ' Entries whose path resolves outside ExtractDir come back as Nothing and are skipped.
            Dim entryPath As String = EntryTargetPath(ExtractDir, zipFileEntry.Name)
            If entryPath IsNot Nothing Then
                'Delete Exist File
                If IO.File.Exists(entryPath) Then
                    ' An existing file is deleted rather than overwritten. OpenOrCreate does not
                    ' truncate, so a shorter new file would otherwise keep old trailing bytes.
                    IO.File.SetAttributes(entryPath, IO.FileAttributes.Normal)
                    IO.File.Delete(entryPath)
                End If

                If zipFileEntry.IsDirectory Then
                    '目錄是空的，判斷目錄是否存在,如果不存在則創建目錄
                    IO.Directory.CreateDirectory(entryPath)
                Else
                    '先創建目錄 
                    If Not IO.Directory.Exists(System.IO.Path.GetDirectoryName(entryPath)) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(entryPath))
                    End If
                    outStream = New System.IO.FileStream(entryPath, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)

                    ' Read the contents of the zip entry
                    Dim readBytesize As Integer
                    ' The array's upper bound is 4096, so it holds 4097 bytes; only 4096 are used
                    ' per read.
                    Dim myBytesBuffer(4096) As Byte

                    readBytesize = zipFSin.Read(myBytesBuffer, 0, 4096)
                    Do While readBytesize > 0
                        outStream.Write(myBytesBuffer, 0, readBytesize)
                        readBytesize = zipFSin.Read(myBytesBuffer, 0, 4096)
                    Loop
                    outStream.Close()
                    ' The entry's timestamp is restored; Button2 falls back to this time for
                    ' photos without an EXIF time.
                    IO.File.SetLastWriteTime(entryPath, zipFileEntry.DateTime)
                    ProgressBar1.Value = ProgressBar1.Value + 1
                    Application.DoEvents()

                End If

                ' Every extracted path, directory or file, is left read-only, which is why other
                ' code resets attributes before deleting.
                IO.File.SetAttributes(entryPath, IO.FileAttributes.ReadOnly)
            End If

            Try
                zipFileEntry = zipFSin.GetNextEntry()
            Catch ex As Exception
                zipFileEntry = Nothing
            End Try
        Loop

        Finally
        ' Both streams are closed here even when extraction throws partway through.
        If Not zipFSin Is Nothing Then
            zipFSin.Close()
        End If
        If Not outStream Is Nothing Then
            outStream.Close()
        End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the full target path only if it lies inside baseDir; an empty baseDir means the
    ''' current folder. Example: with base "C:\App\File\A" and entry "..\B\x.jpg", the target
    ''' "C:\App\File\B\x.jpg" does not start with "C:\App\File\A\", so the result is Nothing.
    ''' </summary>
    Private Function EntryTargetPath(ByVal baseDir As String, ByVal entryName As String) As String
        ' Root always ends in one separator, so "File\A" cannot prefix-match a sibling such as
        ' "File\A2".
        Dim root As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(baseDir), ".", baseDir)).TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar
        Dim target As String = IO.Path.GetFullPath(root & entryName)
        If target.StartsWith(root, StringComparison.OrdinalIgnoreCase) Then
            Return target
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Deletes every .ini file at the top level of path, clearing read-only first so Delete can
    ''' succeed.
    ''' </summary>
    Public Sub KillINI(ByVal path As String)
        Dim i As Integer = 0
        Dim DI As String()

        DI = IO.Directory.GetFiles(path, "*.ini")
        For i = 0 To DI.Length - 1
            IO.File.SetAttributes(DI(i), IO.FileAttributes.Normal)
            IO.File.Delete(DI(i))
        Next
    End Sub
End Class
