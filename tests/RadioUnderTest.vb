''' <summary>
''' The radio stand-in (stubs/Radio) as a process of its own, on a pty pair whose program end is
''' Port. What it prints is kept; Operate types a line on its standard input, as its operator.
''' </summary>
Public Class RadioUnderTest
    Implements IDisposable
    Public ReadOnly Port As String
    Private ReadOnly Radio As Process
    Private ReadOnly Output As New Concurrent.ConcurrentQueue(Of String)

    Public Sub New(ByVal Model As String, ByVal Port As String, Optional ByVal Civ As String = "")
        Me.Port = Port
        Dim Program As String = Stub("Radio/bin/Debug/net48/Radio.exe")
        Radio = Process.Start(New ProcessStartInfo("mono", String.Join(" ", Program, """" & Model & """", Port, "/tmp/radio" & IO.Path.GetFileName(Port), Civ)) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        AddHandler Radio.OutputDataReceived, Sub(Sender, Line) If Line.Data IsNot Nothing Then Output.Enqueue(Line.Data)
        Radio.BeginOutputReadLine()
        Assert.True(ProgramUnderTest.WaitFor(Function() Printed(" on " & Port)), "the radio did not start")
    End Sub

    ''' <summary>The full path of a file in the project's stubs/ folder.</summary>
    Public Shared Function Stub(ByVal File As String) As String
        Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs", File))
    End Function

    Public ReadOnly Property Lines As List(Of String)
        Get
            Return Output.ToList()
        End Get
    End Property

    Public Function Printed(ByVal Text As String) As Boolean
        Return Output.Any(Function(Line) Line.Contains(Text))
    End Function

    Public Sub Operate(ByVal Line As String)
        Radio.StandardInput.WriteLine(Line)
    End Sub

    ''' <summary>Ends the radio and waits for its cable to go.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Radio.HasExited Then Radio.Kill()
        Radio.WaitForExit()
        Assert.True(ProgramUnderTest.WaitFor(Function() Not IO.File.Exists(Port)), "the cable stayed")
    End Sub
End Class
