''' <summary>
''' Shows the files linked to a track point while a track is hovered or replayed: a picture, a
''' video or audio clip, a document or a flag note. The owner window (frm_main or frm_GPSTrack)
''' fills the labels and the viewer and keeps the linked rows in its DTInfo; with more than one row
''' it turns Timer3 on, and each tick then shows the next row.
''' </summary>
Public Class f_infoWindowGPS

    Private Sub f_infoWindowGPS_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Timer3.Enabled = False
        ' A clip still playing is stopped so it does not go on sounding after the window is gone.
        AxWindowsMediaPlayer1.Ctlcontrols.stop()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The owner's PIC_Index is the row last shown, so this tick shows PIC_Index + 1 and counts it
    ''' as PIC_Index + 2 from one. After the last row the index goes back to -1, so row 0 comes
    ''' next.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer3.Tick
        Dim src As Object = Me.Owner
        If src Is Nothing Then src = frm_main
        Try
            Dim dt As DataTable = src.DTInfo
            If dt Is Nothing OrElse dt.Rows.Count < 2 Then
                Timer3.Enabled = False
                Exit Sub
            End If
            If src.PIC_Index + 1 >= dt.Rows.Count Then src.PIC_Index = -1
            Dim row As DataRow = dt.Rows(src.PIC_Index + 1)
            LabInfo3.Text = My.Resources.String0005 & dt.Rows.Count & My.Resources.String0094 & src.PIC_Index + 2 & My.Resources.String0095
            src.PIC_Index += 1
            If src.PIC_Index + 1 = dt.Rows.Count Then src.PIC_Index = -1

            Dim tp As Date = row.Item("GPSTime")
            ' Stored times are UTC; a row that carries its own zone is shown in that zone.
            If dt.Columns.Contains("TimeZone") Then
                tp = ToLocalTime(tp, row.Item("TimeZone"))
            Else
                tp = ToLocalTime(tp)
            End If
            LabInfo4.Text = row.Item("Filename").ToString & My.Resources.String0008 & Format(tp, "yyyy/MM/dd HH:mm:ss")
            ShowFile(row)
        Catch ex As Exception
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "infoWindowGPS_001")
        End Try
    End Sub

    ''' <summary>
    ''' Puts one linked row in the viewer the way the owners do: a picture in PictureBoxInfo, video
    ''' or audio in the player, a flag point's note in RichTextBox1 and any other file in the
    ''' browser.
    ''' </summary>
    Private Sub ShowFile(ByVal row As DataRow)
        PictureBoxInfo.Visible = False
        AxWindowsMediaPlayer1.Visible = False
        AxWebBrowser1.Visible = False
        RichTextBox1.Visible = False
        AxWindowsMediaPlayer1.settings.autoStart = False

        If row.Table.Columns.Contains("flag") AndAlso UCase(row.Item("flag").ToString) = "L" AndAlso row.Item("Filename").ToString = "" Then
            Dim dtFlag As DataTable = UDB_ExecuteSQL("select * from FlagMark where GPSTime='" & CDate(row.Item("GPSTime")).ToString("s") & "'")
            If dtFlag.Rows.Count > 0 Then
                RichTextBox1.Text = dtFlag.Rows(0).Item("content")
                RichTextBox1.BringToFront()
                RichTextBox1.Visible = True
            End If
            Exit Sub
        End If

        Dim fullPath As String = Application.StartupPath & "\User\" & UserID & "\File\" & row.Item("PID") & "\" & row.Item("Filename")
        Dim fileExt As String = IO.Path.GetExtension(fullPath)
        Select Case getFileType(fileExt)
            Case "pic"
                PictureBoxInfo.Image = Image.FromFile(fullPath)
                PictureBoxInfo.BringToFront()
                PictureBoxInfo.Visible = True
            Case "video", "audio"
                AxWindowsMediaPlayer1.settings.autoStart = True
                AxWindowsMediaPlayer1.URL = fullPath
                AxWindowsMediaPlayer1.Width = Panel2.Width
                AxWindowsMediaPlayer1.Height = Panel2.Height
                AxWindowsMediaPlayer1.BringToFront()
                AxWindowsMediaPlayer1.Visible = True
            Case Else
                Dim pdfToolBar As String = ""
                ' The PDF open parameter toolbar=0 asks the viewer to hide its toolbar.
                If LCase(fileExt) = ".pdf" Then pdfToolBar = "#toolbar=0"
                AxWebBrowser1.Navigate(fullPath & pdfToolBar)
                AxWebBrowser1.BringToFront()
                AxWebBrowser1.Visible = True
        End Select
    End Sub
End Class
