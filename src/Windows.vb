''' <summary>
''' Persists a form's left and top position through SaveSetting under the application name and
''' restores it, falling back to centering when a stored value lies off the virtual screen.
''' </summary>
Module Windows
    Public Sub SaveWindowPos(ByVal frmName As Form)
        'Saves screen location of form frmName
        SaveSetting(Application.ProductName, "Windows", frmName.Name & " Left", frmName.Left)
        SaveSetting(Application.ProductName, "Windows", frmName.Name & " Top", frmName.Top)
    End Sub
    Public Sub GetWindowPos(ByVal frmName As Form)
        Dim X As String
        ' Defaults to the form's current Left, so a form with no stored position keeps where it
        ' is. The string X is compared numerically through implicit conversion.
        X = GetSetting(Application.ProductName, "Windows", frmName.Name & " Left", frmName.Left)
        If X < SystemInformation.VirtualScreen.Left Or X > SystemInformation.VirtualScreen.Right Then
            frmName.StartPosition = FormStartPosition.CenterScreen
            ' An off-screen Left skips the Top check entirely, leaving Top unchanged.
            Exit Sub
        End If
        frmName.Left = X
        X = GetSetting(Application.ProductName, "Windows", frmName.Name & " Top", frmName.Top)
        If X < SystemInformation.VirtualScreen.Top Or X > SystemInformation.VirtualScreen.Bottom Then
            frmName.StartPosition = FormStartPosition.CenterScreen
            Exit Sub
        End If
        frmName.Top = X
    End Sub

End Module
