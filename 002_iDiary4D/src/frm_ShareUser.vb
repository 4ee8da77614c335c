
''' <summary>
''' Shares the album selected in the album tree with other local users. The list is kept in
''' SysDB ShareDir as "*id1;*id2;", and ImportDir.ifShare marks the album in the owner's DB.
''' </summary>
Public Class frm_ShareUser
    Dim DT1 As New DataTable
    Dim sql1 As String
    Dim DirName As String = ""
    Dim SDID As Integer = 0

    Private Sub frm_ShareUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Album nodes are keyed by ImportDir.DID.
        sql1 = "select * from ImportDir where DID=@p0"
        DT1 = UDB_ExecuteSQL(sql1, frm_main.TreeViewDir.SelectedNode.Name)
        If DT1.Rows.Count = 0 Then Exit Sub
        DirName = DT1.Rows(0).Item("DirName").ToString
        lblDirName.Text = DirName

        Dim ShareUserID As String = ""
        sql1 = "select * from ShareDir where UserID=@p0 and DirName=@p1"
        DT1 = SDB_ExecuteSQL(sql1, UserID, DirName)
        If DT1.Rows.Count > 0 Then
            SDID = CInt(DT1.Rows(0).Item("SDID"))
            ShareUserID = DT1.Rows(0).Item("ShareUserID").ToString
        End If

        sql1 = "select * from UserAccount where UserID <> @p0"
        DT1 = SDB_ExecuteSQL(sql1, UserID)
        For i As Integer = 0 To DT1.Rows.Count - 1
            Dim id As String = DT1.Rows(i).Item("UserID").ToString
            CheckedListBox1.Items.Add(id, ShareUserID.Contains("*" & id & ";"))
        Next
    End Sub

    Private Sub frm_ShareUser_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DirName = "" Then
            MsgBox("Please select an album.", MsgBoxStyle.Information, Text)
            Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim ShareUserID As String = ""
        For Each id As Object In CheckedListBox1.CheckedItems
            ShareUserID &= "*" & id.ToString & ";"
        Next

        ' No user left ends the share, as deleting an account does.
        If ShareUserID = "" Then
            If SDID <> 0 Then
                sql1 = "delete from ShareDir where SDID=@p0"
                SDB_ExecuteSQL(sql1, SDID)
            End If
        ElseIf SDID <> 0 Then
            sql1 = "update ShareDir set ShareUserID=@p0 where SDID=@p1"
            SDB_ExecuteSQL(sql1, ShareUserID, SDID)
        Else
            sql1 = "insert into ShareDir(DirName,UserID,ShareUserID) values (@p0,@p1,@p2)"
            SDB_ExecuteSQL(sql1, DirName, UserID, ShareUserID)
        End If
        sql1 = "update ImportDir set ifShare=@p0 where DirName=@p1"
        UDB_ExecuteSQL(sql1, IIf(ShareUserID = "", 0, 1), DirName)

        Close()
        frm_main.showDir()
    End Sub

End Class
