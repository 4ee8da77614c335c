' Shows the properties of the file selected in frm_main.fileList: its album folder, JPG or AVI
' details, a memo and the MyOwnFile flag from the importFileRec table. Load restores the window's
' size and position from the user's plrs.ini, and closing saves them back. showFileProperty fills
' subfilename and filename, which every later query uses as keys, so it must run before any edit.
' The memo is written on every text change, while Apply saves the memo again and, if the checkbox
' changed, the MyOwnFile flag, and redraws the file's icon in frm_main.
Imports System.IO

Public Class f_FileProperty
    ''' <summary>
    ''' subfilename holds the album folder name, matched against PID, and filename holds the bare
    ''' file name.
    ''' </summary>
    Dim subfilename As String
    Dim filename As String
    ''' <summary>
    ''' This is also set when showFileProperty changes Checked from the stored value, so Apply
    ''' compares with the database rather than trusting it.
    ''' </summary>
    Dim myownfilechanged As Boolean = False

    Private Sub f_FileProperty_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim str As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"

        ' Bounds are saved only in the Normal state, so a maximized or minimized window does not
        ' overwrite them. The state is saved as Normal 0, Minimized 1 or Maximized 2, the codes
        ' that Load maps back.
        If Me.WindowState = FormWindowState.Normal Then
            SetINIKey(UserID, "FilePropertyWidth", Me.Width, str)
            SetINIKey(UserID, "FilePropertyHeight", Me.Height, str)
            SetINIKey(UserID, "FilePropertyStartX", Me.Location.X, str)
            SetINIKey(UserID, "FilePropertyStartY", Me.Location.Y, str)
        End If
        SetINIKey(UserID, "FilePropertyState", Me.WindowState, str)

        Me.Dispose()
    End Sub

    Private Sub f_FileProperty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim str As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        Dim wState As Integer = 0
        Dim startX, startY As Integer

        ' A missing key reads as an empty string, which leaves wState at 0 and applies the saved
        ' width and height.
        If GetINIKey(UserID, "FilePropertyState", "", str) <> "" Then
            wState = GetINIKey(UserID, "FilePropertyState", "", str)
        End If

        If wState = 1 Then
            Me.WindowState = FormWindowState.Minimized
        ElseIf wState = 2 Then
            Me.WindowState = FormWindowState.Maximized
        ElseIf wState = 0 Then
            If GetINIKey(UserID, "FilePropertyWidth", "", str) <> "" Then
                Me.Width = GetINIKey(UserID, "FilePropertyWidth", "", str)
            End If
            If GetINIKey(UserID, "FilePropertyHeight", "", str) <> "" Then
                Me.Height = GetINIKey(UserID, "FilePropertyHeight", "", str)
            End If
        End If

        ' Position is restored only when both coordinates exist, and negatives are clamped, so a
        ' saved (-8, 120) becomes (0, 120).
        If GetINIKey(UserID, "FilePropertyStartX", "", str) <> "" And GetINIKey(UserID, "FilePropertyStartY", "", str) <> "" Then
            startX = GetINIKey(UserID, "FilePropertyStartX", "", str)
            startY = GetINIKey(UserID, "FilePropertyStartY", "", str)

            If startX < 0 Then
                startX = 0
            End If
            If startY < 0 Then
                startY = 0
            End If

            Me.SetDesktopLocation(startX, startY)

        End If
        showFileProperty()
    End Sub


    Public Sub showFileProperty()
        Dim sqlstr As String
        Dim dt As DataTable
        Dim myfilechanged As Boolean = False
        Dim information As String = ""
        ' The item's Name is a full path. For example, "...\File\A1\pic.jpg" gives filename
        ' "pic.jpg", and the next two lines reduce the rest to "A1". At least one item must be
        ' selected.
        subfilename = frm_main.fileList.SelectedItems(0).Name
        filename = subfilename.Substring(subfilename.LastIndexOf("\"c) + 1)
        subfilename = Strings.Left(subfilename, subfilename.LastIndexOf("\"c))
        subfilename = subfilename.Substring(subfilename.LastIndexOf("\"c) + 1)
        ' A nonempty NewDirName that differs from the folder in the path replaces it.
        If NewDirName <> "" And NewDirName <> subfilename Then
            subfilename = NewDirName
        End If


        information &= My.Resources.String0001 & subfilename & vbNewLine
        ' The case-insensitive match accepts ".JPG", and every other extension is read as AVI.
        If String.Equals(Path.GetExtension(filename), ".jpg", StringComparison.OrdinalIgnoreCase) Then
            information &= ReadJpgInfo(frm_main.fileList.SelectedItems(0).Name)

        Else
            information &= ReadAviInfo(frm_main.fileList.SelectedItems(0).Name)
        End If

        lbl_FileProperty.Text = information

        ' The controls are stacked below the info label, whose height depends on the text just
        ' set.
        CheckBox1.Top = lbl_FileProperty.Bottom + 10

        lblFileContent.Top = CheckBox1.Bottom + 10
        txtFileContent.Top = lblFileContent.Bottom + 5

        ' Doubling apostrophes keeps names such as "Bob's" valid inside the SQL string literals.
        sqlstr = "select * from importFileRec where PID='" & Replace(subfilename, "'", "''") & "' and FileName='" & Replace(filename, "'", "''") & "'"
        dt = UDB_ExecuteSQL(sqlstr)
        If dt.Rows.Count > 0 Then
            txtFileContent.Text = IIf(dt.Rows(0)("Memo") Is DBNull.Value, "", dt.Rows(0)("Memo"))

            CheckBox1.Checked = dt.Rows(0)("MyOwnFile")

        End If
        ' The panel and form are resized so that the memo box and the Apply button fit under the
        ' content.
        Panel.Height = txtFileContent.Bottom + 20 - Panel.Top
        btnApply.Top = Panel.Bottom + 10
        Me.Height = Panel.Height + btnApply.Height + 60
    End Sub


    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim sqlstr As String
        Dim dt As DataTable
        Dim keyname As String
        Dim strupdateown As String = ""
        Dim fileAttr As Integer
        Dim myown, versionmode, offset As Integer

        If myownfilechanged Then
            sqlstr = "select * from importFileRec where PID='" & Replace(subfilename, "'", "''") & "' and FileName='" & Replace(filename, "'", "''") & "'"
            dt = UDB_ExecuteSQL(sqlstr)
            ' Only a real difference from the stored value rebuilds the icon, so toggling twice
            ' does nothing. This assumes the record exists.
            If CheckBox1.Checked <> dt.Rows(0)("MyOwnFile") Then
                fileAttr = 0
                versionmode = 0
                myown = 0
                offset = 1
                ' versionmode is 2 when IfTimeModify is set, else 1 when FileTime is not null,
                ' else 0. myown is 1 only when the box is cleared.
                If dt.Rows(0)("IfTimeModify") = True Then
                    versionmode = 2
                ElseIf Not IsDBNull(dt.Rows(0)("FileTime")) Then
                    versionmode = 1
                End If
                If CheckBox1.Checked = True Then
                    strupdateown = ", MyOwnFile = 1"
                Else
                    strupdateown = ", MyOwnFile = 0"
                    myown = 1
                End If

                ' The full path is the key shared by IconsBig and the fileList item. The old image
                ' is removed before AddImages adds it again, and then the item is pointed back at
                ' that key.
                keyname = Application.StartupPath & "\User\" & UserID & "\File\" & dt.Rows(0)("PID") & "\" & dt.Rows(0)("FileName")

                frm_main.IconsBig.Images.RemoveByKey(keyname)
                frm_main.AddImages(keyname, fileAttr, versionmode, myown, offset)
                frm_main.fileList.Items(keyname).ImageKey = keyname
            End If
        End If


        ' strupdateown stays empty unless the flag changed, in which case only the memo is
        ' updated.
        sqlstr = "update importFileRec set memo='" & Replace(txtFileContent.Text, "'", "''") & "'" & strupdateown & " where PID='" & Replace(subfilename, "'", "''") & "' and FileName='" & Replace(filename, "'", "''") & "'"
        UDB_ExecuteSQL(sqlstr)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each text change, including setting it on load, writes the memo at once, so it is saved even
    ''' without Apply. The album's plrs.ini gets it too, where the file's info text and the export
    ''' read it.
    ''' </summary>
    Private Sub txtFileContent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileContent.TextChanged
        Dim sqlstr As String
        sqlstr = "update importFileRec set memo='" & Replace(txtFileContent.Text, "'", "''") & "' where PID='" & Replace(subfilename, "'", "''") & "' and FileName='" & Replace(filename, "'", "''") & "'"
        UDB_ExecuteSQL(sqlstr)
        ' In the album's plrs.ini, the file name is the section and "memo" is the key.
        SetINIKey(filename, "memo", txtFileContent.Text, Application.StartupPath & "\User\" & UserID & "\File\" & subfilename & "\plrs.ini")
    End Sub


    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        myownfilechanged = True
    End Sub


End Class
