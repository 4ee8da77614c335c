' Drives the main form's track replay and its time-range selection. Each tick of Timer1 draws one
' point of RunPOI through RunPoint, then sets the delay to the next tick from the point spacing,
' the speed slider and, when a video sets the pace, the player's position. Reaching the end
' restores the editing controls. While a range bar is dragged, its percentages become start and
' end labels, and the second bar works inside the first bar's span. On release the labels are
' shifted back to GPS time and built into a per-year UNION ALL query, and the route, map and open
' charts are refreshed.
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32 'For SystemEvent
Imports PTRDownloaderEXE
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Math
Imports Zzzz
Imports System.IO.Ports
Imports System.Threading

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ends a drag on the picture strip. PICTimeArray holds the chosen times and is seeded with the
    ''' selection start and end on first use. The center time is added only if it is absent, so
    ''' releasing twice at the same time does not add it twice.
    ''' </summary>
    Private Sub TPIC2_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseUp, TPIC2.MouseUp
        p_MouseIsDown = False
        IfPICCenterMove = True
        lblGPSTimeInfo.Visible = False
        If PICTimeArray Is Nothing Then
            ReDim PICTimeArray(1)
            PICTimeArray(0) = PICSelectStartTime
            PICTimeArray(1) = PICSelectEndTime
        End If
        If Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) < 0 Then
            ReDim Preserve PICTimeArray(PICTimeArray.Length)
            PICTimeArray(PICTimeArray.Length - 1) = PICSelectCenterTime
        End If
        ' Sorting puts the center between its neighbours, so the index lookups below find the
        ' times just before and after it. E.g. {08:00, 09:30, 12:00} with center 09:30 gives index
        ' 1, which takes the middle branch and calls UpdateSelectPIC2(08:00, 09:30, 12:00).
        Array.Sort(PICTimeArray)
        ' At either end of the array the center has only one neighbour, so the two-time
        ' UpdateSelectPIC is used. In this first branch the later time is passed first and the
        ' center second.
        If Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) = 0 Then
            Dim ChangeDt2 As DateTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime))
            Dim ChangeDt1 As DateTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) + 1)
            UpdateSelectPIC(ChangeDt1, ChangeDt2)
        ElseIf Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) = PICTimeArray.Length - 1 Then
            Dim ChangeDt1 As DateTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) - 1)
            Dim ChangeDt2 As DateTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime))
            UpdateSelectPIC(ChangeDt1, ChangeDt2)
        Else
            Dim ChangeDt1 As DateTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) - 1)
            Dim ChangeDt3 As DateTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) + 1)
            UpdateSelectPIC2(ChangeDt1, PICSelectCenterTime, ChangeDt3)
        End If

    End Sub

    ''' <summary>
    ''' One replay step. RunIndex is the next point of RunPOI to show; each tick draws that point,
    ''' advances the index, then sets the interval until the next tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If RunIndex = 0 Then
            Timer1.Enabled = False
        End If

        ' Only "Run" mode replays; in other modes the tick does nothing here.
        If MapMode = "Run" Then
            ' Past the last point, the map mode is chosen from the edit button's caption and the
            ' controls locked during replay are given back. RunIndex is reset so the next play
            ' starts from the first point.
            If RunIndex = RunPOI.Length Then
                If btnEdit.Text = My.Resources.String0295 Then
                    MapMode = "Move"
                Else
                    MapMode = "Pan"
                End If
                btnEdit.Enabled = True

                If MaximizeBox = False Then
                    MaximizeBox = True
                End If

                Timer1.Enabled = False
                RunIndex = 0
                TPIC0.Visible = False
                btnPause.Enabled = False
                btnStop.Enabled = False
                btnPlay.Enabled = True
                RangeBar1.Enabled = True
                RangeBar2.Enabled = True
                lblGPSTimeInfo.Visible = False

                ' Each zoom button is re-enabled only when the slider is away from its limit, so
                ' zoom out stays disabled at the minimum and zoom in at the maximum.
                If TrackbarZoom.Value <> TrackbarZoom.Minimum Then
                    BtnZoomOut.Enabled = True
                End If

                If TrackbarZoom.Value <> TrackbarZoom.Maximum Then
                    BtnZoomIn.Enabled = True
                End If

                TrackbarZoom.Enabled = True

                ' A MaximumSize of 0,0 removes the upper size limit set for replay.
                Me.MinimumSize = New Size(700, 500)
                Me.MaximumSize = New Size(0, 0)

                TimeBarPictureBox.Width = 0
                TimeBarPictureBox.SendToBack()
                Exit Sub
            End If

            RunPoint(RunIndex)
            RunIndex = RunIndex + 1

            ' 100 ms is the fallback when RunMode matches neither case.
            timerInterval = 100

            Select Case RunMode
                Case "Point"
                    ' Each speed step halves the delay: with RunTimerInteral 400 and TrackSpeed 3,
                    ' 400 / 2^2 = 100 ms.
                    timerInterval = 1 / (2 ^ (TrackSpeed.Value - 1)) * RunTimerInteral
                Case "Time"
                    If RunIndex <> 0 Then
                        Try
                            ' While a video drives replay, or it is paused, the speed is read from
                            ' the player and the slider is locked to match it. Otherwise the
                            ' slider sets the speed.
                            If UseVideoTimer = True Or AVinPause = True Then
                                ReplaySpeed = getVideoRate()
                                TrackSpeed.Value = getTrackSpeedValue()
                                TrackSpeed.Enabled = False
                            Else
                                TrackSpeed.Value = TrackSpeedValue
                                ReplaySpeed = getTrackSpeedByTime()
                                TrackSpeed.Enabled = True
                            End If


                            ' RunIndex now points past the point just drawn; if that was the last
                            ' point, RunPOI(RunIndex) would be out of range, so replay stops here.
                            If RunIndex = RunPOI.Length Then
                                stopReplay()
                                Exit Sub
                            End If


                            If UseVideoTimer = True Then
                                ' The delay is the real GPS gap between the next point and the one
                                ' just drawn. Without video it is divided by the speed, e.g.
                                ' points 2 s apart at speed 4 give 500 ms.
                                timerInterval = (CDate(RunPOI(RunIndex)("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime"))).TotalMilliseconds)
                            Else
                                timerInterval = (CDate(RunPOI(RunIndex)("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime"))).TotalMilliseconds) / getTrackSpeedByTime()
                            End If
                            lblTrackSpeed.Text = ReplaySpeed & My.Resources.String0009
                        Catch ex As Exception
                            Dim strEr As String = ex.StackTrace & vbCrLf
                            Dim strEM2 As String = ex.Message
                            Dim strSubN As String = "main_084"
                            collectErr(strEr, strEM2, strSubN)
                        End Try
                    End If
            End Select

            ' positionOffset is how far the player is ahead of the point just drawn: the player
            ' position in ms minus that point's time since VedioStartTime. It stays 0 if the
            ' player cannot be read.
            If UseVideoTimer = True Then
                Dim positionOffset As Double
                Try
                    positionOffset = f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition * 1000 - CDate(RunPOI(RunIndex - 1)("GPSTime")).Subtract(VedioStartTime).TotalMilliseconds
                Catch ex As Exception
                    Dim strEr As String = ex.StackTrace & vbCrLf
                    Dim strEM2 As String = ex.Message
                    Dim strSubN As String = "main_084_1"
                    collectErr(strEr, strEM2, strSubN)
                End Try

                ' Subtracting the lead keeps the map in step with the video. If the video is
                ' already at or past the next point, a 10 ms tick catches up at once.
                If timerInterval > positionOffset Then
                    timerInterval = timerInterval - positionOffset
                Else
                    timerInterval = 10
                End If
            End If

            If UseVideoTimer = True Then
                Try
                    ' Timer.Interval rejects zero and below, so zero falls back to 100. If the
                    ' assignment still fails, the interval is set to one day, which stalls replay
                    ' without stopping it.
                    If timerInterval = 0 Then timerInterval = 100
                    Timer1.Interval = timerInterval / TrackSpeed.Value
                Catch ex As Exception
                    Timer1.Interval = 86400000
                    Dim strEr As String = ex.StackTrace & vbCrLf
                    Dim strEM2 As String = ex.Message
                    Dim strSubN As String = "main_084_2"
                    collectErr(strEr, strEM2, strSubN)
                End Try
            Else
                Try
                    If timerInterval > 0 Then
                        ' A non-positive delay leaves the previous interval unchanged. While
                        ' TimerShowFileInfo runs, its interval is added so a shown file stays up
                        ' before the next point.
                        Timer1.Interval = IIf(TimerShowFileInfo.Enabled, timerInterval + TimerShowFileInfo.Interval, timerInterval)
                    End If
                Catch ex As Exception
                    Timer1.Enabled = False
                    stopReplay()
                    Dim strEr As String = ex.StackTrace & vbCrLf
                    Dim strEM2 As String = ex.Message
                    Dim strSubN As String = "main_084_3"
                    collectErr(strEr, strEM2, strSubN)
                End Try
            End If


            ' Proceed is set for steps over 150 ms and cleared for shorter ones.
            If Timer1.Interval > 150 Then
                Proceed = True
            Else
                Proceed = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' ShowPICTimer takes the slider value, and the label shows it with its unit text.
    ''' </summary>
    Private Sub TrackFileShowLimit_Scroll(sender As Object, e As System.EventArgs) Handles TrackFileShowLimit.Scroll
        ShowPICTimer = TrackFileShowLimit.Value
        lblPicShowTime.Text = TrackFileShowLimit.Value & My.Resources.String0056
    End Sub

    ''' <summary>
    ''' Applies the window chosen on RangeBar1 once the mouse is released. The labels show display
    ''' time, so the zone offset is subtracted to get back to stored GPS time. intTimeZoneType picks
    ''' the PC's own offset or the track's, e.g. 2020/05/01 09:00 at +8 becomes 01:00.
    ''' </summary>
    Private Sub RangeBar1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles RangeBar1.MouseUp
        If dtTrack Is Nothing Then Exit Sub

        Dim Stime As DateTime = CDate(lblStartTime.Text)
        Dim Etime As DateTime = CDate(lblEndTime.Text)
        If intTimeZoneType = 0 Then
            Stime = Stime.AddHours(-dblLocalTimeZone)
            Etime = Etime.AddHours(-dblLocalTimeZone)
        Else
            Stime = Stime.AddHours(-TimeZoneHourForGpsTrack)
            Etime = Etime.AddHours(-TimeZoneHourForGpsTrack)
        End If
        ' TL_YR lists the four-digit years whose GPSData tables are queried. Years compare as
        ' strings, which orders correctly for four digits. This pass trims entries below the start
        ' year, refilling from YR, or appends the start year if it lies earlier.
        For I As Integer = 0 To TL_YR.Length - 1
            If Stime.ToString("s").Substring(0, 4) > TL_YR(I) Then
                Array.Copy(YR, 1, TL_YR, 0, TL_YR.Length - 1)
                ReDim Preserve TL_YR(TL_YR.Length - 2)
                If TL_YR.Length < 2 Then
                    Exit For
                End If
            ElseIf Stime.ToString("s").Substring(0, 4) < TL_YR(I) Then
                ReDim Preserve TL_YR(TL_YR.Length)
                TL_YR(TL_YR.Length - 1) = Stime.ToString("s").Substring(0, 4)
                Exit For
            Else
                Exit For
            End If
        Next

        ' The same check runs from the end of the list: entries past the end year are dropped, and
        ' an end year beyond the list is appended.
        For I As Integer = TL_YR.Length - 1 To 0 Step -1
            If Etime.ToString("s").Substring(0, 4) < TL_YR(I) Then
                ReDim Preserve TL_YR(TL_YR.Length - 2)
                If TL_YR.Length < 2 Then
                    Exit For
                End If
            ElseIf Etime.ToString("s").Substring(0, 4) > TL_YR(I) Then
                ReDim Preserve TL_YR(TL_YR.Length)
                TL_YR(TL_YR.Length - 1) = Etime.ToString("s").Substring(0, 4)
                Exit For
            Else
                Exit For
            End If
        Next

        ' The query for TL_YR(0)'s table is the template. Every other year reuses it with only the
        ' table name replaced, joined by UNION ALL; with TL_YR {"2019","2020"} this gives
        ' GPSData2019 ... Union All ... GPSData2020.
        Dim GPSTimeLimitStr As String = "select * from GPSData" & TL_YR(0) & " where (not x is null) and (GPSTime between '" & Stime.ToString("s") & "' and '" & Etime.ToString("s") & "') and (" & GPSTimeQueryString & ")"
        Me.GPSTimeLimitStr = GPSTimeLimitStr

        If TL_YR.Length > 1 Then
            For i As Integer = 1 To TL_YR.Length - 1
                Me.GPSTimeLimitStr = Me.GPSTimeLimitStr & " Union All " & GPSTimeLimitStr.Replace("GPSData" & TL_YR(0), "GPSData" & TL_YR(i))
            Next
        End If

        ' The query string and totalHour are set before dtTimeLimit_Update, and dtTimeLimit is
        ' then handed to any open chart window so the charts follow the new window.
        totalHour = Etime.Subtract(Stime).TotalHours
        dtTimeLimit_Update()
        DrawRoute()
        WebToPicturebox()

        If IsOpen("frm_TimeAltitudeChart") Then
            frm_TimeAltitudeChart.DT = dtTimeLimit
            frm_TimeAltitudeChart.Chart1_DataLoad()
        End If

        If IsOpen("frm_TimeSpeedChart") Then
            frm_TimeSpeedChart.DT = dtTimeLimit
            frm_TimeSpeedChart.Chart1_DataLoad()
        End If

        ' A zero-width range leaves the date pickers at their previous values. Both start pickers
        ' get the start label and both end pickers the end label, in display time.
        If RangeBar1.RangeMinimum = RangeBar1.RangeMaximum Then Exit Sub

        Try
            DTPS1.Value = CDate(lblStartTime.Text)
            DTPS2.Value = CDate(lblStartTime.Text)
        Catch ex As Exception
            Dim strEr As String = ex.StackTrace & vbCrLf
            Dim strEM2 As String = ex.Message
            Dim strSubN As String = "main_085"
            collectErr(strEr, strEM2, strSubN)
        End Try

        Try
            DTPE1.Value = CDate(lblEndTime.Text)
            DTPE2.Value = CDate(lblEndTime.Text)
        Catch ex As Exception
            Dim strEr As String = ex.StackTrace & vbCrLf
            Dim strEM2 As String = ex.Message
            Dim strSubN As String = "main_086"
            collectErr(strEr, strEM2, strSubN)
        End Try


    End Sub

    ''' <summary>
    ''' Runs while RangeBar1 is dragged: its 0 to 100 positions are scaled over GPSStartTime to
    ''' GPSEndTime. With 10:00 to 12:00 and a minimum of 25, 7200 s × 25 / 100 = 1800 s, giving
    ''' 10:30.
    ''' </summary>
    Private Sub RangeBar1_RangeChanging(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RangeBar1.RangeChanging
        If dtTrack Is Nothing Then Exit Sub

        Dim startTime As DateTime = GPSStartTime
        Dim starTime2 As DateTime = GPSEndTime

        Dim totalTickes As Double = starTime2.Subtract(startTime).Ticks

        lblStartTime.Text = Format(startTime.AddTicks(totalTickes * RangeBar1.RangeMinimum / 100), "yyyy/MM/dd HH:mm:ss")
        lblEndTime.Text = Format(startTime.AddTicks(totalTickes * RangeBar1.RangeMaximum / 100), "yyyy/MM/dd HH:mm:ss")

        ' The window is kept as text at one-second resolution. RangeBar2 scales inside it, so it
        ' is reset to full width to show the whole new window.
        RangeBar1Start = lblStartTime.Text
        RangeBar1End = lblEndTime.Text

        RangeBar2.RangeMinimum = 0
        RangeBar2.RangeMaximum = 100

        TimeBarPictureBox.Width = 0

    End Sub

    ''' <summary>
    ''' Same steps as RangeBar1_MouseUp, applied to the sub-window set by RangeBar2, whose times the
    ''' labels already hold.
    ''' </summary>
    Private Sub RangeBar2_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles RangeBar2.MouseUp
        If dtTrack Is Nothing Then Exit Sub

        Dim Stime As DateTime = CDate(lblStartTime.Text)
        Dim Etime As DateTime = CDate(lblEndTime.Text)
        If intTimeZoneType = 0 Then
            Stime = Stime.AddHours(-dblLocalTimeZone)
            Etime = Etime.AddHours(-dblLocalTimeZone)
        Else
            Stime = Stime.AddHours(-TimeZoneHourForGpsTrack)
            Etime = Etime.AddHours(-TimeZoneHourForGpsTrack)
        End If
        For I As Integer = 0 To TL_YR.Length - 1
            If Stime.ToString("s").Substring(0, 4) > TL_YR(I) Then
                Array.Copy(YR, 1, TL_YR, 0, TL_YR.Length - 1)
                ReDim Preserve TL_YR(TL_YR.Length - 2)
                If TL_YR.Length < 2 Then
                    Exit For
                End If
            ElseIf Stime.ToString("s").Substring(0, 4) < TL_YR(I) Then
                ReDim Preserve TL_YR(TL_YR.Length)
                TL_YR(TL_YR.Length - 1) = Stime.ToString("s").Substring(0, 4)
                Exit For
            Else
                Exit For
            End If
        Next

        For I As Integer = TL_YR.Length - 1 To 0 Step -1
            If Etime.ToString("s").Substring(0, 4) < TL_YR(I) Then
                ReDim Preserve TL_YR(TL_YR.Length - 2)
                If TL_YR.Length < 2 Then
                    Exit For
                End If
            ElseIf Etime.ToString("s").Substring(0, 4) > TL_YR(I) Then
                ReDim Preserve TL_YR(TL_YR.Length)
                TL_YR(TL_YR.Length - 1) = Etime.ToString("s").Substring(0, 4)
                Exit For
            Else
                Exit For
            End If
        Next

        Dim GPSTimeLimitStr As String = "select * from GPSData" & TL_YR(0) & " where (not x is null) and (GPSTime between '" & Stime.ToString("s") & "' and '" & Etime.ToString("s") & "') and (" & GPSTimeQueryString & ")"
        Me.GPSTimeLimitStr = GPSTimeLimitStr

        If TL_YR.Length > 1 Then
            For i As Integer = 1 To TL_YR.Length - 1
                Me.GPSTimeLimitStr = Me.GPSTimeLimitStr & " Union All " & GPSTimeLimitStr.Replace("GPSData" & TL_YR(0), "GPSData" & TL_YR(i))
            Next
        End If

        totalHour = Etime.Subtract(Stime).TotalHours
        dtTimeLimit_Update()

        DrawRoute()
        WebToPicturebox()

        If IsOpen("frm_TimeAltitudeChart") Then
            frm_TimeAltitudeChart.DT = dtTimeLimit
            frm_TimeAltitudeChart.Chart1_DataLoad()
        End If

        If IsOpen("frm_TimeSpeedChart") Then
            frm_TimeSpeedChart.DT = dtTimeLimit
            frm_TimeSpeedChart.Chart1_DataLoad()
        End If


        If RangeBar2.RangeMinimum = RangeBar2.RangeMaximum Then Exit Sub

        Try
            DTPS1.Value = CDate(lblStartTime.Text)
            DTPS2.Value = CDate(lblStartTime.Text)
        Catch ex As Exception
            Dim strEr As String = ex.StackTrace & vbCrLf
            Dim strEM2 As String = ex.Message
            Dim strSubN As String = "main_087"
            collectErr(strEr, strEM2, strSubN)
        End Try

        Try
            DTPE1.Value = CDate(lblEndTime.Text)
            DTPE2.Value = CDate(lblEndTime.Text)
        Catch ex As Exception
            Dim strEr As String = ex.StackTrace & vbCrLf
            Dim strEM2 As String = ex.Message
            Dim strSubN As String = "main_088"
            collectErr(strEr, strEM2, strSubN)
        End Try

    End Sub

    ''' <summary>
    ''' RangeBar2 zooms inside RangeBar1's window: its percentages scale over RangeBar1Start to
    ''' RangeBar1End rather than the whole track. There is no dtTrack check here, so the times come
    ''' from RangeBar1's last drag.
    ''' </summary>
    Private Sub RangeBar2_RangeChanging(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RangeBar2.RangeChanging

        Dim startTime As DateTime = RangeBar1Start
        Dim starTime2 As DateTime = RangeBar1End

        Dim totalTickes As Double = starTime2.Subtract(startTime).Ticks

        lblStartTime.Text = Format(startTime.AddTicks(totalTickes * RangeBar2.RangeMinimum / 100), "yyyy/MM/dd HH:mm:ss")
        lblEndTime.Text = Format(startTime.AddTicks(totalTickes * RangeBar2.RangeMaximum / 100), "yyyy/MM/dd HH:mm:ss")

    End Sub

End Class
