' Handles the main form's track edit history and its replay controls. Restore puts every edited
' GPS point in the current time range back to its stored original values, in each GPSData table
' named by the suffixes in YR. It also moves photo positions back and clears the whole undo/redo
' state. Undo and redo each run one stored SQL script from the Undo or Redo arrays at UndoIndex,
' then re-read dtTrack through GPSQueryStr and refresh the time labels, history, route and map
' picture. Play builds RunPOI from the time-limited query, recenters the map on the first point if
' needed and starts Timer1; pause stops the timers.
Option Explicit On
Imports System
Imports OpenNETCF.Desktop.Communication
Imports System.Threading.Thread
Imports System.Math
Imports System.Drawing
Imports System.Data.SQLite
Imports ZzzzRangeBar
Imports iDiary4D.TMS_ToolsCE
Imports System.Drawing.Imaging
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' After a Yes in the dialog, the work runs in a fixed order: any pending photo-deletion undo
    ''' script, then the GPS table reset, then photo positions read from the reset rows, then the
    ''' reloaded track.
    ''' </summary>
    Private Sub btn_restore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_restore.Click
        ' With no track loaded there is nothing to restore.
        If dtTrack Is Nothing Then Exit Sub
        Dim msgstr As String = My.Resources.String0286 + vbCrLf + My.Resources.String0287
        Dim queryStr As String
        If MsgBox(msgstr, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.String0288) = MsgBoxResult.Yes Then
            Me.IsProcessing()
            Dim i, j As Integer
            Dim startTimeStr As String
            ' Sqlinsert collects the reset statements for every table so they all run inside one
            ' Begin/Commit batch.
            Dim Sqlinsert As String = "Begin;" + vbCrLf

            ' PicDelAllUndo may hold several BEGIN/COMMIT blocks. Their inner markers are stripped
            ' and the whole text is wrapped once, so it runs as a single transaction. It is then
            ' cleared so it cannot run twice.
            If Not PicDelAllUndo = "" Then
                PicDelAllUndo = "BEGIN;" + vbCrLf + PicDelAllUndo.Replace("BEGIN;" + vbCrLf, "").Replace("COMMIT;" + vbCrLf, "") + "COMMIT;" + vbCrLf
                UDB_ExecuteSQL(PicDelAllUndo)
                PicDelAllUndo = ""
            End If

            ' Three statements: rows with source 80 or 81 get X, Y, ignoreCount and source back
            ' from their org columns. Rows with source 99 are deleted. Every remaining row in
            ' range gets X, Y and source back and has IfModify cleared.
            queryStr = "update GPSdata" + YR(0) + " set X = orgX, Y = orgY, ignoreCount = OrgiCount, source = orgSource where (source = 80 or source = 81) and " + GPSTimeQueryString + "; " + vbCrLf
            queryStr = queryStr + "Delete from GPSData" + YR(0) + " where source=99 and " + GPSTimeQueryString + ";" & vbCrLf
            queryStr = queryStr + "update GPSData" + YR(0) + " set X=orgX,Y=orgY,source=orgSource,IfModify='' where " + GPSTimeQueryString + ";" & vbCrLf
            Sqlinsert = Sqlinsert + queryStr
            If YR.Length > 1 Then
                For j = 1 To YR.Length - 1
                    ' CompareMethod.Text makes this Replace ignore case, so it catches both the
                    ' "GPSdata" and "GPSData" spellings in queryStr. For YR = {a, b}, the batch
                    ' holds the three statements for GPSdataa followed by a copy rewritten for
                    ' GPSdatab.
                    Sqlinsert += Replace(queryStr, "GPSdata" + YR(0), "GPSdata" + YR(j), , , CompareMethod.Text)
                Next
            End If
            UDB_ExecuteSQL(Sqlinsert + "Commit;")

            ' Photo rows are the rows in range whose filename is not empty, unioned over every
            ' table.
            startTimeStr = "select * from GPSData" + YR(0) + " where filename <> '' and " + GPSTimeQueryString
            queryStr = startTimeStr
            If YR.Length > 1 Then
                For j = 1 To YR.Length - 1
                    ' String.Replace is case-sensitive, so it relies on startTimeStr using exactly
                    ' "GPSData".
                    queryStr = queryStr + " Union All " + startTimeStr.Replace("GPSData" + YR(0), "GPSData" + YR(j))
                Next
            End If

            '先undo照片
            Dim dt As DataTable = UDB_ExecuteSQL(queryStr)

            ' Each photo row writes its orgX and orgY back to ImportFileRec, matched on filename
            ' and PID. Single quotes are doubled so the values stay valid SQL literals. DoEvents
            ' keeps the form responsive during long loops.
            For i = 0 To dt.Rows.Count - 1
                Application.DoEvents()
                UDB_ExecuteSQL("update ImportFileRec set X=" & dt.Rows(i).Item("orgX") & ",Y=" & dt.Rows(i).Item("orgY") & " where filename='" & dt.Rows(i).Item("filename").ToString().Replace("'", "''") & "' and PID='" & dt.Rows(i).Item("PID").ToString().Replace("'", "''") & "'")
            Next

            '再undo gps
            queryStr = "select * from GPSData" + YR(0) + " where (not x is null) and " + GPSTimeQueryString
            ' GPSQueryStr is kept in a field because undo and redo reuse it to re-read dtTrack.
            GPSQueryStr = queryStr
            If YR.Length > 1 Then
                For j = 1 To YR.Length - 1
                    GPSQueryStr = GPSQueryStr + " Union All " + queryStr.Replace("GPSData" + YR(0), "GPSData" + YR(j))
                Next
            End If
            ' Sorting by GPSTime makes the first row the earliest point and the last row the
            ' latest.
            dtTrack = UDB_ExecuteSQL(GPSQueryStr + " order by GPSTime")


            '更新History狀態
            Try
                ' The history entry gets status 0 and the span of the reloaded track. If dtTrack
                ' is empty, Rows(0) throws; the error is logged as main_064 and the restore goes
                ' on.
                queryStr = "update GPSHistory set Status=0,StartTime='" + CDate(dtTrack.Rows(0).Item("GPSTime")).ToString("s") + "',EndTime='" + CDate(dtTrack.Rows(dtTrack.Rows.Count - 1).Item("GPSTime")).ToString("s") + "' where GPSID=" + CStr(GPSID) + ";"
                UDB_ExecuteSQL(queryStr)
                Application.DoEvents()
            Catch ex As System.Exception
                Dim stackTraceStr As String = ex.StackTrace + vbCrLf
                Dim ErrorMessage As String = ex.Message
                Dim SPName As String = "main_064"
                Call collectErr(stackTraceStr, ErrorMessage, SPName)
            End Try


            If dtTrack.Rows.Count > 0 Then
                lblStartTime.Text = Format(ToLocalTime(dtTrack.Rows(0).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
                lblEndTime.Text = Format(ToLocalTime(dtTrack.Rows(dtTrack.Rows.Count - 1).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
            End If
            IfEdit = False
            Call showGPSHistory()
            Call DrawRoute()
            Call WebToPicturebox()

            ' The edit history is discarded here. With Undo and Redo set to Nothing and UndoIndex
            ' at 0, a later undo click finds nothing to do.
            btn_undo.Enabled = False
            btn_redo.Enabled = False
            btn_restore.Enabled = False
            Me.NotEdit()
            Undo = Nothing
            Redo = Nothing
            UndoIndex = 0
            IfEdit = True
            pic0.Visible = False
            pic1.Visible = False
            pic2.Visible = False
            UndoString = ""

            ' Photo time selections are cleared along with the edit history.
            PICSelectStartTime = Nothing
            PICSelectCenterTime = Nothing
            PICSelectEndTime = Nothing
            PICTimeArray = Nothing

            Call resetDTFile()
            Me.EndProcessing()
            Me.Focus()
            IfEdit = False
        End If
    End Sub

    ''' <summary>
    ''' Redo raises UndoIndex first and then runs Redo(UndoIndex), while undo runs Undo(UndoIndex)
    ''' and then lowers it. So step k is applied by Redo(k) and reverted by Undo(k). The redo button
    ''' turns off once the index reaches UndoSize.
    ''' </summary>
    Private Sub btn_redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_redo.Click
        Try
            Me.IsProcessing()
            UndoIndex = UndoIndex + 1
            If UndoIndex = UndoSize Then
                btn_redo.Enabled = False
            End If
            If UndoIndex > 0 Then
                btn_restore.Enabled = True
            End If

            ' Clears the selection rectangle so no stale selection survives the change.
            SelectX = 0
            SelectY = 0
            SelectWidth = 0
            SelectHeight = 0
            btn_undo.Enabled = True

            Editing()
            Application.DoEvents()

            UDB_ExecuteSQL(Redo(UndoIndex))

            ' Reloads the track and resets the section bounds to its first and last GPSTime.
            dtTrack = UDB_ExecuteSQL(GPSQueryStr + " order by GPSTime")

            If dtTrack.Rows.Count > 0 Then
                SGPSTimeThisSection = CDate(dtTrack.Rows(0).Item("GPSTime"))
                EGPSTimeThisSection = CDate(dtTrack.Rows(dtTrack.Rows.Count - 1).Item("GPSTime"))
            End If

            Call dtTimeLimit_Update()

            DT_Show = dtTimeLimit

            ' These lines read Rows(0) without the count check above. An empty track therefore
            ' throws and ends in the catch, logged as main_065.
            lblStartTime.Text = Format(ToLocalTime(dtTrack.Rows(0).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
            lblEndTime.Text = Format(ToLocalTime(dtTrack.Rows(dtTrack.Rows.Count - 1).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")

            ' When the script contains a semicolon, the three pic markers are hidden.
            If InStr(Redo(UndoIndex), ";") > 0 Then
                pic0.Visible = False
                pic1.Visible = False
                pic2.Visible = False
            End If

            Call resetDTFile()
            ' drawTrack is false only while showGPSHistory runs. It is set back to true before
            ' DrawRoute.
            drawTrack = False
            Call showGPSHistory()
            drawTrack = True
            Call DrawRoute()
            Call WebToPicturebox()
            Me.EndProcessing()
        Catch ex As System.Exception
            Dim stackTraceStr As String = ex.StackTrace + vbCrLf
            Dim ErrorMessage As String = ex.Message
            Dim SPName As String = "main_065"
            Call collectErr(stackTraceStr, ErrorMessage, SPName)
        End Try
    End Sub

    ''' <summary>
    ''' Example: after two edits UndoIndex is 2. Undo runs Undo(2) and leaves the index at 1, and a
    ''' redo then raises it to 2 and runs Redo(2). When the index is 1, this undo is the last one,
    ''' so the undo button is turned off, edit mode ends and photo time selections are cleared.
    ''' </summary>
    Private Sub btn_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_undo.Click
        Try
            If UndoIndex > 0 Then
                Me.IsProcessing()
                If UndoIndex = 1 Then
                    btn_undo.Enabled = False
                    Me.NotEdit()
                    PICSelectStartTime = Nothing
                    PICSelectCenterTime = Nothing
                    PICSelectEndTime = Nothing
                    PICTimeArray = Nothing
                End If
                SelectX = 0
                SelectY = 0
                SelectWidth = 0
                SelectHeight = 0

                btn_redo.Enabled = True

                DT_Show = dtTimeLimit

                ' A missing script is skipped, but the index is still lowered further down.
                If Not Undo(UndoIndex) Is Nothing Then
                    UDB_ExecuteSQL(Undo(UndoIndex))
                End If
                Application.DoEvents()

                dtTrack = UDB_ExecuteSQL(GPSQueryStr + " order by GPSTime")

                If dtTrack.Rows.Count > 0 Then
                    SGPSTimeThisSection = CDate(dtTrack.Rows(0).Item("GPSTime"))
                    EGPSTimeThisSection = CDate(dtTrack.Rows(dtTrack.Rows.Count - 1).Item("GPSTime"))
                End If

                dtTimeLimit_Update()
                DT_Show = dtTimeLimit

                ' As in redo, an empty reloaded track makes Rows(0) throw; the error is logged as
                ' main_066.
                lblStartTime.Text = Format(ToLocalTime(dtTrack.Rows(0).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
                lblEndTime.Text = Format(ToLocalTime(dtTrack.Rows(dtTrack.Rows.Count - 1).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")

                If InStr(Undo(UndoIndex), ";") > 0 Then
                    pic0.Visible = False
                    pic1.Visible = False
                    pic2.Visible = False
                End If

                UndoIndex = UndoIndex - 1
                Call resetDTFile()
                ' Undo also calls resetDTDiy, which redo does not.
                Call resetDTDiy()
                drawTrack = False
                Call showGPSHistory()
                drawTrack = True

                Call DrawRoute()


                Call WebToPicturebox()

                Me.EndProcessing()
            End If
        Catch ex As System.Exception
            Dim stackTraceStr As String = ex.StackTrace + vbCrLf
            Dim ErrorMessage As String = ex.Message
            Dim SPName As String = "main_066"
            Call collectErr(stackTraceStr, ErrorMessage, SPName)
        End Try
    End Sub

    ''' <summary>
    ''' The photo panels are hidden before replay starts.
    ''' </summary>
    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        PanelAddPicByTime.Visible = False
        PanelAddPic.Visible = False
        PanelDelPic.Visible = False
        doPlay()
    End Sub

    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPause.Click
        doPause()
    End Sub
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        stopReplay()
    End Sub

    ''' <summary>
    ''' doPlay starts or resumes a replay. On a fresh start it builds RunPOI, positions the map and
    ''' time bar, and starts Timer1. If MapMode is already "Run", it only turns Timer1 off.
    ''' </summary>
    Sub doPlay()
        Ctr_refresh = 0
        Dim ifFormErr As Boolean = False

        If dtTrack Is Nothing Then Exit Sub
        ' A disabled play button means a replay is already running, so a second call does nothing.
        If btnPlay.Enabled = False Then Exit Sub
        ' When the info window is open, TimerShowFileInfo starts. In video-timer mode its interval
        ' is the media time left in ms: a 60 s clip at position 15 s gives 45000. If that fails,
        ' ifFormErr is set so the next block does not show the same message again.
        If IsOpen("f_infoWindowGPS") Then
            If chkShowPicTimeLimit.Checked Then
                TimerShowFileInfo.Enabled = True
            Else
                If UseVideoTimer Then
                    TimerShowFileInfo.Enabled = True
                    Try
                        TimerShowFileInfo.Interval = f_infoWindowGPS.AxWindowsMediaPlayer1.currentMedia.duration * 1000 - f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition * 1000
                    Catch ex As Exception
                        MsgBox(My.Resources.String0516)
                        ifFormErr = True
                        Dim stackTraceStr As String = ex.StackTrace + vbCrLf
                        Dim ErrorMessage As String = ex.Message
                        Dim SPName As String = "main_959"
                        Call collectErr(stackTraceStr, ErrorMessage, SPName)
                    End Try
                End If
            End If
        End If
        If UseVideoTimer Then
            Try
                ' The player's rate follows getTrackSpeedByTime.
                f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.play()
                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = getTrackSpeedByTime()
            Catch ex As Exception
                If Not ifFormErr Then
                    MsgBox(My.Resources.String0516)
                End If

                Dim stackTraceStr As String = ex.StackTrace + vbCrLf
                Dim ErrorMessage As String = ex.Message
                Dim SPName As String = "main_960"
                Call collectErr(stackTraceStr, ErrorMessage, SPName)
            End Try
        End If
        f_infoWindowGPS.Timer3.Enabled = False
        lblGPSTimeInfo.Visible = False
        btnPause.Enabled = True
        btnStop.Enabled = True
        btnPlay.Enabled = False
        ' Range bars and zoom controls stay disabled for the whole replay.
        Me.RangeBar1.Enabled = False
        Me.RangeBar2.Enabled = False
        Me.BtnZoomIn.Enabled = False
        Me.BtnZoomOut.Enabled = False
        Me.TrackbarZoom.Enabled = False

        ' Setting the minimum and maximum size to the current size freezes the form size. The
        ' empty-RunPOI path below puts the limits back to 700x500 and no maximum.
        Me.MinimumSize = New System.Drawing.Size(Me.Width, Me.Height)
        Me.MaximumSize = New System.Drawing.Size(Me.Width, Me.Height)

        If MapMode <> "Run" Then

            Me.TimeBarPictureBox.Parent = Me.Panel6
            Me.TimeBarPictureBox.Width = 0
            TimeBarPictureBoxLeft = Me.RangeBar2.Left + 10
            TimeBarPictureBox.Top = Me.RangeBar2.Bottom - RangeBar2.HeightOfBar - 5
            ' Places the time bar at the range start. With RangeBar2.Width 422 and RangeMinimum
            ' 48, the offset is 48*(400/100) + 48/24 = 194 px right of TimeBarPictureBoxLeft.
            TimeBarPictureBox.Left = TimeBarPictureBoxLeft + (RangeBar2.RangeMinimum * ((Me.RangeBar2.Width - 22) / 100)) + RangeBar2.RangeMinimum / 24
            TimeBarPictureBox.BringToFront()

            Dim btmY, topY, leftX, rightX As Double

            Me.btnEdit.Enabled = False
            Me.MaximizeBox = False
            Me.TPIC0.Visible = False
            Me.TPIC1.Visible = False
            Me.TPIC2.Visible = False


            Me.ChangingPage = False

            StartLayer = MapLayer
            ' In "map" mode the visible edges are the center plus or minus half the map size,
            ' times pWidth(MapLayer)/1024. Otherwise latitudes come from PixelToDegree and
            ' longitudes use pGWidth at MapLayer + mapLayerDiff.
            If MapComp = "map" Then
                topY = CenterY + MapHeight / 2 * pWidth(MapLayer) / 1024
                btmY = CenterY - MapHeight / 2 * pWidth(MapLayer) / 1024
                leftX = CenterX - MapWidth / 2 * pWidth(MapLayer) / 1024
                rightX = CenterX + MapWidth / 2 * pWidth(MapLayer) / 1024
            Else
                topY = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
                btmY = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
                leftX = CenterX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                rightX = CenterX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
            End If

            ' Keeps only the condition after the first "where" in GPSTimeLimitStr. Every lowercase
            ' "x" is then qualified with the first table name so the join below stays unambiguous.
            Dim pString As String = Replace(GPSTimeLimitStr, "where", "@")
            pString = pString.Substring(pString.IndexOf("@") + 1)
            pString = pString.Replace("x", "GPSData" + TL_YR(0) + ".x")
            Dim singleQueryStr, queryStr As String
            queryStr = ""
            ' A left join with ImportFileRec on PID and FileName adds FileName2 and PID2 to each
            ' point. Points without a file still appear. The query is unioned over every suffix in
            ' TL_YR.
            singleQueryStr = "SELECT GPSData" & TL_YR(0) & ".*,ImportFileRec.Filename as FileName2,ImportFileRec.PID as PID2 FROM GPSData" & TL_YR(0) & " LEFT OUTER JOIN ImportFileRec ON GPSData" & TL_YR(0) & ".PID = ImportFileRec.PID and GPSData" & TL_YR(0) & ".FileName=ImportFileRec.FileName where (" + pString.Replace("GPSTime", "GPSData" + TL_YR(0) + ".GPSTime") + ")"
            queryStr = singleQueryStr
            If TL_YR.Length > 1 Then
                For i As Integer = 1 To TL_YR.Length - 1
                    queryStr = queryStr + " Union All " + singleQueryStr.Replace("GPSData" + TL_YR(0), "GPSData" + TL_YR(i))
                Next
            End If
            Dim dt As DataTable = UDB_ExecuteSQL(queryStr)

            ' RunPOI holds only rows that have a GPSTime, sorted ascending, so index 0 is the
            ' start of the replay.
            RunPOI = dt.Select("not GPSTime is null", "GPSTime")

            ' With no points the replay stops at once and the size limits are put back.
            If RunPOI.Length = 0 Then stopReplay() : Me.MinimumSize = New Size(700, 500) : Me.MaximumSize = New Size(0, 0) : Exit Sub
            Try
                Dim picX, picY As Integer
                If MapComp = "map" Then
                    ' Converts the first point to map pixels so the code can check whether it is
                    ' on screen. Outside "map" mode, DegreeToPixel is used northward or southward
                    ' depending on which side of CenterY the point lies.
                    picX = (MapWidth / 2 - PIC_Size / 2) + ((RunPOI(0).Item("X") - CenterX) * 1024 / pWidth(MapLayer))
                    picY = (MapHeight / 2 - PIC_Size / 2) - ((RunPOI(0).Item("Y") - CenterY) * 1024 / pWidth(MapLayer))
                Else
                    picX = (MapWidth / 2 - PIC_Size / 2) + ((RunPOI(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff))
                    If (RunPOI(0).Item("Y") - CenterY) >= 0 Then
                        picY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(0).Item("Y") - CenterY, "N")
                    Else
                        picY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(0).Item("Y"), "S")
                    End If
                End If
                ' A point within 5 px of any edge (PIC_Size included) recenters the map on it
                ' through the centermap script, then refreshes the picture. OldCenterX and
                ' OldCenterY are updated as well.
                If picX < 5 Or picY < 5 Or picX > (WebMap.Width - 5 - PIC_Size) Or picY > (WebMap.Height - 5 - PIC_Size) Then
                    CenterX = RunPOI(0).Item("X")
                    CenterY = RunPOI(0).Item("Y")
                    OldCenterX = CenterX
                    OldCenterY = CenterY
                    Try
                        runScript("centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", "centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", True)
                    Catch ex As System.Exception
                        Dim stackTraceStr As String = ex.StackTrace + vbCrLf
                        Dim ErrorMessage As String = ex.Message
                        Dim SPName As String = "main_961"
                        Call collectErr(stackTraceStr, ErrorMessage, SPName)
                    End Try

                    WebToPicturebox()
                End If
            Catch ex As System.Exception
                Dim stackTraceStr As String = ex.StackTrace + vbCrLf
                Dim ErrorMessage As String = ex.Message
                Dim SPName As String = "main_067"
                Call collectErr(stackTraceStr, ErrorMessage, SPName)
            End Try

            ' RunPoint shows the point at the current RunIndex, and then RunIndex is set to 1 so
            ' the timer continues from the second point.
            MapMode = "Run"
            RunPoint(RunIndex)
            RunIndex = 1
            ' The interval is only changed in Time mode with at least two points; otherwise Timer1
            ' keeps the interval it already had.
            If RunMode = "Time" AndAlso RunPOI.Length > 1 Then
                If UseVideoTimer Then
                    ' The first interval is the time gap between the first two points divided by
                    ' the rate. For example, a 10 s gap at rate 2 gives 5000 ms. This needs at
                    ' least two points, and the interval is kept at 1 ms or more.
                    Timer1.Interval = Max(1, CDate(RunPOI(RunIndex).Item("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1).Item("GPSTime"))).TotalMilliseconds / getVideoRate())
                Else
                    ' Same gap and floor as above, but divided by getTrackSpeedByTime instead of
                    ' getVideoRate.
                    Timer1.Interval = Max(1, CDate(RunPOI(RunIndex).Item("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1).Item("GPSTime"))).TotalMilliseconds / getTrackSpeedByTime())
                End If
            End If

            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If

        ' Proceed is true only above 150 ms. For example, a 10 s gap at speed 100 gives 100 ms, so
        ' Proceed is false.
        If Timer1.Interval > 150 Then
            Proceed = True
        Else
            Proceed = False
        End If
        ' The progress bar timer ticks every 100 ms, and LastTick marks the moment playback
        ' started.
        TimerPlayProgressBar.Enabled = True
        TimerPlayProgressBar.Interval = 100

        LastTick = Now
        Me.lblGPSTimeInfo.BringToFront()
        Me.TPIC0.BringToFront()
        NoConnection = False
    End Sub

    ''' <summary>
    ''' doPause leaves play and stop available, stops Timer1, TimerShowFileInfo and the progress
    ''' timer, and pauses the player in video mode. A player error is only logged, as main_962.
    ''' </summary>
    Sub doPause()
        btnPause.Enabled = False
        btnStop.Enabled = True
        btnPlay.Enabled = True
        TimerPlayProgressBar.Enabled = False
        If UseVideoTimer Then '使用video時數播放
            Try
                f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.pause()
            Catch ex As System.Exception

                Dim stackTraceStr As String = ex.StackTrace + vbCrLf
                Dim ErrorMessage As String = ex.Message
                Dim SPName As String = "main_962"
                Call collectErr(stackTraceStr, ErrorMessage, SPName)
            End Try
        End If

        Timer1.Enabled = False
        TimerShowFileInfo.Enabled = False
    End Sub

    ''' <summary>
    ''' The slider value picks a speed band: 5 or less selects speed 1, 6 to 8 selects speed 2 and
    ''' anything higher selects speed 3. setPlaySpeed still gets the raw value.
    ''' </summary>
    Private Sub TrackSpeed_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackSpeed.Scroll
        If TrackSpeed.Value <= 5 Then
            rdoPlaySpeed1.Checked = True
        ElseIf TrackSpeed.Value <= 8 Then
            rdoPlaySpeed2.Checked = True
        Else : rdoPlaySpeed3.Checked = True
        End If
        Call setPlaySpeed(TrackSpeed.Value)
    End Sub

    ''' <summary>
    ''' Any change of this radio button goes to setPlayByTimeType.
    ''' </summary>
    Private Sub rdoPlayByTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPlayByTime.CheckedChanged
        Call setPlayByTimeType()
    End Sub

    Private Sub rdoPlayByPoint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPlayByPoint.CheckedChanged

    End Sub

End Class
