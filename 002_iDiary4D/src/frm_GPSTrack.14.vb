' Handles the track-playback and point-inspection side of the GPS track map form. SelectNextPoint
' steps a selection marker through the track rows in DT in GPSTime order, converting each point's
' X/Y into pixel positions on the map bitmap. The last chosen time is kept in LastSelectTime so
' the next call can resume from it. Hovering a marker handle runs showFileInfo, which turns a
' small pixel box around openFileInfoX/openFileInfoY into coordinate bounds and queries the
' database for files attached to the points in openFileInfoDR, then shows the first file in
' f_infoWindowGPS. The pic0 (start) and pic1 (end) handles are dragged through shared state
' (p_MouseIsDown, oldex/oldey, PICSelect), and size changes are deferred through mapResizeTimer
' before the map is redrawn.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Data.SQLite
Imports System.Windows.Forms.MessageBox
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Security.Cryptography

Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    '[自動撥放] 選下一點
    Private Sub SelectNextPoint()
        ' Advances the playback selection to the row whose GPSTime follows LastSelectTime, or to
        ' row 0 of DT on the first call. It redraws the map, then paints a marker with a red frame
        ' at that point. The marker is green by default, black when source is 9, and yellow when
        ' IfModify is non-empty; the yellow test runs last, so it wins.
        Dim gra As Graphics = Graphics.FromImage(Me.bmp)
        Dim oldImage As Image
        Dim newImage As Image = My.Resources.POI_Green
        Dim DRTemp() As DataRow
        Dim DTTem As DataTable


        ' Sets ClickSelectNext to record that the selection came from this stepping routine.
        ClickSelectNext = True

        ' Clears any earlier rubber-band selection and its bounds so ResetMap and DrawPoint do not
        ' redraw an old rectangle.
        TransparentPictureBox2.Left = 0
        TransparentPictureBox2.Top = 0
        TransparentPictureBox2.Width = 0
        TransparentPictureBox2.Height = 0
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0

        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0

        ResetMap()

        If MapComp = "map" Then
        Else
        End If

        ' DateTime.MinValue marks that nothing has been selected yet, so stepping starts at the
        ' first row of DT.
        If LastSelectTime = DateTime.MinValue Then '如果是第一次選取則以Timer的第一個顯示的點為第一個點
            NextSelectTime = DT.Rows(0).Item("GPSTime")
            If MapComp = "map" Then
                ' Linear projection with 1024 pixels per pWidth(MapLayer) units, centred on
                ' CenterX/CenterY and shifted by half the icon size. Screen Y grows downward, so Y
                ' is subtracted. Example: MapWidth 800, PIC_Size 16, X−CenterX = 0.5 and pWidth =
                ' 2 give SelectX = 400 − 8 + 0.5·512 = 648.
                SelectX = MapWidth / 2 - PIC_Size / 2 + (DT.Rows(0).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                SelectY = MapHeight / 2 - PIC_Size / 2 - (DT.Rows(0).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
            Else
                ' In the other map mode X stays linear through pGWidth at the layer offset by
                ' mapLayerDiff. Y goes through DegreeToPixel, which takes a non-negative distance
                ' plus a direction, "N" above the centre and "S" below it, so the sign is applied
                ' here.
                SelectX = MapWidth / 2 - PIC_Size / 2 + (DT.Rows(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                If DT.Rows(0).Item("Y") - CenterY >= 0 Then
                    SelectY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, DT.Rows(0).Item("Y") - CenterY, "N")
                Else
                    SelectY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - DT.Rows(0).Item("Y"), "S")
                End If
            End If
            If DT.Rows(0).Item("source") = 9 Then
                newImage = My.Resources.POI_Black
            End If
            If Not DT.Rows(0).Item("IfModify") = "" Then
                newImage = My.Resources.POI_Yellow
            End If
        Else
            ' DataTable.Select with a string filter on the formatted time, sorted by GPSTime, so
            ' element 0 is the nearest later point. Formatting to whole seconds means rows in the
            ' same second as LastSelectTime are skipped.
            DRTemp = DT.Select("GPSTime>'" & Format(LastSelectTime, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            If DRTemp.Length > 0 Then
                NextSelectTime = DRTemp(0).Item("GPSTime")
                If MapComp = "map" Then
                    SelectX = MapWidth / 2 - PIC_Size / 2 + (DRTemp(0).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                    SelectY = MapHeight / 2 - PIC_Size / 2 - (DRTemp(0).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                Else
                    SelectX = MapWidth / 2 - PIC_Size / 2 + (DRTemp(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                    If DRTemp(0).Item("Y") - CenterY >= 0 Then
                        SelectY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, DRTemp(0).Item("Y") - CenterY, "N")
                    Else
                        SelectY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - DRTemp(0).Item("Y"), "S")
                    End If
                End If
                If DRTemp(0).Item("source") = 9 Then
                    newImage = My.Resources.POI_Black
                End If
                If Not DRTemp(0).Item("IfModify") = "" Then
                    newImage = My.Resources.POI_Yellow
                End If
            Else
                ' When no later point exists, playback wraps. The next time comes from the first
                ' row of DT_Show, while the position and colour are taken from DT row 0.
                NextSelectTime = DT_Show.Rows(0).Item("GPSTime") '找不到則下一個點從Timer第一個顯示點開始
                If MapComp = "map" Then
                    SelectX = MapWidth / 2 - PIC_Size / 2 + (DT.Rows(0).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                    SelectY = MapHeight / 2 - PIC_Size / 2 - (DT.Rows(0).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                Else
                    SelectX = MapWidth / 2 - PIC_Size / 2 + (DT.Rows(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                    If DT.Rows(0).Item("Y") - CenterY >= 0 Then
                        SelectY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, DT.Rows(0).Item("Y") - CenterY, "N")
                    Else
                        SelectY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - DT.Rows(0).Item("Y"), "S")
                    End If
                End If
                If DT.Rows(0).Item("source") = 9 Then
                    newImage = My.Resources.POI_Black
                End If
                If Not DT.Rows(0).Item("IfModify") = "" Then
                    newImage = My.Resources.POI_Yellow
                End If
            End If
        End If

        ' The marker box is one pixel larger than the icon so that the red frame drawn at PIC_Size
        ' still fits inside it.
        SelectWidth = PIC_Size + 1
        SelectHeight = PIC_Size + 1

        TransparentPictureBox2.Left = SelectX
        TransparentPictureBox2.Top = SelectY
        TransparentPictureBox2.Width = SelectWidth
        TransparentPictureBox2.Height = SelectHeight

        ' DrawPoint runs first so the marker and frame are painted on top of the track.
        ' TransparentPictureBox2 is sized to the marker only while this drawing happens.
        DrawPoint()
        gra.DrawImage(newImage, SelectX, SelectY)
        gra.DrawRectangle(Pens.Red, SelectX, SelectY, PIC_Size, PIC_Size)
        gra.Dispose()
        TransparentPictureBox2.Left = 0
        TransparentPictureBox2.Top = 0
        TransparentPictureBox2.Width = 0
        TransparentPictureBox2.Height = 0

        ' Update and DoEvents push the new frame to the screen straight away, which matters when
        ' this runs repeatedly during automatic playback.
        PictureBox1.Update()
        Application.DoEvents()
        ' Stored last, so the next call searches for rows after the point just drawn.
        LastSelectTime = NextSelectTime
    End Sub

    ''' <summary>
    ''' Only records the new size and starts the timer; the costly map rebuild is deferred to
    ''' mapResizeTimer_Tick.
    ''' </summary>
    Private Sub frm_GPSTrack_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        formWidth = Me.Width
        formHeight = Me.Height
        mapResizeTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer fires once, because it disables itself. The map is rebuilt only if the form still
    ''' has the size recorded by the last SizeChanged.
    ''' </summary>
    Private Sub mapResizeTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mapResizeTimer.Tick
        mapResizeTimer.Enabled = False
        If formWidth = Me.Width And formHeight = Me.Height Then
            MapResize()
            ResetMap()
        End If
    End Sub

    ''' <summary>
    ''' Both radio buttons share setPlayByTimeType, which reads the current choice itself.
    ''' </summary>
    Private Sub rdoPlayByTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPlayByTime.CheckedChanged
        setPlayByTimeType()
    End Sub

    Private Sub rdoPlayByPoint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPlayByPoint.CheckedChanged
        setPlayByTimeType()
    End Sub

    ''' <summary>
    ''' Starts a drag of the start handle. PICSelect = 0 limits the following MouseMove events to
    ''' pic0, and the old position is saved before moving. Selection bounds are zeroed so no
    ''' rectangle is drawn during the drag.
    ''' </summary>
    Private Sub TPIC0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic0.MouseDown, TPIC0.MouseDown

        p_MouseIsDown = True
        oldex = e.X
        oldey = e.Y

        PICSelect = 0
        pic0.BringToFront()
        IfPICStartMove = False
        OldPICSelectStartLeft = pic0.Left
        OldPICSelectStartTop = pic0.Top

        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0
        SelectWidth = 0
        SelectHeight = 0
    End Sub

    Private Sub TPIC0_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPIC0.MouseHover
        showFileInfo()
    End Sub

    Private Sub showFileInfo()
        ' Builds the info popup for the track points under the hovered handle. It shows point
        ' count and satellite count, the bounds of a ±6 pixel box around openFileInfoX/Y, and the
        ' first file linked to those points: an image, media in the player, a FlagMark note, or
        ' other files in the browser. If nothing is linked, the popup is closed.
        Dim oldTopY, newTopY As Double
        Dim oldbottomY, newbottomY As Double
        Dim oldLeftX, newLeftX As Double
        Dim newRightX, oldRightX As Double

        ' Returns early on a null or empty point set. This also keeps the later trailing-comma
        ' trim from running on an empty string.
        If openFileInfoDR Is Nothing Then Exit Sub
        If openFileInfoDR.Length = 0 Then Exit Sub
        '計算經緯度
        If MapComp = "map" Then
            ' Inverse of the projection in SelectNextPoint. Pixel offsets from the map centre, ±6
            ' pixels, are scaled by pWidth/1024 back to coordinates; screen Y is flipped, so the
            ' top edge uses +6.
            newTopY = CenterY + ((MapHeight / 2) - openFileInfoY + 6) * pWidth(MapLayer) / 1024
            newbottomY = CenterY + ((MapHeight / 2) - openFileInfoY - 6) * pWidth(MapLayer) / 1024
            newLeftX = CenterX + ((openFileInfoX - MapWidth / 2) - 6) * pWidth(MapLayer) / 1024
            newRightX = CenterX + ((openFileInfoX - MapWidth / 2) + 6) * pWidth(MapLayer) / 1024
        Else
            ' In the other mode latitude goes through PixelToDegree with "N", and the pixel offset
            ' from the centre is passed signed. Longitude stays linear through pGWidth.
            newTopY = PixelToDegree(MapLayer, CenterY, (MapHeight / 2) - openFileInfoY + 6, "N")
            newbottomY = PixelToDegree(MapLayer, CenterY, (MapHeight / 2) - openFileInfoY - 6, "N")
            newLeftX = CenterX + ((openFileInfoX - MapWidth / 2) - 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
            newRightX = CenterX + ((openFileInfoX - MapWidth / 2) + 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
        End If

        f_infoWindowGPS.LabInfo1.Text = "共" & openFileInfoDR.Length & "筆軌跡點　衛星數：" & openFileInfoDR(0).Item("SCount").ToString
        f_infoWindowGPS.LabInfo2.Text = "select * from GPSData where X>=" & newLeftX & " and X<=" & newRightX & " and Y>=" & newbottomY & " and Y<=" & newTopY & " and " & GPSTimeQueryString

        f_infoWindowGPS.LabInfo3.Text = ""
        Dim Q2 As String = ""
        Dim Q3 As String = ""
        Dim gt As Date

        ' Builds a comma-separated list of quoted sortable ("s") timestamps, for example
        ' '2000-01-01T10:00:00','…', for the IN clause. The final comma is then cut off.
        For ni = 0 To openFileInfoDR.Length - 1
            gt = openFileInfoDR(ni).Item("GPSTime")
            Q2 = Q2 & "'" & gt.ToString("s") & "',"
        Next
        Q2 = Strings.Left(Q2, Len(Q2) - 1)

        ' A form tagged "Topic" lists imported files linked through linkTable. Otherwise it lists
        ' GPSData rows that carry a file (non-empty PID and FileName) or have flag 'L'; flag is
        ' the first sort key.
        If Me.Tag = "Topic" Then
            Q3 = "select * from ImportFileRec where FileName in (select FileName from GPSData where GPStime in (" & Q2 & "))  and FID in (select FID from linkTable)  order by FileTime"

        Else
            Q3 = "select * from GPSData where GPSTime in (" & Q2 & ") and ((PID <> '' and FileName <>'') or (flag='L'))   order by flag,GPSTime"
        End If

        DTInfo = UDB_ExecuteSQL(Q3)

        If DTInfo.Rows.Count <> 0 Then
            Dim ft2, ft3 As String
            Dim st As Object
            f_infoWindowGPS.LabInfo3.Text = "共 " & DTInfo.Rows.Count & " 個檔案" & "  " & "第 1 個"

            '時間
            Dim postedDateTime2 As DateTime = CDate(DTInfo.Rows(0).Item("GPSTime"))
            ' Stored times are shifted for display by either the local offset dblLocalTimeZone or
            ' the TimeZone column of DT's first row, depending on intTimeZoneType.
            If intTimeZoneType = 0 Then
                postedDateTime2 = postedDateTime2.AddHours(dblLocalTimeZone) 'local
            Else
                postedDateTime2 = postedDateTime2.AddHours(DT.Rows(0).Item("TimeZone")) 'GPS
            End If

            f_infoWindowGPS.LabInfo4.Text = DTInfo.Rows(0).Item("Filename") & "　" & Format(postedDateTime2, "yyyy/MM/dd HH:mm:ss")

            ' Files are looked up under the application folder in
            ' User\<UserID>\File\<PID>\<Filename>. getFileType picks the viewer from the
            ' extension.
            ft2 = System.IO.Path.GetExtension(System.Windows.Forms.Application.StartupPath + "\User\" & UserID & "\File\" & DTInfo.Rows(0).Item("PID") & "\" & DTInfo.Rows(0).Item("Filename"))
            ft3 = System.Windows.Forms.Application.StartupPath + "\User\" & UserID & "\File\" & DTInfo.Rows(0).Item("PID") & "\" & DTInfo.Rows(0).Item("Filename")

            Dim ifplay As Boolean = False
            st = getFileType(ft2)
            If st = "pic" Then
                ' The new bitmap is assigned before the previous one is disposed, so the
                ' PictureBox never shows a disposed image.
                Dim oldInfoImage As Image = f_infoWindowGPS.PictureBoxInfo.Image
                f_infoWindowGPS.PictureBoxInfo.Image = System.Drawing.Bitmap.FromFile(ft3)
                If oldInfoImage IsNot Nothing Then oldInfoImage.Dispose()
                f_infoWindowGPS.PictureBoxInfo.BringToFront()
                f_infoWindowGPS.PictureBoxInfo.Visible = True
                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
            ElseIf st = "video" Or st = "audio" Then
                f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = True
                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = True
                f_infoWindowGPS.AxWindowsMediaPlayer1.URL = ft3
                f_infoWindowGPS.AxWindowsMediaPlayer1.BringToFront()
            Else
                f_infoWindowGPS.AxWebBrowser1.Visible = True

                ' Rows with flag 'L' have no file. Their text is read from FlagMark by the same
                ' timestamp and shown in the RichTextBox, and the file labels are cleared.
                If DTInfo.Rows(0).Item("flag") = "L" Then
                    Q3 = "select * from FlagMark where GPSTime='" & CDate(DTInfo.Rows(0).Item("GPSTime")).ToString("s") & "'"
                    Dim DTTem As DataTable = UDB_ExecuteSQL(Q3)
                    If DTTem.Rows.Count > 0 Then
                        f_infoWindowGPS.LabInfo4.Text = ""
                        f_infoWindowGPS.LabInfo3.Text = ""
                        UseVideoTimer = False
                        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
                        f_infoWindowGPS.RichTextBox1.Text = DTTem.Rows(0).Item("content")
                        f_infoWindowGPS.RichTextBox1.BringToFront()
                        f_infoWindowGPS.RichTextBox1.Visible = True
                    End If
                Else
                    Dim paras As String = ""
                    ' For PDFs the "#toolbar=0" fragment is appended to the path before
                    ' navigating.
                    If LCase(ft2) = ".pdf" Then
                        paras = "#toolbar=0"
                    End If
                    f_infoWindowGPS.AxWebBrowser1.Navigate(ft3 + paras)
                    f_infoWindowGPS.AxWebBrowser1.BringToFront()
                End If
                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
            End If

            ' Timer3 on the info window is enabled only when more than one file matched.
            If DTInfo.Rows.Count > 1 Then
                f_infoWindowGPS.Timer3.Enabled = True
            End If
            Dim rightTopYLen As Integer = 0
            If Me.WindowState = FormWindowState.Maximized Then
                rightTopYLen = 30
            End If


            PanelInfo.Tag = "Pan"
            ' The popup is shown owned by this form, and focus comes back so hovering on the map
            ' keeps working. An already open but minimized popup is restored instead.
            If Not IsOpen("f_infoWindowGPS") And Not ifplay Then
                f_infoWindowGPS.Show(Me)
                Me.Focus()
            Else
                If f_infoWindowGPS.WindowState = FormWindowState.Minimized Then f_infoWindowGPS.WindowState = FormWindowState.Normal
            End If

            Application.DoEvents()
        Else
            ' No linked files: the popup is closed, its timer stopped, the index reset and the
            ' panel hidden.
            If IsOpen("f_infoWindowGPS") = True Then
                f_infoWindowGPS.Close()
            End If
            f_infoWindowGPS.Timer3.Enabled = False
            PIC_Index = 0
            PanelInfo.Visible = False
            Application.DoEvents()
        End If

    End Sub

    Private Sub TPIC0_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic0.MouseMove, TPIC0.MouseMove
        If MapMode = "Move" Then Me.Cursor = Cursors.Hand

        ' Drags only the handle chosen on MouseDown. e.X/e.Y are relative to the moving control,
        ' so adding their change from the grab point keeps the cursor at the same spot on the
        ' handle.
        If p_MouseIsDown = True And e.Button = Windows.Forms.MouseButtons.Left And MapMode = "Move" And PICSelect = 0 Then
            sender.Top = sender.Top + e.Y - oldey
            sender.Left = sender.Left + e.X - oldex
            Application.DoEvents()
        End If

    End Sub

    Private Sub TPIC0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic0.MouseUp, TPIC0.MouseUp

        p_MouseIsDown = False
        IfPICStartMove = True

        ' Releasing either handle updates the selected time range through UpdateSelectPIC with the
        ' current start and end times.
        UpdateSelectPIC(PICSelectStartTime, PICSelectEndTime)
        Dim g As Graphics = PictureBox1.CreateGraphics
        Dim pen As New Pen(Color.Red, 3)

        '計算各點座標
        Dim SP As New PointF(pic0.Left + 8, pic0.Top + 8)
        Dim SP1 As New PointF(pic2.Left + 8, pic2.Top + 8)
        Dim SP2 As New PointF(pic1.Left + 8, pic1.Top + 8)
        Dim SPArray As PointF() = {SP, SP1, SP2}
        pen.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Same as the start-handle MouseDown, but for the end handle: PICSelect = 1, with its old
    ''' position kept in the OldPICSelectEnd fields.
    ''' </summary>
    Private Sub TPIC1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseDown, TPIC1.MouseDown
        p_MouseIsDown = True
        oldex = e.X
        oldey = e.Y

        PICSelect = 1
        pic1.BringToFront()
        IfPICEndMove = False
        OldPICSelectEndLeft = pic1.Left
        OldPICSelectEndTop = pic1.Top

        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0
        SelectWidth = 0
        SelectHeight = 0
    End Sub

    Private Sub TPIC1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPIC1.MouseHover
        showFileInfo()
    End Sub

    ''' <summary>
    ''' Mirrors the start-handle move; PICSelect = 1 makes sure only the end handle follows the
    ''' mouse.
    ''' </summary>
    Private Sub TPIC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseMove, TPIC1.MouseMove
        If MapMode = "Move" Then Me.Cursor = Cursors.Hand

        If p_MouseIsDown = True And e.Button = Windows.Forms.MouseButtons.Left And MapMode = "Move" And PICSelect = 1 Then
            sender.Top = sender.Top + e.Y - oldey
            sender.Left = sender.Left + e.X - oldex
            Application.DoEvents()
        End If
    End Sub

End Class
