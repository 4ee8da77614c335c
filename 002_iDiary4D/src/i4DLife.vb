Imports System.IO
Imports System.Net

''' <summary>
''' Uploads the theme selected in the main window to the web diary: log in, pick a category,
''' then send the diary entry (SubIn), each linked track with its points (TripIn, GPSIn), the
''' file rows and the cover (FilesIn) and the files themselves by FTP to the address the login
''' gave, and mark the entry done (StateEdit). When a step fails, what was sent is removed
''' (DeleteAllTable).
''' </summary>
Public Class i4DLife
    Dim ws As New ServiceReference.WebService
    Dim DTProj As New DataTable
    Dim sql1 As String
    Dim PPID As String = ""
    Dim FTP_IP As String = ""
    Dim WebLanguage As String = ""
    Dim ClassID() As String

    Private Sub i4DLife_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Themes are the top-level nodes of the theme tree, keyed by UserProject.PPID.
        If frm_main.TreeViewTopic.SelectedNode IsNot Nothing Then
            sql1 = "select * from UserProject where PPID=@p0"
            DTProj = UDB_ExecuteSQL(sql1, frm_main.TreeViewTopic.SelectedNode.Name)
        End If
        If DTProj.Rows.Count > 0 Then
            PPID = DTProj.Rows(0).Item("PPID").ToString
            lblTheme.Text = DTProj.Rows(0).Item("PName").ToString
            txtMemo.Text = DTProj.Rows(0).Item("PMemo").ToString
        End If
    End Sub

    Private Sub i4DLife_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If PPID = "" Then
            MsgBox("Please select a theme first.", MsgBoxStyle.Information, Text)
            Close()
        End If
    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        Dim ftpname As String = "", ftpword As String = "", user As String = ""
        Dim remaining As String = "", fip As String = "", uselanguage As String = ""
        Dim list1 As String = "", list2 As String = ""
        Me.Cursor = Cursors.WaitCursor
        Try
            ws.Login(txtID.Text, txtPass.Text, ftpname, ftpword, user, remaining, fip, uselanguage)
            ' The categories come as two comma-separated lists: the ids and the names.
            If user <> "" Then ws.ClassGet(uselanguage, list1, list2)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "i4DLife_001")
            MsgBox("The web diary cannot be reached." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        ' A wrong ID or password returns no user.
        If user = "" Then
            MsgBox("The user ID or password is wrong.", MsgBoxStyle.Exclamation, Text)
            txtPass.Text = ""
            txtPass.Focus()
            Exit Sub
        End If

        PLRS_UserID = user
        FTP_ID = ftpname
        FTP_Pass = ftpword
        PLRS_Size = remaining
        FTP_IP = fip
        WebLanguage = uselanguage
        lblRemaining.Text = "Remaining space: " & remaining & " bytes"
        ClassID = Split(list1, ",")
        cboClass.Items.Clear()
        If list2 <> "" Then cboClass.Items.AddRange(Split(list2, ","))
        If cboClass.Items.Count > 0 Then cboClass.SelectedIndex = 0
        btnUpload.Enabled = True
    End Sub

    Private Function FilePath(ByVal row As DataRow) As String
        Return Application.StartupPath & "\User\" & UserID & "\File\" & row.Item("PID").ToString & "\" & row.Item("Filename").ToString
    End Function

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        If cboClass.SelectedIndex < 0 Then
            MsgBox("Please pick a category.", MsgBoxStyle.Information, Text)
            Exit Sub
        End If

        sql1 = "select B.* from LinkTable as A,ImportFileRec as B where A.FID=B.FID and A.PPID=@p0"
        Dim DTFiles As DataTable = UDB_ExecuteSQL(sql1, PPID)
        DTFiles.TableName = "ImportFileRec"
        uploadfilesize = 0
        For Each row As DataRow In DTFiles.Rows
            If File.Exists(FilePath(row)) Then uploadfilesize += New FileInfo(FilePath(row)).Length
        Next
        If uploadfilesize > Val(PLRS_Size) Then
            MsgBox("There is not enough space left on the web diary for the files of this theme.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If

        sql1 = "select B.* from GPSLinkTable as A,GPSHistory as B where A.GPSID=B.GPSID and A.PPID=@p0 order by B.StartTime"
        Dim DTTrack As DataTable = UDB_ExecuteSQL(sql1, PPID)

        Dim coverFileName As String = "", coverPID As String = ""
        If Not IsDBNull(DTProj.Rows(0).Item("CoverFID")) Then
            sql1 = "select * from ImportFileRec where FID=@p0"
            Dim DTCover As DataTable = UDB_ExecuteSQL(sql1, DTProj.Rows(0).Item("CoverFID"))
            If DTCover.Rows.Count > 0 Then
                coverFileName = DTCover.Rows(0).Item("Filename").ToString
                coverPID = DTCover.Rows(0).Item("PID").ToString
            End If
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = DTTrack.Rows.Count + DTFiles.Rows.Count + 2
        btnUpload.Enabled = False
        btnLogin.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Dim sub_id As String = ""
        Try
            ShowStep("Creating the diary entry...")
            sub_id = ws.SubIn(PLRS_UserID, lblTheme.Text, txtMemo.Text, ClassID(cboClass.SelectedIndex), WebLanguage)
            For Each track As DataRow In DTTrack.Rows
                Dim StartTime As Date = CDate(track.Item("StartTime"))
                Dim EndTime As Date = CDate(track.Item("EndTime"))
                Dim TimeZone As Double = Val(track.Item("TimeZone").ToString)
                ' Times are stored in UTC; the trip is named by its local times.
                Dim tripname As String = StartTime.AddHours(TimeZone).ToString("yyyy/MM/dd HH:mm") & " ~ " & EndTime.AddHours(TimeZone).ToString("yyyy/MM/dd HH:mm")
                ShowStep("Uploading the track " & tripname & "...")
                Dim trip_id As String = ws.TripIn(sub_id, tripname, StartTime.ToString("s"), EndTime.ToString("s"), TimeZone)
                sql1 = "select GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang from GPSData where GPSTime>=@p0 and GPSTime<=@p1 order by GPSTime"
                Dim DTGPS As DataTable = UDB_ExecuteSQL(sql1, StartTime.ToString("s"), EndTime.ToString("s"))
                DTGPS.TableName = "GPSData"
                ws.GPSIn(PLRS_UserID, trip_id, DTGPS)
            Next
            ws.FilesIn(PLRS_UserID, sub_id, DTFiles, coverFileName, coverPID)
            ' The files go by FTP into <entry>/<album>/<file name>, as the rows name them.
            Dim madeDirs As New List(Of String)
            For Each row As DataRow In DTFiles.Rows
                ShowStep("Uploading " & row.Item("Filename").ToString & "...")
                Dim dirURL As String = "ftp://" & FTP_IP & "/" & Uri.EscapeDataString(sub_id)
                FtpMakeDir(dirURL, madeDirs)
                dirURL &= "/" & Uri.EscapeDataString(row.Item("PID").ToString)
                FtpMakeDir(dirURL, madeDirs)
                Dim req As FtpWebRequest = FtpRequest(dirURL & "/" & Uri.EscapeDataString(row.Item("Filename").ToString), WebRequestMethods.Ftp.UploadFile)
                Using fs As FileStream = File.OpenRead(FilePath(row)), rs As Stream = req.GetRequestStream()
                    fs.CopyTo(rs)
                End Using
                req.GetResponse().Close()
            Next
            ShowStep("Finishing...")
            ws.StateEdit(sub_id)
            ShowStep("The theme has been uploaded.")
        Catch ex As Exception
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "i4DLife_002")
            If sub_id <> "" Then
                Try
                    ws.DeleteAllTable(PLRS_UserID, sub_id)
                Catch ex2 As Exception
                    collectErr(ex2.StackTrace & vbCrLf, ex2.Message, "i4DLife_003")
                End Try
            End If
            Me.Cursor = Cursors.Default
            btnUpload.Enabled = True
            btnLogin.Enabled = True
            lblStatus.Text = ""
            MsgBox("The upload failed, and what was sent has been removed." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default

        If MsgBox("The theme has been uploaded. Open the web diary page now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
            Try
                Process.Start(ws.webset())
            Catch ex As Exception
                collectErr(ex.StackTrace & vbCrLf, ex.Message, "i4DLife_004")
            End Try
        End If
        Close()
    End Sub

    Private Sub ShowStep(ByVal msg As String)
        lblStatus.Text = msg
        If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
        Application.DoEvents()
    End Sub

    Private Function FtpRequest(ByVal url As String, ByVal method As String) As FtpWebRequest
        Dim req As FtpWebRequest = CType(WebRequest.Create(url), FtpWebRequest)
        req.Credentials = New NetworkCredential(FTP_ID, FTP_Pass)
        req.Method = method
        req.UseBinary = True
        Return req
    End Function

    Private Sub FtpMakeDir(ByVal url As String, ByVal madeDirs As List(Of String))
        If madeDirs.Contains(url) Then Exit Sub
        Try
            FtpRequest(url, WebRequestMethods.Ftp.MakeDirectory).GetResponse().Close()
        Catch ex As WebException
            ' The folder is already there.
        End Try
        madeDirs.Add(url)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
