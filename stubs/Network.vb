' Stand-in for one member of the Visual Basic runtime: My.Computer.Network.DownloadFile, whose
' progress dialog (showUI) throws inside Mono's runtime. It downloads the file with no dialog,
' through the same web proxy settings; the other members are the runtime's own.
Namespace My

    Partial Friend Class MyComputer
        Private ReadOnly _network As New DownloadNetwork

        Public Shadows ReadOnly Property Network As DownloadNetwork
            Get
                Return _network
            End Get
        End Property
    End Class

    Friend Class DownloadNetwork
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean)
            If Not overwrite AndAlso IO.File.Exists(destinationFileName) Then Throw New IO.IOException("The destination file already exists: " & destinationFileName)
            Using Client As New Net.WebClient With {.Credentials = New Net.NetworkCredential(userName, password)}
                Client.DownloadFile(address, destinationFileName)
            End Using
        End Sub
    End Class

End Namespace
