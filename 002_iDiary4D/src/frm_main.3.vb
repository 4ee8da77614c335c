' Supports the main window: it restores selections in the folder tree, the topic tree and a track
' list from stored IDs, and reports copy progress on a progress bar. It also sets up the form on
' load, with features enabled or disabled by edition and the map language chosen from the UI
' language, and tidies up when the form closes. The tree selection handler writes focusDirID, and
' FocusDir later uses it to find and reselect the same folder. Load runs a fixed sequence: read
' the settings, gate features by edition, pick the language, connect to the database, list the
' users, then start the map. Closing either starts the updater or asks the user to confirm, and
' the closed handler then disconnects the device, deletes the generated map pages and saves the
' window style.
Option Strict Off
Option Explicit On
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports progress for the whole job, not for one file: totalALLTransFileSize holds the bytes
    ''' of files already finished and totalALLFileSize holds the bytes of all files. No value is
    ''' assigned, so the function returns 0.
    ''' </summary>
    Private Function CopyProgress(ByVal totalFileSize As Long, _
                                 ByVal totalBytesTransferred As Long, _
                                 ByVal streamSize As Long, _
                                 ByVal streamBytesTransferred As Long, _
                                 ByVal dwStreamNumber As Integer, _
                                 ByVal dwCallbackReason As Integer, _
                                 ByVal hSourceFile As Integer, _
                                 ByVal hDestinationFile As Integer, _
                                 ByVal lpData As Integer) As Integer


        ' Example: 300 bytes done in earlier files, 50 in this one, 700 in total gives 350/700*100
        ' = 50. If totalALLFileSize is 0 the quotient is not finite and Convert.ToInt32 rejects
        ' it, and a result outside the bar's range is refused by ProgressBar.Value.
        ProgressBar1.Value = Convert.ToInt32((totalALLTransFileSize + totalBytesTransferred) / totalALLFileSize * 100)
        ' Pumps the message queue so the bar repaints while the copy blocks the UI thread.
        Application.DoEvents()
    End Function
    ''' <summary>
    ''' Returns every descendant of tnParent, depth first, with each parent listed before its
    ''' children; tnParent itself is left out. For A with children B (holding C) and D, the result
    ''' is B, C, D. A node without children gives an empty list.
    ''' </summary>
    Private Function GetAllChildTag(ByVal tnParent As TreeNode) As ArrayList

        Dim total_arr As New ArrayList

        For Each tnChild As TreeNode In tnParent.Nodes

            total_arr.Add(tnChild)

            total_arr.AddRange(GetAllChildTag(tnChild))

        Next

        Return total_arr

    End Function
    Public Sub FocusGPSHistory(Optional ByVal gpsList As ListView = Nothing)
        Dim i As Integer
        Dim tempid As String
        ' Without a list given, the track list of this form is used.
        If gpsList Is Nothing Then gpsList = ListViewGPSData

        If focusGPSID = "" Then Exit Sub

        ' The leading ";" lets the first ID match too, so focusGPSID must be a list of IDs each
        ' ending in ";". For example "12;15;" becomes ";12;15;", which matches items named 12 and
        ' 15 but not 1.
        tempid = ";" & focusGPSID

        For i = 0 To gpsList.Items.Count - 1
            ' Matching items are only added to the selection; items already selected stay
            ' selected.
            If InStr(tempid, ";" & gpsList.Items(i).Name.ToString & ";") > 0 Then
                gpsList.Items(i).Selected = True
                gpsList.Items(i).EnsureVisible()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reselects the folder whose name, with its trailing " (count)" removed, equals focusDirID,
    ''' the value stored by TreeViewDir_AfterSelect.
    ''' </summary>
    Public Sub FocusDir()
        '取得Focus資料夾位置
        Dim subNode As TreeNode
        For Each tn1 As TreeNode In TreeViewDir.Nodes
            ' An empty focusDirID stops the search before any node is checked.
            If focusDirID = "" Then Exit Sub
            ' Only descendants of each root are compared; the root nodes themselves are never
            ' matched.
            For Each tn2 As TreeNode In GetAllChildTag(tn1)
                subNode = tn2
                Dim tempNode = tn2
                Try
                    ' For "Trip (5)", LastIndexOf gives 5 and Left takes 4 characters, "Trip".
                    ' Without a "(" the length is negative, so Left throws and the Catch skips
                    ' that node.
                    If Microsoft.VisualBasic.Left(subNode.Text, subNode.Text.LastIndexOf("("c) - 1) = focusDirID Then
                        TreeViewDir.SelectedNode = subNode
                        TreeViewDir.SelectedNode.EnsureVisible()
                        ' Leaves only the inner loop, so later roots are still searched and a
                        ' later match replaces this selection.
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next
        Next
    End Sub
    ''' <summary>
    ''' Selects and expands the topic node named focusProj; an empty tree also clears focusProj.
    ''' </summary>
    Public Sub FocusProject()
        If focusProj = "" Then Exit Sub
        If TreeViewTopic.Nodes.Count = 0 Then
            focusProj = ""
            Exit Sub
        End If

        For Each TopicNode As TreeNode In TreeViewTopic.Nodes
            ' The node titled filesharedir is selected whenever the loop reaches it. If no project
            ' matches, that selection stays; if the project comes first, the loop ends before
            ' reaching it.
            If TopicNode.Text <> filesharedir Then
                If TopicNode.Text = focusProj Then
                    TreeViewTopic.SelectedNode = TopicNode
                    TreeViewTopic.SelectedNode.EnsureVisible()
                    TreeViewTopic.SelectedNode.ExpandAll()
                    For Each SubNode As TreeNode In TopicNode.Nodes
                        ' The theme stays selected, as a click on it leaves it, and its files are shown.
                        If InStr(SubNode.Text, My.Resources.String0161) > 0 Then
                            lblGPSTimeInfo.Visible = False
                            fileList.ShowItemToolTips = True
                            ShowProjFile()
                        End If
                    Next
                    ' Stops at the first topic whose text matches, so a later node with the same
                    ' name is never selected.
                    Exit For
                End If
            Else
                TreeViewTopic.SelectedNode = TopicNode
                TreeViewTopic.SelectedNode.EnsureVisible()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds a row: item_title fills the first column and each further string fills the next subitem
    ''' in order. With no subitem titles the loop runs from 0 to -1, so it runs no times.
    ''' </summary>
    Private Sub ListViewMakeRow(ByVal lvw As ListView, ByVal item_title As String,
    ByVal ParamArray subitem_titles() As String)
        ' Make the specified row.
        ' Add the item title.
        Dim lvi As ListViewItem
        lvi = lvw.Items.Add(item_title)

        ' Add the subitem titles.
        Dim i As Integer
        For i = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
            lvi.SubItems.Add(subitem_titles(i))
        Next i
    End Sub
    ''' <summary>
    ''' FormActivate stays True while this window is in the foreground; Deactivate sets it back to
    ''' False.
    ''' </summary>
    Private Sub frm_main_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        TransparentPictureBox1.Enabled = True
        FormActivate = True
    End Sub
    Private Sub frm_main_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        FormActivate = False
    End Sub
    Private Sub frm_main_DragLeave(sender As Object, e As EventArgs) Handles Me.DragLeave
    End Sub
    Private Sub frm_main_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Dim MyErr, MyMsg, MyFunName As String
        ' A failed disconnect is logged under "main_002" and not raised again, so the cleanup
        ' below still runs.
        Try
            garvoviaPTR.disconnectPTR()
        Catch ex As Exception
            MyErr = ex.StackTrace & vbNewLine
            MyMsg = ex.Message
            MyFunName = "main_002"
            collectErr(MyErr, MyMsg, MyFunName)
        End Try

        WebGoogleMap.Stop()

        ' Deletes the map pages left in the startup folder, one per language suffix; the Exists
        ' checks avoid errors when a page was never written.
        If IO.File.Exists(Application.StartupPath & "\forHost.htm") Then
            IO.File.Delete(Application.StartupPath & "\forHost.htm")
        End If

        If IO.File.Exists(Application.StartupPath & "\forEn.htm") Then
            IO.File.Delete(Application.StartupPath & "\forEn.htm")
        End If

        If IO.File.Exists(Application.StartupPath & "\forTw.htm") Then
            IO.File.Delete(Application.StartupPath & "\forTw.htm")
        End If

        If IO.File.Exists(Application.StartupPath & "\forDe.htm") Then
            IO.File.Delete(Application.StartupPath & "\forDe.htm")
        End If

        If IO.File.Exists(Application.StartupPath & "\forFr.htm") Then
            IO.File.Delete(Application.StartupPath & "\forFr.htm")
        End If

        If IO.File.Exists(Application.StartupPath & "\forJp.htm") Then
            IO.File.Delete(Application.StartupPath & "\forJp.htm")
        End If

        If IO.File.Exists(Application.StartupPath & "\forCn.htm") Then
            IO.File.Delete(Application.StartupPath & "\forCn.htm")
        End If

        ' Saves the window style last, after the device and the map page have been released.
        recordFormMainStyle()
    End Sub
    Private Sub frm_main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' While an update is pending the user is not asked; the updater starts if it is present,
        ' and the form closes even if the start fails.
        If StartUpdate Then
            If IO.File.Exists(Application.StartupPath & "\update\autoupdater.exe") Then
                Try
                    System.Diagnostics.Process.Start(Application.StartupPath & "\update\autoupdater.exe")
                Catch ee As Exception
                    MsgBox(My.Resources.String0539)
                    Dim MyErr, MyMsg, MyFunName As String
                    MyErr = ee.StackTrace & vbNewLine
                    MyMsg = ee.Message
                    MyFunName = "main_930"

                    collectErr(MyErr, MyMsg, MyFunName)
                End Try
            End If
            e.Cancel = False
        Else

            ' Only Yes closes the form and sets StopList; No cancels the close and leaves the form
            ' open.
            If MsgBox(My.Resources.String0157, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0158) = MsgBoxResult.Yes Then
                StopList = True
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub frm_main_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
    End Sub
    Private Sub frm_main_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        MsgBox("main ok")
    End Sub
    Private Sub main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        ' Language comes from the RITI section of the INI settings and picks the Select Case
        ' branch further down.
        Language = GetINIKey("RITI", "Language", "", RegPath)
        Debug.Print("****************** Begin frm_main load : " & (Now - TestTime).TotalSeconds.ToString & " sec")
        TestTime = Now

        ' hostTWLang is only ever cleared here, never set, so its starting value comes from
        ' elsewhere.
        If getIeMasterLanguage.Contains("TW") = False Then
            hostTWLang = False
        End If

        ' Sets the title code and user limit by edition: master 10, pro 4 with MaxTrack 2, std 1
        ' with many features disabled. Any other value keeps the defaults and leaves MainMapLang
        ' unchanged.
        Select Case APVersion
            Case "master"
                ProductCode = My.Resources.String0429
                UserCntLimit = 10
                ts_TrackEncode.Visible = True
            Case "pro"
                ProductCode = My.Resources.String0430
                UserCntLimit = 4
                MaxTrack = 2
                ts_TrackEncode.Visible = False
                License = "LA_pro"
                MainMapLang = Pro_Google
            Case "std"
                ProductCode = My.Resources.String0431
                UserCntLimit = 1
                chkPlaySync.Enabled = False
                chkPlaySync.ForeColor = Color.FromArgb(180, 180, 180)
                g_AnalysisGPSData.Enabled = False
                ts_TrackEncode.Visible = False
                ts_UserAdd.Enabled = False
                ts_ResetPass.Enabled = False
                ts_DelAccount.Enabled = False
                frm_FileTimeFix.TabControlEX1.Enabled = False
                btnExportGPS.Enabled = False
                ts_ExportGPSData.Enabled = False
                btn_exportFile.Enabled = False
                ts_ExportFile.Enabled = False
                f_export.Enabled = False
                btnDIY.Enabled = False
                btnShowDIYTextOnMap.Enabled = False
                ts_Language.Enabled = False
                ts_Language_en.Enabled = False
                ts_Language_def.Enabled = False
                editmode_2.Enabled = False
                editmode_3.Enabled = False
                editmode_5.Enabled = False
                btnMergeGPSData.Enabled = False
                btnSeperateGPS.Enabled = False
                ts_MergeGPSData.Enabled = False
                ts_SeperateGPS.Enabled = False
                g_MergeGPSData.Enabled = False
                g_SeperateGPSData.Enabled = False
                g_ExportGPSData.Enabled = False
                ts_Print.Enabled = False
                ts_PrintPreview.Enabled = False
                ts_PageSet.Enabled = False
                btnLang.ForeColor = Color.FromArgb(170, 170, 170)
                btnMaxMap.Image = My.Resources.toFullOff
                frm_FileTimeFix.BtnLang.ForeColor = Color.FromArgb(170, 170, 170)
                ts_SubMapLang.Enabled = False
                ts_Sub_En.Enabled = False
                ts_Sub_De.Enabled = False
                ts_Sub_Fr.Enabled = False
                ts_Sub_Jp.Enabled = False
                ts_Sub_Tw.Enabled = False

                MainMapLang = Std_Google

        End Select

        Me.Text = "iDiary 4D " & ProductCode & "  " & ReleaseVersion

        disableGPSButtons()

        resetGarvoviaPTR()

        Me.ImeMode = ImeMode.OnHalf
        PicTopic.Visible = False
        Me.Controls.Add(PicTopic)

        btnMap.Visible = False
        ToolStripDIY.Visible = False
        ToolStripGPS.Visible = False
        PanelGPS_Section.Visible = False
        PanelGPS_Play.Visible = False

        Label22.Enabled = True

        CloseDIYBtn()
        ts_Sub_En.Checked = False
        ts_Sub_De.Checked = False
        ts_Sub_Fr.Checked = False
        ts_Sub_Jp.Checked = False
        ts_Sub_Tw.Checked = False

        ' "cht" has its own empty case, so neither branch runs for it: no language menu item is
        ' checked and SubMapLang and DecodeStr keep their earlier values. In both other branches
        ' hostTWLang picks English for the sub map and its absence picks Tw.
        Select Case Language
            Case "en"
                ts_Language_en.Checked = True
                ts_SearchOption.Enabled = False
                ts_SearchOption.Visible = False
                If hostTWLang Then
                    ts_Sub_En.Checked = True
                    SubMapLang = Google_En
                    DecodeStr = "En"
                Else
                    ts_Sub_Tw.Checked = True
                    SubMapLang = Google_Tw
                    DecodeStr = "Tw"
                End If
            Case "cht"
            Case Else
                ts_Language_def.Checked = True
                ts_SearchOption.Enabled = True
                ts_SearchOption.Visible = True
                ts_OutsideTaiwan.Checked = False
                If hostTWLang Then
                    ts_Sub_En.Checked = True
                    SubMapLang = Google_En
                    DecodeStr = "En"
                Else
                    ts_Sub_Tw.Checked = True
                    SubMapLang = Google_Tw
                    DecodeStr = "Tw"
                End If
        End Select

        lblTrackSpeed.Text = getTrackSpeedByTime() & My.Resources.String0009
        lblPicShowTime.Text = TrackFileShowLimit.Value & My.Resources.String0056
        TrackSpeedValue = TrackSpeed.Value
        setPlayByTimeType()
        ShowPICTimer = TrackFileShowLimit.Value

        dblLocalTimeZone = CurrentTimeZone

        SysDBConnection()

        listTimeZone()

        'gps
        ListViewGPSData.ShowItemToolTips = True

        lblUserID.Text = ""

        mapWidthInit()

        fileList.SmallImageList = Icons32
        fileList.LargeImageList = IconsBig
        buttonDisable()

        '------------------ Begin 手機離線地圖 ----------------------
        Gkey = GetINIKey("GARVOVIA", "Gkey", "", RegPath)

        Debug.Print("****************** Begin listUserID : " & (Now - TestTime).TotalSeconds.ToString & " sec")
        TestTime = Now

        listUserID()

        ' Polls every 5000 ms, so the key can still arrive after load has finished.
        Timer_GetGKey.Interval = 5000
        Timer_GetGKey.Enabled = True


        ' Keeps the window on top while the setup below runs; it is turned off again once the map
        ' is initialised.
        Me.TopMost = True


        If activetab = "3" Then
            btnStartSearch.Cursor = Cursors.Default
            DefaultState()
            lblMapInfo.Visible = False
            ResetMap()
            WebToPicturebox()
        Else
            chkTrackBarZoomValue()
        End If

        ' Both IDs are parsed as hexadecimal, so "100" gives 256.
        usb.ProductId = Integer.Parse("100", System.Globalization.NumberStyles.HexNumber)
        usb.VendorId = Integer.Parse("8638", System.Globalization.NumberStyles.HexNumber)

        CreateRegKey("AP", "StartupPath", Application.StartupPath)

        label5.Text = My.Resources.String0159
        TimerCheckPPC.Enabled = True

        ' MapLayer must lie within the trackbar's Minimum..Maximum, or the assignment throws.
        TrackbarZoom.Value = MapLayer

        MapWidth = PanelMap.Width
        MapHeight = PanelMap.Height
        MapMode = "Pan"

        changeResultBtn(True, False)
        setMapInit()

        Me.TopMost = False

        ToolStripSplitButton1.Image = My.Resources.view2

        ' Closes the helper forms that may still be open from before the main form appeared.
        If IsOpen("frm_MultiUser") Then
            frm_MultiUser.Close()
        End If
        If IsOpen("frm_FirstUse") Then
            frm_FirstUse.Close()
        End If
    End Sub
    Public Sub setMapInit()
        ' The map timer starts only when a network is present; otherwise NetworkNotAvailable
        ' handles the offline case.
        If My.Computer.Network.IsAvailable Then
            TimerMapInit.Enabled = True
        Else
            NetworkNotAvailable()
        End If
    End Sub
    Private Sub TreeViewDir_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeViewDir.AfterSelect
        Try
            ' Stores the folder name without its " (count)" suffix, which FocusDir matches later.
            ' A node without "(" makes Left throw, and then the previous focusDirID is kept.
            focusDirID = Microsoft.VisualBasic.Left(TreeViewDir.SelectedNode.Text, TreeViewDir.SelectedNode.Text.LastIndexOf("("c) - 1)
        Catch ex As Exception
        End Try

        lblGPSTimeInfo.Visible = False
        fileSelectStr = ""
        ZoomToLayer = True
        MyDirClick()
        ShowFile = True
        ZTLayer()
        ResetMap()
    End Sub
    ''' <summary>
    ''' Asks the shell for the icon of FilePath and wraps the handle it returns in hIcon as an Icon.
    ''' </summary>
    Private Function GetLargeIcon(ByVal FilePath As String) As System.Drawing.Icon
        Dim sFilePathTemp As String
        Dim lngIcoTemp As IntPtr
        Dim typSHFileInfoTemp As SHFILEINFO

        typSHFileInfoTemp = New SHFILEINFO
        ' The buffers are sized to 260 and 80 characters, the fixed lengths of the display-name
        ' and type-name fields in the Win32 SHFILEINFO structure.
        typSHFileInfoTemp.szDisplayName = New String(ChrW(0), 260)
        typSHFileInfoTemp.szTypeName = New String(ChrW(0), 80)

        sFilePathTemp = FilePath
        ' Flag &H100 is SHGFI_ICON, which asks for an icon handle. The function's return value is
        ' ignored; the icon is read from the structure instead.
        lngIcoTemp = SHGetFileInfo(sFilePathTemp, 0, _
                                   typSHFileInfoTemp, _
                                   System.Runtime.InteropServices.Marshal.SizeOf(typSHFileInfoTemp), &H100)

        GetLargeIcon = System.Drawing.Icon.FromHandle(typSHFileInfoTemp.hIcon)
    End Function
End Class
