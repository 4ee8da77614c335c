Partial Class frm_main
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents leftPanel As System.Windows.Forms.SplitContainer
    Friend WithEvents TimerCheckPPC As System.Windows.Forms.Timer
    Friend WithEvents f_selectDC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents f_timerestore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_FileMergeGPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dtEndGPSHistory As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtStartGPSHistory As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents g_MergeGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents g_SeperateGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_share As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelMap As System.Windows.Forms.Panel
    Friend WithEvents pic0 As System.Windows.Forms.PictureBox
    Friend WithEvents pic_run As System.Windows.Forms.PictureBox
    Friend WithEvents pic2 As System.Windows.Forms.PictureBox
    Friend WithEvents TransparentPictureBox2 As iDiary4D.TransparentPictureBox
    Friend WithEvents TransparentPictureBox1 As iDiary4D.TransparentPictureBox
    Friend WithEvents pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents WebMap As System.Windows.Forms.WebBrowser
    Friend WithEvents WebGoogleMap As System.Windows.Forms.WebBrowser
    Friend WithEvents TrackbarZoom As System.Windows.Forms.TrackBar
    Friend WithEvents BtnZoomIn As System.Windows.Forms.Button
    Friend WithEvents BtnZoomOut As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnImportGPS As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_importFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_exportFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpload As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnQuery As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnDirAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDirEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDirDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents label5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblGPSTimeInfo As System.Windows.Forms.Label
    Friend WithEvents WB_GetCookie As System.Windows.Forms.WebBrowser
    Friend WithEvents WB_ClearCookie As System.Windows.Forms.WebBrowser
    Friend WithEvents lvFileInfo As System.Windows.Forms.ListView
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage

End Class
