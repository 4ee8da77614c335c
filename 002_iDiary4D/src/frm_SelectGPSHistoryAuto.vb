''' <summary>
''' Asked during geotagging in "select" mode when no track covers a file's time. It offers the
''' nearest track ending before the file time and the nearest one starting after it. The answer
''' goes into frm_main as addFiledataToGPSDataAuto reads it: SelectedGPSHistory is the chosen
''' GPSHistory row, SelectedGPSHistoryType 1 adds the file to the end of the earlier track, 2 to
''' the start of the later one, 5 leaves the file without a position. GPSHistoryChoice 1 keeps the
''' answer for the remaining files.
''' </summary>
Public Class frm_SelectGPSHistoryAuto

    Dim dtBefore As DataTable
    Dim dtAfter As DataTable

    Private Sub frm_SelectGPSHistoryAuto_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frm_SelectGPSHistoryAuto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tracks are stored in UTC, so the file time is shifted back by the camera's zone.
        Dim fileUTC As Date = frm_main.FileTimeForGetGPSHistory.AddHours(-frm_main.TimeZoneForFile)

        Label1.Text = "No track covers the file time " & Format(frm_main.FileTimeForGetGPSHistory, "yyyy/MM/dd HH:mm:ss") & ". Where should the file go?"

        dtBefore = UDB_ExecuteSQL("select * from GPSHistory where EndRecTime <= @p0 order by EndRecTime desc limit 1", fileUTC.ToString("s"))
        dtAfter = UDB_ExecuteSQL("select * from GPSHistory where StartRecTime >= @p0 order by StartRecTime limit 1", fileUTC.ToString("s"))

        rbBefore.Enabled = dtBefore.Rows.Count > 0
        If rbBefore.Enabled Then
            rbBefore.Text &= " (ends " & Format(ToLocalTime(dtBefore.Rows(0).Item("EndRecTime"), dtBefore.Rows(0).Item("TimeZone")), "yyyy/MM/dd HH:mm:ss") & ")"
        End If
        rbAfter.Enabled = dtAfter.Rows.Count > 0
        If rbAfter.Enabled Then
            rbAfter.Text &= " (starts " & Format(ToLocalTime(dtAfter.Rows(0).Item("StartRecTime"), dtAfter.Rows(0).Item("TimeZone")), "yyyy/MM/dd HH:mm:ss") & ")"
        End If

        If rbBefore.Enabled Then
            rbBefore.Checked = True
        ElseIf rbAfter.Enabled Then
            rbAfter.Checked = True
        Else
            rbSkip.Checked = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If rbBefore.Checked Then
            frm_main.SelectedGPSHistory = dtBefore
            frm_main.SelectedGPSHistoryType = 1
        ElseIf rbAfter.Checked Then
            frm_main.SelectedGPSHistory = dtAfter
            frm_main.SelectedGPSHistoryType = 2
        Else
            frm_main.SelectedGPSHistoryType = 5
        End If
        frm_main.GPSHistoryChoice = IIf(CheckBox1.Checked, 1, 0)
        Me.Close()
    End Sub
End Class
