' Removes one imported file's contribution to the GPS track. It reads the file's GPS time from
' ImportFileRec, finds the GPSHistory segment that covers that time, and loads the GPSData points
' in that segment's recorded range. From these it builds a semicolon-separated batch of SQL
' statements that reverts or deletes the matched point, adjusts its neighbours by their Source
' values, trims or removes the segment, and unlinks the ImportFileRec row. The batch is run by a
' single UDB_ExecuteSQL call at the end, and the GPSID of any segment it trims is added to
' focusGPSID.
Imports Microsoft.Office.Interop 'Word, Excel
Imports System.Data
Imports System.Math
Imports System.Data.SQLite
Imports ZzzzRangeBar
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports System.Drawing.Imaging
Imports PTRDownloaderEXE

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "geoMapping-----------------2016-10"

    ''' <summary>
    ''' Nothing is written to the database until the last line, so any early Exit Sub leaves the
    ''' database untouched.
    ''' </summary>
    Sub delGPSDataFromFile(ByVal DName As String, ByVal FName As String)
        Dim DT1 As New DataTable
        Dim GPSDT1 As DataTable
        Dim GPSDT2 As New DataTable
        Dim st1, st2 As DateTime
        Dim year1 As String
        Dim i, ImportFileRecFID, rec1, elevCount, ignoreCount, ignoreCount2 As Integer
        Dim goNext As Boolean
        Dim preSource, orgSource, orgIgnore, cycle1, diffValue, reCycle0, recCycle2, reCycleOri As Integer
        Dim Msg1, addMsg As String
        Dim st0, preTime, nextTime As DateTime
        Dim year0, year2 As String
        Dim n, s0, s2 As Integer
        Dim ignoreCount0 As Integer
        Dim diffTime As TimeSpan
        Dim diffDay As Integer

        ' Msg1 collects the statements; each append first adds "; " when Msg1 already holds text.
        Msg1 = ""

        ' Single quotes in DName and FName are doubled so that each stays one string literal.
        sql1 = "select FID, GPSTime from ImportFileRec where PID='" & Replace(DName, "'", "''") & "' and FileName='" & Replace(FName, "'", "''") & "'"
        GPSDT1 = UDB_ExecuteSQL(sql1)
        ' Without a matching import record or its GPS time there is nothing to undo.
        If GPSDT1.Rows.Count = 0 Then Exit Sub
        goNext = False
        If IsDBNull(GPSDT1.Rows(0)("GPSTime")) Then Exit Sub
        st2 = CDate(GPSDT1.Rows(0)("GPSTime"))
        ImportFileRecFID = GPSDT1.Rows(0)("FID")

        ' ToString("s") gives the yyyy-MM-ddTHH:mm:ss form that every time literal in this method
        ' uses.
        sql1 = "select * from GPSHistory Where '" & st2.ToString("s") & "' >= startTime and '" & st2.ToString("s") & "' <= endTime "
        DT1 = UDB_ExecuteSQL(sql1)
        If DT1.Rows.Count = 0 Then Exit Sub
        ' Only the first matching segment is used, and its recorded range bounds the point query.
        st1 = CDate(DT1.Rows(0)("EndRecTime"))
        st0 = CDate(DT1.Rows(0)("StartRecTime"))

        ' The first four characters are the year, so "2016-12-31T23:59:00" gives "2016" and
        ' selects table GPSData2016.
        year0 = st0.ToString("s").Substring(0, 4)
        year1 = st1.ToString("s").Substring(0, 4)

        If year0 = year1 Then
            sql1 = "select * from GPSData" & year0 & " where gpsTime <= '" & st1.ToString("s") & "' and gpsTime >= '" & st0.ToString("s") & "' order by GPSTime"
        Else
            ' When the range crosses a year boundary, both yearly tables are read with Union All
            ' and then sorted together.
            sql1 = "select * from GPSData" & year0 & " where gpsTime <= '" & st1.ToString("s") & "' and gpsTime >= '" & st0.ToString("s") & "' Union All"
            sql1 = sql1 & " select * from GPSData" & year1 & " where gpsTime <= '" & st1.ToString("s") & "' and gpsTime >= '" & st0.ToString("s") & "'"
            sql1 = sql1 & " order by GPSTime"
        End If

        GPSDT2 = UDB_ExecuteSQL(sql1)

        If GPSDT2.Rows.Count = 0 Then Exit Sub

        rec1 = 0
        For i = 0 To GPSDT2.Rows.Count - 1
            goNext = False
            ''if at the same time


            If GPSDT2.Rows(i)("GPSTime") = st2 Then
                ' Only the row whose time equals the file's GPS time is handled; its original
                ' source and counts are kept for the rollback.
                s2 = GPSDT2.Rows(i)("Source")
                s0 = GPSDT2.Rows(i)("orgSource")
                ignoreCount = GPSDT2.Rows(i)("OrgiCount")
                reCycleOri = GPSDT2.Rows(i)("recCycle")
                year2 = st2.ToString("s").Substring(0, 4)

                ' A Source 9 row is deleted outright; other rows stay but lose their PID and
                ' FileName link.
                If s2 = 9 Then
                    Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
                    Msg1 = Msg1 & "delete from GPSData" & year2 & " where GPSTime = '" & st2.ToString("s") & "'"
                Else

                    Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
                    If s2 = 60 Then
                        ' A Source 60 point with SCount under 4 also loses its coordinates. Its
                        ' Source goes back to orgSource and its IgnoreCount to OrgiCount.
                        If GPSDT2.Rows(i)("SCount") < 4 Then
                            reCycle0 = 10
                            Msg1 = Msg1 & "update GPSData" & year2 & " set X = null, Y = null, SeaLevelAltitude = null, Speed = null, Ang = null, PID = null, FileName = null, Source = " & s0 & ", IgnoreCount = " & ignoreCount & " where GPSTime = '" & st2.ToString("s") & "'"
                        Else
                            Msg1 = Msg1 & "update GPSData" & year2 & " set PID = null, FileName = null, Source = " & s0 & ", IgnoreCount = " & ignoreCount & " where GPSTime = '" & st2.ToString("s") & "'"
                        End If
                    Else
                        Msg1 = Msg1 & "update GPSData" & year2 & " set PID = null, FileName = null where GPSTime = '" & st2.ToString("s") & "'"
                    End If

                End If

                ' DT1 cannot be empty here because of the earlier exit, so this branch depends
                ' only on s2 > 0.
                If DT1.Rows.Count > 0 And s2 > 0 Then
                    ' If the point was the segment's only row, the whole GPSHistory segment is
                    ' deleted.
                    If GPSDT2.Rows.Count = 1 Then
                        Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
                        Msg1 = Msg1 & "delete from GPSHistory where startTime = '" & CDate(DT1.Rows(0)("startTime")).ToString("s") & "' and endTime='" & CDate(DT1.Rows(0)("endTime")).ToString("s") & "'"
                    Else

                        ' When the point was the segment start, startTime moves to the first later
                        ' row with both x and y, and Status resets to 0.
                        If st2 = DT1.Rows(0)("startTime") Then
                            For reC = i + 1 To GPSDT2.Rows.Count - 1
                                If Not IsDBNull(GPSDT2.Rows(reC)("x")) And Not IsDBNull(GPSDT2.Rows(reC)("y")) Then
                                    Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
                                    ' A Source 9 first row is deleted, so StartRecTime also moves,
                                    ' to the second row.
                                    If i = 0 And s2 = 9 Then
                                        Msg1 = Msg1 & "update GPSHistory set startTime = '" & CDate(GPSDT2.Rows(reC)("GPSTime")).ToString("s") & "', StartRecTime = '" & CDate(GPSDT2.Rows(1)("GPSTime")).ToString("s") & "', Status = 0 where gpsid = " & DT1.Rows(0)("GPSID")
                                    Else
                                        Msg1 = Msg1 & "update GPSHistory set startTime = '" & CDate(GPSDT2.Rows(reC)("GPSTime")).ToString("s") & "', Status = 0 where gpsid = " & DT1.Rows(0)("GPSID")
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf st2 = DT1.Rows(0)("endTime") Then
                            ' This mirrors the start case: it walks backwards to the nearest
                            ' earlier row with coordinates to become the new endTime.
                            For reC = i - 1 To 0 Step -1
                                If Not IsDBNull(GPSDT2.Rows(reC)("x")) And Not IsDBNull(GPSDT2.Rows(reC)("y")) Then
                                    Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
                                    If i = GPSDT2.Rows.Count - 1 And s2 = 9 Then
                                        Msg1 = Msg1 & "update GPSHistory set endTime = '" & CDate(GPSDT2.Rows(reC)("GPSTime")).ToString("s") & "', endRecTime = '" & CDate(GPSDT2.Rows(i - 1)("GPSTime")).ToString("s") & "', Status = 0 where gpsid = " & DT1.Rows(0)("GPSID")
                                    Else
                                        Msg1 = Msg1 & "update GPSHistory set endTime = '" & CDate(GPSDT2.Rows(reC)("GPSTime")).ToString("s") & "', Status = 0 where gpsid = " & DT1.Rows(0)("GPSID")
                                    End If
                                    Exit For
                                End If
                            Next
                        End If

                        ' focusGPSID is built as a ";"-terminated list of GPSIDs, e.g. "12;" then
                        ' "12;15;".
                        focusGPSID = focusGPSID & DT1.Rows(0)("GPSID") & ";"

                    End If
                End If

                ''-----------Change next level-----------
                If i > 0 Then
                    preTime = GPSDT2.Rows(i - 1)("GPStime")
                    preSource = GPSDT2.Rows(i - 1)("Source")
                    If GPSDT2.Rows(i - 1)("x") Is DBNull.Value Or GPSDT2.Rows(i - 1)("y") Is DBNull.Value Then
                        ' A previous row without x or y counts as one more ignored point, so
                        ' IgnoreCount 1 becomes 2.
                        ignoreCount = GPSDT2.Rows(i - 1)("IgnoreCount") + 1
                    Else
                        ignoreCount = GPSDT2.Rows(i - 1)("IgnoreCount")
                    End If
                    ' With fewer than two ignored points, the cycles merge: for example, previous
                    ' recCycle 5 plus current 5 gives 10.
                    If ignoreCount < 2 Then
                        recCycle2 = GPSDT2.Rows(i - 1)("recCycle") + GPSDT2.Rows(i)("recCycle")
                    Else
                        recCycle2 = GPSDT2.Rows(i - 1)("recCycle")
                    End If

                    If preSource = 60 Then
                        Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
                        year0 = preTime.ToString("s").Substring(0, 4)
                        ' A Source 60 previous row is reverted to its original Source and
                        ' IgnoreCount and takes the merged recCycle.
                        Msg1 = Msg1 & "update GPSData" & year0 & " set Source = " & GPSDT2.Rows(i - 1)("OrgSource") & ", IgnoreCount = " & GPSDT2.Rows(i - 1)("Orgicount") & ", recCycle = " & recCycle2 & " where GPSTime = '" & preTime.ToString("s") & "'"
                    End If
                End If


                ' s0 is cleared so that the Source 60 check below sees 0 when no next row exists.
                s0 = 0
                If i < GPSDT2.Rows.Count - 1 Then
                    nextTime = GPSDT2.Rows(i + 1)("GPStime")
                    orgSource = GPSDT2.Rows(i + 1)("Source")
                    s0 = GPSDT2.Rows(i + 1)("orgSource")
                    If GPSDT2.Rows(i + 1)("recCycle") Is DBNull.Value Then
                        cycle1 = 5
                    Else
                        cycle1 = GPSDT2.Rows(i + 1)("recCycle")
                    End If

                    ''-----------Delete this level-----------
                    If orgSource = 69 Then
                        ' A next row with Source 69 is deleted.
                        Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
                        year0 = nextTime.ToString("s").Substring(0, 4)
                        Msg1 = Msg1 & "delete from GPSData" & year0 & " where GPSTime = '" & nextTime.ToString("s") & "'"
                        ' preSource stays 0 when i = 0 because it is set only for i > 0, so the
                        ' merge runs only after a real previous row. For example, counts 2 and 3
                        ' give 2 + 3 + 1 = 6.
                        If preSource = 69 Then
                            ignoreCount0 = GPSDT2.Rows(i - 1)("IgnoreCount")
                            year0 = preTime.ToString("s").Substring(0, 4)
                            Msg1 = Msg1 & "; update GPSData" & year0 & " set IgnoreCount = " & (ignoreCount0 + GPSDT2.Rows(i + 1)("IgnoreCount") + 1) & " where GPSTime = '" & preTime.ToString("s") & "'"
                        End If
                    End If
                End If

                ''------- previous Change next level-----------
                If s2 = 60 Then
                    Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
                    If s0 = 69 Then
                        year2 = st2.ToString("s").Substring(0, 4)

                        ' Coordinates come back from orgX and orgY, and the two rows' IgnoreCounts
                        ' plus one are kept before the next row is deleted.
                        Msg1 = Msg1 & "update GPSData" & year2 & " set X = orgX, Y = orgY, SeaLevelAltitude = null, Speed = null, Ang = null, PID = null, FileName = null, IgnoreCount = " & (GPSDT2.Rows(i + 1)("IgnoreCount") + GPSDT2.Rows(i)("IgnoreCount") + 1) & " where GPSTime = '" & st2.ToString("s") & "'"

                        year0 = nextTime.ToString("s").Substring(0, 4)
                        Msg1 = Msg1 & "; delete from GPSData" & year0 & " where GPSTime = '" & nextTime.ToString("s") & "'"
                    End If

                End If

                ' Jumping out after the first match means at most one GPSData row is processed.
                GoTo GoNextGPS
            End If
        Next    'For i = 0 To GPSDT2.Rows.Count - 1

' This is reached even when no row matched, so the import record is always unlinked once a segment
' was found.
GoNextGPS:
        Msg1 = IIf(Msg1 = "", "", Msg1 & "; ")
        Msg1 = Msg1 & " update importFileRec set MergeLevel = null, IfGPSLink=0, GPSID = null where PID='" & Replace(DName, "'", "''") & "' and FileName='" & Replace(FName, "'", "''") & "'"

        ' The whole batch is sent in one call, in the order it was built.
        UDB_ExecuteSQL(Msg1)

    End Sub
#End Region

End Class
