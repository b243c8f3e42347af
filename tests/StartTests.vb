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

    ''' <summary>The id of the on-screen window whose name matches, found through xdotool.</summary>
    Friend Shared Function FindWindow(ByVal Name As String) As String
        Dim Search As Process = Process.Start(New ProcessStartInfo("timeout", "30 xdotool search --sync --onlyvisible --name """ & Name & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Window As String = Search.StandardOutput.ReadLine()
        Search.WaitForExit()
        Assert.NotNull(Window)
        Return Window
    End Function

    ''' <summary>Clicks the on-screen button with this text, as a user does.</summary>
    Friend Shared Sub ClickButton(ByVal Text As String)
        Process.Start("xdotool", "mousemove --window " & FindWindow("^" & Text & "$") & " 5 5 click 1").WaitForExit()
    End Sub

    ''' <summary>Starts the program in a home of its own, where these settings are saved first.</summary>
    Friend Shared Function StartInOwnHome(ByRef Home As String, ParamArray Settings As String()) As Process
        Home = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim Save As New ProcessStartInfo("csharp", "-r:Microsoft.VisualBasic") With {.UseShellExecute = False, .RedirectStandardInput = True}
        Dim Start As New ProcessStartInfo("mono", "MelroRix.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Save.EnvironmentVariables("HOME") = Home
        Start.EnvironmentVariables("HOME") = Home
        Start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using Saving As Process = Process.Start(Save)
            For Each Setting In {"""SerialPort"", ""PrimaryPort"", ""No Comm"""}.Concat(Settings)
                Saving.StandardInput.WriteLine("Microsoft.VisualBasic.Interaction.SaveSetting(""" & ProgramUnderTest.App & """, " & Setting & ");")
            Next
            Saving.StandardInput.Close()
            Saving.WaitForExit()
        End Using
        Return Process.Start(Start)
    End Function

    <Fact>
    Public Sub TheProgramEndsOnceTheTrialHasPassedFiveHours()
        Using Program As Process = StartInOwnHome(Nothing, """License"", ""TimeUsed"", ""18001""")
            ClickButton("Continue")
            ClickButton("OK")
            Assert.True(Program.WaitForExit(20000))
        End Using
    End Sub

End Class
