''' <summary>
''' Help, Check for Updates, against the stand-in update server that the http_proxy setting
''' points the program's own addresses at.
''' </summary>
Public Class UpdateTests
    Private Const Proxy As String = "http://127.0.0.1:18431/"

    Shared Sub New()
        Environment.SetEnvironmentVariable("http_proxy", Proxy)
    End Sub

    ''' <summary>Starts the stand-in server on the proxy's port, serving the given folder.</summary>
    Private Shared Function StartServer(ByVal Folder As String) As Process
        Dim Server As String = RadioUnderTest.Stub("UpdateServer/bin/Debug/net48/UpdateServer.exe")
        Dim Started As Process = Process.Start(New ProcessStartInfo("mono", """" & Server & """ 18431 """ & Folder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Started.StandardOutput.ReadLine()
        Return Started
    End Function

    Private Shared Function CheckForUpdates() As String
        Using Program As New ProgramUnderTest()
            Program.OnUi(Sub() Program.Main.CheckForUpdatesToolStripMenuItem.PerformClick())
            Return Program.Messages.Single()
        End Using
    End Function

    <Fact>
    Public Sub NoServerGivesItsMessageAndTheSameVersionIsUpToDate()
        Assert.Equal("Error Obtaining Version from Web", CheckForUpdates())
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        IO.File.WriteAllText(IO.Path.Combine(Folder, "iderversion.txt"), "2.0.0,http://www.vendor.example/ider2012/RenriRexCwIdentV2.0.0.exe")
        Using Server As Process = StartServer(Folder)
            Try
                Assert.Equal("Your software is up to date.", CheckForUpdates())
            Finally
                Server.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ANewerVersionIsDownloadedAndASetupThatDoesNotStartIsReported()
        Using Screen As New OwnScreen(), Server As Process = StartServer(RadioUnderTest.Stub("UpdateServer/files"))
            Try
                Dim Program As Process = Screen.StartProgram()
                Screen.ClickButton("Continue")
                ' Help, then Check for Updates....
                Screen.ClickMenu(160, 248, 113)
                Screen.ClickButton("Yes")
                ' The stand-in setup program is no program that Mono starts: its message, then the program goes on.
                Screen.ClickButton("OK")
                Screen.ClickFileExit()
                Screen.ClickButton("Continue")
                Assert.True(Program.WaitForExit(20000))
            Finally
                Server.Kill()
            End Try
            Assert.Equal("Stand-in for the setup program of version 2.0.1." & vbLf, IO.File.ReadAllText(IO.Path.Combine(Screen.Home, "Downloads", "RenriRexCwIdentV2.0.1.exe")))
        End Using
    End Sub

End Class
