Imports System.ServiceProcess
Imports System.Net.Sockets
Imports ATFramework.Common
Imports WOLControllerServer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class WolService
    Inherits System.ServiceProcess.ServiceBase

    Private Components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declares one element at index 0, because a VB array bound is the upper index and not the
    ''' count.
    ''' </summary>
    Private mLstGroups(0) As HostModels.HostInfo
    Private ServerListenDataView As DataView
    Private ServerSelected As Integer
    Private m_objTcpPublicServer As TcpListener
    ''' <summary>
    ''' Holds eleven slots, indices 0 to 10.
    ''' </summary>
    Private m_vClients(10) As ClientState

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

    End Sub


#Region "Member classes"


    Private NotInheritable Class ScanState
        Private mLstServers() As HostModels.HostInfo
        Private ServerSeleted As Integer
        Private mLstDataTable As DataTable

        Sub New(ByVal Servers() As HostModels.HostInfo, ByVal ServerSeleted As Integer, ByVal dataTable As DataTable)
            mLstServers = Servers
            Me.ServerSeleted = ServerSeleted
            mLstDataTable = dataTable
        End Sub

        Friend Delegate Sub LogHandler(ByVal Str As String)
    End Class

    Public NotInheritable Class ClientState
        Public _clientId As Integer
        Public _client As TcpClient
        Public _stream As NetworkStream
        Public _view As DataView
        Public _hostList() As HostModels.HostInfo
    End Class

#End Region


#Region " Code generé par le Concepteur de composants "

    'UserService remplace la méthode Dispose of the base class to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base class release its resources even if disposing the components
        ' throws.
        Try
            If disposing Then
                If Not (Components Is Nothing) Then
                    Components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Start & Stop Servers"
    ''' <summary>
    ''' Traitement lorsque le service est démarré
    ''' </summary>
    ''' <param name="args">Arguments fournis par le système
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStart(ByVal args() As String)
        Try
            ' Reset on every start, before the host list is loaded.
            ServerSelected = -1
            dbg_loadServers()
        Catch ex As Exception
            ' Errors are only logged, so the service still reports as started when loading fails.
            WriteLogEvent(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Traitement lorsque le service est stoppé
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStop()
        Try
            dbg_stopServers()
        Catch ex As Exception
            ' Logged, not rethrown, so the stop completes even when stopping the servers fails.
            WriteLogEvent(ex.ToString)
        End Try
    End Sub


#End Region

#Region "Servers"

    ''' <summary>
    ''' Loads the users (WOLControl.xml) and the groups with their computers (the group file), then
    ''' listens on the port of WOLControllerServer.xml; every file is in the program folder.
    ''' </summary>
    Private Sub dbg_loadServers()
        Dim myFolder As String = My.Application.Info.DirectoryPath
        Dim myDoc As New Xml.XmlDocument
        myDoc.XmlResolver = Nothing

        'ポート番号
        myDoc.Load(myFolder & "\WOLControllerServer.xml")
        Dim myPort As Integer = CInt(myDoc.DocumentElement("PortNumber").InnerText)

        'ユーザ (パスワードは復号)
        Dim myUsers As New DataTable
        For Each aColumn As String In New String() {"userid", "userpass", "biko", "groups"}
            myUsers.Columns.Add(aColumn, GetType(String))
        Next
        If IO.File.Exists(myFolder & Commons.myUserFile) Then
            myDoc.Load(myFolder & Commons.myUserFile)
            For Each aUser As Xml.XmlNode In myDoc.DocumentElement.SelectNodes(Commons.nmUserInfo)
                myUsers.Rows.Add(aUser("userid").InnerText, EncryptDecrypt.DecryptString(aUser("userpass").InnerText, Commons.keyEncrypt), aUser("biko").InnerText, aUser("groups").InnerText)
            Next
        End If
        ServerListenDataView = New DataView(myUsers, String.Empty, "userid", DataViewRowState.CurrentRows)

        'グループ: LAN groups keep their broadcast address in IpAddress, WAN groups their host and port
        mLstGroups = New HostModels.HostInfo() {}
        If IO.File.Exists(myFolder & kBunki) Then
            myDoc.Load(myFolder & kBunki)
            Dim nodeGroup As Xml.XmlNodeList = myDoc.DocumentElement.SelectNodes(XMLFile_Data_Group)
            ReDim mLstGroups(nodeGroup.Count - 1)
            For i As Integer = 0 To nodeGroup.Count - 1
                With mLstGroups(i)
                    .Id = CInt(nodeGroup(i).Attributes(XMLFile_Data_Group_Key).InnerText)
                    .DisplayName = nodeGroup(i)(XMLFile_Data_Group_Title).InnerText
                    Select Case Cast.ToInt(nodeGroup(i)(XMLFile_Data_Group_Tab_Type).InnerText, 0)
                        Case 0
                            .BroadcastAddress = nodeGroup(i)(XMLFile_Data_Group_WANLAN_Broadcast).InnerText
                            System.Net.IPAddress.TryParse(.BroadcastAddress, .IpAddress)
                        Case 1
                            .Hostname = nodeGroup(i)(XMLFile_Data_Group_WAN_Host).InnerText
                            .Port = Cast.ToInt(nodeGroup(i)(XMLFile_Data_Group_WAN_Port).InnerText, 0)
                    End Select
                    .Records = New DataTable
                    .Records.Columns.Add(XMLFile_Data_Group_WANLANServer_Computer_Data_Item, GetType(String))
                    .Records.Columns.Add(XMLFile_Data_Group_WANLANServer_Computer_Data_Value, GetType(String))
                    For Each aComputer As Xml.XmlNode In nodeGroup(i)(XMLFile_Data_Group_WANLANServer_Computer).SelectNodes(XMLFile_Data_Group_WANLANServer_Computer_Data)
                        .Records.Rows.Add(aComputer(XMLFile_Data_Group_WANLANServer_Computer_Data_Item).InnerText, aComputer(XMLFile_Data_Group_WANLANServer_Computer_Data_Value).InnerText)
                    Next
                End With
            Next
        End If

        m_objTcpPublicServer = New TcpListener(System.Net.IPAddress.Any, myPort)
        m_objTcpPublicServer.Start()
        m_objTcpPublicServer.BeginAcceptTcpClient(AddressOf OnAccept, m_objTcpPublicServer)
    End Sub

    ''' <summary>
    ''' Stops listening and closes the clients still connected.
    ''' </summary>
    Private Sub dbg_stopServers()
        If m_objTcpPublicServer IsNot Nothing Then m_objTcpPublicServer.Stop()
        SyncLock m_vClients
            For i As Integer = 0 To m_vClients.GetUpperBound(0)
                If m_vClients(i) IsNot Nothing Then m_vClients(i)._client.Close()
                m_vClients(i) = Nothing
            Next
        End SyncLock
    End Sub

    Private Sub WriteLogEvent(ByVal Message As String)
        Me.EventLog.WriteEntry(Message, EventLogEntryType.Error)
    End Sub

    ''' <summary>
    ''' Takes a client into a free slot of m_vClients and answers it on a pool thread; with
    ''' every slot busy the client is closed unanswered.
    ''' </summary>
    Private Sub OnAccept(ByVal ar As IAsyncResult)
        Dim myListener As TcpListener = CType(ar.AsyncState, TcpListener)
        Dim myClient As TcpClient
        Try
            myClient = myListener.EndAcceptTcpClient(ar)
        Catch ex As Exception When TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is SocketException
            ' The listener was stopped.
            Return
        End Try
        myListener.BeginAcceptTcpClient(AddressOf OnAccept, myListener)

        SyncLock m_vClients
            Dim i As Integer = Array.IndexOf(m_vClients, Nothing)
            If i < 0 Then
                myClient.Close()
                Return
            End If
            m_vClients(i) = New ClientState With {._clientId = i, ._client = myClient, ._stream = myClient.GetStream, ._view = ServerListenDataView, ._hostList = mLstGroups}
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Receive, m_vClients(i))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads one line, answers one line with the same key and closes: a send request is encrypted
    ''' with Kagi and starts with KaishiTag, a question is encrypted with "0".
    ''' </summary>
    Private Sub Receive(ByVal state As Object)
        Dim myState As ClientState = CType(state, ClientState)
        Try
            myState._client.ReceiveTimeout = 15000
            Dim line As String = New IO.StreamReader(myState._stream, System.Text.Encoding.UTF8).ReadLine
            Dim key As String = Kagi
            Dim message As String = Nothing
            Try
                message = EncryptDecrypt.DecryptString(line, Kagi)
            Catch ex As System.Security.Cryptography.CryptographicException
            End Try
            If message Is Nothing OrElse Not message.StartsWith(KaishiTag) Then
                key = "0"
                message = EncryptDecrypt.DecryptString(line, key)
            End If

            Dim myWriter As New IO.StreamWriter(myState._stream, New System.Text.UTF8Encoding(False))
            myWriter.WriteLine(EncryptDecrypt.EncryptString(Answer(myState, message), key, False))
            myWriter.Flush()
        Catch ex As Exception
            WriteLogEvent(ex.ToString)
        Finally
            myState._client.Close()
            SyncLock m_vClients
                If m_vClients(myState._clientId) Is myState Then m_vClients(myState._clientId) = Nothing
            End SyncLock
        End Try
    End Sub

    ''' <summary>
    ''' GET:user:pass gives the user's groups ("0:id:name;..." or "0:9999" for a wrong user or
    ''' password); GET:user:pass:id gives that group's computers ("0:name - mac;..."); a send request
    ''' wakes the asked MACs of the group and gives "0". Anything refused gives "9".
    ''' </summary>
    Private Function Answer(ByVal myState As ClientState, ByVal message As String) As String
        Dim lsList() As String
        Dim myGroups() As HostModels.HostInfo

        If message.StartsWith(KaishiTag) Then
            lsList = message.Substring(KaishiTag.Length).Split(New String() {HumeiThree}, 4, StringSplitOptions.None)
            If lsList.Length < 4 Then Return "9"
            myGroups = UserGroups(myState, lsList(0), lsList(1), lsList(2))
            If myGroups Is Nothing OrElse myGroups.Length = 0 Then Return "9"

            With myGroups(0)
                For Each aMac As String In lsList(3).Split(New String() {HumeiOne}, StringSplitOptions.RemoveEmptyEntries)
                    If .Records.Rows.Cast(Of DataRow).Any(Function(r) CStr(r(1)) = aMac) Then
                        If .IpAddress IsNot Nothing Then
                            WOL.Send(.IpAddress, aMac, 7)
                        ElseIf Not String.IsNullOrEmpty(.Hostname) Then
                            WOL.Send(.Hostname, aMac, .Port)
                        End If
                    End If
                Next
            End With
            Return "0"
        End If

        lsList = message.Split(":"c)
        If lsList(0) <> "GET" OrElse lsList.Length < 3 OrElse lsList.Length > 4 Then Return "9"
        myGroups = UserGroups(myState, lsList(1), lsList(2), If(lsList.Length = 4, lsList(3), Nothing))

        If lsList.Length = 3 Then
            If myGroups Is Nothing Then Return "0:9999"
            Return "0:" & String.Join(";", myGroups.Select(Function(g) g.Id.ToString & ":" & g.DisplayName))
        End If
        If myGroups Is Nothing OrElse myGroups.Length = 0 Then Return "9"
        Return "0:" & String.Join(";", myGroups(0).Records.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & Humei & CStr(r(1))))
    End Function

    ''' <summary>
    ''' The user's groups (only the one with groupId when it is given), or Nothing when the user id
    ''' or password is wrong.
    ''' </summary>
    Private Function UserGroups(ByVal myState As ClientState, ByVal userId As String, ByVal pass As String, ByVal groupId As String) As HostModels.HostInfo()
        Dim i As Integer = myState._view.Find(userId)
        If i < 0 OrElse CStr(myState._view(i)("userpass")) <> pass Then Return Nothing
        Dim ids() As String = CStr(myState._view(i)("groups")).Split(","c)
        Return myState._hostList.Where(Function(h) ids.Contains(h.Id.ToString) AndAlso (groupId Is Nothing OrElse h.Id.ToString = groupId)).ToArray
    End Function

#End Region

End Class
