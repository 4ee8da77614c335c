' Declares the designer half of a Windows Forms window: its toolbar buttons, timers, date-part
' spinners, labels and map buttons, plus the per-window state fields. The constructor builds the
' controls, and Dispose releases the component container before the base form cleans up. Field
' initializers run in declaration order before the constructor body, so values computed from
' earlier fields see those fields' starting values. The three Shared arrays are the only state
' that outlives one window and is seen by every instance.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs when disposing the component container
        ' throws, so the form's own handle and resources are always released.
        Try
            ' disposing is False on the finalizer path, where other managed objects must not be
            ' touched. components stays Nothing when no designer component needed a container, so
            ' the check avoids a null call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls with Handles clauses. Replacing one
    ''' of these fields at run time moves those handlers to the new object.
    ''' </summary>
    Private WithEvents btnSingle As System.Windows.Forms.ToolStripButton
    Private WithEvents btnALL As System.Windows.Forms.ToolStripButton
    Private WithEvents TimerMapInit As System.Windows.Forms.Timer
    Private WithEvents checkNetworkTimer As System.Windows.Forms.Timer
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents txtSec As System.Windows.Forms.NumericUpDown
    Private WithEvents txtMin As System.Windows.Forms.NumericUpDown
    Private WithEvents txtHour As System.Windows.Forms.NumericUpDown
    Private WithEvents Label17 As System.Windows.Forms.Label
    Private WithEvents Label16 As System.Windows.Forms.Label
    Private WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents txtDay As System.Windows.Forms.NumericUpDown
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents txtYear As System.Windows.Forms.NumericUpDown
    Private WithEvents Label19 As System.Windows.Forms.Label
    Private WithEvents txtMonth As System.Windows.Forms.NumericUpDown
    Private WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents lblFixedTime As System.Windows.Forms.Label
    Private WithEvents mapResizeTimer As System.Windows.Forms.Timer
    Private WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Private WithEvents lblStartTime As System.Windows.Forms.Label
    Private WithEvents lblEndTime As System.Windows.Forms.Label
    Private WithEvents lblStartTime2 As System.Windows.Forms.Label
    Private WithEvents lblEndTime2 As System.Windows.Forms.Label
    Private WithEvents BtnSatMap As System.Windows.Forms.Button
    Private WithEvents BtnMap As System.Windows.Forms.Button
    Private WithEvents TimerMapUpdate As System.Windows.Forms.Timer
    Private WithEvents BtnReDraw As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the other controls, this one is Friend, so other code in the same assembly can reach
    ''' it directly.
    ''' </summary>
    Friend WithEvents BtnLang As System.Windows.Forms.Button

#Region "variable declaration"
    Dim networkOK As Boolean = True
    Dim DT1 As DataTable = New DataTable
    Dim DT2 As DataTable = New DataTable
    Dim DT3 As DataTable = New DataTable
    Dim dtFileList As DataTable = New DataTable
    Dim sql1 As String
    Dim sql2 As String
    Dim sql3 As String
    Dim FileTime As String
    Dim AdjustDo As Boolean = False

    Dim mapinit As Boolean = False
    Dim googleinit As Boolean = False
    Dim SpaceQuery As Boolean = False
    Dim publicScriptStrMap As String
    Dim publicScriptStrGoogleMap As String

    Dim mapInitResize As Boolean = False
    Dim FolderPath As String = Application.StartupPath & "\User\" & UserID & "\File\"
    ' The files' times before the last change, for btnUndo. Shared: an adjustment disposes the
    ' window, and the Undo comes in the next one.
    Shared FileNameList As String()
    ''' <summary>
    ''' These arrays stay Nothing until code assigns them. They are shared by every open instance of
    ''' the window.
    ''' </summary>
    Shared FilePathList As String()
    Shared FileTimeList As String()

    Dim starttime As String
    Dim endtime As String
    Dim tsTimeLimit As DateTime
    Dim teTimeLimit As DateTime

    Dim GPSStartTime As DateTime
    Dim GPSEndTime As DateTime

    Dim p_MouseIsDown As Boolean = False   'BAND
    Dim m_MouseIsDown As Boolean = False   'SELECT RANG
    Dim m_MouseIsDrag As Boolean = False   'SELECT RANG
    Dim CenterX As Double = 121.1736576
    Dim CenterY As Double = 24.0862592
    ''' <summary>
    ''' The old center starts equal to the current center, so the two match before any move.
    ''' </summary>
    Dim OldCenterX As Double = 121.1736576
    Dim OldCenterY As Double = 24.0862592
    Dim MapLayer As Integer = 1  '地圖比例1/?
    Dim MapWidth As Integer = 1
    Dim MapHeight As Integer = 1
    Dim PIC_Size As Integer = 13
    Dim IfDrawLine As Boolean = False
    Dim IfOnPIC As Boolean = False
    Dim MapMode As String = "Pan"
    Dim SelectPIC As Boolean = False
    Dim SelectMaxX As Integer = 0
    Dim SelectMaxY As Integer = 0
    Dim SelectMinX As Integer = 0
    Dim SelectMinY As Integer = 0
    Dim no As Integer = 100
    Dim oldx As Integer = 0
    Dim oldy As Integer = 0
    Dim oldex As Integer = 0
    Dim oldey As Integer = 0
    Dim SelectX As Integer = 0
    Dim SelectY As Integer = 0
    Dim SelectWidth As Integer = 0
    Dim SelectHeight As Integer = 0
    ''' <summary>
    ''' In VB, Undo(0) gives a one-element array whose only index is 0, not an empty array.
    ''' </summary>
    Dim Undo(0) As String
    Dim Redo(0) As String
    Dim UndoIndex As Integer = 0
    Dim UndoSize As Integer = 0
    Dim DT As DataTable
    Dim dtTrack As DataTable
    Dim dtTimeLimit As DataTable
    Dim RunPOI() As Data.DataRow
    Dim RunIndex As Integer = 0
    Dim GX As Integer
    Dim GY As Integer
    Dim InfoShowTime As String = ""
    Dim DrawPointSQL As String = ""
    Public myOwnSchedule As Boolean = True
    Dim ZoomToLayer As Boolean = False
    Dim FormActivate As Boolean
    Dim locate As Boolean = False
    Dim getWheel As Boolean = True
    Dim TimeZoneHourForGpsTrack As Double
    ''' <summary>
    ''' MapWidth and MapHeight are declared above these lines and initialize first, so both bitmaps
    ''' start at 1 by 1 pixels. A resize needs new Bitmap objects because a Bitmap's size cannot
    ''' change.
    ''' </summary>
    Dim bmp As New Bitmap(MapWidth, MapHeight)
    Dim bmp2 As New Bitmap(MapWidth, MapHeight)

    Dim TimerMapUpdateCount As Integer

    Dim IfProcessing As Boolean = False
    Dim DTInfo As DataTable

    Dim RunTimerInteral As Integer = 50
    Dim BigSize As Boolean = False

    Dim PIC_Index As Integer = 0
    Dim ShowPICTimer As Integer = 0

    Dim MapComp As String = "map"
    Dim origFileTime As New DateTimePicker
    Dim txtStr As String = "0"
    Dim timeStr As String = "0"
    Dim fileFixGPSQueryStr As String = ""

    Dim Showing As Boolean = False
    Dim formWidth As Integer
    Dim formHeight As Integer
    Dim ListGPSHisQuery As String
    Dim chk As Integer = 0
    ''' <summary>
    ''' This holds the time the window was constructed, not the time of any click, until code
    ''' assigns it.
    ''' </summary>
    Dim clicktime As DateTime = Now
    Dim clickfilename As String = ""
    Dim MapType_main As Integer
    Dim Startup As Boolean = True
    Dim DrawRoute As Boolean = False
#End Region

    ''' <summary>
    ''' InitializeComponent runs after all the field initializers above, so the controls are created
    ''' last.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
