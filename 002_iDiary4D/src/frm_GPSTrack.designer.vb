Partial Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改
    '請不要使用程式碼編輯器進行修改
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_GPSTrack))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.panelMap = New System.Windows.Forms.Panel
        Me.btnMap = New System.Windows.Forms.Button
        Me.btnSatMap = New System.Windows.Forms.Button
        Me.PanelDelPic = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.btnDelPicCancel = New System.Windows.Forms.Button
        Me.btnDelPicOK = New System.Windows.Forms.Button
        Me.PanelAddPicByTime = New System.Windows.Forms.Panel
        Me.chkFlag = New System.Windows.Forms.CheckBox
        Me.DTPAP2 = New System.Windows.Forms.DateTimePicker
        Me.DTPAP1 = New System.Windows.Forms.DateTimePicker
        Me.Label12 = New System.Windows.Forms.Label
        Me.PanelAddPic = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnAddPicBySecCancel = New System.Windows.Forms.Button
        Me.btnAddPicBySec = New System.Windows.Forms.Button
        Me.NUDAddPicBySec = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.NUDAddPic = New System.Windows.Forms.NumericUpDown
        Me.LabelAddPic = New System.Windows.Forms.Label
        Me.btnAddPicCancel = New System.Windows.Forms.Button
        Me.btnAddPicOK = New System.Windows.Forms.Button
        Me.PanelSelectPIC = New System.Windows.Forms.Panel
        Me.btnSelectCancel = New System.Windows.Forms.Button
        Me.btnSelectAction = New System.Windows.Forms.Button
        Me.DTPE2 = New System.Windows.Forms.DateTimePicker
        Me.DTPE1 = New System.Windows.Forms.DateTimePicker
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.DTPS2 = New System.Windows.Forms.DateTimePicker
        Me.DTPS1 = New System.Windows.Forms.DateTimePicker
        Me.PanelInfo = New System.Windows.Forms.Panel
        Me.InfoHeader = New System.Windows.Forms.Panel
        Me.CloseInfo = New System.Windows.Forms.Button
        Me.GroupBoxInfo = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.InfoSize4x = New System.Windows.Forms.RadioButton
        Me.InfoSize2x = New System.Windows.Forms.RadioButton
        Me.InfoSize1x = New System.Windows.Forms.RadioButton
        Me.LabInfo4 = New System.Windows.Forms.Label
        Me.LabInfo3 = New System.Windows.Forms.Label
        Me.LabInfo2 = New System.Windows.Forms.Label
        Me.PictureBoxInfo = New System.Windows.Forms.PictureBox
        Me.LabInfo1 = New System.Windows.Forms.Label
        Me.AxWindowsMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer
        Me.TPIC2 = New TransparentPictureBox
        Me.TPIC1 = New TransparentPictureBox
        Me.TPIC0 = New TransparentPictureBox
        Me.PicUnavailable = New System.Windows.Forms.PictureBox
        Me.lblGPSTimeInfo = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.LabelLoading = New System.Windows.Forms.Label
        Me.PicLoading = New System.Windows.Forms.PictureBox
        Me.pic0 = New System.Windows.Forms.PictureBox
        Me.pic2 = New System.Windows.Forms.PictureBox
        Me.pic1 = New System.Windows.Forms.PictureBox
        Me.TransparentPictureBox2 = New TransparentPictureBox
        Me.TransparentPictureBox1 = New TransparentPictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pic_run = New System.Windows.Forms.PictureBox
        Me.webMap = New System.Windows.Forms.WebBrowser
        Me.WebGoogleMap = New System.Windows.Forms.WebBrowser
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TrackBarZoom = New System.Windows.Forms.TrackBar
        Me.BtnRoomIn = New System.Windows.Forms.Button
        Me.BtnRoomOut = New System.Windows.Forms.Button
        Me.btnHideShow = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoPlay2 = New System.Windows.Forms.RadioButton
        Me.rdoPlay8 = New System.Windows.Forms.RadioButton
        Me.rdoPlay1 = New System.Windows.Forms.RadioButton
        Me.rdoPlay4 = New System.Windows.Forms.RadioButton
        Me.panelLine = New System.Windows.Forms.Panel
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.chkPlaySync = New System.Windows.Forms.CheckBox
        Me.rdoPlayByTime = New System.Windows.Forms.RadioButton
        Me.rdoPlayByPoint = New System.Windows.Forms.RadioButton
        Me.btn_selectnext = New System.Windows.Forms.Button
        Me.chkShowPicTimeLimit = New System.Windows.Forms.CheckBox
        Me.btnChangeMapComp = New System.Windows.Forms.Button
        Me.panelNormal = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.lblTrackSpeed = New System.Windows.Forms.Label
        Me.panTrackControl = New System.Windows.Forms.Panel
        Me.btnStop = New System.Windows.Forms.Button
        Me.btnPlay = New System.Windows.Forms.Button
        Me.btnPause = New System.Windows.Forms.Button
        Me.lblPicShowTime = New System.Windows.Forms.Label
        Me.btnAutoEdit = New System.Windows.Forms.Button
        Me.TrackSpeed = New System.Windows.Forms.TrackBar
        Me.chkShowPic = New System.Windows.Forms.CheckBox
        Me.btn_closeGPS4 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.TrackFileShowLimit = New System.Windows.Forms.TrackBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.RangeBar1 = New Zzzz.ZzzzRangeBar
        Me.RangeBar2 = New Zzzz.ZzzzRangeBar
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.lblEndTime = New System.Windows.Forms.Label
        Me.btnBack = New System.Windows.Forms.Button
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lblEndTime2 = New System.Windows.Forms.Label
        Me.lblStartTime2 = New System.Windows.Forms.Label
        Me.TimeBarPictureBox = New System.Windows.Forms.PictureBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btn_undo = New System.Windows.Forms.ToolStripButton
        Me.btn_redo = New System.Windows.Forms.ToolStripButton
        Me.btn_restore = New System.Windows.Forms.ToolStripButton
        Me.btnEdit = New System.Windows.Forms.ToolStripButton
        Me.btnEditMode = New System.Windows.Forms.ToolStripDropDownButton
        Me.編輯模式1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.編輯模式2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.編輯模式3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.加點模式1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.加點模式2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.刪點模式ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.編輯標識點ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSelect = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnDrawLine = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.bntShowTimeAltChart = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.txtSearchWord = New System.Windows.Forms.ToolStripTextBox
        Me.btnPosit = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.statusTxt = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip_frmMain = New System.Windows.Forms.MenuStrip
        Me.tsFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ImportFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ExportFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DelFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_ImportGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ExportGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DelGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_UploadToPLRS = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ImportFromPLRS = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_FileShare = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.btnLogin = New System.Windows.Forms.ToolStripMenuItem
        Me.btnLogout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_End = New System.Windows.Forms.ToolStripMenuItem
        Me.tsView = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ShowFileType = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_AllFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_GPSFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_NoGPSFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_GPSFileModify = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_TimeFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_NoTimeFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_TimeFileModify = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_MySchedule = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_NotMySchedule = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_selectDC = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSet = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SetPTR = New System.Windows.Forms.ToolStripMenuItem
        Me.tsTool = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SYSBackup = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SYSRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_ProjManage = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ProjAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ProjEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ProjDel = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DirManage = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DirAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DirEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DirDel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_UserManage = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_UserAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_EditPass = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ResetPass = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_TimeAdjust = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_TimeRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_FileMergeGPS = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ClearGPS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_MergeGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SeperateGPS = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_OpenGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_DataQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.tsAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_AboutPLRS = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMapInit = New System.Windows.Forms.Timer(Me.components)
        Me.checkNetworkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.mapResizeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TimerShowFileInfo = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPlayProgressBar = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.panelMap.SuspendLayout()
        Me.PanelDelPic.SuspendLayout()
        Me.PanelAddPicByTime.SuspendLayout()
        Me.PanelAddPic.SuspendLayout()
        CType(Me.NUDAddPicBySec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDAddPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSelectPIC.SuspendLayout()
        Me.PanelInfo.SuspendLayout()
        Me.InfoHeader.SuspendLayout()
        Me.GroupBoxInfo.SuspendLayout()
        CType(Me.PictureBoxInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUnavailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PicLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_run, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.TrackBarZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panelLine.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelNormal.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTrackControl.SuspendLayout()
        CType(Me.TrackSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackFileShowLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.TimeBarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip_frmMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.panelMap)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnHideShow)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel3)
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        '
        'panelMap
        '
        Me.panelMap.BackColor = System.Drawing.Color.Transparent
        Me.panelMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelMap.Controls.Add(Me.btnMap)
        Me.panelMap.Controls.Add(Me.btnSatMap)
        Me.panelMap.Controls.Add(Me.PanelDelPic)
        Me.panelMap.Controls.Add(Me.PanelAddPicByTime)
        Me.panelMap.Controls.Add(Me.PanelAddPic)
        Me.panelMap.Controls.Add(Me.PanelSelectPIC)
        Me.panelMap.Controls.Add(Me.PanelInfo)
        Me.panelMap.Controls.Add(Me.TPIC2)
        Me.panelMap.Controls.Add(Me.TPIC1)
        Me.panelMap.Controls.Add(Me.TPIC0)
        Me.panelMap.Controls.Add(Me.PicUnavailable)
        Me.panelMap.Controls.Add(Me.lblGPSTimeInfo)
        Me.panelMap.Controls.Add(Me.Panel2)
        Me.panelMap.Controls.Add(Me.pic0)
        Me.panelMap.Controls.Add(Me.pic2)
        Me.panelMap.Controls.Add(Me.pic1)
        Me.panelMap.Controls.Add(Me.TransparentPictureBox2)
        Me.panelMap.Controls.Add(Me.TransparentPictureBox1)
        Me.panelMap.Controls.Add(Me.PictureBox1)
        Me.panelMap.Controls.Add(Me.pic_run)
        Me.panelMap.Controls.Add(Me.webMap)
        Me.panelMap.Controls.Add(Me.WebGoogleMap)
        resources.ApplyResources(Me.panelMap, "panelMap")
        Me.panelMap.Name = "panelMap"
        '
        'btnMap
        '
        resources.ApplyResources(Me.btnMap, "btnMap")
        Me.btnMap.BackColor = System.Drawing.Color.White
        Me.btnMap.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btnMap.Name = "btnMap"
        Me.btnMap.UseVisualStyleBackColor = False
        '
        'btnSatMap
        '
        resources.ApplyResources(Me.btnSatMap, "btnSatMap")
        Me.btnSatMap.BackColor = System.Drawing.Color.White
        Me.btnSatMap.ForeColor = System.Drawing.Color.Black
        Me.btnSatMap.Name = "btnSatMap"
        Me.btnSatMap.UseVisualStyleBackColor = False
        '
        'PanelDelPic
        '
        Me.PanelDelPic.BackColor = System.Drawing.Color.Transparent
        Me.PanelDelPic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelDelPic.Controls.Add(Me.Label13)
        Me.PanelDelPic.Controls.Add(Me.btnDelPicCancel)
        Me.PanelDelPic.Controls.Add(Me.btnDelPicOK)
        resources.ApplyResources(Me.PanelDelPic, "PanelDelPic")
        Me.PanelDelPic.Name = "PanelDelPic"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'btnDelPicCancel
        '
        resources.ApplyResources(Me.btnDelPicCancel, "btnDelPicCancel")
        Me.btnDelPicCancel.Name = "btnDelPicCancel"
        Me.btnDelPicCancel.UseVisualStyleBackColor = True
        '
        'btnDelPicOK
        '
        resources.ApplyResources(Me.btnDelPicOK, "btnDelPicOK")
        Me.btnDelPicOK.Name = "btnDelPicOK"
        Me.btnDelPicOK.UseVisualStyleBackColor = True
        '
        'PanelAddPicByTime
        '
        Me.PanelAddPicByTime.BackColor = System.Drawing.Color.Transparent
        Me.PanelAddPicByTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelAddPicByTime.Controls.Add(Me.chkFlag)
        Me.PanelAddPicByTime.Controls.Add(Me.DTPAP2)
        Me.PanelAddPicByTime.Controls.Add(Me.DTPAP1)
        Me.PanelAddPicByTime.Controls.Add(Me.Label12)
        resources.ApplyResources(Me.PanelAddPicByTime, "PanelAddPicByTime")
        Me.PanelAddPicByTime.Name = "PanelAddPicByTime"
        '
        'chkFlag
        '
        resources.ApplyResources(Me.chkFlag, "chkFlag")
        Me.chkFlag.Name = "chkFlag"
        Me.chkFlag.UseVisualStyleBackColor = True
        '
        'DTPAP2
        '
        Me.DTPAP2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.DTPAP2, "DTPAP2")
        Me.DTPAP2.Name = "DTPAP2"
        Me.DTPAP2.ShowUpDown = True
        '
        'DTPAP1
        '
        Me.DTPAP1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.DTPAP1, "DTPAP1")
        Me.DTPAP1.Name = "DTPAP1"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'PanelAddPic
        '
        Me.PanelAddPic.BackColor = System.Drawing.Color.Transparent
        Me.PanelAddPic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelAddPic.Controls.Add(Me.Label15)
        Me.PanelAddPic.Controls.Add(Me.btnAddPicBySecCancel)
        Me.PanelAddPic.Controls.Add(Me.btnAddPicBySec)
        Me.PanelAddPic.Controls.Add(Me.NUDAddPicBySec)
        Me.PanelAddPic.Controls.Add(Me.Label14)
        Me.PanelAddPic.Controls.Add(Me.NUDAddPic)
        Me.PanelAddPic.Controls.Add(Me.LabelAddPic)
        Me.PanelAddPic.Controls.Add(Me.btnAddPicCancel)
        Me.PanelAddPic.Controls.Add(Me.btnAddPicOK)
        resources.ApplyResources(Me.PanelAddPic, "PanelAddPic")
        Me.PanelAddPic.Name = "PanelAddPic"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'btnAddPicBySecCancel
        '
        resources.ApplyResources(Me.btnAddPicBySecCancel, "btnAddPicBySecCancel")
        Me.btnAddPicBySecCancel.Name = "btnAddPicBySecCancel"
        Me.btnAddPicBySecCancel.UseVisualStyleBackColor = True
        '
        'btnAddPicBySec
        '
        resources.ApplyResources(Me.btnAddPicBySec, "btnAddPicBySec")
        Me.btnAddPicBySec.Name = "btnAddPicBySec"
        Me.btnAddPicBySec.UseVisualStyleBackColor = True
        '
        'NUDAddPicBySec
        '
        resources.ApplyResources(Me.NUDAddPicBySec, "NUDAddPicBySec")
        Me.NUDAddPicBySec.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDAddPicBySec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDAddPicBySec.Name = "NUDAddPicBySec"
        Me.NUDAddPicBySec.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'NUDAddPic
        '
        resources.ApplyResources(Me.NUDAddPic, "NUDAddPic")
        Me.NUDAddPic.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDAddPic.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDAddPic.Name = "NUDAddPic"
        Me.NUDAddPic.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelAddPic
        '
        resources.ApplyResources(Me.LabelAddPic, "LabelAddPic")
        Me.LabelAddPic.Name = "LabelAddPic"
        '
        'btnAddPicCancel
        '
        resources.ApplyResources(Me.btnAddPicCancel, "btnAddPicCancel")
        Me.btnAddPicCancel.Name = "btnAddPicCancel"
        Me.btnAddPicCancel.UseVisualStyleBackColor = True
        '
        'btnAddPicOK
        '
        resources.ApplyResources(Me.btnAddPicOK, "btnAddPicOK")
        Me.btnAddPicOK.Name = "btnAddPicOK"
        Me.btnAddPicOK.UseVisualStyleBackColor = True
        '
        'PanelSelectPIC
        '
        Me.PanelSelectPIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelSelectPIC.Controls.Add(Me.btnSelectCancel)
        Me.PanelSelectPIC.Controls.Add(Me.btnSelectAction)
        Me.PanelSelectPIC.Controls.Add(Me.DTPE2)
        Me.PanelSelectPIC.Controls.Add(Me.DTPE1)
        Me.PanelSelectPIC.Controls.Add(Me.Label11)
        Me.PanelSelectPIC.Controls.Add(Me.Label4)
        Me.PanelSelectPIC.Controls.Add(Me.DTPS2)
        Me.PanelSelectPIC.Controls.Add(Me.DTPS1)
        resources.ApplyResources(Me.PanelSelectPIC, "PanelSelectPIC")
        Me.PanelSelectPIC.Name = "PanelSelectPIC"
        '
        'btnSelectCancel
        '
        resources.ApplyResources(Me.btnSelectCancel, "btnSelectCancel")
        Me.btnSelectCancel.Name = "btnSelectCancel"
        Me.btnSelectCancel.UseVisualStyleBackColor = True
        '
        'btnSelectAction
        '
        resources.ApplyResources(Me.btnSelectAction, "btnSelectAction")
        Me.btnSelectAction.Name = "btnSelectAction"
        Me.btnSelectAction.UseVisualStyleBackColor = True
        '
        'DTPE2
        '
        Me.DTPE2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.DTPE2, "DTPE2")
        Me.DTPE2.Name = "DTPE2"
        Me.DTPE2.ShowUpDown = True
        '
        'DTPE1
        '
        Me.DTPE1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.DTPE1, "DTPE1")
        Me.DTPE1.Name = "DTPE1"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'DTPS2
        '
        Me.DTPS2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.DTPS2, "DTPS2")
        Me.DTPS2.Name = "DTPS2"
        Me.DTPS2.ShowUpDown = True
        '
        'DTPS1
        '
        Me.DTPS1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.DTPS1, "DTPS1")
        Me.DTPS1.Name = "DTPS1"
        '
        'PanelInfo
        '
        Me.PanelInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelInfo.Controls.Add(Me.InfoHeader)
        Me.PanelInfo.Controls.Add(Me.GroupBoxInfo)
        resources.ApplyResources(Me.PanelInfo, "PanelInfo")
        Me.PanelInfo.Name = "PanelInfo"
        '
        'InfoHeader
        '
        resources.ApplyResources(Me.InfoHeader, "InfoHeader")
        Me.InfoHeader.BackColor = System.Drawing.Color.RoyalBlue
        Me.InfoHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InfoHeader.Controls.Add(Me.CloseInfo)
        Me.InfoHeader.Name = "InfoHeader"
        '
        'CloseInfo
        '
        resources.ApplyResources(Me.CloseInfo, "CloseInfo")
        Me.CloseInfo.BackColor = System.Drawing.SystemColors.Control
        Me.CloseInfo.ForeColor = System.Drawing.Color.Red
        Me.CloseInfo.Name = "CloseInfo"
        Me.CloseInfo.UseVisualStyleBackColor = False
        '
        'GroupBoxInfo
        '
        resources.ApplyResources(Me.GroupBoxInfo, "GroupBoxInfo")
        Me.GroupBoxInfo.Controls.Add(Me.Label10)
        Me.GroupBoxInfo.Controls.Add(Me.InfoSize4x)
        Me.GroupBoxInfo.Controls.Add(Me.InfoSize2x)
        Me.GroupBoxInfo.Controls.Add(Me.InfoSize1x)
        Me.GroupBoxInfo.Controls.Add(Me.LabInfo4)
        Me.GroupBoxInfo.Controls.Add(Me.LabInfo3)
        Me.GroupBoxInfo.Controls.Add(Me.LabInfo2)
        Me.GroupBoxInfo.Controls.Add(Me.PictureBoxInfo)
        Me.GroupBoxInfo.Controls.Add(Me.LabInfo1)
        Me.GroupBoxInfo.Controls.Add(Me.AxWindowsMediaPlayer1)
        Me.GroupBoxInfo.Name = "GroupBoxInfo"
        Me.GroupBoxInfo.TabStop = False
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'InfoSize4x
        '
        resources.ApplyResources(Me.InfoSize4x, "InfoSize4x")
        Me.InfoSize4x.Name = "InfoSize4x"
        Me.InfoSize4x.UseVisualStyleBackColor = True
        '
        'InfoSize2x
        '
        resources.ApplyResources(Me.InfoSize2x, "InfoSize2x")
        Me.InfoSize2x.Name = "InfoSize2x"
        Me.InfoSize2x.UseVisualStyleBackColor = True
        '
        'InfoSize1x
        '
        resources.ApplyResources(Me.InfoSize1x, "InfoSize1x")
        Me.InfoSize1x.Checked = True
        Me.InfoSize1x.Name = "InfoSize1x"
        Me.InfoSize1x.TabStop = True
        Me.InfoSize1x.UseVisualStyleBackColor = True
        '
        'LabInfo4
        '
        resources.ApplyResources(Me.LabInfo4, "LabInfo4")
        Me.LabInfo4.Name = "LabInfo4"
        '
        'LabInfo3
        '
        resources.ApplyResources(Me.LabInfo3, "LabInfo3")
        Me.LabInfo3.Name = "LabInfo3"
        '
        'LabInfo2
        '
        resources.ApplyResources(Me.LabInfo2, "LabInfo2")
        Me.LabInfo2.Name = "LabInfo2"
        '
        'PictureBoxInfo
        '
        resources.ApplyResources(Me.PictureBoxInfo, "PictureBoxInfo")
        Me.PictureBoxInfo.Name = "PictureBoxInfo"
        Me.PictureBoxInfo.TabStop = False
        '
        'LabInfo1
        '
        resources.ApplyResources(Me.LabInfo1, "LabInfo1")
        Me.LabInfo1.Name = "LabInfo1"
        '
        'AxWindowsMediaPlayer1
        '
        resources.ApplyResources(Me.AxWindowsMediaPlayer1, "AxWindowsMediaPlayer1")
        Me.AxWindowsMediaPlayer1.Name = "AxWindowsMediaPlayer1"
        Me.AxWindowsMediaPlayer1.OcxState = CType(resources.GetObject("AxWindowsMediaPlayer1.OcxState"), System.Windows.Forms.AxHost.State)
        '
        'TPIC2
        '
        Me.TPIC2.Image = Nothing
        resources.ApplyResources(Me.TPIC2, "TPIC2")
        Me.TPIC2.Name = "TPIC2"
        Me.TPIC2.OutlineColor = Nothing
        '
        'TPIC1
        '
        Me.TPIC1.Image = Nothing
        resources.ApplyResources(Me.TPIC1, "TPIC1")
        Me.TPIC1.Name = "TPIC1"
        Me.TPIC1.OutlineColor = Nothing
        '
        'TPIC0
        '
        Me.TPIC0.Image = Nothing
        resources.ApplyResources(Me.TPIC0, "TPIC0")
        Me.TPIC0.Name = "TPIC0"
        Me.TPIC0.OutlineColor = Nothing
        '
        'PicUnavailable
        '
        Me.PicUnavailable.Image = My.Resources.Resources.unavailable
        resources.ApplyResources(Me.PicUnavailable, "PicUnavailable")
        Me.PicUnavailable.Name = "PicUnavailable"
        Me.PicUnavailable.TabStop = False
        '
        'lblGPSTimeInfo
        '
        Me.lblGPSTimeInfo.BackColor = System.Drawing.Color.White
        Me.lblGPSTimeInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblGPSTimeInfo, "lblGPSTimeInfo")
        Me.lblGPSTimeInfo.Name = "lblGPSTimeInfo"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.LabelLoading)
        Me.Panel2.Controls.Add(Me.PicLoading)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'LabelLoading
        '
        resources.ApplyResources(Me.LabelLoading, "LabelLoading")
        Me.LabelLoading.Name = "LabelLoading"
        '
        'PicLoading
        '
        resources.ApplyResources(Me.PicLoading, "PicLoading")
        Me.PicLoading.Name = "PicLoading"
        Me.PicLoading.TabStop = False
        '
        'pic0
        '
        resources.ApplyResources(Me.pic0, "pic0")
        Me.pic0.Name = "pic0"
        Me.pic0.TabStop = False
        '
        'pic2
        '
        resources.ApplyResources(Me.pic2, "pic2")
        Me.pic2.Name = "pic2"
        Me.pic2.TabStop = False
        '
        'pic1
        '
        resources.ApplyResources(Me.pic1, "pic1")
        Me.pic1.Name = "pic1"
        Me.pic1.TabStop = False
        '
        'TransparentPictureBox2
        '
        Me.TransparentPictureBox2.Image = Nothing
        resources.ApplyResources(Me.TransparentPictureBox2, "TransparentPictureBox2")
        Me.TransparentPictureBox2.Name = "TransparentPictureBox2"
        Me.TransparentPictureBox2.OutlineColor = Nothing
        '
        'TransparentPictureBox1
        '
        resources.ApplyResources(Me.TransparentPictureBox1, "TransparentPictureBox1")
        Me.TransparentPictureBox1.BackColor = System.Drawing.Color.White
        Me.TransparentPictureBox1.Image = Nothing
        Me.TransparentPictureBox1.Name = "TransparentPictureBox1"
        Me.TransparentPictureBox1.OutlineColor = Nothing
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'pic_run
        '
        resources.ApplyResources(Me.pic_run, "pic_run")
        Me.pic_run.Name = "pic_run"
        Me.pic_run.TabStop = False
        '
        'webMap
        '
        Me.webMap.AllowNavigation = False
        Me.webMap.AllowWebBrowserDrop = False
        resources.ApplyResources(Me.webMap, "webMap")
        Me.webMap.IsWebBrowserContextMenuEnabled = False
        Me.webMap.MinimumSize = New System.Drawing.Size(20, 22)
        Me.webMap.Name = "webMap"
        Me.webMap.ScriptErrorsSuppressed = True
        Me.webMap.ScrollBarsEnabled = False
        Me.webMap.Url = New System.Uri("http://api.map.com.tw/PLRS/forStd.asp", System.UriKind.Absolute)
        '
        'WebGoogleMap
        '
        resources.ApplyResources(Me.WebGoogleMap, "WebGoogleMap")
        Me.WebGoogleMap.MinimumSize = New System.Drawing.Size(20, 22)
        Me.WebGoogleMap.Name = "WebGoogleMap"
        Me.WebGoogleMap.ScriptErrorsSuppressed = True
        Me.WebGoogleMap.ScrollBarsEnabled = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TrackBarZoom)
        Me.Panel1.Controls.Add(Me.BtnRoomIn)
        Me.Panel1.Controls.Add(Me.BtnRoomOut)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'TrackBarZoom
        '
        resources.ApplyResources(Me.TrackBarZoom, "TrackBarZoom")
        Me.TrackBarZoom.LargeChange = 1
        Me.TrackBarZoom.Maximum = 18
        Me.TrackBarZoom.Minimum = 1
        Me.TrackBarZoom.Name = "TrackBarZoom"
        Me.TrackBarZoom.Value = 9
        '
        'BtnRoomIn
        '
        resources.ApplyResources(Me.BtnRoomIn, "BtnRoomIn")
        Me.BtnRoomIn.Image = My.Resources.Resources.I_roonin
        Me.BtnRoomIn.Name = "BtnRoomIn"
        Me.ToolTip1.SetToolTip(Me.BtnRoomIn, resources.GetString("BtnRoomIn.ToolTip"))
        Me.BtnRoomIn.UseVisualStyleBackColor = True
        '
        'BtnRoomOut
        '
        resources.ApplyResources(Me.BtnRoomOut, "BtnRoomOut")
        Me.BtnRoomOut.Image = My.Resources.Resources.I_roonout
        Me.BtnRoomOut.Name = "BtnRoomOut"
        Me.ToolTip1.SetToolTip(Me.BtnRoomOut, resources.GetString("BtnRoomOut.ToolTip"))
        Me.BtnRoomOut.UseVisualStyleBackColor = True
        '
        'btnHideShow
        '
        Me.btnHideShow.BackColor = System.Drawing.Color.PowderBlue
        resources.ApplyResources(Me.btnHideShow, "btnHideShow")
        Me.btnHideShow.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnHideShow.FlatAppearance.BorderSize = 2
        Me.btnHideShow.Image = My.Resources.Resources.right
        Me.btnHideShow.Name = "btnHideShow"
        Me.btnHideShow.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.panelLine)
        Me.Panel3.Controls.Add(Me.chkPlaySync)
        Me.Panel3.Controls.Add(Me.rdoPlayByTime)
        Me.Panel3.Controls.Add(Me.rdoPlayByPoint)
        Me.Panel3.Controls.Add(Me.btn_selectnext)
        Me.Panel3.Controls.Add(Me.chkShowPicTimeLimit)
        Me.Panel3.Controls.Add(Me.btnChangeMapComp)
        Me.Panel3.Controls.Add(Me.panelNormal)
        Me.Panel3.Controls.Add(Me.lblTrackSpeed)
        Me.Panel3.Controls.Add(Me.panTrackControl)
        Me.Panel3.Controls.Add(Me.lblPicShowTime)
        Me.Panel3.Controls.Add(Me.btnAutoEdit)
        Me.Panel3.Controls.Add(Me.TrackSpeed)
        Me.Panel3.Controls.Add(Me.chkShowPic)
        Me.Panel3.Controls.Add(Me.btn_closeGPS4)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.TrackFileShowLimit)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.rdoPlay2)
        Me.GroupBox1.Controls.Add(Me.rdoPlay8)
        Me.GroupBox1.Controls.Add(Me.rdoPlay1)
        Me.GroupBox1.Controls.Add(Me.rdoPlay4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rdoPlay2
        '
        resources.ApplyResources(Me.rdoPlay2, "rdoPlay2")
        Me.rdoPlay2.Name = "rdoPlay2"
        Me.rdoPlay2.UseVisualStyleBackColor = True
        '
        'rdoPlay8
        '
        resources.ApplyResources(Me.rdoPlay8, "rdoPlay8")
        Me.rdoPlay8.Name = "rdoPlay8"
        Me.rdoPlay8.UseVisualStyleBackColor = True
        '
        'rdoPlay1
        '
        resources.ApplyResources(Me.rdoPlay1, "rdoPlay1")
        Me.rdoPlay1.Checked = True
        Me.rdoPlay1.Name = "rdoPlay1"
        Me.rdoPlay1.TabStop = True
        Me.rdoPlay1.UseVisualStyleBackColor = True
        '
        'rdoPlay4
        '
        resources.ApplyResources(Me.rdoPlay4, "rdoPlay4")
        Me.rdoPlay4.Name = "rdoPlay4"
        Me.rdoPlay4.UseVisualStyleBackColor = True
        '
        'panelLine
        '
        resources.ApplyResources(Me.panelLine, "panelLine")
        Me.panelLine.Controls.Add(Me.PictureBox9)
        Me.panelLine.Controls.Add(Me.Label21)
        Me.panelLine.Controls.Add(Me.Label19)
        Me.panelLine.Controls.Add(Me.Label18)
        Me.panelLine.Controls.Add(Me.Label16)
        Me.panelLine.Controls.Add(Me.PictureBox8)
        Me.panelLine.Controls.Add(Me.Label17)
        Me.panelLine.Controls.Add(Me.Label20)
        Me.panelLine.Controls.Add(Me.PictureBox12)
        Me.panelLine.Name = "panelLine"
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = My.Resources.Resources.POI_Green
        resources.ApplyResources(Me.PictureBox9, "PictureBox9")
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.TabStop = False
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Name = "Label19"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = My.Resources.Resources.m_Posit3
        resources.ApplyResources(Me.PictureBox8, "PictureBox8")
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.TabStop = False
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = My.Resources.Resources.POI_Red
        resources.ApplyResources(Me.PictureBox12, "PictureBox12")
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.TabStop = False
        '
        'chkPlaySync
        '
        resources.ApplyResources(Me.chkPlaySync, "chkPlaySync")
        Me.chkPlaySync.Checked = True
        Me.chkPlaySync.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlaySync.Name = "chkPlaySync"
        Me.chkPlaySync.UseVisualStyleBackColor = True
        '
        'rdoPlayByTime
        '
        resources.ApplyResources(Me.rdoPlayByTime, "rdoPlayByTime")
        Me.rdoPlayByTime.Checked = True
        Me.rdoPlayByTime.Name = "rdoPlayByTime"
        Me.rdoPlayByTime.TabStop = True
        Me.rdoPlayByTime.UseVisualStyleBackColor = True
        '
        'rdoPlayByPoint
        '
        resources.ApplyResources(Me.rdoPlayByPoint, "rdoPlayByPoint")
        Me.rdoPlayByPoint.Name = "rdoPlayByPoint"
        Me.rdoPlayByPoint.TabStop = True
        Me.rdoPlayByPoint.UseVisualStyleBackColor = True
        '
        'btn_selectnext
        '
        resources.ApplyResources(Me.btn_selectnext, "btn_selectnext")
        Me.btn_selectnext.Name = "btn_selectnext"
        Me.btn_selectnext.UseVisualStyleBackColor = True
        '
        'chkShowPicTimeLimit
        '
        resources.ApplyResources(Me.chkShowPicTimeLimit, "chkShowPicTimeLimit")
        Me.chkShowPicTimeLimit.Checked = True
        Me.chkShowPicTimeLimit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowPicTimeLimit.Name = "chkShowPicTimeLimit"
        Me.chkShowPicTimeLimit.UseVisualStyleBackColor = True
        '
        'btnChangeMapComp
        '
        resources.ApplyResources(Me.btnChangeMapComp, "btnChangeMapComp")
        Me.btnChangeMapComp.BackColor = System.Drawing.Color.Silver
        Me.btnChangeMapComp.ForeColor = System.Drawing.Color.White
        Me.btnChangeMapComp.Name = "btnChangeMapComp"
        Me.btnChangeMapComp.UseVisualStyleBackColor = False
        '
        'panelNormal
        '
        resources.ApplyResources(Me.panelNormal, "panelNormal")
        Me.panelNormal.Controls.Add(Me.Label6)
        Me.panelNormal.Controls.Add(Me.PictureBox4)
        Me.panelNormal.Controls.Add(Me.Label9)
        Me.panelNormal.Controls.Add(Me.Label1)
        Me.panelNormal.Controls.Add(Me.PictureBox7)
        Me.panelNormal.Controls.Add(Me.PictureBox2)
        Me.panelNormal.Controls.Add(Me.Label8)
        Me.panelNormal.Controls.Add(Me.Label2)
        Me.panelNormal.Controls.Add(Me.PictureBox6)
        Me.panelNormal.Controls.Add(Me.PictureBox3)
        Me.panelNormal.Controls.Add(Me.Label7)
        Me.panelNormal.Controls.Add(Me.Label3)
        Me.panelNormal.Controls.Add(Me.PictureBox5)
        Me.panelNormal.Name = "panelNormal"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.m_Posit3
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = My.Resources.Resources.POI_Orange
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.POI_Green
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = My.Resources.Resources.POI_Blue
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.POI_Yellow
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.POI_Red
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'lblTrackSpeed
        '
        resources.ApplyResources(Me.lblTrackSpeed, "lblTrackSpeed")
        Me.lblTrackSpeed.Name = "lblTrackSpeed"
        '
        'panTrackControl
        '
        resources.ApplyResources(Me.panTrackControl, "panTrackControl")
        Me.panTrackControl.Controls.Add(Me.btnStop)
        Me.panTrackControl.Controls.Add(Me.btnPlay)
        Me.panTrackControl.Controls.Add(Me.btnPause)
        Me.panTrackControl.Name = "panTrackControl"
        '
        'btnStop
        '
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.Image = My.Resources.Resources.I_Stop
        Me.btnStop.Name = "btnStop"
        Me.ToolTip1.SetToolTip(Me.btnStop, resources.GetString("btnStop.ToolTip"))
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnPlay
        '
        Me.btnPlay.Image = My.Resources.Resources.I_Play
        resources.ApplyResources(Me.btnPlay, "btnPlay")
        Me.btnPlay.Name = "btnPlay"
        Me.ToolTip1.SetToolTip(Me.btnPlay, resources.GetString("btnPlay.ToolTip"))
        Me.btnPlay.UseVisualStyleBackColor = True
        '
        'btnPause
        '
        resources.ApplyResources(Me.btnPause, "btnPause")
        Me.btnPause.Image = My.Resources.Resources.I_Pause
        Me.btnPause.Name = "btnPause"
        Me.ToolTip1.SetToolTip(Me.btnPause, resources.GetString("btnPause.ToolTip"))
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'lblPicShowTime
        '
        resources.ApplyResources(Me.lblPicShowTime, "lblPicShowTime")
        Me.lblPicShowTime.Name = "lblPicShowTime"
        '
        'btnAutoEdit
        '
        resources.ApplyResources(Me.btnAutoEdit, "btnAutoEdit")
        Me.btnAutoEdit.Name = "btnAutoEdit"
        Me.btnAutoEdit.UseVisualStyleBackColor = True
        '
        'TrackSpeed
        '
        resources.ApplyResources(Me.TrackSpeed, "TrackSpeed")
        Me.TrackSpeed.LargeChange = 1
        Me.TrackSpeed.Maximum = 20
        Me.TrackSpeed.Minimum = 1
        Me.TrackSpeed.Name = "TrackSpeed"
        Me.TrackSpeed.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackSpeed.Value = 5
        '
        'chkShowPic
        '
        resources.ApplyResources(Me.chkShowPic, "chkShowPic")
        Me.chkShowPic.Checked = True
        Me.chkShowPic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowPic.Name = "chkShowPic"
        Me.chkShowPic.UseVisualStyleBackColor = True
        '
        'btn_closeGPS4
        '
        resources.ApplyResources(Me.btn_closeGPS4, "btn_closeGPS4")
        Me.btn_closeGPS4.Name = "btn_closeGPS4"
        Me.btn_closeGPS4.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TrackFileShowLimit
        '
        resources.ApplyResources(Me.TrackFileShowLimit, "TrackFileShowLimit")
        Me.TrackFileShowLimit.LargeChange = 1
        Me.TrackFileShowLimit.Minimum = 1
        Me.TrackFileShowLimit.Name = "TrackFileShowLimit"
        Me.TrackFileShowLimit.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackFileShowLimit.Value = 5
        '
        'RangeBar1
        '
        resources.ApplyResources(Me.RangeBar1, "RangeBar1")
        Me.RangeBar1.DivisionNum = 10
        Me.RangeBar1.HeightOfBar = 8
        Me.RangeBar1.HeightOfMark = 24
        Me.RangeBar1.HeightOfTick = 6
        Me.RangeBar1.InnerColor = System.Drawing.Color.SkyBlue
        Me.RangeBar1.Name = "RangeBar1"
        Me.RangeBar1.Orientation = Zzzz.ZzzzRangeBar.RangeBarOrientation.Horizontal
        Me.RangeBar1.RangeMaximum = 10
        Me.RangeBar1.RangeMinimum = 0
        Me.RangeBar1.ScaleOrientation = Zzzz.ZzzzRangeBar.TopBottomOrientation.Bottom
        Me.ToolTip1.SetToolTip(Me.RangeBar1, resources.GetString("RangeBar1.ToolTip"))
        Me.RangeBar1.TotalMaximum = 100
        Me.RangeBar1.TotalMinimum = 0
        '
        'RangeBar2
        '
        resources.ApplyResources(Me.RangeBar2, "RangeBar2")
        Me.RangeBar2.DivisionNum = 10
        Me.RangeBar2.HeightOfBar = 8
        Me.RangeBar2.HeightOfMark = 24
        Me.RangeBar2.HeightOfTick = 6
        Me.RangeBar2.InnerColor = System.Drawing.Color.SkyBlue
        Me.RangeBar2.Name = "RangeBar2"
        Me.RangeBar2.Orientation = Zzzz.ZzzzRangeBar.RangeBarOrientation.Horizontal
        Me.RangeBar2.RangeMaximum = 10
        Me.RangeBar2.RangeMinimum = 0
        Me.RangeBar2.ScaleOrientation = Zzzz.ZzzzRangeBar.TopBottomOrientation.Bottom
        Me.ToolTip1.SetToolTip(Me.RangeBar2, resources.GetString("RangeBar2.ToolTip"))
        Me.RangeBar2.TotalMaximum = 100
        Me.RangeBar2.TotalMinimum = 0
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.Name = "lblStartTime"
        '
        'lblEndTime
        '
        resources.ApplyResources(Me.lblEndTime, "lblEndTime")
        Me.lblEndTime.Name = "lblEndTime"
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.LightBlue
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Name = "btnBack"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lblEndTime2)
        Me.Panel5.Controls.Add(Me.RangeBar2)
        Me.Panel5.Controls.Add(Me.lblStartTime2)
        Me.Panel5.Controls.Add(Me.TimeBarPictureBox)
        Me.Panel5.Controls.Add(Me.btnBack)
        Me.Panel5.Controls.Add(Me.lblEndTime)
        Me.Panel5.Controls.Add(Me.RangeBar1)
        Me.Panel5.Controls.Add(Me.lblStartTime)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        '
        'lblEndTime2
        '
        resources.ApplyResources(Me.lblEndTime2, "lblEndTime2")
        Me.lblEndTime2.Name = "lblEndTime2"
        '
        'lblStartTime2
        '
        resources.ApplyResources(Me.lblStartTime2, "lblStartTime2")
        Me.lblStartTime2.Name = "lblStartTime2"
        '
        'TimeBarPictureBox
        '
        Me.TimeBarPictureBox.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TimeBarPictureBox, "TimeBarPictureBox")
        Me.TimeBarPictureBox.Name = "TimeBarPictureBox"
        Me.TimeBarPictureBox.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_undo, Me.btn_redo, Me.btn_restore, Me.btnEdit, Me.btnEditMode, Me.btnSelect, Me.ToolStripSeparator2, Me.btnDrawLine, Me.ToolStripButton1, Me.bntShowTimeAltChart, Me.ToolStripButton2, Me.ToolStripLabel1, Me.txtSearchWord, Me.btnPosit})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'btn_undo
        '
        resources.ApplyResources(Me.btn_undo, "btn_undo")
        Me.btn_undo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_undo.Image = My.Resources.Resources.I_undo
        Me.btn_undo.Name = "btn_undo"
        '
        'btn_redo
        '
        resources.ApplyResources(Me.btn_redo, "btn_redo")
        Me.btn_redo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_redo.Image = My.Resources.Resources.I_redo
        Me.btn_redo.Name = "btn_redo"
        '
        'btn_restore
        '
        Me.btn_restore.Image = My.Resources.Resources.btnRestore
        resources.ApplyResources(Me.btn_restore, "btn_restore")
        Me.btn_restore.Name = "btn_restore"
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Image = My.Resources.Resources.btnEdit
        Me.btnEdit.Name = "btnEdit"
        '
        'btnEditMode
        '
        Me.btnEditMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEditMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.編輯模式1ToolStripMenuItem, Me.編輯模式2ToolStripMenuItem, Me.編輯模式3ToolStripMenuItem, Me.加點模式1ToolStripMenuItem, Me.加點模式2ToolStripMenuItem, Me.刪點模式ToolStripMenuItem, Me.編輯標識點ToolStripMenuItem})
        resources.ApplyResources(Me.btnEditMode, "btnEditMode")
        Me.btnEditMode.Name = "btnEditMode"
        '
        '編輯模式1ToolStripMenuItem
        '
        Me.編輯模式1ToolStripMenuItem.Checked = True
        Me.編輯模式1ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.編輯模式1ToolStripMenuItem.Name = "編輯模式1ToolStripMenuItem"
        resources.ApplyResources(Me.編輯模式1ToolStripMenuItem, "編輯模式1ToolStripMenuItem")
        '
        '編輯模式2ToolStripMenuItem
        '
        Me.編輯模式2ToolStripMenuItem.Name = "編輯模式2ToolStripMenuItem"
        resources.ApplyResources(Me.編輯模式2ToolStripMenuItem, "編輯模式2ToolStripMenuItem")
        '
        '編輯模式3ToolStripMenuItem
        '
        Me.編輯模式3ToolStripMenuItem.Name = "編輯模式3ToolStripMenuItem"
        resources.ApplyResources(Me.編輯模式3ToolStripMenuItem, "編輯模式3ToolStripMenuItem")
        '
        '加點模式1ToolStripMenuItem
        '
        Me.加點模式1ToolStripMenuItem.Name = "加點模式1ToolStripMenuItem"
        resources.ApplyResources(Me.加點模式1ToolStripMenuItem, "加點模式1ToolStripMenuItem")
        '
        '加點模式2ToolStripMenuItem
        '
        Me.加點模式2ToolStripMenuItem.Name = "加點模式2ToolStripMenuItem"
        resources.ApplyResources(Me.加點模式2ToolStripMenuItem, "加點模式2ToolStripMenuItem")
        '
        '刪點模式ToolStripMenuItem
        '
        Me.刪點模式ToolStripMenuItem.Name = "刪點模式ToolStripMenuItem"
        resources.ApplyResources(Me.刪點模式ToolStripMenuItem, "刪點模式ToolStripMenuItem")
        '
        '編輯標識點ToolStripMenuItem
        '
        Me.編輯標識點ToolStripMenuItem.Name = "編輯標識點ToolStripMenuItem"
        resources.ApplyResources(Me.編輯標識點ToolStripMenuItem, "編輯標識點ToolStripMenuItem")
        '
        'btnSelect
        '
        Me.btnSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Name = "btnSelect"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'btnDrawLine
        '
        resources.ApplyResources(Me.btnDrawLine, "btnDrawLine")
        Me.btnDrawLine.Image = My.Resources.Resources.tP04
        Me.btnDrawLine.Name = "btnDrawLine"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = My.Resources.Resources.tP05
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'bntShowTimeAltChart
        '
        resources.ApplyResources(Me.bntShowTimeAltChart, "bntShowTimeAltChart")
        Me.bntShowTimeAltChart.Name = "bntShowTimeAltChart"
        '
        'ToolStripButton2
        '
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'txtSearchWord
        '
        Me.txtSearchWord.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSearchWord.Name = "txtSearchWord"
        resources.ApplyResources(Me.txtSearchWord, "txtSearchWord")
        '
        'btnPosit
        '
        Me.btnPosit.BackColor = System.Drawing.Color.Transparent
        Me.btnPosit.Checked = True
        Me.btnPosit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnPosit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.btnPosit, "btnPosit")
        Me.btnPosit.Name = "btnPosit"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusTxt})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'statusTxt
        '
        Me.statusTxt.Name = "statusTxt"
        resources.ApplyResources(Me.statusTxt, "statusTxt")
        '
        'MenuStrip_frmMain
        '
        Me.MenuStrip_frmMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFile, Me.tsView, Me.tsSet, Me.tsTool, Me.tsAbout})
        resources.ApplyResources(Me.MenuStrip_frmMain, "MenuStrip_frmMain")
        Me.MenuStrip_frmMain.Name = "MenuStrip_frmMain"
        '
        'tsFile
        '
        Me.tsFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_ImportFile, Me.ts_ExportFile, Me.ts_DelFile, Me.ToolStripSeparator6, Me.ts_ImportGPSData, Me.ts_ExportGPSData, Me.ts_DelGPSData, Me.ToolStripSeparator13, Me.ts_UploadToPLRS, Me.ts_ImportFromPLRS, Me.ts_FileShare, Me.ToolStripSeparator14, Me.btnLogin, Me.btnLogout, Me.ToolStripSeparator8, Me.ts_End})
        Me.tsFile.Name = "tsFile"
        resources.ApplyResources(Me.tsFile, "tsFile")
        '
        'ts_ImportFile
        '
        resources.ApplyResources(Me.ts_ImportFile, "ts_ImportFile")
        Me.ts_ImportFile.Image = My.Resources.Resources.i_02
        Me.ts_ImportFile.Name = "ts_ImportFile"
        '
        'ts_ExportFile
        '
        resources.ApplyResources(Me.ts_ExportFile, "ts_ExportFile")
        Me.ts_ExportFile.Image = My.Resources.Resources.i_03
        Me.ts_ExportFile.Name = "ts_ExportFile"
        '
        'ts_DelFile
        '
        resources.ApplyResources(Me.ts_DelFile, "ts_DelFile")
        Me.ts_DelFile.Name = "ts_DelFile"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'ts_ImportGPSData
        '
        resources.ApplyResources(Me.ts_ImportGPSData, "ts_ImportGPSData")
        Me.ts_ImportGPSData.Image = My.Resources.Resources.i_01
        Me.ts_ImportGPSData.Name = "ts_ImportGPSData"
        '
        'ts_ExportGPSData
        '
        resources.ApplyResources(Me.ts_ExportGPSData, "ts_ExportGPSData")
        Me.ts_ExportGPSData.Name = "ts_ExportGPSData"
        '
        'ts_DelGPSData
        '
        resources.ApplyResources(Me.ts_DelGPSData, "ts_DelGPSData")
        Me.ts_DelGPSData.Name = "ts_DelGPSData"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'ts_UploadToPLRS
        '
        resources.ApplyResources(Me.ts_UploadToPLRS, "ts_UploadToPLRS")
        Me.ts_UploadToPLRS.Image = My.Resources.Resources.i_041
        Me.ts_UploadToPLRS.Name = "ts_UploadToPLRS"
        '
        'ts_ImportFromPLRS
        '
        resources.ApplyResources(Me.ts_ImportFromPLRS, "ts_ImportFromPLRS")
        Me.ts_ImportFromPLRS.Name = "ts_ImportFromPLRS"
        '
        'ts_FileShare
        '
        resources.ApplyResources(Me.ts_FileShare, "ts_FileShare")
        Me.ts_FileShare.Name = "ts_FileShare"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        '
        'btnLogin
        '
        resources.ApplyResources(Me.btnLogin, "btnLogin")
        Me.btnLogin.Name = "btnLogin"
        '
        'btnLogout
        '
        Me.btnLogout.Name = "btnLogout"
        resources.ApplyResources(Me.btnLogout, "btnLogout")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'ts_End
        '
        Me.ts_End.Name = "ts_End"
        resources.ApplyResources(Me.ts_End, "ts_End")
        '
        'tsView
        '
        Me.tsView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_ShowFileType, Me.ts_selectDC})
        resources.ApplyResources(Me.tsView, "tsView")
        Me.tsView.Name = "tsView"
        '
        'ts_ShowFileType
        '
        Me.ts_ShowFileType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_AllFile, Me.ToolStripSeparator15, Me.ts_GPSFile, Me.ts_NoGPSFile, Me.ts_GPSFileModify, Me.ToolStripSeparator16, Me.ts_TimeFile, Me.ts_NoTimeFile, Me.ts_TimeFileModify, Me.ToolStripSeparator17, Me.ts_MySchedule, Me.ts_NotMySchedule})
        Me.ts_ShowFileType.Name = "ts_ShowFileType"
        resources.ApplyResources(Me.ts_ShowFileType, "ts_ShowFileType")
        '
        'ts_AllFile
        '
        Me.ts_AllFile.Image = My.Resources.Resources.t_01
        Me.ts_AllFile.Name = "ts_AllFile"
        resources.ApplyResources(Me.ts_AllFile, "ts_AllFile")
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        '
        'ts_GPSFile
        '
        Me.ts_GPSFile.Image = My.Resources.Resources.I_Star
        Me.ts_GPSFile.Name = "ts_GPSFile"
        resources.ApplyResources(Me.ts_GPSFile, "ts_GPSFile")
        '
        'ts_NoGPSFile
        '
        Me.ts_NoGPSFile.Image = My.Resources.Resources.I_StarN
        Me.ts_NoGPSFile.Name = "ts_NoGPSFile"
        resources.ApplyResources(Me.ts_NoGPSFile, "ts_NoGPSFile")
        '
        'ts_GPSFileModify
        '
        Me.ts_GPSFileModify.Image = My.Resources.Resources.I_StarModify
        Me.ts_GPSFileModify.Name = "ts_GPSFileModify"
        resources.ApplyResources(Me.ts_GPSFileModify, "ts_GPSFileModify")
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        '
        'ts_TimeFile
        '
        Me.ts_TimeFile.Image = My.Resources.Resources.I_Time
        Me.ts_TimeFile.Name = "ts_TimeFile"
        resources.ApplyResources(Me.ts_TimeFile, "ts_TimeFile")
        '
        'ts_NoTimeFile
        '
        Me.ts_NoTimeFile.Image = My.Resources.Resources.I_TimeN
        Me.ts_NoTimeFile.Name = "ts_NoTimeFile"
        resources.ApplyResources(Me.ts_NoTimeFile, "ts_NoTimeFile")
        '
        'ts_TimeFileModify
        '
        Me.ts_TimeFileModify.Image = My.Resources.Resources.I_TimeModify
        Me.ts_TimeFileModify.Name = "ts_TimeFileModify"
        resources.ApplyResources(Me.ts_TimeFileModify, "ts_TimeFileModify")
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        resources.ApplyResources(Me.ToolStripSeparator17, "ToolStripSeparator17")
        '
        'ts_MySchedule
        '
        Me.ts_MySchedule.Image = My.Resources.Resources.I_NotMy
        Me.ts_MySchedule.Name = "ts_MySchedule"
        resources.ApplyResources(Me.ts_MySchedule, "ts_MySchedule")
        '
        'ts_NotMySchedule
        '
        Me.ts_NotMySchedule.Image = My.Resources.Resources.I_NotMyN
        Me.ts_NotMySchedule.Name = "ts_NotMySchedule"
        resources.ApplyResources(Me.ts_NotMySchedule, "ts_NotMySchedule")
        '
        'ts_selectDC
        '
        Me.ts_selectDC.Name = "ts_selectDC"
        resources.ApplyResources(Me.ts_selectDC, "ts_selectDC")
        '
        'tsSet
        '
        Me.tsSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_SetPTR})
        resources.ApplyResources(Me.tsSet, "tsSet")
        Me.tsSet.Name = "tsSet"
        '
        'ts_SetPTR
        '
        Me.ts_SetPTR.Name = "ts_SetPTR"
        resources.ApplyResources(Me.ts_SetPTR, "ts_SetPTR")
        '
        'tsTool
        '
        Me.tsTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_SYSBackup, Me.ts_SYSRestore, Me.ToolStripSeparator18, Me.ts_ProjManage, Me.ts_DirManage, Me.ToolStripSeparator19, Me.ts_UserManage, Me.ToolStripSeparator20, Me.ts_TimeAdjust, Me.ts_TimeRestore, Me.ToolStripSeparator21, Me.ts_FileMergeGPS, Me.ts_ClearGPS, Me.ToolStripSeparator22, Me.ts_MergeGPSData, Me.ts_SeperateGPS, Me.ts_OpenGPSData, Me.ToolStripSeparator23, Me.ts_DataQuery})
        resources.ApplyResources(Me.tsTool, "tsTool")
        Me.tsTool.Name = "tsTool"
        '
        'ts_SYSBackup
        '
        Me.ts_SYSBackup.Name = "ts_SYSBackup"
        resources.ApplyResources(Me.ts_SYSBackup, "ts_SYSBackup")
        '
        'ts_SYSRestore
        '
        Me.ts_SYSRestore.Name = "ts_SYSRestore"
        resources.ApplyResources(Me.ts_SYSRestore, "ts_SYSRestore")
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        resources.ApplyResources(Me.ToolStripSeparator18, "ToolStripSeparator18")
        '
        'ts_ProjManage
        '
        Me.ts_ProjManage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_ProjAdd, Me.ts_ProjEdit, Me.ts_ProjDel})
        Me.ts_ProjManage.Name = "ts_ProjManage"
        resources.ApplyResources(Me.ts_ProjManage, "ts_ProjManage")
        '
        'ts_ProjAdd
        '
        Me.ts_ProjAdd.Image = My.Resources.Resources.f_01
        Me.ts_ProjAdd.Name = "ts_ProjAdd"
        resources.ApplyResources(Me.ts_ProjAdd, "ts_ProjAdd")
        '
        'ts_ProjEdit
        '
        Me.ts_ProjEdit.Image = My.Resources.Resources.f_02
        Me.ts_ProjEdit.Name = "ts_ProjEdit"
        resources.ApplyResources(Me.ts_ProjEdit, "ts_ProjEdit")
        '
        'ts_ProjDel
        '
        Me.ts_ProjDel.Image = My.Resources.Resources.f_03
        Me.ts_ProjDel.Name = "ts_ProjDel"
        resources.ApplyResources(Me.ts_ProjDel, "ts_ProjDel")
        '
        'ts_DirManage
        '
        Me.ts_DirManage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_DirAdd, Me.ts_DirEdit, Me.ts_DirDel})
        Me.ts_DirManage.Name = "ts_DirManage"
        resources.ApplyResources(Me.ts_DirManage, "ts_DirManage")
        '
        'ts_DirAdd
        '
        Me.ts_DirAdd.Image = My.Resources.Resources.f_01
        Me.ts_DirAdd.Name = "ts_DirAdd"
        resources.ApplyResources(Me.ts_DirAdd, "ts_DirAdd")
        '
        'ts_DirEdit
        '
        Me.ts_DirEdit.Image = My.Resources.Resources.f_02
        Me.ts_DirEdit.Name = "ts_DirEdit"
        resources.ApplyResources(Me.ts_DirEdit, "ts_DirEdit")
        '
        'ts_DirDel
        '
        Me.ts_DirDel.Image = My.Resources.Resources.f_03
        Me.ts_DirDel.Name = "ts_DirDel"
        resources.ApplyResources(Me.ts_DirDel, "ts_DirDel")
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        resources.ApplyResources(Me.ToolStripSeparator19, "ToolStripSeparator19")
        '
        'ts_UserManage
        '
        Me.ts_UserManage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_UserAdd, Me.ts_EditPass, Me.ts_ResetPass})
        Me.ts_UserManage.Name = "ts_UserManage"
        resources.ApplyResources(Me.ts_UserManage, "ts_UserManage")
        '
        'ts_UserAdd
        '
        Me.ts_UserAdd.Name = "ts_UserAdd"
        resources.ApplyResources(Me.ts_UserAdd, "ts_UserAdd")
        '
        'ts_EditPass
        '
        Me.ts_EditPass.Name = "ts_EditPass"
        resources.ApplyResources(Me.ts_EditPass, "ts_EditPass")
        '
        'ts_ResetPass
        '
        Me.ts_ResetPass.Name = "ts_ResetPass"
        resources.ApplyResources(Me.ts_ResetPass, "ts_ResetPass")
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        resources.ApplyResources(Me.ToolStripSeparator20, "ToolStripSeparator20")
        '
        'ts_TimeAdjust
        '
        Me.ts_TimeAdjust.Name = "ts_TimeAdjust"
        resources.ApplyResources(Me.ts_TimeAdjust, "ts_TimeAdjust")
        '
        'ts_TimeRestore
        '
        Me.ts_TimeRestore.Name = "ts_TimeRestore"
        resources.ApplyResources(Me.ts_TimeRestore, "ts_TimeRestore")
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        resources.ApplyResources(Me.ToolStripSeparator21, "ToolStripSeparator21")
        '
        'ts_FileMergeGPS
        '
        Me.ts_FileMergeGPS.Name = "ts_FileMergeGPS"
        resources.ApplyResources(Me.ts_FileMergeGPS, "ts_FileMergeGPS")
        '
        'ts_ClearGPS
        '
        Me.ts_ClearGPS.Name = "ts_ClearGPS"
        resources.ApplyResources(Me.ts_ClearGPS, "ts_ClearGPS")
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        resources.ApplyResources(Me.ToolStripSeparator22, "ToolStripSeparator22")
        '
        'ts_MergeGPSData
        '
        Me.ts_MergeGPSData.Name = "ts_MergeGPSData"
        resources.ApplyResources(Me.ts_MergeGPSData, "ts_MergeGPSData")
        '
        'ts_SeperateGPS
        '
        Me.ts_SeperateGPS.Name = "ts_SeperateGPS"
        resources.ApplyResources(Me.ts_SeperateGPS, "ts_SeperateGPS")
        '
        'ts_OpenGPSData
        '
        Me.ts_OpenGPSData.Name = "ts_OpenGPSData"
        resources.ApplyResources(Me.ts_OpenGPSData, "ts_OpenGPSData")
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        resources.ApplyResources(Me.ToolStripSeparator23, "ToolStripSeparator23")
        '
        'ts_DataQuery
        '
        Me.ts_DataQuery.Image = My.Resources.Resources.i_05
        Me.ts_DataQuery.Name = "ts_DataQuery"
        resources.ApplyResources(Me.ts_DataQuery, "ts_DataQuery")
        '
        'tsAbout
        '
        Me.tsAbout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_AboutPLRS})
        Me.tsAbout.Name = "tsAbout"
        resources.ApplyResources(Me.tsAbout, "tsAbout")
        '
        'ts_AboutPLRS
        '
        Me.ts_AboutPLRS.Name = "ts_AboutPLRS"
        resources.ApplyResources(Me.ts_AboutPLRS, "ts_AboutPLRS")
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'Timer2
        '
        Me.Timer2.Interval = 300
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'TimerMapInit
        '
        Me.TimerMapInit.Enabled = True
        Me.TimerMapInit.Interval = 3000
        '
        'checkNetworkTimer
        '
        Me.checkNetworkTimer.Interval = 10000
        '
        'mapResizeTimer
        '
        Me.mapResizeTimer.Interval = 500
        '
        'TimerShowFileInfo
        '
        Me.TimerShowFileInfo.Interval = 200
        '
        'frm_GPSTrack
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip_frmMain)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "frm_GPSTrack"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.panelMap.ResumeLayout(False)
        Me.PanelDelPic.ResumeLayout(False)
        Me.PanelDelPic.PerformLayout()
        Me.PanelAddPicByTime.ResumeLayout(False)
        Me.PanelAddPicByTime.PerformLayout()
        Me.PanelAddPic.ResumeLayout(False)
        Me.PanelAddPic.PerformLayout()
        CType(Me.NUDAddPicBySec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDAddPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSelectPIC.ResumeLayout(False)
        Me.PanelSelectPIC.PerformLayout()
        Me.PanelInfo.ResumeLayout(False)
        Me.InfoHeader.ResumeLayout(False)
        Me.GroupBoxInfo.ResumeLayout(False)
        Me.GroupBoxInfo.PerformLayout()
        CType(Me.PictureBoxInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUnavailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PicLoading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_run, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.TrackBarZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panelLine.ResumeLayout(False)
        Me.panelLine.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelNormal.ResumeLayout(False)
        Me.panelNormal.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTrackControl.ResumeLayout(False)
        CType(Me.TrackSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackFileShowLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.TimeBarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip_frmMain.ResumeLayout(False)
        Me.MenuStrip_frmMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
