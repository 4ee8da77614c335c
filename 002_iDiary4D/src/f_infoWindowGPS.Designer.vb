<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_infoWindowGPS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabInfo1 = New System.Windows.Forms.Label()
        Me.LabInfo2 = New System.Windows.Forms.Label()
        Me.LabInfo3 = New System.Windows.Forms.Label()
        Me.LabInfo4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBoxInfo = New System.Windows.Forms.PictureBox()
        Me.AxWindowsMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.timerForCheckState = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBoxInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LabInfo4)
        Me.Panel1.Controls.Add(Me.LabInfo3)
        Me.Panel1.Controls.Add(Me.LabInfo2)
        Me.Panel1.Controls.Add(Me.LabInfo1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(384, 65)
        Me.Panel1.TabIndex = 0
        '
        'LabInfo1
        '
        Me.LabInfo1.AutoSize = True
        Me.LabInfo1.Location = New System.Drawing.Point(5, 5)
        Me.LabInfo1.Name = "LabInfo1"
        Me.LabInfo1.Size = New System.Drawing.Size(0, 13)
        Me.LabInfo1.TabIndex = 0
        '
        'LabInfo2
        '
        Me.LabInfo2.AutoSize = True
        Me.LabInfo2.Location = New System.Drawing.Point(200, 5)
        Me.LabInfo2.Name = "LabInfo2"
        Me.LabInfo2.Size = New System.Drawing.Size(0, 13)
        Me.LabInfo2.TabIndex = 1
        Me.LabInfo2.Visible = False
        '
        'LabInfo3
        '
        Me.LabInfo3.AutoSize = True
        Me.LabInfo3.Location = New System.Drawing.Point(5, 25)
        Me.LabInfo3.Name = "LabInfo3"
        Me.LabInfo3.Size = New System.Drawing.Size(0, 13)
        Me.LabInfo3.TabIndex = 2
        '
        'LabInfo4
        '
        Me.LabInfo4.AutoSize = True
        Me.LabInfo4.Location = New System.Drawing.Point(5, 45)
        Me.LabInfo4.Name = "LabInfo4"
        Me.LabInfo4.Size = New System.Drawing.Size(0, 13)
        Me.LabInfo4.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBoxInfo)
        Me.Panel2.Controls.Add(Me.AxWindowsMediaPlayer1)
        Me.Panel2.Controls.Add(Me.AxWebBrowser1)
        Me.Panel2.Controls.Add(Me.RichTextBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 65)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(384, 296)
        Me.Panel2.TabIndex = 1
        '
        'PictureBoxInfo
        '
        Me.PictureBoxInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxInfo.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxInfo.Name = "PictureBoxInfo"
        Me.PictureBoxInfo.Size = New System.Drawing.Size(384, 296)
        Me.PictureBoxInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxInfo.TabIndex = 0
        Me.PictureBoxInfo.TabStop = False
        Me.PictureBoxInfo.Visible = False
        '
        'AxWindowsMediaPlayer1
        '
        Me.AxWindowsMediaPlayer1.Location = New System.Drawing.Point(0, 0)
        Me.AxWindowsMediaPlayer1.Name = "AxWindowsMediaPlayer1"
        Me.AxWindowsMediaPlayer1.Size = New System.Drawing.Size(384, 296)
        Me.AxWindowsMediaPlayer1.TabIndex = 1
        Me.AxWindowsMediaPlayer1.Visible = False
        '
        'AxWebBrowser1
        '
        Me.AxWebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxWebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.AxWebBrowser1.Name = "AxWebBrowser1"
        Me.AxWebBrowser1.Size = New System.Drawing.Size(384, 296)
        Me.AxWebBrowser1.TabIndex = 2
        Me.AxWebBrowser1.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(384, 296)
        Me.RichTextBox1.TabIndex = 3
        Me.RichTextBox1.Text = ""
        Me.RichTextBox1.Visible = False
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'f_infoWindowGPS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 361)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "f_infoWindowGPS"
        Me.ShowInTaskbar = False
        Me.Text = "File Information"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBoxInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabInfo1 As System.Windows.Forms.Label
    Friend WithEvents LabInfo2 As System.Windows.Forms.Label
    Friend WithEvents LabInfo3 As System.Windows.Forms.Label
    Friend WithEvents LabInfo4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxInfo As System.Windows.Forms.PictureBox
    Friend WithEvents AxWindowsMediaPlayer1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents timerForCheckState As System.Windows.Forms.Timer
End Class
