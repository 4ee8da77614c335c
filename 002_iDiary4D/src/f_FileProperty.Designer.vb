<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_FileProperty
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_FileProperty))
        Me.lbl_FileProperty = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel = New System.Windows.Forms.Panel
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.txtFileContent = New System.Windows.Forms.TextBox
        Me.lblFileContent = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_FileProperty
        '
        Me.lbl_FileProperty.AccessibleDescription = Nothing
        Me.lbl_FileProperty.AccessibleName = Nothing
        resources.ApplyResources(Me.lbl_FileProperty, "lbl_FileProperty")
        Me.lbl_FileProperty.Font = Nothing
        Me.lbl_FileProperty.Name = "lbl_FileProperty"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.Panel)
        Me.Panel1.Controls.Add(Me.btnApply)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Panel
        '
        Me.Panel.AccessibleDescription = Nothing
        Me.Panel.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel, "Panel")
        Me.Panel.BackgroundImage = Nothing
        Me.Panel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel.Controls.Add(Me.CheckBox1)
        Me.Panel.Controls.Add(Me.txtFileContent)
        Me.Panel.Controls.Add(Me.lblFileContent)
        Me.Panel.Controls.Add(Me.lbl_FileProperty)
        Me.Panel.Font = Nothing
        Me.Panel.Name = "Panel"
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = Nothing
        Me.CheckBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.BackgroundImage = Nothing
        Me.CheckBox1.Font = Nothing
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'txtFileContent
        '
        Me.txtFileContent.AccessibleDescription = Nothing
        Me.txtFileContent.AccessibleName = Nothing
        resources.ApplyResources(Me.txtFileContent, "txtFileContent")
        Me.txtFileContent.BackgroundImage = Nothing
        Me.txtFileContent.Font = Nothing
        Me.txtFileContent.Name = "txtFileContent"
        '
        'lblFileContent
        '
        Me.lblFileContent.AccessibleDescription = Nothing
        Me.lblFileContent.AccessibleName = Nothing
        resources.ApplyResources(Me.lblFileContent, "lblFileContent")
        Me.lblFileContent.Font = Nothing
        Me.lblFileContent.Name = "lblFileContent"
        '
        'btnApply
        '
        Me.btnApply.AccessibleDescription = Nothing
        Me.btnApply.AccessibleName = Nothing
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.BackgroundImage = Nothing
        Me.btnApply.Font = Nothing
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'f_FileProperty
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Panel1)
        Me.Font = Nothing
        Me.Name = "f_FileProperty"
        Me.Panel1.ResumeLayout(False)
        Me.Panel.ResumeLayout(False)
        Me.Panel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_FileProperty As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents txtFileContent As System.Windows.Forms.TextBox
    Friend WithEvents lblFileContent As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
