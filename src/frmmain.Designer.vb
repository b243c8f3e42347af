Partial Class frmmain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmain))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblCwLevel = New System.Windows.Forms.Label()
        Me.lblIdAudioLevelTitle = New System.Windows.Forms.Label()
        Me.sldIdAudioLevel = New System.Windows.Forms.TrackBar()
        Me.lblTone = New System.Windows.Forms.Label()
        Me.lblCwToneTitle = New System.Windows.Forms.Label()
        Me.sldTone = New System.Windows.Forms.TrackBar()
        Me.lblTimeToId = New System.Windows.Forms.Label()
        Me.lblInterval = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.sldTimeInterval = New System.Windows.Forms.TrackBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnOnTens = New System.Windows.Forms.RadioButton()
        Me.cmdResetTime = New System.Windows.Forms.Button()
        Me.chkEndOfTx = New System.Windows.Forms.CheckBox()
        Me.btnDisabled = New System.Windows.Forms.RadioButton()
        Me.btnOneMinute = New System.Windows.Forms.RadioButton()
        Me.btnEveryTx = New System.Windows.Forms.RadioButton()
        Me.btnOnTime = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblWpm = New System.Windows.Forms.Label()
        Me.sldWpm = New System.Windows.Forms.TrackBar()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCallSign = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkPulserSendId = New System.Windows.Forms.CheckBox()
        Me.lblPulserLevel = New System.Windows.Forms.Label()
        Me.lblPulserAudioLevelTitle = New System.Windows.Forms.Label()
        Me.sldPulserLevel = New System.Windows.Forms.TrackBar()
        Me.lblDutyCycle = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.sldDutyTime = New System.Windows.Forms.TrackBar()
        Me.cmdPulser = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowSmallClockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialPortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SoundCardLevelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RunInTrayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailRenriRexSoftwareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RevisionHistoryTroubleReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSmallClockToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblConnected = New System.Windows.Forms.Label()
        Me.VerifyThread = New System.ComponentModel.BackgroundWorker()
        Me.txtDebug = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.sldIdAudioLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldTone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldTimeInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.sldWpm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.sldPulserLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldDutyTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ItemSize = New System.Drawing.Size(170, 20)
        Me.TabControl1.Location = New System.Drawing.Point(24, 34)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(50, 3)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(376, 421)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.lblCwLevel)
        Me.TabPage1.Controls.Add(Me.lblIdAudioLevelTitle)
        Me.TabPage1.Controls.Add(Me.sldIdAudioLevel)
        Me.TabPage1.Controls.Add(Me.lblTone)
        Me.TabPage1.Controls.Add(Me.lblCwToneTitle)
        Me.TabPage1.Controls.Add(Me.sldTone)
        Me.TabPage1.Controls.Add(Me.lblTimeToId)
        Me.TabPage1.Controls.Add(Me.lblInterval)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.sldTimeInterval)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.lblWpm)
        Me.TabPage1.Controls.Add(Me.sldWpm)
        Me.TabPage1.Controls.Add(Me.cmdSend)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtCallSign)
        Me.TabPage1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(368, 393)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "CW Identifier"
        '
        'lblCwLevel
        '
        Me.lblCwLevel.AutoSize = True
        Me.lblCwLevel.Location = New System.Drawing.Point(307, 170)
        Me.lblCwLevel.Name = "lblCwLevel"
        Me.lblCwLevel.Size = New System.Drawing.Size(39, 13)
        Me.lblCwLevel.TabIndex = 22
        Me.lblCwLevel.Text = "Label6"
        '
        'lblIdAudioLevelTitle
        '
        Me.lblIdAudioLevelTitle.AutoSize = True
        Me.lblIdAudioLevelTitle.Location = New System.Drawing.Point(37, 170)
        Me.lblIdAudioLevelTitle.Name = "lblIdAudioLevelTitle"
        Me.lblIdAudioLevelTitle.Size = New System.Drawing.Size(72, 13)
        Me.lblIdAudioLevelTitle.TabIndex = 21
        Me.lblIdAudioLevelTitle.Text = "Audio Level : "
        '
        'sldIdAudioLevel
        '
        Me.sldIdAudioLevel.AutoSize = False
        Me.sldIdAudioLevel.Location = New System.Drawing.Point(110, 163)
        Me.sldIdAudioLevel.Maximum = 100
        Me.sldIdAudioLevel.Name = "sldIdAudioLevel"
        Me.sldIdAudioLevel.Size = New System.Drawing.Size(191, 26)
        Me.sldIdAudioLevel.TabIndex = 4
        Me.sldIdAudioLevel.TickFrequency = 10
        '
        'lblTone
        '
        Me.lblTone.AutoSize = True
        Me.lblTone.Location = New System.Drawing.Point(307, 211)
        Me.lblTone.Name = "lblTone"
        Me.lblTone.Size = New System.Drawing.Size(41, 13)
        Me.lblTone.TabIndex = 19
        Me.lblTone.Text = "600 Hz"
        '
        'lblCwToneTitle
        '
        Me.lblCwToneTitle.AutoSize = True
        Me.lblCwToneTitle.Location = New System.Drawing.Point(65, 211)
        Me.lblCwToneTitle.Name = "lblCwToneTitle"
        Me.lblCwToneTitle.Size = New System.Drawing.Size(44, 13)
        Me.lblCwToneTitle.TabIndex = 18
        Me.lblCwToneTitle.Text = "Tone :  "
        '
        'sldTone
        '
        Me.sldTone.AutoSize = False
        Me.sldTone.LargeChange = 25
        Me.sldTone.Location = New System.Drawing.Point(110, 204)
        Me.sldTone.Maximum = 1000
        Me.sldTone.Minimum = 400
        Me.sldTone.Name = "sldTone"
        Me.sldTone.Size = New System.Drawing.Size(191, 26)
        Me.sldTone.SmallChange = 25
        Me.sldTone.TabIndex = 5
        Me.sldTone.TickFrequency = 100
        Me.sldTone.Value = 600
        '
        'lblTimeToId
        '
        Me.lblTimeToId.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeToId.Location = New System.Drawing.Point(27, 364)
        Me.lblTimeToId.Name = "lblTimeToId"
        Me.lblTimeToId.Size = New System.Drawing.Size(315, 22)
        Me.lblTimeToId.TabIndex = 2
        Me.lblTimeToId.Text = "00:00"
        Me.lblTimeToId.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblInterval
        '
        Me.lblInterval.AutoSize = True
        Me.lblInterval.Location = New System.Drawing.Point(286, 78)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(39, 13)
        Me.lblInterval.TabIndex = 15
        Me.lblInterval.Text = "10 Min"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "ID Interval : "
        '
        'sldTimeInterval
        '
        Me.sldTimeInterval.AutoSize = False
        Me.sldTimeInterval.Location = New System.Drawing.Point(85, 71)
        Me.sldTimeInterval.Maximum = 30
        Me.sldTimeInterval.Minimum = 5
        Me.sldTimeInterval.Name = "sldTimeInterval"
        Me.sldTimeInterval.Size = New System.Drawing.Size(191, 26)
        Me.sldTimeInterval.TabIndex = 2
        Me.sldTimeInterval.TickFrequency = 5
        Me.sldTimeInterval.Value = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnOnTens)
        Me.GroupBox1.Controls.Add(Me.cmdResetTime)
        Me.GroupBox1.Controls.Add(Me.chkEndOfTx)
        Me.GroupBox1.Controls.Add(Me.btnDisabled)
        Me.GroupBox1.Controls.Add(Me.btnOneMinute)
        Me.GroupBox1.Controls.Add(Me.btnEveryTx)
        Me.GroupBox1.Controls.Add(Me.btnOnTime)
        Me.GroupBox1.Location = New System.Drawing.Point(30, 254)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(312, 95)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Automatic ID Options"
        '
        'btnOnTens
        '
        Me.btnOnTens.AutoSize = True
        Me.btnOnTens.Location = New System.Drawing.Point(233, 19)
        Me.btnOnTens.Name = "btnOnTens"
        Me.btnOnTens.Size = New System.Drawing.Size(66, 17)
        Me.btnOnTens.TabIndex = 12
        Me.btnOnTens.TabStop = True
        Me.btnOnTens.Text = "On Tens"
        Me.btnOnTens.UseVisualStyleBackColor = True
        '
        'cmdResetTime
        '
        Me.cmdResetTime.Location = New System.Drawing.Point(207, 52)
        Me.cmdResetTime.Name = "cmdResetTime"
        Me.cmdResetTime.Size = New System.Drawing.Size(75, 23)
        Me.cmdResetTime.TabIndex = 11
        Me.cmdResetTime.Text = "Reset Time"
        Me.cmdResetTime.UseVisualStyleBackColor = True
        '
        'chkEndOfTx
        '
        Me.chkEndOfTx.AutoSize = True
        Me.chkEndOfTx.Location = New System.Drawing.Point(113, 56)
        Me.chkEndOfTx.Name = "chkEndOfTx"
        Me.chkEndOfTx.Size = New System.Drawing.Size(72, 17)
        Me.chkEndOfTx.TabIndex = 10
        Me.chkEndOfTx.Text = "End of Tx"
        Me.chkEndOfTx.UseVisualStyleBackColor = True
        '
        'btnDisabled
        '
        Me.btnDisabled.AutoSize = True
        Me.btnDisabled.Location = New System.Drawing.Point(14, 55)
        Me.btnDisabled.Name = "btnDisabled"
        Me.btnDisabled.Size = New System.Drawing.Size(66, 17)
        Me.btnDisabled.TabIndex = 9
        Me.btnDisabled.TabStop = True
        Me.btnDisabled.Text = "Disabled"
        Me.btnDisabled.UseVisualStyleBackColor = True
        '
        'btnOneMinute
        '
        Me.btnOneMinute.AutoSize = True
        Me.btnOneMinute.Location = New System.Drawing.Point(154, 19)
        Me.btnOneMinute.Name = "btnOneMinute"
        Me.btnOneMinute.Size = New System.Drawing.Size(75, 17)
        Me.btnOneMinute.TabIndex = 8
        Me.btnOneMinute.TabStop = True
        Me.btnOneMinute.Text = "< 1 Minute"
        Me.btnOneMinute.UseVisualStyleBackColor = True
        '
        'btnEveryTx
        '
        Me.btnEveryTx.AutoSize = True
        Me.btnEveryTx.Location = New System.Drawing.Point(83, 19)
        Me.btnEveryTx.Name = "btnEveryTx"
        Me.btnEveryTx.Size = New System.Drawing.Size(67, 17)
        Me.btnEveryTx.TabIndex = 7
        Me.btnEveryTx.TabStop = True
        Me.btnEveryTx.Text = "Every Tx"
        Me.btnEveryTx.UseVisualStyleBackColor = True
        '
        'btnOnTime
        '
        Me.btnOnTime.AutoSize = True
        Me.btnOnTime.Location = New System.Drawing.Point(14, 19)
        Me.btnOnTime.Name = "btnOnTime"
        Me.btnOnTime.Size = New System.Drawing.Size(65, 17)
        Me.btnOnTime.TabIndex = 6
        Me.btnOnTime.TabStop = True
        Me.btnOnTime.Text = "On Time"
        Me.btnOnTime.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "WPM : "
        '
        'lblWpm
        '
        Me.lblWpm.AutoSize = True
        Me.lblWpm.Location = New System.Drawing.Point(282, 120)
        Me.lblWpm.Name = "lblWpm"
        Me.lblWpm.Size = New System.Drawing.Size(43, 13)
        Me.lblWpm.TabIndex = 4
        Me.lblWpm.Text = "5 WPM"
        '
        'sldWpm
        '
        Me.sldWpm.AutoSize = False
        Me.sldWpm.Location = New System.Drawing.Point(85, 115)
        Me.sldWpm.Maximum = 35
        Me.sldWpm.Minimum = 5
        Me.sldWpm.Name = "sldWpm"
        Me.sldWpm.Size = New System.Drawing.Size(191, 26)
        Me.sldWpm.TabIndex = 3
        Me.sldWpm.TickFrequency = 5
        Me.sldWpm.Value = 5
        '
        'cmdSend
        '
        Me.cmdSend.Location = New System.Drawing.Point(267, 26)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(75, 23)
        Me.cmdSend.TabIndex = 1
        Me.cmdSend.Text = "Send Id"
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Callsign : "
        '
        'txtCallSign
        '
        Me.txtCallSign.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCallSign.Location = New System.Drawing.Point(85, 28)
        Me.txtCallSign.MaxLength = 20
        Me.txtCallSign.Name = "txtCallSign"
        Me.txtCallSign.Size = New System.Drawing.Size(147, 20)
        Me.txtCallSign.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.chkPulserSendId)
        Me.TabPage2.Controls.Add(Me.lblPulserLevel)
        Me.TabPage2.Controls.Add(Me.lblPulserAudioLevelTitle)
        Me.TabPage2.Controls.Add(Me.sldPulserLevel)
        Me.TabPage2.Controls.Add(Me.lblDutyCycle)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.sldDutyTime)
        Me.TabPage2.Controls.Add(Me.cmdPulser)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(368, 393)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Pulser"
        '
        'chkPulserSendId
        '
        Me.chkPulserSendId.AutoSize = True
        Me.chkPulserSendId.Location = New System.Drawing.Point(39, 131)
        Me.chkPulserSendId.Name = "chkPulserSendId"
        Me.chkPulserSendId.Size = New System.Drawing.Size(90, 17)
        Me.chkPulserSendId.TabIndex = 17
        Me.chkPulserSendId.Text = "Send ID After"
        Me.chkPulserSendId.UseVisualStyleBackColor = True
        '
        'lblPulserLevel
        '
        Me.lblPulserLevel.AutoSize = True
        Me.lblPulserLevel.Location = New System.Drawing.Point(304, 86)
        Me.lblPulserLevel.Name = "lblPulserLevel"
        Me.lblPulserLevel.Size = New System.Drawing.Size(19, 13)
        Me.lblPulserLevel.TabIndex = 16
        Me.lblPulserLevel.Text = "50"
        '
        'lblPulserAudioLevelTitle
        '
        Me.lblPulserAudioLevelTitle.AutoSize = True
        Me.lblPulserAudioLevelTitle.Location = New System.Drawing.Point(36, 86)
        Me.lblPulserAudioLevelTitle.Name = "lblPulserAudioLevelTitle"
        Me.lblPulserAudioLevelTitle.Size = New System.Drawing.Size(69, 13)
        Me.lblPulserAudioLevelTitle.TabIndex = 15
        Me.lblPulserAudioLevelTitle.Text = "Audio Level :"
        '
        'sldPulserLevel
        '
        Me.sldPulserLevel.AutoSize = False
        Me.sldPulserLevel.Location = New System.Drawing.Point(107, 79)
        Me.sldPulserLevel.Maximum = 100
        Me.sldPulserLevel.Name = "sldPulserLevel"
        Me.sldPulserLevel.Size = New System.Drawing.Size(191, 26)
        Me.sldPulserLevel.TabIndex = 14
        Me.sldPulserLevel.TickFrequency = 10
        Me.sldPulserLevel.Value = 50
        '
        'lblDutyCycle
        '
        Me.lblDutyCycle.AutoSize = True
        Me.lblDutyCycle.Location = New System.Drawing.Point(304, 42)
        Me.lblDutyCycle.Name = "lblDutyCycle"
        Me.lblDutyCycle.Size = New System.Drawing.Size(30, 13)
        Me.lblDutyCycle.TabIndex = 13
        Me.lblDutyCycle.Text = "50 %"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(38, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Duty Cycle : "
        '
        'sldDutyTime
        '
        Me.sldDutyTime.AutoSize = False
        Me.sldDutyTime.Location = New System.Drawing.Point(107, 36)
        Me.sldDutyTime.Maximum = 100
        Me.sldDutyTime.Minimum = 1
        Me.sldDutyTime.Name = "sldDutyTime"
        Me.sldDutyTime.Size = New System.Drawing.Size(191, 26)
        Me.sldDutyTime.TabIndex = 11
        Me.sldDutyTime.TickFrequency = 10
        Me.sldDutyTime.Value = 50
        '
        'cmdPulser
        '
        Me.cmdPulser.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdPulser.Location = New System.Drawing.Point(259, 127)
        Me.cmdPulser.Name = "cmdPulser"
        Me.cmdPulser.Size = New System.Drawing.Size(75, 23)
        Me.cmdPulser.TabIndex = 10
        Me.cmdPulser.Text = "Start"
        Me.cmdPulser.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(420, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ShowSmallClockToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(165, 6)
        '
        'ShowSmallClockToolStripMenuItem
        '
        Me.ShowSmallClockToolStripMenuItem.CheckOnClick = True
        Me.ShowSmallClockToolStripMenuItem.Name = "ShowSmallClockToolStripMenuItem"
        Me.ShowSmallClockToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ShowSmallClockToolStripMenuItem.Text = "Show Small Clock"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(165, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SerialPortToolStripMenuItem, Me.SoundCardLevelsToolStripMenuItem, Me.ToolStripMenuItem3, Me.RunInTrayToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Settings"
        '
        'SerialPortToolStripMenuItem
        '
        Me.SerialPortToolStripMenuItem.Name = "SerialPortToolStripMenuItem"
        Me.SerialPortToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.SerialPortToolStripMenuItem.Text = "Settings..."
        '
        'SoundCardLevelsToolStripMenuItem
        '
        Me.SoundCardLevelsToolStripMenuItem.Name = "SoundCardLevelsToolStripMenuItem"
        Me.SoundCardLevelsToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.SoundCardLevelsToolStripMenuItem.Text = "Sound Card..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(142, 6)
        '
        'RunInTrayToolStripMenuItem
        '
        Me.RunInTrayToolStripMenuItem.CheckOnClick = True
        Me.RunInTrayToolStripMenuItem.Name = "RunInTrayToolStripMenuItem"
        Me.RunInTrayToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.RunInTrayToolStripMenuItem.Text = "Run In Tray"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem1, Me.ToolStripMenuItem5, Me.LicenseManagerToolStripMenuItem, Me.EmailRenriRexSoftwareToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.RevisionHistoryTroubleReportsToolStripMenuItem, Me.ToolStripMenuItem4, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(268, 22)
        Me.HelpToolStripMenuItem1.Text = "Help..."
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(265, 6)
        '
        'LicenseManagerToolStripMenuItem
        '
        Me.LicenseManagerToolStripMenuItem.Name = "LicenseManagerToolStripMenuItem"
        Me.LicenseManagerToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.LicenseManagerToolStripMenuItem.Text = "License Manager..."
        '
        'EmailRenriRexSoftwareToolStripMenuItem
        '
        Me.EmailRenriRexSoftwareToolStripMenuItem.Name = "EmailRenriRexSoftwareToolStripMenuItem"
        Me.EmailRenriRexSoftwareToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.EmailRenriRexSoftwareToolStripMenuItem.Text = "Email RenriRex Software..."
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates..."
        '
        'RevisionHistoryTroubleReportsToolStripMenuItem
        '
        Me.RevisionHistoryTroubleReportsToolStripMenuItem.Name = "RevisionHistoryTroubleReportsToolStripMenuItem"
        Me.RevisionHistoryTroubleReportsToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.RevisionHistoryTroubleReportsToolStripMenuItem.Text = "Revision History && Trouble Reports..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(265, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.AboutToolStripMenuItem.Text = "About..."
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Double Click to Restore" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right Click for Options" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RestoreToolStripMenuItem, Me.SendIDToolStripMenuItem, Me.ShowSmallClockToolStripMenuItem1, Me.CloseToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(169, 92)
        '
        'RestoreToolStripMenuItem
        '
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.RestoreToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.RestoreToolStripMenuItem.Text = "Restore"
        '
        'SendIDToolStripMenuItem
        '
        Me.SendIDToolStripMenuItem.Name = "SendIDToolStripMenuItem"
        Me.SendIDToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SendIDToolStripMenuItem.Text = "Send ID"
        '
        'ShowSmallClockToolStripMenuItem1
        '
        Me.ShowSmallClockToolStripMenuItem1.CheckOnClick = True
        Me.ShowSmallClockToolStripMenuItem1.Name = "ShowSmallClockToolStripMenuItem1"
        Me.ShowSmallClockToolStripMenuItem1.Size = New System.Drawing.Size(168, 22)
        Me.ShowSmallClockToolStripMenuItem1.Text = "Show Small Clock"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CloseToolStripMenuItem.Text = "Exit"
        '
        'lblConnected
        '
        Me.lblConnected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnected.Location = New System.Drawing.Point(28, 462)
        Me.lblConnected.Name = "lblConnected"
        Me.lblConnected.Size = New System.Drawing.Size(368, 23)
        Me.lblConnected.TabIndex = 2
        Me.lblConnected.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblConnected.UseMnemonic = False
        '
        'txtDebug
        '
        Me.txtDebug.Location = New System.Drawing.Point(422, 58)
        Me.txtDebug.Multiline = True
        Me.txtDebug.Name = "txtDebug"
        Me.txtDebug.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDebug.Size = New System.Drawing.Size(251, 230)
        Me.txtDebug.TabIndex = 3
        '
        'frmmain
        '
        Me.AcceptButton = Me.cmdSend
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdPulser
        Me.ClientSize = New System.Drawing.Size(420, 494)
        Me.Controls.Add(Me.txtDebug)
        Me.Controls.Add(Me.lblConnected)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmmain"
        Me.Text = "RenriRex Automatic Cw Identifier & Pulser"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.sldIdAudioLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldTone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldTimeInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.sldWpm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.sldPulserLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldDutyTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
