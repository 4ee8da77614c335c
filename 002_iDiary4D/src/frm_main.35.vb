' Lets the user drag selection handles (pic0, pic1, pic2 and their TPIC twins) over the map and
' then reshapes the GPS track between them. MouseDown handlers record the grab point, the active
' handle and its baseline position, and clear the selection rectangle. MouseMove handlers move the
' grabbed control with the cursor, and MouseUp handlers set a moved flag and call UpdateSelectPIC.
' UpdateSelectPIC2 turns each handle's shift since its baseline into map offsets, spreads them
' over the track rows in ST..CT and CT..ET, runs the edit as SQL with a matching undo script,
' reloads dtTrack and resets the baselines. The DIY and flag-mark helpers pass selected rows to
' other forms through fields of this form.
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal, e.g. O'Neil
    ''' becomes O''Neil; Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function EscapeSqlText(ByVal Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Moves the track points from ST through CT to ET by the distance the handles were dragged.
    ''' The first and last row of each range get the handle offsets, and the rows between are placed
    ''' evenly on the straight line between them. One transaction pair is built per range, with an
    ''' undo script for each.
    ''' </summary>
    Private Sub UpdateSelectPIC2(ByVal ST As Date, ByVal CT As Date, ByVal ET As Date)
        ' And binds tighter than Or, so this runs when both end handles have moved, or when the
        ' centre handle has moved.
        If IfPICStartMove And IfPICEndMove Or IfPICCenterMove Then
            IsProcessing()
            LastSelectTime = Nothing
            Dim PICSLeft As Double
            Dim PICSTop As Double
            Dim PICELeft As Double
            Dim PICETop As Double
            Dim SLon As Double
            Dim SLat As Double
            Dim ELon As Double
            Dim ELat As Double
            If MapComp = "map" Then
                SLat = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                ELat = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
                SLon = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                ELon = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                ' In "map" mode a pixel shift scales linearly, pWidth(MapLayer) units per 1024
                ' pixels: with pWidth 2048, a 10-pixel drag right gives PICSLeft = 20. The top
                ' difference is taken old minus new because screen Y grows downward while Y grows
                ' upward.
                PICSLeft = (pic0.Left - OldPICSelectStartLeft) * pWidth(MapLayer) / 1024
                PICSTop = (OldPICSelectStartTop - pic0.Top) * pWidth(MapLayer) / 1024
                PICELeft = (pic1.Left - OldPICSelectEndLeft) * pWidth(MapLayer) / 1024
                PICETop = (OldPICSelectEndTop - pic1.Top) * pWidth(MapLayer) / 1024
            Else
                SLat = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
                ELat = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                SLon = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                ELon = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024

                ' Here X still scales linearly (by pGWidth at the shifted layer), but the Y offset
                ' is the difference of two PixelToDegree results rather than a fixed scale.
                PICSLeft = ((pic0.Left - OldPICSelectStartLeft) * pGWidth(MapLayer + mapLayerDiff)) / 1024
                PICSTop = PixelToDegree(MapLayer, CenterY, OldPICSelectStartTop, "N") - PixelToDegree(MapLayer, CenterY, pic0.Top, "N")
                PICELeft = ((pic1.Left - OldPICSelectEndLeft) * pGWidth(MapLayer + mapLayerDiff)) / 1024
                PICETop = PixelToDegree(MapLayer, CenterY, OldPICSelectEndTop, "N") - PixelToDegree(MapLayer, CenterY, pic1.Top, "N")
            End If
            ' EditMode 3 replaces the end-handle offsets with the centre handle's shift and
            ' applies it only to the row at CT, so ST stays put.
            If EditMode = 3 Then
                ' When CT is later than ST the range is sorted ST..CT and CT is its last row, so
                ' the shift goes to the end. Otherwise CT is the first row and the shift goes to
                ' the start.
                If CT > ST Then
                    If MapComp = "map" Then
                        PICSLeft = 0
                        PICSTop = 0
                        PICELeft = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        PICETop = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                    Else
                        PICSLeft = 0
                        PICSTop = 0
                        PICELeft = ((pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff)) / 1024
                        PICETop = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                    End If
                Else
                    If MapComp = "map" Then
                        PICSLeft = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        PICSTop = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                        PICELeft = 0
                        PICETop = 0
                    Else
                        PICSLeft = ((pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff)) / 1024
                        PICSTop = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                        PICELeft = 0
                        PICETop = 0
                    End If
                End If
            End If
            ' Starts a new undo step. Setting UndoSize to the new index drops any redo steps
            ' beyond it, and ReDim Preserve grows both arrays while keeping earlier scripts.
            UndoIndex = UndoIndex + 1
            UndoSize = UndoIndex
            ReDim Preserve Undo(UndoIndex)
            ReDim Preserve Redo(UndoIndex)
            btn_undo.Enabled = True
            btn_redo.Enabled = False
            ' Blanked before Editing() and filled only after the SQL has run.
            Undo(UndoIndex) = ""
            Editing()
            Dim FeatStartTemp1 As Double
            Dim FeatStartTemp2 As Double
            Dim FeatEndTemp1 As Double
            Dim FeatEndTemp2 As Double
            Dim SDR() As DataRow
            ' Rows are selected in time order whichever way round the times are, so SDR(0) is
            ' always the earlier end.
            If CT > ST Then
                SDR = dtTrack.Select("GPSTime>='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(CT, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            Else
                SDR = dtTrack.Select("GPSTime>='" & Format(CT, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            End If
            ' At least one row must lie in the range, or SDR(0) raises an index error.
            FeatStartTemp1 = SDR(0)("X") + PICSLeft
            FeatStartTemp2 = SDR(0)("Y") + PICSTop
            FeatEndTemp1 = SDR(SDR.Length - 1)("X") + PICELeft
            FeatEndTemp2 = SDR(SDR.Length - 1)("Y") + PICETop

            Dim ASB(SDR.Length - 1) As Double
            Dim BSB(SDR.Length - 1) As Double
            Dim HisTime As Date
            Dim sq As String
            Dim sqUndo As String
            sq = "BEGIN;" & vbCrLf
            UndoString = "BEGIN;" & vbCrLf

            ' Undo values are read from dtTrack before any SQL runs, so they hold the pre-edit
            ' coordinates.
            For i = 0 To SDR.Length - 1
                ASB(i) = SDR(i)("X")
                BSB(i) = SDR(i)("Y")

                HisTime = SDR(i)("GPSTime")
                ' The table name takes the year from the sortable "s" format: 2015-03-04T10:20:30
                ' gives GPSData2015.
                sqUndo = HisTime.ToString("s").Substring(0, 4)
                ' The undo removes the last four characters of IfModify, which is the "*NNN" tag
                ' the forward update appends. The LIKE test limits this to rows carrying this
                ' step's tag. Right("00" & n, 3) gives 007 for 7, 012 for 12 and 234 for 1234.
                UndoString = UndoString & "Update GPSData" & sqUndo & " set X=" & ASB(i) & ",Y=" & BSB(i) & ",IfModify=substr(IfModify,1,length(IfModify)-4) where (IfModify like '%*" & Strings.Right("00" & UndoIndex, 3) & "%') and (GPSTime='" & HisTime.ToString("s") & "');" & vbCrLf
                UndoString = UndoString & "Update ImportFileRec set X=" & ASB(i) & ",Y=" & BSB(i) & " where FileName='" & EscapeSqlText(SDR(i)("FileName")) & "' and PID='" & EscapeSqlText(SDR(i)("PID")) & "' ;"

            Next
            UndoString = UndoString & "COMMIT;" & vbCrLf


            ' Worked example: with 3 rows, X0 = 100, X2 = 120 and PICELeft = 10, FeatStart is 100
            ' and FeatEnd is 130, so the rows become 100, 115 and 130. Original middle positions
            ' are not kept.
            For i = 0 To SDR.Length - 1
                ' With one row, i/(n-1) would be 0/0, so the row takes the end position directly.
                If SDR.Length = 1 Then
                    ASB(i) = FeatStartTemp1 + (FeatEndTemp1 - FeatStartTemp1)
                    BSB(i) = FeatStartTemp2 + (FeatEndTemp2 - FeatStartTemp2)
                Else
                    ASB(i) = FeatStartTemp1 + (FeatEndTemp1 - FeatStartTemp1) * i / (SDR.Length - 1)
                    BSB(i) = FeatStartTemp2 + (FeatEndTemp2 - FeatStartTemp2) * i / (SDR.Length - 1)
                End If

                HisTime = SDR(i)("GPSTime")
                sqUndo = HisTime.ToString("s").Substring(0, 4)
                ' Appends this step's "*NNN" tag so the undo script can find and strip it.
                sq = sq & "Update GPSData" & sqUndo & " set X=" & ASB(i) & ",Y=" & BSB(i) & ",IfModify=IfModify||'*" & Strings.Right("00" & UndoIndex, 3) & "' where GPSTime='" & HisTime.ToString("s") & "';" & vbCrLf
                sq = sq & "Update ImportFileRec set X=" & ASB(i) & ",Y=" & BSB(i) & " where FileName='" & EscapeSqlText(SDR(i)("FileName")) & "' and PID='" & EscapeSqlText(SDR(i)("PID")) & "' ;"

            Next
            sq = sq & "COMMIT;" & vbCrLf

            ' Same choice for the second range. CT later than ET puts CT last (end offset);
            ' otherwise CT is first (start offset). Outside EditMode 3, the pic0 and pic1 offsets
            ' computed at the top are reused.
            If EditMode = 3 Then
                If CT > ET Then
                    If MapComp = "map" Then
                        PICSLeft = 0
                        PICSTop = 0
                        PICELeft = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        PICETop = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                    Else
                        PICSLeft = 0
                        PICSTop = 0
                        PICELeft = ((pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff)) / 1024
                        PICETop = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                    End If
                Else
                    If MapComp = "map" Then
                        PICSLeft = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                        PICSTop = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                        PICELeft = 0
                        PICETop = 0
                    Else
                        PICSLeft = ((pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff)) / 1024
                        PICSTop = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")
                        PICELeft = 0
                        PICETop = 0
                    End If
                End If
            End If

            ' The CT row belongs to both ranges, so it is updated and tagged twice. Its two undo
            ' statements each strip one tag and both restore the pre-edit X/Y.
            If CT > ET Then
                SDR = dtTrack.Select("GPSTime>='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(CT, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            Else
                SDR = dtTrack.Select("GPSTime>='" & Format(CT, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
            End If
            FeatStartTemp1 = SDR(0)("X") + PICSLeft
            FeatStartTemp2 = SDR(0)("Y") + PICSTop
            FeatEndTemp1 = SDR(SDR.Length - 1)("X") + PICELeft
            FeatEndTemp2 = SDR(SDR.Length - 1)("Y") + PICETop

            ' ReDim without Preserve sizes the arrays to the new range and clears them.
            ReDim ASB(SDR.Length - 1)
            ReDim BSB(SDR.Length - 1)
            sq = sq & "BEGIN;" & vbCrLf
            UndoString = UndoString & "BEGIN;" & vbCrLf
            For i = 0 To SDR.Length - 1
                ASB(i) = SDR(i)("X")
                BSB(i) = SDR(i)("Y")

                HisTime = SDR(i)("GPSTime")
                sqUndo = HisTime.ToString("s").Substring(0, 4)
                UndoString = UndoString & "Update GPSData" & sqUndo & " set X=" & ASB(i) & ",Y=" & BSB(i) & ",IfModify=substr(IfModify,1,length(IfModify)-4) where (IfModify like '%*" & Strings.Right("00" & UndoIndex, 3) & "%') and (GPSTime='" & HisTime.ToString("s") & "');" & vbCrLf
                UndoString = UndoString & "Update ImportFileRec set X=" & ASB(i) & ",Y=" & BSB(i) & " where FileName='" & EscapeSqlText(SDR(i)("FileName")) & "' and PID='" & EscapeSqlText(SDR(i)("PID")) & "' ;"
            Next
            UndoString = UndoString & "COMMIT;" & vbCrLf

            For i = 0 To SDR.Length - 1
                If SDR.Length = 1 Then
                    ASB(i) = FeatStartTemp1 + (FeatEndTemp1 - FeatStartTemp1)
                    BSB(i) = FeatStartTemp2 + (FeatEndTemp2 - FeatStartTemp2)
                Else
                    ASB(i) = FeatStartTemp1 + (FeatEndTemp1 - FeatStartTemp1) * i / (SDR.Length - 1)
                    BSB(i) = FeatStartTemp2 + (FeatEndTemp2 - FeatStartTemp2) * i / (SDR.Length - 1)
                End If

                HisTime = SDR(i)("GPSTime")
                sqUndo = HisTime.ToString("s").Substring(0, 4)
                sq = sq & "Update GPSData" & sqUndo & " set X=" & ASB(i) & ",Y=" & BSB(i) & ",IfModify=IfModify||'*" & Strings.Right("00" & UndoIndex, 3) & "' where GPSTime='" & HisTime.ToString("s") & "';" & vbCrLf
                sq = sq & "Update ImportFileRec set X=" & ASB(i) & ",Y=" & BSB(i) & " where FileName='" & EscapeSqlText(SDR(i)("FileName")) & "' and PID='" & EscapeSqlText(SDR(i)("PID")) & "' ;"

            Next
            sq = sq & "COMMIT;" & vbCrLf
            ' Remembers the last time of the second range; it stays Nothing if the range is empty.
            If SDR.Length > 0 Then LastSelectTime = SDR(SDR.Length - 1)("GPSTime")
            ' Both ranges run as one script, then dtTrack is reloaded in time order so later edits
            ' read the moved coordinates.
            UDB_ExecuteSQL(sq)
            dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
            ' Redo replays the forward script and Undo restores it, both indexed by this step.
            Redo(UndoIndex) = sq
            Undo(UndoIndex) = UndoString
            Application.DoEvents()
            Dim GPSHistoryQueryString1 As String
            ' GPSHistoryQueryString supplies the WHERE clause marking which history rows get
            ' Status=1.
            GPSHistoryQueryString1 = "update GPSHistory set Status=1 where " & GPSHistoryQueryString
            UDB_ExecuteSQL(GPSHistoryQueryString1)
            IfEdit = True

            dtTimeLimit_Update()
            WebToPicturebox()

            EndProcessing()
            ResetMap()
            resetDTFile()
            Application.DoEvents()
            ' The current handle positions become the new baselines, so the next drag is measured
            ' from here and not counted twice.
            OldPICSelectStartLeft = pic0.Left
            OldPICSelectStartTop = pic0.Top
            OldPICSelectEndLeft = pic1.Left
            OldPICSelectEndTop = pic1.Top
            OldPICSelectCenterLeft = pic2.Left
            OldPICSelectCenterTop = pic2.Top
        End If
    End Sub
    ''' <summary>
    ''' Keeps the rows in diySelectDR for the list form. An open list only rebuilds its controls,
    ''' otherwise it is opened, then the map and route are redrawn.
    ''' </summary>
    Private Sub showDIYContent(ByVal DR() As DataRow)
        Me.diySelectDR = DR
        If IsOpen("frm_DIYPointList") = True Then
            frm_DIYPointList.addControls()
        Else
            callForm(frm_DIYPointList, Me)
        End If
        resetDTDiy()
        WebToPicturebox()
        DrawRoute()
    End Sub

    ''' <summary>
    ''' flagDR is set before the form opens so the edit form can read the selected rows.
    ''' </summary>
    Private Sub showFlagMarkContent(ByVal DR() As DataRow)
        Me.flagDR = DR
        callForm(frm_EditFlagMark, Me)
    End Sub

    Private Sub TPIC0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic0.MouseUp, TPIC0.MouseUp
        ' In "Run" mode releasing the start handle changes nothing.
        If MapMode = "Run" Then
        Else
            p_MouseIsDown = 0
            ' Marks the start handle as moved so UpdateSelectPIC acts on the new position between
            ' the start and end times.
            IfPICStartMove = 1
            UpdateSelectPIC(PICSelectStartTime, PICSelectEndTime)

            Dim Graphic1 As Graphics
            Graphic1 = PictureBox1.CreateGraphics
            Dim p1 As New Pen(Color.Red, 3)
            Dim CenterPoint1 As New PointF(pic0.Left + 8, pic0.Top + 8)
            Dim CenterPoint2 As New PointF(pic2.Left + 8, pic2.Top + 8)
            Dim CenterPoint3 As New PointF(pic1.Left + 8, pic1.Top + 8)

            Dim Parray() As PointF = {CenterPoint1, CenterPoint2, CenterPoint3}
            p1.Dispose()
            Graphic1.Dispose()
        End If
    End Sub

    Private Sub TPIC1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseDown, TPIC1.MouseDown
        p_MouseIsDown = True
        ' Grab point relative to the handle; MouseMove adds the cursor's shift from it to the
        ' handle position.
        oldex = e.X
        oldey = e.Y
        ' PICSelect 1 marks the end handle as the active one, so the MouseMove below only moves it
        ' when it was the one pressed.
        PICSelect = 1
        pic1.BringToFront()
        ' Cleared until release, so an update driven by the moved flags waits for the drop.
        IfPICEndMove = 0
        ' Baseline the drop is measured against when offsets are computed.
        OldPICSelectEndLeft = pic1.Left
        OldPICSelectEndTop = pic1.Top
        ' Clears the selection rectangle so a handle drag is not mixed with an area selection.
        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0
        SelectWidth = 0
        SelectHeight = 0

    End Sub
    Private Sub TPIC1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPIC1.MouseHover
    End Sub
    Private Sub TPIC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseMove, TPIC1.MouseMove
        If MapMode = "Move" Then
            Me.Cursor = Cursors.Hand
        End If
        If p_MouseIsDown And e.Button = Windows.Forms.MouseButtons.Left And MapMode = "Move" And PICSelect = 1 Then
            ' sender is late-bound. Because e is relative to the control that moves, keeping the
            ' grab offset makes the handle follow the cursor: grabbed at (5,5), a move to (9,5)
            ' shifts Left by 4 and the cursor is back at (5,5).
            sender.Top = sender.Top + e.Y - oldey '滑鼠所點擊的Picturebox也跟著移動
            sender.Left = sender.Left + e.X - oldex
            Application.DoEvents()

        End If
    End Sub
    Private Sub TPIC1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseUp, TPIC1.MouseUp
        p_MouseIsDown = 0
        ' Marks the end handle as moved, then recomputes the selection between the start and end
        ' times.
        IfPICEndMove = 1
        UpdateSelectPIC(PICSelectStartTime, PICSelectEndTime)


        Dim Graphic1 As Graphics
        Graphic1 = PictureBox1.CreateGraphics
        Dim p1 As New Pen(Color.Red, 3)
        Dim CenterPoint1 As New PointF(pic0.Left + 8, pic0.Top + 8)
        Dim CenterPoint2 As New PointF(pic2.Left + 8, pic2.Top + 8)
        Dim CenterPoint3 As New PointF(pic1.Left + 8, pic1.Top + 8)

        Dim Parray() As PointF = {CenterPoint1, CenterPoint2, CenterPoint3}
        p1.Dispose()
        Graphic1.Dispose()
    End Sub
    ''' <summary>
    ''' Same drag setup for the centre handle (PICSelect 2). Its baseline is not taken here, so
    ''' OldPICSelectCenterLeft/Top keep the values last stored by UpdateSelectPIC2.
    ''' </summary>
    Private Sub TPIC2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseDown, TPIC2.MouseDown
        p_MouseIsDown = True
        oldex = e.X
        oldey = e.Y
        PICSelect = 2
        pic2.BringToFront()
        IfPICCenterMove = 0
        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0
        SelectWidth = 0
        SelectHeight = 0

    End Sub
    Private Sub TPIC2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPIC2.MouseHover
    End Sub
    Private Sub TPIC2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic2.MouseMove, TPIC2.MouseMove
        If MapMode = "Move" Then
            Me.Cursor = Cursors.Hand
        End If
        If p_MouseIsDown And e.Button = Windows.Forms.MouseButtons.Left And MapMode = "Move" And PICSelect = 2 Then
            sender.Top = sender.Top + e.Y - oldey '滑鼠所點擊的Picturebox也跟著移動
            sender.Left = sender.Left + e.X - oldex
            Application.DoEvents()
        End If

    End Sub


End Class
