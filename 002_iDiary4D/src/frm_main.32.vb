' Moves a playback marker along a loaded GPS track and presents whatever is attached to the
' current point. RunPoint projects a row of RunPOI into map pixels and places the TPIC0 marker
' there. It then either shows the point's picture, audio/video, document or flag note in
' f_infoWindowGPS, or writes the point's local time in a label beside the marker. It shares state
' with the rest of the form through fields such as RunIndex, Paused, AVinPause and UseVideoTimer
' and through the playback timers, which it stops while a file is on show and arms
' TimerShowFileInfo with the display time. dtTimeLimit_Update reloads the time-limit table from a
' stored query.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO.Path
Imports iDiary4D.Module1
Imports System.Security.Cryptography
Imports System.Web

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RIndex drives the marker position, the speed and the time-bar start. From the time lookup
    ''' onward, the attached file, flag note and label all read the row at the shared RunIndex, so
    ''' both refer to the same point only when RunIndex equals RIndex.
    ''' </summary>
    Sub RunPoint(ByVal RIndex)
        Dim TargetTime As Date
        Dim xPos, yPos As Integer
        Dim Path, Path2 As String
        Dim minX, minY As Double
        Dim maxX, maxY As Double
        Dim FileType As Object
        Dim QryStr As String
        Dim dt As Data.DataTable
        Dim ShowText As Boolean
        ' Hiding the label and clearing OpenFileName first means a stale time or file name is
        ' never left showing when this point has neither.
        lblGPSTimeInfo.Visible = False
        OpenFileName = ""

        Try

            ' The first point of a run fixes the start of the time bar.
            If RIndex = 0 Then
                timeForTimeBar = RunPOI(0)("GPSTime")
            End If

            ' A missing speed is treated as 0 rather than raising a cast error.
            If RunPOI(RIndex)("Speed") Is DBNull.Value Then
                RunSpeed = 0
            Else
                RunSpeed = RunPOI(RIndex)("Speed")
            End If

            If MapComp = "map" Then
                ' In "map" mode the projection is linear: 1024 pixels span pWidth(MapLayer) map
                ' units, centred on CenterX/CenterY and shifted by half the icon so the icon
                ' centres on the point. Y is subtracted because screen rows grow downward.
                ' Example: MapWidth 800, PIC_Size 16, X-CenterX 0.5, pWidth 2 gives 400-8+256 =
                ' 648.
                xPos = (MapWidth / 2 - PIC_Size / 2) + (RunPOI(RIndex)("X") - CenterX) * 1024 / pWidth(MapLayer)
                yPos = (MapHeight / 2 - PIC_Size / 2) - (RunPOI(RIndex)("Y") - CenterY) * 1024 / pWidth(MapLayer)
            Else
                ' In the other mode X stays linear but uses pGWidth at the offset layer
                ' MapLayer+mapLayerDiff. Y goes through DegreeToPixel, which takes a positive
                ' distance from CenterY plus "N" or "S", so the sign is applied here: north moves
                ' up, south moves down.
                xPos = (MapWidth / 2 - PIC_Size / 2) + (RunPOI(RIndex)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                If (RunPOI(RIndex)("Y") - CenterY) >= 0 Then
                    yPos = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(RIndex)("Y") - CenterY, "N")
                Else
                    yPos = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(RIndex)("Y"), "S")
                End If
            End If

            ' 16/2+5 evaluates to 13, so the marker is a 13-pixel square.
            TPIC0.Width = 16 / 2 + 5
            TPIC0.Height = 16 / 2 + 5
            TPIC0.Top = yPos
            TPIC0.Left = xPos

            TPIC0.Visible = True
            TPIC0.BringToFront()

            If MapComp = "map" Then
                ' Inverts the same projection to get the map-coordinate box covered by PIC_Size
                ' pixels from the marker's top-left corner. For example, with pWidth 2 and the
                ' marker 100 pixels above the centre line, maxY = CenterY + 100*2/1024 ≈ CenterY +
                ' 0.195.
                maxY = CenterY + (MapHeight / 2 - yPos) * pWidth(MapLayer) / 1024
                minY = CenterY + (MapHeight / 2 - yPos - PIC_Size) * pWidth(MapLayer) / 1024

                minX = CenterX + (xPos - MapWidth / 2) * pWidth(MapLayer) / 1024
                maxX = CenterX + (xPos - MapWidth / 2 + PIC_Size) * pWidth(MapLayer) / 1024
            Else
                ' The non-"map" box also converts Y back through PixelToDegree, always with "N"
                ' and a signed pixel offset, while X reverses the linear pGWidth scaling.
                maxY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - yPos, "N")
                minY = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - yPos - PIC_Size, "N")

                minX = CenterX + (xPos - MapWidth / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                maxX = CenterX + (xPos - MapWidth / 2 + PIC_Size) * pGWidth(MapLayer + mapLayerDiff) / 1024
            End If

            ''''Write the Cheking GPSTime ........   
            lblGPSTimeInfo.Visible = False

            ' The displayed time is the raw GPSTime of the current row; the time-zone shift below
            ' is applied to this copy only.
            TargetTime = RunPOI(RunIndex)("GPSTime")


            ' The chart forms follow the point only while the track has fewer than 2500 points.
            If IsOpen("frm_TimeAltitudeChart") And RunPOI.Length < 2500 Then
                frm_TimeAltitudeChart.ShowPoint(RunIndex)
            End If

            If IsOpen("frm_TimeSpeedChart") And RunPOI.Length < 2500 Then
                frm_TimeSpeedChart.ShowPoint(RunIndex)
            End If


            ''''Get Local Time
            If intTimeZoneType = 0 Then
                ' Type 0 applies one fixed offset for the whole track; any other type uses each
                ' row's own TimeZone column, in hours.
                TargetTime = TargetTime.AddHours(dblLocalTimeZone)
            Else
                TargetTime = TargetTime.AddHours(RunPOI(RunIndex)("TimeZone"))
            End If


            f_infoWindowGPS.LabInfo4.Text = My.Resources.String0293 & RunPOI(RunIndex)("SCount")
            '''''''''''''''''''' show PIC HERE
            VideoDuration = 0
            Dim gotAVFile As Boolean
            gotAVFile = False

            ' With pictures enabled, a point opens the info window when it has an attached file or
            ' a flag of "L" (compared case-insensitively); any other point falls back to the time
            ' label.
            If chkShowPic.Checked Then
                Dim RomeoTime As DateTime = TargetTime
                If Not (RunPOI(RunIndex)("Filename2") Is DBNull.Value) Or UCase(RunPOI(RunIndex)("Flag").ToString) = "L" Then
                    ShowText = True
                    ' A synced clip that is still playing is paused and all playback timers stop,
                    ' so the track does not move on while the next attachment loads. AVinPause
                    ' records that a clip was interrupted, and OldLabel keeps its caption.
                    If f_infoWindowGPS.AxWindowsMediaPlayer1.Visible And UseVideoTimer Then
                        Try
                            f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.pause()

                            f_infoWindowGPS.timerForCheckState.Enabled = False
                        Catch ex As Exception
                            Dim ErrorString As String
                            ErrorString = ex.StackTrace & vbCrLf
                            Dim ErrMesg As String = ex.Message
                            Dim ErrLocation As String = "main_077-0.1"
                            collectErr(ErrorString, ErrMesg, ErrLocation)
                        End Try
                        Timer1.Enabled = False
                        TimerPlayProgressBar.Enabled = False

                        Paused = True
                        TimerShowFileInfo.Enabled = False
                        AVinPause = True
                        OldLabel = f_infoWindowGPS.LabInfo3.Text
                    End If
                    If Not (RunPOI(RunIndex)("Filename2") Is DBNull.Value) Then
                        ' The presence test reads Filename2, while both paths are built from
                        ' Filename. Path holds only the extension, which getFileType classifies;
                        ' Path2 is the full file path under the user's folder for this PID.
                        Path = GetExtension(System.Windows.Forms.Application.StartupPath & "\User\" & UserID & "\File\" & RunPOI(RunIndex)("PID") & "\" & RunPOI(RunIndex)("Filename"))
                        Path2 = System.Windows.Forms.Application.StartupPath & "\User\" & UserID & "\File\" & RunPOI(RunIndex)("PID") & "\" & RunPOI(RunIndex)("Filename")
                        f_infoWindowGPS.LabInfo3.Text = RunPOI(RunIndex)("Filename")

                        Try
                            ' When no clip was interrupted, autostart and syncing are switched off
                            ' so nothing plays before the file type is known.
                            If Not AVinPause Then
                                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
                                UseVideoTimer = False
                            End If

                            ' All three viewers are hidden so that only the one chosen below ends
                            ' up visible.
                            f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = False
                            f_infoWindowGPS.AxWebBrowser1.Visible = False
                            f_infoWindowGPS.PictureBoxInfo.Visible = False
                        Catch ex As Exception
                            Dim ErrorString As String
                            ErrorString = ex.StackTrace & vbCrLf
                            Dim ErrMesg As String = ex.Message
                            Dim ErrLocation As String = "main_077-1"
                            collectErr(ErrorString, ErrMesg, ErrLocation)
                        End Try
                        FileType = getFileType(Path)
                        If FileType = "pic" Then
                            ' Backslashes are swapped for the platform separator before loading
                            ' the image.
                            f_infoWindowGPS.PictureBoxInfo.Image = Image.FromFile(Path2.Replace("\"c, IO.Path.DirectorySeparatorChar))
                            f_infoWindowGPS.PictureBoxInfo.BringToFront()
                            f_infoWindowGPS.PictureBoxInfo.Visible = True

                        ElseIf FileType = "video" Or FileType = "audio" Then
                            gotAVFile = True

                            ' An info window that is still open or marked as working is closed
                            ' before a new clip loads.
                            If KeepWorking Or f_infoWindowGPS.Visible Then
                                closeInfoWindow()
                                KeepWorking = False
                            End If

                            ' An interrupted clip is stopped fully, not just paused, and the flag
                            ' is cleared so the new clip starts cleanly.
                            If AVinPause Then
                                Try
                                    f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.stop()
                                    f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
                                Catch ex As Exception
                                    Dim ErrorString As String
                                    ErrorString = ex.StackTrace & vbCrLf
                                    Dim ErrMesg As String = ex.Message
                                    Dim ErrLocation As String = "main_077-1.1"
                                    collectErr(ErrorString, ErrMesg, ErrLocation)
                                End Try
                                f_infoWindowGPS.AxWebBrowser1.Visible = False
                                f_infoWindowGPS.PictureBoxInfo.Visible = False
                                AVinPause = False
                            End If
                            Try
                                ' Autostart is on, so assigning URL begins playback. The player
                                ' stays hidden until the rate is applied and is sized to fill
                                ' Panel2.
                                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = True
                                f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = False

                                f_infoWindowGPS.AxWindowsMediaPlayer1.URL = Path2
                                f_infoWindowGPS.AxWindowsMediaPlayer1.BringToFront()
                                f_infoWindowGPS.AxWindowsMediaPlayer1.Width = f_infoWindowGPS.Panel2.Width
                                f_infoWindowGPS.AxWindowsMediaPlayer1.Height = f_infoWindowGPS.Panel2.Height
                            Catch ex As Exception
                                Dim ErrorString As String
                                ErrorString = ex.StackTrace & vbCrLf
                                Dim ErrMesg As String = ex.Message
                                Dim ErrLocation As String = "main_077-3"
                                collectErr(ErrorString, ErrMesg, ErrLocation)
                            End Try


                            ' The info panel shrinks and the satellite-count line hides to give
                            ' the player room.
                            f_infoWindowGPS.Panel1.Height = 45
                            f_infoWindowGPS.LabInfo4.Visible = False
                            Try
                                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = getVideoRate()
                                f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = True

                            Catch ex As Exception
                                Dim ErrorString As String
                                ErrorString = ex.StackTrace & vbCrLf
                                Dim ErrMesg As String = ex.Message
                                Dim ErrLocation As String = "main_077-4"
                                collectErr(ErrorString, ErrMesg, ErrLocation)
                            End Try

                            ' The clip's start time and length are recorded for syncing and for
                            ' the display timer below.
                            VedioStartTime = RunPOI(RunIndex)("GPSTime")

                            VideoDuration = getAudioDuration(Path2)

                            ' Only with sync checked does the clip drive playback through
                            ' UseVideoTimer; otherwise the track stays paused while it plays.
                            If chkPlaySync.Checked = True Then
                                UseVideoTimer = True

                            End If

                        ElseIf FileType <> "flv" Then
                            f_infoWindowGPS.AxWebBrowser1.Visible = True
                            Dim PdfToolBar As String = ""
                            ' Path holds the extension, so it is compared to ".pdf"; "#toolbar=0"
                            ' is the PDF open parameter that hides the viewer toolbar.
                            If LCase(Path) = ".pdf" Then
                                PdfToolBar = "#toolbar=0"
                            End If
                            f_infoWindowGPS.AxWebBrowser1.Navigate(Path2 & PdfToolBar)
                            f_infoWindowGPS.AxWebBrowser1.BringToFront()
                        End If
                    Else
                        If UCase(RunPOI(RunIndex)("Flag").ToString) = "L" Then
                            ' A flag note loads only while the info window is closed; if it is
                            ' open the method returns here, leaving the label and timers as they
                            ' were.
                            If IsOpen("f_infoWindowGPS") Then Exit Sub
                            ' Flag notes are matched on exact GPSTime, written in the sortable "s"
                            ' pattern, for example 2010-05-01T08:30:00.
                            QryStr = "select * from FlagMark where GPSTime='" & CDate(RunPOI(RunIndex)("GPSTime")).ToString("s") & "'"
                            dt = UDB_ExecuteSQL(QryStr)
                            If dt.Rows.Count > 0 Then
                                f_infoWindowGPS.LabInfo3.Text = ""
                                UseVideoTimer = False
                                Try
                                    If Not AVinPause Then f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
                                Catch ex As Exception
                                    Dim ErrorString As String
                                    ErrorString = ex.StackTrace & vbCrLf
                                    Dim ErrMesg As String = ex.Message
                                    Dim ErrLocation As String = "main_077-5"
                                    collectErr(ErrorString, ErrMesg, ErrLocation)
                                End Try
                                ' Only the first matching row's content is shown.
                                f_infoWindowGPS.RichTextBox1.Text = dt.Rows(0)("content")
                                f_infoWindowGPS.RichTextBox1.BringToFront()
                                f_infoWindowGPS.RichTextBox1.Visible = True

                            Else
                                ' With no stored note, nothing is displayed and no display timer
                                ' is started.
                                ShowText = False
                            End If
                        End If
                    End If

                    If ShowText Then
                        If gotAVFile Then
                            If chkAVLimit.Checked Then
                                ' The display time is scaled by the playback rate. Example: a
                                ' 30-second clip at rate 2 gives 30*1000/2 = 15000 ms. With the AV
                                ' limit checked, ShowPICTimer seconds replace the clip length.
                                TimerShowFileInfo.Interval = (ShowPICTimer * 1000) / getVideoRate()
                            Else
                                TimerShowFileInfo.Interval = VideoDuration * 1000 / getVideoRate()
                            End If
                            If chkPlaySync.Checked = False Then
                                Paused = True
                            End If
                        Else

                            If chkShowPicTimeLimit.Checked Then
                                TimerShowFileInfo.Interval = ShowPICTimer * 1000
                            Else
                                ' 86400000 ms is 24 hours, so an untimed picture or note stays up
                                ' for a day unless something else closes it.
                                TimerShowFileInfo.Interval = 86400000
                            End If
                            ' Pictures, documents and notes always pause the track; clips pause it
                            ' only when not synced.
                            Paused = True
                        End If

                        TimerShowFileInfo.Enabled = True

                        If Paused Then
                            ' Stopping Timer1 and the progress-bar timer is what actually holds
                            ' the track still while the attachment is shown.
                            Timer1.Enabled = False
                            TimerPlayProgressBar.Enabled = False

                        End If

                        Try
                            ' The info window is opened through callForm only when it is not
                            ' already open. It is set invisible first, and the display timer is
                            ' re-enabled before it opens.
                            If Not IsOpen("f_infoWindowGPS") Then
                                TimerShowFileInfo.Enabled = True
                                f_infoWindowGPS.Visible = False
                                callForm(f_infoWindowGPS, Me)
                            End If
                        Catch ex As Exception
                            Dim ErrorString As String
                            ErrorString = ex.StackTrace & vbCrLf
                            Dim ErrMesg As String = ex.Message
                            Dim ErrLocation As String = "main_077-7"
                            collectErr(ErrorString, ErrMesg, ErrLocation)
                        End Try

                    End If
                Else
                    ' A point without attachments tears down the info window only when no display
                    ' timer is still counting, so a file that is still showing is not cut short.
                    If IsOpen("f_infoWindowGPS") And Not TimerShowFileInfo.Enabled Then
                        f_infoWindowGPS.AxWindowsMediaPlayer1.Dispose()
                        f_infoWindowGPS.Dispose()
                    End If

                    Dim xPos2 As Integer
                    Dim yPos2 As Integer
                    If MapComp = "map" Then
                        ' Same projection as for the marker, recomputed for the RunIndex row that
                        ' the label describes.
                        xPos2 = (MapWidth / 2 - PIC_Size / 2) + (RunPOI(RunIndex)("X") - CenterX) * 1024 / pWidth(MapLayer)
                        yPos2 = (MapHeight / 2 - PIC_Size / 2) - (RunPOI(RunIndex)("Y") - CenterY) * 1024 / pWidth(MapLayer)
                    Else
                        xPos2 = (MapWidth / 2 - PIC_Size / 2) + (RunPOI(RunIndex)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                        If (RunPOI(RunIndex)("Y") - CenterY) >= 0 Then
                            yPos2 = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(RunIndex)("Y") - CenterY, "N")
                        Else
                            yPos2 = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(RunIndex)("Y"), "S")
                        End If
                    End If
                    lblGPSTimeInfo.AutoSize = True

                    ' The edge test uses the marker's xPos. Within 120 pixels of the map's right
                    ' edge the label is drawn 108 pixels to the left of the point; otherwise it is
                    ' drawn 15 pixels to the right.
                    If xPos > WebMap.Width - 120 Then
                        lblGPSTimeInfo.Left = xPos2 - 108

                    Else
                        lblGPSTimeInfo.Left = xPos2 + 15
                    End If
                    lblGPSTimeInfo.Top = yPos2
                    lblGPSTimeInfo.Text = Format(TargetTime, "yyyy/MM/dd HH:mm:ss")
                    lblGPSTimeInfo.Visible = True
                End If
            Else
                ' With pictures disabled, every point only gets the time label, placed by the same
                ' rules as above.
                Dim xPos2 As Integer
                Dim yPos2 As Integer
                If MapComp = "map" Then
                    xPos2 = (MapWidth / 2 - PIC_Size / 2) + (RunPOI(RunIndex)("X") - CenterX) * 1024 / pWidth(MapLayer)
                    yPos2 = (MapHeight / 2 - PIC_Size / 2) - (RunPOI(RunIndex)("Y") - CenterY) * 1024 / pWidth(MapLayer)
                Else
                    xPos2 = (MapWidth / 2 - PIC_Size / 2) + (RunPOI(RunIndex)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                    If (RunPOI(RunIndex)("Y") - CenterY) >= 0 Then
                        yPos2 = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, RunPOI(RunIndex)("Y") - CenterY, "N")
                    Else
                        yPos2 = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - RunPOI(RunIndex)("Y"), "S")
                    End If
                End If
                lblGPSTimeInfo.AutoSize = True

                If xPos > WebMap.Width - 120 Then
                    lblGPSTimeInfo.Left = xPos2 - 108

                Else
                    lblGPSTimeInfo.Left = xPos2 + 15
                End If
                lblGPSTimeInfo.Top = yPos2
                lblGPSTimeInfo.Text = Format(TargetTime, "yyyy/MM/dd HH:mm:ss")
                lblGPSTimeInfo.Visible = True
            End If
        Catch ex As Exception
            ' Any failure in the step is logged under "main_078" and the method returns, leaving
            ' the marker wherever it had been moved.
            Dim ErrorString As String
            ErrorString = ex.StackTrace & vbCrLf
            Dim ErrMesg As String = ex.Message
            Dim ErrLocation As String = "main_078"
            collectErr(ErrorString, ErrMesg, ErrLocation)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces dtTimeLimit with a fresh result of the GPSTimeLimitStr query; callers invoke it
    ''' after that query string or its data changes.
    ''' </summary>
    Sub dtTimeLimit_Update()

        dtTimeLimit = UDB_ExecuteSQL(GPSTimeLimitStr)
    End Sub

End Class
