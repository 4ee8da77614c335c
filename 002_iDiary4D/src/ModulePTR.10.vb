Partial Module ModulePTR

    ''' <summary>
    ''' The last step of an import, as frm_ImportGPS_PTR does it: copies the points ProcessGPSData
    ''' left in GPSTemp into the GPSData table of their year, creating a missing year table and the
    ''' view, then empties GPSTemp. An empty GPSTemp copies nothing.
    ''' </summary>
    Public Sub CopyGPSTempToGPSData()
        Dim DT_Temp As DataTable = UDB_ExecuteSQL("select Min(GPSTime) as minGPSTime, Max(GPSTime) as maxGPSTime From GPSTemp")
        If DT_Temp.Rows(0).Item("minGPSTime") Is DBNull.Value Then Exit Sub

        ' The "s" format starts with the four-digit year, e.g. 2015-03-02T10:00:00 gives 2015.
        Dim minYear As Integer = CDate(DT_Temp.Rows(0).Item("minGPSTime")).ToString("s").Substring(0, 4)
        Dim maxYear As Integer = CDate(DT_Temp.Rows(0).Item("maxGPSTime")).ToString("s").Substring(0, 4)

        For year As Integer = minYear To maxYear
            Dim DT_YR As DataTable = UDB_ExecuteSQL("SELECT name FROM sqlite_master WHERE type='table' and name = @p0", "GPSData" & year)
            If DT_YR.Rows.Count = 0 Then
                AddGPSTable(year)
                GPS_YR &= year & ";"
                ResetView()
            End If
            UDB_ExecuteSQL("Insert into GPSData" & year & " Select * from GPSTemp Where GPSTime >= @p0 and GPSTime <= @p1", _
                           CDate(year & "-01-01T00:00:00").ToString("s"), CDate(year & "-12-31T23:59:59").ToString("s"))
        Next

        UDB_ExecuteSQL("Delete from GPSTemp")
    End Sub

End Module
