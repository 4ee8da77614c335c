Imports System.IO
Imports System.Text

''' <summary>
''' Imports GPS logger text logs that the user picks. Each file goes through the same pipeline as
''' the device's log in frm_ImportGPS_PTR: ReadGPSData splits it into tracks, ProcessGPSData checks
''' them against the stored tracks (frm_OverlayGPSDialog) and writes them to GPSTemp and
''' GPSHistory, and CopyGPSTempToGPSData moves the points into the per-year GPSData tables.
''' ProgressBar1 follows the current file. ProgressBar2 and Ratio2 follow all files, counted in
''' bytes: sizePerGPSData is the bytes of the current file per step of ProgressBar1.
''' </summary>
Public Class frm_ImportGPS

    Public sizePerGPSData As Double = 0

    Private Sub frm_ImportGPS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This is cleared on each load. Only a non-empty value later replaces focusGPSID.
        focusGPSIDTmp = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        OpenFileDialog1.InitialDirectory = getOpenGPSDir()
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        recordOpenGPSDir(Path.GetDirectoryName(OpenFileDialog1.FileName) & "\")

        Dim totalSize As Long = 0
        Dim doneSize As Long = 0
        For Each fileName As String In OpenFileDialog1.FileNames
            totalSize += FileLen(fileName)
        Next

        Button1.Enabled = False
        Button2.Enabled = False
        Me.UseWaitCursor = True
        ProgressBar2.Maximum = Math.Max(totalSize, 1)
        ProgressBar2.Value = 0
        Ratio2.Text = "0 %"
        DoAll = 0

        Try
            For Each fileName As String In OpenFileDialog1.FileNames
                Label1.Text = Path.GetFileName(fileName)
                ' As in frm_ImportGPS_PTR the bar has 2.25 steps per line, e.g. 400 lines give 900.
                ProgressBar1.Maximum = Math.Max(CInt(File.ReadAllLines(fileName, Encoding.GetEncoding(950)).Length * 2.25), 1)
                ProgressBar1.Value = 0
                sizePerGPSData = FileLen(fileName) / ProgressBar1.Maximum
                Application.DoEvents()

                ' ReadGPSData leaves the list untouched for an empty file, so the previous file's
                ' tracks are dropped first.
                TrackDataList.Clear()
                ReadGPSData(fileName)
                ProcessGPSData(Me)
                CopyGPSTempToGPSData()

                doneSize += FileLen(fileName)
                ProgressBar2.Value = Math.Min(doneSize, ProgressBar2.Maximum)
                Ratio2.Text = Int(ProgressBar2.Value / ProgressBar2.Maximum * 100) & " %"
            Next

            If focusGPSIDTmp <> "" Then focusGPSID = focusGPSIDTmp
            frm_main.showGPSHistory()

            If frm_main.TabDataCtrl.SelectedIndex <> 2 Then
                frm_main.TabDataCtrl.SelectedIndex = 2
                frm_main.setActiveTab2()
            End If  'Go to last import History

            Me.Close()
        Catch ex As Exception
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "ImportGPS_001")
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Button1.Enabled = True
            Button2.Enabled = True
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
