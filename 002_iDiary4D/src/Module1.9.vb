' Maintains the per-user SQLite database and several support tasks for the application. It
' upgrades the user database schema in place, creates or replaces a user's folder and database
' from the template UserDB.db, and converts query results into DataTables. It also appends to,
' reads and rotates the error log in the startup folder, shows the error dialog, kills processes
' and recreates the downloader held in garvoviaPTR. The time-zone helpers map stored zone names to
' UTC offsets, and updateUserDBField uses TZstdName to backfill GPSHistory. The database work here
' goes through UDB_ExecuteSQL or the shared connUserDB, so both must be usable before these
' methods run.
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports System.Web
Imports System.Threading
Imports System.Data.SQLite

Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module Module1
#Region "Public Parameter"

    ''' <summary>
    ''' Holds the current downloader instance; resetGarvoviaPTR kills any running PTRDownloaderEXE
    ''' processes and replaces this instance.
    ''' </summary>
    Public garvoviaPTR As PTRDownloaderEXE.PTRDownloader

#End Region

    ''' <summary>
    ''' Brings an existing user database up to the current schema one step at a time. Each step has
    ''' its own Try with an empty Catch, so an exception from one step is discarded and the next
    ''' step still runs. In SQLite, CREATE TABLE and ADD COLUMN fail when the table or column
    ''' already exists, so running this again leaves the upgraded parts as they are.
    ''' </summary>
    Public Sub updateUserDBField()
        'change the LinkTable pk , rename it
        Dim subSql As String
        Try
            ' Rebuilds LinkTable with a composite key on (PPID, FID) and ON CONFLICT IGNORE.
            ' Duplicate pairs in the old table are dropped during the copy, so rows
            ' (1,5),(1,5),(2,5) become two rows. The drop and rename run in the same transaction
            ' batch as the copy.
            subSql = "Begin Transaction;Create  TABLE MAIN.[Temp_249040290]([PPID] Int,[FID] int, Primary Key(PPID,FID) ON CONFLICT Ignore  );"
            subSql = subSql & " Insert Into MAIN.[Temp_249040290] ([PPID],[FID]) "
            subSql = subSql & " Select [PPID],[FID] From MAIN.[LinkTable];"
            subSql = subSql & " Drop Table MAIN.[LinkTable];"
            subSql = subSql & " Alter Table MAIN.[Temp_249040290] Rename To [LinkTable];"
            subSql = subSql & " Commit Transaction;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table ImportDir  add column 'ifShare' bit not null default 0 ;"
            UDB_ExecuteSQL(subSql)
            ' Sets every existing row explicitly, matching the NOT NULL default of 0 given to the
            ' new column.
            subSql = "update ImportDir set ifShare = 0 ;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table UserProject  add column 'CoverFID' int;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "Create  TABLE MAIN.[DIYPOI]("
            subSql = subSql & "[ID] integer PRIMARY KEY AUTOINCREMENT NOT NULL"
            subSql = subSql & ",[CID] integer NOT NULL"
            subSql = subSql & ",[X] float"
            subSql = subSql & ",[Y] float"
            subSql = subSql & ",[Info] text"
            subSql = subSql & ",[writeTime] smalldatetime"
            subSql = subSql & ");"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "Create  TABLE MAIN.[DIYClass]("
            subSql = subSql & "[CID] integer PRIMARY KEY AUTOINCREMENT NOT NULL"
            subSql = subSql & ",[CName] text"
            subSql = subSql & ",[IconURL] text"
            subSql = subSql & ",[ShowLayer] int"
            subSql = subSql & ");"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "Create  TABLE MAIN.[ProjKeyword]("
            subSql = subSql & "[ID] integer PRIMARY KEY AUTOINCREMENT NOT NULL"
            subSql = subSql & ",[Keyword] varchar NOT NULL"
            subSql = subSql & ",[orderID] integer  DEFAULT [ID]"
            subSql = subSql & ");"
            UDB_ExecuteSQL(subSql)

            ' The seed inserts share a Try with the CREATE above, so an exception from the CREATE
            ' skips them and the twelve keyword rows are not added twice.
            subSql = "begin;"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##00');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##01');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##02');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##03');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##04');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##05');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##06');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##07');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##08');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##09');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##10');"
            subSql = subSql & "insert into ProjKeyword(keyword) values('##11');"
            subSql = subSql & "commit;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = " Create  TABLE MAIN.[PTR]("
            subSql &= " [PTRId] nvarchar(30) UNIQUE NOT NULL"
            subSql &= " ,[PTRAlias] nvarchar(30) NOT NULL"
            subSql &= " , Primary Key(PTRId)  "
            subSql &= " );"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "Create  TABLE MAIN.[FlagMark]("
            subSql = subSql & "[GPSTime] smalldatetime PRIMARY KEY NOT NULL"
            subSql = subSql & ",[Content] varchar ''"
            subSql = subSql & ");"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try

        Try
            subSql = "alter table UserProject  add column 'PTimeE' smalldatetime;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table ImportFileRec  add column 'Speed' int ;"
            UDB_ExecuteSQL(subSql)
            subSql = "alter table ImportFileRec  add column 'Z' int ;"
            UDB_ExecuteSQL(subSql)
            subSql = "alter table ImportFileRec  add column 'GPSTime' smalldatetime ;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try

        ' Adds GPSID and then backfills it, linking each imported file to the GPS history whose
        ' StartTime..EndTime range contains the file's GPSTime.
        Try
            subSql = "alter table ImportFileRec  add column 'GPSID' int;"
            UDB_ExecuteSQL(subSql)
            Dim i As Integer
            Dim dt, dtG As DataTable
            Dim ss As String
            ss = ""
            subSql = "Select FID, GPSTime from ImportFileRec where gpstime <> ''"
            dt = UDB_ExecuteSQL(subSql)
            For i = 0 To dt.Rows.Count - 1
                ' The time is formatted with "s" (yyyy-MM-ddTHH:mm:ss) and compared as text by
                ' BETWEEN, so a match depends on StartTime and EndTime being stored in the same
                ' sortable form. Only the first matching history row is used.
                subSql = "Select GPSID from GPSHistory where '" & CDate(dt.Rows(i)("gpstime")).ToString("s") & "' between StartTime and EndTime"
                dtG = UDB_ExecuteSQL(subSql)
                If dtG.Rows.Count > 0 Then
                    ' Updates are collected into one batch string and executed once after the
                    ' loop. Files with no matching history keep a NULL GPSID.
                    ss &= "update ImportFileRec set GPSID = " & dtG.Rows(0)("GPSID") & " where FID = " & dt.Rows(i)("FID") & "; "
                Else

                End If
            Next
            If ss <> "" Then
                UDB_ExecuteSQL(ss)
            End If
        Catch ex As Exception
        End Try

        Try
            subSql = "alter table ImportFileRec  add column 'ifGPSLink' bit not null default 0;"
            UDB_ExecuteSQL(subSql)
            ' A row whose gpstime is NULL matches neither update, because comparisons with NULL
            ' are not true, so it keeps the column default of 0.
            subSql = "update ImportFileRec set ifGPSLink = 0 where gpstime ='';"
            UDB_ExecuteSQL(subSql)
            subSql = "update ImportFileRec set ifGPSLink = 1 where gpstime <> '';"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table GPSData  add column 'ignoreCount' float(6) default 0;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table GPSData  add column 'recStatus' varchar(2);"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table GPSHistory  add column 'StartRecTime' smalldatetime;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table GPSHistory  add column 'EndRecTime' smalldatetime;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table GPSData  add column 'Orgicount' float(6) default 0;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table GPSData  add column 'recCycle' float default 0;"
            UDB_ExecuteSQL(subSql)
        Catch ex As Exception
        End Try
        Try
            subSql = "alter table GPSHistory  add column 'TZStdName' varchar(40);"
            UDB_ExecuteSQL(subSql)
            subSql = "select GPSID, TimeZoneName from GPSHistory"
            Dim dt As DataTable
            dt = UDB_ExecuteSQL(subSql)
            Dim i As Integer
            Dim s1 As String = ""
            subSql = ""
            For i = 0 To dt.Rows.Count - 1
                ' TZstdName returns an empty string for names it cannot match, so those rows get
                ' TZStdName = ''.
                s1 = TZstdName(dt.Rows(i)("TimeZoneName"))
                subSql &= "update GPSHistory set TZStdName = '" & s1 & "' where GPSID = " & dt.Rows(i)("GPSID") & ";"
            Next
            If subSql <> "" Then
                UDB_ExecuteSQL(subSql)
            End If
        Catch ex As Exception
        End Try

        ' Runs after every step, whether or not any step failed.
        frm_main.resetDTDiy()
    End Sub
    ''' <summary>
    ''' Kills every local process with the given name. The Try encloses the whole loop, so an
    ''' exception on one process stops the loop and skips the rest. That exception is logged under
    ''' code Module1_040.
    ''' </summary>
    Public Sub CloseProcessByName(ByVal sProcessName As String)
        Dim proc() As Process
        Dim i As Integer

        proc = Process.GetProcessesByName(sProcessName, System.Environment.MachineName)
        Try
            For i = 0 To proc.Length - 1
                proc(i).Kill()

                proc(i).Close()
                proc(i).Dispose()
            Next i
        Catch ex As Exception
            Dim strList As String = ex.StackTrace & vbNewLine
            Dim ErrMsg As String = ex.Message
            Dim ErrCode As String = "Module1_040"
            Call collectErr(strList, ErrMsg, ErrCode)
        End Try
    End Sub
    ''' <summary>
    ''' Maps a file extension to a category by case-insensitive comparison. The dot must be
    ''' included: ".JPG" gives "pic", but "jpg" gives "other". The audio extensions (.wav, .mp3,
    ''' .mid, .wma) and .wmv also return "video".
    ''' </summary>
    Public Function getFileType(ByVal FileExtension As String) As String
        Dim ss As String = LCase(FileExtension)
        If ss = ".jpg" Or ss = ".bmp" Or ss = ".gif" Then
            Return "pic"
        ElseIf ss = ".avi" Or ss = ".mpg" Or ss = ".mp4" Or ss = ".mov" Then
            Return "video"
        ElseIf ss = ".wav" Or ss = ".mp3" Or ss = ".mid" Or ss = ".wma" Or ss = ".wmv" Then
            Return "video"
        ElseIf ss = ".flv" Then
            Return "flv"
        ElseIf ss = ".doc" Or ss = ".docx" Then
            Return "doc"
        ElseIf ss = ".xls" Or ss = ".xlsx" Then
            Return "xls"
        ElseIf ss = ".ppt" Or ss = ".pptx" Then
            Return "ppt"
        Else
            Return "other"
        End If
    End Function
    ''' <summary>
    ''' Prepares the user's File and DB folders and copies the template UserDB.db from the startup
    ''' folder. If a database already exists, the user is asked first. Answering No moves the old
    ''' user folder aside and creates a fresh one. Answering Yes leaves everything unchanged.
    ''' </summary>
    Public Sub CreateDB(ByVal UserID As String)
        If IO.File.Exists(Application.StartupPath & "\User\" & UserID & "\DB\UserDB.db") Then
            If MsgBox(My.Resources.String0395 & UserID & My.Resources.String0394, vbYesNo) = MsgBoxResult.No Then
                GetFiles(Application.StartupPath & "\User\" & UserID)
                Dim iDIRy4Dstring As String = UserID
                ' The first test always succeeds because the user folder exists here, so at least
                ' one "x" is appended. For example, if "abc" and "abcx" both exist, the folder is
                ' moved to "abcxx".
                Do While IO.Directory.Exists(Application.StartupPath & "\User\" & iDIRy4Dstring)
                    iDIRy4Dstring = iDIRy4Dstring & "x"
                Loop
                IO.Directory.Move(Application.StartupPath & "\User\" & UserID, Application.StartupPath & "\User\" & iDIRy4Dstring)

                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\User\" & UserID & "\File\")
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\User\" & UserID & "\DB\")
                My.Computer.FileSystem.CopyFile(Application.StartupPath & "\UserDB.db", Application.StartupPath & "\User\" & UserID & "\DB\UserDB.db")
            End If
        Else
            My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\User\" & UserID & "\File\")
            My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\User\" & UserID & "\DB\")
            My.Computer.FileSystem.CopyFile(Application.StartupPath & "\UserDB.db", Application.StartupPath & "\User\" & UserID & "\DB\UserDB.db")
        End If
    End Sub
    ''' <summary>
    ''' Kill only starts process termination, so the short sleep gives the killed downloader
    ''' processes a moment before the new instance is created.
    ''' </summary>
    Public Sub resetGarvoviaPTR()
        Dim proclist As Process() = Process.GetProcessesByName("PTRDownloaderEXE")
        For Each proc As Process In proclist
            proc.Kill()
        Next
        Threading.Thread.Sleep(200)
        garvoviaPTR = New PTRDownloaderEXE.PTRDownloaderClass
    End Sub
    ''' <summary>
    ''' Runs Sql on the shared connUserDB and builds the DataTable by hand from the reader's schema
    ''' table. Column name, type, uniqueness, nullability and auto-increment are copied, then each
    ''' row's values are copied by column position.
    ''' </summary>
    Public Function ConvertDataReaderToTableManually(ByVal Sql As String) As DataTable
        Dim mc As New System.Data.SQLite.SQLiteCommand
        mc.Connection = connUserDB
        mc.CommandText = Sql
        Dim dr As SQLiteDataReader = mc.ExecuteReader
        Dim drSchema As DataTable = dr.GetSchemaTable
        Dim dataTable As New DataTable
        Dim colList As New List(Of DataColumn)

        ' When the reader gives no schema table, no columns are created and each row is added with
        ' no values.
        If Not (drSchema Is Nothing) Then
            For Each rowSchema As DataRow In drSchema.Rows
                Dim columnName As String = System.Convert.ToString(rowSchema("ColumnName"))
                Dim column As New DataColumn(columnName, CType(rowSchema("DataType"), Type))
                ' Because Unique and AllowDBNull are copied onto the columns, a result that
                ' repeats a unique value or has NULL in a non-null column makes Rows.Add throw. A
                ' result with two columns of the same name throws when the second column is added.
                column.Unique = CType(rowSchema("IsUnique"), Boolean)
                column.AllowDBNull = CType(rowSchema("AllowDBNull"), Boolean)
                column.AutoIncrement = CType(rowSchema("IsAutoIncrement"), Boolean)
                colList.Add(column)
                dataTable.Columns.Add(column)
            Next

        End If

        While dr.Read
            Dim dataRow As DataRow = dataTable.NewRow
            For i As Integer = 0 To colList.Count - 1
                dataRow(colList(i)) = dr(i)
            Next i
            dataTable.Rows.Add(dataRow)
        End While
        Return dataTable
    End Function
    ''' <summary>
    ''' Appends to forGARVOVIA.txt in the startup folder using code page 950, creating the file if
    ''' it does not exist. Each entry is a blank line, the current time, a blank line and then the
    ''' message.
    ''' </summary>
    Public Sub ErrorReport(ByVal ErrMsg As String)
        Dim SWpath As String = Application.StartupPath & "\forGARVOVIA.txt"
        Dim SW As IO.StreamWriter
        SW = My.Computer.FileSystem.OpenTextFileWriter(SWpath, True, System.Text.Encoding.GetEncoding(950))
        SW.WriteLine(vbNewLine & Now.ToString & vbNewLine)
        SW.WriteLine(ErrMsg)
        SW.Close()
        SW.Dispose()
    End Sub
    ''' <summary>
    ''' Returns the whole error log as text, read with the same code page 950 used by ErrorReport.
    ''' Opening the reader throws if the file does not exist, for example after FileRename has moved
    ''' it.
    ''' </summary>
    Public Function ReadErrReport()
        Dim SRpath As String = Application.StartupPath & "\forGARVOVIA.txt"
        Dim SR As IO.StreamReader
        Dim s
        SR = My.Computer.FileSystem.OpenTextFileReader(SRpath, System.Text.Encoding.GetEncoding(950))
        s = SR.ReadToEnd
        SR.Close()
        SR.Dispose()
        Return s
    End Function
    ''' <summary>
    ''' Copies the log to forGARVOVIA.bak, overwriting any earlier backup, and then deletes the log,
    ''' so the next ErrorReport starts a new file.
    ''' </summary>
    Public Sub FileRename()
        Dim OriFilePath As String = Application.StartupPath & "\forGARVOVIA.txt"
        Dim NewFilePath As String = Application.StartupPath & "\forGARVOVIA.bak"
        System.IO.File.Copy(OriFilePath, NewFilePath, True)
        System.IO.File.Delete(OriFilePath)
    End Sub
    ''' <summary>
    ''' Returns True when any response arrives within checkInternetTime milliseconds.
    ''' </summary>
    Public Function isInternetOK() As Boolean
        '// Create a new WebRequest object to the mentioned URL.
        Dim x As Net.WebRequest
        x = Net.WebRequest.Create("http://www.google.com/")
        Try
            '// The response object of WebRequest is created.
            '// This also sets the "Timeout" property.
            x.Timeout = checkInternetTime
            Dim r As Net.WebResponse = x.GetResponse()

            r.Close()
            x = Nothing
            Return True
        Catch ex As Exception
            '// If exception, then the DNS name cannot be resolved.
            x = Nothing
            ' GetResponse also throws for HTTP error statuses and timeouts, so those cases return
            ' False as well.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Shows the modal error dialog with the closing message. Label2 sits slightly lower for
    ''' languages other than English. GetError uses the same layout and differs only in the Label1
    ''' text.
    ''' </summary>
    Public Sub GetClosing()
        If Language = "en" Then
            ErrReport.Label1.Top = 15
            ErrReport.Label2.Top = 40
        Else
            ErrReport.Label1.Top = 15
            ErrReport.Label2.Top = 45
        End If
        ErrReport.Label1.Text = My.Resources.String0462
        ErrReport.Label2.Text = My.Resources.String0471
        ErrReport.ButtonRPT.Text = My.Resources.String0472
        ErrReport.ShowDialog()
    End Sub
    Public Sub GetError()
        If Language = "en" Then
            ErrReport.Label1.Top = 15
            ErrReport.Label2.Top = 40
        Else
            ErrReport.Label1.Top = 15
            ErrReport.Label2.Top = 45
        End If
        ErrReport.Label1.Text = My.Resources.String0463
        ErrReport.Label2.Text = My.Resources.String0471
        ErrReport.ButtonRPT.Text = My.Resources.String0472
        ErrReport.ShowDialog()
    End Sub
    ''' <summary>
    ''' Formats the message as "Reason:", the indented message and "Error Code : " with the code,
    ''' then appends the result to the log through ErrorReport.
    ''' </summary>
    Public Sub collectErr(ByVal ErrList As String, ByVal ErrMsg As String, ByVal ErrCode As String)
        ErrMsg = "Reason:" & vbCrLf & "  " & ErrMsg & vbCrLf & "" _
                         & "Error Code : " & ErrCode

        Call ErrorReport(ErrMsg)
    End Sub
    ''' <summary>
    ''' Keeps only the stack frames that contain "at iDiary4D", each indented by two spaces, and
    ''' puts them before the reason and error code. m starts at 9 and the loop exits once m drops
    ''' below 0, so at most ten frames are kept.
    ''' </summary>
    Public Sub collectCloseErr(ByVal ErrList As String, ByVal ErrMsg As String, ByVal ErrCode As String)
        Dim strList As String = ""
        Dim m As Integer = 9
        Dim i As Integer = ErrList.IndexOf("at iDiary4D")
        Dim j As Integer
        While i > -1
            ErrList = ErrList.Remove(0, i)
            ' Each frame is cut at the next vbNewLine plus its two characters, so every kept frame
            ' in ErrList is expected to end with a newline.
            j = ErrList.IndexOf(vbNewLine)
            strList &= "  " & ErrList.Substring(0, j + 2)
            ErrList = ErrList.Remove(0, j + 2)
            i = ErrList.IndexOf("at iDiary4D")
            m -= 1
            If m < 0 Then Exit While
        End While
        ErrMsg = strList & vbCrLf & "Reason:" & vbCrLf & "  " & ErrMsg & vbCrLf & "" _
                         & "Error Code :" & ErrCode
        Call ErrorReport(ErrMsg)
    End Sub
    ''' <summary>
    ''' Stores the zone in the module-level Tzi, replacing whatever that variable held before, and
    ''' returns the zone's UTC offset in hours at myTime.
    ''' </summary>
    Public Function getUtcOffset(ByVal myTZI As TimeZone, ByVal myTime As Date) As Double
        Tzi = myTZI
        Dim daylightTime As DaylightTime = Tzi.GetDaylightChanges(myTime.Year)

        Dim startDate As Date = myTime

        If startDate > daylightTime.Start And startDate < daylightTime.End Then
            '    ' Daylight saving.
            Return Tzi.GetUtcOffset(startDate).TotalHours
        Else
            '    ' Standard time.
            Return Tzi.GetUtcOffset(startDate).TotalHours
        End If


    End Function
    ''' <summary>
    ''' Finds the zone whose ToString() equals TZName and returns its standard name. Returns an
    ''' empty string when no zone matches.
    ''' </summary>
    Public Function TZstdName(ByVal TZName As String) As String
        Dim systemTZs As TimeZoneInformation() = TimeZoneInformation.EnumZones()
        ' Display each time zone's time.
        Dim _StandardName As String = ""
        For Each tziX As TimeZoneInformation In systemTZs
            If tziX.ToString() = TZName Then
                _StandardName = tziX.StandardName
                Exit For
            End If
        Next
        Return _StandardName
    End Function
    ''' <summary>
    ''' Converts localtime to UTC in the zone with the given standard name, converts back, and
    ''' returns the difference in hours. If the zone maps 12:00 local to 04:00 UTC, the result is 8.
    ''' When no zone matches, the loop ends and the function returns 0.
    ''' </summary>
    Public Function TZoffset(ByVal TZstdName As String, ByVal localtime As Date) As Double
        Dim systemTZs As TimeZoneInformation() = TimeZoneInformation.EnumZones()
        Dim utc As Date
        Dim stdName As String
        For Each tziX As TimeZoneInformation In systemTZs
            stdName = tziX.StandardName
            If tziX.StandardName = TZstdName Then
                utc = tziX.ToUniversalTime(localtime)
                Dim l As Date = tziX.FromUniversalTime(utc)
                Dim rtnTS As TimeSpan = l.Subtract(utc)
                Dim rtn As Double = rtnTS.TotalHours
                Return rtn
            End If
        Next
    End Function
    ''' <summary>
    ''' Works like TZoffset, but starts from a UTC time, so only the conversion from UTC is needed.
    ''' Returns 0 when no zone has the given standard name.
    ''' </summary>
    Public Function TZoffset_utc(ByVal TZstdName As String, ByVal utc As Date) As Double
        Dim systemTZs As TimeZoneInformation() = TimeZoneInformation.EnumZones()
        For Each tziX As TimeZoneInformation In systemTZs
            If tziX.StandardName = TZstdName Then
                Dim l As Date = tziX.FromUniversalTime(utc)
                Dim rtnTS As TimeSpan = l.Subtract(utc)
                Dim rtn As Double = rtnTS.TotalHours
                Return rtn
            End If
        Next
    End Function
    Public Function GetMotherBoardCode() As String '' 取出機板序號-MotherBoard sercial number
        '' 用-Win32_BaseBoard 這個CLASS可以取得資訊-GetObject("winmgmts:")
        Dim devCls As String = "Win32_BaseBoard"
        ' Late-bound WMI lookup of the Win32_BaseBoard instance whose key Tag is "Base Board".
        Dim dev As String = devCls & ".Tag=""Base Board"""
        Dim sn As String = ""
        Try
            Dim objs As Object = GetObject("winmgmts:")
            ' The serial number is trimmed, so a value padded with spaces still compares equal. An
            ' empty string is returned when the lookup throws.
            sn = objs.InstancesOf(devCls)(dev).SerialNumber.ToString().Trim
        Catch ex As Exception
            ' Where WMI does not answer (as under Mono) the error is logged and no serial is sent.
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "Module1_043")
        End Try
        Return sn
    End Function
    ''' <summary>
    ''' Reverses Coord_EnCode of frm_ExportGPS: undoes * 31 + 17, then drops the random digit on
    ''' each side and keeps the sign. For example 96785.67 gives "3121.57", which gives 121.5.
    ''' </summary>
    Public Function Coord_DeCode(ByVal coord As Double) As Double
        Dim strCoord As String
        Dim sign As Integer = 1
        ' The sign is set aside because the digit stripping below works on the absolute value.
        If coord < 0 Then sign = -1
        strCoord = Trim(CStr((Math.Abs(coord) - 17) / 31))
        strCoord = Mid(strCoord, 2, Len(strCoord) - 2)
        Return sign * Val(strCoord)
    End Function
    ''' <summary>
    ''' Sets key to value under HKEY_CURRENT_USER\Software\(product name)\section, creating the key if
    ''' it is missing.
    ''' </summary>
    Public Sub CreateRegKey(ByVal section As String, ByVal key As String, ByVal value As String)
        Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Application.ProductName & "\" & section)
            ' SetValue with a String stores a string registry value. The Using block closes the
            ' key even if SetValue throws.
            regKey.SetValue(key, value)
        End Using
    End Sub

End Module
