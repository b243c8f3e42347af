''' <summary>The main window's other jobs: small clock, tray, sound card, About, errors, positions.</summary>
Public Class MainWindowTests

    Public Sub New()
        CwIdentifierTests.DeleteSettings("Windows")
    End Sub

    Private Shared Function OpenForm(Of T As Form)() As T
        ' SingleOrDefault gives Nothing when no form of that type is open and throws if more than
        ' one is. Callers run it on the UI thread through OnUi.
        Return Application.OpenForms.OfType(Of T)().SingleOrDefault()
    End Function

    <Fact>
    Public Sub SmallClockShowsTheCountComesBackAtTheNextStartAndEndsWithTheProgram()
        Using Program As New ProgramUnderTest()
            Program.OnUi(Sub() Program.Main.ShowSmallClockToolStripMenuItem.PerformClick())
            ' Substring(13) drops the 13-character prefix "Time to Id : ", so the small clock must
            ' show the bare count, for example "04:59".
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.OnUi(Function() OpenForm(Of MelroRix.frmSmallClock)().lblClock.Text = Program.Main.lblTimeToId.Text.Substring(13))))
        End Using
        Using Program As New ProgramUnderTest()
            ' The second start reopens the small clock on its own and ticks the tray menu's item.
            ' Clicking the main menu item then closes the clock.
            Assert.True(Program.OnUi(Function() OpenForm(Of MelroRix.frmSmallClock)() IsNot Nothing AndAlso Program.Main.ShowSmallClockToolStripMenuItem1.Checked))
            Program.OnUi(Sub() Program.Main.ShowSmallClockToolStripMenuItem.PerformClick())
            Assert.Null(Program.OnUi(Function() OpenForm(Of MelroRix.frmSmallClock)()))
        End Using
        Using Screen As New OwnScreen()
            ' The small clock setting is saved before the start. The first Continue dismisses the
            ' start-up dialog, the clock's "ID Time" window must appear, and the second Continue
            ' answers the dialog at exit; the process ending within 20 s shows that the open clock
            ' does not keep it running.
            Dim Running As Process = Screen.StartProgram("""Windows"", ""ShowSmallClock"", ""True""")
            Screen.ClickButton("Continue")
            Screen.FindWindow("^ID Time$")
            Screen.ClickFileExit()
            Screen.ClickButton("Continue")
            Assert.True(Running.WaitForExit(20000))
        End Using
    End Sub

    <Fact>
    Public Sub RunInTrayHidesTheWindowOnCloseUntilClosedFromTheTrayMenu()
        Dim Program As New ProgramUnderTest()
        Dim Main As MelroRix.frmmain = Program.Main
        Program.OnUi(Sub() Main.RunInTrayToolStripMenuItem.PerformClick())
        Assert.True(Program.OnUi(Function() Main.NotifyIcon1.Visible))
        ' The warning shows at each close until the user ticks its box, at the second.
        For Close = 1 To 3
            Dim Warnings As Integer = Program.Dialogs.Count
            ' The warning's box is ticked only at the second close. That makes closes 1 and 2 add
            ' a dialog and close 3 add none.
            Program.StopTrayWarning = (Close = 2)
            Program.CloseWindow()
            Assert.True(ProgramUnderTest.WaitFor(Function() Not Program.OnUi(Function() Main.Visible)))
            Assert.Equal(Close <= 2, Program.Dialogs.Count > Warnings)
            Program.OnUi(Sub() Main.RestoreToolStripMenuItem.PerformClick())
            Assert.True(Program.OnUi(Function() Main.Visible))
        Next
        Assert.All(Program.Dialogs, Sub(Dialog) Assert.StartsWith("frmTrayWarning", Dialog))
        Program.CloseWindow()
        Assert.True(ProgramUnderTest.WaitFor(Function() Not Program.OnUi(Function() Main.Visible)))
        ' With the window hidden, the tray menu can still open the small clock. NagsShown counts
        ' one nag at the start and a second when Close from the tray ends the program.
        Program.OnUi(Sub() Main.ShowSmallClockToolStripMenuItem1.PerformClick())
        Assert.NotNull(Program.OnUi(Function() OpenForm(Of MelroRix.frmSmallClock)()))
        Assert.Equal(1, Program.NagsShown)
        Program.OnUi(Sub() Main.RunInTrayToolStripMenuItem.PerformClick())
        Program.OnUi(Sub() Main.CloseToolStripMenuItem.PerformClick())
        Assert.Equal(2, Program.NagsShown)
        Program.Dispose()
    End Sub

    <Fact>
    Public Sub SoundCardLevelsChangeTheMixerComeBackAtTheNextStartAndExitRestoresTheMixer()
        Dim Original, Changed As String
        Dim Mixer As MSSMixer100.MSSMixerCtrl
        Dim Err As Integer
        Dim Bass As Double
        CwIdentifierTests.DeleteSettings("SoundCard")
        ' Levels saved with a period are read back as such where the decimal separator is a comma.
        SaveSetting(ProgramUnderTest.App, "SoundCard", "VistaSettings", "80,False,50,False,50,False,False,False,1.5,0,0,50,50,")
        ' DefaultThreadCurrentCulture applies to threads that start after it is set, so the
        ' program starts with the comma separator. It is reset at once so the test's own code
        ' keeps its usual culture.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        Using Program As New ProgramUnderTest()
            Globalization.CultureInfo.DefaultThreadCurrentCulture = Nothing
            ' The bass level is checked only where the OS version starts with 6; it must read back
            ' as 1.5, not 15.
            If My.Computer.Info.OSVersion.StartsWith("6") Then
                MelroRix.Vistadll.GetBass(Bass, Err)
                Assert.Equal(1.5, Bass)
            End If
            Mixer = Program.Main.OutputMixer
            ' The mixer's state string before any change. After the program ends it must be back
            ' to this value, while the next start must apply the changed state instead.
            Original = Mixer.GetMixerState(0)
            Program.OnUi(Sub() Program.Main.SoundCardLevelsToolStripMenuItem.PerformClick())
            Dim Card As MelroRix.frmSoundCard = Program.OnUi(Function() OpenForm(Of MelroRix.frmSoundCard)())
            Assert.Equal({"Speakers (Stand-in Sound Card)"}, Program.OnUi(Function() Card.cmbSoundDevice.Items.Cast(Of String).ToArray()))
            Program.Scroll(Card.sldMasterVolume, 30)
            Program.Scroll(Card.sldWaveVolume, 40)
            Program.OnUi(Sub() Card.chkWaveMute.Checked = True)
            Changed = Mixer.GetMixerState(0)
            Assert.NotEqual(Original, Changed)
            Program.OnUi(Sub() Card.Button1.PerformClick())
        End Using
        Assert.Equal(Original, Mixer.GetMixerState(0))
        Using Program As New ProgramUnderTest()
            Assert.Equal(Changed, Program.Main.OutputMixer.GetMixerState(0))
            If My.Computer.Info.OSVersion.StartsWith("6") Then Assert.Equal(30, MelroRix.Vistadll.GetMasterVolume(Err))
        End Using
        ' On the mixer-control path, a muted master line shows ticked; a click unmutes it.
        Using Screen As New OwnScreen() With {.KernelRelease = "5.10.0"}
            ' The saved WaveMixer string has 1,1 as its third and fourth fields. The click at
            ' (420, 47) in the levels window unmutes the line, so after exit those fields are
            ' saved as 0,0 in the values file of the Mono registry folder, under the lower-cased
            ' application name.
            Dim Running As Process = Screen.StartProgram("""SoundCard"", ""WaveMixer"", ""30000,30000,1,1,49151,49151,0,0""")
            Screen.ClickButton("Continue")
            Screen.ClickMenu(80, 142, 62)
            Screen.Click(Screen.FindWindow("^Sound Device Levels$"), 420, 47)
            Screen.ClickButton("Close")
            Screen.ClickFileExit()
            Screen.ClickButton("Continue")
            Assert.True(Running.WaitForExit(20000))
            Assert.Contains("30000,30000,0,0,49151,49151,0,0", IO.File.ReadAllText(IO.Path.Combine(Screen.Home, ".mono/registry/CurrentUser/software/vb and vba program settings", ProgramUnderTest.App.ToLower(), "soundcard/values.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub AboutAndTheExceptionDialogShowTheirTextAndTheProgramEndsAfterTheExceptionDialog()
        Using Program As New ProgramUnderTest()
            Program.OnUi(Sub() Program.Main.AboutToolStripMenuItem.PerformClick())
            Dim Failure As New InvalidOperationException("a failure no one caught")
            ' OnUnhandledException is protected, so it is called through reflection on the running
            ' application object, just as an exception no handler caught would reach it.
            Program.OnUi(Sub() GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnUnhandledException", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MelroRix.My.MyProject.Application, {New ApplicationServices.UnhandledExceptionEventArgs(True, Failure)}))
            Assert.Equal({"frmAbout: MelroRix Version 2.0.0", "frmException: " & Failure.ToString()}, Program.Dialogs)
            ' Ended as File > Exit ends it, through the trial nag.
            Assert.Equal(2, Program.NagsShown)
            ' The exception dialog ends the program, so the main window is disposed by the time
            ' the Using block closes.
            Assert.True(Program.Main.IsDisposed)
        End Using
        ' From the licence manager that the trial nag or Help > License Manager... opens: its web link fails here.
        For Each FromMainWindow In {False, True}
            Using Screen As New OwnScreen()
                Dim Running As Process = Screen.StartProgram()
                ' The licence manager is reached two ways: from Help after dismissing the start-up
                ' dialog, or straight from the start-up dialog's button. Either way its update
                ' link shows "Program Error", and closing it must let the program exit.
                If FromMainWindow Then
                    Screen.ClickButton("Continue")
                    Screen.ClickMenu(160, 238, 68)
                Else
                    Screen.ClickButton("Purchase / Manage License Key")
                End If
                Screen.ClickButton("Update Pasword/Email")
                Screen.FindWindow("^Program Error$")
                Screen.ClickButton("Close")
                If FromMainWindow Then Screen.ClickButton("Continue")
                Assert.True(Running.WaitForExit(20000))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub WindowPositionComesBackAtTheNextStart()
        Using Program As New ProgramUnderTest()
            Program.OnUi(Sub() Program.Main.Location = New Drawing.Point(140, 90))
        End Using
        Using Program As New ProgramUnderTest()
            Assert.Equal(New Drawing.Point(140, 90), Program.OnUi(Function() Program.Main.Location))
        End Using
    End Sub

    <Fact>
    Public Sub ASecondStartHandsOverToTheRunningProgram()
        Using Screen As New OwnScreen()
            ' The second start finds the first one running, ends by itself with exit code 0 and
            ' leaves the first process running.
            Dim Running As Process = Screen.StartProgram()
            Screen.FindWindow("^Continue$")
            Dim Second As Process = Screen.StartProgram()
            Assert.True(Second.WaitForExit(20000))
            Assert.Equal(0, Second.ExitCode)
            Assert.False(Running.HasExited)
        End Using
    End Sub

End Class
