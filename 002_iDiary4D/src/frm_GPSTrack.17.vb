' Handles the confirm and cancel buttons of the track-selection panel and keeps two pairs of start
' and end date pickers in step. On confirm, the chosen time span is clamped to the track's
' recorded span, a SQL query over GPSData gets the bounding box of the points in that span, the
' map is recentred on the box and the deepest zoom layer that still fits it is chosen, and the box
' is turned into the shared screen rectangle fields SelectX, SelectY, SelectWidth and
' SelectHeight. Depending on EditMode, the in-memory table DT is then filtered either to place
' start and end markers or to find two consecutive points between which pictures can be added.
' Both buttons end with ResetMap so the map redraws from that shared state.
Imports System.Data
Imports System.Data.SQLite
Imports System.Drawing.Bitmap
Imports System.Environment
Imports System.Runtime.InteropServices

Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    '選取軌跡：

    Private Sub btnSelectAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAction.Click
        PanelSelectPIC.Visible = False
        btnSelect.Enabled = True
        SelectPICbyTime = True
        Dim sSQL As String, mPen As Pen, oPICDT As DataTable, stime As Date, etime As Date, minTime As Date, maxTime As Date
        Dim maxX As Double, maxY As Double, minX As Double, minY As Double
        Dim i As Integer

        stime = DTPS1.Value
        etime = DTPE1.Value
        minTime = CDate(lblStartTime.Text)
        maxTime = CDate(lblEndTime.Text)
        ' Clamp the picker times to the recorded span shown in the labels, so a picker set before
        ' the first point starts at the first point's time instead.
        If minTime > stime Then stime = minTime
        If maxTime < etime Then etime = maxTime
        sSQL = ""
        mPen = New Pen(Color.Red, 3)
        ' Type 0 shifts each stored GPSTime by the single local offset and formats it like .NET's
        ' "s" pattern (yyyy-MM-ddTHH:mm:ss), so the BETWEEN compares strings of the same shape.
        If intTimeZoneType = 0 Then
            sSQL = "select min(x) as minx, min(y) as miny, max(x) as maxx, max(y) as maxy, min(GPSTime) as mint, max(GPSTime) as maxt from GPSData where (strftime('%Y-%m-%dT%H:%M:%S',datetime(GPSTime,'" & dblLocalTimeZone & " hours')) between '" & _
                    stime.ToString("s") & "' and '" & etime.ToString("s") & "') "
        Else
            ' Otherwise each row's own timezone column is used: stime minus GPSTime in minutes
            ' must not exceed timezone*60, which means GPSTime plus its offset is at or after
            ' stime.
            sSQL = "select min(x) as minx, min(y) as miny, max(x) as maxx, max(y) as maxy, min(GPSTime) as mint, max(GPSTime) as maxt from GPSData where (julianday('" & stime.ToString("s") & "')*1440-julianday(GPSTime)*1440)  <= timezone*60 "
            sSQL = sSQL & " and (julianday('" & etime.ToString("s") & "')*1440-julianday(GPSTime)*1440) >= timezone*60"
        End If

        oPICDT = UDB_ExecuteSQL(sSQL)
        ' An aggregate query always returns one row; when nothing matches, its MIN values are
        ' NULL, so the IsDBNull test is what detects an empty span.
        If oPICDT.Rows.Count > 0 AndAlso Not IsDBNull(oPICDT.Rows(0).Item("minx")) Then
            CenterX = (oPICDT.Rows(0).Item("maxx") + oPICDT.Rows(0).Item("minx")) / 2
            CenterY = (oPICDT.Rows(0).Item("maxy") + oPICDT.Rows(0).Item("miny")) / 2

            Try
                runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");")
            Catch ex As Exception
            End Try
            OldCenterX = CenterX
            OldCenterY = CenterY
            Application.DoEvents()
            ' The map image is only copied when the browser status reports that loading has
            ' finished.
            If (webMap.StatusText = "完成") Or InStr(webMap.StatusText, "Done") > 0 Then WebToPicturebox()

            EndProcessing()

            minX = CDbl(oPICDT.Rows(0).Item("minx"))
            minY = CDbl(oPICDT.Rows(0).Item("miny"))
            maxX = CDbl(oPICDT.Rows(0).Item("maxx"))
            maxY = CDbl(oPICDT.Rows(0).Item("maxy"))
            If (MapComp = "map") Then
                ' Walk from the deepest layer outward and stop at the first one whose visible
                ' extent covers the box. For example, pWidth(i)=2048 and a 512-pixel-wide box show
                ' 1024 units, enough for a track 900 units wide. If no layer fits, the zoom stays
                ' as it was.
                For i = mapLayerMax To 1 Step -1
                    If (pWidth(i) * TransparentPictureBox1.Width / 1024 > (maxX - minX)) And (pWidth(i) * TransparentPictureBox1.Height / 1024 > (maxY - minY)) Then
                        TrackBarZoom.Value = i
                        Me.MapLayer = i
                        Exit For
                    End If
                Next i
            Else
                For i = mapLayerMax To 1 Step -1
                    ' Here vertical extent is measured with PixelToDegree north and south of
                    ' CenterY over half the box height, because degrees per pixel change with
                    ' latitude.
                    If (pGWidth(i + mapLayerDiff) * TransparentPictureBox1.Width / 1024 > (maxX - minX)) And (PixelToDegree(i, CenterY, TransparentPictureBox1.Height / 2, "N") - PixelToDegree(i, CenterY, TransparentPictureBox1.Height / 2, "S") > (maxY - minY)) Then
                        TrackBarZoom.Value = i
                        Me.MapLayer = i
                        Exit For
                    End If
                Next i
            End If
            chkTrackBarZoomValue()

            If (MapComp = "map") Then
                ' World to screen: the centre less half the icon plus the offset scaled by
                ' 1024/pWidth. With CenterX=1000, minx=900, pWidth=2048, MapWidth=800 and
                ' PIC_Size=16 this gives 392-50=342. Y is subtracted because screen Y grows
                ' downward.
                SelectMinX = (MapWidth / 2 - PIC_Size / 2) + (oPICDT.Rows(0).Item("minx") - CenterX) * 1024 / pWidth(MapLayer)
                SelectMinY = (MapHeight / 2 - PIC_Size / 2) - (oPICDT.Rows(0).Item("miny") - CenterY) * 1024 / pWidth(MapLayer)
            Else
                SelectMinX = (MapWidth / 2 - PIC_Size / 2) + (oPICDT.Rows(0).Item("minx") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                ' DegreeToPixel is given a positive distance plus a direction, so the sign of the
                ' offset picks "N" or "S".
                If (oPICDT.Rows(0).Item("miny") - CenterY >= 0) Then
                    SelectMinY = (MapHeight / 2 - PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, oPICDT.Rows(0).Item("miny") - CenterY, "N")
                Else
                    SelectMinY = (MapHeight / 2 - PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - oPICDT.Rows(0).Item("miny"), "S")
                End If
            End If
            If (MapComp = "map") Then
                SelectMaxX = (MapWidth / 2 - PIC_Size / 2) + (oPICDT.Rows(0).Item("maxx") - CenterX) * 1024 / pWidth(MapLayer)
                SelectMaxY = (MapHeight / 2 - PIC_Size / 2) - (oPICDT.Rows(0).Item("maxy") - CenterY) * 1024 / pWidth(MapLayer)
            Else
                SelectMaxX = (MapWidth / 2 - PIC_Size / 2) + (oPICDT.Rows(0).Item("maxx") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                If (oPICDT.Rows(0).Item("maxy") - CenterY >= 0) Then
                    SelectMaxY = (MapHeight / 2 - PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, oPICDT.Rows(0).Item("maxy") - CenterY, "N")
                Else
                    SelectMaxY = (MapHeight / 2 - PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - oPICDT.Rows(0).Item("maxy"), "S")
                End If
            End If

            ' Normalise the rectangle: the larger latitude gives the smaller screen Y, so the top
            ' is the minimum Y, and PIC_Size is added so the icons at both corners lie inside.
            SelectX = SelectMinX
            SelectY = System.Math.Min(SelectMinY, SelectMaxY)
            SelectWidth = Math.Abs(SelectMaxX - SelectMinX) + PIC_Size
            SelectHeight = Math.Abs(SelectMaxY - SelectMinY) + PIC_Size
            SelectMinY = SelectY
            SelectMaxY = SelectMinY + SelectHeight - PIC_Size

        End If
        ' Convert the local-time bounds back to the zone GPSTime is stored in; in the per-row case
        ' the offset of DT's first row stands for the whole table.
        If (EditMode = 2) Or (EditMode = 3) Then
            If intTimeZoneType = 0 Then
                stime = stime.AddHours(-dblLocalTimeZone)
                etime = etime.AddHours(-dblLocalTimeZone)
            Else
                stime = stime.AddHours(-DT.Rows(0).Item("TimeZone"))
                etime = etime.AddHours(-DT.Rows(0).Item("TimeZone"))
            End If
            ' Sorting by GPSTime makes DR(0) the first and DR(last) the last point of the span. If
            ' nothing matches, the markers and the PICSelect times are left unchanged.
            Dim DR() As DataRow = DT.Select("GPSTime >= '" & stime & "' and GPSTime <= '" & etime & "'", "GPSTime")
            If DR.Length > 0 Then
            Dim pStartX As Integer, pStartY As Integer, pEndX As Integer, pEndY As Integer
            If (MapComp = "map") Then
                pStartX = (MapWidth / 2 - PIC_Size / 2) + (DR(0).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                pStartY = (MapHeight / 2 - PIC_Size / 2) - (DR(0).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                pEndX = (MapWidth / 2 - PIC_Size / 2) + (DR(DR.Length - 1).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                pEndY = (MapHeight / 2 - PIC_Size / 2) - (DR(DR.Length - 1).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
            Else
                pStartX = (MapWidth / 2 - PIC_Size / 2) + (DR(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                If (DR(0).Item("Y") - CenterY >= 0) Then
                    pStartY = (MapHeight / 2 - PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, DR(0).Item("Y") - CenterY, "N")
                Else
                    pStartY = (MapHeight / 2 - PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - DR(0).Item("Y"), "S")
                End If
                pEndX = (MapWidth / 2 - PIC_Size / 2) + (DR(DR.Length - 1).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                If (DR(DR.Length - 1).Item("Y") - CenterY >= 0) Then
                    pEndY = (MapHeight / 2 - PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, DR(DR.Length - 1).Item("Y") - CenterY, "N")
                Else
                    pEndY = (MapHeight / 2 - PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - DR(DR.Length - 1).Item("Y"), "S")
                End If
            End If
            ' The recorded times are those of actual points, not the picker values.
            PICSelectStartTime = CDate(DR(0).Item("GPSTime"))
            PICSelectEndTime = CDate(DR(DR.Length - 1).Item("GPSTime"))
            If (EditMode = 2) Then
                pic0.Image = My.Resources.POI_Start
                pic0.Width = 15
                pic0.Height = 15
                ' Markers are drawn 15 pixels square and shifted one pixel up and left from the
                ' computed point position.
                pic0.Left = pStartX - 1
                pic0.Top = pStartY - 1
                pic0.Visible = True
                pic0.BringToFront()
                pic1.Image = My.Resources.POI_End
                pic1.Width = 15
                pic1.Height = 15
                pic1.Left = pEndX - 1
                pic1.Top = pEndY - 1
                pic1.Visible = True
                pic1.BringToFront()
            End If
            End If
        End If
        ' Mode 5 needs a selection with a non-zero width and height.
        If ((EditMode = 5) And ((SelectMaxX - SelectMinX <> 0) And (SelectMaxY - SelectMinY <> 0))) Then
            Dim PSY As Double, PNY As Double, PSX As Double, PNX As Double, TPX As Double, TPY As Double
            If (MapComp = "map") Then
                ' Screen to world, the inverse of the mapping above. The ±1 terms widen the box by
                ' one pixel on each side so points lying on the edge are included.
                PNY = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                PSY = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                PSX = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                PNX = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                TPX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
                TPY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
            Else
                PNY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
                PSY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                PSX = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                PNX = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
            End If
            Dim DR() As DataRow = DT.Select("X>=" & PSX & " and X<=" & PNX & " and Y>=" & PSY & " and Y<=" & PNY, "GPSTime")
            ' Exactly two points must fall inside the box.
            If (DR.Length = 2) Then
                stime = DR(0).Item("GPSTime")
                etime = DR(1).Item("GPSTime")
                ' The time query checks that no other point lies between the two, so they are
                ' consecutive in the track.
                Dim DR1() As DataRow = DT.Select("GPSTime>='" & stime & "' and GPSTime<='" & etime & "'", "GPSTime")
                If (DR1.Length = 2) Then
                    ' The gap is in whole seconds. A one-second gap leaves no room for a new point
                    ' and is rejected.
                    Dim dt1 As Int32 = Math.Abs(etime.Subtract(stime).TotalSeconds)
                    If dt1 = 1 Then
                        MsgBox("軌跡點時間間隔太小，無法加入點！", MsgBoxStyle.Exclamation, "發生錯誤")
                    Else
                        PicEditStartTime = stime
                        PicEditEndTime = etime
                        ' Both add inputs are capped at the gap, so two points 60 seconds apart
                        ' allow at most 60.
                        NUDAddPic.Maximum = dt1
                        NUDAddPicBySec.Maximum = dt1
                        PanelAddPic.Top = 0
                        PanelSelectPIC.Visible = False
                        PanelAddPic.Visible = True
                    End If
                Else
                    MsgBox("請選取兩點連續的軌跡點！", MsgBoxStyle.Exclamation, "發生錯誤")
                End If
            Else
                MsgBox("請選取兩點連續的軌跡點！", MsgBoxStyle.Exclamation, "發生錯誤")
            End If
        End If
        mPen.Dispose()
        ResetMap()
    End Sub

    ''' <summary>
    ''' Cancel clears the time-selection flag and zeroes the rectangle before the redraw, so no
    ''' selection is drawn.
    ''' </summary>
    Private Sub btnSelectCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectCancel.Click
        PanelSelectPIC.Visible = False
        btnSelect.Enabled = True
        SelectPICbyTime = False
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0
        ResetMap()
    End Sub

    ''' <summary>
    ''' The two start pickers mirror each other. The echoed assignment sets the same value, so the
    ''' other handler raises no further change and the loop stops after one round. Exceptions, such
    ''' as a value outside a picker's allowed range, are ignored.
    ''' </summary>
    Private Sub DTPS1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTPS1.ValueChanged
        Try
            DTPS2.Value = DTPS1.Value
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the assignment in the opposite direction, with the same one-round echo and ignored
    ''' exceptions.
    ''' </summary>
    Private Sub DTPS2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTPS2.ValueChanged
        Try
            DTPS1.Value = DTPS2.Value
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The end pickers are mirrored the same way as the start pickers.
    ''' </summary>
    Private Sub DTPE1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTPE1.ValueChanged
        Try
            DTPE2.Value = DTPE1.Value
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies back to DTPE1; when the values already match, no further change is raised.
    ''' </summary>
    Private Sub DTPE2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTPE2.ValueChanged
        Try
            DTPE1.Value = DTPE2.Value
        Catch ex As Exception
        End Try
    End Sub


End Class
