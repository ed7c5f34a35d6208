Public NotInheritable Class frmVersion

    Private Sub frmVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '　製品名をタイトルに設定する
        Dim title As String
        ' An empty title falls back to the assembly name without its file extension.
        If My.Application.Info.Title <> "" Then
            title = My.Application.Info.Title
        Else
            title = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        'バージョン情報を設定する
        Me.Text = String.Format("{0} について", title)
        Me.LabelProductName.Text = My.Application.Info.ProductName & ControlChars.Lf & _
            My.Application.Info.Version.ToString
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Dim strCopy() As String = New String(1) {}
        strCopy(0) = My.Application.Info.Copyright.Substring(0, My.Application.Info.Copyright.IndexOf(ControlChars.Lf))
        strCopy(1) = My.Application.Info.Copyright.Substring(My.Application.Info.Copyright.IndexOf(ControlChars.Lf) + 1)
        Me.LabelCopyright.Text = strCopy(0) & Environment.NewLine & strCopy(1)

        'ライセンス情報を設定する
        If ATFramework.Common.SetupInfo.License = -1 Then
            Me.lblLicense.Text = "登録ユーザー：" & ATFramework.Common.SetupInfo.UserName
        Else
            Me.lblLicense.Text = "試用版"
        End If

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

End Class
