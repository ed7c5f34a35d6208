''' <summary>Server groups in the main window, against the service class running on loopback.</summary>
Public Class ServerGroupTests
    Implements IDisposable

    Private Shared ReadOnly NoArgs As String() = New String() {}
    ''' <summary>
    ''' A server group, type 2, for user two at localhost:40130 with group id 1 (Lab) and no stored
    ''' computers. The program fetches these from the service.
    ''' </summary>
    Private Const ServerGroup As String = "2|Srv||localhost|40130|two|p2|1|"
    Private myService As WolService

    Public Sub New()
        Files.Clear()
        ' The service serves three LAN groups: Office has a computer name containing a colon, and
        ' Empty has no computers. User one may see only group 0; user two may see groups 0, 1 and
        ' 2.
        Files.WriteGroups("0|Office|127.0.0.1|||||0|PC1=001122334455,PC:2=001122334466", "0|Lab|127.0.0.1|||||0|PC3=0A0B0C0D0E0F", "0|Empty|127.0.0.1|||||0|")
        Files.WriteUsers("one|p1|0", "two|p2|0,1,2")
        Files.WritePort(40130)
        ' The service listens on the port written just before, so the file has to be in place
        ' first.
        myService = Service.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the service frees port 40130 for the next test's constructor.
        Service.Stop(myService)
    End Sub

    Private Shared Function FillDialog(ByVal user As String, ByVal pass As String) As Func(Of Boolean)
        ' Returns a step that fills the server-group dialog for Srv at localhost:40130 with the
        ' given user and password, then presses OK.
        Return Gui.On(Of frmSetteiWanServer)(
            Sub(d)
                d.GroupName = "Srv"
                d.Host = "localhost"
                d.Port = "40130"
                d.UserId = user
                d.Pass = pass
                Gui.Post(d.btnOk)
            End Sub)
    End Function

    Private Shared Function Computers(ByVal g As DataGridView) As String()
        ' Gives each row as name=MAC. Server group grids have no new row, so every row is a
        ' computer.
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value) & "=" & CStr(r.Cells(2).Value)).ToArray
    End Function

    <Fact>
    Public Sub AddServerGroupOfUserWithOneGroup()
        ' User one has a single group, so no pick list opens and Office's computers fill tab 3 at
        ' once. PC:2 keeps its colon, and the MAC column is read-only.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.btnGrpAddServer)),
            FillDialog("one", "p1"),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    Dim g As DataGridView = Gui.Grid(f, 3)
                    Assert.Equal(New String() {"PC1=001122334455", "PC:2=001122334466"}, Computers(g))
                    Assert.True(g.Columns(2).ReadOnly And Not g.AllowUserToAddRows)
                    Gui.Post(f.mnuExit)
                End Sub))
        ' The group is saved as key 3 with TabType 2, user one and group id 0. The password is
        ' stored encrypted and decrypts with Kagi back to p1.
        Dim myGroup As Xml.XmlNode = Files.Load(Files.GroupFile).SelectSingleNode("/Data/Group[@Key='3']")
        Assert.Equal("2:one:0", myGroup("TabType").InnerText & ":" & myGroup("UserId").InnerText & ":" & myGroup("GroupId").InnerText)
        Assert.Equal("p1", ATFramework.Common.EncryptDecrypt.DecryptString(myGroup("Pass").InnerText, Kagi))
    End Sub

    <Fact>
    Public Sub AddServerGroupRefusesWrongPasswordAndLetsOneOfSeveralGroupsBePicked()
        ' The wrong password is refused with one OK box and the dialog is filled again. With p2,
        ' user two has three groups, so frmSetteiWanServerGroup lists them in service order for
        ' picking.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuGrpAddServer)),
            FillDialog("two", "bad"),
            Gui.Box(DialogResult.OK),
            FillDialog("two", "p2"),
            Gui.On(Of frmSetteiWanServerGroup)(
                Sub(d)
                    Assert.Equal(New String() {"Office", "Lab", "Empty"}, d.lstGroup.Items.Cast(Of String).ToArray)
                    d.lstGroup.SelectedIndex = 1
                    Gui.Post(d.btnOk)
                End Sub),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    Assert.Equal(New String() {"PC3=0A0B0C0D0E0F"}, Computers(Gui.Grid(f, 3)))
                    Gui.Post(f.mnuExit)
                End Sub))
        Assert.Equal(New String() {"ユーザー名、パスワードを確認してください。"}, Gui.Messages.ToArray)
        ' The pick of Lab is saved as GroupId 1.
        Assert.Equal("1", Files.Load(Files.GroupFile).SelectSingleNode("/Data/Group[@Key='3']/GroupId").InnerText)
    End Sub

    <Fact>
    Public Sub EditServerGroupFetchesItsComputersAgain()
        Files.WriteGroups("0|Office|127.0.0.1|||||0|PC1=001122334455,PC2=001122334466", "0|Lab|127.0.0.1|||||0|PC3=0A0B0C0D0E0F", ServerGroup)
        Dim main As frmMainServer = Nothing
        ' Rows.Count = 1 marks the start's fetch as done, since Lab has one computer.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) main = f),
            Gui.Until(Function() Gui.Grid(main, 2).Rows.Count = 1),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' The start filled the server group from the service.
                    Assert.Equal(New String() {"PC3=0A0B0C0D0E0F"}, Computers(Gui.Grid(f, 2)))
                    f.tabGroup.SelectedIndex = 2
                    ' Its check box is ticked and left current while the group is picked again.
                    Gui.ClickCell(Gui.Grid(f, 2), 0, 0)
                    Gui.Post(f.mnuSettei)
                End Sub),
            Gui.On(Of frmSetteiWanServer)(
                Sub(d)
                    ' The dialog reopens with the stored host, port, user and password.
                    Assert.Equal("localhost:40130:two:p2", d.Host & ":" & d.Port & ":" & d.UserId & ":" & d.Pass)
                    Gui.Post(d.btnOk)
                End Sub),
            Gui.On(Of frmSetteiWanServerGroup)(
                Sub(d)
                    d.lstGroup.SelectedIndex = 2
                    Gui.Post(d.btnOk)
                End Sub),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' The group picked has no computers, and the check of the row that was ticked is skipped.
                    Assert.Empty(Computers(Gui.Grid(f, 2)))
                    Gui.Post(f.mnuExit)
                End Sub))
        ' Neither the fetch at start nor the re-pick raised any box.
        Assert.Empty(Gui.Messages)
        Assert.Equal("2", Files.Load(Files.GroupFile).SelectSingleNode("/Data/Group[@Key='2']/GroupId").InnerText)
    End Sub

    <Fact>
    Public Sub SendServerGroupWakesThroughTheService()
        ' The same server group but with group id 0, Office, which has two computers.
        Files.WriteGroups("0|Office|127.0.0.1|||||0|PC1=001122334455,PC2=001122334466", "0|Lab|127.0.0.1|||||0|PC3=0A0B0C0D0E0F", "2|Srv||localhost|40130|two|p2|0|")
        Dim main As frmMainServer = Nothing
        Using lan As UdpWatcher = Files.Listen(7)
            Gui.Run(NoArgs,
                Gui.On(Of frmMainServer)(Sub(f) main = f),
                Gui.Until(Function() Gui.Grid(main, 2).Rows.Count = 2),
                Gui.On(Of frmMainServer)(
                    Sub(f)
                        f.tabGroup.SelectedIndex = 2
                        ' Only PC2 is ticked, so the service must wake only 001122334466 through
                        ' Office's broadcast, caught on port 7.
                        Gui.Grid(f, 2).Rows(1).Cells(0).Value = True
                        Gui.Post(f.btnSend)
                    End Sub),
                Gui.Box(DialogResult.Yes),
                Gui.Box(DialogResult.OK),
                Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
            Assert.Equal(New String() {MsgOneTouchSend, MsgSendWOL}, Gui.Messages.ToArray)
            Assert.Equal(New String() {"001122334466"}, lan.Received.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub CommandLineSendsServerGroupThroughTheService()
        Files.WriteGroups("0|Office|127.0.0.1|||||0|PC1=001122334455,PC2=001122334466", "0|Lab|127.0.0.1|||||0|PC3=0A0B0C0D0E0F", ServerGroup)
        Using lan As UdpWatcher = Files.Listen(7)
            ' On the command line, group 3 is the server group. The program asks the service,
            ' which wakes Lab's only computer.
            Assert.Equal(0, MainWindowTests.CommandLine("3"))
            Assert.Equal(New String() {"0A0B0C0D0E0F"}, lan.Received.ToArray)
        End Using
    End Sub

End Class
