' Merges one recorded GPS track into the stored track history, working out how it overlaps
' existing history entries and queuing the resulting SQL as one batch. SaveSingleTrack reads the
' track's first and last logged times and first and last valid fix times from TrackDataList. It
' then walks the module-level cover arrays (coverStartRecTime, coverStartTime, coverEndTime,
' coverEndRecTime, coverGPSID, coverOverwrite, updated), which describe the overlapping GPSHistory
' entries indexed from 0 to overlapTracks - 1. For each overlap it either trims, splits, widens or
' deletes the old entry, or fits the new track around it, depending on coverOverwrite and on where
' the two time ranges meet. The batch touches GPSHistory, GPSTemp and the per-year GPSData tables,
' and the GPSIDs of touched or inserted history rows are appended to focusGPSIDTmp.
Imports System.IO, ICSharpCode.SharpZipLib.Zip, System.Text, System.Data.SQLite
Imports System.Drawing.Imaging, Microsoft.WindowsAPICodePack.Shell, Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.Security.Cryptography, iDiary4D.PasswordWallet, System.ComponentModel, System.Threading
Imports System.Math
Partial Module ModulePTR
    ''' <summary>
    ''' i indexes TrackDataList. The method reads the cover arrays, overlapTracks, onlyValid and
    ''' focusGPSIDTmp without setting them first, so they must be filled before the call. It changes
    ''' the cover arrays and updated() in place as it walks them.
    ''' </summary>
    Public Sub SaveSingleTrack(ByVal i As Integer)
        ' ZoneOffset is replaced below by the offset in effect at the first valid fix, so every
        ' GPSHistory row inserted by this call carries that one offset.
        Dim ZoneOffset As Double = CurrentTimeZone
        Dim TZstdName As String = Module1.TZstdName(CurrentTimeZoneName)
        Dim executeStr As String
        Dim GPSTable As New DataTable
        Dim GPSIDtable As New DataTable
        ' newSection marks that the new track, or the part of it left after trimming, needs its
        ' own GPSHistory row; that row is written once, after the overlap loop.
        Dim newSection As Boolean = False
        ' resultStr gathers the statements of the batch. Nothing in it reaches the database until
        ' the single execute at the end, although the SELECTs on GPSData and GPSTemp used to
        ' decide what to keep run at once.
        Dim resultStr As String
        ' selectGPSID grows into one SELECT with an OR term per inserted GPSHistory row, matching
        ' on the StartTime value each insert used, so the new GPSIDs can be read back after the
        ' batch runs.
        Dim selectGPSID As String = ""
        ' The overlap loop starts from sectionIdx, which is 0 on entry.
        Dim sectionIdx As Integer = 0
        ' updateRecordTime records that a cover entry's start times were moved in memory and still
        ' need an UPDATE on its GPSHistory row; each branch that writes that UPDATE clears it.
        Dim updateRecordTime As Boolean = False
        Dim k As Integer = 0

        ' Four log times frame the track: startLogTime and endLogTime span every logged point, and
        ' startValidLogTime and endValidLogTime span the points with a valid fix. In GPSHistory
        ' the Rec columns take the logged span and StartTime/EndTime take the fixed span.
        Dim startValidLogTime As Date
        Dim endValidLogTime As Date
        Dim startLogTime As Date
        Dim endLogTime As Date
        Dim sp As Integer
        ' startValidTrackTime and endValidTrackTime become the StartRecTime and StartTime of the
        ' new track's own row; the loop may move both forward past an existing entry.
        Dim startValidTrackTime As Date
        Dim endValidTrackTime As Date
        ' A track with no valid fix at either end is skipped entirely: no SQL is built and
        ' focusGPSIDTmp is left as it was.
        If TrackDataList(i).FirstValidLogData Is Nothing Then
            Exit Sub
        ElseIf TrackDataList(i).LastValidLogData Is Nothing Then
            Exit Sub
        Else

            startValidLogTime = TrackDataList(i).FirstValidLogData.CorrectionTime
            endValidLogTime = TrackDataList(i).LastValidLogData.CorrectionTime
            startLogTime = TrackDataList(i).FirstLogData.CorrectionTime
            endLogTime = TrackDataList(i).LastLogData.CorrectionTime
            ' The offset is looked up with the standard zone name at the first valid fix time, not
            ' at the first logged point.
            ZoneOffset = TZoffset_utc(TZstdName, startValidLogTime)
            resultStr = ""
            ' By default the new row's StartRecTime is the first logged point and its StartTime is
            ' the first valid fix. For example, these are 09:58 and 10:00 when points were logged
            ' for two minutes before a fix came in.
            startValidTrackTime = startLogTime
            endValidTrackTime = startValidLogTime
            ' With onlyValid, the points logged before the first fix and after the last fix are
            ' removed from GPSTemp. The logged span is also narrowed to the fixed span, so the new
            ' track's Rec and fix times match at both ends.
            If onlyValid Then
                startLogTime = TrackDataList(i).FirstLogData.CorrectionTime
                endLogTime = TrackDataList(i).LastLogData.CorrectionTime
                ' Both deleted ranges stop short of the valid span, so the first and last valid
                ' points themselves stay in GPSTemp.
                resultStr = resultStr + "delete from GPSTemp where (GPSTime >= '" + startLogTime.ToString("s") + "' and GPSTime < '" + startValidLogTime.ToString("s") + "') or (GPSTime > '" + endValidLogTime.ToString("s") + "' and GPSTime <= '" + endLogTime.ToString("s") + "');" & vbCrLf
                ' From here startLogTime and endLogTime hold the fixed span, so every later range
                ' and insert works on it.
                startLogTime = startValidLogTime
                endLogTime = endValidLogTime
                startValidTrackTime = startLogTime
            End If
            ''''''''''''''''''''''Find Dup Data
            If overlapTracks = 0 Or sectionIdx = overlapTracks Then
                ' With no overlapping history entries, the whole track goes into one new row.
                newSection = True
            Else

                ' Each cover entry k is compared with the new track. Branches that leave part of
                ' the track for a later entry fall through to Next; the others end the loop with
                ' Exit For.
                For k = sectionIdx To overlapTracks - 1
                    Select Case startValidTrackTime
                        ' A track starting after entry k's recording end has not reached k. The
                        ' loop moves on to the next entry, or, when k is the last, the track
                        ' becomes a new row.
                        Case Is > coverEndRecTime(k)
                            If k < overlapTracks - 1 Then
                                Continue For
                            Else
                                newSection = True
                                Exit For
                            End If
                        Case Else
                            ' Here the track starts no later than k's recording end. If it also
                            ' ends before k's recording start, the two do not touch and the track
                            ' becomes its own row.
                            If endLogTime < coverStartRecTime(k) Then
                                newSection = True
                                Exit For
                            End If
                            ' sp encodes the overlap. The tens digit places the track's start
                            ' against k: 1 at or before StartRecTime, 2 up to StartTime, 3 up to
                            ' EndTime, 4 up to EndRecTime. The units digit places its end: 1
                            ' before StartTime, 2 before EndTime, 3 before EndRecTime, 4 at or
                            ' after EndRecTime. For k at 10:00/10:05/11:00/11:10 and a track from
                            ' 10:30 to 11:20, the start lands in band 3 and the end in band 4,
                            ' giving sp = 34.
                            Select Case startValidTrackTime
                                Case Is <= coverStartRecTime(k)
                                    Select Case endLogTime
                                        Case Is < coverStartTime(k)
                                            sp = 11
                                        Case Is < coverEndTime(k)
                                            sp = 12
                                        Case Is < coverEndRecTime(k)
                                            sp = 13
                                        Case Is >= coverEndRecTime(k)
                                            sp = 14
                                    End Select
                                Case Is <= coverStartTime(k)
                                    Select Case endLogTime
                                        Case Is < coverStartTime(k)
                                            sp = 21
                                        Case Is < coverEndTime(k)
                                            sp = 22
                                        Case Is < coverEndRecTime(k)
                                            sp = 23
                                        Case Else
                                            sp = 24
                                    End Select
                                Case Is <= coverEndTime(k)
                                    Select Case endLogTime
                                        Case Is < coverEndTime(k)
                                            sp = 32
                                        Case Is < coverEndRecTime(k)
                                            sp = 33
                                        Case Else
                                            sp = 34
                                    End Select
                                ' A start inside k's trailing unfixed span can only give 43 or 44,
                                ' and both mark k as passed.
                                Case Is <= coverEndRecTime(k)
                                    If endLogTime < coverEndRecTime(k) Then
                                        sp = 43
                                        sectionIdx = k + 1
                                    Else
                                        sp = 44
                                        sectionIdx = k + 1
                                    End If
                                Case Else
                                    Continue For
                            End Select
                            ' When coverOverwrite(k) is True, the new track replaces the
                            ' overlapped part of entry k, so k is trimmed, split or removed around
                            ' it. When it is False, k is kept and only the parts of the new track
                            ' outside k's recording span are saved.
                            If coverOverwrite(k) Then
                                ' With onlyValid, a track lying inside k's fixed span (sp 32) adds
                                ' nothing: entry k keeps its row, and the loop ends without
                                ' setting newSection.
                                If onlyValid And sp = 32 Then
                                    sectionIdx = k + 1
                                    If k < overlapTracks - 1 Then
                                        ' Consecutive cover entries with the same coverGPSID refer
                                        ' to one GPSHistory row, so k's updated flag and start
                                        ' times are copied forward to keep both entries in step.
                                        If coverGPSID(k) = coverGPSID(k + 1) Then
                                            updated(k + 1) = updated(k)
                                            coverStartRecTime(k + 1) = coverStartRecTime(k)
                                            coverStartTime(k + 1) = coverStartTime(k)
                                            updateRecordTime = True
                                            Exit For
                                        End If
                                    End If

                                    ' updated(k) True means k's GPSHistory row was already
                                    ' rewritten for another piece, so this piece is inserted as a
                                    ' fresh row. Otherwise the existing row is updated only if its
                                    ' start times moved.
                                    If updated(k) Then
                                        resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + coverStartRecTime(k).ToString("s") + "','" + coverEndRecTime(k).ToString("s") + "','" + coverStartTime(k).ToString("s") + "','" + coverEndTime(k).ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                        If selectGPSID = "" Then
                                            selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                        Else
                                            selectGPSID = selectGPSID & " or StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                        End If

                                    ElseIf updateRecordTime Then
                                        resultStr = resultStr + "update GPSHistory set StartRecTime = '" + coverStartRecTime(k).ToString("s") + "', StartTime = '" + coverStartTime(k).ToString("s") + "' where GPSID=" + coverGPSID(k) + "; "
                                        updateRecordTime = False
                                    End If
                                    ' focusGPSIDTmp collects GPSIDs each followed by ';', the same
                                    ' form the read-back at the end appends.
                                    focusGPSIDTmp = focusGPSIDTmp & coverGPSID(k) & ";"
                                    Exit For
                                ElseIf onlyValid And (sp = 21 Or sp = 22 Or sp = 23 Or sp = 33 Or sp = 43) Then
                                    ' The new StartTime is endValidTrackTime, which under
                                    ' onlyValid is the track's first valid fix unless an earlier
                                    ' pass of the loop moved it.
                                    If startValidTrackTime < coverStartTime(k) Then
                                        coverStartTime(k) = endValidTrackTime
                                        updateRecordTime = True
                                    End If
                                    If endLogTime > coverEndTime(k) Then
                                        coverEndTime(k) = endLogTime
                                        updateRecordTime = True
                                    End If

                                    ' Only StartTime and EndTime are rewritten here; the Rec
                                    ' columns of k's row keep their values.
                                    resultStr = resultStr + "update GPSHistory set StartTime = '" + coverStartTime(k).ToString("s") + "', EndTime = '" + coverEndTime(k).ToString("s") + "' where GPSID=" + coverGPSID(k) + "; "
                                    focusGPSIDTmp = focusGPSIDTmp & coverGPSID(k) & ";"
                                    updateRecordTime = False
                                    If k < overlapTracks - 1 Then
                                        If coverGPSID(k) = coverGPSID(k + 1) Then
                                            updated(k + 1) = updated(k)
                                            coverStartTime(k + 1) = coverStartTime(k)
                                            coverEndTime(k + 1) = coverEndTime(k)
                                        End If
                                        sectionIdx = k + 1
                                    End If
                                    Exit For
                                ElseIf sp = 21 Or sp = 22 Or sp = 23 Or sp = 24 Or sp = 32 Or sp = 33 Or sp = 34 Or sp = 43 Or sp = 44 Then
                                    ' GPSData tables are split by year and named from the first
                                    ' four characters of the sortable "s" format. When the two
                                    ' ends of the range fall in different years, the same query is
                                    ' repeated on the second year's table and joined with Union
                                    ' All.
                                    Dim frontTrackYr As String = coverStartRecTime(k).ToString("s").Substring(0, 4)
                                    Dim secTrackYr As String = startValidTrackTime.ToString("s").Substring(0, 4)
                                    executeStr = "Select * from GPSData" + frontTrackYr + " where GPSTime >= '" + coverStartRecTime(k).ToString("s") + "' and GPSTime < '" + startValidTrackTime.ToString("s") + "'"
                                    If frontTrackYr <> secTrackYr Then executeStr = executeStr + " Union All " + executeStr.Replace("GPSData" + frontTrackYr, "GPSData" + secTrackYr)
                                    ' Descending order puts the newest front point in row 0, which
                                    ' becomes the piece's EndRecTime; the scan below finds the
                                    ' newest point with both X and Y for its EndTime.
                                    executeStr = executeStr + " order by GPSTime desc"

                                    ' UDB_ExecuteSQL runs this SELECT straight away and its rows
                                    ' are used at once, while the statements queued in resultStr
                                    ' have not run yet.
                                    GPSTable = UDB_ExecuteSQL(executeStr)
                                    If GPSTable.Rows.Count > 0 Then
                                        Dim rowIdx As Integer
                                        ' When no row has both X and Y, the loop runs to
                                        ' completion and leaves rowIdx equal to Rows.Count, which
                                        ' the test below uses as the no-fix signal.
                                        For rowIdx = 0 To GPSTable.Rows.Count - 1
                                            If Not GPSTable.Rows(rowIdx)("X") Is DBNull.Value And Not GPSTable.Rows(rowIdx)("Y") Is DBNull.Value Then Exit For
                                        Next
                                        If rowIdx < GPSTable.Rows.Count Then
                                            ' Row 0 gives EndRecTime and row rowIdx gives EndTime.
                                            ' For example, front points at 10:20, 10:25 and 10:29
                                            ' where only 10:25 has X and Y give EndRecTime 10:29
                                            ' and EndTime 10:25.
                                            If updated(k) Then
                                                resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + coverStartRecTime(k).ToString("s") + "','" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "','" + coverStartTime(k).ToString("s") + "','" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                                If selectGPSID = "" Then
                                                    selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                                Else
                                                    selectGPSID = selectGPSID & " or StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                                End If

                                            Else
                                                ' The first piece of k reuses k's own row.
                                                ' updated(k) is then set and copied to k+1 when it
                                                ' shares the GPSID, so later pieces of that row are
                                                ' inserted as new rows.
                                                resultStr = resultStr + "update GPSHistory set StartRecTime = '" + coverStartRecTime(k).ToString("s") + "', Starttime = '" + coverStartTime(k).ToString("s") + "', EndTime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "', EndRectime = '" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "' where GPSID=" + coverGPSID(k) + "; "
                                                focusGPSIDTmp = focusGPSIDTmp & coverGPSID(k) & ";"
                                                updateRecordTime = False
                                                updated(k) = True
                                                If k < overlapTracks - 1 Then
                                                    If coverGPSID(k) = coverGPSID(k + 1) Then
                                                        updated(k + 1) = updated(k)
                                                    End If
                                                End If
                                            End If

                                        Else
                                            ' A front with points but no fix is discarded: its
                                            ' GPSData rows are deleted from the start of k's
                                            ' recording to the newest front point.
                                            frontTrackYr = coverStartRecTime(k).ToString("s").Substring(0, 4)
                                            secTrackYr = CDate(GPSTable.Rows(0)("GPSTime")).ToString("s").Substring(0, 4)
                                            ' BETWEEN includes both ends, so the newest front
                                            ' point itself is removed too.
                                            resultStr = resultStr + "delete from GPSData" + frontTrackYr + " where GPSTime between '" + coverStartRecTime(k).ToString("s") + "' and '" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "'; "
                                            If frontTrackYr <> secTrackYr Then resultStr = resultStr + "delete from GPSData" + secTrackYr + " where GPSTime between '" + coverStartRecTime(k).ToString("s") + "' and '" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "'; "
                                            ' For sp 23, 24 and 34, k's history row is deleted
                                            ' outright. For the other codes, k's recording start
                                            ' moves to where the track ends, and its StartTime is
                                            ' raised to that point if it was earlier.
                                            If sp = 23 Or sp = 24 Or sp = 34 Then
                                                resultStr = resultStr + "delete from GPSHistory where GPSID = " + coverGPSID(k) + "; "
                                            Else
                                                coverStartRecTime(k) = endLogTime
                                                If coverStartTime(k) < endLogTime Then coverStartTime(k) = endLogTime
                                            End If

                                        End If
                                    End If
                                End If
                                ' When the track ends before k's recording end, it gets its own
                                ' row (newSection), and the part of k after the track's end is
                                ' kept as a separate piece.
                                If sp = 11 Or sp = 12 Or sp = 13 Or sp = 21 Or sp = 22 Or sp = 23 Or sp = 32 Or sp = 33 Or sp = 43 Then
                                    newSection = True
                                    Dim frontTrackYr As String = endLogTime.ToString("s").Substring(0, 4)
                                    Dim secTrackYr As String = coverEndRecTime(k).ToString("s").Substring(0, 4)
                                    ' Ascending order puts the earliest tail point in row 0 (the
                                    ' piece's StartRecTime); the scan finds the earliest fixed
                                    ' point (its StartTime).
                                    executeStr = "Select * from GPSData" + frontTrackYr + " where GPSTime > '" + endLogTime.ToString("s") + "' and GPSTime <= '" + coverEndRecTime(k).ToString("s") + "'"
                                    If frontTrackYr <> secTrackYr Then executeStr = executeStr + " Union All " + executeStr.Replace("GPSData" + frontTrackYr, "GPSData" + secTrackYr)
                                    executeStr = executeStr + " order by GPSTime"

                                    GPSTable = UDB_ExecuteSQL(executeStr)
                                    If GPSTable.Rows.Count > 0 Then
                                        Dim rowIdx As Integer
                                        For rowIdx = 0 To GPSTable.Rows.Count - 1
                                            If Not GPSTable.Rows(rowIdx)("X") Is DBNull.Value And Not GPSTable.Rows(rowIdx)("Y") Is DBNull.Value Then Exit For
                                        Next
                                        If rowIdx < GPSTable.Rows.Count Then
                                            If k < overlapTracks - 1 Then
                                                ' When the next cover entry shares k's EndRecTime,
                                                ' the tail start is stored on k and copied forward
                                                ' instead of being written now.
                                                If coverEndRecTime(k) <> coverEndRecTime(k + 1) Then
                                                    ' A new row is inserted for the tail if k's row was
                                                    ' already reused; otherwise k's row has its start
                                                    ' times moved to the tail.
                                                    If updated(k) Then
                                                        resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "','" + coverEndRecTime(k).ToString("s") + "','" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "','" + coverEndTime(k).ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                                        If selectGPSID = "" Then
                                                            selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "'"
                                                        Else
                                                            selectGPSID = selectGPSID & " or StartTime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "'"
                                                        End If

                                                    Else
                                                        resultStr = resultStr + "update GPSHistory set StartRecTime = '" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "', Starttime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "' where GPSID=" + coverGPSID(k) + "; "
                                                        focusGPSIDTmp = focusGPSIDTmp & coverGPSID(k) & ";"
                                                        updateRecordTime = False

                                                        updated(k) = True
                                                        If coverGPSID(k) = coverGPSID(k + 1) Then
                                                            updated(k + 1) = updated(k)
                                                        End If

                                                    End If

                                                    If k < overlapTracks - 1 Then
                                                        If coverGPSID(k) = coverGPSID(k + 1) Then
                                                            updated(k + 1) = updated(k)
                                                        End If
                                                    End If
                                                    sectionIdx = k + 1
                                                Else
                                                    ' Only the in-memory cover values change here, and
                                                    ' updateRecordTime marks them as not yet written.
                                                    coverStartRecTime(k) = GPSTable.Rows(0)("GPSTime")
                                                    coverStartTime(k) = GPSTable.Rows(rowIdx)("GPSTime")
                                                    updateRecordTime = True
                                                    If k < overlapTracks - 1 Then
                                                        sectionIdx = k + 1
                                                        If coverGPSID(k) = coverGPSID(k + 1) Then
                                                            updated(k + 1) = updated(k)
                                                            coverStartRecTime(k + 1) = coverStartRecTime(k)
                                                            coverStartTime(k + 1) = coverStartTime(k)
                                                        End If
                                                    End If
                                                End If
                                            Else

                                                ' When k is the last cover entry, the tail piece is
                                                ' inserted, or k's row is updated, in the same way
                                                ' but without the shared-record check.
                                                If updated(k) Then
                                                    resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "','" + coverEndRecTime(k).ToString("s") + "','" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "','" + coverEndTime(k).ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                                    If selectGPSID = "" Then
                                                        selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "'"
                                                    Else
                                                        selectGPSID = selectGPSID & " or StartTime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "'"
                                                    End If

                                                Else
                                                    resultStr = resultStr + "update GPSHistory set StartRecTime = '" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "', Starttime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "' where GPSID=" + coverGPSID(k) + "; "
                                                    focusGPSIDTmp = focusGPSIDTmp & coverGPSID(k) & ";"
                                                    updateRecordTime = False
                                                    updated(k) = True
                                                End If
                                            End If
                                        Else
                                            ' A tail with points but no fix is discarded. k now
                                            ' ends where the track ends, the unfixed tail points
                                            ' are deleted from GPSData, and k's row is deleted
                                            ' unless it was already reused for another piece.
                                            coverEndRecTime(k) = endLogTime
                                            coverEndTime(k) = endValidLogTime
                                            updateRecordTime = True
                                            frontTrackYr = coverEndRecTime(k).ToString("s").Substring(0, 4)
                                            secTrackYr = CDate(GPSTable.Rows(GPSTable.Rows.Count - 1)("GPSTime")).ToString("s").Substring(0, 4)
                                            resultStr = resultStr + "delete from GPSData" + frontTrackYr + " where GPSTime between '" + coverEndRecTime(k).ToString("s") + "' and '" + CDate(GPSTable.Rows(GPSTable.Rows.Count - 1)("GPSTime")).ToString("s") + "'; "
                                            If frontTrackYr <> secTrackYr Then resultStr = resultStr + "delete from GPSData" + secTrackYr + " where GPSTime between '" + coverEndRecTime(k).ToString("s") + "' and '" + CDate(GPSTable.Rows(GPSTable.Rows.Count - 1)("GPSTime")).ToString("s") + "'; "
                                            If Not updated(k) Then resultStr = resultStr + "delete from GPSHistory where GPSID = " + coverGPSID(k) + "; "
                                            If k < overlapTracks - 1 Then
                                                sectionIdx = k + 1
                                                If coverGPSID(k) = coverGPSID(k + 1) Then
                                                    updated(k + 1) = updated(k)
                                                    coverEndRecTime(k + 1) = coverEndRecTime(k)
                                                    coverEndTime(k + 1) = coverEndTime(k)
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' With no points after the track, k has no tail, and its
                                        ' row is removed unless it was already reused.
                                        If Not updated(k) Then resultStr = resultStr + "delete from GPSHistory where GPSID = " + coverGPSID(k) + "; "
                                        sectionIdx = k + 1
                                    End If
                                    Exit For
                                ElseIf sp = 24 Or sp = 14 Then  'Overwrite 
                                    resultStr = resultStr + "delete from GPSHistory where GPSID = " + coverGPSID(k) + "; "
                                    If k = overlapTracks - 1 Then
                                        newSection = True
                                    Else
                                        sectionIdx = k + 1
                                    End If
                                End If
                                ' sp 34 and 44 only had k's front trimmed above. The track then
                                ' becomes a new row if k is the last entry; otherwise it is
                                ' compared with the next entry.
                                If sp = 34 Or sp = 44 Then 'Overwrite 
                                    If k = overlapTracks - 1 Then
                                        newSection = True
                                    Else
                                        sectionIdx = k + 1
                                    End If
                                End If
                            Else
                                ' Without overwrite, a track starting at or before k's recording
                                ' start keeps only its own points before k, read from GPSTemp. The
                                ' newest of them becomes EndRecTime, and the newest fixed one
                                ' EndTime, of a new row.
                                If sp = 11 Or sp = 12 Or sp = 13 Or sp = 14 Then
                                    executeStr = "Select * from GPSTemp where GPSTime >= '" + startValidTrackTime.ToString("s") + "' and GPSTime < '" + coverStartRecTime(k).ToString("s") + "' order by GPSTime desc"
                                    GPSTable = UDB_ExecuteSQL(executeStr)
                                    If GPSTable.Rows.Count > 0 Then
                                        Dim rowIdx As Integer
                                        For rowIdx = 0 To GPSTable.Rows.Count - 1
                                            If Not GPSTable.Rows(rowIdx)("X") Is DBNull.Value And Not GPSTable.Rows(rowIdx)("Y") Is DBNull.Value Then
                                                resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + startValidTrackTime.ToString("s") + "','" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "','" + endValidTrackTime.ToString("s") + "','" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                                If selectGPSID = "" Then
                                                    selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + endValidTrackTime.ToString("s") + "'"
                                                Else
                                                    selectGPSID = selectGPSID & " or StartTime = '" + endValidTrackTime.ToString("s") + "'"
                                                End If

                                                Exit For
                                            End If
                                        Next
                                        ' The For loop leaves rowIdx at Rows.Count when no point
                                        ' before k had a fix. In that case only the track's
                                        ' leading unfixed points are removed from GPSTemp, and no
                                        ' head row is made.
                                        If rowIdx = GPSTable.Rows.Count Then 'update record time for this track if all record skip
                                            resultStr = resultStr + "delete from GPSTemp where GPSTime >= '" + startLogTime.ToString("s") + "' and GPSTime < '" + startValidLogTime.ToString("s") + "';" & vbCrLf
                                        End If


                                    End If
                                    sectionIdx = k + 1
                                    ' update record time for this track
                                    If k < overlapTracks - 1 Then
                                        ' When k shares its EndRecTime with the next entry, k's
                                        ' row is left to that entry.
                                        If coverEndRecTime(k) = coverEndRecTime(k + 1) Then
                                            Exit For
                                        End If
                                    End If


                                    ' For sp 11, 12 and 13 the track ends inside k, so only k's
                                    ' row is brought up to date and the loop ends. sp 14 also runs
                                    ' past k and goes on to the tail handling below.
                                    If sp <> 14 Then
                                        If updated(k) Then
                                            resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + coverStartRecTime(k).ToString("s") + "','" + coverEndRecTime(k).ToString("s") + "','" + coverStartTime(k).ToString("s") + "','" + coverEndTime(k).ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "

                                            If selectGPSID = "" Then
                                                selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                            Else
                                                selectGPSID = selectGPSID & " or StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                            End If

                                        ElseIf updateRecordTime Then
                                            resultStr = resultStr + "update GPSHistory set StartRecTime = '" + coverStartRecTime(k).ToString("s") + "', Starttime = '" + coverStartTime(k).ToString("s") + "' where GPSID=" + coverGPSID(k) + "; "
                                            focusGPSIDTmp = focusGPSIDTmp & coverGPSID(k) & ";"
                                            updateRecordTime = False
                                        End If
                                        Exit For
                                    End If
                                End If
                                ' Without overwrite, a track that starts after k's recording start
                                ' and ends before its recording end adds nothing. k keeps its
                                ' data, only its row is written back if needed, and newSection
                                ' stays False.
                                If sp = 21 Or sp = 22 Or sp = 23 Or sp = 32 Or sp = 33 Or sp = 43 Then   'Overwrite

                                    If k < overlapTracks - 1 Then
                                        sectionIdx = k + 1
                                        If coverGPSID(k) = coverGPSID(k + 1) Then
                                            updated(k + 1) = updated(k)
                                            coverStartRecTime(k + 1) = coverStartRecTime(k)
                                            coverStartTime(k + 1) = coverStartTime(k)
                                            Exit For
                                        End If

                                        ' When the next entry shares k's recording end, k's row is
                                        ' left to that entry.
                                        If coverEndRecTime(k) = coverEndRecTime(k + 1) Then Exit For
                                    End If
                                    'update overwrite track
                                    If updated(k) Then
                                        resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + coverStartRecTime(k).ToString("s") + "','" + coverEndRecTime(k).ToString("s") + "','" + coverStartTime(k).ToString("s") + "','" + coverEndTime(k).ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                        If selectGPSID = "" Then
                                            selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                        Else
                                            selectGPSID = selectGPSID & " or StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                        End If

                                    ElseIf updateRecordTime Then
                                        resultStr = resultStr + "update GPSHistory set StartRecTime = '" + coverStartRecTime(k).ToString("s") + "', Starttime = '" + coverStartTime(k).ToString("s") + "' where GPSID=" + coverGPSID(k) + "; "
                                        focusGPSIDTmp = focusGPSIDTmp & coverGPSID(k) & ";"
                                        updateRecordTime = False
                                    End If
                                    Exit For
                                ElseIf sp = 14 Or sp = 24 Or sp = 34 Or sp = 44 Then 'Same Recording Time
                                    If updated(k) Then
                                        resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + coverStartRecTime(k).ToString("s") + "','" + coverEndRecTime(k).ToString("s") + "','" + coverStartTime(k).ToString("s") + "','" + coverEndTime(k).ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                        If selectGPSID = "" Then
                                            selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                        Else
                                            selectGPSID = selectGPSID & " or StartTime = '" + coverStartTime(k).ToString("s") + "'"
                                        End If

                                    ElseIf updateRecordTime Then
                                        resultStr = resultStr + "update GPSHistory set StartRecTime = '" + coverStartRecTime(k).ToString("s") + "', Starttime = '" + coverStartTime(k).ToString("s") + "' where GPSID=" + coverGPSID(k) + "; "
                                        focusGPSIDTmp = focusGPSIDTmp & coverGPSID(k) & ";"
                                        updateRecordTime = False
                                    End If

                                    ' The points after the saved recording end are checked for a
                                    ' fix in time order. If none of them has X and Y, the tail
                                    ' gets no entry.
                                    executeStr = "Select * from GPSTemp where GPSTime > '" + coverEndRecTime(k).ToString("s") + "' and GPSTime <= '" + endLogTime.ToString("s") + "' order by GPSTime"
                                    GPSTable = UDB_ExecuteSQL(executeStr)
                                    If GPSTable.Rows.Count > 0 Then
                                        Dim rowIdx As Integer
                                        For rowIdx = 0 To GPSTable.Rows.Count - 1
                                            If Not GPSTable.Rows(rowIdx)("X") Is DBNull.Value And Not GPSTable.Rows(rowIdx)("Y") Is DBNull.Value Then

                                                ' For the last cover entry, the tail becomes a row
                                                ' directly. With onlyValid its StartRecTime is the
                                                ' first fixed tail point; otherwise it is the first
                                                ' tail point, with EndRecTime taken from
                                                ' endValidLogTime rather than endLogTime.
                                                If k = overlapTracks - 1 Then
                                                    If onlyValid Then
                                                        resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "','" + endLogTime.ToString("s") + "','" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "','" + endValidLogTime.ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                                    Else
                                                        resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "','" + endValidLogTime.ToString("s") + "','" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "','" + endValidLogTime.ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                                                    End If

                                                    If selectGPSID = "" Then
                                                        selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "'"
                                                    Else
                                                        selectGPSID = selectGPSID & " or StartTime = '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "'"
                                                    End If

                                                Else
                                                    ' With more entries ahead, the tail is not written
                                                    ' yet. The track's start values move to the tail, so
                                                    ' the next entry is compared with only this
                                                    ' remainder. Under onlyValid the unfixed points
                                                    ' before the tail's first fix are dropped from
                                                    ' GPSTemp.
                                                    If onlyValid Then
                                                        'key start
                                                        startValidTrackTime = GPSTable.Rows(rowIdx)("GPSTime")
                                                        If rowIdx > 0 Then
                                                            resultStr = resultStr + "delete from GPSTemp where GPSTime >= '" + CDate(GPSTable.Rows(0)("GPSTime")).ToString("s") + "' and GPSTime < '" + CDate(GPSTable.Rows(rowIdx)("GPSTime")).ToString("s") + "';" & vbCrLf
                                                        End If
                                                    Else
                                                        startValidTrackTime = GPSTable.Rows(0)("GPSTime")
                                                    End If

                                                    endValidTrackTime = GPSTable.Rows(rowIdx)("GPSTime")
                                                    sectionIdx = k + 1
                                                End If
                                                ' This Exit For leaves only the row scan; the
                                                ' overlap loop carries on with the next entry.
                                                Exit For
                                            End If
                                        Next
                                        ' Points logged after the last valid fix are dropped from
                                        ' GPSTemp, and endLogTime is cut to that fix, so any later
                                        ' row for this track ends its recording at the last fix.
                                        resultStr = resultStr + "delete from GPSTemp where GPSTime > '" + endValidLogTime.ToString("s") + "' and GPSTime <= '" + endLogTime.ToString("s") + "';" & vbCrLf
                                        endLogTime = endValidLogTime
                                    Else
                                        ' No points of the track lie after k, so nothing is left
                                        ' to place.
                                        sectionIdx = k + 1
                                        Exit For
                                    End If
                                End If
                            End If
                    End Select
                Next

            End If
            ' This is the track's own row: StartRecTime from startValidTrackTime, EndRecTime from
            ' endLogTime, StartTime from endValidTrackTime and EndTime from endValidLogTime, all
            ' as left by the loop. With onlyValid and no overlap, the Rec pair and the fixed pair
            ' match at each end.
            If newSection Then
                resultStr = resultStr + "insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) values ('" + startValidTrackTime.ToString("s") + "','" + endLogTime.ToString("s") + "','" + endValidTrackTime.ToString("s") + "','" + endValidLogTime.ToString("s") + "'," & ZoneOffset & ",'" + CurrentTimeZoneName + "','" + TZstdName & "',0); "
                If selectGPSID = "" Then
                    selectGPSID = "Select GPSID from GPSHistory Where StartTime = '" + endValidTrackTime.ToString("s") + "'"
                Else
                    selectGPSID = selectGPSID & " or StartTime = '" + endValidTrackTime.ToString("s") + "'"
                End If

                newSection = False
            End If

            ' The whole batch runs in one UDB_ExecuteSQL call. The StartTime SELECT then reads
            ' back the GPSIDs of the inserted rows and adds them to focusGPSIDTmp.
            If resultStr <> "" Then
                UDB_ExecuteSQL(resultStr)
                GPSIDtable = UDB_ExecuteSQL(selectGPSID)
                If GPSIDtable.Rows.Count > 0 Then
                    ' The parameter i is reused here as the row counter; TrackDataList is not read
                    ' after this point.
                    For i = 0 To GPSIDtable.Rows.Count - 1
                        focusGPSIDTmp = focusGPSIDTmp & GPSIDtable.Rows(i)("GPSID") & ";"
                    Next
                End If
            End If
        End If
    End Sub

End Module
