''' <summary>
''' Runs a batch that tries to attach a GPS position from recorded track history to each listed
''' photo, and reports the outcome for each file. The file list comes from the shared filelistall
''' and filecountall values. MergeProcess_Load fills them from the main window's selection, or the
''' caller fills them beforehand. Each file's ImportFileRec record is read, and then
''' frm_main.addFiledataToGPSDataAuto does the matching and reports back through
''' frm_main.getXYResult and frm_main.SelectedGPSHistoryType. Button1's caption drives the flow:
''' start, continue after a per-file pause, cancel, and close. Between files the loop can wait in a
''' DoEvents spin so the user can choose the next file's time zone, which CheckRB passes to
''' frm_main.TimeZoneForFile.
''' </summary>
Public Class frm_MergeProcess
    Private filetime As String
    ''' <summary>
    ''' Set True either by the cancel confirmation or at the end of a run. The merge loops check it
    ''' before each file. Once it is set, the next Button1 click takes the close path.
    ''' </summary>
    Public MergeDone As Boolean = False
    ''' <summary>
    ''' Holds the names of the files that failed. It grows one slot at a time with ReDim Preserve
    ''' and is indexed by the running merge's failcount.
    ''' </summary>
    Private FailList() As String
    Public WriteGPSChoice As Integer
    Public fileNameForDialog As String
    Public fileGPSLatOld As String
    Public fileGPSLngOld As String 'Old, New 用於表達每個圖片推薦的兩組位置
    Public fileGPSLatNew As String
    Public fileGPSLngNew As String
    ''' <summary>
    ''' Offsets found by SelectTimeZone for the RBLocal1 and RBLocal2 choices. CheckRB copies the
    ''' checked one to frm_main.TimeZoneForFile.
    ''' </summary>
    Private tzLocal1 As Double
    Private tzLocal2 As Double
    Private tzLocalName1 As String
    Private tzLocalName2 As String
    ''' <summary>
    ''' Handshake for the per-file pause: Button1_Click sets it when the user continues, and the
    ''' waiting loop in MergeAuto or MergeBySelect clears it and moves on to the next file.
    ''' </summary>
    Private GoOn As Boolean = False
    Private RBLocalText As String
    ''' <summary>
    ''' Index into filelistall of the file whose time SelectTimeZone uses. It is 0 until a pause
    ''' sets it to the next file.
    ''' </summary>
    Private tzFileIndex As Integer

    ''' <summary>
    ''' Button1's caption selects the action. String0333 starts the run, String0556 resumes after a
    ''' pause, and any other caption (String0334 while running, String0314 when done) either asks to
    ''' cancel or, once MergeDone is set, closes the form. The merge loops call DoEvents, so this
    ''' handler runs while a merge is still inside MergeAuto or MergeBySelect.
    ''' </summary>
    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A custom zone must be picked before starting or continuing. With RBOthers checked and an
        ' empty combo box, the click is ignored.
        If RBOthers.Checked And cboTimeZoneList.Text = "" Then Return
        Application.DoEvents()
        Select Case Button1.Text
            Case My.Resources.String0333
                ' CheckRB runs before the merge so that frm_main.TimeZoneForFile already holds the
                ' chosen zone for the first file.
                CheckRB()
                Label3.Left = 366
                Label3.Text = ""
                Label3.Visible = False
                Timer1.Enabled = False
                Me.Button1.Text = My.Resources.String0334
                If Me.Tag = "" Then
                End If
                ' The main window's menu choice decides between the automatic matcher and the
                ' variant that first checks whether GPSHistory has any rows.
                If frm_main.ts_MergeAuto.Checked Then
                    MergeAuto()
                ElseIf frm_main.ts_MergeSelect.Checked Then
                    MergeBySelect()
                End If
            Case My.Resources.String0556
                Me.Button1.Text = My.Resources.String0334
                ' Releases the waiting loop. CheckRB then applies the zone chosen for the file
                ' about to be processed.
                GoOn = True
                CheckRB()
                Label3.Left = 366
                Label3.Text = ""
                Label3.Visible = False
                Timer1.Enabled = False
                Me.Button1.Text = My.Resources.String0334
            Case Else
                If MergeDone = False Then
                    ' Confirming only sets MergeDone. The running loop sees it at its next file,
                    ' counts the remaining files as failed and finishes through its normal
                    ' summary.
                    If (MsgBox(My.Resources.String0335, vbQuestion + vbYesNo, My.Resources.String0011)) = vbYes Then
                        MergeDone = True
                    End If
                Else
                    ' Reached only after a run has finished or been cancelled. The list is
                    ' disposed, and frm_ImportAlert is disposed only for a blank Tag, before the
                    ' main window is refreshed and focused.
                    lvwBooks.Dispose()
                    If Me.Tag = "" Then
                        frm_ImportAlert.Dispose()
                    End If
                    Me.Tag = ""
                    frm_main.FileDtReset()
                    frm_main.WebToPicturebox()
                    frm_main.Focus()

                    ' Close raises FormClosed, where Mono enables again the windows that
                    ' ShowDialog disabled; Dispose alone leaves them disabled.
                    Close()
                    Dispose()
                End If
        End Select
    End Sub

    Private Sub frm_MergeProcess_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub

    ''' <summary>
    ''' Builds one row per file: the text after the last backslash, the file time, the size in KB,
    ''' and an empty fourth column. The merge loops later use that fourth column, SubItems(3), as
    ''' the status column.
    ''' </summary>
    Private Sub MergeProcess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Me.lvwBooks.Items.Clear()
        If Me.Tag = "Main" Or Me.Tag = "FileTimeFix" Then
            ' Tag "Main", and "FileTimeFix" whose files are that same selection, copies the
            ' selection of frm_main.fileList into filelistall; any other Tag expects the caller
            ' to have filled filelistall and filecountall. Each item's Name
            ' serves as both the file path and the thumbnail key.
            ReDim Preserve filelistall(frm_main.fileList.SelectedItems.Count - 1)
            ' filecountall is set to match because the loops iterate up to it rather than to the
            ' array's length.
            filecountall = frm_main.fileList.SelectedItems.Count
            For i = 0 To frm_main.fileList.SelectedItems.Count - 1
                filelistall(i) = frm_main.fileList.SelectedItems(i).Name
            Next
        End If

        For i = 0 To filecountall - 1
            ' For C:\a\b.jpg, Len is 10 and InStrRev finds the last backslash at position 5, so
            ' Strings.Right keeps the last 5 characters, b.jpg.
            ListViewMakeRow(Me.lvwBooks, Strings.Right(filelistall(i), Len(filelistall(i)) - InStrRev(filelistall(i), "\")), GetFileTime(filelistall(i)), (GetFileSize(filelistall(i)) & " KB"), "")
        Next
    End Sub

    ''' <summary>
    ''' Adds an item with the given title and one subitem per extra argument, in order. Any
    ''' exception is swallowed, so a row can end up missing or short without stopping the load.
    ''' </summary>
    Private Sub ListViewMakeRow(ByVal lvw As ListView, ByVal item_title As String, ByVal ParamArray subitem_titles() As String)
        Try
            Dim lvi As ListViewItem = lvw.Items.Add(item_title)
            For i As Integer = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
                lvi.SubItems.Add(subitem_titles(i))
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes arguments in triples of header text, width and alignment, after clearing the existing
    ''' columns. The argument count must be a multiple of three, or the reads at i + 1 or i + 2 run
    ''' past the end.
    ''' </summary>
    Private Sub ListViewMakeColumnHeaders(ByVal lvw As ListView, ByVal ParamArray header_info() As Object)
        lvw.Columns.Clear()
        For i As Integer = header_info.GetLowerBound(0) To header_info.GetUpperBound(0) Step 3
            lvw.Columns.Add(DirectCast(header_info(i), String), DirectCast(header_info(i + 1), Integer), DirectCast(header_info(i + 2), HorizontalAlignment))
        Next
    End Sub

    ''' <summary>
    ''' With Tag giveFileGPS the run starts at once, with no zone choice, and CheckRB is not called,
    ''' so TimeZoneForFile keeps whatever it held. Otherwise the zone controls are filled and
    ''' Button1 gets the start caption, so the user's first click begins the run.
    ''' </summary>
    Private Sub MergeProcess_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Me.Tag = "giveFileGPS" Then
            Me.Label3.Text = My.Resources.String0337
            Me.Timer1.Enabled = True
            Me.Button1.Text = My.Resources.String0334
            If frm_main.ts_MergeAuto.Checked Then
                MergeAuto()
            ElseIf frm_main.ts_MergeSelect.Checked Then
                MergeBySelect()
            End If
        Else
            ' Each zone is listed by its ToString text. CheckRB later matches that text against a
            ' fresh EnumZones list to find the zone again.
            Dim tzis = TimeZoneInformation.EnumZones
            System.Array.Sort(tzis, New TimeZoneComparer)
            For Each tzi As TimeZoneInformation In tzis
                Dim item As New ToolStripMenuItem(tzi.ToString)
                Me.cboTimeZoneList.Items.Add(tzi.ToString)
            Next
            ' The combo box stays disabled unless RBOthers is already checked.
            ' RBOthers_CheckedChanged handles later changes.
            If Me.RBOthers.Checked Then Me.cboTimeZoneList.Enabled = True
            Me.RBHome.Text = Me.RBHome.Text & CurrentTimeZoneName
            Me.RBOthers.Visible = True
            Me.cboTimeZoneList.Visible = True
            Dim tmp As String = Me.RBLocal1.Text
            Me.Button1.Text = My.Resources.String0333
            ' intTimeZoneType 0 preselects the home zone; any other value preselects the first
            ' local zone. SelectTimeZone may still fall back to RBHome if RBLocal1 ends up hidden.
            If intTimeZoneType = 0 Then Me.RBHome.Checked = True Else Me.RBLocal1.Checked = True
            Me.RBHome.Visible = True
            Me.RBLocal1.Visible = True
            Me.CheckBox1.Visible = True
            Me.Label3.Text = My.Resources.String0336
            Me.Timer1.Enabled = True
            ' tzFileIndex is still 0 here, so the local zones offered come from the first file's
            ' time.
            SelectTimeZone()
        End If
    End Sub

    ''' <summary>
    ''' For each file, the loop reads the import record and fails the file if it has no time.
    ''' Otherwise addFiledataToGPSDataAuto locates the file, either from track history when no
    ''' coordinate is stored or from the stored X/Y. The loop then records success or one of two
    ''' failures. j counts successes and failcount counts failures. The status column, and for a
    ''' non-blank Tag the main window's thumbnail, are updated for each file.
    ''' </summary>
    Private Sub MergeAuto()
        Dim i, j, failcount As Integer

        Dim tmpPath, tmpPath1, tmpPath2 As String
        Dim getXY As Boolean
        Dim dt1 As DateTime
        Dim tmpDt As System.Data.DataTable
        Dim tmpstr As String
        failcount = 0
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = filecountall
        Me.UseWaitCursor = True
        Application.DoEvents()
        Dim sqlstr As String
        Dim successed As Boolean = True
        Dim timemodify, imported, gpslink As Integer
        Dim Ilat, ilng As Double

        For i = 0 To filecountall - 1
            If MergeDone = False Then
                tmpstr = Strings.Right(filelistall(i), Len(filelistall(i)) - InStrRev(filelistall(i), "\"))
                ' Only one row is highlighted at a time, so the previous row is deselected before
                ' the current one is selected.
                If i <> 0 Then
                    lvwBooks.Items(i - 1).Selected = False
                End If
                ' With GPSHistoryChoice 0, SelectedGPSHistoryType is reset for each file, so a 5
                ' left by the previous file does not mark this one as outside the area.
                If frm_main.GPSHistoryChoice = 0 Then
                    '按照地圖當中點擊查詢結果第一個來顯示位置
                    frm_main.SelectedGPSHistoryType = 0 'reset to 0
                End If
                lvwBooks.Items(i).EnsureVisible()
                lvwBooks.Items(i).Focused = True
                lvwBooks.Items(i).Selected = True
                ' SubItems(3) is the empty status column made by MergeProcess_Load. It shows the
                ' in-progress text until the outcome replaces it.
                lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0337
                Application.DoEvents()
                '增加 Begin
                Dim useridL, filenameL, resultL As String
                useridL = ""
                filenameL = ""
                '增加 End

                If Not Me.Tag = "" Then
                    ' With a non-blank Tag, Pname becomes the file's parent folder name:
                    ' C:\x\P01\a.jpg is cut to C:\x\P01 and then to P01. With a blank Tag, the
                    ' existing Pname is used for every file.
                    Pname = filelistall(i)
                    Pname = Strings.Left(Pname, Pname.LastIndexOf("\"c))
                    Pname = Pname.Substring(Pname.LastIndexOf("\"c) + 1)
                End If
                ' Single quotes in both values are doubled so that they stay inside the SQL string
                ' literals.
                sqlstr = "select * from ImportFileRec where PID='" & Replace(Pname, "'", "''") & "' and Filename='" & Replace(tmpstr, "'", "''") & "'"
                Dim dt As System.Data.DataTable = UDB_ExecuteSQL(sqlstr)
                ' Icon flags: timemodify is 2 when the record's time was modified, 1 when it only
                ' has a time, and 0 otherwise. imported is 1 for a file not marked as the user's
                ' own, and gpslink is 1 when the file is already linked. All three stay 0 when no
                ' record is found.
                timemodify = 0 : imported = 0 : gpslink = 0
                ' Nothing leaves dt1 at DateTime's minimum, year 1. The check below uses that to
                ' detect a missing record or a null Filetime.
                dt1 = Nothing
                If dt.Rows.Count > 0 Then

                    If Not dt.Rows(0)("Filetime") Is DBNull.Value Then dt1 = CDate(dt.Rows(0)("Filetime"))
                    If dt.Rows(0)("IfTimeModify") = True Then
                        timemodify = 2
                    ElseIf Not dt.Rows(0)("FileTime") Is DBNull.Value Then
                        timemodify = 1
                    End If

                    If Not dt.Rows(0)("myOwnFile") = True Then imported = 1
                    If dt.Rows(0)("IfGPSLink") = True Then gpslink = 1
                End If

                ' A file without a time cannot be matched against track history, so it fails
                ' before any coordinate is examined.
                If dt1.Year = 1 Then
                    'cannot catch file time
                    lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0338
                    Application.DoEvents()
                    ' On failure, the name is appended to FailList and the thumbnail is rebuilt
                    ' with state 0.
                    ReDim Preserve FailList(failcount)
                    FailList(failcount) = tmpstr
                    failcount = failcount + 1
                    If Not Me.Tag = "" Then
                        ' The thumbnail is replaced by removing the image stored under the file's
                        ' full path, adding it again with the new flags, and reassigning ImageKey
                        ' so the list item shows the new image.
                        frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                        frm_main.AddImages(filelistall(i), 0, timemodify, imported, gpslink)
                        frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                    End If
                Else
                    Dim x1, y1 As Double
                    ' These defaults make the test below true only when no X value was read. A
                    ' real coordinate within ±90 and ±180 cannot exceed both 90 and 180.
                    x1 = 100
                    y1 = 200
                    If dt.Rows.Count > 0 Then
                        If Not dt.Rows(0)("X") Is DBNull.Value Then
                            ' Column X goes into y1 and column Y into x1. The stored-coordinate
                            ' branch passes y1 first to addFiledataToGPSDataAuto, so the X value
                            ' keeps the first argument position.
                            y1 = dt.Rows(0)("X")
                            x1 = dt.Rows(0)("Y")
                        End If
                    End If
                    ' With no stored coordinate, empty strings are passed so the position comes
                    ' from track history. The code afterwards treats getXYResult False as no
                    ' position found and SelectedGPSHistoryType 5 as outside the area.
                    If x1 > 90 And y1 > 180 Then
                        successed = True
                        frm_main.filePath = filelistall(i)
                        ' getXYResult is set True first so that only addFiledataToGPSDataAuto can
                        ' turn it False for this file.
                        frm_main.getXYResult = True

                        frm_main.addFiledataToGPSDataAuto(dt, "", "", True)

                        Application.DoEvents()
                        If frm_main.getXYResult = False Then
                            lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0338
                            'Case cannot catch geo information
                            Application.DoEvents()
                            ReDim Preserve FailList(failcount)
                            FailList(failcount) = tmpstr
                            failcount = failcount + 1
                            gpslink = 0
                            If Not Me.Tag = "" Then
                                frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                frm_main.AddImages(filelistall(i), 0, timemodify, imported, gpslink)
                                frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                            End If

                        Else
                            If frm_main.SelectedGPSHistoryType = 5 Then
                                lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0339
                                'case outside area
                                Application.DoEvents()
                                ReDim Preserve FailList(failcount)
                                FailList(failcount) = tmpstr
                                failcount = failcount + 1
                                If Not Me.Tag = "" Then
                                    frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                    frm_main.AddImages(filelistall(i), 0, timemodify, imported, gpslink)
                                    frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                                End If
                            Else
                                ' On success, j is incremented and the thumbnail is rebuilt with
                                ' state 2 and gpslink 1.
                                lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0340
                                j = j + 1
                                gpslink = 1
                                'Case is fine, so far
                                If Not Me.Tag = "" Then
                                    frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                    frm_main.AddImages(filelistall(i), 2, timemodify, imported, gpslink)
                                    frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                                End If
                            End If
                        End If
                    Else
                        'check what case 
                        'case is fine, so far
                        frm_main.filePath = filelistall(i)
                        frm_main.getXYResult = True

                        ' With a stored coordinate, only SelectedGPSHistoryType decides the
                        ' outcome. getXYResult is not read in this branch.
                        frm_main.addFiledataToGPSDataAuto(dt, y1, x1, True)

                        Application.DoEvents()
                        If frm_main.SelectedGPSHistoryType = 5 Then
                            lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0339

                            'case outside area
                            Application.DoEvents()
                            ReDim Preserve FailList(failcount)
                            FailList(failcount) = tmpstr
                            failcount = failcount + 1
                            If Not Me.Tag = "" Then
                                frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                frm_main.AddImages(filelistall(i), 0, timemodify, imported, gpslink)
                                frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                            End If
                        Else
                            lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0340
                            j = j + 1
                            gpslink = 1
                            'case is fine, so far
                            If Not Me.Tag = "" Then
                                frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                frm_main.AddImages(filelistall(i), 2, timemodify, imported, gpslink)
                                frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                            End If
                        End If
                    End If
                End If

                '增加 Begin
                If useridL <> "" And filenameL <> "" Then
                    tmpPath = Application.StartupPath & "\User\" & UserID & "\File\" & Pname & "\plrs.ini"
                    SetINIKey(tmpstr, "lat", useridL, tmpPath)
                    SetINIKey(tmpstr, "lng", filenameL, tmpPath)
                End If
                '增加 End

                ProgressBar1.Value = i + 1
                ' Unless CheckBox1 is checked, the loop pauses after every file except the last.
                ' Button1 switches to the continue caption, and SelectTimeZone offers zones for
                ' the next file's time. The loop then spins on DoEvents until Button1_Click sets
                ' GoOn.
                Application.DoEvents()
                If Not CheckBox1.Checked = True Then
                    If i < filecountall - 1 Then
                        Me.UseWaitCursor = False '取消沙漏
                        Me.Button1.Text = My.Resources.String0556
                        Label3.Text = My.Resources.String0557
                        tzFileIndex = i + 1
                        SelectTimeZone()
                        While (True)
                            Application.DoEvents()
                            If GoOn = True Then
                                Me.UseWaitCursor = True '顯示沙漏
                                GoOn = False
                                Exit While
                            End If
                        End While
                    End If
                End If
            Else
                ' After a cancel, every file not counted as a success is reported as failed, so j
                ' plus failcount still equals filecountall.
                failcount = filecountall - j
                ProgressBar1.Visible = False
                Exit For
            End If
        Next
        '讓原先的 GPSHistory 顯示回來
        frm_main.drawTrack = False
        Try
            frm_main.showGPSHistory()
        Catch ex As Exception

        End Try
        frm_main.drawTrack = True

        ' Shared lookup state on frm_main is cleared so that later use does not pick up this run's
        ' history choice, selected history or file time.
        frm_main.GPSHistoryChoice = 0
        frm_main.fileList.Refresh()
        frm_main.SelectedGPSHistory = Nothing
        frm_main.FileTimeForGetGPSHistory = Nothing

        ' The zone options are hidden because no more files need a zone.
        RBHome.Visible = False
        RBLocal1.Visible = False
        RBLocal2.Visible = False
        RBOthers.Visible = False
        cboTimeZoneList.Visible = False

        ' The summary joins resource texts with the total, the success count j and failcount. For
        ' 10 files with 7 successes, it shows 10, 7 and 3.
        Label2.Text = My.Resources.String0341 & filecountall & My.Resources.String0342 & j & My.Resources.String0343 & failcount & My.Resources.String0344
        Label3.Text = My.Resources.String0345
        Me.Label3.Top = 395
        Me.Timer1.Enabled = True
        If failcount > 0 Then
        End If
        ' MergeDone together with the String0314 caption makes the next Button1 click take the
        ' close path.
        MergeDone = True

        Button1.Text = My.Resources.String0314
        Button1.Enabled = True
        Me.UseWaitCursor = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Follows the same per-file flow and pause as MergeAuto, with these differences. The record's
    ''' file time goes to frm_main.FileTimeForGetGPSHistory before matching. A file with no stored
    ''' coordinate is matched only if GPSHistory has at least one row. A failed lookup is split by
    ''' SelectedGPSHistoryType into outside-area and no-position. A stored coordinate fails only
    ''' when both type 5 and getXYResult False are reported.
    ''' </summary>
    Private Sub MergeBySelect()

        Dim i, j, failcount As Integer
        Dim tmpPath, tmpPath1, tmpPath2 As String
        Dim getXY As Boolean
        Dim dt1 As DateTime
        Dim tmpstr As String
        Dim tmpDt As System.Data.DataTable
        failcount = 0
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = filecountall
        Me.UseWaitCursor = True
        Application.DoEvents()
        Dim sqlstr As String
        Dim successed As Boolean = True
        Dim timemodify, imported, gpslink As Integer
        Dim Ilat, ilng As Double

        For i = 0 To filecountall - 1
            If MergeDone = False Then
                tmpstr = Strings.Right(filelistall(i), Len(filelistall(i)) - InStrRev(filelistall(i), "\"))
                If i <> 0 Then
                    lvwBooks.Items(i - 1).Selected = False
                End If
                If frm_main.GPSHistoryChoice = 0 Then
                    '按照地圖當中點擊查詢結果第一個來顯示位置
                    frm_main.SelectedGPSHistoryType = 0 'reset to 0
                End If
                lvwBooks.Items(i).EnsureVisible()
                lvwBooks.Items(i).Focused = True
                lvwBooks.Items(i).Selected = True
                lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0337
                Application.DoEvents()

                '增加 Begin
                Dim useridL, filenameL, resultL As String
                useridL = ""
                filenameL = ""
                '增加 End

                If Not Me.Tag = "" Then
                    Pname = filelistall(i)
                    Pname = Strings.Left(Pname, Pname.LastIndexOf("\"c))
                    Pname = Pname.Substring(Pname.LastIndexOf("\"c) + 1)
                End If
                sqlstr = "select * from ImportFileRec where PID='" & Replace(Pname, "'", "''") & "' and Filename='" & Replace(tmpstr, "'", "''") & "'"
                Dim dt As System.Data.DataTable = UDB_ExecuteSQL(sqlstr)
                timemodify = 0 : imported = 0 : gpslink = 0
                dt1 = Nothing

                If dt.Rows.Count > 0 Then
                    If Not dt.Rows(0)("Filetime") Is DBNull.Value Then dt1 = CDate(dt.Rows(0)("Filetime"))
                    ' Set only when a record exists. Otherwise it keeps the previous file's value
                    ' until it is cleared after the loop.
                    frm_main.FileTimeForGetGPSHistory = dt1
                    If dt.Rows(0)("IfTimeModify") = True Then
                        timemodify = 2
                    ElseIf Not dt.Rows(0)("FileTime") Is DBNull.Value Then
                        timemodify = 1
                    End If

                    If Not dt.Rows(0)("myOwnFile") = True Then imported = 1
                    If dt.Rows(0)("IfGPSLink") = True Then gpslink = 1
                End If

                If dt1.Year = 1 Then
                    'cannot catch file time
                    lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0338
                    Application.DoEvents()
                    ReDim Preserve FailList(failcount)
                    FailList(failcount) = tmpstr
                    failcount = failcount + 1
                    If Not Me.Tag = "" Then
                        frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                        frm_main.AddImages(filelistall(i), 0, timemodify, imported, gpslink)
                        frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                    End If
                Else
                    Dim x1, y1 As Double
                    x1 = 100
                    y1 = 200
                    If dt.Rows.Count > 0 Then
                        If Not dt.Rows(0)("X") Is DBNull.Value Then
                            y1 = dt.Rows(0)("X")
                            x1 = dt.Rows(0)("Y")
                        End If
                    End If
                    If x1 > 90 And y1 > 180 Then
                        successed = True
                        frm_main.filePath = filelistall(i)
                        frm_main.getXYResult = True
                        ' limit 1 fetches at most one row, only to test whether any track history
                        ' exists. With none, getXYResult is set False without calling the matcher.
                        Dim DT2 As DataTable = UDB_ExecuteSQL("select * from GPSHistory limit 1")
                        If DT2.Rows.Count > 0 Then
                            frm_main.addFiledataToGPSDataAuto(dt, "", "", True)
                        Else
                            frm_main.getXYResult = False
                        End If
                        Application.DoEvents()
                        ' Failure here is split by type: 5 is reported as outside the area, and
                        ' anything else as no position, with gpslink cleared.
                        If frm_main.getXYResult = False Then
                            '判別是會顯示選地圖; selecgpshistory = 5;

                            If frm_main.SelectedGPSHistoryType = 5 Then
                                lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0339
                                'case outside area
                                Application.DoEvents()
                                ReDim Preserve FailList(failcount)
                                FailList(failcount) = tmpstr
                                failcount = failcount + 1
                                If Not Me.Tag = "" Then
                                    frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                    frm_main.AddImages(filelistall(i), 0, timemodify, imported, gpslink)
                                    frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                                End If
                            Else
                                'Case cannot catch geo information
                                lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0338
                                Application.DoEvents()
                                ReDim Preserve FailList(failcount)
                                FailList(failcount) = tmpstr
                                failcount = failcount + 1
                                gpslink = 0
                                If Not Me.Tag = "" Then
                                    frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                    frm_main.AddImages(filelistall(i), 0, timemodify, imported, gpslink)
                                    frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                                End If
                            End If
                        Else
                            lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0340
                            j = j + 1
                            gpslink = 1
                            'Case is fine, so far
                            If Not Me.Tag = "" Then
                                frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                frm_main.AddImages(filelistall(i), 2, timemodify, imported, gpslink)
                                frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                            End If
                        End If
                    Else
                        'check what case 
                        'case is fine, so far
                        frm_main.filePath = filelistall(i)
                        frm_main.getXYResult = True

                        frm_main.addFiledataToGPSDataAuto(dt, y1, x1, True)

                        Application.DoEvents()
                        ' Both conditions must hold for failure here, whereas MergeAuto fails on
                        ' type 5 alone.
                        If frm_main.SelectedGPSHistoryType = 5 And frm_main.getXYResult = False Then
                            lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0339
                            'case outside area
                            Application.DoEvents()
                            ReDim Preserve FailList(failcount)
                            FailList(failcount) = tmpstr
                            failcount = failcount + 1
                            If Not Me.Tag = "" Then
                                frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                frm_main.AddImages(filelistall(i), 0, timemodify, imported, gpslink)
                                frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                            End If
                        Else
                            ' This success case shows String0346 rather than String0340.
                            lvwBooks.Items(i).SubItems(3).Text = My.Resources.String0346
                            j = j + 1
                            gpslink = 1
                            'case is fine, so far
                            If Not (Me.Tag = "" Or Me.Tag = "giveFileGPS") Then
                                ' This success case skips the thumbnail rebuild for Tag
                                ' giveFileGPS, while every other outcome rebuilds it for any
                                ' non-blank Tag.
                                frm_main.IconsBig.Images.RemoveByKey(filelistall(i))
                                frm_main.AddImages(filelistall(i), 2, timemodify, imported, gpslink)
                                frm_main.fileList.Items(filelistall(i)).ImageKey = filelistall(i)
                            End If
                        End If
                    End If
                End If

                '增加 Begin
                If useridL <> "" And filenameL <> "" Then
                    tmpPath = Application.StartupPath & "\User\" & UserID & "\File\" & Pname & "\plrs.ini"
                    SetINIKey(tmpstr, "lat", useridL, tmpPath)
                    SetINIKey(tmpstr, "lng", filenameL, tmpPath)
                End If
                '增加 End

                ProgressBar1.Value = i + 1
                Application.DoEvents()
                If Not CheckBox1.Checked = True Then
                    If i < filecountall - 1 Then
                        Me.UseWaitCursor = False '取消沙漏
                        Me.Button1.Text = My.Resources.String0556
                        Label3.Text = My.Resources.String0557
                        tzFileIndex = i + 1
                        SelectTimeZone()
                        While (True)
                            Application.DoEvents()
                            If GoOn = True Then
                                Me.UseWaitCursor = True '顯示沙漏
                                GoOn = False
                                Exit While
                            End If
                        End While
                    End If
                End If
            Else
                failcount = filecountall - j
                ProgressBar1.Visible = False
                Exit For
            End If
        Next

        '讓原先的 GPSHistory 顯示回來
        Try
            ' Unlike MergeAuto, drawTrack is not toggled around this redraw, and resetFileData is
            ' called afterwards.
            frm_main.showGPSHistory()
        Catch ex As Exception

        End Try

        frm_main.GPSHistoryChoice = 0
        frm_main.resetFileData()
        frm_main.fileList.Refresh()
        frm_main.SelectedGPSHistory = Nothing
        frm_main.FileTimeForGetGPSHistory = Nothing

        RBHome.Visible = False
        RBLocal1.Visible = False
        RBLocal2.Visible = False
        RBOthers.Visible = False
        cboTimeZoneList.Visible = False

        Label2.Text = My.Resources.String0341 & filecountall & My.Resources.String0342 & j & My.Resources.String0343 & failcount & My.Resources.String0344
        Label3.Text = My.Resources.String0345
        Me.Label3.Top = 360
        Me.Timer1.Enabled = True
        If failcount > 0 Then
        End If
        MergeDone = True

        Button1.Text = My.Resources.String0314
        Button1.Enabled = True
        Me.UseWaitCursor = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each tick toggles Label3, so the prompt blinks while Timer1 is enabled.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Label3.Visible = True Then
            Label3.Visible = False
        Else
            Label3.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The combo box is usable only with RBOthers checked, which pairs with the empty-text guard at
    ''' the top of Button1_Click.
    ''' </summary>
    Private Sub RBOthers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBOthers.CheckedChanged
        If RBOthers.Checked Then
            Me.cboTimeZoneList.Enabled = True
        Else
            Me.cboTimeZoneList.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Offers up to two zones taken from track records that start or end within 12 hours either
    ''' side of the current file's time. RBLocal1 gets the first zone that differs from
    ''' dblLocalTimeZone, and RBLocal2 the next zone that differs from RBLocal1. Rows with an empty
    ''' zone name are passed over.
    ''' </summary>
    Private Sub SelectTimeZone()
        ' tzFileIndex selects the file, and its time text must convert with CDate.
        Dim d As DateTime = CDate(GetFileTime(filelistall(tzFileIndex)))
        Dim dt As DataTable
        Dim tmpstr As String = "select startTime,endTime,TimeZone,TimeZoneName,TZstdName, GPSID from GPSHistory"
        Dim tmp, tmp2 As Integer

        ' The window runs 12 hours either side of the file time, in the sortable "s" format. For a
        ' file taken at 14:00, it spans 02:00 that day to 02:00 the next day. A track qualifies if
        ' its start or its end falls inside the window, ends included.
        tmpstr = tmpstr & " where  (StartRecTime between '" & d.AddHours(-12).ToString("s") & "' And " &
                    "'" & d.AddHours(12).ToString("s") & "') Or " &
                    "(EndRecTime between '" & d.AddHours(-12).ToString("s") & "' And '" & d.AddHours(12).ToString("s") & "')"

        dt = UDB_ExecuteSQL(tmpstr)

        ' Both local options are hidden first, so an option found for an earlier file does not
        ' stay on screen when the new window has no match.
        Me.RBLocal1.Visible = False
        Me.RBLocal2.Visible = False
        If dt.Rows.Count > 0 Then
            ' If no row qualifies, the For leaves tmp equal to Rows.Count, so the second search is
            ' skipped. tzLocal1 then holds the last row's zone, but RBLocal1 stays hidden.
            For tmp = 0 To dt.Rows.Count - 1
                tzLocal1 = dt.Rows(tmp)("TimeZone")
                tzLocalName1 = dt.Rows(tmp)("TimeZoneName")
                If tzLocal1 <> dblLocalTimeZone And tzLocalName1 <> "" Then
                    RBLocal1.Text = RBLocalText + tzLocalName1
                    Me.RBLocal1.Top = RBHome.Top + 20
                    Me.RBLocal1.Visible = True
                    Exit For
                End If
            Next
            ' The second zone is compared with tzLocal1, not with dblLocalTimeZone. With rows of
            ' zones 8, 9, 8, 10 and a home zone of 8, RBLocal1 gets 9 from row 1 and RBLocal2 gets
            ' 8 from row 2.
            If dt.Rows.Count > tmp + 1 Then
                For tmp2 = tmp + 1 To dt.Rows.Count - 1
                    tzLocal2 = dt.Rows(tmp2)("TimeZone")
                    tzLocalName2 = dt.Rows(tmp2)("TimeZoneName")
                    If tzLocal2 <> tzLocal1 And tzLocalName2 <> "" Then
                        RBLocal2.Text = RBLocalText + tzLocalName2
                        Me.RBLocal2.Top = RBLocal1.Top + 20
                        Me.RBLocal2.Visible = True
                        Exit For
                    End If
                Next
            End If
        End If

        ' RBOthers and the combo box move 20 pixels below the lowest visible option, and each
        ' option sits 20 pixels below the one above it.
        If RBLocal1.Visible Then
            If RBLocal2.Visible Then
                RBOthers.Top = RBLocal2.Top + 20
                cboTimeZoneList.Top = RBLocal2.Top + 20
            Else
                RBOthers.Top = RBLocal1.Top + 20
                cboTimeZoneList.Top = RBLocal1.Top + 20
            End If
        Else
            RBOthers.Top = RBHome.Top + 20
            cboTimeZoneList.Top = RBHome.Top + 20
        End If
        ' A hidden local option must not stay selected, so the choice falls back to RBHome.
        If (RBLocal1.Checked And Not RBLocal1.Visible) Or (RBLocal2.Checked And Not RBLocal2.Visible) Then RBHome.Checked = True
        Me.Label3.Left = 400
        Me.Label3.Visible = True
        Me.Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Turns the checked option into frm_main.TimeZoneForFile in hours. SelTimeZone is set only for
    ''' the home and custom choices; the local choices leave it as it was.
    ''' </summary>
    Private Sub CheckRB()
        Dim tz() As TimeZoneInformation

        If RBHome.Checked Then
            frm_main.TimeZoneForFile = CurrentTimeZone
            SelTimeZone = CurrentStdTZName
        ElseIf RBLocal1.Checked Then
            frm_main.TimeZoneForFile = tzLocal1
        ElseIf RBLocal2.Checked Then
            frm_main.TimeZoneForFile = tzLocal2
        ElseIf RBOthers.Checked Then
            tz = TimeZoneInformation.EnumZones
            For Each zone As TimeZoneInformation In tz
                ' The zone is found again by comparing its ToString with the combo text filled in
                ' MergeProcess_Shown. If nothing matches, TimeZoneForFile keeps its previous
                ' value.
                If zone.ToString = cboTimeZoneList.Text Then
                    ' StandardBias is divided by 60 and negated, so a StandardBias of -480 gives
                    ' 8.
                    frm_main.TimeZoneForFile = -zone.StandardBias / 60
                    SelTimeZone = zone.StandardName
                    Exit For
                End If
            Next
        End If

    End Sub
End Class
