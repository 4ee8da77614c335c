' Cleans up the GPS log records held in TrackDataList and inserts the ones worth keeping into the
' GPSTemp table, reporting progress on whichever import form is passed in. Each track goes through
' the same fixed sequence: choose which records to write, build a status code for each record,
' fill in missing correction times, copy a position onto the first record, and count the records
' skipped between written ones. Only then are SQL inserts generated and sent to UDB_ExecuteSQL in
' BEGIN/COMMIT batches. The batch buffer, its count and the list of written timestamps carry over
' from one track to the next, so the final partial batch is committed only after every track is
' done. The module-level historyStartRecTime and historyEndRecTime are overwritten for each track.
Partial Module ModulePTR
    ''' <summary>
    ''' frm is only read through frm.Name, which picks the progress bars to update; a form with any
    ''' other name still gets its records written but shows no progress.
    ''' </summary>
    Public Sub ParseAndSaveGPSData(ByVal frm As Form)
        Dim I, J As Integer
        Dim RecCount As Integer = 0
        ' This is the number of statements that triggers a commit. The unnumbered check below
        ' always reads frm_ImportGPS's bar, whichever form was passed; for example, a Maximum of
        ' 1200 gives batches sized from 120 instead of 500.
        Dim InteractionSize As Integer = 500
        Dim Sql As String
        Dim SqlTemplate As String = ""
        Dim LastDataTime As String = ""
        Dim PreviousReadTime As Date = Date.Now
        ' Read as a number of hours, and subtracted to move local times back; with 8, a system
        ' time of 10:00 becomes 02:00.
        Dim CurrentTimeZone As Double = Module1.CurrentTimeZone
        Dim LastGPSData As PLRS_LogData
        Dim LastDate As Date
        Dim GPSData, FirstGPSData As PLRS_LogData
        Dim k As Integer
        Dim TempDate, tempLastDate As Date
        Dim GPSStatus, P_GPSStatus As String
        Dim tdiff As TimeSpan
        Dim HourDiff As Double
        Dim GPSDataIterator As TrackDataIterator
        Dim FirstValidCorrectiontime, FirstValidSystemTime As Date
        Dim FirstValidIndex As Integer
        Dim lastStatus As Date
        Dim lastLongitude, lastLatitude As Double
        Dim RecCycle As Integer
        Dim longitude, latitude, seaLevelAlt, Speed, Ang As String
        Dim IgnoreCount As Double
        Dim RowC As Integer
        Dim dstart As Integer

        'Process valid records and execute them in batches
        If frm_ImportGPS.ProgressBar1.Maximum < 2500 Then InteractionSize = CInt(frm_ImportGPS.ProgressBar1.Maximum / 10)

        ' A track whose FirstSystemLog is Nothing is skipped entirely, so it writes no rows and
        ' leaves the history times unchanged.
        For RowC = 0 To TrackDataList.Count - 1
            FirstGPSData = TrackDataList.Item(RowC).FirstSystemLog
            If FirstGPSData Is Nothing Then Continue For
            LastGPSData = TrackDataList.Item(RowC).LastSystemLog
            ' When the last record has no correction time, this falls back to its system time
            ' shifted back by the time zone.
            LastDate = IIf(LastGPSData.CorrectionTime.Ticks = 0, LastGPSData.SystemTime.AddHours(CurrentTimeZone * (-1)), LastGPSData.CorrectionTime)

            Sql = ""
            GPSDataIterator = New TrackDataIterator(TrackDataList.Item(RowC))
            GPSData = GPSDataIterator.CurrentItem
            IgnoreCount = 0

            ' The first record starts out written and marked "S" (start), but the block below may
            ' move the start marker to a later record.
            GPSDataIterator.current = 0
            GPSData = GPSDataIterator.CurrentItem
            GPSData.WriteToDb = True
            GPSData.RecStatus = "S"

            ' Skips the run of records that share the first record's SystemTime. With records 0, 1
            ' and 2 at the same time and record 3 later, the loop stops at 3 and steps back to 2,
            ' which becomes the "S" record; dstart becomes 2 and record 0 is no longer written. If
            ' only record 0 has that time, current stays 1 and dstart stays 0.
            TempDate = GPSData.SystemTime
            dstart = 0
            GPSDataIterator.current = 1
            GPSData = GPSDataIterator.CurrentItem
            If Not GPSData Is Nothing Then
                While GPSData.SystemTime = TempDate
                    GPSDataIterator.current = GPSDataIterator.current + 1
                    GPSData = GPSDataIterator.CurrentItem
                    If GPSData Is Nothing Then Exit While
                End While
                If GPSDataIterator.current > 1 Then
                    GPSDataIterator.current = GPSDataIterator.current - 1
                    GPSData = GPSDataIterator.CurrentItem
                    GPSData.RecStatus = "S"
                    dstart = GPSDataIterator.current
                    GPSDataIterator.current = 0
                    GPSData = GPSDataIterator.CurrentItem
                    GPSData.WriteToDb = False
                End If
            End If

            'last record
            GPSDataIterator.current = GPSDataIterator.Count - 1
            ' The last record is always written. It is marked "E" unless it passes isValid, is not
            ' flagged Invalid, and has a correction time.
            GPSData = GPSDataIterator.CurrentItem
            GPSData.WriteToDb = True
            If Not (GPSData.isValid() And Not GPSData.Invalid And GPSData.CorrectionTime.Ticks <> 0) Then GPSData.RecStatus = "E"

            'first Process validation DateTime,Location
            GPSDataIterator.current = dstart + 1
            ' Interior records from just after the start up to the second-last are written when
            ' they pass the same validity test; records that fail keep their current WriteToDb
            ' value, so the status pass below can still select them.
            GPSData = GPSDataIterator.CurrentItem
            For I = GPSDataIterator.current To GPSDataIterator.Count - 2
                If GPSData.isValid() And Not GPSData.Invalid And GPSData.CorrectionTime.Ticks <> 0 Then
                    GPSData.WriteToDb = True
                End If
                GPSData = GPSDataIterator.Forward
            Next

            GPSStatus = ""
            P_GPSStatus = ""

            GPSDataIterator.current = dstart
            GPSData = GPSDataIterator.CurrentItem
            ' Builds a status for each record from the start onward. "A" means the signal contains
            ' A, D or F, or there are no satellites and no M. "B" overrides it for 1 to 3
            ' satellites, or for 4 or more satellites with a null longitude or latitude. L and M
            ' are put in front and always force a write. For example, signal "M" with 2 satellites
            ' gives "MB".
            For I = dstart To GPSDataIterator.Count - 1
                GPSStatus = ""
                If (GPSData.Signal.Contains("A") Or GPSData.Signal.Contains("D") Or GPSData.Signal.Contains("F")) Then
                    GPSStatus = "A"
                ElseIf GPSData.SatelliteQuantity = 0 And Not GPSData.Signal.Contains("M") Then
                    GPSStatus = "A"
                End If
                If GPSData.SatelliteQuantity > 0 And GPSData.SatelliteQuantity < 4 Then
                    GPSStatus = "B"
                ElseIf GPSData.SatelliteQuantity > 3 And (IsDBNull(GPSData.longitude) Or IsDBNull(GPSData.latitude)) Then
                    GPSStatus = "B"
                End If
                If GPSData.Signal.Contains("L") Then
                    GPSStatus = "L" + GPSStatus
                    GPSData.WriteToDb = True
                End If
                If GPSData.Signal.Contains("M") Then
                    GPSStatus = "M" + GPSStatus
                    GPSData.WriteToDb = True
                End If
                ' Appends to any "S" or "E" set earlier, so the start record with status A becomes
                ' "SA".
                GPSData.RecStatus = GPSData.RecStatus + GPSStatus

                ' A record is written whenever its combined status differs from the previous
                ' record's, which keeps every status change. For example, statuses "", "", "A",
                ' "A", "" write the records at positions 2 and 4 (the first "" matches the initial
                ' empty value).
                If GPSData.RecStatus <> P_GPSStatus Then
                    GPSData.WriteToDb = True
                    P_GPSStatus = GPSData.RecStatus
                End If

                GPSData = GPSDataIterator.Forward
            Next

            'process last valid
            For I = 0 To GPSDataIterator.Count - 1
                GPSDataIterator.current = I
                GPSData = GPSDataIterator.CurrentItem
            Next

            ' Runs only with three or more records. If the last record repeats the second-last
            ' record's correction time, it is moved one second later so the duplicate-timestamp
            ' check further down does not drop it.
            GPSDataIterator.current = GPSDataIterator.Count - 2
            If GPSDataIterator.current > 0 Then
                GPSData = GPSDataIterator.CurrentItem
                tempLastDate = GPSData.CorrectionTime
                GPSDataIterator.current = GPSDataIterator.Count - 1
                GPSData = GPSDataIterator.CurrentItem
                If GPSData.CorrectionTime = tempLastDate And GPSData.CorrectionTime.Ticks <> 0 Then
                    GPSData.CorrectionTime = DateAdd("s", 1, GPSData.CorrectionTime)
                End If
                If GPSData.RecStatus = "" Then
                    GPSData.RecStatus = "E"
                End If
            End If


            'calc time correction 
            GPSDataIterator.current = 0
            ' Finds the first record with a correction time and keeps its system time, correction
            ' time and index as the reference point. If no record has one, the values from the
            ' previous track or the defaults remain.
            GPSData = GPSDataIterator.CurrentItem
            For I = 0 To GPSDataIterator.Count - 1
                If Not GPSData.CorrectionTime.Ticks = 0 Then
                    FirstValidSystemTime = GPSData.SystemTime
                    FirstValidCorrectiontime = GPSData.CorrectionTime
                    FirstValidIndex = I
                    Exit For
                Else
                    GPSData = GPSDataIterator.Forward
                End If
            Next

            'set to 10 if too many rec of diffences rec cycle
            tdiff = FirstValidSystemTime.Subtract(FirstValidCorrectiontime)
            ' Holds the system-minus-correction offset in seconds; a system time of 10:00:00 with
            ' a correction of 02:00:00 gives 28800.
            HourDiff = tdiff.TotalSeconds
            GPSData = GPSDataIterator.Forward
            ' Defaults to 5 seconds per record when no later record has a correction time.
            RecCycle = 5
            J = I + 1
            ' Estimates the seconds between records from the first valid record to each later
            ' valid one, and stops once more than 10 positions past J. With the reference at index
            ' 2 and 00:00:00, a record at index 7 and 00:00:25 gives 25 / 5 = 5. Assigning to an
            ' Integer rounds the result, so 25 / 4 gives 6.
            For I = J To GPSDataIterator.Count - 1
                If Not GPSData.CorrectionTime.Ticks = 0 Then
                    tdiff = GPSData.CorrectionTime.Subtract(FirstValidCorrectiontime)
                    RecCycle = tdiff.TotalSeconds
                    RecCycle = RecCycle / (I - FirstValidIndex)

                    If I - J > 10 Then Exit For
                End If
                GPSData = GPSDataIterator.Forward
            Next

            ' Fills in missing correction times. A record with a system time gets that time minus
            ' the offset. A record with no time at all is extrapolated from the reference; with
            ' the reference at index 2 and a cycle of 5, index 0 gets 10 seconds earlier. Every
            ' record receives the cycle value.
            GPSDataIterator.current = 0
            GPSData = GPSDataIterator.CurrentItem
            For I = 0 To GPSDataIterator.Count - 1
                If GPSData.CorrectionTime.Ticks = 0 And Not GPSData.SystemTime.Ticks = 0 Then
                    GPSData.CorrectionTime = DateAdd("s", (-1 * HourDiff), GPSData.SystemTime)
                End If
                If GPSData.CorrectionTime.Ticks = 0 And GPSData.SystemTime.Ticks = 0 Then
                    GPSData.CorrectionTime = DateAdd("s", ((I - FirstValidIndex) * RecCycle), FirstValidCorrectiontime)
                End If
                GPSData.recCycle = RecCycle
                GPSData = GPSDataIterator.Forward
            Next


            'process not valid
            If GPSDataIterator.Count >= 2 Then
                ' When the first two records share a correction time, the second record's position
                ' is copied onto the first.
                GPSDataIterator.current = 1
                GPSData = GPSDataIterator.CurrentItem
                lastStatus = GPSData.CorrectionTime
                lastLongitude = GPSData.longitude
                lastLatitude = GPSData.latitude
                GPSDataIterator.current = 0
                GPSData = GPSDataIterator.CurrentItem
                If lastStatus = GPSData.CorrectionTime Then
                    If Not IsDBNull(lastLatitude) Then
                        GPSData.longitude = lastLongitude
                        GPSData.latitude = lastLatitude
                    End If
                End If
            End If

            GPSDataIterator.current = 0
            GPSData = GPSDataIterator.CurrentItem
            ' These are module-level values and are overwritten for each track, so after the outer
            ' loop they describe the last processed track.
            historyStartRecTime = GPSData.CorrectionTime

            GPSDataIterator.current = GPSDataIterator.Count - 1
            GPSData = GPSDataIterator.CurrentItem
            historyEndRecTime = GPSData.CorrectionTime

            GPSDataIterator.current = GPSDataIterator.Count - 2
            GPSData = GPSDataIterator.CurrentItem

            IgnoreCount = 0
            If GPSDataIterator.Count > 2 Then
                ' Walks backwards from the second-last record to index 1, counting records that
                ' are not written and adding that count to the next written record found earlier.
                ' With indexes 1 to 5 flagged written, skip, skip, written, skip, index 4 gets 1
                ' and index 1 gets 2. Record 0 receives whatever remains once the iterator reaches
                ' it.
                For I = (GPSDataIterator.Count - 2) To 1 Step -1
                    If GPSData.WriteToDb Then
                        GPSData.IgnoreCount = GPSData.IgnoreCount + IgnoreCount
                        IgnoreCount = 0
                    Else
                        IgnoreCount = IgnoreCount + 1
                    End If
                    GPSDataIterator.current = GPSDataIterator.current - 1
                    GPSData = GPSDataIterator.CurrentItem
                Next
                GPSData.IgnoreCount = GPSData.IgnoreCount + IgnoreCount
            End If

            GPSDataIterator.current = 0
            GPSData = GPSDataIterator.CurrentItem
            k = 0

            While Not GPSData Is Nothing
                Application.DoEvents()
                ' LastDataTime lists every timestamp already written in this call, including
                ' earlier tracks, in sortable "s" format and separated by commas. A record whose
                ' timestamp is already in the list is not written, which keeps one row per second.
                If InStr(1, LastDataTime, GPSData.CorrectionTime.ToString("s")) > 0 Then GPSData.WriteToDb = False
                If GPSData.WriteToDb Then
                    LastDataTime = LastDataTime + GPSData.CorrectionTime.ToString("s") + ","
                    ' And binds tighter than Or here. The position fields become SQL null when
                    ' longitude and latitude are both 0, or when the status contains A or B.
                    If GPSData.longitude = 0 And GPSData.latitude = 0 Or (GPSData.RecStatus.Contains("A") Or GPSData.RecStatus.Contains("B")) Then
                        longitude = "null"
                        latitude = "null"
                        seaLevelAlt = "null"
                        Speed = "null"
                        Ang = "null"
                    Else
                        longitude = GPSData.longitude.ToString
                        latitude = GPSData.latitude.ToString
                        seaLevelAlt = GPSData.Altitude.ToString
                        Speed = GPSData.Speed.ToString
                        Ang = GPSData.Direction.ToString
                    End If

                    ' X and Y are also stored as orgX and orgY, and both source columns are 0.
                    ' IgnoreCount fills both ignoreCount and Orgicount. Quotes in Flag and
                    ' RecStatus are doubled. WriteTime is the current time minus the time zone.
                    Sql = "insert into GPSTemp (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,flag,ignoreCount,recStatus,recCycle,Orgicount) values ("
                    Sql = Sql + "'" + GPSData.CorrectionTime.ToString("s") + "'," + CStr(CurrentTimeZone) + "," & longitude & "," & latitude
                    Sql = Sql + "," & Speed & "," & seaLevelAlt & "," & Ang & "," & GPSData.SatelliteQuantity
                    Sql = Sql + ",'" + Date.Now.AddHours(-CurrentTimeZone).ToString("s") + "',0," & longitude & "," & latitude & ",0,'" & Replace(GPSData.Flag, "'", "''") & "'," & GPSData.IgnoreCount & ",'" & Replace(GPSData.RecStatus, "'", "''") & "'," & GPSData.recCycle & "," & GPSData.IgnoreCount & ")"

                    ' A new batch starts with BEGIN. Once the count reaches InteractionSize, the
                    ' current statement is added, COMMIT is appended, and the batch is executed.
                    ' With 500, each batch therefore holds 501 inserts.
                    If RecCount = 0 Then ' write database frequency
                        SqlTemplate = "BEGIN;" + vbCrLf
                        SqlTemplate = SqlTemplate + Sql + ";" + vbCrLf
                        RecCount = RecCount + 1
                    ElseIf RecCount = InteractionSize Then ''UDB immediate execute 
                        ' Progress advances by the batch count both before and after the execute,
                        ' and is capped at Maximum. ProgressBar2 moves by sizePerGPSData per
                        ' record, and the percentage label is rounded, so 750 of 1000 shows "75
                        ' %".
                        Select Case frm.Name
                            Case "frm_ImportGPS"
                                frm_ImportGPS.ProgressBar1.Value = IIf(frm_ImportGPS.ProgressBar1.Value + RecCount > frm_ImportGPS.ProgressBar1.Maximum, frm_ImportGPS.ProgressBar1.Maximum, frm_ImportGPS.ProgressBar1.Value + RecCount)
                                frm_ImportGPS.ProgressBar1.Refresh()

                                If frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData * RecCount) > frm_ImportGPS.ProgressBar2.Maximum Then
                                    frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Maximum
                                Else
                                    frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData * RecCount)
                                End If
                                frm_ImportGPS.Ratio2.Text = CInt(frm_ImportGPS.ProgressBar2.Value / frm_ImportGPS.ProgressBar2.Maximum * 100) & " %"
                            Case "frm_ImportGPS_PTR"
                                frm_ImportGPS_PTR.ProgressBar1.Value = IIf(frm_ImportGPS_PTR.ProgressBar1.Value + RecCount > frm_ImportGPS_PTR.ProgressBar1.Maximum, frm_ImportGPS_PTR.ProgressBar1.Maximum, frm_ImportGPS_PTR.ProgressBar1.Value + RecCount)
                                frm_ImportGPS_PTR.Ratio1.Text = CInt(frm_ImportGPS_PTR.ProgressBar1.Value / frm_ImportGPS_PTR.ProgressBar1.Maximum * 100) & " %"
                            Case "frm_ImportGPS_PPC"
                                frm_ImportGPS_PPC.ProgressBar1.Value = IIf(frm_ImportGPS_PPC.ProgressBar1.Value + RecCount > frm_ImportGPS_PPC.ProgressBar1.Maximum, frm_ImportGPS_PPC.ProgressBar1.Maximum, frm_ImportGPS_PPC.ProgressBar1.Value + RecCount)
                                frm_ImportGPS_PPC.Ratio1.Text = CInt(frm_ImportGPS_PPC.ProgressBar1.Value / frm_ImportGPS_PPC.ProgressBar1.Maximum * 100) & " %"
                        End Select
                        Application.DoEvents()
                        SqlTemplate = SqlTemplate + Sql + ";" + vbCrLf
                        SqlTemplate = SqlTemplate + "COMMIT;"
                        UDB_ExecuteSQL(SqlTemplate)
                        Select Case frm.Name
                            Case "frm_ImportGPS"
                                frm_ImportGPS.ProgressBar1.Value = IIf(frm_ImportGPS.ProgressBar1.Value + RecCount > frm_ImportGPS.ProgressBar1.Maximum, frm_ImportGPS.ProgressBar1.Maximum, frm_ImportGPS.ProgressBar1.Value + RecCount)
                                frm_ImportGPS.ProgressBar1.Refresh()
                                If frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData * RecCount) > frm_ImportGPS.ProgressBar2.Maximum Then
                                    frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Maximum
                                Else
                                    frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData * RecCount)
                                End If
                                frm_ImportGPS.Ratio2.Text = CInt(frm_ImportGPS.ProgressBar2.Value / frm_ImportGPS.ProgressBar2.Maximum * 100) & " %"
                            Case "frm_ImportGPS_PTR"
                                frm_ImportGPS_PTR.ProgressBar1.Value = IIf(frm_ImportGPS_PTR.ProgressBar1.Value + RecCount > frm_ImportGPS_PTR.ProgressBar1.Maximum, frm_ImportGPS_PTR.ProgressBar1.Maximum, frm_ImportGPS_PTR.ProgressBar1.Value + RecCount)
                                frm_ImportGPS_PTR.Ratio1.Text = CInt(frm_ImportGPS_PTR.ProgressBar1.Value / frm_ImportGPS_PTR.ProgressBar1.Maximum * 100) & " %"
                            Case "frm_ImportGPS_PPC"
                                frm_ImportGPS_PPC.ProgressBar1.Value = IIf(frm_ImportGPS_PPC.ProgressBar1.Value + RecCount > frm_ImportGPS_PPC.ProgressBar1.Maximum, frm_ImportGPS_PPC.ProgressBar1.Maximum, frm_ImportGPS_PPC.ProgressBar1.Value + RecCount)
                                frm_ImportGPS_PPC.Ratio1.Text = CInt(frm_ImportGPS_PPC.ProgressBar1.Value / frm_ImportGPS_PPC.ProgressBar1.Maximum * 100) & " %"
                        End Select
                        Application.DoEvents()
                        ' Resetting the count sends the next written record into the BEGIN branch,
                        ' which replaces the buffer that was just committed.
                        RecCount = 0
                    Else
                        SqlTemplate = SqlTemplate + Sql + ";" + vbCrLf
                        RecCount = RecCount + 1
                    End If

                Else
                    ' A skipped record still advances the bar by 2, so the progress display keeps
                    ' moving through runs of unwritten records.
                    Select Case frm.Name
                        Case "frm_ImportGPS"
                            frm_ImportGPS.ProgressBar1.Value = IIf(frm_ImportGPS.ProgressBar1.Value + 2 > frm_ImportGPS.ProgressBar1.Maximum, frm_ImportGPS.ProgressBar1.Maximum, frm_ImportGPS.ProgressBar1.Value + 2)
                            frm_ImportGPS.ProgressBar1.Update()
                            If frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData * 2) > frm_ImportGPS.ProgressBar2.Maximum Then
                                frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Maximum
                            Else
                                frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData * 2)
                            End If
                            frm_ImportGPS.Ratio2.Text = CInt(frm_ImportGPS.ProgressBar2.Value / frm_ImportGPS.ProgressBar2.Maximum * 100) & " %"
                        Case "frm_ImportGPS_PTR"
                            frm_ImportGPS_PTR.ProgressBar1.Value = IIf(frm_ImportGPS_PTR.ProgressBar1.Value + 2 > frm_ImportGPS_PTR.ProgressBar1.Maximum, frm_ImportGPS_PTR.ProgressBar1.Maximum, frm_ImportGPS_PTR.ProgressBar1.Value + 2)
                            frm_ImportGPS_PTR.Ratio1.Text = CInt(frm_ImportGPS_PTR.ProgressBar1.Value / frm_ImportGPS_PTR.ProgressBar1.Maximum * 100) & " %"
                        Case "frm_ImportGPS_PPC"
                            frm_ImportGPS_PPC.ProgressBar1.Value = IIf(frm_ImportGPS_PPC.ProgressBar1.Value + 2 > frm_ImportGPS_PPC.ProgressBar1.Maximum, frm_ImportGPS_PPC.ProgressBar1.Maximum, frm_ImportGPS_PPC.ProgressBar1.Value + 2)
                            frm_ImportGPS_PPC.Ratio1.Text = CInt(frm_ImportGPS_PPC.ProgressBar1.Value / frm_ImportGPS_PPC.ProgressBar1.Maximum * 100) & " %"
                    End Select
                    Application.DoEvents()
                End If

                ' Forward returns Nothing past the last record, which ends the loop. Every record
                ' then advances the bar by 1.
                GPSData = GPSDataIterator.Forward
                Select Case frm.Name
                    Case "frm_ImportGPS"
                        frm_ImportGPS.ProgressBar1.Value = IIf(frm_ImportGPS.ProgressBar1.Value + 1 > frm_ImportGPS.ProgressBar1.Maximum, frm_ImportGPS.ProgressBar1.Maximum, frm_ImportGPS.ProgressBar1.Value + 1)
                        frm_ImportGPS.ProgressBar1.Update()
                        If frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData) > frm_ImportGPS.ProgressBar2.Maximum Then
                            frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Maximum
                        Else
                            frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData)
                        End If
                        frm_ImportGPS.Ratio2.Text = CInt(frm_ImportGPS.ProgressBar2.Value / frm_ImportGPS.ProgressBar2.Maximum * 100) & " %"
                    Case "frm_ImportGPS_PTR"
                        frm_ImportGPS_PTR.ProgressBar1.Value = IIf(frm_ImportGPS_PTR.ProgressBar1.Value + 1 > frm_ImportGPS_PTR.ProgressBar1.Maximum, frm_ImportGPS_PTR.ProgressBar1.Maximum, frm_ImportGPS_PTR.ProgressBar1.Value + 1)
                        frm_ImportGPS_PTR.Ratio1.Text = CInt(frm_ImportGPS_PTR.ProgressBar1.Value / frm_ImportGPS_PTR.ProgressBar1.Maximum * 100) & " %"
                    Case "frm_ImportGPS_PPC"
                        frm_ImportGPS_PPC.ProgressBar1.Value = IIf(frm_ImportGPS_PPC.ProgressBar1.Value + 1 > frm_ImportGPS_PPC.ProgressBar1.Maximum, frm_ImportGPS_PPC.ProgressBar1.Maximum, frm_ImportGPS_PPC.ProgressBar1.Value + 1)
                        frm_ImportGPS_PPC.Ratio1.Text = CInt(frm_ImportGPS_PPC.ProgressBar1.Value / frm_ImportGPS_PPC.ProgressBar1.Maximum * 100) & " %"
                End Select
                Application.DoEvents()
            End While

        Next
        '' save last record

        Select Case frm.Name
            ' After all tracks, the bars are set to full, whatever the count reached.
            Case "frm_ImportGPS"
                frm_ImportGPS.ProgressBar1.Value = frm_ImportGPS.ProgressBar1.Maximum
                frm_ImportGPS.ProgressBar1.Update()

                If frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData * RecCount * 2) > frm_ImportGPS.ProgressBar2.Maximum Then
                    frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Maximum
                Else
                    frm_ImportGPS.ProgressBar2.Value = frm_ImportGPS.ProgressBar2.Value + (frm_ImportGPS.sizePerGPSData * RecCount * 2)
                End If
                frm_ImportGPS.Ratio2.Text = CInt(frm_ImportGPS.ProgressBar2.Value / frm_ImportGPS.ProgressBar2.Maximum * 100) & " %"
            Case "frm_ImportGPS_PTR"
                frm_ImportGPS_PTR.ProgressBar1.Value = frm_ImportGPS_PTR.ProgressBar1.Maximum
                frm_ImportGPS_PTR.Ratio1.Text = "100 %"
            Case "frm_ImportGPS_PPC"
                frm_ImportGPS_PPC.ProgressBar1.Value = frm_ImportGPS_PPC.ProgressBar1.Maximum
                frm_ImportGPS_PPC.Ratio1.Text = "100 %"
        End Select
        Application.DoEvents()
        ' Commits the partial batch left over after the last track; when the count is 0, the
        ' buffer holds nothing pending.
        If RecCount <> 0 Then
            SqlTemplate = SqlTemplate + "COMMIT;"
            UDB_ExecuteSQL(SqlTemplate)
        End If

    End Sub

End Module
