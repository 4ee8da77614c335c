' Draws the user's custom point markers from DTDIY onto a map bitmap. It works out the visible
' longitude and latitude bounds from the view center, zoom layer and pixel size, and picks the
' rows inside them with a DataTable filter that handles wrapping across ±180. For each row it
' looks up the icon through a DIYClass query, converts the coordinates to pixels and draws the
' icon. In EditMode 8, 9 or 10, icons inside the selection rectangle are outlined and widen the
' shared SelectMin/Max bounds.
Imports System.Drawing.Imaging
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.Office.Interop
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    Public Sub DrawDiyPoint(ByVal bmp2 As Bitmap, ByVal MapComp As String, ByVal centerX As Double, ByVal centerY As Double, ByVal MapLayer As Integer, ByVal MapHeight As Integer, ByVal MapWidth As Integer, ByVal selectX As Integer, ByVal selectY As Integer, ByVal selectWidth As Integer, ByVal selectHeight As Integer)
        If DTDIY.Rows.Count = 0 Then Exit Sub

        ' EWasEast holds the left (smaller) longitude edge and EWasWest the right (larger) one.
        Dim EWaseS, EWaseN, EWasEast, EWasWest As Double
        If MapComp = "map" Then
            ' In "map" mode both axes are linear at pWidth(MapLayer)/1024 degrees per pixel, so a
            ' 600 px tall view spans 300 pixels' worth of degrees each side of centerY.
            EWaseN = centerY + MapHeight / 2 * pWidth(MapLayer) / 1024
            EWaseS = centerY - MapHeight / 2 * pWidth(MapLayer) / 1024
            EWasEast = centerX - MapWidth / 2 * pWidth(MapLayer) / 1024
            EWasWest = centerX + MapWidth / 2 * pWidth(MapLayer) / 1024
        Else
            ' Otherwise the latitude edges come from PixelToDegree, while longitude stays linear
            ' using pGWidth shifted by mapLayerDiff.
            EWaseN = PixelToDegree(MapLayer, centerY, MapHeight / 2, "N")
            EWaseS = PixelToDegree(MapLayer, centerY, MapHeight / 2, "S")
            EWasEast = centerX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
            EWasWest = centerX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
        End If

        Dim gr As System.Drawing.Graphics = Global.System.Drawing.Graphics.FromImage(bmp2)
        Dim pen1 As New Pen(Color.Red, 3)
        Dim DrawRows() As DataRow
        ' Rows with X or Y exactly zero are excluded, and results are sorted by x.
        DrawRows = DTDIY.Select("X>=" & EWasEast & " and X<=" & EWasWest & " and Y>=" & EWaseS & " and Y<=" & EWaseN & " and (X<>0 and Y<>0) ", "x")
        ' When both edges overflow, the plain range already covers every longitude, so the same
        ' filter is used.
        If EWasEast < -180 And EWasWest > 180 Then
            DrawRows = DTDIY.Select("X>=" & EWasEast & " and X<=" & EWasWest & " and Y>=" & EWaseS & " and Y<=" & EWaseN & " and (X<>0 and Y<>0)", "x")
        ElseIf EWasEast < -180 Then
            ' The part beyond -180 is folded onto the east end. For example, EWasEast = -190 adds
            ' the band 170..180.
            DrawRows = DTDIY.Select("( (X>=" & -180 & " and X<=" & EWasWest & ") or" &
                                    " (X>=" & (180 + (EWasEast + 180)) & " and X<=" & 180 & "))" &
                                    " and Y>=" & EWaseS & " and Y<=" & EWaseN & " and (X<>0 and Y<>0) ", "x")
        ElseIf EWasWest > 180 Then
            ' This is the mirror case: EWasWest = 190 adds the band -180..-170.
            DrawRows = DTDIY.Select("((X>=" & EWasEast & " and X<=" & 180 & ") or" &
                                  " (X>=" & -180 & " and X<=" & (-180 + (EWasWest - 180)) & "))" &
                                  " and Y>=" & EWaseS & " and Y<=" & EWaseN & " and (X<>0 and Y<>0)", "x")
        End If
        For i = 0 To DrawRows.Length - 1
            Dim SqlQuery As String
            SqlQuery = "select * from DIYClass where CID=" & DrawRows(i).Item("CID")
            Dim QueryResult As DataTable = UDB_ExecuteSQL(SqlQuery)
            Dim CImg As Image
            Try
                If QueryResult.Rows.Count = 0 Then
                    CImg = My.Resources.close
                Else
                    ' R1 to R5 map to embedded resources, and any other value is loaded as a file
                    ' path. Any failure falls back to the close icon and is logged.
                    Select Case QueryResult.Rows(0).Item("IConURL")
                        Case "R1"
                            CImg = My.Resources.R1
                        Case "R2"
                            CImg = My.Resources.R2
                        Case "R3"
                            CImg = My.Resources.red_flag
                        Case "R4"
                            CImg = My.Resources.Blue_flag
                        Case "R5"
                            CImg = My.Resources.R5
                        Case Else
                            CImg = System.Drawing.Image.FromFile(QueryResult.Rows(0).Item("IConURL"))
                    End Select
                End If
            Catch ex As Exception
                CImg = My.Resources.close
                collectErr(ex.StackTrace & vbCrLf,
                ex.Message, "main_949")
            End Try


            Dim PointX As Double = DrawRows(i).Item("X")
            ' This shifts wrapped points onto the visible side. With edges -190..-150, a point at
            ' 175 becomes -185.
            If PointX > EWasWest Then PointX -= 360
            If PointX < EWasEast Then PointX += 360

            ' The cap tests the original size: 50 becomes 40, 20 becomes 24, and 35 becomes 42.
            Dim PicSrcx As Integer = IIf(CImg.Width > 40, 40, CImg.Width * 1.2)
            Dim PicSrcy As Integer = IIf(CImg.Height > 40, 40, CImg.Height * 1.2)

            Dim Shape2X As Integer
            Dim Shape2Y As Integer
            If MapComp = "map" Then
                ' This centers the icon on the point. Y is subtracted because pixel rows grow
                ' downward.
                Shape2X = (MapWidth / 2 - PicSrcx / 2) + (PointX - centerX) * 1024 / pWidth(MapLayer)
                Shape2Y = (MapHeight / 2 - PicSrcy / 2) - (DrawRows(i).Item("Y") - centerY) * 1024 / pWidth(MapLayer)
            Else
                Shape2X = (MapWidth / 2 - PicSrcx / 2) + (PointX - centerX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                ' DegreeToPixel takes a positive offset plus a direction, so the sign is split
                ' here.
                If (DrawRows(i).Item("Y") - centerY) >= 0 Then
                    Shape2Y = (MapHeight / 2 - PicSrcy / 2) - DegreeToPixel(MapLayer, centerY, DrawRows(i).Item("Y") - centerY, "N")
                Else
                    Shape2Y = (MapHeight / 2 - PicSrcy / 2) + DegreeToPixel(MapLayer, centerY, centerY - DrawRows(i).Item("Y"), "S")
                End If
            End If


            gr.DrawImage(CImg, Shape2X, Shape2Y, PicSrcx, PicSrcy)
            CImg.Dispose()


            ' An icon counts as selected only if it fits entirely inside the selection rectangle.
            If Shape2X >= selectX And Shape2X <= selectX + selectWidth - PicSrcx And Shape2Y >= selectY And Shape2Y <= selectY + selectHeight - PicSrcy And (EditMode = 8 Or EditMode = 9 Or EditMode = 10) Then
                gr.DrawRectangle(Pens.Red, Shape2X - 1, Shape2Y - 1, PicSrcx + 1, PicSrcy + 1)
                ' Zero is treated as unset, and each bound is padded by the difference between the
                ' icon size and PIC_Size.
                If Shape2X <= SelectMinX Or SelectMinX = 0 Then SelectMinX = Shape2X - Math.Abs(PicSrcx - PIC_Size)
                If Shape2Y <= SelectMinY Or SelectMinY = 0 Then SelectMinY = Shape2Y - Math.Abs(PicSrcy - PIC_Size)
                If Shape2X >= SelectMaxX Or SelectMaxX = 0 Then SelectMaxX = Shape2X + Math.Abs(PicSrcx - PIC_Size)
                If Shape2Y >= SelectMaxY Or SelectMaxY = 0 Then SelectMaxY = Shape2Y + Math.Abs(PicSrcy - PIC_Size)
            End If

            If blnShowDIYTextONMap Then
                If DrawRows(i).Item("info") <> "" Then
                    Dim strlen As SizeF = gr.MeasureString(DrawRows(i).Item("info"), Font)
                    Dim intstrlen As Integer = strlen.Width
                    ' The label box starts 10 px right of the icon center, is 15 px tall and is as
                    ' wide as the measured text.
                    gr.FillRectangle(Brushes.White, Shape2X + PicSrcx \ 2 + 10, Shape2Y, intstrlen, 15)
                    gr.DrawRectangle(Pens.Black, Shape2X + PicSrcx \ 2 + 10, Shape2Y, intstrlen, 15)
                    gr.DrawString(DrawRows(i).Item("info"), Font, Brushes.Black, Shape2X + PicSrcx \ 2 + 10, Shape2Y)
                End If
            End If
        Next
        pen1.Dispose()
        gr.Dispose()
    End Sub
End Class
