' Stand-in for the PTRDownloaderEXE COM server, the downloader of the USB GPS logger ("PTR").
' No logger can be plugged in here, so this one talks to a simulated logger: the folder named by
' the environment variable PTR_DEVICE_DIR. The logger is present when that folder holds id.txt.
'   id.txt     ProductID,DeviceID,FirmwareVersion              e.g. 0100,PTR00001,1.00
'   param.txt  ART,BUF,,OpMode,OwMode,OPNh,OPNm,CLSh,CLSm       e.g. 10,3,,0,1,8,00,18,30
'   log/*.txt  one file per recorded session (name order), lines in the logger's text format
'              (Big5, comma separated, the columns ModulePTR reads)
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace PTRDownloaderEXE

    Public Class PTRDownloader

        ' PTR_IdPath (the user's folder) is kept only; the simulated logger needs no file there.
        Public PTR_IdPath As String = ""
        Public PTR_LogFile As String = ""
        Public PTR_DownloadIndex As String = ""

        Public PTR_DeviceID As String = ""
        Public PTR_ProductID As String = ""
        Public PTR_FrimwareVersion As String = ""
        Public PTR_RecordingTimerSet As String = ""
        Public PTR_MemorySpaceWarning As Integer = 0
        Public PTR_PtrOperateMode As Integer = 0
        Public PTR_DataOverwriteMode As Integer = 0
        Public PTR_SystemOpenTimeHH As String = ""
        Public PTR_SystemOpenTimeMM As String = ""
        Public PTR_SystemCloseTimeHH As String = ""
        Public PTR_SystemCloseTimeMM As String = ""

        ' Written by the download thread and polled by the form's thread.
        Private strStatus As String = ""
        Private intRecIndex As Integer = 0
        Private intRecTotal As Integer = 0

        Private Function DevicePath(ByVal sName As String) As String
            Return Path.Combine(Environment.GetEnvironmentVariable("PTR_DEVICE_DIR"), sName)
        End Function

        Public Function connectPTR() As Boolean
            Return Environment.GetEnvironmentVariable("PTR_DEVICE_DIR") <> "" AndAlso File.Exists(DevicePath("id.txt"))
        End Function

        Public Sub disconnectPTR()
            ' The simulated logger keeps no open handle.
        End Sub

        ' First line of a file of the logger, "" when the logger or the file is missing.
        Private Function ReadDevice(ByVal sName As String) As String
            If Not connectPTR() OrElse Not File.Exists(DevicePath(sName)) Then Return ""
            Return (File.ReadAllLines(DevicePath(sName)).FirstOrDefault & "").Trim
        End Function

        Public Sub getPtrParameter()
            Dim sId() As String = (ReadDevice("id.txt") & ",,").Split(","c)
            PTR_ProductID = sId(0)
            PTR_DeviceID = sId(1)
            PTR_FrimwareVersion = sId(2)

            Dim sParam() As String = (ReadDevice("param.txt") & ",,,,,,,,").Split(","c)
            PTR_RecordingTimerSet = sParam(0)
            PTR_MemorySpaceWarning = Val(sParam(1))
            PTR_PtrOperateMode = Val(sParam(3))
            PTR_DataOverwriteMode = Val(sParam(4))
            PTR_SystemOpenTimeHH = sParam(5)
            PTR_SystemOpenTimeMM = sParam(6)
            PTR_SystemCloseTimeHH = sParam(7)
            PTR_SystemCloseTimeMM = sParam(8)
        End Sub

        Public Function setPtrParameter(ByVal sParam As String) As Boolean
            If Not connectPTR() Then Return False
            File.WriteAllText(DevicePath("param.txt"), sParam & vbCrLf)
            Return True
        End Function

        Public Function eraseGpsData() As Boolean
            If Not connectPTR() Then Return False
            For Each sFile As String In SessionFiles()
                File.Delete(sFile)
            Next
            Return True
        End Function

        ' The recorded sessions of the logger, in name order.
        Private Function SessionFiles() As String()
            If Not connectPTR() OrElse Not Directory.Exists(DevicePath("log")) Then Return New String() {}
            Dim sFiles() As String = Directory.GetFiles(DevicePath("log"), "*.txt")
            Array.Sort(sFiles, StringComparer.Ordinal)
            Return sFiles
        End Function

        ' Sessions separated by ",", fields by TAB: number, name, start date, start time (UTC, the
        ' first record's correction time), record count.
        Public Function getDataList() As String
            Dim sList As New List(Of String)
            Dim sFiles() As String = SessionFiles()
            For i As Integer = 0 To sFiles.Length - 1
                Dim sLines() As String = File.ReadAllLines(sFiles(i), Encoding.GetEncoding(950))
                Dim dStart As Date
                If sLines.Length > 0 Then
                    Dim s() As String = sLines(0).Split(","c)
                    If s.Length > 8 Then Date.TryParse(s(8), dStart)
                End If
                sList.Add((i + 1) & vbTab & Path.GetFileNameWithoutExtension(sFiles(i)) & vbTab & dStart.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & vbTab & dStart.ToString("HH:mm:ss", CultureInfo.InvariantCulture) & vbTab & sLines.Length)
            Next
            Return String.Join(",", sList)
        End Function

        Public Function getInfoList() As String
            Return getDataList()
        End Function

        Public Sub downloadAllData()
            Download(SessionFiles())
        End Sub

        ' PTR_DownloadIndex holds the 1-based session numbers, e.g. "1,3".
        Public Sub downloadSelectData()
            Dim sFiles() As String = SessionFiles()
            Dim sSelected As New List(Of String)
            For Each sIndex As String In PTR_DownloadIndex.Split(","c)
                If Val(sIndex) >= 1 And Val(sIndex) <= sFiles.Length Then sSelected.Add(sFiles(Val(sIndex) - 1))
            Next
            Download(sSelected.ToArray)
        End Sub

        ' The callers start the download on a thread of their own and then give "START"; the
        ' transfer begins at that word and ends with "END", which a caller may also give to cancel.
        Private Sub Download(ByVal sFiles() As String)
            Try
                Do While getDownloadStatus() <> "START"
                    Threading.Thread.Sleep(10)
                Loop
                Dim sLines As New List(Of String)
                For Each sFile As String In sFiles
                    sLines.AddRange(File.ReadAllLines(sFile, Encoding.GetEncoding(950)))
                Next
                Threading.Volatile.Write(intRecIndex, 0)
                Threading.Volatile.Write(intRecTotal, sLines.Count)
                Using objWriter As New StreamWriter(PTR_LogFile, False, Encoding.GetEncoding(950))
                    For Each sLine As String In sLines
                        If getDownloadStatus() = "END" Then Exit For
                        objWriter.WriteLine(sLine)
                        Threading.Volatile.Write(intRecIndex, intRecIndex + 1)
                    Next
                End Using
            Finally
                setDownloadStatus("END")
            End Try
        End Sub

        Public Sub setDownloadStatus(ByVal sStatus As String)
            Threading.Volatile.Write(strStatus, sStatus)
        End Sub

        Public Function getDownloadStatus() As String
            Return Threading.Volatile.Read(strStatus)
        End Function

        Public Function getDownloadRecIndex() As Integer
            Return Threading.Volatile.Read(intRecIndex)
        End Function

        Public Function getDownloadRecTotal() As Integer
            Return Threading.Volatile.Read(intRecTotal)
        End Function

    End Class

    Public Class PTRDownloaderClass
        Inherits PTRDownloader
    End Class

End Namespace
