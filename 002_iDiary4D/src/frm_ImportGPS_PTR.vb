' Imports GPS track records from a PTR device for the logged-in user. The load handler reads the
' device ID through garvoviaPTR and looks up its alias in the PTR table. Either import button
' starts a worker thread that downloads into the IxraNia.txt log, while the UI thread polls the
' downloader's status and record counters to drive the progress bar. Once the downloader reports
' END, the log is parsed with ReadGPSData, sized with Set_ProgressBar1_MaxLength and loaded with
' ProcessGPSData. GPSTemp rows then move into per-year GPSData tables, the main form's history tab
' is refreshed, and a device with no alias is offered one that must be unique and at most 15
' characters.
Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Threading
Imports PTRDownloaderEXE
Imports TabControlEX

Public Class frm_ImportGPS_PTR

    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim sql1 As String
    Dim sql2 As String

    Dim HistoryStartCheck As DateTime() = Nothing
    Dim HistoryEndCheck As DateTime() = Nothing
    Dim DT_Old As DataTable
    Dim PPCTime As DateTime
    Dim PPCGPSTime As DateTime
    ''' <summary>
    ''' Device ID read in the load handler; it becomes the key of the PTR row that is inserted when
    ''' an alias is later entered.
    ''' </summary>
    Dim PTRId As String
    ''' <summary>
    ''' Stays empty when the PTR table has no row for the device, which is what triggers the alias
    ''' prompt after an import.
    ''' </summary>
    Dim PTRAlias As String
    ''' <summary>
    ''' Set by Button2 during an import and read by the polling loop in Button1_Click, so a cancel
    ''' only takes effect while DoEvents lets the click run.
    ''' </summary>
    Dim Cancelled As Boolean = False
    ''' <summary>
    ''' Decides whether Button2 cancels a running import or simply disposes the idle form.
    ''' </summary>
    Dim importStart As Boolean = False
    Dim NewHistoryStartTime As DateTime()
    Dim NewHistoryEndTime As DateTime()

    Private Sub frm_ImportGPS_PTR_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        ' Cleared here so that a focus ID is applied after an import only if something set it
        ' during that import.
        focusGPSIDTmp = ""
        If UserID = "" Then Exit Sub

        Dim tzName As String = TimeZone.CurrentTimeZone.StandardName
        Dim tzHours As String = Math.Abs(TimeZone.CurrentTimeZone.GetUtcOffset(Now).Hours).ToString

        If TimeZone.CurrentTimeZone.GetUtcOffset(Now).Hours > 0 Then
            ' The hour is padded to two digits by prefixing and taking two characters: an offset
            ' of 8 gives "008", Mid gives "08", result "+08:00"; an offset of 10 gives "010",
            ' result "+10:00". Minutes are dropped, so +5:30 becomes "+05:00".
            tzHours = "+" & Mid(IIf(Math.Abs(TimeZone.CurrentTimeZone.GetUtcOffset(Now).Hours) >= 10, "0", "00") & tzHours, 2, 2) & ":00"
        Else
            ' Zero and negative offsets land here, so an offset of 0 gives "-00:00" and -5 gives
            ' "-05:00".
            tzHours = "-" & Mid(IIf(Math.Abs(TimeZone.CurrentTimeZone.GetUtcOffset(Now).Hours) >= 10, "0", "00") & tzHours, 2, 2) & ":00"
        End If

        PTRId = ""
        PTRAlias = ""
        Dim DeviceId As String = ""

        Try

            ' The device parameters are read from the per-user folder under the startup path, so
            ' each user sees their own device.
            garvoviaPTR.PTR_IdPath = Application.StartupPath & "\user\" & UserID
            garvoviaPTR.getPtrParameter()

            DeviceId = garvoviaPTR.PTR_DeviceID

            If DeviceId = "" Then
                MsgBox(My.Resources.String0146)
                Exit Sub
            Else
                PTRId = DeviceId
            End If

            ' Single quotes are doubled before concatenation so an ID containing a quote stays
            ' inside the SQL string literal.
            sql1 = "select * from  PTR  where  PTRId='" & PTRId.Replace("'", "''") & "'"
            DT1 = UDB_ExecuteSQL(sql1)

            If DT1.Rows.Count > 0 Then
                ' Only the first matching row is used for the alias shown in Label1.
                PTRAlias = DT1.Rows(0).Item("PTRAlias")
                Label1.Text = My.Resources.String0147 & PTRAlias & My.Resources.String0132
            Else
                Label1.Text = My.Resources.String0148
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by the import button. It refreshes the device's info list,
    ''' downloads every record into the same log file that ReadGPSData later parses, and then stops
    ''' Timer1 after a one-second pause.
    ''' </summary>
    Private Sub downloadPTRData()
        Application.DoEvents()

        Try
            garvoviaPTR.PTR_IdPath = Application.StartupPath & "\user\" & UserID
            garvoviaPTR.PTR_LogFile = Application.StartupPath & "\IxraNia.txt"
            garvoviaPTR.getInfoList()
            garvoviaPTR.downloadAllData()
        Catch ex As Exception

        End Try

        Thread.Sleep(1000)
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Worker-thread body for Button3. On failure it forces the status to END, so the UI thread's
    ''' wait loop can finish instead of polling forever.
    ''' </summary>
    Private Sub downloadSelectPTRData()
        Application.DoEvents()
        garvoviaPTR.PTR_IdPath = Application.StartupPath & "\user\" & UserID
        garvoviaPTR.PTR_LogFile = Application.StartupPath & "\IxraNia.txt"
        Try
            garvoviaPTR.downloadSelectData()
        Catch ex As Exception
            garvoviaPTR.setDownloadStatus("END")
        End Try
        Thread.Sleep(1000)
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Starts the full download on a worker thread and turns on Timer1 at 200 ms.
    ''' </summary>
    Private Sub downloadStart()
        Application.DoEvents()
        Timer1.Interval = 200
        Timer1.Enabled = True
        'initialize and then start the thread
        Dim mThread As New System.Threading.Thread(AddressOf downloadPTRData)
        mThread.Start()
    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        Try
            Dim DT_Temp As DataTable
            DoAll = 0
            Label1.Text = My.Resources.String0149
            ProgressBar1.Value = 0
            importStart = True
            Button1.Enabled = False
            Button2.Enabled = True

            Application.DoEvents()
            'initialize and then start the thread
            Dim mThread As New System.Threading.Thread(AddressOf downloadPTRData)
            mThread.Start()

            Timer1.Interval = 1
            Timer1.Enabled = True

            ' Resetting the status to START is what keeps the loop below waiting; a status left at
            ' END from an earlier run would let it fall through at once.
            garvoviaPTR.setDownloadStatus("START")
            Application.DoEvents()

            ' The outer loop spins until the downloader reports END. The inner loop runs only
            ' while records remain, which means the progress bar and the cancel check are serviced
            ' only there.
            While garvoviaPTR.getDownloadStatus() <> "END"
                While garvoviaPTR.getDownloadRecIndex() < garvoviaPTR.getDownloadRecTotal()
                    ProgressBar1.Maximum = garvoviaPTR.getDownloadRecTotal()
                    ProgressBar1.Value = garvoviaPTR.getDownloadRecIndex()
                    Application.DoEvents()
                    If Cancelled = True Then
                        garvoviaPTR.setDownloadStatus("END")
                        MsgBox(My.Resources.String0551, MsgBoxStyle.Information, My.Resources.String0011)
                        Me.Dispose()
                        Exit Sub
                    End If
                End While
            End While

            ' A finished download with zero records ends the import here before any parsing or
            ' database work.
            If garvoviaPTR.getDownloadRecTotal = 0 Then
                MsgBox(My.Resources.String0150)
                Me.Close()
                Exit Sub
            End If

            Label1.Text = My.Resources.String0151
            ProgressBar1.Value = 0
            Application.DoEvents()

            ReadGPSData(Application.StartupPath & "\IxraNia.txt")

            If Cancelled = True Then
                MsgBox(My.Resources.String0551, MsgBoxStyle.Information, My.Resources.String0011)
                Me.Dispose()
                Exit Sub
            End If

            Button2.Enabled = False
            Me.UseWaitCursor = True

            ' The progress maximum is sized from the log before ProcessGPSData runs, which
            ' presumably advances the bar.
            Set_ProgressBar1_MaxLength(Application.StartupPath & "\IxraNia.txt")
            ProcessGPSData(Me)


            DT_Temp = UDB_ExecuteSQL("select Min(GPSTime) as minGPSTime, Max(GPSTime) as maxGPSTime From GPSTemp")

            Dim minYear As Integer
            Dim maxYear As Integer
            Try
                ' The first four characters of the sortable "s" format are the year, e.g.
                ' "2020-05-01T08:00:00" gives 2020. An empty GPSTemp returns DBNull, CDate throws,
                ' and the jump skips both the per-year copy and the GPSTemp delete.
                minYear = CDate(DT_Temp.Rows(0).Item("minGPSTime")).ToString("s").Substring(0, 4)
                maxYear = CDate(DT_Temp.Rows(0).Item("maxGPSTime")).ToString("s").Substring(0, 4)
            Catch ex As Exception
                GoTo YearsDone
            End Try

            ' With a minimum of 2019 and a maximum of 2021, this visits 2019, 2020 and 2021 in
            ' turn. A missing GPSData table for a year is created, added to GPS_YR as "2021;", and
            ' the view is reset.
            For year As Integer = minYear To maxYear
                Dim DT_YR As New DataTable
                Dim sqlYR As String = "SELECT name FROM sqlite_master WHERE type='table' and name = 'GPSData" & year & "'"
                DT_YR = UDB_ExecuteSQL(sqlYR)

                If DT_YR.Rows.Count = 0 Then
                    AddGPSTable(year)
                    GPS_YR &= year & ";"
                    ResetView()
                End If

                ' GPSTime is compared as text in "s" format, which sorts the same as time order,
                ' so each year receives only the rows that fall between its first and last second.
                UDB_ExecuteSQL("Insert into GPSData" & year & " Select * from GPSTemp Where GPSTime >= '" & CDate(year & "-01-01T00:00:00").ToString("s") & "' and GPSTime <= '" & CDate(year & "-12-31T23:59:59").ToString("s") & "'")
            Next

            ' GPSTemp is emptied only after every year has been copied, so it is clear for the
            ' next import.
            UDB_ExecuteSQL("Delete from GPSTemp")
YearsDone:

            Application.DoEvents()
            ProgressBar1.Value = ProgressBar1.Maximum

            If focusGPSIDTmp <> "" Then focusGPSID = focusGPSIDTmp
            frm_main.showGPSHistory()

            ' The main form is switched to tab 2 only when it is not already shown, so
            ' setActiveTab2 is not rerun needlessly.
            If frm_main.TabDataCtrl.SelectedIndex <> 2 Then
                frm_main.TabDataCtrl.SelectedIndex = 2
                frm_main.setActiveTab2()
            End If  'Go to last import History

            ' The form closes before the alias prompt, so the question appears on its own after
            ' the import finishes.
            Me.Close()

            If PTRAlias = "" Then
                If MsgBox(My.Resources.String0152, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0086) = MsgBoxResult.Yes Then

' Each rejected entry loops back here through GoTo. An alias over 15 characters or one already in
' the PTR table is refused, and an empty entry, including a cancelled InputBox, leaves without
' saving.
EnterPTRAli:
                    Dim mark As Boolean = True

                    PTRAlias = InputBox(My.Resources.String0139, My.Resources.String0011, "")

                    If PTRAlias.Length > 15 Then
                        MsgBox(My.Resources.String0153)
                        mark = False
                    End If


                    sql1 = "select * from PTR  where  PTRAlias='" & PTRAlias.Replace("'", "''") & "' "
                    DT1 = UDB_ExecuteSQL(sql1)

                    If DT1.Rows.Count > 0 Then
                        MsgBox(My.Resources.String0154 & DT1.Rows(0).Item("PTRAlias") & My.Resources.String0155)
                        mark = False
                    End If

                    If PTRAlias = "" Then
                        Exit Try
                    Else
                        If PTRAlias <> "" And mark = True Then
                            sql1 = "insert into PTR(PTRId,PTRAlias) values ( '" & PTRId.Replace("'", "''") & "' , '" & PTRAlias.Replace("'", "''") & "' ) ;"
                            DT1 = UDB_ExecuteSQL(sql1)
                            MsgBox("[" & PTRAlias & My.Resources.String0143)
                            Exit Try
                        Else
                            GoTo EnterPTRAli
                        End If

                    End If

                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.String0028)
        End Try

        ' Reached after a normal finish, an empty alias or a caught error, so the form is always
        ' disposed at the end of this handler unless an earlier Exit Sub returned.
        Me.Dispose()

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Before an import has started, the button just closes the form; during one it only raises
        ' the flag that the polling loop checks.
        If importStart Then
            Cancelled = True
            Me.UseWaitCursor = True
        Else
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Counts every line of the log, not only the ones the filter accepts, and sets the bar maximum
    ''' to that count times 2.25. For example, 100 lines give 225, and 3 lines give 6.75, which CInt
    ''' rounds to 7.
    ''' </summary>
    Private Sub Set_ProgressBar1_MaxLength(ByVal FileName As String)

        Dim i As Integer
        Dim str As String
        Dim fchar As String
        Dim getData() As String

        ' The log is decoded with code page 950.
        Dim objReadFile As New StreamReader(FileName, Encoding.GetEncoding(950))
        str = Nothing
        i = 0
        Do
            str = objReadFile.ReadLine
            If Not str Is Nothing Then
                i = i + 1
                If str.Contains("L") Or _
                    (Not str.Contains(My.Resources.String0144) And _
                     Not str.Contains("A") And _
                     Not str.Contains("B") And _
                     Not str.Contains("C") And _
                     Not str.Contains("D")) Then
                    Try
                        getData = str.Split(",")
                        ' An accepted line with fewer than seven comma fields, or a non-numeric
                        ' seventh field compared with 4.0, throws. The handler then closes the
                        ' file, shows an error, hides the bar and leaves its maximum unchanged.
                        fchar = getData(6)
                        If getData(6) <> "-" Then
                            If getData(6) >= 4.0 Or str.Contains("L") Then
                            End If
                        End If
                    Catch Ex As Exception
                        objReadFile.Close()
                        MsgBox(My.Resources.String0129, MsgBoxStyle.Critical, My.Resources.String0028)
                        AP_Not_Busy()
                        ProgressBar1.Visible = False
                        Exit Sub
                    End Try
                End If
            End If
        Loop While Not str Is Nothing
        objReadFile.Close()
        ' An empty file returns here without touching the progress bar.
        If i = 0 Then
            Exit Sub
        End If

        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = CInt(i * 2.25)
        ProgressBar1.Value = 0


    End Sub

    Private Sub AP_Is_Busy()
        Button1.Enabled = False
        Button2.Enabled = False
        Me.UseWaitCursor = True
    End Sub

    Private Sub AP_Not_Busy()
        Button1.Enabled = True
        Button2.Enabled = True
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' The first tick after an import starts at 1 ms and then settles the interval back to 200 ms.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Timer1.Interval = 200
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs the selective download. Button1 is hidden and both buttons are disabled, so this path
    ''' offers no cancel and its polling loop never checks Cancelled.
    ''' </summary>
    Public Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        Button1.Visible = False

        Try

            Dim TotalRecSize As Long
            Label1.Text = My.Resources.String0149
            ProgressBar1.Value = 0
            Button1.Enabled = False
            Button2.Enabled = False
            Me.UseWaitCursor = True

            Application.DoEvents()
            'initialize and then start the thread
            Dim mThread As New System.Threading.Thread(AddressOf downloadSelectPTRData)
            mThread.Start()

            Timer1.Interval = 1
            Timer1.Enabled = True

            garvoviaPTR.setDownloadStatus("START")
            Application.DoEvents()

            While garvoviaPTR.getDownloadStatus() <> "END"
                While garvoviaPTR.getDownloadRecIndex() < garvoviaPTR.getDownloadRecTotal()
                    ProgressBar1.Maximum = garvoviaPTR.getDownloadRecTotal()
                    ProgressBar1.Value = garvoviaPTR.getDownloadRecIndex()
                    Application.DoEvents()
                End While
            End While

            If garvoviaPTR.getDownloadRecTotal = 0 Then
                MsgBox(My.Resources.String0150)
                Me.Close()
                Exit Sub
            End If

            Label1.Text = My.Resources.String0151
            ProgressBar1.Value = 0
            Application.DoEvents()

            Dim tzHours As Double = CurrentTimeZone
            TotalRecSize = 0
            ReadGPSData(Application.StartupPath & "\IxraNia.txt")
            Set_ProgressBar1_MaxLength(Application.StartupPath & "\IxraNia.txt")
            ' The bar maximum just set from the log is kept in TotalRecSize before the bar is
            ' reset for ProcessGPSData.
            TotalRecSize = ProgressBar1.Maximum
            ProgressBar1.Value = 0
            ProcessGPSData(Me)

            ' Unlike Button1, the move of GPSTemp rows into the year tables is delegated here
            ' instead of being done inline.
            CopyGPSTempToGPSData()
            Application.DoEvents()
            If focusGPSIDTmp <> "" Then focusGPSID = focusGPSIDTmp
            frm_main.showGPSHistory()

            If frm_main.TabDataCtrl.SelectedIndex <> 2 Then
                frm_main.TabDataCtrl.SelectedIndex = 2
                frm_main.setActiveTab2()
            End If  'Go to last import History

            Me.Close()

            ' Uses the same alias prompt and rules as Button1. Any exception in this handler ends
            ' it without a message and goes straight to disposing the form.
            If PTRAlias = "" Then
                If MsgBox(My.Resources.String0152, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0086) = MsgBoxResult.Yes Then
EnterPTRAli:
                    Dim mark As Boolean = True
                    PTRAlias = InputBox(My.Resources.String0139, My.Resources.String0011, "")

                    If PTRAlias.Length > 15 Then
                        MsgBox(My.Resources.String0153)
                        mark = False
                    End If

                    sql1 = "select * from PTR  where  PTRAlias='" & PTRAlias.Replace("'", "''") & "' "
                    DT1 = UDB_ExecuteSQL(sql1)

                    If DT1.Rows.Count > 0 Then
                        MsgBox(My.Resources.String0154 & DT1.Rows(0).Item("PTRAlias") & My.Resources.String0155)
                        mark = False
                    End If

                    If PTRAlias = "" Then
                        Exit Try
                    Else
                        If PTRAlias <> "" And mark = True Then
                            sql1 = "insert into PTR(PTRId,PTRAlias) values ( '" & PTRId.Replace("'", "''") & "' , '" & PTRAlias.Replace("'", "''") & "' ) ;"
                            DT1 = UDB_ExecuteSQL(sql1)
                            MsgBox("[" & PTRAlias & My.Resources.String0143)
                            Exit Try
                        Else
                            GoTo EnterPTRAli
                        End If

                    End If

                End If
            End If

        Catch ex As Exception

        End Try

        Me.Dispose()
    End Sub

End Class
