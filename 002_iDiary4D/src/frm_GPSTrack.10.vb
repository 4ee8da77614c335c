' Loads a GPS track into the map view of the GPS track form, keeps the embedded web maps in step
' with the form, and replays the track point by point on a timer. showTrack resets editing and
' replay state, optionally marks the previously shown track as edited, loads the track rows into
' DT, and picks a zoom level that fits the track's bounding box. Browser status and resize events
' finish map initialisation through page scripts, then copy the map into the picture boxes.
' Timer1_Tick walks RunPOI through RunPoint, setting each next interval from the slider, the GPS
' time gaps or the video position.
Imports GeoUtility.GeoSystem
Imports GeoUtility.GeoSystem.Base
Imports GeoUtility.GeoSystem.Geometries
Imports GeoUtility.GeoSystem.Base.Other
Imports GeoUtility.GeoSystem.Base.PrjEnum
Imports GeoUtility.GeoSystem.Tools
Imports System.Drawing.Drawing2D

Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Math
Imports System.Data.SQLite
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the selection rectangle, undo/redo history and edit-mode menus before the new track
    ''' is loaded. Undo and Redo are left as one-element arrays, not empty ones.
    ''' </summary>
    Sub showTrack()
        pic_run.Visible = False
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0
        PicDelAllUndo = ""
        編輯模式1ToolStripMenuItem.Checked = True
        編輯模式2ToolStripMenuItem.Checked = False
        編輯模式3ToolStripMenuItem.Checked = False
        加點模式1ToolStripMenuItem.Checked = False
        加點模式2ToolStripMenuItem.Checked = False
        btnEditMode.Text = "編輯模式1"
        btnEditMode.Enabled = False
        origGPSQueryStr = GPSQueryStr
        btn_undo.Enabled = False
        btn_redo.Enabled = False
        ReDim Undo(0)
        ReDim Redo(0)
        MapMode = "Pan"
        ' GPSStartTimeOld/GPSEndTimeOld hold the local times of the track shown before, so this
        ' block runs only when a track was already open. Subtracting the zone offset turns them
        ' back into the GMT keys stored in GPSHistory. For example, with an offset of 8, a local
        ' 10:00 becomes 02:00.
        If Not (GPSStartTimeOld = "") And Not (GPSEndTimeOld = "") Then
            Dim FromTime As Date
            Dim ToTime As Date
            If intTimeZoneType = TimeZoneType.Auto Then
                FromTime = CDate(GPSStartTimeOld).AddHours(-dblLocalTimeZone)
                ToTime = CDate(GPSEndTimeOld).AddHours(-dblLocalTimeZone)
            Else
                FromTime = CDate(GPSStartTimeOld).AddHours(-origTimeZoneHour)
                ToTime = CDate(GPSEndTimeOld).AddHours(-origTimeZoneHour)
            End If

            Dim sqlstr As String
            Dim TmpMsg As String
            TmpMsg = "您的這段軌跡資料此次有經過編輯，請問是否要將之標識為編輯完成？"
            ' IfEdit is set by the editing code. It is cleared here even if the user answers No,
            ' so the question is asked only once per edit.
            If IfEdit Then
                If MsgBox(TmpMsg, vbYesNo + MsgBoxStyle.Question, "回復初始狀態") = vbYes Then
                    sqlstr = "update GPSHistory set Status=2 where StartTime='" & FromTime.ToString("s") & "' and EndTime='" & ToTime.ToString("s") & "'"
                    UDB_ExecuteSQL(sqlstr)
                    Dim tmpInt As Integer
                    ' The main list shows local times formatted as yyyy/MM/dd HH:mm:ss, so the
                    ' rows are matched on the label texts, not on the GMT values. ImageKey "2"
                    ' matches the Status=2 just written.
                    For tmpInt = 0 To frm_main.ListViewGPSData.Items.Count - 1
                        If frm_main.ListViewGPSData.Items(tmpInt).SubItems(1).Text = Format(CDate(lblStartTime.Text), "yyyy/MM/dd HH:mm:ss") And frm_main.ListViewGPSData.Items(tmpInt).SubItems(2).Text = Format(CDate(lblEndTime.Text), "yyyy/MM/dd HH:mm:ss") Then
                            frm_main.ListViewGPSData.Items(tmpInt).ImageKey = "2"
                        End If
                    Next
                End If
                IfEdit = False
            End If
        End If
        Dim sqlstr1 As String
        Dim TmpStartTime1 As Date
        Dim TmpEndTime1 As Date
        TmpStartTime1 = ToGMTTime(GPSStartTime, 0)
        TmpEndTime1 = ToGMTTime(GPSEndTime, 0)
        ' Finds a GPSAnalysis row whose power-on interval covers the whole track. If none is
        ' found, GPSAnalysisID keeps its earlier value.
        sqlstr1 = "select * from GPSAnalysis where PowerStart<='" & TmpStartTime1.ToString("s") & "' and PowerEnd>='" & TmpEndTime1.ToString("s") & "'"
        Dim TmpTable1 As DataTable
        TmpTable1 = UDB_ExecuteSQL(sqlstr1)
        If TmpTable1.Rows.Count <> 0 Then
            GPSAnalysisID = TmpTable1.Rows(0)("ID")
        End If
        stopReplay()
        Dim sqlstr2 As String
        ' Clears IfModify only on rows inside the current time filter. When GPSTimeQueryString is
        ' empty, the whole GPSData table is cleared.
        sqlstr2 = "update GPSData set IfModify=''"
        If Not GPSTimeQueryString = "" Then sqlstr2 = sqlstr2 & " where " & GPSTimeQueryString
        UDB_ExecuteSQL(sqlstr2)

        ' DT_Show refers to the same DataTable as DT, not a copy, so later changes through either
        ' name are seen by both.
        DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
        DT_Show = DT
        Dim sqlstr3 As String
        Dim TmpStartTime As Date
        Dim TmpEndTime As Date
        TmpStartTime = ToGMTTime(GPSStartTime, 0)
        TmpEndTime = ToGMTTime(GPSEndTime, 0)
        sqlstr3 = "select GPSID from GPSHistory where StartTime='" & TmpStartTime.ToString("s") & "' and EndTime='" & TmpEndTime.ToString("s") & "'"
        Dim TmpTable As DataTable
        TmpTable = UDB_ExecuteSQL(sqlstr3)
        If TmpTable.Rows.Count > 0 Then
            GPSID = TmpTable.Rows(0)("GPSID")
        End If
        Try
            Dim tmpS As String
            ' Builds the bounding-box query from GPSQueryStr by replacing its select list with
            ' min/max aggregates of x and y. This depends on the query selecting "*".
            tmpS = GPSQueryStr.Replace("*", "min(x) as minx, min(y) as miny, max(x) as maxx, max(y) as maxy")
            Dim TmpTable4 As DataTable
            TmpTable4 = UDB_ExecuteSQL(tmpS)
            Dim minx As Double
            Dim miny As Double
            Dim maxx As Double
            Dim maxy As Double
            ' With no rows in range, the aggregates are DBNull and the conversion throws. The
            ' empty Catch then skips the zoom, the labels and ResetMap, so the previous view
            ' stays.
            minx = TmpTable4.Rows(0)("minx")
            miny = TmpTable4.Rows(0)("miny")
            maxx = TmpTable4.Rows(0)("maxx")
            maxy = TmpTable4.Rows(0)("maxy")
            CenterX = (maxx + minx) / 2
            CenterY = (maxy + miny) / 2
            OldCenterX = CenterX
            OldCenterY = CenterY
            If MapComp = "map" Then
                ' Scans from the most zoomed-in layer down and stops at the first layer whose
                ' visible span, pWidth scaled by the picture box size over 1024, is larger than
                ' the track extent on both axes. If no layer fits, TrackBarZoom and MapLayer are
                ' left unchanged.
                For i As Integer = mapLayerMax To 1 Step -1
                    If pWidth(i) * TransparentPictureBox1.Width / 1024 > maxx - minx And pWidth(i) * TransparentPictureBox1.Height / 1024 > maxy - miny Then
                        TrackBarZoom.Value = i
                        MapLayer = i
                        Exit For
                    End If
                Next
            Else
                ' On the Google map the vertical span is measured in degrees with PixelToDegree at
                ' CenterY, because the north and south extents differ with latitude. pGWidth is
                ' offset by mapLayerDiff.
                For i As Integer = mapLayerMax To 1 Step -1
                    If pGWidth(i + mapLayerDiff) * TransparentPictureBox1.Width / 1024 > maxx - minx And PixelToDegree(i, CenterY, TransparentPictureBox1.Height / 2, "N") - PixelToDegree(i, CenterY, TransparentPictureBox1.Height / 2, "S") > maxy - miny Then
                        TrackBarZoom.Value = i
                        MapLayer = i
                        Exit For
                    End If
                Next
            End If
            chkTrackBarZoomValue()

            lblStartTime.Text = Format(CDate(GPSStartTime), "yyyy/MM/dd HH:mm:ss")
            lblEndTime.Text = Format(CDate(GPSEndTime), "yyyy/MM/dd HH:mm:ss")
            ' Widens both range bars to their full extent so the whole track is selected.
            ' SGPSTimeThisSection/EGPSTimeThisSection hold the same bounds in GMT.
            RangeBar1.RangeMaximum = RangeBar1.TotalMaximum
            lblStartTime2.Text = Format(CDate(GPSStartTime), "yyyy/MM/dd HH:mm:ss")
            lblEndTime2.Text = Format(CDate(GPSEndTime), "yyyy/MM/dd HH:mm:ss")
            RangeBar2.RangeMaximum = RangeBar2.TotalMaximum
            SGPSTimeThisSection = ToGMTTime(GPSStartTime, 0)
            EGPSTimeThisSection = ToGMTTime(GPSEndTime, 0)
            ResetMap()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frm_GPSTrack_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
    End Sub

    Private Sub TransparentPictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseWheel
        ' Ignores wheel steps that would push the zoom slider past its limits, which would
        ' otherwise make the Value assignment throw. Zooming happens only in Pan mode.
        If (TrackBarZoom.Value <= TrackBarZoom.Minimum And e.Delta < 0) Or (TrackBarZoom.Value >= TrackBarZoom.Maximum And e.Delta > 0) Then Exit Sub
        If MapMode = "Pan" Then
            If e.Delta > 0 Then
                TrackBarZoom.Value = TrackBarZoom.Value + 1
            Else
                TrackBarZoom.Value = TrackBarZoom.Value - 1
            End If
            chkTrackBarZoomValue()
            Try
                ' As in MapResize, the first script goes to webMap and the second to the Google
                ' map, each with its own layer offset added to the slider value.
                runScript("ZoomTo(" & TrackBarZoom.Value + mapLayerDiffMap & ");", "ZoomTo(" & TrackBarZoom.Value + mapLayerDiff & ");")
            Catch ex As Exception

            End Try
            MapLayer = TrackBarZoom.Value
            WebToPicturebox()
            Exit Sub
        End If
    End Sub

    Private Sub WebBrowser1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles webMap.SizeChanged
        ' Reacts only when the form size equals the stored formWidth/formHeight, so browser size
        ' changes while those values differ from the form do not rebuild the map.
        If formWidth = Me.Width And formHeight = Me.Height Then
            MapResize()
            ResetMap()
        End If
    End Sub

    Private Sub MapResize()
        MapWidth = webMap.Width
        MapHeight = webMap.Height
        ' PictureBox1 is pointed at the new bitmap before the old one is disposed, so it never
        ' paints a disposed image.
        Dim oldBmp As Bitmap = bmp
        bmp = New Bitmap(MapWidth, MapHeight)
        If PictureBox1.Image Is oldBmp Then PictureBox1.Image = bmp
        If oldBmp IsNot Nothing Then oldBmp.Dispose()
        ' A map page counts as ready when its status text reads done (in Chinese or English), its
        ' init flag is set, and its hidden loadcheck element has a non-empty value set by the
        ' page.
        If (webMap.StatusText = "完成" Or InStr(webMap.StatusText, "Done") > 0) And mapinit Then
            Dim doc As HtmlDocument = webMap.Document
            If Not doc Is Nothing And Not doc.All("loadcheck") Is Nothing Then
                If Not doc.All("loadcheck").GetAttribute("value") = "" Then
                    Try
                        runScript("mapResize(" & webMap.Width & "," & webMap.Height & ");", "")
                        mapInitResize = True
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        If (WebGoogleMap.StatusText = "完成" Or InStr(WebGoogleMap.StatusText, "Done") > 0) And googleinit Then
            Dim doc As HtmlDocument = WebGoogleMap.Document
            If Not doc Is Nothing And Not doc.All("loadcheck") Is Nothing Then
                If Not doc.All("loadcheck").GetAttribute("value") = "" Then
                    Try
                        ' The Google map is resized with webMap's dimensions, which keeps both
                        ' maps the same size.
                        runScript("", "mapResize(" & webMap.Width & "," & webMap.Height & ");")
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        Try
            ResetMap()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub webMap_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles webMap.StatusTextChanged
        ' Status changes during a mouse drag are ignored, so page loading does not interrupt
        ' panning.
        If m_MouseIsDrag Then Exit Sub
        If IfProcessing = False Then IsProcessing()
        If My.Computer.Network.IsAvailable Then
            statusTxt.Text = "查看軌跡資料 - 地圖載入中 - " & webMap.StatusText
            DrawPointCount = DrawPointCount + 1
            Dim doc As HtmlDocument = webMap.Document
            If doc Is Nothing Then Exit Sub
            ' locate is a one-shot request: the first non-empty locateX/locateY from the page
            ' becomes both the current and the saved centre, then the flag is cleared.
            If Not doc.All("locateX") Is Nothing AndAlso doc.All("locateX").GetAttribute("value") <> "" And locate = True Then
                If doc.All("locateX").GetAttribute("value") <> "" Then
                    OldCenterX = CDbl(doc.All("locateX").GetAttribute("value"))
                    OldCenterY = CDbl(doc.All("locateY").GetAttribute("value"))
                    CenterX = CDbl(doc.All("locateX").GetAttribute("value"))
                    CenterY = CDbl(doc.All("locateY").GetAttribute("value"))
                End If
                locate = False
            End If
            ' First-time initialisation runs when loadcheck is ready: size, zoom and centre the
            ' map, then set mapinit so this block does not run again.
            If Not doc Is Nothing And Not doc.All("loadcheck") Is Nothing And mapinit = False Then
                If Not doc.All("loadcheck").GetAttribute("value") = "" Then
                    Try
                        runScript("mapResize(" & webMap.Width & "," & webMap.Height & ");ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "")
                        mapinit = True
                        WebToPicturebox()
                    Catch ex As Exception

                    End Try
                End If
            End If
            If Not doc Is Nothing And Not doc.All("loadcheck") Is Nothing Then
                If Not doc.All("loadcheck").GetAttribute("value") = "" Then
                    WebToPicturebox()
                    ' Only a finished load resets the overlay and ends the processing state
                    ' started above. Intermediate status changes just refresh the picture box.
                    If webMap.StatusText = "完成" Or InStr(webMap.StatusText, "Done") > 0 Then
                        ResetMap()
                        EndProcessing()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowPic.CheckedChanged
        ' Only lets pending window messages run. The checkbox state is read elsewhere.
        Application.DoEvents()
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        doPlay()

    End Sub

    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPause.Click
        doPause()
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        stopReplay()
    End Sub

    Private Sub TrackBar2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackSpeed.Scroll
        Select Case RunMode
            Case "Point"
                ' Higher slider values give shorter intervals. For example, with Maximum 10, Value
                ' 10 waits 1 × RunTimerInteral ms per point and Value 1 waits 10 ×. The label
                ' divides by 1000 to show seconds per point.
                Timer1.Interval = (TrackSpeed.Maximum + 1 - TrackSpeed.Value) * RunTimerInteral
                lblTrackSpeed.Text = (TrackSpeed.Maximum + 1 - TrackSpeed.Value) * RunTimerInteral / 1000 & " 秒/點"
            Case "Time"
                lblTrackSpeed.Text = getTrackSpeedByTime() & " 倍速"
                If Not RunIndex = 0 Then
                    Try
                        ' In time mode the wait is the real gap between the current and previous
                        ' points divided by the speed factor. For example, points 30 s apart at
                        ' factor 10 give 3000 ms.
                        Timer1.Interval = CDate(RunPOI(RunIndex).Item("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1).Item("GPSTime"))).TotalSeconds * 1000 / getTrackSpeedByTime()
                    Catch ex As Exception
                    End Try
                End If

        End Select
        ' The chosen speed is saved only outside video sync, because Timer1_Tick resets the slider
        ' to the video rate while video drives replay and later restores this value.
        If Not UseVideoTimer Then TrackSpeedValue = TrackSpeed.Value
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Ticks are skipped while a map load is processing, so replay pauses until the map has
        ' finished drawing.
        If IfProcessing Then Exit Sub

        If MapMode = "Run" Then
            ' RunIndex reaching RunPOI.Length means the last point has already been drawn. The
            ' replay UI is then unlocked, and the mode returns to Move if editing is active, or to
            ' Pan otherwise.
            If RunIndex = RunPOI.Length Then
                If btnEdit.Text = "結束編輯" Then
                    MapMode = "Move"
                Else
                    MapMode = "Pan"
                End If
                btnEdit.Enabled = True
                Me.MaximizeBox = True
                Timer1.Enabled = False
                RunIndex = 0
                pic_run.Visible = False
                PanelInfo.Visible = False
                btnPause.Enabled = False
                btnStop.Enabled = False
                btnPlay.Enabled = True
                RangeBar1.Enabled = True
                RangeBar2.Enabled = True
                lblGPSTimeInfo.Visible = False
                If Not TrackBarZoom.Value = TrackBarZoom.Minimum Then
                    BtnRoomOut.Enabled = True
                End If
                If Not TrackBarZoom.Value = TrackBarZoom.Maximum Then
                    BtnRoomIn.Enabled = True
                End If
                TrackBarZoom.Enabled = True
                btnHideShow.Enabled = True
                Me.MinimumSize = New System.Drawing.Size(700, 500)
                ' A MaximumSize of 0,0 removes the upper size limit that was applied during
                ' replay.
                Me.MaximumSize = New System.Drawing.Size(0, 0)
                TimeBarPictureBox.Width = 0
                ' Moves the time bar back to the range bar's left handle and sets its width to
                ' zero.
                TimeBarPictureBox.Left = TimeBarPictureBoxLeft + RangeBar1.RangeMinimum * ((RangeBar1.Width - 22) / 100) + RangeBar1.RangeMinimum / 24
                TimeBarPictureBox.SendToBack()
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If
            RunPoint(RunIndex)
            RunIndex = RunIndex + 1
            timerInterval = 0
            Select Case RunMode
                Case "Point"
                    timerInterval = (TrackSpeed.Maximum + 1 - TrackSpeed.Value) * RunTimerInteral
                Case "Time"
                    If Not RunIndex = 0 Then
                        Try
                            ' After the last point there is no next GPS gap. The wait is then the
                            ' video duration, 1 s, or the file-info timer interval, so the final
                            ' point stays visible before the end-of-run branch.
                            If RunIndex = RunPOI.Length Then
                                If Not TimerShowFileInfo.Enabled Then
                                    If UseVideoTimer And VideoDuration > 0 Then
                                        timerInterval = VideoDuration * 1000
                                    Else
                                        timerInterval = 1000
                                    End If
                                Else
                                    timerInterval = TimerShowFileInfo.Interval
                                End If
                                If UseVideoTimer Then
                                    TrackSpeed.Value = getVideoRate()
                                    lblTrackSpeed.Text = TrackSpeed.Value & " 倍速"
                                    TrackSpeed.Enabled = False
                                Else
                                    TrackSpeed.Value = TrackSpeedValue
                                    lblTrackSpeed.Text = getTrackSpeedByTime() & " 倍速"
                                    TrackSpeed.Enabled = True
                                End If
                            Else
                                If UseVideoTimer Then
                                    ' With video sync the raw GPS gap is used without a speed
                                    ' factor, because the video plays at its own rate.
                                    timerInterval = CDate(RunPOI(RunIndex).Item("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1).Item("GPSTime"))).TotalMilliseconds
                                    TrackSpeed.Value = getVideoRate()
                                    lblTrackSpeed.Text = TrackSpeed.Value & " 倍速"
                                    TrackSpeed.Enabled = False
                                Else
                                    TrackSpeed.Value = TrackSpeedValue
                                    lblTrackSpeed.Text = getTrackSpeedByTime() & " 倍速"
                                    TrackSpeed.Enabled = True
                                    timerInterval = CDate(RunPOI(RunIndex).Item("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1).Item("GPSTime"))).TotalMilliseconds / getTrackSpeedByTime()
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
            End Select

            If UseVideoTimer Then
                Dim TimerOffset As Double
                ' TimerOffset is how far the video position is ahead of the point just drawn,
                ' measured from VedioStartTime. The interval is trimmed by this offset only when
                ' the offset is smaller than the interval. For example, 2000 ms with a 300 ms lead
                ' gives 1700 ms, and with a 300 ms lag gives 2300 ms.
                TimerOffset = f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition * 1000 - (CDate(RunPOI(RunIndex - 1).Item("GPSTime")).Subtract(VedioStartTime)).TotalMilliseconds
                If timerInterval > Abs(TimerOffset) Then
                    timerInterval = timerInterval - TimerOffset
                End If
            End If
            If UseVideoTimer Then
                Try
                    ' Timer.Interval rejects values below 1. With video sync the timer is then set
                    ' to a very long interval instead of stopping.
                    Timer1.Interval = timerInterval
                Catch ex As Exception
                    Timer1.Interval = 86400000
                End Try
            Else
                Try
                    ' When the file-info popup is showing, its display time is added to the wait.
                    ' A zero interval keeps the previous Timer1.Interval.
                    If timerInterval > 0 Then Timer1.Interval = IIf(TimerShowFileInfo.Enabled, timerInterval + TimerShowFileInfo.Interval, timerInterval)
                Catch ex As Exception
                    Timer1.Enabled = False
                    stopReplay()
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Binary search over RunPOI, which is sorted by GPSTime, for the last point before the time
    ''' that is v milliseconds after point RunIndex-1. It requires RunIndex ≥ 1. For example, with 5
    ''' points: mid=2; if the target is later, L=2; mid=3; if the target is earlier, H=3; now H-L=1,
    ''' so RunIndex=2.
    ''' </summary>
    Sub chkRunIndex(ByVal v As Double)
        Dim H As Integer = RunPOI.Length - 1
        Dim L As Integer = 0
        Dim tg As Date = CDate(RunPOI(RunIndex - 1).Item("GPSTime")).AddMilliseconds(v)
        Dim tl As Date

        For Key As Integer = 0 To RunPOI.Length - 1
            ' The "/" operator gives a Double, which is rounded to an Integer when used as an
            ' index and when assigned to L or H.
            tl = CDate(RunPOI((H + L) / 2).Item("GPSTime"))
            If tg.Subtract(tl).TotalSeconds > 0 Then
                L = (H + L) / 2
            Else
                H = (H + L) / 2
            End If
            ' The loop stops as soon as the two bounds are adjacent. If they never become adjacent
            ' within RunPOI.Length passes, RunIndex is left unchanged.
            If H - L = 1 Then
                RunIndex = L
                Exit Sub
            End If
        Next
    End Sub
End Class
