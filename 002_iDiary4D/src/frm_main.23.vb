' Handles several main-window actions: deleting a year or an album from the directory tree
' together with its folders and database records, polling until the two embedded maps finish
' loading and then placing them, resetting the map view, linking selected files to a theme, and
' toolbar and menu handlers. Deletion works through ImportDir, ImportFileRec, LinkTable and
' FileShared, then reloads the tree, the theme links and the GPS history. The map code shares the
' flags mapinit and googleinit, MapLayer with two per-map offsets, and CenterX/CenterY.
' TimerMapInit keeps re-arming itself until both flags are set, and checkNetworkTimer starts it
' once the network is up.
Imports iDiary4D.PublicClass
Imports iDiary4D.Module1
Imports System.Data
Imports System
Imports System.IO
Imports System.Threading
Imports System.Globalization

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the selected tree node. A level-0 node removes every album whose DirKeyWord matches
    ''' it, and a deeper node removes one album. For each album it deletes the folder
    ''' User\&lt;UserID&gt;\File\&lt;DirName&gt; under the startup path, the LinkTable rows of its
    ''' files, their GPS data, its ImportFileRec and FileShared rows, and the ImportDir row or rows.
    ''' Every early return restores the default cursor set here.
    ''' </summary>
    Private Sub ts_DirDel_Click(sender As Object, e As EventArgs) Handles btnDirDelete.Click, ts_DirDel.Click
        Me.Cursor = Cursors.WaitCursor
        Dim DirName, PhotoName, PhotoRec As String
        PhotoName = "" : PhotoRec = ""
        Dim dt_projrec, dt_files As DataTable
        Dim i As Integer

        If TreeViewDir.SelectedNode Is Nothing Then
            MsgBox(My.Resources.String0249, 48, My.Resources.String0028)
            Me.Cursor = Cursors.Default
            Return
        End If
        ' A node is refused when its own text (at level 0) or its parent's text contains both
        ' String0066 and String0165, so such nodes and their children cannot be deleted here.
        Dim isThmem As Boolean = False
        If TreeViewDir.SelectedNode.Level = 0 Then
            If TreeViewDir.SelectedNode.Text.Contains(My.Resources.String0066) And TreeViewDir.SelectedNode.Text.Contains(My.Resources.String0165) Then isThmem = True
        Else
            If TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0066) And TreeViewDir.SelectedNode.Parent.Text.Contains(My.Resources.String0165) Then isThmem = True
        End If
        If isThmem Then
            MsgBox(My.Resources.String0250, , My.Resources.String0028)
            Me.Cursor = Cursors.Default
            Return
        End If
        ' At this point this is always true, because a missing selection has already returned
        ' above.
        If TreeViewDir.SelectedNode IsNot Nothing Then
            DirName = TreeViewDir.SelectedNode.Text
            dt_projrec = New DataTable
            dt_files = New DataTable
            If TreeViewDir.SelectedNode.Level = 0 Then 'year
                ' The node Name with String0163 removed is the albums' DirKeyWord, as showDir builds it.
                Me.sql1 = "select * from ImportDir where DirKeyWord=@p0"
                ' MsgBox style 36 is Yes/No with a question icon. Any answer but Yes cancels
                ' before any record or file is touched.
                PhotoRec = My.Resources.String0220 & DirName & My.Resources.String0251 & vbCrLf & My.Resources.String0201
                If MsgBox(PhotoRec, 36, My.Resources.String0252) = vbYes Then
                Else
                    Me.Cursor = Cursors.Default
                    Return
                End If
                ' The query runs only after confirmation. Each returned row is one album, and its
                ' DirName is both its folder name and the PID of its file records.
                dt_projrec = UDB_ExecuteSQL(Me.sql1, TreeViewDir.SelectedNode.Name.Replace(My.Resources.String0163, ""))
                ' The file list is emptied before the folders are removed, so it shows nothing
                ' from them, and DoEvents lets it repaint.
                Me.IconsBig.Images.Clear()
                Me.fileList.Clear()
                Me.fileList.Refresh()
                System.Windows.Forms.Application.DoEvents()
                For i = 0 To dt_projrec.Rows.Count - 1
                    Dim k As Integer = 0
                    ' Files are set to Normal first because Directory.Delete fails on read-only
                    ' files. Only files directly in the folder are reset. An I/O error is logged,
                    ' and the records of that folder and the remaining rows are still processed.
                    Try
                        Dim oFile() As String = System.IO.Directory.GetFiles(Application.StartupPath + "\User\" & UserID & "\File\" & dt_projrec.Rows(i)("DirName"), "*.*")
                        For k = 0 To oFile.Length - 1
                            System.IO.File.SetAttributes(oFile(k), IO.FileAttributes.Normal)
                        Next
                        System.IO.Directory.Delete(Application.StartupPath + "\User\" & UserID & "\File\" & dt_projrec.Rows(i)("DirName"), True)
                    Catch ex As Exception
                        Dim Stack As String = ex.StackTrace & vbCrLf
                        Dim Msg As String = ex.Message
                        Dim Lang As String = "main_045"
                        Call collectErr(Stack, Msg, Lang)
                    End Try

                    ' DirName is quoted with doubled apostrophes, so a name such as O'Hare still
                    ' forms a valid SQL literal.
                    Me.sql3 = "select * from ImportFileRec where PID='" & Replace(dt_projrec.Rows(i)("DirName").ToString(), "'", "''") & "'"
                    dt_files = UDB_ExecuteSQL(Me.sql3)

                    ' The maximum is one more than the file count, and the bar is set to the top
                    ' after the outer loop.
                    ProgressBar3.Maximum = dt_files.Rows.Count + 1
                    ProgressBar3.Minimum = 0
                    ProgressBar3.Value = 0
                    ProgressBar3.Visible = True

                    For k = 0 To dt_files.Rows.Count - 1
                        System.Windows.Forms.Application.DoEvents()
                        Me.sql2 = "delete from LinkTable where FID=" & dt_files.Rows(k)("FID")
                        UDB_ExecuteSQL(Me.sql2)
                        ' GPS data is removed per file by folder and file name, while the
                        ' LinkTable rows are removed by FID.
                        delGPSDataFromFile(dt_files.Rows(k)("PID"), dt_files.Rows(k)("FileName"))
                        ProgressBar3.Value = ProgressBar3.Value + 1
                    Next

                    Me.sql2 = "delete from ImportFileRec where PID='" & Replace(dt_projrec.Rows(i)("DirName").ToString(), "'", "''") & "'"
                    UDB_ExecuteSQL(Me.sql2)

                    Me.sql2 = "delete from FileShared where filedir='" & Replace(dt_projrec.Rows(i)("DirName").ToString(), "'", "''") & "'"
                    ' FileShared is reached through SDB_ExecuteSQL, not through UDB_ExecuteSQL
                    ' like the other tables.
                    SDB_ExecuteSQL(Me.sql2)

                Next
                ' The ImportDir rows are deleted only after all of their albums' files and records
                ' are gone, using the same DirKeyWord parameter as the select.
                Me.sql1 = "delete from ImportDir where DirKeyWord=@p0"
                dt_projrec = UDB_ExecuteSQL(Me.sql1, TreeViewDir.SelectedNode.Name.Replace(My.Resources.String0163, ""))
                Try
                    TreeViewDir.SelectedNode.Remove()
                    TreeViewDir.SelectedNode = Nothing
                Catch ex As Exception
                    Dim Stack As String = ex.StackTrace & vbCrLf
                    Dim Msg As String = ex.Message
                    Dim Lang As String = "main_045"
                    Call collectErr(Stack, Msg, Lang)
                End Try
                ProgressBar3.Value = ProgressBar3.Maximum
                ProgressBar3.Visible = False
            Else

                ' The album node text ends in a parenthesised part after a space, and the album ID
                ' is the text before it. Example: "Trip (12)" has its last "(" at index 5, so Left
                ' takes 4 characters and gives "Trip".
                Dim tmpPID As String = Microsoft.VisualBasic.Left(DirName, DirName.LastIndexOf("("c) - 1)
                ' Unlike the year branch, the ImportDir row is deleted by DID, the node Name,
                ' right after confirmation and before the folder or the file records are removed.
                Me.sql1 = "delete from ImportDir where DID=" & TreeViewDir.SelectedNode.Name
                PhotoRec = My.Resources.String0390 & tmpPID & My.Resources.String0253 & vbCrLf & My.Resources.String0201
                If MsgBox(PhotoRec, 36, My.Resources.String0252) = vbYes Then
                Else
                    Me.Cursor = Cursors.Default
                    Return
                End If
                dt_projrec = UDB_ExecuteSQL(Me.sql1)
                Me.IconsBig.Images.Clear()
                Me.fileList.Clear()
                Me.fileList.Refresh()
                Dim k As Integer = 0
                ' The outer handler catches failures while listing or resetting the files, for
                ' example when the folder does not exist. The inner one catches only the folder
                ' delete and also warns the user. In both cases the record cleanup below still
                ' runs.
                Try
                    Dim oFile() As String = System.IO.Directory.GetFiles(Application.StartupPath + "\User\" & UserID & "\File\" & tmpPID, "*.*")
                    For k = 0 To oFile.Length - 1
                        System.IO.File.SetAttributes(oFile(k), IO.FileAttributes.Normal)
                    Next
                    System.Windows.Forms.Application.DoEvents()
                    Try
                        System.IO.Directory.Delete(Application.StartupPath + "\User\" & UserID & "\File\" & tmpPID, True)
                    Catch ex As Exception
                        Dim Stack As String = ex.StackTrace & vbCrLf
                        Dim Msg As String = ex.Message
                        Dim Lang As String = "main_046"
                        Call collectErr(Stack, Msg, Lang)
                        MsgBox(My.Resources.String0466, vbExclamation + vbOKOnly, My.Resources.String0467)
                    End Try
                Catch ex As Exception
                    Dim Stack As String = ex.StackTrace & vbCrLf
                    Dim Msg As String = ex.Message
                    Dim Lang As String = "main_047"
                    Call collectErr(Stack, Msg, Lang)
                End Try

                ' A failure in any query here skips the rest of this block but not the node
                ' removal and the reload that follow.
                Try
                    Me.sql1 = "select * from ImportFileRec where PID='" & Replace(tmpPID, "'", "''") & "'"
                    dt_files = UDB_ExecuteSQL(Me.sql1)

                    ProgressBar3.Maximum = dt_files.Rows.Count + 1
                    ProgressBar3.Minimum = 0
                    ProgressBar3.Value = 0
                    ProgressBar3.Visible = True
                    For k = 0 To dt_files.Rows.Count - 1
                        System.Windows.Forms.Application.DoEvents()
                        Me.sql2 = "delete from LinkTable where FID=" & dt_files.Rows(k)("FID")
                        UDB_ExecuteSQL(Me.sql2)
                        delGPSDataFromFile(dt_files.Rows(k)("PID"), dt_files.Rows(k)("FileName"))
                        ProgressBar3.Value = ProgressBar3.Value + 1
                    Next
                    Me.sql2 = "delete from FileShared where filedir='" & Replace(tmpPID, "'", "''") & "'"
                    SDB_ExecuteSQL(Me.sql2)
                    Me.sql1 = "delete from ImportFileRec where PID='" & Replace(tmpPID, "'", "''") & "'"
                    UDB_ExecuteSQL(Me.sql1)
                Catch ex As Exception
                    Dim Stack As String = ex.StackTrace & vbCrLf
                    Dim Msg As String = ex.Message
                    Dim Lang As String = "main_048"
                    Call collectErr(Stack, Msg, Lang)
                End Try
                Try
                    TreeViewDir.SelectedNode.Remove()
                    TreeViewDir.SelectedNode = Nothing
                Catch ex As Exception
                    Dim Stack As String = ex.StackTrace & vbCrLf
                    Dim Msg As String = ex.Message
                    Dim Lang As String = "main_049"
                    Call collectErr(Stack, Msg, Lang)
                End Try
                ProgressBar3.Value = ProgressBar3.Maximum
                ProgressBar3.Visible = False
            End If
            ' Both branches end by reloading the directory tree, theme links and GPS history. The
            ' album in focus may be one just deleted, so no album is focused again.
            focusDirID = ""
            Call showDir()
            Call showProjectLink()
            Call showGPSHistory()
            Call resetDTFile()
            ProgressBar1.Visible = False
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Polls until each embedded map reports that loading has finished, then sizes, zooms and
    ''' centres it once. The timer disables itself on entry and turns itself back on at the end only
    ''' while a map is still pending.
    ''' </summary>
    Private Sub TimerMapInit_Tick(sender As Object, e As EventArgs) Handles TimerMapInit.Tick
        TimerMapInit.Enabled = False

        ' A map counts as loaded when its status text is "完成", is empty, or contains "Done". The
        ' flag keeps it from being set up twice.
        If (WebMap.StatusText = "完成" Or WebMap.StatusText = "" Or InStr(WebMap.StatusText, "Done") > 0) And Not mapinit Then
            Try
                runScript("mapResize(" + CStr(WebMap.Width) + "," + CStr(WebMap.Height) + ");ZoomTo(" + CStr(MapLayer + mapLayerDiffMap) + ");centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", "", False)
                mapinit = True
            Catch ex As Exception
                Dim Stack As String = ex.StackTrace & vbCrLf
                Dim Msg As String = ex.Message
                Dim Lang As String = "main_050"
                Call collectErr(Stack, Msg, Lang)
            End Try
        End If

        ' The Google map script goes in the second argument. It uses the WebMap dimensions and
        ' mapLayerDiff instead of mapLayerDiffMap. Example: MapLayer 5 with mapLayerDiff 2 zooms
        ' to 7.
        If (WebGoogleMap.StatusText = "完成" Or WebGoogleMap.StatusText = "" Or InStr(WebGoogleMap.StatusText, "Done") > 0) And Not googleinit Then
            Try
                runScript("", "mapResize(" + CStr(WebMap.Width) + "," + CStr(WebMap.Height) + ");ZoomTo(" + CStr(MapLayer + mapLayerDiff) + ");centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", False)
                googleinit = True
            Catch ex As Exception
                Dim Stack As String = ex.StackTrace & vbCrLf
                Dim Msg As String = ex.Message
                Dim Lang As String = "main_051"
                Call collectErr(Stack, Msg, Lang)
            End Try
        End If

        ' An error status marks the first map as set up, so the polling can end even though that
        ' map never loaded.
        If InStr(WebMap.StatusText, "Error") > 0 Then
            mapinit = True
        End If
        ' PanelChanged is False during the two panel layout calls and True after them.
        PanelChanged = False
        Call SetMapPanel()
        Call SetShowPanel()

        PanelChanged = True

        ' Once both flags are set the timer stays off. Both maps are zoomed and centred again in
        ' one call, then the map is resized and the GPS history is focused.
        If mapinit And googleinit Then
            TimerMapInit.Enabled = False
            Try
                runScript("ZoomTo(" + CStr(MapLayer + mapLayerDiffMap) + ");centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", "ZoomTo(" + CStr(MapLayer + mapLayerDiff) + ");centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", True)
            Catch ex As Exception
                Dim Stack As String = ex.StackTrace & vbCrLf
                Dim Msg As String = ex.Message
                Dim Lang As String = "main_052"
                Call collectErr(Stack, Msg, Lang)
            End Try
            Call MapResize()
            Call FocusGPSHistory()

            ' This runs only on the first completed initialization, while the first-run flag is set.
            If activetab = "0" And First_PROJ Then
                First_PROJ = False
                Call OpenGPSData()
            End If
        Else
            ' The timer ticks again later and retries whichever map is not yet marked.
            TimerMapInit.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Switches the current thread's formatting culture and resource UI culture to US English. It
    ''' affects only what is formatted or looked up afterwards, not text already shown.
    ''' </summary>
    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
    End Sub

    ''' <summary>
    ''' Keeps ticking until the network is reported available. It then starts the map polling,
    ''' enables the map overlay, hides the unavailable picture and stops itself.
    ''' </summary>
    Private Sub checkNetworkTimer_Tick(sender As Object, e As EventArgs) Handles checkNetworkTimer.Tick
        If My.Computer.Network.IsAvailable Then
            TimerMapInit.Enabled = True
            TransparentPictureBox1.Enabled = True
            checkNetworkTimer.Enabled = False
            PicUnavailable.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Brings both maps back to MapLayer and CenterX/CenterY, resizing them first when the browser
    ''' control no longer matches PanelMap. It then restarts TimerMapUpdate at 500 ms with a count
    ''' of 4.
    ''' </summary>
    Public Sub ResetMap()
        Dim TimerStop As Boolean = False
        ' Timer1 is paused before the scripts run, and DoEvents lets pending messages be handled
        ' once it is off.
        If Timer1.Enabled = True Then
            TimerStop = True
            Timer1.Enabled = False
            Application.DoEvents()
        End If
        Call IsProcessing()
        If WebMap.Width <> PanelMap.Width Then mapInitResize = False
        If WebMap.Height <> PanelMap.Height Then mapInitResize = False
        ' With OSM, layers below 3 become 2: 0 and 1 are raised to 2, and 2 stays 2.
        If OSM = True And MapLayer < 3 Then MapLayer = 2

        Try
            ' mapInitResize is cleared above whenever either dimension differs, so the resize
            ' script runs only after a size change or before the first resize.
            If mapInitResize = False Then
                runScript("mapResize(" + CStr(WebMap.Width) + "," + CStr(WebMap.Height) + "); ZoomTo(" + CStr(MapLayer + mapLayerDiffMap) + "); centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", "mapResize(" + CStr(WebMap.Width) + "," + CStr(WebMap.Height) + "); ZoomTo(" + CStr(MapLayer + mapLayerDiff) + "); centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", True)
                mapInitResize = True
            Else
                runScript("ZoomTo(" + CStr(MapLayer + mapLayerDiffMap) + ");centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", "ZoomTo(" + CStr(MapLayer + mapLayerDiff) + ");centermap(" + CStr(CenterX) + "," + CStr(CenterY) + ");", True)
            End If
        Catch ex As Exception
            Dim Stack As String = ex.StackTrace & vbCrLf
            Dim Msg As String = ex.Message
            Dim Lang As String = "main_953"
            Call collectErr(Stack, Msg, Lang)
        End Try
        ' The current centre is saved as the old one after the scripts are sent.
        OldCenterX = CenterX
        OldCenterY = CenterY
        TransparentPictureBox1.Visible = True
        PictureBox1.Visible = True
        If frmMainLoadFinish Then Me.Cursor = Cursors.Default
        TimerMapUpdate.Enabled = True
        Me.TimerMapUpdate.Interval = 500
        TimerMapUpdateCount = 4
    End Sub

    ''' <summary>
    ''' The clicked menu item's text is used as the project name. sender is an Object, so .text is
    ''' late-bound and needs Option Strict Off.
    ''' </summary>
    Private Sub ExistThemeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExistThemeToolStripMenuItem.Click
        Call Me.Update()
        Call addFileToProject(sender.text)
    End Sub

    ''' <summary>
    ''' Links every selected file in fileList to the project named projname by adding LinkTable
    ''' (PPID, FID) rows, then refreshes the theme links. An unknown project name returns with no
    ''' changes.
    ''' </summary>
    Private Sub addFileToProject(projname As String)
        Dim oldpath As String = ""
        Dim filename As String = ""
        Dim PID As String = ""
        Dim FID As Integer = 0
        Dim i As Integer
        Dim PPIDSQL As String = ""
        Dim dt_prj, dt_temp As New DataTable
        Try
            sql1 = "select * from UserProject where PName='" & Replace(projname, "'", "''") & "'"
            dt_prj = UDB_ExecuteSQL(sql1)
            If dt_prj.Rows.Count = 0 Then Exit Sub
            PPIDSQL = dt_prj.Rows(0)("PPID")

            ' Each item's Name is a full file path. The file name is the part after the last
            ' backslash, and the PID is the name of its parent folder. Example:
            ' "...\File\Trip\a.jpg" gives the file name "a.jpg" and the PID "Trip".
            For i = 0 To fileList.SelectedItems.Count - 1
                oldpath = fileList.SelectedItems(i).Name
                filename = oldpath.Substring(oldpath.LastIndexOf("\"c) + 1)
                oldpath = Microsoft.VisualBasic.Left(oldpath, Len(oldpath) - Len("\" & filename))
                PID = oldpath.Substring(oldpath.LastIndexOf("\"c) + 1)
                sql1 = "select * from ImportFileRec where PID='" & Replace(PID, "'", "''") & "' and Filename='" & Replace(filename, "'", "''") & "'"
                dt_prj = UDB_ExecuteSQL(sql1)
                ' A file with no ImportFileRec row makes Rows(0) throw. The handler below logs the
                ' error, and the remaining selected files are not processed.
                FID = dt_prj.Rows(0)("FID")
                sql1 = "select * from LinkTable where PPID=" & PPIDSQL & " and FID=" & CStr(FID)
                dt_prj = UDB_ExecuteSQL(sql1)
                ' A link is inserted only when it is missing, so adding a file twice to the same
                ' project leaves one row.
                If dt_prj.Rows.Count = 0 Then
                    sql2 = "Insert into LinkTable(PPID,FID) values (" & PPIDSQL & "," & CStr(FID) & ")"
                    dt_temp = UDB_ExecuteSQL(sql2)
                End If
            Next
            Call showProjectLink()
        Catch ex As Exception
            Dim Stack As String = ex.StackTrace & vbCrLf
            Dim Msg As String = ex.Message
            Dim Lang As String = "main_054"
            Call collectErr(Stack, Msg, Lang)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the add dialog with Tag "DIR". Only when it returns OK are the selected files linked
    ''' to the newly created project.
    ''' </summary>
    Private Sub AddNewThemeToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AddNewThemeToolStripMenuItem1.Click
        Dim dt_selprj As New DataTable
        Call Me.Update()
        frm_AddDialog.Tag = "DIR"
        If frm_AddDialog.ShowDialog() = vbOK Then
            sql1 = "select PName from UserProject order by PPID desc limit 1"
            dt_selprj = UDB_ExecuteSQL(sql1)
            ' The project with the highest PPID is the one just created by the dialog.
            Call addFileToProject(dt_selprj.Rows(0)("PName"))
        End If
    End Sub

    ''' <summary>
    ''' Switches the map to Pan mode: it clears the custom button state through disCheckDIYBtn,
    ''' unchecks POI moving, and checks Pan instead of Edit Position.
    ''' </summary>
    Private Sub btnPan_Click(sender As Object, e As EventArgs) Handles btnPan.Click
        disCheckDIYBtn(btnPan)

        btnMoveDIYPOI.Checked = False
        MapMode = "Pan"
        btnPan.ToolTipText = My.Resources.String0254
        Call changeResultBtn(True, False)
    End Sub

    ''' <summary>
    ''' Keeps btnPan and btnEditPos mutually exclusive: True checks Pan, and False checks Edit
    ''' Position.
    ''' </summary>
    Public Sub changeResultBtn(blnPan As Boolean, blnAdd As Boolean)
        If blnPan Then
            btnPan.Checked = True
            btnEditPos.Checked = False
        Else
            btnPan.Checked = False
            btnEditPos.Checked = True
        End If
    End Sub

    Private Sub btnPan_MouseEnter(sender As Object, e As EventArgs) Handles btnPan.MouseEnter
        Me.Focus()
    End Sub

    Private Sub btnEditPos_MouseEnter(sender As Object, e As EventArgs)
        Me.Focus()
    End Sub
    Private Sub m_clickTimer_Tick(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Selecting more than one file only raises a warning. The property form is still opened, then
    ''' refreshed if it is open after callForm.
    ''' </summary>
    Private Sub EditPropertyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles f_property.Click
        If fileList.SelectedItems.Count > 1 Then MsgBox(My.Resources.String0255, 48, My.Resources.String0256)
        Call Me.Update()
        Call callForm(f_FileProperty, Me)

        If IsOpen("f_FileProperty") Then f_FileProperty.showFileProperty()

    End Sub
End Class
