' Lets the user drag the track's marker picture boxes on the map and rewrites the GPS points
' between the dragged markers' times. The mouse handlers move a marker with the cursor and set the
' move flags. They then call UpdateSelectPIC, or UpdateSelectPIC2 when the center marker lies
' between two other anchor times. UpdateSelectPIC turns the markers' pixel displacements into map
' offsets and spreads them linearly over the rows of DT in that time range. It runs one SQL batch
' against GPSData and ImportFileRec and keeps the matching undo and redo batches at a new
' UndoIndex. The OldPICSelect* positions are the baseline for the next drag and are reset after
' every update, including one that matches no rows.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shifts the first selected row by (dx, dy) and the last by (exitX, exitY), then places every
    ''' row in between on a straight line between those two shifted points. ST and ET may come in
    ''' either order; the rows are always taken between the earlier and the later time.
    ''' </summary>
    Private Sub UpdateSelectPIC(ByVal ST As DateTime, ByVal ET As DateTime)
        Dim UPDateStr As String
        Dim sDr() As DataRow
        Dim RecTime As DateTime


        Dim tStartX As Double
        Dim tEndX As Double
        Dim tStartY As Double
        Dim tEndY As Double


        Dim dx As Double
        Dim dy As Double
        Dim exitX As Double
        Dim exitY As Double


        Dim TX() As Double
        Dim tx1 As Double
        Dim tx2 As Double
        Dim TY() As Double
        Dim ty1 As Double
        Dim ty2 As Double
        Dim I As Integer
        Dim J As Integer
        Dim UndoStr() As String

        ' Does nothing unless both end markers have moved or the center marker has; the caller
        ' sets these flags before calling.
        If (IfPICStartMove And IfPICEndMove) Or IfPICCenterMove Then
            IsProcessing()

            LastSelectTime = Nothing


            ' Pixel offsets become map units by scaling with the layer width over 1024. Screen Y
            ' grows downward, so the old top minus the new top gives a northward shift.
            If MapComp = "map" Then

                tStartY = CenterY + ((MapHeight / 2) - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                tEndY = CenterY + ((MapHeight / 2) - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                tStartX = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                tEndX = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024


                dx = (pic0.Left - OldPICSelectStartLeft) * pWidth(MapLayer) / 1024
                dy = (OldPICSelectStartTop - pic0.Top) * pWidth(MapLayer) / 1024

                exitX = (pic1.Left - OldPICSelectEndLeft) * pWidth(MapLayer) / 1024
                exitY = (OldPICSelectEndTop - pic1.Top) * pWidth(MapLayer) / 1024

            Else
                tStartY = PixelToDegree(MapLayer, CenterY, (MapHeight / 2) - SelectMinY - (PIC_Size / 2 - 1), "N")
                tEndY = PixelToDegree(MapLayer, CenterY, (MapHeight / 2) - SelectMaxY - (PIC_Size / 2 + 1), "N")
                tStartX = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                tEndX = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                dx = (pic0.Left - OldPICSelectStartLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                dy = PixelToDegree(MapLayer, CenterY, OldPICSelectStartTop, "N") - PixelToDegree(MapLayer, CenterY, pic0.Top, "N")
                exitX = (pic1.Left - OldPICSelectEndLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                exitY = PixelToDegree(MapLayer, CenterY, OldPICSelectEndTop, "N") - PixelToDegree(MapLayer, CenterY, pic1.Top, "N")

            End If

            ' In edit mode 3 only the center marker pic2 moves the track. When ET > ST the center
            ' time is the later bound and its offset goes on the last row; otherwise it is the
            ' earlier bound and goes on the first row. The other end stays fixed.
            If EditMode = 3 Then
                If ET > ST Then
                    If MapComp = "map" Then
                        dx = 0
                        dy = 0


                        exitX = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        exitY = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024


                    Else
                        dx = 0
                        dy = 0


                        exitX = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        exitY = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")

                    End If
                Else
                    If MapComp = "map" Then

                        dx = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        dy = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                        exitX = 0
                        exitY = 0


                    Else

                        dx = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        dy = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                        exitX = 0
                        exitY = 0


                    End If
                End If
            End If
            ' Rows are sorted by GPSTime, so sDr(0) is the earlier bound and the last element is
            ' the later bound.
            If ET > ST Then
                sDr = DT.Select("GPSTime>='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            Else
                sDr = DT.Select("GPSTime>='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            End If
            ' With no GPS rows in range nothing is written, but the marker baselines still move so
            ' the next drag is measured from here.
            If sDr.Length = 0 Then
                EndProcessing()
                OldPICSelectStartLeft = pic0.Left
                OldPICSelectStartTop = pic0.Top
                OldPICSelectEndLeft = pic1.Left
                OldPICSelectEndTop = pic1.Top
                OldPICSelectCenterLeft = pic2.Left
                OldPICSelectCenterTop = pic2.Top
                Exit Sub
            End If
            ' Opens a new undo slot and sets UndoSize to it, so any redo steps past this index are
            ' dropped. ReDim Preserve can shrink both arrays to this size.
            UndoIndex += 1
            UndoSize = UndoIndex
            ReDim Preserve Undo(UndoIndex)
            ReDim Preserve Redo(UndoIndex)
            btn_undo.Enabled = True
            btn_redo.Enabled = False
            Undo(UndoIndex) = ""
            ' Endpoints are taken from the rows' stored coordinates plus the marker offsets, not
            ' from the marker positions themselves.
            tx1 = sDr(0)("X") + dx
            ty1 = sDr(0)("Y") + dy
            tx2 = sDr(sDr.Length - 1)("X") + exitX
            ty2 = sDr(sDr.Length - 1)("Y") + exitY
            ReDim TX(sDr.Length - 1)
            ReDim TY(sDr.Length - 1)
            UPDateStr = "BEGIN;" + vbCrLf
            UndoString = "BEGIN;" + vbCrLf
            For I = 0 To sDr.Length - 1
                TX(I) = sDr(I)("X")
                TY(I) = sDr(I)("Y")
                RecTime = sDr(I)("GPSTime")
                ' The undo batch restores each row's original X and Y. It strips the last four
                ' characters of IfModify only on rows still tagged with this step's "*NNN" marker.
                UndoString += "Update GPSData set X=" & TX(I) & ",Y=" & _
                                              TY(I) & _
                                              ",IfModify=substr(IfModify,1,length(IfModify)-4) where (IfModify like '%*" + Microsoft.VisualBasic.Right("00" & UndoIndex, 3) + "%') and (GPSTime='" & (RecTime.ToString("s")) & "');" & vbCrLf


                UndoString += "Update ImportFileRec set X=" & TX(I) & ",Y=" & _
                                              TY(I) & _
                                              " where FileName='" & Replace(sDr(I)("FileName").ToString(), "'", "''") & "' and PID='" & Replace(sDr(I)("PID").ToString(), "'", "''") & "' ;"

            Next
            UndoString += "COMMIT;" + vbCrLf
            ' Linear interpolation by row index, not by time. Example: with 3 rows, tx1 = 0 and
            ' tx2 = 10, the rows get X = 0, 5 and 10.
            For J = 0 To sDr.Length - 1

                ' A single row cannot be divided by Length - 1 = 0, so it simply takes the end
                ' point (tx2, ty2).
                If sDr.Length = 1 Then
                    TX(J) = tx1 + (tx2 - tx1)
                    TY(J) = ty1 + (ty2 - ty1)
                Else
                    TX(J) = tx1 + (tx2 - tx1) * J / (sDr.Length - 1)
                    TY(J) = ty1 + (ty2 - ty1) * J / (sDr.Length - 1)
                End If
                RecTime = sDr(J)("GPSTime")
                ' Appends "*" and the undo index padded to three digits to IfModify, so index 5
                ' gives "*005". These are the four characters the undo batch removes.
                UPDateStr += "Update GPSData set X=" & TX(J) & ",Y=" & _
                                              TY(J) & _
                                              ",IfModify=IfModify||'*" + Microsoft.VisualBasic.Right("00" & UndoIndex, 3) + "' where GPSTime='" & (RecTime.ToString("s")) & "';" & vbCrLf


                UPDateStr += "Update ImportFileRec set X=" & TX(J) & ",Y=" & _
                                              TY(J) & _
                                              " where FileName='" & Replace(sDr(J)("FileName").ToString(), "'", "''") & "' and PID='" & Replace(sDr(J)("PID").ToString(), "'", "''") & "' ;"

            Next
            UPDateStr += "COMMIT;" + vbCrLf

            ' Remembers the latest GPSTime in the edited range for later use in the form.
            If sDr.Length > 0 Then
                LastSelectTime = sDr(sDr.Length - 1)("GPSTime")


            Else
            End If
            ' Writes the change first, then reloads DT so that later selections see the new
            ' coordinates.
            UDB_ExecuteSQL(UPDateStr)
            DT = UDB_ExecuteSQL(GPSQueryStr + " order by GPSTime")

            ' The redo entry replays exactly the batch just executed.
            Redo(UndoIndex) = UPDateStr
            Undo(UndoIndex) = UndoString
            Application.DoEvents()


            Dim sStr As String

            ' Marks the GPSHistory rows matched by GPSHistoryQueryString as edited (Status = 1).
            sStr = "update GPSHistory set Status=1 where " + GPSHistoryQueryString

            UDB_ExecuteSQL(sStr)
            IfEdit = True
            DT_Show_Update()
            WebToPicturebox()
            EndProcessing()
            ResetMap()
            frm_main.resetDTFile()
            Application.DoEvents()
            ' The current marker positions become the baseline for measuring the next drag.
            OldPICSelectStartLeft = pic0.Left
            OldPICSelectStartTop = pic0.Top
            OldPICSelectEndLeft = pic1.Left
            OldPICSelectEndTop = pic1.Top
            OldPICSelectCenterLeft = pic2.Left
            OldPICSelectCenterTop = pic2.Top
        End If

    End Sub
    ''' <summary>
    ''' Handles the end marker. Only IfPICEndMove is set here, so UpdateSelectPIC acts only if the
    ''' start flag is already set or the center marker has moved.
    ''' </summary>
    Private Sub TPIC1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseUp, TPIC1.MouseUp
        p_MouseIsDown = False '鼠標左鍵鬆開時 

        IfPICEndMove = True
        UpdateSelectPIC(PICSelectStartTime, PICSelectEndTime)


        Dim pts() As Drawing.PointF

        Dim g As Drawing.Graphics = PictureBox1.CreateGraphics()
        Dim p As New Drawing.Pen(Drawing.Color.Red, 3)
        Dim p0 As New Drawing.PointF(pic0.Left + 8, pic0.Top + 8)
        Dim p1 As New Drawing.PointF(pic2.Left + 8, pic2.Top + 8)
        Dim p2 As New Drawing.PointF(pic1.Left + 8, pic1.Top + 8)

        Dim drawpts() As Drawing.PointF = {p0, p1, p2}
        pts = drawpts
        p.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Records where inside the marker the press happened, so a drag can follow the cursor. It also
    ''' clears the center-moved flag and the selection rectangle.
    ''' </summary>
    Private Sub TPIC2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseDown, TPIC2.MouseDown

        p_MouseIsDown = True
        oldex = e.X
        oldey = e.Y
        PICSelect = 2
        pic2.BringToFront()

        IfPICCenterMove = False
        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0
        SelectWidth = 0
        SelectHeight = 0

    End Sub
    Private Sub TPIC2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPIC2.MouseHover
        showFileInfo()


    End Sub
    Private Sub TPIC2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseMove, TPIC2.MouseMove
        If MapMode = "Move" Then

            Me.Cursor = Cursors.Hand

        End If
        ' Moves the sender itself by the cursor's travel from the press point; e.X and e.Y are
        ' relative to the control, so the marker stays under the cursor.
        If (p_MouseIsDown) And (e.Button = System.Windows.Forms.MouseButtons.Left) And (MapMode = "Move") And (PICSelect = 2) Then '鼠標左鍵按下時 
            sender.Top = sender.Top + e.Y - oldey
            sender.Left = sender.Left + e.X - oldex
            Application.DoEvents()

        End If

    End Sub
    ''' <summary>
    ''' Keeps PICTimeArray as a sorted set of anchor times and edits only the segment or segments
    ''' next to the center time.
    ''' </summary>
    Private Sub TPIC2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseUp, TPIC2.MouseUp
        p_MouseIsDown = False '鼠標左鍵鬆開時 
        IfPICCenterMove = True

        ' On first use the anchors are seeded with the start and end times, so the array always
        ' holds at least two entries.
        If PICTimeArray Is Nothing Then
            ReDim PICTimeArray(1)
            PICTimeArray(0) = PICSelectStartTime
            PICTimeArray(1) = PICSelectEndTime
        End If
        ' The center time is added only if it is not already an anchor, so repeated drags of the
        ' same point add no duplicates.
        If Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) < 0 Then
            ReDim Preserve PICTimeArray(PICTimeArray.Length)
            PICTimeArray(PICTimeArray.Length - 1) = PICSelectCenterTime
        End If
        Array.Sort(PICTimeArray)
        ' When the center is the earliest anchor, the segment runs from it to the next one. The
        ' center is passed as ET, so UpdateSelectPIC applies its offset to the first row.
        If Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) = 0 Then
            Dim LastTime As DateTime
            Dim NextTime As DateTime
            LastTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime))
            NextTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) + 1)
            UpdateSelectPIC(NextTime, LastTime)
        ElseIf Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) = PICTimeArray.Length - 1 Then
            Dim LastTime As DateTime
            Dim NextTime As DateTime
            LastTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) - 1)
            NextTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime))
            UpdateSelectPIC(LastTime, NextTime)
        Else
            Dim LastTime As DateTime
            Dim NextTime As DateTime
            LastTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) - 1)
            NextTime = PICTimeArray(Array.LastIndexOf(PICTimeArray, PICSelectCenterTime) + 1)
            UpdateSelectPIC2(LastTime, PICSelectCenterTime, NextTime)
        End If

    End Sub
End Class
