' Lets the user add, edit and delete user accounts (ID, password, note and group membership) and
' saves the whole list to an XML file when OK is pressed. The caller must set Groups and Users
' before the form loads, because Load fills the group list and binds the user list from them.
' Selecting a user copies its row into the text boxes and the group list. Add, update and delete
' change the shared DataView directly. Group membership is kept as a comma-separated string of
' positions in lstGroup.
Imports ATFramework.Common
Public Class frmUserKanri

    ''' <summary>
    ''' Starts as a one-element array holding Nothing, which the Load loop skips because VB treats
    ''' Nothing as equal to String.Empty.
    ''' </summary>
    Private myGroups() As String = New String(0) {}
    Public Property Groups() As String()
        Set(ByVal value As String())
            myGroups = value
        End Set
        Get
            Return myGroups
        End Get
    End Property

    ''' <summary>
    ''' This is the caller's DataView itself, so every add, edit and delete on this form is visible
    ''' to the caller even if Cancel is pressed.
    ''' </summary>
    Private myUsers As DataView
    Public Property Users() As DataView
        Set(ByVal value As DataView)
            myUsers = value
        End Set
        Get
            Return myUsers
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmUserKanri_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim aGroup As String
            ' Empty names are skipped, so lstGroup positions, which are what the groups column
            ' stores, count only the non-empty names.
            For Each aGroup In myGroups
                If aGroup <> String.Empty Then
                    lstGroup.Items.Add(aGroup)
                End If
            Next aGroup

            ' Binding makes lstUser positions the same as myUsers row positions, which every
            ' handler below relies on when it indexes myUsers by SelectedIndex.
            lstUser.DataSource = myUsers
            lstUser.DisplayMember = "userid"
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub lstUser_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUser.SelectedIndexChanged
        Dim idx As Integer
        Dim arrGroup() As String
        Dim i As Integer
        Try
            idx = lstUser.SelectedIndex
            ' The row that AddNew has just made in the bound view has no values until btnAdd ends it.
            If idx >= 0 AndAlso myUsers.Item(idx).IsNew Then Exit Sub
            If idx >= 0 Then
                txtUserId.Text = CStr(myUsers.Item(lstUser.SelectedIndex)("userid"))
                txtPass.Text = CStr(myUsers.Item(lstUser.SelectedIndex)("userpass"))
                txtBiko.Text = CStr(myUsers.Item(lstUser.SelectedIndex)("biko"))
                ' A DBNull or empty groups value becomes a single empty string, which IsNumeric
                ' rejects, so no group ends up selected; for example "0,2" reselects the first and
                ' third items of lstGroup.
                arrGroup = (myUsers.Item(lstUser.SelectedIndex)("groups").ToString).Split(CChar(","))
                lstGroup.SelectedItems.Clear()
                For i = 0 To arrGroup.GetUpperBound(0)
                    If IsNumeric(arrGroup(i)) Then
                        lstGroup.SelectedItems.Add(lstGroup.Items(CInt(arrGroup(i))))
                    End If
                Next i
            Else
                ' With no selection, the parameterless overload blanks the detail fields.
                lstUser_SelectedIndexChanged()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            ' Setting -1 raises SelectedIndexChanged when a row was selected, and the explicit
            ' call clears the fields even when nothing was selected.
            lstUser.SelectedIndex = -1
            lstUser_SelectedIndexChanged()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim newUser As DataRowView
        Dim strGroups As String
        Dim idx As Integer
        Try
            If NullCheck() = False Then
                Exit Sub
            End If

            ' DataView.Find searches the view's Sort columns, so this duplicate check matches on
            ' userid only when the view is sorted by that column.
            If myUsers.Find(txtUserId.Text) >= 0 Then
                MessageBox.Show("同じユーザ名がすでに存在しています", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtUserId.Focus()
                Exit Sub
            End If

            ' Unless SetupInfo.License is -1, adding is refused as soon as one user exists.
            If myUsers.Count >= 1 And SetupInfo.License <> -1 Then
                MessageBox.Show("ユーザは1件までしか登録できません", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtUserId.Focus()
                Exit Sub
            End If

            ' AddNew adds a pending row to the bound list and moves the selection to it; the IsNew
            ' guard in the selection handler keeps that empty row out of the text boxes until
            ' EndEdit commits it.
            newUser = myUsers.AddNew
            newUser.BeginEdit()
            newUser.Item("userid") = txtUserId.Text
            newUser.Item("userpass") = txtPass.Text
            newUser.Item("biko") = txtBiko.Text
            strGroups = String.Empty
            If lstGroup.SelectedItems.Count > 0 Then
                ' SelectedIndices comes back in ascending order, so choosing the first and third
                ' groups gives "0,2".
                strGroups = lstGroup.SelectedIndices(0).ToString
                For idx = 1 To lstGroup.SelectedItems.Count - 1
                    strGroups = strGroups & "," & lstGroup.SelectedIndices(idx).ToString
                Next
            End If
            newUser.Item("groups") = strGroups
            newUser.EndEdit()

            ' The new row's position is looked up again after EndEdit, and selecting it reloads
            ' the fields from the stored row.
            lstUser.SelectedIndex = myUsers.Find(txtUserId.Text)

            MessageBox.Show("ユーザ情報を追加しました。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            lstUser.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnUpd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpd.Click

        Dim idx As Integer
        Dim strGroups As String
        Dim i As Integer

        Try
            If lstUser.SelectedItem Is Nothing Then
                MessageBox.Show("選択されたユーザはありません", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                lstUser.Focus()
                Exit Sub
            End If

            If NullCheck() = False Then
                Exit Sub
            End If

            ' A match is allowed when it is the row being edited, so saving a user under its own
            ' unchanged ID passes; it is refused only when another row already has that ID.
            If myUsers.Find(txtUserId.Text) >= 0 _
                And myUsers.Find(txtUserId.Text) <> lstUser.SelectedIndex Then
                MessageBox.Show("同じユーザ名がすでに存在しています", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtUserId.Focus()
                Exit Sub
            End If

            idx = lstUser.SelectedIndex

            ' The edit happens in place on the selected row, so its list position stays the same
            ' and the displayed userid changes with it.
            myUsers.Item(idx).BeginEdit()
            myUsers.Item(idx).Item("userid") = txtUserId.Text
            myUsers.Item(idx).Item("userpass") = txtPass.Text
            myUsers.Item(idx).Item("biko") = txtBiko.Text
            strGroups = String.Empty
            If lstGroup.SelectedItems.Count > 0 Then
                strGroups = lstGroup.SelectedIndices(0).ToString
                For i = 1 To lstGroup.SelectedItems.Count - 1
                    strGroups = strGroups & "," & lstGroup.SelectedIndices(i).ToString
                Next
            End If
            myUsers.Item(idx).Item("groups") = strGroups
            myUsers.Item(idx).EndEdit()

            MessageBox.Show("ユーザ情報を更新しました。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            lstUser.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
        Try
            If lstUser.SelectedItem Is Nothing Then
                MessageBox.Show("選択されたユーザはありません", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                lstUser.Focus()
                Exit Sub
            End If

            Dim idx As Integer
            idx = lstUser.SelectedIndex
            ' Delete removes the row from the view's current rows, so the list shrinks and the
            ' positions after it shift down by one.
            myUsers.Item(idx).Delete()

            ' Selection moves to the previous row; for example, deleting position 3 selects 2.
            ' When the first row goes, resetting to -1 first turns the move to 0 into a real index
            ' change, so the fields reload from the new first row, or stay empty if the list is
            ' now empty.
            If idx = 0 Then
                lstUser.SelectedIndex = -1
                If lstUser.Items.Count > 0 Then
                    lstUser.SelectedIndex = 0
                End If
            Else
                lstUser.SelectedIndex = idx - 1
            End If

            MessageBox.Show("ユーザ情報を削除しました。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            lstUser.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' This is checked again at save time, with the same License test: more than one user
            ' blocks saving and closing.
            If myUsers.Count > 1 And SetupInfo.License <> -1 Then
                MessageBox.Show("ユーザは1件までしか登録できません", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtUserId.Focus()
                Exit Sub
            End If

            ' The form closes only after the write succeeds; an exception is shown and the form
            ' stays open.
            XmlWrite()
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Nothing is written to the file here.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' リストの選択解除
    ''' </summary>
    Private Sub lstUser_SelectedIndexChanged()

        txtUserId.Text = String.Empty
        txtPass.Text = String.Empty
        txtBiko.Text = String.Empty
        lstGroup.SelectedItems.Clear()
    End Sub

    ''' <summary>
    ''' NULLチェック
    ''' </summary>
    Private Function NullCheck() As Boolean
        ' The user ID is checked before the password, and only the first empty field is reported
        ' and focused; the note may be empty.
        NullCheck = False
        If txtUserId.Text = String.Empty Then
            MessageBox.Show("ユーザIDが未入力です", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtUserId.Focus()
            Exit Function
        End If

        If txtPass.Text = String.Empty Then
            MessageBox.Show("パスワードが未入力です", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPass.Focus()
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' 設定内容を書き込む
    ''' </summary>
    ''' <remarks>成否</remarks>
    Private Function XmlWrite() As Boolean
        Dim i As Integer
        Dim work As String
        Dim xtxt As XML.XmlText
        Dim xwriter As XML.XmlTextWriter
        Dim xdoc As XML.XmlDocument
        Dim xelm As XML.XmlElement

        'XMLファイルが存在しない場合は作成する
        If System.IO.File.Exists(Application.StartupPath & Commons.myUserFile) = False Then
            ' XmlWriterの作成
            Dim xw As XML.XmlWriter = XML.XmlWriter.Create(Application.StartupPath & Commons.myUserFile)
            ' XML宣言の書き込み
            xw.WriteStartDocument()
            ' ドキュメント要素の開始タグを書き込む
            xw.WriteStartElement("myUsers")

            ' 開始タグを閉じずに空要素とする
            xw.WriteEndElement()
            ' Close で全ての開いたタグを閉じ、書き込みも閉じる
            xw.Close()
        End If

        'XMLファイルを読み込む
        xdoc = New XML.XmlDocument
        ' With no resolver, loading the file does not fetch external DTDs or entities.
        xdoc.XmlResolver = Nothing

        xdoc.Load(Application.StartupPath & Commons.myUserFile)

        ' The root's existing user entries are cleared and rebuilt from the view, so the file ends
        ' up matching exactly the rows left in myUsers, and deleted rows drop out.
        xdoc.DocumentElement.RemoveAll()
        For i = 0 To myUsers.Count - 1
            'パスワードは暗号化
            xelm = xdoc.CreateElement(Commons.nmUserInfo)
            ' Each user becomes a Commons.nmUserInfo element under the myUsers root, with userid,
            ' userpass, biko and groups child elements in that order.
            xdoc.Item("myUsers").AppendChild(xelm)
            xtxt = xdoc.CreateTextNode(CStr(myUsers.Item(i)("userid")))
            xelm.AppendChild(xdoc.CreateElement("userid")).AppendChild(xtxt)
            work = Cast.ToString(myUsers.Item(i)("userpass"), String.Empty)
            ' Only the password is encrypted, using Commons.keyEncrypt; the other fields are
            ' stored as plain text.
            work = EncryptDecrypt.EncryptString(work, Commons.keyEncrypt, False)
            xtxt = xdoc.CreateTextNode(work)
            xelm.AppendChild(xdoc.CreateElement("userpass")).AppendChild(xtxt)
            xtxt = xdoc.CreateTextNode(CStr(myUsers.Item(i)("biko")))
            xelm.AppendChild(xdoc.CreateElement("biko")).AppendChild(xtxt)
            xtxt = xdoc.CreateTextNode(CStr(myUsers.Item(i)("groups")))
            xelm.AppendChild(xdoc.CreateElement("groups")).AppendChild(xtxt)
        Next

        ' The file is rewritten as UTF-8 and indented four spaces per level.
        xwriter = New XML.XmlTextWriter(Application.StartupPath & Commons.myUserFile, System.Text.Encoding.UTF8)
        '改行・インデントのために追加
        xwriter.Formatting = XML.Formatting.Indented
        xwriter.Indentation = 4
        xdoc.Save(xwriter)
        xwriter.Close()
        xdoc = Nothing

    End Function
End Class
