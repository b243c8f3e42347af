Public Class frmSmallClock

    Private Sub frmSmallClock_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Under Mono, Application.Exit raises this again once the main window has closed the form.
        If IsDisposed Then Exit Sub
        Windows.SaveWindowPos(Me)
        frmmain.SmallClockShowing = False
        frmmain.ShowSmallClockToolStripMenuItem.Checked = False
        Timer1.Dispose()
    End Sub

    Private Sub frmSmallClock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Windows.GetWindowPos(Me)
        frmmain.SmallClockShowing = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim minutes As Integer
        Dim seconds As Integer
        minutes = frmmain.TimeToId \ 60
        seconds = frmmain.TimeToId Mod 60
        ' Mod keeps the sign of TimeToId, so an overdue count (-5 gives -5) shows 00 seconds.
        If seconds < 0 Then seconds = 0
        lblClock.Text = Format(minutes, "00") & ":" & Format(seconds, "00")
    End Sub

    ''' <summary>
    ''' Only sets ManualSend for the main window to act on.
    ''' </summary>
    Private Sub lblClock_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClock.DoubleClick
        frmmain.ManualSend = True
    End Sub
End Class
