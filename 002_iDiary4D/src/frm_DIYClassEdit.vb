''' <summary>
''' Edits the DIYClass table. Each row becomes one line of controls in panelDIY: an icon picture
''' box, a name text box, a layer combo box and a red "x" delete label. All four controls are named
''' with the row's CID, so the handlers build their UPDATE or DELETE statements from the sender's
''' Name, and every edit is written to the database at once. activeObj holds the picture box, either
''' a row icon or IconImg for a new class, that the R1–R6 icon choices apply to. Adding or deleting
''' a class rebuilds the whole panel through addControls. The window position is restored from, and
''' saved to, the user's plrs.ini.
''' </summary>
Public Class frm_DIYClassEdit
    ''' <summary>
    ''' The picture box whose image the radio buttons in Panel3 replace. pic_MouseClick and
    ''' LinkLabel1_LinkClicked set it at the same moment they show Panel3.
    ''' </summary>
    Dim activeObj As PictureBox
    ''' <summary>
    ''' Only IconImg_Click applies this colour; the other selection paths change just the border.
    ''' </summary>
    Dim activeObjBGColor As Color = Color.Red


    Private Sub frm_DIYClassEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim UserINI As String
        UserINI = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' The position is saved only in the Normal state, so a minimized or maximized location is
        ' never stored as the restore point.
        If Me.WindowState = FormWindowState.Normal Then
            Call SetINIKey(UserID, "DIYClassEditStartX", Me.Location.X, UserINI)
            Call SetINIKey(UserID, "DIYClassEditStartY", Me.Location.Y, UserINI)
        End If
        Me.Dispose()
    End Sub
    Private Sub frm_DIYClassEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim UserINI As String
        Dim StartX As Integer, StartY As Integer

        Me.ImeMode = Windows.Forms.ImeMode.OnHalf

        UserINI = Application.StartupPath & "\User\" & UserID & "\plrs.ini"
        ' Both keys must be present before the form is moved; negative values are clamped, e.g. a
        ' saved X of -30 becomes 0, so the form never starts past the top or left edge.
        If GetINIKey(UserID, "DIYClassEditStartX", "", UserINI) <> "" And GetINIKey(UserID, "DIYClassEditStartY", "", UserINI) <> "" Then
            StartX = CInt(GetINIKey(UserID, "DIYClassEditStartX", "", UserINI))
            StartY = CInt(GetINIKey(UserID, "DIYClassEditStartY", "", UserINI))
            If StartX < 0 Then StartX = 0
            If StartY < 0 Then StartY = 0
            Me.SetDesktopLocation(StartX, StartY)
        End If

        addControls()

    End Sub
    Private Sub addControls()
        Dim sql As String = "select * from DIYClass"
        Dim dt As DataTable
        Dim index As Integer
        Dim R As Integer = 5, S As Integer = 0, C As Integer
        Dim txt As TextBox
        Dim Two_flag As PictureBox
        Dim Six_Flag_Combobox As ComboBox
        Dim del As Label

        dt = UDB_ExecuteSQL(sql)
        ' The old controls are copied out first because Clear removes them without disposing them,
        ' and disposing while walking panelDIY.Controls would change the collection being
        ' iterated. With no controls the array is empty, because its upper bound is -1.
        Dim oldControls(panelDIY.Controls.Count - 1) As Control
        panelDIY.Controls.CopyTo(oldControls, 0)
        panelDIY.Controls.Clear()
        For Each old As Control In oldControls
            Dim oldImage As Image = old.BackgroundImage
            Dim oldFont As Font = Nothing
            If TypeOf old Is Label Then oldFont = old.Font
            old.Dispose()
            ' R1–R5 images are shared with the radio buttons that are still on the form, so only
            ' images loaded for a single row are disposed.
            If oldImage IsNot Nothing AndAlso oldImage IsNot R1.Image AndAlso oldImage IsNot R2.Image AndAlso oldImage IsNot R3.Image AndAlso oldImage IsNot R4.Image AndAlso oldImage IsNot R5.Image Then
                oldImage.Dispose()
            End If
            ' Each delete label gets its own Font at creation, so it is released here along with
            ' the label.
            If oldFont IsNot Nothing Then oldFont.Dispose()
        Next
        panelDIY.Refresh()

        index = S

        ' C restarts at 10 for each row, so the columns are: icon at 10, text box at 45
        ' (10+25+10), combo box at 265 (45+200+20), delete label at 355 (265+70+20). R starts at 5
        ' and moves down by the text box height plus 10 per row.
        For index = S To dt.Rows.Count - 1
            C = 10
            'Two_flag picture box
            Two_flag = New PictureBox
            Try
                ' IConURL holds either one of the keywords R1–R5, meaning a built-in radio-button
                ' image, or a file path. Any exception while matching or loading falls back to
                ' My.Resources.close.
                Select Case dt.Rows(index).Item("IConURL")
                    Case "R1"
                        Two_flag.BackgroundImage = R1.Image
                    Case "R2"
                        Two_flag.BackgroundImage = R2.Image
                    Case "R3"
                        Two_flag.BackgroundImage = R3.Image
                    Case "R4"
                        Two_flag.BackgroundImage = R4.Image
                    Case "R5"
                        Two_flag.BackgroundImage = R5.Image
                    Case Else
                        Two_flag.BackgroundImage = Bitmap.FromFile(dt.Rows(index).Item("IConURL"))
                End Select
            Catch ex As Exception
                Two_flag.BackgroundImage = My.Resources.close
            End Try
            Two_flag.BackgroundImageLayout = ImageLayout.Zoom
            ' The CID in Name is what every handler below reads back to target this row.
            Two_flag.Name = dt.Rows(index).Item("CID")
            Two_flag.Width = 25
            Two_flag.Height = 25
            Two_flag.Top = R
            Two_flag.Left = C
            AddHandler Two_flag.MouseClick, AddressOf pic_MouseClick
            panelDIY.Controls.Add(Two_flag)
            C = C + Two_flag.Width + 10

            'txt textbox
            txt = New TextBox
            txt.Text = dt.Rows(index).Item("CName")
            txt.Name = dt.Rows(index).Item("CID")
            txt.Top = R
            txt.Left = C
            txt.Width = 200
            AddHandler txt.KeyUp, AddressOf txt_KeyUp
            panelDIY.Controls.Add(txt)

            C = C + txt.Width + 20
            ' Each row's combo box gets its own copy of txtLayer's items, so all rows offer the
            ' same layers as the add section.
            Dim arr(txtLayer.Items.Count - 1) As Object
            txtLayer.Items.CopyTo(arr, 0)

            'Six_combobox
            Six_Flag_Combobox = New ComboBox
            Six_Flag_Combobox.Items.AddRange(arr)
            Six_Flag_Combobox.Name = dt.Rows(index).Item("CID")
            ' showLayer is 1-based, e.g. 3 selects the third item. The index is set before the
            ' handler is attached, so building the panel writes nothing back.
            Six_Flag_Combobox.SelectedIndex = dt.Rows(index).Item("showLayer") - 1
            Six_Flag_Combobox.Top = R
            Six_Flag_Combobox.Left = C
            Six_Flag_Combobox.Width = 70
            AddHandler Six_Flag_Combobox.TextChanged, AddressOf layer_TextChanged
            panelDIY.Controls.Add(Six_Flag_Combobox)

            C = C + Six_Flag_Combobox.Width + 20

            'Label Delete
            del = New Label
            del.ForeColor = Color.Red
            del.Font = New Font("Arial Narrow", 14, FontStyle.Regular)
            del.Text = "x"
            ' Raised 2 pixels so the 14-point "x" lines up with the text box.
            del.Top = R - 2
            del.Left = C
            del.Name = dt.Rows(index).Item("CID")
            del.AutoSize = True
            AddHandler del.MouseClick, AddressOf del_mouseClick
            panelDIY.Controls.Add(del)

            R = R + txt.Height + 10

        Next
        frm_main.SetDIYClassItem()
    End Sub
    ''' <summary>
    ''' Stores the inverse of the mapping used when the panel is built, SelectedIndex+1. Typed text
    ''' that matches no item gives SelectedIndex -1 and therefore stores 0.
    ''' </summary>
    Private Sub layer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim comboBox As New ComboBox

        comboBox = CType(sender, ComboBox)
        Dim selectedLayer = comboBox.SelectedIndex + 1
        Dim sql As String = "update DIYClass set showLayer=" & selectedLayer & " where CID=" & comboBox.Name
        UDB_ExecuteSQL(sql)


    End Sub
    Private Sub del_mouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim label As New Label
        Dim sql As String
        Dim dt1 As DataTable
        Dim dt2 As DataTable
        label = CType(sender, Label)

        sql = "select * from DIYPOI where CID=" & label.Name
        dt1 = UDB_ExecuteSQL(sql)

        ' The user is asked to confirm only when DIYPOI rows reference this class; answering No
        ' leaves everything unchanged.
        If dt1.Rows.Count > 0 Then
            If MsgBox(My.Resources.String0491, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.String0492) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        sql = "select * from DIYClass where CID=" & label.Name
        dt2 = UDB_ExecuteSQL(sql)
        If dt2.Rows.Count > 0 Then
            ' Rebuilds the main form's caption format "(layer) name", e.g. "(2) Food". If the
            ' class being deleted is the one shown there, the button text is reset.
            If "(" & dt2.Rows(0).Item("Showlayer") & ") " & dt2.Rows(0).Item("CName") = frm_main.btnDIYClass.Text Then
                frm_main.btnDIYClass.Text = My.Resources.String0490
            End If

            ' Only the DIYClass row is deleted; DIYPOI rows that reference the CID are left as
            ' they are.
            sql = "delete from DIYClass where CID=" & label.Name
            UDB_ExecuteSQL(sql)

            Call addControls()
        End If


    End Sub
    ''' <summary>
    ''' Every key release writes the whole current text, with single quotes doubled, e.g. O'Neil is
    ''' stored through 'O''Neil'.
    ''' </summary>
    Private Sub txt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim txt As New TextBox()
        txt = CType(sender, TextBox)
        Dim sql As String = "update DIYClass set CName='" & txt.Text.Replace("'", "''") & "' where CID=" & txt.Name
        UDB_ExecuteSQL(sql)
    End Sub
    Private Sub lbl_mouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim txt As New TextBox()
        txt = CType(sender, TextBox)

        txt.Visible = False

    End Sub
    ''' <summary>
    ''' Clears the border and background of the previous target before marking the clicked icon, so
    ''' only one picture box looks selected.
    ''' </summary>
    Private Sub pic_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Panel3.Visible = True
        If Not activeObj Is Nothing Then
            activeObj.BorderStyle = BorderStyle.None
            activeObj.BackColor = Color.White
        End If
        activeObj = CType(sender, PictureBox)
        activeObj.BorderStyle = BorderStyle.Fixed3D


    End Sub
    Private Sub btnAddClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddClass.Click
        Dim dt As DataTable
        Dim sql As String
        Dim layer As Integer
        Dim arr() As String

        ' A new class needs an icon, either a keyword or a path in lblIconURL, and a name; the
        ' name must also not match any existing CName exactly.
        If lblIconURL.Text = "" Then
            MsgBox(My.Resources.String0065)
            Exit Sub
        End If

        If txtCName.Text = "" Then
            MsgBox(My.Resources.String0489)
            Exit Sub
        End If

        sql = "select * from DIYClass where CName='" & txtCName.Text.Replace("'", "''") & "'"
        dt = UDB_ExecuteSQL(sql)

        If dt.Rows.Count > 0 Then
            MsgBox(My.Resources.String0066 & txtCName.Text & My.Resources.String0067)
            Exit Sub
        End If

        ' With no layer chosen the class goes to layer 1; otherwise the 1-based value is used,
        ' matching showLayer.
        If txtLayer.SelectedIndex = -1 Then
            layer = 1
        Else
            layer = txtLayer.SelectedIndex + 1
        End If

        ' No CID is supplied in the insert; the rebuild below reads the rows back, so the new row
        ' is shown with whatever CID the table holds.
        arr = {"insert into DIYClass(CName,IconURL,ShowLayer) values('", txtCName.Text.Replace("'", "''"), "','", lblIconURL.Text.Replace("'", "''"), "',", CStr(layer), ")"}

        sql = String.Concat(arr)
        UDB_ExecuteSQL(sql)

        addControls()

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Opens the icon panel for a class not yet created: IconImg becomes the target and replaces
    ''' the link.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Panel3.Visible = True
        If Not activeObj Is Nothing Then
            activeObj.BorderStyle = BorderStyle.None
            activeObj.BackColor = Color.White
        End If
        activeObj = IconImg
        activeObj.BorderStyle = BorderStyle.Fixed3D

        LinkLabel1.Visible = False
        IconImg.Visible = True
    End Sub
    Private Sub ChangeIcon()
        Dim Data As String
        Dim sql As String
        OpenFileDialog1.InitialDirectory = getOpenFileDir()
        OpenFileDialog1.Filter = My.Resources.String0068
        OpenFileDialog1.Title = My.Resources.String0069

' The dialog is shown again after each file over 512000 bytes, e.g. a 600000-byte file gives a
' message and a new dialog. Cancel exits without changes.
Chk_size:
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            If FileLen(OpenFileDialog1.FileName) > 512000 Then
                MsgBox(My.Resources.String0070)
                GoTo Chk_size
            End If
            Data = OpenFileDialog1.FileName
            activeObj.BackgroundImage = Bitmap.FromFile(Data)
            activeObj.BackgroundImageLayout = ImageLayout.Zoom


            ' A row icon stores its path in the database at once, while IconImg only keeps the
            ' path in lblIconURL for btnAddClass_Click to insert.
            If activeObj.Name <> "IconImg" Then
                sql = "update DIYClass set IconURL='" & Data.Replace("'", "''") & "' where CID=" & activeObj.Name
                UDB_ExecuteSQL(sql)
            Else
                lblIconURL.Text = Data
            End If
        Else
            Exit Sub
        End If
    End Sub
    Private Sub IconImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconImg.Click
        Panel3.Visible = True
        activeObj.BorderStyle = BorderStyle.None
        activeObj.BackColor = Color.White
        activeObj = IconImg
        activeObj.BorderStyle = BorderStyle.Fixed3D
        activeObj.BackColor = activeObjBGColor
    End Sub
    ''' <summary>
    ''' Returns the add section to its link state; lblIconURL keeps any icon already chosen.
    ''' </summary>
    Private Sub CloseInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseInfo.Click
        LinkLabel1.Visible = True
        IconImg.Visible = False
        Panel3.Visible = False
    End Sub
    ''' <summary>
    ''' The file dialog opens only when R6 is checked after the click.
    ''' </summary>
    Private Sub R6_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles R6.MouseClick
        If R6.Checked Then
            ChangeIcon()
        End If


    End Sub
    ''' <summary>
    ''' Does nothing while R6 is checked. The button's Name, R1–R5, is stored as IconURL, which is
    ''' the keyword addControls maps back to that button's image.
    ''' </summary>
    Private Sub R1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles R1.MouseClick, R2.MouseClick, R3.MouseClick, R4.MouseClick, R5.MouseClick

        If Not R6.Checked Then
            Dim Rx As New RadioButton
            Rx = CType(sender, RadioButton)

            activeObj.BackgroundImage = Rx.Image
            activeObj.BackgroundImageLayout = ImageLayout.Zoom


            If activeObj.Name <> "IconImg" Then
                Dim sql As String = "update DIYClass set IconURL='" & Rx.Name & "' where CID=" & activeObj.Name
                UDB_ExecuteSQL(sql)
            Else
                lblIconURL.Text = Rx.Name
                LinkLabel1.Visible = False
                IconImg.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Close raises FormClosed, which saves the window position before disposing the form.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
