' WebService: stand-in for the web diary's SOAP service (namespace http://www.zalvora.com/) that the
' program's proxy ServiceReference.WebService calls. Same operations, parameters and results as the
' proxy declares. It keeps what it receives under the data folder named by SERVERS_DATA:
'   users.txt                      one user a line: id,password,ftpname,ftpword,quota bytes,language
'   web\entries\<sub_id>\          entry.xml (the diary entry), files.xml (the file rows)
'   web\trips\<trip_id>\           trip.xml (the track), gps.xml (its points)
'   ftp\<ftpname>\                 the user's FTP folder (the FTP server writes there)
Imports System.Configuration
Imports System.Data
Imports System.IO
Imports System.Web.Services

<WebService([Namespace]:="http://www.zalvora.com/")> _
<WebServiceBinding(Name:="WebServiceSoap", ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class WebService
    Inherits System.Web.Services.WebService

    Private Shared ReadOnly Lock As New Object

    Friend Shared Function DataPath(ByVal ParamArray parts() As String) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("SERVERS_DATA"), Path.Combine(parts))
    End Function

    ' The user's line of users.txt, or Nothing.
    Private Shared Function FindUser(ByVal userid As String) As String()
        For Each line As String In File.ReadAllLines(DataPath("users.txt"))
            Dim f() As String = line.Split(","c)
            If f.Length >= 6 AndAlso f(0) = userid Then Return f
        Next
        Return Nothing
    End Function

    Private Shared Function FolderSize(ByVal dir As String) As Long
        Dim size As Long = 0
        If Directory.Exists(dir) Then
            For Each f As String In Directory.GetFiles(dir, "*", SearchOption.AllDirectories)
                size += New FileInfo(f).Length
            Next
        End If
        Return size
    End Function

    ' The next free number among the folders under dir.
    Private Shared Function NextID(ByVal dir As String) As String
        Dim last As Integer = 0
        Directory.CreateDirectory(dir)
        For Each d As String In Directory.GetDirectories(dir)
            last = Math.Max(last, CInt(Val(Path.GetFileName(d))))
        Next
        Directory.CreateDirectory(Path.Combine(dir, CStr(last + 1)))
        Return CStr(last + 1)
    End Function

    Private Shared Function ReadTable(ByVal file As String) As DataTable
        Dim dt As New DataTable
        dt.ReadXml(file)
        Return dt
    End Function

    Private Shared Sub WriteTable(ByVal dt As DataTable, ByVal file As String)
        dt.WriteXml(file, XmlWriteMode.WriteSchema)
    End Sub

    ' A wrong user ID or password returns "0" and empty outputs.
    <WebMethod()> _
    Public Function Login(ByVal username As String, ByVal password As String, ByRef ftpname As String, ByRef ftpword As String, ByRef user As String, ByRef remaining As String, ByRef fip As String, ByRef uselanguage As String) As String
        Dim f() As String = FindUser(username)
        If f Is Nothing OrElse f(1) <> password Then
            ftpname = "" : ftpword = "" : user = "" : remaining = "" : fip = "" : uselanguage = ""
            Return "0"
        End If
        ftpname = f(2)
        ftpword = f(3)
        user = f(0)
        remaining = CStr(CLng(f(4)) - FolderSize(DataPath("ftp", f(2))))
        fip = ConfigurationManager.AppSettings("FtpAddress")
        uselanguage = f(5)
        Return "1"
    End Function

    ' The categories: list1 the ids, list2 the names, both comma-separated; returns their count.
    <WebMethod()> _
    Public Function ClassGet(ByVal APINI As String, ByRef list1 As String, ByRef list2 As String) As String
        Dim ids As New List(Of String), names As New List(Of String)
        For Each line As String In File.ReadAllLines(Server.MapPath("~/App_Data/classes.txt"))
            Dim f() As String = line.Split(New Char() {","c}, 2)
            If f.Length = 2 Then
                ids.Add(f(0))
                names.Add(f(1))
            End If
        Next
        list1 = String.Join(",", ids.ToArray)
        list2 = String.Join(",", names.ToArray)
        Return CStr(ids.Count)
    End Function

    ' A new diary entry; returns its sub_id.
    <WebMethod()> _
    Public Function SubIn(ByVal useracount As String, ByVal subname As String, ByVal submemo As String, ByVal subkind As String, ByVal uselanguage As String) As String
        Dim sub_id As String
        SyncLock Lock
            sub_id = NextID(DataPath("web", "entries"))
        End SyncLock
        Dim dt As New DataTable("Entry")
        For Each col As String In New String() {"SubID", "UserID", "SubName", "SubMemo", "SubKind", "UseLanguage", "State", "CoverFileName", "CoverPID", "WriteTime"}
            dt.Columns.Add(col)
        Next
        dt.Rows.Add(sub_id, useracount, subname, submemo, subkind, uselanguage, "0", "", "", Now.ToString("s"))
        WriteTable(dt, DataPath("web", "entries", sub_id, "entry.xml"))
        Return sub_id
    End Function

    ' A track of the entry sub_id; returns its trip_id.
    <WebMethod()> _
    Public Function TripIn(ByVal sub_id As String, ByVal tripname As String, ByVal starttime As String, ByVal endtime As String, ByVal timezone As Double) As String
        If Not File.Exists(DataPath("web", "entries", sub_id, "entry.xml")) Then Throw New ArgumentException("No diary entry " & sub_id)
        Dim trip_id As String
        SyncLock Lock
            trip_id = NextID(DataPath("web", "trips"))
        End SyncLock
        Dim dt As New DataTable("Trip")
        For Each col As String In New String() {"TripID", "SubID", "TripName", "StartTime", "EndTime", "TimeZone"}
            dt.Columns.Add(col)
        Next
        dt.Rows.Add(trip_id, sub_id, tripname, starttime, endtime, timezone.ToString(Globalization.CultureInfo.InvariantCulture))
        WriteTable(dt, DataPath("web", "trips", trip_id, "trip.xml"))
        Return trip_id
    End Function

    ' The points of the track trip_id; a second call adds its rows.
    <WebMethod()> _
    Public Sub GPSIn(ByVal userid As String, ByVal trip_id As String, ByVal APdt As DataTable)
        Dim file As String = DataPath("web", "trips", trip_id, "gps.xml")
        If Not IO.File.Exists(DataPath("web", "trips", trip_id, "trip.xml")) Then Throw New ArgumentException("No track " & trip_id)
        If IO.File.Exists(file) Then
            Dim dt As DataTable = ReadTable(file)
            dt.Merge(APdt)
            APdt = dt
        End If
        WriteTable(APdt, file)
    End Sub

    ' The file rows of the entry sub_id and its cover.
    <WebMethod()> _
    Public Sub FilesIn(ByVal userid As String, ByVal sub_id As String, ByVal APfiles As DataTable, ByVal coverFileName As String, ByVal coverPID As String)
        Dim entry As DataTable = ReadTable(DataPath("web", "entries", sub_id, "entry.xml"))
        entry.Rows(0)("CoverFileName") = coverFileName
        entry.Rows(0)("CoverPID") = coverPID
        WriteTable(entry, DataPath("web", "entries", sub_id, "entry.xml"))
        WriteTable(APfiles, DataPath("web", "entries", sub_id, "files.xml"))
    End Sub

    ' The entry sd is complete and shown on the web diary.
    <WebMethod()> _
    Public Sub StateEdit(ByVal sd As String)
        Dim entry As DataTable = ReadTable(DataPath("web", "entries", sd, "entry.xml"))
        entry.Rows(0)("State") = "1"
        WriteTable(entry, DataPath("web", "entries", sd, "entry.xml"))
    End Sub

    ' Removes the entry subid of userid: its tracks, file rows and uploaded files.
    <WebMethod()> _
    Public Sub DeleteAllTable(ByVal userid As String, ByVal subid As String)
        Dim entryDir As String = DataPath("web", "entries", subid)
        If Not File.Exists(Path.Combine(entryDir, "entry.xml")) Then Exit Sub
        If ReadTable(Path.Combine(entryDir, "entry.xml")).Rows(0)("UserID").ToString <> userid Then Exit Sub
        If Directory.Exists(DataPath("web", "trips")) Then
            For Each d As String In Directory.GetDirectories(DataPath("web", "trips"))
                If File.Exists(Path.Combine(d, "trip.xml")) AndAlso ReadTable(Path.Combine(d, "trip.xml")).Rows(0)("SubID").ToString = subid Then
                    Directory.Delete(d, True)
                End If
            Next
        End If
        Dim f() As String = FindUser(userid)
        If f IsNot Nothing AndAlso Directory.Exists(DataPath("ftp", f(2), subid)) Then Directory.Delete(DataPath("ftp", f(2), subid), True)
        Directory.Delete(entryDir, True)
    End Sub

    ' The address of the web diary pages.
    <WebMethod()> _
    Public Function webset() As String
        Return ConfigurationManager.AppSettings("WebSite")
    End Function

End Class
