''' <summary>
''' The radio through the HRD IP server: the radio stand-in with its HRD IP server front end on
''' localhost port 7809.
''' </summary>
Public Class HrdTests
    Implements IDisposable
    Private Shared ReadOnly App As String = ProgramUnderTest.App

    Public Sub New()
        CwIdentifierTests.DeleteSettings("Cw Settings")
        CwIdentifierTests.DeleteSettings("SerialPort")
        SaveSetting(App, "Cw Settings", "Callsign", "E")
        SaveSetting(App, "SerialPort", "SignalTo", "HRD V5")
    End Sub

    ''' <summary>The serial settings go with the test, so that the next starts with no radio.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CwIdentifierTests.DeleteSettings("SerialPort")
    End Sub

    Private Shared Function Connected(ByVal Program As ProgramUnderTest, ByVal Text As String) As Boolean
        Return ProgramUnderTest.WaitFor(Function() Program.OnUi(Function() Program.Main.lblConnected.Text) = Text, 20000)
    End Function

    <Fact>
    Public Sub SendKeysTheTxButtonAndSendsTheCodeInCwAtTheShiftedFrequency()
        SaveSetting(App, "SerialPort", "UseAudioCode", False)
        Using Radio As New RadioUnderTest("Ic 7200", "HRD"), Key As New RadioUnderTest("RTS", "/dev/ttyUSB6"), Program As New ProgramUnderTest(Key.Port)
            Assert.True(Connected(Program, "Connected to Ic 7200 via HRD IP Server stand-in"))
            Program.OnUi(Sub() Program.Main.cmdSend.PerformClick())
            Assert.True(ProgramUnderTest.WaitFor(Function() Radio.Printed("RX (HRD)")))
            Assert.Equal({"TX (HRD)", "Mode 3", "VFO A 14070600", "Mode 1", "VFO A 14070000", "RX (HRD)"}, Radio.Lines.SkipWhile(Function(Line) Line <> "TX (HRD)").Where(Function(Line) Not Line.StartsWith("HRD")))
            Assert.Equal("Key up", Key.Lines.Last())
            Assert.Empty(Program.KeyDowns())
        End Using
    End Sub

    <Fact>
    Public Sub WithNoServerTheProgramSaysSoThenConnectsAndIdsAtTheEndOfTheRadiosTransmission()
        SaveSetting(App, "Cw Settings", "KeyOption", "EveryTx")
        SaveSetting(App, "SerialPort", "UsbAudio", True)
        Using Program As New ProgramUnderTest()
            Assert.Equal({"Unable to establish connection to HRD IP Server" & vbCr & vbCr & "Make sure HRD is running and the IP Server is running." & vbCr & vbCr & "IP Server setup is under 'Tools->IP Server' in HRD"}, Program.Messages)
            Assert.True(Connected(Program, "No Connection to HRD IP Server"))
            Using Radio As New RadioUnderTest("Ic 7200", "HRD")
                Assert.True(Connected(Program, "Connected to Ic 7200 via HRD IP Server stand-in"))
                Radio.Operate("tx")
                Thread.Sleep(1000)
                Radio.Operate("rx")
                Assert.True(ProgramUnderTest.WaitFor(Function() Radio.Printed("HRD [1] set button-select TX~Data 0") AndAlso Program.KeyDowns().Count = 1))
            End Using
        End Using
    End Sub
End Class
