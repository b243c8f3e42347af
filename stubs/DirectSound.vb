' Stand-in for Managed DirectX's Microsoft.DirectX.DirectSound, which has no build for Mono.
' A plain sound card: the buffer keeps what is written to it and, while it plays, prints each
' volume change with the milliseconds since Play, so a run shows the keying.
Namespace Global.Microsoft.DirectX.DirectSound

    Public Enum CooperativeLevel
        Normal = 1
        Priority = 2
    End Enum

    Public Enum WaveFormatTag As Short
        Pcm = 1
    End Enum

    Public Enum LockFlag
        None = 0
    End Enum

    Public Enum BufferPlayFlags
        [Default] = 0
        Looping = 1
    End Enum

    Public Class DeviceInformation
        Public Property Description As String
        Public Property DriverGuid As Guid
    End Class

    ''' <summary>Entry 0 is the primary driver; the sound card follows it.</summary>
    Public Class DevicesCollection
        Private ReadOnly Devices As New List(Of DeviceInformation) From {
            New DeviceInformation With {.Description = "Primary Sound Driver", .DriverGuid = Guid.Empty},
            New DeviceInformation With {.Description = "Speakers (Stand-in Sound Card)", .DriverGuid = New Guid("5a1e7d2c-0000-4000-8000-000000000001")}}

        Default Public ReadOnly Property Item(ByVal index As Integer) As DeviceInformation
            Get
                Return Devices(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Devices.Count
            End Get
        End Property
    End Class

    Public Structure WaveFormat
        Public Property FormatTag As WaveFormatTag
        Public Property SamplesPerSecond As Integer
        Public Property BitsPerSample As Short
        Public Property Channels As Short
        Public Property BlockAlign As Short
        Public Property AverageBytesPerSecond As Integer
    End Structure

    Public Class BufferDescription
        Public Property BufferBytes As Integer
        Public Property GlobalFocus As Boolean
        Public Property LocateInSoftware As Boolean
        Public Property ControlEffects As Boolean
        Public Property ControlVolume As Boolean
        Public Property ControlPan As Boolean
        Public Property Control3D As Boolean
        Public Property CanGetCurrentPosition As Boolean
        Public Property ControlPositionNotify As Boolean
        Public Property Format As WaveFormat
    End Class

    Public Class BufferCaps
        Public Property BufferBytes As Integer
    End Class

    Public Class Device
        Implements IDisposable
        Public ReadOnly Property DeviceGuid As Guid

        Public Sub New(ByVal deviceGuid As Guid)
            Me.DeviceGuid = deviceGuid
        End Sub

        Public Sub SetCooperativeLevel(ByVal owner As IntPtr, ByVal level As CooperativeLevel)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SecondaryBuffer
        Implements IDisposable
        Private ReadOnly Stopwatch As New Stopwatch
        Private _volume As Integer
        Public ReadOnly Property Caps As New BufferCaps
        ''' <summary>The samples last written, as the card would play them.</summary>
        Public ReadOnly Property Data As Short()
        Public ReadOnly Property Playing As Boolean
            Get
                Return Stopwatch.IsRunning
            End Get
        End Property

        Public Sub New(ByVal description As BufferDescription, ByVal parent As Device)
            Caps.BufferBytes = description.BufferBytes
            _Data = New Short(description.BufferBytes \ 2 - 1) {}
        End Sub

        Public Sub Write(ByVal offset As Integer, ByVal samples As Short(), ByVal flags As LockFlag)
            Array.Copy(samples, 0, Data, offset \ 2, Math.Min(samples.Length, Data.Length - offset \ 2))
        End Sub

        ''' <summary>
        ''' An empty body here; in DirectSound this moves the play cursor to the given byte offset.
        ''' </summary>
        Public Sub SetCurrentPosition(ByVal position As Integer)
        End Sub

        ''' <summary>
        ''' The flags are ignored: unlike DirectSound, a buffer played without Looping keeps Playing
        ''' true until Stop instead of stopping at its end.
        ''' </summary>
        Public Sub Play(ByVal priority As Integer, ByVal flags As BufferPlayFlags)
            Stopwatch.Restart()
        End Sub

        Public Sub [Stop]()
            Stopwatch.Reset()
        End Sub

        ''' <summary>
        ''' Any value is kept here, whereas DirectSound accepts only hundredths of a decibel from
        ''' -10000 to 0 and throws outside that range.
        ''' </summary>
        Public Property Volume As Integer
            Get
                Return _volume
            End Get
            Set(ByVal value As Integer)
                If value <> _volume AndAlso Playing Then Console.WriteLine("DirectSound volume " & value & " at " & Stopwatch.ElapsedMilliseconds & " ms")
                _volume = value
            End Set
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
        End Sub
    End Class

End Namespace
