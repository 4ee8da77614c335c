<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ImportAlert
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_ImportAlert))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextMemo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboOldDir = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextAddDir = New System.Windows.Forms.TextBox()
        Me.RadioOldDir = New System.Windows.Forms.RadioButton()
        Me.RadioAddDir = New System.Windows.Forms.RadioButton()
        Me.TextKeyWord = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkFileDel = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.AccessibleDescription = Nothing
        Me.Button1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1.BackgroundImage = Nothing
        Me.Button1.FlatAppearance.BorderSize = 3
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.AccessibleDescription = Nothing
        Me.Button2.AccessibleName = Nothing
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button2.BackgroundImage = Nothing
        Me.Button2.FlatAppearance.BorderSize = 3
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TextMemo)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.ComboOldDir)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TextAddDir)
        Me.GroupBox2.Controls.Add(Me.RadioOldDir)
        Me.GroupBox2.Controls.Add(Me.RadioAddDir)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'TextMemo
        '
        Me.TextMemo.AccessibleDescription = Nothing
        Me.TextMemo.AccessibleName = Nothing
        resources.ApplyResources(Me.TextMemo, "TextMemo")
        Me.TextMemo.BackgroundImage = Nothing
        Me.TextMemo.Font = Nothing
        Me.TextMemo.Name = "TextMemo"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'ComboOldDir
        '
        Me.ComboOldDir.AccessibleDescription = Nothing
        Me.ComboOldDir.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboOldDir, "ComboOldDir")
        Me.ComboOldDir.BackgroundImage = Nothing
        Me.ComboOldDir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboOldDir.Font = Nothing
        Me.ComboOldDir.FormattingEnabled = True
        Me.ComboOldDir.Name = "ComboOldDir"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'TextAddDir
        '
        Me.TextAddDir.AccessibleDescription = Nothing
        Me.TextAddDir.AccessibleName = Nothing
        resources.ApplyResources(Me.TextAddDir, "TextAddDir")
        Me.TextAddDir.BackgroundImage = Nothing
        Me.TextAddDir.Font = Nothing
        Me.TextAddDir.Name = "TextAddDir"
        '
        'RadioOldDir
        '
        Me.RadioOldDir.AccessibleDescription = Nothing
        Me.RadioOldDir.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioOldDir, "RadioOldDir")
        Me.RadioOldDir.BackgroundImage = Nothing
        Me.RadioOldDir.Font = Nothing
        Me.RadioOldDir.Name = "RadioOldDir"
        Me.RadioOldDir.TabStop = True
        Me.RadioOldDir.UseVisualStyleBackColor = True
        '
        'RadioAddDir
        '
        Me.RadioAddDir.AccessibleDescription = Nothing
        Me.RadioAddDir.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioAddDir, "RadioAddDir")
        Me.RadioAddDir.BackgroundImage = Nothing
        Me.RadioAddDir.Checked = True
        Me.RadioAddDir.Font = Nothing
        Me.RadioAddDir.Name = "RadioAddDir"
        Me.RadioAddDir.TabStop = True
        Me.RadioAddDir.UseVisualStyleBackColor = True
        '
        'TextKeyWord
        '
        Me.TextKeyWord.AccessibleDescription = Nothing
        Me.TextKeyWord.AccessibleName = Nothing
        resources.ApplyResources(Me.TextKeyWord, "TextKeyWord")
        Me.TextKeyWord.BackgroundImage = Nothing
        Me.TextKeyWord.Font = Nothing
        Me.TextKeyWord.Name = "TextKeyWord"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.AccessibleDescription = Nothing
        Me.DateTimePicker1.AccessibleName = Nothing
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.BackgroundImage = Nothing
        Me.DateTimePicker1.CalendarFont = Nothing
        Me.DateTimePicker1.CustomFormat = Nothing
        Me.DateTimePicker1.Font = Nothing
        Me.DateTimePicker1.Name = "DateTimePicker1"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'chkFileDel
        '
        Me.chkFileDel.AccessibleDescription = Nothing
        Me.chkFileDel.AccessibleName = Nothing
        resources.ApplyResources(Me.chkFileDel, "chkFileDel")
        Me.chkFileDel.BackgroundImage = Nothing
        Me.chkFileDel.Font = Nothing
        Me.chkFileDel.Name = "chkFileDel"
        Me.chkFileDel.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.AccessibleDescription = Nothing
        Me.ProgressBar1.AccessibleName = Nothing
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.BackgroundImage = Nothing
        Me.ProgressBar1.Font = Nothing
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.chkFileDel)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'frm_ImportAlert
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TextKeyWord)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_ImportAlert"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioOldDir As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAddDir As System.Windows.Forms.RadioButton
    Friend WithEvents ComboOldDir As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextAddDir As System.Windows.Forms.TextBox
    Friend WithEvents chkFileDel As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextMemo As System.Windows.Forms.TextBox
    Friend WithEvents TextKeyWord As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
