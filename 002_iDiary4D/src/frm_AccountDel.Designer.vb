<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_AccountDel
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_AccountDel))
    Me.Label1 = New System.Windows.Forms.Label
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.btnCancel = New System.Windows.Forms.Button
    Me.lblRight = New System.Windows.Forms.Label
    Me.ListBox2 = New System.Windows.Forms.ListBox
    Me.lblLeft = New System.Windows.Forms.Label
    Me.ListBox1 = New System.Windows.Forms.ListBox
    Me.btnOK = New System.Windows.Forms.Button
    Me.Panel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AccessibleDescription = Nothing
    Me.Label1.AccessibleName = Nothing
    resources.ApplyResources(Me.Label1, "Label1")
    Me.Label1.Font = Nothing
    Me.Label1.Name = "Label1"
    '
    'Panel1
    '
    Me.Panel1.AccessibleDescription = Nothing
    Me.Panel1.AccessibleName = Nothing
    resources.ApplyResources(Me.Panel1, "Panel1")
    Me.Panel1.BackgroundImage = Nothing
    Me.Panel1.Controls.Add(Me.Label2)
    Me.Panel1.Controls.Add(Me.Label4)
    Me.Panel1.Controls.Add(Me.btnCancel)
    Me.Panel1.Controls.Add(Me.lblRight)
    Me.Panel1.Controls.Add(Me.ListBox2)
    Me.Panel1.Controls.Add(Me.lblLeft)
    Me.Panel1.Controls.Add(Me.ListBox1)
    Me.Panel1.Controls.Add(Me.btnOK)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Font = Nothing
    Me.Panel1.Name = "Panel1"
    '
    'Label2
    '
    Me.Label2.AccessibleDescription = Nothing
    Me.Label2.AccessibleName = Nothing
    resources.ApplyResources(Me.Label2, "Label2")
    Me.Label2.Font = Nothing
    Me.Label2.Name = "Label2"
    '
    'Label4
    '
    Me.Label4.AccessibleDescription = Nothing
    Me.Label4.AccessibleName = Nothing
    resources.ApplyResources(Me.Label4, "Label4")
    Me.Label4.Font = Nothing
    Me.Label4.Name = "Label4"
    '
    'btnCancel
    '
    Me.btnCancel.AccessibleDescription = Nothing
    Me.btnCancel.AccessibleName = Nothing
    resources.ApplyResources(Me.btnCancel, "btnCancel")
    Me.btnCancel.BackgroundImage = Nothing
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'lblRight
    '
    Me.lblRight.AccessibleDescription = Nothing
    Me.lblRight.AccessibleName = Nothing
    resources.ApplyResources(Me.lblRight, "lblRight")
    Me.lblRight.Font = Nothing
    Me.lblRight.Name = "lblRight"
    '
    'ListBox2
    '
    Me.ListBox2.AccessibleDescription = Nothing
    Me.ListBox2.AccessibleName = Nothing
    resources.ApplyResources(Me.ListBox2, "ListBox2")
    Me.ListBox2.BackgroundImage = Nothing
    Me.ListBox2.Font = Nothing
    Me.ListBox2.FormattingEnabled = True
    Me.ListBox2.Name = "ListBox2"
    Me.ListBox2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
    '
    'lblLeft
    '
    Me.lblLeft.AccessibleDescription = Nothing
    Me.lblLeft.AccessibleName = Nothing
    resources.ApplyResources(Me.lblLeft, "lblLeft")
    Me.lblLeft.Font = Nothing
    Me.lblLeft.Name = "lblLeft"
    '
    'ListBox1
    '
    Me.ListBox1.AccessibleDescription = Nothing
    Me.ListBox1.AccessibleName = Nothing
    resources.ApplyResources(Me.ListBox1, "ListBox1")
    Me.ListBox1.BackgroundImage = Nothing
    Me.ListBox1.Font = Nothing
    Me.ListBox1.FormattingEnabled = True
    Me.ListBox1.Name = "ListBox1"
    Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
    '
    'btnOK
    '
    Me.btnOK.AccessibleDescription = Nothing
    Me.btnOK.AccessibleName = Nothing
    resources.ApplyResources(Me.btnOK, "btnOK")
    Me.btnOK.BackgroundImage = Nothing
    Me.btnOK.Name = "btnOK"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'frm_AccountDel
    '
    Me.AccessibleDescription = Nothing
    Me.AccessibleName = Nothing
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackgroundImage = Nothing
    Me.Controls.Add(Me.Panel1)
    Me.Font = Nothing
    Me.Name = "frm_AccountDel"
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents lblRight As System.Windows.Forms.Label
  Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
  Friend WithEvents lblLeft As System.Windows.Forms.Label
  Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
  Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
