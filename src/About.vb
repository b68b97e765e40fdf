''' <summary>
''' Fills the About window's labels with the application's product name and version when it loads,
''' and closes the window on OK.
''' </summary>
Public Class About
    Private Sub About_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        lblProduct.Text = My.Application.Info.ProductName
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
