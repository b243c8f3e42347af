<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSerialPort
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSerialPort))
        Me.cmbSerialPort = New System.Windows.Forms.ComboBox()
        Me.cmbSignalTo = New System.Windows.Forms.ComboBox()
        Me.cmbSignalFrom = New System.Windows.Forms.ComboBox()
        Me.cmbBaudRate = New System.Windows.Forms.ComboBox()
        Me.cmbParity = New System.Windows.Forms.ComboBox()
        Me.cmbDataBits = New System.Windows.Forms.ComboBox()
        Me.cmbStopBits = New System.Windows.Forms.ComboBox()
        Me.cmbFlow = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDisableCatTx = New System.Windows.Forms.CheckBox()
        Me.cmdDefaults = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnRx = New System.Windows.Forms.RadioButton()
        Me.btnTx = New System.Windows.Forms.RadioButton()
        Me.chkIcomUsb = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbInterfacePower = New System.Windows.Forms.ComboBox()
        Me.chkRtsOnId = New System.Windows.Forms.CheckBox()
        Me.chkRtsOnCts = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbPollingTime = New System.Windows.Forms.ComboBox()
        Me.lblCivAddress = New System.Windows.Forms.Label()
        Me.txtCivAddress = New System.Windows.Forms.TextBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pnlDtr = New System.Windows.Forms.Panel()
        Me.chkReverseOffset = New System.Windows.Forms.CheckBox()
        Me.chkOffset = New System.Windows.Forms.CheckBox()
        Me.chkUseSamePort = New System.Windows.Forms.CheckBox()
        Me.lblDtrPort = New System.Windows.Forms.Label()
        Me.cmbDtrPort = New System.Windows.Forms.ComboBox()
        Me.btnDTR = New System.Windows.Forms.RadioButton()
        Me.btnAudio = New System.Windows.Forms.RadioButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.pnlCatPoll = New System.Windows.Forms.Panel()
        Me.cmbCatPollTime = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.pnlVirtualPorts = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblOtherSidePort = New System.Windows.Forms.Label()
        Me.cmbCatPort = New System.Windows.Forms.ComboBox()
        Me.chkUseCatPort = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlDtr.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlCatPoll.SuspendLayout()
        Me.pnlVirtualPorts.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbSerialPort
        '
        Me.cmbSerialPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSerialPort.FormattingEnabled = True
        Me.cmbSerialPort.Location = New System.Drawing.Point(126, 25)
        Me.cmbSerialPort.Name = "cmbSerialPort"
        Me.cmbSerialPort.Size = New System.Drawing.Size(95, 21)
        Me.cmbSerialPort.TabIndex = 0
        '
        'cmbSignalTo
        '
        Me.cmbSignalTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSignalTo.FormattingEnabled = True
        Me.cmbSignalTo.Location = New System.Drawing.Point(126, 52)
        Me.cmbSignalTo.Name = "cmbSignalTo"
        Me.cmbSignalTo.Size = New System.Drawing.Size(95, 21)
        Me.cmbSignalTo.TabIndex = 2
        '
        'cmbSignalFrom
        '
        Me.cmbSignalFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSignalFrom.FormattingEnabled = True
        Me.cmbSignalFrom.Items.AddRange(New Object() {"CTS", "DSR", "CTS or DSR", "N/A"})
        Me.cmbSignalFrom.Location = New System.Drawing.Point(126, 79)
        Me.cmbSignalFrom.Name = "cmbSignalFrom"
        Me.cmbSignalFrom.Size = New System.Drawing.Size(95, 21)
        Me.cmbSignalFrom.TabIndex = 4
        '
        'cmbBaudRate
        '
        Me.cmbBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaudRate.FormattingEnabled = True
        Me.cmbBaudRate.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cmbBaudRate.Location = New System.Drawing.Point(126, 106)
        Me.cmbBaudRate.Name = "cmbBaudRate"
        Me.cmbBaudRate.Size = New System.Drawing.Size(95, 21)
        Me.cmbBaudRate.TabIndex = 6
        '
        'cmbParity
        '
        Me.cmbParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParity.FormattingEnabled = True
        Me.cmbParity.Items.AddRange(New Object() {"None", "Odd", "Even", "Mark", "Space"})
        Me.cmbParity.Location = New System.Drawing.Point(126, 133)
        Me.cmbParity.Name = "cmbParity"
        Me.cmbParity.Size = New System.Drawing.Size(95, 21)
        Me.cmbParity.TabIndex = 8
        '
        'cmbDataBits
        '
        Me.cmbDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataBits.FormattingEnabled = True
        Me.cmbDataBits.Items.AddRange(New Object() {"8", "7"})
        Me.cmbDataBits.Location = New System.Drawing.Point(126, 161)
        Me.cmbDataBits.Name = "cmbDataBits"
        Me.cmbDataBits.Size = New System.Drawing.Size(95, 21)
        Me.cmbDataBits.TabIndex = 10
        '
        'cmbStopBits
        '
        Me.cmbStopBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStopBits.FormattingEnabled = True
        Me.cmbStopBits.Items.AddRange(New Object() {"1", "2"})
        Me.cmbStopBits.Location = New System.Drawing.Point(341, 78)
        Me.cmbStopBits.Name = "cmbStopBits"
        Me.cmbStopBits.Size = New System.Drawing.Size(95, 21)
        Me.cmbStopBits.TabIndex = 5
        '
        'cmbFlow
        '
        Me.cmbFlow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFlow.FormattingEnabled = True
        Me.cmbFlow.Items.AddRange(New Object() {"None", "RTS/CTS"})
        Me.cmbFlow.Location = New System.Drawing.Point(341, 106)
        Me.cmbFlow.Name = "cmbFlow"
        Me.cmbFlow.Size = New System.Drawing.Size(95, 21)
        Me.cmbFlow.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Primary Serial Port : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(59, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Signal To : "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(48, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Signal From : "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(53, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Baud Rate : "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(77, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Parity : "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(61, 164)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Data Bits : "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(277, 82)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Stop Bits : "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(264, 109)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Handshake : "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDisableCatTx)
        Me.GroupBox1.Controls.Add(Me.cmdDefaults)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.chkIcomUsb)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cmbInterfacePower)
        Me.GroupBox1.Controls.Add(Me.chkRtsOnId)
        Me.GroupBox1.Controls.Add(Me.chkRtsOnCts)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cmbPollingTime)
        Me.GroupBox1.Controls.Add(Me.lblCivAddress)
        Me.GroupBox1.Controls.Add(Me.txtCivAddress)
        Me.GroupBox1.Controls.Add(Me.cmdTest)
        Me.GroupBox1.Controls.Add(Me.cmbSerialPort)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cmbSignalTo)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmbSignalFrom)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmbBaudRate)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmbParity)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbDataBits)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmbStopBits)
        Me.GroupBox1.Controls.Add(Me.cmbFlow)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(457, 275)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Serial Port  - Click Apply/Test after making changes"
        '
        'chkDisableCatTx
        '
        Me.chkDisableCatTx.AutoSize = True
        Me.chkDisableCatTx.Location = New System.Drawing.Point(51, 219)
        Me.chkDisableCatTx.Name = "chkDisableCatTx"
        Me.chkDisableCatTx.Size = New System.Drawing.Size(353, 17)
        Me.chkDisableCatTx.TabIndex = 27
        Me.chkDisableCatTx.Text = "Disable CAT/CIV TX Command (Required for Signalink) See Help File"
        Me.chkDisableCatTx.UseVisualStyleBackColor = True
        '
        'cmdDefaults
        '
        Me.cmdDefaults.Location = New System.Drawing.Point(341, 242)
        Me.cmdDefaults.Name = "cmdDefaults"
        Me.cmdDefaults.Size = New System.Drawing.Size(95, 23)
        Me.cmdDefaults.TabIndex = 15
        Me.cmdDefaults.Text = "Defaults"
        Me.cmdDefaults.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRx)
        Me.Panel1.Controls.Add(Me.btnTx)
        Me.Panel1.Location = New System.Drawing.Point(341, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(95, 23)
        Me.Panel1.TabIndex = 26
        '
        'btnRx
        '
        Me.btnRx.AutoCheck = False
        Me.btnRx.Location = New System.Drawing.Point(54, 2)
        Me.btnRx.Name = "btnRx"
        Me.btnRx.Size = New System.Drawing.Size(38, 17)
        Me.btnRx.TabIndex = 1
        Me.btnRx.TabStop = True
        Me.btnRx.Text = "Rx"
        Me.btnRx.UseVisualStyleBackColor = True
        '
        'btnTx
        '
        Me.btnTx.AutoCheck = False
        Me.btnTx.Location = New System.Drawing.Point(3, 2)
        Me.btnTx.Name = "btnTx"
        Me.btnTx.Size = New System.Drawing.Size(37, 17)
        Me.btnTx.TabIndex = 0
        Me.btnTx.Text = "Tx"
        Me.btnTx.UseVisualStyleBackColor = True
        '
        'chkIcomUsb
        '
        Me.chkIcomUsb.AutoSize = True
        Me.chkIcomUsb.Location = New System.Drawing.Point(51, 242)
        Me.chkIcomUsb.Name = "chkIcomUsb"
        Me.chkIcomUsb.Size = New System.Drawing.Size(223, 17)
        Me.chkIcomUsb.TabIndex = 14
        Me.chkIcomUsb.Text = "Switch to USB/VAC Audio (See Help File)"
        Me.chkIcomUsb.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(244, 138)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Interface Power : "
        '
        'cmbInterfacePower
        '
        Me.cmbInterfacePower.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInterfacePower.FormattingEnabled = True
        Me.cmbInterfacePower.Items.AddRange(New Object() {"None", "DTR", "RTS"})
        Me.cmbInterfacePower.Location = New System.Drawing.Point(341, 133)
        Me.cmbInterfacePower.Name = "cmbInterfacePower"
        Me.cmbInterfacePower.Size = New System.Drawing.Size(95, 21)
        Me.cmbInterfacePower.TabIndex = 9
        '
        'chkRtsOnId
        '
        Me.chkRtsOnId.AutoSize = True
        Me.chkRtsOnId.Location = New System.Drawing.Point(265, 195)
        Me.chkRtsOnId.Name = "chkRtsOnId"
        Me.chkRtsOnId.Size = New System.Drawing.Size(156, 17)
        Me.chkRtsOnId.TabIndex = 13
        Me.chkRtsOnId.Text = "Raise RTS when ID is Sent"
        Me.chkRtsOnId.UseVisualStyleBackColor = True
        '
        'chkRtsOnCts
        '
        Me.chkRtsOnCts.AutoSize = True
        Me.chkRtsOnCts.Location = New System.Drawing.Point(51, 195)
        Me.chkRtsOnCts.Name = "chkRtsOnCts"
        Me.chkRtsOnCts.Size = New System.Drawing.Size(153, 17)
        Me.chkRtsOnCts.TabIndex = 12
        Me.chkRtsOnCts.Text = "Always Raise RTS on CTS"
        Me.chkRtsOnCts.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(262, 163)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Polling Time : "
        '
        'cmbPollingTime
        '
        Me.cmbPollingTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPollingTime.FormattingEnabled = True
        Me.cmbPollingTime.Items.AddRange(New Object() {"100", "200", "300", "400", "500"})
        Me.cmbPollingTime.Location = New System.Drawing.Point(341, 160)
        Me.cmbPollingTime.Name = "cmbPollingTime"
        Me.cmbPollingTime.Size = New System.Drawing.Size(95, 21)
        Me.cmbPollingTime.TabIndex = 11
        '
        'lblCivAddress
        '
        Me.lblCivAddress.AutoSize = True
        Me.lblCivAddress.Location = New System.Drawing.Point(251, 55)
        Me.lblCivAddress.Name = "lblCivAddress"
        Me.lblCivAddress.Size = New System.Drawing.Size(84, 13)
        Me.lblCivAddress.TabIndex = 18
        Me.lblCivAddress.Text = "Icom CIV Addr : "
        Me.lblCivAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCivAddress
        '
        Me.txtCivAddress.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCivAddress.Enabled = False
        Me.txtCivAddress.Location = New System.Drawing.Point(341, 52)
        Me.txtCivAddress.MaxLength = 2
        Me.txtCivAddress.Name = "txtCivAddress"
        Me.txtCivAddress.Size = New System.Drawing.Size(40, 20)
        Me.txtCivAddress.TabIndex = 3
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(235, 24)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(95, 23)
        Me.cmdTest.TabIndex = 1
        Me.cmdTest.Text = "Apply / Test Tx"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pnlDtr)
        Me.GroupBox2.Controls.Add(Me.btnDTR)
        Me.GroupBox2.Controls.Add(Me.btnAudio)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 293)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(457, 155)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Morse Code Generation"
        '
        'pnlDtr
        '
        Me.pnlDtr.Controls.Add(Me.chkReverseOffset)
        Me.pnlDtr.Controls.Add(Me.chkOffset)
        Me.pnlDtr.Controls.Add(Me.chkUseSamePort)
        Me.pnlDtr.Controls.Add(Me.lblDtrPort)
        Me.pnlDtr.Controls.Add(Me.cmbDtrPort)
        Me.pnlDtr.Location = New System.Drawing.Point(80, 40)
        Me.pnlDtr.Name = "pnlDtr"
        Me.pnlDtr.Size = New System.Drawing.Size(226, 103)
        Me.pnlDtr.TabIndex = 6
        '
        'chkReverseOffset
        '
        Me.chkReverseOffset.AutoSize = True
        Me.chkReverseOffset.Location = New System.Drawing.Point(12, 26)
        Me.chkReverseOffset.Name = "chkReverseOffset"
        Me.chkReverseOffset.Size = New System.Drawing.Size(167, 17)
        Me.chkReverseOffset.TabIndex = 19
        Me.chkReverseOffset.Text = "Reverse Shift ( LSB+ / USB- )"
        Me.chkReverseOffset.UseVisualStyleBackColor = True
        '
        'chkOffset
        '
        Me.chkOffset.AutoSize = True
        Me.chkOffset.Location = New System.Drawing.Point(12, 3)
        Me.chkOffset.Name = "chkOffset"
        Me.chkOffset.Size = New System.Drawing.Size(204, 17)
        Me.chkOffset.TabIndex = 18
        Me.chkOffset.Text = "My radio shifts frequency in CW mode"
        Me.chkOffset.UseVisualStyleBackColor = True
        '
        'chkUseSamePort
        '
        Me.chkUseSamePort.AutoSize = True
        Me.chkUseSamePort.Location = New System.Drawing.Point(12, 49)
        Me.chkUseSamePort.Name = "chkUseSamePort"
        Me.chkUseSamePort.Size = New System.Drawing.Size(192, 17)
        Me.chkUseSamePort.TabIndex = 20
        Me.chkUseSamePort.Text = "Use DTR Pin on Primary Serial Port"
        Me.chkUseSamePort.UseVisualStyleBackColor = True
        '
        'lblDtrPort
        '
        Me.lblDtrPort.AutoSize = True
        Me.lblDtrPort.Location = New System.Drawing.Point(10, 75)
        Me.lblDtrPort.Name = "lblDtrPort"
        Me.lblDtrPort.Size = New System.Drawing.Size(90, 13)
        Me.lblDtrPort.TabIndex = 7
        Me.lblDtrPort.Text = "DTR Serial Port : "
        '
        'cmbDtrPort
        '
        Me.cmbDtrPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDtrPort.FormattingEnabled = True
        Me.cmbDtrPort.Location = New System.Drawing.Point(106, 72)
        Me.cmbDtrPort.Name = "cmbDtrPort"
        Me.cmbDtrPort.Size = New System.Drawing.Size(95, 21)
        Me.cmbDtrPort.TabIndex = 21
        '
        'btnDTR
        '
        Me.btnDTR.AutoSize = True
        Me.btnDTR.Location = New System.Drawing.Point(184, 17)
        Me.btnDTR.Name = "btnDTR"
        Me.btnDTR.Size = New System.Drawing.Size(154, 17)
        Me.btnDTR.TabIndex = 17
        Me.btnDTR.TabStop = True
        Me.btnDTR.Text = "Use DTR Pin on Serial Port"
        Me.btnDTR.UseVisualStyleBackColor = True
        '
        'btnAudio
        '
        Me.btnAudio.AutoSize = True
        Me.btnAudio.Location = New System.Drawing.Point(92, 17)
        Me.btnAudio.Name = "btnAudio"
        Me.btnAudio.Size = New System.Drawing.Size(74, 17)
        Me.btnAudio.TabIndex = 16
        Me.btnAudio.TabStop = True
        Me.btnAudio.Text = "Use Audio"
        Me.btnAudio.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 75
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(374, 552)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(95, 23)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.pnlCatPoll)
        Me.GroupBox3.Controls.Add(Me.pnlVirtualPorts)
        Me.GroupBox3.Controls.Add(Me.chkUseCatPort)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 454)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(457, 92)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Virtual Serial Port Setup"
        '
        'pnlCatPoll
        '
        Me.pnlCatPoll.Controls.Add(Me.cmbCatPollTime)
        Me.pnlCatPoll.Controls.Add(Me.Label12)
        Me.pnlCatPoll.Location = New System.Drawing.Point(32, 47)
        Me.pnlCatPoll.Name = "pnlCatPoll"
        Me.pnlCatPoll.Size = New System.Drawing.Size(183, 34)
        Me.pnlCatPoll.TabIndex = 5
        '
        'cmbCatPollTime
        '
        Me.cmbCatPollTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCatPollTime.FormattingEnabled = True
        Me.cmbCatPollTime.Items.AddRange(New Object() {"25", "50", "75", "100"})
        Me.cmbCatPollTime.Location = New System.Drawing.Point(83, 9)
        Me.cmbCatPollTime.Name = "cmbCatPollTime"
        Me.cmbCatPollTime.Size = New System.Drawing.Size(65, 21)
        Me.cmbCatPollTime.TabIndex = 24
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(4, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Polling Time : "
        '
        'pnlVirtualPorts
        '
        Me.pnlVirtualPorts.Controls.Add(Me.Label11)
        Me.pnlVirtualPorts.Controls.Add(Me.lblOtherSidePort)
        Me.pnlVirtualPorts.Controls.Add(Me.cmbCatPort)
        Me.pnlVirtualPorts.Location = New System.Drawing.Point(221, 19)
        Me.pnlVirtualPorts.Name = "pnlVirtualPorts"
        Me.pnlVirtualPorts.Size = New System.Drawing.Size(212, 62)
        Me.pnlVirtualPorts.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "CAT/CIV Port : "
        '
        'lblOtherSidePort
        '
        Me.lblOtherSidePort.AutoSize = True
        Me.lblOtherSidePort.Location = New System.Drawing.Point(15, 40)
        Me.lblOtherSidePort.Name = "lblOtherSidePort"
        Me.lblOtherSidePort.Size = New System.Drawing.Size(10, 13)
        Me.lblOtherSidePort.TabIndex = 3
        Me.lblOtherSidePort.Text = " "
        '
        'cmbCatPort
        '
        Me.cmbCatPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCatPort.FormattingEnabled = True
        Me.cmbCatPort.Location = New System.Drawing.Point(105, 6)
        Me.cmbCatPort.Name = "cmbCatPort"
        Me.cmbCatPort.Size = New System.Drawing.Size(95, 21)
        Me.cmbCatPort.TabIndex = 23
        '
        'chkUseCatPort
        '
        Me.chkUseCatPort.AutoSize = True
        Me.chkUseCatPort.Location = New System.Drawing.Point(39, 24)
        Me.chkUseCatPort.Name = "chkUseCatPort"
        Me.chkUseCatPort.Size = New System.Drawing.Size(102, 17)
        Me.chkUseCatPort.TabIndex = 22
        Me.chkUseCatPort.Text = "Use Virtual Port "
        Me.chkUseCatPort.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(273, 552)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(95, 23)
        Me.Button2.TabIndex = 25
        Me.Button2.Text = "Help"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(12, 557)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(45, 13)
        Me.lblStatus.TabIndex = 21
        Me.lblStatus.Text = "Label12"
        '
        'frmSerialPort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(493, 594)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSerialPort"
        Me.Text = "Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlDtr.ResumeLayout(False)
        Me.pnlDtr.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnlCatPoll.ResumeLayout(False)
        Me.pnlCatPoll.PerformLayout()
        Me.pnlVirtualPorts.ResumeLayout(False)
        Me.pnlVirtualPorts.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSerialPort As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSignalTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSignalFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents cmbParity As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDataBits As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStopBits As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFlow As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents lblCivAddress As System.Windows.Forms.Label
    Friend WithEvents txtCivAddress As System.Windows.Forms.TextBox
    Friend WithEvents cmbPollingTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRtsOnId As System.Windows.Forms.CheckBox
    Friend WithEvents chkRtsOnCts As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbInterfacePower As System.Windows.Forms.ComboBox
    Friend WithEvents chkIcomUsb As System.Windows.Forms.CheckBox
    Friend WithEvents btnDTR As System.Windows.Forms.RadioButton
    Friend WithEvents btnAudio As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnRx As System.Windows.Forms.RadioButton
    Friend WithEvents btnTx As System.Windows.Forms.RadioButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdDefaults As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCatPort As System.Windows.Forms.ComboBox
    Friend WithEvents chkUseCatPort As System.Windows.Forms.CheckBox
    Friend WithEvents lblOtherSidePort As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pnlVirtualPorts As System.Windows.Forms.Panel
    Friend WithEvents pnlDtr As System.Windows.Forms.Panel
    Friend WithEvents chkOffset As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseSamePort As System.Windows.Forms.CheckBox
    Friend WithEvents lblDtrPort As System.Windows.Forms.Label
    Friend WithEvents cmbDtrPort As System.Windows.Forms.ComboBox
    Friend WithEvents chkReverseOffset As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pnlCatPoll As System.Windows.Forms.Panel
    Friend WithEvents cmbCatPollTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkDisableCatTx As System.Windows.Forms.CheckBox

End Class
