Partial Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBoxInfo As System.Windows.Forms.GroupBox
    Friend WithEvents LabInfo4 As System.Windows.Forms.Label
    Friend WithEvents AxWindowsMediaPlayer2 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents LabInfo3 As System.Windows.Forms.Label
    Friend WithEvents LabInfo2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxInfo As System.Windows.Forms.PictureBox
    Friend WithEvents LabInfo1 As System.Windows.Forms.Label
    Friend WithEvents CloseInfo As System.Windows.Forms.Button
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents picCanvas As System.Windows.Forms.PictureBox
    Friend WithEvents lblGPSTimeInfo As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PicUnavailable As System.Windows.Forms.PictureBox
    Friend WithEvents TPIC0 As iDiary4D.TransparentPictureBox
    Friend WithEvents TPIC1 As iDiary4D.TransparentPictureBox
    Friend WithEvents TPIC2 As iDiary4D.TransparentPictureBox
    Friend WithEvents PicFile As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListViewGPSData As System.Windows.Forms.ListView
    Friend WithEvents ts_zoom_in As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_centering As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_zoom_out As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Panel_TimeSpan As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents RangeBar1 As Zzzz.ZzzzRangeBar
    Friend WithEvents RangeBar2 As Zzzz.ZzzzRangeBar
End Class
