Imports System.Data.SQLite
Partial Class frm_main
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnSelectCancel As System.Windows.Forms.Button
    Friend WithEvents btnSelectAction As System.Windows.Forms.Button
    Friend WithEvents DTPE2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPE1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DTPS2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPS1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnMoveDIYPOI As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditDIYPOI As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnDiyEditBySelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDIYInfo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnGPS As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnGPSTool_edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnGPSTool_Play As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnGPSTool_Section As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnGPSTool_ALL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TrackSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ProjManage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ProjAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ProjEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ProjDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_DirManage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_DirAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_DirEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_DirDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_OpenGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_TimeAdjust As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_TimeRestore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_MergeGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_SeperateGPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_DelGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_DelFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ClearGPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ShowAllFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowFileWithGPSDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowFileWithAlteredGPSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowFileWOGPSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
End Class
