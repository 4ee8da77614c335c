' Handles the map picture box and the file list. A double-click turns the click's offset from the
' box center into a new map center, hides the overlay pictures and resets the drag state and
' control positions. It then recenters the web map by script and copies the active browser to the
' picture box once that browser reports it is done. setFileColumn builds the list's eight columns,
' and setFileColumnData fills the rest of an existing row in the same column order.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Imports System.Drawing.Imaging

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    'Move Map


#Region "File List"
    Private Sub TransparentPictureBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TransparentPictureBox1.DragEnter
        ' Dragging over the box shows the move effect whatever data is being dragged.
        e.Effect = DragDropEffects.Move
    End Sub


    Private Sub TransparentPictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TransparentPictureBox1.MouseDoubleClick
        '-----------------------------
        '        Double Click -> Map move to the Clicked position
        '-----------------------------

        IsProcessing()

        ' A double-click that ends a drag does not recenter, so only a plain double-click moves
        ' the map.
        If Not m_MouseIsDrag Then
            '==== 맵이동
            If MapComp = "map" Then
                ' The offset from the box center is scaled by pWidth for the layer over 1024; for
                ' example, a click 100 px right of center with pWidth 2048 moves CenterX by 200.
                ' The Y term is subtracted because screen Y grows downward.
                CenterX = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pWidth(MapLayer) / 1024
                CenterY = CenterY - (e.Y - TransparentPictureBox1.Height / 2) * pWidth(MapLayer) / 1024
            Else
                CenterX = CenterX + (e.X - TransparentPictureBox1.Width / 2) * pGWidth(MapLayer + mapLayerDiff) / 1024
                ' Outside "map" mode, latitude is not linear in pixels, so the vertical distance
                ' goes to PixelToDegree with N above the center and S below it.
                If e.Y < TransparentPictureBox1.Height / 2 Then
                    CenterY = PixelToDegree(MapLayer, CenterY, TransparentPictureBox1.Height / 2 - e.Y, "N")
                Else
                    CenterY = PixelToDegree(MapLayer, CenterY, e.Y - TransparentPictureBox1.Height / 2, "S")
                End If
            End If

            '=== Map 재계산 

            TPIC0.Visible = False
            pic1.Visible = False
            pic2.Visible = False
        End If
        '--------
        m_MouseIsDown = False
        m_MouseIsDrag = False

        ' Putting the box and both browsers back at the origin undoes any offset left by a drag.
        sender.left = 0
        sender.top = 0
        WebMap.Top = 0
        WebMap.Left = 0
        WebGoogleMap.Top = 0
        WebGoogleMap.Left = 0
        '---------------

        Try
            ' A script failure is logged under main_026 and the method carries on, so OldCenterX
            ' and OldCenterY are still updated.
            Me.runScript("centermap(" & CenterX & "," & CenterY & ");", "centermap(" & CenterX & "," & CenterY & ");", True)
        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace & vbCrLf
            Dim msg As String = ex.Message
            Dim area As String = "main_026"
            Call collectErr(stTrace, msg, area)
        End Try
        OldCenterX = CenterX
        OldCenterY = CenterY
        Application.DoEvents()
        ' Only the browser chosen by RITIMap is copied, and only when its status text matches the
        ' resource string or contains "Done".
        If ((WebMap.StatusText = My.Resources.String0083) Or InStr(WebMap.StatusText, "Done") > 0) And RITIMap = True Then
            WebToPicturebox()
        End If
        If ((WebGoogleMap.StatusText = My.Resources.String0083) Or InStr(WebGoogleMap.StatusText, "Done") > 0) And RITIMap = False Then
            WebToPicturebox()
        End If

        EndProcessing()
    End Sub

    Private Sub setFileColumn()
        ' The first column is blank and narrow. The later columns take their headers from
        ' resources, and their order must match the order of the subitems in setFileColumnData.
        fileList.Columns.Add("", 20, HorizontalAlignment.Left)
        fileList.Columns.Add(My.Resources.String0178, 140, HorizontalAlignment.Left)
        fileList.Columns.Add(My.Resources.String0179, 130, HorizontalAlignment.Center)
        fileList.Columns.Add(My.Resources.String0180, 80, HorizontalAlignment.Right)
        fileList.AllowColumnReorder = True
        fileList.Columns.Add(My.Resources.String0181, 65, HorizontalAlignment.Center)
        fileList.Columns.Add(My.Resources.String0182, 65, HorizontalAlignment.Center)
        fileList.Columns.Add(My.Resources.String0183, 65, HorizontalAlignment.Center)
        fileList.Columns.Add(My.Resources.String0435, 250, HorizontalAlignment.Left)
    End Sub
    Private Sub setFileColumnData(ByVal ItemID As Integer, ByVal FileName As String, ByVal FileTime As String, ByVal FileSize As String, ByVal FileGPSLink As String, ByVal FileTimeData As String, ByVal MyFile As String, ByVal Memo As String)
        Try
            ' ItemID must index an existing row; a bad index is caught and logged as main_027. The
            ' subitems follow the item's own text, which fills the first column.
            fileList.Items(ItemID).SubItems.Add(FileName)
            fileList.Items(ItemID).SubItems.Add(FileTime)
            fileList.Items(ItemID).SubItems.Add(FileSize)
            fileList.Items(ItemID).SubItems.Add(FileGPSLink)
            fileList.Items(ItemID).SubItems.Add(FileTimeData)
            fileList.Items(ItemID).SubItems.Add(MyFile)
            fileList.Items(ItemID).SubItems.Add(Memo)
        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace & vbCrLf
            Dim msg As String = ex.Message
            Dim area As String = "main_027"
            Call collectErr(stTrace, msg, area)
        End Try
    End Sub

#End Region
End Class
