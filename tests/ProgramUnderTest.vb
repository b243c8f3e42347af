<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's main form, its default instance, on a UI thread of its own as the program
''' does, and answers its dialogs as a user would: the trial nag by its Continue button (Button1),
''' a message box by closing it, after keeping its text in Messages.
''' </summary>
Public Class ProgramUnderTest
    Implements IDisposable
    Public Main As MelroRix.frmmain
    Public NagsShown As Integer
    Public ReadOnly Messages As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly UiThread As New Thread(AddressOf RunUi)
    Private ReadOnly Shown As New ManualResetEvent(False)

    Public Sub New(Optional ByVal PrimaryPort As String = "No Comm")
        SaveSetting(Application.ProductName, "SerialPort", "PrimaryPort", PrimaryPort)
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

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf Dialog Is MelroRix.frmNag AndAlso Dialog.Visible Then
                NagsShown += 1
                DirectCast(Dialog, MelroRix.frmNag).Button1.PerformClick()
            ElseIf Dialog.GetType().Name = "MessageBoxForm" AndAlso Dialog.Visible Then
                Messages.Enqueue(Dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dialog))
                Dialog.BeginInvoke(New Action(AddressOf Dialog.Close))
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

    ''' <summary>Waits up to the timeout for the condition, checked every 50 ms.</summary>
    Public Shared Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Milliseconds As Integer = 10000) As Boolean
        Dim Clock As Stopwatch = Stopwatch.StartNew()
        While Not Condition()
            If Clock.ElapsedMilliseconds > Milliseconds Then Return False
            Thread.Sleep(50)
        End While
        Return True
    End Function

    ''' <summary>Closes the main window as File, Exit does, and waits for the program to end.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If UiThread.IsAlive Then Main.BeginInvoke(New Action(AddressOf Main.Close))
        Assert.True(UiThread.Join(60000), "the program did not end")
    End Sub
End Class
