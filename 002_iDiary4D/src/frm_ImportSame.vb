Imports System.Runtime.InteropServices

''' <summary>
''' Asked while files are picked for import when a file of the same name is already in the list.
''' frm_ImportFile adds the icons of the listed file's folder, the listed file and the new file
''' (in that order) and fills the labels. The answer goes into ImportSameMode: 1 replace, 2 replace
''' all, 3 keep, 4 keep all.
''' </summary>
Public Class frm_ImportSame

    Dim imageCount As Integer = 0

    Private Sub frm_ImportSame_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The next question starts on a fresh window with no icons.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Shows the shell's large icon of a file or folder in the next picture box.
    ''' </summary>
    Public Sub AddImages32(ByVal strFileName As String)
        Dim SHFI As New SHFILEINFO
        ' ByValTStr fields are fixed-size buffers, so the strings are pre-filled to the declared
        ' sizes of 260 and 80.
        SHFI.szDisplayName = New String(Chr(0), MAX_PATH)
        SHFI.szTypeName = New String(Chr(0), 80)
        Dim ret As IntPtr = SHGetFileInfo(strFileName, 0, SHFI, Marshal.SizeOf(SHFI), SHGFI_ICON)
        Dim bitmap As Bitmap = Icon.FromHandle(SHFI.hIcon).ToBitmap()

        Select Case imageCount
            Case 0 : PictureBox1.Image = bitmap
            Case 1 : PictureBox2.Image = bitmap
            Case Else : PictureBox3.Image = bitmap
        End Select
        imageCount += 1
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        ImportSameMode = 1
        Me.Close()
    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
        ImportSameMode = 2
        Me.Close()
    End Sub

    Private Sub btnKeep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeep.Click
        ImportSameMode = 3
        Me.Close()
    End Sub

    Private Sub btnKeepAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeepAll.Click
        ImportSameMode = 4
        Me.Close()
    End Sub
End Class
