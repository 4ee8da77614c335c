Imports System.Data.OleDb
Imports iDiary4D.Language_StringClass
Imports System.Drawing.Printing
Imports Zzzz
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the selected GPS records through a fixed sequence: build the time and history filters,
    ''' collect the year tables they touch, assemble the GPSData query, call showingTrack, then
    ''' refresh the picture box. The selection rectangle is zeroed first so an old map selection
    ''' does not carry over to the new track.
    ''' </summary>
    Private Sub OpenGPSData()
        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0
        SelectWidth = 0
        SelectHeight = 0

        ' The year list is rebuilt on every call; if no year is matched in GPS_YR it stays
        ' Nothing, and the query block near the end is skipped.
        YR = Nothing

        ' On tab 2 with no rows selected there is nothing to draw, so the map is cleared and the
        ' method stops before any query is built.
        If TabDataCtrl.SelectedIndex = 2 And ListViewGPSData.SelectedItems.Count = 0 Then
            DefaultState()
            ResetMap()
            Return
        End If

        If UserID = "" Then
            Return
        End If


        If TrackSelect.Checked = True Or activetab = "2" Then
            ShowTrack = True
        Else
            ShowTrack = False
        End If

        Dim datanum As Integer
        Dim sp, sq As String
        Dim dc As Double
        Dim start_Yr, end_Yr As String
        Dim rs2 As DataTable


        ' Non-empty GPSStartTime/GPSEndTime mean a track is already shown. If EndEdit refuses to
        ' finish the pending edit, the row whose start/end columns match the old times (as
        ' yy/MM/dd HH:mm:ss) is reselected and the method exits, so the old track stays.
        If GPSStartTime <> "" And GPSEndTime <> "" Then

            If EndEdit() = False Then
                For m As Integer = 0 To ListViewGPSData.Items.Count - 1
                    If ListViewGPSData.Items(m).SubItems(1).Text = Format(CDate(GPSStartTime), "yy/MM/dd HH:mm:ss") And ListViewGPSData.Items(m).SubItems(2).Text = Format(CDate(GPSEndTime), "yy/MM/dd HH:mm:ss") Then
                        ListViewGPSData.SelectedItems.Clear()
                        ListViewGPSData.Items(m).Selected = True
                    End If
                Next
                Exit Sub
            End If

            ' The edit was accepted, so the undo position is reset and the picture panels are
            ' hidden. If the track had been edited, the matching row gets ImageKey "2", one of the
            ' three icons that btnSearchHistory_Click registers.
            UndoIndex = 0

            PanelAddPic.Visible = False
            PanelAddPicByTime.Visible = False
            PanelDelPic.Visible = False
            If IfEdit = True Then
                For m As Integer = 0 To ListViewGPSData.Items.Count - 1
                    If ListViewGPSData.Items(m).SubItems(1).Text = Format(CDate(GPSStartTime), "yy/MM/dd HH:mm:ss") And ListViewGPSData.Items(m).SubItems(2).Text = Format(CDate(GPSEndTime), "yy/MM/dd HH:mm:ss") Then
                        ListViewGPSData.Items(m).ImageKey = "2"
                    End If
                Next

                IfEdit = False
            End If
        End If

        ' totalHour adds up the duration of every record read below; the query strings are
        ' appended to, so they must start empty.
        datanum = 0
        sp = ""
        sq = ""
        GPSTimeQueryString = ""
        GPSHistoryQueryString = ""
        totalHour = 0


        ' Topic tab path: all GPSHistory rows for one GPSID. A dragged node takes priority over
        ' the selected node, and a dragged node at level 0 or 1 stops the method.
        If TabDataCtrl.SelectedIndex = 0 And Not TreeViewTopic.SelectedNode Is Nothing Then
            If GPSDataDrag = True Then
                Dim GPSDataDragItem1 As TreeNode
                GPSDataDragItem1 = GPSDataDragItem(0)
                If GPSDataDragItem1.Level <= 1 Then
                    Return
                End If
                sp = "select * from GPSHistory where GPSID=" & GPSDataDragItem1.Name
            Else
                sp = "select * from GPSHistory where GPSID=" & TreeViewTopic.SelectedNode.Name
            End If

            rs2 = UDB_ExecuteSQL(sp)

            ' The span runs from the first row's StartTime to the last row's EndTime; e.g. rows
            ' 08:00–09:00 and 10:00–12:30 give a span of 4.5 hours.
            If rs2.Rows.Count > 0 Then
                ts = rs2.Rows(0).Item("StartTime")
                If rs2.Rows.Count > 1 Then
                    te = rs2.Rows(rs2.Rows.Count - 1).Item("EndTime")
                Else
                    te = rs2.Rows(0).Item("EndTime")
                End If

                totalHour += CDate(te).Subtract(CDate(ts)).TotalHours

                ' Missing recording times fall back to the span times. Both null checks look at
                ' the first row, but the non-null end value is taken from the last row.
                If rs2.Rows(0).Item("StartRecTime") Is DBNull.Value Then
                    trs = ts
                Else
                    trs = rs2.Rows(0).Item("StartRecTime")
                End If

                If rs2.Rows(0).Item("EndRecTime") Is DBNull.Value Then
                    tre = te
                Else
                    If rs2.Rows.Count > 1 Then
                        tre = rs2.Rows(rs2.Rows.Count - 1).Item("EndRecTime")
                    Else
                        tre = rs2.Rows(0).Item("EndRecTime")
                    End If
                End If


                'multi datatable
                start_Yr = (CDate(trs)).ToString("s").Substring(0, 4)
                ' ToString("s") gives yyyy-MM-ddTHH:mm:ss, so the first four characters are the
                ' year; e.g. 2015-03-01T08:00:00 gives "2015".
                end_Yr = (CDate(tre)).ToString("s").Substring(0, 4)

                ' A year is kept only if InStr finds it in GPS_YR. This path can add at most two
                ' years: the start year, and the end year when it differs.
                If InStr(GPS_YR, start_Yr) Then
                    ReDim YR(0)
                    YR(0) = start_Yr
                End If

                If start_Yr <> end_Yr And InStr(GPS_YR, end_Yr) Then
                    If YR Is Nothing Then
                        ReDim YR(0)
                        YR(0) = end_Yr
                    Else
                        ReDim Preserve YR(1)
                        YR(1) = end_Yr
                    End If
                End If

                ' Each clause ends in " or " so more can be appended; the trailing four characters
                ' are removed before the query is built.
                GPSTimeQueryString = "(GPSTime between '" & (CDate(trs)).ToString("s") & "' and '" & (CDate(tre)).ToString("s") & "') or "
                GPSHistoryQueryString = "(StartTime='" & (CDate(ts)).ToString("s") & "' and EndTime='" & (CDate(te)).ToString("s") & "') or "
                GPSStartTime = ToLocalTime(CDate(ts), 0)
                GPSEndTime = ToLocalTime(CDate(te), 0)
                GPSStartRecTime = ToLocalTime(CDate(trs), 0)
                GPSEndRecTime = ToLocalTime(CDate(tre), 0)
            End If

        Else

            ' Selecting more than MaxTrack rows resets the map. The message is shown only while
            ' clickshowTrack is set. The times are cleared so the next call does not try to match
            ' and reselect an old row.
            If ListViewGPSData.SelectedItems.Count > MaxTrack Then
                If clickshowTrack = True Then
                    MsgBox(My.Resources.String0245 & MaxTrack & My.Resources.String0246, 64, My.Resources.String0011)
                    clickshowTrack = False
                End If

                DefaultState()
                lblMapInfo.Visible = False
                ShowTrack = False
                ResetMap()
                Call WebToPicturebox()

                GPSStartTime = ""
                GPSEndTime = ""
                Exit Sub
            End If

            For datanum = 0 To ListViewGPSData.SelectedItems.Count - 1
                ' The list columns hold local times with two-digit years, so "20" is prepended
                ' before parsing; e.g. "15/03/01 08:00:00" becomes 2015/03/01 08:00:00.
                ts = ListViewGPSData.SelectedItems(datanum).SubItems(1).Text
                te = ListViewGPSData.SelectedItems(datanum).SubItems(2).Text

                ts = "20" & ts
                te = "20" & te
                totalHour += CDate(te).Subtract(CDate(ts)).TotalHours

                ' Column 3 holds the record's hour offset. Subtracting it turns the shown time
                ' back into the stored one; e.g. offset 8 moves 08:00 to 00:00.
                ' TimeZoneHourForGpsTrack ends up holding the offset of the last selected row.
                dc = CDbl(ListViewGPSData.SelectedItems(datanum).SubItems(3).Text)

                TimeZoneHourForGpsTrack = dc

                ts = (CDate(ts)).AddHours(-dc)
                te = (CDate(te)).AddHours(-dc)

                sq = "select * from GPSHistory where GPSID=" & ListViewGPSData.SelectedItems(datanum).Name

                rs2 = UDB_ExecuteSQL(sq)

                ' The recording times are read from the first GPSHistory row for this GPSID, with
                ' no null fallback on this path.
                trs = rs2.Rows(0).Item("StartRecTime")
                tre = rs2.Rows(0).Item("EndRecTime")

                'multi datatable
                start_Yr = (CDate(trs)).ToString("s").Substring(0, 4)
                end_Yr = (CDate(tre)).ToString("s").Substring(0, 4)


                ' A year is appended, growing the array by one, only if it is listed in GPS_YR and
                ' not already present. For example, selections spanning 2014-12-31 to 2015-01-01
                ' yield {"2014","2015"} when both are listed.
                If YR Is Nothing Then
                    If InStr(GPS_YR, start_Yr) Then
                        ReDim YR(0)
                        YR(0) = start_Yr
                    End If
                Else
                    If InStr(GPS_YR, start_Yr) And Array.IndexOf(YR, start_Yr) < 0 Then
                        ReDim Preserve YR(YR.Length)
                        YR(YR.Length - 1) = start_Yr
                    End If
                End If

                If start_Yr <> end_Yr Then
                    If YR Is Nothing Then
                        If InStr(GPS_YR, end_Yr) Then
                            ReDim YR(0)
                            YR(0) = end_Yr
                        End If
                    Else
                        If InStr(GPS_YR, end_Yr) And Array.IndexOf(YR, end_Yr) < 0 Then
                            ReDim Preserve YR(YR.Length)
                            YR(YR.Length - 1) = end_Yr
                        End If
                    End If
                End If

                GPSTimeQueryString = GPSTimeQueryString & "(GPSTime between '" & (CDate(trs)).ToString("s") & "' and '" & (CDate(tre)).ToString("s") & "') or "
                GPSHistoryQueryString = GPSHistoryQueryString & "(StartTime='" & (CDate(ts)).ToString("s") & "' and EndTime='" & (CDate(te)).ToString("s") & "') or "

                ' The restore button is set again for each row, so its final state follows the
                ' last selected row.
                If ListViewGPSData.SelectedItems(datanum).ImageKey <> "0" Then
                    btn_restore.Enabled = True
                Else
                    btn_restore.Enabled = False
                End If

                ' The overall start comes from the first selected item and the end from the last,
                ' so this depends on the order of SelectedItems.
                If datanum = 0 Then
                    GPSStartTime = ToLocalTime(CDate(ts), 0)
                    GPSStartRecTime = ToLocalTime(CDate(trs), 0)
                End If

                If datanum = ListViewGPSData.SelectedItems.Count - 1 Then
                    GPSEndTime = ToLocalTime(CDate(te), 0)
                    GPSEndRecTime = ToLocalTime(CDate(tre), 0)
                End If
            Next

        End If

        ' A query is built only when at least one clause exists and at least one year table was
        ' found. The final " or " is cut and each filter is wrapped in parentheses.
        If GPSTimeQueryString <> "" And YR Is Nothing = False Then
            GPSTimeQueryString = Strings.Left(GPSTimeQueryString, Len(GPSTimeQueryString) - 4)
            GPSHistoryQueryString = Strings.Left(GPSHistoryQueryString, Len(GPSHistoryQueryString) - 4)

            GPSTimeQueryString = "(" & GPSTimeQueryString & ")"
            GPSHistoryQueryString = "(" & GPSHistoryQueryString & ")"

            ' The base query reads the first year's table and skips points with a null x. Every
            ' other year reuses it by renaming the table and joining with Union All; e.g.
            ' {"2015","2014"} gives GPSData2015 … Union All GPSData2014 ….
            sql2 = "select * from GPSData" & YR(0) & " where (not x is null) and " & GPSTimeQueryString

            GPSQueryStr = sql2

            If YR.Length > 1 Then
                For j As Integer = 1 To YR.Length - 1
                    GPSQueryStr = GPSQueryStr & " Union All " & sql2.Replace("GPSData" & YR(0), "GPSData" & YR(j))
                Next
            End If

            ' Sorting happens after the query is built, so the query keeps insertion order while
            ' TL_YR receives the sorted copy.
            Array.Sort(YR)

            ReDim TL_YR(YR.Length - 1)
            Array.Copy(YR, TL_YR, YR.Length)

            ' Both range bars are reset to the full 0–100 span before showingTrack draws the new
            ' track.
            GPSTimeLimitStr = GPSQueryStr
            RangeBar1.RangeMinimum = 0
            RangeBar1.RangeMaximum = 100
            RangeBar2.RangeMinimum = 0
            RangeBar2.RangeMaximum = 100

            showingTrack()


        End If

        NoConnection = False

        Call WebToPicturebox()
    End Sub


    ''' <summary>
    ''' Switches to tab 3 and runs the tab click handler with Nothing arguments, as if the user had
    ''' clicked the tab.
    ''' </summary>
    Private Sub ts_DataQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuery.Click, ts_DataQuery.Click
        TabDataCtrl.SelectedIndex = 3
        TabDataCtrl_MouseClick(Nothing, Nothing)
    End Sub

    Private Sub ts_AboutPLRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_AboutPLRS.Click
        callForm(frm_AboutPLRS, Me)
    End Sub

    ''' <summary>
    ''' Enter runs the map search with a wait cursor; unlike btnSearch_Click, this path does not
    ''' check the network first.
    ''' </summary>
    Private Sub txtSearchWord_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchWord.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Cursor = Cursors.WaitCursor
            GetMap()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub txtSearchWord_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSearchWord.MouseUp

        ' When checkTxtSearchUnvalidWord accepts the current text, the box is emptied on click so
        ' the user types into a blank field.
        If checkTxtSearchUnvalidWord(txtSearchWord.Text) = True Then
            txtSearchWord.Text = ""
        End If

        EnterKeyword = True
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' The search needs the network, so without it only a message is shown.
        If My.Computer.Network.IsAvailable = False Then
            MsgBox(My.Resources.String0310, 64, My.Resources.String0028)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        GetMap()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnEditPos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditPos.Click
        ' The button toggles. From unchecked it enters "Add" mode, which needs a selected file;
        ' from checked it returns to pan mode through btnPan_Click. disCheckDIYBtn runs before the
        ' file check.
        If btnEditPos.Checked = False Then
            disCheckDIYBtn(btnEditPos)
            If fileList.SelectedItems.Count = 0 Then
                MsgBox(My.Resources.String0247, 64, My.Resources.String0011)
                Exit Sub
            End If
            MapMode = "Add"

            TPIC0.Visible = False
            btnEditPos.ToolTipText = My.Resources.String0248
            changeResultBtn(False, True)
            Me.BringToFront()
        Else
            btnPan_Click(sender, e)
        End If
    End Sub

    Private Sub btnSearchHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchHistory.Click
        Dim imgs As Image
        Dim ge, gs As Date
        Dim datanum As Integer

        imgs = My.Resources.History0
        ' The keys "0", "1" and "2" become the row icons; ImageKey "0" later disables the restore
        ' button.
        ImageList1.Images.Add("0", imgs)
        imgs = My.Resources.History1
        ImageList1.Images.Add("1", imgs)

        imgs = My.Resources.History2
        ImageList1.Images.Add("2", imgs)

        ListViewGPSData.Clear()

        datanum = 0
        ' Whole days are covered: from midnight of the start date to 23:59:59 of the end date.
        gs = Format(dtStartGPSHistory.Value, "yyyy/MM/dd") & "T00:00:00"
        ge = Format(dtEndGPSHistory.Value, "yyyy/MM/dd") & "T23:59:59"

        Application.DoEvents()

        ' Column 3 has zero width but holds the hour offset that OpenGPSData parses from
        ' SubItems(3); column 4 is the visible one.
        ListViewGPSData.Columns.Add("", 20, HorizontalAlignment.Left)
        ListViewGPSData.Columns.Add(My.Resources.String0080, 100, HorizontalAlignment.Left)
        ListViewGPSData.Columns.Add(My.Resources.String0081, 100, HorizontalAlignment.Left)
        ListViewGPSData.Columns.Add(My.Resources.String0082, 0, HorizontalAlignment.Right)
        ListViewGPSData.Columns.Add(My.Resources.String0082, 200, HorizontalAlignment.Left)

        ' Type 0 shifts StartTime/EndTime by the single local offset using SQLite datetime and
        ' compares ISO strings. Otherwise each row's own timezone column is added in seconds; e.g.
        ' StartTime 00:00 with timezone 8 is compared as 08:00. A record matches if either its
        ' start or its end falls in range.
        If intTimeZoneType = 0 Then
            ListGPSHisQuery = "select GPSID,StartTime, EndTime,TimeZone,TimeZoneName,Status from GPSHistory where (strftime('%Y-%m-%dT%H:%M:%S',datetime(StartTime,'" & dblLocalTimeZone & " hours')) between '" & gs.ToString("s") & "' and '" & ge.ToString("s") & "') or (strftime('%Y-%m-%dT%H:%M:%S',datetime(endtime,'" & dblLocalTimeZone & " hours'))  between '" & gs.ToString("s") & "' and '" & ge.ToString("s") & " ') order by StartTime "
        Else
            ListGPSHisQuery = "select GPSID,StartTime, EndTime,TimeZone,TimeZoneName,Status from GPSHistory where ( (julianday(StartTime)*86400 + timezone*3600) between julianday('" & gs.ToString("s") & "')*86400 and julianday('" & ge.ToString("s") & "')*86400 ) "
            ListGPSHisQuery = ListGPSHisQuery & " or ( (julianday(EndTime)*86400 + timezone*3600) between julianday('" & gs.ToString("s") & "')*86400 and julianday('" & ge.ToString("s") & "')*86400) order by StartTime"
        End If

        ' ListGPSHistory runs ListGPSHisQuery to fill the list.
        ListGPSHistory()

    End Sub


    Private Sub btnAllHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllHistory.Click
        showGPSHistory()
    End Sub

    Private Sub lblWebLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWebLink.Click
        ' Opens the vendor page, passing the language code that L_string derives from the INI
        ' Language key.
        Process.Start("http://www.vendor.example/AP_Language0.aspx?lang=" & L_string(GetINIKey("RITI", "Language", "", RegPath)))
    End Sub

    Private Sub ts_DirAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_DirAdd.Click, btnDirAdd.Click
        Dim AddDir As New DataTable
        ' With no album yet nothing is selected, and the dialog starts without a keyword.
        If TreeViewDir.SelectedNode IsNot Nothing Then
            If TreeViewDir.SelectedNode.Level = 0 Then
                ' A year node is keyed by its keyword followed by String0163.
                AddDir = UDB_ExecuteSQL("select * from ImportDir where DirKeyWord=@p0", TreeViewDir.SelectedNode.Name.Replace(My.Resources.String0163, ""))
            Else
                ' Nodes below the top level are keyed by their DID.
                sql1 = "select * from ImportDir where DID=" & TreeViewDir.SelectedNode.Name
                AddDir = UDB_ExecuteSQL(sql1)
            End If
            ' The dialog is prefilled with the album's keyword; this expects the lookup to return
            ' at least one row.
            frm_AddDialog.txtProjKeyword.Text = AddDir.Rows(0).Item("DirKeyWord").ToString
        End If

        frm_AddDialog.Text = My.Resources.String0035
        callForm(frm_AddDialog, Me)

    End Sub

    Private Sub ts_DirEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_DirEdit.Click, btnDirEdit.Click
        Dim EditDir As DataTable

        If TreeViewDir.SelectedNode Is Nothing Then
            MsgBox(My.Resources.String0249, 48, My.Resources.String0028)
            Exit Sub
        End If

        If TreeViewDir.SelectedNode Is Nothing = False Then
            ' Only albums can be edited: top-level nodes return silently, as do nodes whose parent
            ' text lacks String0163.
            If TreeViewDir.SelectedNode.Level = 0 Then
                Return
            End If

            If TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0163) = False Then
                Return
            End If

            EditDir = New DataTable

            sql1 = "select * from ImportDir where DID=" & TreeViewDir.SelectedNode.Name

            EditDir = UDB_ExecuteSQL(sql1)

            frm_AddDialog.Text = My.Resources.String0038
            ' The dialog fields are filled from the ImportDir row; DirTime must parse with CDate.
            frm_AddDialog.dtpTimeS.Value = CDate(EditDir.Rows(0).Item("DirTime").ToString)
            frm_AddDialog.txtProjName.Text = EditDir.Rows(0).Item("DirName").ToString
            frm_AddDialog.txtProjmemo.Text = EditDir.Rows(0).Item("DirMemo").ToString
            frm_AddDialog.txtProjKeyword.Text = EditDir.Rows(0).Item("DirKeyWord").ToString

            callForm(frm_AddDialog, Me)

        End If

    End Sub

End Class
