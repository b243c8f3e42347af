Imports System.IO.Ports
Imports System.Text
Imports System.Threading

''' <summary>
''' Stand-in for a radio on the end of a serial cable. Started with a model name from the Serial
''' Port dialog's list, the port the program will open and the other end's name, it makes the pty
''' pair (stubs/cable/pair) and simulates one radio: VFO A and B, mode and transmit state. It
''' answers the text CAT family (Kenwood, Yaesu, Elecraft, Flex), Yaesu's binary CAT (FT-857,
''' FT-897, FT-920, FT-1000, FT-1000MP) and Icom CI-V in the forms the program reads; it transmits
''' while its RTS or DTR input is raised or a CAT command keys it, and
''' "tx" and "rx" on its standard input key it as a microphone does, raising its RTS and DTR (the
''' program's CTS and DSR). It prints each command it gets and each change of state, and "Key down"
''' and "Key up" as its DTR input (a CW key line) follows the Morse.
''' Usage: Radio MODEL PORT END [CIV-ADDRESS-HEX]; run it and the program with LD_PRELOAD naming
''' libmodemlines.so (the cable stand-in, built beside it).
''' With HRD for PORT the radio is reached instead through a stand-in for the HRD IP server (a host
''' program) on localhost port 7809, in the framing and with the commands the program uses.
''' </summary>
Module Program
    Private Name, Model As String
    Private Civ As Byte
    Private ReadOnly Vfos As Long() = {14070000, 7040000}
    Private Vfo As Integer
    Private Mode As Integer = 1 ' 0 LSB, 1 USB, 3 CW (2 on the FT-857 and FT-897)
    Private CatTx, MicTx, LineTx As Boolean
    Private Port As SerialPort
    Private ReadOnly Lock As New Object

    Sub Main(ByVal Args As String())
        Name = Args(0)
        Model = Args(0).ToUpper()
        Dim Binary As Boolean = {"FT-857", "FT-897", "FT-920", "FT-1000", "FT-1000MP"}.Contains(Model)
        Civ = If(Args.Length > 3, Convert.ToByte(Args(3), 16), CByte(&H76))
        Dim Microphone As New Thread(AddressOf ReadOperator) With {.IsBackground = True}
        If Args(1) = "HRD" Then
            ServeHrd(Microphone)
            Return
        End If
        Dim Pair As Process = Process.Start(New ProcessStartInfo(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../cable/pair"), Args(1) & " " & Args(2)) With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not Pair.HasExited Then Pair.Kill()
        While Not IO.File.Exists(Args(2))
            Thread.Sleep(100)
        End While
        Thread.Sleep(300)
        Port = New SerialPort(Args(2)) With {.Encoding = Encoding.ASCII, .ReadTimeout = SerialPort.InfiniteTimeout}
        Port.Open()
        Console.WriteLine(Model & " on " & Args(1) & " (" & Args(2) & "), VFO A " & Vfos(0) & ", mode " & Mode)
        Microphone.Start()
        Dim Lines As New Thread(AddressOf WatchLines) With {.IsBackground = True}
        Lines.Start()
        Dim Text As New StringBuilder
        Dim Frame As New List(Of Byte)
        Do
            Dim Value As Integer = Port.ReadByte()
            If Model.StartsWith("IC") Or Binary Then
                Frame.Add(CByte(Value))
                If If(Binary, Frame.Count = 5, Value = &HFD) Then
                    If Binary Then AnswerYaesu(Frame.ToArray()) Else Answer(Frame.ToArray())
                    Frame.Clear()
                End If
            ElseIf Value = AscW(";"c) Then
                Answer(Text.ToString())
                Text.Clear()
            Else
                Text.Append(ChrW(Value))
            End If
        Loop
    End Sub

    Private ReadOnly Property Transmitting As Boolean
        Get
            Return CatTx Or MicTx Or LineTx
        End Get
    End Property

    Private Sub SetState(ByRef State As Boolean, ByVal Value As Boolean, ByVal What As String)
        SyncLock Lock
            Dim Before As Boolean = Transmitting
            State = Value
            If Transmitting <> Before Then Console.WriteLine(If(Transmitting, "TX", "RX") & " (" & What & ")")
        End SyncLock
    End Sub

    Private Sub Tune(ByVal Index As Integer, ByVal Frequency As Long)
        Vfos(Index) = Frequency
        Console.WriteLine("VFO " & "AB"(Index) & " " & Frequency)
    End Sub

    Private Sub SetMode(ByVal Value As Integer)
        Mode = Value
        Console.WriteLine("Mode " & Mode)
    End Sub

    Private Sub ReadOperator()
        Do
            Dim Line As String = Console.ReadLine()
            If Line Is Nothing Then Exit Do
            If Line.Trim() = "tx" Or Line.Trim() = "rx" Then
                If Port IsNot Nothing Then
                    Port.RtsEnable = Line.Trim() = "tx"
                    Port.DtrEnable = Line.Trim() = "tx"
                End If
                SetState(MicTx, Line.Trim() = "tx", "microphone")
            End If
        Loop
    End Sub

    Private Sub WatchLines()
        Dim Key As Boolean
        Do
            SetState(LineTx, Port.CtsHolding Or Port.DsrHolding, "RTS/DTR input")
            If Port.DsrHolding <> Key Then
                Key = Not Key
                Console.WriteLine(If(Key, "Key down", "Key up"))
            End If
            Thread.Sleep(10)
        Loop
    End Sub

    Private Function Digits(ByVal Frequency As Long) As String
        Return Frequency.ToString().PadLeft(If(Model.Contains("KENWD") Or Model.Contains("ELECRAFT") Or Model.Contains("FLEX"), 11, 8), "0"c)
    End Function

    Private Sub Reply(ByVal Text As String)
        Port.Write(Text & ";")
    End Sub

    ''' <summary>The text family: a query gets its value back; a command with a value sets it.</summary>
    Private Sub Answer(ByVal Command As String)
        Console.WriteLine("CAT " & Command & ";")
        Dim Name As String = New String(Command.TakeWhile(Function(C) Not Char.IsDigit(C)).ToArray())
        Dim Value As String = Command.Substring(Name.Length)
        Select Case Name
            Case "FA", "FB", "ZZFA"
                Dim Index As Integer = If(Name = "FB", 1, 0)
                If Value = "" Then Reply(Name & Digits(Vfos(Index))) Else Tune(Index, CLng(Value))
            Case "FT"
                If Value = "" Then Reply("FT" & Vfo) Else Vfo = CInt(Value)
            Case "MD"
                Dim Family As Boolean = Not (Model.Contains("KENWD") Or Model.Contains("ELECRAFT"))
                If Value = "" Or (Family And Value.Length = 1) Then
                    Reply("MD" & If(Family, Value, "") & Mode)
                Else
                    SetMode(CInt(Value.Substring(Value.Length - 1)))
                End If
            Case "ZZMD"
                If Value = "" Then Reply("ZZMD" & Mode.ToString("00")) Else SetMode(CInt(Value))
            Case "TX", "ZZTX", "TQ"
                If Value = "" And (Name <> "TX" Or Not Model.Contains("KENWD") And Not Model.Contains("ELECRAFT")) Then
                    Reply(Name & If(Transmitting, 1, 0))
                Else
                    SetState(CatTx, Value <> "0", "CAT")
                End If
            Case "RX"
                SetState(CatTx, False, "CAT")
            Case "IF"
                Reply("IF" & Digits(Vfos(Vfo)).PadLeft(11, "0"c) & "     +0000000" & "00" & If(Transmitting, 1, 0) & Mode & "0000000 ")
        End Select
    End Sub

    ''' <summary>Icom CI-V: the frame comes back as the echo, then the answer at the radio's address.</summary>
    Private Sub Answer(ByVal Frame As Byte())
        Console.WriteLine("CI-V " & BitConverter.ToString(Frame))
        Port.Write(Frame, 0, Frame.Length)
        If Frame.Length < 6 OrElse Frame(2) <> Civ Then Return
        Dim Data As Byte() = Frame.Skip(5).Take(Frame.Length - 6).ToArray()
        Dim Answer As New List(Of Byte) From {&HFE, &HFE, &HE0, Civ, Frame(4)}
        Select Case Frame(4)
            Case &H3
                Answer.AddRange(ToBcd(Vfos(Vfo), 5).Reverse())
            Case &H4
                Answer.AddRange({CByte(Mode), CByte(1)})
            Case &H1C
                If Data.Length = 1 Then
                    Answer.AddRange({Data(0), CByte(If(Transmitting, 1, 0))})
                Else
                    SetState(CatTx, Data(1) <> 0, "CAT")
                    Answer = New List(Of Byte) From {&HFE, &HFE, &HE0, Civ, &HFB}
                End If
            Case Else
                If Frame(4) = &H0 Or Frame(4) = &H5 Then
                    Tune(Vfo, FromBcd(Data.Reverse()))
                ElseIf Frame(4) = &H6 Then
                    SetMode(Data(0))
                End If
                Answer = New List(Of Byte) From {&HFE, &HFE, &HE0, Civ, &HFB}
        End Select
        Answer.Add(&HFD)
        Port.Write(Answer.ToArray(), 0, Answer.Count)
    End Sub

    ''' <summary>A number as Count BCD bytes, the most significant first.</summary>
    Private Function ToBcd(ByVal Value As Long, ByVal Count As Integer) As Byte()
        Dim Text As String = Value.ToString().PadLeft(Count * 2, "0"c)
        Return Enumerable.Range(0, Count).Select(Function(Index) Convert.ToByte(Text.Substring(Index * 2, 2), 16)).ToArray()
    End Function

    Private Function FromBcd(ByVal Bytes As IEnumerable(Of Byte)) As Long
        Return CLng(String.Concat(Bytes.Select(Function(B) B.ToString("X2"))))
    End Function

    ''' <summary>
    ''' Yaesu's binary CAT: four data bytes, then the opcode. A frequency is four BCD bytes in tens of
    ''' hertz, the least significant first on the FT-1000 and FT-1000MP; an all-zero 0A reads it. The
    ''' transmit state is bit 7 of the first byte read. 0C takes the mode from the first data byte or
    ''' the fourth, as the program sends both, and the FT-920 reads and sets USB as 40. 07 sets the
    ''' mode on the FT-857 and FT-897, and F7 reads their transmit state.
    ''' </summary>
    Private Sub AnswerYaesu(ByVal Frame As Byte())
        Console.WriteLine("CAT " & BitConverter.ToString(Frame))
        Dim Data As Byte() = Frame.Take(4).ToArray()
        Dim Reversed As Boolean = Model.StartsWith("FT-1000")
        Dim Frequency As Byte() = ToBcd(Vfos(Vfo) \ 10, 4)
        If Reversed Then Array.Reverse(Frequency)
        Dim Answer As Byte() = {}
        Select Case Frame(4)
            Case &H3
                Answer = Frequency.Concat({CByte(Mode)}).ToArray()
            Case &H1, &HA
                If Frame(4) = &HA And Data.All(Function(B) B = 0) Then
                    Answer = Frequency.Concat({CByte(0)}).ToArray()
                Else
                    Tune(Vfo, FromBcd(If(Reversed, Data.Reverse(), Data)) * 10)
                End If
            Case &H7
                SetMode(Data(0))
            Case &HF7, &HFA
                ReDim Answer(If(Frame(4) = &HF7, 0, If(Model = "FT-920", 7, 4)))
                Answer(0) = CByte(If(Transmitting, &H80, 0))
            Case &HC
                SetMode(If((Data(0) Or Data(3)) = &H40, 1, Data(0) Or Data(3)))
            Case &H8, &H88
                SetState(CatTx, Frame(4) = &H8, "CAT")
            Case &HF
                SetState(CatTx, Data(3) <> 0, "CAT")
            Case &H10
                ReDim Answer(If(Model = "FT-920", 27, 15))
                Answer(If(Model = "FT-1000", 11, 7)) = CByte(If(Model = "FT-920" And Mode = 1, &H40, Mode))
        End Select
        Port.Write(Answer, 0, Answer.Length)
    End Sub

    Private ReadOnly HrdModes As String() = {"LSB", "USB", "AM", "CW", "FM"}

    ''' <summary>
    ''' The HRD IP server: each request is a 16-byte header, whose first four bytes give the whole
    ''' length, then the command in UTF-16 after a context such as "[1] "; the reply comes back in
    ''' the same framing, ended by a zero character.
    ''' </summary>
    Private Sub ServeHrd(ByVal Microphone As Thread)
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 7809)
        Listener.Start()
        Console.WriteLine(Model & " on HRD (localhost:7809), VFO A " & Vfos(0) & ", mode " & Mode)
        Microphone.Start()
        Do
            Dim Client As Net.Sockets.TcpClient = Listener.AcceptTcpClient()
            Dim Serving As New Thread(Sub() ServeHrdClient(Client)) With {.IsBackground = True}
            Serving.Start()
        Loop
    End Sub

    Private Sub ServeHrdClient(ByVal Client As Net.Sockets.TcpClient)
        Using Stream As Net.Sockets.NetworkStream = Client.GetStream()
            Do
                Dim Header(15) As Byte
                If Not ReadAll(Stream, Header) Then Exit Do
                Dim Command(BitConverter.ToInt32(Header, 0) - 17) As Byte
                If Not ReadAll(Stream, Command) Then Exit Do
                Dim Answer As Byte() = Encoding.Unicode.GetBytes(AnswerHrd(Encoding.Unicode.GetString(Command).Split(ChrW(0))(0)) & ChrW(0))
                Dim Reply(15 + Answer.Length) As Byte
                BitConverter.GetBytes(Reply.Length).CopyTo(Reply, 0)
                Array.Copy(Header, 4, Reply, 4, 12)
                Answer.CopyTo(Reply, 16)
                Stream.Write(Reply, 0, Reply.Length)
            Loop
        End Using
        Client.Close()
    End Sub

    Private Function ReadAll(ByVal Stream As IO.Stream, ByVal Buffer As Byte()) As Boolean
        Dim Count As Integer = 0
        While Count < Buffer.Length
            Dim Read As Integer = Stream.Read(Buffer, Count, Buffer.Length - Count)
            If Read = 0 Then Return False
            Count += Read
        End While
        Return True
    End Function

    ''' <summary>Answers from the radio's state; a command that sets something gets "OK".</summary>
    Private Function AnswerHrd(ByVal Command As String) As String
        Console.WriteLine("HRD " & Command)
        Dim Words As String() = Command.Substring(Command.IndexOf("]"c) + 1).Trim().Split(" "c)
        Select Case Words(0) & " " & Words(1)
            Case "get context"
                Return "1"
            Case "get id"
                Return "HRD IP Server stand-in"
            Case "get radio"
                Return Name
            Case "get buttons"
                Return "ATT,NB,TX,TX Data,TX Alt,Tune"
            Case "get dropdowns"
                Return "AGC,Mode,Filter"
            Case "get dropdown-list"
                Return String.Join(",", HrdModes)
            Case "get dropdown-text"
                Return "Mode: " & HrdModes(Mode)
            Case "get frequency"
                Return Vfos(Vfo).ToString()
            Case "get button-select"
                Return If(Transmitting, "1", "0")
            Case "set frequency-hz"
                Tune(Vfo, CLng(Words(2)))
            Case "set dropdown"
                SetMode(CInt(Words(Words.Length - 1)))
            Case "set button-select"
                SetState(CatTx, Words(Words.Length - 1) = "1", "HRD")
        End Select
        Return "OK"
    End Function
End Module
