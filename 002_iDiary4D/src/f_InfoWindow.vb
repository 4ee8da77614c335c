''' <summary>
''' Shows a viewer window that steps through the entries of a ListView, previews the current file
''' and shows its recorded time from the importFileRec table. txtFileIndex holds the current 1-based
''' position. Each navigation handler first sets filename and calls UpdateControl to load the
''' matching viewer. It then calls chkFileIndex to select the list item, fill the labels and enable
''' or disable the buttons at either end. The window's size, position and state are saved to a
''' per-user INI file on close and restored on load.
''' </summary>
Public Class f_InfoWindow
    ''' <summary>
    ''' Holds the rows from chkFileIndex's latest query; only the first row is read.
    ''' </summary>
    Dim dtFile As DataTable

    ''' <summary>
    ''' The current list item's Name, which UpdateControl treats as a full file path.
    ''' </summary>
    Dim filename As String = ""

    ''' <summary>
    ''' The list whose files this window steps through; f_infoWindowFileFix gives frm_FileTimeFix's.
    ''' </summary>
    Protected Overridable ReadOnly Property fileList() As ListView
        Get
            Return frm_main.fileList
        End Get
    End Property

    Private Sub f_InfoWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The same per-user INI path is built again in Load.
        Dim fileINI As String = System.Windows.Forms.Application.StartupPath & "\User\" & UserID & "\plrs.ini"

        ' Bounds are saved only in the Normal state, so a later restore does not pick up maximized
        ' or minimized geometry.
        If WindowState = FormWindowState.Normal Then
            Call SetINIKey(UserID, "infoFileWidth", Me.Width.ToString, fileINI)
            Call SetINIKey(UserID, "infoFileHeight", Me.Height.ToString, fileINI)
            Call SetINIKey(UserID, "infoFileStartX", Me.Location.X.ToString, fileINI)
            Call SetINIKey(UserID, "infoFileStartY", Me.Location.Y.ToString, fileINI)
        End If
        ' Stored as the enum's integer value: Normal 0, Minimized 1, Maximized 2, which Load maps
        ' back.
        Call SetINIKey(UserID, "InfoWindowState", CInt(WindowState).ToString, fileINI)
        Me.Dispose()
    End Sub

    Private Sub f_InfoWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim fileINI As String = System.Windows.Forms.Application.StartupPath & "\User\" & UserID & "\plrs.ini"

        Dim WindowStateID As Integer = 0

        Try
            ' A value that does not convert to Integer throws here and is swallowed, leaving the
            ' Normal state (0).
            If (GetINIKey(UserID, "InfoWindowState", "", fileINI) <> "") Then
                WindowStateID = GetINIKey(UserID, "InfoWindowState", "", fileINI)
            End If
        Catch ex As Exception
        End Try

        If WindowStateID = 1 Then
            WindowState = FormWindowState.Minimized
        ElseIf WindowStateID = 2 Then
            WindowState = FormWindowState.Maximized
        ElseIf WindowStateID = 0 Then
            ' Saved width and height are applied only when restoring the Normal state.
            If (GetINIKey(UserID, "infoFileWidth", "", fileINI) <> "") Then
                Me.Width = GetINIKey(UserID, "infoFileWidth", "", fileINI)
            End If
            If (GetINIKey(UserID, "infoFileHeight", "", fileINI) <> "") Then
                Me.Height = GetINIKey(UserID, "infoFileHeight", "", fileINI)
            End If
        End If

        If GetINIKey(UserID, "infoFileStartX", "", fileINI) <> "" And GetINIKey(UserID, "infoFileStartY", "", fileINI) <> "" Then
            Dim X As Integer = GetINIKey(UserID, "infoFileStartX", "", fileINI)
            Dim Y As Integer = GetINIKey(UserID, "infoFileStartY", "", fileINI)
            ' Negative saved coordinates are clamped, so a saved X of -8 places the window at 0.
            If X < 0 Then X = 0
            If Y < 0 Then Y = 0
            Me.SetDesktopLocation(X, Y)
        End If

        lblFileTime.Text = ""
        lblFileName.Text = ""

        ' Needs txtFileIndex to already hold a valid 1-based position, because chkFileIndex
        ' indexes the list with it.
        chkFileIndex()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Position n maps to list item n-1. From 3 of 5, the index becomes 4 and Items(3) is
        ' loaded. On the last item nothing loads, but the state is still refreshed.
        If CInt(txtFileIndex.Text) < fileList.Items.Count Then
            txtFileIndex.Text = (CInt(txtFileIndex.Text) + 1).ToString
            filename = fileList.Items(CInt(txtFileIndex.Text) - 1).Name
            UpdateControl()
        End If
        chkFileIndex()
    End Sub

    ''' <summary>
    ''' Enables all four buttons first, then disables them only on the path where a database row is
    ''' found.
    ''' </summary>
    Public Sub chkFileIndex()
        Me.UseWaitCursor = True
        btnNext.Enabled = True
        btnLast.Enabled = True
        btnPre.Enabled = True
        btnFirst.Enabled = True

        ' Moves the list selection to the current position and gives the list focus.
        fileList.SelectedItems.Clear()
        fileList.Items(CInt(txtFileIndex.Text) - 1).Selected = True
        fileList.Items(CInt(txtFileIndex.Text) - 1).EnsureVisible()
        fileList.Focus()

        Dim isPublic As Boolean = False

        ' A numeric Name marks an entry that is not a file path. Its text is shown with line
        ' breaks joined by " ~ ", the preview is cleared, and the method returns early with all
        ' buttons enabled.
        If IsNumeric(fileList.SelectedItems(0).Name) Then
            lblFileName.Text = fileList.SelectedItems(0).Text.Replace(vbCrLf, " ~ ")
            lblFileTime.Text = ""
            PictureBox1.Image = Nothing
            Me.UseWaitCursor = False
            Exit Sub
        End If

        ' The last path segment is the file name and its parent folder is the PID. For example,
        ' "C:\a\123\x.jpg" gives "x.jpg" and "123".
        Dim tStr As String = fileList.SelectedItems(0).Name
        Dim fileOrg As String = tStr.Substring(tStr.LastIndexOf("\"c) + 1)

        tStr = Microsoft.VisualBasic.Left(tStr, tStr.LastIndexOf("\"c))
        Dim selectedPID As String = tStr.Substring(tStr.LastIndexOf("\"c) + 1)
        ' A non-empty NewDirName replaces the PID taken from the path.
        If NewDirName <> "" And NewDirName <> selectedPID Then
            selectedPID = NewDirName
        End If

        ' Single quotes are doubled so that names containing apostrophes stay inside the SQL
        ' literals.
        dtFile = UDB_ExecuteSQL("select * from importFileRec where PID='" & selectedPID.Replace("'", "''") & "' and FileName='" & fileOrg.Replace("'", "''") & "'")

        ' With no matching row, the labels keep their earlier text and every button stays enabled.
        If dtFile.Rows.Count > 0 Then
            lblFileName.Text = My.Resources.String0002 & fileOrg
            If dtFile.Rows(0).Item("FileTime") IsNot DBNull.Value Then
                lblFileTime.Text = My.Resources.String0003 & Format(dtFile.Rows(0).Item("FileTime"), "yyyy/MM/dd HH:mm:ss")
            Else
                lblFileTime.Text = My.Resources.String0004
            End If

            ' Passes the selected file name to frm_main, followed by a semicolon.
            frm_main.fileSelectStr = fileOrg & ";"

            ' The button pairs at each end are disabled when the position reaches the first or
            ' last item.
            If CInt(txtFileIndex.Text) >= fileList.Items.Count Then
                btnNext.Enabled = False
                btnLast.Enabled = False
            End If
            If CInt(txtFileIndex.Text) = 1 Then
                btnPre.Enabled = False
                btnFirst.Enabled = False
            End If
        End If
        Me.UseWaitCursor = False
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        ' Exceptions are swallowed, for example when an empty list makes Count-1 equal to -1.
        Try
            filename = fileList.Items((fileList.Items.Count - 1)).Name
            UpdateControl()
            ' Here the position text is set after UpdateControl, which is harmless because
            ' filename has already been set directly.
            txtFileIndex.Text = fileList.Items.Count.ToString
            chkFileIndex()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        If CInt(txtFileIndex.Text) > 1 Then
            txtFileIndex.Text = (CInt(txtFileIndex.Text) - 1).ToString
            filename = fileList.Items(CInt(txtFileIndex.Text) - 1).Name
            UpdateControl()
        End If
        chkFileIndex()
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        filename = fileList.Items(0).Name
        UpdateControl()
        txtFileIndex.Text = "1"
        chkFileIndex()
    End Sub

    Private Sub txtFileIndex_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFileIndex.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The typed number is used as a 1-based position, the same way the buttons use it.
            filename = fileList.Items(CInt(txtFileIndex.Text) - 1).Name
            UpdateControl()
            chkFileIndex()
        End If
    End Sub

    Private Sub btnPre_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPre.MouseEnter
        ' Takes focus from the list that chkFileIndex focused; the other button handlers below do
        ' the same.
        Me.Focus()
    End Sub
    Private Sub btnFirst_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirst.MouseEnter
        Me.Focus()
    End Sub
    Private Sub btnLast_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLast.MouseEnter
        Me.Focus()
    End Sub
    Private Sub btnNext_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.MouseEnter
        Me.Focus()
    End Sub
    Private Sub btn90right_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn90right.MouseEnter
        Me.Focus()
    End Sub
    Private Sub btn90left_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn90left.MouseEnter
        Me.Focus()
    End Sub
    Private Sub btn180_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn180.MouseEnter
        Me.Focus()
    End Sub


    Private Sub btn90right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn90right.Click
        ' Rotation is done by frm_main; 90, 270 and 180 give right, left and half turns.
        frm_main.frm_mainRotate(90)
    End Sub

    Private Sub btn90left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn90left.Click
        frm_main.frm_mainRotate(270)
    End Sub

    Private Sub btn180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn180.Click
        frm_main.frm_mainRotate(180)
    End Sub
    ''' <summary>
    ''' Hides every viewer, blanks the browser and stops the player, then shows only the viewer
    ''' chosen by getFileType's category.
    ''' </summary>
    Public Sub UpdateControl()
        Me.UseWaitCursor = True

        PictureBox1.Image = Nothing
        PictureBox1.Visible = False
        AxWindowMediaPlayer1.Visible = False
        AxWebBrowser1.Visible = False

        AxWebBrowser1.Navigate2("")

        Dim fileExt As String = IO.Path.GetExtension(filename)
        ' Rotation buttons are enabled only on the picture branch.
        btn90right.Enabled = False
        btn90left.Enabled = False
        btn180.Enabled = False

        Dim playerType As String = getFileType(fileExt)

        AxWindowMediaPlayer1.Ctlcontrols.stop()
        Select Case playerType
            Case "pic"
                ' Backslashes are converted to the platform's directory separator before the image
                ' is loaded.
                PictureBox1.Image = Image.FromFile(filename.Replace("\"c, IO.Path.DirectorySeparatorChar))
                PictureBox1.BringToFront()
                PictureBox1.Visible = True

                AxWindowMediaPlayer1.settings.autoStart = False

                btn90right.Enabled = True
                btn90left.Enabled = True
                btn180.Enabled = True

            Case "video", "audio"
                AxWindowMediaPlayer1.settings.autoStart = True
                ' Setting URL with autoStart on starts playback straight away.
                AxWindowMediaPlayer1.URL = filename
                AxWindowMediaPlayer1.BringToFront()
                AxWindowMediaPlayer1.Visible = True

            Case "doc", "xls", "ppt"
                AxWebBrowser1.Visible = True
                AxWebBrowser1.BringToFront()
                AxWindowMediaPlayer1.settings.autoStart = False
                ' Office-type files are rendered by ViewDocInWebbrowser into the browser control.
                Call ViewDocInWebbrowser(filename, playerType, "File")

            Case Else
                AxWebBrowser1.Visible = True
                AxWebBrowser1.BringToFront()
                AxWindowMediaPlayer1.settings.autoStart = False

                Dim strWMSetting As String = ""
                ' LCase makes ".PDF" match too; the path becomes, for example, "a.pdf#toolbar=0".
                If LCase(fileExt) = ".pdf" Then
                    strWMSetting = "#toolbar=0"
                End If
                AxWebBrowser1.Navigate2(filename & strWMSetting)


        End Select
        Me.UseWaitCursor = False
    End Sub

    Private Sub AxWebBrowser1_NavigateComplete2(ByVal sender As System.Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_NavigateComplete2Event) Handles AxWebBrowser1.NavigateComplete2
        ' The document is late-bound as Object, so ActiveWindow and CommandBars are resolved at
        ' run time against whatever object the browser is hosting.
        Dim doc As Object = e.pDisp.Document
        doc.ActiveWindow.View = 6
        doc.CommandBars("Reviewing").Visible = False
        doc.CommandBars("Standard").Visible = False
        doc.CommandBars("Formatting").Visible = False
    End Sub
End Class
