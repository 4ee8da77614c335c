' Declares the main form's designer-linked menu items, check box, context menu and timers, plus
' form-level state: map and selection coordinates, replay speeds, time-zone values,
' photo-selection handles and times, and the data tables and row arrays for files, tracks, topics
' and query results. Until assigned, reference fields hold Nothing, numbers 0, Booleans False and
' Dates Date.MinValue.
Imports System.Web
Imports System.Drawing.Imaging
Imports System.Timers
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any handler declared with Handles on these fields follow whatever object is
    ''' assigned; replacing the object moves those handlers to the new one.
    ''' </summary>
    Friend WithEvents ts_Map_OSM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_Map_Google As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_Units As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_SI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_USCS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_CheckUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_UpdateNotice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkAVLimit As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMenuStripTrack As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents T_del_Topic As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Fully qualified because the System.Timers and System.Threading imports would otherwise make
    ''' Timer ambiguous; a Windows Forms timer raises Tick on the UI thread.
    ''' </summary>
    Friend WithEvents TimerListFile As System.Windows.Forms.Timer
    Friend WithEvents TimerProjClick As System.Windows.Forms.Timer
    Friend WithEvents Timer_GetGKey As System.Windows.Forms.Timer

    ''' <summary>
    ''' Win32 call that stops redrawing the window whose handle is passed; IntPtr.Zero unlocks it,
    ''' and only one window can be locked at a time.
    ''' </summary>
    Private Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As IntPtr) As Integer
    Dim timerFolderPath As String
    Dim routeDistance As Double
    Dim avgPointSpan As Double
    Dim totalHour As Double

    Dim startX As Double
    Dim startY As Double
    Dim endX As Double
    Dim endY As Double
    Dim TimerMapUpdateCount As Integer

    Dim GX_Previous As Integer
    Dim GY_Previous As Integer

    ''' <summary>
    ''' One As clause covers every name in the list, so all three are String; the same holds for the
    ''' other multi-name declarations here.
    ''' </summary>
    Dim sql1, sql2, sql3 As String

    Public TreeviewSelectNode As TreeNode

    Dim currentFileName As String
    Dim GPSTimeLimitStr As String

    Dim RITIMap As Boolean '右邊POI編輯用地圖有無按過秀全幅
    Dim LastFileName As String
    Dim LastSelectedFile As String

    Dim StartLayer As Integer

    ''' <summary>
    ''' Declared without a size, this array stays Nothing until assigned, so reading Length or an
    ''' element first throws NullReferenceException.
    ''' </summary>
    Public RunPOI() As DataRow
    Dim GX, GY As Integer
    Dim RunSpeed As Integer
    Dim ReplaySpeed As Integer

    Dim FormActivate As Boolean

    Public activetab As String

    Public TimeZoneHourForGpsTrack As Double
    Dim formWidth As Integer
    Dim formHeight As Integer
    Public SelectedGPSHistory As DataTable
    Public SelectedGPSHistoryType As Integer
    Public FileTimeForGetGPSHistory As Date

    Public TimeZoneForFile As Double
    Public TimeZoneNameForFile, TZstdNameForFile As String

    ''' <summary>
    ''' These match the Win32 constants of the same names: a progress routine returning 1 cancels a
    ''' copy, and flag 1 makes a copy fail when the target exists.
    ''' </summary>
    Const PROGRESS_CANCEL = 1
    Const COPY_FILE_FAIL_IF_EXISTS = &H1

    Dim OldPICSelectStartLeft As Integer
    Dim OldPICSelectStartTop As Integer
    Dim OldPICSelectCenterLeft As Integer
    Dim OldPICSelectCenterTop As Integer
    Dim OldPICSelectEndLeft As Integer
    Dim OldPICSelectEndTop As Integer
    Dim PICSelectStartTime, PICSelectCenterTime, PICSelectEndTime As Date
    Dim IfPICStartMove, IfPICCenterMove, IfPICEndMove As Boolean

    'edit pic info
    Dim DT_Show As DataTable
    Dim SGPSTimeThisSection, EGPSTimeThisSection As Date
    Dim GPSID As String 'GPS_Oid
    Dim PICTimeArray() As Date

    Dim DT_PicDel As DataTable
    Dim timeForTimeBar As Date

    Dim openFileInfoX As Integer
    Dim openFileInfoY As Integer
    Dim openFileInfoDR() As DataRow

    Public flagDR() As DataRow
    Public diySelectDR() As DataRow
    Dim PICSelect As Integer
    Public DTInfo As DataTable

    Dim DTFile As DataTable
    Dim DTFiletemp As DataTable
    Dim dtTrack As DataTable
    Dim dtTracktemp As DataTable
    Dim dtWindow As DataTable
    Dim dtTimeLimit As DataTable
    Dim RangeBar1Start As Date
    Dim RangeBar1End As Date

    Dim GPSDataDragItem() As Windows.Forms.TreeNode
    Dim projToolTip() As String
    Dim projToolTipImg() As System.Drawing.Image
    Dim projToolTipImgURL() As String
    Dim DTTopic As DataTable
    Dim DTGPSData As DataTable
    Dim DTDir As DataTable

    Dim searchCenterX As Double
    Dim searchCenterY As Double
    Dim searchRange As Long

    Dim dtMyFile As DataTable
    Dim dtMyGPS As DataTable
    Dim dtQueryFile As DataTable
    Dim dtQueryGPS As DataTable

    Dim Overload As Boolean

End Class
