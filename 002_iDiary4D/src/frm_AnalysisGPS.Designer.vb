<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_AnalysisGPS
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
    '請勿使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_AnalysisGPS))
        Me.LV = New System.Windows.Forms.ListView()
        Me.GPS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Start = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.EndTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GotGPS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ValidRate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.InvalidRate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ValidPointCnt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.InvalidPointCnt1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.InvalidPointCnt2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AddPointCnt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FileCnt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btn_close = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LV
        '
        Me.LV.AccessibleDescription = Nothing
        Me.LV.AccessibleName = Nothing
        resources.ApplyResources(Me.LV, "LV")
        Me.LV.BackgroundImage = Nothing
        Me.LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.GPS, Me.Start, Me.EndTime, Me.GotGPS, Me.ValidRate, Me.InvalidRate, Me.ValidPointCnt, Me.InvalidPointCnt1, Me.InvalidPointCnt2, Me.AddPointCnt, Me.FileCnt})
        Me.LV.FullRowSelect = True
        Me.LV.GridLines = True
        Me.LV.MultiSelect = False
        Me.LV.Name = "LV"
        Me.LV.SmallImageList = Me.ImageList1
        Me.LV.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LV.TabStop = False
        Me.LV.UseCompatibleStateImageBehavior = False
        Me.LV.View = System.Windows.Forms.View.Details
        '
        'GPS
        '
        resources.ApplyResources(Me.GPS, "GPS")
        '
        'Start
        '
        resources.ApplyResources(Me.Start, "Start")
        '
        'EndTime
        '
        resources.ApplyResources(Me.EndTime, "EndTime")
        '
        'GotGPS
        '
        resources.ApplyResources(Me.GotGPS, "GotGPS")
        '
        'ValidRate
        '
        resources.ApplyResources(Me.ValidRate, "ValidRate")
        '
        'InvalidRate
        '
        resources.ApplyResources(Me.InvalidRate, "InvalidRate")
        '
        'ValidPointCnt
        '
        resources.ApplyResources(Me.ValidPointCnt, "ValidPointCnt")
        '
        'InvalidPointCnt1
        '
        resources.ApplyResources(Me.InvalidPointCnt1, "InvalidPointCnt1")
        '
        'InvalidPointCnt2
        '
        resources.ApplyResources(Me.InvalidPointCnt2, "InvalidPointCnt2")
        '
        'AddPointCnt
        '
        resources.ApplyResources(Me.AddPointCnt, "AddPointCnt")
        '
        'FileCnt
        '
        resources.ApplyResources(Me.FileCnt, "FileCnt")
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btn_close
        '
        Me.btn_close.AccessibleDescription = Nothing
        Me.btn_close.AccessibleName = Nothing
        resources.ApplyResources(Me.btn_close, "btn_close")
        Me.btn_close.BackgroundImage = Nothing
        Me.btn_close.Font = Nothing
        Me.btn_close.Name = "btn_close"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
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
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Nothing
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        '
        'frm_AnalysisGPS
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LV)
        Me.Font = Nothing
        Me.Name = "frm_AnalysisGPS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GPS As System.Windows.Forms.ColumnHeader
    Friend WithEvents Start As System.Windows.Forms.ColumnHeader
    Friend WithEvents EndTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents GotGPS As System.Windows.Forms.ColumnHeader
    Friend WithEvents ValidRate As System.Windows.Forms.ColumnHeader
    Friend WithEvents InvalidRate As System.Windows.Forms.ColumnHeader
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ValidPointCnt As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents InvalidPointCnt1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents InvalidPointCnt2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents AddPointCnt As System.Windows.Forms.ColumnHeader
    Friend WithEvents FileCnt As System.Windows.Forms.ColumnHeader
End Class
