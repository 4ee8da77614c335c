' Saves and restores the main window's layout and per-user preferences in an INI file.
' recordFormMainStyle writes size, position, window state, splitter sizes, the active tab, the map
' view and menu choices. getFormMainStyle reads most of them back at startup. getiniFile,
' getiniGPS and getinitheme each load one group of settings and clear its Init flag.
' recordFormMainStyle skips keys whose group has not been loaded, so stored values are not
' overwritten with unloaded defaults. chkTrackBarZoomValue keeps the zoom buttons in step with the
' zoom slider.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.IO.Ports
Imports ShellLib
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading.Thread

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "    ****** Form Style ******              "

    'window style

    'Tab selection

    Private Sub recordFormMainStyle()
        ' Holds the per-user INI path, built as StartupPath\User\<UserID>\plrs.ini, the same path
        ' getFormMainStyle reads from.
        Dim ConfigPath As String
        ' The state is taken before anything changes it, because the Else branch below forces the
        ' form to Normal.
        Dim savedWindowState As FormWindowState = Me.WindowState
        ' With no user there is no folder to write to, so nothing is saved.
        If UserID = "" Then
            Exit Sub
        End If
        ConfigPath = Application.StartupPath() & "\User\" & UserID & "\plrs.ini"

        'record the location of the form
        If Me.WindowState = FormWindowState.Normal Then
            'For windows view
            SetINIKey(UserID, "mainWidth", Me.Width, ConfigPath)
            SetINIKey(UserID, "mainHeight", Me.Height, ConfigPath)

            SetINIKey(UserID, "APStartX", Me.Location.X, ConfigPath)
            SetINIKey(UserID, "APStartY", Me.Location.Y, ConfigPath)
        Else
            ''For maximize view
            Me.WindowState = FormWindowState.Normal
            ' Restoring a maximized or minimized form to Normal first means the restored bounds
            ' are saved, not the full-screen or minimized ones.
            SetINIKey(UserID, "mainWidth", Me.Width, ConfigPath)
            SetINIKey(UserID, "mainHeight", Me.Height, ConfigPath)

            SetINIKey(UserID, "APStartX", Me.Location.X, ConfigPath)
            SetINIKey(UserID, "APStartY", Me.Location.Y, ConfigPath)
        End If


        ' Both branches above leave the form Normal, so the state taken before them is
        ' written.
        SetINIKey(UserID, "MainWindowState", savedWindowState, ConfigPath)
        ' Each of the four vertical and four horizontal splitter values is stored under its own
        ' key; getFormMainStyle reads these same keys back.
        SetINIKey(UserID, "VSplit0", leftPanelWidth0, ConfigPath)
        SetINIKey(UserID, "VSplit1", leftPanelWidth1, ConfigPath)
        SetINIKey(UserID, "VSplit2", leftPanelWidth2, ConfigPath)
        SetINIKey(UserID, "VSplit3", leftPanelWidth3, ConfigPath)

        SetINIKey(UserID, "HSplit0", upperPanelHeight0, ConfigPath)
        SetINIKey(UserID, "HSplit1", upperPanelHeight1, ConfigPath)
        SetINIKey(UserID, "HSplit2", upperPanelHeight2, ConfigPath)
        SetINIKey(UserID, "HSplit3", upperPanelHeight3, ConfigPath)

        ' The tab index is read back in getFormMainStyle and assigned to
        ' TabDataCtrl.SelectedIndex.
        SetINIKey(UserID, "activetab", TabDataCtrl.SelectedIndex, ConfigPath)
        SetINIKey(UserID, "CenterX", CenterX, ConfigPath)
        SetINIKey(UserID, "CenterY", CenterY, ConfigPath)

        SetINIKey(UserID, "MapWidth", PictureBox1.Width, ConfigPath)
        SetINIKey(UserID, "MapHeight", PictureBox1.Height, ConfigPath)

        ' InitTheme is cleared only by getinitheme, so the project sort order is written only
        ' after it has been loaded.
        If InitTheme = False Then
            SetINIKey(UserID, "activeProjOrder", tsProjOrder.SelectedIndex, ConfigPath)
        End If

        Call recordBrowseFileDir(focusDirID)
        ' On tab "2" the GPS focus value replaces focusTrack before it is passed to
        ' recordBrowseGPS.
        If activetab = "2" Then
            focusTrack = focusGPSID
        End If
        Call recordBrowseGPS(focusTrack)

        Call recordBrowseProj(focusProj)
        ' InitFile is cleared by getiniFile; before that, fileSelectStr has not been read from the
        ' file, so it is not written back.
        If InitFile = False Then
            SetINIKey(UserID, "FocusFiles", fileSelectStr, ConfigPath)
        End If

        SetINIKey(UserID, "layer", MapLayer, ConfigPath)

        ' The panel Tags hold the "True"/"False" strings that getiniGPS and getinitheme turn back
        ' into Visible with CBool.
        If InitGPS = False Then
            SetINIKey(UserID, "PanelGPS_Section_Visible", Me.PanelGPS_Section.Tag, ConfigPath)
            SetINIKey(UserID, "PanelGPS_Play_Visible", Me.PanelGPS_Play.Tag, ConfigPath)
            SetINIKey(UserID, "ToolStripGPS_Visible", Me.ToolStripGPS.Tag, ConfigPath)
            SetINIKey(UserID, "FilePanel", FilePanel, ConfigPath)
        End If

        If InitFile = False Then
            SetINIKey(UserID, "MapPanel", MapPanel, ConfigPath)
        End If

        If InitTheme = False Then
            SetINIKey(UserID, "MapPanel0", MapPanel0, ConfigPath)
        End If

        ' DisplayMode "0" means large icons and "1" means details, matching the test in
        ' getFormMainStyle.
        If btnImage.Checked = True Then
            SetINIKey(UserID, "DisplayMode", "0", ConfigPath)
        Else
            SetINIKey(UserID, "DisplayMode", "1", ConfigPath)
        End If


        ' OSM is written as "True" or "False"; the reader treats only the exact text "True" as
        ' OSM.
        If OSM = True Then
            SetINIKey(UserID, "OSM", "True", ConfigPath)
        Else
            SetINIKey(UserID, "OSM", "False", ConfigPath)
        End If

        If ts_UpdateNotice.Checked = False Then
            SetINIKey(UserID, "UpdateNotice", "no", ConfigPath)
        Else
            SetINIKey(UserID, "UpdateNotice", "yes", ConfigPath)
        End If

        If ts_AudioTimeEnd.Checked = True Then
            SetINIKey(UserID, "AVTime", "End", ConfigPath)
        Else
            SetINIKey(UserID, "AVTime", "Start", ConfigPath)
        End If
    End Sub


    Public Sub getiniFile()
        ' Each key is read twice: once to test for an empty value, then again to convert it. An
        ' empty value leaves the current field unchanged.
        If GetINIKey(UserID, "MapPanel", "", PLRSPath) <> "" Then
            MapPanel = CBool(GetINIKey(UserID, "MapPanel", "", PLRSPath))
        End If
        fileSelectStr = GetINIKey(UserID, "FocusFiles", "", PLRSPath)

        'Focus DIR
        If GetINIKey(UserID, "focusDIRValue", "", PLRSPath) <> "" Then
            ' Unlike MapPanel, a missing key resets the focus directory to an empty string instead
            ' of keeping the old value.
            focusDirID = GetINIKey(UserID, "focusDIRValue", "", PLRSPath)
        Else
            focusDirID = ""
        End If

        ' Clearing InitFile allows recordFormMainStyle to write FocusFiles and MapPanel from now
        ' on.
        InitFile = False
    End Sub

    Public Sub getiniGPS()
        If GetINIKey(UserID, "FilePanel", "", PLRSPath) <> "" Then
            FilePanel = CBool(GetINIKey(UserID, "FilePanel", "", PLRSPath))
        End If

        ' Panel visibility is applied only while InitMap is True. getinitheme has the same block,
        ' so whichever of the two runs first applies it and clears the flag.
        If InitMap = True Then
            If GetINIKey(UserID, "PanelGPS_Section_Visible", "", PLRSPath) <> "" Then
                PanelGPS_Section.Tag = GetINIKey(UserID, "PanelGPS_Section_Visible", "", PLRSPath)
                ' CBool accepts "True"/"False", the strings recordFormMainStyle writes from these
                ' Tags.
                PanelGPS_Section.Visible = CBool(PanelGPS_Section.Tag)
            End If

            'GPS Player 
            If GetINIKey(UserID, "PanelGPS_Play_Visible", "", PLRSPath) <> "" Then
                PanelGPS_Play.Tag = GetINIKey(UserID, "PanelGPS_Play_Visible", "", PLRSPath)
                PanelGPS_Play.Visible = CBool(PanelGPS_Play.Tag)
            End If

            If GetINIKey(UserID, "ToolStripGPS_Visible", "", PLRSPath) <> "" Then
                ToolStripGPS.Tag = GetINIKey(UserID, "ToolStripGPS_Visible", "", PLRSPath)
                ToolStripGPS.Visible = CBool(ToolStripGPS.Tag)
            End If
            InitMap = False
        End If

        If GetINIKey(UserID, "focusGPSValue", "", PLRSPath) <> "" Then
            focusTrack = GetINIKey(UserID, "focusGPSValue", "", PLRSPath)
        Else
            focusTrack = ""
        End If

        ' Clearing InitGPS lets recordFormMainStyle save the GPS panel Tags and FilePanel.
        InitGPS = False
    End Sub

    Public Sub getinitheme()
        If GetINIKey(UserID, "MapPanel0", "", PLRSPath) <> "" Then
            MapPanel0 = CBool(GetINIKey(UserID, "MapPanel0", "", PLRSPath))
        End If

        'Focus Project
        If GetINIKey(UserID, "focusProjValue", "", PLRSPath) <> "" Then
            focusProj = GetINIKey(UserID, "focusProjValue", "", PLRSPath)
        Else
            focusProj = ""
        End If

        'project sort by 
        If GetINIKey(UserID, "activeProjOrder", "", PLRSPath) <> "" Then
            ' The stored text is converted implicitly to the index; a value outside the list's
            ' range would fail here.
            tsProjOrder.SelectedIndex = GetINIKey(UserID, "activeProjOrder", "", PLRSPath)
        End If

        If InitMap = True Then
            If GetINIKey(UserID, "PanelGPS_Section_Visible", "", PLRSPath) <> "" Then
                PanelGPS_Section.Tag = GetINIKey(UserID, "PanelGPS_Section_Visible", "", PLRSPath)
                PanelGPS_Section.Visible = CBool(PanelGPS_Section.Tag)
            End If

            'GPS Player 
            If GetINIKey(UserID, "PanelGPS_Play_Visible", "", PLRSPath) <> "" Then
                PanelGPS_Play.Tag = GetINIKey(UserID, "PanelGPS_Play_Visible", "", PLRSPath)
                PanelGPS_Play.Visible = CBool(PanelGPS_Play.Tag)
            End If

            If GetINIKey(UserID, "ToolStripGPS_Visible", "", PLRSPath) <> "" Then
                ToolStripGPS.Tag = GetINIKey(UserID, "ToolStripGPS_Visible", "", PLRSPath)
                ToolStripGPS.Visible = CBool(ToolStripGPS.Tag)
            End If
            InitMap = False
        End If
        ' Clearing InitTheme lets recordFormMainStyle save activeProjOrder and MapPanel0.
        InitTheme = False
    End Sub

    ''' <summary>
    ''' Initial the style of form main; the setting file is ./user/"PLRSID"/plrs.ini
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub getFormMainStyle()
        Dim intWindowState As Integer
        Dim ConfigPath As String
        Dim DisplayMode As String

        ' Without a user ID no INI path can be built, so the form keeps its designer layout.
        If UserID = "" Then
            Exit Sub
        End If

        ConfigPath = Application.StartupPath() & "\User\" & UserID & "\plrs.ini"

        'Select tab
        activetab = GetINIKey(UserID, "activetab", "", ConfigPath)
        If activetab <> "" Then
            ' With no stored tab, tab 2 is chosen, and activetab is set to "2" to match so later
            ' checks of activetab agree.
            TabDataCtrl.SelectedIndex = activetab
        Else
            TabDataCtrl.SelectedIndex = 2
            activetab = "2"
        End If


        ' 0, 1 and 2 are the numeric FormWindowState values Normal, Minimized and Maximized that
        ' recordFormMainStyle writes, and a missing key means Normal.
        intWindowState = 0
        If GetINIKey(UserID, "MainWindowState", "", ConfigPath) <> "" Then
            intWindowState = CInt(GetINIKey(UserID, "MainWindowState", "", ConfigPath))
        End If

        If intWindowState = 1 Then 'minimize view
            Me.WindowState = FormWindowState.Minimized
        ElseIf intWindowState = 2 Then
            Me.WindowState = FormWindowState.Maximized
            ' After maximizing, mainWidth and mainHeight take the maximized size, not the last
            ' restored size.
            mainWidth = Me.Width
            mainHeight = Me.Height
        ElseIf intWindowState = 0 Then
            ' If no size is stored, the form is given whatever mainWidth and mainHeight already
            ' hold.
            If GetINIKey(UserID, "mainWidth", "", ConfigPath) <> "" Then
                mainWidth = CInt(GetINIKey(UserID, "mainWidth", "", ConfigPath))
            End If
            If GetINIKey(UserID, "mainHeight", "", ConfigPath) <> "" Then
                mainHeight = CInt(GetINIKey(UserID, "mainHeight", "", ConfigPath))
            End If
            Me.Width = mainWidth
            Me.Height = mainHeight
        End If

        If GetINIKey(UserID, "layer", "", ConfigPath) <> "" Then
            MapLayer = CInt(GetINIKey(UserID, "layer", "", ConfigPath))
            ' Setting a TrackBar Value outside Minimum..Maximum throws, so the stored layer must
            ' lie inside the slider's range.
            Me.TrackbarZoom.Value = MapLayer
        End If

        If GetINIKey(UserID, "CenterX", "", ConfigPath) <> "" Then
            CenterX = CDbl(GetINIKey(UserID, "CenterX", "", ConfigPath))
        End If

        If GetINIKey(UserID, "CenterY", "", ConfigPath) <> "" Then
            CenterY = CDbl(GetINIKey(UserID, "CenterY", "", ConfigPath))
        End If

        If GetINIKey(UserID, "MapWidth", "", ConfigPath) <> "" Then
            PictureBox1.Width = CInt(GetINIKey(UserID, "MapWidth", "", ConfigPath))
        End If

        If GetINIKey(UserID, "MapHeight", "", ConfigPath) <> "" Then
            PictureBox1.Height = CInt(GetINIKey(UserID, "MapHeight", "", ConfigPath))
        End If

        If GetINIKey(UserID, "VSplit0", "", ConfigPath) <> "" Then
            leftPanelWidth0 = CInt(GetINIKey(UserID, "VSplit0", "", ConfigPath))
        Else
            ' Default widths when nothing is stored: 265 for splitters 0 and 1, 320 for 2 and 300
            ' for 3.
            leftPanelWidth0 = 265
        End If
        If GetINIKey(UserID, "VSplit1", "", ConfigPath) <> "" Then
            leftPanelWidth1 = CInt(GetINIKey(UserID, "VSplit1", "", ConfigPath))
        Else
            leftPanelWidth1 = 265
        End If
        If GetINIKey(UserID, "VSplit2", "", ConfigPath) <> "" Then
            leftPanelWidth2 = CInt(GetINIKey(UserID, "VSplit2", "", ConfigPath))
        Else
            leftPanelWidth2 = 320
        End If
        If GetINIKey(UserID, "VSplit3", "", ConfigPath) <> "" Then
            leftPanelWidth3 = CInt(GetINIKey(UserID, "VSplit3", "", ConfigPath))
        Else
            leftPanelWidth3 = 300
        End If


        If GetINIKey(UserID, "HSplit0", "", ConfigPath) <> "" Then
            upperPanelHeight0 = CInt(GetINIKey(UserID, "HSplit0", "", ConfigPath))
        Else
            ' A missing height defaults to half the map panel's height, so a 600-pixel PanelMap
            ' gives 300.
            upperPanelHeight0 = (Me.PanelMap.Height / 2)
        End If
        If GetINIKey(UserID, "HSplit1", "", ConfigPath) <> "" Then
            upperPanelHeight1 = CInt(GetINIKey(UserID, "HSplit1", "", ConfigPath))
        Else
            upperPanelHeight1 = (Me.PanelMap.Height / 2)
        End If

        If GetINIKey(UserID, "HSplit2", "", ConfigPath) <> "" Then
            upperPanelHeight2 = CInt(GetINIKey(UserID, "HSplit2", "", ConfigPath))
        Else
            upperPanelHeight2 = (Me.PanelMap.Height / 2)
        End If

        If GetINIKey(UserID, "HSplit3", "", ConfigPath) <> "" Then
            upperPanelHeight3 = CInt(GetINIKey(UserID, "HSplit3", "", ConfigPath))
        Else
            upperPanelHeight3 = (Me.PanelMap.Height / 2)
        End If

        If GetINIKey(UserID, "APStartX", "", ConfigPath) <> "" Then
            APStartX = CInt(GetINIKey(UserID, "APStartX", "", ConfigPath))
        End If
        If GetINIKey(UserID, "APStartY", "", ConfigPath) <> "" Then
            APStartY = CInt(GetINIKey(UserID, "APStartY", "", ConfigPath))
        End If

        ' The form is placed at APStartX/APStartY even when neither key exists, using whatever
        ' those fields already hold.
        Me.SetDesktopLocation(APStartX, APStartY)

        If GetINIKey(UserID, "TimeZoneType", "", ConfigPath) <> "" Then
            intTimeZoneType = GetINIKey(UserID, "TimeZoneType", "", ConfigPath)
            ' A stored 1 selects the local time zone, and any other stored value selects the home
            ' zone.
            If intTimeZoneType = 1 Then
                rdoTimeZoneLocal.Checked = True
            Else
                rdoTimeZoneHome.Checked = True
            End If
        Else
            ' With no stored setting, the current radio button decides. Only the home-zone case
            ' also fetches the local zone offset.
            If Me.rdoTimeZoneLocal.Checked = True Then
                intTimeZoneType = 1
            ElseIf Me.rdoTimeZoneHome.Checked = True Then
                intTimeZoneType = 0
                dblLocalTimeZone = getLocalTimeZone() 'Time zone
            End If
        End If

        If GetINIKey(UserID, "MergeHour", "", ConfigPath) <> "" Then
            MergeHour = CInt(GetINIKey(UserID, "MergeHour", "", ConfigPath))
        Else
            ' MergeHour defaults to 2 when nothing is stored.
            MergeHour = 2
        End If

        ' Only the exact text "True" turns on OSM; an empty or other value selects the Google map
        ' item.
        If GetINIKey(UserID, "OSM", "", ConfigPath) = "True" Then
            OSM = True
            ts_Map_OSM.Checked = True
            ts_Map_Google.Checked = False
        Else
            OSM = False
            ts_Map_OSM.Checked = False
            ts_Map_Google.Checked = True
        End If

        If GetINIKey(UserID, "MergeStyle", "", ConfigPath) <> "" Then
            ' "auto" checks the automatic merge item, and any other non-empty value checks the
            ' select item. An empty value leaves both menu items as they are.
            Select Case GetINIKey(UserID, "MergeStyle", "", ConfigPath)
                Case "auto"
                    ts_MergeAuto.Checked = True
                    ts_MergeSelect.Checked = False
                Case Else
                    ts_MergeAuto.Checked = False
                    ts_MergeSelect.Checked = True
            End Select
        End If

        ' An empty value or "Start" ticks the start option; any other text, such as the "End" that
        ' recordFormMainStyle writes, ticks the end option.
        If GetINIKey(UserID, "AVTime", "", ConfigPath) = "" Or GetINIKey(UserID, "AVTime", "", ConfigPath) = "Start" Then
            ts_AudioTimeStart.Checked = True
            ts_AudioTimeEnd.Checked = False
        Else
            ts_AudioTimeEnd.Checked = True
            ts_AudioTimeStart.Checked = False
        End If

        ' DisplayMode is read from PLRSPath, not ConfigPath. Without a stored value it defaults to
        ' "1", the details view.
        If GetINIKey(UserID, "DisplayMode", "", PLRSPath) <> "" Then
            DisplayMode = GetINIKey(UserID, "DisplayMode", "", PLRSPath)
        Else
            DisplayMode = "1"
        End If

        ' "0" shows the file list as large icons, and any other value shows details, keeping the
        ' two toolbar buttons mutually exclusive.
        If DisplayMode = "0" Then
            btnImage.Checked = True
            btnDetail.Checked = False
            fileList.View = View.LargeIcon
        Else
            btnImage.Checked = False
            btnDetail.Checked = True
            fileList.View = View.Details
        End If
    End Sub

    ''' <summary>
    ''' Zoom in is disabled at the slider's maximum and zoom out at its minimum. If Maximum equals
    ''' Minimum, the first test wins, leaving zoom out enabled.
    ''' </summary>
    Private Sub chkTrackBarZoomValue()
        If TrackbarZoom.Value = TrackbarZoom.Maximum Then
            BtnZoomIn.Enabled = False
            BtnZoomOut.Enabled = True
        ElseIf TrackbarZoom.Value = TrackbarZoom.Minimum Then
            BtnZoomIn.Enabled = True
            BtnZoomOut.Enabled = False
        Else
            BtnZoomIn.Enabled = True
            BtnZoomOut.Enabled = True
        End If

    End Sub


#End Region

End Class
