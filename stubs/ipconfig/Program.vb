' Stand-in for Windows' ipconfig.exe: prints this machine's IPv4 addresses, read from its network
' interfaces, in ipconfig's "IP Address. . . : a.b.c.d" line form, one adapter at a time.
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Module Program

    Sub Main()
        Console.WriteLine("IP Configuration")
        For Each adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If adapter.OperationalStatus <> OperationalStatus.Up Then Continue For
            If adapter.NetworkInterfaceType = NetworkInterfaceType.Loopback Then Continue For
            Console.WriteLine()
            Console.WriteLine("Adapter " & adapter.Name & ":")
            For Each address As UnicastIPAddressInformation In adapter.GetIPProperties().UnicastAddresses
                If address.Address.AddressFamily = AddressFamily.InterNetwork Then
                    Console.WriteLine("        IP Address. . . . . . . . . . . . : " & address.Address.ToString())
                End If
            Next
        Next
    End Sub

End Module
