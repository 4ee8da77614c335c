<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_PTRSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_PTRSetup))
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.usb = New UsbLibrary.UsbHidPort(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.cboOverwriteMode = New System.Windows.Forms.ComboBox()
        Me.cboOperateMode = New System.Windows.Forms.ComboBox()
        Me.cboBUF = New System.Windows.Forms.ComboBox()
        Me.txtCLSh = New System.Windows.Forms.TextBox()
        Me.txtCLSm = New System.Windows.Forms.TextBox()
        Me.txtOPNh = New System.Windows.Forms.TextBox()
        Me.txtOPNm = New System.Windows.Forms.TextBox()
        Me.txtART = New System.Windows.Forms.TextBox()
        Me.lblVER = New System.Windows.Forms.Label()
        Me.lblCID = New System.Windows.Forms.Label()
        Me.lblPID = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'usb
        '
        Me.usb.ProductId = 0
        Me.usb.VendorId = 0
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.cboOverwriteMode)
        Me.Panel1.Controls.Add(Me.cboOperateMode)
        Me.Panel1.Controls.Add(Me.cboBUF)
        Me.Panel1.Controls.Add(Me.txtCLSh)
        Me.Panel1.Controls.Add(Me.txtCLSm)
        Me.Panel1.Controls.Add(Me.txtOPNh)
        Me.Panel1.Controls.Add(Me.txtOPNm)
        Me.Panel1.Controls.Add(Me.txtART)
        Me.Panel1.Controls.Add(Me.lblVER)
        Me.Panel1.Controls.Add(Me.lblCID)
        Me.Panel1.Controls.Add(Me.lblPID)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Button2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'cboOverwriteMode
        '
        Me.cboOverwriteMode.FormattingEnabled = True
        Me.cboOverwriteMode.Items.AddRange(New Object() {resources.GetString("cboOverwriteMode.Items"), resources.GetString("cboOverwriteMode.Items1")})
        resources.ApplyResources(Me.cboOverwriteMode, "cboOverwriteMode")
        Me.cboOverwriteMode.Name = "cboOverwriteMode"
        '
        'cboOperateMode
        '
        Me.cboOperateMode.FormattingEnabled = True
        Me.cboOperateMode.Items.AddRange(New Object() {resources.GetString("cboOperateMode.Items"), resources.GetString("cboOperateMode.Items1")})
        resources.ApplyResources(Me.cboOperateMode, "cboOperateMode")
        Me.cboOperateMode.Name = "cboOperateMode"
        '
        'cboBUF
        '
        resources.ApplyResources(Me.cboBUF, "cboBUF")
        Me.cboBUF.FormattingEnabled = True
        Me.cboBUF.Items.AddRange(New Object() {resources.GetString("cboBUF.Items"), resources.GetString("cboBUF.Items1"), resources.GetString("cboBUF.Items2"), resources.GetString("cboBUF.Items3"), resources.GetString("cboBUF.Items4"), resources.GetString("cboBUF.Items5"), resources.GetString("cboBUF.Items6"), resources.GetString("cboBUF.Items7"), resources.GetString("cboBUF.Items8"), resources.GetString("cboBUF.Items9"), resources.GetString("cboBUF.Items10"), resources.GetString("cboBUF.Items11"), resources.GetString("cboBUF.Items12"), resources.GetString("cboBUF.Items13"), resources.GetString("cboBUF.Items14"), resources.GetString("cboBUF.Items15"), resources.GetString("cboBUF.Items16"), resources.GetString("cboBUF.Items17"), resources.GetString("cboBUF.Items18"), resources.GetString("cboBUF.Items19"), resources.GetString("cboBUF.Items20"), resources.GetString("cboBUF.Items21"), resources.GetString("cboBUF.Items22"), resources.GetString("cboBUF.Items23"), resources.GetString("cboBUF.Items24"), resources.GetString("cboBUF.Items25"), resources.GetString("cboBUF.Items26"), resources.GetString("cboBUF.Items27"), resources.GetString("cboBUF.Items28"), resources.GetString("cboBUF.Items29"), resources.GetString("cboBUF.Items30")})
        Me.cboBUF.Name = "cboBUF"
        '
        'txtCLSh
        '
        resources.ApplyResources(Me.txtCLSh, "txtCLSh")
        Me.txtCLSh.Name = "txtCLSh"
        '
        'txtCLSm
        '
        resources.ApplyResources(Me.txtCLSm, "txtCLSm")
        Me.txtCLSm.Name = "txtCLSm"
        '
        'txtOPNh
        '
        resources.ApplyResources(Me.txtOPNh, "txtOPNh")
        Me.txtOPNh.Name = "txtOPNh"
        '
        'txtOPNm
        '
        resources.ApplyResources(Me.txtOPNm, "txtOPNm")
        Me.txtOPNm.Name = "txtOPNm"
        '
        'txtART
        '
        resources.ApplyResources(Me.txtART, "txtART")
        Me.txtART.Name = "txtART"
        '
        'lblVER
        '
        resources.ApplyResources(Me.lblVER, "lblVER")
        Me.lblVER.Name = "lblVER"
        '
        'lblCID
        '
        resources.ApplyResources(Me.lblCID, "lblCID")
        Me.lblCID.Name = "lblCID"
        '
        'lblPID
        '
        resources.ApplyResources(Me.lblPID, "lblPID")
        Me.lblPID.Name = "lblPID"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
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
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'frm_PTRSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_PTRSetup"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents usb As UsbLibrary.UsbHidPort
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboOverwriteMode As System.Windows.Forms.ComboBox
    Friend WithEvents cboOperateMode As System.Windows.Forms.ComboBox
    Friend WithEvents cboBUF As System.Windows.Forms.ComboBox
    Friend WithEvents txtCLSh As System.Windows.Forms.TextBox
    Friend WithEvents txtCLSm As System.Windows.Forms.TextBox
    Friend WithEvents txtOPNh As System.Windows.Forms.TextBox
    Friend WithEvents txtOPNm As System.Windows.Forms.TextBox
    Friend WithEvents txtART As System.Windows.Forms.TextBox
    Friend WithEvents lblVER As System.Windows.Forms.Label
    Friend WithEvents lblCID As System.Windows.Forms.Label
    Friend WithEvents lblPID As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
