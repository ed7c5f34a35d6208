' Stand-in for ATFramework.Common.Tcp (the maker's framework cannot be had): one TCP connection a
' request; the message goes out as one line encrypted with the key, the answer comes back the same way.

Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public NotInheritable Class Tcp

    ''' <summary>Sends and, when waitReply is True, reads the answer. True when the exchange completed.</summary>
    Public Overloads Shared Function SendSockets(ByVal host As String, ByVal port As Integer, ByVal message As String, ByRef reply As String, ByVal key As String, ByVal waitReply As Boolean) As Boolean
        Try
            Using myClient As New TcpClient(host, port)
                myClient.ReceiveTimeout = 15000
                Dim myStream As NetworkStream = myClient.GetStream
                Dim myWriter As New StreamWriter(myStream, New UTF8Encoding(False))
                myWriter.WriteLine(EncryptDecrypt.EncryptString(message, key, False))
                myWriter.Flush()
                If waitReply Then
                    Dim line As String = New StreamReader(myStream, Encoding.UTF8).ReadLine
                    If line Is Nothing Then Return False
                    reply = EncryptDecrypt.DecryptString(line, key)
                End If
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>True only when the other side answers "0".</summary>
    Public Overloads Shared Function SendSockets(ByVal host As String, ByVal port As Integer, ByVal message As String, ByVal key As String) As Boolean
        Dim reply As String = String.Empty
        Return SendSockets(host, port, message, reply, key, True) AndAlso reply = "0"
    End Function

End Class
