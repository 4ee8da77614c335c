' Lets the user shift the recorded time of a list of imported photo or track files and keeps the
' map and GPS data in step. runScript points the map browser or the Google map browser at a page
' for the current centre and zoom, then runs semicolon-separated script statements in each page.
' btnAdjust_Click works out a shift in seconds and hands it to AdjustTime. AdjustTime rewrites
' each file's ImportFileRec row, removes its GPS points through frm_main and redraws its icon on
' the main form. UpdateFileGPSData rebuilds one file's GPS rows, dropping a GPSHistory segment
' that only that file's point kept alive.
Imports System.Math
Imports System.Threading
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System
Partial Public Class frm_FileTimeFix
    Inherits System.Windows.Forms.Form

    Private Sub runScript(ByVal scriptMapStr As String, ByVal scriptGoogleStr As String, Optional ByVal isDrawRoute As Boolean = True)
        Dim doc As HtmlDocument

        Dim mapScriptAry(), googleScriptAry() As String
        Dim lo, hi, x As Integer
        ' Once a connection failure has been recorded in Module1.NoConnection, later calls return
        ' at once without checking the network again.
        If Module1.NoConnection = True Then Exit Sub

        If isInternetOK() = False Then
            networkOK = False
            NetworkNotAvailable()
            Module1.NoConnection = True
            Exit Sub
        Else
            networkOK = True
        End If

        ' The map page is used only when checkLocationInTaiwan returns True and MapType is not 1.
        ' In every other case the Google page is loaded and MapComp records which one is active.
        If checkLocationInTaiwan(CenterX, CenterY, trackBarZoom.Value, WebMap.Height, WebMap.Width, MapComp) = True And MapType <> 1 Then
            MapComp = "map"
            WebMap.Navigate(New Uri(mapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + Module1.mapLayerDiffMap & "&width=" & PictureBox1.Width & "&height=" & PictureBox1.Height & "&maptype=" & MapType))
        Else
            MapComp = "googlemap"
            WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + Module1.mapLayerDiff & "&width=" & PictureBox1.Width & "&height=" & PictureBox1.Height & "&maptype=" & MapType))
        End If
        doc = WebMap.Document
        ' If the map document has no "locateX" element, the page is navigated again with the same
        ' query string.
        If doc.All.Item("locateX") Is Nothing Then
            If (googlemapURL = Pro_Google Or googlemapURL = Std_Google) And checkLocationInTaiwan(CenterX, CenterY, trackBarZoom.Value, WebMap.Height, WebMap.Width, MapComp) = True Then
                WebMap.Navigate(New Uri(mapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + Module1.mapLayerDiffMap & "&width=" & PictureBox1.Width & "&height=" & PictureBox1.Height & "&maptype=" & MapType))
            Else

                WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + Module1.mapLayerDiff & "&width=" & PictureBox1.Width & "&height=" & PictureBox1.Height & "&maptype=" & MapType))
            End If
        End If
        PicUnavailable.Visible = False
        TransparentPictureBox1.Enabled = True
        ' No scripts run until one of the two pages has reported that it is initialised.
        If googleinit = False And mapinit = False Then
            Exit Sub
        End If
        x = 0
        If My.Computer.Network.IsAvailable Then

            If isDrawRoute = True Then showGPSroute(DrawPointSQL)
            If scriptMapStr <> "" Then
                ' Only segments that are followed by a ";" run, because hi stops one short of the
                ' last array index. For example, "a();b();" splits into "a()", "b()" and "", so
                ' both calls run. Without a trailing ";" the last statement is dropped.
                mapScriptAry = Split(scriptMapStr, ";")
                lo = LBound(mapScriptAry)
                hi = UBound(mapScriptAry) - 1
                x = lo
                While (x <= hi)
                    ' ZoomTo statements are skipped while trackBarZoom.Value + mapLayerDiffMap
                    ' lies from -4 to 0. For example, a value of 3 with a diff of -5 gives -2, so
                    ' they are skipped. Other statements still run.
                    If (trackBarZoom.Value + mapLayerDiffMap <= 0 And trackBarZoom.Value + mapLayerDiffMap > -5) And InStr(mapScriptAry(x), "ZoomTo") > 0 Then
                        x = x + 1
                        Continue While
                    End If
                    ' A failing statement is swallowed so that the remaining statements in the
                    ' array still execute.
                    Try
                        WebMap.Document.Window.DomWindow.execscript(mapScriptAry(x))
                    Catch ex As Exception
                    End Try
                    x = x + 1
                End While
            End If

            If scriptGoogleStr <> "" Then
                googleScriptAry = Split(scriptGoogleStr, ";")
                lo = LBound(googleScriptAry)
                hi = UBound(googleScriptAry) - 1
                x = lo
                While (x <= hi)
                    Try
                        WebGoogleMap.Document.Window.DomWindow.execscript(googleScriptAry(x))
                    Catch ex As Exception
                    End Try
                    x = x + 1
                End While
            End If
        Else
            NetworkNotAvailable()
        End If
    End Sub
    Private Sub WebMap_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebMap.DocumentCompleted
        If (sender.Document <> Nothing) Then
            ' Turns off body scrolling after every load so the map page shows no scrollbars inside
            ' the control.
            sender.Document.Body.SetAttribute("scroll", "no")
        End If

    End Sub

    Private Sub WebGoogleMap_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebGoogleMap.DocumentCompleted
        If WebGoogleMap.Document <> Nothing Then
            sender.Document.Body.SetAttribute("scroll", "no")
        End If

    End Sub
    Private Sub WebMap_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebMap.SizeChanged
    End Sub

    Private Sub WebGoogleMap_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebGoogleMap.SizeChanged
    End Sub

    Private Sub btnChangeMapComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Arms the map update timer with a count of 4 instead of redrawing here.
        TimerMapUpdateCount = 4
        TimerMapUpdate.Enabled = True
    End Sub
    Private Shared Function EscapeSqlText(ByVal value As Object) As String
        ' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. ab'c becomes
        ' ab''c. Null values and DBNull both become an empty string.
        Return Convert.ToString(value).Replace("'", "''")
    End Function
    Private Sub UpdateFileGPSData(ByVal FileDT As DataTable)
        Dim TempDT, TempDT2, TempD As DataTable
        Dim sql As String
        Dim EndDT, StartDT As Date
        ' The file's first GPSData row supplies the gpsTime used to find its history segment, and
        ' the X and Y used to rebuild it at the end.
        sql1 = "select filename,gpsTime,X,Y from GPSData where PID='" & EscapeSqlText(FileDT.Rows(0).Item("PID")) & "' and FileName='" & EscapeSqlText(FileDT.Rows(0).Item("FileName")) & "'"
        TempDT = Module1.UDB_ExecuteSQL(sql1)
        If TempDT.Rows.Count > 0 Then
            Dim gpsdate11 As Date = CDate(TempDT.Rows(0).Item("gpsTime"))
            sql1 = "select * from GPSHistory "
            ' The time is compared as an ISO "s" string, which assumes startTime and endTime are
            ' stored in the same sortable format.
            sql1 = sql1 & " where  '" & gpsdate11.ToString("s") & "' >= startTime "
            sql1 = sql1 & "  and '" & gpsdate11.ToString("s") & "' <= endTime "
            DT1 = UDB_ExecuteSQL(sql1)
            If DT1.Rows.Count > 0 Then
                Dim DataAT, DataBT As String
                EndDT = CDate(DT1.Rows(0).Item("EndTime"))
                ' The GPS points live in per-year tables named GPSData followed by the four-digit
                ' year. That year is taken from the first four characters of the "s" string.
                DataAT = EndDT.ToString("s").Substring(0, 4)
                StartDT = CDate(DT1.Rows(0).Item("StartTime"))
                DataBT = StartDT.ToString("s").Substring(0, 4)
                sql1 = "select gpstime from GPSData" & DataBT & " where gpsTime <= '" & CDate(DT1.Rows(0).Item("EndTime")).ToString("s") & "' and gpsTime>='" & CDate(DT1.Rows(0).Item("StartTime")).ToString("s") & "'"

                If DataBT <> DataAT Then
                    ' When a segment crosses a year boundary, the same query is repeated against
                    ' the end year's table and joined with Union All, so points in both tables are
                    ' counted.
                    sql1 = sql1 & " Union All " & sql1.Replace("GPSData" & DataBT, "GPSData" & DataAT)
                End If


                DT2 = UDB_ExecuteSQL(sql1)
                ' A count of exactly one means the file's own point is the only one in the
                ' segment, so the GPSHistory row bounded by those start and end times is deleted.
                If DT2.Rows.Count = 1 Then
                    sql1 = "delete from GPSHistory where startTime = '" & CDate(DT1.Rows(0).Item("startTime")).ToString("s") & "' and endTime='" & CDate(DT1.Rows(0).Item("endTime")).ToString("s") & "'"
                    DT2 = UDB_ExecuteSQL(sql1)

                End If
            End If
            sql = "SELECT name FROM sqlite_master WHERE type='table' and name like 'gpsdata%'"
            TempDT2 = UDB_ExecuteSQL(sql)
            If TempDT2.Rows.Count > 0 Then

                Dim curGPSTable As String
                sql1 = ""
                For x As Integer = 0 To TempDT2.Rows.Count - 1
                    ' Takes the four characters after the seven-character "gpsdata" prefix, so a
                    ' table named GPSData2020 yields "2020". The file's rows are then deleted from
                    ' each year table in one batch.
                    curGPSTable = TempDT2.Rows(x).Item("name").ToString.Substring(7, 4)
                    sql1 = sql1 & "delete from GPSData" & curGPSTable & " where PID='" & EscapeSqlText(FileDT.Rows(0).Item("PID")) & "' and FileName='" & EscapeSqlText(FileDT.Rows(0).Item("FileName")) & "';" & vbCrLf
                Next
            End If

            UDB_ExecuteSQL(sql1)
            sql1 = "select * from ImportFileRec where Filename='" & EscapeSqlText(FileDT.Rows(0).Item("FileName")) & "' and PID='" & EscapeSqlText(FileDT.Rows(0).Item("PID")) & "'"
            TempD = UDB_ExecuteSQL(sql1)
            ' Re-adds the file's GPS data using the freshly read ImportFileRec row and the X and Y
            ' captured before the delete.
            frm_main.addFiledataToGPSData(TempD, TempDT.Rows(0).Item("x"), TempDT.Rows(0).Item("y"))
        End If

    End Sub
    Private Sub AdjustTime(ByVal addsec As Long)

        Dim labelTime As DateTime = CDate(Me.lblFileTime.Text)
        Dim bytesSent As Long = addsec
        Dim FolderPath As String
        Dim res As MsgBoxResult
        Me.ProgressBar1.Visible = True
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = filelist.Items.Count
        Me.ProgressBar1.Value = 0
        ' AdjustDo stays True and the inputs stay disabled until the loop ends. DoEvents keeps the
        ' form painting while the loop runs.
        AdjustDo = True
        btnAdjust.Enabled = False
        txtSDate.Enabled = False
        Me.UseWaitCursor = True
        Application.DoEvents()
        ' The three arrays hold each file's name, full path and pre-shift time, one slot per list
        ' index.
        ReDim FileNameList(filelist.Items.Count - 1)
        ReDim FilePathList(filelist.Items.Count - 1)
        ReDim FileTimeList(filelist.Items.Count - 1)
        For i As Integer = 0 To Me.filelist.Items.Count - 1
            Application.DoEvents()
            Dim NameStr As String = filelist.Items(i).Text
            FolderPath = filelist.Items(i).Name

            ' The PID is the name of the file's parent folder. For example, C:\x\P01\a.jpg is cut
            ' to C:\x\P01 and then to P01.
            FolderPath = Microsoft.VisualBasic.Left(FolderPath, FolderPath.LastIndexOf("\"c))

            FolderPath = FolderPath.Substring(FolderPath.LastIndexOf("\"c) + 1)
            sql1 = "select * from ImportFileRec where Filename='" & EscapeSqlText(NameStr) & "' and PID='" & EscapeSqlText(FolderPath) & "'"
            DT1 = UDB_ExecuteSQL(sql1)

            ' This code expects an ImportFileRec row for every listed file and reads its first row
            ' directly.
            Dim ct1 As DateTime = CDate(DT1.Rows(0).Item("FileTime"))
            FileNameList(i) = NameStr
            FilePathList(i) = filelist.Items(i).Name
            FileTimeList(i) = ct1.ToString("s")
            Dim curtime2 As DateTime = ct1.AddSeconds(bytesSent)
            res = MsgBoxResult.No

            ' The user is asked only when MergeLevel, X and Y are all non-null and MergeLevel is
            ' 0. Otherwise the answer is taken as No.
            If DT1.Rows(0).Item("MergeLevel") IsNot DBNull.Value And DT1.Rows(0).Item("X") IsNot DBNull.Value And DT1.Rows(0).Item("Y") IsNot DBNull.Value Then
                If DT1.Rows(0).Item("MergeLevel") = 0 Then
                    res = MsgBox(My.Resources.String0084, MsgBoxStyle.YesNo)
                End If
            Else
                res = MsgBoxResult.No
            End If

            ' Both branches store the shifted time, set IfTimeModify and clear MergeLevel. Yes
            ' keeps the coordinates but clears ifGPSLink, while No clears X and Y instead.
            If res = MsgBoxResult.Yes Then
                sql1 = "update ImportFileRec set FileTime='" & curtime2.ToString("s") & "',IfTimeModify=1, MergeLevel = null, ifGPSLink = 0 where Filename='" & EscapeSqlText(NameStr) & "' and PID='" & EscapeSqlText(FolderPath) & "'"
            Else
                sql1 = "update ImportFileRec set FileTime='" & curtime2.ToString("s") & "',IfTimeModify=1, MergeLevel = null, X=null,Y=null where Filename='" & EscapeSqlText(NameStr) & "' and PID='" & EscapeSqlText(FolderPath) & "'"
            End If

            Module1.UDB_ExecuteSQL(sql1)
            frm_main.delGPSDataFromFile(FolderPath, NameStr)
            sql1 = "select * from ImportFileRec where Filename='" & EscapeSqlText(NameStr) & "' and PID='" & EscapeSqlText(FolderPath) & "'"
            DT1 = UDB_ExecuteSQL(sql1)

            Dim imgupid As Integer = 0
            Dim imgupid2 As Integer = 0
            Dim imgupid3 As Integer = 0
            Dim imgupidgps As Integer = 0
            ' The icon state comes from the re-read row. GPS is 2 when IfGPSModify is set, 1 when
            ' both coordinates are non-null and non-zero, and otherwise 0.
            If DT1.Rows(0).Item("IfGPSModify") = True Then
                imgupidgps = 2
            Else
                If DT1.Rows(0).Item("X") IsNot DBNull.Value And DT1.Rows(0).Item("Y") IsNot DBNull.Value Then
                    If DT1.Rows(0).Item("X") <> 0 And DT1.Rows(0).Item("Y") <> 0 Then
                        imgupidgps = 1
                    End If
                End If
            End If

            ' IfTimeModify was set to 1 by the update above, so a re-read row gives a time state
            ' of 2.
            If DT1.Rows(0).Item("IfTimeModify") = True Then
                imgupid = 2
            Else
                If DT1.Rows(0).Item("FileTime") IsNot DBNull.Value Then

                    imgupid = 1
                End If
            End If
            If Not DT1.Rows(0).Item("myOwnFile") = True Then
                imgupid2 = 1
            End If
            If DT1.Rows(0).Item("IfGPSLink") = True Then
                imgupid3 = 1
            End If
            ' The old icon is removed under the file path key before AddImages builds the new one,
            ' and the main list item is then pointed back at that key.
            frm_main.IconsBig.Images.RemoveByKey(filelist.Items(i).Name)
            frm_main.AddImages(filelist.Items(i).Name, imgupidgps, imgupid, imgupid2, imgupid3)
            frm_main.fileList.Items(filelist.Items(i).Name).ImageKey = filelist.Items(i).Name
            Application.DoEvents()
            Me.ProgressBar1.Value += 1

        Next
        ' After all files are shifted, the main form reloads its file data and GPS history and
        ' clears its history selection, which may refer to the old times.
        frm_main.resetFileData()
        frm_main.showGPSHistory()
        frm_main.GPSHistoryChoice = 0
        frm_main.SelectedGPSHistory = Nothing
        frm_main.FileTimeForGetGPSHistory = Nothing
        AdjustDo = False
        btnAdjust.Enabled = True
        txtSDate.Enabled = True
        Me.UseWaitCursor = False
        Me.ProgressBar1.Visible = False
        ' If the user accepts, the merge dialog opens with Tag "FileTimeFix", after which the main
        ' form shows the files on the map again.
        If MsgBox(My.Resources.String0085 & vbCrLf, MsgBoxStyle.YesNo, My.Resources.String0086) = MsgBoxResult.Yes Then
            frm_MergeProcess.Tag = "FileTimeFix"
            frm_MergeProcess.ShowDialog(Me)

            frm_main.ShowFileOnMap()
        End If
    End Sub

    Private Sub btnAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdjust.Click
        Dim labelTime As DateTime = CDate(Me.lblFileTime.Text)
        ' The shift is the gap between the picker value and the displayed file time, rounded to
        ' whole seconds. For example, 10:00:00 moved to 10:05:30 gives 330. A negative value moves
        ' files earlier.
        Dim bytesSent As Long = CLng(Me.txtSDate.Value.Subtract(labelTime).TotalSeconds)
        AdjustTime(bytesSent)
        frm_main.resetDTFile()
        ' The form is disposed once the adjustment finishes, and focus returns to the main form.
        Me.Dispose()
        frm_main.Focus()
    End Sub
End Class
