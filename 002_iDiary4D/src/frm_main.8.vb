' Main-form login and file-list handling. listUserID runs after the account check: it shows the
' first-use or login dialog, and restores per-user settings and the map choice. For administrators
' who are online, it compares the local and remote program versions and may offer an update. It
' then loads both map views, seeds the date pickers from the GPS history, and restores the layout
' for the selected data tab. The fileList handlers enable context-menu items according to what is
' selected, and openFile shows the first selected file in f_InfoWindow as an image, a media clip,
' an Office document or a browser page, depending on its extension.
Imports AxWMPLib
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.IO
Imports System.IO.Path
Imports System.IO.File
Imports System.IO.Directory
Imports TMSCETools.Bitmap

Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem

Imports Microsoft.VisualBasic.FileIO
Imports TabControlEX
Imports ICSharpCode
Imports System.Media
Imports System.Net
Imports System.Net.Sockets
Imports System.Net.Mail

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''顯示所有使用者
    Sub listUserID()
        ' Reads every account from UserAccount to choose between the first-use form (no accounts)
        ' and the multi-user login form; sharing is only enabled when more than one account
        ' exists.
        Dim tDT As DataTable

        Dim sqlStr As String = "select * from UserAccount"
        tDT = SDB_ExecuteSQL(sqlStr)

        If tDT.Rows.Count > 1 Then
            f_share.Enabled = True
        End If


        If tDT.Rows.Count = 0 Then

            ' With no accounts the first-use dialog runs modally; after it closes, the form is
            ' shown again modeless with all inputs disabled and a wait cursor, as a busy display
            ' while the rest of this method loads.
            frm_FirstUse.ShowDialog(Me)
            frm_FirstUse.Show()
            frm_FirstUse.Cursor = Cursors.WaitCursor
            frm_FirstUse.btnCancel.Enabled = False
            frm_FirstUse.btnAddUser.Enabled = False
            frm_FirstUse.txtUserID.Enabled = False
            frm_FirstUse.txtUserName.Enabled = False
            frm_FirstUse.txtPass.Enabled = False
            frm_FirstUse.txtPass2.Enabled = False
            frm_FirstUse.chkifLogin.Enabled = False
            Application.DoEvents()
        Else
            ' cancelLogin is preset to True so that the dialog must clear it on a successful
            ' login; if it is still True afterwards, the login buttons are restored and nothing
            ' else is loaded.
            cancelLogin = True
            frm_MultiUser.ShowDialog(Me)
            If cancelLogin = True Then
                btnLogin.Enabled = True
                btnLogout.Enabled = False
                Return
            Else
                btnLogin.Enabled = False
                btnLogout.Enabled = True
            End If
            ' After a successful login the dialog is reopened modeless and locked, showing the
            ' logged-in UserID, so the user sees progress while loading continues.
            frm_MultiUser.Show()
            frm_MultiUser.Cursor = Cursors.WaitCursor
            frm_MultiUser.UserNameList.Text = UserID
            frm_MultiUser.UserNameList.Enabled = False
            frm_MultiUser.btnCancel.Enabled = False
            frm_MultiUser.btnLogin.Enabled = False
            frm_MultiUser.txtPass.Enabled = False
            frm_MultiUser.chkAutoLogin.Enabled = False
            Application.DoEvents()
        End If


        Me.BringToFront()

        ' A user without the settings file at PLRSPath gets a new one; otherwise the saved form
        ' style is applied.
        If Not File.Exists(PLRSPath) Then
            NewAccount_ini()
        Else
            getFormMainStyle()
        End If

        lblMapInfo.Visible = False


        btnLogin.Enabled = False
        btnLogout.Enabled = True

        ' The OSM flag selects which map provider is checked; the language menu and button apply
        ' only to the other provider, and the zoom trackbar is limited to a minimum of 2 for OSM.
        If OSM = True Then
            HtmlDecode("OSM")
            ts_Map_OSM.Checked = True
            ts_Map_Google.Checked = False
            ts_SubMapLang.Visible = False
            btnLang.Visible = False
            TrackbarZoom.Minimum = 2
        Else
            ts_Map_Google.Checked = True
            ts_Map_OSM.Checked = False
            ts_SubMapLang.Visible = True
            btnLang.Visible = True
            HtmlDecode("")
        End If
        HtmlDecode(DecodeStr)
        Application.DoEvents()


        ' Only users whose level is "adm" can use the three update menu items; the online version
        ' check below is also limited to them.
        If UserLevel <> "adm" Then
            ts_Update.Enabled = False
            ts_UpdateNotice.Enabled = False
            ts_CheckUpdate.Enabled = False
        Else
            ts_Update.Enabled = True
            ts_UpdateNotice.Enabled = True
            ts_CheckUpdate.Enabled = True
        End If

        ' When no connection is available, the update check and both map views are skipped and the
        ' offline state is recorded in networkOK and NoConnection.
        If isInternetOK() = False Then
            networkOK = False
            NetworkNotAvailable()
            NoConnection = True
        Else
            networkOK = True
            If UserLevel = "adm" Then
                Dim ConfigureIni As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"

                Dim ApDwnStr As String ''記錄已下載AP字串 ex.1.0.0
                Dim x As Integer
                Dim MyWebClient As New System.Net.WebClient()

                Dim UpdateVerINI As String = Application.StartupPath & "\UptoDateVer.ini"
                Dim GARVOVIA_APVer As String = DesignVersion

                Dim UpdateToDateApVer As String = ""
                ' The previous copy of the remote version file is deleted first, so the key read
                ' below can only come from a fresh download.
                If File.Exists(UpdateVerINI) Then
                    File.SetAttributes(UpdateVerINI, FileAttributes.Normal)
                    File.Delete(UpdateVerINI)
                End If

                getDocURL()
                Try
                    MyWebClient.DownloadFile(Doc_URL & "APVersion.txt", UpdateVerINI)
                Catch ex As Exception
                    Dim strErrorMessage As String = ex.StackTrace() & vbCrLf
                    Dim strFullMessage As String = ex.Message
                    Dim tst As String = "main_938"
                    collectErr(strErrorMessage, strFullMessage, tst)
                    GoTo nextstep
                End Try


                UpdateToDateApVer = GetINIKey("GARVOVIA", "UptoDateVer", "", UpdateVerINI)

                ' Each version a.b.c becomes one digit string: the first pass pads the last part
                ' to 4 digits and drops its dot, and the second pads the joined middle part to 8
                ' digits. For example, "1.2.3" becomes "1.20003" and then "100020003", so
                ' equal-length strings compare in numeric order.
                Dim plusVersion As Integer = 0

                ''應該不會超過 999
                For x = 0 To 1 Step 1

                    UpdateToDateApVer = Microsoft.VisualBasic.Left(UpdateToDateApVer, UpdateToDateApVer.LastIndexOf("."c)) & UpdateToDateApVer.Substring(UpdateToDateApVer.LastIndexOf("."c) + 1).PadLeft(4 * (plusVersion + 1), "0"c)
                    GARVOVIA_APVer = Microsoft.VisualBasic.Left(GARVOVIA_APVer, GARVOVIA_APVer.LastIndexOf("."c)) & GARVOVIA_APVer.Substring(GARVOVIA_APVer.LastIndexOf("."c) + 1).PadLeft(4 * (plusVersion + 1), "0"c)
                    plusVersion = plusVersion + 1
                Next

                ' A user who stored "no" for UpdateNotice in their own plrs.ini has the notice
                ' menu unchecked, which suppresses both prompts below.
                If GetINIKey(UserID, "UpdateNotice", "", ConfigureIni) = "no" Then
                    ts_UpdateNotice.Checked = False
                End If

                If ts_UpdateNotice.Checked = True Then
                    ' The login or first-use form may still be open from above; it is taken out of
                    ' TopMost, and the first-use form is closed, so the message boxes are not
                    ' hidden behind it.
                    If IsOpen("frm_MultiUser") Then
                        frm_MultiUser.TopMost = False
                    End If

                    If IsOpen("frm_FirstUse") Then
                        frm_FirstUse.TopMost = False
                        frm_FirstUse.Close()
                    End If


                    ' APDownLoaded records a version that was already downloaded; it is compared
                    ' as a string against the normalized remote version.
                    ApDwnStr = GetINIKey("GARVOVIA", "APDownLoaded", "", ConfigureIni)

                    ''遠端和 AP 一樣時
                    If UpdateToDateApVer <= ApDwnStr Then
                        ' When the user accepts, the downloaded-version record is cleared and
                        ' StartUpdate is set before the form closes, and the method exits without
                        ' loading maps or tabs.
                        If MsgBox(My.Resources.String0532, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.String0533) = MsgBoxResult.Yes Then
                            SetINIKey("GARVOVIA", "APDownLoaded", "", ConfigureIni)
                            ''''執行Ap updater and close ap.
                            StartUpdate = True
                            Me.Close()
                            Exit Sub
                        End If
                    ElseIf UpdateToDateApVer > GARVOVIA_APVer And ts_UpdateNotice.Checked = True Then
                        If MsgBox(My.Resources.String0523, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.String0524) = MsgBoxResult.Yes Then ''download new version soft

                            ' The normalized remote version is stored in the download form's
                            ' TextBox1.Tag for later use there.
                            frm_Download.TextBox1.Tag = UpdateToDateApVer
                            ' The numeric gap decides the package. "100020003" against "100030000"
                            ' differs by 9997, so a change in the first or second part normally
                            ' exceeds 999 and fetches "iDiary4D". A change in the last part alone,
                            ' such as "100020003" against "100020009", stays within 999 and
                            ' fetches "Minor".
                            If CDbl(UpdateToDateApVer) - CDbl(GARVOVIA_APVer) > 999 Then
                                DownloadAP("iDiary4D")
                            Else
                                DownloadAP("Minor")
                            End If

                        End If
                    End If
                End If

nextstep:
            End If
            ' The map page size follows PictureBox1, and each view adds its own offset to MapLayer
            ' for the zoom level; both pages receive the center and search coordinates as query
            ' parameters.
            MapWidth = PictureBox1.Width
            MapHeight = PictureBox1.Height
            WebMap.Navigate(New Uri(mapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiffMap & "&width=" & MapWidth & "&height=" & MapHeight & "&lo_search=" & SearchX & "&la_search=" & SearchY))
            WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiff & "&width=" & MapWidth & "&height=" & MapHeight & "&lo_search=" & SearchX & "&la_search=" & SearchY))
        End If

        ButtonEnable()
        RunImportPPC = False


        ' The earliest GPS recording is shifted by the time-zone hours stored in the same row, and
        ' that local time seeds both the start date and start time pickers.
        Dim tDT2 As DataTable = UDB_ExecuteSQL("select startrectime, Timezone from GPSHistory order by startrectime limit 1")

        If tDT2.Rows.Count > 0 Then
            txtStartDate.Value = CDate(tDT2.Rows(0).Item("startrectime")).AddHours(CInt(tDT2.Rows(0).Item("timezone").ToString))
            txtStartTime.Value = CDate(tDT2.Rows(0).Item("startrectime")).AddHours(CInt(tDT2.Rows(0).Item("timezone").ToString))
        End If

        ' Every SQLite table whose name starts with gpsdata contributes the four characters after
        ' that prefix to GPS_YR, separated by ";".
        tDT2 = UDB_ExecuteSQL("SELECT name FROM sqlite_master WHERE type='table' and name like 'gpsdata%'")

        If tDT2.Rows.Count > 0 Then
            For i As Integer = 0 To tDT2.Rows.Count - 1
                GPS_YR = GPS_YR & tDT2.Rows(i)("name").ToString.Substring(7, 4) & ";"
            Next
        End If

        ' Each data tab has its own splitter sizes and panel-visibility settings. Index 2 is the
        ' GPS view, with the file panel toggle; 1 is the file view and 0 the topic view, each with
        ' the map panel toggle; any other index only restores the splitters.
        If TabDataCtrl.SelectedIndex = 2 Then
            getiniGPS()
            enableGPSButtons()

            leftPanel.SplitterDistance = leftPanelWidth2
            rightPanel.SplitterDistance = upperPanelHeight2

            rightPanel.Panel2Collapsed = False
            btnShowFilePanel.Checked = FilePanel
            rightPanel.Panel1Collapsed = Not (btnShowFilePanel.Checked)
            If btnShowFilePanel.Checked Then btnShowFilePanel.Text = My.Resources.String0167 Else btnShowFilePanel.Text = My.Resources.String0168
            If btnShowFilePanel.Checked Then btnShowFilePanel.ToolTipText = My.Resources.String0388 Else btnShowFilePanel.ToolTipText = My.Resources.String0387
            btnShowFilePanel.Visible = True
            btnShowMapPanel.Visible = False

            ''設定之前使用的 GPS 檔案為第一筆
            focusGPSID = focusTrack
            drawTrack = True
            First_GPS = False
        ElseIf TabDataCtrl.SelectedIndex = 1 Then
            EnableButtonforFile()
            getiniFile()
            leftPanel.SplitterDistance = leftPanelWidth1
            rightPanel.SplitterDistance = upperPanelHeight1

            rightPanel.Panel1Collapsed = False
            btnShowMapPanel.Checked = MapPanel
            rightPanel.Panel2Collapsed = Not (MapPanel)
            If MapPanel Then btnShowMapPanel.Text = My.Resources.String0169 Else btnShowMapPanel.Text = My.Resources.String0170
            If MapPanel Then btnShowMapPanel.ToolTipText = My.Resources.String0325 Else btnShowMapPanel.ToolTipText = My.Resources.String0389
            btnShowMapPanel.Visible = True
            btnShowFilePanel.Visible = False
            btn_SetCoverFile.Visible = False
            First_DIR = False
        ElseIf TabDataCtrl.SelectedIndex = 0 Then
            DisableButtonforProj()
            getinitheme()

            leftPanel.SplitterDistance = leftPanelWidth0
            rightPanel.SplitterDistance = upperPanelHeight0

            rightPanel.Panel1Collapsed = False
            btnShowMapPanel.Checked = MapPanel0
            rightPanel.Panel2Collapsed = Not (MapPanel0)
            If MapPanel0 Then btnShowMapPanel.Text = My.Resources.String0169 Else btnShowMapPanel.Text = My.Resources.String0170
            If MapPanel0 Then btnShowMapPanel.ToolTipText = My.Resources.String0325 Else btnShowMapPanel.ToolTipText = My.Resources.String0389
            btnShowMapPanel.Visible = True
            btnShowFilePanel.Visible = False
            First_PROJ = True
        Else
            leftPanel.SplitterDistance = leftPanelWidth3
            rightPanel.SplitterDistance = upperPanelHeight3
            btn_SetCoverFile.Visible = False
        End If

    End Sub

    Private Sub fileList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fileList.KeyDown
        ' Ctrl+A selects every item in the file list.
        If e.KeyCode = Keys.A And e.Control Then
            For i As Integer = 0 To fileList.Items.Count - 1
                fileList.Items(i).Selected = True
            Next
            fileList.Focus()
        End If
    End Sub

    Private Sub ListView1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileList.LostFocus

    End Sub

    Private Sub fileList_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fileList.MouseClick
        Dim isAllPics As Boolean
        Dim isAllGPS As Boolean
        Dim isAllMov As Boolean
        Dim fileExt As String
        Dim fileTp As String
        Dim i As Integer
        Dim j As Integer

        ' Copy is enabled only when something is selected, and paste only when a copy list exists
        ' from an earlier copy.
        f_copy.Enabled = False
        If copyfilelist Is Nothing Then
            f_paste.Enabled = False
        Else
            f_paste.Enabled = True
        End If
        If fileList.SelectedItems.Count > 0 Then
            UpdateMarkLocate = False
            f_copy.Enabled = True
            ' The clicked item's Name, which holds the full path, is stored in the form-level
            ' currentFileName for the other handlers.
            currentFileName = fileList.GetItemAt(e.X, e.Y).Name

            ' A right-click picks the context menu for the topic tab (index 0) or for the other
            ' tabs; a left-click shows the clicked file on the map instead.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If TabDataCtrl.SelectedIndex = 0 Then
                    fileList.ContextMenuStrip = ContextMenuStripForTopicFile
                Else
                    fileList.ContextMenuStrip = ContextMenuStrip1
                End If


            Else
                ShowFileOnMap()
            End If

            ' isAllPics stays True only if every selected item is of type "pic". isAllGPS becomes
            ' True if any selected item has a numeric Name, which this form treats as a GPS entry
            ' rather than a file.
            isAllPics = True
            For i = 0 To fileList.SelectedItems.Count - 1
                fileExt = Path.GetExtension(fileList.SelectedItems(i).Name) ''Extension of Currentfile name.
                fileTp = getFileType(fileExt)
                If fileTp <> "pic" Then
                    isAllPics = False
                    Exit For
                End If
            Next

            isAllGPS = False
            For j = 0 To fileList.SelectedItems.Count - 1
                If IsNumeric(fileList.SelectedItems(j).Name) Then
                    isAllGPS = True
                    Exit For
                End If
            Next

            isAllMov = False
            For i = 0 To fileList.SelectedItems.Count - 1
                fileExt = Path.GetExtension(fileList.SelectedItems(i).Name) ''Extension of Currentfile name.
                fileTp = getFileType(fileExt)
                If fileTp = "video" Or fileTp = "audio" Then
                    isAllMov = True
                    Exit For
                End If
            Next

            ' Menu items are chosen in priority order: all pictures enable everything, including
            ' camera selection and rotation; any GPS entry disables all of them; a mixed selection
            ' enables everything except camera selection and rotation. Share is first turned off
            ' in every case.
            If isAllPics Then
                f_share.Enabled = False
                f_selectDC.Enabled = True
                f_timeadjust.Enabled = True
                f_timerestore.Enabled = True
                f_FileMergeGPS.Enabled = True
                f_clearGPS.Enabled = True
                f_addToProj.Enabled = True
                RotateImageToolStripMenuItem.Enabled = True
                f_property.Enabled = True
            ElseIf isAllGPS Then
                f_share.Enabled = False
                f_selectDC.Enabled = False
                f_timeadjust.Enabled = False
                f_timerestore.Enabled = False
                f_FileMergeGPS.Enabled = False
                f_clearGPS.Enabled = False
                f_addToProj.Enabled = False
                RotateImageToolStripMenuItem.Enabled = False
                f_property.Enabled = False
            Else
                f_share.Enabled = False
                f_selectDC.Enabled = False
                f_timeadjust.Enabled = True
                f_timerestore.Enabled = True
                f_FileMergeGPS.Enabled = True
                f_clearGPS.Enabled = True
                f_addToProj.Enabled = True
                RotateImageToolStripMenuItem.Enabled = False
                f_property.Enabled = True

            End If


            ' Share is re-enabled for non-GPS selections only when more than one user account
            ' exists, the same rule used at login.
            If Not isAllGPS Then

                Dim tDT As DataTable
                Dim sqlStr As String = "select * from UserAccount"
                tDT = SDB_ExecuteSQL(sqlStr)

                If tDT.Rows.Count > 1 Then
                    f_share.Enabled = True
                End If
            End If

        End If
        Cursor = Cursors.Default
        fileList.Focus()
    End Sub

    Private Sub openFileWithOSAP()
        If fileList.SelectedItems.Count > 0 Then
            UseWaitCursor = True
            ' Numeric names are GPS entries with no file to open, so they are skipped; otherwise
            ' the first selected file goes to OpenOtherFile.
            If IsNumeric(fileList.SelectedItems(0).Name) Then
                UseWaitCursor = False
                Return
            End If


            OpenOtherFile(fileList.SelectedItems(0).Name)
            UseWaitCursor = False
        End If
    End Sub


    ''' <summary>
    ''' Shows the first selected file inside f_InfoWindow. It chooses the viewer from getFileType
    ''' and sets the index and count labels that f_InfoWindow navigates with.
    ''' </summary>
    Private Sub openFile()
        Dim currentFileIndex As Integer
        Dim currentDIRtemp As String
        Dim currentFileName As String
        Dim currentFileExt As String
        Dim nextIsGPS As Boolean
        Dim fileTp As Object
        Dim FileTp2 As String

        If fileList.SelectedItems.Count > 0 Then

            Me.UseWaitCursor = True
            If IsNumeric(fileList.SelectedItems(0).Name) Then
                Me.UseWaitCursor = False
                Return
            End If

            nextIsGPS = False
            ' The parent folder name is taken from the full path. For "C:\a\b\c.jpg", cutting at
            ' the last "\" gives "C:\a\b", and the part after the next "\" gives "b". A non-empty
            ' NewDirName that differs from it replaces it.
            currentDIRtemp = fileList.SelectedItems(0).Name
            currentDIRtemp = Microsoft.VisualBasic.Left(currentDIRtemp, currentDIRtemp.LastIndexOf("\"c))
            currentDIRtemp = currentDIRtemp.Substring(currentDIRtemp.LastIndexOf("\"c) + 1)
            currentFileName = fileList.SelectedItems(0).Name.Substring(fileList.SelectedItems(0).Name.LastIndexOf("\"c) + 1)
            If NewDirName <> "" And NewDirName <> currentDIRtemp Then
                currentDIRtemp = NewDirName
            End If

            ' The counter shows a one-based position out of the total item count. For example, the
            ' third of ten items shows "3" and "/10".
            currentFileIndex = fileList.Items.Count
            f_InfoWindow.lblFileCount.Text = "/" & currentFileIndex
            f_InfoWindow.txtFileIndex.Text = fileList.SelectedItems(0).Index + 1

            currentFileExt = Path.GetExtension(fileList.SelectedItems(0).Name) ''Extension of Currentfile name.
            ' The rotation buttons are disabled first and re-enabled only for pictures, so they
            ' never stay enabled for other file types.
            f_InfoWindow.btn90right.Enabled = False
            f_InfoWindow.btn90left.Enabled = False
            f_InfoWindow.btn180.Enabled = False
            fileTp = getFileType(currentFileExt)
            Select Case fileTp
                Case "pic"
                    ' The picture is built from an in-memory copy of the file's bytes, so the
                    ' image does not keep the file itself open.
                    f_InfoWindow.PictureBox1.Image = Image.FromStream(New MemoryStream(ReadAllBytes(fileList.SelectedItems(0).Name)))
                    f_InfoWindow.PictureBox1.BringToFront()
                    f_InfoWindow.PictureBox1.Visible = True
                    f_InfoWindow.AxWindowMediaPlayer1.settings.autoStart = False
                    f_InfoWindow.btn90right.Enabled = True
                    f_InfoWindow.btn90left.Enabled = True
                    f_InfoWindow.btn180.Enabled = True
                Case "video", "audio"
                    f_InfoWindow.AxWindowMediaPlayer1.Visible = True
                    ' Media files start playing as soon as the URL is set, because autoStart is
                    ' enabled before assigning it.
                    f_InfoWindow.AxWindowMediaPlayer1.settings.autoStart = True
                    f_InfoWindow.AxWindowMediaPlayer1.URL = fileList.SelectedItems(0).Name
                    f_InfoWindow.AxWindowMediaPlayer1.BringToFront()
                Case "flv"
                Case "doc", "xls", "ppt"
                    f_InfoWindow.AxWebBrowser1.Visible = True
                    f_InfoWindow.AxWebBrowser1.BringToFront()

                    ViewDocInWebbrowser(fileList.SelectedItems(0).Name, fileTp, "File")
                Case Else
                    f_InfoWindow.AxWebBrowser1.Visible = True
                    f_InfoWindow.AxWebBrowser1.BringToFront()
                    f_InfoWindow.AxWindowMediaPlayer1.settings.autoStart = False
                    FileTp2 = ""
                    ' For PDF files, the "#toolbar=0" open parameter is appended so the embedded
                    ' viewer hides its toolbar.
                    If LCase(currentFileExt) = ".pdf" Then
                        FileTp2 = "#toolbar=0"
                    End If
                    f_InfoWindow.AxWebBrowser1.Navigate2(fileList.SelectedItems(0).Name & FileTp2)
            End Select
            f_InfoWindow.lblFileCount.Text = "/" & currentFileIndex
            f_InfoWindow.txtFileIndex.Text = fileList.SelectedItems(0).Index + 1
            ' The viewer window is shown and owned by this form only if it is not already open;
            ' the main form is brought back to the front afterwards.
            If Not IsOpen("f_InfoWindow") Then
                f_InfoWindow.Show(Me)
                f_InfoWindow.Update()
            End If
            f_InfoWindow.chkFileIndex()
            Me.UseWaitCursor = False
            Me.BringToFront()

        End If

    End Sub

End Class
