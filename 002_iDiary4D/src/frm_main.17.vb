' Shows the map pane as a still image in PictureBox1 and keeps zooming, panning and the
' search-range overlay in step with it. Map content comes from one of two browser controls: WebMap
' when MapComp is "map", otherwise WebGoogleMap. WebToPicturebox draws that control into bmp, lays
' bmp2 and a fresh bmp3 (holding drawCircle's output) over it, and shows the result. The zoom
' buttons turn the selection box into coordinates at the old layer, then back into pixels at the
' new layer, before MapLayer changes; a Pan-mode mouse move and browser status changes both end in
' another snapshot. All handlers share form-level state such as CenterX/CenterY, MapLayer,
' MapWidth/MapHeight and the timer counters.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Math
Imports System.Threading
Imports System.Data.SQLite
Imports System.Drawing.Drawing2D
Imports AxWMPLib
Imports WMPLib
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports OpenNETCF
Imports OpenNETCF.IO.Serial
Imports OpenNETCF.Net
Imports OpenNETCF.Net.NetworkInformation

Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes the displayed map: draws the active browser control into bmp, arms TimerMapUpdate,
    ''' rebuilds the circle layer and composites bmp2 and bmp3 over the snapshot. Nothing happens
    ''' while networkOK is False, and NetworkNotAvailable is called first when no network is
    ''' available. IsProcessing and EndProcessing bracket the work.
    ''' </summary>
    Public Sub WebToPicturebox()

        If networkOK = False Then
            Exit Sub
        ElseIf My.Computer.Network.IsAvailable = False Then
            NetworkNotAvailable()
            Exit Sub
        End If

        If Not frmMainLoadFinish Then
            Exit Sub
        End If

        IsProcessing()

        Try

            If MapComp = "map" Then
                WebMap.Update()
                ' DrawToBitmap writes into the existing bmp, using the control's location as the
                ' target offset. If it throws, the catch below is empty, so the old bmp contents
                ' are composited and shown as before.
                WebMap.DrawToBitmap(bmp, New Rectangle(WebMap.Location.X, WebMap.Location.Y, WebMap.Width, WebMap.Height))
            Else
                Application.DoEvents()
                WebGoogleMap.Update()
                WebGoogleMap.DrawToBitmap(bmp, New Rectangle(WebGoogleMap.Location.X, WebGoogleMap.Location.Y, WebGoogleMap.Width, WebGoogleMap.Height))
            End If

            ' Puts all four stacked controls back at the panel origin so the snapshot and the
            ' overlays drawn at 0,0 line up.
            PictureBox1.Top = 0
            PictureBox1.Left = 0
            TransparentPictureBox1.Top = 0
            TransparentPictureBox1.Left = 0
            WebMap.Top = 0
            WebMap.Left = 0
            WebGoogleMap.Top = 0
            WebGoogleMap.Left = 0

        Catch ex As Exception

        End Try

        TimerMapUpdate.Enabled = True


        'middle page change
        If MapMode = "Run" Then
            ' The counter is only ever raised here, never lowered: at least 1 in Run mode, at
            ' least 4 otherwise, so a larger pending count survives.
            If TimerMapUpdateCount < 1 Then
                TimerMapUpdateCount = 1
            End If
        Else
            If TimerMapUpdateCount < 4 Then
                TimerMapUpdateCount = 4
            End If
        End If

        ' A Bitmap cannot have zero height, so a collapsed pane is given one pixel.
        If MapHeight = 0 Then
            MapHeight = 1
        End If

        ' A new blank bmp3 on every call drops the previous circle before drawCircle draws again.
        bmp3 = New Bitmap(MapWidth, MapHeight)

        drawCircle()

        If TimerMapUpdate.Enabled = False Then
            '當TIMER關閉時表示不在切頁的中段,切頁完成
            ChangingPage = False
        End If

        ' Layers are drawn in order, so bmp3 (search circle) covers bmp2, and both cover the map
        ' snapshot already in bmp.
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.DrawImage(bmp2, 0, 0)
        g.DrawImage(bmp3, 0, 0)
        g.Dispose()

        ' PictureBox1 holds the same bmp object that later snapshots draw into.
        PictureBox1.Image = bmp
        PictureBox1.Update()

        EndProcessing()

    End Sub

    Private Sub WebMap_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebMap.DocumentCompleted
        'iDiary4D雲端電子地圖載入後,系統會自動跳出流覽,此function為關閉流覽行為

        If sender.Document <> Nothing Then
            sender.Document.Body.SetAttribute("scroll", "no")
        End If

    End Sub

    ''' <summary>
    ''' Draws the search-range marker and circle onto bmp3. It does so only on tab "3", with
    ''' blnSearchByRange set, searchRange above zero and chkRangeLimit checked. It first places the
    ''' center image at the search point, then sizes the circle from the ground distance across the
    ''' pane.
    ''' </summary>
    Private Sub drawCircle()
        Dim mSize As Int32

        If activetab <> "3" Or blnSearchByRange = False Then
            Exit Sub
        End If

        If searchRange > 0 And chkRangeLimit.Checked = True Then

            Dim mSearchX, mSearchY As Int32
            Dim g As Graphics = Graphics.FromImage(bmp3)
            Dim m As Image = My.Resources.center

            If MapComp = "map" Then
                ' On "map", pWidth(MapLayer) is the degree span of 1024 pixels, so pixel offset =
                ' degree difference × 1024 / pWidth. Half the marker size is subtracted to center
                ' the image. Example: MapWidth 800, difference 0.01, pWidth 0.1, marker 20 wide
                ' gives 400 + 102.4 − 10 = 492.
                mSearchX = MapWidth / 2 + ((searchCenterX - CenterX) * 1024 / pWidth(MapLayer)) - m.Width / 2
                mSearchY = MapHeight / 2 - ((searchCenterY - CenterY) * 1024 / pWidth(MapLayer)) - m.Height / 2
            Else
                ' Longitude scales by pGWidth at MapLayer + mapLayerDiff. Latitude goes through
                ' DegreeToPixel with a non-negative degree difference: "N" when the point is at or
                ' north of center (subtracted, so it moves up), "S" otherwise (added).
                mSearchX = MapWidth / 2 + ((searchCenterX - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)) - m.Width / 2
                If searchCenterY - CenterY >= 0 Then
                    mSearchY = MapHeight / 2 - DegreeToPixel(MapLayer, CenterY, searchCenterY - CenterY, "N") - (m.Height / 2)
                Else
                    mSearchY = MapHeight / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - searchCenterY, "S") - (m.Height / 2)
                End If
            End If

            g.DrawImage(m, mSearchX, mSearchY)

            Dim pNorth, pSouth, pWest, pEast, forPoint As Double
            If MapComp = "map" Then
                ' Edges of the visible area in degrees, half the pane size each way from the
                ' center.
                pNorth = CenterY + MapHeight / 2 * pWidth(MapLayer) / 1024
                pSouth = CenterY - MapHeight / 2 * pWidth(MapLayer) / 1024
                pWest = CenterX - MapWidth / 2 * pWidth(MapLayer) / 1024
                pEast = CenterX + MapWidth / 2 * pWidth(MapLayer) / 1024
            Else
                pNorth = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
                pSouth = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
                pWest = CenterX - MapWidth / 2 * pGWidth((MapLayer + mapLayerDiff)) / 1024
                pEast = CenterX + MapWidth / 2 * pGWidth((MapLayer + mapLayerDiff)) / 1024
            End If

            Dim mDistnace1, mDistnace2 As Double
            ' When the view covers more than 360 degrees of longitude, the width is measured as
            ' two halves from the midpoint to each edge and summed, not edge to edge.
            If pEast - pWest > 360 Then
                forPoint = (pEast + pWest) / 2
                mDistnace1 = GetDistance(searchCenterY, forPoint, searchCenterY, pWest)
                mDistnace2 = GetDistance(searchCenterY, forPoint, searchCenterY, pEast)
                ' Distance divided by MapWidth is ground distance per pixel, so searchRange over
                ' it gives pixels. It is then divided by 1000 and doubled into a diameter.
                ' Example: searchRange 5000 with a width distance of 20 over 800 px gives 5000 /
                ' 0.025 / 1000 × 2 = 400.
                mSize = searchRange / ((mDistnace1 + mDistnace2) / MapWidth) / 1000 * 2
            Else
                mSize = (searchRange / (GetDistance(searchCenterY, pEast, searchCenterY, pWest) / MapWidth)) / 1000 * 2
            End If

            If MapComp = "map" Then
                ' Same center conversion as for the marker, but shifted by half the diameter so
                ' the ellipse's bounding box is centered on the search point.
                mSearchX = MapWidth / 2 - (mSize / 2) + ((searchCenterX - CenterX) * 1024 / pWidth(MapLayer))
                mSearchY = MapHeight / 2 - (mSize / 2) - ((searchCenterY - CenterY) * 1024 / pWidth(MapLayer))
            Else
                mSearchX = MapWidth / 2 - (mSize / 2) + ((searchCenterX - CenterX) * 1024 / pGWidth((MapLayer + mapLayerDiff)))
                If searchCenterY - CenterY >= 0 Then
                    mSearchY = MapHeight / 2 - (mSize / 2) - (DegreeToPixel(MapLayer, CenterY, searchCenterY - CenterY, "N"))
                Else
                    mSearchY = MapHeight / 2 - (mSize / 2) + (DegreeToPixel(MapLayer, CenterY, CenterY - searchCenterY, "S"))
                End If
            End If

            Dim b As New Pen(Color.Red, 1)
            ' Alpha 30 gives a faint red fill, and the 1-pixel red pen outlines it.
            Dim c As Object = (New SolidBrush(Color.FromArgb(30, 255, 0, 0)))
            g.FillEllipse(c, mSearchX, mSearchY, mSize, mSize)
            g.DrawEllipse(b, mSearchX, mSearchY, mSize, mSize)
            b.Dispose()
            CType(c, SolidBrush).Dispose()
            m.Dispose()
            g.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' In Pan mode, a move while m_MouseIsDown is set finishes the drag. It recenters the browser
    ''' map on CenterX/CenterY, clears the flag, puts the controls back at 0,0, records the new
    ''' center as OldCenter, refreshes the snapshot, and replots points when DrawPointSQL is set.
    ''' All other modes are ignored.
    ''' </summary>
    Private Sub frm_main_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If Not frmMainLoadFinish Then
            Exit Sub
        End If

        Select Case MapMode
            Case "Pan"

                If m_MouseIsDown = True Then
                    Me.Cursor = Cursors.Default
                    ' Invariant culture keeps "." as the decimal separator in the script text
                    ' whatever the system locale.
                    runScript("centermap(" & CenterX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & CenterY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ");", "centermap(" & CenterX.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & CenterY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ");", True)

                    m_MouseIsDown = False

                    TransparentPictureBox1.Left = 0
                    TransparentPictureBox1.Top = 0
                    WebMap.Top = 0
                    WebMap.Left = 0
                    WebGoogleMap.Top = 0
                    WebGoogleMap.Left = 0
                    PictureBox1.Top = 0
                    PictureBox1.Left = 0

                    OldCenterX = CenterX
                    OldCenterY = CenterY

                    ' The snapshot must follow the control resets so it is drawn at the origin.
                    WebToPicturebox()

                    If DrawPointSQL <> "" Then
                        showGPSPoint(DrawPointSQL)
                    End If

                End If
        End Select

    End Sub

    ''' <summary>
    ''' Keeps panelFileList along the bottom of PanelMap while it is shown. Example: PanelMap height
    ''' 600 at Y 30 gives Top = 600 − 100 + 30 − 10 = 520.
    ''' </summary>
    Private Sub WebMap_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebMap.SizeChanged
        If Not frmMainLoadFinish Then
            Exit Sub
        End If

        If panelFileList.Visible = True Then
            panelFileList.Width = PanelMap.Width
            panelFileList.Left = 0
            panelFileList.Top = PanelMap.Height - 100 + PanelMap.Location.Y - 10
        End If

        ' MapResize runs only when the form's size equals the stored formWidth/formHeight.
        If formWidth = Me.Width And formHeight = Me.Height Then
            PanelChanged = True
            MapResize()
        End If

    End Sub

    ''' <summary>
    ''' Reacts to status changes of WebMap by reading hidden fields in its page. Nothing happens
    ''' when Panel2 is collapsed, while dragging, or in Run mode. Otherwise the update timer is
    ''' armed with a count of 4 and the busy state is set before the page is read.
    ''' </summary>
    Private Sub WebMap_StatusTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebMap.StatusTextChanged
        'iDiary4D雲端電子地圖左下角顯示為目前的鼠標點之經緯度座標

        If rightPanel.Panel2Collapsed = True Then
            Exit Sub
        End If

        If m_MouseIsDrag = True Then
            Exit Sub
        End If

        If MapMode = "Run" Then
            Return
        End If

        TimerMapUpdateCount = 4
        TimerMapUpdate.Enabled = True

        If IfProcessing = False Then
            IsProcessing()
        End If

        ' Any error while reading the document is swallowed, so a page that is only partly loaded
        ' just skips these steps.
        If My.Computer.Network.IsAvailable = True Then
            Try
                Dim doc As HtmlDocument = WebMap.Document

                ' A non-empty locateX clears the locate flag.
                If doc IsNot Nothing AndAlso doc.All("locateX") IsNot Nothing AndAlso doc.All("locateX").GetAttribute("value") <> "" And locate = True Then
                    locate = False
                End If

                ' Runs once: the first time loadcheck has a value, the script sizes the map to
                ' WebMap, zooms to MapLayer + mapLayerDiffMap and centers it. mapinit then blocks
                ' later passes.
                If doc IsNot Nothing AndAlso doc.All("loadcheck") IsNot Nothing And mapinit = False Then
                    If doc.All("loadcheck").GetAttribute("value") <> "" Then
                        runScript("mapResize(" & WebMap.Width & "," & WebMap.Height & ");ZoomTo(" & MapLayer + mapLayerDiffMap & ");centermap(" & CenterX & "," & CenterY & ");", "", True)
                        mapinit = True
                        ' On this initialising pass, the snapshot is taken here and again by the
                        ' loadcheck block below.
                        WebToPicturebox()
                    End If
                End If

                If doc IsNot Nothing AndAlso doc.All("locateX") IsNot Nothing AndAlso doc.All("locateY") IsNot Nothing AndAlso doc.All("locateX").GetAttribute("value") <> "" And UpdateMarkLocate = True Then
                    ' saveMarkPos receives locateY first, then locateX.
                    saveMarkPos(doc.All("locateY").GetAttribute("value"), doc.All("locateX").GetAttribute("value"))
                End If

                If doc IsNot Nothing AndAlso doc.All("loadcheck") IsNot Nothing Then
                    If doc.All("loadcheck").GetAttribute("value") <> "" Then
                        WebToPicturebox()
                        EndProcessing()
                    End If
                End If

            Catch ex As Exception

            End Try
        End If


    End Sub

    ''' <summary>
    ''' Zooms in one layer while keeping the selection box on the same ground. The box edges are
    ''' turned into coordinates at the current MapLayer, then back into pixels at MapLayer + 1.
    ''' </summary>
    Private Sub BtnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomIn.Click

        ' Already at the deepest zoom, so nothing changes.
        If TrackbarZoom.Value = TrackbarZoom.Maximum Then
            Exit Sub
        End If

        ' A blank bmp2 clears the overlay drawn for the old zoom level.
        bmp2 = New Bitmap(MapWidth, MapHeight)
        TransparentPictureBox1.Image = bmp2

        Dim pNorth, pSouth, pWest, pEast As Double

        If MapComp = "map" Then
            ' Pixel to degree at the current layer. The forward step uses PIC_Size/2 − 1 on the
            ' min edges and + 1 on the max edges; the reverse step uses exactly PIC_Size/2.
            ' Example: MapHeight 600, SelectMinY 100, PIC_Size 10 gives 300 − 100 − 4 = 196 px
            ' above center.
            pNorth = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
            pSouth = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
            pWest = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
            pEast = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
        Else
            pNorth = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
            pSouth = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
            pWest = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth((MapLayer + mapLayerDiff)) / 1024
            pEast = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth((MapLayer + mapLayerDiff)) / 1024
        End If


        Try
            If MapComp = "map" Then
                ' Degree to pixel at the next layer. Continuing the example with pWidth(L) 0.2 and
                ' pWidth(L+1) 0.1: 196 px becomes 392, so SelectMinY = 300 − 5 − 392 = −97.
                SelectMinX = MapWidth / 2 - (PIC_Size / 2) + ((pWest - CenterX) * 1024 / (pWidth(MapLayer + 1)))
                SelectMinY = MapHeight / 2 - (PIC_Size / 2) - ((pNorth - CenterY) * 1024 / (pWidth(MapLayer + 1)))
                SelectMaxX = MapWidth / 2 - (PIC_Size / 2) + ((pEast - CenterX) * 1024 / (pWidth(MapLayer + 1)))
                SelectMaxY = MapHeight / 2 - (PIC_Size / 2) - ((pSouth - CenterY) * 1024 / (pWidth(MapLayer + 1)))
            Else
                SelectMinX = MapWidth / 2 - (PIC_Size / 2) + ((pWest - CenterX) * 1024 / (pGWidth((MapLayer + 1 + mapLayerDiff))))
                If pNorth - CenterY >= 0 Then
                    SelectMinY = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer + 1, CenterY, pNorth - CenterY, "N")
                Else
                    SelectMinY = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer + 1, CenterY, CenterY - pNorth, "S")
                End If
                SelectMaxX = MapWidth / 2 - (PIC_Size / 2) + ((pEast - CenterX) * 1024 / (pGWidth((MapLayer + 1 + mapLayerDiff))))
                If pSouth - CenterY >= 0 Then
                    SelectMaxY = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer + 1, CenterY, pSouth - CenterY, "N")
                Else
                    SelectMaxY = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer + 1, CenterY, CenterY - pSouth, "S")
                End If
            End If

        Catch ex As Exception
            '錯誤收集
            Dim ErrMsg As String = ex.StackTrace & vbCrLf
            Dim ErrParameter As String = ""
            ErrParameter &= "  SelectMinX = " & SelectMinX & vbCrLf
            ErrParameter &= "  SelectMaxX = " & SelectMaxX & vbCrLf
            ErrParameter &= "  SelectMinY = " & SelectMinY & vbCrLf
            ErrParameter &= "  SelectMaxY = " & SelectMaxY & vbCrLf
            ' On failure, the current Select values are logged under this tag, and the handler
            ' continues with whatever values were already assigned.
            Dim ErrSubName As String = "main_035-1"
            collectErr(ErrMsg, ErrParameter, ErrSubName)
        End Try

        ' 變更後,將原本的框選淨空
        SelectX = SelectMinX
        SelectY = SelectMinY
        ' Width and height run from min to max plus one PIC_Size.
        SelectWidth = SelectMaxX - SelectMinX + PIC_Size
        SelectHeight = SelectMaxY - SelectMinY + PIC_Size

        pic2.Visible = False
        lblGPSTimeInfo.Visible = False

        ' The conversion above used the old MapLayer, so it has to happen before the trackbar and
        ' MapLayer change here.
        TrackbarZoom.Value = TrackbarZoom.Value + 1
        chkTrackBarZoomValue()
        MapLayer = TrackbarZoom.Value

        UpdateEditMode2()

        ResetMap()

        If EditMode = 5 Then
            UpdateEditMode5()
        End If

        resetDTDiy()

        ' The snapshot comes last so it shows the new layer after the map and edit state have been
        ' reset.
        WebToPicturebox()


    End Sub

    ''' <summary>
    ''' Mirror of BtnZoomIn_Click, using MapLayer − 1 and the error tag "main_035-2". It does
    ''' nothing at the trackbar minimum.
    ''' </summary>
    Private Sub BtnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomOut.Click

        If TrackbarZoom.Value = TrackbarZoom.Minimum Then
            Exit Sub
        End If

        bmp2 = New Bitmap(MapWidth, MapHeight)
        TransparentPictureBox1.Image = bmp2

        Dim pNorth, pSouth, pWest, pEast As Double

        If MapComp = "map" Then
            ' Pixel to degree at the current layer, with the same PIC_Size/2 ∓ 1 offsets as zoom
            ' in.
            pNorth = CenterY + (MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
            pSouth = CenterY + (MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
            pWest = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pWidth(MapLayer) / 1024
            pEast = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pWidth(MapLayer) / 1024
        Else
            pNorth = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - (PIC_Size / 2 - 1), "N")
            pSouth = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - (PIC_Size / 2 + 1), "N")
            pWest = CenterX + (SelectMinX - MapWidth / 2 + (PIC_Size / 2 - 1)) * pGWidth((MapLayer + mapLayerDiff)) / 1024
            pEast = CenterX + (SelectMaxX - MapWidth / 2 + (PIC_Size / 2 + 1)) * pGWidth((MapLayer + mapLayerDiff)) / 1024
        End If

        Try

            If MapComp = "map" Then
                ' Degree to pixel at the previous layer, so the selection box shrinks on screen as
                ' the view widens.
                SelectMinX = MapWidth / 2 - (PIC_Size / 2) + ((pWest - CenterX) * 1024 / (pWidth(MapLayer - 1)))
                SelectMinY = MapHeight / 2 - (PIC_Size / 2) - ((pNorth - CenterY) * 1024 / (pWidth(MapLayer - 1)))
                SelectMaxX = MapWidth / 2 - (PIC_Size / 2) + ((pEast - CenterX) * 1024 / (pWidth(MapLayer - 1)))
                SelectMaxY = MapHeight / 2 - (PIC_Size / 2) - ((pSouth - CenterY) * 1024 / (pWidth(MapLayer - 1)))
            Else
                SelectMinX = MapWidth / 2 - (PIC_Size / 2) + ((pWest - CenterX) * 1024 / (pGWidth((MapLayer - 1 + mapLayerDiff))))
                If pNorth - CenterY >= 0 Then
                    SelectMinY = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer - 1, CenterY, pNorth - CenterY, "N")
                Else
                    SelectMinY = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer - 1, CenterY, CenterY - pNorth, "S")
                End If
                SelectMaxX = MapWidth / 2 - (PIC_Size / 2) + ((pEast - CenterX) * 1024 / (pGWidth((MapLayer - 1 + mapLayerDiff))))
                If pSouth - CenterY >= 0 Then
                    SelectMaxY = MapHeight / 2 - (PIC_Size / 2) - DegreeToPixel(MapLayer - 1, CenterY, pSouth - CenterY, "N")
                Else
                    SelectMaxY = MapHeight / 2 - (PIC_Size / 2) + DegreeToPixel(MapLayer - 1, CenterY, CenterY - pSouth, "S")
                End If
            End If

        Catch ex As Exception
            '錯誤收集
            Dim ErrMsg As String = ex.StackTrace & vbCrLf
            Dim ErrParameter As String = ""
            ErrParameter &= "  SelectMinX = " & SelectMinX & vbCrLf
            ErrParameter &= "  SelectMaxX = " & SelectMaxX & vbCrLf
            ErrParameter &= "  SelectMinY = " & SelectMinY & vbCrLf
            ErrParameter &= "  SelectMaxY = " & SelectMaxY & vbCrLf
            Dim ErrSubName As String = "main_035-2"
            collectErr(ErrMsg, ErrParameter, ErrSubName)
        End Try

        ' 變更後,將原本的框選淨空
        SelectX = SelectMinX
        SelectY = SelectMinY
        SelectWidth = SelectMaxX - SelectMinX + PIC_Size
        SelectHeight = SelectMaxY - SelectMinY + PIC_Size

        pic2.Visible = False
        lblGPSTimeInfo.Visible = False

        ' Again the layer changes only after the selection box has been converted with the old
        ' MapLayer.
        TrackbarZoom.Value = TrackbarZoom.Value - 1
        chkTrackBarZoomValue()
        MapLayer = TrackbarZoom.Value

        UpdateEditMode2()

        ResetMap()

        If EditMode = 5 Then
            UpdateEditMode5()
        End If

        resetDTDiy()

        WebToPicturebox()

    End Sub

    ''' <summary>
    ''' Page setup, print preview and print all work on PrintDocument1, which prints the map view
    ''' as shown (PictureBox1, the map with its tracks), scaled to fit within the page margins.
    ''' </summary>
    Private Sub ts_PageSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_PageSet.Click
        DlgPageSet.Document = PrintDocument1
        DlgPageSet.ShowDialog()
    End Sub

    Private Sub ts_PrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_PrintPreview.Click
        ' Mono's preview leaves its own print controller on the document; Print needs its own back.
        Dim controller As PrintController = PrintDocument1.PrintController
        dlgPrintPreview.Document = PrintDocument1
        dlgPrintPreview.ShowDialog()
        PrintDocument1.PrintController = controller
    End Sub

    Private Sub ts_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Print.Click
        PrintDocument1.Print()
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' With no image, the handler draws nothing and the page comes out blank.
        If PictureBox1.Image Is Nothing Then Exit Sub
        Dim img As Image = PictureBox1.Image
        ' The smaller ratio keeps the aspect ratio and fits both margins, and it can also scale
        ' up. Example: margins 650×900 and an 800×600 image give min(0.8125, 1.5) = 0.8125,
        ' printed as 650×488 (CInt rounds 487.5 to even).
        Dim scale As Double = Min(e.MarginBounds.Width / img.Width, e.MarginBounds.Height / img.Height)
        e.Graphics.DrawImage(img, e.MarginBounds.X, e.MarginBounds.Y, CInt(img.Width * scale), CInt(img.Height * scale))
    End Sub
End Class
