' Stand-in for the licence dialog of ATFramework.Common (the maker's licence server cannot be had): a
' plain dialog whose registration always refuses.

Public Class frmLicense
    Inherits Form

    Friend WithEvents txtUserName As New TextBox With {.Location = New Point(100, 12), .Width = 180}
    Friend WithEvents txtKey As New TextBox With {.Location = New Point(100, 40), .Width = 180}
    Friend WithEvents btnRegister As New Button With {.Text = "登録(&R)", .Location = New Point(100, 72)}
    Friend WithEvents btnClose As New Button With {.Text = "閉じる(&C)", .Location = New Point(190, 72), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "ライセンス"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(300, 110)
        Me.CancelButton = btnClose
        Me.Controls.AddRange(New Control() {New Label With {.Text = "ユーザー名:", .Location = New Point(12, 15), .AutoSize = True}, txtUserName, _
                                            New Label With {.Text = "ライセンスキー:", .Location = New Point(12, 43), .AutoSize = True}, txtKey, btnRegister, btnClose})
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRegister.Click
        MessageBox.Show("ライセンスキーが正しくありません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

End Class
