Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensBehindTheTrialNagAndCloses()
        Dim Program As New ProgramUnderTest()
        Assert.Equal(1, Program.NagsShown)
        Assert.EndsWith("(Evaluation Copy)", Program.OnUi(Function() Program.Main.Text))
        Program.Dispose()
        Assert.Equal(2, Program.NagsShown)
        Assert.Empty(Program.Messages)
    End Sub

    <Fact>
    Public Sub VerifyKeyRefusesAKeyMadeForAnotherMachine()
        Dim Hash As Byte() = New Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(Text.Encoding.ASCII.GetBytes(ProgramUnderTest.App & "0A1B2C3D4E5F"))
        SaveSetting(ProgramUnderTest.App, "License", "License", BitConverter.ToString(Hash).Replace("-", "").Substring(0, 20))
        Try
            Assert.False(MelroRix.License.VerifyKey())
        Finally
            DeleteSetting(ProgramUnderTest.App, "License", "License")
        End Try
    End Sub

    ''' <summary>Clicks the on-screen button with this text, as a user does, through xdotool.</summary>
    Private Shared Sub ClickButton(ByVal Text As String)
        Dim Search As Process = Process.Start(New ProcessStartInfo("timeout", "30 xdotool search --sync --onlyvisible --name ^" & Text & "$") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Window As String = Search.StandardOutput.ReadLine()
        Search.WaitForExit()
        Assert.NotNull(Window)
        Process.Start("xdotool", "mousemove --window " & Window & " 5 5 click 1").WaitForExit()
    End Sub

    <Fact>
    Public Sub TheProgramEndsOnceTheTrialHasPassedFiveHours()
        ' The program runs with a home of its own, where the trial has expired.
        Dim Home As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim Save As New ProcessStartInfo("csharp", "-r:Microsoft.VisualBasic") With {.UseShellExecute = False, .RedirectStandardInput = True}
        Dim Start As New ProcessStartInfo("mono", "MelroRix.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Save.EnvironmentVariables("HOME") = Home
        Start.EnvironmentVariables("HOME") = Home
        Using Saving As Process = Process.Start(Save)
            For Each Setting In {"""SerialPort"", ""PrimaryPort"", ""No Comm""", """License"", ""TimeUsed"", ""18001"""}
                Saving.StandardInput.WriteLine("Microsoft.VisualBasic.Interaction.SaveSetting(""" & ProgramUnderTest.App & """, " & Setting & ");")
            Next
            Saving.StandardInput.Close()
            Saving.WaitForExit()
        End Using
        Using Program As Process = Process.Start(Start)
            ClickButton("Continue")
            ClickButton("OK")
            Assert.True(Program.WaitForExit(20000))
        End Using
    End Sub

End Class
