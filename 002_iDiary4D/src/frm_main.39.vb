' Mouse-up handlers in this part of the form turn the dragged selection rectangle
' (SelectMinX/MaxX, SelectMinY/MaxY, in screen pixels) into map coordinate bounds around
' CenterX/CenterY, scaled by pWidth or pGWidth for the current MapLayer. mouseUP_Mode6 uses those
' bounds to query the GPSData tables and offer deletion. mouseUP_mode5 searches dtTimeLimit for a
' time gap where photos can be added. resetDTDiySelect uses them to select DIY points from DTDIY.
' The GPS toolbar and split-arrow handlers toggle three panels, store their visibility in Tag for
' tabs 0 and 2, and end in checkSplitBGImg and MapResize. chkRunIndex binary-searches RunPOI by
' time.
Imports System.Data.SQLite
Imports OpenNETCF.Desktop.Communication
Imports System.Math
Imports System.Threading
Imports TMSCETools
Imports System.Runtime.InteropServices

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "Mouse new Select"

    ''' <summary>
    ''' Selects every GPS point inside the dragged rectangle across all yearly tables and, if any
    ''' exist, asks before calling DelSelectGPSData with the rows left in DT_PicDel.
    ''' </summary>
    Private Sub mouseUP_Mode6()
        Dim NS, SN, WE, EW, MovingStartX, MovingStartY As Double
        Dim SQLstring, SQL As String
        Dim i As Integer
        Select Case MapComp
            Case "map"
                ' Screen Y grows downward, so the top edge SelectMinY gives the larger (north)
                ' bound SN. For example, with CenterY=100, MapHeight=600, SelectMinY=200,
                ' PIC_Size=20 and pWidth=1024, SN = 100 + (300-200+9)*1 = 209.
                SN = CenterY + (MapHeight / 2 - SelectMinY + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                NS = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                ' X bounds are widened by roughly half of PIC_Size on each side: WE moves left by
                ' PIC_Size/2-1 and EW moves right by PIC_Size/2+1, matching the vertical padding.
                WE = CenterX + (SelectMinX - (MapWidth / 2) - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                EW = CenterX + (SelectMaxX - (MapWidth / 2) + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                MovingStartX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
                MovingStartY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
            Case Else
                ' Non-"map" sources convert Y through PixelToDegree instead of a linear scale,
                ' while X still scales linearly using pGWidth at MapLayer + mapLayerDiff.
                SN = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY + (PIC_Size / 2 - 1), "N")
                NS = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                WE = CenterX + (SelectMinX - (MapWidth / 2) - (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                EW = CenterX + (SelectMaxX - (MapWidth / 2) + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024

        End Select

        ' The query is built for the first table suffix YR(0). The loop below clones it for each
        ' further suffix by swapping the table name, so with two entries in YR the SQL becomes two
        ' selects joined by Union All.
        SQLstring = "select * from GPSData" & YR(0) & " where X>=" & WE & " and X<=" & EW & " and Y>=" & NS & " and Y<=" & SN & " and " & GPSTimeQueryString
        SQL = SQLstring
        If YR.Length > 1 Then
            For i = 1 To YR.Length - 1
                SQL &= " Union All " & SQLstring.Replace("GPSData" & YR(0), "GPSData" & YR(i))
            Next
        End If

        DT_PicDel = UDB_ExecuteSQL(SQL)
        ' An empty result shows no prompt, and the selection box stays visible.
        If DT_PicDel.Rows.Count > 0 Then
            TransparentPictureBox2.Visible = False
            If MsgBox(My.Resources.Resources.String0301, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.String0240) = MsgBoxResult.Yes Then
                DelSelectGPSData()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the single largest time gap between consecutive track points inside the rectangle. It
    ''' then opens the add-photo panel limited to that gap; ties or a gap too small abort with a
    ''' message.
    ''' </summary>
    Private Sub mouseUP_mode5()
        Dim NS, SN, WE, EW, MovingStartX, MovingStartY As Double
        Dim dr() As DataRow
        Dim ST, ET, lastST, lastET As Date
        Dim maxSecondDiff, Sdiff, sameMaxSecondCount, i As Integer
        Select Case MapComp
            Case "map"
                SN = CenterY + (MapHeight / 2 - SelectMinY + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                NS = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                WE = CenterX + (SelectMinX - (MapWidth / 2) - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                EW = CenterX + (SelectMaxX - (MapWidth / 2) + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                MovingStartX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
                MovingStartY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
            Case Else
                SN = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY + (PIC_Size / 2 - 1), "N")
                NS = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                WE = CenterX + (SelectMinX - (MapWidth / 2) - (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                EW = CenterX + (SelectMaxX - (MapWidth / 2) + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024

        End Select

        ' Rows come back sorted by GPSTime, so neighbouring entries in dr are consecutive in time,
        ' which the gap scan below relies on.
        dr = dtTimeLimit.Select("X>=" & WE & " and X<=" & EW & " and Y>=" & NS & " and Y<=" & SN, "GPSTime")
        ' At least two points are needed to form a gap.
        If dr.Length < 2 Then
            MsgBox(My.Resources.Resources.String0302, vbExclamation + vbOKOnly, My.Resources.Resources.String0028)
            Exit Sub
        End If

        maxSecondDiff = 0 : Sdiff = 0 : sameMaxSecondCount = 0

        ' ST/ET are updated on >=, so among equal largest gaps the last one wins. Equal gaps are
        ' counted in sameMaxSecondCount, and the count resets whenever a strictly larger gap
        ' appears. For gaps 5,3,5 the count ends at 1, and the message reports 2.
        For i = 0 To dr.Length - 2
            lastST = dr(i).Item("GPSTime")
            lastET = dr(i + 1).Item("GPSTime")
            Sdiff = CInt(Abs(lastST.Subtract(lastET).TotalSeconds))
            If Sdiff >= maxSecondDiff Then
                If Sdiff = maxSecondDiff Then
                    ' At i=0 maxSecondDiff is still 0, so a zero gap there would match and be
                    ' miscounted as a tie. The i>0 check stops that.
                    If i > 0 Then
                        sameMaxSecondCount += 1
                    End If
                Else
                    sameMaxSecondCount = 0
                End If
                maxSecondDiff = Sdiff
                '记录开始时间结束时间
                ST = dr(i).Item("GPSTime")
                ET = dr(i + 1).Item("GPSTime")
            End If
        Next

        ' A largest gap of 1 second or less leaves no whole second between the two points, so
        ' there is no room to add a photo there.
        If maxSecondDiff <= 1 Then
            MsgBox(My.Resources.Resources.String0303, vbExclamation + vbOKOnly, My.Resources.Resources.String0028)
            Exit Sub
        End If

        ' More than one equally largest gap makes the choice ambiguous, so the user is told how
        ' many there are and nothing is opened.
        If sameMaxSecondCount > 0 Then
            MsgBox(My.Resources.Resources.String0304 & sameMaxSecondCount + 1 & My.Resources.Resources.String0305, vbExclamation + vbOKOnly, My.Resources.Resources.String0028)
            Exit Sub
        End If
        PicEditStartTime = ST
        PicEditEndTime = ET
        PICSelectStartTime = ST
        PICSelectEndTime = ET

        ' Only whole seconds strictly inside the gap are allowed; a 10-second gap gives a maximum
        ' of 9.
        NUDAddPic.Maximum = maxSecondDiff - 1
        NUDAddPicBySec.Maximum = maxSecondDiff - 1
        PanelAddPic.Top = 0
        PanelSelectPIC.Visible = False
        PanelAddPic.Visible = True
        PanelAddPic.BringToFront()
        UpdateEditMode5()
    End Sub
#End Region
#Region "Diy edit btn"
    ''' <summary>
    ''' The button state is flipped first, then disCheckDIYBtn receives this button, and DoEvents
    ''' lets pending UI messages run before returning.
    ''' </summary>
    Private Sub btnMoveDIYPOI_Click(sender As Object, e As EventArgs) Handles btnMoveDIYPOI.Click
        btnMoveDIYPOI.Checked = Not btnMoveDIYPOI.Checked
        disCheckDIYBtn(btnMoveDIYPOI)
        Application.DoEvents()
    End Sub

    Private Sub btnDiyEditBySelect_Click(sender As Object, e As EventArgs) Handles btnDiyEditBySelect.Click
        ' A freshly created button matches none of the toolbar buttons, so disCheckDIYBtn is given
        ' nothing to keep.
        disCheckDIYBtn(New ToolStripButton) 'uncheck btn
        btnDiyEditBySelect.Checked = Not btnDiyEditBySelect.Checked
        If btnDiyEditBySelect.Checked Then
            btnEditDIYPOI.Image = My.Resources.btnEditNo
            btnEditDIYPOI.ToolTipText = My.Resources.String0306
            ' Checking sets EditMode 9 and Move mode. Unchecking only restores Pan and the
            ' original image and tooltip, and leaves EditMode as it was.
            EditMode = 9
            MapMode = "Move"
        Else
            btnEditDIYPOI.Image = My.Resources.POI_Green
            btnEditDIYPOI.ToolTipText = My.Resources.String0269
            MapMode = "Pan"
        End If
    End Sub
    'clear select poi
    Private Sub AllToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AllToolStripMenuItem1.Click
        ' Drops the current DIY selection, refreshes or opens the point list, then reloads DTDIY
        ' before the map is reset, redrawn and its route drawn.
        diySelectDR = Nothing
        If IsOpen("frm_DIYPointList") Then
            frm_DIYPointList.addControls() '若已建立。初始化row#
        Else
            callForm(frm_DIYPointList, Me)
        End If
        resetDTDiy()
        ResetMap()
        WebToPicturebox()
        DrawRoute()
    End Sub


    Private Sub btnDIYEdit_Click(sender As Object, e As EventArgs)

    End Sub
#End Region
#Region "selec tpoi"
    Private Sub txtDiy_Click(sender As Object, e As EventArgs) Handles txtDiy.Click

    End Sub

    Private Sub txtDiy_MouseDown(sender As Object, e As MouseEventArgs) Handles txtDiy.MouseDown
        ' Clears the placeholder text String0192 on the first press so the user types into an
        ' empty box.
        If txtDiy.Text = My.Resources.String0192 Then
            txtDiy.Text = ""
        End If
        txtDiy.ForeColor = Color.Black
    End Sub
#End Region
    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs)

        MapMode = "Pan"

    End Sub
#Region "data table update"
    ''' <summary>
    ''' Loads only DIY points whose class has showLayer at or below the current MapLayer, so DTDIY
    ''' changes whenever the layer changes and must be reloaded.
    ''' </summary>
    Public Sub resetDTDiy()
        DTDIY = UDB_ExecuteSQL("select * from DIYPOI where CID in (select CID from DIYClass where showLayer <=" & MapLayer & ")")
    End Sub

    ''' <summary>
    ''' Recomputes diySelectDR from the current rectangle. It does nothing when there is no existing
    ''' selection, so it only refreshes a selection made earlier.
    ''' </summary>
    Public Sub resetDTDiySelect()
        'select diy point selected poi row#
        Dim NS, SN, WE, EW, MovingStartX, MovingStartY As Double
        If diySelectDR Is Nothing Then Exit Sub
        Select Case MapComp
            Case "map"
                ' Unlike mouseUP_Mode6, the top and left edges here move inward by PIC_Size/2-1
                ' while the bottom and right edges still move outward, so this box is offset
                ' rather than evenly padded.
                SN = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                NS = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                WE = CenterX + (SelectMinX - (MapWidth / 2) + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
                EW = CenterX + (SelectMaxX - (MapWidth / 2) + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024

                MovingStartX = (TransparentPictureBox2.Left - SelectMinX) * pWidth(MapLayer) / 1024
                MovingStartY = (SelectMinY - TransparentPictureBox2.Top) * pWidth(MapLayer) / 1024
            Case Else
                SN = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
                NS = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
                WE = CenterX + (SelectMinX - (MapWidth / 2) + (PIC_Size / 2 - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
                EW = CenterX + (SelectMaxX - (MapWidth / 2) + (PIC_Size / 2 + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024

        End Select
        ' The filter runs on the in-memory DTDIY, and results are ordered by X.
        diySelectDR = DTDIY.Select("X>=" & WE & " and X<=" & EW & " and Y>=" & NS & " and Y<=" & SN, "x")

    End Sub
#End Region

#Region "GPS tool"
    Private Sub btnGPSTool_edit_Click(sender As Object, e As EventArgs) Handles btnGPSTool_edit.Click
        ' PanelChanged stays False while panel visibility flips and becomes True only just before
        ' the single MapResize call.
        PanelChanged = False
        ToolStripGPS.Visible = Not ToolStripGPS.Visible
        ' The visibility is stored as "True"/"False" in Tag only while tab 0 or 2 is selected, so
        ' other tabs leave the saved state untouched.
        If TabDataCtrl.SelectedIndex = 2 Or TabDataCtrl.SelectedIndex = 0 Then
            ToolStripGPS.Tag = CStr(ToolStripGPS.Visible)
        End If
        If ToolStripGPS.Visible Then
            btnGPSTool_edit.Checked = True
        Else
            btnGPSTool_edit.Checked = False
            ' Hiding any single panel also unchecks the "all" button; checkSplitBGImg recomputes
            ' it from all three panels anyway.
            btnGPSTool_ALL.Checked = False
        End If
        checkSplitBGImg()
        Me.Refresh()
        PanelChanged = True
        MapResize()
    End Sub

    Private Sub btnGPSTool_Play_Click(sender As Object, e As EventArgs) Handles btnGPSTool_Play.Click
        PanelChanged = False
        PanelGPS_Play.Visible = Not PanelGPS_Play.Visible
        If TabDataCtrl.SelectedIndex = 2 Or TabDataCtrl.SelectedIndex = 0 Then
            PanelGPS_Play.Tag = CStr(PanelGPS_Play.Visible)
        End If
        If PanelGPS_Play.Visible Then
            ' Label22 is disabled while the play panel is shown; checkSplitBGImg applies the same
            ' rule.
            Label22.Enabled = False
            btnGPSTool_Play.Checked = True
        Else
            Label22.Enabled = True
            btnGPSTool_Play.Checked = False
            btnGPSTool_ALL.Checked = False
        End If
        checkSplitBGImg()
        Me.Refresh()
        PanelChanged = True
        MapResize()
    End Sub

    Private Sub btnGPSTool_Section_Click(sender As Object, e As EventArgs) Handles btnGPSTool_Section.Click
        PanelChanged = False
        PanelGPS_Section.Visible = Not PanelGPS_Section.Visible
        If TabDataCtrl.SelectedIndex = 2 Or TabDataCtrl.SelectedIndex = 0 Then
            PanelGPS_Section.Tag = CStr(PanelGPS_Section.Visible)
        End If
        If PanelGPS_Section.Visible Then
            btnGPSTool_Section.Checked = True
        Else
            btnGPSTool_Section.Checked = False
            btnGPSTool_ALL.Checked = False
        End If
        checkSplitBGImg()
        Me.Refresh()
        PanelChanged = True
        MapResize()
    End Sub

    Private Sub btnGPSTool_ALL_Click(sender As Object, e As EventArgs) Handles btnGPSTool_ALL.Click
        PanelChanged = False
        ' All three panels and their buttons follow the new state of this button. checkSplitBGImg
        ' then re-derives its checked state from the panels, which agrees because all three now
        ' match.
        btnGPSTool_ALL.Checked = Not btnGPSTool_ALL.Checked
        ToolStripGPS.Visible = btnGPSTool_ALL.Checked
        btnGPSTool_edit.Checked = btnGPSTool_ALL.Checked
        PanelGPS_Play.Visible = btnGPSTool_ALL.Checked
        btnGPSTool_Play.Checked = btnGPSTool_ALL.Checked
        PanelGPS_Section.Visible = btnGPSTool_ALL.Checked
        btnGPSTool_Section.Checked = btnGPSTool_ALL.Checked
        checkSplitBGImg()
        If TabDataCtrl.SelectedIndex = 2 Or TabDataCtrl.SelectedIndex = 0 Then
            PanelGPS_Section.Tag = CStr(PanelGPS_Section.Visible)
            PanelGPS_Play.Tag = CStr(PanelGPS_Play.Visible)
            ToolStripGPS.Tag = CStr(ToolStripGPS.Visible)
        End If

        Me.Refresh()
        PanelChanged = True
        MapResize()
    End Sub

#End Region
#Region "Show Run Index"
    ''' <summary>
    ''' Binary-searches RunPOI (assumed ordered by GPSTime) for the point reached v milliseconds
    ''' after RunPOI(RunIndex-1), so RunIndex must be at least 1. m is the low end and l the high
    ''' end, and the search stops when they meet, setting RunIndex=m. For 5 points it first tests
    ''' index CInt(4/2)=2. The loop runs at most RunPOI.Length times, and if l and m never meet,
    ''' RunIndex is left unchanged.
    ''' </summary>
    Public Sub chkRunIndex(ByVal v As Double)
        Dim l As Integer
        l = RunPOI.Length - 1
        Dim m As Integer = 0
        Dim ips As TimeSpan

        Dim DR As Date = CDate(RunPOI(RunIndex - 1).Item("GPSTime")).AddMilliseconds(v)
        Dim DRN As Date

        For runI As Integer = 0 To RunPOI.Length - 1
            ' CInt rounds halves to even, so for l=3, m=2 the midpoint 2.5 becomes 2.
            DRN = CDate(RunPOI(CInt((l + m) / 2)).Item("GPSTime"))
            ips = DR.Subtract(DRN)
            If ips.TotalSeconds > 0 Then
                m = CInt((l + m) / 2)
            Else
                l = CInt((l + m) / 2)
            End If
            If (l - m) = 0 Then
                RunIndex = m
                Exit Sub
            End If
        Next


    End Sub
#End Region
#Region "PhotoShowLimit"
    Private Sub chkShowPicTimeLimit_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowPicTimeLimit.CheckedChanged
        Try
            If chkShowPicTimeLimit.Checked Then
                TrackFileShowLimit.Enabled = True
                chkAVLimit.Enabled = True
                If btnPlay.Enabled = False Then
                    ' During playback (btnPlay disabled) the timer is re-enabled with its current
                    ' Interval. The Interval update below is then skipped because Timer1 is
                    ' already enabled.
                    ShowPICTimer = TrackFileShowLimit.Value
                    Timer1.Enabled = True
                End If
                If Timer1.Enabled = False Then
                    ' ShowPICTimer is in seconds; Interval needs milliseconds.
                    Timer1.Interval = ShowPICTimer * 1000
                    Timer1.Enabled = True
                End If
            Else
                TrackFileShowLimit.Enabled = False
                chkAVLimit.Enabled = False
                ' Turning the limit off also clears and disables chkAVLimit, so that option cannot
                ' stay on without the limit.
                chkAVLimit.Checked = False
                If Timer1.Enabled Then Timer1.Enabled = False
            End If
        Catch ex As Exception
            Dim stacktrace, innerTXT As String
            stacktrace = ex.StackTrace & vbNewLine
            innerTXT = ex.Message
            ' Failures are reported through collectErr under the tag "main_092" instead of being
            ' rethrown.
            collectErr(stacktrace, innerTXT, "main_092")
        End Try
    End Sub

#End Region

    Private Sub TrackSelectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TrackSelect.Click

        ' The check state flips before the data check, so if neither dtTrack nor dtTracktemp
        ' exists the item stays checked and nothing else changes.
        TrackSelect.Checked = Not TrackSelect.Checked
        If TrackSelect.Checked Then
            If dtTrack Is Nothing Then
                If dtTracktemp Is Nothing Then Exit Sub
                ' The same dtTracktemp object becomes both dtTrack and dtTimeLimit.
                dtTrack = dtTracktemp
                dtTimeLimit = dtTracktemp
            End If

            ShowTrack = True
            ResetMap()
        Else

            clearGPSInfo()

            ShowTrack = False
            ResetMap()
        End If
        lblMapInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Both the toolbar button and the import menu item open frm_PTRDownload.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click, ts_ImportPTRData.Click
        callForm(frm_PTRDownload, Me)
    End Sub
#Region "split tool bar"
    ''' <summary>
    ''' Split-arrow clicks toggle the same panels as the GPS tool buttons and copy the new
    ''' visibility into the button's checked state.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        PanelChanged = False
        ToolStripGPS.Visible = Not ToolStripGPS.Visible

        btnGPSTool_edit.Checked = ToolStripGPS.Visible

        checkSplitBGImg()
        If TabDataCtrl.SelectedIndex = 2 Or TabDataCtrl.SelectedIndex = 0 Then
            ToolStripGPS.Tag = CStr(ToolStripGPS.Visible)
        End If
        Me.Refresh()
        PanelChanged = True
        MapResize()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        PanelChanged = False
        PanelGPS_Play.Visible = Not PanelGPS_Play.Visible

        btnGPSTool_Play.Checked = PanelGPS_Play.Visible
        checkSplitBGImg()
        If TabDataCtrl.SelectedIndex = 2 Or TabDataCtrl.SelectedIndex = 0 Then
            PanelGPS_Play.Tag = CStr(PanelGPS_Play.Visible)
        End If
        Me.Refresh()
        PanelChanged = True
        MapResize()
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        PanelChanged = False
        PanelGPS_Section.Visible = Not PanelGPS_Section.Visible

        btnGPSTool_Section.Checked = PanelGPS_Section.Visible
        checkSplitBGImg()
        If TabDataCtrl.SelectedIndex = 2 Or TabDataCtrl.SelectedIndex = 0 Then
            PanelGPS_Section.Tag = CStr(PanelGPS_Section.Visible)
        End If

        Me.Refresh()
        PanelChanged = True
        MapResize()
    End Sub

    ''' <summary>
    ''' Sets each arrow image from its panel's visibility and checks the "all" button only when all
    ''' three panels are visible, switching its tooltip to match.
    ''' </summary>
    Private Sub checkSplitBGImg()
        Dim ischeckAll As Boolean = True
        If ToolStripGPS.Visible Then
            PictureBox2.BackgroundImage = My.Resources.Resources.up
        Else
            PictureBox2.BackgroundImage = My.Resources.Resources.down
            ischeckAll = False
        End If
        If PanelGPS_Play.Visible Then
            PictureBox3.BackgroundImage = My.Resources.Resources.right
            Label22.Enabled = False
        Else
            PictureBox3.BackgroundImage = My.Resources.Resources.left
            ischeckAll = False
            Label22.Enabled = True
        End If
        If PanelGPS_Section.Visible Then
            PictureBox4.BackgroundImage = My.Resources.Resources.down
        Else
            PictureBox4.BackgroundImage = My.Resources.Resources.up
            ischeckAll = False
        End If
        If ischeckAll Then
            btnGPSTool_ALL.Checked = True
            btnGPSTool_ALL.ToolTipText = My.Resources.String0307
        Else
            btnGPSTool_ALL.Checked = False
            btnGPSTool_ALL.ToolTipText = My.Resources.String0308
        End If
    End Sub
#End Region

End Class
