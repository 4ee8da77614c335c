' Supports a GPS track map. Track points are stored in per-year GPSData tables and shown and
' edited through shared form state. DT_Show_Update turns the current view centre, size and zoom
' layer into a longitude/latitude box and loads the points inside it into DT_Show and dtTimeLimit.
' UpdateAddPIC reads dtTimeLimit to insert evenly spaced points between two selected times,
' keeping the matching delete script as its undo step. The remaining handlers keep the two date
' pickers equal, open chart forms on dtTimeLimit, and close or resume the GPS info window's media
' while restarting the playback timers.
Imports System.Math
Imports System.Drawing.Drawing2D

Imports System.Data
Imports System.Data.SQLite

Imports TMS
Imports TMS.Terminal.Packets
Imports TMS.Server
Imports TMS.Server.IConnectionManager
Imports TMS.Terminal.PacketHandlers


Imports System.Web.HttpUtility

Imports Microsoft.WindowsAPICodePack.Dialogs
Imports TimeNavigator
Imports MediaHandler
Imports DirectShowLib.DsEvCode
Imports DirectShowLib.WMParams
Imports System.Threading

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    'Declare variables used for pan center

    'Declare current map layer

    'Declare the width of the map area

    'Declare the height of the map area

    'Declaring the maximum rectangle

    'Declaring the selection rectangle




    Public Sub DT_Show_Update()
        Dim GetSQL As String
        Dim MapTop As Double
        Dim MapDown As Double
        Dim MapLeft As Double
        Dim MapRight As Double

        ' In "map" mode, degrees per pixel are linear: pWidth(MapLayer)/1024. In the other mode,
        ' latitude goes through PixelToDegree and longitude uses pGWidth at the offset layer
        ' MapLayer + mapLayerDiff.
        If MapComp = "map" Then

            'Update DT_Show
            MapTop = CenterY + MapHeight / 2 * pWidth(MapLayer) / 1024
            MapDown = CenterY - MapHeight / 2 * pWidth(MapLayer) / 1024
            MapLeft = CenterX - MapWidth / 2 * pWidth(MapLayer) / 1024
            MapRight = CenterX + MapWidth / 2 * pWidth(MapLayer) / 1024
        Else
            'Update DT_Show
            MapTop = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "N")
            MapDown = PixelToDegree(MapLayer, CenterY, MapHeight / 2, "S")
            MapLeft = CenterX - (MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024)
            MapRight = CenterX + (MapWidth / 2 * pGWidth(MapLayer + mapLayerDiff) / 1024)


        End If

        ' When the view runs past the ±180 meridian on only one side, the overflow is folded onto
        ' the other side as a second X range. For example, MapLeft = -190 gives -180..MapRight or
        ' 170..180, and MapRight = 190 gives MapLeft..180 or -180..-170. If both edges overflow,
        ' one plain range is used.
        If MapLeft < -180 And MapRight > 180 Then
            GetSQL = GPSQueryStr & " and X between " & MapLeft & " and " & MapRight & " and Y between " & MapDown & " and " & MapTop & " order by GPSTime"
        ElseIf MapLeft < -180 Then
            GetSQL = GPSQueryStr & " and (X between " & -180 & " and " & MapRight & " or X between " & 180 - (-180 - MapLeft) & " and " & 180 & ") and Y between " & MapDown & " and " & MapTop & " order by GPSTime"
        ElseIf MapRight > 180 Then
            GetSQL = GPSQueryStr & " and (X between " & MapLeft & " and " & 180 & " or X between " & -180 & " and " & -180 + (MapRight - 180) & ") and Y between " & MapDown & " and " & MapTop & " order by GPSTime"

        Else
            GetSQL = GPSQueryStr & " and X between " & MapLeft & " and " & MapRight & " and Y between " & MapDown & " and " & MapTop & " order by GPSTime"
        End If

        DT_Show = UDB_ExecuteSQL(GetSQL)
        ' DataTable is a reference type, so DT_Show and dtTimeLimit point at the same table after
        ' this line.
        dtTimeLimit = DT_Show

    End Sub


    Private Sub btnDelPicCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelPicCancel.Click
        PanelDelPic.Visible = False
    End Sub

    Private Sub UpdateAddPIC(ByVal ST As Date, ByVal ET As Date)
        ' More than 1000 added points is refused. The selection and its three time marks are
        ' cleared and the map is redrawn before exiting.
        If NUDAddPic.Value > 1000 Then
            MsgBox(My.Resources.String0294, , My.Resources.String0231)
            SelectX = 0
            SelectY = 0
            SelectWidth = 0
            SelectHeight = 0
            PICSelectStartTime = Nothing
            PICSelectCenterTime = Nothing
            PICSelectEndTime = Nothing
            ResetMap()
            Exit Sub
        End If
        IsProcessing()
        LastSelectTime = Nothing

        Dim MapTop As Double
        Dim MapDown As Double
        Dim MapLeft As Double
        Dim MapRight As Double


        Dim ShiftStartLeft As Double
        Dim ShiftStartTop As Double
        Dim ShiftEndLeft As Double
        Dim ShiftEndTop As Double

        If MapComp = "map" Then
            MapTop = CenterY + ((MapHeight / 2) - SelectMinY - ((PIC_Size / 2) - 1)) * pWidth(MapLayer) / 1024
            MapDown = CenterY + ((MapHeight / 2) - SelectMaxY - ((PIC_Size / 2) + 1)) * pWidth(MapLayer) / 1024
            MapLeft = CenterX + (SelectMinX - (MapWidth / 2) + ((PIC_Size / 2) - 1)) * pWidth(MapLayer) / 1024
            MapRight = CenterX + (SelectMaxX - (MapWidth / 2) + ((PIC_Size / 2) + 1)) * pWidth(MapLayer) / 1024

            ' Marker shifts are the distance pic0 and pic1 were dragged since the last call,
            ' converted to degrees. Top is subtracted the other way because screen Y grows
            ' downward while latitude grows upward.
            ShiftStartLeft = (pic0.Left - OldPICSelectStartLeft) * pWidth(MapLayer) / 1024
            ShiftStartTop = (OldPICSelectStartTop - pic0.Top) * pWidth(MapLayer) / 1024
            ShiftEndLeft = (pic1.Left - OldPICSelectEndLeft) * pWidth(MapLayer) / 1024
            ShiftEndTop = (OldPICSelectEndTop - pic1.Top) * pWidth(MapLayer) / 1024
        Else
            MapTop = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMinY - ((PIC_Size / 2) - 1), "N")
            MapDown = PixelToDegree(MapLayer, CenterY, MapHeight / 2 - SelectMaxY - ((PIC_Size / 2) + 1), "N")
            MapLeft = CenterX + (SelectMinX - (MapWidth / 2) + ((PIC_Size / 2) - 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024
            MapRight = CenterX + (SelectMaxX - (MapWidth / 2) + ((PIC_Size / 2) + 1)) * pGWidth(MapLayer + mapLayerDiff) / 1024

            ShiftStartLeft = (pic0.Left - OldPICSelectStartLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
            ' Outside "map" mode, latitude is not linear in pixels, so the shift is taken as the
            ' difference of two PixelToDegree results.
            ShiftStartTop = PixelToDegree(MapLayer, CenterY, OldPICSelectStartTop, "N") - PixelToDegree(MapLayer, CenterY, pic0.Top, "N")
            ShiftEndLeft = (pic1.Left - OldPICSelectEndLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
            ShiftEndTop = PixelToDegree(MapLayer, CenterY, OldPICSelectEndTop, "N") - PixelToDegree(MapLayer, CenterY, pic1.Top, "N")

        End If


        ' In EditMode 4, only the centre marker pic2 moves one end. It moves the later end when ET
        ' > ST, otherwise the earlier end, and the other end's shift is zero.
        If EditMode = 4 Then
            If ET > ST Then
                If MapComp = "map" Then
                    ShiftStartLeft = 0
                    ShiftStartTop = 0
                    ShiftEndLeft = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                    ShiftEndTop = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                Else
                    ShiftStartLeft = 0
                    ShiftStartTop = 0
                    ShiftEndLeft = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                    ShiftEndTop = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")

                End If
            Else
                If MapComp = "map" Then
                    ShiftStartLeft = (pic2.Left - OldPICSelectCenterLeft) * pWidth(MapLayer) / 1024
                    ShiftStartTop = (OldPICSelectCenterTop - pic2.Top) * pWidth(MapLayer) / 1024
                    ShiftEndLeft = 0
                    ShiftEndTop = 0
                Else
                    ShiftStartLeft = (pic2.Left - OldPICSelectCenterLeft) * pGWidth(MapLayer + mapLayerDiff) / 1024
                    ShiftStartTop = PixelToDegree(MapLayer, CenterY, OldPICSelectCenterTop, "N") - PixelToDegree(MapLayer, CenterY, pic2.Top, "N")

                    ShiftEndLeft = 0
                    ShiftEndTop = 0
                End If
            End If
        End If

        IfEdit = True

        ' Pushing a new step sets UndoSize to the new index, which drops any redo steps beyond it.
        ' Both arrays grow in step so the indexes match.
        UndoIndex += 1
        UndoSize = UndoIndex
        ReDim Preserve Undo(UndoIndex)
        ReDim Preserve Redo(UndoIndex)

        btn_undo.Enabled = True
        Editing()
        btn_redo.Enabled = False

        Undo(UndoIndex) = ""
        Dim rows() As DataRow
        ' The selection may be made in either direction, so the smaller time is always used as the
        ' lower bound. Rows come back sorted by GPSTime, so rows(0) and the last row are the
        ' endpoints.
        If ET > ST Then
            rows = dtTimeLimit.Select("GPSTime>='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")
        Else
            rows = dtTimeLimit.Select("GPSTime>='" & Format(ET, "yyyy/MM/dd HH:mm:ss") & "' and GPSTime<='" & Format(ST, "yyyy/MM/dd HH:mm:ss") & "'", "GPSTime")

        End If

        Dim Lon_Start As Double = rows(0)("X") + ShiftStartLeft
        Dim Lat_Start As Double = rows(0)("Y") + ShiftStartTop
        Dim Lon_End As Double = rows(rows.Length - 1)("X") + ShiftEndLeft
        Dim Lat_End As Double = rows(rows.Length - 1)("Y") + ShiftEndTop

        Dim GPSTime_Start As Date = rows(0)("GPSTime")
        Dim GPSTime_End As Date = rows(rows.Length - 1)("GPSTime")


        ' Arrays hold rows.Length + NUDAddPic.Value slots (indexes 0 to rows.Length - 1 + N), but
        ' only the interior indexes 1 to M - 1 are filled, where M = rows.Length - 1 + N.
        Dim ArrLon(rows.Length - 1 + NUDAddPic.Value) As Double
        Dim ArrLat(rows.Length - 1 + NUDAddPic.Value) As Double
        Dim ArrTime(rows.Length - 1 + NUDAddPic.Value) As Date

        Dim WriteTime As DateTime = Now
        Dim SQL As String = ""
        ' The "s" format starts with the four-digit year, which picks the per-year GPSData table.
        Dim TableStr As String = ST.ToString("s").Substring(0, 4)
        Dim QueryString As String = "select * from GPSData" & TableStr & " where GPSTime='" & ST.ToString("s") & "'"
        Dim dt As DataTable = UDB_ExecuteSQL(QueryString)
        ' TimeZone is copied from the stored point at ST. Speed, Ang, SCount and SeaLevelAltitude
        ' are copied too, or default to 0 when null, and every inserted point gets the same
        ' values.
        Dim tzone As Integer = dt.Rows(0)("TimeZone")
        Dim speed As Integer = 0

        Dim ang As Integer = 0
        Dim scount As Integer = 0
        Dim salvl As Integer = 0

        If Not dt.Rows(0)("Speed") Is DBNull.Value Then
            speed = dt.Rows(0)("Speed")
        End If
        If Not dt.Rows(0)("Ang") Is DBNull.Value Then
            ang = dt.Rows(0)("Ang")
        End If
        If Not dt.Rows(0)("SCount") Is DBNull.Value Then
            scount = dt.Rows(0)("SCount")
        End If
        If Not dt.Rows(0)("SeaLevelAltitude") Is DBNull.Value Then
            salvl = dt.Rows(0)("SeaLevelAltitude")
        End If


        SQL = "BEGIN;" & vbCrLf
        UndoString = "BEGIN;" & vbCrLf
        For I As Integer = 1 To rows.Length - 1 + NUDAddPic.Value - 1

            ArrLon(I) = Lon_Start + (Lon_End - Lon_Start) * (I) / (rows.Length - 1 + NUDAddPic.Value)
            ArrLat(I) = Lat_Start + (Lat_End - Lat_Start) * (I) / (rows.Length - 1 + NUDAddPic.Value)
            ArrTime(I) = GPSTime_Start.AddSeconds(Int((GPSTime_End - GPSTime_Start).TotalSeconds * (I) / (rows.Length - 1 + NUDAddPic.Value)))
            TableStr = ArrTime(I).ToString("s").Substring(0, 4)

            ' Inserted points are tagged with source and orgsource 99 and IfModify '0', and their
            ' orgX/orgY equal X/Y. All of them share one WriteTime.
            SQL = SQL & "insert into GPSdata" & TableStr & " (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify) values ("
            SQL = SQL & "'" & ArrTime(I).ToString("s") & "'," & tzone & "," & ArrLon(I) & "," & ArrLat(I) & "," & speed & "," & salvl & "," & ang & "," & scount & ",'" & WriteTime.ToString("s") & "',99," & ArrLon(I) & "," & ArrLat(I) & ",99,'0');" & vbCrLf

            ' The undo delete matches on GPSTime, source 99 and this call's WriteTime. This limits
            ' it to the rows this batch inserted.
            UndoString = UndoString & "Delete from GPSData" & TableStr & " where GPSTime='" & ArrTime(I).ToString("s") & "' and source=99 and WriteTime='" & WriteTime.ToString("s") & "';" & vbCrLf
        Next

        SQL = SQL & "COMMIT;" & vbCrLf
        UndoString = UndoString & "COMMIT;" & vbCrLf


        If rows.Length > 0 Then
            LastSelectTime = rows(rows.Length - 1)("GPSTime")
        End If

        ' Both scripts are wrapped in BEGIN/COMMIT so each step applies as one transaction. The
        ' whole track is then reloaded into dtTrack.
        UDB_ExecuteSQL(SQL)
        dtTrack = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

        Redo(UndoIndex) = SQL
        Undo(UndoIndex) = UndoString
        Application.DoEvents()

        ' The GPSHistory rows matched by GPSHistoryQueryString are marked with Status 1 after the
        ' edit.
        QueryString = "update GPSHistory set Status=1 where " & GPSHistoryQueryString
        UDB_ExecuteSQL(QueryString)
        IfEdit = True
        WebToPicturebox()

        dtTimeLimit_Update()
        EndProcessing()
        ResetMap()
        Application.DoEvents()

        ' Current marker positions become the baseline, so the next call measures drag shifts from
        ' here rather than from the earlier position.
        OldPICSelectStartLeft = pic0.Left
        OldPICSelectStartTop = pic0.Top
        OldPICSelectEndLeft = pic1.Left
        OldPICSelectEndTop = pic1.Top
        OldPICSelectCenterLeft = pic2.Left
        OldPICSelectCenterTop = pic2.Top


    End Sub
 
    ''' <summary>
    ''' The two pickers mirror each other. DateTimePicker raises ValueChanged only when the value
    ''' actually changes, so the echo back stops after one round.
    ''' </summary>
    Private Sub DTPAP1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTPAP1.ValueChanged
        Try
            DTPAP2.Value = DTPAP1.Value
        Catch ex As Exception
            Dim StackTrace As String = ex.StackTrace & vbCrLf
            Dim Message As String = ex.Message
            ' Each handler logs through collectErr with its own location code, so errors can be
            ' told apart.
            Dim ErrorLocation As String = "main_079"
            collectErr(StackTrace, Message, ErrorLocation)
        End Try
    End Sub

    Private Sub DTPAP2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTPAP2.ValueChanged
        Try
            DTPAP1.Value = DTPAP2.Value
        Catch ex As Exception
            Dim StackTrace As String = ex.StackTrace & vbCrLf
            Dim Message As String = ex.Message
            Dim ErrorLocation As String = "main_080"
            collectErr(StackTrace, Message, ErrorLocation)
        End Try

    End Sub

    ''' <summary>
    ''' Chart forms take dtTimeLimit, the points currently in view or edited. Nothing happens if no
    ''' table has been loaded yet.
    ''' </summary>
    Private Sub bntShowTimeAltChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTimeAltChart.Click
        If dtTimeLimit Is Nothing Then
            Exit Sub

        End If
        frm_TimeAltitudeChart.DT = dtTimeLimit
        callForm(frm_TimeAltitudeChart, Me)

    End Sub


    Private Sub TimerShowFileInfo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerShowFileInfo.Tick
        ' Once the info window is disabled, the timer turns itself off and does nothing more.
        If f_infoWindowGPS.Enabled = False Then
            TimerShowFileInfo.Enabled = False
            Exit Sub
        End If

        ' KeepWorking is held True only while closeInfoWindow runs and playback restarts.
        KeepWorking = True
        closeInfoWindow()

        ' Playback resumes only while POIs remain (RunIndex < RunPOI.Length). Proceed is set only
        ' when the Timer1 interval exceeds 150 ms.
        If RunIndex < RunPOI.Length Then
            Timer1.Enabled = True
            If Timer1.Interval > 150 Then
                Proceed = True
            Else
                Proceed = False
            End If
            TimerPlayProgressBar.Enabled = True

        End If
        KeepWorking = False
        Application.DoEvents()
        Debug.Print("Keepworking = " & KeepWorking.ToString)

    End Sub

    Public Sub closeInfoWindow()
        ' When media was paused, it is resumed instead of the window being closed. Otherwise the
        ' window is shut and the video timer is stopped.
        If AVinPause = True Then
            Debug.Print("1")


            Try
                ' The timer is set to fire when the remaining clip ends at the current rate:
                ' remaining seconds × 1000 / rate ms. For example, 12 s left at rate 2 gives 6000
                ' ms.
                Dim tmp As Double = (f_infoWindowGPS.AxWindowsMediaPlayer1.currentMedia.duration - f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition)
                TimerShowFileInfo.Interval = tmp * 1000 / getVideoRate()
                f_infoWindowGPS.AxWindowsMediaPlayer1.Ctlcontrols.play()
                f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = getTrackSpeedByTime()
            Catch ex As Exception
                Dim StackTrace As String = ex.StackTrace & vbCrLf
                Dim Message As String = ex.Message
                Dim ErrorLocation As String = "main_965"
                collectErr(StackTrace, Message, ErrorLocation)
            End Try

            TimerShowFileInfo.Enabled = True
            f_infoWindowGPS.AxWindowsMediaPlayer1.Visible = True
            ' The picture is blanked with a new empty bitmap and the browser is emptied, then both
            ' are hidden so only the player shows. The label saved in OldLabel is put back.
            f_infoWindowGPS.PictureBoxInfo.Image = New Bitmap(f_infoWindowGPS.PictureBoxInfo.Width, f_infoWindowGPS.PictureBoxInfo.Height)
            f_infoWindowGPS.AxWebBrowser1.Navigate("")

            f_infoWindowGPS.PictureBoxInfo.Visible = False
            f_infoWindowGPS.AxWebBrowser1.Visible = False
            f_infoWindowGPS.LabInfo3.Text = OldLabel


            UseVideoTimer = True
            Debug.Print("3")
            DefaultSpeed("")
            AVinPause = False

        Else

            OldLabel = ""
            TimerShowFileInfo.Enabled = False
            UseVideoTimer = False
            f_infoWindowGPS.AxWindowsMediaPlayer1.settings.autoStart = False
            f_infoWindowGPS.Close()

        End If


        ' A paused track run restarts its timers, and LastTick is set to now so the pause is not
        ' counted as elapsed time.
        If Paused = True Then
            Timer1.Enabled = True
            If Timer1.Interval > 150 Then
                Proceed = True
            Else
                Proceed = False
            End If
            TimerPlayProgressBar.Enabled = True

            LastTick = Now()
            Paused = False
        End If
    End Sub

    Private Sub btnShowTimeSpeedChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTimeSpeedChart.Click
        If dtTimeLimit Is Nothing Then
            Exit Sub

        End If
        frm_TimeSpeedChart.DT = dtTimeLimit
        callForm(frm_TimeSpeedChart, Me)

    End Sub

End Class
