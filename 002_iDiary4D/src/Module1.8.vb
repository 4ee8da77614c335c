' Collects unrelated helpers of the application's main module, relying on module-wide state
' declared elsewhere in Module1. External programs do much of the work. ffmpeg pulls a frame from
' a video into a sibling .jpg. The shared Proc component opens a file with its associated program,
' so a later CloseOtherFile call can kill that same process, and NotOpened is raised whenever
' opening fails. Map helpers turn degree coordinates into distances and test a viewport's top-left
' corner against latitude and longitude bands per zoom level. The rest keeps per-user folders in
' an INI file, shifts times by a configured hour offset, clears file attributes, fills the
' time-zone label table and applies schema changes whose failures are ignored.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop

Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports System.AppDomain

Imports com.google.zxing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing.Bitmap
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D


Imports System.Data.SQLite


Partial Module Module1

    ''' <summary>
    ''' Win32 code matched in OpenOtherFile's catch; for it, and for the negative code listed after
    ''' it, the Windows Open With dialog is shown instead.
    ''' </summary>
    Private Const ERROR_NO_ASSOCIATION As Integer = 1155  ' no program associated with the file type

    ''' <summary>
    ''' Extracts the first frame of the video with ffmpeg into file &amp; "_1.jpg", because the _%d
    ''' pattern numbers output frames from 1, then renames that to file &amp; ".jpg". Always returns
    ''' an empty string.
    ''' </summary>
    Function VideotoImage(ByVal file)

        Dim res = ""

        ' Any existing .jpg is deleted first because Rename fails when the target name already
        ' exists.
        If IO.File.Exists((file & ".jpg")) Then
            Kill((file & ".jpg"))
        End If
        ' Wait is True, so Shell returns only after ffmpeg exits and the rename below sees the
        ' finished image.
        Shell("""" + Application.StartupPath + "\ffmpeg.exe"" -vframes 1 -i """ & file & """ """ & file & "_%d.jpg""", AppWinStyle.Hide, True)
        Rename(file & "_1.jpg", file & ".jpg")

        Return res
    End Function

    ''' <summary>
    ''' Gives a file the same sibling thumbnail name a video gets, by copying the fixed XML.jpg from
    ''' the startup folder to file &amp; ".jpg"; returns an empty string.
    ''' </summary>
    Function XmltoImage(ByVal file)

        Dim res = ""

        FileCopy(Application.StartupPath + "\XML.jpg", (file & ".jpg"))

        Return res
    End Function

    ''' <summary>
    ''' Great-circle distance by the haversine formula, with inputs in decimal degrees and the
    ''' result in the units of EARTH_RADIUS, rounded to four decimals. Example: (0,0) to (1,0) gives
    ''' a = 0.0174533 rad and s = 0.0174533 rad, which times 6378.137 is 111.3195.
    ''' </summary>
    Function GetDistance(ByVal lat1, ByVal lng1, ByVal lat2, ByVal lng2)
        Dim EARTH_RADIUS As Object = 6378.137
        Dim radLat1 As Object = rad(lat1)
        Dim radLat2 As Object = rad(lat2)

        Dim a As Object = radLat1 - radLat2
        Dim b As Object = rad(lng1) - rad(lng2)

        ' Central angle: 2·asin of the square root of sin²(Δlat/2) +
        ' cos(lat1)·cos(lat2)·sin²(Δlng/2).
        Dim s As Object = 2 * Math.Asin(Math.Sqrt(Math.Pow(Math.Sin(a / 2), 2) + Math.Cos(radLat1) * Math.Cos(radLat2) * Math.Pow(Math.Sin(b / 2), 2)))

        s = s * EARTH_RADIUS
        ' Multiplying by 10000, rounding and dividing keeps four decimal places; Math.Round rounds
        ' exact halves to even.
        s = Math.Round(s * 10000) / 10000
        Return s
    End Function

    ''' <summary>
    ''' Degrees to radians, so 180 becomes π.
    ''' </summary>
    Function rad(ByVal d)
        Return d * Math.PI / 180.0
    End Function
    ''' <summary>
    ''' True only when txt equals the resource string String0448; any other text returns False.
    ''' </summary>
    Public Function checkTxtSearchUnvalidWord(ByVal txt As String) As Boolean
        Dim validWord As String = My.Resources.Resources.String0448

        If txt = validWord Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Opens mFile with its associated program through the module-level Proc, after clearing its
    ''' attributes. NotOpened is set to True when the file is missing or the start fails; it is left
    ''' untouched on success.
    ''' </summary>
    Sub OpenOtherFile(ByVal mFile As String)


        If Not File.Exists(mFile) Then
            NotOpened = True
            Exit Sub
        End If

        ' Splits at the last backslash, so C:\a\b.txt gives mDir C:\a\ and mExtFile b.txt. With no
        ' backslash LastIndexOf is -1, so mDir is empty and mExtFile is the whole path.
        Dim mDir As String = mFile.Substring(0, mFile.LastIndexOf("\") + 1)
        Dim mExtFile As String = mFile.Substring(mFile.LastIndexOf("\") + 1)

        Try

            ' Setting attributes to Normal drops read-only, hidden and similar flags before the
            ' program opens the file.
            File.SetAttributes(mFile, FileAttributes.Normal)
            Proc.StartInfo.WorkingDirectory = mDir
            Proc.StartInfo.FileName = mExtFile
            ' The component keeps the started program, so CloseOtherFile can end it.
            Proc.Start()
        Catch ex As System.ComponentModel.Win32Exception
            Dim exStr As String = ex.StackTrace + vbCrLf
            Dim exMsg As String = ex.Message
            Dim LogMarker As String = "Module1_016"

            ' Every Win32 failure is logged under marker Module1_016 before the code-specific
            ' handling below.
            collectErr(exStr, exMsg, LogMarker)

            '(ERROR_FILE_NOT_FOUND As Int32 = 2
            '(ERROR_ACCESS_DENIED As Int32 = 5
            '(ERROR_NO_ASSOCIATION As Int32 = 1155
            '-2147221003 msc
            If ex.NativeErrorCode = 2 Then
            ElseIf ex.NativeErrorCode = 5 Then
            ElseIf ex.NativeErrorCode = ERROR_NO_ASSOCIATION Then
                ' No program is registered for the extension, so the shell's Open With dialog lets
                ' the user choose one. Codes 2 and 5 get nothing beyond the log.
                Shell("rundll32.exe shell32.dll,OpenAs_RunDLL " + mFile, AppWinStyle.NormalFocus)
            ElseIf ex.NativeErrorCode = -2147221003 Then
                Shell("rundll32.exe shell32.dll,OpenAs_RunDLL " + mFile, AppWinStyle.NormalFocus)
            End If
            ' Reached for every caught failure, including those where the Open With dialog was
            ' shown.
            NotOpened = True
        End Try

    End Sub
    ''' <summary>
    ''' Ends the process last started by OpenOtherFile through the shared Proc. Kill throws when
    ''' Proc has no running process; that error is logged under Module1_017, and Close is then
    ''' skipped.
    ''' </summary>
    Sub CloseOtherFile(ByVal File As String)
        Try
            Proc.Kill()
            ' Close frees the component's handle.
            Proc.Close()
        Catch ex As Exception
            Dim exStr As String = ex.StackTrace + vbCrLf
            Dim exMsg As String = ex.Message
            Dim LogMarker As String = "Module1_017"

            collectErr(exStr, exMsg, LogMarker)

        End Try

    End Sub
    ''' <summary>
    ''' Decides whether the current map view lies in the checked region; it returns False when
    ''' MapType is 1, for the language pairings below and outside zoom layers 8 to 18. It derives
    ''' the view edges in degrees, but tests only the top edge maxY and the left edge minX.
    ''' </summary>
    Public Function checkLocationInTaiwan(ByVal centerX, ByVal centerY, ByVal MapLayer, ByVal MapHeight, ByVal mapWidth, ByVal MapComp) As Boolean

        Dim res As Boolean = False
        Dim maxY As Double, minY As Double, minX As Double, maxX As Double

        If MapType = 1 Then
        Else
            ' These two branches leave res False: the main map language with hostTWLang off, or
            ' another main language whose sub-language is not Google_Tw.
            If googlemapURL = MainMapLang AndAlso Not hostTWLang Then
            ElseIf googlemapURL <> MainMapLang AndAlso SubMapLang <> Google_Tw Then
            Else
                If MapLayer < 8 Then
                Else
                    If MapComp = "map" Then
                        ' For the map component each pixel spans pWidth(layer)/1024 degrees, so
                        ' half the view size times that is the offset from the centre.
                        maxY = centerY + ((MapHeight / 2) * pWidth(MapLayer)) / 1024
                        minY = centerY - ((MapHeight / 2) * pWidth(MapLayer)) / 1024
                        minX = centerX - (((mapWidth) / 2 * pWidth(MapLayer)) / 1024)
                        maxX = centerX + (((mapWidth) / 2 * pWidth(MapLayer)) / 1024)
                    Else
                        ' Otherwise latitude comes from PixelToDegree, given the centre and half
                        ' the height, with N and S for the two edges. Longitude uses pGWidth
                        ' shifted by mapLayerDiff.
                        maxY = PixelToDegree(MapLayer, centerY, MapHeight / 2, "N")
                        minY = PixelToDegree(MapLayer, centerY, MapHeight / 2, "S")
                        minX = centerX - (((mapWidth) / 2 * pGWidth(MapLayer + mapLayerDiff)) / 1024)
                        maxX = centerX + (((mapWidth) / 2 * pGWidth(MapLayer + mapLayerDiff)) / 1024)
                    End If

                    ' Each zoom first requires maxY and minX inside a coarse box, then sets res
                    ' back to False where minX is below a cutoff that steps with the maxY band.
                    ' Example at layer 10: maxY 25.0 and minX 120.0 pass the box, fall in the
                    ' 23.96 to 25.16 band whose cutoff is 119.068, and stay True.
                    Select Case MapLayer
                        Case 8
                            If maxY < 27.83 And maxY > 22.3 And minX > 117.523 And minX < 121.7 Then
                                res = True
                                If maxY < 23.94 And minX < 117.523 Then
                                    res = False
                                ElseIf maxY > 23.94 And maxY < 25.32 And minX < 118 Then
                                    res = False
                                ElseIf maxY > 25.32 And maxY < 26.955 And minX < 119 Then
                                    res = False
                                ElseIf maxY > 26.955 And maxY < 27.83 And minX < 125.96 Then
                                    res = False
                                End If
                            Else
                                res = False
                            End If
                        Case 9
                            If maxY < 26.25 And maxY > 22 And minX > 118.03 And minX < 121.81 Then
                                res = True
                                If minX < 119.7 And maxY > 25.3 Then
                                    res = False
                                ElseIf minX < 118.94 And maxY < 25.3 And maxY > 24.432 Then
                                    res = False
                                ElseIf minX < 117.967 And maxY < 24.432 Then
                                    res = False
                                End If

                            Else
                                res = False
                            End If

                        Case 10

                            If maxY < 25.666 And maxY > 22 And minX > 117.68 And minX < 121.81 Then
                                res = True
                                If maxY > 25.16 And minX < 119.61 Then
                                    res = False
                                ElseIf maxY < 25.16 And maxY > 23.96 And minX < 119.068 Then
                                    res = False
                                ElseIf maxY < 23.96 And minX < 118.068 Then
                                    res = False
                                End If

                            Else
                                res = False
                            End If

                        Case 11 To 18
                            If maxY < 25.666 And maxY > 21.8 And minX > 117.68 And minX < 121.81 Then

                                res = True

                                If maxY > 25.16 And minX < 119.61 Then
                                    res = False
                                ElseIf maxY < 25.16 And maxY > 23.96 And minX < 119.068 Then
                                    res = False
                                ElseIf maxY < 23.96 And minX < 118.068 Then
                                    res = False
                                End If
                                ' At layers 11 to 18, a top edge below 24.546 with a left edge
                                ' above 118.18 is accepted even if a band above excluded it.
                                If maxY < 24.546 And minX > 118.18 Then
                                    res = True
                                End If
                            Else
                                res = False
                                ' And binds tighter than Or, so either small box qualifies, and
                                ' the parentheses apply MapLayer > 11 to both.
                                If (maxY < 26.3 And maxY > 25.9 And minX > 119.88 And minX < 120.6 Or maxY < 26.5 And maxY > 25.9 And minX > 120.3 And minX < 121.5) And MapLayer > 11 Then
                                    res = True
                                End If
                            End If
                        Case Else
                    End Select
                End If
            End If
        End If

        Return res

    End Function


    ''' <summary>
    ''' Shows fn unless a form with the same Name is already open. In that case, if fn is minimized,
    ''' it is only restored to Normal and not shown again. The restore acts on fn itself, not on the
    ''' form found by name. When showfn is given, fn is shown owned by it.
    ''' </summary>
    Sub callForm(ByVal fn As Windows.Forms.Form, Optional ByVal showfn As Form = Nothing)
        Dim frmState As FormWindowState
        If IsOpen(fn.Name.ToString) Then

            frmState = fn.WindowState
            If frmState = FormWindowState.Minimized Then
                fn.WindowState = FormWindowState.Normal
            End If
        Else

            If showfn Is Nothing Then
                fn.Show()
            Else
                fn.Show(showfn)
            End If
        End If

    End Sub


    ''' <summary>
    ''' The lookup is by Name, so any open instance carrying that name counts.
    ''' </summary>
    Function IsOpen(ByVal fn As String) As Boolean
        Dim res As Boolean = False
        ' OpenForms returns Nothing when no open form has this name. Mono keeps there a form that
        ' closed itself in its Load (disposed before it had a window), which counts as not open.
        Dim frm As Windows.Forms.Form = Windows.Forms.Application.OpenForms(fn)
        If frm Is Nothing OrElse frm.IsDisposed Then
            res = False
        Else
            res = True
        End If

        Return res

    End Function


    ''' <summary>
    ''' Stores the folder under key OpenGPSDir in section UserID of plrs.ini, inside the user's
    ''' folder below the startup path; getOpenGPSDir reads it back.
    ''' </summary>
    Sub recordOpenGPSDir(ByVal gpsdir As String)
        Dim PlayListFile As String = Application.StartupPath + "\User\" + UserID + "\plrs.ini"
        SetINIKey(UserID, "OpenGPSDir", gpsdir, PlayListFile)
    End Sub


    Sub recordOpenFileDir(ByVal filedir As String)
        Dim PlayListFile As String = Application.StartupPath + "\User\" + UserID + "\plrs.ini"
        SetINIKey(UserID, "OpenFileDir", filedir, PlayListFile)
    End Sub

    ''' <summary>
    ''' Reads what recordOpenFileDir stored, passing an empty string as the default for GetINIKey.
    ''' </summary>
    Function getOpenFileDir()
        Dim PlayListFile As String = Application.StartupPath + "\User\" + UserID + "\plrs.ini"
        Return GetINIKey(UserID, "OpenFileDir", "", PlayListFile)
    End Function
    Function getOpenGPSDir()
        Dim PlayListFile As String = Application.StartupPath + "\User\" + UserID + "\plrs.ini"
        Return GetINIKey(UserID, "OpenGPSDir", "", PlayListFile)
    End Function


    ''' <summary>
    ''' With intTimeZoneType 0, the fixed dblLocalTimeZone is added. Otherwise tz is added, or
    ''' frm_main.TimeZoneHourForGpsTrack when tz is 0, so an explicit zero offset falls back to that
    ''' value. Example: 02:00 with tz 8 gives 10:00.
    ''' </summary>
    Function ToLocalTime(ByVal time As DateTime, Optional ByVal tz As Double = 0) As DateTime


        If intTimeZoneType = 0 Then
            Return time.AddHours(dblLocalTimeZone)
        Else
            If tz = 0 Then

                Return time.AddHours(frm_main.TimeZoneHourForGpsTrack)
            Else
                Return time.AddHours(tz)
            End If
        End If
    End Function

    ''' <summary>
    ''' Chooses the offset exactly as ToLocalTime does but subtracts it, so 10:00 with tz 8 gives
    ''' 02:00 and the two calls undo each other.
    ''' </summary>
    Function ToGMTTime(ByVal time As DateTime, Optional ByVal tz As Double = 0) As DateTime

        If intTimeZoneType = 0 Then
            Return time.AddHours(-dblLocalTimeZone)
        Else
            If tz = 0 Then
                Return time.AddHours(-frm_main.TimeZoneHourForGpsTrack)
            Else
                Return time.AddHours(-tz)
            End If
        End If
    End Function


    '/////////////////////////////////////////////////
    ' Method: GetFiles
    ' Desc: Determines whether the object is a file or directory, then performs further processing
    '/////////////////////////////////////////////////
    Sub GetFiles(ByVal path As String)
        ' A path that is neither an existing file nor an existing directory is ignored.
        If System.IO.File.Exists(path) Then
            ProcessFile(path)
        ElseIf System.IO.Directory.Exists(path) Then
            ProcessDirectory(path)
        End If
    End Sub

    '/////////////////////////////////////////////////
    ' Method:ProcessDiretory
    ' Desc: Recursively searches directories
    '/////////////////////////////////////////////////
    Sub ProcessDirectory(ByVal targetDirectory As String)
        ' Files in each folder are handled before recursing into its subfolders. Nothing here
        ' catches IO errors, so one access failure ends the walk and reaches the caller.
        Dim fileEntries As String() = System.IO.Directory.GetFiles(targetDirectory)
        For Each fileName As String In fileEntries
            ProcessFile(fileName)
        Next
        Dim subdirectoryEntries As String() = System.IO.Directory.GetDirectories(targetDirectory)
        For Each subdirectory As String In subdirectoryEntries
            ProcessDirectory(subdirectory)
        Next
    End Sub

    Sub ProcessFile(ByVal path As String)
        Dim fileInfo As New System.IO.FileInfo(path)
        File.SetAttributes(path, FileAttributes.Normal)
    End Sub

    ''' <summary>
    ''' Fills tz(0) to tz(86) with Traditional Chinese labels ordered by UTC offset, from -12:00 to
    ''' +13:00. tz must therefore hold at least 87 entries, and a label's position is its index.
    ''' </summary>
    Sub initTimeZone()
        tz(0) = "(GMT-12:00) 國際換日線以西"
        tz(1) = "(GMT-11:00) 中途島，薩摩亞群島"
        tz(2) = "(GMT-10:00) 夏威夷"
        tz(3) = "(GMT-09:00) 阿拉斯加"
        tz(4) = "(GMT-08:00) 太平洋時間 (美國和加拿大)"
        tz(5) = "(GMT-08:00) 提華納，下加利福尼亞"
        tz(6) = "(GMT-07:00) 山區時間 (美國和加拿大)"
        tz(7) = "(GMT-07:00) 亞利桑那"
        tz(8) = "(GMT-07:00) 齊驊華，拉帕茲，馬札特蘭 - 新時區"

        tz(9) = "(GMT-07:00) 齊驊華，拉帕茲，馬札特蘭 - 舊時區"
        tz(10) = "(GMT-06:00) 中美洲"
        tz(11) = "(GMT-06:00) 中部時間 (美國和加拿大)"
        tz(12) = "(GMT-06:00) 瓜達拉加若，墨西哥城，蒙特利 - 新時區"
        tz(13) = "(GMT-06:00) 瓜達拉加若，墨西哥城，蒙特利 - 舊時區"
        tz(14) = "(GMT-06:00) 薩克其萬 (加拿大)"
        tz(15) = "(GMT-05:00) 印第安納 (東部)"
        tz(16) = "(GMT-05:00) 東部時間 (美國和加拿大)"
        tz(17) = "(GMT-05:00) 波哥大，利馬，基多，里約布蘭科"
        tz(18) = "(GMT-04:30) 卡拉卡斯"
        tz(19) = "(GMT-04:00) 大西洋時間 (加拿大)"
        tz(20) = "(GMT-04:00) 拉巴斯"
        tz(21) = "(GMT-04:00) 聖地牙哥"
        tz(22) = "(GMT-04:00) 瑪瑙斯"
        tz(23) = "(GMT-03:30) 紐芬蘭"
        tz(24) = "(GMT-03:00) 巴西利亞"
        tz(25) = "(GMT-03:00) 布宜諾斯艾利斯，佐治敦"
        tz(26) = "(GMT-03:00) 格陵蘭"
        tz(27) = "(GMT-03:00) 蒙特維多"
        tz(28) = "(GMT-02:00) 大西洋中部"
        tz(29) = "(GMT-01:00) 亞速爾群島"
        tz(30) = "(GMT-01:00) 維德角群島"
        tz(31) = "(GMT) 卡薩布蘭卡，蒙羅維亞(賴比瑞亞)，雷克雅維克"
        tz(32) = "(GMT) 格林威治時間：都柏林，愛丁堡，里斯本，倫敦"
        tz(33) = "(GMT+01:00) 中西非"
        tz(34) = "(GMT+01:00) 布魯塞爾，哥本哈根，馬德里，巴黎"
        tz(35) = "(GMT+01:00) 貝爾格勒，布拉提斯拉瓦，布達佩斯，盧布亞納"
        tz(36) = "(GMT+01:00) 阿姆斯特丹，柏林，伯恩，羅馬，斯德哥爾摩，維也納"
        tz(37) = "(GMT+01:00) 塞拉耶佛，斯高彼亞，華沙，札格雷布"
        tz(38) = "(GMT+02:00) 安曼"
        tz(39) = "(GMT+02:00) 貝魯特"
        tz(40) = "(GMT+02:00) 明斯克"

        tz(41) = "(GMT+02:00) 哈拉雷，皮托里"
        tz(42) = "(GMT+02:00) 耶路撒冷"
        tz(43) = "(GMT+02:00) 開羅"
        tz(44) = "(GMT+02:00) 雅典，布加勒斯特，伊斯坦堡"
        tz(45) = "(GMT+02:00) 溫吐克"
        tz(46) = "(GMT+02:00) 赫非辛基，凱耶夫，里加，蘇非亞，塔林，維爾紐斯"
        tz(47) = "(GMT+03:00) 巴格達"
        tz(48) = "(GMT+03:00) 奈洛比"
        tz(49) = "(GMT+03:00) 科威特，里雅德"
        tz(50) = "(GMT+03:00) 第比利斯"
        tz(51) = "(GMT+03:00) 莫斯科，聖彼得堡，伏爾加格勒"
        tz(52) = "(GMT+03:30) 德黑蘭"
        tz(53) = "(GMT+04:00) 巴庫"
        tz(54) = "(GMT+04:00) 阿布達比，馬斯喀特"
        tz(55) = "(GMT+04:00) 高加索標準時間"
        tz(56) = "(GMT+04:00) 葉里溫"
        tz(57) = "(GMT+04:30) 喀布爾"
        tz(58) = "(GMT+05:00) 伊卡特林堡"
        tz(59) = "(GMT+05:00) 伊斯蘭馬巴德，克洛奇，塔什干"
        tz(60) = "(GMT+05:30) 辰內，加爾各答，孟拜，新德里"
        tz(61) = "(GMT+05:30) 斯里哈亞華登尼普拉"
        tz(62) = "(GMT+05:45) 加德滿都"
        tz(63) = "(GMT+06:00) 阿馬提，諾曼斯比爾斯科"
        tz(64) = "(GMT+06:00) 阿斯塔那，達卡"
        tz(65) = "(GMT+06:30) 仰光"
        tz(66) = "(GMT+07:00) 克拉斯諾亞爾斯克"

        tz(67) = "(GMT+07:00) 曼谷， 河內，雅加達"
        tz(68) = "(GMT+08:00) 北京，重慶，香港特別行政區，烏魯木齊"
        tz(69) = "(GMT+08:00) 台北"
        tz(70) = "(GMT+08:00) 伊爾庫次克，烏蘭巴圖"
        tz(71) = "(GMT+08:00) 吉隆坡，新加坡"
        tz(72) = "(GMT+08:00) 伯斯"
        tz(73) = "(GMT+09:00) 大阪，北海道，東京"
        tz(74) = "(GMT+09:00) 亞庫茲克"
        tz(75) = "(GMT+09:00) 漢城"
        tz(76) = "(GMT+09:30) 愛德蘭"
        tz(77) = "(GMT+09:30) 達爾文"
        tz(78) = "(GMT+10:00) 布里斯本"
        tz(79) = "(GMT+10:00) 坎培拉，墨爾本，雪梨"
        tz(80) = "(GMT+10:00) 海參威"
        tz(81) = "(GMT+10:00) 霍巴特"
        tz(82) = "(GMT+10:00) 關島，莫爾斯貝港"
        tz(83) = "(GMT+11:00) 馬加丹，所羅門群島，新卡倫多尼亞"
        tz(84) = "(GMT+12:00) 斐濟，勘察加，馬歇爾群島"
        tz(85) = "(GMT+12:00) 奧克蘭，威靈頓"
        tz(86) = "(GMT+13:00) 努瓜婁發"

    End Sub


    ''' <summary>
    ''' Brings the system database schema forward. Each statement has its own Try with an empty
    ''' Catch, so a failing step, such as creating a table or column that already exists, is skipped
    ''' silently and the next step still runs.
    ''' </summary>
    Sub updateSysDBField()

        Dim sql As String
        Try
            ' Creates ShareDir in the main schema, with an autoincrement key and text columns for
            ' a directory name and two user IDs.
            sql = "Create  TABLE MAIN.[ShareDir]("
            sql += "[SDID] integer PRIMARY KEY AUTOINCREMENT NOT NULL"
            sql += ",[DirName] varchar"
            sql += ",[UserID] varchar"
            sql += ",[ShareUserID] varchar"
            sql += ");"
            SDB_ExecuteSQL(sql)
        Catch ex As Exception

        End Try

        Try

        Catch ex As Exception

        End Try

        Try
            ' SQLite rejects adding a column that already exists; the empty Catch absorbs that
            ' error on later runs.
            sql = "alter table FileShared  add column 'ShareDir' int ;"
            SDB_ExecuteSQL(sql)
        Catch ex As Exception

        End Try

        Try
            ' Runs on every call, setting ifFirstUse to 0 on every row of UserAccount.
            sql = "update UserAccount set ifFirstUse=0 ;"
            SDB_ExecuteSQL(sql)
        Catch ex As Exception

        End Try
    End Sub

End Module
