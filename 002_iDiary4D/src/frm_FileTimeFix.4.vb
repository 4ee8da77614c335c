' Draws the stored GPS points that fall inside the current map view onto a bitmap, and handles the
' file list, the GPS time list and undoing time changes. When a file is clicked, its stored time
' is loaded from ImportFileRec into the date fields, its position is read from plrs.ini in its
' import folder, the web map marker is placed, and showGPSroute redraws the points around that
' position. CenterX, CenterY, MapLayer and MapComp are shared by zooming, view bounds and pixel
' placement, so they must agree before a redraw. Undo walks FileNameList, FileTimeList and
' FilePathList by one index, writing each time back into JPG EXIF data and into ImportFileRec.
Imports System.Drawing.Drawing2D
Partial Public Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When ZoomToLayer is set, fits centre and zoom to the bounds of the query's non-zero points.
    ''' It then plots every dtTimeLimit point inside the resulting view on bmp2, copies bmp2 onto
    ''' bmp and shows it in PictureBox1.
    ''' </summary>
    Public Sub showGPSroute(ByVal querystr)
        ' bmp2 is replaced before the early exits, so a drag or an empty query leaves a blank bmp2
        ' and the shown picture unchanged.
        bmp2 = New Bitmap(MapWidth, MapHeight)
        If m_MouseIsDrag Then Exit Sub
        If querystr = "" Then Exit Sub
        If ZoomToLayer Then
            RangeBar1.RangeMaximum = RangeBar1.TotalMaximum
            RangeBar2.RangeMaximum = RangeBar2.TotalMaximum
            ' InStr is 1-based, so the head keeps the first "*"; e.g. "select * from t where a=1"
            ' gives "select *" and "from t where a=1".
            Dim subquerystr As String = querystr.Substring(0, InStr(querystr, "*")), tablestr As String = querystr.Substring(InStr(querystr, "*") + 1)

            Dim limitsql As String
            Dim sql1 As String = subquerystr.Replace("*", "min(x) as minx, min(y) as miny, max(x) as maxx, max(y) as maxy")

            ' The zero filter is spliced into an existing where clause, or placed before an order
            ' clause. Otherwise it is appended to the aggregate head alone.
            If InStr(tablestr, "where") > 0 Then
                limitsql = sql1 & " " & tablestr.Replace("where", " where (x<>0 and y<>0) and ")
            Else
                If InStr(tablestr, "order") > 0 Then
                    limitsql = sql1 & " " & tablestr.Replace("order", " where (x<>0 and y<>0) order ")
                Else
                    limitsql = sql1 & "  where  (x<>0 and y<>0)"
                End If
            End If

            Dim tmpDT1 As DataTable
            tmpDT1 = UDB_ExecuteSQL(limitsql)
            Dim MapMinY, MapMinX As Double
            Dim MapMaxY, MapMaxX As Double
            MapMinX = tmpDT1.Rows(0).Item("minx")
            MapMinY = tmpDT1.Rows(0).Item("miny")
            MapMaxX = tmpDT1.Rows(0).Item("maxx")
            MapMaxY = tmpDT1.Rows(0).Item("maxy")
            CenterX = (MapMaxX + MapMinX) / 2
            CenterY = (MapMaxY + MapMinY) / 2

            ' Bounds near both +179 and -179 are taken as a track crossing the 180 meridian. The
            ' west edge is then the smallest positive x and the east edge the largest negative x
            ' plus 360; e.g. 170 and -175 give 170 to 185, centre 177.5.
            If MapMaxX > 179 And MapMinX < -179 Then

                sql1 = limitsql.Replace(", min(y) as miny, max(x) as maxx, max(y) as maxy", "")
                Dim sql2 As String = sql1.Replace("min(x) as minx", "max(x) as maxx")

                tmpDT1 = UDB_ExecuteSQL(sql1 & "and (x > 0)")
                MapMinX = tmpDT1.Rows(0).Item("minx")

                tmpDT1 = UDB_ExecuteSQL(sql2 & "and (x < 0)")
                MapMaxX = tmpDT1.Rows(0).Item("maxx") + 360

                CenterX = (MapMaxX + MapMinX) / 2
                ' A centre past 180 is folded back, so 178 and -170 (east 190, centre 184) become
                ' -176.
                If CenterX > 180 Then CenterX = CenterX - 360
            End If

            OldCenterX = CenterX
            OldCenterY = CenterY

            ' Any language setting forces the Google projection. Every MapComp value other than
            ' "map" takes the Google branches below.
            If Language <> "" Then
                MapComp = "Googlemap"
            End If

            If MapComp = "map" Then
                ' Scans from the closest zoom outward and keeps the first layer whose view, in
                ' degrees, is wider and taller than the point bounds. If no layer fits, the zoom
                ' value is left as it was.
                For i As Integer = mapLayerMax To 1 Step -1
                    If pWidth(i) * TransparentPictureBox1.Width / 1024 > MapMaxX - MapMinX And pWidth(i) * TransparentPictureBox1.Height / 1024 > MapMaxY - MapMinY Then
                        Me.trackBarZoom.Value = i
                        MapLayer = i
                        Exit For
                    End If
                Next

            Else
                For i As Integer = mapLayerMax To 1 Step -1
                    ' Google layers are offset by mapLayerDiff in pGWidth, and the view height is
                    ' measured with PixelToDegree north and south of the centre rather than
                    ' linearly.
                    If pGWidth(i + mapLayerDiff) * TransparentPictureBox1.Width / 1024 > MapMaxX - MapMinX And PixelToDegree(i, CenterY, TransparentPictureBox1.Height / 2, "N") - PixelToDegree(i, CenterY, TransparentPictureBox1.Height / 2, "S") > MapMaxY - MapMinY Then
                        Me.trackBarZoom.Value = i
                        MapLayer = i
                        Exit For
                    End If
                Next
            End If


            Call Me.chkTrackBarZoomValue()

            ' The map source is chosen only after the zoom is fixed, because checkLocationInTaiwan
            ' receives the zoom value.
            If checkLocationInTaiwan(CenterX, CenterY, trackBarZoom.Value, WebMap.Height, WebMap.Width, MapComp) And Not MapType = 1 Then
                MapComp = "map"
            Else
                MapComp = "googlemap"
            End If

            Application.DoEvents()
        End If


        Dim img As Image
        img = My.Resources.POI_Green
        Dim g As Graphics = Graphics.FromImage(bmp2)

        Dim PicX, PicY As Integer
        oldx = 0
        oldy = 0
        Dim MaxEast, MaxWest, MaxNorth, MaxSouth As Double

        ' For "map", degrees per pixel is pWidth(MapLayer)/1024 on both axes; e.g. pWidth 1.024 on
        ' an 800-pixel width puts the edges 0.4 degrees either side of CenterX.
        If MapComp = "map" Then
            MaxNorth = CenterY + MapHeight / 2 * pWidth(MapLayer) / 1024
            MaxSouth = CenterY - MapHeight / 2 * pWidth(MapLayer) / 1024
            MaxWest = CenterX - MapWidth / 2 * pWidth(MapLayer) / 1024
            MaxEast = CenterX + MapWidth / 2 * pWidth(MapLayer) / 1024
        Else
            MaxNorth = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
            MaxSouth = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
            MaxWest = CenterX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
            MaxEast = CenterX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
        End If

        Me.Cursor = Cursors.WaitCursor
        ' Rows come back sorted by GPSTime. This first select is replaced below when the view
        ' spills past ±180.
        Dim DTBK As DataRow() = dtTimeLimit.Select("X>=" & MaxWest & " and X<=" & MaxEast & " and Y>=" & MaxSouth & " and Y<=" & MaxNorth & "", "GPSTime")

        If MaxWest < -180 And MaxEast > 180 Then
            DTBK = dtTimeLimit.Select("X>=" & MaxWest & " and X<=" & MaxEast & " and Y>=" & MaxSouth & " and Y<=" & MaxNorth & " and (X<>0 and Y<>0)", "GPSTime")
        ElseIf MaxWest < -180 Then
            ' A west edge past -180 is wrapped into a second range; e.g. west -185 also selects X
            ' from 175 to 180.
            DTBK = dtTimeLimit.Select("(X>=" & -180 & " and X<=" & MaxEast & "or X>=" & MaxWest + 360 & " and X<=" & 180 & ") and Y>=" & MaxSouth & " and Y<=" & MaxNorth & " and (X<>0 and Y<>0)", "GPSTime")
        ElseIf MaxEast > 180 Then
            DTBK = dtTimeLimit.Select("(X>=" & MaxWest & " and X<=" & 180 & "or X>=" & -180 & " and X<=" & -180 + (MaxEast - 180) & ") and Y>=" & MaxSouth & " and Y<=" & MaxNorth & " and (X<>0 and Y<>0)", "GPSTime")
        End If

        For J = 0 To DTBK.Length - 1
            ' Points from the wrapped range are shifted by 360 into the view's own range so the
            ' pixel formula stays linear. The shifted value is written back into the dtTimeLimit
            ' row.
            If DTBK(J).Item("X") > MaxEast Then DTBK(J).Item("X") = DTBK(J).Item("X") - 360
            If DTBK(J).Item("X") < MaxWest Then DTBK(J).Item("X") = DTBK(J).Item("X") + 360

            If MapComp = "map" Then
                ' Offsets are measured from the view centre and the icon is centred on the point;
                ' e.g. width 800, PIC_Size 16, 0.1 degrees east at 1000 pixels per degree gives
                ' 400-8+100 = 492.
                PicX = MapWidth / 2 - PIC_Size / 2 + (DTBK(J).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                PicY = MapHeight / 2 - PIC_Size / 2 - (DTBK(J).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
            Else
                PicX = MapWidth / 2 - PIC_Size / 2 + (DTBK(J).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                ' Google latitude is converted by DegreeToPixel on the point's side of the centre,
                ' since pixels per degree differ north and south.
                If (DTBK(J).Item("Y") - CenterY) >= 0 Then
                    PicY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, DTBK(J).Item("Y") - CenterY, "N")
                Else
                    PicY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - DTBK(J).Item("Y"), "S")
                End If
            End If


            ' The DBNull test must come first, because comparing DBNull to "" would throw. Points
            ' with no file get the green icon and points with a file the black one.
            If DTBK(J).Item("FileName") Is DBNull.Value Then
                img = My.Resources.POI_Green
            ElseIf DTBK(J).Item("FileName") = "" Then
                img = My.Resources.POI_Green
            Else
                img = My.Resources.POI_Black
            End If
            g.DrawImage(img, PicX, PicY)

        Next
        Me.Cursor = Cursors.Default
        g = Graphics.FromImage(bmp)
        g.DrawImage(bmp2, 0, 0)
        PictureBox1.Image = bmp
    End Sub

    Private Sub filelist_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles filelist.GotFocus
        ContextMenuStrip3.Enabled = False
    End Sub

    Private Sub filelist_ItemMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles filelist.ItemMouseHover
        ' The Name holds the full path; only a lower-case ".jpg" ending reads JPG info, and every
        ' other file is read as AVI.
        If Microsoft.VisualBasic.Right(e.Item.Name, 4) = ".jpg" Then
            e.Item.ToolTipText = ReadJpgInfo(e.Item.Name)
        Else
            e.Item.ToolTipText = ReadAviInfo(e.Item.Name)
        End If


    End Sub

    Private Sub filelist_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles filelist.LostFocus
    End Sub

    ''' <summary>
    ''' Loads the clicked file's stored time into the label and both date pickers, then places the
    ''' marker and redraws the route from its plrs.ini position.
    ''' </summary>
    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles filelist.MouseClick
        Try
            Me.PicFile.BackgroundImage = Nothing
            If Me.filelist.SelectedItems.Count > 0 Then
                Dim filename = Me.filelist.SelectedItems(0).Text
                Dim PID = Me.filelist.SelectedItems(0).Name
                ' The PID is the name of the file's parent folder; e.g. "C:\data\P12\a.jpg" gives
                ' "C:\data\P12", then "P12".
                PID = Microsoft.VisualBasic.Left(PID, PID.LastIndexOf("\"c))
                PID = PID.Substring(PID.LastIndexOf("\"c) + 1)

                Me.sql1 = "select * from ImportFileRec where PID='" & PID.Replace("'", "''") & "' and Filename='" & filename.Replace("'", "''") & "'"
                Me.dtFileList = UDB_ExecuteSQL(Me.sql1)
                ' An empty result makes Rows(0) throw, which lands in the outer Catch with nothing
                ' updated.
                FileTime = Format(CDate(Me.dtFileList.Rows(0).Item("FileTime")), "yyyy/MM/dd HH:mm:ss")
                Me.lblFileTime.Text = FileTime
                Me.txtSDate.Value = CDate(FileTime)
                Me.origFileTime.Value = CDate(FileTime)
                Me.setFixedTime()

                ' The position step has its own Catch, so a missing INI file or map error leaves
                ' the time fields already filled.
                Try
                    Dim unzipPath As String = Me.FolderPath & "\" & PID
                    Dim plrsfile As String = unzipPath & "\plrs.ini"
                    ' plrs.ini uses the file name as the section, with lng and lat keys.
                    Dim lng = GetINIKey(filename, "lng", "", plrsfile)
                    Dim lat = GetINIKey(filename, "lat", "", plrsfile)

                    If lng <> "" And lat <> "" Then
                        Me.showMarkLocation(lng, lat)
                        lblGPSTimeInfo.AutoSize = True
                        lblGPSTimeInfo.Top = Me.panelMap.Height / 2 - lblGPSTimeInfo.Height / 2
                        ' The label sits 14 pixels right of the panel centre, where the marker is
                        ' shown.
                        lblGPSTimeInfo.Left = Me.panelMap.Width / 2 + 14
                        lblGPSTimeInfo.Text = filename
                        lblGPSTimeInfo.Visible = True
                        ' The route is redrawn only when a query is stored. The clicked position
                        ' becomes the centre and the restore point in OldCenterX and OldCenterY.
                        If Me.DrawPointSQL <> "" Then

                            Me.CenterX = lng
                            Me.CenterY = lat
                            Me.OldCenterX = Me.CenterX
                            Me.OldCenterY = Me.CenterY

                            If checkLocationInTaiwan(Me.CenterX, Me.CenterY, trackBarZoom.Value, WebMap.Height, WebMap.Width, Me.MapComp) Then
                                MapComp = "map"
                            Else
                                MapComp = "googlemap"
                            End If


                            Me.showGPSroute(Me.DrawPointSQL)
                        End If
                        Me.TimerMapUpdateCount = 4
                        Me.TimerMapUpdate.Enabled = True
                    End If


                Catch ex As Exception
                    Dim errst As String = ex.StackTrace + vbCrLf
                    Dim msgstr As String = ex.Message
                    Dim errnum As String = "FileTimeFix_010"
                    collectErr(errst, msgstr, errnum)
                End Try

            End If
        Catch ex As Exception
            Dim errst As String = ex.StackTrace + vbCrLf
            Dim msgstr As String = ex.Message
            Dim errnum As String = "FileTimeFix_011"
            collectErr(errst, msgstr, errnum)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the marker position to the web map in two forms: a Point built from lng,lat and a
    ''' quoted "lat,lng" string. Which form runScript uses is decided there. Empty coordinates clear
    ''' the marker, and nothing is sent until mapinit is set.
    ''' </summary>
    Private Sub showMarkLocation(ByVal lng As String, ByVal lat As String)
        Dim scrcmd As String
        Dim datastr As String
        If lng <> "" And lat <> "" And mapinit Then

            datastr = "new Point(" & lng & "," & lat & ")"
            scrcmd = "setMarkPos(" & datastr & ");"
            datastr = "setMarkPos('" & lat & "," & lng & "');"

            If mapinit Then runScript(scrcmd, datastr, False)
        Else
            If mapinit Then runScript("setMarkPos();", "setMarkPos();", False)
        End If

        ' NoConnection is cleared on every call, whether or not a script ran.
        NoConnection = False
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        SplitContainer2.Panel2Collapsed = False
    End Sub

    ''' <summary>
    ''' The item Text is a date and the Name is two values split at the first comma; e.g.
    ''' "25.03,121.56" puts "25.03" in lat and "121.56" in lng.
    ''' </summary>
    Private Sub lstGPSTime_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim gpstime = CDate(Me.lstGPSTime.SelectedItems(0).Text)
            Dim GPSTimeValue = Me.lstGPSTime.SelectedItems(0).Name
            Dim lng As String
            Dim lat As String
            Me.txtSDate.Value = gpstime
            lat = Microsoft.VisualBasic.Left(GPSTimeValue, InStr(GPSTimeValue, ",") - 1)
            lng = Microsoft.VisualBasic.Right(GPSTimeValue, Len(GPSTimeValue) - InStr(GPSTimeValue, ","))

            Me.lblTrackTime.Text = gpstime.ToString
            ' lat is passed as the first argument, whose parameter is named lng. The time text
            ' becomes the marker's content.
            Me.showMarkLocation(lat, lng, gpstime.ToString)

        Catch ex As Exception
            Dim errst As String = ex.StackTrace + vbCrLf
            Dim msgstr As String = ex.Message
            Dim errnum As String = "FileTimeFix_012"
            collectErr(errst, msgstr, errnum)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the two-argument form, but the content is added as a quoted second script argument.
    ''' NoConnection is not touched.
    ''' </summary>
    Private Sub showMarkLocation(ByVal lng As String, ByVal lat As String, ByVal content As String)
        Dim scrcmd As String
        Dim datastr As String
        If lng <> "" And lat <> "" And mapinit Then

            datastr = "new Point(" & lng & "," & lat & ")"
            scrcmd = "setMarkPos(" & datastr & ",'" & content & "');"
            datastr = "setMarkPos('" & lat & "," & lng & "','" & content & "');"

            If mapinit Then runScript(scrcmd, datastr, False)
        Else
            If mapinit Then runScript("setMarkPos();", "setMarkPos();", False)
        End If
    End Sub

    ''' <summary>
    ''' When the selection becomes empty, which this event also reports, SelectedItems(0) throws and
    ''' the error is logged.
    ''' </summary>
    Private Sub lstGPSTime_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim gpstime = CDate(Me.lstGPSTime.SelectedItems(0).Text)
            Dim GPSTimeValue = Me.lstGPSTime.SelectedItems(0).Name
            Dim lng As String
            Dim lat As String
            Me.txtSDate.Value = gpstime

            lat = Microsoft.VisualBasic.Left(GPSTimeValue, InStr(GPSTimeValue, ",") - 1)
            lng = Microsoft.VisualBasic.Right(GPSTimeValue, Len(GPSTimeValue) - InStr(GPSTimeValue, ","))
            Me.lblTrackTime.Text = gpstime.ToString
            Me.showMarkLocation(lat, lng, gpstime.ToString)

        Catch ex As Exception
            Dim errst As String = ex.StackTrace + vbCrLf
            Dim msgstr As String = ex.Message
            Dim errnum As String = "FileTimeFix_013"
            collectErr(errst, msgstr, errnum)
        End Try
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        SplitContainer2.Panel2Collapsed = True

    End Sub

    ''' <summary>
    ''' Restores each listed file's time after a Yes answer, then refreshes the main form's GPS
    ''' history. The three lists are read by the same index, so they must hold the same number of
    ''' entries.
    ''' </summary>
    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        If MsgBox(My.Resources.String0087, vbYesNo + vbQuestion, My.Resources.String0088) = vbNo Then Exit Sub

        Dim PID As String
        Dim FileName As String
        Dim FilePath As String
        Dim FileTime As DateTime
        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = FileNameList.Length
        ProgressBar1.Value = 0
        For I = 0 To FileNameList.Length - 1
            FileName = FileNameList(I)
            FileTime = FileTimeList(I)
            FilePath = FilePathList(I)
            ' Same parent-folder PID extraction as in the file click.
            PID = Microsoft.VisualBasic.Left(FilePath, FilePath.LastIndexOf("\"c))
            PID = PID.Substring(PID.LastIndexOf("\"c) + 1)

            If Microsoft.VisualBasic.Right(FileName, 4) = ".jpg" Then
                ' Read-only is cleared so exiftool can overwrite the file, and Shell waits with no
                ' time limit before the next file.
                System.IO.File.SetAttributes(FilePath, IO.FileAttributes.Normal)

                ' Written by exiftool, as the restore of the original time does it: under Mono GDI+
                ' cannot open the backslash path and saves the picture without its EXIF data.
                Shell("""" & Application.StartupPath & "\exiftool.exe"" -DateTimeOriginal=""" & Format(FileTime, "yyyy/MM/dd HH:mm:ss") & """ -overWrite_original """ & FilePath & """", AppWinStyle.Hide, True, -1)
                ' Every processed JPG ends read-only, whatever its attributes were before.
                System.IO.File.SetAttributes(FilePath, IO.FileAttributes.ReadOnly)
            End If

            Me.sql1 = "select * from ImportFileRec where Filename='" & FileName.Replace("'", "''") & "' and PID='" & PID.Replace("'", "''") & "'"
            Me.DT1 = UDB_ExecuteSQL(sql1)
            ' The time is stored in sortable "s" form, e.g. 2020-05-01T08:30:00. Files that are
            ' not JPG get only this database update.
            Me.sql1 = "update ImportFileRec set FileTime='" & FileTime.ToString("s") & "' where PID='" & PID.Replace("'", "''") & "'  and filename='" & FileName.Replace("'", "''") & "'"
            Call UDB_ExecuteSQL(sql1)


            ProgressBar1.Value = ProgressBar1.Value + 1
        Next
        ' The history list is refreshed once, after all rows are updated.
        frm_main.ListGPSHistory()

        ProgressBar1.Visible = False
        MsgBox(My.Resources.String0089, MsgBoxStyle.Information, My.Resources.String0011)
    End Sub

End Class
