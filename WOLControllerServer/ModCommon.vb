''' <summary>
''' The group file's names, the grid's names, the messages and the separators of the wire, shared by
''' the main window and the service.
''' </summary>
Public Module ModCommon

    ''' <summary>One group (tab): SendType 0 LAN, 1 WAN, 2 server.</summary>
    Public Structure SetteiInfo
        ''' <summary>
        ''' SendType decides which fields a group uses. LAN groups fill Broadcast (frmSetteiLan).
        ''' WAN groups fill Host and Port (frmSetteiWan). A server group's request in CreateProc
        ''' also carries Userid, Pass and GroupID.
        ''' </summary>
        Public SendType As Integer
        Public Broadcast As System.Net.IPAddress
        Public Host As String
        ''' <summary>
        ''' Holds the number that frmSetteiWan has already checked is within 0 to 65535.
        ''' </summary>
        Public Port As Integer
        Public Userid As String
        Public Pass As String
        ''' <summary>
        ''' The id picked in frmSetteiWanServerGroup, which is the part of an "id:name" entry before
        ''' the first colon; it is sent as the last field of the GET request.
        ''' </summary>
        Public GroupID As Integer
    End Structure

    'ファイル・サイト
    Public Const kBunki As String = "\WOLController.xml"
    ''' <summary>
    ''' A bare file name, unlike kBunki, which carries its own leading backslash.
    ''' </summary>
    Public Const kErrorLogFile As String = "WOLControllerError.log"
    Public Const kWebSite As String = "https://wolcontroller.example/"
    Public Const kFriendSite As String = "https://wolcontroller.example/friends/"
    Public Const kSupportMail As String = "mailto:support@wolcontroller.example"

    'メッセージ
    Public Const MsgNoGroup As String = "グループがありません。"
    Public Const MsgOneTouchSend As String = "チェックしたパソコンに送信しますか？"
    Public Const MsgDelTabPage As String = "選択されているグループを削除しますか？"
    Public Const MsgWanLanNo As String = "パソコン名を入力してください。"
    Public Const MsgWanLanMacNo As String = "MACアドレスを入力してください。"
    ''' <summary>
    ''' Twelve digits because the masked column stores the MAC without the mask's literals.
    ''' </summary>
    Public Const MsgWanLanMacType As String = "MACアドレスは12桁で入力してください。"
    Public Const MsgNoLanBroadcast As String = "ブロードキャストアドレスが設定されていません。"
    Public Const MsgNoWanHost As String = "Hostが設定されていません。"
    ''' <summary>
    ''' ThreadClass.SetStatus puts this text both in the grid's Tag and in the status label when the
    ''' server request fails.
    ''' </summary>
    Public Const MsgGiJuWanFail As String = "サーバとの通信に失敗しました。"
    Public Const MsgGiJuWanNowait As String = "サーバに接続できませんでした。"
    Public Const MsgGiJuWanNowait1 As String = "HostおよびPortを確認してください。"
    Public Const MsgSendWOL As String = "送信しました。"

    'グループファイル
    Public Const XMLFile_Data As String = "Data"
    ''' <summary>
    ''' The group file holds one Group element per tab. Each Group has a Key attribute and these
    ''' child elements. Its Computers element holds Computer entries whose item is the computer's
    ''' name and whose value is its MAC, as the test harness writes them.
    ''' </summary>
    Public Const XMLFile_Data_Group As String = "Group"
    Public Const XMLFile_Data_Group_Key As String = "Key"
    Public Const XMLFile_Data_Group_Title As String = "Title"
    ''' <summary>
    ''' Holds the SendType number of the group.
    ''' </summary>
    Public Const XMLFile_Data_Group_Tab_Type As String = "TabType"
    Public Const XMLFile_Data_Group_WANLAN_Broadcast As String = "Broadcast"
    Public Const XMLFile_Data_Group_WAN_Host As String = "Host"
    Public Const XMLFile_Data_Group_WAN_Port As String = "Port"
    Public Const XMLFile_Data_Group_ServerWan_UserId As String = "UserId"
    Public Const XMLFile_Data_Group_ServerWan_Pass As String = "Pass"
    Public Const XMLFile_Data_Group_ServerWan_GroupId As String = "GroupId"
    Public Const XMLFile_Data_Group_WANLANServer_Computer As String = "Computers"
    Public Const XMLFile_Data_Group_WANLANServer_Computer_Data As String = "Computer"
    Public Const XMLFile_Data_Group_WANLANServer_Computer_Data_Item As String = "item"
    Public Const XMLFile_Data_Group_WANLANServer_Computer_Data_Value As String = "value"

    'タブ・グリッド
    Public Const DataGridView As String = "DataGridView"
    Public Const TabPage As String = "TabPage"
    Public Const New_Group As String = "新しいグループ"
    ''' <summary>
    ''' ThreadClass.FillGrid finds the grid's columns by these names, so a column renamed without
    ''' updating them breaks that lookup.
    ''' </summary>
    Public Const DataGridViewCheckBoxColumnName As String = "colSend"
    Public Const DataGridViewCheckBoxColumnHeaderText As String = "送信"
    Public Const DataGridViewTextBoxColumnName As String = "colName"
    Public Const DataGridViewMaskedTextBoxColumnName As String = "colMac"

    '通信 (HumeiOne, HumeiThree and KaishiTag are control characters no user id, password or MAC holds)
    Public Const Humei As String = " - "
    Public Const HumeiOne As String = ChrW(1)
    Public Const HumeiThree As String = ChrW(3)
    Public Const KaishiTag As String = ChrW(2) & "WOL" & ChrW(2)
    ''' <summary>
    ''' The key the group file's Pass is encrypted with, as the test harness writes it; an empty
    ''' password is stored empty.
    ''' </summary>
    Public Const Kagi As String = "WOLControllerKagi"

End Module
