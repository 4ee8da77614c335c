''' <summary>
''' Asked while files are geotagged by a click on the map: the time zone the camera's clock was set
''' to. The answer goes into frm_main.TimeZoneForFile (hours at the file's time),
''' frm_main.TimeZoneNameForFile and SelTimeZone (the zone's standard name). The window stays
''' loaded between files, so CheckBox ("same zone for the rest") and the last choice carry over.
''' </summary>
Public Class frm_SelectFileTimeZone

    Private Sub frm_SelectFileTimeZone_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tzis = TimeZoneInformation.EnumZones
        System.Array.Sort(tzis, New TimeZoneComparer)
        ComboBox1.Items.Clear()
        For Each tzi As TimeZoneInformation In tzis
            ComboBox1.Items.Add(tzi.ToString)
        Next
        ' The home zone is offered first; its display text is the list's key, as in frm_MergeProcess.
        ComboBox1.SelectedIndex = ComboBox1.Items.IndexOf(CurrentTimeZoneName)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox1.SelectedIndex < 0 Then
            frm_main.TimeZoneForFile = CurrentTimeZone
            frm_main.TimeZoneNameForFile = CurrentTimeZoneName
            SelTimeZone = CurrentStdTZName
        Else
            frm_main.TimeZoneNameForFile = ComboBox1.Text
            SelTimeZone = TZstdName(ComboBox1.Text)
            ' The offset in force at the file's own time, so daylight saving then counts.
            frm_main.TimeZoneForFile = TZoffset(SelTimeZone, frm_main.FileTimeForGetGPSHistory)
        End If
        Me.Close()
    End Sub
End Class
