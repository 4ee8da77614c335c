<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ImportSame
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.OldSize = New System.Windows.Forms.Label()
        Me.OldTime = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.NewSize = New System.Windows.Forms.Label()
        Me.NewTime = New System.Windows.Forms.Label()
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.btnReplaceAll = New System.Windows.Forms.Button()
        Me.btnKeep = New System.Windows.Forms.Button()
        Me.btnKeepAll = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.MaximumSize = New System.Drawing.Size(350, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Existing file:"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(12, 60)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(50, 60)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'OldSize
        '
        Me.OldSize.AutoSize = True
        Me.OldSize.Location = New System.Drawing.Point(90, 60)
        Me.OldSize.Name = "OldSize"
        Me.OldSize.Size = New System.Drawing.Size(0, 13)
        Me.OldSize.TabIndex = 4
        '
        'OldTime
        '
        Me.OldTime.AutoSize = True
        Me.OldTime.Location = New System.Drawing.Point(90, 78)
        Me.OldTime.Name = "OldTime"
        Me.OldTime.Size = New System.Drawing.Size(0, 13)
        Me.OldTime.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "New file:"
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(50, 122)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.TabIndex = 7
        Me.PictureBox3.TabStop = False
        '
        'NewSize
        '
        Me.NewSize.AutoSize = True
        Me.NewSize.Location = New System.Drawing.Point(90, 122)
        Me.NewSize.Name = "NewSize"
        Me.NewSize.Size = New System.Drawing.Size(0, 13)
        Me.NewSize.TabIndex = 8
        '
        'NewTime
        '
        Me.NewTime.AutoSize = True
        Me.NewTime.Location = New System.Drawing.Point(90, 140)
        Me.NewTime.Name = "NewTime"
        Me.NewTime.Size = New System.Drawing.Size(0, 13)
        Me.NewTime.TabIndex = 9
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(12, 172)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(82, 23)
        Me.btnReplace.TabIndex = 10
        Me.btnReplace.Text = "Replace"
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'btnReplaceAll
        '
        Me.btnReplaceAll.Location = New System.Drawing.Point(100, 172)
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.Size = New System.Drawing.Size(82, 23)
        Me.btnReplaceAll.TabIndex = 11
        Me.btnReplaceAll.Text = "Replace All"
        Me.btnReplaceAll.UseVisualStyleBackColor = True
        '
        'btnKeep
        '
        Me.btnKeep.Location = New System.Drawing.Point(188, 172)
        Me.btnKeep.Name = "btnKeep"
        Me.btnKeep.Size = New System.Drawing.Size(82, 23)
        Me.btnKeep.TabIndex = 12
        Me.btnKeep.Text = "Keep"
        Me.btnKeep.UseVisualStyleBackColor = True
        '
        'btnKeepAll
        '
        Me.btnKeepAll.Location = New System.Drawing.Point(276, 172)
        Me.btnKeepAll.Name = "btnKeepAll"
        Me.btnKeepAll.Size = New System.Drawing.Size(82, 23)
        Me.btnKeepAll.TabIndex = 13
        Me.btnKeepAll.Text = "Keep All"
        Me.btnKeepAll.UseVisualStyleBackColor = True
        '
        'frm_ImportSame
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(370, 207)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKeepAll)
        Me.Controls.Add(Me.btnKeep)
        Me.Controls.Add(Me.btnReplaceAll)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.NewTime)
        Me.Controls.Add(Me.NewSize)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.OldTime)
        Me.Controls.Add(Me.OldSize)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_ImportSame"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File Already Listed"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents OldSize As System.Windows.Forms.Label
    Friend WithEvents OldTime As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents NewSize As System.Windows.Forms.Label
    Friend WithEvents NewTime As System.Windows.Forms.Label
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
    Friend WithEvents btnKeep As System.Windows.Forms.Button
    Friend WithEvents btnKeepAll As System.Windows.Forms.Button
End Class
