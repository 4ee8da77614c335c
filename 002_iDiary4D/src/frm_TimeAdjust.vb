''' <summary>
''' Shifts the recorded time of every file selected in frm_main.fileList by one common offset. On
''' load it reads the ImportFileRec rows for those files and takes the earliest FileTime as the
''' reference, which it shows in Label2 and loads into both pickers. The date from DTP1 and the time
''' from DTP2 form the new start time. Its difference in seconds from the reference is previewed
''' through SecToTime. Button1 applies that difference to each database row and writes it into each
''' file's DateTimeOriginal tag with exiftool, while AdjustDo lets Button2 stop the run between
''' files.
''' </summary>
Public Class frm_TimeAdjust
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim DT3 As New DataTable
    Dim sql1, sql2, sql3 As String
    Dim FileTime As String
    ''' <summary>
    ''' True only while Button1's loop runs; Button2 clears it, and the loop checks it after each
    ''' file.
    ''' </summary>
    Dim AdjustDo As Boolean = False
    Private Sub frm_TimeAdjust_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sql1 = ""
        For i As Integer = 0 To frm_main.fileList.SelectedItems.Count - 1
            Dim fileName As String = frm_main.fileList.SelectedItems(i).Text
            ' Name holds the full path and PID is the folder that contains the file, so
            ' C:\a\P01\x.jpg gives PID P01.
            Dim Path_PID As String = frm_main.fileList.SelectedItems(i).Name
            'get full path without file name
            Path_PID = Microsoft.VisualBasic.Left(Path_PID, Path_PID.LastIndexOf("\"))
            'get the parent folder name only
            Path_PID = Path_PID.Substring(Path_PID.LastIndexOf("\") + 1)
            ' Single quotes are doubled so names containing apostrophes stay inside the SQL
            ' literal; the clauses are joined with "or".
            sql1 &= "(PID='" & Replace(Path_PID, "'", "''") & "' and " & "Filename='" & Replace(fileName, "'", "''") & "')"
            If i <> frm_main.fileList.SelectedItems.Count - 1 Then
                sql1 &= " or "
            End If
        Next
        ' Ordering by FileTime makes row 0 the earliest of the selected files, and Rows(0) needs
        ' at least one matching row.
        sql1 = "select * from ImportFileRec where " & sql1 & " order by FileTime"

        DT1 = UDB_ExecuteSQL(sql1)
        FileTime = DT1.Rows(0).Item("FileTime")
        Label2.Text = FileTime
        DTP1.Value = FileTime
        DTP2.Value = FileTime
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim File_Dt As DateTime = Label2.Text
        ' The date part comes from DTP1 and the time part from DTP2, joined as text and converted
        ' back to a DateTime.
        Dim StartTime As DateTime = DTP1.Value.ToString("yyyy/MM/dd") & " " & FormatDateTime(DTP2.Value.ToString, DateFormat.LongTime)
        ' With a reference of 10:00:00 and a start of 09:30:00 on the same day, this gives -1800,
        ' so every file moves back 30 minutes.
        Dim ShiftSec As Long = StartTime.Subtract(File_Dt).TotalSeconds
        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = frm_main.fileList.SelectedItems.Count
        ProgressBar1.Value = 0
        AdjustDo = True
        Button1.Enabled = False
        DTP1.Enabled = False
        DTP2.Enabled = False
        Me.UseWaitCursor = True
        Application.DoEvents()
        For i As Integer = 0 To frm_main.fileList.SelectedItems.Count - 1
            Dim fileName As String = frm_main.fileList.SelectedItems(i).Text
            Dim Path_PID As String = frm_main.fileList.SelectedItems(i).Name
            'get full path without file name
            Path_PID = Microsoft.VisualBasic.Left(Path_PID, Path_PID.LastIndexOf("\"))
            'get the parent folder name only
            Path_PID = Path_PID.Substring(Path_PID.LastIndexOf("\") + 1)
            ' The SQLite strftime modifier adds the signed shift to the stored value and rewrites
            ' it with a T separator.
            sql1 = "update ImportFileRec set FileTime=strftime('%Y-%m-%dT%H:%M:%S',FileTime,'" & ShiftSec & " seconds')" & _
                " where Filename='" & Replace(fileName, "'", "''") & "' and PID='" & Replace(Path_PID, "'", "''") & "'"
            DT1 = UDB_ExecuteSQL(sql1)
            ' The row is read back so that exiftool receives exactly the value the database now
            ' holds.
            sql1 = "select * from ImportFileRec where Filename='" & Replace(fileName, "'", "''") & "' and PID='" & Replace(Path_PID, "'", "''") & "'"
            DT1 = UDB_ExecuteSQL(sql1)
            Dim newFileTime As DateTime = DT1.Rows(0).Item("FileTime")

            ' Builds the EXIF form YYYY:MM:DD HH:MM:SS, with colons in the date part and every
            ' field zero-padded.
            Dim setTime As String = newFileTime.Year & ":" & _
                                Microsoft.VisualBasic.Right("0" & newFileTime.Month, 2) & ":" & _
                                Microsoft.VisualBasic.Right("0" & newFileTime.Day, 2) & " " & _
                                Microsoft.VisualBasic.Right("0" & newFileTime.Hour, 2) & ":" & _
                                Microsoft.VisualBasic.Right("0" & newFileTime.Minute, 2) & ":" & _
                                Microsoft.VisualBasic.Right("0" & newFileTime.Second, 2)
            ' The wait argument blocks until exiftool exits, so files are tagged one at a time,
            ' and the quotes keep paths with spaces intact.
            Shell("""" & Application.StartupPath & "\exiftool.exe"" " & _
                  "-DateTimeOriginal=""" & setTime & """" & _
                  " """ & frm_main.fileList.SelectedItems(i).Name & """", AppWinStyle.Hide, True)
            ' exiftool leaves a backup copy with the _original suffix, and resetting its
            ' attributes lets a read-only copy still be deleted.
            If IO.File.Exists(frm_main.fileList.SelectedItems(i).Name & "_original") Then
                IO.File.SetAttributes(frm_main.fileList.SelectedItems(i).Name & "_original", IO.FileAttributes.Normal)
                IO.File.Delete(frm_main.fileList.SelectedItems(i).Name & "_original")
            End If
            ' Lets a Button2 click run mid-loop; if it cleared AdjustDo, the files already
            ' processed stay shifted and the rest stay unchanged.
            Application.DoEvents()
            If AdjustDo = False Then Exit Sub
            ProgressBar1.Value += 1
        Next
        AdjustDo = False
        MsgBox("時間校正完成！", vbInformation, "訊息")
        ProgressBar1.Visible = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Application.DoEvents()
        ' During a run, closing needs a Yes to the confirmation prompt.
        If AdjustDo = True Then
            If MsgBox("檔案時間校正進行中，是否取消時間校正？", vbQuestion + vbYesNo, "取消時間校正") = vbYes Then
                AdjustDo = False
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Repeats Button1's calculation so Label6 previews the shift whenever either picker changes.
    ''' </summary>
    Private Sub DTP1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTP1.ValueChanged
        Dim File_Dt As DateTime = Label2.Text
        Dim StartTime As DateTime = DTP1.Value.ToString("yyyy/MM/dd") & " " & FormatDateTime(DTP2.Value.ToString, DateFormat.LongTime)
        Dim ShiftSec As Long = StartTime.Subtract(File_Dt).TotalSeconds
        Label6.Text = SecToTime(ShiftSec)
    End Sub

    Private Sub DTP2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTP2.ValueChanged
        Dim File_Dt As DateTime = Label2.Text
        Dim StartTime As DateTime = DTP1.Value.ToString("yyyy/MM/dd") & " " & FormatDateTime(DTP2.Value.ToString, DateFormat.LongTime)
        Dim ShiftSec As Long = StartTime.Subtract(File_Dt).TotalSeconds
        Label6.Text = SecToTime(ShiftSec)
    End Sub

    ''' <summary>
    ''' Sets Label5 to increase or decrease and returns the magnitude as days, hours, minutes and
    ''' seconds. For example, -93784 gives 減少 and 1 日 02 時 03 分 04 秒.
    ''' </summary>
    Function SecToTime(ByVal Sec As Long) As String
        If Sec >= 0 Then
            Label5.Text = "增加"
        Else
            Label5.Text = "減少"
        End If
        SecToTime = "" : Sec = Math.Abs(Sec)
        If Sec >= 86400 Then
            SecToTime = Int(Sec / 86400) & " 日 "
            Sec = Sec Mod 86400
        Else
            SecToTime = "0" & " 日 "
        End If
        If Sec >= 3600 Then
            SecToTime &= Microsoft.VisualBasic.Right("0" & Int(Sec / 3600), 2) & " 時 "
            Sec = Sec Mod 3600
        Else
            SecToTime &= "00 時 "
        End If
        If Sec >= 60 Then
            SecToTime &= Microsoft.VisualBasic.Right("0" & Int(Sec / 60), 2) & " 分 "
            Sec = Sec Mod 60
        Else
            SecToTime &= "00 分 "
        End If
        SecToTime &= Microsoft.VisualBasic.Right("0" & Sec, 2) & " 秒"
    End Function
End Class
