' Handles the mouse over a transparent overlay on the map while MapMode is "Pan". On hover, a
' 12-pixel box around the cursor is turned into map coordinates. GPS points in dtTimeLimit inside
' that box are marked red, with the nearest earlier point marked blue and the nearest later one
' orange, and the matching ImportFileRec rows fill an info panel. A left-button drag moves the
' overlay, PictureBox1 and both web map controls together, and recomputes CenterX/CenterY from
' OldCenterX/OldCenterY plus the overlay offset. MouseUp snaps the layers back, clamps latitude on
' the non-"map" path, recentres the web map and saves the centre into OldCenterX/OldCenterY for
' the next drag.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Threading
Imports System.Math
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading.Thread
Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.Drawing.Drawing2D
Imports UsbLibrary
Imports PTRDownloaderEXE

Partial Public Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

    Private Sub TransparentPictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseMove
        ' Mouse moves are ignored until the form reports itself active.
        If FormActivate = False Then Exit Sub
        ' MouseMove can fire with no change in position, so repeats are dropped before the
        ' DataTable lookup runs again.
        If GX = e.X And GY = e.Y Then Exit Sub
        GX = e.X
        GY = e.Y
        Select Case MapMode
            Case "Pan"
                Try
                    If m_MouseIsDown = False Then
                        Dim Lat1 As Double, Lat2 As Double, Long1 As Double, Long2 As Double
                        If MapComp = "map" Then
                            ' In "map" mode the scale is linear: pWidth(MapLayer) map units span
                            ' 1024 pixels. Screen Y grows downward, so e.Y is subtracted. Lat1 is
                            ' the box top (+6) and Lat2 its bottom (-6). For example, e.Y =
                            ' MapHeight/2 and pWidth = 0.1 give Lat1 = CenterY + 6*0.1/1024.
                            Lat1 = CenterY + (MapHeight / 2 - e.Y + 6) * pWidth(MapLayer) / 1024
                            Lat2 = CenterY + (MapHeight / 2 - e.Y - 6) * pWidth(MapLayer) / 1024

                            Long1 = CenterX + (e.X - MapWidth / 2 - 6) * pWidth(MapLayer) / 1024
                            Long2 = CenterX + (e.X - MapWidth / 2 + 6) * pWidth(MapLayer) / 1024
                        Else
                            ' On the other map source, latitude goes through PixelToDegree, while
                            ' longitude stays linear using the pGWidth entry at MapLayer +
                            ' mapLayerDiff.
                            Lat1 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y + 6, "N")
                            Lat2 = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - e.Y - 6, "N")

                            Long1 = CenterX + (e.X - MapWidth / 2 - 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                            Long2 = CenterX + (e.X - MapWidth / 2 + 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        End If

                        ' The filter is sorted by GPSTime, so dr(0) is the earliest point under
                        ' the cursor when several overlap.
                        Dim dr() As DataRow = dtTimeLimit.Select("X>=" & Long1 & " and X<=" & Long2 & " and Y>=" & Lat2 & " and Y<=" & Lat1, "GPSTime")
                        If dr.Length <> 0 Then
                            ' IfOnPIC being true blocks the drag branch below, so pressing over a
                            ' point does not pan the map.
                            IfOnPIC = True
                            Cursor = Cursors.Hand
                            Dim PicX, PicY As Integer
                            Dim PicXBT, PicYBT As Integer
                            Dim PicXET, PicYET As Integer
                            If MapComp = "map" Then
                                ' This reverses the hover conversion to get the marker's pixel
                                ' position, shifted by half of PIC_Size so the icon sits on the
                                ' point.
                                PicX = MapWidth / 2 - PIC_Size / 2 + (dr(0)("X") - CenterX) * 1024 / pWidth(MapLayer)
                                PicY = MapHeight / 2 - PIC_Size / 2 - (dr(0)("Y") - CenterY) * 1024 / pWidth(MapLayer)
                            Else
                                PicX = MapWidth / 2 - PIC_Size / 2 + (dr(0)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                                ' DegreeToPixel takes a positive degree distance plus a direction,
                                ' so the sign is split here. A point north of the centre moves the
                                ' marker up; a point south of it moves the marker down.
                                If dr(0)("Y") - CenterY >= 0 Then
                                    PicY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, dr(0)("Y") - CenterY, "N")
                                Else
                                    PicY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - dr(0)("Y"), "S")
                                End If
                            End If
                            TPIC0.Image = My.Resources.POI_Red
                            TPIC0.Width = 13
                            TPIC0.Height = 13
                            TPIC0.Top = PicY
                            TPIC0.Left = PicX


                            ' These find the neighbours by strictly earlier or later GPSTime. drBT
                            ' is sorted descending, so drBT(0) is the closest earlier point, and
                            ' drET(0) is the closest later one.
                            Dim drBT() As DataRow = dtTimeLimit.Select("GPSTime<'" & Format(dr(0)("GPSTime"), "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime desc")
                            Dim drET() As DataRow = dtTimeLimit.Select("GPSTime>'" & Format(dr(0)("GPSTime"), "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
                            If drBT.Length <> 0 Then
                                If MapComp = "map" Then
                                    PicXBT = MapWidth / 2 - PIC_Size / 2 + (drBT(0)("X") - CenterX) * 1024 / pWidth(MapLayer)
                                    PicYBT = MapHeight / 2 - PIC_Size / 2 - (drBT(0)("Y") - CenterY) * 1024 / pWidth(MapLayer)
                                Else
                                    PicXBT = MapWidth / 2 - PIC_Size / 2 + (drBT(0)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                                    If drBT(0)("Y") - CenterY >= 0 Then
                                        PicYBT = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, drBT(0)("Y") - CenterY, "N")
                                    Else
                                        PicYBT = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - drBT(0)("Y"), "S")
                                    End If
                                End If

                                TPIC1.Image = My.Resources.POI_Blue
                                TPIC1.Width = 13
                                TPIC1.Height = 13
                                TPIC1.Top = PicYBT
                                TPIC1.Left = PicXBT
                            End If
                            If drET.Length <> 0 Then
                                If MapComp = "map" Then
                                    PicXET = MapWidth / 2 - PIC_Size / 2 + (drET(0)("X") - CenterX) * 1024 / pWidth(MapLayer)
                                    PicYET = MapHeight / 2 - PIC_Size / 2 - (drET(0)("Y") - CenterY) * 1024 / pWidth(MapLayer)
                                Else
                                    PicXET = MapWidth / 2 - PIC_Size / 2 + (drET(0)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                                    If drET(0)("Y") - CenterY >= 0 Then
                                        PicYET = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, drET(0)("Y") - CenterY, "N")
                                    Else
                                        PicYET = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - drET(0)("Y"), "S")
                                    End If
                                End If

                                TPIC2.Image = My.Resources.POI_Orange
                                TPIC2.Width = 13
                                TPIC2.Height = 13
                                TPIC2.Top = PicYET
                                TPIC2.Left = PicXET
                            End If
                            ' All three markers are made visible together once a point is hit.
                            TPIC2.Visible = True
                            TPIC1.Visible = True
                            TPIC0.Visible = True
                            ' InfoShowTime caches the point already shown, so the database query
                            ' and media loading run only when the cursor reaches a different
                            ' point.
                            If InfoShowTime <> dr(0)("GPSTime").ToString Then
                                Dim sGPSTime As String = ""
                                Dim sSql As String = ""
                                ' Builds an IN list from every matched point's GPSTime in sortable
                                ' "s" format. Two points give 'a','b', and the trailing comma is
                                ' trimmed below. dr is non-empty here, so the list is never empty.
                                For i As Integer = 0 To dr.Length - 1
                                    Dim GPSTime As Date = CDate(dr(i)("GPSTime"))
                                    sGPSTime &= "'" & GPSTime.ToString("s") & "',"
                                Next
                                sGPSTime = Strings.Left(sGPSTime, Len(sGPSTime) - 1)
                                sSql = "select * from ImportFileRec where GPSTime in (" & sGPSTime & ")  order by FileTime"

                                ' Rows come back ordered by FileTime. Only the first row is shown
                                ' directly, and Timer3 is enabled only when more than one row
                                ' matches.
                                DTInfo = UDB_ExecuteSQL(sSql)
                                LabInfo1.Text = ""
                                If DTInfo.Rows.Count <> 0 Then
                                    LabInfo3.Text = (My.Resources.String0005 & DTInfo.Rows.Count & My.Resources.String0093)
                                    LabInfo4.Text = DTInfo.Rows(0)("Filename") & My.Resources.String0008 & Format(DTInfo.Rows(0)("FileTime"), "yyyy/MM/dd HH:mm:ss")
                                    ' The file type is judged by the last four characters,
                                    ' ignoring case. The file is read from
                                    ' StartupPath\User\UserID\File\PID\Filename. The previous
                                    ' image is disposed only after the new one is assigned, so the
                                    ' PictureBox never holds a disposed image.
                                    If LCase(Strings.Right(DTInfo.Rows(0)("Filename"), 4)) = ".jpg" Then
                                        Dim oldInfoImage As Image = PictureBoxInfo.Image
                                        PictureBoxInfo.Image = Image.FromFile(Application.StartupPath & "\User\" & UserID & "\File\" & DTInfo.Rows(0)("PID") & "\" & DTInfo.Rows(0)("Filename"))
                                        If oldInfoImage IsNot Nothing Then oldInfoImage.Dispose()
                                        PictureBoxInfo.Visible = True
                                        AxWindowsMediaPlayer1.Visible = False
                                        AxWindowsMediaPlayer1.settings.autoStart = False
                                    ElseIf LCase(Strings.Right(DTInfo.Rows(0)("Filename"), 4)) = ".avi" Or LCase(Strings.Right(DTInfo.Rows(0)("Filename"), 4)) = ".mpg" Then
                                        PictureBoxInfo.Visible = False
                                        AxWindowsMediaPlayer1.Visible = True
                                        AxWindowsMediaPlayer1.URL = Application.StartupPath & "\User\" & UserID & "\File\" & DTInfo.Rows(0)("PID") & "\" & DTInfo.Rows(0)("Filename")
                                        AxWindowsMediaPlayer1.settings.autoStart = True
                                    End If
                                    If DTInfo.Rows.Count > 1 Then Timer3.Enabled = True
                                    ' The info panel is pinned to the top-right corner of
                                    ' panelMap.
                                    PanelInfo.Left = panelMap.Width - PanelInfo.Width
                                    PanelInfo.Top = 0
                                    PanelInfo.Tag = "Pan"
                                    PanelInfo.Visible = True
                                Else
                                    Timer3.Enabled = False
                                    PIC_Index = 0
                                    PanelInfo.Visible = False
                                End If

                                Dim FileT As DateTime
                                Try
                                    lblGPSTimeInfo.AutoSize = True
                                    ' Within 120 pixels of WebMap's right edge, the label is
                                    ' placed 108 pixels left of the marker instead of 15 pixels
                                    ' right, so it stays on screen.
                                    If PicX > WebMap.Width - 120 Then
                                        lblGPSTimeInfo.Left = PicX - 108
                                    Else
                                        lblGPSTimeInfo.Left = PicX + 15
                                    End If
                                    FileT = CDate(dr(0)("GPSTime"))
                                    ' With intTimeZoneType 0, the stored GPSTime is shifted by
                                    ' dblLocalTimeZone hours; otherwise it uses the row's own
                                    ' TimeZone column. For example, a time of 10:00 with an offset
                                    ' of 8 is shown as 18:00.
                                    If intTimeZoneType = 0 Then
                                        FileT = FileT.AddHours(dblLocalTimeZone)
                                    Else
                                        FileT = FileT.AddHours(dr(0)("TimeZone"))
                                    End If
                                    lblGPSTimeInfo.Top = PicY
                                    lblGPSTimeInfo.Text = Format(FileT, "yyyy/MM/dd HH:mm:ss")
                                    lblGPSTimeInfo.Visible = True
                                Catch ex As Exception
                                    Dim stackT As String = ex.StackTrace & vbNewLine
                                    Dim errmsg As String = ex.Message
                                    Dim errFunc As String = "FileTimeFix_018"
                                    collectErr(stackT, errmsg, errFunc)
                                End Try

                                ' FileT is declared outside the Try so it can be used here. If the
                                ' conversion above threw, FileT still holds its default DateTime.
                                InfoShowTime = dr(0)("GPSTime").ToString
                                txtSDateTrack.Text = Format(FileT, "yyyy/MM/dd HH:mm:ss")
                                Application.DoEvents()
                            End If

                        Else
                            ' Nothing is under the cursor, so all hover state is reset. Clearing
                            ' InfoShowTime makes re-entering the same point reload its info.
                            Timer3.Enabled = False
                            PIC_Index = 0
                            lblGPSTimeInfo.Visible = False
                            PanelInfo.Visible = False
                            Cursor = Cursors.Default
                            TPIC2.Visible = False
                            TPIC1.Visible = False
                            TPIC0.Visible = False
                            Application.DoEvents()
                            IfOnPIC = False
                            InfoShowTime = ""
                        End If
                        Showing = False

                    End If
                    ' Panning happens only while the left button is held and the press was not
                    ' over a track point.
                    If m_MouseIsDown = True And IfOnPIC = False And e.Button = Windows.Forms.MouseButtons.Left Then
                        lblGPSTimeInfo.Visible = False
                        Cursor = Cursors.SizeAll
                        ' e is relative to the overlay, which moves too, so e minus oldex/oldey is
                        ' the motion since the grab. Adding it keeps the grabbed spot under the
                        ' cursor.
                        sender.Top = sender.Top + e.Y - oldey
                        sender.Left = sender.Left + e.X - oldex
                        ' The picture box and both web maps follow the overlay so all layers stay
                        ' aligned while dragging.
                        PictureBox1.Top = sender.Top
                        PictureBox1.Left = sender.Left
                        WebMap.Top = sender.Top
                        WebMap.Left = sender.Left
                        WebGoogleMap.Top = sender.Top
                        WebGoogleMap.Left = sender.Left

                        ' SelectX/SelectY are shifted by the same pixel delta as the overlay.
                        SelectX += (e.X - oldex)
                        SelectY += (e.Y - oldey)
                        If MapComp = "map" Then
                            ' The centre is recomputed from OldCenterX/Y and the overlay's total
                            ' offset, not step by step. Dragging right moves the centre west. For
                            ' example, left = 100 with pWidth = 0.2 gives CenterX = OldCenterX -
                            ' 100*0.2/1024.
                            CenterX = OldCenterX - sender.left * pWidth(MapLayer) / 1024
                            CenterY = OldCenterY + sender.top * pWidth(MapLayer) / 1024
                        Else
                            CenterX = OldCenterX - sender.left * pGWidth(MapLayer + mapLayerDiff) / 1024
                            ' The sign is split for PixelToDegree: a positive top (dragged down)
                            ' shifts the centre north, and a negative top shifts it south by -top
                            ' pixels.
                            If sender.top >= 0 Then
                                CenterY = PixelToDegree(MapLayer, OldCenterY, sender.top, "N")
                            Else
                                CenterY = PixelToDegree(MapLayer, OldCenterY, -sender.top, "S")
                            End If
                        End If
                        m_MouseIsDrag = True
                        PictureBox1.Update()
                        Application.DoEvents()
                    End If


                Catch ex As Exception
                    Dim stackT As String = ex.StackTrace & vbNewLine
                    Dim errmsg As String = ex.Message
                    Dim errFunc As String = "FileTimeFix_019"
                    collectErr(stackT, errmsg, errFunc)
                End Try
        End Select
    End Sub

    Private Sub TransparentPictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseUp
        ' A blank map-sized bitmap replaces bmp2. The old one is disposed only when it is not also
        ' the overlay's image, so a displayed image is never disposed.
        Dim oldBmp2 As Bitmap = bmp2
        bmp2 = New Bitmap(MapWidth, MapHeight)
        PictureBox1.Image = bmp2
        If oldBmp2 IsNot Nothing AndAlso oldBmp2 IsNot TransparentPictureBox1.Image Then oldBmp2.Dispose()
        Cursor = Cursors.Default


        If e.Button = Windows.Forms.MouseButtons.Left Then
            Select Case MapMode
                Case "Pan"
                    IsProcessing()
                    ' Clearing both flags ends the drag, so the next MouseMove goes back to hover
                    ' lookup.
                    m_MouseIsDown = False
                    m_MouseIsDrag = False
                    ' Every layer snaps back to zero offset, because the drag has already been
                    ' folded into CenterX/CenterY.
                    PictureBox1.Top = 0
                    PictureBox1.Left = 0
                    sender.left = 0
                    sender.top = 0
                    WebMap.Top = 0
                    WebMap.Left = 0

                    WebGoogleMap.Top = 0
                    WebGoogleMap.Left = 0
                    Dim Top As Double, Bottom As Double, Left As Double, Rigth As Double
                    ' Only the non-"map" path computes the view edges, each half a map height from
                    ' the centre.
                    If MapComp = "map" Then
                    Else
                        Top = PixelToDegree(MapLayer, CenterY, (MapHeight / 2), "N")
                        Bottom = PixelToDegree(MapLayer, CenterY, (MapHeight / 2), "S")
                        Left = CenterX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                        Rigth = CenterX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                    End If

                    If MapComp = "map" Then
                    Else
                        ' If the top edge passes 87 degrees, the centre is moved so the top edge
                        ' sits at 87. If the bottom edge passes -87, the bottom edge is pinned at
                        ' -87 the same way.
                        If Top >= 87 Then CenterY = PixelToDegree(MapLayer, 87, (MapHeight / 2), "S")
                        If Bottom <= -87 Then CenterY = PixelToDegree(MapLayer, -87, (MapHeight / 2), "N")
                    End If

                    Try
                        ' The same centermap call is passed to runScript for both arguments, with
                        ' the possibly clamped centre.
                        runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");", True)
                    Catch ex As Exception
                        Dim stackT As String = ex.StackTrace & vbNewLine
                        Dim errmsg As String = ex.Message
                        Dim errFunc As String = "FileTimeFix_020"
                        collectErr(stackT, errmsg, errFunc)
                    End Try
                    ' The new centre becomes the base that the next drag's offset is applied to.
                    OldCenterX = CenterX
                    OldCenterY = CenterY
                    ' TimerMapUpdateCount is set to 4 before TimerMapUpdate is enabled and
                    ' WebToPicturebox runs.
                    TimerMapUpdateCount = 4
                    TimerMapUpdate.Enabled = True
                    WebToPicturebox()
                    EndProcessing()
            End Select
        End If
        ' NoConnection is cleared on every mouse release, whichever button it was.
        NoConnection = False
    End Sub


End Class
