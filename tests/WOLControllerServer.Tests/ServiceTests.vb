Imports System.Net.Sockets
Imports ATFramework.Common

''' <summary>The WOLControllerServer service class on loopback, with two users and three groups.</summary>
Public Class ServiceTests
    Implements IDisposable

    Private Const Port As Integer = 40140
    Private myService As WolService

    Public Sub New()
        Files.Clear()
        Files.WriteGroups("0|Office|127.0.0.1|||||0|PC1=001122334455,PC2=001122334466",
                          "0|Lab|127.0.0.1|||||0|PC3=0A0B0C0D0E0F",
                          "1|Remote||127.0.0.1|40141|||0|PC4=001122334499")
        Files.WriteUsers("one|p1|0", "two|p2|0,1,2")
        Files.WritePort(Port)
        myService = Service.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Service.Stop(myService)
    End Sub

    <Fact>
    Public Sub StopClosesThePort()
        Using myClient As New TcpClient("127.0.0.1", Port)
        End Using
        ' A connect succeeds while the service runs and throws SocketException once it is stopped.
        ' The service is started again so Dispose has one to stop.
        Service.Stop(myService)
        Assert.Throws(Of SocketException)(Sub() Call New TcpClient("127.0.0.1", Port).Close())
        myService = Service.Start()
        Using myClient As New TcpClient("127.0.0.1", Port)
        End Using
    End Sub

    <Fact>
    Public Sub AnswersTheUsersGroupsAndAGroupsComputers()
        ' GET with a user and password answers "0:" then id:title for each group the user may see,
        ' joined by semicolons. Adding a group id answers that group's computers as "name - MAC".
        Assert.Equal("0:0:Office;1:Lab;2:Remote", Service.Ask(Port, "GET:two:p2"))
        Assert.Equal("0:0:Office", Service.Ask(Port, "GET:one:p1"))
        Assert.Equal("0:PC1 - 001122334455;PC2 - 001122334466", Service.Ask(Port, "GET:two:p2:0"))
    End Sub

    <Fact>
    Public Sub RefusesWrongUserPasswordOrGroup()
        ' A bad login without a group answers 0:9999. With a group, a group outside the user's
        ' list or a bad password answers 9.
        Assert.Equal("0:9999", Service.Ask(Port, "GET:two:bad"))
        Assert.Equal("0:9999", Service.Ask(Port, "GET:nobody:p1"))
        Assert.Equal("9", Service.Ask(Port, "GET:one:p1:1"))
        Assert.Equal("9", Service.Ask(Port, "GET:two:bad:1"))
        Using lan As UdpWatcher = Files.Listen(7)
            ' Send requests refused for the same reasons return False, and nothing reaches port 7.
            Assert.False(Tcp.SendSockets("localhost", Port, SendRequest("one", "p1", 1, "0A0B0C0D0E0F"), Kagi))
            Assert.False(Tcp.SendSockets("localhost", Port, SendRequest("one", "bad", 0, "001122334455"), Kagi))
            Assert.Empty(lan.Received)
        End Using
    End Sub

    <Fact>
    Public Sub SendRequestWakesTheAskedComputersOfTheGroup()
        Using lan As UdpWatcher = Files.Listen(7), wan As UdpWatcher = Files.Listen(40141)
            ' FFFFFFFFFFFF is not an Office computer and is skipped; the other two are woken in
            ' request order. Group 2 is the WAN group, so its MAC goes to port 40141.
            Assert.True(Tcp.SendSockets("localhost", Port, SendRequest("two", "p2", 0, "001122334466", "FFFFFFFFFFFF", "001122334455"), Kagi))
            Assert.True(Tcp.SendSockets("localhost", Port, SendRequest("two", "p2", 2, "001122334499"), Kagi))
            Assert.Equal(New String() {"001122334466", "001122334455"}, lan.Received.ToArray)
            Assert.Equal(New String() {"001122334499"}, wan.Received.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub InstallerRegistersTheServiceUnderItsName()
        Using myInstaller As New ProjectInstaller
            ' The installer holds exactly one ServiceInstaller, whose name must equal the service
            ' class's name, and exactly one ServiceProcessInstaller.
            Dim myServiceInstaller As ServiceProcess.ServiceInstaller = myInstaller.Installers.OfType(Of ServiceProcess.ServiceInstaller).Single
            Assert.Equal(myService.ServiceName, myServiceInstaller.ServiceName)
            Assert.Equal("WOLControllerServer", myServiceInstaller.ServiceName)
            Assert.Single(myInstaller.Installers.OfType(Of ServiceProcess.ServiceProcessInstaller))
        End Using
    End Sub

    ''' <summary>The send request as frmMain.doBroadcast builds it.</summary>
    Private Shared Function SendRequest(ByVal user As String, ByVal pass As String, ByVal group As Integer, ByVal ParamArray macs() As String) As String
        ' KaishiTag comes first, then user, password and group, each followed by HumeiThree, then
        ' every MAC followed by HumeiOne. For example, user two, pass p2, group 0 and MACs A and B
        ' give KaishiTag, two, HumeiThree, p2, HumeiThree, 0, HumeiThree, A, HumeiOne, B,
        ' HumeiOne.
        Return KaishiTag & user & HumeiThree & pass & HumeiThree & group.ToString & HumeiThree & String.Concat(macs.Select(Function(m) m & HumeiOne))
    End Function

End Class
