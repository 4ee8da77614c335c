' Drives the main form's GPS track view: it switches the custom-point (DIY) toolbar buttons, loads
' the selected track into dtTrack and resets the editing and replay state, shows summary labels
' over the map, stops playback, and switches between the numbered edit modes. The handlers share
' form-level state, chiefly EditMode, MapMode, dtTrack and PanelChanged. Several paths depend on
' call order: showingTrack calls stopReplay before it queries, btnEdit_Click clears the DIY
' buttons before toggling edit, and every edit-mode handler sets EditMode before chkEditMode syncs
' the menu checkmarks.
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "透明 透明 透明 透明"
    ''' <summary>
    ''' Unchecks every DIY button except the one passed in, matched by Name; that button keeps its
    ''' current Checked value. Passing a button outside this group, such as btnEdit, therefore
    ''' unchecks all four, and MapMode falls back to "Pan". EditMode is only assigned in the checked
    ''' branches, so it keeps its previous value when nothing is checked.
    ''' </summary>
    Private Sub disCheckDIYBtn(ByVal btn As ToolStripButton)
        btnPan.Checked = IIf(btn.Name = btnPan.Name, btnPan.Checked, False)
        btnMoveDIYPOI.Checked = IIf(btn.Name = btnMoveDIYPOI.Name, btnMoveDIYPOI.Checked, False)
        btnDiyEditBySelect.Checked = IIf(btn.Name = btnDiyEditBySelect.Name, btnDiyEditBySelect.Checked, False)
        btnDIYAdd.Checked = IIf(btn.Name = btnDIYAdd.Name, btnDIYAdd.Checked, False)
        If btnDIYAdd.Checked Then
            btnDIYAdd.Image = My.Resources.btnEditNo
            btnDIYClass.Visible = True
            txtDiy.Visible = True
            btnDIYAdd.ToolTipText = My.Resources.String0265
            EditMode = 8
            MapMode = "Move"
        Else
            btnDIYAdd.Image = My.Resources.btnEdit
            btnDIYClass.Visible = False
            txtDiy.Visible = False
            btnDIYAdd.ToolTipText = My.Resources.String0266
            MapMode = "Pan"
        End If
        ' This block runs after the add block, so a checked move button wins: EditMode ends at 10
        ' and MapMode at "Move", even if the add block set 8 first.
        If btnMoveDIYPOI.Checked Then
            btnMoveDIYPOI.Image = My.Resources.btnEditNo
            btnMoveDIYPOI.ToolTipText = My.Resources.String0267
            EditMode = 10
            MapMode = "Move"
        Else
            btnMoveDIYPOI.Image = My.Resources.btnEdit
            btnMoveDIYPOI.ToolTipText = My.Resources.String0268
            ' Only reverts to "Pan" when the add button is unchecked, so the "Move" set by the add
            ' branch is not overwritten.
            If Not btnDIYAdd.Checked Then
                MapMode = "Pan"
            End If
        End If

        ' The edit-point button's image and text are reset on every call, whichever button was
        ' passed.
        btnEditDIYPOI.Image = My.Resources.POI_Green
        btnEditDIYPOI.Text = My.Resources.String0269

    End Sub

    ''' <summary>
    ''' Only hides the DIY class picker controls; the Checked states of the DIY buttons are left
    ''' untouched.
    ''' </summary>
    Private Sub CloseDIYBtn()
        btnDIYClass.Visible = False
        lblDIYClass.Visible = False
        txtDiy.Visible = False
        imgDIYClass.Visible = False
        lblCID.Visible = False

    End Sub

#End Region

    Public Sub showingTrack()
        Me.Cursor = Cursors.WaitCursor
        panelFileList.Visible = False
        ' PanelChanged is held True only while SetMapPanel and SetShowPanel run, and is set back
        ' to False before any query.
        PanelChanged = False
        btnGPSTool_edit.Checked = ToolStripGPS.Visible
        btnGPSTool_Play.Checked = PanelGPS_Play.Visible
        btnGPSTool_Section.Checked = PanelGPS_Section.Visible

        checkSplitBGImg()

        PanelChanged = True
        dtTrack = Nothing

        panelFileList.Visible = False
        panelFileList.BackColor = Color.Transparent
        panelFileList_FileArea.BackColor = Color.Transparent

        SetMapPanel()
        SetShowPanel()

        PanelChanged = False

        TPIC0.Image = My.Resources.POI_Red
        ' Displays the multiplier from getTrackSpeedByTime; for example, a TrackSpeed value of 3
        ' shows 4.
        lblTrackSpeed.Text = getTrackSpeedByTime() & My.Resources.String0009
        lblPicShowTime.Text = TrackFileShowLimit.Value & My.Resources.String0056

        TPIC0.Parent = PictureBox1
        TrackSpeedValue = TrackSpeed.Value
        setPlayByTimeType()

        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        ' Collapses the selection rectangle to zero size at the origin, so no earlier selection
        ' survives a reload.
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0

        PicDelAllUndo = ""

        editmode_1.Checked = True
        editmode_2.Checked = False
        editmode_3.Checked = False
        editmode_4.Checked = False
        editmode_5.Checked = False
        btnEditMode.Text = My.Resources.String0270
        btnEditMode.Enabled = False

        btn_undo.Enabled = False
        btn_redo.Enabled = False
        ' New String(0) {} makes a one-element array holding Nothing, so both stacks restart with
        ' a single empty slot.
        Undo = New String(0) {}
        Redo = New String(0) {}

        MapMode = "Pan"

        ' Playback is stopped before dtTrack is rebuilt, so timers and the info window don't act
        ' while the data is being replaced.
        stopReplay()

        ' Clears IfModify in each yearly GPSData table, named by appending each YR entry, for rows
        ' matching the current time filter. All the updates are joined with ";" and sent as one
        ' batch.
        If GPSTimeQueryString <> "" Then
            Dim sql As String = ""
            For i As Integer = 0 To YR.Length - 1
                sql = sql & "update GPSData" & YR(i) & " set IfModify='' where " & GPSTimeQueryString & ";" & vbCrLf
            Next

            UDB_ExecuteSQL(sql)
        End If

        ' If the normal query returns nothing, the retry swaps the text "not x is null" for "Flag
        ' = 'L'" to look for location-flagged records. This is a plain text substitution, so it
        ' only changes the query when GPSQueryStr contains that exact phrase.
        dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
        If dtTrack.Rows.Count = 0 Then
            Dim sqlStr As String = GPSQueryStr.Replace("not x is null", "Flag = 'L'")
            Dim dtLocation As DataTable = UDB_ExecuteSQL(sqlStr)
            ' When there are no location records either, the method exits with dtTrack left as an
            ' empty table. The cursor is restored only once the form has finished loading.
            If dtLocation.Rows.Count = 0 Then
                If frmMainLoadFinish Then Me.Cursor = Cursors.Default
                Exit Sub
            End If

            If MsgBox(My.Resources.String0548, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.String0549) = MsgBoxResult.Yes Then
                MsgBox(My.Resources.String0550)
                With dtTrack
                    Dim xx As Double = 1
                    Dim yy As Double = 1
                    Dim za As Double = 0

                    ' The coordinates fall back to 1, 1 and altitude 0 whenever dtTrack has no
                    ' rows.
                    If .Rows.Count > 0 Then
                        xx = .Rows(0)("x")
                        yy = .Rows(0)("y")
                        za = .Rows(0)("SeaLevelAltitude")
                    End If

                    Dim sql As String = ""
                    For i As Integer = 0 To dtLocation.Rows.Count - 1
                        ' The table year is the first four characters of the sortable "s" format
                        ' (yyyy-MM-ddTHH:mm:ss), which selects the matching GPSData table for each
                        ' row.
                        Dim ym As String = CType(dtLocation.Rows(i)("GPSTime"), Date).ToString("s").Substring(0, 4)
                        ' Points are spread along x at 0.001 per row and share y and altitude; for
                        ' example, rows 0, 1 and 2 get x = xx, xx+0.001 and xx+0.002. Each row is
                        ' marked with Source 51 and ifModify 1.
                        sql = sql & "update GPSData" & ym & " set x = " & xx + i * 0.001 & ", y = " & yy & ", SeaLevelAltitude = " & za & _
                            ", Source = 51, ifModify = 1, updateTime = 1 Where GPSTime = '" & CType(dtLocation.Rows(i)("GPSTime"), Date).ToString("s") & "';" & vbCrLf
                    Next

                    UDB_ExecuteSQL(sql)
                    ' Re-reads the track after the batch update, so dtTrack now holds the newly
                    ' placed points.
                    dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
                End With
            Else
                If frmMainLoadFinish Then Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' Finds the GPSHistory entry whose start and end exactly match the current range after
        ' ToGMTTime conversion. Only the first match is used, and focusGPSID gets that ID followed
        ' by ";".
        Dim sqlX As String = "select GPSID from GPSHistory where StartTime='" & ToGMTTime(GPSStartTime, 0).ToString("s") & "' and EndTime='" & ToGMTTime(GPSEndTime, 0).ToString("s") & "'"
        Dim dttrackID As DataTable = UDB_ExecuteSQL(sqlX)
        If dttrackID.Rows.Count > 0 Then
            GPSID = dttrackID.Rows(0)("GPSID")
            focusGPSID = GPSID & ";"
        End If

        setGPSZoomLayer()

        ' Without the frmMainLoadFinish check passing, the wait cursor set at the start stays on.
        If frmMainLoadFinish Then Me.Cursor = Cursors.Default
    End Sub

    Private Sub clearGPSInfo()
        ' Searches all nested controls under PanelMap and removes only the first one named
        ' "GPSInfo". Together with ShowGPSInfo, this keeps at most one such label present when it
        ' is called before each add.
        Dim f2 As Control() = PanelMap.Controls.Find("GPSInfo", True)
        If f2.Length > 0 Then
            PanelMap.Controls.Remove(f2(0))
        End If
    End Sub
    Private Sub ShowMapInfo(ByVal PointCount As Integer, ByVal FileCount As Integer, ByVal SelectedCount As Integer, ByVal SelectedFile As Integer)
        lblMapInfo.Text = My.Resources.String0193 & PointCount & "  " & My.Resources.String0194 & FileCount & "  " & _
            My.Resources.String0195 & SelectedCount & "  " & My.Resources.String0196 & SelectedFile

        ' The pro build appends distance and average speed. For example, routeDistance 10 with
        ' totalHour 2 gives "10 km 5 km/hr", or 6.2 mile and 3.1 mile/hr when converted with the
        ' 0.62137 factor.
        If APVersion = "pro" Then
            If ts_SI.Checked Then
                lblMapInfo.Text = lblMapInfo.Text & "   ( " & Math.Round(routeDistance, 1) & " km   " & Math.Round(routeDistance / totalHour, 1) & " km/hr )"
            Else
                lblMapInfo.Text = lblMapInfo.Text & "   ( " & Math.Round(routeDistance * 0.62137, 1) & " mile   " & Math.Round((routeDistance * 0.62137) / totalHour, 1) & " mile/hr )"
            End If

        End If
        lblMapInfo.Visible = True
        lblMapInfo.AutoSize = True
        lblMapInfo.BackColor = Color.FromArgb(100, 100, 100)
        lblMapInfo.ForeColor = Color.White
        lblMapInfo.Left = 1
        lblMapInfo.Top = 1
        ' The label is raised only when none of the three picture panels is visible, so it never
        ' covers them.
        If Not (PanelAddPicByTime.Visible Or PanelAddPic.Visible Or PanelDelPic.Visible) Then
            lblMapInfo.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Counts ImportFileRec rows whose GPSTime falls inclusively between ST and ET, then shows that
    ''' count with the range in a fresh label. The query uses ST and ET as given, while the
    ''' displayed times go through ToLocalTime first.
    ''' </summary>
    Private Sub ShowGPSInfo(ByVal ST As Date, ByVal ET As Date)

        ' Removing the old label first stops repeated calls from stacking labels on the map.
        clearGPSInfo()
        Dim dtCount As DataTable = New DataTable
        sql2 = "select count(*) as cnt from ImportFileRec where  GPSTime>='" & ST.ToString("s") & "' and GPSTime<='" & ET.ToString("s") & "'"
        dtCount = UDB_ExecuteSQL(sql2)

        Dim lblGPSInfo As New Label
        lblGPSInfo.Name = "GPSInfo"

        lblGPSInfo.Text = Format(ToLocalTime(ST, 0), "yyyy/MM/dd HH:mm:ss") & "~" & Format(ToLocalTime(ET, 0), "yyyy/MM/dd HH:mm:ss") & "  " & My.Resources.String0194 & dtCount.Rows(0)("cnt")
        lblGPSInfo.BorderStyle = BorderStyle.FixedSingle
        lblGPSInfo.AutoSize = True
        lblGPSInfo.BackColor = Color.DarkGray
        lblGPSInfo.ForeColor = Color.White
        lblGPSInfo.Left = 1
        lblGPSInfo.Top = 1
        PanelMap.Controls.Add(lblGPSInfo)
        lblGPSInfo.BringToFront()
    End Sub

    ''' <summary>
    ''' Resets all playback state. The timers are disabled and Application.DoEvents processes
    ''' pending messages, then the time bar, buttons, range bars and zoom controls return to their
    ''' idle state.
    ''' </summary>
    Private Sub stopReplay()
        TimerPlayProgressBar.Enabled = False
        Timer1.Enabled = False
        Application.DoEvents()
        TimeBarPictureBox.Width = 0
        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
        f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = False
        f_infoWindowGPS.AxWebBrowser1.Visible = False
        f_infoWindowGPS.PictureBoxInfo.Visible = False
        TimerShowFileInfo.Enabled = False
        UseVideoTimer = False

        If IsOpen("f_infoWindowGPS") Then f_infoWindowGPS.Close()
        TimeBarPictureBox.Width = 0
        TimeBarPictureBox.SendToBack()
        btnPause.Enabled = False
        btnStop.Enabled = False
        btnPlay.Enabled = True

        RangeBar1.Enabled = True
        RangeBar2.Enabled = True

        MapMode = "Pan"
        btnEdit.Enabled = True
        If Not MaximizeBox Then
            MaximizeBox = True
        End If
        RunIndex = 0
        TPIC0.Visible = False


        lblGPSTimeInfo.Visible = False
        btnEdit.Image = My.Resources.btnEdit
        btnEdit.Checked = False
        btnEdit.ToolTipText = My.Resources.String0456
        btnEdit.Text = My.Resources.String0176
        ' Zoom-out is enabled only when the zoom is not at its minimum, and zoom-in only when it
        ' is not at its maximum. Neither button is disabled here.
        If TrackbarZoom.Value <> TrackbarZoom.Minimum Then
            BtnZoomOut.Enabled = True
        End If
        If TrackbarZoom.Value <> TrackbarZoom.Maximum Then
            BtnZoomIn.Enabled = True
        End If
        TrackbarZoom.Enabled = True
        ' ShowPoint(-1) is sent to each chart that is open.
        If IsOpen("frm_TimeAltitudeChart") Then
            frm_TimeAltitudeChart.ShowPoint(-1)
        End If
        If IsOpen("frm_TimeSpeedChart") Then
            frm_TimeSpeedChart.ShowPoint(-1)
        End If
    End Sub

#Region "播放控制"


    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Does nothing until a track has been loaded by showingTrack.
        If dtTrack Is Nothing Then Exit Sub

        ' Because btnEdit matches none of the DIY buttons, this unchecks all of them and returns
        ' MapMode to "Pan".
        disCheckDIYBtn(btnEdit)
        If ToolStripDIY.Visible Then
            PanelChanged = True
            ToolStripDIY.Visible = False
            btnDIY.Checked = False
            btnDIY.Text = My.Resources.String0271
            CloseDIYSelect()
            MapResize()
        End If
        ' The toggle happens before btnEditClick, so that method sees the new Checked state.
        btnEdit.Checked = Not (btnEdit.Checked)

        btnEditClick()

    End Sub

    ''' <summary>
    ''' Each edit-mode handler sets EditMode before calling chkEditMode, because the checkmarks are
    ''' derived from EditMode and not from the menu item that was clicked.
    ''' </summary>
    Private Sub editmode_1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmode_1.Click
        'Disable相机新增模式
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        EditMode = 1
        btnEditMode.ToolTipText = My.Resources.String0272
        chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        btnEditMode.Text = My.Resources.String0270
    End Sub
    ''' <summary>
    ''' Clears all seven menu checks, then checks the one matching EditMode. Values outside 1 to 7,
    ''' such as 8 or 10 from disCheckDIYBtn, leave every item unchecked.
    ''' </summary>
    Private Sub chkEditMode()

        editmode_1.Checked = False
        editmode_2.Checked = False
        editmode_3.Checked = False
        editmode_4.Checked = False
        editmode_5.Checked = False
        editmode_6.Checked = False
        editmode_7.Checked = False

        Select Case EditMode
            Case 1
                editmode_1.Checked = True
            Case 2
                editmode_2.Checked = True
            Case 3
                editmode_3.Checked = True
            Case 4
                editmode_4.Checked = True
            Case 5
                editmode_5.Checked = True
            Case 6
                editmode_6.Checked = True
            Case 7
                editmode_7.Checked = True
        End Select

    End Sub

    Private Sub editmode_2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmode_2.Click
        'Disable相机新增模式
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        EditMode = 2
        btnEditMode.ToolTipText = My.Resources.String0273
        chkEditMode()
        btnEditMode.Text = My.Resources.String0274
    End Sub

    Private Sub editmode_3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmode_3.Click
        'Disable相机新增模式
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        EditMode = 3
        btnEditMode.ToolTipText = My.Resources.String0275
        ' Mode 3 is the only one that discards PICTimeArray.
        PICTimeArray = Nothing
        chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        btnEditMode.Text = My.Resources.String0276
    End Sub
    ''' <summary>
    ''' Mode 4 is the only one that shows PanelAddPicByTime, pinned to the top and brought to the
    ''' front.
    ''' </summary>
    Private Sub editmode_4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmode_4.Click
        PanelDelPic.Visible = False

        EditMode = 4
        btnEditMode.ToolTipText = My.Resources.String0277
        chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        btnEditMode.Text = My.Resources.String0278

        PanelAddPicByTime.Top = 0
        PanelAddPicByTime.Visible = True
        PanelAddPicByTime.BringToFront()

    End Sub
    Private Sub editmode_5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmode_5.Click
        'Disable相机新增模式
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        EditMode = 5
        btnEditMode.ToolTipText = My.Resources.String0279
        chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        btnEditMode.Text = My.Resources.String0280

    End Sub

    ''' <summary>
    ''' Unlike modes 1 to 5, mode 6 leaves PanelDelPic as it is.
    ''' </summary>
    Private Sub editmode_6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmode_6.Click
        'Disable相机新增模式
        PanelAddPicByTime.Visible = False
        EditMode = 6
        btnEditMode.ToolTipText = My.Resources.String0281
        chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        btnEditMode.Text = My.Resources.String0282
    End Sub

    ''' <summary>
    ''' Mode 7 changes neither panel's visibility.
    ''' </summary>
    Private Sub editmode_7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmode_7.Click
        EditMode = 7
        btnEditMode.ToolTipText = My.Resources.String0283
        chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        btnEditMode.Text = My.Resources.String0284
    End Sub

    Private Function getTrackSpeedByTime() As Integer
        ' The power is computed as a Double and converted to Integer: a value of 1 gives 1, and a
        ' value of 4 gives 8.
        Dim rtn As Integer = 2 ^ (TrackSpeed.Value - 1)
        Return rtn
    End Function

    Private Function getTrackSpeedValue() As Integer
        ' Inverse of getTrackSpeedByTime: a ReplaySpeed of 8 gives log2(8)+1 = 4. A value that is
        ' not a power of two, such as 6, gives 3.585, which rounds to 4 on conversion to Integer.
        Dim rtn As Integer = Math.Log(ReplaySpeed, 2) + 1
        Return rtn
    End Function

    Private Sub btnDrawLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrawLine.Click
        ' IsProcessing and EndProcessing bracket the redraw. The route is drawn again with the new
        ' IfDrawLine value and then copied by WebToPicturebox.
        IsProcessing()
        If Not btnDrawLine.Checked Then
            btnDrawLine.Image = My.Resources.closeLine
            btnDrawLine.Checked = True
            IfDrawLine = True
            btnDrawLine.ToolTipText = My.Resources.String0285
        Else
            btnDrawLine.Image = My.Resources.openLine
            btnDrawLine.Checked = False
            IfDrawLine = False
            btnDrawLine.ToolTipText = My.Resources.String0177
        End If
        DrawRoute()
        WebToPicturebox()
        EndProcessing()
    End Sub

    Private Sub btnShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAll.Click
        If dtTrack Is Nothing Then Exit Sub


        pic0.Visible = False
        pic1.Visible = False

        ' Replaces the overlay image with a blank bitmap the size of the map.
        bmp2 = New Bitmap(MapWidth, MapHeight)
        TransparentPictureBox1.Image = bmp2

        ' TL_YR is resized to YR's length and then filled with a copy of YR.
        ReDim TL_YR(YR.Length - 1)
        Array.Copy(YR, TL_YR, YR.Length)

        GPSTimeLimitStr = GPSQueryStr
        ' Recomputes the hours spanned by the full start-to-end range, which ShowMapInfo divides
        ' by for average speed.
        totalHour = CDate(GPSEndTime).Subtract(CDate(GPSStartTime)).TotalHours
        setGPSZoomLayer()

        ' Both range bars are widened to their total extent, so the view covers the whole track.
        RangeBar1.RangeMinimum = RangeBar1.TotalMinimum
        RangeBar1.RangeMaximum = RangeBar1.TotalMaximum
        RangeBar2.RangeMinimum = RangeBar2.TotalMinimum
        RangeBar2.RangeMaximum = RangeBar2.TotalMaximum

        DrawRoute()

        'Chart
        If IsOpen("frm_TimeAltitudeChart") Then
            frm_TimeAltitudeChart.DT = dtTimeLimit
            frm_TimeAltitudeChart.Chart1_DataLoad()
        End If
        If IsOpen("frm_TimeSpeedChart") Then
            frm_TimeSpeedChart.DT = dtTimeLimit
            frm_TimeSpeedChart.Chart1_DataLoad()
        End If
    End Sub
#End Region

End Class
