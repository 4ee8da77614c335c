Imports System.Text
Imports System.IO


Public Class frm_ExportGPS
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim sql1, sql2 As String
    Dim STime(), ETime() As Date
    Dim Sstr(), Estr() As String
    Dim tzhour() As Double
    Dim FileName() As String
    Dim FolderName As String
    Dim FileNameAll As String
    Dim FolderNameAll As String
    Dim OldFilePath As String = ""
    Dim ExportPath As String
    Dim initTree As Boolean = False

    Private Sub frm_ExportGPS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ImeMode = Windows.Forms.ImeMode.OnHalf

        Dim i As Integer
        Dim fs As String
        Dim FileNameAll As String = ""
        Dim inifile As String

        ' The arrays below are indexed by result row, while the export loop indexes them by
        ' position in exportlist. Each listed GPSID must therefore yield exactly one row.
        ' exportlist must not be empty.
        sql1 = "select * from GPSHistory where GPSID=" & exportlist(0)
        For i = 1 To exportlist.Length - 1
            sql1 = sql1 & " or GPSID=" & exportlist(i)
        Next
        DT1 = UDB_ExecuteSQL(sql1)
        For i = 0 To DT1.Rows.Count - 1
            ReDim Preserve STime(i)
            ReDim Preserve ETime(i)
            ReDim Preserve tzhour(i)
            STime(i) = DT1.Rows(i).Item("StartRecTime")
            ETime(i) = DT1.Rows(i).Item("EndRecTime")
            tzhour(i) = DT1.Rows(i).Item("TimeZone")

            ReDim Preserve Sstr(i)
            ReDim Preserve Estr(i)
            ReDim Preserve FileName(i)
            ' Hour-precision stamp from the stored time with manual zero padding. For example,
            ' 2015-03-07 09h gives "2015030709", so the name is like "2015030709~2015030712.txt".
            Sstr(i) = STime(i).Year & Strings.Right("0" & STime(i).Month, 2) & Strings.Right("0" & STime(i).Day, 2) & Strings.Right("0" & STime(i).Hour, 2)
            Estr(i) = ETime(i).Year & Strings.Right("0" & ETime(i).Month, 2) & Strings.Right("0" & ETime(i).Day, 2) & Strings.Right("0" & ETime(i).Hour, 2)
            FileName(i) = Sstr(i) & "~" & Estr(i) & ".txt"
            FileNameAll = FileNameAll & Sstr(i) & "~" & Estr(i) & ".txt ; "
        Next

        If exportlist.Length = 1 Then
            Dim strSplit() As String
            Dim GPSFTime, GPSLTime As Date

            Label5.Visible = True
            Label3.Visible = True
            Label4.Visible = True
            RangeBar1.Visible = True
            lblStartTime.Visible = True
            lblEndTime.Visible = True
            strSplit = Split(GPSFixStr, ",")
            GPSFTime = STime(0)
            GPSLTime = ETime(0)
            If intTimeZoneType = 0 Then
                ' Shifts stored times into the display zone, which is the global offset when
                ' intTimeZoneType is 0, otherwise the journey's own zone. The round trip through
                ' ToString("s") drops fractions of a second.
                GPSFTime = CDate(GPSFTime.AddHours(dblLocalTimeZone).ToString("s"))
                GPSLTime = CDate(GPSLTime.AddHours(dblLocalTimeZone).ToString("s"))
            Else
                GPSFTime = CDate(GPSFTime.AddHours(tzhour(0)).ToString("s"))
                GPSLTime = CDate(GPSLTime.AddHours(tzhour(0)).ToString("s"))
            End If
            lblStartTime.Text = Format(GPSFTime, "yyyy/MM/dd HH:mm:ss")
            lblEndTime.Text = Format(GPSLTime, "yyyy/MM/dd HH:mm:ss")

            ' These hold the full journey bounds that RangeChanging interpolates from, so they
            ' must not change after Load.
            Label3.Text = GPSFTime
            Label4.Text = GPSLTime
        Else
            ' With several journeys the slider rows are unused. The controls below them move up
            ' and the form shrinks by three slider heights plus margins.
            ProgressBar1.Top = txtExportFileName.Bottom + 10
            Label6.Top = ProgressBar1.Bottom + 10
            btnExport.Top = Label6.Bottom + 10
            btnCancel.Top = btnExport.Top
            Me.Height = Me.Height - (RangeBar1.Height + 5) * 3
        End If

        ' The slider works in percent, and RangeChanging divides by 100 on that basis.
        RangeBar1.RangeMaximum = 100
        RangeBar1.RangeMinimum = 0

        inifile = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        If exportlist.Length = 1 Then
            txtExportFileName.Text = FileName(0)
        Else
            txtExportFileName.Text = FileNameAll
            txtExportFileName.Enabled = False
        End If

        If GetINIKey(UserID, "GPSExportPath", "", inifile) <> "" Then
            ExportPath = GetINIKey(UserID, "GPSExportPath", "", inifile)
        Else
            ExportPath = ""
        End If
        InitTreeView()
        FolderNameAll = txtDir.Text

        Label6.Text = "0 / " & exportlist.Length
        Label6.Visible = True
    End Sub

    Private Sub InitTreeView()
        'TreeView控件其实名如其意，他的核心功能就是树形结构的显示，类似资源管理器的样子。TreeView中使用TreeNode（树节点）来“填充”（是一个逻辑操作）TreeView控件
        TreeView1.BeginUpdate()
        Dim i, n As Integer
        Dim drive As IO.DriveInfo
        Dim node As TreeNode
        For Each drive In System.IO.DriveInfo.GetDrives()
            node = Me.TreeView1.Nodes.Add(drive.Name)
            If drive.IsReady Then
                AddDirectorys(node)
                node.Tag = True  'Indicates the directories have been added.
            End If
        Next

        ' With no saved path the first drive is used. Saved paths end with "\" because they come
        ' from txtDir.
        If ExportPath = "" Then
            ExportPath = TreeView1.Nodes(0).Text
        End If

        For i = 0 To TreeView1.Nodes.Count - 1
            ' InStr matches the drive text anywhere in the path, not only at its start.
            If InStr(ExportPath, TreeView1.Nodes(i).Text) > 0 Then
                Dim nodeparent, nodechild, nodex As TreeNode
                nodeparent = TreeView1.Nodes(i)
                If ExportPath = TreeView1.Nodes(i).Text Then
                    TreeView1.SelectedNode = nodeparent
                    Exit For
                Else
                    nodeparent.Expand()
                    Dim str As String
                    Dim strParent As String
                    str = nodeparent.Text
                    Do
                        strParent = str
                        ' Walks down one level per pass, appending each child name and "\" until
                        ' the built path equals ExportPath.
                        For n = 0 To nodeparent.Nodes.Count - 1
                            nodechild = nodeparent.Nodes(n)
                            str = strParent & nodechild.Text & "\"
                            If InStr(ExportPath, str) > 0 Then
                                If ExportPath = str Then
                                    TreeView1.SelectedNode = nodeparent
                                    Exit Do
                                Else
                                    nodechild.Expand()
                                    nodeparent = nodechild
                                    Exit For
                                End If
                            End If
                        Next
                        ' A For loop that runs to the end leaves n equal to Count, so this means
                        ' no child matched. The deepest matched folder is used instead.
                        If n = nodeparent.Nodes.Count Then
                            MsgBox(My.Resources.String0074, MsgBoxStyle.Exclamation, My.Resources.String0075)
                            ExportPath = strParent
                            TreeView1.SelectedNode = nodeparent
                            Exit Do
                        End If
                    Loop While True
                    Exit For
                End If
            End If
        Next
        ' As above, i equal to Count means no drive matched, so the first drive is used.
        If i = TreeView1.Nodes.Count Then
            MsgBox(My.Resources.String0074, MsgBoxStyle.Exclamation, My.Resources.String0075)
            ExportPath = TreeView1.Nodes(0).Text
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        End If

        TreeView1.EndUpdate()
        txtDir.Text = ExportPath
        TreeView1.SelectedNode.EnsureVisible()

    End Sub

    Private Sub AddDirectorys(ByVal node As TreeNode)
        ' Tag True marks a node whose children are already loaded, so expanding it again adds no
        ' duplicates.
        If CBool(node.Tag) Then Return
        ' Access-denied or not-ready folders throw here. The error is swallowed and the node is
        ' left without children.
        Try
            TreeView1.BeginUpdate()   '用BeginUpdate方法，停止重绘树视图，因为在加载节点时TreeView也会有重绘，这样会闪烁 
            Dim directory As String
            For Each directory In System.IO.Directory.GetDirectories(node.FullPath)
                node.Nodes.Add(directory.Substring(directory.LastIndexOf("\") + 1))
            Next
        Catch ex As Exception
        Finally
            TreeView1.EndUpdate()
        End Try
    End Sub
    Private Sub AddFiles(ByVal node As TreeNode)
        If CBool(node.Tag) Then Return
        Try
            TreeView1.BeginUpdate()
            Dim File As String
            For Each File In System.IO.Directory.GetFiles(node.FullPath)
                node.Nodes.Add(My.Computer.FileSystem.GetName(File))
            Next
        Catch ex As Exception
        Finally
            TreeView1.EndUpdate()
        End Try
    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        ' Loads grandchildren ahead of time so that each child of the expanding node shows an
        ' expand mark.
        For Each node As TreeNode In e.Node.Nodes
            AddDirectorys(node)
        Next
        e.Node.Tag = True  'Indicates the directories have been added.
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        FolderNameAll = txtDir.Text
        ' Adds ".txt" only for a single journey whose name has no dot at all.
        If exportlist.Length = 1 And InStr(txtExportFileName.Text, ".") = 0 Then
            txtExportFileName.Text = txtExportFileName.Text & ".txt"
        End If
        ExportGPSinTxt()
    End Sub

    Sub ExportGPSinTxt()
        Dim i, j, n As Integer
        Dim GPSFTime, GPSLTime As Date
        Dim GPSTime As Date
        Dim GPSFTimeStr, GPSLTimeStr As String
        Dim RecStatus As String
        Dim XYStr As String
        Dim GPSTimeZone As Integer
        Dim strPart() As String

        Dim t As Boolean
        Dim writeAll As Boolean

        Dim inifile As String
        Dim filepath As String

        Dim substr As String

        i = 0
        j = 0
        n = 0
        Label6.Text = "1 / " & exportlist.Length
        Label6.Visible = True

        writeAll = True
        For j = 0 To exportlist.Length - 1
            ProgressBar1.Value = 0
            Label6.Text = (j + 1) & " / " & exportlist.Length
            Try   '防止使用者錯誤操作
                ' Failure to create the folder is ignored here. The later WriteAllLines then
                ' throws because the folder is missing.
                If Not System.IO.Directory.Exists(FolderNameAll) Then
                    System.IO.Directory.CreateDirectory(FolderNameAll)
                End If
            Catch ex As Exception
            End Try
            inifile = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
            ' The folder is saved before any file is written, so it is kept even if the user
            ' declines an overwrite.
            SetINIKey(UserID, "GPSExportPath", FolderNameAll, inifile)

            If exportlist.Length = 1 Then
                ' The labels are in the display zone. Subtracting the same offset added in Load
                ' turns them back into stored time. For example, 08:00 shown with offset 8 queries
                ' from 00:00.
                GPSFTime = CDate(lblStartTime.Text)
                GPSLTime = CDate(lblEndTime.Text)
                If intTimeZoneType = 0 Then
                    GPSFTime = GPSFTime.AddHours(-dblLocalTimeZone)
                    GPSFTime = CDate(GPSFTime.ToString("s"))
                    GPSLTime = GPSLTime.AddHours(-dblLocalTimeZone)
                    GPSLTime = CDate(GPSLTime.ToString("s"))
                Else
                    GPSFTime = GPSFTime.AddHours(-tzhour(i))
                    GPSFTime = CDate(GPSFTime.ToString("s"))
                    GPSLTime = GPSLTime.AddHours(-tzhour(i))
                    GPSLTime = CDate(GPSLTime.ToString("s"))
                End If
                GPSFTimeStr = GPSFTime.ToString("s").Substring(0, 4)
                GPSLTimeStr = GPSLTime.ToString("s").Substring(0, 4)
                ' GPS data is split into one table per year. A window crossing a year boundary
                ' unions the start-year and end-year tables, and only those two are queried.
                sql1 = "select * from GPSData" & GPSFTimeStr & " where GPSTime>='" & GPSFTime.ToString("s") & "' and GPSTime<='" & GPSLTime.ToString("s") & "'"
                If GPSFTimeStr <> GPSLTimeStr Then
                    sql1 = sql1 & " Union All " & sql1.Replace("GPSData" & GPSFTimeStr, "GPSData" & GPSLTimeStr)
                End If
                sql1 = sql1 & " order by GPSTime"
            Else
                GPSFTimeStr = STime(j).ToString("s").Substring(0, 4)
                GPSLTimeStr = ETime(j).ToString("s").Substring(0, 4)
                sql1 = "select * from GPSData" & GPSFTimeStr & " where GPSTime>='" & STime(j).ToString("s") & "' and GPSTime<='" & ETime(j).ToString("s") & "'"
                If GPSFTimeStr <> GPSLTimeStr Then
                    sql1 = sql1 & " Union All " & sql1.Replace("GPSData" & GPSFTimeStr, "GPSData" & GPSLTimeStr)
                End If
                sql1 = sql1 & " order by GPSTime"
            End If
            DT1 = UDB_ExecuteSQL(sql1)
            ProgressBar1.Maximum = DT1.Rows.Count

            Dim TxtForm() As String
            Dim str As String
            ' Resets the lines for each journey. A journey with no rows leaves it Nothing and gets
            ' no file.
            Erase TxtForm
            For i = 0 To DT1.Rows.Count - 1
                str = ""
                GPSTime = DT1.Rows(i).Item("GPSTime")
                GPSTimeZone = DT1.Rows(i).Item("TimeZone")
                If IsDBNull(DT1.Rows(i).Item("RecStatus")) Then
                    RecStatus = ""
                Else
                    RecStatus = DT1.Rows(i).Item("RecStatus")
                End If
                ' A stored "B" is written as an empty status. Only generated gap lines carry "B".
                If RecStatus = "B" Then
                    RecStatus = ""
                End If
                XYStr = ""
                If Not IsDBNull(DT1.Rows(i).Item("X")) Then
                    XYStr = Coord_EnCode(DT1.Rows(i).Item("X")) & ","
                Else
                    XYStr = "-,"
                End If
                If Not DT1.Rows(i).Item("Y") Is DBNull.Value Then
                    XYStr = XYStr & Coord_EnCode(DT1.Rows(i).Item("Y")) & ","
                Else
                    XYStr = XYStr & "-,"
                End If

                '絕對時間tm
                XYStr = XYStr & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ","
                '速度spd
                If Not Convert.IsDBNull(DT1.Rows(i).Item("X")) Then
                    If Not DT1.Rows(i).Item("Speed") Is DBNull.Value Then
                        XYStr = XYStr & DT1.Rows(i).Item("Speed") & ","
                    Else
                        XYStr = XYStr & "-,"
                    End If
                    '方向direction
                    If Not DT1.Rows(i).Item("Ang") Is DBNull.Value Then
                        XYStr = XYStr & DT1.Rows(i).Item("Ang") & ","
                    Else
                        XYStr = XYStr & "-,"
                    End If
                    '信號強度scount
                    If Convert.IsDBNull(DT1.Rows(i).Item("SCount")) Then
                        XYStr = XYStr & "1,-,"
                    Else
                        ' The flag before the satellite count is 0 for more than 3 satellites,
                        ' otherwise 1. A null count writes "1,-".
                        If DT1.Rows(i).Item("SCount") > 3 Then
                            XYStr = XYStr & "0," & DT1.Rows(i).Item("SCount") & ","
                        Else
                            XYStr = XYStr & "1," & DT1.Rows(i).Item("SCount") & ","
                        End If
                    End If
                    '儀表板,車機,遠端遙控
                    If DT1.Rows(i).Item("Source") = 9 Or DT1.Rows(i).Item("Source") = 81 Or DT1.Rows(i).Item("Source") = 99 Then
                        RecStatus = "M"
                    End If
                    If DT1.Rows(i).Item("Source") = 1 Or DT1.Rows(i).Item("Source") = 50 Or DT1.Rows(i).Item("Source") = 51 Then
                        RecStatus = "L"
                    End If
                    ' Local time is the stored time plus the row's own TimeZone hours, followed by
                    ' the stored time itself and a constant 0.
                    XYStr = XYStr & Format(GPSTime.AddHours(GPSTimeZone), "yyyy/MM/dd HH:mm:ss") & "," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",0,"
                    XYStr = XYStr & RecStatus & ","
                    If Not DT1.Rows(i).Item("SeaLevelAltitude") Is DBNull.Value Then
                        XYStr = XYStr & DT1.Rows(i).Item("SeaLevelAltitude")
                    Else
                        XYStr = XYStr & "-"
                    End If
                Else
                    If RecStatus = "" Then
                        XYStr = XYStr & "-,-,1," & DT1.Rows(i).Item("SCount") & "," & Format(GPSTime.AddHours(GPSTimeZone), "yyyy/MM/dd HH:mm:ss") & "," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",0," & RecStatus & ",-"
                    Else
                        XYStr = XYStr & "-,-,1,-," & Format(GPSTime.AddHours(GPSTimeZone), "yyyy/MM/dd HH:mm:ss") & "," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",0," & RecStatus & ",-"
                    End If
                End If
                ' The test scans the whole line, so an A, D or F in any field drops the ",RITI"
                ' suffix, not just one in the status field.
                If XYStr.Contains("A") Or XYStr.Contains("D") Or XYStr.Contains("F") Then
                Else
                    XYStr = XYStr & ",RITI"
                End If
                If TxtForm Is Nothing Then
                    ReDim TxtForm(0)
                Else
                    ReDim Preserve TxtForm(TxtForm.Length)
                End If
                TxtForm(TxtForm.Length - 1) = XYStr
                '補齊缺的資料命令
                If DT1.Rows(i).Item("ignoreCount") > 0 Then
                    For n = 0 To DT1.Rows(i).Item("ignoreCount") - 1
                        XYStr = ""
                        GPSTime = GPSTime.AddSeconds(DT1.Rows(i).Item("recCycle"))

                        If Not IsDBNull(DT1.Rows(i).Item("X")) Then
                            ' An empty status becomes "B" here. This stays set for the rest of
                            ' this row's generated lines and is reset only when the next row is
                            ' read.
                            If RecStatus = "" Then RecStatus = "B"
                            XYStr = DT1.Rows(i).Item("X") & "," & DT1.Rows(i).Item("Y") & "," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & "," & DT1.Rows(i).Item("Speed") & "," & DT1.Rows(i).Item("Ang") & ","
                            If DT1.Rows(i).Item("SCount") > 3 Then
                                XYStr = XYStr & "0,"
                            Else
                                XYStr = XYStr & "1,"
                            End If
                            If Not DT1.Rows(i).Item("SCount") Is DBNull.Value Then
                                XYStr = XYStr & DT1.Rows(i).Item("SCount") & ","
                            Else
                                XYStr = XYStr & "-,"
                            End If
                            XYStr = XYStr & Format(GPSTime.AddHours(GPSTimeZone), "yyyy/MM/dd HH:mm:ss") & "," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",0," & RecStatus & "," & DT1.Rows(i).Item("SeaLevelAltitude")
                        Else
                            If RecStatus = "" Then
                                If DT1.Rows(i).Item("SCount") = 0 Then
                                    XYStr = XYStr & "-,-," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",-,-,1,-," & Format(GPSTime.AddHours(GPSTimeZone), "yyyy/MM/dd HH:mm:ss") & "," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",0,A,-"
                                Else
                                    XYStr = XYStr & "-,-," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",-,-,1," & DT1.Rows(i).Item("SCount") & "," & Format(GPSTime.AddHours(GPSTimeZone), "yyyy/MM/dd HH:mm:ss") & "," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",0," & RecStatus & ",-"
                                End If
                            Else
                                XYStr = XYStr & "-,-," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",-,-,1,-," & Format(GPSTime.AddHours(GPSTimeZone), "yyyy/MM/dd HH:mm:ss") & "," & Format(GPSTime, "yyyy/MM/dd HH:mm:ss") & ",0," & RecStatus & ",-"
                            End If

                        End If
                        If XYStr.Contains("A") Or XYStr.Contains("D") Or XYStr.Contains("F") Then
                        Else
                            XYStr = XYStr & ",RITI"
                        End If
                        ReDim Preserve TxtForm(TxtForm.Length)
                        TxtForm(TxtForm.Length - 1) = XYStr
                    Next
                End If

                ProgressBar1.Value = ProgressBar1.Value + 1
                ' Lets the progress bar repaint during the loop, and also lets other UI events run
                ' before the export finishes.
                Application.DoEvents()
            Next

            If DT1.Rows.Count <> 0 Then

                If exportlist.Length = 1 Then
                    ' Only the part after the last backslash is used, and the folder always comes
                    ' from the tree. Text ending in a backslash keeps the default name.
                    substr = txtExportFileName.Text.Substring(txtExportFileName.Text.LastIndexOf("\"c) + 1)
                    If substr <> "" Then
                        FileName(0) = substr
                    End If
                End If

                If IO.File.Exists(FolderNameAll & "\" & FileName(j)) Then
                    ' Declining an overwrite stops the whole export. Later journeys are not
                    ' written and the form stays open.
                    If MsgBox(FolderNameAll & "\" & FileName(j) & My.Resources.String0076, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' Code page 950 is Big5, so the target system must register that encoding.
                        File.WriteAllLines(FolderNameAll & "\" & FileName(j), TxtForm, System.Text.Encoding.GetEncoding(950))
                    Else
                        writeAll = False
                        ProgressBar1.Value = 0
                        Label6.Visible = False
                        Exit Sub
                    End If
                    File.WriteAllLines(FolderNameAll & "\" & FileName(j), TxtForm, System.Text.Encoding.GetEncoding(950))
                Else
                    File.WriteAllLines(FolderNameAll & "\" & FileName(j), TxtForm, System.Text.Encoding.GetEncoding(950))
                End If
            End If
        Next
        MsgBox(My.Resources.String0077, MsgBoxStyle.Information, My.Resources.String0073)

        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
        Exit Sub
    End Sub

    Private Sub txtExportDirName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub RangeBar1_RangeChanging(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RangeBar1.RangeChanging
        Dim dtStart, dtEnd As Date
        Dim TimeDiff As Double
        dtStart = CDate(Label3.Text)
        dtEnd = CDate(Label4.Text)
        TimeDiff = dtEnd.Subtract(dtStart).Ticks
        ' Linear interpolation over the full span. For example, 10:00 to 12:00 with a minimum of
        ' 25 gives 10:30.
        lblStartTime.Text = Format(dtStart.AddTicks(TimeDiff * RangeBar1.RangeMinimum / 100), "yyyy/MM/dd HH:mm:ss")
        lblEndTime.Text = Format(dtStart.AddTicks(TimeDiff * RangeBar1.RangeMaximum / 100), "yyyy/MM/dd HH:mm:ss")

    End Sub

    Private Sub txtExportPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExportFileName.TextChanged

    End Sub

    Private Sub RangeBar1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RangeBar1.MouseUp
        Dim dtStart, dtEnd As Date
        dtStart = CDate(lblStartTime.Text)
        dtEnd = CDate(lblEndTime.Text)
        ' Uses second precision, unlike the hour-only names built in Load.
        txtExportFileName.Text = Format(dtStart, "yyyyMMddHHmmss") & "~" & Format(dtEnd, "yyyyMMddHHmmss") & ".txt"
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim exportdir As String
        exportdir = TreeView1.SelectedNode.Text
        Dim node As TreeNode
        node = TreeView1.SelectedNode
        Do Until node.Parent Is Nothing
            ' Drive text already ends in "\" (as in "C:\"), so no separator is added after it. For
            ' example, C:\ > Data > GPS gives "C:\Data\GPS\".
            exportdir = node.Parent.Text & IIf(InStr(node.Parent.Text, "\") > 0, "", "\") & exportdir
            node = node.Parent
        Loop
        txtDir.Text = exportdir & "\"
    End Sub

    ''' <summary>
    ''' Wraps the decimal text of |coord| in one random digit from 1 to 9 on each side, then scales
    ''' it by 31 and adds 17, keeping the sign. For example, 121.5 with digits 3 and 7 gives
    ''' "3121.57", and 3121.57 * 31 + 17 = 96785.67. The result differs from call to call for the
    ''' same input.
    ''' </summary>
    Private Function Coord_EnCode(ByVal coord As Double) As Double
        Randomize()
        Dim strCoord, strDigit As String
        Dim sign As Integer = 1
        If coord < 0 Then sign = -1
        coord = Math.Abs(coord)
        strDigit = Trim(CStr(Int(9 * Rnd() + 1)))
        strCoord = strDigit & Trim(CStr(coord))
        strDigit = Trim(CStr(Int(9 * Rnd() + 1)))
        strCoord = strCoord & strDigit
        coord = Val(strCoord) * 31 + 17
        Return sign * coord
    End Function
End Class
