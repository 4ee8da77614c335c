' Turns mouse presses on the transparent map overlay into actions chosen by MapMode, and stores
' user-placed labelled points. addDIYPoint converts a click from screen pixels to map coordinates,
' rejects an empty or placeholder label, asks before repeating a label already stored for the same
' CID, writes a DIYPOI row, then reloads the point table and redraws the map and route. MouseDown
' records the press position in oldex/oldey, and in Move mode sizes the second picture box around
' the current selection. These handlers share form-level mode flags and selection bounds.
Option Strict Off

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears any selection rectangle before the point is placed.
    ''' </summary>
    Private Sub addDIYPoint(ByVal sender As Object, ByVal e As MouseEventArgs)
        SelectX = 0
        SelectY = 0
        SelectWidth = 0
        SelectHeight = 0
        Dim px, py As Double
        If MapComp = "map" Then
            '將現在的座標轉到左上是零,中間是0的座標
            px = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024
            ' The sign flips because screen Y grows downward while map Y grows upward.
            py = CenterY - (e.Y - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024
        Else
            px = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
            ' Y is not scaled linearly here, so PixelToDegree gets the pixel distance from the
            ' centre and a direction: "N" for clicks above the midline, "S" below.
            If e.Y < MapHeight / 2 Then
                py = PixelToDegree(MapLayer, CenterY, TransparentPictureBox1.Height / 2 - e.Y, "N")
            Else
                py = PixelToDegree(MapLayer, CenterY, e.Y - TransparentPictureBox1.Height / 2, "S")
            End If
        End If
        ' Or evaluates both comparisons, and either match ends the method before anything is
        ' stored.
        If txtDiy.Text = My.Resources.String0192 Or txtDiy.Text = ("") Then
            MsgBox(My.Resources.String0494, MsgBoxStyle.Exclamation, My.Resources.String0011) '請輸入說明
            Exit Sub
        End If

        ' lblCID is concatenated unquoted into the insert, so a non-numeric value ends the method
        ' with a message instead.
        If IsNumeric(lblCID.Text) Then

            ' Quotes in the label are doubled so the SQL string literal stays intact.
            Dim daTable As System.Data.DataTable = UDB_ExecuteSQL("select * from DIYPOI Where Info = '" & txtDiy.Text.Replace("'", "''") & "' and CID = '" & lblCID.Text & "'")

            If daTable.Rows.Count > 0 Then '判斷數據表內是否有重複的訊息
                ' Only a Yes answer stores the duplicate label. No shows a message and skips the
                ' redraw.
                If MsgBox(My.Resources.String0485, MsgBoxStyle.YesNo, My.Resources.String0231) = MsgBoxResult.Yes Then
                    ' WriteTime uses the sortable "s" format, yyyy-MM-ddTHH:mm:ss.
                    sql1 = "insert into DIYPOI (CID,X,Y,Info,WriteTime) values (" & lblCID.Text & "," & px & "," & py & ",'" & IIf(txtDiy.Text = My.Resources.String0192, "", txtDiy.Text.Replace("'", "''")) & "','" & Now.ToString("s") & "')"
                    UDB_ExecuteSQL(sql1)
                Else
                    MsgBox(My.Resources.String0495, MsgBoxStyle.Exclamation, My.Resources.String0011)
                    Exit Sub
                End If
            Else
                sql1 = "insert into DIYPOI (CID,X,Y,Info,WriteTime) values (" & lblCID.Text & "," & px & "," & py & ",'" & IIf(txtDiy.Text = My.Resources.String0192, "", txtDiy.Text.Replace("'", "''")) & "','" & Now.ToString("s") & "')"
                UDB_ExecuteSQL(sql1)
            End If
        Else
            MsgBox(My.Resources.String0495, MsgBoxStyle.Exclamation, My.Resources.String0011)
            Exit Sub
        End If
        ' Refresh order is: reload points, rebuild the map, repaint, then draw the route on top.
        resetDTDiy()
        ResetMap()
        WebToPicturebox()
        DrawRoute()
    End Sub


    Private Sub TransparentPictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseDown
        ' While the map is held, presses in Pan mode are ignored entirely, including the focus
        ' change.
        If mapHold And MapMode = "Pan" Then
            Exit Sub
        End If
        TransparentPictureBox1.Focus()

        If e.Button = Windows.Forms.MouseButtons.Left Then '左键
            Select Case MapMode
                Case "Add"
                    ZoomToLayer = False
                    If TrackSelect.Checked = False Then
                        drawTrack = False
                        ShowTrack = False
                    End If
                    giveFileGPS(sender, e)
                Case "Pan"
                    ' The press point becomes the reference for measuring later movement while
                    ' m_MouseIsDown is set.
                    m_MouseIsDown = True
                    oldex = e.X
                    oldey = e.Y
                Case "Move"
                    m_MouseIsDown = True
                    oldex = e.X
                    oldey = e.Y
                    ' When no picture is selected, every selection bound resets to zero.
                    If SelectPIC = False Then
                        SelectMinX = 0
                        SelectMinY = 0
                        SelectMaxX = 0
                        SelectMaxY = 0
                        SelectX = 0
                        SelectY = 0
                        SelectWidth = 0
                        SelectHeight = 0
                    End If
                    If SelectPIC = True Then
                        If EditMode <> 1 And EditMode <> 10 And EditMode <> 7 Then
                            TransparentPictureBox2.Visible = False
                        End If
                        ' The box is padded by half of PIC_Size on each side, plus a 1-pixel
                        ' offset, so its width is the selection span plus PIC_Size.
                        TransparentPictureBox2.Left = SelectMinX - PIC_Size / 2 + 1
                        TransparentPictureBox2.Top = SelectMinY - PIC_Size / 2 + 1
                        TransparentPictureBox2.Width = SelectMaxX - SelectMinX + PIC_Size
                        TransparentPictureBox2.Height = SelectMaxY - SelectMinY + PIC_Size
                        ' DoEvents lets the box repaint at its new bounds before the handler
                        ' returns.
                        Application.DoEvents()
                    End If
            End Select

        ElseIf MapMode = "Pan" Then '右键
            ' In Pan mode, any non-left button is treated as a right press and attaches
            ' ContextMenuStrip3 to the form.
            isRightKeyDown = True
            oldex = e.X
            oldey = e.Y
            ContextMenuStrip = ContextMenuStrip3
        End If
    End Sub

    Private Sub TransparentPictureBox1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles TransparentPictureBox1.MouseEnter
        ' When EnterKeyword is set, focus is not taken from the current control.
        If EnterKeyword = True Then
            Exit Sub
        Else
            TransparentPictureBox1.Focus()
        End If
    End Sub

End Class
