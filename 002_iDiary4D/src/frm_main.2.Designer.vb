Partial Class frm_main
    Inherits System.Windows.Forms.Form

    Friend WithEvents FToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PTRSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasswordManageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents IconsBig As System.Windows.Forms.ImageList
    Friend WithEvents Icons32 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents f_upload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_export As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SysBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SysRestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeViewTopic As System.Windows.Forms.TreeView
    Friend WithEvents TreeViewDir As System.Windows.Forms.TreeView
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents g_DelGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents g_OpenGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents usb As UsbLibrary.UsbHidPort
    Friend WithEvents rightPanel As System.Windows.Forms.SplitContainer
    Friend WithEvents fileList As System.Windows.Forms.ListView
    Friend WithEvents g_ExportGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportWebBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents f_timeadjust As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListViewGPSData As System.Windows.Forms.ListView
    Friend WithEvents f_clearGPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportGPSDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
