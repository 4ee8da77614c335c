Public Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The product name comes from the assembly; the version is the one shown in the main title.
        lblProduct.Text = My.Application.Info.ProductName
        lblVersion.Text = "Version " & ReleaseVersion
    End Sub

End Class
