' Declares a Windows Forms form class marked as designer generated: the controls it hosts and the
' form-level state it keeps. The controls are picture boxes, labels, three radio buttons, tool
' strip buttons and menu items, two timers, a status strip and an embedded web browser. The state
' is data tables, DataRow arrays, DateTime values, Boolean flags and integer positions, and each
' field starts at its type's default: zero, False, DateTime.MinValue or Nothing. Partial lets the
' class span several declarations that share one set of fields.
Imports System.Resources

Imports System.Drawing

Imports System.Drawing.Imaging
Imports System.Threading

Imports System.Data
Imports System.Data.SqlClient

Imports System.Runtime.InteropServices

Imports System.Data.OleDb
Imports System.ComponentModel

Imports System.Globalization.CultureInfo
Imports System.Windows.Threading
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Math
Imports System.Web
Imports System.Data.Sql
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents makes methods with Handles clauses on these controls receive their events once
    ''' the field is assigned, and detaches those handlers from the old object when the field is
    ''' reassigned.
    ''' </summary>
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents panelNormal As System.Windows.Forms.Panel
    ''' <summary>
    ''' Visual Basic does not group these three radio buttons, so picking one clears the others only
    ''' if they share a parent container.
    ''' </summary>
    Friend WithEvents InfoSize4x As System.Windows.Forms.RadioButton
    Friend WithEvents InfoSize2x As System.Windows.Forms.RadioButton
    Friend WithEvents InfoSize1x As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents btn_undo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_redo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_restore As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDrawLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Windows Forms timers, this one and checkNetworkTimer, raise Tick on the UI thread, so their
    ''' handlers can touch the form's controls directly without Invoke.
    ''' </summary>
    Friend WithEvents TimerMapInit As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents statusTxt As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The WebBrowser control must be created and used on an STA thread, which the Windows Forms UI
    ''' thread is.
    ''' </summary>
    Friend WithEvents WebGoogleMap As System.Windows.Forms.WebBrowser
    Friend WithEvents btnChangeMapComp As System.Windows.Forms.Button
    Friend WithEvents checkNetworkTimer As System.Windows.Forms.Timer
    Friend WithEvents chkShowPicTimeLimit As System.Windows.Forms.CheckBox
    Friend WithEvents InfoHeader As System.Windows.Forms.Panel
    Friend WithEvents btn_selectnext As System.Windows.Forms.Button
    Friend WithEvents PicUnavailable As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Friend menu items can be reached and toggled by any code in the same assembly, not only by
    ''' this form.
    ''' </summary>
    Friend WithEvents tsFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ImportFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ExportFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_DelFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_ImportGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ExportGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_DelGPSData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_UploadToPLRS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ImportFromPLRS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_FileShare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnLogout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_End As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_ShowFileType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_AllFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_GPSFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_NoGPSFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_GPSFileModify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_TimeFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_NoTimeFile As System.Windows.Forms.ToolStripMenuItem


    ''' <summary>
    ''' Fields declared with Dim at class level are Private, and these integers start at zero.
    ''' </summary>
    Dim InfoX As Integer
    Dim InfoY As Integer

    ''' <summary>
    ''' This DataTable is Nothing until assigned, so reading its rows before then throws
    ''' NullReferenceException.
    ''' </summary>
    Dim DT As DataTable
    ''' <summary>
    ''' As a Public array field, any caller holding the form can read or replace these rows, and the
    ''' array is Nothing until assigned.
    ''' </summary>
    Public RunPOI() As DataRow

    Dim GX, GY As Integer

    Private FormActivate As Boolean

    ''' <summary>
    ''' Unlike DT and DT_Show, this table is Public, so other classes can read or swap it.
    ''' </summary>
    Public DTInfo As DataTable

    Private DT_Show As DataTable

    Dim origGPSTimeQuery As String

    ''' <summary>
    ''' Declared as Double, so fractional hour values such as 5.5 are kept without rounding.
    ''' </summary>
    Dim origTimeZoneHour As Double


    Dim formWidth As Integer
    Dim formHeight As Integer


    Private PICSelect As Integer
    ''' <summary>
    ''' DateTime fields default to DateTime.MinValue, not Nothing, so an unset value compares as
    ''' earlier than any real time.
    ''' </summary>
    Private PICSelectStartTime As DateTime
    Private PICSelectCenterTime As DateTime
    Private PICSelectEndTime As DateTime

    ''' <summary>
    ''' These flags start False and stay so until set.
    ''' </summary>
    Dim IfPICStartMove As Boolean
    Dim IfPICCenterMove As Boolean
    Dim IfPICEndMove As Boolean

    Private OldPICSelectStartLeft As Integer
    Private OldPICSelectStartTop As Integer
    Private OldPICSelectCenterLeft As Integer
    Private OldPICSelectCenterTop As Integer

    Private OldPICSelectEndLeft As Integer
    Private OldPICSelectEndTop As Integer

    ''' <summary>
    ''' Date is the Visual Basic alias of DateTime, and this array is Nothing until it is assigned
    ''' or ReDim sizes it.
    ''' </summary>
    Private PICTimeArray() As Date


    Dim RangeBar1Start As DateTime
    Dim RangeBar1End As DateTime
    Dim SGPSTimeThisSection As DateTime
    Dim EGPSTimeThisSection As DateTime

    Dim GPSID As String


    Dim DT_PicDel As DataTable

    Dim timeForTimeBar As DateTime
    ''' <summary>
    ''' Public like RunPOI, and likewise Nothing until assigned.
    ''' </summary>
    Public flagDR() As DataRow

    ''' <summary>
    ''' Int32 is the same type as the Integer used for InfoX and InfoY, and both fields start at
    ''' zero.
    ''' </summary>
    Dim openFileInfoX As Int32
    Dim openFileInfoY As Int32

    ''' <summary>
    ''' A Private row array, unlike RunPOI and flagDR, and Nothing until assigned.
    ''' </summary>
    Dim openFileInfoDR() As DataRow

End Class
