Imports System.Drawing.Imaging
Imports System.Math
Imports System.Data.SqlClient
Imports Microsoft
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.IO.Ports
Imports TMSCETools
Imports OpenNETCF.Desktop.Communication


Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    Sub ButtonEnable()
        ' Runs only after a login has set UserID. With no user, nothing is enabled or disabled
        ' here, so controls keep whatever state they already had.
        If UserID <> "" Then
            btnEditPos.Enabled = True
            btnDirAdd.Enabled = True
            btnDirDelete.Enabled = True
            btnDirEdit.Enabled = True
            btnProjAdd.Enabled = True
            btnProjEdit.Enabled = True
            btnProjDel.Enabled = True
            btnAllHistory.Enabled = True
            btnImportGPS.Enabled = True
            btn_importFile.Enabled = True
            btnQuery.Enabled = True
            ' Export commands need a version other than "std"; under "std" they are never enabled
            ' here.
            If APVersion <> "std" Then
                btn_exportFile.Enabled = True
                ts_ExportFile.Enabled = True
                ts_ExportGPSData.Enabled = True
            End If
            
            btnUpload.Enabled = True
            btnSearchHistory.Enabled = True

            ts_ImportFile.Enabled = True
            ts_DelFile.Enabled = True
            ts_ImportGPSData.Enabled = True
            ts_UploadToPLRS.Enabled = True
            ts_FileShare.Enabled = True
            ts_ShowFileType.Enabled = True
            ts_selectDC.Enabled = True
            ts_SetPTR.Enabled = True
            ts_SYSBackup.Enabled = True
            ts_SYSRestore.Enabled = True

            ts_ProjManage.Enabled = True
            ts_DirManage.Enabled = True
            ts_UserManage.Enabled = True
            ts_TimeAdjust.Enabled = True
            ts_TimeRestore.Enabled = True
            ts_FileMergeGPS.Enabled = True
            ts_ClearGPS.Enabled = True
            ts_OpenGPSData.Enabled = True
            ts_DataQuery.Enabled = True
            ' Account and language items need both an "adm" level and a version other than "std".
            ' Non-admins get them disabled explicitly. An admin on "std" leaves them untouched.
            If UserLevel = "adm" Then
                If APVersion <> "std" Then
                    ts_ResetPass.Enabled = True
                    ts_DelAccount.Enabled = True
                    ts_UserAdd.Enabled = True
                    ts_Language.Enabled = True
                End If
            Else
                ts_DelAccount.Enabled = False
                ts_ResetPass.Enabled = False
                ts_UserAdd.Enabled = False
                ts_Language.Enabled = False
            End If
        End If
    End Sub

    Private Sub WebGoogleMap_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebGoogleMap.SizeChanged

    End Sub

    Private Sub WebGoogleMap_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebGoogleMap.StatusTextChanged
        ' Nothing happens while the map half of rightPanel is collapsed, or while the map is being
        ' dragged or is in "Run" mode.
        If rightPanel.Panel2Collapsed = True Then

        Else
            If m_MouseIsDrag = True Then Exit Sub
            If MapMode = "Run" Then Exit Sub
            ' Checks the status text of WebMap, not of WebGoogleMap. An "Error" status sets
            ' TimerMapUpdateCount to 1 instead of 4 before the update timer starts.
            If WebMap.StatusText.Contains("Error") Then
                TimerMapUpdateCount = 1
            Else
                TimerMapUpdateCount = 4
            End If
            TimerMapUpdate.Enabled = True
            If IfProcessing = False Then
                IsProcessing()
            End If
            If My.Computer.Network.IsAvailable = True Then
                Try
                    Dim Doc As HtmlDocument = WebGoogleMap.Document
                    ' The outer test calls GetAttribute on Doc.All("locateX") before checking Doc
                    ' for Nothing. If that lookup throws, the Catch below swallows it and the rest
                    ' of the block is skipped.
                    If Doc.All("locateX").GetAttribute("value") <> "" And locate = True Then
                        If Doc.All("locateX").GetAttribute("value") <> "" Then

                        End If
                        locate = False
                    End If

                    ' Runs once per map load. googleinit blocks repeats, so the resize, zoom and
                    ' centre script is sent only when the page's hidden loadcheck field is first
                    ' non-empty. If MapLayer and mapLayerDiff are numeric they are added before
                    ' concatenation, e.g. 12 and 1 give "ZoomTo(13)".
                    If Not (Doc Is Nothing) And Not (Doc.All("loadcheck") Is Nothing) And googleinit = False Then

                        If Doc.All("loadcheck").GetAttribute("value") <> "" Then
                            Me.runScript("", "mapResize(" & WebGoogleMap.Width & "," & WebGoogleMap.Height _
                                      & ");ZoomTo(" & MapLayer + Module1.mapLayerDiff & ");centermap(" & CenterX & "," & CenterY & ");", True)
                            googleinit = True
                            WebToPicturebox()
                        End If
                    End If

                    ' On every status change after the page has loaded, the rendered map is copied
                    ' into the picture box and the processing state is ended.
                    If Not (Doc Is Nothing) And Not (Doc.All("loadcheck") Is Nothing) Then
                        If Doc.All("loadcheck").GetAttribute("value") <> "" Then
                            WebToPicturebox()
                            EndProcessing()
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub
    Private Sub changeMapShow()
        ' Exactly one of the two browser controls is visible: WebMap for "map", WebGoogleMap for
        ' any other MapComp value.
        If MapComp = "map" Then
            WebMap.Visible = True
            WebGoogleMap.Visible = False
        Else
            WebMap.Visible = False
            WebGoogleMap.Visible = True
        End If

    End Sub
    Private Sub saveMarkPos(ByVal lat As String, ByVal lng As String)
        ' Both values must be numeric because they are spliced unquoted into SQL and into the
        ' exiftool command line. Empty or non-numeric input does nothing, AddStar included.
        If lat <> "" And lng <> "" And IsNumeric(lat) And IsNumeric(lng) Then
            Dim wdt As New DataTable
            Dim gdt As New DataTable
            Dim fdt As New DataTable
            Dim filename As String
            Dim tmp As String
            Dim tmp2 As String
            Dim tmp3 As String
            Dim tmp4 As String
            Dim basedir As String
            Dim inifile As String
            Dim tmptime As DateTime
            Dim tmpyear As String
            For j = 0 To fileList.SelectedItems.Count - 1
                filename = fileList.SelectedItems.Item(j).Text
                tmp3 = fileList.SelectedItems.Item(j).Name
                ' For the Name "...\File\Trip\a.jpg", tmp3 becomes "Trip" (the folder, used as
                ' PID) and filename becomes "a.jpg".
                tmp3 = Microsoft.VisualBasic.Left(tmp3, tmp3.LastIndexOf("\"c))
                tmp3 = tmp3.Substring(tmp3.LastIndexOf("\"c) + 1)
                filename = Microsoft.VisualBasic.Right(fileList.SelectedItems.Item(j).Name, fileList.SelectedItems.Item(j).Name.Length - fileList.SelectedItems.Item(j).Name.LastIndexOf("\") - 1)
                basedir = Application.StartupPath & "\User\" & UserID & "\File\" & tmp3 & "\"
                inifile = basedir & "\plrs.ini"

                ' The location is stored in the folder's plrs.ini under the file's section before
                ' the file itself is touched.
                SetINIKey(filename, "lng", lng, inifile)
                SetINIKey(filename, "lat", lat, inifile)

                ' The file is made writable so exiftool can overwrite it in place. It is set
                ' ReadOnly afterwards whatever its attributes were before.
                System.IO.File.SetAttributes(fileList.SelectedItems(j).Name, IO.FileAttributes.Normal)
                If LCase(Microsoft.VisualBasic.Right(fileList.SelectedItems(j).Name, 4)) = ".jpg" Then
                    ' Only ".jpg" names (any case) get EXIF GPS tags. Shell is called with Wait
                    ' True, so each file is finished before the next starts.
                    Shell(Chr(34) & Application.StartupPath & "\exiftool.exe" & Chr(34) & " -overwrite_original -GPSLongitude=" & lng & " -GPSLatitude=" & lat & " " & Chr(34) & fileList.SelectedItems(j).Name & Chr(34), AppWinStyle.Hide, True)
                End If
                System.IO.File.SetAttributes(fileList.SelectedItems(j).Name, IO.FileAttributes.ReadOnly)
                sql1 = "update ImportFileRec set x=" & lng & " , y=" & lat & " where FileName='" & filename.Replace("'", "''") & "' and PID='" & tmp3.Replace("'", "''") & "'"
                Module1.UDB_ExecuteSQL(sql1)
                sql1 = "select * from ImportFileRec where FileName='" & filename.Replace("'", "''") & "' and PID='" & tmp3.Replace("'", "''") & "'"
                wdt = Module1.UDB_ExecuteSQL(sql1)
                ' A record with no filetime gets only the ImportFileRec x/y update, and no GPS
                ' point is written.
                If wdt.Rows(0).Item("filetime") IsNot DBNull.Value Then
                    tmptime = wdt.Rows(0).Item("filetime")
                    ' ToString("s") yields "yyyy-MM-ddTHH:mm:ss", so the first four characters are
                    ' the year. That year picks the per-year table GPSData<year> that holds the
                    ' point.
                    tmpyear = tmptime.ToString("s").Substring(0, 4)
                    sql2 = "select * from GPSData" & tmpyear & " where (not x is null) and GPSTime='" + tmptime.ToString("s") + "'"
                    gdt = Module1.UDB_ExecuteSQL(sql2)
                    ' No located row at that exact time inserts a new point with source 1, keeping
                    ' the original X/Y in orgX/orgY.
                    If gdt.Rows.Count = 0 Then
                        sql3 = "insert into GPSdata" & tmpyear & " (GPSTime,X,Y,WriteTime,source,orgX,orgY) values ("
                        sql3 = sql3 + "'" & tmptime.ToString("s") & "'," & lng & "," & lat & ",'" & Now.ToString("s") & "',1," & lng & "," & lat & ")"

                    Else
                        ' The update only matches rows with source=1. If a row exists at that time
                        ' but has another source, this statement changes nothing and no point is
                        ' added.
                        sql3 = "update GPSdata" & tmpyear & " set X=" & lng & ",Y=" & lat & ",WriteTime='" & Now.ToString("s") & "'"
                        sql3 = sql3 + " where GPSTime='" & tmptime.ToString("s") & "' and source=1"
                    End If

                    fdt = Module1.UDB_ExecuteSQL(sql3)

                End If
            Next
            ' Called once, after every selected file has been written.
            AddStar()
        End If
    End Sub

    Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewDir.DragDrop
        isDrag = False
        ' Make sure the user is dropping a ListViewItem.
        If Not e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()", True) Then Exit Sub
        'treeview1 是接受拖進來的控件
        Dim tv As TreeView = CType(sender, TreeView)
        ' The drop target is the node that DragOver selected while hovering, which is why the code
        ' below reads TreeViewDir.SelectedNode.
        Dim destination As TreeNode = tv.SelectedNode


        If fileList.SelectedItems.Count = 0 Then Exit Sub


        Dim dt As New DataTable
        Dim dt1 As New DataTable
        Dim filename As String
        Dim dirname As String
        Dim tmpString As String
        Dim srcIniFile As String
        Dim destIniFile As String
        Dim destFile As String
        Dim srcDir As String
        Dim destDir As String
        ' Folder nodes are named by their numeric DID. Dropping on a node with a non-numeric name
        ' does nothing. If no ImportDir row matches, tmpString stays the DID text.
        dirname = TreeViewDir.SelectedNode.Name
        tmpString = dirname
        If IsNumeric(dirname) = True Then
            sql1 = "select * from ImportDir where DID=" & dirname
            dt = Module1.UDB_ExecuteSQL(sql1)
            If dt.Rows.Count <> 0 Then
                tmpString = dt.Rows(0).Item("DirName")
            End If
        Else
            Exit Sub
        End If

        For j = 0 To fileList.SelectedItems.Count - 1
            filename = fileList.SelectedItems.Item(j).Name
            ' Names as they stand: srcDir ends up holding the file name, and destDir the folder
            ' the file is in now.
            srcDir = filename.Substring(filename.LastIndexOf("\"c) + 1)
            filename = Microsoft.VisualBasic.Left(filename, filename.LastIndexOf("\"c))

            destDir = filename.Substring(filename.LastIndexOf("\"c) + 1)
            destFile = Application.StartupPath & "\User\" & UserID & "\File\" & tmpString & "\" & srcDir
            srcIniFile = Application.StartupPath & "\User\" & UserID & "\File\" & destDir & "\plrs.ini"
            destIniFile = Application.StartupPath & "\User\" & UserID & "\File\" & tmpString & "\plrs.ini"

            ' A file dropped on the folder it already lives in is skipped, so nothing is moved or
            ' rewritten.
            If tmpString <> destDir Then

                ' The four INI keys are copied to the target folder's plrs.ini before the move.
                ' Keys missing in the source are written as empty strings. The source INI section
                ' is not removed.
                SetINIKey(srcDir, "memo", GetINIKey(srcDir, "memo", "", srcIniFile), destIniFile)
                SetINIKey(srcDir, "keyword", GetINIKey(srcDir, "keyword", "", srcIniFile), destIniFile)
                SetINIKey(srcDir, "lat", GetINIKey(srcDir, "lat", "", srcIniFile), destIniFile)
                SetINIKey(srcDir, "lng", GetINIKey(srcDir, "lng", "", srcIniFile), destIniFile)

                ' File.Move throws if a file of that name already exists in the target folder.
                ' With no Try here, files moved earlier in the loop stay moved.
                System.IO.File.Move(fileList.SelectedItems.Item(j).Name, destFile)
                sql1 = "update ImportFileRec set PID='" & tmpString.Replace("'", "''") & "' where PID='" & destDir.Replace("'", "''") & "' and Filename='" & srcDir.Replace("'", "''") & "'"
                dt = Module1.UDB_ExecuteSQL(sql1)
                ' The shared-file record is kept in the other database (SDB), so its folder name
                ' is updated there separately from ImportFileRec.
                sql2 = "update FileShared set filedir='" & tmpString.Replace("'", "''") & "' where filedir='" & destDir.Replace("'", "''") & "' and Filename='" & srcDir.Replace("'", "''") & "'"
                dt1 = Module1.SDB_ExecuteSQL(sql2)
            End If

        Next
        sql1 = "select * from ImportDir"
        dt = Module1.UDB_ExecuteSQL(sql1)
        ' Rebuilds each folder node's "Name (count)" label. Nodes are found by the key keyword &
        ' String0163 and then by DID, the keys showDir builds the tree with.
        For i = 0 To dt.Rows.Count - 1
            ' The count shown is the number of ImportFileRec rows whose PID equals the folder's
            ' DirName, so it reflects the moves just made.
            sql2 = "select * from ImportFileRec where PID='" & dt.Rows(i).Item("DirName").ToString.Replace("'", "''") & "'"
            dt1 = Module1.UDB_ExecuteSQL(sql2)
            TreeViewDir.Nodes(dt.Rows(i).Item("DirKeyWord") & My.Resources.Resources.String0163).Nodes(dt.Rows(i).Item("DID").ToString).Text = dt.Rows(i).Item("DirName") & " (" & dt1.Rows.Count & ")"


        Next

        ' Removing Item(0) each pass works because every removal shrinks the selection. The loop
        ' bound was fixed at the starting count, so all moved items leave the list.
        If TreeviewSelect = "Treeview1" Then
            For j = 0 To fileList.SelectedItems.Count - 1
                fileList.SelectedItems.Item(0).Remove()
            Next
        End If
        fileList.SelectedItems.Clear()
        TreeViewDir.SelectedNode = Nothing
        ' Restores the node that was selected before the drag, so the view the user came from is
        ' shown again.
        If TreeviewSelect = "Treeview1" Then
            TreeViewDir.SelectedNode = TreeviewSelectNode
            TreeViewDir.Focus()
        Else
            TreeViewTopic.SelectedNode = TreeviewSelectNode
            TreeViewTopic.Focus()
            ShowProjFile()
        End If

    End Sub

    Private Sub TreeView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewDir.DragEnter
        ' Only an array of ListViewItem is accepted as a move. Any other drag data shows the
        ' no-drop cursor.
        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub TreeView1_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeViewDir.DragLeave
        ' Leaving the tree ends drag mode, so isDrag no longer holds back map updates.
        TreeViewDir.AllowDrop = True
        isDrag = False
    End Sub
    Private Sub TreeView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewDir.DragOver
        ' Make sure the user is dropping a ListViewItem.
        isDrag = True
        If Not e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()", True) Then Exit Sub
        Dim tv As TreeView = CType(sender, TreeView)
        Dim p As Point
        p = CType(CType(sender, TreeView).PointToClient(New Point(e.X, e.Y)), Point)
        Dim destination As TreeNode = tv.GetNodeAt(p)
        ' No drop over the album the files come from, over a year node or where no node lies.
        If destination Is Nothing OrElse destination Is TreeviewSelectNode OrElse destination.Level = 0 Then
            e.Effect = DragDropEffects.None
        ElseIf TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.Resources.String0066) And TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.Resources.String0165) Then
            e.Effect = DragDropEffects.None
        Else
            ' Selecting the hovered node here is what tells DragDrop which folder to use, since
            ' the drop handler reads SelectedNode rather than the drop point.
            If Not tv.SelectedNode Is destination Then
                ' Select the 'dropped-on' node.
                tv.SelectedNode = destination

                Dim itemToDrag As ListViewItem() = CType(e.Data.GetData("System.Windows.Forms.ListViewItem()"), ListViewItem())

            End If
            e.Effect = DragDropEffects.Move
        End If ' Highlight the node.

    End Sub
    Private Sub loadKeyword()
        Try
            Dim dt As New DataTable
            sql1 = "select distinct keyword from ImportFileRec where not keyword=''"
            dt = UDB_ExecuteSQL(sql1)
            ' An empty result throws on Rows(0). That error is caught below and reported as
            ' "main_021".
            If dt.Rows(0).Item(0) IsNot DBNull.Value Then
                For i = 0 To dt.Rows.Count - 1

                Next
            End If

        Catch ex As Exception
            Dim errmsg As String = ex.StackTrace & vbCrLf
            Dim dbmsg As String = ex.Message
            Dim pname As String = "main_021"
            ' Errors are reported with the stack trace, the message and a fixed code, so each
            ' method's failures can be told apart.
            collectErr(errmsg, dbmsg, pname)
        End Try
    End Sub
    Private Sub saveKeyword()
        Try
            Dim pt As Integer
            Dim tmp As String
            Dim inifile As String
            Dim basedir As String
            Dim tmp2 As String
            Dim tmp3 As String
            Dim tmp4 As String
            For i = 0 To fileList.SelectedItems.Count - 1
                ' DoEvents keeps the window responsive while many selected files are processed.
                System.Windows.Forms.Application.DoEvents()

                tmp3 = fileList.SelectedItems.Item(i).Name
                tmp3 = Microsoft.VisualBasic.Left(tmp3, tmp3.LastIndexOf("\"c))
                tmp3 = tmp3.Substring(tmp3.LastIndexOf("\"c) + 1)

                basedir = Application.StartupPath & "\User\" & UserID & "\file\" & tmp3
                inifile = basedir & "\plrs.ini"
                tmp = fileList.SelectedItems.Item(i).Name.Substring(fileList.SelectedItems.Item(i).Name.LastIndexOf("\"c) + 1)
                tmp2 = ""
                ' The keyword is written as an empty string, both to the INI file and to
                ' ImportFileRec, for every selected file.
                SetINIKey(tmp, "keyword", tmp2, inifile)


                sql1 = "update importFileRec set keyword='" & tmp2 & "' where PID='" & tmp3.Replace("'", "''") & "' and FileName='" & tmp.Replace("'", "''") & "'"
                Module1.UDB_ExecuteSQL(sql1)

            Next
            ' Reloads the keyword list after the writes so it matches the database.
            loadKeyword()
        Catch ex As Exception
            Dim errmsg As String = ex.StackTrace & vbCrLf
            Dim dbmsg As String = ex.Message
            Dim pname As String = "main_022"
            collectErr(errmsg, dbmsg, pname)
        End Try
    End Sub
    Private Sub saveMemo(ByVal fMemo As String)
        Try
            Dim pt As Integer
            Dim tmp As String
            Dim inifile As String
            Dim basedir As String
            Dim tmp2 As String
            Dim tmp3 As String
            Dim tmp4 As String
            For i = 0 To fileList.SelectedItems.Count - 1

                tmp3 = fileList.SelectedItems.Item(i).Name
                tmp3 = Microsoft.VisualBasic.Left(tmp3, tmp3.LastIndexOf("\"c))
                tmp3 = tmp3.Substring(tmp3.LastIndexOf("\"c) + 1)

                tmp = fileList.SelectedItems.Item(i).Name.Substring(fileList.SelectedItems.Item(i).Name.LastIndexOf("\"c) + 1)
                basedir = Application.StartupPath & "\User\" & UserID & "\File\" & tmp3
                inifile = basedir & "\plrs.ini"


                tmp2 = ""
                ' A Nothing memo is treated as empty, so the INI and SQL writes always receive a
                ' string.
                If fMemo IsNot Nothing Then
                    tmp2 = fMemo
                End If
                SetINIKey(tmp, "memo", tmp2, inifile)
                sql1 = "update importFileRec set memo='" & tmp2.Replace("'", "''") & "' where PID='" & tmp3.Replace("'", "''") & "' and FileName='" & tmp.Replace("'", "''") & "'"
                Module1.UDB_ExecuteSQL(sql1)
                ' A cleared memo leaves the item text as a single space rather than an empty
                ' string.
                If tmp2 = "" Then
                    fileList.SelectedItems.Item(i).Text = " "
                End If
                System.Windows.Forms.Application.DoEvents()

            Next
        Catch ex As Exception
            Dim errmsg As String = ex.StackTrace & vbCrLf
            Dim dbmsg As String = ex.Message
            Dim pname As String = "main_023"
            collectErr(errmsg, dbmsg, pname)
        End Try
    End Sub

    Private Sub TimerCheckPPC_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerCheckPPC.Tick
        Dim pname As String = ""
        Try
            ' Device polling runs only while CheckPPC is True. A failure in the device block below
            ' sets it False, which stops this polling on later ticks.
            If CheckPPC = True Then
                ' With no user logged in, Exit Try skips the device check and the PTR check below
                ' as well.
                If Not UserID = "" Then
                    Dim hasRegistry As Boolean = True
                    ' pname records the last step reached, so a logged error reads e.g. "main_024
                    ' - 05".
                    pname = "01"
                    Dim osInfo As System.OperatingSystem = System.Environment.OSVersion
                    ' Windows versions before 6 are detected through the ActiveSync registry key;
                    ' later ones through wmdc.exe existing on C:. Without either, no device check
                    ' is made.
                    If osInfo.Version.Major < 6 Then 'Windows XP and down
                        Dim strRegPath As String = "Software\Microsoft\ActiveSync"
                        pname = "02"
                        If (Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegPath) Is Nothing) = True Then
                            hasRegistry = False
                        End If
                    Else
                        pname = "03"
                        If Dir("C:\Windows\WindowsMobile\wmdc.exe") = "" Then
                            hasRegistry = False
                        End If
                    End If
                    If hasRegistry = True Then
                        Try
                            pname = "04"
                            Dim rapi As OpenNETCF.Desktop.Communication.RAPI = New OpenNETCF.Desktop.Communication.RAPI()

                            pname = "05"

                            If rapi.DevicePresent Then
                                ' RunImportPPC latches so the import form opens once per
                                ' connection. It is reset when the device is gone, so a reconnect
                                ' opens it again.
                                If Not RunImportPPC Then
                                    RunImportPPC = True
                                    Try

                                        Dim reg As TMSCETools.CeRegistry = New TMSCETools.CeRegistry()

                                        reg.Open()

                                    Catch ex As Exception
                                        ' If the device registry cannot be opened, the code
                                        ' connects through RAPI instead and still shows the import
                                        ' form after logging "main_947".
                                        rapi.Connect()
                                        Dim errmsg As String = ex.StackTrace & vbCrLf
                                        Dim dbmsg As String = ex.Message
                                        Dim pname1 As String = "main_947"
                                        collectErr(errmsg, dbmsg, pname1)
                                    End Try
                                    frm_ImportGPS_PPC.Show(Me)
                                End If
                            Else
                                RunImportPPC = False
                            End If

                        Catch ex As Exception
                            CheckPPC = False
                            Dim errmsg As String = ex.StackTrace & vbCrLf
                            Dim dbmsg As String = ex.Message
                            Dim pname1 As String = "main_948"
                            collectErr(errmsg, dbmsg, pname1)
                        End Try

                    End If
                Else
                    Exit Try
                End If
            End If

            pname = "06"
            ' connectPTR is tried on every tick, whether or not device polling is on. The same
            ' latch pattern as above opens frm_ImportGPS_PTR once per connection.
            If RITIPTR.connectPTR() = True Then
                RITIPTR_Exist = True
            Else
                RITIPTR_Exist = False
            End If
            If RITIPTR_Exist = True Then
                If Not RunImportPTR Then
                    RunImportPTR = True
                    frm_ImportGPS_PTR.Show(Me)
                End If
            Else
                RunImportPTR = False
            End If

        Catch ex As Exception
            Dim errmsg As String = ex.StackTrace & vbCrLf
            Dim dbmsg As String = ex.Message
            Dim pname1 As String = "main_024 - " & pname
            collectErr(errmsg, dbmsg, pname1)
        End Try

    End Sub
    Public Sub Run_PPC_Import()

        Try
            If Not UserID = "" Then
                Dim osInfo As System.OperatingSystem = System.Environment.OSVersion
                ' Only older Windows versions are checked for ActiveSync here. On version 6 and
                ' later the device is probed directly.
                If osInfo.Version.Major < 6 Then 'Windows XP and down
                    Dim strRegPath As String = "Software\Microsoft\ActiveSync"
                    If (Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegPath) Is Nothing) = True Then
                        Exit Sub
                    End If
                End If

                Dim rapi As OpenNETCF.Desktop.Communication.RAPI = New OpenNETCF.Desktop.Communication.RAPI()


                If rapi.DevicePresent Then
                    If Not RunImportPPC Then
                        RunImportPPC = True
                        ' A fresh RAPI instance is created and connected before the import form is
                        ' opened through callForm.
                        rapi = New OpenNETCF.Desktop.Communication.RAPI
                        rapi.Connect()
                        callForm(frm_ImportGPS_PPC, Me)
                    End If
                Else
                    RunImportPPC = False
                End If

            End If
        Catch ex As Exception
            Dim errmsg As String = ex.StackTrace & vbCrLf
            Dim dbmsg As String = ex.Message
            Dim pname As String = "main_025"
            collectErr(errmsg, dbmsg, pname)
        End Try
        ' Runs after the Try block whatever its outcome, so polling resumes even if this import
        ' failed.
        TimerCheckPPC.Enabled = True
    End Sub

    Private Sub NetworkNotAvailable()

        ' The map overlay is replaced with a blank bitmap of the map size, so no stale map stays
        ' on screen.
        bmp2 = New Bitmap(MapWidth, MapHeight)
        TransparentPictureBox1.Image = bmp2
        TransparentPictureBox1.Update()
        ' Centres the notice in the panel: with PanelMap 800 wide and PicUnavailable 200 wide,
        ' Left is 400 - 100 = 300.
        PicUnavailable.Left = (PanelMap.Width / 2) - (PicUnavailable.Width / 2)
        PicUnavailable.Top = (PanelMap.Height / 2) - (PicUnavailable.Height / 2)
        PicUnavailable.Visible = True
        TransparentPictureBox1.Enabled = False
        ' Map initialisation stops and the network check timer takes over until the network
        ' returns.
        TimerMapInit.Enabled = False
        checkNetworkTimer.Enabled = True
    End Sub
    Private Sub TransparentPictureBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TransparentPictureBox1.DragDrop, ListViewGPSData.DragDrop
        ' Both the map overlay and the GPS list share this handler. A drop opens GPS data only
        ' when GPSDataDrag is set, and the flag is cleared after every drop.
        If GPSDataDrag = True Then
            ts_OpenGPSData_Click(sender, e)
        End If
        GPSDataDrag = False
    End Sub
End Class
