' Reads a comma-separated GPS log in code page 950, turns each line into a log record and cuts the
' records into track sections. Sections are cut first at pause/exit markers and then at start/end
' markers, and only sections with a valid point are kept. For each kept section it queries the
' GPSHistory table for stored recordings whose time range overlaps. It collects the overlaps in
' module-level parallel arrays (overlap*, cover*, updated, coverGPSID) and then asks the user
' whether to overwrite. CheckGPSData drives the whole flow and calls MakeNewLogData,
' MakeSectionByPX and MakeSectionBySE in that order. OverWrite later reads the cover arrays that
' CheckGPSData filled.
Imports System.IO
Imports System.Data.SQLite
Imports System.Math
Imports System.Text
Partial Module ModulePTR
    
    ''' <summary>
    ''' Returns -1 when the file yields no records, 99 when no section has a valid point or nothing
    ''' overlaps, and otherwise 0, 1 or 2 for the Yes, No or other answer in the overlay dialog.
    ''' </summary>
    Public Function CheckGPSData(ByVal File As String) As Integer
        Dim tt As Double = CurrentTimeZone
        Dim Data As New PLRS_TrackData

        ' Code page 950 is needed so that the Chinese signal markers in field 10 match the
        ' literals tested in MakeNewLogData.
        Dim SR As StreamReader = New StreamReader(File, System.Text.Encoding.GetEncoding(950))
        Dim str As String
        ' onlyValid is forced off unless DoAll is 1, and is left as it is otherwise.
        If DoAll <> 1 Then
            onlyValid = False
        End If
        Dim cnt As Integer = 0
        While SR.EndOfStream <> True
            str = SR.ReadLine()
            Dim s() As String = str.Split(",")
            If s.Length > 7 Then
                ' When a line has more than seven fields, a real first field and a "-" satellite
                ' count, the count is replaced with 13, so Integer.TryParse in MakeNewLogData
                ' reads a number instead of falling back to 0.
                If s(0) <> "-" And s(6) = "-" Then s(6) = "13"
            End If
            ' Each line adds a record, even a blank or malformed one, because MakeNewLogData fills
            ' unparsable fields with defaults instead of rejecting the line.
            Data.AddLogData(MakeNewLogData(s))
        End While

        SR.Close()
        If Data.Count = 0 Then
            Return -1
        End If

        ' LogDataList receives the pause/exit sections, while TrackDataList is rebuilt from their
        ' start/end subdivisions.
        Dim list As List(Of PLRS_TrackData) = MakeSectionByPX(Data)
        LogDataList.AddRange(list)
        Dim rst As New List(Of PLRS_TrackData)
        Dim x As Integer
        For x = 0 To list.Count - 1
            rst.AddRange(MakeSectionBySE(list(x)))
        Next
        TrackDataList = Nothing
        TrackDataList = New List(Of PLRS_TrackData)
        For Each tr As PLRS_TrackData In rst
            ' Sections without any valid point are dropped here, so an empty TrackDataList means
            ' nothing usable was recorded.
            If tr.FirstValidLogData Is Nothing = False Then
                TrackDataList.Add(tr)
            End If
        Next

        If TrackDataList.Count = 0 Then
            Return 99
        End If
        PreProcessing()

        Dim overlapmessage As String = ""
        Dim overlabStartTime As String = ""
        ' overlapTracks counts matching history rows, not sections, so one section overlapping
        ' three stored recordings adds 3.
        overlapTracks = 0
        For s = 0 To TrackDataList.Count - 1
            If TrackDataList(s).FirstValidLogData Is Nothing = True Then Continue For
            If TrackDataList(s).LastValidLogData Is Nothing = True Then Continue For
            Dim validStartTime As DateTime = TrackDataList(s).FirstValidLogData.CorrectionTime
            Dim validEndTime As DateTime = TrackDataList(s).LastValidLogData.CorrectionTime
            Dim StartTime, EndTime As DateTime
            ' A zero-tick correction time means the first record had none, so the start is
            ' extrapolated back from the first valid point by the system-clock gap. Example:
            ' system times 10:00:00 and 10:00:30 with a valid correction time of 02:00:30 give a
            ' StartTime of 02:00:00.
            If TrackDataList(s).FirstLogData.CorrectionTime.Ticks = 0 Then
                Dim n As Double = TrackDataList(s).FirstValidLogData.SystemTime.Subtract(TrackDataList(s).FirstLogData.SystemTime).TotalSeconds
                StartTime = validStartTime.AddSeconds(-n)
            Else
                StartTime = TrackDataList(s).FirstLogData.CorrectionTime
            End If
            ' The end is not extrapolated and falls back to the last valid point's correction
            ' time.
            If TrackDataList(s).LastLogData.CorrectionTime.Ticks = 0 Then
                EndTime = validEndTime
            Else
                EndTime = TrackDataList(s).LastLogData.CorrectionTime
            End If
            ' Selects history rows whose recorded range overlaps [StartTime, EndTime]: the stored
            ' start lies inside, the stored end lies inside, or the stored range encloses the
            ' section. The "s" format is sortable, so comparing the text compares the times.
            Dim stm As Object = "select * from GPSHistory where (" & "StartRecTime between '" & StartTime.ToString("s") & "' and '" & EndTime.ToString("s") & "')"
            stm = stm & " or (EndRecTime between '" & StartTime.ToString("s") & "' and '" & EndTime.ToString("s") & "')"
            stm = stm & " or (StartRecTime <= '" & StartTime.ToString("s") & "' and EndRecTime >='" & EndTime.ToString("s") & "') order by StartTime"
            Dim dt As DataTable = UDB_ExecuteSQL(stm)
            If dt.Rows.Count > 0 Then
                For x = 0 To dt.Rows.Count - 1
                    ' Each of the parallel arrays grows by one slot per history row: ReDim (0)
                    ' makes one element and ReDim Preserve to index Length adds one. Because they
                    ' grow together, index Length-1 addresses the current row in each array.
                    If overlapStartRecTime Is Nothing = True Then
                        ReDim overlapStartRecTime(0)
                    Else
                        ReDim Preserve overlapStartRecTime(overlapStartRecTime.Length)
                    End If
                    If overlapEndRecTime Is Nothing = True Then
                        ReDim overlapEndRecTime(0)
                    Else
                        ReDim Preserve overlapEndRecTime(overlapEndRecTime.Length)
                    End If
                    If overlapStartTime Is Nothing = True Then
                        ReDim overlapStartTime(0)
                    Else
                        ReDim Preserve overlapStartTime(overlapStartTime.Length)
                    End If
                    If overlapEndTime Is Nothing = True Then
                        ReDim overlapEndTime(0)
                    Else
                        ReDim Preserve overlapEndTime(overlapEndTime.Length)
                    End If
                    If coverStartRecTime Is Nothing = True Then
                        ReDim coverStartRecTime(0)
                    Else
                        ReDim Preserve coverStartRecTime(coverStartRecTime.Length)
                    End If
                    If coverEndRecTime Is Nothing = True Then
                        ReDim coverEndRecTime(0)
                    Else
                        ReDim Preserve coverEndRecTime(coverEndRecTime.Length)
                    End If
                    If coverStartTime Is Nothing = True Then
                        ReDim coverStartTime(0)
                    Else
                        ReDim Preserve coverStartTime(coverStartTime.Length)
                    End If
                    If coverEndTime Is Nothing = True Then
                        ReDim coverEndTime(0)
                    Else
                        ReDim Preserve coverEndTime(coverEndTime.Length)
                    End If
                    If coverTimeZone Is Nothing Then
                        ReDim coverTimeZone(0)
                    Else
                        ReDim Preserve coverTimeZone(coverTimeZone.Length)
                    End If
                    If updated Is Nothing Then
                        ReDim updated(0)
                    Else
                        ReDim Preserve updated(updated.Length)
                    End If
                    If coverGPSID Is Nothing Then
                        ReDim coverGPSID(0)
                    Else
                        ReDim Preserve coverGPSID(coverGPSID.Length)
                    End If

                    ' The overlap is the intersection of the section's valid range with the row's
                    ' StartTime/EndTime. Example: valid 02:00–03:00 against a row of 02:30–04:00
                    ' gives 02:30–03:00.
                    If validStartTime <= _
                    dt.Rows(x).Item("StartTime") Then
                        overlapStartTime(overlapStartTime.Length - 1) = _
                        dt.Rows(x).Item("StartTime")
                    Else
                        overlapStartTime(overlapStartTime.Length - 1) = _
                        validStartTime
                    End If
                    If validEndTime >= _
                    dt.Rows(x).Item("EndTime") Then
                        overlapEndTime(overlapEndTime.Length - 1) = _
                        dt.Rows(x).Item("EndTime")
                    Else
                        overlapEndTime(overlapEndTime.Length - 1) = _
                        validEndTime
                    End If
                    ' The same intersection is taken on the recording ranges, using the section's
                    ' extrapolated StartTime/EndTime against StartRecTime/EndRecTime.
                    If StartTime <= _
                        dt.Rows(x).Item("StartRecTime") Then
                        overlapStartRecTime(overlapStartRecTime.Length - 1) = _
                        dt.Rows(x).Item("StartRecTime")
                    Else
                        overlapStartRecTime(overlapStartRecTime.Length - 1) = _
                        StartTime
                    End If
                    If EndTime >= _
                    dt.Rows(x).Item("EndRecTime") Then
                        overlapEndRecTime(overlapEndRecTime.Length - 1) = _
                        dt.Rows(x).Item("EndRecTime")
                    Else
                        overlapEndRecTime(overlapEndRecTime.Length - 1) = _
                        EndTime
                    End If
                    ' The cover arrays keep the stored row's own, unclipped values, so OverWrite
                    ' can later match on the stored StartTime.
                    coverStartRecTime(coverStartRecTime.Length - 1) = _
                    dt.Rows(x).Item("StartRecTime")
                    coverStartTime(coverStartTime.Length - 1) = _
                        dt.Rows(x).Item("StartTime")
                    coverEndRecTime(coverEndRecTime.Length - 1) = _
                        dt.Rows(x).Item("EndRecTime")
                    coverEndTime(coverEndTime.Length - 1) = _
                    dt.Rows(x).Item("EndTime")
                    coverTimeZone(coverTimeZone.Length - 1) = _
                    dt.Rows(x).Item("TimeZone")
                    coverGPSID(coverGPSID.Length - 1) = _
                    dt.Rows(x).Item("GPSID")
                    ' Each new cover entry starts out marked as not updated.
                    updated(updated.Length - 1) = False
                    overlapmessage = overlapmessage & _
                    Format(coverStartRecTime(coverStartRecTime.Length - 1).AddHours(CurrentTimeZone), "yyyy/MM/dd HH:mm:ss") & _
                    " ~ " & Format(coverEndRecTime(coverEndRecTime.Length - 1).AddHours(CurrentTimeZone), "yyyy/MM/dd HH:mm:ss") & vbCrLf
                    overlapTracks += 1
                Next
            End If
        Next
        ' The dialog is shown only when at least one overlapping row was recorded; the history
        ' view is refreshed first.
        If coverStartTime Is Nothing = False Then
            frm_main.showGPSHistory()
            Select Case frm_OverlayGPSDialog.ShowDialog
                Case DialogResult.Yes
                    Return 0
                Case DialogResult.No
                    Return 1
                Case Else
                    Return 2
            End Select
        Else
            Return 99
        End If

    End Function
    ''' <summary>
    ''' Maps one split line to a log record by position. Missing fields and fields that fail to
    ''' parse keep their defaults: 0 for numbers, "" for the tag and a zero-tick DateTime for times.
    ''' </summary>
    Public Function MakeNewLogData(ByVal s() As String) As PLRS_LogData
        Dim data As New PLRS_LogData
        Dim dLon As Double = 0.0
        Dim dLat As Double = 0.0
        Dim dGPST As Date
        Dim dSpeed As Double = 0.0
        Dim dDirection As Double = 0.0
        Dim iSat As Integer = 0
        Dim dSTime As DateTime
        Dim dCTime As DateTime
        Dim iDiff As Integer = 0
        Dim dAlt As Double = 0.0
        Dim sTag As String = ""
        ' Field layout: 0 longitude, 1 latitude, 2 GPS time, 3 speed, 4 direction, 6 satellites, 7
        ' system time, 8 correction time, 9 time difference, 10 signal, 11 altitude, 12 tag; field
        ' 5 is not read.
        If s.Length > 0 Then Double.TryParse(s(0), dLon)
        If s.Length > 1 Then Double.TryParse(s(1), dLat)
        If s.Length > 2 Then Date.TryParse(s(2), dGPST)
        If s.Length > 3 Then Double.TryParse(s(3), dSpeed)
        If s.Length > 4 Then Double.TryParse(s(4), dDirection)
        If s.Length > 6 Then Integer.TryParse(s(6), iSat)
        If s.Length > 7 Then Date.TryParse(s(7), dSTime)
        If s.Length > 8 Then Date.TryParse(s(8), dCTime)
        If s.Length > 9 Then Integer.TryParse(s(9), iDiff)
        If s.Length > 11 Then Double.TryParse(s(11), dAlt)
        If s.Length > 12 Then sTag = s(12)
        ' In encoded mode, a point that already looks like a plain coordinate (either value in
        ' range and not both zero) is rejected by returning an empty record. Example: 121.5/25.0
        ' returns empty, and so does 500/50, because the latitude alone is in range.
        If frm_main.ts_Encode.Checked = True Then
            If Abs(dLon) <= 180 Or Abs(dLat) <= 90 Then
                If Abs(dLon) > 0 Or Abs(dLat) > 0 Then
                    Return data
                End If
            Else
                ' The Else branch is reached only when both values are out of range. Only a "RITI"
                ' tag leads to decoding; any other tag zeroes the point.
                If sTag = "RITI" Then
                    dLon = Coord_DeCode(dLon)
                    dLat = Coord_DeCode(dLat)
                Else
                    dLon = 0
                    dLat = 0
                End If
            End If
        End If
        data.longitude = dLon
        data.latitude = dLat
        data.GPST = dGPST
        data.Speed = dSpeed
        data.Direction = dDirection
        data.SatelliteQuantity = iSat
        data.SystemTime = dSTime
        data.CorrectionTime = dCTime
        data.TimeDifferent = iDiff
        data.Tag = sTag
        ' The start-recording, stop-recording and close-program markers become PS, E and X, which
        ' the section splitters look for by letter. Other text is kept as it is, and when there
        ' are 11 or fewer fields Signal is not set here.
        If s.Length > 10 Then
            If s(10).Contains("開始記錄") Then
                data.Signal = "PS"
            ElseIf s(10).Contains("停止記錄") Then
                data.Signal = "E"
            ElseIf s(10).Contains("關閉程式") Then
                data.Signal = "X"
            Else
                data.Signal = s(10)
            End If
        End If
        data.Altitude = dAlt
        Return data
    End Function
    ''' <summary>
    ''' Unlike MakeNewLogData, this indexes fields 0–8 directly, so it needs at least nine fields,
    ''' and it ignores the time difference, altitude, signal and tag.
    ''' </summary>
    Public Function MakeNewLogData_2(ByVal s() As String) As PLRS_LogData
        Dim data As New PLRS_LogData
        Dim dLon As Double = 0.0
        Dim dLat As Double = 0.0
        Dim dGPST As Date
        Dim dSpeed As Double = 0.0
        Dim dDirection As Double = 0.0
        Dim iSat As Integer = 0
        Dim dSTime As DateTime
        Dim dCTime As DateTime
        Dim iDiff As Integer = 0
        Dim dAlt As Double = 0.0
        Double.TryParse(s(0), dLon)
        Double.TryParse(s(1), dLat)
        Date.TryParse(s(2), dGPST)
        Double.TryParse(s(3), dSpeed)
        Double.TryParse(s(4), dDirection)
        Integer.TryParse(s(6), iSat)
        Date.TryParse(s(7), dSTime)
        Date.TryParse(s(8), dCTime)
        data.longitude = dLon
        data.latitude = dLat
        data.GPST = dGPST
        data.Speed = dSpeed
        data.Direction = dDirection
        data.SatelliteQuantity = iSat
        ' A zero-tick system time is replaced by the correction time, so SystemTime is filled
        ' whenever field 8 parses.
        data.SystemTime = IIf(dSTime.Ticks = 0, dCTime, dSTime)
        data.CorrectionTime = dCTime
        data.TimeDifferent = iDiff
        data.Altitude = dAlt
        Return data
    End Function
    ''' <summary>
    ''' First pass: collects section start indices (post) and end indices (prst) from the p and x
    ''' markers. Second pass: pairs each start with the next end to build sub-tracks. Returns the
    ''' input unchanged as a single section when no pair forms.
    ''' </summary>
    Public Function MakeSectionByPX(ByVal trackdata As PLRS_TrackData) As List(Of PLRS_TrackData)
        Dim post As New List(Of Integer)
        Dim prst As New List(Of Integer)
        Dim iter As New TrackDataIterator(trackdata)
        Dim log As PLRS_LogData = iter.CurrentItem
        Dim c As Integer = 0
        Dim state As String = ""
        While log Is Nothing = False
            ' Records without a system time never open or close a section, but they still update
            ' state below and remain inside whatever range they fall in.
            If log.SystemTime.Ticks <> 0 Then
                c += 1
                ' Index 0 opens a section unless it carries p, which is handled by the next
                ' branch. A p record opens a section and normally ends the previous one at the
                ' record before it.
                If iter.CurrentIndex = 0 And log.Signal.ToLower.Contains("p") = False Then
                    post.Add(iter.CurrentIndex)
                ElseIf log.Signal.ToLower.Contains("p") = True Then
                    post.Add(iter.CurrentIndex)
                    ' If the previous record was an x, that exit was already recorded as an end,
                    ' so no second end is added before the p.
                    If state.Contains("x") = False Then
                        prst.Add(iter.CurrentIndex - 1)
                    End If
                ElseIf log.Signal.ToLower.Contains("x") = True Then
                    prst.Add(iter.CurrentIndex)
                End If
                ' A plain record directly after an end opens a new section, so recording continues
                ' without an explicit start marker.
                If prst.Count > 0 And log.Signal.ToLower.Contains("x") = False And log.Signal.ToLower.Contains("p") = False Then
                    If prst(prst.Count - 1) = iter.CurrentIndex - 1 Then
                        post.Add(iter.CurrentIndex)
                    End If
                End If
            End If
            ' state holds the previous record's lower-cased signal for the x check above.
            state = log.Signal.ToLower
            log = iter.Forward()
        End While
        Dim rst As New List(Of PLRS_TrackData)
        Dim px As Integer = 0
        Dim z As Integer
        ' Example: 10 records with x at 4 give post [0,5] and prst [4]. z=0 takes 0..4 because the
        ' next start 5 is past end 4, and z=1 takes 5..9 because px is on the last end.
        ' SubLogDataList is called with a start and a length.
        For z = 0 To post.Count - 1
            ' With no ends at all, each start runs to the end of the track.
            If prst.Count = 0 Then
                rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(post(z), trackdata.Count - post(z))))
            Else
                If post(z) < prst(px) Then
                    If z = post.Count - 1 Then
                        rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(post(z), prst(px) - post(z) + 1)))
                    Else
                        ' When the next start lies inside the current end, the section stops just
                        ' before it and px stays; when the next start equals the end, no section
                        ' is added.
                        If post(z + 1) > prst(px) Then
                            rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(post(z), prst(px) - post(z) + 1)))
                            px = IIf(px < prst.Count - 1, px + 1, px)
                        ElseIf post(z + 1) < prst(px) Then
                            rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(post(z), post(z + 1) - post(z))))
                        End If
                    End If
                Else
                    ' Once past the last end, the section runs to the end of the track.
                    If px = prst.Count - 1 Then
                        rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(post(z), trackdata.Count - post(z))))
                    Else
                        ' Skips ends that lie before this start, stopping at the last end.
                        While post(z) > prst(px)
                            If px < prst.Count - 1 Then
                                px += 1
                            Else
                                Exit While
                            End If
                        End While
                        If post(z) < prst(px) Then
                            rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(post(z), prst(px) - post(z) + 1)))
                            px = IIf(px < prst.Count - 1, px + 1, px)
                        Else
                            If post.Count = z + 1 Then
                                rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(post(z), trackdata.Count - post(z))))
                            Else
                                rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(post(z), post(z + 1) - post(z))))
                            End If
                        End If
                    End If
                End If
            End If
        Next
        If rst.Count = 0 Then
            rst.Add(trackdata)
        End If
        Return rst
    End Function
    ''' <summary>
    ''' Drops a leading pause-only record and a trailing exit-only record, then cuts the rest at s
    ''' and e markers with the same start/end pairing as MakeSectionByPX, returning the trimmed
    ''' track whole when no pair forms.
    ''' </summary>
    Public Function MakeSectionBySE(ByVal trackdata As PLRS_TrackData) As List(Of PLRS_TrackData)
        Dim newdata As New PLRS_TrackData
        If trackdata.Count > 0 Then
            Dim Iter As New TrackDataIterator(trackdata)
            Dim Log As PLRS_LogData = Iter.CurrentItem
            While Log Is Nothing = False
                ' The first test matches a first record with p but no s, such as a lone P; PS is
                ' kept because it contains s. The second test matches a last record with x but no
                ' e.
                If Iter.CurrentIndex = 0 And Log.Signal.ToLower.Contains("p") = True And Log.Signal.ToLower.Contains("s") = False Then
                    'Start But Pause
                ElseIf Iter.CurrentIndex = trackdata.Count - 1 And Log.Signal.ToLower.Contains("x") = True And Log.Signal.ToLower.Contains("e") = False Then
                    'Exit But Not End
                Else
                    newdata.AddLogData(Log)
                End If
                Log = Iter.Forward()
            End While
        End If
        ' All later indices refer to the trimmed copy, not the argument as passed.
        trackdata = newdata

        Dim ps As New List(Of Integer)
        Dim pe As New List(Of Integer)
        Dim Iter2 As New TrackDataIterator(trackdata)
        Dim log2 As PLRS_LogData = Iter2.CurrentItem
        While log2 Is Nothing = False
            If log2.SystemTime.Ticks <> 0 Then
                ' Index 0 opens a section unless it carries s or p; an s record opens one and an e
                ' record closes one.
                If Iter2.CurrentIndex = 0 And log2.Signal.ToLower.Contains("s") = False And log2.Signal.ToLower.Contains("p") = False Then
                    ps.Add(Iter2.CurrentIndex)
                ElseIf log2.Signal.ToLower.Contains("s") = True Then
                    ps.Add(Iter2.CurrentIndex)
                ElseIf log2.Signal.ToLower.Contains("e") = True Then
                    pe.Add(Iter2.CurrentIndex)
                End If
                ' A plain record directly after an end opens a new section.
                If pe.Count > 0 And log2.Signal.ToLower.Contains("e") = False And log2.Signal.ToLower.Contains("s") = False Then
                    If pe(pe.Count - 1) = Iter2.CurrentIndex - 1 Then
                        ps.Add(Iter2.CurrentIndex)
                    End If
                End If
            End If
            ' When the newest start is the previous record and this one is plain, the record
            ' before that start is taken as an end, so a second start closes the earlier section
            ' even without an e. Requiring more than one start keeps the first section from
            ' producing an end at index -1. This test runs even for records without a system time.
            If ps.Count > 1 And log2.Signal.ToLower.Contains("e") = False And log2.Signal.ToLower.Contains("s") = False Then
                If ps(ps.Count - 1) = Iter2.CurrentIndex - 1 Then
                    pe.Add(Iter2.CurrentIndex - 2)
                End If
            End If
            log2 = Iter2.Forward()
        End While

        Dim rst As New List(Of PLRS_TrackData)
        Dim px As Integer = 0
        Dim z As Integer
        ' Pairs starts with ends exactly as in MakeSectionByPX, with ps and pe in place of post
        ' and prst.
        For z = 0 To ps.Count - 1
            If pe.Count = 0 Then
                rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(ps(z), trackdata.Count - ps(z))))
            Else

                If ps(z) < pe(px) Then
                    If z = ps.Count - 1 Then
                        rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(ps(z), pe(px) - ps(z) + 1)))
                    Else
                        If ps(z + 1) > pe(px) Then
                            rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(ps(z), pe(px) - ps(z) + 1)))
                            px = IIf(px < pe.Count - 1, px + 1, px)
                        ElseIf ps(z + 1) < pe(px) Then
                            rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(ps(z), ps(z + 1) - ps(z))))
                        End If
                    End If
                Else
                    If px = pe.Count - 1 Then
                        rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(ps(z), trackdata.Count - ps(z))))
                    Else
                        While ps(z) > pe(px)
                            If px < pe.Count - 1 Then
                                px += 1
                            Else
                                Exit While
                            End If
                        End While
                        If ps(z) < pe(px) Then
                            rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(ps(z), pe(px) - ps(z) + 1)))
                            px = IIf(px < pe.Count - 1, px + 1, px)
                        Else
                            If ps.Count = z + 1 Then
                                rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(ps(z), trackdata.Count - ps(z))))
                            Else
                                rst.Add(New PLRS_TrackData(trackdata.SubLogDataList(ps(z), ps(z + 1) - ps(z))))
                            End If
                        End If
                    End If
                End If

            End If

        Next
        If rst.Count = 0 Then
            rst.Add(trackdata)
        End If
        Return rst
    End Function
    
    ''' <summary>
    ''' Returns the coverOverwrite flag for the first cover entry whose stored StartTime equals the
    ''' argument. It returns False when the cover arrays are empty or nothing matches, and it relies
    ''' on coverOverwrite being index-aligned with coverStartTime.
    ''' </summary>
    Private Function OverWrite(ByVal StartTime As Date) As Boolean
        Dim overwritten As Boolean = False
        If coverStartTime Is Nothing = False Then
            For c = 0 To coverStartTime.Length - 1
                If StartTime = coverStartTime(c) Then
                    overwritten = coverOverwrite(c)
                    Exit For
                End If
            Next
        End If
        Return overwritten
    End Function
End Module
