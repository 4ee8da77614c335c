Partial Public Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

#Region "Window"
    ''' <summary>
    ''' The map and the track list are set up once the window is on screen. Until then Startup
    ''' keeps the splitter and size handlers from resizing the map.
    ''' </summary>
    Private Sub frm_FileTimeFix_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        MapInitial()
        showGPSHistory()
        Startup = False
    End Sub

    ''' <summary>
    ''' Each change of the window or the map panel starts mapResizeTimer, which resizes the map once
    ''' the size has settled.
    ''' </summary>
    Private Sub frm_FileTimeFix_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged, panelMap.SizeChanged
        formWidth = Me.Width
        formHeight = Me.Height
        mapResizeTimer.Enabled = True
    End Sub

    Private Sub mapResizeTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mapResizeTimer.Tick
        mapResizeTimer.Enabled = False
        ' A minimised window has no map to size.
        If Startup Or Me.WindowState = FormWindowState.Minimized Then Exit Sub
        If formWidth = Me.Width And formHeight = Me.Height Then MapResize()
    End Sub

    ''' <summary>
    ''' The map tab was laid out while hidden, so it is sized again when it is shown.
    ''' </summary>
    Private Sub TabControlEX1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlEX1.SelectedIndexChanged
        If TabControlEX1.SelectedIndex = 1 Then MapResize()
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        callForm(frm_FileTimeFixHelp, Me)
    End Sub
#End Region

#Region "Track"
    Private Sub ListViewGPSData_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewGPSData.MouseDoubleClick
        OpenGPSData()
    End Sub

    ''' <summary>
    ''' RangeBar1 picks a window of the whole track (GPSStartTime to GPSEndTime, local time), kept in
    ''' tsTimeLimit and teTimeLimit, and RangeBar2 a part of that window; the labels show the part.
    ''' Moving RangeBar1 sets RangeBar2 back to the whole window.
    ''' </summary>
    Private Sub RangeBar1_RangeChanging(ByVal sender As Object, ByVal e As System.EventArgs) Handles RangeBar1.RangeChanging, RangeBar2.RangeChanging
        Dim d As Double = GPSEndTime.Subtract(GPSStartTime).Ticks
        tsTimeLimit = GPSStartTime.AddTicks(d * RangeBar1.RangeMinimum / 100)
        teTimeLimit = GPSStartTime.AddTicks(d * RangeBar1.RangeMaximum / 100)
        If sender Is RangeBar1 Then
            RangeBar2.RangeMinimum = 0
            RangeBar2.RangeMaximum = 100
        End If
        d = teTimeLimit.Subtract(tsTimeLimit).Ticks
        lblStartTime.Text = Format(tsTimeLimit.AddTicks(d * RangeBar2.RangeMinimum / 100), "yyyy/MM/dd HH:mm:ss")
        lblEndTime.Text = Format(tsTimeLimit.AddTicks(d * RangeBar2.RangeMaximum / 100), "yyyy/MM/dd HH:mm:ss")
    End Sub

    ''' <summary>
    ''' When a bar is let go, only the track points between the label times are drawn. The labels
    ''' hold local time and the points GMT, so the track's zone is taken off. The times are given
    ''' in the stored "s" form, which compares right whether GPSTime is read as text or as a date.
    ''' </summary>
    Private Sub RangeBar1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RangeBar1.MouseUp, RangeBar2.MouseUp
        If dtTrack Is Nothing Then Exit Sub
        Dim t1 As Date = CDate(lblStartTime.Text).AddHours(-TimeZoneHourForGpsTrack)
        Dim t2 As Date = CDate(lblEndTime.Text).AddHours(-TimeZoneHourForGpsTrack)
        dtTimeLimit = dtTrack.Clone()
        For Each row As DataRow In dtTrack.Select("GPSTime>='" & t1.ToString("s") & "' and GPSTime<='" & t2.ToString("s") & "'")
            dtTimeLimit.ImportRow(row)
        Next
        ResetMap()
    End Sub
#End Region

#Region "Map menu"
    ''' <summary>
    ''' The map menu centres the map on the point last clicked (oldex, oldey), at the scale of the
    ''' layer shown, as the mouse wheel does; the zoom items then go one layer in or out.
    ''' </summary>
    Private Sub ts_centering_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_centering.Click, ts_zoom_in.Click, ts_zoom_out.Click
        If MapComp = "map" Then
            CenterX = CenterX + (oldex - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024
            CenterY = CenterY - (oldey - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024
        Else
            CenterX = CenterX + (oldex - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
            If oldey < MapHeight / 2 Then
                CenterY = PixelToDegree(MapLayer, CenterY, TransparentPictureBox1.Height / 2 - oldey, "N")
            Else
                CenterY = PixelToDegree(MapLayer, CenterY, oldey - TransparentPictureBox1.Height / 2, "S")
            End If
        End If
        If sender Is ts_zoom_in And trackBarZoom.Value < trackBarZoom.Maximum Then trackBarZoom.Value += 1
        If sender Is ts_zoom_out And trackBarZoom.Value > trackBarZoom.Minimum Then trackBarZoom.Value -= 1
        MapLayer = trackBarZoom.Value
        chkTrackBarZoomValue()
        ResetMap()
        WebToPicturebox()
    End Sub
#End Region

#Region "Time shift"
    ''' <summary>
    ''' A shift typed or clicked in one of the fields moves the picked time to the recorded time
    ''' plus the shift. getDateDiff fills the fields while another control has the focus, which
    ''' changes nothing here; chk keeps txtSDate_ValueChanged from splitting the new time back into
    ''' the fields.
    ''' </summary>
    Private Sub txtYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYear.ValueChanged, txtMonth.ValueChanged, txtDay.ValueChanged, txtHour.ValueChanged, txtMin.ValueChanged, txtSec.ValueChanged
        If Not CType(sender, Control).ContainsFocus Then Exit Sub
        chk = 1
        txtSDate.Value = origFileTime.Value.AddYears(txtYear.Value).AddMonths(txtMonth.Value).AddDays(txtDay.Value).AddHours(txtHour.Value).AddMinutes(txtMin.Value).AddSeconds(txtSec.Value)
        chk = 0
    End Sub

    ''' <summary>
    ''' A typed number counts at once, not only when the field is left (reading Value takes the
    ''' typed text in); a lone "-" waits for its digits.
    ''' </summary>
    Private Sub txtYear_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtYear.KeyUp, txtMonth.KeyUp, txtDay.KeyUp, txtHour.KeyUp, txtMin.KeyUp, txtSec.KeyUp
        If IsNumeric(CType(sender, NumericUpDown).Text) Then txtYear_ValueChanged(sender, e)
    End Sub
#End Region

End Class
