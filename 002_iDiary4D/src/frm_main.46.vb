' Shows the media or note for the current GPS point in a separate info window, recenters the map
' when the marker nears an edge, and manages leaving edit mode and the edit icons in the track
' list. Timer3_Tick reads DTInfo and openFileInfoDR to fill f_infoWindowGPS. ChangePage sets the
' ChangingPage guard, and Timer4 clears it two seconds later. EndEdit, Editing and NotEdit find
' the track through GPSStartTime and GPSEndTime and share the IfEdit flag. The share menu item
' goes through ShareDir, which refuses root folders before opening frm_ShareUser.
Imports System.IO

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' The timer is switched off first, so each enabling gives at most one run of this handler,
        ' even when it exits early.
        Timer3.Enabled = False

        Dim PathFileNamePrevious As String
        Dim PathFileNameCurrent As String

        ' All three checks must pass: with no file info or no DTInfo rows, nothing is shown.
        If openFileInfoDR Is Nothing Then Exit Sub
        If openFileInfoDR.Length = 0 Then Exit Sub
        If DTInfo.Rows.Count = 0 Then Exit Sub

        ' Content is shown only when GX and GY have each moved less than 2 from their previous
        ' values, e.g. GX=100 and GX_Previous=101 passes, while a difference of 2 skips the whole
        ' block.
        If Math.Abs(GX - GX_Previous) < 2 And Math.Abs(GY - GY_Previous) < 2 Then
            f_infoWindowGPS.LabInfo1.Text = My.Resources.String0326 & openFileInfoDR.Length & My.Resources.String0327

            ' The count line is filled only when DTInfo holds more than one row.
            If DTInfo.Rows.Count = 1 Then
                f_infoWindowGPS.LabInfo3.Text = ""
            Else
                f_infoWindowGPS.LabInfo3.Text = My.Resources.String0005 & DTInfo.Rows.Count & My.Resources.String0328
            End If

            Dim GPSTime As DateTime
            ' Only the first row is shown here, and its stored time is shifted by whole hours,
            ' e.g. 01:00 with an offset of 8 shows as 09:00. Type 0 uses dblLocalTimeZone, and any
            ' other type uses the TimeZone of the first dtTimeLimit row.
            GPSTime = DTInfo.Rows(0).Item("GPSTime")
            If intTimeZoneType = 0 Then
                GPSTime = GPSTime.AddHours(dblLocalTimeZone)
            Else
                GPSTime = GPSTime.AddHours(dtTimeLimit.Rows(0).Item("TimeZone"))


            End If

            f_infoWindowGPS.LabInfo4.Text = DTInfo.Rows(0).Item("Filename") & My.Resources.String0008 & Format(GPSTime, "yyyy/MM/dd HH:mm:ss")

            ' Despite its name, PathFileNamePrevious holds only the extension, e.g. ".jpg". It
            ' drives getFileType and the PDF check, while PathFileNameCurrent is the full path
            ' under the startup folder's User\UserID\File\PID directory.
            PathFileNamePrevious = Path.GetExtension(Application.StartupPath & "\User\" & UserID & "\File\" & DTInfo.Rows(0).Item("PID") & "\" & DTInfo.Rows(0).Item("Filename"))
            PathFileNameCurrent = Application.StartupPath & "\User\" & UserID & "\File\" & DTInfo.Rows(0).Item("PID") & "\" & DTInfo.Rows(0).Item("Filename")


            Dim filetype
            filetype = getFileType(PathFileNamePrevious)

            Select Case filetype
                Case "pic"

                    ' The old image is disposed only after the new one has loaded, so the picture
                    ' box never points at a disposed image. If FromFile throws, the old image
                    ' stays in place.
                    Dim oldImage As Image = f_infoWindowGPS.PictureBoxInfo.Image
                    f_infoWindowGPS.PictureBoxInfo.Image = Image.FromFile(PathFileNameCurrent)
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                    f_infoWindowGPS.PictureBoxInfo.BringToFront()
                    f_infoWindowGPS.PictureBoxInfo.Visible = True
                    ' Autostart is turned off so the player does not start while a picture is
                    ' shown. A player failure is only logged.
                    Try
                        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
                    Catch ex As Exception
                        collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_909")
                    End Try
                Case "video", "audio"
                    Try
                        f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = True
                        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = True
                        f_infoWindowGPS.AxWindowsMediaPlayer1.URL = PathFileNameCurrent
                        f_infoWindowGPS.AxWindowsMediaPlayer1.BringToFront()
                    Catch ex As Exception
                        collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_910")
                    End Try
                ' Office documents are handed to ViewDocInWebbrowser with the "GPS" context.
                Case "doc", "xls", "ppt"

                    f_infoWindowGPS.AxWebBrowser1.Visible = True
                    f_infoWindowGPS.AxWebBrowser1.BringToFront()
                    ViewDocInWebbrowser(PathFileNameCurrent, filetype, "GPS")

                Case Else
                    f_infoWindowGPS.AxWebBrowser1.Visible = True
                    ' For flag "L" rows, a FlagMark note is looked up by the raw stored GPSTime in
                    ' sortable "s" form, not the shifted display time. When a note is found, it
                    ' replaces the file labels and the video timer flag is cleared.
                    If DTInfo.Rows(0).Item("flag") = "L" Then
                        Dim strsql As String
                        strsql = "select * from FlagMark where GPSTime='" & CDate(DTInfo.Rows(0).Item("GPSTime")).ToString("s") & "'"
                        Dim dt2 As DataTable = UDB_ExecuteSQL(strsql)
                        If dt2.Rows.Count > 0 Then
                            f_infoWindowGPS.LabInfo4.Text = ""
                            f_infoWindowGPS.LabInfo3.Text = ""
                            UseVideoTimer = False
                            Try
                                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
                            Catch ex As Exception
                                collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_911")
                            End Try
                            f_infoWindowGPS.RichTextBox1.Text = dt2.Rows(0).Item("content")
                            f_infoWindowGPS.RichTextBox1.BringToFront()
                            f_infoWindowGPS.RichTextBox1.Visible = True
                        End If
                    Else
                        ' An empty extension means no navigation at all, leaving the browser as it
                        ' was.
                        If Not PathFileNamePrevious = "" Then

                            Dim pdftoolbar As String = ""
                            ' LCase makes ".PDF" match too, and "#toolbar=0" is appended to the
                            ' path given to the browser.
                            If LCase(PathFileNamePrevious) = ".pdf" Then
                                pdftoolbar = "#toolbar=0"
                            End If

                            f_infoWindowGPS.AxWebBrowser1.Navigate2(PathFileNameCurrent & pdftoolbar)
                        End If
                    End If
            End Select
            ' With several rows, the info window's own Timer3 is started and PIC_Index is reset to
            ' 0, the row just shown.
            If DTInfo.Rows.Count > 1 Then
                f_infoWindowGPS.Timer3.Enabled = True
                PIC_Index = 0
            End If

            Dim Adj As Integer = 0

            If Me.WindowState = FormWindowState.Maximized Then
                Adj = 30
            End If

            ' The window is shown with this form as owner if it is not open; otherwise it is only
            ' restored from minimized. DoEvents then lets it paint before the handler returns.
            If Not IsOpen("f_infoWindowGPS") Then
                f_infoWindowGPS.Show(Me)
                f_infoWindowGPS.Update()
            Else
                If f_infoWindowGPS.WindowState = FormWindowState.Minimized Then
                    f_infoWindowGPS.WindowState = FormWindowState.Normal
                End If
            End If
            Application.DoEvents()
        End If
    End Sub

    Private Sub ChangePage(ByVal RIndex, ByVal x, ByVal y) 'x, y is X,Y on WebMap


        ' ChangingPage blocks re-entry, and only Timer4 clears it, 2000 ms after this call
        ' finishes. Calls in between return at once.
        If ChangingPage = True Then Exit Sub
        ChangingPage = True
        TimerPlayProgressBar.Enabled = False
        TPIC0.Visible = False
        lblGPSTimeInfo.Visible = False

        ' By default the map is centered on the point itself; the ElseIf order means at most one
        ' edge (west, east, north, south) adjusts it.
        CenterX = RunPOI(RIndex).Item("X")
        CenterY = RunPOI(RIndex).Item("Y")

        If MapComp = "map" Then
            If x < 5 Then 'selectedcircle moves out West side
                ' Example: MapWidth 800 and pWidth 1024 give an offset of (400-30)*1024/1024 = 370
                ' units west of the point, so the point lands 30 px inside the east edge.
                CenterX = RunPOI(RIndex).Item("X") - ((MapWidth / 2 - 30) * pWidth(MapLayer) / 1024)

            ElseIf x > WebMap.Width - 5 - PIC_Size Then 'selectedcircle moves out east side
                CenterX = RunPOI(RIndex).Item("X") + ((MapWidth / 2 - 30) * pWidth(MapLayer) / 1024)

            ElseIf y < 5 Then 'selectedcircle moves out North side
                ' In this mode Y grows northwards, so moving the center north of the point places
                ' the point 30 px above the south edge.
                CenterY = RunPOI(RIndex).Item("Y") + ((MapHeight / 2 - 30) * pWidth(MapLayer) / 1024)

            ElseIf y > WebMap.Height - 5 - PIC_Size Then 'selectedcircle moves out south side
                CenterY = RunPOI(RIndex).Item("Y") - ((MapHeight / 2 - 30) * pWidth(MapLayer) / 1024)
            End If
        Else

            If x < 5 Then 'selectedcircle moves out West side
                ' The other map type scales horizontal offsets by pGWidth at
                ' MapLayer+mapLayerDiff, and vertical ones go through PixelToDegree with a
                ' direction letter.
                CenterX = RunPOI(RIndex).Item("X") - ((MapWidth / 2 - 30) * pGWidth(MapLayer + mapLayerDiff) / 1024)
            ElseIf x > WebMap.Width - 5 - PIC_Size Then 'selectedcircle moves out east side
                CenterX = RunPOI(RIndex).Item("X") + ((MapWidth / 2 - 30) * pGWidth(MapLayer + mapLayerDiff) / 1024)
            ElseIf y < 5 Then 'selectedcircle moves out North side
                CenterY = PixelToDegree(MapLayer, RunPOI(RIndex).Item("Y"), MapHeight / 2 - 30, "N")
            ElseIf y > WebMap.Height - 5 - PIC_Size Then 'selectedcircle moves out south side
                CenterY = PixelToDegree(MapLayer, RunPOI(RIndex).Item("Y"), MapHeight / 2 - 30, "S")
            End If
        End If

        OldCenterX = CenterX
        OldCenterY = CenterY
        IsProcessing()
        Try
            ' The same centermap script is passed twice, and a failure is logged while the redraw
            ' still goes ahead.
            runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");", True)
        Catch ex As Exception
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_101")
        End Try

        WebToPicturebox()
        EndProcessing()

        Dim north As Double
        Dim south As Double
        Dim west As Double
        Dim east As Double

        If MapComp = "map" Then

            north = CenterY + ((MapHeight / 2) * pWidth(MapLayer) / 1024)
            south = CenterY - ((MapHeight / 2) * pWidth(MapLayer) / 1024)
            west = CenterX - ((MapWidth / 2) * pWidth(MapLayer) / 1024)
            east = CenterX + ((MapWidth / 2) * pWidth(MapLayer) / 1024)
        Else

            north = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
            south = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
            west = CenterX - ((MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024)
            east = CenterX + ((MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024)
        End If

        If MapComp = "map" Then
            ' The marker's top-left pixel relative to the new center, e.g. MapWidth 800, PIC_Size
            ' 20 and a point 10 units east with pWidth 1024 give x = 390 + 10 = 400.
            x = ((MapWidth / 2) - (PIC_Size / 2)) + (((RunPOI(RunIndex).Item("X") - CenterX) * 1024) / pWidth(MapLayer))
            y = ((MapHeight / 2) - (PIC_Size / 2)) - (((RunPOI(RunIndex).Item("Y") - CenterY) * 1024) / pWidth(MapLayer))
        Else
            x = ((MapWidth / 2) - (PIC_Size / 2)) + (((RunPOI(RunIndex).Item("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff))

            ' The sign is split so that DegreeToPixel always gets a positive distance plus a
            ' direction.
            If RunPOI(RunIndex).Item("Y") - CenterY >= 0 Then
                y = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(RunIndex).Item("Y") - CenterY, "N")
            Else
                y = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(RunIndex).Item("Y"), "S")
            End If
        End If

        ResetMap()

        ' e.g. a Timer1 interval of 200 ms sets Proceed, while 150 ms clears it.
        If Timer1.Interval > 150 Then
            Proceed = True
        Else
            Proceed = False
        End If
        TimerPlayProgressBar.Enabled = True
        Timer4.Interval = 2000
        Timer4.Enabled = True
    End Sub

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        ' One-shot: this handler releases the ChangePage guard and stops itself.
        ChangingPage = False
        Timer4.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on: when not editing, when a time conversion fails, or
    ''' when the user confirms. It returns False only when the user answers No.
    ''' </summary>
    Private Function EndEdit() As Boolean
        EndEdit = True

        If IfEdit = True Then


            Dim Message As String
            Dim delEndTime As Date
            Dim delStartTime As Date
            ' Display times are turned back into stored times by subtracting the offset, e.g.
            ' 09:00 with dblLocalTimeZone 8 becomes 01:00.
            If intTimeZoneType = 0 Then
                Try
                    delStartTime = CType(GPSStartTime, DateTime).AddHours(-dblLocalTimeZone)
                    delEndTime = CType(GPSEndTime, DateTime).AddHours(-dblLocalTimeZone)
                Catch ex As Exception
                    collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_912")
                    ' A time that cannot be converted is logged, and the method returns True
                    ' without asking the user.
                    Return True
                End Try

            Else

                Try
                    delStartTime = CType(GPSStartTime, DateTime).AddHours(-TimeZoneHourForGpsTrack)
                    delEndTime = CType(GPSEndTime, DateTime).AddHours(-TimeZoneHourForGpsTrack)
                Catch ex As Exception
                    collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_913")
                    Return True
                End Try

            End If


            Message = My.Resources.String0329

            If MsgBox(Message, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.String0295) = MsgBoxResult.Yes Then

                ' Only GPSHistory rows whose start and end both match exactly, in "s" format, get
                ' Status 2.
                Dim strsql = "update GPSHistory set Status=2 where StartTime='" & delStartTime.ToString("s") & "' and EndTime='" & delEndTime.ToString("s") & "'"
                UDB_ExecuteSQL(strsql)

                ' The edit button is unchecked before btnEditClick runs. Undo is cut to one
                ' element, and undo, redo and IfEdit are all cleared.
                btnEdit.Checked = False
                btnEditClick()
                ReDim Undo(0)
                btn_undo.Enabled = False
                btn_redo.Enabled = False
                IfEdit = False

            Else

                EndEdit = False

            End If

        Else
            Return True
        End If

    End Function

    Private Sub Editing()
        Dim i As Integer
        ' Rows are matched on columns 1 and 2 in "yy/MM/dd HH:mm:ss" form. Icon "0" becomes "1",
        ' any other becomes "3", and each match enables restore.
        For i = 0 To ListViewGPSData.Items.Count - 1
            If ListViewGPSData.Items(i).SubItems(1).Text = Format(CType(GPSStartTime, DateTime), "yy/MM/dd HH:mm:ss") And ListViewGPSData.Items(i).SubItems(2).Text = Format(CType(GPSEndTime, DateTime), "yy/MM/dd HH:mm:ss") Then
                If ListViewGPSData.Items(i).ImageKey = "0" Then
                    ListViewGPSData.Items(i).ImageKey = "1"
                Else
                    ListViewGPSData.Items(i).ImageKey = "3"
                End If

                btn_restore.Enabled = True
            End If
        Next

    End Sub

    Private Sub NotEdit()
        Dim i As Integer
        For i = 0 To ListViewGPSData.Items.Count - 1
            If ListViewGPSData.Items(i).SubItems(1).Text = Format(CType(GPSStartTime, DateTime), "yy/MM/dd HH:mm:ss") And _
             ListViewGPSData.Items(i).SubItems(2).Text = Format(CType(GPSEndTime, DateTime), "yy/MM/dd HH:mm:ss") Then
                ' Reverses Editing: "1" goes back to "0". Any other key becomes "0" when restore
                ' is disabled, or "2" otherwise. Restore then stays enabled only for a key other
                ' than "0".
                If ListViewGPSData.Items(i).ImageKey = "1" Then
                    ListViewGPSData.Items(i).ImageKey = "0"
                ElseIf (Not btn_restore.Enabled) Then
                    ListViewGPSData.Items(i).ImageKey = "0"
                Else
                    ListViewGPSData.Items(i).ImageKey = "2"
                End If

                If Not ListViewGPSData.Items(i).ImageKey = "0" Then
                    btn_restore.Enabled = True
                Else
                    btn_restore.Enabled = False
                End If

            End If
            ' This runs once per item, so IfEdit is cleared whenever the list has at least one
            ' item, matching or not. With an empty list it is left unchanged.
            IfEdit = False
        Next
    End Sub

    Private Sub menu_ShareDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_ShareDir.Click
        ShareDir()
    End Sub

    Private Sub menu_EndShare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_EndShare.Click
        EndShare()
    End Sub

    Private Sub ShareDir()
        If TreeViewDir.SelectedNode Is Nothing Then Exit Sub
        Dim isRoot As Boolean = False

        ' A top-level node tests its own text, and a deeper node tests only its direct parent.
        ' Both resource strings must be present for the node to count as root.
        If TreeViewDir.SelectedNode.Level = 0 Then
            If (TreeViewDir.SelectedNode.Text.Contains(My.Resources.String0066)) And (TreeViewDir.SelectedNode.Text.Contains(My.Resources.String0165)) Then isRoot = True
        Else
            If (TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0066)) And (TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0165)) Then isRoot = True
        End If

        ' Root folders get a message instead of the share form, and the cursor is reset.
        If isRoot Then
            MsgBox(My.Resources.String0209, MsgBoxStyle.OkOnly, My.Resources.String0028)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        callForm(frm_ShareUser, Me)
    End Sub

End Class
