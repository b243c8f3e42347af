Imports System.IO.Ports

''' <summary>
''' The radio on the serial port: the program and the radio stand-in on the two ends of the cable
''' stand-in, which the test host preloads; and the radio through the stand-in HRD IP server.
''' </summary>
Public Class SerialPortTests
    Implements IDisposable
    ''' <summary>
    ''' Every SaveSetting and GetSetting here uses the program's own settings name, so the tests
    ''' read and write the same store the program does.
    ''' </summary>
    Private Shared ReadOnly App As String = ProgramUnderTest.App

    ''' <summary>
    ''' xUnit builds a fresh instance for each test and disposes it afterwards, so every test starts
    ''' from cleared CW and serial settings.
    ''' </summary>
    Public Sub New()
        CwIdentifierTests.DeleteSettings("Cw Settings")
        CwIdentifierTests.DeleteSettings("SerialPort")
        ' A one-letter callsign keys the radio once per identification, which is what the single
        ' key-down and the one "Key down"/"Key up" pair asserted below rely on.
        SaveSetting(App, "Cw Settings", "Callsign", "E")
    End Sub

    ''' <summary>The serial settings go with the test, so that the next starts with no radio.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deleting the serial section leaves the primary port unsaved, so a later program starts
        ' with no radio.
        CwIdentifierTests.DeleteSettings("SerialPort")
    End Sub

    Private Shared Function Connected(ByVal Program As ProgramUnderTest, ByVal Text As String) As Boolean
        ' Polls the main window's connection label on the UI thread for up to 20 s and returns
        ' False on timeout; each caller asserts the result.
        Return ProgramUnderTest.WaitFor(Function() Program.OnUi(Function() Program.Main.lblConnected.Text) = Text, 20000)
    End Function

    ''' <summary>Clicks Send and waits for the radio to be unkeyed.</summary>
    Private Shared Sub Send(ByVal Program As ProgramUnderTest, ByVal Radio As RadioUnderTest, ByVal Unkeyed As String)
        ' PerformClick has to run on the UI thread, where the program's default instances live.
        Program.OnUi(Sub() Program.Main.cmdSend.PerformClick())
        Assert.True(ProgramUnderTest.WaitFor(Function() Radio.Printed(Unkeyed)))
    End Sub

    ''' <summary>What the radio printed from the line first seen, commands left out.</summary>
    Private Shared Function StatesFrom(ByVal Radio As RadioUnderTest, ByVal First As String) As String()
        ' Lines before the first match of First are dropped, and lines starting with "C" (such as
        ' "CAT FB;") or "HRD " are filtered out, leaving only the radio's state changes; if First
        ' never appears, the result is empty.
        Return Radio.Lines.SkipWhile(Function(Line) Line <> First).Where(Function(Line) Not Line.StartsWith("C") And Not Line.StartsWith("HRD ")).ToArray()
    End Function

    <Fact>
    Public Sub TheLineInterfaceSendsTheIdAtTheEndOfEachTransmissionOrAtItsStart()
        SaveSetting(App, "Cw Settings", "KeyOption", "EveryTx")
        ' The radio starts first, so its port exists before the program opens it; the Using block
        ' disposes in reverse order, so the program ends before the radio and its port go.
        Using Radio As New RadioUnderTest("RTS", "/dev/ttyUSB4"), Program As New ProgramUnderTest(Radio.Port)
            Assert.True(Connected(Program, "Connected to RTS via /dev/ttyUSB4"))
            ' While the radio's own transmission lasts, no identification is keyed; the empty
            ' KeyDowns after one second shows this.
            Radio.Operate("tx")
            Thread.Sleep(1000)
            Assert.Empty(Program.KeyDowns())
            ' The return to receive is the end of the transmission, so exactly one identification
            ' follows it.
            Radio.Operate("rx")
            Assert.True(ProgramUnderTest.WaitFor(Function() Radio.Printed("RX (RTS/DTR input)")))
            Assert.Single(Program.KeyDowns())
            Assert.Equal({"RX (microphone)", "TX (RTS/DTR input)", "RX (RTS/DTR input)"}, StatesFrom(Radio, "RX (microphone)"))

            ' With end-of-transmission unticked, no receive follows this next tx, so the count can
            ' reach 2 only if the identification is keyed at the start of the transmission.
            Program.OnUi(Sub() Program.Main.chkEndOfTx.Checked = False)
            Thread.Sleep(2500)
            Radio.Operate("tx")
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns().Count = 2))
        End Using
    End Sub

    <Fact>
    Public Sub OneMinuteSendsTheIdOnlyWhenTheCountIsUnderAMinute()
        SaveSetting(App, "Cw Settings", "KeyOption", "OneMinute")
        Using Radio As New RadioUnderTest("RTS", "/dev/ttyUSB4"), Program As New ProgramUnderTest(Radio.Port)
            Assert.True(Connected(Program, "Connected to RTS via /dev/ttyUSB4"))
            For Each Count In {600, 30}
                ' Set directly on the Shared field before each transmission: with 600 nothing is
                ' keyed, with 30 an identification is keyed, so over both rounds exactly one
                ' key-down is expected.
                MelroRix.frmmain.TimeToId = Count
                Radio.Operate("tx")
                Thread.Sleep(1000)
                Radio.Operate("rx")
                Thread.Sleep(1000)
            Next
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns().Count = 1))
            ' Assert.Single with a value checks that this line occurs exactly once in all the
            ' radio printed.
            Assert.Single(Radio.Lines, "TX (RTS/DTR input)")
        End Using
    End Sub

    <Fact>
    Public Sub ACatRadioIsKeyedByCatForTheIdOnSendAndAfterItsOwnTransmissionUntilItStopsAnswering()
        ' With a CAT model as SignalTo, the program switches the radio between transmit and
        ' receive by CAT commands, so the states read "TX (CAT)" and "RX (CAT)".
        SaveSetting(App, "SerialPort", "SignalTo", "Kenwd")
        SaveSetting(App, "Cw Settings", "KeyOption", "EveryTx")
        Using Radio As New RadioUnderTest("Kenwd", "/dev/ttyUSB3"), Program As New ProgramUnderTest(Radio.Port)
            Assert.True(Connected(Program, "Connected to Kenwd via /dev/ttyUSB3"))
            Send(Program, Radio, "RX (CAT)")
            Assert.Single(Program.KeyDowns())
            Assert.Equal({"TX (CAT)", "RX (CAT)"}, StatesFrom(Radio, "TX (CAT)"))

            ' The radio's own tx/rx then brings a second identification and a second "RX (CAT)",
            ' both checked together in one wait.
            Thread.Sleep(2500)
            Radio.Operate("tx")
            Thread.Sleep(1000)
            Radio.Operate("rx")
            Assert.True(ProgramUnderTest.WaitFor(Function() Program.KeyDowns().Count = 2 AndAlso Radio.Lines.Where(Function(Line) Line = "RX (CAT)").Count() = 2))

            ' Ending the radio early removes its port; the Using block's later Dispose finds the
            ' process already exited and only waits again.
            Radio.Dispose()
            Assert.True(Connected(Program, "No Connection to Kenwd via /dev/ttyUSB3"))
        End Using
    End Sub

    ''' <summary>A text CAT radio, then Yaesu's binary CAT: the FT-857 and each other model that takes a branch of its own.</summary>
    <Theory>
    <InlineData("Kenwd", "Mode 3")>
    <InlineData("FT-857", "Mode 2")>
    <InlineData("FT-920", "Mode 3")>
    <InlineData("FT-1000", "Mode 3")>
    <InlineData("FT-1000MP", "Mode 3")>
    Public Sub CodeByDtrOnTheSamePortIsSentInCwAtTheShiftedFrequencyAndTheRadioPutBack(ByVal Model As String, ByVal Cw As String)
        ' With audio code off, the code goes out on DTR rather than as sound, so KeyDowns stays
        ' empty and the radio logs "Key down"/"Key up".
        SaveSetting(App, "SerialPort", "SignalTo", Model)
        SaveSetting(App, "SerialPort", "UseAudioCode", False)
        Using Radio As New RadioUnderTest(Model, "/dev/ttyUSB3"), Program As New ProgramUnderTest(Radio.Port)
            Assert.True(Connected(Program, "Connected to " & Model & " via /dev/ttyUSB3"))
            Send(Program, Radio, "RX (CAT)")
            ' The VFO goes from 14070000 up 600 to 14070600 for the code, then back to 14070000
            ' with the mode restored before receive; the Cw parameter is the mode line the radio
            ' prints for that model.
            Assert.Equal({"TX (CAT)", Cw, "VFO A 14070600", "Key down", "Key up", "Mode 1", "VFO A 14070000", "RX (CAT)"}, StatesFrom(Radio, "TX (CAT)"))
            Assert.Empty(Program.KeyDowns())
        End Using
    End Sub

    <Fact>
    Public Sub AnIcomIsKeyedAndShiftedByCivWithTheCodeOnASeparateDtrPort()
        ' The Icom is driven by CI-V on ttyUSB5, while the code keys a second radio process on
        ' ttyUSB6 through its DTR line, since the same port is not used.
        SaveSetting(App, "SerialPort", "SignalTo", "Ic 7200")
        SaveSetting(App, "SerialPort", "CivAddr", "76")
        SaveSetting(App, "SerialPort", "UsbAudio", False)
        SaveSetting(App, "SerialPort", "UseAudioCode", False)
        SaveSetting(App, "SerialPort", "UseSamePort", False)
        SaveSetting(App, "SerialPort", "DTRPort", "/dev/ttyUSB6")
        SaveSetting(App, "Cw Settings", "Callsign", "EE")
        ' Three resources open in this order and close in reverse: the program first, then the key
        ' port, then the Icom.
        Using Radio As New RadioUnderTest("Ic 7200", "/dev/ttyUSB5"), Key As New RadioUnderTest("RTS", "/dev/ttyUSB6"), Program As New ProgramUnderTest(Radio.Port)
            Assert.True(Connected(Program, "Connected to Ic 7200 via /dev/ttyUSB5"))
            Send(Program, Radio, "RX (CAT)")
            Assert.Equal({"TX (CAT)", "Mode 3", "VFO A 14070600", "Mode 1", "VFO A 14070000", "RX (CAT)"}, StatesFrom(Radio, "TX (CAT)"))
            ' Two dits for "EE"; Mono raises DTR as it opens a port, so the first is down already.
            Assert.Equal({"Key down", "Key up", "Key down", "Key up"}, Key.Lines.Where(Function(Line) Line.StartsWith("Key")))
        End Using
    End Sub

    <Fact>
    Public Sub TheSerialPortDialogListsPortsFillsDefaultsShowsConflictsAndTestsTheRadio()
        Using Radio As New RadioUnderTest("Kenwd", "/dev/ttyUSB3"), Program As New ProgramUnderTest(Radio.Port)
            Program.OnUi(Sub() Program.Main.SerialPortToolStripMenuItem.PerformClick())
            ' The dialog is found by name in OpenForms on the UI thread, after the menu click has
            ' opened it.
            Dim Dialog As MelroRix.frmSerialPort = Program.OnUi(Function() Application.OpenForms("frmSerialPort"))
            ' Entries starting with /dev/ttyS are dropped because they depend on the host, leaving
            ' the radio's port and "No Comm".
            Assert.Equal({"/dev/ttyUSB3", "No Comm"}, Program.OnUi(Function() Dialog.cmbSerialPort.Items.Cast(Of String).Where(Function(Port) Not Port.StartsWith("/dev/ttyS")).ToArray()))

            Program.OnUi(Sub()
                             Dialog.cmbSignalTo.SelectedItem = "Kenwd"
                             ' Setting SelectedItem does not raise DropDownClosed, so it is raised
                             ' by hand to run the dialog's handler, which saves SignalTo and that
                             ' model's line settings.
                             ProgramUnderTest.Raise(Dialog.cmbSignalTo, "OnDropDownClosed")
                         End Sub)
            Assert.Equal("Kenwd", GetSetting(App, "SerialPort", "SignalTo"))
            Assert.Equal("9600,None,8,1,RTS/CTS,N/A,0", GetSetting(App, "SerialPort", "Kenwd"))
            Assert.Equal("1", GetSetting(App, "SerialPort", "cmbFlow"))

            Program.OnUi(Sub()
                             Dialog.cmbSignalFrom.SelectedItem = "CTS"
                             ProgramUnderTest.Raise(Dialog.cmbSignalFrom, "OnDropDownClosed")
                         End Sub)
            ' Choosing CTS as the signal line while RTS/CTS handshaking is set raises a message
            ' box; the answering timer records its text in Messages and closes it.
            Assert.Equal({"CTS and/or RTS Signal Line can't be used as a Signal Line and Handshaking."}, Program.Messages)

            Program.OnUi(Sub() Dialog.cmdDefaults.PerformClick())
            Program.OnUi(Sub() Dialog.cmdTest.PerformClick())
            ' Test keys the radio by CAT and sends one identification, so both the radio's receive
            ' state and one key-down are awaited.
            Assert.True(ProgramUnderTest.WaitFor(Function() Radio.Printed("RX (CAT)") AndAlso Program.KeyDowns().Count = 1))
            Assert.True(Connected(Program, "Connected to Kenwd via /dev/ttyUSB3"))

            ' "Ic (Other)" takes the address the user typed for it; typing a letter that is not hexadecimal leaves it.
            SaveSetting(App, "SerialPort", "OtherCivAddress", "5e")
            ' Choosing "Ic (Other)" loads the saved "5e", and the key-up after typing "5g" does
            ' not replace it, so CIVAddress stays &H5E.
            Program.OnUi(Sub()
                             Dialog.cmbSignalTo.SelectedItem = "Ic (Other)"
                             ProgramUnderTest.Raise(Dialog.cmbSignalTo, "OnDropDownClosed")
                             Dialog.txtCivAddress.Text = "5g"
                             ProgramUnderTest.Raise(Dialog.txtCivAddress, "OnKeyUp", New KeyEventArgs(Keys.G))
                         End Sub)
            Assert.Equal(CByte(&H5E), MelroRix.frmmain.CIVAddress)
        End Using
    End Sub

    <Fact>
    Public Sub CatPassThroughRelaysAnotherProgramsCommandsOverAVirtualPair()
        SaveSetting(App, "SerialPort", "SignalTo", "Kenwd")
        SaveSetting(App, "SerialPort", "CatPort", "/dev/ttyUSB8")
        ' The pair script links ttyUSB8, which the program opens as its CAT port, to ttyUSB9 for
        ' the other program; the wait and the half-second pause let both ends appear first.
        Dim Pair As Process = Process.Start(New ProcessStartInfo("bash", RadioUnderTest.Stub("cable/pair") & " /dev/ttyUSB8 /dev/ttyUSB9") With {.UseShellExecute = False})
        Try
            Assert.True(ProgramUnderTest.WaitFor(Function() IO.File.Exists("/dev/ttyUSB9")))
            Thread.Sleep(500)
            Using Radio As New RadioUnderTest("Kenwd", "/dev/ttyUSB3"), Program As New ProgramUnderTest(Radio.Port)
                Program.OnUi(Sub() Program.Main.SerialPortToolStripMenuItem.PerformClick())
                Dim Dialog As MelroRix.frmSerialPort = Program.OnUi(Function() Application.OpenForms("frmSerialPort"))
                ' Raising OnClick runs the checkbox's handler, which fills in the label naming the
                ' other end.
                Program.OnUi(Sub() ProgramUnderTest.Raise(Dialog.chkUseCatPort, "OnClick"))
                Assert.Equal("CAT/CIV program should use /dev/ttyUSB9", Program.OnUi(Function() Dialog.lblOtherSidePort.Text))
                ' ReadTo throws a TimeoutException after 5 s if the relayed answer never arrives.
                Using Other As New SerialPort("/dev/ttyUSB9") With {.ReadTimeout = 5000}
                    Other.Open()
                    Other.Write("FB;")
                    Assert.Equal("FB00007040000", Other.ReadTo(";"))
                End Using
                ' The radio logs the command it received, showing that the program passed "FB;"
                ' from the other end through to it.
                Assert.True(Radio.Printed("CAT FB;"))
            End Using
        Finally
            ' Killing the pair process in Finally removes it even when an assertion above fails.
            Process.Start("kill", Pair.Id.ToString()).WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub ThroughHrdSendKeysTheTxButtonAndSendsTheCodeInCwAtTheShiftedFrequency()
        SaveSetting(App, "SerialPort", "SignalTo", "HRD V5")
        SaveSetting(App, "SerialPort", "UseAudioCode", False)
        ' The "HRD" port makes the radio process serve the HRD connection, while the program's
        ' primary port is the key port, which it keys on DTR.
        Using Radio As New RadioUnderTest("Ic 7200", "HRD"), Key As New RadioUnderTest("RTS", "/dev/ttyUSB6"), Program As New ProgramUnderTest(Key.Port)
            Assert.True(Connected(Program, "Connected to Ic 7200 via HRD IP Server stand-in"))
            Send(Program, Radio, "RX (HRD)")
            Assert.Equal({"TX (HRD)", "Mode 3", "VFO A 14070600", "Mode 1", "VFO A 14070000", "RX (HRD)"}, StatesFrom(Radio, "TX (HRD)"))
            ' The key port's last line is "Key up", so keying has ended after the send.
            Assert.Equal("Key up", Key.Lines.Last())
            Assert.Empty(Program.KeyDowns())
        End Using
    End Sub

    <Fact>
    Public Sub WithNoHrdServerTheProgramSaysSoThenConnectsAndIdsAtTheEndOfTheRadiosTransmission()
        SaveSetting(App, "SerialPort", "SignalTo", "HRD V5")
        SaveSetting(App, "Cw Settings", "KeyOption", "EveryTx")
        SaveSetting(App, "SerialPort", "UsbAudio", True)
        ' No radio is running yet, so the program's first connection attempt fails with a message
        ' box, whose text the answering timer records.
        Using Program As New ProgramUnderTest()
            Assert.Equal({"Unable to establish connection to HRD IP Server" & vbCr & vbCr & "Make sure HRD is running and the IP Server is running." & vbCr & vbCr & "IP Server setup is under 'Tools->IP Server' in HRD"}, Program.Messages)
            Assert.True(Connected(Program, "No Connection to HRD IP Server"))
            Using Radio As New RadioUnderTest("Ic 7200", "HRD")
                ' Once the radio process serves the connection, the program connects without a
                ' restart.
                Assert.True(Connected(Program, "Connected to Ic 7200 via HRD IP Server stand-in"))
                Radio.Operate("tx")
                Thread.Sleep(1000)
                Radio.Operate("rx")
                ' With USB audio on, the identification after the radio's transmission shows as
                ' one key-down in the audio output, alongside the TX button being turned off.
                Assert.True(ProgramUnderTest.WaitFor(Function() Radio.Printed("HRD [1] set button-select TX~Data 0") AndAlso Program.KeyDowns().Count = 1))
            End Using
        End Using
    End Sub
End Class
