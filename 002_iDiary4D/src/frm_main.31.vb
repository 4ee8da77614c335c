' Draws each DataRow as a marker on the map Graphics. Each row's X/Y longitude and latitude are
' turned into pixels relative to the map centre. The marker is the passed image for start/end
' points, a thumbnail or file icon for rows with an attached file, and a flag or the passed image
' otherwise. Missing thumbnails are built on demand from the ImportFileRec record through
' AddImages. Points inside the selection rectangle get a red frame and widen the form-level
' SelectMin/Max bounds and LastSelectTime, and each row's exception is caught so the loop goes on.
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.Math
Imports System.IO


Partial Public Class frm_main
    Inherits System.Windows.Forms.Form


    '=======畫GPS 小圖(矩型),藍色的資源(小圖)
    Private Sub drawGPSPointImage(ByVal DR1() As DataRow, Map_L As Double, Map_R As Double, x As Integer, y As Integer, ByVal g As Graphics, ByVal t1 As Date, ByVal t2 As Date, ByVal image As Image, Optional ByVal blnSE As Boolean = False)
        'blnSE 是否起終點
        'Map_L 是地圖左經度,Map_R 是地圖右經度


        For i As Integer = 0 To DR1.Length - 1
            Try
                '----------這一段是爲了正確定位座標的---Start---放在最上面
                '因爲爲球型地圖,所以需將圖像在正確的顯示在地圖上
                If DR1(i)("X") > Map_R Then DR1(i)("X") -= 360
                ' Wrapping by 360 moves a longitude into the visible span: with Map_L = 170 and
                ' Map_R = 190, a point at -175 becomes 185. The new value is written back into the
                ' DataRow itself, so the caller's row keeps it.
                If DR1(i)("X") < Map_L Then DR1(i)("X") += 360
                If (MapComp = "map") Then
                    ' In "map" mode both axes share one linear scale of 1024 pixels per
                    ' pWidth(MapLayer) degrees. Y is subtracted because screen y grows downward.
                    ' Example: MapWidth 800, X - CenterX = 0.5 and pWidth = 2 give x = 400 + 256 =
                    ' 656.
                    x = (MapWidth / 2) + ((DR1(i)("X") - CenterX) * 1024) / pWidth(MapLayer)
                    y = (MapHeight / 2) - ((DR1(i)("Y") - CenterY) * 1024) / pWidth(MapLayer)
                Else
                    ' Other map sources scale longitude linearly with pGWidth at the offset layer,
                    ' but latitude goes through DegreeToPixel. North and south offsets are passed
                    ' there as positive distances with an "N" or "S" direction.
                    x = (MapWidth / 2) + ((DR1(i)("X") - CenterX) * 1024) / pGWidth(MapLayer + mapLayerDiff)
                    If DR1(i)("Y") - CenterY >= 0 Then
                        y = (MapHeight / 2) - DegreeToPixel(MapLayer, CenterY, DR1(i)("Y") - CenterY, "N")

                    Else
                        y = (MapHeight / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - DR1(i)("Y"), "S")
                    End If
                End If
                '----------這一段是爲了正確定位座標的---End---放在最上面
                If Not IsDBNull(DR1(i)("FileName")) And Not IsDBNull(DR1(i)("PID")) Then
                    ' Rows with both FileName and PID are file-linked. Start/end images are
                    ' anchored by their bottom centre on the point.
                    If blnSE = True Then
                        '畫起始點
                        g.DrawImage(image, x - image.Width \ 2, y - image.Height)
                    ElseIf DR1(i)("filename") <> "" Then
                        ' FileCount grows for every non-start/end file row with a name, whether or
                        ' not thumbnails are shown.
                        FileCount = FileCount + 1
                        If btnShowFilePic.Checked = True Then
                            '畫圖小檔
                            Dim fileLink As String = Application.StartupPath & "\User\" & UserID & "\File\" & DR1(i)("PID") & "\" & DR1(i)("FileName")
                            Dim ext As String = System.IO.Path.GetExtension(fileLink)
                            Dim ft As String = getFileType(ext)
                            Dim fileImage As Image
                            If ft = "pic" Then
                                ' Thumbnails are keyed in IconsBig by full file path. When one is
                                ' missing, the import record supplies flags for AddImages, and the
                                ' image is then read again under the same key.
                                fileImage = IconsBig.Images(fileLink)
                                If fileImage Is Nothing Then
                                    ' Single quotes are doubled so PID and FileName can sit inside
                                    ' SQL string literals.
                                    Dim sql3 As String = "select * from ImportFileRec where PID='" & Replace(DR1(i)("PID").ToString, "'", "''") & "' and FileName='" & Replace(DR1(i)("FileName").ToString, "'", "''") & "'"
                                    Dim rsx As DataTable = UDB_ExecuteSQL(sql3)
                                    Dim GPSxy As Integer = 0
                                    Dim FileTime As Integer = 0
                                    Dim myOwnFile As Integer = 0
                                    Dim GPSLink As Integer = 0
                                    ' With no matching record, all four flags stay 0. GPSxy is 2
                                    ' for a modified GPS, 1 when X and Y are present and both
                                    ' non-zero, else 0. FileTime is 2 for a modified time, 1 when
                                    ' a FileTime exists, else 0.
                                    If rsx.Rows.Count > 0 Then
                                        If rsx.Rows(0)("IfGPSModify") = True Then
                                            GPSxy = 2
                                        ElseIf Not IsDBNull(rsx.Rows(0)("X")) And Not IsDBNull(rsx.Rows(0)("Y")) Then
                                            If rsx.Rows(0)("X") <> 0 And rsx.Rows(0)("Y") <> 0 Then
                                                GPSxy = 1
                                            End If
                                        End If
                                        If rsx.Rows(0)("IfTimeModify") = True Then
                                            FileTime = 2
                                        ElseIf Not IsDBNull(rsx.Rows(0)("FileTime")) Then
                                            FileTime = 1
                                        End If
                                        ' The myOwnFile flag is 1 when the record's myOwnFile is
                                        ' not True.
                                        If Not rsx.Rows(0)("myOwnFile") = True Then
                                            myOwnFile = 1
                                        End If
                                        If rsx.Rows(0)("IfGPSLink") = True Then
                                            GPSLink = 1
                                        End If

                                    End If
                                    AddImages(fileLink, GPSxy, FileTime, myOwnFile, GPSLink)
                                    ' fileList must already hold an item keyed by the same path,
                                    ' because its icon is pointed at the new image.
                                    fileList.Items(fileLink).ImageKey = fileLink
                                    fileImage = IconsBig.Images(fileLink)
                                End If
                            Else
                                If ft = "video" Then
                                    fileImage = My.Resources.video
                                Else
                                    fileImage = My.Resources.gpsFile01
                                End If
                            End If
                            ' Each side is capped at 20 pixels on its own, so 64x48 becomes 20x20
                            ' and 12x30 becomes 12x20. The thumbnail is then centred on the point
                            ' with a gray border.
                            Dim fw As Integer = IIf(fileImage.Width > 20, 20, fileImage.Width)
                            Dim fh As Integer = IIf(fileImage.Height > 20, 20, fileImage.Height)

                            g.DrawImage(fileImage, x - fw \ 2, y - fh \ 2, fw, fh)
                            g.DrawRectangle(Pens.Gray, x - fw \ 2, y - fh \ 2, fw, fh)
                            fileImage.Dispose()
                        Else
                            ' With thumbnails switched off, a black POI marker is centred using
                            ' PIC_Size.
                            Dim pointImage As Image
                            pointImage = My.Resources.POI_Black
                            g.DrawImage(pointImage, x - PIC_Size \ 2, y - PIC_Size \ 2)
                        End If
                    Else
                        ' File-linked rows whose FileName is empty get the passed image centred on
                        ' the point.
                        g.DrawImage(image, x - PIC_Size \ 2, y - PIC_Size \ 2)
                    End If

                Else
                    If blnSE = True Then
                        ' Rows without a file: a start/end row flagged "L" gets red_flag when
                        ' Source is 50 and m_Posit otherwise, centred on the point.
                        If UCase(DR1(i)("flag").ToString) = "L" Then
                            If DR1(i)("Source") = 50 Then
                                image = My.Resources.red_flag
                            Else
                                image = My.Resources.m_Posit
                            End If

                            g.DrawImage(image, x - image.Width \ 2, y - image.Height \ 2)
                        Else
                            ' Img is degrees per pixel (the layer width in degrees over 1024).
                            Dim Img As Double
                            If MapComp = "map" Then
                                Img = pWidth(MapLayer) / 1024
                            Else
                                Img = pGWidth(MapLayer + mapLayerDiff) / 1024
                            End If
                            ' The test is true when start and end are under 5 pixels apart on both
                            ' axes. Example: Img = 0.001 and a gap of 0.003 degrees give 0.0006 <
                            ' 0.001. The marker is then shifted 5 pixels down or up, depending on
                            ' which end is further north, so the two markers do not fully overlap.
                            If Abs(startX - endX) / 5 < Img And Abs(startY - endY) / 5 < Img Then
                                If startY > endY Then
                                    g.DrawImage(image, x - image.Width \ 2, y - image.Height + 5)
                                Else
                                    g.DrawImage(image, x - image.Width \ 2, y - image.Height - 5)
                                End If
                            Else
                                g.DrawImage(image, x - image.Width \ 2, y - image.Height)
                            End If
                        End If
                    Else
                        g.DrawImage(image, x - PIC_Size \ 2, y - PIC_Size \ 2)
                    End If
                End If

                ' The selection rectangle is tested in screen pixels, and EditMode 8, 9 and 10
                ' skip selection.
                If x >= SelectX And x <= SelectX + SelectWidth And y >= SelectY And y <= SelectY + SelectHeight And (EditMode <> 8 And EditMode <> 9 And EditMode <> 10) Then
                    '取出所選的GPS資源  edit file

                    If SelectPICbyTime = True Then
                        '最近時間的所有圖檔
                        If DR1(i)("GPSTime") >= t1 And DR1(i)("GPSTime") <= t2 Then
                            ' With SelectPICbyTime set, only rows whose GPSTime lies within t1..t2
                            ' are framed.
                            g.DrawRectangle(Pens.Red, x - PIC_Size \ 2 - 1, y - PIC_Size \ 2 - 1, PIC_Size + 1, PIC_Size + 1)
                        End If
                    Else
                        g.DrawRectangle(Pens.Red, x - PIC_Size \ 2 - 1, y - PIC_Size \ 2 - 1, PIC_Size + 1, PIC_Size + 1)
                    End If


                    ' A bound of 0 counts as unset. The bounds grow to enclose each selected point
                    ' with a 1-pixel margin, or a 2-pixel vertical margin on non-"map" sources.
                    If x <= SelectMinX Or SelectMinX = 0 Then SelectMinX = x - 1
                    If y <= SelectMinY Or SelectMinY = 0 Then
                        If MapComp = "map" Then
                            SelectMinY = y - 1
                        Else
                            SelectMinY = y - 2
                        End If
                    End If
                    If x >= SelectMaxX Or SelectMaxX = 0 Then SelectMaxX = x + 1
                    If y >= SelectMaxY Or SelectMaxY = 0 Then
                        If MapComp = "map" Then
                            SelectMaxY = y + 1
                        Else
                            SelectMaxY = y + 2
                        End If
                    End If

                    ' The default Date value (midnight) means no selection yet. Otherwise
                    ' LastSelectTime keeps the latest GPSTime among selected points.
                    If LastSelectTime = #12:00:00 AM# Then
                        LastSelectTime = DR1(i)("GPSTime")
                    ElseIf LastSelectTime < DR1(i)("GPSTime") Then
                        LastSelectTime = DR1(i)("GPSTime")
                    End If
                End If
                ' In Move mode, rows whose GPSTime falls within
                ' PICSelectStartTime..PICSelectEndTime are framed as well.
                If MapMode = "Move" And EditMode <> 1 And EditMode <> 7 And EditMode <> 10 And EditMode <> 8 Then
                    '選中時間雷同的圖片
                    If DR1(i)("GPSTime") >= PICSelectStartTime And DR1(i)("GPSTime") <= PICSelectEndTime Then
                        If SelectPICbyTime = True Then
                            If DR1(i)("GPSTime") >= t1 And DR1(i)("GPSTime") <= t2 Then
                                ' This frame starts one pixel above and left of the point instead
                                ' of being centred on it.
                                g.DrawRectangle(Pens.Red, x - 1, y - 1, PIC_Size + 1, PIC_Size + 1)
                            End If
                        Else
                            If EditMode = 7 Then
                                If UCase(DR1(i)("flag").ToString) = "L" Then
                                    g.DrawRectangle(Pens.Red, x - 1, y - 1, PIC_Size + 1, PIC_Size + 1)
                                End If
                            Else
                                g.DrawRectangle(Pens.Red, x - PIC_Size \ 2 - 1, y - PIC_Size \ 2 - 1, PIC_Size + 1, PIC_Size + 1)
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception
                ' The stack trace, message and tag "main_076" go to collectErr, and the loop
                ' continues with the next row.
                Dim spath As String = ex.StackTrace & vbCrLf
                Dim Description As String = ex.Message
                Dim funName As String = "main_076"
                collectErr(spath, Description, funName)
            End Try
        Next
    End Sub
End Class
