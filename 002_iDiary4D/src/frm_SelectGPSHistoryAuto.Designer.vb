<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SelectGPSHistoryAuto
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
        Me.rbBefore = New System.Windows.Forms.RadioButton()
        Me.rbAfter = New System.Windows.Forms.RadioButton()
        Me.rbSkip = New System.Windows.Forms.RadioButton()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.MaximumSize = New System.Drawing.Size(380, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 0
        '
        'rbBefore
        '
        Me.rbBefore.AutoSize = True
        Me.rbBefore.Location = New System.Drawing.Point(12, 42)
        Me.rbBefore.Name = "rbBefore"
        Me.rbBefore.Size = New System.Drawing.Size(150, 17)
        Me.rbBefore.TabIndex = 1
        Me.rbBefore.Text = "Add to the end of the earlier track"
        Me.rbBefore.UseVisualStyleBackColor = True
        '
        'rbAfter
        '
        Me.rbAfter.AutoSize = True
        Me.rbAfter.Location = New System.Drawing.Point(12, 66)
        Me.rbAfter.Name = "rbAfter"
        Me.rbAfter.Size = New System.Drawing.Size(150, 17)
        Me.rbAfter.TabIndex = 2
        Me.rbAfter.Text = "Add to the start of the later track"
        Me.rbAfter.UseVisualStyleBackColor = True
        '
        'rbSkip
        '
        Me.rbSkip.AutoSize = True
        Me.rbSkip.Location = New System.Drawing.Point(12, 90)
        Me.rbSkip.Name = "rbSkip"
        Me.rbSkip.Size = New System.Drawing.Size(150, 17)
        Me.rbSkip.TabIndex = 3
        Me.rbSkip.Text = "Leave this file without a position"
        Me.rbSkip.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 120)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(206, 17)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Do the same for the remaining files"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(317, 146)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frm_SelectGPSHistoryAuto
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 181)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.rbSkip)
        Me.Controls.Add(Me.rbAfter)
        Me.Controls.Add(Me.rbBefore)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_SelectGPSHistoryAuto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Choose a Track"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbBefore As System.Windows.Forms.RadioButton
    Friend WithEvents rbAfter As System.Windows.Forms.RadioButton
    Friend WithEvents rbSkip As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
