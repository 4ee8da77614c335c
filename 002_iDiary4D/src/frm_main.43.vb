' Turns the node picked in the search tree into a SQL query against the local SQLite data and
' shows the result, either as file points from ImportFileRec or as a GPS track. A selection fires
' the tree's AfterSelect handler, which runs the click routine. That routine uses the parent
' node's name to choose file or track mode, adds radius, time and keyword filters from the search
' panel, and runs the query through UDB_ExecuteSQL. Queries and result tables are left in
' form-level fields (sql2, DrawPointSQL, GPSQueryStr, DTFile, dtTrack and the GPS time fields)
' before the list and map routines are called. A second routine builds the same queries against a
' single GPSData table, and a button toggles the search panel.
Imports System.Windows.Forms
Imports System
Imports System.Data
Imports System.Data.SQLite
Imports System.Runtime.CompilerServices
Imports System.Web
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Xml.XPath
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds and runs the search for the selected node using one GPSData table for every track.
    ''' Unlike TreeviewSearchClick, it applies the radius without checking chkRangeLimit, and
    ''' applies the radius, time and keyword filters to topdir as well as dir nodes.
    ''' </summary>
    Private Sub TreeviewSearchSelect()
        Dim dirID As String = ""
        Dim dirRange As String = ""
        Dim type As String

        Dim idiaryUniqueCode As String = Me.TreeViewSearch.SelectedNode.Name
        Dim sqlTopic As String = ""
        ' Reset before any of the early exits below, so it is empty on every path.
        fileSelectStr = ""
        ' Root nodes and nodes directly under the topic or topicname groups carry no query, so
        ' nothing else changes for them.
        If Me.TreeViewSearch.SelectedNode.Parent Is Nothing Then
            Exit Sub
        ElseIf Me.TreeViewSearch.SelectedNode.Parent.Name = "topic" Then
            Exit Sub
        ElseIf Me.TreeViewSearch.SelectedNode.Parent.Name = "topicname" Then
            Exit Sub
        Else
            type = Me.TreeViewSearch.SelectedNode.Parent.Name
            If type = "topdir" Or type = "dir" Then
                If type = "topdir" Then
                    sql2 = "select A.* from ImportFileRec as A left outer join linktable as B on A.fid = B.fid"
                Else
                    sql2 = "select * from ImportFileRec"
                End If

                ' The shared-files directory adds no PID condition. sqlTopic then stays empty, the
                ' query is skipped and WebToPicturebox runs instead.
                If idiaryUniqueCode <> filesharedir Then
                    ' Each condition is built with a leading " or " that Mid(sqlTopic, 4) strips
                    ' later; doubling quotes keeps the node name inside the SQL literal.
                    sqlTopic = sqlTopic & " or PID='" & idiaryUniqueCode.Replace("'", "''") & "' "
                End If
            Else
                ' Any other parent is treated as a track node whose name holds two dates separated
                ' by "*". A name without "*" or with a non-date part throws here.
                Dim datetimeStr() As String = Split(idiaryUniqueCode, "*")
                Dim starttime As Date = CDate(datetimeStr(0))
                Dim endTime As Date = CDate(datetimeStr(1))


                Dim fromDate As Date = starttime
                Dim toDate As Date = endTime
                ' The "s" format writes sortable text such as 2019-12-31T08:00:00, so both bounds
                ' share one fixed layout.
                sqlTopic = sqlTopic & " or (GPSTime between '" & fromDate.ToString("s") & "' and '" & toDate.ToString("s") & "')"


                Dim dayLimitStr As String = ""
                If type = "topgps" Then
                    ' A topgps node sits under a project node. Its text is the project name, used
                    ' to keep only points with no file or points whose file is linked to that
                    ' project.
                    focusProjID = Me.TreeViewSearch.SelectedNode.Parent.Parent.Text

                    dayLimitStr = " and (gpsdata.filename is null or gpsdata.filename in (select a.filename from importFileRec as a, linkTable as b where b.ppid in (select PPID from UserProject where PName = '" & focusProjID.Replace("'", "''") & "') and a.fid = b.fid ))"
                    sqlTopic = sqlTopic & dayLimitStr

                    sql2 = "select * from GPSData"
                Else
                    sql2 = "select * from GPSData"
                End If
            End If

            ' Blank or non-numeric input gives 0; otherwise the value times 1000 is stored as
            ' text. Dividing back by 1000 and by 111.3195 km per degree gives degrees, e.g. 5
            ' becomes 5000 and then about 0.0449.
            dirRange = IIf(Me.txtRange.Text = "" Or Not IsNumeric(Me.txtRange.Text), 0, Me.txtRange.Text) * 1000
            Dim sqlDir As String = ""
            Dim degreeR As Double = dirRange / 1000 / 111.3195
            ' A parent with an empty name clears every query and result table instead of
            ' searching.
            If type = "" Then
                DrawPointSQL = ""
                GPSQueryStr = ""
                dtTrack = Nothing
                DTFile = Nothing
            Else
                If type = "topdir" Or type = "dir" Then
                    If dirRange > 0 Then

                        ' Compares squared planar distance in degrees against degreeR squared,
                        ' which avoids a square root. The invariant culture keeps a decimal point
                        ' in the numbers whatever the user's locale.
                        sqlDir = sqlDir & " and (x - " & searchCenterX.ToString(Globalization.CultureInfo.InvariantCulture) & ") * (x - " & searchCenterX.ToString(Globalization.CultureInfo.InvariantCulture) & ") +  (y - " & searchCenterY.ToString(Globalization.CultureInfo.InvariantCulture) & ") * (y - " & searchCenterY.ToString(Globalization.CultureInfo.InvariantCulture) & ") < " & (degreeR * degreeR).ToString(Globalization.CultureInfo.InvariantCulture)
                    End If

                    If chkTimeLimitSpace.Checked Then
                        ' Date and time pickers are joined into yyyy-MM-ddTHH:mm:ss text, the same
                        ' layout as the "s" format.
                        sqlDir = sqlDir & " and (filetime >='" & Me.txtStartDate.Value.ToString("yyyy-MM-dd") & Me.txtStartTime.Value.ToString("THH:mm:ss") & "' and filetime <='" & Me.txtEndDate.Value.ToString("yyyy-MM-dd") & Me.txtEndTime.Value.ToString("THH:mm:ss") & "' and filetime not null)"
                    End If

                    If chkKeywordLimit.Checked And txtKeyWord.Text <> "" Then
                        ' A substring match in any one of keyword, memo or filename is enough.
                        sqlDir = sqlDir & " and (keyword like '%" & txtKeyWord.Text.Replace("'", "''") & "%' or memo like '%" & txtKeyWord.Text.Replace("'", "''") & "%' or filename like '%" & txtKeyWord.Text.Replace("'", "''") & "%')"
                    End If
                End If

                If sqlTopic <> "" Then
                    If sqlDir <> "" Then
                        ' Mid(sqlDir, 5) drops the leading " and" and Mid(sqlTopic, 4) drops the
                        ' leading " or". Rows with a null x are excluded here for track queries
                        ' too.
                        sql2 = sql2 & " where (not x is null) and (" & Mid(sqlDir, 5) & ") and (" & Mid(sqlTopic, 4) & ")"
                    Else
                        sql2 = sql2 & " where (not x is null) and (" & Mid(sqlTopic, 4) & ")"
                    End If
                    If type = "topdir" Then
                        focusProjID = Me.TreeViewSearch.SelectedNode.Parent.Parent.Text
                        ' Limits topdir results to the project named by the grandparent node,
                        ' matched through its PPID.
                        sql2 = sql2 & " and PPID in (select PPID from UserProject where PName = '" & focusProjID.Replace("'", "''") & "') "
                    End If

                    ZoomToLayer = True

                    If type = "topdir" Or type = "dir" Then
                        ' fromSearch is true only while ZTLayer runs.
                        DrawPointSQL = sql2
                        DTFile = UDB_ExecuteSQL(DrawPointSQL)
                        GPSQueryStr = ""
                        ShowTrack = False
                        ShowFile = True
                        ZoomToLayer = True
                        listFile("")
                        fromSearch = True
                        ZTLayer()
                        fromSearch = False
                    Else
                        DrawPointSQL = ""
                        GPSQueryStr = sql2
                        GPSTimeLimitStr = GPSQueryStr
                        ' Ordering by GPSTime makes the first and last rows the bounds of the
                        ' track.
                        dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
                        dtTimeLimit = dtTrack

                        ' An empty result leaves the previous start and end times unchanged.
                        If dtTrack.Rows.Count > 0 Then
                            GPSStartTime = ToLocalTime(CDate(dtTrack.Rows(0).Item("GPSTime")), 0)
                            GPSEndTime = ToLocalTime(CDate(dtTrack.Rows(dtTrack.Rows.Count - 1).Item("GPSTime")), 0)
                            SGPSTimeThisSection = CDate(GPSStartTime)
                            EGPSTimeThisSection = CDate(GPSEndTime)
                        End If

                        SetMapPanel()
                        SetShowPanel()
                        ShowTrack = True
                        ShowFile = False
                        setGPSZoomLayer()
                    End If
                    ResetMap()
                Else
                    ' Reached when no node condition was built, such as for the shared-files
                    ' directory.
                    WebToPicturebox()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Builds and runs the search for the selected node, reading GPS points from per-year tables
    ''' named GPSData followed by the four-digit year. Only topdir, dir, topgps and gps parents are
    ''' searched. The radius, time and keyword filters apply to dir nodes only, and the radius only
    ''' when chkRangeLimit is checked.
    ''' </summary>
    Private Sub TreeviewSearchClick()
        Dim dirID As String = ""
        Dim dirRange As String = ""
        Dim type As String
        Dim idiaryUniqueCode As String = Me.TreeViewSearch.SelectedNode.Name
        Dim sqlTopic As String = ""
        Dim degreeR As Double
        Dim tbnGPS As String = ""

        Dim starGPStbnGPS As String = ""
        Dim endGPStbnGPS As String = ""
        fileSelectStr = ""
        If Me.TreeViewSearch.SelectedNode.Parent Is Nothing Then
            Exit Sub
        ElseIf Me.TreeViewSearch.SelectedNode.Parent.Name = "topic" Then
            Exit Sub
        ElseIf Me.TreeViewSearch.SelectedNode.Parent.Name = "topicname" Then
            Exit Sub
        Else
            type = Me.TreeViewSearch.SelectedNode.Parent.Name
            If type = "topdir" Or type = "dir" Then
                If type = "topdir" Then
                    sql2 = "select A.* from ImportFileRec as A left outer join linktable as B on A.fid = B.fid"
                Else
                    sql2 = "select * from ImportFileRec"
                End If

                If idiaryUniqueCode <> filesharedir Then
                    sqlTopic = sqlTopic & " or PID='" & idiaryUniqueCode.Replace("'", "''") & "' "
                End If
            ElseIf type <> "topgps" And type <> "gps" Then
                ' Any other parent type leaves all query state unchanged.
                Exit Sub
            Else

                Dim datetimeStr() As String = Split(idiaryUniqueCode, "*")
                Dim starttime As Date = CDate(datetimeStr(0))
                Dim endTime As Date = CDate(datetimeStr(1))


                Dim fromDate As Date = starttime
                Dim toDate As Date = endTime

                ' The first four characters of the "s" format are the year, e.g.
                ' 2019-12-31T08:00:00 gives 2019 and selects table GPSData2019.
                tbnGPS = fromDate.ToString("s").Substring(0, 4)
                starGPStbnGPS = tbnGPS
                endGPStbnGPS = toDate.ToString("s").Substring(0, 4)

                sqlTopic = sqlTopic & " or (GPSTime between '" & fromDate.ToString("s") & "' and '" & toDate.ToString("s") & "')"


                Dim dayLimitStr As String = ""
                If type = "topgps" Then
                    focusProjID = Me.TreeViewSearch.SelectedNode.Parent.Parent.Text

                    ' The project condition names the start-year table, so the year-crossing union
                    ' below can rename it along with the FROM clause.
                    dayLimitStr = " and (gpsdata" & tbnGPS & ".filename is null or gpsdata" & tbnGPS & ".filename in (select a.filename from importFileRec as a, linkTable as b where b.ppid in (select PPID from UserProject where PName = '" & focusProjID.Replace("'", "''") & "') and a.fid = b.fid ))"
                    sqlTopic = sqlTopic & dayLimitStr

                End If

                sql2 = "select * from GPSData" & tbnGPS
            End If

            dirRange = IIf(Me.txtRange.Text = "" Or chkRangeLimit.Checked = False Or Not IsNumeric(Me.txtRange.Text), 0, Me.txtRange.Text) * 1000
            Dim sqlDir As String = ""
            degreeR = dirRange / 1000 / 111.3195
            If type = "" Then
                DrawPointSQL = ""
                GPSQueryStr = ""
                dtTrack = Nothing
                DTFile = Nothing
            Else
                If type = "dir" Then

                    If dirRange > 0 Then

                        sqlDir = sqlDir & " and (x - " & searchCenterX.ToString(Globalization.CultureInfo.InvariantCulture) & ") * (x - " & searchCenterX.ToString(Globalization.CultureInfo.InvariantCulture) & ") +  (y - " & searchCenterY.ToString(Globalization.CultureInfo.InvariantCulture) & ") * (y - " & searchCenterY.ToString(Globalization.CultureInfo.InvariantCulture) & ") < " & (degreeR * degreeR).ToString(Globalization.CultureInfo.InvariantCulture)
                    End If

                    If chkTimeLimitSpace.Checked Then
                        sqlDir = sqlDir & " and (filetime >='" & Me.txtStartDate.Value.ToString("yyyy-MM-dd") & Me.txtStartTime.Value.ToString("THH:mm:ss") & "' and filetime <='" & Me.txtEndDate.Value.ToString("yyyy-MM-dd") & Me.txtEndTime.Value.ToString("THH:mm:ss") & "' and filetime not null)"
                    End If

                    If chkKeywordLimit.Checked And txtKeyWord.Text <> "" Then
                        sqlDir = sqlDir & " and (keyword like '%" & txtKeyWord.Text.Replace("'", "''") & "%' or memo like '%" & txtKeyWord.Text.Replace("'", "''") & "%' or filename like '%" & txtKeyWord.Text.Replace("'", "''") & "%')"
                    End If
                End If

                If sqlTopic <> "" Then
                    Dim thisStr As String = ""
                    ' The null-x exclusion is added only when a radius is in force, so tracks and
                    ' files without coordinates are kept otherwise.
                    If degreeR > 0 Then
                        thisStr = "(not x is null) and "
                    End If
                    If sqlDir <> "" Then
                        sql2 = sql2 & " where " & thisStr & "(" & Mid(sqlDir, 5) & ") and (" & Mid(sqlTopic, 4) & ")"
                    Else
                        sql2 = sql2 & " where " & thisStr & "(" & Mid(sqlTopic, 4) & ")"
                    End If
                    If type = "topdir" Then
                        focusProjID = Me.TreeViewSearch.SelectedNode.Parent.Parent.Text
                        sql2 = sql2 & " and PPID in (select PPID from UserProject where PName = '" & focusProjID.Replace("'", "''") & "') "
                    End If

                    ZoomToLayer = True

                    If type = "topdir" Or type = "dir" Then


                        ' List order for files follows the chosen sort mode: by name, or by file
                        ' time for any other mode.
                        If SortFile = SortbyName Then
                            DrawPointSQL = sql2 & " order by filename"
                        Else
                            DrawPointSQL = sql2 & " order by filetime"

                        End If
                        DTFile = UDB_ExecuteSQL(DrawPointSQL)
                        GPSQueryStr = ""
                        ShowTrack = False
                        ShowFile = True
                        ZoomToLayer = True
                        listFile("")
                        fromSearch = True
                        ZTLayer()
                        fromSearch = False
                    Else
                        DrawPointSQL = ""
                        ' When the range crosses a year, e.g. 2019-12-31 to 2020-01-01, the whole
                        ' query is repeated with GPSData2019 replaced by GPSData2020 and joined
                        ' with UNION ALL. Text comparison ignores case, so the lowercase
                        ' gpsdata2019 in the project condition is replaced too. The order by added
                        ' below sorts the combined rows.
                        If tbnGPS <> endGPStbnGPS Then
                            sql2 = sql2 & " Union all " & Replace(sql2, "GPSData" & starGPStbnGPS, "GPSData" & endGPStbnGPS, Compare:=CompareMethod.Text)
                        End If

                        GPSQueryStr = sql2
                        GPSTimeLimitStr = GPSQueryStr
                        dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")
                        dtTimeLimit = dtTrack

                        If dtTrack.Rows.Count > 0 Then
                            GPSStartTime = ToLocalTime(CDate(dtTrack.Rows(0).Item("GPSTime")), 0)
                            GPSEndTime = ToLocalTime(CDate(dtTrack.Rows(dtTrack.Rows.Count - 1).Item("GPSTime")), 0)
                            SGPSTimeThisSection = CDate(GPSStartTime)
                            EGPSTimeThisSection = CDate(GPSEndTime)

                            GPSStartRecTime = GPSStartTime
                            GPSEndRecTime = GPSEndTime
                            ' Track length in hours from the first to the last point, e.g. 08:00
                            ' to 10:30 on the same day gives 2.5.
                            totalHour = CDate(GPSEndTime).Subtract(CDate(GPSStartTime)).TotalHours
                        End If


                        SetMapPanel()
                        SetShowPanel()
                        ShowTrack = True
                        ShowFile = False
                        setGPSZoomLayer()
                    End If
                    ResetMap()
                Else
                    WebToPicturebox()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Every change of selection in the search tree goes through the click routine.
    ''' </summary>
    Private Sub TreeViewSearch_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeViewSearch.AfterSelect
        TreeviewSearchClick()
    End Sub

    Private Sub splitSearch_Click(sender As Object, e As EventArgs) Handles splitSearch.Click
        ' Shows or hides the search panel; the button image is "up" while the panel is visible and
        ' "down" while hidden.
        Me.PanelSearch.Visible = Not Me.PanelSearch.Visible
        If Me.PanelSearch.Visible Then
            Me.splitSearch.BackgroundImage = My.Resources.up
        Else
            Me.splitSearch.BackgroundImage = My.Resources.down
        End If
        Me.Refresh()
    End Sub
End Class
