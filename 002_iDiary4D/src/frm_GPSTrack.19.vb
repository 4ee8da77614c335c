' Handles the confirm and cancel buttons of the panel for deleting track points that are linked to
' pictures. On confirm, it reads the pending rows in DT_PicDel and asks whether the pictures'
' coordinates should also be cleared. In one pass it builds three SQL scripts: a deletion that
' runs now and is kept as redo, a restore kept as undo, and a restore appended to PicDelAllUndo.
' After running the deletion it reloads DT and narrows the GPSHistory time range if a track end
' was removed. It then stores both scripts in the shared Undo/Redo arrays at a new index and
' redraws the map and main form.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cancel leaves the database and undo history untouched; any other choice, or no prompt at
    ''' all, deletes every row in DT_PicDel, and the panel is hidden on every path.
    ''' </summary>
    Private Sub btnDelPicOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelPicOK.Click
        Dim answer As Integer = 0
        Dim cc As String = ""
        Dim Asc As MsgBoxResult
        Dim DR() As DataRow

        ' Only rows that carry a file name are listed in the prompt, ordered by time; rows with a
        ' null FileName are still deleted below but never shown to the user.
        DR = DT_PicDel.Select("not FileName is null", "GPSTime")
        If DT_PicDel.Rows.Count > 0 Then
            ' When no row has a file name the user is not asked and answer stays 0, so coordinates
            ' are cleared.
            If DR.Length <> 0 Then
                For i = 0 To DR.Length - 1
                    cc = cc & DR(i).Item("FileName") & "、"
                Next
                ' Drops the trailing separator, e.g. "a.jpg、b.jpg、" becomes "a.jpg、b.jpg".
                cc = Strings.Left(cc, Len(cc) - 1)
                Asc = MsgBox("請問是否將下列檔案中的GPS座標清除？　" & vbNewLine & "(是：清除檔案的座標；否：不清除檔案的座標)" & vbNewLine & vbNewLine & cc, MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "詢問")
                ' 6 and 7 are the MsgBoxResult values for Yes and No; Cancel or closing the box
                ' gives 2, which skips all the work below.
                If Asc = 6 Then 'Yes
                    answer = 0
                ElseIf Asc = 7 Then 'No
                    answer = 1
                Else
                    answer = 2
                End If
            End If
            If answer <> 2 Then '!=取消
                Dim sqlstr As String = ""
                Dim sqlstr2 As String = ""
                Dim GPSTime As DateTime = Nothing
                Dim TimeZone As Double = 0
                Dim X As Double = 0
                Dim Y As Double = 0
                Dim Speed As Double = 0
                Dim SeaLevelAltitude As Double = 0
                Dim Ang As Double = 0
                Dim SCount As Double = 0
                Dim WriteTime As DateTime = Now
                Dim Source As Integer = 0
                Dim FileName As String = ""
                Dim PID As String = ""
                Dim flag As String = ""
                Dim IfModify As Boolean = False
                Dim GPSTime2 As DateTime = Nothing
                Dim GPSTime3 As DateTime = Nothing
                Dim sqlstr4 As String = ""
                Dim sqlstr_IfModify As String

                'P0執行前存檔
                '--刪除的時候還是檢查要不要存
                IfEdit = True
                ' Opens a new undo slot: the arrays grow by one while keeping earlier entries,
                ' UndoSize is set to this slot, and redo is disabled because nothing has been
                ' undone after this action yet.
                UndoIndex = UndoIndex + 1
                UndoSize = UndoIndex
                ReDim Preserve Undo(UndoIndex)
                ReDim Preserve Redo(UndoIndex)
                btn_undo.Enabled = True
                btn_redo.Enabled = False
                Undo(UndoIndex) = "" '記錄undo所要做的指令

                ' sqlstr deletes and is run now and saved as redo; sqlstr2 restores and is saved
                ' as undo; each wraps its statements in one transaction.
                sqlstr = "BEGIN;" & vbCrLf
                sqlstr2 = "BEGIN;" & vbCrLf
                For i = 0 To DT_PicDel.Rows.Count - 1
                    ' If a field read throws, the other fields after it keep the previous row's
                    ' values, or the defaults on the first row; FileName, PID and flag start
                    ' empty for each row, and a null one reads as empty.
                    FileName = ""
                    PID = ""
                    flag = ""
                    Try
                        GPSTime = DT_PicDel.Rows(i).Item("GPSTime")
                        TimeZone = DT_PicDel.Rows(i).Item("TimeZone")
                        X = DT_PicDel.Rows(i).Item("X")
                        Y = DT_PicDel.Rows(i).Item("Y")
                        Speed = DT_PicDel.Rows(i).Item("Speed")
                        SeaLevelAltitude = DT_PicDel.Rows(i).Item("SeaLevelAltitude")
                        Ang = DT_PicDel.Rows(i).Item("Ang")
                        SCount = DT_PicDel.Rows(i).Item("SCount")
                        Source = DT_PicDel.Rows(i).Item("Source")
                        ' Single quotes are doubled so the values stay valid inside SQL literals,
                        ' e.g. a'b.jpg becomes a''b.jpg.
                        FileName = Replace(DT_PicDel.Rows(i).Item("FileName").ToString(), "'", "''")
                        PID = Replace(DT_PicDel.Rows(i).Item("PID").ToString(), "'", "''")
                        flag = Replace(DT_PicDel.Rows(i).Item("flag").ToString(), "'", "''")
                    Catch ex As Exception

                    End Try

                    If answer = 0 Then '0 是 清除座標
                        ' Rows with Source 99 get no entry in sqlstr4, the script appended to
                        ' PicDelAllUndo, but still get undo and redo statements below; sqlstr4
                        ' also adds an empty FlagMark row per point and updates ImportFileRec even
                        ' when FileName is empty.
                        If Source <> 99 Then
                            sqlstr4 = sqlstr4 & _
                                "insert into GPSdata (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify,FileName,PID,Flag)" & _
                                " values ('" & GPSTime.ToString("s") & "'," & TimeZone & "," & X & "," & Y & "," & Speed & "," & SeaLevelAltitude & "," & Ang & "," & SCount & ",'" & _
                                     WriteTime.ToString("s") & "'," & Source & "," & X & "," & Y & "," & Source & ",'0','" & FileName & "','" & PID & "','" & flag & "');" & vbCrLf
                            sqlstr4 = sqlstr4 & _
                                "update ImportFileRec set X=" & X & ",Y=" & Y & ",Z=" & SeaLevelAltitude & ",Speed=" & Speed & ",ifGPSLink=1 where FileName='" & FileName & "' and PID='" & PID & "';" & vbCrLf
                            sqlstr4 = sqlstr4 & _
                                "insert into FlagMark(GPSTime,Content) values('" & GPSTime.ToString("s") & "','');" & vbCrLf
                        End If

                        ' The undo insert copies X and Y into orgX and orgY and Source into
                        ' orgsource, and sets IfModify to 0, so a restored point is stored as
                        ' unedited.
                        sqlstr2 = sqlstr2 & _
                            "insert into GPSdata (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify,FileName,PID,Flag)" & _
                            " values ('" & GPSTime.ToString("s") & "'," & TimeZone & "," & X & "," & Y & "," & Speed & "," & SeaLevelAltitude & "," & Ang & "," & SCount & ",'" & _
                                 WriteTime.ToString("s") & "'," & Source & "," & X & "," & Y & "," & Source & ",'0','" & FileName & "','" & PID & "','" & flag & "');" & vbCrLf
                        ' Points are matched only by GPSTime, so the deletion removes every
                        ' GPSData and FlagMark row at that time.
                        sqlstr = sqlstr & "Delete from GPSData where GPSTime='" & GPSTime.ToString("s") & "';" & vbCrLf
                        sqlstr = sqlstr & "Delete from FlagMark where GPSTime='" & GPSTime.ToString("s") & "';" & vbCrLf
                        ' Only rows with a file name touch ImportFileRec here; clearing sets its
                        ' coordinates to null and the link flag to 0, and undo puts back the
                        ' point's X, Y, altitude and speed.
                        If FileName <> "" Then
                            sqlstr2 = sqlstr2 & _
                                "update ImportFileRec set X=" & X & ",Y=" & Y & ",Z=" & SeaLevelAltitude & ",Speed=" & Speed & ",ifGPSLink=1 where FileName='" & FileName & "' and PID='" & PID & "';" & vbCrLf
                            sqlstr = sqlstr & "update ImportFileRec set X=" & "null" & ",Y=" & "null" & ",speed=" & "null" & ",z=" & "null" & ",ifGPSLink=0 where FileName='" & FileName & "' and PID='" & PID & "';" & vbCrLf
                        End If


                        ' DT still holds the track as it was before deletion, so this detects
                        ' removal of its first or last point, which means the GPSHistory time
                        ' range must change; only the clearing branch makes this check.
                        If GPSTime = DT.Rows(0).Item("GPSTime") Or GPSTime = DT.Rows(DT.Rows.Count - 1).Item("GPSTime") Then
                            GPSTime2 = DT.Rows(0).Item("GPSTime")
                            GPSTime3 = DT.Rows(DT.Rows.Count - 1).Item("GPSTime")
                            IfModify = True
                        End If
                    ElseIf answer = 1 Then '1是 不清除座標
                        ' Same as the clearing branch except that ImportFileRec keeps its
                        ' coordinates: only ifGPSLink is toggled, and sqlstr4 adds no FlagMark
                        ' row.
                        If Source <> 99 Then
                            sqlstr4 = sqlstr4 & _
                                "insert into GPSdata (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify,FileName,PID,Flag)" & _
                                " values ('" & GPSTime.ToString("s") & "'," & TimeZone & "," & X & "," & Y & "," & Speed & "," & SeaLevelAltitude & "," & Ang & "," & SCount & ",'" & _
                                     WriteTime.ToString("s") & "'," & Source & "," & X & "," & Y & "," & Source & ",'0','" & FileName & "','" & PID & "','" & flag & "');" & vbCrLf
                            sqlstr4 = sqlstr4 & _
                                "update ImportFileRec set ifGPSLink=1 where FileName='" & FileName & "' and PID='" & PID & "';" & vbCrLf
                        End If

                        sqlstr2 = sqlstr2 & _
                            "insert into GPSdata (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify,FileName,PID,Flag)" & _
                                " values ('" & GPSTime.ToString("s") & "'," & TimeZone & "," & X & "," & Y & "," & Speed & "," & SeaLevelAltitude & "," & Ang & "," & SCount & ",'" & _
                                     WriteTime.ToString("s") & "'," & Source & "," & X & "," & Y & "," & Source & ",'0','" & FileName & "','" & PID & "','" & flag & "');" & vbCrLf
                        sqlstr = sqlstr & "Delete from GPSData where GPSTime='" & GPSTime.ToString("s") & "';" & vbCrLf
                        sqlstr = sqlstr & "Delete from FlagMark where GPSTime='" & GPSTime.ToString("s") & "';" & vbCrLf
                        If FileName <> "" Then
                            sqlstr2 = sqlstr2 & _
                                "update ImportFileRec set ifGPSLink=1 where FileName='" & FileName & "' and PID='" & PID & "';" & vbCrLf
                            sqlstr = sqlstr & "update ImportFileRec set ifGPSLink=0 where FileName='" & FileName & "' and PID='" & PID & "';" & vbCrLf
                        End If
                    End If
                Next
                sqlstr = sqlstr & "COMMIT;" & vbCrLf
                sqlstr2 = sqlstr2 & "COMMIT;" & vbCrLf
                ' The old bounds are read before the reload so the undo scripts can restore them.
                Dim StartTime As DateTime = DT.Rows(0).Item("GPSTime")
                Dim EndTime As DateTime = DT.Rows(DT.Rows.Count - 1).Item("GPSTime")
                ' The deletion runs first, then DT is reloaded in time order so its first and last
                ' rows are the new ends of the track.
                UDB_ExecuteSQL(sqlstr)
                DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
                'P5生成Redo
                sqlstr_IfModify = ""
                ' The new range is written to GPSHistory now; the undo scripts get statements that
                ' set the old range back, appended after their own COMMIT as a separate
                ' transaction.
                If IfModify = True Then
                    sqlstr_IfModify = "BEGIN;" + vbCrLf
                    sqlstr_IfModify += "update GPSHistory set StartTime='" & CDate(DT.Rows(0).Item("GPSTime")).ToString("s") & "',EndTime='" & _
                    CDate(DT.Rows(DT.Rows.Count - 1).Item("GPSTime")).ToString("s") & "' where gpsid=" & GPSID + ";"
                    sqlstr_IfModify += "COMMIT;" + vbCrLf
                    UDB_ExecuteSQL(sqlstr_IfModify)
                    sqlstr2 = sqlstr2 + "BEGIN;" + vbCrLf
                    sqlstr2 += "update GPSHistory set StartTime='" & StartTime.ToString("s") & "',EndTime='" & EndTime.ToString("s") & "' where gpsid=" & GPSID + ";"
                    sqlstr2 += "COMMIT;" + vbCrLf
                    sqlstr4 = sqlstr4 + "BEGIN;" + vbCrLf
                    sqlstr4 += "update GPSHistory set StartTime='" & StartTime.ToString("s") & "',EndTime='" & EndTime.ToString("s") & "' where gpsid=" & GPSID + ";"
                    sqlstr4 += "COMMIT;" + vbCrLf
                    Dim statussql As String
                    statussql = "update GPSHistory set Status=1 where  gpsid=" & GPSID + ""
                    UDB_ExecuteSQL(statussql)
                    ' The labels show the new ends converted through ToLocalTime, in
                    ' year/month/day hour:minute:second form.
                    lblStartTime.Text = Strings.Format(ToLocalTime(DT.Rows(0).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
                    lblEndTime.Text = Strings.Format(ToLocalTime(DT.Rows(DT.Rows.Count - 1).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
                End If
                '-------更新undo的資料
                PicDelAllUndo = PicDelAllUndo & sqlstr4
                '-------
                sqlstr = sqlstr & sqlstr_IfModify
                ' The redo script has sqlstr_IfModify appended, so redoing reapplies the narrowed
                ' range, and it is empty when no end was removed; PicDelAllUndo has by now
                ' collected this deletion's sqlstr4.
                IfModify = False
                ' Redo re-runs the deletion and Undo restores the points, both at the slot opened
                ' above.
                Redo(UndoIndex) = sqlstr
                Undo(UndoIndex) = sqlstr2
                ' Lets pending UI messages run, then redraws the map from the reloaded DT and
                ' refreshes the main form.
                Application.DoEvents()
                WebToPicturebox()
                DT_Show_Update()
                DrawPoint()
                PictureBox1.Image = bmp
                PictureBox1.Update()
                TransparentPictureBox1.Update()
                EndProcessing()
                ResetMap()
                My.Forms.frm_main.resetDTFile()
                My.Forms.frm_main.showGPSHistory()
                Application.DoEvents()
            End If
        End If
        ' Reached on every path, including Cancel and an empty DT_PicDel.
        PanelDelPic.Visible = False
    End Sub

    ''' <summary>
    ''' Hides the panel without deleting anything or touching the undo history.
    ''' </summary>
    Private Sub btnDelPicCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelPicCancel.Click
        PanelDelPic.Visible = False
    End Sub
End Class
