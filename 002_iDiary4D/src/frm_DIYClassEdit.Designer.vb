<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_DIYClassEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_DIYClassEdit))
        Me.panelDIY = New System.Windows.Forms.Panel()
        Me.btnAddClass = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCName = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lblIconURL = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtLayer = New System.Windows.Forms.ComboBox()
        Me.IconImg = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CloseInfo = New System.Windows.Forms.Button()
        Me.R5 = New System.Windows.Forms.RadioButton()
        Me.R6 = New System.Windows.Forms.RadioButton()
        Me.R4 = New System.Windows.Forms.RadioButton()
        Me.R3 = New System.Windows.Forms.RadioButton()
        Me.R2 = New System.Windows.Forms.RadioButton()
        Me.R1 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.IconImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelDIY
        '
        Me.panelDIY.AccessibleDescription = Nothing
        Me.panelDIY.AccessibleName = Nothing
        resources.ApplyResources(Me.panelDIY, "panelDIY")
        Me.panelDIY.BackColor = System.Drawing.Color.White
        Me.panelDIY.BackgroundImage = Nothing
        Me.panelDIY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelDIY.Font = Nothing
        Me.panelDIY.Name = "panelDIY"
        '
        'btnAddClass
        '
        Me.btnAddClass.AccessibleDescription = Nothing
        Me.btnAddClass.AccessibleName = Nothing
        resources.ApplyResources(Me.btnAddClass, "btnAddClass")
        Me.btnAddClass.BackgroundImage = Nothing
        Me.btnAddClass.Font = Nothing
        Me.btnAddClass.Name = "btnAddClass"
        Me.btnAddClass.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'txtCName
        '
        Me.txtCName.AccessibleDescription = Nothing
        Me.txtCName.AccessibleName = Nothing
        resources.ApplyResources(Me.txtCName, "txtCName")
        Me.txtCName.BackgroundImage = Nothing
        Me.txtCName.Font = Nothing
        Me.txtCName.Name = "txtCName"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AccessibleDescription = Nothing
        Me.LinkLabel1.AccessibleName = Nothing
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.Font = Nothing
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'lblIconURL
        '
        Me.lblIconURL.AccessibleDescription = Nothing
        Me.lblIconURL.AccessibleName = Nothing
        resources.ApplyResources(Me.lblIconURL, "lblIconURL")
        Me.lblIconURL.Name = "lblIconURL"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblIconURL)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Name = "Label6"
        '
        'Button1
        '
        Me.Button1.AccessibleDescription = Nothing
        Me.Button1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackgroundImage = Nothing
        Me.Button1.Font = Nothing
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.txtLayer)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.IconImg)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnAddClass)
        Me.GroupBox1.Controls.Add(Me.txtCName)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtLayer
        '
        Me.txtLayer.AccessibleDescription = Nothing
        Me.txtLayer.AccessibleName = Nothing
        resources.ApplyResources(Me.txtLayer, "txtLayer")
        Me.txtLayer.BackgroundImage = Nothing
        Me.txtLayer.Font = Nothing
        Me.txtLayer.FormattingEnabled = True
        Me.txtLayer.Items.AddRange(New Object() {resources.GetString("txtLayer.Items"), resources.GetString("txtLayer.Items1"), resources.GetString("txtLayer.Items2"), resources.GetString("txtLayer.Items3"), resources.GetString("txtLayer.Items4"), resources.GetString("txtLayer.Items5"), resources.GetString("txtLayer.Items6"), resources.GetString("txtLayer.Items7"), resources.GetString("txtLayer.Items8"), resources.GetString("txtLayer.Items9"), resources.GetString("txtLayer.Items10"), resources.GetString("txtLayer.Items11"), resources.GetString("txtLayer.Items12"), resources.GetString("txtLayer.Items13"), resources.GetString("txtLayer.Items14"), resources.GetString("txtLayer.Items15")})
        Me.txtLayer.Name = "txtLayer"
        '
        'IconImg
        '
        Me.IconImg.AccessibleDescription = Nothing
        Me.IconImg.AccessibleName = Nothing
        resources.ApplyResources(Me.IconImg, "IconImg")
        Me.IconImg.BackgroundImage = Nothing
        Me.IconImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IconImg.Font = Nothing
        Me.IconImg.ImageLocation = Nothing
        Me.IconImg.Name = "IconImg"
        Me.IconImg.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.panelDIY)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        Me.Panel3.AccessibleDescription = Nothing
        Me.Panel3.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackgroundImage = Nothing
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.CloseInfo)
        Me.Panel3.Controls.Add(Me.R5)
        Me.Panel3.Controls.Add(Me.R6)
        Me.Panel3.Controls.Add(Me.R4)
        Me.Panel3.Controls.Add(Me.R3)
        Me.Panel3.Controls.Add(Me.R2)
        Me.Panel3.Controls.Add(Me.R1)
        Me.Panel3.Font = Nothing
        Me.Panel3.Name = "Panel3"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'CloseInfo
        '
        Me.CloseInfo.AccessibleDescription = Nothing
        Me.CloseInfo.AccessibleName = Nothing
        resources.ApplyResources(Me.CloseInfo, "CloseInfo")
        Me.CloseInfo.BackColor = System.Drawing.SystemColors.Control
        Me.CloseInfo.BackgroundImage = Nothing
        Me.CloseInfo.ForeColor = System.Drawing.Color.Red
        Me.CloseInfo.Name = "CloseInfo"
        Me.CloseInfo.UseVisualStyleBackColor = False
        '
        'R5
        '
        Me.R5.AccessibleDescription = Nothing
        Me.R5.AccessibleName = Nothing
        resources.ApplyResources(Me.R5, "R5")
        Me.R5.BackgroundImage = Nothing
        Me.R5.Font = Nothing
        Me.R5.Image = My.Resources.Resources.R5
        Me.R5.Name = "R5"
        Me.R5.TabStop = True
        Me.R5.UseVisualStyleBackColor = True
        '
        'R6
        '
        Me.R6.AccessibleDescription = Nothing
        Me.R6.AccessibleName = Nothing
        resources.ApplyResources(Me.R6, "R6")
        Me.R6.BackgroundImage = Nothing
        Me.R6.Font = Nothing
        Me.R6.Name = "R6"
        Me.R6.TabStop = True
        Me.R6.UseVisualStyleBackColor = True
        '
        'R4
        '
        Me.R4.AccessibleDescription = Nothing
        Me.R4.AccessibleName = Nothing
        resources.ApplyResources(Me.R4, "R4")
        Me.R4.BackgroundImage = Nothing
        Me.R4.Font = Nothing
        Me.R4.Image = My.Resources.Resources.Blue_flag
        Me.R4.Name = "R4"
        Me.R4.TabStop = True
        Me.R4.UseVisualStyleBackColor = True
        '
        'R3
        '
        Me.R3.AccessibleDescription = Nothing
        Me.R3.AccessibleName = Nothing
        resources.ApplyResources(Me.R3, "R3")
        Me.R3.BackgroundImage = Nothing
        Me.R3.Font = Nothing
        Me.R3.Image = My.Resources.Resources.red_flag
        Me.R3.Name = "R3"
        Me.R3.TabStop = True
        Me.R3.UseVisualStyleBackColor = True
        '
        'R2
        '
        Me.R2.AccessibleDescription = Nothing
        Me.R2.AccessibleName = Nothing
        resources.ApplyResources(Me.R2, "R2")
        Me.R2.BackgroundImage = Nothing
        Me.R2.Font = Nothing
        Me.R2.Image = My.Resources.Resources.R2
        Me.R2.Name = "R2"
        Me.R2.TabStop = True
        Me.R2.UseVisualStyleBackColor = True
        '
        'R1
        '
        Me.R1.AccessibleDescription = Nothing
        Me.R1.AccessibleName = Nothing
        resources.ApplyResources(Me.R1, "R1")
        Me.R1.BackgroundImage = Nothing
        Me.R1.Font = Nothing
        Me.R1.Image = My.Resources.Resources.R1
        Me.R1.Name = "R1"
        Me.R1.TabStop = True
        Me.R1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'frm_DIYClassEdit
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Panel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frm_DIYClassEdit"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.IconImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelDIY As System.Windows.Forms.Panel
    Friend WithEvents btnAddClass As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCName As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblIconURL As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents R1 As System.Windows.Forms.RadioButton
    Friend WithEvents R2 As System.Windows.Forms.RadioButton
    Friend WithEvents R3 As System.Windows.Forms.RadioButton
    Friend WithEvents R4 As System.Windows.Forms.RadioButton
    Friend WithEvents R5 As System.Windows.Forms.RadioButton
    Friend WithEvents R6 As System.Windows.Forms.RadioButton
    Friend WithEvents IconImg As System.Windows.Forms.PictureBox
    Friend WithEvents CloseInfo As System.Windows.Forms.Button
    Friend WithEvents txtLayer As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
