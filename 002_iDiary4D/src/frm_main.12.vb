' Handles a map click that gives the clicked position to the files selected in fileList, then
' refreshes their icons and the map. The click pixel becomes X/Y coordinates, and the selected
' names are matched against ImportFileRec and split three ways. Any own file that is already
' GPS-linked stops the whole action, files not marked myOwnFile just get the new x/y, and unlinked
' own files are tied to a GPSHistory track by their time-zone-shifted FileTime. Most statements
' are collected in sql3 and run in one call after the optional merge prompt, but a new GPSHistory
' row is inserted at once so its GPSID can be read back. sql2 carries the quoted names whose icons
' are redrawn at the end, and shared fields such as TimeZoneForFile and SelectedGPSHistory are
' reset before returning.
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Mouse handler with the click point in e. The coordinates are computed before the selection
    ''' check, so a click with nothing selected changes no data.
    ''' </summary>
    Private Sub giveFileGPS(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim myX, myY As Double

        ' In "map" mode both axes scale linearly: pixels from the view centre times
        ' pWidth(MapLayer)/1024. Example: with MapWidth 800 and e.X 500 the offset is 100 pixels,
        ' so X = CenterX + 100*pWidth/1024. Y uses MapHeight/2 - e.Y because screen Y grows
        ' downward.
        If MapComp = "map" Then
            myX = CenterX + (e.X - MapWidth / 2) * pWidth(MapLayer) / 1024.0
            myY = CenterY + (MapHeight / 2 - e.Y) * pWidth(MapLayer) / 1024.0
        Else
            ' Other modes keep a linear X with pGWidth at the shifted layer. Y goes through
            ' PixelToDegree, which gets the pixel distance as a positive number plus "N" or "S"
            ' for above or below the centre.
            myX = CenterX + (e.X - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024.0
            If MapHeight / 2 - e.Y >= 0 Then
                myY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y, "N")
            Else
                myY = PixelToDegree(MapLayer, CenterY, e.Y - MapHeight / 2, "S")
            End If
        End If
        ' Rounded to 7 decimals before being written into the SQL statements below.
        myX = Math.Round(myX, 7)
        myY = Math.Round(myY, 7)

        If fileList.SelectedItems.Count = 0 Then Exit Sub
        Dim a, b, e1, a1, a4 As DataTable
        Dim f, g As String
        Dim j, count1, count3 As Integer
        Dim gpsIDList, sql2, sql3, sql4, sql5, sql6, sql7, sql8, sql9, sql10, sql11, sql12 As String
        Dim myDTMonitor, myTimeYearTemp As DateTime
        Dim myTimeYear As String

        count1 = 0
        b = New DataTable
        a = New DataTable


        gpsIDList = ""
        sql2 = ""
        sql3 = ""
        sql4 = ""
        sql5 = ""
        sql6 = ""
        sql7 = ""
        sql8 = ""
        sql9 = ""
        sql10 = ""
        sql11 = ""
        sql12 = ""
        Pname = fileList.SelectedItems.Item(0).Name
        g = ""
        ' Each selected Name is a full path: f is the part after the last backslash, g is the
        ' folder with a trailing backslash, and Pname is the last folder name, used as PID.
        ' Example: ...\File\Trip\a.jpg gives f a.jpg, g ...\File\Trip\ and Pname Trip. Only the
        ' last item's folder survives the loop, so all selected files are looked up under one PID.
        For count1 = 0 To fileList.SelectedItems.Count - 1
            Pname = fileList.SelectedItems.Item(count1).Name
            f = Pname.Substring(Pname.LastIndexOf("\"c) + 1)
            Pname = Strings.Left(Pname, Pname.LastIndexOf("\"c))
            g = Pname & "\"
            Pname = Pname.Substring(Pname.LastIndexOf("\"c) + 1)
            sql2 = sql2 & "'" & SqlText(f) & "',"
        Next
        ' Drops the trailing comma so sql2 is a usable IN list. sql2 is later pruned and reused to
        ' choose which icons to redraw.
        sql2 = sql2.Substring(0, sql2.Length - 1)
        sql1 = "Select * From ImportFileRec where filename in (" & sql2 & ") and PID='" & SqlText(Pname) & "'"
        b = UDB_ExecuteSQL(sql1)
        count3 = 0
        ' Sorts the matching rows: own files that are already linked go to sql5, own unlinked
        ' files go to sql6 (counted in count3), and all other files go to sql4.
        For count1 = 0 To b.Rows.Count - 1
            If b.Rows.Item(count1).Item("myOwnFile") Then
                If b.Rows.Item(count1).Item("ifGPSLink") Then
                    sql5 = sql5 & "'" & b.Rows.Item(count1).Item("FileName") & "',"
                Else
                    sql6 = sql6 & "'" & SqlText(b.Rows.Item(count1).Item("FileName")) & "',"
                    count3 = count3 + 1
                End If
            Else
                sql4 = sql4 & "'" & SqlText(b.Rows.Item(count1).Item("FileName")) & "',"
            End If
        Next
        ' An already-linked own file aborts the whole action before any SQL runs. The names are
        ' listed first and the view returns to pan mode.
        If sql5 <> "" Then ' added for GPS file itself
            sql5 = sql5.Substring(0, sql5.Length - 1)
            MsgBox(sql5 & vbCrLf & My.Resources.String0191, vbExclamation, My.Resources.String0011)
            btnPan_Click(sender, e)
            Exit Sub
        End If
        ' Files not marked myOwnFile only get the clicked x/y and ifGPSModify. This statement
        ' starts the sql3 batch.
        If sql4 <> "" Then
            sql4 = sql4.Substring(0, sql4.Length - 1)
            sql9 = "Update ImportFileRec set x =" & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", y = " & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", ifGPSModify = 1 where filename in (" & sql4 & ") and PID='" & SqlText(Pname) & "'; "
            sql3 = sql9
        End If

        ' Upper bound count3 leaves room for every unlinked own file that may be sent to the merge
        ' step. filecountall counts how many are actually stored.
        ReDim Preserve filelistall(count3)
        filecountall = 0
        If sql6 <> "" Then
            Dim countz As Integer
            sql6 = sql6.Substring(0, sql6.Length - 1)
            sql1 = "Select * From ImportFileRec where filename in (" & sql6 & ") and PID='" & SqlText(Pname) & "'"
            e1 = UDB_ExecuteSQL(sql1)
            countz = 0
            For j = 0 To e1.Rows.Count - 1  'read records from ImportFileRec tables
                ' The time zone dialog opens for the first row, and for every row while its
                ' checkbox is unchecked. Once it is checked, later rows reuse the current
                ' TimeZoneForFile.
                If (frm_SelectFileTimeZone.CheckBox.Checked = False) Or (j = 0) Then
                    FileTimeForGetGPSHistory = e1.Rows.Item(j).Item("FileTime")
                    frm_SelectFileTimeZone.Label1.Text = e1.Rows.Item(j).Item("FileName")
                    frm_SelectFileTimeZone.CheckBox.Visible = True
                    frm_SelectFileTimeZone.ShowDialog(Me)
                    Me.Focus()
                End If
                Dim fileTime As DateTime
                fileTime = e1.Rows.Item(j).Item("FileTime")
                ' File time shifted by -TimeZoneForFile hours; for example, a FileTime of 10:00
                ' with TimeZoneForFile 8 becomes 02:00. This shifted value is the GPS time used
                ' for the lookups and writes below.
                myDTMonitor = fileTime.AddHours(-TimeZoneForFile)

                'check if this file cover by previous mergeFiles.
                If InStr(sql7, myDTMonitor) > 0 And e1.Rows.Item(j).Item("myOwnFile") Then
                    ' sql7 lists the shifted times already handled in this batch. A second own
                    ' file with the same time is reported and taken out of sql2 instead of getting
                    ' its own point.
                    MsgBox(myDTMonitor & " " & My.Resources.String0184 & My.Resources.String0186, MsgBoxStyle.Exclamation, My.Resources.String0011)
                    ' Appending a comma makes each entry end in "'," so the Replace can remove it
                    ' wherever it sits. For example, 'a','b' becomes 'a','b', then 'b', and
                    ' finally 'b' after trimming.
                    sql2 &= ","
                    sql2 = Replace(sql2, "'" & SqlText(e1.Rows.Item(j).Item("FileName")) & "',", "")
                    If sql2.Length > 0 Then
                        sql2 = sql2.Substring(0, sql2.Length - 1)
                    End If
                Else
                    sql7 = sql7 & myDTMonitor & ","
                    ' BETWEEN is inclusive, so a time equal to StartRecTime or EndRecTime also
                    ' matches. Only the first matching row is used after this.
                    sql1 = "SELECT * FROM GPSHistory WHERE '" & myDTMonitor.ToString("s") & "' between StartRecTime and EndRecTime"     'check if this file cover by previous mergeFiles.
                    a = UDB_ExecuteSQL(sql1)
                    Dim aTime As DateTime
                    aTime = e1.Rows.Item(j).Item("FileTime")
                    myTimeYearTemp = aTime.AddHours(-TimeZoneForFile)
                    ' The first four characters of the sortable "s" format are the year, which
                    ' picks the per-year GPSData table.
                    myTimeYear = myTimeYearTemp.ToString("s").Substring(0, 4)
                    If a.Rows.Count > 0 Then

                        ' A time later than the track's EndTime extends EndTime to it. The GPSData
                        ' point at that exact time is updated if present; otherwise it is inserted
                        ' with the clicked position as both current and original coordinates.
                        If e1.Rows.Item(j).Item("FileTime").AddHours(-TimeZoneForFile) > a.Rows.Item(0).Item("EndTime") Then
                            sql8 = "Update GPSHistory set EndTime = '"
                            aTime = e1.Rows.Item(j).Item("FileTime")
                            myTimeYearTemp = aTime.AddHours(-TimeZoneForFile)
                            sql8 = sql8 & myTimeYearTemp.ToString("s") & "'"
                            sql8 = sql8 & " where GPSID = '" & a.Rows.Item(0).Item("GPSID") & "';"
                            sql1 = "select * from GPSData" & myTimeYear & " where GPSTime = '"
                            Dim aTime2 As DateTime
                            aTime2 = e1.Rows.Item(j).Item("FileTime")
                            myTimeYearTemp = aTime2.AddHours(-TimeZoneForFile)
                            sql1 = sql1 & myTimeYearTemp.ToString("s") & "'"
                            a1 = UDB_ExecuteSQL(sql1)
                            If a1.Rows.Count > 0 Then
                                Dim aTime3 As DateTime
                                sql11 = "update GPSData" & myTimeYear & " set X=" & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & " ,Y=" & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", FileName = '" & SqlText(e1.Rows.Item(j).Item("FileName")) & "' where GPSTime ='"
                                aTime3 = e1.Rows.Item(j).Item("FileTime")
                                myTimeYearTemp = aTime3.AddHours(-TimeZoneForFile)
                                sql11 = sql11 & myTimeYearTemp.ToString("s") & "'; "
                            Else
                                sql11 = "insert into GPSData" & myTimeYear & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,flag,source,orgX,orgY,orgSource,updateTime,IfModify,FileName,PID,RecCycle,IgnoreCount,OrgiCount)"
                                sql11 = sql11 & " values ('" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "'," & TimeZoneForFile & "," & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",0,0,0,0,'" & Now.ToString("s") & "',1,9," & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",9,1,1,'" & SqlText(e1.Rows.Item(j).Item("FileName")) & "','" & SqlText(Pname) & "',1,0,0); "
                            End If
                            sql3 = sql3 & sql11

                            ' Links the file to the matched GPSID. sql8 is appended after it, so
                            ' the track bound moves in the same batch.
                            sql12 = "update ImportFileRec set x = " & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", y = " & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", GPSTime = '" & myDTMonitor.ToString("s") & "', ifGPSModify = 1, ifGPSLink = 1, MergeLevel = 0, GPSID = " & a.Rows.Item(0).Item("GPSID") & " where FileName = '" & SqlText(e1.Rows.Item(j).Item("FileName")) & "' and PID='" & SqlText(Pname) & "'; "
                            sql3 = sql3 & sql12 & sql8
                        Else
                            ' Same handling for a time before StartTime, which moves StartTime
                            ' back instead.
                            If e1.Rows.Item(j).Item("FileTime").AddHours(-TimeZoneForFile) < a.Rows.Item(0).Item("StartTime") Then
                                sql8 = "Update GPSHistory set StartTime = '"
                                aTime = e1.Rows.Item(j).Item("FileTime")
                                myTimeYearTemp = aTime.AddHours(-TimeZoneForFile)
                                sql8 = sql8 & myTimeYearTemp.ToString("s") & "'"
                                sql8 = sql8 & "  where GPSID = '" & a.Rows.Item(0).Item("GPSID") & "';"
                                sql1 = "select * from GPSData" & myTimeYear & " where GPSTime = '"
                                Dim aTime2 As DateTime
                                aTime2 = e1.Rows.Item(j).Item("FileTime")
                                myTimeYearTemp = aTime2.AddHours(-TimeZoneForFile)
                                sql1 = sql1 & myTimeYearTemp.ToString("s") & "'"
                                a4 = UDB_ExecuteSQL(sql1)
                                If a4.Rows.Count > 0 Then
                                    Dim aTime3 As DateTime
                                    sql11 = "update GPSData" & myTimeYear & " set X=" & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & " ,Y=" & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", FileName = '" & SqlText(e1.Rows.Item(j).Item("FileName")) & "' where GPSTime ='"
                                    aTime3 = e1.Rows.Item(j).Item("FileTime")
                                    myTimeYearTemp = aTime3.AddHours(-TimeZoneForFile)
                                    sql11 = sql11 & myTimeYearTemp.ToString("s") & "'; "
                                Else
                                    sql11 = "insert into GPSData" & myTimeYear & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,flag,source,orgX,orgY,orgSource,updateTime,IfModify,FileName,PID,RecCycle,IgnoreCount,OrgiCount)"
                                    sql11 = sql11 & " values ('" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "'," & TimeZoneForFile & "," & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",0,0,0,0,'" & Now.ToString("s") & "',1,9," & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",9,1,1,'" & SqlText(e1.Rows.Item(j).Item("FileName")) & "','" & SqlText(Pname) & "',1,0,0); "
                                End If
                                sql3 = sql3 & sql11

                                sql12 = "update ImportFileRec set x = " & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", y = " & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", GPSTime = '" & myDTMonitor.ToString("s") & "', ifGPSModify = 1, ifGPSLink = 1, MergeLevel = 0, GPSID = " & a.Rows.Item(0).Item("GPSID") & " where FileName = '" & SqlText(e1.Rows.Item(j).Item("FileName")) & "' and PID='" & SqlText(Pname) & "'; "
                                sql3 = sql3 & sql12 & sql8
                            Else
                                ' A time inside StartTime..EndTime falls within an existing track,
                                ' so no point is written here. Instead, the full path goes to
                                ' filelistall for the merge step, the name goes to sql10 for the
                                ' prompt, and the file is dropped from sql2.
                                filelistall(countz) = g & e1.Rows.Item(j).Item("Filename")
                                sql10 = sql10 & e1.Rows.Item(j).Item("Filename") & ","
                                filecountall = filecountall + 1
                                countz = countz + 1
                                sql2 &= ","
                                sql2 = Replace(sql2, "'" & SqlText(e1.Rows.Item(j).Item("FileName")) & "',", "")
                                If sql2.Length > 0 Then
                                    sql2 = sql2.Substring(0, sql2.Length - 1)
                                End If
                            End If
                        End If
                    Else
                        ' No track covers the time. A point row is queued, and a one-point
                        ' GPSHistory row is built whose four times all equal the shifted file
                        ' time.
                        sql9 = "Insert into GPSData" & myTimeYear & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgSource,updateTime,IfModify,FileName,PID,RecCycle,IgnoreCount,OrgiCount)"
                        sql9 = sql9 & " values ('" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "'," & TimeZoneForFile & "," & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",0,0,0,0,'" & Now.ToString("s") & "',9," & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",9,1,1,'" & SqlText(e1.Rows.Item(j).Item("FileName")) & "','" & SqlText(Pname) & "',1,0,0); "
                        sql8 = "insert into GPSHistory (StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status,Memo,StartRecTime,EndRecTime)"
                        sql8 = sql8 & " values ('" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "','" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "'," & TimeZoneForFile & ",'" & TimeZoneNameForFile & "','" & SelTimeZone & "',0,'from file data','" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "','" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "')"
                        ' Run immediately, not batched, because the new GPSID must be read back on
                        ' the next line to build the ImportFileRec link.
                        UDB_ExecuteSQL(sql8)
                        SelectedGPSHistory = UDB_ExecuteSQL("select * from GPSHistory where StartTime='" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "' or EndTime='" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "'")
                        ' The link and the gpsIDList entry are added only when the new track is
                        ' found by its StartTime or EndTime. Otherwise only the point insert is
                        ' queued.
                        If SelectedGPSHistory.Rows.Count > 0 Then
                            gpsIDList &= SelectedGPSHistory.Rows.Item(0).Item("GPSID") & ";"
                            sql9 = sql9 & "Update ImportFileRec set x = " & myX.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", y = " & myY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", GPSTime = '" & CDate(e1.Rows.Item(j).Item("FileTime")).AddHours(-TimeZoneForFile).ToString("s") & "', ifGPSModify = 1, ifGPSLink = 1, MergeLevel = 0, GPSID = " & SelectedGPSHistory.Rows.Item(0).Item("GPSID") & " Where filename = '" & SqlText(e1.Rows.Item(j).Item("FileName")) & "' and PID='" & SqlText(Pname) & "';"
                        End If
                        sql3 = sql3 & sql9
                        sql9 = ""
                    End If
                End If
            Next
            frm_SelectFileTimeZone.Close()
        End If

        If filecountall > 0 Then
            ' Lists the files that fall inside existing tracks. Yes opens frm_MergeProcess modally
            ' with Tag "giveFileGPS"; No returns to pan mode.
            Dim result As MsgBoxResult = MsgBox(sql10 & vbCrLf & My.Resources.String0189 & vbCrLf & My.Resources.String0190, MsgBoxStyle.YesNo)
            If result = MsgBoxResult.Yes Then
                frm_MergeProcess.Tag = "giveFileGPS"
                frm_MergeProcess.ShowDialog()
            Else
                btnPan_Click(sender, e)
            End If
        End If

        ' The queued statements run in a single call, after the merge dialog has closed.
        If sql3 <> "" Then
            UDB_ExecuteSQL(sql3)
        End If

        '手动
        ' Only files still in sql2 are read back, to redraw their icons.
        If sql2 <> "" Then
            sql1 = "Select * From ImportFileRec where filename in (" & sql2 & ") and PID='" & SqlText(Pname) & "'"
            b = UDB_ExecuteSQL(sql1)
        Else
            b = New DataTable
        End If

        ' Each remaining row gets a fresh icon. myModitypy is 2 when IfTimeModify is set, else 1
        ' when FileTime is not null, else 0; myshowtype is 1 for files not marked myOwnFile.
        For j = 0 To b.Rows.Count - 1
            Dim myType, myModitypy, myshowtype As Integer
            myModitypy = 0
            myshowtype = 0
            myType = 1

            If b.Rows.Item(j).Item("IfTimeModify") = True Then
                myModitypy = 2 'system
            ElseIf Not IsDBNull(b.Rows.Item(j).Item("FileTime")) Then
                myModitypy = 1 'iFile
            End If


            If b.Rows.Item(j).Item("myOwnFile") = False Then
                myshowtype = 1
            End If

            'FileTime and fileSize are not our control now.

            f = Application.StartupPath & "\User\" & UserID & "\File\" & Pname & "\" & b.Rows.Item(j).Item("FileName")

            ' The image is removed and re-added under the same path key. The list item, looked up
            ' by that key, is pointed at it again so it shows the new icon.
            IconsBig.Images.RemoveByKey(f)
            AddImages(f, 2, myModitypy, myshowtype, myType)
            fileList.Items.Item(f).ImageKey = f
        Next

        ' New track IDs, joined with semicolons, go to focusGPSID before the history list is
        ' rebuilt.
        If gpsIDList <> "" Then
            focusGPSID = gpsIDList
        End If
        ' Reloads DTFile from DrawPointSQL and rebuilds the track list. The shared time zone and
        ' history state is then cleared and the dialog checkbox unticked, so the next assignment
        ' starts from defaults.
        DTFile = UDB_ExecuteSQL(DrawPointSQL)
        ListGPSHistory()
        GPSHistoryChoice = 0
        SelectedGPSHistory = Nothing
        FileTimeForGetGPSHistory = Nothing
        TimeZoneForFile = 0
        TimeZoneNameForFile = ""
        btnPan_Click(sender, e)
        frm_SelectFileTimeZone.CheckBox.Checked = False
        frm_SelectFileTimeZone.CheckBox.Visible = False
        Call ShowFileOnMap()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Converts a value to text and doubles its single quotes so it can sit inside a single-quoted
    ''' SQL literal; for example, it's becomes it''s. Convert.ToString returns an empty string for
    ''' Nothing.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
End Class
