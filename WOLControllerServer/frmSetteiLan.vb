Option Strict On

''' <summary>
''' LAN
''' </summary>
Public Class frmSetteiLan

#Region "プロパティ"
    Public Property GroupName() As String
        Get
            Return txtGupName.Text
        End Get
        Set(ByVal value As String)
            txtGupName.Text = value
        End Set
    End Property

    ''' <summary>Nothing while the text is not an address.</summary>
    Public Property Broadcast() As System.Net.IPAddress
        Get
            Dim myAddress As System.Net.IPAddress = Nothing
            System.Net.IPAddress.TryParse(txtBroadcast.Text, myAddress)
            Return myAddress
        End Get
        Set(ByVal value As System.Net.IPAddress)
            ' Nothing clears the box, so the dialog can open empty for a new group.
            If value Is Nothing Then
                txtBroadcast.Text = String.Empty
            Else
                txtBroadcast.Text = value.ToString
            End If
        End Set
    End Property
#End Region

#Region "イベント"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' The checks run in order. The first one that fails shows its message, focuses its box and
        ' leaves the dialog open with DialogResult unset.
        If txtGupName.Text = String.Empty Then
            'グループ名が未入力
            MessageBox.Show("グループ名を入力してください。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtGupName.Focus()
            Exit Sub
        End If

        If Broadcast Is Nothing Then
            'ブロードキャストアドレスが不正
            MessageBox.Show("Broadcastに正しいアドレスを入力してください。", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtBroadcast.Focus()
            Exit Sub
        End If

        ' OK is set before Close so the caller of ShowDialog knows to read the properties
        ' afterwards.
        DialogResult = DialogResult.OK
        Close()

    End Sub
#End Region

End Class
