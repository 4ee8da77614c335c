' Merges each track in TrackDataList that has valid log data into the GPSHistory table,
' reconciling the track's time span with the module-level cover arrays (coverStartRecTime,
' coverStartTime, coverEndTime, coverEndRecTime, coverGPSID, coverOverwrite, updated) that hold
' the existing history entries overlapping the import. For each track, the cover entries from
' overlapInsert onward are classified by where the track starts and ends relative to each entry.
' Depending on coverOverwrite, either the existing entry is trimmed, split or deleted around the
' new track, or the new track is cut down to the gaps beside the entry. The GPSTemp and per-year
' GPSData tables are queried on the way to find the nearest points with X and Y, and every
' resulting insert, update and delete is appended to one Begin/Commit batch run at the end. After
' the batch, the GPSIDs of the inserted rows are looked up by StartTime and appended to
' focusGPSIDTmp.
Partial Module ModulePTR

    Sub SaveGPSSection()
        ' This starting value is overwritten for every processed track by the TZoffset_utc result
        ' for that track's first valid time, so only that per-track value reaches the SQL.
        Dim tmpCurrentTimeZone As Double = CurrentTimeZone
        Dim TZstdName As String = Module1.TZstdName(CurrentTimeZoneName)
        ' Single quotes are doubled so the zone names can sit inside quoted SQL string literals in
        ' the batch.
        Dim sqlTimeZoneName As String = Replace(CurrentTimeZoneName, "'", "''")
        Dim sqlTZstdName As String = Replace(TZstdName, "'", "''")
        Dim tmpDT As New DataTable
        Dim tmpGPSIdDT As New DataTable
        Dim newInserted As Boolean = False
        ' overlapInsert is the first cover index still to be examined; it only moves forward, so
        ' an entry consumed by one track is skipped for all later tracks. QueryGPSID collects one
        ' "StartTime = ..." test per inserted GPSHistory row.
        Dim Query As String, updateGPSHistory As String, QueryGPSID As String = "", overlapInsert As Integer = 0, i As Integer = 0, j As Integer
        Dim newUpdated As Boolean = False, insertCondition As Integer, insertedI As Integer
        ' All statements are accumulated here and run as one transaction at the end; the end check
        ' compares against exactly this opening text to tell whether anything was added.
        updateGPSHistory = "Begin;" & vbCrLf
        Dim tmpGPSRecStartRecTime As DateTime, tmpGPSRecStartTime As DateTime, tmpGPSRecEndRecTime As DateTime, tmpGPSRecEndTime As DateTime
        Dim tmpGPSRecStartRecTimeYear As String, tmpGPSRecStartTimeYear As String, tmpGPSRecEndTimeYear As String, tmpGPSRecEndRecTimeYear As String
        Dim UTCedTime As String
        ' focusGPSIDTmp is rebuilt on each call as a ";"-terminated list of the GPSIDs touched or
        ' created.
        focusGPSIDTmp = ""
        ' A track is processed only when both a first and a last valid log entry exist; any other
        ' track is skipped without emitting SQL.
        For j = 0 To TrackDataList.Count - 1
            If TrackDataList(j).FirstValidLogData() Is Nothing Then
            Else
                If TrackDataList(j).LastValidLogData Is Nothing Then
                Else
                    ' The local names map crosswise onto the GPSHistory columns:
                    ' ...StartRecTime/...EndRecTime here are the first and last valid times
                    ' (stored as StartTime/EndTime), while ...StartTime/...EndTime are the first
                    ' and last of all points (stored as StartRecTime/EndRecTime).
                    tmpGPSRecStartRecTime = TrackDataList(j).FirstValidLogData.CorrectionTime
                    tmpGPSRecEndRecTime = TrackDataList(j).LastValidLogData.CorrectionTime
                    tmpGPSRecStartTime = TrackDataList(j).FirstLogData.CorrectionTime
                    tmpGPSRecEndTime = TrackDataList(j).LastLogData.CorrectionTime
                    tmpCurrentTimeZone = TZoffset_utc(TZstdName, tmpGPSRecStartRecTime)
                    UTCedTime = ""
                    ' These copies are the track start used in the comparisons and inserts below;
                    ' the non-overwrite tail branch can move them forward to the part of the track
                    ' after an existing entry.
                    Dim oldTmpGPSRecStartTime As DateTime = tmpGPSRecStartTime
                    Dim oldTmpGPSRecStartRecTime As DateTime = tmpGPSRecStartRecTime
                    ' With onlyValid, the invalid points at both ends of the track are dropped
                    ' from GPSTemp and the outer bounds collapse onto the valid ones.
                    If onlyValid Then
                        'remove no valid from tmap
                        tmpGPSRecStartTime = TrackDataList(j).FirstLogData.CorrectionTime
                        tmpGPSRecEndTime = TrackDataList(j).LastLogData.CorrectionTime
                        ' Example: points 08:00 to 09:00 with first valid 08:10 and last valid
                        ' 08:50 delete GPSTemp rows in [08:00, 08:10) and (08:50, 09:00]; both
                        ' bounds then become 08:10 and 08:50.
                        updateGPSHistory &= "delete from GPSTemp where (GPSTime >= '" & tmpGPSRecStartTime.ToString("s") & "' and GPSTime < '" & tmpGPSRecStartRecTime.ToString("s") & "') or (GPSTime > '" & tmpGPSRecEndRecTime.ToString("s") & "' and GPSTime <= '" & tmpGPSRecEndTime.ToString("s") & "');" & vbCrLf
                        tmpGPSRecStartTime = tmpGPSRecStartRecTime
                        tmpGPSRecEndTime = tmpGPSRecEndRecTime
                        oldTmpGPSRecStartTime = tmpGPSRecStartTime
                    End If
                    ' With no cover entries, or all of them already consumed by earlier tracks,
                    ' the track is inserted as a new GPSHistory row without any overlap handling.
                    If overlapTracks = 0 Or overlapInsert = overlapTracks Then newInserted = True : GoTo InsertNewRecord
                    ' Each pass compares the track against one cover entry; several branches leave
                    ' the loop through InsertNewRecord once the track has been placed.
                    For i = overlapInsert To overlapTracks - 1
                        ' The track starts after this entry's outer end, so the entry is not
                        ' touched; on the last entry the track is simply inserted.
                        If oldTmpGPSRecStartTime > coverEndRecTime(i) Then
                            If i < overlapTracks - 1 Then
                                GoTo NextCoverTrack
                            Else
                                newInserted = True
                                GoTo InsertNewRecord
                            End If
                        End If
                        ' The track ends before this entry's outer start, so it is inserted as is
                        ' and later entries are not examined for this track.
                        If tmpGPSRecEndTime < coverStartRecTime(i) Then
                            newInserted = True
                            GoTo InsertNewRecord
                        End If
                        ' Tens digit: the track start lies at or before the entry's StartRecTime
                        ' (1), up to StartTime (2), up to EndTime (3) or up to EndRecTime (4);
                        ' units digit likewise places the track end. Example: entry
                        ' 10:00/10:05/11:00/11:10 and a track from 10:30 to 11:05 gives 33.
                        Select Case oldTmpGPSRecStartTime
                            Case Is <= coverStartRecTime(i)
                                ' The earlier end check guarantees the track end is at or after
                                ' coverStartRecTime here, so 11 means the end falls before the
                                ' entry's valid start.
                                Select Case tmpGPSRecEndTime
                                    Case Is < coverStartTime(i)
                                        insertCondition = 11
                                    Case Is < coverEndTime(i)
                                        insertCondition = 12
                                    Case Is < coverEndRecTime(i)
                                        insertCondition = 13
                                    Case Is >= coverEndRecTime(i)
                                        insertCondition = 14
                                End Select
                            Case Is <= coverStartTime(i)
                                Select Case tmpGPSRecEndTime
                                    Case Is < coverStartTime(i)
                                        insertCondition = 21
                                    Case Is < coverEndTime(i)
                                        insertCondition = 22
                                    Case Is < coverEndRecTime(i)
                                        insertCondition = 23
                                    Case Else
                                        insertCondition = 24
                                End Select
                            Case Is <= coverEndTime(i)
                                ' A start after coverStartTime means the end cannot be before it,
                                ' which is why no 31 case exists.
                                Select Case tmpGPSRecEndTime
                                    Case Is < coverEndTime(i)
                                        insertCondition = 32
                                    Case Is < coverEndRecTime(i)
                                        insertCondition = 33
                                    Case Else
                                        insertCondition = 34
                                End Select
                            ' A start inside the entry's trailing invalid part leaves nothing of
                            ' this entry for later tracks, so the scan start moves past it.
                            Case Is <= coverEndRecTime(i)
                                If tmpGPSRecEndTime < coverEndRecTime(i) Then
                                    insertCondition = 43
                                    overlapInsert = i + 1
                                Else
                                    insertCondition = 44
                                    overlapInsert = i + 1
                                End If
                            ' The track starts after this entry entirely, so the next entry is
                            ' tried.
                            Case Else
                                GoTo NextCoverTrack
                        End Select
                        ' Overwrite mode: the new track replaces the overlapped part of the
                        ' existing entry, which is trimmed, split or deleted around it.
                        If coverOverwrite(i) Then
                            ' With onlyValid, a track lying inside the entry's valid range only
                            ' causes the entry to be written back; no new row is added for the
                            ' track.
                            If onlyValid And insertCondition = 32 Then   'special case
                                overlapInsert = i + 1
                                ' When the next cover slot carries the same GPSID, the updated
                                ' flag and start bounds are carried over to it and writing is
                                ' deferred to that slot.
                                If i < overlapTracks - 1 AndAlso coverGPSID(i) = coverGPSID(i + 1) Then
                                    updated(i + 1) = updated(i)
                                    coverStartRecTime(i + 1) = coverStartRecTime(i)
                                    coverStartTime(i + 1) = coverStartTime(i)
                                    newUpdated = True
                                    GoTo InsertNewRecord
                                End If
                                ' updated(i) true means the entry's own row was already rewritten
                                ' in this batch, so the piece is written as a new GPSHistory row
                                ' instead; otherwise only pending in-memory start changes
                                ' (newUpdated) are written.
                                If updated(i) Then
                                    updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & coverStartRecTime(i).ToString("s") & "','" & coverEndRecTime(i).ToString("s") & "','" & coverStartTime(i).ToString("s") & "','" & coverEndTime(i).ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                    If QueryGPSID = "" Then
                                        QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                    Else
                                        QueryGPSID &= " or StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                    End If
                                ElseIf newUpdated Then
                                    updateGPSHistory &= "update GPSHistory set StartRecTime = '" & coverStartRecTime(i).ToString("s") & "', StartTime = '" & coverStartTime(i).ToString("s") & "' where GPSID=" & coverGPSID(i) & "; "
                                    newUpdated = False
                                End If
                                focusGPSIDTmp &= coverGPSID(i) & ";"
                                GoTo InsertNewRecord
                            End If
                            ' With onlyValid, the entry's valid span is widened to cover the new
                            ' track, so the track merges into the entry instead of becoming a
                            ' separate row.
                            If onlyValid And (insertCondition = 21 Or insertCondition = 22 Or insertCondition = 23 Or insertCondition = 33 Or insertCondition = 43) Then
                                If oldTmpGPSRecStartTime < coverStartTime(i) Then
                                    coverStartTime(i) = oldTmpGPSRecStartRecTime
                                    newUpdated = True
                                End If
                                If tmpGPSRecEndTime > coverEndTime(i) Then
                                    coverEndTime(i) = tmpGPSRecEndTime
                                    newUpdated = True
                                End If
                                ' The update is emitted even if neither bound moved, and
                                ' newUpdated is cleared because the bounds are now written.
                                updateGPSHistory &= "update GPSHistory set StartTime = '" & coverStartTime(i).ToString("s") & "', EndTime = '" & coverEndTime(i).ToString("s") & "' where GPSID=" & coverGPSID(i) & "; "
                                focusGPSIDTmp &= coverGPSID(i) & ";"
                                newUpdated = False
                                ' On the last entry overlapInsert is left unchanged; otherwise
                                ' widened bounds are shared with a following slot of the same
                                ' GPSID before moving on.
                                If i < overlapTracks - 1 Then
                                    If coverGPSID(i) = coverGPSID(i + 1) Then
                                        updated(i + 1) = updated(i)
                                        coverStartTime(i + 1) = coverStartTime(i)
                                        coverEndTime(i + 1) = coverEndTime(i)
                                    End If
                                    overlapInsert = i + 1
                                End If
                                GoTo InsertNewRecord
                            End If
                            ' These cases start after the entry's outer start, so the entry keeps
                            ' a head piece ending before the track; this block finds where that
                            ' head ends.
                            If insertCondition = 21 Or insertCondition = 22 Or insertCondition = 23 Or insertCondition = 24 Or insertCondition = 32 Or insertCondition = 33 Or insertCondition = 34 Or insertCondition = 43 Or insertCondition = 44 Then
                                ' The "s" format is yyyy-MM-ddTHH:mm:ss, so the first four
                                ' characters are the year, which selects the per-year GPSData
                                ' table (for example GPSData2023).
                                tmpGPSRecStartRecTimeYear = coverStartRecTime(i).ToString("s").Substring(0, 4)
                                tmpGPSRecStartTimeYear = oldTmpGPSRecStartTime.ToString("s").Substring(0, 4)
                                Query = "Select * from GPSData" & tmpGPSRecStartRecTimeYear & " where GPSTime >= '" & coverStartRecTime(i).ToString("s") & "' and GPSTime < '" & oldTmpGPSRecStartTime.ToString("s") & "'"
                                ' A range spanning a year boundary is read from both year tables,
                                ' combined with Union All, before ordering.
                                If tmpGPSRecStartRecTimeYear <> tmpGPSRecStartTimeYear Then Query = Query & " Union All " & Query.Replace("GPSData" & tmpGPSRecStartRecTimeYear, "GPSData" & tmpGPSRecStartTimeYear)
                                Query &= " order by GPSTime desc"
                                tmpDT = UDB_ExecuteSQL(Query)
                                If tmpDT.Rows.Count > 0 Then
                                    ' Rows are newest first, so this finds the latest point with
                                    ' both X and Y; when none has them, insertedI finishes equal
                                    ' to the row count.
                                    For insertedI = 0 To tmpDT.Rows.Count - 1
                                        If tmpDT.Rows(insertedI)("X") IsNot DBNull.Value And tmpDT.Rows(insertedI)("Y") IsNot DBNull.Value Then GoTo FoundStartTimeI
                                    Next
FoundStartTimeI:
                                    ' The head piece runs from the entry's StartRecTime to the
                                    ' latest stored point (row 0), with its valid end at the
                                    ' latest point carrying X and Y.
                                    If insertedI < tmpDT.Rows.Count Then
                                        If updated(i) Then
                                            updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & coverStartRecTime(i).ToString("s") & "','" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "','" & coverStartTime(i).ToString("s") & "','" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                            If QueryGPSID = "" Then
                                                QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                            Else
                                                QueryGPSID &= " or StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                            End If
                                        Else
                                            updateGPSHistory &= "update GPSHistory set StartRecTime = '" & coverStartRecTime(i).ToString("s") & "', Starttime = '" & coverStartTime(i).ToString("s") & "', EndTime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "', EndRectime = '" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "' where GPSID=" & coverGPSID(i) & "; "
                                            focusGPSIDTmp &= coverGPSID(i) & ";"
                                            newUpdated = False
                                            updated(i) = True
                                            If i < overlapTracks - 1 AndAlso coverGPSID(i) = coverGPSID(i + 1) Then updated(i + 1) = updated(i)
                                        End If
                                    Else
                                        tmpGPSRecStartRecTimeYear = coverStartRecTime(i).ToString("s").Substring(0, 4)
                                        tmpGPSRecStartTimeYear = CDate(tmpDT.Rows(0)("GPSTime")).ToString("s").Substring(0, 4)
                                        updateGPSHistory &= "delete from GPSData" & tmpGPSRecStartRecTimeYear & " where GPSTime between '" & coverStartRecTime(i).ToString("s") & "' and '" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "'; "
                                        If tmpGPSRecStartRecTimeYear <> tmpGPSRecStartTimeYear Then
                                            updateGPSHistory &= "delete from GPSData" & tmpGPSRecStartTimeYear & " where GPSTime between '" & coverStartRecTime(i).ToString("s") & "' and '" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "'; "
                                        End If
                                        ' For 23, 24 and 34 the track end reaches past the entry's
                                        ' valid end, so no valid part of the entry survives and
                                        ' its history row is removed.
                                        If insertCondition = 23 Or insertCondition = 24 Or insertCondition = 34 Then
                                            updateGPSHistory &= "delete from GPSHistory where GPSID = " & coverGPSID(i) & "; "
                                        Else
                                            ' Otherwise the entry now begins where the track ends,
                                            ' and its valid start is pushed up to at least that
                                            ' time.
                                            coverStartRecTime(i) = tmpGPSRecEndTime
                                            If coverStartTime(i) < tmpGPSRecEndTime Then coverStartTime(i) = tmpGPSRecEndTime
                                        End If
                                    End If
                                End If
                            End If
                            ' These cases end before the entry's outer end, so the entry keeps a
                            ' tail piece after the track; the track itself is always inserted
                            ' afterwards.
                            If insertCondition = 11 Or insertCondition = 12 Or insertCondition = 13 Or insertCondition = 21 Or insertCondition = 22 Or insertCondition = 23 Or insertCondition = 32 Or insertCondition = 33 Or insertCondition = 43 Then
                                newInserted = True
                                tmpGPSRecEndTimeYear = tmpGPSRecEndTime.ToString("s").Substring(0, 4)
                                tmpGPSRecEndRecTimeYear = coverEndRecTime(i).ToString("s").Substring(0, 4)
                                ' The tail is read oldest first from after the track end up to the
                                ' entry's EndRecTime, split across year tables like the head
                                ' query.
                                Query = "Select * from GPSData" & tmpGPSRecEndTimeYear & " where GPSTime > '" & tmpGPSRecEndTime.ToString("s") & "' and GPSTime <= '" & coverEndRecTime(i).ToString("s") & "'"
                                If tmpGPSRecEndTimeYear <> tmpGPSRecEndRecTimeYear Then Query = Query & " Union All " & Query.Replace("GPSData" & tmpGPSRecEndTimeYear, "GPSData" & tmpGPSRecEndRecTimeYear)
                                Query &= "  order by GPSTime"
                                tmpDT = UDB_ExecuteSQL(Query)
                                If tmpDT.Rows.Count > 0 Then
                                    ' The first row with X and Y gives the tail's valid start;
                                    ' insertedI equals the row count when there is none.
                                    For insertedI = 0 To tmpDT.Rows.Count - 1
                                        If tmpDT.Rows(insertedI)("X") IsNot DBNull.Value And tmpDT.Rows(insertedI)("Y") IsNot DBNull.Value Then GoTo FoundEndTimeI
                                    Next
FoundEndTimeI:
                                    If insertedI < tmpDT.Rows.Count Then
                                        ' Only entries that have a following cover slot need the
                                        ' checks that coordinate with that slot.
                                        If i < overlapTracks - 1 Then
                                            ' A different EndRecTime means the next slot is a
                                            ' separate span, so the tail is written now: as a new
                                            ' row if the entry's row was already rewritten,
                                            ' otherwise by moving the entry's start.
                                            If coverEndRecTime(i) <> coverEndRecTime(i + 1) Then
                                                If updated(i) Then
                                                    updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "','" & coverEndRecTime(i).ToString("s") & "','" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "','" & coverEndTime(i).ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                                    If QueryGPSID = "" Then
                                                        QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "'"
                                                    Else
                                                        QueryGPSID = QueryGPSID & " or StartTime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "'"
                                                    End If
                                                Else
                                                    updateGPSHistory &= "update GPSHistory set StartRecTime = '" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "', Starttime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "' where GPSID=" & coverGPSID(i) & "; "
                                                    focusGPSIDTmp &= coverGPSID(i) & ";"
                                                    newUpdated = False
                                                    updated(i) = True
                                                    If coverGPSID(i) = coverGPSID(i + 1) Then updated(i + 1) = updated(i)
                                                End If
                                                If i < overlapTracks - 1 AndAlso coverGPSID(i) = coverGPSID(i + 1) Then updated(i + 1) = updated(i)
                                                overlapInsert = i + 1
                                            Else
                                                coverStartRecTime(i) = CDate(tmpDT.Rows(0)("GPSTime"))
                                                coverStartTime(i) = CDate(tmpDT.Rows(insertedI)("GPSTime"))
                                                newUpdated = True
                                                If i < overlapTracks - 1 Then
                                                    overlapInsert = i + 1
                                                    If coverGPSID(i) = coverGPSID(i + 1) Then
                                                        updated(i + 1) = updated(i)
                                                        coverStartRecTime(i + 1) = coverStartRecTime(i)
                                                        coverStartTime(i + 1) = coverStartTime(i)
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Last entry: the tail is written immediately, as a
                                            ' new row or by moving the entry's start bounds.
                                            If updated(i) Then
                                                updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "','" & coverEndRecTime(i).ToString("s") & "','" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "','" & coverEndTime(i).ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                                If QueryGPSID = "" Then
                                                    QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "'"
                                                Else
                                                    QueryGPSID = QueryGPSID & " or StartTime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "'"
                                                End If
                                            Else
                                                updateGPSHistory &= "update GPSHistory set StartRecTime = '" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "', Starttime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "' where GPSID=" & coverGPSID(i) & "; "
                                                focusGPSIDTmp &= coverGPSID(i) & ";"
                                                newUpdated = False
                                                updated(i) = True
                                            End If
                                        End If
                                    Else
                                        ' The tail has points but none with X and Y: the entry's
                                        ' end is cut back to the track's end, and those tail
                                        ' points are deleted from GPSData, including the second
                                        ' year table when the range crosses a year.
                                        coverEndRecTime(i) = tmpGPSRecEndTime
                                        coverEndTime(i) = tmpGPSRecEndRecTime
                                        newUpdated = True
                                        tmpGPSRecEndTimeYear = coverEndRecTime(i).ToString("s").Substring(0, 4)
                                        tmpGPSRecEndRecTimeYear = CDate(tmpDT.Rows(tmpDT.Rows.Count - 1)("GPSTime")).ToString("s").Substring(0, 4)
                                        updateGPSHistory &= "delete from GPSData" & tmpGPSRecEndTimeYear & " where GPSTime between '" & coverEndRecTime(i).ToString("s") & "' and '" & CDate(tmpDT.Rows(tmpDT.Rows.Count - 1)("GPSTime")).ToString("s") & "'; "
                                        If tmpGPSRecEndTimeYear <> tmpGPSRecEndRecTimeYear Then
                                            updateGPSHistory &= "delete from GPSData" & tmpGPSRecEndRecTimeYear & " where GPSTime between '" & coverEndRecTime(i).ToString("s") & "' and '" & CDate(tmpDT.Rows(tmpDT.Rows.Count - 1)("GPSTime")).ToString("s") & "'; "
                                        End If
                                        ' If the entry's row was never rewritten in this batch,
                                        ' nothing of it is kept and its history row is deleted.
                                        If updated(i) = False Then
                                            updateGPSHistory &= "delete from GPSHistory where GPSID = " & coverGPSID(i) & "; "
                                        End If
                                        If i < overlapTracks - 1 Then
                                            overlapInsert = i + 1
                                            If coverGPSID(i) = coverGPSID(i + 1) Then
                                                updated(i + 1) = updated(i)
                                                coverEndRecTime(i + 1) = coverEndRecTime(i)
                                                coverEndTime(i + 1) = coverEndTime(i)
                                            End If
                                        End If
                                    End If
                                Else
                                    ' No stored points follow the track inside the entry, so the
                                    ' entry has no tail left.
                                    If updated(i) = False Then
                                        updateGPSHistory &= "delete from GPSHistory where GPSID = " & coverGPSID(i) & "; "
                                    End If
                                    overlapInsert = i + 1
                                End If
                                ' The track is always inserted after a tail is handled, and no
                                ' later entry is examined for it.
                                GoTo InsertNewRecord
                            End If
                            ' The track covers the entry's whole end, so the entry's history row
                            ' is deleted; the track is inserted only after the last entry,
                            ' otherwise scanning moves to the next entry.
                            If insertCondition = 24 Or insertCondition = 14 Then
                                updateGPSHistory &= "delete from GPSHistory where GPSID = " & coverGPSID(i) & "; "
                                If i = overlapTracks - 1 Then
                                    newInserted = True
                                Else
                                    overlapInsert = i + 1
                                End If
                            End If
                            ' The track starts inside the entry and runs past its end; the entry
                            ' is left unchanged here, and the track is inserted only once the last
                            ' entry is passed.
                            If insertCondition = 34 Or insertCondition = 44 Then
                                If i = overlapTracks - 1 Then
                                    newInserted = True
                                Else
                                    overlapInsert = i + 1
                                End If
                            End If
                        Else
                            ' Keep mode: the existing entry stays intact and only the part of the
                            ' new track before it is saved, taken from GPSTemp between the track
                            ' start and the entry's StartRecTime.
                            If insertCondition = 11 Or insertCondition = 12 Or insertCondition = 13 Or insertCondition = 14 Then
                                Query = "Select * from GPSTemp where GPSTime >= '" & oldTmpGPSRecStartTime.ToString("s") & "' and GPSTime < '" & coverStartRecTime(i).ToString("s") & "' order by GPSTime desc"
                                tmpDT = UDB_ExecuteSQL(Query)
                                If tmpDT.Rows.Count > 0 Then
                                    For insertedI = 0 To tmpDT.Rows.Count - 1
                                        If tmpDT.Rows(insertedI)("X") IsNot DBNull.Value And tmpDT.Rows(insertedI)("Y") IsNot DBNull.Value Then GoTo FoundHigherTimeI
                                    Next
FoundHigherTimeI:
                                    If insertedI < tmpDT.Rows.Count Then
                                        ' The head row runs from the track start to the latest
                                        ' point before the entry, with its valid end at the latest
                                        ' point carrying X and Y.
                                        updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & oldTmpGPSRecStartTime.ToString("s") & "','" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "','" & oldTmpGPSRecStartRecTime.ToString("s") & "','" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                        If QueryGPSID = "" Then
                                            QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & oldTmpGPSRecStartRecTime.ToString("s") & "'"
                                        Else
                                            QueryGPSID &= " or StartTime = '" & oldTmpGPSRecStartRecTime.ToString("s") & "'"
                                        End If
                                    End If
                                    ' remove no valid from tmap
                                    If insertedI = tmpDT.Rows.Count Then
                                        updateGPSHistory &= "delete from GPSTemp where GPSTime >= '" & tmpGPSRecStartTime.ToString("s") & "' and GPSTime < '" & tmpGPSRecStartRecTime.ToString("s") & "';" & vbCrLf
                                    End If
                                End If
                                overlapInsert = i + 1
                                ' When the next slot shares this EndRecTime, writing the entry is
                                ' left to that slot.
                                If i < overlapTracks - 1 AndAlso coverEndRecTime(i) = coverEndRecTime(i + 1) Then GoTo InsertNewRecord
                                ' For 11 to 13 the track ends inside the entry, so only the entry
                                ' is written back; 14 falls through to the tail handling further
                                ' down.
                                If insertCondition <> 14 Then
                                    If updated(i) Then
                                        updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & coverStartRecTime(i).ToString("s") & "','" & coverEndRecTime(i).ToString("s") & "','" & coverStartTime(i).ToString("s") & "','" & coverEndTime(i).ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                        If QueryGPSID = "" Then
                                            QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                        Else
                                            QueryGPSID &= " or StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                        End If
                                    ElseIf newUpdated Then
                                        updateGPSHistory &= "update GPSHistory set StartRecTime = '" & coverStartRecTime(i).ToString("s") & "', Starttime = '" & coverStartTime(i).ToString("s") & "' where GPSID=" & coverGPSID(i) & "; "
                                        focusGPSIDTmp &= coverGPSID(i) & ";"
                                        newUpdated = False
                                    End If
                                    GoTo InsertNewRecord
                                End If
                            End If
                            ' The track starts and ends inside the entry's outer range, so nothing
                            ' new is kept; only the entry is written back, or deferred to a
                            ' following slot with the same GPSID or the same EndRecTime.
                            If insertCondition = 21 Or insertCondition = 22 Or insertCondition = 23 Or insertCondition = 32 Or insertCondition = 33 Or insertCondition = 43 Then
                                If i < overlapTracks - 1 Then
                                    overlapInsert = i + 1
                                    If coverGPSID(i) = coverGPSID(i + 1) Then
                                        updated(i + 1) = updated(i)
                                        coverStartRecTime(i + 1) = coverStartRecTime(i)
                                        coverStartTime(i + 1) = coverStartTime(i)
                                        GoTo InsertNewRecord
                                    ElseIf coverEndRecTime(i) = coverEndRecTime(i + 1) Then
                                        GoTo InsertNewRecord
                                    End If
                                End If
                                If updated(i) Then
                                    updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & coverStartRecTime(i).ToString("s") & "','" & coverEndRecTime(i).ToString("s") & "','" & coverStartTime(i).ToString("s") & "','" & coverEndTime(i).ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                    If QueryGPSID = "" Then
                                        QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                    Else
                                        QueryGPSID &= " or StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                    End If
                                ElseIf newUpdated Then
                                    updateGPSHistory &= "update GPSHistory set StartRecTime = '" & coverStartRecTime(i).ToString("s") & "', Starttime = '" & coverStartTime(i).ToString("s") & "' where GPSID=" & coverGPSID(i) & "; "
                                    focusGPSIDTmp &= coverGPSID(i) & ";"
                                    newUpdated = False
                                End If
                                GoTo InsertNewRecord
                            End If
                            ' The track runs past the entry's EndRecTime: the entry is written
                            ' back first, then the part of the track after the entry is examined.
                            If insertCondition = 14 Or insertCondition = 24 Or insertCondition = 34 Or insertCondition = 44 Then
                                If updated(i) Then
                                    updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & coverStartRecTime(i).ToString("s") & "','" & coverEndRecTime(i).ToString("s") & "','" & coverStartTime(i).ToString("s") & "','" & coverEndTime(i).ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                    If QueryGPSID = "" Then
                                        QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                    Else
                                        QueryGPSID &= " or StartTime = '" & coverStartTime(i).ToString("s") & "'"
                                    End If
                                ElseIf newUpdated Then
                                    updateGPSHistory &= "update GPSHistory set StartRecTime = '" & coverStartRecTime(i).ToString("s") & "', Starttime = '" & coverStartTime(i).ToString("s") & "' where GPSID=" & coverGPSID(i) & "; "
                                    focusGPSIDTmp &= coverGPSID(i) & ";"
                                    newUpdated = False
                                End If
                                ' The points after the entry are examined in time order. If none
                                ' of them has X and Y, no tail start is found.
                                Query = "Select * from GPSTemp where GPSTime > '" & coverEndRecTime(i).ToString("s") & "' and GPSTime <= '" & tmpGPSRecEndTime.ToString("s") & "' order by GPSTime"
                                tmpDT = UDB_ExecuteSQL(Query)
                                If tmpDT.Rows.Count > 0 Then
                                    For insertedI = 0 To tmpDT.Rows.Count - 1
                                        If tmpDT.Rows(insertedI)("X") IsNot DBNull.Value And tmpDT.Rows(insertedI)("Y") IsNot DBNull.Value Then GoTo FoundLowerTimeI
                                    Next
FoundLowerTimeI:
                                    If insertedI < tmpDT.Rows.Count Then
                                        ' On the last entry the tail is inserted directly,
                                        ' starting at the first point that has X and Y and ending
                                        ' at the track's own end.
                                        If i = overlapTracks - 1 Then
                                            updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "','" & tmpGPSRecEndTime.ToString("s") & "','" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "','" & tmpGPSRecEndRecTime.ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                                            If QueryGPSID = "" Then
                                                QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "'"
                                            Else
                                                QueryGPSID = QueryGPSID & " or StartTime = '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "'"
                                            End If
                                        Else
                                            ' Before a later entry, the track start is moved to
                                            ' the tail and the loop continues, so the next entry
                                            ' is compared with only this remaining part.
                                            If onlyValid Then
                                                oldTmpGPSRecStartTime = CDate(tmpDT.Rows(insertedI)("GPSTime"))
                                                'remove no valid from tmap
                                                If insertedI > 0 Then
                                                    updateGPSHistory &= "delete from GPSTemp where GPSTime >= '" & CDate(tmpDT.Rows(0)("GPSTime")).ToString("s") & "' and GPSTime < '" & CDate(tmpDT.Rows(insertedI)("GPSTime")).ToString("s") & "';" & vbCrLf
                                                End If
                                            Else
                                                oldTmpGPSRecStartTime = CDate(tmpDT.Rows(0)("GPSTime"))
                                            End If
                                            oldTmpGPSRecStartRecTime = CDate(tmpDT.Rows(insertedI)("GPSTime"))
                                            overlapInsert = i + 1
                                        End If
                                    End If
                                    'remove no valid from tmap
                                    updateGPSHistory &= "delete from GPSTemp where GPSTime > '" & tmpGPSRecEndRecTime.ToString("s") & "' and GPSTime <= '" & tmpGPSRecEndTime.ToString("s") & "';" & vbCrLf
                                Else
                                    ' No points follow the entry, so nothing of the track remains
                                    ' to place.
                                    overlapInsert = i + 1
                                    GoTo InsertNewRecord
                                End If
                            End If
                        End If
NextCoverTrack:
                    Next
InsertNewRecord:
                    ' newInserted is set only by the branches that keep the track as its own row;
                    ' its bounds come from the possibly moved start copies and the track end.
                    If newInserted Then  ' insert new record
                        ' Example: a track with points from 08:00 to 09:00, valid from 08:10 to
                        ' 08:50 and without onlyValid, stores StartRecTime 08:00, EndRecTime
                        ' 09:00, StartTime 08:10 and EndTime 08:50.
                        updateGPSHistory &= "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" & oldTmpGPSRecStartTime.ToString("s") & "','" & tmpGPSRecEndTime.ToString("s") & "','" & oldTmpGPSRecStartRecTime.ToString("s") & "','" & tmpGPSRecEndRecTime.ToString("s") & "'," & tmpCurrentTimeZone & ",'" & sqlTimeZoneName & "','" & sqlTZstdName & "',0); "
                        If QueryGPSID = "" Then
                            QueryGPSID = "Select GPSID from GPSHistory Where StartTime = '" & oldTmpGPSRecStartRecTime.ToString("s") & "'"
                        Else
                            QueryGPSID &= " or StartTime = '" & oldTmpGPSRecStartRecTime.ToString("s") & "'"
                        End If
                        ' Reset so the next track starts without a pending insert.
                        newInserted = False ' next track
                    End If
                End If
            End If
        Next
        ' The batch runs only when at least one statement was added after "Begin;".
        If updateGPSHistory <> "Begin;" & vbCrLf Then
            updateGPSHistory &= vbCrLf & "Commit;"
            UDB_ExecuteSQL(updateGPSHistory)
            ' Inserted rows are found again by their StartTime values, and their GPSIDs are
            ' appended after those of the entries already listed in focusGPSIDTmp.
            tmpGPSIdDT = UDB_ExecuteSQL(QueryGPSID)
            If tmpGPSIdDT.Rows.Count > 0 Then
                For i = 0 To tmpGPSIdDT.Rows.Count - 1
                    focusGPSIDTmp = focusGPSIDTmp & tmpGPSIdDT.Rows(i)("GPSID") & ";"
                Next
            End If
        End If
    End Sub

End Module
