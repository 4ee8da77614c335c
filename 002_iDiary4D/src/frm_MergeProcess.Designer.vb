<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_MergeProcess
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
    '可以使用 Windows Form 設計工具進行修改
    '請不要使用程式碼編輯器進行修改
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_MergeProcess))
        Me.Process1 = New System.Diagnostics.Process
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.lvwBooks = New System.Windows.Forms.ListView
        Me.filename = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.fileSize = New System.Windows.Forms.ColumnHeader
        Me.merge = New System.Windows.Forms.ColumnHeader
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.RBLocal2 = New System.Windows.Forms.RadioButton
        Me.cboTimeZoneList = New System.Windows.Forms.ComboBox
        Me.RBOthers = New System.Windows.Forms.RadioButton
        Me.RBLocal1 = New System.Windows.Forms.RadioButton
        Me.RBHome = New System.Windows.Forms.RadioButton
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Process1
        '
        Me.Process1.StartInfo.Domain = My.Resources.String0431
        Me.Process1.StartInfo.LoadUserProfile = False
        Me.Process1.StartInfo.Password = Nothing
        Me.Process1.StartInfo.StandardErrorEncoding = Nothing
        Me.Process1.StartInfo.StandardOutputEncoding = Nothing
        Me.Process1.StartInfo.UserName = My.Resources.String0431
        Me.Process1.SynchronizingObject = Me
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Button1
        '
        Me.Button1.AccessibleDescription = Nothing
        Me.Button1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1.BackgroundImage = Nothing
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'lvwBooks
        '
        Me.lvwBooks.AccessibleDescription = Nothing
        Me.lvwBooks.AccessibleName = Nothing
        resources.ApplyResources(Me.lvwBooks, "lvwBooks")
        Me.lvwBooks.BackgroundImage = Nothing
        Me.lvwBooks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.filename, Me.ColumnHeader1, Me.fileSize, Me.merge})
        Me.lvwBooks.FullRowSelect = True
        Me.lvwBooks.GridLines = True
        Me.lvwBooks.HideSelection = False
        Me.lvwBooks.Name = "lvwBooks"
        Me.lvwBooks.UseCompatibleStateImageBehavior = False
        Me.lvwBooks.View = System.Windows.Forms.View.Details
        '
        'filename
        '
        resources.ApplyResources(Me.filename, "filename")
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'fileSize
        '
        resources.ApplyResources(Me.fileSize, "fileSize")
        '
        'merge
        '
        resources.ApplyResources(Me.merge, "merge")
        '
        'ProgressBar1
        '
        Me.ProgressBar1.AccessibleDescription = Nothing
        Me.ProgressBar1.AccessibleName = Nothing
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.BackgroundImage = Nothing
        Me.ProgressBar1.Font = Nothing
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Name = "Label3"
        '
        'Timer1
        '
        Me.Timer1.Interval = 700
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.RBLocal2)
        Me.Panel1.Controls.Add(Me.cboTimeZoneList)
        Me.Panel1.Controls.Add(Me.RBOthers)
        Me.Panel1.Controls.Add(Me.RBLocal1)
        Me.Panel1.Controls.Add(Me.RBHome)
        Me.Panel1.Controls.Add(Me.lvwBooks)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = Nothing
        Me.CheckBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.BackgroundImage = Nothing
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Font = Nothing
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'RBLocal2
        '
        Me.RBLocal2.AccessibleDescription = Nothing
        Me.RBLocal2.AccessibleName = Nothing
        resources.ApplyResources(Me.RBLocal2, "RBLocal2")
        Me.RBLocal2.BackgroundImage = Nothing
        Me.RBLocal2.Font = Nothing
        Me.RBLocal2.Name = "RBLocal2"
        Me.RBLocal2.TabStop = True
        Me.RBLocal2.UseVisualStyleBackColor = True
        '
        'cboTimeZoneList
        '
        Me.cboTimeZoneList.AccessibleDescription = Nothing
        Me.cboTimeZoneList.AccessibleName = Nothing
        resources.ApplyResources(Me.cboTimeZoneList, "cboTimeZoneList")
        Me.cboTimeZoneList.BackgroundImage = Nothing
        Me.cboTimeZoneList.Font = Nothing
        Me.cboTimeZoneList.FormattingEnabled = True
        Me.cboTimeZoneList.Name = "cboTimeZoneList"
        '
        'RBOthers
        '
        Me.RBOthers.AccessibleDescription = Nothing
        Me.RBOthers.AccessibleName = Nothing
        resources.ApplyResources(Me.RBOthers, "RBOthers")
        Me.RBOthers.BackgroundImage = Nothing
        Me.RBOthers.Font = Nothing
        Me.RBOthers.Name = "RBOthers"
        Me.RBOthers.TabStop = True
        Me.RBOthers.UseVisualStyleBackColor = True
        '
        'RBLocal1
        '
        Me.RBLocal1.AccessibleDescription = Nothing
        Me.RBLocal1.AccessibleName = Nothing
        resources.ApplyResources(Me.RBLocal1, "RBLocal1")
        Me.RBLocal1.BackgroundImage = Nothing
        Me.RBLocal1.Font = Nothing
        Me.RBLocal1.Name = "RBLocal1"
        Me.RBLocal1.TabStop = True
        Me.RBLocal1.UseVisualStyleBackColor = True
        '
        'RBHome
        '
        Me.RBHome.AccessibleDescription = Nothing
        Me.RBHome.AccessibleName = Nothing
        resources.ApplyResources(Me.RBHome, "RBHome")
        Me.RBHome.BackgroundImage = Nothing
        Me.RBHome.Font = Nothing
        Me.RBHome.Name = "RBHome"
        Me.RBHome.TabStop = True
        Me.RBHome.UseVisualStyleBackColor = True
        '
        'frm_MergeProcess
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Panel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_MergeProcess"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Process1 As System.Diagnostics.Process
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lvwBooks As System.Windows.Forms.ListView
    Friend WithEvents filename As System.Windows.Forms.ColumnHeader
    Friend WithEvents fileSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents merge As System.Windows.Forms.ColumnHeader
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RBLocal1 As System.Windows.Forms.RadioButton
    Friend WithEvents RBHome As System.Windows.Forms.RadioButton
    Friend WithEvents RBOthers As System.Windows.Forms.RadioButton
    Friend WithEvents cboTimeZoneList As System.Windows.Forms.ComboBox
    Friend WithEvents RBLocal2 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
