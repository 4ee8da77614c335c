' Plots altitude against time from the rows of DT, shifting each GPS time into a chosen time zone
' and showing metres or feet depending on frm_main.ts_SI. The window's size and position are saved
' to a per-user plrs.ini on close and restored on load. Load fills the series, draws a red line at
' zero altitude and adds the one callout annotation. Clicking a point sends its time, shifted back
' to GPS time, to frm_main.ShowPoint. Chart1_Mark_Data (by time) and ShowPoint (by index) share
' pntMarked, so only one point is shown red at a time.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class frm_TimeAltitudeChart
    Public DT As DataTable

    ''' <summary>
    ''' The point currently drawn red. Both marking methods first reset it to the series' marker
    ''' size with a green marker before marking another.
    ''' </summary>
    Public pntMarked As DataPoint
    Public selectedDataPoint As DataPoint = Nothing
    ''' <summary>
    ''' A single callout reused for every click. Load adds it to Chart1's annotations.
    ''' </summary>
    Dim calloutAnnotation As New CalloutAnnotation()

    Private Sub frm_TimeAltitudeChart_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim strFilePath As String = Application.StartupPath & "\User\" & UserID & "\" & "plrs.ini"
        ' RestoreBounds is used when the form is minimized or maximized, so the saved values are
        ' the normal window bounds rather than the full-screen ones.
        Dim rcBounds As Rectangle = If(Me.WindowState = FormWindowState.Normal, Me.Bounds, Me.RestoreBounds)
        Call SetINIKey(UserID, "TimeAltitueWidth", CStr(rcBounds.Width), strFilePath)
        Call SetINIKey(UserID, "TimeAltitueHeight", CStr(rcBounds.Height), strFilePath)
        Call SetINIKey(UserID, "TimeAltitueStartX", CStr(rcBounds.X), strFilePath)
        Call SetINIKey(UserID, "TimeAltitueStartY", CStr(rcBounds.Y), strFilePath)
    End Sub

    Private Sub frm_TimeAltitudeChart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strFilePath As String = Application.StartupPath & "\User\" & UserID & "\" & "plrs.ini"

        ' An empty result means no value was saved. A stored value that is not numeric makes CInt
        ' throw.
        If GetINIKey(UserID, "TimeAltitueWidth", "", strFilePath) <> "" Then
            Me.Width = CInt(GetINIKey(UserID, "TimeAltitueWidth", "", strFilePath))
        End If

        If GetINIKey(UserID, "TimeAltitueHeight", "", strFilePath) <> "" Then
            Me.Height = CInt(GetINIKey(UserID, "TimeAltitueHeight", "", strFilePath))
        End If

        ' The location is applied only when both X and Y were saved.
        If GetINIKey(UserID, "TimeAltitueStartX", "", strFilePath) <> "" And GetINIKey(UserID, "TimeAltitueStartY", "", strFilePath) <> "" Then
            Me.SetDesktopLocation(CInt(GetINIKey(UserID, "TimeAltitueStartX", "", strFilePath)), _
                                  CInt(GetINIKey(UserID, "TimeAltitueStartY", "", strFilePath)))
        End If

        ' The series is filled before the zero line and titles are set. Annotations(0) is taken to
        ' be the callout, which holds only while it is the first annotation in the collection.
        Call Chart1_DataLoad()
        Call Set_YAxis_Zero_Red()
        Chart1.Annotations.Add(calloutAnnotation)
        Chart1.Annotations(0).ClipToChartArea = "ChartArea1"

    End Sub

    Public Sub Chart1_DataLoad()

        Dim dtmSpecific As Date
        Dim dtmNew As Date

        Dim cht As Series = Chart1.Series("Altitude")
        ' Clearing first lets this method be called again to rebuild the series without
        ' duplicating points.
        cht.Points.Clear()

        For Each rowLoc As DataRow In DT.Rows

            ' A type of 0 uses dblLocalTimeZone; any other value uses
            ' frm_main.TimeZoneHourForGpsTrack. For example, a GPSTime of 12:00 with an offset of
            ' 9 is plotted at 21:00.
            If intTimeZoneType = 0 Then
                dtmSpecific = CDate(rowLoc("GPSTime"))
                dtmNew = dtmSpecific.AddHours(dblLocalTimeZone)


            Else
                dtmSpecific = CDate(rowLoc("GPSTime"))
                dtmNew = dtmSpecific.AddHours(frm_main.TimeZoneHourForGpsTrack)


            End If

            If frm_main.ts_SI.Checked = True Then
                cht.Points.AddXY(dtmNew, rowLoc("SeaLevelAltitude"))
            Else
                ' Converts metres to feet, so 100 m is plotted as 328.1.
                cht.Points.AddXY(dtmNew, rowLoc("SeaLevelAltitude") * 3.281)
            End If
        Next

        Chart1.ChartAreas.Item("ChartArea1").AxisX.LabelStyle.Format = "HH:mm"

        Chart1.ChartAreas("ChartArea1").CursorX.IsUserEnabled = True
        Chart1.ChartAreas("ChartArea1").CursorX.IsUserSelectionEnabled = True
        Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.Zoomable = True

        Chart1.ChartAreas("ChartArea1").AxisX.ScrollBar.IsPositionedInside = True


        Chart1.ChartAreas("ChartArea1").CursorX.AutoScroll = True
        ' The cursor moves in steps of 5 seconds along the time axis.
        Chart1.ChartAreas("ChartArea1").CursorX.Interval = 5
        Chart1.ChartAreas("ChartArea1").CursorX.IntervalType = DateTimeIntervalType.Seconds

        Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.MinSizeType = DateTimeIntervalType.Seconds

        Chart1.ChartAreas("ChartArea1").AxisX.IsMarginVisible = False

    End Sub
    Public Sub Chart1_Mark_Data(ByVal dtime As Date)

        Dim dblTimeInOADate As Double
        Dim SelectedDate As Date

        ' Does nothing while this form is not open.
        If IsOpen(Me.Name) = False Then Exit Sub

        If Not pntMarked Is Nothing Then
            pntMarked.MarkerStyle = MarkerStyle.Circle
            pntMarked.MarkerSize = Chart1.Series("Altitude").MarkerSize
            pntMarked.MarkerColor = Color.Green
            pntMarked.Label = Nothing
        End If

        ' If the shift fails, dblTimeInOADate keeps its default of 0.
        Try
            If intTimeZoneType = 0 Then
                SelectedDate = (dtime).AddHours(dblLocalTimeZone)
                dblTimeInOADate = SelectedDate.ToOADate
            Else
                SelectedDate = (dtime).AddHours(frm_main.TimeZoneHourForGpsTrack)
                dblTimeInOADate = SelectedDate.ToOADate
            End If

        Catch ex As Exception

        End Try

        ' FindByValue needs an exact X match. A time that was not plotted leaves pntMarked as
        ' Nothing, and no point is highlighted.
        pntMarked = Chart1.Series("Altitude").Points.FindByValue(dblTimeInOADate, "X")

        If Not pntMarked Is Nothing Then
            calloutAnnotation.Visible = False
            pntMarked.MarkerStyle = MarkerStyle.Circle
            pntMarked.MarkerSize = 10
            pntMarked.MarkerColor = Color.Red

            If frm_main.ts_SI.Checked = True Then
                pntMarked.Label = Math.Round(pntMarked.YValues(0), 1).ToString & My.Resources.String0379
            Else
                pntMarked.Label = Math.Round(pntMarked.YValues(0), 1).ToString & My.Resources.String0546
            End If

            Chart1.Series("Altitude").Points.ResumeUpdates()
        End If

    End Sub

    Private Sub Set_YAxis_Zero_Red()
        Dim stype As New StripLine


        stype.BorderColor = Color.Red
        stype.IntervalOffset = 0
        ' A strip of zero width at offset 0 draws only its 2-pixel red border, which marks sea
        ' level (Y = 0).
        stype.StripWidth = 0
        stype.BorderWidth = 2

        Chart1.ChartAreas("ChartArea1").AxisY.StripLines.Add(stype)

        If frm_main.ts_SI.Checked = True Then
            Chart1.ChartAreas("ChartArea1").AxisY.Title = My.Resources.String0385 & "  (" & My.Resources.String0379 & " )"
        Else
            Chart1.ChartAreas("ChartArea1").AxisY.Title = My.Resources.String0385 & "  (" & My.Resources.String0546 & " )"
        End If

        Chart1.ChartAreas("ChartArea1").AxisX.Title = My.Resources.String0179

    End Sub

    Private Sub Chart1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Chart1.MouseDown

        selectedDataPoint = Nothing
        Dim result As HitTestResult = Chart1.HitTest(e.X, e.Y)

        If (result.ChartElementType = ChartElementType.DataPoint) Then
            Dim series As Series = Chart1.Series("Altitude")
            ' Zoom is switched off while a point is being clicked, so the press does not begin a
            ' range selection. Clicking anywhere else switches it back on.
            Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.Zoomable = False
            selectedDataPoint = CType(result.Object, DataPoint)

            Dim tmeSelected As Date

            If intTimeZoneType = 0 Then
                ' Formatting with "s" drops fractions of a second, and the offset applied at load
                ' is then subtracted. For example, a point at 21:00:00 with an offset of 9 gives
                ' 12:00:00 GPS time.
                tmeSelected = CDate(Date.FromOADate(selectedDataPoint.XValue).ToString("s")).AddHours(-dblLocalTimeZone)
            Else
                tmeSelected = CDate(Date.FromOADate(selectedDataPoint.XValue).ToString("s")).AddHours(-frm_main.TimeZoneHourForGpsTrack)
            End If

            frm_main.ShowPoint(tmeSelected)

            ' Anchors are percentages of the chart size. A click at x = 300 on a 600-pixel-wide
            ' chart gives 50.
            calloutAnnotation.AnchorX = (e.X * 100) / Chart1.Width
            calloutAnnotation.AnchorY = (e.Y * 100) / Chart1.Height

            If frm_main.ts_SI.Checked = True Then
                calloutAnnotation.Text = Math.Round(selectedDataPoint.YValues(0), 1).ToString & My.Resources.String0379
            Else
                calloutAnnotation.Text = Math.Round(selectedDataPoint.YValues(0), 1).ToString & My.Resources.String0546
            End If

            calloutAnnotation.Visible = True
        Else
            Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.Zoomable = True

        End If
    End Sub

    Private Sub Chart1_CursorPositionChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.CursorEventArgs) Handles Chart1.CursorPositionChanging
        If e.Axis.Name = Chart1.ChartAreas("ChartArea1").AxisX.Name Then
            ' Moving the cursor hides the callout. The text is replaced with the cursor's date but
            ' is not shown until the next point click.
            calloutAnnotation.Text = CStr(Date.FromOADate(e.NewPosition))
            calloutAnnotation.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Highlights a point by its position in the series. A negative index only clears the current
    ''' highlight. Otherwise the index must be below the point count, or the indexer throws.
    ''' </summary>
    Public Sub ShowPoint(ByVal index As Integer)

        If Not pntMarked Is Nothing Then
            pntMarked.MarkerStyle = MarkerStyle.Circle
            pntMarked.MarkerSize = Chart1.Series("Altitude").MarkerSize
            pntMarked.MarkerColor = Color.Green
            pntMarked.Label = Nothing
            pntMarked = Nothing
        End If

        If index < 0 Then
            Exit Sub
        End If

        pntMarked = Chart1.Series("Altitude").Points(index)


        If Not pntMarked Is Nothing Then
            calloutAnnotation.Visible = False
            pntMarked.MarkerStyle = MarkerStyle.Circle
            pntMarked.MarkerSize = 10
            pntMarked.MarkerColor = Color.Red
            ' Unlike Chart1_Mark_Data, this label carries no unit suffix.
            pntMarked.Label = Math.Round(pntMarked.YValues(0), 1).ToString
            Chart1.Series("Altitude").Points.ResumeUpdates()
        End If

    End Sub

End Class
