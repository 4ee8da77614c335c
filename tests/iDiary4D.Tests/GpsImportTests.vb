Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports iDiary4D
Imports Xunit

''' <summary>
''' Importing GPS logger text logs (plain or with encoded coordinates) through frm_ImportGPS and
''' ModulePTR, the overlap dialog, and the rules the log parser rests on.
''' </summary>
Public Class GpsImportTests

    ' The logger's start, stop and program-closed texts (Big5 in the file).
    Friend Const StartRec As String = "開始記錄"
    Friend Const StopRec As String = "停止記錄"
    Friend Const Closed As String = "關閉程式"

    Friend Shared ReadOnly Property Forms As Global.iDiary4D.My.MyProject.MyForms
        Get
            Return Global.iDiary4D.My.MyProject.Forms
        End Get
    End Property

    ' Point i of a log from 2012-05-01 02:00:00 UTC, 5 s apart, on a device clock at UTC+8:
    ' X,Y,GPS time,speed,angle,-,sats,system time,correction time,diff,status,altitude.
    Friend Shared Function Pt(i As Integer, Optional status As String = "", Optional sats As String = "8", Optional dx As Double = 0,
                              Optional sys As Boolean = True, Optional corr As Boolean = True) As String
        Dim t = #2012-05-01 02:00:00#.AddSeconds(i * 5)
        Return String.Join(",", (121.5 + dx + i * 0.0001).ToString(CultureInfo.InvariantCulture), (25.03 + i * 0.0001).ToString(CultureInfo.InvariantCulture),
                           t.ToString("yyyy/MM/dd HH:mm:ss"), "3", "90", "0", sats, If(sys, t.AddHours(8).ToString("yyyy/MM/dd HH:mm:ss"), ""),
                           If(corr, t.ToString("yyyy/MM/dd HH:mm:ss"), ""), "0", status, "35")
    End Function

    ' Points first..last, started and stopped.
    Friend Shared Function Track(first As Integer, last As Integer, Optional dx As Double = 0) As String()
        Return Enumerable.Range(first, last - first + 1).Select(Function(i) Pt(i, If(i = first, StartRec, If(i = last, StopRec, "")), dx:=dx)).ToArray
    End Function

    Friend Shared Function WriteLog(name As String, lines As IEnumerable(Of String)) As String
        Dim dir = Path.Combine(Path.GetTempPath, "gpsimport_test")
        Directory.CreateDirectory(dir)
        Dim f = Path.Combine(dir, name)
        File.WriteAllLines(f, lines, Encoding.GetEncoding(950))
        Return f
    End Function

    ' Answers the next overlap dialog: all stored ranges ticked (overwrite) or none (keep), the
    ' "only valid" and "apply to all" boxes, then Yes, or Cancel. Returns the waiting timer.
    Friend Shared Function AnswerOverlap(overwrite As Boolean, Optional onlyValid As Boolean = False, Optional applyAll As Boolean = False, Optional cancel As Boolean = False,
                                         Optional thenOverwrite As Boolean? = Nothing) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.OfType(Of frm_OverlayGPSDialog).FirstOrDefault(Function(f) f.Visible)
                               If d Is Nothing Then Exit Sub
                               t.Stop()
                               OverlapShown += 1
                               OverlapSize = d.Size
                               d.chkSelect.Checked = overwrite
                               d.CheckBox1.Checked = onlyValid
                               d.CheckBox2.Checked = applyAll
                               If thenOverwrite.HasValue Then d.chkSelect.Checked = thenOverwrite.Value
                               If cancel Then d.btnCancel.PerformClick() Else d.btnYes.PerformClick()
                           End Sub
        t.Start()
        Return t
    End Function
    Friend Shared OverlapShown As Integer
    Friend Shared OverlapSize As Drawing.Size

    ' A new user logged in, coordinates read as encoded or plain (ts_Encode / ts_NotEncode).
    Friend Shared Sub Login(id As String, encoded As Boolean)
        Answer()
        AccountTests.CreateFirstUser(id, "pw")
        Forms.frm_main.ts_Encode.Checked = encoded
        Forms.frm_main.ts_NotEncode.Checked = Not encoded
    End Sub

    ' The import window's "Import" button with these files picked.
    Friend Shared Sub Import(ParamArray files() As String)
        Dim f = Forms.frm_ImportGPS
        f.Show()
        ExportTests.AnswerFileDialog(f.OpenFileDialog1, files)
        f.Button1.PerformClick()
    End Sub

    Friend Shared Function Points() As DataTable
        Return UDB_ExecuteSQL("select * from GPSData2012 order by GPSTime")
    End Function

    Private Shared Function XAt(time As String) As Object
        Return Points.Select("GPSTime = #" & time & "#").Select(Function(r) r("X")).FirstOrDefault
    End Function

    <Fact>
    Public Sub PlainLogIsImportedFromTheMenuIntoTheTrackList()
        Login("gps1", False)
        Dim log = WriteLog("plain.txt", Track(0, 4))
        ExportTests.AnswerFileDialog(Forms.frm_ImportGPS.OpenFileDialog1, log)
        Forms.frm_main.btnImportGPS.PerformClick()
        Forms.frm_ImportGPS.Button1.PerformClick()

        Dim h = UDB_ExecuteSQL("select * from GPSHistory")
        Assert.Equal(1, h.Rows.Count)
        Assert.Equal(#2012-05-01 02:00:00#, CDate(h.Rows(0)("StartRecTime")))
        Assert.Equal(#2012-05-01 02:00:20#, CDate(h.Rows(0)("EndTime")))
        Dim d = Points()
        Assert.Equal(5, d.Rows.Count)
        Assert.Equal(121.5, CDbl(d.Rows(0)("X")), 6)
        Assert.Equal("S", d.Rows(0)("recStatus"))
        Assert.Equal("E", d.Rows(4)("recStatus"))
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSTemp").Rows.Count)
        Assert.Equal(1, Forms.frm_main.ListViewGPSData.Items.Count)
        Assert.Equal(2, Forms.frm_main.TabDataCtrl.SelectedIndex)
    End Sub

    ' ts_Encode: the program's own export writes encoded coordinates tagged RITI, which come back
    ' decoded; plain coordinates are refused while encoding is on.
    <Fact>
    Public Sub EncodedLogFromTheExportIsReadBackOnlyWithEncodingOn()
        Login("gps2", False)
        Import(WriteLog("plain.txt", Track(0, 4)))
        exportlist = {UDB_ExecuteSQL("select GPSID from GPSHistory").Rows(0)(0).ToString}
        Dim dir = Path.Combine(Path.GetTempPath, "gpsimport_export")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Dim export = Forms.frm_ExportGPS
        export.Show()
        export.txtDir.Text = dir & "\"
        Answer("OK")
        export.btnExport.PerformClick()
        Dim encoded = Directory.GetFiles(dir).Single
        Dim line = File.ReadAllLines(encoded)(1)
        Assert.EndsWith(",RITI", line)
        Assert.True(CDbl(line.Split(","c)(0)) > 180)

        Login("gps3", True)
        Import(WriteLog("plain.txt", Track(0, 4)))
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSHistory").Rows.Count)
        Import(encoded)
        Assert.Equal(1, UDB_ExecuteSQL("select * from GPSHistory").Rows.Count)
        Dim d = Points()
        Assert.Equal(5, d.Rows.Count)
        Assert.Equal(121.5001, CDbl(d.Rows(1)("X")), 6)
        Assert.Equal(25.0301, CDbl(d.Rows(1)("Y")), 6)
    End Sub

    ' A later log that covers part of a stored track: Cancel skips it, Yes with no range ticked
    ' keeps the stored points, Yes with the range ticked overwrites them.
    <Fact>
    Public Sub OverlapDialogSkipsKeepsOrOverwrites()
        Login("gps4", False)
        Import(WriteLog("first.txt", Track(0, 4)))
        Dim later = WriteLog("later.txt", Track(2, 6, dx:=1))
        OverlapShown = 0

        AnswerOverlap(False, cancel:=True)
        Import(later)
        Assert.Equal(1, OverlapShown)
        Assert.Equal(5, Points.Rows.Count)

        ' The dialog opens at the size it was given last.
        Dim ini = Path.Combine(Application.StartupPath, "User", UserID, "plrs.ini")
        SetINIKey(UserID, "OverlayGPSWidth", "500", ini)
        SetINIKey(UserID, "OverlayGPSHeight", "400", ini)
        AnswerOverlap(False)
        Import(later)
        Assert.Equal(New Drawing.Size(500, 400), OverlapSize)
        Assert.Equal(7, Points.Rows.Count)
        Assert.Equal(121.5002, CDbl(XAt("2012-05-01 02:00:10")), 6)
        Assert.Equal(122.5006, CDbl(XAt("2012-05-01 02:00:30")), 6)

        AnswerOverlap(True)
        Import(later)
        Assert.Equal(3, OverlapShown)
        Assert.Equal(7, Points.Rows.Count)
        Assert.Equal(121.5001, CDbl(XAt("2012-05-01 02:00:05")), 6)
        Assert.Equal(122.5002, CDbl(XAt("2012-05-01 02:00:10")), 6)

        ' A log that starts before the stored points keeps them and adds its own around them.
        AnswerOverlap(False)
        Import(WriteLog("around.txt", Track(-2, 8, dx:=2)))
        Assert.Equal(11, Points.Rows.Count)
        Assert.Equal(123.4999, CDbl(XAt("2012-05-01 01:59:55")), 6)
        Assert.Equal(122.5002, CDbl(XAt("2012-05-01 02:00:10")), 6)
    End Sub

    ' "Only valid" overwrites only between the new log's valid fixes and drops its points outside
    ' them; "apply to all" answers the later overlaps of the same import by itself.
    <Fact>
    Public Sub OverlapOnlyValidAndApplyToAll()
        Login("gps5", False)
        Import(WriteLog("first.txt", Track(0, 4)))
        ' Starts without a fix.
        Dim noFixFirst = Track(0, 4, dx:=1)
        noFixFirst(0) = Pt(0, StartRec, "0", dx:=1)
        Dim second = WriteLog("second.txt", noFixFirst)
        Dim third = WriteLog("third.txt", Track(1, 3, dx:=2))
        OverlapShown = 0
        AnswerOverlap(True, onlyValid:=True, applyAll:=True)
        ' Cancels a second showing, should one come.
        Dim fallback = AnswerOverlap(False, cancel:=True)
        fallback.Interval = 1000
        Import(second, third)
        fallback.Stop()

        Assert.Equal(1, OverlapShown)
        Assert.Equal(5, Points.Rows.Count)
        Assert.Equal(121.5, CDbl(XAt("2012-05-01 02:00:00")), 6)
        Assert.Equal(123.5002, CDbl(XAt("2012-05-01 02:00:10")), 6)
        Assert.Equal(122.5004, CDbl(XAt("2012-05-01 02:00:20")), 6)

        ' Unticked again after "apply to all", the ranges are kept here and in the later overlaps.
        AnswerOverlap(True, applyAll:=True, thenOverwrite:=False)
        Import(WriteLog("fourth.txt", Track(0, 4, dx:=3)), WriteLog("fifth.txt", Track(1, 3, dx:=4)))
        Assert.Equal(2, OverlapShown)
        Assert.Equal(123.5002, CDbl(XAt("2012-05-01 02:00:10")), 6)
    End Sub

    ' A database of the time of a single GPSData table has it split into tables by year at login.
    <Fact>
    Public Sub AnOldGPSDataTableIsSplitByYearAtLogin()
        Login("gps10", False)
        Import(WriteLog("plain.txt", Track(0, 4)))
        UDB_ExecuteSQL("drop view GPSData; create table GPSData as select * from GPSData2012; drop table GPSData2012")
        UDB_ExecuteSQL("insert into GPSData(GPSTime,X,Y) values ('2000-03-04T05:06:07',121.5,25.03)")
        UserDBConnection()
        Assert.Equal(1, UDB_ExecuteSQL("select * from GPSData2000").Rows.Count)
        Assert.Equal(5, Points.Rows.Count)
        Assert.Equal(0, UDB_ExecuteSQL("select * from sqlite_master where type='table' and name='GPSData'").Rows.Count)
    End Sub

    <Fact>
    Public Sub LogWithoutAValidFixAddsNoTrack()
        Login("gps6", False)
        Import(WriteLog("nofix.txt", {Pt(0, StartRec, "0"), Pt(1, "A"), Pt(2, "", "2"), Pt(3, StopRec, "0")}))
        Assert.Equal(0, UDB_ExecuteSQL("select * from GPSHistory").Rows.Count)
        Assert.Equal(0, UDB_ExecuteSQL("select * from sqlite_master where name = 'GPSData2012'").Rows.Count)
        Assert.Empty(Shown)
    End Sub

    ' Status letters A/D/F mean no fix (recStatus A, no coordinates), a run of equal status keeps
    ' its first point only, L is a flag mark, M a manual point; 1 to 3 satellites give B, none A,
    ' and "-" with a position counts as 13.
    <Fact>
    Public Sub StatusLettersAndSatelliteCountSetTheRecordStatus()
        Login("gps7", False)
        Import(WriteLog("letters.txt", {Pt(0, StartRec), Pt(1, "A"), Pt(2, "D"), Pt(3, "L"), Pt(4, "M"), Pt(5, "F"),
                                        Pt(6, "", "3"), Pt(7, "", "-"), Pt(8, "", "0"), Pt(9, StopRec)}))
        Dim d = Points()
        Dim status = d.Rows.Cast(Of DataRow).ToDictionary(Function(r) CDate(r("GPSTime")).Second, Function(r) r("recStatus").ToString)
        Assert.Equal({"S", "A", "L", "M", "A", "B", "", "A", "E"}, status.Values.ToArray)
        Assert.False(status.ContainsKey(10))
        Assert.Equal(1, CInt(d.Select("GPSTime = #2012-05-01 02:00:05#")(0)("ignoreCount")))
        Assert.Equal(DBNull.Value, XAt("2012-05-01 02:00:05"))
        Assert.Equal(DBNull.Value, XAt("2012-05-01 02:00:30"))
        Assert.Equal("L", d.Select("GPSTime = #2012-05-01 02:00:15#")(0)("flag"))
        Assert.Equal(13, CInt(d.Select("GPSTime = #2012-05-01 02:00:35#")(0)("SCount")))
    End Sub

    ' Start/stop markers split a log into tracks; the closing marker ends one and is dropped.
    <Fact>
    Public Sub MarkersSplitTheLogIntoTracks()
        Login("gps8", False)
        Import(WriteLog("sections.txt", Track(0, 1).Concat(Track(2, 5)).Concat({Pt(6, StartRec), Pt(7), Pt(8, Closed)})))
        Dim h = UDB_ExecuteSQL("select StartRecTime, EndRecTime from GPSHistory order by StartRecTime")
        Assert.Equal(3, h.Rows.Count)
        Assert.Equal(#2012-05-01 02:00:05#, CDate(h.Rows(0)("EndRecTime")))
        Assert.Equal(#2012-05-01 02:00:10#, CDate(h.Rows(1)("StartRecTime")))
        Assert.Equal(#2012-05-01 02:00:35#, CDate(h.Rows(2)("EndRecTime")))
        Assert.Equal(8, Points.Rows.Count)
        ' A track after one of two points starts at its own first point.
        Assert.Equal("S", Points.Select("GPSTime = #2012-05-01 02:00:10#")(0)("recStatus"))
    End Sub

    ' A point without correction time takes the device clock less the offset of the first
    ' corrected point; one with neither time is placed by its index at the average cycle.
    <Fact>
    Public Sub MissingCorrectionTimesAreDerived()
        Login("gps9", False)
        Import(WriteLog("nocorr.txt", {Pt(0, StartRec), Pt(1, corr:=False), Pt(2), Pt(3, sys:=False, corr:=False), Pt(4), Pt(5, StopRec, corr:=False)}))
        Dim times = Points.Rows.Cast(Of DataRow).Select(Function(r) CDate(r("GPSTime"))).ToArray
        Assert.Equal(Enumerable.Range(0, 6).Select(Function(i) #2012-05-01 02:00:00#.AddSeconds(i * 5)).ToArray, times)
    End Sub
End Class
