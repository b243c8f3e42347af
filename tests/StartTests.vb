''' <summary>
''' Tests start-up licensing: the trial nag around the main window, refusal of a stored key, and
''' ending once trial time runs out. Tests drive the program either in-process through
''' ProgramUnderTest or as a separate process on an OwnScreen, clicking dialogs by caption.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensBehindTheTrialNagAndCloses()
        Dim Program As New ProgramUnderTest()
        Assert.Equal(1, Program.NagsShown)
        Assert.EndsWith("(Evaluation Copy)", Program.OnUi(Function() Program.Main.Text))
        Program.Dispose()
        ' Disposing closes the program, which shows the nag again, so the count rises from one to
        ' two.
        Assert.Equal(2, Program.NagsShown)
        Assert.Empty(Program.Messages)
    End Sub

    <Fact>
    Public Sub VerifyKeyRefusesAKeyMadeForAnotherMachine()
        Dim Hash As Byte() = New Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(Text.Encoding.ASCII.GetBytes(ProgramUnderTest.App & "0A1B2C3D4E5F"))
        ' Only the first 20 hex digits of the hash are stored; Finally removes the setting so
        ' later tests start without a key.
        SaveSetting(ProgramUnderTest.App, "License", "License", BitConverter.ToString(Hash).Replace("-", "").Substring(0, 20))
        Try
            Assert.False(MelroRix.License.VerifyKey())
        Finally
            DeleteSetting(ProgramUnderTest.App, "License", "License")
        End Try
    End Sub

    <Fact>
    Public Sub TheProgramEndsOnceTheTrialHasPassedFiveHours()
        Using Screen As New OwnScreen()
            ' 18001 is one past five hours in seconds (5 × 3600 = 18000), so the trial counts as
            ' over.
            Dim Program As Process = Screen.StartProgram("""License"", ""TimeUsed"", ""18001""")
            Screen.ClickButton("Continue")
            Screen.ClickButton("OK")
            Assert.True(Program.WaitForExit(20000))
        End Using
    End Sub

End Class
