' On mouse release over the map overlay, this handler finishes whatever gesture MapMode describes.
' In Pan it snaps the dragged controls back to the origin, wraps and clamps the centre, recentres
' the web map through a script call and redraws. In Move it does one of two things. If a rubber
' band was drawn, it turns the rectangle into a set of track or DIY rows and shows markers. If a
' selection was dragged (SelectPIC), it shifts those rows in the database by the drag offset and
' stores matching redo and undo SQL. Selection fields, mouse flags and the drag box are shared
' form state, and they are cleared at the end so the next gesture starts empty.
Option Strict Off
Option Explicit On

Imports iDiary4D.WMPLib
Imports System.Data.SQLite
Imports Microsoft.Office.Interop
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Data
Imports System.Object
Imports System.Drawing
Imports System.IO.Ports
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Runtime.InteropServices.Marshal
Imports iDiary4D.Enumerations
Imports Microsoft.WindowsAPICodePack.Dialogs

Partial Public Class frm_main


    Private Sub TransparentPictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseUp

        ' A right-button release only clears its flag. It leaves the overlay, markers and every
        ' other piece of state as they are.
        If isRightKeyDown = True Then
            isRightKeyDown = False
            Exit Sub
        End If
        EnterKeyword = False
        TPIC1.Visible = False
        TPIC2.Visible = False

        ' A fresh MapWidth by MapHeight bitmap is assigned before the old one is disposed, so the
        ' picture box never holds a disposed image. Any rubber-band drawing on the overlay is
        ' erased.
        Dim oldBmp2 As Image = bmp2
        bmp2 = New Bitmap(MapWidth, MapHeight)
        Me.TransparentPictureBox1.Image = bmp2
        If oldBmp2 IsNot Nothing Then oldBmp2.Dispose()

        ' Add and Run leave before the shared tail at the end, so ClickSelectNext, focus and the
        ' selection fields keep their values.
        If MapMode = "Add" Or MapMode = "Run" Then
            Exit Sub
        End If
        p_MouseIsDown = False
        Dim Condition As String = ""
        ' The two pickers give a one-shot time window that becomes an extra SQL filter. The times
        ' are shifted back by the time-zone offset. Example: with an offset of 8 hours, 10:00 on
        ' the picker becomes 02:00 in the filter.
        If SelectPICbyTime = True Then
            Dim TS As DateTime = DTPS1.Value
            Dim TE As DateTime = DTPE1.Value
            If intTimeZoneType = TimeZoneType.LocalTime Then
                TS = TS.AddHours(-dblLocalTimeZone)
                TE = TE.AddHours(-dblLocalTimeZone)
            Else
                ' The offset here comes from the TimeZone column of dtTrack's first row, so
                ' dtTrack needs at least one row when this branch runs.
                TS = TS.AddHours(-dtTrack.Rows(0)("TimeZone"))
                TE = TE.AddHours(-dtTrack.Rows(0)("TimeZone"))
            End If

            ' Format "s" gives yyyy-MM-ddTHH:mm:ss, which sorts as text in time order. Condition
            ' only feeds the ClickSelectNext update and the undo statements further down.
            Condition = " and (GPSTime between '" & TS.ToString("s") & "' and '" & TE.ToString("s") & "')"
            SelectPICbyTime = False
        End If

        Me.Cursor = Cursors.Default
        Select Case MapMode
            ' Pan uses CenterX and CenterY as they stand at release. The overlay and both web
            ' controls return to 0,0 before the map is recentred.
            Case "Pan"
                IsProcessing()
                mapHold = True
                m_MouseIsDown = False
                m_MouseIsDrag = False

                sender.left = 0
                sender.top = 0

                ''中央座標
                WebMap.Top = 0
                WebMap.Left = 0

                WebGoogleMap.Top = 0
                WebGoogleMap.Left = 0

                ' Longitude is wrapped once into the -180 to 180 range. Example: 200 becomes -160.
                If CenterX > 180 Then
                    CenterX = CenterX - 360
                ElseIf CenterX < -180 Then
                    CenterX = CenterX + 360
                End If

                Dim NS1, NS2, WE1, WE2 As Double
                ' For the "map" type the four edges stay zero, so the latitude clamp below only
                ' acts on the other map type.
                If MapComp = "map" Then
                Else
                    ' NS1 and NS2 are the latitudes of the top and bottom edges, half a map height
                    ' from the centre. Longitude is linear: pGWidth degrees per 1024 pixels at
                    ' zoom MapLayer+mapLayerDiff. Example: width 800 and a scale of 0.5 give WE1 =
                    ' CenterX - 400*0.5/1024, about CenterX - 0.195.
                    NS1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
                    NS2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
                    WE1 = CenterX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                    WE2 = CenterX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                End If
                If MapComp = "map" Then
                Else
                    ' If the top edge passes 87 degrees north, the centre becomes the latitude
                    ' half a map height south of 87, so the top edge rests at 87. The south edge
                    ' is handled the same way.
                    If NS1 >= 87 Then
                        CenterY = PixelToDegree(MapLayer, 87, MapHeight / 2, "S")
                    End If
                    If NS2 <= -87 Then
                        CenterY = PixelToDegree(MapLayer, -87, MapHeight / 2, "N")
                    End If
                End If
                Try
                    ' Both script arguments carry the same centermap call. The invariant culture
                    ' keeps the decimal point a dot whatever the OS locale, for example 121.5
                    ' rather than 121,5.
                    runScript("centermap(" & CenterX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & CenterY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ");", "centermap(" & CenterX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & CenterY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ");", True)
                Catch ex As Exception
                    ' A script failure is logged under the tag main_033, and the pan still records
                    ' the centre and redraws.
                    Dim err As String = ex.StackTrace & vbNewLine
                    Dim msg As String = ex.Message
                    Dim mod_name As String = "main_033"
                    collectErr(err, msg, mod_name)
                End Try

                OldCenterX = CenterX
                OldCenterY = CenterY

                WebToPicturebox()
                EndProcessing()
                mapHold = False

            ' Move has two separate paths. The first runs after a rubber-band drag when no
            ' selection is being moved and EditMode is not 4. The second runs when a selection was
            ' dragged.
            Case "Move"
                IsProcessing()
                IfPICStartMove = False
                IfPICEndMove = False
                IfPICCenterMove = False
                LastSelectTime = Nothing
                If m_MouseIsDown And SelectPIC = False And EditMode <> 4 Then
                    PICSelectStartTime = Nothing
                    PICSelectCenterTime = Nothing
                    PICSelectEndTime = Nothing

                    ' The rectangle is normalised from the press point (oldex, oldey) to the
                    ' release point, so any drag direction gives a positive width and height.
                    SelectX = Min(oldex, e.X)
                    SelectY = Min(oldey, e.Y)
                    SelectWidth = Abs(oldex - e.X)
                    SelectHeight = Abs(oldey - e.Y)

                    m_MouseIsDown = False
                    WebToPicturebox()
                    DrawRoute()

                    Dim NS_S, NS_E, WE_S, WE_E As Double
                    If MapComp = "map" Then
                        ' The bounds come from SelectMinX..SelectMaxY. On the "map" type they are
                        ' linear: pWidth(MapLayer) degrees per 1024 pixels. Pixel y grows
                        ' downward, so the north bound uses SelectMinY. Example: MapHeight 600,
                        ' SelectMinY 100 and a scale of 0.2 give NS_S = CenterY + 200*0.2/1024,
                        ' about CenterY + 0.039.
                        NS_S = CenterY + (MapHeight / 2 - SelectMinY) * pWidth(MapLayer) / 1024
                        NS_E = CenterY + (MapHeight / 2 - SelectMaxY) * pWidth(MapLayer) / 1024
                        WE_S = CenterX + (SelectMinX - MapWidth / 2) * pWidth(MapLayer) / 1024
                        WE_E = CenterX + (SelectMaxX - MapWidth / 2) * pWidth(MapLayer) / 1024
                    Else
                        ' On the other map type, latitude is not linear in pixels, so
                        ' PixelToDegree converts each vertical offset. Longitude keeps the linear
                        ' pGWidth scale.
                        NS_S = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY, "N")
                        NS_E = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY, "N")
                        WE_S = CenterX + (SelectMinX - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        WE_E = CenterX + (SelectMaxX - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                    End If

                    Dim SelectRows As DataRow()
                    SelectRows = Nothing
                    ' The counters and the DIY table are reset before selecting, so modes that
                    ' skip the counting branch report zero.
                    SelectedCount = 0
                    SelectedFile = 0
                    resetDTDiy()
                    If EditMode = 7 Then
                        ' Mode 7 only takes rows flagged L, sorted by GPSTime.
                        SelectRows = dtTimeLimit.Select("X>=" & WE_S & " and X<=" & WE_E & " and Y>=" & NS_E & " and Y<=" & NS_S & "and Flag = 'L'", "GPSTime")
                    ElseIf EditMode = 9 Or EditMode = 10 Or EditMode = 8 Then
                        ' Modes 8, 9 and 10 take their bounds from TransparentPictureBox2 using
                        ' the same scale as the current map type.
                        If MapComp = "map" Then
                            ' For these modes the bounds are taken again from
                            ' TransparentPictureBox2's edges, which replaces the values computed
                            ' from the selection above.
                            NS_S = CenterY + (MapHeight / 2 - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
                            NS_E = CenterY + (MapHeight / 2 - TransparentPictureBox2.Bottom) * pWidth(MapLayer) / 1024
                            WE_S = CenterX + (TransparentPictureBox2.Left - MapWidth / 2) * pWidth(MapLayer) / 1024
                            WE_E = CenterX + (TransparentPictureBox2.Right - MapWidth / 2) * pWidth(MapLayer) / 1024
                        Else
                            NS_S = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - TransparentPictureBox2.Top, "N")
                            NS_E = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - TransparentPictureBox2.Bottom, "N")
                            WE_S = CenterX + (TransparentPictureBox2.Left - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            WE_E = CenterX + (TransparentPictureBox2.Right - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        End If

                        ' DIY rows are sorted by x, so the first and last rows are the westmost
                        ' and eastmost, not time endpoints.
                        SelectRows = DTDIY.Select("X>=" & WE_S & " and X<=" & WE_E & " and Y>=" & NS_E & " and Y<=" & NS_S, "x")
                    Else
                        ' The default path selects every time-limited row in the box. A second
                        ' query counts the rows that have a file name. Both counts go to
                        ' ShowMapInfo together with the totals.
                        SelectRows = dtTimeLimit.Select("X>=" & WE_S & " and X<=" & WE_E & " and Y>=" & NS_E & " and Y<=" & NS_S, "GPSTime")
                        Dim SelectidatapRows = dtTimeLimit.Select("X>=" & WE_S & " and X<=" & WE_E & " and Y>=" & NS_E & " and Y<=" & NS_S & "and filename <>''", "GPSTime")
                        SelectedFile = SelectidatapRows.Length
                        SelectedCount = SelectRows.Length
                        ShowMapInfo(PointCount, FileCount, SelectedCount, SelectedFile)
                    End If

                    ' The first and last rows get marker positions. aX and aY place the top-left
                    ' corner of a PIC_Size icon so that the icon is centred on the point. This
                    ' reverses the pixel-to-degree conversion above.
                    If SelectRows.Length > 0 Then
                        Dim aX, aY, bX, bY As Double
                        If MapComp = "map" Then
                            aX = MapWidth / 2 - PIC_Size / 2 + (SelectRows(0)("X") - CenterX) * 1024 / pWidth(MapLayer)
                            aY = MapHeight / 2 - PIC_Size / 2 - (SelectRows(0)("Y") - CenterY) * 1024 / pWidth(MapLayer)
                            bX = MapWidth / 2 - PIC_Size / 2 + (SelectRows(SelectRows.Length - 1)("X") - CenterX) * 1024 / pWidth(MapLayer)
                            bY = MapHeight / 2 - PIC_Size / 2 - (SelectRows(SelectRows.Length - 1)("Y") - CenterY) * 1024 / pWidth(MapLayer)
                        Else
                            aX = MapWidth / 2 - PIC_Size / 2 + (SelectRows(0)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                            ' The vertical offset is measured from the centre toward whichever
                            ' side the point lies on, so DegreeToPixel always gets a non-negative
                            ' degree difference.
                            If (SelectRows(0)("Y") - CenterY) >= 0 Then
                                aY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, SelectRows(0)("Y") - CenterY, "N")
                            Else
                                aY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - SelectRows(0)("Y"), "S")
                            End If
                            bX = MapWidth / 2 - PIC_Size / 2 + (SelectRows(SelectRows.Length - 1)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                            If (SelectRows(SelectRows.Length - 1)("Y") - CenterY) >= 0 Then
                                bY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, SelectRows(SelectRows.Length - 1)("Y") - CenterY, "N")
                            Else
                                bY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - SelectRows(SelectRows.Length - 1)("Y"), "S")
                            End If

                        End If

                        ' Start and end times are only taken in track modes, because DTDIY rows
                        ' are ordered by x.
                        If EditMode <> 9 And EditMode <> 10 And EditMode <> 8 Then
                            PICSelectStartTime = SelectRows(0)("GPSTime")
                            PICSelectEndTime = SelectRows(SelectRows.Length - 1)("GPSTime")
                        End If

                        ' Mode 2 shows 15-pixel start and end images, shifted one pixel up and
                        ' left of the computed corner. Mode 3 does nothing here.
                        If EditMode = 2 Then
                            pic0.Image = My.Resources.Resources.POI_Start
                            pic0.Width = 15
                            pic0.Height = 15

                            pic0.Left = aX - 1
                            pic0.Top = aY - 1
                            pic0.Visible = True
                            pic0.BringToFront()

                            pic1.Image = My.Resources.Resources.POI_End
                            pic1.Width = 15
                            pic1.Height = 15

                            pic1.Left = bX - 1
                            pic1.Top = bY - 1
                            pic1.Visible = True
                            pic1.BringToFront()
                        ElseIf EditMode = 3 Then
                        ElseIf EditMode = 7 Then
                            If SelectRows.Length > 0 Then
                                showFlagMarkContent(SelectRows)
                            End If
                        Else
                            If EditMode = 9 Then
                                If SelectRows.Length > 0 Then
                                    showDIYContent(SelectRows)
                                End If

                            End If

                        End If

                        ' DoEvents lets the form paint the markers before the mode handlers below
                        ' run.
                        Application.DoEvents()
                    Else
                        ' An empty selection hides all three markers and clears the selection
                        ' times and PICTimeArray.
                        pic0.Visible = False
                        pic1.Visible = False
                        pic2.Visible = False
                        PICSelectStartTime = Nothing
                        PICSelectCenterTime = Nothing
                        PICSelectEndTime = Nothing
                        PICTimeArray = Nothing
                    End If

                    ' The add and delete panels are hidden after each rubber-band selection in
                    ' their modes.
                    If EditMode = 5 Then
                        PanelAddPic.Visible = False
                    End If

                    If EditMode = 6 Then
                        PanelDelPic.Visible = False
                    End If

                End If

                ' These follow-ups run after either Move path. Mode 4 hands the release to
                ' mouseUP_mode4. Mode 5 only runs when the selection has a non-zero width or
                ' height.
                If EditMode = 4 Then
                    mouseUP_mode4(sender, e)
                End If
                If EditMode = 5 And ((SelectMaxX - SelectMinX <> 0 Or SelectMaxY - SelectMinY <> 0) Or 0) Then
                    mouseUP_mode5()
                End If

                If EditMode = 6 Then
                    mouseUP_Mode6()
                End If

                If EditMode = 8 Then

                    ' Mode 8 adds a DIY point and then runs the add button's click handler with
                    ' this event's sender and arguments.
                    addDIYPoint(sender, e)
                    btnDIYAdd_Click(sender, e)


                End If
                ' TransparentPictureBox2 is the dragged box. The move offset in degrees comes from
                ' its new top-left corner compared with SelectMinX and SelectMinY.
                If m_MouseIsDown And SelectPIC Then
                    pic0.Visible = False
                    pic1.Visible = False
                    If EditMode <> 3 Then
                        pic2.Visible = False
                    End If

                    Dim NS_S, NS_E, WE_S, WE_E, Moving_X, Moving_Y As Double
                    If EditMode = 10 Then
                        If MapComp = "map" Then
                            ' In mode 10 the bounds are padded by about half an icon, from the
                            ' icon corner toward the point it marks. The offset uses the box
                            ' position minus SelectMinX directly.
                            NS_S = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                            NS_E = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                            WE_S = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                            WE_E = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                            Moving_X = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
                            Moving_Y = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024

                        Else
                            NS_S = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
                            NS_E = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                            WE_S = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            WE_E = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024

                            Moving_X = (TransparentPictureBox2.Left - SelectMinX) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            Moving_Y = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - TransparentPictureBox2.Top, "N") - PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY, "N")
                        End If
                    Else

                        If MapComp = "map" Then
                            NS_S = CenterY + (MapHeight / 2 - SelectMinY) * pWidth(MapLayer) / 1024
                            NS_E = CenterY + (MapHeight / 2 - SelectMaxY) * pWidth(MapLayer) / 1024
                            WE_S = CenterX + (SelectMinX - MapWidth / 2) * pWidth(MapLayer) / 1024
                            WE_E = CenterX + (SelectMaxX - MapWidth / 2) * pWidth(MapLayer) / 1024

                            ' Track modes first take half an icon off SelectMinX. Example:
                            ' PIC_Size 16, SelectMinX 100 and box left 130 give 130-(100-8+1) = 37
                            ' pixels, which is then scaled to degrees. Moving_Y is positive when
                            ' the box moved up, that is, north.
                            Moving_X = (TransparentPictureBox2.Left - (SelectMinX - PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                            Moving_Y = (SelectMinY - (PIC_Size / 2 - 1) - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
                        Else
                            NS_S = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY, "N")
                            NS_E = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY, "N")
                            WE_S = CenterX + (SelectMinX - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            WE_E = CenterX + (SelectMaxX - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024

                            Moving_X = (TransparentPictureBox2.Left - (SelectMinX - PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            ' On the non-linear type, Moving_Y is the difference between two
                            ' latitudes from PixelToDegree.
                            Moving_Y = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - TransparentPictureBox2.Top, "N") - PixelToDegree(MapLayer, CenterY, MapHeight / 2 - (SelectMinY - PIC_Size / 2 + 1), "N")

                        End If
                    End If
                    btn_undo.Enabled = False
                    btn_redo.Enabled = False
                    If EditMode <> 8 And EditMode <> 9 And EditMode <> 10 Then
                        ' Track modes open a new undo slot. UndoSize is cut back to UndoIndex, so
                        ' older redo entries past it no longer count. ReDim Preserve grows both
                        ' arrays and keeps their earlier entries.
                        UndoIndex = UndoIndex + 1
                        UndoSize = UndoIndex
                        ReDim Preserve Undo(UndoIndex)
                        ReDim Preserve Redo(UndoIndex)
                        btn_undo.Enabled = True
                        Editing()
                    End If


                    Dim SelectRows As DataRow()
                    If EditMode = 9 Or EditMode = 10 Then
                        SelectRows = DTDIY.Select("X>=" & WE_S & " and X<=" & WE_E & " and Y>=" & NS_E & " and Y<=" & NS_S, "x")
                    ElseIf EditMode = 7 Then
                        SelectRows = dtTimeLimit.Select("X>=" & WE_S & " and X<=" & WE_E & " and Y>=" & NS_E & " and Y<=" & NS_S & " and flag='L'", "GPSTime")
                    Else
                        SelectRows = dtTimeLimit.Select("X>=" & WE_S & " and X<=" & WE_E & " and Y>=" & NS_E & " and Y<=" & NS_S, "GPSTime")
                    End If
                    If EditMode <> 9 And EditMode <> 10 Then
                        '以擺放的 GPSTrack 為中心重新選到下一個時間的 GPSTrack
                        If SelectRows.Length > 0 Then
                            LastSelectTime = SelectRows(SelectRows.Length - 1)("GPSTime")
                        End If

                        Undo(UndoIndex) = ""
                        Dim UpdateStr As String = ""
                        Dim yStr As String
                        If Not ClickSelectNext Then
                            For j As Integer = 0 To SelectRows.Length - 1
                                ' The first four characters of GPSTime give the year of the
                                ' per-year table. Example: 2019-05-01T... updates GPSData2019.
                                yStr = CDate(SelectRows(j)("GPSTime")).ToString("s").Substring(0, 4)

                                If SelectRows(j)("Flag") Is DBNull.Value = False Then
                                    If SelectRows(j)("Flag") = "L" Then
                                        ' Each moved row gets * plus a three-digit undo index
                                        ' appended to IfModify. Example: Strings.Right("00" & 7,
                                        ' 3) is 007 and 12 becomes 012. Rows flagged L also get
                                        ' Source = 51.
                                        UpdateStr = UpdateStr & "update GPSData" & yStr &
                                         " set X=X+" & Moving_X & ",Y=Y+" & Moving_Y &
                                         ",IfModify=IfModify||'*" & Strings.Right("00" & UndoIndex, 3) &
                                         "', Source = 51" &
                                             " where GPSTime = '" & CDate(SelectRows(j)("GPSTime")).ToString("s") & "'; "
                                    Else
                                        UpdateStr = UpdateStr & "update GPSData" & yStr &
                                            " set X=X+" & Moving_X & ",Y=Y+" & Moving_Y &
                                            ",IfModify=IfModify||'*" & Strings.Right("00" & UndoIndex, 3) &
                                            "' where GPSTime = '" & CDate(SelectRows(j)("GPSTime")).ToString("s") & "'; "
                                    End If
                                Else
                                    UpdateStr = UpdateStr & "update GPSData" & yStr &
                                           " set X=X+" & Moving_X & ",Y=Y+" & Moving_Y &
                                           ",IfModify=IfModify||'*" & Strings.Right("00" & UndoIndex, 3) &
                                           "' where GPSTime = '" & CDate(SelectRows(j)("GPSTime")).ToString("s") & "'; "
                                End If

                                ' A row with a file name also moves its ImportFileRec record,
                                ' matched on FileName and PID. Single quotes in those values are
                                ' doubled.
                                If SelectRows(j)("FileName") Is DBNull.Value = False Then
                                    If SelectRows(j)("FileName") <> "" Then
                                        UpdateStr = UpdateStr & "update ImportFileRec set X=X+" & Moving_X & ",Y=Y+" & Moving_Y & " where FileName = '" & Replace(SelectRows(j)("FileName").ToString(), "'", "''") & "' And PID = '" & Replace(SelectRows(j)("PID").ToString(), "'", "''") & "'; "
                                    End If
                                End If
                            Next
                        Else
                            ' In ClickSelectNext mode only the row at NextSelectTime inside the
                            ' bounds moves, further limited by GPSTimeQueryString and Condition.
                            ' ImportFileRec is updated for every year in YR.
                            yStr = NextSelectTime.ToString("s").Substring(0, 4)
                            UpdateStr = "update GPSData" & yStr & " set X=X+" & Moving_X & ",Y=Y+" & Moving_Y &
                                    ",IfModify=IfModify||'*" & Strings.Right("00" & UndoIndex, 3) &
                                    "' where (X between " & WE_S & " and " & WE_E &
                                    ") and (Y between " & NS_E & " and " & NS_S &
                                    ") and " & IIf(EditMode = 7, " flag='L' and ", "") & GPSTimeQueryString & " and GPSTime='" & NextSelectTime.ToString("s") & "'" & Condition

                            For i As Integer = 0 To YR.Length - 1
                                UpdateStr = UpdateStr & ";update ImportFileRec set X=X+" & Moving_X & ",Y=Y+" & Moving_Y & " where (X between " & WE_S & " and " & WE_E & ") and (Y between " & NS_E & " and " & NS_S & ") and FileName in (select FileName from GPSData" & YR(i) & " where " & GPSTimeQueryString & " );"
                            Next
                        End If
                        UDB_ExecuteSQL(UpdateStr)

                        ' dtTrack is reloaded right after the update, so later reads such as
                        ' dtTrack.Rows(0) see the moved data.
                        dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

                        Redo(UndoIndex) = UpdateStr

                        '還原要用 GPSData 還原才會正確可以把 IfModify 所有 Modify 搬移
                        UpdateStr = ""

                        ' The undo SQL covers every year in YR. It subtracts the offset from rows
                        ' tagged with this undo index whose moved position lies in the shifted
                        ' bounds. It then cuts the last four characters of IfModify, the *nnn tag,
                        ' which only works while this tag is the most recent one added.
                        For i As Integer = 0 To YR.Length - 1
                            UpdateStr = UpdateStr & "update GPSData" & YR(i) &
                             " set X=X+" & -1 * Moving_X & ",Y=Y+" & -1 * Moving_Y &
                             ",IfModify=substr(IfModify,1,length(IfModify)-4)" &
                             " where (IfModify like '%" & "*" & Strings.Right("00" & UndoIndex, 3) & "%') and (X between " & WE_S + Moving_X & " and " & WE_E + Moving_X &
                             ") and (Y between " & NS_E + Moving_Y & " and " & NS_S + Moving_Y &
                             ") and " & IIf(EditMode = 7, " flag='L' and ", "") & GPSTimeQueryString & Condition & ";" & vbNewLine

                            UpdateStr = UpdateStr & "update ImportFileRec set X=X+" & -1 * Moving_X & ",Y=Y+" & -1 * Moving_Y & " where (X between " & WE_S + Moving_X & " and " & WE_E + Moving_X & ") and (Y between " & NS_E + Moving_Y & " and " & NS_S + Moving_Y & ") and FileName in (select FileName from GPSData" & YR(i) & " where " & GPSTimeQueryString & " );"
                        Next
                        Undo(UndoIndex) = UpdateStr


                        ' After a track edit, the GPSHistory rows matched by GPSHistoryQueryString
                        ' get Status=1 and IfEdit is set.
                        UpdateStr = "update GPSHistory set Status=1 where " & GPSHistoryQueryString

                        UDB_ExecuteSQL(UpdateStr)
                        IfEdit = True
                    ElseIf EditMode = 10 Then
                        ' Mode 10 moves diyPOI rows directly, without any undo entry, and then
                        ' reloads the DIY table.
                        Dim Sql = "update diyPOI set X=X+" & Moving_X & ",Y=Y+" & Moving_Y & " where (X between " & WE_S & " and " & WE_E &
                               ") and (Y between " & NS_E & " and " & NS_S & ") "
                        UDB_ExecuteSQL(Sql)
                        resetDTDiy()

                    End If
                    ' The selection rectangle and times are cleared before the redraw.
                    ' SelectMin/Max are zeroed only after DrawRoute has used them.
                    SelectX = 0
                    SelectY = 0
                    SelectWidth = 0
                    SelectHeight = 0
                    PICSelectStartTime = Nothing
                    PICSelectCenterTime = Nothing
                    PICSelectEndTime = Nothing
                    FileDtReset()
                    WebToPicturebox()
                    DrawRoute()
                    SelectMinX = 0
                    SelectMinY = 0
                    SelectMaxX = 0
                    SelectMaxY = 0
                    m_MouseIsDown = False
                    SelectPIC = False
                End If

                ' The drag box is hidden and shrunk to nothing after either Move path.
                TransparentPictureBox2.Visible = False
                TransparentPictureBox2.Left = 0
                TransparentPictureBox2.Top = 0
                TransparentPictureBox2.Width = 0
                TransparentPictureBox2.Height = 0

                Application.DoEvents()
                EndProcessing()
        End Select
        ' This tail runs for Pan and Move only. It clears the one-shot ClickSelectNext, gives
        ' focus back to the form and resets the selection rectangle and NoConnection.
        ClickSelectNext = False
        Me.Focus()
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0
        NoConnection = False
    End Sub
End Class
