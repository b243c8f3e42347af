''' <summary>
''' Runs the program as its own process, with a home and an X display of its own so that nothing
''' else on screen or in the settings is shared, and clicks its windows as a user does, through
''' xdotool. Dispose ends what it started.
''' </summary>
Public Class OwnScreen
    Implements IDisposable
    Public ReadOnly Home As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    Private ReadOnly Display As String
    Private ReadOnly Started As New List(Of Process)
    ''' <summary>When set, what starts here reads this kernel release as its OS version (../shared/tools/uname.c).</summary>
    Public KernelRelease As String

    Public Sub New()
        Dim Number As Integer = 200
        While IO.File.Exists("/tmp/.X11-unix/X" & Number)
            Number += 1
        End While
        Display = ":" & Number
        Started.Add(Process.Start(New ProcessStartInfo("Xvfb", Display & " -screen 0 1024x768x24") With {.UseShellExecute = False, .RedirectStandardError = True}))
        Assert.True(ProgramUnderTest.WaitFor(Function() IO.File.Exists("/tmp/.X11-unix/X" & Number)))
    End Sub

    Private Function Command(ByVal FileName As String, ByVal Arguments As String) As ProcessStartInfo
        Dim Info As New ProcessStartInfo(FileName, Arguments) With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Info.EnvironmentVariables("HOME") = Home
        Info.EnvironmentVariables("DISPLAY") = Display
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        If KernelRelease IsNot Nothing Then
            Info.EnvironmentVariables("LD_PRELOAD") = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "uname.so") & " " & Info.EnvironmentVariables("LD_PRELOAD")
            Info.EnvironmentVariables("UNAME_RELEASE") = KernelRelease
        End If
        Return Info
    End Function

    ''' <summary>Saves these settings, and "No Comm" as the primary port, then starts the program.</summary>
    Public Function StartProgram(ParamArray Settings As String()) As Process
        Dim Save As ProcessStartInfo = Command("csharp", "-r:Microsoft.VisualBasic")
        Save.RedirectStandardInput = True
        Using Saving As Process = Process.Start(Save)
            For Each Setting In {"""SerialPort"", ""PrimaryPort"", ""No Comm"""}.Concat(Settings)
                Saving.StandardInput.WriteLine("Microsoft.VisualBasic.Interaction.SaveSetting(""" & ProgramUnderTest.App & """, " & Setting & ");")
            Next
            Saving.StandardInput.Close()
            Saving.WaitForExit()
        End Using
        Started.Insert(0, Process.Start(Command("mono", "MelroRix.exe")))
        Return Started(0)
    End Function

    ''' <summary>The id of the newest window on this screen whose name matches, waiting up to 30 s for it.</summary>
    Public Function FindWindow(ByVal Name As String) As String
        Dim Search As ProcessStartInfo = Command("timeout", "30 xdotool search --sync --onlyvisible --name """ & Name & """")
        Search.RedirectStandardOutput = True
        Using Searching As Process = Process.Start(Search)
            Dim Window As String = Searching.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).LastOrDefault()
            Searching.WaitForExit()
            Assert.True(Window IsNot Nothing, "no window " & Name)
            Return Window
        End Using
    End Function

    ''' <summary>Clicks at a place in a window, as a user does.</summary>
    Public Sub Click(ByVal Window As String, Optional ByVal X As Integer = 5, Optional ByVal Y As Integer = 5)
        Process.Start(Command("xdotool", "mousemove --window " & Window & " " & X & " " & Y & " click 1")).WaitForExit()
    End Sub

    ''' <summary>Clicks the button with this text.</summary>
    Public Sub ClickButton(ByVal Text As String)
        Click(FindWindow("^" & Text & "$"))
    End Sub

    ''' <summary>Opens the main window's menu at this place on its strip and clicks the item at that place, as a user does.</summary>
    Public Sub ClickMenu(ByVal MenuX As Integer, ByVal ItemX As Integer, ByVal ItemY As Integer)
        Dim Menu As String = FindWindow("^MenuStrip1$")
        Click(Menu, MenuX, 14)
        Thread.Sleep(1000)
        Click(Menu, ItemX, ItemY)
    End Sub

    ''' <summary>Opens the main window's File menu and clicks its Exit item, as a user does.</summary>
    Public Sub ClickFileExit()
        ClickMenu(30, 63, 75)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Running In Started
            If Not Running.HasExited Then Running.Kill()
        Next
    End Sub
End Class
