' Holds the program's shared state as public module fields: version and contact strings, service
' addresses, login and user data, file and upload lists, GPS query strings, and parallel arrays of
' track times and overlaps. Module fields are initialized in declaration order, so fields that
' read others (the map addresses and the time-zone values) must stay below them. The helpers
' convert between vertical pixel counts and degrees of latitude by stepping through the per-layer
' scale table pGHeight. They stay consistent only when they share that table.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Partial Module Module1
    Public ReleaseVersion As String = "v2.0"
    Public DesignVersion As String = "2.0.0"
    Public APVersion As String = "std"
    Public MailTo As String = "ErrorReport@mail.vendor.example"
    Public UserSupport As String = "Support@mail.vendor.example"
    Public RegControl As String = "Register@mail.vendor.example"
    ''' <summary>
    ''' Declared as Object but starts as the Boolean False, so readers get a boxed value and must
    ''' convert it before comparing.
    ''' </summary>
    Public frmMainLoadFinish As Object = False
    Public UserCntLimit As Integer
    Public OSM As Boolean = False
    Public ProductCode As String
    Public Pro_Google As String = Application.StartupPath & "\forHost.htm"
    Public Std_Google As String = Application.StartupPath & "\forHost.htm"
    Public Pro_Map As String = "http://api.map.com.tw/PLRS/forPro_V1.2.asp"
    Public Std_Map As String = "http://api.map.com.tw/PLRS/forStd_V1.2.asp"
    Public hostTWLang As Boolean = True
    Public MainMapLang As String
    Public SubMapLang As String
    Public Google_En As String = Application.StartupPath & "\forEn.htm"
    Public Google_De As String = Application.StartupPath & "\forDe.htm"
    Public Google_Fr As String = Application.StartupPath & "\forFr.htm"
    Public Google_Jp As String = Application.StartupPath & "\forJp.htm"
    Public Google_Tw As String = Application.StartupPath & "\forTw.htm"
    Public Google_Cn As String = Application.StartupPath & "\forCn.htm"
    Public RITIPTR_Exist As Boolean
    Public oldcnn As System.Data.OleDb.OleDbConnection
    Public oldcnnstr As System.Data.OleDb.OleDbConnectionStringBuilder
    Public oldcmd As OleDbCommand
    Public oldread As OleDbDataReader
    Public checkRegCode As Boolean = False
    Public SetupPath As String = ""
    Public Gkey_URL As String = "http://www.vendor.example/idiaryLicense/getkey.asp"
    Public Path_URL As String = "http://www.vendor.example/idiaryLicense/getDownloadPath.asp"
    Public Doc_URL As String = "http://www.vendor.example/systemfile/"
    Public Reg_URL As String = "http://www.vendor.example/iDiaryLicense/RegisterCheck.asp"
    Public FileInfo_URL As String = "http://www.vendor.example/idiaryLicense/getNewVersion.aspx?downloadFile="
    Public ds As DataSet
    Public ritiPTR As New PTRDownloaderEXE.PTRDownloader
    Public StartUpdate As Boolean = False
    Public NotOpened As Boolean = True
    ''' <summary>
    ''' Captured once when the module is initialized, so it does not follow later changes to the
    ''' system time zone.
    ''' </summary>
    Public Tzi As TimeZone = TimeZone.CurrentTimeZone

    Public CID As String
    Public PID As String
    Public UserID As String
    Public PLRSPath As String
    Public UserPass As String
    Public iflogin As Boolean
    Public UserLevel As String
    Public UserName As String
    Public Language As String

    Public filename As String
    Public sourcefile As String
    Public destfile As String
    Public Pname As String

    Public TestTime As Date = Now
    Public CopyMoveError As Boolean

    ' Win32 Constants
    Private Const ERROR_FILE_NOT_FOUND = 2
    Private Const ERROR_ACCESS_DENIED = 5

    Public filelistall() As String
    Public filelistallClone() As String
    Public filecountall As Integer

    Public filelist() As String
    Public filecount As Integer

    Public mapfilelist() As String
    Public mapfiledir() As String

    Public exportlist() As String

    Public copyfilelist() As String

    Public dblLocalTimeZone As Double
    Public PLRS_UserID As String
    Public FTP_ID As String
    Public FTP_Pass As String
    Public PLRS_Size As String
    Public uploadfilesize As Double
    Public uploadfilelist() As String
    Public uploadfiledir As String
    Public uploaddirmemo As String
    Public NewDirName As String

    Public GPSQueryStr As String

    Public CurrentStdTZName As String

    Public VedioStartTime As Date

    ''' <summary>
    ''' Flag values for the shell's SHGetFileInfo call: icon handle, small or large size, and
    ''' overlay index; MAX_PATH sizes the display-name buffer in SHFILEINFO.
    ''' </summary>
    Public Const SHGFI_ICON = &H100
    Public Const SHGFI_SMALLICON = &H1
    Public Const SHGFI_LARGEICON = &H0
    Public Const SHGFI_OVERLAYINDEX = &H40
    Public Const MAX_PATH = 260

    Public coverStartRecTime() As Date
    Public coverEndRecTime() As Date
    Public coverStartTime() As Date
    Public coverEndTime() As Date
    Public coverTimeZone() As Double
    Public coverOverwrite() As Boolean
    Public coverGPSID() As String
    Public overlapTracks As Integer
    Public overlapStartRecTime() As Date
    Public overlapEndRecTime() As Date
    Public overlapStartTime() As Date
    Public overlapEndTime() As Date
    Public updated() As Boolean
    Public TempGPSHistory() As String

    Public checkInternetTime As Integer = 10000
    Public NoConnection As Boolean = False
    Public cancelLogin As Boolean = True

    ''' <summary>
    ''' Reads Std_Map and Std_Google, which are declared earlier and therefore already set; moving
    ''' these two fields above them would leave both addresses as Nothing.
    ''' </summary>
    Public mapURL As String = Std_Map
    Public googlemapURL As String = Std_Google
    Public GPSFixStr As String = ""

    Public filesharedir As String = My.Resources.String0156

    Public focusGPSID As String = ""
    Public focusTrack As String = ""
    Public focusDirID As String = ""
    Public focusProj As String = ""
    Public DTDIY As DataTable

    ''' <summary>
    ''' 88 slots, indices 0 to 87.
    ''' </summary>
    Public tz(0 To 87) As String
    Public intTimeZoneType As Integer = 0

    ''' <summary>
    ''' Mirrors the native SHFILEINFO layout. ByValTStr with SizeConst marshals the two names as
    ''' inline character buffers of 260 and 80 characters rather than as pointers.
    ''' </summary>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr ' : the handle to the icon that represents the file 
        Public iIcon As Integer ' : the index of the icon image within the system image list 
        Public dwAttributes As Integer ' : SFGAO_ flags 
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
    Public ErrRpt As Boolean
    Public YR() As String
    Public TL_YR() As String
    ''' <summary>
    ''' The user32 call that restores a minimized window given its handle.
    ''' </summary>
    Public Declare Function OpenIcon Lib "user32" (ByVal hwnd As IntPtr) As Integer

    Public mapLayerMax As Integer = 19
    Public mapLayerDiff As Integer = 0
    Public mapLayerDiffMap As Integer = (-6)
    ''' <summary>
    ''' Scale tables with one entry per map layer 0 to 19, matching mapLayerMax; pGHeight adds a
    ''' second index for whole degrees of latitude 0 to 90.
    ''' </summary>
    Public pWidth(0 To 19) As Double
    Public pGWidth(0 To 19) As Double
    Public pGHeight(0 To 19, 0 To 90) As Double

    Function GetpGHight(ByVal layer As Integer, ByVal lat As Double) As Double
        ' The value returned is the row at the ceiling of |lat|, so lat -23.4 reads
        ' pGHeight(layer, 24). Any |lat| above 90 uses row 90. The layer must be 0 to 19 or the
        ' array access throws.
        If Math.Abs(lat) <= 90 Then
            GetpGHight = pGHeight(layer, Math.Floor(Math.Abs(lat))) + (lat - Math.Floor(Math.Abs(lat))) / (Math.Floor(Math.Abs(lat)) - Math.Ceiling(Math.Abs(lat))) * (pGHeight(layer, Math.Floor(Math.Abs(lat))) - pGHeight(layer, Math.Ceiling(Math.Abs(lat))))
            GetpGHight = pGHeight(layer, Math.Ceiling(Math.Abs(lat)))
        Else
            GetpGHight = pGHeight(layer, 90)
        End If

    End Function

    ''' <summary>
    ''' Builds a new thumbnail creator on each call and returns whatever its GetThumbNail gives for
    ''' the path.
    ''' </summary>
    Function addThumbNail(ByVal fileName As String) As Image
        Dim thumbnailer As New iDiary4D.vbAccelerator.Components.Shell.ThumbnailCreator()
        Dim result As Image = Nothing
        result = thumbnailer.GetThumbNail(fileName)
        Return result
    End Function

    ''' <summary>
    ''' Walks one pixel at a time. Each step moves tmpLat by pGHeight(layer, Round(|tmpLat|)) /
    ''' 1024, so the scale is re-read at the current latitude. "S" flips the sign and moves south;
    ''' any other Dir moves north. Latitudes past ±87 start at ±86.5, and the walk stops once it
    ''' passes ±87. Example: lat 10, pixel 2, "N" adds pGHeight(layer,10)/1024 and then the value at
    ''' the new rounded latitude.
    ''' </summary>
    Function PixelToDegree(ByVal layer As Integer, ByVal lat As Double, ByVal pixel As Double, ByVal Dir As String) As Double
        Dim i As Integer
        Dim tmpLat As Double
        If lat >= 87 Then
            lat = 86.5
        ElseIf lat <= -87 Then
            lat = -86.5
        End If
        tmpLat = lat
        If Dir = "S" Then
            pixel = pixel * -1
        End If
        ' CInt rounds half to even, so 2.5 pixels takes 2 steps and 3.5 takes 4.
        For i = 1 To CInt(Math.Abs(pixel))
            If pixel > 0 Then
                tmpLat = tmpLat + pGHeight(layer, CInt(Math.Round(Math.Abs(tmpLat)))) / 1024
            Else
                tmpLat = tmpLat - pGHeight(layer, CInt(Math.Round(Math.Abs(tmpLat)))) / 1024
            End If
            If Math.Abs(tmpLat) > 87 Then
                Exit For
            End If
        Next
        Return tmpLat
    End Function

    ''' <summary>
    ''' Does the reverse of PixelToDegree by counting steps. Each step takes one scale step off
    ''' degree whatever the direction, and moves tmpLat north or south. The loop ends once degree is
    ''' used up or tmpLat passes ±87. Because the count ends only after degree reaches zero or
    ''' below, any partial step counts as a whole pixel. A degree of 0 or less returns 0.
    ''' </summary>
    Function DegreeToPixel(ByVal layer As Integer, ByVal lat As Double, ByVal degree As Double, ByVal Dir As String) As Double
        Dim pixel As Integer
        Dim tmpLat As Double
        If lat >= 87 Then
            lat = 86.5
        ElseIf lat <= -87 Then
            lat = -86.5
        End If
        tmpLat = lat
        pixel = 0
        Do While degree > 0 And Math.Abs(tmpLat) < 87
            degree = degree - pGHeight(layer, CInt(Math.Round(Math.Abs(tmpLat)))) / 1024
            If Dir = "S" Then
                tmpLat = tmpLat - pGHeight(layer, CInt(Math.Round(Math.Abs(tmpLat)))) / 1024
            Else
                tmpLat = tmpLat + pGHeight(layer, CInt(Math.Round(Math.Abs(tmpLat)))) / 1024
            End If
            pixel = pixel + 1
        Loop
        Return pixel
    End Function

    ''' <summary>
    ''' Divides the Bias of TimeZoneLocal by 60, so a Bias of 480 gives 8.0 and one of -330 gives
    ''' -5.5.
    ''' </summary>
    Function getLocalTimeZone() As Double
        Return TimeZoneLocal.Bias / 60
    End Function

    ''' <summary>
    ''' Created unopened at module initialization and shared by every caller; whatever opens them
    ''' sets their connection strings first.
    ''' </summary>
    Public connSysDB As New System.Data.SQLite.SQLiteConnection
    Public connUserDB As New System.Data.SQLite.SQLiteConnection
    Public connShareUserDB As New System.Data.SQLite.SQLiteConnection

    Public SelTimeZone As String = ""

    Public PLRS_Max_Size As Integer = 1000
    Public UDB_File As String = "UserDB.mdb"
    Public SDB_File As String = "SysDB.mdb"
    Public UDB_Pass As String = ""
    Public SDB_Pass As String = ""

    Public GPSTimeQueryString As String = ""
    Public GPSHistoryQueryString As String = ""
    Public GPSStartTime As String = "", GPSEndTime As String = ""
    Public ts As String = "", te As String = ""
    Public trs As String = "", tre As String = ""
    Public GPSStartRecTime As String = "", GPSEndRecTime As String = ""
    Public GPSStartTimeOld As String = "", GPSEndTimeOld As String = ""
    Public GTAQueryString As String = ""
    Public GPSIDs As String = ""
    Public clickshowTrack As Boolean = False

    Public networkUnavailableText As String = "網路沒有連線，無法連結地圖"

    Public TimeZoneLocal As TimeZoneInformation = TimeZoneInformation.CurrentTimeZone
    ''' <summary>
    ''' Depends on TimeZoneLocal being set on the line above.
    ''' </summary>
    Public CurrentTimeZoneName As String = TimeZoneLocal.ToString
    Public currentNow As Date = Now
    ''' <summary>
    ''' Subtracts now from now treated as UTC and converted to local time, which gives the offset in
    ''' hours rounded to 2 places. For example, an offset of 5 h 30 min gives 5.5. The value is
    ''' computed once and does not follow a later daylight-saving switch.
    ''' </summary>
    Public CurrentTimeZone As Double = Math.Round(TimeZoneLocal.FromUniversalTime(currentNow).Subtract(currentNow).TotalHours, 2)

    Public ImportSameMode As Integer = 0

    Public MapType As Integer = 0
    Public Const MapType_Map As Integer = 0
    Public Const MapType_Sat As Integer = 1

    ''' <summary>
    ''' A single shared process object and start-info, so callers that launch processes reuse the
    ''' same instances.
    ''' </summary>
    Public Proc As New System.Diagnostics.Process()
    Public Info As New System.Diagnostics.ProcessStartInfo()

    Public exitiDiary4D As Boolean = True

    Public blnShowDIYTextONMap As Boolean = False

    Public MergeHour As Decimal = 2

    Public GPS_YR As String = ""

    Public AVinPause As Boolean = False
End Module
