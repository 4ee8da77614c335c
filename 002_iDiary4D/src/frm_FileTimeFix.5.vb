' Restores original file times and drives the form's map view. The undo handler walks every entry
' in filelist. For names ending in ".jpg" it writes a time read from the file back as
' DateTimeOriginal using exiftool. For every entry it resets FileTime in ImportFileRec to
' origTime. Zoom and double-click handlers send scripts to the map through runScript and update
' MapLayer or the centre, then WebToPicturebox captures the visible browser control into bmp and
' overlays bmp2. MapComp decides which of the two browser controls is shown and captured, and
' MouseDown sets the drag state that the double-click handler checks.
Imports System.IO
Imports System.Data.SQLite
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports Microsoft.WindowsAPICodePack.Shell
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports WMPLib


Partial Public Class frm_FileTimeFix
	Inherits System.Windows.Forms.Form

	Private Sub btnUndoOrig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndoOrig.Click
		Dim fPath As String = "" 'full path of the file
		Dim fName As String = ""  'filename with extension
		Dim fDir As String = "" 'folder name used as PID
		Dim orgFileTime As String = ""

		Dim k As Integer = 0

		' result is True when the user answers No, and the whole undo is then cancelled.
		Dim result As Boolean = MsgBox(My.Resources.String0090, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.String0091) = MsgBoxResult.No
		If result = True Then
			Exit Sub
		End If
		Me.Update()

		ProgressBar1.Visible = True
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = filelist.Items.Count
		ProgressBar1.Value = 0
		' The three arrays are rebuilt at the list's size, so index k in each refers to the same
		' file; an empty list gives zero-length arrays and the loop does not run.
		ReDim FileNameList(filelist.Items.Count - 1)
		ReDim FilePathList(filelist.Items.Count - 1)
		ReDim FileTimeList(filelist.Items.Count - 1)
		For k = 0 To filelist.Items.Count - 1
			fPath = filelist.Items(k).Name
			fName = filelist.Items(k).Text
			' The parent folder's name becomes the PID: for "C:\data\P01\a.jpg", Left gives
			' "C:\data\P01" and the Substring gives "P01".
			fDir= VB.Left(fPath, fPath.LastIndexOf("\"))
			fDir= fDir.Substring(fDir.LastIndexOf("\") + 1)
			' The comparison is exact, so only names ending in lowercase ".jpg" get their embedded
			' time rewritten.
			If VB.Right(fName, 4) = ".jpg" Then
				' The read-only flag is cleared so exiftool can overwrite the file, and it is set
				' again afterwards whatever the file's attributes were before.
				System.IO.File.SetAttributes(fPath, FileAttributes.Normal)
				orgFileTime = Module1.ChangeDateFormat(Module1.ReadJpgCreateTime(fPath))
				' Wait is True with a timeout of -1, so this blocks until exiftool exits and the
				' attribute change below runs after the write.
				Shell("""" & Application.StartupPath & "\exiftool.exe"" -DateTimeOriginal=""" & orgFileTime & """ -overWrite_original """ & fPath & """", AppWinStyle.Hide, True, -1)
				System.IO.File.SetAttributes(fPath, FileAttributes.ReadOnly)
			End If
			' Single quotes are doubled so names containing an apostrophe stay valid SQL literals.
			sql1= "select * from ImportFileRec where Filename='" & fName.Replace("'", "''") & "' and PID='" & fDir.Replace("'", "''") & "'"
			DT1= Module1.UDB_ExecuteSQL(sql1)
			FileNameList(k) = fName
			FilePathList(k) = fPath
			' This records the time as it stands before the update below, in sortable "s" form,
			' e.g. 2020-05-01T10:00:00, taken from the first matching row.
			FileTimeList(k) = CDate(DT1.Rows(0)("FileTime")).ToString("s")
			' This copies the stored origTime column back into FileTime and clears the modified
			' flag for this PID and filename.
			sql1 = "update ImportFileRec set FileTime=origTime,IfTimeModify=0 where PID='" & fDir.Replace("'", "''") & "'  and filename='" & fName.Replace("'", "''") & "'"
			Module1.UDB_ExecuteSQL(sql1)
			' DT1 still holds the row read before the update, and it is passed on only for files
			' flagged as the program's own.
			if DT1.Rows(0)("myOwnFile")=true Then UpdateFileGPSData(DT1)

			ProgressBar1.Value += 1
		Next

		' The main form's GPS history is refreshed once, after all files have been processed.
		frm_main.ListGPSHistory()

		ProgressBar1.Visible = False
		' orgFileTime holds the time of the last .jpg in the list; if no file ends in ".jpg" it
		' stays empty and the times shown are left as they are.
		If orgFileTime <> "" Then
			lblFileTime.Text = orgFileTime
			lblFixedTime.Text = orgFileTime

			origFileTime.Value= CDate(orgFileTime)
			txtSDate.Value= CDate(orgFileTime)
			FileTime = orgFileTime
		End If

		MsgBox(My.Resources.String0092, MsgBoxStyle.Information, My.Resources.String0011)
	End Sub

	Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
		' After Close and Dispose the form's controls can no longer be used, so focus goes back to
		' the main form.
		Me.Close()
		Me.Dispose()
		frm_main.Focus()
	End Sub

	Private Sub btnTrack_Click(sender As Object, e As EventArgs) Handles btnTrack.Click
		Dim NtpTime As Date
		Dim timediff As Long
		NtpTime= CDate(lblFileTime.Text)
		' The offset in seconds is the chosen track time minus the shown file time, e.g. 10:00:30
		' against 10:00:00 gives +30.
		timediff= CLng(txtSDateTrack.Value.Subtract(NtpTime).TotalSeconds)
		AdjustTime(timediff)

		' After the shift, the chosen time becomes the displayed and original time, and all manual
		' offset fields return to zero.
		frm_main.resetDTFile()
		lblFileTime.Text = txtSDateTrack.Text
		lblFixedTime.Text = txtSDateTrack.Text
		origFileTime.Value= txtSDateTrack.Value
		txtYear.Value = 0
		txtMonth.Value = 0
		txtDay.Value = 0
		txtHour.Value = 0
		txtMin.Value = 0
		txtSec.Value = 0
		Me.Close()
		Me.Dispose()
		frm_main.Focus()
	End Sub

	Private Sub changeMapShow()
		' Any value other than "map" shows the Google control.
		If MapComp = "map" Then
			WebMap.Visible= True
			WebGoogleMap.Visible= False
		Else
			WebMap.Visible= False
			WebGoogleMap.Visible= True
		End If
	End Sub

	Public Sub WebToPicturebox()
		Dim g As Graphics
		' Without a network this returns before IsProcessing, so no matching EndProcessing is
		' needed.
		If Not My.Computer.Network.IsAvailable Then
			NetworkNotAvailable()
			Exit Sub
		End If
		If Not frmMainLoadFinish Then Exit Sub
		IsProcessing()
		Try
			If MapComp= "map" Then
				WebMap.Update()
				WebMap.DrawToBitmap(bmp, New Rectangle(WebMap.Location.X, WebMap.Location.Y, WebMap.Width, WebMap.Height))
			Else
				' Pending window messages are processed so the Google control can repaint before
				' it is captured.
				Application.DoEvents()
				WebGoogleMap.Update()
				WebGoogleMap.DrawToBitmap(bmp, New Rectangle(WebGoogleMap.Location.X, WebGoogleMap.Location.Y, WebGoogleMap.Width, WebGoogleMap.Height))
			End If
			' Overlays and both browsers are moved back to the origin, undoing any offset left by
			' dragging.
			PictureBox1.Top= 0
			PictureBox1.Left= 0

			TransparentPictureBox1.Top= 0
			TransparentPictureBox1.Left= 0
			WebMap.Top= 0
			WebMap.Left= 0
			WebGoogleMap.Top= 0
			WebGoogleMap.Left= 0
		Catch ex As Exception

		End Try
		' The update timer is restarted with a count of 4 after each capture.
		TimerMapUpdateCount= 4
		TimerMapUpdate.Enabled = True

		If TimerMapUpdate.Enabled=False then
			if mapHeight=0 then mapHeight=1
		End If
		' The transparent overlay bitmap bmp2 is drawn on top of the captured map before bmp is
		' shown.
		g = Graphics.FromImage(bmp)
		g.DrawImage(bmp2, 0, 0)
		PictureBox1.Image = bmp
		PictureBox1.Update()
		EndProcessing()
		ZoomToLayer = False

	End Sub

	Private Sub BtnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomIn.Click
		' The overlay is replaced with a blank bitmap before the limit check, so it is cleared
		' even when no zoom happens.
		bmp2 = New Bitmap(mapWidth, MapHeight)
		TransparentPictureBox1.Image = bmp2
		'Do nothing if we are at the highest zoom level
		If trackBarZoom.Value = trackBarZoom.Maximum Then
			Exit Sub
		End If
		lblGPSTimeInfo.Visible = False
		trackBarZoom.Value = trackBarZoom.Value + 1
		chkTrackBarZoomValue()

		Try
			' runScript gets one script per map, each with its own layer offset added to the track
			' bar level.
			runScript("ZoomTo(" & trackBarZoom.Value + mapLayerDiffMap & ");", "ZoomTo(" & trackBarZoom.Value + mapLayerDiff & ");", True)
		Catch ex As Exception
			Dim strStkTrace1 As String = ex.StackTrace & System.Environment.NewLine
			Dim ErrMsg As String = ex.Message
			Dim strMessage As String = "FileTimeFix_015"

			collectErr(strStkTrace1, ErrMsg, strMessage)
		End Try
		' MapLayer follows the track bar, and the map is reset and captured again at the new
		' level.
		MapLayer = trackBarZoom.Value
		ResetMap()
		WebToPicturebox()
	End Sub

	Private Sub BtnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomOut.Click
		bmp2 = New Bitmap(mapWidth, MapHeight)
		TransparentPictureBox1.Image = bmp2

		If trackBarZoom.Value = trackBarZoom.Minimum Then
			Exit Sub
		End If
		lblGPSTimeInfo.Visible = False
		trackBarZoom.Value = trackBarZoom.Value - 1
		chkTrackBarZoomValue()
		' With OSM, level 1 is skipped and the level stays at 2.
		If OSM And trackBarZoom.Value = 1 Then trackBarZoom.Value = 2
		Try
			runScript("ZoomTo(" & trackBarZoom.Value + mapLayerDiffMap & ");", "ZoomTo(" & trackBarZoom.Value + mapLayerDiff & ");", True)
		Catch ex As Exception
			Dim strStkTrace1 As String = ex.StackTrace & System.Environment.NewLine
			Dim ErrMsg As String = ex.Message
			Dim strMessage As String = "FileTimeFix_016"

			collectErr(strStkTrace1, ErrMsg, strMessage)
		End Try
		MapLayer = trackBarZoom.Value
		ResetMap()
		WebToPicturebox()
	End Sub

	Private Sub TransparentPictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseDoubleClick
		'Move center of map to new location
		'MapClick is disabled while cursor is being dragged
		'Offset = location of double click - half height/width of picture box
		IsProcessing()
		If m_MouseIsDrag = False Then
			' The click's pixel offset from the box centre is scaled by pWidth(MapLayer)/1024. For
			' a 400-pixel-wide box, a click at x=300 is 100 pixels right; with a pWidth of 2048
			' that moves CenterX by 200. Y is subtracted because screen y grows downward.
			CenterX = CenterX + (((e.X - (TransparentPictureBox1.Width / 2)) * pWidth(MapLayer)) / 1024)
			CenterY = CenterY - (((e.Y - (TransparentPictureBox1.Height / 2)) * pWidth(MapLayer)) / 1024)
			' The new centre decides which map is used.
			If checkLocationInTaiwan(CenterX, Centery, trackBarZoom.Value, WebMap.Height, WebMap.Width, MapComp)=True then
				MapComp= "map"
			Else
				MapComp= "googlemap"
			End If

			TPIC2.Visible= False
			TPIC1.Visible= False
			TPIC0.Visible = False
		End If
		m_MouseIsDown = False
		m_MouseIsDrag = False
		' sender is used late-bound here to move the clicked picture box back to the origin.
		sender.left = 0
		sender.top = 0
		WebMap.Top= 0
		WebMap.Left= 0
		WebGoogleMap.Top= 0
		WebGoogleMap.Left= 0
		'This routine moves center of map to location of double click

		Try
			runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");", True)
		Catch ex As Exception
			Dim strStkTrace1 As String = ex.StackTrace & System.Environment.NewLine
			Dim ErrMsg As String = ex.Message
			Dim strMessage As String = "FileTimeFix_017"

			collectErr(strStkTrace1, ErrMsg, strMessage)
		End Try

		OldCenterX = CenterX
		OldCenterY = CenterY
		Application.DoEvents()
		' The refresh timer is started only when WebMap reports that loading is done.
		if WebMap.StatusText = My.Resources.String0083 or WebMap.StatusText = "Done"  Then
			TimerMapUpdateCount= 4
			TimerMapUpdate.Enabled= True
		End If
		EndProcessing()
	End Sub

	Private Sub TransparentPictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseDown
		'Focus control
		TransparentPictureBox1.Focus()
		'Store current x/y of cursor in old variables
		oldex = e.X
		' Dragging is armed only for the left button in Pan mode, while the right button attaches
		' ContextMenuStrip3 to the form.
		oldey = e.Y
		'Only if the left mouse button was used
		If e.Button = MouseButtons.Left Then
			'Button is down and draggable if Pan
			If MapMode = "Pan" Then
				m_MouseIsDown = True
			Else
				'It is the google map and can not recenter
			End If
		ElseIf e.Button = MouseButtons.Right Then
			ContextMenuStrip3.Enabled = True
			Me.ContextMenuStrip = ContextMenuStrip3
		End If
	End Sub
End Class
