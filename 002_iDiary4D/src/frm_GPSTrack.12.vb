' Handles the GPS track window's map controls and track editing: zooming out, map start-up, the
' side panel, playback speed labels, undo, redo, full restore, and the edit and route toggles. Two
' web maps are driven through runScript, whose first script is sent when webMap is ready and whose
' second is sent when WebGoogleMap is ready. The zoom level is held in TrackBarZoom and MapLayer
' and is passed to the browsers with mapLayerDiffMap or mapLayerDiff added. Undo, redo and restore
' run SQL through UDB_ExecuteSQL, reload DT from GPSQueryStr ordered by GPSTime, refresh the time
' labels and redraw with WebToPicturebox.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Zooms out one level while keeping the selection box on the same ground area. Each pixel edge
    ''' is turned into map coordinates at MapLayer, then turned back into pixels at MapLayer - 1.
    ''' The selection must be converted before TrackBarZoom and MapLayer are lowered.
    ''' </summary>
    Private Sub BtnRoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRoomOut.Click
        Dim tMaxX As Double
        Dim tMinX As Double
        Dim tMaxY As Double
        Dim Tmiy As Double
        ' At the lowest zoom there is no coarser layer to scale the selection to.
        If TrackBarZoom.Value = TrackBarZoom.Minimum Then Exit Sub

        '先取出全部的範圍
        If MapComp = "map" Then
            ' In "map" mode both axes are linear, with pWidth(MapLayer)/1024 map units per pixel.
            ' Screen Y grows downward, so Y is measured as H/2 minus the pixel. The -1 and +1
            ' around PIC_Size/2 push the min and max edges one pixel apart. Example: MapWidth 800,
            ' PIC_Size 20 and SelectMinX 500 give an offset of 100 + 9 = 109 pixels.
            Tmiy = CenterY + (((MapHeight / 2 - SelectMinY) - (PIC_Size / 2 - 1)) * pWidth(MapLayer)) / 1024
            tMaxY = CenterY + (((MapHeight / 2 - SelectMaxY) - (PIC_Size / 2 + 1)) * pWidth(MapLayer)) / 1024
            tMinX = CenterX + (((SelectMinX - MapWidth / 2) + (PIC_Size / 2 - 1)) * pWidth(MapLayer)) / 1024
            tMaxX = CenterX + (((SelectMaxX - MapWidth / 2) + (PIC_Size / 2 + 1)) * pWidth(MapLayer)) / 1024
        Else
            ' In the other mode X stays linear with pGWidth, but Y is converted by PixelToDegree,
            ' so the degrees per pixel depend on CenterY.
            Tmiy = PixelToDegree(MapLayer, CenterY, ((MapHeight / 2 - SelectMinY) - (PIC_Size / 2 - 1)), "N")
            tMaxY = PixelToDegree(MapLayer, CenterY, ((MapHeight / 2 - SelectMaxY) - (PIC_Size / 2 + 1)), "N")
            tMinX = CenterX + (((SelectMinX - MapWidth / 2) + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff)) / 1024
            tMaxX = CenterX + (((SelectMaxX - MapWidth / 2) + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff)) / 1024
        End If

        '計算放大後的範圍大小
        If MapComp = "map" Then
            ' This is the inverse of the step above at the coarser layer. Example: if pWidth(L-1)
            ' were twice pWidth(L), the 109-pixel offset would become 54.5, so SelectMinX = 400 -
            ' 10 + 54.5 = 444.5.
            SelectMinX = MapWidth / 2 - PIC_Size / 2 + ((tMinX - CenterX) * 1024 / pWidth(MapLayer - 1))
            SelectMinY = MapHeight / 2 - PIC_Size / 2 - ((Tmiy - CenterY) * 1024 / pWidth(MapLayer - 1))
            SelectMaxX = MapWidth / 2 - PIC_Size / 2 + ((tMaxX - CenterX) * 1024 / pWidth(MapLayer - 1))
            SelectMaxY = MapHeight / 2 - PIC_Size / 2 - ((tMaxY - CenterY) * 1024 / pWidth(MapLayer - 1))
        Else
            SelectMinX = MapWidth / 2 - PIC_Size / 2 + ((tMinX - CenterX) * 1024 / pGWidth(MapLayer - 1 + mapLayerDiff))
            ' DegreeToPixel is given a non-negative degree distance plus a direction. North of the
            ' centre uses "N" and the pixels are subtracted; south uses "S" and they are added.
            If (Tmiy - CenterY) >= 0 Then
                SelectMinY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer - 1, CenterY, (Tmiy - CenterY), "N")
            Else
                SelectMinY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer - 1, CenterY, (CenterY - Tmiy), "S")
            End If

            SelectMaxX = MapWidth / 2 - PIC_Size / 2 + ((tMaxX - CenterX) * 1024 / pGWidth(MapLayer - 1 + mapLayerDiff))
            If (tMaxY - CenterY) >= 0 Then
                SelectMaxY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer - 1, CenterY, (tMaxY - CenterY), "N")
            Else
                SelectMaxY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer - 1, CenterY, (CenterY - tMaxY), "S")
            End If

        End If
        SelectX = SelectMinX
        SelectY = SelectMinY
        ' Width and height add back one PIC_Size, so the box also covers the marker around each
        ' edge point.
        SelectWidth = SelectMaxX - SelectMinX + PIC_Size
        SelectHeight = SelectMaxY - SelectMinY + PIC_Size

        pic2.Visible = False
        DrawPointDone = False

        lblGPSTimeInfo.Visible = False
        TrackBarZoom.Value -= 1
        chkTrackBarZoomValue()
        Try
            ' Script errors are swallowed, so MapLayer and the redraw below still follow the track
            ' bar even when a browser call fails.
            runScript("ZoomTo(" & TrackBarZoom.Value + mapLayerDiffMap & ");", "ZoomTo(" & TrackBarZoom.Value + mapLayerDiff & ");")
        Catch ex As Exception

        End Try
        ' MapLayer is updated only after the zoom scripts, so earlier code in this handler still
        ' saw the old layer.
        MapLayer = TrackBarZoom.Value
        UpdateEditMode2()
        ResetMap()
        If EditMode = 5 Then UpdateEditMode5()
    End Sub
    ''' <summary>
    ''' Puts into DT_Show the track rows that fall inside the whole visible map area. The extent is
    ''' MapWidth by MapHeight around CenterX and CenterY at the current layer.
    ''' </summary>
    Public Sub DT_Show_Update()
        Dim tMaxX As Double
        Dim tMinX As Double
        Dim tMaxY As Double
        Dim tMinY As Double
        Dim tstr As String
        If MapComp = "map" Then
            tMaxY = CenterY + (MapHeight / 2) * pWidth(MapLayer) / 1024
            tMinY = CenterY - (MapHeight / 2) * pWidth(MapLayer) / 1024
            tMinX = CenterX - (MapWidth / 2) * pWidth(MapLayer) / 1024
            tMaxX = CenterX + (MapWidth / 2) * pWidth(MapLayer) / 1024
        Else
            tMaxY = PixelToDegree(MapLayer, CenterY, (MapHeight / 2), "N")
            tMinY = PixelToDegree(MapLayer, CenterY, (MapHeight / 2), "S")
            tMinX = CenterX - (MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
            tMaxX = CenterX + (MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
        End If
        ' When the view spans more than the full -180..180 range, one plain range is used, since
        ' it already covers every longitude.
        If tMinX < -180 And tMaxX > 180 Then
            ' The "order by GPSTime" is removed from GPSQueryStr so the X/Y filter can be added
            ' with " and", and one ordering is put back at the end.
            tstr = Replace(GPSQueryStr, "order by GPSTime", "") & " and X between " & tMinX & " and " & tMaxX & " and Y between " & tMinY & " and " & tMaxY & " order by GPSTime"
        Else
            ' When the view crosses -180, the overflow wraps to the east end. Example: tMinX -190
            ' and tMaxX -170 give X between -180 and -170, or X between 170 and 180.
            If tMinX < -180 Then
                tstr = Replace(GPSQueryStr, "order by GPSTime", "") & " and (X between " & -180 & " and " & tMaxX & " or X between " & (180 - (-180 - tMinX)) & " and " & 180 & ") and Y between " & tMinY & " and " & tMaxY & " order by GPSTime"
            ElseIf tMaxX > 180 Then
                tstr = Replace(GPSQueryStr, "order by GPSTime", "") & " and (X between " & tMinX & " and " & 180 & " or X between " & -180 & " and " & (-180 + (tMaxX - 180)) & ") and Y between " & tMinY & " and " & tMaxY & " order by GPSTime"
            Else
                tstr = Replace(GPSQueryStr, "order by GPSTime", "") & " and X between " & tMinX & " and " & tMaxX & " and Y between " & tMinY & " and " & tMaxY & " order by GPSTime"
            End If
        End If
        DT_Show = UDB_ExecuteSQL(tstr)
    End Sub

    ''' <summary>
    ''' It waits until the status label shows the finished-loading text, then sizes, zooms and
    ''' centres webMap once. It stops the timer and copies the web view into the picture box.
    ''' </summary>
    Private Sub TimerMapInit_Tick_bk(sender As Object, e As EventArgs)
        If statusTxt.Text = "查看軌跡資料 - 地圖載入中 - 完成" And mapinit = False Then
            Try
                runScript("mapResize(" & webMap.Width & "," & webMap.Height & ");" & "ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "")
                TimerMapInit.Enabled = False
                mapinit = True
                WebToPicturebox()
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Polls both browsers until each reports its status text as finished ("完成" or "Done"). Each
    ''' map gets its resize, zoom and centre script once, guarded by mapinit and googleinit.
    ''' </summary>
    Private Sub TimerMapInit_Tick(sender As Object, e As EventArgs) Handles TimerMapInit.Tick
        If (webMap.StatusText = "完成" Or InStr(webMap.StatusText, "Done") > 0) And mapinit = False Then
            Try
                runScript("mapResize(" & webMap.Width & "," & webMap.Height & ");" & "ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "")
                ' The flag is set only if runScript did not throw, so a failed attempt is retried
                ' on the next tick.
                mapinit = True
            Catch ex As Exception

            End Try
        End If
        If (WebGoogleMap.StatusText = "完成" Or InStr(WebGoogleMap.StatusText, "Done") > 0) And googleinit = False Then
            Try
                ' Both maps are resized to webMap's width and height. Here the zoom uses
                ' mapLayerDiff, while webMap's uses mapLayerDiffMap.
                runScript("", "mapResize(" & webMap.Width & "," & webMap.Height & ");" & "ZoomTo(" & MapLayer + mapLayerDiff & ");centermap(" & CenterX & "," & CenterY & ");")
                googleinit = True
            Catch ex As Exception

            End Try
        End If
        ' ResetMap runs on every tick, even before either map is ready.
        ResetMap()
        ' The timer keeps running until both maps are set up, and only then is the cached bmp
        ' shown.
        If mapinit And googleinit Then
            TimerMapInit.Enabled = False
            PictureBox1.Image = bmp
            PictureBox1.Update()
            TransparentPictureBox1.Update()
        End If
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens or closes the side panel (Panel2), swaps the arrow icon, and relays out the map for
    ''' the new size.
    ''' </summary>
    Private Sub btnHideShow_Click(sender As Object, e As EventArgs) Handles btnHideShow.Click
        IsProcessing()
        DrawPointDone = False
        ' Lets the busy state from IsProcessing and the cleared flag show before the slower layout
        ' change.
        System.Windows.Forms.Application.DoEvents()
        lblGPSTimeInfo.Visible = False
        If SplitContainer1.Panel2Collapsed Then
            btnHideShow.Image = My.Resources.right
            SplitContainer1.Panel2Collapsed = False
        Else
            btnHideShow.Image = My.Resources.left
            SplitContainer1.Panel2Collapsed = True
        End If
        MapResize()
    End Sub

    ''' <summary>
    ''' Sets the playback mode and slider range from the radio button, and updates the speed label
    ''' to match.
    ''' </summary>
    Private Sub setPlayByTimeType()
        If rdoPlayByTime.Checked Then
            RunMode = "Time"
            TrackSpeed.Maximum = 11
            lblTrackSpeed.Text = getTrackSpeedByTime() & " 倍速"
        Else
            RunMode = "Point"
            TrackSpeed.Maximum = 20
            ' Point mode turns the slider into seconds per point, with higher values being faster.
            ' Example: with RunTimerInteral 100, Value 20 gives (21 - 20) * 100 / 1000 = 0.1 s per
            ' point, and Value 1 gives 2 s.
            lblTrackSpeed.Text = ((TrackSpeed.Maximum + 1 - TrackSpeed.Value) * RunTimerInteral) / 1000 & " 秒/點"
        End If
    End Sub

    ''' <summary>
    ''' Applies the track bar's zoom level when the drag ends. Unlike the zoom-out button, it does
    ''' not rescale the selection box.
    ''' </summary>
    Private Sub TrackBarZoom_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBarZoom.MouseUp

        lblGPSTimeInfo.Visible = False
        DrawPointDone = False
        chkTrackBarZoomValue()
        Try
            runScript("ZoomTo(" & TrackBarZoom.Value + mapLayerDiffMap & ");", "ZoomTo(" & TrackBarZoom.Value + mapLayerDiff & ");")
        Catch ex As Exception

        End Try
        MapLayer = TrackBarZoom.Value
        ResetMap()
    End Sub

    ''' <summary>
    ''' Steps back one edit by running the stored undo SQL, then reloads and redraws the track. Any
    ''' error, including an empty reload where DT.Rows(0) fails, ends processing and shows the
    ''' message.
    ''' </summary>
    Private Sub btn_undo_Click(sender As Object, e As EventArgs) Handles btn_undo.Click
        DrawPointDone = False
        Try
            If UndoIndex > 0 Then
                IsProcessing()
                ' Undoing step 1 leaves no earlier step, so undo is disabled and the picture
                ' selection times are cleared.
                If UndoIndex = 1 Then
                    btn_undo.Enabled = False
                    PICSelectStartTime = Nothing
                    PICSelectCenterTime = Nothing
                    PICSelectEndTime = Nothing
                    PICTimeArray = Nothing
                End If
                SelectX = 0
                SelectY = 0
                SelectWidth = 0
                SelectHeight = 0
                btn_redo.Enabled = True
                ' Undo holds the step that UndoIndex points at, so it runs before the index is
                ' decremented. Redo runs Redo(UndoIndex + 1) and then increments. Both arrays
                ' are used from index 1 up to UndoSize.
                UDB_ExecuteSQL(Undo(UndoIndex))
                UndoIndex -= 1
                System.Windows.Forms.Application.DoEvents()
                DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
                DT_Show = DT
                lblStartTime.Text = Format(ToLocalTime(DT.Rows(0).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
                lblEndTime.Text = Format(ToLocalTime(DT.Rows(DT.Rows.Count - 1).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
                ' UndoIndex has already been lowered, so UndoIndex + 1 is the step just undone.
                ' Steps made of several ";"-separated statements hide the three picture markers.
                If InStr(Undo(UndoIndex + 1), ";") > 0 Then
                    pic0.Visible = False
                    pic1.Visible = False
                    pic2.Visible = False
                End If
                frm_main.resetDTFile()
                frm_main.showGPSHistory()
                WebToPicturebox()
                EndProcessing()
            End If
        Catch ex As Exception
            EndProcessing()
            MsgBox(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Repeats the next undone edit. Nothing here checks UndoIndex against UndoSize; redo is
    ''' disabled once the index reaches UndoSize.
    ''' </summary>
    Private Sub btn_redo_Click(sender As Object, e As EventArgs) Handles btn_redo.Click
        DrawPointDone = False
        Try
            IsProcessing()
            SelectX = 0
            SelectY = 0
            SelectWidth = 0
            SelectHeight = 0
            btn_undo.Enabled = True
            System.Windows.Forms.Application.DoEvents()
            UDB_ExecuteSQL(Redo(UndoIndex + 1))
            UndoIndex += 1
            If UndoIndex = UndoSize Then btn_redo.Enabled = False
            DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
            DT_Show = DT
            lblStartTime.Text = Format(ToLocalTime(DT.Rows(0).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
            lblEndTime.Text = Format(ToLocalTime(DT.Rows(DT.Rows.Count - 1).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
            ' After the increment, Redo(UndoIndex) is the step just applied, and the same ";" test
            ' as in undo decides whether to hide the markers.
            If InStr(Redo(UndoIndex), ";") > 0 Then
                pic0.Visible = False
                pic1.Visible = False
                pic2.Visible = False
            End If
            frm_main.resetDTFile()
            frm_main.showGPSHistory()
            WebToPicturebox()
            EndProcessing()

        Catch ex As Exception
            EndProcessing()
            MsgBox(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' After a Yes answer, resets every point in GPSTimeQueryString to its org values, clears the
    ''' undo and redo history, and redraws.
    ''' </summary>
    Private Sub btn_restore_Click(sender As Object, e As EventArgs) Handles btn_restore.Click
        DrawPointDone = False
        Dim msgtxt As String = "請問是否要將軌跡資料回復為初始狀態？" & vbNewLine & "所有編輯過的軌跡資料將無法再還原！"
        If MsgBox(msgtxt, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "回復初始狀態") = MsgBoxResult.Yes Then
            Dim t_DT As DataTable
            Dim sqlStr As String

            IsProcessing()

            If PicDelAllUndo <> "" Then
                ' The saved SQL is run as one transaction: inner "BEGIN;" and "COMMIT;" lines are
                ' removed and a single pair wraps the rest. Example:
                ' "BEGIN;\nA\nCOMMIT;\nBEGIN;\nB\nCOMMIT;\n" becomes "BEGIN;\nA\nB\nCOMMIT;\n".
                PicDelAllUndo = "BEGIN;" & vbNewLine & PicDelAllUndo.Replace("BEGIN;" & vbNewLine, "").Replace("COMMIT;" & vbNewLine, "") & "COMMIT;" & vbNewLine
                UDB_ExecuteSQL(PicDelAllUndo)
                PicDelAllUndo = ""
            End If

            '回復X,Y,source,IfModify
            sqlStr = "update GPSData set X=orgX,Y=orgY,source=orgSource,IfModify='' where " & GPSTimeQueryString & ";" & vbNewLine
            UDB_ExecuteSQL(sqlStr)

            If GPSAnalysisID <> 0 Then
                sqlStr = "update GPSAnalysis set PowerStart=orgPowerStart,PowerEnd=orgPowerEnd where ID=" & GPSAnalysisID & " ;" & vbNewLine
                UDB_ExecuteSQL(sqlStr)
            End If

            '刪除source為99的資料
            sqlStr = "Delete from GPSData where source=99 and " & GPSTimeQueryString & ";" & vbNewLine
            UDB_ExecuteSQL(sqlStr)

            ' Rows that carry a filename also have their ImportFileRec entry reset to orgX/orgY.
            ' Apostrophes in filename and PID are doubled so the quoted SQL text stays intact.
            sqlStr = "select * from GPSData where filename <> '' and " & GPSTimeQueryString
            t_DT = UDB_ExecuteSQL(sqlStr)
            For i As Integer = 0 To t_DT.Rows.Count - 1
                System.Windows.Forms.Application.DoEvents()
                UDB_ExecuteSQL("update ImportFileRec set X=" & t_DT.Rows(i).Item("orgX") & ",Y=" & t_DT.Rows(i).Item("orgY") & " where filename='" & Replace(t_DT.Rows(i).Item("filename").ToString(), "'", "''") & "' and PID='" & Replace(t_DT.Rows(i).Item("PID").ToString(), "'", "''") & "'")
            Next
            DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

            ' If the reload is empty, DT.Rows(0) throws here and the GPSHistory update is skipped
            ' without a message.
            Try
                sqlStr = "update GPSHistory set Status=0,StartTime='" & CDate(DT.Rows(0).Item("GPSTime")).ToString("s") & "',EndTime='" & CDate(DT.Rows(DT.Rows.Count - 1).Item("GPSTime")).ToString("s") & "' where GPSID=" & GPSID & ";"
                UDB_ExecuteSQL(sqlStr)
                System.Windows.Forms.Application.DoEvents()
                DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
            Catch ex As Exception

            End Try


            lblStartTime.Text = Format(ToLocalTime(DT.Rows(0).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
            lblEndTime.Text = Format(ToLocalTime(DT.Rows(DT.Rows.Count - 1).Item("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")

            frm_main.showGPSHistory()
            WebToPicturebox()
            btn_undo.Enabled = False
            btn_redo.Enabled = False
            ' The edit history is dropped because the restore cannot itself be undone, as the
            ' prompt warns.
            Undo = Nothing
            Redo = Nothing
            UndoIndex = 0
            IfEdit = True
            pic0.Visible = False
            pic1.Visible = False
            pic2.Visible = False
            UndoString = ""

            PICSelectStartTime = Nothing
            PICSelectCenterTime = Nothing
            PICSelectEndTime = Nothing
            PICTimeArray = Nothing

            frm_main.resetDTFile()
            EndProcessing()
            Me.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Toggles edit mode; the button's Checked state is flipped here by hand. Entering edit mode
    ''' switches the map to "Move". Leaving it returns to "Pan" and clears the selection box, the
    ''' drag rectangle, the picture markers and the picture selection times.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If btnEdit.Checked = False Then
            btnEdit.Image = My.Resources.btnEditNo
            btnEdit.Checked = True
            btn_selectnext.Enabled = True
            btnEditMode.Enabled = True
            btnSelect.Enabled = True
            MapMode = "Move"

            pic_run.Visible = False
            btnEdit.Text = "結束編輯"
            ' Edit mode 4 shows the add-by-time panel right away, pinned to the top.
            If EditMode = 4 Then
                PanelAddPicByTime.Top = 0
                PanelAddPicByTime.Visible = True
            End If


        Else
            btnEdit.Image = My.Resources.btnEdit
            btnEdit.Checked = False
            btn_selectnext.Enabled = False
            btnEditMode.Enabled = False
            btnSelect.Enabled = False
            MapMode = "Pan"

            btnEdit.Text = "編輯軌跡"
            lblGPSTimeInfo.Visible = False
            PanelSelectPIC.Visible = False
            PanelAddPic.Visible = False
            PanelAddPicByTime.Visible = False
            PanelDelPic.Visible = False
            ' The drag rectangle is collapsed to zero size at the origin, so no stale selection
            ' stays drawn.
            TransparentPictureBox2.Left = 0
            TransparentPictureBox2.Top = 0
            TransparentPictureBox2.Width = 0
            TransparentPictureBox2.Height = 0
            SelectX = 0
            SelectY = 0
            SelectWidth = 0
            SelectHeight = 0
            SelectMinX = 0
            SelectMinY = 0
            SelectMaxX = 0
            SelectMaxY = 0
            pic0.Visible = False
            pic1.Visible = False
            pic2.Visible = False

            PICSelectStartTime = Nothing
            PICSelectCenterTime = Nothing
            PICSelectEndTime = Nothing
            PICTimeArray = Nothing

            ResetMap()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the route display: it sets IfDrawLine, swaps the line and normal panels, and redraws
    ''' through WebToPicturebox.
    ''' </summary>
    Private Sub btnDrawLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrawLine.Click
        IsProcessing()
        DrawPointDone = False
        If btnDrawLine.Checked = False Then
            btnDrawLine.Image = My.Resources.closeLine
            btnDrawLine.Checked = True
            IfDrawLine = True
            btnDrawLine.Text = "關閉路線"
            panelLine.Visible = True
            panelLine.BringToFront()
            panelNormal.Visible = False
        Else
            btnDrawLine.Image = My.Resources.openLine
            btnDrawLine.Checked = False
            IfDrawLine = False
            btnDrawLine.Text = "顯示路線"
            panelLine.Visible = False
            panelNormal.Visible = True
            panelNormal.BringToFront()
        End If
        WebToPicturebox()
        EndProcessing()
    End Sub

    ''' <summary>
    ''' Sends the search text to both maps' showAddress. locate is set first so the result can be
    ''' treated as a search.
    ''' </summary>
    Private Sub btnPosit_Click(sender As Object, e As EventArgs) Handles btnPosit.Click
        locate = True
        ' Backslashes are escaped before apostrophes so the text stays one single-quoted script
        ' string. Doing it in the other order would double the backslash added for the quote.
        ' Example: O'Neil becomes O\'Neil.
        Dim searchWord As String = txtSearchWord.Text.Replace("\", "\\").Replace("'", "\'")
        runScript("showAddress('" & searchWord & "');", "showAddress('" & searchWord & "');")
    End Sub

End Class
