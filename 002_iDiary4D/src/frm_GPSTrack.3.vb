' Draws the GPS track and its point icons onto the form's shared bmp bitmap for the current map
' view. DrawPoint first works out the visible extent from CenterX/CenterY, the view size and the
' zoom layer. With IfDrawLine set, it joins the rows of DT with a red polyline and marks the rows
' returned by a database query. Otherwise it stamps icons for the DT rows, grouped by IfModify and
' flag. Each icon group goes through drawGPSPointImage with the filtered rows, the extent and the
' time window.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SQLite
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Does nothing while m_MouseIsDrag is set; otherwise draws into bmp, so bmp must exist before
    ''' the call, and disposes its own Graphics and pen at the end.
    ''' </summary>
    Sub DrawPoint()


        If m_MouseIsDrag Then

        Else

            ' A zero oldx and oldy means no previous point, so resetting them keeps the polyline
            ' from joining the last point of an earlier draw.
            oldx = 0
            oldy = 0

            Dim ifFirst As Boolean = True
            Dim pic As Image = My.Resources.POI_Green
            Dim g As Graphics = Graphics.FromImage(bmp)
            Dim pen As New System.Drawing.Pen(Color.Red, 3)
            Dim xmax, xmin, ymax, ymin As Double

            ' In "map" mode each pixel covers pWidth(MapLayer)/1024 units on both axes: with
            ' pWidth 2048 and MapWidth 800, xmin = CenterX - 800 and xmax = CenterX + 800. In the
            ' other mode latitude edges come from PixelToDegree with a direction, while longitude
            ' stays linear using pGWidth at MapLayer + mapLayerDiff.
            If MapComp = "map" Then

                ymax = CenterY + MapHeight / 2 * pWidth(MapLayer) / 1024
                ymin = CenterY - MapHeight / 2 * pWidth(MapLayer) / 1024
                xmin = CenterX - MapWidth / 2 * pWidth(MapLayer) / 1024
                xmax = CenterX + MapWidth / 2 * pWidth(MapLayer) / 1024

            Else
                ymax = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
                ymin = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
                xmin = CenterX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                xmax = CenterX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024

            End If


            Dim strExtQuery As String = ""
            Dim time1, time2 As Date
            time1 = DTPS1.Value
            time2 = DTPE1.Value
            ' The picker values are moved back by the offset in hours (an offset of 8 turns 10:00
            ' into 02:00). Type 0 uses dblLocalTimeZone; any other type reads TimeZone from DT's
            ' first row, so DT must then hold at least one row.
            If SelectPICbyTime Then

                If intTimeZoneType = 0 Then
                    time1 = time1.AddHours(-dblLocalTimeZone)
                    time2 = time2.AddHours(-dblLocalTimeZone)

                Else
                    time1 = time1.AddHours(-CDbl(DT.Rows(0)("TimeZone")))
                    time2 = time2.AddHours(-CDbl(DT.Rows(0)("TimeZone")))
                End If

                strExtQuery = " and (GPSTime >= '" & time1.ToString("s") & "' and GPSTime <= '" & time2.ToString("s") & "')"
            End If

            Dim pic_x, pic_y As Integer

            If IfDrawLine Then
                Dim i As Integer



                ' Converts each row to the icon's top-left pixel: offset from the view centre,
                ' scaled to pixels, then shifted by half an icon. Y is subtracted because screen y
                ' grows downward.
                For i = 0 To DT.Rows.Count - 1
                    If MapComp = "map" Then
                        pic_x = MapWidth / 2 - PIC_Size / 2 + (DT.Rows(i)("X") - CenterX) * 1024 / pWidth(MapLayer) 'X
                        pic_y = MapHeight / 2 - PIC_Size / 2 - (DT.Rows(i)("Y") - CenterY) * 1024 / pWidth(MapLayer) 'Y
                    Else
                        pic_x = MapWidth / 2 - PIC_Size / 2 + (DT.Rows(i)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff) 'X

                        ' DegreeToPixel takes a positive degree distance plus a direction, so
                        ' points north and south of the centre are handled separately.
                        If (DT.Rows(i)("Y") - CenterY) >= 0 Then
                            pic_y = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, DT.Rows(i)("Y") - CenterY, "N") 'Y
                        Else
                            pic_y = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - DT.Rows(i)("Y"), "S") 'Y
                        End If

                    End If


                    ' A point that lands exactly on pixel (0,0) is also taken as "no previous
                    ' point" and starts a new segment.
                    If Not (oldx = 0 And oldy = 0) Then

                        ' Both ends are moved 6 pixels right and down from the icons' top-left
                        ' positions.
                        g.DrawLine(pen, pic_x + 6, pic_y + 6, oldx + 6, oldy + 6)

                    End If
                    oldx = pic_x
                    oldy = pic_y
                Next


                Try
                    ' The label texts are converted to Date implicitly; if either cannot be
                    ' parsed, the Catch below swallows the error and no icons are drawn.
                    Dim starttime As Date = lblStartTime.Text
                    Dim endtime As Date = lblEndTime.Text
                    Dim SQLStr As String
                    ' Stores the plain time-window query in the form-level GPSQueryStr.
                    GPSQueryStr = "select * from GPSData where (GPSTime between '" & ToGMTTime(starttime, 0).ToString("s") & "' and '" & ToGMTTime(endtime, 0).ToString("s") & "') "
                    ' With Tag "Topic", this takes ImportFileRec rows whose file has GPS data in
                    ' the window, whose FID is in Linktable and that lie inside the extent.
                    ' Otherwise it takes GPSData rows in the window that have both PID and
                    ' FileName, or flag 'L', ordered by time.
                    If Me.Tag = "Topic" Then
                        SQLStr = "select * from ImportFileRec where FileName in (select FileName from GPSData where (GPSTime between '" & ToGMTTime(starttime, 0).ToString("s") & "' and '" & ToGMTTime(endtime, 0).ToString("s") & "')) and FID in (select FID from Linktable) and X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax

                    Else
                        SQLStr = "select * from GPSData where  (GPSTime between '" & ToGMTTime(starttime, 0).ToString("s") & "' and '" & ToGMTTime(endtime, 0).ToString("s") & "')  and ((PID <> '' and FileName <>'') or (flag='L'))   order by GPSTime"

                    End If
                    Dim DT1 As DataTable = UDB_ExecuteSQL(SQLStr)
                    Dim rows() As DataRow
                    ' Keeps only rows inside the extent, sorted by GPSTime.
                    rows = DT1.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax, "GPSTime")



                    ' When one edge crosses ±180 the overflow is folded back. With xmin -190 and
                    ' xmax -170, X may be in [-180,-170] or [170,180]. With xmin 170 and xmax 190,
                    ' X may be in [170,180] or [-180,-170]. These branches select from DT, not
                    ' DT1.
                    If xmin < -180 And xmax > 180 Then
                        rows = DT.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax, "GPSTime")
                    ElseIf xmin < -180 Then
                        rows = DT.Select("(X>=" & -180 & " and X<=" & xmax & "or X>=" & xmin + 360 & " and X<=" & 180 & ") and Y>=" & ymin & " and Y<=" & ymax, "GPSTime")
                    ElseIf xmax > 180 Then
                        rows = DT.Select("(X>=" & xmin & " and X<=" & 180 & "or X>=" & -180 & " and X<=" & -180 + (xmax - 180) & ") and Y>=" & ymin & " and Y<=" & ymax, "GPSTime")

                    End If

                    ' Here pic_x and pic_y hold the last polyline point.
                    drawGPSPointImage(rows, xmin, xmax, pic_x, pic_y, g, time1, time2, pic)
                Catch ex As Exception

                End Try

            End If

            ' Three groups are drawn in order, later ones over earlier ones. "flag is null" is
            ' needed because a null flag makes <> 'L' unknown in a DataTable expression, which
            ' would drop the row.
            If Not IfDrawLine Then
                Dim rows() As DataRow

                rows = DT.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax & " and IfModify='' and (flag is null or flag <> 'L') ", "GPSTime")
                If xmin < -180 And xmax > 180 Then
                    rows = DT.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax & " and IfModify='' and (flag is null or flag <> 'L') ", "GPSTime")
                ElseIf xmin < -180 Then
                    rows = DT.Select("(X>=" & -180 & " and X<=" & xmax & "or X>=" & xmin + 360 & " and X<=" & 180 & ") and Y>=" & ymin & " and Y<=" & ymax & " and IfModify='' and (flag is null or flag <> 'L')  ", "GPSTime")
                ElseIf xmax > 180 Then
                    rows = DT.Select("(X>=" & xmin & " and X<=" & 180 & "or X>=" & -180 & " and X<=" & -180 + (xmax - 180) & ") and Y>=" & ymin & " and Y<=" & ymax & " and IfModify='' and (flag is null or flag <> 'L') ", "GPSTime")

                End If
                drawGPSPointImage(rows, xmin, xmax, pic_x, pic_y, g, time1, time2, pic)

                ' Unmodified flag 'L' rows, still drawn with the green icon.
                rows = DT.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax & " and IfModify='' and flag='L' ", "GPSTime")
                If xmin < -180 And xmax > 180 Then
                    rows = DT.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax & " and IfModify=''  and flag='L' ", "GPSTime")
                ElseIf xmin < -180 Then
                    rows = DT.Select("(X>=" & -180 & " and X<=" & xmax & "or X>=" & xmin + 360 & " and X<=" & 180 & ") and Y>=" & ymin & " and Y<=" & ymax & " and IfModify=''  and flag='L' ", "GPSTime")
                ElseIf xmax > 180 Then
                    rows = DT.Select("(X>=" & xmin & " and X<=" & 180 & "or X>=" & -180 & " and X<=" & -180 + (xmax - 180) & ") and Y>=" & ymin & " and Y<=" & ymax & " and IfModify=''  and flag='L' ", "GPSTime")
                End If
                drawGPSPointImage(rows, xmin, xmax, pic_x, pic_y, g, time1, time2, pic)

                ' Modified rows get the yellow icon and are drawn last. The unwrapped case reads
                ' DT_Show, while the wrapped cases read DT.
                pic = My.Resources.POI_Yellow
                Dim rows1() As DataRow
                rows1 = DT_Show.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax & " and not IfModify='' ", "GPSTime")
                If xmin < -180 And xmax > 180 Then
                    rows1 = DT.Select("X>=" & xmin & " and X<=" & xmax & " and Y>=" & ymin & " and Y<=" & ymax & " and not IfModify='' ", "GPSTime")
                ElseIf xmin < -180 Then
                    rows1 = DT.Select("(X>=" & -180 & " and X<=" & xmax & "or X>=" & xmin + 360 & " and X<=" & 180 & ") and Y>=" & ymin & " and Y<=" & ymax & " and not IfModify='' ", "GPSTime")
                ElseIf xmax > 180 Then
                    rows1 = DT.Select("(X>=" & xmin & " and X<=" & 180 & "or X>=" & -180 & " and X<=" & -180 + (xmax - 180) & ") and Y>=" & ymin & " and Y<=" & ymax & " and not IfModify='' ", "GPSTime")
                End If
                drawGPSPointImage(rows1, xmin, xmax, pic_x, pic_y, g, time1, time2, pic)

            End If
            ' Only the pen and the Graphics are released; bmp keeps the drawing.
            pen.Dispose()
            g.Dispose()
        End If


    End Sub

End Class
