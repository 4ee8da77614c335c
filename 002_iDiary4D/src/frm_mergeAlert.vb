''' <summary>
''' Asked during geotagging when a file already holds a position (from its EXIF) and the track
''' gives another. frm_MergeProcess holds the file name and both positions; the answer goes into
''' frm_MergeProcess.WriteGPSChoice as addFiledataToGPSDataAuto reads it: 1 keeps the file's
''' position and 0 takes the track's, both asking again for the next file; 3 and 2 do the same for
''' all remaining files without asking.
''' </summary>
Public Class frm_mergeAlert

    Private Sub frm_mergeAlert_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frm_mergeAlert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "The file " & frm_MergeProcess.fileNameForDialog & " already has a position. Which one should it keep?"
        Label2.Text = "In the file:  " & frm_MergeProcess.fileGPSLatOld & ", " & frm_MergeProcess.fileGPSLngOld
        Label3.Text = "From the track:  " & frm_MergeProcess.fileGPSLatNew & ", " & frm_MergeProcess.fileGPSLngNew
    End Sub

    Private Sub btnKeep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeep.Click
        frm_MergeProcess.WriteGPSChoice = IIf(CheckBox1.Checked, 3, 1)
        Me.Close()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        frm_MergeProcess.WriteGPSChoice = IIf(CheckBox1.Checked, 2, 0)
        Me.Close()
    End Sub
End Class
