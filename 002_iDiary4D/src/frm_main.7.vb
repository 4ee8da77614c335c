' Rebuilds the directory tree view from the import database and the share database. First it fills
' any blank DirKeyWord with the year of DirTime. It then adds one root node per distinct keyword,
' a child node under it for each directory with its file count and a tooltip, and finally a root
' node for each other user who shares directories with the current user. If a directory is waiting
' for focus and the second tab is selected, it reselects that directory and refreshes the
' dependent views.
Imports System.Math
Imports System.IO
Imports System.IO.Ports
Imports System.IO.File
Imports System.Data.SQLite
Imports System.Web
Imports WMPLib
Imports System.Text.RegularExpressions
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    Sub showDir()
        Dim tmp As New DataTable
        Dim tmp2 As New DataTable
        Dim recCount As Integer
        Dim i As Integer = 0
        recCount = 0
        TreeViewDir.Nodes.Clear()
        'Depth 1 - Year
        sql1 = "select DID, DirTime from ImportDir where DirKeyWord is null or DirKeyWord = ''"
        tmp = UDB_ExecuteSQL(sql1)
        If tmp.Rows.Count > 0 Then
            ' All updates are joined into one string and executed in a single call.
            sql1 = ""
            For i = 0 To tmp.Rows.Count - 1
                sql1 &= "update ImportDir set DirKeyWord = strftime('%Y', '" & CDate(tmp.Rows(i)("DirTime")).ToString("s") & "') Where DID = " & tmp.Rows(i)("DID") & "; "
            Next
            UDB_ExecuteSQL(sql1)
        End If

        Try
            sql1 = "select distinct DirKeyWord from ImportDir order by DirKeyWord desc"
            tmp = UDB_ExecuteSQL(sql1)
        Catch ex As Exception
            Dim str1 As String = ex.StackTrace & vbNewLine
            Dim str2 As String = ex.Message
            Dim src As String = "main_012"
            collectErr(str1, str2, src)
            Exit Sub
        End Try

        For i = 0 To tmp.Rows.Count - 1
            ' Removing by key first avoids duplicate roots. Key and text are the keyword plus the
            ' same resource suffix, which later lookups rebuild.
            TreeViewDir.Nodes.RemoveByKey(tmp.Rows(i)(0) & My.Resources.String0163)
            TreeViewDir.Nodes.Add(tmp.Rows(i)(0) & My.Resources.String0163, tmp.Rows(i)(0) & My.Resources.String0163)
        Next
        '==============================================================================================
        'Depth 2 - Directory
        sql1 = "select * from ImportDir order by dirname desc"
        tmp = UDB_ExecuteSQL(sql1)
        For i = 0 To tmp.Rows.Count - 1
            recCount = 0
            ' Files are counted by matching PID to the directory name, and a directory with no
            ' rows shows 0. Quotes are doubled for the SQL literal.
            sql2 = "select count(*) from ImportFileRec where PID='" & tmp.Rows(i)("DirName").ToString.Replace("'", "''") & "' group by PID"
            tmp2 = UDB_ExecuteSQL(sql2)
            If tmp2.Rows.Count <> 0 Then
                recCount = tmp2.Rows(0)(0)
            End If
            Dim GP As Integer = 0
            ' Shared directories use image index 2, and others use 0.
            If tmp.Rows(i)("ifShare") = True Then
                GP = 2
            End If
            ' Each child is keyed by DID and its text shows the name and count, such as "name
            ' (5)".
            TreeViewDir.Nodes.Item(tmp.Rows(i)("DirKeyWord") & My.Resources.String0163).Nodes.Add(tmp.Rows(i)("DID"), tmp.Rows(i)("DirName") & " (" & recCount & ")")
            TreeViewDir.Nodes.Item(tmp.Rows(i)("DirKeyWord") & My.Resources.String0163).LastNode.ImageIndex = GP
            TreeViewDir.Nodes.Item(tmp.Rows(i)("DirKeyWord") & My.Resources.String0163).LastNode.SelectedImageIndex = GP
            sql1 = "select * from ShareDir where  UserID = '" & Strings.Replace(UserID, "'", "''") & "' And DirName = '" & tmp.Rows(i)("DirName").ToString.Replace("'", "''") & "'"
            tmp2 = SDB_ExecuteSQL(sql1)
            Dim treeviewExplanation As String = ""
            treeviewExplanation = My.Resources.String0001 & tmp.Rows(i)("DirName") & vbNewLine
            treeviewExplanation &= My.Resources.String0039 & Format(tmp.Rows(i)("DirTime"), "yyyy/MM/dd") & vbNewLine
            ' An empty keyword or memo adds no tooltip line.
            treeviewExplanation &= IIf(tmp.Rows(i)("Dirkeyword") = "", "", My.Resources.String0040 & tmp.Rows(i)("Dirkeyword") & vbNewLine)
            treeviewExplanation &= IIf(tmp.Rows(i)("DirMemo") = "", "", My.Resources.String0041 & tmp.Rows(i)("DirMemo") & vbNewLine)
            ' The share list is added only when the directory is flagged shared and a matching row
            ' exists, with asterisks removed.
            If tmp2.Rows.Count <> 0 Then
                treeviewExplanation &= IIf(GP = 2, My.Resources.String0164 & tmp2.Rows(0)("ShareUserID").ToString.Replace("*", "") & vbNewLine, "")
            End If
            ' This is the last child of the keyword node, the one just added.
            TreeViewDir.Nodes.Item(tmp.Rows(i)("DirKeyWord") & My.Resources.String0163).Nodes.Item(TreeViewDir.Nodes.Item(tmp.Rows(i)("DirKeyWord") & My.Resources.String0163).Nodes.Count - 1).ToolTipText = treeviewExplanation
        Next
        ' This matches ShareUserID entries containing "*" plus this user plus ";", so it finds
        ' directories that others share with this user.
        sql1 = "select * from ShareDir where  ShareUserID like '%*" & Strings.Replace(UserID, "'", "''") & ";%'"
        tmp2 = SDB_ExecuteSQL(sql1)

        If tmp2.Rows.Count <> 0 Then

            For i = 0 To tmp2.Rows.Count - 1
                ' One root is made per owner on first sight, and each shared directory is added
                ' under it.
                If TreeViewDir.Nodes.Item(tmp2.Rows(i)("UserID")) Is Nothing Then
                    TreeViewDir.Nodes.Add(tmp2.Rows(i)("UserID"), My.Resources.String0066 & tmp2.Rows(i)("UserID") & My.Resources.String0165 & My.Resources.String0166)
                End If
                TreeViewDir.Nodes.Item(tmp2.Rows(i)("UserID")).Nodes.Add(tmp2.Rows(i)("DirName"), tmp2.Rows(i)("DirName"))
            Next

        End If

        TreeViewDir.ExpandAll()

        ' And evaluates both conditions, with no short-circuit.
        If (focusDirID <> "") And TabDataCtrl.SelectedIndex = 1 Then
            FocusDir()
            MyDirClick()
            ShowFile = True
            ZTLayer()
            ResetMap()
        End If

    End Sub

End Class
