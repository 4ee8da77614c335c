Imports System.IO

''' <summary>
''' Slide show of the photos selected in the main file list (all of them when none was
''' selected). It advances by itself every few seconds; the buttons and the arrow keys step by
''' hand, space pauses and Esc closes.
''' </summary>
Public Class frm_SlideShow
    Dim PicFiles As New List(Of String)
    Dim PicIndex As Integer = 0

    Private Sub frm_SlideShow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' File list items are keyed by the file's full path.
        For Each item As ListViewItem In frm_main.fileList.SelectedItems
            Select Case LCase(Path.GetExtension(item.Name))
                Case ".jpg", ".jpeg", ".bmp", ".gif", ".png", ".tif", ".tiff"
                    If File.Exists(item.Name) Then PicFiles.Add(item.Name)
            End Select
        Next
        If PicFiles.Count > 0 Then
            ShowPic(0)
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub frm_SlideShow_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If PicFiles.Count = 0 Then
            MsgBox("There is no photo to show.", MsgBoxStyle.Information, Text)
            Close()
        End If
    End Sub

    Private Sub ShowPic(ByVal index As Integer)
        PicIndex = (index + PicFiles.Count) Mod PicFiles.Count
        Dim oldImage As Image = PictureBox1.Image
        ' The picture is copied out of the stream so the file is not kept open.
        Using fs As New FileStream(PicFiles(PicIndex), FileMode.Open, FileAccess.Read)
            Using img As Image = Image.FromStream(fs)
                PictureBox1.Image = New Bitmap(img)
            End Using
        End Using
        If oldImage IsNot Nothing Then oldImage.Dispose()
        lblInfo.Text = (PicIndex + 1) & " / " & PicFiles.Count & "   " & Path.GetFileName(PicFiles(PicIndex))
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ShowPic(PicIndex + 1)
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        ShowPic(PicIndex - 1)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ShowPic(PicIndex + 1)
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        Timer1.Enabled = Not Timer1.Enabled
        btnPlay.Text = IIf(Timer1.Enabled, "Pause", "Play")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Taken before the buttons, which would use the arrows and space themselves.
        If PicFiles.Count > 0 Then
            Select Case keyData
                Case Keys.Left, Keys.PageUp
                    ShowPic(PicIndex - 1)
                    Return True
                Case Keys.Right, Keys.PageDown
                    ShowPic(PicIndex + 1)
                    Return True
                Case Keys.Space
                    btnPlay_Click(btnPlay, EventArgs.Empty)
                    Return True
            End Select
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub frm_SlideShow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Timer1.Enabled = False
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
    End Sub

End Class
