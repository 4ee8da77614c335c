' Declares the main form's instance state as fields: flags, map center and selection coordinates,
' undo and redo buffers, off-screen bitmaps and cached data tables, along with its constructor and
' disposal. Each field gets its value from its initializer when the form is constructed, before
' InitializeComponent runs. Initializers run in declaration order, so later fields can build on
' earlier ones, as the map center does from its defaults and the bitmaps do from the map size.
Imports ZzzzRangeBar
Imports System.Data
Imports System.Data.Common
Imports TabControlEX
Imports System.ComponentModel
Imports System.Web.HttpUtility
Imports System.IO.Compression
Imports System.Data.SQLite
Imports System.Drawing
Imports System.Math
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports System.Drawing.Font
Imports UsbLibrary
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    '為 Windows Form 設計工具的必要項

    Dim RegPath As String = Application.StartupPath & "\GARVOVIA.ini"
    Dim CheckPPC As Boolean = True
    Dim networkOK As Boolean = True
    ''' <summary>
    ''' SortbyName and SortbyTime act as the two sort codes, 1 and 2. SortFile starts as 1 because
    ''' its initializer reads SortbyName, which is declared just above it.
    ''' </summary>
    Dim SortbyName As Integer = 1
    Dim SortbyTime As Integer = 2
    Dim SortFile As Integer = SortbyName
    Dim mapHold As Boolean = False
    Dim InitFile As Boolean = True
    Dim InitGPS As Boolean = True
    Dim InitTheme As Boolean = True
    Dim InitMap As Boolean = True
    Dim Paused As Boolean = False
    Dim License As String = "LA"
    Dim isDrag As Boolean = False
    Dim DisplayMode As Integer = 0

    ''' <summary>
    ''' These selection strings start as empty strings rather than Nothing, so comparisons and
    ''' concatenation on them work before anything is selected.
    ''' </summary>
    Public TreeviewSelect As String = ""
    Public TreeviewSelectName As String = ""
    Public TreeviewSelectText As String = ""
    Dim MaxTrack As Integer = 1

    Public First_DIR As Boolean = True
    Public First_PROJ As Boolean = True
    Public First_GPS As Boolean = True
    Dim MapPanel As Boolean = False
    Dim FilePanel As Boolean = False


    Dim MapPanel0 As Boolean = False




    Dim EnterKeyword As Boolean = False
    Dim StopList As Boolean = False

    Dim rec_data As String = ""
    Dim mapinit As Boolean = False
    Dim googleinit As Boolean = False
    Dim UpdateMarkLocate As Boolean = False

    Public RunImportPPC As Boolean = False
    Public RunImportPTR As Boolean = False
    Dim GPSSearch As Boolean = False

    Dim p_MouseIsDown As Boolean = False
    Dim m_MouseIsDown As Boolean = False
    Dim m_MouseIsDrag As Boolean = False
    Dim GARVOVIAMap As Boolean = True
    Dim fromProj As Boolean = False
    Dim fromSearch As Boolean = False
    Dim focusProjID As String = ""
    Dim ShowFile As Boolean = False
    Dim ShowTrack As Boolean = False
    Dim FileCount As Integer = 0
    Dim PointCount As Integer = 0
    Dim SelectedCount As Integer = 0
    Dim SelectedFile As Integer = 0
    Dim TaiwanX As Double = 121.1736576
    Dim TaiwanY As Double = 24.0862592
    ''' <summary>
    ''' The map center is chained through initializers: TaiwanX/Y feed DefaultX/Y, which feed
    ''' CenterX/Y and OldCenterX/Y. Moving a line above the one it reads would make it start at 0.0
    ''' instead of 121.1736576 or 24.0862592.
    ''' </summary>
    Dim DefaultX As Double = TaiwanX
    Dim DefaultY As Double = TaiwanY
    Dim CenterX As Double = DefaultX
    Dim CenterY As Double = DefaultY
    Dim SearchX As Double = 200.0
    Dim SearchY As Double = 100.0
    Dim OldCenterX As Double = DefaultX
    Dim OldCenterY As Double = DefaultY
    Dim MapLayer As Integer = 1
    ''' <summary>
    ''' MapWidth and MapHeight start at 1 rather than 0 because the Bitmap fields below are sized
    ''' from them, and the Bitmap constructor throws ArgumentException for a zero width or height.
    ''' </summary>
    Dim MapWidth As Integer = 1
    Dim MapHeight As Integer = 1
    Dim PIC_Size As Integer = 13
    Dim IfDrawLine As Boolean = False
    Dim IfOnPIC As Boolean = False
    Public MapMode As String = "Pan"
    Dim SelectPIC As Boolean = False
    Dim WidthChanging As Boolean = False

    Dim SelectMaxX As Integer = 0
    Dim SelectMaxY As Integer = 0
    Dim SelectMinX As Integer = 0
    Dim SelectMinY As Integer = 0


    Dim oldx As Integer = 0
    Dim oldy As Integer = 0
    Dim oldex As Integer = 0
    Dim oldey As Integer = 0
    Dim SelectX As Integer = 0
    Dim SelectY As Integer = 0
    Dim SelectWidth As Integer = 0
    Dim SelectHeight As Integer = 0
    ''' <summary>
    ''' Undo and Redo are one-element string arrays (upper bound 0), and UndoIndex and UndoSize both
    ''' start at zero.
    ''' </summary>
    Dim Undo(0) As String
    Dim Redo(0) As String
    Dim UndoIndex As Integer = 0
    Dim UndoSize As Integer = 0
    Public RunIndex As Integer = 0
    Dim InfoShowTime As String = ""

    Dim ChangingPage As Boolean = False
    Dim PageChanged As Boolean = False
    Dim DrawPointSQL As String = ""
    Public drawTrack As Boolean = True
    Dim ZoomToLayer As Boolean = True
    Dim locate As Boolean = False
    Dim IfProcessing As Boolean = False
    ''' <summary>
    ''' All three bitmaps start at 1 by 1 pixels, taken from the MapWidth and MapHeight values at
    ''' construction time. Later changes to those sizes do not resize these bitmaps.
    ''' </summary>
    Dim bmp As New Bitmap(MapWidth, MapHeight)
    Dim bmp2 As New Bitmap(MapWidth, MapHeight)
    Dim bmp3 As New Bitmap(MapWidth, MapHeight)
    Dim dataMode As String = ""
    Dim leftPanelWidth0 As Integer = 265
    Dim leftPanelWidth1 As Integer = 265
    Dim leftPanelWidth2 As Integer = 320
    Dim leftPanelWidth3 As Integer = 300
    Dim upperPanelHeight0 As Integer = 250
    Dim upperPanelHeight1 As Integer = 250
    Dim upperPanelHeight2 As Integer = 250
    Dim upperPanelHeight3 As Integer = 250
    Dim mainWidth As Integer = 800
    Dim mainHeight As Integer = 600
    Dim APStartX As Integer = 10
    Dim APStartY As Integer = 10
    Public fileSelectStr As String = ""
    Public fullFileSelectStr As String = ""
    Dim MapComp As String = "map"
    Dim ListGPSHisQuery As String = ""
    Public GPSHistoryChoice As Integer = 0
    Public getXYResult As Boolean = True
    Public filePath As String = ""
    Dim totalALLFileSize As Long = 0
    Dim totalALLTransFileSize As Long = 0

    Dim EditMode As Integer = 1
    ''' <summary>
    ''' New Date gives the default value, Date.MinValue, so these times hold no real selection until
    ''' they are assigned.
    ''' </summary>
    Dim LastSelectTime As New Date
    Dim NextSelectTime As New Date

    Dim PicEditStart As New PictureBox
    Dim PicEditEnd As New PictureBox

    Dim PicEditStartTime As New Date
    Dim PicEditEndTime As New Date


    Dim ClickSelectNext As Boolean = False
    Dim IfEdit As Boolean = False
    Dim PicDelAllUndo As String = ""
    Dim TimeBarPictureBoxLeft As Double = 124

    Dim OwnerID As String = ""
    Dim SharedDIR As Boolean = False

    Dim UndoString As String = ""

    Public UseVideoTimer As Boolean = False

    Dim OldLabel As String = ""

    ''' <summary>
    ''' LastTick is captured once, when the form is constructed, not when it is shown.
    ''' </summary>
    Dim LastTick As DateTime = Now() ' Now
    Dim TrackSpeedValue As Integer = 0
    Dim RunMode As String = "Point"
    Dim RunTimerInteral As Integer = 1024
    ''' <summary>
    ''' The resource image is loaded once per form instance by this initializer.
    ''' </summary>
    Dim pushImage As System.Drawing.Image = My.Resources.m_Posit

    Dim SelectPICbyTime As Boolean = False

    Public OpenFileName As String = ""
    Dim VideoDuration As Double = 0.0
    Dim ShowPICTimer As Integer = 1
    Dim mapInitResize As Boolean = False
    Public PIC_Index As Integer = 0
    ''' <summary>
    ''' A declared upper bound of 20 gives 21 slots, indexed 0 to 20, and each slot is Nothing until
    ''' a table is assigned.
    ''' </summary>
    Dim simplifyLayertemp(20) As DataTable
    Public timerInterval As Long = 0
    Dim PanelChanged As Boolean = True
    Dim GPSDataDrag As Boolean = False
    Dim PicTopic As PictureBox = New PictureBox()
    Dim blnSearchByRange As Boolean = False
    Dim secondDown As Boolean = False
    Dim fromFileList As Boolean = False
    ''' <summary>
    ''' Like simplifyLayertemp, this array has 21 slots, indexed 0 to 20, and each starts as
    ''' Nothing.
    ''' </summary>
    Dim simplifyGPSDataLayer(20) As DataTable
    Dim Gkey As String = "YOUR_GOOGLE_MAPS_API_KEY"
    Dim isRightKeyDown As Boolean = False
    Dim DecodeStr As String = "En"
    Dim xp As Integer = 0
    Dim yp As Integer = 0
    Dim KeepWorking As Boolean = False
    Dim Proceed As Boolean = False
    Dim Ctr_refresh As Integer = 0

    ''' <summary>
    ''' In VB the field initializers above run before this constructor body, so every field already
    ''' holds its starting value when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so components is only dereferenced when it is not Nothing. The
        ' components container is disposed only on an explicit Dispose call, not during
        ' finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose is always called, whether disposing is True or False, so the form's own
        ' resources are released either way.
        MyBase.Dispose(disposing)
    End Sub

End Class
