' Imports a chosen list of files into an album folder under the user's File directory, with a
' progress bar. The user either names a new folder or picks an existing one, and enters its time,
' keywords and memo. Button2_Click then copies each file, clears its orientation tag and makes it
' read-only. It adds one ImportFileRec row per file with a time and, where present, GPS data.
' Afterwards it points filelistall at the copies and may delete the source files on a background
' thread using filelistallClone. CopyDone decides whether Button1 asks before closing, and the two
' size totals feed the copy progress callback.
Imports System.IO

Public Class frm_ImportAlert
    ''' <summary>
    ''' Reused for every query in the form, so each call overwrites the previous result.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim sql1, sql2 As String
    Dim i As Integer
    Dim j As Integer
    Private CopyDone As Boolean = False
    ''' <summary>
    ''' Sum of all file sizes, scaled by 1024 just as each per-file amount in totalALLTransFileSize
    ''' is, so their ratio gives overall progress.
    ''' </summary>
    Dim totalALLFileSize As Long = 0
    Dim totalALLTransFileSize As Long = 0

    '-----------------------------------------------進度相關資訊
    Const PROGRESS_CANCEL = 1
    Const COPY_FILE_FAIL_IF_EXISTS = 1
    ''' <summary>
    ''' Signature of the progress routine CopyFileEx calls back while a file copies. It lets
    ''' CopyProgress see bytes copied so far in the current file.
    ''' </summary>
    Private Delegate Function CopyProgressRoutine( _
        ByVal totalFileSize As Long, _
        ByVal totalBytesTransferred As Long, _
        ByVal streamSize As Long, _
        ByVal streamBytesTransferred As Long, _
        ByVal dwStreamNumber As Int32, _
        ByVal dwCallbackReason As Int32, _
        ByVal hSourceFile As Int32, _
        ByVal hDestinationFile As Int32, _
        ByVal lpData As Int32 _
        ) As Int32
    Private Function CopyProgress(totalFileSize As Long, totalBytesTransferred As Long, streamSize As Long, streamBytesTransferred As Long, _
                                  dwStreamNumber As Int32, dwCallbackReason As Int32, hSourceFile As Int32, hDestinationFile As Int32, _
                                  lpData As Int32) _
                                  As Integer
        ' Overall percentage is bytes from finished files plus bytes so far of this one, over the
        ' total. Example: total 6144 and 2048 finished; at 1024 more bytes the bar shows
        ' (2048+1024)/6144*100 = 50.
        ProgressBar1.Value = (CDbl(totalALLTransFileSize + totalBytesTransferred) / CDbl(totalALLFileSize)) * 100
        ' Keeps the form painting while the blocking copy runs on the UI thread.
        Application.DoEvents()
    End Function
    '-----------------------------------------------進度相關資訊---止

    Private Function SqlText(ByVal value As String) As String
        ' Doubles each single quote so a value can sit inside a '...' SQL literal, e.g. it's
        ' becomes it''s.
        Return Replace(value, "'", "''")
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Application.DoEvents()
        ' Before the copy finishes, closing needs confirmation and re-enables the import button on
        ' frm_ImportFile. Once CopyDone is set, the form just closes.
        If Not CopyDone Then
            If MsgBox(My.Resources.String0105, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0106) = MsgBoxResult.Yes Then
                Me.Close()
                frm_ImportFile.btnImportFile.Enabled = True
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim time1 As String = ""
        Dim INIFILE As String
        Dim COPYOK As Boolean
        Dim DirTime As Date
        Dim DirKeyWord, DirMemo As String
        DirTime = DateTimePicker1.Value
        DirKeyWord = TextKeyWord.Text
        DirMemo = TextMemo.Text

        ' For a new folder, the name must be non-empty, differ from filesharedir and not exist yet
        ' on disk. Only then is the folder created.
        If RadioAddDir.Checked = True Then
            pname = TextAddDir.Text
            If pname = "" Then
                MsgBox(My.Resources.String0107, MsgBoxStyle.Exclamation, My.Resources.String0028)
                Exit Sub
            End If
            If pname = filesharedir Then
                MsgBox(My.Resources.String0108, MsgBoxStyle.Exclamation, My.Resources.String0028)
                Exit Sub
            End If

            If My.Computer.FileSystem.DirectoryExists(Application.StartupPath + "\User\" + UserID + "\File\" + pname) Then
                MsgBox(My.Resources.String0109, MsgBoxStyle.Exclamation, My.Resources.String0028)
                Exit Sub
            Else
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\User\" + UserID + "\File\" + pname)
                ' Clears any ImportFileRec rows already filed under this name before new ones are
                ' added. ImportDir gets a row only if none exists for the name.
                sql1 = "Delete from ImportFileRec where PID='" & SqlText(pname) & "'"
                DT1 = UDB_ExecuteSQL(sql1)
                sql1 = "Select * from ImportDir where DirName='" & SqlText(pname) & "'"
                DT1 = UDB_ExecuteSQL(sql1)
                If DT1.Rows.Count = 0 Then
                    sql1 = "Insert into ImportDir(DirName,DirTime,DirKeyWord,DirMemo) values ('" & SqlText(pname) & "','" & DirTime.ToString("s") & "','" & SqlText(DirKeyWord) & "','" & SqlText(DirMemo) & "')"
                    DT1 = UDB_ExecuteSQL(sql1)
                End If

            End If
        Else
            pname = ComboOldDir.SelectedItem
            If pname = "" Then
                MsgBox(My.Resources.String0110, MsgBoxStyle.Exclamation, My.Resources.String0028)
                Exit Sub
            End If
            ' For an existing folder only keyword and memo are updated. DirTime in the table stays
            ' as it was.
            sql1 = "update ImportDir set DirKeyWord='" & SqlText(DirKeyWord) & "', DirMemo='" & SqlText(DirMemo) & "' where DirName='" & SqlText(pname) & "'"
            DT1 = UDB_ExecuteSQL(sql1)
        End If
        ' PID and focusDirID carry the chosen folder to the rest of the program and key the
        ' records inserted below.
        PID = pname
        focusDirID = pname

        ' Locks all input so the folder choice and its details cannot change while the files are
        ' copied.
        Button2.Enabled = False
        RadioAddDir.Enabled = False
        RadioOldDir.Enabled = False
        ComboOldDir.Enabled = False
        TextAddDir.Enabled = False
        DateTimePicker1.Enabled = False
        TextKeyWord.Enabled = False
        TextMemo.Enabled = False

        Me.UseWaitCursor = True

        COPYOK = True
        ' The answer is stored in myOwnFile of each new record. It also decides whether the merge
        ' prompt is offered at the end.
        If MsgBox(My.Resources.String0111, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0011) = MsgBoxResult.No Then
            COPYOK = False
        End If

        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0

        totalALLFileSize = 0
        ' First pass sizes every file so the progress bar has a fixed denominator before any copy
        ' starts.
        For i = 0 To filecountall - 1
            Application.DoEvents()
            totalALLFileSize += GetFileSize(filelistall(i)) * 1024
        Next
        For i = 0 To filecountall - 1
            Application.DoEvents()
            sourcefile = filelistall(i)
            ' The file is read through the path as picked and keeps a lower-cased name in the album.
            filename = LCase(Strings.Right(filelistall(i), Strings.Len(filelistall(i)) - Strings.InStrRev(filelistall(i), "\")))
            ' The loop keeps asking until the name is at most 50 characters long and not empty,
            ' which is what Cancel gives.
            If filename.Length > 50 Then
                MsgBox(filename & My.Resources.String0554)
                Do While filename.Length > 50 Or filename = ""
                    filename = InputBox(My.Resources.String0555, My.Resources.String0011)
                    If filename.Length <= 50 And filename <> "" Then Exit Do
                Loop
            End If
            destfile = Application.StartupPath + "\User\" + UserID + "\File\" + pname + "\" + filename
            Dim RetCode As Integer
            Try
                Dim fpResult As CopyProgressRoutine = New CopyProgressRoutine(AddressOf CopyProgress)
                ' The flag makes the copy fail instead of overwriting an existing file. A zero
                ' return then asks the user: No skips everything else for this file, Yes carries
                ' on with the file already at the destination.
                RetCode = CopyFileEx(sourcefile, destfile, fpResult, 0, 0, COPY_FILE_FAIL_IF_EXISTS)
                If RetCode = 0 Then
                    If MsgBox(My.Resources.String0112 & filename & My.Resources.String0113, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Continue For
                End If
                ' Runs exiftool hidden and waits for it to finish. It sets the Orientation tag to
                ' the numeric value 0 and rewrites the copy in place without keeping a backup.
                Shell("""" & Application.StartupPath & "\exiftool.exe"" -Orientation=0 -n -overwrite_original """ & destfile & """", AppWinStyle.Hide, True)
                ' Adds this file's scaled size to the finished total so the next file's callback
                ' starts from it.
                totalALLTransFileSize += GetFileSize(filelistall(i)) * 1024
            Catch ex As Exception
                Dim ErrMsg As String
                ErrMsg = Application.StartupPath & "\exiftool.exe -Orientation=0 -n -overwrite_original " & destfile & vbNewLine
                Dim usrmsg As String = "ImportAlert_001"
                Dim sqlmsg As String = ErrMsg & ex.Message
                ' A copy or exiftool exception is logged under ImportAlert_001, and the loop still
                ' goes on to the record for this file.
                collectErr(ErrMsg, sqlmsg, usrmsg)
            End Try
            ' Runs whether or not the copy step threw, so the destination file is marked
            ' read-only.
            File.SetAttributes(destfile, FileAttributes.ReadOnly)

            '  建立資料庫記錄
            Try
                ' Inserts only when no row exists for this folder and file name. Otherwise time1
                ' is taken from the stored FileTime.
                sql1 = "Select * from ImportFileRec where PID='" & SqlText(PID) & "' and filename='" & SqlText(filename) & "'"
                DT1 = UDB_ExecuteSQL(sql1)
                If DT1.Rows.Count = 0 Then
                    time1 = ""
                    Dim extstr As String
                    Dim GPSLat, GPSLng As Double
                    Dim GPSTime As String
                    ' 100 and 200 lie outside the latitude and longitude ranges, so they mark "no
                    ' position". The string "//" marks "no GPS time".
                    GPSLat = 100
                    GPSLng = 200
                    GPSTime = "//"
                    extstr = LCase(Path.GetExtension(filelistall(i)))
                    If extstr = ".jpg" Then
                        time1 = ReadJpgTime(filelistall(i))
                        GPSLat = _GPSLat(filelistall(i))
                        GPSLng = _GPSLon(filelistall(i))
                        ' A coordinate read as 0 counts as missing. Either sentinel then keeps the
                        ' record without coordinates.
                        If GPSLat = 0 Then GPSLat = 100
                        If GPSLng = 0 Then GPSLng = 200
                        ' GPS time is only read when both coordinates are in range.
                        If GPSLat <= 90 And GPSLng <= 180 Then
                            GPSTime = ChangeDateFormat(ReadJpgCreateTime(filelistall(i)))
                        End If
                    Else
                        If extstr = ".avi" Or extstr = ".mpg" Then
                            time1 = ReadAviTime(filelistall(i))
                            If time1 = "" Then
                                time1 = ReadAudioTime(filelistall(i))
                            End If
                        ElseIf extstr = ".wav" Or extstr = ".mp3" Or extstr = ".mp4" Or extstr = ".wma" Or extstr = ".mid" Then
                            time1 = ReadAudioTime(filelistall(i))
                        End If
                    End If
                    ' Falls back to the file's last write time, formatted like the metadata times
                    ' so ChangeDateFormat can handle both alike.
                    If time1 = "" Then
                        Dim FileDateTime As Date
                        FileDateTime = File.GetLastWriteTime(filelistall(i))
                        time1 = Format(FileDateTime, "yyyy:MM:dd HH:mm:ss")
                    End If
                    If Not time1 = "" Then
                        time1 = ChangeDateFormat(time1)
                        Dim FileTime As Date
                        FileTime = CDate(time1)
                        ' Example: latitude 25.03 and longitude 121.5 are both in range, so X is
                        ' 121.5, Y is 25.03 and MergeLevel is 2. A latitude of 100 gives the plain
                        ' insert.
                        If GPSLat > 90 Or GPSLng > 180 Then
                            sql2 = "Insert into ImportFileRec(PID,Filename,FileTime,myOwnFile,origTime) values ( '" & SqlText(PID) & "','" & SqlText(filename) & "','" & FileTime.ToString("s") & "'," & IIf(COPYOK, 1, 0) & ",'" & FileTime.ToString("s") & "')"
                        Else
                            If GPSTime = "//" Then
                                sql2 = "Insert into ImportFileRec(PID,Filename,FileTime,myOwnFile,origTime,X,Y,MergeLevel) values ( '" & SqlText(PID) & "','" & SqlText(filename) & "','" & FileTime.ToString("s") & "'," & IIf(COPYOK, 1, 0) & ",'" & FileTime.ToString("s") & "', " & CStr(GPSLng) & ", " & CStr(GPSLat) & ", 2)"
                            Else
                                sql2 = "Insert into ImportFileRec(PID,Filename,FileTime,myOwnFile,origTime,X,Y,MergeLevel,GPSTime) values ( '" & SqlText(PID) & "','" & SqlText(filename) & "','" & FileTime.ToString("s") & "'," & IIf(COPYOK, 1, 0) & ",'" & FileTime.ToString("s") & "', " & CStr(GPSLng) & ", " & CStr(GPSLat) & ", 2, " & _
                                    IIf(GPSTime = "//", "null", "'" & CDate(GPSTime).ToString("s") & "'") & ")"
                            End If
                        End If
                    Else
                        If GPSLat > 90 Or GPSLng > 180 Then
                            sql2 = "Insert into ImportFileRec(PID,Filename,myOwnFile) values ( '" & SqlText(PID) & "','" & SqlText(filename) & "'," & IIf(COPYOK, 1, 0) & ")"
                        Else
                            sql2 = "Insert into ImportFileRec(PID,Filename,myOwnFile,X,Y,MergeLevel) values ( '" & SqlText(PID) & "','" & SqlText(filename) & "'," & IIf(COPYOK, 1, 0) & "', " & CStr(GPSLng) & ", " & CStr(GPSLat) & ", 2, " & _
                                 IIf(GPSTime = "//", "null", "'" & CDate(GPSTime).ToString("s") & "'") & ")"
                        End If
                    End If
                    UDB_ExecuteSQL(sql2)
                Else
                    time1 = IIf(Not DT1.Rows(0).Item("FileTime") Is DBNull.Value, DT1.Rows(0).Item("FileTime"), "")
                End If
            Catch ex As Exception
                '-------------------------------錯誤處理
                Dim er As String = ex.StackTrace & vbNewLine
                Dim sqlmsg As String = ex.Message
                Dim usrmsg As String = "ImportAlert_002"
                collectErr(er, sqlmsg, usrmsg)
                '-------------------------------錯誤處理
            End Try
            INIFILE = Application.StartupPath + "\User\" + UserID + "\File\" + pname + "\plrs.ini"
            ' Seeds empty memo, keyword, lat and lng entries for this file in the folder's
            ' plrs.ini.
            SetINIKey(filename, "memo", "", INIFILE)
            SetINIKey(filename, "keyword", "", INIFILE)
            SetINIKey(filename, "lat", "", INIFILE)
            SetINIKey(filename, "lng", "", INIFILE)

        Next
        ' Keeps the source paths before filelistall is rewritten to point at the copies;
        ' delSourceFile deletes from this clone.
        filelistallClone = filelistall.Clone
        If chkFileDel.Checked Then
            For i = 0 To filecountall - 1
                filename = LCase(Strings.Right(filelistall(i), Strings.Len(filelistall(i)) - Strings.InStrRev(filelistall(i), "\")))
                destfile = Application.StartupPath + "\User\" + UserID + "\File\" + pname + "\" + filename
                filelistall(i) = destfile
            Next
        Else
            For i = 0 To filecountall - 1
                filename = LCase(Strings.Right(filelistall(i), Strings.Len(filelistall(i)) - Strings.InStrRev(filelistall(i), "\")))
                destfile = Application.StartupPath + "\User\" + UserID + "\File\" + pname + "\" + filename
                filelistall(i) = destfile
            Next
        End If


        ' From here Button1 closes without asking.
        CopyDone = True
        Me.UseWaitCursor = False
        Application.DoEvents()
        ' Only imports marked as the user's own files are offered the merge step. In every case
        ' both import forms close before the main view is refreshed on the new folder.
        If COPYOK Then
            If MsgBox(My.Resources.String0114, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0011) = MsgBoxResult.Yes Then
                Me.Close()
                frm_MergeProcess.ShowDialog()
            Else
                Me.Close()
            End If
            frm_ImportFile.Close()
        Else
            Me.Close()
            frm_ImportFile.Close()
        End If

        frm_main.recordBrowseFileDir(pname)
        frm_main.showDir()
        ' Source deletion runs on its own thread after the forms have closed.
        If chkFileDel.Checked Then
            Dim myThread7 As System.Threading.Thread
            myThread7 = New System.Threading.Thread(AddressOf delSourceFile)
            myThread7.Start()
        End If

    End Sub


    Private Sub RadioAddDir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAddDir.CheckedChanged
        ' Also fires when RadioOldDir is checked, since this radio then unchecks, so this handler
        ' covers both modes. New mode re-derives the time and suggested name; old mode reloads the
        ' chosen folder's details.
        If RadioAddDir.Checked = True Then
            GetTime()
            ComboOldDir.Visible = False
            TextAddDir.Visible = True
            Application.DoEvents()
        Else
            If Not ComboOldDir.SelectedItem = "" Then
                FillData()
            End If
            TextAddDir.Visible = False
            ComboOldDir.Visible = True
        End If
    End Sub

    Private Sub RadioOldDir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOldDir.CheckedChanged

    End Sub

    Private Sub ImportAlert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ImeMode = Windows.Forms.ImeMode.OnHalf
        ' Walks the File directory with Dir and adds only the entries whose attributes include
        ' Directory.
        pname = Microsoft.VisualBasic.Dir(Application.StartupPath + "\User\" + UserID + "\File\", Microsoft.VisualBasic.vbDirectory)
        Do While pname <> ""
            If GetAttr(Application.StartupPath & "\User\" & UserID & "\File\" & pname) And FileAttribute.Directory Then
                ComboOldDir.Items.Add(pname)
            End If
            pname = Microsoft.VisualBasic.Dir()
        Loop
        GetTime()

        ' If the suggested name already exists as a folder, the form starts in existing-folder
        ' mode with that folder shown.
        If My.Computer.FileSystem.DirectoryExists(Application.StartupPath + "\User\" + UserID + "\File\" + TextAddDir.Text) And TextAddDir.Text <> "" Then
            RadioOldDir.Checked = True
            ComboOldDir.Text = TextAddDir.Text
        End If
    End Sub

    Private Sub ComboOldDir_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboOldDir.SelectedIndexChanged
        FillData()
    End Sub

    ''' <summary>
    ''' Uses only the first picked file, so the list must hold at least one entry. Its metadata
    ''' time, or else its last write time, sets the picker. The picker then suggests a yyyy-MM
    ''' folder name if the box is still empty.
    ''' </summary>
    Sub GetTime()
        Dim extstr, time1 As String
        time1 = ""
        extstr = LCase(Path.GetExtension(filelistall(0)))
        If extstr = ".jpg" Then
            time1 = ReadJpgTime(filelistall(0))
        Else
            If extstr = ".avi" Or extstr = ".mpg" Then
                time1 = ReadAviTime(filelistall(0))
                If time1 = "" Then
                    time1 = ReadAudioTime(filelistall(0))
                End If
            ElseIf extstr = ".wav" Or extstr = ".mp3" Or extstr = ".mp4" Or extstr = ".wma" Or extstr = ".mid" Then
                time1 = ReadAudioTime(filelistall(0))
            End If
        End If
        If time1 = "" Then
            Dim FileDateTime As Date
            FileDateTime = File.GetLastWriteTime(filelistall(0))
            time1 = Format(FileDateTime, "yyyy:MM:dd HH:mm:ss")
        End If
        If Not time1 = "" Then
            DateTimePicker1.Value = CDate(ChangeDateFormat(time1))
            If TextAddDir.Text = "" Then TextAddDir.Text = DateTimePicker1.Value.ToString("yyyy-MM")
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected folder's time, keywords and memo from ImportDir. With no matching row,
    ''' Rows(0) throws and the catch leaves the fields unchanged.
    ''' </summary>
    Sub FillData()
        Dim pdir As String = ComboOldDir.SelectedItem
        sql1 = "select * from ImportDir where DirName='" & SqlText(pdir) & "'"
        DT1 = UDB_ExecuteSQL(sql1)
        Try
            DateTimePicker1.Value = DT1.Rows(0).Item("DirTime").ToString
            TextKeyWord.Text = DT1.Rows(0).Item("DirKeyWord").ToString
            TextMemo.Text = DT1.Rows(0).Item("DirMemo").ToString
        Catch ex As Exception

        End Try


    End Sub
    Private Sub delSourceFile()
        Dim j As Integer
        ' Deletes each original file. A failure shows a message and moves on to the next file.
        For j = 0 To filecountall - 1
            Try
                Application.DoEvents()
                File.Delete(filelistallClone(j))
            Catch ex As Exception
                MsgBox(My.Resources.String0115, MsgBoxStyle.Exclamation, filename & "  " & My.Resources.String0028)
            End Try
        Next
    End Sub

End Class
