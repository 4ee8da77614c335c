''' <summary>
''' Shows the file named by frm_GPSTrack.OpenFileName in a WebBrowser and keeps the window's size,
''' position and state in the user's plrs.ini between openings. Load reads the saved keys back
''' through GetINIKey, pulls any negative position up to zero, navigates, and turns on
''' frm_GPSTrack's timers. FormClosed and Disposed both write the size and position with SetINIKey,
''' but only while the window is normal, and FormClosed also stores the window state. Every handler
''' passes UserID and builds the same per-user ini path.
''' </summary>
Public Class frm_OpenFile
    Private Sub frm_OpenFile_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Dim tmpINIString As String
        Dim tmpWidth As String
        tmpINIString = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' Leaving early keeps a minimized or maximized size from replacing the saved normal one.
        If Me.WindowState <> FormWindowState.Normal Then Exit Sub
        ' tmpWidth is a String reused for width, height and both coordinates, so each number is
        ' converted to text before it is written.
        tmpWidth = Me.Width
        SetINIKey(UserID, "openFileWidth", tmpWidth, tmpINIString)
        tmpWidth = Me.Height
        SetINIKey(UserID, "openFileHeight", tmpWidth, tmpINIString)
        tmpWidth = Me.Location.X
        SetINIKey(UserID, "openFileStartX", tmpWidth, tmpINIString)
        tmpWidth = Me.Location.Y
        SetINIKey(UserID, "openFileStartY", tmpWidth, tmpINIString)
    End Sub

    Private Sub frm_OpenFile_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim tmpINIString As String
        Dim tmpWidth As String

        tmpINIString = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        If Me.WindowState = FormWindowState.Normal Then
            tmpWidth = Me.Width
            SetINIKey(UserID, "openFileWidth", tmpWidth, tmpINIString)
            tmpWidth = Me.Height
            SetINIKey(UserID, "openFileHeight", tmpWidth, tmpINIString)
            tmpWidth = Me.Location.X
            SetINIKey(UserID, "openFileStartX", tmpWidth, tmpINIString)
            tmpWidth = Me.Location.Y
            SetINIKey(UserID, "openFileStartY", tmpWidth, tmpINIString)
        End If
        ' The state is written even when it is not normal, as its enum number (Normal 0, Minimized
        ' 1, Maximized 2), which Load maps back.
        SetINIKey(UserID, "OpenFileWindowState", Me.WindowState, tmpINIString)
    End Sub

    Private Sub frm_OpenFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim tmpINIString As String
        Dim tmpHeight As String
        Dim tmpWidth As String
        Dim showState As Integer = 0
        Dim formX, formY As Integer

        tmpINIString = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' An empty value means the key is missing and leaves showState at 0; a non-numeric value
        ' would fail the implicit conversion to Integer.
        If GetINIKey(UserID, "OpenFileWindowState", "", tmpINIString) <> "" Then showState = GetINIKey(UserID, "OpenFileWindowState", "", tmpINIString)
        If showState = 1 Then
            Me.WindowState = FormWindowState.Minimized
        ElseIf showState = 2 Then
            Me.WindowState = FormWindowState.Maximized
        ElseIf showState = 0 Then
            ' The size is restored only for a normal state, so a saved minimized or maximized
            ' state keeps the designer's size.
            If GetINIKey(UserID, "openFileWidth", "", tmpINIString) <> "" Then
                tmpWidth = GetINIKey(UserID, "openFileWidth", "", tmpINIString)
                Me.Width = tmpWidth
            End If
            If GetINIKey(UserID, "openFileHeight", "", tmpINIString) <> "" Then
                tmpHeight = GetINIKey(UserID, "openFileHeight", "", tmpINIString)
                Me.Height = tmpHeight
            End If
        End If

        ' Both coordinates must be present; And evaluates both lookups, with no short-circuit.
        If GetINIKey(UserID, "openFileStartX", "", tmpINIString) <> "" And GetINIKey(UserID, "openFileStartY", "", tmpINIString) <> "" Then
            formX = GetINIKey(UserID, "openFileStartX", "", tmpINIString)
            formY = GetINIKey(UserID, "openFileStartY", "", tmpINIString)
            ' A saved X of -8 becomes 0, so the form starts at the desktop's left edge rather than
            ' partly off it.
            If formX < 0 Then formX = 0
            If formY < 0 Then formY = 0
            Me.SetDesktopLocation(formX, formY)
        End If

        WebBrowser1.Navigate(frm_GPSTrack.OpenFileName, "_self")
        ' Timer1 is started on every load, while TimerShowFileInfo follows the picture time-limit
        ' checkbox.
        frm_GPSTrack.Timer1.Enabled = True
        If frm_GPSTrack.chkShowPicTimeLimit.Checked = True Then
            frm_GPSTrack.TimerShowFileInfo.Enabled = True
        Else
            frm_GPSTrack.TimerShowFileInfo.Enabled = False
        End If
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' sender is typed Object, so Document and Body are reached late-bound; setting scroll to
        ' no on the body hides the page's scrollbars.
        If sender.Document <> Nothing Then
            sender.Document.Body.SetAttribute("scroll", "no")
        End If
    End Sub
End Class
