Imports System.IO
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

Public Class RuleTests

    ' Every INI file (GARVOVIA.ini, plrs.ini) goes through these two routines.
    <Fact>
    Public Sub IniValuesAreWrittenAndReadBackByTheCodesOwnRoutines()
        Dim ini = Path.Combine(Path.GetTempPath, "rule_test.ini")
        If File.Exists(ini) Then File.SetAttributes(ini, FileAttributes.Normal) : File.Delete(ini)
        UserID = ""
        SetINIKey("RITI", "Language", "en", ini)
        Assert.False(File.Exists(ini))            ' nothing is written while no user is logged in
        UserID = "tester"
        SetINIKey("RITI", "Language", "en", ini)
        SetINIKey("a.jpg", "memo", "line one" & vbCrLf & "第二行", ini)
        SetINIKey("RITI", "Other", "x", ini)
        Assert.Equal("en", GetINIKey("RITI", "Language", "", ini))
        Assert.Equal("line one" & vbCrLf & "第二行", GetINIKey("a.jpg", "memo", "", ini))
        SetINIKey("RITI", "Other", Nothing, ini)  ' Nothing deletes the key: the default comes back
        Assert.Equal("none", GetINIKey("RITI", "Other", "none", ini))
        Assert.Equal("none", GetINIKey("Missing", "Language", "none", ini))
        UserID = ""
    End Sub

    Private Class Bar
        Inherits Zzzz.ZzzzRangeBar
        Public Sub Drag(fromX As Integer, toX As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, fromX, 10, 0))
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, toX, 10, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, toX, 10, 0))
        End Sub
    End Class

    ' The range bars of the main window, the track window, the time fix and the export rest on this.
    <Fact>
    Public Sub RangeBarThumbsClampAndRaiseRangeChanging()
        Dim b As New Bar With {.Width = 222, .Height = 40, .TotalMinimum = 0, .TotalMaximum = 100, .RangeMinimum = 20, .RangeMaximum = 60}
        Dim changes = 0
        AddHandler b.RangeChanging, Sub() changes += 1
        b.Drag(10 + 40, 500)             ' the minimum thumb cannot pass the maximum one
        Assert.Equal(60, b.RangeMinimum)
        b.Drag(10 + 120 + 11, 10000)       ' nor the maximum thumb the total
        Assert.Equal(100, b.RangeMaximum)
        b.Drag(10 + 120, -500)
        Assert.Equal(0, b.RangeMinimum)
        Assert.Equal(3, changes)
        b.RangeMaximum = 500
        Assert.Equal(100, b.RangeMaximum)
    End Sub

    ' Track times are stored in UTC and shown in a chosen zone.
    <Fact>
    Public Sub TimeZonesConvertBothWaysAndSortWestToEast()
        Dim zones = TimeZoneInformation.EnumZones()
        Dim taipei = zones.First(Function(z) z.StandardName = "Asia/Taipei")
        Assert.Equal(-480, taipei.StandardBias)
        Dim utc = New Date(2012, 5, 1, 2, 0, 0)
        Assert.Equal(New Date(2012, 5, 1, 10, 0, 0), taipei.FromUniversalTime(utc))
        Assert.Equal(utc, taipei.ToUniversalTime(New Date(2012, 5, 1, 10, 0, 0)))
        Dim ny = zones.First(Function(z) z.StandardName = "America/New_York")
        Assert.Equal(New Date(2012, 5, 1, 4, 0, 0), ny.ToUniversalTime(New Date(2012, 5, 1, 0, 0, 0)))   ' summer time
        Array.Sort(zones, New TimeZoneComparer)
        Assert.True(Array.IndexOf(zones, ny) < Array.IndexOf(zones, taipei))
    End Sub
End Class
