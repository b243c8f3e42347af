' Runs the main form's start-up, shutdown and background polling for a CW identifier that keys a
' radio. Load reads saved settings into the sliders and shared fields, opens the ports, creates
' the devices and then starts four threads: the code sender, the clock, PollRadio and PollCatPort.
' PollRadio watches the radio's transmit state and, when an ID is due, retunes the radio, wakes
' the sender through WaitHandleSendCode and waits on IsSending before restoring the radio.
' PollCatPort relays CAT traffic between a second port and the radio port. Both loops run while
' isRunning is True, and FormClosing clears it before it closes the ports and devices.
Imports System.IO.Ports
Imports System.Threading
Imports System.Net.Sockets
Imports System.Windows.Forms

Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' HRD connection strings are shared by every instance and thread, and they stay empty until
    ''' other code fills them. GetTxStatus prefixes HRDContext to each HRD query.
    ''' </summary>
    Private Shared HRDContext As String = ""
    Private Shared HRDModeName As String = ""
    Private Shared HRDLsbIndex As String = ""
    Private Shared HRDUsbIndex As String = ""
    Private Shared HRDCwIndex As String = ""
    Private Shared HRDTxButton As String = ""
    Private Shared HRDRadio As String = ""
    Private Shared HRDId As String = ""
    Private Shared CodeBuffer As String = ""

    ''' <summary>
    ''' Default of 20 matches the default that Load passes to GetSetting for "WPM", so the value is
    ''' the same before and after settings load.
    ''' </summary>
    Private Shared WordPerMinute As Int32 = 20
    ''' <summary>
    ''' isRunning controls both polling loops and tells Load that start-up has already run. Load
    ''' sets it to True before starting the threads, and FormClosing sets it to False to end them.
    ''' </summary>
    Private Shared isRunning As Boolean = False
    ''' <summary>
    ''' Set to True by _PollRadio whenever the send is not manual, which lets its wait on IsSending
    ''' go past the 200-count limit.
    ''' </summary>
    Private Shared isCwIder As Boolean = False
    Private Shared DutyCycle As Integer = 70
    Private Shared Frequency As Double = 600
    Public Shared SendCodeAsAudio As Boolean = False
    ''' <summary>
    ''' Delay in milliseconds between PollRadio passes. Load replaces it with the saved
    ''' "PollingTime" setting before the thread starts.
    ''' </summary>
    Public Shared PollingTime As Integer = 200

    ''' <summary>
    ''' Relays CAT traffic: bytes from CatComm go to the radio on Comm, and after CatPollingTime
    ''' milliseconds whatever reply Comm holds goes back to CatComm. Exceptions are swallowed so the
    ''' loop keeps running.
    ''' </summary>
    Private Sub PollCatPort()
        While isRunning
            If CatComm.IsOpen Then
                If CatComm.BytesToRead > 0 Then
                    ' Holding SerialPortLock keeps a relayed request and its reply from mixing
                    ' with other exchanges on Comm that take the same lock.
                    SyncLock SerialPortLock
                        Try
                            ' The array is sized to what is waiting at this moment. Bytes that
                            ' arrive later are read on the next pass.
                            Dim buffer2(CatComm.BytesToRead - 1) As Byte
                            CatComm.Read(buffer2, 0, buffer2.Length)
                            Comm.Write(buffer2, 0, buffer2.Length)
                            Thread.Sleep(CatPollingTime)
                            ' The reply is whatever arrived during the sleep. If nothing arrived,
                            ' BytesToRead is 0, the array is empty and nothing is written back.
                            buffer2 = New Byte(Comm.BytesToRead - 1) {}
                            Comm.Read(buffer2, 0, buffer2.Length)
                            CatComm.Write(buffer2, 0, buffer2.Length)
                        Catch : End Try
                    End SyncLock
                End If
            End If
            Thread.Sleep(CatPollingTime)
        End While
        ThreadPollCatPort.Abort()
    End Sub

    ''' <summary>
    ''' Closing first checks for tray mode, then stops the threads, closes windows and devices, and
    ''' restores the mixer. The threads are signalled before the ports and devices they use are
    ''' disposed.
    ''' </summary>
    Private Sub frmmain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A user close while RunInTray is set only hides the window, and e.Cancel keeps the
        ' program running. Closes from other sources, such as shutdown, fall through to the full
        ' teardown.
        If e.CloseReason = CloseReason.UserClosing And CBool(GetSetting(MyProductName, "Windows", "RunInTray", False)) Then
            If CBool(GetSetting(MyProductName, "Windows", "ShowTrayWarning", True)) Then frmTrayWarning.ShowDialog()
            ShowInTaskbar = False
            Me.Hide()
            e.Cancel = True
            Exit Sub
        End If

        If Not LicenseGood Then
            AppEndTime = Now
            frmNag.Button2.Enabled = False
            frmNag.ShowDialog()
        End If

        Call Windows.SaveWindowPos(Me)

        NotifyIcon1.Visible = False
        NotifyIcon1.Dispose()

        SaveSetting(MyProductName, "Windows", "ShowSmallClock", SmallClockShowing)
        ' These flags stop sending and the polling loops. Setting the wait handle wakes the sender
        ' thread if it is blocked, so it can see the flags. The 200 ms pause gives the threads
        ' time to leave before the devices go away.
        IsSending = False
        InterruptPulser = True
        isRunning = False
        WaitHandleSendCode.Set()
        Thread.Sleep(200)

        If SerialPortShowing Then
            frmSerialPort.Close()
        End If

        If SmallClockShowing Then
            frmSmallClock.Close()
        End If

        If SoundCardShowing Then
            frmSoundCard.Close()
        End If
        ' dsb and ds are disposed here, so no thread may use them after this point. This is why
        ' the threads are stopped first.
        dsb.Stop()
        dsb.Dispose()
        ds.Dispose()
        WaitHandleSendCode.Dispose()

        Comm.Close()
        DtrCom.Close()
        CatComm.Close()

        If Not clientStream Is Nothing Then
            clientStream.Close()
            clientStream.Dispose()
        End If
        If Not client Is Nothing Then
            client.Close()
            ' The short pause after closing the client lets the socket finish before the reference
            ' is dropped.
            Thread.Sleep(100)
            client = Nothing
        End If

        Dim Value As Short
        'Reset the mixer to original state and save Waver settings
        SaveSetting(MyProductName, "SoundCard", "WaveMixer", OutputMixer.GetMixerState(Value))
        OutputMixer.SetMixerState(GetSetting(MyProductName, "SoundCard", "OriginalWave", ""))
        ' This branch runs only when the OS version string starts with "6". It saves the current
        ' settings and restores the original ones, as the mixer code above does.
        If My.Computer.Info.OSVersion.Substring(0, 1) = "6" Then
            SaveSetting(MyProductName, "SoundCard", "VistaSettings", Vistadll.GetVistaSettings)
            Vistadll.SetVistaSoundControls(GetSetting(MyProductName, "SoundCard", "OriginalVistaSettings", ""))
            Vistadll.CloseSoundCard()
        End If

    End Sub

    ''' <summary>
    ''' The audio-level sliders and labels are enabled only when code is sent as audio. When keying
    ''' is done through the radio, these controls are greyed out.
    ''' </summary>
    Public Sub DisableControls()
        lblIdAudioLevelTitle.Enabled = SendCodeAsAudio
        sldIdAudioLevel.Enabled = SendCodeAsAudio
        lblCwLevel.Enabled = SendCodeAsAudio
        lblPulserAudioLevelTitle.Enabled = SendCodeAsAudio
        sldPulserLevel.Enabled = SendCodeAsAudio
        lblPulserLevel.Enabled = SendCodeAsAudio
    End Sub

    ''' <summary>
    ''' Applies a saved value to a TrackBar only when it parses and lies inside the bar's Minimum to
    ''' Maximum range. An out-of-range value is ignored and the designer value stays. A non-numeric
    ''' value shows a message that names the control.
    ''' </summary>
    Private Sub SetSlider(ByVal crtl As TrackBar, ByVal value As String)
        Try
            Dim SettingValue As Int32 = Convert.ToInt32(value)
            If SettingValue >= crtl.Minimum And SettingValue <= crtl.Maximum Then
                crtl.Value = SettingValue
            End If
        Catch ex As Exception
            MsgBox("Error setting control" + vbCr + vbCr + crtl.Name, MsgBoxStyle.Information, Application.ProductName)
        End Try
    End Sub

    Private Sub frmmain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Under Mono, setting ShowInTaskbar recreates the window and raises Load again; the
        ' program loads once.
        If isRunning Then Exit Sub

        Windows.GetWindowPos(Me)

        ' When the current key fails, a key saved for the older product is checked once.
        ' ShowUpgrade stops this notice from appearing again.
        LicenseGood = License.VerifyKey()
        If Not LicenseGood And Not CBool(GetSetting(MyProductName, "License", "ShowUpgrade", False)) Then
            Dim OldEmail As String = GetSetting("RenriRex Cw Identifier", "License", "Email", "")
            Dim OldKey As String = GetSetting("RenriRex Cw Identifier", "License", "key", "")
            If License.VerifyOldKey(OldEmail, OldKey) Then
                MsgBox("A valid License was found for the old RenriRex Cw Identifier." + vbCr + vbCr +
           "To register this software go to the 'License Manager', under the Help Menu." + vbCr + vbCr +
           "Select 'Purchase License' (There is no charge for up to two licensed computers)",
           MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
                SaveSetting(MyProductName, "License", "Email", OldEmail)
                SaveSetting(MyProductName, "License", "ShowUpgrade", True)
            End If
        End If

        AppStartTime = Now
        AppEndTime = Now
        If LicenseGood = False Then
            frmNag.ShowDialog()
        End If

        If LicenseGood = False Then
            Me.Text = Me.Text + "  " + "(Evaluation Copy)"
        Else
            ' The background verifier runs only when the licence is valid. An unlicensed copy
            ' instead marks its title as an evaluation copy.
            Me.VerifyThread.RunWorkerAsync()
        End If
        isRunning = True

        SetSlider(sldWpm, GetSetting(MyProductName, CwSettings, "WPM", 20))
        WordPerMinute = sldWpm.Value

        ' The duty cycle is assigned directly rather than through SetSlider, so no range check is
        ' applied to it.
        sldDutyTime.Value = GetSetting(MyProductName, CwSettings, "DutyCycle", 70)
        DutyCycle = sldDutyTime.Value
        lblDutyCycle.Text = sldDutyTime.Value.ToString + " %"

        SetSlider(sldTone, GetSetting(MyProductName, CwSettings, "Tone", 600))
        Frequency = sldTone.Value
        lblTone.Text = sldTone.Value.ToString + " Hz"

        ' Unknown saved values fall back to Disabled. OnTens disables the reset button because its
        ' timing follows the clock, not a settable start.
        AutoKeyOption = GetSetting(MyProductName, CwSettings, "KeyOption", "Disabled")
        Select Case AutoKeyOption
            Case "Disabled"
                btnDisabled.Checked = True
            Case "OnTime"
                btnOnTime.Checked = True
            Case "EveryTx"
                btnEveryTx.Checked = True
            Case "OneMinute"
                btnOneMinute.Checked = True
            Case "OnTens"
                btnOnTens.Checked = True
                cmdResetTime.Enabled = False
            Case Else
                btnDisabled.Checked = True
        End Select

        SetSlider(sldIdAudioLevel, GetSetting(MyProductName, CwSettings, "IdLevel", 50))
        lblCwLevel.Text = sldIdAudioLevel.Value.ToString
        IdLevel = sldIdAudioLevel.Value

        chkEndOfTx.Checked = GetSetting(MyProductName, CwSettings, "EndOfXmit", True)

        SetSlider(sldPulserLevel, GetSetting(MyProductName, CwSettings, "Pulser Level", 50))
        PulserLevel = sldPulserLevel.Value
        lblPulserLevel.Text = sldPulserLevel.Value.ToString

        SetSlider(sldTimeInterval, GetSetting(MyProductName, CwSettings, "TimeInterval", 10))
        lblInterval.Text = sldTimeInterval.Value.ToString + " Min"
        TimeInterval = sldTimeInterval.Value
        ' TimeToId is computed after both AutoKeyOption and TimeInterval are loaded, because
        ' CalculateIDTime reads both of them.
        TimeToId = CalculateIDTime()

        txtCallSign.Text = GetSetting(MyProductName, CwSettings, "Callsign", "Your Callsign")

        chkPulserSendId.Checked = GetSetting(MyProductName, CwSettings, "PulserSendId", False)

        SendCodeAsAudio = CBool(GetSetting(MyProductName, "SerialPort", "UseAudioCode", True))
        CatPollingTime = Convert.ToInt32(GetSetting(MyProductName, "SerialPort", "CatPollingTime", "75"))
        ' RadioType and PortSignalTo both come from the same "SignalTo" setting. GetTxStatus tests
        ' RadioType, while _PollRadio tests PortSignalTo.
        RadioType = GetSetting(MyProductName, "SerialPort", "SignalTo", "RTS")
        PollingTime = Convert.ToInt32(GetSetting(MyProductName, "SerialPort", "PollingTime", 100))
        PortSignalTo = GetSetting(MyProductName, "SerialPort", "SignalTo", "RTS")
        PortName = GetSetting(MyProductName, "SerialPort", "PrimaryPort", "No Comm")
        CwShift = Convert.ToBoolean(GetSetting(MyProductName, "SerialPort", "CwShift", False))
        ReverseCwShift = Convert.ToBoolean(GetSetting(MyProductName, "SerialPort", "ReverseShift", False))
        RTSOnId = Convert.ToBoolean(GetSetting(MyProductName, "SerialPort", "RtsOnId", False))
        AlwaysRaiseRTS = Convert.ToBoolean(GetSetting(MyProductName, "SerialPort", "AlwaysRaiseRTS", False))
        DisableCatTx = Convert.ToBoolean(GetSetting(MyProductName, "SerialPort", "DisableCatTx", False))
        EndOfXmit = Convert.ToBoolean(GetSetting(MyProductName, CwSettings, "EndOfXmit", True))
        SignalFrom = GetSetting(MyProductName, "SerialPort", "cmbSignalFrom", "CTS")
        UseUsbAudio = Convert.ToBoolean(GetSetting(MyProductName, "SerialPort", "UsbAudio", True))
        Try
            ' The CI-V address is stored as hexadecimal text, so "70" becomes 112. Text that does
            ' not parse falls back to 0.
            CIVAddress = Convert.ToByte(GetSetting(MyProductName, "SerialPort", "CivAddr", 0), 16)
        Catch ex As Exception
            CIVAddress = 0
        End Try

        DisableControls()
        ' Ports and devices are set up before any thread starts, so the first pass of each loop
        ' finds them ready.
        OpenPorts()

        NotifyIcon1.Visible = CBool(GetSetting(MyProductName, "Windows", "RunInTray", False))
        RunInTrayToolStripMenuItem.Checked = NotifyIcon1.Visible

        Try
            CreateDevices()
        Catch ex As Exception
            MsgBox("Fatal Exception Creating Devices", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, Application.ProductName)
            frmException.txtError.Text = ex.Message
            frmException.ShowDialog()
        End Try

        SendOutCodeThread = New Thread(AddressOf SendOutCode)
        SendOutCodeThread.Start()
        ClockThread = New Thread(AddressOf Clock)
        ClockThread.Start()
        ThreadPollRadio = New Thread(AddressOf PollRadio)
        ThreadPollRadio.Start()
        ThreadPollCatPort = New Thread(AddressOf PollCatPort)
        ThreadPollCatPort.Start()

        If CBool(GetSetting(MyProductName, "Windows", "ShowSmallClock", False)) Then
            ShowSmallClockToolStripMenuItem.Checked = True
            ShowSmallClockToolStripMenuItem1.Checked = True
            frmSmallClock.Show()
        End If

    End Sub

    ''' <summary>
    ''' Returns the seconds until the next automatic ID. For a fixed interval this is TimeInterval *
    ''' 60, so 10 minutes gives 600. OnTens instead counts to the next clock minute that ends in 0.
    ''' </summary>
    Private Function CalculateIDTime() As Integer
        If AutoKeyOption <> "OnTens" Then
            Return TimeInterval * 60
        Else
            Dim TimeNow As DateTime = DateTime.Now
            Dim FutureTime As DateTime = TimeNow
            ' Example at 14:23:45: adding 10 minutes gives 14:33:45. The minute 33 gives -33 Mod
            ' 10 = -3, so the time becomes 14:30:45, and removing the seconds gives 14:30:00. The
            ' gap is 6 min 15 s, or 375 seconds. At exactly 14:30:00 the result is 14:40:00, which
            ' is 600 seconds.
            FutureTime = FutureTime.AddMinutes(10)
            FutureTime = FutureTime.AddMinutes(-FutureTime.Minute Mod 10)
            FutureTime = FutureTime.AddSeconds(-FutureTime.Second)
            Dim ts As TimeSpan = FutureTime - TimeNow
            Return (ts.Minutes * 60000 + ts.Seconds * 1000) / 1000
        End If
    End Function

    Private Sub PollRadio()

        While isRunning
            _PollRadio()
            Thread.Sleep(PollingTime)
        End While

        ThreadPollRadio.Abort()

    End Sub

    ''' <summary>
    ''' Makes one polling pass. It reads the transmit state and frequency, reports the link state,
    ''' and then decides whether to send an ID. PreviousTxByte is updated at the end, so a change in
    ''' transmit state can be detected on the next pass.
    ''' </summary>
    Private Sub _PollRadio()

        Dim FrequencyShift As Integer
        Dim KeyOption As String
        Dim RadioFrequency As String = ""
        Dim Mode As String = ""

        TxByte = GetTxStatus()
        RadioFrequency = GetSetFrequency(False, "")
        ' A CAT-controlled port that returns no usable frequency clears ManualSend and re-enables
        ' the Send button. Ports on RTS or DTR are skipped because they never report a frequency.
        If (RadioFrequency = "" Or RadioFrequency = "0" Or Not IsNumeric(RadioFrequency)) And Not PortSignalTo.Contains("RTS") And _
            Not PortSignalTo.Contains("DTR") And Not PortName = "No Comm" Then
            'Disable the send code
            ManualSend = False
            ChangeEnableValue(cmdSend, True)
        End If

        If PortName = "No Comm" And Not PortSignalTo.Contains("HRD") Then
            BuildConnectionString(True, "Signalink type Device")
        ElseIf PortSignalTo.Contains("HRD") Then
            SyncLock SerialPortLock
                If RadioFrequency = "" Then
                    BuildConnectionString(RadioFrequency <> "", PortSignalTo)
                    ' When the HRD link gives no frequency, a reconnect is tried under the port
                    ' lock. On failure the thread pauses 3 s so it does not retry on every pass.
                    If Not OpenHRDport(True) Then
                        Thread.Sleep(3000)
                    End If
                End If
            End SyncLock
            BuildConnectionString(RadioFrequency <> "", PortSignalTo)
            If RadioFrequency = "" Then Exit Sub
        ElseIf PortSignalTo.Contains("RTS") Or PortSignalTo.Contains("DTR") Then
            BuildConnectionString(Comm.IsOpen, PortSignalTo)
            If Not Comm.IsOpen Then Exit Sub
        Else
            BuildConnectionString(RadioFrequency <> "", PortSignalTo)
            If RadioFrequency = "" Then Exit Sub
        End If

        Mode = GetSetMode(False)
        ' The tone offset follows the sideband. With Frequency 600, LSB gives -600 and USB gives
        ' +600, and any other mode gives 0. ReverseCwShift flips the sign.
        If Mode = "LSB" Then
            FrequencyShift = -Frequency
        ElseIf Mode = "USB" Then
            FrequencyShift = Frequency
        Else
            FrequencyShift = 0
        End If
        If ReverseCwShift Then FrequencyShift = -FrequencyShift

        KeyOption = AutoKeyOption
        If Not ManualSend Then isCwIder = True
        ' An ID is sent when the transmit state changed, when a timed option's countdown ran out,
        ' or on a manual send. In every case SendId must agree or the send must be manual.
        If (TxByte <> PreviousTxByte Or (KeyOption = "OnTime" And TimeToId < 1) Or _
            (KeyOption = "OnTens" And TimeToId < 1) Or ManualSend) AndAlso (SendId(TxByte) Or ManualSend) Then
            Dim ManualSendSave As Boolean = ManualSend
            Call SetTxRx(True)
            If Not SendCodeAsAudio Then
                Call SetCwMode()
                Dim CwFreq As Integer
                Try
                    ' Example: a radio at 14070000 in USB with a 600 Hz tone is retuned to
                    ' 14070600. When CwShift is set, the radio is left on its own frequency.
                    CwFreq = Convert.ToInt32(IIf(RadioFrequency = "", "0", RadioFrequency)) + FrequencyShift
                Catch ex As Exception
                    ChangeEnableValue(cmdSend, True)
                    ManualSend = False
                    SetTxRx(False)
                    Exit Sub
                End Try
                If Not CwShift Then GetSetFrequency(True, CwFreq.ToString)
            End If
            If RTSOnId And Comm.IsOpen Then Comm.RtsEnable = True
            Thread.Sleep(100)
            IsSending = True
            WaitHandleSendCode.Set()
            Dim count As Integer = 0
            ' Waits for the sender thread to clear IsSending: to the end of an ID, however long,
            ' and at most 200 x 50 ms = 10 seconds for the pulser, which runs until it is stopped,
            ' so that it cannot block polling forever.
            While IsSending And (count < 200 Or isCwIder)
                Thread.Sleep(50)
                count += 1
            End While
            If RTSOnId And Comm.IsOpen Then Comm.RtsEnable = False

            ' The mode and frequency read before sending are restored only when CW was keyed
            ' through the radio, because only then were they changed.
            If Not SendCodeAsAudio Then
                Call GetSetMode(True)
                Call GetSetFrequency(True, RadioFrequency)
            End If

            ' Transmit is released after a manual send, or when end-of-transmission or OnTime is
            ' in use. Otherwise the radio stays keyed as the operator left it. The 2 s pause keeps
            ' the next pass from reacting to the ID's own keying.
            If chkEndOfTx.Checked Or ManualSendSave Then
                Call SetTxRx(False)
            ElseIf AutoKeyOption = "OnTime" Then
                Call SetTxRx(False)
            End If
            Thread.Sleep(2000)
        End If
        PreviousTxByte = TxByte
    End Sub

    ''' <summary>
    ''' Writes the configured CI-V address into byte 2 of the given array and returns that same
    ''' array. The caller's array is changed in place.
    ''' </summary>
    Private Function SetCivAddress(ByVal command As Byte()) As Byte()
        Try
            command(2) = CIVAddress
        Catch ex As Exception
            command(2) = 0
        End Try
        Return command
    End Function

    ''' <summary>
    ''' Reports whether the radio is transmitting. The first Case whose test matches RadioType is
    ''' used. A branch that returns nothing, a reply too short for Substring, or any other exception
    ''' all give False.
    ''' </summary>
    Private Function GetTxStatus() As Boolean

        Try
            ' With AlwaysRaiseRTS set, RTS follows CTS on every poll, so the input line is echoed
            ' on the output line.
            If AlwaysRaiseRTS And Comm.IsOpen Then Comm.RtsEnable = Comm.CtsHolding
            Select Case True
                Case RadioType.Contains("RTS") Or RadioType.Contains("DTR")
                    If SignalFrom = "CTS" Then
                        Return Comm.CtsHolding
                    ElseIf SignalFrom = "DSR" Then
                        Return Comm.DsrHolding
                    ElseIf SignalFrom.Contains("CTS") And SignalFrom.Contains("DSR") Then
                        If Comm.CtsHolding Or Comm.DsrHolding Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Case RadioType.Contains("Ic")
                    Dim inputBuffer() As Byte = SendAndReadBytes(SetCivAddress(Commands.IcomGetTxStatus), 15)
                    ' The reply is accepted only when the bytes at positions 11, 12 and 14 hold
                    ' the expected values. Byte 13 then becomes the result, where nonzero means
                    ' True.
                    If inputBuffer(11) = 28 And inputBuffer(12) = 0 And inputBuffer(14) = 253 Then
                        Return inputBuffer(13)
                    End If
                Case RadioType.Contains("HRD")
                    Dim Resp As String = SendAndReceiveHRD(HRDContext + "get button-select " + HRDTxButton, True)
                    ' An empty HRD reply is treated as "0", so CBool gives False instead of
                    ' throwing.
                    If Resp = "" Then Resp = "0"
                    Return CBool(Resp)
                Case RadioType.ToUpper.Contains("950") Or RadioType.ToUpper.Contains("2000") Or RadioType.ToUpper.Contains("5000") _
                    Or RadioType.ToUpper.Contains("9000") Or RadioType.Contains("450") Or RadioType.Contains("3000")
                    Dim Test As String = SendAndReadTo("TX;", ";")
                    If Test.Substring(0, 2) = "TX" And Test.Substring(2, 1) = "1" Then
                        Return True
                    Else
                        Return False
                    End If
                Case RadioType.ToUpper.Contains("KENWD")
                    Dim Test As String = SendAndReadTo("IF;", ";")
                    ' The transmit flag is read from character 28 of the reply, after checking
                    ' that the reply starts with the echoed command.
                    If Test.Substring(0, 2) = "IF" And Test.Substring(28, 1) = "1" Then
                        Return True
                    Else
                        Return False
                    End If
                Case RadioType.ToUpper.Contains("FLEX")
                    Dim Test As String = SendAndReadTo("ZZTX;", ";")
                    If Test.Substring(0, 4) = "ZZTX" And Test.Substring(4, 1) = "1" Then
                        Return True
                    Else
                        Return False
                    End If
                Case RadioType.ToUpper.Contains("ELECRAFT")
                    Dim Test As String = SendAndReadTo("TQ;", ";")
                    If Test.Substring(0, 2) = "TQ" And Test.Substring(2, 1) = "1" Then
                        Return True
                    Else
                        Return False
                    End If
                Case RadioType.ToUpper.Contains("FT-857") Or RadioType.ToUpper.Contains("FT-897")
                    ' These branches send a fixed five-byte command and test the high bit of the
                    ' first reply byte. The reply lengths differ, at 1, 5 and 8 bytes.
                    Dim test As Byte() = SendAndReadBytes(New Byte() {&H0, &H0, &H0, &H0, &HF7}, 1)
                    Return (test(0) And &H80) <> 0
                Case RadioType.ToUpper.Contains("FT-1000")
                    Dim test As Byte() = SendAndReadBytes(New Byte() {&H0, &H0, &H0, &H0, &HFA}, 5)
                    Return (test(0) And &H80) <> 0
                Case RadioType.ToUpper.Contains("FT-920")
                    Dim test As Byte() = SendAndReadBytes(New Byte() {&H0, &H0, &H0, &H0, &HFA}, 8)
                    Return (test(0) And &H80) <> 0
            End Select
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
