' Imports GPS track points from TrackDataList into the database one track at a time, and keeps the
' calling import form's progress bars moving. For each track, CheckOverlap fills module-level
' overlap and cover arrays. Rows in ranges marked for overwrite are deleted from per-year GPSData
' tables. The track is then walked several times with a TrackDataIterator: to mark which points to
' write, tag each with a status code, fill missing timestamps and count skipped points. The chosen
' points are inserted into GPSTemp in BEGIN/COMMIT batches through UDB_ExecuteSQL, then
' ProcessInvalidFlag (when needed) and SaveSingleTrack run for that track.
Imports System.Data.SQLite

Partial Module ModulePTR

    ''' <summary>
    ''' frm only selects which progress controls move: its Name is matched against frm_ImportGPS,
    ''' frm_ImportGPS_PTR and frm_ImportGPS_PPC, and any other name leaves the bars untouched while
    ''' the import still runs.
    ''' </summary>
    Sub ProcessGPSData(ByVal frm As System.Windows.Forms.Form)
        Dim sql1 As String
        Dim sql2, sql3 As String
        Dim xCount As Integer = 0
        Dim loggerTime As Date = Date.Now
        ' CurrentTimeZone is read once, so every track in this call uses the same hour offset for
        ' the TimeZone column and for WriteTime.
        Dim deviceTimeZone As Double = CurrentTimeZone
        ' BatchWrite counts inserts queued in sql3 since the last BEGIN; each written track's
        ' final flush resets it to 0.
        Dim BatchWrite As Integer = 0
        Dim CountValue As Integer = 500
        Dim TempGPSHistoryIndex As String
        Dim i As Integer

        sql3 = ""

        ' The batch size comes from frm_ImportGPS's bar whatever form is passed; a Maximum of 1200
        ' gives 1200 / 10 = 120, while 2500 or more keeps 500.
        If frm_ImportGPS.ProgressBar1.Maximum < 2500 Then
            CountValue = frm_ImportGPS.ProgressBar1.Maximum / 10
        End If

        ReDim TempGPSHistory(0)
        ' TempGPSHistoryIndex collects the sortable timestamp of each inserted point across all
        ' tracks of this call and is used below to suppress repeats.
        TempGPSHistoryIndex = ""

        '判斷資料是否要全蓋掉,每個軌跡都一樣,所以只要比對一次就好
        For itemTrack = 0 To TrackDataList.Count - 1

            ' Overlap and cover state is module-level; clearing it before CheckOverlap keeps the
            ' previous track's ranges from applying to this one, and the code below reads what
            ' CheckOverlap leaves there.
            overlapStartRecTime = Nothing
            overlapEndRecTime = Nothing
            overlapStartTime = Nothing
            overlapEndTime = Nothing
            coverStartRecTime = Nothing
            coverEndRecTime = Nothing
            coverStartTime = Nothing
            coverEndTime = Nothing
            coverOverwrite = Nothing
            coverTimeZone = Nothing
            coverGPSID = Nothing
            updated = Nothing
            NewHistoryStartTime = Nothing
            NewHistoryEndTime = Nothing
            IfOverWrite = CheckOverlap(itemTrack)

            ' A result of 2 clears DoAll and a result of -1 skips the track; both fall through to
            ' the progress step at the end of the loop body. Any other value imports the track,
            ' and only 0 also applies the cover ranges.
            If IfOverWrite = 2 Then
                DoAll = 0
            ElseIf IfOverWrite <> -1 Then
                If IfOverWrite = 0 Then
                    ' Existing rows inside each cover range marked for overwrite are deleted in
                    ' one transaction, committed before any insert of this track; onlyValid picks
                    ' the valid-fix bounds instead of the recorded bounds.
                    sql1 = ""
                    sql1 = "BEGIN;" + vbCrLf
                    For iCover = 0 To coverStartTime.Length - 1
                        Dim OverlapMonth, OverlapMonth2 As String
                        Dim EndTime, startTime As Date
                        If coverOverwrite(iCover) = True Then
                            If onlyValid = True Then
                                startTime = overlapStartTime(iCover)
                                EndTime = overlapEndTime(iCover)
                            Else
                                startTime = overlapStartRecTime(iCover)
                                EndTime = overlapEndRecTime(iCover)
                            End If
                            ' The first four characters of the "s" format are the year, so rows
                            ' live in one table per year; a range from 2015-12-31T23:00:00 to
                            ' 2016-01-01T01:00:00 deletes from GPSData2015 and GPSData2016 with
                            ' the same time bounds.
                            OverlapMonth = startTime.ToString("s").Substring(0, 4)
                            OverlapMonth2 = EndTime.ToString("s").Substring(0, 4)

                            sql1 = sql1 + "delete from GPSData" + OverlapMonth + " where GPSTime>='" + startTime.ToString("s") + "' and GPSTime<='" + EndTime.ToString("s") + "';" + vbCrLf

                            If OverlapMonth <> OverlapMonth2 Then
                                sql1 = sql1 + "delete from GPSData" + OverlapMonth2 + " where GPSTime>='" + startTime.ToString("s") + "' and GPSTime<='" + EndTime.ToString("s") + "';" + vbCrLf
                            End If
                        End If
                    Next
                    sql1 = sql1 & "COMMIT;" + vbCrLf
                    UDB_ExecuteSQL(sql1)
                End If

                Dim CurrentTrackLog1st As PLRS_LogData = TrackDataList(itemTrack).FirstSystemLog()
                Dim CurrentTrackLogEnd As PLRS_LogData = TrackDataList(itemTrack).LastSystemLog()
                Dim CurrentTrackEndTime As Date
                If CurrentTrackLogEnd IsNot Nothing Then CurrentTrackEndTime = IIf(CurrentTrackLogEnd.CorrectionTime.Ticks = 0, CurrentTrackLogEnd.SystemTime.AddHours(deviceTimeZone * -1), CurrentTrackLogEnd.CorrectionTime)

                ' Without a first system log nothing is written for the track and only the
                ' end-of-loop progress step runs.
                If CurrentTrackLog1st IsNot Nothing Then

                    sql2 = ""

                    ' itrX has a settable current index, CurrentItem (Nothing past the end) and
                    ' Forward, which advances and returns the new item; each pass below
                    ' repositions current because the previous pass leaves it elsewhere.
                    Dim itrX As New TrackDataIterator(TrackDataList(itemTrack))
                    Dim X As PLRS_LogData = itrX.CurrentItem
                    Dim countGPSData As Double = 0

                    itrX.current = 0
                    X = itrX.CurrentItem

                    ' When the track starts inside the first cover range and that range is
                    ' kept, points up to its recorded end are skipped. The loop stops at the
                    ' second-last point, so the last point is never skipped. X's index,
                    ' itrX.current, is where the track's points start.
                    If IfOverWrite = 0 Then
                        If coverOverwrite(0) = False Then
                            If X.CorrectionTime >= overlapStartRecTime(0) And X.CorrectionTime <= overlapEndRecTime(0) Then
                                For i = itrX.current To itrX.Count - 2
                                    If X.CorrectionTime > overlapEndRecTime(0) Then Exit For

                                    X = itrX.Forward
                                Next
                            End If
                        End If
                    End If

                    ' The first kept point is always written with status "S", and its SystemTime
                    ' becomes the reference for the run check that follows.
                    X.WriteToDb = True
                    X.RecStatus = "S"
                    Dim TrackStartTime As Date = X.SystemTime
                    Dim firstGPSDataIndex As Integer = itrX.current

                    itrX.current = firstGPSDataIndex + 1
                    X = itrX.CurrentItem

                    ' Points sharing the start point's SystemTime are skipped; if the run ends
                    ' past index 1, its last point takes the "S" status and the first-point role,
                    ' and point 0 is unmarked. Example: SystemTimes t,t,t,u at indexes 0-3 leave
                    ' current at 3, so index 2 becomes the first point; t,u leaves current at 1
                    ' and nothing changes.
                    If X IsNot Nothing Then
                        Do While X.SystemTime = TrackStartTime
                            itrX.current += 1
                            X = itrX.CurrentItem
                            If X Is Nothing Then Exit Do
                        Loop
                        If itrX.current > 1 Then
                            itrX.current -= 1
                            X = itrX.CurrentItem
                            X.RecStatus = "S"
                            firstGPSDataIndex = itrX.current
                            itrX.current = 0
                            X = itrX.CurrentItem
                            X.WriteToDb = False
                        End If

                    End If

                    ' The last point is always written; it is tagged "E" here only when it lacks a
                    ' valid fix with a nonzero CorrectionTime.
                    itrX.current = itrX.Count - 1
                    X = itrX.CurrentItem
                    X.WriteToDb = True
                    If Not (X.isValid And Not X.Invalid And X.CorrectionTime.Ticks <> 0) Then
                        X.RecStatus = "E"
                    End If

                    itrX.current = firstGPSDataIndex + 1
                    X = itrX.CurrentItem


                    ' Interior points, from just after the first point to the second-last, are
                    ' written only with a valid fix and a nonzero CorrectionTime; the status pass
                    ' below can still force others in.
                    For i = itrX.current To itrX.Count - 2
                        If X.isValid And Not X.Invalid And X.CorrectionTime.Ticks <> 0 Then X.WriteToDb = True
                        X = itrX.Forward
                    Next

                    Dim mm As String = ""
                    Dim lastmm As String = ""
                    itrX.current = firstGPSDataIndex
                    X = itrX.CurrentItem
                    Dim hasM As Boolean = False

                    ' From the first point on, a code is appended to RecStatus: "A" for an A, D or
                    ' F signal or for zero satellites without M, replaced by "B" for 1 to 3
                    ' satellites or for more than 3 with a DBNull coordinate; an L or M signal
                    ' prefixes its letter and forces a write. Example: signal "M" with 2
                    ' satellites gives "MB".
                    For i = firstGPSDataIndex To itrX.Count - 1
                        mm = ""
                        If X.Signal.Contains("A") Or X.Signal.Contains("D") Or X.Signal.Contains("F") Then
                            mm = "A"
                        ElseIf X.SatelliteQuantity = 0 And Not X.Signal.Contains("M") Then
                            mm = "A"
                        End If

                        If X.SatelliteQuantity > 0 And X.SatelliteQuantity < 4 Then
                            mm = "B"
                        ElseIf X.SatelliteQuantity > 3 And (IsDBNull(X.longitude) Or IsDBNull(X.latitude)) Then '有些SD卡數量的經緯度會是0
                            mm = "B"
                        End If
                        If X.Signal.Contains("L") Then
                            mm = "L" + mm
                            X.WriteToDb = True
                            ' hasM is set only by an L signal and later triggers
                            ' ProcessInvalidFlag for this track.
                            hasM = True
                        End If
                        If X.Signal.Contains("M") Then
                            mm = "M" + mm
                            X.WriteToDb = True
                        End If

                        X.RecStatus += mm

                        ' Each change of status against the last recorded one forces a write, so
                        ' status runs keep their boundaries. Example: statuses S, "", "", B are
                        ' forced at S, at the first "" and at B, while the second "" depends only
                        ' on its fix.
                        If X.RecStatus <> lastmm Then
                            X.WriteToDb = True
                            lastmm = X.RecStatus
                        End If
                        X = itrX.Forward
                    Next

                    ' With at least three points, a last point whose CorrectionTime equals the
                    ' second-last one is moved one second later so the track end has its own
                    ' timestamp, and an empty status there becomes "E".
                    itrX.current = itrX.Count - 2
                    '找最後一筆時間資料, 這時間要系統時間或是停止記錄時間
                    If itrX.current > 0 Then
                        X = itrX.CurrentItem
                        Dim now As Date = X.CorrectionTime
                        itrX.current = itrX.Count - 1
                        X = itrX.CurrentItem
                        If X.CorrectionTime = now Then X.CorrectionTime = CDate(DateAdd("s", 1, X.CorrectionTime))
                        If X.RecStatus = "" Then X.RecStatus = "E"
                    End If

                    ' Finds the first point with a CorrectionTime to anchor the clock; if none has
                    ' one, gpsIndex stays 0, firstTime and gpsTime keep the default Date, missing
                    ' times are copied from SystemTime and the cycle stays 5.
                    itrX.current = 0
                    X = itrX.CurrentItem
                    Dim firstTime, gpsTime As Date
                    Dim gpsIndex As Integer
                    For i = 0 To itrX.Count - 1
                        If X.CorrectionTime.Ticks <> 0 Then
                            firstTime = X.SystemTime
                            gpsTime = X.CorrectionTime
                            gpsIndex = i
                            Exit For
                        Else
                            X = itrX.Forward
                        End If
                    Next

                    ' secDiff is the anchor's SystemTime minus its CorrectionTime; SystemTime
                    ' 08:00:10 with CorrectionTime 00:00:10 gives 28800, later subtracted from the
                    ' SystemTime of points lacking a CorrectionTime.
                    Dim timeDiff = firstTime.Subtract(gpsTime)
                    Dim secDiff As Double = timeDiff.TotalSeconds
                    ' Exit For leaves i at the anchor index, so hisIndex is gpsIndex + 1 and
                    ' matches X after this Forward.
                    X = itrX.Forward
                    Dim changeCycle As Integer = 5
                    Dim hisIndex As Integer = i + 1

                    ' changeCycle estimates the recording interval as whole seconds since the
                    ' anchor divided by the index distance, recomputed at each timed point; the
                    ' first timed point more than 10 places past hisIndex is the last one used.
                    ' Example: anchor 10:00:00 at index 2 and 10:00:15 at index 5 give 15 / 3 = 5;
                    ' with no later timed point it stays 5.
                    For i = hisIndex To itrX.Count - 1
                        If X.CorrectionTime.Ticks = 0 Then
                        Else
                            timeDiff = X.CorrectionTime.Subtract(gpsTime)
                            changeCycle = CInt(timeDiff.TotalSeconds)
                            changeCycle = CInt(changeCycle / (i - gpsIndex))

                            If (i - hisIndex) > 10 Then
                                Exit For
                            End If
                        End If

                        X = itrX.Forward
                    Next

                    itrX.current = 0
                    X = itrX.CurrentItem
                    ' Missing CorrectionTimes are filled from SystemTime minus secDiff, or,
                    ' without a SystemTime, by stepping changeCycle seconds per index from the
                    ' anchor, giving earlier times before it: gpsTime 10:00:00 at index 2 with
                    ' cycle 5 puts index 0 at 09:59:50. Every point gets recCycle set to the
                    ' cycle.
                    For i = 0 To itrX.Count - 1
                        If X.CorrectionTime.Ticks = 0 And X.SystemTime.Ticks <> 0 Then
                            X.CorrectionTime = CDate(DateAdd("s", -1 * secDiff, X.SystemTime))
                        End If

                        If X.CorrectionTime.Ticks = 0 And X.SystemTime.Ticks = 0 Then
                            X.CorrectionTime = CDate(DateAdd("s", (i - gpsIndex) * changeCycle, gpsTime))
                        End If
                        X.recCycle = changeCycle
                        X = itrX.Forward
                    Next

                    ' When the first two points share a CorrectionTime, point 0 takes point 1's
                    ' coordinates provided point 1's latitude is not DBNull.
                    If itrX.Count >= 2 Then
                        itrX.current = 1
                        X = itrX.CurrentItem

                        Dim firstTime2 = X.CorrectionTime
                        Dim firstGPSX = X.longitude
                        Dim firstGPSY = X.latitude

                        itrX.current = 0
                        X = itrX.CurrentItem
                        If firstTime2 = X.CorrectionTime Then
                            If Not IsDBNull(firstGPSY) Then
                                X.longitude = firstGPSX
                                X.latitude = firstGPSY
                            End If
                        End If
                    End If

                    itrX.current = 0
                    X = itrX.CurrentItem
                    ' historyStartRecTime and historyEndRecTime are module-level and take the
                    ' first and last points' times, so they must be read after the fill pass
                    ' above.
                    historyStartRecTime = X.CorrectionTime

                    itrX.current = itrX.Count - 1
                    X = itrX.CurrentItem
                    historyEndRecTime = X.CorrectionTime


                    ' Walking back from the second-last point to index 1, each run of unwritten
                    ' points is added to the IgnoreCount of the nearest written point before it,
                    ' and what remains goes to point 0. Example: with seven points where 5 and 4
                    ' are unwritten and 3 is written, point 3 gains 2; the last point is never
                    ' counted.
                    itrX.current = itrX.Count - 2
                    X = itrX.CurrentItem
                    Dim FindNum As Double = 0

                    If itrX.Count > 2 Then
                        For i = CInt(itrX.Count - 2) To 1 Step -1
                            If X.WriteToDb = True Then
                                X.IgnoreCount = X.IgnoreCount + FindNum
                                FindNum = 0
                            Else
                                FindNum += 1
                            End If
                            itrX.current -= 1
                            X = itrX.CurrentItem
                        Next
                        X.IgnoreCount = X.IgnoreCount + FindNum
                    End If

                    itrX.current = 0
                    X = itrX.CurrentItem

                    Dim PTRIndex As Integer = 0
                    ' The write loop visits every point, including any before firstGPSDataIndex,
                    ' and ends when Forward runs past the last one.
                    Do Until X Is Nothing
                        Application.DoEvents()
                        ' InStr gives a 1-based position; a point whose timestamp text is found
                        ' past position 1 in TempGPSHistoryIndex is not written, suppressing
                        ' timestamps already inserted earlier in this call.
                        If InStr(1, TempGPSHistoryIndex, X.CorrectionTime.ToString("s")) > 1 Then
                            X.WriteToDb = False
                        End If

                        If X.WriteToDb = True Then
                            TempGPSHistoryIndex = TempGPSHistoryIndex & X.CorrectionTime.ToString("s") & ","
                            If X.RecStatus = "BL" Then

                            End If
                            Dim xLongitude, xLatitude, xAltitude, xSpeed, xDirection As String
                            ' Points with both coordinates 0 or an A or B status carry no usable
                            ' fix, so position, altitude, speed and direction go in as unquoted
                            ' SQL null literals.
                            If (X.longitude = 0 And X.latitude = 0) Or X.RecStatus.Contains("A") Or X.RecStatus.Contains("B") Then
                                xLongitude = "null"
                                xLatitude = "null"
                                xAltitude = "null"
                                xSpeed = "null"
                                xDirection = "null"
                            Else
                                xLongitude = X.longitude.ToString
                                xLatitude = X.latitude.ToString
                                xAltitude = X.Altitude.ToString
                                xSpeed = X.Speed.ToString
                                xDirection = X.Direction.ToString
                            End If

                            Dim writeIn As Boolean = True

                            ' Points inside a kept cover range (coverOverwrite False) are left out
                            ' so existing rows there stay as they were; recorded-time bounds are
                            ' used here regardless of onlyValid.
                            If Not coverStartTime Is Nothing Then
                                For iGPSCover = 0 To coverStartTime.Length - 1
                                    If coverOverwrite(iGPSCover) = False And X.CorrectionTime >= overlapStartRecTime(iGPSCover) And X.CorrectionTime <= overlapEndRecTime(iGPSCover) Then
                                        writeIn = False
                                    End If
                                Next
                            End If

                            If writeIn = True Then
                                '由於一般測試會要存兩個系統時間在db中,所以要先取得目前時間
                                sql2 = "insert into GPSTemp (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,flag,ignoreCount,recStatus,recCycle,Orgicount) values ("
                                'GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,flag
                                sql2 = sql2 + "'" + X.CorrectionTime.ToString("s") + "'," & deviceTimeZone & "," & xLongitude & "," & xLatitude
                                sql2 = sql2 + "," & xSpeed & "," & xAltitude & "," & xDirection & "," & X.SatelliteQuantity
                                ' WriteTime is the current clock time moved back by deviceTimeZone
                                ' hours; the same offset is stored in the TimeZone column.
                                sql2 = sql2 + ",'" + Date.Now.AddHours(-deviceTimeZone).ToString("s") + "'"
                                ' orgX and orgY repeat X and Y, and IgnoreCount fills both
                                ' ignoreCount and Orgicount; Flag and RecStatus have single quotes
                                ' doubled because they are embedded as SQL string literals.
                                sql2 = sql2 + ",0," & xLongitude & "," & xLatitude & ",0,'" & Replace(X.Flag, "'", "''") & "'," & X.IgnoreCount & ",'" & Replace(X.RecStatus, "'", "''") & "'," & X.recCycle & "," & X.IgnoreCount & ")"
                            End If


                            ' 第二層 Coding for Write Paths into database
                            If BatchWrite = 0 Then
                                ' A transaction opens with BEGIN and the first insert; the insert
                                ' arriving when BatchWrite equals CountValue is appended with
                                ' COMMIT and sent, so a batch holds CountValue + 1 inserts, such
                                ' as 501 for 500.
                                sql3 = "BEGIN;" + vbCrLf
                                sql3 = sql3 + sql2 + ";" + vbCrLf
                                BatchWrite += 1
                            ElseIf BatchWrite = CountValue Then

                                ' Progress moves before and after the commit; each step is clamped
                                ' to Maximum, and frm_ImportGPS also moves ProgressBar2 by
                                ' sizePerGPSData per queued insert.
                                Select Case frm.Name
                                    Case "frm_ImportGPS" : With frm_ImportGPS
                                            .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite))
                                            .ProgressBar1.Refresh()
                                            If .ProgressBar2.Value + (.sizePerGPSData * BatchWrite) > .ProgressBar2.Maximum Then .ProgressBar2.Value = .ProgressBar2.Maximum Else .ProgressBar2.Value += (.sizePerGPSData * BatchWrite)
                                            .Ratio2.Text = Int(.ProgressBar2.Value / .ProgressBar2.Maximum * 100) & " %"
                                        End With
                                    Case "frm_ImportGPS_PTR" : With frm_ImportGPS_PTR
                                            .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite))
                                            .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                                        End With
                                    Case "frm_ImportGPS_PPC" : With frm_ImportGPS_PPC
                                            .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite))
                                            .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                                        End With
                                End Select
                                ' DoEvents lets the form repaint and handle other events during
                                ' the long import, so UI handlers can run while this loop is
                                ' mid-track.
                                Application.DoEvents()

                                sql3 = sql3 + sql2 + ";" + vbCrLf
                                sql3 = sql3 + "COMMIT;"
                                UDB_ExecuteSQL(sql3)

                                Select Case frm.Name
                                    Case "frm_ImportGPS" : With frm_ImportGPS
                                            .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite * 2 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite * 2))
                                            .ProgressBar1.Refresh()
                                            If .ProgressBar2.Value + (.sizePerGPSData * BatchWrite * 2) > .ProgressBar2.Maximum Then .ProgressBar2.Value = .ProgressBar2.Maximum Else .ProgressBar2.Value += (.sizePerGPSData * BatchWrite * 2)
                                            .Ratio2.Text = Int(.ProgressBar2.Value / .ProgressBar2.Maximum * 100) & " %"
                                        End With
                                    Case "frm_ImportGPS_PTR" : With frm_ImportGPS_PTR
                                            .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite))
                                            .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                                        End With
                                    Case "frm_ImportGPS_PPC" : With frm_ImportGPS_PPC
                                            .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite))
                                            .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                                        End With
                                End Select
                                Application.DoEvents()
                                BatchWrite = 0
                            Else
                                sql3 = sql3 + sql2 + ";" + vbCrLf
                                BatchWrite += 1
                            End If

                        Else
                            ' Points not written still advance the bar by a fixed 3 or 2, so
                            ' progress follows points read rather than rows inserted.
                            Select Case frm.Name
                                Case "frm_ImportGPS" : With frm_ImportGPS
                                        .ProgressBar1.Value = IIf((.ProgressBar1.Value + 3 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + 3))
                                        .ProgressBar1.Update()
                                        If .ProgressBar2.Value + (.sizePerGPSData * 3) > .ProgressBar2.Maximum Then .ProgressBar2.Value = .ProgressBar2.Maximum Else .ProgressBar2.Value += (.sizePerGPSData * 3)
                                        .Ratio2.Text = Int(.ProgressBar2.Value / .ProgressBar2.Maximum * 100) & " %"
                                    End With
                                Case "frm_ImportGPS_PTR" : With frm_ImportGPS_PTR
                                        .ProgressBar1.Value = IIf((.ProgressBar1.Value + 2 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + 2))
                                        .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                                    End With
                                Case "frm_ImportGPS_PPC" : With frm_ImportGPS_PPC
                                        .ProgressBar1.Value = IIf((.ProgressBar1.Value + 2 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + 2))
                                        .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                                    End With
                            End Select
                            Application.DoEvents()
                        End If

                        X = itrX.Forward
                        xCount += 1
                    Loop

                    ' A batch still open after the last point is committed here, so each written
                    ' track ends with no open transaction and BatchWrite back at 0.
                    If BatchWrite <> 0 Then
                        If frm.Name = "frm_ImportGPS" Then
                            With frm_ImportGPS
                                .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite * 2 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite * 2))
                                .ProgressBar1.Update()
                                If .ProgressBar2.Value + (.sizePerGPSData * BatchWrite * 2) > .ProgressBar2.Maximum Then .ProgressBar2.Value = .ProgressBar2.Maximum Else .ProgressBar2.Value += (.sizePerGPSData * BatchWrite * 2)
                                .Ratio2.Text = Int(.ProgressBar2.Value / .ProgressBar2.Maximum * 100) & " %"
                            End With
                        End If

                        sql3 = sql3 + "COMMIT;"
                        UDB_ExecuteSQL(sql3)

                        Select Case frm.Name
                            Case "frm_ImportGPS" : With frm_ImportGPS
                                    .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite))
                                    .ProgressBar1.Update()
                                    If .ProgressBar2.Value + (.sizePerGPSData * BatchWrite) > .ProgressBar2.Maximum Then .ProgressBar2.Value = .ProgressBar2.Maximum Else .ProgressBar2.Value += (.sizePerGPSData * BatchWrite)
                                    .Ratio2.Text = Int(.ProgressBar2.Value / .ProgressBar2.Maximum * 100) & " %"
                                End With
                            Case "frm_ImportGPS_PTR" : With frm_ImportGPS_PTR
                                    .ProgressBar1.Value = IIf((.ProgressBar1.Value + 1 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + 1))
                                    .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                                End With
                            Case "frm_ImportGPS_PPC" : With frm_ImportGPS_PPC
                                    .ProgressBar1.Value = IIf((.ProgressBar1.Value + 1 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + 1))
                                    .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                                End With
                        End Select
                        Application.DoEvents()
                        BatchWrite = 0
                    End If


                    ' ProcessInvalidFlag and SaveSingleTrack run only after this track's rows are
                    ' committed; Continue For skips the progress step below, which only tracks
                    ' that were not written reach.
                    If hasM = True Then
                        ProcessInvalidFlag(itemTrack)
                    End If

                    SaveSingleTrack(itemTrack)
                    Continue For
                End If
            End If

            ' Reached for tracks skipped by CheckOverlap or lacking a first system log;
            ' frm_ImportGPS_PTR advances by 2.25 per point of the track, clamped to Maximum.
            Select Case frm.Name
                Case "frm_ImportGPS" : With frm_ImportGPS
                        .ProgressBar1.Value = IIf((.ProgressBar1.Value + BatchWrite > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + BatchWrite))
                        .ProgressBar1.Update()
                        If .ProgressBar2.Value + (.sizePerGPSData * BatchWrite) > .ProgressBar2.Maximum Then .ProgressBar2.Value = .ProgressBar2.Maximum Else .ProgressBar2.Value += (.sizePerGPSData * BatchWrite)
                        .Ratio2.Text = Int(.ProgressBar2.Value / .ProgressBar2.Maximum * 100) & " %"
                    End With
                Case "frm_ImportGPS_PTR" : With frm_ImportGPS_PTR
                        .ProgressBar1.Value = IIf((.ProgressBar1.Value + TrackDataList(itemTrack).Count * 2.25 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + TrackDataList(itemTrack).Count * 2.25))
                        .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                    End With
                Case "frm_ImportGPS_PPC" : With frm_ImportGPS_PPC
                        .ProgressBar1.Value = IIf((.ProgressBar1.Value + 1 > .ProgressBar1.Maximum), .ProgressBar1.Maximum, (.ProgressBar1.Value + 1))
                        .Ratio1.Text = CInt(.ProgressBar1.Value / .ProgressBar1.Maximum * 100) & " %"
                    End With
            End Select
            Application.DoEvents()
        Next
        ' After all tracks, every bar is set to its Maximum, covering any gap left by rounding or
        ' clamping along the way.
        Select Case frm.Name
            Case "frm_ImportGPS" : With frm_ImportGPS
                    .ProgressBar1.Value = .ProgressBar1.Maximum
                    .ProgressBar1.Update()
                End With
            Case "frm_ImportGPS_PTR" : With frm_ImportGPS_PTR
                    .ProgressBar1.Value = .ProgressBar1.Maximum
                    .Ratio1.Text = "100 %"
                End With
            Case "frm_ImportGPS_PPC" : With frm_ImportGPS_PPC
                    .ProgressBar1.Value = .ProgressBar1.Maximum
                    .Ratio1.Text = "100 %"
                End With
        End Select
        Application.DoEvents()
    End Sub

End Module
