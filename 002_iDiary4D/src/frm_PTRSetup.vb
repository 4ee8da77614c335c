''' <summary>
''' A settings form that reads a device's parameters through the shared garvoviaPTR object, shows
''' them, and can write edited values back with setPtrParameter or call eraseGpsData after a
''' confirmation. The load handler fetches the parameters before it reads any PTR_ property, and it
''' closes the form if the product ID comes back empty. Two enable rules hold both on load and in
''' the change handlers. The buffer choice is locked at index 0 while the overwrite mode index is 0.
''' The four open/close time boxes are disabled while the operate mode index is 1.
''' </summary>
Public Class frm_PTRSetup

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub PTRSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The PTR_ properties read below are filled by getPtrParameter, so this pair must run
        ' before any of them is used.
        Call resetGarvoviaPTR()
        garvoviaPTR.getPtrParameter()

        lblPID.Text = garvoviaPTR.PTR_ProductID
        lblCID.Text = garvoviaPTR.PTR_DeviceID
        lblVER.Text = garvoviaPTR.PTR_FrimwareVersion
        ' The labels are filled before this check, but an empty product ID still shows a message
        ' and closes the form.
        If garvoviaPTR.PTR_ProductID = "" Then
            MsgBox(My.Resources.String0349)
            Me.Close()
            Exit Sub
        End If

        txtART.Text = garvoviaPTR.PTR_RecordingTimerSet

        ' The stored values must fall within each combo's item range. Assigning SelectedIndex also
        ' raises SelectedIndexChanged when the index changes.
        cboOperateMode.SelectedIndex = garvoviaPTR.PTR_PtrOperateMode
        cboOverwriteMode.SelectedIndex = garvoviaPTR.PTR_DataOverwriteMode


        'PTR master overwrite mode
        If cboOverwriteMode.SelectedIndex = 0 Then
            cboBUF.SelectedIndex = 0
            cboBUF.Enabled = False
        Else
            cboBUF.SelectedIndex = garvoviaPTR.PTR_MemorySpaceWarning
            cboBUF.Enabled = True
        End If

        txtOPNh.Text = garvoviaPTR.PTR_SystemOpenTimeHH
        txtOPNm.Text = garvoviaPTR.PTR_SystemOpenTimeMM
        txtCLSh.Text = garvoviaPTR.PTR_SystemCloseTimeHH
        txtCLSm.Text = garvoviaPTR.PTR_SystemCloseTimeMM

        If cboOperateMode.SelectedIndex = 1 Then
            txtOPNh.Enabled = False
            txtOPNm.Enabled = False
            txtCLSh.Enabled = False
            txtCLSm.Enabled = False
        Else
            txtOPNh.Enabled = True
            txtOPNm.Enabled = True
            txtCLSh.Enabled = True
            txtCLSm.Enabled = True
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Fields go in a fixed order with an empty third slot. For example, ART "60", buffer 1,
        ' operate 0, overwrite 1 and times 8:0 to 18:30 give "60,1,,0,1,8,0,18,30".
        Dim sParam As String = txtART.Text & "," & cboBUF.SelectedIndex & ",," & cboOperateMode.SelectedIndex & "," & cboOverwriteMode.SelectedIndex & "," & txtOPNh.Text & "," & txtOPNm.Text & "," & txtCLSh.Text & "," & txtCLSm.Text

        Dim re As Boolean = garvoviaPTR.setPtrParameter(sParam)

        If re Then
            MsgBox(My.Resources.String0360)
        Else
            MsgBox(My.Resources.String0361)
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Only a Yes answer erases; the returned flag picks the message.
        Dim b As Boolean = MsgBox(My.Resources.String0362, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.String0086) = MsgBoxResult.Yes
        If b Then
            Dim re As Boolean = garvoviaPTR.eraseGpsData()
            If re Then
                MsgBox(My.Resources.String0363)
            Else
                MsgBox(My.Resources.String0364)
            End If
        End If
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click

    End Sub

    Private Sub cboOverwriteMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOverwriteMode.SelectedIndexChanged
        If cboOverwriteMode.SelectedIndex = 0 Then
            ' While locked, index 0 is what a save sends.
            cboBUF.SelectedIndex = 0
            cboBUF.Enabled = False
        Else
            ' Re-enabling restores the value read from the device, not an earlier choice in the
            ' box.
            cboBUF.SelectedIndex = garvoviaPTR.PTR_MemorySpaceWarning
            cboBUF.Enabled = True
        End If
    End Sub

    Private Sub cboOperateMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOperateMode.SelectedIndexChanged
        ' Disabled time boxes still add their text to the save string.
        If cboOperateMode.SelectedIndex = 1 Then
            txtOPNh.Enabled = False
            txtOPNm.Enabled = False
            txtCLSh.Enabled = False
            txtCLSm.Enabled = False
        Else
            txtOPNh.Enabled = True
            txtOPNm.Enabled = True
            txtCLSh.Enabled = True
            txtCLSm.Enabled = True
        End If
    End Sub
End Class
