' A partial form class that edits a GPS track by dragging marker picture boxes over a map and
' turning those drags into SQL updates. UpdateSelectPIC2 turns the pixel moves of markers pic0,
' pic1 and pic2 into coordinate offsets. It splits the selection at a center time into two
' segments and spreads the points of each segment evenly between its moved endpoints. It then runs
' the resulting script, records a matching undo script, and refreshes the data table and map. The
' menu handlers set EditMode and show or hide the markers and panels for it, and chkEditMode keeps
' the menu check marks in step with EditMode. The select button fills the date pickers from the
' time labels and opens the selection panel.
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

#Region "Vars"

#End Region

#Region "Functions"
    ''' <summary>
    ''' Moves track points in two segments: from ST to CT, then from ET to CT. CT is the shared
    ''' point, so it is reached in both segments and ends at the same place.
    ''' </summary>
    Private Sub UpdateSelectPIC2(ByVal ST As Date, ByVal CT As Date, ByVal ET As Date)
        Dim cmd As String
        Dim MapEditMoveX As Integer
        Dim MapEditMoveY As Integer
        Dim SQL As String
        Dim tmpDT() As DataRow
        Dim TT As Date
        Dim NewStartX As Double
        Dim NewEndX As Double
        Dim NewStartY As Double
        Dim MoveDegreeX As Double
        Dim MoveDegreeY As Double
        Dim NewEndY As Double
        Dim SelectPointArray() As String
        Dim SX() As Double
        Dim SY() As Double
        Dim EX As Double
        Dim EY As Double
        Dim k As Integer
        Dim i As Integer
        Dim kk As Integer
        Dim cStart As Double
        Dim cEnd As Double
        Dim cXStart As Double
        Dim cXEnd As Double
        Dim MoveDegreeToX As Double
        Dim MoveDegreeToY As Double

        ' And binds tighter than Or, so this runs when both end markers moved or when the center
        ' marker moved.
        If IfPICStartMove And IfPICEndMove Or IfPICCenterMove Then
            IsProcessing()
            LastSelectTime = Nothing

            If MapComp = "map" Then
                ' On the plain map, pWidth(MapLayer)/1024 is the per-pixel factor. For example, a
                ' 10 px move with pWidth = 0.1 gives an offset of 10*0.1/1024, about 0.000977.
                cStart = CenterY + ((MapHeight / 2) - SelectMinY - ((PIC_Size / 2) - 1)) * pWidth(MapLayer) / 1024
                cEnd = CenterY + ((MapHeight / 2) - SelectMaxY - ((PIC_Size / 2) + 1)) * pWidth(MapLayer) / 1024
                cXStart = CenterX + (SelectMinX - (MapWidth / 2) + ((PIC_Size / 2) - 1)) * pWidth(MapLayer) / 1024
                cXEnd = CenterX + (SelectMaxX - (MapWidth / 2) + ((PIC_Size / 2) + 1)) * pWidth(MapLayer) / 1024
                MoveDegreeX = (pic0.Left - OldPICSelectStartLeft) * pWidth(MapLayer) / 1024
                ' Screen Y grows downward, so the old top minus the new top gives a positive
                ' offset when a marker is dragged up.
                MoveDegreeY = (OldPICSelectStartTop - pic0.Top) * pWidth(MapLayer) / 1024
                MoveDegreeToX = (pic1.Left - OldPICSelectEndLeft) * pWidth(MapLayer) / 1024
                MoveDegreeToY = (OldPICSelectEndTop - pic1.Top) * pWidth(MapLayer) / 1024
            Else
                ' On the other map type, X still uses a constant factor from pGWidth, offset by
                ' mapLayerDiff. Y offsets are the difference of two PixelToDegree results rather
                ' than one linear factor.
                cStart = PixelToDegree(MapLayer, CenterY, ((MapHeight / 2) - SelectMinY - ((PIC_Size / 2) - 1)), "N")
                cEnd = PixelToDegree(MapLayer, CenterY, ((MapHeight / 2) - SelectMaxY - ((PIC_Size / 2) + 1)), "N")
                cXStart = CenterX + (SelectMinX - (MapWidth / 2) + ((PIC_Size / 2) - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                cXEnd = CenterX + (SelectMaxX - (MapWidth / 2) + ((PIC_Size / 2) + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                MoveDegreeX = (pic0.Left - OldPICSelectStartLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                MoveDegreeY = PixelToDegree(MapLayer, CenterY, OldPICSelectStartTop, "N") - PixelToDegree(MapLayer, CenterY, pic0.Top, "N")
                MoveDegreeToX = (pic1.Left - OldPICSelectEndLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                MoveDegreeToY = PixelToDegree(MapLayer, CenterY, OldPICSelectEndTop, "N") - PixelToDegree(MapLayer, CenterY, pic1.Top, "N")
            End If

            ' Mode 3 only drags the center marker pic2. After the sort, index 0 of the first
            ' segment is its earlier end. If CT is later than ST, the start stays fixed and the
            ' end moves by pic2's offset; otherwise the start moves and the end stays.
            If EditMode = 3 Then
                If (CT > ST) Then
                    If MapComp = "map" Then
                        MoveDegreeX = 0
                        MoveDegreeY = 0
                        MoveDegreeToX = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        MoveDegreeToY = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                    Else
                        MoveDegreeX = 0
                        MoveDegreeY = 0
                        MoveDegreeToX = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        MoveDegreeToY = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                    End If
                Else
                    If MapComp = "map" Then
                        MoveDegreeX = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        MoveDegreeY = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                        MoveDegreeToX = 0
                        MoveDegreeToY = 0
                    Else
                        MoveDegreeX = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        MoveDegreeY = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                        MoveDegreeToX = 0
                        MoveDegreeToY = 0
                    End If
                End If
            End If

            ' Pushes a new undo step. Setting UndoSize to the new index drops any redo history
            ' beyond it, and Preserve keeps the earlier scripts.
            UndoIndex = UndoIndex + 1
            UndoSize = UndoIndex
            ReDim Preserve Undo(UndoIndex)
            ReDim Preserve Redo(UndoIndex)
            btn_undo.Enabled = True
            btn_redo.Enabled = False
            Undo(UndoIndex) = ""
            If CT > ST Then
                ' The bounds are ordered so the range is valid whichever side CT lies on. Rows
                ' come back sorted by GPSTime, so index 0 is the earliest point. The range must
                ' hold at least one row, because index 0 is read directly.
                tmpDT = DT.Select("GPSTime>='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(CT, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            Else
                tmpDT = DT.Select("GPSTime>='" & Format(CT, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            End If

            '第一段軌跡先搬移完整再繪製第二段軌跡，最後一段軌跡只搬移終點
            NewStartX = tmpDT(0).Item("X") + CDbl(MoveDegreeX)
            ' The new endpoints are the original first and last coordinates plus the offsets.
            ' Outside mode 3, these are the pic0 and pic1 offsets computed above.
            NewStartY = tmpDT(0).Item("Y") + CDbl(MoveDegreeY)
            NewEndX = tmpDT(tmpDT.Length - 1).Item("X") + CDbl(MoveDegreeToX)
            NewEndY = tmpDT(tmpDT.Length - 1).Item("Y") + CDbl(MoveDegreeToY)

            '繪製第一段軌跡
            ReDim SX(tmpDT.Length - 1)
            ReDim SY(tmpDT.Length - 1)
            ' cmd collects the redo script and UndoString the undo script. Each segment is wrapped
            ' in its own BEGIN/COMMIT pair.
            cmd = "BEGIN;" & vbNewLine
            UndoString = "BEGIN;" & vbNewLine
            ' This first pass stores each point's original coordinates in the undo script. DT is
            ' not re-queried until the whole script has run, so both segments read pre-edit
            ' values.
            For k = 0 To tmpDT.Length - 1
                SX(k) = CDbl(tmpDT(k).Item("X"))
                SY(k) = CDbl(tmpDT(k).Item("Y"))
                ' Right("00" & UndoIndex, 3) gives a three-digit tag: 7 becomes "007" and 12
                ' becomes "012". The undo statement strips the last four characters ("*007") of
                ' IfModify, but only on rows whose IfModify contains that tag.
                TT = CDate(tmpDT(k).Item("GPSTime"))

                '撰寫Undo字串
                UndoString = UndoString & "Update GPSData set X=" & SX(k) & ",Y=" & SY(k) & ",IfModify=substr(IfModify,1,length(IfModify)-4) " & _
                             "where (IfModify like '%*" & Microsoft.VisualBasic.Right("00" & UndoIndex, 3) & "%') and (GPSTime='" & TT.ToString("s") & "');" & vbNewLine

                '撰寫Undo字串(Temp)
                UndoString = UndoString & "Update ImportFileRec set X=" & SX(k) & ",Y=" & SY(k) & " where FileName='" & tmpDT(k).Item("FileName").ToString().Replace("'", "''") & "' and PID='" & tmpDT(k).Item("PID").ToString().Replace("'", "''") & "' ;"

            Next

            ' The undo block for the first segment is closed before the second segment starts its
            ' own.
            UndoString = UndoString & "COMMIT;" & vbNewLine
            '搬移第一段之後的軌跡
            For k = 0 To tmpDT.Length - 1

                ' A single row lands exactly on the new end point. Otherwise points are spread
                ' evenly by index, not by time. For example, with 5 rows, a start X of 10 and an
                ' end X of 14, k=2 gives 10+4*2/4 = 12.
                If tmpDT.Length = 1 Then
                    SX(k) = NewStartX + (NewEndX - NewStartX)
                    SY(k) = NewStartY + (NewEndY - NewStartY)
                Else
                    SX(k) = NewStartX + (NewEndX - NewStartX) * k / (tmpDT.Length - 1)
                    SY(k) = NewStartY + (NewEndY - NewStartY) * k / (tmpDT.Length - 1)
                End If

                ' The redo statement writes the new position and appends "*" plus the three-digit
                ' tag to IfModify. It matches the row by GPSTime alone.
                TT = CDate(tmpDT(k).Item("GPSTime"))

                '撰寫Redo字串
                cmd = cmd & "Update GPSData set X=" & SX(k) & ",Y=" & SY(k) & ",IfModify=IfModify||'*" & Microsoft.VisualBasic.Right("00" & UndoIndex, 3) & "' " & _
                 "where GPSTime='" & TT.ToString("s") & "';" & vbNewLine

                ' ImportFileRec rows are matched by FileName and PID. Single quotes are doubled so
                ' they stay inside the SQL literals.
                cmd = cmd & "Update ImportFileRec set X=" & SX(k) & ",Y=" & SY(k) & " where FileName='" & tmpDT(k).Item("FileName").ToString().Replace("'", "''") & "' and PID='" & tmpDT(k).Item("PID").ToString().Replace("'", "''") & "' ;"
            Next
            cmd = cmd & "COMMIT;" & vbNewLine


            ' The second segment runs from ET to CT with the same rule. If CT is later, index 0
            ' (ET) stays fixed and the last row (CT) takes pic2's offset. Outside mode 3, the pic0
            ' and pic1 offsets from the top carry over unchanged.
            If EditMode = 3 Then

                If (CT > ET) Then
                    If MapComp = "map" Then
                        MoveDegreeX = 0
                        MoveDegreeY = 0
                        MoveDegreeToX = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        MoveDegreeToY = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                    Else
                        MoveDegreeX = 0
                        MoveDegreeY = 0
                        MoveDegreeToX = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        MoveDegreeToY = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                    End If
                Else
                    If MapComp = "map" Then
                        MoveDegreeX = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        MoveDegreeY = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                        MoveDegreeToX = 0
                        MoveDegreeToY = 0
                    Else
                        MoveDegreeX = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                        MoveDegreeY = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                        MoveDegreeToX = 0
                        MoveDegreeToY = 0
                    End If
                End If
            End If

            If CT > ET Then
                tmpDT = DT.Select("GPSTime>='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(CT, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            Else
                tmpDT = DT.Select("GPSTime>='" & Format(CT, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            End If

            '第一段軌跡先搬移完整再繪製第二段軌跡，最後一段軌跡只搬移終點
            NewStartX = tmpDT(0).Item("X") + CDbl(MoveDegreeX)
            ' The second segment gets its new endpoints the same way, from its own first and last
            ' rows.
            NewStartY = tmpDT(0).Item("Y") + CDbl(MoveDegreeY)
            NewEndX = tmpDT(tmpDT.Length - 1).Item("X") + CDbl(MoveDegreeToX)
            NewEndY = tmpDT(tmpDT.Length - 1).Item("Y") + CDbl(MoveDegreeToY)

            '繪製第二段軌跡
            ReDim SX(tmpDT.Length - 1)
            ReDim SY(tmpDT.Length - 1)
            ' The CT row gets the tag appended once in each segment, for example "*007*007". Each
            ' undo block then strips one tag, so the two undo blocks together restore its
            ' IfModify.
            cmd = cmd & "BEGIN;" & vbNewLine
            UndoString = UndoString & "BEGIN;" & vbNewLine

            ' The second segment records its original coordinates into the undo script, as the
            ' first segment did.
            For kk = 0 To tmpDT.Length - 1
                SX(kk) = CDbl(tmpDT(kk).Item("X"))
                SY(kk) = CDbl(tmpDT(kk).Item("Y"))
                TT = CDate(tmpDT(kk).Item("GPSTime"))

                '撰寫Undo字串
                UndoString = UndoString & "Update GPSData set X=" & SX(kk) & ",Y=" & SY(kk) & ",IfModify=substr(IfModify,1,length(IfModify)-4) " & _
                             "where (IfModify like '%*" & Microsoft.VisualBasic.Right("00" & UndoIndex, 3) & "%') and (GPSTime='" & TT.ToString("s") & "');" & vbNewLine

                '撰寫Undo字串(Temp)
                UndoString = UndoString & "Update ImportFileRec set X=" & SX(kk) & ",Y=" & SY(kk) & " where FileName='" & tmpDT(kk).Item("FileName").ToString().Replace("'", "''") & "' and PID='" & tmpDT(kk).Item("PID").ToString().Replace("'", "''") & "' ;"

            Next
            UndoString = UndoString & "COMMIT;" & vbNewLine
            '搬移第二段之後的軌跡
            For kk = 0 To tmpDT.Length - 1

                If tmpDT.Length = 1 Then
                    SX(kk) = NewStartX + (NewEndX - NewStartX)
                    SY(kk) = NewStartY + (NewEndY - NewStartY)
                Else
                    SX(kk) = NewStartX + (NewEndX - NewStartX) * kk / (tmpDT.Length - 1)
                    SY(kk) = NewStartY + (NewEndY - NewStartY) * kk / (tmpDT.Length - 1)
                End If

                TT = CDate(tmpDT(kk).Item("GPSTime"))

                '撰寫Redo字串
                cmd = cmd & "Update GPSData set X=" & SX(kk) & ",Y=" & SY(kk) & ",IfModify=IfModify||'*" & Microsoft.VisualBasic.Right("00" & UndoIndex, 3) & "' " & _
                 "where GPSTime='" & TT.ToString("s") & "';" & vbNewLine

                cmd = cmd & "Update ImportFileRec set X=" & SX(kk) & ",Y=" & SY(kk) & " where FileName='" & tmpDT(kk).Item("FileName").ToString().Replace("'", "''") & "' and PID='" & tmpDT(kk).Item("PID").ToString().Replace("'", "''") & "' ;"

            Next
            cmd = cmd & "COMMIT;" & vbNewLine


            ' After the sort, the last row of the second range holds its latest time.
            If tmpDT.Length > 0 Then
                LastSelectTime = tmpDT(tmpDT.Length - 1).Item("GPSTime")
            End If

            ' Both segments run as one script. DT is then reloaded in time order, so later edits
            ' see the moved coordinates.
            UDB_ExecuteSQL(cmd)
            DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
            Redo(UndoIndex) = cmd
            Undo(UndoIndex) = UndoString

            Application.DoEvents()

            'Update History Status.
            SQL = "update GPSHistory set Status=1 where " & GPSHistoryQueryString

            ' GPSHistory rows chosen by GPSHistoryQueryString are marked with Status 1 after each
            ' move.
            UDB_ExecuteSQL(SQL)

            IfEdit = True
            Call DT_Show_Update()
            Call WebToPicturebox()
            EndProcessing()
            Call ResetMap()
            frm_main.resetDTFile()

            Application.DoEvents()
            ' The current marker positions become the new baseline, so the next drag is measured
            ' from here and not from the earlier origin.
            OldPICSelectStartLeft = pic0.Left
            OldPICSelectStartTop = pic0.Top
            OldPICSelectEndLeft = pic1.Left
            OldPICSelectEndTop = pic1.Top
            OldPICSelectCenterLeft = pic2.Left
            OldPICSelectCenterTop = pic2.Top
        End If
    End Sub


    ''' <summary>
    ''' Clears every mode check mark and then checks the one matching EditMode. Values outside 1 to
    ''' 7 leave every item unchecked.
    ''' </summary>
    Private Sub chkEditMode()
        編輯模式1ToolStripMenuItem.Checked = False
        編輯模式2ToolStripMenuItem.Checked = False
        編輯模式3ToolStripMenuItem.Checked = False
        加點模式1ToolStripMenuItem.Checked = False
        加點模式2ToolStripMenuItem.Checked = False
        刪點模式ToolStripMenuItem.Checked = False
        編輯標識點ToolStripMenuItem.Checked = False

        Select Case EditMode
            Case 1
                編輯模式1ToolStripMenuItem.Checked = True
            Case 2
                編輯模式2ToolStripMenuItem.Checked = True
            Case 3
                編輯模式3ToolStripMenuItem.Checked = True
            Case 4
                加點模式1ToolStripMenuItem.Checked = True
            Case 5
                加點模式2ToolStripMenuItem.Checked = True
            Case 6
                刪點模式ToolStripMenuItem.Checked = True
            Case 7
                編輯標識點ToolStripMenuItem.Checked = True
        End Select
    End Sub
#End Region

#Region "EditModeAndEditPic"
    ''' <summary>
    ''' Mode 1 hides the start and end markers, because points are moved as a selected group.
    ''' </summary>
    Private Sub 編輯模式1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 編輯模式1ToolStripMenuItem.Click
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        EditMode = 1
        btnEditMode.ToolTipText = "框選軌跡點後，移動選取的軌跡點。"
        Call chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        btnEditMode.Text = "編輯模式1"
    End Sub

    ''' <summary>
    ''' Mode 2 uses the start and end markers, so it leaves their visibility unchanged.
    ''' </summary>
    Private Sub 編輯模式2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 編輯模式2ToolStripMenuItem.Click
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        EditMode = 2
        btnEditMode.ToolTipText = "框選軌跡點後，移動起點及終點，兩點間的點會成為一條直線。"
        Call chkEditMode()
        btnEditMode.Text = "編輯模式2"
    End Sub

    ''' <summary>
    ''' Mode 3 hides the start and end markers and keeps pic2, the only marker UpdateSelectPIC2
    ''' reads in this mode.
    ''' </summary>
    Private Sub 編輯模式3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 編輯模式3ToolStripMenuItem.Click
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        EditMode = 3
        btnEditMode.ToolTipText = "框選軌跡點後，移動任一點，會成為一條折線。"
        Call chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        btnEditMode.Text = "編輯模式3"
    End Sub

    ''' <summary>
    ''' Mode 4 is the only mode that shows the add-by-time panel, placed at the top of its
    ''' container.
    ''' </summary>
    Private Sub 加點模式1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 加點模式1ToolStripMenuItem.Click
        PanelDelPic.Visible = False
        EditMode = 4
        btnEditMode.ToolTipText = "設定要加入的軌跡點時間後，在地圖上點一下，自動加入軌跡點。"
        Call chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        btnEditMode.Text = "加點模式1"
        PanelAddPicByTime.Top = 0
        PanelAddPicByTime.Visible = True
    End Sub

    ''' <summary>
    ''' Mode 5 hides all three markers and both side panels.
    ''' </summary>
    Private Sub 加點模式2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 加點模式2ToolStripMenuItem.Click
        PanelAddPicByTime.Visible = False
        PanelDelPic.Visible = False
        EditMode = 5
        btnEditMode.ToolTipText = "框選兩點連續的軌跡點後，設定要加入的軌跡點數量，自動加入軌跡點。"
        Call chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        btnEditMode.Text = "加點模式2"
    End Sub

    ''' <summary>
    ''' Mode 6 hides the add-by-time panel but leaves PanelDelPic as it is.
    ''' </summary>
    Private Sub 刪點模式ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 刪點模式ToolStripMenuItem.Click
        PanelAddPicByTime.Visible = False
        EditMode = 6
        btnEditMode.ToolTipText = "框選軌跡點後，刪除選取的軌跡點。"
        Call chkEditMode()
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        btnEditMode.Text = "刪點模式 "
    End Sub

    ''' <summary>
    ''' Both start pickers take the start label and both end pickers the end label. A parse failure
    ''' skips the rest of the Try block, so pickers already set keep their new values.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            DTPS1.Value = CDate(lblStartTime.Text)
            DTPS2.Value = CDate(lblStartTime.Text)
            DTPE1.Value = CDate(lblEndTime.Text)
            DTPE2.Value = CDate(lblEndTime.Text)
        Catch ex As Exception
        End Try

        ' The button stays disabled while the selection panel is open.
        PanelSelectPIC.Visible = True
        btnSelect.Enabled = False
    End Sub
#End Region
End Class
