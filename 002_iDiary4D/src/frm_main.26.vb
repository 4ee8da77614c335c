' Copies and pastes diary files between directories and topics, selects files by clicking the map,
' and rebuilds the thumbnail strip over the map. Both paste paths read the form-level copyfilelist
' of full source paths. The MouseUp handlers enable the paste menus only while that list is set.
' pasteFile copies each file into User\UserID\File\DestDir, copies its ImportFileRec row under the
' new PID, and clears the file's entries in that folder's plrs.ini. The map handlers use MapMode
' and the GX/GY position to select matching rows of DTFile in fileList, and FileList_GPSLinkFile
' builds one picture box for each DTInfo row.
Imports System.Data.SQLite
Imports System.IO
Imports System.Drawing.Printing
Imports System.Math
Imports office = Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DestDir is both the folder name under the user's File directory and the PID written to
    ''' ImportFileRec. SourceDir is the PID used to find each file's existing record. copyfilelist
    ''' must be set before this is called.
    ''' </summary>
    Private Sub pasteFile(ByVal DestDir As String, ByVal SourceDir As String)
        Me.Cursor = Cursors.WaitCursor
        ' Both totals are form-level and are reset here, so each paste counts only its own files.
        totalALLFileSize = 0
        totalALLTransFileSize = 0
        Dim llerr As Boolean
        Dim copyfileDT As New DataTable
        Dim destfileDT As New DataTable
        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
        For j As Integer = 0 To copyfilelist.Length - 1 'Cmp everyfile
            System.Windows.Forms.Application.DoEvents()
            ' Each GetFileSize result is scaled by 1024 before it is added. Two files reporting 3
            ' and 5 give 8192. DoEvents keeps the form responsive while the sizes are read.
            totalALLFileSize += GetFileSize(copyfilelist(j)) * 1024
        Next
        For j As Integer = 0 To copyfilelist.Length - 1 'Cmp everyfile
            llerr = False
            ' Takes the text after the last backslash, so "C:\a\Trip1\pic.jpg" gives "pic.jpg".
            ' filename and destfile are form fields and are overwritten on each pass.
            filename = copyfilelist(j).Substring(copyfilelist(j).LastIndexOf("\") + 1)
            destfile = Application.StartupPath + "\User\" + UserID + "\File\" + DestDir & "\" & filename
            Try
                Dim oCallBack As CopyProgressRoutine
                oCallBack = AddressOf CopyProgress
                ' CopyFileEx returns 0 on failure. Throwing here sends control to the Catch, which
                ' sets llerr so the File.Copy fallback below runs.
                If CopyFileEx(copyfilelist(j), destfile, oCallBack, 0, 0, 0) = 0 Then Throw New IO.IOException(destfile)
                ' Transferred size grows only when CopyFileEx succeeds. The
                ' fallback copy below never adds to it.
                totalALLTransFileSize += GetFileSize(copyfilelist(j)) * 1024
                System.IO.File.SetAttributes(destfile, IO.FileAttributes.ReadOnly)
            Catch ex As Exception
                collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_058")
                llerr = True
            End Try
            If llerr = True Then
                Try
                    ' File.Copy without an overwrite flag throws when the destination already
                    ' exists. In that case llerr stays True and the database insert below is
                    ' skipped for this file.
                    IO.File.Copy(copyfilelist(j), destfile)
                    llerr = False
                    System.IO.File.SetAttributes(destfile, IO.FileAttributes.ReadOnly)
                Catch ex As Exception
                    collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_059")
                End Try
            End If
            Try
                '=====================
                If OwnerID = "" Then
                    sql1 = "Select * from ImportFileRec where PID='" & Replace(SourceDir, "'", "''") & "' and filename='" & Replace(filename, "'", "''") & "'"
                    copyfileDT = UDB_ExecuteSQL(sql1)
                Else
                    Dim shareFile As String = Application.StartupPath + "\User\" + OwnerID + "\file\" + filename
                    ShareUserDBConnection(OwnerID)
                    sql1 = "Select * from ImportFileRec where PID='" & Replace(SourceDir, "'", "''") & "' and filename='" & Replace(filename, "'", "''") & "'"
                    copyfileDT = UDBShare_ExecuteSQL(sql1, OwnerID)
                End If

                ' The destination record is always checked in the current user's own database,
                ' whichever database supplied the source record.
                sql1 = "Select * from ImportFileRec where PID='" & Replace(DestDir, "'", "''") & "' and filename='" & Replace(filename, "'", "''") & "'"
                destfileDT = UDB_ExecuteSQL(sql1)
                ' A row is inserted only when three things hold: the source has a record, the
                ' destination has none, and one of the two copies succeeded. Pasting the same file
                ' twice therefore adds no second row.
                If copyfileDT.Rows.Count > 0 And destfileDT.Rows.Count = 0 And llerr = False Then
                    Dim sql As String = ""
                    sql = "Insert into ImportFileRec (PID,Filename,FileTime,X,Y,Z,Speed,GPSTime,MergeLevel,IfGPSModify,IfTimeModify,myOwnFile,Memo,Keyword,origTime)"
                    ' Dates are written with the "s" format (yyyy-MM-ddTHH:mm:ss). Text values
                    ' have their single quotes doubled before they are embedded.
                    sql &= " values ( '" & Replace(DestDir, "'", "''") & "','" & Replace(filename, "'", "''") & "','" & CDate(copyfileDT.Rows(0).Item("FileTime")).ToString("s") & "',"
                    ' Numeric columns are written without quotes, and a DBNull becomes the literal
                    ' null. IIf evaluates both branches, but each branch here is only a value
                    ' read.
                    sql &= IIf(copyfileDT.Rows(0).Item("X") Is System.DBNull.Value, "null", copyfileDT.Rows(0).Item("X")) & ","
                    sql &= IIf(copyfileDT.Rows(0).Item("Y") Is System.DBNull.Value, "null", copyfileDT.Rows(0).Item("Y")) & ","
                    sql &= IIf(copyfileDT.Rows(0).Item("Z") Is System.DBNull.Value, "null", copyfileDT.Rows(0).Item("Z")) & ","
                    sql &= IIf(copyfileDT.Rows(0).Item("Speed") Is System.DBNull.Value, "null", copyfileDT.Rows(0).Item("Speed")) & ","
                    If copyfileDT.Rows(0).Item("GPSTime") Is System.DBNull.Value Then
                        sql &= "null,"
                    Else
                        sql &= "'" & CDate(copyfileDT.Rows(0).Item("GPSTime")).ToString("s") & "',"
                    End If
                    sql &= IIf(copyfileDT.Rows(0).Item("MergeLevel") Is System.DBNull.Value, "null", copyfileDT.Rows(0).Item("MergeLevel")) & ","

                    ' The GPS flag becomes 2 when the source was GPS-modified. Otherwise it is 1
                    ' when X and Y are both present and non-zero, and 0 in every other case. For
                    ' example, X=121.5, Y=25.0 and not modified gives 1, while X=0 gives 0.
                    If copyfileDT.Rows(0).Item("IfGPSModify") = True Then 'ifgpsModify
                        sql &= "2,"
                    ElseIf copyfileDT.Rows(0).Item("X") IsNot System.DBNull.Value And copyfileDT.Rows(0).Item("Y") IsNot System.DBNull.Value Then
                        If copyfileDT.Rows(0).Item("X") <> 0 And copyfileDT.Rows(0).Item("Y") <> 0 Then
                            sql &= "1,"
                        Else
                            sql &= "0,"
                        End If
                    Else
                        sql &= "0,"
                    End If
                    ' The time flag is stored as 2 or 1, never 0. myOwnFile is stored as 1 or 0.
                    sql &= IIf(copyfileDT.Rows(0).Item("IfTimeModify") = True, 2, 1) & "," 'iftimeModify
                    sql &= IIf(copyfileDT.Rows(0).Item("myOwnFile") = True, 1, 0) & "," 'myOwnFile
                    sql &= IIf(copyfileDT.Rows(0).Item("Memo") Is System.DBNull.Value, "null", "'" & Replace(copyfileDT.Rows(0).Item("Memo").ToString(), "'", "''") & "'") & ","
                    sql &= IIf(copyfileDT.Rows(0).Item("Keyword") Is System.DBNull.Value, "null", "'" & Replace(copyfileDT.Rows(0).Item("Keyword").ToString(), "'", "''") & "'") & ","
                    If copyfileDT.Rows(0).Item("origTime") Is System.DBNull.Value Then
                        sql &= "null)"
                    Else
                        sql &= "'" & CDate(copyfileDT.Rows(0).Item("origTime")).ToString("s") & "')"
                    End If
                    UDB_ExecuteSQL(sql)
                End If
                '=======================
            Catch ex As Exception
                collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_060")
            End Try
            ' These four keys are cleared in the destination folder's plrs.ini, whose path is
            ' destfile's directory plus "\plrs.ini". They are cleared for every file, including
            ' files whose copy failed.
            SetINIKey(filename, "memo", "", Microsoft.VisualBasic.Left(destfile, destfile.LastIndexOf("\")) + "\plrs.ini")
            SetINIKey(filename, "keyword", "", Microsoft.VisualBasic.Left(destfile, destfile.LastIndexOf("\")) + "\plrs.ini")
            SetINIKey(filename, "lat", "", Microsoft.VisualBasic.Left(destfile, destfile.LastIndexOf("\")) + "\plrs.ini")
            SetINIKey(filename, "lng", "", Microsoft.VisualBasic.Left(destfile, destfile.LastIndexOf("\")) + "\plrs.ini")
            '===============
        Next
        ' The directory view is refreshed once, after all files are processed.
        recordBrowseFileDir(DestDir)
        showDir()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Does nothing while SharedDIR is set. The source PID is the parent folder name of the first
    ''' copied path, so "...\File\Trip1\a.jpg" gives "Trip1".
    ''' </summary>
    Private Sub f_paste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles f_paste.Click
        If SharedDIR Then
            Exit Sub
        End If
        If Not copyfilelist Is Nothing Then
            Dim filePid As String
            Dim destDIR As String
            filePid = copyfilelist(0)
            filePid = Microsoft.VisualBasic.Left(filePid, filePid.LastIndexOf("\"))
            filePid = filePid.Substring(filePid.LastIndexOf("\") + 1)
            ' Drops the parenthesised tail of the node text and the space before it. "Trip2 (5)"
            ' has "(" at index 6, so Left(…, 5) gives "Trip2".
            destDIR = Microsoft.VisualBasic.Left(TreeViewDir.SelectedNode.Text, TreeViewDir.SelectedNode.Text.LastIndexOf("(") - 1)
            ' A paste into the same directory is skipped unless the files come from another
            ' owner's shared folder, where the paths differ even though the names match.
            If destDIR <> filePid Or OwnerID <> "" Then pasteFile(destDIR, filePid)
        End If
    End Sub
    ''' <summary>
    ''' These menu items repeat the toolbar actions by calling their handlers with the same
    ''' arguments.
    ''' </summary>
    Private Sub menu_PasteFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_PasteFile.Click
        f_paste_Click(sender, e)
    End Sub
    Private Sub menu_ProjAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_ProjAdd.Click
        ts_ProjAdd_Click(sender, e)
    End Sub
    Private Sub menu_ProjEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_ProjEdit.Click
        ts_ProjEdit_Click(sender, e)
    End Sub
    Private Sub menu_ProjDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_ProjDel.Click
        ts_ProjDel_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Links the copied files to the selected topic instead of copying them. destTopic is the
    ''' node's Name, and it is stored as PPID.
    ''' </summary>
    Private Sub menu_ProjPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_ProjPaste.Click
        If copyfilelist Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim DT As New DataTable
        Dim dtLinkTable As New DataTable
        Dim filePid As String
        Dim destTopic As String = TreeViewTopic.SelectedNode.Name
        For i As Integer = 0 To copyfilelist.Length - 1
            ' filePid is always taken from the first path, so every file is looked up under the
            ' first file's folder.
            filePid = copyfilelist(0)
            filePid = Microsoft.VisualBasic.Left(filePid, filePid.LastIndexOf("\"))
            filePid = filePid.Substring(filePid.LastIndexOf("\") + 1)
            Dim filename1 As String = copyfilelist(i).Substring(copyfilelist(i).LastIndexOf("\") + 1)
            Try
                sql1 = "Select * from ImportFileRec where PID='" & Replace(filePid, "'", "''") & "' and filename='" & Replace(filename1, "'", "''") & "'"
                DT = UDB_ExecuteSQL(sql1)
                ' A file with no ImportFileRec row is skipped without a message. An existing
                ' PPID/FID link is not inserted again.
                If DT.Rows.Count > 0 Then   '檔案存在
                    sql1 = "Select * from LinkTable where PPID='" & Replace(destTopic, "'", "''") & "' and FID='" & DT.Rows(0).Item("FID") & "'"
                    dtLinkTable = UDB_ExecuteSQL(sql1)
                    If dtLinkTable.Rows.Count = 0 Then   'Link檔不存在
                        Dim sql2 As String = ""
                        sql2 = "Insert into LinkTable (PPID,FID)"
                        sql2 &= " values ( '" & Replace(destTopic, "'", "''") & "','" & DT.Rows(0).Item("FID") & "')"
                        UDB_ExecuteSQL(sql2)
                    End If
                End If
            Catch ex As Exception
                collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_061")
            End Try
        Next
        showProjectLink()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only nodes below level 1 can be dragged. DoDragDrop blocks until the drop ends, so
    ''' GPSDataDrag stays True for the whole drag and is cleared afterwards. Shallower nodes set and
    ''' clear it at once.
    ''' </summary>
    Private Sub TreeView2_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeViewTopic.ItemDrag
        GPSDataDrag = True
        Dim myitem As TreeNode = DirectCast(e.Item, TreeNode)

        If myitem.Level > 1 Then
            ReDim GPSDataDragItem(0)
            GPSDataDragItem(0) = DirectCast(e.Item, TreeNode)
            Me.DoDragDrop(e.Item, DragDropEffects.Move)
        End If
        GPSDataDrag = False
    End Sub

    Private Sub TreeView2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeViewTopic.MouseLeave
        PicTopic.Visible = False
    End Sub

    Private Sub TreeView2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewTopic.MouseMove
    End Sub
    ''' <summary>
    ''' The topic paste menu is enabled only while copyfilelist holds files.
    ''' </summary>
    Private Sub TreeView2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewTopic.MouseUp
        If copyfilelist Is Nothing Then
            menu_ProjPaste.Enabled = False
        Else
            menu_ProjPaste.Enabled = True
        End If

    End Sub
    Private Sub TreeView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewDir.MouseUp
        Try
            ' The root level cannot take a paste. If no node is selected, reading Level throws,
            ' and the Catch logs the error.
            If TreeViewDir.SelectedNode.Level = 0 Or copyfilelist Is Nothing Then
                menu_PasteFile.Enabled = False
            Else
                menu_PasteFile.Enabled = True
            End If
        Catch ex As Exception
            collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_062")
        End Try
    End Sub
    Private Sub PTRManageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_PTRManage.Click
        callForm(frm_PTRDownload, Me)
    End Sub

    ''' <summary>
    ''' Acts only in Pan or Add mode on an active form. It selects the files whose coordinates fall
    ''' in a box 6 pixels either side of GX/GY; it uses those form fields, not e.X/e.Y.
    ''' </summary>
    Private Sub TPIC0_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TPIC0.MouseClick
        If MapMode = "Run" Then Exit Sub
        Dim l_Row() As DataRow
        If FormActivate = True Then
            Select Case MapMode
                Case "Pan", "Add"
                Case Else
                    Exit Sub
            End Select
            Dim GPSdegreeMaxY As Double
            Dim GPSdegreeMinY As Double
            Dim GPSdegreeMinX As Double
            Dim GPSdegreeMaxX As Double
            If MapComp = "map" Then
                'get GPS coordinate
                GPSdegreeMaxY = CenterY + ((MapHeight / 2 - GY + 6) * pWidth(MapLayer)) / 1024
                GPSdegreeMinY = CenterY + ((MapHeight / 2 - GY - 6) * pWidth(MapLayer)) / 1024
                GPSdegreeMinX = CenterX + ((GX - MapWidth / 2 - 6) * pWidth(MapLayer)) / 1024
                GPSdegreeMaxX = CenterX + ((GX - MapWidth / 2 + 6) * pWidth(MapLayer)) / 1024

            Else
                'get GPS coordinate
                GPSdegreeMaxY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - GY + 6, "N")
                GPSdegreeMinY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - GY - 6, "N")

                GPSdegreeMinX = CenterX + (GX - MapWidth / 2 - 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
                GPSdegreeMaxX = CenterX + (GX - MapWidth / 2 + 6) * pGWidth(MapLayer + mapLayerDiff) / 1024
            End If

            If DrawPointSQL <> "" Then
                Try
                    ' The matching rows are sorted by GPSTime. The lookup runs only while
                    ' DrawPointSQL is non-empty.
                    l_Row = DTFile.Select("X>=" & CStr(GPSdegreeMinX) & " and X<=" & CStr(GPSdegreeMaxX) & " and Y>=" & CStr(GPSdegreeMinY) & " and Y<=" & CStr(GPSdegreeMaxY), "GPSTime")
                    If l_Row.Length <> 0 Then
                        ' The names are wrapped in commas, for example ",a.jpg,b.jpg,". Searching
                        ' for ",name," then matches whole names only, so "b.jp" does not match.
                        Dim TmpFilename As String = ","
                        For j As Integer = 0 To l_Row.Length - 1
                            TmpFilename = TmpFilename & l_Row(j).Item("FileName") & ","
                        Next
                        ' When any row matches, every fileList item is selected or deselected, so
                        ' the old selection is replaced. When nothing matches, the selection is
                        ' left as it was.
                        For j As Integer = 0 To fileList.Items.Count - 1
                            System.Windows.Forms.Application.DoEvents()
                            filename = fileList.Items.Item(j).Name.Substring(fileList.Items.Item(j).Name.LastIndexOf("\") + 1)
                            If InStr(TmpFilename, "," & filename & ",") > 0 Then
                                fileList.Items(j).Selected = True
                                fileList.Items(j).EnsureVisible()
                                fileList.Focus()
                            Else
                                fileList.Items(j).Selected = False
                            End If
                        Next
                    End If
                Catch ex As Exception
                    collectErr(ex.StackTrace + vbCrLf, ex.Message, "main_063")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by pic0 and TPIC0. A left or middle press records the start point and zeroes the
    ''' selection rectangle and the move state. Run mode and right clicks are ignored.
    ''' </summary>
    Private Sub TPIC0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic0.MouseDown, TPIC0.MouseDown 'map
        If MapMode = "Run" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
        p_MouseIsDown = True
        oldex = e.X
        oldey = e.Y
        PICSelect = 0
        pic0.BringToFront()
        IfPICStartMove = False
        OldPICSelectStartLeft = pic0.Left
        OldPICSelectStartTop = pic0.Top
        SelectMinX = 0
        SelectMinY = 0
        SelectMaxX = 0
        SelectMaxY = 0
        SelectWidth = 0
        SelectHeight = 0
    End Sub
    Private Sub TPIC0_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPIC0.MouseHover
        If MapMode = "Run" Then Exit Sub

    End Sub
    ''' <summary>
    ''' Rebuilds the thumbnail strip from DTInfo. Disposing a control removes it from its parent's
    ''' Controls, so taking Controls(0) each time empties the panel. Background images are disposed
    ''' first, because the control does not own them.
    ''' </summary>
    Private Sub FileList_GPSLinkFile()
        panelFileList_FileArea.AutoScroll = False
        panelFileList_FileArea.BackColor = Color.FromArgb(60, 60, 60)
        panelFileList.BackColor = Color.FromArgb(100, 100, 100)
        Do While panelFileList_FileArea.Controls.Count > 0
            Dim oldCtl As Control = panelFileList_FileArea.Controls(0)
            If oldCtl.BackgroundImage IsNot Nothing Then oldCtl.BackgroundImage.Dispose()
            oldCtl.Dispose()
        Loop
        panelFileList_FileArea.Controls.Clear()
        panelFileList.Height = 100
        picFileList_right.Height = 100
        picFileList_right.BackColor = Color.White
        picFileList_left.Height = 100
        picFileList_left.BackColor = Color.White
        panelFileList.Width = PanelMap.Width
        panelFileList.Left = 0
        Dim tmpIconPath As String
        ' When less than 120 pixels lie below TPIC0's top inside PanelMap, the strip goes to the
        ' top. Otherwise it sits near the bottom, at PanelMap.Height - 110 + PanelMap's top.
        If PanelMap.Height - TPIC0.Location.Y < 120 Then
            panelFileList.Top = 0
        Else
            panelFileList.Top = PanelMap.Height - 100 + PanelMap.Location.Y - 10
        End If

        panelFileList.BringToFront()
        For j As Integer = 0 To DTInfo.Rows.Count - 1
            Dim fileListpic As New PictureBox
            tmpIconPath = Application.StartupPath + "\User\" + UserID + "\File\" & DTInfo.Rows(j).Item("PID") & "\" & DTInfo.Rows(j).Item("Filename")

            ' Icons are keyed by full file path. A missing icon is created by AddImages and then
            ' fetched again.
            Dim LoadImgBig As Image = IconsBig.Images(tmpIconPath)
            If LoadImgBig Is Nothing Then 'Create Iconimage
                AddImages(tmpIconPath, 0, 0, 0, 0)
                LoadImgBig = IconsBig.Images(tmpIconPath)
            End If

            ' The icon is drawn onto a new bitmap that the picture box keeps, so LoadImgBig can be
            ' disposed right after drawing.
            Dim newThumbnail As New Bitmap(LoadImgBig.Height, LoadImgBig.Width)
            Dim iGraphics As Graphics = Graphics.FromImage(newThumbnail)
            iGraphics.DrawImage(LoadImgBig, New PointF(0, 0))
            iGraphics.Dispose()
            LoadImgBig.Dispose()
            ' The strip's height follows the last thumbnail drawn, plus 10 pixels.
            panelFileList.Height = newThumbnail.Height + 10
            fileListpic.BackgroundImage = newThumbnail
            fileListpic.BackgroundImageLayout = ImageLayout.Zoom
            fileListpic.Width = 96
            fileListpic.Height = 96
            ' The boxes are 96 pixels wide with 15-pixel gaps, so j = 0, 1, 2 start at 15, 126 and
            ' 237.
            fileListpic.Left = (j * (fileListpic.Width + 15)) + 15
            fileListpic.Top = (panelFileList.Height - 96) \ 2
            Dim tmpDate As Date
            tmpDate = DTInfo.Rows(j).Item("GPSTime")
            ' GPSTime is shifted by a number of hours. Type 0 uses dblLocalTimeZone; any other
            ' type uses TimeZone from the first dtTimeLimit row. For example, 02:00 plus 8 gives
            ' 10:00.
            If intTimeZoneType = 0 Then
                tmpDate = tmpDate.AddHours(dblLocalTimeZone)
            Else
                tmpDate = tmpDate.AddHours(dtTimeLimit.Rows(0).Item("TimeZone"))
            End If
            Dim tmpS As String = DTInfo.Rows(j).Item("Filename") & vbCrLf
            tmpS = tmpS & Format(tmpDate, "yyyy/MM/dd HH:mm:ss") & vbCrLf
            tmpS = tmpS & IIf(DTInfo.Rows(j).Item("keyword") Is System.DBNull.Value, "", DTInfo.Rows(j).Item("keyword") & vbCrLf)
            tmpS = tmpS & IIf(DTInfo.Rows(j).Item("memo") Is System.DBNull.Value, "", DTInfo.Rows(j).Item("memo") & vbCrLf)
            ' Tag holds the filename, the local time, and then the keyword and memo when present,
            ' one per line. Name joins PID and filename with a semicolon.
            fileListpic.Tag = tmpS
            fileListpic.BackColor = Color.White
            fileListpic.Name = DTInfo.Rows(j).Item("PID") & ";" & DTInfo.Rows(j).Item("Filename")
            AddHandler fileListpic.MouseClick, AddressOf fileListpic_MouseClick
            AddHandler fileListpic.MouseEnter, AddressOf fileListpic_MouseEnter
            AddHandler fileListpic.MouseLeave, AddressOf fileListpic_MouseLeave
            panelFileList_FileArea.Controls.Add(fileListpic)
        Next
    End Sub

End Class
