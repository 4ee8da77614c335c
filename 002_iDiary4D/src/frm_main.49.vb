Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "Map"
    ''' <summary>
    ''' Picks the map page for the current view (the local map inside Taiwan, the Google page
    ''' elsewhere or with MapType 1), shows it and runs the scripts through runScript_doc. The first
    ''' string goes to WebMap and the second to WebGoogleMap.
    ''' </summary>
    Private Sub runScript(ByVal scriptMapStr As String, ByVal scriptGoogleStr As String, Optional ByVal isDrawRoute As Boolean = True)
        If checkLocationInTaiwan(CenterX, CenterY, TrackbarZoom.Value, WebMap.Height, WebMap.Width, MapComp) = True And MapType <> 1 Then
            MapComp = "map"
        Else
            MapComp = "googlemap"
        End If
        changeMapShow()
        runScript_doc(scriptMapStr, scriptGoogleStr, isDrawRoute)
    End Sub

    ''' <summary>
    ''' Runs the scripts in the two map pages as they are loaded, without choosing the page. Every
    ''' command ends with ";", so the empty piece after the last one is skipped. ZoomTo is not sent
    ''' to the local map while the zoom plus mapLayerDiffMap lies between -4 and 0. With
    ''' isDrawRoute the overlay is drawn again.
    ''' </summary>
    Private Sub runScript_doc(ByVal scriptMapStr As String, ByVal scriptGoogleStr As String, ByVal isDrawRoute As Boolean)
        If Not My.Computer.Network.IsAvailable Then
            NetworkNotAvailable()
            Exit Sub
        End If
        For Each script As String In Split(scriptMapStr, ";")
            If script.Trim = "" Then Continue For
            If (TrackbarZoom.Value + mapLayerDiffMap <= 0 And TrackbarZoom.Value + mapLayerDiffMap > -5) And InStr(script, "ZoomTo") > 0 Then Continue For
            ' A failing script is skipped so the rest still run.
            Try
                WebMap.Document.Window.DomWindow.execscript(script)
            Catch ex As Exception
            End Try
        Next
        For Each script As String In Split(scriptGoogleStr, ";")
            If script.Trim = "" Then Continue For
            Try
                WebGoogleMap.Document.Window.DomWindow.execscript(script)
            Catch ex As Exception
            End Try
        Next
        If isDrawRoute Then DrawRoute()
    End Sub

    ''' <summary>
    ''' Searches the place typed in txtSearchWord on both map pages. The backslash is escaped before
    ''' the quote, so O'Neil becomes O\'Neil inside the script argument.
    ''' </summary>
    Private Sub GetMap()
        Dim searchWord As String = txtSearchWord.Text.Replace("\", "\\").Replace("'", "\'")
        locate = True
        runScript("showAddress('" & searchWord & "');", "showAddress('" & searchWord & "');", True)
    End Sub

    ''' <summary>
    ''' Gives the map edges in degrees for the current centre, zoom and map page.
    ''' </summary>
    Private Sub getMapBounds(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double)
        If MapComp = "map" Then
            ymax = CenterY + MapHeight / 2 * pWidth(MapLayer) / 1024
            ymin = CenterY - MapHeight / 2 * pWidth(MapLayer) / 1024
            xmin = CenterX - MapWidth / 2 * pWidth(MapLayer) / 1024
            xmax = CenterX + MapWidth / 2 * pWidth(MapLayer) / 1024
        Else
            ymax = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
            ymin = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
            xmin = CenterX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
            xmax = CenterX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
        End If
    End Sub

    ''' <summary>
    ''' Draws the files of DTFile that lie in the view onto the overlay, loading DTFile with sql
    ''' first when it is not loaded.
    ''' </summary>
    Private Sub showGPSPoint(ByVal sql As String)
        Dim xmin, xmax, ymin, ymax As Double
        If DTFile Is Nothing Then
            If sql = "" Then Exit Sub
            DTFile = UDB_ExecuteSQL(sql)
        End If
        getMapBounds(xmin, xmax, ymin, ymax)
        Dim rows() As DataRow = DTFile.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax)
        FileCount = 0
        drawGPSPointImage(rows, xmin, xmax, 0, 0, Graphics.FromImage(bmp2), DTPS1.Value, DTPE1.Value, My.Resources.POI_Green)
        TransparentPictureBox1.Image = bmp2
    End Sub

    ''' <summary>
    ''' Draws the shown section of the track (dtTimeLimit, else dtTrack) onto the overlay, as
    ''' frm_GPSTrack.DrawPoint does: with IfDrawLine the route line and the points that carry a
    ''' file or a flag, otherwise every point, edited ones in yellow. The start and end get their
    ''' markers, and the counts go to lblMapInfo.
    ''' </summary>
    Private Sub DrawGPSPoint()
        Dim xmin, xmax, ymin, ymax As Double
        Dim track As DataTable = IIf(dtTimeLimit Is Nothing, dtTrack, dtTimeLimit)
        If m_MouseIsDrag Then Exit Sub
        Dim all() As DataRow = track.Select("not X is null", "GPSTime")
        If all.Length = 0 Then Exit Sub
        getMapBounds(xmin, xmax, ymin, ymax)
        Dim g As Graphics = Graphics.FromImage(bmp2)
        Dim inView As String = "X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax
        ' With a time selection the pickers hold local time, so the offset is taken off again.
        Dim time1 As Date = DTPS1.Value
        Dim time2 As Date = DTPE1.Value
        If SelectPICbyTime Then
            If intTimeZoneType = TimeZoneType.LocalTime Then
                time1 = time1.AddHours(-dblLocalTimeZone)
                time2 = time2.AddHours(-dblLocalTimeZone)
            Else
                time1 = time1.AddHours(-all(0)("TimeZone"))
                time2 = time2.AddHours(-all(0)("TimeZone"))
            End If
        End If
        FileCount = 0
        If IfDrawLine Then
            Dim pen As New Pen(Color.Red, 3)
            For i As Integer = 1 To all.Length - 1
                g.DrawLine(pen, mapPixel(all(i - 1)("X"), all(i - 1)("Y")), mapPixel(all(i)("X"), all(i)("Y")))
            Next
            drawGPSPointImage(track.Select(inView & " and ((PID <> '' and FileName <> '') or flag = 'L')", "GPSTime"), xmin, xmax, 0, 0, g, time1, time2, My.Resources.POI_Green)
        Else
            drawGPSPointImage(track.Select(inView & " and (IfModify = '' or IfModify is null)", "GPSTime"), xmin, xmax, 0, 0, g, time1, time2, My.Resources.POI_Green)
            drawGPSPointImage(track.Select(inView & " and IfModify <> ''", "GPSTime"), xmin, xmax, 0, 0, g, time1, time2, My.Resources.POI_Yellow)
        End If
        startX = all(0)("X")
        startY = all(0)("Y")
        endX = all(all.Length - 1)("X")
        endY = all(all.Length - 1)("Y")
        drawGPSPointImage(New DataRow() {all(0)}, xmin, xmax, 0, 0, g, time1, time2, My.Resources.POI_Start, True)
        drawGPSPointImage(New DataRow() {all(all.Length - 1)}, xmin, xmax, 0, 0, g, time1, time2, My.Resources.POI_End, True)
        PointCount = all.Length
        ShowMapInfo(PointCount, FileCount, SelectedCount, SelectedFile)
        TransparentPictureBox1.Image = bmp2
    End Sub

    ''' <summary>
    ''' The map pixel of a longitude and latitude, as drawGPSPointImage places its points.
    ''' </summary>
    Private Function mapPixel(ByVal lon As Double, ByVal lat As Double) As Point
        If MapComp = "map" Then
            Return New Point((MapWidth / 2) + (lon - CenterX) * 1024 / pWidth(MapLayer), (MapHeight / 2) - (lat - CenterY) * 1024 / pWidth(MapLayer))
        ElseIf lat - CenterY >= 0 Then
            Return New Point((MapWidth / 2) + (lon - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff), (MapHeight / 2) - DegreeToPixel(MapLayer, CenterY, lat - CenterY, "N"))
        Else
            Return New Point((MapWidth / 2) + (lon - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff), (MapHeight / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - lat, "S"))
        End If
    End Function

    ''' <summary>
    ''' Centres the map on the files of DTFile that have a position and picks the largest zoom at
    ''' which they all fit, as setGPSZoomLayer does for a track. Nothing changes unless ZoomToLayer
    ''' is set, nor after a search limited to a range, which keeps the zoom of that range.
    ''' </summary>
    Private Sub ZTLayer()
        Dim MaxX, MaxY, MinX, MinY As Double
        Dim withXY As String = "not X is null and not Y is null and X <> 0 and Y <> 0"
        If Not ZoomToLayer Or DTFile Is Nothing Then Exit Sub
        If fromSearch And chkRangeLimit.Checked Then Exit Sub
        If DTFile.Select(withXY).Length = 0 Then Exit Sub
        MinX = DTFile.Compute("Min(X)", withXY)
        MaxX = DTFile.Compute("Max(X)", withXY)
        MinY = DTFile.Compute("Min(Y)", withXY)
        MaxY = DTFile.Compute("Max(Y)", withXY)
        CenterX = (MaxX + MinX) / 2
        CenterY = (MaxY + MinY) / 2
        OldCenterX = CenterX
        OldCenterY = CenterY
        If MapType = 0 And checkLocationInTaiwan(CenterX, CenterY, TrackbarZoom.Value, WebMap.Height, WebMap.Width, MapComp) = True Then
            MapComp = "map"
        Else
            MapComp = "googlemap"
        End If
        ' The first layer from the top whose view, less a 5-pixel margin, holds the whole box wins.
        Dim fits As Boolean
        For i As Integer = mapLayerMax - 1 To 1 Step -1
            If MapComp = "map" Then
                fits = pWidth(i) * (TransparentPictureBox1.Width - 5) / 1024 > (MaxX - MinX) And pWidth(i) * (TransparentPictureBox1.Height - 5) / 1024 > (MaxY - MinY)
            Else
                fits = pGWidth(i + mapLayerDiff) * (TransparentPictureBox1.Width - 5) / 1024 > (MaxX - MinX) And PixelToDegree(i, CenterY, (TransparentPictureBox1.Height - 5) / 2, "N") - PixelToDegree(i, CenterY, TransparentPictureBox1.Height / 2, "S") > (MaxY - MinY)
            End If
            If fits Then
                TrackbarZoom.Value = i
                MapLayer = i
                Exit For
            End If
        Next
        chkTrackBarZoomValue()
    End Sub

    ''' <summary>
    ''' Shows the files selected in fileList on the map: their names go to fileSelectStr, and the
    ''' map is centred on the first of them that has a position, which gets the page's mark. Without
    ''' such a file the mark is cleared and only the markers are drawn again.
    ''' </summary>
    Public Sub ShowFileOnMap()
        Dim rows() As DataRow = New DataRow() {}
        Dim PID, FileName As String
        fileSelectStr = ""
        For Each item As ListViewItem In fileList.SelectedItems
            fileSelectStr &= item.Name.Substring(item.Name.LastIndexOf("\"c) + 1) & ";"
        Next
        ShowFile = True
        If DTFile IsNot Nothing And fileList.SelectedItems.Count > 0 Then
            ' An item name is the full path, so the last folder is the PID.
            PID = Strings.Left(fileList.SelectedItems(0).Name, fileList.SelectedItems(0).Name.LastIndexOf("\"c))
            FileName = fileList.SelectedItems(0).Name.Substring(PID.Length + 1)
            PID = PID.Substring(PID.LastIndexOf("\"c) + 1)
            rows = DTFile.Select("FileName='" & EscapeSqlText(FileName) & "' and PID='" & EscapeSqlText(PID) & "' and not X is null and not Y is null")
        End If
        If rows.Length > 0 Then
            CenterX = rows(0)("X")
            CenterY = rows(0)("Y")
            ResetMap()
            showMarkLocation(CStr(CenterX), CStr(CenterY))
        Else
            showMarkLocation("", "")
            DrawRoute()
            WebToPicturebox()
        End If
    End Sub

    ''' <summary>
    ''' Moves the replay marker to the first loaded replay point at or after gpsTime (GMT), as a
    ''' click in one of the charts asks. Nothing moves before a replay has loaded its points.
    ''' </summary>
    Public Sub ShowPoint(ByVal gpsTime As Date)
        If RunPOI Is Nothing Then Exit Sub
        For i As Integer = 0 To RunPOI.Length - 1
            If CDate(RunPOI(i)("GPSTime")) >= gpsTime Then
                RunIndex = i
                RunPoint(i)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Puts the map back to plain panning with nothing selected or edited: a running replay is
    ''' stopped, the handles and edit panels are hidden and the overlay is emptied.
    ''' </summary>
    Private Sub DefaultState()
        If Timer1.Enabled Then stopReplay()
        MapMode = "Pan"
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        PanelAddPic.Visible = False
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0
        PICSelectStartTime = Nothing
        PICSelectCenterTime = Nothing
        PICSelectEndTime = Nothing
        bmp2 = New Bitmap(MapWidth, MapHeight)
        TransparentPictureBox1.Image = bmp2
    End Sub
#End Region

#Region "Files"
    ''' <summary>
    ''' Lists the files of the album selected in TreeViewDir, filtered by DisplayMode and sorted by
    ''' SortFile as ShowProjFile does for a theme, and keeps the query in DrawPointSQL for the map.
    ''' An album another user shares is read from that user's database and folder. Year and owner
    ''' nodes list nothing.
    ''' </summary>
    Sub MyDirClick()
        StopList = True
        dataMode = "dir"
        DrawPointSQL = ""
        rightPanel.Panel1Collapsed = False
        TreeviewSelect = "Treeview1"
        TreeviewSelectName = TreeViewDir.SelectedNode.Name
        TreeviewSelectText = TreeViewDir.SelectedNode.Text
        TreeviewSelectNode = TreeViewDir.SelectedNode
        If isDrag Then Exit Sub

        Me.TreeViewTopic.SelectedNode = Nothing
        Me.fileList.Clear()
        If Me.fileList.Columns.Count = 0 Then setFileColumn()
        If TreeViewDir.SelectedNode.Level = 0 Then
            DTFile = Nothing
            Exit Sub
        End If

        Dim mySort As String = ""
        Select Case DisplayMode
            Case 1 : mySort = " and (not B.X is null and not B.Y is null) "
            Case 2 : mySort = " and (B.IfGPSModify='1') "
            Case 3 : mySort = " and (B.X is null and B.Y is null) "
            Case 4 : mySort = " and (not B.FileTime is null) "
            Case 5 : mySort = " and (B.IfTimeModify='1') "
            Case 6 : mySort = " and (B.FileTime is null) "
            Case 7 : mySort = " and (B.myOwnFile='0') "
            Case 8 : mySort = " and (B.myOwnFile='1') "
            Case 9 : mySort = " and (B.ifGPSLink='1') "
            Case 10 : mySort = " and (B.ifGPSLink='0') "
        End Select
        If SortFile = SortbyName Then
            mySort = mySort & " order by filename"
        Else
            mySort = mySort & " order by filetime"
        End If

        ' Albums of other users hang under a node named after the owner, keyed by the owner's
        ' UserID, and are keyed by their DirName. Own albums are keyed by their DID.
        SharedDIR = TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0066) And TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0165)
        If SharedDIR Then
            OwnerID = TreeViewDir.SelectedNode.Parent.Name
            ShareUserDBConnection(OwnerID)
            DTFile = UDBShare_ExecuteSQL("select * from ImportFileRec as B where B.PID=@p0" & mySort, OwnerID, TreeViewDir.SelectedNode.Name)
            timerFolderPath = Application.StartupPath & "\User\" & OwnerID & "\File\" & TreeViewDir.SelectedNode.Name
        Else
            ' OwnerID stays as the copy left it, so files copied from a shared album can be
            ' pasted into an own album with their records.
            DrawPointSQL = "select * from ImportFileRec as B where B.PID=(select DirName from ImportDir where DID=" & CInt(TreeViewDir.SelectedNode.Name) & ")" & mySort
            DTFile = UDB_ExecuteSQL(DrawPointSQL)
            timerFolderPath = ""
        End If

        ' The listing runs from the timer after this returns.
        If DTFile.Rows.Count <> 0 Then
            TimerListFile.Interval = 100
            TimerListFile.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the file rows of the map again from DrawPointSQL, after their positions or times
    ''' changed. Callers draw the map themselves.
    ''' </summary>
    Public Sub FileDtReset()
        If DrawPointSQL <> "" Then DTFile = UDB_ExecuteSQL(DrawPointSQL)
    End Sub

    ''' <summary>
    ''' Loads the file rows again and draws the map with them.
    ''' </summary>
    Public Sub resetDTFile()
        FileDtReset()
        DrawRoute()
        WebToPicturebox()
    End Sub

    ''' <summary>
    ''' Gives each selected file the star icon of a position set by hand.
    ''' </summary>
    Private Sub AddStar()
        For Each item As ListViewItem In fileList.SelectedItems
            IconsBig.Images.RemoveByKey(item.Name)
            AddImagesStar(item.Name)
            item.ImageKey = item.Name
        Next
    End Sub

    ''' <summary>
    ''' Ends the sharing of the own album selected in TreeViewDir: its ShareDir and FileShared
    ''' rows go and ImportDir.ifShare is cleared. Albums of other users are left alone.
    ''' </summary>
    Private Sub EndShare()
        If TreeViewDir.SelectedNode Is Nothing Then Exit Sub
        If TreeViewDir.SelectedNode.Level <> 1 Then Exit Sub
        If TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0066) And TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0165) Then Exit Sub
        Dim dt As DataTable = UDB_ExecuteSQL("select DirName from ImportDir where DID=@p0", CInt(TreeViewDir.SelectedNode.Name))
        If dt.Rows.Count = 0 Then Exit Sub
        SDB_ExecuteSQL("delete from FileShared where UserID=@p0 and filedir=@p1; delete from ShareDir where UserID=@p0 and DirName=@p1", UserID, dt.Rows(0)("DirName"))
        UDB_ExecuteSQL("update ImportDir set ifShare=0 where DID=@p0", CInt(TreeViewDir.SelectedNode.Name))
        showDir()
    End Sub
#End Region

#Region "Themes and tracks"
    ''' <summary>
    ''' Opens frm_AddDialog to edit the theme of the selected node, filled from UserProject.
    ''' </summary>
    Private Sub ts_ProjEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_ProjEdit.Click, btnProjEdit.Click
        If TreeViewTopic.SelectedNode Is Nothing Then
            MsgBox("請先選擇一個主題", 48, My.Resources.String0028)
            Exit Sub
        End If
        ' The dialog updates the theme of the selected node, so the theme itself is selected.
        Do While TreeViewTopic.SelectedNode.Parent IsNot Nothing
            TreeViewTopic.SelectedNode = TreeViewTopic.SelectedNode.Parent
        Loop
        Dim EditProj As DataTable = UDB_ExecuteSQL("select * from UserProject where PPID=@p0", CInt(TreeViewTopic.SelectedNode.Name))
        If EditProj.Rows.Count = 0 Then Exit Sub
        focusProj = TreeViewTopic.SelectedNode.Text
        Dim keyword As String = EditProj.Rows(0).Item("PKeyWord").ToString
        ' The built-in keywords ##00 to ##11 are shown by their names String0436 to String0447.
        If keyword Like "[#][#][0-9][0-9]" Then keyword = My.Resources.ResourceManager.GetString("String" & (436 + CInt(keyword.Substring(2))).ToString("0000"))

        frm_AddDialog.Text = My.Resources.String0037
        frm_AddDialog.dtpTimeS.Value = CDate(EditProj.Rows(0).Item("PTime").ToString)
        If Not IsDBNull(EditProj.Rows(0).Item("PTimeE")) Then frm_AddDialog.dtpTimeE.Value = CDate(EditProj.Rows(0).Item("PTimeE").ToString)
        frm_AddDialog.txtProjName.Text = EditProj.Rows(0).Item("PName").ToString
        frm_AddDialog.txtProjmemo.Text = EditProj.Rows(0).Item("PMemo").ToString
        frm_AddDialog.txtProjKeyword.Text = keyword
        callForm(frm_AddDialog, Me)
    End Sub

    ''' <summary>
    ''' Deletes the theme of the selected node after asking. Only its links to files and tracks go
    ''' with it; the files and tracks stay.
    ''' </summary>
    Private Sub ts_ProjDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_ProjDel.Click, btnProjDel.Click
        If TreeViewTopic.SelectedNode Is Nothing Then
            MsgBox("請先選擇一個主題", 48, My.Resources.String0028)
            Exit Sub
        End If
        Dim node As TreeNode = TreeViewTopic.SelectedNode
        Do While node.Parent IsNot Nothing
            node = node.Parent
        Loop
        If MsgBox("確定要刪除主題「" & node.Text & "」嗎？（主題中的檔案與軌跡不會刪除）", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.String0028) <> MsgBoxResult.Yes Then Exit Sub
        UDB_ExecuteSQL("delete from LinkTable where PPID=@p0; delete from GPSLinkTable where PPID=@p0; delete from UserProject where PPID=@p0", CInt(node.Name))
        fileList.Clear()
        DTFile = Nothing
        DrawPointSQL = ""
        showProjectLink()
    End Sub

    ''' <summary>
    ''' A theme opens and stays selected, so what reads the selected theme node gets the theme; it
    ''' and its file node list the theme's files as MyDirClick lists an album's. Track nodes are
    ''' drawn by a double click or by dragging them onto the map. Nothing is listed while something
    ''' is dragged over the tree.
    ''' </summary>
    Private Sub TreeViewTopic_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewTopic.AfterSelect
        If isDrag Then Exit Sub
        lblGPSTimeInfo.Visible = False
        fileSelectStr = ""
        If e.Node.Level = 0 Then e.Node.Expand()
        ' The file node is keyed by the theme's PPID.
        If e.Node.Nodes.ContainsKey(e.Node.Name) OrElse (e.Node.Level = 1 AndAlso e.Node.Name = e.Node.Parent.Name) Then
            ZoomToLayer = True
            ShowProjFile()
            ShowFile = True
            ZTLayer()
            ResetMap()
        ElseIf e.Node.Level = 0 Then
            ' A listing still waiting for its timer would read the cleared rows.
            TimerListFile.Enabled = False
            fileList.Clear()
            DTFile = Nothing
            DrawPointSQL = ""
        End If
    End Sub

    Private Sub TreeViewTopic_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeViewTopic.DoubleClick
        If TreeViewTopic.SelectedNode Is Nothing Then Exit Sub
        If TreeViewTopic.SelectedNode.Level = 2 Then ts_OpenGPSData_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Files of the file list, tracks of the GPS list and track nodes of another theme can be
    ''' dropped onto a theme.
    ''' </summary>
    Private Sub TreeViewTopic_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewTopic.DragEnter
        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Or e.Data.GetDataPresent(GetType(TreeNode)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TreeViewTopic_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewTopic.DragOver
        isDrag = True
        TreeViewTopic_DragEnter(sender, e)
        ' The node under the mouse is selected, and the drop goes to its theme.
        Dim destination As TreeNode = TreeViewTopic.GetNodeAt(TreeViewTopic.PointToClient(New Point(e.X, e.Y)))
        If destination Is Nothing Then
            e.Effect = DragDropEffects.None
        Else
            TreeViewTopic.SelectedNode = destination
        End If
    End Sub

    Private Sub TreeViewTopic_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeViewTopic.DragLeave
        isDrag = False
    End Sub

    ''' <summary>
    ''' Links what was dropped to the theme of the selected node: files as the file menu's
    ''' "existing theme" item does, tracks as "add to a new theme" does, which also offers to link
    ''' the files on them.
    ''' </summary>
    Private Sub TreeViewTopic_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewTopic.DragDrop
        isDrag = False
        If TreeViewTopic.SelectedNode Is Nothing Then Exit Sub
        Dim theme As TreeNode = getRootNode(TreeViewTopic.SelectedNode)
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim track As TreeNode = e.Data.GetData(GetType(TreeNode))
            UDB_ExecuteSQL("insert into GPSLinkTable(PPID,GPSID) select @p0,@p1 where not exists (select * from GPSLinkTable where PPID=@p0 and GPSID=@p1)", CInt(theme.Name), CInt(track.Name))
            addLinkFileToProject(theme.Name)
        ElseIf e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Then
            Dim items() As ListViewItem = e.Data.GetData("System.Windows.Forms.ListViewItem()")
            If items.Length = 0 Then Exit Sub
            If items(0).ListView Is ListViewGPSData Then
                addGPSToProject(theme.Text)
                addLinkFileToProject(theme.Name)
            Else
                addFileToProject(theme.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the tracks selected in the GPS list, or the track dragged from a theme.
    ''' </summary>
    Private Sub ts_OpenGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_OpenGPSData.Click, btnOpenGPSData.Click, g_OpenGPSData.Click
        clickshowTrack = True
        OpenGPSData()
    End Sub
#End Region

#Region "Buttons"
    ''' <summary>
    ''' Disables what ButtonEnable enables, while no user is logged in.
    ''' </summary>
    Private Sub buttonDisable()
        For Each item As ToolStripItem In New ToolStripItem() {btnEditPos, btnDirAdd, btnDirDelete, btnDirEdit, btnProjAdd, btnProjEdit, btnProjDel, _
                btnAllHistory, btnImportGPS, btn_importFile, btnQuery, btn_exportFile, btnUpload, btnSearchHistory, ts_ImportFile, ts_ExportFile, _
                ts_ExportGPSData, ts_DelFile, ts_ImportGPSData, ts_UploadToPLRS, ts_FileShare, ts_ShowFileType, ts_selectDC, ts_SetPTR, ts_SYSBackup, _
                ts_SYSRestore, ts_ProjManage, ts_DirManage, ts_UserManage, ts_TimeAdjust, ts_TimeRestore, ts_FileMergeGPS, ts_ClearGPS, ts_OpenGPSData, _
                ts_DataQuery, ts_ResetPass, ts_DelAccount, ts_UserAdd, ts_Language}
            item.Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' Enables the commands on the tracks selected in the GPS list when its tab opens. Export
    ''' stays off in std.
    ''' </summary>
    Private Sub enableGPSButtons()
        btnDelGPSData.Enabled = True
        ts_DelGPSData.Enabled = True
        If APVersion <> "std" Then
            btnExportGPS.Enabled = True
            ts_ExportGPSData.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disables the commands on the tracks selected in the GPS list when its tab is left.
    ''' </summary>
    Private Sub disableGPSButtons()
        btnDelGPSData.Enabled = False
        ts_DelGPSData.Enabled = False
        btnExportGPS.Enabled = False
        ts_ExportGPSData.Enabled = False
    End Sub

    ''' <summary>
    ''' Album sharing works on the album tree, so it is on in the album tab.
    ''' </summary>
    Private Sub EnableButtonforFile()
        ts_FileShare.Enabled = True
    End Sub

    ''' <summary>
    ''' The theme tab has no album to share.
    ''' </summary>
    Private Sub DisableButtonforProj()
        ts_FileShare.Enabled = False
    End Sub

    ''' <summary>
    ''' The language of the web pages: the [RITI] Language setting, or the language of the
    ''' program's texts when that is not set.
    ''' </summary>
    Private Function L_string(ByVal lang As String) As String
        If lang = "" Then Return My.Resources.String0459
        Return lang
    End Function

    ''' <summary>
    ''' Returns 0 when no rate button is checked.
    ''' </summary>
    Public Function getVideoRate() As Integer
        If rdoPlay1.Checked Then
            getVideoRate = 1
        ElseIf rdoPlay2.Checked Then
            getVideoRate = 2
        ElseIf rdoPlay4.Checked Then
            getVideoRate = 4
        ElseIf rdoPlay8.Checked Then
            getVideoRate = 8
        End If
    End Function
#End Region

#Region "Track editing"
    ''' <summary>
    ''' Moves the track points from ST to ET after the start and end handles, or in edit mode 3 the
    ''' centre handle, were dragged: the first point follows pic0 and the last pic1, and the points
    ''' between are spread evenly on the line between them. Linked files move with their points.
    ''' The step goes on the undo list.
    ''' </summary>
    Private Sub UpdateSelectPIC(ByVal ST As Date, ByVal ET As Date)
        If Not ((IfPICStartMove And IfPICEndMove) Or IfPICCenterMove) Then Exit Sub
        Dim PICSLeft, PICSTop, PICELeft, PICETop, centreLeft, centreTop As Double
        If MapComp = "map" Then
            PICSLeft = (pic0.Left - OldPICSelectStartLeft) * pWidth(MapLayer) / 1024
            PICSTop = (OldPICSelectStartTop - pic0.Top) * pWidth(MapLayer) / 1024
            PICELeft = (pic1.Left - OldPICSelectEndLeft) * pWidth(MapLayer) / 1024
            PICETop = (OldPICSelectEndTop - pic1.Top) * pWidth(MapLayer) / 1024
            centreLeft = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
            centreTop = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
        Else
            PICSLeft = (pic0.Left - OldPICSelectStartLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
            PICSTop = PixelToDegree(MapLayer, CenterY, OldPICSelectStartTop, "N") - PixelToDegree(MapLayer, CenterY, pic0.Top, "N")
            PICELeft = (pic1.Left - OldPICSelectEndLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
            PICETop = PixelToDegree(MapLayer, CenterY, OldPICSelectEndTop, "N") - PixelToDegree(MapLayer, CenterY, pic1.Top, "N")
            centreLeft = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
            centreTop = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
        End If
        ' In edit mode 3 the centre carries the later end when ET > ST, else the earlier one, and
        ' the other end stays.
        If EditMode = 3 Then
            If ET > ST Then
                PICSLeft = 0 : PICSTop = 0 : PICELeft = centreLeft : PICETop = centreTop
            Else
                PICSLeft = centreLeft : PICSTop = centreTop : PICELeft = 0 : PICETop = 0
            End If
        End If

        Dim SDR() As DataRow
        If ET > ST Then
            SDR = dtTrack.Select("GPSTime>='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
        Else
            SDR = dtTrack.Select("GPSTime>='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
        End If
        If SDR.Length = 0 Then Exit Sub
        IsProcessing()
        LastSelectTime = Nothing
        UndoIndex += 1
        UndoSize = UndoIndex
        ReDim Preserve Undo(UndoIndex)
        ReDim Preserve Redo(UndoIndex)
        btn_undo.Enabled = True
        btn_redo.Enabled = False
        Editing()

        Dim startLon As Double = SDR(0)("X") + PICSLeft
        Dim startLat As Double = SDR(0)("Y") + PICSTop
        Dim endLon As Double = SDR(SDR.Length - 1)("X") + PICELeft
        Dim endLat As Double = SDR(SDR.Length - 1)("Y") + PICETop
        Dim lon, lat, share As Double
        Dim HisTime As Date
        Dim tag As String = Strings.Right("00" & UndoIndex, 3)
        Dim tbl As String
        Dim sq As String = "BEGIN;" & vbCrLf
        UndoString = "BEGIN;" & vbCrLf
        For i As Integer = 0 To SDR.Length - 1
            HisTime = SDR(i)("GPSTime")
            tbl = "GPSData" & HisTime.ToString("s").Substring(0, 4)
            ' One point takes the end position; more are spread by index, not by time.
            share = IIf(SDR.Length = 1, 1, i / (SDR.Length - 1))
            lon = startLon + (endLon - startLon) * share
            lat = startLat + (endLat - startLat) * share
            UndoString = UndoString & "Update " & tbl & " set X=" & SDR(i)("X") & ",Y=" & SDR(i)("Y") & ",IfModify=substr(IfModify,1,length(IfModify)-4) where (IfModify like '%*" & tag & "%') and (GPSTime='" & HisTime.ToString("s") & "');" & vbCrLf
            UndoString = UndoString & "Update ImportFileRec set X=" & SDR(i)("X") & ",Y=" & SDR(i)("Y") & " where FileName='" & EscapeSqlText(SDR(i)("FileName")) & "' and PID='" & EscapeSqlText(SDR(i)("PID")) & "' ;"
            sq = sq & "Update " & tbl & " set X=" & lon & ",Y=" & lat & ",IfModify=IfModify||'*" & tag & "' where GPSTime='" & HisTime.ToString("s") & "';" & vbCrLf
            sq = sq & "Update ImportFileRec set X=" & lon & ",Y=" & lat & " where FileName='" & EscapeSqlText(SDR(i)("FileName")) & "' and PID='" & EscapeSqlText(SDR(i)("PID")) & "' ;"
        Next
        sq = sq & "COMMIT;" & vbCrLf
        UndoString = UndoString & "COMMIT;" & vbCrLf
        LastSelectTime = SDR(SDR.Length - 1)("GPSTime")
        UDB_ExecuteSQL(sq)
        dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
        Redo(UndoIndex) = sq
        Undo(UndoIndex) = UndoString
        UDB_ExecuteSQL("update GPSHistory set Status=1 where " & GPSHistoryQueryString)
        IfEdit = True

        dtTimeLimit_Update()
        WebToPicturebox()
        EndProcessing()
        ResetMap()
        resetDTFile()
        ' The handles' new places are the base of the next drag.
        OldPICSelectStartLeft = pic0.Left
        OldPICSelectStartTop = pic0.Top
        OldPICSelectEndLeft = pic1.Left
        OldPICSelectEndTop = pic1.Top
        OldPICSelectCenterLeft = pic2.Left
        OldPICSelectCenterTop = pic2.Top
    End Sub

    ''' <summary>
    ''' Adds a point every NUDAddPicBySec seconds between the track points at ST and ET, placed and
    ''' valued in proportion between the two and marked as added (source 99). Times that already
    ''' have a point are skipped. The step goes on the undo list.
    ''' </summary>
    Private Sub UpdateAddPICBySec(ByVal ST As Date, ByVal ET As Date)
        Dim drS() As DataRow = dtTrack.Select("GPSTime='" & ST.ToString("s") & "' or GPSTime='" & ET.ToString("s") & "'", "GPSTime")
        If drS.Length < 2 Then Exit Sub
        IsProcessing()
        LastSelectTime = Nothing

        Dim stepSec As Integer = NUDAddPicBySec.Value
        Dim span As Double = Math.Abs(ST.Subtract(ET).TotalSeconds)
        Dim pointTime As Date = drS(0)("GPSTime")
        Dim share As Double
        Dim tbl As String
        Dim sq As String = "BEGIN;" & vbCrLf
        UndoString = "BEGIN;" & vbCrLf
        ' A 10-second gap with a step of 3 gives points at +3, +6 and +9 seconds.
        For i As Integer = 1 To CInt(span) \ stepSec
            share = stepSec * i / span
            pointTime = pointTime.AddSeconds(stepSec)
            If dtTrack.Select("GPSTime='" & pointTime.ToString("s") & "'").Length = 0 Then
                tbl = "GPSData" & pointTime.ToString("s").Substring(0, 4)
                Dim X As Double = drS(0)("X") + (drS(1)("X") - drS(0)("X")) * share
                Dim Y As Double = drS(0)("Y") + (drS(1)("Y") - drS(0)("Y")) * share
                Dim Alt As Double = Val(drS(0)("SeaLevelAltitude").ToString) + (Val(drS(1)("SeaLevelAltitude").ToString) - Val(drS(0)("SeaLevelAltitude").ToString)) * share
                Dim speed As Double = Val(drS(0)("Speed").ToString) + (Val(drS(1)("Speed").ToString) - Val(drS(0)("Speed").ToString)) * share
                ' TimeZone, Ang and SCount come from the earlier point.
                sq = sq & "insert into " & tbl & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify) values ('" & pointTime.ToString("s") & "'," & drS(0)("TimeZone") & "," & X & "," & Y & "," & speed & "," & Alt & "," & Val(drS(0)("Ang").ToString) & "," & Val(drS(0)("SCount").ToString) & ",'" _
                      & Now.ToString("s") & "',99," & X & "," & Y & ",99,'0');" & vbCrLf
                UndoString = UndoString & "Delete from " & tbl & " where GPSTime='" & pointTime.ToString("s") & "';" & vbCrLf
            End If
        Next
        sq = sq & "COMMIT;" & vbCrLf
        UndoString = UndoString & "COMMIT;" & vbCrLf
        UDB_ExecuteSQL(sq)
        dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

        UndoIndex += 1
        UndoSize = UndoIndex
        ReDim Preserve Undo(UndoIndex)
        ReDim Preserve Redo(UndoIndex)
        Redo(UndoIndex) = sq
        Undo(UndoIndex) = UndoString
        btn_undo.Enabled = True
        btn_redo.Enabled = False
        Editing()
        UDB_ExecuteSQL("update GPSHistory set Status=1 where " & GPSHistoryQueryString)
        IfEdit = True

        dtTimeLimit_Update()
        WebToPicturebox()
        EndProcessing()
        ResetMap()
    End Sub

    ''' <summary>
    ''' Deletes the track points in DT_PicDel, the box of edit mode 6, and unlinks the files they
    ''' carried, which keep their positions. The step goes on the undo list, and the logger points
    ''' (all but source 99) also go into PicDelAllUndo, so that restoring the track brings them back.
    ''' </summary>
    Private Sub DelSelectGPSData()
        Dim tbl, reInsert, fileWhere As String
        Dim sq As String = "BEGIN;" & vbCrLf
        UndoString = "BEGIN;" & vbCrLf
        For Each row As DataRow In DT_PicDel.Rows
            tbl = "GPSData" & CDate(row("GPSTime")).ToString("s").Substring(0, 4)
            reInsert = InsertRowSQL(tbl, row)
            sq = sq & "Delete from " & tbl & " where GPSTime='" & CDate(row("GPSTime")).ToString("s") & "';" & vbCrLf
            UndoString = UndoString & reInsert
            If row("FileName").ToString <> "" Then
                fileWhere = " where FileName='" & EscapeSqlText(row("FileName")) & "' and PID='" & EscapeSqlText(row("PID")) & "';" & vbCrLf
                sq = sq & "update ImportFileRec set ifGPSLink=0" & fileWhere
                UndoString = UndoString & "update ImportFileRec set ifGPSLink=1" & fileWhere
                reInsert = reInsert & "update ImportFileRec set ifGPSLink=1" & fileWhere
            End If
            If Val(row("source").ToString) <> 99 Then PicDelAllUndo = PicDelAllUndo & reInsert
        Next
        sq = sq & "COMMIT;" & vbCrLf
        UndoString = UndoString & "COMMIT;" & vbCrLf

        IsProcessing()
        IfEdit = True
        UndoIndex += 1
        UndoSize = UndoIndex
        ReDim Preserve Undo(UndoIndex)
        ReDim Preserve Redo(UndoIndex)
        Redo(UndoIndex) = sq
        Undo(UndoIndex) = UndoString
        btn_undo.Enabled = True
        btn_redo.Enabled = False
        Editing()
        UDB_ExecuteSQL(sq)
        dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
        UDB_ExecuteSQL("update GPSHistory set Status=1 where " & GPSHistoryQueryString)

        dtTimeLimit_Update()
        WebToPicturebox()
        EndProcessing()
        ResetMap()
        resetDTFile()
    End Sub

    ''' <summary>
    ''' An insert statement that puts row back into table as it is: dates in the "s" form, text
    ''' quoted, numbers in invariant form and empty values as null.
    ''' </summary>
    Private Function InsertRowSQL(ByVal table As String, ByVal row As DataRow) As String
        Dim names As String = ""
        Dim values As String = ""
        For Each col As DataColumn In row.Table.Columns
            names = names & "," & col.ColumnName
            If IsDBNull(row(col)) Then
                values = values & ",null"
            ElseIf TypeOf row(col) Is Date Then
                values = values & ",'" & CDate(row(col)).ToString("s") & "'"
            ElseIf TypeOf row(col) Is String Then
                values = values & ",'" & EscapeSqlText(row(col)) & "'"
            Else
                values = values & "," & Convert.ToString(row(col), System.Globalization.CultureInfo.InvariantCulture)
            End If
        Next
        Return "insert into " & table & " (" & names.Substring(1) & ") values (" & values.Substring(1) & ");" & vbCrLf
    End Function
#End Region

End Class
