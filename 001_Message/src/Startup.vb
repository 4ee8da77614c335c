' Hidden startup form that reads a UTF-8 note from the user's temp folder into TextLine, sets the
' UI culture from its first line, then shows Message modally and closes.
Imports System.Text
Imports System.IO
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Threading

Public Class Startup

    Public TextLine() As String

    Private Sub Startup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False
        Dim targetFile As String = Path.GetTempPath & "RITINote.txt"
        If File.Exists(targetFile) Then
            Dim objReader As New System.IO.StreamReader(targetFile, Encoding.UTF8)
            Dim index As Integer = 0
            Dim strRead As String = objReader.ReadToEnd
            objReader.Close()
            ' Splits only on CR+LF, so LF-only text stays one element; an empty file still yields
            ' one empty element, so TextLine(0) exists.
            TextLine = Split(strRead, vbCrLf)
            If index = 0 Then
                ' A first line such as "note_en" selects English; anything else falls back to the
                ' invariant culture.
                If TextLine(0).Contains("_en") = True Then
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
                Else
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("")
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("")
                End If
            End If
        Else
            MsgBox("File Does Not Exist")
            Me.Close()
            Exit Sub
        End If

        ' Culture is set first so the Message default instance is created under it; ShowDialog
        ' blocks until it closes.
        Message.ShowDialog()
        Me.Close()
    End Sub
End Class
