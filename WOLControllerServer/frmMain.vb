' Keeps groups of computers as tabs. Each tab holds a grid of computer names and MAC addresses and
' a matching SetteiData entry whose SendType picks LAN broadcast (0), a WAN host and port (1) or a
' login sent to a server (2). The code relies on a group's tab index, its grid's name suffix, its
' SetteiData index and its XML key attribute being the same number. ReadSetteiFile builds the tabs
' at startup, saveData writes a tab back when it is left, sent or closed, and delData removes and
' renumbers groups. Given one numeric argument, the form sends that group unattended, logs its
' messages instead of showing them, and ends.
Option Explicit On
Option Infer On

Imports ATFramework.Common

Partial Public Class frmMain

    ''' <summary>
    ''' One entry per tab, in tab order. The group add handlers grow it with Array.Resize after
    ''' createNewTab, mnuGrpDel rebuilds it one entry shorter, and doBroadcast, saveData and the
    ''' property dialog read it by tab index. Load empties it, so GetUpperBound is -1 until a group
    ''' exists.
    ''' </summary>
    Dim SetteiData() As ModCommon.SetteiInfo
    ''' <summary>
    ''' True until the end of frmMain_Shown, so the tab selections made while ReadSetteiFile builds
    ''' tabs and while Shown picks tab 0 do not call saveData.
    ''' </summary>
    Dim TabSelectISChanging As Boolean = True
    ''' <summary>
    ''' Index of the tab whose grid and settings saveData writes when the selection moves away;
    ''' mnuGrpDel points it at a surviving tab before removing one.
    ''' </summary>
    Dim PrevPageIndex As Integer
    ''' <summary>
    ''' One-based group number from the command line, or 0 when the form runs interactively. Above 0
    ''' it makes ShowMessageBox log instead of showing, makes doBroadcast send every row whatever
    ''' its checkbox holds, and makes ReadSetteiFile run that group's server load on the calling
    ''' thread.
    ''' </summary>
    Dim CommandLineIndex As Integer = 0

#Region "請求された内容"

#Region " Form events "

    ''' <summary>
    ''' Formの開始イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>アプリケーション起動時に１度実行される</remarks>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Any failure here is shown in a message box and the form is closed.
        Try
            ''「設定」変数を初期化
            Array.Resize(Me.SetteiData, 0)

            '起動時の引数があれば読み込む
            If My.Application.CommandLineArgs.Count > 0 Then
                ' Exactly one numeric argument selects unattended mode. CInt rounds a fractional
                ' argument to a whole number, and a value of 0 or below leaves CommandLineIndex
                ' not above 0, so Shown then behaves as in interactive mode while the window stays
                ' minimized.
                If My.Application.CommandLineArgs.Count = 1 And IsNumeric(My.Application.CommandLineArgs(0)) Then
                    'グループ番号を保持
                    Me.CommandLineIndex = CInt(My.Application.CommandLineArgs(0))
                    '最小化して起動
                    Me.WindowState = FormWindowState.Minimized
                    ' Shown sends and ends without user input in this mode, so the window is kept
                    ' minimized and off the taskbar. (Mono recreates the window here and never
                    ' finishes loading, so it only minimizes there.)
                    If Environment.OSVersion.Platform = PlatformID.Win32NT Then Me.ShowInTaskbar = False
                Else
                    ' Any other argument list is logged and the process ends at once with End, so
                    ' no window appears.
                    ErrorLog("コマンドライン引数はグループ番号を１つ指定して下さい。")
                    End
                End If
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Formの表示イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>アプリケーション起動時に１度実行される</remarks>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Runs after Load: reads the settings file, arms the tab selection handler, and in
        ' unattended mode sends the chosen group and ends the process. Exceptions are shown, and
        ' Finally restores the cursor.
        Try
            If Me.DesignMode Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            '存在すれば、設定ファイルを読み込む
            If IO.File.Exists(Application.StartupPath & kBunki) = True Then

                '設定ファイル読み込み
                ReadSetteiFile()

                ' The label takes the Tag of the tab ReadSetteiFile left selected, which is the
                ' last tab createNewTab made. Tab 0 is then selected while TabSelectISChanging is
                ' still True, so that switch saves nothing and the label is not refreshed for tab
                ' 0.
                If Me.tabGroup.TabCount > 0 Then
                    ' Grids are found by name, DataGridView followed by the tab index, among the
                    ' page's direct controls only. This lookup recurs throughout and depends on
                    ' delData renaming grids when groups shift down.
                    Dim myDataGridView As DataGridView = CType(Me.tabGroup.TabPages(Me.tabGroup.SelectedIndex).Controls.Find(DataGridView & Me.tabGroup.SelectedIndex.ToString, False)(0), DataGridView)
                    Me.lblStatus.Text = Cast.ToString(myDataGridView.Tag, String.Empty)

                    Me.tabGroup.SelectedTab = Me.tabGroup.TabPages(0)
                End If

            End If

            '初期化
            PrevPageIndex = 0
            ' From here on every tab switch saves the tab being left; PrevPageIndex 0 matches tab
            ' 0 selected above.
            TabSelectISChanging = False


            ' Unattended mode. The argument is parsed again and must name an existing tab from 1
            ' to TabCount, and the group at argument minus 1 is sent. Example: argument 2 with
            ' three tabs sends tab 1. With no settings file TabCount is 0, so any argument is
            ' logged as out of range. End runs in both branches, so the form never waits for
            ' input.
            If Me.CommandLineIndex > 0 Then
                If Cast.ToInt(My.Application.CommandLineArgs(0), 0) >= 1 And Cast.ToInt(My.Application.CommandLineArgs(0), 0) <= Me.tabGroup.TabPages.Count Then
                    Me.doBroadcast(Cast.ToInt(My.Application.CommandLineArgs(0), 0) - 1)
                Else
                    ErrorLog("コマンドライン引数指定されたワンタッチICカードのグループ番号には、範囲外の値が指定されています。1～" & Me.tabGroup.TabPages.Count.ToString & "の範囲内で指定して下さい。")
                End If

                End
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Only the selected tab is written here; the other tabs were written by saveData when they
        ' were left. With no tabs nothing is saved and the file stays as it is.
        Try
            If Me.tabGroup.TabCount <= 0 Then Return
            Me.saveData(Me.tabGroup.SelectedIndex)
        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region

#Region " Treeview Menu events "

    ''' <summary>
    ''' 「送信」メニューイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub mnuSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSend.Click

        Try

            Me.Cursor = Cursors.WaitCursor


            ' Without a tab there is no grid or SetteiData entry to send.
            If Me.tabGroup.TabCount = 0 Then
                ShowMessageBox(MsgNoGroup, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            'ワンタッチICカード送信
            Me.saveData(Me.tabGroup.SelectedIndex)
            ' The tab has already been saved before the question, so the file holds the grid as
            ' shown even if the user answers No. In unattended mode ShowMessageBox answers Yes
            ' without asking.
            If ShowMessageBox(MsgOneTouchSend, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                Me.doBroadcast(Me.tabGroup.SelectedIndex)
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Each toolbar button forwards to its menu item with PerformClick, so the button and the menu
    ''' run the same handler.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSend.Click
        Me.mnuSend.PerformClick()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Try
            Me.Close()
        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '上書きしない

    ''' <summary>
    ''' 「追加」メニューイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub mnuGrpAddLan_Click(sender As Object, e As EventArgs) Handles mnuGrpAddLan.Click

        'スコープ宣言
        Dim myFrm As Form = Nothing

        Try

            ' The dialog starts blank. Nothing changes unless it returns OK, and Finally disposes
            ' it whether or not an exception occurs.
            myFrm = New frmSetteiLan

            CType(myFrm, frmSetteiLan).GroupName = String.Empty
            CType(myFrm, frmSetteiLan).Broadcast = Nothing

            If myFrm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                '新しいタブを作る
                Me.createNewTab()
                ' createNewTab appends a page and selects it, so SelectedIndex is the new last
                ' index. Array.Resize to SelectedIndex + 1 then grows SetteiData by one and keeps
                ' the earlier entries. Example: with two groups the new tab is index 2 and the
                ' array goes from 2 to 3 entries.
                Me.tabGroup.SelectedTab.Text = CType(myFrm, frmSetteiLan).GroupName

                '値を退避する為に領域を再定義する
                Array.Resize(Me.SetteiData, Me.tabGroup.SelectedIndex + 1)

                'ワンタッチICカードの設定データを保持する
                Me.SetteiData(Me.tabGroup.SelectedIndex).SendType = 0
                Me.SetteiData(Me.tabGroup.SelectedIndex).Broadcast = CType(myFrm, frmSetteiLan).Broadcast

            End If


        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If myFrm Is Nothing = False Then
                myFrm.Dispose()
            End If
            myFrm = Nothing
        End Try

    End Sub

    Private Sub btnGrpAddLan_Click(sender As Object, e As EventArgs) Handles btnGrpAddLan.Click
        Me.mnuGrpAddLan.PerformClick()
    End Sub

    Private Sub mnuGrpAddWan_Click(sender As Object, e As EventArgs) Handles mnuGrpAddWan.Click

        'スコープ宣言
        Dim myFrm As Form = Nothing

        Try

            ' Same flow as the LAN add, with SendType 1. The dialog's Port text is converted with
            ' CInt when it is stored.
            myFrm = New frmSetteiWan

            CType(myFrm, frmSetteiWan).GroupName = String.Empty
            CType(myFrm, frmSetteiWan).Host = String.Empty
            CType(myFrm, frmSetteiWan).Port = String.Empty

            If myFrm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                '新しいタブを作る
                Me.createNewTab()
                Me.tabGroup.SelectedTab.Text = CType(myFrm, frmSetteiWan).GroupName

                '値を退避する為に領域を再定義する
                Array.Resize(Me.SetteiData, Me.tabGroup.SelectedIndex + 1)

                'ワンタッチICカードの設定データを保持する
                Me.SetteiData(Me.tabGroup.SelectedIndex).SendType = 1
                Me.SetteiData(Me.tabGroup.SelectedIndex).Host = CType(myFrm, frmSetteiWan).Host
                Me.SetteiData(Me.tabGroup.SelectedIndex).Port = CInt(CType(myFrm, frmSetteiWan).Port)

            End If


        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If myFrm Is Nothing = False Then
                myFrm.Dispose()
            End If
            myFrm = Nothing
        End Try

    End Sub

    Private Sub btnGrpAddWan_Click(sender As Object, e As EventArgs) Handles btnGrpAddWan.Click
        Me.mnuGrpAddWan.PerformClick()
    End Sub

    Private Sub mnuGrpAddServer_Click(sender As Object, e As EventArgs) Handles mnuGrpAddServer.Click

        'スコープ宣言
        Dim myFrm As Form = Nothing

        Try

            ' Same flow with SendType 2. The dialog receives GroupId -1, and on OK its Computers
            ' list fills the new grid instead of rows the user types.
            myFrm = New frmSetteiWanServer

            CType(myFrm, frmSetteiWanServer).GroupName = String.Empty
            CType(myFrm, frmSetteiWanServer).Host = String.Empty
            CType(myFrm, frmSetteiWanServer).Port = String.Empty
            CType(myFrm, frmSetteiWanServer).UserId = String.Empty
            CType(myFrm, frmSetteiWanServer).Pass = String.Empty
            CType(myFrm, frmSetteiWanServer).GroupId = -1

            If myFrm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                '新しいタブを作る
                Me.createNewTab()
                ' Index is captured right after createNewTab, so the settings and grid below
                ' belong to the new tab.
                Dim Index As Integer = Me.tabGroup.SelectedIndex
                Me.tabGroup.SelectedTab.Text = CType(myFrm, frmSetteiWanServer).GroupName

                '値を退避する為に領域を再定義する
                Array.Resize(Me.SetteiData, Me.tabGroup.SelectedIndex + 1)

                'ワンタッチICカードの設定データを保持する
                Me.SetteiData(Index).SendType = 2
                Me.SetteiData(Index).Host = CType(myFrm, frmSetteiWanServer).Host
                Me.SetteiData(Index).Port = CInt(CType(myFrm, frmSetteiWanServer).Port)
                Me.SetteiData(Index).Userid = CType(myFrm, frmSetteiWanServer).UserId
                Me.SetteiData(Index).Pass = CType(myFrm, frmSetteiWanServer).Pass
                Me.SetteiData(Index).GroupID = CType(myFrm, frmSetteiWanServer).GroupId


                'サーバから取得した
                '展開情報を表示
                '-----------------------------------------------------------------
                Dim arr() As String = CType(myFrm, frmSetteiWanServer).Computers
                Dim myGrid As DataGridView = CType(Me.tabGroup.TabPages(Index).Controls.Find(DataGridView & Index.ToString, False)(0), DataGridView)

                ' s counts the rows actually added, so skipped entries leave no gaps. The fresh
                ' grid holds only its new-row placeholder, and Rows.Add inserts before it, so each
                ' added row sits at index s.
                Dim s As Integer = 0

                For i As Integer = 0 To arr.GetUpperBound(0)

                    ' Empty entries are skipped. Every other entry is split at the first Humei:
                    ' the text before it becomes the name, and the MAC starts three characters
                    ' after the position where Humei begins. Example: with Humei at position 5,
                    ' characters 0 to 4 are the name and the MAC starts at 8.
                    If arr(i) <> String.Empty Then
                        myGrid.Rows.Add()

                        ' RowsAdded has just locked this checkbox. It is unlocked here, and
                        ' cellCheckData locks it again if the name or the MAC fails.
                        myGrid.Rows(s).Cells(DataGridViewCheckBoxColumnName).ReadOnly = False

                        'パソコン名を設定
                        myGrid.Rows(s).Cells(DataGridViewTextBoxColumnName).Value = arr(i).Substring(0, arr(i).IndexOf(Humei))
                        ' A column index above 0 makes cellCheckData report through lblStatus
                        ' instead of a message box, so loading many bad rows does not raise a box
                        ' for each one.
                        Me.cellCheckData(myGrid, s, myGrid.Columns(DataGridViewTextBoxColumnName).Index)

                        'MACアドレスを設定
                        myGrid.Rows(s).Cells(DataGridViewMaskedTextBoxColumnName).Value = arr(i).Substring(arr(i).IndexOf(Humei) + 3)
                        Me.cellCheckData(myGrid, s, myGrid.Columns(DataGridViewMaskedTextBoxColumnName).Index)

                        s = s + 1

                    End If

                Next

                ' A server-supplied list is locked: no rows can be added or deleted by the user
                ' and the name and MAC columns cannot be edited, which leaves only the checkboxes
                ' to change.
                myGrid.AllowUserToAddRows = False
                myGrid.AllowUserToDeleteRows = False
                myGrid.Columns(DataGridViewTextBoxColumnName).ReadOnly = True
                myGrid.Columns(DataGridViewMaskedTextBoxColumnName).ReadOnly = True
                '-----------------------------------------------------------------

            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If myFrm Is Nothing = False Then
                myFrm.Dispose()
            End If
            myFrm = Nothing
        End Try

    End Sub

    Private Sub btnGrpAddServer_Click(sender As Object, e As EventArgs) Handles btnGrpAddServer.Click
        Me.mnuGrpAddServer.PerformClick()
    End Sub

    Private Sub mnuGrpDel_Click(sender As Object, e As EventArgs) Handles mnuGrpDel.Click

        ' The replacement array is sized one shorter than SetteiData, or 0 when SetteiData is
        ' already empty, before the user confirms; on No it is simply dropped.
        Dim newSetteiData() As ModCommon.SetteiInfo = New ModCommon.SetteiInfo(0) {}

        Try
            If Me.tabGroup.TabCount = 0 Then
                ShowMessageBox(MsgNoGroup, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '値を退避する為に領域を再定義する
            If Me.SetteiData.GetLength(0) <= 0 Then
                Array.Resize(newSetteiData, 0)
            Else
                ' After confirmation the entries before the selected index are copied, then the
                ' entries after it are moved down one. Example: four entries and index 1 deleted:
                ' entry 0 is copied, then entries 2 and 3 (count 3 - 1 = 2) land at 1 and 2.
                Array.Resize(newSetteiData, Me.SetteiData.GetLength(0) - 1)
            End If

            '本当に削除していいかどうか
            If ShowMessageBox(MsgDelTabPage, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then

                '削除する項目以外を新領域へコピー
                If newSetteiData.GetLength(0) > 0 Then
                    '削除されるデータがある場所へコピー
                    Array.Copy(Me.SetteiData, newSetteiData, Me.tabGroup.SelectedIndex)

                    '削除された配列部分に、削除されていない部分を残す
                    Array.Copy(Me.SetteiData, Me.tabGroup.SelectedIndex + 1, newSetteiData, Me.tabGroup.SelectedIndex, Me.SetteiData.GetUpperBound(0) - Me.tabGroup.SelectedIndex)
                End If

                '新領域を既存領域へコピー
                Me.SetteiData = newSetteiData

                'データを削除
                Me.delData(Me.tabGroup.SelectedIndex)

                ' delData has already renumbered the file and the grid names. PrevPageIndex is set
                ' before RemoveAt, so a SelectedIndexChanged raised by the removal saves a
                ' surviving group. Pointing it at the previous tab, or at 0 when the first tab
                ' goes, gives an index whose SetteiData entry and grid name already match after
                ' the shift.
                If Me.tabGroup.SelectedIndex = 0 Then
                    PrevPageIndex = 0
                Else
                    PrevPageIndex = Me.tabGroup.SelectedIndex - 1
                End If

                'タブページを削除
                Me.tabGroup.TabPages.RemoveAt(Me.tabGroup.SelectedIndex)
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnGrpDel_Click(sender As Object, e As EventArgs) Handles btnGrpDel.Click
        Me.mnuGrpDel.PerformClick()
    End Sub

    ''' <summary>
    ''' Opens the dialog that matches the selected group's SendType, prefilled from SetteiData and
    ''' the tab text, and writes the values back only on OK. A SendType outside 0 to 2 opens
    ''' nothing. No branch changes the SendType itself.
    ''' </summary>
    Private Sub mnuGroupProp_Click(sender As Object, e As EventArgs) Handles mnuSettei.Click

        'スコープ宣言
        Dim myFrm As Form = Nothing

        Try
            'ローカル変数
            Dim Index As Integer
            Select Case Me.tabGroup.TabCount

                Case 0
                    ShowMessageBox(MsgNoGroup, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub

                Case Else
                    Index = Me.tabGroup.SelectedIndex

            End Select


            '現在選択されている送信タイプを判定
            Select Case Me.SetteiData(Index).SendType

                Case 0

                    'LAN設定フォーム
                    myFrm = New frmSetteiLan
                    CType(myFrm, frmSetteiLan).GroupName = Me.tabGroup.SelectedTab.Text
                    CType(myFrm, frmSetteiLan).Broadcast = Me.SetteiData(Index).Broadcast

                    '閉じるときは「OK」が押されたときのみ反映
                    If myFrm.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                        'タブの見出しを再描画
                        Me.tabGroup.SelectedTab.Text = CType(myFrm, frmSetteiLan).GroupName

                        'データを更新
                        Me.SetteiData(Index).Broadcast = CType(myFrm, frmSetteiLan).Broadcast

                    End If

                    ' Each case disposes and clears its own dialog, so Finally only disposes a
                    ' dialog left open by an exception.
                    myFrm.Dispose()
                    myFrm = Nothing

                Case 1

                    'WAN設定フォーム
                    myFrm = New frmSetteiWan
                    CType(myFrm, frmSetteiWan).GroupName = Me.tabGroup.SelectedTab.Text
                    CType(myFrm, frmSetteiWan).Host = Me.SetteiData(Index).Host
                    CType(myFrm, frmSetteiWan).Port = CStr(Me.SetteiData(Index).Port)

                    '閉じるときは「OK」が押されたときのみ反映
                    If myFrm.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                        'タブの見出しを再描画
                        Me.tabGroup.SelectedTab.Text = CType(myFrm, frmSetteiWan).GroupName

                        'データを更新
                        Me.SetteiData(Index).Host = CType(myFrm, frmSetteiWan).Host
                        Me.SetteiData(Index).Port = CInt(CType(myFrm, frmSetteiWan).Port)

                    End If

                    myFrm.Dispose()
                    myFrm = Nothing

                ' For server groups the computer list is fetched again through the dialog and
                ' replaces every row of the grid.
                Case 2

                    'WAN Server設定フォーム
                    myFrm = New frmSetteiWanServer
                    CType(myFrm, frmSetteiWanServer).GroupName = Me.tabGroup.SelectedTab.Text
                    CType(myFrm, frmSetteiWanServer).Host = Me.SetteiData(Index).Host
                    CType(myFrm, frmSetteiWanServer).Port = CStr(Me.SetteiData(Index).Port)
                    CType(myFrm, frmSetteiWanServer).UserId = Me.SetteiData(Index).Userid
                    CType(myFrm, frmSetteiWanServer).Pass = Me.SetteiData(Index).Pass
                    CType(myFrm, frmSetteiWanServer).GroupId = Me.SetteiData(Index).GroupID

                    '閉じるときは「OK」が押されたときのみ反映
                    If myFrm.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                        'タブの見出しを再描画
                        Me.tabGroup.SelectedTab.Text = CType(myFrm, frmSetteiWanServer).GroupName

                        'データを更新
                        Me.SetteiData(Index).Host = CType(myFrm, frmSetteiWanServer).Host
                        Me.SetteiData(Index).Port = CInt(CType(myFrm, frmSetteiWanServer).Port)
                        Me.SetteiData(Index).Userid = CType(myFrm, frmSetteiWanServer).UserId
                        Me.SetteiData(Index).Pass = CType(myFrm, frmSetteiWanServer).Pass
                        Me.SetteiData(Index).GroupID = CType(myFrm, frmSetteiWanServer).GroupId


                        'サーバから取得した
                        '展開情報を表示
                        '-----------------------------------------------------------------
                        Dim arr() As String = CType(myFrm, frmSetteiWanServer).Computers
                        Dim myGrid As DataGridView = CType(Me.tabGroup.TabPages(Index).Controls.Find(DataGridView & Index.ToString, False)(0), DataGridView)

                        ' Rows.Clear empties the grid. With AllowUserToAddRows already False there
                        ' is no placeholder row, so rows added from s = 0 line up with s.
                        myGrid.Rows.Clear()
                        Dim s As Integer = 0

                        For i As Integer = 0 To arr.GetUpperBound(0)

                            ' "0:" (a group with no computers) gives one empty entry, which gets no row.
                            If arr(i) <> String.Empty Then
                                myGrid.Rows.Add()

                                myGrid.Rows(s).Cells(DataGridViewCheckBoxColumnName).ReadOnly = False

                                'パソコン名を設定
                                myGrid.Rows(s).Cells(DataGridViewTextBoxColumnName).Value = arr(i).Substring(0, arr(i).IndexOf(Humei))
                                Me.cellCheckData(myGrid, s, myGrid.Columns(DataGridViewTextBoxColumnName).Index)

                                'MACアドレスを設定
                                myGrid.Rows(s).Cells(DataGridViewMaskedTextBoxColumnName).Value = arr(i).Substring(arr(i).IndexOf(Humei) + 3)
                                Me.cellCheckData(myGrid, s, myGrid.Columns(DataGridViewMaskedTextBoxColumnName).Index)

                                s += 1
                            End If

                        Next

                        ' Clearing Tag and the label drops any status message kept for this grid,
                        ' since its rows have just been replaced.
                        myGrid.Tag = String.Empty
                        Me.lblStatus.Text = String.Empty
                        '-----------------------------------------------------------------

                    End If

                    myFrm.Dispose()
                    myFrm = Nothing

            End Select

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If myFrm Is Nothing = False Then
                myFrm.Dispose()
            End If
            myFrm = Nothing
        End Try

    End Sub

    Private Sub btnSettei_Click(sender As Object, e As EventArgs) Handles btnSettei.Click
        Me.mnuSettei.PerformClick()
    End Sub

#End Region

#Region " Help Menu events "

    ''' <summary>
    ''' 「目次」メニューイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub mnuContents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuContents.Click

        Try

            ' Process.Start with a web address opens the manual page in the default browser.
            System.Diagnostics.Process.Start("https://wolcontroller.example/manual/")

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try

    End Sub

    Private Sub mnuFriend_Click(sender As Object, e As EventArgs) Handles mnuFriendSite.Click
        Try
            System.Diagnostics.Process.Start(kFriendSite)

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 「Webサイト」メニューイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub mnuWOLCSite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuWOLCSite.Click

        Try

            System.Diagnostics.Process.Start(kWebSite)

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 「サポートメール」メニューイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub mnuSupportMail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSupportMail.Click

        Try

            ' The mail target gets a subject query built from the product name, Humei and the
            ' assembly version, and Process.Start hands the whole string to the system's default
            ' handler.
            Dim myMail As String = kSupportMail & "?" & _
                                   "subject=" & My.Application.Info.ProductName & Humei & " Version " & My.Application.Info.Version.ToString

            System.Diagnostics.Process.Start(myMail)

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try

    End Sub


    ''' <summary>
    ''' 「バージョン情報」メニューイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub mnuVersion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuVersion.Click
        Dim myForm As frmVersion
        Try
            myForm = New frmVersion


            ' ShowDialog blocks until the version window closes, and the window is then disposed.
            myForm.ShowDialog()
            myForm.Dispose()

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            myForm = Nothing
        End Try
    End Sub


#End Region

#End Region

#Region "ToolStripMenuItem4種"


#Region " コピー・貼り付け関連 "

    Private Sub mnuDelete_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mnuDelete.MouseDown
        Try

            ' Acts on the left button only. EndEdit first commits any cell being edited. Then each
            ' selected row except the new-row placeholder is removed; removing rows in code works
            ' even where AllowUserToDeleteRows is False.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim myDataGridView As DataGridView = CType(Me.tabGroup.TabPages(Me.tabGroup.SelectedIndex).Controls.Find(DataGridView & Me.tabGroup.SelectedIndex.ToString, False)(0), DataGridView)

                myDataGridView.EndEdit()

                For Each row As DataGridViewRow In myDataGridView.SelectedRows
                    If row.IsNewRow = False Then
                        myDataGridView.Rows.Remove(row)
                    End If
                Next row

            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuAllCheck_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mnuAllCheck.MouseDown
        Try

            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim myDataGridView As DataGridView = CType(Me.tabGroup.TabPages(Me.tabGroup.SelectedIndex).Controls.Find(DataGridView & Me.tabGroup.SelectedIndex.ToString, False)(0), DataGridView)

                ' If a checkbox cell (column 0) is current, the current cell moves to column 1 of
                ' the same row first, so no checkbox cell is current while every checkbox value is
                ' set in code.
                If myDataGridView.CurrentCell.ColumnIndex = 0 Then
                    myDataGridView.CurrentCell = myDataGridView.Rows(myDataGridView.CurrentCell.RowIndex).Cells(1)
                End If

                For Each row As DataGridViewRow In myDataGridView.Rows
                    If row.IsNewRow = False Then
                        ' ReadOnly only blocks the user, so rows whose checkbox cellCheckData
                        ' locked are ticked here as well.
                        row.Cells(DataGridViewCheckBoxColumnName).Value = True
                    End If
                Next row
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuAllNonCheck_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mnuAllNonCheck.MouseDown

        Try

            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim myDataGridView As DataGridView = CType(Me.tabGroup.TabPages(Me.tabGroup.SelectedIndex).Controls.Find(DataGridView & Me.tabGroup.SelectedIndex.ToString, False)(0), DataGridView)

                If myDataGridView.CurrentCell.ColumnIndex = 0 Then
                    myDataGridView.CurrentCell = myDataGridView.Rows(myDataGridView.CurrentCell.RowIndex).Cells(1)
                End If

                For Each row As DataGridViewRow In myDataGridView.Rows
                    If row.IsNewRow = False Then
                        row.Cells(DataGridViewCheckBoxColumnName).Value = False
                    End If
                Next row
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#End Region

#Region " TabControlイベント "

    ''' <summary>
    ''' Saves the tab being left and shows the new tab's status text. The first guard keeps the tab
    ''' building in ReadSetteiFile and Shown from triggering saves, and with no tabs there is
    ''' nothing to save.
    ''' </summary>
    Private Sub tabGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tabGroup.SelectedIndexChanged

        Try
            If Me.TabSelectISChanging = True Then Exit Sub 'フォーム・ロード中
            If Me.tabGroup.TabCount <= 0 Then Exit Sub
            ' Mono selects the first tab while it is being added, before its settings exist.
            If Me.PrevPageIndex > Me.SetteiData.GetUpperBound(0) Then Exit Sub

            ' saveData must run before PrevPageIndex changes, because it has to write the tab that
            ' was showing, not the one now selected.
            Me.saveData(Me.PrevPageIndex)
            Me.PrevPageIndex = Me.tabGroup.SelectedIndex

            Dim myDataGridView As DataGridView = CType(Me.tabGroup.TabPages(Me.tabGroup.SelectedIndex).Controls.Find(DataGridView & Me.tabGroup.SelectedIndex.ToString, False)(0), DataGridView)
            Me.lblStatus.Text = Cast.ToString(myDataGridView.Tag, String.Empty)

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region " DataGridViewイベント "

    ''' <summary>
    ''' Every added row, including a new-row placeholder, starts with its checkbox locked. Loaders
    ''' and cellCheckData unlock it once the row's name and MAC pass, so a row cannot be ticked
    ''' before then. Only the first row of the event is handled, which covers the one-row Rows.Add
    ''' calls here.
    ''' </summary>
    Private Sub datagridview_RowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs)
        Try
            'チェックボックス不可
            CType(sender, DataGridView).Rows(e.RowIndex).Cells(DataGridViewCheckBoxColumnName).ReadOnly = True

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Entering a cell clears the status label. If that cell is painted red it is checked again, so
    ''' lblStatus shows why. Only name and MAC cells are ever painted red, so the column index
    ''' passed on is above 0 and no message box appears.
    ''' </summary>
    Private Sub datagridview_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        Dim myDataGridView As DataGridView = CType(sender, DataGridView)

        Try

            Me.lblStatus.Text = String.Empty

            If e.RowIndex = myDataGridView.NewRowIndex Then Exit Sub

            If myDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Red Then
                Me.cellCheckData(myDataGridView, e.RowIndex, e.ColumnIndex)
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the full-row check (column -1) when the user leaves a row. When a column name comes
    ''' back, the grid's tab is selected, with its index parsed from the grid's name. The bad cell
    ''' is then focused and put in edit mode, and e.Cancel keeps the user on that row.
    ''' </summary>
    Private Sub datagridview_RowValidating(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)

        Dim myDataGridView As DataGridView = CType(sender, DataGridView)
        Dim strColumn As String = String.Empty

        Try

            If e.RowIndex = myDataGridView.NewRowIndex Then Exit Sub

            ' The full check returns a name only when it showed a message box, and it shows none
            ' for a cell that is already red. A row whose bad cell was already marked is therefore
            ' not held again.
            strColumn = Me.cellCheckData(myDataGridView, e.RowIndex)

            If strColumn <> String.Empty Then

                Me.tabGroup.SelectedTab = Me.tabGroup.TabPages(Cast.ToInt(myDataGridView.Name.Replace(DataGridView, String.Empty), 0))

                myDataGridView.Focus()
                myDataGridView.CurrentCell = myDataGridView.Rows(e.RowIndex).Cells(strColumn)
                myDataGridView.BeginEdit(True)
                e.Cancel = True
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Right-click menus. The corner header selects every cell and offers Del. The checkbox
    ''' column's header offers check all or check none. A row header selects that row and offers
    ''' Del. Each menu appears at the cursor position converted to grid coordinates.
    ''' </summary>
    Private Sub datagridview_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)

        Try

            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim myDataGridView As DataGridView = CType(sender, DataGridView)

                If e.RowIndex < 0 And e.ColumnIndex < 0 Then

                    myDataGridView.Rows(0).Cells(0).Selected = True '更新された開始位置設定（左上の行）
                    myDataGridView.SelectAll()

                    Dim p As Point
                    p = myDataGridView.PointToClient(Cursor.Position)

                    '「Del」メニュー表示
                    Me.ContextMenuStripDel.Show(myDataGridView, p)

                ElseIf e.RowIndex < 0 And e.ColumnIndex = 0 Then

                    Dim p As Point
                    p = myDataGridView.PointToClient(Cursor.Position)

                    Me.ContextMenuStripSendCheck.Show(myDataGridView, p)

                ElseIf e.RowIndex >= 0 And e.ColumnIndex < 0 Then

                    myDataGridView.ClearSelection()

                    ' Setting CurrentCell raises RowValidating for the row being left. If that
                    ' cancels, the setter throws InvalidOperationException, which is swallowed
                    ' here, so no row is selected and no menu appears.
                    Try
                        myDataGridView.CurrentCell = myDataGridView.Rows(e.RowIndex).Cells(0)
                        myDataGridView.Rows(e.RowIndex).Selected = True

                        '「Del」メニュー表示
                        Dim p As Point
                        p = myDataGridView.PointToClient(Cursor.Position)

                        Me.ContextMenuStripDel.Show(myDataGridView, p)

                    Catch ex As InvalidOperationException

                    End Try
                End If
            End If

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region


#Region " eCapu.Xml ファイル読み書き "

    ''' <summary>
    ''' 設定ファイル読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadSetteiFile()

        ' Builds tabs, SetteiData and grids from every group element that has the key attribute.
        ' Any missing child element is added with a default, so older files gain the current
        ' layout. The document is then written back.
        Dim Index As Integer

        ' An XmlException deletes the settings file, so the next start begins with no groups. Any
        ' other exception is rethrown to Shown's handler.
        Try

            Dim myDoc As New Xml.XmlDocument 'ドキュメント
            Dim myNodeCheck As Xml.XmlNode

            ''XMLファイルを読み込む
            myDoc.Load(System.Windows.Forms.Application.StartupPath & kBunki)

            'ノードを取得
            Dim nodeGroup As Xml.XmlNodeList = myDoc.DocumentElement.SelectNodes(XMLFile_Data_Group)

            For Child As Integer = 0 To nodeGroup.Count - 1

                '要素が無ければスキップする
                If nodeGroup(Child).Attributes(XMLFile_Data_Group_Key) Is Nothing Then Continue For
                ' The key, not the element's position, picks the tab, and a key beyond the tabs
                ' made so far creates tabs up to it. Example: SetteiData empty (upper bound -1)
                ' and key 2: j runs from 0 to 2, three tabs are made, and the array is resized to
                ' 3.
                Index = CInt(nodeGroup(Child).Attributes(XMLFile_Data_Group_Key).InnerText)

                If Index > Me.SetteiData.GetUpperBound(0) Then

                    '古いファイルデータ対応
                    For j As Integer = 0 To Index - (Me.SetteiData.GetUpperBound(0) + 1)
                        Me.createNewTab()
                    Next

                    Array.Resize(Me.SetteiData, Index + 1)

                End If


                'グループ名
                myNodeCheck = nodeGroup(Child)(XMLFile_Data_Group_Title)
                ' Each missing child gets a default in SetteiData, and a new element is inserted
                ' right after the previous child, in the order Title, Broadcast, Host, Port,
                ' UserId, Pass, GroupId, TabType. A missing title becomes New_Group and is also
                ' written with that text.
                If myNodeCheck Is Nothing Then
                    Me.tabGroup.TabPages(Index).Text = New_Group
                    Dim myText As Xml.XmlText = myDoc.CreateTextNode(Me.tabGroup.TabPages(Index).Text)
                    nodeGroup(Child).PrependChild(myDoc.CreateElement(XMLFile_Data_Group_Title)).AppendChild(myText)
                Else
                    Me.tabGroup.TabPages(Index).Text = nodeGroup(Child)(XMLFile_Data_Group_Title).InnerText
                End If


                'Broadcast
                myNodeCheck = nodeGroup(Child)(XMLFile_Data_Group_WANLAN_Broadcast)
                If myNodeCheck Is Nothing Then
                    Me.SetteiData(Index).Broadcast = Nothing
                    nodeGroup(Child).InsertAfter(myDoc.CreateElement(XMLFile_Data_Group_WANLAN_Broadcast), nodeGroup(Child)(XMLFile_Data_Group_Title))
                Else
                    ' TryParse leaves Broadcast as Nothing when the text is empty or not an
                    ' address, and doBroadcast then refuses a LAN send for this group.
                    System.Net.IPAddress.TryParse(nodeGroup(Child)(XMLFile_Data_Group_WANLAN_Broadcast).InnerText, Me.SetteiData(Index).Broadcast)
                End If


                'ホスト名
                myNodeCheck = nodeGroup(Child)(XMLFile_Data_Group_WAN_Host)
                If myNodeCheck Is Nothing Then
                    Me.SetteiData(Index).Host = String.Empty
                    nodeGroup(Child).InsertAfter(myDoc.CreateElement(XMLFile_Data_Group_WAN_Host), nodeGroup(Child)(XMLFile_Data_Group_WANLAN_Broadcast))
                Else
                    Me.SetteiData(Index).Host = nodeGroup(Child)(XMLFile_Data_Group_WAN_Host).InnerText
                End If


                'ポート番号
                myNodeCheck = nodeGroup(Child)(XMLFile_Data_Group_WAN_Port)
                If myNodeCheck Is Nothing Then
                    Me.SetteiData(Index).Port = 0
                    nodeGroup(Child).InsertAfter(myDoc.CreateElement(XMLFile_Data_Group_WAN_Port), nodeGroup(Child)(XMLFile_Data_Group_WAN_Host))
                Else
                    ' Port, and GroupID below, fall back to 0 through Cast.ToInt when the text
                    ' does not convert.
                    Me.SetteiData(Index).Port = Cast.ToInt(nodeGroup(Child)(XMLFile_Data_Group_WAN_Port).InnerText, 0)
                End If


                'サーバ用ユーザID
                myNodeCheck = nodeGroup(Child)(XMLFile_Data_Group_ServerWan_UserId)
                If myNodeCheck Is Nothing Then
                    Me.SetteiData(Index).Userid = String.Empty
                    nodeGroup(Child).InsertAfter(myDoc.CreateElement(XMLFile_Data_Group_ServerWan_UserId), nodeGroup(Child)(XMLFile_Data_Group_WAN_Port))
                Else
                    Me.SetteiData(Index).Userid = nodeGroup(Child)(XMLFile_Data_Group_ServerWan_UserId).InnerText
                End If


                'サーバ用パスワード
                myNodeCheck = nodeGroup(Child)(XMLFile_Data_Group_ServerWan_Pass)
                ' A stored password is decrypted with Kagi; saveData writes it encrypted with the
                ' same key.
                If myNodeCheck Is Nothing Then
                    Me.SetteiData(Index).Pass = String.Empty
                    nodeGroup(Child).InsertAfter(myDoc.CreateElement(XMLFile_Data_Group_ServerWan_Pass), nodeGroup(Child)(XMLFile_Data_Group_ServerWan_UserId))
                Else
                    '復号
                    Me.SetteiData(Index).Pass = EncryptDecrypt.DecryptString(nodeGroup(Child)(XMLFile_Data_Group_ServerWan_Pass).InnerText, Kagi)
                End If


                'グループID
                myNodeCheck = nodeGroup(Child)(XMLFile_Data_Group_ServerWan_GroupId)
                If myNodeCheck Is Nothing Then
                    Me.SetteiData(Index).GroupID = 0
                    nodeGroup(Child).InsertAfter(myDoc.CreateElement(XMLFile_Data_Group_ServerWan_GroupId), nodeGroup(Child)(XMLFile_Data_Group_ServerWan_Pass))
                Else
                    Me.SetteiData(Index).GroupID = Cast.ToInt(nodeGroup(Child)(XMLFile_Data_Group_ServerWan_GroupId).InnerText, 0)
                End If


                'タブタイプ
                myNodeCheck = nodeGroup(Child)(XMLFile_Data_Group_Tab_Type)
                ' Files without a TabType get one inferred and written. A broadcast address means
                ' LAN. Without one, empty user, empty password and group 0 together with empty
                ' host and port 0 also mean LAN, a host or port means WAN, and any server field
                ' means server. Example: no broadcast, host set, port 9, no user, password or
                ' group gives 1.
                If myNodeCheck Is Nothing Then
                    If Me.SetteiData(Index).Broadcast Is Nothing Then
                        'ブロードキャストが無い場合、LAN以外と判断
                        If Me.SetteiData(Index).Userid = String.Empty And Me.SetteiData(Index).Pass = String.Empty And Me.SetteiData(Index).GroupID = 0 Then
                            If Me.SetteiData(Index).Host = String.Empty And Me.SetteiData(Index).Port = 0 Then
                                Me.SetteiData(Index).SendType = 0
                            Else
                                Me.SetteiData(Index).SendType = 1
                            End If
                        Else
                            Me.SetteiData(Index).SendType = 2
                        End If
                    Else
                        Me.SetteiData(Index).SendType = 0
                    End If

                    Dim myText As Xml.XmlText = myDoc.CreateTextNode(CStr(Me.SetteiData(Index).SendType))
                    nodeGroup(Child).InsertAfter(myDoc.CreateElement(XMLFile_Data_Group_Tab_Type), nodeGroup(Child)(XMLFile_Data_Group_ServerWan_GroupId)).AppendChild(myText)

                Else
                    Me.SetteiData(Index).SendType = CInt(nodeGroup(Child)(XMLFile_Data_Group_Tab_Type).InnerText)
                End If


                '----------------------------------------
                Dim myDataGridView As DataGridView = CType(Me.tabGroup.TabPages(Index).Controls.Find(DataGridView & Index.ToString, False)(0), DataGridView)


                ' Server groups get their rows through ThreadClass.CreateProc. For the group named
                ' on the command line it runs on this thread, so it has finished before Shown
                ' calls doBroadcast. For other groups it runs on a new thread while the form
                ' carries on loading.
                If Me.SetteiData(Index).SendType = 2 Then
                    '別スレッド動作

                    If Index = Me.CommandLineIndex - 1 And Me.CommandLineIndex > 0 Then
                        Dim myThreadClass As New ThreadClass(Me, Me.SetteiData, Index, myDataGridView, True)
                        myThreadClass.CreateProc()

                    Else
                        Dim myThreadClass As New ThreadClass(Me, Me.SetteiData, Index, myDataGridView, False)

                        Dim myThread As New System.Threading.Thread(AddressOf myThreadClass.CreateProc)
                        myThread.Start()

                    End If

                    ' Server grids are locked the same way as in mnuGrpAddServer.
                    myDataGridView.AllowUserToAddRows = False
                    myDataGridView.AllowUserToDeleteRows = False
                    myDataGridView.Columns(DataGridViewTextBoxColumnName).ReadOnly = True
                    myDataGridView.Columns(DataGridViewMaskedTextBoxColumnName).ReadOnly = True

                Else
                    '従来動作

                    Dim nodeComputer As Xml.XmlNodeList = nodeGroup(Child)(XMLFile_Data_Group_WANLANServer_Computer).SelectNodes(XMLFile_Data_Group_WANLANServer_Computer_Data)
                    Dim RowIndex As Integer = 0

                    ' Rows(0) is the empty grid's new-row placeholder, and its checkbox is locked.
                    ' Rows are then added only for entries with both a name and a MAC, and
                    ' RowIndex counts them so skipped entries leave no gaps.
                    myDataGridView.Rows(RowIndex).Cells(DataGridViewCheckBoxColumnName).ReadOnly = True

                    For i As Integer = 0 To nodeComputer.Count - 1

                        If Not (nodeComputer(i)(XMLFile_Data_Group_WANLANServer_Computer_Data_Item).InnerText = String.Empty) And Not (nodeComputer(i)(XMLFile_Data_Group_WANLANServer_Computer_Data_Value).InnerText = String.Empty) Then
                            myDataGridView.Rows.Add()

                            myDataGridView.Rows(RowIndex).Cells(DataGridViewCheckBoxColumnName).ReadOnly = False

                            'パソコン名を設定
                            myDataGridView.Rows(RowIndex).Cells(DataGridViewTextBoxColumnName).Value = nodeComputer(i)(XMLFile_Data_Group_WANLANServer_Computer_Data_Item).InnerText
                            Me.cellCheckData(myDataGridView, RowIndex, myDataGridView.Columns(DataGridViewTextBoxColumnName).Index)

                            'MACアドレスを設定
                            myDataGridView.Rows(RowIndex).Cells(DataGridViewMaskedTextBoxColumnName).Value = nodeComputer(i)(XMLFile_Data_Group_WANLANServer_Computer_Data_Value).InnerText
                            Me.cellCheckData(myDataGridView, RowIndex, myDataGridView.Columns(DataGridViewMaskedTextBoxColumnName).Index)

                            RowIndex += 1

                        End If

                    Next
                End If

                '----------------------------------------

            Next

            'ファイルの保存
            Dim TxtWriter As New Xml.XmlTextWriter(System.Windows.Forms.Application.StartupPath & kBunki, System.Text.Encoding.UTF8)
            ' The possibly extended document is written back over the same file as indented UTF-8,
            ' four spaces per level.
            TxtWriter.Formatting = System.Xml.Formatting.Indented   '書式有り を指定
            TxtWriter.Indentation = 4   'インデント深さ
            '↑の設定での書き込みが行われる
            myDoc.Save(TxtWriter)
            TxtWriter.Close()

            myDoc = Nothing

        Catch ex As Xml.XmlException
            '設定情報が無効な場合は削除する
            IO.File.Delete(System.Windows.Forms.Application.StartupPath & kBunki)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'セーブ
    Private Function saveData(ByVal Index As Integer) As Boolean

        ' Writes one tab's group to the settings file. The file is created with an empty root if
        ' missing. The group element whose key equals Index is found or created, its fields are
        ' overwritten from SetteiData and the tab text, and its computer list is rebuilt from the
        ' grid. TabType is written only when the element is created.
        If IO.File.Exists(Application.StartupPath & kBunki) = False Then
            Dim myWriter As Xml.XmlWriter
            myWriter = Xml.XmlWriter.Create(System.Windows.Forms.Application.StartupPath & kBunki)
            myWriter.WriteStartDocument()
            myWriter.WriteStartElement(XMLFile_Data)
            myWriter.WriteEndElement()
            myWriter.Close()
        End If


        Dim myDoc As New Xml.XmlDocument 'ドキュメント

        ''XMLファイルを読み込む
        myDoc.Load(System.Windows.Forms.Application.StartupPath & kBunki)

        'タグを取得
        Dim nodeGroup As Xml.XmlNodeList = myDoc.DocumentElement.SelectNodes(XMLFile_Data_Group & "[@" & XMLFile_Data_Group_Key & "=" & Chr(34) & Index.ToString & Chr(34) & "]")

        ' A new element gets its children in the order Title, TabType, Broadcast, Host, Port,
        ' UserId, Pass, GroupId, then an empty computer list that is filled below.
        If nodeGroup.Count <= 0 Then

            '存在しなければ、タグを追加する
            Dim myAttr As Xml.XmlAttribute = myDoc.CreateAttribute(XMLFile_Data_Group_Key)
            Dim txt As Xml.XmlText

            '属性設定
            myAttr.Value = CStr(Index)

            '要素作成
            Dim myElement As Xml.XmlElement = myDoc.CreateElement(XMLFile_Data_Group)

            '親ノードに属性を追加
            myElement.SetAttributeNode(myAttr)

            '子ノードを追加する
            myDoc(XMLFile_Data).AppendChild(myElement)

            ' The XPath selects by key value, so the element just appended is fetched through the
            ' same query used for lookup.
            nodeGroup = myDoc.DocumentElement.SelectNodes(XMLFile_Data_Group & "[@" & XMLFile_Data_Group_Key & "=" & Chr(34) & Index.ToString & Chr(34) & "]")

            'グループ名
            txt = myDoc.CreateTextNode(Me.tabGroup.TabPages(Index).Text)
            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_Title)).AppendChild(txt)

            'タブタイプ
            txt = myDoc.CreateTextNode(CStr(Me.SetteiData(Index).SendType))
            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_Tab_Type)).AppendChild(txt)


            'Broadcast
            If Me.SetteiData(Index).Broadcast Is Nothing Then
                txt = myDoc.CreateTextNode(String.Empty)
            Else
                txt = myDoc.CreateTextNode(Me.SetteiData(Index).Broadcast.ToString)
            End If
            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_WANLAN_Broadcast)).AppendChild(txt)


            'ホスト名
            txt = myDoc.CreateTextNode(Me.SetteiData(Index).Host)
            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_WAN_Host)).AppendChild(txt)

            'ポート番号
            txt = myDoc.CreateTextNode(CStr(Me.SetteiData(Index).Port))
            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_WAN_Port)).AppendChild(txt)

            'サーバ用ユーザID
            txt = myDoc.CreateTextNode(Me.SetteiData(Index).Userid)
            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_ServerWan_UserId)).AppendChild(txt)

            'サーバ用パスワード
            Dim myEncrypt As String

            ' An empty password is stored as empty text instead of being encrypted.
            If Me.SetteiData(Index).Pass = String.Empty Then
                myEncrypt = String.Empty
            Else
                '暗号化
                myEncrypt = EncryptDecrypt.EncryptString(Me.SetteiData(Index).Pass, Kagi, False)
            End If

            txt = myDoc.CreateTextNode(myEncrypt)
            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_ServerWan_Pass)).AppendChild(txt)


            'グループID
            txt = myDoc.CreateTextNode(CStr(Me.SetteiData(Index).GroupID))
            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_ServerWan_GroupId)).AppendChild(txt)

            nodeGroup(0).AppendChild(myDoc.CreateElement(XMLFile_Data_Group_WANLANServer_Computer))

        Else
            'グループ名
            nodeGroup(0)(XMLFile_Data_Group_Title).InnerText = Me.tabGroup.TabPages(Index).Text

            'Broadcast
            If Me.SetteiData(Index).Broadcast Is Nothing Then
                nodeGroup(0)(XMLFile_Data_Group_WANLAN_Broadcast).InnerText = String.Empty
            Else
                nodeGroup(0)(XMLFile_Data_Group_WANLAN_Broadcast).InnerText = Me.SetteiData(Index).Broadcast.ToString
            End If

            'ホスト名
            nodeGroup(0)(XMLFile_Data_Group_WAN_Host).InnerText = Me.SetteiData(Index).Host

            'ポート番号
            nodeGroup(0)(XMLFile_Data_Group_WAN_Port).InnerText = CStr(Me.SetteiData(Index).Port)

            'サーバ用ユーザID
            nodeGroup(0)(XMLFile_Data_Group_ServerWan_UserId).InnerText = Me.SetteiData(Index).Userid

            'サーバ用パスワード
            Dim myEncrypt As String

            If Me.SetteiData(Index).Pass = String.Empty Then
                myEncrypt = String.Empty
            Else
                '暗号化
                myEncrypt = EncryptDecrypt.EncryptString(Me.SetteiData(Index).Pass, Kagi, False)
            End If

            nodeGroup(0)(XMLFile_Data_Group_ServerWan_Pass).InnerText = myEncrypt


            'グループID
            nodeGroup(0)(XMLFile_Data_Group_ServerWan_GroupId).InnerText = CStr(Me.SetteiData(Index).GroupID)


            '子ノードを全て削除する
            nodeGroup(0)(XMLFile_Data_Group_WANLANServer_Computer).RemoveAll()

        End If

        Dim myDataGridView As DataGridView = CType(Me.tabGroup.TabPages(Index).Controls.Find(DataGridView & Index.ToString, False)(0), DataGridView)
        ' CommitEdit pushes a value still being typed into its cell, so that value is saved too.
        myDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)

        Dim myRow As Integer = 0

        For i As Integer = 0 To myDataGridView.RowCount - 1

            ' Each real row becomes one data element with the name under Item and the MAC under
            ' Value. Rows are written even when a cell is empty or red, but ReadSetteiFile later
            ' skips entries whose name or MAC is empty.
            If myDataGridView.Rows(i).IsNewRow = False Then
                Dim myElement As Xml.XmlElement = myDoc.CreateElement(XMLFile_Data_Group_WANLANServer_Computer_Data)
                Dim txt As Xml.XmlText
                txt = myDoc.CreateTextNode(CStr(myDataGridView.Rows(i).Cells(DataGridViewTextBoxColumnName).Value))
                myElement.AppendChild(myDoc.CreateElement(XMLFile_Data_Group_WANLANServer_Computer_Data_Item)).AppendChild(txt)
                txt = myDoc.CreateTextNode(CStr(myDataGridView.Rows(i).Cells(DataGridViewMaskedTextBoxColumnName).Value))
                myElement.AppendChild(myDoc.CreateElement(XMLFile_Data_Group_WANLANServer_Computer_Data_Value)).AppendChild(txt)

                nodeGroup(0)(XMLFile_Data_Group_WANLANServer_Computer).AppendChild(myElement)
            End If

        Next


        'ファイルの保存
        Dim TxtWriter As New Xml.XmlTextWriter(System.Windows.Forms.Application.StartupPath & kBunki, System.Text.Encoding.UTF8)
        TxtWriter.Formatting = System.Xml.Formatting.Indented   '書式有り を指定
        TxtWriter.Indentation = 4   'インデント深さ
        '↑の設定での書き込みが行われる
        myDoc.Save(TxtWriter)
        TxtWriter.Close()

        myDoc = Nothing

    End Function

    ''' <summary>
    ''' 設定情報を削除する
    ''' </summary>
    ''' <param name="Index">削除するタブページのインデックス</param>
    ''' <remarks></remarks>
    Private Function delData(ByVal Index As Integer) As Boolean

        ' Removes the group element whose key equals Index, lowers by one the key of every group
        ' after it, and renames their grids to match. Keys, grid names and tab indexes then line
        ' up once mnuGrpDel removes the tab. It runs while the deleted tab is still in tabGroup.
        If IO.File.Exists(Application.StartupPath & kBunki) = False Then
            Dim myWriter As Xml.XmlWriter
            myWriter = Xml.XmlWriter.Create(Application.StartupPath & kBunki)
            myWriter.WriteStartDocument()
            myWriter.WriteStartElement(XMLFile_Data)
            myWriter.WriteEndElement()
            myWriter.Close()
        End If

        Dim myDoc As New Xml.XmlDocument 'ドキュメント

        ''XMLファイルを読み込む
        myDoc.Load(Application.StartupPath & kBunki)

        'ノードを取得
        Dim myNode As Xml.XmlNodeList = myDoc.DocumentElement.SelectNodes(XMLFile_Data_Group & "[@" & XMLFile_Data_Group_Key & ">=" & Chr(34) & Index.ToString & Chr(34) & "]")

        ' XPath's >= compares the key as a number, so with Index 9 the group with key 10 is
        ' included. The loop takes element i to be tab Index + i, which holds when the selected
        ' elements are in key order with no gaps.
        For i As Integer = 0 To myNode.Count - 1


            '削除対象であれば、削除
            If myNode(i).Attributes(XMLFile_Data_Group_Key).InnerText = Index.ToString Then
                myDoc.DocumentElement.RemoveChild(myNode(i))
            Else

                'パソコン一覧がある場合、チェックボックス用のインデックスVALUEを置き換える

                Dim myDataGridView As DataGridView = CType(Me.tabGroup.TabPages(i + Index).Controls.Find(DataGridView & myNode(i).Attributes(XMLFile_Data_Group_Key).InnerText, False)(0), DataGridView)

                ' Example: deleting group 1 of four turns keys 2 and 3 into 1 and 2, and their
                ' grids become DataGridView1 and DataGridView2.
                myNode(i).Attributes(XMLFile_Data_Group_Key).InnerText = CStr(Convert.ToInt32(myNode(i).Attributes(XMLFile_Data_Group_Key).InnerText) - 1)
                myDataGridView.Name = DataGridView & myNode(i).Attributes(XMLFile_Data_Group_Key).InnerText
            End If
        Next

        'ファイルの保存
        Dim TxtWriter As New Xml.XmlTextWriter(Application.StartupPath & kBunki, System.Text.Encoding.UTF8)
        TxtWriter.Formatting = System.Xml.Formatting.Indented   '書式有り を指定
        TxtWriter.Indentation = 4   'インデント深さ
        '↑の設定での書き込みが行われる
        myDoc.Save(TxtWriter)
        TxtWriter.Close()

        myDoc = Nothing

    End Function

    ''' <summary>
    ''' チェック行のバックカラーを元に戻す
    ''' </summary>
    ''' <param name="grid">チェック対象DataGridView</param>
    ''' <param name="index">チェック行インデックス</param>
    ''' <post>チェックボックスを初期化</post>
    ''' <remarks></remarks>
    Private Overloads Function cellCheckData(ByVal grid As DataGridView, ByVal index As Integer) As String
        ' Full-row form: column -1 checks the name, then the MAC, and reports through message
        ' boxes.
        Return cellCheckData(grid, index, -1)
    End Function

    ''' <summary>
    ''' With columnIndex -1 or 0, the name and then the MAC are checked with message boxes. With a
    ''' column index above 0, only that column is checked and the message goes to lblStatus. Returns
    ''' the column name to focus, or an empty string.
    ''' </summary>
    Private Overloads Function cellCheckData(ByVal grid As DataGridView, ByVal index As Integer, ByVal columnIndex As Integer) As String

        Dim myMSGSHOW As String = String.Empty
        Dim mycolumn As String = String.Empty
        Dim myInvalid As Boolean = False

        Try
            Me.lblStatus.Text = String.Empty
            ' Column 0, the checkbox column, gets no name here, so it is checked like a full row.
            If columnIndex > 0 Then
                mycolumn = grid.Columns(columnIndex).Name
            End If

            If mycolumn = String.Empty Or mycolumn = DataGridViewTextBoxColumnName Then

                If Cast.ToString(grid.Rows(index).Cells(DataGridViewTextBoxColumnName).Value, String.Empty) = String.Empty Then
                    myInvalid = True

                    If mycolumn = String.Empty Then
                        ' A box appears only if the cell was not already red, and only then is the
                        ' column returned. A cell that is already marked is painted again without
                        ' a new message.
                        If grid.Rows(index).Cells(DataGridViewTextBoxColumnName).Style.BackColor <> Color.Red Then
                            ShowMessageBox(MsgWanLanNo, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            myMSGSHOW = DataGridViewTextBoxColumnName
                        End If
                    Else
                        Me.lblStatus.Text = MsgWanLanNo
                        myMSGSHOW = DataGridViewTextBoxColumnName
                    End If
                End If

                If myInvalid = True Then
                    grid.Rows(index).Cells(DataGridViewTextBoxColumnName).Style.BackColor = Color.Red
                    ' A failed name returns at once, so the MAC is not checked in the same call.
                    Return myMSGSHOW
                Else
                    grid.Rows(index).Cells(DataGridViewTextBoxColumnName).Style.BackColor = grid.DefaultCellStyle.BackColor
                End If
            End If

            If mycolumn = String.Empty Or mycolumn = DataGridViewMaskedTextBoxColumnName Then

                If Cast.ToString(grid.Rows(index).Cells(DataGridViewMaskedTextBoxColumnName).Value, String.Empty) = String.Empty Then
                    myInvalid = True

                    If mycolumn = String.Empty Then
                        If grid.Rows(index).Cells(DataGridViewMaskedTextBoxColumnName).Style.BackColor <> Color.Red Then
                            ShowMessageBox(MsgWanLanMacNo, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            myMSGSHOW = DataGridViewMaskedTextBoxColumnName
                        End If
                    Else
                        Me.lblStatus.Text = MsgWanLanMacNo
                        myMSGSHOW = DataGridViewMaskedTextBoxColumnName
                    End If
                End If

                If myInvalid = False Then
                    ' The MAC must have exactly 12 characters once every Humei is removed, the
                    ' same count as the digit positions of the column's mask; 11 or 13 characters
                    ' fail.
                    If Cast.ToString(grid.Rows(index).Cells(DataGridViewMaskedTextBoxColumnName).Value, String.Empty).Replace(Humei, String.Empty).Length <> 12 Then
                        myInvalid = True
                        If mycolumn = String.Empty Then
                            If grid.Rows(index).Cells(DataGridViewMaskedTextBoxColumnName).Style.BackColor <> Color.Red Then
                                ShowMessageBox(MsgWanLanMacType, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                myMSGSHOW = DataGridViewMaskedTextBoxColumnName
                            End If
                        Else
                            Me.lblStatus.Text = MsgWanLanMacType
                            myMSGSHOW = DataGridViewMaskedTextBoxColumnName
                        End If
                    End If
                End If

                If myInvalid = True Then
                    grid.Rows(index).Cells(DataGridViewMaskedTextBoxColumnName).Style.BackColor = Color.Red
                    Return myMSGSHOW
                Else
                    grid.Rows(index).Cells(DataGridViewMaskedTextBoxColumnName).Style.BackColor = grid.DefaultCellStyle.BackColor
                End If
            End If

            Return String.Empty

        Catch ex As Exception
            ShowMessageBox(ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty

        Finally
            ' Finally runs after each Return. A failure unticks and locks the row's checkbox, and
            ' a pass unlocks it, judged only on the columns checked in this call.
            If myInvalid = True Then
                grid.Rows(index).Cells(DataGridViewCheckBoxColumnName).Value = False
                grid.Rows(index).Cells(DataGridViewCheckBoxColumnName).ReadOnly = True
            Else
                grid.Rows(index).Cells(DataGridViewCheckBoxColumnName).ReadOnly = False
            End If
        End Try

    End Function

#End Region

#Region " TabControl 生成 "

    ''' <summary>
    ''' Appends a tab holding an empty grid with three columns (checkbox, name, masked MAC) and
    ''' wires the grid's handlers. The grid is named with the current TabCount, so its suffix equals
    ''' the new tab's index. The new tab is selected, and callers then fill SetteiData for that
    ''' index.
    ''' </summary>
    Private Sub createNewTab()

        Dim newPage As New TabPage
        Dim newDataGridView As New DataGridView
        Dim newDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn

        newDataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn
        newDataGridViewCheckBoxColumn.Name = DataGridViewCheckBoxColumnName
        newDataGridViewCheckBoxColumn.HeaderText = DataGridViewCheckBoxColumnHeaderText
        newDataGridViewCheckBoxColumn.Width = 25
        newDataGridViewCheckBoxColumn.SortMode = DataGridViewColumnSortMode.Automatic
        newDataGridView.Columns.Add(newDataGridViewCheckBoxColumn)

        Dim newDataGridViewTextBoxColumn As New DataGridViewTextBoxColumn
        newDataGridViewTextBoxColumn.Name = DataGridViewTextBoxColumnName
        newDataGridViewTextBoxColumn.HeaderText = "パソコン名"
        newDataGridViewTextBoxColumn.Width = 200
        ' Names are limited to 20 characters at input, and the MAC mask has six groups of two
        ' digit positions.
        newDataGridViewTextBoxColumn.MaxInputLength = 20
        newDataGridViewTextBoxColumn.SortMode = DataGridViewColumnSortMode.Automatic
        newDataGridView.Columns.Add(newDataGridViewTextBoxColumn)

        Dim newDataGridViewMaskedTextBoxColumn As New WOLControllerControls.DataGridViewMaskedTextBoxColumn
        newDataGridViewMaskedTextBoxColumn.Name = DataGridViewMaskedTextBoxColumnName
        newDataGridViewMaskedTextBoxColumn.HeaderText = "MACアドレス"
        newDataGridViewMaskedTextBoxColumn.Width = 150
        newDataGridViewMaskedTextBoxColumn.Mask = "00-00-00-00-00-00"
        newDataGridViewMaskedTextBoxColumn.SortMode = DataGridViewColumnSortMode.Automatic
        newDataGridView.Columns.Add(newDataGridViewMaskedTextBoxColumn)

        newDataGridView.Name = DataGridView & Me.tabGroup.TabCount.ToString
        AddHandler newDataGridView.CellMouseClick, AddressOf datagridview_CellMouseClick
        AddHandler newDataGridView.RowValidating, AddressOf datagridview_RowValidating
        AddHandler newDataGridView.RowsAdded, AddressOf datagridview_RowsAdded
        AddHandler newDataGridView.CellEnter, AddressOf datagridview_CellEnter
        ' Mono raises no RowValidating and no CellMouseClick on headers: a cell is checked once its
        ' edit has ended (a new row holds its values only then) if its row is still there, and a
        ' click on a header is handed on as Windows raises it. A corner click selects the rows, as
        ' SelectAll does on Windows, and the checkbox column is not sorted: Mono's sorter fails on
        ' checkboxes never set.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            AddHandler newDataGridView.CellEndEdit,
                Sub(s, e)
                    ' The row object is captured now and the check runs later through BeginInvoke.
                    ' By then sorting may have moved the row, so its current Index is used rather
                    ' than e.RowIndex.
                    Dim myRow As DataGridViewRow = newDataGridView.Rows(e.RowIndex)
                    Me.BeginInvoke(New MethodInvoker(Sub() If newDataGridView.Rows.Contains(myRow) Then Me.cellCheckData(newDataGridView, myRow.Index, e.ColumnIndex)))
                End Sub
            AddHandler newDataGridView.MouseClick,
                Sub(s, e)
                    Dim hit As DataGridView.HitTestInfo = newDataGridView.HitTest(e.X, e.Y)
                    ' A header hit is turned into a DataGridViewCellMouseEventArgs with the hit's
                    ' column and row, which are -1 for a header, so datagridview_CellMouseClick
                    ' picks its menu as it does for Windows header clicks.
                    If {DataGridViewHitTestType.ColumnHeader, DataGridViewHitTestType.RowHeader, DataGridViewHitTestType.TopLeftHeader}.Contains(hit.Type) Then datagridview_CellMouseClick(s, New DataGridViewCellMouseEventArgs(hit.ColumnIndex, hit.RowIndex, e.X, e.Y, e))
                    If hit.Type = DataGridViewHitTestType.TopLeftHeader Then
                        For Each aRow As DataGridViewRow In newDataGridView.Rows
                            aRow.Selected = True
                        Next
                    End If
                End Sub
            newDataGridViewCheckBoxColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        End If
        newDataGridView.Dock = DockStyle.Fill
        newPage.Controls.Add(newDataGridView)
        ' The page name also takes TabCount before the page is added, so it carries the same index
        ' as its grid.
        newPage.Name = TabPage & Me.tabGroup.TabCount.ToString
        newPage.Text = New_Group
        Me.tabGroup.Controls.Add(newPage)
        ' Once loading is done, selecting the new page raises SelectedIndexChanged, which saves
        ' the tab being left before the caller resizes SetteiData.
        Me.tabGroup.SelectedTab = newPage
    End Sub

#End Region

#Region " broadcast datagridview "

    ''' <summary>
    ''' データグリッドビューに保持されたパソコンに対してブロードキャストを実行する
    ''' </summary>
    ''' <param name="Index">インデックス</param>
    ''' <remarks></remarks>
    Private Sub doBroadcast(ByVal Index As Integer)

        ' Sends the selected rows of tab Index according to its SendType, then shows a success
        ' message; that message also appears when SendType matches no case. A checkbox value of
        ' True or unattended mode selects a row, and an unset checkbox does not compare as True. A
        ' missing broadcast address or host, or a failed server send, shows a message and returns
        ' with no success message.
        Dim myrow As DataGridViewRow 'パソコン一覧　一行
        Dim WOLtarget As ModCommon.SetteiInfo
        Dim myDataGridView As DataGridView

        Try
            myDataGridView = CType(Me.tabGroup.TabPages(Index).Controls.Find(DataGridView & Index.ToString, False)(0), DataGridView)
            WOLtarget = Me.SetteiData(Index)

            Select Case WOLtarget.SendType

                Case 0

                    If WOLtarget.Broadcast Is Nothing Then
                        ShowMessageBox(MsgNoLanBroadcast, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub

                    Else

                        For Each myrow In myDataGridView.Rows
                            ' LAN rows are sent only if the MAC has 12 characters once Humei and
                            ' surrounding spaces are removed. Each goes to the group's broadcast
                            ' address with the fixed value 7 as the last argument.
                            If Cast.ToString(myrow.Cells(DataGridViewMaskedTextBoxColumnName).Value, String.Empty).Replace(Humei, String.Empty).Trim.Length = 12 Then
                                'パソコンマスタリストから[作動]を選択したパソコンに対して、送信
                                If myrow.Cells(DataGridViewCheckBoxColumnName).Value = True Or CommandLineIndex > 0 Then
                                    WOL.Send(WOLtarget.Broadcast, CStr(myrow.Cells(DataGridViewMaskedTextBoxColumnName).Value), 7)
                                End If
                            End If
                        Next

                    End If

                Case 1

                    If WOLtarget.Host = String.Empty Then
                        ShowMessageBox(MsgNoWanHost, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub

                    Else

                        For Each myrow In myDataGridView.Rows
                            ' WAN rows need only a non-empty MAC and are sent to the group's Host
                            ' and Port.
                            If Cast.ToString(myrow.Cells(DataGridViewMaskedTextBoxColumnName).Value, String.Empty) <> String.Empty Then
                                'パソコンマスタリストから[作動]を選択したパソコンに対して、送信
                                If myrow.Cells(DataGridViewCheckBoxColumnName).Value = True Or CommandLineIndex > 0 Then
                                    WOL.Send(WOLtarget.Host, CStr(myrow.Cells(DataGridViewMaskedTextBoxColumnName).Value), WOLtarget.Port)
                                End If
                            End If
                        Next

                    End If

                    'ワンタッチICカードWANLAN用を送信

                Case 2

                    ' Server sends build one string: KaishiTag, then user, password and group ID
                    ' each followed by HumeiThree, then every selected MAC followed by HumeiOne.
                    ' It is sent in one call with Kagi. Example: user u, password p, group 5 and
                    ' MACs m1 and m2 give KaishiTag u HumeiThree p HumeiThree 5 HumeiThree m1
                    ' HumeiOne m2 HumeiOne. With no selected rows the header part is still sent.
                    Dim myStrings As String = KaishiTag & WOLtarget.Userid & HumeiThree & WOLtarget.Pass & HumeiThree & WOLtarget.GroupID.ToString & HumeiThree

                    For Each myrow In myDataGridView.Rows
                        If Cast.ToString(myrow.Cells(DataGridViewMaskedTextBoxColumnName).Value, String.Empty) <> String.Empty Then
                            'パソコンマスタリストから[作動]を選択したパソコンに対して、送信
                            If myrow.Cells(DataGridViewCheckBoxColumnName).Value = True Or CommandLineIndex > 0 Then
                                myStrings += myrow.Cells(DataGridViewMaskedTextBoxColumnName).Value + HumeiOne
                            End If
                        End If
                    Next

                    If Tcp.SendSockets(WOLtarget.Host, WOLtarget.Port, myStrings, Kagi) = False Then
                        ShowMessageBox(MsgGiJuWanFail, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
            End Select

            ShowMessageBox(MsgSendWOL, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As System.Net.Sockets.SocketException

            ' A socket failure carries E_FAIL as its HResult (ErrorCode is the native code) and
            ' gets the two-line message; anything else goes to the caller.
            If ex.HResult = &H80004005 Then

                ShowMessageBox(MsgGiJuWanNowait & Environment.NewLine & MsgGiJuWanNowait1, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Throw ex
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " ShowMessageBox "

    ''' <summary>
    ''' MessageBoxを表示します。（拡張オーバーロード）
    ''' </summary>
    ''' <param name="sMessage">表示するメッセージ</param>
    ''' <param name="sTitle">メッセージボックスのタイトル</param>
    ''' <param name="eButtonType">メッセージボックスのボタンの種類</param>
    ''' <param name="eIconType">メッセージボックスのアイコンの種類</param>
    ''' <param name="eDefaultButton">既定で選択されているメッセージボックスボタン</param>
    ''' <returns>押された(選ばれた)ボタンを示す DialogResultペア</returns>
    ''' <remarks>エラーファイル書き込み機能付き</remarks>

    Private Overloads Function ShowMessageBox(ByVal sMessage As String, ByVal sTitle As String, ByVal eButtonType As MessageBoxButtons, ByVal eIconType As MessageBoxIcon, ByVal eDefaultButton As MessageBoxDefaultButton) As DialogResult
        ' In unattended mode no box is shown. Messages with an OK button (errors, notices,
        ' success) are appended to the log, and the call returns a fixed answer: OK for OK and
        ' OKCancel, Yes for YesNo and YesNoCancel, and Cancel otherwise. So send confirmations go
        ' ahead, and YesNo questions are not logged.
        If Me.CommandLineIndex > 0 Then
            If eButtonType = MessageBoxButtons.OK Then
                ErrorLog(sMessage)
            End If
            Select Case eButtonType

                Case MessageBoxButtons.OK, MessageBoxButtons.OKCancel
                    Return DialogResult.OK

                Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel
                    Return DialogResult.Yes

                Case Else
                    Return DialogResult.Cancel
            End Select
        Else
            Return MessageBox.Show(sMessage, sTitle, eButtonType, eIconType, eDefaultButton)
        End If
    End Function

    ''' <summary>
    ''' Same call with the first button as the default.
    ''' </summary>
    Private Overloads Function ShowMessageBox(ByVal sMessage As String, ByVal sTitle As String, ByVal eButtonType As MessageBoxButtons, ByVal eIconType As MessageBoxIcon) As DialogResult
        Return ShowMessageBox(sMessage, sTitle, eButtonType, eIconType, MessageBoxDefaultButton.Button1)
    End Function

    ''' <summary>
    ''' Appends one line, made of the current date and time, a colon and the message, to
    ''' kErrorLogFile in the application base directory, creating the file if it does not exist.
    ''' </summary>
    Private Sub ErrorLog(ByVal Message As String)
        Dim sw As New System.IO.StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory() & kErrorLogFile, True)
        sw.WriteLine(Now.ToString & " : " & Message)
        sw.Close()
    End Sub


#End Region

    Partial Private NotInheritable Class ThreadClass

        ''' <summary>
        ''' ThreadClass carries what CreateProc is given for one server group: the owning form, the
        ''' settings array, the group index, the grid, and whether it runs directly on the caller's
        ''' thread.
        ''' </summary>
        Private myForm As Form
        Private mySetteiData() As ModCommon.SetteiInfo
        Private myIndex As Integer
        Private myDataGridView As DataGridView
        Private myDirect As Boolean

        Public Sub New(ByVal frm As Form, ByVal Settei() As ModCommon.SetteiInfo, ByVal Index As Integer, ByVal grid As DataGridView, ByVal Direct As Boolean)
            myForm = frm
            ' The reference to the array passed in is kept. A later Array.Resize on the form's
            ' SetteiData gives the form a new array and leaves this one as it was.
            mySetteiData = Settei
            myIndex = Index
            myDataGridView = grid
            myDirect = Direct
        End Sub

        Friend Delegate Sub SetStatusDelegate(ByVal Message As String)

    End Class

End Class
