Option Explicit On

Imports System.Windows.Forms
Imports System.IO.Ports
Imports System.Threading

Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    Public Function VerifyConnection() As Boolean
        Dim PrimaryPort As String = GetSetting(MyProductName, "SerialPort", "PrimaryPort", "")
        ' With no serial port configured there is nothing to test, so this counts as connected.
        ' "No Serial Port" contains "Serial", so lblConnected_TextChanged leaves it in the normal
        ' color.
        If PrimaryPort = "No Comm" Then
            ChangeText(lblConnected, "No Serial Port")
            Return True
        End If

        Dim signalto As String

        signalto = GetSetting(MyProductName, "SerialPort", "SignalTo", "RTS")

        ' Line-signal keying (RTS or DTR) is tested by writing the control line. Any other
        ' SignalTo value is treated as a CAT radio and tested by reading its frequency.
        If signalto.Contains("RTS") Or signalto.Contains("DTR") Then
            Try
                ' When the setting names both lines, only RTS is written, because ElseIf stops at
                ' the first match.
                If signalto.Contains("RTS") Then
                    ' .NET throws when RtsEnable is assigned while Handshake is RequestToSend,
                    ' which SetCommSettings selects for a nonzero cmbFlow. That exception lands in
                    ' the Catch below.
                    Comm.RtsEnable = False
                ElseIf signalto.Contains("DTR") Then
                    Comm.DtrEnable = False
                End If
            Catch ex As Exception
                MsgBox("Unable to use RTS and/or DTR on " + Comm.PortName + vbCr + vbCr + ex.Message, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
                Return False
            End Try
        Else
            Dim _freq As String = GetSetFrequency(False, "")

            ' An empty, "0" or non-numeric reply counts as no answer. "Not Connected" contains
            ' "No" without "Serial", so the label turns red.
            If _freq = "" Or _freq = "0" Or Not IsNumeric(_freq) Then
                MsgBox("Unable to communicate " + signalto + vbCr + vbCr + "Please verify your settings.", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
                ChangeText(lblConnected, "Not Connected")
                Return False
            End If
        End If

        ChangeText(lblConnected, "Connected to " + signalto)

        Return True
    End Function

    ''' <summary>
    ''' Connects to the HRD IP server and learns the context, radio, TX button and, when mode
    ''' changes are needed, the mode dropdown indexes that the polling code later sends. It returns
    ''' False at the first step that fails, and HRD fields set before that step keep their new
    ''' values. _PollRadio passes True to reconnect quietly in the background.
    ''' </summary>
    Public Function OpenHRDport(Optional ByVal SuppressMessages As Boolean = False) As Boolean

        Try
            ' And evaluates both operands, so with client Nothing the Connected call throws. The
            ' empty Catch absorbs it and a first call simply goes on to connect.
            If Not client Is Nothing And client.Connected Then
                client.Close()
            End If
        Catch ex As Exception

        End Try

        Try
            client = New Net.Sockets.TcpClient(Net.Sockets.AddressFamily.InterNetwork)
            client.Connect("localhost", 7809)

            ' SendAndReceiveHRD writes to and reads from clientStream, so every HRD command below
            ' depends on this assignment.
            clientStream = client.GetStream

        Catch ex As Exception

            If Not SuppressMessages Then
                MsgBox("Unable to establish connection to HRD IP Server" + vbCr + vbCr + _
                    "Make sure HRD is running and the IP Server is running." + vbCr + vbCr + _
                    "IP Server setup is under 'Tools->IP Server' in HRD", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
            End If

            HRDId = "HRD IP Server"

            Return False
        End Try

        ' The context is prefixed to every radio command below. An empty reply gives "[] ", three
        ' characters, which the next check rejects. A reply of "1" gives "[1] ".
        HRDContext = "[" + SendAndReceiveHRD("get context") + "] "   'Add context for "Dual VFO" radios

        If HRDContext.Length <= 3 Then
            HRDId = "HRD IP Server"
            If Not SuppressMessages Then
                MsgBox("Appears HRD is running, but not connected to a radio.", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
            End If
            Return False
        End If

        HRDId = SendAndReceiveHRD("get id")

        If HRDId = "" Then
            If Not SuppressMessages Then
                MsgBox("Error obtaining a 'ID' from HRD", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
            End If
            Return False
        End If

        HRDRadio = SendAndReceiveHRD(HRDContext + "get radio")

        If HRDRadio = "" Then
            If Not SuppressMessages Then
                MsgBox("Unable to determime Radio Model from HRD", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
            End If
            Return False
        End If

        Dim AllButtons = SendAndReceiveHRD(HRDContext + "get buttons")

        Dim ButtonsArray() As String

        Dim x As Integer
        Dim i As Integer

        ' With USB audio the search is case-insensitive for "TXD", "TX D" or "TX ALT". Otherwise
        ' any button containing "TX" in exactly that case is taken.
        If GetSetting(MyProductName, "SerialPort", "UsbAudio", False) Then
            If Not AllButtons.ToUpper.Contains("TX D") And Not AllButtons.ToUpper.Contains("TXD") And Not AllButtons.ToUpper.Contains("TX ALT") Then
                If Not SuppressMessages Then
                    MsgBox("Unable to find a 'TX Data' button in HRD", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
                End If
                Return False
            End If

            ' None of the searched texts contains a comma, so the check above guarantees a match
            ' in this loop. For "TX,TX Data" the first entry does not qualify and "TX Data" is
            ' stored as "TX~Data".
            ButtonsArray = AllButtons.Split(",")

            For x = 0 To ButtonsArray.Length - 1
                If ButtonsArray(x).ToUpper.Contains("TXD") Or ButtonsArray(x).ToUpper.Contains("TX D") Or ButtonsArray(x).ToUpper.Contains("TX ALT") Then
                    ' Spaces become "~" in the stored name, which GetTxStatus appends after "get
                    ' button-select ".
                    HRDTxButton = Replace(ButtonsArray(x), " ", "~")
                    Exit For
                End If
            Next

        Else
            'Get the TX Button Text
            If Not AllButtons.Contains("TX") Then
                If Not SuppressMessages Then
                    MsgBox("Unable to find a 'TX' button in HRD", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
                End If
                Return False
            End If

            ' The first entry containing "TX" wins. The Contains check above guarantees at least
            ' one such entry, so HRDTxButton is always set here.
            ButtonsArray = AllButtons.Split(",")

            For x = 0 To ButtonsArray.Length - 1
                If ButtonsArray(x).Contains("TX") Then
                    HRDTxButton = Replace(ButtonsArray(x), " ", "~")
                    Exit For
                End If
            Next
        End If

        ' When code is sent as audio, _PollRadio never changes the radio's mode, so the mode
        ' dropdown is not needed and setup ends here. SendCodeAsAudio is loaded from this same
        ' UseAudioCode setting.
        If GetSetting(MyProductName, "SerialPort", "UseAudioCode", True) = True Then Return True

        Dim AllDropdowns = SendAndReceiveHRD(HRDContext + "get dropdowns")

        'Get The Mode ComboName
        If Not AllDropdowns.Contains("Mode") Then
            If Not SuppressMessages Then
                MsgBox("Unable to find a 'Mode' dropdown in HRD", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, MyProductName)
            End If
            Return False
        End If

        Dim Dropdowns() As String

        ' As with the buttons, the Contains check above guarantees that at least one element
        ' contains "Mode".
        Dropdowns = AllDropdowns.Split(",")

        For x = 0 To Dropdowns.Length - 1
            If Dropdowns(x).Contains("Mode") Then
                HRDModeName = Replace(Dropdowns(x), " ", "~")
                Exit For
            End If
        Next

        Dim HrdModeSettings() As String

        ' The dropdown name goes inside braces, with "~" in place of spaces.
        HrdModeSettings = (SendAndReceiveHRD(HRDContext + "get dropdown-list {" + HRDModeName + "}")).Split(",")

        ' The indexes are positions in the reply list, kept as text. The loop never exits early,
        ' so the last entry containing "USB" or "LSB" wins. For "LSB,USB,CW,USB-D" this gives LSB
        ' 0, USB 3 and CW 2. CW must match the whole entry. A mode absent from the list keeps its
        ' index from before.
        For i = 0 To HrdModeSettings.Length - 1
            If HrdModeSettings(i).ToUpper.Contains("USB") Then HRDUsbIndex = i.ToString
            If HrdModeSettings(i).ToUpper.Contains("LSB") Then HRDLsbIndex = i.ToString
            If HrdModeSettings(i).ToUpper = "CW" Then HRDCwIndex = i.ToString
        Next

        Return True
    End Function

    ''' <summary>
    ''' Sends one HRD command over clientStream and returns the reply text, or "" on any write, read
    ''' or parse failure. It holds SerialPortLock, the lock the CAT relay and radio poll also take,
    ''' so HRD traffic never overlaps port traffic. SyncLock is reentrant on the same thread, so
    ''' _PollRadio can call OpenHRDport while already holding the lock.
    ''' </summary>
    Private Function SendAndReceiveHRD(ByVal command As String, Optional ByVal _read As Boolean = True) As String
        SyncLock SerialPortLock

            Dim dataToSend() As Byte = MakeHRD5Command(command)

            Try
                ' MakeHRD5Command returns one element more than the length in its header, so
                ' writing Length - 1 sends exactly that length. For "get id" the array has 34
                ' elements and 33 bytes are sent.
                clientStream.Write(dataToSend, 0, dataToSend.Length - 1)
                clientStream.Flush()
            Catch ex As Exception
                Return ""
            End Try

            Dim bytes(8192) As Byte
            Dim NumberOfBytesRead As Integer = 0

            Dim numberOfloops As Integer

            Try
                'Wait for something to be in the read buffer  (may not be exact message, but will wait for something)
                numberOfloops = 0
                ' The loop checks up to 50 times with a 20 ms sleep after each check, so it waits
                ' at most about one second. On the 51st pass it exits without sleeping.
                Do
                    numberOfloops += 1
                    If clientStream.DataAvailable Or numberOfloops > 50 Then Exit Do
                    Threading.Thread.Sleep(20)
                Loop

                ' A single Read takes whatever has arrived, up to 8192 bytes. With nothing
                ' available the buffer stays all zero and the parse below yields "".
                If clientStream.DataAvailable Then NumberOfBytesRead = clientStream.Read(bytes, 0, bytes.Length - 1)

            Catch ex As Exception
                Return ""
            End Try

            Try
                'Determine the Response Length  (location 4/5/6/7 length including everything after location 16 (header +)
                Dim ResponseLength As Integer
                Dim ResponseBytes() As Byte
                Dim byte_location As Integer
                Dim i As Integer

                ' Trace: a reply "1" has 0x31 and 0x00 at offsets 16 and 17, so the length is 2.
                ' The loop copies offsets 16 up to 14 + length, here only offset 16, and the last
                ' element stays 0. UTF-16 decoding then gives "1". A length of 0 makes an empty
                ' array and an empty string.
                ResponseLength = GetHRDResponseLength(bytes)
                ReDim ResponseBytes(0 To ResponseLength - 1)

                byte_location = 0
                For i = 0 To bytes.Length
                    ' Bytes are read only when this condition holds, so letting i run to
                    ' bytes.Length never indexes past the array.
                    If (i > 15) And (i < (15 + ResponseLength)) Then
                        ResponseBytes(byte_location) = bytes(i)
                        byte_location += 1
                    End If
                Next

                Dim unicode As New System.Text.UnicodeEncoding
                Return unicode.GetString(ResponseBytes)

            Catch ex As Exception

            End Try

            Return ""

        End SyncLock
    End Function

    ''' <summary>
    ''' Counts the bytes after the 16-byte header until three consecutive zero bytes are centered on
    ''' the current index, then returns how many indexes came before it. A payload at 16 and 17
    ''' followed by zeros stops at index 18 and returns 2. An all-zero buffer matches at index 16
    ''' and returns 0. No match before the end, or any error, also gives 0.
    ''' </summary>
    Private Function GetHRDResponseLength(ByVal buffer As Byte()) As Integer
        Dim length As Integer = 0

        Try
            For index As Integer = 0 To buffer.Length - 1
                ' The upper test keeps index + 1 inside the buffer for the look-ahead.
                If (index > 15) And (index + 1 < buffer.Length - 1) Then ' only bother go to inner-loop when needed
                    If (buffer(index) = 0) And (buffer(index - 1) = 0) And (buffer(index + 1) = 0) Then
                        Return length
                    Else
                        length += 1
                    End If
                End If
            Next
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Frames a command for HRD. It holds a four-byte total length, then the fixed values at
    ''' offsets 4 to 15, then the command as UTF-16 from offset 16, followed by zero bytes.
    ''' </summary>
    Private Function MakeHRD5Command(ByVal command As String) As Byte()

        Dim unicode As New System.Text.UnicodeEncoding
        Dim bytes() As Byte = unicode.GetBytes(command)
        Dim byte_location As Integer = 0

        ' "get id" is 12 bytes of UTF-16, giving 15 + 12 + 6 = 33. The array holds 34 elements
        ' because VB bounds are upper indexes, and the bytes after the text stay zero.
        Dim RequestLength As Integer = 15 + unicode.GetByteCount(command) + 6
        Dim ConvertedByte As Byte()
        Dim RequestBytes(RequestLength) As Byte

        ' BitConverter writes the length in the machine's byte order, which is little-endian on
        ' x86 and x64.
        ConvertedByte = BitConverter.GetBytes(RequestLength)
        Array.Copy(ConvertedByte, 0, RequestBytes, 0, 4)

        RequestBytes(4) = 205
        RequestBytes(5) = 171
        RequestBytes(6) = 52
        RequestBytes(7) = 18
        RequestBytes(8) = 52
        RequestBytes(9) = 18
        RequestBytes(10) = 205
        RequestBytes(11) = 171
        RequestBytes(12) = 0
        RequestBytes(13) = 0
        RequestBytes(14) = 0
        RequestBytes(15) = 0

        Dim i As Integer
        ' Text bytes are copied only while some remain, so the pass at i = RequestBytes.Length
        ' writes nothing.
        For i = 0 To RequestBytes.Length
            If (i > 15) And (byte_location < bytes.Length) Then
                RequestBytes(i) = bytes(byte_location)
                byte_location += 1
            End If
        Next

        Return RequestBytes
    End Function

    ''' <summary>
    ''' Applies stored port settings to Comm and to CatComm, the port PollCatPort relays from.
    ''' CatComm copies the speed and framing but never uses handshaking. An exception, such as one
    ''' from an unsupported stored value, is swallowed and leaves the remaining properties unset.
    ''' </summary>
    Sub SetCommSettings()
        Try
            Comm.ReadTimeout = 200
            Comm.WriteTimeout = 200

            Comm.Encoding = System.Text.Encoding.ASCII

            Comm.DiscardNull = False

            Comm.BaudRate = GetSetting(MyProductName, "SerialPort", "cmbBaudRate", 9600)
            Comm.DataBits = GetSetting(MyProductName, "SerialPort", "cmbDataBits", 8)

            ' Any nonzero cmbFlow value selects RTS/CTS hardware handshaking.
            Comm.Handshake = If(GetSetting(MyProductName, "SerialPort", "cmbFlow", 0) = 0, _
                        IO.Ports.Handshake.None, IO.Ports.Handshake.RequestToSend)

            ' The stored numbers map onto the enums, so 0 gives Parity.None and 1 gives
            ' StopBits.One.
            Comm.Parity = GetSetting(MyProductName, "SerialPort", "cmbParity", 0)
            Comm.StopBits = GetSetting(MyProductName, "SerialPort", "cmbStopBits", 1)

            CatComm.ReadTimeout = Comm.ReadTimeout
            CatComm.WriteTimeout = Comm.WriteTimeout
            CatComm.BaudRate = GetSetting(MyProductName, "SerialPort", "cmbBaudRate", 9600)
            CatComm.DataBits = GetSetting(MyProductName, "SerialPort", "cmbDataBits", 8)
            CatComm.Handshake = IO.Ports.Handshake.None
            CatComm.Parity = GetSetting(MyProductName, "SerialPort", "cmbParity", 0)
            CatComm.StopBits = GetSetting(MyProductName, "SerialPort", "cmbStopBits", 1)

            'set RTS or DTR power
            Dim interfacepower As String = GetSetting(MyProductName, "SerialPort", "InterfacePower", "None")

            ' InterfacePower raises one control line and drops the other.
            If interfacepower = "RTS" Then
                Comm.RtsEnable = True
                Comm.DtrEnable = False
            ElseIf interfacepower = "DTR" Then
                Comm.DtrEnable = True
                Comm.RtsEnable = False
            Else
                '--make sure there is no 'other' power remaining
                If Comm.Handshake <> IO.Ports.Handshake.RequestToSend Then
                    Comm.RtsEnable = False
                End If
                Comm.DtrEnable = False
            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub sldIdAudioLevel_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldIdAudioLevel.Scroll

        ' The level is saved, shown and stored in IdLevel before FillDsbBuffer runs, so that call
        ' sees the new value along with the current tone slider value.
        SaveSetting(MyProductName, CwSettings, "IdLevel", sldIdAudioLevel.Value)
        lblCwLevel.Text = sldIdAudioLevel.Value.ToString
        IdLevel = sldIdAudioLevel.Value

        FillDsbBuffer(sldTone.Value)

    End Sub

    Private Sub cmdResetTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResetTime.Click
        ' Restarts the ID countdown. It is TimeInterval minutes in seconds, or for OnTens the
        ' seconds to the next ten-minute mark.
        TimeToId = CalculateIDTime()
    End Sub

    Private Sub lblConnected_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblConnected.TextChanged
        ' Only texts with "No" but without "Serial" turn red, so "Not Connected" is red while "No
        ' Serial Port" stays normal.
        If (lblConnected.Text.Contains("No")) And Not (lblConnected.Text.Contains("Serial")) Then
            lblConnected.ForeColor = Color.Red
        Else
            lblConnected.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub ShowSmallClockToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowSmallClockToolStripMenuItem.CheckedChanged
        ' sender is used late-bound, so Checked is resolved at run time. The tray menu's copy of
        ' the item is kept in step.
        If sender.checked Then
            frmSmallClock.Show()
        Else
            frmSmallClock.Close()
        End If
        ShowSmallClockToolStripMenuItem1.Checked = sender.checked
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        ' Raising TopMost and then clearing it brings the window to the front without leaving it
        ' on top. ShowInTaskbar undoes the False that FormClosing sets when it hides the window to
        ' the tray.
        Me.TopMost = True
        Me.Show()
        Me.TopMost = False
        Me.ShowInTaskbar = True
    End Sub

    Private Sub RunInTrayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RunInTrayToolStripMenuItem.Click
        If RunInTrayToolStripMenuItem.Checked Then
            NotifyIcon1.Visible = True
        Else
            NotifyIcon1.Visible = False
        End If

        SaveSetting(MyProductName, "Windows", "RunInTray", RunInTrayToolStripMenuItem.Checked)
        ' ShowTrayWarning is set back to True on every toggle, so the next close while in the tray
        ' shows frmTrayWarning again.
        SaveSetting(MyProductName, "Windows", "ShowTrayWarning", True)

    End Sub

    Private Sub SendIDToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendIDToolStripMenuItem.Click
        ' Only sets the flag. _PollRadio sees it on its next poll and sends the ID.
        ManualSend = True
    End Sub

    Friend Sub CloseApp()

        Try
            ' Application.Exit raises FormClosing with CloseReason.ApplicationExitCall rather than
            ' UserClosing, so the run-in-tray branch there does not cancel the close.
            Application.Exit()
        Catch ex As Exception
            ' Environment.Exit ends the process directly, without the normal form closing.
            Environment.Exit(0)
        End Try

    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Show()
        CloseApp()
    End Sub

    Private Sub RestoreToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RestoreToolStripMenuItem.Click
        Me.TopMost = True
        Me.Show()
        Me.TopMost = False
    End Sub

    Private Sub ShowSmallClockToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowSmallClockToolStripMenuItem1.Click
        ' Forwards to the other menu item's click, so both items act the same way.
        ShowSmallClockToolStripMenuItem.PerformClick()
    End Sub

    Private Sub LicenseManagerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LicenseManagerToolStripMenuItem.Click
        frmLicenseManager.ShowDialog()
        ' An exit from inside the dialog (the exception dialog's) has closed every window, but under
        ' Mono its quit ended only the dialog's own loop.
        If IsDisposed Then End
    End Sub

    ''' <summary>
    ''' Runs on the BackgroundWorker's thread, which frmmain_Load starts only when the local key
    ''' verified. It first checks the stored license against a remote table, then checks for a newer
    ''' version. If the database cannot be opened, the method returns before the update check.
    ''' </summary>
    Private Sub VerifyThread_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles VerifyThread.DoWork
        Dim sqlConnection As New OleDb.OleDbConnection
        Dim OLED_Connect As OleDb.OleDbDataAdapter
        Dim downloadLink As String

        Dim aryds As New DataSet
        Dim x As Integer

        Dim _masterConnection As String = "Ž¬±¨·º»¬ã" & ChrW(&HAD) & "¯²±²»º¼åþš¿ª¿þ" & ChrW(&H8D) & "±«¬½»ã¬©³¿½º±°¿²ºðº¼ðêëìëêæïð¶±" & ChrW(&HAD) & "ª»º¬»" & ChrW(&HAD) & "±«¬½»ð½±³åþ—°·ª·¿²þ" & ChrW(&H9D) & "¿ª¿²±¹ã¬©³¿½º±°¿²ºåþ‹" & ChrW(&HAD) & "»¬þ—šã¬©³¿½º±°¿²ºåþŽ¿" & ChrW(&HAD) & ChrW(&HAD) & "©±¬ºã’«½§˜»¬¹·»ïçëìåŠ·³»±«ªãéå"
        Dim _machineX() As Char = _masterConnection.ToCharArray
        Dim _LocalConnection As String = ""

        ' Each character is XORed with 222 to produce the connection string that is used.
        For x = 0 To _machineX.Length - 1
            Dim _A As Integer = Asc(_machineX(x))
            _A = _A Xor 222
            _LocalConnection += Chr(_A)
        Next
        sqlConnection.ConnectionString = _LocalConnection

        Dim ThisMachineId As String
        Dim sql As String
        Dim UserEmail As String
        Dim LicenseKey As String

        Try
            sqlConnection.Open()   '<------------------Error if not on any network
        Catch ex As Exception
            Exit Sub
        End Try

        ThisMachineId = MachineId.GetMachineId

        UserEmail = GetSetting(Application.ProductName, "License", "Email", "")
        LicenseKey = GetSetting(Application.ProductName, "License", "License", "")

        ' OleDb binds "?" placeholders by position, so the three AddWithValue calls must stay in
        ' this order. Their names are not used for matching.
        sql = "SELECT * from id_license where computer_name=? and machine_id=? and License_key=?"

        OLED_Connect = New OleDb.OleDbDataAdapter(sql, sqlConnection)
        OLED_Connect.SelectCommand.Parameters.AddWithValue("computer_name", My.Computer.Name)
        OLED_Connect.SelectCommand.Parameters.AddWithValue("machine_id", ThisMachineId)
        OLED_Connect.SelectCommand.Parameters.AddWithValue("License_key", LicenseKey)

        Try
            ' A query error lands in the empty Catch and leaves the license state as it was.
            OLED_Connect.Fill(aryds)
            ' When no row matches this computer name, machine id and key, the program reverts to
            ' trial. LicenseGood becomes False, the start time resets, the end time is set to a
            ' fixed past date, and the stored key is deleted.
            If aryds.Tables(0).Rows.Count = 0 Then
                MsgBox("This computer is not properly licensed." + vbCr + _
                       "Please use the 'License Manager' under the Help Menu, to resolve the issue." + vbCr + vbCr + _
                       "Software will revert to Trial Period", MsgBoxStyle.Critical, Application.ProductName)

                LicenseGood = False
                AppStartTime = Now()
                AppEndTime = CDate("Nov 04 1953")

                DeleteSetting(Application.ProductName, "License", "License")
            End If
        Catch ex As Exception
        End Try

        sqlConnection.Close()
        OLED_Connect.Dispose()
        aryds.Dispose()
        sqlConnection.Dispose()

        '-------- Check For Update ---------------
        Dim SiteContents As String

        Try
            Dim WebRequestObject As System.Net.WebRequest = System.Net.WebRequest.Create("http://updates.example/ider2012/iderversion.txt")
            Dim WebResponseObject As System.Net.WebResponse = WebRequestObject.GetResponse()
            Dim ResponseStream As IO.Stream = WebResponseObject.GetResponseStream()
            Dim Reader As New IO.StreamReader(ResponseStream)

            SiteContents = Reader.ReadToEnd()

            Reader.Close()
            ResponseStream.Close()

        Catch ex As Exception
            Exit Sub
        End Try


        ' The version file is expected as "version,url". Anything without a comma is ignored.
        If SiteContents.Length > 0 And SiteContents.Contains(",") Then
            Dim _arraySplit() As String
            _arraySplit = Split(SiteContents, ",")

            If _arraySplit(0) <> Application.ProductVersion.Substring(0, 5) Then
                Dim _prompt As DialogResult

                _prompt = MsgBox("Version '" + _arraySplit(0) + "' is available. Download ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, Application.ProductName)
                If _prompt = MsgBoxResult.Yes Then

                    Try
                        If My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Downloads") = False Then
                            My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Downloads")
                        End If
                    Catch ex As Exception
                        MsgBox("Error Finding/Creating Downloads Folder" + vbCr + vbCr + ex.Message() + vbCr + vbCr + "Please visit the website to download the new version.", MsgBoxStyle.OkOnly, MyProductName)
                        Exit Sub
                    End Try

                    ' The installer is saved in Documents\Downloads under a name built from the
                    ' trimmed version text.
                    downloadLink = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Downloads\RenriRexCwIdentV" + _arraySplit(0).Trim + ".exe"

                    Try
                        ' The second field of the version file is the source. The call passes an
                        ' empty user name and password, shows the download UI and overwrites an
                        ' existing file.
                        My.Computer.Network.DownloadFile(_arraySplit(1), downloadLink, "", "", True, 10, True)
                    Catch ex As Exception
                        MsgBox("Network Error down loading setup program." + ex.Message, MsgBoxStyle.Information, MyProductName)
                        Exit Sub
                    End Try

                    If My.Computer.FileSystem.FileExists(downloadLink) Then
                        Try
                            ' Starts the downloaded file and then exits the application. If
                            ' starting it fails, the program keeps running after the message.
                            Process.Start(downloadLink)
                            Application.Exit()
                        Catch ex As Exception
                            MsgBox("Error starting " + downloadLink + vbCr + vbCr + ex.Message, MsgBoxStyle.Information, MyProductName)
                        End Try
                    Else
                        MsgBox("Error downloading file.", MsgBoxStyle.Information, MyProductName)
                    End If

                End If


            End If
        End If


    End Sub

End Class
