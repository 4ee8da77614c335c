<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_InfoWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_InfoWindow))
        Me.AxWindowMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnFirst = New System.Windows.Forms.ToolStripButton()
        Me.btnPre = New System.Windows.Forms.ToolStripButton()
        Me.txtFileIndex = New System.Windows.Forms.ToolStripTextBox()
        Me.lblFileCount = New System.Windows.Forms.ToolStripLabel()
        Me.btnNext = New System.Windows.Forms.ToolStripButton()
        Me.btnLast = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn90right = New System.Windows.Forms.ToolStripButton()
        Me.btn90left = New System.Windows.Forms.ToolStripButton()
        Me.btn180 = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.lblFileName = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblFileTime = New System.Windows.Forms.ToolStripLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser()
        CType(Me.AxWindowMediaPlayer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxWindowMediaPlayer1
        '
        resources.ApplyResources(Me.AxWindowMediaPlayer1, "AxWindowMediaPlayer1")
        Me.AxWindowMediaPlayer1.Name = "AxWindowMediaPlayer1"
        Me.AxWindowMediaPlayer1.OcxState = CType(resources.GetObject("AxWindowMediaPlayer1.OcxState"), System.Windows.Forms.AxHost.State)
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFirst, Me.btnPre, Me.txtFileIndex, Me.lblFileCount, Me.btnNext, Me.btnLast, Me.ToolStripSeparator2, Me.btn90right, Me.btn90left, Me.btn180})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnFirst
        '
        Me.btnFirst.Checked = True
        Me.btnFirst.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFirst.Image = Global.iDiary4D.My.Resources.Resources.previous
        resources.ApplyResources(Me.btnFirst, "btnFirst")
        Me.btnFirst.Name = "btnFirst"
        '
        'btnPre
        '
        Me.btnPre.Checked = True
        Me.btnPre.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnPre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPre.Image = Global.iDiary4D.My.Resources.Resources.left2
        resources.ApplyResources(Me.btnPre, "btnPre")
        Me.btnPre.Name = "btnPre"
        '
        'txtFileIndex
        '
        Me.txtFileIndex.Name = "txtFileIndex"
        resources.ApplyResources(Me.txtFileIndex, "txtFileIndex")
        '
        'lblFileCount
        '
        Me.lblFileCount.Name = "lblFileCount"
        resources.ApplyResources(Me.lblFileCount, "lblFileCount")
        '
        'btnNext
        '
        Me.btnNext.Checked = True
        Me.btnNext.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNext.Image = Global.iDiary4D.My.Resources.Resources.right2
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        '
        'btnLast
        '
        Me.btnLast.Checked = True
        Me.btnLast.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLast.Image = Global.iDiary4D.My.Resources.Resources.forward
        resources.ApplyResources(Me.btnLast, "btnLast")
        Me.btnLast.Name = "btnLast"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'btn90right
        '
        Me.btn90right.Checked = True
        Me.btn90right.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btn90right.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn90right.Image = Global.iDiary4D.My.Resources.Resources.Right90
        resources.ApplyResources(Me.btn90right, "btn90right")
        Me.btn90right.Name = "btn90right"
        '
        'btn90left
        '
        Me.btn90left.Checked = True
        Me.btn90left.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btn90left.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn90left.Image = Global.iDiary4D.My.Resources.Resources.Left90
        resources.ApplyResources(Me.btn90left, "btn90left")
        Me.btn90left.Name = "btn90left"
        '
        'btn180
        '
        Me.btn180.Checked = True
        Me.btn180.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btn180.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn180.Image = Global.iDiary4D.My.Resources.Resources.RightRotate90
        resources.ApplyResources(Me.btn180, "btn180")
        Me.btn180.Name = "btn180"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFileName, Me.ToolStripSeparator1, Me.lblFileTime})
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'lblFileName
        '
        Me.lblFileName.Name = "lblFileName"
        resources.ApplyResources(Me.lblFileName, "lblFileName")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'lblFileTime
        '
        Me.lblFileTime.Name = "lblFileTime"
        resources.ApplyResources(Me.lblFileTime, "lblFileTime")
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'RichTextBox1
        '
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        '
        'WebBrowser1
        '
        resources.ApplyResources(Me.WebBrowser1, "WebBrowser1")
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        '
        'AxWebBrowser1
        '
        resources.ApplyResources(Me.AxWebBrowser1, "AxWebBrowser1")
        Me.AxWebBrowser1.OcxState = CType(resources.GetObject("AxWebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
        '
        'f_InfoWindow
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AxWebBrowser1)
        Me.Controls.Add(Me.AxWindowMediaPlayer1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Name = "f_InfoWindow"
        CType(Me.AxWindowMediaPlayer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AxWindowMediaPlayer1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPre As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtFileIndex As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents lblFileCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents lblFileName As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblFileTime As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn90right As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn90left As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn180 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser
End Class
