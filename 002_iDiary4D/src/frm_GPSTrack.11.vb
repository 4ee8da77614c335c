' Replays a recorded GPS track over a web map control and keeps the map snapshot, the time-range
' selection, the charts, the photo panel and the zoom level in step. A range bar's RangeChanging
' handler turns slider percentages into times shown in the labels. On MouseUp, those label times
' are shifted back by the time-zone offset, GPSData is queried into DT, and WebToPicturebox
' refreshes the snapshot. IsProcessing and EndProcessing bracket long work: they share
' IfProcessing and pause or resume the playback timer Timer1. BtnRoomIn maps the selection box to
' coordinates at the current layer and back to pixels at the next layer, and only then changes
' MapLayer.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the active map (webMap when MapComp is "map", otherwise WebGoogleMap) into bmp. It
    ''' redraws points only when WebGoogleMap reports completion. When webMap is complete and
    ''' DrawPointDone is already set, it returns before redrawing and before assigning
    ''' PictureBox1.Image. Exceptions in the capture and status steps are swallowed.
    ''' </summary>
    Public Sub WebToPicturebox()
        Try

            If MapComp = "map" Then
                webMap.Update()
                ' The control's own location is used as the destination rectangle, so a control
                ' that has been moved lands at that offset inside bmp; the reset to zero below
                ' keeps later captures aligned.
                webMap.DrawToBitmap(bmp, New Rectangle(webMap.Location.X, webMap.Location.Y, webMap.Width, webMap.Height))
            Else
                WebGoogleMap.Update()
                WebGoogleMap.DrawToBitmap(bmp, New Rectangle(WebGoogleMap.Location.X, WebGoogleMap.Location.Y, WebGoogleMap.Width, WebGoogleMap.Height))
            End If

            PictureBox1.Top = 0
            PictureBox1.Left = 0
            TransparentPictureBox1.Top = 0
            TransparentPictureBox1.Left = 0
            webMap.Top = 0
            webMap.Left = 0
            WebGoogleMap.Top = 0
            WebGoogleMap.Left = 0

        Catch ex As Exception

        End Try

        Try
            ' Completion is detected either by the exact status string or by any status containing
            ' "Done". The first completed pass sets DrawPointDone, and later passes only update
            ' the status label and return.
            If webMap.StatusText = "完成" Or InStr(webMap.StatusText, "Done") > 0 Then
                If DrawPointDone = True Then
                    statusTxt.Text = "查看軌跡資料 - 完成 "
                    Exit Sub
                Else
                    DrawPointDone = True
                    statusTxt.Text = "查看軌跡資料 - " & webMap.StatusText
                End If
            Else
                DrawPointDone = False
            End If
        Catch ex As Exception

        End Try

        If WebGoogleMap.StatusText = "完成" Or InStr(WebGoogleMap.StatusText, "Done") > 0 Then
            DT_Show_Update()

            DrawPoint()


        End If

        ' The snapshot is shown only after both map controls have finished initializing, so
        ' PictureBox1 never shows a half-empty bitmap.
        If mapinit And googleinit Then

            PictureBox1.Image = bmp

            PictureBox1.Update()
            TransparentPictureBox1.Update()
        End If

    End Sub

    Private Sub TrackBar3_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackFileShowLimit.Scroll
        ShowPICTimer = TrackFileShowLimit.Value
        lblPicShowTime.Text = TrackFileShowLimit.Value & " 秒"

    End Sub

    ''' <summary>
    ''' Re-entry guard: the first call pauses playback and pumps messages so the UI can repaint.
    ''' Nested calls do nothing until EndProcessing clears the flag.
    ''' </summary>
    Public Sub IsProcessing()
        If IfProcessing = True Then
        Else
            IfProcessing = True
            Timer1.Enabled = False
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Public Sub EndProcessing()
        Try
            ' If nothing was in progress, or webMap has not finished loading, the flag is cleared
            ' without restarting playback.
            If IfProcessing = False Or ((webMap.StatusText <> "完成") And InStr(webMap.StatusText, "Done") <= 0) Then
                IfProcessing = False
                Exit Sub
            End If
            ' btnPlay is disabled while a track is playing, so Timer1 restarts only for an active
            ' playback with the time limit checked.
            If Not btnPlay.Enabled = True Then
                If chkShowPicTimeLimit.Checked = True Then
                    Timer1.Enabled = True

                End If
            End If
            IfProcessing = False
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        LabelLoading.Text = LabelLoading.Text & "."
        ' The base text is 3 characters, so dots accumulate to a length of 7 and the eighth
        ' character triggers the reset, giving a cycle of one to four dots.
        If Len(LabelLoading.Text) >= 8 Then
            LabelLoading.Text = "處理中"
        End If
    End Sub

    Private Sub RangeBar1_RangeChanging(ByVal sender As Object, ByVal e As System.EventArgs) Handles RangeBar1.RangeChanging
        Dim t1 As Date
        Dim t2 As Date
        Dim d As Double
        t1 = GPSStartTime
        t2 = GPSEndTime

        ' The full track span is measured in ticks, and each slider end, as a 0–100 percentage,
        ' picks a point within it. For example, a 10-hour track with RangeMinimum 25 starts the
        ' label 2.5 hours after GPSStartTime.
        d = t2.Subtract(t1).Ticks
        lblStartTime.Text = Format(t1.AddTicks(d * RangeBar1.RangeMinimum / 100), "yyyy/MM/dd HH:mm:ss")
        lblEndTime.Text = Format(t1.AddTicks(d * RangeBar1.RangeMaximum / 100), "yyyy/MM/dd HH:mm:ss")

        ' Stores the coarse range as text so RangeBar2 can subdivide it; RangeBar2 is reset to
        ' 0–100 so the fine bar again covers the whole new range.
        RangeBar1Start = lblStartTime.Text
        RangeBar1End = lblEndTime.Text

        RangeBar2.RangeMinimum = 0
        RangeBar2.RangeMaximum = 100

        ' The 22 pixels are taken as the bar's non-track width, and the /24 terms add a small
        ' correction. For example, with a 422-pixel bar and a 0–100 range, the width is 100*4 +
        ' 50/24, about 402.
        TimeBarPictureBox.Width = (RangeBar1.RangeMaximum - RangeBar1.RangeMinimum) * ((RangeBar1.Width - 22) / 100) + (RangeBar1.RangeMaximum - RangeBar1.RangeMinimum - 50) / 24
        TimeBarPictureBox.Left = TimeBarPictureBoxLeft + RangeBar1.RangeMinimum * ((RangeBar1.Width - 22) / 100) + (RangeBar1.RangeMinimum) / 24

    End Sub

    Private Sub RangeBar1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RangeBar1.MouseUp
        Dim t1 As Date
        Dim t2 As Date

        ' The labels hold local display time, so subtracting the offset converts them to the
        ' stored GPSTime. For example, 10:00 at offset 8 becomes 02:00. The "s" format gives
        ' sortable yyyy-MM-ddTHH:mm:ss text for the query.
        t1 = lblStartTime.Text
        t2 = lblEndTime.Text
        If intTimeZoneType = 0 Then
            t1 = t1.AddHours(-dblLocalTimeZone)
            t2 = t2.AddHours(-dblLocalTimeZone)
        Else
            t1 = t1.AddHours(-frm_main.TimeZoneHourForGpsTrack)
            t2 = t2.AddHours(-frm_main.TimeZoneHourForGpsTrack)
        End If
        ' GPSQueryStr is kept without ORDER BY so that btn_closeGPS4_Click can append further
        ' conditions to it.
        GPSQueryStr = "select * from GPSData where (GPSTime between '" & t1.ToString("s") & "' and '" & t2.ToString("s") & "') "


        DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

        ' Clearing the flag forces WebToPicturebox to redraw the points for the new DT instead of
        ' taking its early return.
        DrawPointDone = False

        WebToPicturebox()


        If IsOpen("frm_TimeAltitudeChart") Then frm_TimeAltitudeChart.DT = DT
        If IsOpen("frm_TimeAltitudeChart") Then frm_TimeAltitudeChart.Chart1_DataLoad()
        If IsOpen("frm_TimeSpeedChart") Then frm_TimeSpeedChart.DT = DT
        If IsOpen("frm_TimeSpeedChart") Then frm_TimeSpeedChart.Chart1_DataLoad()
        ' A zero-width range skips syncing the date pickers; the query and the charts have already
        ' been updated.
        If RangeBar1.RangeMinimum = RangeBar1.RangeMaximum Then
            Exit Sub
        End If
        Try
            DTPS1.Value = lblStartTime.Text
            DTPS2.Value = lblStartTime.Text
        Catch ex As Exception

        End Try
        Try
            DTPE1.Value = lblEndTime.Text
            DTPE2.Value = lblEndTime.Text
        Catch ex As Exception

        End Try

    End Sub


    Private Sub RangeBar2_RangeChanging(ByVal sender As Object, ByVal e As System.EventArgs) Handles RangeBar2.RangeChanging
        Dim t1 As Date
        Dim t2 As Date
        Dim d As Double
        ' RangeBar2 subdivides only the range last chosen on RangeBar1, not the whole track.
        t1 = RangeBar1Start
        t2 = RangeBar1End

        d = t2.Subtract(t1).Ticks
        lblStartTime.Text = Format(t1.AddTicks(d * RangeBar2.RangeMinimum / 100), "yyyy/MM/dd HH:mm:ss")
        lblEndTime.Text = Format(t1.AddTicks(d * RangeBar2.RangeMaximum / 100), "yyyy/MM/dd HH:mm:ss")

    End Sub

    Private Sub RangeBar2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RangeBar2.MouseUp
        Dim t1 As Date
        Dim t2 As Date

        t1 = lblStartTime.Text
        t2 = lblEndTime.Text
        If intTimeZoneType = 0 Then
            t1 = t1.AddHours(-dblLocalTimeZone)
            t2 = t2.AddHours(-dblLocalTimeZone)
        Else
            t1 = t1.AddHours(-frm_main.TimeZoneHourForGpsTrack)
            t2 = t2.AddHours(-frm_main.TimeZoneHourForGpsTrack)
        End If
        ' Same conversion and query as RangeBar1_MouseUp, but over the finer range chosen on
        ' RangeBar2.
        GPSQueryStr = "select * from GPSData where (GPSTime between '" & t1.ToString("s") & "' and '" & t2.ToString("s") & "') "


        DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

        DrawPointDone = False

        WebToPicturebox()


        If IsOpen("frm_TimeAltitudeChart") Then frm_TimeAltitudeChart.DT = DT
        If IsOpen("frm_TimeAltitudeChart") Then frm_TimeAltitudeChart.Chart1_DataLoad()
        If IsOpen("frm_TimeSpeedChart") Then frm_TimeSpeedChart.DT = DT
        If IsOpen("frm_TimeSpeedChart") Then frm_TimeSpeedChart.Chart1_DataLoad()

        If RangeBar2.RangeMinimum = RangeBar2.RangeMaximum Then
            Exit Sub
        End If

        Try
            DTPS1.Value = lblStartTime.Text
            DTPS2.Value = lblStartTime.Text
        Catch ex As Exception

        End Try
        Try
            DTPE1.Value = lblEndTime.Text
            DTPE2.Value = lblEndTime.Text
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btn_closeGPS4_Click(sender As Object, e As EventArgs) Handles btn_closeGPS4.Click
        Dim t1 As Date
        Dim t2 As Date

        ' Pauses playback during the requery; EndProcessing at the end restores it.
        IsProcessing()
        t1 = lblStartTime.Text
        t2 = lblEndTime.Text
        ' The labels hold local time, as in the range bars' MouseUp.
        t1 = ToGMTTime(t1)
        t2 = ToGMTTime(t2)

        ' The button caption doubles as the toggle state. Each click flips the caption,
        ' IfShowGPSunder4, and whether the SCount>=4 filter is added to the query.
        If btn_closeGPS4.Text = "關閉衛星數4以下" Then

            btn_closeGPS4.Text = "顯示衛星數4以下"
            IfShowGPSunder4 = False
            System.Windows.Forms.Application.DoEvents()

            DT = UDB_ExecuteSQL(GPSQueryStr & " and (GPSTime between '" & t1.ToString("s") & "' and '" & t2.ToString("s") & "') and SCount>=4" & " order by GPSTime")
        Else
            btn_closeGPS4.Text = "關閉衛星數4以下"
            IfShowGPSunder4 = True
            System.Windows.Forms.Application.DoEvents()

            DT = UDB_ExecuteSQL(GPSQueryStr & " and (GPSTime between '" & t1.ToString("s") & "' and '" & t2.ToString("s") & "') order by GPSTime")

        End If

        ' Recaptures the map directly rather than through WebToPicturebox, so the points are
        ' always redrawn regardless of DrawPointDone.
        If MapComp = "map" Then
            webMap.Update()
            webMap.DrawToBitmap(bmp, New Rectangle(webMap.Location.X, webMap.Location.Y, webMap.Width, webMap.Height))
        Else


            WebGoogleMap.Update()
            WebGoogleMap.DrawToBitmap(bmp, New Rectangle(WebGoogleMap.Location.X, WebGoogleMap.Location.Y, WebGoogleMap.Width, WebGoogleMap.Height))
        End If


        DrawPoint()
        PictureBox1.Image = bmp
        PictureBox1.Update()

        EndProcessing()


    End Sub

    Private Sub CloseInfo_Click(sender As Object, e As EventArgs) Handles CloseInfo.Click
        If BigSize = True Then
            BigSize = False
        End If
        Timer1.Enabled = True
        ' The playback interval scales with the speed slider; for example, a value of 3 gives
        ' three times RunTimerInteral milliseconds.
        Timer1.Interval = TrackSpeed.Value * RunTimerInteral
        PanelInfo.Visible = False
        System.Windows.Forms.Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Toggles the info panel between 200x233 and about 283x330. The larger size is the smaller one
    ''' scaled by the square root of 2 on each side (200² × 2 = 80000, 233² × 2 = 108578), so it has
    ''' twice the area.
    ''' </summary>
    Private Sub PictureBoxInfo_Click(sender As Object, e As EventArgs) Handles PictureBoxInfo.Click
        If BigSize = True Then
            BigSize = False
            PanelInfo.Width = 200
            PanelInfo.Height = 233
            InfoSize1x.Checked = True
            Dim njustify As Integer = 0
            ' A maximized window gets a 30-pixel inset from the top-right corner of panelMap.
            If WindowState = FormWindowState.Maximized Then
                njustify = 30
            End If
            PanelInfo.Left = panelMap.Width - PanelInfo.Width - njustify
            PanelInfo.Top = 0 + njustify

        Else
            BigSize = True
            InfoSize2x.Checked = True
            PanelInfo.Width = Math.Sqrt(80000)
            PanelInfo.Height = Math.Sqrt(108578)
        End If
        ' After enlarging, the panel is pulled left if it would extend past the map panel's right
        ' edge.
        If PanelInfo.Right > panelMap.Right Then
            PanelInfo.Left = panelMap.Width - PanelInfo.Width
        End If
    End Sub

    Private Sub PictureBoxInfo_MouseHover(sender As Object, e As EventArgs) Handles PictureBoxInfo.MouseHover
        ' Drawing with CreateGraphics is not persistent, so the border disappears on the next
        ' repaint. Hovering also pauses playback so the photo stays on screen.
        Dim g As Drawing.Graphics = PictureBoxInfo.CreateGraphics
        g.DrawRectangle(Drawing.Pens.Red, 0, 0, PictureBoxInfo.Width - 1, PictureBoxInfo.Height - 1)
        Timer1.Enabled = False
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub PictureBoxInfo_MouseLeave(sender As Object, e As EventArgs) Handles PictureBoxInfo.MouseLeave
        Dim g As Drawing.Graphics = PictureBoxInfo.CreateGraphics
        g.DrawRectangle(Drawing.Pens.Silver, 0, 0, PictureBoxInfo.Width - 1, PictureBoxInfo.Height - 1)
        ' Playback resumes only when the panel is at normal size and the time limit is enabled;
        ' the enlarged view keeps it paused.
        If BigSize = False And chkShowPicTimeLimit.Checked = True Then
            Timer1.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Same size toggle as PictureBoxInfo_Click, triggered by a mouse press on the media player.
    ''' </summary>
    Private Sub AxWindowsMediaPlayer1_MouseClick(sender As Object, e As AxWMPLib._WMPOCXEvents_MouseDownEvent) Handles AxWindowsMediaPlayer1.MouseDownEvent
        If BigSize = True Then
            BigSize = False
            PanelInfo.Width = 200
            PanelInfo.Height = 233
            InfoSize1x.Checked = True
            Dim njustify As Integer = 0
            If WindowState = FormWindowState.Maximized Then
                njustify = 30
            End If
            PanelInfo.Left = panelMap.Width - PanelInfo.Width - njustify
            PanelInfo.Top = 0 + njustify
        Else
            BigSize = True
            InfoSize2x.Checked = True
            PanelInfo.Width = Math.Sqrt(80000)
            PanelInfo.Height = Math.Sqrt(108578)

        End If
        If PanelInfo.Right > panelMap.Right Then
            PanelInfo.Left = panelMap.Width - PanelInfo.Width
        End If

    End Sub

    Private Sub AxWindowsMediaPlayer1_MouseMoveEvent(sender As Object, e As AxWMPLib._WMPOCXEvents_MouseMoveEvent) Handles AxWindowsMediaPlayer1.MouseMoveEvent
        Timer1.Enabled = False
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub GroupBoxInfo_MouseMove(sender As Object, e As MouseEventArgs) Handles GroupBoxInfo.MouseMove
        If BigSize = False And chkShowPicTimeLimit.Checked = True Then
            Timer1.Enabled = True

        End If
    End Sub

    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        Try
            ' Shows row PIC_Index+1 and reports it as position PIC_Index+2 out of the total row
            ' count. Any failure, such as a missing file or an empty table, is swallowed and the
            ' index is left unchanged.
            LabInfo3.Text = "共 " & DTInfo.Rows.Count & " 個檔案  第 " & PIC_Index + 2 & " 個"
            Dim tp As Date = DTInfo.Rows(PIC_Index + 1).Item("GPSTime")
            If intTimeZoneType = 0 Then
                tp = tp.AddHours(dblLocalTimeZone)
            Else
                ' In the per-point mode, the offset comes from the TimeZone column of the current
                ' RunPOI entry.
                tp = tp.AddHours(RunPOI(RunIndex).Item("TimeZone"))
            End If
            LabInfo4.Text = DTInfo.Rows(PIC_Index + 1).Item("Filename") & "　" & Format(tp, "yyyy/MM/dd HH:mm:ss")
            PictureBoxInfo.Image = Image.FromFile((Application.StartupPath & "\User\" & UserID & "\File\" & DTInfo.Rows(PIC_Index + 1).Item("PID") & "\" & DTInfo.Rows(PIC_Index + 1).Item("Filename")).Replace("\"c, IO.Path.DirectorySeparatorChar))

            PIC_Index = PIC_Index + 1
            ' Wraps around after the last row. With 3 rows, PIC_Index goes -1→0→1→2; at 2 it
            ' becomes -1, so the next tick shows row 0 again.
            If PIC_Index + 1 = DTInfo.Rows.Count Then
                PIC_Index = -1
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Disables the zoom-in or zoom-out button when the zoom slider sits at the matching end;
    ''' between the ends, both are enabled.
    ''' </summary>
    Private Sub chkTrackBarZoomValue()
        If TrackBarZoom.Value = TrackBarZoom.Maximum Then
            BtnRoomIn.Enabled = False
            BtnRoomOut.Enabled = True
        ElseIf TrackBarZoom.Value = TrackBarZoom.Minimum Then
            BtnRoomIn.Enabled = True
            BtnRoomOut.Enabled = False
        Else
            BtnRoomIn.Enabled = True
            BtnRoomOut.Enabled = True
        End If
    End Sub

    Private Sub BtnRoomIn_Click(sender As Object, e As EventArgs) Handles BtnRoomIn.Click
        If TrackBarZoom.Value = TrackBarZoom.Maximum Then
            Exit Sub
        End If

        Dim lat0 As Double
        Dim lat1 As Double
        Dim lng0 As Double
        Dim lng1 As Double

        If MapComp = "map" Then
            ' Converts the selection box corners to coordinates at the current layer. The map view
            ' is linear at pWidth(MapLayer)/1024 degrees per pixel, and the PIC_Size/2 ±1 terms
            ' move each corner to the marker's edge.
            lat0 = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
            lat1 = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
            lng0 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
            lng1 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
        Else
            ' On the WebGoogleMap side, latitude goes through PixelToDegree because its pixel
            ' scale varies with latitude; longitude stays linear using pGWidth with the
            ' mapLayerDiff offset.
            lat0 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
            lat1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
            lng0 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
            lng1 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024



        End If


        ' Maps the same coordinates back to pixels at MapLayer+1. This must run before MapLayer is
        ' updated below. For example, if pWidth(MapLayer+1) is half of pWidth(MapLayer), a corner
        ' 100 px from center moves to 200 px.
        If MapComp = "map" Then
            SelectMinX = MapWidth / 2 - PIC_Size / 2 + (lng0 - CenterX) * 1024 / pWidth(MapLayer + 1)
            SelectMinY = MapHeight / 2 - PIC_Size / 2 - (lat0 - CenterY) * 1024 / pWidth(MapLayer + 1)
            SelectMaxX = MapWidth / 2 - PIC_Size / 2 + (lng1 - CenterX) * 1024 / pWidth(MapLayer + 1)
            SelectMaxY = MapHeight / 2 - PIC_Size / 2 - (lat1 - CenterY) * 1024 / pWidth(MapLayer + 1)
        Else
            SelectMinX = MapWidth / 2 - PIC_Size / 2 + (lng0 - CenterX) * 1024 / pGWidth(MapLayer + 1 + mapLayerDiff)
            ' DegreeToPixel takes a positive distance plus a hemisphere flag, so the sign of the
            ' offset from CenterY picks "N" (subtract) or "S" (add).
            If lat0 - CenterY >= 0 Then
                SelectMinY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer + 1, CenterY, lat0 - CenterY, "N")
            Else
                SelectMinY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer + 1, CenterY, CenterY - lat0, "S")
            End If
            SelectMaxX = MapWidth / 2 - PIC_Size / 2 + (lng1 - CenterX) * 1024 / pGWidth(MapLayer + 1 + mapLayerDiff)
            If lat1 - CenterY >= 0 Then
                SelectMaxY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer + 1, CenterY, lat1 - CenterY, "N")
            Else
                SelectMaxY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer + 1, CenterY, CenterY - lat1, "S")
            End If
        End If
        SelectX = SelectMinX
        SelectY = SelectMinY
        ' The box is extended by PIC_Size so the markers at both corners fit inside it.
        SelectWidth = SelectMaxX - SelectMinX + PIC_Size
        SelectHeight = SelectMaxY - SelectMinY + PIC_Size

        pic2.Visible = False
        DrawPointDone = False
        lblGPSTimeInfo.Visible = False
        TrackBarZoom.Value = TrackBarZoom.Value + 1

        chkTrackBarZoomValue()

        Try
            ' runScript receives the zoom command for each map control, with its own layer offset,
            ' mapLayerDiffMap or mapLayerDiff. A script failure is ignored so the local state
            ' below is still updated.
            runScript("ZoomTo(" & TrackBarZoom.Value + mapLayerDiffMap & ");", "ZoomTo(" & TrackBarZoom.Value + mapLayerDiff & ");")
        Catch ex As Exception

        End Try

        ' MapLayer follows the slider only after the selection has been reprojected, so later
        ' redraws use the new scale.
        MapLayer = TrackBarZoom.Value
        UpdateEditMode2()
        ResetMap()
        If EditMode = 5 Then
            UpdateEditMode5()
        End If
    End Sub

End Class
