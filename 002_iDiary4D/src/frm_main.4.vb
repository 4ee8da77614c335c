' Builds square thumbnail tiles for files and adds them to the IconsBig image list, keyed by the
' file's full path. It also handles fileList editing, drag and hover events, and saves per-user
' settings. AddImages makes a 120-pixel tile, trying in turn the file's own image, addThumbNail, a
' Ghostscript render for PDFs, a shell thumbnail and then the shell icon, and draws up to four
' 16-pixel status badges along the bottom. AddImagesStar and AddImagesBig make 64-pixel tiles that
' decode only .jpg files and otherwise centre the shell icon; the Star variant also adds a star
' badge. The record methods write keys to the user's plrs.ini under the startup folder, and only
' when a user is set.
Imports System.Data.SQLite
Imports System.IO
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Shell
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "Existed, desired, hidden, hint controls on the form"

#End Region

#Region " Windows Form Designer generated code "


#End Region

#Region "Add Image to listview"

    ''' <summary>
    ''' IfGPS and IfTime choose a badge with 1 (normal) or 2 (modified); IfMy and IfGPSLink draw
    ''' their badge only for 1. Any other value leaves that badge slot empty.
    ''' </summary>
    Public Sub AddImages(ByVal strFileName As String, ByVal IfGPS As Integer, ByVal IfTime As Integer, ByVal IfMy As Integer, ByVal IfGPSLink As Integer)
        Dim FileName As String
        Dim ProjName As String
        Dim Full As String

        Dim gLargIcon As Graphics
        Dim gLargeImage As Image
        Dim GWidth As Integer
        Dim g As IntPtr
        Dim UserIniFile As String
        Dim oImage As Bitmap
        Dim bmp As Bitmap
        Dim penBlack As Pen


        Dim shfi As SHFILEINFO
        shfi = New SHFILEINFO()
        shfi.szDisplayName = New String(vbNullChar, 260)
        shfi.szTypeName = New String(vbNullChar, 80)

        Full = strFileName
        ' FileName is the text after the last backslash and ProjName is the parent folder's name,
        ' so D:\Data\Trip\img1.jpg gives "img1.jpg" and "Trip"; the path must contain a backslash.
        FileName = Full.Substring(Full.LastIndexOf("\"c) + 1)
        ProjName = Strings.Left(Full, Full.LastIndexOf("\"c))
        ProjName = ProjName.Substring(ProjName.LastIndexOf("\"c) + 1)

        UserIniFile = Application.StartupPath + "\User\" + UserID + "\File\" + ProjName + "\plrs.ini"

        ' Fills shfi.hIcon with the large shell icon, which is the last-resort picture; the handle
        ' is released by DestroyIcon in the Finally block.
        g = SHGetFileInfo(strFileName, 0, shfi, System.Runtime.InteropServices.Marshal.SizeOf(shfi), SHGFI_ICON Or SHGFI_LARGEICON)

        oImage = Nothing
        gLargeImage = Nothing
        ' Every tile from this method is a 120x120 bitmap; bmp is the surface drawn on and the
        ' object handed to IconsBig at the end.
        GWidth = 120
        bmp = New Bitmap(GWidth, GWidth)

        gLargIcon = Graphics.FromImage(bmp)
        penBlack = New Pen(Color.Silver)
        gLargIcon.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        gLargIcon.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
        gLargIcon.InterpolationMode = Drawing2D.InterpolationMode.Low

        Try
            ' A missing file adds no tile, but the Finally block still releases the graphics, the
            ' pen and the icon handle.
            If Not IO.File.Exists(strFileName) Then
                Exit Sub
            End If
            Dim ext As String = Path.GetExtension(strFileName)
            Dim type = getFileType(ext)
            Dim image_width = 0
            Dim image_height = 0
            Dim W_space = 0
            Dim H_space = 0
            Try
                If ext <> ".pdf" Then
                    ' The extension test is case-sensitive, so a name such as ".PDF" or ".MP4"
                    ' goes to Image.FromFile; if that throws, the outer Catch retries with
                    ' addThumbNail.
                    If ext = ".mp4" Or ext = ".doc" Or ext = ".ppt" Or ext = ".xls" Then
                        gLargeImage = addThumbNail(strFileName)
                    Else
                        ' GDI+ keeps the file open while an image from Image.FromFile is alive; it
                        ' is released by the Dispose after drawing.
                        gLargeImage = Image.FromFile(strFileName)
                    End If

                Else
                    ' The PDF is renamed to temppdf.pdf in its own folder before rendering and
                    ' renamed back afterwards. If a file with that name already exists there, no
                    ' rename happens and the original path is used as is.
                    Dim newName = "temppdf.pdf"
                    Dim pdfPath = Strings.Left(Full, Full.LastIndexOf("\"c)) + "\" + newName
                    If IO.File.Exists(pdfPath) Then
                        newName = FileName
                        pdfPath = strFileName
                    End If
                    Try
                        If newName <> FileName Then
                            Try
                                ' A failed rename is logged, and rendering is still attempted on
                                ' pdfPath.
                                My.Computer.FileSystem.RenameFile(strFileName, newName)
                            Catch ex As Exception
                                Dim errStr = ex.StackTrace + vbCrLf
                                Dim msgStr = ex.Message
                                Dim locStr = "main_931"

                                collectErr(errStr, msgStr, locStr)
                            End Try
                        End If
                        Dim nTimer As String
                        nTimer = Application.StartupPath + "\temp.jpg"
                        ' Renders the PDF's first page to temp.jpg in the startup folder,
                        ' overwriting the result of the previous call.
                        GhostscriptSharp.GhostscriptWrapper.GeneratePageThumb(pdfPath, nTimer, 1, 10, 10)
                        ' The decoded image is copied into a new Bitmap so that temp.jpg is no
                        ' longer held open once the stream and image are disposed.
                        Using st As New FileStream(nTimer, FileMode.Open, FileAccess.Read)
                            Using img As Image = Image.FromStream(st)
                                gLargeImage = New Bitmap(img)
                            End Using
                        End Using

                    Catch ex As Exception
                        Dim errStr = ex.StackTrace + vbCrLf
                        Dim msgStr = ex.Message
                        Dim locStr = "main_932"
                        collectErr(errStr, msgStr, locStr)
                    End Try
                    ' Restores the original name only when the rename was done here, even if
                    ' rendering failed.
                    If IO.File.Exists(pdfPath) And newName <> FileName Then
                        My.Computer.FileSystem.RenameFile(pdfPath, FileName)
                    End If
                End If
            Catch ex As Exception
                ' Any failure in the decoding branches falls back to addThumbNail; if that also
                ' fails, gLargeImage stays Nothing and the shell fallbacks below take over.
                Try

                    gLargeImage = addThumbNail(strFileName)
                Catch exa As Exception
                    gLargeImage = Nothing

                    Dim errStr = exa.StackTrace + vbCrLf
                    Dim msgStr = exa.Message
                    Dim locStr = "main_933"

                    collectErr(errStr, msgStr, locStr)
                End Try
            End Try

            ' If there is still no image, files typed as "video" use the shell's medium thumbnail,
            ' and all others use the shell icon reduced to 64x64.
            If gLargeImage Is Nothing Then
                If type = "video" Then
                    Using shellItem As ShellFile = ShellFile.FromFilePath(strFileName)

                        gLargeImage = shellItem.Thumbnail.MediumBitmap

                    End Using

                Else
                    oImage = System.Drawing.Icon.FromHandle(shfi.hIcon).ToBitmap()
                    gLargeImage = oImage.GetThumbnailImage(64, 64, Nothing, System.IntPtr.Zero)
                End If
            End If


            ' Fits the image inside the tile while keeping its aspect ratio and centres it on the
            ' short side. For example, 400x300 gives 120x90 with H_space (120-90)/2 = 15, and
            ' 300x400 gives 90x120 with W_space 15.
            If gLargeImage.Width > gLargeImage.Height Then

                image_width = GWidth
                image_height = gLargeImage.Height * image_width / gLargeImage.Width

                H_space = (GWidth - image_height) / 2

            ElseIf gLargeImage.Width < gLargeImage.Height Then
                image_height = GWidth
                image_width = gLargeImage.Width * image_height / gLargeImage.Height

                W_space = (GWidth - image_width) / 2
            Else
                image_width = GWidth
                image_height = GWidth
            End If

            gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(image_width, image_height, Nothing, System.IntPtr.Zero), W_space, H_space, image_width, image_height)
            ' Disposing here releases the source file before the badge resources are loaded into
            ' the same variable.
            gLargeImage.Dispose()


            ' Badges are 16x16 at y = 120-16-1 = 103, in fixed slots at x = 1, 17, 33 and 49 for
            ' GPS, time, IfMy and GPS link, so a missing badge leaves a gap rather than shifting
            ' the others.
            Select Case (IfGPS)
                Case 1
                    gLargeImage = My.Resources.I_Star

                    gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(16, 16, Nothing, System.IntPtr.Zero), 1, GWidth - 16 - 1, 16, 16)

                Case 2
                    gLargeImage = My.Resources.I_StarModify

                    gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(16, 16, Nothing, System.IntPtr.Zero), 1, GWidth - 16 - 1, 16, 16)
            End Select

            Select Case (IfTime)
                Case 1
                    gLargeImage = My.Resources.I_Time

                    gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(16, 16, Nothing, System.IntPtr.Zero), 17, GWidth - 16 - 1, 16, 16)

                Case 2
                    gLargeImage = My.Resources.I_TimeModify

                    gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(16, 16, Nothing, System.IntPtr.Zero), 17, GWidth - 16 - 1, 16, 16)
            End Select
            Select Case (IfMy)
                Case 1
                    gLargeImage = My.Resources.I_NotMyN
                    gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(16, 16, Nothing, System.IntPtr.Zero), 33, GWidth - 16 - 1, 16, 16)

            End Select
            Select Case (IfGPSLink)
                Case 1
                    gLargeImage = My.Resources.I_GPSLink
                    gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(16, 16, Nothing, System.IntPtr.Zero), 49, GWidth - 16 - 1, 16, 16)

            End Select
            ' The silver frame uses GWidth-1 so that its right and bottom edges fall inside the
            ' 120-pixel bitmap.
            gLargIcon.DrawRectangle(penBlack, 0, 0, GWidth - 1, GWidth - 1)

            ' Other code can find the tile by the full file path, which is used as the key.
            IconsBig.Images.Add(strFileName.ToString, bmp)
        Catch ex As Exception
            Dim errStr = ex.StackTrace + vbCrLf
            Dim msgStr = ex.Message
            Dim locStr = "main_004"
            collectErr(errStr, msgStr, locStr)
        Finally
            gLargIcon.Dispose()
            penBlack.Dispose()
            DestroyIcon(shfi.hIcon)
        End Try
    End Sub
    ''' <summary>
    ''' Redraws aBmp at exactly _width x _height with high-quality bicubic settings, stretching it
    ''' without keeping its aspect ratio; the caller owns the returned bitmap.
    ''' </summary>
    Private Function GetVideoThumbnail(ByVal aBmp As Bitmap, ByVal _width As Integer, ByVal _height As Integer) As Bitmap


        Dim oImage As Image = New Bitmap(_width, _height)
        Using g As Graphics = Graphics.FromImage(oImage)

            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g.DrawImage(aBmp, 0, 0, _width, _height)
        End Using
        Return oImage
    End Function
    ''' <summary>
    ''' Makes a 64-pixel tile with a star badge in its lower-left corner. Only names ending in .jpg,
    ''' in any letter case, are decoded; ".jpeg" and every other type get the centred shell icon.
    ''' </summary>
    Public Sub AddImagesStar(ByVal strFileName As String)
        Dim gLargIcon As Graphics
        Dim g As IntPtr
        Dim GWidth As Integer
        Dim oImage As Bitmap
        Dim gLargeImage As Image
        Dim gStarImage As Image
        Dim bmp As Bitmap

        Dim penBlack As Pen

        Dim shfi As SHFILEINFO
        shfi = New SHFILEINFO()
        shfi.szDisplayName = New String(vbNullChar, 260)
        shfi.szTypeName = New String(vbNullChar, 80)

        g = SHGetFileInfo(strFileName, 0, shfi, System.Runtime.InteropServices.Marshal.SizeOf(shfi), SHGFI_ICON Or SHGFI_LARGEICON)

        gLargeImage = Nothing

        gStarImage = My.Resources.I_Star
        GWidth = 64
        bmp = New Bitmap(GWidth, GWidth)

        gLargIcon = Graphics.FromImage(bmp)
        penBlack = New Pen(Color.Silver)
        gLargIcon.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        gLargIcon.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
        gLargIcon.InterpolationMode = Drawing2D.InterpolationMode.Low

        Try
            If LCase(Strings.Right(strFileName, 4)) = ".jpg" Then
                Try
                    gLargeImage = Image.FromFile(strFileName)
                Catch ex As Exception
                    ' On a decode failure, addThumbNail is tried and the original error is logged
                    ' with the file name in place of the message.
                    Try
                        gLargeImage = addThumbNail(strFileName)
                        Dim errStr = ex.StackTrace + vbCrLf
                        Dim traceStr = strFileName
                        Dim locStr = "main_005-1"
                        collectErr(errStr, traceStr, locStr)
                    Catch exa As Exception

                        Dim errStr = exa.StackTrace + vbCrLf
                        Dim traceStr = strFileName
                        Dim locStr = "main_005-2"
                        collectErr(errStr, traceStr, locStr)
                        gLargeImage = Nothing
                    End Try

                End Try
                Dim orgWidthTM = 0
                Dim orgHeightTM = 0
                Dim W_paddingTM = 0
                Dim H_paddingTM = 0


                ' If both decoders failed, the shell icon bitmap is scaled into the tile instead.
                If gLargeImage Is Nothing Then
                    gLargeImage = System.Drawing.Icon.FromHandle(shfi.hIcon).ToBitmap()
                End If
                ' Only images larger than 64 pixels on a side are shrunk; smaller ones keep their
                ' size and are centred. For example, 640x480 becomes 64x48 with H padding 8, and
                ' 48x32 stays as is with padding 8 and 16.
                If (gLargeImage.Width > GWidth) Or (gLargeImage.Height > GWidth) Then
                    If gLargeImage.Width > gLargeImage.Height Then

                        orgWidthTM = GWidth
                        orgHeightTM = gLargeImage.Height * orgWidthTM / gLargeImage.Width
                        H_paddingTM = (GWidth - orgHeightTM) / 2

                    ElseIf gLargeImage.Width < gLargeImage.Height Then
                        orgHeightTM = GWidth
                        orgWidthTM = gLargeImage.Width * orgHeightTM / gLargeImage.Height
                        W_paddingTM = (GWidth - orgWidthTM) / 2

                    Else
                        orgWidthTM = GWidth
                        orgHeightTM = GWidth
                    End If
                Else
                    orgWidthTM = gLargeImage.Width
                    orgHeightTM = gLargeImage.Height
                    W_paddingTM = (GWidth - orgWidthTM) / 2
                    H_paddingTM = (GWidth - orgHeightTM) / 2
                End If

                gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(orgWidthTM, orgHeightTM, Nothing, System.IntPtr.Zero), W_paddingTM, H_paddingTM, orgWidthTM, orgHeightTM)

                ' The star's y of 47 is 64-16-1, which puts it on the bottom row in the same
                ' corner as the GPS badge slot of AddImages.
                gLargIcon.DrawImage(gStarImage.GetThumbnailImage(16, 16, Nothing, System.IntPtr.Zero), 1, 47, 16, 16)
                gLargIcon.DrawRectangle(penBlack, 0, 0, GWidth - 1, GWidth - 1)

                IconsBig.Images.Add(strFileName.ToString, bmp)
                gLargeImage.Dispose()

                ' Leaves before the non-jpg branch; Finally still disposes the graphics and pen
                ' and destroys the icon.
                Exit Sub
            Else
                ' Non-jpg files show the shell icon at 32x32, centred at (64-32)/2 = 16 on both
                ' axes.
                oImage = System.Drawing.Icon.FromHandle(shfi.hIcon).ToBitmap()
                gLargIcon.DrawImage(oImage.GetThumbnailImage(32, 32, Nothing, System.IntPtr.Zero), 16, 16, 32, 32)
                gLargIcon.DrawImage(gStarImage.GetThumbnailImage(16, 16, Nothing, System.IntPtr.Zero), 1, 47, 16, 16)
                gLargIcon.DrawRectangle(penBlack, 0, 0, GWidth - 1, GWidth - 1)

                IconsBig.Images.Add(strFileName.ToString, bmp)
            End If
        Catch ex As Exception

            Dim errStr = ex.StackTrace + vbCrLf
            Dim traceStr = ex.Message
            Dim locStr = "main_005"
            collectErr(errStr, traceStr, locStr)
        Finally
            gLargIcon.Dispose()
            penBlack.Dispose()
            DestroyIcon(shfi.hIcon)
        End Try

    End Sub

    ''' <summary>
    ''' Same tile as AddImagesStar without the star: 64 pixels, decoding only .jpg files, with the
    ''' shell icon centred for other files and errors logged under main_006.
    ''' </summary>
    Public Sub AddImagesBig(ByVal strFileName As String)
        Dim gLargIcon As Graphics
        Dim g As IntPtr
        Dim GWidth As Integer
        Dim oImage As Bitmap
        Dim gLargeImage As Image
        Dim bmp As Bitmap


        Dim penBlack As Pen

        Dim shfi As SHFILEINFO
        shfi = New SHFILEINFO()
        shfi.szDisplayName = New String(vbNullChar, 260)
        shfi.szTypeName = New String(vbNullChar, 80)

        g = SHGetFileInfo(strFileName, 0, shfi, System.Runtime.InteropServices.Marshal.SizeOf(shfi), SHGFI_ICON Or SHGFI_LARGEICON)

        gLargeImage = Nothing

        GWidth = 64
        bmp = New Bitmap(GWidth, GWidth)

        gLargIcon = Graphics.FromImage(bmp)
        penBlack = New Pen(Color.Silver)
        gLargIcon.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        gLargIcon.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
        gLargIcon.InterpolationMode = Drawing2D.InterpolationMode.Low

        Try
            If LCase(Strings.Right(strFileName, 4)) = ".jpg" Then
                Try


                    gLargeImage = Image.FromFile(strFileName)
                Catch ex As Exception
                    Try
                        gLargeImage = addThumbNail(strFileName)
                        Dim errStr = ex.StackTrace + vbCrLf
                        Dim traceStr = strFileName
                        Dim locStr = "main_006-1"
                        collectErr(errStr, traceStr, locStr)
                    Catch exa As Exception

                        Dim errStr = exa.StackTrace + vbCrLf
                        Dim traceStr = strFileName
                        Dim locStr = "main_006-2"
                        collectErr(errStr, traceStr, locStr)
                        gLargeImage = Nothing
                    End Try

                End Try
                Dim orgWidthTM = 0
                Dim orgHeightTM = 0
                Dim W_paddingTM = 0
                Dim H_paddingTM = 0


                If gLargeImage Is Nothing Then
                    gLargeImage = System.Drawing.Icon.FromHandle(shfi.hIcon).ToBitmap()
                End If
                ' The same fit-or-centre rule as AddImagesStar: oversized images are scaled to 64
                ' on the long side, and smaller ones are drawn at native size in the middle.
                If (gLargeImage.Width > GWidth) Or (gLargeImage.Height > GWidth) Then
                    If gLargeImage.Width > gLargeImage.Height Then

                        orgWidthTM = GWidth
                        orgHeightTM = gLargeImage.Height * orgWidthTM / gLargeImage.Width
                        H_paddingTM = (GWidth - orgHeightTM) / 2

                    ElseIf gLargeImage.Width < gLargeImage.Height Then
                        orgHeightTM = GWidth
                        orgWidthTM = gLargeImage.Width * orgHeightTM / gLargeImage.Height
                        W_paddingTM = (GWidth - orgWidthTM) / 2

                    Else
                        orgWidthTM = GWidth
                        orgHeightTM = GWidth
                    End If
                Else
                    orgWidthTM = gLargeImage.Width
                    orgHeightTM = gLargeImage.Height
                    W_paddingTM = (GWidth - orgWidthTM) / 2
                    H_paddingTM = (GWidth - orgHeightTM) / 2
                End If

                gLargIcon.DrawImage(gLargeImage.GetThumbnailImage(orgWidthTM, orgHeightTM, Nothing, System.IntPtr.Zero), W_paddingTM, H_paddingTM, orgWidthTM, orgHeightTM)

                gLargIcon.DrawRectangle(penBlack, 0, 0, GWidth - 1, GWidth - 1)

                IconsBig.Images.Add(strFileName.ToString, bmp)
                gLargeImage.Dispose()

                Exit Sub
            Else
                ' Non-jpg files show the 32-pixel shell icon centred at (16, 16).
                oImage = System.Drawing.Icon.FromHandle(shfi.hIcon).ToBitmap()
                gLargIcon.DrawImage(oImage.GetThumbnailImage(32, 32, Nothing, System.IntPtr.Zero), 16, 16, 32, 32)
                gLargIcon.DrawRectangle(penBlack, 0, 0, GWidth - 1, GWidth - 1)

                IconsBig.Images.Add(strFileName.ToString, bmp)
            End If
        Catch ex As Exception

            Dim errStr = ex.StackTrace + vbCrLf
            Dim traceStr = ex.Message
            Dim locStr = "main_006"
            collectErr(errStr, traceStr, locStr)
        Finally
            gLargIcon.Dispose()
            penBlack.Dispose()
            DestroyIcon(shfi.hIcon)
        End Try

    End Sub
#End Region

#Region "Handy things"

    ''' <summary>
    ''' Hands the edited label text to saveMemo; e.Label is Nothing when the user cancels the edit.
    ''' </summary>
    Private Sub fileList_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles fileList.AfterLabelEdit
        saveMemo(e.Label)
    End Sub

    Private Sub fileList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileList.DoubleClick
        openFile()
    End Sub

    ''' <summary>
    ''' Reads the item array packed by ItemDrag and appends new items with the same text to the list
    ''' that received the drop. The dragged originals are not removed here. The index n walks dItems
    ''' in step with the For Each loop.
    ''' </summary>
    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fileList.DragDrop
        Dim dItems() As ListViewItem = e.Data.GetData("System.Windows.Forms.ListViewItem()")

        Dim n As Integer
        n = 0

        isDrag = False
        For Each Item As ListViewItem In dItems
            sender.Items.Add(dItems(n).Text)
            n = n + 1
        Next

    End Sub

    ''' <summary>
    ''' Accepts only the ListViewItem array format set by ItemDrag, so any other dragged data shows
    ''' the no-drop effect and fires no DragDrop.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fileList.DragEnter
        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Focusing the file list sets ZoomToLayer to True.
    ''' </summary>
    Private Sub ListView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileList.GotFocus
        ZoomToLayer = True
    End Sub

    ''' <summary>
    ''' Copies the current selection into an array sized to SelectedItems.Count and starts a Move
    ''' drag under the format name that DragEnter and DragDrop check for.
    ''' </summary>
    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles fileList.ItemDrag

        Dim myItems(sender.SelectedItems.Count - 1) As ListViewItem
        Dim n As Integer
        Dim item As ListViewItem
        n = 0
        For Each item In sender.SelectedItems
            myItems(n) = item
            n += 1
        Next
        sender.DoDragDrop(New DataObject("System.Windows.Forms.ListViewItem()", myItems), DragDropEffects.Move)

    End Sub


    ''' <summary>
    ''' Item names hold file paths. Names ending in .jpg get a tooltip from ReadJpgInfo, other
    ''' non-numeric names get one from ReadAviInfo, and numeric names keep their existing tooltip.
    ''' </summary>
    Private Sub ListView1_ItemMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles fileList.ItemMouseHover
        fileList.ShowItemToolTips = True
        e.Item.Focused = True
        If LCase(Strings.Right(e.Item.Name, 4)) = ".jpg" Then
            e.Item.ToolTipText = ReadJpgInfo(e.Item.Name)
        ElseIf Not (IsNumeric(e.Item.Name)) Then
            e.Item.ToolTipText = ReadAviInfo(e.Item.Name)
        End If
    End Sub
    ''' <summary>
    ''' Saves the point and the current TrackbarZoom value to the user-level plrs.ini, not a project
    ''' one. Nothing is written when no user is set.
    ''' </summary>
    Private Sub recordMarkLocation(ByVal lng As Object, ByVal lat As Object)
        If UserID = "" Then

            Exit Sub
        End If
        Dim UserIniFile = Application.StartupPath + "\User\" + UserID + "\plrs.ini"
        SetINIKey(UserID, "lng", lng, UserIniFile)
        SetINIKey(UserID, "lat", lat, UserIniFile)
        SetINIKey(UserID, "layer", CStr(TrackbarZoom.Value), UserIniFile)

    End Sub
    ''' <summary>
    ''' Saves focusDirValue unless InitFile is set. The same guard pattern appears in
    ''' recordBrowseGPS with InitGPS and in recordBrowseProj with InitTheme.
    ''' </summary>
    Public Sub recordBrowseFileDir(ByVal value)
        If UserID = "" Then
            Exit Sub
        End If

        Dim UserIniFile = Application.StartupPath + "\User\" + UserID + "\plrs.ini"
        If Not InitFile Then
            SetINIKey(UserID, "focusDirValue", value, UserIniFile)
        End If

    End Sub
    ''' <summary>
    ''' Writes focusGPSValue to the user's plrs.ini only when a user is set and InitGPS is False.
    ''' </summary>
    Public Sub recordBrowseGPS(ByVal value)
        If UserID = "" Then
            Exit Sub
        End If

        Dim UserIniFile = Application.StartupPath + "\User\" + UserID + "\plrs.ini"
        If Not InitGPS Then
            SetINIKey(UserID, "focusGPSValue", value, UserIniFile)
        End If
    End Sub
    ''' <summary>
    ''' Writes focusProjValue under the same rule, with InitTheme as the flag that suppresses the
    ''' write.
    ''' </summary>
    Public Sub recordBrowseProj(ByVal value)
        If UserID = "" Then
            Exit Sub
        End If

        Dim UserIniFile = Application.StartupPath + "\User\" + UserID + "\plrs.ini"
        If Not InitTheme Then
            SetINIKey(UserID, "focusProjValue", value, UserIniFile)
        End If
    End Sub
#End Region

End Class
