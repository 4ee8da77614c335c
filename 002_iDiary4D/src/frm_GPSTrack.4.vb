' Draws each GPS point row onto the map graphics as an icon and outlines selected points in red.
' It also updates the form's shared selection state: the pixel bounds SelectMinX, SelectMinY,
' SelectMaxX and SelectMaxY, and LastSelectTime. Each row's longitude is first wrapped into the
' visible Map_W to Map_E range. The row is then projected to a pixel position using the current
' centre and layer, with the method chosen by MapComp.
Imports System.Data
Imports System.Data.OleDb

Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form


    Private Sub drawGPSPointImage(ByVal DR1() As DataRow, ByVal Map_W As Double, ByVal Map_E As Double, ByVal x As Integer, ByVal y As Integer, ByVal g As Graphics, ByVal t1 As DateTime, ByVal t2 As DateTime, ByVal image As Image)
        ' The incoming x and y values are replaced for every row, so they act only as scratch
        ' variables.
        For i As Integer = 0 To DR1.Length - 1
            Try
                ' The wrapped longitude is written back into the row, so the shift persists in the
                ' table; for example, with Map_E 180, an X of 190 becomes -170.
                If DR1(i).Item("X") > Map_E Then
                    DR1(i).Item("X") = DR1(i).Item("X") - 360
                End If
                If DR1(i).Item("X") < Map_W Then
                    DR1(i).Item("X") = DR1(i).Item("X") + 360
                End If
                If MapComp = "map" Then
                    ' The "map" projection is linear on both axes: the degree offset from the
                    ' centre is scaled by 1024 over the layer's pixel width, and the Y axis is
                    ' inverted for screen space.
                    x = MapWidth / 2 - PIC_Size / 2 + ((DR1(i).Item("X") - CenterX) * 1024) / pWidth(MapLayer)
                    y = MapHeight / 2 - PIC_Size / 2 - ((DR1(i).Item("Y") - CenterY) * 1024) / pWidth(MapLayer)
                Else
                    x = MapWidth / 2 - PIC_Size / 2 + ((DR1(i).Item("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                    ' Otherwise, latitude goes through DegreeToPixel with the absolute offset and
                    ' an N or S direction, and the sign is applied here.
                    If DR1(i).Item("Y") - CenterY >= 0 Then
                        y = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, DR1(i).Item("Y") - CenterY, "N")
                    Else
                        y = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - DR1(i).Item("Y"), "S")
                    End If
                End If

                ' Rows flagged "L", in either case, use pushImage instead of the supplied image.
                If UCase(DR1(i).Item("flag").ToString) = "L" Then
                    g.DrawImage(pushImage, x - pushImage.Width \ 2, y - pushImage.Width \ 2)
                Else
                    g.DrawImage(image, x, y)
                End If

                ' A point counts as inside the selection only when its whole icon box fits within
                ' the rectangle.
                If x >= SelectX And x <= SelectX + SelectWidth - PIC_Size And y >= SelectY And y <= SelectY + SelectHeight - PIC_Size Then


                    If SelectPICbyTime Then
                        If DR1(i).Item("GPSTime") >= t1 And DR1(i).Item("GPSTime") <= t2 Then
                            g.DrawRectangle(Pens.Red, x - 1, y - 1, PIC_Size + 1, PIC_Size + 1)
                        End If
                    Else
                        ' Edit mode 7 restricts highlighting and bounds to "L" rows.
                        If EditMode = 7 Then
                            If UCase(DR1(i).Item("flag").ToString) = "L" Then
                                g.DrawRectangle(Pens.Red, x - 1, y - 1, PIC_Size + 1, PIC_Size + 1)
                            End If
                        Else
                            g.DrawRectangle(Pens.Red, x - 1, y - 1, PIC_Size + 1, PIC_Size + 1)
                        End If
                    End If
                    If EditMode = 7 Then
                        If UCase(DR1(i).Item("flag").ToString) = "L" Then
                            ' A value of zero is treated as "not yet set", so the first qualifying
                            ' point seeds each bound.
                            If x <= SelectMinX Or SelectMinX = 0 Then SelectMinX = x
                            If y <= SelectMinY Or SelectMinY = 0 Then SelectMinY = y
                            If x >= SelectMaxX Or SelectMaxX = 0 Then SelectMaxX = x
                            If y >= SelectMaxY Or SelectMaxY = 0 Then SelectMaxY = y
                        End If
                    Else
                        If x <= SelectMinX Or SelectMinX = 0 Then SelectMinX = x
                        If y <= SelectMinY Or SelectMinY = 0 Then SelectMinY = y
                        If x >= SelectMaxX Or SelectMaxX = 0 Then SelectMaxX = x
                        If y >= SelectMaxY Or SelectMaxY = 0 Then SelectMaxY = y
                    End If
                    ' Nothing here is the default DateTime, so the first selected point sets the
                    ' value and later ones keep the latest time.
                    If LastSelectTime = Nothing Then
                        LastSelectTime = DR1(i).Item("GPSTime")
                    Else
                        If LastSelectTime < DR1(i).Item("GPSTime") Then
                            LastSelectTime = DR1(i).Item("GPSTime")
                        End If
                    End If
                End If

                ' In Move mode, points within the picked time range are outlined again even when
                ' they lie outside the rectangle.
                If MapMode = "Move" And EditMode <> 1 Then
                    If DR1(i).Item("GPSTime") >= PICSelectStartTime And DR1(i).Item("GPSTime") <= PICSelectEndTime Then
                        If SelectPICbyTime Then
                            If DR1(i).Item("GPSTime") >= t1 And DR1(i).Item("GPSTime") <= t2 Then
                                g.DrawRectangle(Pens.Red, x - 1, y - 1, PIC_Size + 1, PIC_Size + 1)
                            End If
                        Else
                            If EditMode = 7 Then
                                If UCase(DR1(i).Item("flag").ToString) = "L" Then
                                    g.DrawRectangle(Pens.Red, x - 1, y - 1, PIC_Size + 1, PIC_Size + 1)
                                End If
                            Else
                                g.DrawRectangle(Pens.Red, x - 1, y - 1, PIC_Size + 1, PIC_Size + 1)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' A row that throws, for example from a null or non-numeric field, is skipped and
                ' does not stop the loop.
                Continue For
            End Try
        Next
    End Sub


End Class
