Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "GPS list"
    ''' <summary>
    ''' A right click offers the track menu; a left click draws the selected tracks.
    ''' </summary>
    Private Sub ListViewGPSData_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewGPSData.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ListViewGPSData.ContextMenuStrip = ContextMenuStrip2
        Else
            ts_OpenGPSData_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The commands on tracks are offered while a track is selected.
    ''' </summary>
    Private Sub ListViewGPSData_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewGPSData.SelectedIndexChanged
        If ListViewGPSData.SelectedItems.Count > 0 Then
            enableGPSButtons()
        Else
            disableGPSButtons()
        End If
    End Sub

    ''' <summary>
    ''' The track drawn by the click (a row of the GPS list or a track of a theme) opens in the track
    ''' window, which takes it from GPSQueryStr and GPSStartTime.
    ''' </summary>
    Private Sub ListViewGPSData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewGPSData.DoubleClick, TreeViewTopic.DoubleClick
        If sender Is TreeViewTopic AndAlso (TreeViewTopic.SelectedNode Is Nothing OrElse TreeViewTopic.SelectedNode.Level <> 2) Then Exit Sub
        If GPSStartTime <> "" Then callForm(frm_GPSTrack, Me)
    End Sub

    ''' <summary>
    ''' The selected tracks can be dragged onto the map, which draws them.
    ''' </summary>
    Private Sub ListViewGPSData_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListViewGPSData.ItemDrag
        GPSDataDrag = True
        ListViewGPSData.DoDragDrop(e.Item, DragDropEffects.Move)
        GPSDataDrag = False
    End Sub

    ''' <summary>
    ''' Joins the tracks selected in the GPS list into the first of them: it spans them all and takes
    ''' over their theme links and linked files, and the others are deleted. The points stay in the
    ''' yearly tables, which hold them by time.
    ''' </summary>
    Private Sub ts_MergeGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_MergeGPSData.Click, btnMergeGPSData.Click, g_MergeGPSData.Click
        If ListViewGPSData.SelectedItems.Count < 2 Then Exit Sub
        Dim keep As Integer = CInt(ListViewGPSData.SelectedItems(0).Name)
        For i As Integer = 1 To ListViewGPSData.SelectedItems.Count - 1
            UDB_ExecuteSQL("update GPSHistory set StartTime=min(StartTime,(select StartTime from GPSHistory where GPSID=@p1)), EndTime=max(EndTime,(select EndTime from GPSHistory where GPSID=@p1))," & _
                " StartRecTime=min(StartRecTime,(select StartRecTime from GPSHistory where GPSID=@p1)), EndRecTime=max(EndRecTime,(select EndRecTime from GPSHistory where GPSID=@p1)) where GPSID=@p0;" & _
                " delete from GPSLinkTable where GPSID=@p1 and PPID in (select PPID from GPSLinkTable where GPSID=@p0); update GPSLinkTable set GPSID=@p0 where GPSID=@p1;" & _
                " update ImportFileRec set GPSID=@p0 where GPSID=@p1; delete from GPSHistory where GPSID=@p1", keep, CInt(ListViewGPSData.SelectedItems(i).Name))
        Next
        showGPSHistory()
    End Sub

    ''' <summary>
    ''' Cuts the drawn track selected in the GPS list where the section chosen with the time bars
    ''' begins: the points before the cut stay in the track, and the rest become a new track in the
    ''' same time zone, which the files linked after the cut follow. Both parts must keep a valid
    ''' point.
    ''' </summary>
    Private Sub ts_SeperateGPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_SeperateGPS.Click, btnSeperateGPS.Click, g_SeperateGPSData.Click
        If ListViewGPSData.SelectedItems.Count <> 1 Or dtTrack Is Nothing Then Exit Sub
        Dim gpsID As Integer = CInt(ListViewGPSData.SelectedItems(0).Name)
        Dim cut As String = ToGMTTime(CDate(lblStartTime.Text)).ToString("s")
        If UDB_ExecuteSQL("select GPSID from GPSHistory where GPSID=@p0 and StartTime<@p1 and EndTime>=@p1", gpsID, cut).Rows.Count = 0 Then Exit Sub
        UDB_ExecuteSQL("insert into GPSHistory (StartRecTime,EndRecTime,StartTime,EndTime,TimeZone,TimeZoneName,TZStdName,Status) select @p1,EndRecTime," & _
            "(select min(GPSTime) from GPSData where not X is null and GPSTime>=@p1 and GPSTime<=H.EndTime),EndTime,TimeZone,TimeZoneName,TZStdName,Status from GPSHistory H where GPSID=@p0;" & _
            " update ImportFileRec set GPSID=(select max(GPSID) from GPSHistory) where GPSID=@p0 and GPSTime>=@p1;" & _
            " update GPSHistory set EndRecTime=(select max(GPSTime) from GPSData where GPSTime>=StartRecTime and GPSTime<@p1)," & _
            " EndTime=(select max(GPSTime) from GPSData where not X is null and GPSTime>=StartTime and GPSTime<@p1) where GPSID=@p0", gpsID, cut)
        showGPSHistory()
    End Sub

    ''' <summary>
    ''' Chooses whether logs are read as encoded (RITI coordinates decoded); ReadGPSData reads the
    ''' check.
    ''' </summary>
    Private Sub ts_Encode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Encode.Click, ts_NotEncode.Click
        ts_Encode.Checked = sender Is ts_Encode
        ts_NotEncode.Checked = Not ts_Encode.Checked
    End Sub

    Private Sub btnDelPicOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelPicOK.Click
        PanelDelPic.Visible = False
        If DT_PicDel.Rows.Count > 0 Then DelSelectGPSData()
    End Sub
#End Region


#Region "File list"
    Private Sub fileList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fileList.MouseDoubleClick
        openFile()
    End Sub

    ''' <summary>
    ''' A second left press on the same file before Timer2 runs out opens it too, when it came too
    ''' late to count as a double click.
    ''' </summary>
    Private Sub fileList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fileList.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Dim item As ListViewItem = fileList.GetItemAt(e.X, e.Y)
        If secondDown And e.Clicks = 1 And item IsNot Nothing AndAlso item.Name = currentFileName Then openFile()
        secondDown = True
        fromFileList = True
        Timer2.Enabled = True
    End Sub

    Private Sub fileList_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileList.MouseEnter
        StopMap()
    End Sub

    ''' <summary>
    ''' The theme preview shown beside the theme tree does not stay over the file list.
    ''' </summary>
    Private Sub fileList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fileList.MouseMove
        PicTopic.Visible = False
    End Sub

    Private Sub fileList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fileList.MouseUp
        If copyfilelist Is Nothing Then
            f_paste.Enabled = False
        Else
            f_paste.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' With nothing selected the file mark goes off the map.
    ''' </summary>
    Private Sub fileList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileList.SelectedIndexChanged
        If fileList.SelectedItems.Count = 0 Then showMarkLocation("", "")
    End Sub

    ''' <summary>
    ''' Opens the file time window on the selected files, which it treats as taken with one camera.
    ''' It reads a file's name from the item text and its path from the key.
    ''' </summary>
    Private Sub ts_FileMergeGPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_FileMergeGPS.Click, btnFileMergeGPS.Click, f_FileMergeGPS.Click
        If fileList.SelectedItems.Count = 0 Then Exit Sub
        frm_FileTimeFix.filelist.Items.Clear()
        For Each item As ListViewItem In fileList.SelectedItems
            frm_FileTimeFix.filelist.Items.Add(item.Name, item.Name.Substring(item.Name.LastIndexOf("\"c) + 1), item.ImageKey)
        Next
        callForm(frm_FileTimeFix, Me)
    End Sub

    Private Sub ts_TimeAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_TimeAdjust.Click, btnTimeAdjust.Click, f_timeadjust.Click
        If fileList.SelectedItems.Count = 0 Then Exit Sub
        frm_TimeAdjust.ShowDialog(Me)
        resetFileData()
    End Sub

    ''' <summary>
    ''' Gives the selected files their original time (origTime) back, as the file time window's
    ''' btnUndoOrig does for its list: a JPG gets its DateTimeDigitized as DateTimeOriginal again,
    ''' and the link to the track point chosen by the changed time is undone.
    ''' </summary>
    Private Sub ts_TimeRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_TimeRestore.Click, btnTimeRestore.Click, f_timerestore.Click
        Dim PID, FileName As String
        If fileList.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox(My.Resources.String0090, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.String0091) = MsgBoxResult.No Then Exit Sub
        For Each item As ListViewItem In fileList.SelectedItems
            PID = Strings.Left(item.Name, item.Name.LastIndexOf("\"c))
            FileName = item.Name.Substring(PID.Length + 1)
            PID = PID.Substring(PID.LastIndexOf("\"c) + 1)
            If LCase(IO.Path.GetExtension(FileName)) = ".jpg" Then
                IO.File.SetAttributes(item.Name, IO.FileAttributes.Normal)
                Shell("""" & Application.StartupPath & "\exiftool.exe"" -DateTimeOriginal=""" & ChangeDateFormat(ReadJpgCreateTime(item.Name)) & """ -overWrite_original """ & item.Name & """", AppWinStyle.Hide, True, -1)
                IO.File.SetAttributes(item.Name, IO.FileAttributes.ReadOnly)
            End If
            delGPSDataFromFile(PID, FileName)
            UDB_ExecuteSQL("update ImportFileRec set FileTime=origTime, IfTimeModify=0, ifGPSLink=0 where PID=@p0 and FileName=@p1", PID, FileName)
            IconsBig.Images.RemoveByKey(item.Name)
        Next
        relistFiles()
        MsgBox(My.Resources.String0092, MsgBoxStyle.Information, My.Resources.String0011)
    End Sub

    ''' <summary>
    ''' Clears the positions of the selected files: their track points are given back as they were
    ''' before the link, and the records lose coordinates and GPS link.
    ''' </summary>
    Private Sub ts_ClearGPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_ClearGPS.Click, btnClearGPS.Click, f_clearGPS.Click
        Dim PID, FileName As String
        If fileList.SelectedItems.Count = 0 Then Exit Sub
        For Each item As ListViewItem In fileList.SelectedItems
            PID = Strings.Left(item.Name, item.Name.LastIndexOf("\"c))
            FileName = item.Name.Substring(PID.Length + 1)
            PID = PID.Substring(PID.LastIndexOf("\"c) + 1)
            delGPSDataFromFile(PID, FileName)
            UDB_ExecuteSQL("update ImportFileRec set X=null, Y=null, Z=null, Speed=null, GPSTime=null, GPSID=null, MergeLevel=null, IfGPSModify=0, ifGPSLink=0 where PID=@p0 and FileName=@p1", PID, FileName)
            IconsBig.Images.RemoveByKey(item.Name)
        Next
        relistFiles()
        ResetMap()
    End Sub

    ''' <summary>
    ''' Marks the selected files as taken on the user's own trip or not (myOwnFile, as the import
    ''' asks); only own files are matched with the tracks.
    ''' </summary>
    Private Sub YesToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YesToolStripMenuItem2.Click, NoToolStripMenuItem3.Click
        Dim PID As String
        For Each item As ListViewItem In fileList.SelectedItems
            PID = Strings.Left(item.Name, item.Name.LastIndexOf("\"c))
            UDB_ExecuteSQL("update ImportFileRec set myOwnFile=@p0 where PID=@p1 and FileName=@p2", IIf(sender Is YesToolStripMenuItem2, 1, 0), PID.Substring(PID.LastIndexOf("\"c) + 1), item.Name.Substring(PID.Length + 1))
            IconsBig.Images.RemoveByKey(item.Name)
        Next
        relistFiles()
    End Sub

    ''' <summary>
    ''' Lists the files of the node shown again, so that the icons taken out of IconsBig are drawn
    ''' anew from the changed records.
    ''' </summary>
    Private Sub relistFiles()
        Select Case TabDataCtrl.SelectedIndex
            Case 1 : If Not TreeViewDir.SelectedNode Is Nothing Then MyDirClick()
            Case 0 : If Not TreeViewTopic.SelectedNode Is Nothing Then ShowProjFile()
            Case 3 : If Not TreeViewSearch.SelectedNode Is Nothing Then TreeviewSearchClick()
        End Select
    End Sub
#End Region

#Region "Map"
    ''' <summary>
    ''' Loads the map page in use again at the current view.
    ''' </summary>
    Private Sub btnReDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReDraw.Click
        If Not isInternetOK() Then
            networkOK = False
            NetworkNotAvailable()
            NoConnection = True
            Exit Sub
        End If
        networkOK = True
        If MapComp = "map" Then
            WebMap.Navigate(New Uri(mapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiffMap & "&width=" & MapWidth & "&height=" & MapHeight & "&maptype=" & MapType))
        Else
            WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiff & "&width=" & MapWidth & "&height=" & MapHeight & "&maptype=" & MapType))
        End If
        NoConnection = False
        ResetMap()
    End Sub

    ''' <summary>
    ''' Switches the Google page between the main and the sub-map language; the grey text marks the
    ''' button as off in the std edition.
    ''' </summary>
    Private Sub btnLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLang.Click
        If btnLang.ForeColor = Color.FromArgb(170, 170, 170) Then Exit Sub
        If googlemapURL = MainMapLang Then
            googlemapURL = SubMapLang
        Else
            googlemapURL = MainMapLang
        End If
        btnReDraw_Click(sender, e)
    End Sub
#End Region

#Region "Settings and printing"
    ''' <summary>
    ''' The language is kept in [RITI] Language of GARVOVIA.ini ("en", or empty for the default),
    ''' which main_Load reads, so it takes effect at the next start.
    ''' </summary>
    Private Sub ts_Language_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Language_def.Click, ts_Language_en.Click
        SetINIKey("RITI", "Language", IIf(sender Is ts_Language_en, "en", ""), RegPath)
        ts_Language_en.Checked = sender Is ts_Language_en
        ts_Language_def.Checked = Not ts_Language_en.Checked
        MsgBox(My.Resources.String0414, MsgBoxStyle.Information, My.Resources.String0413)
    End Sub

#End Region

End Class
