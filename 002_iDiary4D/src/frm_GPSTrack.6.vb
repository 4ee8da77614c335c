' Handles mouse input on the map overlay and places a time label next to a stored GPS point. A
' double-click re-centers the map on the clicked pixel, turns that pixel offset into map
' coordinates, and sends the new center to the web map through runScript. MouseDown records where
' a drag starts and, in Move mode, either clears the selection bounds or sizes
' TransparentPictureBox2 over them. showGPSTxt runs the opposite conversion, from map coordinates
' to pixels, to place lblGPSTimeInfo. All of them share form state: CenterX/CenterY, MapLayer,
' MapComp and the m_MouseIsDown/m_MouseIsDrag flags.
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Timer = System.Timers.Timer
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    Private Sub TransparentPictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseDoubleClick
        IsProcessing()
        ' A double-click that ends a drag only resets state; the center moves only for a plain
        ' double-click.
        If m_MouseIsDrag = False Then
            If MapComp = "map" Then
                ' The offset from the box center is scaled by pWidth/1024 map units per pixel;
                ' e.g. e.X=612 on a 1024-wide box gives 100 px, so CenterX moves by
                ' 100*pWidth/1024.
                CenterX = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024
                ' Screen Y grows downward while map Y grows upward, so the offset is subtracted.
                CenterY = CenterY - (e.Y - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024
            Else
                CenterX = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                ' Non-"map" mode uses PixelToDegree for the vertical axis. It always passes a
                ' positive pixel distance, and the direction is chosen from whether the click lies
                ' above or below the middle.
                If e.Y < MapHeight / 2 Then
                    CenterY = PixelToDegree(MapLayer, CenterY, TransparentPictureBox1.Height / 2 - e.Y, "N")
                Else
                    CenterY = PixelToDegree(MapLayer, CenterY, e.Y - TransparentPictureBox1.Height / 2, "S")
                End If
            End If
            TPIC0.Visible = False
            TPIC1.Visible = False
            TPIC2.Visible = False
            lblGPSTimeInfo.Visible = False
        End If
        m_MouseIsDown = False
        m_MouseIsDrag = False
        ' Resets the overlay and both browser controls to the origin, undoing any offset left by a
        ' drag.
        sender.left = 0 : sender.top = 0
        webMap.Top = 0 : webMap.Left = 0
        WebGoogleMap.Top = 0 : WebGoogleMap.Left = 0

        Try
            runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");")
        Catch ex As Exception
        End Try
        ' Stores the applied center so later code can tell whether the map has moved since.
        OldCenterX = CenterX : OldCenterY = CenterY
        Application.DoEvents()
        ' The browser image is copied only when the status text shows one of the two completion
        ' strings.
        If webMap.StatusText = "完成" Or InStr(webMap.StatusText, "Done") > 0 Then
            WebToPicturebox()
        End If
        EndProcessing()
    End Sub
    Private Sub showFlagMarkContent(ByVal DR() As DataRow)
        flagDR = DR
        callForm(My.Forms.frm_EditFlagMark, Me)
    End Sub
    Public Sub showGPSTxt(ByVal gpstime As String)
        ' Looks up the fix by its timestamp, written in the sortable "s" format.
        Dim SQL As String = "select * from gpsdata where GPSTime='" & CDate(gpstime).ToString("s") & "'"
        Dim GPSDT As DataTable = UDB_ExecuteSQL(SQL)
        Dim gX, gY As Integer
        If GPSDT.Rows.Count > 0 Then
            DrawPointDone = False
            lblGPSTimeInfo.Visible = False
            If MapComp = "map" Then
                ' Reverses the double-click scaling and subtracts half of PIC_Size, so the label
                ' lines up with the top-left of the point's icon.
                gX = (MapWidth / 2 - PIC_Size / 2 + (GPSDT.Rows(0).Item("X") - CenterX) * 1024 / pWidth(MapLayer))
                gY = (MapHeight / 2 - PIC_Size / 2 - (GPSDT.Rows(0).Item("Y") - CenterY) * 1024 / pWidth(MapLayer))
            Else
                gX = (MapWidth / 2 - PIC_Size / 2 + (GPSDT.Rows(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff))
                If (GPSDT.Rows(0).Item("Y") - CenterY) >= 0 Then
                    gY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, (GPSDT.Rows(0).Item("Y") - CenterY), "N")
                Else
                    gY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, (CenterY - GPSDT.Rows(0).Item("Y")), "S")
                End If
            End If
            Try
                lblGPSTimeInfo.AutoSize = True
                ' Near the right edge (within 120 px) the label goes to the left of the point, so
                ' it is not cut off.
                If gX > webMap.Width - 120 Then
                    lblGPSTimeInfo.Left = gX - 108
                Else
                    lblGPSTimeInfo.Left = gX + 15
                End If
                Dim gpsUTCTime As Date = CDate(GPSDT.Rows(0).Item("GPSTime"))
                ' Type 0 shifts the stored time by the global local offset; any other type uses
                ' the row's own TimeZone column.
                If intTimeZoneType = 0 Then
                    gpsUTCTime = gpsUTCTime.AddHours(dblLocalTimeZone)
                Else
                    gpsUTCTime = gpsUTCTime.AddHours(GPSDT.Rows(0).Item("TimeZone"))
                End If
                lblGPSTimeInfo.Top = gY
                lblGPSTimeInfo.Text = Format(gpsUTCTime, "yyyy/MM/dd HH:mm:ss")
                lblGPSTimeInfo.Visible = True
                Application.DoEvents()
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub TransparentPictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseDown
        TransparentPictureBox1.Focus()
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Select Case MapMode
                Case "Pan"
                    m_MouseIsDown = True
                    ' The start point is kept so the move handler can compute the drag distance.
                    oldex = e.X : oldey = e.Y

                Case "Move"
                    m_MouseIsDown = True
                    oldex = e.X : oldey = e.Y
                    '---to mark select hole map--
                    If SelectPIC = False Then
                        SelectMinX = 0 : SelectMinY = 0
                        SelectMaxX = 0 : SelectMaxY = 0
                        SelectX = 0 : SelectY = 0
                        SelectWidth = 0 : SelectHeight = 0
                    End If
                    If SelectPIC Then
                        If Not (EditMode = 1 Or EditMode = 7) Then
                            TransparentPictureBox2.Visible = False
                        End If
                        TransparentPictureBox2.Left = SelectMinX
                        TransparentPictureBox2.Top = SelectMinY
                        ' The box spans from the first icon's left edge to the last icon's right
                        ' edge; e.g. MinX 10, MaxX 50, PIC_Size 16 gives a width of 57.
                        TransparentPictureBox2.Width = SelectMaxX + PIC_Size - SelectMinX + 1
                        TransparentPictureBox2.Height = SelectMaxY + PIC_Size - SelectMinY + 1
                        Application.DoEvents()
                    End If

            End Select
        End If

    End Sub
    Private Sub TransparentPictureBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransparentPictureBox1.MouseHover

    End Sub
    Private Sub TransparentPictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransparentPictureBox1.MouseLeave

    End Sub


End Class
