Partial Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_FileTimeFix))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.filelist = New System.Windows.Forms.ListView
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.btnSingle = New System.Windows.Forms.ToolStripButton
        Me.btnALL = New System.Windows.Forms.ToolStripButton
        Me.PicFile = New System.Windows.Forms.PictureBox
        Me.AxWindowsMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.TabControlEX1 = New Dotnetrix.Controls.TabControlEX
        Me.TabPageEX3 = New Dotnetrix.Controls.TabPageEX
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblFixedTime = New System.Windows.Forms.Label
        Me.txtYear = New System.Windows.Forms.NumericUpDown
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtMonth = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblFileTime = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDay = New System.Windows.Forms.NumericUpDown
        Me.txtSec = New System.Windows.Forms.NumericUpDown
        Me.txtMin = New System.Windows.Forms.NumericUpDown
        Me.txtHour = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblTimeDiff = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSDate = New System.Windows.Forms.DateTimePicker
        Me.btnAdjust = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabPageEX2 = New Dotnetrix.Controls.TabPageEX
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtSearchTimeD = New System.Windows.Forms.DateTimePicker
        Me.txtRange = New System.Windows.Forms.TextBox
        Me.txtSearchTimeD2 = New System.Windows.Forms.DateTimePicker
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblMsg = New System.Windows.Forms.Label
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.panelMap = New System.Windows.Forms.Panel
        Me.BtnLang = New System.Windows.Forms.Button
        Me.BtnReDraw = New System.Windows.Forms.Button
        Me.BtnMap = New System.Windows.Forms.Button
        Me.BtnSatMap = New System.Windows.Forms.Button
        Me.lblTrackTime = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.trackBarZoom = New System.Windows.Forms.TrackBar
        Me.BtnZoomOut = New System.Windows.Forms.Button
        Me.BtnZoomIn = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PicUnavailable = New System.Windows.Forms.PictureBox
        Me.lblGPSTimeInfo = New System.Windows.Forms.Label
        Me.PanelInfo = New System.Windows.Forms.Panel
        Me.GroupBoxInfo = New System.Windows.Forms.GroupBox
        Me.LabInfo4 = New System.Windows.Forms.Label
        Me.AxWindowsMediaPlayer2 = New AxWMPLib.AxWindowsMediaPlayer
        Me.LabInfo3 = New System.Windows.Forms.Label
        Me.LabInfo2 = New System.Windows.Forms.Label
        Me.PictureBoxInfo = New System.Windows.Forms.PictureBox
        Me.LabInfo1 = New System.Windows.Forms.Label
        Me.CloseInfo = New System.Windows.Forms.Button
        Me.pic0 = New System.Windows.Forms.PictureBox
        Me.pic_run = New System.Windows.Forms.PictureBox
        Me.pic2 = New System.Windows.Forms.PictureBox
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ts_zoom_in = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_centering = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator
        Me.ts_zoom_out = New System.Windows.Forms.ToolStripMenuItem
        Me.pic1 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.picCanvas = New System.Windows.Forms.PictureBox
        Me.WebMap = New System.Windows.Forms.WebBrowser
        Me.WebGoogleMap = New System.Windows.Forms.WebBrowser
        Me.Panel_TimeSpan = New System.Windows.Forms.Panel
        Me.lblEndTime2 = New System.Windows.Forms.Label
        Me.lblStartTime2 = New System.Windows.Forms.Label
        Me.lblEndTime = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.RangeBar2 = New Zzzz.ZzzzRangeBar
        Me.RangeBar1 = New Zzzz.ZzzzRangeBar
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ListViewGPSData = New System.Windows.Forms.ListView
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.txtSDateTrack = New System.Windows.Forms.DateTimePicker
        Me.btnTrack = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.lstGPSTime = New System.Windows.Forms.ListView
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.btnUndoOrig = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnUndo = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMapInit = New System.Windows.Forms.Timer(Me.components)
        Me.checkNetworkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.mapResizeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMapUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.TPIC0 = New iDiary4D.TransparentPictureBox
        Me.TPIC1 = New iDiary4D.TransparentPictureBox
        Me.TPIC2 = New iDiary4D.TransparentPictureBox
        Me.TransparentPictureBox2 = New iDiary4D.TransparentPictureBox
        Me.TransparentPictureBox1 = New iDiary4D.TransparentPictureBox
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.PicFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControlEX1.SuspendLayout()
        Me.TabPageEX3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageEX2.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.panelMap.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.trackBarZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUnavailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelInfo.SuspendLayout()
        Me.GroupBoxInfo.SuspendLayout()
        CType(Me.AxWindowsMediaPlayer2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_run, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip3.SuspendLayout()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_TimeSpan.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer1.Panel1, CType(resources.GetObject("SplitContainer1.Panel1.ShowHelp"), Boolean))
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer1.Panel2, CType(resources.GetObject("SplitContainer1.Panel2.ShowHelp"), Boolean))
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer1, CType(resources.GetObject("SplitContainer1.ShowHelp"), Boolean))
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ProgressBar1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.filelist)
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip2)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer3.Panel1, CType(resources.GetObject("SplitContainer3.Panel1.ShowHelp"), Boolean))
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.PicFile)
        Me.SplitContainer3.Panel2.Controls.Add(Me.AxWindowsMediaPlayer1)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer3.Panel2, CType(resources.GetObject("SplitContainer3.Panel2.ShowHelp"), Boolean))
        Me.SplitContainer3.Panel2Collapsed = True
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer3, CType(resources.GetObject("SplitContainer3.ShowHelp"), Boolean))
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.HelpProvider1.SetShowHelp(Me.ProgressBar1, CType(resources.GetObject("ProgressBar1.ShowHelp"), Boolean))
        '
        'filelist
        '
        Me.filelist.AllowDrop = True
        resources.ApplyResources(Me.filelist, "filelist")
        Me.filelist.HideSelection = False
        Me.filelist.Name = "filelist"
        Me.HelpProvider1.SetShowHelp(Me.filelist, CType(resources.GetObject("filelist.ShowHelp"), Boolean))
        Me.filelist.UseCompatibleStateImageBehavior = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSingle, Me.btnALL})
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.HelpProvider1.SetShowHelp(Me.ToolStrip2, CType(resources.GetObject("ToolStrip2.ShowHelp"), Boolean))
        '
        'btnSingle
        '
        resources.ApplyResources(Me.btnSingle, "btnSingle")
        Me.btnSingle.Name = "btnSingle"
        '
        'btnALL
        '
        Me.btnALL.Checked = True
        Me.btnALL.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.btnALL, "btnALL")
        Me.btnALL.Name = "btnALL"
        '
        'PicFile
        '
        Me.PicFile.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.PicFile, "PicFile")
        Me.PicFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicFile.Name = "PicFile"
        Me.HelpProvider1.SetShowHelp(Me.PicFile, CType(resources.GetObject("PicFile.ShowHelp"), Boolean))
        Me.PicFile.TabStop = False
        '
        'AxWindowsMediaPlayer1
        '
        resources.ApplyResources(Me.AxWindowsMediaPlayer1, "AxWindowsMediaPlayer1")
        Me.AxWindowsMediaPlayer1.Name = "AxWindowsMediaPlayer1"
        Me.AxWindowsMediaPlayer1.OcxState = CType(resources.GetObject("AxWindowsMediaPlayer1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.HelpProvider1.SetShowHelp(Me.AxWindowsMediaPlayer1, CType(resources.GetObject("AxWindowsMediaPlayer1.ShowHelp"), Boolean))
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControlEX1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LinkLabel1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel4)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer2.Panel1, CType(resources.GetObject("SplitContainer2.Panel1.ShowHelp"), Boolean))
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button6)
        Me.SplitContainer2.Panel2.Controls.Add(Me.RichTextBox1)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer2.Panel2, CType(resources.GetObject("SplitContainer2.Panel2.ShowHelp"), Boolean))
        Me.SplitContainer2.Panel2Collapsed = True
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer2, CType(resources.GetObject("SplitContainer2.ShowHelp"), Boolean))
        '
        'TabControlEX1
        '
        Me.TabControlEX1.Controls.Add(Me.TabPageEX3)
        Me.TabControlEX1.Controls.Add(Me.TabPageEX2)
        resources.ApplyResources(Me.TabControlEX1, "TabControlEX1")
        Me.TabControlEX1.Multiline = True
        Me.TabControlEX1.Name = "TabControlEX1"
        Me.TabControlEX1.SelectedIndex = 1
        Me.HelpProvider1.SetShowHelp(Me.TabControlEX1, CType(resources.GetObject("TabControlEX1.ShowHelp"), Boolean))
        Me.TabControlEX1.TabColor = System.Drawing.SystemColors.ActiveCaptionText
        '
        'TabPageEX3
        '
        Me.TabPageEX3.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.TabPageEX3, "TabPageEX3")
        Me.TabPageEX3.Name = "TabPageEX3"
        Me.HelpProvider1.SetShowHelp(Me.TabPageEX3, CType(resources.GetObject("TabPageEX3.ShowHelp"), Boolean))
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblFixedTime)
        Me.Panel1.Controls.Add(Me.txtYear)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.txtMonth)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.lblFileTime)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtDay)
        Me.Panel1.Controls.Add(Me.txtSec)
        Me.Panel1.Controls.Add(Me.txtMin)
        Me.Panel1.Controls.Add(Me.txtHour)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.lblTimeDiff)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtSDate)
        Me.Panel1.Controls.Add(Me.btnAdjust)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, CType(resources.GetObject("Panel1.ShowHelp"), Boolean))
        '
        'lblFixedTime
        '
        resources.ApplyResources(Me.lblFixedTime, "lblFixedTime")
        Me.lblFixedTime.Name = "lblFixedTime"
        Me.HelpProvider1.SetShowHelp(Me.lblFixedTime, CType(resources.GetObject("lblFixedTime.ShowHelp"), Boolean))
        '
        'txtYear
        '
        resources.ApplyResources(Me.txtYear, "txtYear")
        Me.txtYear.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtYear.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.txtYear.Name = "txtYear"
        Me.HelpProvider1.SetShowHelp(Me.txtYear, CType(resources.GetObject("txtYear.ShowHelp"), Boolean))
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        Me.HelpProvider1.SetShowHelp(Me.Label19, CType(resources.GetObject("Label19.ShowHelp"), Boolean))
        '
        'txtMonth
        '
        resources.ApplyResources(Me.txtMonth, "txtMonth")
        Me.txtMonth.Maximum = New Decimal(New Integer() {11, 0, 0, 0})
        Me.txtMonth.Minimum = New Decimal(New Integer() {11, 0, 0, -2147483648})
        Me.txtMonth.Name = "txtMonth"
        Me.HelpProvider1.SetShowHelp(Me.txtMonth, CType(resources.GetObject("txtMonth.ShowHelp"), Boolean))
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        Me.HelpProvider1.SetShowHelp(Me.Label18, CType(resources.GetObject("Label18.ShowHelp"), Boolean))
        '
        'lblFileTime
        '
        resources.ApplyResources(Me.lblFileTime, "lblFileTime")
        Me.lblFileTime.Name = "lblFileTime"
        Me.HelpProvider1.SetShowHelp(Me.lblFileTime, CType(resources.GetObject("lblFileTime.ShowHelp"), Boolean))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        '
        'txtDay
        '
        resources.ApplyResources(Me.txtDay, "txtDay")
        Me.txtDay.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.txtDay.Minimum = New Decimal(New Integer() {31, 0, 0, -2147483648})
        Me.txtDay.Name = "txtDay"
        Me.HelpProvider1.SetShowHelp(Me.txtDay, CType(resources.GetObject("txtDay.ShowHelp"), Boolean))
        '
        'txtSec
        '
        resources.ApplyResources(Me.txtSec, "txtSec")
        Me.txtSec.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.txtSec.Minimum = New Decimal(New Integer() {59, 0, 0, -2147483648})
        Me.txtSec.Name = "txtSec"
        Me.HelpProvider1.SetShowHelp(Me.txtSec, CType(resources.GetObject("txtSec.ShowHelp"), Boolean))
        '
        'txtMin
        '
        resources.ApplyResources(Me.txtMin, "txtMin")
        Me.txtMin.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.txtMin.Minimum = New Decimal(New Integer() {59, 0, 0, -2147483648})
        Me.txtMin.Name = "txtMin"
        Me.HelpProvider1.SetShowHelp(Me.txtMin, CType(resources.GetObject("txtMin.ShowHelp"), Boolean))
        '
        'txtHour
        '
        resources.ApplyResources(Me.txtHour, "txtHour")
        Me.txtHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.txtHour.Minimum = New Decimal(New Integer() {23, 0, 0, -2147483648})
        Me.txtHour.Name = "txtHour"
        Me.HelpProvider1.SetShowHelp(Me.txtHour, CType(resources.GetObject("txtHour.ShowHelp"), Boolean))
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        Me.HelpProvider1.SetShowHelp(Me.Label11, CType(resources.GetObject("Label11.ShowHelp"), Boolean))
        '
        'lblTimeDiff
        '
        resources.ApplyResources(Me.lblTimeDiff, "lblTimeDiff")
        Me.lblTimeDiff.Name = "lblTimeDiff"
        Me.HelpProvider1.SetShowHelp(Me.lblTimeDiff, CType(resources.GetObject("lblTimeDiff.ShowHelp"), Boolean))
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.HelpProvider1.SetShowHelp(Me.Label4, CType(resources.GetObject("Label4.ShowHelp"), Boolean))
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.HelpProvider1.SetShowHelp(Me.Label5, CType(resources.GetObject("Label5.ShowHelp"), Boolean))
        '
        'txtSDate
        '
        resources.ApplyResources(Me.txtSDate, "txtSDate")
        Me.txtSDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtSDate.Name = "txtSDate"
        Me.HelpProvider1.SetShowHelp(Me.txtSDate, CType(resources.GetObject("txtSDate.ShowHelp"), Boolean))
        Me.txtSDate.ShowUpDown = True
        '
        'btnAdjust
        '
        resources.ApplyResources(Me.btnAdjust, "btnAdjust")
        Me.btnAdjust.BackColor = System.Drawing.Color.LightBlue
        Me.btnAdjust.Name = "btnAdjust"
        Me.HelpProvider1.SetShowHelp(Me.btnAdjust, CType(resources.GetObject("btnAdjust.ShowHelp"), Boolean))
        Me.btnAdjust.UseVisualStyleBackColor = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.HelpProvider1.SetShowHelp(Me.Label2, CType(resources.GetObject("Label2.ShowHelp"), Boolean))
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        Me.HelpProvider1.SetShowHelp(Me.Label16, CType(resources.GetObject("Label16.ShowHelp"), Boolean))
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        Me.HelpProvider1.SetShowHelp(Me.Label15, CType(resources.GetObject("Label15.ShowHelp"), Boolean))
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        Me.HelpProvider1.SetShowHelp(Me.Label17, CType(resources.GetObject("Label17.ShowHelp"), Boolean))
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        Me.HelpProvider1.SetShowHelp(Me.Label8, CType(resources.GetObject("Label8.ShowHelp"), Boolean))
        '
        'TabPageEX2
        '
        Me.TabPageEX2.Controls.Add(Me.SplitContainer4)
        resources.ApplyResources(Me.TabPageEX2, "TabPageEX2")
        Me.TabPageEX2.Name = "TabPageEX2"
        Me.HelpProvider1.SetShowHelp(Me.TabPageEX2, CType(resources.GetObject("TabPageEX2.ShowHelp"), Boolean))
        '
        'SplitContainer4
        '
        resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SplitContainer4.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblMsg)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer4.Panel1, CType(resources.GetObject("SplitContainer4.Panel1.ShowHelp"), Boolean))
        Me.SplitContainer4.Panel1Collapsed = True
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer6)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer4.Panel2, CType(resources.GetObject("SplitContainer4.Panel2.ShowHelp"), Boolean))
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer4, CType(resources.GetObject("SplitContainer4.ShowHelp"), Boolean))
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.txtSearchTimeD)
        Me.GroupBox2.Controls.Add(Me.txtRange)
        Me.GroupBox2.Controls.Add(Me.txtSearchTimeD2)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.HelpProvider1.SetShowHelp(Me.GroupBox2, CType(resources.GetObject("GroupBox2.ShowHelp"), Boolean))
        Me.GroupBox2.TabStop = False
        '
        'txtSearchTimeD
        '
        resources.ApplyResources(Me.txtSearchTimeD, "txtSearchTimeD")
        Me.txtSearchTimeD.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtSearchTimeD.Name = "txtSearchTimeD"
        Me.HelpProvider1.SetShowHelp(Me.txtSearchTimeD, CType(resources.GetObject("txtSearchTimeD.ShowHelp"), Boolean))
        Me.txtSearchTimeD.ShowUpDown = True
        '
        'txtRange
        '
        resources.ApplyResources(Me.txtRange, "txtRange")
        Me.txtRange.Name = "txtRange"
        Me.HelpProvider1.SetShowHelp(Me.txtRange, CType(resources.GetObject("txtRange.ShowHelp"), Boolean))
        '
        'txtSearchTimeD2
        '
        resources.ApplyResources(Me.txtSearchTimeD2, "txtSearchTimeD2")
        Me.txtSearchTimeD2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtSearchTimeD2.Name = "txtSearchTimeD2"
        Me.HelpProvider1.SetShowHelp(Me.txtSearchTimeD2, CType(resources.GetObject("txtSearchTimeD2.ShowHelp"), Boolean))
        Me.txtSearchTimeD2.ShowUpDown = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        Me.HelpProvider1.SetShowHelp(Me.Label9, CType(resources.GetObject("Label9.ShowHelp"), Boolean))
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        Me.HelpProvider1.SetShowHelp(Me.Label10, CType(resources.GetObject("Label10.ShowHelp"), Boolean))
        '
        'lblMsg
        '
        resources.ApplyResources(Me.lblMsg, "lblMsg")
        Me.lblMsg.Name = "lblMsg"
        Me.HelpProvider1.SetShowHelp(Me.lblMsg, CType(resources.GetObject("lblMsg.ShowHelp"), Boolean))
        '
        'SplitContainer6
        '
        resources.ApplyResources(Me.SplitContainer6, "SplitContainer6")
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Panel3)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer6.Panel1, CType(resources.GetObject("SplitContainer6.Panel1.ShowHelp"), Boolean))
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.lstGPSTime)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer6.Panel2, CType(resources.GetObject("SplitContainer6.Panel2.ShowHelp"), Boolean))
        Me.SplitContainer6.Panel2Collapsed = True
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer6, CType(resources.GetObject("SplitContainer6.ShowHelp"), Boolean))
        '
        'SplitContainer5
        '
        resources.ApplyResources(Me.SplitContainer5, "SplitContainer5")
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.panelMap)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Panel_TimeSpan)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Panel6)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer5.Panel1, CType(resources.GetObject("SplitContainer5.Panel1.ShowHelp"), Boolean))
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ListViewGPSData)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Panel5)
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer5.Panel2, CType(resources.GetObject("SplitContainer5.Panel2.ShowHelp"), Boolean))
        Me.HelpProvider1.SetShowHelp(Me.SplitContainer5, CType(resources.GetObject("SplitContainer5.ShowHelp"), Boolean))
        '
        'panelMap
        '
        Me.panelMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelMap.Controls.Add(Me.BtnMap)
        Me.panelMap.Controls.Add(Me.BtnLang)
        Me.panelMap.Controls.Add(Me.BtnReDraw)
        Me.panelMap.Controls.Add(Me.BtnSatMap)
        Me.panelMap.Controls.Add(Me.lblTrackTime)
        Me.panelMap.Controls.Add(Me.Panel2)
        Me.panelMap.Controls.Add(Me.Label3)
        Me.panelMap.Controls.Add(Me.PictureBox2)
        Me.panelMap.Controls.Add(Me.TPIC0)
        Me.panelMap.Controls.Add(Me.TPIC1)
        Me.panelMap.Controls.Add(Me.TPIC2)
        Me.panelMap.Controls.Add(Me.PicUnavailable)
        Me.panelMap.Controls.Add(Me.lblGPSTimeInfo)
        Me.panelMap.Controls.Add(Me.PanelInfo)
        Me.panelMap.Controls.Add(Me.pic0)
        Me.panelMap.Controls.Add(Me.pic_run)
        Me.panelMap.Controls.Add(Me.pic2)
        Me.panelMap.Controls.Add(Me.TransparentPictureBox2)
        Me.panelMap.Controls.Add(Me.TransparentPictureBox1)
        Me.panelMap.Controls.Add(Me.pic1)
        Me.panelMap.Controls.Add(Me.PictureBox1)
        Me.panelMap.Controls.Add(Me.picCanvas)
        Me.panelMap.Controls.Add(Me.WebMap)
        Me.panelMap.Controls.Add(Me.WebGoogleMap)
        resources.ApplyResources(Me.panelMap, "panelMap")
        Me.panelMap.Name = "panelMap"
        Me.HelpProvider1.SetShowHelp(Me.panelMap, CType(resources.GetObject("panelMap.ShowHelp"), Boolean))
        '
        'BtnLang
        '
        resources.ApplyResources(Me.BtnLang, "BtnLang")
        Me.BtnLang.Name = "BtnLang"
        Me.HelpProvider1.SetShowHelp(Me.BtnLang, CType(resources.GetObject("BtnLang.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.BtnLang, resources.GetString("BtnLang.ToolTip"))
        Me.BtnLang.UseVisualStyleBackColor = True
        '
        'BtnReDraw
        '
        resources.ApplyResources(Me.BtnReDraw, "BtnReDraw")
        Me.BtnReDraw.Name = "BtnReDraw"
        Me.HelpProvider1.SetShowHelp(Me.BtnReDraw, CType(resources.GetObject("BtnReDraw.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.BtnReDraw, resources.GetString("BtnReDraw.ToolTip"))
        Me.BtnReDraw.UseVisualStyleBackColor = True
        '
        'BtnMap
        '
        resources.ApplyResources(Me.BtnMap, "BtnMap")
        Me.BtnMap.Name = "BtnMap"
        Me.HelpProvider1.SetShowHelp(Me.BtnMap, CType(resources.GetObject("BtnMap.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.BtnMap, resources.GetString("BtnMap.ToolTip"))
        Me.BtnMap.UseVisualStyleBackColor = True
        '
        'BtnSatMap
        '
        resources.ApplyResources(Me.BtnSatMap, "BtnSatMap")
        Me.BtnSatMap.Name = "BtnSatMap"
        Me.HelpProvider1.SetShowHelp(Me.BtnSatMap, CType(resources.GetObject("BtnSatMap.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.BtnSatMap, resources.GetString("BtnSatMap.ToolTip"))
        Me.BtnSatMap.UseVisualStyleBackColor = True
        '
        'lblTrackTime
        '
        resources.ApplyResources(Me.lblTrackTime, "lblTrackTime")
        Me.lblTrackTime.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTrackTime.ForeColor = System.Drawing.SystemColors.Control
        Me.lblTrackTime.Name = "lblTrackTime"
        Me.HelpProvider1.SetShowHelp(Me.lblTrackTime, CType(resources.GetObject("lblTrackTime.ShowHelp"), Boolean))
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.trackBarZoom)
        Me.Panel2.Controls.Add(Me.BtnZoomOut)
        Me.Panel2.Controls.Add(Me.BtnZoomIn)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        Me.HelpProvider1.SetShowHelp(Me.Panel2, CType(resources.GetObject("Panel2.ShowHelp"), Boolean))
        '
        'trackBarZoom
        '
        resources.ApplyResources(Me.trackBarZoom, "trackBarZoom")
        Me.trackBarZoom.LargeChange = 1
        Me.trackBarZoom.Maximum = 18
        Me.trackBarZoom.Minimum = 1
        Me.trackBarZoom.Name = "trackBarZoom"
        Me.HelpProvider1.SetShowHelp(Me.trackBarZoom, CType(resources.GetObject("trackBarZoom.ShowHelp"), Boolean))
        Me.trackBarZoom.Value = 9
        '
        'BtnZoomOut
        '
        resources.ApplyResources(Me.BtnZoomOut, "BtnZoomOut")
        Me.BtnZoomOut.Name = "BtnZoomOut"
        Me.HelpProvider1.SetShowHelp(Me.BtnZoomOut, CType(resources.GetObject("BtnZoomOut.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.BtnZoomOut, resources.GetString("BtnZoomOut.ToolTip"))
        Me.BtnZoomOut.UseVisualStyleBackColor = True
        '
        'BtnZoomIn
        '
        resources.ApplyResources(Me.BtnZoomIn, "BtnZoomIn")
        Me.BtnZoomIn.Name = "BtnZoomIn"
        Me.HelpProvider1.SetShowHelp(Me.BtnZoomIn, CType(resources.GetObject("BtnZoomIn.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.BtnZoomIn, resources.GetString("BtnZoomIn.ToolTip"))
        Me.BtnZoomIn.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.ForeColor = System.Drawing.SystemColors.Control
        Me.Label3.Name = "Label3"
        Me.HelpProvider1.SetShowHelp(Me.Label3, CType(resources.GetObject("Label3.ShowHelp"), Boolean))
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox2, CType(resources.GetObject("PictureBox2.ShowHelp"), Boolean))
        Me.PictureBox2.TabStop = False
        '
        'PicUnavailable
        '
        resources.ApplyResources(Me.PicUnavailable, "PicUnavailable")
        Me.PicUnavailable.Name = "PicUnavailable"
        Me.HelpProvider1.SetShowHelp(Me.PicUnavailable, CType(resources.GetObject("PicUnavailable.ShowHelp"), Boolean))
        Me.PicUnavailable.TabStop = False
        '
        'lblGPSTimeInfo
        '
        Me.lblGPSTimeInfo.BackColor = System.Drawing.Color.White
        Me.lblGPSTimeInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblGPSTimeInfo, "lblGPSTimeInfo")
        Me.lblGPSTimeInfo.Name = "lblGPSTimeInfo"
        Me.HelpProvider1.SetShowHelp(Me.lblGPSTimeInfo, CType(resources.GetObject("lblGPSTimeInfo.ShowHelp"), Boolean))
        '
        'PanelInfo
        '
        Me.PanelInfo.Controls.Add(Me.GroupBoxInfo)
        resources.ApplyResources(Me.PanelInfo, "PanelInfo")
        Me.PanelInfo.Name = "PanelInfo"
        Me.HelpProvider1.SetShowHelp(Me.PanelInfo, CType(resources.GetObject("PanelInfo.ShowHelp"), Boolean))
        '
        'GroupBoxInfo
        '
        resources.ApplyResources(Me.GroupBoxInfo, "GroupBoxInfo")
        Me.GroupBoxInfo.Controls.Add(Me.LabInfo4)
        Me.GroupBoxInfo.Controls.Add(Me.AxWindowsMediaPlayer2)
        Me.GroupBoxInfo.Controls.Add(Me.LabInfo3)
        Me.GroupBoxInfo.Controls.Add(Me.LabInfo2)
        Me.GroupBoxInfo.Controls.Add(Me.PictureBoxInfo)
        Me.GroupBoxInfo.Controls.Add(Me.LabInfo1)
        Me.GroupBoxInfo.Controls.Add(Me.CloseInfo)
        Me.GroupBoxInfo.Name = "GroupBoxInfo"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxInfo, CType(resources.GetObject("GroupBoxInfo.ShowHelp"), Boolean))
        Me.GroupBoxInfo.TabStop = False
        '
        'LabInfo4
        '
        resources.ApplyResources(Me.LabInfo4, "LabInfo4")
        Me.LabInfo4.Name = "LabInfo4"
        Me.HelpProvider1.SetShowHelp(Me.LabInfo4, CType(resources.GetObject("LabInfo4.ShowHelp"), Boolean))
        '
        'AxWindowsMediaPlayer2
        '
        resources.ApplyResources(Me.AxWindowsMediaPlayer2, "AxWindowsMediaPlayer2")
        Me.AxWindowsMediaPlayer2.Name = "AxWindowsMediaPlayer2"
        Me.AxWindowsMediaPlayer2.OcxState = CType(resources.GetObject("AxWindowsMediaPlayer2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.HelpProvider1.SetShowHelp(Me.AxWindowsMediaPlayer2, CType(resources.GetObject("AxWindowsMediaPlayer2.ShowHelp"), Boolean))
        '
        'LabInfo3
        '
        resources.ApplyResources(Me.LabInfo3, "LabInfo3")
        Me.LabInfo3.Name = "LabInfo3"
        Me.HelpProvider1.SetShowHelp(Me.LabInfo3, CType(resources.GetObject("LabInfo3.ShowHelp"), Boolean))
        '
        'LabInfo2
        '
        resources.ApplyResources(Me.LabInfo2, "LabInfo2")
        Me.LabInfo2.Name = "LabInfo2"
        Me.HelpProvider1.SetShowHelp(Me.LabInfo2, CType(resources.GetObject("LabInfo2.ShowHelp"), Boolean))
        '
        'PictureBoxInfo
        '
        resources.ApplyResources(Me.PictureBoxInfo, "PictureBoxInfo")
        Me.PictureBoxInfo.Name = "PictureBoxInfo"
        Me.HelpProvider1.SetShowHelp(Me.PictureBoxInfo, CType(resources.GetObject("PictureBoxInfo.ShowHelp"), Boolean))
        Me.PictureBoxInfo.TabStop = False
        '
        'LabInfo1
        '
        resources.ApplyResources(Me.LabInfo1, "LabInfo1")
        Me.LabInfo1.Name = "LabInfo1"
        Me.HelpProvider1.SetShowHelp(Me.LabInfo1, CType(resources.GetObject("LabInfo1.ShowHelp"), Boolean))
        '
        'CloseInfo
        '
        resources.ApplyResources(Me.CloseInfo, "CloseInfo")
        Me.CloseInfo.BackColor = System.Drawing.SystemColors.Control
        Me.CloseInfo.ForeColor = System.Drawing.Color.Red
        Me.CloseInfo.Name = "CloseInfo"
        Me.HelpProvider1.SetShowHelp(Me.CloseInfo, CType(resources.GetObject("CloseInfo.ShowHelp"), Boolean))
        Me.CloseInfo.UseVisualStyleBackColor = False
        '
        'pic0
        '
        resources.ApplyResources(Me.pic0, "pic0")
        Me.pic0.Name = "pic0"
        Me.HelpProvider1.SetShowHelp(Me.pic0, CType(resources.GetObject("pic0.ShowHelp"), Boolean))
        Me.pic0.TabStop = False
        '
        'pic_run
        '
        resources.ApplyResources(Me.pic_run, "pic_run")
        Me.pic_run.Name = "pic_run"
        Me.HelpProvider1.SetShowHelp(Me.pic_run, CType(resources.GetObject("pic_run.ShowHelp"), Boolean))
        Me.pic_run.TabStop = False
        '
        'pic2
        '
        resources.ApplyResources(Me.pic2, "pic2")
        Me.pic2.Name = "pic2"
        Me.HelpProvider1.SetShowHelp(Me.pic2, CType(resources.GetObject("pic2.ShowHelp"), Boolean))
        Me.pic2.TabStop = False
        '
        'ContextMenuStrip3
        '
        Me.ContextMenuStrip3.AllowMerge = False
        resources.ApplyResources(Me.ContextMenuStrip3, "ContextMenuStrip3")
        Me.ContextMenuStrip3.DropShadowEnabled = False
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_zoom_in, Me.ToolStripSeparator51, Me.ts_centering, Me.ToolStripSeparator52, Me.ts_zoom_out})
        Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
        Me.HelpProvider1.SetShowHelp(Me.ContextMenuStrip3, CType(resources.GetObject("ContextMenuStrip3.ShowHelp"), Boolean))
        '
        'ts_zoom_in
        '
        Me.ts_zoom_in.AccessibleName = My.Resources.Resources.String0431
        resources.ApplyResources(Me.ts_zoom_in, "ts_zoom_in")
        Me.ts_zoom_in.Name = "ts_zoom_in"
        '
        'ToolStripSeparator51
        '
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        resources.ApplyResources(Me.ToolStripSeparator51, "ToolStripSeparator51")
        '
        'ts_centering
        '
        resources.ApplyResources(Me.ts_centering, "ts_centering")
        Me.ts_centering.Name = "ts_centering"
        '
        'ToolStripSeparator52
        '
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        resources.ApplyResources(Me.ToolStripSeparator52, "ToolStripSeparator52")
        '
        'ts_zoom_out
        '
        resources.ApplyResources(Me.ts_zoom_out, "ts_zoom_out")
        Me.ts_zoom_out.Name = "ts_zoom_out"
        '
        'pic1
        '
        resources.ApplyResources(Me.pic1, "pic1")
        Me.pic1.Name = "pic1"
        Me.HelpProvider1.SetShowHelp(Me.pic1, CType(resources.GetObject("pic1.ShowHelp"), Boolean))
        Me.pic1.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox1, CType(resources.GetObject("PictureBox1.ShowHelp"), Boolean))
        Me.PictureBox1.TabStop = False
        '
        'picCanvas
        '
        resources.ApplyResources(Me.picCanvas, "picCanvas")
        Me.picCanvas.Name = "picCanvas"
        Me.HelpProvider1.SetShowHelp(Me.picCanvas, CType(resources.GetObject("picCanvas.ShowHelp"), Boolean))
        Me.picCanvas.TabStop = False
        '
        'WebMap
        '
        resources.ApplyResources(Me.WebMap, "WebMap")
        Me.WebMap.MinimumSize = New System.Drawing.Size(23, 27)
        Me.WebMap.Name = "WebMap"
        Me.WebMap.ScriptErrorsSuppressed = True
        Me.WebMap.ScrollBarsEnabled = False
        Me.HelpProvider1.SetShowHelp(Me.WebMap, CType(resources.GetObject("WebMap.ShowHelp"), Boolean))
        Me.WebMap.TabStop = False
        Me.WebMap.Url = New System.Uri("http://127.0.0.1", System.UriKind.Absolute)
        '
        'WebGoogleMap
        '
        resources.ApplyResources(Me.WebGoogleMap, "WebGoogleMap")
        Me.WebGoogleMap.MinimumSize = New System.Drawing.Size(23, 27)
        Me.WebGoogleMap.Name = "WebGoogleMap"
        Me.WebGoogleMap.ScriptErrorsSuppressed = True
        Me.WebGoogleMap.ScrollBarsEnabled = False
        Me.HelpProvider1.SetShowHelp(Me.WebGoogleMap, CType(resources.GetObject("WebGoogleMap.ShowHelp"), Boolean))
        Me.WebGoogleMap.Url = New System.Uri("http://127.0.0.1", System.UriKind.Absolute)
        '
        'Panel_TimeSpan
        '
        Me.Panel_TimeSpan.Controls.Add(Me.lblEndTime2)
        Me.Panel_TimeSpan.Controls.Add(Me.lblStartTime2)
        Me.Panel_TimeSpan.Controls.Add(Me.lblEndTime)
        Me.Panel_TimeSpan.Controls.Add(Me.lblStartTime)
        Me.Panel_TimeSpan.Controls.Add(Me.RangeBar2)
        Me.Panel_TimeSpan.Controls.Add(Me.RangeBar1)
        resources.ApplyResources(Me.Panel_TimeSpan, "Panel_TimeSpan")
        Me.Panel_TimeSpan.Name = "Panel_TimeSpan"
        Me.HelpProvider1.SetShowHelp(Me.Panel_TimeSpan, CType(resources.GetObject("Panel_TimeSpan.ShowHelp"), Boolean))
        '
        'lblEndTime2
        '
        resources.ApplyResources(Me.lblEndTime2, "lblEndTime2")
        Me.lblEndTime2.Name = "lblEndTime2"
        Me.HelpProvider1.SetShowHelp(Me.lblEndTime2, CType(resources.GetObject("lblEndTime2.ShowHelp"), Boolean))
        '
        'lblStartTime2
        '
        resources.ApplyResources(Me.lblStartTime2, "lblStartTime2")
        Me.lblStartTime2.Name = "lblStartTime2"
        Me.HelpProvider1.SetShowHelp(Me.lblStartTime2, CType(resources.GetObject("lblStartTime2.ShowHelp"), Boolean))
        '
        'lblEndTime
        '
        resources.ApplyResources(Me.lblEndTime, "lblEndTime")
        Me.lblEndTime.Name = "lblEndTime"
        Me.HelpProvider1.SetShowHelp(Me.lblEndTime, CType(resources.GetObject("lblEndTime.ShowHelp"), Boolean))
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.Name = "lblStartTime"
        Me.HelpProvider1.SetShowHelp(Me.lblStartTime, CType(resources.GetObject("lblStartTime.ShowHelp"), Boolean))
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
        Me.HelpProvider1.SetShowHelp(Me.RangeBar2, CType(resources.GetObject("RangeBar2.ShowHelp"), Boolean))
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
        Me.HelpProvider1.SetShowHelp(Me.RangeBar1, CType(resources.GetObject("RangeBar1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.RangeBar1, resources.GetString("RangeBar1.ToolTip"))
        Me.RangeBar1.TotalMaximum = 100
        Me.RangeBar1.TotalMinimum = 0
        '
        'Panel6
        '
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.Name = "Panel6"
        Me.HelpProvider1.SetShowHelp(Me.Panel6, CType(resources.GetObject("Panel6.ShowHelp"), Boolean))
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
        Me.HelpProvider1.SetShowHelp(Me.ListViewGPSData, CType(resources.GetObject("ListViewGPSData.ShowHelp"), Boolean))
        Me.ListViewGPSData.ShowItemToolTips = True
        Me.ToolTip1.SetToolTip(Me.ListViewGPSData, resources.GetString("ListViewGPSData.ToolTip"))
        Me.ListViewGPSData.UseCompatibleStateImageBehavior = False
        Me.ListViewGPSData.View = System.Windows.Forms.View.Details
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        Me.HelpProvider1.SetShowHelp(Me.Panel5, CType(resources.GetObject("Panel5.ShowHelp"), Boolean))
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.SystemColors.Control
        Me.Label6.Name = "Label6"
        Me.HelpProvider1.SetShowHelp(Me.Label6, CType(resources.GetObject("Label6.ShowHelp"), Boolean))
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel3.Controls.Add(Me.txtSDateTrack)
        Me.Panel3.Controls.Add(Me.btnTrack)
        Me.Panel3.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        Me.HelpProvider1.SetShowHelp(Me.Panel3, CType(resources.GetObject("Panel3.ShowHelp"), Boolean))
        '
        'txtSDateTrack
        '
        resources.ApplyResources(Me.txtSDateTrack, "txtSDateTrack")
        Me.txtSDateTrack.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtSDateTrack.Name = "txtSDateTrack"
        Me.HelpProvider1.SetShowHelp(Me.txtSDateTrack, CType(resources.GetObject("txtSDateTrack.ShowHelp"), Boolean))
        Me.txtSDateTrack.ShowUpDown = True
        '
        'btnTrack
        '
        resources.ApplyResources(Me.btnTrack, "btnTrack")
        Me.btnTrack.BackColor = System.Drawing.Color.LightBlue
        Me.btnTrack.Name = "btnTrack"
        Me.HelpProvider1.SetShowHelp(Me.btnTrack, CType(resources.GetObject("btnTrack.ShowHelp"), Boolean))
        Me.btnTrack.UseVisualStyleBackColor = False
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        Me.HelpProvider1.SetShowHelp(Me.Label14, CType(resources.GetObject("Label14.ShowHelp"), Boolean))
        '
        'lstGPSTime
        '
        resources.ApplyResources(Me.lstGPSTime, "lstGPSTime")
        Me.lstGPSTime.GridLines = True
        Me.lstGPSTime.HideSelection = False
        Me.lstGPSTime.MultiSelect = False
        Me.lstGPSTime.Name = "lstGPSTime"
        Me.HelpProvider1.SetShowHelp(Me.lstGPSTime, CType(resources.GetObject("lstGPSTime.ShowHelp"), Boolean))
        Me.lstGPSTime.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstGPSTime.UseCompatibleStateImageBehavior = False
        Me.lstGPSTime.View = System.Windows.Forms.View.Details
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabel1, CType(resources.GetObject("LinkLabel1.ShowHelp"), Boolean))
        Me.LinkLabel1.TabStop = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnUndoOrig)
        Me.Panel4.Controls.Add(Me.btnBack)
        Me.Panel4.Controls.Add(Me.btnUndo)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        Me.HelpProvider1.SetShowHelp(Me.Panel4, CType(resources.GetObject("Panel4.ShowHelp"), Boolean))
        '
        'btnUndoOrig
        '
        resources.ApplyResources(Me.btnUndoOrig, "btnUndoOrig")
        Me.btnUndoOrig.BackColor = System.Drawing.Color.LightBlue
        Me.btnUndoOrig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUndoOrig.Name = "btnUndoOrig"
        Me.HelpProvider1.SetShowHelp(Me.btnUndoOrig, CType(resources.GetObject("btnUndoOrig.ShowHelp"), Boolean))
        Me.btnUndoOrig.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.BackColor = System.Drawing.Color.LightBlue
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBack.Name = "btnBack"
        Me.HelpProvider1.SetShowHelp(Me.btnBack, CType(resources.GetObject("btnBack.ShowHelp"), Boolean))
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnUndo
        '
        resources.ApplyResources(Me.btnUndo, "btnUndo")
        Me.btnUndo.BackColor = System.Drawing.Color.LightBlue
        Me.btnUndo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUndo.Name = "btnUndo"
        Me.HelpProvider1.SetShowHelp(Me.btnUndo, CType(resources.GetObject("btnUndo.ShowHelp"), Boolean))
        Me.btnUndo.UseVisualStyleBackColor = False
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.HelpProvider1.SetShowHelp(Me.Button6, CType(resources.GetObject("Button6.ShowHelp"), Boolean))
        Me.Button6.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.HelpProvider1.SetShowHelp(Me.RichTextBox1, CType(resources.GetObject("RichTextBox1.ShowHelp"), Boolean))
        '
        'ToolTip1
        '
        Me.ToolTip1.UseFading = False
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 500
        '
        'TimerMapInit
        '
        Me.TimerMapInit.Enabled = True
        Me.TimerMapInit.Interval = 3000
        '
        'checkNetworkTimer
        '
        Me.checkNetworkTimer.Interval = 60000
        '
        'mapResizeTimer
        '
        Me.mapResizeTimer.Interval = 500
        '
        'TimerMapUpdate
        '
        Me.TimerMapUpdate.Interval = 500
        '
        'TPIC0
        '
        Me.TPIC0.Image = Nothing
        resources.ApplyResources(Me.TPIC0, "TPIC0")
        Me.TPIC0.Name = "TPIC0"
        Me.TPIC0.OutlineColor = Nothing
        Me.HelpProvider1.SetShowHelp(Me.TPIC0, CType(resources.GetObject("TPIC0.ShowHelp"), Boolean))
        '
        'TPIC1
        '
        Me.TPIC1.Image = Nothing
        resources.ApplyResources(Me.TPIC1, "TPIC1")
        Me.TPIC1.Name = "TPIC1"
        Me.TPIC1.OutlineColor = Nothing
        Me.HelpProvider1.SetShowHelp(Me.TPIC1, CType(resources.GetObject("TPIC1.ShowHelp"), Boolean))
        '
        'TPIC2
        '
        Me.TPIC2.Image = Nothing
        resources.ApplyResources(Me.TPIC2, "TPIC2")
        Me.TPIC2.Name = "TPIC2"
        Me.TPIC2.OutlineColor = Nothing
        Me.HelpProvider1.SetShowHelp(Me.TPIC2, CType(resources.GetObject("TPIC2.ShowHelp"), Boolean))
        '
        'TransparentPictureBox2
        '
        Me.TransparentPictureBox2.Image = Nothing
        resources.ApplyResources(Me.TransparentPictureBox2, "TransparentPictureBox2")
        Me.TransparentPictureBox2.Name = "TransparentPictureBox2"
        Me.TransparentPictureBox2.OutlineColor = Nothing
        Me.HelpProvider1.SetShowHelp(Me.TransparentPictureBox2, CType(resources.GetObject("TransparentPictureBox2.ShowHelp"), Boolean))
        '
        'TransparentPictureBox1
        '
        resources.ApplyResources(Me.TransparentPictureBox1, "TransparentPictureBox1")
        Me.TransparentPictureBox1.BackColor = System.Drawing.Color.White
        Me.TransparentPictureBox1.ContextMenuStrip = Me.ContextMenuStrip3
        Me.TransparentPictureBox1.Image = Nothing
        Me.TransparentPictureBox1.Name = "TransparentPictureBox1"
        Me.TransparentPictureBox1.OutlineColor = Nothing
        Me.HelpProvider1.SetShowHelp(Me.TransparentPictureBox1, CType(resources.GetObject("TransparentPictureBox1.ShowHelp"), Boolean))
        '
        'frm_FileTimeFix
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frm_FileTimeFix"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.PicFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControlEX1.ResumeLayout(False)
        Me.TabPageEX3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageEX2.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        Me.panelMap.ResumeLayout(False)
        Me.panelMap.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.trackBarZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUnavailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelInfo.ResumeLayout(False)
        Me.GroupBoxInfo.ResumeLayout(False)
        Me.GroupBoxInfo.PerformLayout()
        CType(Me.AxWindowsMediaPlayer2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_run, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip3.ResumeLayout(False)
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_TimeSpan.ResumeLayout(False)
        Me.Panel_TimeSpan.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
