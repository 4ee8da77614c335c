' Fills the search-result tree and sets the map zoom for the main form. ListResult appends nodes
' to TreeViewSearch from the DTTopic, DTDir and DTGPSData tables. If chkRangeLimit is checked, it
' also asks getProperLayer for a layer that fits searchRange around CenterX/CenterY.
' setGPSZoomLayer reduces the points selected by GPSQueryStr to a bounding box, sets
' CenterX/CenterY, chooses MapComp and a layer that shows the whole box, then loads the time
' labels, range bars and date pickers. Both entry points end with ResetMap, after TrackbarZoom,
' MapLayer and the center have been written.
Imports System.Net.Mail
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Imaging
Imports System.Environment
Imports Zzzz
Imports System.Data.Common
Imports System.Web
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Net.NetworkInformation
Imports ICSharpCode.SharpZipLib.Zip
Imports iDiary4D.RegularExpressionForWebBrowser
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exits at once while Overload is True. Existing nodes are never cleared, so callers must
    ''' empty TreeViewSearch first or duplicate top-level keys ("topic", "dir", "gps") will be
    ''' added.
    ''' </summary>
    Private Sub ListResult()
        If Overload = True Then Exit Sub
        Dim dt1 As DataTable
        Dim dt2 As DataTable
        Dim i As Integer
        Dim tempTopicParent As String
        Dim searchTimeStart As String
        Dim searchTimeEnd As String
        Dim searchTimeStartR As Date
        Dim searchTimeEndR As Date
        Dim startPos As Integer
        Dim matchPos As Integer
        tempTopicParent = ";"
        startPos = 0
        searchTimeStart = ""
        searchTimeEnd = ""
        Dim FoundItemsInTopic As Boolean = False
        If (DTTopic Is Nothing) = False Then
            If DTTopic.Rows.Count > 0 Then
                TreeViewSearch.Nodes.Add("topic", My.Resources.String0311)
                For i = 0 To DTTopic.Rows.Count - 1
                    ' The child key uses the row index i, so every later lookup for this topic
                    ' must rebuild "topicname" & i with the same index.
                    TreeViewSearch.Nodes("topic").Nodes.Add("topicname" & i, DTTopic.Rows(i)("PName"))
                    ' Each PID group returned by this query is added under the topic.
                    sql1 = "select count(*) as cnt, B.PID as PID from LinkTable A left outer join ImportFileRec B on A.FID = B.FID where PPID=" & DTTopic.Rows(i)("PPID") & " group by B.PID"
                    dt1 = UDB_ExecuteSQL(sql1)
                    If dt1.Rows.Count > 0 Then
                        For Each dr1 As DataRow In dt1.Rows
                            ' A "topdir" child is created only on the first PID group with a
                            ' positive count, so a topic with no linked files never gets an empty
                            ' directory node.
                            If dr1("cnt") > 0 Then
                                If Not TreeViewSearch.Nodes("topic").Nodes("topicname" & i).Nodes.ContainsKey("topdir") Then
                                    TreeViewSearch.Nodes("topic").Nodes("topicname" & i).Nodes.Add("topdir", My.Resources.String0312)
                                End If
                                TreeViewSearch.Nodes("topic").Nodes("topicname" & i).Nodes("topdir").Nodes.Add(dr1("PID"), dr1("PID") & "(" & dr1("cnt") & ")")
                                FoundItemsInTopic = True
                            End If
                        Next
                    End If
                    ' Fetches this topic's GPS segments in StartTime order, so its "topgps"
                    ' children appear chronologically.
                    sql1 = "select StartTime, EndTime, TimeZone from GPSLinkTable A left outer join GPSHistory B on A.GPSID = B.GPSID where A.PPID=" & DTTopic.Rows(i)("PPID") & " order by StartTime"
                    dt2 = UDB_ExecuteSQL(sql1)
                    If dt2.Rows.Count > 0 Then
                        ' The flag is set before the loop skips rows with a null StartTime, so a
                        ' topic whose GPS rows are all null still gets an empty "topgps" node.
                        FoundItemsInTopic = True
                        TreeViewSearch.Nodes("topic").Nodes("topicname" & i).Nodes.Add("topgps", My.Resources.String0171)
                        For matchPos = 0 To dt2.Rows.Count - 1
                            If dt2.Rows(matchPos)("starttime") Is System.DBNull.Value Then Continue For '表示是定點資料
                            searchTimeStart = Format(dt2.Rows(matchPos)("starttime"), "yyyy/MM/dd HH:mm:ss")
                            searchTimeEnd = Format(dt2.Rows(matchPos)("endtime"), "yyyy/MM/dd HH:mm:ss")
                            searchTimeStartR = dt2.Rows(matchPos)("starttime")
                            ' With intTimeZoneType 0, every row is shifted by dblLocalTimeZone;
                            ' otherwise each row uses its own TimeZone column. For example, a
                            ' stored 23:30:00 with TimeZone 8 is shown as 07:30:00 the next day.
                            If intTimeZoneType = 0 Then
                                searchTimeStartR = searchTimeStartR.AddHours(dblLocalTimeZone)
                            Else
                                searchTimeStartR = searchTimeStartR.AddHours(dt2.Rows(matchPos)("TimeZone"))
                            End If
                            searchTimeEndR = dt2.Rows(matchPos)("endtime")
                            If intTimeZoneType = 0 Then
                                searchTimeEndR = searchTimeEndR.AddHours(dblLocalTimeZone)
                            Else
                                searchTimeEndR = searchTimeEndR.AddHours(dt2.Rows(matchPos)("TimeZone"))
                            End If
                            ' The node key keeps the unshifted times as "start*end" in
                            ' four-digit-year form, while the text shows the shifted times joined
                            ' by "~", so code reading the key gets stored time, not displayed
                            ' time.
                            TreeViewSearch.Nodes("topic").Nodes("topicname" & i).Nodes("topgps").Nodes.Add(searchTimeStart & "*" & searchTimeEnd, Format(searchTimeStartR, "yy/MM/dd HH:mm:ss") & "~" & Format(searchTimeEndR, "yy/MM/dd HH:mm:ss"))
                        Next
                    End If
                Next
            End If
        End If
        fileList.ShowItemToolTips = True
        ' DTDir rows need PID and cnt columns. The inner Rows.Count test always holds here, so the
        ' "dir" node is added exactly once.
        If (DTDir Is Nothing) = False Then
            If DTDir.Rows.Count > 0 Then

                If DTDir.Rows.Count > 0 Then
                    fileList.ShowItemToolTips = True
                    FoundItemsInTopic = True
                    TreeViewSearch.Nodes.Add("dir", My.Resources.String0312)
                End If
                For i = 0 To DTDir.Rows.Count - 1
                    TreeViewSearch.Nodes("dir").Nodes.Add(DTDir.Rows(i)("PID"), DTDir.Rows(i)("PID") & "(" & DTDir.Rows(i)("cnt") & ")")
                Next
            End If
        End If
        If (DTGPSData Is Nothing) = False Then
            If DTGPSData.Rows.Count > 0 Then
                FoundItemsInTopic = True
                TreeViewSearch.Nodes.Add("gps", My.Resources.String0171)
                For i = 0 To DTGPSData.Rows.Count - 1
                    ' Unlike the per-topic branch, there is no DBNull check here, so a null
                    ' starttime or endtime in DTGPSData makes CDate throw.
                    searchTimeStart = Format(CDate(DTGPSData.Rows(i)("starttime")), "yyyy/MM/dd HH:mm:ss")
                    searchTimeEnd = Format(CDate(DTGPSData.Rows(i)("endtime")), "yyyy/MM/dd HH:mm:ss")
                    searchTimeStartR = DTGPSData.Rows(i)("starttime")
                    If intTimeZoneType = 0 Then
                        searchTimeStartR = searchTimeStartR.AddHours(dblLocalTimeZone)
                    Else
                        searchTimeStartR = searchTimeStartR.AddHours(DTGPSData.Rows(i)("TimeZone"))
                    End If
                    searchTimeEndR = DTGPSData.Rows(i)("endtime")
                    If intTimeZoneType = 0 Then
                        searchTimeEndR = searchTimeEndR.AddHours(dblLocalTimeZone)
                    Else
                        searchTimeEndR = searchTimeEndR.AddHours(DTGPSData.Rows(i)("TimeZone"))
                    End If
                    TreeViewSearch.Nodes("gps").Nodes.Add(searchTimeStart & "*" & searchTimeEnd, Format(searchTimeStartR, "yy/MM/dd HH:mm:ss") & "~" & Format(searchTimeEndR, "yy/MM/dd HH:mm:ss"))
                Next
            End If
        End If
        ' When no branch found anything, checkboxes are turned off and a single node with an empty
        ' key shows the "not found" text.
        If Not FoundItemsInTopic Then '沒有搜尋到
            TreeViewSearch.CheckBoxes = False
            TreeViewSearch.Nodes.Add("", My.Resources.String0313)
        End If
        If chkRangeLimit.Checked Then
            Dim iSuitableLayer As Integer
            ' If no layer passes getProperLayer's test, the function falls through and returns 0,
            ' which is then written to both TrackbarZoom and MapLayer.
            iSuitableLayer = getProperLayer(searchRange)
            TrackbarZoom.Value = iSuitableLayer
            MapLayer = iSuitableLayer
            chkTrackBarZoomValue()

            Try
                ' The two scripts differ only in the offset added to MapLayer (mapLayerDiffMap
                ' versus mapLayerDiff). Script errors are logged under "main_093" and do not stop
                ' the reset below.
                runScript("ZoomTo(" & MapLayer + mapLayerDiffMap & ");", "ZoomTo(" & MapLayer + mapLayerDiff & ");", True)
                '最後執行此行，即可連續擺圖
            Catch ex As Exception
                collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_093")
            End Try

        End If

        ' ResetMap runs whether or not a zoom was applied. The cursors are then restored and
        ' NoConnection is cleared.
        ResetMap()
        btnStartSearch.Cursor = Cursors.Default
        Me.Cursor = Cursors.Default
        NoConnection = False
    End Sub

    ''' <summary>
    ''' Scans layers from mapLayerMax-1 down to 1 and returns the first one that passes; 0 means
    ''' none did. The tempWidth formula is divided by MapWidth to get a per-pixel ratio. If
    ''' GetDistance returns 10 across a MapWidth of 1000, the ratio is 0.01. Then r=5000 gives
    ''' 5000/0.01/1000*2 = 1000, so that layer passes only if the map is wider (or taller) than
    ''' 1000. Assigning to the Integer tempWidth rounds the result.
    ''' </summary>
    Private Function getProperLayer(r As Integer) As Integer
        '所謂的適當比例尺是以所設定的範圍是否可以顯示於地圖內做演算
        'ex:設定的範圍是5000公尺，則因為是直式的所以除以1000後在除以2=2500，即只要寬或高 >=2500公尺則會被納入適當比例尺
        Dim MaxX, MaxY, MinX, MinY As Double
        Dim tempWidth As Integer
        Dim i As Integer

        ' In the "comp" branch, pWidth(i) is used and either dimension exceeding tempWidth is
        ' enough. The other branch uses pGWidth shifted by mapLayerDiff and requires both
        ' dimensions to exceed it.
        If MapComp = "comp" Then '十年的地圖
            '找中心
            For i = mapLayerMax - 1 To 1 Step -1
                MaxY = CenterY + (MapHeight / 2) * pWidth(i) / 1024 '緯度越大越往北
                MinY = CenterY - (MapHeight / 2) * pWidth(i) / 1024
                MinX = CenterX - (MapWidth / 2) * pWidth(i) / 1024 '經度越大越往東
                MaxX = CenterX + (MapWidth / 2) * pWidth(i) / 1024
                tempWidth = (r / (GetDistance(CenterY, MaxX, CenterY, MinX) / MapWidth)) / 1000 * 2
                If MapWidth > tempWidth Or MapHeight > tempWidth Then
                    Return i '回傳最後一個小於設定範圍的值最前面乘以2表示往前滾一個比例尺(不能換算的小於設定的距離)
                End If
            Next
        Else
            '計算小於此寬度的那一級地圖會被輸出
            '上下要一樣寬
            For i = mapLayerMax - 1 To 1 Step -1 '十年前地圖比例尺為1~14
                MinX = CenterX - (MapWidth / 2) * pGWidth(i + mapLayerDiff) / 1024 '經度越大越往東
                MaxX = CenterX + (MapWidth / 2) * pGWidth(i + mapLayerDiff) / 1024 '經度越大越往東
                tempWidth = (r / (GetDistance(CenterY, MaxX, CenterY, MinX) / MapWidth)) / 1000 * 2
                If MapWidth > tempWidth And MapHeight > tempWidth Then
                    Return i '回傳最後一個小於設定範圍的值最前面乘以2表示往前滾一個比例尺(不能換算的小於設定的距離)
                End If
            Next
        End If
    End Function

    Private Sub setGPSZoomLayer()
        Dim i As Integer
        Dim MaxX, MaxY, MinX, MinY As Double
        Dim DT As DataTable
        Dim sql As String
        Try
            '檢查所使用的地圖是坐落何種比例尺的資料
            sql = GPSQueryStr.Replace("*", "min(x) as minx, min(y) as miny, max(x) as maxx, max(y) as maxy")
            sql = "Select min(minx) as minx, min(miny) as miny, max(maxx) as maxx, max(maxy) as maxy from (" & sql & ")"
            DT = UDB_ExecuteSQL(sql)
            MinX = DT.Rows(0)("minx")
            MinY = DT.Rows(0)("miny")
            MaxX = DT.Rows(0)("maxx")
            MaxY = DT.Rows(0)("maxy")
            '建立起中心點
            CenterX = (MaxX + MinX) / 2
            CenterY = (MaxY + MinY) / 2
            ' Data on both sides of the 180° line is re-boxed eastward. MinX becomes the smallest
            ' positive x, and MaxX becomes the largest negative x plus 360. For points at 179.5
            ' and -179.5, MinX is 179.5, MaxX is 180.5 and CenterX is 180.0. A center of 180.2
            ' would wrap to -179.8.
            If MaxX > 179 And MinX < -179 Then
                '代表會包含0經度線
                sql = GPSQueryStr.Replace("*", "min(x) as minx") & "and (x > 0)"
                DT = UDB_ExecuteSQL(sql)
                MinX = DT.Rows(0)("minx")
                sql = GPSQueryStr.Replace("*", "max(x) as maxx") & "and (x < 0)"
                DT = UDB_ExecuteSQL(sql)
                MaxX = DT.Rows(0)("maxx") + 360
                CenterX = (MaxX + MinX) / 2
                If CenterX > 180 Then CenterX = CenterX - 360
                'out of range是因為設定到180經度了
            End If
            ' The computed center is saved before the layer search changes any map state.
            OldCenterX = CenterX
            OldCenterY = CenterY
            '尋找第比例尺可以顯示所有資料
            If MapType = 0 And checkLocationInTaiwan(CenterX, CenterY, TrackbarZoom.Value, WebMap.Height, WebMap.Width, MapComp) = True Then
                MapComp = "map" '內定
                RITIMap = True '"台灣"
            Else
                MapComp = "googlemap" '中研院
                RITIMap = False '世界地圖
            End If
            '找適當比例尺
            If MapComp = "map" Then '內定地圖
                ' The first layer, counting down from mapLayerMax-1, whose degree span over the
                ' picture box (less 5 pixels) exceeds the data box is taken. If none fits,
                ' TrackbarZoom and MapLayer keep their previous values.
                For i = mapLayerMax - 1 To 1 Step -1
                    If pWidth(i) * (TransparentPictureBox1.Width - 5) / 1024 > (MaxX - MinX) And pWidth(i) * (TransparentPictureBox1.Height - 5) / 1024 > (MaxY - MinY) Then
                        TrackbarZoom.Value = i
                        MapLayer = i '目前的MapLayer為
                        Exit For
                    End If
                Next
            Else
                For i = mapLayerMax - 1 To 1 Step -1
                    ' The vertical span here comes from PixelToDegree north and south of CenterY
                    ' rather than from a linear width, which allows for latitude-dependent
                    ' scaling.
                    If pGWidth(i + mapLayerDiff) * (TransparentPictureBox1.Width - 5) / 1024 > (MaxX - MinX) And PixelToDegree(i, CenterY, (TransparentPictureBox1.Height - 5) / 2, "N") - PixelToDegree(i, CenterY, (TransparentPictureBox1.Height) / 2, "S") > (MaxY - MinY) Then
                        TrackbarZoom.Value = i
                        MapLayer = i '目前的MapLayer為
                        Exit For
                    End If
                Next
            End If

            chkTrackBarZoomValue()
            lblStartTime.Text = Format(CDate(GPSStartTime), "yyyy/MM/dd HH:mm:ss")
            lblEndTime.Text = Format(CDate(GPSEndTime), "yyyy/MM/dd HH:mm:ss")
            ' Both range bars are reset to cover their full range, matching the labels that show
            ' the whole GPS period.
            RangeBar1.RangeMaximum = RangeBar1.TotalMaximum

            lblStartTime2.Text = Format(CDate(GPSStartTime), "yyyy/MM/dd HH:mm:ss")
            lblEndTime2.Text = Format(CDate(GPSEndTime), "yyyy/MM/dd HH:mm:ss")
            RangeBar2.RangeMaximum = RangeBar2.TotalMaximum
            ' GPS times are converted with an offset of 0 here, independent of intTimeZoneType.
            SGPSTimeThisSection = ToGMTTime(CDate(GPSStartTime), 0)
            EGPSTimeThisSection = ToGMTTime(CDate(GPSEndTime), 0)
            Me.Refresh()
        Catch ex As Exception
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_094")
        End Try

        ' The pickers are loaded from the label text, so the values are truncated to whole
        ' seconds. Failures here are logged as "main_095" separately from the earlier block.
        Try
            RangeBar1Start = CDate(lblStartTime.Text)
            RangeBar1End = CDate(lblEndTime.Text)
            DTPAP1.Value = CDate(GPSStartRecTime)
            DTPAP2.Value = CDate(GPSStartRecTime)
            ' DateTimePicker throws if MinDate would exceed the current MaxDate, or the reverse.
            ' If the new range lies wholly outside the old one, the first order fails and the
            ' reversed order in the Catch succeeds.
            Try
                DTPS1.MinDate = CDate(lblStartTime.Text)
                DTPS1.MaxDate = CDate(lblEndTime.Text)
            Catch ex As Exception
                DTPS1.MaxDate = CDate(lblEndTime.Text)
                DTPS1.MinDate = CDate(lblStartTime.Text)
            End Try
            DTPS1.Value = CDate(lblStartTime.Text)

            Try
                DTPS2.MinDate = CDate(lblStartTime.Text)
                DTPS2.MaxDate = CDate(lblEndTime.Text)
            Catch ex As Exception
                DTPS2.MaxDate = CDate(lblEndTime.Text)
                DTPS2.MinDate = CDate(lblStartTime.Text)
            End Try
            DTPS2.Value = CDate(lblStartTime.Text)

            Try
                DTPE1.MinDate = CDate(lblStartTime.Text)
                DTPE1.MaxDate = CDate(lblEndTime.Text)
            Catch ex As Exception
                DTPE1.MaxDate = CDate(lblEndTime.Text)
                DTPE1.MinDate = CDate(lblStartTime.Text)
            End Try
            DTPE1.Value = CDate(lblEndTime.Text)

            Try
                DTPE2.MinDate = CDate(lblStartTime.Text)
                DTPE2.MaxDate = CDate(lblEndTime.Text)
            Catch ex As Exception
                DTPE2.MaxDate = CDate(lblEndTime.Text)
                DTPE2.MinDate = CDate(lblStartTime.Text)
            End Try
            DTPE2.Value = CDate(lblEndTime.Text)

        Catch ex As Exception
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "main_095")
        End Try
        ' dtTimeLimit is pointed at dtTrack before ResetMap redraws with the new center and layer.
        dtTimeLimit = dtTrack
        ResetMap()
    End Sub

End Class
