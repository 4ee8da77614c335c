<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_AddDialog
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_AddDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtProjName = New System.Windows.Forms.TextBox()
        Me.dtpTimeS = New System.Windows.Forms.DateTimePicker()
        Me.txtProjmemo = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.dtpTimeE = New System.Windows.Forms.DateTimePicker()
        Me.lblSign = New System.Windows.Forms.Label()
        Me.txtProjKeyword = New System.Windows.Forms.ComboBox()
        Me.btnTypeEdit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtProjName
        '
        resources.ApplyResources(Me.txtProjName, "txtProjName")
        Me.txtProjName.Name = "txtProjName"
        '
        'dtpTimeS
        '
        Me.dtpTimeS.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpTimeS, "dtpTimeS")
        Me.dtpTimeS.Name = "dtpTimeS"
        '
        'txtProjmemo
        '
        resources.ApplyResources(Me.txtProjmemo, "txtProjmemo")
        Me.txtProjmemo.Name = "txtProjmemo"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'dtpTimeE
        '
        Me.dtpTimeE.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpTimeE, "dtpTimeE")
        Me.dtpTimeE.Name = "dtpTimeE"
        '
        'lblSign
        '
        resources.ApplyResources(Me.lblSign, "lblSign")
        Me.lblSign.Name = "lblSign"
        '
        'txtProjKeyword
        '
        Me.txtProjKeyword.FormattingEnabled = True
        resources.ApplyResources(Me.txtProjKeyword, "txtProjKeyword")
        Me.txtProjKeyword.Name = "txtProjKeyword"
        '
        'btnTypeEdit
        '
        Me.btnTypeEdit.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnTypeEdit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnTypeEdit, "btnTypeEdit")
        Me.btnTypeEdit.Name = "btnTypeEdit"
        Me.btnTypeEdit.UseVisualStyleBackColor = False
        '
        'frm_AddDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.btnTypeEdit)
        Me.Controls.Add(Me.txtProjKeyword)
        Me.Controls.Add(Me.lblSign)
        Me.Controls.Add(Me.dtpTimeE)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtProjmemo)
        Me.Controls.Add(Me.dtpTimeS)
        Me.Controls.Add(Me.txtProjName)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_AddDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtProjName As System.Windows.Forms.TextBox
    Friend WithEvents dtpTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtProjmemo As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents dtpTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSign As System.Windows.Forms.Label
    Friend WithEvents txtProjKeyword As System.Windows.Forms.ComboBox
    Friend WithEvents btnTypeEdit As System.Windows.Forms.Button
End Class
