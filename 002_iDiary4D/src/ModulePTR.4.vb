' Fills in missing corrected times for each track in TrackDataList. The first point with a
' corrected time sets the offset between the system and corrected clocks, and later corrected
' points set a recording cycle in whole seconds. A final pass fills the remaining points from the
' offset or the cycle and stores the cycle on every point.
Imports iDiary4D.TrackDataIterator
Imports iDiary4D.PLRS_CSDLType
Partial Module ModulePTR

    Public Sub PreProcessing()
        For i As Integer = 0 To TrackDataList.Count() - 1 Step 1
            Dim iterator As New TrackDataIterator(TrackDataList(i))
            Dim logdata As PLRS_LogData = iterator.CurrentItem()
            iterator.current = 0
            logdata = iterator.CurrentItem()
            Dim index As Integer
            Dim start As Date
            Dim startCorrectedTime As Date
            Dim startIndex As Integer
            ' If no point has a corrected time, index ends at Count and both start times stay
            ' zero, so the offset is zero and the next loop does not run.
            For index = 0 To Convert.ToInt32(iterator.Count() - 1) Step 1
                If logdata.CorrectionTime.Ticks <> 0 Then
                    start = logdata.SystemTime
                    startCorrectedTime = logdata.CorrectionTime
                    startIndex = index
                    Exit For
                End If
                logdata = DirectCast(iterator.Forward(), PLRS_LogData)
            Next
            Dim diff As TimeSpan = start.Subtract(startCorrectedTime)
            Dim diffSeconds As Double = diff.TotalSeconds
            logdata = DirectCast(iterator.Forward(), PLRS_LogData)
            Dim recCyr As Integer = 5
            Dim fromIndex As Integer = index + 1
            For index = fromIndex To Convert.ToInt32(iterator.Count() - 1) Step 1
                If logdata.CorrectionTime.Ticks <> 0 Then
                    diff = logdata.CorrectionTime.Subtract(startCorrectedTime)
                    recCyr = CInt(diff.TotalSeconds)
                    ' Seconds since the first corrected point divided by the index gap, rounded by
                    ' CInt: first at index 2 at 10:00:00 and this one at index 5 at 10:00:15 gives
                    ' 15/3 = 5.
                    recCyr = CInt(recCyr / (index - startIndex))
                    ' The last corrected point within about eleven positions sets the cycle;
                    ' without one it stays 5.
                    If index - fromIndex > 10 Then
                        Exit For
                    End If
                End If
                logdata = DirectCast(iterator.Forward(), PLRS_LogData)
            Next

            iterator.current = 0
            logdata = iterator.CurrentItem()
            For index = 0 To Convert.ToInt32(iterator.Count() - 1) Step 1
                ' Subtracting diffSeconds moves the system time onto the corrected clock; a zero
                ' offset copies the system time.
                If logdata.CorrectionTime.Ticks = 0 And logdata.SystemTime.Ticks <> 0 Then
                    'Neu chua duoc phan bo thoi gian
                    logdata.CorrectionTime = DateAdd("s", -1 * diffSeconds, logdata.SystemTime)
                End If
                ' Points with no times at all are placed by index when the track has a corrected point;
                ' points before startIndex get earlier times.
                If logdata.CorrectionTime.Ticks = 0 And logdata.SystemTime.Ticks = 0 And startCorrectedTime.Ticks <> 0 Then
                    'Neu chua duoc phan bo thoi gian
                    logdata.CorrectionTime = DateAdd("s", (index - startIndex) * recCyr, startCorrectedTime)
                End If
                logdata.recCycle = recCyr
                logdata = DirectCast(iterator.Forward(), PLRS_LogData)
            Next
        Next
    End Sub

End Module
