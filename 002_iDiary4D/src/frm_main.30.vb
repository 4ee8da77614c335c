' Handles the main form's playback-speed controls and draws the editing overlays on its GPS track
' map. The play-mode and sync controls set RunMode and preset TrackSpeed; while sync is on, the
' rate buttons drive the video player in f_infoWindowGPS and can move TrackSpeed to match. The
' edit routines look up rows in dtTimeLimit by GPSTime and project each row's X/Y into map pixels
' from CenterX/CenterY and MapLayer. Plain "map" mode scales linearly by pWidth; other modes use
' pGWidth for X and PixelToDegree/DegreeToPixel for Y. They then draw onto bmp or move the
' pic0/pic1 markers, using form-level selection and time fields that the add-picture OK and Cancel
' handlers consume or clear.
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "    System Main Config"

#Region "    System Variable "

#End Region

#Region "    System Function     "

#Region "    ISO Gis Common Control Event     "
    ''' <summary>
    ''' Both branches give TrackSpeed the same preset of 3, 7 or 9 for the first, second or any
    ''' other speed button; only RunMode and the label text differ.
    ''' </summary>
    Private Sub setPlayByTimeType()
        If rdoPlayByTime.Checked = True Then
            RunMode = "Time"
            TrackSpeed.Maximum = 11
            If rdoPlaySpeed1.Checked = True Then
                TrackSpeed.Value = 3
            ElseIf rdoPlaySpeed2.Checked = True Then
                TrackSpeed.Value = 7
            Else
                TrackSpeed.Value = 9
            End If
            ' In time mode the label text comes from getTrackSpeedByTime, followed by a resource
            ' suffix.
            lblTrackSpeed.Text = CStr(getTrackSpeedByTime()) + My.Resources.String0009
        Else
            RunMode = "Point"
            TrackSpeed.Maximum = 11
            If rdoPlaySpeed1.Checked = True Then
                TrackSpeed.Value = 3
            ElseIf rdoPlaySpeed2.Checked = True Then
                TrackSpeed.Value = 7
            Else
                TrackSpeed.Value = 9
            End If
            ' In point mode the label shows seconds per step: RunTimerInteral milliseconds, halved
            ' for each TrackSpeed step above 1. With TrackSpeed 3 and a 1000 ms interval,
            ' 1/2^2*1000/1000 gives 0.25.
            lblTrackSpeed.Text = CStr(1 / ((2) ^ (TrackSpeed.Value - 1)) * RunTimerInteral / 1000) + " " + My.Resources.String0289
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Every toggle first forces time-based playback and refreshes the label. chkPlaySyncOpenClose
    ''' then decides which controls stay usable, so it can disable rdoPlayByTime right after it is
    ''' enabled here.
    ''' </summary>
    Private Sub chkPlaySync_CheckedChanged(sender As Object, e As EventArgs) Handles chkPlaySync.CheckedChanged
        rdoPlayByTime.Checked = True
        rdoPlayByPoint.Checked = False
        rdoPlayByTime.Enabled = True
        RunMode = "Time"
        TrackSpeed.Maximum = 11
        lblTrackSpeed.Text = CStr(getTrackSpeedByTime()) + My.Resources.String0009
        Call chkPlaySyncOpenClose()
    End Sub
    ''' <summary>
    ''' The mode buttons and the video rate buttons are never enabled together. Sync on locks time
    ''' mode and exposes the rates; sync off reverses both.
    ''' </summary>
    Private Sub chkPlaySyncOpenClose()
        If chkPlaySync.Checked = True Then
            rdoPlayByTime.Checked = True
            rdoPlayByPoint.Checked = False
            rdoPlayByTime.Enabled = False
            rdoPlayByPoint.Enabled = False

            rdoPlay1.Enabled = True
            rdoPlay2.Enabled = True
            rdoPlay4.Enabled = True
            rdoPlay8.Enabled = True
        Else
            rdoPlayByTime.Enabled = True
            rdoPlayByPoint.Enabled = True
            rdoPlay1.Enabled = False
            rdoPlay2.Enabled = False
            rdoPlay4.Enabled = False
            rdoPlay8.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the info-window player to normal rate. With UseVideoTimer set, TrackSpeed follows the
    ''' rate at one step per doubling, so 1x, 2x, 4x and 8x give 1 to 4. Any exception is logged
    ''' under its own code instead of being raised.
    ''' </summary>
    Private Sub rdoPlay1_CheckedChanged(sender As Object, e As EventArgs) Handles rdoPlay1.CheckedChanged
        Try
            f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 1
            If UseVideoTimer = True Then
                TrackSpeed.Value = 1
            End If
        Catch ex As Exception
            Call collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_068")
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for 2x, which maps to TrackSpeed 2 and is logged as main_069.
    ''' </summary>
    Private Sub rdoPlay2_CheckedChanged(sender As Object, e As EventArgs) Handles rdoPlay2.CheckedChanged
        Try
            f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 2
            If UseVideoTimer = True Then
                TrackSpeed.Value = 2
            End If
        Catch ex As Exception
            Call collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_069")
        End Try

    End Sub

    Private Sub rdoPlay4_CheckedChanged(sender As Object, e As EventArgs) Handles rdoPlay4.CheckedChanged
        Try
            f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 4
            If UseVideoTimer = True Then
                TrackSpeed.Value = 3
            End If
        Catch ex As Exception
            Call collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_070")
        End Try
    End Sub

    ''' <summary>
    ''' 8x is the top of the doubling sequence and maps to TrackSpeed 4.
    ''' </summary>
    Private Sub rdoPlay8_CheckedChanged(sender As Object, e As EventArgs) Handles rdoPlay8.CheckedChanged
        Try
            f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 8
            If UseVideoTimer = True Then
                TrackSpeed.Value = 4
            End If
        Catch ex As Exception
            Call collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_071")
        End Try
    End Sub

    ''' <summary>
    ''' Marks the two points whose GPSTime equals PicEditStartTime or PicEditEndTime. Each gets a
    ''' blue box and a timestamp label drawn directly into bmp, and then bmp and bmp2 are shown.
    ''' </summary>
    Public Sub UpdateEditMode5()
        Dim rows() As DataRow
        Dim SearchEndX, SearchStartX, SearchEndY, SearchStartY As Double
        Dim SelectOffsetX, SelectOffsetY As Double
        Dim tmpX, tmpY As Integer
        Dim lastTmpY As Integer = -100
        Dim tmpTimeString As String
        Dim g As System.Drawing.Graphics
        Dim myPen As Pen
        Dim tmpDate As DateTime
        If MapComp = "map" Then
            ' Converts the selection rectangle's pixel edges into world bounds. Pixel offsets from
            ' the map centre are scaled by pWidth/1024 per pixel, and the ±1 widens the window by
            ' one pixel on each side.
            SearchStartY = CenterY + (((MapHeight / 2) - SelectMinY - ((PIC_Size / 2) - 1)) * pWidth(MapLayer) / 1024)
            SearchEndY = CenterY + (((MapHeight / 2) - SelectMaxY - ((PIC_Size / 2) + 1)) * pWidth(MapLayer) / 1024)
            SearchStartX = CenterX + (SelectMinX - (MapWidth / 2) + ((PIC_Size / 2) - 1)) * pWidth(MapLayer) / 1024
            SearchEndX = CenterX + (SelectMaxX - (MapWidth / 2) + ((PIC_Size / 2) + 1)) * pWidth(MapLayer) / 1024
            SelectOffsetX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
            SelectOffsetY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
        Else
            ' Outside "map" mode, latitude needs PixelToDegree because its pixel scale depends on
            ' CenterY, while longitude stays linear through pGWidth.
            SearchStartY = PixelToDegree(MapLayer, CenterY, ((MapHeight / 2) - SelectMinY - ((PIC_Size / 2) - 1)), "N")
            SearchEndY = PixelToDegree(MapLayer, CenterY, ((MapHeight / 2) - SelectMaxY - ((PIC_Size / 2) + 1)), "N")
            SearchStartX = CenterX + (SelectMinX - (MapWidth / 2) + ((PIC_Size / 2) - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
            SearchEndX = CenterX + (SelectMaxX - (MapWidth / 2) + ((PIC_Size / 2) + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
        End If
        ' Matches exact timestamps in sortable "s" format, so at most the start and end rows are
        ' found, in time order.
        rows = dtTimeLimit.Select("GPSTime='" + PicEditStartTime.ToString("s") + "' or GPSTime='" + PicEditEndTime.ToString("s") + "'", "GPSTime")
        For i As Integer = 0 To rows.Length - 1
            Try
                ' Shifts X by 360 when it falls outside the search window, so a point across the
                ' wrap-around lands beside the selection. The shifted value is written back into
                ' the DataRow.
                If rows(i).Item("X") > SearchEndX Then
                    rows(i).Item("X") = rows(i).Item("X") - 360
                End If
                If rows(i).Item("X") < SearchStartX Then
                    rows(i).Item("X") = rows(i).Item("X") + 360
                End If
                If MapComp = "map" Then
                    ' Inverse of the window formula: world offset times 1024/width gives pixels
                    ' from the centre. Subtracting PIC_Size/2 yields the icon's top-left, and the
                    ' Double result is rounded into an Integer.
                    tmpX = (MapWidth / 2) - (PIC_Size / 2) + ((rows(i).Item("X") - CenterX) * 1024 / (pWidth(MapLayer)))
                    tmpY = (MapHeight / 2) - (PIC_Size / 2) - ((rows(i).Item("Y") - CenterY) * 1024 / (pWidth(MapLayer)))
                Else
                    tmpX = (MapWidth / 2) - (PIC_Size / 2) + ((rows(i).Item("X") - CenterX) * 1024 / (pGWidth(MapLayer + mapLayerDiff)))
                    ' DegreeToPixel takes a non-negative distance plus a direction, so north and
                    ' south are split and the sign is applied here.
                    If rows(i).Item("Y") - CenterY >= 0 Then ' North
                        tmpY = (MapHeight / 2) - (PIC_Size / 2) - (DegreeToPixel(MapLayer, CenterY, (rows(i).Item("Y") - CenterY), "N"))
                    Else ' South
                        tmpY = (MapHeight / 2) - (PIC_Size / 2) + (DegreeToPixel(MapLayer, CenterY, (CenterY - rows(i).Item("Y")), "S"))
                    End If
                End If
                ' A Graphics is created per row and disposed at the end of the row. An exception
                ' before that skips its disposal.
                g = System.Drawing.Graphics.FromImage(bmp)
                myPen = New Pen(Color.Blue, 2)
                g.DrawRectangle(myPen, tmpX - 1, tmpY - 1, PIC_Size + 1, PIC_Size + 1)
                myPen.Dispose()
                ' Type 0 shows the time with the global local offset; any other type uses the
                ' row's own TimeZone column, both in hours.
                If intTimeZoneType = 0 Then
                    tmpDate = rows(i).Item("GPSTime")
                    tmpTimeString = Format(tmpDate.AddHours(dblLocalTimeZone), "yyyy/MM/dd HH:mm:ss")
                Else
                    tmpDate = rows(i).Item("GPSTime")
                    tmpTimeString = Format(tmpDate.AddHours(rows(i).Item("TimeZone")), "yyyy/MM/dd HH:mm:ss")
                End If
                ' Keeps consecutive labels at least 10 px apart. With lastTmpY 100 and tmpY 95 the
                ' label moves to 85, and an equal tmpY of 100 moves to 110.
                If Math.Abs(tmpY - lastTmpY) < 10 Then
                    If tmpY < lastTmpY Then
                        tmpY = tmpY - 10
                    Else
                        tmpY = tmpY + 10
                    End If
                End If
                ' Background width assumes about 6 px per character, so the 19-character timestamp
                ' gets 114 px, placed 15 px right of the box.
                g.FillRectangle(Brushes.White, tmpX + 15, tmpY, tmpTimeString.Length * 6, 15)
                g.DrawString(tmpTimeString, Font, Brushes.Black, tmpX + 15, tmpY + 1)
                g.Dispose()
                lastTmpY = tmpY
            Catch ex As Exception
                Call collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_072")
            End Try
        Next
        PictureBox1.Image = bmp
        PictureBox1.Update()
        TransparentPictureBox1.Image = bmp2
        TransparentPictureBox1.Update()
    End Sub

    ''' <summary>
    ''' Snaps the PICSelect time range to the first and last recorded rows inside it and places the
    ''' start and end markers there. It does this only in edit mode 2.
    ''' </summary>
    Private Sub UpdateEditMode2()
        Dim rows() As DataRow
        Dim tmpStartX, tmpStartY, tmpEndX, tmpEndY As Integer
        If EditMode = 2 Then
            ' The bounds are turned into filter text with CStr, so the comparison depends on how
            ' the current culture formats them.
            rows = dtTimeLimit.Select("GPSTime >= '" + CStr(PICSelectStartTime) + "' and GPSTime <= '" + CStr(PICSelectEndTime) + "'", "GPSTime")
            ' A range with fewer than two rows leaves the markers and selection times untouched.
            If rows.Length > 1 Then
                If MapComp = "map" Then
                    tmpStartX = (MapWidth / 2) - (PIC_Size / 2) + ((rows(0).Item("X") - CenterX) * 1024 / (pWidth(MapLayer)))
                    tmpStartY = (MapHeight / 2) - (PIC_Size / 2) - ((rows(0).Item("Y") - CenterY) * 1024 / (pWidth(MapLayer)))
                    tmpEndX = (MapWidth / 2) - (PIC_Size / 2) + ((rows(rows.Length - 1).Item("X") - CenterX) * 1024 / (pWidth(MapLayer)))
                    tmpEndY = (MapHeight / 2) - (PIC_Size / 2) - ((rows(rows.Length - 1).Item("Y") - CenterY) * 1024 / (pWidth(MapLayer)))
                Else
                    tmpStartX = (MapWidth / 2) - (PIC_Size / 2) + ((rows(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff))
                    If rows(0).Item("Y") - CenterY >= 0 Then ' North
                        tmpStartY = (MapHeight / 2) - (PIC_Size / 2) - (DegreeToPixel(MapLayer, CenterY, (rows(0).Item("Y") - CenterY), "N"))
                    Else ' South
                        tmpStartY = (MapHeight / 2) - (PIC_Size / 2) + (DegreeToPixel(MapLayer, CenterY, (CenterY - rows(0).Item("Y")), "S"))
                    End If
                    tmpEndX = (MapWidth / 2) - (PIC_Size / 2) + ((rows(rows.Length - 1).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff))
                    If rows(rows.Length - 1).Item("Y") - CenterY >= 0 Then ' North
                        tmpEndY = (MapHeight / 2) - (PIC_Size / 2) - (DegreeToPixel(MapLayer, CenterY, (rows(rows.Length - 1).Item("Y") - CenterY), "N"))
                    Else ' South
                        tmpEndY = (MapHeight / 2) - (PIC_Size / 2) + (DegreeToPixel(MapLayer, CenterY, (CenterY - rows(rows.Length - 1).Item("Y")), "S"))
                    End If
                End If
                ' The selection times become real row times, so later use matches existing GPSTime
                ' values exactly.
                PICSelectStartTime = rows(0).Item("GPSTime")
                PICSelectEndTime = rows(rows.Length - 1).Item("GPSTime")
                If EditMode = 2 Then
                    pic0.Image = My.Resources.POI_Start
                    pic0.Width = 15
                    pic0.Height = 15
                    ' The -1 offset mirrors the box drawn in UpdateEditMode5, so the 15x15 marker
                    ' sits over the point.
                    pic0.Left = tmpStartX - 1
                    pic0.Top = tmpStartY - 1
                    pic0.Visible = True
                    pic0.BringToFront()
                    pic1.Image = My.Resources.POI_End
                    pic1.Width = 15
                    pic1.Height = 15
                    pic1.Left = tmpEndX - 1
                    pic1.Top = tmpEndY - 1
                    pic1.Visible = True
                    pic1.BringToFront()

                    ' Records where the markers were placed, as the baseline for their positions.
                    OldPICSelectStartLeft = pic0.Left
                    OldPICSelectStartTop = pic0.Top
                    OldPICSelectEndLeft = pic1.Left
                    OldPICSelectEndTop = pic1.Top

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the panel, then passes the edit start and end times to UpdateAddPIC.
    ''' </summary>
    Private Sub btnAddPicOK_Click(sender As Object, e As EventArgs) Handles btnAddPicOK.Click
        PanelAddPic.Visible = False
        Call UpdateAddPIC(PicEditStartTime, PicEditEndTime)
    End Sub

    ''' <summary>
    ''' Shared by both cancel buttons: clears the selection rectangle and times, then ResetMap
    ''' redraws without the overlays.
    ''' </summary>
    Private Sub btnAddPicCancel_Click(sender As Object, e As EventArgs) Handles btnAddPicCancel.Click, btnAddPicBySecCancel.Click
        PanelAddPic.Visible = False
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0
        PICSelectStartTime = Nothing
        PICSelectCenterTime = Nothing
        PICSelectEndTime = Nothing
        Call ResetMap()
    End Sub

#End Region

#End Region

End Class
