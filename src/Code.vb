Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.IO.Ports
Imports System.Media
''' <summary>
''' Stores the sound device name and, when a port name is given, opens that serial port.
''' </summary>
Public Class Code
    Private _sounddevice As String = ""
    Private _comm As New SerialPort()
    Public Function Init(ByVal SoundDeviceName As String, ByVal CommName As String) As Boolean
        _sounddevice = SoundDeviceName
        'Must get port info here.
        If CommName <> "" Then
            ' An open port's name can't change, so another port is opened only after it closes.
            If _comm.IsOpen And _comm.PortName <> CommName Then _comm.Close()
            If _comm.IsOpen = False Then
                _comm.PortName = CommName
                _comm.Open()
            End If
        End If
        Return True
    End Function
End Class
