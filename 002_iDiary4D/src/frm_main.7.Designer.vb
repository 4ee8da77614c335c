Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    Friend WithEvents RangeBar2 As Zzzz.ZzzzRangeBar
    Friend WithEvents RangeBar1 As Zzzz.ZzzzRangeBar
    Friend WithEvents lblEndTime2 As System.Windows.Forms.Label
    Friend WithEvents lblEndTime As System.Windows.Forms.Label
    Friend WithEvents PanelGPS_Play As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoPlay2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPlay8 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPlay1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPlay4 As System.Windows.Forms.RadioButton
    Friend WithEvents chkPlaySync As System.Windows.Forms.CheckBox
    Friend WithEvents rdoPlayByTime As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPlayByPoint As System.Windows.Forms.RadioButton
    Friend WithEvents btn_selectnext As System.Windows.Forms.Button
    Friend WithEvents chkShowPicTimeLimit As System.Windows.Forms.CheckBox
    Friend WithEvents lblTrackSpeed As System.Windows.Forms.Label
    Friend WithEvents panTrackControl As System.Windows.Forms.Panel
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents lblPicShowTime As System.Windows.Forms.Label
    Friend WithEvents TrackSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents chkShowPic As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TrackFileShowLimit As System.Windows.Forms.TrackBar
    Public WithEvents TimerPlayProgressBar As System.Windows.Forms.Timer
    Friend WithEvents TimeBarPictureBox As System.Windows.Forms.PictureBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PanelAddPicByTime As System.Windows.Forms.Panel
    Friend WithEvents chkFlag As System.Windows.Forms.CheckBox
    Friend WithEvents DTPAP2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPAP1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PanelAddPic As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnAddPicBySecCancel As System.Windows.Forms.Button
    Friend WithEvents btnAddPicBySec As System.Windows.Forms.Button
    Friend WithEvents NUDAddPicBySec As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents NUDAddPic As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelAddPic As System.Windows.Forms.Label
    Friend WithEvents btnAddPicCancel As System.Windows.Forms.Button
    Friend WithEvents btnAddPicOK As System.Windows.Forms.Button
    Friend WithEvents PanelDelPic As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnDelPicCancel As System.Windows.Forms.Button
    Friend WithEvents btnDelPicOK As System.Windows.Forms.Button
    '-------------new show fileinfo---------------
    Public WithEvents TimerShowFileInfo As System.Windows.Forms.Timer
    Friend WithEvents TPIC1 As iDiary4D.TransparentPictureBox
    Friend WithEvents TPIC2 As iDiary4D.TransparentPictureBox
    Friend WithEvents PanelSelectPIC As System.Windows.Forms.Panel
End Class
