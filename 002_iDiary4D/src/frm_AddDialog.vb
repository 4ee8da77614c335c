' Collects a name, start and end times, a memo and a keyword, then inserts or updates a row in
' UserProject or ImportDir, choosing the table and action by comparing the form's caption with
' four resource strings. For ImportDir rows it also creates or renames the matching folder under
' the user's File directory and carries a renamed album into ImportFileRec and ShareDir. The load
' handler presets the dates from items selected on the main form, and showprojkeyworditem fills
' the keyword list, showing the stored codes ##00 to ##11 as resource labels that Button2_Click
' maps back before saving. A keyword not yet in projkeyword is then appended with the next order
' number.
Imports System.Data.SQLite
Imports System.IO

Public Class frm_AddDialog
    ''' <summary>
    ''' Scratch tables and SQL text shared by the handlers; showprojkeyworditem also overwrites DT1,
    ''' so nothing left in it survives a keyword refresh.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim sql1, sql2 As String

    ''' <summary>
    ''' Leaves without saving by disposing the form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Validates the entry, saves it in the mode chosen by the caption, records a new keyword, then
    ''' disposes the form; a failed check jumps to Err, which sets DialogResult to Retry instead of
    ''' disposing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The quotes are doubled in the text box itself, so PName below is already escaped and is
        ' concatenated into SQL without SqlText.
        txtProjName.Text = txtProjName.Text.Replace("'", "''")
        ' An empty name gets a different message in the UserProject-insert mode than in the other
        ' modes.
        If txtProjName.Text = "" And Me.Text = My.Resources.String0031 Then
            MsgBox(My.Resources.String0032, MsgBoxStyle.Exclamation, My.Resources.String0028)
            GoTo Err
        ElseIf txtProjName.Text = "" Then
            MsgBox(My.Resources.String0033, MsgBoxStyle.Exclamation, My.Resources.String0028)
            GoTo Err
        Else
            ' Typed keywords starting with ## are refused because ## marks the stored codes of the
            ' built-in keywords; this path returns without setting DialogResult.
            If txtProjKeyword.Text.StartsWith("##", StringComparison.Ordinal) Then
                MsgBox(My.Resources.String0450, MsgBoxStyle.Information, My.Resources.String0011)
                Exit Sub
            End If
        End If

        ' The name also becomes a folder name under File, so backslashes turn into underscores,
        ' e.g. a\b becomes a_b.
        Dim PName As String = Replace(txtProjName.Text, "\", "_")
        ' The name as typed, for the album's folder and the tree's focus; only the SQL takes the
        ' doubled quotes.
        Dim PNameTyped As String = Replace(PName, "''", "'")
        Dim PTime As Date = dtpTimeS.Value
        Dim PTimeE As Date = dtpTimeE.Value
        Dim PMemo As String = txtProjmemo.Text
        Dim PKeyword As String = txtProjKeyword.Text
        ' A chosen built-in label is stored as its code, e.g. the String0440 label is saved as
        ' ##04; any other text is stored as typed.
        Select Case txtProjKeyword.Text
            Case My.Resources.String0436 : PKeyword = "##00"
            Case My.Resources.String0437 : PKeyword = "##01"
            Case My.Resources.String0438 : PKeyword = "##02"
            Case My.Resources.String0439 : PKeyword = "##03"
            Case My.Resources.String0440 : PKeyword = "##04"
            Case My.Resources.String0441 : PKeyword = "##05"
            Case My.Resources.String0442 : PKeyword = "##06"
            Case My.Resources.String0443 : PKeyword = "##07"
            Case My.Resources.String0444 : PKeyword = "##08"
            Case My.Resources.String0445 : PKeyword = "##09"
            Case My.Resources.String0446 : PKeyword = "##10"
            Case My.Resources.String0447 : PKeyword = "##11"
        End Select

        ' focusProj keeps the trimmed typed name so the main form can reselect the entry.
        focusProj = PNameTyped.Trim

        ' Rejects a name already in UserProject, then inserts with both dates in the sortable "s"
        ' pattern (yyyy-MM-ddTHH:mm:ss) and refreshes the main form's project links.
        If Me.Text = My.Resources.String0031 Then
            frm_main.recordBrowseProj(focusProj)
            sql2 = "select * from UserProject where PName='" & PName & "'"
            DT2 = UDB_ExecuteSQL(sql2)
            If DT2.Rows.Count <> 0 Then
                MsgBox(My.Resources.String0034, MsgBoxStyle.Exclamation, My.Resources.String0028)
                GoTo Err
            End If
            sql1 = "Insert into UserProject(PName,PTime,PTimeE,PMemo,PKeyWord) values ('" & PName & "','" & PTime.ToString("s") & "','" & PTimeE.ToString("s") & "','" & SqlText(PMemo) & "','" & SqlText(PKeyword) & "')"
            ' A failing insert is swallowed, so the links are refreshed either way.
            Try
                DT1 = UDB_ExecuteSQL(sql1)
            Catch ex As Exception
            End Try
            frm_main.showProjectLink()
        ElseIf Me.Text = My.Resources.String0035 Then
            ' Album rows keep only the start time; after the insert the folder
            ' StartupPath\User\<UserID>\File\<typed name> is created, and CreateDirectory leaves
            ' an existing folder as it is.
            sql2 = "select * from ImportDir where DirName='" & PName & "'"
            DT2 = UDB_ExecuteSQL(sql2)
            If DT2.Rows.Count <> 0 Then
                MsgBox(My.Resources.String0036, MsgBoxStyle.Exclamation, My.Resources.String0028)
                GoTo Err
            End If
            sql1 = "Insert into ImportDir(DirName,DirTime,DirMemo,DirKeyWord) values ('" & PName & "','" & PTime.ToString("s") & "','" & SqlText(PMemo) & "','" & SqlText(PKeyword) & "')"

            DT1 = UDB_ExecuteSQL(sql1)
            frm_main.showDir()
            Dim mfilepath As String
            mfilepath = Application.StartupPath() & "\User\" & UserID & "\File\" & PNameTyped
            Directory.CreateDirectory(mfilepath)

        ElseIf Me.Text = My.Resources.String0037 Then
            frm_main.recordBrowseProj(focusProj)
            ' The row is found by PPID, taken from the Name of the node selected in TreeViewTopic,
            ' so a node must be selected.
            sql1 = "Update UserProject set PName='" & PName & "', PTime='" & PTime.ToString("s") & "',PTimeE='" & PTimeE.ToString("s") & "', PMemo='" & SqlText(PMemo) & "', PKeyWord='" & SqlText(PKeyword) & "' where PPID=" & frm_main.TreeViewTopic.SelectedNode.Name
            Try
                DT1 = UDB_ExecuteSQL(sql1)
            Catch ex As Exception
            End Try

            DT1 = UDB_ExecuteSQL(sql1)
            frm_main.showProjectLink()
        ElseIf Me.Text = My.Resources.String0038 Then
            ' The tree label ends in a suffix opening with "("; Left keeps the text before the
            ' character ahead of the last "(", e.g. "Trip (12)" has "(" at index 5 and yields
            ' "Trip".
            Dim OldDirName As String = frm_main.TreeViewDir.SelectedNode.Text
            OldDirName = Strings.Left(OldDirName, OldDirName.LastIndexOf("("c) - 1)

            NewDirName = PNameTyped
            ' The album stays in focus under its new name, as the tree and the next login find it.
            focusDirID = PNameTyped

            Dim OldDir, NewDir As String
            OldDir = Application.StartupPath() & "\User\" & UserID & "\File\" & OldDirName
            NewDir = Application.StartupPath() & "\User\" & UserID & "\File\" & PNameTyped
            ' The folder is moved only when the path changes; Directory.Move throws if the target
            ' folder already exists.
            If Not OldDir = NewDir Then
                Directory.Move(OldDir, NewDir)
            End If

            ' The album row is found by DID from the Name of the node selected in TreeViewDir.
            sql1 = "Update ImportDir set DirName='" & PName & "', DirTime='" & _
            PTime.ToString("s") & "', DirMemo='" & SqlText(PMemo) & "', DirKeyWord='" & SqlText(PKeyword) & "' where DID=" & frm_main.TreeViewDir.SelectedNode.Name
            UDB_ExecuteSQL(sql1)

            ' Imported files refer to their album by name in PID, so they are moved to the new
            ' name; OldDirName comes from the tree unescaped and needs SqlText here.
            sql1 = "Update ImportFileRec set PID='" & PName & "' where PID='" & SqlText(OldDirName) & "'"
            UDB_ExecuteSQL(sql1)

            ' ShareDir lives in the other database, reached through SDB_ExecuteSQL, and only this
            ' user's rows are renamed.
            sql1 = "Update ShareDir set DirName='" & PName & "' where DirName='" & SqlText(OldDirName) & "' and UserID='" & UserID & "'"
            SDB_ExecuteSQL(sql1)

            ' The tooltip is rebuilt in place because showDir reloads the tree only when the
            ' folder moved; keyword and memo lines are left out when empty.
            Dim ShowInfo As String = ""
            ShowInfo = My.Resources.String0001 & PNameTyped & vbCrLf
            ShowInfo &= My.Resources.String0039 & Format(PTime, "yyyy/MM/dd") & vbCrLf
            ShowInfo &= IIf(PKeyword = "", "", My.Resources.String0040 & PKeyword & vbCrLf)
            ShowInfo &= IIf(PMemo = "", "", My.Resources.String0041 & PMemo & vbCrLf)
            frm_main.TreeViewDir.SelectedNode.ToolTipText = ShowInfo

            If Not OldDir = NewDir Then
                frm_main.showDir()
            End If
        End If

        'find max(id) from keyword db
        If txtProjKeyword.Text <> "" Then
            ' When the keyword is not yet listed, it is inserted with orderid one past the current
            ' max(id), e.g. a max of 7 gives 8, and added to the drop-down so it can be picked
            ' again without a reload.
            Dim dtf, dtk As New DataTable
            Dim sqlkeyword As String = "select keyword from projkeyword where  keyword='" & SqlText(PKeyword) & "'"
            dtf = UDB_ExecuteSQL(sqlkeyword)
            If dtf.Rows.Count = 0 Then
                sqlkeyword = "select max(id) as maxid from projkeyword"
                dtk = UDB_ExecuteSQL(sqlkeyword)
                sqlkeyword = "insert into projKeyword(keyword,orderid) values ('" & SqlText(txtProjKeyword.Text) & "'," & dtk.Rows(0).Item("maxid") + 1 & ")"
                UDB_ExecuteSQL(sqlkeyword)
                txtProjKeyword.Items.Add(txtProjKeyword.Text)
            End If
        End If

        ' Reached only on success; every failed check exits through Err below.
        Me.Dispose()
        Exit Sub
Err:
        Me.DialogResult = Windows.Forms.DialogResult.Retry
    End Sub

    ''' <summary>
    ''' Disposes the form on close only when it ended with OK.
    ''' </summary>
    Private Sub frm_AddDialog_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Captions containing String0042 get the album layout, with no end date or type-edit button;
    ''' every other caption shows the end date, keyword list and button, and presets the dates from
    ''' the main form's selection according to Tag.
    ''' </summary>
    Private Sub frm_AddDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ImeMode = Windows.Forms.ImeMode.OnHalf

        lblSign.Visible = False
        dtpTimeE.Visible = False
        If InStr(Me.Text, My.Resources.String0042) > 0 Then
            Label1.Text = My.Resources.String0043
            btnTypeEdit.Visible = False
        Else
            lblSign.Visible = True
            dtpTimeE.Visible = True
            btnTypeEdit.Visible = True
            txtProjKeyword.Visible = True
            Label3.Visible = True

            If Me.Tag = "GPS" Then
                If frm_main.ListViewGPSData.SelectedItems.Count > 0 Then
                    Dim BTime, ETime As Date
                    ' The GPS list holds two-digit years, so "20" is prefixed before CDate; the
                    ' start comes from column 1 of the first selected item and the end from column
                    ' 2 of the last.
                    BTime = CDate("20" & frm_main.ListViewGPSData.SelectedItems(0).SubItems(1).Text)
                    ETime = CDate("20" & frm_main.ListViewGPSData.SelectedItems(frm_main.ListViewGPSData.SelectedItems.Count - 1).SubItems(2).Text)
                    dtpTimeS.Value = BTime
                    dtpTimeE.Value = ETime
                End If
            ElseIf Me.Tag = "DIR" Then
                Dim DT2 As New DataTable
                If frm_main.fileList.SelectedItems.Count > 0 Then
                    Dim sFName, lFName, sSql As String
                    ' Only the file name after the last backslash of the first and last selected
                    ' items is looked up; ordering by FileTime makes the earlier file the start
                    ' and the later one the end, whichever was selected first.
                    sFName = frm_main.fileList.SelectedItems(0).Name.Substring(frm_main.fileList.SelectedItems(0).Name.LastIndexOf("\"c) + 1)
                    lFName = frm_main.fileList.SelectedItems(frm_main.fileList.SelectedItems.Count - 1).Name.Substring(frm_main.fileList.SelectedItems(frm_main.fileList.SelectedItems.Count - 1).Name.LastIndexOf("\"c) + 1)

                    sSql = "select * from ImportFileRec where FileName in ('" & SqlText(sFName) & "','" & SqlText(lFName) & "') order by FileTime"

                    DT2 = UDB_ExecuteSQL(sSql)
                    If DT2.Rows.Count <> 0 Then
                        Dim EDate, SDate As Date
                        SDate = DT2.Rows(0).Item("FileTime")
                        EDate = DT2.Rows(DT2.Rows.Count - 1).Item("FileTime")
                        dtpTimeS.Value = SDate
                        dtpTimeE.Value = EDate
                    End If
                End If
            End If
        End If
        'showprojkeyworditem
        showprojkeyworditem()
        ' A user with no album yet has no folder keyword to offer.
        If txtProjKeyword.Text = "" And txtProjKeyword.Items.Count > 0 Then
            txtProjKeyword.Text = txtProjKeyword.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' Clears the current keyword, lets the user edit keywords in a modal dialog, then reloads the
    ''' list so the changes show.
    ''' </summary>
    Private Sub btnTypeEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnTypeEdit.Click
        txtProjKeyword.Text = ""
        frm_TopicKeywordEdit.ShowDialog(Me)

        showprojkeyworditem()
    End Sub

    ''' <summary>
    ''' Album captions list the distinct DirKeyWord values in use, in descending order, while other
    ''' captions list ProjKeyword by orderID; stored codes ##00 to ##11 appear as their resource
    ''' labels and any other value appears as stored.
    ''' </summary>
    Private Sub showprojkeyworditem()
        txtProjKeyword.Items.Clear()
        Dim sqlkeyproj As String
        'show projkeyword combox
        If InStr(Me.Text, My.Resources.String0042) > 0 Then
            sqlkeyproj = "select distinct DirKeyWord as keyword from ImportDir order by DirKeyWord desc"
        Else
            sqlkeyproj = "select * from ProjKeyword order by orderID"
        End If
        DT1 = UDB_ExecuteSQL(sqlkeyproj)
        For i As Integer = 0 To DT1.Rows.Count - 1
            Select Case DT1.Rows(i).Item("keyword")
                Case "##00" : txtProjKeyword.Items.Add(My.Resources.String0436)
                Case "##01" : txtProjKeyword.Items.Add(My.Resources.String0437)
                Case "##02" : txtProjKeyword.Items.Add(My.Resources.String0438)
                Case "##03" : txtProjKeyword.Items.Add(My.Resources.String0439)
                Case "##04" : txtProjKeyword.Items.Add(My.Resources.String0440)
                Case "##05" : txtProjKeyword.Items.Add(My.Resources.String0441)
                Case "##06" : txtProjKeyword.Items.Add(My.Resources.String0442)
                Case "##07" : txtProjKeyword.Items.Add(My.Resources.String0443)
                Case "##08" : txtProjKeyword.Items.Add(My.Resources.String0444)
                Case "##09" : txtProjKeyword.Items.Add(My.Resources.String0445)
                Case "##10" : txtProjKeyword.Items.Add(My.Resources.String0446)
                Case "##11" : txtProjKeyword.Items.Add(My.Resources.String0447)
                Case Else : txtProjKeyword.Items.Add(DT1.Rows(i).Item("keyword"))
            End Select
        Next
        Dim lv1fnum As Integer = frm_main.fileList.SelectedItems.Count
    End Sub
End Class
