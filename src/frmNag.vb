#Region " Imports "

Imports System.IO.Ports
Imports Microsoft.Win32

#End Region

Public Class frmNag

#Region " Types and Constants "

    ''' <summary>
    ''' Limit in seconds: 18000 / 3600 = 5 hours, the same figure shown by Str(5) in the welcome
    ''' text.
    ''' </summary>
    Private Const TimeOut As Integer = 18000

    ''' <summary>
    ''' Cumulative seconds of use; frmNag_Load sets it and the FormClosing handler compares it with
    ''' TimeOut.
    ''' </summary>
    Private TimeUsed As Integer

#End Region

#Region " Event Procedures "

    ''' <summary>
    ''' Saves the window position, then checks the limit; End stops the whole application, not just
    ''' this form.
    ''' </summary>
    Private Sub frmNag_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveWindowPos(Me)
        ' The test is strictly greater, so exactly 18000 seconds still passes.
        If TimeUsed > TimeOut Then

            MsgBox("Evaluation Time has Expired", MsgBoxStyle.Information, Application.ProductName)
            End

        End If

    End Sub

    Private Sub frmNag_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim IX As Integer
        Dim Value(4) As Integer


        GetWindowPos(Me)

        ' Any slot whose read fails keeps this zero.
        Value(0) = 0
        Value(1) = 0
        Value(2) = 0
        Value(3) = 0
        Value(4) = 0


        Label1.Text = "Thank you for Evaluating the RenriRex Automatic CW Identifier and Pulser" & vbCr & vbCr & _
                      "You may use the Evaluation Copy for a total of" & Str(5) & " cumulative hours."

        SaveSetting(Application.ProductName, "License", "TrialVersion", True)
        SaveSetting(Application.ProductName, "License", "TrialLicense", "0000000000000000000000000")

        ' Retrieve any saved time used from Registry
        Try

            ' A missing key gives Nothing, which becomes 0, and a missing value gives the default
            ' 0. The first read that throws skips the remaining reads, but values already read are
            ' kept.
            Value(0) = My.Computer.Registry.GetValue(
            "HKEY_CURRENT_USER\SOFTWARE\Camor Software(Cw)\", "TimeUsed", 0)

            Value(1) = My.Computer.Registry.GetValue(
           "HKEY_CURRENT_USER\SOFTWARE\Adobe\Applications", "NetTimeUsed(Cw)", 0)

            Value(2) = GetSetting(Application.ProductName, "License", "TimeUsed", 0)


            Value(3) = My.Computer.Registry.GetValue(
           "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Version(Cw)", "Version", 0)

            Value(4) = My.Computer.Registry.GetValue(
           "HKEY_CURRENT_USER\SOFTWARE\Google\Mapper(Cw)", "Coordinates", 0)

        Catch ex As Exception


        End Try

        ' Takes the largest of the five copies, so lowering or deleting some of them does not
        ' reduce the count; e.g. 100, 0, 250, 0, 0 gives 250.
        TimeUsed = Value(0)

        For IX = 0 To 4

            If Value(IX) > TimeUsed Then

                TimeUsed = Value(IX)

            End If
        Next

        ' Adds the whole seconds between the two frmmain times.
        TimeUsed += DateDiff("s", frmmain.AppStartTime, frmmain.AppEndTime)

        lblTimeUsed.Text = "Cumulative Time Used : " & ConvertSeconds(TimeUsed)

        ' Past the limit this goes negative, and each field prints with a minus sign.
        lblTimeLeft.Text = "Time Remaining : " & ConvertSeconds(TimeOut - TimeUsed)

        ' Writes the new total back to all five places, so every copy matches the maximum.
        SaveSetting(Application.ProductName, "License", "TimeUsed", TimeUsed)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Camor Software(Cw)\", "TimeUsed", TimeUsed)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Adobe\Applications\", "NetTimeUsed(Cw)", TimeUsed)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Version(Cw)\", "Version", TimeUsed)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Google\Mapper(Cw)", "Coordinates", TimeUsed)

    End Sub

    ''' <summary>
    ''' Splits seconds into hh:mm:ss; e.g. 3725 → 1 h, 125 s left → 2 min, 5 s → "01:02:05". Hours
    ''' above 99 print more digits.
    ''' </summary>
    Private Function ConvertSeconds(ByVal nTimeinSeconds As Long) As String

        Dim nHours, nMins, nSecs As Long

        nHours = nTimeinSeconds \ 3600
        nTimeinSeconds = nTimeinSeconds Mod 3600
        nMins = nTimeinSeconds \ 60
        nSecs = nTimeinSeconds Mod 60

        Return (Format(nHours, "00") & ":" & Format(nMins, "00") & ":" & Format(nSecs, "00"))

    End Function

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click

        ' Cleared so the license dialog is not kept beneath this form.
        TopMost = False
        frmLicenseManager.ShowDialog()

        If frmmain.LicenseGood Then

            Button2.Enabled = False

            ' Zeroing before Close keeps the FormClosing check from ending the application.
            TimeUsed = 0

            SaveSetting(Application.ProductName, "License", "TimeUsed", TimeUsed)

            Close()

        End If

    End Sub

#End Region

End Class
