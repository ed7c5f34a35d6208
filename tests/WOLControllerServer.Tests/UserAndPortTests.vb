Imports System.Net.Sockets

''' <summary>The server's users (ユーザ管理) and its port and service (サーバポート設定).</summary>
Public Class UserAndPortTests

    ''' <summary>
    ''' Empty argument list passed to every Gui.Run call in this class, so each run starts the
    ''' server with no command-line arguments.
    ''' </summary>
    Private Shared ReadOnly NoArgs As String() = New String() {}

    Public Sub New()
        ' Runs before each test, so every test starts from cleared files and the same two groups;
        ' the tests select list indices 0 and 1 and expect "0,1" to be stored.
        Files.Clear()
        Files.WriteGroups("0|Office|127.0.0.1|||||0|", "0|Lab|127.0.0.1|||||0|")
    End Sub

    ''' <summary>
    ''' Builds one step that fills the user dialog and posts a click on the chosen button. The
    ''' groups are list indices to select, and because the selection is cleared first, passing no
    ''' indices submits no group. The note is derived from the user ID so the saved text can be
    ''' checked later.
    ''' </summary>
    Private Shared Function EditUser(ByVal user As String, ByVal pass As String, ByVal button As Func(Of frmUserKanri, Button), ByVal ParamArray groups() As Integer) As Func(Of Boolean)
        Return Gui.On(Of frmUserKanri)(
            Sub(d)
                d.txtUserId.Text = user
                d.txtPass.Text = pass
                d.txtBiko.Text = "note of " & user
                d.lstGroup.SelectedItems.Clear()
                For Each aGroup As Integer In groups
                    d.lstGroup.SetSelected(aGroup, True)
                Next
                ' Clicks that lead to a message box are posted and then answered by the next
                ' Gui.Box step. btnClear and btnState raise no box, so they are clicked directly.
                Gui.Post(button(d))
            End Sub)
    End Function

    <Fact>
    Public Sub UsersAreAddedUpdatedSavedReadBackAndDeleted()
        ' Adds alice with group 1, then updates her to pw9 with groups 0 and 1; each click is
        ' followed by one OK box, which matches the two messages asserted.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuUserKanri)),
            EditUser("alice", "pw1", Function(d) d.btnAdd, 1),
            Gui.Box(DialogResult.OK),
            EditUser("alice", "pw9", Function(d) d.btnUpd, 0, 1),
            Gui.Box(DialogResult.OK),
            Gui.On(Of frmUserKanri)(Sub(d) Gui.Post(d.btnOk)),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
        Assert.Equal(New String() {"ユーザ情報を追加しました。", "ユーザ情報を更新しました。"}, Gui.Messages.ToArray)
        ' Groups are saved as comma-joined indices, and the password is saved encrypted with
        ' Commons.keyEncrypt, so it is read back through DecryptString rather than compared as
        ' stored text.
        Dim myUser As Xml.XmlNode = Files.Load(Files.UserFile).SelectSingleNode("/myUsers/account")
        Assert.Equal("alice:note of alice:0,1", myUser("userid").InnerText & ":" & myUser("biko").InnerText & ":" & myUser("groups").InnerText)
        Assert.Equal("pw9", ATFramework.Common.EncryptDecrypt.DecryptString(myUser("userpass").InnerText, Commons.keyEncrypt))

        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuUserKanri)),
            Gui.On(Of frmUserKanri)(
                Sub(d)
                    ' Selecting row 0 must reload the saved user with the decrypted password and
                    ' both groups. After btnClear empties the fields, row 0 is selected again
                    ' before the delete.
                    d.lstUser.SelectedIndex = 0
                    Assert.Equal("alice:pw9:2", d.txtUserId.Text & ":" & d.txtPass.Text & ":" & d.lstGroup.SelectedItems.Count)
                    d.btnClear.PerformClick()
                    Assert.Equal(String.Empty, d.txtUserId.Text & d.txtPass.Text)
                    d.lstUser.SelectedIndex = 0
                    Gui.Post(d.btnDel)
                End Sub),
            Gui.Box(DialogResult.OK),
            Gui.On(Of frmUserKanri)(Sub(d) Gui.Post(d.btnOk)),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
        Assert.Equal(New String() {"ユーザ情報を削除しました。"}, Gui.Messages.ToArray)
        ' Deleting the only account still leaves a loadable file, with zero account nodes.
        Assert.Equal(0, Files.Load(Files.UserFile).SelectNodes("/myUsers/account").Count)
    End Sub

    <Fact>
    Public Sub UserEditRefusesEmptyFieldsDuplicateAndASecondUserOfTheTrial()
        ' One existing user is seeded so that the duplicate check and the one-user limit have
        ' something to hit.
        Files.WriteUsers("alice|pw1|0")
        ' Each of the four adds is refused: empty ID, empty password, an existing name, and
        ' finally a valid new user that only the one-user limit rejects. Cancel then closes the
        ' dialog.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuUserKanri)),
            EditUser("", "pw", Function(d) d.btnAdd),
            Gui.Box(DialogResult.OK),
            EditUser("bob", "", Function(d) d.btnAdd),
            Gui.Box(DialogResult.OK),
            EditUser("alice", "pw", Function(d) d.btnAdd),
            Gui.Box(DialogResult.OK),
            EditUser("bob", "pw", Function(d) d.btnAdd),
            Gui.Box(DialogResult.OK),
            Gui.On(Of frmUserKanri)(Sub(d) Gui.Post(d.btnCancel)),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
        Assert.Equal(New String() {"ユーザIDが未入力です", "パスワードが未入力です", "同じユーザ名がすでに存在しています", "ユーザは1件までしか登録できません"}, Gui.Messages.ToArray)
        Assert.Equal(1, Files.Load(Files.UserFile).SelectNodes("/myUsers/account").Count)
    End Sub

    Private Shared Function EnterPort(ByVal port As String, ByVal button As Func(Of frmServerPort, Button)) As Func(Of Boolean)
        Return Gui.On(Of frmServerPort)(
            Sub(d)
                d.txtServerPort.Text = port
                Gui.Post(button(d))
            End Sub)
    End Function

    ''' <summary>
    ''' Returns True when a TCP connect to localhost succeeds. A refused connection throws
    ''' SocketException, which gives False; any other exception propagates.
    ''' </summary>
    Private Shared Function Answers(ByVal port As Integer) As Boolean
        Try
            Using myClient As New TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    <Fact>
    Public Sub ServerPortDialogRunsRestartsAndStopsTheService()
        Files.WritePort(40120)
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuServerPort)),
            Gui.On(Of frmServerPort)(
                Sub(d)
                    ' The port is loaded from the file, and the service starts out stopped.
                    Assert.Equal("40120:Stopped", d.txtServerPort.Text & ":" & d.lblServiceState.Text)
                    d.txtServerPort.Text = "40121"
                    Gui.Post(d.btnRunning)
                End Sub),
            Gui.Until(Function() Answers(40121)),
            Gui.On(Of frmServerPort)(
                Sub(d)
                    ' The label is blanked first, so the assert proves btnState rewrote it.
                    d.lblServiceState.Text = String.Empty
                    d.btnState.PerformClick()
                    Assert.Equal("Running", d.lblServiceState.Text)
                    d.txtServerPort.Text = "40122"
                    Gui.Post(d.btnRestart)
                End Sub),
            Gui.Until(Function() Answers(40122)),
            Gui.On(Of frmServerPort)(
                Sub(d)
                    ' Once 40122 answers, 40121 must refuse, which shows the restart closed the
                    ' old listener.
                    Assert.False(Answers(40121))
                    Gui.Post(d.btnStopped)
                End Sub),
            Gui.On(Of frmServerPort)(
                Sub(d)
                    Assert.Equal("Stopped", d.lblServiceState.Text)
                    Assert.False(Answers(40122))
                    Gui.Post(d.btnCancel)
                End Sub),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
        ' No message box appeared at all. The file keeps the last port, 40122, even though the
        ' dialog was closed with Cancel.
        Assert.Empty(Gui.Messages)
        Assert.Equal("40122", Files.Load(Files.PortFile).DocumentElement("PortNumber").InnerText)
    End Sub

    <Fact>
    Public Sub ServerPortDialogRefusesEmptyLettersAndOutOfRange()
        Files.WritePort(40120)
        ' Empty text, letters and 70000 (above 65535) are each refused with their own message, and
        ' the saved port stays 40120.
        Gui.Run(NoArgs,
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuServerPort)),
            EnterPort("", Function(d) d.btnRunning),
            Gui.Box(DialogResult.OK),
            EnterPort("abc", Function(d) d.btnRunning),
            Gui.Box(DialogResult.OK),
            EnterPort("70000", Function(d) d.btnRunning),
            Gui.Box(DialogResult.OK),
            Gui.On(Of frmServerPort)(Sub(d) Gui.Post(d.btnCancel)),
            Gui.On(Of frmMainServer)(Sub(f) Gui.Post(f.mnuExit)))
        Assert.Equal(New String() {"Please enter the port number", "Please enter the number", "Please enter between 0 - 65535"}, Gui.Messages.ToArray)
        Assert.Equal("40120", Files.Load(Files.PortFile).DocumentElement("PortNumber").InnerText)
    End Sub

End Class
