Imports System.IO
Imports System.Net

''' <summary>
''' Downloads what TextBox1 names: a manual ("Manual_&lt;lang&gt;", a PDF from Doc_URL, opened
''' when done) or a program package (the full one or "Minor", from FileInfo_URL into the update
''' folder for the updater). TextBox1.Tag holds the package version the caller compared.
''' </summary>
Public Class frm_Download
    Dim WithEvents myWebClient As WebClient
    Dim targetFile As String
    Dim isManual As Boolean

    Private Sub frm_Download_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim sourceURL As String
        isManual = TextBox1.Text.StartsWith("Manual_")
        If isManual Then
            sourceURL = Doc_URL & TextBox1.Text & ".pdf"
            targetFile = Application.UserAppDataPath & "\" & TextBox1.Text & ".pdf"
        Else
            sourceURL = FileInfo_URL & TextBox1.Text
            Directory.CreateDirectory(Application.StartupPath & "\update")
            targetFile = Application.StartupPath & "\update\" & TextBox1.Text & ".zip"
        End If
        If File.Exists(targetFile) Then File.SetAttributes(targetFile, FileAttributes.Normal)
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 0
        myWebClient = New WebClient()
        myWebClient.DownloadFileAsync(New Uri(sourceURL), targetFile)
    End Sub

    Private Sub myWebClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs) Handles myWebClient.DownloadProgressChanged
        ProgressBar1.Value = Math.Min(Math.Max(e.ProgressPercentage, 0), 100)
        lblStatus.Text = Format(e.BytesReceived / 1024, "#,##0") & " KB"
    End Sub

    Private Sub myWebClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles myWebClient.DownloadFileCompleted
        If e.Cancelled Then Exit Sub
        If e.Error IsNot Nothing Then
            collectErr(e.Error.StackTrace & vbCrLf, e.Error.Message, "Download_001")
            If File.Exists(targetFile) Then File.Delete(targetFile)
            MsgBox("The download failed." & vbCrLf & e.Error.Message, MsgBoxStyle.Exclamation, Text)
            Close()
            Exit Sub
        End If
        ProgressBar1.Value = ProgressBar1.Maximum
        Dim versionFile As String = Application.StartupPath & "\UptoDateVer.ini"
        If isManual Then
            ' The manual's version is kept as the caller reads it, from the version list it
            ' downloaded.
            SetINIKey("GARVOVIA", TextBox1.Text & "Ver", GetINIKey("GARVOVIA", TextBox1.Text & "Ver", "", versionFile), Application.StartupPath & "\GARVOVIA.ini")
            Close()
            OpenOtherFile(targetFile)
        Else
            Close()
            If MsgBox("The update has been downloaded. Close the program now to install it?", vbYesNo + vbQuestion, Text) = vbYes Then
                StartUpdate = True
                frm_main.Close()
                ' From the login this runs within the main window's start (its Shown event),
                ' where under Mono closing the main window hides it but leaves the program running.
                End
            Else
                ' Kept to install later: the update check reads APDownLoaded from GARVOVIA.ini
                ' and, at login, from the user's plrs.ini.
                SetINIKey("GARVOVIA", "APDownLoaded", CStr(TextBox1.Tag), Application.StartupPath & "\GARVOVIA.ini")
                SetINIKey("GARVOVIA", "APDownLoaded", CStr(TextBox1.Tag), PLRSPath)
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub frm_Download_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If myWebClient IsNot Nothing AndAlso myWebClient.IsBusy Then
            myWebClient.CancelAsync()
        End If
    End Sub

End Class
