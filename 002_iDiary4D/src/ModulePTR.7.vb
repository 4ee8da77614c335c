' Loads a comma-separated GPS log into track sections and checks a track's time window against
' GPSHistory records. ReadGPSData turns each line into log data and splits it with
' MakeSectionByPX, then splits each result again with MakeSectionBySE. It keeps the sections that
' have a first valid entry in TrackDataList and then calls PreProcessing. CheckOverlap takes an
' index into TrackDataList, so ReadGPSData must fill that list first. CheckOverlap appends each
' matching history row to shared module-level overlap and cover arrays and sets overlapTracks.
Option Explicit On

Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb   '---In order to use the OleDbParameter, OleDbDataAdapter...., etc---
Imports System.Windows.Forms

Partial Module ModulePTR

    ''' <summary>
    ''' No return value is assigned, so the result is always 0. Callers see the loaded data through
    ''' LogDataList and TrackDataList instead.
    ''' </summary>
    Public Function ReadGPSData(ByVal File As String) As Integer
        Dim onefile As New PLRS_TrackData
        ' The file is decoded with code page 950.
        Dim sr As New StreamReader(File, Encoding.GetEncoding(950))
        Dim line As String
        Dim linearray() As String
        Dim i As Integer
        Dim j As Integer
        Dim LogData As PLRS_TrackData

        ' onlyValid is forced off unless DoAll is 1. It is never set to True here.
        If DoAll <> 1 Then onlyValid = False
        i = 0

        Do Until sr.EndOfStream
            line = sr.ReadLine
            linearray = line.Split(","c)
            ' Checking for more than seven fields guarantees that index 6 exists, and shorter
            ' lines go to MakeNewLogData unchanged. When field 0 is not "-" but field 6 is, field
            ' 6 becomes "13".
            If linearray.Length > 7 Then
                If linearray(0) <> "-" And linearray(6) = "-" Then linearray(6) = "13"
            End If
            onefile.AddLogData(MakeNewLogData(linearray))
        Loop

        sr.Close()

        ' An empty file returns before either list is touched, so both keep their previous
        ' contents.
        If (onefile.Count = 0) Then Exit Function

        Dim SegmentArray As List(Of PLRS_TrackData)
        SegmentArray = MakeSectionByPX(onefile)

        ' LogDataList accumulates first-level sections across calls, while TrackDataList is
        ' rebuilt from scratch on every call that gets this far.
        LogDataList.AddRange(SegmentArray)

        Dim tmpArray As New List(Of PLRS_TrackData)
        For j = 0 To SegmentArray.Count - 1
            tmpArray.AddRange(MakeSectionBySE(SegmentArray(j)))
        Next

        TrackDataList = Nothing
        TrackDataList = New List(Of PLRS_TrackData)

        ' Only sections with a first valid entry are kept, so TrackDataList may hold fewer
        ' sections than were produced.
        For Each LogData In tmpArray
            If LogData.FirstValidLogData Is Nothing = False Then
                TrackDataList.Add(LogData)
            End If
        Next

        ' PreProcessing runs only when at least one section survives the filter.
        If TrackDataList.Count = 0 Then Exit Function
        PreProcessing()
    End Function
    ''' <summary>
    ''' Returns -1 when the track lacks a first or last valid entry, and 0 when the overlap is
    ''' negligible or the user answers Yes. Returns 2 when the user declines and 99 when no cover
    ''' entry exists.
    ''' </summary>
    Public Function CheckOverlap(ByVal i As Integer) As Integer
        Dim coverEndIndex As String = ""
        Dim sql As String = ""
        overlapTracks = 0
        CheckOverlap = -1

        If TrackDataList(i).FirstValidLogData Is Nothing = True Then Exit Function
        If TrackDataList(i).LastValidLogData Is Nothing = True Then Exit Function

        Dim t1 As DateTime = TrackDataList(i).FirstValidLogData.CorrectionTime
        Dim t2 As DateTime = TrackDataList(i).LastValidLogData.CorrectionTime
        Dim t3 As DateTime
        Dim t4 As DateTime
        Dim coverGPSData As DataTable
        Dim ExistingRows As Object
        Dim j As Integer

        ' Zero ticks marks a missing correction time, so the start is back-dated from t1 by the
        ' system-time gap. For example, system times of 10:00:00 and 10:00:30 with t1 at 02:00:30
        ' give t3 = 02:00:00.
        If TrackDataList(i).FirstLogData.CorrectionTime.Ticks = 0 Then
            Dim second As Double = (TrackDataList(i).FirstValidLogData.SystemTime.Subtract(TrackDataList(i).FirstLogData.SystemTime)).TotalSeconds
            t3 = t1.AddSeconds(-second)
        Else ' correction time exists
            t3 = TrackDataList(i).FirstLogData.CorrectionTime
        End If

        ' Without a correction time on the last entry, the window ends at the last valid one.
        If TrackDataList(i).LastLogData.CorrectionTime.Ticks = 0 Then
            t4 = t2
        Else
            t4 = TrackDataList(i).LastLogData.CorrectionTime
        End If

        'new overlap logic
        'here t3 is firstlogdata corr-time and t4 is lastlogdata corr-time
        ExistingRows = "select * from GPSHistory where (StartRecTime between '" + t3.ToString("s") + "' and '" + t4.ToString("s") + "')"
        ' With the previous clause, the query matches records that start inside [t3, t4], end
        ' inside it, or span all of it. The times use the sortable "s" format.
        ExistingRows = ExistingRows & " or (EndRecTime between '" & t3.ToString("s") & "' and '" & t4.ToString("s") & "')"
        ExistingRows = ExistingRows & " or (StartRecTime <= '" & t3.ToString("s") & "' and EndRecTime >='" & t4.ToString("s") & "') order by StartTime"

        coverGPSData = UDB_ExecuteSQL(CStr(ExistingRows))

        If coverGPSData.Rows.Count > 0 Then
            For j = 0 To coverGPSData.Rows.Count - 1
                ' Each shared array grows by one slot per row and is not cleared here. Entries
                ' from earlier calls stay in front, and the current row always writes to the last
                ' index.
                If overlapStartRecTime Is Nothing Then ReDim overlapStartRecTime(0) Else ReDim Preserve overlapStartRecTime(overlapStartRecTime.Length)
                If overlapEndRecTime Is Nothing Then ReDim overlapEndRecTime(0) Else ReDim Preserve overlapEndRecTime(overlapEndRecTime.Length)
                If overlapStartTime Is Nothing Then ReDim overlapStartTime(0) Else ReDim Preserve overlapStartTime(overlapStartTime.Length)
                If overlapEndTime Is Nothing Then ReDim overlapEndTime(0) Else ReDim Preserve overlapEndTime(overlapEndTime.Length)

                If coverStartRecTime Is Nothing Then ReDim coverStartRecTime(0) Else ReDim Preserve coverStartRecTime(coverStartRecTime.Length)
                If coverEndRecTime Is Nothing Then ReDim coverEndRecTime(0) Else ReDim Preserve coverEndRecTime(coverEndRecTime.Length)
                If coverStartTime Is Nothing Then ReDim coverStartTime(0) Else ReDim Preserve coverStartTime(coverStartTime.Length)
                If coverEndTime Is Nothing Then ReDim coverEndTime(0) Else ReDim Preserve coverEndTime(coverEndTime.Length)
                If coverTimeZone Is Nothing Then ReDim coverTimeZone(0) Else ReDim Preserve coverTimeZone(coverTimeZone.Length)
                If updated Is Nothing Then ReDim updated(0) Else ReDim Preserve updated(updated.Length)
                If coverGPSID Is Nothing Then ReDim coverGPSID(0) Else ReDim Preserve coverGPSID(coverGPSID.Length)

                'here line to find overlap and assign cover time
                If t1 <= coverGPSData.Rows(j).Item("StartTime") Then
                    ' The overlap is the intersection of track and record, taking the later start
                    ' and the earlier end. This is done for the valid-data times here and for the
                    ' recording times below.
                    overlapStartTime(overlapStartTime.Length - 1) = CDate(coverGPSData.Rows(j).Item("StartTime"))
                Else
                    overlapStartTime(overlapStartTime.Length - 1) = t1
                End If
                If t2 >= coverGPSData.Rows(j).Item("EndTime") Then
                    overlapEndTime(overlapEndTime.Length - 1) = CDate(coverGPSData.Rows(j).Item("EndTime"))
                Else
                    overlapEndTime(overlapEndTime.Length - 1) = t2
                End If

                If t3 <= coverGPSData.Rows(j).Item("StartRecTime") Then
                    overlapStartRecTime(overlapStartRecTime.Length - 1) = CDate(coverGPSData.Rows(j).Item("StartRecTime"))
                Else
                    overlapStartRecTime(overlapStartRecTime.Length - 1) = t3
                End If
                If t4 >= coverGPSData.Rows(j).Item("EndRecTime") Then
                    overlapEndRecTime(overlapEndRecTime.Length - 1) = CDate(coverGPSData.Rows(j).Item("EndRecTime"))
                Else
                    overlapEndRecTime(overlapEndRecTime.Length - 1) = t4
                End If
                ' The cover arrays keep the record's own database values unchanged.
                coverStartRecTime(coverStartRecTime.Length - 1) = CDate(coverGPSData.Rows(j).Item("StartRecTime"))
                coverStartTime(coverStartTime.Length - 1) = CDate(coverGPSData.Rows(j).Item("StartTime"))
                '---Set the end time  to database value---
                coverEndRecTime(coverEndRecTime.Length - 1) = CDate(coverGPSData.Rows(j).Item("EndRecTime"))
                coverEndTime(coverEndTime.Length - 1) = CDate(coverGPSData.Rows(j).Item("EndTime"))
                coverTimeZone(coverTimeZone.Length - 1) = CDbl(coverGPSData.Rows(j).Item("TimeZone"))
                coverGPSID(coverGPSID.Length - 1) = CStr(coverGPSData.Rows(j).Item("GPSID"))
                updated(updated.Length - 1) = False

                ' Lists each record's recording range shifted by CurrentTimeZone hours.
                coverEndIndex = coverEndIndex & Format(coverStartRecTime(coverStartRecTime.Length - 1).AddHours(CurrentTimeZone), "yyyy/MM/dd HH:mm:ss") & " ~ " & Format(coverEndRecTime(coverEndRecTime.Length - 1).AddHours(CurrentTimeZone), "yyyy/MM/dd HH:mm:ss") & vbCrLf
                overlapTracks = overlapTracks + 1
            Next
        End If

        ' With exactly one matching row, a recording-time overlap of at least zero and under five
        ' seconds is ignored. For example, 10:00:00 to 10:00:03 gives 3 s, so the result is 0 with
        ' a single False in coverOverwrite and no dialog. This check reads index 0 of the shared
        ' arrays.
        If coverGPSData.Rows.Count = 1 Then
            If (overlapEndRecTime(0) - overlapStartRecTime(0)).TotalSeconds < 5 And (overlapEndRecTime(0) - overlapStartRecTime(0)).TotalSeconds >= 0 Then
                CheckOverlap = 0
                ReDim coverOverwrite(0) 'added on 20120103
                coverOverwrite(0) = False
                GoTo function_end
            End If
        End If

        ' coverStartTime is Nothing only if no row was ever stored in it. Otherwise the user
        ' decides through frm_OverlayGPSDialog, and the history view is shown first when DoAll is
        ' 0.
        If Not coverStartTime Is Nothing Then
            If DoAll = 0 Then frm_main.showGPSHistory()

            If frm_OverlayGPSDialog.ShowDialog = Windows.Forms.DialogResult.Yes Then
                CheckOverlap = 0
            Else
                CheckOverlap = 2
            End If
        Else
            CheckOverlap = 99
        End If
function_end:
    End Function

End Module
