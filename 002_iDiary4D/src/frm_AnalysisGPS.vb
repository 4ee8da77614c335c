''' <summary>
''' Builds a per-time-range GPS quality table in the ListView LV from the ranges encoded in
''' GTAQueryString. On load, VL_BindData resets LV to eleven columns and calls SetLVRowsData_FC.
''' That method parses the ranges, looks up each one's GPSHistory row for time-zone and recording
''' bounds, reads the matching rows from the per-year GPSData tables, classifies them, and passes
''' each row's figures to LV_Insert_Row_FC. SetLVRowsData and SetLVRowsData_100416 follow the same
''' parse-and-query path, each with its own row writer. All query code shares the DT and YR fields,
''' so helper calls overwrite the caller's YR1 and YR2.
''' </summary>
Public Class frm_AnalysisGPS

    ''' <summary>
    ''' DT1 receives the GPSHistory or GPSAnalysis lookup for the current range, DT2 the per-range
    ''' count or row queries, and DT3 the helper functions' queries; each assignment replaces the
    ''' previous table.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim DT3 As New DataTable
    Dim DT4 As New DataTable
    Dim DT5 As New DataTable
    ''' <summary>
    ''' sql1 holds the range lookup text and sql2 is rebuilt for each count query; both keep only
    ''' the last statement built.
    ''' </summary>
    Dim sql1 As String
    Dim sql2 As String
    Dim sql3 As String
    Dim sql4 As String
    Dim sql5 As String
    Dim YR As String
    ''' <summary>
    ''' YR1 and YR2 are the four-digit years of a range's start and end, taken from the "s" format
    ''' (yyyy-MM-ddTHH:mm:ss), and pick the per-year tables GPSData&lt;year&gt;.
    ''' Get_ValidGPSPointCnt and Get_AddPointRatio overwrite them, so callers recompute them after
    ''' calling those helpers.
    ''' </summary>
    Dim YR1 As String
    Dim YR2 As String

    Private Sub frm_AnalysisGPS_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        VL_BindData()

    End Sub

    ''' <summary>
    ''' Headers must be set first because SetLVColumnHeader clears LV, which also removes existing
    ''' items; the row writers index items from zero and depend on that empty start.
    ''' </summary>
    Sub VL_BindData()
        SetLVColumnHeader()
        SetLVRowsData_FC()
    End Sub

    ''' <summary>
    ''' Eleven columns match the eleven cells LV_Insert_Row_FC writes per row: the range text, two
    ''' recording times, then eight right-aligned value cells.
    ''' </summary>
    Private Sub SetLVColumnHeader()
        LV.Clear()
        LV.Columns.Add(My.Resources.String0044, 195, HorizontalAlignment.Left)
        LV.Columns.Add(My.Resources.String0045, 100, HorizontalAlignment.Left)
        LV.Columns.Add(My.Resources.String0046, 100, HorizontalAlignment.Left)
        LV.Columns.Add(My.Resources.String0047, 60, HorizontalAlignment.Right)
        LV.Columns.Add(My.Resources.String0048, 60, HorizontalAlignment.Right)
        LV.Columns.Add(My.Resources.String0049, 60, HorizontalAlignment.Right)
        LV.Columns.Add(My.Resources.String0050, 60, HorizontalAlignment.Right)
        LV.Columns.Add(My.Resources.String0051, 60, HorizontalAlignment.Right)
        LV.Columns.Add(My.Resources.String0052, 60, HorizontalAlignment.Right)
        LV.Columns.Add(My.Resources.String0053, 60, HorizontalAlignment.Right)
        LV.Columns.Add(My.Resources.String0054, 60, HorizontalAlignment.Right)
    End Sub

    ''' <summary>
    ''' For each range, sums ignore counts for rows with no satellites and with one to three
    ''' satellites, counts non-added points with no ignores, added points and import-file rows, and
    ''' derives a valid percentage; afterwards it appends a mean row over all ranges.
    ''' </summary>
    Private Sub SetLVRowsData()
        Dim count As Integer = 0
        Dim AnalysisST, AnalysisET As New Date
        Dim RecST, RecET As New Date
        Dim GTApair() As String
        Dim i As Integer
        Dim TZ As Double
        Dim ValidRatio As Double = 0
        Dim ignoreCount, lessGPS As Double
        Dim ValidGPSPointCnt As Double
        Dim AddPointCnt As Double
        Dim FilePoint_cnt As Double
        Dim tmp_sec As Double
        Dim AvedFVGSS As String
        Dim AvefVGSS As Double
        Dim test_str As String
        Dim TotalIgnore, TotalLessGPS, TotalValidGPS, TotalAddPoint, TotalFilePoint, TotalValidRatio, TotalFVGSS As Double
        Dim ignore_cnt, less_cnt, valid_cnt, file_cnt, ratio_cnt, vgsscnt As Double
        Dim AveIgnore, AveLessGPS, AveValidGPS, AveFilePoint, AvevalidRatio As Double

        ignoreCount = 0
        lessGPS = 0
        AddPointCnt = 0
        TZ = 0
        ValidGPSPointCnt = 0
        FilePoint_cnt = 0

        ' GTAQueryString is expected as ((GPSTime between 'A' and 'B') or (GPSTime between 'C' and
        ' 'D')); the replacements strip the SQL wording and leave A,B,C,D, so consecutive elements
        ' form start/end pairs.
        test_str = GTAQueryString.Replace("((GPSTime between '", "").Replace("' and '", ",").Replace("') or (GPSTime between '", ",").Replace("'))", "")

        GTApair = test_str.Split(",")

        ' Twelve elements means six or more ranges; the form is then made 20 pixels wider.
        If GTApair.Length >= 12 Then
            Me.Width = Me.Width + 20
        End If

        TotalIgnore = 0
        TotalLessGPS = 0
        TotalValidGPS = 0
        TotalFVGSS = 0
        TotalFilePoint = 0
        TotalValidRatio = 0
        TotalAddPoint = 0
        ignore_cnt = 0
        less_cnt = 0
        valid_cnt = 0
        vgsscnt = 0
        file_cnt = 0
        ratio_cnt = 0
        AveIgnore = 0
        AveLessGPS = 0
        AveValidGPS = 0
        AveFilePoint = 0
        AvevalidRatio = 0

        ' Step 2 walks the start/end pairs; both the analysis and recording bounds start as the
        ' parsed range and are replaced below if a history row is found.
        For i = 0 To GTApair.Length - 1 Step 2
            AnalysisST = GTApair(i)
            AnalysisET = GTApair(i + 1)

            RecST = GTApair(i)
            RecET = GTApair(i + 1)

            ' This result is overwritten by the GPSData count further down; the call still changes
            ' YR1 and YR2, which is why they are recomputed after it.
            ValidGPSPointCnt = Get_ValidGPSPointCnt(AnalysisST, AnalysisET)

            '先搜 History
            sql1 = "select * from GPSHistory where (StartTime<='" & AnalysisST.ToString("s") & "' and EndTime>='" & AnalysisET.ToString("s") & "') or (StartTime>='" & AnalysisST.ToString("s") & "' and EndTime<='" & AnalysisET.ToString("s") & "') or (StartTime<='" & AnalysisET.ToString("s") & "' and EndTime>='" & AnalysisET.ToString("s") & "') or (StartTime<='" & AnalysisST.ToString("s") & "' and EndTime>='" & AnalysisST.ToString("s") & "') or (StartTime>='" & AnalysisST.ToString("s") & "' and EndTime<='" & AnalysisET.ToString("s") & "')"
            ' The five OR clauses match any history row that contains the range, lies inside it,
            ' or spans either endpoint, so any overlap qualifies; only the first returned row is
            ' used.
            DT1 = UDB_ExecuteSQL(sql1)

            If DT1.Rows.Count > 0 Then
                ' TimeZone is an hour offset: stored times are shifted by +TZ for display, and
                ' every GPSData query below subtracts TZ again to search in stored time. When no
                ' history row matches, TZ keeps the value from the previous range (0 for the
                ' first).
                TZ = DT1.Rows(0)("TimeZone")

                AnalysisST = CDate(DT1.Rows(0)("StartTime")).AddHours(TZ)
                AnalysisET = CDate(DT1.Rows(0)("EndTime")).AddHours(TZ)

                RecST = CDate(DT1.Rows(0)("StartRecTime")).AddHours(TZ)
                RecET = CDate(DT1.Rows(0)("EndRecTime")).AddHours(TZ)
            End If

            ' A stored window running from Dec 31 into Jan 1 yields two different years, and each
            ' query below then becomes a Union All over both year tables.
            YR1 = RecST.AddHours(-TZ).ToString("s").Substring(0, 4)
            YR2 = RecET.AddHours(-TZ).ToString("s").Substring(0, 4)

            ' Sums ignoreCount over rows with SCount = 0, i.e. no satellites. A sum over no rows
            ' comes back as null, which the IsNumeric check turns into 0.
            sql2 = "select sum(ignoreCount) as cnt from GPSData" & YR1 & " where  GPSTime>='" & RecST.AddHours(-TZ).ToString("s") & "' and GPSTime<='" & RecET.AddHours(-TZ).ToString("s") & "' and SCount = 0"
            If YR1 <> YR2 Then sql2 = sql2 & " Union All " & sql2.Replace("GPSData" & YR1, "GPSData" & YR2)
            DT2 = UDB_ExecuteSQL(sql2)
            If IsNumeric(DT2.Rows(0)("cnt")) Then ignoreCount = DT2.Rows(0)("cnt") Else ignoreCount = 0
            TotalIgnore = TotalIgnore + ignoreCount
            ignore_cnt = ignore_cnt + 1

            '計算GPS < 4
            sql2 = "select sum(ignoreCount) as cnt from GPSData" & YR1 & " where  GPSTime>='" & RecST.AddHours(-TZ).ToString("s") & "' and GPSTime<='" & RecET.AddHours(-TZ).ToString("s") & "' and Scount < 4 and SCount > 0"
            If YR1 <> YR2 Then sql2 = sql2 & " Union All " & sql2.Replace("GPSData" & YR1, "GPSData" & YR2)
            DT2 = UDB_ExecuteSQL(sql2)
            If IsNumeric(DT2.Rows(0)("cnt")) Then lessGPS = DT2.Rows(0)("cnt") Else lessGPS = 0
            TotalLessGPS = TotalLessGPS + lessGPS
            less_cnt = less_cnt + 1

            ' Counts points with no ignored samples that are not added points (source 99); this
            ' replaces the value from Get_ValidGPSPointCnt.
            sql2 = "select count(ignoreCount) as cnt from GPSData" & YR1 & " where  GPSTime>='" & RecST.AddHours(-TZ).ToString("s") & "' and GPSTime<='" & RecET.AddHours(-TZ).ToString("s") & "' and ignoreCount=0 and source<>99"
            If YR1 <> YR2 Then sql2 = sql2 & " Union All " & sql2.Replace("GPSData" & YR1, "GPSData" & YR2)
            DT2 = UDB_ExecuteSQL(sql2)
            ValidGPSPointCnt = DT2.Rows(0)("cnt")
            TotalValidGPS = TotalValidGPS + ValidGPSPointCnt
            valid_cnt = valid_cnt + 1

            ' Counts added points (source 99); the figure goes into TotalAddPoint but is not shown
            ' in any row.
            sql2 = "select count(source) as cnt from GPSData" & YR1 & " where  GPSTime>='" & RecST.AddHours(-TZ).ToString("s") & "' and GPSTime<='" & RecET.AddHours(-TZ).ToString("s") & "' and source = 99"
            If YR1 <> YR2 Then sql2 = sql2 & " Union All " & sql2.Replace("GPSData" & YR1, "GPSData" & YR2)
            DT2 = UDB_ExecuteSQL(sql2)
            AddPointCnt = DT2.Rows(0)("cnt")
            TotalAddPoint = TotalAddPoint + AddPointCnt

            '計算檔案筆數
            sql2 = "select count(*) as cnt from ImportFileRec where  GPSTime>='" & RecST.AddHours(-TZ).ToString("s") & "' and GPSTime<='" & RecET.AddHours(-TZ).ToString("s") & "'"
            ' Counts ImportFileRec rows in the same stored-time window; that table name carries no
            ' year.
            If YR1 <> YR2 Then sql2 = sql2 & " Union All " & sql2.Replace("GPSData" & YR1, "GPSData" & YR2)
            DT2 = UDB_ExecuteSQL(sql2)
            FilePoint_cnt = DT2.Rows(0)("cnt")
            TotalFilePoint = TotalFilePoint + FilePoint_cnt
            file_cnt = file_cnt + 1

            ' Example: 10 ignored with no satellites, 15 with one to three and 75 valid gives 75 *
            ' 100 / 100 = 75.00. With 0 valid the quotient is 0 or, when all three are 0, NaN, so
            ' the next line forces 0.
            ValidRatio = Math.Round(((ValidGPSPointCnt * 100) / (ignoreCount + lessGPS + ValidGPSPointCnt)), 2)
            If ValidGPSPointCnt = 0 Then ValidRatio = 0
            TotalValidRatio = TotalValidRatio + ValidRatio
            ratio_cnt = ratio_cnt + 1

            ' Seconds from recording start to analysis start, e.g. RecST 10:00:00 and AnalysisST
            ' 10:00:45 give 45. It is shown only for ranges with valid points, and only those
            ' ranges enter the average.
            tmp_sec = DateDiff("s", RecST, AnalysisST)

            If ValidGPSPointCnt = 0 Then
                AvedFVGSS = "?"
            Else
                AvedFVGSS = tmp_sec.ToString
                TotalFVGSS = TotalFVGSS + tmp_sec
                vgsscnt = vgsscnt + 1
            End If

            ' count is passed ByRef and advanced by the writer, so it tracks the index of the next
            ' item.
            LV_Insert_Row(count, AnalysisST, AnalysisET, RecST, RecET, AvedFVGSS, ValidRatio, ignoreCount, lessGPS, ValidGPSPointCnt, FilePoint_cnt)
        Next

        ' Each *_cnt equals the number of ranges, so these are plain means of the per-range
        ' figures; the ratio average is a mean of percentages, not a pooled ratio.
        AveIgnore = Math.Round(TotalIgnore / ignore_cnt, 2)
        AveLessGPS = Math.Round(TotalLessGPS / less_cnt, 2)
        AveValidGPS = Math.Round(TotalValidGPS / valid_cnt, 2)
        AveFilePoint = Math.Round(TotalFilePoint / file_cnt, 2)
        AvevalidRatio = Math.Round(TotalValidRatio / ratio_cnt, 2)

        ' A zero mean ratio is treated as no valid points and shown as ?; otherwise the seconds
        ' are averaged over the vgsscnt ranges that had valid points.
        If AvevalidRatio = 0 Then
            AvedFVGSS = "?"
        Else
            AvefVGSS = Math.Round(TotalFVGSS / vgsscnt, 2)
            AvedFVGSS = AvefVGSS.ToString
        End If

        ' The summary row is added only with two or more ranges; passing Nothing for the times
        ' makes the writer label it as the summary.
        If ignore_cnt > 1 Then LV_Insert_Row(count, Nothing, Nothing, Nothing, Nothing, AvedFVGSS, AvevalidRatio, AveIgnore, AveLessGPS, AveValidGPS, AveFilePoint)
    End Sub

    ''' <summary>
    ''' Appends one row at index LVCount: either a time row or, when StartTime equals Nothing, a
    ''' summary row with resource labels. Counts get the String0057 suffix and the ratio a percent
    ''' sign; LVCount is incremented so the caller's counter stays aligned with LV.Items.
    ''' </summary>
    Private Sub LV_Insert_Row(ByRef LVCount As Integer, ByVal StartTime As DateTime, ByVal EndTime As DateTime, ByVal StartRecTime As DateTime, ByVal EndRecTime As DateTime, ByVal fVGSS As String, ByVal ValidRatio As Double, ByVal ignoreCount As Double, ByVal lessGPSCount As Double, ByVal ValidGPSPointCnt As Double, ByVal FilePointCnt As Double)

        ' Nothing converted to DateTime is its default value, so this test identifies the summary
        ' row; a real time equal to that default would be treated the same way.
        If StartTime = Nothing Then
            LV.Items.Add(My.Resources.String0055)
            LV.Items(LVCount).SubItems.Add(My.Resources.String0008)
            LV.Items(LVCount).SubItems.Add("")
        Else
            LV.Items.Add(Format(StartTime, "yy/MM/dd HH:mm:ss") & "~" & Format(EndTime, "yy/MM/dd HH:mm:ss"))
            LV.Items(LVCount).SubItems.Add(Format(StartRecTime, "yy/MM/dd HH:mm:ss"))
            LV.Items(LVCount).SubItems.Add(Format(EndRecTime, "yy/MM/dd HH:mm:ss"))
        End If

        LV.Items(LVCount).SubItems.Add(fVGSS & My.Resources.String0056)
        LV.Items(LVCount).SubItems.Add(CStr(ValidRatio) & "%")
        LV.Items(LVCount).SubItems.Add(CStr(ignoreCount) & My.Resources.String0057)
        LV.Items(LVCount).SubItems.Add(CStr(lessGPSCount) & My.Resources.String0057)
        LV.Items(LVCount).SubItems.Add(CStr(ValidGPSPointCnt) & My.Resources.String0057)
        LV.Items(LVCount).SubItems.Add(CStr(FilePointCnt))
        LVCount = LVCount + 1
    End Sub

    ''' <summary>
    ''' Takes ratios from a GPSAnalysis power-on record when one overlaps the range, and otherwise
    ''' from the exact GPSHistory record, then writes seven cells per row with LV_Insert_Row_100416.
    ''' </summary>
    Private Sub SetLVRowsData_100416()
        Dim count As Integer = 0
        Dim ErrorSec As Double = 0
        Dim PowerST, PowerET As New Date
        Dim SCErrorSec As Double = 0
        Dim AnalysisST, AnalysisET As New Date
        Dim GTApair() As String
        Dim i As Integer
        Dim lessGPSRatio As Double = 0
        Dim moreGPSRatio As Double
        Dim addcnt As Double
        Dim ValidGPSPointCnt As Double
        Dim AddPointCnt As Double
        Dim FilePoint_cnt As Double
        Dim CDBNull1 As Double
        Dim test_str As String

        addcnt = 0
        moreGPSRatio = 0
        AddPointCnt = 0
        CDBNull1 = 0
        ValidGPSPointCnt = 0
        FilePoint_cnt = 0

        test_str = GTAQueryString.Replace("((GPSTime between '", "").Replace("' and '", ",").Replace("') or (GPSTime between '", ",").Replace("'))", "")

        GTApair = test_str.Split(",")

        If GTApair.Length >= 12 Then
            Me.Width = Me.Width + 20
        End If

        For i = 0 To GTApair.Length - 1 Step 2
            AnalysisST = GTApair(i)
            AnalysisET = GTApair(i + 1)

            ValidGPSPointCnt = Get_ValidGPSPointCnt(AnalysisST, AnalysisET)
            ' The returned Integer percentage of the range covered by added points is shown in
            ' parentheses next to the valid ratio.
            AddPointCnt = Get_AddPointRatio(AnalysisST, AnalysisET)

            '先搜尋Analysis 
            sql1 = "select * from GPSAnalysis where (PowerStart<='" & AnalysisST.ToString("s") & "' and PowerEnd>='" & AnalysisET.ToString("s") & "') or (PowerStart>='" & AnalysisST.ToString("s") & "' and PowerEnd<='" & AnalysisET.ToString("s") & "') or (PowerStart<='" & AnalysisET.ToString("s") & "' and PowerEnd>='" & AnalysisET.ToString("s") & "') or (PowerStart<='" & AnalysisST.ToString("s") & "' and PowerEnd>='" & AnalysisST.ToString("s") & "') or (PowerStart>='" & AnalysisST.ToString("s") & "' and PowerEnd<='" & AnalysisET.ToString("s") & "')"
            ' Same overlap test as the history lookup, applied to PowerStart and PowerEnd; only
            ' the first matching row is read.
            DT1 = UDB_ExecuteSQL(sql1)

            If DT1.Rows.Count > 0 Then
                PowerST = DT1.Rows(0)("PowerStart")
                PowerET = DT1.Rows(0)("PowerEnd")
                ErrorSec = DT1.Rows(0)("ErrorSec")
                SCErrorSec = DT1.Rows(0)("SCErrorSec")

                ' CDBNull1 holds the TimeZone hours; the range and power times are shifted by it
                ' for display, and the file count later subtracts it again.
                CDBNull1 = DT1.Rows(0)("TimeZone")
                AnalysisST = AnalysisST.AddHours(CDBNull1)
                AnalysisET = AnalysisET.AddHours(CDBNull1)
                PowerST = PowerST.AddHours(CDBNull1)
                PowerET = PowerET.AddHours(CDBNull1)

                ' Example: a 1000 s power span with ErrorSec 100 and SCErrorSec 50 gives
                ' lessGPSRatio 85, moreGPSRatio 5 and addcnt 10, so the three add to 100 before
                ' rounding.
                lessGPSRatio = Math.Round((((PowerET.Subtract(PowerST).TotalSeconds - ErrorSec - SCErrorSec) * 100) / PowerET.Subtract(PowerST).TotalSeconds), 2)
                moreGPSRatio = Math.Round(((SCErrorSec * 100) / PowerET.Subtract(PowerST).TotalSeconds), 2)

                addcnt = Math.Round(100 - lessGPSRatio - moreGPSRatio, 2)

            Else

                '沒有analysis 則計算工具判斷
                sql2 = "select * from GPSHistory where StartTime='" & AnalysisST.ToString("s") & "' and EndTime='" & AnalysisET.ToString("s") & "'"
                ' Requires a GPSHistory row whose StartTime and EndTime equal the range exactly,
                ' because Rows(0) is read directly. The ratios here use whatever ErrorSec and
                ' SCErrorSec hold; both start at 0, which gives 100, 0 and 0.
                DT2 = UDB_ExecuteSQL(sql2)
                CDBNull1 = DT2.Rows(0)("TimeZone")

                AnalysisST = CDate(DT2.Rows(0)("StartTime")).AddHours(CDBNull1)
                AnalysisET = CDate(DT2.Rows(0)("EndTime")).AddHours(CDBNull1)

                lessGPSRatio = Math.Round((((AnalysisET.Subtract(AnalysisST).TotalSeconds - ErrorSec - SCErrorSec) * 100) / AnalysisET.Subtract(AnalysisST).TotalSeconds), 2)
                moreGPSRatio = Math.Round(((SCErrorSec * 100) / AnalysisET.Subtract(AnalysisST).TotalSeconds), 2)

                addcnt = Math.Round(100 - lessGPSRatio - moreGPSRatio, 2)

            End If


            '計算檔案筆數
            sql2 = "select count(*) as cnt from ImportFileRec where  GPSTime>='" & AnalysisST.AddHours(-CDBNull1).ToString("s") & "' and GPSTime<='" & AnalysisET.AddHours(-CDBNull1).ToString("s") & "'"
            DT2 = UDB_ExecuteSQL(sql2)
            FilePoint_cnt = DT2.Rows(0)("cnt")

            ' The range bounds are passed for both the range and the power columns.
            LV_Insert_Row_100416(count, AnalysisST, AnalysisET, AnalysisST, AnalysisET, lessGPSRatio, AddPointCnt, addcnt, moreGPSRatio, CInt(ValidGPSPointCnt), CInt(FilePoint_cnt))
        Next
    End Sub

    ''' <summary>
    ''' Writes seven cells: the range with four-digit years, the two time columns, the valid ratio
    ''' with the added-point ratio in parentheses (e.g. 85%  (3%)), the sum of the two invalid
    ''' ratios (10 + 5 gives 15%), the valid-point count and the file count.
    ''' </summary>
    Private Sub LV_Insert_Row_100416(ByRef LVCount As Integer, ByVal StartTime As DateTime, ByVal EndTime As DateTime,
                              ByVal PowerOn As DateTime, ByVal PowerOff As DateTime, ByVal ValidRatio As Double, ByVal AddPointRatio As Double,
                              ByVal InValidRatio As Double, ByVal SCInValidRatio As Double, ByVal ValidGPSPointCnt As Integer, ByVal FilePointCnt As Integer)

        LV.Items.Add(Format(StartTime, "yyyy/MM/dd HH:mm:ss") & "~" & Format(EndTime, "yyyy/MM/dd HH:mm:ss"))
        LV.Items(LVCount).SubItems.Add(Format(PowerOn, "yyyy/MM/dd HH:mm:ss"))
        LV.Items(LVCount).SubItems.Add(Format(PowerOff, "yyyy/MM/dd HH:mm:ss"))
        LV.Items(LVCount).SubItems.Add(CStr(ValidRatio) & "%  (" & AddPointRatio & "%)")
        LV.Items(LVCount).SubItems.Add(CStr(InValidRatio + SCInValidRatio) & "%")
        LV.Items(LVCount).SubItems.Add(CStr(ValidGPSPointCnt) & My.Resources.String0057)
        LV.Items(LVCount).SubItems.Add(FilePointCnt)
        LVCount = LVCount + 1
    End Sub

    ''' <summary>
    ''' Counts rows with source 0 and at least four satellites between ST and ET, reading both year
    ''' tables when the range crosses a year; it loads whole rows into DT3 only to count them, and
    ''' leaves YR1, YR2 and DT3 changed for the caller.
    ''' </summary>
    Private Function Get_ValidGPSPointCnt(ByVal ST As DateTime, ByVal ET As DateTime) As Integer
        Dim tmp_sql As String

        YR1 = ST.ToString("s").Substring(0, 4)
        YR2 = ET.ToString("s").Substring(0, 4)

        '2010/0608 修正查詢GPSPoint <4 數
        tmp_sql = "select * from GPSData" & YR1 & " where source=0 and SCount >=4  and GPSTime>='" & ST.ToString("s") & "' and GPSTime<='" & ET.ToString("s") & "'"
        If YR1 <> YR2 Then tmp_sql = tmp_sql & " Union All " & tmp_sql.Replace("GPSData" & YR1, "GPSData" & YR2)

        DT3 = UDB_ExecuteSQL(tmp_sql)

        Return DT3.Rows.Count

    End Function


    ''' <summary>
    ''' Estimates the percentage of the range covered by added points (source 99). No points give 0;
    ''' one point uses its gap to a neighbouring row; more points use the gap between the first two,
    ''' multiplied by the point count. The Double result becomes an Integer on return, so 1.67 comes
    ''' back as 2.
    ''' </summary>
    Private Function Get_AddPointRatio(ByVal ST As DateTime, ByVal ET As DateTimeOffset) As Integer
        Dim tmp_sql As String
        Dim Test1, Test2 As DateTime
        Dim tmp_sec As Double
        YR1 = ST.ToString("s").Substring(0, 4)
        YR2 = ET.ToString("s").Substring(0, 4)

        tmp_sql = "select * from GPSData" & YR1 & " where source=99 and GPSTime>='" & ST.ToString("s") & "' and GPSTime<='" & ET.ToString("s") & "'"
        If YR1 <> YR2 Then tmp_sql = tmp_sql & " Union All " & tmp_sql.Replace("GPSData" & YR1, "GPSData" & YR2)

        DT3 = UDB_ExecuteSQL(tmp_sql)

        If DT3.Rows.Count = 0 Then
            Return 0
        ElseIf DT3.Rows.Count = 1 Then
            Test1 = DT3.Rows(0)("GPSTime")
            ' When the lone added point sits exactly at ET, the neighbour is the latest row before
            ' ET; otherwise it is the earliest row after ST. Either query needs at least one row,
            ' since Rows(0) is read directly.
            If Test1 = ET Then
                tmp_sql = "select * from GPSData" & YR2 & " where GPSTime<'" & ET.ToString("s") & "' order by GPSTime desc limit 1 "
            Else
                tmp_sql = "select * from GPSData" & YR1 & " where GPSTime>'" & ST.ToString("s") & "' order by GPSTime limit 1 "
            End If

            Test2 = UDB_ExecuteSQL(tmp_sql).Rows(0)("GPSTime")

            ' Example: points 10 s apart in a 600 s range give 10 * 100 / 600 = 1.67.
            tmp_sec = Test2.Subtract(Test1).TotalSeconds * 100
            Return Math.Round(tmp_sec / ET.Subtract(ST).TotalSeconds, 2)
        Else
            Test1 = DT3.Rows(0)("GPSTime")
            Test2 = DT3.Rows(1)("GPSTime")
            ' Example: the first two added points 5 s apart and 12 rows in a 600 s range give 5 *
            ' 12 * 100 / 600 = 10; which rows count as first two follows the query's return order.
            tmp_sec = Test2.Subtract(Test1).TotalSeconds * DT3.Rows.Count * 100

            Return Math.Round(tmp_sec / ET.Subtract(ST).TotalSeconds, 2)

        End If

    End Function

    ''' <summary>
    ''' Turns an "s" format string such as yyyy-MM-ddTHH:mm:ss into yyyy/MM/dd HH:mm:ss, passes it
    ''' with 0 to ToLocalTime and formats the result the same way.
    ''' </summary>
    Private Function ToLTime(ByVal time As String) As String
        time = time.Replace("-", "/").Replace("T", " ")
        Return Format(ToLocalTime(time, 0), "yyyy/MM/dd HH:mm:ss")

    End Function

    Private Sub btn_close_Click(sender As System.Object, e As System.EventArgs) Handles btn_close.Click
        ' Disposing closes the form and releases LV and the other controls.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Reads every GPSData row in each range and classifies it in one pass. Per-range counters are
    ''' reset at the top of each iteration, while ss_cnt, ignorecnt, no_gps_cnt, SourceAdd_cnt,
    ''' FilePoint_cnt, TotalFVGSS and vgsscnt run across all ranges for the summary row.
    ''' </summary>
    Private Sub SetLVRowsData_FC()
        Dim count As Integer = 0
        Dim AnalysisST, AnalysisET As New Date
        Dim RecST, RecET As New Date
        Dim GTApair() As String
        Dim i, j As Integer
        Dim ValidRatio As Double
        Dim noGPS, lessGPS, MoreGPS As Double
        Dim lessGPSRatio As Double = 0
        Dim AvefVGSS As Double
        Dim TotalFVGSS As Double
        Dim AvedFVGSS As String
        Dim PointCnt As Double
        Dim SourceOK_cnt As Double
        Dim SourceAdd_cnt As Double
        Dim ss_cnt, ignorecnt, no_gps_cnt As Double
        Dim vgsscnt As Integer
        Dim FilePoint_cnt As Double
        Dim tmp_sec As Double
        Dim test_str As String

        noGPS = 0
        lessGPS = 0
        SourceOK_cnt = 0
        ValidRatio = 0
        MoreGPS = 0
        PointCnt = 0

        test_str = GTAQueryString.Replace("((GPSTime between '", "").Replace("' and '", ",").Replace("') or (GPSTime between '", ",").Replace("'))", "")

        GTApair = test_str.Split(",")

        If GTApair.Length >= 12 Then
            Me.Width = Me.Width + 20
        End If

        no_gps_cnt = 0
        ignorecnt = 0
        ss_cnt = 0
        TotalFVGSS = 0
        FilePoint_cnt = 0
        SourceAdd_cnt = 0
        vgsscnt = 0

        For i = 0 To GTApair.Length - 1 Step 2
            '正確 TotalPoint/(TotalPoint+ignore)
            noGPS = 0
            lessGPS = 0
            SourceOK_cnt = 0
            MoreGPS = 0
            PointCnt = 0

            AnalysisST = GTApair(i)
            AnalysisET = GTApair(i + 1)

            RecST = GTApair(i)
            RecET = GTApair(i + 1)

            '先搜 History
            sql1 = "select * from GPSHistory where (StartTime<='" & AnalysisST.ToString("s") & "' and EndTime>='" & AnalysisET.ToString("s") & "') or (StartTime>='" & AnalysisST.ToString("s") & "' and EndTime<='" & AnalysisET.ToString("s") & "') or (StartTime<='" & AnalysisET.ToString("s") & "' and EndTime>='" & AnalysisET.ToString("s") & "') or (StartTime<='" & AnalysisST.ToString("s") & "' and EndTime>='" & AnalysisST.ToString("s") & "') or (StartTime>='" & AnalysisST.ToString("s") & "' and EndTime<='" & AnalysisET.ToString("s") & "')"
            DT1 = UDB_ExecuteSQL(sql1)

            If DT1.Rows.Count > 0 Then
                ' ValidRatio holds the TimeZone hour offset here, not a ratio; it shifts the
                ' history times for display and is subtracted again for the stored-time GPSData
                ' query. With no history row it keeps the previous range's value.
                ValidRatio = DT1.Rows(0)("TimeZone")

                AnalysisST = CDate(DT1.Rows(0)("StartTime")).AddHours(ValidRatio)
                AnalysisET = CDate(DT1.Rows(0)("EndTime")).AddHours(ValidRatio)

                RecST = CDate(DT1.Rows(0)("StartRecTime")).AddHours(ValidRatio)
                RecET = CDate(DT1.Rows(0)("EndRecTime")).AddHours(ValidRatio)

            End If

            YR1 = RecST.AddHours(-ValidRatio).ToString("s").Substring(0, 4)
            YR2 = RecET.AddHours(-ValidRatio).ToString("s").Substring(0, 4)

            '計算GPS < 4
            sql2 = "select * from GPSData" & YR1 & " where  GPSTime>='" & RecST.AddHours(-ValidRatio).ToString("s") & "' and GPSTime<='" & RecET.AddHours(-ValidRatio).ToString("s") & "'"
            If YR1 <> YR2 Then sql2 = sql2 & " Union All " & sql2.Replace("GPSData" & YR1, "GPSData" & YR2)

            DT2 = UDB_ExecuteSQL(sql2)

            For j = 0 To DT2.Rows.Count - 1

                ' Sources 99, 81 and 9, and rows whose recStatus contains M, count as added points
                ' and are left out of the satellite classes and the ratio.
                If DT2.Rows(j)("source") = 99 Or DT2.Rows(j)("source") = 81 Or DT2.Rows(j)("source") = 9 Then
                    SourceOK_cnt = SourceOK_cnt + 1
                    SourceAdd_cnt = SourceAdd_cnt + 1
                ElseIf DT2.Rows(j)("recStatus").Contains("M") Then
                    SourceOK_cnt = SourceOK_cnt + 1
                    SourceAdd_cnt = SourceAdd_cnt + 1
                Else
                    ' A valid point needs both coordinates, orgsource 0 and more than three
                    ' satellites; a row with more than three satellites that fails the other tests
                    ' lands in no class.
                    If DT2.Rows(j)("X") IsNot DBNull.Value And DT2.Rows(j)("Y") IsNot DBNull.Value And _
                           DT2.Rows(j)("orgsource") = 0 And DT2.Rows(j)("SCount") > 3 Then

                        MoreGPS = MoreGPS + 1
                        ss_cnt = ss_cnt + 1
                    End If

                    ' Rows with one to three satellites go to lessGPS and rows with none go to
                    ' noGPS; each adds its ignoreCount plus one for itself, e.g. ignoreCount 4
                    ' adds 5.
                    If DT2.Rows(j)("SCount") < 4 Then
                        If DT2.Rows(j)("SCount") > 0 Then
                            lessGPS = lessGPS + DT2.Rows(j)("ignoreCount") + 1
                            ignorecnt = ignorecnt + DT2.Rows(j)("ignoreCount") + 1
                        Else
                            noGPS = noGPS + DT2.Rows(j)("ignoreCount") + 1
                            no_gps_cnt = no_gps_cnt + DT2.Rows(j)("ignoreCount") + 1
                        End If
                    End If
                End If

                ' Any row with a non-empty FileName counts as a file point, whatever its class,
                ' added points included.
                If DT2.Rows(j)("FileName") IsNot DBNull.Value Then
                    If DT2.Rows(j)("FileName") <> "" Then
                        PointCnt = PointCnt + 1
                        FilePoint_cnt = FilePoint_cnt + 1
                    End If
                End If

            Next

            ' Example: noGPS 5, lessGPS 15 and MoreGPS 80 give 80.0. With no valid points the
            ' quotient is 0 or NaN, so it is set to 0.
            lessGPSRatio = Math.Round(((MoreGPS * 100) / (noGPS + lessGPS + MoreGPS)), 1)
            If MoreGPS = 0 Then lessGPSRatio = 0


            ' Seconds from recording start to analysis start; shown and averaged only when the
            ' range has valid points.
            tmp_sec = DateDiff("s", RecST, AnalysisST)

            If MoreGPS = 0 Then
                AvedFVGSS = "?"
            Else
                AvedFVGSS = tmp_sec.ToString
                TotalFVGSS = TotalFVGSS + tmp_sec
                vgsscnt = vgsscnt + 1
            End If

            ' Argument order maps noGPS to the ignoreCount parameter, lessGPS to lessGPSCount,
            ' MoreGPS to ValidGPSPointCnt and SourceOK_cnt to AddPointCnt.
            LV_Insert_Row_FC(count, AnalysisST, AnalysisET, RecST, RecET, AvedFVGSS, lessGPSRatio, noGPS, lessGPS, MoreGPS, SourceOK_cnt, PointCnt)
        Next

        ' count equals the number of rows added, one per range. The average counts only the
        ' ranges with a valid point, so ranges shown as "?" are left out.
        AvefVGSS = Math.Round(TotalFVGSS / vgsscnt, 0)
        AvedFVGSS = AvefVGSS.ToString
        ' With no qualifying ranges the division gives NaN, which is replaced by ?.
        If vgsscnt = 0 Then AvedFVGSS = "?"

        ' The summary ratio is pooled from the running totals, not averaged: ranges with 10 of 10
        ' valid and 90 of 180 valid give 100 * 100 / 190 = 52.6, not 75.
        lessGPSRatio = Math.Round(((ss_cnt * 100) / (no_gps_cnt + ignorecnt + ss_cnt)), 1)
        If ss_cnt = 0 Then lessGPSRatio = 0

        ' The summary row appears only after three or more ranges; the Nothing times make the
        ' writer label it.
        If count > 2 Then LV_Insert_Row_FC(count, Nothing, Nothing, Nothing, Nothing, AvedFVGSS, lessGPSRatio, no_gps_cnt, ignorecnt, ss_cnt, SourceAdd_cnt, FilePoint_cnt)

    End Sub

    ''' <summary>
    ''' Writes the eleven cells matching SetLVColumnHeader; the column after the valid ratio is its
    ''' complement, and every count except the file count carries the String0057 suffix.
    ''' </summary>
    Private Sub LV_Insert_Row_FC(ByRef LVCount As Integer, ByVal StartTime As DateTime, ByVal EndTime As DateTime, ByVal StartRecTime As DateTime, ByVal EndRecTime As DateTime, ByVal fVGSS As String, ByVal ValidRatio As Double, ByVal ignoreCount As Double, ByVal lessGPSCount As Double, ByVal ValidGPSPointCnt As Double, ByVal AddPointCnt As Double, ByVal FilePointCnt As Double)
        If StartTime = Nothing Then
            LV.Items.Add(My.Resources.String0058)
            LV.Items(LVCount).SubItems.Add(My.Resources.String0008)
            LV.Items(LVCount).SubItems.Add("")
        Else
            LV.Items.Add(Format(StartTime, "yy/MM/dd HH:mm:ss") & "~" & Format(EndTime, "yy/MM/dd HH:mm:ss"))
            LV.Items(LVCount).SubItems.Add(Format(StartRecTime, "yy/MM/dd HH:mm:ss"))
            LV.Items(LVCount).SubItems.Add(Format(EndRecTime, "yy/MM/dd HH:mm:ss"))
        End If

        LV.Items(LVCount).SubItems.Add(fVGSS & My.Resources.String0056)
        LV.Items(LVCount).SubItems.Add(CStr(ValidRatio) & "%")
        ' e.g. 80.0 gives 20%; rounding to one place keeps the complement at the same precision as
        ' the ratio.
        LV.Items(LVCount).SubItems.Add(CStr(Math.Round(100 - ValidRatio, 1)) & "%")
        LV.Items(LVCount).SubItems.Add(CStr(ValidGPSPointCnt) & My.Resources.String0057)
        LV.Items(LVCount).SubItems.Add(CStr(ignoreCount) & My.Resources.String0057)
        LV.Items(LVCount).SubItems.Add(CStr(lessGPSCount) & My.Resources.String0057)
        LV.Items(LVCount).SubItems.Add(CStr(AddPointCnt) & My.Resources.String0057)
        LV.Items(LVCount).SubItems.Add(CStr(FilePointCnt))

        LVCount = LVCount + 1
    End Sub

End Class
