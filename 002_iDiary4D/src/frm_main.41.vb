' Searches the diary database for imported files, GPS track points and user projects that match
' the form's location, time, keyword, altitude and speed filters, and leaves the results in DTDir,
' DTGPSData and DTTopic. DiarySearch builds SQL WHERE clauses as text and runs them through
' UDB_ExecuteSQL in stages: imported files, then the per-year GPSData tables, then GPSHISTORY
' through the GPSTemp table, and last UserProject. Project IDs (PPID) gathered by the file and GPS
' stages form a comma list that filters the final query, so the stages must run in this order. All
' three result tables are reset first, so a stage that exits early leaves the later results
' Nothing.
Imports System.Data.SQLite
Imports System.Math
Imports System.IO.Ports
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form


    Private Sub DiarySearch(ByVal range As Long, ByVal x As Double, ByVal y As Double)
        'range in meter, x/y in EPGS 4326
        DTDir = Nothing
        ' Clearing the shared result tables up front means an early Exit Sub below leaves the
        ' unreached stages as Nothing rather than holding rows from a previous search.
        DTGPSData = Nothing
        DTTopic = Nothing
        Dim keyWordStr As String = ""
        ' Single quotes are doubled so the keyword can sit inside the quoted LIKE literals built
        ' later.
        Dim keyWordSql As String = txtKeyWord.Text.Replace("'", "''")
        If txtKeyWord.Text <> "" Then

            ' Each of the twelve resource strings is checked for the typed keyword, ignoring case,
            ' and each hit adds its '##NN' code to an IN list. For example, hits on String0437 and
            ' String0440 give "('##01', '##04'".
            If InStr(My.Resources.String0436.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##00'"
                Else
                    keyWordStr += ", '##00'"
                End If
            End If
            If InStr(My.Resources.String0437.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##01'"
                Else
                    keyWordStr += ", '##01'"
                End If
            End If
            If InStr(My.Resources.String0438.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##02'"
                Else
                    keyWordStr += ", '##02'"
                End If
            End If
            If InStr(My.Resources.String0439.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##03'"
                Else
                    keyWordStr += ", '##03'"
                End If
            End If
            If InStr(My.Resources.String0440.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##04'"
                Else
                    keyWordStr += ", '##04'"
                End If
            End If
            If InStr(My.Resources.String0441.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##05'"
                Else
                    keyWordStr += ", '##05'"
                End If
            End If
            If InStr(My.Resources.String0442.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##06'"
                Else
                    keyWordStr += ", '##06'"
                End If
            End If
            If InStr(My.Resources.String0443.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##07'"
                Else
                    keyWordStr += ", '##07'"
                End If
            End If
            If InStr(My.Resources.String0444.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##08'"
                Else
                    keyWordStr += ", '##08'"
                End If
            End If
            If InStr(My.Resources.String0445.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##09'"
                Else
                    keyWordStr += ", '##09'"
                End If
            End If
            If InStr(My.Resources.String0446.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##10'"
                Else
                    keyWordStr += ", '##10'"
                End If
            End If
            If InStr(My.Resources.String0447.ToLower, txtKeyWord.Text.ToLower) > 0 Then
                If keyWordStr = "" Then
                    keyWordStr = "('##11'"
                Else
                    keyWordStr += ", '##11'"
                End If
            End If
            ' The list is closed and followed by " or ", so it can prefix the project LIKE tests
            ' at the end, e.g. "pkeyword in ('##01', '##04') or ".
            If keyWordStr <> "" Then
                keyWordStr = "pkeyword in " + keyWordStr + ") or "
            End If
        End If


        ' The range flag is only ever set to True here, never cleared, so it keeps any True value
        ' it already held.
        If searchRange > 0 And chkRangeLimit.Checked = True Then blnSearchByRange = True

        TreeViewSearch.Nodes.Clear()

        TreeViewSearch.CheckBoxes = False


        Dim whereString As String = ""
        Dim xxFor As Boolean = False
        Dim tzType As String = ""

        Dim gpstime As Object = 3.1415926535893637
        If y = 24.0862592 Then y = 24.0862602
        If x = 121.1736576 Then x = 121.1736586

        ' Converts the range into the same units as x and y by dividing kilometres by 111.3195.
        ' For example, 1000 m gives 1 / 111.3195 ≈ 0.008983, whose square, ≈ 0.0000807, is the
        ' limit in the distance test.
        Dim radRange As Double = ((range / 1000) / 111.3195)
        ' The date and time pickers are joined into a "yyyy-MM-ddTHH:mm:ss" string that is
        ' implicitly converted back to a Date.
        Dim sDate As Date = txtStartDate.Value.ToString("yyyy-MM-dd") + "T" + txtStartTime.Value.ToString("HH:mm:ss")
        Dim eDate As Date = txtEndDate.Value.ToString("yyyy-MM-dd") + "T" + txtEndTime.Value.ToString("HH:mm:ss")

        whereString = ""

        'if search gpx, select from filerec.filetime, otherwise, gpstime
        sql1 = "select A.FID As FID, ifnull(GPSID,0) As GPSID, ifnull(PPID,0) As PPID from ImportFileRec A left outer join linktable B on A.FID = B.FID "
        sql2 = "Select count(*) as cnt, PID from ImportFileRec "

        '加上地理self.AreaCode1範圍限制條件
        'set y = latitude = 24.0862618, x = longitude = 121.1736601
        If range > 0 Then
            If whereString <> "" Then
                whereString = whereString + " and "
            End If
            ' A point matches when its squared distance in coordinate units is below radRange
            ' squared. Comparing squares avoids a square root. InvariantCulture keeps '.' as the
            ' decimal separator in the SQL.
            whereString = "(x - " & x.ToString(Globalization.CultureInfo.InvariantCulture) & ") * (x - " & x.ToString(Globalization.CultureInfo.InvariantCulture) & ") +  (y - " & y.ToString(Globalization.CultureInfo.InvariantCulture) & ") * (y - " & y.ToString(Globalization.CultureInfo.InvariantCulture) & ") < " & (radRange * radRange).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        '加上時間範圍限制條件
        If chkTimeLimitSpace.Checked = True Then
            If whereString <> "" Then
                whereString = whereString + " and "
            End If

            ' filetime is compared as text. The fixed-width "s" format (yyyy-MM-ddTHH:mm:ss) sorts
            ' in the same order as time, so string comparison works as a time range.
            whereString = String.Concat(whereString & "(filetime >='", sDate.ToString("s") + "' and filetime <='", eDate.ToString("s") + "')")
        End If
        '加上關鍵字(filename, memo)限制條件
        If chkKeywordLimit.Checked = True And txtKeyWord.Text <> "" Then
            If whereString <> "" Then
                whereString = whereString + " and "
            End If
            whereString = String.Concat(whereString + "(keyword like '%", keyWordSql + "%' or memo like '%" + keyWordSql + "%' or filename like '%" + keyWordSql + "%')")
        End If

        '加上限高
        If chkZ.Checked = True Then
            ' The value goes into the SQL unquoted, so an empty or non-numeric entry skips the
            ' altitude filter instead of breaking the query.
            If txtZMin.Text <> "" And IsNumeric(txtZMin.Text) Then
                If whereString <> "" Then
                    whereString = whereString + " and "
                End If
                whereString = whereString + "Z >= " + txtZMin.Text
            End If
        End If

        '加上限速
        If chkSpeed.Checked = True Then
            If txtSpeedMin.Text <> "" And IsNumeric(txtSpeedMin.Text) Then
                If whereString <> "" Then
                    whereString = whereString + " and "
                End If
                whereString = whereString + "Speed >= " + txtSpeedMin.Text
            End If
        End If

        '執行sql
        If whereString <> "" Then sql1 = sql1 & " where " & whereString
        If whereString <> "" Then sql2 = sql2 & " Where " & whereString
        sql2 = sql2 & " group by PID"


        ' This first query is used only to collect FIDs, project IDs and GPS IDs. DTDir is then
        ' replaced by the per-PID counts from sql2.
        DTDir = UDB_ExecuteSQL(sql1)
        Dim PPIDString, GPSIDString, orFileWhere As String
        PPIDString = ""
        GPSIDString = ""
        orFileWhere = ""

        ' orFileWhere grows as "FID = 3 or FID = 7 ", one term per matched file row.
        For i As Integer = 0 To DTDir.Rows.Count - 1
            orFileWhere = IIf(orFileWhere = "", "", orFileWhere & "or ")
            orFileWhere = orFileWhere & "FID = " & DTDir.Rows(i).Item("FID") & " "


            If Not DTDir.Rows(i).Item("PPID") Is DBNull.Value Then
                ' Wrapping both the list and the candidate in commas prevents partial matches.
                ' With PPIDString "12,5", checking 2 searches ",12,5," for ",2," and finds
                ' nothing, so 2 is appended.
                If DTDir.Rows(i).Item("PPID") > 0 And InStr("," & PPIDString & ",", "," & CStr(DTDir.Rows(i).Item("PPID")) & ",") = 0 Then
                    PPIDString = IIf(PPIDString = "", "", PPIDString + ",")
                    PPIDString = PPIDString + CStr(DTDir.Rows(i).Item("PPID"))
                End If
            End If

            ' GPSID has no DBNull check because the query's ifnull turns a missing link into 0,
            ' which the > 0 test then skips.
            If DTDir.Rows(i).Item("GPSID") > 0 And InStr("," & GPSIDString & ",", "," & CStr(DTDir.Rows(i).Item("GPSID")) & ",") = 0 Then
                GPSIDString = IIf(GPSIDString = "", "", GPSIDString + ",")
                GPSIDString = GPSIDString + CStr(DTDir.Rows(i).Item("GPSID"))
            End If

        Next

        ' What DTDir holds after this line is the matched-file count grouped by PID, not the file
        ' list.
        DTDir = UDB_ExecuteSQL(sql2)

        '搜尋日記簿
        whereString = ""

        ' The first four characters of the "s" format are the year. These bound the loop over the
        ' per-year GPSData tables.
        Dim sYear As String = sDate.ToString("s").Substring(0, 4)
        Dim eYear As String = eDate.ToString("s").Substring(0, 4)

        '加上地理self.AreaCode1範圍限制條件

        'set y = latitude = 24.0862618, x = longitude = 121.1736601
        If chkRangeLimit.Checked = True Then
            If range > 0 Then
                whereString = String.Concat("((x - " & x.ToString(Globalization.CultureInfo.InvariantCulture) & ") * (x - " & x.ToString(Globalization.CultureInfo.InvariantCulture) & ") + (y - ", y.ToString(Globalization.CultureInfo.InvariantCulture) & ") * (y - " & y.ToString(Globalization.CultureInfo.InvariantCulture) & ") < ", (radRange * radRange).ToString(Globalization.CultureInfo.InvariantCulture) & ")")
            End If
        End If

        ' The time clause below is always added, so it is joined with " and " only when a range
        ' clause is already present.
        whereString = IIf(whereString = "", "", whereString + " and ")

        If Module1.intTimeZoneType = 0 Then '1ocal timezone
            ' Local mode shifts each gpstime by dblLocalTimeZone hours with SQLite's datetime
            ' modifier, then compares the ISO text with the chosen range.
            whereString = String.Concat(whereString & "(strftime('%Y-%m-%dT%H:%M:%S',datetime(gpstime,'", dblLocalTimeZone & " hours')) between '", sDate.ToString("s") + "' and '" + eDate.ToString("s") + "')")
        Else
            ' Otherwise each row's own timezone column is used: the two tests together mean
            ' gpstime plus timezone hours lies between sDate and eDate. For example, with timezone
            ' 8, gpstime 00:00 and sDate 07:00, the difference is 25200 s, which is within 28800
            ' s, so the row passes the start test.
            whereString = whereString + "((julianday('" & sDate.ToString("s") & "')*86400-julianday(gpstime)*86400) <= timezone*3600"
            whereString = whereString + " and (julianday('" & eDate.ToString("s") & "')*86400-julianday(gpstime)*86400) >= timezone*3600)"
        End If

        '加上限高
        If chkZ.Checked = True Then
            If txtZMin.Text <> "" And IsNumeric(txtZMin.Text) Then
                whereString = IIf(whereString = "", "", whereString + " and ")
                whereString = whereString + "(SeaLevelAltitude >= " + txtZMin.Text + ")"
            End If
        End If

        '加上限速
        If chkSpeed.Checked = True Then
            If txtSpeedMin.Text <> "" And IsNumeric(txtSpeedMin.Text) Then
                whereString = IIf(whereString = "", "", whereString + " and ")
                whereString = whereString + "(Speed >= " + txtSpeedMin.Text + ")"
            End If
        End If

        '執行sql
        If whereString <> "" And GPSSearch = True Then
            Dim tmpstr As String = ""
            ' The year strings convert implicitly to Integer. Only years found in GPS_YR add a
            ' GPSData<year> select. For example, 2019–2021 with 2019 and 2021 listed gives two
            ' selects joined by Union All.
            For i As Integer = sYear To eYear
                If InStr(GPS_YR, i) Then
                    If tmpstr = "" Then
                        tmpstr = "select GPSTime, FileName, PID From GPSData" + i.ToString + " where "
                        tmpstr = tmpstr + whereString
                        sql1 = tmpstr
                    Else
                        sql1 = sql1 + " Union All "
                        sql1 = sql1 & "select GPSTime, FileName, PID From GPSData" + i.ToString + " where " + whereString
                    End If
                End If
            Next
            ' When no year table qualifies, a query returning no rows but the same columns is
            ' used, so later code still receives an empty table.
            If tmpstr = "" Then sql1 = "select null as GPSTime, null as FileName, null as PID where 0"
            ' The trailing order by applies to the whole union, sorting all years' points
            ' together.
            sql1 = sql1 & " order by GPSTime"


            DTGPSData = UDB_ExecuteSQL(sql1)

            If DTGPSData.Rows.Count > 0 Then
                ' Above 20000 points the search stops after a message and sets Overload. DTDir
                ' keeps the file counts and DTTopic stays Nothing.
                If DTGPSData.Rows.Count > 20000 Then

                    MsgBox(My.Resources.String0552, MsgBoxStyle.Information, My.Resources.String0231)
                    Overload = True
                    btnStartSearch.Cursor = Cursors.Default
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                ' Each GPSTime is written into GPSTemp inside BEGIN/COMMIT batches. A batch
                ' commits once the counter passes 500, i.e. every 501 inserts, and the rest go in
                ' the final COMMIT.
                sql1 = "BEGIN;" & vbCrLf
                Dim CommitCounter As Integer = 0
                For i As Integer = 0 To DTGPSData.Rows.Count - 1

                    ' A point whose FileName or PID is null or empty adds nothing to orFileWhere,
                    ' but its time is still inserted into GPSTemp.
                    If Not (DTGPSData.Rows(i).Item("FileName") Is DBNull.Value Or DTGPSData.Rows(i).Item("PID") Is DBNull.Value) Then
                        If DTGPSData.Rows(i).Item("FileName") <> "" And DTGPSData.Rows(i).Item("PID") <> "" Then
                            orFileWhere = IIf(orFileWhere = "", "", orFileWhere & " or ")
                            orFileWhere = orFileWhere & "(FileName = '" & DTGPSData.Rows(i).Item("FileName") & "' and PID = '" & DTGPSData.Rows(i).Item("PID") & "') "
                        End If
                    End If

                    sql1 = sql1 & "Insert into GPSTemp (GPSTime) values ('" & CDate(DTGPSData.Rows(i).Item("GPSTime")).ToString("s") & "');" & vbCrLf
                    CommitCounter = CommitCounter + 1
                    If CommitCounter > 500 Then
                        sql1 = sql1 & "COMMIT;"
                        Try
                            UDB_ExecuteSQL(sql1)
                        Catch ex As Exception
                            ' A failed batch is logged and the loop goes on, so later batches are
                            ' still attempted.
                            collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_105-1")
                        End Try

                        CommitCounter = 0
                        sql1 = "BEGIN;" & vbCrLf
                    End If

                Next
                sql1 = sql1 & "COMMIT;"
                Try
                    UDB_ExecuteSQL(sql1)
                Catch ex As Exception
                    collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_105")
                End Try


                '1. get GPSIDString from GPSHistory use current date betwen starttime and endtime
                '2. get GPSIDString from GPSHistory use GPSTime betwen starttime and endtime
                '3. Sum all GPSIDString as whereString, use it to search GPSDirLink table for FID

                sql1 = "select distinct A.starttime,A.endtime,A.timezone, ifnull(C.PPID,0) AS PPID from GPSHISTORY A left outer join gpslinktable C " & _
                        "on A.gpsID = C.gpsID, GPSTemp B where A.GPSID in (" & GPSIDString & ") or (B.GPSTime between A.starttime and A.endtime)"


                ' Finds GPS history periods that match either by an ID collected from the file
                ' stage or by containing one of the points stored in GPSTemp, along with the
                ' project linked to each.
                DTGPSData = UDB_ExecuteSQL(sql1)

                ' GPSTemp is emptied only after the history query has read it, so each search
                ' starts from an empty table.
                UDB_ExecuteSQL("Delete from GPSTemp")


                For i As Integer = 0 To DTGPSData.Rows.Count - 1

                    If Not DTGPSData.Rows(i).Item("PPID") Is DBNull.Value Then
                        ' The same comma-wrapped check adds each history row's project ID to
                        ' PPIDString only once.
                        If InStr("," + PPIDString + ",", "," + CStr(DTGPSData.Rows(i).Item("PPID")) + ",") = 0 Then
                            PPIDString = IIf(PPIDString = "", "", PPIDString + ",")
                            PPIDString = PPIDString & DTGPSData.Rows(i).Item("PPID")
                        End If
                    End If
                Next
            End If


            If chkKeywordLimit.Checked = True And txtKeyWord.Text <> "" Then
                ' With a keyword filter, the GPS points have already served to find projects and
                ' are removed from the result so they are not shown.
                DTGPSData.Clear()
            End If

        End If

        ' The collected IDs become an IN condition. When none were found during a GPS search, the
        ' method ends with DTTopic still Nothing.
        If PPIDString <> "" Then
            PPIDString = "PPID in (" & PPIDString & ")"
        Else
            If GPSSearch = True Then
                Exit Sub
            End If
        End If

        If chkTimeLimitSpace.Checked = True Then
            'search fileTime between topicStart and topicEnd OR  sDate between topicSatrt and topicEnd or eDate between topicStart and topicEnd 
            PPIDString = IIf(PPIDString = "", "", PPIDString & " and ")
            'A is within time B. B is within time A. B at least starts in time A. B at least ends in time A. 
            PPIDString = String.Concat(PPIDString & "(('", sDate.ToString("s") & "' between PTime and PTimeE) or ('" & eDate.ToString("s") & "' between PTime and PTimeE) or (PTime between '", sDate.ToString("s") + "' and '" + eDate.ToString("s") + "'))")

        End If
        '加上關鍵字(filename, memo)限制條件 開啟記事簿
        If chkKeywordLimit.Checked = True And txtKeyWord.Text <> "" Then
            PPIDString = IIf(PPIDString = "", "", PPIDString & " and ")
            ' keyWordStr, when set, supplies the "pkeyword in (...) or " prefix, so codes from the
            ' resource matches join the LIKE tests inside one OR group.
            PPIDString = String.Concat(PPIDString & "(", keyWordStr & "pKeyWord like '%", keyWordSql + "%' or pMemo like '%" + keyWordSql + "%' or pName like '%" + keyWordSql + "%')")

        End If

        If PPIDString <> "" Then
            ' Only runs when some condition exists, so DTTopic stays Nothing when there are
            ' neither project IDs nor time or keyword filters.
            sql1 = "select PPID, PName from UserProject Where  (" & PPIDString & ") order by pName"
            DTTopic = UDB_ExecuteSQL(sql1)
        End If

    End Sub

End Class
