Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Media
Imports System.Threading
Imports System.IO.IsolatedStorage
Imports System.Windows.Forms

Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    'HRD settings 


    Private Sub SetTxRx(ByVal tx As Boolean)

        '==============================================================================
        ' Sets Rx/Tx  of Radio
        ' Tx = True, Rx = False
        ' HRD's set button-select method gets the following parameters
        ' [PTT, PTT2, Tune, PH, click, and memory button numbers 1-5]
        '==============================================================================

        TxByte = tx

        'If the user disabled Cat Tx stuff, just bail out now
        If DisableCatTx = True Then Exit Sub 'bail

        'set the rts line to indicate TX if used
        Try
            ' RTS is raised in addition to any radio-specific keying below, so a radio keyed by
            ' CAT can also drive an external device from RTS.
            If RTSOnId = True Then
                Comm.RtsEnable = tx
            End If
        Catch
            'this would only happen if enother app is using com port
        End Try

        ' Select Case True takes the first case whose test is true, so order matters: a type
        ' containing "5000" or "2000" takes the Kenwood CAT branch before the FLEX or KENWD cases
        ' are tried. "Ic", "450" and "3000" are matched case-sensitively. RadioType must be set
        ' before any call, or Contains throws.
        Select Case True
            Case RadioType.Contains("RTS") Or RadioType.Contains("DTR")
                Try
                    If RadioType.Contains("RTS") Then Comm.RtsEnable = tx
                    If RadioType.Contains("DTR") Then Comm.DtrEnable = tx
                Catch
                    'this would only happen if enother app is using com port
                End Try
            Case RadioType.Contains("Ic")
                'see if we have a usb data cable and are sending to the data port
                If (RadioType.Contains("7200") Or RadioType.Contains("7600") Or RadioType.Contains("7410") Or RadioType.Contains("9100")) _
                AndAlso UseUsbAudio = True Then
                    ' The USB audio source is switched before the Tx command on key-up and before
                    ' the Tx-off command on key-down. Reply lengths differ by model: 15 bytes for
                    ' the 7200, 16 for the others.
                    If tx = True Then
                        If RadioType.Contains("7200") Then
                            SendAndReadBytes(SetCivAddress(Commands.IcomSetUsbOn7200), 15)
                        ElseIf RadioType.Contains("7600") Then
                            SendAndReadBytes(SetCivAddress(Commands.IcomSetUsbOn7600), 16)
                        ElseIf RadioType.ToUpper.Contains("7410") Then
                            SendAndReadBytes(SetCivAddress(Commands.IcomSetUsbOn7410), 16)
                        Else
                            SendAndReadBytes(SetCivAddress(Commands.IcomSetUsbOn9100), 16)
                        End If
                    Else
                        If RadioType.Contains("7200") Then
                            SendAndReadBytes(SetCivAddress(Commands.IcomSetUsbOff7200), 15)
                        ElseIf RadioType.Contains("7600") Then
                            SendAndReadBytes(SetCivAddress(Commands.IcomSetUsbOff7600), 16)
                        ElseIf RadioType.ToUpper.Contains("7410") Then
                            SendAndReadBytes(SetCivAddress(Commands.IcomSetUsbOff7410), 16)
                        Else
                            SendAndReadBytes(SetCivAddress(Commands.IcomSetUsbOff9100), 16)
                        End If
                    End If
                End If

                ' Only the RTS/DTR branch catches port errors; failures in the CAT branches
                ' propagate to the caller.
                If tx = True Then
                    SendAndReadBytes(SetCivAddress(Commands.IcomSetTxOn), 14)
                Else
                    SendAndReadBytes(SetCivAddress(Commands.IcomSetTxOff), 14)
                End If
            Case RadioType.Contains("HRD")
                Dim cmd = HRDContext & "set button-select " & HRDTxButton
                If tx = True Then
                    cmd += " 1"
                Else
                    cmd += " 0"
                End If
                SendAndReceiveHRD(cmd, False)
            Case RadioType.ToUpper.Contains("950"), _
                RadioType.ToUpper.Contains("2000"), _
                RadioType.ToUpper.Contains("5000"), _
                RadioType.ToUpper.Contains("9000"), _
                RadioType.Contains("450"), _
                RadioType.Contains("3000")
                'Kenwood using Cat System
                If tx = True Then
                    SendAndReadTo("TX1;", ";")
                Else
                    SendAndReadTo("TX0;", ";")
                End If
            Case RadioType.ToUpper.Contains("KENWD"), RadioType.ToUpper.Contains("ELECRAFT")
                'Kenwood or Elecraft using Cat System
                If tx = True Then
                    ' "TX1;" is used only when the type names USB and USB audio is on; otherwise
                    ' the plain "TX;" form is sent.
                    If RadioType.ToUpper.Contains("USB") And UseUsbAudio = True Then
                        'Kenwood TS 480
                        SendAndReadTo("TX1;", ";")
                    Else
                        SendAndReadTo("TX;", ";")
                    End If
                Else
                    SendAndReadTo("RX;", ";")
                End If
            Case RadioType.ToUpper.Contains("FLEX")
                'Flex 5000
                If tx = True Then
                    ' The audio source is selected with ZZVA before ZZTX so the transmission
                    ' starts with it already in place.
                    If UseUsbAudio = True Then
                        SendAndReadTo("ZZVA1;", ";")
                    End If
                    SendAndReadTo("ZZTX1;", ";")
                Else
                    If UseUsbAudio = True Then
                        SendAndReadTo("ZZVA0;", ";")
                    End If
                    SendAndReadTo("ZZTX0;", ";")
                End If
            Case RadioType.ToUpper.Contains("FT-857"), RadioType.ToUpper.Contains("FT-897")
                If tx = True Then
                    ' Five-byte CAT frame whose last byte is the opcode; a read length of 0 means
                    ' no reply is awaited.
                    SendAndReadBytes({&H0, &H0, &H0, &H0, &H8}, 0)
                Else
                    SendAndReadBytes({&H0, &H0, &H0, &H0, &H88}, 0)
                End If
            Case RadioType.ToUpper.Contains("FT-920"), RadioType.ToUpper.Contains("FT-1000")
                If tx = True Then
                    SendAndReadBytes({0, 0, 0, 1, &HF}, 0)
                Else
                    SendAndReadBytes({0, 0, 0, 0, &HF}, 0)
                End If
        End Select

    End Sub

    Private Sub SetCwMode()

        '==============================================================================
        ' Sets the Mode of radio to CW
        '==============================================================================

        Select Case True
            Case RadioType.Contains("Ic")
                SendAndReadBytes(SetCivAddress(Commands.IcomSetCwMode), 17)
            Case RadioType.Contains("HRD")
                SendAndReceiveHRD(HRDContext & "set dropdown " & HRDModeName & " CW " & HRDCwIndex, False)
            Case RadioType.ToUpper.Contains("950"), _
                RadioType.ToUpper.Contains("2000"), _
                RadioType.ToUpper.Contains("5000"), _
                RadioType.ToUpper.Contains("9000"), _
                RadioType.Contains("450"), _
                RadioType.Contains("3000")
                Try
                    Dim VFO As String = ""
                    'Kenwood TS 2000 or FT-450D
                    ' 1st- get context
                    VFO = SendAndReadTo("FT;", ";").Substring(2, 1)
                    SendAndReadTo("MD" & VFO & "3;", ";")
                Catch : End Try
            Case RadioType.ToUpper.Contains("KENWD"), RadioType.ToUpper.Contains("ELECRAFT")
                'Kenwood TS-480 or Elecraft not multi-context
                SendAndReadTo("MD3;", ";")
            Case RadioType.ToUpper.Contains("FLEX")
                'Flex 5000
                SendAndReadTo("ZZMD03;", ";")
            Case RadioType.ToUpper.Contains("FT-857"), RadioType.ToUpper.Contains("FT-897")
                SendAndReadBytes({&H2, &H0, &H0, &H0, &H7}, 0)
            Case RadioType.ToUpper.Contains("FT-920")
                SendAndReadBytes({&H3, &H0, &H0, &H0, &H7}, 0)
            Case RadioType.ToUpper.Contains("FT-1000")
                SendAndReadBytes({&H3, &H0, &H0, &H0, &HC}, 0)
        End Select

    End Sub

    ''' <summary>
    ''' ModeValue carries the last mode read into the later set call, in whatever form that family
    ''' uses: one digit for Kenwood, two digits for Flex, dropdown text for HRD.
    ''' </summary>
    Dim ModeValue As String
    'Yaesu Specific bytes
    Dim radioLsb As Byte
    Dim radioMode As Byte
    ''' <summary>
    ''' The get path must run first: the set path only replays ModeValue, radioMode, radioLsb or
    ''' selectedVfo as captured then. Set calls and unmatched types return "".
    ''' </summary>
    Private Function GetSetMode(ByVal _set As Boolean) As String
        '==============================================================================
        ' Gets or Sets the Mode of radio
        '==============================================================================
        Select Case True
            Case RadioType.Contains("Ic")
                If _set = False Then
                    Dim buffer = SendAndReadBytes(SetCivAddress(Commands.IcomGetMode), 14)
                    'save the Lsb response to be used in set mode
                    radioMode = buffer(11)
                    radioLsb = buffer(12)
                    If buffer(11) = &H0 Then
                        Return "LSB"
                    ElseIf buffer(11) = &H1 Then
                        Return "USB"
                    Else
                        Return "?"
                    End If
                Else
                    'get the index dependent modes
                    SendAndReadBytes(SetCivAddress({&HFE, &HFE, &H6E, &HE0, &H6, radioMode, radioLsb, &HFD}), 17)
                End If
            Case RadioType.Contains("HRD")
                'get then set
                If _set = False Then
                    Try
                        Dim rxMode = SendAndReceiveHRD(HRDContext & "get dropdown-text {" & HRDModeName & "}", True)
                        ' An empty reply keeps the previous ModeValue, which is returned
                        ' unchanged.
                        If rxMode <> "" Then
                            'pull the value we need
                            ModeValue = rxMode.Substring(rxMode.IndexOf(":") + 2)
                        End If
                        Return ModeValue
                    Catch ex As Exception
                    End Try
                Else

                    Dim Mode = HRDContext & "set dropdown " & HRDModeName & " " & ModeValue & " "
                    ' Any value other than "LSB" selects the USB index.
                    If ModeValue = "LSB" Then
                        Mode += HRDLsbIndex
                    Else
                        Mode += HRDUsbIndex
                    End If
                    SendAndReceiveHRD(Mode, False)

                End If
            Case RadioType.ToUpper.Contains("950"), _
                RadioType.ToUpper.Contains("2000"), _
                RadioType.ToUpper.Contains("5000"), _
                RadioType.ToUpper.Contains("9000"), _
                RadioType.Contains("450"), _
                RadioType.Contains("3000")
                'Kenwood TS 2000 or FT-450D
                Try
                    Dim vfo As String = ""
                    'get then set
                    If _set = False Then
                        vfo = SendAndReadTo("FT;", ";").Substring(2, 1)
                        'get index
                        ModeValue = SendAndReadTo("MD" & vfo & ";", ";").Substring(3, 1)
                        If ModeValue = "0" Then
                            Return "LSB"
                        ElseIf ModeValue = "1" Then
                            Return "USB"
                        Else
                            Return "?"
                        End If
                    Else
                        vfo = SendAndReadTo("FT;", ";").Substring(2, 1)
                        SendAndReadTo("MD" & vfo & ModeValue & ";", ";")
                    End If
                Catch ex As Exception
                End Try
            Case RadioType.ToUpper.Contains("KENWD"), RadioType.ToUpper.Contains("ELECRAFT")
                'Kenwood TS-480 or Elecraft not multi-context
                'get then set
                Try
                    If _set = False Then
                        ModeValue = SendAndReadTo("MD;", ";").Substring(2, 1)
                        If ModeValue = "0" Then
                            Return "LSB"
                        ElseIf ModeValue = "1" Then
                            Return "USB"
                        Else
                            Return "?"
                        End If
                    Else
                        SendAndReadTo("MD" & ModeValue & ";", ";")
                    End If
                Catch ex As Exception
                End Try
            Case RadioType.ToUpper.Contains("FLEX")
                'Flex 5000
                'get then set
                Try
                    If _set = False Then
                        ' Two mode digits start at index 4, after "ZZMD".
                        ModeValue = SendAndReadTo("ZZMD;", ";").Substring(4, 2)
                        If ModeValue = "00" Then
                            Return "LSB"
                        ElseIf ModeValue = "01" Then
                            Return "USB"
                        Else
                            Return "?"
                        End If
                    Else
                        SendAndReadTo("ZZMD" & ModeValue & ";", ";")
                    End If
                Catch ex As Exception
                End Try
            Case RadioType.ToUpper.Contains("FT-857"), RadioType.ToUpper.Contains("FT-897")
                'FT-857D
                'Get then set, Mode Switch
                Try
                    If _set = False Then
                        Dim rx = SendAndReadBytes({&H0, &H0, &H0, &H0, &H3}, 5)
                        'save the mode to be used in set mode
                        radioMode = rx(4)
                        If rx(4) = &H0 Then
                            Return "LSB"
                        ElseIf rx(4) = &H1 Then
                            Return "USB"
                        Else
                            Return "?"
                        End If
                    Else
                        SendAndReadBytes({radioMode, 0, 0, 0, &H7}, 0)
                    End If
                Catch
                End Try
            Case RadioType.ToUpper.Contains("FT-920")
                'get then set
                Try
                    If _set = False Then
                        Dim rx = SendAndReadBytes({&H3, &H0, &H0, &H0, &H10}, 28)
                        radioMode = rx(7)
                        Dim modeCode = rx(7)
                        'get index
                        If modeCode = &H40 Or modeCode = &HC0 Then
                            Return "USB"
                        ElseIf modeCode = &H0 Or modeCode = &H80 Then
                            Return "LSB"
                        Else
                            Return "?"
                        End If
                    Else
                        SendAndReadBytes({radioMode, 0, 0, 0, &HC}, 0)
                    End If
                Catch
                End Try
            ' Equals, not Contains, so only the exact names "FT-1000MP" and "FT-1000" reach these
            ' cases.
            Case RadioType.ToUpper.Equals("FT-1000MP")
                If _set = False Then
                    Dim rx = SendAndReadBytes({&H2, &H0, &H0, &H0, &H10}, 16)
                    radioMode = rx(7)
                    If rx(7) = &H0 Then
                        Return "LSB"
                    ElseIf rx(7) = &H1 Then
                        Return "USB"
                    Else
                        Return "?"
                    End If
                Else
                    SendAndReadBytes({&H0, &H0, &H0, radioMode, &HC}, 0)
                End If
            Case RadioType.ToUpper.Equals("FT-1000")
                If _set = False Then
                    Dim rx = SendAndReadBytes({&H0, &H0, &H0, &H0, &H10}, 16)
                    radioMode = rx(11)
                    If rx(11) = &H0 Then
                        Return "LSB"
                    ElseIf rx(11) = &H1 Then
                        Return "USB"
                    Else
                        Return "?"
                    End If
                Else
                    SendAndReadBytes({&H0, &H0, &H0, radioMode, &HC}, 0)
                End If
        End Select
        Return ""
    End Function

    Dim selectedVfo As String
    Private Function GetSetFrequency(ByVal _set As Boolean, Optional ByVal frequency As String = "") As String
        '==============================================================================
        ' Gets or Sets the Vfo frequency
        '==============================================================================
        Select Case True
            Case RadioType.Contains("Ic")
                If _set = False Then
                    'read in the BCD bytes 11 to 15
                    Dim buffer = SendAndReadBytes(SetCivAddress(Commands.IcomGetFreq), 17)
                    Dim tempFreq As String = ""
                    'read in reverse order that they were sent
                    For idx = 15 To 11 Step -1
                        tempFreq = tempFreq & buffer(idx).ToString("X2")
                    Next
                    Return tempFreq.TrimStart("0"c)
                Else
                    'string this BCD number into 5 bytes
                    Dim bFrequency() As Byte = StringToBCD(frequency.PadLeft(10, "0"c))
                    'send away
                    Dim bytesToSend(10) As Byte
                    bytesToSend(0) = &HFE : bytesToSend(1) = &HFE
                    bytesToSend(2) = &H6E 'Destination address
                    bytesToSend(3) = &HE0 'Source address
                    bytesToSend(4) = &H0 'command
                    bytesToSend(10) = &HFD
                    Array.Copy(bFrequency, 0, bytesToSend, 5, 5)
                    SendAndReadBytes(SetCivAddress(bytesToSend), 17)
                End If
            Case RadioType.Contains("HRD")
                ' No conversion is needed, HRD wants freq in hz 
                If _set = False Then
                    'get then set
                    Return SendAndReceiveHRD(HRDContext & "get frequency", True)
                Else
                    SendAndReceiveHRD(HRDContext & "set frequency-hz " & frequency.TrimStart("0"c), False)
                End If
            Case RadioType.ToUpper.Contains("950"), _
                RadioType.ToUpper.Contains("2000"), _
                RadioType.ToUpper.Contains("5000"), _
                RadioType.ToUpper.Contains("9000"), _
                RadioType.Contains("450"), _
                RadioType.ToUpper.Contains("KENWD"), _
                RadioType.ToUpper.Contains("ELECRAFT"), _
                RadioType.Contains("3000")
                Dim cmdLen As Integer
                ' KENWD and Elecraft replies carry 11 frequency digits after "FA"/"FB"; the other
                ' CAT radios carry 8. Set pads to the same width.
                If (RadioType.ToUpper.Contains("KENWD") Or RadioType.ToUpper.Contains("ELECRAFT")) Then
                    cmdLen = 11
                Else
                    cmdLen = 8
                End If

                'Kenwood TS 2000 or FT-450D
                Try

                    'get then set
                    If _set = False Then
                        'get so GET vfo frequency
                        If RadioType.Contains("450") Then
                            selectedVfo = "0"
                        Else
                            selectedVfo = SendAndReadTo("FT;", ";").Substring(2, 1)
                        End If
                        Dim rx As String = ""
                        If selectedVfo = "0" Then
                            'check vfo a
                            rx = SendAndReadTo("FA;", ";")
                        ElseIf selectedVfo = "1" Then
                            'check vfo b
                            rx = SendAndReadTo("FB;", ";")
                        Else
                            ' Any VFO digit other than 0 or 1 gives no frequency.
                            Return ""
                        End If
                        'get index
                        Return rx.Substring(2, cmdLen)
                    Else
                        ' Selects the VFO captured by the last get; get must run first or
                        ' selectedVfo is empty.
                        SendAndReadTo("FT" & selectedVfo & ";", ";")
                        If selectedVfo = "0" Then
                            SendAndReadTo("FA" & frequency.PadLeft(cmdLen, "0"c) & ";", ";")
                        Else
                            SendAndReadTo("FB" & frequency.PadLeft(cmdLen, "0"c) & ";", ";")
                        End If
                    End If

                Catch
                    Return ""
                End Try
            Case RadioType.ToUpper.Contains("FLEX")
                'Flex 5000
                'we get and set the open slice (slice A) (zzfa = frequency of the Vfo slice A)
                'zzfa frequecy definition is always eleven digits
                'get then set
                Try
                    If _set = False Then
                        ' Digits start after the four characters "ZZFA".
                        Return SendAndReadTo("ZZFA;", ";").Substring(4, 11)
                    Else
                        SendAndReadTo("ZZFA" & frequency.PadLeft(11, "0"c) & ";", ";")
                    End If
                Catch ex As Exception
                    Return ""
                End Try
            Case RadioType.ToUpper.Contains("FT-857"), RadioType.ToUpper.Contains("FT-897")
                'Yaesu FT,857D only reads current operating frequency, vfo = current
                If _set = False Then
                    Dim resp = SendAndReadBytes({&H0, &H0, &H0, &H0, &H3}, 5)
                    Return YaesuBytesToString(resp, False)
                Else
                    Dim bytesToSend() As Byte
                    bytesToSend = YaesuStringToBytes(frequency, False)
                    SendAndReadBytes({bytesToSend(0), bytesToSend(1), bytesToSend(2), bytesToSend(3), &H1}, 0)
                    'Yaesu FT-1000D does one vfo at a time
                    'Yaesu FT-1000MP does both vfo's at once
                End If
            Case RadioType.ToUpper.Contains("FT-920")
                'Yaesu FT,-920 
                'get then set
                If _set = False Then
                    Dim resp = SendAndReadBytes({&H0, &H0, &H0, &H0, &HA}, 5)
                    Return YaesuBytesToString(resp, False)
                Else
                    Dim bytesToSend() As Byte
                    bytesToSend = YaesuStringToBytes(frequency, False)
                    SendAndReadBytes({bytesToSend(0), bytesToSend(1), bytesToSend(2), bytesToSend(3), &HA}, 0)
                End If
            Case RadioType.ToUpper.Contains("FT-1000")
                'Yaesu FT-1000D
                If _set = False Then
                    Dim resp = SendAndReadBytes({&H0, &H0, &H0, &H0, &HA}, 5)
                    Return YaesuBytesToString(resp, True)
                Else
                    'bytes to send will be Most Significant (MS) First and
                    'String to send will be Least Significant (LS) First
                    Dim bytesToSend() As Byte
                    bytesToSend = YaesuStringToBytes(frequency, True)
                    SendAndReadBytes({bytesToSend(0), bytesToSend(1), bytesToSend(2), bytesToSend(3), &HA}, 0)
                End If
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Returns True when the ID should go now. In OneMinute and EveryTx, EndOfXmit picks the edge:
    ''' key-down when True, key-up when False; OneMinute also needs fewer than 60 seconds left.
    ''' OnTime and OnTens fire once the countdown is below 1. Option names must match exactly; any
    ''' other value never sends.
    ''' </summary>
    Private Function SendId(ByVal TxStatus As Boolean) As Boolean
        '==============================================================================
        ' Determine if it's time to send the ID
        '==============================================================================

        Select Case AutoKeyOption
            Case "Disabled"  'no cwid 
                Return False
            Case "OneMinute"  'only at the start of transmit / or at end of transmit
                If TxStatus = False And TimeToId < 60 And EndOfXmit = True Then
                    Return True
                ElseIf TxStatus = True And TimeToId < 60 And EndOfXmit = False Then
                    Return True
                Else
                    Return False
                End If
            Case "EveryTx"  'start of transmit / or end of transmit
                If TxStatus = False And EndOfXmit = True Then
                    Return True
                ElseIf TxStatus = True And EndOfXmit = False Then
                    Return True
                Else
                    Return False
                End If
            Case "OnTime", "OnTens"  'use timer 
                If TimeToId < 1 Then
                    Return True
                Else
                    Return False
                End If
            Case Else
                Return False
        End Select

    End Function


    ''' <summary>
    ''' The label is updated through SynchronizeInvoke because callers may run off the UI thread.
    ''' </summary>
    Private Sub BuildConnectionString(ByVal _connection As Boolean, ByVal type As String)
        '==============================================================================
        ' Examples for connection status readout
        '
        ' Connected to <Radio> via <name of com port>
        ' No Connection to <Radio> via <name of com port>
        '==============================================================================
        Dim StatusString As String

        'Establish status of connection
        If _connection = True Then

            If type.Contains("HRD") Then
                StatusString = "Connected to " & HRDRadio & " via " & HRDId
            Else
                ' For non-HRD types Comm must already exist, or PortName throws.
                StatusString = "Connected to " & type & " via " & Comm.PortName
            End If

        Else

            If type.Contains("HRD") Then
                StatusString = "No Connection to " & HRDRadio & " via " & HRDId
            Else
                StatusString = "No Connection to " & type & " via " & Comm.PortName
            End If

        End If

        ' Collapses a blank name, e.g. "Connected to  via COM3" becomes "Connected to COM3".
        If StatusString.Contains("  ") Then StatusString = StatusString.Replace("  via ", " ")

        ' Any Signalink type overrides the text built above.
        If type.Contains("Signal") Then StatusString = "Connected to Signalink type Device (No Serial Port)"

        Try

            'Check for change
            If StatusString = lblConnected.Text Then Exit Sub

            'Display updated connection status, if disposing or disposed, do not update
            If lblConnected.IsDisposed = False Then
                SynchronizeInvoke.ChangeText(lblConnected, StatusString)
            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Pads to nine digits and packs the first eight as BCD by reading each decimal pair as hex,
    ''' e.g. "14070000" becomes "014070000", giving bytes 01 40 70 00; the ninth digit is dropped.
    ''' Longer input is not trimmed, and non-digit characters throw.
    ''' </summary>
    Private Function YaesuStringToBytes(ByVal frequency As String, ByVal reversed As Boolean) As Byte()

        'This function takes an ascii string, breaks it appart and returns a four byte array

        Dim iByte1, iByte2, iByte3, iByte4 As Byte
        frequency = frequency.PadLeft(9, "0"c)
        Dim _s1 As String = frequency.Substring(0, 2)
        Dim _s2 As String = frequency.Substring(2, 2)
        Dim _s3 As String = frequency.Substring(4, 2)
        Dim _s4 As String = frequency.Substring(6, 2)
        'the argument is base 16 so these will be converted from base 16
        iByte1 = Convert.ToByte(_s1, 16)
        iByte2 = Convert.ToByte(_s2, 16)
        iByte3 = Convert.ToByte(_s3, 16)
        iByte4 = Convert.ToByte(_s4, 16)
        ' Reversed puts the least significant pair first.
        If reversed = True Then
            Return {iByte4, iByte3, iByte2, iByte1} 'reversed order to sent to radio
        Else
            Return {iByte1, iByte2, iByte3, iByte4} 'order is sent to radio
        End If
    End Function

    Private Function YaesuBytesToString(ByVal frequency As Byte(), ByVal reversed As Boolean) As String

        'This function takes an four byte array and return an string

        Dim _s1, _s2, _s3, _s4 As String
        Dim entry, entry2, entry3, entry4, freq As Double

        If reversed = False Then

            _s1 = Convert.ToString(frequency(0), 16).ToUpper
            _s2 = Convert.ToString(frequency(1), 16).ToUpper
            _s3 = Convert.ToString(frequency(2), 16).ToUpper
            _s4 = Convert.ToString(frequency(3), 16).ToUpper

            entry = Convert.ToDouble(_s1)
            entry2 = Convert.ToDouble(_s2)
            entry3 = Convert.ToDouble(_s3)
            entry4 = Convert.ToDouble(_s4)

            'for hz accuracy
            freq = (entry * 10000 + entry2 * 100 + entry3 + entry4 / 100) * 1000
            Return freq.ToString

        Else

            'we reverse so that most significant byte go first
            _s1 = Convert.ToString(frequency(3), 16).ToUpper
            _s2 = Convert.ToString(frequency(2), 16).ToUpper
            _s3 = Convert.ToString(frequency(1), 16).ToUpper
            _s4 = Convert.ToString(frequency(0), 16).ToUpper

            entry = Convert.ToDouble(_s1)
            entry2 = Convert.ToDouble(_s2)
            entry3 = Convert.ToDouble(_s3)
            entry4 = Convert.ToDouble(_s4)

            'for hz accuracy
            freq = (entry * 10000 + entry2 * 100 + entry3 + entry4 / 100) * 1000
            Return freq.ToString

        End If

    End Function

    ''' <summary>
    ''' Expects exactly ten decimal digits. Five digit pairs fill Packed(0) to Packed(4), and
    ''' Packed(5) is an extra zero because VB array bounds are inclusive. Reversing moves that zero
    ''' to the front, and copying from index 1 drops it, e.g. "0014070000" gives 00 00 07 14 00.
    ''' Fewer than ten digits makes the copy throw, and a non-digit makes Byte.Parse throw.
    ''' </summary>
    Private Function StringToBCD(ByVal str As String) As Byte()
        Dim Digits() As Char = str.ToCharArray
        Dim PairCount As Integer = CInt(Digits.Length / 2)
        Dim Packed(PairCount) As Byte
        Dim i As Integer
        For i = 0 To PairCount - 1
            Dim x1, x2 As Byte
            x1 = Byte.Parse(Digits(2 * i).ToString) ' first digit
            x2 = Byte.Parse(Digits(2 * i + 1).ToString) ' second digit
            Packed(i) = CByte(x1 << 4) Or x2 ' Combine the two digits
        Next
        Array.Reverse(Packed) 'so 1 2 3 4 5 becomes 0 1 2 3 4 5
        'deletes added zero byte so 0 1 2 3 4 5 becomes 1 2 3 4 5
        Dim Bcd(4) As Byte
        Array.Copy(Packed, 1, Bcd, 0, 5)
        Return Bcd
    End Function

    Private Sub Clock()
        Do
            ' The loop only ends when isRunning is cleared elsewhere; it is checked once per
            ' second, so stopping can lag by up to a second.
            If isRunning = False Then Exit Do
            'Decrement  time 1 sec each pass, dont go less than 0
            TimeToId = IIf(TimeToId > 1, TimeToId - 1, 0)
            ' Integer division splits the seconds for display, e.g. 125 gives minute 2 and second
            ' 5, shown as "Time to Id : 02:05".
            Dim minute As Integer = TimeToId \ 60
            ' Seconds past the whole minutes; a negative TimeToId would give a negative remainder
            ' here.
            Dim second As Integer = TimeToId Mod 60
            'In case check box is checked on first pass, dont like negative
            If second < 0 Then second = 0

            'Display updated ID time, if disposing or disposed, do not update
            If lblTimeToId.IsDisposed = False Then
                SynchronizeInvoke.ChangeText(lblTimeToId, "Time to Id : " & Format(minute, "00") & ":" & Format(second, "00"))
            End If
            Threading.Thread.Sleep(1000)
        Loop
        ClockThread.Abort()
    End Sub

    ''' <summary>
    ''' Only raises flags here; the button stays disabled until other code re-enables it, so
    ''' repeated clicks cannot queue extra sends.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        cmdSend.Enabled = False
        isCwIder = True
        ManualSend = True
    End Sub

End Class
