Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Shows an HTML document (the licence text) as plain text, so no browser engine is needed.
''' </summary>
Public Class frm_ShowDoc
    Public FileName As String

    Private Sub frm_ShowDoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not File.Exists(FileName) Then
            RichTextBox1.Text = FileName & vbCrLf & "File does not exist."
            Exit Sub
        End If
        Dim html As String = File.ReadAllText(FileName)
        ' Head, scripts and styles hold no text to read; line and block ends become line breaks,
        ' every other tag is dropped and the entities are decoded.
        html = Regex.Replace(html, "<(head|script|style)[^>]*>.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        html = Regex.Replace(html, "\s*\r?\n\s*", " ")
        html = Regex.Replace(html, "</(p|h[1-6]|table)\s*>", vbCrLf & vbCrLf, RegexOptions.IgnoreCase)
        html = Regex.Replace(html, "<br[^>]*>|</(div|li|tr)\s*>", vbCrLf, RegexOptions.IgnoreCase)
        html = Regex.Replace(html, "<[^>]*>", "")
        html = Regex.Replace(html, " *\r\n *", vbCrLf)
        html = Regex.Replace(html, "(\r\n){3,}", vbCrLf & vbCrLf)
        RichTextBox1.Text = System.Net.WebUtility.HtmlDecode(html).Trim()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
