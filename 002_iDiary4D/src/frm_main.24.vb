' Handles the main form's map drag ending, the GPS track list and its time zones, form resizing,
' and rotating selected photo files on disk. Many panels and buttons around the map call StopMap
' on mouse enter, so a drag ends once the pointer leaves the map. The GPS list is rebuilt by
' ListGPSHistory, and the time zone handlers convert its displayed times back to stored times by
' subtracting the offset kept in column 3. The "yy/MM/dd HH:mm:ss" text written by ListGPSHistory
' is read back by prefixing "20", so the column order and format must stay in step. frm_mainRotate
' rewrites image files, then rebuilds their thumbnails and any open preview of the same file.
Imports System.IO
Imports System.Drawing.Imaging

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only while a drag is active, and only when the last mouse position plus the picture
    ''' box's drag offset lies within 5 pixels of the box's border or outside it. For example, oldex
    ''' 100 with Left -98 gives 2, which is under 5, so the drag stops.
    ''' </summary>
    Private Sub StopMap()
        '停止地圖拖曳
        Dim FunctionName As String
        If m_MouseIsDrag Then
            If (oldex + TransparentPictureBox1.Left) < 5 Or oldex + TransparentPictureBox1.Left > TransparentPictureBox1.Width - 5 Or oldey + TransparentPictureBox1.Top < 5 Or oldey + TransparentPictureBox1.Top > TransparentPictureBox1.Height - 5 Then
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                IsProcessing()
                ' The flags are cleared and the picture box and both browser controls are moved
                ' back to 0,0 before the script runs, so the recentred map lines up with the
                ' controls again.
                m_MouseIsDown = False
                m_MouseIsDrag = False
                TransparentPictureBox1.Left = 0
                TransparentPictureBox1.Top = 0
                WebMap.Top = 0
                WebMap.Left = 0
                WebGoogleMap.Top = 0
                WebGoogleMap.Left = 0
                Try
                    ' Recentres the page map on the centre from the drag. A script failure is
                    ' logged under the code main_055, and the method goes on to reset the drag
                    ' state.
                    runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");", True)
                Catch ex As Exception
                    Dim message, stacktrace As String
                    stacktrace = ex.StackTrace + vbNewLine
                    message = ex.Message
                    FunctionName = "main_055"
                    collectErr(stacktrace, message, FunctionName)
                End Try
                ' Recording the centre here stores the position the map was just moved to.
                OldCenterX = CenterX
                OldCenterY = CenterY
                ' Lets the browser process the centremap call before its StatusText is checked.
                Application.DoEvents()
                ' RITIMap selects which browser control is active. The snapshot is taken only when
                ' that control reports a finished load. Otherwise the picture box keeps its old
                ' image.
                If (WebMap.StatusText = My.Resources.String0083 Or InStr(WebMap.StatusText, "Done") > 0) And RITIMap Then
                    WebToPicturebox()
                End If
                If (WebGoogleMap.StatusText = My.Resources.String0083 Or InStr(WebGoogleMap.StatusText, "Done") > 0) And Not RITIMap Then
                    WebToPicturebox()
                End If
                EndProcessing()
            End If
        End If
        ' Cleared on every call, even when no drag was active.
        NoConnection = False
    End Sub

    ''' <summary>
    ''' Each of these mouse-enter handlers exists only to end a map drag when the pointer reaches a
    ''' control next to the map.
    ''' </summary>
    Private Sub rightPanel_Panel2_MouseEnter(sender As Object, e As EventArgs) Handles rightPanel.MouseEnter
        StopMap()
    End Sub


    Private Sub BtnRoomIn_MouseEnter(sender As Object, e As EventArgs) Handles BtnZoomIn.MouseEnter
        StopMap()
    End Sub

    Private Sub TrackbarZoom_MouseEnter(sender As Object, e As EventArgs) Handles TrackbarZoom.MouseEnter
        StopMap()
    End Sub

    Private Sub BtnRoomOut_MouseEnter(sender As Object, e As EventArgs) Handles BtnZoomOut.MouseEnter
        StopMap()
    End Sub

    Private Sub ToolStrip5_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripMap.MouseEnter
        StopMap()
    End Sub

    Private Sub Panel3_MouseEnter(sender As Object, e As EventArgs)
        StopMap()
    End Sub

    Private Sub leftPanel_MouseEnter(sender As Object, e As EventArgs) Handles leftPanel.MouseEnter
        StopMap()
    End Sub

    Private Sub TreeView1_MouseEnter(sender As Object, e As EventArgs) Handles TreeViewDir.MouseEnter
    End Sub

    ''' <summary>
    ''' Switches the list to the home zone. Each row not already named as the current zone is
    ''' converted by removing its stored offset and adding CurrentTimeZone. For example, "24/03/01
    ''' 10:00:00" with offset 8 and CurrentTimeZone 9 becomes 2024/03/01 02:00, then "24/03/01
    ''' 11:00:00".
    ''' </summary>
    Private Sub rdoTimeZoneHome_Click(sender As Object, e As EventArgs) Handles rdoTimeZoneHome.Click
        Dim oldStartTime, oldEndTime As DateTime
        Dim newStartTime, newEndTime As DateTime
        Dim i As Integer
        Dim IniPath As String
        If rdoTimeZoneHome.Checked Then
            intTimeZoneType = 0
            ' The chosen mode is saved per user in that user's plrs.ini, so it applies the next
            ' time the list is built.
            IniPath = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
            SetINIKey(UserID, "TimeZoneType", intTimeZoneType, IniPath)
            For i = 0 To ListViewGPSData.Items.Count - 1
                If Not ListViewGPSData.Items(i).SubItems(4).Text = CurrentTimeZoneName Then
                    ' The column holds a two-digit year, so "20" is prefixed before parsing. This
                    ' only holds for years 2000 to 2099.
                    oldStartTime = CDate("20" & ListViewGPSData.Items(i).SubItems(1).Text)
                    oldEndTime = CDate("20" & ListViewGPSData.Items(i).SubItems(2).Text)
                    oldStartTime = oldStartTime.AddHours(-CDbl(ListViewGPSData.Items(i).SubItems(3).Text))
                    oldEndTime = oldEndTime.AddHours(-CDbl(ListViewGPSData.Items(i).SubItems(3).Text))
                    newStartTime = oldStartTime.AddHours(CurrentTimeZone)
                    newEndTime = oldEndTime.AddHours(CurrentTimeZone)
                    ListViewGPSData.Items(i).SubItems(1).Text = Format(newStartTime, "yy/MM/dd HH:mm:ss")
                    ListViewGPSData.Items(i).SubItems(2).Text = Format(newEndTime, "yy/MM/dd HH:mm:ss")
                    ListViewGPSData.Items(i).SubItems(3).Text = CurrentTimeZone
                End If
            Next
            ' ListGPSHistory then rebuilds every row from the database, using intTimeZoneType 0,
            ' and redraws the track.
            drawTrack = True
            ListGPSHistory()
        End If
        ' Runs whether or not the radio button ended up checked.
        showProjectLink()
    End Sub

    ''' <summary>
    ''' Local mode shows each track in its own stored zone. It sets intTimeZoneType 1 and rebuilds
    ''' the list, so no per-row conversion is needed here.
    ''' </summary>
    Private Sub rdoTimeZoneLocal_Click(sender As Object, e As EventArgs) Handles rdoTimeZoneLocal.Click
        Dim IniPath As String
        If rdoTimeZoneLocal.Checked Then
            intTimeZoneType = 1
            IniPath = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
            SetINIKey(UserID, "TimeZoneType", intTimeZoneType, IniPath)
            drawTrack = True
            ListGPSHistory()
        End If
        showProjectLink()
    End Sub

    ''' <summary>
    ''' Fills the time zone submenu with one item per system zone, sorted by TimeZoneComparer.
    ''' ToolStripMenuItem_Click finds the chosen zone by comparing the clicked item's text with each
    ''' zone's ToString, so the item text must stay exactly Info.ToString().
    ''' </summary>
    Private Sub listTimeZone()
        Dim TimeZoneInfo As TimeZoneInformation()
        Dim menuItem As ToolStripMenuItem
        initTimeZone()
        g_setTimeZone.DropDownItems.Clear()
        TimeZoneInfo = TimeZoneInformation.EnumZones
        Array.Sort(TimeZoneInfo, New TimeZoneComparer)

        For Each Info As TimeZoneInformation In TimeZoneInfo
            menuItem = New ToolStripMenuItem(Info.ToString())
            g_setTimeZone.DropDownItems.Add(menuItem)
            AddHandler menuItem.Click, New EventHandler(AddressOf ToolStripMenuItem_Click)
        Next
    End Sub
    ''' <summary>
    ''' Assigns the clicked zone to every selected track. It updates the track's point tables, its
    ''' GPSHistory row and its list row, and switches the list to local mode first.
    ''' </summary>
    Private Sub ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sdt As DataTable
        Dim recStartTime, recEndTime As DateTime
        Dim i As Integer
        Dim timeZoneName As String = ""
        Dim OldTimeZone As Double
        Dim oldStartTime, oldEndTime As DateTime
        Dim newStartTime, newEndTime As DateTime
        Dim dt2 As DataTable
        Dim today As DateTime
        Dim localTimeZone As TimeZoneInformation
        Dim ts As TimeSpan
        i = 0
        sdt = New DataTable
        dt2 = New DataTable
        Dim stdName As String = ""
        rdoTimeZoneLocal.Checked = True
        intTimeZoneType = 1
        For i = 0 To ListViewGPSData.SelectedItems.Count - 1
            ' Undoes the display offset to recover the stored start and end, which are used to
            ' find the track's GPSHistory row.
            oldStartTime = CDate("20" & ListViewGPSData.SelectedItems(i).SubItems(1).Text)
            oldEndTime = CDate("20" & ListViewGPSData.SelectedItems(i).SubItems(2).Text)
            oldStartTime = oldStartTime.AddHours(-CDbl(ListViewGPSData.SelectedItems(i).SubItems(3).Text))
            oldEndTime = oldEndTime.AddHours(-CDbl(ListViewGPSData.SelectedItems(i).SubItems(3).Text))
            sql2 = "select * from GPSHistory where StartTime = '" & oldStartTime.ToString("s") & "' and EndTime<='" & oldEndTime.ToString("s") & "'"
            dt2 = UDB_ExecuteSQL(sql2)
            ' A selected row with no matching history record ends the whole handler, so later
            ' selected rows are left unchanged.
            If dt2.Rows.Count = 0 Then Exit Sub
            ' StartRecTime and EndRecTime bound the GPS points whose TimeZone column is rewritten
            ' below.
            recStartTime = CDate(dt2.Rows(0).Item("StartRecTime"))
            recEndTime = CDate(dt2.Rows(0).Item("EndRecTime"))
            today = oldStartTime
            For Each Info As TimeZoneInformation In TimeZoneInformation.EnumZones
                If Info.ToString = sender.text Then
                    localTimeZone = Info
                    ' The offset is measured at the track's start instant, so daylight saving in
                    ' force on that date is included. A zone at +5.5 hours then gives an
                    ' OldTimeZone of 5.5.
                    ts = (localTimeZone.FromUniversalTime(today)).Subtract(today)
                    OldTimeZone = ts.TotalHours
                    timeZoneName = localTimeZone.ToString
                    stdName = localTimeZone.StandardName
                    Exit For
                End If
            Next
            ' GPS points are spread across tables whose names begin with gpsdata. One UPDATE per
            ' table is batched into a single script.
            Dim sql As String = "SELECT name FROM sqlite_master WHERE type='table' and name like 'gpsdata%'"
            Dim dt As DataTable = UDB_ExecuteSQL(sql)
            sql2 = ""
            If dt.Rows.Count > 0 Then
                For cnt As Integer = 0 To dt.Rows.Count - 1
                    ' Takes the four characters after the seven-character prefix. For example, a
                    ' table named gpsdataABCD yields ABCD, which is then written back as
                    ' GPSDataABCD.
                    Dim filename As String = dt.Rows(cnt).Item("name").ToString.Substring(7, 4)
                    sql2 &= "update GPSData" & filename & " set TimeZone=" & OldTimeZone & " where GPSTime>='" & recStartTime.ToString("s") & "' and GPSTime<='" & recEndTime.ToString("s") & "';" & vbNewLine
                Next
            End If
            dt2 = UDB_ExecuteSQL(sql2)
            '更新GPSHistory
            sql1 = "update GPSHistory set TimeZone=" & OldTimeZone & ",TimeZoneName='" & timeZoneName.Replace("'", "''") & "', TZStdName = '" & stdName.Replace("'", "''") & "' where GPSID=" & ListViewGPSData.SelectedItems(i).Name
            sdt = UDB_ExecuteSQL(sql1)

            If intTimeZoneType = 0 Then
                newStartTime = oldStartTime.AddHours(CurrentTimeZone)
                newEndTime = oldEndTime.AddHours(CurrentTimeZone)
                ListViewGPSData.SelectedItems(i).SubItems(1).Text = Format(newStartTime, "yy/MM/dd HH:mm:ss")
                ListViewGPSData.SelectedItems(i).SubItems(2).Text = Format(newEndTime, "yy/MM/dd HH:mm:ss")
                ListViewGPSData.SelectedItems(i).SubItems(3).Text = CurrentTimeZone
                ListViewGPSData.SelectedItems(i).SubItems(4).Text = timeZoneName
            Else
                ' intTimeZoneType was set to 1 above, so rows are shown in the chosen zone: the
                ' stored time plus its offset, with the offset and name written to columns 3 and
                ' 4.
                newStartTime = oldStartTime.AddHours(OldTimeZone)
                newEndTime = oldEndTime.AddHours(OldTimeZone)
                ListViewGPSData.SelectedItems(i).SubItems(1).Text = Format(newStartTime, "yy/MM/dd HH:mm:ss")
                ListViewGPSData.SelectedItems(i).SubItems(2).Text = Format(newEndTime, "yy/MM/dd HH:mm:ss")
                ListViewGPSData.SelectedItems(i).SubItems(3).Text = OldTimeZone
                ListViewGPSData.SelectedItems(i).SubItems(4).Text = timeZoneName
            End If
        Next
        ' With one selection, the labels take that row's new times with a four-digit year.
        ' newStartTime and newEndTime hold the values from the last loop pass.
        If ListViewGPSData.SelectedItems.Count = 1 Then
            lblStartTime.Text = Format(newStartTime, "yyyy/MM/dd HH:mm:ss")
            lblEndTime.Text = Format(newEndTime, "yyyy/MM/dd HH:mm:ss")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the GPS list from GPSHistory, then resizes the map and either draws the tracks or
    ''' resets the map. ListGPSHisQuery can be set elsewhere to filter or reorder the rows. The
    ''' default query is used only when it is empty.
    ''' </summary>
    Sub ListGPSHistory()
        Dim dt As New DataTable
        ListViewGPSData.Items.Clear()
        Dim i As Integer
        Dim startTime, endTime As DateTime
        Dim timeZone As Double
        Dim timeZoneName As String
        If ListGPSHisQuery = "" Then ListGPSHisQuery = "select GPSID,StartTime, EndTime,TimeZone,TimeZoneName,Status from GPSHistory order by StartTime"
        dt = UDB_ExecuteSQL(ListGPSHisQuery)
        Me.Cursor = Cursors.WaitCursor
        ' The list was cleared above, so Items(i) is the item just added for row i.
        For i = 0 To dt.Rows.Count - 1
            startTime = CDate(dt.Rows(i).Item("StartTime"))
            endTime = CDate(dt.Rows(i).Item("EndTime"))

            ' Stored times get either the home offset CurrentTimeZone (mode 0) or the row's own
            ' TimeZone (mode 1), and that offset is shown in column 3 so the click handlers can
            ' undo it.
            If intTimeZoneType = 0 Then
                startTime = startTime.AddHours(CurrentTimeZone)
                endTime = endTime.AddHours(CurrentTimeZone)
                timeZone = CurrentTimeZone
                timeZoneName = dt.Rows(i).Item("TimeZoneName")
            Else
                startTime = startTime.AddHours(CDbl(dt.Rows(i).Item("TimeZone")))
                endTime = endTime.AddHours(CDbl(dt.Rows(i).Item("TimeZone")))
                timeZone = CDbl(dt.Rows(i).Item("TimeZone"))
                timeZoneName = dt.Rows(i).Item("TimeZoneName")
            End If

            ' The item key is the GPSID, or 0 when it is null, and Status is used as the image
            ' key. The columns added below are, in order, start, end, offset and zone name.
            ListViewGPSData.Items.Add(IIf(dt.Rows(i).Item("GPSID") Is DBNull.Value, 0, dt.Rows(i).Item("GPSID")), "", dt.Rows(i).Item("Status").ToString)
            ListViewGPSData.Items(i).SubItems.Add(Format(startTime, "yy/MM/dd HH:mm:ss"))
            ListViewGPSData.Items(i).SubItems.Add(Format(endTime, "yy/MM/dd HH:mm:ss"))
            ListViewGPSData.Items(i).SubItems.Add(timeZone)
            ListViewGPSData.Items(i).SubItems.Add(timeZoneName)

        Next
        FocusGPSHistory()

        PanelChanged = True
        MapResize()
        ' drawTrack picks between loading the GPS data onto the map and clearing it.
        If drawTrack Then
            OpenGPSData()
        Else
            ResetMap()
        End If
        ' During startup the wait cursor is kept until the Shown handler sets frmMainLoadFinish.
        If frmMainLoadFinish Then Me.Cursor = Cursors.Default
    End Sub

    Private Sub mapResizeTimer_Tick(sender As Object, e As EventArgs) Handles mapResizeTimer.Tick
        ' Disabling first makes each enable of the timer produce exactly one resize.
        mapResizeTimer.Enabled = False
        MapResize()
    End Sub

    Private Sub frm_main_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        WidthChanging = False
        PanelChanged = True
        MapResize()
    End Sub

    Private Sub frm_main_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Loads the content of whichever tab opens selected. Index 3 loads nothing here.
        If TabDataCtrl.SelectedIndex = 0 Then
            showProjectLink()
        ElseIf TabDataCtrl.SelectedIndex = 1 Then
            showDir()
        ElseIf TabDataCtrl.SelectedIndex = 2 Then
            showGPSHistory()
        End If
        ' From here on, ListGPSHistory restores the default cursor itself.
        frmMainLoadFinish = True
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

    Private Sub frm_main_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Restores the left panel's splitter to the width stored for the selected tab.
        Select Case TabDataCtrl.SelectedIndex
            Case 0
                leftPanel.SplitterDistance = leftPanelWidth0
            Case 1
                leftPanel.SplitterDistance = leftPanelWidth1
            Case 2
                leftPanel.SplitterDistance = leftPanelWidth2
            Case 3
                leftPanel.SplitterDistance = leftPanelWidth3
        End Select
        formWidth = Me.Width
        formHeight = Me.Height
        ' Maximizing raises no ResizeEnd, so the map is resized here in that case. Ordinary drag
        ' resizes are handled in ResizeEnd.
        If WindowState = FormWindowState.Maximized Then MapResize()
    End Sub

    Private Sub Turn90CWToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Turn90CWToolStripMenuItem.Click
        frm_mainRotate(90)
    End Sub

    Private Sub Turn90CCWToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Turn90CCWToolStripMenuItem.Click
        ' A quarter turn counter-clockwise is a 270-degree clockwise turn.
        frm_mainRotate(270)
    End Sub
    Private Sub Turn180ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Turn180ToolStripMenuItem.Click
        frm_mainRotate(180)
    End Sub
    ''' <summary>
    ''' Rotates each selected JPG, BMP or GIF file on disk by 90, 180 or 270 degrees, then refreshes
    ''' its thumbnail and any open preview. Other extensions are skipped silently.
    ''' </summary>
    Public Sub frm_mainRotate(degree As Integer)
        Dim fn As String
        Dim FunctionName As String
        Dim dt As DataTable
        Dim i As Integer
        If fileList.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.String0257, vbExclamation, My.Resources.String0028)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Update()
        Me.Cursor = Cursors.WaitCursor
        dt = New DataTable
        For i = 0 To fileList.SelectedItems.Count - 1
            ' The item key is the file's full path. fname is the file name, and fn is the name of
            ' its parent folder, used as the record ID in the lookups below.
            Dim filename As String = fileList.SelectedItems(i).Name
            Dim fname As String = filename.Substring(filename.LastIndexOf("\") + 1)
            fn = Strings.Left(filename, filename.LastIndexOf("\"))
            fn = fn.Substring(fn.LastIndexOf("\") + 1)
            Dim IniPath As String = Application.StartupPath & "\User\" & UserID & "\File\" & fn & "\plrs.ini"
            Dim fileext As String = Path.GetExtension(filename)
            If LCase(fileext) = ".jpg" Or LCase(fileext) = ".bmp" Or LCase(fileext) = ".gif" Then
                ' Read-only is cleared so the file can be overwritten. It is set back to read-only
                ' after processing, whatever the attribute was before.
                IO.File.SetAttributes(filename, FileAttributes.Normal)
                Dim imageOriginal, imageOriginalformeta As System.Drawing.Image
                ' Each image is loaded from a byte copy, so the file itself stays free to be saved
                ' over.
                imageOriginal = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(filename)))
                imageOriginalformeta = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(filename)))
                If LCase(fileext) = ".jpg" Then
                    Dim rotateEncoder As Encoder
                    Dim rotateEncoderParameter As EncoderParameter
                    Dim parameters As EncoderParameters
                    rotateEncoder = Encoder.Transformation
                    parameters = New EncoderParameters(1)
                    Dim jgpEncoder As ImageCodecInfo = GetEncoderInfo("image/jpeg")
                    ' Each property item from the second copy is set on the image being saved. An
                    ' item that fails is logged as main_056 and skipped.
                    For Each propItem As PropertyItem In imageOriginalformeta.PropertyItems
                        Try
                            imageOriginal.SetPropertyItem(propItem)
                        Catch ex As Exception
                            Dim message, stacktrace As String
                            stacktrace = ex.StackTrace + vbNewLine
                            message = ex.Message
                            FunctionName = "main_056"
                            collectErr(stacktrace, message, FunctionName)
                        End Try
                    Next
                    If degree = 90 Then
                        ' JPEGs are rotated by the encoder's Transformation parameter at save
                        ' time, not by changing the bitmap in memory.
                        rotateEncoderParameter = New EncoderParameter(rotateEncoder, CLng(EncoderValue.TransformRotate90))
                    ElseIf degree = 180 Then
                        rotateEncoderParameter = New EncoderParameter(rotateEncoder, CLng(EncoderValue.TransformRotate180))
                    ElseIf degree = 270 Then
                        rotateEncoderParameter = New EncoderParameter(rotateEncoder, CLng(EncoderValue.TransformRotate270))
                    Else
                        ' Any other angle skips this file entirely, including the thumbnail
                        ' refresh and restoring read-only.
                        Continue For
                    End If
                    parameters.Param(0) = rotateEncoderParameter
                    Try
                        ' A failed save is logged as main_056_1, and the thumbnail and preview are
                        ' still refreshed.
                        imageOriginal.Save(filename, jgpEncoder, parameters)
                    Catch ex As Exception
                        Dim message, stacktrace As String
                        stacktrace = ex.StackTrace + vbNewLine
                        message = ex.Message
                        FunctionName = "main_056_1"
                        collectErr(stacktrace, message, FunctionName)
                    End Try
                Else
                    If degree = 90 Then
                        ' BMP and GIF files are turned in memory and saved back to the same path.
                        imageOriginal.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    ElseIf degree = 180 Then
                        imageOriginal.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    ElseIf degree = 270 Then
                        imageOriginal.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    End If
                    imageOriginal.Save(filename.Replace("\"c, IO.Path.DirectorySeparatorChar))
                End If
                If Not TreeviewSelectName = filesharedir Then
                    ' Rows(0) is read with no row-count check, so this file must have an
                    ' ImportFileRec row.
                    dt = UDB_ExecuteSQL("select * from ImportFileRec where PID='" & fn.Replace("'", "''") & "' and filename='" & fname.Replace("'", "''") & "'")
                    Dim ifGPS As Integer = 0, iftime As Integer = 0, ifown As Integer = 0, iflink As Integer = 0
                    ' Badge levels for AddImages: 2 means modified, 1 means present. GPS counts as
                    ' present only when X and Y are both non-null and non-zero.
                    If dt.Rows(0).Item("IfGPSModify") = True Then
                        ifGPS = 2
                    ElseIf Not dt.Rows(0).Item("X") Is DBNull.Value And Not dt.Rows(0).Item("Y") Is DBNull.Value Then
                        If Not dt.Rows(0).Item("X") = 0 And Not dt.Rows(0).Item("Y") = 0 Then
                            ifGPS = 1
                        End If
                    End If
                    If dt.Rows(0).Item("IfTimeModify") = True Then
                        iftime = 2
                    ElseIf Not dt.Rows(0).Item("FileTime") Is DBNull.Value Then
                        iftime = 1
                    End If
                    If Not dt.Rows(0).Item("myOwnFile") = True Then
                        ifown = 1
                    End If
                    If dt.Rows(0).Item("IfGPSLink") = True Then
                        iflink = 1
                    End If
                    ' The old thumbnail is removed by its key and rebuilt under the same key, and
                    ' the ImageKey is reassigned so the list view shows the new image.
                    IconsBig.Images.RemoveByKey(filename)
                    AddImages(filename, ifGPS, iftime, ifown, iflink)
                    fileList.Items(filename).ImageKey = filename
                Else
                    ' Shared files are looked up in the shared database, and their thumbnail is
                    ' rebuilt only when a FileShared row exists.
                    sql1 = "select * from FileShared where UserID='" & UserID.Replace("'", "''") & "' and filedir='" & fn.Replace("'", "''") & "' and filename='" & fname.Replace("'", "''") & "'"
                    dt = SDB_ExecuteSQL(sql1)
                    If Not dt.Rows.Count = 0 Then
                        IconsBig.Images.RemoveByKey(filename)
                        AddImagesBig(filename)
                        fileList.Items(filename).ImageKey = filename
                    End If
                End If
                IO.File.SetAttributes(filename, FileAttributes.ReadOnly)
                ' If the info window is showing this file, its image is turned by the same angle
                ' in memory rather than reloaded from disk.
                If IsOpen("f_InfoWindow") And f_InfoWindow.lblFileName.Text.Replace(My.Resources.String0002, "") = fname Then
                    If degree = 90 Then
                        f_InfoWindow.PictureBox1.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    ElseIf degree = 180 Then
                        f_InfoWindow.PictureBox1.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    ElseIf degree = 270 Then
                        f_InfoWindow.PictureBox1.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    End If
                    f_InfoWindow.PictureBox1.Refresh()
                End If
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Searches the installed encoders for an exact MIME type match and returns Nothing when none
    ''' matches.
    ''' </summary>
    Private Function GetEncoderInfo(mimeType As String) As ImageCodecInfo
        Dim i As Integer
        Dim encoders As ImageCodecInfo()
        encoders = ImageCodecInfo.GetImageEncoders()
        For i = 0 To encoders.Length - 1
            If encoders(i).MimeType = mimeType Then
                Return encoders(i)
            End If
        Next
        Return Nothing
    End Function

    Private Sub TrackAddExistThemeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TrackAddExistThemeToolStripMenuItem.Click
        Me.Update()
    End Sub
    ''' <summary>
    ''' The clicked item's text is the project name. The UserProject row with that name must exist
    ''' once addGPSToProject returns, because its first PPID is read to link files.
    ''' </summary>
    Private Sub ToolStripMenuItemNew_Click(ByVal sender As Object, ByVal e As EventArgs)
        '=============建立新project========================
        Dim pdt As DataTable
        Me.Update()
        addGPSToProject(sender.text)
        pdt = New DataTable
        sql1 = "select * from UserProject where PName='" & CStr(sender.text).Replace("'", "''") & "'"
        pdt = UDB_ExecuteSQL(sql1)
        addLinkFileToProject(pdt.Rows(0).Item("PPID"))
    End Sub

End Class
