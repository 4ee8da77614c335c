Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' Writes one album as a .WebBackup zip in the layout frm_WebRestore reads: the album's files
''' and its plrs.ini at the top level, plus Dir.ini with the album's keyword and memo. The zip is
''' named after the album, because the restore takes the album name from the file name.
''' </summary>
Public Class frm_Backup
    Dim DT1 As New DataTable
    Dim sql1 As String

    Private Sub frm_Backup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sql1 = "select * from ImportDir order by DirName"
        DT1 = UDB_ExecuteSQL(sql1)
        For i As Integer = 0 To DT1.Rows.Count - 1
            ListBox1.Items.Add(DT1.Rows(i).Item("DirName").ToString)
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ListBox1.SelectedIndex < 0 Then
            MsgBox("Please select an album.", MsgBoxStyle.Information, Text)
            Exit Sub
        End If
        Dim DirRow As DataRow = DT1.Rows(ListBox1.SelectedIndex)
        Dim DirName As String = DirRow.Item("DirName").ToString
        SaveFileDialog1.FileName = DirName & ".WebBackup"
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim DirPath As String = Application.StartupPath & "\User\" & UserID & "\File\" & DirName
        Dim tempDir As String = Path.Combine(Path.GetTempPath(), "WebBackup")
        Dim Dirini As String = Path.Combine(tempDir, "Dir.ini")
        Dim ini As String = Path.Combine(tempDir, "plrs.ini")
        Directory.CreateDirectory(tempDir)
        KillFile(Dirini)
        KillFile(ini)
        Me.UseWaitCursor = True
        Application.DoEvents()

        SetINIKey(DirName, "keyword", DirRow.Item("DirKeyWord").ToString, Dirini)
        SetINIKey(DirName, "memo", DirRow.Item("DirMemo").ToString, Dirini)

        ' The restore takes each file's position from lat/lng in plrs.ini, so the recorded
        ' positions are written into the copy that goes into the zip.
        If File.Exists(DirPath & "\plrs.ini") Then File.Copy(DirPath & "\plrs.ini", ini)
        sql1 = "select * from ImportFileRec where PID=@p0 and not X is null and not Y is null"
        Dim DT2 As DataTable = UDB_ExecuteSQL(sql1, DirName)
        For i As Integer = 0 To DT2.Rows.Count - 1
            SetINIKey(DT2.Rows(i).Item("Filename").ToString, "lat", DT2.Rows(i).Item("Y").ToString, ini)
            SetINIKey(DT2.Rows(i).Item("Filename").ToString, "lng", DT2.Rows(i).Item("X").ToString, ini)
        Next

        Dim Files As String() = Directory.GetFiles(DirPath)
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Files.Length + 2
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        Using zipOut As New ZipOutputStream(File.Create(SaveFileDialog1.FileName))
            For Each f As String In Files
                Dim name As String = Path.GetFileName(f)
                If name.ToLower() <> "plrs.ini" And name.ToLower() <> "dir.ini" Then
                    AddZipEntry(zipOut, f, name)
                End If
                ProgressBar1.Value += 1
                Application.DoEvents()
            Next
            If File.Exists(ini) Then AddZipEntry(zipOut, ini, "plrs.ini")
            AddZipEntry(zipOut, Dirini, "Dir.ini")
            ProgressBar1.Value = ProgressBar1.Maximum
        End Using
        KillFile(Dirini)
        KillFile(ini)

        Me.UseWaitCursor = False
        ProgressBar1.Visible = False
        MsgBox("The album '" & DirName & "' has been backed up.", MsgBoxStyle.Information, Text)
        Close()
    End Sub

    Private Sub AddZipEntry(ByVal zipOut As ZipOutputStream, ByVal fileName As String, ByVal entryName As String)
        ' The entry keeps the file's time, so a restored file without an EXIF time gets it back.
        Dim entry As New ZipEntry(entryName)
        entry.DateTime = File.GetLastWriteTime(fileName)
        zipOut.PutNextEntry(entry)
        Using fs As FileStream = File.OpenRead(fileName)
            fs.CopyTo(zipOut)
        End Using
        zipOut.CloseEntry()
    End Sub

    Private Sub KillFile(ByVal fileName As String)
        ' SetINIKey leaves its files read-only.
        If File.Exists(fileName) Then
            File.SetAttributes(fileName, FileAttributes.Normal)
            File.Delete(fileName)
        End If
    End Sub

End Class
