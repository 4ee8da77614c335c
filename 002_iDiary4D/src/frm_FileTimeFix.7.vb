' Drives a map shown in two embedded browsers (WebMap and WebGoogleMap), a picture slideshow in an
' info panel, a file preview window and the time-shift readout of a file time fixing form. The map
' keeps its state in shared fields: CenterX/CenterY and MapLayer hold the view, and IfProcessing
' is set while a page is busy and cleared from the browsers' status text. Wheel and trackbar zooms
' update those fields and then call ResetMap, which sends resize, zoom and center scripts through
' runScript. checkNetworkTimer waits for a network and then starts TimerMapInit, which retries the
' first map scripts until both mapinit and googleinit are set. The time fields split the gap
' between the recorded file time and the picked time into calendar parts.
Imports System.Drawing.Drawing2D
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports iDiary4D.Module1
Imports System.Drawing.Printing
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.ApplicationServices
Imports QuartzTypeLib
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ZzzzRangeBar

Partial Public Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

#Region "Parameter"

#End Region

#Region "Map_Modify"
    ''' <summary>
    ''' Skipped while dragging. When locate is set and the page's hidden locateX field has a value,
    ''' that position becomes both the current and the old center, and locate is cleared so this
    ''' happens once per request. The first time loadcheck has a value, the map is sized, zoomed and
    ''' centered, and mapinit is set.
    ''' </summary>
    Private Sub WebMap_StatusTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles WebMap.StatusTextChanged
        If m_MouseIsDrag = True Then
            Exit Sub
        End If
        If IfProcessing = False Then 'In the first time, call it.
            IsProcessing()
        End If

        If My.Computer.Network.IsAvailable Then
            Dim doc = WebMap.Document
            If Not doc Is Nothing AndAlso Not doc.All("locateX") Is Nothing AndAlso doc.All("locateX").GetAttribute("value") <> "" AndAlso locate = True Then
                If doc.All("locateX").GetAttribute("value") <> "" Then
                    OldCenterX = doc.All("locateX").GetAttribute("value")
                    OldCenterY = doc.All("locateY").GetAttribute("value")
                    CenterX = doc.All("locateX").GetAttribute("value")
                    CenterY = doc.All("locateY").GetAttribute("value")
                End If
                locate = False
            End If

            If Not doc Is Nothing And Not doc.All("loadcheck") Is Nothing And mapinit = False Then
                If doc.All("loadcheck").GetAttribute("value") <> "" Then
                    ' The zoom sent here is MapLayer plus mapLayerDiffMap. The second script
                    ' argument is empty; elsewhere that slot carries the scripts built with
                    ' mapLayerDiff and paired with googleinit.
                    runScript("mapResize(" + CStr(WebMap.Width) + "," & CStr(WebMap.Height) & ");" + _
                              "ZoomTo(" & CStr(MapLayer + mapLayerDiffMap) & ");" + _
                              "centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", "", True)
                    mapinit = True
                End If
            End If

            If Not doc Is Nothing And Not doc.All("loadcheck") Is Nothing Then
                If doc.All("loadcheck").GetAttribute("value") <> "" Then
                    ' For WebMap, a status of String0083, an empty status or "Done" all count as
                    ' finished once the page reports loadcheck.
                    If WebMap.StatusText = My.Resources.String0083 Or _
                    WebMap.StatusText = "" Or WebMap.StatusText = "Done" Then
                        EndProcessing()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only sets IfProcessing to True; calling it again while the flag is already set changes
    ''' nothing.
    ''' </summary>
    Sub IsProcessing()
        If IfProcessing = True Then
            Exit Sub
        Else
            IfProcessing = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the flag only when the status text equals String0083 and is not "Done". A caller
    ''' reaching here on an empty or "Done" status leaves the flag set. Any exception is ignored.
    ''' </summary>
    Public Sub EndProcessing()
        Try
            If IfProcessing = True Then
                If WebMap.StatusText = My.Resources.String0083 And _
                   Not WebMap.StatusText = "Done" Then
                    IfProcessing = False
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Map_Info"
    ''' <summary>
    ''' Returns the panel to the 200 x 200 size and hides it. BigSize is reset so the next picture
    ''' click enlarges it again.
    ''' </summary>
    Private Sub CloseInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseInfo.Click
        If BigSize = True Then
            BigSize = False
        End If
        PanelInfo.Width = 200
        PanelInfo.Height = 200
        PanelInfo.Visible = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each click switches the panel between 200 x 200 and 300 x 300.
    ''' </summary>
    Private Sub PictureBoxInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBoxInfo.Click

        If BigSize = False Then
            BigSize = True
            PanelInfo.Width = 300
            PanelInfo.Height = 300
        Else
            BigSize = False
            PanelInfo.Width = 200
            PanelInfo.Height = 200
        End If
        ' When the panel passes the map's right edge, its right edge is moved to panelMap.Width.
        ' For example, with a map 800 wide and a 300 panel, Left becomes 500.
        If PanelInfo.Right > panelMap.Right Then
            PanelInfo.Left = panelMap.Width - PanelInfo.Width
        End If

    End Sub
#End Region

#Region "map"
    ''' <summary>
    ''' Does nothing at either end of the zoom range or while getWheel is False. getWheel is cleared
    ''' here and set again by Timer2 after 200 ms, so quick wheel turns give at most one zoom step
    ''' per 200 ms. Zoom only changes in "Pan" mode, one level per notch.
    ''' </summary>
    Private Sub TransparentPictureBox1_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TransparentPictureBox1.MouseWheel

        If ((trackBarZoom.Value <= trackBarZoom.Minimum And e.Delta < 0) _
         Or (trackBarZoom.Value >= trackBarZoom.Maximum And e.Delta > 0)) Then
            Exit Sub
        End If
        If Not getWheel Then
            Exit Sub
        End If
        Timer2.Interval = 200
        Timer2.Enabled = True
        getWheel = False
        If MapMode = "Pan" Then

            If e.Delta > 0 Then
                trackBarZoom.Value = trackBarZoom.Value + 1
            Else
                trackBarZoom.Value = trackBarZoom.Value - 1
            End If

            ' With OSM, level 1 is never used and becomes 2.
            If OSM = True And trackBarZoom.Value = 1 Then
                trackBarZoom.Value = 2
            End If

            chkTrackBarZoomValue()

            If MapComp = "map" Then
                ' Keeps the point under the cursor in place. Its pixel offset from the center is
                ' scaled by the old layer's width minus the new one's, then divided by 1024. For
                ' example, with the cursor 100 px right of center, pWidth(old) = 2048 and
                ' pWidth(new) = 1024, CenterX moves by 100 × 1024 / 1024 = 100.
                CenterX = CenterX + ((e.X - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) _
                                       - (e.X - TransparentPictureBox1.Width / 2) * pWidth(trackBarZoom.Value)) / 1024
                ' Subtracted because screen Y grows downward while CenterY grows the other way.
                CenterY = CenterY - ((e.Y - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) _
                                       - (e.Y - TransparentPictureBox1.Height / 2) * pWidth(trackBarZoom.Value)) / 1024
            Else
                ' The other map uses pGWidth indexed by layer plus mapLayerDiff. Its Y is first
                ' moved by PixelToDegree, north when the cursor is above MapHeight/2 and south
                ' otherwise, and then has the offset at the new scale added.
                CenterX = CenterX + ((e.X - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) _
                                    - (e.X - TransparentPictureBox1.Width / 2) * pGWidth(trackBarZoom.Value + mapLayerDiff)) / 1024
                If e.Y < MapHeight / 2 Then
                    CenterY = PixelToDegree(MapLayer, CenterY, (TransparentPictureBox1.Height / 2 - e.Y), "N")
                Else
                    CenterY = PixelToDegree(MapLayer, CenterY, (e.Y - TransparentPictureBox1.Height / 2), "S")
                End If

                CenterY = CenterY + (e.Y - TransparentPictureBox1.Height / 2) * pGWidth(trackBarZoom.Value + mapLayerDiff) / 1024
            End If

            ' MapLayer is updated only now, because the center formulas above read the old layer.
            MapLayer = trackBarZoom.Value
            Application.DoEvents()
            ResetMap()

        End If
    End Sub

#End Region

#Region "Map_Info"
    ''' <summary>
    ''' Draws straight on the control with CreateGraphics, so the border lasts only until the
    ''' control next repaints. MouseLeave redraws it in silver.
    ''' </summary>
    Private Sub PictureBoxInfo_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBoxInfo.MouseHover
        Dim g As Graphics = PictureBoxInfo.CreateGraphics()
        g.DrawRectangle(Pens.Red, 0, 0, PictureBoxInfo.Width - 1, PictureBoxInfo.Height - 1)
        g.Dispose()
        Application.DoEvents()
    End Sub

    Private Sub PictureBoxInfo_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBoxInfo.MouseLeave
        Dim g As Graphics = PictureBoxInfo.CreateGraphics()
        g.DrawRectangle(Pens.Silver, 0, 0, PictureBoxInfo.Width - 1, PictureBoxInfo.Height - 1)
        g.Dispose()
        If BigSize = True Then
        Else
        End If
    End Sub

    Private Sub AxWindowsMediaPlayer1_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxWMPLib._WMPOCXEvents_MouseMoveEvent) Handles AxWindowsMediaPlayer1.MouseMoveEvent
        Application.DoEvents()
    End Sub

    Private Sub GroupBoxInfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBoxInfo.MouseMove
        If BigSize = True Then
        Else
        End If
    End Sub

    ''' <summary>
    ''' Slideshow over DTInfo. PIC_Index is one below the row shown, so the label shows PIC_Index +
    ''' 2 as the 1-based position. With 3 rows, PIC_Index goes -1 to 0 to 1 to 2, and after row 2 it
    ''' returns to -1, so the next tick shows row 0 again.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer3.Tick
        Try
            LabInfo3.Text = My.Resources.String0005 & DTInfo.Rows.Count & My.Resources.String0094 & PIC_Index + 2 & My.Resources.String0095
            LabInfo4.Text = DTInfo.Rows(PIC_Index + 1).Item("Filename") & My.Resources.String0008 & Format(DTInfo.Rows(PIC_Index + 1).Item("FileTime"), "yyyy/MM/dd HH:mm:ss")
            Dim oldInfoImage As Image = PictureBoxInfo.Image
            ' The path is startup folder\User\UserID\File\PID\Filename of the row. If loading
            ' fails, PIC_Index is not advanced, so the same row is tried on the next tick.
            PictureBoxInfo.Image = Image.FromFile(Application.StartupPath + "\User\" & UserID & "\File\" & DTInfo.Rows(PIC_Index + 1).Item("PID") & "\" & DTInfo.Rows(PIC_Index + 1).Item("Filename"))
            ' The previous image is disposed only after the new one is assigned, so the box never
            ' holds a disposed image and the file held by Image.FromFile is released.
            If oldInfoImage IsNot Nothing Then oldInfoImage.Dispose()
            PIC_Index += 1
            If PIC_Index + 1 = DTInfo.Rows.Count Then
                PIC_Index = -1
            End If
        Catch ex As Exception
            Dim ErrorStack As String = ex.StackTrace & vbNewLine
            Dim ErrorMsg As String = ex.Message
            Dim errPlaceCode As String = "FileTimeFix_022"
            collectErr(ErrorStack, ErrorMsg, errPlaceCode)
        End Try
    End Sub

    ''' <summary>
    ''' One-shot: re-arms the wheel handler and stops itself.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        getWheel = True
        Timer2.Enabled = False
    End Sub


    ''' <summary>
    ''' At the top of the range only zoom out stays enabled, at the bottom only zoom in, and in
    ''' between both are enabled.
    ''' </summary>
    Private Sub chkTrackBarZoomValue()
        If trackBarZoom.Value = trackBarZoom.Maximum Then
            BtnZoomIn.Enabled = False
            BtnZoomOut.Enabled = True
        ElseIf trackBarZoom.Value = trackBarZoom.Minimum Then
            BtnZoomIn.Enabled = True
            BtnZoomOut.Enabled = False
        Else
            BtnZoomIn.Enabled = True
            BtnZoomOut.Enabled = True
        End If
    End Sub

    Private Sub trackBarZoom_MouseUp(sender As Object, e As MouseEventArgs) Handles trackBarZoom.MouseUp
        lblGPSTimeInfo.Visible = False

        chkTrackBarZoomValue()

        If OSM = True And trackBarZoom.Value = 1 Then
            trackBarZoom.Value = 2
        End If

        ' Both script slots get a ZoomTo, the first offset by mapLayerDiffMap and the second by
        ' mapLayerDiff. ResetMap then zooms again and centers on CenterX/CenterY.
        runScript("ZoomTo(" & CStr(trackBarZoom.Value + mapLayerDiffMap) & ");", "ZoomTo(" & CStr(trackBarZoom.Value + mapLayerDiff) & ");", True)
        MapLayer = trackBarZoom.Value
        ResetMap()
        WebToPicturebox()
    End Sub

    ''' <summary>
    ''' btnALL and btnSingle act as a pair: each click checks one and unchecks the other.
    ''' </summary>
    Private Sub btnALL_Click(sender As Object, e As EventArgs) Handles btnALL.Click
        btnALL.Checked = True
        btnSingle.Checked = False
    End Sub

    Private Sub btnSingle_Click(sender As Object, e As EventArgs) Handles btnSingle.Click
        btnALL.Checked = False
        btnSingle.Checked = True
    End Sub

    Private Sub frm_FileTimeFix_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    End Sub


    ''' <summary>
    ''' Item names hold full paths. For C:\a\b\c.jpg, pn becomes "b" (the parent folder) and fn
    ''' becomes "c.jpg". pn is replaced by NewDirName when NewDirName is set and different.
    ''' </summary>
    Private Sub filelist_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles filelist.MouseDoubleClick
        If filelist.SelectedItems.Count > 0 Then
            Dim Extension As String
            Dim fn, pid As String
            Dim fc As Object
            Dim pn As String
            Dim IfImage As Boolean = False
            pn = filelist.SelectedItems(0).Name
            pn = Strings.Left(pn, pn.LastIndexOf("\"c))
            pn = pn.Substring(pn.LastIndexOf("\"c) + 1)
            fn = filelist.SelectedItems(0).Name.Substring(filelist.SelectedItems(0).Name.LastIndexOf("\"c) + 1)
            If NewDirName <> "" And NewDirName <> pn Then
                pn = NewDirName
            End If

            Dim fnum As Integer = filelist.Items.Count
            f_infoWindowFileFix.lblFileCount.Text = "/" & fnum
            ' The preview window's index is 1-based, out of filelist.Items.Count.
            f_infoWindowFileFix.txtFileIndex.Text = filelist.SelectedItems(0).Index + 1

            Extension = IO.Path.GetExtension(filelist.SelectedItems(0).Name)

            ' The rotate buttons are disabled first and enabled again only for files that
            ' getFileType reports as "pic".
            f_infoWindowFileFix.btn90right.Enabled = False
            f_infoWindowFileFix.btn90left.Enabled = False
            f_infoWindowFileFix.btn180.Enabled = False

            fc = getFileType(Extension)
            If fc = "pic" Then
                Dim oldPreviewImage As Image = f_infoWindowFileFix.PictureBox1.Image
                ' The old preview image is disposed after the swap so the file it was loaded from
                ' is released.
                f_infoWindowFileFix.PictureBox1.Image = Image.FromFile(filelist.SelectedItems(0).Name)
                If oldPreviewImage IsNot Nothing Then oldPreviewImage.Dispose()
                f_infoWindowFileFix.PictureBox1.BringToFront()
                f_infoWindowFileFix.PictureBox1.Visible = True
                f_infoWindowFileFix.AxWindowMediaPlayer1.settings.autoStart = False
                f_infoWindowFileFix.btn90right.Enabled = True
                f_infoWindowFileFix.btn90left.Enabled = True
                f_infoWindowFileFix.btn180.Enabled = True
            ElseIf fc = "video" Or fc = "audio" Then
                f_infoWindowFileFix.AxWindowMediaPlayer1.Visible = True
                f_infoWindowFileFix.AxWindowMediaPlayer1.settings.autoStart = True
                f_infoWindowFileFix.AxWindowMediaPlayer1.URL = filelist.SelectedItems(0).Name
                f_infoWindowFileFix.AxWindowMediaPlayer1.BringToFront()
            Else
                f_infoWindowFileFix.AxWebBrowser1.Visible = True
                Dim Pagenum As String = ""
                ' For PDFs, "#toolbar=0" is added to the address that is opened. Anything that is
                ' not a picture, video or audio file goes to the web browser control.
                If LCase(Extension) = ".pdf" Then
                    Pagenum = "#toolbar=0"
                End If
                f_infoWindowFileFix.AxWebBrowser1.Navigate2(filelist.SelectedItems(0).Name & Pagenum)
                f_infoWindowFileFix.AxWebBrowser1.BringToFront()
                f_infoWindowFileFix.AxWindowMediaPlayer1.settings.autoStart = False
            End If

            f_infoWindowFileFix.lblFileCount.Text = "/" & fnum
            f_infoWindowFileFix.txtFileIndex.Text = filelist.SelectedItems(0).Index + 1
            ' callForm shows the window before Update and chkFileIndex run against the index set
            ' above.
            callForm(f_infoWindowFileFix, Me)

            f_infoWindowFileFix.Update()
            f_infoWindowFileFix.chkFileIndex()
            Me.UseWaitCursor = False
        End If

    End Sub

    Private Sub filelist_MouseDown(sender As Object, e As MouseEventArgs) Handles filelist.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If filelist.SelectedItems.Count > 0 Then
                ' Own double-click check: a second left press on the same item within the system
                ' double-click time, not already reported by the list as a double click, opens the
                ' preview. clicktime starts at Date.MinValue, so the first press never matches.
                If e.Clicks = 1 And Now.Subtract(clicktime).TotalMilliseconds < SystemInformation.DoubleClickTime And _
                    filelist.SelectedItems(0).Name = clickfilename And e.Button = Windows.Forms.MouseButtons.Left Then
                    filelist_MouseDoubleClick(sender, e)
                End If
                ' Recorded on every left press with a selection, so a third quick press on the
                ' same item is checked against the second.
                clickfilename = filelist.SelectedItems(0).Name
                clicktime = Now

            End If
        End If

    End Sub

    Private Sub filelist_SelectedIndexChanged(sender As Object, e As EventArgs) Handles filelist.SelectedIndexChanged

    End Sub
    Private Sub ts_AboutPLRS_Click(sender As Object, e As EventArgs)
        frm_AboutPLRS.Show(Me)
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, without the usual form closing.
    ''' </summary>
    Private Sub ts_End_Click(sender As Object, e As EventArgs)
        End
    End Sub

    ''' <summary>
    ''' Runs the main form's logout first, then closes this form and returns focus to the main form.
    ''' </summary>
    Private Sub btnLogout_Click(sender As Object, e As EventArgs)
        frm_main.btnLogout_Click(sender, e)
        Me.Close()
        frm_main.Focus()
    End Sub

    ''' <summary>
    ''' Each of the two initial scripts is retried on every tick until it runs without an exception.
    ''' Its flag is set only on success, and the timer stops once both flags are set.
    ''' </summary>
    Private Sub TimerMapInit_Tick(sender As Object, e As EventArgs) Handles TimerMapInit.Tick
        If mapinit = False Then
            Try
                runScript("mapResize(" & CStr(WebMap.Width) & "," & CStr(WebMap.Height) & ");" & _
                "ZoomTo(" & CStr(MapLayer + mapLayerDiffMap) & ");" & _
                "centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", "", True)
                mapinit = True
            Catch ex As Exception
                Dim ErrorStack As String = ex.StackTrace & vbNewLine
                Dim ErrorMsg As String = ex.Message
                Dim errPlaceCode As String = "FileTimeFix_023"
                collectErr(ErrorStack, ErrorMsg, errPlaceCode)
            End Try
        End If
        If googleinit = False Then
            Try
                runScript("", "mapResize(" & CStr(WebMap.Width) & "," & CStr(WebMap.Height) & ");" & _
                 "ZoomTo(" & CStr(MapLayer + mapLayerDiff) & ");" & _
                 "centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", True)

                googleinit = True
            Catch ex As Exception
                Dim ErrorStack As String = ex.StackTrace & vbNewLine
                Dim ErrorMsg As String = ex.Message
                Dim errPlaceCode As String = "FileTimeFix_024"
                collectErr(ErrorStack, ErrorMsg, errPlaceCode)
            End Try
        End If
        If mapinit = True And googleinit = True Then
            TimerMapInit.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Polls until a network is available, then starts map init, enables the map overlay, hides the
    ''' unavailable picture and stops itself.
    ''' </summary>
    Private Sub checkNetworkTimer_Tick(sender As Object, e As EventArgs) Handles checkNetworkTimer.Tick
        If My.Computer.Network.IsAvailable Then
            TimerMapInit.Enabled = True
            TransparentPictureBox1.Enabled = True
            checkNetworkTimer.Enabled = False
            PicUnavailable.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Marks the map as processing, moves OSM level 1 to 2, and sends the resize as well only on
    ''' the first call (mapInitResize). Later calls send just zoom and center. Script errors are
    ''' ignored. The old center then takes the current one.
    ''' </summary>
    Public Sub ResetMap()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        IsProcessing()
        If OSM = True And MapLayer = 1 Then
            MapLayer = 2
        End If

        Try
            If mapInitResize = False Then
                runScript("mapResize(" & CStr(WebMap.Width) & "," & CStr(WebMap.Height) & "); " & _
                    "ZoomTo(" & CStr(MapLayer + mapLayerDiffMap) & "); " & _
                    "centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", _
                    "mapResize(" & CStr(WebMap.Width) & "," & CStr(WebMap.Height) & "); " & _
                    "ZoomTo(" & CStr(MapLayer + mapLayerDiff) & "); " & _
                    "centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", True)
                mapInitResize = True
            Else
                runScript("ZoomTo(" & CStr(MapLayer + mapLayerDiffMap) & ");centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", _
                "ZoomTo(" & CStr(MapLayer + mapLayerDiff) & ");centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", True)
            End If
        Catch ex As Exception

        End Try

        OldCenterX = CenterX
        OldCenterY = CenterY
    End Sub

    ''' <summary>
    ''' Like the WebMap handler, but also skipped in "Run" mode. An empty status does not count as
    ''' finished here. Any exception, such as a missing document or element, is swallowed.
    ''' </summary>
    Private Sub WebGoogleMap_StatusTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles WebGoogleMap.StatusTextChanged
        If m_MouseIsDrag = True Then
            Exit Sub
        End If

        If MapMode = "Run" Then
            Exit Sub
        End If

        If IfProcessing = False Then
            IsProcessing()
        End If
        If My.Computer.Network.IsAvailable Then
            Dim doc = WebGoogleMap.Document
            Try
                If doc.All("locateX").GetAttribute("value") <> "" And locate = True Then
                    If doc.All("locateX").GetAttribute("value") <> "" Then
                        OldCenterX = doc.All("locateX").GetAttribute("value")
                        OldCenterY = doc.All("locateY").GetAttribute("value")
                        CenterX = doc.All("locateX").GetAttribute("value")
                        CenterY = doc.All("locateY").GetAttribute("value")
                    End If
                    locate = False
                End If
                If Not doc Is Nothing And Not doc.All("loadcheck") Is Nothing And googleinit = False Then
                    If doc.All("loadcheck").GetAttribute("value") <> "" Then
                        runScript("", "mapResize(" + CStr(WebGoogleMap.Width) + "," & CStr(WebGoogleMap.Height) & ");" + _
                                  "ZoomTo(" & CStr(MapLayer + mapLayerDiff) & ");" + _
                                  "centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", True)
                        googleinit = True
                    End If
                End If
                If Not doc Is Nothing And Not doc.All("loadcheck") Is Nothing Then
                    If doc.All("loadcheck").GetAttribute("value") <> "" Then
                        If WebGoogleMap.StatusText = My.Resources.String0083 Or _
                            WebGoogleMap.StatusText = "Done" Then
                            EndProcessing()
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Calendar month distance that ignores days and times. For example, 2012/01/31 to 2013/03/01
    ''' gives 1 × 12 + (3 − 1) = 14.
    ''' </summary>
    Public Function getMonthSpan_bk(dt1 As Date, dt2 As Date) As Integer
        Dim y, m As Integer
        y = dt2.Year - dt1.Year
        m = dt2.Month - dt1.Month
        m += 12 * y
        Return m
    End Function

    ''' <summary>
    ''' days / 30 is a Double rounded to the nearest Integer when assigned (half to even), and Mod
    ''' 12 keeps the months within a year. For example, 400 days gives 13.33, then 13, then 1.
    ''' </summary>
    Public Function getMonthSpan(days As Integer) As Integer
        Dim ts, m As Integer
        ts = days / 30
        m = ts Mod 12
        Return m
    End Function
    ''' <summary>
    ''' Rounds to the nearest whole year rather than truncating. For example, 548 / 365 = 1.50 gives
    ''' 2.
    ''' </summary>
    Public Function getYearSpan(days As Integer) As Integer
        Dim ts As Integer
        ts = days / 365
        Return ts
    End Function

    ''' <summary>
    ''' Shows the recorded time of the selected file as its fixed time and, through getDateDiff,
    ''' the distance of the picked time from it.
    ''' </summary>
    Private Sub setFixedTime()
        lblFixedTime.Text = Format(origFileTime.Value, "yyyy/MM/dd HH:mm:ss")
        getDateDiff()
    End Sub

    ''' <summary>
    ''' Splits the shift from the recorded time (origFileTime) to the picked time (txtSDate) into
    ''' calendar years, months, days, hours, minutes and seconds, all with the sign of the shift.
    ''' For example 2012/01/31 10:00:00 to 2013/03/01 09:00:00 gives 1 year, 1 month, 0 days and
    ''' 23 hours; the way back gives the same values negative.
    ''' </summary>
    Private Sub getDateDiff()
        ' The two times are swapped so the span is always positive, and sign restores the
        ' direction at the end.
        Dim fromTime As Date = origFileTime.Value
        Dim toTime As Date = txtSDate.Value
        Dim sign As Integer = 1
        If toTime < fromTime Then
            sign = -1
            fromTime = txtSDate.Value
            toTime = origFileTime.Value
        End If
        ' The month count ignores the days, so it is one too many when the day and time of the
        ' later date come before those of the earlier one.
        Dim months As Integer = getMonthSpan_bk(fromTime, toTime)
        ' AddMonths clamps to the last day of a shorter month. In the summary's example, 31 Jan +
        ' 14 months is 31 Mar, which is past 1 Mar, so months becomes 13. 31 Jan + 13 months is 28
        ' Feb, which leaves 23 hours.
        If fromTime.AddMonths(months) > toTime Then months -= 1
        Dim rest As TimeSpan = toTime.Subtract(fromTime.AddMonths(months))
        ' \ and Mod split the month count. For example, 13 gives 1 year and 1 month.
        txtYear.Value = sign * (months \ 12)
        txtMonth.Value = sign * (months Mod 12)
        txtDay.Value = sign * rest.Days
        txtHour.Value = sign * rest.Hours
        txtMin.Value = sign * rest.Minutes
        txtSec.Value = sign * rest.Seconds
    End Sub

    ''' <summary>
    ''' The difference is recalculated only when chk was 0 on entry. A value of 1 or more set before
    ''' the change makes this call skip the recalculation, and both branches leave chk at 0.
    ''' </summary>
    Private Sub txtSDate_ValueChanged(sender As Object, e As EventArgs) Handles txtSDate.ValueChanged
        chk += 1
        If chk < 2 Then
            getDateDiff()
            chk = 0
        Else
            chk = 0
        End If

    End Sub


End Class
