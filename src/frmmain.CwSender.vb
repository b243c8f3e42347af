' Drives a CW keyer: it sets up DirectSound, synthesizes the tone, runs a background send loop and
' manages the serial ports. CreateDevices builds the DirectSound device and a 10240-byte looping
' buffer, and FillDsbBuffer writes a sine tone into it. CWKeyRadio keys either by buffer volume or
' by the DTR line of DtrCom. SendOutCode runs on its own thread and blocks on WaitHandleSendCode,
' then sends either the call sign as Morse or repeated pulser dits. The UI handlers feed that loop
' through shared fields and persist each value with SaveSetting, while OpenPorts reopens the ports
' under SerialPortLock.
Option Explicit On

Imports Microsoft.DirectX.DirectSound
Imports System.Threading
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Start puts the loop into pulser mode. Stop sets InterruptPulser so the pulse loop ends. When
    ''' chkPulserSendId is checked, Stop also switches to ID mode with the button disabled, and
    ''' SendOutCode re-enables cmdPulser after the call sign is sent.
    ''' </summary>
    Private Sub cmdPulser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPulser.Click
        If cmdPulser.Text = "Start" Then
            isCwIder = False
            InterruptPulser = False
            ManualSend = True
            cmdPulser.Text = "Stop"
        Else
            InterruptPulser = True
            If chkPulserSendId.Checked Then
                isCwIder = True
                cmdPulser.Enabled = False
                ManualSend = True
            Else
                ManualSend = False
            End If
            cmdPulser.Text = "Start"
        End If
    End Sub

    ''' <summary>
    ''' Also handling ValueChanged lets a value set in code, not only a user scroll, update
    ''' WordPerMinute. Saving waits for frmmain_Load to set isRunning, since the designer's initial
    ''' value raises ValueChanged too and would overwrite the saved speed.
    ''' </summary>
    Private Sub sldWpm_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldWpm.Scroll, sldWpm.ValueChanged
        WordPerMinute = sldWpm.Value
        lblWpm.Text = sldWpm.Value.ToString & " WPM"
        If isRunning Then SaveSetting(MyProductName, CwSettings, "WPM", (sldWpm.Value))
    End Sub

    Private Sub sldDutyTime_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldDutyTime.Scroll
        ' DutyCycle is read by the pulser loop on each pulse, so a change takes effect on the next
        ' period.
        DutyCycle = sldDutyTime.Value
        lblDutyCycle.Text = DutyCycle.ToString & " %"
        SaveSetting(MyProductName, CwSettings, "DutyCycle", (sldDutyTime.Value))
    End Sub

    Private Sub sldTone_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldTone.Scroll
        Dim ToneVal As Single

        'rounds to nearest 25
        If (sldTone.Value Mod 25) <> 0 Then
            ' Example: 137/25 = 5.48 rounds to 5, giving 125, and 163/25 = 6.52 rounds to 7,
            ' giving 175. Setting Value here raises ValueChanged, not Scroll, so this handler is
            ' not re-entered.
            ToneVal = CSng(sldTone.Value / 25)
            ToneVal = Math.Round(ToneVal, MidpointRounding.AwayFromZero)
            sldTone.Value = CInt((ToneVal * 25))
        End If

        Frequency = sldTone.Value

        ' A multiple of 25 Hz fits a whole number of cycles in the 5120-sample buffer (25 × 5120 /
        ' 16000 = 8; 600 Hz gives 192), so the looping buffer joins end to start without a phase
        ' jump.
        FillDsbBuffer(sldTone.Value)
        SaveSetting(MyProductName, CwSettings, "Tone", (sldTone.Value))
        lblTone.Text = Frequency.ToString & " Hz"
    End Sub

    ''' <summary>
    ''' Chooses the playback device saved under SoundCard/PlayBack, creates the DirectSound device
    ''' and secondary buffer, then applies the saved mixer states. It returns False only when
    ''' DirectSound creation fails, while a missing or unregistered mixer control ends the program.
    ''' </summary>
    Public Function CreateDevices() As Boolean 'Declare Directsound Devices

        Dim dc As New DevicesCollection()
        Dim dsbd As BufferDescription
        Dim wf As WaveFormat
        Dim f As Integer
        Dim DGuid As Guid

        Dim Sc As Short
        Dim devname As String
        Dim myMixerState As String
        Dim VistaSettings As String

        devname = GetSetting(MyProductName, "SoundCard", "PlayBack", dc.Item(1).Description)

        ' When no description matches, the loop exits with f = dc.Count. If that lookup fails, the
        ' Catch below falls back to device 1 and saves that choice.
        For f = 1 To dc.Count - 1
            If dc.Item(f).Description = devname Then
                Exit For
            End If
        Next f

        Try
            DGuid = dc.Item(f).DriverGuid
        Catch Ex As Exception
            MsgBox("Please check sound card audio device." & vbCr & vbCr & "Setting sound device to system default.", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
            DGuid = dc.Item(1).DriverGuid
            SaveSetting(MyProductName, "SoundCard", "PlayBack", dc.Item(1).Description)
        End Try

        Try
            If ds IsNot Nothing Then
                ds = Nothing
            End If
            ds = New Microsoft.DirectX.DirectSound.Device(DGuid)
            ' The Priority cooperative level is tied to this form's window handle.
            ds.SetCooperativeLevel(Me.Handle, CooperativeLevel.Priority)
        Catch e As Exception
            MsgBox("Error Creating DirectX Sound Device" & vbCr & vbCr & "Check the Sound Card Device", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, Application.ProductName)
            Return False
        End Try

        dsbd = New BufferDescription
        wf = New WaveFormat
        ' 16-bit mono at 16000 Hz gives BlockAlign 2 and 32000 bytes per second, so the 10240-byte
        ' buffer holds 5120 samples, which is 0.32 s of sound.
        With wf
            .FormatTag = WaveFormatTag.Pcm
            .SamplesPerSecond = 16000 'iSamplesPerSecond
            .BitsPerSample = 16
            .Channels = 1
            .BlockAlign = CType(.BitsPerSample \ 8 * .Channels, Short)
            .AverageBytesPerSecond = .SamplesPerSecond * .BlockAlign
        End With

        With dsbd 'set buffer description
            .BufferBytes = 10240
            ' GlobalFocus keeps the buffer audible when another application has focus.
            ' ControlVolume is required because keying works by changing Volume.
            .GlobalFocus = True
            .LocateInSoftware = True
            .ControlEffects = False
            .ControlVolume = True
            .ControlPan = False
            .Control3D = False
            .CanGetCurrentPosition = False
            .ControlPositionNotify = False
            .Format = wf
        End With

        Try
            ' The previous buffer is stopped before it is replaced, so it doesn't keep looping.
            If dsb IsNot Nothing Then
                dsb.Stop()
                dsb = Nothing
            End If
            dsb = New SecondaryBuffer(dsbd, ds)

        Catch e As Exception
            MsgBox("Error Creating DirectX Secondary Buffer", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, Application.ProductName)
            Return False
        End Try

        ' When the OS version string starts with "6", the card is reopened through Vistadll and
        ' its saved VistaSettings are applied. The state read before that is stored as
        ' OriginalVistaSettings.
        If My.Computer.Info.OSVersion.Substring(0, 1) = "6" Then
            Vistadll.CloseSoundCard()
            Vistadll.OpenSoundCard(DGuid.ToString, "", "")
            VistaSettings = Vistadll.GetVistaSettings()
            Vistadll.SetVistaSoundControls(GetSetting(MyProductName, "SoundCard", "VistaSettings", VistaSettings))
            SaveSetting(MyProductName, "SoundCard", "OriginalVistaSettings", VistaSettings)
        End If

        Try
            ' An empty SystemDirectory skips the file check and tries to create the control
            ' anyway. Failing to find or create the control ends the program with End.
            If Environment.SystemDirectory = "" OrElse IO.File.Exists(IO.Path.GetFullPath(Environment.SystemDirectory) & "\MSSMixer100.ocx") Then
                OutputMixer = New MSSMixer100.MSSMixerCtrl
                GoTo GotMixerControl
            Else
                MsgBox(IO.Path.GetFullPath(Environment.SystemDirectory) & "\MSSMixer100.ocx is missing." & vbCr & vbCr & "Please reinstall program", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, Application.ProductName)
                End
            End If
        Catch ex As Exception
            MsgBox(IO.Path.GetFullPath(Environment.SystemDirectory) & "\MSSMixer100.ocx is not registered properly." & vbCr & vbCr & "Please reinstall program", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, Application.ProductName)
            End
        End Try
GotMixerControl:

        ' Selects the first mixer whose name is contained in the playback device name. With no
        ' match, the last mixer index stays selected.
        For f = 0 To OutputMixer.NMixers - 1
            OutputMixer.MixerNumber = CShort(f)
            If devname.Contains(OutputMixer.MixerName) Then
                Exit For
            End If
        Next

        ' The saved WaveMixer state is applied, falling back to the current state, and the state
        ' read before the change is stored as OriginalWave.
        myMixerState = OutputMixer.GetMixerState(Sc)
        OutputMixer.SetMixerState(GetSetting(MyProductName, "SoundCard", "WaveMixer", myMixerState))
        SaveSetting(MyProductName, "SoundCard", "OriginalWave", myMixerState)

        Return True
    End Function

    ''' <summary>
    ''' Fills the whole secondary buffer with one sine tone at the given frequency. The amplitude is
    ''' IdLevel/200 in ID mode and PulserLevel/100 otherwise, so the caller must set isCwIder first.
    ''' Does nothing before CreateDevices has built dsb.
    ''' </summary>
    Private Sub FillDsbBuffer(ByVal Frequency As Double)
        If dsb Is Nothing Then Exit Sub
        Dim SoundData(dsb.Caps.BufferBytes \ 2 - 1) As Short
        Dim Sample As Double
        Dim TwoPi As Double = 2 * Math.PI
        Dim scale As Double
        Dim Phase As Double
        Dim SampleIndex As Integer = 0

        If isCwIder Then
            scale = IdLevel / 200.0
        Else
            scale = PulserLevel / 100.0
        End If


        For SampleIndex = 0 To dsb.Caps.BufferBytes \ 2 - 1

            ' Example: at 600 Hz the phase advances 2π·600/16000 ≈ 0.2356 rad per sample, and with
            ' PulserLevel 50 the peak sample is 0.5 × 32767 ≈ 16384.
            Sample = scale * Math.Sin(Phase)
            SoundData(SampleIndex) = CShort(Sample * 32767)
            Phase += (TwoPi * Frequency / 16000)

        Next SampleIndex
        ' Writing at offset 0 with the buffer's full length replaces all of its contents, even
        ' while it plays.
        dsb.Write(0, SoundData, LockFlag.None)
    End Sub

    ''' <summary>
    ''' Worker loop for the send thread, where each signal on WaitHandleSendCode runs one job. The
    ''' isRunning check after WaitOne lets a shutdown wake the thread and leave. The buffer plays
    ''' continuously at -10000 (silent) and CWKeyRadio gates the tone by volume, so keying never
    ''' restarts playback.
    ''' </summary>
    Private Sub SendOutCode()
        Dim CharIndex As Integer
        Dim OnTime, OffTime As Integer

        While isRunning
            IsSending = False
            WaitHandleSendCode.WaitOne()
            If isRunning = False Then Exit While
            IsSending = True

            If isCwIder Then
                FillDsbBuffer(Frequency)
                dsb.Volume = -10000
                dsb.SetCurrentPosition(0)
                dsb.Play(0, BufferPlayFlags.Looping)
                ' Controls are changed through SynchronizeInvoke because this code runs off the UI
                ' thread.
                SynchronizeInvoke.ChangeEnableValue(cmdSend, False)
                CodeBuffer = txtCallSign.Text
                ' Each character is looked up with GetCodeElement and keyed in turn, and
                ' SendCharacter blocks for its full duration.
                For CharIndex = 0 To CodeBuffer.Length - 1
                    SendCharacter(GetCodeElement(CodeBuffer.Substring(CharIndex, 1)))
                Next CharIndex

                ' Restarts the ID countdown once the call sign has been sent.
                TimeToId = CalculateIDTime()

                SynchronizeInvoke.ChangeEnableValue(cmdSend, True)
                SynchronizeInvoke.ChangeEnableValue(cmdPulser, True)
                ManualSend = False
            Else 'send a Pulser dit

                ' Pulser dits use a fixed 600 Hz tone, independent of the Tone slider.
                FillDsbBuffer(600)
                dsb.SetCurrentPosition(0)
                dsb.Volume = -10000
                dsb.Play(0, BufferPlayFlags.Looping)
                ' InterruptPulser is polled once per pulse, so Stop takes effect after at most one
                ' period.
                While InterruptPulser = False
                    OnTime = 40
                    ' The 40 ms key-down time OnTime is followed by the key-up gap OffTime. At
                    ' DutyCycle 25 the gap is 40*4-40 = 120 ms, a 160 ms period. DutyCycle 0
                    ' makes this Infinity and CInt throws, and 100 gives no
                    ' gap.
                    OffTime = CInt(OnTime * (100.0 / DutyCycle) - OnTime)
                    CWKeyRadio(True)
                    Thread.Sleep(OnTime)
                    CWKeyRadio(False)
                    Thread.Sleep(OffTime)
                End While
            End If
            IsSending = False
            ' Leaves the buffer playing but muted, ready for the next job.
            dsb.Volume = -10000
        End While
        SendOutCodeThread.Abort()
    End Sub

    ''' <summary>
    ''' Keys one code string of "." and "-" elements. Timing uses 50 dit units per word, so at 20
    ''' WPM DitTime = 60/(20×50)×1000 = 60 ms. Each element is followed by a 1-dit gap and 3 more
    ''' dits close the character, 4 in all, and a following space adds 7 to that.
    ''' </summary>
    Private Sub SendCharacter(ByVal c As String)
        Dim ElementIndex, DitTime As Integer
        ' Static, so the flag persists between calls. The first "|" sets it and the next clears
        ' it, and while it is set the 3-dit character gap is skipped, so the characters in between
        ' run together.
        Static SlashMinus As Boolean = False

        'calculating Speed Time
        DitTime = CInt((60 / (WordPerMinute * 50)) * 1000)

        If c = " " Then 'word gap
            Thread.Sleep(7 * DitTime)
            Exit Sub

        ElseIf (c = "|") And (SlashMinus = False) Then
            SlashMinus = True
            Exit Sub

        ElseIf (c = "|") And (SlashMinus = True) Then
            SlashMinus = False
            Exit Sub
        Else
            ' An empty string from GetCodeElement keys nothing but still gets the character gap
            ' below.
            For ElementIndex = 0 To c.Length - 1
                CWKeyRadio(True)
                If c(ElementIndex) = "-" Then Thread.Sleep(DitTime * 3)
                If c(ElementIndex) = "." Then Thread.Sleep(DitTime)
                CWKeyRadio(False)
                Thread.Sleep(DitTime)
            Next ElementIndex
        End If

        If SlashMinus = False Then Thread.Sleep(DitTime * 3)
    End Sub

    ''' <summary>
    ''' Linear search of CodeElements column 0 against the upper-cased character. Returns column 1
    ''' of the matching row, or "" when the character isn't in the table.
    ''' </summary>
    Private Function GetCodeElement(ByVal str As String) As String
        Dim CodeElementsIndex As Integer

        For CodeElementsIndex = 0 To CodeElements.GetUpperBound(0)
            If CodeElements(CodeElementsIndex, 0) = str.ToUpper Then
                Return CodeElements(CodeElementsIndex, 1)
            End If
        Next CodeElementsIndex
        Return ""
    End Function

    ''' <summary>
    ''' In audio mode this keys by buffer volume, 0 for on and -10000 for off, in hundredths of a
    ''' decibel. Otherwise it raises or drops DTR on DtrCom. Any exception is discarded, so the send
    ''' loop carries on unkeyed.
    ''' </summary>
    Private Sub CWKeyRadio(ByVal OnOff As Boolean)
        Try
            If SendCodeAsAudio Then
                If OnOff Then
                    dsb.Volume = 0
                Else
                    dsb.Volume = -10000
                End If
            Else
                DtrCom.DtrEnable = OnOff
            End If
        Catch
        End Try
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        CloseApp()
    End Sub

    Private Sub btnOnTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisabled.CheckedChanged, btnEveryTx.CheckedChanged, btnOneMinute.CheckedChanged, btnOnTens.CheckedChanged, btnOnTime.CheckedChanged

        ' The stored value is the control name without its first three characters, so btnOnTens
        ' gives "OnTens". sender is late bound here.
        SaveSetting(MyProductName, CwSettings, "KeyOption", (sender.name.ToString).Substring(3))
        AutoKeyOption = sender.name.ToString.Substring(3)
        ' OnTens disables the interval controls and recomputes TimeToId at once, while the other
        ' options keep those controls usable.
        If AutoKeyOption = "OnTens" Then
            cmdResetTime.Enabled = False
            sldTimeInterval.Enabled = False
            Label7.Enabled = False
            lblInterval.Enabled = False
            TimeToId = CalculateIDTime()
        Else
            cmdResetTime.Enabled = True
            sldTimeInterval.Enabled = True
            Label7.Enabled = True
            lblInterval.Enabled = True
        End If
    End Sub

    Private Sub chkEndOfTx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEndOfTx.CheckedChanged
        SaveSetting(MyProductName, CwSettings, "EndOfXmit", (chkEndOfTx.Checked))
        EndOfXmit = chkEndOfTx.Checked
    End Sub

    Private Sub sldAudioLevel_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldTone.Scroll
        SaveSetting(MyProductName, CwSettings, "IdLevel", (sldIdAudioLevel.Value))
        lblCwLevel.Text = sldIdAudioLevel.Value.ToString
        FillDsbBuffer(sldTone.Value)
    End Sub

    Private Sub sldPulserLevel_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldPulserLevel.Scroll
        SaveSetting(MyProductName, CwSettings, "Pulser Level", (sldPulserLevel.Value))
        lblPulserLevel.Text = sldPulserLevel.Value.ToString
        PulserLevel = sldPulserLevel.Value
        ' Rebuilds the buffer at the pulser's 600 Hz so the new level is heard from the next pulse
        ' on.
        FillDsbBuffer(600)
    End Sub

    Private Sub sldTimeInterval_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldTimeInterval.Scroll
        SaveSetting(MyProductName, CwSettings, "TimeInterval", (sldTimeInterval.Value))
        lblInterval.Text = sldTimeInterval.Value.ToString & " Minutes"
        TimeInterval = sldTimeInterval.Value
        ' Restarts the ID countdown with the new interval.
        TimeToId = CalculateIDTime()
    End Sub

    Private Sub txtCallSign_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCallSign.TextChanged
        SaveSetting(MyProductName, CwSettings, "Callsign", (txtCallSign.Text))
    End Sub

    Private Sub chkPulserSendId_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPulserSendId.CheckedChanged
        SaveSetting(MyProductName, CwSettings, "PulserSendId", (chkPulserSendId.Checked))
    End Sub

    Private Sub SoundCardLevelsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoundCardLevelsToolStripMenuItem.Click
        frmSoundCard.Show()
        frmSoundCard.BringToFront()
    End Sub

    ''' <summary>
    ''' Writes data and reads back NumberOfBytes bytes under SerialPortLock. The result is always an
    ''' array of NumberOfBytes, which stays zero-filled when the port is closed or an exception
    ''' occurs. NumberOfBytes 0 gives an empty array after the write.
    ''' </summary>
    Private Function SendAndReadBytes(ByVal data() As Byte, ByVal NumberOfBytes As Integer) As Byte()
        Dim RespBytes() As Byte
        Dim I As Integer = 0
        ReDim RespBytes(NumberOfBytes - 1)
        If Comm.IsOpen = False Then
            Return RespBytes
        End If
        Try
            SyncLock (SerialPortLock)
                ' Stale input is discarded, so the bytes read next answer this write. Mono's
                ' ReadExisting waits out the read timeout and throws when nothing is waiting.
                If Comm.BytesToRead > 0 Then Comm.ReadExisting()      'read a line for any error messages from last write
                Comm.Write(data, 0, data.Length)
                If NumberOfBytes = 0 Then   'dont read a response
                    Return RespBytes
                End If
                I = 0
                ' Polls up to 20 times at 10 ms each, about 200 ms, for the full reply, and Read
                ' runs afterward even if fewer bytes have arrived.
                While (I < 20) And (Comm.IsOpen = True)
                    If Comm.BytesToRead >= NumberOfBytes Then Exit While
                    I += 1
                    System.Threading.Thread.Sleep(10)
                End While
                Comm.Read(RespBytes, 0, NumberOfBytes)
            End SyncLock
        Catch Ex As Exception
            Return RespBytes
        End Try
        Return RespBytes
    End Function

    ''' <summary>
    ''' Writes data and returns the text read up to the ReadTo delimiter. Returns "" when the port
    ''' is closed or when the write or read throws, such as on a read timeout.
    ''' </summary>
    Private Function SendAndReadTo(ByVal data As String, ByVal ReadTo As String) As String
        Dim Response As String
        Response = ""
        If Comm.IsOpen = False Then
            Return Response
        End If
        Try
            SyncLock (SerialPortLock)
                Comm.Write(data)
                Response = Comm.ReadTo(ReadTo)
            End SyncLock
        Catch Ex As Exception
            Return Response
        End Try
        Return Response
    End Function

    Private Sub SerialPortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SerialPortToolStripMenuItem.Click
        frmSerialPort.Show()
        frmSerialPort.BringToFront()
    End Sub

    ''' <summary>
    ''' Closes all three ports, then reopens those the saved settings call for and applies the port
    ''' settings. Returns True early when no primary port is configured. Otherwise it returns False
    ''' when a port fails to open, or the result of VerifyConnection.
    ''' </summary>
    Public Function OpenPorts() As Boolean
        Dim Msg As String
        Dim PrimaryPort As String
        Dim PortNames() As String
        Dim PrimaryPortNeeded As Boolean

        'first shut down all serial ports and check for valid devices
        SyncLock (SerialPortLock)
            If Comm.IsOpen = True Then
                ' Handshake is cleared and a short pause is given before each close.
                Comm.Handshake = Handshake.None
                Thread.Sleep(50)
                Comm.Close()
            End If

            If DtrCom.IsOpen = True Then
                Thread.Sleep(50)
                DtrCom.Close()
            End If

            If CatComm.IsOpen = True Then
                Thread.Sleep(50)
                CatComm.Close()
            End If
            Thread.Sleep(50)
        End SyncLock

        PortNames = SerialPort.GetPortNames
        ' With no ports present the primary port is forced to "No Comm". That makes the early
        ' returns below happen before PortNames(0) is ever read from an empty array.
        If PortNames.Length = 0 Then
            SaveSetting(MyProductName, "SerialPort", "PrimaryPort", "No Comm")
        End If
        PrimaryPort = GetSetting(MyProductName, "SerialPort", "PrimaryPort", "")

        ' Without a primary port and without HRD, the options that need a serial port are
        ' disabled.
        If (PrimaryPort = "No Comm") And (GetSetting(MyProductName, "SerialPort", "SignalTo", "RTS").Contains("HRD") = False) Then
            btnEveryTx.Enabled = False
            btnOneMinute.Enabled = False
            chkEndOfTx.Enabled = False
            Return True
        Else
            btnEveryTx.Enabled = True
            btnOneMinute.Enabled = True
            chkEndOfTx.Enabled = True
        End If

        'HRD not selected sort all ports and check for needed ports
        Array.Sort(PortNames)
        Msg = ""
        PrimaryPortNeeded = False

        If GetSetting(MyProductName, "SerialPort", "SignalTo", "RTS").Contains("HRD") = False Then 'DtrCom port is needed for DTR if selected
            ' The primary port is needed. It is also needed below for DTR keying and for the
            ' virtual port pair.
            PrimaryPortNeeded = True
        Else
            ' HRD path: failing to open the HRD port ends with False.
            If OpenHRDport(False) = False Then Return False
        End If

        If PrimaryPort = "No Comm" Then Return True

        ' GetSetting returns a string that is compared to a Boolean, so "False" = False holds. Msg
        ' collects the reasons the port is needed and is shown only if opening it fails.
        If GetSetting(MyProductName, "SerialPort", "UseAudioCode", CStr(True)) = False And GetSetting(MyProductName, "SerialPort", "UseSamePort", CStr(True)) = True Then 'Comm port is needed for DTR if selected
            Msg = "Primary Serial Port is required because you selected to use the DTR pin on the Primary Serial Port for Code Generation." & vbCr & vbCr
            PrimaryPortNeeded = True
        End If

        If GetSetting(MyProductName, "SerialPort", "UseCatPort", CStr(False)) = True Then
            PrimaryPortNeeded = True
            Msg = Msg & "Primary Serial Port is required because you selected to use a pair of Virtual Ports with the Primary Serial Port" & vbCr & vbCr
        End If

        'check if main is required, or if it already hs valid port
        If PrimaryPortNeeded = True And PrimaryPort <> "No Comm" Then
            Try
                Comm.PortName = GetSetting(MyProductName, "SerialPort", "PrimaryPort", PortNames(0))
                ' The hint is appended before Open so it appears in any failure message.
                Msg = Msg & "Primary Serial Port " & Comm.PortName & " is in use by another program."

                Comm.Open()
                Thread.Sleep(50)
            Catch Ex As Exception
                MsgBox("Primary Serial Port Error. " & vbCr & vbCr & Ex.Message & vbCr & vbCr & Msg, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
                SynchronizeInvoke.ChangeText(lblConnected, "Not Connected")
                Return False
            End Try
        End If

        If GetSetting(MyProductName, "SerialPort", "UseAudioCode", CStr(True)) = False Then
            If GetSetting(MyProductName, "SerialPort", "UseSamePort", CStr(True)) = True Then
                ' Same object, so DTR keying and the primary port share one open port.
                DtrCom = Comm
            Else
                DtrCom = Nothing
                DtrCom = New SerialPort
                DtrCom.PortName = GetSetting(MyProductName, "SerialPort", "DTRPort", PortNames(0))
                Try
                    DtrCom.Open()
                    Thread.Sleep(50)
                Catch Ex As Exception
                    MsgBox("DTR Port Error" & vbCr & vbCr & Ex.Message, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
                    Return False
                End Try
            End If
        End If

        If GetSetting(MyProductName, "SerialPort", "UseCatPort", CStr(False)) = True Then
            CatComm.PortName = GetSetting(MyProductName, "SerialPort", "CatPort", PortNames(0))
            Try
                CatComm.Open()
                Thread.Sleep(50)
            Catch ex As Exception
                MsgBox("Unable to open Serial Port for use as Virtual Port" & vbCr & vbCr & ex.Message, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
                Return False
            End Try
        End If

        SyncLock (SerialPortLock)
            ' Settings are applied under the lock so they don't interleave with the send-and-read
            ' helpers.
            SetCommSettings()
        End SyncLock

        Return VerifyConnection() 'Comm port must be open

    End Function

End Class
