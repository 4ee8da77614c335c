' Part of the main diary form: it fills the file list view from the DTFile table and handles the
' toolbar, search panel, playback and map-view events around it. listFile turns each DTFile row
' into a list item keyed by its full path. It works out GPS, time, deleted and lock status values
' for each item's icon and detail columns, and hides the list behind a bitmap snapshot while it
' works. Map handlers change shared fields such as MapType, CenterX, CenterY and MapLayer, then
' call ResetMap or WebToPicturebox to redraw. Panel and menu handlers keep per-tab layout flags
' and write merge settings to the user's plrs.ini file.
Imports System
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Data.SQLite
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports AxWMPLib
Imports System.Net                'IPAddressクラス
Imports System.Net.Sockets        'TcpClient
Imports System.Net.Mail           'MailMessageクラス
Imports System.Globalization.CultureInfo
Imports TMSCETools
Imports System.Diagnostics
Imports Microsoft.WindowsAPICodePack.Shell

Imports System.Net.NetworkInformation
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds fileList from every row of DTFile. With FPath empty, each file is looked for under
    ''' the user's File folder, in a subfolder named by the row's PID; a given FPath is used as the
    ''' folder for all rows. Item i always matches row i, because exactly one item is added per pass
    ''' after the Clear.
    ''' </summary>
    Private Sub listFile(Optional ByVal FPath As String = "")
        ' Reset before the loop. Any handler run during the DoEvents call below that sets StopList
        ' ends the listing early, leaving only the rows added so far.
        StopList = False
        ' The items get the folders' present names, so a renamed album needs no stand-in name.
        NewDirName = ""
        fileList.Clear()

        ' Columns are built only on the first call; later calls reuse them.
        If fileList.Columns.Count = 0 Then
            setFileColumn()
        End If
        ProgressBar1.Minimum = 0
        ' The bar moves one step per row, so Maximum is the row count.
        ProgressBar1.Maximum = DTFile.Rows.Count
        ProgressBar1.Value = 0
        If DTFile.Rows.Count > 0 Then
            ProgressBar1.Visible = True
        End If
        ' A list with zero height is not filled at all: it stays empty after the Clear above, and
        ' the progress bar is hidden again.
        If fileList.Height = 0 Then
            ProgressBar1.Visible = False
        Else
            ' A snapshot of the list as it looks now is placed on PictureBoxMask in front of it.
            ' The user sees a still picture instead of the list changing while rows are added.
            Dim bmp As New Bitmap(fileList.Width, fileList.Height)
            Dim dr As New Rectangle(0, 0, fileList.Width, fileList.Height)
            fileList.DrawToBitmap(bmp, dr)
            PictureBoxMask.Width = fileList.Width
            PictureBoxMask.Height = fileList.Height
            PictureBoxMask.Image = bmp
            PictureBoxMask.BringToFront()
            For i As Integer = 0 To DTFile.Rows.Count - 1
                If StopList Then Exit For
                Dim GPSstatus As Integer = 0
                Dim TimeStatus As Integer = 0
                Dim DeletedStatus As Integer = 0
                Dim LockedStatus As Integer = 0
                If DTFile Is Nothing Then
                    fileList.Clear()
                    Exit For
                End If
                If i > DTFile.Rows.Count - 1 Then
                    Exit For
                End If
                Dim Sourcepath As String
                If FPath = "" Then
                    Sourcepath = Application.StartupPath & "\User\" & UserID & "\File\" & DTFile.Rows(i).Item("PID")
                Else
                    Sourcepath = FPath
                End If
                ' GPS status is 2 when the position was modified, 1 when X and Y are both present
                ' and both nonzero, and otherwise 0. For X = 121.5 and Y = 0 the status stays 0.
                If DTFile.Rows(i).Item("IfGPSModify") = True Then
                    GPSstatus = 2
                ElseIf Not DTFile.Rows(i).Item("X") Is DBNull.Value And Not DTFile.Rows(i).Item("Y") Is DBNull.Value Then
                    If DTFile.Rows(i).Item("X") <> 0 And DTFile.Rows(i).Item("Y") <> 0 Then
                        GPSstatus = 1
                    End If
                End If

                ' Time status follows the same pattern: 2 for a modified time, 1 when FileTime is
                ' present, 0 when it is null.
                If DTFile.Rows(i).Item("IfTimeModify") = True Then
                    TimeStatus = 2
                ElseIf Not DTFile.Rows(i).Item("FileTime") Is DBNull.Value Then
                    TimeStatus = 1
                End If

                If Not DTFile.Rows(i).Item("myOwnFile") = True Then
                    DeletedStatus = 1 '刪除
                End If
                If DTFile.Rows(i).Item("IfGPSLink") = True Then
                    LockedStatus = 1 'GPS link
                End If
                If fileList.View = View.LargeIcon Then
                    Try
                        ' Icons are keyed by the full file path. The Images collection returns
                        ' Nothing for a missing key, so only files with no icon yet get one built
                        ' by AddImages from the four status values. An existing icon is kept even
                        ' if the statuses have changed.
                        If IconsBig.Images.Item(Sourcepath & "\" & DTFile.Rows(i).Item("Filename")) Is Nothing Then
                            IconsBig.Images.RemoveByKey(Sourcepath & "\" & DTFile.Rows(i).Item("Filename"))
                            AddImages(Sourcepath & "\" & DTFile.Rows(i).Item("Filename"), GPSstatus, TimeStatus, DeletedStatus, LockedStatus)
                        End If
                    Catch ex As Exception
                        ' If the lookup throws, the icon is built anyway and the error is passed
                        ' to collectErr under its own tag.
                        AddImages(Sourcepath & "\" & DTFile.Rows(i).Item("Filename"), GPSstatus, TimeStatus, DeletedStatus, LockedStatus)
                        Dim strErr As String = ex.StackTrace & vbCrLf
                        Dim Msg As String = ex.Message
                        Dim strMod As String = "main_096-0"
                        collectErr(strErr, Msg, strMod)
                    End Try
                End If
                Dim imgIndex As String = ""
                ' Each item's Name and image key are the full path, which f_del_Topic later splits
                ' apart again. A non-empty Memo is added as a second line of the item text and is
                ' also passed as the last detail column.
                If DTFile.Rows(i).Item("Memo") Is DBNull.Value Then
                    fileList.Items.Add(Sourcepath & "\" & DTFile.Rows(i).Item("Filename"), DTFile.Rows(i).Item("FileName"), Sourcepath & "\" & DTFile.Rows(i).Item("Filename"))
                ElseIf DTFile.Rows(i).Item("Memo") <> "" Then
                    imgIndex = DTFile.Rows(i).Item("Memo")
                    fileList.Items.Add(Sourcepath & "\" & DTFile.Rows(i).Item("Filename"), DTFile.Rows(i).Item("Filename") & vbCrLf & DTFile.Rows(i).Item("Memo"), Sourcepath & "\" & DTFile.Rows(i).Item("Filename"))
                Else
                    fileList.Items.Add(Sourcepath & "\" & DTFile.Rows(i).Item("Filename"), DTFile.Rows(i).Item("Filename"), Sourcepath & "\" & DTFile.Rows(i).Item("Filename"))
                End If
                If fileList.View = View.Details Then
                    ' IIf evaluates both branches, so every resource string is read on each call.
                    ' The time column has three outcomes: status 0, 2 and 1 each map to a
                    ' different resource string.
                    setFileColumnData(i, DTFile.Rows(i).Item("FileName"), Format(DTFile.Rows(i).Item("FileTime"), "yyyy/MM/dd HH:mm:ss"), GetFileSize(Sourcepath & "\" & DTFile.Rows(i).Item("Filename")) & "KB", IIf(LockedStatus = 1, My.Resources.String0174, My.Resources.String0175), IIf(TimeStatus = 0, My.Resources.String0004, IIf(TimeStatus = 2, My.Resources.String0174, My.Resources.String0175)), IIf(DeletedStatus = 0, My.Resources.String0174, My.Resources.String0175), imgIndex)
                End If
                ' Holds the value at Maximum instead of stepping past it.
                ProgressBar1.Value = IIf(ProgressBar1.Value + 1 > ProgressBar1.Maximum, ProgressBar1.Value, ProgressBar1.Value + 1)
                ' Selection is by substring: any row whose FileName appears anywhere inside
                ' fileSelectStr is selected and scrolled into view.
                If InStr(fileSelectStr, DTFile.Rows(i).Item("FileName")) > 0 Then
                    fileList.Items(i).Selected = True
                    fileList.Items(i).EnsureVisible()
                End If
                If fileList.View = View.LargeIcon Then
                    Try
                        ' In icon view the mask is redrawn after each row, so the snapshot shows
                        ' progress.
                        fileList.DrawToBitmap(bmp, dr)
                    Catch ex As Exception
                        Dim strErr As String = ex.StackTrace & vbCrLf
                        Dim Msg As String = ex.Message
                        Dim strMod As String = "main_096"
                        collectErr(strErr, Msg, strMod)
                    End Try
                End If
                PictureBoxMask.Image = bmp
                ' Lets the form repaint and handle input between rows; this is also where StopList
                ' can change.
                Application.DoEvents()
            Next
            ProgressBar1.Visible = False
            PictureBoxMask.SendToBack()
            ' The image is detached before disposal only if it is still this bitmap, so a mask
            ' image set elsewhere is not cleared.
            If PictureBoxMask.Image Is bmp Then PictureBoxMask.Image = Nothing
            bmp.Dispose()
        End If
    End Sub
    Private Sub listGPS(ByVal cls As String)


    End Sub
    ''' <summary>
    ''' Typing or clicking in any of the start or end date and time boxes ticks the time-limit check
    ''' box, so an edited range takes part in the search without being ticked by hand.
    ''' </summary>
    Private Sub txtEndDate_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEndDate.KeyUp
        chkTimeLimitSpace.Checked = True
    End Sub


    Private Sub txtEndDate_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEndDate.MouseUp
        chkTimeLimitSpace.Checked = True
    End Sub


    Private Sub txtEndTime_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEndTime.KeyUp
        chkTimeLimitSpace.Checked = True
    End Sub


    Private Sub txtEndTime_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEndTime.MouseUp
        chkTimeLimitSpace.Checked = True
    End Sub


    Private Sub txtStartDate_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStartDate.KeyUp
        chkTimeLimitSpace.Checked = True
    End Sub


    Private Sub txtStartDate_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtStartDate.MouseUp
        chkTimeLimitSpace.Checked = True
    End Sub


    Private Sub txtStartTime_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStartTime.KeyUp
        chkTimeLimitSpace.Checked = True
    End Sub

    Private Sub txtStartTime_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtStartTime.MouseUp
        chkTimeLimitSpace.Checked = True
    End Sub


    ''' <summary>
    ''' Only digit keys get through. Backspace and other control characters fall outside '0' to '9',
    ''' so they are blocked too.
    ''' </summary>
    Private Sub txtSpeedMin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpeedMin.KeyPress
        If e.KeyChar < "0"c Or e.KeyChar > "9"c Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Any text change, including a paste, ticks the speed filter.
    ''' </summary>
    Private Sub txtSpeedMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpeedMin.TextChanged
        chkSpeed.Checked = True
    End Sub


    ''' <summary>
    ''' Same digit-only rule as txtSpeedMin.
    ''' </summary>
    Private Sub txtZMin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtZMin.KeyPress
        If e.KeyChar < "0"c Or e.KeyChar > "9"c Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Any change ticks the height filter.
    ''' </summary>
    Private Sub txtZMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZMin.TextChanged
        chkZ.Checked = True
    End Sub


    ''' <summary>
    ''' Typing a keyword ticks the keyword filter.
    ''' </summary>
    Private Sub txtKeyWord_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKeyWord.TextChanged
        chkKeywordLimit.Checked = True
    End Sub


    Private Sub txtRange_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRange.KeyPress
    End Sub

    ''' <summary>
    ''' Any change ticks the range filter.
    ''' </summary>
    Private Sub txtRange_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRange.TextChanged
        chkRangeLimit.Checked = True
    End Sub


    ''' <summary>
    ''' Sets the track slider and derives the playback timer from it according to RunMode. In Point
    ''' mode each step halves the interval: with RunTimerInteral 1000 and speed 3, the interval is
    ''' 1000 / 2^2 = 250 ms and the label shows 0.25. Any other RunMode value only updates the
    ''' slider.
    ''' </summary>
    Private Sub setPlaySpeed(ByVal playspeed As Integer)

        TrackSpeed.Value = playspeed
        Select Case RunMode
            Case "Point"
                ' The Double result is rounded to the Integer Interval on assignment.
                Timer1.Interval = 1 / (2 ^ (TrackSpeed.Value - 1)) * RunTimerInteral
                lblTrackSpeed.Text = (1 / (2 ^ (TrackSpeed.Value - 1)) * RunTimerInteral / 1000) & " " & My.Resources.String0289
            Case "Time"
                lblTrackSpeed.Text = getTrackSpeedByTime() & My.Resources.String0009
                ' Time mode needs the previous point, so the interval is left unchanged at the
                ' first point (RunIndex 0).
                If RunIndex <> 0 Then
                    Try

                        ' The interval is the real gap between this point's GPSTime and the
                        ' previous one, in ms, divided by the speed factor. A 10 s gap at factor
                        ' 20 gives 500 ms, so Proceed becomes True; a 2 s gap gives 100 ms and
                        ' Proceed becomes False. Unreadable dates, or a gap too small for the
                        ' timer to accept, raise an exception that is only logged, and the old
                        ' interval stays.
                        Timer1.Interval = (CDate(RunPOI(RunIndex).Item("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1).Item("GPSTime"))).TotalSeconds * 1000) / getTrackSpeedByTime()
                        If Timer1.Interval > 150 Then
                            Proceed = True
                        Else
                            Proceed = False
                        End If

                    Catch ex As Exception
                        Dim strErr As String = ex.StackTrace & vbCrLf
                        Dim Msg As String = ex.Message
                        Dim strMod As String = "main_097"
                        collectErr(strErr, Msg, strMod)
                    End Try
                End If
        End Select
        ' The chosen speed is stored in TrackSpeedValue only when the video timer is not driving
        ' playback.
        If UseVideoTimer = False Then
            TrackSpeedValue = TrackSpeed.Value
        End If
    End Sub

    Private Sub btnShowDIYTextOnMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowDIYTextOnMap.Click
        ' Toggles the button and copies its state into blnShowDIYTextONMap. The map is then
        ' rebuilt and recaptured so the change shows at once.
        btnShowDIYTextOnMap.Checked = Not btnShowDIYTextOnMap.Checked
        If btnShowDIYTextOnMap.Checked Then
            blnShowDIYTextONMap = True
        Else
            blnShowDIYTextONMap = False
        End If
        btnShowDIYTextOnMap.ToolTipText = IIf(btnShowDIYTextOnMap.Checked, My.Resources.String0314, My.Resources.String0315) & My.Resources.String0316
        Call ResetMap()
        Call WebToPicturebox()
    End Sub

    Public Sub btnMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMap.Click
        ' MapType is set before the script runs. It is set back to 1 if WebToPicturebox leaves
        ' NoConnection set, so it matches the button still shown.
        MapType = 0
        Try
            Call runScript("setMapType(0);", "setGoogleMapType(0);", True)
        Catch ex As Exception
            Dim strErr As String = ex.StackTrace & vbCrLf
            Dim Msg As String = ex.Message
            Dim strMod As String = "main_098"
            collectErr(strErr, Msg, strMod)
        End Try
        Call WebToPicturebox()

        If NoConnection = False Then
            btnMap.Visible = False
            btnSatMap.Visible = True
            NoConnection = False
            ' The language button is offered only on the street map, and not when OSM is in use.
            If OSM = False Then
                btnLang.Visible = True
            End If

        Else
            MapType = 1
        End If
    End Sub

    Public Sub btnSatMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSatMap.Click
        MapType = 1
        Try
            Call runScript("setMapType(1);", "setGoogleMapType(1);", True)
            ' Pumps pending window messages 100,000 times before the capture, so the map type
            ' change is processed first.
            For i As Integer = 1 To 100000
                Application.DoEvents()
            Next
        Catch ex As Exception
            Dim strErr As String = ex.StackTrace & vbCrLf
            Dim Msg As String = ex.Message
            Dim strMod As String = "main_099"
            collectErr(strErr, Msg, strMod)
        End Try

        Application.DoEvents()

        Call WebToPicturebox()

        ' Mirrors btnMap_Click. On success it swaps to the street-map button and hides the
        ' language button; on failure MapType goes back to 0.
        If NoConnection = False Then
            btnSatMap.Visible = False
            btnMap.Visible = True
            btnLang.Visible = False
            NoConnection = False
        Else
            MapType = 0
        End If
    End Sub


    Private Sub Label22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label22.Click
        ' The label is disabled while the panel is shown, and a disabled label raises no Click, so
        ' this handler can only open the panel.
        PanelGPS_Play.Visible = Not PanelGPS_Play.Visible
        If PanelGPS_Play.Visible Then
            Label22.Enabled = False
        Else
            Label22.Enabled = True
        End If
    End Sub

    Private Sub btnShowMapPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowMapPanel.Click
        ' The button is checked when Panel2 is shown. Only tabs "0" and "1" remember the choice,
        ' each in its own flag; other tabs leave both flags unchanged.
        rightPanel.Panel2Collapsed = Not rightPanel.Panel2Collapsed
        btnShowMapPanel.Checked = Not rightPanel.Panel2Collapsed
        btnShowMapPanel.Text = IIf(btnShowMapPanel.Checked, My.Resources.String0314, My.Resources.String0315) & My.Resources.String0317
        btnShowMapPanel.ToolTipText = IIf(btnShowMapPanel.Checked, My.Resources.String0314, My.Resources.String0318) & My.Resources.String0319

        If activetab = "0" Then
            MapPanel0 = btnShowMapPanel.Checked
        End If
        If activetab = "1" Then
            MapPanel = btnShowMapPanel.Checked
        End If
        Call MapResize()
    End Sub

    Private Sub btnShowFilePanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowFilePanel.Click
        ' Same toggle for Panel1, but FilePanel is stored whatever the tab, and PanelChanged is
        ' set before MapResize.
        rightPanel.Panel1Collapsed = Not rightPanel.Panel1Collapsed
        btnShowFilePanel.Checked = Not rightPanel.Panel1Collapsed

        btnShowFilePanel.Text = IIf(btnShowFilePanel.Checked, My.Resources.String0314, My.Resources.String0315) & My.Resources.String0112
        btnShowFilePanel.ToolTipText = IIf(btnShowFilePanel.Checked, My.Resources.String0314, My.Resources.String0318) & My.Resources.String0320
        FilePanel = btnShowFilePanel.Checked
        PanelChanged = True
        Call MapResize()
    End Sub


    Private Sub btnShowFilePic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowFilePic.Click
        btnShowFilePic.Checked = Not btnShowFilePic.Checked
        btnShowFilePic.ToolTipText = IIf(btnShowFilePic.Checked, My.Resources.String0314, My.Resources.String0315) & My.Resources.String0321

        ' Unchecked shows closephoto and checked shows noviewphoto. The route is then redrawn and
        ' the map recaptured.
        If Not btnShowFilePic.Checked Then
            btnShowFilePic.Image = My.Resources.closephoto
        Else
            btnShowFilePic.Image = My.Resources.noviewphoto
        End If
        DrawRoute()
        WebToPicturebox()

    End Sub

    Private Sub f_open_Topic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles f_open_Topic.Click
        openFileWithOSAP()
    End Sub
    ''' <summary>
    ''' Removes the selected files from the current topic by deleting their LinkTable rows and their
    ''' list items.
    ''' </summary>
    Private Sub f_del_Topic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles f_del_Topic.Click
        Me.Update()
        If fileList.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.String0199, MsgBoxStyle.Exclamation, My.Resources.String0028)
            Exit Sub
        Else
            Dim i As Integer = 0
            Dim SelectedID As String = ""
            Dim SelectedFN As String = ""
            Dim SelectedPID As String = ""
            Dim CurrentTopic As String = ""
            Dim CurrentTopicName As String = ""
            Dim DT As New DataTable
            ' The loop bound is fixed at the selection count when the loop starts. Each pass works
            ' on the first selected item and then removes it, so the next pass sees the next one.
            For i = 0 To fileList.SelectedItems.Count - 1
                SelectedID = fileList.SelectedItems.Item(0).Name
                If Not IsNumeric(SelectedID) Then
                    ' The item Name is the full path built by listFile. For ...\File\123\a.jpg the
                    ' file name is a.jpg and the PID is 123, the folder just above it.
                    SelectedFN = SelectedID.Substring(SelectedID.LastIndexOf("\"c) + 1)
                    SelectedPID = Strings.Left(SelectedID, SelectedID.LastIndexOf("\"c))
                    SelectedPID = SelectedPID.Substring(SelectedPID.LastIndexOf("\"c) + 1)
                End If
                CurrentTopic = TreeviewSelectName
                ' Single quotes in the PID and file name are doubled for the SQL string literals.
                ' The FID is looked up in ImportFileRec by that pair.
                sql2 = "delete from LinkTable where PPID=" & CurrentTopic & " and FID=(select FID from ImportFileRec where PID='" & SelectedPID.Replace("'", "''") & "' and Filename='" & SelectedFN.Replace("'", "''") & "')"
                DT = UDB_ExecuteSQL(sql2)
                fileList.SelectedItems.Item(0).Remove()
                fileList.Refresh()
            Next
            ' Runs once, after all deletions.
            showProjectLink()

        End If
    End Sub
    Private Sub f_property_Topic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles f_property_Topic.Click
        Me.Update()
        callForm(f_FileProperty, Me)
        ' showFileProperty is called only when IsOpen reports the form open after callForm.
        If IsOpen("f_FileProperty") Then f_FileProperty.showFileProperty()
    End Sub
    Private Sub leftPanel_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles leftPanel.SplitterMoved
        ' WidthChanging is checked first, so splitter moves made while it is set are not saved.
        ' Tabs 0 to 3 each keep their own width; any other tab value saves nothing.
        If WidthChanging Then Exit Sub
        Select Case activetab
            Case "0"
                leftPanelWidth0 = leftPanel.SplitterDistance
            Case "1"
                leftPanelWidth1 = leftPanel.SplitterDistance
            Case "2"
                leftPanelWidth2 = leftPanel.SplitterDistance
            Case "3"
                leftPanelWidth3 = leftPanel.SplitterDistance
        End Select

    End Sub

    Private Sub ts_MergeAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_MergeAuto.Click
        ' Cancelling the InputBox returns an empty string, which keeps MergeHour. Auto merge is
        ' still selected and both keys are still written.
        Dim ts As String = InputBox(My.Resources.String0322 & vbCr & My.Resources.String0323, , MergeHour.ToString)
        If ts <> "" Then
            ' Decimal.TryParse uses the current culture; non-numeric input keeps the current
            ' MergeHour. The value is rounded to 2 places, so 1.256 becomes 1.26.
            Dim parsedHour As Decimal
            If Decimal.TryParse(ts, parsedHour) Then MergeHour = Math.Round(parsedHour, 2)
        End If
        ts_MergeAuto.Checked = True
        ts_MergeSelect.Checked = False
        Dim inipath As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"

        ' Settings go to the per-user plrs.ini, in a section named by UserID.
        SetINIKey(UserID, "MergeStyle", "auto", inipath)
        SetINIKey(UserID, "MergeHour", MergeHour, inipath)
    End Sub

    Private Sub ts_MergeSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_MergeSelect.Click
        Dim inipath As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"

        ' Select mode is stored as an empty MergeStyle; the stored MergeHour is left as it is.
        SetINIKey(UserID, "MergeStyle", "", inipath)
        ts_MergeAuto.Checked = False
        ts_MergeSelect.Checked = True
    End Sub

    Private Sub chkShowPic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowPic.CheckedChanged
        ' Checking enables the dependent controls, but chkPlaySync only when APVersion is not
        ' "std", and chkAVLimit is not re-enabled here. Unchecking disables and clears all of
        ' them.
        If chkShowPic.Checked = True Then
            chkShowPicTimeLimit.Enabled = True
            TrackFileShowLimit.Enabled = True
            If APVersion <> "std" Then
                chkPlaySync.Enabled = True
            End If
        Else
            chkShowPicTimeLimit.Enabled = False
            chkShowPicTimeLimit.Checked = False
            TrackFileShowLimit.Enabled = False
            chkPlaySync.Enabled = False
            chkPlaySync.Checked = False
            chkAVLimit.Enabled = False
            chkAVLimit.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' A one-shot timer: it disables itself on its first tick. secondDown and fromFileList are
    ''' cleared only when fromFileList was set.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        If fromFileList = True Then
            secondDown = False
            fromFileList = False
        Else
        End If
        Timer2.Enabled = False
    End Sub



    ''' <summary>
    ''' Moves the map centre to the last recorded mouse point, oldex and oldey. The X shift is the
    ''' pixel offset from the view centre, scaled by pWidth(MapLayer) / 1024. With an 800-pixel-wide
    ''' view and oldex 500, the offset is 100 pixels.
    ''' </summary>
    Private Sub ts_centering_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_centering.Click
        CenterX = CenterX + ((oldex - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024)
        ' For MapComp "map", Y uses the same linear scale, subtracted because screen Y grows
        ' downward. Otherwise PixelToDegree converts the pixel distance, with "N" above the middle
        ' and "S" below it.
        If MapComp = "map" Then
            CenterY = CenterY - ((oldey - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024)
        Else
            If oldey < MapHeight / 2 Then
                CenterY = PixelToDegree(MapLayer, CenterY, TransparentPictureBox1.Height / 2 - oldey, "N")
            Else
                CenterY = PixelToDegree(MapLayer, CenterY, oldey - TransparentPictureBox1.Height / 2, "S")
            End If
        End If
        Application.DoEvents()
        ResetMap()
    End Sub

    ''' <summary>
    ''' Recentres exactly as ts_centering does, then zooms one level past the slider's current
    ''' value.
    ''' </summary>
    Private Sub ts_zoom_in_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_zoom_in.Click
        CenterX = CenterX + ((oldex - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024)
        If MapComp = "map" Then
            CenterY = CenterY - ((oldey - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024)
        Else
            If oldey < MapHeight / 2 Then
                CenterY = PixelToDegree(MapLayer, CenterY, TransparentPictureBox1.Height / 2 - oldey, "N")
            Else
                CenterY = PixelToDegree(MapLayer, CenterY, oldey - TransparentPictureBox1.Height / 2, "S")
            End If
        End If
        MapLayer = TrackbarZoom.Value + 1
        Application.DoEvents()
        ResetMap()
        ' Keeps the slider in step with the new MapLayer after the redraw.
        TrackbarZoom.Value = MapLayer
    End Sub

End Class
