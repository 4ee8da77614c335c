' Runs the main form's map view. Zooming from the toolbar or the mouse wheel moves CenterX and
' CenterY by the pointer's pixel offset, scaled by the per-layer width tables pWidth or pGWidth,
' before MapLayer changes and ResetMap redraws. DrawRoute repaints the overlay bitmap bmp2 with
' DIY points, file points and track points, and totals the route length.
' createSimplifyGPSDataLayer builds thinned copies of dtTrack for each zoom layer. The rest
' switches panels and toolbars by active tab, sets defaults for a new account and toggles edit
' mode, all through shared form state such as MapComp, MapMode, MapLayer and TrackbarZoom.
Imports System.IO
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Math

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    '外掛GPS工具列======================

    Private Sub ts_zoom_out_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_zoom_out.Click
        If MapComp = "map" Then
            ' Moves the centre to the last clicked pixel (oldex, oldey), scaled by the current
            ' layer's width over 1024; e.g. a box 800 wide with oldex 500 is 100 px right, and
            ' with pWidth 2048 the centre gains 200. Y is subtracted because screen Y grows
            ' downward.
            CenterX = CenterX + (oldex - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024
            CenterY = CenterY - (oldey - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024
        Else
            ' In the non-"map" mode X uses pGWidth shifted by mapLayerDiff, while Y goes through
            ' PixelToDegree, heading "N" above the middle and "S" below.
            CenterX = CenterX + (oldex - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
            If oldey < MapHeight / 2 Then
                CenterY = PixelToDegree(MapLayer, CenterY, (TransparentPictureBox1.Height / 2) - oldey, "N")
            Else
                CenterY = PixelToDegree(MapLayer, CenterY, oldey - (TransparentPictureBox1.Height / 2), "S")
            End If
        End If
        ' Steps one layer out, clamped at the trackbar minimum; the centre was moved first because
        ' that scaling must use the old MapLayer.
        MapLayer = Max(TrackbarZoom.Value - 1, TrackbarZoom.Minimum)
        Application.DoEvents()
        ResetMap()
        TrackbarZoom.Value = MapLayer

    End Sub

    ''' <summary>
    ''' Layer 19 is the full dtTrack, and each layer from 18 down to 1 is thinned from the layer
    ''' above. Rows that have both FileName and PID are always kept. Other rows are snapped to a
    ''' grid whose cell is the layer width / 1024 * 2, and only the first row per cell survives.
    ''' Clone copies the columns only, so each layer starts empty.
    ''' </summary>
    Private Sub createSimplifyGPSDataLayer()
        Dim mindirow As DataRow()
        Dim i, layer_id, row_id, fx, fy, powerIdx As Integer

        Dim powerX As String
        Dim all_exist() As String
        Dim pwX As Integer = 2

        ReDim all_exist(20000)
        simplifyGPSDataLayer(19) = dtTrack


        For layer_id = 18 To 1 Step -1
            simplifyGPSDataLayer(layer_id) = simplifyGPSDataLayer(layer_id + 1).Clone

            mindirow = simplifyGPSDataLayer(layer_id + 1).Select()

            powerX = ","
            row_id = 0
            ' Resetting the bucket table makes the deduplication run per layer, not across layers.
            ReDim all_exist(20000)

            For i = 0 To mindirow.Length - 1
                If Not mindirow(i)("FileName") Is DBNull.Value And Not mindirow(i)("PID") Is DBNull.Value Then
                    simplifyGPSDataLayer(layer_id).Rows.Add(mindirow(i).ItemArray)
                Else
                    If MapComp = "map" Then
                        ' fx and fy are Integers, so the quotient is rounded into a cell index;
                        ' e.g. pWidth 2048 gives a cell of 4, and X 1001 gives 250.25, stored as
                        ' 250.
                        fx = mindirow(i)("X") / (pWidth(layer_id) / 1024 * pwX)
                        fy = mindirow(i)("Y") / (pWidth(layer_id) / 1024 * pwX)
                    Else
                        fx = mindirow(i)("X") / (pGWidth(layer_id) / 1024 * pwX)
                        fy = mindirow(i)("Y") / (pGWidth(layer_id) / 1024 * pwX)
                    End If
                    ' Buckets cells by the last four characters of fx; e.g. fx 123456 gives
                    ' "3456", so index 13456, and fx -25 gives 9975, which keeps every index
                    ' inside the 20000-slot array.
                    powerIdx = 10000 + CInt(Microsoft.VisualBasic.Right(fx.ToString, 4))


                    ' Each bucket holds ",fx_fy," entries, and the surrounding commas keep "1_2"
                    ' from matching inside "11_2". InStr returning 0 means the cell is still
                    ' unused.
                    If InStr(all_exist(powerIdx), "," & fx & "_" & fy & ",") = 0 Then
                        simplifyGPSDataLayer(layer_id).Rows.Add(mindirow(i).ItemArray)
                        all_exist(powerIdx) = all_exist(powerIdx) & "," & fx & "_" & fy & ","
                    End If
                End If

            Next i
        Next

    End Sub


    ''' <summary>
    ''' Tabs "0" and "2" restore each GPS panel's visibility from its Tag, so the Tag must hold a
    ''' string CBool accepts; every other tab hides them. Tab "1" disables and unchecks the GPS
    ''' buttons.
    ''' </summary>
    Private Sub SetMapPanel()

        If activetab = "2" Or activetab = "0" Then
            PanelGPS_Section.Visible = CBool(PanelGPS_Section.Tag)
            PanelGPS_Play.Visible = CBool(PanelGPS_Play.Tag)
            ToolStripGPS.Visible = CBool(ToolStripGPS.Tag)
        Else
            '其他的Tab一率不秀
            PanelGPS_Section.Visible = False
            ToolStripGPS.Visible = False
            PanelGPS_Play.Visible = False
            Label22.Enabled = True



        End If
        If activetab = "1" Then
            PictureBox2.Visible = False
            PictureBox3.Visible = False
            PictureBox4.Visible = False

            btnGPSTool_edit.Enabled = False
            btnGPSTool_Play.Enabled = False
            btnGPSTool_Section.Enabled = False
            btnGPSTool_ALL.Enabled = False

            btnGPSTool_edit.Checked = False
            btnGPSTool_Play.Checked = False
            btnGPSTool_Section.Checked = False
        Else
            PictureBox2.Visible = True
            PictureBox3.Visible = True
            PictureBox4.Visible = True

            btnGPSTool_edit.Enabled = True
            btnGPSTool_Play.Enabled = True
            btnGPSTool_Section.Enabled = True
            btnGPSTool_ALL.Enabled = True

            ' The Checked states mirror the visibility set just above, so this must follow that
            ' block.
            btnGPSTool_edit.Checked = ToolStripGPS.Visible
            btnGPSTool_Play.Checked = PanelGPS_Play.Visible
            btnGPSTool_Section.Checked = PanelGPS_Section.Visible
        End If
        checkSplitBGImg()
        clearGPSInfo()
    End Sub


    ''' <summary>
    ''' Chooses collapsed panels and toggle-button captions from the remembered flags: FilePanel for
    ''' index 2, MapPanel for index 1, MapPanel0 for index 0. Any other index shows both panels and
    ''' hides both buttons, then MapResize lays out the map.
    ''' </summary>
    Private Sub SetShowPanel()

        If TabDataCtrl.SelectedIndex = 2 Then '影音Tab
            rightPanel.Panel2Collapsed = False
            btnShowFilePanel.Checked = FilePanel
            rightPanel.Panel1Collapsed = Not btnShowFilePanel.Checked

            btnShowMapPanel.Visible = False
            btnShowFilePanel.Visible = True
            btnShowFilePanel.Text = IIf(btnShowFilePanel.Checked, My.Resources.String0314, My.Resources.String0315) & My.Resources.String0112
            btnShowFilePanel.ToolTipText = IIf(btnShowFilePanel.Checked, My.Resources.String0314, My.Resources.String0318) & My.Resources.String0320
        ElseIf TabDataCtrl.SelectedIndex = 1 Then 'GPS Tab
            rightPanel.Panel1Collapsed = False
            btnShowMapPanel.Checked = MapPanel
            rightPanel.Panel2Collapsed = Not MapPanel

            btnShowFilePanel.Visible = False
            btnShowMapPanel.Visible = True
            btnShowMapPanel.Text = IIf(MapPanel, My.Resources.String0314, My.Resources.String0315) & My.Resources.String0317
            btnShowMapPanel.ToolTipText = IIf(MapPanel, My.Resources.String0314, My.Resources.String0318) & My.Resources.String0319
        ElseIf TabDataCtrl.SelectedIndex = 0 Then '相簿Tab
            rightPanel.Panel1Collapsed = False
            btnShowMapPanel.Checked = MapPanel0
            rightPanel.Panel2Collapsed = Not MapPanel0

            btnShowFilePanel.Visible = False
            btnShowMapPanel.Visible = True
            btnShowMapPanel.Text = IIf(MapPanel0, My.Resources.String0314, My.Resources.String0315) & My.Resources.String0317
            btnShowMapPanel.ToolTipText = IIf(MapPanel0, My.Resources.String0314, My.Resources.String0318) & My.Resources.String0319
        Else
            rightPanel.Panel1Collapsed = False
            rightPanel.Panel2Collapsed = False
            btnShowMapPanel.Visible = False
            btnShowFilePanel.Visible = False

        End If
        MapResize()

    End Sub

    Public Sub setActiveTab2()
        TrackSelect.Checked = True

        ' PanelChanged is held False while the panels are rearranged and restored to True
        ' afterwards.
        PanelChanged = False
        SetShowPanel()
        SetMapPanel()
        PanelChanged = True

        MapResize()

        ' The history list is built only on the first visit; later visits just refocus it.
        If First_GPS Then
            showGPSHistory()
            First_GPS = False
        Else
            FocusGPSHistory()
            ListViewGPSData.Focus()
        End If
        clickshowTrack = False
        OpenGPSData()

    End Sub


    ''' <summary>
    ''' Puts the form back to first-run defaults, with window size and position, panel flags, focus
    ''' IDs, the time zone and merge settings.
    ''' </summary>
    Public Sub NewAccount_ini()

        TabDataCtrl.SelectedIndex = 0
        activetab = "0"
        btnImage.Checked = True
        btnDetail.Checked = False

        fileList.View = View.LargeIcon

        btnShowMapPanel.Checked = True
        btnShowFilePanel.Checked = True

        FilePanel = False '檔案面板一開始不秀
        MapPanel = False
        MapPanel0 = True  '相簿項一開始秀

        rightPanel.Panel1Collapsed = False
        rightPanel.Panel2Collapsed = False

        btnShowMapPanel.Text = My.Resources.String0324
        btnShowMapPanel.ToolTipText = My.Resources.String0325
        btnShowMapPanel.Visible = True
        btnShowFilePanel.Visible = False
        fileSelectStr = ""


        Me.WindowState = FormWindowState.Normal
        Me.Width = 800
        Me.Height = 600

        DefaultState()

        ts_AudioTimeStart.CheckState = CheckState.Checked
        ts_AudioTimeEnd.CheckState = CheckState.Unchecked

        ' These Tags are the "remembered" visibility SetMapPanel reads back with CBool.
        PanelGPS_Section.Tag = "False"
        PanelGPS_Section.Visible = False
        PanelGPS_Play.Tag = "False"
        PanelGPS_Play.Visible = False

        Label22.Enabled = True

        ToolStripGPS.Tag = "False"
        ToolStripGPS.Visible = False
        checkSplitBGImg()
        APStartX = 10
        APStartY = 10

        SetDesktopLocation(APStartX, APStartY)


        focusDirID = ""
        focusProj = ""
        focusGPSID = ""
        ' The string "-1" converts to index -1, leaving no item selected.
        tsProjOrder.SelectedIndex = "-1"
        intTimeZoneType = 1 '//0:格林時間，1:當地時間
        rdoTimeZoneLocal.Checked = True
        MergeHour = 2
        ts_MergeAuto.Checked = False
        ts_MergeSelect.Checked = True

    End Sub


    Private Sub TreeViewSearch_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeViewSearch.BeforeCheck

    End Sub

    ''' <summary>
    ''' Makes second-level nodes act like radio buttons: only the clicked child stays checked.
    ''' Clicking a top-level node unchecks every child, and deeper levels are not touched.
    ''' </summary>
    Private Sub TreeViewSearch_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewSearch.NodeMouseClick
        Dim node_id As String

        node_id = ""
        node_id = e.Node.Name

        For Each trn As TreeNode In TreeViewSearch.Nodes
            For Each nextNode As TreeNode In trn.Nodes
                If node_id = nextNode.Name Then
                    nextNode.Checked = True
                Else
                    nextNode.Checked = False
                End If
            Next nextNode
        Next trn

    End Sub

    Private Sub TransparentPictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseWheel

        ' While the tile-update timer runs, a wheel turn only stops the timer and sets its count
        ' to 10, and no zoom happens.
        If TimerMapUpdate.Enabled = True Then
            TimerMapUpdateCount = 10
            TimerMapUpdate.Enabled = False
        Else
            Debug.Print(TrackbarZoom.Value.ToString & "    x = " & e.X & "  Width = " & TransparentPictureBox1.Width)

            ' Wheel events within 20 px of the box edge, or past the zoom limits, are ignored.
            If e.X < 20 Or e.X > TransparentPictureBox1.Width - 20 Or e.Y < 20 Or e.Y > TransparentPictureBox1.Height - 20 Then
                Exit Sub
            End If
            If (TrackbarZoom.Value <= TrackbarZoom.Minimum And e.Delta < 0) Or (TrackbarZoom.Value >= TrackbarZoom.Maximum And e.Delta > 0) Then
                Exit Sub
            End If

            ' The new bitmap is assigned before the old one is disposed, so the picture box never
            ' shows a disposed image; this clearing also happens outside Pan mode.
            Dim oldBmp As Image = bmp2
            bmp2 = New Bitmap(MapWidth, MapHeight)
            TransparentPictureBox1.Image = bmp2
            If oldBmp IsNot Nothing Then oldBmp.Dispose()

            If MapMode = "Pan" Then
                If e.Delta > 0 Then
                    TrackbarZoom.Value = TrackbarZoom.Value + 1
                Else
                    TrackbarZoom.Value = TrackbarZoom.Value - 1
                End If
                chkTrackBarZoomValue()

                If MapComp = "map" Then
                    ' Keeps the map point under the cursor fixed: the centre shifts by the pixel
                    ' offset times (old width - new width) / 1024. E.g. an offset of 100 px with
                    ' widths 2048 then 1024 shifts it by 100. MapLayer still holds the old layer
                    ' here.
                    CenterX = CenterX + ((e.X - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) - (e.X - TransparentPictureBox1.Width / 2) * pWidth(TrackbarZoom.Value)) / 1024
                    CenterY = CenterY - ((e.Y - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) - (e.Y - TransparentPictureBox1.Height / 2) * pWidth(TrackbarZoom.Value)) / 1024
                Else
                    CenterX = CenterX + ((e.X - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) - (e.X - TransparentPictureBox1.Width / 2) * pGWidth(TrackbarZoom.Value + mapLayerDiff)) / 1024
                    ' Y first moves the centre to the cursor's latitude at the old layer, then
                    ' adds the offset at the new layer's width to put the cursor point back
                    ' off-centre.
                    If e.Y < MapHeight / 2 Then
                        CenterY = PixelToDegree(MapLayer, CenterY, (TransparentPictureBox1.Height / 2) - e.Y, "N")
                    Else
                        CenterY = PixelToDegree(MapLayer, CenterY, e.Y - (TransparentPictureBox1.Height / 2), "S")
                    End If
                    CenterY = CenterY + ((e.Y - TransparentPictureBox1.Height / 2) * pGWidth(TrackbarZoom.Value + mapLayerDiff)) / 1024

                End If
                MapLayer = TrackbarZoom.Value
                Application.DoEvents()
                ResetMap()

            End If
        End If


    End Sub


    ''' <summary>
    ''' Rebuilds bmp2 from nothing, with DIY points only when a user database is connected and file
    ''' points only when ShowFile is set. Then it totals the distance along dtTimeLimit rows in
    ''' GPSTime order and draws the track when ShowTrack is set. Errors are not raised but passed to
    ''' collectErr with a location code.
    ''' </summary>
    Private Sub DrawRoute()
        If UserID = "" Then
            Exit Sub
        End If

        '步伐=每一步點距的平均值除10000
        '經緯度=X/1024*步伐
        Dim oldBmp As Image = bmp2
        bmp2 = New Bitmap(MapWidth, MapHeight)
        TransparentPictureBox1.Image = bmp2
        If oldBmp IsNot Nothing Then oldBmp.Dispose()

        '先把勾選過的somedata更新起來

        resetDTDiy()
        If Not connUserDB.ConnectionString = "" Then
            DrawDiyPoint(bmp2, MapComp, CenterX, CenterY, MapLayer, MapHeight, MapWidth, SelectX, SelectY, SelectWidth, SelectHeight)
        End If


        If Not DTFile Is Nothing And ShowFile Then
            lblMapInfo.Visible = False
            showGPSPoint(DrawPointSQL)
        End If

        '計算總長
        If Not dtTimeLimit Is Nothing Then
            dtTimeLimit_Update()

            Try
                Dim minrow() As DataRow = dtTimeLimit.Select("", "GPSTime")
                Dim i As Integer
                Dim x0, x1, y0, y1 As Double
                routeDistance = 0
                ' Sums consecutive pairs only, so fewer than two rows leave routeDistance at 0.
                For i = 0 To minrow.Length - 2
                    y0 = minrow(i)("Y")
                    x0 = minrow(i)("X")
                    y1 = minrow(i + 1)("Y")
                    x1 = minrow(i + 1)("X")
                    routeDistance = routeDistance + GetDistance(y0, x0, y1, x1)
                Next
                ' E.g. a total of 5 over 100 points gives 5 / 100 * 1000 / 10000 = 0.005.
                avgPointSpan = routeDistance / minrow.Length * 1000 / 10000
            Catch ex As Exception
                Dim mytrace As String = ex.StackTrace + vbNewLine
                Dim myMessage As String = ex.Message

                Dim ErrMsg As String = "main_908"
                collectErr(mytrace, myMessage, ErrMsg)
            End Try

        End If

        If Not dtTrack Is Nothing And ShowTrack Then


            Try
                DrawGPSPoint()
            Catch ex As Exception
                Dim mytrace As String = ex.StackTrace + vbNewLine
                Dim myMessage As String = ex.Message

                Dim ErrMsg As String = "main_100"
                collectErr(mytrace, myMessage, ErrMsg)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' The timer stops itself on each tick and re-arms only while the count is below 15, fetching
    ''' map imagery each time. From 0 that is 15 fetches, and a start of 10 (set by the wheel)
    ''' leaves 5. After the count passes 10 it also pumps pending messages.
    ''' </summary>
    Private Sub TimerMapUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMapUpdate.Tick
        TimerMapUpdate.Enabled = False

        If TimerMapUpdateCount < 15 Then
            TimerMapUpdate.Enabled = True
            WebToPicturebox()
            TimerMapUpdateCount = TimerMapUpdateCount + 1
            If TimerMapUpdateCount > 10 Then
                Application.DoEvents()
            End If
        End If

    End Sub

    Private Sub btnCloseSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseSelect.Click
        CloseDIYSelect()
    End Sub

    ''' <summary>
    ''' Acts only when multi-point selection is on: it turns that off, restores the POI button's
    ''' look and returns to Pan mode.
    ''' </summary>
    Private Sub CloseDIYSelect() '關閉選擇多點
        If btnDiyEditBySelect.Checked = True Then
            btnDiyEditBySelect.Checked = False
            btnEditDIYPOI.Image = My.Resources.POI_Green
            btnEditDIYPOI.Text = My.Resources.String0269
            MapMode = "Pan"
        End If

    End Sub

    ''' <summary>
    ''' The selection rectangle is cleared on both paths. Leaving edit mode returns to Pan, zeroes
    ''' TransparentPictureBox2's bounds and the selection limits, drops the picked times and
    ''' redraws. Entering it takes EditMode from the first checked editmode option (unchanged if
    ''' none is checked) and switches to Move; mode 4 also brings up the add-by-time panel.
    ''' </summary>
    Private Sub btnEditClick()
        SelectX = 0 : SelectY = 0 : SelectWidth = 0 : SelectHeight = 0

        If Not btnEdit.Checked Then
            btnEdit.Image = My.Resources.btnEdit
            btnEditMode.Enabled = False
            btnEdit.ToolTipText = My.Resources.String0456
            MapMode = "Pan"
            btnEdit.Text = My.Resources.String0176
            lblGPSTimeInfo.Visible = False

            PanelAddPic.Visible = False
            PanelAddPicByTime.Visible = False
            PanelDelPic.Visible = False
            '設定範圍為0，目的在重新設定
            TransparentPictureBox2.Left = 0
            TransparentPictureBox2.Top = 0
            TransparentPictureBox2.Width = 0
            TransparentPictureBox2.Height = 0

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

            SelectedCount = 0
            SelectedFile = 0

            ResetMap()

        Else
            'GPS狀態
            If editmode_1.Checked Then
                EditMode = 1
            ElseIf editmode_2.Checked Then
                EditMode = 2
            ElseIf editmode_3.Checked Then
                EditMode = 3
            ElseIf editmode_4.Checked Then
                EditMode = 4
            ElseIf editmode_5.Checked Then
                EditMode = 5
            ElseIf editmode_6.Checked Then
                EditMode = 6
            ElseIf editmode_7.Checked Then
                EditMode = 7
            End If


            btnEdit.Image = My.Resources.btnEditNo
            btnEdit.Checked = True
            btnEditMode.Enabled = True
            MapMode = "Move"
            TPIC0.Visible = False
            btnEdit.Text = My.Resources.String0295
            btnEdit.ToolTipText = My.Resources.String0457
            If EditMode = 4 Then
                PanelAddPicByTime.Top = 0
                PanelAddPicByTime.Visible = True
                PanelAddPicByTime.BringToFront()
            End If
        End If
    End Sub



End Class
