<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's main form, its default instance, on a UI thread of its own as the program
''' does, and answers its dialogs as a user would: the trial nag by its Continue button (Button1),
''' a message box by closing it, after keeping its text in Messages, and the program's other
''' dialogs but the licence manager by their OK or Close button, after keeping their names and
''' texts in Dialogs. What the stand-in
''' sound card prints is kept in Output.
''' </summary>
Public Class ProgramUnderTest
    Implements IDisposable
    ''' <summary>The program's settings name, its product; Application.ProductName names the caller's.</summary>
    Public Shared ReadOnly App As String = GetType(MelroRix.frmmain).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyProductAttribute), False).Cast(Of Reflection.AssemblyProductAttribute).Single().Product
    ''' <summary>The main form's Shared fields of plain values as a fresh process has them.</summary>
    Private Shared ReadOnly Fresh As Dictionary(Of Reflection.FieldInfo, Object) = GetType(MelroRix.frmmain).GetFields(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Where(Function(Field) (Field.FieldType.IsValueType Or Field.FieldType Is GetType(String)) And Not Field.IsLiteral And Not Field.IsInitOnly).ToDictionary(Function(Field) Field, Function(Field) Field.GetValue(Nothing))
    Public Main As MelroRix.frmmain
    Public NagsShown As Integer
    Public ReadOnly Messages As New Concurrent.ConcurrentQueue(Of String)
    Public ReadOnly Dialogs As New Concurrent.ConcurrentQueue(Of String)
    ''' <summary>When set, the tray warning is answered with its "don't show again" box ticked.</summary>
    Public StopTrayWarning As Boolean
    Private ReadOnly Output As New IO.StringWriter
    ''' <summary>The dialogs on screen, with the ticks they have been seen there.</summary>
    Private ReadOnly Answered As New Dictionary(Of Form, Integer)
    Private ReadOnly UiThread As New Thread(AddressOf RunUi)
    Private ReadOnly Shown As New ManualResetEvent(False)

    Public Sub New(Optional ByVal PrimaryPort As String = "No Comm")
        ' Saved first, so that the console port /dev/ttyS0 is never opened.
        SaveSetting(App, "SerialPort", "PrimaryPort", PrimaryPort)
        Assert.Equal(PrimaryPort, GetSetting(App, "SerialPort", "PrimaryPort"))
        For Each Field In Fresh
            Field.Key.SetValue(Nothing, Field.Value)
        Next
        Console.SetOut(IO.TextWriter.Synchronized(Output))
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        Assert.True(Shown.WaitOne(60000), "the main window did not open")
    End Sub

    Private Sub RunUi()
        Dim Answerer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler Answerer.Tick, AddressOf AnswerDialogs
        Answerer.Start()
        Main = MelroRix.My.MyProject.Forms.frmmain
        AddHandler Main.Shown, Sub() Shown.Set()
        Application.Run(Main)
        Answerer.Dispose()
    End Sub

    ''' <summary>
    ''' Answers a dialog from the tick after it is first seen, once its modal loop runs, and again
    ''' at each tick while it stays open; each showing is counted once. A dialog whose modal loop
    ''' missed its close (a race in Mono's Windows Forms) is hidden after two seconds.
    ''' </summary>
    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(Open) Open.Visible AndAlso Open.Modal AndAlso Not TypeOf Open Is MelroRix.frmLicenseManager).ToList()
            If Not Answered.ContainsKey(Dialog) Then
                Answered(Dialog) = 0
                AddHandler Dialog.VisibleChanged, Sub() If Not Dialog.Visible Then Answered.Remove(Dialog)
                If TypeOf Dialog Is MelroRix.frmNag Then
                    NagsShown += 1
                ElseIf Dialog.GetType().Name = "MessageBoxForm" Then
                    Messages.Enqueue(Dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dialog))
                Else
                    Dialogs.Enqueue(Dialog.Name & ": " & String.Join(" ", From Control In Dialog.Controls.Cast(Of Control)() Where Not TypeOf Control Is ButtonBase Select Control.Text))
                End If
                Continue For
            End If
            Answered(Dialog) += 1
            If Answered(Dialog) > 20 Then
                Dialog.Visible = False
            ElseIf TypeOf Dialog Is MelroRix.frmNag Then
                DirectCast(Dialog, MelroRix.frmNag).Button1.PerformClick()
            ElseIf Dialog.AcceptButton IsNot Nothing Then
                If StopTrayWarning AndAlso TypeOf Dialog Is MelroRix.frmTrayWarning Then DirectCast(Dialog, MelroRix.frmTrayWarning).chkDontShow.Checked = True
                Dialog.AcceptButton.PerformClick()
            Else
                Dialog.Close()
            End If
        Next
    End Sub

    ''' <summary>Runs the code on the program's UI thread, where its default instances live.</summary>
    Public Function OnUi(Of T)(ByVal Code As Func(Of T)) As T
        Return Main.Invoke(Code)
    End Function

    Public Sub OnUi(ByVal Code As Action)
        Main.Invoke(Code)
    End Sub

    ''' <summary>
    ''' The stand-in sound card's key-downs so far, each as the milliseconds since Play at which the
    ''' volume went up and then down again.
    ''' </summary>
    Public Function KeyDowns() As List(Of (Down As Long, Up As Long))
        Dim Lines = Output.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(Line) Line.StartsWith("DirectSound volume")).ToList()
        Dim Keying As New List(Of (Down As Long, Up As Long))
        For Index = 0 To Lines.Count - 2
            If Lines(Index).StartsWith("DirectSound volume 0 ") Then Keying.Add((Milliseconds(Lines(Index)), Milliseconds(Lines(Index + 1))))
        Next
        Return Keying
    End Function

    Private Shared Function Milliseconds(ByVal Line As String) As Long
        Return CLng(Line.Split(" "c)(4))
    End Function

    ''' <summary>Moves a slider as a user's scroll does: the new value, then its Scroll event.</summary>
    Public Sub Scroll(ByVal Slider As TrackBar, ByVal Value As Integer)
        OnUi(Sub()
                 Slider.Value = Value
                 Raise(Slider, "OnScroll")
             End Sub)
    End Sub

    ''' <summary>Raises a control's event through its protected On... method, as Windows Forms does.</summary>
    Public Shared Sub Raise(ByVal Target As Object, ByVal OnEvent As String, Optional ByVal Args As EventArgs = Nothing)
        Target.GetType().GetMethod(OnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {If(Args, EventArgs.Empty)})
    End Sub

    ''' <summary>Waits up to the timeout for the condition, checked every 50 ms.</summary>
    Public Shared Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Milliseconds As Integer = 10000) As Boolean
        Dim Clock As Stopwatch = Stopwatch.StartNew()
        While Not Condition()
            If Clock.ElapsedMilliseconds > Milliseconds Then Return False
            Thread.Sleep(50)
        End While
        Return True
    End Function

    ''' <summary>Closes the main window as a window manager's close button does (../shared/tools/wmclose.c).</summary>
    Public Sub CloseWindow()
        Process.Start(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "wmclose"), OnUi(Function() Main.Handle.ToString())).WaitForExit()
    End Sub

    ''' <summary>
    ''' Ends the program as File, Exit does, and waits for it to end, its worker threads included,
    ''' since the next program shares their Shared fields.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Main.BeginInvoke(New Action(AddressOf Main.ExitToolStripMenuItem.PerformClick))
        Catch Closed As InvalidOperationException
        End Try
        Dim Workers = From Worker In {"ClockThread", "SendOutCodeThread", "ThreadPollRadio", "ThreadPollCatPort"}
                      Select CType(GetType(MelroRix.frmmain).GetField(Worker, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Main), Thread)
        ' A program that does not end has its threads ended all the same, or they would keep the
        ' test run alive.
        If Not UiThread.Join(20000) Then
            UiThread.Abort()
            For Each Running In Workers
                Running.Abort()
            Next
            Assert.True(False, "the program did not end")
        End If
        For Each Running In Workers
            If Not Running.Join(60000) Then
                Running.Abort()
                Assert.True(False, "a worker thread did not end")
            End If
        Next
    End Sub
End Class
