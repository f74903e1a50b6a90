''' <summary>
''' Names the product and its version, as the assembly gives them.
''' </summary>
Public Class AboutDialog

    Private Sub AboutDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProductName.Text = My.Application.Info.ProductName
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

End Class
