Imports System.IO
Imports System.Text

''' <summary>
''' Shown when a Pocket PC is connected. Imports the GPS log taken from it through the same
''' pipeline as frm_ImportGPS_PTR: ReadGPSData, ProcessGPSData (overlap check, GPSTemp,
''' GPSHistory) and CopyGPSTempToGPSData into the per-year GPSData tables.
''' </summary>
Public Class frm_ImportGPS_PPC

    Private Sub frm_ImportGPS_PPC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This is cleared on each load. Only a non-empty value later replaces focusGPSID.
        focusGPSIDTmp = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        OpenFileDialog1.InitialDirectory = getOpenGPSDir()
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim fileName As String = OpenFileDialog1.FileName
        recordOpenGPSDir(Path.GetDirectoryName(fileName) & "\")

        Button1.Enabled = False
        Button2.Enabled = False
        Me.UseWaitCursor = True
        Label1.Text = Path.GetFileName(fileName)
        ' As in frm_ImportGPS_PTR the bar has 2.25 steps per line, e.g. 400 lines give 900.
        ProgressBar1.Maximum = Math.Max(CInt(File.ReadAllLines(fileName, Encoding.GetEncoding(950)).Length * 2.25), 1)
        ProgressBar1.Value = 0
        Ratio1.Text = "0 %"
        DoAll = 0
        Application.DoEvents()

        Try
            ' ReadGPSData leaves the list untouched for an empty file, so earlier tracks are
            ' dropped first.
            TrackDataList.Clear()
            ReadGPSData(fileName)
            ProcessGPSData(Me)
            CopyGPSTempToGPSData()

            If focusGPSIDTmp <> "" Then focusGPSID = focusGPSIDTmp
            frm_main.showGPSHistory()

            If frm_main.TabDataCtrl.SelectedIndex <> 2 Then
                frm_main.TabDataCtrl.SelectedIndex = 2
                frm_main.setActiveTab2()
            End If  'Go to last import History

            Me.Close()
        Catch ex As Exception
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "ImportGPS_PPC_001")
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
