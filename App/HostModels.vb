''' <summary>
''' Wraps a single nested structure of host fields; the outer class has no other members or
''' behaviour.
''' </summary>
Public NotInheritable Class HostModels

    Public Structure HostInfo
        Public Id As Integer
        Public IpAddress As System.Net.IPAddress
        Public MacAddress As String
        Public Port As Integer
        Public Hostname As String
        Public BroadcastAddress As String
        Public RetryCount As Integer
        Public DisplayName As String
        ''' <summary>
        ''' A reference field, so copies of this structure share one table.
        ''' </summary>
        Public Records As DataTable
    End Structure

End Class
