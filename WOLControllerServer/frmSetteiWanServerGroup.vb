Option Strict On

''' <summary>
''' サーバのグループ選択 (Groups: "グループID:グループネーム")
''' </summary>
Public Class frmSetteiWanServerGroup
    ''' <summary>
    ''' Each entry is "groupid:groupname". "3:Office" is listed as "Office", and picking it gives 3.
    ''' </summary>
    Private maGroups As String() = New String() {}
    Private miSelectedGroupId As Integer = -1

#Region "プロパティ"
    Public Property Groups() As String()
        Get
            Return maGroups
        End Get
        Set(ByVal value() As String)
            ' The list is rebuilt from the array, so list index i always matches maGroups(i).
            ' btnOk_Click relies on that to map the selection back.
            maGroups = value
            lstGroup.Items.Clear()
            For Each aGroup As String In maGroups
                ' An entry without ":" gives IndexOf -1, so the whole entry is shown.
                lstGroup.Items.Add(aGroup.Substring(aGroup.IndexOf(":") + 1))
            Next
        End Set
    End Property

    ''' <summary>-1 while no group is picked.</summary>
    Public ReadOnly Property SelectedGroupId() As Integer
        Get
            Return miSelectedGroupId
        End Get
    End Property
#End Region

#Region "イベント"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        If lstGroup.SelectedIndex < 0 Then
            MessageBox.Show("グループを選択してください。", Me.Text, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            lstGroup.Focus()
            Exit Sub
        End If

        Dim aGroup As String = maGroups(lstGroup.SelectedIndex)
        ' Only the text before the first colon is the id, so a group name may itself contain
        ' colons.
        miSelectedGroupId = CInt(aGroup.Substring(0, aGroup.IndexOf(":")))
        DialogResult = DialogResult.OK
        Close()

    End Sub
#End Region

End Class
