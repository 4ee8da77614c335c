' Edits and replays a GPS track shown on this form. UpdateAddPIC takes the rows between two times
' in DT and shifts the first and last by how far the selection handles were dragged. It inserts
' evenly spaced interpolated points into GPSData in one BEGIN/COMMIT batch, keeps the matching
' delete batch in Undo and the insert batch in Redo, then reloads DT and redraws. During replay,
' closeInfoWindow sets Timer1's interval for the next step from the gap between consecutive RunPOI
' times, while TimerPlayProgressBar_Tick moves timeForTimeBar between those times and sizes the
' progress picture box. The other handlers keep two date pickers in step, lock the replay mode
' when sync is on, and open chart forms on DT.
Imports System.Threading
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ST and ET may come in either order; the row query and the interpolation cover the range
    ''' between them either way. Handle offsets are measured against the OldPICSelect* positions
    ''' stored at the end of the previous call, so only movement since the last edit counts.
    ''' </summary>
    Private Sub UpdateAddPIC(ByVal ST As Date, ByVal ET As Date)
        IsProcessing()
        LastSelectTime = Nothing
        Dim SQLString As String
        Dim GPSRows() As DataRow

        Dim LatDiff As Double
        Dim LatDiffMax As Double
        Dim lngDiff As Double
        Dim lngDiffMax As Double
        Dim LatDiffStart As Double
        Dim lngDiffStart As Double
        Dim LatDiffEnd As Double
        Dim lngDiffEnd As Double

        ' On "map", degrees per pixel is pWidth(MapLayer)/1024 on both axes. Screen Y grows
        ' downward, so latitude offsets take old top minus new top. Otherwise longitude scales by
        ' pGWidth(MapLayer + mapLayerDiff)/1024 and latitude goes through PixelToDegree. Example:
        ' with pWidth 0.01, dragging pic0 10 pixels right gives lngDiffStart = 10*0.01/1024.
        If MapComp = "map" Then
            LatDiff = CenterY + ((MapHeight / 2) - SelectMinY - ((PIC_Size / 2) - 1)) * pWidth(MapLayer) / 1024
            LatDiffMax = CenterY + ((MapHeight / 2) - SelectMaxY - ((PIC_Size / 2) + 1)) * pWidth(MapLayer) / 1024
            lngDiff = CenterX + ((SelectMinX - MapWidth / 2) + ((PIC_Size / 2) - 1)) * pWidth(MapLayer) / 1024
            lngDiffMax = CenterX + ((SelectMaxX - MapWidth / 2) + ((PIC_Size / 2) + 1)) * pWidth(MapLayer) / 1024

            ' pic0 carries the offset for the earliest selected row and pic1 for the latest.
            lngDiffStart = (pic0.Left - OldPICSelectStartLeft) * pWidth(MapLayer) / 1024
            LatDiffStart = (OldPICSelectStartTop - pic0.Top) * pWidth(MapLayer) / 1024

            lngDiffEnd = (pic1.Left - OldPICSelectEndLeft) * pWidth(MapLayer) / 1024
            LatDiffEnd = (OldPICSelectEndTop - pic1.Top) * pWidth(MapLayer) / 1024

        Else
            LatDiff = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - ((PIC_Size / 2) - 1), "N")
            LatDiffMax = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - ((PIC_Size / 2) + 1), "N")
            lngDiff = CenterX + ((SelectMinX - MapWidth / 2) + ((PIC_Size / 2) - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
            lngDiffMax = CenterX + ((SelectMaxX - MapWidth / 2) + ((PIC_Size / 2) + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
            lngDiffStart = (pic0.Left - OldPICSelectStartLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
            LatDiffStart = PixelToDegree(MapLayer, CenterY, OldPICSelectStartTop, "N")
            LatDiffStart = LatDiffStart - PixelToDegree(MapLayer, CenterY, pic0.Top, "N")
            lngDiffEnd = (pic1.Left - OldPICSelectEndLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
            LatDiffEnd = PixelToDegree(MapLayer, CenterY, OldPICSelectEndTop, "N")
            LatDiffEnd = LatDiffEnd - PixelToDegree(MapLayer, CenterY, pic1.Top, "N")

        End If

        ' In EditMode 4 only the centre handle pic2 counts. With rows sorted by time, the ET end
        ' is last when ET > ST and first otherwise, so in both branches pic2's drag moves the
        ' endpoint at ET and the ST end stays put.
        If EditMode = 4 Then
            If ET > ST Then
                If MapComp = "map" Then
                    lngDiffStart = 0
                    LatDiffStart = 0
                    lngDiffEnd = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                    LatDiffEnd = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                Else
                    lngDiffStart = 0
                    LatDiffStart = 0
                    lngDiffEnd = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                    LatDiffEnd = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N")
                    LatDiffEnd = LatDiffEnd - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                End If
            Else
                If MapComp = "map" Then
                    lngDiffStart = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                    LatDiffStart = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                    lngDiffEnd = 0
                    LatDiffEnd = 0
                Else
                    lngDiffStart = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                    LatDiffStart = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N")
                    LatDiffStart = LatDiffStart - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                    lngDiffEnd = 0
                    LatDiffEnd = 0
                End If
            End If
        End If
        ' Opens a new undo slot; setting UndoSize to the new index drops any redo steps beyond it,
        ' which is also why Redo is disabled.
        IfEdit = True
        UndoIndex = UndoIndex + 1
        UndoSize = UndoIndex
        ReDim Preserve Undo(UndoIndex)
        ReDim Preserve Redo(UndoIndex)
        btn_undo.Enabled = True
        btn_redo.Enabled = False

        Undo(UndoIndex) = ""

        If ET > ST Then
            ' The filter is inclusive at both ends, and sorting by GPSTime puts the earliest row
            ' at index 0.
            GPSRows = DT.Select("GPSTime>='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
        Else
            GPSRows = DT.Select("GPSTime>='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
        End If

        Dim NewLngStart As Double
        Dim NewLatStart As Double
        Dim NewLngEnd As Double
        Dim NewLatEnd As Double
        Dim NewTimeStart As Date
        Dim NewTimeEnd As Date
        Dim StartTime As Date
        ' Reading GPSRows(0) needs the range to hold at least one row. Only the two end rows are
        ' shifted; the rows between them are left as they are.
        NewLngStart = CDbl(GPSRows(0)("X") + lngDiffStart)
        NewLatStart = CDbl(GPSRows(0)("Y") + LatDiffStart)
        NewLngEnd = CDbl(GPSRows(GPSRows.Length - 1)("X") + lngDiffEnd)
        NewLatEnd = CDbl(GPSRows(GPSRows.Length - 1)("Y") + LatDiffEnd)

        NewTimeStart = CDate(GPSRows(0)("GPSTime"))
        NewTimeEnd = CDate(GPSRows(GPSRows.Length - 1)("GPSTime"))

        ' With N = GPSRows.Length - 1 + NUDAddPic.Value segments, these arrays hold indices 0 to
        ' N.
        Dim NewLng(GPSRows.Length - 1 + NUDAddPic.Value) As Double
        Dim NewLat(GPSRows.Length - 1 + NUDAddPic.Value) As Double
        Dim NewTime(GPSRows.Length - 1 + NUDAddPic.Value) As Date

        StartTime = Now
        Dim InsertSQL As String
        InsertSQL = ""

        ' The row at ST supplies TimeZone, Speed, Ang, SCount and SeaLevelAltitude for every
        ' inserted point. Rows(0) requires that row to exist, and null values other than TimeZone
        ' fall back to 0.
        SQLString = "select * from GPSData where GPSTime='" & ST.ToString("s") & "'"
        Dim DR As DataTable
        DR = UDB_ExecuteSQL(SQLString)

        Dim TimeZone As Integer
        Dim Speed As Integer
        Dim Ang As Integer
        Dim SCount As Integer
        Dim SeaLevelAltitude As Integer
        TimeZone = CInt(DR.Rows(0)("TimeZone"))
        Speed = 0
        Ang = 0
        SCount = 0
        SeaLevelAltitude = 0

        If Not DR.Rows(0)("Speed") Is DBNull.Value Then
            Speed = CInt(DR.Rows(0)("Speed"))
        End If

        If Not DR.Rows(0)("Ang") Is DBNull.Value Then
            Ang = CInt(DR.Rows(0)("Ang"))
        End If

        If Not DR.Rows(0)("SCount") Is DBNull.Value Then
            SCount = CInt(DR.Rows(0)("SCount"))
        End If

        If Not DR.Rows(0)("SeaLevelAltitude") Is DBNull.Value Then
            SeaLevelAltitude = CInt(DR.Rows(0)("SeaLevelAltitude"))
        End If

        'insert sql
        InsertSQL = "BEGIN;" & vbCrLf
        ' The undo batch deletes exactly the rows that the insert batch adds, wrapped in the same
        ' BEGIN/COMMIT.
        UndoString = "BEGIN;" & vbCrLf
        ' Only interior points t = 1..N-1 are created; both endpoints stay as existing rows.
        ' Example: 3 rows and NUDAddPic 2 give N = 4, placing points at 1/4, 1/2 and 3/4 of the
        ' way from start to end.
        For t As Integer = 1 To GPSRows.Length - 1 + NUDAddPic.Value - 1
            NewLng(t) = NewLngStart + (NewLngEnd - NewLngStart) * t / (GPSRows.Length - 1 + NUDAddPic.Value)
            NewLat(t) = NewLatStart + (NewLatEnd - NewLatStart) * t / (GPSRows.Length - 1 + NUDAddPic.Value)
            ' Int truncates to whole seconds. Example: a 10 s span with N = 4 gives offsets 2, 5
            ' and 7 s. Because of this, two points can land on the same second, which the check
            ' below handles.
            NewTime(t) = CDate(NewTimeStart).AddSeconds(Int(NewTimeEnd.Subtract(CDate(NewTimeStart)).TotalSeconds * t / (GPSRows.Length - 1 + NUDAddPic.Value)))
            ' A time already used by an existing row or by the previous point is skipped.
            If NewTime(t) > NewTime(t - 1) AndAlso Not TimeInRows(GPSRows, NewTime(t)) Then
            ' Inserted rows get source and orgsource 99, orgX/orgY equal to the new position,
            ' IfModify '0', and one shared WriteTime, so the whole batch carries a single
            ' timestamp.
            InsertSQL = InsertSQL & "insert into GPSdata (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify) values ("
            InsertSQL = InsertSQL & "'" & NewTime(t).ToString("s") & "'," & TimeZone & "," & NewLng(t) & "," & NewLat(t) & "," & Speed & "," & SeaLevelAltitude & "," & Ang & "," & SCount & ",'" & StartTime.ToString("s") & "',99," & NewLng(t) & "," & NewLat(t) & ",99,'0');" & vbCrLf
            UndoString = UndoString & "Delete from GPSData where GPSTime='" & NewTime(t).ToString("s") & "';" & vbCrLf
            End If
        Next
        InsertSQL = InsertSQL & "COMMIT;" & vbCrLf
        UndoString = UndoString & "COMMIT;" & vbCrLf

        If GPSRows.Length > 0 Then
            ' LastSelectTime becomes the time of the latest selected row.
            LastSelectTime = GPSRows(GPSRows.Length - 1)("GPSTime")
        Else

        End If

        ' DT is re-queried after the insert so the new points take part in the redraw below.
        UDB_ExecuteSQL(InsertSQL)
        DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
        Redo(UndoIndex) = InsertSQL


        Undo(UndoIndex) = UndoString

        Application.DoEvents()
        ' GPSHistory rows matching GPSHistoryQueryString are marked with Status 1 after the edit.
        SQLString = "update GPSHistory set Status=1 where " & GPSHistoryQueryString
        UDB_ExecuteSQL(SQLString)

        IfEdit = True

        WebToPicturebox()
        DT_Show_Update()
        DrawPoint()
        PictureBox1.Image = bmp
        PictureBox1.Update()
        TransparentPictureBox1.Update()

        EndProcessing()
        ResetMap()
        Application.DoEvents()
        ' These positions become the baseline that the next call measures handle drags from.
        OldPICSelectStartLeft = pic0.Left
        OldPICSelectStartTop = pic0.Top
        OldPICSelectEndLeft = pic1.Left
        OldPICSelectEndTop = pic1.Top
        OldPICSelectCenterLeft = pic2.Left
        OldPICSelectCenterTop = pic2.Top

    End Sub

    ''' <summary>
    ''' Times are compared through the "s" format, so they match to the second and any fraction is
    ''' ignored; the search is a linear scan.
    ''' </summary>
    Private Function TimeInRows(ByVal Rows() As DataRow, ByVal T As Date) As Boolean
        For Each R As DataRow In Rows
            If CDate(R("GPSTime")).ToString("s") = T.ToString("s") Then Return True
        Next
        Return False
    End Function


    ''' <summary>
    ''' DateTimePicker raises ValueChanged only when the value actually changes, so the two handlers
    ''' copy each other once and then stop. Exceptions from setting the other picker are swallowed.
    ''' </summary>
    Private Sub DTPAP1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTPAP1.ValueChanged
        Try
            DTPAP2.Value = DTPAP1.Value
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DTPAP2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTPAP2.ValueChanged
        Try
            DTPAP1.Value = DTPAP2.Value
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The chart form receives the same DataTable instance, not a copy.
    ''' </summary>
    Private Sub bntShowTimeAltChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntShowTimeAltChart.Click
        frm_TimeAltitudeChart.DT = DT
        callForm(frm_TimeAltitudeChart, Me)
    End Sub

    ''' <summary>
    ''' closeInfoWindow disables this timer, so each time it is enabled it fires only once.
    ''' </summary>
    Private Sub TimerShowFileInfo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerShowFileInfo.Tick
        closeInfoWindow()
    End Sub

    ''' <summary>
    ''' Closes the info window if it is open, then either stops the replay or sets Timer1's interval
    ''' for the next replay step.
    ''' </summary>
    Public Sub closeInfoWindow()
        If IsOpen("f_infoWindowGPS") Then
            f_infoWindowGPS.Close()
        End If

        TimerShowFileInfo.Enabled = False
        UseVideoTimer = False

        Try
            ' RunIndex equal to RunPOI.Length means the replay has passed the last point.
            If RunIndex = RunPOI.Length Then
                stopReplay()
            Else
                Dim tmpTimerInteral As Long = 0
                Select Case RunMode
                    Case "Point"
                        ' Point mode scales by the inverse of the speed slider. Example: with
                        ' Maximum 10, Value 10 gives 1*RunTimerInteral and Value 1 gives
                        ' 10*RunTimerInteral.
                        tmpTimerInteral = (TrackSpeed.Maximum + 1 - TrackSpeed.Value) * RunTimerInteral
                    Case "Time"
                        ' At RunIndex 0 there is no previous point, so the interval stays 0 and
                        ' Timer1.Interval is left unchanged below.
                        If RunIndex <> 0 Then
                            Try

                                If RunIndex = RunPOI.Length Then
                                    If Not TimerShowFileInfo.Enabled = True Then
                                        tmpTimerInteral = 1000
                                    Else
                                        tmpTimerInteral = TimerShowFileInfo.Interval
                                    End If
                                    If UseVideoTimer = True Then
                                        TrackSpeed.Value = getVideoRate()
                                        lblTrackSpeed.Text = TrackSpeed.Value & " 倍速"
                                        TrackSpeed.Enabled = False
                                    Else
                                        TrackSpeed.Value = TrackSpeedValue
                                        lblTrackSpeed.Text = getTrackSpeedByTime() & " 倍速"
                                        TrackSpeed.Enabled = True
                                    End If
                                Else
                                    If UseVideoTimer = True Then
                                        Dim tmp1 As Date = CDate(RunPOI(RunIndex)("GPSTime"))
                                        Dim tmp2 As Date = CDate(RunPOI(RunIndex - 1)("GPSTime"))
                                        tmpTimerInteral = CLng(tmp1.Subtract(tmp2).TotalSeconds * 1000)
                                        TrackSpeed.Value = getVideoRate()
                                        lblTrackSpeed.Text = TrackSpeed.Value & " 倍速"
                                        TrackSpeed.Enabled = False
                                    Else
                                        TrackSpeed.Value = TrackSpeedValue
                                        lblTrackSpeed.Text = getTrackSpeedByTime() & " 倍速"
                                        TrackSpeed.Enabled = True

                                        Dim tmp1 As Date = CDate(RunPOI(RunIndex)("GPSTime"))
                                        Dim tmp2 As Date = CDate(RunPOI(RunIndex - 1)("GPSTime"))
                                        ' The real gap between consecutive points is divided by
                                        ' the replay speed. Example: a 5 s gap at speed 2 gives
                                        ' 2500 ms.
                                        tmpTimerInteral = CLng(tmp1.Subtract(tmp2).TotalSeconds * 1000 / getTrackSpeedByTime())
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                End Select

                ' In the video case, an interval too large for CInt is caught and replaced with
                ' one day in milliseconds.
                If UseVideoTimer = True Then
                    Try
                        Timer1.Interval = CInt(tmpTimerInteral)
                    Catch
                        Timer1.Interval = 86400000
                    End Try
                Else
                    Try
                        ' The interval is capped at 86,400,000 ms (one day); zero or negative
                        ' values leave Timer1.Interval as it was. If setting it fails, replay is
                        ' stopped.
                        If tmpTimerInteral > 86400000 Then
                            Timer1.Interval = 86400000
                        ElseIf tmpTimerInteral > 0 Then
                            Timer1.Interval = IIf(TimerShowFileInfo.Enabled, tmpTimerInteral + TimerShowFileInfo.Interval, tmpTimerInteral)
                        End If
                    Catch ex As Exception
                        Timer1.Enabled = False
                        stopReplay()
                    End Try
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The sync checkbox and the play-mode radio buttons depend on each other; see
    ''' chkPlaySyncOpenClose.
    ''' </summary>
    Private Sub chkPlaySync_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPlaySync.CheckedChanged
        chkPlaySyncOpenClose()
    End Sub

    ''' <summary>
    ''' With sync on, replay is forced into time mode and the mode buttons are locked; turning sync
    ''' off only unlocks them and keeps the current choice.
    ''' </summary>
    Private Sub chkPlaySyncOpenClose()
        If chkPlaySync.Checked = True Then
            rdoPlayByTime.Checked = True
            rdoPlayByPoint.Checked = False
            rdoPlayByTime.Enabled = False
            rdoPlayByPoint.Enabled = False
        Else
            rdoPlayByTime.Enabled = True
            rdoPlayByPoint.Enabled = True
        End If

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        frm_TimeSpeedChart.DT = DT
        callForm(frm_TimeSpeedChart, Me)
    End Sub

    ''' <summary>
    ''' Moves the progress bar's time forward by one tick, then sizes TimeBarPictureBox in
    ''' proportion to that time's position between DT's first and last rows.
    ''' </summary>
    Private Sub TimerPlayProgressBar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPlayProgressBar.Tick
        ' DT must have at least one row for these bounds.
        Dim tmpDateTimeBegin As Date = CDate(DT.Rows(0)("GPSTime"))
        Dim tmpDateTimeEnd As Date = CDate(DT.Rows(DT.Rows.Count - 1)("GPSTime"))
        If RunIndex < RunPOI.Length Then
            If Not Timer1.Enabled Then Timer1.Enabled = True

            ' Each tick adds Interval times the speed in milliseconds. When the slider is at 1,
            ' the interval is added unchanged.
            If timeForTimeBar < RunPOI(RunIndex)("GPSTime") Then
                If UseVideoTimer = True Then
                    timeForTimeBar = timeForTimeBar.AddMilliseconds(TrackSpeed.Value * TimerPlayProgressBar.Interval)
                Else
                    timeForTimeBar = timeForTimeBar.AddMilliseconds(IIf(TrackSpeed.Value - 1 = 0, TimerPlayProgressBar.Interval, getTrackSpeedByTime() * TimerPlayProgressBar.Interval))
                End If
            End If
            ' timeForTimeBar is clamped between the previous and the current replay point, so the
            ' bar never runs ahead of the replay or falls behind the last point reached.
            If timeForTimeBar >= RunPOI(RunIndex)("GPSTime") Then timeForTimeBar = CDate(RunPOI(RunIndex)("GPSTime"))
            If RunIndex > 0 Then
                If timeForTimeBar < RunPOI(RunIndex - 1)("GPSTime") Then timeForTimeBar = CDate(RunPOI(RunIndex - 1)("GPSTime"))
            End If


            Try
                ' The full bar length comes from the range bar's selected span and width, and is
                ' multiplied by the elapsed fraction. Example: a time halfway through the track
                ' gives half that length. A track whose first and last times are equal yields a
                ' fraction CInt cannot convert, which is caught and sets width 1.
                TimeBarPictureBox.Width = CInt(((RangeBar2.RangeMaximum - RangeBar2.RangeMinimum) * ((RangeBar2.Width - 22) / 100) + (((RangeBar2.RangeMaximum - RangeBar2.RangeMinimum - 50) / 24))) * (timeForTimeBar.Subtract(tmpDateTimeBegin).TotalMilliseconds / tmpDateTimeEnd.Subtract(tmpDateTimeBegin).TotalMilliseconds))
            Catch ex As Exception
                TimeBarPictureBox.Width = 1
            End Try

        Else
            ' Past the last point, the bar is pinned to the final point's time and this timer
            ' stops itself.
            timeForTimeBar = CDate(RunPOI(RunIndex - 1)("GPSTime"))
            Try
                TimeBarPictureBox.Width = CInt(((RangeBar2.RangeMaximum - RangeBar2.RangeMinimum) * ((RangeBar2.Width - 22) / 100) + (((RangeBar2.RangeMaximum - RangeBar2.RangeMinimum - 50) / 24))) * (timeForTimeBar.Subtract(tmpDateTimeBegin).TotalMilliseconds / tmpDateTimeEnd.Subtract(tmpDateTimeBegin).TotalMilliseconds))
            Catch ex As Exception
                TimeBarPictureBox.Width = 1
            End Try

            TimerPlayProgressBar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Hides the add-point panel and adds points by seconds between PicEditStartTime and
    ''' PicEditEndTime.
    ''' </summary>
    Private Sub btnAddPicBySec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPicBySec.Click
        PanelAddPic.Visible = False
        UpdateAddPICBySec(PicEditStartTime, PicEditEndTime)
    End Sub


    ''' <summary>
    ''' Cancel only hides the panel and changes no data.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPicBySecCancel.Click
        PanelAddPic.Visible = False


    End Sub
End Class
