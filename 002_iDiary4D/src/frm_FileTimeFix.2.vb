Imports System.Data.SqlClient
Imports System.Drawing.Point
Imports System.Drawing.Bitmap
Imports System.Drawing.Image
Imports System.Drawing.Graphics
Imports System.Drawing


Partial Public Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

    Private Sub frm_FileTimeFix_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The main window's overlay is disabled while this window is active.
        frm_main.TransparentPictureBox1.Enabled = False
        FormActivate = True
    End Sub

    Private Sub frm_FileTimeFix_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        FormActivate = False
    End Sub

    Private Sub frm_FileTimeFix_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        frm_main.Focus()
    End Sub


    Private Sub frm_FileTimeFix_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim userinifile As String = Application.StartupPath() & "\User\" & UserID & "\plrs.ini"
        ' Size and position are saved only in Normal state, because minimized or maximized bounds
        ' are not the restore bounds.
        If Me.WindowState = FormWindowState.Normal Then
            SetINIKey(UserID, "FileTimeFixWidth", Me.Width, userinifile)
            SetINIKey(UserID, "FileTimeFixHeight", Me.Height, userinifile)
            SetINIKey(UserID, "FileTimeFixStartX", Me.Location.X, userinifile)
            SetINIKey(UserID, "FileTimeFixStartY", Me.Location.Y, userinifile)
        End If
        ' The state is saved as Normal=0, Minimized=1, Maximized=2, matching the values read at
        ' load.
        SetINIKey(UserID, "FileTimeWindowState", CInt(Me.WindowState), userinifile)

        ' Map switches made in this window are undone on close, and the main form's buttons are
        ' synced to the restored type.
        If MapType <> MapType_main Then
            MapType = MapType_main
            If MapType = 1 Then
                frm_main.btnMap.Visible = True
                frm_main.btnSatMap.Visible = False
                frm_main.btnLang.Visible = False
                frm_main.btnSatMap_Click(sender, e)
            Else
                frm_main.btnMap.Visible = False
                frm_main.btnSatMap.Visible = True
                If OSM = False Then
                    frm_main.btnLang.Visible = True
                End If
                frm_main.btnMap_Click(sender, e)
            End If
        End If
    End Sub

    Sub showGPSHistory()
        Me.ListViewGPSData.Clear()
        Dim i As Int32 = 0
        ' This zero-width first column hides the item's own text.
        Me.ListViewGPSData.Columns.Add("", 0, HorizontalAlignment.Left)
        Me.ListViewGPSData.Columns.Add(My.Resources.String0080, 86, HorizontalAlignment.Left)
        Me.ListViewGPSData.Columns.Add(My.Resources.String0081, 86, HorizontalAlignment.Left)
        ' The numeric zone gets a zero-width, hidden column. The visible column after it, under
        ' the same header, shows the zone name.
        Me.ListViewGPSData.Columns.Add(My.Resources.String0082, 0, HorizontalAlignment.Right)
        Me.ListViewGPSData.Columns.Add(My.Resources.String0082, 200, HorizontalAlignment.Left)
        Me.ListGPSHisQuery = "select GPSID,StartTime, EndTime,TimeZone,TimeZoneName,Status from GPSHistory order by StartTime"
        ListGPSHistory()
    End Sub

    Private Sub ListGPSHistory()
        Me.ListViewGPSData.Items.Clear()
        Me.DT1 = UDB_ExecuteSQL(Me.ListGPSHisQuery)

        Dim i As Int32 = 0
        Dim startDate As DateTime
        Dim EndDate As DateTime
        Dim Zone As Double
        Dim ZoneNAME As String
        For i = i To Me.DT1.Rows.Count - 1 Step 1
            startDate = Me.DT1.Rows(i).Item("StartTime")
            EndDate = Me.DT1.Rows(i).Item("EndTime")
            ' With type 0 every period is shifted by the current zone; otherwise each row uses its
            ' own stored TimeZone. For example, a stored start of 03:00 with zone 9 is shown as
            ' 12:00.
            If intTimeZoneType = 0 Then
                startDate = startDate.AddHours(CurrentTimeZone)
                EndDate = EndDate.AddHours(CurrentTimeZone)
                Zone = CurrentTimeZone
                ZoneNAME = Me.DT1.Rows(i).Item("TimeZoneName")
            Else
                startDate = startDate.AddHours(Me.DT1.Rows(i).Item("TimeZone"))
                EndDate = EndDate.AddHours(Me.DT1.Rows(i).Item("TimeZone"))
                Zone = Me.DT1.Rows(i).Item("TimeZone")
                ZoneNAME = Me.DT1.Rows(i).Item("TimeZoneName")
            End If
            ' The GPSID becomes the item key, with 0 when it is null. The item text stays empty
            ' and Status is used as the image key.
            ListViewGPSData.Items.Add(IIf(Me.DT1.Rows(i).Item("GPSID") Is System.DBNull.Value, 0, Me.DT1.Rows(i).Item("GPSID")), "", Me.DT1.Rows(i).Item("Status").ToString)
            ' Items(i) matches row i only because the list was cleared before filling.
            ListViewGPSData.Items(i).SubItems.Add(Format(startDate, "yy/MM/dd HH:mm"))
            ListViewGPSData.Items(i).SubItems.Add(Format(EndDate, "yy/MM/dd HH:mm"))
            ListViewGPSData.Items(i).SubItems.Add(Zone)
            ListViewGPSData.Items(i).SubItems.Add(ZoneNAME)
            ' The seconds-precision copies have no column, so they stay hidden but can be read
            ' back from the subitems.
            ListViewGPSData.Items(i).SubItems.Add(Format(startDate, "yy/MM/dd HH:mm:ss"))
            ListViewGPSData.Items(i).SubItems.Add(Format(EndDate, "yy/MM/dd HH:mm:ss"))
        Next

        frm_main.FocusGPSHistory(ListViewGPSData)
        OpenGPSData()
    End Sub

    Private Sub frm_FileFix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This keeps the map type in use at load time, so closing the form can restore the shared
        ' MapType.
        MapType_main = MapType
        Me.TabControlEX1.Enabled = True

        ' With OSM the lowest zoom level allowed is 2 instead of 1.
        If OSM = True Then
            Me.trackBarZoom.Minimum = 2
        Else
            Me.trackBarZoom.Minimum = 1
        End If
        chk = -2

        Me.Focus()
        Dim userinifile As String = Application.StartupPath() & "\User\" & UserID & "\plrs.ini"
        Dim x As Integer = 0
        ' If the key is missing, x stays 0 and is treated as Normal, so any saved width and height
        ' are applied.
        If GetINIKey(UserID, "FileTimeWindowState", "", userinifile) <> "" Then
            x = CInt(GetINIKey(UserID, "FileTimeWindowState", "", userinifile))
        End If
        If x = 1 Then
            Me.WindowState = FormWindowState.Minimized
        ElseIf x = 2 Then
            Me.WindowState = FormWindowState.Maximized
        ElseIf x = 0 Then
            If GetINIKey(UserID, "FileTimeFixWidth", "", userinifile) <> "" Then
                Me.Width = CInt(GetINIKey(UserID, "FileTimeFixWidth", "", userinifile))
            End If
            If GetINIKey(UserID, "FileTimeFixHeight", "", userinifile) <> "" Then
                Me.Height = CInt(GetINIKey(UserID, "FileTimeFixHeight", "", userinifile))
            End If
        End If

        ' Both coordinates must be present. Negative values are clamped to 0 so the window cannot
        ' open off the left or top edge.
        If GetINIKey(UserID, "FileTimeFixStartX", "", userinifile) <> "" And GetINIKey(UserID, "FileTimeFixStartY", "", userinifile) <> "" Then
            Dim X1 As Int32 = CInt(GetINIKey(UserID, "FileTimeFixStartX", "", userinifile))
            Dim Y1 As Int32 = CInt(GetINIKey(UserID, "FileTimeFixStartY", "", userinifile))
            If X1 < 0 Then
                X1 = 0
            End If
            If Y1 < 0 Then
                Y1 = 0
            End If
            Me.SetDesktopLocation(X1, Y1)
        End If

        If MapType = 1 Then
            Me.BtnMap.ForeColor = Color.Black
            Me.BtnMap.Visible = True
            Me.BtnSatMap.Visible = False
            Me.BtnLang.Visible = False
        Else
            Me.BtnSatMap.ForeColor = Color.Black
            Me.BtnMap.Visible = False
            Me.BtnSatMap.Visible = True
            If OSM = False Then
                Me.BtnLang.Visible = True
            End If
        End If

        TabControlEX1.SelectedIndex = 0
        SplitContainer2.Panel2Collapsed = True
        filelist.ShowItemToolTips = True
        filelist.LargeImageList = frm_main.IconsBig

    End Sub
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Splitter moves during startup are ignored, before the map is ready for resizing.
        If Me.Startup Then
            Exit Sub
        End If
        Try
            MapResize()
        Catch ex As Exception
            Dim st As String = ex.StackTrace & vbNewLine
            Dim msg As String = ex.Message
            Dim MethodName As String = "FileTimeFix_001"
            collectErr(st, msg, MethodName)
        End Try
    End Sub
    Private Sub MapResize()
        ' Every map layer is sized to the panel so the overlays line up with the browser map.
        WebMap.Width = panelMap.Width
        WebMap.Height = panelMap.Height
        WebGoogleMap.Width = panelMap.Width
        WebGoogleMap.Height = panelMap.Height
        PictureBox1.Width = panelMap.Width
        PictureBox1.Height = panelMap.Height
        TransparentPictureBox1.Width = panelMap.Width
        TransparentPictureBox1.Height = panelMap.Height
        MapWidth = WebMap.Width
        MapHeight = WebMap.Height
        ' The drawing bitmap is recreated at the new size. A zero width or height makes the Bitmap
        ' constructor throw, and the caller logs this as FileTimeFix_001.
        bmp = New Drawing.Bitmap(MapWidth, MapHeight)

        Try
            Dim doc As HtmlDocument = WebMap.Document
            Dim doc2 As HtmlDocument = WebGoogleMap.Document

            Dim injs As Boolean = False
            Dim google As Boolean = False
            ' A page counts as loaded only when its "loadcheck" element has a non-empty value.
            ' Scripts are sent only to the pages that report loaded.
            If doc IsNot Nothing AndAlso doc.All.Item("loadcheck") IsNot Nothing Then
                If doc.All.Item("loadcheck").GetAttribute("value") <> "" Then
                    injs = True
                End If
            End If
            If doc2 IsNot Nothing AndAlso doc2.All.Item("loadcheck") IsNot Nothing Then
                If doc2.All.Item("loadcheck").GetAttribute("value") <> "" Then
                    google = True
                End If
            End If

            If injs And google Then
                Try
                    ' Both browsers use WebMap's size, which is the same as WebGoogleMap's because
                    ' both were just set to the panel size.
                    runScript("mapResize(" & WebMap.Width & "," & WebMap.Height & ");centermap(" & CenterX & "," & CenterY & ");", _
                              "mapResize(" & WebMap.Width & "," & WebMap.Height & ");centermap(" & CenterX & "," & CenterY & ");", True)
                    mapInitResize = True
                Catch ex As Exception
                    Dim st As String = ex.StackTrace & vbNewLine
                    Dim msg As String = ex.Message
                    Dim MethodName As String = "FileTimeFix_002"
                    collectErr(st, msg, MethodName)
                End Try

            ElseIf injs Then
                Try
                    runScript("mapResize(" & WebMap.Width & "," & WebMap.Height & ");centermap(" & CenterX & "," & CenterY & ");", _
                            "", True)
                    mapInitResize = True
                Catch ex As Exception
                    Dim st As String = ex.StackTrace & vbNewLine
                    Dim msg As String = ex.Message
                    Dim MethodName As String = "FileTimeFix_003"
                    collectErr(st, msg, MethodName)
                End Try

            ElseIf google Then
                Try
                    runScript("", "mapResize(" & WebMap.Width & "," & WebMap.Height & ");centermap(" & CenterX & "," & CenterY & ");", _
                            True)
                Catch ex As Exception
                    Dim st As String = ex.StackTrace & vbNewLine
                    Dim msg As String = ex.Message
                    Dim MethodName As String = "FileTimeFix_004"
                    collectErr(st, msg, MethodName)
                End Try
            End If
        Catch ex As Exception

        End Try

        Try
            ' Each resize resets the update counter to 4 and restarts the update timer.
            TimerMapUpdateCount = 4
            TimerMapUpdate.Enabled = True
        Catch ex As Exception
            Dim st As String = ex.StackTrace & vbNewLine
            Dim msg As String = ex.Message
            Dim MethodName As String = "FileTimeFix_006"
            collectErr(st, msg, MethodName)
        End Try
    End Sub

    Private Sub NetworkNotAvailable()
        ' A blank bitmap the size of the map replaces whatever map image was shown.
        bmp2 = New Drawing.Bitmap(MapWidth, MapHeight)
        PictureBox1.Image = bmp2
        PictureBox1.Update()

        ' This centres the notice in the panel. For example, a 400-wide panel and a 100-wide
        ' picture give Left = 150.
        PicUnavailable.Left = ((panelMap.Width / 2) - (PicUnavailable.Width / 2))
        PicUnavailable.Top = ((panelMap.Height / 2) - (PicUnavailable.Height / 2))
        PicUnavailable.Visible = True
        TransparentPictureBox1.Update()
        TransparentPictureBox1.Enabled = False
        ' Map initialisation stops, and the network-check timer takes over.
        TimerMapInit.Enabled = False
        checkNetworkTimer.Enabled = True
    End Sub

End Class
