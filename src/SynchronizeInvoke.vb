' Provides setters that change a Windows Forms control's property from any thread. Each one checks
' InvokeRequired. Off the UI thread, it marshals a delegate pointing back at itself to the
' control's thread, where the check is false and the property is assigned directly. Every setter
' except ChangeText waits for the UI thread to finish through Invoke.
Imports System.Windows.Forms

Public Module SynchronizeInvoke

    ' Synchronizers
    Public Delegate Sub ChangeTextDelegate(ByVal ctrl As System.Windows.Forms.Control, ByVal v As String)
    Public Sub ChangeText(ByVal ctrl As System.Windows.Forms.Control, ByVal v As String)
        If ctrl.InvokeRequired Then
            Try
                ' BeginInvoke queues the call and returns at once, so the caller never waits for
                ' the text to appear. A failure to queue is swallowed, which leaves the text
                ' unchanged.
                ctrl.BeginInvoke(New ChangeTextDelegate(AddressOf ChangeText), New Object() {ctrl, v})
            Catch ex As Exception
            End Try
        Else
            ctrl.Text = v
        End If
    End Sub
    Public Delegate Sub ChangeTextAppendDelegate(ByVal ctrl As System.Windows.Forms.TextBox, ByVal v As String)
    Public Sub ChangeTextAppend(ByVal ctrl As System.Windows.Forms.TextBox, ByVal v As String)
        If ctrl.InvokeRequired Then
            Try
                ' Invoke blocks until the UI thread has appended, so successive appends from one
                ' worker thread keep their order. Exceptions from this call are discarded.
                ctrl.Invoke(New ChangeTextDelegate(AddressOf ChangeTextAppend), New Object() {ctrl, v})
            Catch ex As Exception
            End Try
        Else
            ' Each call adds v followed by a CRLF, so appending "a" and then "b" leaves "a", a
            ' line break, "b" and a line break.
            ctrl.Text = ctrl.Text + v + vbCrLf
        End If
    End Sub
    Public Delegate Sub ChangeEnableDelegate(ByVal ctrl As System.Windows.Forms.Control, ByVal v As Boolean)
    Public Sub ChangeEnableValue(ByVal ctrl As System.Windows.Forms.Control, ByVal v As Boolean)
        ' The Try covers both branches, so an error from marshaling or from setting Enabled is
        ' discarded, and the caller never sees it.
        Try
            If ctrl.InvokeRequired Then
                ctrl.Invoke(New ChangeEnableDelegate(AddressOf ChangeEnableValue), New Object() {ctrl, v})
            Else
                ctrl.Enabled = v
            End If
        Catch
        End Try
    End Sub
    Public Delegate Sub ChangeRadioCheckedDelegate(ByVal ctrl As System.Windows.Forms.Control, ByVal v As Boolean)
    Public Sub ChangeRadioChecked(ByVal ctrl As System.Windows.Forms.RadioButton, ByVal v As Boolean)
        ' This setter and the ones after it have no Try, so an exception from Invoke or from the
        ' assignment reaches the caller.
        If ctrl.InvokeRequired Then
            ctrl.Invoke(New ChangeRadioCheckedDelegate(AddressOf ChangeRadioChecked), New Object() {ctrl, v})
        Else
            ctrl.Checked = v
        End If
    End Sub
    Public Delegate Sub ChangeForeColorDelegate(ByVal ctrl As System.Windows.Forms.Control, ByVal v As System.Drawing.Color)
    Public Sub ChangeForeColor(ByVal ctrl As System.Windows.Forms.Control, ByVal v As System.Drawing.Color)
        If ctrl.InvokeRequired Then
            ctrl.Invoke(New ChangeForeColorDelegate(AddressOf ChangeForeColor), New Object() {ctrl, v})
        Else
            ctrl.ForeColor = v
        End If
    End Sub
    Public Delegate Sub ChangeProgressBarStyleDelegate(ByVal ctrl As System.Windows.Forms.Control, ByVal v As Integer)
    Public Delegate Sub ChangeValueDelegate(ByVal ctrl As System.Windows.Forms.ProgressBar, ByVal v As Integer)
    Public Sub ChangeValue(ByVal ctrl As System.Windows.Forms.ProgressBar, ByVal v As Integer)
        If ctrl.InvokeRequired Then
            ctrl.Invoke(New ChangeValueDelegate(AddressOf ChangeValue), New Object() {ctrl, v})
        Else
            ' ProgressBar throws ArgumentOutOfRangeException when v lies outside its Minimum to
            ' Maximum range.
            ctrl.Value = v
        End If
    End Sub
    Public Sub ChangeBarStyle(ByVal ctrl As System.Windows.Forms.ProgressBar, ByVal v As Integer)
        If ctrl.InvokeRequired Then
            ctrl.Invoke(New ChangeValueDelegate(AddressOf ChangeBarStyle), New Object() {ctrl, v})
        Else
            ' The integer is cast to ProgressBarStyle, so 0 gives Blocks, 1 gives Continuous and 2
            ' gives Marquee.
            ctrl.Style = CType(v, ProgressBarStyle)
        End If
    End Sub
    Public Delegate Sub ChangeSliderValueDelegate(ByVal ctrl As System.Windows.Forms.TrackBar, ByVal v As Int64)
    Public Sub ChangeSliderValue(ByVal ctrl As System.Windows.Forms.TrackBar, ByVal v As Int64)
        If ctrl.InvokeRequired Then
            ctrl.Invoke(New ChangeSliderValueDelegate(AddressOf ChangeSliderValue), New Object() {ctrl, v})
        Else
            ' TrackBar throws ArgumentOutOfRangeException when v lies outside its Minimum to
            ' Maximum range.
            ctrl.Value = v
        End If
    End Sub
    Public Delegate Sub ChangeMenuEnableValueDelegate(ByVal ctrl As System.Windows.Forms.MenuStrip, ByVal v As Int64)
    Public Sub ChangeMenuEnable(ByVal ctrl As System.Windows.Forms.MenuStrip, ByVal v As Integer)
        If ctrl.InvokeRequired Then
            ctrl.Invoke(New ChangeMenuEnableValueDelegate(AddressOf ChangeMenuEnable), New Object() {ctrl, v})
        Else
            ' CBool maps 0 to False and any other integer, such as 1 or -1, to True.
            ctrl.Enabled = CBool(v)
        End If
    End Sub
End Module
