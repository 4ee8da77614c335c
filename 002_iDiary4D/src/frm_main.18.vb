' Covers the main form's map snapshot, a processing flag, toolbar handlers, login and logout, and
' building the export list. Login and logout both call listUserID. Unless cancelLogin is then set,
' they load whichever data tab is selected. Logout first clears the shared selection, counters,
' tables, views and filter inputs, then prompts for a user again. Export fills the shared
' exportlist array, with slot 0 holding the selected node text and slots 1 onward holding file
' paths, and opens frm_Export only when at least one path was added.
Imports System.Threading
Imports System.IO
Imports System.Data
Imports System.Data.SQLite
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Web


Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "祗曕萁"
#End Region
#Region "D耀Map"
    ''' <summary>
    ''' Restores the last zoom and centre on the map, then copies the visible map control into bmp
    ''' so PictureBox1 can show a static image of it.
    ''' </summary>
    Sub ZoomToLastBrowse()
        Try
            ' The map script runs only while a user is logged in. runScript receives two variants
            ' that differ only in the offset added to MapLayer (mapLayerDiffMap or mapLayerDiff).
            If UserID <> "" Then
                runScript("mapResize(" & WebMap.Width & "," & WebMap.Height & ");ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "mapResize(" & WebMap.Width & "," & WebMap.Height & ");ZoomTo(" & MapLayer + mapLayerDiff & ");centermap(" & CenterX & "," & CenterY & ");", True)
                chkTrackBarZoomValue()

            End If
            ' MapComp chooses the web control that gets captured. The target rectangle starts at
            ' the control's own location, so the image lands in bmp at the same offset the control
            ' has on its parent.
            If MapComp = "map" Then
                WebMap.Update()
                WebMap.DrawToBitmap(bmp, New Rectangle(WebMap.Location.X, WebMap.Location.Y, WebMap.Width, WebMap.Height))
            Else
                WebGoogleMap.Update()
                WebGoogleMap.DrawToBitmap(bmp, New Rectangle(WebGoogleMap.Location.X, WebGoogleMap.Location.Y, WebGoogleMap.Width, WebGoogleMap.Height))
            End If
            PictureBox1.Image = bmp

        Catch ex As Exception
            ' Errors are logged through collectErr under code main_036 rather than shown.
            Dim msg As String = ex.StackTrace & vbCrLf
            Dim msgerr As String = ex.Message
            Dim code As String = "main_036"
            collectErr(msg, msgerr, code)
        End Try
        ' NoConnection is cleared after the attempt, even when an exception was logged.
        NoConnection = False

    End Sub

    ''' <summary>
    ''' Raises IfProcessing; the empty branch just leaves an already raised flag as it is.
    ''' </summary>
    Sub IsProcessing()
        If IfProcessing = True Then
        Else
            IfProcessing = True
        End If
    End Sub
    Sub EndProcessing()
        Try
            ' The flag is cleared only when it is set, WebMap's status text equals String0083, and
            ' that text does not contain "Done". In every other case the flag is left unchanged.
            If IfProcessing = False Or WebMap.StatusText <> My.Resources.String0083 Or InStr(WebMap.StatusText, "Done") > 0 Then
                Exit Sub
            End If
            IfProcessing = False
        Catch ex As Exception
            Dim msg As String = ex.StackTrace & vbCrLf
            Dim msgerr As String = ex.Message
            Dim code As String = "main_037"
            collectErr(msg, msgerr, code)
        End Try
    End Sub

    Private Sub TrackbarZoom_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackbarZoom.MouseUp
        lblGPSTimeInfo.Visible = False
        chkTrackBarZoomValue()
        ' MapLayer is read after chkTrackBarZoomValue has run, so ResetMap and resetDTDiy work
        ' with the trackbar value as that call leaves it.
        MapLayer = TrackbarZoom.Value
        ResetMap()
        resetDTDiy()
    End Sub
#End Region
#Region "tsTopic,fileListԑ"
    Private Sub txtMemo_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub txtKeyword_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Persists the keyword text when the box loses focus.
        saveKeyword()
    End Sub
#End Region

#Region "Toolbar"

    Private Sub tsAddAccount_Click(sender As Object, e As EventArgs) Handles ts_UserAdd.Click
        ' Update forces the opened form to repaint right away.
        callForm(frm_AccountAdd, Me)
        frm_AccountAdd.Update()
    End Sub

    Private Sub tsEditPass_Click(sender As Object, e As EventArgs) Handles ts_EditPass.Click
        callForm(frm_Account, Me)
        frm_Account.Update()
    End Sub

    Private Sub tsResetPass_Click(sender As Object, e As EventArgs) Handles ts_ResetPass.Click
        callForm(frm_ClearPass, Me)
        frm_ClearPass.Update()
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click

        ' listUserID runs the user selection; cancelLogin set by it stops the handler before any
        ' data is loaded.
        listUserID()
        If cancelLogin = True Then Exit Sub

        Me.TopMost = False
        frm_MultiUser.Close()
        Me.Cursor = Cursors.Default
        ' DoEvents lets pending paint and close messages run before the tab data is loaded.
        Application.DoEvents()


        ' Tab index 0 loads project links, 1 the directory tree, and 2 the GPS history. Any other
        ' index loads nothing.
        If Me.TabDataCtrl.SelectedIndex = 0 Then
            showProjectLink()
        ElseIf Me.TabDataCtrl.SelectedIndex = 1 Then
            showDir()
        ElseIf Me.TabDataCtrl.SelectedIndex = 2 Then
            showGPSHistory()
        End If


    End Sub

    Public Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        StopList = True
        bmp2 = New System.Drawing.Bitmap(MapWidth, MapHeight)
        recordFormMainStyle()
        ' When EndEdit returns False, logout stops before any state has been cleared, leaving the
        ' session intact.
        If EndEdit() = False Then Exit Sub

        GPSStartTime = ""
        GPSEndTime = ""
        IfEdit = False
        focusDirID = ""
        focusProj = ""
        focusGPSID = ""

        PointCount = 0
        FileCount = 0
        SelectedCount = 0
        SelectedFile = 0


        lblMapInfo.Text = My.Resources.String0193 & PointCount & "  " & My.Resources.String0194 & FileCount & "  " & My.Resources.String0195 & SelectedCount & "  " & My.Resources.String0196 & SelectedFile
        lblMapInfo.Visible = False
        lblUserID.Text = ""


        TreeViewDir.Nodes.Clear()
        TreeViewTopic.Nodes.Clear()
        fileList.Items.Clear()
        ListViewGPSData.Items.Clear()
        lblGPSTimeInfo.Visible = False
        lblMapInfo.Visible = False
        TimerMapInit.Enabled = False
        TransparentPictureBox1.Enabled = False
        PictureBox1.Image = Nothing
        TransparentPictureBox1.Image = Nothing
        PanelAddPic.Visible = False
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False

        ' googleinit and mapinit stay True while the map is reset and return to False once UserID
        ' has been cleared below.
        googleinit = True
        mapinit = True
        ShowTrack = False
        ShowFile = False
        txtRange.Text = ""
        txtSearchWord.Text = ""
        txtKeyWord.Text = ""
        txtZMin.Text = ""
        txtSpeedMin.Text = ""

        TreeViewSearch.Nodes.Clear()

        DTFile = Nothing
        dtTrack = Nothing
        dtTimeLimit = Nothing

        DefaultState()

        chkTimeLimitSpace.Checked = False
        chkKeywordLimit.Checked = False
        chkRangeLimit.Checked = False
        chkZ.Checked = False
        chkSpeed.Checked = False

        txtKeyWord.Text = ""
        txtRange.Text = ""
        txtZMin.Text = ""
        txtSpeedMin.Text = ""

        ' The map is re-zoomed and re-centred with the current MapLayer, CenterX and CenterY.
        ' WebToPicturebox then refreshes the snapshot.
        runScript("ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "ZoomTo(" & MapLayer + mapLayerDiff & ");centermap(" & CenterX & "," & CenterY & ");", False)

        WebToPicturebox()

        UserID = ""
        googleinit = False
        mapinit = False
        ' Flips the enabled state of the login and logout buttons relative to their current state.
        If btnLogin.Enabled = True Then
            btnLogin.Enabled = False
            btnLogout.Enabled = True
        Else
            btnLogin.Enabled = True
            btnLogout.Enabled = False

        End If

        btnMap.Visible = False
        btnSatMap.Visible = True

        buttonDisable()
        First_GPS = True
        First_DIR = True
        First_PROJ = True
        ts_Encode.Checked = True
        ts_NotEncode.Checked = False
        ToolStripDIY.Visible = False
        btnDIY.Checked = False
        btnDIY.Image = My.Resources.diy
        btnDIY.ToolTipText = My.Resources.String0263
        CloseDIYBtn()
        btnDIYAdd.Checked = False
        disCheckDIYBtn(btnDIYAdd)

        GPS_YR = ""

        ' Logout goes straight into a new user selection. If it is cancelled, setMapInit and the
        ' tab loading are skipped, leaving the cleared state in place.
        listUserID()
        If cancelLogin = True Then Exit Sub

        setMapInit()
        ' frm_MultiUser is closed only when IsOpen reports it as open.
        If IsOpen("frm_MultiUser") = True Then frm_MultiUser.Close()
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        If Me.TabDataCtrl.SelectedIndex = 0 Then
            showProjectLink()



        ElseIf Me.TabDataCtrl.SelectedIndex = 1 Then
            showDir()

        ElseIf Me.TabDataCtrl.SelectedIndex = 2 Then
            showGPSHistory()

        End If

    End Sub

    Private Sub ts_SYSBackup_Click(sender As Object, e As EventArgs) Handles ts_SYSBackup.Click, btnSYSBackup.Click
        callForm(frm_Backup, Me)
    End Sub

    Private Sub ts_SYSRestore_Click(sender As Object, e As EventArgs) Handles ts_SYSRestore.Click, btnSYSRestore.Click
        callForm(frm_WebRestore, Me)
    End Sub

    Private Sub ts_ImportFile_Click(sender As Object, e As EventArgs) Handles btn_importFile.Click, ts_ImportFile.Click
        callForm(frm_ImportFile, Me)
    End Sub

    ''' <summary>
    ''' Builds exportlist for frm_Export. Selected files take priority; otherwise every file under
    ''' the selected directory or topic node is listed.
    ''' </summary>
    Private Sub ts_ExportFile_Click(sender As Object, e As EventArgs) Handles f_export.Click, btn_exportFile.Click, ts_ExportFile.Click
        Dim dtExport As DataTable
        Dim i As Integer = 0
        Dim parentName As String
        Dim nodeText As String = ""
        Dim nodeName As String = ""
        parentName = ""
        dtExport = New DataTable

        Try
            ' When no topic node is selected or the node has no parent, the exception is logged
            ' and parentName stays empty.
            parentName = TreeViewTopic.SelectedNode.Parent.Name
        Catch ex As Exception
            Dim msg As String = ex.StackTrace & vbCrLf
            Dim msgerr As String = ex.Message
            Dim code As String = "main_038"
            collectErr(msg, msgerr, code)
        End Try

        If TreeViewDir.SelectedNode Is Nothing And TreeViewTopic.SelectedNode Is Nothing And fileList.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.String0197, MsgBoxStyle.Exclamation, My.Resources.String0028)
        Else
            If TreeViewDir.SelectedNode IsNot Nothing Then
                nodeText = TreeViewDir.SelectedNode.Text
                ' Directory nodes whose text contains String0163 are not exported at all.
                If nodeText.Contains(My.Resources.String0163) Then
                    Exit Sub
                End If
                ' Strips the trailing count from the node text. For example, with "Trip (12)"
                ' LastIndexOf returns 5, and Left of 4 characters gives "Trip".
                nodeText = Strings.Left(nodeText, nodeText.LastIndexOf("("c) - 1)
                ' ReDim Preserve down to index 0 discards entries left from an earlier export, so
                ' only the new paths follow.
                ReDim Preserve exportlist(0)
                exportlist(0) = nodeText
            Else
                If TreeViewTopic.SelectedNode IsNot Nothing Then
                    nodeName = TreeViewTopic.SelectedNode.Name
                    nodeText = TreeViewTopic.SelectedNode.Text
                End If
                ReDim Preserve exportlist(0)
                exportlist(0) = nodeText
            End If

            ' Item names that are not numeric are used as the path directly; otherwise the item's
            ' ImageKey supplies it.
            If fileList.SelectedItems.Count > 0 Then
                For i = 1 To fileList.SelectedItems.Count
                    ReDim Preserve exportlist(i)
                    If Not IsNumeric(fileList.SelectedItems(i - 1).Name) Then
                        exportlist(i) = fileList.SelectedItems(i - 1).Name
                    Else
                        exportlist(i) = fileList.SelectedItems(i - 1).ImageKey
                    End If
                Next
            ElseIf TreeViewDir.SelectedNode IsNot Nothing Then
                ' Directory export takes every ImportFileRec row whose PID equals the directory
                ' name. Paths follow StartupPath\User\UserID\File\directory\Filename.
                sql1 = "select * from ImportFileRec where PID='" & nodeText.Replace("'", "''") & "'"
                dtExport = UDB_ExecuteSQL(sql1)
                For i = 1 To dtExport.Rows.Count
                    ReDim Preserve exportlist(i)
                    exportlist(i) = Application.StartupPath & "\User\" & UserID & "\File\" & nodeText & "\" & dtExport.Rows(i - 1)("Filename")
                Next
            ElseIf TreeViewTopic.SelectedNode IsNot Nothing Then
                ' A topic under the shared-files node lists only that user's shared files in the
                ' matching filedir, while the shared-files node itself lists all of them.
                If parentName = filesharedir Then
                    sql1 = "select * from FileShared where UserID='" & UserID.Replace("'", "''") & "' and filedir='" & nodeText.Replace("'", "''") & "'"
                    dtExport = SDB_ExecuteSQL(sql1)
                    For i = 1 To dtExport.Rows.Count
                        ReDim Preserve exportlist(i)
                        exportlist(i) = Application.StartupPath & "\User\" & UserID & "\File\" & dtExport.Rows(i - 1)("filedir") & "\" & dtExport.Rows(i - 1)("Filename")
                    Next
                ElseIf nodeName = filesharedir Then
                    sql1 = "select * from FileShared where UserID='" & UserID.Replace("'", "''") & "'"
                    dtExport = SDB_ExecuteSQL(sql1)
                    For i = 1 To dtExport.Rows.Count
                        ReDim Preserve exportlist(i)
                        exportlist(i) = Application.StartupPath & "\User\" & UserID & "\File\" & dtExport.Rows(i - 1)("filedir") & "\" & dtExport.Rows(i - 1)("Filename")
                    Next
                Else
                    ' Any other topic node's Name is inserted unquoted as the PPID, and its files
                    ' are found through LinkTable joined to ImportFileRec.
                    sql1 = "select * from LinkTable,ImportFileRec where LinkTable.FID=ImportFileRec.FID and LinkTable.PPID=" & nodeName
                    dtExport = UDB_ExecuteSQL(sql1)
                    For i = 1 To dtExport.Rows.Count
                        ReDim Preserve exportlist(i)
                        exportlist(i) = Application.StartupPath & "\User\" & UserID & "\File\" & dtExport.Rows(i - 1)("PID") & "\" & dtExport.Rows(i - 1)("Filename")
                    Next
                End If
            End If

            ' A length of 1 means only slot 0 was filled and no file was found, so the user is
            ' warned instead of opening the export form.
            If exportlist.Length <= 1 Then
                MsgBox(My.Resources.String0198, MsgBoxStyle.Exclamation, My.Resources.String0028)
            Else
                callForm(frm_Export, Me)
            End If
        End If
    End Sub


#End Region

End Class
