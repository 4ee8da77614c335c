' Moves a playback marker along a recorded GPS track on the map and shows what belongs to the
' current point. RunPoint turns a point's X/Y into panel pixels around the shared CenterX/CenterY.
' When the point would land within 5 px of the map edge, it recenters the map, reloads the track
' rows that follow that point and places the marker on the first of them. It then labels the
' marker with the zone-adjusted GPS time or, when pictures are enabled, opens the point's linked
' photo, media, document or flag note in f_infoWindowGPS. RunPOI, RunIndex and the center
' coordinates are form state that carries over from one call to the next.
Imports System.Data.SQLite
Imports System.IO
Imports TMSCETools
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class frm_GPSTrack
    Inherits Form

    ''' <summary>
    ''' Places pic_run for RunPOI(RIndex). The marker position comes from RIndex, but the time,
    ''' satellite count and attachment come from RunPOI(RunIndex). This method sets RunIndex only
    ''' when it recenters the map, so otherwise it uses whatever value the caller left.
    ''' </summary>
    Sub RunPoint(ByVal RIndex As Object)
        OpenFileName = ""
        ' Any failure ends the method silently, including an empty DT or RunPOI, a missing column
        ' or a file that will not load. If the recenter branch fails after hiding pic_run, the
        ' marker stays hidden.
        Try
            Dim t1GPSTime As Date = DT.Rows(0).Item("GPSTime")
            Dim t2GPSTime As Date = RunPOI(RIndex).Item("GPSTime")
            Dim tLastGPSTime As Date = DT.Rows(DT.Rows.Count - 1).Item("GPSTime")
            ' Only the first step of a run resets timeForTimeBar to the first track row's time.
            If RIndex = 0 Then
                timeForTimeBar = DT.Rows(0).Item("GPSTime")
            End If

            Dim placeX As Integer
            Dim placeY As Integer
            ' In "map" mode the offset from the center is linear in both axes. For example, with
            ' MapWidth 800, PIC_Size 14, pWidth 1024 and a point 2 units east of CenterX, placeX =
            ' 400 - 7 + 2 = 395. Y is subtracted because screen rows grow downward.
            If MapComp = "map" Then
                placeX = MapWidth / 2 - PIC_Size / 2 + (RunPOI(RIndex).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                placeY = MapHeight / 2 - PIC_Size / 2 - (RunPOI(RIndex).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
            Else
                ' Otherwise X stays linear but uses pGWidth shifted by mapLayerDiff. Y goes
                ' through DegreeToPixel, which takes the center latitude and a positive distance,
                ' with "N" or "S" choosing the side.
                placeX = MapWidth / 2 - PIC_Size / 2 + (RunPOI(RIndex).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                If (RunPOI(RIndex).Item("Y") - CenterY) >= 0 Then
                    placeY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(RIndex).Item("Y") - CenterY, "N")
                Else
                    placeY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(RIndex).Item("Y"), "S")
                End If
            End If

            ' The marker counts as off-screen when it is within 5 px of any edge. The right and
            ' bottom limits subtract PIC_Size so the whole marker must fit.
            If placeX < 5 Or placeY < 5 Or placeX > webMap.Width - 5 - PIC_Size Or placeY > webMap.Height - 5 - PIC_Size Then
                pic_run.Visible = False
                lblGPSTimeInfo.Visible = False
                CenterX = RunPOI(RIndex).Item("X")
                CenterY = RunPOI(RIndex).Item("Y")

                ' The point becomes the center first, and then one axis is shifted so the point
                ' reappears 30 px inside the opposite edge, giving room in the direction of
                ' travel. For example, with MapWidth 800 and pWidth 1024, a point leaving on the
                ' left gives CenterX = X - 370, which puts it at pixel 770. Because of ElseIf,
                ' only the first failing side is corrected.
                If MapComp = "map" Then
                    If placeX < 5 Then
                        CenterX = RunPOI(RIndex).Item("X") - ((MapWidth / 2 - 30) * pWidth(MapLayer) / 1024)
                    ElseIf placeX > webMap.Width - 5 - PIC_Size Then
                        CenterX = RunPOI(RIndex).Item("X") + ((MapWidth / 2 - 30) * pWidth(MapLayer) / 1024)
                    ElseIf placeY < 5 Then
                        CenterY = RunPOI(RIndex).Item("Y") + ((MapHeight / 2 - 30) * pWidth(MapLayer) / 1024)
                    ElseIf placeY > webMap.Height - 5 - PIC_Size Then
                        CenterY = RunPOI(RIndex).Item("Y") - ((MapHeight / 2 - 30) * pWidth(MapLayer) / 1024)
                    End If
                Else
                    If placeX < 5 Then
                        CenterX = RunPOI(RIndex).Item("X") - ((MapWidth / 2 - 30) * pGWidth(MapLayer + mapLayerDiff) / 1024)
                    ElseIf placeX > webMap.Width - 5 - PIC_Size Then
                        CenterX = RunPOI(RIndex).Item("X") + ((MapWidth / 2 - 30) * pGWidth(MapLayer + mapLayerDiff) / 1024)
                    ElseIf placeY < 5 Then
                        ' In the non-"map" mode, PixelToDegree converts the same 30 px-from-edge
                        ' pixel distance into a latitude north or south of the point.
                        CenterY = PixelToDegree(MapLayer, RunPOI(RIndex).Item("Y"), MapHeight / 2 - 30, "N")
                    ElseIf placeY > webMap.Height - 5 - PIC_Size Then
                        CenterY = PixelToDegree(MapLayer, RunPOI(RIndex).Item("Y"), MapHeight / 2 - 30, "S")
                    End If
                End If

                ' The new center is remembered before the map is redrawn.
                OldCenterX = CenterX
                OldCenterY = CenterY
                IsProcessing()
                ' A failing centermap script is ignored so the local redraw and reload below still
                ' run.
                Try
                    runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");")
                Catch ex As Exception

                End Try
                DT_Show_Update()
                DrawPointDone = False
                WebToPicturebox()
                EndProcessing()

                Dim mapCenterY, mapCenterYP, mapCenterXP, mapCenterX As Double
                If MapComp = "map" Then
                    mapCenterY = CenterY + MapHeight / 2 * pWidth(MapLayer) / 1024
                    mapCenterYP = CenterY - MapHeight / 2 * pWidth(MapLayer) / 1024
                    mapCenterXP = CenterX - MapWidth / 2 * pWidth(MapLayer) / 1024
                    mapCenterX = CenterX + MapWidth / 2 * pWidth(MapLayer) / 1024
                Else
                    mapCenterY = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
                    mapCenterYP = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
                    mapCenterXP = CenterX - MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                    mapCenterX = CenterX + MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024
                End If
                Dim qrCheck2 As String
                ' Keeps only the text after the last lowercase "where" in GPSQueryStr. For
                ' example, "select * from GPSData where GPSTime>'x'" leaves " GPSTime>'x'".
                ' GPSTime is then qualified with GPSData because the join adds a second table.
                qrCheck2 = Replace(GPSQueryStr, "where", "@")
                qrCheck2 = qrCheck2.Substring(qrCheck2.LastIndexOf("@") + 1)

                Dim SQL_Cmd2 As String = ""
                Dim RunPOIDT2 As DataTable
                ' For the "Topic" tag, file names are joined only for ImportFileRec rows whose FID
                ' is in linktable. The outer join keeps every GPS row and leaves FileName2 null
                ' where no file matches.
                If Me.Tag = "Topic" Then
                    SQL_Cmd2 = "SELECT GPSData.*,ImportFileRec.Filename as FileName2,ImportFileRec.PID as PID2 FROM GPSData LEFT OUTER JOIN ImportFileRec ON GPSData.PID = ImportFileRec.PID and GPSData.FileName=ImportFileRec.FileName and ImportFileRec.FID in (select FID from linktable)" & " where (" & qrCheck2.Replace("GPSTime", "GPSData.GPSTime") & ")"
                Else
                    SQL_Cmd2 = "SELECT GPSData.*,ImportFileRec.Filename as FileName2,ImportFileRec.PID as PID2 FROM GPSData LEFT OUTER JOIN ImportFileRec ON GPSData.PID = ImportFileRec.PID and GPSData.FileName=ImportFileRec.FileName" & " where (" & qrCheck2.Replace("GPSTime", "GPSData.GPSTime") & ")"
                End If
                RunPOIDT2 = UDB_ExecuteSQL(SQL_Cmd2)

                ' RunPOI(RIndex) is read inside the filter string before RunPOI is replaced. The
                ' new set holds only points strictly later than the current one, sorted by
                ' GPSTime, so playback resumes at the next point.
                RunPOI = RunPOIDT2.Select("not GPSTime is null and GPSTime>'" & Format(RunPOI(RIndex).Item("GPSTime"), "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
                ' The marker is then placed on the first remaining point, measured against the new
                ' center.
                RunIndex = 0
                If MapComp = "map" Then
                    placeX = MapWidth / 2 - PIC_Size / 2 + (RunPOI(RunIndex).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                    placeY = MapHeight / 2 - PIC_Size / 2 - (RunPOI(RunIndex).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                Else
                    placeX = MapWidth / 2 - PIC_Size / 2 + (RunPOI(RunIndex).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                    If (RunPOI(RunIndex).Item("Y") - CenterY) >= 0 Then
                        placeY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(RunIndex).Item("Y") - CenterY, "N")
                    Else
                        placeY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(RunIndex).Item("Y"), "S")
                    End If
                End If
                ResetMap()
            End If
            ' The marker is drawn at a fixed 13×13 size, while placement and edge tests use
            ' PIC_Size.
            pic_run.Width = 13
            pic_run.Height = 13
            pic_run.Top = placeY
            pic_run.Left = placeX
            pic_run.Visible = True
            PictureBox1.Update()
            TransparentPictureBox1.Update()

            Dim YTop, YTopPic, XLeft, XLeftPic As Double
            If MapComp = "map" Then
                YTop = CenterY + (MapHeight / 2 - placeY) * pWidth(MapLayer) / 1024
                YTopPic = CenterY + (MapHeight / 2 - placeY - PIC_Size) * pWidth(MapLayer) / 1024
                XLeft = CenterX + (placeX - MapWidth / 2) * pWidth(MapLayer) / 1024
                XLeftPic = CenterX + (placeX - MapWidth / 2 + PIC_Size) * pWidth(MapLayer) / 1024
            Else
                YTop = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - placeY, "N")
                YTopPic = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - placeY - PIC_Size, "N")
                XLeft = CenterX + (placeX - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                XLeftPic = CenterX + (placeX - MapWidth / 2 + PIC_Size) * pGWidth(MapLayer + mapLayerDiff) / 1024
            End If
            ' The screen position 100 px left of and 200 px above the marker is clamped at 0. For
            ' example, a form left of 0, a panel left of 10 and a placeX of 50 give -40, which
            ' becomes 0.
            InfoX = IIf(Me.Left + panelMap.Left + placeX - 100 >= 0, Me.Left + panelMap.Left + placeX - 100, 0)
            InfoY = IIf(Me.Top + panelMap.Top + placeY - 200 >= 0, Me.Top + panelMap.Top + placeY - 200, 0)
            Dim addHeight As Integer = 0
            If Me.WindowState = FormWindowState.Maximized Then
                addHeight = 30
            End If
            PanelInfo.Tag = "Run"
            PictureBoxInfo.Image = Nothing
            lblGPSTimeInfo.Visible = False
            Dim startTime As Date

            ' The stored GPSTime is shifted either by the global dblLocalTimeZone (type 0) or by
            ' the row's own TimeZone hours. For example, 02:00 with 8 becomes 10:00.
            startTime = RunPOI(RunIndex).Item("GPSTime")
            If intTimeZoneType = 0 Then
                startTime = startTime.AddHours(dblLocalTimeZone)
            Else
                startTime = startTime.AddHours(RunPOI(RunIndex).Item("TimeZone"))
            End If

            f_infoWindowGPS.LabInfo1.Text = startTime
            ' Shows the point's satellite count after a fixed label.
            f_infoWindowGPS.LabInfo4.Text = "衛星數：" & RunPOI(RunIndex).Item("SCount")

            VideoDuration = 0
            If chkShowPic.Checked Then
                Dim startTimeForPicCount As Date
                startTimeForPicCount = startTime
                IfShowOtherFile = False
                ' An attachment is shown when the row joined to an imported file or carries an "L"
                ' flag, in any case.
                If RunPOI(RunIndex).Item("Filename2") IsNot DBNull.Value Or UCase(RunPOI(RunIndex).Item("Flag").ToString) = "L" Then
                    Dim CanShowFileInfo As Boolean = True
                    If RunPOI(RunIndex).Item("Filename2") IsNot DBNull.Value Then
                        Dim sFullFileName As String = ""
                        Dim sFileNameOnly As String = ""
                        ' Despite its name, sFileNameOnly holds the extension, including its dot.
                        ' getFileType classifies it, and the PDF test below also uses it.
                        sFileNameOnly = Path.GetExtension(Application.StartupPath + "\User\" & UserID & "\File\" & RunPOI(RunIndex).Item("PID") & "\" & RunPOI(RunIndex).Item("Filename"))
                        sFullFileName = Application.StartupPath + "\User\" & UserID & "\File\" & RunPOI(RunIndex).Item("PID") & "\" & RunPOI(RunIndex).Item("Filename")

                        f_infoWindowGPS.LabInfo3.Text = RunPOI(RunIndex).Item("Filename")
                        f_infoWindowGPS.LabInfo4.Text = ""
                        UseVideoTimer = False
                        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
                        f_infoWindowGPS.AxWebBrowser1.Visible = False
                        f_infoWindowGPS.PictureBoxInfo.Visible = False
                        ' All viewers are hidden first, so only the one chosen here becomes
                        ' visible.
                        Select Case getFileType(sFileNameOnly)
                            Case "pic"
                                f_infoWindowGPS.PictureBoxInfo.Image = Image.FromFile(sFullFileName.Replace("\"c, IO.Path.DirectorySeparatorChar))
                                f_infoWindowGPS.PictureBoxInfo.BringToFront()
                                f_infoWindowGPS.PictureBoxInfo.Visible = True

                            Case "video", "audio"
                                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = True
                                f_infoWindowGPS.AxWindowsMediaPlayer1.URL = sFullFileName
                                f_infoWindowGPS.AxWindowsMediaPlayer1.BringToFront()
                                f_infoWindowGPS.AxWindowsMediaPlayer1.Width = f_infoWindowGPS.Panel2.Width
                                f_infoWindowGPS.AxWindowsMediaPlayer1.Height = f_infoWindowGPS.Panel2.Height

                                ' The playback rate follows the checked speed option. With none
                                ' checked, the player's current rate is kept.
                                If rdoPlay1.Checked Then
                                    f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 1
                                ElseIf rdoPlay2.Checked Then
                                    f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 2
                                ElseIf rdoPlay4.Checked Then
                                    f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 4
                                ElseIf rdoPlay8.Checked Then
                                    f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 8
                                End If
                                f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = True
                                VedioStartTime = RunPOI(RunIndex).Item("GPSTime")
                                ' The media length in seconds drives the display timer when
                                ' chkPlaySync is on.
                                VideoDuration = getAudioDuration(sFullFileName)
                                If chkPlaySync.Checked = True Then
                                    UseVideoTimer = True
                                End If
                            ' FLV files get no viewer.
                            Case "flv"


                            Case Else
                                f_infoWindowGPS.AxWebBrowser1.Visible = True
                                Dim addParameter As String = ""
                                ' Appending "#toolbar=0" asks the browser's PDF viewer to hide its
                                ' toolbar.
                                If LCase(sFileNameOnly) = ".pdf" Then
                                    addParameter = "#toolbar=0"
                                End If
                                f_infoWindowGPS.AxWebBrowser1.Navigate(sFullFileName & addParameter)
                                f_infoWindowGPS.AxWebBrowser1.BringToFront()

                        End Select

                    ElseIf UCase(RunPOI(RunIndex).Item("Flag").ToString) = "L" Then
                        ' Flag notes are matched on the point time in sortable "s" format
                        ' (yyyy-MM-ddTHH:mm:ss). If no note exists, nothing is shown for this
                        ' point.
                        Dim qrCheck2 As String = "select * from FlagMark where GPSTime='" & CDate(RunPOI(RunIndex).Item("GPSTime")).ToString("s") & "'"
                        Dim dtFlagMark As DataTable = UDB_ExecuteSQL(qrCheck2)
                        If dtFlagMark.Rows.Count > 0 Then
                            f_infoWindowGPS.LabInfo4.Text = ""
                            f_infoWindowGPS.LabInfo3.Text = ""
                            UseVideoTimer = False
                            f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
                            f_infoWindowGPS.RichTextBox1.Text = dtFlagMark.Rows(0).Item("content")
                            f_infoWindowGPS.RichTextBox1.BringToFront()
                            f_infoWindowGPS.RichTextBox1.Visible = True
                        Else
                            CanShowFileInfo = False
                        End If
                    End If

                    If CanShowFileInfo = True Then
                        ' A fixed display time takes priority over media length. For example,
                        ' ShowPICTimer 5 gives 5000 ms, and a 12.5 s video gives 12500 ms.
                        If chkShowPicTimeLimit.Checked Then
                            TimerShowFileInfo.Interval = ShowPICTimer * 1000
                        Else
                            If UseVideoTimer = True And VideoDuration > 0 Then
                                TimerShowFileInfo.Interval = VideoDuration * 1000
                            End If
                        End If

                        If chkShowPicTimeLimit.Checked Then
                            ' callForm is used whenever a timed display applies: a fixed time
                            ' limit, a known media length under UseVideoTimer, or chkPlaySync with
                            ' a known media length.
                            callForm(f_infoWindowGPS, Me)
                        Else
                            If UseVideoTimer = True And VideoDuration > 0 Then
                                callForm(f_infoWindowGPS, Me)
                            Else
                                If chkPlaySync.Checked = True And VideoDuration > 0 Then
                                    callForm(f_infoWindowGPS, Me)
                                Else
                                    ' With no timed limit, playback pauses: both timers stop, the
                                    ' window opens modally and the timers restart only after the
                                    ' user closes it. If the window is already open, the timers
                                    ' stay off.
                                    Timer1.Enabled = False
                                    TimerPlayProgressBar.Enabled = False
                                    If IsOpen("f_infoWindowGPS") = False Then
                                        f_infoWindowGPS.ShowDialog(Me)
                                        Timer1.Enabled = True
                                        TimerPlayProgressBar.Enabled = True
                                    End If
                                End If
                            End If
                        End If

                    End If

                Else
                    ' Without an attachment, the current point gets a time label next to the
                    ' marker instead.
                    Dim ptX As Integer
                    Dim ptY As Integer
                    If MapComp = "map" Then
                        ptX = MapWidth / 2 - PIC_Size / 2 + (RunPOI(RunIndex).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                        ptY = MapHeight / 2 - PIC_Size / 2 - (RunPOI(RunIndex).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                    Else
                        ptX = MapWidth / 2 - PIC_Size / 2 + (RunPOI(RunIndex).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                        If (RunPOI(RunIndex).Item("Y") - CenterY) >= 0 Then
                            ptY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(RunIndex).Item("Y") - CenterY, "N")
                        Else
                            ptY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(RunIndex).Item("Y"), "S")
                        End If
                    End If
                    lblGPSTimeInfo.AutoSize = True
                    ' Near the right edge (within 120 px, tested with placeX), the label goes 108
                    ' px to the left of the point; otherwise it goes 15 px to the right.
                    If placeX > webMap.Width - 120 Then
                        lblGPSTimeInfo.Left = ptX - 108
                    Else
                        lblGPSTimeInfo.Left = ptX + 15
                    End If

                    lblGPSTimeInfo.Top = ptY
                    lblGPSTimeInfo.Text = Format(startTime, "yyyy/MM/dd HH:mm:ss")
                    lblGPSTimeInfo.Visible = True
                    Try
                        ' Clears the other-file flag for the next step.
                        If IfShowOtherFile = True Then
                            IfShowOtherFile = False
                        End If
                    Catch ex As Exception

                    End Try

                End If

            Else
                ' With pictures turned off, only the time label is shown, using the same placement
                ' rule, and the info panel is hidden.
                Dim ptX As Integer
                Dim ptY As Integer
                If MapComp = "map" Then
                    ptX = MapWidth / 2 - PIC_Size / 2 + (RunPOI(RunIndex).Item("X") - CenterX) * 1024 / pWidth(MapLayer)
                    ptY = MapHeight / 2 - PIC_Size / 2 - (RunPOI(RunIndex).Item("Y") - CenterY) * 1024 / pWidth(MapLayer)
                Else
                    ptX = MapWidth / 2 - PIC_Size / 2 + (RunPOI(RunIndex).Item("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                    If (RunPOI(RunIndex).Item("Y") - CenterY) >= 0 Then
                        ptY = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(RunIndex).Item("Y") - CenterY, "N")
                    Else
                        ptY = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(RunIndex).Item("Y"), "S")
                    End If
                End If
                lblGPSTimeInfo.AutoSize = True
                If placeX > webMap.Width - 120 Then
                    lblGPSTimeInfo.Left = ptX - 108
                Else
                    lblGPSTimeInfo.Left = ptX + 15
                End If

                lblGPSTimeInfo.Top = ptY
                lblGPSTimeInfo.Text = Format(startTime, "yyyy/MM/dd HH:mm:ss")
                lblGPSTimeInfo.Visible = True
                PanelInfo.Visible = False

            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
