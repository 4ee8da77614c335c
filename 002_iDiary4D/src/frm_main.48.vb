' Works out the replay timer's interval, removes topic and file links, lists a project's files,
' and handles the directory tree menu and the playback speed buttons. DefaultSpeed turns the gap
' between consecutive RunPOI GPS timestamps, or the slider position, into a Timer1 interval, and
' sets Proceed from that interval. ShowProjFile builds the file query and stores it in
' DrawPointSQL and its rows in DTFile. It then arms the one-shot TimerListFile, whose Tick handler
' calls listFile. These handlers communicate through form fields such as RunIndex,
' TreeviewSelectNode and timerFolderPath, not through parameters.
Imports System.Runtime.InteropServices
Imports OpenNETCF.Desktop.Communication
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Office.Interop
Imports iDiary4D.GPSConversion
Imports System.Drawing.Drawing2D

Partial Public Class frm_main
  Inherits System.Windows.Forms.Form

#Region "变量"

#End Region

  '设置缺省的回放速度
  Sub DefaultSpeed(ByVal source As String)


    ' iSpeed is the next Timer1 interval in milliseconds. It stays 100 when RunMode is neither
    ' "Point" nor "Time".
    Dim iSpeed As Long
    If MapMode = "Run" Then
      If RunPOI Is Nothing Then
        Exit Sub
      End If
      iSpeed = 100
      Select Case RunMode
        Case "Point" '按照点（显示时间）进行回放
          ' Each slider step halves the interval. For example, TrackSpeed.Value 3 with
          ' RunTimerInteral 400 gives 1/4 * 400 = 100 ms.
          iSpeed = 1 / (2 ^ (TrackSpeed.Value - 1)) * RunTimerInteral
        Case "Time" '按照时间进行回放
          ' At RunIndex 0 there is no previous point to measure a gap from, so the default 100 ms
          ' is kept.
          If RunIndex <> 0 Then
            Try

              ' In video mode the rate comes from the video and the slider is locked. Otherwise
              ' the slider drives ReplaySpeed.
              If UseVideoTimer Then
                ReplaySpeed = getVideoRate()
                TrackSpeed.Value = getTrackSpeedValue()
                TrackSpeed.Enabled = False
              Else
                TrackSpeed.Value = TrackSpeedValue
                ReplaySpeed = getTrackSpeedByTime()
                TrackSpeed.Enabled = True
              End If

              ' Once the last point has been passed, the wait is either 1000 ms or the file-info
              ' display interval.
              If RunIndex = RunPOI.Length Then
                If TimerShowFileInfo.Enabled = False Then
                  iSpeed = 1000
                Else
                  iSpeed = TimerShowFileInfo.Interval
                End If
              Else
                If UseVideoTimer Then
                  Dim tmp As Date = RunPOI(RunIndex)("GPSTime")
                  Dim t As TimeSpan = tmp.Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime")))
                  iSpeed = t.TotalSeconds * 1000
                Else
                  Dim tmp As Date = RunPOI(RunIndex)("GPSTime")
                  Dim t As TimeSpan = tmp.Subtract(CDate(RunPOI(RunIndex - 1)("GPSTime")))
                  iSpeed = t.TotalSeconds * 1000 / ReplaySpeed
                End If
              End If
              lblTrackSpeed.Text = CStr(ReplaySpeed) & My.Resources.String0009
            Catch ex As Exception
              collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_080")
            End Try
          End If
      End Select
      ' A zero gap, such as two points with the same GPSTime, falls back to 100 ms, because
      ' Timer.Interval rejects values below 1.
      If iSpeed = 0 Then iSpeed = 100
      ' In video mode, or when the GPS window closes, the file dwell time is not added. Closing
      ' the window also stops TimerShowFileInfo.
      If Me.UseVideoTimer = True Or source = "closeWindowGPS" Then
        If source = "closeWindowGPS" Then
          TimerShowFileInfo.Enabled = False
        End If
        Try
          Timer1.Interval = iSpeed

        Catch ex As Exception
          ' If the assignment throws, for example on a negative gap, the interval becomes one day
          ' (86,400,000 ms).
          Timer1.Interval = 24 * 60 * 60 * 1000
          collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_925")
        End Try

      Else
        Try
          ' Gaps longer than a day are capped at one day. A negative iSpeed leaves the previous
          ' interval unchanged.
          If iSpeed > 24 * 60 * 60 * 1000 Then
            Timer1.Interval = 24 * 60 * 60 * 1000
          ElseIf iSpeed > 0 Then
            ' While a file's info is being shown, its display time is added so the next point
            ' waits until it is gone.
            Timer1.Interval = IIf(TimerShowFileInfo.Enabled = True, iSpeed + TimerShowFileInfo.Interval, iSpeed) '加上文件停留的时间，如果正在停留中的话
          End If
        Catch ex As Exception
          ' A failure here stops playback entirely instead of leaving the timer running at an
          ' unknown rate.
          Timer1.Enabled = False
          stopReplay()
          collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_926")
        End Try
      End If

      ' Proceed is true only for intervals above 150 ms.
      If Timer1.Interval > 150 Then '当回放速度为0.5倍时Interval > 150ms
        Proceed = True
      Else
        Proceed = False
      End If

      ' Timer1 and the progress timer are enabled only while points remain.
      If RunIndex < RunPOI.Length Then
        Timer1.Enabled = True

        If Timer1.Interval > 150 Then '当回放速度为0.5倍时Interval > 150ms
          Proceed = True
        Else
          Proceed = False
        End If

        TimerPlayProgressBar.Enabled = True
      End If
    End If

  End Sub

  Private Sub T_del_Topic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_del_Topic.Click
    Dim iPPID, iGPSID As String
    Dim sql As String
    ' The selected node sits two levels below its project node. The project id comes from the
    ' grandparent's Name and the GPS id from the node's own Name.
    iPPID = Me.TreeViewTopic.SelectedNode.Parent.Parent.Name
    iGPSID = Me.TreeViewTopic.SelectedNode.Name
    ' The GPS link is deleted before the question is asked, so it is removed whatever the answer.
    sql = "delete from GPSLinkTable where PPID='" & Replace(iPPID, "'", "''") & "' and GPSID='" & Replace(iGPSID, "'", "''") & "'"
    UDB_ExecuteSQL(sql)
    ' On Yes, file links made during this track's time range are removed as well.
    If MsgBox(My.Resources.String0560, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
      Dim dt, dt2 As New DataTable, PID As String
      Dim sYear, nYear As String
      Dim fileName As String
      sql = "select StartTime, EndTime from GPSHistory where GPSID='" & Replace(iGPSID, "'", "''") & "'"
      dt = UDB_ExecuteSQL(sql)
      ' This expects a GPSHistory row for the GPS id. The year is the first four characters of the
      ' sortable "s" format and selects the yearly GPSData table.
      sYear = CDate(dt.Rows(0)("StartTime")).ToString("s").Substring(0, 4)
      nYear = CDate(dt.Rows(0)("EndTime")).ToString("s").Substring(0, 4)

      sql3 = "select FileName,PID from GPSData" & sYear _
      & " where FileName <> '' and GPSTime>='" & CDate(dt.Rows(0)("StartTime")).ToString("s") & "' and GPSTime <= '" _
      & CDate(dt.Rows(0)("EndTime")).ToString("s") & "'"
      ' A track that crosses a year boundary reads both year tables. Only the start year and end
      ' year tables are queried.
      If sYear <> nYear Then
        sql3 = sql3 & " Union All " & sql3.Replace("GPSData" & sYear, "GPSData" & nYear)
      End If

      dt = UDB_ExecuteSQL(sql3)
      If dt.Rows.Count > 0 Then
        For i As Integer = 0 To dt.Rows.Count - 1
          PID = dt.Rows(i).Item("PID")
          fileName = dt.Rows(i).Item("FileName")
          ' Each file's FID is looked up from its PID and file name, and the link under this
          ' project is then deleted.
          sql2 = "delete from LinkTable" & " where PPID=" & iPPID _
          & " and FID=(select FID from ImportFileRec where PID='" & Replace(PID, "'", "''") & "' and Filename='" & Replace(fileName, "'", "''") & "')"
          dt2 = UDB_ExecuteSQL(sql2)
        Next
      End If

    End If
    ' The link list is refreshed whether or not the user confirmed.
    Call showProjectLink() '更新链接列表
  End Sub

  Private Sub TimerListFile_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerListFile.Tick
    ' The timer disables itself, so each arming lists files exactly once.
    Me.TimerListFile.Enabled = False
    listFile(timerFolderPath)
  End Sub

  Sub ShowProjFile()
    StopList = True
    Dim dt As New DataTable
    dataMode = "dir"
    DrawPointSQL = ""
    rightPanel.Panel1Collapsed = False
    ' The topic selection is copied into shared fields for other handlers. If no node is selected,
    ' the error is logged and the method continues.
    Try
      TreeviewSelect = "Treeview2"
      TreeviewSelectName = Me.TreeViewTopic.SelectedNode.Name
      TreeviewSelectText = Me.TreeViewTopic.SelectedNode.Text
      TreeviewSelectNode = Me.TreeViewTopic.SelectedNode
    Catch ex As Exception
      collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_018")
    End Try
    ' Nothing is listed while a drag is in progress.
    If isDrag = False Then '不是拖动时

      Me.TreeViewDir.SelectedNode = Nothing

      Dim ParentNode As String = ""
      Try
        ' A top-level theme has no parent. The error is logged and ParentNode stays "".
        ParentNode = TreeviewSelectNode.Parent.Text '保存ParentNode
      Catch ex As Exception
        collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_019")
      End Try
      ' A theme itself has no parent: ParentNode stays "" and its own files are listed.
      Dim PPProjectName As String = ParentNode '保存第二层文件夹的名字

      ' For the shared-files folder the list is only cleared.
      If PPProjectName = filesharedir Then  '调出共享出去的文件目录
        Me.fileList.Clear()
        Exit Sub
      Else  '调出普通文件目录
        Me.fileList.Clear()
        If Me.fileList.Columns.Count = 0 Then
          setFileColumn() '设置相关的列及其宽度
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0

        If PPProjectName <> filesharedir Then
          Dim mySort As String = ""
          ' DisplayMode 1 to 10 each adds one filter on ImportFileRec columns. Any other value
          ' lists every linked file.
          Select Case DisplayMode
            Case 1
              mySort = " and (not B.X is null and not B.Y is null) "
            Case 2
              mySort = " and (B.IfGPSModify='1') "
            Case 3
              mySort = " and (B.X is null and B.Y is null) "
            Case 4
              mySort = " and (not B.FileTime is null) "
            Case 5
              mySort = " and (B.IfTimeModify='1') "
            Case 6
              mySort = " and (B.FileTime is null) "
            Case 7
              mySort = " and (B.myOwnFile='0') "
            Case 8
              mySort = " and (B.myOwnFile='1') "
            Case 9
              mySort = " and (B.ifGPSLink='1') "
            Case 10
              mySort = " and (B.ifGPSLink='0') "
          End Select
          If SortFile = SortbyName Then
            mySort = mySort & " order by filename"
          Else
            mySort = mySort & " order by filetime"
          End If

          ' PPID is compared unquoted, so the selected node's Name must be numeric.
          sql1 = "select * from LinkTable as A,ImportFileRec as B where A.FID=B.FID and PPID=" & Me.TreeViewTopic.SelectedNode.Name & mySort

          DrawPointSQL = sql1 '保存sql

          DTFile = UDB_ExecuteSQL(sql1)
          Dim i As Integer = 0
          Dim FileName As String = ""
          Dim PID As String = ""
          Dim FileTime As String = ""

          ' When there are no rows, the timer is not armed and the list stays empty. Otherwise
          ' listing happens 100 ms later in TimerListFile_Tick, after this method returns.
          If DTFile.Rows.Count <> 0 Then

            timerFolderPath = ""
            TimerListFile.Interval = 100
            TimerListFile.Enabled = True

          End If

        Else
          sql1 = "select * from FileShared where (UserID='" & Replace(UserID, "'", "''") & "' or ShareUserID like '%*" & Replace(UserID, "'", "''") & ";%') and filedir='" & Replace(TreeviewSelectName, "'", "''") & "'"
          DrawPointSQL = sql1 '保存sql
          DTFile = SDB_ExecuteSQL(DrawPointSQL)
          Dim i As Integer = 0
          Dim FileName As String = ""
          Dim PID As String = ""
          Dim FileTime As String = ""

          ProgressBar1.Minimum = 0
          ProgressBar1.Maximum = DTFile.Rows.Count
          ProgressBar1.Value = 0
          ProgressBar1.Visible = True


          If DTFile.Rows.Count <> 0 Then

            timerFolderPath = ""
            TimerListFile.Interval = 100
            TimerListFile.Enabled = True

          End If

        End If

      End If

    End If

  End Sub


#Region "树状图处理"

  Private Sub TreeViewDir_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewDir.NodeMouseClick

    ' A right click selects the clicked node and attaches the directory menu. Deeper levels keep
    ' whatever menu states were last set. Any other button detaches the menu.
    If e.Button = Windows.Forms.MouseButtons.Right Then '如果是右键
      TreeViewDir.SelectedNode = e.Node
      TreeViewDir.ContextMenuStrip = ContextMenuStripForDir

      ' Root nodes may only get new folders. Level-1 folders may only be shared or unshared.
      If e.Node.Level = 0 Then
        menu_ShareDir.Enabled = False
        menu_EndShare.Enabled = False
        menu_AddDir.Enabled = True
      ElseIf e.Node.Level = 1 Then
        menu_ShareDir.Enabled = True
        menu_EndShare.Enabled = True
        menu_AddDir.Enabled = False
      End If

    Else
      TreeViewDir.ContextMenuStrip = Nothing
    End If

  End Sub

  Private Sub TreeViewDir_NodeMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseHoverEventArgs) Handles TreeViewDir.NodeMouseHover
  End Sub

#End Region

#Region "播放速度"


#End Region

#Region "取GPS键值"

  Private Sub Timer_GetGKey_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_GetGKey.Tick
    ' One-shot: getGkey runs once per enabling of the timer.
    Me.Timer_GetGKey.Enabled = False
    getGkey()
  End Sub

#End Region

#Region "播放速度调整"

  ''' <summary>
  ''' The three speed buttons map to setPlaySpeed values 4, 7 and 9.
  ''' </summary>
  Private Sub rdoPlaySpeed1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoPlaySpeed1.MouseClick
    setPlaySpeed(4)
  End Sub

  Private Sub rdoPlaySpeed2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoPlaySpeed2.MouseClick
    setPlaySpeed(7)
  End Sub

  Private Sub rdoPlaySpeed3_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoPlaySpeed3.MouseClick
    setPlaySpeed(9)
  End Sub

#End Region

  ''' <summary>
  ''' The parameters follow the Windows CopyFileEx progress callback, with handles passed as
  ''' Integer.
  ''' </summary>
  Private Delegate Function CopyProgressRoutine(ByVal totalFileSize As Long, ByVal totalBytesTransferred As Long, ByVal streamSize As Long, ByVal streamBytesTransferred As Long, ByVal dwStreamNumber As Integer, ByVal dwCallbackReason As Integer, ByVal hSourceFile As Integer, ByVal hDestinationFile As Integer, ByVal lpData As Integer) As Integer

  ''' <summary>
  ''' Same shape as a handler for UsbLibrary's data-received event, so it can be used as a callback
  ''' for that data.
  ''' </summary>
  Private Delegate Sub UpdateUICallBack(ByVal sender As Object, ByVal args As UsbLibrary.DataRecievedEventArgs)

End Class
