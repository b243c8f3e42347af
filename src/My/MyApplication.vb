' Handles application-level events. An unhandled exception is shown in a topmost modal error form,
' and then the main form's CloseApp ends the program. A later launch brings the running main form
' forward.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_NetworkAvailabilityChanged(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs) Handles Me.NetworkAvailabilityChanged
        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            My.Forms.frmException.txtError.Text = e.Exception.ToString()
            My.Forms.frmException.TopMost = True
            ' ShowDialog blocks until the user closes the error form, so CloseApp runs only after
            ' the report has been seen.
            My.Forms.frmException.ShowDialog()
            ' The program then ends as File > Exit ends it.
            e.ExitApplication = False
            My.Forms.frmmain.CloseApp()
        End Sub

        ''' <summary>
        ''' Raised in the running instance when the program is started again, so the existing main
        ''' form is surfaced instead of opening a second window.
        ''' </summary>
        Public Sub Me_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            My.Forms.frmmain.BringToFront()
            My.Forms.frmmain.Show()
        End Sub
    End Class
End Namespace
