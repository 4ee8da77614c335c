' Holds the constructor, disposal and per-instance state of a Windows Forms window for a GPS track
' map. The fields hold map centre and size, mouse and selection state, undo and redo buffers,
' playback timing and edit flags. All of them are set by field initializers, which run in
' declaration order before the constructor body calls InitializeComponent.
Imports System.Threading.Thread
Imports System.Drawing.Drawing2D
Imports System.Data.SQLite

Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run before any designer-created control on the form is touched.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form release its handle even if disposing the component
        ' container throws.
        Try
            ' Managed components are only disposed on an explicit Dispose call; when disposing is
            ' False the container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項

    Dim mapinit As Boolean = False
    Dim googleinit As Boolean = False
    Dim p_MouseIsDown As Boolean = False
    Dim m_MouseIsDown As Boolean = False '按下滑鼠為True
    Dim m_MouseIsDrag As Boolean = False '拖曳滑鼠為True
    ''' <summary>
    ''' The map centre starts from these fixed coordinates, and OldCenterX and OldCenterY start with
    ''' the same values.
    ''' </summary>
    Dim CenterX As Double = 121.1736576
    Dim CenterY As Double = 24.0862592     '地圖中心點座標
    Dim OldCenterX As Double = 121.1736576
    Dim OldCenterY As Double = 24.0862592  '滑鼠按下的中心點座標   
    Dim MapLayer As Integer = 1         '地圖圖層 放大/縮小/漫遊時變化
    ''' <summary>
    ''' Width and height start at 1 rather than 0 because bmp is built from them during field
    ''' initialization, and a Bitmap with a zero dimension throws an ArgumentException.
    ''' </summary>
    Dim MapWidth As Integer = 1         '地圖視窗寬度
    Dim MapHeight As Integer = 1        '地圖視窗長度 
    Dim PIC_Size As Integer = 13
    Dim IfDrawLine As Boolean = False
    Dim IfOnPIC As Boolean = False

    Public MapMode As String = "Pan"
    'map control

    'rectangle and point select----------------------------
    Dim SelectPIC As Boolean = False
    Dim SelectMaxX As Integer = 0
    Dim SelectMaxY As Integer = 0
    Dim SelectMinX As Integer = 0
    Dim SelectMinY As Integer = 0
    Dim no As Integer = 100
    Dim oldx As Integer = 0
    Dim oldy As Integer = 0
    '----------------------------------------------------
    Dim oldex As Integer = 0
    Dim oldey As Integer = 0
    Dim SelectX As Integer = 0
    Dim SelectY As Integer = 0
    Dim SelectWidth As Integer = 0
    Dim SelectHeight As Integer = 0
    '----------------------------------------------------
    'undo redo
    Dim Undo() As String = New [String](0) {}
    Dim Redo() As String = New [String](0) {}
    Dim UndoIndex As Integer = 0
    Dim UndoSize As Integer = 0
    '----------------------------------------------------
    'page navigate
    Public RunIndex As Integer = 0

    Dim InfoShowTime As String = ""
    '----------------------------------------------------
    Dim IfEdit As Boolean = False

    Dim DrawPointCount As Integer = 0
    Dim IfProcessing As Boolean = False
    Dim IfShowGPSunder4 As Boolean = True
    Dim BigSize As Boolean = False

    Dim ShowPICTimer As Integer = 0
    Public PIC_Index As Integer = 0
    Dim RunMode As String = "Point"
    Dim RunTimerInteral As Integer = 50
    Dim DrawPointDone As Boolean = False

    ''' <summary>
    ''' This creates a 1 by 1 bitmap, since MapWidth and MapHeight hold 1 at this point; changing
    ''' those fields later does not resize it.
    ''' </summary>
    Dim bmp As New Bitmap(MapWidth, MapHeight)
    'pic layer click
    Dim locate As Boolean = False
    '------------------------------------------------------
    Dim InfoHeaderDown As Boolean = False

    Dim MapComp As String = "map"

    Dim origGPSQueryStr As String = ""
    ''' <summary>
    ''' New DateTime equals DateTime.MinValue, so both times start at that value.
    ''' </summary>
    Dim LastSelectTime As DateTime = New DateTime
    Dim NextSelectTime As DateTime = New DateTime
    Dim ClickSelectNext As Boolean = False

    Dim Showing As Boolean = False 'already exe next()
    Dim TimeBarPictureBoxLeft As Double = 120


    Dim UndoString As String = ""

    Dim EditMode As Integer = 1

    Dim SelectPICbyTime As Boolean = False
    ''' <summary>
    ''' These PictureBox objects belong to each form instance but are not added to any control
    ''' collection here.
    ''' </summary>
    Dim PicEditStart As New PictureBox()
    Dim PicEditEnd As New PictureBox()
    Dim PicEditStartTime As DateTime = New DateTime()
    Dim PicEditEndTime As DateTime = New DateTime()
    Dim IfShowOtherFile As Boolean = False

    Dim RunTimeBar As Integer = 1
    Dim PointAddUndo() As String = New [String](0) {}
    Dim PointAddRedo() As String = New [String](0) {}

    Dim GPSAnalysisID As Integer = 0
    Dim PicDelAllUndo As String = ""

    Dim mapInitResize As Boolean = False
    Dim UseVideoTimer As Boolean = False
    Dim TrackSpeedValue As Integer = 0


    Public OpenFileName As String = ""
    Public timerInterval As Long = 0
    Dim VideoDuration As Double = 0

    Dim pushImage As Image = My.Resources.m_Posit

End Class
