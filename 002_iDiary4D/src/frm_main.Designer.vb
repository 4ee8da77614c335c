Partial Class frm_main
    Inherits System.Windows.Forms.Form

    'NOTE: 提供 frm_main Designer 所必須的
    ' 請勿使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_main))
        Me.rightPanel = New System.Windows.Forms.SplitContainer
        Me.fileList_New = New System.Windows.Forms.Panel
        Me.fileList = New System.Windows.Forms.ListView
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lvFileInfo = New System.Windows.Forms.ListView
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.ShowAllFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.ShowFileWithGPSDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowFileWithAlteredGPSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowFileWOGPSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator
        Me.ShowFileWithTimeDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowFileWithAlteredTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowFileWOTimeDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator
        Me.ShowFileOfMyTripToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowFileNotMyTripToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator
        Me.ShowLinkedFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowFileNotLinkedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.label5 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton
        Me.btnImage = New System.Windows.Forms.ToolStripMenuItem
        Me.btnDetail = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSortbyName = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSortbyTime = New System.Windows.Forms.ToolStripMenuItem
        Me.btnEditPos = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.btn_SetCoverFile = New System.Windows.Forms.ToolStripButton
        Me.PictureBoxMask = New System.Windows.Forms.PictureBox
        Me.PanelMap = New System.Windows.Forms.Panel
        Me.btnNormalMap = New System.Windows.Forms.PictureBox
        Me.btnReDraw = New System.Windows.Forms.Button
        Me.btnLang = New System.Windows.Forms.Button
        Me.btnMap = New System.Windows.Forms.Button
        Me.btnSatMap = New System.Windows.Forms.Button
        Me.lblMapInfo = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TrackbarZoom = New System.Windows.Forms.TrackBar
        Me.BtnZoomOut = New System.Windows.Forms.Button
        Me.BtnZoomIn = New System.Windows.Forms.Button
        Me.btnMaxMap = New System.Windows.Forms.PictureBox
        Me.PanelSelectPIC = New System.Windows.Forms.Panel
        Me.btnSelectCancel = New System.Windows.Forms.Button
        Me.btnSelectAction = New System.Windows.Forms.Button
        Me.DTPE2 = New System.Windows.Forms.DateTimePicker
        Me.DTPE1 = New System.Windows.Forms.DateTimePicker
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.DTPS2 = New System.Windows.Forms.DateTimePicker
        Me.DTPS1 = New System.Windows.Forms.DateTimePicker
        Me.TPIC2 = New TransparentPictureBox
        Me.TPIC1 = New TransparentPictureBox
        Me.PanelDelPic = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.btnDelPicCancel = New System.Windows.Forms.Button
        Me.btnDelPicOK = New System.Windows.Forms.Button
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
        Me.PanelAddPicByTime = New System.Windows.Forms.Panel
        Me.chkFlag = New System.Windows.Forms.CheckBox
        Me.DTPAP2 = New System.Windows.Forms.DateTimePicker
        Me.DTPAP1 = New System.Windows.Forms.DateTimePicker
        Me.Label12 = New System.Windows.Forms.Label
        Me.TPIC0 = New TransparentPictureBox
        Me.PicUnavailable = New System.Windows.Forms.PictureBox
        Me.lblGPSTimeInfo = New System.Windows.Forms.Label
        Me.pic0 = New System.Windows.Forms.PictureBox
        Me.pic_run = New System.Windows.Forms.PictureBox
        Me.pic2 = New System.Windows.Forms.PictureBox
        Me.TransparentPictureBox2 = New TransparentPictureBox
        Me.pic1 = New System.Windows.Forms.PictureBox
        Me.TransparentPictureBox1 = New TransparentPictureBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblTmp = New System.Windows.Forms.ToolStripStatusLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.WebGoogleMap = New System.Windows.Forms.WebBrowser
        Me.WebMap = New System.Windows.Forms.WebBrowser
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.panelFileList = New System.Windows.Forms.Panel
        Me.panelFileList_FileArea = New System.Windows.Forms.Panel
        Me.picFileList_right = New System.Windows.Forms.PictureBox
        Me.picFileList_close = New System.Windows.Forms.PictureBox
        Me.picFileList_left = New System.Windows.Forms.PictureBox
        Me.PanelGPS_Play = New System.Windows.Forms.Panel
        Me.chkAVLimit = New System.Windows.Forms.CheckBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.chkShowPic = New System.Windows.Forms.CheckBox
        Me.chkShowPicTimeLimit = New System.Windows.Forms.CheckBox
        Me.TrackFileShowLimit = New System.Windows.Forms.TrackBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.TrackSpeed = New System.Windows.Forms.TrackBar
        Me.lblTrackSpeed = New System.Windows.Forms.Label
        Me.lblPicShowTime = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoPlay2 = New System.Windows.Forms.RadioButton
        Me.rdoPlay8 = New System.Windows.Forms.RadioButton
        Me.chkPlaySync = New System.Windows.Forms.CheckBox
        Me.rdoPlay1 = New System.Windows.Forms.RadioButton
        Me.rdoPlay4 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.rdoPlayByPoint = New System.Windows.Forms.RadioButton
        Me.rdoPlayByTime = New System.Windows.Forms.RadioButton
        Me.btn_selectnext = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.ToolStripDIY = New System.Windows.Forms.ToolStrip
        Me.btnDIYUndo = New System.Windows.Forms.ToolStripButton
        Me.btnDIYRedo = New System.Windows.Forms.ToolStripButton
        Me.btnMoveDIYPOI = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator
        Me.btnEditDIYPOI = New System.Windows.Forms.ToolStripDropDownButton
        Me.btnCloseSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.btnDiyEditBySelect = New System.Windows.Forms.ToolStripMenuItem
        Me.AllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator
        Me.btnDIYAdd = New System.Windows.Forms.ToolStripButton
        Me.btnDIYClass = New System.Windows.Forms.ToolStripDropDownButton
        Me.lblCID = New System.Windows.Forms.ToolStripLabel
        Me.imgDIYClass = New System.Windows.Forms.ToolStripButton
        Me.lblDIYClass = New System.Windows.Forms.ToolStripLabel
        Me.txtDiy = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripGPS = New System.Windows.Forms.ToolStrip
        Me.btn_undo = New System.Windows.Forms.ToolStripButton
        Me.btn_redo = New System.Windows.Forms.ToolStripButton
        Me.btn_restore = New System.Windows.Forms.ToolStripButton
        Me.btnEdit = New System.Windows.Forms.ToolStripButton
        Me.btnEditMode = New System.Windows.Forms.ToolStripDropDownButton
        Me.editmode_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.editmode_2 = New System.Windows.Forms.ToolStripMenuItem
        Me.editmode_3 = New System.Windows.Forms.ToolStripMenuItem
        Me.editmode_4 = New System.Windows.Forms.ToolStripMenuItem
        Me.editmode_5 = New System.Windows.Forms.ToolStripMenuItem
        Me.editmode_6 = New System.Windows.Forms.ToolStripMenuItem
        Me.editmode_7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator
        Me.btnDrawLine = New System.Windows.Forms.ToolStripButton
        Me.btnShowFilePic = New System.Windows.Forms.ToolStripButton
        Me.btnShowAll = New System.Windows.Forms.ToolStripButton
        Me.btnShowTimeAltChart = New System.Windows.Forms.ToolStripButton
        Me.btnShowTimeSpeedChart = New System.Windows.Forms.ToolStripButton
        Me.ToolStripMap = New System.Windows.Forms.ToolStrip
        Me.txtSearchWord = New System.Windows.Forms.ToolStripTextBox
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btnPan = New System.Windows.Forms.ToolStripButton
        Me.btnDIY = New System.Windows.Forms.ToolStripButton
        Me.btnGPS = New System.Windows.Forms.ToolStripDropDownButton
        Me.btnGPSTool_edit = New System.Windows.Forms.ToolStripMenuItem
        Me.btnGPSTool_Play = New System.Windows.Forms.ToolStripMenuItem
        Me.btnGPSTool_Section = New System.Windows.Forms.ToolStripMenuItem
        Me.btnGPSTool_ALL = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator
        Me.TrackSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.btnShowDIYTextOnMap = New System.Windows.Forms.ToolStripButton
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PanelGPS_Section = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.RangeBar2 = New Zzzz.ZzzzRangeBar
        Me.RangeBar1 = New Zzzz.ZzzzRangeBar
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lblStartTime2 = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblEndTime2 = New System.Windows.Forms.Label
        Me.lblEndTime = New System.Windows.Forms.Label
        Me.TimeBarPictureBox = New System.Windows.Forms.PictureBox
        Me.panTrackControl = New System.Windows.Forms.Panel
        Me.Label22 = New System.Windows.Forms.Label
        Me.rdoPlaySpeed3 = New System.Windows.Forms.RadioButton
        Me.rdoPlaySpeed2 = New System.Windows.Forms.RadioButton
        Me.btnStop = New System.Windows.Forms.Button
        Me.btnPlay = New System.Windows.Forms.Button
        Me.btnPause = New System.Windows.Forms.Button
        Me.rdoPlaySpeed1 = New System.Windows.Forms.RadioButton
        Me.Label21 = New System.Windows.Forms.Label
        Me.leftPanel = New System.Windows.Forms.SplitContainer
        Me.TabDataCtrl = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TreeViewTopic = New System.Windows.Forms.TreeView
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.WB_GetCookie = New System.Windows.Forms.WebBrowser
        Me.WB_ClearCookie = New System.Windows.Forms.WebBrowser
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip
        Me.btnProjAdd = New System.Windows.Forms.ToolStripButton
        Me.btnProjEdit = New System.Windows.Forms.ToolStripButton
        Me.btnProjDel = New System.Windows.Forms.ToolStripButton
        Me.tsProjOrder = New System.Windows.Forms.ToolStripComboBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ProgressBar3 = New System.Windows.Forms.ProgressBar
        Me.TreeViewDir = New System.Windows.Forms.TreeView
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.btnDirAdd = New System.Windows.Forms.ToolStripButton
        Me.btnDirEdit = New System.Windows.Forms.ToolStripButton
        Me.btnDirDelete = New System.Windows.Forms.ToolStripButton
        Me.btnShareDir = New System.Windows.Forms.ToolStripButton
        Me.btnShareCancel = New System.Windows.Forms.ToolStripButton
        Me.EditPictureBox = New System.Windows.Forms.PictureBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.ListViewGPSData = New System.Windows.Forms.ListView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rdoTimeZoneLocal = New System.Windows.Forms.RadioButton
        Me.rdoTimeZoneHome = New System.Windows.Forms.RadioButton
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.dtStartGPSHistory = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.dtEndGPSHistory = New System.Windows.Forms.DateTimePicker
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip
        Me.btnAllHistory = New System.Windows.Forms.ToolStripButton
        Me.btnSearchHistory = New System.Windows.Forms.ToolStripButton
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TreeViewSearch = New System.Windows.Forms.TreeView
        Me.splitSearch = New System.Windows.Forms.PictureBox
        Me.PanelSearch = New System.Windows.Forms.Panel
        Me.btnStartSearch = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtSpeedMin = New System.Windows.Forms.TextBox
        Me.chkSpeed = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtZMin = New System.Windows.Forms.TextBox
        Me.chkZ = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkRangeLimit = New System.Windows.Forms.CheckBox
        Me.txtRange = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkKeywordLimit = New System.Windows.Forms.CheckBox
        Me.txtKeyWord = New System.Windows.Forms.TextBox
        Me.txtEndDate = New System.Windows.Forms.DateTimePicker
        Me.txtEndTime = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtStartTime = New System.Windows.Forms.DateTimePicker
        Me.txtStartDate = New System.Windows.Forms.DateTimePicker
        Me.chkTimeLimitSpace = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.ContextMenuStripForDir = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menu_AddDir = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_EditDir = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_DelDir = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.menu_PasteFile = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_ShareDir = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_EndShare = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripForProj = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menu_ProjAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_ProjEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_ProjDel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator
        Me.menu_ProjPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PTRSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.PasswordManageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SysBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SysRestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportWebBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportGPSDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.IconsBig = New System.Windows.Forms.ImageList(Me.components)
        Me.Icons32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.f_share = New System.Windows.Forms.ToolStripMenuItem
        Me.f_open = New System.Windows.Forms.ToolStripMenuItem
        Me.f_copy = New System.Windows.Forms.ToolStripMenuItem
        Me.f_paste = New System.Windows.Forms.ToolStripMenuItem
        Me.f_del = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.f_Import = New System.Windows.Forms.ToolStripMenuItem
        Me.f_export = New System.Windows.Forms.ToolStripMenuItem
        Me.f_addToProj = New System.Windows.Forms.ToolStripMenuItem
        Me.ExistThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewThemeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.f_upload = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.f_selectDC = New System.Windows.Forms.ToolStripMenuItem
        Me.f_timeadjust = New System.Windows.Forms.ToolStripMenuItem
        Me.f_timerestore = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.f_FileMergeGPS = New System.Windows.Forms.ToolStripMenuItem
        Me.f_clearGPS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.RotateImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Turn90CWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Turn90CCWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Turn180ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.f_myownfile = New System.Windows.Forms.ToolStripMenuItem
        Me.YesToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.NoToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.f_property = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.g_OpenGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.g_AnalysisGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator
        Me.g_setTimeZone = New System.Windows.Forms.ToolStripMenuItem
        Me.g_MergeGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.g_SeperateGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.g_DelGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.TrackAddThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrackAddExistThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrackAddNewThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UploadTrackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.g_ExportGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.usb = New UsbLibrary.UsbHidPort(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.btnImportGPS = New System.Windows.Forms.ToolStripButton
        Me.btnExportGPS = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator50 = New System.Windows.Forms.ToolStripSeparator
        Me.btnOpenGPSData = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_importFile = New System.Windows.Forms.ToolStripButton
        Me.btn_exportFile = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator
        Me.btnUpload = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator
        Me.btnTimeAdjust = New System.Windows.Forms.ToolStripButton
        Me.btnTimeRestore = New System.Windows.Forms.ToolStripButton
        Me.btnClearGPS = New System.Windows.Forms.ToolStripButton
        Me.btnDelFile = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator
        Me.btnMergeGPSData = New System.Windows.Forms.ToolStripButton
        Me.btnSeperateGPS = New System.Windows.Forms.ToolStripButton
        Me.btnDelGPSData = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSYSBackup = New System.Windows.Forms.ToolStripButton
        Me.btnSYSRestore = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator
        Me.btnFileMergeGPS = New System.Windows.Forms.ToolStripButton
        Me.btnQuery = New System.Windows.Forms.ToolStripButton
        Me.lblWebLink = New System.Windows.Forms.ToolStripLabel
        Me.btnShowMapPanel = New System.Windows.Forms.ToolStripButton
        Me.btnShowFilePanel = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStrip_frmMain = New System.Windows.Forms.MenuStrip
        Me.tsFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ImportPTRData = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ImportGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ExportGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_OpenGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_ImportFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ExportFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_UploadToPLRS = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_FileShare = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_PageSet = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_PrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Print = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.btnLogin = New System.Windows.Forms.ToolStripMenuItem
        Me.btnLogout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_End = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ProjManage = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ProjAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ProjEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ProjDel = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DirManage = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DirAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DirEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DirDel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_TimeAdjust = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_TimeRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ClearGPS = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DelFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_MergeGPSData = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SeperateGPS = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DelGPSData = New System.Windows.Forms.ToolStripMenuItem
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
        Me.ts_PTRManage = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_AVTimeSet = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_AudioTimeStart = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_AudioTimeEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Integration = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_MergeSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_MergeAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_FlagNotice = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_FlagNoticeOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Map = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Map_OSM = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Map_Google = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Language = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Language_def = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Language_en = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SubMapLang = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Sub_En = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Sub_De = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Sub_Fr = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Sub_Jp = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Sub_Tw = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Sub_Cn = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Units = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SI = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_USCS = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_TrackEncode = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Encode = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_NotEncode = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SearchOption = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_OutsideTaiwan = New System.Windows.Forms.ToolStripMenuItem
        Me.tsTool = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SYSBackup = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_SYSRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_UserManage = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_UserAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_EditPass = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_ResetPass = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_DelAccount = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_FileMergeGPS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_DataQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.tsAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Manual = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Update = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_CheckUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_UpdateNotice = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Lincense = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_Help = New System.Windows.Forms.ToolStripMenuItem
        Me.ts_AboutPLRS = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.lblUserID = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripForTopicFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.f_open_Topic = New System.Windows.Forms.ToolStripMenuItem
        Me.f_del_Topic = New System.Windows.Forms.ToolStripMenuItem
        Me.f_property_Topic = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ts_zoom_in = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_centering = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_zoom_out = New System.Windows.Forms.ToolStripMenuItem
        Me.TimerCheckPPC = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMapInit = New System.Windows.Forms.Timer(Me.components)
        Me.checkNetworkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip_GPSHistory = New System.Windows.Forms.ToolTip(Me.components)
        Me.mapResizeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPlayProgressBar = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerShowFileInfo = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipProj = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMapUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.dlgPrint = New System.Windows.Forms.PrintDialog
        Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog
        Me.DlgPageSet = New System.Windows.Forms.PageSetupDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStripTrack = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.T_del_Topic = New System.Windows.Forms.ToolStripMenuItem
        Me.TimerListFile = New System.Windows.Forms.Timer(Me.components)
        Me.TimerProjClick = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_GetGKey = New System.Windows.Forms.Timer(Me.components)
        Me.rightPanel.Panel1.SuspendLayout()
        Me.rightPanel.Panel2.SuspendLayout()
        Me.rightPanel.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.PictureBoxMask, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMap.SuspendLayout()
        CType(Me.btnNormalMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.TrackbarZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMaxMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSelectPIC.SuspendLayout()
        Me.PanelDelPic.SuspendLayout()
        Me.PanelAddPic.SuspendLayout()
        CType(Me.NUDAddPicBySec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDAddPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAddPicByTime.SuspendLayout()
        CType(Me.PicUnavailable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_run, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelFileList.SuspendLayout()
        CType(Me.picFileList_right, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFileList_close, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFileList_left, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelGPS_Play.SuspendLayout()
        CType(Me.TrackFileShowLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripDIY.SuspendLayout()
        Me.ToolStripGPS.SuspendLayout()
        Me.ToolStripMap.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelGPS_Section.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.TimeBarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTrackControl.SuspendLayout()
        Me.leftPanel.Panel1.SuspendLayout()
        Me.leftPanel.Panel2.SuspendLayout()
        Me.leftPanel.SuspendLayout()
        Me.TabDataCtrl.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.EditPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.ToolStrip6.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.splitSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSearch.SuspendLayout()
        Me.ContextMenuStripForDir.SuspendLayout()
        Me.ContextMenuStripForProj.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip_frmMain.SuspendLayout()
        Me.ContextMenuStripForTopicFile.SuspendLayout()
        Me.ContextMenuStrip3.SuspendLayout()
        Me.ContextMenuStripTrack.SuspendLayout()
        Me.SuspendLayout()
        '
        'rightPanel
        '
        Me.rightPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.rightPanel, "rightPanel")
        Me.rightPanel.Name = "rightPanel"
        '
        'rightPanel.Panel1
        '
        Me.rightPanel.Panel1.Controls.Add(Me.fileList_New)
        Me.rightPanel.Panel1.Controls.Add(Me.fileList)
        Me.rightPanel.Panel1.Controls.Add(Me.ProgressBar1)
        Me.rightPanel.Panel1.Controls.Add(Me.lvFileInfo)
        Me.rightPanel.Panel1.Controls.Add(Me.ToolStrip3)
        Me.rightPanel.Panel1.Controls.Add(Me.PictureBoxMask)
        resources.ApplyResources(Me.rightPanel.Panel1, "rightPanel.Panel1")
        '
        'rightPanel.Panel2
        '
        Me.rightPanel.Panel2.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.rightPanel.Panel2.Controls.Add(Me.PanelMap)
        Me.rightPanel.Panel2.Controls.Add(Me.PictureBox3)
        Me.rightPanel.Panel2.Controls.Add(Me.panelFileList)
        Me.rightPanel.Panel2.Controls.Add(Me.PanelGPS_Play)
        Me.rightPanel.Panel2.Controls.Add(Me.PictureBox2)
        Me.rightPanel.Panel2.Controls.Add(Me.ToolStripDIY)
        Me.rightPanel.Panel2.Controls.Add(Me.ToolStripGPS)
        Me.rightPanel.Panel2.Controls.Add(Me.ToolStripMap)
        Me.rightPanel.Panel2.Controls.Add(Me.PictureBox4)
        Me.rightPanel.Panel2.Controls.Add(Me.PanelGPS_Section)
        Me.rightPanel.Panel2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.rightPanel.Panel2, "rightPanel.Panel2")
        '
        'fileList_New
        '
        Me.fileList_New.AllowDrop = True
        Me.fileList_New.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.fileList_New, "fileList_New")
        Me.fileList_New.Name = "fileList_New"
        '
        'fileList
        '
        Me.fileList.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.fileList.AllowDrop = True
        Me.fileList.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.fileList, "fileList")
        Me.fileList.FullRowSelect = True
        Me.fileList.HideSelection = False
        Me.fileList.Name = "fileList"
        Me.fileList.UseCompatibleStateImageBehavior = False
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'lvFileInfo
        '
        resources.ApplyResources(Me.lvFileInfo, "lvFileInfo")
        Me.lvFileInfo.BackColor = System.Drawing.SystemColors.Info
        Me.lvFileInfo.LabelEdit = True
        Me.lvFileInfo.Name = "lvFileInfo"
        Me.lvFileInfo.UseCompatibleStateImageBehavior = False
        Me.lvFileInfo.View = System.Windows.Forms.View.List
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.ToolStripSeparator5, Me.label5, Me.ToolStripSeparator29, Me.ToolStripSplitButton1, Me.btnEditPos, Me.ToolStripButton4, Me.btn_SetCoverFile})
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowAllFileToolStripMenuItem, Me.ToolStripSeparator22, Me.ShowFileWithGPSDataToolStripMenuItem, Me.ShowFileWithAlteredGPSToolStripMenuItem, Me.ShowFileWOGPSToolStripMenuItem, Me.ToolStripSeparator40, Me.ShowFileWithTimeDataToolStripMenuItem, Me.ShowFileWithAlteredTimeToolStripMenuItem, Me.ShowFileWOTimeDataToolStripMenuItem, Me.ToolStripSeparator41, Me.ShowFileOfMyTripToolStripMenuItem, Me.ShowFileNotMyTripToolStripMenuItem, Me.ToolStripSeparator42, Me.ShowLinkedFileToolStripMenuItem, Me.ShowFileNotLinkedToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'ShowAllFileToolStripMenuItem
        '
        Me.ShowAllFileToolStripMenuItem.Checked = True
        Me.ShowAllFileToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowAllFileToolStripMenuItem.Image = My.Resources.Resources.t_01
        Me.ShowAllFileToolStripMenuItem.Name = "ShowAllFileToolStripMenuItem"
        resources.ApplyResources(Me.ShowAllFileToolStripMenuItem, "ShowAllFileToolStripMenuItem")
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        resources.ApplyResources(Me.ToolStripSeparator22, "ToolStripSeparator22")
        '
        'ShowFileWithGPSDataToolStripMenuItem
        '
        Me.ShowFileWithGPSDataToolStripMenuItem.Image = My.Resources.Resources.I_Star
        Me.ShowFileWithGPSDataToolStripMenuItem.Name = "ShowFileWithGPSDataToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileWithGPSDataToolStripMenuItem, "ShowFileWithGPSDataToolStripMenuItem")
        '
        'ShowFileWithAlteredGPSToolStripMenuItem
        '
        Me.ShowFileWithAlteredGPSToolStripMenuItem.Image = My.Resources.Resources.I_StarModify
        Me.ShowFileWithAlteredGPSToolStripMenuItem.Name = "ShowFileWithAlteredGPSToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileWithAlteredGPSToolStripMenuItem, "ShowFileWithAlteredGPSToolStripMenuItem")
        '
        'ShowFileWOGPSToolStripMenuItem
        '
        Me.ShowFileWOGPSToolStripMenuItem.Image = My.Resources.Resources.I_StarN
        Me.ShowFileWOGPSToolStripMenuItem.Name = "ShowFileWOGPSToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileWOGPSToolStripMenuItem, "ShowFileWOGPSToolStripMenuItem")
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        resources.ApplyResources(Me.ToolStripSeparator40, "ToolStripSeparator40")
        '
        'ShowFileWithTimeDataToolStripMenuItem
        '
        Me.ShowFileWithTimeDataToolStripMenuItem.Image = My.Resources.Resources.I_Time
        Me.ShowFileWithTimeDataToolStripMenuItem.Name = "ShowFileWithTimeDataToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileWithTimeDataToolStripMenuItem, "ShowFileWithTimeDataToolStripMenuItem")
        '
        'ShowFileWithAlteredTimeToolStripMenuItem
        '
        Me.ShowFileWithAlteredTimeToolStripMenuItem.Image = My.Resources.Resources.I_TimeModify
        Me.ShowFileWithAlteredTimeToolStripMenuItem.Name = "ShowFileWithAlteredTimeToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileWithAlteredTimeToolStripMenuItem, "ShowFileWithAlteredTimeToolStripMenuItem")
        '
        'ShowFileWOTimeDataToolStripMenuItem
        '
        Me.ShowFileWOTimeDataToolStripMenuItem.Image = My.Resources.Resources.I_TimeN
        Me.ShowFileWOTimeDataToolStripMenuItem.Name = "ShowFileWOTimeDataToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileWOTimeDataToolStripMenuItem, "ShowFileWOTimeDataToolStripMenuItem")
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        resources.ApplyResources(Me.ToolStripSeparator41, "ToolStripSeparator41")
        '
        'ShowFileOfMyTripToolStripMenuItem
        '
        Me.ShowFileOfMyTripToolStripMenuItem.Image = My.Resources.Resources.I_NotMy
        Me.ShowFileOfMyTripToolStripMenuItem.Name = "ShowFileOfMyTripToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileOfMyTripToolStripMenuItem, "ShowFileOfMyTripToolStripMenuItem")
        '
        'ShowFileNotMyTripToolStripMenuItem
        '
        Me.ShowFileNotMyTripToolStripMenuItem.Image = My.Resources.Resources.I_NotMyN
        Me.ShowFileNotMyTripToolStripMenuItem.Name = "ShowFileNotMyTripToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileNotMyTripToolStripMenuItem, "ShowFileNotMyTripToolStripMenuItem")
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        resources.ApplyResources(Me.ToolStripSeparator42, "ToolStripSeparator42")
        '
        'ShowLinkedFileToolStripMenuItem
        '
        Me.ShowLinkedFileToolStripMenuItem.Image = My.Resources.Resources.file_07
        Me.ShowLinkedFileToolStripMenuItem.Name = "ShowLinkedFileToolStripMenuItem"
        resources.ApplyResources(Me.ShowLinkedFileToolStripMenuItem, "ShowLinkedFileToolStripMenuItem")
        '
        'ShowFileNotLinkedToolStripMenuItem
        '
        Me.ShowFileNotLinkedToolStripMenuItem.Name = "ShowFileNotLinkedToolStripMenuItem"
        resources.ApplyResources(Me.ShowFileNotLinkedToolStripMenuItem, "ShowFileNotLinkedToolStripMenuItem")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'label5
        '
        Me.label5.BackColor = System.Drawing.SystemColors.Control
        Me.label5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.label5.Name = "label5"
        resources.ApplyResources(Me.label5, "label5")
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        resources.ApplyResources(Me.ToolStripSeparator29, "ToolStripSeparator29")
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnImage, Me.btnDetail, Me.btnSortbyName, Me.btnSortbyTime})
        resources.ApplyResources(Me.ToolStripSplitButton1, "ToolStripSplitButton1")
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        '
        'btnImage
        '
        Me.btnImage.Checked = True
        Me.btnImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnImage.Name = "btnImage"
        resources.ApplyResources(Me.btnImage, "btnImage")
        '
        'btnDetail
        '
        Me.btnDetail.Name = "btnDetail"
        resources.ApplyResources(Me.btnDetail, "btnDetail")
        '
        'btnSortbyName
        '
        Me.btnSortbyName.Checked = True
        Me.btnSortbyName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnSortbyName.Name = "btnSortbyName"
        resources.ApplyResources(Me.btnSortbyName, "btnSortbyName")
        '
        'btnSortbyTime
        '
        Me.btnSortbyTime.Name = "btnSortbyTime"
        resources.ApplyResources(Me.btnSortbyTime, "btnSortbyTime")
        '
        'btnEditPos
        '
        Me.btnEditPos.Image = My.Resources.Resources.m_Posit
        resources.ApplyResources(Me.btnEditPos, "btnEditPos")
        Me.btnEditPos.Name = "btnEditPos"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = My.Resources.Resources.slidshow
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'btn_SetCoverFile
        '
        Me.btn_SetCoverFile.Image = My.Resources.Resources.cover
        resources.ApplyResources(Me.btn_SetCoverFile, "btn_SetCoverFile")
        Me.btn_SetCoverFile.Name = "btn_SetCoverFile"
        '
        'PictureBoxMask
        '
        resources.ApplyResources(Me.PictureBoxMask, "PictureBoxMask")
        Me.PictureBoxMask.Name = "PictureBoxMask"
        Me.PictureBoxMask.TabStop = False
        '
        'PanelMap
        '
        Me.PanelMap.BackColor = System.Drawing.Color.Silver
        Me.PanelMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelMap.Controls.Add(Me.btnNormalMap)
        Me.PanelMap.Controls.Add(Me.btnReDraw)
        Me.PanelMap.Controls.Add(Me.btnLang)
        Me.PanelMap.Controls.Add(Me.btnMap)
        Me.PanelMap.Controls.Add(Me.btnSatMap)
        Me.PanelMap.Controls.Add(Me.lblMapInfo)
        Me.PanelMap.Controls.Add(Me.Panel1)
        Me.PanelMap.Controls.Add(Me.btnMaxMap)
        Me.PanelMap.Controls.Add(Me.PanelSelectPIC)
        Me.PanelMap.Controls.Add(Me.TPIC2)
        Me.PanelMap.Controls.Add(Me.TPIC1)
        Me.PanelMap.Controls.Add(Me.PanelDelPic)
        Me.PanelMap.Controls.Add(Me.PanelAddPic)
        Me.PanelMap.Controls.Add(Me.PanelAddPicByTime)
        Me.PanelMap.Controls.Add(Me.TPIC0)
        Me.PanelMap.Controls.Add(Me.PicUnavailable)
        Me.PanelMap.Controls.Add(Me.lblGPSTimeInfo)
        Me.PanelMap.Controls.Add(Me.pic0)
        Me.PanelMap.Controls.Add(Me.pic_run)
        Me.PanelMap.Controls.Add(Me.pic2)
        Me.PanelMap.Controls.Add(Me.TransparentPictureBox2)
        Me.PanelMap.Controls.Add(Me.pic1)
        Me.PanelMap.Controls.Add(Me.TransparentPictureBox1)
        Me.PanelMap.Controls.Add(Me.StatusStrip1)
        Me.PanelMap.Controls.Add(Me.PictureBox1)
        Me.PanelMap.Controls.Add(Me.WebGoogleMap)
        Me.PanelMap.Controls.Add(Me.WebMap)
        resources.ApplyResources(Me.PanelMap, "PanelMap")
        Me.PanelMap.Name = "PanelMap"
        '
        'btnNormalMap
        '
        resources.ApplyResources(Me.btnNormalMap, "btnNormalMap")
        Me.btnNormalMap.Name = "btnNormalMap"
        Me.btnNormalMap.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnNormalMap, resources.GetString("btnNormalMap.ToolTip"))
        '
        'btnReDraw
        '
        resources.ApplyResources(Me.btnReDraw, "btnReDraw")
        Me.btnReDraw.Name = "btnReDraw"
        Me.ToolTip1.SetToolTip(Me.btnReDraw, resources.GetString("btnReDraw.ToolTip"))
        Me.btnReDraw.UseVisualStyleBackColor = True
        '
        'btnLang
        '
        resources.ApplyResources(Me.btnLang, "btnLang")
        Me.btnLang.Name = "btnLang"
        Me.ToolTip1.SetToolTip(Me.btnLang, resources.GetString("btnLang.ToolTip"))
        Me.btnLang.UseVisualStyleBackColor = True
        '
        'btnMap
        '
        resources.ApplyResources(Me.btnMap, "btnMap")
        Me.btnMap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnMap.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btnMap.Name = "btnMap"
        Me.ToolTip1.SetToolTip(Me.btnMap, resources.GetString("btnMap.ToolTip"))
        Me.btnMap.UseVisualStyleBackColor = False
        '
        'btnSatMap
        '
        resources.ApplyResources(Me.btnSatMap, "btnSatMap")
        Me.btnSatMap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnSatMap.ForeColor = System.Drawing.Color.Black
        Me.btnSatMap.Name = "btnSatMap"
        Me.ToolTip1.SetToolTip(Me.btnSatMap, resources.GetString("btnSatMap.ToolTip"))
        Me.btnSatMap.UseVisualStyleBackColor = False
        '
        'lblMapInfo
        '
        resources.ApplyResources(Me.lblMapInfo, "lblMapInfo")
        Me.lblMapInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.lblMapInfo.Name = "lblMapInfo"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.TrackbarZoom)
        Me.Panel1.Controls.Add(Me.BtnZoomOut)
        Me.Panel1.Controls.Add(Me.BtnZoomIn)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'TrackbarZoom
        '
        resources.ApplyResources(Me.TrackbarZoom, "TrackbarZoom")
        Me.TrackbarZoom.BackColor = System.Drawing.Color.PaleTurquoise
        Me.TrackbarZoom.LargeChange = 1
        Me.TrackbarZoom.Maximum = 18
        Me.TrackbarZoom.Minimum = 1
        Me.TrackbarZoom.Name = "TrackbarZoom"
        Me.TrackbarZoom.Value = 9
        '
        'BtnZoomOut
        '
        Me.BtnZoomOut.BackgroundImage = My.Resources.Resources.I_roonout
        resources.ApplyResources(Me.BtnZoomOut, "BtnZoomOut")
        Me.BtnZoomOut.Name = "BtnZoomOut"
        Me.ToolTip1.SetToolTip(Me.BtnZoomOut, resources.GetString("BtnZoomOut.ToolTip"))
        Me.BtnZoomOut.UseVisualStyleBackColor = True
        '
        'BtnZoomIn
        '
        Me.BtnZoomIn.BackgroundImage = My.Resources.Resources.I_roonin2
        resources.ApplyResources(Me.BtnZoomIn, "BtnZoomIn")
        Me.BtnZoomIn.Name = "BtnZoomIn"
        Me.ToolTip1.SetToolTip(Me.BtnZoomIn, resources.GetString("BtnZoomIn.ToolTip"))
        Me.BtnZoomIn.UseVisualStyleBackColor = True
        '
        'btnMaxMap
        '
        resources.ApplyResources(Me.btnMaxMap, "btnMaxMap")
        Me.btnMaxMap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnMaxMap.BackgroundImage = My.Resources.Resources.toFull
        Me.btnMaxMap.Name = "btnMaxMap"
        Me.btnMaxMap.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMaxMap, resources.GetString("btnMaxMap.ToolTip"))
        '
        'PanelSelectPIC
        '
        Me.PanelSelectPIC.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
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
        Me.Label11.ForeColor = System.Drawing.SystemColors.Control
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
        'PanelDelPic
        '
        Me.PanelDelPic.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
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
        Me.Label13.ForeColor = System.Drawing.SystemColors.Control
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
        'PanelAddPic
        '
        Me.PanelAddPic.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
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
        Me.PanelAddPic.ForeColor = System.Drawing.SystemColors.Control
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
        Me.btnAddPicBySecCancel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        resources.ApplyResources(Me.btnAddPicBySecCancel, "btnAddPicBySecCancel")
        Me.btnAddPicBySecCancel.Name = "btnAddPicBySecCancel"
        Me.btnAddPicBySecCancel.UseVisualStyleBackColor = True
        '
        'btnAddPicBySec
        '
        Me.btnAddPicBySec.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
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
        Me.btnAddPicCancel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        resources.ApplyResources(Me.btnAddPicCancel, "btnAddPicCancel")
        Me.btnAddPicCancel.Name = "btnAddPicCancel"
        Me.btnAddPicCancel.UseVisualStyleBackColor = True
        '
        'btnAddPicOK
        '
        Me.btnAddPicOK.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        resources.ApplyResources(Me.btnAddPicOK, "btnAddPicOK")
        Me.btnAddPicOK.Name = "btnAddPicOK"
        Me.btnAddPicOK.UseVisualStyleBackColor = True
        '
        'PanelAddPicByTime
        '
        Me.PanelAddPicByTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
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
        Me.chkFlag.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.chkFlag.Name = "chkFlag"
        Me.chkFlag.UseVisualStyleBackColor = True
        '
        'DTPAP2
        '
        resources.ApplyResources(Me.DTPAP2, "DTPAP2")
        Me.DTPAP2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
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
        Me.Label12.ForeColor = System.Drawing.SystemColors.Control
        Me.Label12.Name = "Label12"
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
        'pic0
        '
        Me.pic0.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pic0, "pic0")
        Me.pic0.Name = "pic0"
        Me.pic0.TabStop = False
        '
        'pic_run
        '
        resources.ApplyResources(Me.pic_run, "pic_run")
        Me.pic_run.Name = "pic_run"
        Me.pic_run.TabStop = False
        '
        'pic2
        '
        resources.ApplyResources(Me.pic2, "pic2")
        Me.pic2.Name = "pic2"
        Me.pic2.TabStop = False
        '
        'TransparentPictureBox2
        '
        Me.TransparentPictureBox2.Image = Nothing
        resources.ApplyResources(Me.TransparentPictureBox2, "TransparentPictureBox2")
        Me.TransparentPictureBox2.Name = "TransparentPictureBox2"
        Me.TransparentPictureBox2.OutlineColor = Nothing
        '
        'pic1
        '
        resources.ApplyResources(Me.pic1, "pic1")
        Me.pic1.Name = "pic1"
        Me.pic1.TabStop = False
        '
        'TransparentPictureBox1
        '
        Me.TransparentPictureBox1.AllowDrop = True
        resources.ApplyResources(Me.TransparentPictureBox1, "TransparentPictureBox1")
        Me.TransparentPictureBox1.BackColor = System.Drawing.Color.White
        Me.TransparentPictureBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TransparentPictureBox1.Image = Nothing
        Me.TransparentPictureBox1.Name = "TransparentPictureBox1"
        Me.TransparentPictureBox1.OutlineColor = Nothing
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblTmp})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'lblTmp
        '
        Me.lblTmp.Name = "lblTmp"
        resources.ApplyResources(Me.lblTmp, "lblTmp")
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.Silver
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'WebGoogleMap
        '
        resources.ApplyResources(Me.WebGoogleMap, "WebGoogleMap")
        Me.WebGoogleMap.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebGoogleMap.Name = "WebGoogleMap"
        Me.WebGoogleMap.ScriptErrorsSuppressed = True
        Me.WebGoogleMap.ScrollBarsEnabled = False
        Me.WebGoogleMap.Url = New System.Uri("http://127.0.0.1", System.UriKind.Absolute)
        '
        'WebMap
        '
        resources.ApplyResources(Me.WebMap, "WebMap")
        Me.WebMap.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebMap.Name = "WebMap"
        Me.WebMap.ScriptErrorsSuppressed = True
        Me.WebMap.ScrollBarsEnabled = False
        Me.WebMap.Url = New System.Uri("http://127.0.0.1", System.UriKind.Absolute)
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.BackgroundImage = My.Resources.Resources.left
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'panelFileList
        '
        Me.panelFileList.BackColor = System.Drawing.Color.White
        Me.panelFileList.Controls.Add(Me.panelFileList_FileArea)
        Me.panelFileList.Controls.Add(Me.picFileList_right)
        Me.panelFileList.Controls.Add(Me.picFileList_close)
        Me.panelFileList.Controls.Add(Me.picFileList_left)
        resources.ApplyResources(Me.panelFileList, "panelFileList")
        Me.panelFileList.Name = "panelFileList"
        '
        'panelFileList_FileArea
        '
        Me.panelFileList_FileArea.BackColor = System.Drawing.Color.DimGray
        Me.panelFileList_FileArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.panelFileList_FileArea, "panelFileList_FileArea")
        Me.panelFileList_FileArea.Name = "panelFileList_FileArea"
        '
        'picFileList_right
        '
        Me.picFileList_right.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picFileList_right, "picFileList_right")
        Me.picFileList_right.Image = My.Resources.Resources.right2
        Me.picFileList_right.Name = "picFileList_right"
        Me.picFileList_right.TabStop = False
        '
        'picFileList_close
        '
        Me.picFileList_close.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picFileList_close, "picFileList_close")
        Me.picFileList_close.Image = My.Resources.Resources.close2
        Me.picFileList_close.Name = "picFileList_close"
        Me.picFileList_close.TabStop = False
        '
        'picFileList_left
        '
        Me.picFileList_left.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picFileList_left, "picFileList_left")
        Me.picFileList_left.Image = My.Resources.Resources.left2
        Me.picFileList_left.Name = "picFileList_left"
        Me.picFileList_left.TabStop = False
        '
        'PanelGPS_Play
        '
        Me.PanelGPS_Play.BackColor = System.Drawing.Color.SeaShell
        Me.PanelGPS_Play.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelGPS_Play.Controls.Add(Me.chkAVLimit)
        Me.PanelGPS_Play.Controls.Add(Me.Label24)
        Me.PanelGPS_Play.Controls.Add(Me.chkShowPic)
        Me.PanelGPS_Play.Controls.Add(Me.chkShowPicTimeLimit)
        Me.PanelGPS_Play.Controls.Add(Me.TrackFileShowLimit)
        Me.PanelGPS_Play.Controls.Add(Me.Label2)
        Me.PanelGPS_Play.Controls.Add(Me.TrackSpeed)
        Me.PanelGPS_Play.Controls.Add(Me.lblTrackSpeed)
        Me.PanelGPS_Play.Controls.Add(Me.lblPicShowTime)
        Me.PanelGPS_Play.Controls.Add(Me.GroupBox1)
        Me.PanelGPS_Play.Controls.Add(Me.GroupBox2)
        Me.PanelGPS_Play.Controls.Add(Me.btn_selectnext)
        resources.ApplyResources(Me.PanelGPS_Play, "PanelGPS_Play")
        Me.PanelGPS_Play.Name = "PanelGPS_Play"
        '
        'chkAVLimit
        '
        resources.ApplyResources(Me.chkAVLimit, "chkAVLimit")
        Me.chkAVLimit.BackColor = System.Drawing.Color.Transparent
        Me.chkAVLimit.Name = "chkAVLimit"
        Me.chkAVLimit.UseVisualStyleBackColor = False
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'chkShowPic
        '
        resources.ApplyResources(Me.chkShowPic, "chkShowPic")
        Me.chkShowPic.Checked = True
        Me.chkShowPic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowPic.Name = "chkShowPic"
        Me.chkShowPic.UseVisualStyleBackColor = True
        '
        'chkShowPicTimeLimit
        '
        resources.ApplyResources(Me.chkShowPicTimeLimit, "chkShowPicTimeLimit")
        Me.chkShowPicTimeLimit.BackColor = System.Drawing.Color.Transparent
        Me.chkShowPicTimeLimit.Checked = True
        Me.chkShowPicTimeLimit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowPicTimeLimit.Name = "chkShowPicTimeLimit"
        Me.chkShowPicTimeLimit.UseVisualStyleBackColor = False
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
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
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
        'lblTrackSpeed
        '
        resources.ApplyResources(Me.lblTrackSpeed, "lblTrackSpeed")
        Me.lblTrackSpeed.Name = "lblTrackSpeed"
        '
        'lblPicShowTime
        '
        resources.ApplyResources(Me.lblPicShowTime, "lblPicShowTime")
        Me.lblPicShowTime.Name = "lblPicShowTime"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.rdoPlay2)
        Me.GroupBox1.Controls.Add(Me.rdoPlay8)
        Me.GroupBox1.Controls.Add(Me.chkPlaySync)
        Me.GroupBox1.Controls.Add(Me.rdoPlay1)
        Me.GroupBox1.Controls.Add(Me.rdoPlay4)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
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
        'chkPlaySync
        '
        resources.ApplyResources(Me.chkPlaySync, "chkPlaySync")
        Me.chkPlaySync.Checked = True
        Me.chkPlaySync.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlaySync.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPlaySync.Name = "chkPlaySync"
        Me.chkPlaySync.UseVisualStyleBackColor = True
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
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.rdoPlayByPoint)
        Me.GroupBox2.Controls.Add(Me.rdoPlayByTime)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'rdoPlayByPoint
        '
        resources.ApplyResources(Me.rdoPlayByPoint, "rdoPlayByPoint")
        Me.rdoPlayByPoint.Name = "rdoPlayByPoint"
        Me.rdoPlayByPoint.TabStop = True
        Me.rdoPlayByPoint.UseVisualStyleBackColor = True
        '
        'rdoPlayByTime
        '
        resources.ApplyResources(Me.rdoPlayByTime, "rdoPlayByTime")
        Me.rdoPlayByTime.Checked = True
        Me.rdoPlayByTime.Name = "rdoPlayByTime"
        Me.rdoPlayByTime.TabStop = True
        Me.rdoPlayByTime.UseVisualStyleBackColor = True
        '
        'btn_selectnext
        '
        resources.ApplyResources(Me.btn_selectnext, "btn_selectnext")
        Me.btn_selectnext.Name = "btn_selectnext"
        Me.btn_selectnext.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BackgroundImage = My.Resources.Resources.down
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'ToolStripDIY
        '
        Me.ToolStripDIY.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnDIYUndo, Me.btnDIYRedo, Me.btnMoveDIYPOI, Me.ToolStripSeparator34, Me.ToolStripSeparator39, Me.btnEditDIYPOI, Me.ToolStripSeparator37, Me.btnDIYAdd, Me.btnDIYClass, Me.lblCID, Me.imgDIYClass, Me.lblDIYClass, Me.txtDiy, Me.ToolStripSeparator38})
        resources.ApplyResources(Me.ToolStripDIY, "ToolStripDIY")
        Me.ToolStripDIY.Name = "ToolStripDIY"
        '
        'btnDIYUndo
        '
        Me.btnDIYUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDIYUndo.Image = My.Resources.Resources.I_undo
        resources.ApplyResources(Me.btnDIYUndo, "btnDIYUndo")
        Me.btnDIYUndo.Name = "btnDIYUndo"
        '
        'btnDIYRedo
        '
        Me.btnDIYRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDIYRedo.Image = My.Resources.Resources.I_redo
        resources.ApplyResources(Me.btnDIYRedo, "btnDIYRedo")
        Me.btnDIYRedo.Name = "btnDIYRedo"
        '
        'btnMoveDIYPOI
        '
        Me.btnMoveDIYPOI.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnMoveDIYPOI.Image = My.Resources.Resources.btnEdit
        resources.ApplyResources(Me.btnMoveDIYPOI, "btnMoveDIYPOI")
        Me.btnMoveDIYPOI.Name = "btnMoveDIYPOI"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        resources.ApplyResources(Me.ToolStripSeparator34, "ToolStripSeparator34")
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        resources.ApplyResources(Me.ToolStripSeparator39, "ToolStripSeparator39")
        '
        'btnEditDIYPOI
        '
        Me.btnEditDIYPOI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCloseSelect, Me.btnDiyEditBySelect, Me.AllToolStripMenuItem1})
        Me.btnEditDIYPOI.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnEditDIYPOI.Image = My.Resources.Resources.POI_Green
        resources.ApplyResources(Me.btnEditDIYPOI, "btnEditDIYPOI")
        Me.btnEditDIYPOI.Name = "btnEditDIYPOI"
        '
        'btnCloseSelect
        '
        Me.btnCloseSelect.Name = "btnCloseSelect"
        resources.ApplyResources(Me.btnCloseSelect, "btnCloseSelect")
        '
        'btnDiyEditBySelect
        '
        Me.btnDiyEditBySelect.Name = "btnDiyEditBySelect"
        resources.ApplyResources(Me.btnDiyEditBySelect, "btnDiyEditBySelect")
        '
        'AllToolStripMenuItem1
        '
        Me.AllToolStripMenuItem1.Name = "AllToolStripMenuItem1"
        resources.ApplyResources(Me.AllToolStripMenuItem1, "AllToolStripMenuItem1")
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        resources.ApplyResources(Me.ToolStripSeparator37, "ToolStripSeparator37")
        '
        'btnDIYAdd
        '
        Me.btnDIYAdd.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnDIYAdd.Image = My.Resources.Resources.btnEdit
        resources.ApplyResources(Me.btnDIYAdd, "btnDIYAdd")
        Me.btnDIYAdd.Name = "btnDIYAdd"
        '
        'btnDIYClass
        '
        Me.btnDIYClass.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDIYClass.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        resources.ApplyResources(Me.btnDIYClass, "btnDIYClass")
        Me.btnDIYClass.Name = "btnDIYClass"
        '
        'lblCID
        '
        resources.ApplyResources(Me.lblCID, "lblCID")
        Me.lblCID.Name = "lblCID"
        '
        'imgDIYClass
        '
        Me.imgDIYClass.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.imgDIYClass, "imgDIYClass")
        Me.imgDIYClass.Name = "imgDIYClass"
        '
        'lblDIYClass
        '
        resources.ApplyResources(Me.lblDIYClass, "lblDIYClass")
        Me.lblDIYClass.Name = "lblDIYClass"
        '
        'txtDiy
        '
        Me.txtDiy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDiy.ForeColor = System.Drawing.Color.Black
        Me.txtDiy.Name = "txtDiy"
        resources.ApplyResources(Me.txtDiy, "txtDiy")
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        resources.ApplyResources(Me.ToolStripSeparator38, "ToolStripSeparator38")
        '
        'ToolStripGPS
        '
        Me.ToolStripGPS.BackColor = System.Drawing.Color.SeaShell
        Me.ToolStripGPS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_undo, Me.btn_redo, Me.btn_restore, Me.btnEdit, Me.btnEditMode, Me.ToolStripSeparator35, Me.btnDrawLine, Me.btnShowFilePic, Me.btnShowAll, Me.btnShowTimeAltChart, Me.btnShowTimeSpeedChart})
        resources.ApplyResources(Me.ToolStripGPS, "ToolStripGPS")
        Me.ToolStripGPS.Name = "ToolStripGPS"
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
        Me.btnEditMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.editmode_1, Me.editmode_2, Me.editmode_3, Me.editmode_4, Me.editmode_5, Me.editmode_6, Me.editmode_7})
        resources.ApplyResources(Me.btnEditMode, "btnEditMode")
        Me.btnEditMode.Name = "btnEditMode"
        '
        'editmode_1
        '
        Me.editmode_1.Checked = True
        Me.editmode_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.editmode_1.Name = "editmode_1"
        resources.ApplyResources(Me.editmode_1, "editmode_1")
        '
        'editmode_2
        '
        Me.editmode_2.Name = "editmode_2"
        resources.ApplyResources(Me.editmode_2, "editmode_2")
        '
        'editmode_3
        '
        Me.editmode_3.Name = "editmode_3"
        resources.ApplyResources(Me.editmode_3, "editmode_3")
        '
        'editmode_4
        '
        Me.editmode_4.Name = "editmode_4"
        resources.ApplyResources(Me.editmode_4, "editmode_4")
        '
        'editmode_5
        '
        Me.editmode_5.Name = "editmode_5"
        resources.ApplyResources(Me.editmode_5, "editmode_5")
        '
        'editmode_6
        '
        Me.editmode_6.Name = "editmode_6"
        resources.ApplyResources(Me.editmode_6, "editmode_6")
        '
        'editmode_7
        '
        Me.editmode_7.Name = "editmode_7"
        resources.ApplyResources(Me.editmode_7, "editmode_7")
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        resources.ApplyResources(Me.ToolStripSeparator35, "ToolStripSeparator35")
        '
        'btnDrawLine
        '
        resources.ApplyResources(Me.btnDrawLine, "btnDrawLine")
        Me.btnDrawLine.Image = My.Resources.Resources.tP04
        Me.btnDrawLine.Name = "btnDrawLine"
        '
        'btnShowFilePic
        '
        Me.btnShowFilePic.Image = My.Resources.Resources.closephoto
        resources.ApplyResources(Me.btnShowFilePic, "btnShowFilePic")
        Me.btnShowFilePic.Name = "btnShowFilePic"
        '
        'btnShowAll
        '
        Me.btnShowAll.Image = My.Resources.Resources.tP05
        resources.ApplyResources(Me.btnShowAll, "btnShowAll")
        Me.btnShowAll.Name = "btnShowAll"
        '
        'btnShowTimeAltChart
        '
        Me.btnShowTimeAltChart.Image = My.Resources.Resources.elevation
        resources.ApplyResources(Me.btnShowTimeAltChart, "btnShowTimeAltChart")
        Me.btnShowTimeAltChart.Name = "btnShowTimeAltChart"
        '
        'btnShowTimeSpeedChart
        '
        Me.btnShowTimeSpeedChart.Image = My.Resources.Resources.speed
        resources.ApplyResources(Me.btnShowTimeSpeedChart, "btnShowTimeSpeedChart")
        Me.btnShowTimeSpeedChart.Name = "btnShowTimeSpeedChart"
        '
        'ToolStripMap
        '
        Me.ToolStripMap.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMap.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtSearchWord, Me.btnSearch, Me.ToolStripSeparator6, Me.btnPan, Me.btnDIY, Me.btnGPS, Me.btnShowDIYTextOnMap})
        resources.ApplyResources(Me.ToolStripMap, "ToolStripMap")
        Me.ToolStripMap.Name = "ToolStripMap"
        Me.ToolStripMap.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'txtSearchWord
        '
        Me.txtSearchWord.Name = "txtSearchWord"
        resources.ApplyResources(Me.txtSearchWord, "txtSearchWord")
        '
        'btnSearch
        '
        Me.btnSearch.Checked = True
        Me.btnSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'btnPan
        '
        Me.btnPan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPan.Image = My.Resources.Resources.m_Pan
        resources.ApplyResources(Me.btnPan, "btnPan")
        Me.btnPan.Name = "btnPan"
        '
        'btnDIY
        '
        Me.btnDIY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDIY.Image = My.Resources.Resources.diy
        resources.ApplyResources(Me.btnDIY, "btnDIY")
        Me.btnDIY.Name = "btnDIY"
        '
        'btnGPS
        '
        Me.btnGPS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGPS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnGPSTool_edit, Me.btnGPSTool_Play, Me.btnGPSTool_Section, Me.btnGPSTool_ALL, Me.ToolStripSeparator36, Me.TrackSelect})
        Me.btnGPS.Image = My.Resources.Resources.GPS
        resources.ApplyResources(Me.btnGPS, "btnGPS")
        Me.btnGPS.Name = "btnGPS"
        '
        'btnGPSTool_edit
        '
        Me.btnGPSTool_edit.Name = "btnGPSTool_edit"
        resources.ApplyResources(Me.btnGPSTool_edit, "btnGPSTool_edit")
        '
        'btnGPSTool_Play
        '
        Me.btnGPSTool_Play.Name = "btnGPSTool_Play"
        resources.ApplyResources(Me.btnGPSTool_Play, "btnGPSTool_Play")
        '
        'btnGPSTool_Section
        '
        Me.btnGPSTool_Section.Name = "btnGPSTool_Section"
        resources.ApplyResources(Me.btnGPSTool_Section, "btnGPSTool_Section")
        '
        'btnGPSTool_ALL
        '
        Me.btnGPSTool_ALL.Name = "btnGPSTool_ALL"
        resources.ApplyResources(Me.btnGPSTool_ALL, "btnGPSTool_ALL")
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        resources.ApplyResources(Me.ToolStripSeparator36, "ToolStripSeparator36")
        '
        'TrackSelect
        '
        Me.TrackSelect.Checked = True
        Me.TrackSelect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TrackSelect.Name = "TrackSelect"
        resources.ApplyResources(Me.TrackSelect, "TrackSelect")
        '
        'btnShowDIYTextOnMap
        '
        Me.btnShowDIYTextOnMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.btnShowDIYTextOnMap, "btnShowDIYTextOnMap")
        Me.btnShowDIYTextOnMap.Name = "btnShowDIYTextOnMap"
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.White
        Me.PictureBox4.BackgroundImage = My.Resources.Resources.up
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'PanelGPS_Section
        '
        Me.PanelGPS_Section.BackColor = System.Drawing.Color.SeaShell
        Me.PanelGPS_Section.Controls.Add(Me.Panel2)
        Me.PanelGPS_Section.Controls.Add(Me.TimeBarPictureBox)
        Me.PanelGPS_Section.Controls.Add(Me.panTrackControl)
        resources.ApplyResources(Me.PanelGPS_Section, "PanelGPS_Section")
        Me.PanelGPS_Section.Name = "PanelGPS_Section"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.Panel3)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.RangeBar2)
        Me.Panel6.Controls.Add(Me.RangeBar1)
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.Name = "Panel6"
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
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lblStartTime2)
        Me.Panel5.Controls.Add(Me.lblStartTime)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        '
        'lblStartTime2
        '
        resources.ApplyResources(Me.lblStartTime2, "lblStartTime2")
        Me.lblStartTime2.Name = "lblStartTime2"
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.Name = "lblStartTime"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblEndTime2)
        Me.Panel3.Controls.Add(Me.lblEndTime)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'lblEndTime2
        '
        resources.ApplyResources(Me.lblEndTime2, "lblEndTime2")
        Me.lblEndTime2.Name = "lblEndTime2"
        '
        'lblEndTime
        '
        resources.ApplyResources(Me.lblEndTime, "lblEndTime")
        Me.lblEndTime.Name = "lblEndTime"
        '
        'TimeBarPictureBox
        '
        Me.TimeBarPictureBox.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TimeBarPictureBox, "TimeBarPictureBox")
        Me.TimeBarPictureBox.Name = "TimeBarPictureBox"
        Me.TimeBarPictureBox.TabStop = False
        '
        'panTrackControl
        '
        Me.panTrackControl.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.panTrackControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panTrackControl.Controls.Add(Me.Label22)
        Me.panTrackControl.Controls.Add(Me.rdoPlaySpeed3)
        Me.panTrackControl.Controls.Add(Me.rdoPlaySpeed2)
        Me.panTrackControl.Controls.Add(Me.btnStop)
        Me.panTrackControl.Controls.Add(Me.btnPlay)
        Me.panTrackControl.Controls.Add(Me.btnPause)
        Me.panTrackControl.Controls.Add(Me.rdoPlaySpeed1)
        Me.panTrackControl.Controls.Add(Me.Label21)
        resources.ApplyResources(Me.panTrackControl, "panTrackControl")
        Me.panTrackControl.Name = "panTrackControl"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label22.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'rdoPlaySpeed3
        '
        resources.ApplyResources(Me.rdoPlaySpeed3, "rdoPlaySpeed3")
        Me.rdoPlaySpeed3.Name = "rdoPlaySpeed3"
        Me.ToolTip1.SetToolTip(Me.rdoPlaySpeed3, resources.GetString("rdoPlaySpeed3.ToolTip"))
        Me.rdoPlaySpeed3.UseVisualStyleBackColor = True
        '
        'rdoPlaySpeed2
        '
        resources.ApplyResources(Me.rdoPlaySpeed2, "rdoPlaySpeed2")
        Me.rdoPlaySpeed2.Checked = True
        Me.rdoPlaySpeed2.Name = "rdoPlaySpeed2"
        Me.rdoPlaySpeed2.TabStop = True
        Me.ToolTip1.SetToolTip(Me.rdoPlaySpeed2, resources.GetString("rdoPlaySpeed2.ToolTip"))
        Me.rdoPlaySpeed2.UseVisualStyleBackColor = True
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
        'rdoPlaySpeed1
        '
        resources.ApplyResources(Me.rdoPlaySpeed1, "rdoPlaySpeed1")
        Me.rdoPlaySpeed1.Name = "rdoPlaySpeed1"
        Me.ToolTip1.SetToolTip(Me.rdoPlaySpeed1, resources.GetString("rdoPlaySpeed1.ToolTip"))
        Me.rdoPlaySpeed1.UseVisualStyleBackColor = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'leftPanel
        '
        Me.leftPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.leftPanel, "leftPanel")
        Me.leftPanel.Name = "leftPanel"
        '
        'leftPanel.Panel1
        '
        Me.leftPanel.Panel1.Controls.Add(Me.TabDataCtrl)
        resources.ApplyResources(Me.leftPanel.Panel1, "leftPanel.Panel1")
        '
        'leftPanel.Panel2
        '
        Me.leftPanel.Panel2.Controls.Add(Me.rightPanel)
        resources.ApplyResources(Me.leftPanel.Panel2, "leftPanel.Panel2")
        '
        'TabDataCtrl
        '
        Me.TabDataCtrl.Controls.Add(Me.TabPage2)
        Me.TabDataCtrl.Controls.Add(Me.TabPage1)
        Me.TabDataCtrl.Controls.Add(Me.TabPage5)
        Me.TabDataCtrl.Controls.Add(Me.TabPage3)
        resources.ApplyResources(Me.TabDataCtrl, "TabDataCtrl")
        Me.TabDataCtrl.Multiline = True
        Me.TabDataCtrl.Name = "TabDataCtrl"
        Me.TabDataCtrl.SelectedIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage2.Controls.Add(Me.TreeViewTopic)
        Me.TabPage2.Controls.Add(Me.WB_GetCookie)
        Me.TabPage2.Controls.Add(Me.WB_ClearCookie)
        Me.TabPage2.Controls.Add(Me.ToolStrip4)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TreeViewTopic
        '
        Me.TreeViewTopic.AllowDrop = True
        Me.TreeViewTopic.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TreeViewTopic, "TreeViewTopic")
        Me.TreeViewTopic.HideSelection = False
        Me.TreeViewTopic.ImageList = Me.ImageList2
        Me.TreeViewTopic.ItemHeight = 22
        Me.TreeViewTopic.Name = "TreeViewTopic"
        Me.TreeViewTopic.ShowNodeToolTips = True
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList2, "ImageList2")
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'WB_GetCookie
        '
        resources.ApplyResources(Me.WB_GetCookie, "WB_GetCookie")
        Me.WB_GetCookie.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB_GetCookie.Name = "WB_GetCookie"
        '
        'WB_ClearCookie
        '
        resources.ApplyResources(Me.WB_ClearCookie, "WB_ClearCookie")
        Me.WB_ClearCookie.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB_ClearCookie.Name = "WB_ClearCookie"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnProjAdd, Me.btnProjEdit, Me.btnProjDel, Me.tsProjOrder})
        resources.ApplyResources(Me.ToolStrip4, "ToolStrip4")
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnProjAdd
        '
        Me.btnProjAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnProjAdd.Image = My.Resources.Resources.f_01
        resources.ApplyResources(Me.btnProjAdd, "btnProjAdd")
        Me.btnProjAdd.Name = "btnProjAdd"
        '
        'btnProjEdit
        '
        Me.btnProjEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnProjEdit.Image = My.Resources.Resources.f_02
        resources.ApplyResources(Me.btnProjEdit, "btnProjEdit")
        Me.btnProjEdit.Name = "btnProjEdit"
        '
        'btnProjDel
        '
        Me.btnProjDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnProjDel.Image = My.Resources.Resources.f_03
        resources.ApplyResources(Me.btnProjDel, "btnProjDel")
        Me.btnProjDel.Name = "btnProjDel"
        '
        'tsProjOrder
        '
        Me.tsProjOrder.Items.AddRange(New Object() {resources.GetString("tsProjOrder.Items"), resources.GetString("tsProjOrder.Items1"), resources.GetString("tsProjOrder.Items2")})
        Me.tsProjOrder.Name = "tsProjOrder"
        resources.ApplyResources(Me.tsProjOrder, "tsProjOrder")
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.ProgressBar3)
        Me.TabPage1.Controls.Add(Me.TreeViewDir)
        Me.TabPage1.Controls.Add(Me.ToolStrip2)
        Me.TabPage1.Controls.Add(Me.EditPictureBox)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ProgressBar3
        '
        resources.ApplyResources(Me.ProgressBar3, "ProgressBar3")
        Me.ProgressBar3.Name = "ProgressBar3"
        '
        'TreeViewDir
        '
        Me.TreeViewDir.AllowDrop = True
        Me.TreeViewDir.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TreeViewDir, "TreeViewDir")
        Me.TreeViewDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TreeViewDir.HideSelection = False
        Me.TreeViewDir.ItemHeight = 22
        Me.TreeViewDir.Name = "TreeViewDir"
        Me.TreeViewDir.ShowNodeToolTips = True
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnDirAdd, Me.btnDirEdit, Me.btnDirDelete, Me.btnShareDir, Me.btnShareCancel})
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnDirAdd
        '
        Me.btnDirAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDirAdd.Image = My.Resources.Resources.f_01
        resources.ApplyResources(Me.btnDirAdd, "btnDirAdd")
        Me.btnDirAdd.Name = "btnDirAdd"
        '
        'btnDirEdit
        '
        Me.btnDirEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDirEdit.Image = My.Resources.Resources.f_02
        resources.ApplyResources(Me.btnDirEdit, "btnDirEdit")
        Me.btnDirEdit.Name = "btnDirEdit"
        '
        'btnDirDelete
        '
        Me.btnDirDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDirDelete.Image = My.Resources.Resources.f_03
        resources.ApplyResources(Me.btnDirDelete, "btnDirDelete")
        Me.btnDirDelete.Name = "btnDirDelete"
        '
        'btnShareDir
        '
        Me.btnShareDir.Image = My.Resources.Resources.shareusers
        resources.ApplyResources(Me.btnShareDir, "btnShareDir")
        Me.btnShareDir.Name = "btnShareDir"
        '
        'btnShareCancel
        '
        Me.btnShareCancel.Image = My.Resources.Resources.noshareusers
        resources.ApplyResources(Me.btnShareCancel, "btnShareCancel")
        Me.btnShareCancel.Name = "btnShareCancel"
        '
        'EditPictureBox
        '
        resources.ApplyResources(Me.EditPictureBox, "EditPictureBox")
        Me.EditPictureBox.Name = "EditPictureBox"
        Me.EditPictureBox.TabStop = False
        '
        'TabPage5
        '
        Me.TabPage5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage5.Controls.Add(Me.ListViewGPSData)
        Me.TabPage5.Controls.Add(Me.Panel4)
        Me.TabPage5.Controls.Add(Me.ProgressBar2)
        Me.TabPage5.Controls.Add(Me.dtStartGPSHistory)
        Me.TabPage5.Controls.Add(Me.Label3)
        Me.TabPage5.Controls.Add(Me.dtEndGPSHistory)
        Me.TabPage5.Controls.Add(Me.ToolStrip6)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ListViewGPSData
        '
        Me.ListViewGPSData.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListViewGPSData.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.ListViewGPSData, "ListViewGPSData")
        Me.ListViewGPSData.FullRowSelect = True
        Me.ListViewGPSData.GridLines = True
        Me.ListViewGPSData.HideSelection = False
        Me.ListViewGPSData.Name = "ListViewGPSData"
        Me.ListViewGPSData.ShowItemToolTips = True
        Me.ListViewGPSData.SmallImageList = Me.ImageList1
        Me.ToolTip1.SetToolTip(Me.ListViewGPSData, resources.GetString("ListViewGPSData.ToolTip"))
        Me.ToolTip_GPSHistory.SetToolTip(Me.ListViewGPSData, resources.GetString("ListViewGPSData.ToolTip1"))
        Me.ListViewGPSData.UseCompatibleStateImageBehavior = False
        Me.ListViewGPSData.View = System.Windows.Forms.View.Details
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rdoTimeZoneLocal)
        Me.Panel4.Controls.Add(Me.rdoTimeZoneHome)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'rdoTimeZoneLocal
        '
        resources.ApplyResources(Me.rdoTimeZoneLocal, "rdoTimeZoneLocal")
        Me.rdoTimeZoneLocal.Name = "rdoTimeZoneLocal"
        Me.rdoTimeZoneLocal.UseVisualStyleBackColor = True
        '
        'rdoTimeZoneHome
        '
        resources.ApplyResources(Me.rdoTimeZoneHome, "rdoTimeZoneHome")
        Me.rdoTimeZoneHome.Checked = True
        Me.rdoTimeZoneHome.Name = "rdoTimeZoneHome"
        Me.rdoTimeZoneHome.TabStop = True
        Me.rdoTimeZoneHome.UseVisualStyleBackColor = True
        '
        'ProgressBar2
        '
        resources.ApplyResources(Me.ProgressBar2, "ProgressBar2")
        Me.ProgressBar2.Name = "ProgressBar2"
        '
        'dtStartGPSHistory
        '
        Me.dtStartGPSHistory.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtStartGPSHistory, "dtStartGPSHistory")
        Me.dtStartGPSHistory.MaxDate = New Date(2100, 12, 31, 0, 0, 0, 0)
        Me.dtStartGPSHistory.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.dtStartGPSHistory.Name = "dtStartGPSHistory"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Name = "Label3"
        '
        'dtEndGPSHistory
        '
        Me.dtEndGPSHistory.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtEndGPSHistory, "dtEndGPSHistory")
        Me.dtEndGPSHistory.MaxDate = New Date(2100, 12, 31, 0, 0, 0, 0)
        Me.dtEndGPSHistory.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.dtEndGPSHistory.Name = "dtEndGPSHistory"
        '
        'ToolStrip6
        '
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAllHistory, Me.btnSearchHistory})
        resources.ApplyResources(Me.ToolStrip6, "ToolStrip6")
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnAllHistory
        '
        Me.btnAllHistory.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnAllHistory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAllHistory.Image = My.Resources.Resources.t_01
        resources.ApplyResources(Me.btnAllHistory, "btnAllHistory")
        Me.btnAllHistory.Name = "btnAllHistory"
        '
        'btnSearchHistory
        '
        Me.btnSearchHistory.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSearchHistory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearchHistory.Image = My.Resources.Resources.t_021
        resources.ApplyResources(Me.btnSearchHistory, "btnSearchHistory")
        Me.btnSearchHistory.Name = "btnSearchHistory"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TreeViewSearch)
        Me.TabPage3.Controls.Add(Me.splitSearch)
        Me.TabPage3.Controls.Add(Me.PanelSearch)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TreeViewSearch
        '
        Me.TreeViewSearch.BackColor = System.Drawing.Color.LavenderBlush
        resources.ApplyResources(Me.TreeViewSearch, "TreeViewSearch")
        Me.TreeViewSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TreeViewSearch.HideSelection = False
        Me.TreeViewSearch.ItemHeight = 25
        Me.TreeViewSearch.Name = "TreeViewSearch"
        '
        'splitSearch
        '
        Me.splitSearch.BackColor = System.Drawing.Color.White
        Me.splitSearch.BackgroundImage = My.Resources.Resources.up
        resources.ApplyResources(Me.splitSearch, "splitSearch")
        Me.splitSearch.Name = "splitSearch"
        Me.splitSearch.TabStop = False
        '
        'PanelSearch
        '
        Me.PanelSearch.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelSearch.Controls.Add(Me.btnStartSearch)
        Me.PanelSearch.Controls.Add(Me.Label19)
        Me.PanelSearch.Controls.Add(Me.Label20)
        Me.PanelSearch.Controls.Add(Me.txtSpeedMin)
        Me.PanelSearch.Controls.Add(Me.chkSpeed)
        Me.PanelSearch.Controls.Add(Me.Label17)
        Me.PanelSearch.Controls.Add(Me.Label18)
        Me.PanelSearch.Controls.Add(Me.txtZMin)
        Me.PanelSearch.Controls.Add(Me.chkZ)
        Me.PanelSearch.Controls.Add(Me.Label8)
        Me.PanelSearch.Controls.Add(Me.chkRangeLimit)
        Me.PanelSearch.Controls.Add(Me.txtRange)
        Me.PanelSearch.Controls.Add(Me.Label10)
        Me.PanelSearch.Controls.Add(Me.Label16)
        Me.PanelSearch.Controls.Add(Me.chkKeywordLimit)
        Me.PanelSearch.Controls.Add(Me.txtKeyWord)
        Me.PanelSearch.Controls.Add(Me.txtEndDate)
        Me.PanelSearch.Controls.Add(Me.txtEndTime)
        Me.PanelSearch.Controls.Add(Me.Label1)
        Me.PanelSearch.Controls.Add(Me.txtStartTime)
        Me.PanelSearch.Controls.Add(Me.txtStartDate)
        Me.PanelSearch.Controls.Add(Me.chkTimeLimitSpace)
        Me.PanelSearch.Controls.Add(Me.Label6)
        Me.PanelSearch.Controls.Add(Me.Label7)
        Me.PanelSearch.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.PanelSearch, "PanelSearch")
        Me.PanelSearch.Name = "PanelSearch"
        '
        'btnStartSearch
        '
        Me.btnStartSearch.BackColor = System.Drawing.Color.LightBlue
        Me.btnStartSearch.Cursor = System.Windows.Forms.Cursors.WaitCursor
        resources.ApplyResources(Me.btnStartSearch, "btnStartSearch")
        Me.btnStartSearch.Name = "btnStartSearch"
        Me.btnStartSearch.UseVisualStyleBackColor = False
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtSpeedMin
        '
        resources.ApplyResources(Me.txtSpeedMin, "txtSpeedMin")
        Me.txtSpeedMin.Name = "txtSpeedMin"
        '
        'chkSpeed
        '
        resources.ApplyResources(Me.chkSpeed, "chkSpeed")
        Me.chkSpeed.ForeColor = System.Drawing.Color.Black
        Me.chkSpeed.Name = "chkSpeed"
        Me.chkSpeed.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtZMin
        '
        resources.ApplyResources(Me.txtZMin, "txtZMin")
        Me.txtZMin.Name = "txtZMin"
        '
        'chkZ
        '
        resources.ApplyResources(Me.chkZ, "chkZ")
        Me.chkZ.ForeColor = System.Drawing.Color.Black
        Me.chkZ.Name = "chkZ"
        Me.chkZ.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Name = "Label8"
        '
        'chkRangeLimit
        '
        resources.ApplyResources(Me.chkRangeLimit, "chkRangeLimit")
        Me.chkRangeLimit.ForeColor = System.Drawing.Color.Black
        Me.chkRangeLimit.Name = "chkRangeLimit"
        Me.chkRangeLimit.UseVisualStyleBackColor = True
        '
        'txtRange
        '
        resources.ApplyResources(Me.txtRange, "txtRange")
        Me.txtRange.Name = "txtRange"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'chkKeywordLimit
        '
        resources.ApplyResources(Me.chkKeywordLimit, "chkKeywordLimit")
        Me.chkKeywordLimit.ForeColor = System.Drawing.Color.Black
        Me.chkKeywordLimit.Name = "chkKeywordLimit"
        Me.chkKeywordLimit.UseVisualStyleBackColor = True
        '
        'txtKeyWord
        '
        resources.ApplyResources(Me.txtKeyWord, "txtKeyWord")
        Me.txtKeyWord.Name = "txtKeyWord"
        '
        'txtEndDate
        '
        Me.txtEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.txtEndDate, "txtEndDate")
        Me.txtEndDate.Name = "txtEndDate"
        '
        'txtEndTime
        '
        Me.txtEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.txtEndTime, "txtEndTime")
        Me.txtEndTime.Name = "txtEndTime"
        Me.txtEndTime.ShowUpDown = True
        Me.txtEndTime.Value = New Date(2008, 5, 23, 0, 0, 0, 0)
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtStartTime
        '
        Me.txtStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.txtStartTime, "txtStartTime")
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.ShowUpDown = True
        Me.txtStartTime.Value = New Date(2008, 5, 23, 0, 0, 0, 0)
        '
        'txtStartDate
        '
        Me.txtStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.txtStartDate, "txtStartDate")
        Me.txtStartDate.Name = "txtStartDate"
        '
        'chkTimeLimitSpace
        '
        resources.ApplyResources(Me.chkTimeLimitSpace, "chkTimeLimitSpace")
        Me.chkTimeLimitSpace.ForeColor = System.Drawing.Color.Black
        Me.chkTimeLimitSpace.Name = "chkTimeLimitSpace"
        Me.chkTimeLimitSpace.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'ContextMenuStripForDir
        '
        Me.ContextMenuStripForDir.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_AddDir, Me.menu_EditDir, Me.menu_DelDir, Me.ToolStripSeparator30, Me.menu_PasteFile, Me.menu_ShareDir, Me.menu_EndShare})
        Me.ContextMenuStripForDir.Name = "ContextMenuStripForDir"
        resources.ApplyResources(Me.ContextMenuStripForDir, "ContextMenuStripForDir")
        '
        'menu_AddDir
        '
        Me.menu_AddDir.Name = "menu_AddDir"
        resources.ApplyResources(Me.menu_AddDir, "menu_AddDir")
        '
        'menu_EditDir
        '
        Me.menu_EditDir.Name = "menu_EditDir"
        resources.ApplyResources(Me.menu_EditDir, "menu_EditDir")
        '
        'menu_DelDir
        '
        Me.menu_DelDir.Name = "menu_DelDir"
        resources.ApplyResources(Me.menu_DelDir, "menu_DelDir")
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        resources.ApplyResources(Me.ToolStripSeparator30, "ToolStripSeparator30")
        '
        'menu_PasteFile
        '
        Me.menu_PasteFile.Name = "menu_PasteFile"
        resources.ApplyResources(Me.menu_PasteFile, "menu_PasteFile")
        '
        'menu_ShareDir
        '
        Me.menu_ShareDir.Name = "menu_ShareDir"
        resources.ApplyResources(Me.menu_ShareDir, "menu_ShareDir")
        '
        'menu_EndShare
        '
        Me.menu_EndShare.Name = "menu_EndShare"
        resources.ApplyResources(Me.menu_EndShare, "menu_EndShare")
        '
        'ContextMenuStripForProj
        '
        Me.ContextMenuStripForProj.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_ProjAdd, Me.menu_ProjEdit, Me.menu_ProjDel, Me.ToolStripSeparator33, Me.menu_ProjPaste})
        Me.ContextMenuStripForProj.Name = "ContextMenuStripForProj"
        resources.ApplyResources(Me.ContextMenuStripForProj, "ContextMenuStripForProj")
        '
        'menu_ProjAdd
        '
        Me.menu_ProjAdd.Name = "menu_ProjAdd"
        resources.ApplyResources(Me.menu_ProjAdd, "menu_ProjAdd")
        '
        'menu_ProjEdit
        '
        Me.menu_ProjEdit.Name = "menu_ProjEdit"
        resources.ApplyResources(Me.menu_ProjEdit, "menu_ProjEdit")
        '
        'menu_ProjDel
        '
        Me.menu_ProjDel.Name = "menu_ProjDel"
        resources.ApplyResources(Me.menu_ProjDel, "menu_ProjDel")
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        resources.ApplyResources(Me.ToolStripSeparator33, "ToolStripSeparator33")
        '
        'menu_ProjPaste
        '
        Me.menu_ProjPaste.Name = "menu_ProjPaste"
        resources.ApplyResources(Me.menu_ProjPaste, "menu_ProjPaste")
        '
        'FToolStripMenuItem
        '
        Me.FToolStripMenuItem.Name = "FToolStripMenuItem"
        resources.ApplyResources(Me.FToolStripMenuItem, "FToolStripMenuItem")
        '
        'AddNewThemeToolStripMenuItem
        '
        Me.AddNewThemeToolStripMenuItem.Name = "AddNewThemeToolStripMenuItem"
        resources.ApplyResources(Me.AddNewThemeToolStripMenuItem, "AddNewThemeToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ImportFileToolStripMenuItem
        '
        Me.ImportFileToolStripMenuItem.Name = "ImportFileToolStripMenuItem"
        resources.ApplyResources(Me.ImportFileToolStripMenuItem, "ImportFileToolStripMenuItem")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'PTRSettingToolStripMenuItem
        '
        resources.ApplyResources(Me.PTRSettingToolStripMenuItem, "PTRSettingToolStripMenuItem")
        Me.PTRSettingToolStripMenuItem.Name = "PTRSettingToolStripMenuItem"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'PasswordManageToolStripMenuItem
        '
        resources.ApplyResources(Me.PasswordManageToolStripMenuItem, "PasswordManageToolStripMenuItem")
        Me.PasswordManageToolStripMenuItem.Name = "PasswordManageToolStripMenuItem"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        resources.ApplyResources(Me.ToolToolStripMenuItem, "ToolToolStripMenuItem")
        '
        'SysBackupToolStripMenuItem
        '
        resources.ApplyResources(Me.SysBackupToolStripMenuItem, "SysBackupToolStripMenuItem")
        Me.SysBackupToolStripMenuItem.Name = "SysBackupToolStripMenuItem"
        '
        'SysRestoreToolStripMenuItem
        '
        Me.SysRestoreToolStripMenuItem.Name = "SysRestoreToolStripMenuItem"
        resources.ApplyResources(Me.SysRestoreToolStripMenuItem, "SysRestoreToolStripMenuItem")
        '
        'ImportWebBackupToolStripMenuItem
        '
        resources.ApplyResources(Me.ImportWebBackupToolStripMenuItem, "ImportWebBackupToolStripMenuItem")
        Me.ImportWebBackupToolStripMenuItem.Name = "ImportWebBackupToolStripMenuItem"
        '
        'ImportGPSDataToolStripMenuItem
        '
        resources.ApplyResources(Me.ImportGPSDataToolStripMenuItem, "ImportGPSDataToolStripMenuItem")
        Me.ImportGPSDataToolStripMenuItem.Name = "ImportGPSDataToolStripMenuItem"
        '
        'AoutToolStripMenuItem
        '
        Me.AoutToolStripMenuItem.Name = "AoutToolStripMenuItem"
        resources.ApplyResources(Me.AoutToolStripMenuItem, "AoutToolStripMenuItem")
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'IconsBig
        '
        Me.IconsBig.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.IconsBig, "IconsBig")
        Me.IconsBig.TransparentColor = System.Drawing.Color.Transparent
        '
        'Icons32
        '
        Me.Icons32.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.Icons32, "Icons32")
        Me.Icons32.TransparentColor = System.Drawing.Color.Transparent
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.f_share, Me.f_open, Me.f_copy, Me.f_paste, Me.f_del, Me.ToolStripSeparator10, Me.f_Import, Me.f_export, Me.f_addToProj, Me.f_upload, Me.ToolStripSeparator9, Me.f_selectDC, Me.f_timeadjust, Me.f_timerestore, Me.ToolStripSeparator11, Me.f_FileMergeGPS, Me.f_clearGPS, Me.ToolStripSeparator26, Me.RotateImageToolStripMenuItem, Me.ToolStripSeparator27, Me.f_myownfile, Me.f_property})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.ShowImageMargin = False
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'f_share
        '
        resources.ApplyResources(Me.f_share, "f_share")
        Me.f_share.Name = "f_share"
        '
        'f_open
        '
        Me.f_open.Name = "f_open"
        resources.ApplyResources(Me.f_open, "f_open")
        '
        'f_copy
        '
        Me.f_copy.Name = "f_copy"
        resources.ApplyResources(Me.f_copy, "f_copy")
        '
        'f_paste
        '
        Me.f_paste.Name = "f_paste"
        resources.ApplyResources(Me.f_paste, "f_paste")
        '
        'f_del
        '
        Me.f_del.Name = "f_del"
        resources.ApplyResources(Me.f_del, "f_del")
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'f_Import
        '
        Me.f_Import.Name = "f_Import"
        resources.ApplyResources(Me.f_Import, "f_Import")
        '
        'f_export
        '
        Me.f_export.Name = "f_export"
        resources.ApplyResources(Me.f_export, "f_export")
        '
        'f_addToProj
        '
        Me.f_addToProj.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExistThemeToolStripMenuItem, Me.AddNewThemeToolStripMenuItem1})
        Me.f_addToProj.Name = "f_addToProj"
        resources.ApplyResources(Me.f_addToProj, "f_addToProj")
        '
        'ExistThemeToolStripMenuItem
        '
        Me.ExistThemeToolStripMenuItem.Name = "ExistThemeToolStripMenuItem"
        resources.ApplyResources(Me.ExistThemeToolStripMenuItem, "ExistThemeToolStripMenuItem")
        '
        'AddNewThemeToolStripMenuItem1
        '
        Me.AddNewThemeToolStripMenuItem1.Name = "AddNewThemeToolStripMenuItem1"
        resources.ApplyResources(Me.AddNewThemeToolStripMenuItem1, "AddNewThemeToolStripMenuItem1")
        '
        'f_upload
        '
        Me.f_upload.Name = "f_upload"
        resources.ApplyResources(Me.f_upload, "f_upload")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'f_selectDC
        '
        Me.f_selectDC.Name = "f_selectDC"
        resources.ApplyResources(Me.f_selectDC, "f_selectDC")
        '
        'f_timeadjust
        '
        Me.f_timeadjust.Name = "f_timeadjust"
        resources.ApplyResources(Me.f_timeadjust, "f_timeadjust")
        '
        'f_timerestore
        '
        Me.f_timerestore.Name = "f_timerestore"
        resources.ApplyResources(Me.f_timerestore, "f_timerestore")
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'f_FileMergeGPS
        '
        Me.f_FileMergeGPS.Name = "f_FileMergeGPS"
        resources.ApplyResources(Me.f_FileMergeGPS, "f_FileMergeGPS")
        '
        'f_clearGPS
        '
        Me.f_clearGPS.Name = "f_clearGPS"
        resources.ApplyResources(Me.f_clearGPS, "f_clearGPS")
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        resources.ApplyResources(Me.ToolStripSeparator26, "ToolStripSeparator26")
        '
        'RotateImageToolStripMenuItem
        '
        Me.RotateImageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Turn90CWToolStripMenuItem, Me.Turn90CCWToolStripMenuItem, Me.Turn180ToolStripMenuItem})
        Me.RotateImageToolStripMenuItem.Name = "RotateImageToolStripMenuItem"
        resources.ApplyResources(Me.RotateImageToolStripMenuItem, "RotateImageToolStripMenuItem")
        '
        'Turn90CWToolStripMenuItem
        '
        Me.Turn90CWToolStripMenuItem.Image = My.Resources.Resources.Right90
        Me.Turn90CWToolStripMenuItem.Name = "Turn90CWToolStripMenuItem"
        resources.ApplyResources(Me.Turn90CWToolStripMenuItem, "Turn90CWToolStripMenuItem")
        '
        'Turn90CCWToolStripMenuItem
        '
        Me.Turn90CCWToolStripMenuItem.Image = My.Resources.Resources.Left90
        Me.Turn90CCWToolStripMenuItem.Name = "Turn90CCWToolStripMenuItem"
        resources.ApplyResources(Me.Turn90CCWToolStripMenuItem, "Turn90CCWToolStripMenuItem")
        '
        'Turn180ToolStripMenuItem
        '
        Me.Turn180ToolStripMenuItem.Image = My.Resources.Resources.RightRotate90
        Me.Turn180ToolStripMenuItem.Name = "Turn180ToolStripMenuItem"
        resources.ApplyResources(Me.Turn180ToolStripMenuItem, "Turn180ToolStripMenuItem")
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        resources.ApplyResources(Me.ToolStripSeparator27, "ToolStripSeparator27")
        '
        'f_myownfile
        '
        Me.f_myownfile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YesToolStripMenuItem2, Me.NoToolStripMenuItem3})
        Me.f_myownfile.Name = "f_myownfile"
        resources.ApplyResources(Me.f_myownfile, "f_myownfile")
        '
        'YesToolStripMenuItem2
        '
        Me.YesToolStripMenuItem2.Name = "YesToolStripMenuItem2"
        resources.ApplyResources(Me.YesToolStripMenuItem2, "YesToolStripMenuItem2")
        '
        'NoToolStripMenuItem3
        '
        Me.NoToolStripMenuItem3.Name = "NoToolStripMenuItem3"
        resources.ApplyResources(Me.NoToolStripMenuItem3, "NoToolStripMenuItem3")
        '
        'f_property
        '
        Me.f_property.Name = "f_property"
        resources.ApplyResources(Me.f_property, "f_property")
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.g_OpenGPSData, Me.g_AnalysisGPSData, Me.ToolStripSeparator31, Me.g_setTimeZone, Me.g_MergeGPSData, Me.g_SeperateGPSData, Me.g_DelGPSData, Me.ToolStripSeparator32, Me.TrackAddThemeToolStripMenuItem, Me.UploadTrackToolStripMenuItem, Me.g_ExportGPSData})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.ShowImageMargin = False
        resources.ApplyResources(Me.ContextMenuStrip2, "ContextMenuStrip2")
        '
        'g_OpenGPSData
        '
        Me.g_OpenGPSData.Name = "g_OpenGPSData"
        resources.ApplyResources(Me.g_OpenGPSData, "g_OpenGPSData")
        '
        'g_AnalysisGPSData
        '
        Me.g_AnalysisGPSData.Name = "g_AnalysisGPSData"
        resources.ApplyResources(Me.g_AnalysisGPSData, "g_AnalysisGPSData")
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        resources.ApplyResources(Me.ToolStripSeparator31, "ToolStripSeparator31")
        '
        'g_setTimeZone
        '
        Me.g_setTimeZone.Name = "g_setTimeZone"
        resources.ApplyResources(Me.g_setTimeZone, "g_setTimeZone")
        '
        'g_MergeGPSData
        '
        resources.ApplyResources(Me.g_MergeGPSData, "g_MergeGPSData")
        Me.g_MergeGPSData.Name = "g_MergeGPSData"
        '
        'g_SeperateGPSData
        '
        Me.g_SeperateGPSData.Name = "g_SeperateGPSData"
        resources.ApplyResources(Me.g_SeperateGPSData, "g_SeperateGPSData")
        '
        'g_DelGPSData
        '
        Me.g_DelGPSData.Name = "g_DelGPSData"
        resources.ApplyResources(Me.g_DelGPSData, "g_DelGPSData")
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        resources.ApplyResources(Me.ToolStripSeparator32, "ToolStripSeparator32")
        '
        'TrackAddThemeToolStripMenuItem
        '
        Me.TrackAddThemeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TrackAddExistThemeToolStripMenuItem, Me.TrackAddNewThemeToolStripMenuItem})
        Me.TrackAddThemeToolStripMenuItem.Name = "TrackAddThemeToolStripMenuItem"
        resources.ApplyResources(Me.TrackAddThemeToolStripMenuItem, "TrackAddThemeToolStripMenuItem")
        '
        'TrackAddExistThemeToolStripMenuItem
        '
        Me.TrackAddExistThemeToolStripMenuItem.Name = "TrackAddExistThemeToolStripMenuItem"
        resources.ApplyResources(Me.TrackAddExistThemeToolStripMenuItem, "TrackAddExistThemeToolStripMenuItem")
        '
        'TrackAddNewThemeToolStripMenuItem
        '
        Me.TrackAddNewThemeToolStripMenuItem.Name = "TrackAddNewThemeToolStripMenuItem"
        resources.ApplyResources(Me.TrackAddNewThemeToolStripMenuItem, "TrackAddNewThemeToolStripMenuItem")
        '
        'UploadTrackToolStripMenuItem
        '
        Me.UploadTrackToolStripMenuItem.Name = "UploadTrackToolStripMenuItem"
        resources.ApplyResources(Me.UploadTrackToolStripMenuItem, "UploadTrackToolStripMenuItem")
        '
        'g_ExportGPSData
        '
        Me.g_ExportGPSData.Name = "g_ExportGPSData"
        resources.ApplyResources(Me.g_ExportGPSData, "g_ExportGPSData")
        '
        'usb
        '
        Me.usb.ProductId = 0
        Me.usb.VendorId = 0
        '
        'ToolTip1
        '
        Me.ToolTip1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.UseFading = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton5, Me.btnImportGPS, Me.btnExportGPS, Me.ToolStripSeparator50, Me.btnOpenGPSData, Me.ToolStripSeparator43, Me.btn_importFile, Me.btn_exportFile, Me.ToolStripSeparator44, Me.btnUpload, Me.ToolStripSeparator45, Me.btnTimeAdjust, Me.btnTimeRestore, Me.btnClearGPS, Me.btnDelFile, Me.ToolStripSeparator46, Me.btnMergeGPSData, Me.btnSeperateGPS, Me.btnDelGPSData, Me.ToolStripSeparator47, Me.btnSYSBackup, Me.btnSYSRestore, Me.ToolStripSeparator49, Me.btnFileMergeGPS, Me.btnQuery, Me.lblWebLink, Me.btnShowMapPanel, Me.btnShowFilePanel, Me.ToolStripSeparator53})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = My.Resources.Resources.iptr
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'btnImportGPS
        '
        resources.ApplyResources(Me.btnImportGPS, "btnImportGPS")
        Me.btnImportGPS.BackColor = System.Drawing.Color.Transparent
        Me.btnImportGPS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnImportGPS.Image = My.Resources.Resources.tripload2
        Me.btnImportGPS.Name = "btnImportGPS"
        '
        'btnExportGPS
        '
        Me.btnExportGPS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExportGPS.Image = My.Resources.Resources.tripsave2
        resources.ApplyResources(Me.btnExportGPS, "btnExportGPS")
        Me.btnExportGPS.Name = "btnExportGPS"
        '
        'ToolStripSeparator50
        '
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        resources.ApplyResources(Me.ToolStripSeparator50, "ToolStripSeparator50")
        '
        'btnOpenGPSData
        '
        Me.btnOpenGPSData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenGPSData.Image = My.Resources.Resources.ttt2
        resources.ApplyResources(Me.btnOpenGPSData, "btnOpenGPSData")
        Me.btnOpenGPSData.Name = "btnOpenGPSData"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        resources.ApplyResources(Me.ToolStripSeparator43, "ToolStripSeparator43")
        '
        'btn_importFile
        '
        resources.ApplyResources(Me.btn_importFile, "btn_importFile")
        Me.btn_importFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_importFile.Image = My.Resources.Resources.import
        Me.btn_importFile.Name = "btn_importFile"
        '
        'btn_exportFile
        '
        resources.ApplyResources(Me.btn_exportFile, "btn_exportFile")
        Me.btn_exportFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_exportFile.Image = My.Resources.Resources.export
        Me.btn_exportFile.Name = "btn_exportFile"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        resources.ApplyResources(Me.ToolStripSeparator44, "ToolStripSeparator44")
        '
        'btnUpload
        '
        resources.ApplyResources(Me.btnUpload, "btnUpload")
        Me.btnUpload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpload.Image = My.Resources.Resources.i4dlife2
        Me.btnUpload.Name = "btnUpload"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        resources.ApplyResources(Me.ToolStripSeparator45, "ToolStripSeparator45")
        '
        'btnTimeAdjust
        '
        Me.btnTimeAdjust.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTimeAdjust.Image = My.Resources.Resources.filetime
        resources.ApplyResources(Me.btnTimeAdjust, "btnTimeAdjust")
        Me.btnTimeAdjust.Name = "btnTimeAdjust"
        '
        'btnTimeRestore
        '
        Me.btnTimeRestore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTimeRestore.Image = My.Resources.Resources.filerecall
        resources.ApplyResources(Me.btnTimeRestore, "btnTimeRestore")
        Me.btnTimeRestore.Name = "btnTimeRestore"
        '
        'btnClearGPS
        '
        Me.btnClearGPS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClearGPS.Image = My.Resources.Resources.markerdelete
        resources.ApplyResources(Me.btnClearGPS, "btnClearGPS")
        Me.btnClearGPS.Name = "btnClearGPS"
        '
        'btnDelFile
        '
        Me.btnDelFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelFile.Image = My.Resources.Resources.filedelete
        resources.ApplyResources(Me.btnDelFile, "btnDelFile")
        Me.btnDelFile.Name = "btnDelFile"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        resources.ApplyResources(Me.ToolStripSeparator46, "ToolStripSeparator46")
        '
        'btnMergeGPSData
        '
        Me.btnMergeGPSData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMergeGPSData.Image = My.Resources.Resources.ttt1
        resources.ApplyResources(Me.btnMergeGPSData, "btnMergeGPSData")
        Me.btnMergeGPSData.Name = "btnMergeGPSData"
        '
        'btnSeperateGPS
        '
        Me.btnSeperateGPS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSeperateGPS.Image = My.Resources.Resources.ttt3
        resources.ApplyResources(Me.btnSeperateGPS, "btnSeperateGPS")
        Me.btnSeperateGPS.Name = "btnSeperateGPS"
        '
        'btnDelGPSData
        '
        Me.btnDelGPSData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelGPSData.Image = My.Resources.Resources.ttt4
        resources.ApplyResources(Me.btnDelGPSData, "btnDelGPSData")
        Me.btnDelGPSData.Name = "btnDelGPSData"
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        resources.ApplyResources(Me.ToolStripSeparator47, "ToolStripSeparator47")
        '
        'btnSYSBackup
        '
        Me.btnSYSBackup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSYSBackup.Image = My.Resources.Resources.savebackup2
        resources.ApplyResources(Me.btnSYSBackup, "btnSYSBackup")
        Me.btnSYSBackup.Name = "btnSYSBackup"
        '
        'btnSYSRestore
        '
        Me.btnSYSRestore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSYSRestore.Image = My.Resources.Resources.loadbackup2
        resources.ApplyResources(Me.btnSYSRestore, "btnSYSRestore")
        Me.btnSYSRestore.Name = "btnSYSRestore"
        '
        'ToolStripSeparator49
        '
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        resources.ApplyResources(Me.ToolStripSeparator49, "ToolStripSeparator49")
        '
        'btnFileMergeGPS
        '
        Me.btnFileMergeGPS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileMergeGPS.Image = My.Resources.Resources.tomarker
        resources.ApplyResources(Me.btnFileMergeGPS, "btnFileMergeGPS")
        Me.btnFileMergeGPS.Name = "btnFileMergeGPS"
        '
        'btnQuery
        '
        resources.ApplyResources(Me.btnQuery, "btnQuery")
        Me.btnQuery.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnQuery.Image = My.Resources.Resources.searchfile2
        Me.btnQuery.Name = "btnQuery"
        '
        'lblWebLink
        '
        Me.lblWebLink.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblWebLink.IsLink = True
        Me.lblWebLink.Name = "lblWebLink"
        resources.ApplyResources(Me.lblWebLink, "lblWebLink")
        '
        'btnShowMapPanel
        '
        Me.btnShowMapPanel.Image = My.Resources.Resources.earthshow
        resources.ApplyResources(Me.btnShowMapPanel, "btnShowMapPanel")
        Me.btnShowMapPanel.Name = "btnShowMapPanel"
        '
        'btnShowFilePanel
        '
        Me.btnShowFilePanel.Image = My.Resources.Resources.fileshow3
        resources.ApplyResources(Me.btnShowFilePanel, "btnShowFilePanel")
        Me.btnShowFilePanel.Name = "btnShowFilePanel"
        '
        'ToolStripSeparator53
        '
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        resources.ApplyResources(Me.ToolStripSeparator53, "ToolStripSeparator53")
        '
        'MenuStrip_frmMain
        '
        Me.MenuStrip_frmMain.BackColor = System.Drawing.Color.AliceBlue
        Me.MenuStrip_frmMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFile, Me.EditToolStripMenuItem, Me.tsView, Me.tsSet, Me.tsTool, Me.tsAbout, Me.ToolStripMenuItem1, Me.lblUserID})
        resources.ApplyResources(Me.MenuStrip_frmMain, "MenuStrip_frmMain")
        Me.MenuStrip_frmMain.Name = "MenuStrip_frmMain"
        '
        'tsFile
        '
        Me.tsFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_ImportPTRData, Me.ts_ImportGPSData, Me.ts_ExportGPSData, Me.ts_OpenGPSData, Me.ToolStripSeparator25, Me.ts_ImportFile, Me.ts_ExportFile, Me.ToolStripSeparator13, Me.ts_UploadToPLRS, Me.ts_FileShare, Me.ToolStripSeparator14, Me.ts_PageSet, Me.ts_PrintPreview, Me.ts_Print, Me.ToolStripSeparator7, Me.btnLogin, Me.btnLogout, Me.ToolStripSeparator8, Me.ts_End})
        Me.tsFile.Name = "tsFile"
        resources.ApplyResources(Me.tsFile, "tsFile")
        '
        'ts_ImportPTRData
        '
        Me.ts_ImportPTRData.Name = "ts_ImportPTRData"
        resources.ApplyResources(Me.ts_ImportPTRData, "ts_ImportPTRData")
        '
        'ts_ImportGPSData
        '
        Me.ts_ImportGPSData.Name = "ts_ImportGPSData"
        resources.ApplyResources(Me.ts_ImportGPSData, "ts_ImportGPSData")
        '
        'ts_ExportGPSData
        '
        Me.ts_ExportGPSData.Name = "ts_ExportGPSData"
        resources.ApplyResources(Me.ts_ExportGPSData, "ts_ExportGPSData")
        '
        'ts_OpenGPSData
        '
        Me.ts_OpenGPSData.Name = "ts_OpenGPSData"
        resources.ApplyResources(Me.ts_OpenGPSData, "ts_OpenGPSData")
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        resources.ApplyResources(Me.ToolStripSeparator25, "ToolStripSeparator25")
        '
        'ts_ImportFile
        '
        Me.ts_ImportFile.Name = "ts_ImportFile"
        resources.ApplyResources(Me.ts_ImportFile, "ts_ImportFile")
        '
        'ts_ExportFile
        '
        Me.ts_ExportFile.Name = "ts_ExportFile"
        resources.ApplyResources(Me.ts_ExportFile, "ts_ExportFile")
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'ts_UploadToPLRS
        '
        Me.ts_UploadToPLRS.Name = "ts_UploadToPLRS"
        resources.ApplyResources(Me.ts_UploadToPLRS, "ts_UploadToPLRS")
        '
        'ts_FileShare
        '
        Me.ts_FileShare.Name = "ts_FileShare"
        resources.ApplyResources(Me.ts_FileShare, "ts_FileShare")
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        '
        'ts_PageSet
        '
        Me.ts_PageSet.Name = "ts_PageSet"
        resources.ApplyResources(Me.ts_PageSet, "ts_PageSet")
        '
        'ts_PrintPreview
        '
        Me.ts_PrintPreview.Name = "ts_PrintPreview"
        resources.ApplyResources(Me.ts_PrintPreview, "ts_PrintPreview")
        '
        'ts_Print
        '
        Me.ts_Print.Name = "ts_Print"
        resources.ApplyResources(Me.ts_Print, "ts_Print")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'btnLogin
        '
        Me.btnLogin.Name = "btnLogin"
        resources.ApplyResources(Me.btnLogin, "btnLogin")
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
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_ProjManage, Me.ts_DirManage, Me.ToolStripSeparator19, Me.ts_TimeAdjust, Me.ts_TimeRestore, Me.ts_ClearGPS, Me.ts_DelFile, Me.ToolStripSeparator21, Me.ts_MergeGPSData, Me.ts_SeperateGPS, Me.ts_DelGPSData})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        '
        'ts_ProjManage
        '
        Me.ts_ProjManage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_ProjAdd, Me.ts_ProjEdit, Me.ts_ProjDel})
        Me.ts_ProjManage.Name = "ts_ProjManage"
        resources.ApplyResources(Me.ts_ProjManage, "ts_ProjManage")
        '
        'ts_ProjAdd
        '
        Me.ts_ProjAdd.Name = "ts_ProjAdd"
        resources.ApplyResources(Me.ts_ProjAdd, "ts_ProjAdd")
        '
        'ts_ProjEdit
        '
        Me.ts_ProjEdit.Name = "ts_ProjEdit"
        resources.ApplyResources(Me.ts_ProjEdit, "ts_ProjEdit")
        '
        'ts_ProjDel
        '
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
        Me.ts_DirAdd.Name = "ts_DirAdd"
        resources.ApplyResources(Me.ts_DirAdd, "ts_DirAdd")
        '
        'ts_DirEdit
        '
        Me.ts_DirEdit.Name = "ts_DirEdit"
        resources.ApplyResources(Me.ts_DirEdit, "ts_DirEdit")
        '
        'ts_DirDel
        '
        Me.ts_DirDel.Name = "ts_DirDel"
        resources.ApplyResources(Me.ts_DirDel, "ts_DirDel")
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        resources.ApplyResources(Me.ToolStripSeparator19, "ToolStripSeparator19")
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
        'ts_ClearGPS
        '
        Me.ts_ClearGPS.Name = "ts_ClearGPS"
        resources.ApplyResources(Me.ts_ClearGPS, "ts_ClearGPS")
        '
        'ts_DelFile
        '
        Me.ts_DelFile.Name = "ts_DelFile"
        resources.ApplyResources(Me.ts_DelFile, "ts_DelFile")
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        resources.ApplyResources(Me.ToolStripSeparator21, "ToolStripSeparator21")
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
        'ts_DelGPSData
        '
        Me.ts_DelGPSData.Name = "ts_DelGPSData"
        resources.ApplyResources(Me.ts_DelGPSData, "ts_DelGPSData")
        '
        'tsView
        '
        Me.tsView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_ShowFileType, Me.ts_selectDC})
        Me.tsView.Name = "tsView"
        resources.ApplyResources(Me.tsView, "tsView")
        '
        'ts_ShowFileType
        '
        Me.ts_ShowFileType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_AllFile, Me.ToolStripSeparator15, Me.ts_GPSFile, Me.ts_NoGPSFile, Me.ts_GPSFileModify, Me.ToolStripSeparator16, Me.ts_TimeFile, Me.ts_NoTimeFile, Me.ts_TimeFileModify, Me.ToolStripSeparator17, Me.ts_MySchedule, Me.ts_NotMySchedule})
        Me.ts_ShowFileType.Name = "ts_ShowFileType"
        resources.ApplyResources(Me.ts_ShowFileType, "ts_ShowFileType")
        '
        'ts_AllFile
        '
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
        Me.ts_GPSFile.Name = "ts_GPSFile"
        resources.ApplyResources(Me.ts_GPSFile, "ts_GPSFile")
        '
        'ts_NoGPSFile
        '
        Me.ts_NoGPSFile.Name = "ts_NoGPSFile"
        resources.ApplyResources(Me.ts_NoGPSFile, "ts_NoGPSFile")
        '
        'ts_GPSFileModify
        '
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
        Me.ts_TimeFile.Name = "ts_TimeFile"
        resources.ApplyResources(Me.ts_TimeFile, "ts_TimeFile")
        '
        'ts_NoTimeFile
        '
        Me.ts_NoTimeFile.Name = "ts_NoTimeFile"
        resources.ApplyResources(Me.ts_NoTimeFile, "ts_NoTimeFile")
        '
        'ts_TimeFileModify
        '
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
        Me.ts_MySchedule.Name = "ts_MySchedule"
        resources.ApplyResources(Me.ts_MySchedule, "ts_MySchedule")
        '
        'ts_NotMySchedule
        '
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
        Me.tsSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_SetPTR, Me.ts_PTRManage, Me.ts_AVTimeSet, Me.ts_Integration, Me.ts_FlagNotice, Me.ts_Map, Me.ts_Language, Me.ts_SubMapLang, Me.ts_Units, Me.ts_TrackEncode, Me.ts_SearchOption})
        Me.tsSet.Name = "tsSet"
        resources.ApplyResources(Me.tsSet, "tsSet")
        '
        'ts_SetPTR
        '
        Me.ts_SetPTR.Name = "ts_SetPTR"
        resources.ApplyResources(Me.ts_SetPTR, "ts_SetPTR")
        '
        'ts_PTRManage
        '
        Me.ts_PTRManage.Name = "ts_PTRManage"
        resources.ApplyResources(Me.ts_PTRManage, "ts_PTRManage")
        '
        'ts_AVTimeSet
        '
        Me.ts_AVTimeSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_AudioTimeStart, Me.ts_AudioTimeEnd})
        Me.ts_AVTimeSet.Name = "ts_AVTimeSet"
        resources.ApplyResources(Me.ts_AVTimeSet, "ts_AVTimeSet")
        '
        'ts_AudioTimeStart
        '
        Me.ts_AudioTimeStart.Checked = True
        Me.ts_AudioTimeStart.CheckOnClick = True
        Me.ts_AudioTimeStart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_AudioTimeStart.Name = "ts_AudioTimeStart"
        resources.ApplyResources(Me.ts_AudioTimeStart, "ts_AudioTimeStart")
        '
        'ts_AudioTimeEnd
        '
        Me.ts_AudioTimeEnd.CheckOnClick = True
        Me.ts_AudioTimeEnd.Name = "ts_AudioTimeEnd"
        resources.ApplyResources(Me.ts_AudioTimeEnd, "ts_AudioTimeEnd")
        '
        'ts_Integration
        '
        Me.ts_Integration.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_MergeSelect, Me.ts_MergeAuto})
        Me.ts_Integration.Name = "ts_Integration"
        resources.ApplyResources(Me.ts_Integration, "ts_Integration")
        '
        'ts_MergeSelect
        '
        Me.ts_MergeSelect.Checked = True
        Me.ts_MergeSelect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_MergeSelect.Name = "ts_MergeSelect"
        resources.ApplyResources(Me.ts_MergeSelect, "ts_MergeSelect")
        '
        'ts_MergeAuto
        '
        Me.ts_MergeAuto.Name = "ts_MergeAuto"
        resources.ApplyResources(Me.ts_MergeAuto, "ts_MergeAuto")
        '
        'ts_FlagNotice
        '
        Me.ts_FlagNotice.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_FlagNoticeOpen})
        Me.ts_FlagNotice.Name = "ts_FlagNotice"
        resources.ApplyResources(Me.ts_FlagNotice, "ts_FlagNotice")
        '
        'ts_FlagNoticeOpen
        '
        Me.ts_FlagNoticeOpen.Checked = True
        Me.ts_FlagNoticeOpen.CheckOnClick = True
        Me.ts_FlagNoticeOpen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_FlagNoticeOpen.Name = "ts_FlagNoticeOpen"
        resources.ApplyResources(Me.ts_FlagNoticeOpen, "ts_FlagNoticeOpen")
        '
        'ts_Map
        '
        Me.ts_Map.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Map_OSM, Me.ts_Map_Google})
        Me.ts_Map.Name = "ts_Map"
        resources.ApplyResources(Me.ts_Map, "ts_Map")
        '
        'ts_Map_OSM
        '
        Me.ts_Map_OSM.CheckOnClick = True
        Me.ts_Map_OSM.Name = "ts_Map_OSM"
        resources.ApplyResources(Me.ts_Map_OSM, "ts_Map_OSM")
        '
        'ts_Map_Google
        '
        Me.ts_Map_Google.Checked = True
        Me.ts_Map_Google.CheckOnClick = True
        Me.ts_Map_Google.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_Map_Google.Name = "ts_Map_Google"
        resources.ApplyResources(Me.ts_Map_Google, "ts_Map_Google")
        '
        'ts_Language
        '
        Me.ts_Language.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Language_def, Me.ts_Language_en})
        Me.ts_Language.Name = "ts_Language"
        resources.ApplyResources(Me.ts_Language, "ts_Language")
        '
        'ts_Language_def
        '
        Me.ts_Language_def.Name = "ts_Language_def"
        resources.ApplyResources(Me.ts_Language_def, "ts_Language_def")
        '
        'ts_Language_en
        '
        Me.ts_Language_en.Name = "ts_Language_en"
        resources.ApplyResources(Me.ts_Language_en, "ts_Language_en")
        '
        'ts_SubMapLang
        '
        Me.ts_SubMapLang.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Sub_En, Me.ts_Sub_De, Me.ts_Sub_Fr, Me.ts_Sub_Jp, Me.ts_Sub_Tw, Me.ts_Sub_Cn})
        Me.ts_SubMapLang.Name = "ts_SubMapLang"
        resources.ApplyResources(Me.ts_SubMapLang, "ts_SubMapLang")
        '
        'ts_Sub_En
        '
        Me.ts_Sub_En.Checked = True
        Me.ts_Sub_En.CheckOnClick = True
        Me.ts_Sub_En.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_Sub_En.Name = "ts_Sub_En"
        resources.ApplyResources(Me.ts_Sub_En, "ts_Sub_En")
        '
        'ts_Sub_De
        '
        Me.ts_Sub_De.CheckOnClick = True
        Me.ts_Sub_De.Name = "ts_Sub_De"
        resources.ApplyResources(Me.ts_Sub_De, "ts_Sub_De")
        '
        'ts_Sub_Fr
        '
        Me.ts_Sub_Fr.CheckOnClick = True
        Me.ts_Sub_Fr.Name = "ts_Sub_Fr"
        resources.ApplyResources(Me.ts_Sub_Fr, "ts_Sub_Fr")
        '
        'ts_Sub_Jp
        '
        Me.ts_Sub_Jp.CheckOnClick = True
        Me.ts_Sub_Jp.Name = "ts_Sub_Jp"
        resources.ApplyResources(Me.ts_Sub_Jp, "ts_Sub_Jp")
        '
        'ts_Sub_Tw
        '
        Me.ts_Sub_Tw.CheckOnClick = True
        Me.ts_Sub_Tw.Name = "ts_Sub_Tw"
        resources.ApplyResources(Me.ts_Sub_Tw, "ts_Sub_Tw")
        '
        'ts_Sub_Cn
        '
        Me.ts_Sub_Cn.CheckOnClick = True
        Me.ts_Sub_Cn.Name = "ts_Sub_Cn"
        resources.ApplyResources(Me.ts_Sub_Cn, "ts_Sub_Cn")
        '
        'ts_Units
        '
        Me.ts_Units.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_SI, Me.ts_USCS})
        Me.ts_Units.Name = "ts_Units"
        resources.ApplyResources(Me.ts_Units, "ts_Units")
        '
        'ts_SI
        '
        Me.ts_SI.Checked = True
        Me.ts_SI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_SI.Name = "ts_SI"
        resources.ApplyResources(Me.ts_SI, "ts_SI")
        '
        'ts_USCS
        '
        Me.ts_USCS.Name = "ts_USCS"
        resources.ApplyResources(Me.ts_USCS, "ts_USCS")
        '
        'ts_TrackEncode
        '
        Me.ts_TrackEncode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Encode, Me.ts_NotEncode})
        Me.ts_TrackEncode.Name = "ts_TrackEncode"
        resources.ApplyResources(Me.ts_TrackEncode, "ts_TrackEncode")
        '
        'ts_Encode
        '
        Me.ts_Encode.Checked = True
        Me.ts_Encode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_Encode.Name = "ts_Encode"
        resources.ApplyResources(Me.ts_Encode, "ts_Encode")
        '
        'ts_NotEncode
        '
        Me.ts_NotEncode.Name = "ts_NotEncode"
        resources.ApplyResources(Me.ts_NotEncode, "ts_NotEncode")
        '
        'ts_SearchOption
        '
        Me.ts_SearchOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_OutsideTaiwan})
        Me.ts_SearchOption.Name = "ts_SearchOption"
        resources.ApplyResources(Me.ts_SearchOption, "ts_SearchOption")
        '
        'ts_OutsideTaiwan
        '
        Me.ts_OutsideTaiwan.CheckOnClick = True
        Me.ts_OutsideTaiwan.Name = "ts_OutsideTaiwan"
        resources.ApplyResources(Me.ts_OutsideTaiwan, "ts_OutsideTaiwan")
        '
        'tsTool
        '
        Me.tsTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_SYSBackup, Me.ts_SYSRestore, Me.ToolStripSeparator18, Me.ts_UserManage, Me.ToolStripSeparator20, Me.ts_FileMergeGPS, Me.ToolStripSeparator23, Me.ts_DataQuery})
        Me.tsTool.Name = "tsTool"
        resources.ApplyResources(Me.tsTool, "tsTool")
        '
        'ts_SYSBackup
        '
        resources.ApplyResources(Me.ts_SYSBackup, "ts_SYSBackup")
        Me.ts_SYSBackup.Name = "ts_SYSBackup"
        '
        'ts_SYSRestore
        '
        resources.ApplyResources(Me.ts_SYSRestore, "ts_SYSRestore")
        Me.ts_SYSRestore.Name = "ts_SYSRestore"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        resources.ApplyResources(Me.ToolStripSeparator18, "ToolStripSeparator18")
        '
        'ts_UserManage
        '
        Me.ts_UserManage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_UserAdd, Me.ts_EditPass, Me.ts_ResetPass, Me.ts_DelAccount})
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
        'ts_DelAccount
        '
        Me.ts_DelAccount.Name = "ts_DelAccount"
        resources.ApplyResources(Me.ts_DelAccount, "ts_DelAccount")
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        resources.ApplyResources(Me.ToolStripSeparator20, "ToolStripSeparator20")
        '
        'ts_FileMergeGPS
        '
        Me.ts_FileMergeGPS.Name = "ts_FileMergeGPS"
        resources.ApplyResources(Me.ts_FileMergeGPS, "ts_FileMergeGPS")
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        resources.ApplyResources(Me.ToolStripSeparator23, "ToolStripSeparator23")
        '
        'ts_DataQuery
        '
        Me.ts_DataQuery.Name = "ts_DataQuery"
        resources.ApplyResources(Me.ts_DataQuery, "ts_DataQuery")
        '
        'tsAbout
        '
        Me.tsAbout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Manual, Me.ts_Update, Me.ts_Lincense, Me.ts_Help, Me.ts_AboutPLRS})
        Me.tsAbout.Name = "tsAbout"
        resources.ApplyResources(Me.tsAbout, "tsAbout")
        '
        'ts_Manual
        '
        Me.ts_Manual.Name = "ts_Manual"
        resources.ApplyResources(Me.ts_Manual, "ts_Manual")
        '
        'ts_Update
        '
        Me.ts_Update.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_CheckUpdate, Me.ts_UpdateNotice})
        Me.ts_Update.Name = "ts_Update"
        resources.ApplyResources(Me.ts_Update, "ts_Update")
        '
        'ts_CheckUpdate
        '
        Me.ts_CheckUpdate.Name = "ts_CheckUpdate"
        resources.ApplyResources(Me.ts_CheckUpdate, "ts_CheckUpdate")
        '
        'ts_UpdateNotice
        '
        Me.ts_UpdateNotice.Checked = True
        Me.ts_UpdateNotice.CheckOnClick = True
        Me.ts_UpdateNotice.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ts_UpdateNotice.Name = "ts_UpdateNotice"
        resources.ApplyResources(Me.ts_UpdateNotice, "ts_UpdateNotice")
        '
        'ts_Lincense
        '
        Me.ts_Lincense.Name = "ts_Lincense"
        resources.ApplyResources(Me.ts_Lincense, "ts_Lincense")
        '
        'ts_Help
        '
        Me.ts_Help.Name = "ts_Help"
        resources.ApplyResources(Me.ts_Help, "ts_Help")
        '
        'ts_AboutPLRS
        '
        Me.ts_AboutPLRS.Name = "ts_AboutPLRS"
        resources.ApplyResources(Me.ts_AboutPLRS, "ts_AboutPLRS")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripMenuItem1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'lblUserID
        '
        Me.lblUserID.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblUserID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblUserID.Name = "lblUserID"
        resources.ApplyResources(Me.lblUserID, "lblUserID")
        '
        'ContextMenuStripForTopicFile
        '
        Me.ContextMenuStripForTopicFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.f_open_Topic, Me.f_del_Topic, Me.f_property_Topic})
        Me.ContextMenuStripForTopicFile.Name = "ContextMenuStrip1"
        Me.ContextMenuStripForTopicFile.ShowImageMargin = False
        resources.ApplyResources(Me.ContextMenuStripForTopicFile, "ContextMenuStripForTopicFile")
        '
        'f_open_Topic
        '
        Me.f_open_Topic.Name = "f_open_Topic"
        resources.ApplyResources(Me.f_open_Topic, "f_open_Topic")
        '
        'f_del_Topic
        '
        Me.f_del_Topic.Name = "f_del_Topic"
        resources.ApplyResources(Me.f_del_Topic, "f_del_Topic")
        '
        'f_property_Topic
        '
        Me.f_property_Topic.Name = "f_property_Topic"
        resources.ApplyResources(Me.f_property_Topic, "f_property_Topic")
        '
        'ContextMenuStrip3
        '
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_zoom_in, Me.ToolStripSeparator51, Me.ts_centering, Me.ToolStripSeparator52, Me.ts_zoom_out})
        Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
        resources.ApplyResources(Me.ContextMenuStrip3, "ContextMenuStrip3")
        '
        'ts_zoom_in
        '
        Me.ts_zoom_in.Name = "ts_zoom_in"
        resources.ApplyResources(Me.ts_zoom_in, "ts_zoom_in")
        '
        'ToolStripSeparator51
        '
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        resources.ApplyResources(Me.ToolStripSeparator51, "ToolStripSeparator51")
        '
        'ts_centering
        '
        Me.ts_centering.Name = "ts_centering"
        resources.ApplyResources(Me.ts_centering, "ts_centering")
        '
        'ToolStripSeparator52
        '
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        resources.ApplyResources(Me.ToolStripSeparator52, "ToolStripSeparator52")
        '
        'ts_zoom_out
        '
        Me.ts_zoom_out.Name = "ts_zoom_out"
        resources.ApplyResources(Me.ts_zoom_out, "ts_zoom_out")
        '
        'TimerCheckPPC
        '
        Me.TimerCheckPPC.Interval = 5000
        '
        'TimerMapInit
        '
        Me.TimerMapInit.Interval = 2000
        '
        'checkNetworkTimer
        '
        Me.checkNetworkTimer.Interval = 10000
        '
        'mapResizeTimer
        '
        Me.mapResizeTimer.Interval = 500
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'TimerShowFileInfo
        '
        Me.TimerShowFileInfo.Interval = 200
        '
        'ToolTipProj
        '
        Me.ToolTipProj.IsBalloon = True
        Me.ToolTipProj.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.f_01
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = My.Resources.Resources.f_02
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = My.Resources.Resources.f_03
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'TimerMapUpdate
        '
        Me.TimerMapUpdate.Interval = 500
        '
        'Timer4
        '
        Me.Timer4.Interval = 1000
        '
        'dlgPrintPreview
        '
        resources.ApplyResources(Me.dlgPrintPreview, "dlgPrintPreview")
        Me.dlgPrintPreview.Name = "dlgPrintPreview"
        '
        'Timer5
        '
        Me.Timer5.Interval = 1000
        '
        'ContextMenuStripTrack
        '
        Me.ContextMenuStripTrack.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.T_del_Topic})
        Me.ContextMenuStripTrack.Name = "ContextMenuStripTrack"
        resources.ApplyResources(Me.ContextMenuStripTrack, "ContextMenuStripTrack")
        '
        'T_del_Topic
        '
        Me.T_del_Topic.Name = "T_del_Topic"
        resources.ApplyResources(Me.T_del_Topic, "T_del_Topic")
        '
        'Timer_GetGKey
        '
        Me.Timer_GetGKey.Interval = 1000
        '
        'frm_main
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.leftPanel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip_frmMain)
        Me.Name = "frm_main"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.rightPanel.Panel1.ResumeLayout(False)
        Me.rightPanel.Panel1.PerformLayout()
        Me.rightPanel.Panel2.ResumeLayout(False)
        Me.rightPanel.Panel2.PerformLayout()
        Me.rightPanel.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        CType(Me.PictureBoxMask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMap.ResumeLayout(False)
        Me.PanelMap.PerformLayout()
        CType(Me.btnNormalMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.TrackbarZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMaxMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSelectPIC.ResumeLayout(False)
        Me.PanelSelectPIC.PerformLayout()
        Me.PanelDelPic.ResumeLayout(False)
        Me.PanelDelPic.PerformLayout()
        Me.PanelAddPic.ResumeLayout(False)
        Me.PanelAddPic.PerformLayout()
        CType(Me.NUDAddPicBySec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDAddPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAddPicByTime.ResumeLayout(False)
        Me.PanelAddPicByTime.PerformLayout()
        CType(Me.PicUnavailable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_run, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelFileList.ResumeLayout(False)
        CType(Me.picFileList_right, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFileList_close, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFileList_left, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelGPS_Play.ResumeLayout(False)
        Me.PanelGPS_Play.PerformLayout()
        CType(Me.TrackFileShowLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripDIY.ResumeLayout(False)
        Me.ToolStripDIY.PerformLayout()
        Me.ToolStripGPS.ResumeLayout(False)
        Me.ToolStripGPS.PerformLayout()
        Me.ToolStripMap.ResumeLayout(False)
        Me.ToolStripMap.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelGPS_Section.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.TimeBarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTrackControl.ResumeLayout(False)
        Me.panTrackControl.PerformLayout()
        Me.leftPanel.Panel1.ResumeLayout(False)
        Me.leftPanel.Panel2.ResumeLayout(False)
        Me.leftPanel.ResumeLayout(False)
        Me.TabDataCtrl.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.EditPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.splitSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSearch.ResumeLayout(False)
        Me.PanelSearch.PerformLayout()
        Me.ContextMenuStripForDir.ResumeLayout(False)
        Me.ContextMenuStripForProj.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip_frmMain.ResumeLayout(False)
        Me.MenuStrip_frmMain.PerformLayout()
        Me.ContextMenuStripForTopicFile.ResumeLayout(False)
        Me.ContextMenuStrip3.ResumeLayout(False)
        Me.ContextMenuStripTrack.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
