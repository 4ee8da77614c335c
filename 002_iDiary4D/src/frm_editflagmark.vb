''' <summary>
''' A form for editing notes on GPS flags. On load it lists the flags held by its owner window,
''' either the track window or the main window. Each flag gets a link showing its time, with a
''' multiline text box under it holding the note saved in the FlagMark table. Saving writes every
''' text box back to that table, using the flag's GPS time as the key. The window's size, position
''' and state are read from the user's plrs.ini on load and written back on close.
''' </summary>
Public Class frm_EditFlagMark

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim myDT As DataTable
        Dim myLink As LinkLabel
        Dim myTxt As TextBox
        Dim mySQL As String

        Dim i As Integer

        ' Controls come in pairs, with a link at each even index and its text box at i + 1.
        ' Stepping by 2 relies on Load adding them in exactly this order.
        For i = 0 To panelFlagMark.Controls.Count - 1 Step 2
            myLink = New LinkLabel
            myLink = panelFlagMark.Controls(i)
            myTxt = New TextBox
            myTxt = panelFlagMark.Controls(i + 1)
            ' The link's Name holds the raw GPSTime rather than the shifted display text.
            ' ToString("s") turns it into a sortable key such as 2020-05-01T08:30:00.
            mySQL = "select * from FlagMark where GPSTime='" & CDate(myLink.Name).ToString("s") & "'"
            myDT = UDB_ExecuteSQL(mySQL)
            ' Looking the key up first keeps at most one row per GPSTime: insert when none exists,
            ' otherwise update. Empty notes are still written.
            If myDT.Rows.Count = 0 Then
                mySQL = "insert into FlagMark(GPSTime,Content)"
                ' Doubling single quotes keeps a note like it's inside the SQL string literal.
                mySQL = mySQL & " values('" & CDate(myLink.Name).ToString("s") & "','" & myTxt.Text.Replace("'", "''") & "')"
                UDB_ExecuteSQL(mySQL)
            Else
                mySQL = "update FlagMark set content='" & myTxt.Text.Replace("'", "''") & "' where GPSTime='" & CDate(myLink.Name).ToString("s") & "'"
                UDB_ExecuteSQL(mySQL)
            End If
        Next
        Me.Close()
    End Sub

    Private Sub frm_EditFlagMark_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim inifilepath As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"

        ' Bounds are saved only in the Normal state, so closing while minimized or maximized keeps
        ' the last normal size and position.
        If Me.WindowState = FormWindowState.Normal Then
            SetINIKey(UserID, "EditFlagMarkWidth", Me.Width, inifilepath)
            SetINIKey(UserID, "EditFlagMarkHeight", Me.Height, inifilepath)
            SetINIKey(UserID, "EditFlagMarkStartX", Me.Location.X, inifilepath)
            SetINIKey(UserID, "EditFlagMarkStartY", Me.Location.Y, inifilepath)
        End If
        ' The state is stored as its integer (0 normal, 1 minimized, 2 maximized), which Load
        ' compares against.
        SetINIKey(UserID, "EditFlagMarkState", Me.WindowState, inifilepath)
        Dispose()

    End Sub

    Private Sub frm_EditFlagMark_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ImeMode = Windows.Forms.ImeMode.OnHalf

        Dim inifilepath As String = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        Dim my_state As Integer
        Dim my_startx, my_starty As Integer

        Dim mySQL As String
        Dim myDT As DataTable
        Dim myLabel As LinkLabel
        Dim top As Integer
        Dim txt As TextBox
        Dim i As Integer

        ' If the key is missing, my_state stays 0, so the Normal branch runs and applies any saved
        ' width and height.
        If GetINIKey(UserID, "EditFlagMarkState", "", inifilepath) <> "" Then
            my_state = GetINIKey(UserID, "EditFlagMarkState", "", inifilepath)
        End If
        If my_state = 1 Then
            Me.WindowState = FormWindowState.Minimized
        ElseIf my_state = 2 Then
            Me.WindowState = FormWindowState.Maximized
        ElseIf my_state = 0 Then
            If GetINIKey(UserID, "EditFlagMarkWidth", "", inifilepath) <> "" Then
                Me.Width = GetINIKey(UserID, "EditFlagMarkWidth", "", inifilepath)
            End If
            If GetINIKey(UserID, "EditFlagMarkHeight", "", inifilepath) <> "" Then
                Me.Height = GetINIKey(UserID, "EditFlagMarkHeight", "", inifilepath)
            End If
        End If
        ' The position is restored only when both keys exist. Negative values are clamped to 0.
        If GetINIKey(UserID, "EditFlagMarkStartX", "", inifilepath) <> "" And GetINIKey(UserID, "EditFlagMarkStartY", "", inifilepath) <> "" Then
            my_startx = GetINIKey(UserID, "EditFlagMarkStartX", "", inifilepath)
            my_starty = GetINIKey(UserID, "EditFlagMarkStartY", "", inifilepath)
            If my_startx < 0 Then my_startx = 0
            If my_starty < 0 Then my_starty = 0
            Me.SetDesktopLocation(my_startx, my_starty)
        End If

        ' The flags of the window that opened this one, the main window or the track window.
        Dim allCheck As DataRow() = If(TypeOf Owner Is frm_GPSTrack, CType(Owner, frm_GPSTrack).flagDR, frm_main.flagDR)
        ' With no flags, the panel keeps its designed contents.
        If allCheck.Length > 0 Then
            top = 5
            panelFlagMark.Controls.Clear()
            panelFlagMark.Refresh()

            For i = 0 To allCheck.Length - 1
                myLabel = New LinkLabel
                myLabel.AutoSize = True
                ' Type 0 shifts every flag by dblLocalTimeZone; any other type uses each row's own
                ' TimeZone. For example, GPSTime 00:30 with an offset of 9 shows 09:30.
                If intTimeZoneType = 0 Then
                    myLabel.Text = Format(CDate(allCheck(i).Item("GPSTime")).AddHours(dblLocalTimeZone), "yyyy/MM/dd HH:mm:ss")
                Else
                    myLabel.Text = Format(CDate(allCheck(i).Item("GPSTime")).AddHours(allCheck(i).Item("TimeZone")), "yyyy/MM/dd HH:mm:ss")
                End If

                ' The unshifted GPSTime is kept as the key that save and click both use.
                myLabel.Name = allCheck(i).Item("GPSTime")
                myLabel.Left = 5
                myLabel.Top = top
                AddHandler myLabel.Click, AddressOf lblGpsTime_Click
                panelFlagMark.Controls.Add(myLabel)
                ' Moving top down by each control's height plus a gap (5 after a link, 10 after a
                ' text box) stacks the pairs vertically.
                top = top + myLabel.Height + 5

                txt = New TextBox()
                txt.Multiline = True
                txt.Top = top
                txt.Left = 5
                txt.Height = 100
                mySQL = "select * from FlagMark where GPSTime='" & CDate(myLabel.Name).ToString("s") & "'"
                myDT = UDB_ExecuteSQL(mySQL)
                If myDT.Rows.Count > 0 Then
                    txt.Text = myDT.Rows(0)("Content")
                End If
                txt.ScrollBars = ScrollBars.Both
                txt.Width = panelFlagMark.Width - 10
                AddHandler txt.TextChanged, AddressOf txtFlagMark_TextChanged
                panelFlagMark.Controls.Add(txt)
                top = top + txt.Height + 10

            Next
        End If
    End Sub

    Private Sub lblGpsTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Mh As New Label
        Mh = CType(sender, Label)
        ' The cast to Label works because LinkLabel derives from Label. The time goes to the same
        ' window the flags were read from.
        If TypeOf Owner Is frm_GPSTrack Then CType(Owner, frm_GPSTrack).showGPSTxt(Mh.Name) Else frm_main.showGPSTxt(Mh.Name)
    End Sub

    Private Sub txtFlagMark_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


End Class
