' Reads metadata from imported photo, video and audio files and turns it into display strings,
' timestamps, an orientation value or a duration. Sources are the ImportFileRec table queried by
' parent-folder name and file name, per-folder plrs.ini keys, EXIF property items read through
' System.Drawing, and a byte scan of AVI files. Timestamp readers return "yyyy:MM:dd HH:mm:ss"
' text, and ReadAviTime falls back to ReadAudioTime. ReadJpgThumb2 and ReadAviTime both use VB
' file number 1, so they must not run at the same time. Both switch the file to Normal attributes
' while reading and back to ReadOnly afterwards.
Imports System.IO
Imports System.Data.SqlClient
Imports ZzzzRangeBar
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Text
Partial Module Module1

    ''' <summary>
    ''' Returns a MemoryStream over the byte range of JpgFile whose start and end positions are
    ''' stored in plrs.ini, in a section named after the file. The caller owns the stream.
    ''' </summary>
    Public Function ReadJpgThumb2(ByVal JpgFile As String) As IO.Stream
        Dim inStart, inEnd As Integer
        Dim S As String = ""
        Dim backS As IO.Stream
        Dim FindFile As String = JpgFile.Substring(JpgFile.LastIndexOf("\") + 1)
        ' The ini is read from the same folder as the image, not from the per-user path used by
        ' the info readers below.
        Dim iniPloyRunningProgStr As String = Strings.Left(JpgFile, JpgFile.LastIndexOf("\") + 1) + "plrs.ini"
        ' A missing key yields "", and CInt("") throws before the file is opened, so the exception
        ' reaches the caller.
        inStart = CInt(GetINIKey(FindFile, "scount", "", iniPloyRunningProgStr))
        inEnd = CInt(GetINIKey(FindFile, "ecount", "", iniPloyRunningProgStr))

        File.SetAttributes(JpgFile, FileAttributes.Normal)
        'shareread fileopen
        FileOpen(1, JpgFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        Dim MemByte() As Byte
        Dim MemStrm As IO.Stream

        'read the stored thumbnail bytes from the original file
        Try
            ' The upper bound is inEnd - inStart, so the array holds inEnd - inStart + 1 bytes.
            ' For example, scount 100 and ecount 199 give 100 bytes, covering positions 100
            ' through 199 inclusive.
            ReDim MemByte(inEnd - inStart)
            ' In Binary mode the record number is a 1-based byte position, so reading starts
            ' exactly at byte inStart.
            FileGet(1, MemByte, inStart)
        Finally
            FileClose(1)
            File.SetAttributes(JpgFile, FileAttributes.ReadOnly)
        End Try

        MemStrm = New IO.MemoryStream(MemByte)
        ' The stream wraps MemByte itself, so this read copies the bytes onto themselves and
        ' leaves Position at the end. The next line rewinds it so the caller reads from the first
        ' byte.
        MemStrm.Read(MemByte, 0, MemByte.Length)
        MemStrm.Position = 0

        backS = MemStrm
        MemStrm = Nothing

        File.SetAttributes(JpgFile, FileAttributes.ReadOnly)
        Return backS
    End Function
    ''' <summary>
    ''' Builds a multi-line description of a video or audio file: name, size in KB, a time from
    ''' ImportFileRec with a label chosen by extension, plus memo and keyword from the per-user
    ''' plrs.ini when present.
    ''' </summary>
    Public Function ReadAviInfo(ByVal AviFile As String) As String
        Dim fileEX As String = IO.Path.GetExtension(AviFile)
        Dim strFileName As String = AviFile.Substring(AviFile.LastIndexOf("\") + 1)
        ' PID is the name of the file's immediate parent folder. For example, ...\File\P01\a.avi
        ' gives PID "P01" and file name "a.avi".
        Dim PID As String = Strings.Left(AviFile, AviFile.LastIndexOf("\"))
        PID = PID.Substring(PID.LastIndexOf("\") + 1)
        Dim backS As String
        Dim MyInfo As String = ""
        Dim vcdt As DataTable
        Dim vcds As String

        Try
            ' Single quotes are doubled so names containing an apostrophe still form a valid
            ' literal.
            vcds = "select * from ImportFileRec where PID='" & PID.Replace("'", "''") & "' and Filename='" & strFileName.Replace("'", "''") & "'"
            vcdt = UDB_ExecuteSQL(vcds)

            MyInfo = My.Resources.String0473 & strFileName
            MyInfo = MyInfo & vbCrLf & My.Resources.String0474 & GetFileSize(AviFile) & " KB"
            ' With no matching row, Rows(0) throws. The catch then returns only the name and size
            ' lines built so far.
            If vcdt.Rows(0).Item("FileTime") Is DBNull.Value = False Then
                ' The comparison is case-sensitive, so ".AVI" or ".MP3" gets the third, generic
                ' label.
                If fileEX = ".avi" Or fileEX = ".mpg" Then
                    MyInfo = MyInfo & vbCrLf & My.Resources.String0481 & Format(vcdt.Rows(0).Item("FileTime"), "yyyy-MM-dd HH:mm:ss")
                ElseIf fileEX = ".wav" Or fileEX = ".mp3" Or fileEX = ".wma" Or fileEX = ".mid" Then
                    MyInfo = MyInfo & vbCrLf & My.Resources.String0482 & Format(vcdt.Rows(0).Item("FileTime"), "yyyy-MM-dd HH:mm:ss")
                Else
                    MyInfo = MyInfo & vbCrLf & My.Resources.String0483 & Format(vcdt.Rows(0).Item("FileTime"), "yyyy-MM-dd HH:mm:ss")

                End If
            End If
            ' Each key is read twice: once to test for a non-empty value and once to append it.
            ' The path is built from UserID and the folder name, not from the file's own
            ' directory.
            If GetINIKey(strFileName, "memo", "", Application.StartupPath & "\User\" & UserID & "\File\" & PID & "\plrs.ini") <> "" Then MyInfo = MyInfo & vbCrLf & My.Resources.String0480 & GetINIKey(strFileName, "memo", "", Application.StartupPath & "\User\" & UserID & "\File\" & PID & "\plrs.ini")
            If GetINIKey(strFileName, "keyword", "", Application.StartupPath & "\User\" & UserID & "\File\" & PID & "\plrs.ini") <> "" Then MyInfo = MyInfo & vbCrLf & My.Resources.String0484 & GetINIKey(strFileName, "keyword", "", Application.StartupPath & "\User\" & UserID & "\File\" & PID & "\plrs.ini")
            backS = MyInfo
        Catch ex As Exception
            Dim LogStr, DataStr, SQLStr As String
            LogStr = ex.StackTrace & vbCrLf
            DataStr = ex.Message
            SQLStr = "Module1_042"
            collectErr(LogStr, DataStr, SQLStr)
            backS = MyInfo
        End Try
        Return backS
    End Function

    ''' <summary>
    ''' Builds a description of a JPEG: name, size, pixel dimensions, EXIF original date/time, the
    ''' ImportFileRec FileTime, camera make and model, and the plrs.ini memo. Lines stop at the
    ''' first failure.
    ''' </summary>
    Public Function ReadJpgInfo(ByVal JpgFile As String) As String
        Dim inx As Integer
        Dim PID As String = ""
        Dim Pi As Image
        Dim backS As String
        Dim vcdt As DataTable
        Dim vcds As String
        Dim MyInfo As String
        Dim J() As Byte

        Dim FindFile As String = JpgFile.Substring(JpgFile.LastIndexOf("\") + 1)
        PID = Strings.Left(JpgFile, JpgFile.LastIndexOf("\"))
        PID = PID.Substring(PID.LastIndexOf("\") + 1)
        ' The query runs outside the Try, so database errors propagate to the caller instead of
        ' producing a partial string.
        vcds = "select * from ImportFileRec where PID='" & PID.Replace("'", "''") & "' and Filename='" & FindFile.Replace("'", "''") & "'"
        vcdt = UDB_ExecuteSQL(vcds)
        MyInfo = ""

        Try
            ' Decoding from an in-memory copy leaves the file unlocked while the Image is alive,
            ' unlike Image.FromFile.
            Pi = Image.FromStream(New IO.MemoryStream(File.ReadAllBytes(JpgFile)))
            MyInfo = My.Resources.String0473 & FindFile
            MyInfo = MyInfo & vbCrLf & My.Resources.String0474 & GetFileSize(JpgFile) & " KB"
            MyInfo = MyInfo & vbCrLf & My.Resources.String0475 & Pi.Width & "x" & Pi.Height
            ' Tag 36867 is EXIF DateTimeOriginal. GetPropertyItem throws when the tag is absent,
            ' which ends the string here via the catch.
            J = Pi.GetPropertyItem(36867).Value
            MyInfo = MyInfo & vbCrLf & My.Resources.String0476
            Dim I As Integer = 0
            ' The loop stops one byte short to drop the trailing terminator. Only the first two
            ' colons become dashes, so "YYYY:MM:DD hh:mm:ss" is shown as "YYYY-MM-DD hh:mm:ss".
            For inx = 0 To UBound(J) - 1
                If Chr(J(inx)) = ":" And I < 2 Then
                    I += 1
                    MyInfo = MyInfo & "-"
                Else
                    MyInfo = MyInfo & Chr(J(inx))
                End If
            Next
            MyInfo = MyInfo & vbCrLf & My.Resources.String0477 & Format(vcdt.Rows(0).Item("FileTime"), "yyyy-MM-dd HH:mm:ss")
            ' Tags 271 and 272 are EXIF Make and Model, each copied without its last byte.
            J = Pi.GetPropertyItem(271).Value
            MyInfo = MyInfo & vbCrLf & My.Resources.String0478
            For inx = 0 To UBound(J) - 1
                MyInfo = MyInfo & Chr(J(inx))
            Next
            J = Pi.GetPropertyItem(272).Value
            MyInfo = MyInfo & vbCrLf & My.Resources.String0479
            For inx = 0 To UBound(J) - 1
                MyInfo = MyInfo & Chr(J(inx))
            Next
            If GetINIKey(FindFile, "memo", "", Application.StartupPath & "\User\" & UserID & "\File\" & PID & "\plrs.ini") <> "" Then MyInfo = MyInfo & vbCrLf & My.Resources.String0480 & GetINIKey(FindFile, "memo", "", Application.StartupPath & "\User\" & UserID & "\File\" & PID & "\plrs.ini")
            Pi.Dispose()
            backS = MyInfo
        Catch sa As Exception
            If Pi IsNot Nothing Then Pi.Dispose()
            backS = MyInfo
        End Try
        Return backS
    End Function

    ''' <summary>
    ''' Returns "Make Model" from EXIF with line feeds removed, or "" if the file can't be opened or
    ''' either tag is missing.
    ''' </summary>
    Public Function ReadJpgMake(ByVal JpgFile As String) As String
        Dim inx As Integer
        Dim Pi As Image
        Dim backS As String
        Dim J() As Byte
        backS = ""
        Try
            ' Image.FromFile keeps the file locked until Dispose, which is why both paths dispose
            ' Pi.
            Pi = Image.FromFile(JpgFile.Replace("\"c, IO.Path.DirectorySeparatorChar))
            J = Pi.GetPropertyItem(271).Value
            For inx = 0 To UBound(J) - 1
                backS = backS & Chr(J(inx))
            Next
            backS = backS & " "
            J = Pi.GetPropertyItem(272).Value
            For inx = 0 To UBound(J) - 1
                backS = backS & Chr(J(inx))
            Next
            backS = Replace(backS, vbLf, "")
            Pi.Dispose()
        Catch sa As Exception
            If Pi IsNot Nothing Then Pi.Dispose()
            backS = ""
        End Try
        Return backS
    End Function

    ''' <summary>
    ''' Returns the raw EXIF DateTimeOriginal text without its last byte, in the camera's
    ''' "YYYY:MM:DD hh:mm:ss" form, or "" on any failure.
    ''' </summary>
    Public Function ReadJpgTime(ByVal JpgFile As String) As String
        Dim inx As Integer
        Dim Pi As Image
        Dim backS As String
        backS = ""
        Try
            Pi = Image.FromFile(JpgFile.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Dim J() As Byte
            J = Pi.GetPropertyItem(36867).Value
            For inx = 0 To UBound(J) - 1
                backS = backS & Chr(J(inx))
            Next
            Pi.Dispose()
            ReadJpgTime = backS
            Dim nS As String
            ' Cameras can store a blank placeholder made only of spaces and colons. Stripping both
            ' leaves "", and that case is reported as no time.
            nS = backS.Replace(" ", "")
            nS = nS.Replace(":", "")
            If nS = "" Then ReadJpgTime = ""
        Catch sa As Exception
            If Pi IsNot Nothing Then Pi.Dispose()
            ReadJpgTime = ""
        End Try
    End Function

    ''' <summary>
    ''' Same as ReadJpgTime but for tag 36868, EXIF DateTimeDigitized, without the blank-placeholder
    ''' check.
    ''' </summary>
    Public Function ReadJpgCreateTime(ByVal JpgFile As String) As String
        Dim inx As Integer
        Dim Pi As Image
        Dim backS As String
        backS = ""

        Try
            Pi = Image.FromFile(JpgFile.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Dim J() As Byte
            J = Pi.GetPropertyItem(36868).Value
            For inx = 0 To UBound(J) - 1
                backS = backS & Chr(J(inx))
            Next
            Pi.Dispose()
            ReadJpgCreateTime = backS
        Catch sa As Exception
            If Pi IsNot Nothing Then Pi.Dispose()
            backS = ""
        End Try
        Return backS
    End Function

    ''' <summary>
    ''' Returns the first byte of the EXIF Orientation tag (274), defaulting to 1. A missing tag is
    ''' logged as Module1_006 and also yields 1.
    ''' </summary>
    Public Function ReadJpgOrientation(ByVal JpgFile As String) As Integer
        Dim Pi As Image
        Dim backS As Integer
        backS = 1
        Try
            Pi = Image.FromFile(JpgFile.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Dim J() As Byte
            J = Pi.GetPropertyItem(274).Value
            If J.Length > 0 Then
                backS = J(0)
            End If
            ReadJpgOrientation = backS
            Pi.Dispose()
        Catch ex As Exception
            If Pi IsNot Nothing Then Pi.Dispose()
            Dim LogStr, DataStr, SQLStr As String
            LogStr = ex.StackTrace & vbCrLf
            DataStr = ex.Message
            SQLStr = "Module1_006"
            collectErr(LogStr, DataStr, SQLStr)
            ReadJpgOrientation = 1
        End Try
        Return backS
    End Function

    ''' <summary>
    ''' Reads the original date/time tag through the TagNames enum and ASCII decoding. Unlike
    ''' ReadJpgTime, any open or tag failure propagates.
    ''' </summary>
    Public Function ReadJpgTime2(ByVal strFilename As String) As String
        Dim objExifData As System.Drawing.Image
        objExifData = System.Drawing.Image.FromFile(strFilename)
        Dim TagID As TagNames
        TagID = TagNames.ExifDTOrig
        Dim objPropItem As System.Drawing.Imaging.PropertyItem
        Try
            ' The property item's byte array is taken before Dispose, so decoding it afterwards
            ' does not need the image.
            objPropItem = objExifData.GetPropertyItem(TagID)
        Finally
            objExifData.Dispose()
        End Try
        Dim objText As New System.Text.ASCIIEncoding

        Dim strExifData As String = New String(objText.GetChars(objPropItem.Value))
        ' Drops the trailing terminator. A missing tag throws to the caller.
        strExifData = Mid(strExifData, 1, Len(strExifData) - 1)
        Return strExifData

    End Function

    ''' <summary>
    ''' Finds a recording timestamp embedded in an AVI's frame data and returns it as "yyyy:MM:dd
    ''' HH:mm:ss". It returns "" when the marker bytes are absent and ReadAudioTime's file-time
    ''' estimate when scanning fails.
    ''' </summary>
    Public Function ReadAviTime(ByVal AviFile As String) As String
        Dim BPos As Long
        ' JBuffer starts zeroed, so the first loop always runs. The first read is at position 5,
        ' and reads then step by 4, so tags are matched only on 4-byte boundaries.
        Dim JBuffer() As Byte = New Byte(3) {}
        Dim JBuffer2() As Byte = New Byte(500) {}
        Dim backStr As String
        Try
            File.SetAttributes(AviFile, FileAttributes.Normal)
            FileOpen(1, AviFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
            BPos = 1
            Do While Chr(JBuffer(0)) & Chr(JBuffer(1)) & Chr(JBuffer(2)) & Chr(JBuffer(3)) <> "movi"
                BPos += 4
                If BPos + 3 > LOF(1) Then Throw New EndOfStreamException()
                FileGet(1, JBuffer, BPos)
            Loop
            BPos += 4
            FileGet(1, JBuffer, BPos)
            ' Finds the first video data chunk ("00db" or "00dc") after "movi". This loop has no
            ' end-of-file test and relies on the 204800-byte cap below.
            Do While Not (Chr(JBuffer(0)) & Chr(JBuffer(1)) & Chr(JBuffer(2)) & Chr(JBuffer(3)) = "00db" Or Chr(JBuffer(0)) & Chr(JBuffer(1)) & Chr(JBuffer(2)) & Chr(JBuffer(3)) = "00dc")
                BPos += 4
                FileGet(1, JBuffer, BPos)

                If BPos > 204800 Then
                    FileClose(1)
                    File.SetAttributes(AviFile, FileAttributes.ReadOnly)
                    backStr = ""
                    If backStr = "" Then
                        backStr = ReadAudioTime(AviFile)
                    End If
                    GoTo ExitProgram
                End If
            Loop
            BPos += 4
            FileGet(1, JBuffer, BPos)
            Dim YY, MM, DD, HH, II, SS As String
            ' Skips to the second video chunk. The timestamp is read from that chunk rather than
            ' the first.
            Do While Not (Chr(JBuffer(0)) & Chr(JBuffer(1)) & Chr(JBuffer(2)) & Chr(JBuffer(3)) = "00db" Or Chr(JBuffer(0)) & Chr(JBuffer(1)) & Chr(JBuffer(2)) & Chr(JBuffer(3)) = "00dc")
                BPos += 4
                If BPos + 3 > LOF(1) Then Throw New EndOfStreamException()
                FileGet(1, JBuffer, BPos)
            Loop
            BPos += 4
            ' Reads 501 bytes starting just after the chunk's four-character id.
            FileGet(1, JBuffer2, BPos)
            ' The date is decoded only when bytes 462 and 467 are "b" and "c". Otherwise the
            ' method returns "" without the audio fallback.
            If Chr(JBuffer2(462)) & Chr(JBuffer2(467)) = "bc" Then
                DD = JBuffer2(464)
                MM = JBuffer2(465)
                YY = JBuffer2(466)
                SS = JBuffer2(469)
                II = JBuffer2(470)
                HH = JBuffer2(471)
                ' Each byte is packed BCD: low nibble plus ten times the masked high nibble. For
                ' example, 0x25 (37) gives 5 + 10*2 = 25. The masks cap the tens digit: day and
                ' hour 0–3, month 0–1, minute and second 0–7.
                DD = (CLng(DD) And 15) + 10 * (Int(CDbl(DD) / 16) And 3)
                MM = (CLng(MM) And 15) + 10 * (Int(CDbl(MM) / 16) And 1)
                YY = (CLng(YY) And 15) + 10 * (Int(CDbl(YY) / 16) And 15)
                SS = (CLng(SS) And 15) + 10 * (Int(CDbl(SS) / 16) And 7)
                II = (CLng(II) And 15) + 10 * (Int(CDbl(II) / 16) And 7)
                HH = (CLng(HH) And 15) + 10 * (Int(CDbl(HH) / 16) And 3)
                DD = Strings.Right("0" & DD, 2)
                MM = Strings.Right("0" & MM, 2)
                SS = Strings.Right("0" & SS, 2)
                II = Strings.Right("0" & II, 2)
                HH = Strings.Right("0" & HH, 2)
                ' The two-digit year becomes 20xx below 70 and 19xx otherwise. Month, day and time
                ' parts are zero-padded to two digits just above.
                If YY < 70 Then
                    YY = CDbl(YY) + 2000
                Else
                    YY = CDbl(YY) + 1900
                End If

            Else
                FileClose(1)
                File.SetAttributes(AviFile, FileAttributes.ReadOnly)
                backStr = ""
                GoTo ExitProgram
            End If
            FileClose(1)
            File.SetAttributes(AviFile, FileAttributes.ReadOnly)

            backStr = YY & ":" & MM & ":" & DD & " " & HH & ":" & II & ":" & SS
        Catch ex As Exception
            'need access right of reading and writing
            FileClose(1)
            Try : File.SetAttributes(AviFile, FileAttributes.ReadOnly) : Catch : End Try
            Dim LogStr, DataStr, SQLStr As String
            LogStr = ex.StackTrace & vbCrLf
            DataStr = ex.Message
            SQLStr = "Module1_007"
            collectErr(LogStr, DataStr, SQLStr)
            ' Any exception, including reaching end of file while searching for "movi", is logged
            ' as Module1_007 and replaced by the file-time estimate.
            backStr = ReadAudioTime(AviFile)
        End Try

ExitProgram:
        Return backStr
    End Function

    ''' <summary>
    ''' Returns a duration in whole seconds using a DirectShow filter graph, then GetDuration if
    ''' that fails, then 0.
    ''' </summary>
    Public Function getAudioDuration(ByVal AudioFile As String) As Double
        Try
            Dim g As New QuartzTypeLib.FilgraphManagerClass
            g.RenderFile(AudioFile)
            Dim iMediaPosition As QuartzTypeLib.IMediaPosition = CType(g, QuartzTypeLib.IMediaPosition)
            ' IMediaPosition.Duration is in seconds as a Double. CLng rounds it to a whole number.
            Dim oDuration As Long = CLng(iMediaPosition.Duration)
            getAudioDuration = oDuration
        Catch ex As Exception
            Try
                getAudioDuration = GetDuration(AudioFile)
            Catch ez As Exception
                Dim LogStr, DataStr, SQLStr As String
                ' When both attempts fail, the first (DirectShow) exception's details are logged,
                ' not the GetDuration one.
                LogStr = ex.StackTrace & vbCrLf
                DataStr = ex.Message
                SQLStr = "Module1_008"
                collectErr(LogStr, DataStr, SQLStr)
                getAudioDuration = 0
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Derives a start time from the file's last write time. It returns "" and logs Module1_009
    ''' with the path when the time or duration can't be read.
    ''' </summary>
    Public Function ReadAudioTime(ByVal AudioFile As String) As String
        Try
            Dim dt As DateTime = File.GetLastWriteTime(AudioFile)
            ' When ts_AudioTimeStart is checked, the write time is used as is. Otherwise the write
            ' time is treated as the end of the recording.
            If My.Forms.frm_main.ts_AudioTimeStart.Checked Then
                ReadAudioTime = Format(dt, "yyyy:MM:dd HH:mm:ss")
            Else
                ' The duration is subtracted in whole seconds. For example, a write time of
                ' 10:05:00 with a 300-second duration gives 10:00:00.
                Dim iDuration As Long = CLng(GetDuration(AudioFile))
                ReadAudioTime = Format(dt.AddSeconds(-iDuration), "yyyy:MM:dd HH:mm:ss")
            End If
        Catch ex As Exception
            Dim LogStr, DataStr, SQLStr As String
            LogStr = ex.StackTrace & vbCrLf
            DataStr = ex.Message
            SQLStr = "Module1_009 - " & AudioFile
            collectErr(LogStr, DataStr, SQLStr)
            ReadAudioTime = ""
        End Try
    End Function

End Module
