Partial Class frm_main
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_FileMergeGPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_DataQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_AboutPLRS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip_frmMain As System.Windows.Forms.MenuStrip
    Friend WithEvents TimerMapInit As System.Windows.Forms.Timer
    Friend WithEvents checkNetworkTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolTip_GPSHistory As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents f_property As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_addToProj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExistThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewThemeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPan As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblTmp As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rdoTimeZoneHome As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTimeZoneLocal As System.Windows.Forms.RadioButton
    Friend WithEvents g_setTimeZone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PicUnavailable As System.Windows.Forms.PictureBox
    Friend WithEvents mapResizeTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents RotateImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Turn90CWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Turn90CCWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Turn180ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadTrackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBoxMask As System.Windows.Forms.PictureBox
    Friend WithEvents TrackAddThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrackAddExistThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrackAddNewThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents g_AnalysisGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_DelAccount As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsProjOrder As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ts_AVTimeSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_AudioTimeStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_AudioTimeEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_copy As System.Windows.Forms.ToolStripMenuItem

End Class
