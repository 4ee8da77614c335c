' Places an imported file on a recorded GPS track by its timestamp and gives the file a position.
' It then writes that position back as a GPS point, as any change to the track's start or end, and
' into the file's own record. addFiledataToGPSDataAuto does all the work, and addFiledataToGPSData
' only forwards to it. When a track covers the file time, the nearest stored points before and
' after it are read from the per-year GPSData tables. The position is interpolated or copied from
' one side, and the neighbouring points' cycle and skip counts are rewritten so the track's time
' grid stays consistent. When no track covers it, a nearby track is chosen within MergeHour,
' automatically or through a dialog, and all SQL is collected into one batch that runs once at the
' end.
Imports System.Runtime.InteropServices

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SQLite

Imports System.Web

Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Security.Cryptography

Imports TabControlEX

Imports System.Media
Imports Microsoft.Office.Interop

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Imports System.Threading.Thread
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms.TreeView

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form


#Region "GPS處理"
    ''' <summary>
    ''' FileDT's first row supplies FileTime, FileName, PID and FID. FX and FY are the file's
    ''' existing longitude and latitude as text, empty when it has none. The outcome is reported
    ''' through form state (getXYResult, SelectedGPSHistory, SelectedGPSHistoryType), not a return
    ''' value. Apart from the empty-table exit, each early exit sets getXYResult to False, and all
    ''' of them leave before the batch runs.
    ''' </summary>
    Public Sub addFiledataToGPSDataAuto(ByVal FileDT As DataTable, ByVal FX As String, ByVal FY As String, ByVal getXYFromGPSData As Boolean)
        ' Captured once, so the file point and any placeholder inserted in the same run share one
        ' WriteTime.
        Dim writeTime As Date = Now
        Dim tsGPSHistory As New DataTable

        ' With no file row there is no time to match, so nothing is read or written.
        If FileDT.Rows.Count = 0 Then Exit Sub

        Dim filetime As DateTime = FileDT.Rows(0).Item("FileTime")

        ' Names with a p prefix hold the nearest earlier point that has a position, names with an
        ' a prefix hold the nearest later one, and the plain names hold the values finally given
        ' to the file.
        Dim x, ax, px, y, ay, py, z, az, pz, speed, aspeed, pspeed, ang, aang, pang, timezone As Double

        ' Finds tracks whose recorded or nominal span contains the file time. FileTime is local,
        ' and subtracting TimeZoneForFile hours moves it onto the time base the GPS tables use.
        ' The "s" format (yyyy-MM-ddTHH:mm:ss) makes the string comparisons order by time. Only
        ' the first returned row is used below.
        sql1 = "select * from GPSHistory"
        sql1 &= " where (startRecTime <= '" & filetime.AddHours(-TimeZoneForFile).ToString("s") & "' or startTime <= '" & filetime.AddHours(-TimeZoneForFile).ToString("s")
        sql1 &= "') and (endRecTime >= '" & filetime.AddHours(-TimeZoneForFile).ToString("s") & "' or endTime >= '" & filetime.AddHours(-TimeZoneForFile).ToString("s") & "')"
        tsGPSHistory = UDB_ExecuteSQL(sql1)

        Dim GPSDT As DataTable
        Dim GPSDTBefore, GPSDTFound As DataTable
        Dim recStatus As String
        Dim recTime As Date
        Dim recCycle, lastRecCycle As Integer
        Dim ignoreCount As Integer
        ' Counts the recording slots that the point just before the file stands for. It is that
        ' point's IgnoreCount plus one when the point is a placeholder without X/Y, and 0 when it
        ' is a real fix. It scales recCycle and separates the single-slot match types from the
        ' multi-slot ones.
        Dim ifGPSModify As Integer

        Dim tz As Double = TimeZoneForFile

        ' Classifies the case and decides which statements are written. 10 to 16 mean a GPSData
        ' row already exists at the file time, and 20 to 27 mean a new row is inserted for a
        ' covering track. 1 and 2 mean the file is appended after or prepended before a nearby
        ' track. Units digits 3 to 7 mark file times before the track's StartTime or after its
        ' EndTime.
        Dim GPSMatchType As Integer = 0

        ' Records how the position is obtained: 0 interpolates between earlier and later fixes, 1
        ' copies the earlier fix, 2 copies the later fix, and 3 means no usable fix on either
        ' side. 4 and 5 are interim values meaning an earlier fix was or was not found.
        Dim GetXYType As Integer

        Dim timeProxyFormal, ruleGPSTime, timeProxyFormal2 As Date
        Dim rec, recNext, recBefore, recAfter As Integer

        Dim sqlRecData As String = ""
        Dim GPSsql As String
        Dim fileRecTime As Date = filetime.AddHours(-tz)
        Dim showData As Integer

        ' MergeLevel is stored in ImportFileRec and stays 0 unless a branch below raises it to 1
        ' or 2. ifGPSModifyFlag drops to 0 only when the user keeps the file's own coordinates.
        Dim MergeLevel As Integer = 0
        Dim ifGPSModifyFlag As Integer = 1

        Dim startYear As String
        Dim recYear As String
        Dim endYear As String

        Dim findgpsticks As Integer

        Dim GPSDTRec As Boolean

        Dim ABdifpartAll As Double
        Dim ABPoint As Integer
        Dim GPSTSec As Integer
        Dim getGPSXY As Boolean
        Dim GPSHistoryBefore, GPSHistoryAfter As DataTable

        ' A covering track exists, so the file is placed between that track's own points.
        If tsGPSHistory.Rows.Count > 0 Then
            recStatus = ""
            GetXYType = 0
            findgpsticks = 0

            ' Kept on the form as the track this file was matched to.
            SelectedGPSHistory = tsGPSHistory

            timezone = tsGPSHistory.Rows(0).Item("TimeZone")

            Dim EndRecTime As DateTime = tsGPSHistory.Rows(0).Item("EndRecTime")
            Dim StartRecTime As DateTime = tsGPSHistory.Rows(0).Item("StartRecTime")

            ' GPSData is split into one table per year, named GPSData plus the four-digit year
            ' taken from the sortable time string.
            startYear = fileRecTime.ToString("s").Substring(0, 4)
            recYear = StartRecTime.ToString("s").Substring(0, 4)
            endYear = EndRecTime.ToString("s").Substring(0, 4)

            ' When the file time and the track's recorded start and end all fall in one year, a
            ' single table is read. Otherwise the start-year and end-year tables are combined with
            ' UNION ALL.
            If startYear = recYear And startYear = endYear Then
                sql1 = "select * from GPSData" & startYear & " where GPSTime <= '" & fileRecTime.ToString("s")
                sql1 &= "' and GPSTime <= '" & EndRecTime.ToString("s") & "' and GPSTime >='" & StartRecTime.ToString("s") & "'"
            Else
                sql1 = "select * from GPSData" & recYear & " where GPSTime <= '" & fileRecTime.ToString("s")
                sql1 &= "' and GPSTime <= '" & EndRecTime.ToString("s") & "' and GPSTime >='" & StartRecTime.ToString("s") & "'" & vbCrLf
                sql1 &= "Union All" & vbCrLf
                sql1 &= "select * from GPSData" & endYear & " where GPSTime <= '" & fileRecTime.ToString("s")
                sql1 &= "' and GPSTime <= '" & EndRecTime.ToString("s") & "' and GPSTime >='" & StartRecTime.ToString("s") & "'" & vbCrLf

            End If


            ' The ordering and limit apply to the whole union. The query returns up to five of the
            ' latest points at or before the file time, newest first. Row 0 is therefore the
            ' immediate predecessor, and the other rows are fallbacks when it has no position.
            sql1 &= " order by GPSTime desc limit 5"

            GPSDT = UDB_ExecuteSQL(sql1)

            If GPSDT.Rows.Count > 0 Then

                ' A row with null X or Y is a placeholder for skipped recording slots. Its
                ' IgnoreCount plus one gives how many cycles it spans, and its recStatus is
                ' carried onto any placeholder written later.
                If GPSDT.Rows(0).Item("X") Is System.DBNull.Value Or GPSDT.Rows(0).Item("Y") Is System.DBNull.Value Then
                    ifGPSModify = GPSDT.Rows(0).Item("ignoreCount") + 1

                    If Not IsDBNull(GPSDT.Rows(0).Item("recStatus")) Then
                        recStatus = GPSDT.Rows(0).Item("recStatus")
                    End If
                Else
                    ifGPSModify = 0
                End If

                ' recTime, recCycle and showData (the predecessor's Source) are reused when that
                ' row is rewritten at the end.
                recTime = GPSDT.Rows(0).Item("GPSTime")
                recCycle = GPSDT.Rows(0).Item("recCycle")
                showData = GPSDT.Rows(0).Item("source")

                GPSDTRec = False

                ' A GPSData row already exists at exactly the file time.
                If recTime = fileRecTime Then

                    ' rec is still 0 here, so this checks that same row. If another file is
                    ' already attached to it, the user is told and the link is refused.
                    If Not GPSDT.Rows(rec)("Filename") Is System.DBNull.Value Then
                        If GPSDT.Rows(rec)("Filename") <> "" Then
                            MsgBox(filetime.ToString("s") & My.Resources.String0184 & GPSDT.Rows(rec)("FileName") & My.Resources.String0186, MsgBoxStyle.Exclamation, My.Resources.String0011)
                            SelectedGPSHistoryType = 5
                            getXYResult = False
                            Exit Sub
                        End If
                    End If


                    If GPSDT.Rows(0).Item("X") Is System.DBNull.Value Or GPSDT.Rows(0).Item("Y") Is System.DBNull.Value Then

                        ' The placeholder at the file time will be filled in. The match type
                        ' records whether it spans more than one slot (12, 14, 16 rather than 11,
                        ' 13, 15). It also records whether the file lies before the track's
                        ' StartTime, after its EndTime or inside it.
                        If ifGPSModify > 1 Then
                            Select Case fileRecTime
                                Case Is < CDate(tsGPSHistory.Rows(0)("StartTime"))
                                    GPSMatchType = 14
                                Case Is > CDate(tsGPSHistory.Rows(0)("EndTime"))
                                    GPSMatchType = 16
                                Case Else
                                    GPSMatchType = 12
                            End Select

                        Else

                            Select Case fileRecTime
                                Case Is < CDate(tsGPSHistory.Rows(0)("StartTime"))
                                    GPSMatchType = 13
                                Case Is > CDate(tsGPSHistory.Rows(0)("EndTime"))
                                    GPSMatchType = 15
                                Case Else
                                    GPSMatchType = 11
                            End Select

                        End If


                        ' Row 0 has no position, so the newest older row with X and Y becomes the
                        ' earlier fix for interpolation. If no remaining row has one, GetXYType 5
                        ' leaves only later fixes to use.
                        For rec = 1 To GPSDT.Rows.Count - 1
                            If Not (GPSDT.Rows(rec).Item("X") Is System.DBNull.Value) And Not (GPSDT.Rows(rec).Item("Y") Is System.DBNull.Value) Then

                                px = GPSDT.Rows(rec).Item("X")
                                py = GPSDT.Rows(rec).Item("Y")

                                If GPSDT.Rows(rec).Item("SeaLevelAltitude") Is System.DBNull.Value Then
                                    pz = 0
                                Else
                                    pz = GPSDT.Rows(rec).Item("SeaLevelAltitude")
                                End If

                                If GPSDT.Rows(rec).Item("Speed") Is System.DBNull.Value Then
                                    pspeed = 0
                                Else
                                    pspeed = GPSDT.Rows(rec).Item("Speed")
                                End If

                                If GPSDT.Rows(rec).Item("Ang") Is System.DBNull.Value Then
                                    pang = 0
                                Else
                                    pang = GPSDT.Rows(rec).Item("Ang")
                                End If

                                timeProxyFormal = GPSDT.Rows(rec).Item("GPSTime")
                                MergeLevel = 2

                                GPSDTRec = True

                                Exit For
                            End If
                        Next

                        If GPSDTRec = False Then
                            GetXYType = 5 ' 沒有GPS資料
                        End If

                    Else
                        ' The row at the file time already has a fix, so it is used as it is.
                        ' Interpolation and the cycle arithmetic are skipped, and only FileName,
                        ' PID and X/Y are written back to it.
                        GPSMatchType = 10
                        x = GPSDT.Rows(0).Item("X")
                        y = GPSDT.Rows(0).Item("Y")

                        If GPSDT.Rows(0).Item("SeaLevelAltitude") Is System.DBNull.Value Then
                            z = 0
                        Else
                            z = GPSDT.Rows(0).Item("SeaLevelAltitude")
                        End If

                        If GPSDT.Rows(0).Item("Speed") Is System.DBNull.Value Then
                            speed = 0
                        Else
                            speed = GPSDT.Rows(0).Item("Speed")
                        End If

                        If GPSDT.Rows(0).Item("Ang") Is System.DBNull.Value Then
                            pang = 0
                        Else
                            pang = GPSDT.Rows(0).Item("Ang")
                        End If

                        MergeLevel = 1

                        GoTo SetFileXY
                    End If
                Else
                    ' The nearest earlier row lies before the file time. When it is a placeholder,
                    ' the match types mirror 11 to 16: 21, 24 and 26 when it spans exactly one
                    ' slot, and 22, 25 and 27 otherwise. 24 and 25 mean the file is before
                    ' StartTime, and 26 and 27 mean it is after EndTime.
                    If GPSDT.Rows(0).Item("X") Is System.DBNull.Value Or GPSDT.Rows(0).Item("Y") Is System.DBNull.Value Then
                        If ifGPSModify = 1 Then
                            Select Case fileRecTime
                                Case Is < tsGPSHistory.Rows(0)("StartTime")
                                    GPSMatchType = 24
                                Case Is > tsGPSHistory.Rows(0)("EndTime")
                                    GPSMatchType = 26
                                Case Else
                                    GPSMatchType = 21
                            End Select
                        Else
                            Select Case fileRecTime
                                Case Is < tsGPSHistory.Rows(0)("StartTime")
                                    GPSMatchType = 25
                                Case Is > tsGPSHistory.Rows(0)("EndTime")
                                    GPSMatchType = 27
                                Case Else
                                    GPSMatchType = 22
                            End Select

                        End If

                        ' The earlier fix comes from the newest older row that has X and Y.
                        ' GetXYType 4 records that one was found.
                        For rec = 1 To GPSDT.Rows.Count - 1
                            If Not (GPSDT.Rows(rec).Item("X") Is System.DBNull.Value) And Not (GPSDT.Rows(rec).Item("Y") Is System.DBNull.Value) Then
                                GetXYType = 4
                                If GPSMatchType = 0 Then
                                    If fileRecTime > tsGPSHistory.Rows(0)("EndTime") Then
                                        GPSMatchType = 23
                                    Else
                                        GPSMatchType = 20
                                    End If

                                End If


                                px = GPSDT.Rows(rec).Item("X")
                                py = GPSDT.Rows(rec).Item("Y")

                                If GPSDT.Rows(rec).Item("SeaLevelAltitude") Is System.DBNull.Value Then
                                    pz = 0
                                Else
                                    pz = GPSDT.Rows(rec).Item("SeaLevelAltitude")
                                End If

                                If GPSDT.Rows(rec).Item("Speed") Is System.DBNull.Value Then
                                    pspeed = 0
                                Else
                                    pspeed = GPSDT.Rows(rec).Item("Speed")
                                End If

                                If GPSDT.Rows(rec).Item("Ang") Is System.DBNull.Value Then
                                    pang = 0
                                Else
                                    pang = GPSDT.Rows(rec).Item("Ang")
                                End If

                                timeProxyFormal = GPSDT.Rows(rec).Item("GPSTime")

                                GPSDTRec = True

                                Exit For
                            End If
                        Next

                        If GPSDTRec = False Then
                            GetXYType = 5 ' 沒有GPS資料
                        End If
                    Else


                        ' The immediate predecessor has a fix, and rec is 0 here, so row 0 itself
                        ' is the earlier fix. Type 23 marks a file after the track's EndTime, and
                        ' type 20 marks any other file time.
                        GetXYType = 4
                        If GPSMatchType = 0 Then
                            If fileRecTime > tsGPSHistory.Rows(0)("EndTime") Then
                                GPSMatchType = 23
                            Else
                                GPSMatchType = 20
                            End If
                        End If

                        px = GPSDT.Rows(rec).Item("X")
                        py = GPSDT.Rows(rec).Item("Y")

                        If GPSDT.Rows(rec).Item("SeaLevelAltitude") Is System.DBNull.Value Then
                            pz = 0
                        Else
                            pz = GPSDT.Rows(rec).Item("SeaLevelAltitude")
                        End If

                        If GPSDT.Rows(rec).Item("Speed") Is System.DBNull.Value Then
                            pspeed = 0
                        Else
                            pspeed = GPSDT.Rows(rec).Item("Speed")
                        End If

                        If GPSDT.Rows(rec).Item("Ang") Is System.DBNull.Value Then
                            pang = 0
                        Else
                            pang = GPSDT.Rows(rec).Item("Ang")
                        End If

                        timeProxyFormal = GPSDT.Rows(rec).Item("GPSTime")

                    End If
                End If

            Else
                ' No point precedes the file time, so only later points can place it.
                GetXYType = 5
                recTime = fileRecTime
            End If

            If startYear = recYear And startYear = endYear Then
                ' Uses the same year split as above, now for up to five points strictly after the
                ' file time, oldest first.
                sql1 = "select * from GPSData" & startYear & " where GPSTime > '" & fileRecTime.ToString("s")
                sql1 &= "' and GPSTime <= '" & EndRecTime.ToString("s") & "' and GPSTime >='" & StartRecTime.ToString("s") & "'"
            Else
                sql1 = "select * from GPSData" & recYear & " where GPSTime > '" & fileRecTime.ToString("s")
                sql1 &= "' and (GPSTime <= '" & EndRecTime.ToString("s") & "' and GPSTime >='" & StartRecTime.ToString("s") & "')" & vbCrLf
                sql1 &= "Union All" & vbCrLf
                sql1 &= "select * from GPSData" & endYear & " where GPSTime > '" & fileRecTime.ToString("s")
                sql1 &= "' and (GPSTime <= '" & EndRecTime.ToString("s") & "' and GPSTime >='" & StartRecTime.ToString("s") & "')" & vbCrLf
            End If

            sql1 &= " order by GPSTime limit 5"
            GPSDT = UDB_ExecuteSQL(sql1)

            If GPSDT.Rows.Count > 0 Then

                ' timeProxyFormal2 is the first later row, whether or not it is a placeholder. The
                ' gap from the predecessor to it, divided by the slots the predecessor stands for,
                ' gives the recording cycle. For example, a predecessor at 10:00:00 with
                ' IgnoreCount 2 (ifGPSModify 3) and a next row at 10:00:30 give recCycle 10.
                ' Without a predecessor, recTime equals the file time, so the gap is measured from
                ' the file.
                timeProxyFormal2 = GPSDT.Rows(0).Item("GPSTime")
                If ifGPSModify > 0 Then
                    recCycle = timeProxyFormal2.Subtract(recTime).TotalSeconds / ifGPSModify
                Else
                    recCycle = timeProxyFormal2.Subtract(recTime).TotalSeconds
                End If

                ' The first later row with a position becomes the later fix. If an earlier fix
                ' exists (state 0, 1 or 4), the result is 0 and the position is interpolated. If
                ' none exists, the result is 2 and the later fix is used. A later row without a
                ' position sets state 1 or 3, and a fix found after it still turns that into 0 or
                ' 2.
                For rec = 0 To GPSDT.Rows.Count - 1
                    If Not (GPSDT.Rows(rec).Item("X") Is System.DBNull.Value) And Not (GPSDT.Rows(rec).Item("Y") Is System.DBNull.Value) Then

                        If GetXYType = 4 Or GetXYType = 1 Or GetXYType = 0 Then
                            GetXYType = 0
                        Else
                            GetXYType = 2
                        End If
                        ax = GPSDT.Rows(rec).Item("X")
                        ay = GPSDT.Rows(rec).Item("Y")

                        If GPSDT.Rows(rec).Item("SeaLevelAltitude") Is System.DBNull.Value Then
                            az = 0
                        Else
                            az = GPSDT.Rows(rec).Item("SeaLevelAltitude")
                        End If

                        If GPSDT.Rows(rec).Item("Speed") Is System.DBNull.Value Then
                            aspeed = 0
                        Else
                            aspeed = GPSDT.Rows(rec).Item("Speed")
                        End If

                        If GPSDT.Rows(rec).Item("Ang") Is System.DBNull.Value Then
                            aang = 0
                        Else
                            aang = GPSDT.Rows(rec).Item("Ang")
                        End If

                        ruleGPSTime = GPSDT.Rows(rec).Item("GPSTime")

                        Exit For

                    Else
                        If GetXYType = 4 Or GetXYType = 1 Or GetXYType = 0 Then
                            GetXYType = 1
                        Else
                            GetXYType = 3
                        End If
                    End If
                Next

            Else
                ' With no later rows, the code falls back to the earlier fix (1) or reports that
                ' neither side has one (3).
                If GetXYType = 4 Or GetXYType = 1 Or GetXYType = 0 Then
                    GetXYType = 1
                Else
                    GetXYType = 3
                End If
            End If

            ' Only values 0 to 3 reach this point, because the steps above always turn 4 into 0 or
            ' 1 and 5 into 2 or 3.
            Select Case GetXYType
                ' Interpolates linearly by time: ABdifpartAll is the file's fraction of the way
                ' from the earlier fix to the later one. For example, an earlier fix at 10:00:00
                ' with X 121.0, a later fix at 10:00:10 with X 121.1 and a file at 10:00:04 give
                ' 0.4 and X 121.04. Coordinates keep seven decimals; altitude, speed and angle
                ' keep one.
                Case 0

                    '20130827準20130907新算法
                    ABdifpartAll = (fileRecTime.Subtract(timeProxyFormal)).TotalSeconds / (ruleGPSTime.Subtract(timeProxyFormal)).TotalSeconds

                    x = Math.Round(ABdifpartAll * (ax - px) + px, 7)
                    y = Math.Round(ABdifpartAll * (ay - py) + py, 7)
                    z = Math.Round(ABdifpartAll * (az - pz) + pz, 1)
                    speed = Math.Round(ABdifpartAll * (aspeed - pspeed) + pspeed, 1)
                    ang = Math.Round(ABdifpartAll * (aang - pang) + pang, 1)

                Case 1
                    x = px
                    y = py
                    z = pz
                    speed = pspeed
                    ang = pang

                Case 2
                    x = ax
                    y = ay
                    z = az
                    speed = aspeed
                    ang = aang

                Case 3
                    ' Neither side has a fix, so the user is warned and nothing is written.
                    MsgBox(My.Resources.String0187, MsgBoxStyle.Exclamation, My.Resources.String0011)
                    getXYResult = False
                    Exit Sub
            End Select

            ' GPSTSec is the 1-based slot, counted in recCycle steps from the predecessor, that
            ' the file falls into. It is 0 when the predecessor is a real fix. Integer division
            ' drops the remainder: a 4 s gap with recCycle 10 gives 0 + 1 = 1.
            If ifGPSModify = 0 Then
                GPSTSec = 0
            Else
                GPSTSec = (fileRecTime.Subtract(recTime).TotalSeconds \ recCycle) + 1
            End If

            If recCycle = 0 Then
                ' A previous point stored with a zero cycle was the last one. It takes the gap to
                ' the file as its cycle, and the file point keeps a zero cycle.
                lastRecCycle = fileRecTime.Subtract(recTime).TotalSeconds
            Else
                ' ABPoint is the number of seconds from the file to the next slot on the
                ' predecessor's grid, and it becomes the file point's recCycle. For example,
                ' recCycle 10 with a 4 s gap gives 10 − 4 = 6, and a gap of exactly 20 gives 10 −
                ' 0 = 10.
                ABPoint = recCycle - fileRecTime.Subtract(recTime).TotalSeconds Mod recCycle
            End If
            ' When ABPoint is 0, as it stays when recCycle is 0, one fewer slot remains. Otherwise
            ' ignoreCount is the number of slots still skipped after the file. When the file lies
            ' in the first slot, the predecessor's cycle shrinks to its gap to the file.
            ' Continuing the example with ifGPSModify 3: GPSTSec 1, ignoreCount 2, lastRecCycle 10
            ' − 6 = 4.
            If ABPoint = 0 Then
                ignoreCount = ifGPSModify - GPSTSec - 1
                ABPoint = recCycle
            Else
                ignoreCount = ifGPSModify - GPSTSec
                If GPSTSec < 2 Then
                    lastRecCycle = recCycle - ABPoint
                Else
                    lastRecCycle = recCycle
                End If
            End If

' This is the shared tail for the covering-track branch. The exact-fix case also jumps here with x
' and y already set.
SetFileXY:
            ' The file already has coordinates. For WriteGPSChoice 0 or 1, the old and new values
            ' are shown in a dialog, and the choice is checked again after it closes. Values 1 or
            ' 3 keep the file's coordinates (MergeLevel 2, ifGPSModifyFlag 0), and any other value
            ' replaces them with the track position.
            If FX <> "" And FY <> "" Then
                If frm_MergeProcess.WriteGPSChoice = 0 Or frm_MergeProcess.WriteGPSChoice = 1 Then
                    frm_MergeProcess.fileNameForDialog = filename
                    frm_MergeProcess.fileGPSLatOld = FY
                    frm_MergeProcess.fileGPSLngOld = FX
                    frm_MergeProcess.fileGPSLatNew = y
                    frm_MergeProcess.fileGPSLngNew = x
                    frm_mergeAlert.ShowDialog()
                End If

                If frm_MergeProcess.WriteGPSChoice = 1 Or frm_MergeProcess.WriteGPSChoice = 3 Then
                    y = FY
                    x = FX
                    MergeLevel = 2
                    ifGPSModifyFlag = 0
                Else
                    FY = y
                    FX = x
                End If
            Else
                FY = y
                FX = x
            End If

            ' Table years are recomputed from the file time and the predecessor time, because the
            ' two may fall in different years.
            startYear = fileRecTime.ToString("s").Substring(0, 4)
            recYear = recTime.ToString("s").Substring(0, 4)

            ' Match types below 20 update the existing row at the file time instead of inserting
            ' one. Type 10 touches only the file link and X/Y. The other types also fill in the
            ' placeholder's values, clear its IgnoreCount and set Source 60. Single quotes in
            ' names are doubled so the SQL string literal stays intact.
            If GPSMatchType < 20 Then
                If GPSMatchType = 10 Then
                    sqlRecData = "Update GPSData" & startYear & " set FileName = '" & FileDT.Rows(0).Item("FileName").ToString.Replace("'", "''") & "', PID = '" & FileDT.Rows(0).Item("PID").ToString.Replace("'", "''") & "', X = " & x.ToString & ", y = " & y.ToString & " where gpstime = '" & fileRecTime.ToString("s") & "'"
                Else
                    sqlRecData = "Update GPSData" & startYear & " set FileName='" & FileDT.Rows(0).Item("FileName").ToString.Replace("'", "''") & "', PID = '" & FileDT.Rows(0).Item("PID").ToString.Replace("'", "''") & "', X = " & x.ToString & ", Y = " & y.ToString & ", speed = " & speed.ToString & ", SeaLevelAltitude = " & z.ToString
                    sqlRecData &= ", Ang = " & ang.ToString & ", IgnoreCount = 0, Source = 60 where gpstime='" & fileRecTime.ToString("s") & "'"
                End If

            Else
                ' Types 20 and up insert the file as a new point with Source 9 and recCycle
                ' ABPoint, then rewrite the predecessor. The predecessor's IgnoreCount becomes the
                ' number of slots before the file (GPSTSec − 1, or 0), and its recCycle becomes
                ' lastRecCycle. Its Source is set to 60 only when its Source was 0.
                sqlRecData = "Insert into GPSData" & startYear & "(GPSTime, TimeZone, X, orgX, Y, orgY, speed, SeaLevelAltitude, Ang, Source, OrgSource, FileName, PID, recCycle, IgnoreCount, OrgiCount, WriteTime) values ('" & fileRecTime.ToString("s") & "', " & timezone & ", " & x & ", " & x & ", " & y & ", " & y & ", " & speed & ", " & z & ", " & ang & ", 9, 9, '" & FileDT.Rows(0).Item("FileName").ToString.Replace("'", "''") & "', '" & FileDT.Rows(0).Item("PID").ToString.Replace("'", "''") & "', " & ABPoint.ToString & ", 0, 0, '" & writeTime.ToString("s") & "')"
                If showData = 0 Then
                    sqlRecData &= "; Update GPSData" & recYear & " set IgnoreCount = " & IIf(GPSTSec = 0, "0", (GPSTSec - 1).ToString) & ", recCycle = " & lastRecCycle.ToString & ", Source = 60 where gpstime='" & recTime.ToString("s") & "'"
                Else
                    sqlRecData &= "; Update GPSData" & recYear & " set IgnoreCount = " & IIf(GPSTSec = 0, "0", (GPSTSec - 1).ToString) & ", recCycle = " & lastRecCycle.ToString & " where gpstime='" & recTime.ToString("s") & "'"
                End If

            End If

            ' The placeholder for the rest of a split gap sits one ABPoint after the file, which
            ' can fall in the next year's table.
            startYear = fileRecTime.AddSeconds(ABPoint).ToString("s").Substring(0, 4)
            ' These types come from a predecessor placeholder that was not in the single-slot
            ' case, so slots remain after the file. A null-position placeholder (Source 69) is
            ' inserted at the next slot, provided it is still before the next stored row. It
            ' carries ignoreCount − 1, the cycle and any recStatus. In the example it lands at
            ' 10:00:10 with IgnoreCount 1, covering the still-missing 10:00:20 slot.
            If GPSMatchType = 12 Or GPSMatchType = 14 Or GPSMatchType = 16 Or GPSMatchType = 22 Or GPSMatchType = 25 Or GPSMatchType = 27 Then
                If fileRecTime.AddSeconds(ABPoint) < timeProxyFormal2 Then
                    If recStatus = "" Then
                        sqlRecData &= "; Insert into GPSData" & startYear & "(GPSTime, TimeZone, X, Y, orgX, orgY, seaLevelAltitude, Speed, Ang, Source, OrgSource, IgnoreCount, OrgiCount, recCycle, WriteTime) values ('" & fileRecTime.AddSeconds(ABPoint).ToString("s") & "', " & timezone & ", null, null, null, null, null, null, null, 69, 69, " & ignoreCount - 1 & ", " & ignoreCount - 1 & ", " & recCycle & ", '" & writeTime.ToString("s") & "')"
                    Else
                        sqlRecData &= "; Insert into GPSData" & startYear & "(GPSTime, TimeZone, X, Y, orgX, orgY, seaLevelAltitude, Speed, Ang, Source, OrgSource, IgnoreCount, RecStatus, OrgiCount, recCycle, WriteTime) values ('" & fileRecTime.AddSeconds(ABPoint).ToString("s") & "', " & timezone & ", null, null, null, null, null, null, null, 69, 69, " & ignoreCount - 1 & ", '" & recStatus & "', " & ignoreCount - 1 & ", " & recCycle & ", '" & writeTime.ToString("s") & "')"
                    End If
                End If
            End If

            ' Types 13, 14, 24 and 25 mean the file lies before the track's StartTime, so the
            ' start is moved back to the file time and the track gets Status 2. The next block
            ' does the same for EndTime with types 15, 16, 23, 26 and 27.
            If GPSMatchType = 13 Or GPSMatchType = 14 Or GPSMatchType = 24 Or GPSMatchType = 25 Then
                sqlRecData &= "; Update GPSHistory set StartTime = '" & fileRecTime.ToString("s") & "', Status = 2 where GPSID = " & CStr(tsGPSHistory.Rows(0).Item("GPSID"))
            End If

            If GPSMatchType = 15 Or GPSMatchType = 16 Or GPSMatchType = 23 Or GPSMatchType = 26 Or GPSMatchType = 27 Then
                sqlRecData &= "; Update GPSHistory set EndTime = '" & fileRecTime.ToString("s") & "', Status = 2 where GPSID = " & CStr(tsGPSHistory.Rows(0).Item("GPSID"))
            End If

            ' The import record gets the final position, the track link and the GPS time. By now
            ' FX and FY hold either the computed coordinates or the kept ones.
            sqlRecData &= "; Update ImportFileRec set x = " & FX & ", y = " & FY & ", z = " & z & ", Speed = " & speed & ", ifGPSModify = " & ifGPSModifyFlag
            sqlRecData &= ", ifGPSLink = 1, MergeLevel = " & MergeLevel & ", GPSID = " & CStr(tsGPSHistory.Rows(0).Item("GPSID")) & ", GPSTime = '" & fileRecTime.ToString("s") & "' where FID = " & FileDT.Rows(0).Item("FID")
            getXYResult = True

        Else
            ' No track covers the file time.
            getGPSXY = True
            ' In automatic mode, ts and te in Module1 start as the file's time on the GPS base.
            ' Outside home mode, each is replaced with the file time shifted by a candidate
            ' track's zone.
            If ts_MergeAuto.Checked Then
                Module1.ts = fileRecTime
                Module1.te = fileRecTime

                ' With RBHome checked, every time is shifted by dblLocalTimeZone. The earlier
                ' candidate is the latest-starting track that ended within MergeHour before the
                ' file. The later candidate is the earliest-starting track that starts within
                ' MergeHour after it.
                If frm_MergeProcess.RBHome.Checked Then
                    sql1 = "select * from GPSHistory"
                    sql1 &= " where (EndRecTime <= '" & filetime.AddHours(-dblLocalTimeZone).ToString("s")
                    sql1 &= "' And EndRecTime >= '" & filetime.AddHours(-dblLocalTimeZone).AddHours(-MergeHour).ToString("s")
                    sql1 &= "') Or (EndTime <= '" & filetime.AddHours(-dblLocalTimeZone).ToString("s")
                    sql1 &= "' And EndTime >= '" & filetime.AddHours(-dblLocalTimeZone).AddHours(-MergeHour).ToString("s")
                    sql1 &= "') order by startTime desc limit 1"
                    GPSHistoryBefore = UDB_ExecuteSQL(sql1)

                    sql1 = "select * from GPSHistory"
                    sql1 &= " where (startRecTime >= '" & filetime.AddHours(-dblLocalTimeZone).ToString("s")
                    sql1 &= "' And startRecTime <= '" & filetime.AddHours(-dblLocalTimeZone).AddHours(MergeHour).ToString("s")
                    sql1 &= "') Or (startTime >= '" & filetime.AddHours(-dblLocalTimeZone).ToString("s")
                    sql1 &= "' And startTime <= '" & filetime.AddHours(-dblLocalTimeZone).AddHours(MergeHour).ToString("s")
                    sql1 &= "') order by startTime limit 1"
                    GPSHistoryAfter = UDB_ExecuteSQL(sql1)
                Else
                    ' Otherwise each track's own TimeZone column is applied inside SQL. julianday
                    ' × 86400 turns times into seconds, so the zone (hours × 3600) and the
                    ' MergeHour window can be subtracted. The 0.1 s term moves both bounds
                    ' slightly earlier. Only EndRecTime and StartRecTime are tested in this mode.
                    sql1 = "select * from GPSHistory"
                    sql1 &= " where (julianday(EndRecTime) * 86400 <= (julianday('" & filetime.ToString("s") & "') * 86400 - timezone * 3600 - 0.1)"
                    sql1 &= ") And (julianday(EndRecTime) * 86400 >= (julianday('" & filetime.ToString("s") & "') * 86400 -(timezone + " & MergeHour & ") * 3600 - 0.1))"
                    sql1 &= " order by startTime desc"
                    GPSHistoryBefore = UDB_ExecuteSQL(sql1)
                    If GPSHistoryBefore.Rows.Count > 0 Then
                        ' te becomes the file time in the zone of the first earlier candidate, so
                        ' it can be compared with that track's EndRecTime below.
                        Module1.te = filetime.AddHours(-GPSHistoryBefore.Rows(0).Item("timezone"))
                    End If

                    sql1 = "select * from GPSHistory"
                    sql1 &= " where (julianday(StartRecTime) * 86400 >= (julianday('" & filetime.ToString("s") & "') * 86400 - timezone * 3600 - 0.1)"
                    sql1 &= ") And (julianday(StartRecTime) * 86400 <= (julianday('" & filetime.ToString("s") & "') * 86400 - (timezone - " & MergeHour & ") * 3600 - 0.1))"
                    sql1 &= " order by startTime"
                    GPSHistoryAfter = UDB_ExecuteSQL(sql1)
                    If GPSHistoryAfter.Rows.Count > 0 Then
                        ' ts becomes the file time in the zone of the first later candidate, so it
                        ' can be compared with that track's StartRecTime below.
                        Module1.ts = filetime.AddHours(-GPSHistoryAfter.Rows(0).Item("timezone"))
                    End If
                End If

                GPSsql = ""
                ' With candidates on both sides, the one with the smaller time gap wins. For
                ' example, if te is 2 h after the earlier track's EndRecTime and the later track
                ' starts 30 min after ts, the later track is picked.
                If GPSHistoryBefore.Rows.Count > 0 And GPSHistoryAfter.Rows.Count > 0 Then
                    If CDate(Module1.te) - CDate(GPSHistoryBefore.Rows(0).Item("endrectime")) < CDate(GPSHistoryAfter.Rows(0).Item("startrectime")) - CDate(Module1.ts) Then
                        ' Outside home mode, the file time is re-based on the chosen track's zone
                        ' before that track's GPS rows are queried.
                        If Not frm_MergeProcess.RBHome.Checked Then
                            timezone = GPSHistoryBefore.Rows(0).Item("TimeZone")
                            fileRecTime = filetime.AddHours(-timezone)
                        End If
                        SelectedGPSHistory = GPSHistoryBefore
                        ' The match type set with each candidate is provisional. It is replaced
                        ' below using the time of the first point the query actually returns.
                        GPSMatchType = 2
                        startYear = fileRecTime.ToString("s").Substring(0, 4)
                        GPSsql = "select * from gpsData" & startYear & " where gpstime < '" & fileRecTime.ToString("s") & "' order by gpstime desc limit 5"
                    Else
                        If Not frm_MergeProcess.RBHome.Checked Then
                            timezone = GPSHistoryAfter.Rows(0).Item("TimeZone")
                            fileRecTime = filetime.AddHours(-timezone)
                        End If
                        SelectedGPSHistory = GPSHistoryAfter
                        GPSMatchType = 1
                        startYear = fileRecTime.ToString("s").Substring(0, 4)
                        GPSsql = "select * from gpsData" & startYear & " where gpstime > '" & fileRecTime.ToString("s") & "' order by gpstime limit 5"
                    End If
                ElseIf GPSHistoryBefore.Rows.Count > 0 And GPSHistoryAfter.Rows.Count = 0 Then
                    If Not frm_MergeProcess.RBHome.Checked Then
                        timezone = GPSHistoryBefore.Rows(0).Item("TimeZone")
                        fileRecTime = filetime.AddHours(-timezone)
                    End If
                    SelectedGPSHistory = GPSHistoryBefore
                    GPSMatchType = 2
                    startYear = fileRecTime.ToString("s").Substring(0, 4)
                    GPSsql = "select * from gpsData" & startYear & " where gpstime < '" & fileRecTime.ToString("s") & "' order by gpstime desc limit 5"
                ElseIf GPSHistoryBefore.Rows.Count = 0 And GPSHistoryAfter.Rows.Count > 0 Then
                    If Not frm_MergeProcess.RBHome.Checked Then
                        timezone = GPSHistoryAfter.Rows(0).Item("TimeZone")
                        fileRecTime = filetime.AddHours(-timezone)
                    End If
                    SelectedGPSHistory = GPSHistoryAfter
                    GPSMatchType = 1
                    startYear = fileRecTime.ToString("s").Substring(0, 4)
                    GPSsql = "select * from gpsData" & startYear & " where gpstime > '" & fileRecTime.ToString("s") & "' order by gpstime limit 5"
                ElseIf GPSHistoryBefore.Rows.Count = 0 And GPSHistoryAfter.Rows.Count = 0 Then
                    ' Nothing lies within MergeHour on either side, so the link fails.
                    SelectedGPSHistoryType = 5
                    getXYResult = False
                    Exit Sub
                End If

                GPSDTFound = UDB_ExecuteSQL(GPSsql)
                If GPSDTFound.Rows.Count = 0 Then
                    SelectedGPSHistoryType = 5
                    getXYResult = False
                    Exit Sub
                End If
                ' If the first returned point is after the file time, the file becomes the track's
                ' new first point (2), and ABPoint is the number of seconds up to that point.
                ' Otherwise the file follows recTime as the new last point (1), and lastRecCycle
                ' is the predecessor's new cycle, ending at the file.
                If GPSDTFound.Rows(0).Item("GPSTime") > fileRecTime Then
                    getGPSXY = False
                    GPSMatchType = 2
                    ABPoint = CDate(GPSDTFound.Rows(0).Item("GPSTime")).Subtract(fileRecTime).TotalSeconds
                Else
                    GPSMatchType = 1
                    recTime = GPSDTFound.Rows(0).Item("GPSTime")
                    lastRecCycle = fileRecTime.Subtract(recTime).TotalSeconds
                End If

                If GPSDTFound.Rows.Count > 0 Then
                    ' The position comes from the nearest returned row with X and Y, scanning away
                    ' from the file time. That row's TimeZone replaces the track zone.
                    For recNext = 0 To GPSDTFound.Rows.Count - 1
                        If Not (GPSDTFound.Rows(recNext).Item("X") Is System.DBNull.Value) And Not (GPSDTFound.Rows(recNext).Item("Y") Is System.DBNull.Value) Then
                            x = GPSDTFound.Rows(recNext).Item("X")
                            y = GPSDTFound.Rows(recNext).Item("Y")
                            z = If(IsDBNull(GPSDTFound.Rows(recNext).Item("SeaLevelAltitude")), 0, GPSDTFound.Rows(recNext).Item("SeaLevelAltitude"))
                            speed = If(IsDBNull(GPSDTFound.Rows(recNext).Item("Speed")), 0, GPSDTFound.Rows(recNext).Item("Speed"))
                            ang = If(IsDBNull(GPSDTFound.Rows(recNext).Item("Ang")), 0, GPSDTFound.Rows(recNext).Item("Ang"))
                            timezone = GPSDTFound.Rows(recNext).Item("TimeZone")
                            Exit For
                        End If
                    Next
                Else
                    SelectedGPSHistoryType = 5
                    getXYResult = False
                    Exit Sub
                End If
            Else
                ' In manual mode, GPSHistoryChoice 0 shows the selection dialog. The code then
                ' branches on SelectedGPSHistoryType: 1 appends the file to SelectedGPSHistory, 2
                ' prepends it, and 5 gives up.
                If GPSHistoryChoice = 0 Then
                    FileTimeForGetGPSHistory = filetime
                    SelectedGPSHistoryType = 0
                    frm_SelectGPSHistoryAuto.ShowDialog(Me)
                End If

                If SelectedGPSHistoryType = 1 Then
                    If Not frm_MergeProcess.RBHome.Checked Then
                        timezone = SelectedGPSHistory.Rows(0).Item("TimeZone")
                        fileRecTime = filetime.AddHours(-timezone)
                    End If
                    startYear = fileRecTime.ToString("s").Substring(0, 4)
                    ' Up to ten earlier rows are read. The newest one, with or without a position,
                    ' is the predecessor whose cycle will now end at the file. The position comes
                    ' from the newest row that has X and Y.
                    GPSsql = "select * from gpsData" & startYear & " where gpstime < '" & fileRecTime.ToString("s") & "' order by gpstime desc limit 10"
                    GPSDTBefore = UDB_ExecuteSQL(GPSsql)
                    If GPSDTBefore.Rows.Count > 0 Then
                        recTime = GPSDTBefore.Rows(0).Item("GPSTime")
                        lastRecCycle = fileRecTime.Subtract(recTime).TotalSeconds
                        For recBefore = 0 To GPSDTBefore.Rows.Count - 1
                            If Not (GPSDTBefore.Rows(recBefore).Item("X") Is System.DBNull.Value) And Not (GPSDTBefore.Rows(recBefore).Item("Y") Is System.DBNull.Value) Then
                                x = GPSDTBefore.Rows(recBefore).Item("X")
                                y = GPSDTBefore.Rows(recBefore).Item("Y")
                                z = If(IsDBNull(GPSDTBefore.Rows(recBefore).Item("SeaLevelAltitude")), 0, GPSDTBefore.Rows(recBefore).Item("SeaLevelAltitude"))
                                speed = If(IsDBNull(GPSDTBefore.Rows(recBefore).Item("Speed")), 0, GPSDTBefore.Rows(recBefore).Item("Speed"))
                                ang = If(IsDBNull(GPSDTBefore.Rows(recBefore).Item("Ang")), 0, GPSDTBefore.Rows(recBefore).Item("Ang"))
                                timezone = GPSDTBefore.Rows(recBefore).Item("TimeZone")
                                Exit For
                            End If
                        Next
                        GPSMatchType = 1
                    Else
                        SelectedGPSHistoryType = 5
                        getXYResult = False
                        Exit Sub
                    End If
                ElseIf SelectedGPSHistoryType = 2 Then
                    If Not frm_MergeProcess.RBHome.Checked Then
                        timezone = SelectedGPSHistory.Rows(0).Item("TimeZone")
                        fileRecTime = filetime.AddHours(-timezone)
                    End If
                    startYear = fileRecTime.ToString("s").Substring(0, 4)
                    ' Up to ten later rows are read. The first sets ABPoint, the gap the file
                    ' point's cycle must span to reach it, and the first row with X and Y supplies
                    ' the position.
                    GPSsql = "select * from gpsData" & startYear & " where gpstime > '" & fileRecTime.ToString("s") & "' order by gpstime limit 10"
                    GPSDTFound = UDB_ExecuteSQL(GPSsql)
                    If GPSDTFound.Rows.Count > 0 Then
                        ABPoint = CDate(GPSDTFound.Rows(0).Item("GPSTime")).Subtract(fileRecTime).TotalSeconds
                        For recAfter = 0 To GPSDTFound.Rows.Count - 1
                            If Not (GPSDTFound.Rows(recAfter).Item("X") Is System.DBNull.Value) And Not (GPSDTFound.Rows(recAfter).Item("Y") Is System.DBNull.Value) Then
                                x = GPSDTFound.Rows(recAfter).Item("X")
                                y = GPSDTFound.Rows(recAfter).Item("Y")
                                z = If(IsDBNull(GPSDTFound.Rows(recAfter).Item("SeaLevelAltitude")), 0, GPSDTFound.Rows(recAfter).Item("SeaLevelAltitude"))
                                speed = If(IsDBNull(GPSDTFound.Rows(recAfter).Item("Speed")), 0, GPSDTFound.Rows(recAfter).Item("Speed"))
                                ang = If(IsDBNull(GPSDTFound.Rows(recAfter).Item("Ang")), 0, GPSDTFound.Rows(recAfter).Item("Ang"))
                                Exit For
                            End If
                        Next
                        GPSMatchType = 2
                    Else
                        SelectedGPSHistoryType = 5
                        getXYResult = False
                        Exit Sub
                    End If
                ElseIf SelectedGPSHistoryType = 5 Then
                    getXYResult = False
                    Exit Sub
                End If
            End If

            ' Applies the same keep-or-replace choice for the file's own coordinates as in the
            ' covering-track branch.
            If FX <> "" And FY <> "" Then
                If frm_MergeProcess.WriteGPSChoice = 0 Or frm_MergeProcess.WriteGPSChoice = 1 Then
                    frm_MergeProcess.fileNameForDialog = filename
                    frm_MergeProcess.fileGPSLatOld = FY
                    frm_MergeProcess.fileGPSLngOld = FX
                    frm_MergeProcess.fileGPSLatNew = y
                    frm_MergeProcess.fileGPSLngNew = x
                    frm_mergeAlert.ShowDialog()
                End If

                If frm_MergeProcess.WriteGPSChoice = 1 Or frm_MergeProcess.WriteGPSChoice = 3 Then
                    y = FY
                    x = FX
                    MergeLevel = 2
                    ifGPSModifyFlag = 0
                Else
                    FX = x
                    FY = y
                End If
            Else
                FX = x
                FY = y
            End If

            startYear = fileRecTime.ToString("s").Substring(0, 4)
            ' Appends the file: the file point gets recCycle 0 as the new last point. The
            ' predecessor's cycle becomes its gap to the file, and the track's EndTime and
            ' EndRecTime move to the file time.
            If GPSMatchType = 1 Then
                sqlRecData = "Insert into GPSData" & startYear & "(GPSTime, TimeZone, X, orgX, Y, orgY, speed, SeaLevelAltitude, Ang, Source, OrgSource, FileName, PID, recCycle, IgnoreCount, OrgiCount, WriteTime) values ('" & fileRecTime.ToString("s") & "', " & timezone & ", " & x & "," & x & "," & y & ", " & y & ", " & speed & ", " & z & ", " & ang & ", 9, 9, '" & FileDT.Rows(0).Item("FileName").ToString.Replace("'", "''") & "', '" & FileDT.Rows(0).Item("PID").ToString.Replace("'", "''") & "', 0, 0, 0, '" & writeTime.ToString("s") & "')"
                recYear = recTime.ToString("s").Substring(0, 4)
                sqlRecData &= "; Update GPSdata" & recYear & " set source = 60, recCycle = " & lastRecCycle & " where GPSTime = '" & recTime.ToString("s") & "'"
                sqlRecData &= "; Update GPSHistory set EndTime = '" & fileRecTime.ToString("s") & "', EndRecTime = '" & fileRecTime.ToString("s") & "', Status = 2 where GPSID = " & CStr(SelectedGPSHistory.Rows(0).Item("GPSID"))
            Else
                ' Prepends the file: the file point's recCycle is the gap to the old first point,
                ' and the track's StartTime and StartRecTime move back to the file time.
                sqlRecData = "Insert into GPSData" & startYear & "(GPSTime, TimeZone, X, orgX, Y, orgY, speed, SeaLevelAltitude, Ang, Source, OrgSource, FileName, PID, recCycle, IgnoreCount, OrgiCount, WriteTime) values ('" & fileRecTime.ToString("s") & "', " & timezone & ", " & x & "," & x & "," & y & ", " & y & ", " & speed & ", " & z & ", " & ang & ", 9, 9, '" & FileDT.Rows(0).Item("FileName").ToString.Replace("'", "''") & "', '" & FileDT.Rows(0).Item("PID").ToString.Replace("'", "''") & "', " & ABPoint & ", 0, 0, '" & writeTime.ToString("s") & "')"
                sqlRecData &= "; Update GPSHistory set StartTime = '" & fileRecTime.ToString("s") & "', StartRecTime = '" & fileRecTime.ToString("s") & "', Status = 2 where GPSID = " & CStr(SelectedGPSHistory.Rows(0).Item("GPSID"))
            End If

            sqlRecData &= "; Update ImportFileRec set x = " & FX & ", y = " & FY & ", z = " & z & ", Speed = " & speed & ", ifGPSModify = " & ifGPSModifyFlag
            sqlRecData &= ", ifGPSLink = 1, MergeLevel = " & MergeLevel & ", GPSID = " & CStr(SelectedGPSHistory.Rows(0).Item("GPSID")) & ", GPSTime = '" & fileRecTime.ToString("s") & "' where FID = " & FileDT.Rows(0).Item("FID")
        End If

        ' The whole semicolon-joined batch runs in this one call. Every early exit above leaves
        ' before this point.
        UDB_ExecuteSQL(sqlRecData)

        ' When rightPanel's second panel is collapsed, the file rows for this PID are reloaded and
        ' the route and picture are redrawn so the new position appears.
        If rightPanel.Panel2Collapsed Then
            ShowFile = True
            DTFile = UDB_ExecuteSQL("select * from ImportFileRec where PID='" & FileDT.Rows(0).Item("PID").ToString.Replace("'", "''") & "'")
            DrawRoute()
            WebToPicturebox()
        End If

    End Sub

    ''' <summary>
    ''' Links the file record to a GPS track again after its time changed, as
    ''' addFiledataToGPSDataAuto does, offering FX/FY as the file's own position.
    ''' </summary>
    Public Sub addFiledataToGPSData(ByVal FileDT As DataTable, ByVal FX As String, ByVal FY As String)
        ' Passes False as the fourth argument, and the shared routine does all the matching and
        ' writing.
        addFiledataToGPSDataAuto(FileDT, FX, FY, False)
    End Sub


#End Region

End Class
