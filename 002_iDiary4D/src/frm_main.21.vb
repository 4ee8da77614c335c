' Handles the main form's menu, toolbar and popup commands. These commands delete selected GPS
' tracks along with their points, flag marks and file links, switch the file-list filter, select
' photos by camera make, and open other forms. A track delete first unlinks every imported file
' whose GPS point falls in the track's time range and rebuilds that file's icon. It then deletes
' the points, flag marks, history rows and link rows, and finally redraws the map. Each filter
' command stores a DisplayMode value in form state and reruns the listing routine for the active
' tree tab. Application.DoEvents calls keep the window responsive during the long loops.
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "TreeView&PopupMenu"
#Region "Menu"
    '----------------------------------- Click Delete GPS Data Function ----------------------------------------------------------------------------
    Private Sub ts_DelGPSData_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_DelGPSData.Click, btnDelGPSData.Click, g_DelGPSData.Click
        ' Nothing is deleted unless EndEdit returns True.
        If EndEdit() = False Then Exit Sub
        Dim GPSDataTable, FileTable As DataTable
        Dim EndTime, StartTime As DateTime
        Dim DataTableNo, CountSame As Integer
        Dim fileName As String
        Dim GPSFile, TimeFile, modifyFile, myOwnFile, ifGPSLdFile As Integer
        Dim StartDay, EndDay, Key, ThumbsPath As String
        Dim selindex As Integer

        ' Without a selection there is no track to read times from, and the SelectedItems(0)
        ' lookups below would fail.
        If ListViewGPSData.SelectedItems.Count = 0 Then '确认是否选择
            MsgBox(My.Resources.String0205, MsgBoxStyle.Exclamation, My.Resources.String0028)
            Exit Sub
        End If
        selindex = 0
        GPSDataTable = New DataTable : FileTable = New DataTable
        Me.UseWaitCursor = True
        Application.DoEvents()
        ' selindex is reused as the loop counter in both branches, so this value is overwritten
        ' before it is read.
        selindex = ListViewGPSData.SelectedItems(0).Index
        ' All deletes run only after a Yes answer; on No, control falls through to the cleanup
        ' that restores the UI and redraws the map.
        If MsgBox(My.Resources.String0206 & vbCrLf & My.Resources.String0207, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0208) = MsgBoxResult.Yes Then
            Me.ProgressBar2.Visible = True
            ListViewGPSData.Enabled = False
            ' Checks whether the selected rows are adjacent: the first and last selected indices
            ' must span exactly Count rows. Indices 3,4,5 give 5-3+1=3, equal to Count, so one
            ' range covers them all. Indices 3,5 give 3, not 2, so each track is handled
            ' separately.
            If (ListViewGPSData.SelectedItems(ListViewGPSData.SelectedItems.Count - 1).Index - ListViewGPSData.SelectedItems(0).Index + 1) = ListViewGPSData.SelectedItems.Count Then
                '查询所有被选中的GPS Track对应Photo数据 其所对应的GPSDataX表是否一致
                sql1 = "select * from GPSHistory where GPSID=" + ListViewGPSData.SelectedItems(0).Name
                GPSDataTable = UDB_ExecuteSQL(sql1)
                ' Row 0 must exist; a selected name with no GPSHistory row throws here. The range
                ' starts at the first selected track's StartRecTime and ends at the last selected
                ' track's EndRecTime.
                StartTime = GPSDataTable.Rows(0).Item("StartRecTime")
                sql1 = "select * from GPSHistory where GPSID=" + ListViewGPSData.SelectedItems(ListViewGPSData.SelectedItems.Count - 1).Name
                GPSDataTable = UDB_ExecuteSQL(sql1)
                EndTime = GPSDataTable.Rows(0).Item("EndRecTime")
                ' The sortable "s" format begins with the four-digit year, so these four
                ' characters pick the year that is appended to GPSData to name that year's table.
                StartDay = StartTime.ToString("s").Substring(0, 4)
                EndDay = EndTime.ToString("s").Substring(0, 4)
                ' Joins the points inside the time range to ImportFileRec on FileName and PID,
                ' giving one row per point linked to an imported file, together with that file's
                ' flags.
                sql2 = "select * from GPSData" & StartDay & ",ImportFileRec where GPSData" & StartDay & ".GPSTime>='" + StartTime.ToString("s") + "' and GPSData" & StartDay & ".GPSTime<='" + EndTime.ToString("s") + "' and GPSData" & StartDay & ".FileName=ImportFileRec.FileName and GPSData" & StartDay & ".PID=ImportFileRec.PID "
                ' A range crossing into another year is queried through the GPSData view, which
                ' joins every year's table.
                If StartDay <> EndDay Then sql2 = sql2.Replace("GPSData" + StartDay, "GPSData")
                FileTable = UDB_ExecuteSQL(sql2)
                '--------------删除每一张链接对象-------------------------------
                DataTableNo = (FileTable.Rows.Count - 1) / 20 + 1
                ' Reserves one step per file row, two starting steps and four per batch. For 45
                ' rows that is 44+2+12=58, and the value starts at 2.
                Me.ProgressBar2.Maximum = FileTable.Rows.Count - 1 + 2 + DataTableNo * 4
                Me.ProgressBar2.Minimum = 0
                Me.ProgressBar2.Value = 2
                For selindex = 0 To FileTable.Rows.Count - 1
                    Application.DoEvents()
                    ' The flags are reset for every row so one file's state cannot carry into the
                    ' next file's icon.
                    TimeFile = 0 : modifyFile = 0 : myOwnFile = 0 : ifGPSLdFile = 0
                    If selindex <= FileTable.Rows.Count Then
                        ' modifyFile becomes 2 for an edited GPS position, 1 when X1 and Y1 are
                        ' both present and non-zero, and otherwise 0. TimeFile follows the same
                        ' pattern with IfTimeModify and FileTime. All the flags go to AddImages to
                        ' rebuild the icon.
                        If FileTable.Rows(selindex).Item("IfGPSModify") = True Then
                            modifyFile = 2
                        Else
                            ' Both DBNull tests come before the numeric comparison, because
                            ' comparing DBNull with 0 would throw.
                            If FileTable.Rows(selindex).Item("X1") IsNot DBNull.Value And FileTable.Rows(selindex).Item("Y1") IsNot DBNull.Value Then
                                If FileTable.Rows(selindex).Item("X1") <> 0 And FileTable.Rows(selindex).Item("Y1") <> 0 Then modifyFile = 1
                            End If
                        End If

                        If FileTable.Rows(selindex).Item("IfTimeModify") = True Then
                            TimeFile = 2
                        Else
                            If FileTable.Rows(selindex).Item("FileTime") IsNot DBNull.Value Then TimeFile = 1
                        End If

                        ' myOwnFile is 1 whenever the column is not True.
                        If Not FileTable.Rows(selindex).Item("myOwnFile") = True Then
                            myOwnFile = 1
                        End If

                        ' Unlinks the file from its track. Apostrophes in PID and FileName are
                        ' doubled so names containing one do not break the SQL literals.
                        sql2 = "update ImportFileRec set MergeLevel = null, ifGPSLink=0, GPSID = null where PID=" & "'" & FileTable.Rows(selindex).Item("PID").ToString().Replace("'", "''") & "' and FileName='" & FileTable.Rows(selindex).Item("FileName").ToString().Replace("'", "''") & "'"
                        UDB_ExecuteSQL(sql2)
                        ' This full path is the key for both the image list entry and the list
                        ' item. Removing the image and re-adding it under the same key swaps the
                        ' icon shown for the file.
                        fileName = Application.StartupPath & "\User\" & UserID & "\File\" & FileTable.Rows(selindex).Item("PID") & "\" & FileTable.Rows(selindex).Item("FileName")
                        IconsBig.Images.RemoveByKey(fileName)
                        AddImages(fileName, modifyFile, TimeFile, myOwnFile, ifGPSLdFile)
                        ' The file may not be shown in fileList; the failed lookup is logged
                        ' through collectErr under "main_041" instead of ending the delete.
                        Try
                            Me.fileList.Items.Item(fileName).ImageKey = fileName
                        Catch ex As Exception
                            Dim errstack As String = ex.StackTrace + vbCrLf
                            Dim ErrorMessage As String = ex.Message
                            Dim ModuleName As String = "main_041"
                            Call collectErr(errstack, ErrorMessage, ModuleName)
                        End Try
                        ' Every progress step is clamped: if the new value would exceed Maximum it
                        ' stays unchanged, because setting Value above Maximum throws.
                        Me.ProgressBar2.Value = IIf(Me.ProgressBar2.Value + 1 > Me.ProgressBar2.Maximum, Me.ProgressBar2.Value, Me.ProgressBar2.Value + 1)
                    End If
                Next
                Me.fileList.Refresh() : Application.DoEvents()

                ' Across years the delete goes through the GPSData view, whose trigger deletes from
                ' each year's table.
                sql2 = "delete from GPSData" + StartDay & " where GPSTime>='" + StartTime.ToString("s") & "' and GPSTime<='" + EndTime.ToString("s") & "';" & vbCrLf
                If StartDay <> EndDay Then sql2 = sql2.Replace("GPSData" + StartDay, "GPSData")
                UDB_ExecuteSQL(sql2)

                ' Flag marks are removed by time range alone, over the same span as the deleted
                ' points.
                sql2 = "delete from FlagMark where GPSTime>='" + StartTime.ToString("s") & "' and GPSTime<='" + EndTime.ToString("s") & "'"
                ' The progress bar advances by DataTableNo here and again on the next line.
                UDB_ExecuteSQL(sql2) : Me.ProgressBar2.Value = IIf(Me.ProgressBar2.Value + DataTableNo > Me.ProgressBar2.Maximum, Me.ProgressBar2.Value, Me.ProgressBar2.Value + DataTableNo)
                Me.ProgressBar2.Value = IIf(Me.ProgressBar2.Value + DataTableNo > Me.ProgressBar2.Maximum, Me.ProgressBar2.Value, Me.ProgressBar2.Value + DataTableNo)

                '------------------删除多个GPSHistory中的GPS轨迹纪录---------------------------------
                Key = "" : CountSame = 0
                For selindex = 0 To ListViewGPSData.SelectedItems.Count - 1
                    Application.DoEvents()
                    Key = Key & "GPSID=" + ListViewGPSData.SelectedItems(selindex).Name & " OR "

                    ' Removes the track's "name;" entry from focusTrack so the deleted track is no
                    ' longer listed there.
                    If InStr(focusTrack, ListViewGPSData.SelectedItems(selindex).Name) <> 0 Then focusTrack = focusTrack.Replace(ListViewGPSData.SelectedItems(selindex).Name & ";", "")
                    ' Flushes when more than 900 clauses have gathered or at the last item, which
                    ' keeps each WHERE clause bounded. CountSame is tested before it is
                    ' incremented, so the first flush happens at index 901 with 902 clauses, and
                    ' later batches hold 901.
                    If CountSame > 900 Or selindex = ListViewGPSData.SelectedItems.Count - 1 Then
                        If Key <> "" Then
                            ' Drops the trailing " OR ", which is four characters.
                            Key = Microsoft.VisualBasic.Left(Key, Len(Key) - 4)
                            sql1 = "delete from GPSHistory where " & Key
                            UDB_ExecuteSQL(sql1) : Me.ProgressBar2.Value = IIf(Me.ProgressBar2.Value + CountSame / 20 + 1 > Me.ProgressBar2.Maximum, Me.ProgressBar2.Value, Me.ProgressBar2.Value + CountSame / 20 + 1)

                            ' The same OR list deletes the link rows, so history and links are
                            ' removed in matching batches.
                            sql1 = "delete from GPSLinkTable where " & Key
                            UDB_ExecuteSQL(sql1) : Me.ProgressBar2.Value = IIf(Me.ProgressBar2.Value + CountSame / 20 + 1 > Me.ProgressBar2.Maximum, Me.ProgressBar2.Value, Me.ProgressBar2.Value + CountSame / 20 + 1)
                            Key = ""
                        End If
                        CountSame = 0
                    End If
                    CountSame += 1
                Next
                ' The loop bound is read once. Each pass removes SelectedItems(0), which moves the
                ' next selected item to the front, so every selected row is removed along with any
                ' fileList entry keyed by its name.
                For selindex = 0 To ListViewGPSData.SelectedItems.Count - 1
                    Me.fileList.Items.RemoveByKey(ListViewGPSData.SelectedItems(0).Name)
                    ListViewGPSData.SelectedItems(0).Remove() : Application.DoEvents()
                Next
                Me.ProgressBar2.Value = IIf(Me.ProgressBar2.Value + 1 > Me.ProgressBar2.Maximum, Me.ProgressBar2.Value, Me.ProgressBar2.Value + 1)
                ' Runs after the list rows are gone, so the project links are rebuilt without the
                ' deleted tracks.
                showProjectLink()
                fileList.Refresh()
                Me.ProgressBar2.Value = IIf(Me.ProgressBar2.Value + 1 > Me.ProgressBar2.Maximum, Me.ProgressBar2.Value, Me.ProgressBar2.Value + 1)
                ''-------------------------------------------------------------------------------------------
            Else
                ' When the selection is not adjacent, the progress bar has one step per track.
                ProgressBar2.Maximum = ListViewGPSData.SelectedItems.Count
                ProgressBar2.Minimum = 0
                ProgressBar2.Value = 0
                ' Each pass works on SelectedItems(0) and removes it at the end, so the bound read
                ' once covers every selected track.
                For selindex = 0 To ListViewGPSData.SelectedItems.Count - 1
                    If InStr(focusTrack, ListViewGPSData.SelectedItems(0).Name) <> 0 Then focusTrack = focusTrack.Replace(ListViewGPSData.SelectedItems(0).Name & ";", "")
                    '查询所有被选中的GPS Track对应Photo数据 其所对应的GPSDataX表否一致
                    sql1 = "select * from GPSHistory where GPSID=" + ListViewGPSData.SelectedItems(0).Name
                    GPSDataTable = UDB_ExecuteSQL(sql1)
                    StartTime = GPSDataTable.Rows(0).Item("StartRecTime")
                    EndTime = GPSDataTable.Rows(0).Item("EndRecTime")
                    StartDay = StartTime.ToString("s").Substring(0, 4)
                    EndDay = EndTime.ToString("s").Substring(0, 4)
                    sql2 = "select * from GPSData" & StartDay & ",ImportFileRec where GPSData" & StartDay & ".GPSTime>='" + StartTime.ToString("s") + "' and GPSData" & StartDay & ".GPSTime<='" + EndTime.ToString("s") + "' and GPSData" & StartDay & ".FileName=ImportFileRec.FileName and GPSData" & StartDay & ".PID=ImportFileRec.PID "
                    ' When a track spans two years, the same query against the end year's table is
                    ' appended with Union All, so the start year and end year tables are both
                    ' read.
                    If StartDay <> EndDay Then sql2 = sql2 & " Union All " + sql2.Replace("GPSData" + StartDay, "GPSData" + EndDay)
                    GPSDataTable = UDB_ExecuteSQL(sql2)

                    '--------------删除每一张链接对象-------------------------------
                    For GPSFile = 0 To GPSDataTable.Rows.Count - 1
                        Application.DoEvents()
                        modifyFile = 0 : TimeFile = 0 : myOwnFile = 0 : ifGPSLdFile = 0
                        If GPSDataTable.Rows(GPSFile).Item("IfGPSModify") = True Then
                            modifyFile = 2
                        Else
                            If GPSDataTable.Rows(GPSFile).Item("X1") IsNot DBNull.Value And _
                               GPSDataTable.Rows(GPSFile).Item("Y1") IsNot DBNull.Value Then
                                If GPSDataTable.Rows(GPSFile).Item("X1") <> 0 And _
                                   GPSDataTable.Rows(GPSFile).Item("Y1") <> 0 Then modifyFile = 1
                            End If
                        End If

                        If GPSDataTable.Rows(GPSFile).Item("IfTimeModify") = True Then
                            TimeFile = 2
                        Else
                            If GPSDataTable.Rows(GPSFile).Item("FileTime") IsNot DBNull.Value Then TimeFile = 1
                        End If

                        If Not GPSDataTable.Rows(GPSFile).Item("myOwnFile") = True Then
                            myOwnFile = 1
                        End If

                        ' As in the contiguous path, the file's link to the track is cleared,
                        ' and ifGPSLdFile stays 0 for its icon.
                        UDB_ExecuteSQL("update ImportFileRec set MergeLevel = null, ifGPSLink=0, GPSID = null where PID=@p0 and FileName=@p1", GPSDataTable.Rows(GPSFile).Item("PID").ToString(), GPSDataTable.Rows(GPSFile).Item("FileName").ToString())

                        fileName = Application.StartupPath & "\User\" & UserID & "\File\" & GPSDataTable.Rows(GPSFile).Item("PID") & "\" & GPSDataTable.Rows(GPSFile).Item("FileName")
                        IconsBig.Images.RemoveByKey(fileName)
                        AddImages(fileName, modifyFile, TimeFile, myOwnFile, ifGPSLdFile)
                        ' Checks ContainsKey first instead of catching the failed lookup, so files
                        ' not shown in the list are skipped silently.
                        If Me.fileList.Items.ContainsKey(fileName) Then Me.fileList.Items.Item(fileName).ImageKey = fileName
                    Next
                    sql2 = "delete from GPSData" + StartDay & " where GPSTime>='" + StartTime.ToString("s") & "' and GPSTime<='" + EndTime.ToString("s") & "';" & vbCrLf
                    ' Appends a second delete for the end year's table, so one call carries two
                    ' statements separated by ";".
                    If StartDay <> EndDay Then sql2 += sql2.Replace("GPSData" + StartDay, "GPSData" + EndDay)
                    UDB_ExecuteSQL(sql2)
                    ' The time bounds and the GPSID are passed as @p0 and @p1 values. CInt on the
                    ' list item's name throws if the name is not numeric.
                    UDB_ExecuteSQL("delete from FlagMark where GPSTime>=@p0 and GPSTime<=@p1", StartTime.ToString("s"), EndTime.ToString("s"))

                    sql1 = "delete from GPSHistory where GPSID=" + ListViewGPSData.SelectedItems(0).Name
                    UDB_ExecuteSQL(sql1)
                    UDB_ExecuteSQL("delete from GPSLinkTable where GPSID=@p0", CInt(ListViewGPSData.SelectedItems(0).Name))
                    ListViewGPSData.SelectedItems(0).Remove() : Application.DoEvents()
                    ' One step per track, matching the Maximum set above.
                    ProgressBar2.Value += 1
                Next
                ''-------------------------------------------------------------------------------------------
            End If
        End If
        ' This cleanup runs after either answer: it restores the cursor, re-enables the list,
        ' hides the progress bar and sets ShowTrack before ResetMap redraws.
        Application.DoEvents()
        Me.UseWaitCursor = False
        Me.ListViewGPSData.Enabled = True
        Me.ProgressBar2.Visible = False
        ShowTrack = True : ResetMap()
    End Sub

    '--------------------------------------------- Click Upload to PLRS Function -------------------------------------------------------------------------------
    Private Sub ts_UploadToPLRS_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_UploadToPLRS.Click, btnUpload.Click, f_upload.Click
        ' Show opens the form modelessly, so the main window stays usable.
        i4DLife.Show()
    End Sub

    '--------------------------------------------- Click Share File Function-------------------------------------------------------------------------------------
    Private Sub ts_FileShare_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_FileShare.Click, btnShareDir.Click, f_share.Click
        ShareDir()
    End Sub

    '-------------------------------------- Click Exit Functioin---------------------------------------------------------------------------------------------
    Private Sub ts_End_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_End.Click
        Me.Close()
    End Sub

    '-------------------------------------- Click Show All File Function -------------------------------------------------------------------------------------
    Private Sub ts_AllFile_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_AllFile.Click, ShowAllFileToolStripMenuItem.Click
        ' Every filter handler follows the same pattern: set the caption, store a DisplayMode
        ' value, then rerun the listing for the active tab. The nine handlers use the values 0 to
        ' 8, each once.
        label5.Text = My.Resources.String0159
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 0
        ' Only tabs 1, 0 and 3 are refreshed. On any other tab, or when the tab's tree has no
        ' selected node, the list stays as it is until the next listing.
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub

    '------------------------------------- Click Show File With GPS Location Function -------------------------------------------------------------------------
    Private Sub ts_GPSFile_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_GPSFile.Click, ShowFileWithGPSDataToolStripMenuItem.Click
        label5.Text = My.Resources.String0210
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 1
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub

    '--------------------------------------- Click Show File With Modify GPS Location Function -------------------------------------------------------------------
    Private Sub ts_GPSFileModify_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_GPSFileModify.Click, ShowFileWithAlteredGPSToolStripMenuItem.Click
        label5.Text = My.Resources.String0211
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 2
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub


    '--------------------------------------- Click Show File wo GPS Location Function ------------------------------------------------------------------------------
    Private Sub ts_NoGPSFile_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_NoGPSFile.Click, ShowFileWOGPSToolStripMenuItem.Click
        label5.Text = My.Resources.String0212
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 3
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub


    '-------------------------------------Click Show File With Time Data Function-----------------------------------------------------------------------------
    Private Sub ts_TimeFile_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_TimeFile.Click, ShowFileWithTimeDataToolStripMenuItem.Click
        label5.Text = My.Resources.String0213
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 4
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub

    '-------------------------------------------Click Show File With Modify Time Data Function-----------------------------------------------------------------------
    Private Sub ts_TimeFileModify_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_TimeFileModify.Click, ShowFileWithAlteredTimeToolStripMenuItem.Click
        label5.Text = My.Resources.String0214
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 5
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub

    '-----------------------------------------------------Click Show File wo Time Data Function--------------------------------------------------------------
    Private Sub ts_NoTimeFile_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_NoTimeFile.Click, ShowFileWOTimeDataToolStripMenuItem.Click
        label5.Text = My.Resources.String0215
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 6
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub

    '------------------------------------Click Show File Of My Trip Function--------------------------------------------------------------------------------
    Private Sub ts_MySchedule_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_MySchedule.Click, ShowFileOfMyTripToolStripMenuItem.Click
        label5.Text = My.Resources.String0216
        fileList.Focus()
        Application.DoEvents()
        ' This handler uses 8 and the next one uses 7, so the values do not follow their order in
        ' the file.
        DisplayMode = 8
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub

    '------------------------------------Click Show File Not Of My Trip Function--------------------------------------------------------------------------------
    Private Sub ts_NotMySchedule_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_NotMySchedule.Click, ShowFileNotMyTripToolStripMenuItem.Click
        label5.Text = My.Resources.String0217
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 7
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick() '显示文件夹中所有文件
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile() '显示Project中所有文件
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub

    '' -----------------------------------------Click Select the Same Camera Function--------------------------------------------------------------------------------
    Private Sub ts_selectDC_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_selectDC.Click, f_selectDC.Click
        ' Repaints the form before the possibly slow scan below starts.
        Me.Update()
        If fileList.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.String0218, MsgBoxStyle.Exclamation, My.Resources.String0028)
            Exit Sub
        End If
        ' Only names ending in ".jpg" in any case are accepted; ".jpeg" and other types get the
        ' same warning.
        If Microsoft.VisualBasic.Right(fileList.SelectedItems(0).Name, 4).ToLower <> ".jpg" Then
            MsgBox(My.Resources.String0218, MsgBoxStyle.Exclamation, My.Resources.String0028)
            Exit Sub
        End If
        Dim camara As String
        ' The make read from the first selected file is the value every other item is compared
        ' against.
        camara = ReadJpgMake(fileList.SelectedItems(0).Name)
        Me.Cursor = Cursors.WaitCursor
        ' Reads the make of every item, so the time taken grows with the list. Matching items are
        ' added to the selection and items already selected stay selected.
        For i = 0 To fileList.Items.Count - 1
            If camara = ReadJpgMake(fileList.Items(i).Name) Then fileList.Items(i).Selected = True
        Next
        Me.Cursor = Cursors.Default
    End Sub

    '-------------------------------------Click PTR Set Function--------------------------------------------------------------------------------
    Private Sub ts_SetPTR_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_SetPTR.Click
        callForm(frm_PTRSetup, Me)
    End Sub

    '-------------------------------------Click Project Add Function--------------------------------------------------------------------------------
    Private Sub ts_ProjAdd_Click(ByVal sender As System.Object, ByVal ehe As System.EventArgs) Handles ts_ProjAdd.Click, btnProjAdd.Click
        ' The caption is set before callForm so the shared dialog opens with the add title.
        frm_AddDialog.Text = My.Resources.String0031
        callForm(frm_AddDialog, Me)
    End Sub

#End Region
#End Region

End Class
