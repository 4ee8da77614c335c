' Draws the edit overlays for a GPS track on the map. UpdateEditMode5 boxes and labels the fixes
' whose times equal PicEditStartTime and PicEditEndTime. UpdateEditMode2 places start and end
' marker images on the first and last fixes inside the selected time range. Both read fixes from
' DT and turn X/Y into screen pixels around CenterX/CenterY at MapLayer. When MapComp is "map"
' they use a linear pWidth scale. Otherwise they use pGWidth for X and DegreeToPixel for Y. The
' add-picture panel buttons either apply the current edit range through UpdateAddPIC or just close
' the panel.
Imports System.Data
Imports System.Data.SQLite
Imports TMSCEMapModule
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    Private Sub UpdateEditMode5()
        Dim R() As DataRow
        Dim StartX, StartY As Double
        Dim EndX, EndY As Double
        Dim FirstX, FirstY As Double
        Dim X, Y As Integer
        Dim LastY As Integer
        Dim LastPos As Integer

        ' The visible X range comes from the selection rectangle widened by about one pixel on
        ' each side. StartX/EndX bound it for the 360-degree wrap below.
        If MapComp = "map" Then
            StartY = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
            EndY = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
            StartX = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
            EndX = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
            FirstX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
            FirstY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
        Else
            StartY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
            EndY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
            StartX = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
            EndX = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
        End If

        ' Matches rows whose GPSTime equals either edit time in sortable "s" form, ordered by
        ' time, so usually zero to two rows. With none, the loop is skipped but the image is still
        ' reassigned.
        R = DT.Select("GPSTime='" & PicEditStartTime.ToString("s") & "' or GPSTime='" & PicEditEndTime.ToString("s") & "'", "GPSTime")
        ' Starts far above any real label, so the first label is never shifted by the spacing rule
        ' below.
        LastY = -100
        For LastPos = 0 To R.Length - 1
            ' A failure on any one row skips only that row's box and label. The remaining rows
            ' still draw.
            Try
                ' The 360 shift is written back into the DataTable row. For example, with StartX
                ' 170 and EndX 200, X -170 is not above EndX but is below StartX, so it becomes
                ' 190.
                If R(LastPos).Item("X") > EndX Then
                    R(LastPos).Item("X") = R(LastPos).Item("X") - 360
                End If
                If R(LastPos).Item("X") < StartX Then
                    R(LastPos).Item("X") = R(LastPos).Item("X") + 360
                End If

                If MapComp = "map" Then
                    ' Integer assignment rounds the pixel. For example, MapWidth 800, PIC_Size 16,
                    ' an offset of 0.5 and pWidth 1 give 400 - 8 + 512 = 904.
                    X = MapWidth / 2 - (PIC_Size / 2) + (R(LastPos).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                    Y = MapHeight / 2 - (PIC_Size / 2) - (R(LastPos).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                Else
                    X = MapWidth / 2 - (PIC_Size / 2) + (R(LastPos).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                    ' DegreeToPixel is given a non-negative offset plus "N" or "S". North moves up
                    ' the screen, so it is subtracted, and south is added.
                    If (R(LastPos).Item("Y") - CenterY) >= 0 Then
                        Y = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, R(LastPos).Item("Y") - CenterY, "N")
                    Else
                        Y = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - R(LastPos).Item("Y"), "S")
                    End If
                End If

                ' Draws onto bmp itself. The blue frame is PIC_Size + 2 square, one pixel outside
                ' the marker box.
                Using g As Graphics = Graphics.FromImage(bmp)
                Using p As New Pen(Color.Blue, 2)
                    g.DrawRectangle(p, X - 1, Y - 1, PIC_Size + 1, PIC_Size + 1)
                End Using

                Dim DateString As String
                ' Type 0 uses the single dblLocalTimeZone offset for every fix. Any other type
                ' uses each row's own TimeZone column.
                If intTimeZoneType = 0 Then
                    Dim DD As Date = R(LastPos).Item("GPSTime")
                    DateString = Format(DD.AddHours(dblLocalTimeZone), "yyyy/MM/dd HH:mm:ss")
                Else
                    Dim DD As Date = R(LastPos).Item("GPSTime")
                    DateString = Format(DD.AddHours(R(LastPos).Item("TimeZone")), "yyyy/MM/dd HH:mm:ss")
                End If

                ' Keeps labels at least 10 px apart vertically. With LastY 100, Y 105 becomes 115
                ' and Y 95 becomes 85. An equal Y moves down to 110.
                If Math.Abs(Y - LastY) < 10 Then
                    If Y < LastY Then
                        Y = Y - 10
                    Else
                        Y = Y + 10
                    End If
                End If
                ' The white backing is sized at about 6 px per character and 15 px high, placed 15
                ' px right of the box.
                g.FillRectangle(Brushes.White, X + 15, Y, DateString.Length * 6, 15)
                g.DrawString(DateString, Me.Font, Brushes.Black, X + 15, Y + 1)

                LastY = Y
                End Using
            Catch ex As Exception

            End Try
        Next
        ' Reassigns the bitmap and forces both picture boxes to repaint at once.
        PictureBox1.Image = bmp
        PictureBox1.Update()
        TransparentPictureBox1.Update()
    End Sub

    Private Sub UpdateEditMode2()
        Dim R() As DataRow
        Dim X1, X2, Y1, Y2 As Integer
        If EditMode = 2 Then
            ' Bounds are inclusive and the rows are sorted by time, so R(0) is the earliest fix
            ' and the last element is the latest. Fewer than two matches leaves the markers
            ' untouched.
            R = DT.Select("GPSTime >= '" & PICSelectStartTime & "' and GPSTime <= '" & PICSelectEndTime & "'", "GPSTime")
            If R.Length > 1 Then
                If MapComp = "map" Then
                    X1 = MapWidth / 2 - (PIC_Size / 2) + (R(0).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                    Y1 = MapHeight / 2 - (PIC_Size / 2) - (R(0).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                    X2 = MapWidth / 2 - (PIC_Size / 2) + (R(R.Length - 1).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                    Y2 = MapHeight / 2 - (PIC_Size / 2) - (R(R.Length - 1).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                Else
                    X1 = MapWidth / 2 - (PIC_Size / 2) + (R(0).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                    If (R(0).Item("Y") - CenterY) >= 0 Then
                        Y1 = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, R(0).Item("Y") - CenterY, "N")
                    Else
                        Y1 = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - R(0).Item("Y"), "S")
                    End If

                    X2 = MapWidth / 2 - (PIC_Size / 2) + (R(R.Length - 1).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                    If (R(R.Length - 1).Item("Y") - CenterY) >= 0 Then
                        Y2 = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer, CenterY, R(R.Length - 1).Item("Y") - CenterY, "N")
                    Else
                        Y2 = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer, CenterY, CenterY - R(R.Length - 1).Item("Y"), "S")
                    End If

                End If

                ' Snaps the selection times to the stored times of the first and last fixes found.
                PICSelectStartTime = R(0).Item("GPSTime")
                PICSelectEndTime = R(R.Length - 1).Item("GPSTime")

                If EditMode = 2 Then
                    ' Each marker is 15 by 15 and offset one pixel up-left from the fix's computed
                    ' pixel.
                    pic0.Image = My.Resources.POI_Start
                    pic0.Width = 15
                    pic0.Height = 15
                    pic0.Left = X1 - 1
                    pic0.Top = Y1 - 1
                    pic0.Visible = True
                    pic0.BringToFront()

                    pic1.Image = My.Resources.POI_End
                    pic1.Width = 15
                    pic1.Height = 15
                    pic1.Left = X2 - 1
                    pic1.Top = Y2 - 1
                    pic1.Visible = True
                    pic1.BringToFront()

                    ' Records the marker positions just placed in the Old... fields.
                    OldPICSelectStartLeft = pic0.Left
                    OldPICSelectStartTop = pic0.Top
                    OldPICSelectEndLeft = pic1.Left
                    OldPICSelectEndTop = pic1.Top

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the panel, then applies the current edit start and end times through UpdateAddPIC.
    ''' </summary>
    Private Sub btnAddPicOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPicOK.Click
        PanelAddPic.Visible = False
        UpdateAddPIC(PicEditStartTime, PicEditEndTime)
    End Sub

    ''' <summary>
    ''' Only hides the panel; nothing is applied.
    ''' </summary>
    Private Sub btnAddPicCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPicCancel.Click
        PanelAddPic.Visible = False
    End Sub

End Class
