' Handles mouse movement over the transparent overlay that sits above the map browsers, in either
' of two map modes. In "Pan" mode it hit-tests the pointer against the track points in DT_Show and
' marks the nearest one, its time and its neighbours. A left-button drag pans the overlay,
' PictureBox1 and both web maps together while recomputing the map centre. In "Move" mode it
' hit-tests inside the current selection bounds to choose between dragging the selection and
' drawing a rubber-band rectangle. State is shared through form fields set by the other mouse
' handlers, chiefly oldex/oldey, m_MouseIsDown, SelectPIC, IfOnPIC and the centre coordinates.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every pointer move, so each branch must stay cheap or guard itself, because the
    ''' Application.DoEvents calls inside can let further MouseMove events run before this one
    ''' returns.
    ''' </summary>
    Private Sub TransparentPictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseMove
        ' Clears any time marker on the open charts first; it is re-placed further down only when
        ' the pointer is over a track point.
        If IsOpen("frm_TimeAltitudeChart") Then frm_TimeAltitudeChart.Chart1_Mark_Data(Nothing)
        If IsOpen("frm_TimeSpeedChart") Then frm_TimeSpeedChart.Chart1_Mark_Data(Nothing)
        ' oldex/oldey hold the grab point inside the overlay, so oldex plus the overlay's Left is
        ' the pointer position in the parent. When a drag pushes that position within 5 pixels of
        ' any edge, the drag is ended and the view is rebuilt around the new centre.
        If m_MouseIsDrag = True Then
            If (oldex + Me.TransparentPictureBox1.Left < 5) Or (oldex + Me.TransparentPictureBox1.Left > Me.TransparentPictureBox1.Width - 5) Or (oldey + Me.TransparentPictureBox1.Top < 5) Or (oldey + Me.TransparentPictureBox1.Top > Me.TransparentPictureBox1.Height - 5) Then
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                IsProcessing()
                m_MouseIsDown = False
                m_MouseIsDrag = False
                ' Moving every layer back to offset 0 is needed because the centre is recomputed
                ' from these offsets; leaving them non-zero would shift the next drag's centre by
                ' the stale amount.
                Me.TransparentPictureBox1.Left = 0
                Me.TransparentPictureBox1.Top = 0
                Me.webMap.Top = 0
                Me.webMap.Left = 0
                Me.WebGoogleMap.Top = 0
                Me.WebGoogleMap.Left = 0
                ' Both maps are recentred by script; a thrown exception is swallowed, and if the
                ' first call throws, the second map is not recentred.
                Try
                    webMap.Document.Window.DomWindow.execscript("centermap(" & CenterX & "," & CenterY & ")")
                    WebGoogleMap.Document.Window.DomWindow.execscript("centermap(" & CenterX & "," & CenterY & ")")
                Catch ex As Exception

                End Try

                ' The new centre becomes the baseline that later drags subtract their overlay
                ' offset from.
                OldCenterX = CenterX
                OldCenterY = CenterY

                Application.DoEvents()
                ' The browser is snapshotted into the picture box only when its status text shows
                ' either completion string; otherwise the picture keeps its previous image.
                If webMap.StatusText = "完成" Or InStr(webMap.StatusText, "Done") > 0 Then
                    WebToPicturebox()
                End If

                EndProcessing()
            End If
        End If
        ' The Select Case below runs only while FormActivate is set.
        If FormActivate = True Then
            If GX = e.X And GY = e.Y Then
                Exit Sub
            End If
            openFileInfoX = e.X
            openFileInfoY = e.Y
            GX = e.X
            GY = e.Y
            Select Case MapMode
                Case "Pan"
                    If m_MouseIsDown = False Then
                        ' Showing blocks re-entry from the DoEvents calls below, and hit-testing
                        ' is skipped while the map browser has not finished loading.
                        If Showing Or (webMap.StatusText <> "完成" And InStr(webMap.StatusText, "Done") <= 0) Then
                            Exit Sub
                        End If
                        Showing = True
                        Dim StartY As Double
                        Dim EndY As Double
                        Dim StartX As Double
                        Dim EndX As Double
                        ' Builds a 12 by 12 pixel search box around the pointer in map units. In
                        ' "map" mode one pixel is pWidth(MapLayer)/1024 units, so with MapWidth
                        ' 800 and e.X 410, X runs from CenterX+4 to CenterX+16 pixels' worth. Y is
                        ' flipped because screen Y grows downward, which makes StartY the upper
                        ' bound.
                        If MapComp = "map" Then
                            StartY = CenterY + (MapHeight / 2 - e.Y + 6) * pWidth(MapLayer) / 1024
                            EndY = CenterY + (MapHeight / 2 - e.Y - 6) * pWidth(MapLayer) / 1024
                            StartX = CenterX + (e.X - MapWidth / 2 - 6) * pWidth(MapLayer) / 1024
                            EndX = CenterX + (e.X - MapWidth / 2 + 6) * pWidth(MapLayer) / 1024
                        Else
                            StartY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y + 6, "N")
                            EndY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y - 6, "N")
                            StartX = CenterX + (e.X - MapWidth / 2 - 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            EndX = CenterX + (e.X - MapWidth / 2 + 6) * pGWidth(MapLayer + mapLayerDiff) / 1024

                        End If


                        ' Sorting by GPSTime makes row 0 the earliest point inside the box when
                        ' several overlap; the coordinates are concatenated into the filter text
                        ' as numbers.
                        Dim PICFile() As System.Data.DataRow = DT_Show.Select("X>=" & StartX & " and X<=" & EndX & " and Y>=" & EndY & " and Y<=" & StartY, "GPSTime")
                        openFileInfoDR = PICFile
                        DrawPointDone = False
                        If PICFile.Length <> 0 Then
                            IfOnPIC = True
                            Me.Cursor = Cursors.Hand
                            Dim TempX As Integer
                            Dim TempY As Integer
                            If MapComp = "map" Then
                                ' Inverse of the search-box conversion, placing the marker's
                                ' top-left corner. For example, with MapWidth 800, a PIC_Size of
                                ' 10 and a point 100 pixels' worth east of the centre, TempX is
                                ' 395 + 100 = 495.
                                TempX = (MapWidth / 2 - PIC_Size / 2) + ((PICFile(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                TempY = (MapHeight / 2 - PIC_Size / 2) - ((PICFile(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                            Else
                                TempX = (MapWidth / 2 - PIC_Size / 2) + ((PICFile(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                ' DegreeToPixel is given a non-negative Y difference plus a
                                ' hemisphere letter, so the sign is applied here: points above the
                                ' centre subtract, points below add.
                                If PICFile(0)("Y") - CenterY >= 0 Then
                                    TempY = (MapHeight / 2 - PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, PICFile(0)("Y") - CenterY, "N")
                                Else
                                    TempY = (MapHeight / 2 - PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - PICFile(0)("Y"), "S")
                                End If

                            End If

                            TPIC0.Image = My.Resources.POI_Red
                            TPIC0.Width = 13
                            TPIC0.Height = 13
                            TPIC0.Top = TempY
                            TPIC0.Left = TempX
                            TPIC0.Visible = True
                            Dim tempDate As Date
                            If IsOpen("frm_TimeAltitudeChart") Then frm_TimeAltitudeChart.Chart1_Mark_Data(PICFile(0)("GPSTime"))
                            If IsOpen("frm_TimeSpeedChart") Then frm_TimeSpeedChart.Chart1_Mark_Data(PICFile(0)("GPSTime"))
                            ' The label goes left of the marker when it would come within 120
                            ' pixels of the map's right edge. With a width of 800 and TempX 700,
                            ' it is placed at 592; otherwise it goes 15 pixels right of the
                            ' marker.
                            Try
                                lblGPSTimeInfo.AutoSize = True
                                If TempX > webMap.Width - 120 Then
                                    lblGPSTimeInfo.Left = TempX - 108
                                Else
                                    lblGPSTimeInfo.Left = TempX + 15
                                End If
                                tempDate = PICFile(0)("GPSTime")
                                ' Stored GPSTime is shifted for display, either by the single
                                ' local offset dblLocalTimeZone or by the row's own TimeZone
                                ' column, depending on intTimeZoneType.
                                If intTimeZoneType = 0 Then
                                    tempDate = tempDate.AddHours(dblLocalTimeZone)
                                Else
                                    tempDate = tempDate.AddHours(PICFile(0)("TimeZone"))
                                End If
                                lblGPSTimeInfo.Top = TempY
                                lblGPSTimeInfo.Text = Format(tempDate, "yyyy/MM/dd HH:mm:ss")
                                lblGPSTimeInfo.Visible = True
                                Application.DoEvents()
                            Catch ex As Exception

                            End Try


                            ' When IfDrawLine is False, the neighbouring fixes are also shown. The
                            ' latest point before the hovered one (descending sort) is marked in
                            ' blue and the earliest point after it in orange, each found by
                            ' comparing GPSTime against the formatted timestamp.
                            If IfDrawLine = False Then
                                Dim PICFileBefore() As System.Data.DataRow = DT_Show.Select("GPSTime<'" & Format(PICFile(0)("GPSTime"), "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime desc")
                                Dim PICFileAfter() As System.Data.DataRow = DT_Show.Select("GPSTime>'" & Format(PICFile(0)("GPSTime"), "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
                                If PICFileBefore.Length <> 0 Then
                                    Dim tempX1 As Integer
                                    Dim tempY1 As Integer
                                    If MapComp = "map" Then
                                        tempX1 = (MapWidth / 2 - PIC_Size / 2) + ((PICFileBefore(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                        tempY1 = (MapHeight / 2 - PIC_Size / 2) - ((PICFileBefore(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                                    Else
                                        tempX1 = (MapWidth / 2 - PIC_Size / 2) + ((PICFileBefore(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                        If PICFileBefore(0)("Y") - CenterY >= 0 Then
                                            tempY1 = (MapHeight / 2 - PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, PICFileBefore(0)("Y") - CenterY, "N")
                                        Else
                                            tempY1 = (MapHeight / 2 - PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - PICFileBefore(0)("Y"), "S")
                                        End If
                                    End If

                                    TPIC1.Image = My.Resources.POI_Blue
                                    TPIC1.Width = 13
                                    TPIC1.Height = 13
                                    TPIC1.Top = tempY1
                                    TPIC1.Left = tempX1
                                    TPIC1.Visible = True
                                End If
                                If PICFileAfter.Length <> 0 Then
                                    Dim tempX2 As Integer
                                    Dim tempY2 As Integer
                                    If MapComp = "map" Then
                                        tempX2 = (MapWidth / 2 - PIC_Size / 2) + ((PICFileAfter(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                        tempY2 = (MapHeight / 2 - PIC_Size / 2) - ((PICFileAfter(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                                    Else
                                        tempX2 = (MapWidth / 2 - PIC_Size / 2) + ((PICFileAfter(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                        If PICFileAfter(0)("Y") - CenterY >= 0 Then
                                            tempY2 = (MapHeight / 2 - PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, PICFileAfter(0)("Y") - CenterY, "N")
                                        Else
                                            tempY2 = (MapHeight / 2 - PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - PICFileAfter(0)("Y"), "S")
                                        End If

                                    End If
                                    TPIC2.Image = My.Resources.POI_Orange
                                    TPIC2.Width = 13
                                    TPIC2.Height = 13
                                    TPIC2.Top = tempY2
                                    TPIC2.Left = tempX2
                                    TPIC2.Visible = True
                                End If
                            End If
                            ' InfoShowTime holds the hovered point's time as text and is emptied
                            ' when the pointer leaves every point.
                            If PICFile.Length <> 0 Then
                                InfoShowTime = PICFile(0)("GPSTime").ToString
                            End If

                        Else
                            ' Nothing under the pointer, so the marker, both neighbours and the
                            ' label are hidden and IfOnPIC is cleared, which re-enables drag
                            ' panning below.
                            lblGPSTimeInfo.Visible = False
                            Me.Cursor = Cursors.Default
                            TPIC0.Visible = False
                            TPIC1.Visible = False
                            TPIC2.Visible = False
                            PictureBox1.Update()
                            Application.DoEvents()
                            IfOnPIC = False
                            InfoShowTime = ""
                        End If

                        Showing = False
                    End If
                    ' Dragging pans only when the press did not start on a point (IfOnPIC False).
                    ' Because e is relative to the overlay, which moves with the drag, e.X - oldex
                    ' is the movement since the last event, which keeps the grab point under the
                    ' pointer.
                    If m_MouseIsDown = True And IfOnPIC = False And e.Button = System.Windows.Forms.MouseButtons.Left Then
                        Me.Cursor = Cursors.SizeAll
                        sender.Top = sender.Top + e.Y - oldey
                        sender.Left = sender.Left + e.X - oldex
                        PictureBox1.Top = PictureBox1.Top + e.Y - oldey
                        PictureBox1.Left = PictureBox1.Left + e.X - oldex
                        Me.webMap.Top = Me.webMap.Top + e.Y - oldey
                        Me.webMap.Left = Me.webMap.Left + e.X - oldex
                        Me.WebGoogleMap.Top = Me.WebGoogleMap.Top + e.Y - oldey
                        Me.WebGoogleMap.Left = Me.WebGoogleMap.Left + e.X - oldex
                        SelectX = SelectX + e.X - oldex
                        SelectY = SelectY + e.Y - oldey
                        ' The overlay's total offset from 0 is the whole drag, so the centre is
                        ' derived from the baseline rather than accumulated. Dragging 50 pixels
                        ' right moves CenterX 50 pixels' worth west, and dragging down raises
                        ' CenterY.
                        If MapComp = "map" Then
                            CenterX = OldCenterX - sender.left * pWidth(MapLayer) / 1024
                            CenterY = OldCenterY + sender.top * pWidth(MapLayer) / 1024
                        Else
                            CenterX = OldCenterX - sender.left * pGWidth(MapLayer + mapLayerDiff) / 1024
                            ' PixelToDegree also takes a positive pixel count, so an upward drag
                            ' (negative top) is passed negated with "S".
                            If sender.top >= 0 Then
                                CenterY = PixelToDegree(MapLayer, OldCenterY, sender.top, "N")
                            Else
                                CenterY = PixelToDegree(MapLayer, OldCenterY, -sender.top, "S")
                            End If

                        End If

                        ' Setting m_MouseIsDrag arms the edge check at the top of this handler for
                        ' the following events.
                        m_MouseIsDrag = True
                        PictureBox1.Update()
                        Application.DoEvents()
                    End If
                Case "Move"
                    ' EditMode 4 disables all hover and drag handling in Move mode.
                    If EditMode = 4 Then Exit Sub
                    If m_MouseIsDown = False Then
                        ' Hit-testing is limited to the selection bounds, widened by PIC_Size on
                        ' the right and bottom because the bounds hold markers' top-left corners.
                        If (e.X >= SelectMinX) And (e.X <= SelectMaxX + PIC_Size) And (e.Y >= SelectMinY) And (e.Y <= SelectMaxY + PIC_Size) Then
                            Dim StartY As Double
                            Dim EndY As Double
                            Dim StartX As Double
                            Dim EndX As Double
                            If MapComp = "map" Then
                                StartY = CenterY + (MapHeight / 2 - e.Y + 6) * pWidth(MapLayer) / 1024
                                EndY = CenterY + (MapHeight / 2 - e.Y - 6) * pWidth(MapLayer) / 1024
                                StartX = CenterX + (e.X - MapWidth / 2 - 6) * pWidth(MapLayer) / 1024
                                EndX = CenterX + (e.X - MapWidth / 2 + 6) * pWidth(MapLayer) / 1024

                            Else
                                StartY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y + 6, "N")
                                EndY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y - 6, "N")
                                StartX = CenterX + (e.X - MapWidth / 2 - 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                                EndX = CenterX + (e.X - MapWidth / 2 + 6) * pGWidth(MapLayer + mapLayerDiff) / 1024

                            End If
                            Dim PICFile() As System.Data.DataRow
                            ' EditMode 7 only considers rows whose flag is 'L'.
                            If EditMode = 7 Then
                                PICFile = DT_Show.Select("X>=" & StartX & " and X<=" & EndX & " and Y>=" & EndY & " and Y<=" & StartY & " and flag='L'", "GPSTime")
                            Else
                                PICFile = DT_Show.Select("X>=" & StartX & " and X<=" & EndX & " and Y>=" & EndY & " and Y<=" & StartY, "GPSTime")
                            End If

                            ' SelectPIC is decided here while hovering and is not changed during a
                            ' press, so it fixes whether the next drag moves the selection or
                            ' draws a new rectangle. Modes 1 and 7 show a move cursor, mode 3 a
                            ' hand, and other modes keep the default cursor.
                            If EditMode = 1 Or EditMode = 7 Then
                                If PICFile.Length <> 0 Then
                                    Me.Cursor = Cursors.SizeAll
                                    SelectPIC = True
                                Else
                                    Me.Cursor = Cursors.Default
                                    SelectPIC = False
                                End If
                            ElseIf EditMode = 3 Then
                                If PICFile.Length <> 0 Then
                                    Me.Cursor = Cursors.Hand
                                    SelectPIC = True
                                Else
                                    Me.Cursor = Cursors.Default
                                    SelectPIC = False
                                    pic2.Visible = False
                                End If
                            Else
                                If PICFile.Length <> 0 Then
                                    Me.Cursor = Cursors.Default
                                    SelectPIC = True
                                Else
                                    Me.Cursor = Cursors.Default
                                    SelectPIC = False
                                End If
                            End If

                        Else
                            Me.Cursor = Cursors.Default
                            SelectPIC = False
                        End If
                        ' Mode 3 also looks for a point inside the chosen time window, formatted
                        ' with the sortable "s" pattern. A match is marked with the centre icon
                        ' and its time is kept as PICSelectCenterTime.
                        If EditMode = 3 Then
                            Dim StartY As Double
                            Dim EndY As Double
                            Dim StartX As Double
                            Dim EndX As Double
                            If MapComp = "map" Then
                                StartY = CenterY + (MapHeight / 2 - e.Y + 6) * pWidth(MapLayer) / 1024
                                EndY = CenterY + (MapHeight / 2 - e.Y - 6) * pWidth(MapLayer) / 1024
                                StartX = CenterX + (e.X - MapWidth / 2 - 6) * pWidth(MapLayer) / 1024
                                EndX = CenterX + (e.X - MapWidth / 2 + 6) * pWidth(MapLayer) / 1024
                            Else
                                StartY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y + 6, "N")
                                EndY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y - 6, "N")
                                StartX = CenterX + (e.X - MapWidth / 2 - 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                                EndX = CenterX + (e.X - MapWidth / 2 + 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            End If
                            Dim SelectFile() As System.Data.DataRow = DT_Show.Select("X>=" & StartX & " and X<=" & EndX & " and Y>=" & EndY & " and Y<=" & StartY & " and GPSTime>='" & PICSelectStartTime.ToString("s") & "' and GPSTime<='" & PICSelectEndTime.ToString("s") & "'", "GPSTime")
                            ' An unset start or end time equals the default Date (Nothing), so no
                            ' centre marker is placed until both ends of the window exist.
                            If SelectFile.Length > 0 And PICSelectStartTime <> Nothing And PICSelectEndTime <> Nothing Then
                                PICSelectCenterTime = SelectFile(0)("GPSTime")
                                Dim tempX As Double
                                Dim tempY As Double
                                If MapComp = "map" Then
                                    tempX = (MapWidth / 2 - PIC_Size / 2) + ((SelectFile(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                    tempY = (MapHeight / 2 - PIC_Size / 2) - ((SelectFile(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                                Else
                                    tempX = (MapWidth / 2 - PIC_Size / 2) + ((SelectFile(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                    If SelectFile(0)("Y") - CenterY >= 0 Then
                                        tempY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, SelectFile(0)("Y") - CenterY, "N")
                                    Else
                                        tempY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - SelectFile(0)("Y"), "S")
                                    End If
                                End If
                                ' The 15 pixel icon is shifted up and left by 1 pixel relative to
                                ' the computed marker position.
                                pic2.Image = My.Resources.POI_Center
                                pic2.Width = 15
                                pic2.Height = 15
                                pic2.Left = tempX - 1
                                pic2.Top = tempY - 1
                                pic2.Visible = True
                                pic2.BringToFront()
                                Try
                                    lblGPSTimeInfo.AutoSize = True
                                    If tempX > webMap.Width - 120 Then
                                        lblGPSTimeInfo.Left = tempX - 108
                                    Else
                                        lblGPSTimeInfo.Left = tempX + 15
                                    End If
                                    lblGPSTimeInfo.Top = tempY
                                    lblGPSTimeInfo.Text = Format(PICSelectCenterTime, "yyyy/MM/dd HH:mm:ss")
                                    lblGPSTimeInfo.Visible = True
                                    Application.DoEvents()
                                Catch ex As Exception

                                End Try
                                ' The marker's placed position is stored so other handlers can
                                ' measure its later movement against it.
                                OldPICSelectCenterLeft = pic2.Left
                                OldPICSelectCenterTop = pic2.Top
                            End If

                        End If
                    End If

                    ' A press off any point draws a rubber band from the press point to the
                    ' pointer, normalised so the width and height stay positive. Pressing at
                    ' (100,80) and moving to (60,120) gives X 60, Y 80, width 40 and height 40.
                    If m_MouseIsDown = True And SelectPIC = False Then
                        TransparentPictureBox2.Visible = True
                        pic0.Visible = False
                        pic1.Visible = False
                        pic2.Visible = False
                        SelectX = Math.Min(oldex, e.X)
                        SelectY = Math.Min(oldey, e.Y)
                        SelectWidth = Math.Abs(oldex - e.X)
                        SelectHeight = Math.Abs(oldey - e.Y)
                        TransparentPictureBox2.Left = SelectX
                        TransparentPictureBox2.Top = SelectY
                        TransparentPictureBox2.Width = SelectWidth
                        TransparentPictureBox2.Height = SelectHeight
                        PictureBox1.Update()
                        Application.DoEvents()
                    End If
                    ' Pressing on a point in modes 1 and 7 drags the existing selection rectangle
                    ' by the pointer's offset from the press point, measured from the stored
                    ' minimum corner.
                    If m_MouseIsDown = True And SelectPIC = True Then
                        If EditMode = 1 Or EditMode = 7 Then
                            TransparentPictureBox2.Visible = True
                            Me.Cursor = Cursors.SizeAll
                            TransparentPictureBox2.Top = SelectMinY + e.Y - oldey
                            TransparentPictureBox2.Left = SelectMinX + e.X - oldex
                            PictureBox1.Update()
                            Application.DoEvents()
                        End If
                    End If

            End Select
        End If

    End Sub

End Class
