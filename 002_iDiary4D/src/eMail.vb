' Sends a report message by SMTP from a small form to the address held in MailTo, which the Load
' handler also shows in txtTo. The Send button builds the sender address, attaches a file from the
' startup folder when ErrRpt is set and that file exists, sends the message, and closes the form.
' The Cancel button sets cancel to True and closes the form.
Imports System.Net.Mail

Public Class eMail
    Dim A As Attachment

    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Dim RGen As New Random()
    Public cancel As Boolean = False

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        ' ErrRpt is written back here: it stays True only when it was already True and the file
        ' exists. That value decides whether the attachment is added below.
        If ErrRpt And System.IO.File.Exists(Application.StartupPath & "\forGARVOVIA.txt") Then
            ErrRpt = True
            A = New System.Net.Mail.Attachment(Application.StartupPath & "\forGARVOVIA.txt")
        Else
            ErrRpt = False
        End If

        cancel = False
        Dim from As String
        If InStr(txtFrom.Text, "@") = 0 Then
            If txtFrom.Text = "" Then
                from = UserID & "@mail.sender.example"
            Else
                from = txtFrom.Text & "@mail.sender.example"
            End If
        Else
            from = txtFrom.Text
        End If

        Dim Msg As System.Net.Mail.MailMessage = Nothing
        Dim mailobj As SmtpClient = Nothing
        Try
            Msg = New System.Net.Mail.MailMessage(from, MailTo)
            Msg.Subject = txtSubject.Text
            Msg.Body = txtBody.Text
            If ErrRpt Then
                Msg.Attachments.Add(A)
            End If

            mailobj = New SmtpClient("smtp.mailhost.example")

            ' On failure the form stays open and shows the exception text. The Finally block
            ' disposes the message, the attachment and the client either way.
            mailobj.Send(Msg)
            Me.Close()
            If Not A Is Nothing Then A.Dispose()
            MsgBox(My.Resources.String0553)
        Catch ex As Exception
            MsgBox("Report failed to send: " & ex.Message)
        Finally
            If Not Msg Is Nothing Then Msg.Dispose()
            If Not A Is Nothing Then A.Dispose()
            If Not mailobj Is Nothing Then mailobj.Dispose()
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        cancel = True
        Close()
    End Sub

    Private Sub eMail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtTo.Text = MailTo
    End Sub
End Class
