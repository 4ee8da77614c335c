' Lets the user pick accounts other than the signed-in UserID and delete them along with their
' shared-file and shared-directory records. On load, the left list is filled with every other
' account. The arrow labels and double-clicks move names between the two lists. OK runs the
' deletions for each name in the right list, then refreshes the main form's directory view.
Imports System.IO

Public Class frm_AccountDel
  Dim DT1 As New DataTable
  Dim DT2 As New DataTable
  Dim DT3 As New DataTable
  Dim sql1, sql2, sql3 As String

  ''' <summary>
  ''' Doubles each single quote so a value can sit inside a quoted SQL literal, for example O'Neil
  ''' becomes O''Neil; Nothing becomes an empty string.
  ''' </summary>
  Private Function SqlStr(ByVal value As String) As String
    If value Is Nothing Then Return ""
    Return value.Replace("'", "''")
  End Function

  Private Sub frm_AccountDel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Leaves out the signed-in account, so the current user cannot be queued for deletion.
    sql1 = "select * from UserAccount where UserID <> '" & SqlStr(UserID) & "'"
    DT1 = SDB_ExecuteSQL(sql1)
    Dim i As Integer
    For i = 0 To DT1.Rows.Count - 1
      ListBox1.Items.Add(DT1.Rows(i).Item("UserID").ToString)
    Next i
  End Sub


  Private Sub lblRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRight.Click
    Dim i As Integer
    ' Removing an item shrinks the selection, so each pass takes item 0; the loop count is fixed
    ' at the start and covers the original selection.
    For i = 0 To ListBox1.SelectedItems.Count - 1
      ListBox2.Items.Add(ListBox1.SelectedItems.Item(0).ToString)
      ListBox1.Items.Remove(ListBox1.SelectedItems.Item(0).ToString)
    Next i
  End Sub

  Private Sub lblLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLeft.Click
    Dim i As Integer
    For i = 0 To ListBox2.SelectedItems.Count - 1
      ListBox1.Items.Add(ListBox2.SelectedItems.Item(0).ToString)
      ListBox2.Items.Remove(ListBox2.SelectedItems.Item(0).ToString)
    Next i
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Dispose()
  End Sub

  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    Dim i, j As Integer
    Dim msg As String, ifDelDIR As Boolean
    Dim DT As DataTable
    msg = ""
    ifDelDIR = False
    sql1 = ""
    If ListBox2.Items.Count = 0 Then
      MsgBox(My.Resources.String0027, MsgBoxStyle.Exclamation, My.Resources.String0028)
      Exit Sub
    End If
    Dim result As MsgBoxResult
    ' Yes also deletes each account's folder under User, No keeps the folders, and Cancel aborts
    ' before anything changes.
    result = MsgBox(My.Resources.String0029, MsgBoxStyle.YesNoCancel)
    If result = MsgBoxResult.Cancel Then
      Exit Sub
    ElseIf result = MsgBoxResult.Yes Then
      ifDelDIR = True
    End If
    For i = 0 To ListBox2.Items.Count - 1
      'Del Useraccount DB
      sql1 = "delete from UserAccount where UserID='" & SqlStr(ListBox2.Items(i).ToString) & "'"
      SDB_ExecuteSQL(sql1)
      ' Builds the summary text, for example ann and bob give "ann ; bob ".
      msg = msg & IIf(msg = "", "", "; ") & ListBox2.Items(i).ToString & " "

      'Del fileShared
      sql1 = "delete from FileShared where UserID='" & SqlStr(ListBox2.Items(i).ToString) & "'"
      SDB_ExecuteSQL(sql1)

      'Del Share Dir 
      GetFiles(Application.StartupPath & "\User\" & ListBox2.Items(i).ToString)
      sql1 = "select * from shareDIR"
      DT = SDB_ExecuteSQL(sql1)
      If DT.Rows.Count > 0 Then
        Dim SDID As Integer, ShareUserID, DirName As String
        For j = 0 To DT.Rows.Count - 1
          If InStr(CStr(DT.Rows(j).Item("ShareUserID")), ListBox2.Items(i).ToString) > 0 Then
            SDID = CInt(DT.Rows(j).Item("SDID"))
            ' ShareUserID holds entries of the form *id;, so "*bob;*ann;" minus ann leaves "*bob;"
            ' and the row is updated; "*ann;" alone leaves "" and the share is dropped.
            ShareUserID = Replace(CStr(DT.Rows(j).Item("ShareUserID")), "*" & ListBox2.Items(i).ToString & ";", "")
            If ShareUserID = "" Then
              sql1 = "Delete from ShareDIR Where SDID = " & SDID
              SDB_ExecuteSQL(sql1)
              DirName = CStr(DT.Rows(j).Item("DirName"))
              ' With no sharers left, the matching ImportDir entry is marked unshared.
              sql1 = "Update ImportDir set ifShare = 0 Where DirName = '" & SqlStr(DirName) & "'"
              UDB_ExecuteSQL(sql1)
            Else
              sql1 = "Update ShareDIR set ShareUserID = '" & SqlStr(ShareUserID) & "' Where SDID = " & SDID
              SDB_ExecuteSQL(sql1)
            End If
          End If
        Next j
      End If

      If ifDelDIR Then
        If Directory.Exists(Application.StartupPath & "\User\" & ListBox2.Items(i).ToString) = True Then
          ' The recursive flag removes the folder together with all of its contents.
          Directory.Delete(Application.StartupPath & "\User\" & ListBox2.Items(i).ToString, True)
        End If
      End If
    Next i
    MsgBox("'" & msg & "' " & My.Resources.String0030)
    frm_main.showDir()
    Dispose()
  End Sub

  Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
    ' Double-clicking reuses the arrow handlers, so moves behave the same either way.
    Call lblRight_Click(sender, e)
  End Sub

  Private Sub ListBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox2.DoubleClick
    Call lblLeft_Click(sender, e)
  End Sub
End Class
