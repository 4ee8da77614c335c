''' <summary>
''' A dialog that lists overlapping time ranges as checkboxes built at run time and records, in the
''' shared coverOverwrite array, whether each range is chosen, answering with DialogResult Yes. The
''' shared DoAll flag carries an apply-to-all choice made through CheckBox2 into later dialogs: 1
''' and 2 choose every range, setting onlyValid to True and False respectively, 3 chooses none, and
''' 0 shows the dialog for the user to answer. The row checkboxes are matched to coverOverwrite by
''' their index in Panel2, so Panel2 must hold only those rows. Position and size are kept in the
''' user's plrs.ini.
''' </summary>
Public Class frm_OverlayGPSDialog
    Private Sub frm_OverlayGPSDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim tmpINIString As String
        tmpINIString = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' Only a normal window's position is saved, as in the size handler.
        If Me.WindowState = FormWindowState.Normal Then
            SetINIKey(UserID, "OverlayGPSStartX", Me.Location.X, tmpINIString)
            SetINIKey(UserID, "OverlayGPSStartY", Me.Location.Y, tmpINIString)
        End If
        ' The instance is disposed here, so it cannot be shown again after it closes.
        Me.Dispose()
    End Sub

    Private Sub frm_OverlayGPSDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim tmpINIString As String
        Dim tmpWidth As String

        tmpINIString = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' With an apply-to-all choice the dialog answers itself: it opens minimized and closes as
        ' soon as it is shown.
        If DoAll > 0 Then
            Me.WindowState = FormWindowState.Minimized
            frm_main.BringToFront()
            ' This runs before the row checkboxes are created below, so coverOverwrite is filled
            ' directly further down instead.
            chkSelect.Checked = True
            ' DoAll 3 is an apply-to-all of none; 1 and 2 both choose all and differ only in
            ' onlyValid.
            If DoAll = 3 Then
                chkSelect.Checked = False
            ElseIf DoAll = 1 Then
                onlyValid = True
            Else
                onlyValid = False
            End If
        Else
            ' The height is read before the width is set, since SizeChanged then saves the size.
            Dim tmpHeight As String = GetINIKey(UserID, "OverlayGPSHeight", "", tmpINIString)
            If GetINIKey(UserID, "OverlayGPSWidth", "", tmpINIString) <> "" Then
                tmpWidth = GetINIKey(UserID, "OverlayGPSWidth", "", tmpINIString)
                Me.Width = tmpWidth
            End If
            If tmpHeight <> "" Then
                Me.Height = tmpHeight
            End If

            If GetINIKey(UserID, "OverlayGPSStartX", "", tmpINIString) <> "" And GetINIKey(UserID, "OverlayGPSStartY", "", tmpINIString) <> "" Then
                Dim formX, formY As Integer
                formX = GetINIKey(UserID, "OverlayGPSStartX", "", tmpINIString)
                formY = GetINIKey(UserID, "OverlayGPSStartY", "", tmpINIString)
                If formX < 0 Then formX = 0
                If formY < 0 Then formY = 0
                Me.SetDesktopLocation(formX, formY)
            End If
        End If
        If onlyValid Then
            CheckBox1.Checked = True
        End If

        ' ReDim without Preserve sizes coverOverwrite to one entry per range, all False; for three
        ' ranges, UBound is 2 and indexes run 0 to 2.
        ReDim coverOverwrite(UBound(coverStartTime))
        Panel2.Controls.Clear()
        Me.Refresh()

        Panel2.Left = Label1.Left
        Dim chk As System.Windows.Forms.CheckBox
        ' The loop is bounded by coverStartTime but indexes overlapStartRecTime, overlapEndRecTime
        ' and coverTimeZone too, so each must be at least as long.
        For i As Integer = 0 To UBound(coverStartTime)
            chk = New System.Windows.Forms.CheckBox()
            chk.Name = "chk" & i.ToString
            ' Type 0 applies the single CurrentTimeZone offset in hours to every range; any other
            ' value uses each range's own coverTimeZone.
            If intTimeZoneType = 0 Then
                chk.Text = Format(overlapStartRecTime(i).AddHours(CurrentTimeZone), "yyyy/MM/dd HH:mm:ss") & "~" & Format(overlapEndRecTime(i).AddHours(CurrentTimeZone), "yyyy/MM/dd HH:mm:ss")
            Else
                chk.Text = Format(overlapStartRecTime(i).AddHours(coverTimeZone(i)), "yyyy/MM/dd HH:mm:ss") & "~" & Format(overlapEndRecTime(i).AddHours(coverTimeZone(i)), "yyyy/MM/dd HH:mm:ss")
            End If
            ' Rows sit 15 pixels apart from y 5, so row 3 is placed at y 50.
            chk.Location = New System.Drawing.Point(10, 5 + i * 15)
            chk.Checked = False
            chk.AutoSize = True
            chk.Visible = True
            Panel2.Controls.Add(chk)
        Next
        If DoAll > 0 Then
            ' Panel2 was cleared above, so its count equals the number of ranges.
            For i As Integer = 0 To Panel2.Controls.Count - 1
                If DoAll < 3 Then
                    coverOverwrite(i) = True
                Else
                    coverOverwrite(i) = False
                End If
            Next
            ' Setting the result closes the dialog, here once its message loop runs: closed in Load,
            ' Mono would dispose it (FormClosed) before showing it.
            Me.BeginInvoke(New MethodInvoker(Sub() Me.DialogResult = Windows.Forms.DialogResult.Yes))
        End If
    End Sub

    ''' <summary>
    ''' The result Yes is set after the flags are read, because setting it closes the dialog (at
    ''' once under Mono, disposing the checkboxes).
    ''' </summary>
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Dim chk As System.Windows.Forms.CheckBox
        For i As Integer = 0 To Panel2.Controls.Count - 1
            chk = New System.Windows.Forms.CheckBox
            ' Rows are read in Panel2 order, which is the order they were added, so index i
            ' matches range i.
            chk = Panel2.Controls.Item(i)
            If chk.Checked = True Then
                coverOverwrite(i) = True
            Else
                coverOverwrite(i) = False
            End If
        Next
        ' Apply-to-all takes the boxes as they are now, not as they were when it was ticked.
        If CheckBox2.Checked Then CheckBox2_CheckedChanged(CheckBox2, e)
        Me.DialogResult = Windows.Forms.DialogResult.Yes

    End Sub

    Private Sub chkSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelect.CheckedChanged
        Dim chk As System.Windows.Forms.CheckBox
        For i As Integer = 0 To Panel2.Controls.Count - 1
            chk = New System.Windows.Forms.CheckBox
            chk = Panel2.Controls.Item(i)
            ' Each row takes chkSelect's state, ticking or clearing them all.
            chk.Checked = chkSelect.Checked
        Next
    End Sub

    ''' <summary>
    ''' Copies the row states into coverOverwrite like btnYes, without setting a result.
    ''' </summary>
    Private Sub AutoProceed()
        Dim chk As System.Windows.Forms.CheckBox
        For i As Integer = 0 To Panel2.Controls.Count - 1
            chk = New System.Windows.Forms.CheckBox
            chk = Panel2.Controls.Item(i)
            If chk.Checked = True Then
                coverOverwrite(i) = True
            Else
                coverOverwrite(i) = False
            End If
        Next
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            ' onlyValid is shared state that outlives the dialog and is reapplied to CheckBox1 on
            ' the next Load.
            onlyValid = True
        Else
            onlyValid = False
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Dim chk As System.Windows.Forms.CheckBox
        If CheckBox2.Checked = True Then
            ' All returns True when Panel2 has no checkboxes.
            If chkSelect.Checked And Panel2.Controls.OfType(Of CheckBox)().All(Function(c) c.Checked) Then
                If CheckBox1.Checked Then
                    DoAll = 1
                Else
                    DoAll = 2
                End If
            Else
                For i As Integer = 0 To Panel2.Controls.Count - 1
                    chk = New System.Windows.Forms.CheckBox
                    chk = Panel2.Controls.Item(i)
                    If chk.Checked Then
                        ' Unchecking CheckBox2 re-runs this handler, whose Else branch resets
                        ' DoAll to 0 before this Exit Sub; a mix of ticked and unticked rows
                        ' therefore cannot be applied to all.
                        CheckBox2.Checked = False
                        Exit Sub
                    End If
                Next
                ' No row is ticked, so later dialogs answer with none chosen.
                DoAll = 3
            End If
        Else
            ' 0 makes later dialogs appear and wait for the user.
            DoAll = 0
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing without a result leaves coverOverwrite as Load left it, all False unless an
        ' apply-to-all choice filled it.
        Me.Close()
    End Sub

    Private Sub frm_OverlayGPSDialog_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Dim iniPath As String
        iniPath = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' This also runs when Load restores the saved size, but not while the hidden form is
        ' built with the designer's size. Minimized and maximized sizes are never stored.
        If Me.WindowState = FormWindowState.Normal And Me.Visible Then
            SetINIKey(UserID, "OverlayGPSWidth", Me.Width, iniPath)
            SetINIKey(UserID, "OverlayGPSHeight", Me.Height, iniPath)
        End If
    End Sub
End Class
