' Adds linearly interpolated GPS points between two recorded fixes at a chosen step and records
' SQL for undoing and redoing the change. It also keeps the media player's playback rate and the
' TrackSpeed control in step, switches the map between road and satellite views, and enters
' marker-editing mode. After each database change, the track table DT is reloaded, the map
' snapshot is refreshed, and the points are redrawn.
Imports System.Data.SQLite
Imports System.Threading
Imports System.Runtime.InteropServices
Partial Public Class frm_GPSTrack
    Inherits System.Windows.Forms.Form

#Region "Player"
#End Region
    ''' <summary>
    ''' The rows for ST and ET must both exist, because drS(1) is read. Sorting by GPSTime makes
    ''' drS(0) the earlier fix whichever argument comes first. Example: fixes 10 s apart with a step
    ''' of 3 give 10\3 = 3 points at +3, +6 and +9 s. Their fractions are 0.3, 0.6 and 0.9, so X
    ''' going from 100 to 200 gives 130, 160 and 190.
    ''' </summary>
    Private Sub UpdateAddPICBySec(ByVal ST As Date, ByVal ET As Date)
        IsProcessing()

        LastSelectTime = Nothing

        Dim drS() As DataRow
        Dim SBINIT As String
        Dim i As Integer
        Dim SubSecIndex As Integer
        Dim TimeNai As Integer
        Dim X, Y, speed, Alt As Double
        Dim SCount As Integer
        Dim TestGPSTime As Date
        Dim drAry() As DataRow

        SubSecIndex = NUDAddPicBySec.Value
        SCount = Math.Abs(ST.Subtract(ET).TotalSeconds)

        ' Times are compared as sortable "s" strings, so stored GPSTime values must use the same
        ' text format.
        drS = DT.Select("GPSTime='" & ST.ToString("s") & "' or GPSTime='" & ET.ToString("s") & "'", "GPSTime")
        If drS.Length > 0 Then
        End If

        TimeNai = SCount \ SubSecIndex

        ' Inserted timestamps count forward from the earlier fix, not from ST.
        TestGPSTime = drS(0)("GPSTime")
        SBINIT = ""
        SBINIT = "BEGIN;" & vbCrLf
        UndoString = "BEGIN;" & vbCrLf
        For i = 1 To TimeNai
            X = drS(0)("X") + ((drS(1)("X") - drS(0)("X")) * ((SubSecIndex * i) / SCount))
            Y = drS(0)("Y") + ((drS(1)("Y") - drS(0)("Y")) * ((SubSecIndex * i) / SCount))
            Alt = drS(0)("SeaLevelAltitude") + ((drS(1)("SeaLevelAltitude") - drS(0)("SeaLevelAltitude")) * ((SubSecIndex * i) / SCount))
            speed = drS(0)("speed") + ((drS(1)("speed") - drS(0)("speed")) * ((SubSecIndex * i) / SCount))
            TestGPSTime = TestGPSTime.AddSeconds(SubSecIndex)
            drAry = DT.Select("GPSTime='" & TestGPSTime.ToString("s") & "'", "GPSTime")
            ' A time that already has a row is skipped, but the interpolation still advances past
            ' it.
            If drAry.Length = 0 Then
                ' TimeZone, Ang and SCount are copied from the earlier fix. orgX and orgY repeat
                ' the interpolated position.
                SBINIT = SBINIT & "insert into GPSdata (GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,source,orgX,orgY,orgsource,IfModify) values ('" & TestGPSTime.ToString("s") & "'," & drS(0)("TimeZone") & "," & X & "," & Y & "," & speed & "," & Alt & "," & drS(0)("Ang") & "," & drS(0)("SCount") & ",'" _
                      & Now.ToString("s") & "',99," & X & "," & Y & ",99,'0');" & vbCrLf
                ' The undo script deletes only the rows this call inserted.
                UndoString = UndoString & "Delete from GPSData where GPSTime='" & TestGPSTime.ToString("s") & "';" & vbCrLf
            End If
        Next
        SBINIT = SBINIT & "COMMIT;" & vbCrLf
        UndoString = UndoString & "COMMIT;" & vbCrLf
        UDB_ExecuteSQL(SBINIT)

        ' DT is reloaded so later Select calls and the redraw see the new rows.
        DT = UDB_ExecuteSQL(GPSQueryStr & " order by GPSTime")

        ' Undo and Redo grow together, so one index holds both a forward script and its inverse.
        UndoIndex += 1
        ReDim Preserve Undo(UndoIndex)
        ReDim Preserve Redo(UndoIndex)
        Redo(UndoIndex) = SBINIT
        Undo(UndoIndex) = UndoString

        SBINIT = "update GPSHistory set Status=1 where " & GPSHistoryQueryString
        UDB_ExecuteSQL(SBINIT)
        WebToPicturebox()
        DT_Show_Update()

        DrawPoint()
        PictureBox1.Image = bmp
        PictureBox1.Update()
        TransparentPictureBox1.Update()
    End Sub


    ''' <summary>
    ''' Returns 0 when no rate button is checked.
    ''' </summary>
    Public Function getVideoRate() As Integer
        If rdoPlay1.Checked Then
            getVideoRate = 1
        ElseIf rdoPlay2.Checked Then
            getVideoRate = 2
        ElseIf rdoPlay4.Checked Then
            getVideoRate = 4
        ElseIf rdoPlay8.Checked Then
            getVideoRate = 8
        End If
    End Function

    ''' <summary>
    ''' Runs on every change of the button's checked state, in either direction.
    ''' </summary>
    Private Sub rdoPlay1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoPlay1.CheckedChanged
        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 1
        If UseVideoTimer Then
            ' TrackSpeed mirrors the player rate only while the video timer drives playback.
            TrackSpeed.Value = f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate
        End If
    End Sub

    Private Sub rdoPlay2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoPlay2.CheckedChanged
        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 2
        If UseVideoTimer Then
            TrackSpeed.Value = f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate
        End If
    End Sub

    Private Sub rdoPlay4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoPlay4.CheckedChanged
        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 4
        If UseVideoTimer Then
            TrackSpeed.Value = f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate
        End If
    End Sub

    Private Sub rdoPlay8_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoPlay8.CheckedChanged
        f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate = 8

        If UseVideoTimer Then
            TrackSpeed.Value = f_infoWindowGPS.AxWindowsMediaPlayer1.settings.rate
        End If
    End Sub

    Private Sub btnMap_Click(sender As System.Object, e As System.EventArgs) Handles btnMap.Click
        MapType = 0
        btnSatMap.ForeColor = Color.Black
        btnMap.ForeColor = Color.CornflowerBlue

        ' Script errors are ignored so that the snapshot below is still taken.
        Try
            ' The number passed to the script is the opposite of MapType: MapType 0 sends 1.
            runScript("", "setGoogleMapType(1);")
        Catch ex As Exception

        End Try


        WebToPicturebox()
    End Sub

    Private Sub btnShowSatMap_Click(sender As System.Object, e As System.EventArgs) Handles btnSatMap.Click
        MapType = 1
        btnSatMap.ForeColor = Color.CornflowerBlue
        btnMap.ForeColor = Color.Black

        Try
            runScript("", "setGoogleMapType(0);")
            ' Pauses one second before WebToPicturebox captures the page. Unlike the road view,
            ' this path also calls ResetMap.
            Threading.Thread.Sleep(1000)
        Catch ex As Exception

        End Try

        WebToPicturebox()
        ResetMap()

    End Sub

    Private Sub 編輯標識點ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 編輯標識點ToolStripMenuItem.Click
        EditMode = 7
        btnEditMode.ToolTipText = "選取標識點，可進行標識點的內容編輯。"
        chkEditMode()
        '編輯標識點
        pic0.Visible = False
        pic1.Visible = False
        pic2.Visible = False
        btnEditMode.Text = "編輯標識點 "
    End Sub

    Private Function getTrackSpeedByTime() As Integer
        ' Maps the slider value to powers of two: 1→1, 2→2, 3→4, 4→8. These match the four rates
        ' set by the radio buttons.
        getTrackSpeedByTime = 2 ^ (TrackSpeed.Value - 1)
    End Function

End Class
