<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSoundCard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSoundCard))
        Me.cmbSoundDevice = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkWaveMute = New System.Windows.Forms.CheckBox
        Me.chkMasterMute = New System.Windows.Forms.CheckBox
        Me.sldWaveVolume = New System.Windows.Forms.TrackBar
        Me.sldMasterVolume = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.sldWaveVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldMasterVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbSoundDevice
        '
        Me.cmbSoundDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSoundDevice.FormattingEnabled = True
        Me.cmbSoundDevice.Location = New System.Drawing.Point(128, 36)
        Me.cmbSoundDevice.Name = "cmbSoundDevice"
        Me.cmbSoundDevice.Size = New System.Drawing.Size(271, 21)
        Me.cmbSoundDevice.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Sound Device : "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkWaveMute)
        Me.GroupBox1.Controls.Add(Me.chkMasterMute)
        Me.GroupBox1.Controls.Add(Me.sldWaveVolume)
        Me.GroupBox1.Controls.Add(Me.sldMasterVolume)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(41, 74)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(432, 138)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sound Device Levels"
        '
        'chkWaveMute
        '
        Me.chkWaveMute.AutoSize = True
        Me.chkWaveMute.Location = New System.Drawing.Point(355, 87)
        Me.chkWaveMute.Name = "chkWaveMute"
        Me.chkWaveMute.Size = New System.Drawing.Size(50, 17)
        Me.chkWaveMute.TabIndex = 5
        Me.chkWaveMute.Text = "Mute"
        Me.chkWaveMute.UseVisualStyleBackColor = True
        '
        'chkMasterMute
        '
        Me.chkMasterMute.AutoSize = True
        Me.chkMasterMute.Location = New System.Drawing.Point(355, 36)
        Me.chkMasterMute.Name = "chkMasterMute"
        Me.chkMasterMute.Size = New System.Drawing.Size(50, 17)
        Me.chkMasterMute.TabIndex = 3
        Me.chkMasterMute.Text = "Mute"
        Me.chkMasterMute.UseVisualStyleBackColor = True
        '
        'sldWaveVolume
        '
        Me.sldWaveVolume.AutoSize = False
        Me.sldWaveVolume.Location = New System.Drawing.Point(75, 83)
        Me.sldWaveVolume.Maximum = 100
        Me.sldWaveVolume.Name = "sldWaveVolume"
        Me.sldWaveVolume.Size = New System.Drawing.Size(253, 31)
        Me.sldWaveVolume.TabIndex = 4
        Me.sldWaveVolume.TickFrequency = 10
        '
        'sldMasterVolume
        '
        Me.sldMasterVolume.AutoSize = False
        Me.sldMasterVolume.Location = New System.Drawing.Point(75, 32)
        Me.sldMasterVolume.Maximum = 100
        Me.sldMasterVolume.Name = "sldMasterVolume"
        Me.sldMasterVolume.Size = New System.Drawing.Size(253, 29)
        Me.sldMasterVolume.TabIndex = 2
        Me.sldMasterVolume.TickFrequency = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Wave : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Master : "
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(398, 228)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(305, 228)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Sync"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(212, 228)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "Help"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'frmSoundCard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(509, 271)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbSoundDevice)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSoundCard"
        Me.Text = "Sound Card"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.sldWaveVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldMasterVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSoundDevice As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkWaveMute As System.Windows.Forms.CheckBox
    Friend WithEvents chkMasterMute As System.Windows.Forms.CheckBox
    Friend WithEvents sldWaveVolume As System.Windows.Forms.TrackBar
    Friend WithEvents sldMasterVolume As System.Windows.Forms.TrackBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
