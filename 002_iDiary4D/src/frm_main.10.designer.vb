Partial Class frm_main
    Inherits System.Windows.Forms.Form


    Friend WithEvents txtStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkTimeLimitSpace As System.Windows.Forms.CheckBox
    Friend WithEvents txtEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtEndTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkKeywordLimit As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtKeyWord As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkRangeLimit As System.Windows.Forms.CheckBox
    Friend WithEvents txtRange As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtZMin As System.Windows.Forms.TextBox
    Friend WithEvents chkZ As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtSpeedMin As System.Windows.Forms.TextBox
    Friend WithEvents chkSpeed As System.Windows.Forms.CheckBox
    Friend WithEvents btnStartSearch As System.Windows.Forms.Button
    Friend WithEvents splitSearch As System.Windows.Forms.PictureBox
    Friend WithEvents rdoPlaySpeed3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPlaySpeed1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPlaySpeed2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnShowDIYTextOnMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMap As System.Windows.Forms.Button
    Friend WithEvents btnSatMap As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents btnShowMapPanel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowFilePanel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditPos As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnShowFilePic As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStripForTopicFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents f_open_Topic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_del_Topic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_property_Topic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_Integration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_MergeSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_MergeAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ts_zoom_in As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_zoom_out As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
End Class
