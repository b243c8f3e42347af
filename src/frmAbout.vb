''' <summary>
''' About box labelled on load with the product name and major.minor.build version.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblProduct.Text = Application.ProductName
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString(3)
    End Sub

End Class
