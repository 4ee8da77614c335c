' Loads the time range of the GPS track selected in the list view, fetches that track's points
' from tables split by year, and drives the map display. OpenGPSData builds the SQL query, stores
' it in DrawPointSQL and fileFixGPSQueryStr, and runs it. If rows come back, it draws the route
' and starts TimerMapUpdate at count 4. The tick handler calls WebToPicturebox once per tick until
' the count reaches 15. The map buttons and MapInitial share CenterX, CenterY, MapLayer, MapType,
' networkOK and NoConnection. Each of them navigates either WebMap or WebGoogleMap, depending on
' googlemapURL and a location check.
Imports System.Math
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic.FileIO
Imports System.Data
Partial Public Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the track for the first selected list row; with no row selected nothing is loaded.
    ''' Columns 5 and 6 hold start and end with a two-digit year; column 3 holds the
    ''' track's time zone in hours.
    ''' </summary>
    Private Sub OpenGPSData()
        ' i is never changed, so only the first selected row is ever read.
        Dim i As Integer = 0
        Dim LimitPointSQL As String = ""
        Dim removedLayer As String = ""

        If ListViewGPSData.SelectedItems.Count = 0 Then Exit Sub
        Module1.GPSTimeQueryString = ""
        Module1.GPSHistoryQueryString = ""
        Module1.ts = ListViewGPSData.SelectedItems(i).SubItems(5).Text
        Module1.te = ListViewGPSData.SelectedItems(i).SubItems(6).Text

        ' Prefixing "20" gives CDate a four-digit year, so "23/05/01 08:00:00" becomes "2023/05/01
        ' 08:00:00".
        Module1.ts = "20" & Module1.ts
        Module1.te = "20" & Module1.te
        Dim tz As Double = CDbl(ListViewGPSData.SelectedItems(i).SubItems(3).Text)
        TimeZoneHourForGpsTrack = tz
        lblStartTime.Text = Format(CDate(Module1.ts), "yyyy/MM/dd HH:mm:ss")
        lblEndTime.Text = Format(CDate(Module1.te), "yyyy/MM/dd HH:mm:ss")

        ' GPSStartTime and GPSEndTime keep the track's own zone time, because they are captured
        ' before the shift below.
        GPSStartTime = CDate(Module1.ts)
        GPSEndTime = CDate(Module1.te)
        ' Subtracting tz moves both bounds off the track's zone. For example, with tz = 8,
        ' 2023/01/01 07:00 becomes 2022/12/31 23:00, which also moves the year.
        Module1.ts = CDate(Module1.ts).AddHours(-tz)
        Module1.te = CDate(Module1.te).AddHours(-tz)

        ' The "s" format is yyyy-MM-ddTHH:mm:ss, so its first four characters are the year that
        ' names the table, such as GPSData2022.
        Dim sYear_Start As String = CDate(Module1.ts).ToString("s").Substring(0, 4)
        Dim sYear_End As String = CDate(Module1.te).ToString("s").Substring(0, 4)

        ' The clause is written with a trailing " or ", which the next line trims by four
        ' characters, leaving one between condition wrapped in parentheses.
        Module1.GPSTimeQueryString = Module1.GPSTimeQueryString + "(GPSTime between '" & CDate(Module1.ts).ToString("s") & "' and '" & CDate(Module1.te).ToString("s") & "') or "
        Module1.GPSTimeQueryString = Strings.Left(Module1.GPSTimeQueryString, Len(Module1.GPSTimeQueryString) - 4)
        Module1.GPSTimeQueryString = "(" & Module1.GPSTimeQueryString & ")"

        sql2 = "select * from GPSData" & sYear_Start & " where " & Module1.GPSTimeQueryString


        ' When the shifted range crosses a year boundary, the same query is repeated against the
        ' end year's table and joined with Union All. Only the start and end tables are queried.
        If sYear_Start <> sYear_End Then
            sql2 = sql2 & " Union All " & sql2.Replace("GPSData" & sYear_Start, "GPSData" & sYear_End)
        End If

        DrawPointSQL = sql2

        Me.fileFixGPSQueryStr = DrawPointSQL
        ' When the query returns no rows, the map, timer and range bar are left as they were.
        dtTrack = UDB_ExecuteSQL(DrawPointSQL)
        If dtTrack.Rows.Count = 0 Then
        Else

            ZoomToLayer = True
            dtTimeLimit = dtTrack
            showGPSroute(DrawPointSQL)
            ResetMap()
            ' Starting at 4 gives the timer eleven refresh ticks, for counts 4 through 14.
            TimerMapUpdateCount = 4
            TimerMapUpdate.Enabled = True

            RangeBar1.RangeMinimum = 0
            RangeBar1.RangeMaximum = 100
            NoConnection = False
        End If
    End Sub
    ''' <summary>
    ''' Sizes the bitmap and every map control to panelMap. When there is no internet, it sets
    ''' NoConnection and returns before any navigation.
    ''' </summary>
    Private Sub MapInitial()
        Call mapWidthInit()
        lblGPSTimeInfo.BringToFront()
        trackBarZoom.Value = MapLayer
        MapWidth = panelMap.Width
        MapHeight = panelMap.Height

        bmp = New Bitmap(MapWidth, MapHeight)

        chkTrackBarZoomValue()

        TransparentPictureBox1.Width = panelMap.Width
        TransparentPictureBox1.Height = panelMap.Height
        PictureBox1.Width = panelMap.Width
        PictureBox1.Height = panelMap.Height

        TransparentPictureBox1.Left = 0
        TransparentPictureBox1.Top = 0
        WebMap.Top = 0
        WebMap.Left = 0

        WebGoogleMap.Top = 0
        WebGoogleMap.Left = 0

        WebMap.Width = panelMap.Width
        WebMap.Height = panelMap.Height
        WebGoogleMap.Width = panelMap.Width
        WebGoogleMap.Height = panelMap.Height

        If isInternetOK() = False Then
            networkOK = False
            NetworkNotAvailable()
            NoConnection = True
            Exit Sub
        Else
            networkOK = True
        End If

        ' VB's Or and And do not short-circuit, so checkLocationInTaiwan runs even when
        ' googlemapURL is neither Pro_Google nor Std_Google.
        If (googlemapURL = Pro_Google Or googlemapURL = Std_Google) And checkLocationInTaiwan(CenterX, CenterY, trackBarZoom.Value, WebMap.Height, WebMap.Width, MapComp) = True Then

            ' Because + binds tighter than &, the level sent is the sum MapLayer +
            ' mapLayerDiffMap. For example, 7 + 2 is sent as 9.
            WebMap.Navigate(New Uri(mapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiffMap & "&width=" & MapWidth & "&height=" & MapHeight))
        Else
            WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiff & "&width=" & MapWidth & "&height=" & MapHeight))

        End If
    End Sub

    Private Sub BtnMap_Click(sender As Object, e As System.EventArgs) Handles BtnMap.Click
        MapType = 0
        Try
            ' Script failures are logged under FileTimeFix_033, and the timer still restarts.
            runScript("setMapType(0);", "setGoogleMapType(0);", True)
        Catch ex As Exception
            Dim StackTrace As String = ex.StackTrace & vbCrLf
            Dim Message As String = ex.Message
            Dim infor As String
            infor = "FileTimeFix_033"
            collectErr(StackTrace, Message, infor)
        End Try
        TimerMapUpdateCount = 4
        TimerMapUpdate.Enabled = True
        ' While NoConnection is set, the buttons keep their state and MapType goes back to 1.
        If NoConnection = False Then
            BtnMap.Visible = False
            BtnSatMap.Visible = True
            NoConnection = False
            If Not OSM Then
                BtnLang.Visible = True
            End If
        Else
            MapType = 1
        End If
    End Sub

    Private Sub BtnSatMap_Click(sender As Object, e As System.EventArgs) Handles BtnSatMap.Click
        MapType = 1

        Try
            runScript("setMapType(1);", "setGoogleMapType(1);", True)

            Dim a As Integer

            ' Runs 100000 passes of Application.DoEvents so pending messages are processed before
            ' the refresh timer restarts.
            For a = 1 To 100000
                Application.DoEvents()

            Next

        Catch ex As Exception
            Dim StackTrace As String = ex.StackTrace & vbCrLf
            Dim Message As String = ex.Message
            Dim infor As String
            infor = "FileTimeFix_034"
            collectErr(StackTrace, Message, infor)
        End Try
        TimerMapUpdateCount = 4
        TimerMapUpdate.Enabled = True
        If NoConnection = False Then
            BtnSatMap.Visible = False
            BtnMap.Visible = True
            BtnMap.BringToFront()
            BtnLang.Visible = False
            NoConnection = False
        Else
            ' While NoConnection is set, MapType goes back to 0 and the buttons are left
            ' unchanged.
            MapType = 0
        End If

    End Sub

    ''' <summary>
    ''' The handler disables the timer first and re-enables it only while the count is below 15, so
    ''' it stops itself after the last refresh.
    ''' </summary>
    Private Sub TimerMapUpdate_Tick(sender As Object, e As System.EventArgs) Handles TimerMapUpdate.Tick
        TimerMapUpdate.Enabled = False
        If TimerMapUpdateCount < 15 Then
            TimerMapUpdate.Enabled = True
            WebToPicturebox()
            TimerMapUpdateCount = TimerMapUpdateCount + 1
        End If
    End Sub

    Private Sub BtnLang_Click(sender As Object, e As System.EventArgs) Handles BtnLang.Click
        ' The grey text colour marks the button as disabled, so clicks are ignored.
        If BtnLang.ForeColor = Color.FromArgb(170, 170, 170) Then Exit Sub


        If NoConnection = True Then Exit Sub

        If isInternetOK() = False Then
            networkOK = False
            NetworkNotAvailable()
            NoConnection = True
            Exit Sub
        Else
            networkOK = True
        End If

        ' Switches between MainMapLang and SubMapLang; any other value becomes MainMapLang.
        If googlemapURL = MainMapLang Then
            googlemapURL = SubMapLang
        Else
            googlemapURL = MainMapLang
        End If

        If (googlemapURL = Pro_Google Or googlemapURL = Std_Google) And checkLocationInTaiwan(CenterX, CenterY, trackBarZoom.Value, WebMap.Height, WebMap.Width, MapComp) = True Then

            ' Unlike MapInitial, this navigation takes its size from PictureBox1 and also passes
            ' MapType.
            WebMap.Navigate(New Uri(mapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiffMap & "&width=" & PictureBox1.Width & "&height=" & PictureBox1.Height & "&maptype=" & MapType))

        Else

            WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiff & "&width=" & PictureBox1.Width & "&height=" & PictureBox1.Height & "&maptype=" & MapType))

        End If


        NoConnection = False
    End Sub

    ''' <summary>
    ''' Checks connectivity, reloads the map at the current centre and zoom, resets it, then
    ''' restarts the refresh timer.
    ''' </summary>
    Private Sub BtnReDraw_Click(sender As Object, e As System.EventArgs) Handles BtnReDraw.Click
        If isInternetOK() = False Then
            networkOK = False
            NetworkNotAvailable()
            NoConnection = True
            Exit Sub
        Else
            networkOK = True
        End If

        If (googlemapURL = Pro_Google Or googlemapURL = Std_Google) And checkLocationInTaiwan(CenterX, CenterY, trackBarZoom.Value, WebMap.Height, WebMap.Width, MapComp) = True Then
            WebMap.Navigate(New Uri(mapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiffMap & "&width=" & PictureBox1.Width & "&height=" & PictureBox1.Height & "&maptype=" & MapType))

        Else
            WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiff & "&width=" & PictureBox1.Width & "&height=" & PictureBox1.Height & "&maptype=" & MapType))

        End If

        ResetMap()

        TimerMapUpdateCount = 4
        TimerMapUpdate.Enabled = True

        NoConnection = False
    End Sub
End Class
