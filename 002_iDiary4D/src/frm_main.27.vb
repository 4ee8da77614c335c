' Shows a file list of thumbnails and the files behind them, and also holds map-window and
' DIY-toolbar handlers. Hovering over or clicking a thumbnail enlarges it, scrolls the panel so it
' stays visible, draws a caption box and opens the file in f_infoWindowGPS in a picture box, media
' player or web browser chosen by file category. showFileInfo and showFileInfo_New turn the GPS
' rows in openFileInfoDR into SQL against per-year GPSData tables, fill the shared DTInfo and
' decide whether the list panel shows. The map and DIY handlers set PanelChanged to False while
' they change panel layout and back to True before calling MapResize. The info window's Timer3 is
' switched off on hover or click and back on when the pointer leaves.
Imports System.runtime.InteropServices

Imports AxSHDocVw
Imports System.Xml.XPath
Imports System.IO
Imports System.Data.SQLite
Imports OpenNETCF.Desktop.Communication
Imports System.Web.Services.Protocols
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.OleDb

Imports Microsoft.Office.Interop

Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "Form Event"


    ''' <summary>
    ''' Disables the info window's Timer3 before opening, as MouseEnter does; only MouseLeave turns
    ''' it back on.
    ''' </summary>
    Private Sub fileListpic_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        f_infoWindowGPS.Timer3.Enabled = False
        openFileInfoWindow(sender)
    End Sub
    ''' <summary>
    ''' The sender must be a PictureBox whose Name is "subfolder;filename" and whose Tag holds the
    ''' caption. For example, Name "2015;a.jpg" resolves to
    ''' StartupPath\User\&lt;UserID&gt;\File\2015\a.jpg.
    ''' </summary>
    Private Sub openFileInfoWindow(ByVal sender As Object)
        Dim WillBeClose As Boolean = False
        Dim sourcePic As New PictureBox
        sourcePic = sender
        Dim first() As String = Split(sourcePic.Name, ";")
        ' Splits the Tag into at most three parts and joins any later lines with two spaces. For
        ' example, "A¶B¶C¶D" gives {"A","B","C¶D"}, so the label reads "A¶B¶C  D". second(1) is
        ' read unconditionally, so the Tag is expected to contain at least one line break.
        Dim second() As String = Split(sourcePic.Tag, vbCrLf, 3)
        f_infoWindowGPS.LabInfo1.Text = second(0) & vbCrLf & second(1) & vbCrLf & If(second.Length > 2, Replace(second(2), vbCrLf, "  "), "")
        f_infoWindowGPS.LabInfo1.AutoSize = True
        f_infoWindowGPS.LabInfo2.Visible = False
        f_infoWindowGPS.LabInfo3.Visible = False
        f_infoWindowGPS.LabInfo4.Visible = False
        Dim FileExt As String = Path.GetExtension(Application.StartupPath & "\User\" & UserID & "\File\" & first(0) & "\" & first(1))
        Dim FileFullPath As String = Application.StartupPath & "\User\" & UserID & "\File\" & first(0) & "\" & first(1)
        ' The category string returned here is what the Select Case below compares against ("pic",
        ' "video", "audio", "doc", "xls", "ppt" or anything else).
        Dim FileType As Object = getFileType(FileExt)
        ' Autostart is switched off before a viewer is chosen, so media only plays when the
        ' video/audio branch turns it back on. A failure here is logged as "main_956" and does not
        ' stop the file from being shown.
        Try
            f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
        Catch ex As Exception
            Dim errst As String = ex.StackTrace & vbCrLf
            Dim errMsg As String = ex.Message
            Dim errLoc As String = "main_956"
            collectErr(errst, errMsg, errLoc)
        End Try
        Select Case FileType
            Case "pic"
                ' Image.FromFile keeps the file open for as long as the Image object lives.
                f_infoWindowGPS.PictureBoxInfo.Image = Image.FromFile(FileFullPath)
                f_infoWindowGPS.PictureBoxInfo.BringToFront()
                f_infoWindowGPS.PictureBoxInfo.Visible = True
            Case "video", "audio"
                Try
                    f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = True
                    f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = True
                    f_infoWindowGPS.AxWindowsMediaPlayer1.URL = FileFullPath
                    f_infoWindowGPS.AxWindowsMediaPlayer1.BringToFront()
                Catch ex As Exception
                    MsgBox(My.Resources.String0516)
                    WillBeClose = True
                    Dim errst As String = ex.StackTrace & vbCrLf
                    Dim errMsg As String = ex.Message
                    Dim errLoc As String = "main_957"
                    collectErr(errst, errMsg, errLoc)
                End Try
            Case "doc", "xls", "ppt"
                f_infoWindowGPS.AxWebBrowser1.Visible = True
                f_infoWindowGPS.AxWebBrowser1.BringToFront()
                ViewDocInWebbrowser(FileFullPath, FileType, "GPS")
            Case Else
                f_infoWindowGPS.AxWebBrowser1.Visible = True
                f_infoWindowGPS.AxWebBrowser1.BringToFront()
                Dim ExtraNavigate As String = ""
                ' For PDFs the "#toolbar=0" open parameter is appended to the path, which asks the
                ' PDF viewer to hide its toolbar.
                If LCase(FileExt) = ".pdf" Then
                    ExtraNavigate = "#toolbar=0"
                End If
                f_infoWindowGPS.AxWebBrowser1.Navigate(FileFullPath & ExtraNavigate)  '開出檔案
        End Select
        ' Opens the window non-modally with this form as owner, then returns focus here so
        ' hovering over thumbnails keeps working. If the window is already open, it is only
        ' restored from minimized.
        If IsOpen("f_infoWindowGPS") = False Then
            f_infoWindowGPS.Show(Me) '不是模式表單
            Me.Focus()
        Else
            If f_infoWindowGPS.WindowState = FormWindowState.Minimized Then
                f_infoWindowGPS.WindowState = FormWindowState.Normal
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reverses MouseEnter: the thumbnail shrinks from 110 to 96 pixels and moves 7 pixels right
    ''' and down, back to its original spot. For example, Left 100 becomes 93 on enter and 100 again
    ''' on leave.
    ''' </summary>
    Private Sub fileListpic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sourcePic As New PictureBox
        f_infoWindowGPS.Timer3.Enabled = True
        sourcePic = sender
        sourcePic.Width = 96
        sourcePic.Height = 96
        sourcePic.Left = sourcePic.Left + 7
        sourcePic.Top = sourcePic.Top + 7
    End Sub
    ''' <summary>
    ''' Grows the thumbnail by 14 pixels and moves it up and left by 7, so it enlarges around its
    ''' centre.
    ''' </summary>
    Private Sub fileListpic_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        f_infoWindowGPS.Timer3.Enabled = False
        openFileInfoWindow(sender)
        Dim sourcePic As New PictureBox
        sourcePic = sender
        sourcePic.Left = sourcePic.Left - 7
        sourcePic.Top = sourcePic.Top - 7
        sourcePic.Width = 110
        sourcePic.Height = 110

        ' If the enlarged thumbnail crosses the 5-pixel left margin, every control in the panel is
        ' moved 1 pixel right per pass, with a repaint each time, until it fits. For example, Left
        ' 2 takes three passes.
        If sourcePic.Left < 5 Then
            Do While sourcePic.Left < 5
                For k As Integer = 0 To panelFileList_FileArea.Controls.Count - 1
                    panelFileList_FileArea.Controls(k).Left = panelFileList_FileArea.Controls(k).Left + 1
                Next
                panelFileList_FileArea.Refresh()
            Loop
        End If
        ' Mirrors the left-edge loop: controls move left one pixel at a time until the thumbnail's
        ' right edge is 5 pixels inside the panel.
        If sourcePic.Right > panelFileList_FileArea.Width - 5 Then
            Do While sourcePic.Right > panelFileList_FileArea.Width - 5
                For k As Integer = 0 To panelFileList_FileArea.Controls.Count - 1
                    panelFileList_FileArea.Controls(k).Left = panelFileList_FileArea.Controls(k).Left - 1
                Next
                panelFileList_FileArea.Refresh()
            Loop
        End If


        ' Draws the caption box. The Tag text is measured, PicTopic is sized to the text plus 10
        ' pixels of width and 5 of height, and the text is drawn at (5,5) inside a border. For
        ' example, text measuring 120×30 gives a 130×35 box. Anything beyond the 500×500 bitmap is
        ' cut off.
        Dim bmp As New Bitmap(500, 500)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim sizeF As SizeF = g.MeasureString(sourcePic.Tag, Font)
        Dim w As Integer = sizeF.Width + 10 '單位是像素
        Dim h As Integer = sizeF.Height + 5  '單位是像素
        Me.PicTopic.Width = w
        Me.PicTopic.Height = h
        g.DrawString(sourcePic.Tag, Me.Font, Brushes.Black, 5, 5)
        g.DrawRectangle(Pens.DarkGray, 0, 0, PicTopic.Width - 1, PicTopic.Height - 1)
        g.Dispose()
        PicTopic.BackColor = Color.White
        PicTopic.BringToFront()
        PicTopic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        ' The old background is disposed only after the new bitmap is assigned, so the control
        ' never points at a disposed image and repeated hovers do not leave bitmaps behind.
        Dim oldBack As Image = PicTopic.BackgroundImage
        PicTopic.BackgroundImage = bmp
        If oldBack IsNot Nothing Then oldBack.Dispose()
        PicTopic.Top = panelFileList.Bounds.Top
        ' Places the box at the splitter distance plus the thumbnail's X and pulls it left so its
        ' right edge stays inside the form. For example, with Width 800, w 130 and x 700, x
        ' becomes 669.
        Dim x As Integer = leftPanel.SplitterDistance + sourcePic.Location.X
        If x > Me.Width - w Then
            x = Me.Width - w - 1
        End If
        PicTopic.Left = x
        PicTopic.Visible = True

    End Sub
    ''' <summary>
    ''' Returns without doing anything when openFileInfoDR is Nothing or empty. Otherwise it
    ''' collects each row's GPSTime as a quoted ISO "s" string for an IN list.
    ''' </summary>
    Private Sub showFileInfo_New(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If openFileInfoDR Is Nothing Then
            Exit Sub
        End If
        If openFileInfoDR.Length = 0 Then
            Exit Sub
        End If
        Dim GPSTimeList As String = ""
        Dim SQL As String = ""
        ' These defaults are always overwritten, because the loop runs at least once.
        Dim StartTB As String = "2000"
        Dim StopTB As String = "2001"
        For k As Integer = 0 To openFileInfoDR.Length - 1
            Dim GPSDate As Date
            GPSDate = openFileInfoDR(k)("GPSTime")
            ' Only the years of the first and last rows choose tables. For example,
            ' 2014-12-31T23:59:00 then 2015-01-01T00:01:00 give StartTB 2014 and StopTB 2015, so
            ' GPSData2014 and GPSData2015 are both queried with UNION ALL.
            GPSTimeList = GPSTimeList & "'" & GPSDate.ToString("s") & "',"
            If k = 0 Then
                StartTB = GPSDate.ToString("s").Substring(0, 4)
            End If
            If k = openFileInfoDR.Length - 1 Then
                StopTB = GPSDate.ToString("s").Substring(0, 4)
            End If
        Next
        ' Removes the trailing comma left by the loop.
        GPSTimeList = Microsoft.VisualBasic.Left(GPSTimeList, Microsoft.VisualBasic.Len(GPSTimeList) - 1)
        ' With Tag "Topic", only files whose FID appears in linkTable qualify. Otherwise, rows
        ' flagged 'L' in the GPS tables also add their file names.
        If Me.Tag = "Topic" Then
            SQL = "select * from ImportFileRec where FileName in (select FileName from GPSData" & StartTB & " where GPStime in (" & GPSTimeList & ")"
            If StartTB <> StopTB Then
                SQL = SQL & " Union All select FileName from GPSData" & StopTB & " where GPStime in (" & GPSTimeList & ")"
            End If
            SQL = SQL & ")  and FID in (select FID from linkTable)" & " order by FileTime"
        Else
            SQL = "select * from ImportFileRec where FileName in (select FileName from GPSData" & StartTB & " where GPStime in (" & GPSTimeList & ") or (flag='L')"
            If StartTB <> StopTB Then
                SQL = SQL & " Union All select FileName from GPSData" & StopTB & " where GPStime in (" & GPSTimeList & ") or (flag='L')"
            End If
            SQL = SQL & ")  order by FileTime"
        End If

        ' DTInfo is shared with FileList_GPSLinkFile, which is called only after it is filled. The
        ' list panel appears only when more than one file matches.
        DTInfo = UDB_ExecuteSQL(SQL)
        If DTInfo.Rows.Count > 1 Then
            FileList_GPSLinkFile()
            panelFileList.Visible = True
        Else
            panelFileList.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Uses the same time-list and year-table rules as showFileInfo_New. Its non-Topic branch
    ''' instead returns GPS rows left-joined to ImportFileRec for Keyword and memo, keeping rows
    ''' that have both PID and FileName or are flagged 'L'. Results are ordered by flag, then
    ''' GPSTime.
    ''' </summary>
    Private Sub showFileInfo()
        If openFileInfoDR Is Nothing Then
            Exit Sub
        End If
        If openFileInfoDR.Length = 0 Then
            Exit Sub
        End If
        Dim GPSTimeList As String = ""
        Dim SQL As String = ""
        Dim StartTB As String = "2000"
        Dim StopTB As String = "2001"
        For k As Integer = 0 To openFileInfoDR.Length - 1
            Dim GPSDate As Date
            GPSDate = openFileInfoDR(k)("GPSTime")
            GPSTimeList = GPSTimeList & "'" & GPSDate.ToString("s") & "',"
            If k = 0 Then
                StartTB = GPSDate.ToString("s").Substring(0, 4)
            End If
            If k = openFileInfoDR.Length - 1 Then
                StopTB = GPSDate.ToString("s").Substring(0, 4)
            End If
        Next
        GPSTimeList = Microsoft.VisualBasic.Left(GPSTimeList, Microsoft.VisualBasic.Len(GPSTimeList) - 1)
        If Me.Tag = "Topic" Then
            SQL = "select * from ImportFileRec where FileName in (select FileName from GPSData" & StartTB & " where GPStime in (" & GPSTimeList & ")"
            If StartTB <> StopTB Then
                SQL = SQL & " Union All select FileName from GPSData" & StopTB & " where GPStime in (" & GPSTimeList & ")"
            End If
            SQL = SQL & ")  and FID in (select FID from linkTable)" & "  order by FileTime"
        Else
            SQL = "select A.*,B.Keyword, B.memo from GPSData" & StartTB & " A LEFT OUTER JOIN ImportFileRec B on A.PID=B.PID and A.FileName=B.FileName where A.GPSTime in (" & GPSTimeList & ") and ((not A.PID is null and not A.FileName is null) or (flag='L'))"
            If StartTB <> StopTB Then
                SQL = SQL & " Union All select A.*,B.Keyword, B.memo from GPSData" & StopTB & " A LEFT OUTER JOIN ImportFileRec B on A.PID=B.PID and A.FileName=B.FileName where A.GPSTime in (" & GPSTimeList & ") and ((not A.PID is null and not A.FileName is null) or (flag='L'))"
            End If
            SQL = SQL & " order by flag,GPSTime"
        End If

        ' If there are results, this form's Timer3 is set to 100 ms and enabled only when the info
        ' window is closed; an open window is closed and the timer stopped. Two or more rows also
        ' show the list. No results closes the window, stops both timers and resets PIC_Index to
        ' 0.
        DTInfo = UDB_ExecuteSQL(SQL)
        panelFileList.Visible = False
        If DTInfo.Rows.Count <> 0 Then
            Timer3.Interval = 100
            If IsOpen("f_infoWindowGPS") = False Then
                Timer3.Enabled = True
            Else
                f_infoWindowGPS.Close()
                Timer3.Enabled = False
            End If
            If DTInfo.Rows.Count > 1 Then
                FileList_GPSLinkFile()
                panelFileList.Visible = True
            End If
        Else
            If IsOpen("f_infoWindowGPS") = True Then
                f_infoWindowGPS.Close()
            End If
            f_infoWindowGPS.Timer3.Enabled = False
            PIC_Index = 0
            Application.DoEvents()
            Timer3.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' In Run mode the cursor is left as it is.
    ''' </summary>
    Private Sub TPIC0_MouseLeave(sender As Object, e As EventArgs) Handles TPIC0.MouseLeave
        If MapMode = "Run" Then
            Exit Sub
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Shared with pic0. In Move mode, while the left button is held and PICSelect is 0, the
    ''' control moves by the mouse's offset from oldex/oldey.
    ''' </summary>
    Private Sub TPIC0_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TPIC0.MouseMove, pic0.MouseMove
        If MapMode = "Run" Then
            Exit Sub
        End If
        If MapMode = "Move" Then
            Me.Cursor = Cursors.Hand
        End If

        If p_MouseIsDown And e.Button = MouseButtons.Left And MapMode = "Move" And PICSelect = 0 Then
            sender.Top = sender.Top + e.Y - oldey
            sender.Left = sender.Left + e.X - oldex
            Application.DoEvents()
        End If
    End Sub
#End Region

#Region "Other Sub"
    ''' <summary>
    ''' An empty list only shows a message. When nothing is selected, every item is selected first,
    ''' so the slide show gets the whole list.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If fileList.Items.Count = 0 Then
            MsgBox(My.Resources.String0261)
            Exit Sub
        Else
            If fileList.SelectedItems.Count = 0 Then  '沒有選取任何檔案
                For k As Integer = 0 To fileList.Items.Count - 1
                    fileList.Items.Item(k).Selected = True
                Next
            End If
        End If
        Debug.Print(Now)
        callForm(frm_SlideShow, Me)

    End Sub


    ''' <summary>
    ''' Does nothing for APVersion "std". Otherwise both panels collapse and the form maximizes
    ''' while PanelChanged is False; it is set back to True before MapResize runs.
    ''' </summary>
    Private Sub btnMaxMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaxMap.Click
        If APVersion = "std" Then
            Exit Sub
        End If
        PanelChanged = False
        rightPanel.Panel1Collapsed = True
        leftPanel.Panel1Collapsed = True
        Me.WindowState = FormWindowState.Maximized


        btnMaxMap.Visible = False
        btnNormalMap.Visible = True
        Me.Refresh()
        PanelChanged = True

        MapResize()
    End Sub


    ''' <summary>
    ''' The right panel stays collapsed while tab index 2 is selected, and opens for any other tab.
    ''' </summary>
    Private Sub btnNormalMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNormalMap.Click
        PanelChanged = False
        If TabDataCtrl.SelectedIndex = 2 Then
            rightPanel.Panel1Collapsed = True
        Else
            rightPanel.Panel1Collapsed = False
        End If
        leftPanel.Panel1Collapsed = False
        Me.WindowState = FormWindowState.Normal
        btnMaxMap.Visible = True
        btnNormalMap.Visible = False
        Me.Refresh()
        PanelChanged = True

        MapResize()
    End Sub
#End Region

#Region "DIY Button"
    ''' <summary>
    ''' Clears the selection rectangle. When the DIY toolbar is about to open while edit mode is on,
    ''' edit mode is turned off first and all of its selection state is cleared and the map reset,
    ''' so the two modes are never on together. Closing the toolbar returns MapMode to "Pan".
    ''' </summary>
    Private Sub btnDIY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDIY.Click
        PanelChanged = False
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0
        If ToolStripDIY.Visible = False And btnEdit.Checked Then
            btnEdit.Checked = False
            btnEdit.Image = My.Resources.btnEdit
            btnEditMode.Enabled = False
            MapMode = "Pan"
            btnEdit.Text = My.Resources.String0176
            btnEdit.ToolTipText = My.Resources.String0456
            lblGPSTimeInfo.Visible = False
            PanelAddPic.Visible = False
            PanelAddPicByTime.Visible = False
            PanelDelPic.Visible = False
            TransparentPictureBox2.Left = 0
            TransparentPictureBox2.Top = 0
            TransparentPictureBox2.Width = 0
            TransparentPictureBox2.Height = 0
            SelectMinX = 0
            SelectMinY = 0
            SelectMaxX = 0
            SelectMaxY = 0
            pic0.Visible = False
            pic1.Visible = False
            pic2.Visible = False
            PICSelectStartTime = Nothing
            PICSelectCenterTime = Nothing
            PICSelectEndTime = Nothing
            PICTimeArray = Nothing
            SelectedCount = 0
            SelectedFile = 0
            ResetMap()
        End If
        SetDIYClassItem()

        ToolStripDIY.Visible = Not (ToolStripDIY.Visible)
        If ToolStripDIY.Visible Then
            btnDIY.Checked = True
            btnDIY.Image = My.Resources.diy_close
            btnDIY.ToolTipText = My.Resources.String0262 '"關閉指標編輯器"
        Else
            btnDIY.Checked = False
            btnDIY.Image = My.Resources.diy
            btnDIY.ToolTipText = My.Resources.String0263
            MapMode = "Pan"
        End If
        PanelChanged = True
        CloseDIYSelect()
        MapResize()
    End Sub
    ''' <summary>
    ''' Rebuilds the dropdown from DIYClass. Each entry shows showlayer padded to two digits plus
    ''' CName, with CID as its Name; for example, showlayer 3 reads "(03) …". Icons "R1"–"R5" come
    ''' from resources, and any other value is loaded as a file path.
    ''' </summary>
    Public Sub SetDIYClassItem()
        Dim i As Integer = 0
        Dim sql As String = "select * from DIYClass"
        Dim DTDIYClass As DataTable = UDB_ExecuteSQL(sql)
        btnDIYClass.DropDownItems.Clear()
        For i = 0 To DTDIYClass.Rows.Count - 1
            btnDIYClass.DropDownItems.Add("(" & Microsoft.VisualBasic.Right("00" & DTDIYClass.Rows(i).Item("showlayer"), 2) & ") " & DTDIYClass.Rows(i).Item("CName"))
            btnDIYClass.DropDownItems(i).Name = DTDIYClass.Rows(i).Item("CID")
            Try
                Select Case DTDIYClass.Rows(i).Item("IConURL")
                    Case "R1"
                        btnDIYClass.DropDownItems(i).Image = My.Resources.R1
                    Case "R2"
                        btnDIYClass.DropDownItems(i).Image = My.Resources.R2
                    Case "R3"
                        btnDIYClass.DropDownItems(i).Image = My.Resources.red_flag
                    Case "R4"
                        btnDIYClass.DropDownItems(i).Image = My.Resources.Blue_flag
                    Case "R5"
                        btnDIYClass.DropDownItems(i).Image = My.Resources.R5
                    Case Else
                        btnDIYClass.DropDownItems(i).Image = Image.FromFile(DTDIYClass.Rows(i).Item("IConURL"))
                End Select
            Catch ex As Exception
                btnDIYClass.DropDownItems(i).Image = My.Resources.close
                '存錯誤log紀錄檔
                Dim errst As String = ex.StackTrace & vbCrLf
                Dim errMsg As String = ex.Message
                Dim errLoc As String = "main_958"
                collectErr(errst, errMsg, errLoc)
            End Try
        Next
        btnDIYClass.DropDownItems.Add(My.Resources.String0264)  '新增類別
        ' After the loop, i equals the row count (0 when there are no rows), so it indexes the
        ' "new class" entry just added. That entry's Name "-1" marks it.
        btnDIYClass.DropDownItems(i).Name = -1

    End Sub
    Private Sub btnDIYAdd_Click(sender As Object, e As EventArgs) Handles btnDIYAdd.Click
        CloseDIYBtn()
        btnDIYAdd.Checked = Not (btnDIYAdd.Checked)
        disCheckDIYBtn(btnDIYAdd)
    End Sub

    ''' <summary>
    ''' The "-1" entry opens the class editor. Any other entry copies its text, icon and CID into
    ''' the hidden labels and shows the chosen class on the dropdown button.
    ''' </summary>
    Private Sub btnDIYClass_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles btnDIYClass.DropDownItemClicked
        If e.ClickedItem.Name = -1 Then
            frm_DIYClassEdit.Show(Me)
        Else
            lblDIYClass.Text = e.ClickedItem.Text
            imgDIYClass.Image = e.ClickedItem.Image
            lblCID.Text = e.ClickedItem.Name

            btnDIYClass.Text = e.ClickedItem.Text
            btnDIYClass.Image = e.ClickedItem.Image
            btnDIYClass.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            lblCID.Visible = False
            lblDIYClass.Visible = False
            imgDIYClass.Visible = False

        End If
    End Sub


    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs)
        CloseDIYBtn()
    End Sub

#End Region
End Class
