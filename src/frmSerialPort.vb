' Provides the settings window for how the program keys a radio: the primary serial port, the
' signalling line or radio type, serial parameters, RTS options, a second port for DTR code, and a
' CAT port. Each choice is stored with VB's SaveSetting under the product name and section
' "SerialPort" and is pushed into fields or methods on frmmain. Load restores the saved values and
' then calls SetControls. SetControls fills the serial parameters for the chosen radio, either
' from a saved per-radio string or from built-in defaults, saves them, and checks the combination
' with CheckConflicts. The LoadingForm flag stops those conflict messages while the form is being
' filled. FindPairedPort looks for the far end of a virtual port pair.
Imports System.Windows.Forms
Public Class frmSerialPort

    ''' <summary>
    ''' Each row pairs a name shown in cmbSignalTo with a CI-V address in hexadecimal text, or "0"
    ''' where the radio needs none. Load adds the names in row order, so cmbSignalTo.SelectedIndex
    ''' is also the row index used to look up column 1. Inserting or reordering rows changes both
    ''' lists together, but it does not move settings already saved under a radio's name.
    ''' </summary>
    Dim TransmitSignals(,) As String = {{"RTS", "0"}, {"DTR", "0"}, {"RTS & DTR", "0"}, {"Elecraft", "0"}, {"Flex", "0"}, {"FT-450", "0"}, {"FT-857", "0"}, {"FT-897", "0"}, {"FT-920", 0}, {"FT-950", 0}, {"FT-1000", 0}, {"FT-1000MP", 0}, {"FT-2000", 0}, {"FT-3000", 0}, {"FT-5000", 0}, {"FT-9000", 0}, {"HRD V5", 0}, {"Ic 746", 56}, {"Ic 746 Pro", &H42}, {"Ic 756 Pro", "5c"}, {"Ic 756 Pro II", "64"}, {"Ic 756 Pro III", "6e"}, {"Ic 7000", "70"}, {"Ic 7200", "76"}, {"Ic 7410", "80"}, {"Ic 7600", "7a"}, {"Ic 7700", "74"}, {"Ic 7800", "6a"}, {"Ic 9100", "7C"}, {"Ic (Other)", "0"}, {"Kenwd", "0"}, {"Kenwd USB", 0}}


    ''' <summary>
    ''' Runs on every close, including the one from Button1. It tells the main form the window is
    ''' gone and stores the window's position for the next GetWindowPos.
    ''' </summary>
    Private Sub frmSerialPort_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Under Mono, Application.Exit raises this again once the main window has closed the form.
        If IsDisposed Then Exit Sub

        frmmain.SerialPortShowing = False

        Windows.SaveWindowPos(Me)

    End Sub

    ''' <summary>
    ''' Application name used as the top-level key for every GetSetting, SaveSetting and
    ''' DeleteSetting call in this form.
    ''' </summary>
    Dim MyAppName As String = Application.ProductName
    ''' <summary>
    ''' All keys written here share this section, including one key per radio name that holds that
    ''' radio's serial parameters.
    ''' </summary>
    Dim Section As String = "SerialPort"
    ''' <summary>
    ''' True only while Load runs. SetControls skips CheckConflicts while it is set, so restoring
    ''' saved values raises no message boxes.
    ''' </summary>
    Dim LoadingForm As Boolean

    ''' <summary>
    ''' Restores every control from saved settings in dependency order: port lists first, then the
    ''' radio list and its selection, then the options, and SetControls last so it sees the final
    ''' selections. The combo handlers use DropDownClosed, so these assignments do not re-run them.
    ''' CheckedChanged and SelectedIndexChanged handlers do run whenever a restored value differs
    ''' from the current one, and that pushes the value to frmmain.
    ''' </summary>
    Private Sub frmSerialPort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Windows.GetWindowPos(Me)

        frmmain.SerialPortShowing = True

        Me.Cursor = Cursors.WaitCursor

        LoadingForm = True

        ' Empty when the machine has no serial ports. In that case only "No Comm" is offered as
        ' the primary port, and DefaultPort stays "".
        Dim PortNames() As String = IO.Ports.SerialPort.GetPortNames

        Dim DefaultPort As String = ""

        If PortNames.Length = 0 Then
            MsgBox("No Serial Ports detected", MsgBoxStyle.Information, MyAppName)
        Else
            DefaultPort = PortNames(0)
        End If

        ' After sorting, DefaultPort is reset to the first name in sorted order, for example
        ' "COM1" rather than whatever the system listed first.
        Array.Sort(PortNames)

        cmbSerialPort.Items.AddRange(PortNames)

        ' "No Comm" appears only in the primary list. Choosing it forces audio code generation and
        ' disables the two groups that depend on a real port.
        cmbSerialPort.Items.Add("No Comm")

        cmbDtrPort.Items.AddRange(PortNames)

        cmbCatPort.Items.AddRange(PortNames)

        If PortNames.Length > 0 Then
            DefaultPort = PortNames(0)
        End If

        cmbSerialPort.SelectedItem = GetSetting(MyAppName, Section, "PrimaryPort", DefaultPort)

        If cmbSerialPort.SelectedItem = "No Comm" Then
            btnAudio.Checked = True
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        Else
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If

        For index As Integer = 0 To Me.TransmitSignals.GetUpperBound(0)
            cmbSignalTo.Items.Add(TransmitSignals(index, 0))
        Next

        ' The saved or default radio name must match a row of TransmitSignals, because the next
        ' line reads SelectedItem.ToString.
        cmbSignalTo.SelectedItem = GetSetting(MyAppName, Section, "SignalTo", "RTS")

        ' Only "Ic (Other)" contains "Other". It lets the user type a CI-V address, which is kept
        ' under its own OtherCivAddress key.
        If cmbSignalTo.SelectedItem.ToString.Contains("Other") Then
            txtCivAddress.Enabled = True
            txtCivAddress.Text = GetSetting(MyAppName, Section, "OtherCivAddress", "0")
        End If

        Me.UsbAudioEnable()

        ' GetSetting returns text such as "True" or "False", and it is converted implicitly to
        ' Boolean here and in the lines below.
        chkIcomUsb.Checked = GetSetting(MyAppName, Section, "UsbAudio", False)

        cmbSignalFrom.SelectedItem = GetSetting(MyAppName, Section, "SignalFrom", "CTS")
        cmbPollingTime.SelectedItem = GetSetting(MyAppName, Section, "PollingTime", 200)
        cmbInterfacePower.SelectedItem = GetSetting(MyAppName, Section, "InterfacePower", "None")

        ' The saved UseAudioCode value chooses between audio and DTR code generation. The DTR
        ' panel is usable only when DTR is chosen.
        If GetSetting(MyAppName, Section, "UseAudioCode", True) Then
            btnAudio.Checked = True
            pnlDtr.Enabled = False
        Else
            btnDTR.Checked = True
            pnlDtr.Enabled = True
        End If

        chkUseSamePort.Checked = GetSetting(MyAppName, Section, "UseSamePort", True)
        cmbDtrPort.SelectedItem = GetSetting(MyAppName, Section, "DTRPort", DefaultPort)

        chkRtsOnCts.Checked = GetSetting(MyAppName, Section, "AlwaysRaiseRTS", False)
        chkRtsOnId.Checked = GetSetting(MyAppName, Section, "RtsOnId", False)

        cmbCatPort.SelectedItem = GetSetting(MyAppName, Section, "CatPort", DefaultPort)
        chkUseCatPort.Checked = GetSetting(MyAppName, Section, "UseCatPort", False)
        ' The CAT panels follow the saved checkbox state. The CAT port itself is not opened here,
        ' because chkUseCatPort reacts to Click and not to this assignment.
        pnlVirtualPorts.Enabled = chkUseCatPort.Checked
        pnlCatPoll.Enabled = chkUseCatPort.Checked

        chkOffset.Checked = GetSetting(MyAppName, Section, "CwShift", False)

        chkReverseOffset.Checked = GetSetting(MyAppName, Section, "ReverseShift", False)

        cmbCatPollTime.SelectedItem = GetSetting(MyAppName, Section, "CatPollingTime", "75")
        chkDisableCatTx.Checked = GetSetting(MyAppName, Section, "DisableCatTx", False)


        ' Applies the serial parameters for the restored radio and writes them back. No conflict
        ' check runs because LoadingForm is still True.
        SetControls()

        If cmbSerialPort.SelectedItem = "No Comm" Then
            btnAudio.Checked = True
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        Else
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If


        LoadingForm = False

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns True when saving or parsing fails or when CheckConflicts finds a conflict, and False
    ''' otherwise. While loading, only a failure can return True. If no per-radio string is saved
    ''' under the radio's name, the Select Case fills defaults. The current values are then saved
    ''' under individual keys and as one comma-joined string under the radio name, in the order
    ''' baud, parity, data bits, stop bits, flow, signal-from, CI-V. Example: "FT-450" with nothing
    ''' saved gets "4800,None,8,2,None,N/A," followed by the CI-V text.
    ''' </summary>
    Private Function SetControls() As Boolean

        Dim OldSettings As String
        Dim ErrFlag As Boolean
        Dim SignalTo As String
        Dim CommSettings() As String

        Me.Cursor = Cursors.WaitCursor

        OldSettings = GetSetting(MyAppName, Section, cmbSignalTo.SelectedItem, "")

        If OldSettings = "" Then
            SignalTo = cmbSignalTo.SelectedItem
            ' Select Case True takes the first matching case, so order matters. Plain "RTS" and
            ' "DTR" match only by Equals, so "RTS & DTR" falls through to its own case. Every FT
            ' model matches the "FT" case, every Kenwd entry matches "Kenwd", and the Contains
            ' tests are case-sensitive apart from the FLEX test.
            Select Case True
                Case SignalTo.Equals("RTS")
                    cmbSignalFrom.SelectedItem = "CTS"
                    cmbBaudRate.SelectedItem = "9600"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "1"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "None"
                Case SignalTo.Equals("DTR")
                    cmbSignalFrom.SelectedItem = "DSR"
                    cmbBaudRate.SelectedItem = "9600"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "1"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "None"
                Case SignalTo.Contains("RTS & DTR")
                    cmbSignalFrom.SelectedItem = "CTS or DSR"
                    cmbBaudRate.SelectedItem = "9600"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "1"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "None"
                Case SignalTo.Contains("HRD")
                    cmbSignalFrom.SelectedItem = "N/A"
                    cmbBaudRate.SelectedItem = "9600"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "1"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "None"
                Case SignalTo.Contains("Ic")
                    cmbSignalFrom.SelectedItem = "N/A"
                    cmbBaudRate.SelectedItem = "19200"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "1"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "None"
                    ' Column 1 of TransmitSignals becomes the CI-V text and is parsed as
                    ' hexadecimal below. "Ic (Other)" keeps the saved OtherCivAddress that the
                    ' box already holds.
                    If Not SignalTo.Contains("Other") Then txtCivAddress.Text = Me.TransmitSignals(cmbSignalTo.SelectedIndex, 1)

                Case SignalTo.Contains("Kenwd")
                    cmbSignalFrom.SelectedItem = "N/A"
                    cmbBaudRate.SelectedItem = "9600"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "1"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "RTS/CTS"
                Case SignalTo.ToUpper.Contains("FLEX")
                    cmbSignalFrom.SelectedItem = "N/A"
                    cmbBaudRate.SelectedItem = "9600"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "1"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "None"
                Case SignalTo.Contains("FT")
                    cmbSignalFrom.SelectedItem = "N/A"
                    cmbBaudRate.SelectedItem = "4800"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "2"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "None"
                Case SignalTo.Contains("Ele")
                    cmbSignalFrom.SelectedItem = "N/A"
                    cmbBaudRate.SelectedItem = "4800"
                    cmbDataBits.SelectedItem = "8"
                    cmbStopBits.SelectedItem = "1"
                    cmbParity.SelectedItem = "None"
                    cmbFlow.SelectedItem = "None"
            End Select
        Else
            ' Fields are read by position. If the saved string has fewer than seven fields, the
            ' missing index throws, the fields before it stay applied, and the rest keep their
            ' current values. Example: six fields leave the CI-V box unchanged.
            CommSettings = OldSettings.Split(",")
            Try
                cmbBaudRate.SelectedItem = CommSettings(0)
                cmbParity.SelectedItem = CommSettings(1)
                cmbDataBits.SelectedItem = CommSettings(2)
                cmbStopBits.SelectedItem = CommSettings(3)
                cmbFlow.SelectedItem = CommSettings(4)
                cmbSignalFrom.SelectedItem = CommSettings(5)
                txtCivAddress.Text = CommSettings(6)
            Catch ex As Exception
                Me.Cursor = Cursors.Default
            End Try
        End If


        Try
            SaveSetting(MyAppName, Section, "PrimaryPort", cmbSerialPort.SelectedItem)
            frmmain.PortName = cmbSerialPort.SelectedItem
            SaveSetting(MyAppName, Section, "cmbSignalFrom", cmbSignalFrom.SelectedItem)
            frmmain.SignalFrom = cmbSignalFrom.SelectedItem
            SaveSetting(MyAppName, Section, "cmbBaudRate", cmbBaudRate.SelectedItem)
            SaveSetting(MyAppName, Section, "cmbStopBits", cmbStopBits.SelectedItem)
            ' Parity and flow are stored by index under their own keys but by text in the
            ' per-radio string. The same split appears in cmbBaudRate_DropDownClosed.
            SaveSetting(MyAppName, Section, "cmbParity", cmbParity.SelectedIndex)
            SaveSetting(MyAppName, Section, "cmbFlow", cmbFlow.SelectedIndex)
            SaveSetting(MyAppName, Section, "cmbDataBits", cmbDataBits.SelectedItem)
            SaveSetting(MyAppName, Section, "CivAddr", txtCivAddress.Text)
            If txtCivAddress.Text <> "" Then
                ' Parses the CI-V text as hexadecimal; for example, "0A" gives 10. Non-hex text or
                ' a value above FF throws and makes the function return True. The keys saved
                ' before that point keep their new values.
                frmmain.CIVAddress = Convert.ToByte(txtCivAddress.Text, 16)
            End If
        Catch ex As Exception
            ErrFlag = True
            Me.Cursor = Cursors.Default
            Return ErrFlag
        End Try

        SaveSetting(MyAppName, Section, cmbSignalTo.SelectedItem, cmbBaudRate.SelectedItem + "," + cmbParity.SelectedItem + "," + cmbDataBits.SelectedItem + "," + cmbStopBits.SelectedItem + "," + cmbFlow.SelectedItem + "," + cmbSignalFrom.SelectedItem + "," + txtCivAddress.Text)

        Me.Cursor = Cursors.Default

        ' Conflict checks and their message boxes run only after Load has finished. While loading,
        ' the return value stays at its default of False.
        If Not LoadingForm Then

            If CheckConflicts() Then
                SetControls = True
            Else
                SetControls = False
            End If


        End If

    End Function

    ''' <summary>
    ''' Saves the chosen radio and hands it to the main form. It sets the CI-V text before calling
    ''' SetControls, because SetControls saves that text and parses it into frmmain.CIVAddress. A
    ''' saved per-radio string can still replace it with its seventh field.
    ''' </summary>
    Private Sub cmbSignalTo_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSignalTo.DropDownClosed

        SaveSetting(MyAppName, Section, "SignalTo", cmbSignalTo.SelectedItem)

        frmmain.PortSignalTo = cmbSignalTo.SelectedItem
        frmmain.RadioType = cmbSignalTo.SelectedItem

        If cmbSignalTo.SelectedItem.Contains("Other") Then
            lblCivAddress.Enabled = True
            txtCivAddress.Enabled = True
            txtCivAddress.Text = GetSetting(MyAppName, Section, "OtherCivAddress", "")
        Else
            lblCivAddress.Enabled = False
            txtCivAddress.Enabled = False
            ' Fixed radios take their address from column 1 of the table, upper-cased, and the box
            ' is locked so the user cannot edit it.
            txtCivAddress.Text = Me.TransmitSignals(cmbSignalTo.SelectedIndex, 1).ToUpper
        End If


        SetControls()

        Me.UsbAudioEnable()

    End Sub

    ''' <summary>
    ''' USB audio can be enabled only for the radio names matched here, and the match is
    ''' case-insensitive. Example: "Ic 7200" becomes "IC 7200", which contains "7200", so the box is
    ''' enabled. "Kenwd" lacks " USB", so it is disabled.
    ''' </summary>
    Private Sub UsbAudioEnable()

        If cmbSignalTo.SelectedItem.ToString.ToUpper.Contains("KENWD USB") Or cmbSignalTo.SelectedItem.ToString.ToUpper.Contains("7600") Or cmbSignalTo.SelectedItem.ToString.ToUpper.Contains("7200") Or cmbSignalTo.SelectedItem.ToString.ToUpper.Contains("7410") Or cmbSignalTo.SelectedItem.ToString.ToUpper.Contains("9100") Or cmbSignalTo.SelectedItem.ToString.ToUpper.Contains("HRD") Or cmbSignalTo.SelectedItem.ToString.ToUpper.Contains("FLEX") Then
            chkIcomUsb.Enabled = True
        Else
            chkIcomUsb.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Shared by the six serial-parameter combos. The sender's control name is used as the setting
    ''' key, so renaming a control changes where its value is stored.
    ''' </summary>
    Private Sub cmbBaudRate_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBaudRate.DropDownClosed, cmbDataBits.DropDownClosed, cmbFlow.DropDownClosed, cmbParity.DropDownClosed, cmbSignalFrom.DropDownClosed, cmbStopBits.DropDownClosed

        If sender.name <> "cmbFlow" And sender.name <> "cmbParity" Then
            SaveSetting(MyAppName, Section, sender.name, sender.selecteditem)
        Else
            SaveSetting(MyAppName, Section, sender.name, sender.selectedindex)
        End If

        ' Rewrites the radio's per-radio string before SetControls runs. SetControls then reads
        ' the new values back instead of reverting to the older saved string.
        SaveSetting(MyAppName, Section, cmbSignalTo.SelectedItem, cmbBaudRate.SelectedItem + "," + cmbParity.SelectedItem + "," + cmbDataBits.SelectedItem + "," + cmbStopBits.SelectedItem + "," + cmbFlow.SelectedItem + "," + cmbSignalFrom.SelectedItem + "," + txtCivAddress.Text)

        SetControls()

    End Sub

    Private Sub cmbSerialPort_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSerialPort.DropDownClosed

        ' Nothing is selected when the list is closed without a choice, so no setting is touched.
        If cmbSerialPort.SelectedIndex = -1 Then
            Exit Sub
        End If

        If cmbSerialPort.SelectedItem = "No Comm" Then
            btnAudio.Checked = True
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        Else
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If

        SaveSetting(MyAppName, Section, "PrimaryPort", cmbSerialPort.SelectedItem)
        frmmain.PortName = cmbSerialPort.SelectedItem

        ' Ports are reopened at once except for HRD when the DTR port is separate. Any other
        ' radio, or HRD with the same port shared, reopens immediately.
        If Not cmbSignalTo.SelectedItem().ToString.Contains("HRD") Or chkUseSamePort.Checked Then
            frmmain.OpenPorts()
        End If

        ' With the shared-port option on, the DTR port always follows the primary port, and both
        ' are saved.
        If chkUseSamePort.Checked Then
            cmbDtrPort.SelectedItem = cmbSerialPort.SelectedItem
            SaveSetting(MyAppName, Section, "DTRPort", cmbSerialPort.SelectedItem)
        End If

    End Sub


    ''' <summary>
    ''' Runs a full check in order and stops at the first failure: open the ports, apply and check
    ''' the settings, verify the connection, then press the main form's Send button to key the
    ''' radio.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click


        If Not frmmain.OpenPorts() Then
            Exit Sub
        End If

        ' SetControls returns True on an error or a conflict, so the test stops here.
        If SetControls() Then
            Exit Sub
        End If

        If Not frmmain.VerifyConnection() Then
            Exit Sub
        End If

        frmmain.cmdSend.PerformClick()


    End Sub

    ''' <summary>
    ''' Saves the typed address under OtherCivAddress when the box is editable, which happens only
    ''' for "Ic (Other)", and under CivAddr otherwise. Then it rebuilds the per-radio string so
    ''' SetControls keeps the new text.
    ''' </summary>
    Private Sub txtCivAddress_KeyUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCivAddress.KeyUp


        If Not txtCivAddress.Enabled Then
            SaveSetting(MyAppName, Section, "CivAddr", txtCivAddress.Text)
        Else
            SaveSetting(MyAppName, Section, "OtherCivAddress", txtCivAddress.Text)
        End If

        ' Text that is not hexadecimal leaves the address as it was.
        If txtCivAddress.Text <> "" Then
            Try
                frmmain.CIVAddress = Convert.ToByte(txtCivAddress.Text, 16)
            Catch ex As Exception
            End Try
        End If

        SaveSetting(MyAppName, Section, cmbSignalTo.SelectedItem, cmbBaudRate.SelectedItem + "," + cmbParity.SelectedItem + "," + cmbDataBits.SelectedItem + "," + cmbStopBits.SelectedItem + "," + cmbFlow.SelectedItem + "," + cmbSignalFrom.SelectedItem + "," + txtCivAddress.Text)

        SetControls()

    End Sub

    ''' <summary>
    ''' Fires on any index change, including the restore during Load, so the main form receives the
    ''' polling time in milliseconds right away.
    ''' </summary>
    Private Sub cmbPollingTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPollingTime.SelectedIndexChanged

        SaveSetting(MyAppName, Section, "PollingTime", cmbPollingTime.SelectedItem)
        frmmain.PollingTime = Convert.ToInt32(cmbPollingTime.SelectedItem)

    End Sub

    ''' <summary>
    ''' Re-running SetControls after a change here lets CheckConflicts catch power-line clashes with
    ''' RTS or DTR.
    ''' </summary>
    Private Sub cmbInterfacePower_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInterfacePower.DropDownClosed

        SaveSetting(MyAppName, Section, "InterfacePower", cmbInterfacePower.SelectedItem)
        SetControls()

    End Sub

    ''' <summary>
    ''' Handles only btnDTR but reads btnAudio. It fires when btnDTR turns on or off, and the result
    ''' follows whichever of the pair is checked. The DTR port combo stays locked while the primary
    ''' port is shared.
    ''' </summary>
    Private Sub btnDTR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDTR.CheckedChanged

        If btnAudio.Checked Then
            frmmain.SendCodeAsAudio = True
            pnlDtr.Enabled = False
        Else
            frmmain.SendCodeAsAudio = False
            pnlDtr.Enabled = True
            If chkUseSamePort.Checked Then
                cmbDtrPort.Enabled = False
            Else
                cmbDtrPort.Enabled = True
            End If
        End If

        SaveSetting(MyAppName, Section, "UseAudioCode", frmmain.SendCodeAsAudio)
        CheckConflicts()
        frmmain.DisableControls()
    End Sub

    ''' <summary>
    ''' The result of CheckConflicts is not used here; it only shows a message. When the ports are
    ''' split, the DTR combo's current item is saved as the DTR port.
    ''' </summary>
    Private Sub chkUseSamePort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseSamePort.CheckedChanged

        CheckConflicts()

        SaveSetting(MyAppName, Section, "UseSamePort", chkUseSamePort.Checked)

        If chkUseSamePort.Checked Then
            lblDtrPort.Enabled = False
            cmbDtrPort.Enabled = False
        Else

            lblDtrPort.Enabled = True
            cmbDtrPort.Enabled = True
            SaveSetting(MyAppName, Section, "DTRPort", cmbDtrPort.SelectedItem)

        End If


    End Sub

    Private Sub cmbDtrPort_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDtrPort.DropDownClosed

        If cmbDtrPort.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' A DTR port equal to the primary port is refused while the combo is enabled, and it is
        ' left unsaved.
        If cmbDtrPort.SelectedItem = cmbSerialPort.SelectedItem And cmbDtrPort.Enabled Then
            MsgBox("To use the same Serial Port, check 'Use same Serial Port", MsgBoxStyle.Information, MyAppName)
            Exit Sub
        End If


        SaveSetting(MyAppName, Section, "DTRPort", cmbDtrPort.SelectedItem)

    End Sub

    Private Sub chkRtsOnId_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRtsOnId.CheckedChanged

        CheckConflicts()

        SaveSetting(MyAppName, Section, "RtsOnId", chkRtsOnId.Checked)

        frmmain.RTSOnId = chkRtsOnId.Checked

    End Sub

    Private Sub chkRtsOnCts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRtsOnCts.CheckedChanged

        CheckConflicts()

        SaveSetting(MyAppName, Section, "AlwaysRaiseRTS", (chkRtsOnCts.Checked))

        frmmain.AlwaysRaiseRTS = (chkRtsOnCts.Checked)


    End Sub

    ''' <summary>
    ''' Returns True after showing the first conflict found, and False when none applies. With "No
    ''' Comm" saved as the primary port, only the two Raise RTS options are checked. If any combo
    ''' has no selection, ToString throws and the Catch reports no conflict. Example: Interface
    ''' Power "RTS" with Signal To "RTS &amp; DTR" stops at the first test.
    ''' </summary>
    Private Function CheckConflicts() As Boolean


        ' Reads the saved primary port rather than the combo, so it sees the value most recently
        ' saved.
        If GetSetting(Me.ProductName, Section, "PrimaryPort", "") = "No Comm" Then
            If chkRtsOnCts.Checked Or chkRtsOnId.Checked Then
                MsgBox("Can't use Raise RTS on CTS or Raise RTS on Id with No Comm selected as Primary Serial Port", MsgBoxStyle.Information, MyAppName)
                Return True
            Else
                Return False
            End If
        End If


        Try

            If cmbInterfacePower.SelectedItem.ToString.Contains("RTS") And cmbSignalTo.SelectedItem.ToString.Contains("RTS") Then
                MsgBox("RTS Signal Line can't be used as a Signal Line and Interface Power.", MsgBoxStyle.Information, MyAppName)
                Return True
            End If

            ' The flow text "RTS/CTS" contains both "RTS" and "CTS", so RTS/CTS handshaking
            ' clashes with CTS as signal-from and with any RTS signal line.
            If cmbFlow.SelectedItem.ToString.Contains("CTS") And (cmbSignalFrom.SelectedItem.ToString.Contains("CTS") Or cmbSignalTo.SelectedItem.ToString.Contains("RTS")) Then
                MsgBox("CTS and/or RTS Signal Line can't be used as a Signal Line and Handshaking.", MsgBoxStyle.Information, MyAppName)
                Return True
            End If

            If cmbFlow.SelectedItem.ToString.Contains("RTS") And cmbInterfacePower.SelectedItem.ToString.Contains("RTS") Then
                MsgBox("Can not use RTS/CTS Handshaking with Interface Power set to RTS.", MsgBoxStyle.Information, MyAppName)
                Return True
            End If

            If cmbInterfacePower.SelectedItem.ToString.Contains("RTS") And (chkRtsOnCts.Checked Or chkRtsOnId.Checked) Then
                MsgBox("Can not use Interface Power set to RTS and Raise RTS option(s).", MsgBoxStyle.Information, MyAppName)
                Return True
            End If

            If cmbFlow.SelectedItem.ToString.Contains("RTS") And (chkRtsOnCts.Checked Or chkRtsOnId.Checked) Then
                MsgBox("Can not use RTS/CTS Handshaking and Raise RTS option(s)", MsgBoxStyle.Information, MyAppName)
                Return True
            End If

            If cmbInterfacePower.SelectedItem.ToString.Contains("RTS") And (chkRtsOnCts.Checked Or chkRtsOnId.Checked) Then
                MsgBox("Can not use RTS for Interface Power and Raise RTS option(s)", MsgBoxStyle.Information, MyAppName)
                Return True
            End If

            If cmbInterfacePower.SelectedItem.ToString.Contains("DTR") And btnDTR.Checked Then
                MsgBox("Can not use DTR for Interface Power and DTR for Code Generation", MsgBoxStyle.Information, MyAppName)
                Return True
            End If

            ' RTS or DTR signalling requires audio code generation. "RTS & DTR" matches both
            ' tests.
            If (cmbSignalTo.SelectedItem.ToString.Contains("RTS") Or cmbSignalTo.SelectedItem.ToString.Contains("DTR")) And btnDTR.Checked Then
                MsgBox("Using RTS or DTR as a Signal Line you must use Audio for Code Generation", MsgBoxStyle.Information, MyAppName)
                Return True
            End If

        Catch
            Return False
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Mirrors the main form's transmit state in the Tx/Rx buttons and copies its connection status
    ''' text on every tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If frmmain.TxByte Then
            btnTx.Checked = True
            btnRx.Checked = False
        Else
            btnTx.Checked = False
            btnRx.Checked = True
        End If

        lblStatus.Text = frmmain.lblConnected.Text

    End Sub

    ''' <summary>
    ''' Removes the radio's saved string, so SetControls falls back to the built-in defaults and
    ''' then saves them as the new per-radio string.
    ''' </summary>
    Private Sub cmdDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefaults.Click

        DeleteSetting(MyAppName, Section, cmbSignalTo.SelectedItem)
        SetControls()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Uses Click so that only the user's action opens or closes the CAT port. Load's assignment of
    ''' Checked does not trigger it.
    ''' </summary>
    Private Sub chkUseCatPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseCatPort.Click

        SaveSetting(MyAppName, Section, "UseCatPort", chkUseCatPort.Checked)


        If chkUseCatPort.Checked Then

            pnlVirtualPorts.Enabled = True
            pnlCatPoll.Enabled = True

            If cmbCatPort.SelectedIndex = -1 Then
                Exit Sub
            End If

            Try
                ' The port is closed before PortName changes, because a SerialPort cannot be
                ' renamed while open. It is then reopened and re-configured through
                ' frmmain.SetCommSettings before searching for its pair.
                frmmain.CatComm.Close()
                frmmain.CatComm.PortName = cmbCatPort.SelectedItem.ToString
                frmmain.CatComm.Open()
                frmmain.SetCommSettings()
                FindPairedPort()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyAppName)
                lblOtherSidePort.Text = "Unable to find Virtual Port Pair for " & frmmain.CatComm.PortName
            End Try

        Else
            pnlVirtualPorts.Enabled = False
            pnlCatPoll.Enabled = False
            frmmain.CatComm.Close()
        End If



    End Sub

    Private Sub cmbCatPort_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCatPort.DropDownClosed

        If cmbCatPort.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Compared against the live primary port name rather than the combo. The DTR port is also
        ' compared when the ports are split.
        If frmmain.Comm.PortName = cmbCatPort.SelectedItem Then
            MsgBox("Cat Port can not be the same as the Primary Serial Port", MsgBoxStyle.Information, MyAppName)
            Exit Sub
        End If

        If cmbCatPort.SelectedItem = cmbDtrPort.SelectedItem And Not chkUseSamePort.Checked Then
            MsgBox("Cat Port can not be the same as the DTR Serial Port", MsgBoxStyle.Information, MyAppName)
            Exit Sub
        End If


        Try
            frmmain.CatComm.Close()
            frmmain.CatComm.PortName = cmbCatPort.SelectedItem.ToString
            frmmain.CatComm.Open()
            frmmain.SetCommSettings()
            FindPairedPort()
            ' Saved only after the port opens and the pair search returns. A failure shows the
            ' error and leaves the previous CatPort setting in place.
            SaveSetting(MyAppName, Section, "CatPort", cmbCatPort.SelectedItem)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyAppName)
            lblOtherSidePort.Text = "Unable to find Virtual Port Pair for " & frmmain.CatComm.PortName
        End Try

    End Sub

    ''' <summary>
    ''' Raises RTS and DTR on the open CAT port, then opens each system port in turn. The first one
    ''' that sees both CTS and DSR held is reported as the other end of the pair. Ports that fail to
    ''' open, including the CAT port itself, are skipped by the Catch. Both lines are lowered again
    ''' on success and after a full pass without a match. With no ports at all, PortNames(0) throws,
    ''' and the caller's Catch reports it.
    ''' </summary>
    Private Sub FindPairedPort()


        Dim TestPort As New IO.Ports.SerialPort
        Dim PortNames() As String = IO.Ports.SerialPort.GetPortNames

        TestPort.PortName = PortNames(0)

        frmmain.CatComm.RtsEnable = True
        frmmain.CatComm.DtrEnable = True

        For index = 0 To PortNames.GetUpperBound(0)

            Try
                TestPort.Close()
                TestPort.PortName = PortNames(index)
                TestPort.Open()

                ' CTS and DSR held together on another port are read as a crossed connection to
                ' this port's RTS and DTR.
                If TestPort.CtsHolding And TestPort.DsrHolding Then
                    frmmain.CatComm.RtsEnable = False
                    frmmain.CatComm.DtrEnable = False
                    lblOtherSidePort.Text = "CAT/CIV program should use " & (PortNames(index))
                    TestPort.Close()
                    Exit Sub
                End If

            Catch
                TestPort.Close()
            End Try


        Next
        TestPort.Close()

        frmmain.CatComm.RtsEnable = False
        frmmain.CatComm.DtrEnable = False

        lblOtherSidePort.Text = "Unable to find Virtual Port Pair for " & frmmain.CatComm.PortName


    End Sub

    ''' <summary>
    ''' While the CW shift is on, the reverse option is locked. The reverse option keeps its saved
    ''' value either way.
    ''' </summary>
    Private Sub chkOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOffset.CheckedChanged

        SaveSetting(MyAppName, Section, "CwShift", sender.checked)
        frmmain.CwShift = sender.checked

        If sender.checked Then
            chkReverseOffset.Enabled = False
        Else
            chkReverseOffset.Enabled = True
        End If

    End Sub

    Private Sub chkReverseOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReverseOffset.CheckedChanged

        SaveSetting(MyAppName, Section, "ReverseShift", sender.checked)
        frmmain.ReverseCwShift = sender.checked

    End Sub

    Private Sub chkIcomUsb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIcomUsb.CheckedChanged

        SaveSetting(MyAppName, Section, "UsbAudio", chkIcomUsb.Checked)
        frmmain.UseUsbAudio = chkIcomUsb.Checked

    End Sub

    Private Sub cmbCatPollTime_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCatPollTime.DropDownClosed

        SaveSetting(MyAppName, Section, "CatPollingTime", cmbCatPollTime.SelectedItem)
        frmmain.CatPollingTime = Convert.ToInt32(cmbCatPollTime.SelectedItem)

    End Sub

    ''' <summary>
    ''' Opens the compiled help file next to the executable at a fixed topic id. A new, never-shown
    ''' form acts as the help window's parent.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click


        Dim NewForm As New Form
        Help.ShowHelp(NewForm, Application.StartupPath & "\CwIdentifier2012.chm", HelpNavigator.TopicId, "40")

    End Sub

  
    ''' <summary>
    ''' Persists the choice and applies it to the main form at once.
    ''' </summary>
    Private Sub chkDisableCatTx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisableCatTx.CheckedChanged

        SaveSetting(MyAppName, Section, "DisableCatTx", chkDisableCatTx.Checked)
        frmmain.DisableCatTx = chkDisableCatTx.Checked

    End Sub

End Class
