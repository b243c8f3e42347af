''' <summary>
''' The CW identifier and pulser keying the stand-in sound card with no serial port, as the
''' program does when the primary port is "No Comm".
''' </summary>
Public Class CwIdentifierTests
    ''' <summary>
    ''' The application name that every SaveSetting and DeleteSetting here uses, taken from
    ''' ProgramUnderTest so that values saved here are the ones the started program reads.
    ''' </summary>
    Private Shared ReadOnly App As String = ProgramUnderTest.App

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test and clears the
    ''' identifier settings and the saved window state that an earlier test may have left.
    ''' </summary>
    Public Sub New()
        DeleteSettings("Cw Settings")
        DeleteSettings("Windows")
    End Sub

    ''' <summary>
    ''' DeleteSetting throws ArgumentException when the section is not there, so catching it lets a
    ''' test clear a section that was never saved.
    ''' </summary>
    Friend Shared Sub DeleteSettings(ByVal Section As String)
        Try
            DeleteSetting(App, Section)
        Catch ex As ArgumentException
        End Try
    End Sub

    <Fact>
    Public Sub SendIdKeysTheCallsignFromTheButtonTheTrayMenuAndTheSmallClock()
        ' At 20 WPM one unit is 1200 / 20 = 60 ms: a dit is one unit and a dah three, 180 ms.
        SaveSetting(App, "Cw Settings", "WPM", 20)
        SaveSetting(App, "Cw Settings", "Callsign", "e?T")
        Using Program As New ProgramUnderTest()
            Dim Send As Button = Program.Main.cmdSend
            Program.OnUi(Sub() Send.PerformClick())
            ' The button goes disabled as soon as sending starts, and the wait below counts on it
            ' coming back only after the last key-up.
            Assert.False(Program.OnUi(Function() Send.Enabled))
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns.Count = 2 AndAlso Program.OnUi(Function() Send.Enabled)))
            ' 20 WPM: a 60 ms dit for "e"; for "?" nothing but its gap; a 180 ms dah for "T".
            Dim Keying = Program.KeyDowns()
            ' Each range allows 10 ms under the nominal length and 50 to 60 ms over it, for timer
            ' and thread scheduling.
            Assert.InRange(Keying(0).Up - Keying(0).Down, 50, 110)
            Assert.InRange(Keying(1).Up - Keying(1).Down, 170, 240)
            Assert.InRange(Keying(1).Down - Keying(0).Up, 410, 480)

            ' The tray menu's Send ID keys the same two elements again, and ManualSend going back
            ' to False marks the end of that sending.
            Program.OnUi(Sub() Program.Main.SendIDToolStripMenuItem.PerformClick())
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns.Count = 4 AndAlso Not MelroRix.frmmain.ManualSend))

            Program.OnUi(Sub() Program.Main.ShowSmallClockToolStripMenuItem.PerformClick())
            ' Raise calls the label's OnDoubleClick by name, in place of a double-click on the
            ' small clock, and that sends the ID a third time.
            Program.OnUi(Sub() ProgramUnderTest.Raise(DirectCast(Application.OpenForms("frmSmallClock"), MelroRix.frmSmallClock).lblClock, "OnDoubleClick"))
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns.Count = 6))
        End Using
    End Sub

    <Fact>
    Public Sub AnIdLongerThanTenSecondsIsSentOnce()
        ' Five "0" characters at five dahs each give the 25 key-downs that the next wait counts,
        ' so that wait is given 20 s for the 13.8 s ID.
        SaveSetting(App, "Cw Settings", "WPM", 10)
        SaveSetting(App, "Cw Settings", "Callsign", "00000")
        Using Program As New ProgramUnderTest()
            Program.OnUi(Sub() Program.Main.cmdSend.PerformClick())
            ' 10 WPM: each "0", five dahs and their gaps, takes 2.76 s; the ID 13.8 s.
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns.Count = 25 AndAlso Not MelroRix.frmmain.ManualSend, 20000))
            ' Three seconds more with no new key-down shows that the ID was not started again once
            ' it had ended.
            Thread.Sleep(3000)
            Assert.Equal(25, Program.KeyDowns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub OnTimeShowsTheCountSendsTheIdWhenItRunsOutAndStartsItAgain()
        ' OnTime with a 5 minute interval counts 5 × 60 = 300 seconds. TimeToId holds the seconds
        ' left, so right after the start it sits between 295 and 300.
        SaveSetting(App, "Cw Settings", "KeyOption", "OnTime")
        SaveSetting(App, "Cw Settings", "TimeInterval", 5)
        SaveSetting(App, "Cw Settings", "Callsign", "E")
        Using Program As New ProgramUnderTest()
            Assert.InRange(MelroRix.frmmain.TimeToId, 295, 300)
            Program.OnUi(Sub() Program.Main.cmdResetTime.PerformClick())
            ' Forcing 3 seconds left after the reset makes the count run out in seconds instead of
            ' minutes; the label shows minutes and seconds, so 1 second left reads 00:01.
            MelroRix.frmmain.TimeToId = 3
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.OnUi(Function() Program.Main.lblTimeToId.Text) = "Time to Id : 00:01"))
            ' The label paints its text only where a whole line of its font fits.
            Assert.True(Program.OnUi(Function()
                                         Dim Label As Label = Program.Main.lblTimeToId
                                         ' The label is painted into a bitmap of its own size. A
                                         ' new bitmap starts fully transparent, so any pixel with
                                         ' alpha above 0 was drawn by OnPaint.
                                         Using Picture As New Drawing.Bitmap(Label.Width, Label.Height), Canvas As Drawing.Graphics = Drawing.Graphics.FromImage(Picture)
                                             ProgramUnderTest.Raise(Label, "OnPaint", New PaintEventArgs(Canvas, Label.ClientRectangle))
                                             Return Enumerable.Range(0, Picture.Width).Any(Function(X) Enumerable.Range(0, Picture.Height).Any(Function(Y) Picture.GetPixel(X, Y).A > 0))
                                         End Using
                                     End Function))
            ' "E" is one dit, so there is one key-down, and TimeToId above 0 again shows that the
            ' count restarted after the ID instead of staying at 0.
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns.Count = 1 AndAlso MelroRix.frmmain.TimeToId > 0))
            Assert.InRange(MelroRix.frmmain.TimeToId, 295, 300)
            MelroRix.frmmain.TimeToId = 100
            Program.OnUi(Sub() Program.Main.cmdResetTime.PerformClick())
            Assert.InRange(MelroRix.frmmain.TimeToId, 299, 300)
        End Using
    End Sub

    <Fact>
    Public Sub OnTensCountsToTheNextTenMinuteMarkAndDisabledSendsNothing()
        SaveSetting(App, "Cw Settings", "Callsign", "E")
        Using Program As New ProgramUnderTest()
            Program.OnUi(Sub() Program.Main.btnOnTens.PerformClick())
            Dim Now As DateTime = DateTime.Now
            ' This is the number of seconds to the next ten-minute mark. At 12:34:20 it is (9 − 4)
            ' × 60 + 60 − 20 = 340 s, which reaches 12:40:00; the range allows for the clock
            ' ticking between the click and this read.
            Dim Expected As Integer = (9 - Now.Minute Mod 10) * 60 + 60 - Now.Second
            Assert.InRange(MelroRix.frmmain.TimeToId, Expected - 2, Expected + 1)
            Assert.False(Program.OnUi(Function() Program.Main.cmdResetTime.Enabled))

            Program.OnUi(Sub() Program.Main.btnDisabled.PerformClick())
            ' With identification disabled, a count forced to 0 neither sends an ID nor starts
            ' over, so WaitFor returning False after 2.5 s is the passing result.
            MelroRix.frmmain.TimeToId = 0
            ' The count stays at 0.
            Assert.False(ProgramUnderTest.WaitFor(Function() MelroRix.frmmain.TimeToId <> 0, 2500))
            Assert.Empty(Program.KeyDowns())
        End Using
    End Sub

    <Fact>
    Public Sub PulserKeysFortyMillisecondDitsUntilStopThenSendsTheId()
        SaveSetting(App, "Cw Settings", "Callsign", "T")
        Using Program As New ProgramUnderTest()
            Program.OnUi(Sub() Program.Main.TabControl1.SelectedIndex = 1)
            Program.Scroll(Program.Main.sldDutyTime, 25)
            Program.OnUi(Sub() Program.Main.chkPulserSendId.Checked = True)
            ' The first click starts the pulser and the second one below stops it; with
            ' chkPulserSendId ticked, the ID follows the stop.
            Program.OnUi(Sub() Program.Main.cmdPulser.PerformClick())
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns.Count >= 6))
            Program.OnUi(Sub() Program.Main.cmdPulser.PerformClick())
            Assert.False(Program.OnUi(Function() Program.Main.cmdPulser.Enabled))
            Dim Pulses = Program.KeyDowns()
            ' 40 ms on and, at a 25 % duty cycle, 120 ms off.
            For Index = 1 To 4
                ' At a 25 % duty cycle, 40 ms on is a quarter of a 160 ms period, which leaves 120
                ' ms off. The wait for six key-downs makes sure pulses 1 to 5 exist, and pulse 0
                ' is not timed.
                Assert.InRange(Pulses(Index).Up - Pulses(Index).Down, 35, 70)
                Assert.InRange(Pulses(Index + 1).Down - Pulses(Index).Up, 110, 160)
            Next
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.OnUi(Function() Program.Main.cmdPulser.Enabled)))
            Dim Id = Program.KeyDowns().Last()
            ' With the WPM setting cleared, the "T" of the ID is a single dah of about 180 ms, the
            ' same length as at 20 WPM in the first test.
            Assert.InRange(Id.Up - Id.Down, 170, 240)
            Assert.Equal("Start", Program.OnUi(Function() Program.Main.cmdPulser.Text))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndComeBackAtTheNextStart()
        ' The first instance saves these changes when it ends at the close of its Using block, and
        ' the second instance reads them back.
        Using Program As New ProgramUnderTest()
            Dim Main As MelroRix.frmmain = Program.Main
            Program.Scroll(Main.sldWpm, 25)
            Program.Scroll(Main.sldDutyTime, 30)
            Program.Scroll(Main.sldTone, 737)
            Program.Scroll(Main.sldIdAudioLevel, 80)
            Program.Scroll(Main.sldPulserLevel, 20)
            Program.Scroll(Main.sldTimeInterval, 15)
            Program.OnUi(Sub()
                             Main.txtCallSign.Text = "N0CALL"
                             Main.btnOnTime.PerformClick()
                             Main.chkEndOfTx.Checked = False
                             Main.chkPulserSendId.Checked = True
                         End Sub)
        End Using
        Using Program As New ProgramUnderTest()
            Dim Main As MelroRix.frmmain = Program.Main
            Program.OnUi(Sub()
                             ' The tone slider set to 737 comes back as 725, and the label shows
                             ' that same value.
                             Assert.Equal({25, 30, 725, 80, 20, 15}, {Main.sldWpm.Value, Main.sldDutyTime.Value, Main.sldTone.Value, Main.sldIdAudioLevel.Value, Main.sldPulserLevel.Value, Main.sldTimeInterval.Value})
                             Assert.Equal("725 Hz", Main.lblTone.Text)
                             Assert.Equal("N0CALL", Main.txtCallSign.Text)
                             Assert.True(Main.btnOnTime.Checked)
                             Assert.False(Main.chkEndOfTx.Checked)
                             Assert.True(Main.chkPulserSendId.Checked)
                         End Sub)
            ' A 15 minute interval gives 15 × 60 = 900 seconds to the next ID.
            Assert.InRange(MelroRix.frmmain.TimeToId, 895, 900)
        End Using
    End Sub

End Class
