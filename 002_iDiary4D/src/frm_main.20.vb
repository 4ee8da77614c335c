' Handles three main-form actions: opening the GPS import dialog and switching to the GPS tab,
' deleting the selected entries in the file list, and passing the selected GPS records to the
' export dialog. Deletion depends on which tree view is active. From Treeview1 it removes the
' file's database records, share entries, GPS links and the file on disk. From Treeview2 it
' removes only project links or the user's share entries. Afterwards it refreshes whichever view
' activetab names, then the directory view and the map.
Imports System.Data
Imports System.IO
Imports System.IO.Directory
Imports System.Threading.Thread
Imports System.Data.SQLite
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    'import data 
    Private Sub ts_ImportGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_ImportGPSData.Click, btnImportGPS.Click
        ' The import dialog opens first; if the GPS tab (index 2) is already selected, the layout
        ' is left as it is.
        callForm(frm_ImportGPS, Me)
        If TabDataCtrl.SelectedIndex = 2 Then Exit Sub
        leftPanel.SplitterDistance = leftPanelWidth2
        rightPanel.SplitterDistance = upperPanelHeight2
        TabDataCtrl.SelectedIndex = 2
        ' activetab is kept in step with the selected tab because the delete handler uses it to
        ' choose which view to refresh.
        activetab = "2"
        setActiveTab2()
    End Sub

    Private Sub ts_DelFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_DelFile.Click, btnDelFile.Click, f_del.Click
        Me.Update()
        If fileList.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.String0199, MsgBoxStyle.Exclamation, My.Resources.String0028)
            Exit Sub
        End If
        Dim a, ts, x, d2 As String
        Dim dt1, dt2 As DataTable
        Dim sel, i, itemNO As Integer
        ts = ""
        x = ""
        a = ""
        Dim ad As String = ""
        d2 = ""
        Dim currentFolderClass As String = ""
        dt1 = New DataTable
        dt2 = New DataTable
        itemNO = 0
        Try
            ' In Treeview2, a node whose parent has text is treated as the shared folder by
            ' swapping TreeviewSelectName for filesharedir, which steers the later branches. A
            ' root node has no Parent, so it throws, is logged as main_039 and is otherwise
            ' ignored.
            If (TreeviewSelect = "Treeview2") Then
                currentFolderClass = TreeviewSelectNode.Parent.Text
                If currentFolderClass <> "" Then
                    TreeviewSelectName = Module1.filesharedir
                End If

            End If
        Catch ex As Exception
            Dim errmsg, errsource As String
            errsource = "main_039"
            errmsg = ex.StackTrace & vbNewLine
            Dim strMsg2 As String = ex.Message
            Call collectErr(errmsg, strMsg2, errsource)
        End Try
        ' Each case shows its own confirmation, and answering No exits before anything is changed.
        If TreeviewSelect = "Treeview1" Then
            If MsgBox(My.Resources.String0200 & vbNewLine & My.Resources.String0201, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0202) = MsgBoxResult.No Then Exit Sub
        Else
            If TreeviewSelectName <> Module1.filesharedir Then

                If MsgBox(My.Resources.String0200, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0202) = MsgBoxResult.No Then Exit Sub
            Else
                If MsgBox(My.Resources.String0203 & vbNewLine & My.Resources.String0204, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.String0202) = MsgBoxResult.No Then Exit Sub
            End If
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Single quotes are doubled so the user ID can sit inside SQL string literals; the folder
        ' and file names are escaped the same way below.
        Dim userSql As String = Replace(Module1.UserID, "'", "''")

        ' Each pass works on the first selected item, which the branches below remove from the
        ' list before the next pass.
        For sel = 0 To fileList.SelectedItems.Count - 1

            ' itemNO keeps the index just before the item, so the list can scroll back to it
            ' afterwards; an item at index 5 gives 4, and index 0 leaves the earlier value.
            For i = 0 To fileList.Items.Count - 1
                If fileList.SelectedItems.Item(0).Name = fileList.Items.Item(i).Name Then
                    If i > 0 Then
                        itemNO = i - 1
                    End If
                    Exit For
                End If
            Next
            ts = fileList.SelectedItems.Item(0).Name

            ' Names of file items are full paths, while GPS items have numeric names and are not
            ' parsed. For "C:\data\17\photo.jpg", x becomes "photo.jpg" and a becomes "17", the
            ' parent folder name used as PID.
            If Not IsNumeric(ts) Then
                x = ts.Substring(ts.LastIndexOf("\"c) + 1)
                a = Strings.Left(ts, ts.LastIndexOf("\"c))
                a = a.Substring(a.LastIndexOf("\"c) + 1)
            End If
            Dim dirSql As String = Replace(a, "'", "''")
            Dim fileSql As String = Replace(x, "'", "''")
            If TreeviewSelect = "Treeview1" Then
                sql1 = "select * from ImportFileRec where PID='" & dirSql & "' and Filename='" & fileSql & "'"
                dt1 = UDB_ExecuteSQL(sql1)
                d2 = ""
                ad = TreeviewSelectName
                ' The FID is kept so its LinkTable rows can be deleted after the ImportFileRec
                ' row; files flagged ifGPSLink also have their GPS data removed first.
                If dt1.Rows.Count > 0 Then
                    d2 = dt1.Rows(0)("FID")
                    If dt1.Rows(0)("ifGPSLink") Then
                        delGPSDataFromFile(a, x)
                    End If
                End If
                sql1 = "delete from ImportFileRec where PID='" & dirSql & "' and Filename='" & fileSql & "'"
                dt1 = UDB_ExecuteSQL(sql1)
                If d2 <> "" Then
                    sql2 = "delete from LinkTable where FID=" & d2
                    dt2 = UDB_ExecuteSQL(sql2)
                End If
                sql2 = "delete from FileShared where UserID='" & userSql & "' and filedir='" & dirSql & "' and filename='" & fileSql & "'"
                dt2 = SDB_ExecuteSQL(sql2)
                'delete gpsdata link file
                Dim sqlgps As String = "SELECT name FROM sqlite_master WHERE type='table' and name like 'gpsdata%'"
                Dim dtgps As DataTable = UDB_ExecuteSQL(sqlgps)
                Dim gpsnum As String
                sql2 = ""
                If dtgps.Rows.Count > 0 Then
                    For i = 0 To dtgps.Rows.Count - 1
                        ' Characters 7 to 10 of each matching table name give its number, so
                        ' "gpsdata0001" yields "0001" and an update to GPSData0001. This expects
                        ' at least four characters after the prefix. All the updates go into one
                        ' batch, separated by semicolons.
                        gpsnum = dtgps.Rows(i).Item("name").ToString.Substring(7, 4)
                        sql2 = sql2 & "Update GPSData" & gpsnum & " set FileName=null,PID=null where PID='" & dirSql & "' and FileName='" & fileSql & "';" & vbNewLine
                    Next
                End If
                dt2 = UDB_ExecuteSQL(sql2)
                fileList.SelectedItems.Item(0).Remove()
                fileList.Refresh()
                IconsBig.Images.RemoveByKey(ts)
                ' The read-only attribute is cleared so the delete can succeed. If the delete
                ' still fails, the error is logged as main_040, and the database rows are already
                ' gone.
                Try
                    IO.File.SetAttributes(ts, FileAttributes.Normal)
                    IO.File.Delete(ts)
                Catch ex As Exception
                    Dim errmsg, errsource As String
                    errsource = "main_040"
                    errmsg = ex.StackTrace & vbNewLine
                    Dim strMsg2 As String = ex.Message
                    Call collectErr(errmsg, strMsg2, errsource)
                End Try
                SetINIKey(x, Nothing, Nothing, Strings.Left(ts, ts.LastIndexOf("\"c)) & "\plrs.ini")
            Else
                'proj edit&shared 
                If (TreeviewSelectName <> Module1.filesharedir) Then
                    ' In a project view, a file item removes its LinkTable row for this project
                    ' (PPID) and its FID. A numeric item is a GPS entry whose ImageKey holds the
                    ' GPSID.
                    If Not IsNumeric(fileList.SelectedItems.Item(0).Name) Then


                        sql1 = "select * from ImportFileRec where PID='" & dirSql & "' and Filename='" & fileSql & "'"
                        dt1 = UDB_ExecuteSQL(sql1)
                        d2 = dt1.Rows(0)("FID")
                        ad = TreeviewSelectName
                        sql2 = "delete from LinkTable where PPID=" & ad & " and FID=" & d2
                        dt2 = UDB_ExecuteSQL(sql2)
                    Else
                        ad = TreeviewSelectName
                        sql2 = "delete from GPSLinkTable where PPID=" & ad & " and GPSID=" & fileList.SelectedItems.Item(0).ImageKey
                        dt2 = UDB_ExecuteSQL(sql2)
                    End If
                    fileList.SelectedItems.Item(0).Remove()
                    fileList.Refresh()
                Else
                    ' In the shared folder, only the current user's share entry is removed; the
                    ' file itself is left untouched.
                    sql1 = "select * from FileShared where UserID='" & userSql & "' and filedir='" & dirSql & "' and filename='" & fileSql & "'"
                    dt1 = SDB_ExecuteSQL(sql1)
                    If dt1.Rows.Count <> 0 Then
                        sql2 = "delete from FileShared where UserID='" & userSql & "' and filedir='" & dirSql & "' and filename='" & fileSql & "'"
                        dt2 = SDB_ExecuteSQL(sql2)
                        fileList.SelectedItems.Item(0).Remove()
                        fileList.Refresh()
                    End If
                End If
            End If

        Next

        If activetab = "2" Then ListGPSHistory()
        If activetab = "0" Then showProjectLink()
        showDir()
        ' After removals, itemNO may no longer be a valid index, so any exception is logged as
        ' main_951 rather than raised.
        Try
            fileList.EnsureVisible(itemNO)
        Catch ex As Exception
            Dim errmsg, errsource As String
            errsource = "main_951"
            errmsg = ex.StackTrace & vbNewLine
            Dim strMsg2 As String = ex.Message
            Call collectErr(errmsg, strMsg2, errsource)
        End Try

        ResetMap()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ts_ExportGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_ExportGPSData.Click, g_ExportGPSData.Click, btnExportGPS.Click
        If ListViewGPSData.SelectedItems.Count > 0 Then
            Dim NO1 As Integer
            For NO1 = 0 To ListViewGPSData.SelectedItems.Count - 1
                ' ReDim Preserve sets the upper bound to NO1 on each pass. The array therefore
                ' ends with exactly one entry per selected item, even if a previous export left it
                ' longer.
                ReDim Preserve Module1.exportlist(NO1)
                Module1.exportlist(NO1) = ListViewGPSData.SelectedItems(NO1).Name
            Next
            callForm(frm_ExportGPS, Me)

        Else
            MsgBox(My.Resources.String0205, MsgBoxStyle.Exclamation, My.Resources.String0028)
        End If
    End Sub


End Class
