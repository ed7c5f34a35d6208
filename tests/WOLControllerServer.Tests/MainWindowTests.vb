Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The main window: start, LAN and WAN groups, the grid, saving and sending.</summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Gui.Run gets no arguments, so the program opens its window. The CommandLine runs below
    ''' instead pass a group number and show no window.
    ''' </summary>
    Private Shared ReadOnly NoArgs As String() = New String() {}

    ''' <summary>
    ''' Every test starts from Files.Clear(). The tests share the program's files and fixed loopback
    ''' ports, which is why the assembly attribute above turns off parallel test runs.
    ''' </summary>
    Public Sub New()
        Files.Clear()
    End Sub

    <Fact>
    Public Sub StartShowsMainWindowWithServerMenus()
        ' With no group file, the window opens with no tab and its server menus available. Posting
        ' mnuExit ends the run.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(
                Sub(f)
                    Assert.Equal("WOLController Server", f.Text)
                    Assert.True(f.mnuUserKanri.Available And f.mnuServerPort.Available And f.mnuLicense.Available And f.mnuExit.Available)
                    Assert.Equal(0, f.tabGroup.TabCount)
                    Gui.Post(f.mnuExit)
                End Sub))
    End Sub

    <Fact>
    Public Sub StartCompletesOldGroupFileAndInfersTabTypes()
        ' The group file is written without any TabType. Group 0 has a broadcast, group 1 a host
        ' and port, and group 2 only a user id, host and port with no Title. The start must infer
        ' types 0, 1 and 2 from these fields and complete the rest.
        File.WriteAllText(Files.GroupFile,
            "<Data><Group Key=""0""><Title>LAN-A</Title><Broadcast>127.0.0.1</Broadcast><Computers><Computer><item>PC1</item><value>001122334455</value></Computer></Computers></Group>" &
            "<Group Key=""1""><Title>WAN-B</Title><Host>localhost</Host><Port>40009</Port><Computers /></Group>" &
            "<Group Key=""2""><UserId>u</UserId><Host>localhost</Host><Port>1</Port><Computers /></Group></Data>")
        ' The first step captures the window so the Until condition can reach the third tab's
        ' grid.
        Dim main As frmMainServer = Nothing
        ' The run waits until the third grid's Tag holds ModCommon.MsgGiJuWanFail, which marks
        ' that asking localhost port 1 for that server group's computers has failed.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) main = f),
            Gui.Until(Function() ModCommon.MsgGiJuWanFail.Equals(Gui.Grid(main, 2).Tag)),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' Group 2 had no Title, so its tab is captioned ModCommon.New_Group.
                    Assert.Equal(New String() {"LAN-A", "WAN-B", ModCommon.New_Group}, f.tabGroup.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray)
                    Assert.Equal("PC1", Gui.Grid(f, 0).Rows(0).Cells(1).Value)
                    ' The third group is a server group, and its grid takes no typed rows.
                    Assert.False(Gui.Grid(f, 2).AllowUserToAddRows)
                    Gui.Post(f.mnuExit)
                End Sub))

        ' After exit, the file holds each inferred type in TabType, the missing Title is filled
        ' with New_Group, and every group has grown to nine child elements.
        Dim groups As Xml.XmlNodeList = Files.Load(Files.GroupFile).SelectNodes("/Data/Group")
        Assert.Equal(New String() {"0", "1", "2"}, groups.Cast(Of Xml.XmlNode).Select(Function(g) g("TabType").InnerText).ToArray)
        Assert.Equal(ModCommon.New_Group, groups(2)("Title").InnerText)
        Assert.All(groups.Cast(Of Xml.XmlNode), Sub(g) Assert.Equal(9, g.ChildNodes.Count))
    End Sub

    <Fact>
    Public Sub AddLanAndWanGroupsAndSendTheCheckedComputers()
        Using lan As UdpWatcher = Files.Listen(7), wan As UdpWatcher = Files.Listen(40009)
            ' The first OK on the LAN dialog has an empty group name. It is refused with an OK
            ' box, the first entry of Gui.Messages, and the dialog stays open to be filled in.
            Gui.Run(NoArgs,
                Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuGrpAddLan)),
                Gui.On(Of frmSetteiLan)(Sub(d) Gui.Post(d.btnOk)),
                Gui.Box(DialogResult.OK),
                Gui.On(Of frmSetteiLan)(
                    Sub(d)
                        d.txtGupName.Text = "LAN-A"
                        d.txtBroadcast.Text = "127.0.0.1"
                        Gui.Post(d.btnOk)
                    End Sub),
                Gui.On(Of frmMainServer)(
                    Sub(f)
                        Dim g As DataGridView = Gui.Grid(f, 0)
                        g.Rows.Add(Nothing, "PC1", "001122334455")
                        g.Rows.Add(Nothing, "PC2", "001122334466")
                        ' Only PC1 is ticked, so the LAN send below must wake PC1 and not PC2.
                        g.Rows(0).Cells(0).Value = True
                        ' Adding the WAN group moves to a new tab. Leaving the LAN tab writes its
                        ' two rows to the file, which the next step checks.
                        Gui.Post(f.btnGrpAddWan)
                    End Sub),
                Gui.On(Of frmSetteiWan)(
                    Sub(d)
                        d.txtGupName.Text = "WAN-B"
                        d.txtHost.Text = "localhost"
                        d.txtPort.Text = "40009"
                        Gui.Post(d.btnOk)
                    End Sub),
                Gui.On(Of frmMainServer)(
                    Sub(f)
                        ' Leaving the LAN tab saved it.
                        Assert.Equal(2, Files.Load(Files.GroupFile).SelectNodes("/Data/Group[@Key='0']/Computers/Computer").Count)
                        ' The new WAN group is tab 1, and its single row is added already ticked.
                        Dim g As DataGridView = Gui.Grid(f, 1)
                        g.Rows.Add(True, "PC3", "0A0B0C0D0E0F")
                        ' Each send asks a Yes/No question (MsgOneTouchSend) and then reports
                        ' MsgSendWOL, so the two boxes are answered Yes and then OK.
                        Gui.Post(f.mnuSend)
                    End Sub),
                Gui.Box(DialogResult.Yes),
                Gui.Box(DialogResult.OK),
                Gui.On(Of frmMainServer)(
                    Sub(f)
                        ' Back on the LAN tab, btnSend sends the selected group just as mnuSend
                        ' did for the WAN tab.
                        f.tabGroup.SelectedIndex = 0
                        Gui.Post(f.btnSend)
                    End Sub),
                Gui.Box(DialogResult.Yes),
                Gui.Box(DialogResult.OK),
                Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))

            ' Five boxes in all: the refused empty name, then one question and result pair for
            ' each of the two sends.
            Assert.Equal(New String() {"グループ名を入力してください。", MsgOneTouchSend, MsgSendWOL, MsgOneTouchSend, MsgSendWOL}, Gui.Messages.ToArray)
            ' Each port caught only the ticked computer of its own group.
            Assert.Equal(New String() {"001122334455"}, lan.Received.ToArray)
            Assert.Equal(New String() {"0A0B0C0D0E0F"}, wan.Received.ToArray)
        End Using
        Dim groups As Xml.XmlNodeList = Files.Load(Files.GroupFile).SelectNodes("/Data/Group")
        Assert.Equal("127.0.0.1", groups(0)("Broadcast").InnerText)
        ' The WAN group is saved with the host and port as typed and TabType 1.
        Assert.Equal("localhost:40009:1", groups(1)("Host").InnerText & ":" & groups(1)("Port").InnerText & ":" & groups(1)("TabType").InnerText)
    End Sub

    <Fact>
    Public Sub SendRefusesNoGroupAndLanGroupWithoutBroadcast()
        ' Files.Clear left no group file, so the send is refused at once with MsgNoGroup in a
        ' single OK box and no question is asked.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuSend)),
            Gui.Box(DialogResult.OK),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
        Assert.Equal(New String() {MsgNoGroup}, Gui.Messages.ToArray)
        ' This LAN group's broadcast field is empty. The send gets past the Yes question and then
        ' stops with MsgNoLanBroadcast.
        Files.WriteGroups("0|LAN-A||||||0|PC1=001122334455")
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuSend)),
            Gui.Box(DialogResult.Yes),
            Gui.Box(DialogResult.OK),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
        ' Only this run's two boxes are listed, so the message list starts empty for each Gui.Run.
        Assert.Equal(New String() {MsgOneTouchSend, MsgNoLanBroadcast}, Gui.Messages.ToArray)
    End Sub

    <Fact>
    Public Sub EditGroupsThenDeleteOneRenumbersTheFile()
        ' A and C are LAN groups with different broadcasts, and B is a WAN group at
        ' localhost:40009. Deleting B must move C from key 2 to key 1 in the file.
        Files.WriteGroups("0|A|127.0.0.1||||||PC1=001122334455", "1|B||localhost|40009||||PC2=001122334466", "0|C|127.0.0.2||||||PC3=001122334477")
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' mnuSettei edits the selected tab, here the WAN group, so frmSetteiWan opens
                    ' with its stored host and port.
                    f.tabGroup.SelectedIndex = 1
                    Gui.Post(f.mnuSettei)
                End Sub),
            Gui.On(Of frmSetteiWan)(
                Sub(d)
                    Assert.Equal("localhost:40009", d.Host & ":" & d.Port)
                    d.txtGupName.Text = "B2"
                    d.txtPort.Text = "40010"
                    Gui.Post(d.btnOk)
                End Sub),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' Once the window is back, the new title B2 and port 40010 are already in the
                    ' file. btnSettei on tab 0 then opens the LAN dialog for A.
                    f.tabGroup.SelectedIndex = 0
                    Assert.Equal("B2:40010", Files.Load(Files.GroupFile).SelectSingleNode("/Data/Group[@Key='1']/Title").InnerText & ":" &
                                             Files.Load(Files.GroupFile).SelectSingleNode("/Data/Group[@Key='1']/Port").InnerText)
                    Gui.Post(f.btnSettei)
                End Sub),
            Gui.On(Of frmSetteiLan)(
                Sub(d)
                    ' The LAN dialog exposes Broadcast as an address object, compared here by its
                    ' string form.
                    Assert.Equal("127.0.0.1", d.Broadcast.ToString)
                    d.txtBroadcast.Text = "127.0.0.3"
                    Gui.Post(d.btnOk)
                End Sub),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    f.tabGroup.SelectedIndex = 1
                    ' mnuGrpDel asks before deleting. The Until step waits for that question box
                    ' and clicks its focused button.
                    Gui.Post(f.mnuGrpDel)
                End Sub),
            Gui.Until(
                Function()
                    If Gui.Top.GetType.Name <> "MessageBoxForm" Then Return False
                    ' Enter presses the question's focused button, No, so the group stays.
                    CType(Gui.Top.ActiveControl, IButtonControl).PerformClick()
                    Return True
                End Function),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' After the No, all three tabs remain, and the second delete is answered Yes.
                    Assert.Equal(3, f.tabGroup.TabCount)
                    Gui.Post(f.mnuGrpDel)
                End Sub),
            Gui.Box(DialogResult.Yes),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' C now sits at index 1, and its grid carries the name DataGridView1 to match
                    ' that index.
                    Assert.Equal(New String() {"A", "C"}, f.tabGroup.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray)
                    Assert.Equal("DataGridView1", Gui.Grid(f, 1).Name)
                    Gui.Post(f.mnuExit)
                End Sub))

        Dim groups As Xml.XmlNodeList = Files.Load(Files.GroupFile).SelectNodes("/Data/Group")
        Assert.Equal(New String() {"0:A:127.0.0.3:PC1", "1:C:127.0.0.2:PC3"},
                     groups.Cast(Of Xml.XmlNode).Select(Function(g) g.Attributes("Key").Value & ":" & g("Title").InnerText & ":" & g("Broadcast").InnerText & ":" & g("Computers")("Computer")("item").InnerText).ToArray)
    End Sub

    <Fact>
    Public Sub GridChecksLoadedAndTypedCellsAndItsHeaderMenusCheckAndDeleteRows()
        ' Mono's DataGridView raises no RowValidating: cells are checked on loading, on entering a red cell and when an edit ends.
        Files.WriteGroups("0|A|127.0.0.1|||||0|PC1=001122334455,PC2=12345,PC3=001122334477", "0|B|127.0.0.1|||||0|PC5=001122334499,PC6=0011223344AA")
        ' A left-button press, raised as OnMouseDown on context menu items to choose them.
        Dim left As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        Dim g As DataGridView = Nothing
        ' The helper makes the cell current, opens an editor, sets its text and ends the edit, so
        ' the end-of-edit check runs as it would for typing.
        Dim type As Action(Of DataGridViewCell, String) =
            Sub(aCell, text)
                g.CurrentCell = aCell
                g.BeginEdit(True)
                g.EditingControl.Text = text
                g.EndEdit()
            End Sub
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(
                Sub(f)
                    g = Gui.Grid(f, 0)
                    ' A bad MAC turns its cell red and locks the row's check box, so the computer
                    ' can't be ticked. Valid rows keep the check box editable.
                    Assert.Equal(Color.Red, g.Rows(1).Cells(2).Style.BackColor)
                    Assert.True(g.Rows(1).Cells(0).ReadOnly)
                    Assert.False(g.Rows(0).Cells(0).ReadOnly)
                    g.CurrentCell = g.Rows(1).Cells(2)
                    Assert.Equal(MsgWanLanMacType, f.lblStatus.Text)
                    ' Setting Value directly ends no edit, so the cell is left and entered again
                    ' to make the check run. The label then clears and the check box unlocks.
                    g.Rows(1).Cells(2).Value = "001122334466"
                    g.CurrentCell = g.Rows(1).Cells(1)
                    g.CurrentCell = g.Rows(1).Cells(2)
                    Assert.Equal(String.Empty, f.lblStatus.Text)
                    Assert.False(g.Rows(1).Cells(0).ReadOnly)
                    ' Row 3 is the grid's new row. Typing PC4 and the four-digit MAC 0011 adds a
                    ' computer with a bad MAC.
                    type(g.Rows(3).Cells(1), "PC4")
                    type(g.Rows(3).Cells(2), "0011")
                End Sub),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' Only the MAC cell turns red; the name cell keeps the grid's default colour.
                    Assert.Equal(New Color() {g.DefaultCellStyle.BackColor, Color.Red}, New Color() {g.Rows(3).Cells(1).Style.BackColor, g.Rows(3).Cells(2).Style.BackColor})
                    Assert.Equal(MsgWanLanMacType, f.lblStatus.Text)
                    Assert.True(g.Rows(3).Cells(0).ReadOnly)
                    ' A full twelve-digit MAC clears the mark, and the next step finds PC4's check
                    ' box unlocked.
                    type(g.Rows(3).Cells(2), "001122334488")
                End Sub),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    Assert.False(g.Rows(3).Cells(0).ReadOnly)
                    ' Group B's check boxes were never set. A right click on the check column's header
                    ' opens its menu; one on the corner selects every row for Delete, and the check box
                    ' ticked and left current is not checked once its row is gone.
                    f.tabGroup.SelectedIndex = 1
                    Dim b As DataGridView = Gui.Grid(f, 1)
                    ' The point lies five pixels inside the check column and half way down the
                    ' header row, so the right click lands on that column's header.
                    Gui.Raise(b, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, b.GetColumnDisplayRectangle(0, False).X + 5, b.ColumnHeadersHeight \ 2, 0))
                    Assert.True(f.ContextMenuStripSendCheck.Visible)
                    ' All check ticks every real row and All uncheck clears them. The new row is
                    ' left out of both assertions.
                    Gui.Raise(f.mnuAllCheck, "OnMouseDown", left)
                    Assert.All(b.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow), Sub(r) Assert.Equal(True, r.Cells(0).Value))
                    Gui.Raise(f.mnuAllNonCheck, "OnMouseDown", left)
                    Assert.All(b.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow), Sub(r) Assert.Equal(False, r.Cells(0).Value))
                    Gui.ClickCell(b, 0, 0)
                    ' The point (2, 2) falls in the top-left corner above the row headers.
                    Gui.Raise(b, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
                    Assert.True(f.ContextMenuStripDel.Visible)
                    Gui.Raise(f.mnuDelete, "OnMouseDown", left)
                End Sub),
            Gui.On(Of frmMainServer)(
                Sub(f)
                    ' All of B's rows were deleted, leaving only the new row.
                    Assert.Equal(1, Gui.Grid(f, 1).Rows.Count)
                    ' A right click on a row header opens the delete menu for that row.
                    f.tabGroup.SelectedIndex = 0
                    ' Half the row header width across and five pixels into row 0, so the click
                    ' hits row 0's header and PC1 is deleted.
                    Gui.Raise(g, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, g.RowHeadersWidth \ 2, g.GetRowDisplayRectangle(0, False).Y + 5, 0))
                    Assert.True(f.ContextMenuStripDel.Visible)
                    Gui.Raise(f.mnuDelete, "OnMouseDown", left)
                    Gui.Post(f.mnuExit)
                End Sub))

        ' The saved computers are PC2 with its corrected MAC, PC3, and PC4 added by typing. PC1
        ' and all of group B are gone.
        Assert.Equal(New String() {"PC2=001122334466", "PC3=001122334477", "PC4=001122334488"},
                     Files.Load(Files.GroupFile).SelectNodes("/Data/Group/Computers/Computer").Cast(Of Xml.XmlNode).Select(Function(n) n("item").InnerText & "=" & n("value").InnerText).ToArray)
    End Sub

    <Fact>
    Public Sub VersionDialogShowsProductTwoLineCopyrightAndTrial()
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuVersion)),
            Gui.On(Of frmVersion)(
                Sub(d)
                    Assert.Equal("WOLController Server" & ControlChars.Lf & "1.0.0.0", d.LabelProductName.Text)
                    Assert.Equal("Copyright (C) WOLController" & Environment.NewLine & "All rights reserved.", d.LabelCopyright.Text)
                    Assert.Equal("試用版", d.lblLicense.Text)
                    Gui.Post(d.OKButton)
                End Sub),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
    End Sub

    <Fact>
    Public Sub LicenseDialogRefusesRegistration()
        ' The entered key is refused with one OK box. The license dialog stays open afterwards and
        ' is closed with btnClose.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuLicense)),
            Gui.On(Of ATFramework.Common.frmLicense)(
                Sub(d)
                    d.txtUserName.Text = "someone"
                    d.txtKey.Text = "0000-0000"
                    Gui.Post(d.btnRegister)
                End Sub),
            Gui.Box(DialogResult.OK),
            Gui.On(Of ATFramework.Common.frmLicense)(Sub(d) Gui.Post(d.btnClose)),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
        Assert.Equal(New String() {"ライセンスキーが正しくありません。"}, Gui.Messages.ToArray)
    End Sub

    <Fact>
    Public Sub CommandLineSendsEveryComputerOfTheGroupWithoutWindow()
        ' Counting from 1, the argument 2 picks group B. Exit code 0 and only B's two MACs
        ' arriving, in row order, show that group A was not sent.
        Files.WriteGroups("0|A|127.0.0.2|||||0|PC1=001122334400", "0|B|127.0.0.1|||||0|PC2=001122334455,PC3=0A0B0C0D0E0F")
        Using lan As UdpWatcher = Files.Listen(7)
            Assert.Equal(0, CommandLine("2"))
            Assert.Equal(New String() {"001122334455", "0A0B0C0D0E0F"}, lan.Received.ToArray)
        End Using
        ' Without a window, the success message goes to the error log instead of a box.
        Assert.Contains(MsgSendWOL, File.ReadAllText(Files.ErrorLog))
    End Sub

    <Fact>
    Public Sub CommandLineLogsWrongArguments()
        Files.WriteGroups("0|A|127.0.0.1|||||0|PC1=001122334455")
        ' With a single group, 2 is out of range, so the log line names the range 1 to 1. "a b" is
        ' two arguments and is refused with a request for one group number. Each failure adds
        ' exactly one line.
        CommandLine("2")
        CommandLine("a b")
        Dim lines() As String = File.ReadAllLines(Files.ErrorLog)
        Assert.Equal(2, lines.Length)
        Assert.Contains("1～1の範囲内", lines(0))
        Assert.Contains("グループ番号を１つ指定", lines(1))
    End Sub

    ''' <summary>Runs the program as a process with these arguments and gives its exit code.</summary>
    Friend Shared Function CommandLine(ByVal args As String) As Integer
        ' The built program runs under mono with Gui.Folder as its working directory, where the
        ' tests write its files.
        Using myProcess As Process = Process.Start(New ProcessStartInfo("mono", "WOLControllerServer.exe " & args) With {.WorkingDirectory = Gui.Folder, .UseShellExecute = False})
            ' The test fails if the program has not exited within 60000 ms, so a run that opens a
            ' window cannot hang the suite.
            Assert.True(myProcess.WaitForExit(60000))
            Return myProcess.ExitCode
        End Using
    End Function

End Class
