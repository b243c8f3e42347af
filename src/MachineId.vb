Imports System.Net.NetworkInformation

''' <summary>
''' Identifies this machine by the hardware addresses of its network adapters, which Windows and
''' Mono both read.
''' </summary>
Module MachineId
    Public Function GetMachineId() As String
        Dim Addresses = From Adapter In NetworkInterface.GetAllNetworkInterfaces()
                        Where Adapter.NetworkInterfaceType <> NetworkInterfaceType.Loopback
                        Select Address = Adapter.GetPhysicalAddress().ToString()
                        Where Address <> "" Order By Address
        Return String.Join("", Addresses)
    End Function
End Module
