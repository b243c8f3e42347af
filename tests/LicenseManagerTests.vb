''' <summary>
''' The licence manager, opened from the Help menu, against the stand-in licence server that
''' refuses every connection.
''' </summary>
Public Class LicenseManagerTests
    Private Shared ReadOnly App As String = ProgramUnderTest.App

    ''' <summary>
    ''' Each remembered login value is saved and then deleted. The save makes sure the key exists,
    ''' because DeleteSetting throws on a key that is not there, and the licence manager therefore
    ''' opens with none of them set.
    ''' </summary>
    Public Sub New()
        CwIdentifierTests.DeleteSettings("Windows")
        For Each Setting In {"Email", "LogOnPassword", "SaveLogOn", "ShowPassword"}
            SaveSetting(App, "License", Setting, "")
            DeleteSetting(App, "License", Setting)
        Next
    End Sub

    Private Shared Function OpenLicenseManager(ByVal Program As ProgramUnderTest) As MelroRix.frmLicenseManager
        ' BeginInvoke queues the menu click without waiting for it, so the test thread is not held
        ' even if the click does not return until the form closes. The poll below then finds the
        ' form once it is visible.
        Program.Main.BeginInvoke(New Action(AddressOf Program.Main.LicenseManagerToolStripMenuItem.PerformClick))
        Dim Manager As MelroRix.frmLicenseManager = Nothing
        Assert.True(ProgramUnderTest.WaitFor(Function()
                                                  ' The form is assigned inside the lambda, so after
                                                  ' the wait succeeds Manager holds the visible
                                                  ' licence manager that is returned.
                                                  Manager = Program.OnUi(Function() Application.OpenForms.OfType(Of MelroRix.frmLicenseManager)().FirstOrDefault())
                                                  Return Manager IsNot Nothing AndAlso Program.OnUi(Function() Manager.Visible)
                                              End Function))
        Return Manager
    End Function

    Private Shared Sub Click(ByVal Program As ProgramUnderTest, ByVal Button As Button, ByVal Expected As String)
        ' Messages recorded before the click are skipped, so only the first message the click
        ' produces is compared with the expected start.
        Dim Count As Integer = Program.Messages.Count
        Program.OnUi(Sub() Button.PerformClick())
        Assert.True(ProgramUnderTest.WaitFor(Function() Program.Messages.Count > Count))
        Assert.StartsWith(Expected, Program.Messages.Skip(Count).First())
    End Sub

    <Fact>
    Public Sub EmptyFieldsAndAnEmailThatIsNotOneGiveTheirMessages()
        Using Program As New ProgramUnderTest()
            Dim Manager = OpenLicenseManager(Program)
            Program.OnUi(Sub() Manager.txtPassword.Text = "secret")
            ' Only the password is filled in, which gives the empty-fields message. Next, an email
            ' text without the form of an address gives its own message.
            Click(Program, Manager.cmdConnect, "Email and/or Password Fields are Empty.")
            Program.OnUi(Sub() Manager.txtEmail.Text = "not an email")
            Click(Program, Manager.cmdConnect, "'not an email' does not appear to be a valid email.")
            Program.OnUi(Sub() Manager.cmdClose.PerformClick())
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.OnUi(Function() Manager.IsDisposed)))
        End Using
    End Sub

    <Fact>
    Public Sub ServerRequestsEndInTheConnectionMessagesAndLeaveTheProgramUnlicensed()
        Using Program As New ProgramUnderTest()
            Dim Manager = OpenLicenseManager(Program)
            Program.OnUi(Sub()
                             Manager.txtEmail.Text = "ham@example.org"
                             Manager.txtPassword.Text = "secret"
                             ' The add-computer button is enabled by hand so that it can be
                             ' clicked. Each of the three requests then fails against the refusing
                             ' server with its own message.
                             Manager.cmdAddComputer.Enabled = True
                         End Sub)
            Click(Program, Manager.cmdConnect, "Unknown Internet / Database Error")
            Click(Program, Manager.Button1, "Unable to connect to the License Server")
            Click(Program, Manager.cmdAddComputer, "Internet Connection and/or Database Error")
            Program.OnUi(Sub() Manager.cmdClose.PerformClick())
            ' After every request has failed, the program is still unlicensed, VerifyKey agrees,
            ' and the main window stays up.
            Assert.False(Program.Main.LicenseGood)
            Assert.False(MelroRix.License.VerifyKey())
            Assert.True(Program.OnUi(Function() Program.Main.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub RememberLoginAndShowPasswordComeBack()
        Using Program As New ProgramUnderTest()
            Dim Manager = OpenLicenseManager(Program)
            ' This is a left-button single click at (5, 5). Setting Checked does not raise a
            ' mouse-up, so OnMouseUp is raised after each change, as a real click would do.
            Dim Click As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
            Program.OnUi(Sub()
                             Manager.txtEmail.Text = "ham@example.org"
                             Manager.chkShowPassword.Checked = True
                             ProgramUnderTest.Raise(Manager.chkShowPassword, "OnMouseUp", Click)
                             Manager.chkRememberLogin.Checked = False
                             ProgramUnderTest.Raise(Manager.chkRememberLogin, "OnMouseUp", Click)
                             Manager.cmdClose.PerformClick()
                         End Sub)
            Manager = OpenLicenseManager(Program)
            Program.OnUi(Sub()
                             ' With remember-login turned off, the email is not brought back,
                             ' while show-password is kept and leaves the password shown in plain
                             ' text.
                             Assert.False(Manager.chkRememberLogin.Checked)
                             Assert.Equal("", Manager.txtEmail.Text)
                             Assert.True(Manager.chkShowPassword.Checked)
                             Assert.False(Manager.txtPassword.UseSystemPasswordChar)
                             Manager.txtEmail.Text = "ham@example.org"
                             Manager.chkRememberLogin.Checked = True
                             ProgramUnderTest.Raise(Manager.chkRememberLogin, "OnMouseUp", Click)
                             Manager.cmdClose.PerformClick()
                         End Sub)
            Manager = OpenLicenseManager(Program)
            ' Once remember-login is turned back on, the email typed before the close fills the
            ' field at the next opening.
            Assert.Equal("ham@example.org", Program.OnUi(Function() Manager.txtEmail.Text))
            Program.OnUi(Sub() Manager.cmdClose.PerformClick())
        End Using
    End Sub

End Class
