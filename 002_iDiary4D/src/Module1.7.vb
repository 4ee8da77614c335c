' Helpers shared across the program for photo and video metadata, SQL on the user, shared-user and
' system databases, and INI keys. The JPEG writers copy the image to a "_tmp" file, load a Bitmap
' from that copy, change property items, save over the original and delete the copy. The GPS
' readers and writers meet in a 24-byte layout of three unsigned rationals. The database helpers
' use module-level connections (connUserDB, connShareUserDB, connSysDB) that the matching
' Connection subs must open first, and each local query that succeeds leaves its database file
' ReadOnly, as the INI and JPEG writers do with their files. UserDBConnection also moves rows of
' an old GPSData table into per-year tables before refreshing fields and the view.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.security
Imports System.Security.Cryptography
Imports System.IO
Imports System.ComponentModel

Partial Module Module1

    ''' <summary>
    ''' Finds a video's length in seconds through the Windows Shell's folder details. It returns 0
    ''' when the file is missing, when no item in the folder matches its name, or when none of
    ''' detail columns 0 to 50 holds text shaped like hh:mm:ss.
    ''' </summary>
    Public Function GetDuration(ByVal MovieFullPath As String) As Double
        Dim result As String = ""
        If (System.IO.File.Exists(MovieFullPath) = True) Then
            Dim fso As Object, FolderItem As Object
            ' Late-bound COM object, so the Namespace, Items and GetDetailsOf calls below are
            ' resolved at run time.
            fso = CreateObject("Shell.Application")
            FolderItem = fso.Namespace(System.IO.Path.GetDirectoryName(MovieFullPath))
            Dim filename As String
            For Each itm In FolderItem.Items
                ' An item name with a dot is compared with the full file name, and one without a
                ' dot with the name minus its extension, so a folder that lists names without
                ' extensions still matches.
                If itm.Name.ToString.Contains(".") = True Then
                    filename = System.IO.Path.GetFileName(MovieFullPath)
                Else
                    filename = System.IO.Path.GetFileNameWithoutExtension(MovieFullPath)
                End If
                If itm.Name.ToString.ToLower = filename.ToLower Then

                    For i As Integer = 0 To 50

                        result = FolderItem.GetDetailsOf(itm, i).ToString

                        If result.Length > 7 Then
                            ' Only exactly eight characters with colons at zero-based positions 2
                            ' and 5 count as a duration; the first column that fits wins and later
                            ' columns are not read.
                            If result.Length = 8 And result.Substring(2, 1) = ":" And result.Substring(5, 1) = ":" Then

                                Dim Vid_times As String()
                                Vid_times = Split(result, ":")


                                ' Each part is a string turned into a number by late binding:
                                ' "01:02:03" gives 1*3600 + 2*60 + 3 = 3723.
                                Return Vid_times(0) * 3600 + Vid_times(1) * 60 + Vid_times(2)
                            End If

                        End If

                    Next

                End If
            Next


            ' Reached when the matching item has no duration-shaped column or no item matches.
            Return 0


        End If

        Return 0
    End Function

    ''' <summary>
    ''' Writes NewTime, as text with a trailing null, into property item 36867 of a JPEG and saves
    ''' over the file, which ends ReadOnly. When item 36868 reads as empty, it first receives the
    ''' old 36867 text.
    ''' </summary>
    Public Sub WriteJpgOriTime(ByVal JpgFile As String, ByVal NewTime As String)
        Dim OriMemo As String = ""
        Dim GPS As String = ""
        ' The Bitmap is loaded from this copy, so the original path stays free for Save to
        ' overwrite; an older _tmp is replaced.
        IO.File.Copy(JpgFile, JpgFile & "_tmp", True)

        Dim enc As Encoding = System.Text.Encoding.UTF8
        Dim idx As Integer
        Dim newimg As New Bitmap(JpgFile & "_tmp")
        Try
            ' If either item is absent, GetPropertyItem throws and the outer Catch logs
            ' Module1_011 before Save, so JpgFile keeps its content.
            Dim pro_Ori As PropertyItem = newimg.GetPropertyItem(36867)
            Dim pro_GPS As PropertyItem = newimg.GetPropertyItem(36868)
            Try
                ' UBound - 1 stops before the last byte, the one the writes below fill with a
                ' null, and Chr turns each byte into one character; a single-byte item yields an
                ' empty string.
                For idx = 0 To UBound(pro_Ori.Value) - 1
                    OriMemo = OriMemo & Chr(pro_Ori.Value(idx))
                Next
                For idx = 0 To UBound(pro_GPS.Value) - 1
                    GPS = GPS & Chr(pro_GPS.Value(idx))
                Next

            Catch ex As Exception

                Dim st As String = ex.StackTrace & vbCrLf
                Dim msg As String = ex.Message
                Dim str As String = "Module1_010"

                collectErr(st, msg, str)

                '新增 sort 時間未改寫bug
                GPS = ""
                ' With GPS empty, the branch below then writes NewTime into both items.
                OriMemo = NewTime

            End Try
            ' Example: if 36868 holds only its terminator, GPS is "" and the old 36867 text moves
            ' into 36868 before NewTime replaces 36867; otherwise 36868 is left as it is.
            If (GPS = "") Then
                pro_GPS.Value = enc.GetBytes(OriMemo & vbNullChar)
                newimg.SetPropertyItem(pro_GPS)
                pro_Ori.Value = enc.GetBytes(NewTime & vbNullChar)
                newimg.SetPropertyItem(pro_Ori)
                newimg.Save(JpgFile)

            Else
                pro_Ori.Value = enc.GetBytes(NewTime & vbNullChar)
                newimg.SetPropertyItem(pro_Ori)
                newimg.Save(JpgFile)

            End If


            ' Disposed before the delete so the handle on the _tmp copy is released.
            newimg.Dispose()


            File.SetAttributes(JpgFile, FileAttributes.ReadOnly)
            If File.Exists(JpgFile & "_tmp") Then
                File.Delete(JpgFile & "_tmp")

            End If
        Catch ex As Exception

            Dim st As String = ex.StackTrace & vbCrLf
            Dim msg As String = ex.Message
            Dim str As String = "Module1_011"

            collectErr(st, msg, str)

            ' newimg was created before the Try, so it exists here and can be disposed.
            newimg.Dispose()
            File.SetAttributes(JpgFile, FileAttributes.ReadOnly)
            If File.Exists(JpgFile & "_tmp") Then
                File.Delete(JpgFile & "_tmp")
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Writes lat and lng into a JPEG's GPS position items in the 24-byte form that MakeGPSBytes
    ''' builds, with the sign moved into the reference letters, then saves over the file through a
    ''' _tmp copy as WriteJpgOriTime does.
    ''' </summary>
    Public Sub WriteJpgGPS(ByVal JpgFile As String, ByVal lat As Double, ByVal lng As Double)
        Dim GPS As String = ""
        Dim OriMemo As String = ""
        ' Without the overwrite flag, a leftover _tmp makes Copy throw, and because this line is
        ' outside the Try the exception reaches the caller.
        IO.File.Copy(JpgFile, JpgFile & "_tmp")

        Dim enc As Encoding = System.Text.Encoding.UTF8
        Dim newimg As New Bitmap(JpgFile & "_tmp")

        Try
            ' The positions and their references (items 1 and 3) must already exist. Otherwise
            ' the Catch logs Module1_012 and JpgFile keeps its old content, though it is still
            ' set ReadOnly.
            Dim pro_lat As PropertyItem = newimg.GetPropertyItem(2)
            Dim pro_lng As PropertyItem = newimg.GetPropertyItem(4)
            Dim pro_latRef As PropertyItem = newimg.GetPropertyItem(1)
            Dim pro_lngRef As PropertyItem = newimg.GetPropertyItem(3)

            ' Written as MakeLat and _GPSLat read them: the rationals, and the sign as S or W.
            pro_lat.Value = MakeGPSBytes(lat)
            newimg.SetPropertyItem(pro_lat)
            ' Zero counts as N here and as E below.
            pro_latRef.Value = enc.GetBytes(IIf(lat < 0, "S", "N") & vbNullChar)
            newimg.SetPropertyItem(pro_latRef)

            pro_lng.Value = MakeGPSBytes(lng)
            newimg.SetPropertyItem(pro_lng)
            pro_lngRef.Value = enc.GetBytes(IIf(lng < 0, "W", "E") & vbNullChar)
            newimg.SetPropertyItem(pro_lngRef)

            ' Save targets the original path while the image data comes from the _tmp copy.
            newimg.Save(JpgFile)
            newimg.Dispose()

            File.SetAttributes(JpgFile, FileAttributes.ReadOnly)
            If (File.Exists(JpgFile & "_tmp")) Then
                File.Delete(JpgFile & "_tmp")

            End If

        Catch ex As Exception
            Dim st As String = ex.StackTrace & vbCrLf
            Dim msg As String = ex.Message
            Dim str As String = "Module1_012"

            collectErr(st, msg, str)
            newimg.Dispose()
            File.SetAttributes(JpgFile, FileAttributes.ReadOnly)
            If (File.Exists(JpgFile & "_tmp")) Then
                File.Delete(JpgFile & "_tmp")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reads the latitude back as signed decimal degrees: item 2's rationals go through MakeLat and
    ''' are negated when the first byte of item 1 is S. A missing file or item returns 0, or the
    ''' unsigned value if only the reference read fails.
    ''' </summary>
    Public Function _GPSLat(ByVal JpgFile As String) As Double
        Dim lat As Double
        Try
            ' Backslashes become the platform separator, which leaves Windows paths unchanged.
            Dim Img As Image = Image.FromFile(JpgFile.Replace("\"c, IO.Path.DirectorySeparatorChar))
            lat = MakeLat(Img.GetPropertyItem(2).Value)
            Dim b() As Byte = Img.GetPropertyItem(1).Value
            If Chr(b(0)) = "S" Then lat = -lat
            Img.Dispose()
            Return lat
        Catch ex As Exception
            Return lat
        End Try

    End Function

    ''' <summary>
    ''' Same as _GPSLat for longitude, using items 4 and 3 and negating on W.
    ''' </summary>
    Public Function _GPSLon(ByVal JpgFile As String) As Double
        Dim lon As Double
        Try
            Dim Img As Image = Image.FromFile(JpgFile.Replace("\"c, IO.Path.DirectorySeparatorChar))
            lon = MakeLon(Img.GetPropertyItem(4).Value)
            Dim b() As Byte = Img.GetPropertyItem(3).Value
            If Chr(b(0)) = "W" Then lon = -lon
            Img.Dispose()
            Return lon
        Catch ex As Exception
            Return lon
        End Try

    End Function

    ''' <summary>
    ''' Turns 24 bytes holding three pairs of 32-bit unsigned numerator and denominator into decimal
    ''' degrees as d + m/60 + s/3600. For example, 25/1, 2/1 and 3000/100 give 25 + 0.0333 + 0.00833
    ''' = 25.041667. Fewer than 24 bytes make Array.Copy throw, and a zero denominator gives
    ''' Infinity or NaN from the Double division.
    ''' </summary>
    Public Function MakeLat(ByVal Bytes() As Byte) As Double
        Dim dbytes1(3), dbytes2(3), mbytes1(3), mbytes2(3), sbytes1(3), sbytes2(3) As Byte
        Dim degree, minutes, second As Double
        Dim deg1, deg2, min1, min2, sec1, sec2 As Integer
        Array.Copy(Bytes, 0, dbytes1, 0, 4)
        Array.Copy(Bytes, 4, dbytes2, 0, 4)
        Array.Copy(Bytes, 8, mbytes1, 0, 4)
        Array.Copy(Bytes, 12, mbytes2, 0, 4)
        Array.Copy(Bytes, 16, sbytes1, 0, 4)
        Array.Copy(Bytes, 20, sbytes2, 0, 4)

        ' BitConverter reads in the machine's byte order, the same order GetBytes writes in
        ' MakeGPSBytes.
        deg1 = BitConverter.ToUInt32(dbytes1, 0)
        deg2 = BitConverter.ToUInt32(dbytes2, 0)
        min1 = BitConverter.ToUInt32(mbytes1, 0)
        min2 = BitConverter.ToUInt32(mbytes2, 0)
        sec1 = BitConverter.ToUInt32(sbytes1, 0)
        sec2 = BitConverter.ToUInt32(sbytes2, 0)

        degree = CDbl(deg1) / CDbl(deg2)
        minutes = CDbl(min1) / CDbl(min2) / 60.0
        second = CDbl(sec1) / CDbl(sec2) / 3600.0

        Return degree + minutes + second
    End Function

    ''' <summary>
    ''' The reverse of MakeLat for the size of degree: whole degrees and minutes over 1, and
    ''' seconds in hundredths over 100. For example, -25.041667 gives 25/1, 2/1 and 3000/100.
    ''' </summary>
    Public Function MakeGPSBytes(ByVal degree As Double) As Byte()
        Dim Bytes(23) As Byte
        Dim deg As UInteger = Math.Floor(Math.Abs(degree))
        Dim min As UInteger = Math.Floor((Math.Abs(degree) - deg) * 60)
        ' For -25.041667, the fraction 0.041667 times 60 is 2.50002, so min is 2 and (2.50002 - 2)
        ' * 6000 rounds to 3000 hundredths of a second.
        Dim sec As UInteger = Math.Round(((Math.Abs(degree) - deg) * 60 - min) * 6000)
        Dim parts() As UInteger = {deg, 1, min, 1, sec, 100}
        For i As Integer = 0 To 5
            ' Each value fills four bytes at offset i*4, which puts the pairs at 0, 8 and 16,
            ' where MakeLat reads them.
            BitConverter.GetBytes(parts(i)).CopyTo(Bytes, i * 4)
        Next
        Return Bytes
    End Function

    ''' <summary>
    ''' Performs the same conversion as MakeLat, byte for byte, for the longitude item read by
    ''' _GPSLon.
    ''' </summary>
    Public Function MakeLon(ByVal Bytes() As Byte) As Double
        Dim dbytes1(3), dbytes2(3), mbytes1(3), mbytes2(3), sbytes1(3), sbytes2(3) As Byte
        Dim degree, minutes, second As Double
        Dim deg1, deg2, min1, min2, sec1, sec2 As Integer
        Array.Copy(Bytes, 0, dbytes1, 0, 4)
        Array.Copy(Bytes, 4, dbytes2, 0, 4)
        Array.Copy(Bytes, 8, mbytes1, 0, 4)
        Array.Copy(Bytes, 12, mbytes2, 0, 4)
        Array.Copy(Bytes, 16, sbytes1, 0, 4)
        Array.Copy(Bytes, 20, sbytes2, 0, 4)

        deg1 = BitConverter.ToUInt32(dbytes1, 0)
        deg2 = BitConverter.ToUInt32(dbytes2, 0)
        min1 = BitConverter.ToUInt32(mbytes1, 0)
        min2 = BitConverter.ToUInt32(mbytes2, 0)
        sec1 = BitConverter.ToUInt32(sbytes1, 0)
        sec2 = BitConverter.ToUInt32(sbytes2, 0)

        degree = CDbl(deg1) / CDbl(deg2)
        minutes = CDbl(min1) / CDbl(min2) / 60.0
        second = CDbl(sec1) / CDbl(sec2) / 3600.0

        Return degree + minutes + second
    End Function

    ''' <summary>
    ''' Runs sql through the Jet OLE DB provider on the current user's database file and returns the
    ''' result table. The file is made writable for the query and set ReadOnly afterwards; if Fill
    ''' throws, that second step is skipped and the file stays writable.
    ''' </summary>
    Public Function UDB_Execute(ByVal sql As String) As DataTable
        IO.File.SetAttributes(Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File, IO.FileAttributes.Normal)
        Dim conn As String
        conn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File & " ;Jet OLEDB:Database password=" & UDB_Pass
        Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql, conn)
        Dim dt As DataTable = New DataTable
        ' Fill opens and closes its own connection from the string, so nothing stays open after
        ' the call.
        da.Fill(dt)
        UDB_Execute = dt
        IO.File.SetAttributes(Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File, IO.FileAttributes.ReadOnly)

    End Function

    ''' <summary>
    ''' Runs sql on connShareUserDB, which ShareUserDBConnection must have opened, and marks the
    ''' shared user's file ReadOnly once the rows are loaded. Statements that return no rows still
    ''' run and give an empty table.
    ''' </summary>
    Public Function UDBShare_ExecuteSQL(ByVal sql As String, ByVal shareUserID As String) As DataTable


        Dim cmd As SQLiteCommand
        cmd = New SQLiteCommand
        cmd.Connection = connShareUserDB
        cmd.CommandText = sql

        Dim reader As SQLiteDataReader = cmd.ExecuteReader()

        Dim dt As New DataTable
        dt.Load(reader)
        UDBShare_ExecuteSQL = dt
        IO.File.SetAttributes(Application.StartupPath & "\User\" & shareUserID & "\DB\" & UDB_File, IO.FileAttributes.ReadOnly)

    End Function

    ''' <summary>
    ''' Same pattern on connUserDB, which UserDBConnection must have opened. A call with only sql
    ''' resolves to this overload rather than the ParamArray one.
    ''' </summary>
    Public Function UDB_ExecuteSQL(ByVal sql As String) As DataTable

        Dim cmd As SQLiteCommand
        cmd = New SQLiteCommand
        cmd.Connection = connUserDB
        cmd.CommandText = sql

        Dim reader As SQLiteDataReader = cmd.ExecuteReader()
        Dim dt As New DataTable
        dt.Load(reader)
        UDB_ExecuteSQL = dt

        IO.File.SetAttributes(Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File, IO.FileAttributes.ReadOnly)

    End Function

    ''' <summary>
    ''' Jet OLE DB counterpart of UDB_Execute for the system database in the startup folder, named
    ''' by SDB_File and opened with SDB_Pass.
    ''' </summary>
    Public Function SDB_Execute(ByVal sql As String) As DataTable
        IO.File.SetAttributes(Application.StartupPath & "\" & SDB_File, IO.FileAttributes.Normal)


        Dim conn As String
        conn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & SDB_File & " ;Jet OLEDB:Database password=" & SDB_Pass
        Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql, conn)
        Dim dt As DataTable = New DataTable
        da.Fill(dt)
        SDB_Execute = dt
        IO.File.SetAttributes(Application.StartupPath & "\" & SDB_File, IO.FileAttributes.ReadOnly)
    End Function

    ''' <summary>
    ''' Runs sql on connSysDB, opened by SysDBConnection, then sets the system database file
    ''' ReadOnly.
    ''' </summary>
    Public Function SDB_ExecuteSQL(ByVal sql As String) As DataTable


        Dim cmd As SQLiteCommand
        cmd = New SQLiteCommand
        cmd.Connection = connSysDB
        cmd.CommandText = sql
        Dim reader As SQLiteDataReader = cmd.ExecuteReader()
        Dim dt As New DataTable
        dt.Load(reader)
        SDB_ExecuteSQL = dt


        IO.File.SetAttributes(Application.StartupPath & "\" & SDB_File, IO.FileAttributes.ReadOnly)

    End Function

    ''' <summary>
    ''' The overloads below run SQL whose values are given apart and bound to @p0, @p1, ... in
    ''' order, and then set the database file ReadOnly as the plain ones do.
    ''' </summary>
    Private Function ExecuteSQLWithValues(ByVal conn As SQLiteConnection, ByVal sql As String, ByVal values() As Object) As DataTable
        Dim cmd As New SQLiteCommand(sql, conn)
        For i As Integer = 0 To values.Length - 1
            ' Position decides the name: values(0) binds to @p0 and values(1) to @p1, so "where
            ' PID=@p0 and Filename=@p1" takes the PID first; an empty array adds no parameters.
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Dim dt As New DataTable
        dt.Load(cmd.ExecuteReader())
        Return dt
    End Function

    Public Function UDB_ExecuteSQL(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        UDB_ExecuteSQL = ExecuteSQLWithValues(connUserDB, sql, values)
        IO.File.SetAttributes(Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File, IO.FileAttributes.ReadOnly)
    End Function

    ''' <summary>
    ''' A call with only sql and a share user ID binds to the two-argument overload above, so the ID
    ''' is never taken as a value.
    ''' </summary>
    Public Function UDBShare_ExecuteSQL(ByVal sql As String, ByVal shareUserID As String, ByVal ParamArray values() As Object) As DataTable
        UDBShare_ExecuteSQL = ExecuteSQLWithValues(connShareUserDB, sql, values)
        IO.File.SetAttributes(Application.StartupPath & "\User\" & shareUserID & "\DB\" & UDB_File, IO.FileAttributes.ReadOnly)
    End Function

    Public Function SDB_ExecuteSQL(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        SDB_ExecuteSQL = ExecuteSQLWithValues(connSysDB, sql, values)
        IO.File.SetAttributes(Application.StartupPath & "\" & SDB_File, IO.FileAttributes.ReadOnly)
    End Function


    ''' <summary>
    ''' Points connSysDB at SysDB.db in the startup folder, opens it with smalldatetime mapped to
    ''' DateTime, then calls updateSysDBField. It also sets SDB_File, which the SDB helpers use for
    ''' the file path.
    ''' </summary>
    Public Sub SysDBConnection()
        SDB_File = "SysDB.db"
        ' Clears the ReadOnly flag that the query helpers leave on the file before the connection
        ' opens it.
        IO.File.SetAttributes(Application.StartupPath & "\" & SDB_File, IO.FileAttributes.Normal)
        Dim builder As SQLiteConnectionStringBuilder
        builder = New SQLiteConnectionStringBuilder


        builder.DataSource = (Application.StartupPath & "\" & SDB_File).Replace("\"c, IO.Path.DirectorySeparatorChar)
        ' connSysDB must already be an instance; it is declared but never created in this module.
        ' This provider reads smalldatetime columns as text unless the connection maps the type.
        builder.Flags = SQLiteConnectionFlags.Default Or SQLiteConnectionFlags.UseConnectionTypes
        connSysDB.ConnectionString = builder.ToString
        connSysDB.Open()
        connSysDB.AddTypeMapping("smalldatetime", DbType.DateTime, False)
        updateSysDBField()

    End Sub

    ''' <summary>
    ''' Reopens connShareUserDB on another user's UserDB.db, with the same type mapping as the user
    ''' connection, and then runs updateUserDBField.
    ''' </summary>
    Public Sub ShareUserDBConnection(ByVal ShareUserID As String)

        ' A connection string can only be changed while the connection is closed, and closing an
        ' already closed connection does nothing.
        connShareUserDB.Close()

        ' UDB_File is shared with UserDBConnection and the UDB helpers, and both subs set the same
        ' name.
        UDB_File = "UserDB.db"


        IO.File.SetAttributes(Application.StartupPath & "\User\" & ShareUserID & "\DB\" & UDB_File, IO.FileAttributes.Normal)

        Dim builder As SQLiteConnectionStringBuilder
        builder = New SQLiteConnectionStringBuilder


        builder.DataSource = (Application.StartupPath & "\User\" & ShareUserID & "\DB\" & UDB_File).Replace("\"c, IO.Path.DirectorySeparatorChar)

        ' This provider reads smalldatetime columns as text unless the connection maps the type.
        builder.Flags = SQLiteConnectionFlags.Default Or SQLiteConnectionFlags.UseConnectionTypes
        connShareUserDB.ConnectionString = builder.ToString
        connShareUserDB.Open()
        connShareUserDB.AddTypeMapping("smalldatetime", DbType.DateTime, False)


        updateUserDBField()

    End Sub
    ''' <summary>
    ''' Reopens connUserDB on the signed-in user's UserDB.db. If an old GPSData table exists, its
    ''' rows are copied into per-year tables while a progress form shows, and the table is dropped.
    ''' updateUserDBField and ResetView run afterwards either way.
    ''' </summary>
    Public Sub UserDBConnection()

        connUserDB.Close()

        UDB_File = "UserDB.db"


        IO.File.SetAttributes(Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File, IO.FileAttributes.Normal)

        Dim builder As SQLiteConnectionStringBuilder
        builder = New SQLiteConnectionStringBuilder


        builder.DataSource = (Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File).Replace("\"c, IO.Path.DirectorySeparatorChar)

        ' This provider reads smalldatetime columns as text unless the connection maps the type.
        builder.Flags = SQLiteConnectionFlags.Default Or SQLiteConnectionFlags.UseConnectionTypes
        connUserDB.ConnectionString = builder.ToString
        connUserDB.Open()
        connUserDB.AddTypeMapping("smalldatetime", DbType.DateTime, False)


        'Clean gpsdata table
        Dim mIsTableExist As New DataTable
        ' sqlite_master lists the tables, so a row coming back means GPSData is still present.
        Dim mSQL As String = "SELECT name FROM sqlite_master WHERE type='table' and name = 'GPSData'"

        mIsTableExist = iDiary4D.UDB_ExecuteSQL(mSQL)

        If mIsTableExist.Rows.Count > 0 Then
            Notice.Label1.Text = My.Resources.String0558
            Notice.Label2.Text = My.Resources.String0559
            Notice.Cursor = Cursors.WaitCursor
            ' DoEvents lets the form paint before the long loop starts.
            Notice.Show()
            Application.DoEvents()
            Dim gDT As New DataTable

            mSQL = "select gpstime from gpsdata order by gpstime"
            Try
                gDT = UDB_ExecuteSQL(mSQL)

            Catch ex As Exception

            End Try

            Notice.ProgressBar1.Minimum = 0
            Notice.ProgressBar1.Value = 0
            Notice.ProgressBar1.Maximum = 100
            ' Rows per progress step: the bar advances after every mCount3+1 rows. With 250 rows,
            ' Int(2.5) = 2 gives a step every 3 rows, about 83 steps, and under 100 rows give one
            ' step per row, so the value never passes Maximum.
            Dim mCount3 As Integer = Int(gDT.Rows.Count / 100)
            Dim mCount2 As Integer = 0
            Dim mYear As String = ""

            For i As Integer = 0 To gDT.Rows.Count - 1
                Dim mT1 As Date = gDT.Rows(i).Item("gpstime")
                ' The "s" format gives yyyy-MM-ddTHH:mm:ss, so the first four characters are the
                ' year.
                Dim mYM1 As String = mT1.ToString("s").Substring(0, 4)

                ' Rows are ordered by gpstime, so each year forms one run and its copy runs once,
                ' at the run's first row: times in years A, A, B trigger copies at rows 0 and 2.
                If Not mYM1 = mYear Then
                    Try
                        ' Any error from AddGPSTable is ignored, and the insert below is tried
                        ' anyway.
                        AddGPSTable(mYM1)
                    Catch ex As Exception

                    End Try

                    ' The bounds are text in the same sortable layout and cover the whole calendar
                    ' year, both ends included.
                    mSQL = "insert into GPSData" & mYM1 & " select * from GPSData where gpstime <= '" & mYM1 & "-12-31T23:59:59' and gpstime >= '" & mYM1 & "-01-01T00:00:00'"

                    Try
                        UDB_ExecuteSQL(mSQL)

                    Catch ex As Exception

                    End Try
                End If

                mYear = mYM1

                mCount2 += 1
                If mCount2 > mCount3 Then
                    mCount2 = 0
                    Notice.ProgressBar1.Value += 1
                    Notice.ProgressBar1.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next
            ' Filled to the end because the step count always stays below 100.
            Notice.ProgressBar1.Value = Notice.ProgressBar1.Maximum
            Notice.ProgressBar1.Refresh()
            System.Windows.Forms.Application.DoEvents()

            ' Both statements go in one command text, and errors from them are ignored.
            mSQL = "drop table GPSData;" & vbCrLf
            mSQL += "vacuum;"
            Try
                UDB_ExecuteSQL(mSQL)
            Catch ex As Exception

            End Try

            Notice.Close()


        End If


        ' Runs whether or not the migration took place.
        updateUserDBField()


        ResetView()


    End Sub


    ''' <summary>
    ''' Runs sql through OLE DB against the server named by the PLRS connection string and returns
    ''' the rows; unlike the local helpers, it changes no file attributes.
    ''' </summary>
    Public Function SQL_Execute(ByVal sql As String) As DataTable

        Dim conn As String
        ' The server's address and account are settings of the installation (app.config).
        conn = Configuration.ConfigurationManager.ConnectionStrings("PLRS").ConnectionString
        Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql, conn)
        Dim dt As DataTable = New DataTable
        da.Fill(dt)
        SQL_Execute = dt
    End Function


    ''' <summary>
    ''' Returns the size in kilobytes, rounded up and formatted with digit grouping and no decimals,
    ''' or "" for a missing file or a failed read. For example, 1500 bytes give 1.46, shown as "2",
    ''' and 2000000 bytes give 1953.125, shown as "1,954" with the current culture's separator.
    ''' </summary>
    Public Function GetFileSize(ByVal mfile As String) As String
        If Not File.Exists(mfile) Then
            GetFileSize = ""
        Else
            Try
                ' The Double result is stored in the String return value and formatted on the next
                ' line.
                GetFileSize = Math.Ceiling(FileLen(mfile) / 1024)
                GetFileSize = FormatNumber(GetFileSize, 0, TriState.False, TriState.False, TriState.True)
                Return GetFileSize
            Catch ex As Exception
                Dim st As String = ex.StackTrace & vbCrLf
                Dim msg As String = ex.Message
                Dim str As String = "Module1_015"

                collectErr(st, msg, str)
                Return ""
            End Try
        End If
    End Function

    ''' <summary>
    ''' Looks up the stored Filetime for a file by its parent folder name and file name in
    ''' ImportFileRec, returning "" when no row matches. The path must contain a backslash, and
    ''' because Pname and filename are module-level, they are left holding this file's parts.
    ''' </summary>
    Public Function GetFileTime(ByVal file As String) As String
        Dim mString As String = ""
        ' For C:\A\P01\x.jpg, Left keeps C:\A\P01, the next line keeps P01, and filename becomes
        ' x.jpg.
        Pname = Left(file, file.LastIndexOf("\"))
        Pname = Pname.Substring(Pname.LastIndexOf("\") + 1)
        filename = Right(file, Len(file) - InStrRev(file, "\"))
        ' Single quotes are doubled so that names containing them stay inside the SQL literals.
        Dim mSQL As String = "select * from ImportFileRec where PID='" & Replace(Pname, "'", "''") & "' and Filename='" & Replace(filename, "'", "''") & "'"
        Dim mDT As DataTable = UDB_ExecuteSQL(mSQL)
        If mDT.Rows.Count > 0 Then
            mString = mDT.Rows(0).Item("Filetime")
        End If
        Return mString

    End Function

    ''' <summary>
    ''' Keeps characters 1-4, 6-7 and 9-19 and joins them with slashes, dropping whatever stood at
    ''' positions 5 and 8, so yyyy-MM-dd HH:mm:ss becomes yyyy/MM/dd HH:mm:ss. Shorter input gives
    ''' shorter output rather than an error.
    ''' </summary>
    Public Function ChangeDateFormat(ByVal datetime As String) As String
        Return Left(datetime, 4) & "/" & Mid(datetime, 6, 2) & "/" & Mid(datetime, 9, 11)

    End Function

    ''' <summary>
    ''' Writes one key to an INI file through WritePrivateProfileString, storing line breaks as " \n
    ''' " for GetINIKey to restore, and leaves the file ReadOnly. Nothing is written while UserID is
    ''' empty.
    ''' </summary>
    Public Sub SetINIKey(ByVal INIAppName As String, ByVal Key As String, ByVal KeyValue As String, ByVal INIFileName As String)
        If UserID = "" Then

        Else
            Dim currPath As String = INIFileName

            If Not KeyValue Is Nothing Then
                ' Lone CR or LF are replaced only when a CR LF pair is also present; "a" CR LF "b"
                ' is stored as "a \n b".
                If KeyValue.Contains(vbCrLf) Then
                    KeyValue = Replace(KeyValue, vbCrLf, " \n ")
                    KeyValue = Replace(KeyValue, vbCr, " \n ")
                    KeyValue = Replace(KeyValue, vbLf, " \n ")
                End If
            End If

            ' The ReadOnly flag is cleared first so that the Win32 write can change the file.
            If System.IO.File.Exists(INIFileName) = True Then System.IO.File.SetAttributes(INIFileName, IO.FileAttributes.Normal)

            WritePrivateProfileString(INIAppName, Key, KeyValue, INIFileName)

            File.SetAttributes(currPath, FileAttributes.ReadOnly)
        End If

    End Sub
    ''' <summary>
    ''' Reads a key from an INI file with KeyValue as the default and turns " \n " back into CR LF.
    ''' It also returns KeyValue when the stored value is empty, and values longer than the
    ''' 1024-character buffer come back cut short.
    ''' </summary>
    Public Function GetINIKey(ByVal INIAppName As String, ByVal Key As String, ByVal KeyValue As String, ByVal INIFileName As String) As String
        Dim RetVal As Integer
        Dim RetStr As String
        Dim Pos As Integer

        GetINIKey = ""   ' Initial return value is blank string.
        RetStr = New String(Chr(0), 1024)   ' Initialize the return string.

        ' Returned value is the number of characters copied into RetStr.
        RetVal = GetPrivateProfileString(INIAppName, Key, KeyValue, RetStr, Len(RetStr), INIFileName)

        Pos = InStr(1, RetStr, Chr(0)) - 1   ' RetStr is null-terminated.
        ' Pos is the text length, and the stored "a \n b" comes back as "a", CR LF, "b".
        If Pos > 0 Then GetINIKey = Left(RetStr, Pos).Replace(" \n ", vbCrLf)
        If GetINIKey = "" Then GetINIKey = KeyValue

    End Function

End Module
