Imports System.Windows.Forms.DataVisualization.Charting

Public Class frm_TimeSpeedChart
    ''' <summary>
    ''' Each row must carry a GPSTime and a Speed column; the table has to be assigned before the
    ''' form loads, because Load plots it at once through Chart1_DataLoad.
    ''' </summary>
    Public DT As System.Data.DataTable
    ''' <summary>
    ''' The point currently drawn as a large red marker; Chart1_Mark_Data and ShowPoint both shrink
    ''' it back to a small blue circle before choosing another, so they keep at most one point
    ''' highlighted.
    ''' </summary>
    Public pntMarked As DataVisualization.Charting.DataPoint
    Public selectedDataPoint As DataPoint = Nothing
    ''' <summary>
    ''' One callout is reused for every click readout; it is added to the chart in Load and is only
    ''' moved, retitled and shown or hidden after that.
    ''' </summary>
    Private calloutAnnotation As New CalloutAnnotation

    Private Sub frm_TimeSpeedChart_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Save file
        Dim strFilePath As String
        ' The settings sit in a per-user ini file under the startup folder, with UserID as the
        ' section, and Load reads these same four keys back to restore the window.
        strFilePath = Application.StartupPath & "\User\" & UserID & "\plrs.ini"

        Call SetINIKey(UserID, "TimeSpeedWidth", Me.Width, strFilePath)
        Call SetINIKey(UserID, "TimeSpeedHeight", Me.Height, strFilePath)
        Call SetINIKey(UserID, "TimeSpeedStartX", Me.Location.X, strFilePath)
        Call SetINIKey(UserID, "TimeSpeedStartY", Me.Location.Y, strFilePath)
    End Sub

    Private Sub frm_TimeSpeedChart_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim strFilePath As String
        strFilePath = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' Set the size from the file if possible.
        If GetINIKey(UserID, "TimeSpeedWidth", "", strFilePath) <> "" Then Me.Width = GetINIKey(UserID, "TimeSpeedWidth", "", strFilePath)
        If GetINIKey(UserID, "TimeSpeedHeight", "", strFilePath) <> "" Then Me.Height = GetINIKey(UserID, "TimeSpeedHeight", "", strFilePath)

        ' The position is applied only when both X and Y were saved, so a half-written pair is
        ' ignored.
        If GetINIKey(UserID, "TimeSpeedStartX", "", strFilePath) <> "" And GetINIKey(UserID, "TimeSpeedStartY", "", strFilePath) <> "" Then
            Me.SetDesktopLocation(GetINIKey(UserID, "TimeSpeedStartX", "", strFilePath), GetINIKey(UserID, "TimeSpeedStartY", "", strFilePath))
        End If

        ' The series is filled first; the zero line and the axis titles follow, and both depend on
        ' the ts_SI unit setting.
        Chart1_DataLoad()
        Set_YAxis_Zero_Red()

        Chart1.Annotations.Add(calloutAnnotation)
        Chart1.Annotations(0).ClipToChartArea = "ChartArea1"
    End Sub

    Public Sub Chart1_DataLoad()
        Dim objSpeed = Chart1.Series("Speed")
        Dim dtPoint As DateTime
        objSpeed.Points.Clear()

        ' Each row becomes one point whose X is GPSTime shifted by dblLocalTimeZone when
        ' intTimeZoneType is 0, and by the GPS track offset otherwise; for example, 10:00 with an
        ' offset of 9 is plotted at 19:00.
        For Each rowData As DataRow In DT.Rows
            If intTimeZoneType = 0 Then
                dtPoint = CDate(rowData("GPSTime")).AddHours(dblLocalTimeZone)
            Else
                dtPoint = CDate(rowData("GPSTime")).AddHours(frm_main.TimeZoneHourForGpsTrack)
            End If

            ' With ts_SI checked the stored speed is plotted as is; otherwise it is scaled by the
            ' kilometre-to-mile factor, so 100 becomes 62.137.
            If (frm_main.ts_SI.Checked) Then
                objSpeed.Points.AddXY(dtPoint, rowData("Speed"))
            Else
                objSpeed.Points.AddXY(dtPoint, (rowData("Speed") * 0.62137))
            End If
        Next

        ' Labels show hours and minutes, and dragging the cursor selects a range to zoom into,
        ' snapping to 5-second steps.
        Chart1.ChartAreas("ChartArea1").AxisX.LabelStyle.Format = "HH:mm"
        Chart1.ChartAreas("ChartArea1").CursorX.IsUserEnabled = True
        Chart1.ChartAreas("ChartArea1").CursorX.IsUserSelectionEnabled = True
        Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.Zoomable = True
        Chart1.ChartAreas("ChartArea1").AxisX.ScrollBar.IsPositionedInside = True

        Chart1.ChartAreas("ChartArea1").CursorX.AutoScroll = True
        Chart1.ChartAreas("ChartArea1").CursorX.Interval = 5
        Chart1.ChartAreas("ChartArea1").CursorX.IntervalType = DateTimeIntervalType.Seconds
        Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.MinSizeType = DateTimeIntervalType.Seconds
        Chart1.ChartAreas("ChartArea1").AxisX.IsMarginVisible = False
    End Sub

    Public Sub Chart1_Mark_Data(ByVal dtime As DateTime)
        ' Nothing is marked when the form is not open.
        If IsOpen(Me.Name) = True Then
            If pntMarked IsNot Nothing Then
                pntMarked.MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle
                pntMarked.MarkerSize = 1
                pntMarked.MarkerColor = Color.RoyalBlue
                pntMarked.Label = Nothing
                pntMarked = Nothing
            End If

            Dim dtGPS As DateTime
            Dim dblGPSTime As Double
            ' If the shift fails, the error is ignored and dblGPSTime stays at 0, which is then
            ' searched for.
            Try
                If intTimeZoneType = 0 Then
                    dtGPS = dtime.AddHours(dblLocalTimeZone)
                    dblGPSTime = dtGPS.ToOADate
                Else
                    dtGPS = dtime.AddHours(frm_main.TimeZoneHourForGpsTrack)
                    dblGPSTime = dtGPS.ToOADate
                End If
            Catch ex As Exception
            End Try

            ' The time gets the same offset as Chart1_DataLoad and is converted to an OLE
            ' Automation date, so only a point whose X matches exactly is found.
            pntMarked = Chart1.Series("Speed").Points.FindByValue(dblGPSTime, "X")

            If pntMarked IsNot Nothing Then
                ' The click callout is hidden so that only the marked point's label shows the
                ' speed.
                calloutAnnotation.Visible = False
                pntMarked.MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle
                pntMarked.MarkerSize = 10
                pntMarked.MarkerColor = Color.Red

                If (frm_main.ts_SI.Checked) Then
                    pntMarked.Label = Math.Round(pntMarked.YValues(0), 1).ToString & My.Resources.String0377
                Else
                    pntMarked.Label = Math.Round(pntMarked.YValues(0), 1).ToString & My.Resources.String0547
                End If

                Chart1.Series("Speed").Points.ResumeUpdates()
            End If
        End If
    End Sub

    Private Sub Set_YAxis_Zero_Red()
        ' A strip of zero width at offset 0 with a 2-pixel red border draws a single red line at
        ' speed zero.
        Dim stpl = New StripLine()
        stpl.BorderColor = Color.Red
        stpl.IntervalOffset = 0
        stpl.StripWidth = 0
        stpl.BorderWidth = 2
        Chart1.ChartAreas("ChartArea1").AxisY.StripLines.Add(stpl)
        If (frm_main.ts_SI.Checked) Then
            Chart1.ChartAreas("ChartArea1").AxisY.Title = My.Resources.String0386 & "  (" & My.Resources.String0377 & " )"
        Else
            Chart1.ChartAreas("ChartArea1").AxisY.Title = My.Resources.String0386 & "  (" & My.Resources.String0547 & " )"
        End If
        Chart1.ChartAreas("ChartArea1").AxisX.Title = My.Resources.String0179
    End Sub

    ''' <summary>
    ''' Clicking a data point turns off zoom so the click does not start a range selection, converts
    ''' the point's time back to GPS time and asks frm_main to show it; clicking anywhere else turns
    ''' zoom back on.
    ''' </summary>
    Private Sub Chart1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseDown
        selectedDataPoint = Nothing
        Dim result As HitTestResult = Chart1.HitTest(e.X, e.Y)
        If result.ChartElementType = ChartElementType.DataPoint Then
            Dim series1 As DataVisualization.Charting.Series
            series1 = Chart1.Series("Speed")
            Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.Zoomable = False
            selectedDataPoint = DirectCast(result.Object, DataVisualization.Charting.DataPoint)
            Dim dtGPS As DateTime
            If intTimeZoneType = 0 Then
                ' The "s" round trip drops fractions of a second, and subtracting the offset
                ' undoes the shift made in Chart1_DataLoad.
                dtGPS = CType(CType(DateTime.FromOADate(selectedDataPoint.XValue), Date).ToString("s"), Date).AddHours(-dblLocalTimeZone)
            Else
                dtGPS = CType(CType(DateTime.FromOADate(selectedDataPoint.XValue), Date).ToString("s"), Date).AddHours(-frm_main.TimeZoneHourForGpsTrack)
            End If
            frm_main.ShowPoint(dtGPS)
            ' Anchors are percentages of the chart size: a click at x = 200 on an 800-pixel-wide
            ' chart gives 25.
            calloutAnnotation.AnchorX = (e.X * 100) / Chart1.Width
            calloutAnnotation.AnchorY = (e.Y * 100) / Chart1.Height

            If (frm_main.ts_SI.Checked) Then
                calloutAnnotation.Text = Math.Round(selectedDataPoint.YValues(0), 1).ToString & My.Resources.String0377
            Else
                calloutAnnotation.Text = Math.Round(selectedDataPoint.YValues(0), 1).ToString & My.Resources.String0547
            End If
            calloutAnnotation.Visible = True
        Else
            Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.Zoomable = True
        End If
    End Sub

    Private Sub Chart1_CursorPositionChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.CursorEventArgs) Handles Chart1.CursorPositionChanging
        ' Moving the X cursor hides the callout and puts the cursor's time in its text.
        If e.Axis.Name = Chart1.ChartAreas("ChartArea1").AxisX.Name Then
            ' Update the call-out's label text to the cursor's position on the axis
            calloutAnnotation.Text = CType(DateTime.FromOADate(e.NewPosition), Date)
            calloutAnnotation.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' This marks a point by its position in the series rather than by time; a negative index only
    ''' clears the current mark, and the label is the rounded speed with no unit appended.
    ''' </summary>
    Public Sub ShowPoint(ByVal index As Integer)
        If pntMarked IsNot Nothing Then
            pntMarked.MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle
            pntMarked.MarkerSize = 1
            pntMarked.MarkerColor = Color.RoyalBlue
            pntMarked.Label = Nothing
            pntMarked = Nothing
        End If
        If index < 0 Then
            Return
        End If

        pntMarked = Chart1.Series("Speed").Points.Item(index)

        If pntMarked IsNot Nothing Then
            calloutAnnotation.Visible = False
            pntMarked.MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle
            pntMarked.MarkerSize = 10
            pntMarked.MarkerColor = Color.Red
            pntMarked.Label = Math.Round(pntMarked.YValues(0), 1).ToString

            Chart1.Series("Speed").Points.ResumeUpdates()
        End If
    End Sub

End Class
