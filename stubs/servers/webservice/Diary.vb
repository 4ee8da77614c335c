' Diary: stand-in for the web diary's page that webset names: lists the completed diary entries the
' WebService stand-in keeps, with their tracks and files.
Imports System.Data
Imports System.IO
Imports System.Web

Public Class Diary
    Implements IHttpHandler

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Private Shared Function ReadTable(ByVal file As String) As DataTable
        Dim dt As New DataTable
        If IO.File.Exists(file) Then dt.ReadXml(file)
        Return dt
    End Function

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim Response As HttpResponse = context.Response
        Response.ContentType = "text/html"
        Response.Write("<html><head><meta charset=""utf-8""><title>Web diary</title></head><body>")
        Dim entries As String = WebService.DataPath("web", "entries")
        If Directory.Exists(entries) Then
            For Each d As String In Directory.GetDirectories(entries)
                Dim entry As DataTable = ReadTable(Path.Combine(d, "entry.xml"))
                If entry.Rows.Count = 0 OrElse entry.Rows(0)("State").ToString <> "1" Then Continue For
                Dim row As DataRow = entry.Rows(0)
                Response.Write("<h2>" & HttpUtility.HtmlEncode(row("SubName").ToString) & "</h2><p>" & HttpUtility.HtmlEncode(row("UserID").ToString & " " & row("WriteTime").ToString) & "</p><p>" & HttpUtility.HtmlEncode(row("SubMemo").ToString) & "</p><ul>")
                Dim trips As String = WebService.DataPath("web", "trips")
                For Each t As String In If(Directory.Exists(trips), Directory.GetDirectories(trips), New String() {})
                    Dim trip As DataTable = ReadTable(Path.Combine(t, "trip.xml"))
                    If trip.Rows.Count = 0 OrElse trip.Rows(0)("SubID").ToString <> row("SubID").ToString Then Continue For
                    Response.Write("<li>" & HttpUtility.HtmlEncode(trip.Rows(0)("TripName").ToString) & ": " & ReadTable(Path.Combine(t, "gps.xml")).Rows.Count & " points</li>")
                Next
                Dim files As DataTable = ReadTable(Path.Combine(d, "files.xml"))
                For Each f As DataRow In files.Rows
                    Response.Write("<li>" & HttpUtility.HtmlEncode(If(files.Columns.Contains("Filename"), f("Filename").ToString, "")) & "</li>")
                Next
                Response.Write("</ul>")
            Next
        End If
        Response.Write("</body></html>")
    End Sub

End Class
