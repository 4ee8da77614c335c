''' <summary>
''' Exports a log to a file the user picks. The export button runs garvoviaPTR's downloadSelectData
''' on a background thread, which is told to write a fixed log file in the startup folder. Meanwhile
''' the UI thread loops, reading garvoviaPTR's status and record counters to move the progress bar.
''' Once the status reads "END", the log is copied to the chosen path and the form closes.
''' </summary>
Public Class frm_ExportPTRToFile

    Private Sub frm_ExportPTRToFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtExportPTRFile.Text = ""
        If UserID = "" Then

        Else
            ' Points the shared object at the per-user folder; an empty UserID leaves PTR_IdPath
            ' as it was.
            garvoviaPTR.PTR_IdPath = Application.StartupPath & "\user\" & UserID
        End If
    End Sub


    Private Sub btnPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath.Click
        Dim dlgSave As SaveFileDialog = New SaveFileDialog

        dlgSave.FileName = "PTRLog.txt"
        dlgSave.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        dlgSave.FilterIndex = 1

        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtExportPTRFile.Text = dlgSave.FileName
        End If
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ' With no target path chosen, nothing is started and the form stays open.
        If txtExportPTRFile.Text = "" Then
            MsgBox(My.Resources.String0078)
            Exit Sub
        End If


        Try
            Dim tInvokeThread As Threading.Thread
            Me.ProgressBar1.Value = 0
            Me.UseWaitCursor = True
            Me.btnExport.Enabled = False
            Me.btnCancel.Enabled = False
            Application.DoEvents()
            ' The download runs off the UI thread so the polling loop below can keep pumping
            ' messages with DoEvents.
            tInvokeThread = New Threading.Thread(AddressOf downloadSelectPTRData)
            tInvokeThread.Start()
            Me.Timer1.Interval = 1
            Me.Timer1.Enabled = True

            garvoviaPTR.setDownloadStatus("START")
            Application.DoEvents()
            ' Only the status "END" ends the outer loop. The inner loop sets Maximum before Value
            ' so Value stays in range; at index 30 of 120, the bar shows a quarter.
            Do While Not garvoviaPTR.getDownloadStatus() = "END"
                Do While garvoviaPTR.getDownloadRecIndex < garvoviaPTR.getDownloadRecTotal
                    Me.ProgressBar1.Maximum = garvoviaPTR.getDownloadRecTotal
                    Me.ProgressBar1.Value = garvoviaPTR.getDownloadRecIndex
                    Application.DoEvents()
                Loop
            Loop
            ' Copies the log file that downloadSelectPTRData set as PTR_LogFile.
            FileCopy(Application.StartupPath & "\PTRLog_GARVOVIA.txt", txtExportPTRFile.Text)
            MsgBox(My.Resources.String0079)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Closes the dialog whether the export finished or threw. Closed before it is disposed,
        ' so that Mono enables again the windows its ShowDialog disabled.
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub txtExportDirName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub downloadSelectPTRData()
        Application.DoEvents()
        garvoviaPTR.PTR_IdPath = Application.StartupPath & "\user\" & UserID
        garvoviaPTR.PTR_LogFile = Application.StartupPath & "\PTRLog_GARVOVIA.txt"
        garvoviaPTR.downloadSelectData()
        Threading.Thread.Sleep(1000)
        ' Timer1 is stopped only after a one-second pause that follows the download.
        Me.Timer1.Enabled = False
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The first tick comes 1 ms after the export starts; later ticks come every 200 ms.
        Me.Timer1.Interval = 200
        Application.DoEvents()
    End Sub

End Class
