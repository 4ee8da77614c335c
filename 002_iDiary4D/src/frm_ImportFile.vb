' Lets the user pick files, shows them in a list with shell icons or 96-pixel thumbnails, previews
' the clicked one, and passes the list on to an import step. The chosen paths live in the shared
' Module1.filelistall array with Module1.filecountall as its length, and ListView1 item i always
' stands for filelistall(i); adding, deleting and previewing all depend on that matching order.
' Each list item's ImageKey is the file's full path, which is also the key the icon helpers use in
' Icons32 and IconsBig. When a picked file has the same name as a listed one, the ImportSameMode
' value decides whether to ask, replace or skip.
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path
Imports System.Windows.Forms.ListView
Imports System.Runtime.InteropServices
Public Class frm_ImportFile
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Arrays of 1001 slots each, indexes 0 to 1000.
    ''' </summary>
    Public pic1(1000) As PictureBox
    Public text1(1000) As Label
    Public Tempfilelist() As String
    Public Tempfilecount As Integer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFile.Click

        ' Clears any open preview before the file dialog appears.
        PictureBox1.Image = Nothing
        AxWindowsMediaPlayer1.URL = ""
        OpenFileDialog1.InitialDirectory = getOpenFileDir()
        OpenFileDialog1.Filter = My.Resources.String0116
        OpenFileDialog1.Title = My.Resources.String0069

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Every separator is turned into a backslash, so the LastIndexOf("\") splits below
            ' find the folder and the name.
            Global.iDiary4D.Module1.filelist = Array.ConvertAll(OpenFileDialog1.FileNames, Function(f) f.Replace(IO.Path.DirectorySeparatorChar, "\"c))
            Global.iDiary4D.Module1.filecount = OpenFileDialog1.FileNames.Length

            ' Saves the folder of the first chosen file, with its trailing backslash, so the next
            ' dialog opens there; for example "C:\a\b.jpg" gives "C:\a\".
            recordOpenFileDir(OpenFileDialog1.FileName.Substring(0, OpenFileDialog1.FileName.LastIndexOf("\") + 1))

        Else
            Exit Sub
        End If

        If Not filelist Is Nothing Then
            Try
                Dim importDate As String
                Dim allfileExAppReload As String
                Dim fileEx As String
                Dim tempFileex As String

                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = filelist.Length
                ProgressBar1.Value = 0

                ProgressBar1.Visible = True

                ' The list is drawn into a bitmap shown on PictureBoxMask, laid over the list,
                ' while it is disabled. The snapshot is redrawn after each file, so the user
                ' watches the list fill up.
                Dim bmp As New Bitmap(ListView1.Width, ListView1.Height)
                Dim rect As New Rectangle(0, 0, ListView1.Width, ListView1.Height)
                ListView1.DrawToBitmap(bmp, rect)

                PictureBoxMask.Width = ListView1.Width
                PictureBoxMask.Height = ListView1.Height

                PictureBoxMask.Image = bmp
                PictureBoxMask.BringToFront()
                ProgressBar1.BringToFront()

                ListView1.Enabled = False
                ' Disabling the button keeps a second import from starting while DoEvents lets
                ' clicks through.
                btnAddFile.Enabled = False

                For Each foundfile As String In filelist


                    '----------研判檔案型別-------
                    fileEx = System.IO.Path.GetExtension(foundfile)
                    '-----------------------------

                    '-----抓檔案時間-----
                    importDate = System.IO.File.GetLastWriteTime(foundfile).ToString
                    '-----------------

                    '新增檔案圖形
                    AddImages32(foundfile)

                    ListView1.DrawToBitmap(bmp, rect)
                    PictureBoxMask.Image = bmp

                    ' Lets the mask and progress bar repaint between files.
                    System.Windows.Forms.Application.DoEvents()

                    ' Becomes 1 once this file matches or replaces a listed one, or the user
                    ' chooses to skip it. It stays 1 for the rest of the inner loop, so the file
                    ' is appended only if no entry claimed it.
                    Dim counting As Integer = 0

                    If Not Global.iDiary4D.Module1.filelistall Is Nothing Then
                        For i As Integer = 0 To Global.iDiary4D.Module1.filecountall - 1

                            allfileExAppReload = Global.iDiary4D.Module1.filelistall(i).ToString
                            ' x and y are the lower-cased file names, and m and n are the folders
                            ' without a trailing backslash. Two files in different folders that
                            ' share a name count as the same file here.
                            Dim x As String = LCase(allfileExAppReload.Substring(allfileExAppReload.LastIndexOf("\"c) + 1))
                            Dim m As String = Strings.Left(allfileExAppReload, (allfileExAppReload.LastIndexOf("\"c)))

                            tempFileex = foundfile
                            Dim y As String = LCase(tempFileex.Substring(tempFileex.LastIndexOf("\"c) + 1))
                            Dim n As String = Strings.Left(tempFileex, (tempFileex.LastIndexOf("\"c)))


                            ' Paths and names are compared lower-cased. An exact path match is
                            ' already in the list and is skipped without asking.
                            If LCase(Global.iDiary4D.Module1.filelistall(i).ToString) = LCase(foundfile) Then
                                counting = 1
                            ElseIf x = y And ImportSameMode <> 2 And ImportSameMode <> 4 Then


                                ' Passes the existing file's folder, then the existing path, then
                                ' the new path, to the comparison dialog.
                                frm_ImportSame.AddImages32(m)
                                frm_ImportSame.AddImages32(allfileExAppReload)
                                frm_ImportSame.AddImages32(tempFileex)
                                frm_ImportSame.Label1.Text = My.Resources.String0117 & x & My.Resources.String0118
                                frm_ImportSame.OldSize.Text = My.Resources.String0119 & GetFileSize(allfileExAppReload) & " KB"
                                frm_ImportSame.OldTime.Text = My.Resources.String0120 & File.GetLastWriteTime(allfileExAppReload).ToLocalTime
                                frm_ImportSame.NewSize.Text = My.Resources.String0119 & GetFileSize(tempFileex) & " KB"
                                frm_ImportSame.NewTime.Text = My.Resources.String0120 & System.IO.File.GetLastWriteTime(tempFileex)

                                ' Runs modally. Whatever value ImportSameMode holds when it closes
                                ' decides the branches that follow.
                                frm_ImportSame.ShowDialog()
                                frm_ImportSame.Update()

                                ' Modes 1 and 2 replace entry i in place: the same list row gets
                                ' the new path as its image key and the new modification time, so
                                ' the order of the list and the array does not change. Modes 3 and
                                ' 4 keep the old entry and drop the new file.
                                If ImportSameMode = 1 Then
                                    ListView1.Items(i).ImageKey = foundfile
                                    ListView1.Items(i).SubItems(1).Text = System.IO.File.GetLastWriteTime(tempFileex)
                                    Global.iDiary4D.Module1.filelistall(i) = foundfile
                                    counting = 1
                                ElseIf ImportSameMode = 2 Then
                                    ListView1.Items(i).ImageKey = foundfile
                                    ListView1.Items(i).SubItems(1).Text = System.IO.File.GetLastWriteTime(tempFileex)
                                    Global.iDiary4D.Module1.filelistall(i) = foundfile
                                    counting = 1
                                ElseIf ImportSameMode = 3 Then
                                    counting = 1
                                ElseIf ImportSameMode = 4 Then
                                    counting = 1
                                End If
                            ElseIf x = y And ImportSameMode = 2 Then
                                ListView1.Items(i).ImageKey = foundfile
                                ListView1.Items(i).SubItems(1).Text = System.IO.File.GetLastWriteTime(tempFileex)
                                Global.iDiary4D.Module1.filelistall(i) = foundfile
                                counting = 1
                            ElseIf x = y And ImportSameMode = 4 Then
                                counting = 1
                            End If

                        Next

                        If counting <> 1 Then
                            ' The item text is the bare file name and its image key is the full
                            ' path. The new row's index equals filecountall before the increment,
                            ' because the list and the array have the same count.
                            ListView1.Items.Add(foundfile.Substring(foundfile.LastIndexOf("\"c) + 1), foundfile)
                            ListView1.Items(Global.iDiary4D.Module1.filecountall).SubItems.Add(importDate.ToString)

                            Global.iDiary4D.Module1.filecountall = Global.iDiary4D.Module1.filecountall + 1
                            ' The array grows by one slot for each file appended. For example,
                            ' with a count of 3 it becomes indexes 0 to 3, and the new path goes
                            ' into slot 3.
                            ReDim Preserve Global.iDiary4D.Module1.filelistall(0 To Global.iDiary4D.Module1.filecountall - 1)
                            Global.iDiary4D.Module1.filelistall(Global.iDiary4D.Module1.filecountall - 1) = foundfile
                        End If

                    Else
                        ' With no list yet there is nothing to compare against, so the file is
                        ' appended directly and the count goes from 0 to 1.
                        ListView1.Items.Add(foundfile.Substring(foundfile.LastIndexOf("\"c) + 1), foundfile)
                        ListView1.Items(Global.iDiary4D.Module1.filecountall).SubItems.Add(importDate.ToString)

                        Global.iDiary4D.Module1.filecountall = Global.iDiary4D.Module1.filecountall + 1
                        ReDim Preserve Global.iDiary4D.Module1.filelistall(0 To Global.iDiary4D.Module1.filecountall - 1)
                        Global.iDiary4D.Module1.filelistall(Global.iDiary4D.Module1.filecountall - 1) = foundfile

                    End If

                    ProgressBar1.Value = ProgressBar1.Value + 1
                Next

                ProgressBar1.Visible = False
                PictureBoxMask.SendToBack()
                ListView1.Enabled = True
                btnAddFile.Enabled = True

            Catch ex As Exception
                ' The error is logged under the code "ImportFile002", and the mask, progress bar
                ' and buttons are put back so the form stays usable. Files handled before the
                ' failure stay in the list.
                collectErr(ex.StackTrace & vbCrLf, ex.Message, "ImportFile002")
                PictureBoxMask.SendToBack()
                ProgressBar1.Visible = False
                ListView1.Enabled = True
                btnAddFile.Enabled = True
            End Try

        End If
    End Sub

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        ' Switches to small icons and rebuilds the Icons32 entries for every listed path, using
        ' the same mask-and-progress pattern as the add handler.
        ListView1.View = View.Details

        changeResultBtn(False, True)

        ' With nothing listed, only the view and the toggle buttons change.
        If filelistall Is Nothing Then
            Exit Sub
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = filelistall.Length
        ProgressBar1.Value = 0

        ProgressBar1.Visible = True

        Dim bmp As New Bitmap(ListView1.Width, ListView1.Height)
        Dim rect As New Rectangle(0, 0, ListView1.Width, ListView1.Height)
        ListView1.DrawToBitmap(bmp, rect)

        PictureBoxMask.Width = ListView1.Width
        PictureBoxMask.Height = ListView1.Height

        PictureBoxMask.Image = bmp
        PictureBoxMask.BringToFront()
        ProgressBar1.BringToFront()

        ListView1.Enabled = False

        For Each foundfile As String In filelistall
            AddImages32(foundfile)
            ListView1.DrawToBitmap(bmp, rect)
            PictureBoxMask.Image = bmp
            ProgressBar1.Value = ProgressBar1.Value + 1
            System.Windows.Forms.Application.DoEvents()

        Next

        ProgressBar1.Visible = False
        PictureBoxMask.SendToBack()
        ListView1.Enabled = True

    End Sub

    ''' <summary>
    ''' Switches to large icons and builds a 96-pixel thumbnail for each listed path in IconsBig.
    ''' </summary>
    Private Sub btnLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLarge.Click

        ListView1.View = View.LargeIcon

        changeResultBtn(True, False)

        If filelistall Is Nothing Then
            Exit Sub
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = filelistall.Length
        ProgressBar1.Value = 0

        ProgressBar1.Visible = True
        Dim bmp As New Bitmap(ListView1.Width, ListView1.Height)

        Dim rect As New Rectangle(0, 0, ListView1.Width, ListView1.Height)
        ListView1.DrawToBitmap(bmp, rect)

        PictureBoxMask.Width = ListView1.Width
        PictureBoxMask.Height = ListView1.Height

        PictureBoxMask.Image = bmp
        PictureBoxMask.BringToFront()
        ProgressBar1.BringToFront()

        ListView1.Enabled = False

        For Each foundfile As String In filelistall
            AddImagesBig(foundfile)
            ListView1.DrawToBitmap(bmp, rect)
            PictureBoxMask.Image = bmp
            ' Setting Value above Maximum throws. In that case the bar is hidden and the loop goes
            ' on.
            Try
                ProgressBar1.Value = ProgressBar1.Value + 1
            Catch ex As Exception
                ProgressBar1.Visible = False
            End Try

            System.Windows.Forms.Application.DoEvents()
        Next

        ProgressBar1.Visible = False
        PictureBoxMask.SendToBack()
        ListView1.Enabled = True

    End Sub

    Private Sub ImportFile_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each time the form opens, the shared list starts empty and ImportSameMode is reset to 0, so
    ''' name clashes prompt again.
    ''' </summary>
    Private Sub ImportFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '啟用元件

        ListView1.SmallImageList = Icons32

        ' Details view draws from Icons32 and LargeIcon view from IconsBig. Both are keyed by full
        ' path.
        ListView1.LargeImageList = IconsBig

        ListView1.Columns.Add(My.Resources.String0121, 120, HorizontalAlignment.Left)
        ' Column 1 holds the modification-time text that the add handler puts in SubItems(1).
        ListView1.Columns.Add(My.Resources.String0122, 140, HorizontalAlignment.Left)

        Global.iDiary4D.Module1.filecountall = 0
        Global.iDiary4D.Module1.filelistall = Nothing

        ListView1.ContextMenuStrip = ContextMenuStrip1

        ListView1.View = View.Details

        changeResultBtn(False, True)
        Global.iDiary4D.Module1.ImportSameMode = 0
        Me.Icon = My.Resources.icon1111
    End Sub
    ''' <summary>
    ''' Marshalled form of the shell's SHFILEINFO record. The two strings are fixed-length inline
    ''' character buffers of MAX_PATH and 80 characters.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr    ' : icon
        Public iIcon As Integer    ' : icon index
        Public dwAttributes As Integer   ' : SFGAO_ flags
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

    Const SHGFI_ICON As Integer = &H100 'get icon 
    Const SHGFI_SMALLICON As Integer = &H1 ' get small icon 
    Const SHGFI_LARGEICON As Integer = &H0    ' get large icon 
    Const MAX_PATH As Integer = 260

    '新增32圖形
    Private Sub AddImages32(ByVal strFileName As String)
        ' Gets the file's shell icon through SHGetFileInfo, copies it into a managed bitmap, then
        ' frees the icon handle. The bitmap is added to Icons32 under the full path. Because only
        ' SHGFI_ICON is passed, the shell returns its large icon size.
        Dim bitmap As Bitmap
        Dim SHFI As New SHFILEINFO
        SHFI.szDisplayName = New String(Chr(0), MAX_PATH)
        SHFI.szTypeName = New String(Chr(0), 80)
        Dim ret As IntPtr = SHGetFileInfo(strFileName, 0, SHFI, Marshal.SizeOf(SHFI), SHGFI_ICON)
        bitmap = Icon.FromHandle(SHFI.hIcon).ToBitmap()
        ' The bitmap copy no longer needs the handle, so the handle is released right away.
        DestroyIcon(SHFI.hIcon)
        Icons32.Images.Add(strFileName.ToString, bitmap)
    End Sub

    '新增大"點陣圖"  (其實只是縮小原圖片而已，並不是點陣圖)  20100129
    Private Sub AddImagesBig(ByVal strFileName As String)
        ' Builds a 96x96 tile with a silver border. The tile holds a scaled thumbnail when one can
        ' be loaded, and otherwise the shell icon.
        Dim SHFI As New SHFILEINFO
        SHFI.szDisplayName = New String(Chr(0), MAX_PATH)
        SHFI.szTypeName = New String(Chr(0), 80)
        Dim ret As IntPtr = SHGetFileInfo(strFileName, 0, SHFI, Marshal.SizeOf(SHFI), SHGFI_ICON)
        Dim ThumbnailPicture As Image = Nothing
        Dim ThumbnailSize As New Integer
        ThumbnailSize = 96
        Dim Rect32 As New Rectangle(0, 0, ThumbnailSize, ThumbnailSize)
        Dim bitmap As New Bitmap(ThumbnailSize, ThumbnailSize)
        Dim myChartGraphics As Graphics = Graphics.FromImage(bitmap)
        Dim myChartPen As Pen = New Pen(Color.Silver)

        ' The fastest drawing settings are chosen, since the method runs once per file while the
        ' user waits.
        myChartGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed
        myChartGraphics.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighSpeed
        myChartGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Low

        Try
            Try
                ' Tries Module1.addThumbNail first, then loads the file itself as an image. Each
                ' failure is logged with the path. If both fail, ThumbnailPicture stays Nothing
                ' and the icon branch is used.
                ThumbnailPicture = Global.iDiary4D.Module1.addThumbNail(strFileName)
            Catch ex As Exception
                Try
                    ThumbnailPicture = Image.FromFile(strFileName)
                    collectErr(ex.StackTrace & vbCrLf, strFileName, "ImportFile001-1")
                Catch ex0 As Exception
                    collectErr(ex0.StackTrace & vbCrLf, strFileName, "ImportFile001-2")
                End Try

            End Try

            If ThumbnailPicture Is Nothing Then
                Dim iconBitmap As System.Drawing.Bitmap = Icon.FromHandle(SHFI.hIcon).ToBitmap()
                ' The icon is scaled to 32x32 and drawn at offset 96\6 = 16 on both axes.
                myChartGraphics.DrawImage(iconBitmap.GetThumbnailImage(32, 32, Nothing, System.IntPtr.Zero),
                                        (ThumbnailSize \ 6), (ThumbnailSize \ 6), 32, 32)
                ' Drawing to size - 1 keeps the whole one-pixel border inside the 96x96 bitmap.
                myChartGraphics.DrawRectangle(myChartPen, 0, 0, ThumbnailSize - 1, ThumbnailSize - 1)

                IconsBig.Images.Add(strFileName.ToString, bitmap)
            Else
                '非正方型結構圖片縮放時之灰邊消除, 應避免變型(可修改)
                Dim ThumbnailWidth As Integer = 0
                Dim ThumbnailHeight As Integer = 0
                Dim ThumbnailSpaceWidth As Integer = 0
                Dim ThumbnailSpaceHeight As Integer = 0

                ' The longer side is scaled to 96 and the shorter side is centred. A 400x300 image
                ' gives a ratio of 1.333, so 96 by CInt(72), with a top gap of CInt(12). A 300x400
                ' image gives 72 by 96 with a left gap of 12. A square image takes the Else branch
                ' and fills the tile.
                Dim tempnum As Double = ThumbnailPicture.Width / ThumbnailPicture.Height
                If tempnum > 1 Then
                    ThumbnailWidth = ThumbnailSize
                    ThumbnailHeight = CInt(ThumbnailSize / tempnum)
                    ThumbnailSpaceHeight = CInt((ThumbnailSize - ThumbnailHeight) / 2)
                Else
                    ThumbnailHeight = ThumbnailSize
                    ThumbnailWidth = CInt(ThumbnailSize * tempnum)
                    ThumbnailSpaceWidth = CInt((ThumbnailSize - ThumbnailWidth) / 2)
                End If

                myChartGraphics.DrawImage(ThumbnailPicture.GetThumbnailImage(ThumbnailWidth, ThumbnailHeight, Nothing, System.IntPtr.Zero),
                                            ThumbnailSpaceWidth, ThumbnailSpaceHeight, ThumbnailWidth, ThumbnailHeight) '也即置中顯示
                myChartGraphics.DrawRectangle(myChartPen, 0, 0, ThumbnailSize - 1, ThumbnailSize - 1)
                IconsBig.Images.Add(strFileName.ToString, bitmap)
            End If

        Catch ex As Exception
        End Try
        ' The icon handle is freed on every path, whether or not the tile was added.
        DestroyIcon(SHFI.hIcon)
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        ' Opens a preview of the clicked item.
        openFile(ListView1.SelectedItems(0))
    End Sub
    Private Sub openFile(ByVal importitem As ListViewItem)
        Dim fileEx As String
        Dim fileType As Object
        fileEx = System.IO.Path.GetExtension(importitem.Text)
        ' Chooses the preview control from the file type that Module1.getFileType returns for the
        ' extension.
        fileType = Global.iDiary4D.Module1.getFileType(fileEx)

        If fileType = "pic" Then
            ' Pictures load from the item's ImageKey, which is the full path. Media and other
            ' files use filelistall at the item's index instead, so both rely on the list and the
            ' array staying in the same order.
            PictureBox1.Load(importitem.ImageKey)

            PictureBox1.BringToFront()
            PictureBox1.Visible = True
            AxWindowsMediaPlayer1.settings.autoStart = False
        ElseIf fileType = "video" Or fileType = "audio" Then
            AxWindowsMediaPlayer1.Visible = True
            AxWindowsMediaPlayer1.settings.autoStart = True
            AxWindowsMediaPlayer1.URL = filelistall(importitem.Index)
            AxWindowsMediaPlayer1.BringToFront()
        ElseIf fileType = "flv" Then
            ' Files of type "flv" get no preview.
            Exit Sub
        Else
            f_InfoWindow.AxWebBrowser1.Visible = True
            Dim PDFex As String = ""
            If LCase(fileEx) = ".pdf" Then
                ' This URL fragment is a PDF open parameter that asks the viewer to hide its
                ' toolbar.
                PDFex = "#toolbar=0"
            End If

            AxWebBrowser1.Navigate2(filelistall(importitem.Index) & PDFex)
            AxWebBrowser1.BringToFront()
            AxWindowsMediaPlayer1.settings.autoStart = False
        End If
    End Sub
    ''' <summary>
    ''' Removes each selected item and closes up the gap in filelistall.
    ''' </summary>
    Private Sub Del_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Del_Select.Click
        Try
            Dim i As Integer
            Dim cpyarray As Integer

            ' The For bound is read once, so the loop runs once for each item selected at the
            ' start. Each pass takes SelectedItems(0) again, because removing an item shifts the
            ' rest of the selection forward.
            For i = 0 To ListView1.SelectedItems.Count - 1
                Global.iDiary4D.Module1.filecountall = Global.iDiary4D.Module1.filecountall - 1
                ' Shifts later paths left by one over the removed item's index. For example,
                ' removing index 1 of 4 copies slot 2 into 1 and slot 3 into 2.
                For cpyarray = ListView1.Items.IndexOf(ListView1.SelectedItems(0)) To Global.iDiary4D.Module1.filecountall - 1
                    Global.iDiary4D.Module1.filelistall(cpyarray) = Global.iDiary4D.Module1.filelistall(cpyarray + 1)
                Next cpyarray
                ReDim Preserve Global.iDiary4D.Module1.filelistall(0 To filecountall)
                ListView1.SelectedItems(0).Remove()
            Next i
            ' The preview is cleared, since it may show a file that was just removed.
            PictureBox1.Image = Nothing
            AxWindowsMediaPlayer1.URL = ""
            PictureBox1.Visible = False
            AxWindowsMediaPlayer1.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties the list, hides the previews and resets the shared list and count, just as Load
    ''' does.
    ''' </summary>
    Private Sub Del_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Del_All.Click
        ListView1.Items.Clear()
        PictureBox1.Image = Nothing
        AxWindowsMediaPlayer1.URL = ""
        PictureBox1.Visible = False
        AxWindowsMediaPlayer1.Visible = False
        Global.iDiary4D.Module1.filecountall = 0
        Global.iDiary4D.Module1.filelistall = Nothing
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
    End Sub
    Sub changeResultBtn(ByVal btnLargeShow As Boolean, ByVal btnDetailShow As Boolean)

        ' Checks exactly one of the two view buttons: btnLarge when the argument is True, and
        ' otherwise btnDetails.
        If btnLargeShow Then
            btnLarge.Checked = True
            btnDetails.Checked = False
        Else
            btnLarge.Checked = False
            btnDetails.Checked = True
        End If

    End Sub
    Private Sub ts_AboutPLRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frm_AboutPLRS.Show(Me)
    End Sub

    Private Sub ts_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        End
    End Sub

    Private Sub btnLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Runs the main form's logout handler, then closes this form.
        frm_main.btnLogout_Click(sender, e)
        Me.Close()

    End Sub
    Private Sub btnImportFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportFile.Click
        ' An import needs at least one listed file. Otherwise a warning is shown and nothing else
        ' happens.
        If ListView1.Items.Count = 0 Then
            MsgBox(My.Resources.String0123, MsgBoxStyle.Exclamation, My.Resources.String0028)
            Exit Sub
        End If

        btnImportFile.Enabled = False

        ' Opens frm_ImportAlert through Module1.callForm with this form as the owner. The import
        ' button stays disabled afterwards.
        Global.iDiary4D.Module1.callForm(frm_ImportAlert, Me)
        btnImportFile.Enabled = False
    End Sub
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.Close()
    End Sub
End Class
