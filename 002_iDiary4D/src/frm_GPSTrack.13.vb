' Drives two embedded browser maps and the track picture drawn over them. runScript splits script
' strings on semicolons and runs each statement in webMap or WebGoogleMap. ResetMap then copies
' whichever browser MapComp names into bmp, draws the track points, and hands the image to
' PictureBox1 once mapinit and googleinit are both set. ToolStripButton1 fits the view to every
' GPSData row in the recorded time window. The WebGoogleMap status-text handler waits for the
' page's loadcheck field before the first resize and zoom, and NetworkNotAvailable and
' checkNetworkTimer shut the maps down and bring them back when the network changes.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

#Region "Map Variables"

#End Region

    ''' <summary>
    ''' The map component is chosen first, from the result of checkLocationInTaiwan, so the scripts
    ''' below run against an up-to-date MapComp; MapType 1 forces googlemap whatever the location
    ''' check returned.
    ''' </summary>
    Private Sub runScript(ByVal scriptMapStr As String, ByVal scriptGoogleStr As String)
        Dim i As Integer = 0

        '檢查定位位置
        Dim Intaiwan As Boolean
        Intaiwan = checkLocationInTaiwan(CenterX, CenterY, TrackBarZoom.Value, webMap.Height, webMap.Width, MapComp)

        '是否顯示偵測到的定位座標
        If Intaiwan = True Then
            MapComp = "map"
        Else
            MapComp = "googlemap"
        End If
        If MapType = 1 Then
            MapComp = "googlemap"
        End If

        If My.Computer.Network.IsAvailable Then
            If scriptMapStr <> "" Then
                '執行文字檔的程式
                Dim scriptMapArray() As String = Split(scriptMapStr, ";")
                ' Split leaves an empty element after the trailing semicolon, so the loop stops at
                ' UBound - 1; callers must end every statement with a semicolon. For example,
                ' "ZoomTo(7);centermap(1,2);" splits into three elements and runs the first two.
                For i = LBound(scriptMapArray) To UBound(scriptMapArray) - 1
                    ' A ZoomTo statement is skipped for the local map while the shifted level
                    ' TrackBarZoom.Value + mapLayerDiffMap lies in -4..0; other statements such as
                    ' centermap still run. With a track bar value of 3 and an offset of -5 the
                    ' level is -2, so only the zoom is dropped.
                    If ((TrackBarZoom.Value + mapLayerDiffMap) <= 0 And (TrackBarZoom.Value + mapLayerDiffMap) > -5) And InStr(scriptMapArray(i), "ZoomTo") > 0 Then
                    Else
                        webMap.Document.Window.DomWindow.execscript(scriptMapArray(i))
                    End If
                Next
            End If

            If scriptGoogleStr <> "" Then
                '執行文字檔的程式
                Dim scriptGoogleArray() As String = Split(scriptGoogleStr, ";")
                '執行Google Map的程式
                For i = LBound(scriptGoogleArray) To UBound(scriptGoogleArray) - 1
                    WebGoogleMap.Document.Window.DomWindow.execscript(scriptGoogleArray(i))
                Next
            End If
        Else
            ' With no network, no script is sent to either browser, and the map is swapped for the
            ' unavailable picture.
            NetworkNotAvailable()
        End If
    End Sub

    ''' <summary>
    ''' Stops map interaction and the init timer and starts checkNetworkTimer, which polls until the
    ''' network returns; clearing mapinit and googleinit keeps ResetMap from pushing a picture until
    ''' both maps are initialised again.
    ''' </summary>
    Private Sub NetworkNotAvailable()
        '顯示背景圖片
        PicUnavailable.Left = (panelMap.Width / 2 - PicUnavailable.Width / 2)
        PicUnavailable.Top = (panelMap.Height / 2 - PicUnavailable.Height / 2)

        PicUnavailable.Visible = True

        TransparentPictureBox1.Update()

        TransparentPictureBox1.Enabled = False
        TimerMapInit.Enabled = False
        checkNetworkTimer.Enabled = True
        mapinit = False
        googleinit = False
    End Sub

    Private Sub txtSearchWord_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSearchWord.KeyDown
        If e.KeyCode = Keys.Enter Then
            '執行文字檔的程式
            Dim scriptMapStr, scriptGoogleStr As String
            ' Backslashes are doubled before quotes are escaped, so the text fits inside a
            ' single-quoted script literal; in the reverse order the backslash added before each
            ' quote would itself be doubled. O'Neil becomes O\'Neil.
            Dim searchWord As String = txtSearchWord.Text.Replace("\", "\\").Replace("'", "\'")
            ' The trailing semicolon is required because runScript drops whatever follows the last
            ' one.
            scriptMapStr = "showAddress('" & searchWord & "');"
            scriptGoogleStr = "showAddress('" & searchWord & "');"

            runScript(scriptMapStr, scriptGoogleStr)
        End If
    End Sub

    Private Sub txtSearchWord_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles txtSearchWord.MouseDown
        ' Clears the box on click while it still holds hint text; any typed text that contains
        ' either character is cleared as well.
        If InStr(txtSearchWord.Text, "例") > 0 Or InStr(txtSearchWord.Text, "請") > 0 Then
            txtSearchWord.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears the point selection and the picture-time marks, then fits the map to the whole
    ''' GPSStartTime..GPSEndTime window and reloads DT for it.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0

        PICSelectStartTime = Nothing
        PICSelectCenterTime = Nothing
        PICSelectEndTime = Nothing
        pic2.Visible = False
        DrawPointDone = False

        lblStartTime.Text = Format(CType(GPSStartTime, Date), "yyyy/MM/dd HH:mm:ss")
        lblEndTime.Text = Format(CType(GPSEndTime, Date), "yyyy/MM/dd HH:mm:ss")

        ' Both ends go through ToGMTTime with offset 0 and are formatted with "s"
        ' (yyyy-MM-ddTHH:mm:ss) for the BETWEEN comparison; the text is kept in GPSQueryStr for
        ' other methods to reuse.
        GPSQueryStr = "select * from GPSData where ((GPSTime between '" & ToGMTTime(CType(GPSStartTime, Date), 0).ToString("s") & "' and '" & ToGMTTime(CType(GPSEndTime, Date), 0).ToString("s") & "'))"

        ' Reusing GPSQueryStr with * swapped for aggregates makes the bounds cover exactly the
        ' rows later loaded into DT.
        Dim PointQuery As String = GPSQueryStr.Replace("*", "min(x) as minx, min(y) as miny, max(x) as maxx, max(y) as maxy")
        Dim PointCoor As DataTable = UDB_ExecuteSQL(PointQuery)
        ' Aggregates over an empty window still return one row of nulls, so the null check is what
        ' stops here; the selection has already been cleared, but the zoom and DT stay unchanged.
        If PointCoor.Rows.Count = 0 OrElse IsDBNull(PointCoor.Rows(0)("minx")) Then
            Exit Sub
        End If

        Dim minx, miny, maxx, maxy As Double

        minx = CType(PointCoor.Rows(0)("minx"), Double)
        miny = CType(PointCoor.Rows(0)("miny"), Double)
        maxx = CType(PointCoor.Rows(0)("maxx"), Double)
        maxy = CType(PointCoor.Rows(0)("maxy"), Double)

        ' The centre is the midpoint of the bounds: minx 120.0 and maxx 121.0 give CenterX 120.5.
        CenterX = (maxx + minx) / 2
        CenterY = (maxy + miny) / 2

        OldCenterX = CenterX
        OldCenterY = CenterY

        '設定地圖比例尺
        If MapComp = "map" Then
            ' Takes the first layer, counting down from mapLayerMax, whose extent scaled by the
            ' picture size (width/1024 and height/1024) exceeds both spans; if no layer fits, the
            ' track bar keeps its previous value.
            For i = mapLayerMax To 1 Step -1
                If ((pWidth(i) * TransparentPictureBox1.Width / 1024) > (maxx - minx) And (pWidth(i) * TransparentPictureBox1.Height / 1024) > (maxy - miny)) Then
                    TrackBarZoom.Value = i
                    MapLayer = i

                    Exit For
                End If
            Next
        Else
            For i = mapLayerMax To 1 Step -1
                ' For the Google map the width comes from pGWidth shifted by mapLayerDiff, and the
                ' height span comes from PixelToDegree north of the centre (picture height / 2)
                ' minus south of it (MapHeight / 2).
                If ((pGWidth(i + mapLayerDiff) * TransparentPictureBox1.Width / 1024) > (maxx - minx) And (PixelToDegree(i, CenterY, TransparentPictureBox1.Height / 2, "N") - PixelToDegree(i, CenterY, MapHeight / 2, "S")) > (maxy - miny)) Then
                    TrackBarZoom.Value = i
                    MapLayer = i

                    Exit For
                End If
            Next
        End If

        chkTrackBarZoomValue()

        ' Both range bars are widened to their full totals so the whole window is selected again.
        RangeBar1.RangeMinimum = RangeBar1.TotalMinimum
        RangeBar1.RangeMaximum = RangeBar1.TotalMaximum

        RangeBar2.RangeMinimum = RangeBar2.TotalMinimum
        RangeBar2.RangeMaximum = RangeBar2.TotalMaximum

        ' DT_Show refers to the same DataTable as DT, so changes through either one are seen by
        ' both.
        DT = UDB_ExecuteSQL(GPSQueryStr)
        DT_Show = DT

        Try
            ' One zoom level is shifted by a different offset for each map; a script error is
            ' swallowed so the picture is still refreshed below.
            runScript("ZoomTo(" & TrackBarZoom.Value + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "ZoomTo(" & TrackBarZoom.Value + mapLayerDiff & ");centermap(" & CenterX & "," & CenterY & ");")
        Catch ex As Exception

        End Try

        ' MapLayer is read back from the track bar after chkTrackBarZoomValue and the scripts, so
        ' WebToPicturebox works with the final level.
        MapLayer = TrackBarZoom.Value
        WebToPicturebox()
    End Sub

    ''' <summary>
    ''' The same body handles all three size buttons and reads every Checked state, so whichever
    ''' event fires, the button that ends up checked decides the size. At 2x each side is divided by
    ''' √2 from the 4x size: √(400²/2) ≈ 282.8 becomes 283 and 466/√2 ≈ 329.5 becomes 330, so the
    ''' panel's area doubles. BigSize is True for 2x and 4x.
    ''' </summary>
    Private Sub InfoSize1x_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoSize1x.CheckedChanged
        Dim downdistance As Integer
        If InfoSize1x.Checked Then
            PanelInfo.Width = 200
            PanelInfo.Height = 233
            BigSize = False
        ElseIf InfoSize2x.Checked Then
            PanelInfo.Width = Math.Sqrt((400 * 400) / 2)
            PanelInfo.Height = Math.Sqrt((466 * 466) / 2)
            BigSize = True
        ElseIf InfoSize4x.Checked Then
            PanelInfo.Width = 200 * 2
            PanelInfo.Height = 233 * 2
            BigSize = True
        End If
        downdistance = 0
        ' When the form is maximised, the panel is inset 30 pixels from the right and top edges of
        ' panelMap.
        If Me.WindowState = FormWindowState.Maximized Then
            downdistance = 30
        End If
        PanelInfo.Left = panelMap.Width - PanelInfo.Width - downdistance
        PanelInfo.Top = 0 + downdistance
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Same body as InfoSize1x_CheckedChanged; a change to one body must be copied to the other
    ''' two.
    ''' </summary>
    Private Sub InfoSize2x_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoSize2x.CheckedChanged
        Dim downdistance As Integer
        If InfoSize1x.Checked Then
            PanelInfo.Width = 200
            PanelInfo.Height = 233
            BigSize = False
        ElseIf InfoSize2x.Checked Then
            PanelInfo.Width = Math.Sqrt((400 * 400) / 2)
            PanelInfo.Height = Math.Sqrt((466 * 466) / 2)
            BigSize = True
        ElseIf InfoSize4x.Checked Then
            PanelInfo.Width = 200 * 2
            PanelInfo.Height = 233 * 2
            BigSize = True
        End If
        downdistance = 0
        If Me.WindowState = FormWindowState.Maximized Then
            downdistance = 30
        End If
        PanelInfo.Left = panelMap.Width - PanelInfo.Width - downdistance
        PanelInfo.Top = 0 + downdistance
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Same body as InfoSize1x_CheckedChanged; a change to one body must be copied to the other
    ''' two.
    ''' </summary>
    Private Sub InfoSize4x_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoSize4x.CheckedChanged
        Dim downdistance As Integer
        If InfoSize1x.Checked Then
            PanelInfo.Width = 200
            PanelInfo.Height = 233
            BigSize = False
        ElseIf InfoSize2x.Checked Then
            PanelInfo.Width = Math.Sqrt((400 * 400) / 2)
            PanelInfo.Height = Math.Sqrt((466 * 466) / 2)
            BigSize = True
        ElseIf InfoSize4x.Checked Then
            PanelInfo.Width = 200 * 2
            PanelInfo.Height = 233 * 2
            BigSize = True
        End If
        downdistance = 0
        If Me.WindowState = FormWindowState.Maximized Then
            downdistance = 30
        End If
        PanelInfo.Left = panelMap.Width - PanelInfo.Width - downdistance
        PanelInfo.Top = 0 + downdistance
        Application.DoEvents()
    End Sub

    Private Sub ts_AboutPLRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_AboutPLRS.Click
        frm_AboutPLRS.Show(Me)
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, so the form Closing and FormClosing events do not run.
    ''' </summary>
    Private Sub ts_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_End.Click
        End
    End Sub

    Private Sub btnLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogout.Click
        ' Logout runs through frm_main's handler before this form closes.
        frm_main.btnLogout_Click(sender, e)
        Me.Close()
    End Sub

    Private Sub WebGoogleMap_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebGoogleMap.DocumentCompleted
        If WebGoogleMap.Document Is Nothing Then Return

        ' sender is late-bound here; setting the body's scroll attribute to "no" hides the page
        ' scrollbars.
        sender.Document.Body.SetAttribute("scroll", "no")
    End Sub

    Private Sub WebGoogleMap_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebGoogleMap.SizeChanged
        ' Resize and reset run only while the form's size still matches formWidth and formHeight.
        If formWidth = Me.Width And formHeight = Me.Height Then
            MapResize()
            ResetMap()
        End If
    End Sub

    ''' <summary>
    ''' Status-text changes act as load-progress signals; they are ignored while the map is being
    ''' dragged or while MapMode is Run.
    ''' </summary>
    Private Sub WebGoogleMap_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebGoogleMap.StatusTextChanged
        If m_MouseIsDrag Then Exit Sub

        If MapMode = "Run" Then
            Exit Sub
        End If

        If IfProcessing = False Then
            IsProcessing()
        End If

        If My.Computer.Network.IsAvailable Then
            Dim doc As HtmlDocument
            doc = WebGoogleMap.Document
            Try
                ' A pending locate is used once: a non-empty locateX/locateY pair becomes both the
                ' current and the old centre, and locate is then cleared. The attribute strings
                ' are converted to numbers on assignment.
                If doc.All.Item("locateX").GetAttribute("value") <> "" And locate = True Then
                    If doc.All.Item("locateX").GetAttribute("value") <> "" Then
                        OldCenterX = doc.All.Item("locateX").GetAttribute("value")
                        OldCenterY = doc.All.Item("locateY").GetAttribute("value")

                        CenterX = doc.All.Item("locateX").GetAttribute("value")
                        CenterY = doc.All.Item("locateY").GetAttribute("value")
                    End If
                    locate = False
                End If

                ' A non-empty loadcheck value marks the page as ready; the first time this is
                ' seen, the Google map gets a resize, zoom and centre, and googleinit is set so
                ' this happens once.
                If doc IsNot Nothing And doc.All.Item("loadcheck") IsNot Nothing And googleinit = False Then
                    If doc.All.Item("loadcheck").GetAttribute("value") <> "" Then
                        runScript("", "mapResize(" & WebGoogleMap.Width & "," & WebGoogleMap.Height & ");ZoomTo(" & MapLayer + mapLayerDiff & ");centermap(" & CenterX & "," & CenterY & ");")

                        googleinit = True
                        WebToPicturebox()
                    End If
                End If
                ' After that, every status change on a loaded page refreshes the picture, and a
                ' full reset with the end of processing follows only once webMap reports 完成 or
                ' Done.
                If doc IsNot Nothing And doc.All.Item("loadcheck") IsNot Nothing Then
                    If doc.All.Item("loadcheck").GetAttribute("value") <> "" Then

                        WebToPicturebox()

                        If webMap.StatusText = "完成" Or InStr(webMap.StatusText, "Done") > 0 Then
                            ResetMap()
                            EndProcessing()
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clearing DrawPointDone before the redraw makes WebToPicturebox start from an undrawn state.
    ''' </summary>
    Private Sub btnChangeMapComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeMapComp.Click
        IsProcessing()
        DrawPointDone = False
        Application.DoEvents()
        WebToPicturebox()
    End Sub

    ''' <summary>
    ''' Runs only while the network is down; it reloads both pages, re-enables the init timer and
    ''' the picture box, and then stops itself.
    ''' </summary>
    Private Sub checkNetworkTimer_Tick(sender As System.Object, e As System.EventArgs) Handles checkNetworkTimer.Tick
        If My.Computer.Network.IsAvailable Then
            webMap.Navigate(New Uri(mapURL))
            WebGoogleMap.Navigate(New Uri(googlemapURL))
            TimerMapInit.Enabled = True
            TransparentPictureBox1.Enabled = True
            checkNetworkTimer.Enabled = False
            PicUnavailable.Visible = False
        End If
    End Sub

    Private Sub ToolStrip1_MouseHover(sender As Object, e As System.EventArgs) Handles ToolStrip1.MouseHover
    End Sub

    Private Sub TrackBarZoom_MouseHover(sender As Object, e As System.EventArgs) Handles TrackBarZoom.MouseHover
    End Sub

    Private Sub Panel5_MouseHover(sender As Object, e As System.EventArgs) Handles Panel5.MouseHover
    End Sub

    Private Sub frm_GPSTrack_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub

    ''' <summary>
    ''' Timer1 is paused during the reset and restored at the end, so playback ticks do not run in
    ''' the middle of a redraw.
    ''' </summary>
    Private Sub ResetMap()
        Dim UseTimer1 As Boolean = False
        If Timer1.Enabled = True Then
            UseTimer1 = True
            Timer1.Enabled = False
            Application.DoEvents()
        End If

        DrawPointDone = False

        Me.Cursor = Cursors.Default
        IsProcessing()
        Try
            If WebGoogleMap.StatusText = "完成" Or InStr(WebGoogleMap.StatusText, "Done") > 0 Then
                ' The first reset also sends mapResize to the local map, and mapInitResize limits
                ' that to once; later resets only zoom and centre.
                If mapInitResize = False Then
                    runScript("mapResize(" & webMap.Width & "," & webMap.Height & ");ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "ZoomTo(" & MapLayer + mapLayerDiff & ");centermap(" & CenterX & "," & CenterY & ");")

                    mapInitResize = True
                Else
                    runScript("ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "ZoomTo(" & MapLayer + mapLayerDiff & ");centermap(" & CenterX & "," & CenterY & ");")
                End If
            End If
        Catch ex As Exception

        End Try

        OldCenterX = CenterX
        OldCenterY = CenterY

        Try
            ' bmp receives a snapshot of whichever browser MapComp selects; a failure is swallowed
            ' and bmp keeps its previous contents.
            If MapComp = "map" Then
                webMap.Update()
                webMap.DrawToBitmap(bmp, New Rectangle(webMap.Location.X, webMap.Location.Y, webMap.Width, webMap.Height))
            Else
                WebGoogleMap.Update()
                WebGoogleMap.DrawToBitmap(bmp, New Rectangle(WebGoogleMap.Location.X, WebGoogleMap.Location.Y, WebGoogleMap.Width, WebGoogleMap.Height))
            End If
        Catch ex As Exception

        End Try

        Try
            If WebGoogleMap.StatusText = "完成" Or InStr(WebGoogleMap.StatusText, "Done") > 0 Then
                ' DrawPointDone becomes True only when the Google browser reports 完成 or Done; the
                ' status label then shows webMap's own status text.
                If DrawPointDone Then
                    statusTxt.Text = "查看軌跡資料 - " & "完成 "
                End If
                DrawPointDone = True

                statusTxt.Text = "查看軌跡資料 - " & webMap.StatusText
            Else
                DrawPointDone = False
            End If
        Catch ex As Exception

        End Try
        Try
            If WebGoogleMap.StatusText = "完成" Or InStr(WebGoogleMap.StatusText, "Done") > 0 Then
                ' Track points are drawn only when the Google page is done loading, after the
                ' snapshot above.
                DrawPoint()
            End If
        Catch ex As Exception

        End Try

        ' The picture is shown and processing ends only when both maps are initialised; otherwise
        ' bmp is held back.
        If mapinit And googleinit Then
            PictureBox1.Image = bmp

            EndProcessing()
        End If

        If UseTimer1 Then
            UseTimer1 = False
            Timer1.Enabled = True
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' TrackFileShowLimit gives the seconds per photo. While btnPlay is disabled, ShowPICTimer is
    ''' read from it and Timer1 is started. If Timer1 is off while the info panel is visible, the
    ''' interval is set from ShowPICTimer: a value of 5 gives 5000 ms. Unchecking stops the timer
    ''' only while the panel is visible.
    ''' </summary>
    Private Sub chkShowPicTimeLimit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkShowPicTimeLimit.CheckedChanged
        If chkShowPicTimeLimit.Checked Then
            TrackFileShowLimit.Enabled = True
            If btnPlay.Enabled = False Then
                ShowPICTimer = TrackFileShowLimit.Value
                Timer1.Enabled = True
            End If
            If Timer1.Enabled = False And PanelInfo.Visible = True Then
                Timer1.Interval = ShowPICTimer * 1000
                Timer1.Enabled = True
            End If
        Else
            TrackFileShowLimit.Enabled = False
            If Timer1.Enabled = True And PanelInfo.Visible = True Then
                Timer1.Enabled = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' The press point is kept relative to the header, and each move shifts the panel by the
    ''' difference from it, which drags the panel with the mouse.
    ''' </summary>
    Private Sub InfoHeader_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles InfoHeader.MouseDown
        InfoHeaderDown = True
        oldex = e.X
        oldey = e.Y
    End Sub
    Private Sub InfoHeader_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles InfoHeader.MouseMove
        If InfoHeaderDown Then
            Try
                PanelInfo.Top = PanelInfo.Top + e.Y - oldey
                PanelInfo.Left = PanelInfo.Left + e.X - oldex
                Application.DoEvents()
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub InfoHeader_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles InfoHeader.MouseUp
        InfoHeaderDown = False
    End Sub
    ''' <summary>
    ''' The click only calls SelectNextPoint; the selection logic lives there.
    ''' </summary>
    Private Sub btn_selectnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_selectnext.Click
        SelectNextPoint()
    End Sub
End Class
