Option Explicit On
Imports System
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Windows.Forms.Application

Public Class frm_Register
    ''' <summary>
    ''' Bitmask built from the seven reason checkboxes, each adding its own power of two (1, 2, 4,
    ''' 8, 16, 32, 64); for example, checking boxes 1, 3 and 6 gives 1 + 4 + 32 = 37, which is sent
    ''' to the server as cCode.
    ''' </summary>
    Dim CheckCode As Integer = 0
    Private Sub frm_Register_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens in the first-attempt layout: the reason checkboxes and remark box are hidden, and
    ''' Label5 sits at Top 110, which the register button uses to tell this layout apart from the
    ''' reasons layout.
    ''' </summary>
    Private Sub frm_Register_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CheckBox1.Visible = False
        CheckBox2.Visible = False
        CheckBox3.Visible = False
        CheckBox4.Visible = False
        CheckBox5.Visible = False
        CheckBox6.Visible = False
        CheckBox7.Visible = False
        TextBox1.Visible = False

        Label5.Top = 110
        Label5.Text = My.Resources.String0505
        Label5.Visible = True
        TextBox1.Text = ""
        Me.TopMost = True
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim DNS1, postData, URL1, HardCode, MBCode As String, strResponse As String
        Dim Msg, RegistAim, INIpath As String
        Dim postReq As WebRequest

        ' Label5 is at Top 110 only in the first-attempt layout; there its text is swapped and
        ' DoEvents repaints it before the blocking web request starts.
        If Label5.Top = 110 Then
            Label5.Text = My.Resources.String0517
            DoEvents()
        End If

        ' The code is normalised and written back to the textbox, so the value later saved to the
        ' INI matches the value that was sent. For example, "AbOL" becomes "abol", then "ab0l",
        ' then "ab01".
        txtRegCode.Text = txtRegCode.Text.ToLower
        txtRegCode.Text = txtRegCode.Text.Replace("o", "0").Replace("l", "1")

        ' The motherboard and first hard-drive identifiers are sent with spaces removed so the
        ' server gets one continuous token for each.
        MBCode = GetMotherBoardCode()                   'Motherboard ID
        HardCode = GetHardDriveCode(0)                  'HardDisk ID
        MBCode = Replace(MBCode, " ", "")
        HardCode = Replace(HardCode, " ", "")
        ' The form body joins the code, email, hardware IDs, the CheckCode bitmask, the remark
        ' with single quotes doubled, and the current Language.
        postData = "regCode=" & txtRegCode.Text & "&Email=" & txtRegEmail.Text & "&mbCode=" & MBCode & "&hdCode=" & HardCode & "&cCode=" & CheckCode.ToString & "&remark=" & TextBox1.Text.Replace("'", "''") & "&lang=" & Language
        Try
            Dim encoding As New UTF8Encoding()
            Dim byteData As Byte() = encoding.GetBytes(postData)

            ' Posts the body to Reg_URL as a UTF-8 form; ContentLength must equal the byte count
            ' of the encoded body, not its character count.
            postReq = WebRequest.Create(Reg_URL)
            postReq.Method = "POST"
            postReq.ContentType = "application/x-www-form-urlencoded"
            postReq.ContentLength = byteData.Length

            Dim postreqstream As Stream = postReq.GetRequestStream()
            postreqstream.Write(byteData, 0, byteData.Length)

            '檢查Server是否運作?
            postReq.Timeout = 10000

            Dim postresponse As WebResponse = postReq.GetResponse()
            Dim postreqreader As StreamReader = New StreamReader(postresponse.GetResponseStream(), System.Text.Encoding.UTF8)
            strResponse = postreqreader.ReadToEnd
            postresponse.Close()
            ' The reply is a comma-separated list whose first field is a status code; for status
            ' 1, field 1 is the key, field 2 is a message and field 3 selects one of two resource
            ' strings.
            Dim msgResult() As String = Split(strResponse, ",")

            ' A status outside 1 to 4 matches no case, so the form stays open without a message.
            Select Case msgResult(0)
                Case "1"              '正確開通，Status = 1
                    UserID = "garvovia"
                    DNS1 = msgResult(1)
                    Msg = msgResult(2)
                    Dim ActRoot As String = ""
                    ' A flag of "1" in field 3 picks String0512; any other value picks String0513.
                    If msgResult(3) = "1" Then ActRoot = My.Resources.String0512 Else ActRoot = My.Resources.String0513
                    ' An empty key closes the form without writing anything to the INI.
                    If DNS1 = "" Then       '開通報錯
                        RegistAim = My.Resources.String0537
                        Me.Close()
                    Else
                        RegistAim = My.Resources.String0498
                        ' English puts the ActRoot text before the server message; other languages
                        ' put the message first.
                        If Language = "en" Then
                            Microsoft.VisualBasic.MsgBox(ActRoot & " " & Msg & vbCrLf & My.Resources.String0498) '"產品註冊驗証成功，鑰匙己存檔!"
                        Else
                            Microsoft.VisualBasic.MsgBox(Msg & " " & ActRoot & vbCrLf & My.Resources.String0498)
                        End If

                        ' The normalised code and the returned key are stored under the GARVOVIA
                        ' section of GARVOVIA.ini in the startup folder, and checkRegCode is set
                        ' before the form closes.
                        INIpath = StartupPath & "\GARVOVIA.ini" '儲存到Local電腦的registration
                        SetINIKey("GARVOVIA", "regCode", txtRegCode.Text, INIpath)
                        SetINIKey("GARVOVIA", "keyCode", DNS1, INIpath)
                        checkRegCode = True
                        UserID = ""
                        Me.Close()
                    End If

                ' Answering Yes keeps the form open and switches it to the reasons layout, so the
                ' next click sends a non-zero CheckCode for whichever boxes are ticked; answering
                ' No closes the form.
                Case "2"   '開通失敗
                    '如果因電腦及軟體更換，可點選 y切換寫入本機及重新LinkServer驗証開通，註冊驗証開通數字將幫您發回註冊人的Email信箱。
                    If Microsoft.VisualBasic.MsgBox(My.Resources.String0502, vbQuestion + vbYesNo, My.Resources.String0501) = vbYes Then
                        ' Moving Label5 to Top 80 also stops the next click from replacing its
                        ' text with the first-attempt message.
                        Label5.Top = 80
                        Label5.Text = My.Resources.String0514
                        CheckBox1.Text = My.Resources.String0506
                        CheckBox1.Visible = True
                        CheckBox2.Text = My.Resources.String0507
                        CheckBox2.Visible = True
                        CheckBox3.Text = My.Resources.String0508
                        CheckBox3.Visible = True
                        CheckBox4.Text = My.Resources.String0509
                        CheckBox4.Visible = True
                        CheckBox5.Text = My.Resources.String0510
                        CheckBox5.Visible = True
                        CheckBox6.Text = My.Resources.String0511
                        CheckBox6.Visible = True
                        CheckBox7.Text = My.Resources.String0536
                        CheckBox7.Visible = True
                    Else
                        Me.Close()
                        Exit Sub
                    End If

                Case "3"  '開通次數滿了
                    ' For status 3 and status 4, Yes leaves the form open so the user can try
                    ' again, and No closes it.
                    If Microsoft.VisualBasic.MsgBox(My.Resources.String0504, vbQuestion + vbYesNo, My.Resources.String0503) = vbYes Then
                        Exit Sub
                    Else
                        Me.Close()
                        Exit Sub
                    End If

                Case "4"  '過期
                    If Microsoft.VisualBasic.MsgBox(My.Resources.String0519, vbQuestion + vbYesNo, My.Resources.String0518) = vbYes Then
                        Exit Sub
                    Else
                        Me.Close()
                        Exit Sub
                    End If
            End Select
            postReq = Nothing
        Catch ex As Exception
            ' The second post runs only when the exception message does not contain that host
            ' name; it sends just the code and email.
            If InStr(ex.Message, "license-host.example") < 1 Then
                '連不上Server,再Post另一台server一次，看是否可以連上Server
                URL1 = "http://www.license-host.example/iDiaryLicense/RegisterUndo.asp"
                postData = "regCode=" & txtRegCode.Text & "&Email=" & txtRegEmail.Text

                Try
                    Dim encoding As New UTF8Encoding()
                    Dim byteData As Byte() = encoding.GetBytes(postData)
                    postReq = WebRequest.Create(URL1)
                    postReq.Method = "POST"
                    postReq.ContentType = "application/x-www-form-urlencoded"
                    postReq.ContentLength = byteData.Length
                    Dim postreqstream As Stream = postReq.GetRequestStream()
                    postreqstream.Write(byteData, 0, byteData.Length)
                    postReq.Timeout = 10000
                    Dim postresponse As WebResponse = postReq.GetResponse()
                    Dim postreqreader As StreamReader = New StreamReader(postresponse.GetResponseStream(), System.Text.Encoding.UTF8)
                    ' The server comment marks this reply as the one returned for a new customer.
                    Dim resStr As String = postreqreader.ReadToEnd()        '傳回此訊息，代表是新客
                    Dim msgResult() As String = Split(resStr, ",")
                    'end post
                Catch
                End Try
            End If
            ' Every path through the outer Catch ends here, showing the connection message and
            ' closing the form whether or not the second post succeeded.
            Microsoft.VisualBasic.MsgBox(My.Resources.String0515)  '連不上Server!
            postReq = Nothing
            Me.Close()
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each checkbox handler adds its bit on becoming checked while visible and removes it
    ''' otherwise, so the sum always tracks the ticked boxes.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Visible And CheckBox5.Checked = True Then
            CheckCode += 16
        Else
            CheckCode -= 16
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Visible And CheckBox1.Checked = True Then
            CheckCode += 1
        Else
            CheckCode -= 1
        End If
    End Sub
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Visible And CheckBox2.Checked = True Then
            CheckCode += 2
        Else
            CheckCode -= 2
        End If
    End Sub
    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        If CheckBox7.Visible And CheckBox7.Checked = True Then
            CheckCode += 64
        Else
            CheckCode -= 64
        End If
    End Sub
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Visible And CheckBox3.Checked = True Then
            CheckCode += 4
        Else
            CheckCode -= 4
        End If
    End Sub
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Visible And CheckBox4.Checked = True Then
            CheckCode += 8
        Else
            CheckCode -= 8
        End If
    End Sub

    ''' <summary>
    ''' The sixth box also controls the free-text remark: ticking it shows TextBox1, and unticking
    ''' it hides and clears the box, so a stale remark is not sent with the next post.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If CheckBox6.Visible And CheckBox6.Checked = True Then
            TextBox1.Visible = True
            CheckCode += 32
        Else
            TextBox1.Visible = False
            TextBox1.Text = ""
            CheckCode -= 32
        End If
    End Sub

End Class
