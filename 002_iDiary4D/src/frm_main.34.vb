' Plays back a recorded GPS track on the map. Each tick of TimerPlayProgressBar advances a replay
' clock (timeForTimeBar) and interpolates the marker position between the previous and current
' track points. It converts that position to map pixels, recenters and rezooms the map when the
' marker nears an edge, then moves the marker and its time label and stretches the progress bar.
' The handler reads RunIndex, RunPOI, LastTick, CenterX/CenterY and MapLayer from form fields
' shared with the rest of the form, but it never advances RunIndex itself. The button handler
' hides the add-picture panel and passes the picture edit start and end times to
' UpdateAddPICBySec.
Imports System.Math
Imports System.Data.SQLite
Imports ICSharpCode.SharpZipLib.Zip
Imports GhostscriptSharp

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    Private Sub TimerPlayProgressBar_Tick(sender As Object, e As EventArgs) Handles TimerPlayProgressBar.Tick

        ' When RunIndex is 0 the timer disables itself, yet the rest of this tick still runs.
        If RunIndex = 0 Then Me.TimerPlayProgressBar.Enabled = False

        ' Wall-clock milliseconds since the previous tick, rounded into a Long; it scales how far
        ' the replay clock moves.
        Dim deltaTime As Long = Now.Subtract(LastTick).TotalMilliseconds
        LastTick = Now

        ' A missing or empty time-limit table ends the replay; its first and last rows give the
        ' span the progress bar is measured against.
        If dtTimeLimit Is Nothing Then
            stopReplay()
            Exit Sub
        End If
        If dtTimeLimit.Rows.Count = 0 Then
            stopReplay()
            Exit Sub
        End If

        Dim startTime As Date = dtTimeLimit.Rows(0)("GPSTime")
        Dim EndTime As Date = dtTimeLimit.Rows(dtTimeLimit.Rows.Count - 1)("GPSTime")

        ' With no track points the bar collapses to zero width and both playback timers stop.
        If RunPOI.Length = 0 Then
            Me.TimeBarPictureBox.Width = 0
            Me.TimerPlayProgressBar.Enabled = False
            Me.Timer1.Enabled = False
            Exit Sub
        End If

        If RunIndex < RunPOI.Length Then
            If Not Me.Timer1.Enabled Then Me.Timer1.Enabled = True

            ' The clock advances only while it is behind the current point. In video-timer mode it
            ' adds the gap between the previous and current point, scaled by deltaTime /
            ' Timer1.Interval: points 2 s apart, a 50 ms delta and a 100 ms interval add 1000 ms.
            ' Otherwise it adds ReplaySpeed * deltaTime, e.g. 4 * 50 = 200 ms.
            If timeForTimeBar < RunPOI(RunIndex)("GPSTime") Then
                If UseVideoTimer Then
                    If RunIndex > 0 Then
                        timeForTimeBar = timeForTimeBar.AddMilliseconds(CDate(RunPOI(RunIndex)("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime"))).TotalMilliseconds * deltaTime / Me.Timer1.Interval)
                    End If
                Else
                    timeForTimeBar = timeForTimeBar.AddMilliseconds(ReplaySpeed * deltaTime)
                End If
            End If
            ' Clamped to the current point here, and to the previous point below, so the
            ' interpolation fraction stays between 0 and 1.
            If timeForTimeBar > RunPOI(RunIndex)("GPSTime") Then
                timeForTimeBar = RunPOI(RunIndex)("GPSTime")
            End If


            Try
                If RunIndex > 0 And (Proceed Or Me.TimerShowFileInfo.Enabled = False) Then
                    If timeForTimeBar < RunPOI(RunIndex - 1)("GPSTime") Then
                        timeForTimeBar = RunPOI(RunIndex - 1)("GPSTime")
                    End If

                    Dim fsX As Double
                    ' Linear interpolation by time: fraction = time since the previous point / gap
                    ' between the points. With a previous x of 100, a current x of 110 and 3 s
                    ' into a 4 s gap, fsX = 107.5.
                    fsX = RunPOI(RunIndex - 1)("x") + (RunPOI(RunIndex)("x") - RunPOI(RunIndex - 1)("x")) * ((timeForTimeBar.Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime"))).TotalSeconds) / (CDate(RunPOI(RunIndex)("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime"))).TotalSeconds))

                    Dim fsY As Double
                    fsY = RunPOI(RunIndex - 1)("y") + (RunPOI(RunIndex)("y") - RunPOI(RunIndex - 1)("y")) * ((timeForTimeBar.Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime"))).TotalSeconds) / (CDate(RunPOI(RunIndex)("GPSTime")).Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime"))).TotalSeconds))

                    Dim CurrentX, CurrentY As Integer '(Add 150622 for X, Y values in Map Photo and GPS layer : Google Map) MAP 
                    Dim dScorePowerSmooth As Double

                    '////////////////////////////////////////////////////////////////////////////////////////////////////////////// Remark 150623
                    'split CurrentX, CurrentY variable into MapComp (In Setting "map" or "photo") and add map or photo layer difference.

                    If MapComp = "map" Then
                        'MAP
                        CurrentX = MapWidth / 2 - PIC_Size / 2 + (fsX - CenterX) * 1024 / (pWidth(MapLayer))
                        ' Pixel offset = degree offset * 1024 / pWidth(MapLayer), measured from
                        ' the map centre. Half of PIC_Size is subtracted so the marker image
                        ' centres on the point, and Y is subtracted because screen y grows
                        ' downward. The Google branch uses pGWidth shifted by mapLayerDiff for X
                        ' and DegreeToPixel for Y, north or south of the centre.
                        CurrentY = MapHeight / 2 - (PIC_Size / 2) - ((fsY - CenterY) * 1024 / (pWidth(MapLayer)))
                    Else
                        'GOOGLE
                        CurrentX = MapWidth / 2 - PIC_Size / 2 + (fsX - CenterX) * 1024 / (pGWidth(MapLayer + mapLayerDiff)) '(Add 150622)
                        If fsY - CenterY >= 0 Then
                            CurrentY = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, fsY - CenterY, "N")  '(Add 150622)
                        Else
                            CurrentY = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - fsY, "S")  '(Add 150622)
                        End If
                    End If

                    Dim oldIndex = MapLayer

                    ' The map is recentred when the marker comes within 2 px of any edge, allowing
                    ' for the marker size. ChangingPage blocks re-entry while that is happening.
                    If (CurrentX < 2 Or CurrentY < 2 Or CurrentX > WebMap.Width - 2 - PIC_Size Or CurrentY > WebMap.Height - 2 - PIC_Size) And ChangingPage = False Then
                        ChangingPage = True
                        Me.Timer4.Interval = 1000
                        Me.Timer4.Enabled = True
                        Me.TPIC0.Visible = False
                        Me.lblGPSTimeInfo.Visible = False

                        CenterX = fsX
                        CenterY = fsY

                        OldCenterX = CenterX
                        OldCenterY = CenterY

                        ' Faster replay gives a smaller value and so a lower layer. With MapWidth
                        ' 800 and RunSpeed * ReplaySpeed = 100: 8000^0.28 ≈ 12.4, plus 9 gives ≈
                        ' 21.4. That is then capped at StartLayer and at 18.
                        dScorePowerSmooth = Pow((1000 * MapWidth / (RunSpeed * ReplaySpeed)), 0.28) + 9

                        '----------------------- IsProcessing 
                        IsProcessing()

                        MapLayer = IIf(dScorePowerSmooth > StartLayer, StartLayer, dScorePowerSmooth)
                        MapLayer = IIf(MapLayer > 18, 18, MapLayer)
                        TrackbarZoom.Value = MapLayer


                        ' The new centre is placed half the map size minus 15 px beyond the
                        ' marker, so the marker reappears 15 px inside the opposite edge with room
                        ' to travel. Only the first matching edge is handled.
                        If MapComp = "map" Then
                            'MAP 
                            If CurrentX < 2 Then
                                CenterX = fsX - ((MapWidth / 2 - 15) * pWidth(MapLayer) / 1024)
                            ElseIf CurrentX > WebMap.Width - 2 - PIC_Size Then
                                CenterX = fsX + ((MapWidth / 2 - 15) * pWidth(MapLayer) / 1024)
                            ElseIf CurrentY < 2 Then
                                CenterY = fsY + ((MapHeight / 2 - 15) * pWidth(MapLayer) / 1024)
                            ElseIf CurrentY > WebMap.Height - 2 - PIC_Size Then
                                CenterY = fsY - ((MapHeight / 2 - 15) * pWidth(MapLayer) / 1024)
                            End If
                        Else
                            'GOOGLE
                            If CurrentX < 2 Then
                                CenterX = fsX - ((MapWidth / 2 - 15) * pGWidth(MapLayer + mapLayerDiff) / 1024) 'Default pGwidth(17)
                            ElseIf CurrentX > WebMap.Width - 2 - PIC_Size Then
                                CenterX = fsX + ((MapWidth / 2 - 15) * pGWidth(MapLayer + mapLayerDiff) / 1024) 'Default pGwidth(17)
                            ElseIf CurrentY < 2 Then
                                CenterY = PixelToDegree(MapLayer, fsY, MapHeight / 2 - 15, "N")
                            ElseIf CurrentY > WebMap.Height - 2 - PIC_Size Then
                                CenterY = PixelToDegree(MapLayer, fsY, MapHeight / 2 - 15, "S")
                            End If
                        End If

                        Try
                            ' On the same layer only centermap is sent; a layer change sends
                            ' ZoomTo first. The two script variants carry the layer offset
                            ' mapLayerDiffMap and mapLayerDiff respectively.
                            If MapLayer = oldIndex Then
                                Me.runScript("centermap(" & Convert.ToString(CenterX, System.Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(CenterY, System.Globalization.CultureInfo.InvariantCulture) & ");", "centermap(" & Convert.ToString(CenterX, System.Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(CenterY, System.Globalization.CultureInfo.InvariantCulture) & ");", True)
                            Else
                                Me.runScript("ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & Convert.ToString(CenterX, System.Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(CenterY, System.Globalization.CultureInfo.InvariantCulture) & ");", "ZoomTo(" & MapLayer + mapLayerDiff & ");centermap(" & Convert.ToString(CenterX, System.Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(CenterY, System.Globalization.CultureInfo.InvariantCulture) & ");", True)
                            End If
                        Catch ex As Exception
                            ' Script failures are logged through collectErr under a tag, and the
                            ' replay carries on.
                            Dim mStackTrace As String = ex.StackTrace + vbCrLf
                            Dim mMessage As String = ex.Message
                            Dim mScript As String = "main_082"
                            collectErr(mStackTrace, mMessage, mScript)
                        End Try

                        TimerMapUpdateCount = 1

                        WebToPicturebox()

                        '------------------------ EndProcessing

                        EndProcessing()
                        ' The marker pixel position is recomputed against the new centre and layer
                        ' with the same formulas as above.
                        If MapComp = "map" Then
                            CurrentX = MapWidth / 2 - PIC_Size / 2 + (fsX - CenterX) * 1024 / (pWidth(MapLayer))
                            CurrentY = MapHeight / 2 - (PIC_Size / 2) - ((fsY - CenterY) * 1024 / (pWidth(MapLayer)))
                        Else
                            CurrentX = MapWidth / 2 - PIC_Size / 2 + (fsX - CenterX) * 1024 / (pGWidth(MapLayer + mapLayerDiff)) '150622 1024 Default
                            If fsY - CenterY >= 0 Then
                                CurrentY = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, fsY - CenterY, "N") '150714
                            Else
                                CurrentY = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - fsY, "S") '150714
                            End If
                        End If

                        Me.TPIC0.Visible = True
                        lblGPSTimeInfo.BringToFront()
                        TPIC0.BringToFront()

                        ' Pumps pending window messages so the recentred map paints, which lets
                        ' other handlers run in the middle of this tick.
                        Application.DoEvents()

                        PageChanged = True
                    End If

                    ' The image is reassigned only when the marker moved more than 1 px (squared
                    ' distance > 1) since the last tick; xp and yp hold that previous position.
                    If ((CurrentX - xp) ^ 2 + (CurrentY - yp) ^ 2) > 1 Then
                        PictureBox1.Image = bmp
                    End If
                    '_________________________________
                    TPIC0.Top = CurrentY
                    TPIC0.Left = CurrentX
                    TPIC0.BringToFront()

                    ' The counter runs 0 to 7, so the transparent overlay copies the image on
                    ' every eighth tick.
                    If Ctr_refresh > 6 Then
                        TransparentPictureBox1.Image = PictureBox1.Image
                        Ctr_refresh = 0
                    Else
                        Ctr_refresh += 1
                    End If

                    xp = CurrentX
                    yp = CurrentY

                    lblGPSTimeInfo.AutoSize = True
                    ' Within 120 px of the right edge the label goes on the marker's left,
                    ' otherwise on its right.
                    If CurrentX > WebMap.Width - 120 Then
                        lblGPSTimeInfo.Left = CurrentX - 108
                    Else
                        lblGPSTimeInfo.Left = CurrentX + 15
                    End If
                    lblGPSTimeInfo.Top = CurrentY
                    Dim tDate As Date
                    ' Time-zone type 0 applies the single local offset; any other type uses the
                    ' current point's own TimeZone column.
                    If intTimeZoneType = 0 Then
                        tDate = timeForTimeBar.AddHours(dblLocalTimeZone)
                    Else
                        tDate = timeForTimeBar.AddHours(RunPOI(RunIndex)("TimeZone"))
                    End If
                    lblGPSTimeInfo.Text = Format(tDate, "yyyy/MM/dd HH:mm:ss")
                    f_infoWindowGPS.LabInfo1.Text = lblGPSTimeInfo.Text
                    lblGPSTimeInfo.Visible = True

                End If
            Catch ex As Exception
                Dim mStackTrace As String = ex.StackTrace + vbCrLf
                Dim mMessage As String = ex.Message
                Dim mScript As String = "main_083"
                collectErr(mStackTrace, mMessage, mScript)
            End Try

            Try
                ' Width = (range span * (RangeBar2.Width - 22) / 100 + (span - 50) / 24) * elapsed
                ' fraction. A span of 100 with a width of 522 gives about 502, so halfway through
                ' the track the bar is about 251 px. A failed calculation leaves the bar 1 px
                ' wide.
                TimeBarPictureBox.Width = ((RangeBar2.RangeMaximum - RangeBar2.RangeMinimum) * ((RangeBar2.Width - 22) / 100) + (RangeBar2.RangeMaximum - RangeBar2.RangeMinimum - 50) / 24) * (timeForTimeBar.Subtract(startTime).TotalMilliseconds / EndTime.Subtract(startTime).TotalMilliseconds)
            Catch ex As Exception
                TimeBarPictureBox.Width = 1
                Dim mStackTrace As String = ex.StackTrace + vbCrLf
                Dim mMessage As String = ex.Message
                Dim mScript As String = "main_967"
                collectErr(mStackTrace, mMessage, mScript)
            End Try
        Else
            ' Once RunIndex is past the last point, the clock is pinned to the final point, the
            ' bar is drawn at its end position, and replay stops.
            timeForTimeBar = RunPOI(RunIndex - 1)("GPSTime")
            Try
                TimeBarPictureBox.Width = ((RangeBar2.RangeMaximum - RangeBar2.RangeMinimum) * ((RangeBar2.Width - 22) / 100) + (RangeBar2.RangeMaximum - RangeBar2.RangeMinimum - 50) / 24) * (timeForTimeBar.Subtract(startTime).TotalMilliseconds / EndTime.Subtract(startTime).TotalMilliseconds)
            Catch ex As Exception
                TimeBarPictureBox.Width = 1
                Dim mStackTrace As String = ex.StackTrace + vbCrLf
                Dim mMessage As String = ex.Message
                Dim mScript As String = "main_968"
                collectErr(mStackTrace, mMessage, mScript)
            End Try
            Call stopReplay()
            Me.TimerPlayProgressBar.Enabled = False
        End If


    End Sub

    Private Sub btnAddPicBySec_Click(sender As Object, e As EventArgs) Handles btnAddPicBySec.Click
        ' The panel is hidden before the update runs, using the start and end times held in the
        ' form fields.
        PanelAddPic.Visible = False
        UpdateAddPICBySec(PicEditStartTime, PicEditEndTime)
    End Sub

End Class
