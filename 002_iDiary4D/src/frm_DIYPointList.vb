''' <summary>
''' Lists the user's points of interest (DIYPOI) for editing, one row per point: its category, its
''' text and a delete mark. The points are those selected on the map (frm_main.diySelectDR), or
''' all of them when nothing is selected.
''' </summary>
Public Class frm_DIYPointList

    Private Sub frm_DIYPointList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frm_DIYPointList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        addControls()
    End Sub

    ''' <summary>
    ''' Rebuilds the rows from the table, so they reflect the current selection and any delete.
    ''' </summary>
    Public Sub addControls()
        Dim dt As DataTable
        Dim dtClass As DataTable = UDB_ExecuteSQL("select * from DIYClass")
        ' R is the current row's top. Every control of a row is named with the point's ID, which
        ' the handlers use in their SQL.
        Dim R As Integer = 5
        Dim cbo As ComboBox
        Dim txt As TextBox
        Dim del As Label

        If frm_main.diySelectDR Is Nothing Then
            dt = UDB_ExecuteSQL("select * from DIYPOI order by ID")
        Else
            ' The selected rows are read again by ID, so a point deleted since is left out.
            Dim ids(frm_main.diySelectDR.Length - 1) As Object
            Dim names(frm_main.diySelectDR.Length - 1) As String
            For i As Integer = 0 To frm_main.diySelectDR.Length - 1
                ids(i) = frm_main.diySelectDR(i).Item("ID")
                names(i) = "@p" & i
            Next
            dt = UDB_ExecuteSQL("select * from DIYPOI where ID in (" & String.Join(",", names) & ") order by ID", ids)
        End If

        panelDIY.Controls.Clear()

        For index As Integer = 0 To dt.Rows.Count - 1
            cbo = New ComboBox
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
            For c As Integer = 0 To dtClass.Rows.Count - 1
                cbo.Items.Add(dtClass.Rows(c).Item("CName"))
                If dtClass.Rows(c).Item("CID") = dt.Rows(index).Item("CID") Then cbo.SelectedIndex = c
            Next
            ' The category list keeps the DIYClass rows, so the chosen index gives the CID.
            cbo.Tag = dtClass
            cbo.Name = dt.Rows(index).Item("ID")
            cbo.Top = R
            cbo.Left = 10
            cbo.Width = 120
            AddHandler cbo.SelectedIndexChanged, AddressOf cbo_SelectedIndexChanged
            panelDIY.Controls.Add(cbo)

            txt = New TextBox
            txt.Text = dt.Rows(index).Item("Info").ToString
            txt.Name = dt.Rows(index).Item("ID")
            txt.Top = R
            txt.Left = 140
            txt.Width = 240
            AddHandler txt.KeyUp, AddressOf txt_KeyUp
            AddHandler txt.Leave, AddressOf txt_Leave
            panelDIY.Controls.Add(txt)

            del = New Label
            del.ForeColor = Color.Red
            del.Font = New Font("Arial Narrow", 14, FontStyle.Regular)
            del.Text = "x"
            del.Top = R - 2
            del.Left = 390
            del.Name = dt.Rows(index).Item("ID")
            del.AutoSize = True
            AddHandler del.MouseClick, AddressOf del_MouseClick
            panelDIY.Controls.Add(del)

            R = R + txt.Height + 10
        Next
    End Sub

    Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)
        Dim dtClass As DataTable = cbo.Tag
        UDB_ExecuteSQL("update DIYPOI set CID=@p0 where ID=@p1", dtClass.Rows(cbo.SelectedIndex).Item("CID"), CInt(cbo.Name))
        RefreshMap()
    End Sub

    ''' <summary>
    ''' Saves the text on every key-up, as frm_DIYClassEdit does with category names. The map is
    ''' redrawn once the box is left.
    ''' </summary>
    Private Sub txt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim txt As TextBox = CType(sender, TextBox)
        UDB_ExecuteSQL("update DIYPOI set Info=@p0 where ID=@p1", txt.Text, CInt(txt.Name))
    End Sub

    Private Sub txt_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        RefreshMap()
    End Sub

    Private Sub del_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim del As Label = CType(sender, Label)
        UDB_ExecuteSQL("delete from DIYPOI where ID=@p0", CInt(del.Name))
        addControls()
        RefreshMap()
    End Sub

    ''' <summary>
    ''' Reloads the main window's points and redraws the map with them.
    ''' </summary>
    Private Sub RefreshMap()
        frm_main.resetDTDiy()
        frm_main.ResetMap()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
