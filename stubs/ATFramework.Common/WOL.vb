' Stand-in for ATFramework.Common.WOL (the maker's framework cannot be had): sends a Wake-on-LAN magic
' packet, six 0xFF bytes and the MAC sixteen times, over UDP with broadcast allowed.

Imports System.Net
Imports System.Net.Sockets

Public NotInheritable Class WOL

    Public Overloads Shared Sub Send(ByVal broadcast As IPAddress, ByVal mac As String, ByVal port As Integer)
        Dim macBytes() As Byte = ParseMac(mac)
        Dim packet(101) As Byte
        For i As Integer = 0 To 5
            packet(i) = &HFF
        Next
        For i As Integer = 0 To 15
            Array.Copy(macBytes, 0, packet, 6 + i * 6, 6)
        Next
        Using myClient As New UdpClient(broadcast.AddressFamily)
            myClient.EnableBroadcast = True
            myClient.Send(packet, packet.Length, New IPEndPoint(broadcast, port))
        End Using
    End Sub

    Public Overloads Shared Sub Send(ByVal host As String, ByVal mac As String, ByVal port As Integer)
        Dim address As IPAddress = Nothing
        If Not IPAddress.TryParse(host, address) Then
            address = Dns.GetHostAddresses(host).First(Function(a) a.AddressFamily = AddressFamily.InterNetwork)
        End If
        Send(address, mac, port)
    End Sub

    ''' <summary>Takes 12 hex digits, with or without "-" or ":" between them.</summary>
    Private Shared Function ParseMac(ByVal mac As String) As Byte()
        Dim digits As String = mac.Replace("-", String.Empty).Replace(":", String.Empty).Trim
        If digits.Length <> 12 Then Throw New FormatException("MAC address: " & mac)
        Dim result(5) As Byte
        For i As Integer = 0 To 5
            result(i) = Convert.ToByte(digits.Substring(i * 2, 2), 16)
        Next
        Return result
    End Function

End Class
