' Handles mouse movement over the transparent overlay that sits above the map browsers and the
' picture box, in three parts. First, it ends a pan drag once the cursor nears the overlay's edge,
' re-centres the active browser map and copies it into the picture box. Second, in "Pan" mode it
' hit-tests the cursor against track points and then file points, placing red, blue and orange
' markers and a time label, or drags every map layer while updating CenterX and CenterY. Third, in
' "Move" mode it sets the cursor for edit selection and draws either a rubber-band box or a drag
' preview. The handler depends on shared form state: m_MouseIsDown, oldex and oldey as the drag
' origin, OldCenterX and OldCenterY as the pan baseline, and IfOnPIC and SelectPIC, which decide
' whether a press pans, selects or moves.
#Region "Imports"

Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.XPath
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Threading.Thread
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
#End Region

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on every mouse move. Hover lookups convert a small square of screen pixels around the
    ''' cursor into a longitude/latitude box and filter DataTables with it. The drag branches move
    ''' controls by the offset between the current point and oldex/oldey, which must already hold
    ''' the press position.
    ''' </summary>
    Private Sub TransparentPictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseMove


        ' The topic picture is hidden on any movement, so it stays visible only while the mouse is
        ' still.
        PicTopic.Visible = False


        ' Outside "Run" mode, any chart marker is cleared on each move. The track hit test below
        ' sets it again when the cursor is over a point, so the marker follows the hover.
        If MapMode <> "Run" Then
            If IsOpen("frm_TimeAltitudeChart") Then frm_TimeAltitudeChart.Chart1_Mark_Data(Nothing)
            If IsOpen("frm_TimeSpeedChart") Then frm_TimeSpeedChart.Chart1_Mark_Data(Nothing)
        End If

        If m_MouseIsDrag = True Then
            ' A drag ends as soon as the cursor comes within 5 pixels of any overlay edge. For
            ' example, on an 800-pixel-wide overlay, e.X of 796 is greater than 795 and triggers
            ' it. This stops the panned layers from being dragged out of view.
            If e.X < 5 Or e.X > TransparentPictureBox1.Width - 5 Or e.Y < 5 Or e.Y > TransparentPictureBox1.Height - 5 Then
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                ' IsProcessing and EndProcessing bracket the whole re-centre sequence. Every step
                ' between them runs synchronously on the UI thread.
                IsProcessing()
                m_MouseIsDown = False
                m_MouseIsDrag = False
                ' During a drag the overlay and both browsers are shifted by the mouse offset,
                ' while CenterX and CenterY already hold the new centre. Putting every layer back
                ' at 0,0 and then centring the map script on that centre realigns the view without
                ' any visible jump.
                TransparentPictureBox1.Left = 0
                TransparentPictureBox1.Top = 0
                WebMap.Top = 0
                WebMap.Left = 0
                WebGoogleMap.Top = 0
                WebGoogleMap.Left = 0

                Try
                    ' The coordinates are formatted with the invariant culture so that the script
                    ' always receives a dot as the decimal separator, whatever the user's regional
                    ' settings are. The same call text is passed for both script arguments.
                    runScript("centermap(" & CenterX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & CenterY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ");", "centermap(" & CenterX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & CenterY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ");", True)
                Catch ex As Exception
                    Dim ErrorMsg, ErrorReason, errnum As String
                    ErrorMsg = ex.StackTrace & vbCrLf
                    ErrorReason = ex.Message
                    errnum = "main_028"
                    collectErr(ErrorMsg, ErrorReason, errnum)
                End Try


                ' The new centre becomes the baseline for the next drag. The pan branch computes
                ' CenterX and CenterY as OldCenter minus the overlay offset, so a stale baseline
                ' would make the map jump back.
                OldCenterX = CenterX
                OldCenterY = CenterY

                ' DoEvents lets the browser process the centring before its status is checked. The
                ' snapshot into the picture box is taken only from the browser that RITIMap
                ' selects, and only when that browser reports a finished status.
                Application.DoEvents()
                If (WebMap.StatusText = My.Resources.String0083 Or InStr(WebMap.StatusText, "Done") > 0) And RITIMap Then
                    WebToPicturebox()
                End If

                If (WebGoogleMap.StatusText = My.Resources.String0083 Or InStr(WebGoogleMap.StatusText, "Done") > 0) And RITIMap = False Then
                    WebToPicturebox()
                End If
                EndProcessing()
            End If
        End If

        If FormActivate = True Then
            ' Moves of under 5 pixels on both axes from the last handled point are ignored. For
            ' example, from GX=100, GY=50, a move to (103, 52) exits, but (106, 52) is processed.
            ' Because the exit happens before the Select, small drag steps are also skipped until
            ' the offset grows.
            If Math.Abs(GX - e.X) < 5 And Math.Abs(GY - e.Y) < 5 Then
                Exit Sub
            End If
            ' These are set before any hit test, so showFileInfo and the time-limited lookups see
            ' the position of this move.
            openFileInfoX = e.X
            openFileInfoY = e.Y
            GX = e.X
            GY = e.Y
            ' Only "Pan" and "Move" are handled. Any other MapMode value leaves the handler after
            ' the position bookkeeping above.
            Select Case MapMode
                Case "Pan"
                    If m_MouseIsDown = False Then
                        ' CI is half the side of the hit square in pixels. With CI=6 the square is
                        ' 12 pixels wide, which is a little smaller than the 13-pixel marker drawn
                        ' for a hit.
                        Dim CI As Integer = 6
                        Dim dblCX2, dblCX1, dblCY1, dblCY2 As Double
                        ' In "map" mode both axes use a linear scale of pWidth(MapLayer)/1024
                        ' degrees per pixel. For example, with a scale of 0.001, MapWidth 800 and
                        ' e.X 410, the X bounds are CenterX+0.004 and CenterX+0.016. The other
                        ' mode uses pGWidth at MapLayer+mapLayerDiff for X and converts Y through
                        ' PixelToDegree. Screen Y grows downward, so MapHeight/2-e.Y+CI gives the
                        ' northern bound dblCY2.
                        If MapComp = "map" Then
                            dblCY2 = CenterY + (MapHeight / 2 - e.Y + CI) * pWidth(MapLayer) / 1024
                            dblCY1 = CenterY + (MapHeight / 2 - e.Y - CI) * pWidth(MapLayer) / 1024
                            dblCX1 = CenterX + (e.X - MapWidth / 2 - CI) * pWidth(MapLayer) / 1024
                            dblCX2 = CenterX + (e.X - MapWidth / 2 + CI) * pWidth(MapLayer) / 1024
                        Else
                            dblCY2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y + CI, "N")
                            dblCY1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y - CI, "N")
                            dblCX1 = CenterX + (e.X - MapWidth / 2 - CI) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            dblCX2 = CenterX + (e.X - MapWidth / 2 + CI) * pGWidth(MapLayer + mapLayerDiff) / 1024

                        End If
                        'Find the Track On selected point
                        If Not dtTrack Is Nothing And ShowTrack = True Then
                            ' The previous red marker is hidden and repainted away before
                            ' searching, so a stale marker never remains once the cursor leaves a
                            ' point.
                            TPIC0.Visible = False
                            TPIC0.Refresh()
                            Application.DoEvents()
                            Try
                                Const selectpic As Integer = 13
                                Dim drFindTrack() As DataRow

                                Dim tempCX1, tempCX2 As Double
                                tempCX1 = dblCX1
                                tempCX2 = dblCX2
                                ' When the view centre has been panned past ±180 degrees of
                                ' longitude, the search bounds are shifted by a full 360 degrees
                                ' before querying dtTimeLimit.
                                If CenterX > 180 Then
                                    tempCX1 = dblCX1 + 360
                                    tempCX2 = dblCX2 + 360
                                ElseIf CenterX < -180 Then
                                    tempCX1 = dblCX1 - 360
                                    tempCX2 = dblCX2 - 360
                                End If
                                ' Both queries sort by GPSTime, so row 0 is the earliest point
                                ' inside the hit square. openFileInfoDR keeps only the rows that
                                ' have a FileName or carry Flag 'L', and it is left for
                                ' showFileInfo to use.
                                drFindTrack = dtTimeLimit.Select("X>=" & tempCX1 & " and X<=" & tempCX2 & " and Y>=" & dblCY1 & " and Y<=" & dblCY2, "GPSTime")
                                openFileInfoDR = dtTimeLimit.Select("X>=" & tempCX1 & " and X<=" & tempCX2 & " and Y>=" & dblCY1 & " and Y<=" & dblCY2 & " and (not FileName is null or Flag = 'L')", "GPSTime")
                                If drFindTrack.Length <> 0 Then

                                    ' IfOnPIC=True marks the cursor as being over a point. The pan
                                    ' branch at the end of this case refuses to drag while it is
                                    ' set, so pressing on a point does not move the map.
                                    If IsOpen("f_infoWindowGPS") Then f_infoWindowGPS.Close()
                                    IfOnPIC = True
                                    Me.Cursor = Cursors.Hand

                                    ' The hit row's X is moved by 360 degrees to the same side of
                                    ' the date line as the view before its screen position is
                                    ' computed. The value is written back into the dtTimeLimit row
                                    ' itself, so it stays changed for later lookups.
                                    If CenterX < 0 Then
                                        If drFindTrack(0)("X") > 0 And dblCX1 < 0 Then
                                            drFindTrack(0)("X") = drFindTrack(0)("X") - 360
                                        End If
                                    Else

                                        If drFindTrack(0)("X") < 0 And dblCX1 >= 0 Then
                                            drFindTrack(0)("X") = drFindTrack(0)("X") + 360
                                        End If
                                    End If
                                    Dim iTempX, iTempY As Integer

                                    ' Screen position is the centre of the view plus the degree
                                    ' offset times 1024 divided by the scale, minus half of
                                    ' PIC_Size so the marker is centred on the point. For example,
                                    ' with MapWidth 800, PIC_Size 10, an offset of 0.01 and pWidth
                                    ' 1.024: 400-5+10 gives a left of 405.
                                    If MapComp = "map" Then
                                        iTempX = MapWidth / 2 - PIC_Size / 2 + ((drFindTrack(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                        iTempY = MapHeight / 2 - PIC_Size / 2 - ((drFindTrack(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                                    Else
                                        iTempX = MapWidth / 2 - PIC_Size / 2 + ((drFindTrack(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                        ' DegreeToPixel is given a non-negative distance plus a
                                        ' direction. Points north of the centre subtract pixels
                                        ' (move up), and points to the south add them (move down).
                                        If drFindTrack(0)("Y") - CenterY >= 0 Then
                                            iTempY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, drFindTrack(0)("Y") - CenterY, "N")
                                        Else
                                            iTempY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - drFindTrack(0)("Y"), "S")
                                        End If
                                    End If

                                    ' The red hover marker is parented to the overlay so its
                                    ' coordinates share the overlay's origin. SendToBack keeps it
                                    ' beneath other overlay children, such as the time label.
                                    TPIC0.Parent = TransparentPictureBox1
                                    TPIC0.SendToBack()
                                    TPIC0.Image = My.Resources.POI_Red
                                    TPIC0.Width = selectpic
                                    TPIC0.Height = selectpic
                                    TPIC0.Top = iTempY
                                    TPIC0.Left = iTempX
                                    TPIC0.Visible = True
                                    ' Any open chart marks the same GPSTime, linking the map hover
                                    ' to the time-based charts.
                                    If IsOpen("frm_TimeAltitudeChart") Then frm_TimeAltitudeChart.Chart1_Mark_Data(drFindTrack(0)("GPSTime"))
                                    If IsOpen("frm_TimeSpeedChart") Then frm_TimeSpeedChart.Chart1_Mark_Data(drFindTrack(0)("GPSTime"))
                                    Try
                                        lblGPSTimeInfo.AutoSize = True
                                        ' The label flips to the left of the marker when the
                                        ' marker is within 120 pixels of the browser's right edge.
                                        ' For example, with a width of 800 and iTempX of 700, the
                                        ' label goes to 592 instead of 715.
                                        If iTempX > WebMap.Width - 120 Then
                                            lblGPSTimeInfo.Left = iTempX - 108
                                        Else
                                            lblGPSTimeInfo.Left = iTempX + 15
                                        End If
                                        Dim dtTime As Date = drFindTrack(0)("GPSTime")

                                        ' Type 0 applies the single offset in dblLocalTimeZone.
                                        ' Any other type uses the row's own TimeZone column. For
                                        ' example, 01:30 with an offset of 8 is shown as 09:30.
                                        If intTimeZoneType = 0 Then
                                            dtTime = dtTime.AddHours(dblLocalTimeZone)
                                        Else
                                            dtTime = dtTime.AddHours(drFindTrack(0)("TimeZone"))
                                        End If
                                        lblGPSTimeInfo.Top = iTempY
                                        lblGPSTimeInfo.Text = Format(dtTime, "yyyy/MM/dd HH:mm:ss")
                                        lblGPSTimeInfo.Visible = True
                                        lblGPSTimeInfo.BringToFront()
                                    Catch ex As Exception
                                        Dim ErrorMsg, ErrorReason, errnum As String
                                        ErrorMsg = ex.StackTrace & vbCrLf
                                        ErrorReason = ex.Message
                                        errnum = "main_029"
                                        collectErr(ErrorMsg, ErrorReason, errnum)
                                    End Try

                                    ' Unless IfDrawLine is set, the neighbouring points in time
                                    ' are also marked: the nearest earlier point in blue and the
                                    ' nearest later point in orange. Descending order makes
                                    ' drLast(0) the nearest earlier point. The time bound is
                                    ' passed as formatted text inside the filter.
                                    If Not IfDrawLine Then
                                        Dim drLast() As DataRow = dtTimeLimit.Select("GPSTime<'" & Format(drFindTrack(0)("GPSTime"), "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime desc")
                                        Dim drNext() As DataRow = dtTimeLimit.Select("GPSTime>'" & Format(drFindTrack(0)("GPSTime"), "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")

                                        If drLast.Length <> 0 Then
                                            Dim iTempX0, iTempY0 As Integer
                                            If MapComp = "map" Then
                                                iTempX0 = MapWidth / 2 - PIC_Size / 2 + ((drLast(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                                iTempY0 = MapHeight / 2 - PIC_Size / 2 - ((drLast(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                                            Else
                                                iTempX0 = MapWidth / 2 - PIC_Size / 2 + ((drLast(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                                If drLast(0)("Y") - CenterY >= 0 Then
                                                    iTempY0 = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, drLast(0)("Y") - CenterY, "N")
                                                Else
                                                    iTempY0 = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - drLast(0)("Y"), "S")
                                                End If
                                            End If

                                            TPIC1.Parent = TransparentPictureBox1
                                            TPIC1.Image = My.Resources.POI_Blue
                                            TPIC1.Width = selectpic
                                            TPIC1.Height = selectpic
                                            TPIC1.Top = iTempY0
                                            TPIC1.Left = iTempX0
                                            TPIC1.Visible = True
                                        End If
                                        If drNext.Length <> 0 Then
                                            Dim iTempX1, iTempY1 As Integer
                                            If MapComp = "map" Then
                                                iTempX1 = MapWidth / 2 - PIC_Size / 2 + ((drNext(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                                iTempY1 = MapHeight / 2 - PIC_Size / 2 - ((drNext(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                                            Else
                                                iTempX1 = MapWidth / 2 - PIC_Size / 2 + ((drNext(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                                If drNext(0)("Y") - CenterY >= 0 Then
                                                    iTempY1 = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, drNext(0)("Y") - CenterY, "N")
                                                Else
                                                    iTempY1 = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - drNext(0)("Y"), "S")
                                                End If
                                            End If


                                            TPIC2.Parent = TransparentPictureBox1
                                            TPIC2.Image = My.Resources.POI_Orange
                                            TPIC2.Width = selectpic
                                            TPIC2.Height = selectpic
                                            TPIC2.Top = iTempY1
                                            TPIC2.Left = iTempX1
                                            TPIC2.Visible = True
                                        End If
                                    End If
                                    PictureBox1.Refresh()
                                    ' The previous cursor position is recorded only while Timer3
                                    ' is stopped, so a running timer keeps the position from when
                                    ' it started.
                                    If Not Timer3.Enabled Then
                                        GY_Previous = GY
                                        GX_Previous = GX
                                    End If

                                    ' showFileInfo runs after the markers are placed and
                                    ' openFileInfoDR and the cursor position are set. InfoShowTime
                                    ' then records the hovered GPSTime as text.
                                    showFileInfo()

                                    If drFindTrack.Length <> 0 Then
                                        InfoShowTime = drFindTrack(0)("GPSTime").ToString
                                    End If
                                Else
                                    ' On a miss, every track marker and the label are cleared,
                                    ' IfOnPIC is reset so panning works again, and Timer3 is
                                    ' stopped.
                                    lblGPSTimeInfo.Visible = False
                                    If frmMainLoadFinish Then Me.Cursor = Cursors.Default
                                    TPIC0.Visible = False
                                    TPIC1.Visible = False
                                    TPIC2.Visible = False
                                    PictureBox1.Refresh()
                                    IfOnPIC = False
                                    InfoShowTime = ""
                                    Timer3.Enabled = False
                                End If
                            Catch ex As Exception
                                Dim ErrorMsg, ErrorReason, errnum As String
                                ErrorMsg = ex.StackTrace & vbCrLf
                                ErrorReason = ex.Message
                                errnum = "main_030"
                                collectErr(ErrorMsg, ErrorReason, errnum)
                            End Try
                        End If
                        ' Files get a larger hit square: CI=10 gives 20 pixels, compared with 12
                        ' for track points. The bounds are recomputed the same way from the
                        ' current centre and scale.
                        CI = 10
                        If MapComp = "map" Then
                            dblCY2 = CenterY + (MapHeight / 2 - e.Y + CI) * pWidth(MapLayer) / 1024
                            dblCY1 = CenterY + (MapHeight / 2 - e.Y - CI) * pWidth(MapLayer) / 1024
                            dblCX1 = CenterX + (e.X - MapWidth / 2 - CI) * pWidth(MapLayer) / 1024
                            dblCX2 = CenterX + (e.X - MapWidth / 2 + CI) * pWidth(MapLayer) / 1024
                        Else
                            dblCY2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y + CI, "N")
                            dblCY1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y - CI, "N")
                            dblCX1 = CenterX + (e.X - MapWidth / 2 - CI) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            dblCX2 = CenterX + (e.X - MapWidth / 2 + CI) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        End If
                        ' File points are tested after track points. A file hit overrides the
                        ' track marker and label placed above, because it reuses TPIC0 and
                        ' lblGPSTimeInfo.
                        If Not DTFile Is Nothing And ShowFile = True Then
                            Try
                                Dim drfindFILE() As DataRow
                                Const selectpic As Integer = 13
                                drfindFILE = DTFile.Select("X>=" & dblCX1 & " and X<=" & dblCX2 & " and Y>=" & dblCY1 & " and Y<=" & dblCY2, "GPSTime")
                                If drfindFILE.Length <> 0 Then
                                    IfOnPIC = True
                                    Me.Cursor = Cursors.Hand
                                    Dim iTempX, iTempY As Integer

                                    If MapComp = "map" Then
                                        iTempX = MapWidth / 2 - PIC_Size / 2 + ((drfindFILE(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                        iTempY = MapHeight / 2 - PIC_Size / 2 - ((drfindFILE(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                                    Else
                                        iTempX = MapWidth / 2 - PIC_Size / 2 + ((drfindFILE(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                        If drfindFILE(0)("Y") - CenterY >= 0 Then
                                            iTempY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, drfindFILE(0)("Y") - CenterY, "N")
                                        Else
                                            iTempY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - drfindFILE(0)("Y"), "S")
                                        End If
                                    End If

                                    TPIC0.Parent = TransparentPictureBox1
                                    ' Here the red marker is brought to the front, unlike the
                                    ' track case, so a file point stays visible over the other
                                    ' overlay children.
                                    TPIC0.BringToFront()
                                    TPIC0.Image = My.Resources.POI_Red
                                    TPIC0.Width = selectpic
                                    TPIC0.Height = selectpic
                                    TPIC0.Top = iTempY
                                    TPIC0.Left = iTempX
                                    TPIC0.Visible = True


                                    ' With the track hidden, the label shows the memo, or the file
                                    ' name when there is none, plus the point's time shifted by
                                    ' the time zone of the GPSHistory record whose
                                    ' StartTime..EndTime range contains it. The "s" format gives
                                    ' sortable text for the Between comparison. The first returned
                                    ' row supplies the offset.
                                    If ShowTrack = False Then
                                        If Not drfindFILE(0)("FileName") Is DBNull.Value Then
                                            Dim dtm As Date = drfindFILE(0)("GPSTime")
                                            Dim StartTime As String = dtm.ToString("s")
                                            ' 2000-02-23T13:00:01

                                            Dim r As DataTable = UDB_ExecuteSQL("Select TimeZone from GPSHistory Where '" & StartTime & "' Between StartTime and EndTime")
                                            Dim tz As Integer = r.Rows(0)(0)
                                            If Not drfindFILE(0)("Memo") Is DBNull.Value Then
                                                ' IIf evaluates both branches, so FileName is read
                                                ' even when Memo is used. An empty Memo falls back
                                                ' to the file name.
                                                lblGPSTimeInfo.Text = IIf(drfindFILE(0)("Memo") = "", drfindFILE(0)("FileName"), drfindFILE(0)("Memo")) & vbCrLf & Format(drfindFILE(0)("GPSTime").AddHours(tz), "yy/MM/dd HH:mm:ss")
                                            Else
                                                lblGPSTimeInfo.Text = drfindFILE(0)("FileName") & vbCrLf & Format(drfindFILE(0)("GPSTime").AddHours(tz), "yy/MM/dd HH:mm:ss")
                                            End If

                                            ' The matching list item is found by comparing the
                                            ' text after the last backslash of each item's Name.
                                            ' For example, "C:\a\b.jpg" gives "b.jpg". The first
                                            ' match is scrolled into view and shaded light gray.
                                            For loopFilelist As Integer = 0 To fileList.Items.Count - 1
                                                Dim tempos As String = fileList.Items(loopFilelist).Name
                                                Dim FileNameShort As String = tempos.Substring(tempos.LastIndexOf("\"c) + 1)
                                                If FileNameShort = drfindFILE(0)("FileName") Then
                                                    fileList.Items(loopFilelist).EnsureVisible()
                                                    fileList.Items(loopFilelist).SubItems(0).BackColor = Color.LightGray
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        ' With the track visible, the label shows the point's time
                                        ' passed through ToGMTTime instead of the memo and file
                                        ' name.
                                        lblGPSTimeInfo.Text = Format(ToGMTTime(drfindFILE(0)("GPSTime"), 0), "yyyy/MM/dd HH:mm:ss")
                                    End If

                                    lblGPSTimeInfo.AutoSize = True
                                    lblGPSTimeInfo.BringToFront()
                                    ' File labels sit at a fixed spot near the top-left of the
                                    ' overlay rather than next to the marker.
                                    lblGPSTimeInfo.Left = 38
                                    lblGPSTimeInfo.Top = 2
                                    lblGPSTimeInfo.Visible = True
                                    Application.DoEvents()
                                    ' A file hit ends the handler here. The pan-drag block below
                                    ' is not reached on this move, and IfOnPIC stays True.
                                    Exit Sub

                                Else
                                    ' A file miss clears the shared hover state only when the
                                    ' track test above did not already register a hit. Without
                                    ' this check, the file branch would erase a track marker
                                    ' placed during this same move.
                                    If Not (Not dtTrack Is Nothing And ShowTrack = True And IfOnPIC) Then
                                        lblGPSTimeInfo.Visible = False
                                        If frmMainLoadFinish Then Me.Cursor = Cursors.Default
                                        TPIC0.Visible = False
                                        IfOnPIC = False
                                        InfoShowTime = ""
                                    End If
                                    pic1.Visible = False
                                    pic2.Visible = False

                                    ' Every list item is reset to white, undoing the gray shading
                                    ' left by an earlier file hover.
                                    For loopFilelist As Integer = 0 To fileList.Items.Count - 1
                                        fileList.Items(loopFilelist).SubItems(0).BackColor = Color.White
                                    Next
                                End If
                            Catch ex As Exception
                                Dim ErrorMsg, ErrorReason, errnum As String
                                ErrorMsg = ex.StackTrace & vbCrLf
                                ErrorReason = ex.Message
                                errnum = "main_031"
                                collectErr(ErrorMsg, ErrorReason, errnum)
                            End Try
                        End If


                    End If

                    ' Panning happens only with the left button down and no hovered point. e.X and
                    ' e.Y are relative to the overlay, which itself moves, so e minus oldex/oldey
                    ' stays the offset from the grab point. The overlay, picture box and both
                    ' browsers are moved together.
                    If m_MouseIsDown And Not IfOnPIC And e.Button = Windows.Forms.MouseButtons.Left Then
                        Me.Cursor = Cursors.SizeAll
                        sender.Top = sender.Top + e.Y - oldey
                        sender.Left = sender.Left + e.X - oldex
                        PictureBox1.Top = sender.Top
                        PictureBox1.Left = sender.Left
                        WebMap.Top = sender.Top
                        WebMap.Left = sender.Left
                        WebGoogleMap.Top = sender.Top
                        WebGoogleMap.Left = sender.Left
                        SelectX = SelectX + e.X - oldex
                        SelectY = SelectY + e.Y - oldey
                        If MapComp = "map" Then
                            ' The centre is derived from the total offset, not by accumulating
                            ' steps. For example, after dragging 50 pixels right at 0.001 degrees
                            ' per pixel, CenterX is OldCenterX-0.05: moving the map right reveals
                            ' land to the west.
                            CenterX = OldCenterX - sender.left * pWidth(MapLayer) / 1024
                        Else
                            CenterX = OldCenterX - sender.left * pGWidth(MapLayer + mapLayerDiff) / 1024
                        End If
                        If (MapComp = "map") Then
                            CenterY = OldCenterY + sender.top * pWidth(MapLayer) / 1024
                        Else
                            ' The vertical offset is passed to PixelToDegree as a positive
                            ' distance with a direction. A downward drag (positive top) moves the
                            ' centre north; an upward drag moves it south.
                            If sender.top >= 0 Then
                                CenterY = PixelToDegree(MapLayer, OldCenterY, sender.top, "N")
                            Else
                                CenterY = PixelToDegree(MapLayer, OldCenterY, -sender.top, "S")
                            End If
                        End If

                        ' Setting m_MouseIsDrag arms the edge check at the top of the handler,
                        ' which finishes the pan by re-centring the browser.
                        m_MouseIsDrag = True
                        PictureBox1.Update()
                        Application.DoEvents()
                    End If

                Case "Move"
                    ' EditMode 4 skips all Move-mode feedback.
                    If EditMode = 4 Then Exit Sub
                    If m_MouseIsDown = False Then
                        ' The point search runs only when the cursor lies inside the current
                        ' selection's bounds, widened by half a marker on each side. Outside those
                        ' bounds, SelectPIC is cleared.
                        If e.X >= SelectMinX - PIC_Size / 2 And e.X <= SelectMaxX + PIC_Size / 2 And e.Y >= SelectMinY - PIC_Size / 2 And e.Y <= SelectMaxY + PIC_Size / 2 Then
                            Dim dblCX2, dblCX1, dblCY1, dblCY2 As Double
                            If MapComp = "map" Then
                                dblCY2 = CenterY + (MapHeight / 2 - e.Y + 6) * pWidth(MapLayer) / 1024
                                dblCY1 = CenterY + (MapHeight / 2 - e.Y - 6) * pWidth(MapLayer) / 1024
                                dblCX1 = CenterX + (e.X - MapWidth / 2 - 6) * pWidth(MapLayer) / 1024
                                dblCX2 = CenterX + (e.X - MapWidth / 2 + 6) * pWidth(MapLayer) / 1024
                            Else
                                dblCY2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y + 6, "N")
                                dblCY1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y - 6, "N")
                                dblCX1 = CenterX + (e.X - MapWidth / 2 - 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                                dblCX2 = CenterX + (e.X - MapWidth / 2 + 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            End If
                            Dim findthepoint() As DataRow
                            ' The table searched depends on EditMode. Modes 8, 9 and 10 search
                            ' DTDIY, sorted by x. Mode 7 searches only track rows flagged 'L'.
                            ' Every other mode searches all rows in dtTimeLimit.
                            If EditMode = 9 Or EditMode = 10 Or EditMode = 8 Then
                                findthepoint = DTDIY.Select("X>=" & dblCX1 & " and X<=" & dblCX2 & " and Y>=" & dblCY1 & " and Y<=" & dblCY2, "x")
                            ElseIf EditMode = 7 Then
                                findthepoint = dtTimeLimit.Select("X>=" & dblCX1 & " and X<=" & dblCX2 & " and Y>=" & dblCY1 & " and Y<=" & dblCY2 & " and flag='L'", "GPSTime")
                            Else
                                findthepoint = dtTimeLimit.Select("X>=" & dblCX1 & " and X<=" & dblCX2 & " and Y>=" & dblCY1 & " and Y<=" & dblCY2, "GPSTime")
                            End If

                            ' SelectPIC records whether the press would land on a point. Modes 1,
                            ' 10 and 7 show a move cursor, mode 3 shows a hand (and hides pic2 on
                            ' a miss), and the remaining modes keep the default cursor but still
                            ' set SelectPIC.
                            If EditMode = 1 Or EditMode = 10 Or EditMode = 7 Then
                                If findthepoint.Length <> 0 Then
                                    Me.Cursor = Cursors.SizeAll
                                    SelectPIC = True
                                Else
                                    Me.Cursor = Cursors.Default
                                    SelectPIC = False
                                End If
                            ElseIf EditMode = 3 Then
                                If findthepoint.Length <> 0 Then
                                    Me.Cursor = Cursors.Hand
                                    SelectPIC = True
                                Else
                                    Me.Cursor = Cursors.Default
                                    SelectPIC = False
                                    pic2.Visible = False
                                End If

                            Else
                                If findthepoint.Length <> 0 Then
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
                        ' In mode 3, the point under the cursor is searched again, this time
                        ' limited to the PICSelectStartTime..PICSelectEndTime window. This happens
                        ' whether or not the selection-bounds test above passed.
                        If EditMode = 3 Then
                            Dim dblCX2, dblCX1, dblCY1, dblCY2 As Double
                            If MapComp = "map" Then
                                dblCY2 = CenterY + (MapHeight / 2 - e.Y + 6) * pWidth(MapLayer) / 1024
                                dblCY1 = CenterY + (MapHeight / 2 - e.Y - 6) * pWidth(MapLayer) / 1024
                                dblCX1 = CenterX + (e.X - MapWidth / 2 - 6) * pWidth(MapLayer) / 1024
                                dblCX2 = CenterX + (e.X - MapWidth / 2 + 6) * pWidth(MapLayer) / 1024
                            Else
                                dblCY2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y + 6, "N")
                                dblCY1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y - 6, "N")
                                dblCX1 = CenterX + (e.X - MapWidth / 2 - 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                                dblCX2 = CenterX + (e.X - MapWidth / 2 + 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            End If
                            Dim finddtv As DataRow() = dtTimeLimit.Select("X>=" & dblCX1 & " and X<=" & dblCX2 & " and Y>=" & dblCY1 & " and Y<=" & dblCY2 & " and GPSTime>='" & PICSelectStartTime.ToString("s") & "' and GPSTime<='" & PICSelectEndTime.ToString("s") & "'", "GPSTime")

                            ' The hit is used only when both window ends have been set. Its time
                            ' becomes PICSelectCenterTime, and pic2 is drawn one pixel up and left
                            ' because it is 15 pixels wide rather than 13.
                            If finddtv.Length > 0 And Not PICSelectStartTime = Nothing And Not PICSelectEndTime = Nothing Then
                                PICSelectCenterTime = finddtv(0)("GPSTime")
                                Dim iTempX, iTempY As Double
                                If MapComp = "map" Then
                                    iTempX = MapWidth / 2 - PIC_Size / 2 + ((finddtv(0)("X") - CenterX) * 1024) / pWidth(MapLayer)
                                    iTempY = MapHeight / 2 - PIC_Size / 2 - ((finddtv(0)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                                Else
                                    iTempX = MapWidth / 2 - PIC_Size / 2 + ((finddtv(0)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                                    If finddtv(0)("Y") - CenterY >= 0 Then
                                        iTempY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, finddtv(0)("Y") - CenterY, "N")
                                    Else
                                        iTempY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - finddtv(0)("Y"), "S")
                                    End If
                                End If
                                pic2.Image = My.Resources.POI_Center
                                pic2.Width = 15
                                pic2.Height = 15
                                pic2.Left = iTempX - 1
                                pic2.Top = iTempY - 1
                                pic2.Visible = True
                                pic2.BringToFront()
                                Try
                                    lblGPSTimeInfo.AutoSize = True
                                    ' The same right-edge flip as the track label applies: within
                                    ' 120 pixels of the browser's right edge, the label moves to
                                    ' the marker's left.
                                    If iTempX > WebMap.Width - 120 Then
                                        lblGPSTimeInfo.Left = iTempX - 108
                                    Else
                                        lblGPSTimeInfo.Left = iTempX + 15
                                    End If

                                    lblGPSTimeInfo.Top = iTempY
                                    If intTimeZoneType = 0 Then
                                        lblGPSTimeInfo.Text = Format(PICSelectCenterTime.AddHours(dblLocalTimeZone), "yyyy/MM/dd HH:mm:ss")
                                    Else
                                        lblGPSTimeInfo.Text = Format(PICSelectCenterTime.AddHours(finddtv(0)("TimeZone")), "yyyy/MM/dd HH:mm:ss")
                                    End If
                                    lblGPSTimeInfo.Visible = True
                                    Application.DoEvents()
                                Catch ex As Exception
                                    Dim ErrorMsg, ErrorReason, errnum As String
                                    ErrorMsg = ex.StackTrace & vbCrLf
                                    ErrorReason = ex.Message
                                    errnum = "main_032"
                                    collectErr(ErrorMsg, ErrorReason, errnum)
                                End Try

                                ' The centre marker's position is kept so that later code can
                                ' compare against where it was last drawn.
                                OldPICSelectCenterLeft = pic2.Left
                                OldPICSelectCenterTop = pic2.Top
                            End If
                        End If
                    End If
                    ' A press that starts off any point draws a rubber-band box between the press
                    ' point and the cursor. Min and Abs keep it valid in every drag direction. For
                    ' example, oldex 200 and e.X 150 give a left of 150 and a width of 50.
                    If m_MouseIsDown And SelectPIC = False Then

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
                    ' A press that starts on a point in modes 1, 10 or 7 moves
                    ' TransparentPictureBox2 as a preview. Its position is the selection's
                    ' top-left corner (less half a marker, plus one pixel) shifted by the mouse
                    ' offset from the press point.
                    If m_MouseIsDown And SelectPIC = True Then
                        If EditMode = 1 Or EditMode = 10 Or EditMode = 7 Then
                            TransparentPictureBox2.Visible = True
                            Me.Cursor = Cursors.SizeAll
                            TransparentPictureBox2.Top = SelectMinY - PIC_Size / 2 + 1 + e.Y - oldey
                            TransparentPictureBox2.Left = SelectMinX - PIC_Size / 2 + 1 + e.X - oldex
                            PictureBox1.Update()


                            Application.DoEvents()
                        End If

                    End If

            End Select
        End If
    End Sub

End Class
