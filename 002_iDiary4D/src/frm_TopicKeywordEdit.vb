''' <summary>
''' Edits the keyword list that themes choose from (ProjKeyword): add, rename and delete. A
''' renamed keyword is renamed in the themes that use it as well. The built-in keywords ##00 to
''' ##11 are shown by their names String0436 to String0447, as frm_AddDialog shows them.
''' </summary>
Public Class frm_TopicKeywordEdit

    Dim dtKeyword As DataTable

    Private Sub frm_TopicKeywordEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frm_TopicKeywordEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        showKeywords()
    End Sub

    Private Sub showKeywords()
        dtKeyword = UDB_ExecuteSQL("select * from ProjKeyword order by orderID")
        ListBox1.Items.Clear()
        For i As Integer = 0 To dtKeyword.Rows.Count - 1
            Dim keyword As String = dtKeyword.Rows(i).Item("Keyword")
            If keyword.StartsWith("##", StringComparison.Ordinal) Then
                ' "##03" is shown as String0439.
                keyword = My.Resources.ResourceManager.GetString("String0" & (436 + CInt(keyword.Substring(2))), My.Resources.Culture)
            End If
            ListBox1.Items.Add(keyword)
        Next
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        TextBox1.Text = ListBox1.Text
    End Sub

    ''' <summary>
    ''' Typed keywords may not start with ##, which is kept for the built-in ones (as in
    ''' frm_AddDialog).
    ''' </summary>
    Private Function KeywordOK() As Boolean
        If TextBox1.Text = "" Then Return False
        If TextBox1.Text.StartsWith("##", StringComparison.Ordinal) Then
            MsgBox(My.Resources.String0450, MsgBoxStyle.Information, My.Resources.String0011)
            Return False
        End If
        Return True
    End Function

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If Not KeywordOK() Or ListBox1.Items.Contains(TextBox1.Text) Then Exit Sub
        ' New keywords go after the highest id, as frm_AddDialog adds them.
        UDB_ExecuteSQL("insert into ProjKeyword(Keyword,orderID) values (@p0, (select ifnull(max(ID),0)+1 from ProjKeyword))", TextBox1.Text)
        showKeywords()
    End Sub

    Private Sub btnRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRename.Click
        If ListBox1.SelectedIndex < 0 Or TextBox1.Text = ListBox1.Text Then Exit Sub
        If Not KeywordOK() Then Exit Sub
        Dim oldKeyword As String = dtKeyword.Rows(ListBox1.SelectedIndex).Item("Keyword")
        UDB_ExecuteSQL("update ProjKeyword set Keyword=@p0 where ID=@p1", TextBox1.Text, dtKeyword.Rows(ListBox1.SelectedIndex).Item("ID"))
        UDB_ExecuteSQL("update UserProject set PKeyWord=@p0 where PKeyWord=@p1", TextBox1.Text, oldKeyword)
        showKeywords()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        ' Themes keep the keyword text they already have.
        UDB_ExecuteSQL("delete from ProjKeyword where ID=@p0", dtKeyword.Rows(ListBox1.SelectedIndex).Item("ID"))
        TextBox1.Text = ""
        showKeywords()
    End Sub
End Class
