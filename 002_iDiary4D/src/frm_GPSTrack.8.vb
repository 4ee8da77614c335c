' Finishes whatever gesture MapMode and EditMode started when the mouse button is released over
' the map overlay. A pan re-centres the map. A rubber-band box picks track points from the
' in-memory table DT. The editing modes add one point, choose a time gap to fill, gather points
' for deletion, or shift the selected points by the drag offset. Screen pixels become coordinates
' through a linear pWidth scale in the "map" projection and through PixelToDegree/DegreeToPixel
' otherwise. Edits go straight to the database via UDB_ExecuteSQL, and recorded edits store a
' paired SQL script in the Redo and Undo arrays at UndoIndex.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every button release over the overlay. The time-window filter is built before the
    ''' mode switch, and only the point-move branch at the end uses it.
    ''' </summary>
    Private Sub TransparentPictureBox1_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseUp
        ' Only p_MouseIsDown and DrawPointDone clear here. m_MouseIsDown stays set until the Move
        ' branches below have tested it to tell a finished drag from a plain click.
        p_MouseIsDown = False
        DrawPointDone = False
        Dim selectTimeSQL As String = ""
        ' SelectPICbyTime is a one-shot flag: the picker range becomes an extra GPSTime condition
        ' for the next point move only, and the flag is cleared at once.
        If SelectPICbyTime = True Then
            Dim sTime, eTime As Date
            sTime = DTPS1.Value
            eTime = DTPE1.Value
            ' Picker values are local, and subtracting the zone offset gives the stored time. With
            ' an offset of 8, a picker value of 08:00 becomes 00:00. Type 0 uses the machine
            ' offset; otherwise the TimeZone of the first loaded row is used, so DT must hold at
            ' least one row.
            If intTimeZoneType = 0 Then
                sTime = sTime.AddHours(-dblLocalTimeZone)
                eTime = eTime.AddHours(-dblLocalTimeZone)
            Else
                sTime = sTime.AddHours(-DT.Rows(0)("TimeZone"))
                eTime = eTime.AddHours(-DT.Rows(0)("TimeZone"))
            End If
            ' The "s" format yields sortable ISO-style text, so BETWEEN compares stored strings in
            ' time order.
            selectTimeSQL = " and (GPSTime between '" + sTime.ToString("s") + "' and '" + eTime.ToString("s") + "')"
            SelectPICbyTime = False
        End If

        Me.Cursor = Cursors.Default
        Select Case MapMode
            Case "Pan"
                IsProcessing()
                m_MouseIsDown = False
                m_MouseIsDrag = False
                sender.left = 0
                sender.top = 0
                webMap.Top = 0
                webMap.Left = 0
                WebGoogleMap.Top = 0
                WebGoogleMap.Left = 0
                ' Longitude wraps into -180..180. For example, a centre dragged to 190 becomes
                ' -170.
                If CenterX > 180 Then
                    CenterX = CenterX - 360
                ElseIf CenterX < -180 Then
                    CenterX = CenterX + 360
                End If
                Dim dNorth, dSouth, dLeft, dRight As Double
                ' The "map" projection skips the edge calculation, and only the other projection
                ' clamps latitude.
                If MapComp = "map" Then
                Else
                    dNorth = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
                    dSouth = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
                    dLeft = CenterX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                    dRight = CenterX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                End If
                If MapComp = "map" Then
                Else
                    ' If the top edge passes 87 degrees, the centre moves to half a map height
                    ' south of 87, so the top edge sits on 87. The south edge is clamped the same
                    ' way at -87.
                    If dNorth >= 87 Then
                        CenterY = PixelToDegree(MapLayer, 87, MapHeight / 2, "S")
                    End If
                    If dSouth <= -87 Then
                        CenterY = PixelToDegree(MapLayer, -87, MapHeight / 2, "N")
                    End If
                End If

                ' A failure in the page script is swallowed, so the old-centre fields below are
                ' still updated.
                Try
                    runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");")
                Catch ex As Exception

                End Try

                OldCenterX = CenterX
                OldCenterY = CenterY
                EndProcessing()
            Case "Move"
                IsProcessing()
                IfPICStartMove = False
                IfPICEndMove = False
                IfPICCenterMove = False
                LastSelectTime = Nothing

                ' A rubber-band selection ends here when the press did not start on already
                ' selected points and EditMode is not 4. It records the box and looks up the track
                ' points inside it.
                If m_MouseIsDown = True And SelectPIC = False And EditMode <> 4 Then
                    PICSelectStartTime = Nothing
                    PICSelectCenterTime = Nothing
                    PICSelectEndTime = Nothing
                    ' The box is normalised from the press point (oldex, oldey) and the release
                    ' point, so a drag in any direction gives a positive width and height.
                    SelectX = Math.Min(oldex, e.X)
                    SelectY = Math.Min(oldey, e.Y)
                    SelectWidth = Math.Abs(oldex - e.X)
                    SelectHeight = Math.Abs(oldey - e.Y)
                    m_MouseIsDown = False
                    WebToPicturebox()

                    Dim Y1, Y2, x1, x2, tX, tY, tX2, tY2 As Double
                    Dim PicRecs() As DataRow

                    ' Markers are drawn with their corner PIC_Size/2 before the point (see tX2
                    ' below), so adding PIC_Size/2 turns box edges into point positions. The -1/+1
                    ' widens the box by one pixel each side. In the "map" projection one pixel is
                    ' pWidth(MapLayer)/1024 units, so with pWidth 2048 a 10-pixel offset is 20
                    ' units. Y grows upward, hence the subtractions.
                    If MapComp = "map" Then
                        Y1 = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                        Y2 = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                        x1 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                        x2 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                        tX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024   '位移字串 -km
                        tY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024   '位移字串 -m
                    Else
                        Y1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
                        Y2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                        x1 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        x2 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                    End If


                    ' EditMode 7 restricts the hit test to rows flagged 'L'. Sorting by GPSTime
                    ' makes the first and last rows the earliest and latest points in the box.
                    If EditMode = 7 Then
                        PicRecs = DT.Select("X>=" & x1 & " and X<=" & x2 & " and Y>=" & Y2 & " and Y<=" & Y1 & " and flag='L'", "GPSTime")
                    Else
                        PicRecs = DT.Select("X>=" & x1 & " and X<=" & x2 & " and Y>=" & Y2 & " and Y<=" & Y1, "GPSTime")
                    End If
                    ' tX2/tY2 and tX/tY become marker positions of the earliest and latest hit,
                    ' inverting the conversion above. North of the centre the pixel distance is
                    ' subtracted; south of it, it is added.
                    If PicRecs.Length > 0 Then
                        If MapComp = "map" Then
                            tX2 = MapWidth / 2 - PIC_Size / 2 + (PicRecs(0)("X") - CenterX) * 1024 / pWidth(MapLayer)
                            tY2 = MapHeight / 2 - PIC_Size / 2 - (PicRecs(0)("Y") - CenterY) * 1024 / pWidth(MapLayer)

                            tX = MapWidth / 2 - PIC_Size / 2 + (PicRecs(PicRecs.Length - 1)("X") - CenterX) * 1024 / pWidth(MapLayer)
                            tY = MapHeight / 2 - PIC_Size / 2 - (PicRecs(PicRecs.Length - 1)("Y") - CenterY) * 1024 / pWidth(MapLayer)
                        Else
                            tX2 = MapWidth / 2 - PIC_Size / 2 + (PicRecs(0)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                            If PicRecs(0)("Y") - CenterY >= 0 Then
                                tY2 = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, PicRecs(0)("Y") - CenterY, "N")
                            Else
                                tY2 = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - PicRecs(0)("Y"), "S")
                            End If

                            tX = MapWidth / 2 - PIC_Size / 2 + (PicRecs(PicRecs.Length - 1)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                            If PicRecs(PicRecs.Length - 1)("Y") - CenterY >= 0 Then
                                tY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, PicRecs(PicRecs.Length - 1)("Y") - CenterY, "N")
                            Else
                                tY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - PicRecs(PicRecs.Length - 1)("Y"), "S")
                            End If
                        End If
                        PICSelectStartTime = PicRecs(0)("GPSTime")
                        PICSelectEndTime = PicRecs(PicRecs.Length - 1)("GPSTime")

                        ' EditMode 2 draws 15-pixel start and end markers over those two points,
                        ' shifted up-left by one pixel.
                        If EditMode = 2 Then
                            pic0.Image = My.Resources.POI_Start
                            pic0.Width = 15
                            pic0.Height = 15
                            pic0.Left = tX2 - 1
                            pic0.Top = tY2 - 1
                            pic0.Visible = True
                            pic0.BringToFront()

                            pic1.Image = My.Resources.POI_End
                            pic1.Width = 15
                            pic1.Height = 15
                            pic1.Left = tX - 1
                            pic1.Top = tY - 1
                            pic1.Visible = True
                            pic1.BringToFront()
                        ElseIf EditMode = 3 Then
                        ElseIf EditMode = 7 Then
                            If PicRecs.Length > 0 Then
                                showFlagMarkContent(PicRecs)
                            End If
                        End If

                        Application.DoEvents()
                    Else
                        pic0.Visible = False
                        pic1.Visible = False
                        pic2.Visible = False
                        PICSelectStartTime = Nothing
                        PICSelectCenterTime = Nothing
                        PICSelectEndTime = Nothing
                        PICTimeArray = Nothing
                    End If

                    ' The add and delete panels are hidden on each new selection. The EditMode 5
                    ' and 6 blocks below reopen them only when the new box qualifies.
                    If EditMode = 5 Then
                        PanelAddPic.Visible = False
                    End If
                    If EditMode = 6 Then
                        PanelDelPic.Visible = False
                    End If
                End If

                ' EditMode 4 inserts one new track point at the click position, stamped with the
                ' time in DTPAP2.
                If EditMode = 4 Then
                    SelectX = 0
                    SelectY = 0
                    SelectWidth = 0
                    SelectHeight = 0

                    Dim oX, oY As Double
                    Dim startTime, EndTime As Date
                    If MapComp = "map" Then
                        ' The click offset from the overlay centre converts to coordinates. In the
                        ' non-"map" projection the upper half is measured north of the centre and
                        ' the lower half south.
                        oX = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024
                        oY = CenterY - (e.Y - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024
                    Else
                        oX = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        If e.Y < MapHeight / 2 Then
                            oY = PixelToDegree(MapLayer, CenterY, TransparentPictureBox1.Height / 2 - e.Y, "N")
                        Else
                            oY = PixelToDegree(MapLayer, CenterY, e.Y - TransparentPictureBox1.Height / 2, "S")
                        End If
                    End If

                    ' The segment bounds and the new time are shifted from local to stored time as
                    ' above. When the zone type is not 0, this uses
                    ' frm_main.TimeZoneHourForGpsTrack.
                    startTime = GPSStartTime
                    EndTime = GPSEndTime
                    Dim NewPointTime As Date = DTPAP2.Value
                    If intTimeZoneType = 0 Then
                        startTime = startTime.AddHours(-dblLocalTimeZone)
                        EndTime = EndTime.AddHours(-dblLocalTimeZone)
                        NewPointTime = NewPointTime.AddHours(-dblLocalTimeZone)
                    Else
                        startTime = startTime.AddHours(-frm_main.TimeZoneHourForGpsTrack)
                        EndTime = EndTime.AddHours(-frm_main.TimeZoneHourForGpsTrack)
                        NewPointTime = NewPointTime.AddHours(-frm_main.TimeZoneHourForGpsTrack)
                    End If
                    Dim SQLStr As String

                    Dim rst As DataTable
                    ' A conflict is any other GPSHistory segment that contains the new time, or
                    ' lies wholly between the new time and this segment's start, or between its
                    ' end and the new time. These are the segments the stretched segment would
                    ' overlap. The segment itself is excluded by its exact bounds.
                    SQLStr = "select * from GPSHistory where"
                    SQLStr = SQLStr & " ((StartTime<='" & NewPointTime.ToString("s") & "' and EndTime>='" & NewPointTime.ToString("s") & "')"
                    SQLStr = SQLStr & " or (StartTime>='" & NewPointTime.ToString("s") & "' and EndTime<='" & startTime.ToString("s") & "')"
                    SQLStr = SQLStr & " or (StartTime>='" & EndTime.ToString("s") & "' and EndTime<='" & NewPointTime.ToString("s") & "'))"
                    SQLStr = SQLStr & " and not ( StartTime='" & startTime.ToString("s") & "' and EndTime='" & EndTime.ToString("s") & "')"
                    rst = UDB_ExecuteSQL(SQLStr)
                    If rst.Rows.Count > 0 Then
                        MsgBox("該軌跡點時間跟其它軌跡段發生衝突！" & vbCrLf & "請重新設定軌跡點時間。", MsgBoxStyle.Exclamation, "發生錯誤")
                        ' Both refusals jump to MoveDone before an undo slot is taken, so a
                        ' rejected point leaves Undo and Redo untouched.
                        GoTo MoveDone
                    End If

                    ' A point whose GPSTime already exists is refused.
                    SQLStr = "select GPSTime from GPSData where GPSTime='" & NewPointTime.ToString("s") & "'"
                    rst = UDB_ExecuteSQL(SQLStr)
                    If rst.Rows.Count > 0 Then
                        MsgBox("該軌跡點時間已存在！" & vbCrLf & "請重新設定軌跡點時間。", MsgBoxStyle.Exclamation, "發生錯誤")
                        GoTo MoveDone
                    End If

                    Dim sCurrentDateTime As Date = Now
                    Dim strDo, strUndo As String
                    strDo = ""
                    strUndo = ""
                    ' A new undo slot is opened and UndoSize is set to it, marking it as the last
                    ' one. Redo is disabled.
                    IfEdit = True
                    UndoIndex = UndoIndex + 1
                    UndoSize = UndoIndex
                    ReDim Preserve Undo(UndoIndex)
                    ReDim Preserve Redo(UndoIndex)
                    btn_undo.Enabled = True
                    btn_redo.Enabled = False
                    Undo(UndoIndex) = ""
                    ' strDo and strUndo each collect the forward and reverse SQL as one
                    ' BEGIN...COMMIT script.
                    strDo = "BEGIN;" & vbCrLf
                    strUndo = "BEGIN;" & vbCrLf
                    Dim DirectionStr As String = ""
                    Dim altitude, speed, Direction As Integer
                    ' Speed, altitude and heading are copied from the latest earlier point inside
                    ' the current track range. A point placed before the track start finds none
                    ' and gets zeros.
                    SQLStr = "select * from GPSData where GPSTime < '" + NewPointTime.ToString("s") + "' and " + GPSTimeQueryString + " order by GPSTime"
                    rst = UDB_ExecuteSQL(SQLStr)
                    If rst.Rows.Count > 0 Then
                        altitude = rst.Rows(rst.Rows.Count - 1)("SeaLevelAltitude")
                        speed = rst.Rows(rst.Rows.Count - 1)("Speed")
                        Direction = rst.Rows(rst.Rows.Count - 1)("Ang")
                    Else
                        altitude = 0
                        speed = 0
                        Direction = 0
                    End If

                    ' A checked chkFlag stores 'L' in the flag column, which EditMode 7 filters
                    ' on.
                    If chkFlag.Checked = True Then
                        DirectionStr = "L"
                    Else
                        DirectionStr = ""
                    End If

                    ' X and Y are also written as orgX and orgY, and IfModify starts at '0'.
                    SQLStr = "insert into GPSdata (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify,flag) values ("
                    SQLStr = SQLStr & "'" & NewPointTime.ToString("s") & "'," & DT.Rows(0)("TimeZone") & "," & oX & "," & oY & "," & speed & "," & altitude & "," & Direction & ",4,'" & sCurrentDateTime.ToString("s") & "'" & ",99," & oX & "," & oY & ",99,'0','" & DirectionStr & "');" & vbCrLf
                    UDB_ExecuteSQL(SQLStr)
                    strDo = strDo & SQLStr

                    ' Undo removes the point by its GPSTime, which the duplicate check above has
                    ' made unique.
                    strUndo = strUndo & "delete from GPSData where GPSTime='" & NewPointTime.ToString("s") & "';" & vbCrLf

                    ' SQLStr is reset so that, when the new time falls inside the segment, nothing
                    ' is appended to strDo. Otherwise the segment start or end stretches to the
                    ' new time, and the form's local-time copy follows.
                    SQLStr = ""
                    If NewPointTime < startTime Then
                        SQLStr = "update GPSHistory set StartTime='" & NewPointTime.ToString("s") & "' where GPSID=" & GPSID & ";" & vbCrLf
                        UDB_ExecuteSQL(SQLStr)
                        GPSStartTime = Format(ToLocalTime(NewPointTime, 0), "yyyy/MM/dd HH:mm:ss")
                    End If

                    If NewPointTime > EndTime Then
                        SQLStr = "update GPSHistory set EndTime='" & NewPointTime.ToString("s") & "' where GPSID=" & GPSID & ";" & vbCrLf
                        UDB_ExecuteSQL(SQLStr)
                        GPSEndTime = Format(ToLocalTime(NewPointTime, 0), "yyyy/MM/dd HH:mm:ss")
                    End If
                    strDo = strDo & SQLStr

                    ' Undo always restores both original bounds, whether or not either moved.
                    strUndo = strUndo & "update GPSHistory set StartTime='" & startTime.ToString("s") & "',EndTime='" & EndTime.ToString("s") & "' where GPSID=" & GPSID & ";" & vbCrLf

                    ' The filter strings follow the new bounds. With one loaded row they are
                    ' written from scratch. Otherwise each old stored bound text is replaced
                    ' wherever it appears, keeping any other conditions in them.
                    If DT.Rows.Count = 1 Then
                        GPSQueryStr = "select * from GPSData where ((GPSTime between '" + ToGMTTime(GPSStartTime, 0).ToString("s") & "' and '" + ToGMTTime(GPSEndTime, 0).ToString("s") & "'))"
                        GPSHistoryQueryString = "(StartTime='" + ToGMTTime(GPSStartTime, 0).ToString("s") & "' and EndTime='" & ToGMTTime(GPSEndTime, 0).ToString("s") & "') "
                        GPSTimeQueryString = "((GPSTime between '" + ToGMTTime(GPSStartTime, 0).ToString("s") & "' and '" + ToGMTTime(GPSEndTime, 0).ToString("s") & "'))"
                    Else
                        GPSQueryStr = Replace(GPSQueryStr, startTime.ToString("s"), ToGMTTime(GPSStartTime, 0).ToString("s"))
                        GPSQueryStr = Replace(GPSQueryStr, EndTime.ToString("s"), ToGMTTime(GPSEndTime, 0).ToString("s"))
                        GPSHistoryQueryString = Replace(GPSHistoryQueryString, startTime.ToString("s"), ToGMTTime(GPSStartTime, 0).ToString("s"))
                        GPSHistoryQueryString = Replace(GPSHistoryQueryString, EndTime.ToString("s"), ToGMTTime(GPSEndTime, 0).ToString("s"))
                        GPSTimeQueryString = Replace(GPSTimeQueryString, startTime.ToString("s"), ToGMTTime(GPSStartTime, 0).ToString("s"))
                        GPSTimeQueryString = Replace(GPSTimeQueryString, EndTime.ToString("s"), ToGMTTime(GPSEndTime, 0).ToString("s"))
                    End If

                    ' DT is reloaded with the widened filter, and the labels show its first and
                    ' last GPSTime in local time.
                    DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

                    lblStartTime.Text = Format(ToLocalTime(DT.Rows(0)("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
                    lblEndTime.Text = Format(ToLocalTime(DT.Rows(DT.Rows.Count - 1)("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")

                    strDo = strDo & "COMMIT;" & vbCrLf
                    strUndo = strUndo & "COMMIT;" & vbCrLf
                    ' The finished scripts go into the same slot of Redo and Undo.
                    Redo(UndoIndex) = strDo
                    Undo(UndoIndex) = strUndo

                    ' Selection state is cleared and every view refreshed: DT_Show follows the
                    ' reloaded table, the main form's history list is refreshed, points are
                    ' redrawn into bmp and shown, then the map is reset.
                    DT_Show = DT

                    SelectX = 0
                    SelectY = 0
                    SelectWidth = 0
                    SelectHeight = 0
                    m_MouseIsDown = False
                    SelectPIC = False
                    WebToPicturebox()
                    DT_Show_Update()
                    frm_main.showGPSHistory()
                    DrawPoint()
                    PictureBox1.Image = bmp
                    PictureBox1.Update()
                    TransparentPictureBox1.Update()

                    EndProcessing()

                    ResetMap()
                    Application.DoEvents()
                End If

                ' EditMode 5 needs a non-empty box. It looks for the gap between consecutive
                ' selected points where new points can go.
                If EditMode = 5 And (SelectMaxX - SelectMinX <> 0 Or SelectMaxY - SelectMinY <> 0 Or 0) Then
                    Dim Y1, Y2, x1, x2, tX, tY As Double
                    Dim selPics() As DataRow

                    If MapComp = "map" Then
                        Y1 = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                        Y2 = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                        x1 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                        x2 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                        tX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
                        tY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
                    Else
                        Y1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
                        Y2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                        x1 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        x2 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                    End If
                    selPics = DT.Select("X>=" & x1 & " and X<=" & x2 & " and Y>=" & Y2 & " and Y<=" & Y1, "GPSTime")
                    ' Fewer than two hits cannot form a gap.
                    If selPics.Length < 2 Then
                        MsgBox("請選取兩點連續的軌跡點！", MsgBoxStyle.Exclamation, "發生錯誤")
                        GoTo MoveDone
                    Else
                        ' The loop keeps the largest gap, in whole seconds, between time-ordered
                        ' neighbours, and a later tie replaces an earlier one. EqualCount counts
                        ' ties at the current maximum and resets when a larger gap appears. Times
                        ' 10:00:00, 10:00:05 and 10:00:08 give gaps 5 and 3, so dTime is 5 between
                        ' the first two. Gaps of 5 and 5 give EqualCount 1.
                        Dim dTime As Integer = 0
                        Dim MinTime As Date
                        Dim MaxTime As Date
                        Dim EqualCount As Integer = 0
                        For i As Integer = 0 To selPics.Length - 2
                            Dim DTime1 As Date = selPics(i)("GPSTime")
                            Dim DTime2 As Date = selPics(i + 1)("GPSTime")
                            Dim DiffTime As TimeSpan = DTime1.Subtract(DTime2)
                            Dim newTime As Integer = Math.Abs(DiffTime.TotalSeconds)
                            If newTime >= dTime Then
                                If newTime = dTime Then
                                    ' At i = 0 dTime is still its starting 0, so a zero first gap
                                    ' is not counted as a tie.
                                    If i > 0 Then
                                        EqualCount = EqualCount + 1
                                    End If
                                Else
                                    EqualCount = 0
                                End If
                                dTime = newTime
                                MinTime = selPics(i)("GPSTime")
                                MaxTime = selPics(i + 1)("GPSTime")
                            End If
                        Next
                        ' A 1-second gap has no whole second strictly between its ends.
                        If dTime = 1 Then
                            MsgBox("軌跡點時間間隔太小，無法加入點！", MsgBoxStyle.Exclamation, "發生錯誤")
                            GoTo MoveDone
                        Else
                            ' With ties the target gap is ambiguous. The message reports
                            ' EqualCount + 1 gaps, for example 2 in the 5/5 case.
                            If EqualCount > 0 Then
                                MsgBox("有" & (EqualCount + 1) & "段時間相同，無法判斷加點的段落，請重新選取。", MsgBoxStyle.Exclamation, "發生錯誤")
                                GoTo MoveDone
                            End If

                            PicEditStartTime = MinTime
                            PicEditEndTime = MaxTime
                            PICSelectStartTime = MinTime
                            PICSelectEndTime = MaxTime
                            ' The count and interval pickers stop at dTime - 1, the seconds
                            ' strictly inside the gap. A 5-second gap allows up to 4.
                            NUDAddPic.Maximum = dTime - 1
                            NUDAddPicBySec.Maximum = dTime - 1
                            PanelAddPic.Top = 0
                            PanelSelectPIC.Visible = False
                            PanelAddPic.Visible = True
                            UpdateEditMode5()
                        End If
                    End If
                End If

                ' EditMode 6 queries the database, not DT, for points in the box within the
                ' current track. DT_PicDel keeps them, and the delete panel opens only if there
                ' are any.
                If EditMode = 6 Then
                    Dim Y1, Y2, x1, x2, tX, tY As Double
                    If MapComp = "map" Then
                        Y1 = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                        Y2 = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                        x1 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                        x2 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                        tX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
                        tY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
                    Else
                        Y1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
                        Y2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                        x1 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        x2 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                    End If

                    DT_PicDel = UDB_ExecuteSQL("select * from GPSData where X>=" & x1 & " and X<=" & x2 & " and Y>=" & Y2 & " and Y<=" & Y1 & " and " & GPSTimeQueryString)
                    If DT_PicDel.Rows.Count > 0 Then
                        PanelDelPic.Top = 0
                        PanelSelectPIC.Visible = False
                        PanelDelPic.Visible = True
                    End If
                End If

                ' The press began on selected points, so the drag of TransparentPictureBox2
                ' becomes a shift applied to every point in the original box.
                If m_MouseIsDown = True And SelectPIC = True Then
                    Dim oY1, oY2, ox1, ox2, tX, tY As Double
                    pic0.Visible = False
                    pic1.Visible = False
                    ' pic2 stays visible in EditMode 3.
                    If EditMode <> 3 Then
                        pic2.Visible = False
                    End If
                    If MapComp = "map" Then
                        oY1 = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                        oY2 = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                        ox1 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                        ox2 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                        ' The shift is the box's displacement. Moving it 10 pixels right gives tX
                        ' of 10 pixel widths. Moving it up makes SelectMinY - Top positive, so Y
                        ' grows.
                        tX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
                        tY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
                    Else
                        oY1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
                        oY2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                        ox1 = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        ox2 = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024

                        ' Here tY is the difference between the latitudes PixelToDegree gives for
                        ' the new and the old top edge, because pixel height is not linear in
                        ' latitude.
                        tX = (TransparentPictureBox2.Left - SelectMinX) * pGWidth(MapLayer + mapLayerDiff) / 1024   '位移字串 -m
                        tY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - TransparentPictureBox2.Top, "N") - PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY, "N")  '位移字串 -m
                    End If


                    ' Unlike EditMode 4, the undo slot is opened before the update runs, because
                    ' UndoIndex is written into the moved rows.
                    UndoIndex = UndoIndex + 1
                    UndoSize = UndoIndex
                    ReDim Preserve Undo(UndoIndex)
                    ReDim Preserve Redo(UndoIndex)
                    btn_undo.Enabled = True
                    btn_redo.Enabled = False

                    Dim PicRecs() As DataRow
                    ' LastSelectTime keeps the latest GPSTime among the points being moved, read
                    ' from DT_Show before the update.
                    If EditMode = 7 Then
                        PicRecs = DT_Show.Select("X>=" & ox1 & " and X<=" & ox2 & " and Y>=" & oY2 & " and Y<=" & oY1 & " and flag='L'", "GPSTime")
                    Else
                        PicRecs = DT_Show.Select("X>=" & ox1 & " and X<=" & ox2 & " and Y>=" & oY2 & " and Y<=" & oY1, "GPSTime")
                    End If
                    If PicRecs.Length > 0 Then
                        LastSelectTime = PicRecs(PicRecs.Length - 1)("GPSTime")
                    End If

                    Dim tmpSQLStr As String
                    Undo(UndoIndex) = ""
                    ' Each moved row gets '*' plus UndoIndex padded to three digits appended to
                    ' IfModify, so slot 7 adds '*007'. ClickSelectNext narrows the update to the
                    ' one row at NextSelectTime. ImportFileRec entries in the box whose files
                    ' belong to this track shift by the same amount.
                    If ClickSelectNext = False Then
                        tmpSQLStr = "update GPSData set X=X+" & tX & ",Y=Y+" & tY & ",IfModify=IfModify||'*" & Microsoft.VisualBasic.Right("00" & UndoIndex, 3) & "' where (X between " & ox1 & " and " & ox2 & ") and (Y between " & oY2 & " and " & oY1 & ") and " & IIf(EditMode = 7, "flag='L' and ", "") & GPSTimeQueryString & selectTimeSQL
                        tmpSQLStr = tmpSQLStr & ";update ImportFileRec set X=X+" & tX & ",Y=Y+" & tY & " where (X between " & ox1 & " and " & ox2 & ") and (Y between " & oY2 & " and " & oY1 & ") and FileName in (select FileName from GPSData where " & GPSTimeQueryString & " );"
                    Else
                        tmpSQLStr = "update GPSData set X=X+" & tX & ",Y=Y+" & tY & ",IfModify=IfModify||'*" & Microsoft.VisualBasic.Right("00" & UndoIndex, 3) & "' where (X between " & ox1 & " and " & ox2 & ") and (Y between " & oY2 & " and " & oY1 & ") and " & IIf(EditMode = 7, "flag='L' and ", "") & GPSTimeQueryString & " and GPSTime='" & NextSelectTime.ToString("s") & "'" & selectTimeSQL
                        tmpSQLStr = tmpSQLStr & ";update ImportFileRec set X=X+" & tX & ",Y=Y+" & tY & " where (X between " & ox1 & " and " & ox2 & ") and (Y between " & oY2 & " and " & oY1 & ") and FileName in (select FileName from GPSData where " & GPSTimeQueryString & " );"
                    End If

                    UDB_ExecuteSQL(tmpSQLStr)

                    ' DT is reloaded right after the update so it holds the moved positions.
                    DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

                    Redo(UndoIndex) = tmpSQLStr

                    ' Undo shifts back by -tX/-tY. It matches rows in the box displaced by the
                    ' same amount that still carry this slot's tag, and strips the last four
                    ' characters, which are the '*NNN' tag added above.
                    tmpSQLStr = "update GPSData set X=X+" & -1 * tX & ",Y=Y+" & -1 * tY & ",IfModify=substr(IfModify,1,length(IfModify)-4) where (IfModify like '%*" & Microsoft.VisualBasic.Right("00" & UndoIndex, 3) & "%') and (X between " & ox1 + tX & " and " & ox2 + tX & ") and (Y between " & oY2 + tY & " and " & oY1 + tY & ") and " & IIf(EditMode = 7, "flag='L' and ", "") & GPSTimeQueryString & selectTimeSQL & ";"
                    tmpSQLStr = tmpSQLStr & "update ImportFileRec set X=X+" & -1 * tX & ",Y=Y+" & -1 * tY & " where (X between " & ox1 + tX & " and " & ox2 + tX & ") and (Y between " & oY2 + tY & " and " & oY1 + tY & ") and FileName in (select FileName from GPSData where " & GPSTimeQueryString & " );"
                    Undo(UndoIndex) = tmpSQLStr

                    ' Status is set to 1 for the current GPSHistory segment. This runs at once and
                    ' is not part of the Redo or Undo scripts.
                    tmpSQLStr = "update GPSHistory set Status=1 where " & GPSHistoryQueryString
                    UDB_ExecuteSQL(tmpSQLStr)

                    IfEdit = True


                    SelectX = 0
                    SelectY = 0
                    SelectWidth = 0
                    SelectHeight = 0
                    PICSelectStartTime = Nothing
                    PICSelectCenterTime = Nothing
                    PICSelectEndTime = Nothing

                    ' The main form's file table and map are refreshed before this form's own map.
                    frm_main.FileDtReset()
                    frm_main.WebToPicturebox()
                    WebToPicturebox()


                    ' Clearing the bounds and both flags ends the drag, so the next press starts
                    ' from an empty selection.
                    SelectMinX = 0
                    SelectMinY = 0
                    SelectMaxX = 0
                    SelectMaxY = 0
                    m_MouseIsDown = False
                    SelectPIC = False

                End If

' Every Move path, including the refusals above, ends here. The drag overlay is hidden and shrunk
' to zero size at the origin.
MoveDone:
                TransparentPictureBox2.Visible = False
                TransparentPictureBox2.Left = 0
                TransparentPictureBox2.Top = 0
                TransparentPictureBox2.Width = 0
                TransparentPictureBox2.Height = 0
                Application.DoEvents()
                EndProcessing()
        End Select

        ' ClickSelectNext applies to a single release and is cleared whatever the mode.
        ClickSelectNext = False
        Me.Focus()
    End Sub

End Class
