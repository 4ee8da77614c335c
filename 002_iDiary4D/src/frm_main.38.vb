' Handles a mouse release in the add-point editing mode. The click position becomes map
' coordinates and is paired with the time chosen in DTPAP2, and a GPS record for the open track is
' written into the year-split GPSData tables. Up to five neighbouring records on each side are
' read to decide two things: whether the new point's altitude, speed and heading are interpolated,
' copied or zeroed, and whether an existing blank placeholder row is filled, shifted or split. All
' changes go into one BEGIN/COMMIT script, with a mirror undo script stored in the shared Undo and
' Redo arrays. The form's query strings, year list, time labels and dtTrack are then refreshed and
' the map is redrawn.
Imports System.Data.SQLite
Imports System.Math
Imports ICSharpCode
Imports OpenNETCF.Desktop.Communication
Imports WMPLib
Imports System.Web.Services
Imports System.Windows.Forms.DataVisualization.Charting
Imports TMSCETools
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports GhostscriptSharp
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses form state such as GPSID, CenterX/CenterY, MapLayer, dtTrack and the GPS query strings.
    ''' A successful edit leaves one new entry at Undo(UndoIndex) and Redo(UndoIndex). The normal
    ''' path and the duplicate-point path both end at FinishMode4, but the early exit when the track
    ''' row is missing skips it.
    ''' </summary>
    Private Sub mouseUP_mode4(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'Mode 4: 新增 或 開啟軌跡（以此為起點新增軌跡）
        Dim dtTmp As DataTable
        Dim ETemp1, SGPSTime, EGPSTime, EGPSRecTime As Date
        Dim i As Integer
        Dim eTime, NowTime As Date
        Dim sqlStr As String
        Dim SPTime, EPTime As Date
        Dim dblX, dblY As Double
        Dim tmpAlt, tmpSpeed, tmpAng As Double
        Dim addSql, undoSql As String
        Dim tmpInt, tmpInt2 As Integer
        Dim cdX, cdY As Integer
        Dim tmpStr As String
        Dim countIgn As Integer
        Dim firstFoundNotdbNull As Boolean
        Dim nxt2Time As Date
        Dim waitToAdd, cyclec As Integer
        Dim insGPSTime As Date
        Dim frstFoundTime As Date
        Dim seccyclec As Integer
        Dim insYR As String
        Dim datetoModify As Integer
        Dim GPSRecTimeLimitStr As String
        Dim lastFoundTime As Date
        Dim insEndTime As Date
        Dim lastFoundAlt, lastFoundSpeed As Double
        Dim firstFoundAlt, firstFoundSpeed As Double
        Dim cyclec2 As Integer
        Dim endCount As Integer
        Dim firstFoundTime As Date
        Dim recStatus As String
        Dim k, allcycle As Integer
        Dim lastFoundtmpAng As Double
        Dim firstFoundtmpAng As Double
        Dim strErrC1, strErrC2, strErrL As String

        Dim drawtype As Integer
        Dim movePercent As Double

        ' Clears the selection rectangle before any work; it is cleared again after the edit is
        ' stored.
        SelectX = 0 : SelectY = 0 : SelectWidth = 0 : SelectHeight = 0

        ' Plain map tiles use a linear scale of pWidth per 1024 pixels on both axes, with Y
        ' subtracted because screen Y grows downward. Example: in a box 1024 wide with pWidth
        ' 0.01, a click at X = 612 is 100 pixels right of centre, giving CenterX + 100 × 0.01 /
        ' 1024, about 0.00098.
        If MapComp = "map" Then
            dblX = (CenterX + (e.X - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024)
            dblY = CenterY - (e.Y - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024
        Else
            ' The other map source keeps the linear X scale but converts Y through PixelToDegree.
            ' It passes the pixel distance from the centre and N or S depending on which half was
            ' clicked; the half is tested against MapHeight, while the distance uses the picture
            ' box height.
            dblX = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
            If e.Y < MapHeight / 2 Then
                dblY = PixelToDegree(MapLayer, CenterY, TransparentPictureBox1.Height / 2 - e.Y, "N")
            Else
                dblY = PixelToDegree(MapLayer, CenterY, e.Y - TransparentPictureBox1.Height / 2, "S")
            End If
        End If

        ' The track row supplies two ranges. StartRecTime/EndRecTime (SPTime/EPTime) bound the
        ' record scans below, and StartTime/EndTime (SGPSTime/EGPSTime) decide later whether the
        ' track bounds must grow. With no row the handler returns at once.
        dtTmp = UDB_ExecuteSQL("Select * From GPSHistory where GPSID = " & GPSID)
        If dtTmp.Rows.Count = 0 Then Exit Sub
        SPTime = dtTmp.Rows(0)("StartRecTime")
        EPTime = dtTmp.Rows(0)("EndRecTime")
        SGPSTime = dtTmp.Rows(0)("StartTime")
        EGPSTime = dtTmp.Rows(0)("EndTime")

        ' The picker holds local time, and subtracting the offset gives the stored time used in
        ' every GPSTime comparison. Type 0 uses dblLocalTimeZone, otherwise
        ' TimeZoneHourForGpsTrack. Example: a picker at 18:00 with offset 8 gives 10:00.
        NowTime = DTPAP2.Value
        If intTimeZoneType = 0 Then
            NowTime = NowTime.AddHours(-dblLocalTimeZone)
        Else
            NowTime = NowTime.AddHours(-TimeZoneHourForGpsTrack)
        End If

        ' eTime stamps WriteTime on inserted rows and is the upper bound when no later track
        ' exists.
        eTime = Now

        ' ETemp1 is the end of the latest track finishing before the picked time, and EGPSRecTime
        ' is the start of the earliest track beginning after it. The picked time must fall between
        ' them; without a neighbour the bounds are 1900-01-01 and the current time.
        sqlStr = "select * from GPSHistory where EndRecTime < '" & NowTime.ToString("s") & "' order by EndTime desc limit 1"
        dtTmp = UDB_ExecuteSQL(sqlStr)
        If dtTmp.Rows.Count > 0 Then
            ETemp1 = dtTmp.Rows(0)("EndRecTime")
        Else
            ETemp1 = CDate("1900/1/1 0:0:0")
        End If
        sqlStr = "select * from GPSHistory where StartRecTime > '" & NowTime.ToString("s") & "' order by StartTime limit 1"
        dtTmp = UDB_ExecuteSQL(sqlStr)
        If dtTmp.Rows.Count > 0 Then
            EGPSRecTime = dtTmp.Rows(0)("StartRecTime")
        Else
            EGPSRecTime = CDate(eTime.ToString("s"))
        End If

        i = 0
        ' Outside that gap only a warning is shown and nothing is written.
        If NowTime.ToString("s") < ETemp1 Or NowTime.ToString("s") > EGPSRecTime Then
            MsgBox(My.Resources.String0296 & vbNewLine & My.Resources.String0297, MsgBoxStyle.Exclamation, My.Resources.String0028)
        Else
            ' Tables are split by year: the name is GPSData plus the first four characters of the
            ' sortable timestamp, so 2021-03-05T10:00:00 reads GPSData2021.
            strErrL = NowTime.ToString("s").Substring(0, 4)
            sqlStr = "select * from GPSData" & strErrL & " where GPSTime='" & NowTime.ToString("s") & "'"

            dtTmp = UDB_ExecuteSQL(sqlStr)
            datetoModify = 0

            ' A row at the exact picked second sets datetoModify. A blank row (no X or Y) with
            ' ignoreCount below 1 is filled in place (1). A blank row with a higher ignoreCount is
            ' pushed one second later so the new point can take its time (2). A row that already
            ' has coordinates stops the edit with a message.
            If dtTmp.Rows.Count > 0 Then
                frstFoundTime = dtTmp.Rows(0)("writetime")
                If dtTmp.Rows(0)("x") Is DBNull.Value Or dtTmp.Rows(0)("y") Is DBNull.Value Then
                    countIgn = dtTmp.Rows(0)("ignoreCount") + 1
                    If countIgn < 2 Then
                        datetoModify = 1
                    Else
                        datetoModify = 2
                    End If
                Else
                    MsgBox(My.Resources.String0298 & vbNewLine & My.Resources.String0297 & vbNewLine & My.Resources.String0299, MsgBoxStyle.Exclamation, My.Resources.String0028)
                    GoTo FinishMode4
                End If
            End If

            ' Opens a new undo slot. The arrays grow with Preserve so earlier steps survive,
            ' UndoSize is set to the new index, and Redo is disabled because a fresh edit starts
            ' after the last step.
            addSql = "" : undoSql = ""
            IfEdit = True
            UndoIndex = UndoIndex + 1
            UndoSize = UndoIndex
            ReDim Preserve Undo(UndoIndex)
            ReDim Preserve Redo(UndoIndex)
            btn_undo.Enabled = True
            Editing()
            btn_redo.Enabled = False
            Undo(UndoIndex) = ""

            ' Each script is built as a single SQLite transaction block.
            addSql = "BEGIN;" & vbNewLine
            undoSql = "BEGIN;" & vbNewLine

            tmpStr = ""
            seccyclec = 0
            waitToAdd = 0
            cdX = 0
            cdY = 0
            endCount = 0
            recStatus = ""
            drawtype = 0

            ' If the track's start and end years differ, both year tables are joined with Union
            ' All. ORDER BY and LIMIT then apply to the combined result, returning the five
            ' records closest before the picked time.
            strErrL = NowTime.ToString("s").Substring(0, 4) : strErrC1 = SPTime.ToString("s").Substring(0, 4) : strErrC2 = EPTime.ToString("s").Substring(0, 4)
            If strErrL = strErrC1 And strErrL = strErrC2 Then
                sqlStr = "select * from GPSData" & strErrL & " where GPSTime < '" & NowTime.ToString("s") & "' and GPSTime between '" & SPTime.ToString("s") & "' and '" & EPTime.ToString("s") & "' order by GPSTime desc limit 5"
            Else
                sqlStr = "select * from GPSData" & strErrC1 & " where GPSTime < '" & NowTime.ToString("s") & "' and GPSTime between '" & SPTime.ToString("s") & "' and '" & EPTime.ToString("s") & "' Union All "
                sqlStr = sqlStr & "select * from GPSData" & strErrC2 & " where GPSTime < '" & NowTime.ToString("s") & "' and GPSTime between '" & SPTime.ToString("s") & "' and '" & EPTime.ToString("s") & "' order by GPSTime desc limit 5"
            End If
            dtTmp = UDB_ExecuteSQL(sqlStr)
            'drawtype = 2: 現有軌跡 -> 空白記錄
            'drawtype = 3: 新增軌跡
            drawtype = 2
            ' drawtype ends as 0 when real points exist on both sides (interpolate), 1 when only
            ' before (copy), 2 when only after (copy), and 3 when neither (zero). It starts at 2
            ' and drops to 0 once a coordinated point is found before the picked time.
            firstFoundNotdbNull = False
            If dtTmp.Rows.Count > 0 Then
                '讀出不為空白記錄時, 由原記錄的時間開始，往回推直到軌跡開始為止，紀錄離此地最近所量測到的資料以備作內差-最後的時間與座標
                For k = 0 To dtTmp.Rows.Count - 1
                    ' Walking backwards, the nearest record with coordinates becomes the left end
                    ' for interpolation. A blank row met first is remembered as the placeholder to
                    ' split: its time, recStatus, and its ignoreCount + 1 as endCount, the number
                    ' of intervals its span is divided into. In that case datetoModify is set to 3
                    ' whatever its earlier value.
                    If dtTmp.Rows(k)("x") Is DBNull.Value = False And dtTmp.Rows(k)("y") Is DBNull.Value = False Then
                        drawtype = 0
                        ' Casting a null altitude, speed or angle throws. The error is logged
                        ' under main_090, fields read before it keep their values, and the loop
                        ' still exits.
                        Try
                            lastFoundAlt = dtTmp.Rows(k)("SeaLevelAltitude")
                            lastFoundSpeed = dtTmp.Rows(k)("Speed")
                            lastFoundtmpAng = dtTmp.Rows(k)("Ang")
                            lastFoundTime = dtTmp.Rows(k)("GPSTime")
                        Catch exErr As Exception
                            Dim errC1, errC2, errL As String
                            errC1 = exErr.StackTrace & vbNewLine
                            errC2 = exErr.Message
                            errL = "main_090"
                            collectErr(errC1, errC2, errL)
                        End Try
                        Exit For
                    Else
                        If firstFoundNotdbNull = False Then
                            'Set the original record to be 空白記錄
                            datetoModify = 3 '現有軌跡-> 空白記錄
                            endCount = dtTmp.Rows(k)("ignoreCount") + 1
                            insGPSTime = dtTmp.Rows(k)("GPSTime")
                            recStatus = dtTmp.Rows(k)("recStatus")
                            firstFoundNotdbNull = True
                        End If
                    End If
                Next

            Else
                ' Data is not found. Set the original record to be 追加軌跡
                If datetoModify = 0 Then datetoModify = 4
                ' With no earlier record in the track, datetoModify becomes 4 unless the
                ' exact-time check set it; this leads to a plain insert below.
                drawtype = 2
            End If

            ' Same year handling as the backward scan, now ascending, for the five nearest records
            ' after the picked time.
            strErrL = NowTime.ToString("s").Substring(0, 4) : strErrC1 = SPTime.ToString("s").Substring(0, 4) : strErrC2 = EPTime.ToString("s").Substring(0, 4)
            If strErrL = strErrC1 And strErrL = strErrC2 Then
                sqlStr = "select * from GPSData" & strErrL & " where GPSTime > '" & NowTime.ToString("s") & "' and GPSTime between '" & SPTime.ToString("s") & "' and '" & EPTime.ToString("s") & "' order by GPSTime limit 5"
            Else
                sqlStr = "select * from GPSData" & strErrC1 & " where GPSTime > '" & NowTime.ToString("s") & "' and GPSTime between '" & SPTime.ToString("s") & "' and '" & EPTime.ToString("s") & "' Union All "
                sqlStr = sqlStr & "select * from GPSData" & strErrC2 & " where GPSTime > '" & NowTime.ToString("s") & "' and GPSTime between '" & SPTime.ToString("s") & "' and '" & EPTime.ToString("s") & "' order by GPSTime limit 5"
            End If
            dtTmp = UDB_ExecuteSQL(sqlStr)
            firstFoundNotdbNull = False
            If dtTmp.Rows.Count > 0 Then
                ' waitToAdd is the gap in seconds to the very next record, blank or not, and
                ' becomes recCycle when the default branch inserts the point. Example: picked
                ' 10:00:04 and next record 10:00:10 give 6.
                nxt2Time = dtTmp.Rows(0)("GPSTime")
                waitToAdd = nxt2Time.Subtract(NowTime).TotalSeconds
                For k = 0 To dtTmp.Rows.Count - 1
                    ' The nearest later record with coordinates becomes the right end for
                    ' interpolation. drawtype stays 2 if nothing was found before, otherwise it
                    ' becomes 0. A blank row met first only records insEndTime and, when no
                    ' earlier point exists, moves drawtype to 3.
                    If dtTmp.Rows(k)("x") Is DBNull.Value = False And dtTmp.Rows(k)("y") Is DBNull.Value = False Then
                        If drawtype = 2 Or drawtype = 3 Then
                            drawtype = 2
                        Else
                            drawtype = 0
                        End If
                        ' Read failures here are logged under main_091, as in the backward scan.
                        Try
                            firstFoundAlt = dtTmp.Rows(k)("SeaLevelAltitude")
                            firstFoundSpeed = dtTmp.Rows(k)("Speed")
                            firstFoundtmpAng = dtTmp.Rows(k)("Ang")
                            firstFoundTime = dtTmp.Rows(k)("GPSTime")
                        Catch exErr As Exception
                            Dim errC1, errC2, errL As String
                            errC1 = exErr.StackTrace & vbNewLine
                            errC2 = exErr.Message
                            errL = "main_091"
                            collectErr(errC1, errC2, errL)
                        End Try
                        Exit For
                    Else
                        If firstFoundNotdbNull = False Then
                            If drawtype = 2 Or drawtype = 3 Then drawtype = 3
                            'Set the original record to be 空白記錄
                            insEndTime = dtTmp.Rows(k)("GPSTime")
                            firstFoundNotdbNull = True
                        End If
                    End If
                Next
            Else
                ' With no later record, an earlier point means copy it (1), otherwise there is
                ' nothing to copy (3). datetoModify becomes 5 unless already set, which also ends
                ' in a plain insert.
                If drawtype = 0 Then
                    drawtype = 1
                Else
                    drawtype = 3
                End If
                If datetoModify = 0 Then datetoModify = 5
            End If

            ' Splitting a placeholder needs its cycle length: the span from the placeholder to the
            ' next blank row (or, failing that, the next real point) divided by endCount.
            ' seccyclec is the seconds from the picked time to the next cycle boundary. Example:
            ' placeholder 10:00:00, next point 10:01:00 and endCount 5 give cyclec 12. Picking
            ' 10:00:28 leaves 28 Mod 12 = 4, so seccyclec is 8, cyclec2 is 28/12 + 1 rounded to 3,
            ' and allcycle is 5 - 3 = 2.
            If endCount > 0 And drawtype = 0 Then
                If datetoModify = 0 Then datetoModify = 3
                cdY = endCount + 1
                If firstFoundNotdbNull Then
                    cyclec = insEndTime.Subtract(insGPSTime).TotalSeconds / (cdY - 1)
                Else
                    cyclec = firstFoundTime.Subtract(insGPSTime).TotalSeconds / (cdY - 1)
                End If

                ' Mod binds tighter than the subtraction, so this is cyclec minus the remainder.
                ' Integer targets round the Double results to the nearest whole number, ties to
                ' even.
                seccyclec = cyclec - NowTime.Subtract(insGPSTime).TotalSeconds Mod cyclec
                If seccyclec = 0 Then
                    cyclec2 = NowTime.Subtract(insGPSTime).TotalSeconds / cyclec
                    allcycle = endCount - cyclec2 - 1
                    seccyclec = cyclec
                Else
                    cyclec2 = NowTime.Subtract(insGPSTime).TotalSeconds / cyclec + 1
                    allcycle = endCount - cyclec2
                End If
            End If

            ' Values for the new point are linear in time between the neighbours, copied from the
            ' only neighbour, or zero. Example: neighbours at 10:00:00 (altitude 100) and 10:00:10
            ' (altitude 150) with the picked time 10:00:04 give movePercent 0.4 and altitude
            ' 120.0.
            Select Case drawtype
                Case 0
                    movePercent = NowTime.Subtract(lastFoundTime).TotalSeconds / firstFoundTime.Subtract(lastFoundTime).TotalSeconds
                    tmpAlt = Round((movePercent * (firstFoundAlt - lastFoundAlt)) + lastFoundAlt, 1)
                    tmpSpeed = Round((movePercent * (firstFoundSpeed - lastFoundSpeed)) + lastFoundSpeed, 1)
                    tmpAng = Round((movePercent * (firstFoundtmpAng - lastFoundtmpAng)) + lastFoundtmpAng, 1)
                Case 1
                    tmpAlt = lastFoundAlt
                    tmpSpeed = lastFoundSpeed
                    tmpAng = lastFoundtmpAng
                Case 2
                    tmpAlt = firstFoundAlt
                    tmpSpeed = firstFoundSpeed
                    tmpAng = firstFoundtmpAng
                Case 3
                    tmpAlt = 0
                    tmpSpeed = 0
                    tmpAng = 0
            End Select

            ' A checked chkFlag marks the new point with flag L.
            If chkFlag.Checked Then
                tmpStr = "L"
            Else
                tmpStr = ""
            End If

            strErrL = NowTime.ToString("s").Substring(0, 4)
            Select Case datetoModify
                ' Fills the blank row in place with source 81, writing ignoreCount back unchanged
                ' as countIgn - 1. Undo clears the coordinates and restores source from orgSource
                ' of the first dtTrack row and ignoreCount from the row's own orgiCount.
                Case 1 '要新增 
                    addSql = addSql & "update GPSdata" & strErrL & " set X = " & dblX & ", Y = " & dblY & ", Speed = " & tmpSpeed & ", SeaLevelAltitude = " & tmpAlt & ",Ang = " & tmpAng & ", source = 81, IfModify = '0', flag = '" & tmpStr & "', ignoreCount = " & countIgn - 1 & " Where GPSTime = '" & NowTime.ToString("s") & "';" & vbNewLine
                    undoSql = undoSql & "update GPSdata" & strErrL & " set X = null, Y = null, Speed = 0, SeaLevelAltitude = 0,Ang = 0, IfModify = null, source = " & dtTrack.Rows(0)("orgSource") & ", flag = null, ignoreCount = orgiCount Where GPSTime = '" & NowTime.ToString("s") & "';" & vbNewLine

                Case 2

                    ' The blank row is moved one second later, keeping its ignoreCount with source
                    ' 80, and the new point takes the picked time with source 99. If that second
                    ' falls in the next year, the row is copied into the next year's table,
                    ' retimed there and deleted from the current one, because each table holds one
                    ' year.
                    strErrC1 = NowTime.AddSeconds(1).ToString("s").Substring(0, 4)
                    If strErrL = strErrC1 Then
                        '同一年份
                        addSql = addSql & "update GPSdata" & strErrL & " set GPSTime = '" & NowTime.AddSeconds(1).ToString("s") & "', source = 80, ignoreCount = " & countIgn - 1 & " Where GPSTime = '" & NowTime.ToString("s") & "';" & vbNewLine
                        addSql = addSql & "insert into GPSdata" & strErrL & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,IfModify,flag,ignoreCount) values ('" & NowTime.ToString("s") & "'," & dtTrack.Rows(0)("TimeZone") & "," & dblX & "," & dblY & "," & tmpSpeed & "," & tmpAlt & "," & tmpAng & ",0,'" & eTime.ToString("s") & "',99, '0','" & tmpStr & "',0);" & vbNewLine

                        undoSql = undoSql & "delete from GPSData" & strErrL & " where GPSTime='" & NowTime.ToString("s") & "';" & vbNewLine
                        undoSql = undoSql & "update GPSdata" & strErrL & " set GPSTime = '" & NowTime.ToString("s") & "', source = " & dtTrack.Rows(0)("orgSource") & ", ignoreCount = orgiCount Where GPSTime = '" & NowTime.AddSeconds(1).ToString("s") & "';" & vbNewLine

                    Else
                        '不同年份. 於下一年份新增資料, 且把現時的資料, 和下一年份的資料, 移至前一年份
                        addSql = addSql & "insert into GPSData" & strErrC1 & " select * from GPSData" & strErrL & " Where GPSTime = '" & NowTime.ToString("s") & "';" & vbNewLine
                        addSql = addSql & "update GPSdata" & strErrC1 & " set GPSTime = '" & NowTime.AddSeconds(1).ToString("s") & "', source = 80, ignoreCount = " & countIgn - 1 & " Where GPSTime = '" & NowTime.ToString("s") & "';" & vbNewLine
                        addSql = addSql & "delete from GPSData" & strErrL & " where GPSTime='" & NowTime.ToString("s") & "';" & vbNewLine
                        addSql = addSql & "insert into GPSdata" & strErrL & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,IfModify,flag,ignoreCount) values ('" & NowTime.ToString("s") & "'," & dtTrack.Rows(0)("TimeZone") & "," & dblX & "," & dblY & "," & tmpSpeed & "," & tmpAlt & "," & tmpAng & ",0,'" & eTime.ToString("s") & "',99, '0','" & tmpStr & "',0);" & vbNewLine


                        ' Undo for the year change runs in reverse order: remove the new point,
                        ' copy the moved row back, restore its time and source, then delete the
                        ' copy from the next year's table.
                        undoSql = undoSql & "delete from GPSData" & strErrL & " where GPSTime='" & NowTime.ToString("s") & "';" & vbNewLine
                        undoSql = undoSql & "insert into GPSData" & strErrL & " select * from GPSData" & strErrC1 & " Where GPSTime = '" & NowTime.AddSeconds(1).ToString("s") & "';" & vbNewLine
                        undoSql = undoSql & "update GPSdata" & strErrL & " set GPSTime = '" & NowTime.ToString("s") & "', source = " & dtTrack.Rows(0)("orgSource") & ", ignoreCount = orgiCount Where GPSTime = '" & NowTime.AddSeconds(1).ToString("s") & "';" & vbNewLine
                        undoSql = undoSql & "delete from GPSData" & strErrC1 & " where GPSTime='" & NowTime.AddSeconds(1).ToString("s") & "';" & vbNewLine

                    End If

                ' Splits the placeholder. Its own row is cut to cyclec2 - 1 ignored records with
                ' source 80. The new point is inserted at the picked time with recCycle seccyclec.
                ' A new blank row at the next cycle boundary takes the remaining allcycle - 1
                ' records, the copied recStatus and recCycle cyclec; its table comes from its own
                ' year, which can differ from the point's.
                Case 3 '以內插新增記錄

                    strErrC1 = NowTime.AddSeconds(seccyclec).ToString("s").Substring(0, 4) : strErrC2 = insGPSTime.ToString("s").Substring(0, 4)
                    insYR = (NowTime.AddSeconds(cyclec)).ToString("s").Substring(0, 4)

                    addSql = addSql & "update GPSdata" & strErrC2 & " set source = 80, IfModify = '0', ignoreCount = " & cyclec2 - 1 & " Where GPSTime = '" & insGPSTime.ToString("s") & "';" & vbNewLine

                    addSql = addSql & "insert into GPSdata" & strErrL & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify,ignoreCount,orgiCount,recCycle) values ('" & NowTime.ToString("s") & "'," & dtTrack.Rows(0)("TimeZone") & "," & dblX & "," & dblY & "," & tmpSpeed & "," & tmpAlt & "," & tmpAng & ",4,'" & eTime.ToString("s") & "',99," & dblX & "," & dblY & ",99,'0',0,0," & seccyclec & ");" & vbNewLine

                    addSql = addSql & "insert into GPSdata" & strErrC1 & " (GPSTime,TimeZone,X,Y,orgX,orgY,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgSource,IfModify,ignoreCount,orgiCount,recStatus,recCycle) values ('" & NowTime.AddSeconds(seccyclec).ToString("s") & "'," & dtTrack.Rows(0)("TimeZone") & ", null, null, null, null, null, null, null, 0,'" & eTime.ToString("s") & "',99, 99, '0', " & allcycle - 1 & "," & allcycle - 1 & ", '" & recStatus & "'," & cyclec & ");" & vbNewLine

                    ' Undo deletes both inserted rows and resets the placeholder's source and
                    ' ignoreCount from orgSource and orgiCount.
                    undoSql = undoSql & "delete from GPSData" & strErrL & " where GPSTime='" & NowTime.ToString("s") & "';" & vbNewLine
                    undoSql = undoSql & "delete from GPSData" & strErrC1 & " where GPSTime='" & NowTime.AddSeconds(seccyclec).ToString("s") & "';" & vbNewLine
                    undoSql = undoSql & "update GPSdata" & strErrC2 & " set source = " & dtTrack.Rows(0)("orgSource") & ", ignoreCount = orgiCount Where GPSTime = '" & insGPSTime.ToString("s") & "';" & vbNewLine

                ' With no row at the picked time and no blank placeholder before it, the point is
                ' simply inserted, with waitToAdd as recCycle.
                Case Else
                    addSql = addSql & "insert into GPSdata" & strErrL & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify,flag,ignoreCount,orgiCount,recCycle) values ('" & NowTime.ToString("s") & "'," & dtTrack.Rows(0)("TimeZone") & "," & dblX & "," & dblY & "," & tmpSpeed & "," & tmpAlt & "," & tmpAng & ",4,'" & eTime.ToString("s") & "',99," & dblX & "," & dblY & ",99,'0','" & tmpStr & "',0,0," & waitToAdd & ");" & vbNewLine
                    undoSql = undoSql & "delete from GPSData" & strErrL & " where GPSTime='" & NowTime.ToString("s") & "';" & vbNewLine
            End Select

            ' A point before StartTime extends the track start, and StartRecTime moves too when
            ' the point is at or before it. GPSStartTime and GPSStartRecTime are set to the local
            ' form of the picked time for the query rebuild below.
            If NowTime < SGPSTime Then
                SGPSTimeThisSection = NowTime
                If NowTime <= SPTime Then
                    addSql = addSql & "update GPSHistory set StartRecTime='" & NowTime.ToString("s") & "', StartTime = '" & NowTime.ToString("s") & "' where GPSID=" & GPSID & ";" & vbNewLine
                Else
                    addSql = addSql & "update GPSHistory set StartTime='" & NowTime.ToString("s") & "' where GPSID=" & GPSID & ";" & vbNewLine
                End If

                GPSStartTime = Format(ToLocalTime(NowTime, 0), "yyyy/MM/dd HH:mm:ss")
                GPSStartRecTime = Format(ToLocalTime(NowTime, 0), "yyyy/MM/dd HH:mm:ss")
            End If

            ' Mirrors the start case for a point after EndTime, moving EndRecTime too when the
            ' point is at or after it.
            If NowTime > EGPSTime Then
                EGPSTimeThisSection = NowTime
                If NowTime >= EPTime Then
                    addSql = addSql & "update GPSHistory set EndRecTime='" & NowTime.ToString("s") & "', EndTime = '" & NowTime.ToString("s") & "' where GPSID=" & GPSID & ";" & vbNewLine
                Else
                    addSql = addSql & "update GPSHistory set EndTime='" & NowTime.ToString("s") & "' where GPSID=" & GPSID & ";" & vbNewLine
                End If

                GPSEndTime = Format(ToLocalTime(NowTime, 0), "yyyy/MM/dd HH:mm:ss")
                GPSEndRecTime = Format(ToLocalTime(NowTime, 0), "yyyy/MM/dd HH:mm:ss")
            End If

            ' Undo always restores all four bounds, whether or not they changed.
            undoSql = undoSql & "update GPSHistory set StartRecTime='" & SPTime.ToString("s") & "', StartTime='" & SGPSTime.ToString("s") & "', EndRecTime='" & EPTime.ToString("s") & "', EndTime='" & EGPSTime.ToString("s") & "' where GPSID=" & GPSID & ";" & vbNewLine '復原Undo能力.

            addSql = addSql & "COMMIT;" & vbNewLine
            undoSql = undoSql & "COMMIT;" & vbNewLine

            ' Only the forward script runs now; undoSql is kept for the undo button.
            UDB_ExecuteSQL(addSql)

            ' dtTrack still holds the pre-edit result here. With a single row the query strings
            ' are rebuilt from the start and end times. Otherwise the old boundary timestamps
            ' inside the existing strings are replaced, so the rest of each string is kept.
            If dtTrack.Rows.Count = 1 Then
                strErrC2 = ToGMTTime(GPSStartTime, 0).ToString("s").Substring(0, 4)
                strErrC1 = ToGMTTime(GPSEndTime, 0).ToString("s").Substring(0, 4)
                GPSQueryStr = "select * from GPSData" & strErrC2 & " where (not x is null) and ((GPSTime between '" & ToGMTTime(GPSStartTime, 0).ToString("s") & "' and '" & ToGMTTime(GPSEndTime, 0).ToString("s") & "'))"
                ' A track spanning two years reads from both year tables.
                If strErrC2 <> strErrC1 Then
                    GPSQueryStr = GPSQueryStr & " Union All select * from GPSData" & strErrC1 & " where (not x is null) and ((GPSTime between '" & ToGMTTime(GPSStartTime, 0).ToString("s") & "' and '" & ToGMTTime(GPSEndTime, 0).ToString("s") & "'))"
                End If
                GPSHistoryQueryString = "(StartTime='" & ToGMTTime(GPSStartTime, 0).ToString("s") & "' and EndTime='" & ToGMTTime(GPSEndTime, 0).ToString("s") & "') "
                GPSTimeQueryString = "((GPSTime between '" & ToGMTTime(GPSStartTime, 0).ToString("s") & "' and '" & ToGMTTime(GPSEndTime, 0).ToString("s") & "'))"
            Else
                ' If GPSQueryStr contains the old StartTime, it is swapped for the new start;
                ' otherwise the old StartRecTime is swapped for the new record start. A year not
                ' yet in YR is appended.
                If InStr(GPSQueryStr, SGPSTime.ToString("s")) > 0 Then
                    GPSQueryStr = Replace(GPSQueryStr, SGPSTime.ToString("s"), ToGMTTime(GPSStartTime, 0).ToString("s"))
                    GPSHistoryQueryString = Replace(GPSHistoryQueryString, SGPSTime.ToString("s"), ToGMTTime(GPSStartTime, 0).ToString("s"))
                    tmpInt2 = Array.IndexOf(YR, ToGMTTime(GPSStartTime, 0).ToString("s").Substring(0, 4))
                    If tmpInt2 < 0 Then
                        ReDim Preserve YR(YR.Length)
                        YR(YR.Length - 1) = ToGMTTime(GPSStartTime, 0).ToString("s").Substring(0, 4)
                    End If
                    GPSTimeQueryString = Replace(GPSTimeQueryString, SGPSTime.ToString("s"), ToGMTTime(GPSStartTime, 0).ToString("s"))
                Else
                    GPSQueryStr = Replace(GPSQueryStr, SPTime.ToString("s"), ToGMTTime(GPSStartRecTime, 0).ToString("s"))
                    GPSHistoryQueryString = Replace(GPSHistoryQueryString, SPTime.ToString("s"), ToGMTTime(GPSStartRecTime, 0).ToString("s"))
                    tmpInt2 = Array.IndexOf(YR, ToGMTTime(GPSStartRecTime, 0).ToString("s").Substring(0, 4))
                    If tmpInt2 < 0 Then
                        ReDim Preserve YR(YR.Length)
                        YR(YR.Length - 1) = ToGMTTime(GPSStartRecTime, 0).ToString("s").Substring(0, 4)
                    End If
                    GPSTimeQueryString = Replace(GPSTimeQueryString, SPTime.ToString("s"), ToGMTTime(GPSStartRecTime, 0).ToString("s"))
                End If

                ' The same swap for the end, choosing between EndTime and EndRecTime.
                If InStr(GPSQueryStr, EGPSTime.ToString("s")) > 0 Then
                    GPSQueryStr = Replace(GPSQueryStr, EGPSTime.ToString("s"), ToGMTTime(GPSEndTime, 0).ToString("s"))
                    GPSHistoryQueryString = Replace(GPSHistoryQueryString, EGPSTime.ToString("s"), ToGMTTime(GPSEndTime, 0).ToString("s"))
                    tmpInt2 = Array.IndexOf(YR, ToGMTTime(GPSEndTime, 0).ToString("s").Substring(0, 4))
                    If tmpInt2 < 0 Then
                        ReDim Preserve YR(YR.Length)
                        YR(YR.Length - 1) = ToGMTTime(GPSEndTime, 0).ToString("s").Substring(0, 4)
                    End If
                    GPSTimeQueryString = Replace(GPSTimeQueryString, EGPSTime.ToString("s"), ToGMTTime(GPSEndTime, 0).ToString("s"))
                Else
                    GPSQueryStr = Replace(GPSQueryStr, EPTime.ToString("s"), ToGMTTime(GPSEndRecTime, 0).ToString("s"))
                    GPSHistoryQueryString = Replace(GPSHistoryQueryString, EPTime.ToString("s"), ToGMTTime(GPSEndRecTime, 0).ToString("s"))
                    tmpInt2 = Array.IndexOf(YR, ToGMTTime(GPSEndRecTime, 0).ToString("s").Substring(0, 4))
                    If tmpInt2 < 0 Then
                        ReDim Preserve YR(YR.Length)
                        YR(YR.Length - 1) = ToGMTTime(GPSEndRecTime, 0).ToString("s").Substring(0, 4)
                    End If
                    GPSTimeQueryString = Replace(GPSTimeQueryString, EPTime.ToString("s"), ToGMTTime(GPSEndRecTime, 0).ToString("s"))
                End If

                ' YR is sorted and copied into TL_YR, which drives the per-year union built below.
                Array.Sort(YR)
                ReDim TL_YR(YR.Length - 1)
                Array.Copy(YR, TL_YR, YR.Length)
            End If

            ' Reloads the track's points, including the new one, in time order.
            dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

            ' The time-limit labels widen to include the new point.
            If NowTime < ToGMTTime(lblStartTime.Text, 0) Then
                lblStartTime.Text = Format(ToLocalTime(NowTime, 0), "yyyy/MM/dd HH:mm:ss")
            End If
            If NowTime > ToGMTTime(lblEndTime.Text, 0) Then
                lblEndTime.Text = Format(ToLocalTime(NowTime, 0), "yyyy/MM/dd HH:mm:ss")
            End If

            ' Builds the query for the first year in TL_YR and appends one copy per further year
            ' by swapping the table name. For example, TL_YR {2020, 2021} gives the GPSData2020
            ' query Union All the GPSData2021 query.
            GPSRecTimeLimitStr = "select * from GPSData" & TL_YR(0) & " where (not x is null) and (GPSTime between '" & ToGMTTime(lblStartTime.Text, 0).ToString("s") & "' and '" & ToGMTTime(lblEndTime.Text, 0).ToString("s") & "') "
            GPSTimeLimitStr = GPSRecTimeLimitStr
            If TL_YR.Length > 1 Then
                For tmpInt = 1 To TL_YR.Length - 1
                    GPSTimeLimitStr = GPSTimeLimitStr & " Union All " & GPSRecTimeLimitStr.Replace("GPSData" & TL_YR(0), "GPSData" & TL_YR(tmpInt))
                Next
            End If

            ' The forward script goes to Redo and the reverse one to Undo, at the same index.
            Redo(UndoIndex) = addSql : Undo(UndoIndex) = undoSql
            SelectX = 0 : SelectY = 0 : SelectWidth = 0 : SelectHeight = 0
            m_MouseIsDown = False : SelectPIC = False

            ' Redraws the map; drawTrack is held False while showGPSHistory runs between the two
            ' Editing calls.
            WebToPicturebox()

            dtTimeLimit_Update()

            drawTrack = False
            Editing()
            showGPSHistory()
            Editing()
            drawTrack = True

            EndProcessing()
            ResetMap()
            Application.DoEvents()

        End If

' Reached after a normal edit and from the duplicate-point check. It hides and collapses the
' overlay box and clears ClickSelectNext.
FinishMode4:
        TransparentPictureBox2.Visible = False : TransparentPictureBox2.Left = 0 : TransparentPictureBox2.Top = 0
        TransparentPictureBox2.Width = 0 : TransparentPictureBox2.Height = 0
        Application.DoEvents()
        EndProcessing()

        ClickSelectNext = False
        Me.Focus()
    End Sub

End Class
