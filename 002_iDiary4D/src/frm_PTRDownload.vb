''' <summary>
''' Lists the GPS records held on the connected PTR device so the user can choose some to import or
''' export. On load, the form closes if no device is present or the device returns no records.
''' Otherwise it shows the device alias and lists each record with its time shifted by
''' CurrentTimeZone hours. Both action buttons store the selection as 1-based positions in
''' garvoviaPTR.PTR_DownloadIndex, then hand off to another form.
''' </summary>
Public Class frm_PTRDownload

    Private Sub frm_PTRDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ii As Integer
        Dim str() As String

        Label2.Text = My.Resources.String0348
        If (RITIPTR_Exist = False) Then
            MsgBox(My.Resources.String0349)
            Me.Close()
            Exit Sub
        End If
        Dim s As String = garvoviaPTR.PTR_DeviceID
        Dim currDriverID As String
        ' Doubling single quotes keeps the device ID from ending the SQL literal early.
        Dim ms As String = "select * from  PTR  where  PTRId='" & Replace(s, "'", "''") & "'"
        Dim drs As DataTable
        drs = UDB_ExecuteSQL(ms)
        ' With no matching row, the raw device ID is shown instead of an alias.
        If (drs.Rows.Count > 0) Then
            s = drs.Rows(0)("PTRAlias")
        End If
        Label1.Text = My.Resources.String0350 & s & My.Resources.String0351
        currDriverID = ""
        currDriverID = garvoviaPTR.getDataList()
        '20091215
        If (currDriverID <> "") Then
            ' Records are comma-separated, and each record's fields are tab-separated: field 2 is
            ' the date and field 3 the time.
            str = Split(currDriverID, ",")
            lstGPSData.Items.Clear()
            For ii = 0 To str.Length - 1
                Dim str1() As String

                str1 = Split(str(ii), vbTab)
                Dim ltime As String
                ltime = str1(2) & "T" & str1(3)
                Dim dx As Date = CDate(ltime)
                ' For example, a CurrentTimeZone of 8 moves the device time forward eight hours.
                ltime = Format(dx.AddHours(CurrentTimeZone), "yy/MM/dd  HH:mm:ss")

                ' If a record has fewer than five fields, reading str1(4) throws, and the
                ' unformatted record is listed.
                Try
                    str(ii) = str1(0) & vbTab & str1(1) & vbTab & ltime & "     " & str1(4)
                Catch ex As Exception
                End Try

                lstGPSData.Items.Add(str(ii))
            Next
        Else
            MsgBox(My.Resources.String0352)
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ii As Integer
        Dim str As String
        str = ""
        For ii = 0 To lstGPSData.Items.Count - 1
            If (lstGPSData.GetSelected(ii) = True) Then
                ' Positions are 1-based, so selecting the first and third rows gives "1,3".
                str = str & (ii + 1) & ","
            End If
        Next
        If (str <> "") Then
            str = Strings.Left(str, str.Length - 1)
            garvoviaPTR.PTR_DownloadIndex = str
            Me.Hide()
            frm_main.TransparentPictureBox1.Enabled = False
            frm_ImportGPS_PTR.Show()
            ' Calling the handler directly starts the import at once; the main picture box stays
            ' disabled until it returns.
            frm_ImportGPS_PTR.Button3_Click(Nothing, Nothing)
            frm_main.TransparentPictureBox1.Enabled = True
            Me.Close()
        Else
            MsgBox(My.Resources.String0353)
        End If

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ii As Integer
        Dim str As String
        str = ""
        For ii = 0 To lstGPSData.Items.Count - 1
            If (lstGPSData.GetSelected(ii) = True) Then
                str = str & (ii + 1) & ","
            End If
        Next
        If (str <> "") Then
            str = Strings.Left(str, str.Length - 1)
            garvoviaPTR.PTR_DownloadIndex = str
            Me.Hide()
            ' ShowDialog blocks, so this form closes only after the export form does.
            frm_ExportPTRToFile.ShowDialog()
            Me.Close()
        Else
            MsgBox(My.Resources.String0353)
        End If
    End Sub
End Class
