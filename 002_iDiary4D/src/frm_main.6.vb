' Builds the map and project panels of the main form: it sizes the map controls and sends resize,
' center and marker scripts to the two map pages. It also fills the GPS history list and rebuilds
' the project tree, with a tooltip, a cover thumbnail, a link count and GPS track children for
' each project. Scripts go to a page only after it reports itself loaded, and `mapinit`,
' `mapInitResize` and `NoConnection` record map state between calls. `showProjectLink` keeps the
' three `projToolTip*` arrays parallel to the root nodes of `TreeViewTopic`, one slot per project
' row, so slot i describes root node i.
Imports System.IO
Imports UsbLibrary
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports OpenNETCF.Desktop.Communication

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "Var Statement"

#End Region
    ''' <summary>
    ''' Does nothing unless `PanelChanged` is set. It then sizes all four map layers to the panel
    ''' and recreates `bmp` at the new map size. The resize and center script is sent only to pages
    ''' that are ready: both, one, or neither.
    ''' </summary>
    Private Sub MapResize()
        If PanelChanged = False Then Exit Sub
        WebMap.Width = PanelMap.Width
        WebMap.Height = PanelMap.Height

        WebGoogleMap.Width = PanelMap.Width
        WebGoogleMap.Height = PanelMap.Height

        PictureBox1.Width = PanelMap.Width
        PictureBox1.Height = PanelMap.Height

        TransparentPictureBox1.Width = PanelMap.Width
        TransparentPictureBox1.Height = PanelMap.Height

        MapWidth = WebMap.Width
        MapHeight = WebMap.Height

        bmp = New Bitmap(MapWidth, MapHeight)

        Try
            Dim downloaderhtml As HtmlDocument = WebMap.Document
            Dim googlehtml As HtmlDocument = WebGoogleMap.Document
            Dim downloaderStatus As Boolean = False
            Dim googleStatus As Boolean = False
            ' A page counts as ready when its document exists and has an element "loadcheck" whose
            ' value attribute is not empty.
            If downloaderhtml Is Nothing = False AndAlso downloaderhtml.All("loadcheck") Is Nothing = False Then
                If downloaderhtml.All("loadcheck").GetAttribute("value") <> "" Then downloaderStatus = True
            End If
            If googlehtml Is Nothing = False AndAlso googlehtml.All("loadcheck") Is Nothing = False Then
                If googlehtml.All("loadcheck").GetAttribute("value") <> "" Then googleStatus = True
            End If
            ' The first argument of `runScript` is built for `WebMap` and the second for
            ' `WebGoogleMap`, so an empty string leaves a page that isn't ready untouched. For a
            ' panel of 800×600 each script begins "mapResize(800,600);centermap(", followed by
            ' `CenterX` and `CenterY`.
            If downloaderStatus = True And googleStatus = True Then
                Try
                    runScript("mapResize(" & CStr(WebMap.Width) & "," & CStr(WebMap.Height) & ");centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", "mapResize(" & CStr(WebMap.Width) & "," & CStr(WebMap.Height) & ");centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", True)
                    mapInitResize = True
                Catch ex As Exception
                    '---Log錯誤訊息
                    Dim st As String = ex.StackTrace & vbCrLf
                    Dim mes As String = ex.Message
                    Dim code As String = "main_007"
                    collectErr(st, mes, code)
                End Try
            ElseIf downloaderStatus = True Then
                Try
                    runScript("mapResize(" & CStr(WebMap.Width) & "," & CStr(WebMap.Height) & ");centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", "", True)
                    mapInitResize = True
                Catch ex As Exception
                    '---Log錯誤訊息
                    Dim st As String = ex.StackTrace & vbCrLf
                    Dim mes As String = ex.Message
                    Dim code As String = "main_008"
                    collectErr(st, mes, code)
                End Try
            ElseIf googleStatus = True Then
                Try
                    ' This is the only ready branch that leaves `mapInitResize` unchanged.
                    runScript("", "mapResize(" & CStr(WebMap.Width) & "," & CStr(WebMap.Height) & ");centermap(" & CStr(CenterX) & "," & CStr(CenterY) & ");", True)
                Catch ex As Exception
                    '---Log錯誤訊息
                    Dim st As String = ex.StackTrace & vbCrLf
                    Dim mes As String = ex.Message
                    Dim code As String = "main_009"
                    collectErr(st, mes, code)
                End Try
            Else

            End If
        Catch ex As Exception
        End Try

        Try
            ' The picture layers are refreshed from the browser even when no page was ready for
            ' the script.
            WebToPicturebox()
        Catch ex As Exception
            '---Log錯誤訊息
            Dim st As String = ex.StackTrace & vbCrLf
            Dim mes As String = ex.Message
            Dim code As String = "main_011"
            collectErr(st, mes, code)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the map marker, but only once `mapinit` is set, and clears `NoConnection` in every
    ''' case. The two pages take different forms: lng "121.5" and lat "25.03" give "setMarkPos(new
    ''' Point(121.5,25.03));" for `WebMap` and "setMarkPos('25.03,121.5');" for `WebGoogleMap`. Note
    ''' that the second reverses the order to lat,lng.
    ''' </summary>
    Private Sub showMarkLocation(ByVal lng As String, ByVal lat As String)
        Dim setPos As String
        Dim CallScript As String
        If lng <> "" And lat <> "" Then
            setPos = "new Point(" & lng & "," & lat & ")"
            setPos = "setMarkPos(" & setPos & ");"
            CallScript = "setMarkPos('" & lat & "," & lng & "');"
            If mapinit = True Then
                runScript(setPos, CallScript, False)
            End If
        Else
            ' If either coordinate is empty, setMarkPos is called with no arguments on both pages.
            If mapinit = True Then
                runScript("setMarkPos();", "setMarkPos();", False)
            End If
        End If
        NoConnection = False
    End Sub

    ''' <summary>
    ''' Adds the history icons under the keys "0" to "3", and key "3" reuses the History1 image. It
    ''' then rebuilds the columns and loads rows through `ListGPSHistory`, which reads the query
    ''' stored in `ListGPSHisQuery`.
    ''' </summary>
    Sub showGPSHistory()
        Dim img As Image
        img = My.Resources.History0
        ImageList1.Images.Add("0", img)
        img = My.Resources.History1
        ImageList1.Images.Add("1", img)
        img = My.Resources.History2
        ImageList1.Images.Add("2", img)
        img = My.Resources.History1
        ImageList1.Images.Add("3", img)
        ListViewGPSData.Clear()
        Dim ii As Integer = 0
        ' The first column is a 20-pixel icon column. The fourth column has width 0, so its data
        ' stays hidden, while the fifth reuses the same header at 200 pixels.
        ListViewGPSData.Columns.Add("", 20, HorizontalAlignment.Left)
        ListViewGPSData.Columns.Add(My.Resources.String0080, 100, HorizontalAlignment.Left)
        ListViewGPSData.Columns.Add(My.Resources.String0081, 100, HorizontalAlignment.Left)
        ListViewGPSData.Columns.Add(My.Resources.String0082, 0, HorizontalAlignment.Right)
        ListViewGPSData.Columns.Add(My.Resources.String0082, 200, HorizontalAlignment.Left)
        ListGPSHisQuery = "select GPSID,StartTime, EndTime,TimeZone,TimeZoneName,Status from GPSHistory order by StartTime"
        ListGPSHistory()
        If focusGPSID <> "" And TabDataCtrl.SelectedIndex = 2 Then
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds `TreeViewTopic` from `UserProject`. Each project gets a root node keyed by PPID, an
    ''' optional link-count child and an optional GPS child with one grandchild per track. It then
    ''' rebuilds the two "existing theme" menus.
    ''' </summary>
    Sub showProjectLink()
        Dim proj, tempDt As New DataTable
        Dim gpsDt As New DataTable
        projToolTip = Nothing
        projToolTipImg = Nothing
        projToolTipImgURL = Nothing
        Dim index As Integer = 0

        TreeViewTopic.Nodes.Clear()

        ImageList2.Images.Clear()
        ImageList2.Images.RemoveByKey("Ffile")
        ImageList2.Images.RemoveByKey("Ftrack")
        ImageList2.Images.RemoveByKey("Fdash")
        ' These three keys give the link, GPS and track child nodes their icons. Each project's
        ' own icon is added later under "F" plus its PPID.
        ImageList2.Images.Add("Ffile", My.Resources.bullet_Orange)
        ImageList2.Images.Add("Ftrack", My.Resources.bullet_Green)
        ImageList2.Images.Add("Fdash", My.Resources.bullet_dash)
        Dim StrOrder As String = ""
        ' Index 0 sorts by name, 1 by time, and 2 by keyword then time. Any other index leaves the
        ' query unsorted.
        Select Case tsProjOrder.SelectedIndex
            Case 0
                StrOrder = "order by PName"
            Case 1
                StrOrder = "order by PTime"
            Case 2
                StrOrder = "order by PKeyword,PTime"
        End Select
        sql1 = "select * from UserProject " & StrOrder
        ' If this query fails, `proj` stays the empty table created above, so the loop below adds
        ' no nodes.
        Try
            proj = UDB_ExecuteSQL(sql1)
        Catch ex As Exception
            '---Log錯誤訊息
            Dim st As String = ex.StackTrace & vbCrLf
            Dim mes As String = ex.Message
            Dim code As String = "main_935"
            collectErr(st, mes, code)
        End Try

        For index = 0 To proj.Rows.Count - 1
            ' The roots were cleared above, so the node just added sits at position `index`. Later
            ' code reaches it by position or by its PPID key.
            TreeViewTopic.Nodes.Add(CStr(proj.Rows(index).Item("PPID")), CStr(proj.Rows(index).Item("PName")))
            Dim projKey As String
            ' The stored codes "##00" to "##11" are shown as localized keyword names. Any other
            ' keyword is shown as stored.
            Select Case proj.Rows(index).Item("PKeyWord")
                Case "##00"
                    projKey = My.Resources.String0436
                Case "##01"
                    projKey = My.Resources.String0437
                Case "##02"
                    projKey = My.Resources.String0438
                Case "##03"
                    projKey = My.Resources.String0439
                Case "##04"
                    projKey = My.Resources.String0440
                Case "##05"
                    projKey = My.Resources.String0441
                Case "##06"
                    projKey = My.Resources.String0442
                Case "##07"
                    projKey = My.Resources.String0443
                Case "##08"
                    projKey = My.Resources.String0444
                Case "##09"
                    projKey = My.Resources.String0445
                Case "##10"
                    projKey = My.Resources.String0446
                Case "##11"
                    projKey = My.Resources.String0447
                Case Else
                    projKey = CStr(proj.Rows(index).Item("PKeyWord"))
            End Select
            Dim projTipText As String = ""
            projTipText = My.Resources.String0160 & proj.Rows(index).Item("PName") & vbCrLf
            ' The date line shows PTime alone when PTimeE is empty, and "PTime~PTimeE" otherwise,
            ' both in yyyy/MM/dd.
            projTipText = projTipText & My.Resources.String0039 _
            & IIf(proj.Rows(index).Item("PTimeE").ToString = "", Format(proj.Rows(index).Item("PTime"), "yyyy/MM/dd") & vbCrLf, Format(proj.Rows(index).Item("PTime"), "yyyy/MM/dd") & "~" & Format(proj.Rows(index).Item("PTimeE"), "yyyy/MM/dd") & vbCrLf)

            ' The keyword and memo lines are left out when they are empty.
            projTipText = projTipText & IIf(projKey = "", "", My.Resources.String0040 & projKey & vbCrLf)
            projTipText = projTipText & IIf(proj.Rows(index).Item("PMemo") = "", "", My.Resources.String0041 & vbCrLf & proj.Rows(index).Item("PMemo") & vbCrLf)
            ' `ReDim Preserve a(a.Length)` grows an array by one, so after the row at `index` each
            ' array has index+1 slots. Its last slot therefore belongs to this project.
            If projToolTip Is Nothing Then
                ReDim projToolTip(0)
            Else
                ReDim Preserve projToolTip(projToolTip.Length)
            End If
            If projToolTipImg Is Nothing Then
                ReDim projToolTipImg(0)
            Else
                ReDim Preserve projToolTipImg(projToolTipImg.Length)
            End If
            If projToolTipImgURL Is Nothing Then
                ReDim projToolTipImgURL(0)
            Else
                ReDim Preserve projToolTipImgURL(projToolTipImgURL.Length)
            End If
            projToolTip(projToolTip.Length - 1) = projTipText

            '===加入計畫項目下的檔案
            Dim ThumbImg As Image = Nothing
            ' A null CoverFID is queried as FID '0'.
            Dim coverSql As String = "select * from ImportFileRec where FID='" & IIf(proj.Rows(index).Item("CoverFID") Is DBNull.Value, 0, proj.Rows(index).Item("CoverFID")) & "'"
            Dim tempDt2 As DataTable = UDB_ExecuteSQL(coverSql)
            If tempDt2.Rows.Count > 0 Then
                Dim shfi As New SHFILEINFO()
                ' Cover files are stored under StartupPath\User\UserID\File\PID\FileName.
                Dim fn As String = Application.StartupPath & "\User\" & UserID & "\File\" & tempDt2.Rows(0)("PID") & "\" & tempDt2.Rows(0)("FileName")
                ' Flag &H100 asks the shell for the file's icon in `shfi.hIcon`. That icon is the
                ' fallback thumbnail, and its handle is freed below.
                Dim hImg As IntPtr = SHGetFileInfo(fn, 0, shfi, Marshal.SizeOf(shfi), &H100)
                Dim ext As String
                Dim fileFormat As Object
                ext = IO.Path.GetExtension(fn)
                fileFormat = getFileType(ext)
                Try
                    Dim fn2, iconPage, tempfn As String
                    iconPage = fn.Substring(fn.LastIndexOf("\"c) + 1)
                    ' Only a lower-case ".pdf" extension takes the Ghostscript path. Any other
                    ' file is loaded as an image, and a failure there falls through to
                    ' `addThumbNail`.
                    If ext <> ".pdf" Then
                        ThumbImg = Image.FromFile(fn.Replace("\"c, Path.DirectorySeparatorChar))
                    Else
                        ' The PDF is renamed to temppdf.pdf in the same folder, rendered to
                        ' StartupPath\temp.jpg, and renamed back. If temppdf.pdf already exists,
                        ' `tempfn` is set equal to `iconPage`, which renders the original file
                        ' directly and skips both renames.
                        tempfn = "temppdf.pdf"
                        fn2 = Strings.Left(fn, fn.LastIndexOf("\"c)) & "\" & tempfn
                        If File.Exists(fn2) Then
                            tempfn = iconPage
                            fn2 = fn
                        End If
                        Try
                            If tempfn <> iconPage Then
                                Try
                                    My.Computer.FileSystem.RenameFile(fn, tempfn)
                                Catch ex As Exception
                                    Dim st As String = ex.StackTrace & vbCrLf
                                    Dim mes As String = ex.Message
                                    Dim code As String = "main_936"
                                    collectErr(st, mes, code)
                                End Try
                            End If
                            Dim tempimg As String = Application.StartupPath & "\temp.jpg"
                            GhostscriptSharp.GhostscriptWrapper.GeneratePageThumb(fn2, tempimg, 1, 10, 10)
                            ' The JPEG is read through a stream and copied into a new Bitmap. Once
                            ' the Using blocks close, temp.jpg is no longer held open, so the next
                            ' project can overwrite it.
                            Using fs As New FileStream(tempimg, FileMode.Open, FileAccess.Read)
                                Using srcImg As Image = Image.FromStream(fs)
                                    ThumbImg = New Bitmap(srcImg)
                                End Using
                            End Using
                        Catch ex As Exception
                            ThumbImg = Nothing
                            Dim st As String = ex.StackTrace & vbCrLf
                            Dim mes As String = ex.Message
                            Dim code As String = "main_937"
                            collectErr(st, mes, code)
                        End Try
                        ' The file is renamed back only when it was renamed earlier and the
                        ' temporary name still exists.
                        If File.Exists(fn2) And tempfn <> iconPage Then
                            My.Computer.FileSystem.RenameFile(fn2, iconPage)
                        End If
                    End If
                Catch ex As Exception
                    Try
                        ThumbImg = addThumbNail(fn)
                    Catch ex1 As Exception
                        '---Log錯誤訊息
                        Dim st As String = ex1.StackTrace & vbCrLf
                        Dim mes As String = fn
                        Dim code As String = "main_006a-2-" & index.ToString
                        collectErr(st, mes, code)
                        ThumbImg = Nothing
                    End Try
                End Try
                ' The fallbacks are tried in order: the rendered or loaded thumbnail, then
                ' `addThumbNail`, then the shell icon scaled to 32×32, and last the red bullet.
                If ThumbImg Is Nothing AndAlso shfi.hIcon <> IntPtr.Zero Then
                    Using ico As Icon = System.Drawing.Icon.FromHandle(shfi.hIcon)
                        Using bm As Bitmap = ico.ToBitmap
                            ThumbImg = bm.GetThumbnailImage(32, 32, Nothing, Nothing)
                        End Using
                    End Using
                End If
                If ThumbImg Is Nothing Then ThumbImg = My.Resources.bullet_Red
                DestroyIcon(shfi.hIcon)
                ' The image and URL slots are filled only when a cover record exists. For other
                ' projects they stay Nothing.
                projToolTipImgURL(projToolTipImgURL.Length - 1) = fn
                projToolTipImg(projToolTipImg.Length - 1) = ThumbImg
            Else
                ThumbImg = My.Resources.bullet_Red
            End If

            ' Removing the key first leaves one image per key even if a PPID repeats. The list gets
            ' a copy, as ThumbImg is disposed below.
            ImageList2.Images.RemoveByKey("F" & proj.Rows(index).Item("PPID"))
            ImageList2.Images.Add("F" & proj.Rows(index).Item("PPID"), New Bitmap(ThumbImg))

            TreeViewTopic.Nodes(index).ImageKey = "F" & proj.Rows(index).Item("PPID")
            TreeViewTopic.Nodes(index).SelectedImageKey = "F" & proj.Rows(index).Item("PPID")

            ' The thumbnail is no longer needed because the image list already holds its copy.
            ThumbImg.Dispose()
            Dim CurrentChildIndex As Integer = 0
            ' `CurrentChildIndex` is the position of the next child node. It starts at 0, so the
            ' GPS node below lands at 0 or 1 depending on whether a link node was added.
            sql2 = "select count(*) as cnt from LinkTable where PPID=" & proj.Rows(index).Item("PPID") & ""
            tempDt = UDB_ExecuteSQL(sql2)
            If tempDt.Rows(0)("cnt") > 0 Then
                TreeViewTopic.Nodes(proj.Rows(index).Item("PPID").ToString()).Nodes.Add(CStr(proj.Rows(index).Item("PPID")), My.Resources.String0161 & " (" & tempDt.Rows(0)("cnt") & ")")
                TreeViewTopic.Nodes(index).Nodes(CurrentChildIndex).ImageKey = "Ffile"
                TreeViewTopic.Nodes(index).Nodes(CurrentChildIndex).SelectedImageKey = "Ffile"
                CurrentChildIndex = CurrentChildIndex + 1
            End If

            '---加入時間紀錄
            sql3 = "select * from GPSLinkTable,GPSHistory where PPID=" & proj.Rows(index).Item("PPID") & " and GPSLinkTable.GPSID=GPSHistory.GPSID order by StartTime"
            gpsDt = UDB_ExecuteSQL(sql3)

            If gpsDt.Rows.Count <> 0 Then
                ' The GPS child is keyed by its own label text, and the track loop uses that key
                ' to find it again.
                TreeViewTopic.Nodes(proj.Rows(index).Item("PPID").ToString()).Nodes.Add(My.Resources.String0162, My.Resources.String0162 & " (" & CStr(gpsDt.Rows.Count) & ")")
                TreeViewTopic.Nodes(index).Nodes(CurrentChildIndex).ImageKey = "Ftrack"
                TreeViewTopic.Nodes(index).Nodes(CurrentChildIndex).SelectedImageKey = "Ftrack"
                For j As Integer = 0 To gpsDt.Rows.Count - 1
                    Dim startDate, endDate As Date
                    ' With `intTimeZoneType` 0, every track is shifted by the local offset
                    ' `dblLocalTimeZone`. Otherwise each track uses its own TimeZone column. For
                    ' example, a stored start of 02:00 with TimeZone 8 is shown as 10:00.
                    If intTimeZoneType = 0 Then
                        startDate = CDate(gpsDt.Rows(j).Item("StartTime")).AddHours(dblLocalTimeZone)
                        endDate = CDate(gpsDt.Rows(j).Item("EndTime")).AddHours(dblLocalTimeZone)
                    Else
                        startDate = CDate(gpsDt.Rows(j).Item("StartTime")).AddHours(CDbl(gpsDt.Rows(j).Item("TimeZone")))
                        endDate = CDate(gpsDt.Rows(j).Item("EndTime")).AddHours(CDbl(gpsDt.Rows(j).Item("TimeZone")))
                    End If
                    ' Image index 2 is given when the node is added, but the "Fdash" key set next
                    ' takes its place.
                    TreeViewTopic.Nodes(proj.Rows(index).Item("PPID").ToString()).Nodes(My.Resources.String0162).Nodes.Add(gpsDt.Rows(j).Item("GPSID").ToString(), Format(startDate, "yy/MM/dd HH:mm:ss") & " ~ " & Format(endDate, "yy/MM/dd HH:mm:ss"), 2)
                    TreeViewTopic.Nodes(index).Nodes(CurrentChildIndex).Nodes(j).ImageKey = "Fdash"
                    TreeViewTopic.Nodes(index).Nodes(CurrentChildIndex).Nodes(j).SelectedImageKey = "Fdash"
                Next
            End If
        Next


        ' The projects are read again in the same order to rebuild both menus. When there are no
        ' rows, the menu under "existing theme" is disabled.
        sql1 = "select * from UserProject " & StrOrder
        proj = UDB_ExecuteSQL(sql1)
        ExistThemeToolStripMenuItem.DropDownItems.Clear()
        TrackAddExistThemeToolStripMenuItem.DropDownItems.Clear()
        If proj.Rows.Count > 0 Then
            ExistThemeToolStripMenuItem.Enabled = True
        Else
            ExistThemeToolStripMenuItem.Enabled = False
        End If
        For index = 0 To proj.Rows.Count - 1
            Dim _nItem As New ToolStripMenuItem(proj.Rows(index)("PName").ToString)
            ExistThemeToolStripMenuItem.DropDownItems.Add(_nItem)
            ' Each item carries only the project name as text. In the GPS list menu,
            ' `ToolStripMenuItemNew_Click` handles the click.
            AddHandler _nItem.Click, AddressOf ExistThemeToolStripMenuItem_Click
            ' The GPS list's menu lists the same themes, and its items link the selected tracks.
            Dim _tItem As New ToolStripMenuItem(proj.Rows(index)("PName").ToString)
            TrackAddExistThemeToolStripMenuItem.DropDownItems.Add(_tItem)
            AddHandler _tItem.Click, AddressOf ToolStripMenuItemNew_Click
        Next

        ' The saved project focus is restored only while the first data tab is selected.
        If focusProj <> "" Then
            If TabDataCtrl.SelectedIndex = 0 Then
                FocusProject()
            End If
        End If

    End Sub

End Class
