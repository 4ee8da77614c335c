' VendorHandler: stand-in for the pages of the vendor's web servers that the program calls
' (Module1 Gkey_URL, Path_URL, Reg_URL, FileInfo_URL and frm_Register's RegisterUndo.asp). It
' answers each in the plain text the program parses; the key and the mirror list are the files
' in App_Data, the update packages the zip files in packages/ (made by start.sh).
' The licence server here knows no registration code, so every activation is refused.
Imports System.IO
Imports System.Text
Imports System.Web

Public Class VendorHandler
    Implements IHttpHandler

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim Request As HttpRequest = context.Request
        Dim Response As HttpResponse = context.Response
        Response.ContentType = "text/plain"
        Response.ContentEncoding = New UTF8Encoding(False)

        Select Case Path.GetFileName(Request.Path).ToLower
            Case "getkey.asp"               ' getGkey reads the whole answer as the Google Maps key
                Response.Write(File.ReadAllText(context.Server.MapPath("~/App_Data/gkey.txt")).Trim)
            Case "getdownloadpath.asp"      ' getDocURL splits the answer at "," into mirror URLs
                Response.Write(File.ReadAllText(context.Server.MapPath("~/App_Data/mirrors.txt")).Trim)
            Case "registercheck.asp"
                ' Answer 2 is the program's "activation failed"; no code is ever activated.
                KeepRequest(Request)
                Response.Write("2")
            Case "registerundo.asp"         ' the program ignores this answer
                KeepRequest(Request)
                Response.Write("0")
            Case "getnewversion.aspx"       ' frm_Download saves the package as update\<name>.zip
                Dim mFile As String = context.Server.MapPath("~/packages/" & Path.GetFileName(Request.QueryString("downloadFile")) & ".zip")
                If File.Exists(mFile) Then
                    Response.ContentType = "application/zip"
                    Response.WriteFile(mFile)
                Else
                    Response.StatusCode = 404
                End If
            Case Else
                Response.StatusCode = 404
        End Select
    End Sub

    ' Each registration request is added as one line to licence.txt in the data folder.
    Private Sub KeepRequest(ByVal Request As HttpRequest)
        Dim DataDir As String = Environment.GetEnvironmentVariable("SERVERS_DATA")
        If DataDir = "" Then Exit Sub
        SyncLock GetType(VendorHandler)
            File.AppendAllText(Path.Combine(DataDir, "licence.txt"), Now.ToString("s") & " " & Path.GetFileName(Request.Path) & " " & Request.Form.ToString & vbLf)
        End SyncLock
    End Sub

End Class
