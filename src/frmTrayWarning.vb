Public Class frmTrayWarning

    Private Sub frmTrayWarning_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a checked box stops the warning; Run In Tray sets it True again.
        If chkDontShow.Checked Then SaveSetting(Application.ProductName, "Windows", "ShowTrayWarning", False)
    End Sub

End Class
