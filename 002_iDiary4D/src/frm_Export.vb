' Exports the items listed in exportlist into one folder and remembers the chosen parent folder in
' the user's plrs.ini. Entry 0 of exportlist is only the default folder name. Each later entry is
' either a file path, copied along with its memo, keyword, lat and lng settings, or a numeric
' GPSID, whose GPS points are written as comma-separated text. The browse handler and the
' name-changed handler build the target path in txtExportPath by the same rule.
Option Explicit On '資料行強制宣告。(當區域變數沒有宣告資料型態時，會以Object型態來處理之)

Public Class frm_Export
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim sql1 As String
    Dim sql2 As String
    Private Sub frm_Export_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '將初始路徑及名稱設為起始檔名及目錄
        txtExportPath.Text = FolderBrowserDialog1.SelectedPath & exportlist(0)
        txtExportDirName.Text = exportlist(0)
    End Sub

    Private Sub btnPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath.Click
        '檢查該使用者是否有過往的路徑選擇設定
        Dim inifile As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' An empty value means nothing was saved, so the dialog keeps its current SelectedPath.
        If GetINIKey(UserID, "FileExportPath", "", inifile) <> "" Then
            FolderBrowserDialog1.SelectedPath = GetINIKey(UserID, "FileExportPath", "", inifile)
        End If
        FolderBrowserDialog1.ShowDialog()
        ' A drive root already ends in a backslash: "C:\" with name "Trip" gives "C:\Trip", while
        ' "D:\Data" gives "D:\Data\Trip".
        If Microsoft.VisualBasic.Right(FolderBrowserDialog1.SelectedPath, 2) = ":\" Then '如是根目錄，不再加其他字元
            txtExportPath.Text = FolderBrowserDialog1.SelectedPath & txtExportDirName.Text
        Else '如非根目錄，需補上\字元
            txtExportPath.Text = FolderBrowserDialog1.SelectedPath & "\" & txtExportDirName.Text
        End If
   End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim YMDHStime As String
        Dim GPSarray() As String
        Dim Outcnt As Integer = 0
        Dim sourceini, targetini, zipname As String
        zipname = ""
        sourceini = ""
        targetini = ""
        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ' The loop sets Value to i, which runs from 1 to Length-1, so Maximum must be Length-1.
        ProgressBar1.Maximum = exportlist.Length - 1
        ProgressBar1.Value = 0
        ' The buttons are disabled because DoEvents keeps the UI responsive, and a second click
        ' could otherwise restart or close the form during the export.
        btnPath.Enabled = False
        btnExport.Enabled = False
        btnCancel.Enabled = False
        UseWaitCursor = True
        Application.DoEvents()
        Dim endtime As New Date, starttime As New Date
        ' The folder must exist before the ini writes and the file copies below.
        If Not IO.Directory.Exists(txtExportPath.Text) Then IO.Directory.CreateDirectory(txtExportPath.Text)
        '記憶路徑
        Dim inifile As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' The chosen parent folder, without the folder name, is remembered, so the next browse
        ' opens beside it.
        SetINIKey(UserID, "FileExportPath", FolderBrowserDialog1.SelectedPath, inifile)
        For i As Integer = 1 To exportlist.Length - 1
            ' A non-numeric entry is taken as a file path, and a numeric one as a GPSID.
            If Not IsNumeric(exportlist(i)) Then '表示是影片
                ' Settings are read from plrs.ini in the source file's own folder, in a section
                ' named after the file. For example, "D:\v\a.mp4" is read from "D:\v\plrs.ini"
                ' under section "a.mp4" and written to the export folder's plrs.ini.
                sourceini = Microsoft.VisualBasic.Left(exportlist(i), exportlist(i).LastIndexOf("\"c)) & "\plrs.ini"
                targetini = txtExportPath.Text & "\plrs.ini"
                zipname = exportlist(i).Substring(exportlist(i).LastIndexOf("\"c) + 1)
                SetINIKey(zipname, "memo", GetINIKey(zipname, "memo", "", sourceini), targetini)
                SetINIKey(zipname, "keyword", GetINIKey(zipname, "keyword", "", sourceini), targetini)
                SetINIKey(zipname, "lat", GetINIKey(zipname, "lat", "", sourceini), targetini)
                SetINIKey(zipname, "lng", GetINIKey(zipname, "lng", "", sourceini), targetini)
                ' Overwrite is on, and both attributes are then reset to Normal, so a later export
                ' into the same folder can replace these files.
                IO.File.Copy(exportlist(i), txtExportPath.Text & "\" & zipname, True)
                IO.File.SetAttributes(txtExportPath.Text & "\" & zipname, IO.FileAttributes.Normal)
                IO.File.SetAttributes(targetini, IO.FileAttributes.Normal)
            Else

                '計算有效的時間範圍，需要多少的GPS Table
                sql1 = "select * from GPSHistory where GPSID=" & exportlist(i)
                DT1 = UDB_ExecuteSQL(sql1)
                ' Row 0 supplies the trip's start and end times, which select the tables and rows
                ' below.
                starttime = DT1.Rows(0)("StartTime")
                endtime = DT1.Rows(0)("EndTime")
                YMDHStime = Format(starttime, "yyyyMMddHH") & "~" & Format(endtime, "yyyyMMddHH")
                ' The "s" format begins with the four-digit year, which names the per-year table
                ' GPSData<year>.
                Dim StartYear As String = starttime.ToString("s").Substring(0, 4)
                Dim EndYear As String = endtime.ToString("s").Substring(0, 4)
                sql1 = "select * from GPSData" & StartYear & " where GPSTime>='" & starttime.ToString("s") & "' and GPSTime<='" & endtime.ToString("s") & "'"

                '比較起迄時間，若為跨年，再疊加Union All
                If StartYear <> EndYear Then
                    ' Renaming the table in a copy of the same query reuses the time range on the
                    ' end year's table.
                    sql1 &= " Union All " & sql1.Replace("GPSData" & StartYear, "GPSData" & EndYear)
                End If

                '最後補上排序字句
                sql1 &= " order by GPSTime"

                ' The ORDER BY sorts the combined result of both SELECTs.
                DT1 = UDB_ExecuteSQL(sql1)
                ' The file is created empty first, so a trip with no points still leaves a file,
                ' because WriteAllLines runs only when rows exist.
                Dim outfile As IO.FileStream = IO.File.Create(txtExportPath.Text & "\" & YMDHStime & ".txt")
                outfile.Close()
                Dim GPSdate As Date, TZ As Integer
                For j As Integer = 0 To DT1.Rows.Count - 1
                    GPSdate = DT1.Rows(j)("GPSTime")
                    TZ = DT1.Rows(j)("TimeZone")
                    ' The array grows by one element per row.
                    ReDim Preserve GPSarray(j)
                    GPSarray(j) = DT1.Rows(j)("X") & ","
                    GPSarray(j) &= DT1.Rows(j)("Y") & ","
                    GPSarray(j) &= Format(GPSdate, "yyyy/MM/dd HH:mm:ss") & ","
                    GPSarray(j) &= DT1.Rows(j)("Speed") & ","
                    GPSarray(j) &= DT1.Rows(j)("Ang") & ","
                    GPSarray(j) &= DT1.Rows(j)("source") & ","
                    GPSarray(j) &= DT1.Rows(j)("SCount") & ","
                    GPSarray(j) &= ","
                    ' The GPS time is written a second time, with empty columns on either side.
                    GPSarray(j) &= Format(GPSdate, "yyyy/MM/dd HH:mm:ss") & "," '自動可能發生問題，預設為直接複製GPS時間
                    GPSarray(j) &= ","
                    ' A stored flag of "s" or "e" becomes "S" or "E". Without a flag, the first
                    ' row gets "S" and the last gets "E". A single row gets "S", because j = 0 is
                    ' tested first.
                    If Not IsDBNull(DT1.Rows(j)("flag")) Then  '自動可能發生問題，
                        If DT1.Rows(j)("flag") = "s" Then
                            GPSarray(j) &= "S,"
                        ElseIf DT1.Rows(j)("flag") = "e" Then
                            GPSarray(j) &= "E,"
                        Else
                            GPSarray(j) &= ","
                        End If
                    Else
                        If j = 0 Then
                            GPSarray(j) &= "S,"
                        ElseIf j = DT1.Rows.Count - 1 Then
                            GPSarray(j) &= "E,"
                        Else
                            GPSarray(j) &= ","
                        End If
                    End If
                    GPSarray(j) &= DT1.Rows(j)("SeaLevelAltitude")
                Next
                If DT1.Rows.Count <> 0 Then
                    ' Lines are written in code page 950, replacing the empty file created above.
                    IO.File.WriteAllLines(txtExportPath.Text & "\" & YMDHStime & ".txt", GPSarray, System.Text.Encoding.GetEncoding(950))
                    GPSarray = Nothing
                End If
            End If
            ProgressBar1.Value = i
            Application.DoEvents()
        Next
        ProgressBar1.Visible = False
        ' The form closes before the completion message appears.
        Me.Close()
        MsgBox(My.Resources.String0072, MsgBoxStyle.Information, My.Resources.String0073)
    End Sub

  

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Typing a new name rebuilds the path by the same root-or-not rule as the browse button.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExportDirName.TextChanged
        If Microsoft.VisualBasic.Right(FolderBrowserDialog1.SelectedPath, 2) = ":\" Then '如是根目錄，不再加其他字元
            txtExportPath.Text = FolderBrowserDialog1.SelectedPath & txtExportDirName.Text
        Else '如非根目錄，需補上\字元
            txtExportPath.Text = FolderBrowserDialog1.SelectedPath & "\" & txtExportDirName.Text
        End If
    End Sub
End Class
