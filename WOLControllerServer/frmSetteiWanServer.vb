Option Strict On

Imports ATFramework.Common

''' <summary>
''' WAN
''' </summary>
Public Class frmSetteiWanServer
    ''' <summary>
    ''' Group ID kept as text: btnOk_Click sets it to the ID parsed from the server reply, to the ID
    ''' chosen in the group dialog, or to "-1" when the user has no groups; GroupId converts it with
    ''' CInt.
    ''' </summary>
    Private msGroupId As String
    ''' <summary>
    ''' Computer list from the second server reply, one array element per ";"-separated entry; the
    ''' caller reads it through Computers after the form closes with OK.
    ''' </summary>
    Private maComputers As String()

#Region "プロパティ"
    Public Property GroupName() As String
        Get
            Return txtGupName.Text
        End Get
        Set(ByVal value As String)
            txtGupName.Text = value
        End Set
    End Property

    Public Property Host() As String
        Get
            Return txtHost.Text
        End Get
        Set(ByVal value As String)
            txtHost.Text = value
        End Set
    End Property

    Public Property Port() As String
        Get
            Return txtPort.Text
        End Get
        Set(ByVal value As String)
            txtPort.Text = value
        End Set
    End Property

    Public Property UserId() As String
        Get
            Return txtUserId.Text
        End Get
        Set(ByVal value As String)
            txtUserId.Text = value
        End Set
    End Property

    Public Property Pass() As String
        Get
            Return txtPass.Text
        End Get
        Set(ByVal value As String)
            txtPass.Text = value
        End Set
    End Property

    Public Property Computers() As String()
        Get
            Return maComputers
        End Get
        Set(ByVal value() As String)
            maComputers = value
        End Set
    End Property

    Public Property GroupId() As Integer
        Get
            Return CInt(msGroupId)
        End Get
        Set(ByVal value As Integer)
            msGroupId = CStr(value)
        End Set
    End Property
#End Region

#Region "イベント"
    ''' <summary>
    ''' Logs in, then fetches computers. It sends "GET:user:pass", then parses lsMsg as a reply of
    ''' the form "status:payload", where status "0" means success. With a usable group ID it sends
    ''' "GET:user:pass:groupId" and stores the ";"-separated payload of that reply. The form returns
    ''' DialogResult.OK only after both exchanges succeed; every failure shows a message and leaves
    ''' the form open.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim lsMsg As String

        Dim lsList() As String
        ' One-element array so the String.Split overloads that take a string separator array and a
        ' count can be used.
        Dim lsSpliter(0) As String
        Dim lasGroups() As String

        Try
            Cursor = Cursors.WaitCursor

            '必須チェック/数字チェック
            If Not fbInputCheck() Then
                Exit Sub
            End If

            'メッセージ作成
            lsMsg = String.Concat("GET:", txtUserId.Text, ":", txtPass.Text)

            ' CInt is reached only after fbInputCheck has confirmed that the port is numeric and
            ' within 0 to 65535.
            If Not Tcp.SendSockets(txtHost.Text, CInt(txtPort.Text), lsMsg, lsMsg, "0", True) Then

                'TCP/IP通信エラー
                MessageBox.Show("TCP/IP通信でエラーが発生しました" + vbCrLf + _
                                "txtPortおよびtxtHostを確認してください。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtHost.Focus()
                Exit Sub
            Else
                '通信ＯＫ
                lsSpliter(0) = ":"
                ' A count of 2 splits only at the first colon, so the payload keeps its own
                ' colons: "0:3:Office;5:Lab" gives "0" and "3:Office;5:Lab".
                lsList = lsMsg.Split(lsSpliter, 2, StringSplitOptions.None)

                If lsList(0) = "0" Then
                    'ユーザー認証OK

                    If lsList(1) = "9999" Then
                        'ユーザー認証エラー
                        MessageBox.Show("ユーザー名、パスワードを確認してください。", Me.Text, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        txtUserId.Focus()
                        Exit Sub
                    End If

                    'グループが複数の場合は区切られて、グループID:グループネームの順が入ってくる
                    lsSpliter(0) = ";"
                    ' Each entry is "groupId:groupName"; "3:Office;5:Lab" becomes two entries, and
                    ' an empty payload becomes one empty entry.
                    lasGroups = lsList(1).Split(lsSpliter, StringSplitOptions.None)

                    ' An upper bound above 0 means two or more groups, so the user picks one in a
                    ' dialog.
                    If lasGroups.GetUpperBound(0) > 0 Then
                        'グループが複数の場合

                        Dim groupSourceSelect As New frmSetteiWanServerGroup
                        groupSourceSelect.Groups = lasGroups
                        groupSourceSelect.ShowDialog()

                        ' The selected ID goes through the same check below, so a negative value
                        ' skips the computer request.
                        msGroupId = CStr(groupSourceSelect.SelectedGroupId)
                        groupSourceSelect.Dispose()

                    ElseIf lasGroups(0) = String.Empty Then
                        'グループははじめて (未使用)

                        msGroupId = CStr(-1)
                    Else

                        ' With a single group, the ID is the text before the first colon, so
                        ' "3:Office" gives "3".
                        msGroupId = lasGroups(0).Substring(0, lasGroups(0).IndexOf(":"))
                    End If
                    ' The "-1" set for an empty group list fails this test and leads to the
                    ' credentials message.
                    If CDbl(msGroupId) >= 0 Then

                        ' The second request is the first request with the group ID appended.
                        lsMsg = String.Concat("GET:", txtUserId.Text, ":", txtPass.Text, ":", msGroupId)
                        'PC一覧取得
                        If Not Tcp.SendSockets(txtHost.Text, CInt(txtPort.Text), lsMsg, lsMsg, "0", True) Then

                            'TCP/IP通信エラー
                            MessageBox.Show("TCP/IP通信でエラーが発生しました" + vbCrLf + _
                                            "txtPortおよびtxtHostを確認してください。", Me.Text, _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            txtHost.Focus()
                            Exit Sub
                        Else

                            lsSpliter(0) = ":"
                            lsList = lsMsg.Split(lsSpliter, 2, StringSplitOptions.None)

                            If lsList(0) = "0" Then

                                lsSpliter(0) = ";"
                                ' Each ";"-separated entry of the payload becomes one element of
                                ' Computers.
                                maComputers = lsList(1).Split(lsSpliter, StringSplitOptions.None)

                                ' Setting DialogResult and closing lets the caller of ShowDialog
                                ' read GroupId and Computers.
                                DialogResult = DialogResult.OK
                                Close()

                            Else
                                'コンピュータの取得失敗
                                MessageBox.Show("TCP/IP通信でエラーが発生しました" + vbCrLf + _
                                                "txtPortおよびtxtHostを確認してください。", Me.Text, _
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                txtHost.Focus()
                            End If

                        End If
                    Else
                        'グループが存在しない
                        MessageBox.Show("ユーザー名、パスワードを確認してください。", Me.Text, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        txtUserId.Focus()
                    End If

                Else
                    'TCP/IP通信エラー
                    MessageBox.Show("TCP/IP通信でエラーが発生しました" + vbCrLf + _
                                    "txtPortおよびtxtHostを確認してください。", Me.Text, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtHost.Focus()
                End If

            End If

        Catch ex As Exception
            ' Any exception, including one from parsing an unexpected reply, is shown in full, and
            ' the form stays open.
            MessageBox.Show(ex.ToString, Me.Text, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Finally also runs on each Exit Sub inside the Try, so the wait cursor is restored on
            ' every path.
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, focusing that field. The
    ''' password is not checked, so it may be empty.
    ''' </summary>
    Private Function fbInputCheck() As Boolean

        If txtGupName.Text = String.Empty Then

            'グループ名が未入力
            MessageBox.Show("グループ名を入力してください。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtGupName.Focus()
            Return False

        End If

        If txtHost.Text = String.Empty Then
            'ホストが未入力
            MessageBox.Show("Hostを入力してください。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtHost.Focus()
            Return False

        End If

        If txtPort.Text = String.Empty Then
            'ポートが未入力
            MessageBox.Show("Portを入力してください。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtPort.Focus()
            Return False

        End If

        If Not IsNumeric(txtPort.Text) Then
            'ポートが数字
            MessageBox.Show("Portに数字を入力してください。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtPort.Focus()
            Return False

        End If

        ' Or evaluates both conversions. Text that IsNumeric accepts but Convert.ToInt32 cannot
        ' turn into an Int32, such as a decimal or a very large number, throws, and the exception
        ' reaches the Catch in btnOk_Click.
        If Convert.ToInt32(txtPort.Text) < 0 Or Convert.ToInt32(txtPort.Text) > 65535 Then
            'ポートが有効範囲
            MessageBox.Show("Portが有効範囲外です。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtPort.Focus()
            Return False

        End If

        If txtUserId.Text = String.Empty Then
            'ユーザー名が未入力
            MessageBox.Show("ユーザー名を入力してください。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtUserId.Focus()
            Return False

        End If

        ' Reached only when every required field is present and the port lies within 0 to 65535.
        Return True
    End Function
#End Region

End Class
