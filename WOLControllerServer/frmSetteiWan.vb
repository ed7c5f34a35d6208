Option Strict On

''' <summary>
''' WAN
''' </summary>
Public Class frmSetteiWan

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

    ''' <summary>
    ''' Returned as text. After OK, btnOk_Click guarantees it holds a whole number from 0 to 65535.
    ''' </summary>
    Public Property Port() As String
        Get
            Return txtPort.Text
        End Get
        Set(ByVal value As String)
            txtPort.Text = value
        End Set
    End Property
#End Region

#Region "イベント"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim lsMsg As String = String.Empty
        Dim myControl As Control = Nothing

        '必須チェック/数字チェック
        If txtGupName.Text = String.Empty Then
            lsMsg = "グループ名を入力してください。"
            myControl = txtGupName
        ElseIf txtHost.Text = String.Empty Then
            lsMsg = "Hostを入力してください。"
            myControl = txtHost
        ElseIf txtPort.Text = String.Empty Then
            lsMsg = "Portを入力してください。"
            myControl = txtPort
        ElseIf Not IsNumeric(txtPort.Text) Then
            lsMsg = "Portに数字を入力してください。"
            myControl = txtPort
        ElseIf Convert.ToInt32(txtPort.Text) < 0 Or Convert.ToInt32(txtPort.Text) > 65535 Then
            lsMsg = "Portが有効範囲外です。"
            myControl = txtPort
        End If

        ' A control set above means a check failed, and lsMsg holds its message.
        If myControl IsNot Nothing Then
            MessageBox.Show(lsMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            myControl.Focus()
            Exit Sub
        End If

        DialogResult = DialogResult.OK
        Close()

    End Sub
#End Region

End Class
