' Replays a GPS track on a web map (Google or ArcGIS) and tracks whether the track was edited.
' Load restores the window geometry from a per-user INI file, opens the map pages, draws the track
' and bounds the date pickers to the track's time span. Closing saves that geometry again and, if
' the track was edited, writes its status to GPSHistory and to the matching row icon in the main
' form's list. doPlay, doPause and stopReplay move the form between pan and run modes through
' shared state such as MapMode, RunIndex, DrawPointDone and the timers. During a run they also
' lock controls and freeze the window size.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' No Handles clause is attached here, so it runs only where it is wired up elsewhere; Text is
    ''' read from sender through late binding.
    ''' </summary>
    Private Sub picedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        MsgBox("You clicked on button: " & sender.Text)
    End Sub


    Private Sub frm_GPSTrack_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Paired with Deactivate so FormActivate is true only while this window is the active one.
        FormActivate = True

    End Sub


    Private Sub frm_GPSTrack_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged

    End Sub

    Private Sub frm_GPSTrack_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        FormActivate = False


    End Sub

    Private Sub frm_GPSTrack_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Built the same way as in Load so that both read and write the same per-user file.
        Dim SettingINIfile As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' Minimized or maximized sizes are not restorable sizes, so the last normal-mode values
        ' stay in the file.
        If WindowState = FormWindowState.Normal Then    '視窗為一般模式時才儲存視窗大小，最大或最小化皆不存
            SetINIKey(UserID, "GPSTrackWidth", Width, SettingINIfile)
            SetINIKey(UserID, "GPSTrackHeight", Height, SettingINIfile)
            SetINIKey(UserID, "GPSTrackStartX", Location.X, SettingINIfile)
            SetINIKey(UserID, "GPSTrackStartY", Location.Y, SettingINIfile)
        End If

        ' FormWindowState is stored as its integer value (Normal 0, Minimized 1, Maximized 2),
        ' which is the numbering Load expects.
        SetINIKey(UserID, "GPSTrackWindowState", CInt(WindowState), SettingINIfile) '不分視窗模式，一併儲存

    End Sub

    ''' <summary>
    ''' Only an edited track prompts: Yes sets Status 2, No sets Status 1, and each branch gives
    ''' matching list rows the same image key.
    ''' </summary>
    Private Sub frm_GPSTrack_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim EditReturnConfirm As String = "您的這段軌跡資料此次有經過編輯，請問是否要將之標識為編輯完成？"
        If IfEdit = True Then

            If MsgBox(EditReturnConfirm, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "回復初始狀態") = MsgBoxResult.Yes = True Then
                ' Forces a synchronous repaint of the form's invalidated areas before the database
                ' work.
                Update()
                ' GPSHistoryQueryString supplies the whole condition, so it must already select
                ' just this track's rows.
                Dim SQLstr As String = "update GPSHistory set Status=2 where " & GPSHistoryQueryString
                UDB_ExecuteSQL(SQLstr)
                For I As Integer = 0 To frm_main.ListViewGPSData.Items.Count - 1
                    ' A row matches when its columns 1 and 2 equal the label times reformatted as
                    ' yyyy/MM/dd HH:mm:ss, so the list must hold times in exactly that form; every
                    ' matching row is changed.
                    If frm_main.ListViewGPSData.Items(I).SubItems(1).Text = Format(CDate(lblStartTime.Text), "yyyy/MM/dd HH:mm:ss") And frm_main.ListViewGPSData.Items.Item(I).SubItems(2).Text = Format(CDate(lblEndTime.Text), "yyyy/MM/dd HH:mm:ss") Then
                        frm_main.ListViewGPSData.Items(I).ImageKey = "2"
                    End If
                Next I
            Else
                Dim SQLstr As String = "update GPSHistory set Status=1 where " & GPSHistoryQueryString
                UDB_ExecuteSQL(SQLstr)
                For I As Integer = 0 To frm_main.ListViewGPSData.Items.Count - 1
                    If frm_main.ListViewGPSData.Items(I).SubItems(1).Text = Format(CDate(lblStartTime.Text), "yyyy/MM/dd HH:mm:ss") And frm_main.ListViewGPSData.Items.Item(I).SubItems(2).Text = Format(CDate(lblEndTime.Text), "yyyy/MM/dd HH:mm:ss") Then
                        frm_main.ListViewGPSData.Items(I).ImageKey = "1"
                    End If
                Next I

            End If
        End If
        ' Runs whether or not the track was edited and whatever the answer.
        EndProcessing()
    End Sub

    Private Sub frm_test_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub

    Private Sub frm_GPSTrack_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MapType = 0 ' 0:Google map;1:arcgis
        Dim SettingINIfile = Application.StartupPath & "\User\" & UserID & "\plrs.ini"

        Dim WndState As Integer = 0
        ' A missing key leaves WndState at 0 and so takes the normal-size path.
        If GetINIKey(UserID, "GPSTrackWindowState", "", SettingINIfile) <> "" Then WndState = CInt(GetINIKey(UserID, "GPSTrackWindowState", "", SettingINIfile))

        ' The saved size is applied only in normal state; minimized or maximized windows keep
        ' their designer size underneath.
        If WndState = 1 Then   ' minimized
            WindowState = FormWindowState.Minimized   ' minimized
        ElseIf WndState = 2 Then  ' maximized
            WindowState = FormWindowState.Maximized   ' maximized
        ElseIf WndState = 0 Then    ' normal
            If GetINIKey(UserID, "GPSTrackWidth", "", SettingINIfile) <> "" Then Width = CInt(GetINIKey(UserID, "GPSTrackWidth", "", SettingINIfile))
            If GetINIKey(UserID, "GPSTrackHeight", "", SettingINIfile) <> "" Then Height = CInt(GetINIKey(UserID, "GPSTrackHeight", "", SettingINIfile))
        End If

        Dim StartX As Integer
        Dim StartY As Integer
        ' Position is restored only when both keys exist; only the lower bound is clamped, e.g. a
        ' saved -20,150 becomes 0,150.
        If GetINIKey(UserID, "GPSTrackStartX", "", SettingINIfile) <> "" And GetINIKey(UserID, "GPSTrackStartY", "", SettingINIfile) <> "" Then
            StartX = CInt(GetINIKey(UserID, "GPSTrackStartX", "", SettingINIfile))
            StartY = CInt(GetINIKey(UserID, "GPSTrackStartY", "", SettingINIfile))

            If StartX < 0 Then StartX = 0
            If StartY < 0 Then StartY = 0
            SetDesktopLocation(StartX, StartY)
        End If

        '放入左邊地圖MAP

        mapWidthInit()

        MenuStrip_frmMain.Visible = False
        ' The map pages load only when a network is reported; otherwise NetworkNotAvailable
        ' handles the display.
        If My.Computer.Network.IsAvailable Then
            webMap.Navigate(New Uri(mapURL))
            WebGoogleMap.Navigate(New Uri(googlemapURL))
        Else
            NetworkNotAvailable()
        End If

        ' Created after mapWidthInit so the bitmap matches the panel's size at that point.
        bmp = New Bitmap(panelMap.Width, panelMap.Height)

        showTrack()

        ShowPICTimer = TrackFileShowLimit.Value '顯示照片或影片時間間隔
        lblTrackSpeed.Text = getTrackSpeedByTime() & " 倍速"
        lblPicShowTime.Text = TrackFileShowLimit.Value & " 秒"
        lblGPSTimeInfo.BringToFront()
        pic_run.Image = My.Resources.POI_Red
        origGPSQueryStr = GPSQueryStr
        ' Mid is 1-based and IndexOf is 0-based, so +6 starts right after "where": for "... where
        ' a=1" the result is " a=1", leading space included.
        origGPSTimeQuery = Mid(origGPSQueryStr, origGPSQueryStr.IndexOf("where") + 6)
        TimeBarPictureBox.SendToBack()

        setPlayByTimeType()


        ' Parenting to PictureBox1 makes the runner icon's location relative to that box and draws
        ' it on top of it.
        pic_run.Parent = PictureBox1

        ' With no points the form disposes itself and exits before the pickers and speed values
        ' are set.
        If DT.Rows.Count = 0 Then
            MsgBox("該軌跡段中已無任何軌跡點資料!!", MsgBoxStyle.Critical, "錯誤")
            Me.Dispose()
            Exit Sub

        End If

        ' Every picker is bounded to the track's start-to-end span; start pickers begin at the
        ' start, end pickers at the end. Any exception skips the remaining assignments silently.
        Try
            RangeBar1Start = (CDate(lblStartTime.Text))
            RangeBar1End = (CDate(lblEndTime.Text))
            DTPAP1.Value = CDate(GPSStartTime)
            DTPAP2.Value = CDate(GPSStartTime)

            DTPS1.MinDate = CDate(lblStartTime.Text)
            DTPS1.MaxDate = CDate(lblEndTime.Text)
            DTPS1.Value = CDate(lblStartTime.Text)
            DTPS2.MinDate = CDate(lblStartTime.Text)
            DTPS2.MaxDate = CDate(lblEndTime.Text)
            DTPS2.Value = CDate(lblStartTime.Text)
            DTPE1.MinDate = CDate(lblStartTime.Text)
            DTPE1.MaxDate = CDate(lblEndTime.Text)
            DTPE1.Value = CDate(lblEndTime.Text)
            DTPE2.MinDate = CDate(lblStartTime.Text)
            DTPE2.MaxDate = CDate(lblEndTime.Text)
            DTPE2.Value = CDate(lblEndTime.Text)

        Catch ex As Exception
        End Try
        TrackSpeedValue = TrackSpeed.Value
        chkPlaySyncOpenClose()

    End Sub
    Public Sub doPlay()
        ' Play is disabled while running, so repeated calls during playback return here.
        If btnPlay.Enabled = False Then Exit Sub

        TimerPlayProgressBar.Enabled = True


        ' A checked time limit keeps the timer's current interval. For video the interval becomes
        ' the remaining play time, e.g. duration 30 s at position 12.5 s gives 17500 ms.
        If IsOpen("f_infoWindowGPS") = True Then
            If chkShowPicTimeLimit.Checked = True Then  '使用者選擇顯示指定時間後關閉圖片或影片(圖片、影片以我們設定的間隔時間關閉，而非使用影片自動關閉)
                TimerShowFileInfo.Enabled = True
            ElseIf UseVideoTimer = True Then '否則的話，若為影片，則使用播放器的關閉前一秒時間秒數來自動關閉
                TimerShowFileInfo.Enabled = True
                TimerShowFileInfo.Interval = f_infoWindowGPS.AxWindowsMediaPlayer1.currentMedia.duration * 1000 - f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition * 1000
            End If
        End If

        If UseVideoTimer = True Then
            '播放更新圖檔
            f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.play()
            ' The video rate follows the same multiple as the track speed.
            f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = TrackSpeed.Value
        End If
        DrawPointDone = False
        f_infoWindowGPS.Timer3.Enabled = False '隱藏照片或影片
        lblGPSTimeInfo.Visible = False  '隱藏GPSTime

        btnPause.Enabled = True
        btnStop.Enabled = True
        btnPlay.Enabled = False
        RangeBar1.Enabled = False
        RangeBar2.Enabled = False

        pic_run.BringToFront()
        BtnRoomIn.Enabled = False
        BtnRoomOut.Enabled = False
        TrackBarZoom.Enabled = False
        btnHideShow.Enabled = False
        ' Equal minimum and maximum freeze the size during a run; stopReplay restores 700x500 and
        ' no maximum.
        Me.MinimumSize = New Size(Width, Height)

        Me.MaximumSize = New Size(Width, Height)   '使地圖總管區無法最大化，以免出現bug (當地圖總管區最大化時，從軌跡檔案下拉選單播放軌跡時所播放的GPS軌跡線，會連帶出現在主畫面上，故將主畫上面的GPS軌跡線清除掉
        ' The setup below runs only when entering run mode. Resuming after doPause finds MapMode
        ' already "Run", only turns Timer1 off, and skips recentering.
        If MapMode <> "Run" Then '「一般模式」變成「run mode」需要重新啟動GoogleMap => pan mode =>run mode
            ' Value 2 needs both ends of RangeBar2 moved in from their totals; moving just one end
            ' gives 1.
            If RangeBar2.RangeMinimum <> RangeBar2.TotalMinimum And RangeBar2.RangeMaximum <> RangeBar2.TotalMaximum Then
                RunTimeBar = 2  '距離過濾 (包括軌跡結束日期及軌跡檔案結束日期
            Else
                RunTimeBar = 1  '只有filelimit ,沒有距離過濾
            End If
            TimeBarPictureBox.Width = 0
            TimeBarPictureBox.Top = 46
            ' RangeMinimum is scaled by (Width-22)/100 pixels per unit plus RangeMinimum/24. For
            ' example, width 422 and minimum 50 add 200 + about 2.08 to TimeBarPictureBoxLeft.
            ' stopReplay uses the same formula with RangeBar1.
            TimeBarPictureBox.Left = TimeBarPictureBoxLeft + RangeBar2.RangeMinimum * ((RangeBar2.Width - 22) / 100) + RangeBar2.RangeMinimum / 24
            TimeBarPictureBox.BringToFront()
            btnEdit.Enabled = False
            Me.MaximizeBox = False
            PanelInfo.Visible = False
            TPIC0.Visible = False
            TPIC1.Visible = False
            TPIC2.Visible = False

            Dim TopDeg As Double
            Dim DownDeg As Double
            Dim LeftDeg As Double
            Dim RightDeg As Double

            ' ArcGIS maps pWidth(MapLayer)/1024 degrees per pixel on both axes. Google converts
            ' latitude through PixelToDegree and longitude linearly with pGWidth offset by
            ' mapLayerDiff.
            If MapComp = "map" Then 'arcgis map
                TopDeg = CenterY + MapHeight / 2 * pWidth(MapLayer) / 1024
                DownDeg = CenterY - MapHeight / 2 * pWidth(MapLayer) / 1024
                LeftDeg = CenterX - MapWidth / 2 * pWidth(MapLayer) / 1024
                RightDeg = CenterX + MapWidth / 2 * pWidth(MapLayer) / 1024
            Else    'google map
                TopDeg = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
                DownDeg = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
                LeftDeg = CenterX - (MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024)
                RightDeg = CenterX + (MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024)
            End If


            Dim GPSQueryStr2 As String
            ' Each case-sensitive "where" becomes "@", and the text after the last "@" is kept. X
            ' and GPSTime are then qualified with GPSData because the join adds a second table.
            GPSQueryStr2 = Replace(GPSQueryStr, "where", "@", 1, , CompareMethod.Binary)
            GPSQueryStr2 = GPSQueryStr2.Substring(GPSQueryStr2.LastIndexOf("@") + 1).Replace("not x is null", "not GPSData.X is null")
            Dim temp As String = ""

            ' For "Topic" only ImportFileRec rows whose FID is in linktable join. Being an outer
            ' join, unmatched GPS points still return, with empty FileName2 and PID2.
            If Me.Tag = "Topic" Then
                temp = "SELECT GPSData.*,ImportFileRec.Filename as FileName2,ImportFileRec.PID as PID2 FROM GPSData LEFT OUTER JOIN ImportFileRec ON GPSData.PID = ImportFileRec.PID and GPSData.FileName=ImportFileRec.FileName and ImportFileRec.FID in (select FID from linktable) " & "where (" & GPSQueryStr2.Replace("GPSTime", "GPSData.GPSTime") & ")"
            Else
                temp = "SELECT GPSData.*,ImportFileRec.Filename as FileName2,ImportFileRec.PID as PID2 FROM GPSData LEFT OUTER JOIN ImportFileRec ON GPSData.PID = ImportFileRec.PID and GPSData.FileName=ImportFileRec.FileName " & "where (" & GPSQueryStr2.Replace("GPSTime", "GPSData.GPSTime") & ")"
            End If

            Dim RunDT As DataTable = UDB_ExecuteSQL(temp)
            ' Non-null GPSTime rows are sorted ascending, so RunPOI(0) is the earliest point.
            RunPOI = RunDT.Select("not GPSTime is null", "GPSTime")   '避免無記錄時的處理
            '起始點在畫面可是視範圍五個PIC_size
            If MapComp = "map" Then
                ' The first point's pixel position is the map centre less half the icon plus the
                ' converted degree offset. Y is subtracted because screen Y grows downward. Within
                ' 5 px of an edge, the map recentres on that point and redraws.
                Dim TestX As Integer = (MapWidth / 2 - PIC_Size / 2) + (RunPOI(0).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                Dim TestY As Integer = (MapHeight / 2 - PIC_Size / 2) - (RunPOI(0).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                If TestX < 5 Or TestY < 5 Or TestX > webMap.Width - 5 - PIC_Size Or TestY > webMap.Height - 5 - PIC_Size Then
                    CenterX = RunPOI(0).Item("X")
                    CenterY = RunPOI(0).Item("Y")
                    OldCenterX = CenterX
                    OldCenterY = CenterY
                    Try
                        runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");")
                    Catch ex As Exception

                    End Try
                    DrawPointDone = False
                    WebToPicturebox()
                End If

            Else '======================以下為Google Map =========================
                Dim TestX As Integer = (MapWidth / 2 - PIC_Size / 2) + (RunPOI(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff) 'Google map
                Dim TestY As Integer
                ' DegreeToPixel receives a positive distance, with "N" or "S" chosen by the sign
                ' of the latitude difference.
                If (RunPOI(0).Item("Y") - CenterY) >= 0 Then
                    TestY = (MapHeight / 2 - PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, RunPOI(0).Item("Y") - CenterY, "N")
                Else
                    TestY = (MapHeight / 2 - PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(0).Item("Y"), "S")
                End If
                If TestX < 5 Or TestY < 5 Or TestX > webMap.Width - 5 - PIC_Size Or TestY > webMap.Height - 5 - PIC_Size Then
                    CenterX = RunPOI(0).Item("X")
                    CenterY = RunPOI(0).Item("Y")
                    OldCenterX = CenterX
                    OldCenterY = CenterY

                    Try
                        runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");")
                    Catch ex As Exception

                    End Try
                    DrawPointDone = False
                    WebToPicturebox()

                End If


            End If

            Timer1.Interval = 100
            Timer1.Enabled = True '棄用
            MapMode = "Run" '重新啟動GOOGLE or arcgis
        Else
            Timer1.Enabled = False '棄用
        End If
        ' Called on both first start and resume.
        ResetMap()

    End Sub
    ''' <summary>
    ''' MapMode stays "Run", so the next doPlay resumes without redoing the setup.
    ''' </summary>
    Public Sub doPause()

        btnPause.Enabled = False
        btnStop.Enabled = True
        btnPlay.Enabled = True
        TimerPlayProgressBar.Enabled = False
        If UseVideoTimer = True Then
            f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.pause()
        End If
        Timer1.Enabled = False '棄用
        TimerShowFileInfo.Enabled = False

    End Sub
    ''' <summary>
    ''' Returns to pan mode. Resetting RunIndex to 0 makes the next play start from the first point.
    ''' </summary>
    Private Sub stopReplay()
        TimerPlayProgressBar.Enabled = False

        TimeBarPictureBox.Width = 0
        If IsOpen("f_infoWindowGPS") = True Then f_infoWindowGPS.Close()

        TimeBarPictureBox.Width = 0

        TimeBarPictureBox.Left = TimeBarPictureBoxLeft + RangeBar1.RangeMinimum * ((RangeBar1.Width - 22) / 100) + RangeBar1.RangeMinimum / 24
        TimeBarPictureBox.SendToBack()
        DrawPointDone = False
        btnPause.Enabled = False
        btnStop.Enabled = False
        btnPlay.Enabled = True
        RangeBar1.Enabled = True
        RangeBar2.Enabled = True
        MapMode = "Pan"
        btnEdit.Enabled = True
        Me.MaximizeBox = True
        Timer1.Enabled = False
        RunIndex = 0
        pic_run.Visible = False
        PanelInfo.Visible = False
        lblGPSTimeInfo.Visible = False
        btnEdit.Image = My.Resources.btnEdit
        btnEdit.Checked = False
        btn_selectnext.Enabled = False
        btnEdit.Text = "編輯軌跡"
        ' Zoom buttons come back only if not at their limit; e.g. at Minimum, zoom-out stays
        ' disabled.
        If TrackBarZoom.Value <> TrackBarZoom.Minimum Then BtnRoomOut.Enabled = True
        If TrackBarZoom.Value <> TrackBarZoom.Maximum Then BtnRoomIn.Enabled = True
        TrackBarZoom.Enabled = True
        btnHideShow.Enabled = True
        Me.MinimumSize = New Size(700, 500)
        Me.MaximumSize = New Size(0, 0)

    End Sub


End Class
