' Links GPS tracks and the files recorded during them to user projects, switches the file list
' between icon and detail views, reacts to data-tab changes and copies selected files to the
' clipboard. Adding a track starts at the menu handler, which opens the add dialog, then calls
' addGPSToProject and addLinkFileToProject in that order for the project with the highest PPID.
' addGPSToProject refreshes the track icons through UpdateTreeview2, and addLinkFileToProject
' refreshes the project view through showProjectLink. The routines share the form-level strings
' sql1 and sql2 and form state such as TreeviewSelectName, activetab, DisplayMode and fileList.
' All database work goes through UDB_ExecuteSQL.
Imports System.IO
Imports System.Data.SQLite


Partial Public Class frm_main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The loop shows the dialog again whenever it returns Retry. OK links the selected tracks to
    ''' the project row with the highest PPID, and any other result leaves the loop. Rows(0)
    ''' requires that at least one UserProject row exists.
    ''' </summary>
    Private Sub TrackAddNewThemeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackAddNewThemeToolStripMenuItem.Click
        Dim dttmp As New DataTable
        ' Repaints any invalidated parts of the form before the modal dialog takes over.
        Update()

        frm_AddDialog.Tag = "GPS"
        Do
            If frm_AddDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                sql1 = "select PName,PPID from UserProject order by PPID desc limit 1"
                dttmp = UDB_ExecuteSQL(sql1)

                ' Order matters: the GPSLinkTable rows inserted here are the ones
                ' addLinkFileToProject reads for the same PPID.
                addGPSToProject(dttmp.Rows(0).Item("PName"))
                addLinkFileToProject(dttmp.Rows(0).Item("PPID"))
            ElseIf frm_AddDialog.DialogResult = Windows.Forms.DialogResult.Retry Then
                ' Continue Do skips the Exit Do below, so the dialog is shown once more.
                Continue Do
            End If
            Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' After a yes/no prompt, finds files whose GPS points fall inside each linked track's time
    ''' span and queues LinkTable inserts for them. A track with no GPSHistory row instead has its
    ''' GPSLinkTable row deleted. showProjectLink runs whether the user answers yes or no.
    ''' </summary>
    Private Sub addLinkFileToProject(ByVal PPID As String)
        Dim maxidRow As New DataTable
        Dim GPSIDTable As New DataTable
        Dim sqlcommand As String
        Dim dttemp As DataTable
        Dim startDate, stopDate As String
        Dim sql As String
        If MsgBox(My.Resources.String0258, vbYesNo) = vbYes Then
            ' All statements are appended to one string wrapped in BEGIN/COMMIT, so the whole
            ' batch runs as one transaction in a single UDB_ExecuteSQL call.
            sqlcommand = "BEGIN;"
            sql = "select GPSID from GPSLinkTable where PPID=" & PPID
            GPSIDTable = UDB_ExecuteSQL(sql)
            For i As Integer = 0 To GPSIDTable.Rows.Count - 1
                sql = "select StartTime, EndTime from GPSHistory where GPSID=" & GPSIDTable.Rows(i).Item("GPSID")
                maxidRow = UDB_ExecuteSQL(sql)
                If maxidRow.Rows.Count > 0 Then
                    ' ToString("s") yields yyyy-MM-ddTHH:mm:ss, so the first four characters are
                    ' the year. That year selects the per-year table, such as GPSData plus the
                    ' four digits.
                    startDate = CDate(maxidRow.Rows(0).Item("StartTime")).ToString("s").Substring(0, 4)
                    stopDate = CDate(maxidRow.Rows(0).Item("EndTime")).ToString("s").Substring(0, 4)
                    sql = "select FileName,PID from GPSData" & startDate & " where FileName <> '' and GPSTime>='" & _
                        CDate(maxidRow.Rows(0).Item("StartTime")).ToString("s") & "' and GPSTime <= '" & CDate(maxidRow.Rows(0).Item("EndTime")).ToString("s") & "'"
                    ' A track crossing a year boundary also queries the end year's table. The same
                    ' query is rebuilt by swapping the table name and joined with Union All.
                    If startDate <> stopDate Then
                        sql = sql & " Union All " & (sql.Replace("GPSData" & startDate, "GPSData" & stopDate))
                    End If
                    maxidRow = UDB_ExecuteSQL(sql)
                    If maxidRow.Rows.Count > 0 Then
                        For j As Integer = 0 To maxidRow.Rows.Count - 1
                            ' Single quotes are doubled for the SQL literal. Prefixing "" turns a
                            ' DBNull field into an empty string before Replace.
                            sql = "select FID from ImportFileRec where FileName='" & Replace("" & maxidRow.Rows(j).Item("FileName"), "'", "''") & _
                                "' and PID='" & Replace("" & maxidRow.Rows(j).Item("PID"), "'", "''") & "'"
                            dttemp = UDB_ExecuteSQL(sql)
                            ' GPS points whose file has no ImportFileRec row produce no insert.
                            If dttemp.Rows.Count > 0 Then
                                sqlcommand &= "insert into LinkTable(PPID,FID) values (" & PPID & "," & dttemp.Rows(0).Item("FID") & ");"
                            End If
                        Next
                    End If
                Else
                    ' Only reached when the GPSID has no GPSHistory row, so the dangling link is
                    ' removed in the same transaction.
                    sqlcommand &= "Delete from GPSLinkTable where GPSID=" & GPSIDTable.Rows(i).Item("GPSID") & ";"
                End If
            Next

            sqlcommand &= "COMMIT;"
            UDB_ExecuteSQL(sqlcommand)
        End If
        showProjectLink()
    End Sub

    ''' <summary>
    ''' Looks up the project's PPID by name and makes it the selection that UpdateTreeview2 will
    ''' list. Each selected track is then linked to that project. The existence check before
    ''' inserting keeps a track from being linked twice to the same project.
    ''' </summary>
    Private Sub addGPSToProject(ByVal projname As String)
        Dim i As Integer = 0
        Dim gpsid As Integer
        Dim projid As Integer = 0
        Dim oRow As New DataTable
        sql1 = "select * from UserProject where PName='" & Replace(projname, "'", "''") & "'"
        oRow = UDB_ExecuteSQL(sql1)
        ' Rows(0) requires a project with this name. If several share the name, the first returned
        ' row is used.
        projid = oRow.Rows(0).Item("PPID")
        TreeviewSelectName = projid
        For i = 0 To ListViewGPSData.SelectedItems.Count - 1
            ' The list item's Name holds the GPSID as text and is converted implicitly to Integer.
            gpsid = ListViewGPSData.SelectedItems(i).Name
            sql1 = "select * from GPSLinkTable where PPID=" & projid & " and GPSID=" & gpsid
            oRow = UDB_ExecuteSQL(sql1)
            If oRow.Rows.Count = 0 Then
                sql2 = "Insert into GPSLinkTable(PPID,GPSID) values (" & projid & "," & gpsid & ")"
                UDB_ExecuteSQL(sql2)
            End If
        Next
        UpdateTreeview2()
    End Sub

    ''' <summary>
    ''' Removes the track items from fileList and, when Treeview2 is the active selection and it is
    ''' not filesharedir, re-adds one item per track linked to the selected project. The new items
    ''' are ordered by start time.
    ''' </summary>
    Public Sub UpdateTreeview2()
        Dim dttmp2 As DataTable
        ' Track items are keyed by their numeric GPSID, so a numeric Name marks them for removal
        ' while file items stay. The loop runs backward so removals don't shift the indexes still
        ' to be visited.
        For i As Integer = fileList.Items.Count - 1 To 0 Step -1
            If IsNumeric(fileList.Items(i).Name) Then
                fileList.Items(fileList.Items(i).Name).Remove()
            End If
        Next

        dttmp2 = New DataTable
        ' In any other state dttmp2 stays empty and no track items are added.
        If TreeviewSelect = "Treeview2" Then
            If TreeviewSelectName <> filesharedir Then
                sql2 = "select * from GPSHistory,GPSLinkTable where GPSHistory.GPSID=GPSLinkTable.GPSID" & _
                " and GPSLinkTable.PPID=" & TreeviewSelectName & " order by GPSHistory.StartTime"
                dttmp2 = UDB_ExecuteSQL(sql2)
            End If

            If dttmp2.Rows.Count <> 0 Then
                Dim img As Image = My.Resources.gpsFile02
                Try
                    ' Draws a silver frame over pixels 0 through 95 of the track icon. A drawing
                    ' failure is logged under "main_944" and the unframed image is used.
                    Using g As Graphics = Graphics.FromImage(img), p As New Pen(Color.Silver)
                        g.DrawRectangle(p, 0, 0, 95, 95)
                    End Using
                Catch ex As Exception
                    Dim errlog As String
                    errlog = ex.StackTrace & vbCrLf
                    collectErr(errlog, ex.Message, "main_944")
                End Try
                Dim gtimename As String
                gtimename = ""
                For i As Integer = 0 To dttmp2.Rows.Count - 1
                    Dim stime1, stime2 As Date

                    stime1 = dttmp2.Rows(i).Item("StartTime")
                    stime2 = dttmp2.Rows(i).Item("EndTime")
                    ' Type 0 shifts every track by the global CurrentTimeZone. Otherwise each
                    ' row's own TimeZone column is used. For example, a stored start of 10:00 with
                    ' zone 8 is shown as 18:00.
                    If intTimeZoneType = 0 Then
                        stime1 = stime1.AddHours(CurrentTimeZone)
                        stime2 = stime2.AddHours(CurrentTimeZone)
                    Else
                        stime1 = stime1.AddHours(dttmp2.Rows(i).Item("TimeZone"))
                        stime2 = stime2.AddHours(dttmp2.Rows(i).Item("TimeZone"))
                    End If
                    ' The item label is two lines: start time, then end time.
                    gtimename = Format(stime1, "yyyy/MM/dd HH:mm:ss") & vbCrLf & Format(stime2, "yyyy/MM/dd HH:mm:ss")

                    ' The GPSID serves as the image key, the item key and the item's image key.
                    ' Its numeric key is what the removal loop at the top relies on.
                    IconsBig.Images.Add(dttmp2.Rows(i).Item("GPSID"), img)
                    fileList.Items.Add("" & dttmp2.Rows(i).Item("GPSID"), gtimename, "" & dttmp2.Rows(i).Item("GPSID"))
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Switches to large icons and reloads the list for the current tab. Tabs 1, 0 and 3 are
    ''' reloaded only when their tree has a selected node; tab 2 is not reloaded.
    ''' </summary>
    Private Sub btnImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImage.Click
        fileList.View = View.LargeIcon
        btnImage.Checked = True
        btnDetail.Checked = False
        Select Case TabDataCtrl.SelectedIndex
            Case 1
                If TreeViewDir.SelectedNode IsNot Nothing Then
                    MyDirClick()
                End If
            Case 0
                If TreeViewTopic.SelectedNode IsNot Nothing Then
                    ShowProjFile()
                End If
            Case 3
                If TreeViewSearch.SelectedNode IsNot Nothing Then
                    TreeviewSearchClick()
                End If
        End Select
    End Sub

    Private Sub btnDetailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetail.Click
        fileList.View = View.Details
        btnImage.Checked = False
        btnDetail.Checked = True
        ' Columns are created only once, on the first switch to detail view.
        If fileList.Columns.Count = 0 Then
            setFileColumn()
        End If
        Select Case TabDataCtrl.SelectedIndex
            Case 1
                If TreeViewDir.SelectedNode IsNot Nothing Then
                    MyDirClick()
                End If
            Case 0
                If TreeViewTopic.SelectedNode IsNot Nothing Then
                    ShowProjFile()
                End If
            Case 3
                If TreeViewSearch.SelectedNode IsNot Nothing Then
                    TreeviewSearchClick()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Reloads the current tab's file list only in detail view. Icon view is left untouched.
    ''' </summary>
    Public Sub resetFileData()
        If fileList.View = View.Details Then
            Select Case TabDataCtrl.SelectedIndex
                Case 1
                    If TreeViewDir.SelectedNode IsNot Nothing Then
                        MyDirClick()
                    End If
                Case 0
                    If TreeViewTopic.SelectedNode IsNot Nothing Then
                        ShowProjFile()
                    End If
                Case 3
                    If TreeViewSearch.SelectedNode IsNot Nothing Then
                        TreeviewSearchClick()
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Builds GTAQueryString as a parenthesised OR of GPSTime ranges, one per selected track, then
    ''' shows the analysis form.
    ''' </summary>
    Private Sub g_AnalysisGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles g_AnalysisGPSData.Click
        Dim i As Integer = 0
        Dim gtimename As String
        gtimename = ""
        Dim errlog As String
        errlog = ""
        GTAQueryString = ""
        For i = 0 To Me.ListViewGPSData.SelectedItems.Count - 1
            ' Sub-items 1 and 2 hold displayed start and end times with two-digit years. The "20"
            ' prefix makes them parseable as four-digit years.
            ts = ListViewGPSData.SelectedItems(i).SubItems(1).Text
            te = ListViewGPSData.SelectedItems(i).SubItems(2).Text
            ts = "20" & ts
            te = "20" & te
            TimeZoneHourForGpsTrack = CDbl(ListViewGPSData.SelectedItems(i).SubItems(3).Text)
            ' Subtracting the row's displayed zone hours converts back to stored time. A displayed
            ' 18:00 with zone 8 becomes 10:00, mirroring the addition in UpdateTreeview2.
            ts = CDate(ts).AddHours(-TimeZoneHourForGpsTrack)
            te = CDate(te).AddHours(-TimeZoneHourForGpsTrack)
            GTAQueryString = GTAQueryString & "(GPSTime between '" & CDate(ts).ToString("s") & "' and '" & CDate(te).ToString("s") & "') or "

        Next
        ' Drops the trailing " or " (4 characters). With no selected track the string is empty and
        ' Left is given a negative length.
        GTAQueryString = Microsoft.VisualBasic.Left(GTAQueryString, Len(GTAQueryString) - 4)
        GTAQueryString = "(" & GTAQueryString & ")"
        ' An already open analysis form is rebound so it reads the new GTAQueryString before
        ' callForm brings it up.
        If IsOpen("frm_AnalysisGPS") Then
            frm_AnalysisGPS.VL_BindData()
        End If
        callForm(frm_AnalysisGPS, Me)
    End Sub
    ''' <summary>
    ''' Sets DisplayMode to 9 and reloads the current tab's list with that mode. DoEvents lets the
    ''' new label text paint before the reload.
    ''' </summary>
    Private Sub btn_GPSLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowLinkedFileToolStripMenuItem.Click
        label5.Text = My.Resources.String0259
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 9
        Select Case TabDataCtrl.SelectedIndex
            Case 1
                If TreeViewDir.SelectedNode IsNot Nothing Then
                    MyDirClick()
                End If
            Case 0
                If TreeViewTopic.SelectedNode IsNot Nothing Then
                    ShowProjFile()
                End If
            Case 3
                If TreeViewSearch.SelectedNode IsNot Nothing Then
                    TreeviewSearchClick()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same as the linked-file handler, but with DisplayMode 10 and its own label text.
    ''' </summary>
    Private Sub btn_NoGPSLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowFileNotLinkedToolStripMenuItem.Click
        label5.Text = My.Resources.String0260
        fileList.Focus()
        Application.DoEvents()
        DisplayMode = 10
        Select Case TabDataCtrl.SelectedIndex
            Case 1
                If TreeViewDir.SelectedNode IsNot Nothing Then
                    MyDirClick()
                End If
            Case 0
                If TreeViewTopic.SelectedNode IsNot Nothing Then
                    ShowProjFile()
                End If
            Case 3
                If TreeViewSearch.SelectedNode IsNot Nothing Then
                    TreeviewSearchClick()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Handles a tab switch. Leaving tab 2 first requires EndEdit to succeed, otherwise tab 2 is
    ''' re-selected. Shared map overlays are then reset, the tab being left is cleaned up, and the
    ''' new tab's panels, map and lists are set up. Each new tab is recorded in activetab.
    ''' </summary>
    Private Sub TabDataCtrl_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabDataCtrl.MouseClick
        txtSearchWord.Text = My.Resources.String0432
        lblGPSTimeInfo.Visible = False
        StopList = True
        If activetab = "2" Then
            If EndEdit() = False Then
                TabDataCtrl.SelectedIndex = 2
                Exit Sub
            End If
        End If
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        ' An unset activetab counts as tab 0. Clicking the already active tab then exits without
        ' changes.
        If activetab = "" Then activetab = "0"

        ' The Integer index is compared with the string activetab through VB's implicit
        ' conversion.
        If TabDataCtrl.SelectedIndex = activetab Then
            Exit Sub
        End If
        StopList = True
        Dim lat As String
        Dim lon As String
        lat = ""
        lon = ""
        showMarkLocation(lat, lon)
        blnSearchByRange = False
        fileSelectStr = ""
        TransparentPictureBox1.Visible = False
        PictureBox1.Visible = False

        ' A fresh bitmap of map size replaces the overlay image, clearing anything drawn on it.
        bmp2 = New Bitmap(MapWidth, MapHeight)
        TransparentPictureBox1.Image = bmp2

        fromProj = False
        ' activetab still names the tab being left, so this block cleans up the old tab.
        Select Case activetab
            Case "1"
            Case "2"
                focusTrack = focusGPSID
                If GPSStartTime <> "" And GPSEndTime <> "" Then
                    UndoIndex = 0
                    PanelAddPic.Visible = False
                    PanelAddPicByTime.Visible = False
                    PanelDelPic.Visible = False
                    IfEdit = False

                End If
                clearGPSInfo()
                lblMapInfo.Visible = False
                disableGPSButtons()
        End Select
        mapInitResize = False
        Select Case TabDataCtrl.SelectedIndex
            Case 1
                EnableButtonforFile()

                If InitFile = True Then getiniFile()
                activetab = "1"
                DrawPointSQL = ""
                PanelChanged = False
                leftPanel.SplitterDistance = leftPanelWidth1
                rightPanel.SplitterDistance = upperPanelHeight1
                SetMapPanel()
                SetShowPanel()
                panelFileList.Visible = False
                PanelChanged = True
                MapResize()
                btn_SetCoverFile.Visible = False

                Try
                    ' Node text has the form "name (count)". For "Photos (12)", "(" is at index 7
                    ' and Left keeps 6 characters, giving "Photos". Failures, such as no selected
                    ' node, leave focusDirID unchanged.
                    focusDirID = Microsoft.VisualBasic.Left(TreeViewDir.SelectedNode.Text, TreeViewDir.SelectedNode.Text.LastIndexOf("("c) - 1)
                Catch ex As Exception

                End Try
                lblGPSTimeInfo.Visible = False
                ' The directory tree is built on the first visit only. Later visits refocus the
                ' directory and reload its files.
                If First_DIR Then
                    showDir()
                    First_DIR = False
                Else
                    FocusDir()
                    MyDirClick()
                End If
                TrackSelect.Checked = False
                ShowFile = True
                ShowTrack = False
                ZTLayer()
                ResetMap()
                WebToPicturebox()
            Case 2
                If InitGPS = True Then getiniGPS()
                activetab = "2"
                lblMapInfo.Visible = True
                ShowFile = False
                focusGPSID = focusTrack

                leftPanel.SplitterDistance = leftPanelWidth2
                rightPanel.SplitterDistance = upperPanelHeight2
                setActiveTab2()
                enableGPSButtons()
            Case 3
                activetab = "3"

                PanelChanged = False
                leftPanel.SplitterDistance = leftPanelWidth3
                rightPanel.SplitterDistance = upperPanelHeight3
                SetMapPanel()
                SetShowPanel()
                panelFileList.Visible = False
                Me.Refresh()
                PanelChanged = True
                MapResize()
                btn_SetCoverFile.Visible = False
                fileList.Clear()
                TreeViewSearch.Nodes.Clear()
                btnStartSearch.Cursor = Cursors.Default
                DefaultState()
                mapInitResize = False
                lblMapInfo.Visible = False
                ShowTrack = False
                ShowFile = False
                ResetMap()
                ' Previous search results are listed again when any result table exists. Range
                ' filtering applies only when searchRange is positive and the range box is
                ' checked.
                If DTDir IsNot Nothing Or DTGPSData IsNot Nothing Or DTTopic IsNot Nothing Then
                    CenterX = searchCenterX
                    CenterY = searchCenterY
                    If searchRange > 0 And chkRangeLimit.Checked Then blnSearchByRange = True
                    ListResult()
                End If
                WebToPicturebox()
            Case 0
                DisableButtonforProj()
                If InitTheme = True Then getinitheme()
                activetab = "0"
                PanelChanged = False
                leftPanel.SplitterDistance = leftPanelWidth0
                rightPanel.SplitterDistance = upperPanelHeight0
                SetMapPanel()
                SetShowPanel()
                panelFileList.Visible = False
                Me.Refresh()
                PanelChanged = True
                MapResize()

                btn_SetCoverFile.Visible = True
                lblMapInfo.Visible = False
                ShowTrack = False
                ShowFile = False

                If First_PROJ = True Then
                    First_PROJ = False
                End If
                fileList.Clear()
                showProjectLink()

                Try

                    ' With no selected node, SelectedNode is Nothing and the exception is
                    ' swallowed, so DefaultState runs only for a node that exists but is not
                    ' selected.
                    If TreeViewTopic.SelectedNode.IsSelected Then
                    Else
                        DefaultState()
                    End If
                Catch ex As Exception

                End Try

                ResetMap()
                WebToPicturebox()
        End Select
        ' Changing the width by one pixel raises the form's resize handling after the panel layout
        ' changes. Each tab switch widens the form by one pixel.
        Me.Width = Me.Width + 1
    End Sub

    Private Sub ts_DelAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_DelAccount.Click
        callForm(frm_AccountDel, Me)
    End Sub

    Private Sub tsProjOrder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsProjOrder.SelectedIndexChanged
        ' Ignored while InitTheme is set, so order changes made during theme setup don't reload
        ' the project view.
        If InitTheme Then Exit Sub
        showProjectLink()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Proc.Dispose()
    End Sub

    Private Sub AudioTimeStartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_AudioTimeStart.Click
        ' The audio start and end options are mutually exclusive: checking one unchecks the other.
        ts_AudioTimeEnd.CheckState = CheckState.Unchecked
    End Sub

    Private Sub AudioTimeEndToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_AudioTimeEnd.Click
        ts_AudioTimeStart.CheckState = CheckState.Unchecked
    End Sub

    Private Sub f_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles f_open.Click
        openFileWithOSAP()
    End Sub

    ''' <summary>
    ''' Puts the selected items' full paths, held in each item's Name, on the clipboard as a
    ''' FileDrop list. The same paths are also stored in copyfilelist.
    ''' </summary>
    Private Sub f_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles f_copy.Click
        ' OwnerID is cleared unless the copy comes from a shared directory.
        If SharedDIR = False Then OwnerID = ""
        copyfilelist = Nothing
        If fileList.SelectedItems.Count > 0 Then
            Dim dataToCopy As DataObject
            Dim filepaths As String() 'write file paths to be copied
            Dim cbstr As String
            Dim ext As String
            Dim dirfrom As String
            cbstr = ""

            For i As Integer = 0 To fileList.SelectedItems.Count - 1
                dirfrom = fileList.SelectedItems(i).Name
                dirfrom = Microsoft.VisualBasic.Left(dirfrom, dirfrom.LastIndexOf("\"c))
                dirfrom = dirfrom.Substring(dirfrom.LastIndexOf("\"c) + 1)
                ext = fileList.SelectedItems(i).Name.Substring(fileList.SelectedItems(i).Name.LastIndexOf("\"c) + 1)
                If copyfilelist Is Nothing Then
                    ReDim copyfilelist(0)
                Else
                    ' The array grows by one slot per item, and the new path goes into the last
                    ' slot.
                    ReDim Preserve copyfilelist(copyfilelist.Length)
                End If
                copyfilelist(copyfilelist.Length - 1) = fileList.SelectedItems(i).Name
                cbstr = cbstr & fileList.SelectedItems(i).Name & vbCrLf

            Next

            dataToCopy = New DataObject
            ' The paths were joined with vbCrLf, so splitting on it restores the list for the
            ' FileDrop format.
            filepaths = Split(cbstr, vbCrLf)
            dataToCopy.SetData(DataFormats.FileDrop, filepaths)
            Clipboard.SetDataObject(dataToCopy)

        End If

    End Sub
    ''' <summary>
    ''' The context-menu items forward to the matching toolbar handlers, passing the same sender and
    ''' event args.
    ''' </summary>
    Private Sub menu_AddDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_AddDir.Click
        ts_DirAdd_Click(sender, e)
    End Sub
    Private Sub menu_EditDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_EditDir.Click
        ts_DirEdit_Click(sender, e)
    End Sub
    Private Sub menu_DelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_DelDir.Click
        ts_DirDel_Click(sender, e)
    End Sub
    Private Sub f_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles f_Import.Click
        ts_ImportFile_Click(sender, e)
    End Sub

End Class
