''' <summary>
''' Lets the user pick the playback device and set master and wave output volume and mute, through
''' frmmain.OutputMixer or, when the OS version string starts with "6", partly through vistadll.
''' Load fills the device list, restores the stored choice and calls InitControls, which finds the
''' mixer controls, keeps their destination, source and control indexes in the form's fields, and
''' sets the sliders and check boxes from the current values. The Scroll and CheckedChanged handlers
''' move the shared mixer back onto those stored indexes before each write and commit. Changing the
''' device saves the choice and, once loading is over, recreates the devices and reruns
''' InitControls. Closing saves the window position and the mixer state.
''' </summary>
Public Class frmSoundCard
    ''' <summary>
    ''' Enumerated once, when the form is built; entry 0 is left out of the combo box, so combo
    ''' items and collection entries differ by one.
    ''' </summary>
    Dim SoundDevices As New Microsoft.DirectX.DirectSound.DevicesCollection
    ''' <summary>
    ''' Each index stays -1 until InitControls finds its control. InitControls never resets them, so
    ''' a value from an earlier run stays until a later run overwrites it.
    ''' </summary>
    Dim WaveMuteControlNumber As Short = -1
    Dim WaveVolumeSource As Short = -1
    Dim WaveVolumeDest As Short = -1
    Dim WaveMuteSource As Short = -1
    Dim WaveMuteDest As Short = -1
    Dim WaveVolumeControlNumber As Short = -1
    Dim MasterControlNumber As Short = -1
    Dim MasterSourceNumber As Short = -1
    Dim MasterDestNumber As Short = -1
    Dim MasterMuteControlNumber As Short = -1
    Dim MasterMuteSourceNumber As Short = -1
    Dim MasterMuteDestNumber As Short = -1

    ''' <summary>
    ''' True only while Load runs, so the SelectedIndexChanged raised by restoring the saved device
    ''' does not recreate the devices.
    ''' </summary>
    Dim FormLoading As Boolean = False

    Private Sub frmSoundCard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Under Mono, Application.Exit raises this again once the main window has closed the form.
        If IsDisposed Then Exit Sub
        ' The mixer state is stored so it can be restored later; GetMixerState's by-reference
        ' argument is not used.
        Call SaveWindowPos(Me)
        Dim Dummy As Short
        SaveSetting(Application.ProductName, "SoundCard", "WaveMixer", frmmain.OutputMixer.GetMixerState(Dummy))
        ' The first character of the OS version string picks the branch here and in every handler
        ' below: "6" selects the vistadll path.
        If My.Computer.Info.OSVersion.Substring(0, 1) = "6" Then SaveSetting(Application.ProductName, "SoundCard", "VistaSettings", vistadll.GetVistaSettings)

        ' Lets frmmain tell that the window is no longer open.
        frmmain.SoundCardShowing = False
    End Sub

    Private Sub frmSoundCard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call GetWindowPos(Me)
        frmmain.SoundCardShowing = True

        FormLoading = True
        For C = 1 To SoundDevices.Count - 1
            ' The loop starts at 1, so the first collection entry never becomes a choice.
            cmbSoundDevice.Items.Add(SoundDevices(C).Description)
        Next

        ' The default is entry 1, or none when the collection holds no more than entry 0. Setting
        ' SelectedItem raises SelectedIndexChanged, which FormLoading keeps from recreating the
        ' devices.
        cmbSoundDevice.SelectedItem = GetSetting(Application.ProductName, "SoundCard", "PlayBack", If(SoundDevices.Count > 1, SoundDevices(1).Description, ""))

        ' Runs while FormLoading is still True, so the controls are read for the devices frmmain
        ' already has.
        Call InitControls()
        FormLoading = False

    End Sub
    Private Sub InitControls()
        'Use to detect if we have a Loopback 1 available indisaster scenario
        'if NOT then find a Wave audio destination and control
        If My.Computer.Info.OSVersion.Substring(0, 1) = "6" Then
            Dim RetVal As Integer
            'A new IF ..  for VISTA ONLY as it's a total rewrite
            sldMasterVolume.Value = vistadll.GetMasterVolume(RetVal)
            If (RetVal = 0) Then
                sldMasterVolume.Enabled = True
            Else
                sldMasterVolume.Enabled = False
            End If
            ' Assigning Checked raises CheckedChanged when the value changes, so the handler
            ' writes the same state back. Assigning a slider's Value does not raise Scroll.
            chkMasterMute.Checked = vistadll.GetMasterMute(RetVal)
            If (RetVal = 0) Then
                chkMasterMute.Enabled = True
            Else
                chkMasterMute.Enabled = False
            End If

            With frmmain.OutputMixer
                ' There is no Exit For, so the last control whose name contains "VOL" wins. The
                ' mute search below instead takes the first match.
                For x = 0 To .NControls - 1
                    .ControlNumber = x
                    If .ControlName.ToUpper.Contains("VOL") Then
                        WaveVolumeControlNumber = .ControlNumber
                    End If
                Next
                If WaveVolumeControlNumber <> -1 Then
                    sldWaveVolume.Enabled = True
                    .ControlNumber = WaveVolumeControlNumber
                    ' Integer division scales the raw value to the slider. For example, 65500 \
                    ' 655 = 100.
                    sldWaveVolume.Value = .GetControlValue(0) \ 655
                Else
                    sldWaveVolume.Enabled = False
                    sldWaveVolume.Value = 0
                End If
                For x = 0 To .NControls - 1
                    .ControlNumber = x
                    If .ControlName.ToUpper.Contains("MUT") Then
                        ' Any nonzero control value counts as muted.
                        chkWaveMute.Checked = CBool(.GetControlValue(0))
                        WaveMuteControlNumber = .ControlNumber
                        Exit For
                    End If
                Next

            End With
        Else
            Dim VolumeLeft As Single
            Dim VolumeRight As Single
            Dim dwVal As Int16

            With frmmain.OutputMixer
                ' A return of 0 means found. The mixer is then left on that control, which is why
                ' its ControlNumber, DestNumber and SourceNumber are read next.
                If .GetGenericVolume(1024, 32, VolumeLeft, VolumeRight) = 0 Then
                    'We have found Volume control.. So use it!
                    MasterControlNumber = .ControlNumber
                    MasterDestNumber = .DestNumber
                    MasterSourceNumber = .SourceNumber
                    sldMasterVolume.Enabled = True
                    ' The slider comes from the raw control value, not from VolumeLeft. For
                    ' example, 65535 \ 655 = 100.
                    sldMasterVolume.Value = .GetControlValue(0) \ 655
                Else
                    sldMasterVolume.Enabled = False
                    sldMasterVolume.Value = 0
                End If
                If .GetGenericSelect(1024, 32, dwVal) = 0 Then
                    MasterMuteControlNumber = .ControlNumber
                    MasterMuteDestNumber = .DestNumber
                    MasterMuteSourceNumber = .SourceNumber
                    chkMasterMute.Enabled = True
                    ' A nonzero value is muted, as the handler below writes it.
                    chkMasterMute.Checked = dwVal <> 0
                Else
                    chkMasterMute.Enabled = False
                End If
                ' This is the same search as the master volume above, with 31 in place of 32. Here
                ' the slider takes VolumeLeft directly.
                If .GetGenericVolume(1024, 31, VolumeLeft, VolumeRight) = 0 Then
                    WaveVolumeControlNumber = .ControlNumber
                    WaveVolumeDest = .DestNumber
                    WaveVolumeSource = .SourceNumber

                    sldWaveVolume.Enabled = True
                    sldWaveVolume.Value = CInt(VolumeLeft)

                    Dim ControlInfo As Short
                    'Need to find mute control index for wave out
                    ControlInfo = .GetGenericSelect(1024, 31, dwVal)
                    ' With no mute control found, the mixer still stands on the volume control.
                    If ControlInfo = 0 Then
                        WaveMuteDest = .DestNumber
                        WaveMuteSource = .SourceNumber
                        WaveMuteControlNumber = .ControlNumber
                        dwVal = .GetControlValue(0)
                        ' Only a value of exactly 1 counts as muted. The non-Vista wave mute
                        ' handler writes 1 or 0 to match.
                        chkWaveMute.Checked = dwVal = 1
                        chkWaveMute.Enabled = True
                    Else
                        chkWaveMute.Enabled = False
                    End If
                Else
                    'Must find TYPE loop back with a volume.. There are several
                    'How to choose.. might have to have a List box..
                    Dim DestinationSelected As Boolean = False
                    Dim DestinationType As Int16
                    Dim DestinationId As Int16
                    Dim SourceType As Int16
                    Dim SourceId As Int16
                    Dim ControlType As Int16
                    Dim ControlFlags As Int16
                    Dim ControlId As Integer
                    Dim Dummy As Int16
                    Dim Dummy2 As Int16
                    Dim Dummy3 As Integer

                    ' Places the mixer on a destination. Each of its sources is then tested for a
                    ' usable wave volume control.
                    .FindDest(5, 49)
                    For s = 0 To .NSources - 1
                        .SourceNumber = s
                        .GetSourceInfo(SourceType, SourceId, Dummy, Dummy2)
                        .GetDestInfo(DestinationType, DestinationId, Dummy, Dummy2)
                        ' The Dummy variables only take by-reference outputs that are not used.
                        .GetControlInfo(ControlType, ControlFlags, Dummy, ControlId, Dummy3)
                        'OK found a possible Line In 1
                        'Look for a Control WAV and a Desctination Dest R or Dest L
                        If .ControlName.ToUpper.Contains("WAV") Or ControlType = 133 And SourceType = 31 And DestinationId = 53 Then
                            WaveVolumeControlNumber = .ControlNumber
                            WaveVolumeDest = .DestNumber
                            WaveVolumeSource = .SourceNumber
                            sldWaveVolume.Value = .GetControlValue(0) \ 655
                            sldWaveVolume.Enabled = True
                            'Now we need the mute Control for this volume control
                            'We should be able to find it fairly easy ON the line
                            For x = 0 To .NControls - 1
                                .ControlNumber = x
                                .GetControlInfo(ControlType, ControlFlags, Dummy, ControlId, Dummy3)
                                If ControlType = 453 Then
                                    'Must be the mute for the volume as it's the only mute to find on the line!
                                    WaveMuteSource = .SourceNumber
                                    WaveMuteDest = .DestNumber
                                    WaveMuteControlNumber = .ControlNumber
                                    chkWaveMute.Enabled = True
                                    dwVal = .GetControlValue(0)
                                    chkWaveMute.Checked = dwVal = 1
                                    Exit For
                                End If
                            Next
                            ' The first matching source ends the search.
                            DestinationSelected = True
                            Exit For
                        End If
                    Next
                    ' Only this path disables both wave controls when nothing matched.
                    If Not DestinationSelected Then
                        chkWaveMute.Enabled = False
                        sldWaveVolume.Enabled = False
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub cmbSoundDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSoundDevice.SelectedIndexChanged
        ' The choice is saved before the FormLoading check, so the selection restored during Load
        ' is written back too.
        SaveSetting(Application.ProductName, "SoundCard", "PlayBack", cmbSoundDevice.SelectedItem)
        If FormLoading Then Return
        Try
            ' InitControls reruns only when CreateDevices returns True. An exception leaves the
            ' controls as they were and shows the message.
            If frmmain.CreateDevices() Then
                InitControls()
            End If
        Catch ex As Exception
            MsgBox("Unable to Initalize sound Device : " + cmbSoundDevice.SelectedItem, MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Closing raises FormClosing, which saves the window position and mixer state.
        Me.Close()
    End Sub

    Private Sub sldMasterVolume_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sldMasterVolume.Scroll
        Dim RetVal As Integer
        If My.Computer.Info.OSVersion.Substring(0, 1) = "6" Then
            ' The vistadll path takes the slider value unscaled, and RetVal is not checked.
            vistadll.SetMasterVolume(sldMasterVolume.Value, RetVal)
        Else

            With frmmain.OutputMixer
                ' The shared mixer may have been moved by other calls, so the stored indexes are
                ' set before writing.
                .DestNumber = MasterDestNumber
                .SourceNumber = MasterSourceNumber
                .ControlNumber = MasterControlNumber
                ' Channels 0 and 1 get the same value, which takes effect on
                ' CommitNewControlValue. For example, slider 100 gives CInt(CSng(100 * 655.35)) =
                ' 65535.
                .PutNewControlValue(0, CInt(CSng(sldMasterVolume.Value * 655.35)))
                .PutNewControlValue(1, CInt(CSng(sldMasterVolume.Value * 655.35)))
                .CommitNewControlValue()
            End With
        End If
    End Sub

    Private Sub sldWaveVolume_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sldWaveVolume.Scroll
        If My.Computer.Info.OSVersion.Substring(0, 1) = "6" Then
            Dim X As Integer
            ' This path scales by 655, so slider 100 writes 65500, which reads back as 100. It
            ' also sets only the control number and channel 0.
            X = sldWaveVolume.Value * 655
            With frmmain.OutputMixer
                .ControlNumber = WaveVolumeControlNumber
                .PutNewControlValue(0, X)
                .CommitNewControlValue()
            End With
        Else

            With frmmain.OutputMixer
                .DestNumber = WaveVolumeDest
                .SourceNumber = WaveVolumeSource
                .ControlNumber = WaveVolumeControlNumber
                .PutNewControlValue(0, CInt(CSng(sldWaveVolume.Value * 655.35)))
                .PutNewControlValue(1, CInt(CSng(sldWaveVolume.Value * 655.35)))
                .CommitNewControlValue()
            End With
        End If
    End Sub

    Private Sub chkMasterMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMasterMute.CheckedChanged
        Dim RetVal As Integer
        If My.Computer.Info.OSVersion.Substring(0, 1) = "6" Then
            'OK if the win version is Vista .. use the Vista library
            vistadll.SetMasterMute(chkMasterMute.Checked, RetVal)
        Else
            With frmmain.OutputMixer
                .DestNumber = MasterMuteDestNumber
                .SourceNumber = MasterMuteSourceNumber
                .ControlNumber = MasterMuteControlNumber
                ' The check box's Boolean is passed straight to both channels.
                .PutNewControlValue(0, chkMasterMute.Checked)
                .PutNewControlValue(1, chkMasterMute.Checked)
                .CommitNewControlValue()
            End With
        End If
    End Sub

    Private Sub chkWaveMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWaveMute.CheckedChanged
        Dim dwVal As Int16
        If My.Computer.Info.OSVersion.Substring(0, 1) = "6" Then
            With frmmain.OutputMixer
                .ControlNumber = WaveMuteControlNumber
                ' Only the control number is set and only channel 0 is written.
                .PutNewControlValue(0, chkWaveMute.Checked)
                .CommitNewControlValue()
            End With
        Else
            ' Converted to 1 or 0 so the value matches the "= 1" test used when reading it back.
            dwVal = IIf(chkWaveMute.Checked, 1, 0)
            With frmmain.OutputMixer
                .DestNumber = WaveMuteDest
                .SourceNumber = WaveMuteSource
                .ControlNumber = WaveMuteControlNumber
                .PutNewControlValue(0, dwVal)
                .PutNewControlValue(1, dwVal)
                .CommitNewControlValue()
            End With
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Reads the controls again from the current mixer state.
        InitControls()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim frm As New Form
        ' A new Form object, never shown, is passed as the help window's owner. Help topic "50" is
        ' opened from the file next to the executable.
        Help.ShowHelp(frm, Application.StartupPath + "\CwIdentifier2012.chm", HelpNavigator.TopicId, "50")
    End Sub
End Class
