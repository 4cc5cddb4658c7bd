Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Namespace Global.ZALDETIA.Libraries

    ''' <summary>
    ''' This machine's network state, read from its own interfaces; nothing is contacted.
    ''' </summary>
    Public Class Network

        ''' <summary>
        ''' The first IPv4 address of this machine, or "" when it has none.
        ''' </summary>
        Public Function LocalIP() As String
            For Each address As IPAddress In Dns.GetHostEntry(Dns.GetHostName()).AddressList
                If address.AddressFamily = AddressFamily.InterNetwork Then Return address.ToString()
            Next
            Return ""
        End Function

        ''' <summary>
        ''' True when an interface other than loopback is up and has a gateway.
        ''' </summary>
        Public Function IsInternetConnected() As Boolean
            If Not NetworkInterface.GetIsNetworkAvailable() Then Return False
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If nic.OperationalStatus = OperationalStatus.Up AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback _
                    AndAlso nic.GetIPProperties().GatewayAddresses.Count > 0 Then Return True
            Next
            Return False
        End Function

    End Class

End Namespace
