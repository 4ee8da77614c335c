Public Class frm_AboutPLRS

    Private Sub frm_AboutPLRS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProduct.Text = My.Application.Info.ProductName
        lblVersion.Text = "Version " & ReleaseVersion & " (" & DesignVersion & ")"
        lblProductCode.Text = "Edition: " & ProductCode
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        ' The register form is opened without an owner, so closing this form leaves it open.
        Close()
        callForm(frm_Register)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Close()
    End Sub

End Class
