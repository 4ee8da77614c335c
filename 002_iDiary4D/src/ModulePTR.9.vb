' Repairs stored GPS track data in the GPSTemp and GPSHistory tables, using SQL built as strings
' and run through UDB_ExecuteSQL. getOverWrite reconciles a new time range with stored GPSHistory
' segments. It reads the module-level parallel arrays coverStartTime, coverEndTime, coverOverwrite
' and coverGPSID to decide whether those segments may be replaced. It then deletes the covered
' rows, or trims their start or end to the nearest GPSTemp timestamp outside the new range.
' ProcessInvalidFlag fills coordinates for 'L'-flagged GPSTemp points that have no X in one track
' of TrackDataList, and HandleInvalidFlagMark_new applies the same fill to every track.
Imports OpenNETCF.Desktop.Communication
Imports OpenNETCF.IO

Partial Module ModulePTR


    '記錄當天軌跡資料

    Private Function getOverWrite(ByVal StartTime As Date, ByVal EndTime As Date, ByVal dtGPSHistory As DataTable) As Boolean
        ' Returns whether the range StartTime..EndTime may replace the GPSHistory rows in
        ' dtGPSHistory, and deletes or trims those rows as a side effect. The cover arrays must
        ' already be filled in parallel. When coverStartTime is Nothing, or no cover entry matches
        ' in the single-row case, nothing is assigned and the result is the default False.
        Dim dt As DataTable
        Dim sql As String
        Dim tmpI As Integer
        Dim tmpB As Boolean
        If coverStartTime Is Nothing = False Then
            ' With one stored segment, the first cover entry whose start or end falls inside the
            ' new range decides the outcome.
            If dtGPSHistory.Rows.Count = 1 Then '區段未被覆蓋
                For tmpI = 0 To coverStartTime.Length - 1
                    ' The cover start must lie in [StartTime, EndTime) or the cover end in
                    ' (StartTime, EndTime]. Example: new 09:00–11:00 against cover 08:00–10:00
                    ' matches on the end, since 09:00 < 10:00 <= 11:00. A cover segment that
                    ' wholly encloses the new range matches neither clause.
                    If (StartTime <= coverStartTime(tmpI) And EndTime > coverStartTime(tmpI)) Or (StartTime < coverEndTime(tmpI) And EndTime >= coverEndTime(tmpI)) Then
                        ' The result follows the matched entry's overwrite flag, and the stored
                        ' row is edited only when that flag is True.
                        getOverWrite = coverOverwrite(tmpI)

                        If coverOverwrite(tmpI) = True Then
                            ' The new range encloses the stored row entirely, so the row is
                            ' removed rather than trimmed.
                            If StartTime <= dtGPSHistory.Rows(0).Item("StartTime") And EndTime >= dtGPSHistory.Rows(0).Item("EndTime") Then
                                sql = "delete from GPSHistory where GPSID=" & dtGPSHistory.Rows(0).Item("GPSID")
                                UDB_ExecuteSQL(sql)
                            Else
                                ' If StartTime equals the stored start but EndTime ends earlier,
                                ' only the next branch runs, and it trims the stored row's start.
                                If StartTime > dtGPSHistory.Rows(0).Item("StartTime") Then
                                    '要加入的軌跡開始時間比原有軌跡開始時間後
                                    sql = "select max(gpstime) as max from GPSTemp where gpstime >='" & CDate(dtGPSHistory.Rows(0).Item("StartTime")).ToString("s") & "'"
                                    sql = sql & " and gpstime <='" & StartTime.AddSeconds(-1).ToString("s") & "'"
                                    dt = UDB_ExecuteSQL(sql)
                                    ' The stored row is cut back to end at the last GPSTemp point
                                    ' before the new range. Example: stored 08:00–10:00 with new
                                    ' start 09:00 makes the largest gpstime in [08:00:00,
                                    ' 08:59:59] both EndTime and EndRecTime. The sortable "s"
                                    ' format makes the SQL string comparisons order
                                    ' chronologically.
                                    sql = "update GPSHistory set EndTime='" & CDate(dt.Rows(0).Item("max")).ToString("s") & "' where GPSID=" & coverGPSID(tmpI)
                                    sql = sql & " ; update GPSHistory set EndRecTime='" & CDate(dt.Rows(0).Item("max")).ToString("s") & "' where GPSID=" & coverGPSID(tmpI)
                                    UDB_ExecuteSQL(sql)
                                End If
                                ' Here the new range starts at or before the stored start but ends
                                ' inside it, so the stored row keeps only its tail.
                                If StartTime <= dtGPSHistory.Rows(0).Item("StartTime") Then
                                    '要加入的軌跡開始時間更原有軌跡開始時間還要早
                                    sql = "select min(gpstime) as min from GPSTemp where gpstime >='" & EndTime.AddSeconds(1).ToString("s") & "'"
                                    sql = sql & " and gpstime <='" & CDate(dtGPSHistory.Rows(0).Item("EndTime")).ToString("s") & "'"
                                    dt = UDB_ExecuteSQL(sql)

                                    ' Example: stored 08:00–10:00 with new 07:00–09:00 makes the
                                    ' smallest gpstime in [09:00:01, 10:00:00] both StartTime and
                                    ' StartRecTime. The update targets coverGPSID of the matched
                                    ' entry, not the GPSID column of dtGPSHistory.
                                    sql = "update GPSHistory set Starttime='" & CDate(dt.Rows(0).Item("min")).ToString("s") & "' where GPSID=" & coverGPSID(tmpI)
                                    sql = sql & " ; update GPSHistory set StartRecTime='" & CDate(dt.Rows(0).Item("min")).ToString("s") & "' where GPSID=" & coverGPSID(tmpI)
                                    UDB_ExecuteSQL(sql)

                                End If
                            End If

                        End If
                        ' Only the first overlapping cover entry is acted on.
                        Exit For
                    End If
                Next
            Else '區段有被其他完全覆蓋 看要不要取代
                ' When the row count is not one, replacement happens only if every involved cover
                ' entry allows overwriting, and the first and last stored rows may be trimmed
                ' instead of deleted.
                Dim counter As Integer
                Dim firstID As Integer = -1
                Dim lastID As Integer = -1
                For tmpI = 0 To coverStartTime.Length - 1
                    '要加入的區段如會覆蓋到其他區段 則檢查其他區段的覆蓋值是否為False 
                    If firstID = -1 And StartTime <= coverEndTime(tmpI) And EndTime > coverEndTime(tmpI) Then
                        firstID = tmpI
                        ' Example: a match at cover index 2 with three history rows gives lastID
                        ' 4.
                        lastID = firstID + (dtGPSHistory.Rows.Count - 1)
                        Exit For
                    End If
                Next
                tmpB = True
                ' No cover end lies inside the new range, so the result is False and nothing is
                ' changed.
                If firstID = -1 And lastID = -1 Then
                    tmpB = False
                Else
                    For tmpI = firstID To lastID
                        ' An index past the end of coverOverwrite throws, and the empty Catch
                        ' treats that position as allowing overwrite.
                        Try
                            If coverOverwrite(tmpI) = False Then
                                tmpB = False
                                Exit For
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
                If tmpB = True Then
                    ' If the first stored row starts before the new range, it is trimmed to end at
                    ' the last GPSTemp point before StartTime and kept. counter = 1 then excludes
                    ' it from the deletion loop, while counter = 0 lets it be deleted.
                    If StartTime > dtGPSHistory.Rows(0).Item("StartTime") Then
                        '要加入的軌跡開始時間比原有軌跡開始時間後
                        sql = "select max(gpstime) as max from GPSTemp where gpstime >='" & CDate(dtGPSHistory.Rows(0).Item("StartTime")).ToString("s") & "'"
                        sql = sql & " and gpstime <='" & StartTime.AddSeconds(-1).ToString("s") & "'"
                        dt = UDB_ExecuteSQL(sql)
                        sql = "update GPSHistory set EndTime='" & CDate(dt.Rows(0).Item("max")).ToString("s") & "' where GPSID=" & dtGPSHistory.Rows(0).Item("GPSID")
                        sql = sql & " ; update GPSHistory set EndRecTime='" & CDate(dt.Rows(0).Item("max")).ToString("s") & "' where GPSID=" & dtGPSHistory.Rows(0).Item("GPSID")
                        UDB_ExecuteSQL(sql)
                        counter = 1
                    Else
                        counter = 0
                    End If
                    ' If the last stored row runs past EndTime, its start moves to the first
                    ' GPSTemp point after EndTime. It is kept by stopping the deletion loop one
                    ' row earlier.
                    If EndTime < dtGPSHistory.Rows(dtGPSHistory.Rows.Count - 1).Item("EndTime") Then
                        '要加入的軌跡結束時間比原有軌跡結束時間前
                        sql = "select min(gpstime) as min from GPSTemp where gpstime >='" & EndTime.AddSeconds(1).ToString("s") & "'"
                        sql = sql & " and gpstime <='" & CDate(dtGPSHistory.Rows(dtGPSHistory.Rows.Count - 1).Item("EndTime")).ToString("s") & "'"
                        dt = UDB_ExecuteSQL(sql)
                        sql = "update GPSHistory set Starttime='" & CDate(dt.Rows(0).Item("min")).ToString("s") & "' where GPSID=" & dtGPSHistory.Rows(dtGPSHistory.Rows.Count - 1).Item("GPSID")
                        sql = sql & " ; update GPSHistory set StartRecTime='" & CDate(dt.Rows(0).Item("min")).ToString("s") & "' where GPSID=" & dtGPSHistory.Rows(dtGPSHistory.Rows.Count - 1).Item("GPSID")
                        UDB_ExecuteSQL(sql)
                        tmpI = dtGPSHistory.Rows.Count - 2
                    Else
                        tmpI = dtGPSHistory.Rows.Count - 1
                    End If
                    ' Deletes the stored rows between the kept ends. Example: with four rows and
                    ' both ends trimmed, counter is 1 and tmpI is 2, so rows 1 and 2 are deleted.
                    ' With two rows and both trimmed, the range 1..0 is empty and nothing is
                    ' deleted.
                    For tmpI2 As Integer = counter To tmpI
                        sql = "delete from GPSHistory where GPSID=" & dtGPSHistory.Rows(tmpI2).Item("GPSID")
                        UDB_ExecuteSQL(sql)
                    Next

                    ' True is returned only on this path, after all edits have been issued.
                    getOverWrite = True
                Else
                    getOverWrite = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills X, Y, altitude, speed and direction for 'L'-flagged GPSTemp rows with null X in track
    ''' i, between its first and last log CorrectionTime. Each point uses the nearest earlier and
    ''' later rows that have both X and Y, found within the same track. At most 10 rows are examined
    ''' each way, and rows lacking coordinates use up those slots, so a run of more than 10 gaps
    ''' counts as no neighbour.
    ''' </summary>
    Public Sub ProcessInvalidFlag(ByVal i As Integer)
        Dim dtNoXY As New DataTable
        Dim dtGPS As New DataTable
        Dim i2 As Integer
        Dim dNowTime As Date
        Dim dNewTime As Date  '要移到處理時間
        Dim sNewX As Double 'X座標
        Dim sNewY As Double 'Y座標
        Dim sNewSpeed As Double '速度
        Dim sNewAng As Double '方向
        Dim sNewSea As Double '海拔
        Dim dOldMin As Date
        Dim dNewMin2 As Date
        Dim dOldX As Double '舊點的X軸
        Dim dOldY As Double '舊點的Y軸
        Dim dOldSpeed As Double '舊點的速度
        Dim dOldAng As Double '舊點的方向
        Dim dOldSea As Double '舊點的海拔
        Dim dOldTime As Date '舊點的時間
        Dim dNewX As Double 'X座標
        Dim dNewY As Double 'Y座標
        Dim dNewSpeed As Double '速度
        Dim dNewAng As Double '方向
        Dim dNewSea As Double '海拔
        Dim dNewPtTime As Date '新點的時間
        Dim UTimeZone As Double = CurrentTimeZone
        Dim dtNewPT As New DataTable '新點資訊
        Dim dtOldPT As New DataTable '舊點資訊
        Dim bolNone As Boolean = False
        Dim tmpSQL As String
        Dim str_sql As String = "Begin;" & vbCrLf
        Dim str_result As String = ""
        Dim check_sql As Integer = 0
        Dim GPSStartTime As DateTime

        GPSStartTime = TrackDataList(i).FirstLogData.CorrectionTime
        dNowTime = TrackDataList(i).LastLogData.CorrectionTime

        '取得此區段無XY座標的資料
        tmpSQL = "select * from GPSTemp where flag='L' and x is null and GPSTime between '" & GPSStartTime.ToString("s") & "' and '" & dNowTime.ToString("s") & "'"
        dtNoXY = UDB_ExecuteSQL(tmpSQL)

        If dtNoXY.Rows.Count = 0 Then '如此區段已沒有L點的資料則無須進處理
            Exit Sub
        End If

        ' Each UPDATE runs before the next point is searched, so a point filled earlier in this
        ' loop can serve as a neighbour for a later one. The query sets no order, so which points
        ' benefit depends on the order of the returned rows.
        For i2 = 0 To dtNoXY.Rows.Count - 1
            '如此區段內還有L點的資料
            check_sql = 0
            dNewTime = dtNoXY.Rows(i2).Item("GPSTime")

            '找出此L點的前一個有座標點
            tmpSQL = "select * from GPSTemp where GPSTime < '" & dNewTime.ToString("s") & "' and GPSTime >= '" & GPSStartTime.ToString("s") & "' order by GPSTime desc limit 10"
            dtGPS = UDB_ExecuteSQL(tmpSQL)
            ' check_sql records the search state. 1 means copy the previous point, 4 means a
            ' previous point was found and a later one is still sought, and 5 means no previous
            ' point. After the forward search, 0 means interpolate, 2 means copy the next point
            ' and 3 means no neighbour.
            If dtGPS.Rows.Count > 0 Then
                For i3 = 0 To dtGPS.Rows.Count - 1
                    ' Rows come newest first, so the first row with both X and Y is the closest
                    ' earlier point. A null altitude, speed or direction is read as 0.
                    If Not dtGPS.Rows(i3).Item("X") Is DBNull.Value And Not dtGPS.Rows(i3).Item("Y") Is DBNull.Value Then
                        dOldX = dtGPS.Rows(i3).Item("X") '前一點的X軸
                        dOldY = dtGPS.Rows(i3).Item("Y") '前一點的Y軸
                        If dtGPS.Rows(i3).Item("SeaLevelAltitude") Is DBNull.Value Then
                            dOldSea = 0
                        Else
                            dOldSea = dtGPS.Rows(i3).Item("SeaLevelAltitude") '前一點的海拔
                        End If
                        If dtGPS.Rows(i3).Item("Speed") Is DBNull.Value Then
                            dOldSpeed = 0
                        Else
                            dOldSpeed = dtGPS.Rows(i3).Item("Speed") '前一點的速度
                        End If
                        If dtGPS.Rows(i3).Item("Ang") Is DBNull.Value Then
                            dOldAng = 0
                        Else
                            dOldAng = dtGPS.Rows(i3).Item("Ang") '前一點的方向
                        End If
                        dOldTime = dtGPS.Rows(i3).Item("GPSTime") '前一點的時間
                        ' For track 0, a found previous point is copied directly and the forward
                        ' search is skipped, even when a later point exists.
                        If i = 0 Then
                            ' 第一段軌跡的起點，不需要往前查詢，找不到的時候採用後面來的點
                            check_sql = 1
                            Exit For
                        Else
                            ' 找到前面的有效座標點，利用前後兩個數率進行座標差補
                            check_sql = 4
                            Exit For
                        End If

                    End If
                Next
            End If

            If check_sql = 0 Then
                ' 找不到前面的有效座標點
                check_sql = 5
            End If

            ' The forward search uses ascending order, so the first row with both X and Y is the
            ' closest later point, bounded by the track's last CorrectionTime.
            If check_sql <> 1 Then
                '找出此L點的後面第一個有座標點
                tmpSQL = "select * from GPSTemp where GPSTime > '" & dNewTime.ToString("s") & "' and GPSTime <= '" & dNowTime.ToString("s") & "' order by GPSTime limit 10"
                dtGPS = UDB_ExecuteSQL(tmpSQL)
                If dtGPS.Rows.Count > 0 Then
                    For i3 = 0 To dtGPS.Rows.Count - 1
                        If Not dtGPS.Rows(i3).Item("X") Is DBNull.Value And Not dtGPS.Rows(i3).Item("Y") Is DBNull.Value Then
                            dNewX = dtGPS.Rows(i3).Item("X") '此點的X軸
                            dNewY = dtGPS.Rows(i3).Item("Y") '此點的Y軸
                            If dtGPS.Rows(i3).Item("SeaLevelAltitude") Is DBNull.Value Then
                                dNewSea = 0
                            Else
                                dNewSea = dtGPS.Rows(i3).Item("SeaLevelAltitude") '此點的海拔
                            End If
                            If dtGPS.Rows(i3).Item("Speed") Is DBNull.Value Then
                                dNewSpeed = 0
                            Else
                                dNewSpeed = dtGPS.Rows(i3).Item("Speed") '此點的速度
                            End If
                            If dtGPS.Rows(i3).Item("Ang") Is DBNull.Value Then
                                dNewAng = 0
                            Else
                                dNewAng = dtGPS.Rows(i3).Item("Ang") '此點的方向
                            End If
                            dNewPtTime = dtGPS.Rows(i3).Item("GPSTime") '此點的時間
                            If check_sql = 4 Then
                                ' 此時已讀到前後兩個有效座標點
                                check_sql = 0
                            Else
                                ' 只有後面來的有效座標點，找不到前面的座標點
                                check_sql = 2
                            End If
                            Exit For
                        End If
                    Next
                End If

                ' With no later point, state 4 falls back to copying the previous point, and state
                ' 5 becomes state 3.
                If check_sql = 4 Then
                    ' 找到前面的有效座標點，但是找不到後面的座標點(已到區段的最後一點)
                    check_sql = 1
                ElseIf check_sql = 5 Then
                    ' 找不到前面的有效座標點，也找不到後面的座標點
                    check_sql = 3
                End If
            End If
            Select Case check_sql
                Case 0
                    ' 已有找到前後兩自的有效座標點，進行座標差補計算
                    Dim tmpRate As Double
                    ' Linear interpolation by time. Example: previous point at 10:00:00 with X
                    ' 121.0 and next at 10:00:10 with X 121.1 gives, for a gap at 10:00:04, a rate
                    ' of 4/10 = 0.4 and X 121.04. Strict < and > in the searches keep the rate
                    ' between 0 and 1. X and Y are rounded to 7 decimals and the other values to
                    ' 1.
                    tmpRate = dNewTime.Subtract(dOldTime).TotalSeconds / dNewPtTime.Subtract(dOldTime).TotalSeconds
                    sNewX = Math.Round(tmpRate * (dNewX - dOldX) + dOldX, 7)
                    sNewY = Math.Round(tmpRate * (dNewY - dOldY) + dOldY, 7)
                    sNewSea = Math.Round(tmpRate * (dNewSea - dOldSea) + dOldSea, 1)
                    sNewSpeed = Math.Round(tmpRate * (dNewSpeed - dOldSpeed) + dOldSpeed, 1)
                    sNewAng = Math.Round(tmpRate * (dNewAng - dOldAng) + dOldAng, 1)
                Case 1
                    ' 只有找到前面一個有效座標點，或是第一段軌跡最前面的L點找不到前一點，強制使用前一點取代
                    sNewX = dOldX
                    sNewY = dOldY
                    sNewSea = dOldSea
                    sNewSpeed = dOldSpeed
                    sNewAng = dOldAng
                Case 2
                    ' 找不到前一點，用後一點取代
                    sNewX = dNewX
                    sNewY = dNewY
                    sNewSea = dNewSea
                    sNewSpeed = dNewSpeed
                    sNewAng = dNewAng
                Case 3
                    ' 找不到前面一點，也找不到後面一點，只有秀通知，沒有資料可以取代
                    If frm_main.ts_FlagNoticeOpen.Checked = True Then
                        MsgBox(CStr(dNewTime.AddHours(CDbl(dtNoXY.Rows(i2).Item("TimeZone")))) & vbCrLf & vbCrLf & My.Resources.String0396, MsgBoxStyle.Exclamation, My.Resources.String0397)
                    End If
            End Select
            ' States 0, 1 and 2 write the values back. The UPDATE matches on gpstime alone, so
            ' every GPSTemp row with that timestamp receives them. The numbers are concatenated
            ' with ToString, which uses the current culture's format.
            If check_sql < 3 Then
                '將資料修改回GPSTemp Table 並且將Source 改為50(系統補齊)
                str_result = "update GPSTemp set x = " & sNewX.ToString & ", y = " & sNewY.ToString & ", SeaLevelAltitude = " & sNewSea.ToString & ", speed = " & sNewSpeed.ToString & ", ang = " & sNewAng.ToString & ", Source = 50, orgSource = 50 where gpstime='" & dNewTime.ToString("s") & "'"
                UDB_ExecuteSQL(str_result)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the same fill as ProcessInvalidFlag over every track in TrackDataList, with i_trackData
    ''' in the role of i. As a result, only the first track copies a previous point without
    ''' searching forward.
    ''' </summary>
    Public Sub HandleInvalidFlagMark_new()
        Dim dtNoXY As New DataTable
        Dim dtGPS As New DataTable
        Dim i As Integer
        Dim dNowTime As Date
        Dim dNewTime As Date '要移到處理時間
        Dim sNewX As Double 'X座標
        Dim sNewY As Double 'Y座標
        Dim sNewSpeed As Double '速度
        Dim sNewAng As Double '方向
        Dim sNewSea As Double '海拔
        Dim dOldMin As Date
        Dim dNewMin2 As Date
        Dim dOldX As Double 'X座標
        Dim dOldY As Double 'Y座標
        Dim dOldSpeed As Double '速度
        Dim dOldAng As Double '方向
        Dim dOldSea As Double '海拔
        Dim dOldTime As Date '舊點的時間
        Dim dNewX As Double 'X座標
        Dim dNewY As Double 'Y座標
        Dim dNewSpeed As Double '速度
        Dim dNewAng As Double '方向
        Dim dNewSea As Double '海拔
        Dim dNewPtTime As Date '新點的時間
        Dim UTimeZone As Double = CurrentTimeZone
        Dim dtNewPT As New DataTable '新點資訊
        Dim dtOldPT As New DataTable '舊點資訊
        Dim bolNone As Boolean = False
        Dim tmpSQL As String
        Dim str_sql As String = "Begin;" & vbCrLf
        Dim str_result As String = ""
        Dim check_sql As Integer = 0
        Dim GPSStartTime As DateTime

        ' Each track's window is bounded by its own first and last CorrectionTime, so neighbour
        ' searches never reach into another track's time range.
        For i_trackData = 0 To TrackDataList.Count - 1
            GPSStartTime = TrackDataList(i_trackData).FirstLogData.CorrectionTime
            dNowTime = TrackDataList(i_trackData).LastLogData.CorrectionTime
            '取得此區段無XY座標的資料
            tmpSQL = "select * from GPSTemp where flag='L' and x is null and GPSTime between '" & GPSStartTime.ToString("s") & "' and '" & dNowTime.ToString("s") & "'"
            dtNoXY = UDB_ExecuteSQL(tmpSQL)

            ' A track without such points is skipped and the loop moves on to the next track.
            If dtNoXY.Rows.Count = 0 Then
                '如此區段已沒有L點的資料則無須進處理
            Else
                For i = 0 To dtNoXY.Rows.Count - 1
                    '如此區段內還有L點的資料
                    check_sql = 0
                    dNewTime = dtNoXY.Rows(i).Item("GPSTime")
                    '找出此L點的前一個有座標點
                    tmpSQL = "select * from GPSTemp where GPSTime < '" & dNewTime.ToString("s") & "' and GPSTime >= '" & GPSStartTime.ToString("s") & "' order by GPSTime desc limit 10"
                    ' This uses the same backward search, 10-row limit and state codes as
                    ' ProcessInvalidFlag.
                    dtGPS = UDB_ExecuteSQL(tmpSQL)
                    If dtGPS.Rows.Count > 0 Then
                        For i2 = 0 To dtGPS.Rows.Count - 1
                            If Not dtGPS.Rows(i2).Item("X") Is DBNull.Value And Not dtGPS.Rows(i2).Item("Y") Is DBNull.Value Then
                                dOldX = dtGPS.Rows(i2).Item("X") '前一點的X軸
                                dOldY = dtGPS.Rows(i2).Item("Y") '前一點的Y軸
                                If dtGPS.Rows(i2).Item("SeaLevelAltitude") Is DBNull.Value Then
                                    dOldSea = 0
                                Else
                                    dOldSea = dtGPS.Rows(i2).Item("SeaLevelAltitude") '前一點的海拔
                                End If
                                If dtGPS.Rows(i2).Item("Speed") Is DBNull.Value Then
                                    dOldSpeed = 0
                                Else
                                    dOldSpeed = dtGPS.Rows(i2).Item("Speed") '前一點的速度
                                End If

                                If dtGPS.Rows(i2).Item("Ang") Is DBNull.Value Then
                                    dOldAng = 0
                                Else
                                    dOldAng = dtGPS.Rows(i2).Item("Ang") '前一點的方向
                                End If

                                dOldTime = dtGPS.Rows(i2).Item("GPSTime") '前一點的時間
                                ' As in ProcessInvalidFlag, the first track copies the previous
                                ' point and skips the forward search.
                                If i_trackData = 0 Then
                                    ' 第一段軌跡的起點，不需要往前查詢，找不到的時候採用後面來的點
                                    check_sql = 1
                                    Exit For
                                Else
                                    ' 找到前面的有效座標點，利用前後兩個數率進行座標差補
                                    check_sql = 4
                                    Exit For
                                End If

                            End If
                        Next
                    End If
                    If check_sql = 0 Then
                        ' 找不到前面的有效座標點
                        check_sql = 5
                    End If

                    If check_sql <> 1 Then
                        '找出此L點的後面第一個有座標點
                        tmpSQL = "select * from GPSTemp where GPSTime > '" & dNewTime.ToString("s") & "' and GPSTime <= '" & dNowTime.ToString("s") & "' order by GPSTime limit 10"
                        dtGPS = UDB_ExecuteSQL(tmpSQL)
                        If dtGPS.Rows.Count > 0 Then
                            For i2 = 0 To dtGPS.Rows.Count - 1
                                If Not dtGPS.Rows(i2).Item("X") Is DBNull.Value And Not dtGPS.Rows(i2).Item("Y") Is DBNull.Value Then
                                    dNewX = dtGPS.Rows(i2).Item("X") '此點的X軸
                                    dNewY = dtGPS.Rows(i2).Item("Y") '此點的Y軸
                                    If dtGPS.Rows(i2).Item("SeaLevelAltitude") Is DBNull.Value Then
                                        dNewSea = 0
                                    Else
                                        dNewSea = dtGPS.Rows(i2).Item("SeaLevelAltitude") '此點的海拔
                                    End If
                                    If dtGPS.Rows(i2).Item("Speed") Is DBNull.Value Then
                                        dNewSpeed = 0
                                    Else
                                        dNewSpeed = dtGPS.Rows(i2).Item("Speed") '此點的速度
                                    End If

                                    If dtGPS.Rows(i2).Item("Ang") Is DBNull.Value Then
                                        dNewAng = 0
                                    Else
                                        dNewAng = dtGPS.Rows(i2).Item("Ang") '此點的方向
                                    End If
                                    dNewPtTime = dtGPS.Rows(i2).Item("GPSTime") '此點的時間
                                    If check_sql = 4 Then
                                        ' 此時已讀到前後兩個有效座標點
                                        check_sql = 0
                                    Else
                                        ' 只有後面來的有效座標點，找不到前面的座標點
                                        check_sql = 2
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                        If check_sql = 4 Then
                            ' 找到前面的有效座標點，但是找不到後面的座標點(已到區段的最後一點)
                            check_sql = 1
                        ElseIf check_sql = 5 Then
                            ' 找不到前面的有效座標點，也找不到後面的座標點
                            check_sql = 3
                        End If
                    End If

                    Select Case check_sql
                        Case 0
                            ' 已有找到前後兩自的有效座標點，進行座標差補計算
                            Dim tmpRate As Double
                            ' The same time-ratio interpolation applies. The denominator is
                            ' positive because the later point is strictly after the earlier one.
                            tmpRate = dNewTime.Subtract(dOldTime).TotalSeconds / dNewPtTime.Subtract(dOldTime).TotalSeconds
                            sNewX = Math.Round(tmpRate * (dNewX - dOldX) + dOldX, 7)
                            sNewY = Math.Round(tmpRate * (dNewY - dOldY) + dOldY, 7)
                            sNewSea = Math.Round(tmpRate * (dNewSea - dOldSea) + dOldSea, 1)
                            sNewSpeed = Math.Round(tmpRate * (dNewSpeed - dOldSpeed) + dOldSpeed, 1)
                            sNewAng = Math.Round(tmpRate * (dNewAng - dOldAng) + dOldAng, 1)
                        Case 1
                            ' 只有找到前面一個有效座標點，或是第一段軌跡最前面的L點找不到前一點，強制使用前一點取代
                            sNewX = dOldX
                            sNewY = dOldY
                            sNewSea = dOldSea
                            sNewSpeed = dOldSpeed
                            sNewAng = dOldAng
                        Case 2
                            ' 找不到前一點，用後一點取代
                            sNewX = dNewX
                            sNewY = dNewY
                            sNewSea = dNewSea
                            sNewSpeed = dNewSpeed
                            sNewAng = dNewAng
                        Case 3
                            ' 找不到前面一點，也找不到後面一點，只有秀通知，沒有資料可以取代
                            If frm_main.ts_FlagNoticeOpen.Checked = True Then
                                ' The notice depends on the menu item, and the point keeps null
                                ' coordinates.
                                MsgBox(CStr(dNewTime.AddHours(CDbl(dtNoXY.Rows(i).Item("TimeZone")))) & vbCrLf & vbCrLf & My.Resources.String0396, MsgBoxStyle.Exclamation, My.Resources.String0397)
                            End If
                    End Select
                    If check_sql < 3 Then
                        '將資料修改回GPSTemp Table 並且將Source 改為50(系統補齊)
                        str_result = "update GPSTemp set x = " & sNewX.ToString & ", y = " & sNewY.ToString & ", SeaLevelAltitude = " & sNewSea.ToString & ", speed = " & sNewSpeed.ToString & ", ang = " & sNewAng.ToString & ", Source = 50, orgSource = 50 where gpstime='" & dNewTime.ToString("s") & "'"
                        UDB_ExecuteSQL(str_result)
                    End If
                Next
            End If
        Next
    End Sub

End Module
