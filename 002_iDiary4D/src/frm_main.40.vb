' Sets a project's cover picture from the file chosen in the file list, shows a hover preview box
' for top-level project nodes, pages the file strip left and right, and starts a diary search from
' the filter boxes. The cover handler and the hover handler build a picture the same way. Image
' files are loaded directly. A PDF is rendered through Ghostscript into temp.jpg, after a
' temporary rename. If that fails, addThumbNail is tried, then the shell thumbnail for video, then
' the system icon scaled to 64x64. The cover handler stores the chosen path in projToolTipImgURL
' at the project node's Index, and the hover handler reads it back from there. The cover icon
' lives in ImageList2 under "F" plus the project node's Name, and the cover file's FID is written
' to UserProject.CoverFID.
Imports GhostscriptSharp
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Shell

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only when exactly one file is selected, or when none is selected and the user confirms
    ''' a reset; with two or more files selected nothing happens.
    ''' </summary>
    Private Sub btn_SetCoverFile_Click(sender As System.Object, e As System.EventArgs) Handles btn_SetCoverFile.Click

        Dim projIcon As Image = Nothing
        Dim fileext As String
        Dim fn_fileext As String
        Dim filetype As Object
        Dim myFile As String
        Dim res As IntPtr
        Dim flags As Integer = 0
        Dim Bitmap1 As Bitmap
        Dim projNode As TreeNode

        Dim SHFI As New SHFILEINFO()
        Dim sql, fn As String
        Dim fileExtension As String
        Dim myTable As DataTable

        Dim pdfFilename As String
        Dim tempFilename As String

        If fileList.SelectedItems.Count = 1 Then


            flags = (SHGFI_LARGEICON Or SHGFI_OVERLAYINDEX)              '大圖, 第一個小圖案

            fileext = IO.Path.GetExtension(Me.fileList.SelectedItems(0).Name)
            filetype = getFileType(fileext)

            myFile = Me.fileList.SelectedItems(0).Name
            ' SHGetFileInfo fills SHFI, whose hIcon is the last fallback picture; that handle is
            ' released by DestroyIcon after the picture is chosen.
            res = SHGetFileInfo(myFile, 0, SHFI, Marshal.SizeOf(SHFI), 256)

            Try
                ' Bare file name after the last backslash, e.g. "D:\data\37\1.pdf" gives "1.pdf",
                ' used later to rename the PDF back.
                fn_fileext = myFile.Substring(myFile.LastIndexOf("\"c) + 1)
                If fileext <> ".pdf" Then

                    projIcon = Image.FromFile(myFile.Replace("\"c, Path.DirectorySeparatorChar))

                Else

                    ' The PDF is renamed to temppdf.pdf in its own folder before rendering, e.g.
                    ' "D:\data\37\temppdf.pdf"; if a file of that name already exists, the
                    ' original path is rendered as is and no rename is done.
                    pdfFilename = "temppdf.pdf"

                    tempFilename = Strings.Left(myFile, myFile.LastIndexOf("\"c)) + "\" + pdfFilename
                    If IO.File.Exists(tempFilename) Then
                        pdfFilename = fn_fileext
                        tempFilename = myFile
                    End If

                    Try
                        ' RenameFile takes only a new name, so the file stays in its folder; a
                        ' failed rename is logged, and the render below then fails on the missing
                        ' temp path and is caught.
                        If pdfFilename <> fn_fileext Then
                            Try
                                My.Computer.FileSystem.RenameFile(myFile, pdfFilename) '暫時縮圖 換檔名
                            Catch ex As Exception
                                Call collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_092_1")
                            End Try
                        End If

                        ' The variable is reused here as the output path of the rendered first
                        ' page, in the startup folder; every render overwrites the same temp.jpg.
                        fileExtension = Application.StartupPath + "\" + "temp.jpg"

                        GhostscriptWrapper.GeneratePageThumb(tempFilename, fileExtension, 1, 10, 10)

                        ' Reading through a stream and copying into a new Bitmap means the jpg
                        ' file is closed once the Using blocks end, so the next render can
                        ' overwrite it.
                        Using fs As New FileStream(fileExtension, FileMode.Open, FileAccess.Read)
                            Using img As Image = Image.FromStream(fs)
                                projIcon = New Bitmap(img)
                            End Using
                        End Using
                    Catch ex As Exception
                        projIcon = Nothing
                        Call collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_092_2")
                    End Try


                    '復原檔名
                    If IO.File.Exists(tempFilename) And pdfFilename <> fn_fileext Then My.Computer.FileSystem.RenameFile(tempFilename, fn_fileext) '暫時縮圖 換檔名


                End If
            Catch ex As Exception
                ' Any failure in the loading above, such as Image.FromFile on a non-image, falls
                ' back to addThumbNail; if that throws too, projIcon stays Nothing so the shell or
                ' icon fallback below runs.
                Try
                    projIcon = addThumbNail(myFile)
                    Call collectErr(ex.StackTrace & vbCrLf, myFile, "main_006b-1")
                Catch ee As Exception
                    Call collectErr(ee.StackTrace & vbCrLf, myFile, "main_006b-2")
                    projIcon = Nothing
                End Try
            End Try

            ' Video files get the Windows shell's medium thumbnail through a late-bound ShellFile;
            ' any other file gets its shell icon scaled to 64x64.
            If projIcon Is Nothing Then
                If filetype = "video" Then
                    Using theFile As Object = ShellFile.FromFilePath(myFile)
                        projIcon = theFile.thumbnail.mediumbitmap
                    End Using
                Else
                    Bitmap1 = Icon.FromHandle(SHFI.hIcon).ToBitmap()       '取得主檔的 64x64 pixel 

                    projIcon = Bitmap1.GetThumbnailImage(64, 64, Nothing, IntPtr.Zero)
                End If
            End If
            ' Runs on every path through this branch, including when the icon was never used.
            DestroyIcon(SHFI.hIcon)

            ' The cover belongs to the project, the level-0 ancestor of whatever node is selected;
            ' its Index is the slot the hover preview reads.
            projNode = getRootNode(TreeViewTopic.SelectedNode)
            projToolTipImgURL(projNode.Index) = (Me.fileList.SelectedItems(0).Name)

            ' The old image is removed before the new one is added under the same key, so one key
            ' never holds two images; both node keys then point at it.
            ImageList2.Images.RemoveByKey("F" + projNode.Name)   '置換ImageList 上的舊圖
            ImageList2.Images.Add("F" + projNode.Name, projIcon)
            projNode.ImageKey = "F" + projNode.Name
            projNode.SelectedImageKey = "F" + projNode.Name

            ' PID is the name of the folder holding the file: "D:\data\37\a.jpg" becomes
            ' "D:\data\37", then "37".
            fn = Me.fileList.SelectedItems(0).Name
            fn = Strings.Left(fn, fn.LastIndexOf("\"c))
            fn = fn.Substring(fn.LastIndexOf("\"c) + 1)

            fileExtension = (Me.fileList.SelectedItems(0).Name).Substring((Me.fileList.SelectedItems(0).Name).LastIndexOf("\"c) + 1)
            ' Single quotes are doubled so names containing an apostrophe stay inside the SQL
            ' string literals.
            sql = "select * from ImportFileRec where PID='" & fn.Replace("'", "''") & "' and FileName='" & fileExtension.Replace("'", "''") & "'"
            myTable = UDB_ExecuteSQL(sql)
            ' CoverFID is set only when the file has a row in ImportFileRec; the tree icon has
            ' already changed either way.
            If myTable.Rows.Count > 0 Then
                sql = "update UserProject set CoverFID=" & myTable.Rows(0).Item("FID") & " where PPID=" & projNode.Name
                UDB_ExecuteSQL(sql)
            End If

            projIcon.Dispose()

        Else
            ' With nothing selected, after a yes, the project's icon becomes the red bullet and
            ' CoverFID is cleared to null.
            If fileList.SelectedItems.Count = 0 Then
                If MsgBox(My.Resources.String0433, MsgBoxStyle.Question + vbYesNo, My.Resources.String0434) = vbYes Then
                    projIcon = My.Resources.bullet_Red

                    projNode = getRootNode(TreeViewTopic.SelectedNode)

                    ImageList2.Images.RemoveByKey("F" + projNode.Name)   '置換ImageList 上的舊圖
                    ImageList2.Images.Add("F" + projNode.Name, projIcon)
                    projNode.ImageKey = "F" + projNode.Name
                    projNode.SelectedImageKey = "F" + projNode.Name

                    sql = "update UserProject set CoverFID = null where PPID = " & projNode.Name
                    UDB_ExecuteSQL(sql)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Walks Parent links until a node has none, so the result is always the level-0 node above n,
    ''' or n itself.
    ''' </summary>
    Private Function getRootNode(ByVal n As TreeNode) As TreeNode

        Dim rootNode As TreeNode

        rootNode = n

        Do While True
            If rootNode.Parent Is Nothing Then
                Return rootNode
            Else
                rootNode = rootNode.Parent
            End If
        Loop

    End Function

    ''' <summary>
    ''' A right-click on a project node shows the project menu, and on a child of the node named
    ''' String0162 it shows the track menu; the node is selected first so the menu items act on it.
    ''' Any other click just selects and removes the menu.
    ''' </summary>
    Private Sub TreeViewTopic_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewTopic.NodeMouseClick

        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.Node.Level = 0 Then
                Debug.Print("ContextMenuStripForProj")
                Me.TreeViewTopic.ContextMenuStrip = Me.ContextMenuStripForProj
                Application.DoEvents()
                Me.TreeViewTopic.SelectedNode = e.Node
            Else
                If e.Node.Parent.Name = My.Resources.String0162 Then     '文圖分享
                    Debug.Print("ContextMenuStripTrack")
                    Me.TreeViewTopic.ContextMenuStrip = Me.ContextMenuStripTrack
                    Application.DoEvents()
                    Me.TreeViewTopic.SelectedNode = e.Node
                Else
                    Me.TreeViewTopic.ContextMenuStrip = Nothing
                End If
            End If
        Else
            Me.TreeViewTopic.ContextMenuStrip = Nothing
            Me.TreeViewTopic.SelectedNode = e.Node

        End If

    End Sub


    ''' <summary>
    ''' The box is hidden at the start, so hovering a child node or the shared-files root leaves no
    ''' stale preview showing.
    ''' </summary>
    Private Sub TreeView2_NodeMouseHover(sender As Object, e As System.Windows.Forms.TreeNodeMouseHoverEventArgs) Handles TreeViewTopic.NodeMouseHover

        PicTopic.Visible = False
        PicTopic.Top = 0

        If e.Node.Level <> 0 Then Exit Sub

        If e.Node.Text = filesharedir Then Exit Sub


        Dim fileext As String
        Dim filetype As Object

        ' Drawing goes onto a fixed 500x500 bitmap; any thumbnail or caption that reaches past it
        ' is cut off.
        Dim bitmap As Bitmap = New Bitmap(500, 500)

        Dim GDI As Graphics = Graphics.FromImage(bitmap)
        ' Caption size is measured with btnImportGPS's font, the same font used to draw it, plus
        ' 10 px width and 5 px height of padding.
        Dim strsize As SizeF = GDI.MeasureString(projToolTip(e.Node.Index), btnImportGPS.Font)
        Dim projtipwidth As Integer = strsize.Width + 10
        Dim projtipheight As Integer = strsize.Height + 5

        Dim pic As Image = Nothing

        Dim fn As String = projToolTipImgURL(e.Node.Index)

        fileext = IO.Path.GetExtension(fn)
        filetype = getFileType(fileext)

        If Not fn Is Nothing And fn <> "" Then

            Dim flags As Integer = 0
            Dim SHFI As New SHFILEINFO()

            Dim myFile As String = fn
            flags = (SHGFI_LARGEICON Or SHGFI_OVERLAYINDEX)              '大圖, 第一個小圖案

            Dim res As IntPtr = SHGetFileInfo(myFile, 0, SHFI, Marshal.SizeOf(SHFI), 256)

            Try
                Dim fn_fileext As String = myFile.Substring(myFile.LastIndexOf("\"c) + 1)

                If fileext <> ".pdf" Then
                    ' Unlike the cover handler, the stored path is passed to Image.FromFile
                    ' without replacing separators.
                    pic = Image.FromFile(myFile)
                Else

                    Dim pdfFilename = "temppdf.pdf"

                    Dim tempFilename = Strings.Left(myFile, myFile.LastIndexOf("\"c)) + "\" + pdfFilename

                    If IO.File.Exists(tempFilename) Then
                        pdfFilename = fn_fileext
                        tempFilename = myFile
                    End If

                    Try
                        If pdfFilename <> fn_fileext Then
                            Try
                                My.Computer.FileSystem.RenameFile(myFile, pdfFilename) '暫時縮圖 換檔名
                            Catch ex As Exception
                                Call collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_900")
                            End Try
                        End If

                        ' Cleared before rendering so that a failed PDF render leaves it Nothing
                        ' and the fallbacks below apply.
                        pic = Nothing
                        'Image from PDF
                        Dim fileExtension = Application.StartupPath + "\" + "temp.jpg"

                        GhostscriptWrapper.GeneratePageThumb(tempFilename, fileExtension, 1, 10, 10)

                        Using fs As New FileStream(fileExtension, FileMode.Open, FileAccess.Read)
                            Using img As Image = Image.FromStream(fs)
                                pic = New Bitmap(img)
                            End Using
                        End Using
                    Catch ex As Exception
                        Call collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_901")
                    End Try

                    '復原檔名  pdfFilename 是 tempPdf , fn_fileext 是 1.pdf
                    If IO.File.Exists(tempFilename) And pdfFilename <> fn_fileext Then My.Computer.FileSystem.RenameFile(tempFilename, fn_fileext) '暫時縮圖 換檔名

                End If
            Catch ex As Exception
                Try
                    pic = addThumbNail(myFile)
                Catch ee As Exception
                    Call collectErr(ee.StackTrace & vbCrLf, fn, "main_006c-2")
                    pic = Nothing
                End Try
            End Try

            If pic Is Nothing Then
                ' Both fallbacks need a nonzero hIcon; when SHGetFileInfo found nothing, the
                ' preview shows only the caption.
                If filetype = "video" AndAlso SHFI.hIcon <> IntPtr.Zero Then
                    Using theFile As Object = ShellFile.FromFilePath(fn)
                        pic = theFile.thumbnail.mediumbitmap
                    End Using
                ElseIf SHFI.hIcon <> IntPtr.Zero Then

                    Dim bitmap1 As Bitmap = Drawing.Icon.FromHandle(SHFI.hIcon).ToBitmap()       '取得主檔的 64x64 pixel 
                    pic = bitmap1.GetThumbnailImage(64, 64, Nothing, IntPtr.Zero)

                End If

            End If
            DestroyIcon(SHFI.hIcon)
        End If


        If Not (pic Is Nothing) Then

            ' Width is fixed at 120 and height keeps the aspect ratio: an 800x600 picture gives
            ' 120*600/800 = 90.
            Dim thumbWidth As Integer = 120
            Dim thumbHeight As Integer = pic.Height * thumbWidth / pic.Width

            GDI.DrawImage(pic.GetThumbnailImage(thumbWidth, thumbHeight, Nothing, IntPtr.Zero), 0, 0, thumbWidth, thumbHeight)

            ' The caption sits 5 px below the thumbnail, and the box is sized to the wider of
            ' caption and thumbnail.
            GDI.DrawString(projToolTip(e.Node.Index), btnImportGPS.Font, Brushes.Black, 2, thumbHeight + 5)

            PicTopic.Width = IIf(pic Is Nothing, 0, IIf(projtipwidth > thumbWidth, projtipwidth, thumbWidth))
            PicTopic.Height = projtipheight + thumbHeight
            pic.Dispose()

        Else
            GDI.DrawString(projToolTip(e.Node.Index), btnImportGPS.Font, Brushes.Black, 2, 5)
            PicTopic.Width = projtipwidth
            PicTopic.Height = projtipheight
        End If
        ' The border is drawn 1 px inside the box size, so it stays visible within the control.
        GDI.DrawRectangle(Pens.DarkGray, 0, 0, PicTopic.Width - 1, PicTopic.Height - 1)

        Dim strsizeparent As SizeF = GDI.MeasureString(e.Node.Text, TreeViewTopic.Font)
        GDI.Dispose()
        '--- 顯示方式為白底, 黑邊的tooltips
        PicTopic.BackColor = Color.White
        PicTopic.BringToFront()
        PicTopic.BackgroundImageLayout = ImageLayout.None
        ' The previous hover bitmap is disposed only after the new one is assigned, so each hover
        ' releases the one before it.
        Dim oldBackground As Image = PicTopic.BackgroundImage
        PicTopic.BackgroundImage = bitmap
        If oldBackground IsNot Nothing Then oldBackground.Dispose()

        '--- 顯示出底下還有多少空間 ,若不足時, 將輸出入方塊往上顯示)
        Dim Pictop As Integer = e.Node.Bounds.Bottom + TreeViewTopic.Top + TabDataCtrl.Top + 89 + PicTopic.Height
        If Pictop > Me.Height - 50 Then
            PicTopic.Top = Me.Height - PicTopic.Height - 50
        Else
            PicTopic.Top = e.Node.Bounds.Top + TreeViewTopic.Top + TabDataCtrl.Top + 89
        End If

        '在節點右邊顯示圖片
        Dim Picleft As Integer = e.Node.Bounds.Right + 20
        ' The box sits 20 px right of the node and is pulled left so the caption width still fits
        ' inside the form.
        If Picleft > Me.Width - projtipwidth Then
            Picleft = Me.Width - projtipwidth - 1
        End If
        PicTopic.Left = Picleft

        PicTopic.Visible = True

    End Sub

    ''' <summary>
    ''' Clearing the controls empties the strip that the left and right MouseDown handlers page
    ''' through by index.
    ''' </summary>
    Private Sub picFileList_close_Click(sender As Object, e As System.EventArgs) Handles picFileList_close.Click
        Me.panelFileList.Visible = False
        Me.panelFileList_FileArea.Controls.Clear()

    End Sub

    Private Sub picFileList_right_Click(sender As Object, e As System.EventArgs) Handles picFileList_right.Click

    End Sub

    ''' <summary>
    ''' Pages right by as many whole columns (control width + 15) as fit in the panel. Example:
    ''' width 600 and controls 120 wide give 600 \ 135 = 4, a step of 540. If the last control's
    ''' right edge is at 900, 900 - 540 = 360 &lt; 600, so the step becomes 900 - 585 = 315 and the
    ''' last control ends 15 px short of the edge.
    ''' </summary>
    Private Sub picFileList_right_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picFileList_right.MouseDown
        Dim i As Integer
        Dim NewLeft As Integer

        Me.picFileList_right.BorderStyle = BorderStyle.Fixed3D

        '未到最右端時, 僅顯示一行, 不做變化
        If Me.panelFileList_FileArea.Controls(Me.panelFileList_FileArea.Controls.Count - 1).Right < Me.panelFileList_FileArea.Width Then Exit Sub

        '顯示一行, 將最左邊予以移位, 顯示如下節點
        '若下一行已Control結尾, 則顯示最後一行
        NewLeft = (Me.panelFileList_FileArea.Width \ (Me.panelFileList_FileArea.Controls(0).Width + 15)) * (Me.panelFileList_FileArea.Controls(0).Width + 15)

        If Me.panelFileList_FileArea.Controls(Me.panelFileList_FileArea.Controls.Count - 1).Right - NewLeft < Me.panelFileList_FileArea.Width Then
            NewLeft = Me.panelFileList_FileArea.Controls(Me.panelFileList_FileArea.Controls.Count - 1).Right - (Me.panelFileList_FileArea.Width - 15)
        End If
        For i = 0 To Me.panelFileList_FileArea.Controls.Count - 1
            Me.panelFileList_FileArea.Controls(i).Left = Me.panelFileList_FileArea.Controls(i).Left - NewLeft
        Next


    End Sub

    ''' <summary>
    ''' Restores the flat border set to Fixed3D on MouseDown, giving a pressed-button look.
    ''' </summary>
    Private Sub picFileList_right_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picFileList_right.MouseUp
        Me.picFileList_right.BorderStyle = BorderStyle.FixedSingle

    End Sub

    Private Sub picFileList_left_Click(sender As Object, e As System.EventArgs) Handles picFileList_left.Click

    End Sub

    ''' <summary>
    ''' Pages left by the same whole-column step, but never further than putting the first control
    ''' at Left 15. Example: first Left -200 with a step of 540 gives 340 &gt; 15, so the step
    ''' becomes 215 and the first control lands at 15.
    ''' </summary>
    Private Sub picFileList_left_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picFileList_left.MouseDown
        Dim i As Integer
        Dim NewLeft As Integer

        Me.picFileList_left.BorderStyle = BorderStyle.Fixed3D
        If Me.panelFileList_FileArea.Controls(0).Left > 0 Then Exit Sub

        NewLeft = (Me.panelFileList_FileArea.Width \ (Me.panelFileList_FileArea.Controls(0).Width + 15)) * (Me.panelFileList_FileArea.Controls(0).Width + 15)

        If Me.panelFileList_FileArea.Controls(0).Left + NewLeft > 15 Then
            NewLeft = -Me.panelFileList_FileArea.Controls(0).Left + 15
        End If
        For i = 0 To Me.panelFileList_FileArea.Controls.Count - 1
            Me.panelFileList_FileArea.Controls(i).Left = Me.panelFileList_FileArea.Controls(i).Left + NewLeft
        Next

    End Sub

    Private Sub picFileList_left_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picFileList_left.MouseUp
        Me.picFileList_left.BorderStyle = BorderStyle.FixedSingle

    End Sub
    Private Sub dirPic_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Grows the hovered 120x120 thumbnail to 134x134 around its centre, 7 px each side; MouseLeave
    ''' undoes exactly this, so the two must change together.
    ''' </summary>
    Private Sub dirPic_MouseEnter(sender As Object, e As EventArgs)
        Dim work As PictureBox = New PictureBox
        work = sender

        work.Left = work.Left - 7
        work.Top = work.Top - 7
        work.Width = 134
        work.Height = 134
    End Sub

    Private Sub dirPic_MouseLeave(sender As Object, e As EventArgs)
        Dim work As PictureBox = New PictureBox
        work = sender

        work.Width = 120
        work.Height = 120
        work.Left = work.Left + 7
        work.Top = work.Top + 7

    End Sub

    ''' <summary>
    ''' Lays controls out in a grid: columns = width \ (control width + 20), with rows spaced by
    ''' control height + 40, shifted by the current scroll offsets. Example: width 600 with 120x120
    ''' controls gives 4 columns, so i = 5 lands at column 1, row 1: Left 145, Top 165.
    ''' </summary>
    Private Sub resetFileList()
        Dim i As Integer

        For i = 0 To Me.fileList_New.Controls.Count - 1
            Me.fileList_New.Controls(i).Left = 5 + (i Mod (Me.fileList_New.Width \ (Me.fileList_New.Controls(i).Width + 20))) * (Me.fileList_New.Controls(i).Width + 20) - Me.fileList_New.HorizontalScroll.Value
            Me.fileList_New.Controls(i).Top = 5 + CInt(i \ (Me.fileList_New.Width \ (Me.fileList_New.Controls(i).Width + 20))) * (Me.fileList_New.Controls(i).Height + 40) - Me.fileList_New.VerticalScroll.Value
        Next


        Me.Refresh()


    End Sub

    '視訊分享取消
    Private Sub btnShareCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnShareCancel.Click
        Call EndShare()

    End Sub

    ''' <summary>
    ''' Empty boxes untick their own criteria, and the search stops before anything is cleared when
    ''' no criterion remains ticked.
    ''' </summary>
    Private Sub btnStartSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnStartSearch.Click
        Dim rangeMeters As Integer

        GPSSearch = False
        Overload = False


        '或講要用文字來過濾
        If txtKeyWord.Text = "" Then chkKeywordLimit.Checked = False

        '若距離為空白, 則判定為all
        If txtRange.Text = "" Then chkRangeLimit.Checked = False

        '若高度為空白, 則判定為0
        If txtZMin.Text = "" Then chkZ.Checked = False

        '若速度為空白, 則判定為0
        If txtSpeedMin.Text = "" Then chkSpeed.Checked = False

        If (chkTimeLimitSpace.Checked = False) And (chkKeywordLimit.Checked = False) And (chkRangeLimit.Checked = False) And (chkZ.Checked = False) And (chkSpeed.Checked = False) Then
            Exit Sub
        End If

        GPSQueryStr = ""
        DrawPointSQL = ""

        Me.fileList.Items.Clear()

        If Not My.Computer.Network.IsAvailable Then
            MsgBox(My.Resources.String0310, MsgBoxStyle.Information, My.Resources.String0028)
            Exit Sub
        End If

        ' The range is typed in kilometres and converted to metres, e.g. "2.5" gives 2500; blank,
        ' unticked or non-numeric text gives 0, which also keeps the range from turning on
        ' GPSSearch.
        If (txtRange.Text = "") Or (chkRangeLimit.Checked = False) Or (Not IsNumeric(txtRange.Text)) Then
            rangeMeters = 0
        Else
            rangeMeters = CDbl(txtRange.Text) * 1000
        End If

        ' GPSSearch is set when a valid range, minimum altitude or minimum speed is in use; a
        ' keyword or time limit alone leaves it False.
        If (chkRangeLimit.Checked = True And rangeMeters > 0) Or (chkZ.Checked = True And txtZMin.Text <> "" And IsNumeric(txtZMin.Text)) Or (chkSpeed.Checked = True And txtSpeedMin.Text <> "" And IsNumeric(txtSpeedMin.Text)) Then
            GPSSearch = True
        End If

        Me.Cursor = Cursors.WaitCursor
        btnStartSearch.Cursor = Cursors.WaitCursor

        ' The centre and range are kept in the search fields before DiarySearch runs, and
        ' ListResult then fills the cleared file list; the wait cursor is not reset here.
        searchCenterX = CenterX
        searchCenterY = CenterY
        searchRange = rangeMeters

        Call DiarySearch(rangeMeters, CenterX, CenterY)


        Call ListResult()

    End Sub
End Class
