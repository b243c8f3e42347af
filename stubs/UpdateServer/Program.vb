Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Stand-in for the maker's update server, which can't be had. It answers on 127.0.0.1 as the
''' web proxy that http_proxy names, so the program's own addresses reach it, and serves each
''' request's last path segment from a folder: the version file and the download.
''' Usage: UpdateServer [port [folder]]; the defaults are 8080 and the files folder beside it.
''' </summary>
Module Program
    Sub Main(ByVal Args As String())
        Dim Port As Integer = If(Args.Length > 0, CInt(Args(0)), 8080)
        Dim Folder As String = If(Args.Length > 1, Args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files"))
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Console.WriteLine("Update server on 127.0.0.1:" & Port & " serving " & Folder)
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient(), Stream As NetworkStream = Client.GetStream()
                Dim Reader As New StreamReader(Stream)
                Dim Request As String = Reader.ReadLine()
                While Reader.ReadLine() <> ""
                End While
                Dim Address As String = Request.Split(" "c)(1)
                Dim FileName As String = Path.Combine(Folder, Address.Substring(Address.LastIndexOf("/"c) + 1))
                Console.WriteLine(Request)
                Dim Body As Byte() = If(File.Exists(FileName), File.ReadAllBytes(FileName), New Byte() {})
                Dim Status As String = If(File.Exists(FileName), "200 OK", "404 Not Found")
                Dim Header As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & Status & vbCrLf & "Content-Length: " & Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                Stream.Write(Header, 0, Header.Length)
                Stream.Write(Body, 0, Body.Length)
            End Using
        Loop
    End Sub
End Module
